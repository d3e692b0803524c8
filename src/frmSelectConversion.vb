''' <summary>
''' Each button stores a conversion in contype and regextxt and then closes the dialog. "-" marks
''' Cancel, and a dialog closed by its title bar, which leaves regextxt Nothing.
''' </summary>
Public Class frmSelectConversion
    Public contype As String = "-"
    Public regextxt As String

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        contype = "%VALUE%"
        regextxt = ""
        Close()
    End Sub

    Private Sub btnRegex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegex.Click
        contype = "%REGEX%"
        regextxt = txtRegEx.Text
        Close()
    End Sub

    Private Sub btnRegExN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegExN.Click
        Dim num As Integer
        ' The box counts matches from 1, but the stored index counts from 0, so "3" gives
        ' "%REGEX:2%". Non-numeric text counts as 0.
        num = Val(txtRegExN.Text) - 1
        ' Zero or negative entries fall back to the first match.
        If num < 0 Then
            MsgBox("First Match number = 1")
            txtRegExN.Text = 1
            num = 0
        End If
        contype = "%REGEX:" & num & "%"
        regextxt = txtRegEx.Text
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        contype = "-"
        regextxt = ""
        Close()
    End Sub

    Private Sub btnDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDate.Click
        contype = "%DATE%"
        regextxt = ""
        Close()
    End Sub

    Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click
        contype = "%TIME%"
        regextxt = ""
        Close()
    End Sub

    Private Sub btnSDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSDATE.Click
        contype = "%SDATE%"
        regextxt = ""
        Close()
    End Sub

    Private Sub btnMTIME_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMTIME.Click
        contype = "%MTIME%"
        regextxt = ""
        Close()
    End Sub

    Private Sub frmSelectConversion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
