Imports Microsoft.Win32

<TestFixture>
Public Class WindowTests

    ''' <summary>Adds a manual scanner that does not answer, saved anyway under its given name.</summary>
    Public Shared Function AddManualScanner(name As String) As Action(Of Form)
        Return Sub(f)
                   Dim frm = CType(f, FormAddScanner)
                   Dialogs.WaitFor(Function() frm.ButtonAdd.Visible)
                   frm.CheckBox1.Checked = True
                   frm.TextBox1.Text = "127.0.0.1"
                   frm.TextBox2.Text = "2399"
                   frm.TextBox3.Text = name
                   frm.ButtonAdd.PerformClick()
               End Sub
    End Function

    Public Shared Sub DeleteService(name As String)
        Process.Start("sc.exe", "delete """ & name & """").WaitForExit()
        Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\").DeleteSubKeyTree(name, False)
    End Sub

    <Test>
    Public Sub InstallationInstallsTheFirstService()
        Assert.That(Service1.IsInstalled(), [Is].False)
        Dim info As ServiceInformation
        Using d As New Dialogs(Dialogs.Click("Add Scanner"), AddManualScanner("SCN1"), Dialogs.Click("Yes"), Dialogs.Click("Add"))
            info = New FormInstallation().ShowDialog()
        End Using
        Try
            Dialogs.WaitFor(Function() Service1.IsInstalled())
            Assert.That(Service1.GetAllServiceNames(), [Is].EqualTo({info.ServiceName}))
            Assert.That(New ServiceInformation(info.ServiceName).ScannerIds.Single().ScannerId, [Is].EqualTo("SCN1").IgnoreCase)
        Finally
            DeleteService(info.ServiceName)
        End Try
    End Sub
End Class
