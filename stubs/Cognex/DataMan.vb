' Stand-in for the DataMan SDK (Cognex.DataMan.SDK): only the members ScanGW calls.
' It talks for real over TCP to the scanner stand-in (stubs/Scanner) in lines of text:
'   to the scanner: a command line, e.g. "GET DEVICE.NAME", "SET RESULTTYPES 2", "DISCOVER"
'   from the scanner: "R payload" answers a command, "E message" refuses it,
'                     "X id xml" and "S id text" push a read (result XML or plain read string).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Collections.Concurrent

Namespace Cognex.DataMan.SDK

    <Flags()>
    Public Enum ResultTypes
        ReadString = 1
        ReadXml = 2
        Image = 4
        ImageGraphics = 8
    End Enum

    Public Enum ConnectionState
        Disconnected
        Connected
    End Enum

    Public Interface ISystemConnector
        ' Opens the line stream to the scanner.
        Function Open(ByVal timeout As Integer, ByVal keepAlive As Boolean) As Stream
    End Interface

    Public Class EthSystemConnector
        Implements ISystemConnector

        Private _address As IPAddress
        Private _port As Integer
        ' The scanner stand-in asks for no login, so these are only kept.
        Public Property UserName As String
        Public Property Password As String

        Public Sub New(ByVal address As IPAddress)
            Me.New(address, 23)
        End Sub

        Public Sub New(ByVal address As IPAddress, ByVal port As Integer)
            _address = address
            _port = port
        End Sub

        Public Function Open(ByVal timeout As Integer, ByVal keepAlive As Boolean) As Stream Implements ISystemConnector.Open
            Dim socket As New Socket(_address.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            Dim ar = socket.BeginConnect(_address, _port, Nothing, Nothing)
            If Not ar.AsyncWaitHandle.WaitOne(timeout) Then
                socket.Close()
                Throw New TimeoutException("No connection to " & _address.ToString & ":" & _port & " within " & timeout & " ms")
            End If
            socket.EndConnect(ar)
            socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, keepAlive)
            Return New NetworkStream(socket, True)
        End Function
    End Class

    Public Class SerSystemConnector
        Implements ISystemConnector

        Private _portName As String

        Public Sub New(ByVal portName As String, ByVal baudrate As Integer)
            _portName = portName
        End Sub

        ' No serial scanner is attached on this machine, so connecting always fails.
        Public Function Open(ByVal timeout As Integer, ByVal keepAlive As Boolean) As Stream Implements ISystemConnector.Open
            Throw New IOException("No serial scanner attached at " & _portName)
        End Function
    End Class

    Public Class DmccResponse
        Public ReadOnly Property PayLoad As String

        Friend Sub New(ByVal payLoad As String)
            Me.PayLoad = payLoad
        End Sub
    End Class

    Public Class DataManSystem
        Implements IDisposable

        Private _connector As ISystemConnector
        Private _stream As Stream
        Private _writer As StreamWriter
        Private _answers As New BlockingCollection(Of String)
        Private _keepAlive As Boolean
        ' Raised on the reading thread for each read the scanner pushes: kind "X" or "S", id, text.
        Friend Event ReadArrived(ByVal kind As String, ByVal id As Integer, ByVal text As String)

        Public Property DefaultTimeout As Integer = 5000
        Public Property State As ConnectionState = ConnectionState.Disconnected
        Public ReadOnly Property Encoding As Encoding = New UTF8Encoding(False)

        Public Sub New(ByVal connector As ISystemConnector)
            _connector = connector
        End Sub

        ' Only the on/off switch is applied to the socket; the times are not.
        Public Sub SetKeepAliveOptions(ByVal enable As Boolean, ByVal time As Integer, ByVal interval As Integer)
            _keepAlive = enable
        End Sub

        Public Sub Connect()
            Connect(DefaultTimeout)
        End Sub

        Public Sub Connect(ByVal timeout As Integer)
            _stream = _connector.Open(timeout, _keepAlive)
            _writer = New StreamWriter(_stream, Encoding)
            _writer.NewLine = vbLf
            _writer.AutoFlush = True
            State = ConnectionState.Connected
            Dim t As New Thread(AddressOf ReadLines)
            t.IsBackground = True
            t.Start(New StreamReader(_stream, Encoding))
        End Sub

        Private Sub ReadLines(ByVal reader As Object)
            Try
                Do
                    Dim line As String = CType(reader, StreamReader).ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim kind As String = line.Substring(0, 1)
                    If kind = "X" OrElse kind = "S" Then
                        Dim parts() As String = line.Split(New Char() {" "c}, 3)
                        RaiseEvent ReadArrived(kind, CInt(parts(1)), If(parts.Length > 2, parts(2), ""))
                    Else
                        _answers.Add(line)
                    End If
                Loop
            Catch ex As Exception
            End Try
            State = ConnectionState.Disconnected
        End Sub

        Public Function SendCommand(ByVal command As String) As DmccResponse
            If State <> ConnectionState.Connected Then Throw New InvalidOperationException("Not connected")
            _writer.WriteLine(command)
            Dim line As String = Nothing
            If Not _answers.TryTake(line, DefaultTimeout) Then Throw New TimeoutException("No answer to " & command)
            If line.StartsWith("E") Then Throw New InvalidOperationException(line.Substring(1).Trim())
            Return New DmccResponse(line.Substring(1).TrimStart())
        End Function

        Public Sub SetResultTypes(ByVal types As ResultTypes)
            SendCommand("SET RESULTTYPES " & CInt(types))
        End Sub

        Public Sub Disconnect()
            If _stream IsNot Nothing Then _stream.Close()
            _stream = Nothing
            State = ConnectionState.Disconnected
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Disconnect()
        End Sub
    End Class

End Namespace

Namespace Cognex.DataMan.SDK.Utils

    Public Class ResultInfo
        Public ReadOnly Property ResultId As Integer
        Public ReadOnly Property ReadString As String
        Public ReadOnly Property XmlResult As String

        Friend Sub New(ByVal resultId As Integer, ByVal readString As String, ByVal xmlResult As String)
            Me.ResultId = resultId
            Me.ReadString = readString
            Me.XmlResult = xmlResult
        End Sub
    End Class

    ' Turns each read the scanner pushes into one ComplexResultArrived, keeping only the parts asked for.
    Public Class ResultCollector
        Private _types As ResultTypes

        Public Event ComplexResultArrived(ByVal sender As Object, ByVal e As ResultInfo)

        Public Sub New(ByVal system As DataManSystem, ByVal types As ResultTypes)
            _types = types
            AddHandler system.ReadArrived, AddressOf OnRead
        End Sub

        Private Sub OnRead(ByVal kind As String, ByVal id As Integer, ByVal text As String)
            Dim readString As String = ""
            Dim xml As String = ""
            If kind = "S" AndAlso (_types And ResultTypes.ReadString) <> 0 Then readString = text
            If kind = "X" AndAlso (_types And ResultTypes.ReadXml) <> 0 Then xml = text
            RaiseEvent ComplexResultArrived(Me, New ResultInfo(id, readString, xml))
        End Sub
    End Class

End Namespace
