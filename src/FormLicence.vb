''' <summary>
''' Collects a customer number, customer name and licence key in a modal dialog prefilled from
''' MRegistry, and hands the key back to the caller. ShowDialog stores the service name, blocks on
''' the base form's ShowDialog, then reads the state the button handlers left behind. Activate
''' writes the three fields to MRegistry, passes them to Lizenz.Initialize, sets response and kunde,
''' and closes the form. Cancel sets canceled. The key is returned and pKunde is overwritten by
''' reference only when the form closes without Cancel and with a response. Closing via the title
''' bar leaves response Nothing, so the caller gets Nothing and pKunde keeps its value.
''' </summary>
Public Class FormLicence
    Private response As String = Nothing
    Private kunde As String = Nothing
    Private kundeName As String = Nothing
    Private ServiceName As String = Nothing
    Private canceled As Boolean = False

    Public Function ShowDialog(ByRef pKunde As String, ByVal pServiceName As String) As String
        ServiceName = pServiceName
        MyBase.ShowDialog()
        If canceled = False Then
            If Not IsNothing(response) Then
                pKunde = kunde
                Return response
            Else : Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Private Sub FormLicence_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBoxKunde.Text = MRegistry.Kunde
        TextBoxKundeName.Text = MRegistry.KundeName
        TextBoxLicenseKey.Text = MRegistry.LicenceKey
    End Sub

    Private Sub ButtonActivate_Click(sender As Object, e As EventArgs) Handles ButtonActivate.Click
        response = TextBoxLicenseKey.Text
        MRegistry.LicenceKey = response
        kunde = TextBoxKunde.Text
        MRegistry.Kunde = kunde
        kundeName = TextBoxKundeName.Text
        MRegistry.KundeName = kundeName
        Lizenz.Initialize(TextBoxKunde.Text, response, ServiceName, kundeName, False)
        Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        canceled = True
        Close()
    End Sub
End Class
