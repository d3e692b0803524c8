Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Simple class to access SAP through the SAP.Functions ActiveX component
''' </summary>
Public Class Sap
    ''' <summary>
    ''' Late-bound handle created once in New; every logon and every connection property read or
    ''' written in this class goes through the connection object taken from it.
    ''' </summary>
    Dim _functioncontrol As Object
    Dim _sapconnection As Object
    ''' <summary>
    ''' These six backing fields serve only their matching public properties; no Connect overload
    ''' reads them, so setting User or Client does not change what is sent at logon.
    ''' </summary>
    Dim _client As String = String.Empty
    Dim _user As String = String.Empty
    Dim _password As String = String.Empty
    Dim _language As String = String.Empty
    Dim _hostname As String = String.Empty
    Dim _systemnumber As String = String.Empty
    ''' <summary>
    ''' Set by the Boolean-returning Connect overloads and cleared by Disconnect; the
    ''' SapConfig-returning Connect leaves it untouched, so IsConnected can lag behind a logon made
    ''' that way.
    ''' </summary>
    Dim _connected As Boolean = False

    ''' <summary>
    ''' Holds SAP Connection Info
    ''' </summary>
    Structure SapConfig

        ''' <summary>
        ''' Not read from the connection object; LoadFromFile overwrites it with the path the
        ''' profile was read from, so any saved value is replaced on load.
        ''' </summary>
        Public Location As String
        Public Client As String
        Public ApplicationServer As String
        Public Destination As String
        Public Gw As String
        Public Gws As String
        Public GroupName As String
        Public GroupSel As String
        Public Host As String
        Public Language As String
        Public Message As String
        Public SapPassword As String
        Public Rout As String
        Public Sys As String
        Public SysId As String
        Public SysNum As String
        Public Suser As String

        ''' <summary>
        ''' Writes the whole structure as XML. With no path it builds
        ''' sap_&lt;ApplicationServer&gt;_&lt;Suser&gt;_&lt;14-digit timestamp&gt;.sapc under the
        ''' roaming application data folder, so two saves in the same second for the same server and
        ''' user share a name and the later one replaces the earlier.
        ''' </summary>
        Function SaveToFile(Optional ByVal pPath As String = Nothing) As Boolean
            If IsNothing(pPath) Then
                pPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW", "sap_" & Me.ApplicationServer & "_" & Me.Suser & "_" & Now.ToString("yyyyMMddHHmmss") & ".sapc")
            End If
            Try
                ' The parent folders are created first because FileStream does not create missing
                ' directories.
                Dim dirPath As String = Path.GetDirectoryName(pPath)
                If Not Directory.Exists(dirPath) Then
                    Directory.CreateDirectory(dirPath)
                End If
                If File.Exists(pPath) Then File.Delete(pPath)
                Dim serializer As New XmlSerializer(GetType(SapConfig))
                Using fs As New FileStream(pPath, FileMode.Create)
                    serializer.Serialize(fs, Me)
                    fs.Close()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Unlike SaveToFile, nothing is caught here, so a missing file (FileMode.Open) or
        ''' malformed XML throws to the caller.
        ''' </summary>
        Shared Function LoadFromFile(ByVal pPath As String) As SapConfig
            Dim serializer As New XmlSerializer(GetType(SapConfig))
            Dim myObject As New SapConfig
            Using fs As New FileStream(pPath, FileMode.Open)
                myObject = CType(serializer.Deserialize(fs), SapConfig)
                fs.Close()
            End Using
            myObject.Location = pPath
            Return myObject
        End Function

        ''' <summary>
        ''' Returns True only when all sixteen connection fields are Nothing; Location is not
        ''' checked, so a profile loaded from a file with no other data still counts as empty. A
        ''' default SapConfig, such as the Nothing returned by the parameterless Connect after a
        ''' failed logon, yields True.
        ''' </summary>
        Shared Function IsEmpty(ByVal pSapConfig As SapConfig) As Boolean
            ' And evaluates every operand rather than short-circuiting, which is harmless here
            ' because IsNothing has no side effects.
            If IsNothing(pSapConfig.Client) And _
               IsNothing(pSapConfig.ApplicationServer) And _
               IsNothing(pSapConfig.Destination) And _
               IsNothing(pSapConfig.Gw) And _
               IsNothing(pSapConfig.Gws) And _
               IsNothing(pSapConfig.GroupName) And _
               IsNothing(pSapConfig.GroupSel) And _
               IsNothing(pSapConfig.Host) And _
               IsNothing(pSapConfig.Language) And _
               IsNothing(pSapConfig.Message) And _
               IsNothing(pSapConfig.SapPassword) And _
               IsNothing(pSapConfig.Rout) And _
               IsNothing(pSapConfig.Sys) And _
               IsNothing(pSapConfig.SysId) And _
               IsNothing(pSapConfig.SysNum) And _
               IsNothing(pSapConfig.Suser) Then
                Return True
            End If
            Return False
        End Function
    End Structure

    ''' <summary>
    ''' Create the SAP.Functions object and assign its connection object to the _sapconnection variable
    ''' </summary>
    Public Sub New()
        ' Needs late binding (Option Strict Off) and the SAP.Functions COM class registered on the
        ' machine; if it is missing, construction fails and no instance exists.
        _functioncontrol = CreateObject("SAP.Functions")
        _sapconnection = _functioncontrol.Connection
    End Sub

    ''' <summary>
    ''' Connect to the SAP system using a saved connection profile
    ''' </summary>
    ''' <param name="pPath">path to connection profile</param>
    ''' <returns>True = Connected. False is not connected</returns>
    Public Function Connect(ByVal pPath As String) As Boolean
        ' Only six of the saved fields are pushed to the connection; gateway, router, message
        ' server and group settings in the profile are ignored here.
        Dim config = SapConfig.LoadFromFile(pPath)
        _sapconnection.user = config.Suser
        _sapconnection.password = config.SapPassword
        _sapconnection.client = config.Client
        _sapconnection.systemnumber = config.SysNum
        _sapconnection.applicationserver = config.ApplicationServer
        _sapconnection.language = config.Language
        ' The second Logon argument True matches the silent branch of Connect(silent), so no logon
        ' dialog is expected and missing data makes the logon fail instead of prompting.
        If _sapconnection.Logon(0, True) <> False Then
            _connected = True
            Return True
        Else
            _connected = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Connect to the SAP system using connection data
    ''' </summary>
    ''' <param name="pSapConfig">connection data</param>
    ''' <returns>True = Connected. False is not connected</returns>
    Public Function Connect(ByVal pSapConfig As SapConfig) As Boolean
        ' Same sequence as the path overload, but the caller supplies the structure directly, so
        ' no file access occurs and nothing can throw from loading.
        _sapconnection.user = pSapConfig.Suser
        _sapconnection.password = pSapConfig.SapPassword
        _sapconnection.client = pSapConfig.Client
        _sapconnection.systemnumber = pSapConfig.SysNum
        _sapconnection.applicationserver = pSapConfig.ApplicationServer
        _sapconnection.language = pSapConfig.Language
        If _sapconnection.Logon(0, True) <> False Then
            _connected = True
            Return True
        Else
            _connected = False
            Return False
        End If
    End Function


    ''' <summary>
    ''' Connect to the SAP system
    ''' </summary>
    ''' <returns>The connection data when connected, otherwise an empty SapConfig</returns>
    Public Function Connect() As SapConfig
        ' Logon with False allows the logon dialog, so the returned values are what the user
        ' entered there, password included.
        If _sapconnection.Logon(0, False) <> False Then
            Return New SapConfig() With {
                .Suser = _sapconnection.User,
                .SapPassword = _sapconnection.Password,
                .Client = _sapconnection.Client,
                .SysNum = _sapconnection.SystemNumber,
                .ApplicationServer = _sapconnection.ApplicationServer,
                .Language = _sapconnection.Language,
                .Sys = _sapconnection.System,
                .SysId = _sapconnection.SystemId
            }
        Else
            ' For a structure return type Nothing yields a default instance with every field
            ' Nothing, which SapConfig.IsEmpty recognises.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Connect to the SAP system
    ''' </summary>
    ''' <param name="silent">silent=true means that no logon popup appears</param>
    ''' <returns>True = Connected. False is not connected</returns>
    Public Function Connect(ByVal silent As Boolean, Optional FromSavedData As Boolean = False) As Boolean

        ' FromSavedData is used only in the log text; it does not change how the logon is made.
        Try
            If silent Then
                If _sapconnection.Logon(0, True) <> False Then
                    LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Success, host: " & _sapconnection.applicationserver & ", sysnumber: " & _sapconnection.systemnumber, LogTypes.LogTypInformation)
                    _connected = True
                    Return True
                Else
                    LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed, host: " & _sapconnection.applicationserver & ", sysnumber: " & _sapconnection.systemnumber, LogTypes.LogTypInformation)
                    _connected = False
                    Return False
                End If
            Else
                ' A successful interactive logon writes no log entry; only failures are logged in
                ' this branch.
                If _sapconnection.Logon(0, False) <> False Then
                    _connected = True
                    Return True
                Else
                    _connected = False
                    LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed", LogTypes.LogTypInformation)
                    Return False
                End If
            End If

        Catch ex As ArgumentException
            _connected = False
            ReportException(ex)
            MsgBox(ex.Message)
            Return False
        Catch ex As Exception
            ' This one message is rethrown as a new plain Exception carrying the same text, so the
            ' caller can detect it but the original stack trace is lost; _connected is not reset
            ' on this path.
            If ex.Message = "Login Information Missing" Then
                Throw New Exception("Login Information Missing")
            End If
            _connected = False
            ReportException(ex)
            MsgBox("SapUnknownError")
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Copies sixteen live connection properties into a new SapConfig, leaving Location unset, and
    ''' saves it under the same naming scheme SaveToFile uses by default; the timestamp is taken
    ''' here, at call time.
    ''' </summary>
    Public Function SaveData() As Boolean
        Dim pSapConfig = New SapConfig
        pSapConfig.Client = _sapconnection.Client
        pSapConfig.ApplicationServer = _sapconnection.ApplicationServer
        pSapConfig.Destination = _sapconnection.Destination
        pSapConfig.Gw = _sapconnection.GatewayHost
        pSapConfig.Gws = _sapconnection.GatewayService
        pSapConfig.GroupName = _sapconnection.GroupName
        pSapConfig.GroupSel = _sapconnection.GroupSelection
        pSapConfig.Host = _sapconnection.HostName
        pSapConfig.Language = _sapconnection.Language
        pSapConfig.Message = _sapconnection.MessageServer
        pSapConfig.SapPassword = _sapconnection.Password
        pSapConfig.Rout = _sapconnection.SAPRouter
        pSapConfig.Sys = _sapconnection.System
        pSapConfig.SysId = _sapconnection.SystemID
        pSapConfig.SysNum = _sapconnection.SystemNumber
        pSapConfig.Suser = _sapconnection.User
        Return pSapConfig.SaveToFile(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TELMEDOR", "ScanGW", "sap_" & pSapConfig.ApplicationServer & "_" & pSapConfig.Suser & "_" & Now.ToString("yyyyMMddHHmmss") & ".sapc"))
    End Function

    ''' <summary>
    ''' Disconnect from sap system
    ''' </summary>
    ''' <returns>true = still connected</returns>
    Public Function Disconnect() As Boolean
        ' Clears _connected regardless of what logoff does, and always returns False, which per
        ' the summary means not connected.
        _sapconnection.logoff()
        _connected = False
        Return False
    End Function

    Public Property Client() As String
        Get
            Return _client
        End Get
        Set(ByVal value As String)
            _client = value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _user
        End Get
        Set(ByVal value As String)
            _user = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property

    Public Property Language() As String
        Get
            Return _language
        End Get
        Set(ByVal value As String)
            _language = value
        End Set
    End Property

    Public Property Hostname() As String
        Get
            Return _hostname
        End Get
        Set(ByVal value As String)
            _hostname = value
        End Set
    End Property

    Public Property Systemnumber() As String
        Get
            Return _systemnumber
        End Get
        Set(ByVal value As String)
            _systemnumber = value
        End Set
    End Property

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _connected
        End Get
    End Property

    ''' <summary>
    ''' Converts the late-bound connection object with CStr on every read, so the text depends
    ''' entirely on that COM object's conversion.
    ''' </summary>
    Public ReadOnly Property Connection() As String
        Get
            Return CStr(_sapconnection)
        End Get
    End Property

    ''' <summary>
    ''' Exposes the same objects created in New; logons or logoffs made directly through them bypass
    ''' this class and are not reflected in IsConnected.
    ''' </summary>
    Public ReadOnly Property ConnectionObject() As Object
        Get
            Return _sapconnection
        End Get
    End Property

    Public ReadOnly Property FunctionControl() As Object
        Get
            Return _functioncontrol
        End Get
    End Property

End Class
