' Dialog that edits SAP connection settings and hands them back to the caller. The ShowDialog
' overload fills the boxes from an existing SapConfig, waits for the modal dialog, then returns
' the box values that Save copied, or Nothing otherwise. Button1 runs Sap.Connect and copies its
' server, client, language, system number and user into the boxes, where they can still be edited
' before saving.
Imports System.Windows.Forms

Public Class FormAddSapAccess
    Dim returnConf As New Sap.SapConfig
    ''' <summary>
    ''' Starts True, so only Save counts as confirming.
    ''' </summary>
    Dim cancel As Boolean = True

    ''' <summary>
    ''' With Nothing the boxes keep their designer values; the passed config itself is never written
    ''' to.
    ''' </summary>
    Public Overloads Function ShowDialog(pSapConfig As Sap.SapConfig) As Sap.SapConfig
        If Not IsNothing(pSapConfig) Then
            Me.TextBoxApplicationServer.Text = pSapConfig.ApplicationServer
            Me.TextBoxClient.Text = pSapConfig.Client
            Me.TextBoxLanguage.Text = pSapConfig.Language
            Me.TextBoxPassword.Text = pSapConfig.SapPassword
            Me.TextBoxSystemNumber.Text = pSapConfig.SysNum
            Me.TextBoxUser.Text = pSapConfig.Suser

        End If
        MyBase.ShowDialog()
        ' Only Save clears this, so closing the window any other way returns Nothing.
        If cancel Then
            Return Nothing
        End If
        Return returnConf
    End Function


    Private Sub FormAddSapAccess_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim sapCon As New Sap
        Dim sapConfig As Sap.SapConfig
        sapConfig = sapCon.Connect()
        ' Save overwrites every field of returnConf from the boxes, so this assignment only
        ' matters until Save.
        returnConf = sapConfig
        ' A failed logon returns an empty SapConfig (a structure is never Nothing): the boxes stay.
        If Not Sap.SapConfig.IsEmpty(sapConfig) Then
            Me.TextBoxApplicationServer.Text = sapConfig.ApplicationServer
            Me.TextBoxClient.Text = sapConfig.Client
            Me.TextBoxLanguage.Text = sapConfig.Language
            Me.TextBoxSystemNumber.Text = sapConfig.SysNum
            ' The password box is not refilled here, so Save later takes the typed or prefilled
            ' password.
            Me.TextBoxUser.Text = sapConfig.Suser
        End If

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        cancel = True
        Me.Close()
    End Sub

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        returnConf.ApplicationServer = Me.TextBoxApplicationServer.Text
        returnConf.Client = Me.TextBoxClient.Text
        returnConf.Language = Me.TextBoxLanguage.Text
        returnConf.SysNum = Me.TextBoxSystemNumber.Text
        returnConf.Suser = Me.TextBoxUser.Text
        returnConf.SapPassword = Me.TextBoxPassword.Text
        cancel = False
        Me.Close()
    End Sub
End Class
