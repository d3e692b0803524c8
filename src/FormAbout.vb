''' <summary>
''' Shows the customer name from MRegistry and the licence expiry date. Before this, it passes the
''' stored key and customer values to Lizenz.CheckKey.
''' </summary>
Public Class formAbout

    Private Sub FormAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LabelCompany.Text = "Customer: " & MRegistry.KundeName
        Lizenz.CheckKey(MRegistry.LicenceKey, MRegistry.Kunde, MRegistry.KundeName)
        ' Both branches show the same ExpireDate; TestLicense only changes the label's prefix.
        If Lizenz.TestLicense = True Then
            LabelLicense.Text = "TEST License:  valid until " & Lizenz.ExpireDate
        Else
            LabelLicense.Text = "License:  valid until " & Lizenz.ExpireDate
        End If

    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
