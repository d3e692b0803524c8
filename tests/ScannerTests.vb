Imports System.Reflection
Imports Cognex.DataMan.SDK.Discovery
Imports Microsoft.Win32

''' <summary>Stand-ins (stubs/project/bin/Debug/net48/exe) started for a test, ended at Dispose.</summary>
Friend Class StandIns
    Implements IDisposable
    ''' <summary>
    ''' Each process started through Start is kept here, so Dispose can stop every one of them even
    ''' after an assertion fails partway through a test.
    ''' </summary>
    Private ReadOnly processes As New List(Of Process)

    ''' <summary>Starts the stand-in and waits until it listens.</summary>
    Public Function Start(project As String, exe As String, args As String) As Process
        ' Finds the stub's Debug build four directories above the test output directory, so this
        ' path only resolves while the tests run from their usual build output layout.
        Dim file = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "stubs", project, "bin", "Debug", "net48", exe))
        ' The assembly runs under mono. Output is redirected so readiness can be detected, and
        ' input is redirected so Scan can feed text to a scanner process.
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & file & """ " & args) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        ' The process is recorded before the readiness wait, so Dispose still stops a process that
        ' never reports listening and fails the assertion below.
        processes.Add(p)
        Dim listening As New Threading.ManualResetEventSlim
        ' Each output line raises this handler on a reader thread. The first line containing
        ' "listening" sets the event, and later lines leave it set.
        AddHandler p.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.Contains("listening") Then listening.Set()
        ' The handler is attached before asynchronous reading begins, so the readiness line cannot
        ' be raised while nothing is subscribed.
        p.BeginOutputReadLine()
        ' Waits up to 20 seconds. The message names the exe and its arguments, so a failure shows
        ' which process never came up.
        Assert.That(listening.Wait(20000), exe & " " & args & " does not listen")
        Return p
    End Function

    ''' <summary>
    ''' Kills only a process that is still running, then waits in both cases, so the process has
    ''' fully ended before the caller continues.
    ''' </summary>
    Public Shared Sub [Stop](p As Process)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' Stops the processes in the order they started. Each Stop waits for its process, so
        ' Dispose returns only after all of them have ended.
        processes.ForEach(AddressOf [Stop])
        ' A test may have pointed discovery at its scanners.
        Environment.SetEnvironmentVariable("DATAMAN_DISCOVERY_PORTS", Nothing)
    End Sub
End Class

''' <summary>
''' A ScanGW service in this process, set up as OnStart sets it up behind the licence check: its
''' registry key (log level None: the log goes to the console only, which is read here), its names.
''' </summary>
Friend Class ServiceRun
    Inherits StandIns
    ''' <summary>
    ''' The service is created inside the test process, so its private members can be reached
    ''' through reflection.
    ''' </summary>
    Public ReadOnly Service As New Service1
    Private ReadOnly name As String
    ''' <summary>
    ''' Everything written to Console after the constructor redirects it lands here. Until reads
    ''' this buffer by character offset, so it only ever grows during a run.
    ''' </summary>
    Private ReadOnly log As New StringWriter
    ''' <summary>
    ''' Field initializers run before the constructor body changes anything. This one and the two
    ''' captures below record the console writer, the registry key and the default name for Dispose
    ''' to restore.
    ''' </summary>
    Private ReadOnly oldOut As TextWriter = Console.Out
    Private ReadOnly oldKey As RegistryKey = MRegistry.regKey
    ''' <summary>
    ''' Covers private instance and shared members alike; every reflective lookup in this class uses
    ''' these flags.
    ''' </summary>
    Private Const Flags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' Looked up once for the class. It is a shared field, so it is read and written with Nothing
    ''' as the target.
    ''' </summary>
    Private Shared ReadOnly DefaultName As FieldInfo = GetType(Service1).GetField("defaultServiceName", Flags)
    Private ReadOnly oldName As Object = DefaultName.GetValue(Nothing)

    Public Sub New(pName As String, ParamArray scanners() As Scanner)
        name = pName
        ' Only the construction matters here; the object is not used again. The next line waits
        ' for the name to show among the service names.
        Dim info As New ServiceInformation(name, MRegistry.ELogLevel.None, scanners.ToList(), name, EServiceAccess.WebService, Nothing, Nothing, Nothing)
        Dialogs.WaitFor(Function() Service1.GetAllServiceNames().Contains(name))
        ' Repoints the shared registry key at this service's subkey, so registry reads made during
        ' the test see this service's settings.
        MRegistry.regKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\" & name)
        GetType(Service1).GetField("displayServiceName", Flags).SetValue(Service, name)
        DefaultName.SetValue(Nothing, name)
        ' The synchronized wrapper serializes writes to the buffer while Until reads it with
        ' ToString from the test thread.
        Console.SetOut(TextWriter.Synchronized(log))
    End Sub

    ''' <summary>Calls a private method of the service.</summary>
    Public Function [Call](method As String, ParamArray args() As Object) As Object
        Return Invoke(Service, method, args)
    End Function

    Public Shared Function Invoke(pService As Service1, method As String, ParamArray args() As Object) As Object
        ' The overload is chosen from the runtime types of the arguments. For example,
        ' ("CleanupConnection", -1) looks for a CleanupConnection(Integer), and a Nothing argument
        ' throws at GetType.
        Return GetType(Service1).GetMethod(method, Flags, Nothing, args.Select(Function(a) a.GetType()).ToArray(), Nothing).Invoke(pService, args)
    End Function

    Public Function Field(Of T)(pName As String) As T
        ' CType needs the stored value to convert to T; for example, the list fields are read back
        ' as ICollection to count them.
        Return CType(GetType(Service1).GetField(pName, Flags).GetValue(Service), T)
    End Function

    ''' <summary>Runs the action; the log lines it brings, once one contains this text.</summary>
    Public Function Until(action As Action, last As String) As String()
        ' The offset before the action runs. If the log holds 120 characters, mark is 120, and
        ' lines logged earlier, such as a previous connect, are excluded.
        Dim mark = log.ToString().Length
        action()
        ' Splitting on both LF and CR and dropping empty entries gives one entry per line for both
        ' CRLF and LF endings.
        Dim lines As Func(Of String()) = Function() log.ToString().Substring(mark).Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
        ' Polls until any new line contains the text. The wait begins only after the action
        ' returns.
        Dialogs.WaitFor(Function() lines().Any(Function(l) l.Contains(last)))
        ' Read again after the wait, so lines written after the matching one are included up to
        ' this moment.
        Return lines()
    End Function

    ''' <summary>The scanner stand-in reads this text; the log lines of the scan and of the pause (ms) after it, once one contains this text.</summary>
    Public Function Scan(scanner As Process, text As String, last As String, Optional pause As Integer = 0) As String()
        Return Until(Sub()
                         scanner.StandardInput.WriteLine(text)
                         scanner.StandardInput.Flush()
                         ' The pause keeps the action running, so lines that arrive late, such as
                         ' a second copy of the scan, are already in the log when Until checks.
                         Threading.Thread.Sleep(pause)
                     End Sub, last)
    End Function

    ''' <summary>
    ''' The base Dispose stops the processes first; after that, the console, registry key and
    ''' default name are restored and the service is deleted.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Console.SetOut(oldOut)
        MRegistry.regKey = oldKey
        DefaultName.SetValue(Nothing, oldName)
        WindowTests.DeleteService(name)
    End Sub
End Class

<TestFixture>
Public Class ScannerTests

    <Test>
    Public Sub AddScannerListsDiscoveredScannersAndTestsAManualOne()
        ' found collects the discovered ids on each test pass; named collects the name the form
        ' fills in after each connection test.
        Dim found As New List(Of String), named As New List(Of String)
        Dim test As Func(Of String, Action(Of Form)) = Function(port) Sub(f)
                                                                         Dim frm = CType(f, FormAddScanner)
                                                                         Dialogs.WaitFor(Function() frm.ButtonAdd.Visible)
                                                                         found.AddRange(frm.ComboBoxScannerId.Items.Cast(Of String))
                                                                         frm.CheckBoxManual.Checked = True
                                                                         frm.TextBoxIpAddress.Text = "127.0.0.1"
                                                                         frm.TextBoxPort.Text = port
                                                                         ' Cleared so that whatever name is in the field
                                                                         ' afterwards was put there by the connection test;
                                                                         ' the last assertion expects "Dock-7".
                                                                         frm.TextBoxScannerName.Text = ""
                                                                         frm.Button1.PerformClick()
                                                                         named.Add(frm.TextBoxScannerName.Text)
                                                                     End Sub
        ' Switches manual entry off and adds the first discovered scanner.
        Dim pick As Action(Of Form) = Sub(f)
                                          Dim frm = CType(f, FormAddScanner)
                                          frm.CheckBoxManual.Checked = False
                                          frm.ComboBoxScannerId.SelectedIndex = 0
                                          frm.ButtonAdd.PerformClick()
                                      End Sub
        Using standIns As New StandIns
            ' Restricts discovery to port 2350, where the scanner process below listens. Dispose
            ' clears the variable again.
            Environment.SetEnvironmentVariable("DATAMAN_DISCOVERY_PORTS", "2350")
            standIns.Start("Scanner", "ScannerStandIn.exe", "Dock-7 2350")
            ' Steps run in order against each window or message that appears. Port 2350 answers
            ' "Scanner Dock-7 found!", nothing listens on 2369 so it gives "Cannot connect!", and
            ' then pick adds the scanner.
            Using d As New Dialogs(test("2350"), Dialogs.Click("OK"), test("2369"), Dialogs.Click("OK"), pick)
                Dim chosen = New FormAddScanner().ShowDialog()
                Assert.That(chosen.ScannerId, [Is].EqualTo("Dock-7"))
                Assert.That(d.Seen, [Is].EqualTo({"Add Scanner", "Scanner Dock-7 found!", "Add Scanner", "Cannot connect!", "Add Scanner"}))
            End Using
            Using d As New Dialogs(Sub(f)
                                       Dim frm = CType(f, FormAddScanner)
                                       Dialogs.WaitFor(Function() frm.ButtonAdd.Visible)
                                       frm.ComboBoxScannerId.SelectedIndex = 0
                                       frm.Close()
                                   End Sub)
                ' Choosing an id and then closing the window must still return no ScannerId.
                Assert.That(New FormAddScanner().ShowDialog().ScannerId, [Is].Null, "a window closed after choosing adds no scanner")
            End Using
        End Using
        ' Every pass sees the same discovered list, so duplicates are dropped before checking that
        ' exactly one scanner was found.
        Assert.That(found.Distinct(), [Is].EqualTo({"Dock-7"}))
        Assert.That(named(0), [Is].EqualTo("Dock-7"))
    End Sub

    ' Scans arrive as result XML with full_string in base64, which the service decodes before sending.
    ' A scanner that cannot be connected is logged and kept nowhere, and drops none connected before.
    <Test>
    Public Sub ServiceConnectsManualScannersAndSendsTheirScansToTheWebService()
        ' A manual scanner on port 2352 whose scans go to the web service process on 2353.
        Dim scn As New Scanner With {.ScannerId = "scn-a", .IpAddress = "127.0.0.1", .Port = "2352", .Access = EServiceAccess.WebService, .WebService = "http://127.0.0.1:2353/"}
        Using run As New ServiceRun("SCANGWSCAN", scn)
            Dim scanner = run.Start("Scanner", "ScannerStandIn.exe", "scn-a 2352")
            run.Start("ZScanTx", "ZScanTxStandIn.exe", "2353")
            ' Calls the private ConnectManual for each manual scanner and returns the log lines
            ' once a connect message has appeared.
            Dim connect = run.Until(Sub() MRegistry.ManualScanners.ForEach(Sub(s) run.Call("ConnectManual", s)), "(eth):Connect to")
            Assert.That(connect, [Is].EqualTo({"Connected", "(eth):Connect to scn-a successful"}))
            ' Nothing listens on port 2369, so the connect fails.
            Dim offline = run.Until(Sub() run.Call("ConnectManual", New Scanner With {.ScannerId = "scn-off", .IpAddress = "127.0.0.1", .Port = "2369"}), "(eth):Connect to")
            Assert.That(offline(0), Does.StartWith("(eth):Connect to scn-off failed, "))
            ' The failed scanner adds no name and leaves scn-a's entries in place.
            Assert.That(run.Field(Of List(Of String))("_scannerNames"), [Is].EqualTo({"scn-a"}))
            For Each list In {"_connector", "_system", "_results"}
                Assert.That(run.Field(Of System.Collections.ICollection)(list).Count, [Is].EqualTo(1), list)
            Next
            Assert.That(run.Scan(scanner, "4711-ABC", "Check:"), [Is].EqualTo({"ID:1;scan:4711-ABC", "Transmitting to server... (via webservice)",
                                                                                "Transmission successful.", "Check:0:Scan from scn-a written: 4711-ABC"}))
            ' A full cleanup, as at OnStop, disconnects and empties the lists together: a scanner connected again keeps its name.
            run.Call("CleanupConnection", -1)
            ' A cleanup with -1 must empty all four lists, including the names.
            For Each list In {"_connector", "_system", "_scannerNames", "_results"}
                Assert.That(run.Field(Of System.Collections.ICollection)(list).Count, [Is].EqualTo(0), list)
            Next
            run.Until(Sub() run.Call("ConnectManual", MRegistry.ManualScanners(0)), "(eth):Connect to")
            ' The one-second pause would catch a second copy of the scan if the reconnect had left
            ' two connections.
            Assert.That(run.Scan(scanner, "4712", "Check:", 1000), [Is].EqualTo({"ID:2;scan:4712", "Transmitting to server... (via webservice)",
                                                                                "Transmission successful.", "Check:0:Scan from scn-a written: 4712"}))
        End Using
    End Sub

    ' Mono's registry lowers the configured name, discovery reports the scanner's own: they match ignoring case.
    ' A scanner set up by hand within the discovery ports is connected once, so each scan is sent once.
    <Test>
    Public Sub DiscoveryConnectsAConfiguredScannerOnceAndMatchesItsScansIgnoringCase()
        ' Has no address or port. Its web service port 2369 has nothing listening, which gives the
        ' failed transmission at the end.
        Dim scn As New Scanner With {.ScannerId = "SCN-B", .Access = EServiceAccess.WebService, .WebService = "http://127.0.0.1:2369/"}
        Dim manual As New Scanner With {.ScannerId = "SCN-C", .IpAddress = "127.0.0.1", .Port = "2356", .Access = EServiceAccess.WebService, .WebService = "http://127.0.0.1:2357/"}
        Using run As New ServiceRun("SCANGWDISCOVER", scn, manual)
            ' Includes 2356, the manual scanner's port, so discovery also finds SCN-C, which is
            ' already connected.
            Environment.SetEnvironmentVariable("DATAMAN_DISCOVERY_PORTS", "2356,2354,2355")
            Dim scanner = run.Start("Scanner", "ScannerStandIn.exe", "SCN-B 2354")
            ' SCN-X is not configured, so discovery only logs it.
            run.Start("Scanner", "ScannerStandIn.exe", "SCN-X 2355")
            Dim scannerC = run.Start("Scanner", "ScannerStandIn.exe", "SCN-C 2356")
            run.Start("ZScanTx", "ZScanTxStandIn.exe", "2357")
            run.Until(Sub() MRegistry.ManualScanners.ForEach(Sub(s) run.Call("ConnectManual", s)), "(eth):Connect to")
            Dim discoverer As New EthSystemDiscoverer
            ' Puts the test's own discoverer into the private property, so the test can start each
            ' discovery pass itself.
            GetType(Service1).GetProperty("_ethSystemDiscoverer", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(run.Service, discoverer)
            Assert.That(run.Until(AddressOf discoverer.Discover, "eth:SCN-X"), [Is].EqualTo({"eth:SCN-C", "(eth):Trying to connect...", "(eth):Already connected to SCN-C",
                                                                                           "eth:SCN-B", "(eth):Trying to connect...", "(eth):Connect successful", "eth:SCN-X"}))
            ' A second pass finds both scanners already connected and opens no new connection.
            Assert.That(run.Until(AddressOf discoverer.Discover, "eth:SCN-X"), [Is].EqualTo({"eth:SCN-C", "(eth):Trying to connect...", "(eth):Already connected to SCN-C",
                                                                                           "eth:SCN-B", "(eth):Trying to connect...", "(eth):Already connected to SCN-B", "eth:SCN-X"}))
            ' SCN-C's name comes back lowercased from the registry, while SCN-B keeps the case
            ' discovery reports.
            Assert.That(run.Field(Of List(Of String))("_scannerNames"), [Is].EqualTo({"scn-c", "SCN-B"}))
            ' A second connection would bring a second copy of the scan within the second waited here.
            Assert.That(run.Scan(scannerC, "C-1", "Check:", 1000), [Is].EqualTo({"ID:1;scan:C-1", "Transmitting to server... (via webservice)",
                                                                               "Transmission successful.", "Check:0:Scan from scn-c written: C-1"}))
            ' Nothing answers at the scanner's web service.
            Dim lines = run.Scan(scanner, "B-1", "Transmission")
            Assert.That(lines.Take(2), [Is].EqualTo({"ID:1;scan:B-1", "Transmitting to server... (via webservice)"}))
            Assert.That(lines(2), Does.StartWith("Transmission failed. Error: "))
        End Using
    End Sub

    <Test>
    Public Sub ResultXmlIsReadPlainOrNotAtAll()
        Dim service As New Service1
        ' The 0 is boxed as Integer, so only an overload taking a String and an Integer matches.
        Dim read As Func(Of String, Object) = Function(xml) ServiceRun.Invoke(service, "GetReadStringFromResultXml", xml, 0)
        Assert.That(read("<result><general><full_string>4711</full_string></general></result>"), [Is].EqualTo("4711"))
        ' Text marked as hex is returned exactly as it appears, not decoded.
        Assert.That(read("<result><general><full_string encoding=""hex"">3437</full_string></general></result>"), [Is].EqualTo("3437"))
        ' A result without full_string yields an empty string rather than Nothing.
        Assert.That(read("<result><general/></result>"), [Is].EqualTo(""))
    End Sub
End Class
