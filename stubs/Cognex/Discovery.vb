' Stand-in for the DataMan SDK discovery (Cognex.DataMan.SDK.Discovery): only the members ScanGW calls.
' Ethernet discovery probes this machine (127.0.0.1) on the TCP ports listed in the environment
' variable DATAMAN_DISCOVERY_PORTS (default "23,2300-2309"): it sends "DISCOVER" and a scanner
' answers "R name port".
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace Cognex.DataMan.SDK.Discovery

    Public Class EthSystemDiscoverer

        Public Class SystemInfo
            Private _name As String
            Public ReadOnly Property IPAddress As IPAddress
            Public ReadOnly Property Port As Integer

            Friend Sub New(ByVal address As IPAddress, ByVal port As Integer, ByVal name As String)
                Me.IPAddress = address
                Me.Port = port
                _name = name
            End Sub

            Public Overrides Function ToString() As String
                Return _name
            End Function
        End Class

        Public Event SystemDiscovered(ByVal systemInfo As SystemInfo)

        ' Probes on a background thread and raises SystemDiscovered from there.
        Public Sub Discover()
            Dim t As New Thread(AddressOf Probe)
            t.IsBackground = True
            t.Start()
        End Sub

        Private Sub Probe()
            Dim setting As String = Environment.GetEnvironmentVariable("DATAMAN_DISCOVERY_PORTS")
            If String.IsNullOrWhiteSpace(setting) Then setting = "23,2300-2309"
            For Each part In setting.Split(","c)
                Dim range() As String = part.Split("-"c)
                For port = CInt(range(0)) To CInt(range(range.Length - 1))
                    Dim answer As String = Nothing
                    Try
                        Using client As New TcpClient()
                            client.Connect(IPAddress.Loopback, port)
                            client.ReceiveTimeout = 1000
                            Dim stream = client.GetStream()
                            Dim writer As New StreamWriter(stream)
                            writer.Write("DISCOVER" & vbLf)
                            writer.Flush()
                            answer = New StreamReader(stream).ReadLine()
                        End Using
                    Catch ex As Exception
                    End Try
                    If answer IsNot Nothing AndAlso answer.StartsWith("R ") Then
                        Dim text As String = answer.Substring(2)
                        Dim i As Integer = text.LastIndexOf(" "c)
                        RaiseEvent SystemDiscovered(New SystemInfo(IPAddress.Loopback, CInt(text.Substring(i + 1)), text.Substring(0, i)))
                    End If
                Next
            Next
        End Sub
    End Class

    Public Class SerSystemDiscoverer

        ' Never created: no serial scanner is attached on this machine.
        Public Class SystemInfo
            Public ReadOnly Property PortName As String
            Public ReadOnly Property Baudrate As Integer
        End Class

        Public Event SystemDiscovered(ByVal systemInfo As SystemInfo)

        ' No serial scanner is attached on this machine, so serial discovery finds nothing
        ' and never raises SystemDiscovered.
        Public Sub Discover()
        End Sub
    End Class

End Namespace
