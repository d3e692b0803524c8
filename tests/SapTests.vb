''' <summary>
''' Exercises SAP logon profiles, the editor's test call and the service's batch-input path against
''' the SAP server held in Module1.server. Each test starts unconnected, with its own empty temp
''' folder. Recording writes a three-row ZSCAN recording into that folder, Messages builds the reply
''' expected for it, and Logon answers the eight input boxes of a logon in order. Profiles saved by
''' the access form go to the shared application-data folder, so the test that makes them removes
''' them itself.
''' </summary>
<TestFixture>
Public Class SapTests
    Private Shared ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW")
    Private temp As String

    <SetUp>
    Public Sub NewSap()
        ' A fresh random folder per test holds recordings and profiles, and TearDown deletes it
        ' recursively.
        temp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' As at program start: not connected, and no logon data kept from an earlier test.
        Module1.server = New Sap
    End Sub

    <TearDown>
    Public Sub Cleanup()
        Directory.Delete(temp, True)
        ' Replaced again so that a connection made in this test does not reach the next one.
        Module1.server = New Sap
    End Sub

    ''' <summary>A recording of transaction ZSCAN: one screen, the scan and the first "B" number in it.</summary>
    Private Function Recording() As String
        Dim bdc As New BDC_data With {.TCode = "ZSCAN"}
        bdc.Add("SAPMZSCAN", "0100", "D", "", "")
        bdc.Add("MATNR", "%VALUE%", "", "", "")
        ' CHARG takes the first match of B\d+, so "LOT-4711/B12" gives "B12", while MATNR takes
        ' the whole scan.
        bdc.Add("CHARG", "%REGEX%B\d+", "", "", "")
        Dim file = Path.Combine(temp, "zscan.bdc")
        BDC_CollectionSerialized.SaveXML(bdc, file)
        Return file
    End Function

    ''' <summary>What the SAP stand-in answers to that recording: one message per row.</summary>
    Private Shared Function Messages(value As String, charg As String) As String
        ' For ("LOT-9/B7", "B7") the field parts read "MATNR LOT-9/B7" and "CHARG B7". The spacing
        ' must match the reply exactly.
        Return "Called  S SCREEN 001 SAPMZSCAN 0100 ZSCAN  S FIELD 002 MATNR " & value & " ZSCAN  S FIELD 002 CHARG " & charg & " ZSCAN "
    End Function

    ''' <summary>
    ''' The input boxes are answered in this order: user, password, client, system number, server,
    ''' language, then the values stored as Sys and SysId.
    ''' </summary>
    Private Shared ReadOnly Logon As Action(Of Form)() = {"ANNA", "pw", "100", "00", "127.0.0.1", "DE", "PRD", "P01"}.Select(Function(v) Dialogs.Type(v)).ToArray()

    <Test>
    Public Sub SapAccessSavesAProfileGatheredFromTheSapLogon()
        ' Profiles already present are noted, so that only the one this test writes is checked and
        ' deleted.
        Dim before = Directory.CreateDirectory(Folder).GetFiles("*.sapc").Select(Function(f) f.FullName).ToArray()
        Dim boxes As String() = Nothing, listed As String() = Nothing
        Dim save As Action(Of Form) = Sub(f)
                                          Dim frm = CType(f, FormAddSapAccess)
                                          boxes = {frm.TextBoxUser.Text, frm.TextBoxPassword.Text, frm.TextBoxClient.Text, frm.TextBoxSystemNumber.Text, frm.TextBoxApplicationServer.Text, frm.TextBoxLanguage.Text}
                                          ' The password box stays empty after gathering, so it is
                                          ' filled by hand before saving.
                                          frm.TextBoxPassword.Text = "secret"
                                          frm.ButtonSave.PerformClick()
                                      End Sub
        Dim close As Action(Of Form) = Sub(f)
                                           listed = CType(f, FormSapAccess).ListBoxSapAccess.Items.Cast(Of String).ToArray()
                                           Dialogs.Click("Close")(f)
                                       End Sub
        ' A logon left empty fails and keeps what was typed in the boxes.
        Dim kept As String = Nothing
        Dim typed As Action(Of Form) = Sub(f)
                                           CType(f, FormAddSapAccess).TextBoxApplicationServer.Text = "sap-host"
                                           Dialogs.Click("Gather Information from SAPLogon")(f)
                                       End Sub
        Dim cancel As Action(Of Form) = Sub(f)
                                            kept = CType(f, FormAddSapAccess).TextBoxApplicationServer.Text
                                            Dialogs.Click("Cancel")(f)
                                        End Sub
        Dim gather = {Dialogs.Click("Add"), Dialogs.Click("Gather Information from SAPLogon")}.Concat(Logon)
        ' The steps add, gather and save a profile; add and gather again, then close unsaved; add,
        ' type a server, gather with eight empty answers and cancel; and finally read the list and
        ' close it.
        Dim steps = gather.Concat({save}).Concat(gather).Concat({Sub(f) f.Close(), Dialogs.Click("Add"), typed}).Concat(Logon.Select(Function(s) Dialogs.Type(""))).Concat({cancel, close})
        Using d As New Dialogs(steps.ToArray())
            Call New FormSapAccess().ShowDialog()
            Assert.That(d.Done)
        End Using
        Dim files = Directory.GetFiles(Folder, "*.sapc").Except(before).ToArray()
        Try
            Assert.That(boxes, [Is].EqualTo({"ANNA", "", "100", "00", "127.0.0.1", "DE"}), "the password is typed by hand")
            Assert.That(listed, [Is].EqualTo({"P01 - ANNA"}))
            Assert.That(kept, [Is].EqualTo("sap-host"))
            Assert.That(files.Length, [Is].EqualTo(1), "a profile closed or cancelled is not saved")
            ' Loading sets Location to the file's path.
            Assert.That(Sap.SapConfig.LoadFromFile(files(0)), [Is].EqualTo(New Sap.SapConfig With {.Suser = "ANNA", .SapPassword = "secret", .Client = "100", .SysNum = "00",
                .ApplicationServer = "127.0.0.1", .Language = "DE", .Sys = "PRD", .SysId = "P01", .Location = files(0)}))
        Finally
            ' Deleted even if an assert fails, because the folder is shared.
            Array.ForEach(files, AddressOf File.Delete)
        End Try
    End Sub

    <Test>
    Public Sub TestBatchInputCallRunsTheRecordingWithTheSampleValue()
        Dim answers As New List(Of String)
        Dim testCall As Action(Of Form) = Sub(f)
                                              Dim frm = CType(f, FormBatchInput)
                                              frm.txtValue.Text = "LOT-4711/B12"
                                              ' The first run is not yet logged on, so the Logon
                                              ' steps answer its input boxes while this step is
                                              ' still running.
                                              frm.Button1.PerformClick()
                                              answers.Add(frm.lblReturnMsg.Text)
                                          End Sub
        Dim wrongRfc As Action(Of Form) = Sub(f)
                                              ' With another function named for the call, the same
                                              ' click leaves the label empty and must open no
                                              ' window, since no step remains to answer one.
                                              MRegistry.SetGlobalParameter("CALL_TRANSACTION_FROM_TABLE", "Z_CALL_TRANSACTION")
                                              CType(f, FormBatchInput).lblReturnMsg.Text = ""
                                              testCall(f)
                                              Dialogs.Click("Quit")(f)
                                          End Sub
        Try
            Using d As New Dialogs({testCall}.Concat(Logon).Concat({wrongRfc}).ToArray())
                Call New FormBatchInput().ShowDialog(New Scanner With {.ScannerId = "scn-bi", .BatchInputConfigPath = Recording()})
                Assert.That(d.Done)
            End Using
        Finally
            ' Removed in Finally so that later tests do not see this setting.
            MRegistry.DeleteGlobalParameter("CALL_TRANSACTION_FROM_TABLE")
        End Try
        Assert.That(answers, [Is].EqualTo({Messages("LOT-4711/B12", "B12"), ""}))
    End Sub

    ''' <summary>The log lines of scan n that the service sends as batch input.</summary>
    Private Shared Function Expect(n As Integer, scan As String, ParamArray lines() As String) As String()
        Return {"ID:" & n & ";scan:" & scan, "Transmitting to server... (via batchinput)"}.Concat(lines).ToArray()
    End Function

    <Test>
    Public Sub ServiceSendsScansAsBatchInputWhenConfigured()
        Dim sapc = Path.Combine(temp, "p01.sapc")
        Dim profile As New Sap.SapConfig With {.Suser = "ANNA", .SapPassword = "secret", .ApplicationServer = "127.0.0.1", .Client = "100"}
        Dim scn As New Scanner With {.ScannerId = "scn-bi", .IpAddress = "127.0.0.1", .Port = "2360", .BatchInputConfigPath = Recording(), .SapAccessConfigPath = sapc}
        profile.SaveToFile(sapc)
        Using run As New ServiceRun("SCANGWBI", scn)
            Dim scanner = run.Start("Scanner", "ScannerStandIn.exe", "scn-bi 2360")
            run.Until(Sub() MRegistry.ManualScanners.ForEach(Sub(s) run.Call("ConnectManual", s)), "(eth):Connect to")
            Assert.That(run.Scan(scanner, "LOT-9/B7", "Return value:"), [Is].EqualTo(Expect(1, "LOT-9/B7", "Transmission successful.", "Return value: " & Messages("LOT-9/B7", "B7"))))

            ' Without the password in the saved profile, the next scan finds no connection, so the
            ' file's change takes effect on the next scan.
            profile.SapPassword = Nothing
            profile.SaveToFile(sapc)
            Assert.That(run.Scan(scanner, "LOT-10", "Failed"), [Is].EqualTo(Expect(2, "LOT-10", "Failed: Not connected to Server")))

            ' A missing profile and, below, a missing recording both cancel the transmission with
            ' the same message.
            File.Delete(sapc)
            Assert.That(run.Scan(scanner, "LOT-11", "missing"), [Is].EqualTo(Expect(3, "LOT-11", "SAP or BI Config missing, transmission canceled.")))
            profile.SaveToFile(sapc)
            File.Delete(scn.BatchInputConfigPath)
            Assert.That(run.Scan(scanner, "LOT-12", "missing"), [Is].EqualTo(Expect(4, "LOT-12", "SAP or BI Config missing, transmission canceled.")))
        End Using
    End Sub

    <Test>
    Public Sub RfcNeedsAConnectionAndProfilesRoundTrip()
        Using d As New Dialogs(Dialogs.Click("OK"))
            ' Without a connection, Add fails and shows a box whose text is the key
            ' clsRFCNotConnected.
            Assert.That(New ClassRFC().Add("CALL_TRANSACTION_FROM_TABLE"), [Is].False)
            Assert.That(d.Seen, [Is].EqualTo({"clsRFCNotConnected"}))
        End Using
        ' A second call on the same function sends its own rows only.
        Module1.server.Connect(New Sap.SapConfig With {.Suser = "ANNA", .SapPassword = "pw", .ApplicationServer = "127.0.0.1"})
        Dim rfc As New ClassRFC
        Assert.That(rfc.Add("CALL_TRANSACTION_FROM_TABLE"), [Is].True)
        rfc.SetParamsCALL_TRANSACTION_FROM_TABLE(BDC_CollectionSerialized.LoadXML(Recording()), "LOT-1/B1")
        Dim screenOnly As New BDC_data With {.TCode = "ZSCAN"}
        screenOnly.Add("SAPMZSCAN", "0100", "D", "", "")
        Assert.That(rfc.SetParamsCALL_TRANSACTION_FROM_TABLE(screenOnly, "LOT-2"), [Is].EqualTo("Called  S SCREEN 001 SAPMZSCAN 0100 ZSCAN "))

        ' The sub folder does not exist yet, so SaveToFile must create it in order to return True.
        Dim file = Path.Combine(temp, "sub", "all.sapc")
        Dim i = 0
        Dim full As New Sap.SapConfig
        Dim boxed As Object = full
        ' Every public field gets a distinct value (v1, v2, and so on), so any field left out of
        ' saving or loading breaks the equality below. The values are set on one boxed object and
        ' copied back by the CType.
        For Each f In GetType(Sap.SapConfig).GetFields()
            i += 1
            f.SetValue(boxed, "v" & i)
        Next
        full = CType(boxed, Sap.SapConfig)
        Assert.That(full.SaveToFile(file), [Is].True)
        ' Location is not read from the file, because loading sets it to the path, so it is set
        ' here before the comparison.
        full.Location = file
        Assert.That(Sap.SapConfig.LoadFromFile(file), [Is].EqualTo(full))
        ' A config with only Location set counts as empty, while one with a field set to an empty
        ' string does not.
        Assert.That(Sap.SapConfig.IsEmpty(New Sap.SapConfig With {.Location = file}), [Is].True)
        Assert.That(Sap.SapConfig.IsEmpty(New Sap.SapConfig With {.SysNum = ""}), [Is].False)
    End Sub
End Class
