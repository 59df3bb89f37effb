' Provides a SOAP client for a service that offers HelloWorld and RunWhatsApp, each in a blocking
' form and an event-based asynchronous form. Blocking calls send their arguments through Invoke
' and return slot 0 of the reply. The Async forms pass a cached callback to InvokeAsync, and that
' callback wraps the outcome in a completion-arguments object and raises the matching event. The
' endpoint comes from application settings. The Url and UseDefaultCredentials properties share a
' flag, so default credentials switched on automatically for a localhost endpoint are turned off
' when the URL moves to a non-local endpoint.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WhatsAppSvc
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous call and reused afterwards, so each operation builds
        ''' its callback delegate only once.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RunWhatsAppOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has set credentials or when the starting URL was not local. The Url
        ''' setter resets credentials only while this flag is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The constructor reads the endpoint from settings. A non-empty value that is not an
            ' absolute URI makes the local check throw UriFormatException from this constructor.
            Me.Url = Global.mPos.My.MySettings.Default.mPos_WhatsAppSvc_Service1
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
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
                ' Compares the current URL before assigning the new one, so the order matters. For
                ' example, a client built with localhost on port 8080 has credentials switched on
                ' automatically. Setting a URL on another host turns them off, while localhost on
                ' port 9000 keeps them. Once the caller has set UseDefaultCredentials, this setter
                ' no longer touches them.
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
                ' Any explicit assignment, even of the current value, marks the choice as the
                ' caller's, so later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event RunWhatsAppCompleted As RunWhatsAppCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' HelloWorld takes no arguments, so an empty array is sent, and the reply's first
            ' element is the return value.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                ' Binds the handler once so every later call reuses the same delegate.
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing delegate field and skips building the arguments when no
            ' handler is attached.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the reply's Results, Error, Cancelled and UserState into the typed
                ' arguments, whose Result property raises any failure.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RunWhatsApp", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RunWhatsApp(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal szMsg As String) As String
            ' Arguments are sent by position in the order szVersion, szMchtCode, szPhoneNumber,
            ' szMsg, and reordering them would send values to the wrong parameters.
            Dim results() As Object = Me.Invoke("RunWhatsApp", New Object() {szVersion, szMchtCode, szPhoneNumber, szMsg})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RunWhatsAppAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal szMsg As String)
            ' Delegates to the overload below with no user state.
            Me.RunWhatsAppAsync(szVersion, szMchtCode, szPhoneNumber, szMsg, Nothing)
        End Sub
        
        Public Overloads Sub RunWhatsAppAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal szMsg As String, ByVal userState As Object)
            If (Me.RunWhatsAppOperationCompleted Is Nothing) Then
                Me.RunWhatsAppOperationCompleted = AddressOf Me.OnRunWhatsAppOperationCompleted
            End If
            ' Uses the same argument order as the blocking call, together with the cached
            ' completion callback.
            Me.InvokeAsync("RunWhatsApp", New Object() {szVersion, szMchtCode, szPhoneNumber, szMsg}, Me.RunWhatsAppOperationCompleted, userState)
        End Sub
        
        Private Sub OnRunWhatsAppOperationCompleted(ByVal arg As Object)
            If (Not (Me.RunWhatsAppCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RunWhatsAppCompleted(Me, New RunWhatsAppCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which matches the pending call by the userState given
            ' when that call was started.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty string returns False without parsing, which avoids a Uri
            ' constructor exception.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' For example, a host of localhost in any letter case on port 8080 returns True, while
            ' the same host on port 80, or any other host name, returns False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reply values for the HelloWorld call, with the return string in slot 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call before the slot is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for HelloWorldCompleted, where sender is the Service1 instance that raised
    ''' the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
    ''' <summary>
    ''' Handler signature for RunWhatsAppCompleted, raised by OnRunWhatsAppOperationCompleted with
    ''' that Service1 instance as sender.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RunWhatsAppCompletedEventHandler(ByVal sender As Object, ByVal e As RunWhatsAppCompletedEventArgs)
    
End Namespace
