Imports Microsoft.Win32

<TestFixture>
Public Class WindowTests

    ''' <summary>Adds a manual scanner that does not answer, saved anyway under its given name.</summary>
    Public Shared Function AddManualScanner(name As String) As Action(Of Form)
        Return Sub(f)
                   Dim frm = CType(f, FormAddScanner)
                   Dialogs.WaitFor(Function() frm.ButtonAdd.Visible)
                   frm.CheckBoxManual.Checked = True
                   frm.TextBoxIpAddress.Text = "127.0.0.1"
                   frm.TextBoxPort.Text = "2399"
                   frm.TextBoxScannerName.Text = name
                   frm.ButtonAdd.PerformClick()
               End Sub
    End Function

    Public Shared Sub DeleteService(name As String)
        ' Waits for sc.exe to finish, then removes the registry subtree. Passing False makes the
        ' removal a no-op when the key is already gone.
        Process.Start("sc.exe", "delete """ & name & """").WaitForExit()
        Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\").DeleteSubKeyTree(name, False)
    End Sub

    <Test>
    Public Sub InstallationInstallsTheFirstService()
        ' Precondition: no service may be installed before the installation runs.
        Assert.That(Service1.IsInstalled(), [Is].False)
        ' An sc.exe ahead of the stand-in on PATH that ends a second later, as a slow one would.
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Dim slow = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' The script sleeps one second, then drops the first PATH entry (its own folder), so exec
        ' finds the next sc.exe rather than itself. For example, "/tmp/x:/usr/bin" becomes
        ' "/usr/bin".
        File.WriteAllText(Path.Combine(slow, "sc.exe"), "#!/bin/sh" & vbLf & "sleep 1; PATH=${PATH#*:}; exec sc.exe ""$@""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(slow, "sc.exe")).WaitForExit()
        ' Prepended so this script is found ahead of every other sc.exe.
        Environment.SetEnvironmentVariable("PATH", slow & ":" & oldPath)
        Dim info As ServiceInformation
        Dim installed As Boolean
        ' Main asks IsInstalled as soon as the installation dialog returns.
        Using d As New Dialogs(Dialogs.Click("Add Scanner"), AddManualScanner("SCN1"), Dialogs.Click("Yes"), Dialogs.Click("Add"))
            info = New FormInstallation().ShowDialog()
            ' Checked right after the dialog returns, so the installation must have finished
            ' despite the one-second delay.
            installed = Service1.IsInstalled()
        End Using
        ' PATH is restored and the folder removed before the assertions, so a failure leaves no
        ' delay for later tests.
        Environment.SetEnvironmentVariable("PATH", oldPath)
        Directory.Delete(slow, True)
        Try
            Assert.That(installed, [Is].True)
            Assert.That(Service1.GetAllServiceNames(), [Is].EqualTo({info.ServiceName}))
            ' IgnoreCase, because the id read back from the registry may have a different case.
            Assert.That(New ServiceInformation(info.ServiceName).ScannerIds.Single().ScannerId, [Is].EqualTo("SCN1").IgnoreCase)
        Finally
            DeleteService(info.ServiceName)
        End Try
    End Sub

    <Test>
    Public Sub ServiceChoiceRunsOrConfiguresTheChosenService()
        ' A BatchInput service with no scanners and empty paths is enough for the choice window to
        ' find one service.
        Dim info As New ServiceInformation("SCANGWCHOICE", MRegistry.ELogLevel.All, New List(Of Scanner), "Choice", EServiceAccess.BatchInput, "", "", "")
        Try
            Dialogs.WaitFor(Function() Service1.IsInstalled())
            Dim frm As New FormServiceChoice
            Using d As New Dialogs(Dialogs.Click("Run in console"))
                Assert.That(frm.ShowDialog(), [Is].EqualTo(DialogResult.Yes))
            End Using
            ' Choosing to run stores the selected service's name in Tag.
            Assert.That(frm.Tag, [Is].EqualTo("SCANGWCHOICE"))
            Using d As New Dialogs(Dialogs.Click("Configuration"))
                Assert.That(New FormServiceChoice().ShowDialog(), [Is].EqualTo(DialogResult.No))
            End Using
            Using d As New Dialogs(Dialogs.Click("Quit"))
                Assert.That(New FormServiceChoice().ShowDialog(), [Is].EqualTo(DialogResult.Cancel))
            End Using
        Finally
            DeleteService("SCANGWCHOICE")
        End Try
    End Sub

    Private Shared Function FillSapAccess(user As String) As Action(Of Form)
        Return Sub(f)
                   Dim frm = CType(f, FormAddSapAccess)
                   frm.TextBoxApplicationServer.Text = "127.0.0.1"
                   frm.TextBoxUser.Text = user
                   frm.TextBoxPassword.Text = "secret"
                   frm.ButtonSave.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Selects a profile by index, then clicks the named button on the same window.
    ''' </summary>
    Private Shared Function SelectProfile(index As Integer, button As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, FormSapAccess).ListBoxSapAccess.SelectedIndex = index
                   Dialogs.Click(button)(f)
               End Sub
    End Function

    <Test>
    Public Sub SapAccessAddsEditsAndDeletesProfiles()
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
        Dim frm As New FormBatchInput
        ' Adds ANNA and BERT, edits index 0 to CARL, deletes index 1, then closes. Which profile
        ' remains depends on the list's order.
        Using d As New Dialogs(Dialogs.Click("Edit SAP Access"), Dialogs.Click("Add"), FillSapAccess("ANNA"), Dialogs.Click("Add"), FillSapAccess("BERT"),
                               SelectProfile(0, "Edit"), FillSapAccess("CARL"), SelectProfile(1, "Delete"), Dialogs.Click("Close"), Dialogs.Click("Quit"))
            frm.ShowDialog(New Scanner With {.ScannerId = "SAPTEST"})
            ' Done confirms that every step was used.
            Assert.That(d.Done)
        End Using
        Dim files = Directory.GetFiles(folder, "*.sapc")
        Try
            Assert.That(files.Length, [Is].EqualTo(1))
            ' The combo lists the profile as " - " followed by its user.
            Assert.That(frm.cmbSapAccess.Items.Cast(Of String), [Is].EqualTo({" - " & Sap.SapConfig.LoadFromFile(files(0)).Suser}))
            Assert.That({"CARL", "BERT"}, Has.Member(Sap.SapConfig.LoadFromFile(files(0)).Suser))
        Finally
            Array.ForEach(files, AddressOf File.Delete)
        End Try
    End Sub

    <Test>
    Public Sub GlobalParametersChangeAndResetTheRfcName()
        Dim frm As New FormGlobalParameters
        frm.Show()
        Try
            ' Items read "name = value"; this default value equals the parameter's name.
            frm.ListBoxParameters.SelectedItem = "CALL_TRANSACTION_FROM_TABLE = CALL_TRANSACTION_FROM_TABLE"
            frm.TextBoxValue.Text = "Z_CALL_TRANSACTION"
            frm.ButtonSet.PerformClick()
            Assert.That(MRegistry.GetGlobalParameter(MRegistry.GlobalParameter.CALL_TRANSACTION_FROM_TABLE), [Is].EqualTo("Z_CALL_TRANSACTION"))
            Assert.That(frm.ListBoxParameters.SelectedItem, [Is].EqualTo("CALL_TRANSACTION_FROM_TABLE = Z_CALL_TRANSACTION"))
            ' Resetting to the default brings the value back to the parameter's own name.
            frm.ButtonDefault.PerformClick()
            Assert.That(MRegistry.GetGlobalParameter(MRegistry.GlobalParameter.CALL_TRANSACTION_FROM_TABLE), [Is].EqualTo("CALL_TRANSACTION_FROM_TABLE"))
        Finally
            ' Removed so that later tests see the default again.
            MRegistry.DeleteGlobalParameter("CALL_TRANSACTION_FROM_TABLE")
            frm.Close()
        End Try
    End Sub

    <Test>
    Public Sub LicenceEntryIsStoredAndRefusedAndAboutShowsIt()
        Dim root = Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\")
        Dim kunde As String = Nothing
        Dim key As String
        Using d As New Dialogs(Sub(f)
                                   Dim frm = CType(f, FormLicence)
                                   frm.TextBoxKunde.Text = "4711"
                                   frm.TextBoxKundeName.Text = "ACME"
                                   frm.TextBoxLicenseKey.Text = "0123456789ABCDEF0123456789ABCDEF"
                                   frm.ButtonActivate.PerformClick()
                               End Sub)
            ' ShowDialog returns the key and sets kunde through its ByRef argument.
            key = New FormLicence().ShowDialog(kunde, "SCANGWLIC")
        End Using
        Try
            Assert.That({key, kunde}, [Is].EqualTo({"0123456789ABCDEF0123456789ABCDEF", "4711"}))
            Assert.That({MRegistry.LicenceKey, MRegistry.Kunde, MRegistry.KundeName}, [Is].EqualTo({key, "4711", "ACME"}))
            ' The key and customer are stored, yet Lizenz still reports the licence as invalid.
            Assert.That(Lizenz.Licensed, [Is].False)
            Dim about As New formAbout
            about.Show()
            Assert.That(about.LabelCompany.Text, [Is].EqualTo("Customer: ACME"))
            Assert.That(about.LabelLicense.Text, Does.StartWith("License:  valid until"))
            about.Close()
        Finally
            ' Removes the three values the licence entry wrote. A missing value is ignored.
            For Each name In {"licencekey", "CIDK", "costumer"}
                root.DeleteValue(name, False)
            Next
        End Try
    End Sub
End Class
