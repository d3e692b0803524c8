''' <summary>
''' Installs the first ScanGW service: FormAddService for a new service, whose saved
''' ServiceInformation creates the service.
''' </summary>
Public Class FormInstallation

    Public Sub New()
        MyBase.New(Nothing)
        InitializeComponent()
    End Sub
End Class
