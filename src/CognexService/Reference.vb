' Wraps one remote SOAP operation, ZppFuScanner001. It sends an Anwendung and a Scanin string and
' gets back a Zscancmd holding Ton and Led, plus four text lines Zeile1 to Zeile4. Z_SCN002Service
' sends the request either blocking through Invoke or in the background through InvokeAsync, whose
' completion callback raises ZppFuScanner001Completed with a ZppFuScanner001CompletedEventArgs.
' The endpoint comes from the application settings. The Url and UseDefaultCredentials properties
' share one flag, so credentials switched on automatically for a localhost address are switched
' off again when the address moves elsewhere.
Option Strict On
Option Explicit On


Namespace CognexService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Z_SCN002", [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class Z_SCN002Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for asynchronous calls; it is created on the first
        ''' ZppFuScanner001Async call and reused after that.
        ''' </summary>
        Private ZppFuScanner001OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials are on because the constructor found a localhost
        ''' URL. Any assignment through UseDefaultCredentials sets it to True, which keeps the
        ''' caller's choice when Url changes.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the application settings value; assign Url afterwards to
            ' target another server.
            Me.Url = Global.ScanGW.My.MySettings.Default.ScanGW_CognexService_Z_SCN002Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the line above, because the UseDefaultCredentials setter sets the
                ' flag to True. Resetting it marks the credentials as chosen automatically, so the
                ' Url setter may undo them.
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
                ' Any explicit assignment, True or False, shields the value from the automatic
                ' reset in the Url setter.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once per finished ZppFuScanner001Async call, also on failure or cancellation;
        ''' check e.Error and e.Cancelled before reading e.Result.
        ''' </summary>
        Public Event ZppFuScanner001Completed As ZppFuScanner001CompletedEventHandler
        
        ''' <summary>
        ''' Blocks until the reply arrives. With the Bare style the request object is written
        ''' directly as the ZppFuScanner001 body element, and a SOAP fault or HTTP failure surfaces
        ''' as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ZppFuScanner001(<System.Xml.Serialization.XmlElementAttribute("ZppFuScanner001", [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")> ByVal ZppFuScanner0011 As ZppFuScanner001) As <System.Xml.Serialization.XmlElementAttribute("ZppFuScanner001Response", [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")> ZppFuScanner001Response
            Dim results() As Object = Me.Invoke("ZppFuScanner001", New Object() {ZppFuScanner0011})
            ' Invoke returns the deserialized output parts in order; this operation has one, the
            ' response element.
            Return CType(results(0),ZppFuScanner001Response)
        End Function
        
        Public Overloads Sub ZppFuScanner001Async(ByVal ZppFuScanner0011 As ZppFuScanner001)
            Me.ZppFuScanner001Async(ZppFuScanner0011, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once; userState comes back in the completion event and is the key CancelAsync
        ''' uses to find this call.
        ''' </summary>
        Public Overloads Sub ZppFuScanner001Async(ByVal ZppFuScanner0011 As ZppFuScanner001, ByVal userState As Object)
            If (Me.ZppFuScanner001OperationCompleted Is Nothing) Then
                Me.ZppFuScanner001OperationCompleted = AddressOf Me.OnZppFuScanner001OperationCompleted
            End If
            ' The callback is posted to the synchronization context captured at this call, so a
            ' call started on a UI thread raises its event on that thread.
            Me.InvokeAsync("ZppFuScanner001", New Object() {ZppFuScanner0011}, Me.ZppFuScanner001OperationCompleted, userState)
        End Sub
        
        Private Sub OnZppFuScanner001OperationCompleted(ByVal arg As Object)
            ' ZppFuScanner001CompletedEvent is the hidden delegate field behind the event; with no
            ' handler attached, the outcome is dropped without building event args.
            If (Not (Me.ZppFuScanner001CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, error, cancel flag and user state from InvokeAsync are copied into the
                ' typed args.
                RaiseEvent ZppFuScanner001Completed(Me, New ZppFuScanner001CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call started with the same userState; its completion
        ''' event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed address,
            ' so Url must be absolute.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Request body. As an anonymous type it is written as the ZppFuScanner001 element named on the
    ''' method parameter, with Anwendung and Scanin as unqualified child elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1026"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class ZppFuScanner001
        
        Private anwendungField As String
        
        Private scaninField As String
        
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
        Public Property Scanin() As String
            Get
                Return Me.scaninField
            End Get
            Set
                Me.scaninField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Named complex type nested in the response; Ton and Led arrive as plain strings and are not
    ''' checked here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1026"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class Zscancmd
        
        Private tonField As String
        
        Private ledField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Ton() As String
            Get
                Return Me.tonField
            End Get
            Set
                Me.tonField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Led() As String
            Get
                Return Me.ledField
            End Get
            Set
                Me.ledField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Response body; elements missing from the reply leave the matching property Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1026"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:sap-com:document:sap:soap:functions:mc-style")>  _
    Public Class ZppFuScanner001Response
        
        Private scancmdField As Zscancmd
        
        Private zeile1Field As String
        
        Private zeile2Field As String
        
        Private zeile3Field As String
        
        Private zeile4Field As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Scancmd() As Zscancmd
            Get
                Return Me.scancmdField
            End Get
            Set
                Me.scancmdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Zeile1() As String
            Get
                Return Me.zeile1Field
            End Get
            Set
                Me.zeile1Field = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Zeile2() As String
            Get
                Return Me.zeile2Field
            End Get
            Set
                Me.zeile2Field = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Zeile3() As String
            Get
                Return Me.zeile3Field
            End Get
            Set
                Me.zeile3Field = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property Zeile4() As String
            Get
                Return Me.zeile4Field
            End Get
            Set
                Me.zeile4Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ZppFuScanner001CompletedEventHandler(ByVal sender As Object, ByVal e As ZppFuScanner001CompletedEventArgs)
    
    ''' <summary>
    ''' Typed completion data; results holds the output parts, with the response at index 0 after a
    ''' successful call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ZppFuScanner001CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws InvalidOperationException after a cancel, or
        ''' TargetInvocationException wrapping Error after a failure, so the cast below is reached
        ''' only on success.
        ''' </summary>
        Public ReadOnly Property Result() As ZppFuScanner001Response
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ZppFuScanner001Response)
            End Get
        End Property
    End Class
End Namespace
