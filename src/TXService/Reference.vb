' Wraps the remote SOAP operation ZzScanWrite, which sends five strings (Anwendung, Scanformat,
' Scaninput, Scannername and Servicename) and gets back an integer Retcode with a Rettext.
' Z_SCAN_TXService makes the call synchronously through Invoke or in the background through
' InvokeAsync, whose callback raises ZzScanWriteCompleted carrying a
' ZzScanWriteCompletedEventArgs. The settings supply the endpoint. A flag shared by Url and
' UseDefaultCredentials lets credentials enabled automatically for a localhost endpoint be turned
' off when Url is later pointed elsewhere.
Option Strict On
Option Explicit On


Namespace TXService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Z_SCAN_TX", [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class Z_SCAN_TXService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Built lazily by the first ZzScanWriteAsync call and reused for every later one.
        ''' </summary>
        Private ZzScanWriteOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Stays False only when the constructor itself enabled default credentials for a localhost
        ''' endpoint; any caller assignment makes it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Initial endpoint from the application settings; callers may reassign Url before
            ' calling.
            Me.Url = Global.ScanGW.My.MySettings.Default.ScanGW_TXService_Z_SCAN_TXService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Order matters: the property assignment just above sets the flag to True, and
                ' clearing it here lets the Url setter withdraw those credentials later.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Recording the assignment makes the caller's value survive later Url changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Fires after each ZzScanWriteAsync call ends, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Public Event ZzScanWriteCompleted As ZzScanWriteCompletedEventHandler
        
        ''' <summary>
        ''' Synchronous call: the ZzScanWrite object itself becomes the SOAP body element, and
        ''' transport errors or SOAP faults are thrown from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ZzScanWrite(<System.Xml.Serialization.XmlElementAttribute("ZzScanWrite", [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")> ByVal ZzScanWrite1 As ZzScanWrite) As <System.Xml.Serialization.XmlElementAttribute("ZzScanWriteResponse", [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")> ZzScanWriteResponse
            Dim results() As Object = Me.Invoke("ZzScanWrite", New Object() {ZzScanWrite1})
            ' The single output part is the ZzScanWriteResponse element.
            Return CType(results(0),ZzScanWriteResponse)
        End Function
        
        Public Overloads Sub ZzScanWriteAsync(ByVal ZzScanWrite1 As ZzScanWrite)
            Me.ZzScanWriteAsync(ZzScanWrite1, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call without waiting. userState is handed back in the event args and
        ''' identifies this call to CancelAsync, so concurrent calls need distinct states.
        ''' </summary>
        Public Overloads Sub ZzScanWriteAsync(ByVal ZzScanWrite1 As ZzScanWrite, ByVal userState As Object)
            If (Me.ZzScanWriteOperationCompleted Is Nothing) Then
                Me.ZzScanWriteOperationCompleted = AddressOf Me.OnZzScanWriteOperationCompleted
            End If
            ' The completion is marshalled to the context captured here, for example the UI thread
            ' of a form.
            Me.InvokeAsync("ZzScanWrite", New Object() {ZzScanWrite1}, Me.ZzScanWriteOperationCompleted, userState)
        End Sub
        
        Private Sub OnZzScanWriteOperationCompleted(ByVal arg As Object)
            ' Skips building the args when nobody has subscribed; ZzScanWriteCompletedEvent is the
            ' event's backing delegate.
            If (Not (Me.ZzScanWriteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ZzScanWriteCompleted(Me, New ZzScanWriteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the outstanding call that was started with this userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A malformed or relative address makes the Uri constructor throw UriFormatException.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request element with five unqualified string children; properties left Nothing are omitted
    ''' from the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1026"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class ZzScanWrite
        
        Private anwendungField As String
        
        Private scanformatField As String
        
        Private scaninputField As String
        
        Private scannernameField As String
        
        Private servicenameField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Anwendung() As String
            Get
                Return Me.anwendungField
            End Get
            Set
                Me.anwendungField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Scanformat() As String
            Get
                Return Me.scanformatField
            End Get
            Set
                Me.scanformatField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Scaninput() As String
            Get
                Return Me.scaninputField
            End Get
            Set
                Me.scaninputField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Scannername() As String
            Get
                Return Me.scannernameField
            End Get
            Set
                Me.scannernameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Servicename() As String
            Get
                Return Me.servicenameField
            End Get
            Set
                Me.servicenameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply element; a missing Rettext leaves Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1026"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class ZzScanWriteResponse
        
        ''' <summary>
        ''' Integer field, so an absent Retcode element reads as 0; the codes are not interpreted
        ''' here.
        ''' </summary>
        Private retcodeField As Integer
        
        Private rettextField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Retcode() As Integer
            Get
                Return Me.retcodeField
            End Get
            Set
                Me.retcodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Rettext() As String
            Get
                Return Me.rettextField
            End Get
            Set
                Me.rettextField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ZzScanWriteCompletedEventHandler(ByVal sender As Object, ByVal e As ZzScanWriteCompletedEventArgs)
    
    ''' <summary>
    ''' Completion data for ZzScanWriteAsync; results keeps the raw output parts from
    ''' InvokeCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ZzScanWriteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws InvalidOperationException when the call was cancelled, or
        ''' TargetInvocationException wrapping Error when it failed, before the response at index 0
        ''' is cast and returned.
        ''' </summary>
        Public ReadOnly Property Result() As ZzScanWriteResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ZzScanWriteResponse)
            End Get
        End Property
    End Class
End Namespace
