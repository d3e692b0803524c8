' Keeps the service's settings in the local machine registry under one fixed base key. The
' module-level regKey opens a subkey named after the service's display name; it holds the log
' level, the alias and a "scanner" subkey with one child key per scanner. The licence values are
' read from the base key itself. A shared "parameters" subkey holds global parameters, with a
' default dictionary and the GlobalParameter enum as fallbacks. Most getters catch every exception
' and return a neutral value such as Nothing, "", "NONE", ELogLevel.None or an empty list, so
' callers get no error from a missing key or value.
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Collections.Generic
Imports System.Reflection
Public Module MRegistry

#Region "Variables and Constants"

    'Defines the registry base. This base should not be changed!
    Private Const RegistryBase As String = "SOFTWARE\TELMEDOR\ScanGW\"
    ''' <summary>
    ''' CreateSubKey opens the key for writing, or creates it if it is absent, while the module
    ''' initialises. The name depends on Service1.GetDisplayServiceName(), so each service name gets
    ''' its own settings key.
    ''' </summary>
    Public regKey As RegistryKey = Registry.LocalMachine.CreateSubKey(RegistryBase & Service1.GetDisplayServiceName())

    ''' <summary>
    ''' Sibling of the per-service keys, so every service name under the base sees the same global
    ''' parameters.
    ''' </summary>
    Public regParameterKey As RegistryKey = Registry.LocalMachine.CreateSubKey(RegistryBase & "parameters")

    ''' <summary>
    ''' Fallbacks used by GetGlobalParameter when the registry has no value of that name. The only
    ''' entry maps the name to itself.
    ''' </summary>
    Private parameterDefaultValues As Dictionary(Of String, String) = New Dictionary(Of String, String) From {{"CALL_TRANSACTION_FROM_TABLE", "CALL_TRANSACTION_FROM_TABLE"}}

#End Region

#Region "Global parameteres"
    Public Enum GlobalParameter
        CALL_TRANSACTION_FROM_TABLE
    End Enum
#End Region


#Region "TELMEDOR"

    Public ReadOnly Property LicType As String
        Get
            Try
                Dim Value As String
                ' If the base key is missing, OpenSubKey returns Nothing and the next line throws,
                ' which yields "NONE". A missing "LicType" value inside an existing key returns
                ' Nothing instead.
                Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryBase, True)
                Value = CType(regKey.GetValue("LicType"), String)
                Return Value
            Catch ex As Exception
                Return "NONE"
            End Try
        End Get
    End Property

    Public Enum ELogLevel

        None = 0
        Errors = 1
        Warnings = 2
        Information = 3
        All = 4
        ' Debug output is part of All.
        Debug = 4

    End Enum

    ''' <summary>
    ''' Only the first character is examined after upper-casing, so "Errors" and "e" both give
    ''' Errors, and "warn" gives Warnings. Nothing, an empty string or an unknown letter such as "5"
    ''' gives None.
    ''' </summary>
    Public Function ConvertLogLevel(ByVal pLogLevel As String) As ELogLevel
        If Not IsNothing(pLogLevel) Then
            If pLogLevel.Length > 0 Then
                Select Case pLogLevel.ToUpper.Substring(0, 1)
                    Case "N"
                        Return ELogLevel.None
                    Case "0"
                        Return ELogLevel.None
                    Case "E"
                        Return ELogLevel.Errors
                    Case "1"
                        Return ELogLevel.Errors
                    Case "W"
                        Return ELogLevel.Warnings
                    Case "2"
                        Return ELogLevel.Warnings
                    Case "I"
                        Return ELogLevel.Information
                    Case "3"
                        Return ELogLevel.Information
                    Case "A"
                        Return ELogLevel.All
                    Case "4"
                        Return ELogLevel.All
                    Case Else
                        Return ELogLevel.None
                End Select
            End If
            Return ELogLevel.None
        End If
        Return ELogLevel.None
    End Function
    ''' <summary>
    ''' Produces the lower-case letters that LogLevel's setter stores. An integer outside 0 to 4
    ''' cast to ELogLevel falls through and returns Nothing.
    ''' </summary>
    Public Function ConvertLogLevel(ByVal pLogLevel As ELogLevel) As String
        Select Case pLogLevel
            Case ELogLevel.None
                Return "n"
            Case ELogLevel.Errors
                Return "e"
            Case ELogLevel.Warnings
                Return "w"
            Case ELogLevel.Information
                Return "i"
            Case ELogLevel.All
                Return "a"
        End Select
        Return Nothing
    End Function

    Public Property LogLevel As ELogLevel
        Get
            Dim Value As String
            Try
                ' A missing value leaves Value as Nothing, so ToUpper throws and the Catch returns
                ' None.
                Value = CType(regKey.GetValue("loglevel"), String)
                ' The whole string is compared, unlike ConvertLogLevel, so a stored "errors" reads
                ' back as None while "e" or "1" reads as Errors.
                Select Case Value.ToUpper
                    Case "N"
                        Return ELogLevel.None
                    Case "0"
                        Return ELogLevel.None
                    Case "E"
                        Return ELogLevel.Errors
                    Case "1"
                        Return ELogLevel.Errors
                    Case "W"
                        Return ELogLevel.Warnings
                    Case "2"
                        Return ELogLevel.Warnings
                    Case "I"
                        Return ELogLevel.Information
                    Case "3"
                        Return ELogLevel.Information
                    Case "A"
                        Return ELogLevel.All
                    Case "4"
                        Return ELogLevel.All
                    Case Else
                        Return ELogLevel.None
                End Select
            Catch ex As Exception
                Return ELogLevel.None
            End Try
        End Get
        Set(ByVal value As ELogLevel)
            ' Writes a single lower-case letter, which the getter upper-cases to match. A value
            ' outside 0 to 4 matches no case and leaves the registry unchanged.
            Select Case value
                Case ELogLevel.None
                    regKey.SetValue("loglevel", "n", RegistryValueKind.String)
                Case ELogLevel.Errors
                    regKey.SetValue("loglevel", "e", RegistryValueKind.String)
                Case ELogLevel.Warnings
                    regKey.SetValue("loglevel", "w", RegistryValueKind.String)
                Case ELogLevel.Information
                    regKey.SetValue("loglevel", "i", RegistryValueKind.String)
                Case ELogLevel.All
                    regKey.SetValue("loglevel", "a", RegistryValueKind.String)
            End Select
        End Set
    End Property

    Public Property ServiceAlias As String

        Get
            Try
                Return CType(regKey.GetValue("alias"), String)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            'nix tun
        End Set

    End Property

    Public ReadOnly Property ScannerIdentifiers As List(Of String)
        Get
            Dim subkeykeys As String()
            Dim result As List(Of String)
            Dim subkey As RegistryKey
            Dim cnt As Integer

            Try
                result = New List(Of String)
                ' CreateSubKey makes an empty "scanner" key on first read, so the result is an
                ' empty list rather than an exception.
                subkey = regKey.CreateSubKey("scanner")
                subkeykeys = subkey.GetSubKeyNames()
                For cnt = 0 To subkeykeys.Length - 1
                    result.Add(subkeykeys(cnt))
                Next
                Return result
            Catch ex As Exception
                Return New List(Of String)
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns only the scanners that have a non-empty "ipaddress" value; subkeys without one are
    ''' skipped. Any exception discards the scanners collected so far and returns an empty list.
    ''' </summary>
    Public ReadOnly Property ManualScanners As List(Of Scanner)
        Get
            Try
                Dim scannersKey As RegistryKey = regKey.CreateSubKey("scanner")
                Dim ScannerList As New List(Of Scanner)
                Dim subkeykeys As String() = scannersKey.GetSubKeyNames()
                For Each ScannerID As String In subkeykeys
                    Dim SubKey As RegistryKey = scannersKey.CreateSubKey(ScannerID)
                    Dim IP As Object = SubKey.GetValue("ipaddress")

                    ' IsNullOrEmpty covers both a missing value (Nothing) and a stored empty
                    ' string.
                    If String.IsNullOrEmpty(CStr(IP)) Then
                        Continue For
                    End If

                    Dim tmpscn As New Scanner
                    tmpscn.ScannerId = ScannerID
                    tmpscn.WebService = CType(SubKey.GetValue("webservice"), String)
                    tmpscn.IpAddress = CType(SubKey.GetValue("ipaddress"), String)
                    tmpscn.Port = CType(SubKey.GetValue("port"), String)

                    ScannerList.Add(tmpscn)
                Next
                Return ScannerList
            Catch ex As Exception
                Return New List(Of Scanner)
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Returns every scanner subkey, with or without an address. Missing "webservice", "ipaddress"
    ''' or "port" values stay Nothing on the Scanner object.
    ''' </summary>
    Public ReadOnly Property Scanners As List(Of Scanner)
        Get
            Try
                Dim subkeykeys As String()
                Dim result As List(Of Scanner)
                Dim subkey As RegistryKey
                Dim scn As Scanner

                result = New List(Of Scanner)
                subkey = regKey.CreateSubKey("scanner")
                subkeykeys = subkey.GetSubKeyNames()
                For Each Sc As String In subkeykeys
                    Dim tmpkey As RegistryKey = subkey.CreateSubKey(Sc)
                    scn = New Scanner
                    scn.ScannerId = Sc
                    scn.WebService = CType(tmpkey.GetValue("webservice"), String)
                    scn.IpAddress = CType(tmpkey.GetValue("ipaddress"), String)
                    scn.Port = CType(tmpkey.GetValue("port"), String)
                    result.Add(scn)
                Next
                Return result
            Catch ex As Exception
                Return New List(Of Scanner)
            End Try
        End Get
    End Property

