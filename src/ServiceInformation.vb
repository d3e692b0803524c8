' Holds the settings of one gateway service instance and keeps them in HKEY_LOCAL_MACHINE, in a
' key named after the service. The long constructor is the write path: it installs a Windows
' service through sc.exe when none has that display name, then writes log level, alias, customer,
' licence key and one subkey per scanner. The constructor taking only a name is the read path and
' rebuilds the object from those keys. GetAllServiceInformation runs that read path for every name
' Service1 reports, and the ConvertServiceAccess overloads translate the access mode between
' registry text and EServiceAccess.
Imports System.ServiceProcess
Imports Microsoft.Win32

Public Class ServiceInformation
    Private _servicename As String
    Private _alias As String
    ''' <summary>
    ''' Starts as an empty list so the reading constructor can append to it; the writing constructor
    ''' replaces it with the caller's list.
    ''' </summary>
    Private _scannerids As New List(Of Scanner)
    Private _loglevel As ELogLevel
    Private _licencekey As String
    Private _kunde As String
    Private _kundeName As String
    ''' <summary>
    ''' Builds one object per name from Service1.GetAllServiceNames, in the same order, through the
    ''' reading constructor, which creates any missing registry keys.
    ''' </summary>
    Public Shared Function GetAllServiceInformation() As List(Of ServiceInformation)
        Dim services As List(Of String) = Service1.GetAllServiceNames()
        Dim returnlist As New List(Of ServiceInformation)

        For i As Integer = 0 To services.Count - 1
            returnlist.Add(New ServiceInformation(services(i)))
        Next

        Return returnlist
    End Function

    ''' <summary>
    ''' Exact names are matched first, ignoring case, then prefixes; anything else falls back to
    ''' WebService. Example: "Batch_Input" becomes BATCH_INPUT, matches no case but starts with
    ''' BATCH, and gives BatchInput, while an empty string gives WebService. pAccess must not be
    ''' Nothing, since ToUpper is called on it.
    ''' </summary>
    Public Shared Function ConvertServiceAccess(ByVal pAccess As String) As EServiceAccess
        Select Case pAccess.ToUpper()
            Case "BATCH"
                Return EServiceAccess.BatchInput
            Case "BATCHINPUT"
                Return EServiceAccess.BatchInput
            Case "WEB"
                Return EServiceAccess.WebService
            Case "WEBSERVICE"
                Return EServiceAccess.WebService
        End Select
        If pAccess.ToUpper().StartsWith("WEB") = True Then
            Return EServiceAccess.WebService
        ElseIf pAccess.ToUpper().StartsWith("BATCH") = True Then
            Return EServiceAccess.BatchInput
        Else
            Return EServiceAccess.WebService
        End If
    End Function
    ''' <summary>
    ''' Reverse mapping to lower-case text; a value outside the enum also yields "webservice".
    ''' </summary>
    Public Shared Function ConvertServiceAccess(ByVal pAccess As EServiceAccess) As String
        Select Case pAccess
            Case EServiceAccess.BatchInput
                Return "batchinput"
            Case EServiceAccess.WebService
                Return "webservice"
            Case Else
                Return "webservice"
        End Select
    End Function
    Public ReadOnly Property ServiceName() As String
        Get
            Return _servicename
        End Get
    End Property
    Public ReadOnly Property ServiceAlias As String
        Get
            Return _alias
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored list itself, so changes a caller makes to it show in this object.
    ''' </summary>
    Public ReadOnly Property ScannerIds As List(Of Scanner)
        Get
            Return _scannerids
        End Get
    End Property
    Public ReadOnly Property LogLevel As ELogLevel
        Get
            Return _loglevel
        End Get
    End Property
    Public ReadOnly Property LicenceKey As String
        Get
            Return _licencekey
        End Get
    End Property
    Public ReadOnly Property Kunde As String
        Get
            Return _kunde
        End Get
    End Property
    Public ReadOnly Property KundeName As String
        Get
            Return _kundeName
        End Get
    End Property

    ''' <summary>
    ''' Stores the values, makes sure the Windows service exists, then writes the registry.
    ''' pServiceName, pAlias, pScanners and each ScannerId must not be Nothing, because they are
    ''' upper-cased, passed to SetValue, counted or used as key names. The other strings may be
    ''' Nothing and are stored as empty text.
    ''' </summary>
    Public Sub New(ByVal pServiceName As String, ByVal pLogLevel As ELogLevel, ByVal pScanners As List(Of Scanner), ByVal pAlias As String, ByVal pAccess As EServiceAccess, ByVal pLicenceKey As String, ByVal pKunde As String, ByVal pKundeName As String)
        _servicename = pServiceName
        _loglevel = pLogLevel
        _scannerids = pScanners
        _alias = pAlias
        _kunde = pKunde
        _kundeName = pKundeName
        _licencekey = pLicenceKey

        Dim services As ServiceController() = ServiceController.GetServices()

        Dim doesservicexists As Boolean = False

        For i As Integer = 0 To services.Length - 1
            ' Services are matched on display name, ignoring case; the loop scans the whole list
            ' even after a match.
            If services(i).DisplayName.ToUpper() = pServiceName.ToUpper() Then
                doesservicexists = True
            End If
        Next

        If doesservicexists = False Then
            Dim path As String = GetType(ServiceInformation).Assembly.Location

            ' Double quotes are stripped from the name so it cannot close the quoted argument
            ' early, and binPath points at this assembly's file. The registry key below still uses
            ' the name as given.
            Dim commandstring = "create """ & pServiceName.Replace("""", "") & """ binPath= """ & path & """"
            Dim pProcess As New Process()
            pProcess.StartInfo = New ProcessStartInfo("sc.exe", commandstring)
            pProcess.StartInfo.CreateNoWindow = True
            ' The runas verb asks Windows for an elevated start, since creating a service needs
            ' administrator rights.
            pProcess.StartInfo.Verb = "runas"
            pProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' Waits for sc.exe to end, so a created service is listed at once; the registry is written
            ' whether or not the service was created, also when the elevation prompt is declined.
            Try
                pProcess.Start()
                pProcess.WaitForExit()
            Catch ex As System.ComponentModel.Win32Exception
            End Try
            pProcess.Dispose()
        End If

        ' CreateSubKey opens the key or creates it, so running this again for the same name
        ' overwrites the values in place. Writing under HKEY_LOCAL_MACHINE needs administrator
        ' rights.
        Dim rootkey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\" & pServiceName & "\")
        ' The log level is stored as the text ConvertLogLevel gives, and the reading constructor
        ' converts that text back.
        rootkey.SetValue("loglevel", ConvertLogLevel(pLogLevel), RegistryValueKind.String)
        rootkey.SetValue("alias", pAlias, RegistryValueKind.String)

        ' Nothing is written as an empty string so each value exists with string kind; the
        ' customer goes to the value named costumer in this service's key.
        If IsNothing(pKunde) = False Then
            rootkey.SetValue("costumer", pKunde, RegistryValueKind.String)
        Else
            rootkey.SetValue("costumer", "", RegistryValueKind.String)
        End If

        If IsNothing(pLicenceKey) = False Then
            rootkey.SetValue("licencekey", pLicenceKey, RegistryValueKind.String)
        Else
            rootkey.SetValue("licencekey", "", RegistryValueKind.String)
        End If

        ' One subkey per ScannerId under scanner. Two scanners with the same id share a subkey and
        ' the later one's values win, and subkeys of scanners no longer in the list are left in
        ' place.
        Dim scannerskey As RegistryKey = rootkey.CreateSubKey("scanner")
        For i As Integer = 0 To pScanners.Count - 1
            Dim scannerkey As RegistryKey = scannerskey.CreateSubKey(pScanners(i).ScannerId)
            If IsNothing(pScanners(i).WebService) = False Then
                scannerkey.SetValue("webservice", pScanners(i).WebService, RegistryValueKind.String)
            Else
                scannerkey.SetValue("webservice", "", RegistryValueKind.String)
            End If
            If IsNothing(pScanners(i).BatchInputConfigPath) = False Then
                scannerkey.SetValue("batchinputconfigpath", pScanners(i).BatchInputConfigPath, RegistryValueKind.String)
            Else
                scannerkey.SetValue("batchinputconfigpath", "", RegistryValueKind.String)
            End If
            If IsNothing(pScanners(i).SapAccessConfigPath) = False Then
                scannerkey.SetValue("sapaccessconfigpath", pScanners(i).SapAccessConfigPath, RegistryValueKind.String)
            Else
                scannerkey.SetValue("sapaccessconfigpath", "", RegistryValueKind.String)
            End If
            If IsNothing(pScanners(i).IpAddress) = False Then
                scannerkey.SetValue("ipaddress", pScanners(i).IpAddress, RegistryValueKind.String)
            Else
                scannerkey.SetValue("ipaddress", "", RegistryValueKind.String)
            End If
            If IsNothing(pScanners(i).Port) = False Then
                scannerkey.SetValue("port", pScanners(i).Port, RegistryValueKind.String)
            Else
                scannerkey.SetValue("port", "", RegistryValueKind.String)
            End If

            ' Enum.ToString writes WebService or BatchInput, which ConvertServiceAccess(String)
            ' matches exactly when reading.
            scannerkey.SetValue("access", pScanners(i).Access.ToString(), RegistryValueKind.String)

            rootkey.Flush()
            scannerkey.Close()
        Next
        rootkey.Flush()
        rootkey.Close()
    End Sub

    ''' <summary>
    ''' Every key here is opened with CreateSubKey, so a name with no stored settings gets empty
    ''' keys created and its values read as Nothing.
    ''' </summary>
    Public Sub New(ByVal pServiceName As String)
        _servicename = pServiceName

        Dim servicekey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\" & pServiceName & "\")
        Dim cscgkey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\TELMEDOR\ScanGW\")
        _alias = servicekey.GetValue("alias")
        _loglevel = ConvertLogLevel(CStr(servicekey.GetValue("loglevel")))
        If IsNothing(_loglevel) Then
            _loglevel = ELogLevel.None
        End If
        ' Customer id, customer name and licence key come from the shared parent key (values CIDK,
        ' costumer and licencekey), not from this service's key.
        _kunde = cscgkey.GetValue("CIDK")
        _kundeName = cscgkey.GetValue("costumer")
        _licencekey = cscgkey.GetValue("licencekey")

        Dim scannerskey As RegistryKey = servicekey.CreateSubKey("scanner")

        If IsNothing(scannerskey) = False Then
            Dim scannerlist As String() = scannerskey.GetSubKeyNames()
            For Each scannername As String In scannerlist
                Dim newscanner As New Scanner()
                Dim scannerkey As RegistryKey = scannerskey.CreateSubKey(scannername)
                newscanner.ScannerId = scannername
                newscanner.WebService = scannerkey.GetValue("webservice")
                newscanner.BatchInputConfigPath = scannerkey.GetValue("batchinputconfigpath")
                newscanner.SapAccessConfigPath = scannerkey.GetValue("sapaccessconfigpath")
                newscanner.IpAddress = scannerkey.GetValue("ipaddress")
                newscanner.Port = scannerkey.GetValue("port")
                Dim accessobject As Object = scannerkey.GetValue("access")
                ' A scanner without an access value is treated as BatchInput.
                If IsNothing(accessobject) = False Then
                    newscanner.Access = ConvertServiceAccess(accessobject.ToString())
                Else
                    newscanner.Access = EServiceAccess.BatchInput
                End If
                _scannerids.Add(newscanner)
            Next
        End If
    End Sub

    ''' <summary>
    ''' True for Nothing; otherwise True only when all four checked properties are Nothing.
    ''' </summary>
    Public Shared Function IsNullOrEmpty(ByVal pServiceInformation As ServiceInformation) As Boolean
        If IsNothing(pServiceInformation) = True Then
            Return True
        End If
        Dim nLogLevel As Boolean = IsNothing(pServiceInformation.LogLevel)
        Dim nIds As Boolean = IsNothing(pServiceInformation.ScannerIds)
        Dim nAliasses As Boolean = IsNothing(pServiceInformation.ServiceAlias)
        Dim nNames As Boolean = IsNothing(pServiceInformation.ServiceName)

        ' The = operator binds tighter than And, so nNames = True is just nNames and the condition
        ' is the And of all four flags.
        If nLogLevel And nIds And nAliasses And nNames = True Then
            Return True
        End If

        Return False

    End Function

End Class
