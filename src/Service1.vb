#Region " Imports "

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports Cognex.DataMan.SDK
Imports Cognex.DataMan.SDK.Discovery
Imports Cognex.DataMan.SDK.Utils
Imports System.ServiceProcess

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class Service1
    Inherits System.ServiceProcess.ServiceBase

    ' Connection Vars
    Private components As System.ComponentModel.IContainer
    Private _results As New List(Of ResultCollector)
    Private WithEvents _ethSystemDiscoverer As EthSystemDiscoverer = Nothing
    Private WithEvents _serSystemDiscoverer As SerSystemDiscoverer = Nothing
    Private _connector As New List(Of ISystemConnector)
    Private _system As New List(Of DataManSystem)
    Private _scannerNames As New List(Of String)
    Private _closing As Boolean = False
    Private _autoconnect As Boolean = False

    ' implement System.Diagnostics.EventLog
    Dim sSource As String = "Cognex Scanner Service"
    Dim sLog As String = "CognexScanner"
    Dim sEvent As String = "Service Events"

    Private connected As Boolean = False

    ' Mono reports no interactive session at all: there, only a process started by mono-service is a service.
    Private Shared ReadOnly UserInteractive As Boolean = Environment.UserInteractive OrElse (Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not Environment.GetCommandLineArgs()(0).EndsWith("mono-service.exe"))

    ''' <summary>
    ''' Displayname der Serviceschnittstelle, die gerade von ScanGW instanziiert wurde
    ''' </summary>
    ''' <remarks></remarks>
    Private displayServiceName As String

    ' used to simulate a windows service in a console
    Declare Function FreeConsole Lib "kernel32.dll" Alias "FreeConsole" () As Boolean
    Declare Function AllocConsole Lib "kernel32.dll" Alias "AllocConsole" () As Boolean

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Der Einsprungpunkt des Programmes. Hier wird unterschieden, ob das Programm als Service in einer Konsole laufen soll oder installiert, konfiguriert oder deinstalliert werden soll
    ''' </summary>
    ''' <remarks></remarks>
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1}

        Dim identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim principal As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(identity)
        Dim IS_ADMIN As Boolean = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

        Dim args() As String = Environment.GetCommandLineArgs()

        ' Interactive UserMode
        If UserInteractive Then
            ' The SAP COM check runs first because an unhandled SAP exception may otherwise
            ' surface at Environment.Exit. A failure only warns and does not stop the program.
            Try   ' do the SAP check immediately bfore anything else is executed (because unhandled SAP exception may occur on Environment.Exit()
                Dim obj = CreateObject("SAP.Functions")
                obj = Nothing
            Catch ex As Exception
                MsgBox("Could not access SAP functionality. Please make sure that 'SAP Logon' is installed.")
            End Try

            If args.Count > 1 Then
                ' Exactly one argument, "interactive", runs the service in the console with an
                ' empty name. Any other arguments do nothing.
                If args.Count = 2 AndAlso args(1) = "interactive" Then
                    Dim scannerservice As New Service1
                    scannerservice.TestStartupAndStop("")
                End If
            Else
                ' check administrator privileges
                If Not IS_ADMIN Then
                    If MsgBox("Administrator privileges are required in order to configurate Windows Services. Do you want to restart the program with administrator privileges?", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                        ' restart application with admin rights
                        Dim elevatedProcess As New Process()

                        ' build Argumentstring
                        Dim ListOfArgs As List(Of String) = args.ToList
                        ' The first element is the executable path, so only the real arguments are
                        ' forwarded to the elevated process.
                        ListOfArgs.RemoveAt(0)

                        elevatedProcess.StartInfo = New ProcessStartInfo(args(0), Join(ListOfArgs.ToArray, " "))
                        ' The "runas" verb makes Windows ask for elevation. The current,
                        ' unelevated process then ends either way.
                        elevatedProcess.StartInfo.Verb = "runas"
                        Try
                            elevatedProcess.Start()
                        Catch ex As Win32Exception
                            ' The elevation prompt was declined: the program ends unrestarted.
                        End Try
                        End  ' remember End!!!!!
                    Else
                        End ' remember End!!!!!
                    End If
                End If

                ' check if service is installed
                If Not Service1.IsInstalled Then
                    ' if not, install
                    Dim FIns As New FormInstallation
                    FIns.ShowDialog()
                    If Service1.IsInstalled Then
                        Dim FConf As New FormConfiguration
                        FConf.ShowDialog()
                    End If
                Else
                    ' if it is, ask whether we want to run as service or just configurate
                    Using FSelection As New FormServiceChoice
                        ' Any other result than Yes or No ends the program.
                        Dim result As DialogResult = FSelection.ShowDialog

                        If result = DialogResult.Yes Then
                            ' run as service

                            ' start console and redirect io
                            AllocConsole()
                            Dim scannerservice As New Service1
                            ' The service name chosen in the dialog is passed as the OnStart
                            ' argument and becomes defaultServiceName.
                            scannerservice.TestStartupAndStop(FSelection.Tag)
                            FreeConsole()

                        ElseIf result = DialogResult.No Then
                            ' show configuration dialog
                            Dim fconf As New FormConfiguration
                            fconf.ShowDialog()
                        Else
                            End ' remember End!!!!!
                        End If
                    End Using
                End If
            End If
            ' Windows Service UserMode
        Else
            ' Without an interactive session the process was started by the service control
            ' manager, which drives OnStart and OnStop.
            ServiceBase.Run(ServicesToRun)
        End If

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.ServiceName = "Service1"
    End Sub

    ''' <summary>
    ''' gibt eine Liste aller auf dem System installierten Services mit ScanGW als Text im Namen zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAllServices() As List(Of System.ServiceProcess.ServiceController)
        Dim returnlist As New List(Of System.ServiceProcess.ServiceController)
        Dim servicearray() As System.ServiceProcess.ServiceController = System.ServiceProcess.ServiceController.GetServices()

        For i = 0 To servicearray.Length - 1
            If servicearray(i).DisplayName.ToUpper.StartsWith("SCANGW") Then
                returnlist.Add(servicearray(i))
            End If
        Next

        Return returnlist
    End Function

    ''' <summary>
    ''' gibt eine Liste aller auf dem System installierten ScanGW-Servicenamen zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAllServiceNames() As List(Of String)
        Dim returnlist As New List(Of String)
        Dim servicearray() As System.ServiceProcess.ServiceController = System.ServiceProcess.ServiceController.GetServices()

        For i = 0 To servicearray.Length - 1
            If servicearray(i).DisplayName.ToUpper.StartsWith("SCANGW") Then
                returnlist.Add(servicearray(i).DisplayName)
            End If
        Next

        Return returnlist
    End Function

    ''' <summary>
    ''' Anzahl der Scanngw-Services
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetServicesCount() As Integer
        Dim count As Integer = 0
        Dim servicearray() As System.ServiceProcess.ServiceController = System.ServiceProcess.ServiceController.GetServices()

        For i = 0 To servicearray.Length - 1
            If servicearray(i).DisplayName.ToUpper.StartsWith("SCANGW") Then
                count += 1
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' Prüfen, ob der Service installiert ist
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsInstalled() As Boolean
        ' True as soon as any service whose display name starts with ScanGW exists, whichever one
        ' it is.
        Return (GetServicesCount() > 0)
    End Function


    Private Shared defaultServiceName As String = ""
    ''' <summary>
    ''' Displayname der Serviceschnittstelle, die gerade von ScanGW instanziiert wurde
    ''' </summary>
    ''' <remarks>das ist so unzuverlässig!!</remarks>
    Public Shared Function GetDisplayServiceName() As String
        ' In console mode no service runs in this process, so the WMI query finds nothing and the
        ' name passed to OnStart is used instead.
        Dim thisprocessid As Integer = Process.GetCurrentProcess().Id

        Dim ServiceCont As System.ServiceProcess.ServiceController = Nothing
        ' workaround: GetDisplayName wird mit dem Servicenamen gestartet erst nach dem Starten des Services korrekt gemacht
        Dim computerName As String = "."
        Try
            Dim wmi = GetObject("winmgmts:\\" & computerName & "\root\cimv2")
            Dim services = wmi.ExecQuery("SELECT * FROM Win32_service WHERE ProcessId = " & thisprocessid.ToString)
            ' Only the first service hosted in this process is taken.
            For Each myservice In services
                ServiceCont = New System.ServiceProcess.ServiceController(myservice.Name)
                Exit For
            Next

        Catch ex As Exception
            ServiceCont = Nothing
        End Try

        If Not IsNothing(ServiceCont) Then
            Return ServiceCont.DisplayName
        End If

        Return defaultServiceName

    End Function


    ''' <summary>
    ''' Service started im Eventloop des OS bei Starten des Systems
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStart(ByVal args() As String)

        ' args(0) comes from the service start parameters or from TestStartupAndStop, and it is
        ' only used when the WMI lookup yields no name.
        If Not IsNothing(args) AndAlso args.Length > 0 Then
            defaultServiceName = args(0)
        End If

        ' Create / Open EventLog
        If Not System.Diagnostics.EventLog.SourceExists(sSource) Then
            System.Diagnostics.EventLog.CreateEventSource(sSource, sLog)
        End If

        ' The display name must be resolved before the first Log call, because Log prefixes every
        ' event entry with it, and before the licence check, which takes it as a parameter.
        displayServiceName = GetDisplayServiceName()
        If displayServiceName = "" Then
            displayServiceName = defaultServiceName
        End If

        Log("Service Version " & My.Application.Info.Version.ToString() & " started...")

        ' check Licence
        Lizenz.Initialize(MRegistry.Kunde, MRegistry.LicenceKey, displayServiceName, MRegistry.KundeName, True)
        If Lizenz.Licensed Then ' Arbeitsmodus
            Log("Licenced till " & Lizenz.ExpireDate.ToString("dd.MM.yyyy")) ' Service freigegeben bis ...

            ' connect manual scanner
            For Each pScanner In MRegistry.ManualScanners
                ConnectManual(pScanner)
            Next


            ' connect autodiscovered scanners
            _ethSystemDiscoverer = New EthSystemDiscoverer
            _serSystemDiscoverer = New SerSystemDiscoverer

            ' Discovery raises the SystemDiscovered events asynchronously, and those handlers do
            ' the connecting.
            _ethSystemDiscoverer.Discover()
            _serSystemDiscoverer.Discover()
        Else ' Unlicenced für testzweck
            Log("Service not licenced. Service stopped")
            ' When the program runs as a service, End stops the process at once. In the console,
            ' the service is stopped through ServiceBase instead.
            If UserInteractive Then
                Me.Stop()
            Else
                End
            End If

        End If
    End Sub

    ' event to implement the EventViewer
    Private Sub Log(ByVal pMessage As String)
        ' Event log entries are suppressed at log level None. Console output in interactive mode
        ' is always written.
        If MRegistry.LogLevel <> MRegistry.ELogLevel.None Then
            System.Diagnostics.EventLog.WriteEntry(sSource, displayServiceName & ":" & pMessage)
        End If

        If UserInteractive Then
            Console.WriteLine(pMessage)
        End If

    End Sub

    ''' <summary>
    ''' service stopped in OS eventloop
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnStop()

        Log("Service stopped...")

        EventLog.Close()
        CleanupConnection()

    End Sub

    Private Sub CleanupConnection(Optional ByVal pId As Integer = -1)
        ' Only at Debug level or above.
        If MRegistry.LogLevel >= MRegistry.ELogLevel.Debug Then
            Log("CleanupConnection(" & pId.ToString & ")")
        End If

        ' An id of -1 clears everything. An id outside the list bounds is ignored for that list.
        If pId = -1 Then
            If Not IsNothing(_connector) Then
                ' Removing from the end keeps the remaining indices valid while the loop runs.
                For i = _connector.Count - 1 To 0 Step -1
                    _connector(i) = Nothing
                    _connector.RemoveAt(i)
                Next
                For i = _system.Count - 1 To 0 Step -1
                    If _system(i).State = ConnectionState.Connected Then _system(i).Disconnect()
                    _system(i).Dispose()
                    _system(i) = Nothing
                    _system.RemoveAt(i)
                Next
                For i = _scannerNames.Count - 1 To 0 Step -1
                    _scannerNames(i) = Nothing
                    _scannerNames.RemoveAt(i)
                Next
                ' The collectors go too, so that a collector's index keeps matching its scanner's name.
                For i = _results.Count - 1 To 0 Step -1
                    RemoveHandler _results(i).ComplexResultArrived, AddressOf _results_ComplexResultArrived
                    _results.RemoveAt(i)
                Next
            End If
        ElseIf pId > -1 Then
            If Not IsNothing(_connector) Then
                If pId < _connector.Count Then
                    _connector(pId) = Nothing
                    _connector.RemoveAt(pId)
                End If

            End If
            If Not IsNothing(_system) Then
                If pId < _system.Count Then
                    If _system(pId).State = ConnectionState.Connected Then _system(pId).Disconnect()
                    _system(pId).Dispose()
                    _system(pId) = Nothing
                    _system.RemoveAt(pId)
                End If

            End If
            If Not IsNothing(_scannerNames) Then
                If pId < _scannerNames.Count Then
                    _scannerNames(pId) = Nothing
                    _scannerNames.RemoveAt(pId)
                End If
            End If
            If pId < _results.Count Then
                RemoveHandler _results(pId).ComplexResultArrived, AddressOf _results_ComplexResultArrived
                _results.RemoveAt(pId)
            End If
        End If
    End Sub

    ' raised by the autodiscoverer if a scanner is detected
    Private Sub _ethSystemDiscoverer_SystemDiscovered(ByVal systemInfo As EthSystemDiscoverer.SystemInfo) Handles _ethSystemDiscoverer.SystemDiscovered
        Log("eth:" & systemInfo.ToString)
        ' The discovery text must equal a configured identifier, ignoring case (a name taken from the
        ' discovered list keeps its case, and Mono's registry lowers it), so only scanners listed
        ' there get connected.
        If MRegistry.ScannerIdentifiers.Exists(Function(id) id.ToUpper = systemInfo.ToString.ToUpper) Then
            Connect(systemInfo)
        End If
    End Sub

    ' raised by the autodiscoverer if a scanner is detected
    Private Sub _serSystemDiscoverer_SystemDiscovered(ByVal systemInfo As SerSystemDiscoverer.SystemInfo) Handles _serSystemDiscoverer.SystemDiscovered
        Log("ser:" & systemInfo.ToString)
        If MRegistry.ScannerIdentifiers.Exists(Function(id) id.ToUpper = systemInfo.ToString.ToUpper) Then
            Connect(systemInfo)
        End If
    End Sub