#End Region


#Region "SCANGW"

    Public Property LicenceKey() As String
        Get
            Try
                ' This local variable hides the module-level regKey, so the getter reads the base
                ' key rather than the service subkey.
                Dim regKey As RegistryKey
                Dim value As String
                regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(RegistryBase)
                ' Convert.ToString turns a missing value into an empty string, so Nothing comes
                ' back only when an exception occurs.
                value = System.Convert.ToString(regKey.GetValue("licencekey"))
                Return value
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As String)
            regKey.SetValue("licencekey", value, RegistryValueKind.String)
        End Set
    End Property

    Public Property Kunde() As String
        Get
            Try
                Dim regKey As RegistryKey
                Dim value As String
                ' Reads "CIDK" from the base key through a local that hides the module-level
                ' regKey; a missing value gives an empty string.
                regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(RegistryBase)
                value = System.Convert.ToString(regKey.GetValue("CIDK"))
                Return value
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As String)
            regKey.SetValue("CIDK", value, RegistryValueKind.String)
        End Set
    End Property

    Public Property KundeName() As String
        Get
            Try
                Dim regKey As RegistryKey
                Dim value As String
                ' Reads the value named "costumer" from the base key; the setter below writes the
                ' same value name.
                regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(RegistryBase)
                value = System.Convert.ToString(regKey.GetValue("costumer"))
                Return value
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As String)
            regKey.SetValue("costumer", value, RegistryValueKind.String)
        End Set
    End Property

    ''' <summary>
    ''' Looks up one scanner's "webservice" value by subkey name. Opening with CreateSubKey creates
    ''' an empty scanner key for an unknown name, and that lookup returns Nothing. A Nothing name
    ''' throws and yields "".
    ''' </summary>
    ReadOnly Property WebService(ByVal pScannerName As String) As String
        Get
            Try
                Dim scannersKey As RegistryKey = regKey.CreateSubKey("scanner")
                Dim scanKey As RegistryKey = scannersKey.CreateSubKey(pScannerName)

                Return CType(scanKey.GetValue("webservice"), String)

            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

#End Region


#Region "GlobalParameterFunctions"

    Public Function GetParameterDefaultValue(ByVal name As GlobalParameter) As String
        ' The enum member's name is the dictionary key, so
        ' GlobalParameter.CALL_TRANSACTION_FROM_TABLE looks up "CALL_TRANSACTION_FROM_TABLE".
        Return GetParameterDefaultValue(name.ToString())
    End Function

    Public Function GetParameterDefaultValue(ByVal name As String) As String
        Try
            ' Item throws for an unknown name, and a Nothing name throws too; either exception is
            ' turned into Nothing.
            Return parameterDefaultValues.Item(name)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Has no declared return type, so the Boolean comes back as Object. A Nothing name throws,
    ''' since there is no Try here.
    ''' </summary>
    Public Function IsGlobalParameterWithDefault(ByVal name As String)
        Return parameterDefaultValues.ContainsKey(name)
    End Function

    Public Function GetGlobalParameter(ByVal name As GlobalParameter) As String
        Return GetGlobalParameter(name.ToString())
    End Function

    Public Function GetGlobalParameter(ByVal name As String) As String
        ' GetValue returns Object, so res is inferred as Object and is converted to String on
        ' return.
        Dim res = regParameterKey.GetValue(name)
        ' The registry value wins. The default dictionary is consulted only when the value is
        ' absent, so a name with neither gives Nothing.
        If IsNothing(res) Then
            res = GetParameterDefaultValue(name)
        End If

        Return res
    End Function

    Public Sub SetGlobalParameter(ByVal name As GlobalParameter, ByVal value As String)
        SetGlobalParameter(name.ToString(), value)
    End Sub

    Public Sub SetGlobalParameter(ByVal name As String, ByVal value As String)
        ' A String argument is stored as a REG_SZ value. Flush writes the change to disk before
        ' returning.
        regParameterKey.SetValue(name, value)
        regParameterKey.Flush()
    End Sub

    Public Sub DeleteGlobalParameter(ByVal name As GlobalParameter)
        ' Without the False flag of the string overload, this throws if the value does not exist,
        ' and it does not call Flush.
        regParameterKey.DeleteValue(name.ToString())
    End Sub

    Public Sub DeleteGlobalParameter(ByVal name As String)
        ' False means an absent value is ignored instead of raising an exception.
        regParameterKey.DeleteValue(name, False)
        regParameterKey.Flush()
    End Sub

    ''' <summary>
    ''' Registry value names come first, then any enum member not already listed. For example, a
    ''' stored "X" gives ["X", "CALL_TRANSACTION_FROM_TABLE"]. Contains compares case-sensitively.
    ''' </summary>
    Public Function GetGlobalParameterNames() As List(Of String)
        Dim paramNames = regParameterKey.GetValueNames().ToList()
        Dim enumNames = [Enum].GetNames(GetType(GlobalParameter))
        For Each p In enumNames
            If Not paramNames.Contains(p) Then
                paramNames.Add(p)
            End If
        Next p
        Return paramNames
    End Function

    Public Function GetGlobalParameters() As Dictionary(Of String, String)
        Dim result = New Dictionary(Of String, String)()
        ' Each name appears once in the list, so Add does not meet a duplicate key. An enum name
        ' with no stored value and no default maps to Nothing.
        For Each param In GetGlobalParameterNames()
            Dim value = GetGlobalParameter(param)
            result.Add(param, value)
        Next param
        Return result
    End Function

#End Region

    Public Property CALL_TRANSACTION_FROM_TABLE As String
        Get
            ' GetGlobalParameter already falls back to the default, which equals this same string,
            ' so the Nothing branch returns the same text.
            Dim value As String = GetGlobalParameter("CALL_TRANSACTION_FROM_TABLE")
            If IsNothing(value) Then
                Return "CALL_TRANSACTION_FROM_TABLE"
            Else
                Return value
            End If
        End Get
        Set(ByVal value As String)
            SetGlobalParameter("CALL_TRANSACTION_FROM_TABLE", value)
        End Set
    End Property

End Module
