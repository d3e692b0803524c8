' Stand-in for a DataMan barcode scanner, for the SDK stand-in in stubs/Cognex.
' Usage: mono ScannerStandIn.exe NAME PORT
' Listens on 127.0.0.1:PORT. Answers the command lines "GET DEVICE.NAME" ("R name"),
' "DISCOVER" ("R name port") and "SET RESULTTYPES n" ("R OK"), anything else with "E ...".
' Each line typed on standard input is a read, pushed to every client as "X id xml" when the
' client asked for ReadXml (2) in its result types, else as "S id text".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Scanner

    Class Client
        Public Writer As StreamWriter
        Public Types As Integer
    End Class

    Private _name As String
    Private _port As Integer
    Private _clients As New List(Of Client)
    Private _encoding As New UTF8Encoding(False)

    Sub Main(ByVal args() As String)
        _name = args(0)
        _port = CInt(args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, _port)
        listener.Start()
        Console.WriteLine(_name & " listening on 127.0.0.1:" & _port)
        Dim t As New Thread(Sub()
                                Do
                                    Dim tcp As TcpClient = listener.AcceptTcpClient()
                                    Dim worker As New Thread(Sub() Serve(tcp))
                                    worker.IsBackground = True
                                    worker.Start()
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()

        Dim id As Integer = 0
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Exit Do
            id += 1
            Dim xml As String = "<result><general><full_string encoding=""base64"">" &
                Convert.ToBase64String(_encoding.GetBytes(line)) & "</full_string></general></result>"
            SyncLock _clients
                For Each c In _clients
                    SyncLock c
                        If (c.Types And 2) <> 0 Then
                            c.Writer.WriteLine("X " & id & " " & xml)
                        Else
                            c.Writer.WriteLine("S " & id & " " & line)
                        End If
                    End SyncLock
                Next
                Console.WriteLine("read " & id & " sent to " & _clients.Count & " client(s): " & line)
            End SyncLock
        Loop
        ' Standard input is closed: no more reads, but keep answering clients.
        Console.WriteLine("standard input closed")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Serve(ByVal tcp As TcpClient)
        Dim c As New Client
        c.Writer = New StreamWriter(tcp.GetStream(), _encoding)
        c.Writer.NewLine = vbLf
        c.Writer.AutoFlush = True
        Dim reader As New StreamReader(tcp.GetStream(), _encoding)
        Console.WriteLine("client connected from " & tcp.Client.RemoteEndPoint.ToString)
        SyncLock _clients
            _clients.Add(c)
        End SyncLock
        Try
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Console.WriteLine("command: " & line)
                Dim answer As String
                If line = "GET DEVICE.NAME" Then
                    answer = "R " & _name
                ElseIf line = "DISCOVER" Then
                    answer = "R " & _name & " " & _port
                ElseIf line.StartsWith("SET RESULTTYPES ") Then
                    c.Types = CInt(line.Substring(16))
                    answer = "R OK"
                Else
                    answer = "E unknown command: " & line
                End If
                SyncLock c
                    c.Writer.WriteLine(answer)
                End SyncLock
            Loop
        Catch ex As Exception
        End Try
        SyncLock _clients
            _clients.Remove(c)
        End SyncLock
        tcp.Close()
        Console.WriteLine("client disconnected")
    End Sub

End Module