#Region "Verbindung aufbauen und trennen"

    ''' <summary>
    ''' befehl zum manuellen verbinden vom Scanner
    ''' </summary>
    ''' <param name="pScanner"></param>
    ''' <remarks></remarks>
    Private Sub ConnectManual(ByVal pScanner As Scanner)
        Try
            Dim IPAddress As System.Net.IPAddress = System.Net.IPAddress.Parse(pScanner.IpAddress)

            Dim parsedPort As Integer = 0
            Dim _connector As Cognex.DataMan.SDK.EthSystemConnector
            ' A blank or non-numeric port falls back to the connector's default port. For example,
            ' "abc" uses the default, while "23" uses port 23.
            If Not String.IsNullOrWhiteSpace(pScanner.Port) AndAlso _
                Integer.TryParse(pScanner.Port, parsedPort) Then
                _connector = New EthSystemConnector(IPAddress, parsedPort)
            Else
                _connector = New EthSystemConnector(IPAddress)
            End If

            _connector.UserName = "admin"
            _connector.Password = ""

            Dim _system As DataManSystem = New DataManSystem(_connector)
            ' Timeout in milliseconds, so 5000 is five seconds per request.
            _system.DefaultTimeout = 5000
            Dim _resultTypes As ResultTypes = ResultTypes.ReadXml Or ResultTypes.Image Or ResultTypes.ImageGraphics

            Dim _result = New ResultCollector(_system, _resultTypes)
            AddHandler _result.ComplexResultArrived, AddressOf _results_ComplexResultArrived
            _system.SetKeepAliveOptions(False, 3000, 1000)
            _system.Connect()
            _system.SetResultTypes(_resultTypes)

            ' These four lists are parallel by index and are appended only after Connect and
            ' SetResultTypes succeeded, so a failed connection adds nothing to any of them.
            Me._connector.Add(_connector)
            Me._system.Add(_system)
            Me._scannerNames.Add(pScanner.ScannerId)
            Me._results.Add(_result)
            Log(_system.State.ToString)
            Log("(eth):Connect to " & pScanner.ScannerId & " successful")
        Catch ex As Exception
            Log("(eth):Connect to " & pScanner.ScannerId & " failed, " & ex.Message & vbNewLine & ex.StackTrace)
            connected = False
        End Try
    End Sub

    ' raised by the autodiscovery of the ethernet scanner
    Private Sub Connect(ByVal pSystemInfo As EthSystemDiscoverer.SystemInfo)
        Log("(eth):Trying to connect...")
        ' connected is set before the attempt and reset to False on a duplicate or on failure.
        connected = True
        Try

            ' Discovery can report the same scanner more than once, and a manual connection may hold it
            ' already: this check, ignoring case as the discovery handlers do, stops a second connection.
            If Me._scannerNames.Exists(Function(n) n.ToUpper = pSystemInfo.ToString.ToUpper) Then
                Log("(eth):Already connected to " & pSystemInfo.ToString)
                connected = False
                Return
            End If

            Dim _connector As EthSystemConnector = New EthSystemConnector(pSystemInfo.IPAddress, pSystemInfo.Port)
            _connector.UserName = "admin"
            _connector.Password = ""

            Dim _system As DataManSystem = New DataManSystem(_connector)
            _system.DefaultTimeout = 5000
            Dim _resultTypes As ResultTypes = ResultTypes.ReadXml Or ResultTypes.Image Or ResultTypes.ImageGraphics

            Dim _result = New ResultCollector(_system, _resultTypes)
            AddHandler _result.ComplexResultArrived, AddressOf _results_ComplexResultArrived

            _system.SetKeepAliveOptions(False, 3000, 1000)
            _system.Connect()
            _system.SetResultTypes(_resultTypes)

            Me._connector.Add(_connector)
            Me._system.Add(_system)
            Me._scannerNames.Add(pSystemInfo.ToString)
            Me._results.Add(_result)

            Log("(eth):Connect successful")
        Catch ex As Exception
            Log("(eth):Connect failed, " & ex.Message & vbNewLine & ex.StackTrace)
            connected = False
        End Try
    End Sub

    ' raised by the autodiscovery of the serial scanner
    Private Sub Connect(ByVal pSystemInfo As SerSystemDiscoverer.SystemInfo)
        Log("(ser):Trying to connect...")
        connected = True
        Try
            ' Discovery can report the same scanner more than once: its port is open already.
            If Me._scannerNames.Exists(Function(n) n.ToUpper = pSystemInfo.ToString.ToUpper) Then
                Log("(ser):Already connected to " & pSystemInfo.ToString)
                connected = False
                Return
            End If

            Dim _connector As SerSystemConnector = New SerSystemConnector(pSystemInfo.PortName, pSystemInfo.Baudrate)
            Dim _system As DataManSystem = New DataManSystem(_connector)
            _system.DefaultTimeout = 5000
            Dim _resultTypes As ResultTypes = ResultTypes.ReadXml Or ResultTypes.Image Or ResultTypes.ImageGraphics

            Dim _result = New ResultCollector(_system, _resultTypes)
            AddHandler _result.ComplexResultArrived, AddressOf _results_ComplexResultArrived

            _system.SetKeepAliveOptions(False, 3000, 1000)
            _system.Connect()
            _system.SetResultTypes(_resultTypes)
            Log("(ser):Connect successful")
            Me._connector.Add(_connector)
            Me._system.Add(_system)
            Me._scannerNames.Add(pSystemInfo.ToString)
            Me._results.Add(_result)
        Catch ex As Exception
            Log("(ser):Connect failed")
            connected = False
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' gets called when a new scan has been performed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub _results_ComplexResultArrived(ByVal sender As Object, ByVal e As ResultInfo)

        Dim serviceInfo As New ServiceInformation(displayServiceName)
        Dim collector As ResultCollector = CType(sender, ResultCollector)
        Dim scannerName As String = ""
        ' The collector's position in _results is used as the index into _scannerNames, so both
        ' lists must be appended in the same order. A collector that is not found leaves
        ' scannerName empty.
        Dim idx As Integer = _results.IndexOf(collector)
        If idx > -1 AndAlso idx < _scannerNames.Count Then
            scannerName = _scannerNames(idx)
        End If
        Dim scanText As String = Nothing
        ' ReadString is preferred. An empty ReadString falls back to the full_string node of the
        ' result XML, which yields "" if that node is missing or cannot be parsed.
        If (Not String.IsNullOrEmpty(e.ReadString)) Then
            scanText = e.ReadString
        Else
            scanText = GetReadStringFromResultXml(e.XmlResult, idx)
        End If

        Dim servicedef As New Scanner

        ' get the Scanngw-Service which is to be notified
        For i = 0 To serviceInfo.ScannerIds.Count - 1
            ' The comparison ignores case. If no id matches, servicedef stays a fresh Scanner, and
            ' its default Access decides which branch below runs, if any.
            If serviceInfo.ScannerIds(i).ScannerId.ToUpper = scannerName.ToUpper Then
                servicedef = serviceInfo.ScannerIds(i)
                Exit For
            End If
        Next

        Log("ID:" & e.ResultId.ToString & ";scan:" & scanText)
        Log("Transmitting to server... (via " & ServiceInformation.ConvertServiceAccess(servicedef.Access) & ")")

        ' write to server via the appropriate method
        Select Case servicedef.Access
            Case EServiceAccess.WebService
                Try


                    ' send information to server
                    Dim myService As New ScanGW.TXService.Z_SCAN_TXService
                    ' A per-scanner URL overrides the service's built-in URL only when it is not
                    ' blank.
                    If Not String.IsNullOrWhiteSpace(MRegistry.WebService(scannerName)) Then
                        myService.Url = MRegistry.WebService(scannerName)
                    End If
                    Dim parameter As New ScanGW.TXService.ZzScanWrite
                    parameter.Anwendung = "TEST"
                    parameter.Scaninput = scanText
                    parameter.Scanformat = ""
                    parameter.Servicename = displayServiceName
                    parameter.Scannername = scannerName

                    ' This is where it happens:
                    Dim result As ScanGW.TXService.ZzScanWriteResponse = myService.ZzScanWrite(parameter)

                    Log("Transmission successful.")
                    Log("Check:" & result.Retcode & ":" & result.Rettext)

                Catch ex As Exception
                    Log("Transmission failed. Error: " & ex.Message & vbNewLine & ex.StackTrace)
                End Try
            Case EServiceAccess.BatchInput
                Try
                    ' get pathnames from the relevant ScanngwService
                    If Not IsNothing(servicedef.SapAccessConfigPath) AndAlso Not IsNothing(servicedef.BatchInputConfigPath) AndAlso File.Exists(servicedef.SapAccessConfigPath) AndAlso File.Exists(servicedef.BatchInputConfigPath) Then

                        Dim bdcData As BDC_data = BDC_CollectionSerialized.LoadXML(servicedef.BatchInputConfigPath)
                        Dim rfc = New ClassRFC()

                        ' Any open SAP connection is dropped first so that every scan connects
                        ' with the config of the scanner that produced it.
                        If server.IsConnected() = True Then
                            server.Disconnect()
                        End If

                        Dim rfcName As String = MRegistry.GetGlobalParameter(MRegistry.GlobalParameter.CALL_TRANSACTION_FROM_TABLE)
                        Dim config = Sap.SapConfig.LoadFromFile(servicedef.SapAccessConfigPath)
                        server.Connect(config)

                        If (server.IsConnected = True) Then

                            ' Add an RFC and see if it exists
                            Dim ifExists As Boolean = rfc.Add(rfcName)
                            ' The transaction is only called when the RFC could be added. It is
                            ' removed again in either case while connected.
                            If ifExists = True Then
                                Dim sapReturn As String = rfc.SetParamsCALL_TRANSACTION_FROM_TABLE(bdcData, scanText, "N", "A")

                                Log("Transmission successful.")
                                Log("Return value: " & sapReturn)
                            End If 'IfExists

                            rfc.remove(rfcName)
                        Else

                            Log("Failed: Not connected to Server")

                        End If

                    Else
                        Log("SAP or BI Config missing, transmission canceled.")
                    End If

                Catch ex As Exception
                    Log("Transmission failed. Error: " & ex.Message & vbNewLine & ex.StackTrace)

                End Try

        End Select

    End Sub

    ''' <summary>
    ''' extracts the relevant information from 
    ''' </summary>
    ''' <param name="resultXml"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetReadStringFromResultXml(ByVal resultXml As String, ByVal pIndex As Integer) As String
        Try
            Dim doc As New XmlDocument()
            doc.LoadXml(resultXml)

            Dim node As XmlNode = doc.SelectSingleNode("result/general/full_string")

            If Not IsNothing(node) Then
                Dim attribute = node.Attributes("encoding")
                If Not IsNothing(attribute) Then
                    ' Only the attribute value "base64" triggers decoding. Any other encoding
                    ' returns the raw node text.
                    If attribute.InnerText = "base64" Then
                        Dim data() As Byte = Convert.FromBase64String(node.InnerText)
                        ' The decoded bytes are turned into text with the encoding of the system
                        ' that sent the result. Without it in the list this throws, and the method
                        ' returns "".
                        Return _system(pIndex).Encoding.GetString(data, 0, data.Length)
                    End If
                End If

                Return node.InnerText
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' testmethode. unbenutzt.
    ''' </summary>
    ''' <param name="output"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObjectToXml(ByVal output As Object) As String

        Dim XmlSerializer As XmlSerializer = New XmlSerializer(output.GetType)
        Using XmlOutput As StringWriter = New StringWriter()
            Try
                XmlSerializer.Serialize(XmlOutput, output)
                Return XmlOutput.ToString
            Catch ex As System.Exception
                Return ex.ToString()
            End Try
        End Using
    End Function


    ''' <summary>
    ''' vom Hauptprogramm gestart. Starten der Kopplung an den Eventmechanismus des OS.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TestStartupAndStop(ByVal pName As String)
        ' pName is wrapped as the start argument array. ReadLine blocks until Enter is pressed,
        ' and only then does the service stop.
        Me.OnStart(New String() {pName})
        Console.ReadLine()
        Me.OnStop()
    End Sub
End Class
