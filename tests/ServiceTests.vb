Imports System.ServiceProcess
Imports Microsoft.Win32
Imports ScanGW.MRegistry

<TestFixture>
Public Class ServiceTests
    Private Const Base As String = "SOFTWARE\TELMEDOR\ScanGW\"

    ''' <summary>The window's service list as "alias=status" rows.</summary>
    Private Shared Function Rows(frm As FormConfiguration) As String()
        Return frm.ListViewServices.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray()
    End Function

    ''' <summary>The scanners the window lists for the selected service (Mono's registry lowers key names).</summary>
    Private Shared Function Scanners(frm As FormConfiguration) As String()
        Return frm.ListBoxScanner.Items.Cast(Of String).Select(Function(s) s.ToUpper()).ToArray()
    End Function

    ''' <summary>A service SCANGW+alias with one manual scanner and log level All, as the editor saves it.</summary>
    Private Shared Function NewService(pAlias As String) As String
        Dim name = "SCANGW" & pAlias.ToUpper()
        Dim saved As New ServiceInformation(name, ELogLevel.All, New List(Of Scanner) From {New Scanner With {.ScannerId = "scn1", .IpAddress = "127.0.0.1", .Port = "2399"}}, pAlias, EServiceAccess.WebService, Nothing, Nothing, Nothing)
        Dialogs.WaitFor(Function() Service1.GetAllServiceNames().Contains(name))
        Return name
    End Function

    ''' <summary>Reads the entries of the log window that the step meets, then closes it.</summary>
    Private Shared Function ReadLog(into As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   into.AddRange(CType(f, FormLog).ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                   f.Close()
               End Sub
    End Function

    ''' <summary>
    ''' No unlicensed ScanGW service stays running, so a sleeping process stands for a running one:
    ''' its id in the lock file where mono-service keeps a started service's id.
    ''' </summary>
    Private Shared Sub MarkRunning(name As String)
        ' Started in the background of a shell, so that once stopped it is no child left for this process to reap.
        Dim sh = Process.Start(New ProcessStartInfo("sh", "-c ""sleep 60 >/dev/null 2>&1 & echo $!""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        File.WriteAllText(Path.Combine(Environment.GetEnvironmentVariable("SCANGW_SERVICE_TABLE"), name & ".lock"), sh.StandardOutput.ReadLine())
    End Sub

    <Test>
    Public Sub WindowAddsEditsAndDeletesAService()
        Dim frm As New FormConfiguration()
        frm.Show()
        Dim name As String = Nothing
        Try
            Using d As New Dialogs(Dialogs.Click("Add Scanner"), WindowTests.AddManualScanner("SCN1"), Dialogs.Click("Yes"), Dialogs.Click("Add"))
                frm.Button1.PerformClick()
            End Using
            name = Service1.GetAllServiceNames().Single()
            Assert.That(Rows(frm), [Is].EqualTo({"ScanGW1=Stopped"}))
            Assert.That(Scanners(frm), [Is].EqualTo({"SCN1"}))

            Dim rename As Action(Of Form) = Sub(f)
                                                CType(f, FormAddService).TextBoxServiceAlias.Text = "Hall 2"
                                                Dialogs.Click("Add Scanner")(f)
                                            End Sub
            Using d As New Dialogs(rename, WindowTests.AddManualScanner("SCN2"), Dialogs.Click("Yes"), Dialogs.Click("Save"))
                frm.Button3.PerformClick()
            End Using
            Assert.That(Rows(frm), [Is].EqualTo({"Hall 2=Stopped"}))
            Assert.That(Scanners(frm), [Is].EquivalentTo({"SCN1", "SCN2"}))
            Assert.That(Registry.LocalMachine.OpenSubKey(Base & name).GetValue("alias"), [Is].EqualTo("Hall 2"))

            Using d As New Dialogs(Dialogs.Click("Yes"))
                frm.Button2.PerformClick()
            End Using
            Assert.That(Rows(frm), [Is].Empty)
            Assert.That(frm.ListBoxScanner.Items, [Is].Empty)
            Assert.That(Registry.LocalMachine.OpenSubKey(Base & name), [Is].Null)
            Assert.That(Service1.IsInstalled(), [Is].False)
        Finally
            frm.Close()
            If name IsNot Nothing Then WindowTests.DeleteService(name)
        End Try
    End Sub

    ' Without a licence key, Lizenz first says that the key is too short, then the window refuses.
    ' A service started behind that check gets no further than its first log entry: the licence's
    ' message box fails in a service (as on Windows, where a service may open no window), OnStart
    ' throws and mono-service ends, so it never shows as Running.
    <Test>
    Public Sub RunServiceIsRefusedAndAStartedServiceEndsUnlicensed()
        Dim names = {NewService("North"), NewService("South")}
        Dim frm As New FormConfiguration()
        frm.Show()
        Try
            frm.ListViewServices.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "North").Selected = True
            Using d As New Dialogs(Dialogs.Click("OK"), Dialogs.Click("OK"))
                frm.ButtonRunService.PerformClick()
                Assert.That(d.Seen.LastOrDefault(), [Is].EqualTo("Not licensed: " & names(0)))
            End Using
            Assert.That(File.Exists(Path.Combine(Environment.GetEnvironmentVariable("SCANGW_SERVICE_TABLE"), names(0) & ".lock")), [Is].False)

            Dim started = "Service Version " & GetType(Service1).Assembly.GetName().Version.ToString() & " started..."
            Dim all As New FormLog(Nothing)
            ' Through the stand-in ServiceControllers (the test's name for the type is ambiguous), one
            ' after the other: two processes writing Mono's local event log at once can overwrite an entry.
            Dim startLogged = Sub(service)
                                  Dim before = all.ListView1.Items.Count
                                  service.Start()
                                  Dialogs.WaitFor(Function()
                                                      Try
                                                          all.LoadLog()
                                                      Catch ex As NullReferenceException ' an entry still being written
                                                          Return False
                                                      End Try
                                                      Return all.ListView1.Items.Count > before AndAlso service.Status = ServiceControllerStatus.Stopped
                                                  End Function)
                              End Sub
            For Each service In Service1.GetAllServices()
                startLogged(service)
            Next
            frm.ButtonRefresh.PerformClick()
            Assert.That(Rows(frm), [Is].EquivalentTo({"North=Stopped", "South=Stopped"}))

            Dim complete As New List(Of String), specific As New List(Of String)
            Using d As New Dialogs(ReadLog(complete))
                frm.ButtonLog.PerformClick()
            End Using
            frm.ListViewServices.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "South").Selected = True
            Using d As New Dialogs(ReadLog(specific))
                frm.ButtonSpecificLog.PerformClick()
            End Using
            Assert.That(complete, [Is].EquivalentTo(names.Select(Function(n) n & ":" & started)))
            Assert.That(specific, [Is].EqualTo({started}))

            ' A wrong key gets as far as the refusal, and the service ends itself: it can be started again.
            Registry.LocalMachine.CreateSubKey(Base).SetValue("licencekey", "0123456789")
            Registry.LocalMachine.CreateSubKey(Base).Flush()
            Dim north = Service1.GetAllServices().First(Function(s) s.ServiceName = names(0))
            startLogged(north)
            startLogged(north)
            Assert.That(all.ListView1.Items.Cast(Of ListViewItem).Count(Function(i) i.Text = names(0) & ":Service not licenced. Service stopped"), [Is].EqualTo(2))
        Finally
            Registry.LocalMachine.CreateSubKey(Base).DeleteValue("licencekey", False)
            frm.Close()
            Array.ForEach(names, AddressOf WindowTests.DeleteService)
        End Try
    End Sub

    <Test>
    Public Sub WindowShowsARunningServiceAndStopsIt()
        Dim name = NewService("Hall")
        Dim frm As New FormConfiguration()
        frm.Show()
        Try
            MarkRunning(name)
            frm.ButtonRefresh.PerformClick()
            Assert.That(Rows(frm), [Is].EqualTo({"Hall=Running"}))
            frm.ButtonStopService.PerformClick()
            Assert.That(Rows(frm), [Is].EqualTo({"Hall=Stopped"}))

            ' Edit service stops a running service first when the user agrees.
            MarkRunning(name)
            frm.ButtonRefresh.PerformClick()
            Using d As New Dialogs(Dialogs.Click("Yes"), Dialogs.Click("Cancel"))
                frm.Button3.PerformClick()
                Assert.That(d.Seen.FirstOrDefault(), Does.StartWith("The service is currently running."))
            End Using
            Assert.That(Rows(frm), [Is].EqualTo({"Hall=Stopped"}))
        Finally
            frm.Close()
            WindowTests.DeleteService(name)
        End Try
    End Sub

    ' What "ScanGW.exe interactive" and "run in console" call: the service's start and refusal in the console.
    <Test>
    Public Sub ConsoleRunPrintsTheStartAndTheRefusal()
        Dim output As New StringWriter(), oldOut = Console.Out, oldIn = Console.In
        Console.SetOut(output)
        Console.SetIn(New StringReader(vbLf))
        Try
            Using d As New Dialogs(Dialogs.Click("OK"))
                Call New Service1().TestStartupAndStop("")
            End Using
        Finally
            Console.SetOut(oldOut)
            Console.SetIn(oldIn)
        End Try
        ' OnStop runs twice: through ServiceBase.Stop at the refusal, and again after Enter.
        Dim lines = output.ToString().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
        Assert.That(lines.Take(2), [Is].EqualTo({"Service Version " & GetType(Service1).Assembly.GetName().Version.ToString() & " started...", "Service not licenced. Service stopped"}))
        Assert.That(lines.Last(), [Is].EqualTo("Service stopped..."))
    End Sub

    <Test>
    Public Sub LogLevelsConvertBothWays()
        Dim levels = {ELogLevel.None, ELogLevel.Errors, ELogLevel.Warnings, ELogLevel.Information, ELogLevel.All}
        ' The single letters are what MRegistry.LogLevel, which the service reads, understands.
        Assert.That(levels.Select(Function(l) ConvertLogLevel(l)), [Is].EqualTo({"n", "e", "w", "i", "a"}))
        Assert.That(levels.Select(Function(l) ConvertLogLevel(ConvertLogLevel(l))), [Is].EqualTo(levels))
        Dim texts As String() = {"Errors", "2", "I", "4", "0", "x", "", Nothing}
        Assert.That(texts.Select(Function(t) ConvertLogLevel(t)), [Is].EqualTo({ELogLevel.Errors, ELogLevel.Warnings, ELogLevel.Information, ELogLevel.All, ELogLevel.None, ELogLevel.None, ELogLevel.None, ELogLevel.None}))
        Assert.That(ConvertLogLevel(CType(9, ELogLevel)), [Is].Null)
    End Sub

    <Test>
    Public Sub ServiceAccessConvertsBothWays()
        Dim texts = {"batch", "BatchInput", "batch2", "WEB", "webservice", "Web-Portal", "", "sap"}
        Assert.That(texts.Select(Function(t) ServiceInformation.ConvertServiceAccess(t)), [Is].EqualTo({EServiceAccess.BatchInput, EServiceAccess.BatchInput, EServiceAccess.BatchInput,
            EServiceAccess.WebService, EServiceAccess.WebService, EServiceAccess.WebService, EServiceAccess.WebService, EServiceAccess.WebService}))
        Assert.That(ServiceInformation.ConvertServiceAccess(EServiceAccess.BatchInput), [Is].EqualTo("batchinput"))
        Assert.That(ServiceInformation.ConvertServiceAccess(EServiceAccess.WebService), [Is].EqualTo("webservice"))
    End Sub

    <Test>
    Public Sub ServiceWithTwoScannersRoundTripsThroughTheRegistry()
        Const name = "SCANGWROUNDTRIP"
        Dim web As New Scanner With {.ScannerId = "a1", .WebService = "http://127.0.0.1:2399/ws", .IpAddress = "127.0.0.1", .Port = "2399", .Access = EServiceAccess.WebService}
        Dim batch As New Scanner With {.ScannerId = "b2", .BatchInputConfigPath = "/data/in.bdc", .SapAccessConfigPath = "/data/p.sapc", .Access = EServiceAccess.BatchInput}
        Try
            Dim saved As New ServiceInformation(name, ELogLevel.Warnings, New List(Of Scanner) From {web, batch}, "Dock", EServiceAccess.WebService, Nothing, Nothing, Nothing)
            Dialogs.WaitFor(Function() Service1.GetAllServiceNames().Contains(name))
            Dim info As New ServiceInformation(name)
            Assert.That(info.ServiceAlias, [Is].EqualTo("Dock"))
            Assert.That(info.LogLevel, [Is].EqualTo(ELogLevel.Warnings))
            ' Values not given are written as empty text.
            batch.WebService = "" : batch.IpAddress = "" : batch.Port = "" : web.BatchInputConfigPath = "" : web.SapAccessConfigPath = ""
            Assert.That(info.ScannerIds.OrderBy(Function(s) s.ScannerId), [Is].EqualTo({web, batch}))
        Finally
            WindowTests.DeleteService(name)
        End Try
    End Sub

    <Test>
    Public Sub GlobalParameterFallsBackToItsDefault()
        Const name = "CALL_TRANSACTION_FROM_TABLE"
        Try
            Assert.That(GetGlobalParameter(GlobalParameter.CALL_TRANSACTION_FROM_TABLE), [Is].EqualTo(name))
            SetGlobalParameter(name, "Z_CALL_TRANSACTION")
            SetGlobalParameter("EXTRA", "1")
            Assert.That(Registry.LocalMachine.OpenSubKey(Base & "parameters").GetValue(name), [Is].EqualTo("Z_CALL_TRANSACTION"))
            Assert.That(MRegistry.CALL_TRANSACTION_FROM_TABLE, [Is].EqualTo("Z_CALL_TRANSACTION"))
            Assert.That(GetGlobalParameterNames(), [Is].EquivalentTo({name, "EXTRA"}))
            DeleteGlobalParameter(name)
            DeleteGlobalParameter("EXTRA")
            Assert.That(GetGlobalParameter(name), [Is].EqualTo(name))
            Assert.That(GetGlobalParameterNames(), [Is].EqualTo({name}))
        Finally
            DeleteGlobalParameter(name)
            DeleteGlobalParameter("EXTRA")
        End Try
    End Sub
End Class
