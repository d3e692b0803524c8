' Stand-in for the SAP web service Z_SCAN_TX (operation ZzScanWrite) that ScanGW's generated
' client src/TXService/Reference.vb calls. Usage: ZScanTxStandIn.exe PORT
' Listens on http://127.0.0.1:PORT/ (any path), prints each request's fields and answers
' ZzScanWriteResponse: Retcode 0 and a Rettext echoing scanner and scan, or Retcode 4 when the
' request has no Scaninput.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml.Linq
Imports <xmlns:n0="urn:sap-com:document:sap:soap:functions:mc-style">
Imports <xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">

''' <summary>
''' Serves one request at a time until the process is killed. A body that is not XML, or that has no
''' ZzScanWrite element, gets status 500 and a soap:Client Fault carrying the exception message.
''' </summary>
Module ZScanTx
    Sub Main(args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Z_SCAN_TX stand-in listening on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim context = listener.GetContext()
            Dim answer As XElement
            Try
                Dim request = XElement.Load(context.Request.InputStream)
                Dim call_ = request...<n0:ZzScanWrite>.First()
                Console.WriteLine(Now.ToString("s") & " ZzScanWrite from " & context.Request.RemoteEndPoint.ToString())
                For Each field In call_.Elements()
                    Console.WriteLine("  " & field.Name.LocalName & " = " & field.Value)
                Next
                Dim scannerName = call_.<Scannername>.Value
                Dim scanInput = call_.<Scaninput>.Value
                Dim retcode = 0
                Dim rettext = "Scan from " & scannerName & " written: " & scanInput
                If String.IsNullOrEmpty(scanInput) Then
                    retcode = 4
                    rettext = "No Scaninput from " & scannerName
                End If
                Console.WriteLine("  -> " & retcode & ": " & rettext)
                answer = <n0:ZzScanWriteResponse><Retcode><%= retcode %></Retcode><Rettext><%= rettext %></Rettext></n0:ZzScanWriteResponse>
            Catch ex As Exception
                Console.WriteLine("  bad request: " & ex.Message)
                context.Response.StatusCode = 500
                answer = <soap:Fault><faultcode>soap:Client</faultcode><faultstring><%= ex.Message %></faultstring></soap:Fault>
            End Try
            Dim body = Encoding.UTF8.GetBytes(<soap:Envelope><soap:Body><%= answer %></soap:Body></soap:Envelope>.ToString())
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
