' Stand-in for SAP's "SAP.Functions" ActiveX control (and its Connection object), as ScanGW's
' Sap.vb, classRFC.vb and Service1.vb reach it late-bound through CreateObject("SAP.Functions").
' No network: logon only checks the logon fields; the one known function,
' CALL_TRANSACTION_FROM_TABLE, answers each T_BDCDATA row with a T_BDCMESSAGES row echoing it.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

<ProgId("SAP.Functions")>
Public Class SapFunctions
    Public Connection As Object = New SapConnection
    Private _functions As New Dictionary(Of String, SapFunction)(StringComparer.OrdinalIgnoreCase)

    Public Function Add(name As String) As Object
        If Not Connection.IsLoggedOn Then Throw New InvalidOperationException("Not logged on")
        If UCase(name) <> "CALL_TRANSACTION_FROM_TABLE" Then Throw New ArgumentException("Unknown function " & name)
        If Not _functions.ContainsKey(name) Then _functions(name) = New SapFunction
        Return _functions(name)
    End Function

    Public Sub Remove(name As String)
        _functions.Remove(name)
    End Sub
End Class

Public Class SapConnection
    Public User, Password, Client, SystemNumber, ApplicationServer, Language As String
    Public [System], SystemID, Destination, GatewayHost, GatewayService, GroupName, GroupSelection As String
    Public HostName, MessageServer, SAPRouter As String
    Public IsLoggedOn As Boolean

    Public Function Logon(window As Object, silent As Boolean) As Boolean
        If Not silent Then
            User = Ask("User", User)
            Password = Ask("Password", Password)
            Client = Ask("Client", Client)
            SystemNumber = Ask("System number", SystemNumber)
            ApplicationServer = Ask("Application server", ApplicationServer)
            Language = Ask("Language", Language)
            [System] = Ask("System", [System])
            SystemID = Ask("System ID", SystemID)
        End If
        IsLoggedOn = User <> "" And Password <> "" And ApplicationServer <> ""
        Return IsLoggedOn
    End Function

    Private Function Ask(field As String, value As String) As String
        If value <> "" Then Return value
        Return InputBox(field & ":", "SAP Logon")
    End Function

    Public Sub Logoff()
        IsLoggedOn = False
    End Sub
End Class

Public Class SapFunction
    Public Exception As String = ""
    Private _exports As New Dictionary(Of String, SapParameter)(StringComparer.OrdinalIgnoreCase)
    Private _tables As New Dictionary(Of String, SapTable)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        For Each name In {"I_TCODE", "I_MODE", "I_UPDATE"}
            _exports(name) = New SapParameter
        Next
        _tables("T_BDCDATA") = New SapTable("PROGRAM", "DYNPRO", "DYNBEGIN", "FNAM", "FVAL")
        _tables("T_BDCMESSAGES") = New SapTable("MSGTYP", "MSGID", "MSGNR", "MSGV1", "MSGV2", "MSGV3", "MSGV4")
    End Sub

    Public Function Exports(name As String) As Object
        Return _exports(name)
    End Function

    Public Function Tables(name As String) As Object
        Return _tables(name)
    End Function

    ' Runs the "transaction": one message per BDC row, a screen row (DYNBEGIN "X") echoing
    ' program and screen number, a field row echoing field name and value; MSGV3 is the tcode.
    Public Sub [Call]()
        ' In this stub, Call is a Sub that returns nothing and never sets Exception, whereas the
        ' control's Call returns True or False for success. I_MODE and I_UPDATE are stored but
        ' never read here.
        Dim messages = _tables("T_BDCMESSAGES")
        messages.Refresh()
        For Each row As SapRow In _tables("T_BDCDATA").Rows
            Dim m = messages.Rows.Add()
            m.Value("MSGTYP") = "S"
            If UCase(row.Value("DYNBEGIN")) = "X" Then
                m.Value("MSGID") = "SCREEN"
                m.Value("MSGNR") = "001"
                m.Value("MSGV1") = row.Value("PROGRAM")
                m.Value("MSGV2") = row.Value("DYNPRO")
            Else
                m.Value("MSGID") = "FIELD"
                m.Value("MSGNR") = "002"
                m.Value("MSGV1") = row.Value("FNAM")
                m.Value("MSGV2") = row.Value("FVAL")
            End If
            m.Value("MSGV3") = _exports("I_TCODE").Value
        Next
    End Sub
End Class

Public Class SapParameter
    Public Value As Object = ""
End Class

Public Class SapTable
    Public Rows As SapRows

    Public Sub New(ParamArray columns() As String)
        Rows = New SapRows(columns)
    End Sub

    Public ReadOnly Property RowCount As Integer
        Get
            Return Rows.Count
        End Get
    End Property

    Public Sub Refresh()
        Rows.Clear()
    End Sub
End Class

' Rows are numbered from 1.
Public Class SapRows
    Inherits List(Of SapRow)
    Private _columns() As String

    Public Sub New(columns() As String)
        _columns = columns
    End Sub

    Public Overloads Function Add() As SapRow
        Dim row As New SapRow(_columns)
        MyBase.Add(row)
        Return row
    End Function

    Default Public Overloads ReadOnly Property Item(index As Integer) As SapRow
        Get
            Return MyBase.Item(index - 1)
        End Get
    End Property
End Class

Public Class SapRow
    Private _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(columns() As String)
        For Each c In columns
            _values(c) = ""
        Next
    End Sub

    Public Property Value(column As String) As Object
        Get
            Return _values(column)
        End Get
        Set(v As Object)
            If Not _values.ContainsKey(column) Then Throw New ArgumentException("Unknown column " & column)
            _values(column) = v
        End Set
    End Property
End Class
