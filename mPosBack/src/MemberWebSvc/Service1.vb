' Turns calls to a remote SOAP service into .NET method calls. Each remote operation has a
' blocking method that sends the arguments and returns the decoded first result. It also has two
' Async overloads that start the same request in the background and report back through a matching
' Completed event. The blocking methods pass their arguments, in declared order, to the base
' SoapHttpClientProtocol.Invoke by operation name. The async path keeps one SendOrPostCallback per
' operation in a private field and hands it to InvokeAsync; that callback then repackages the
' InvokeCompletedEventArgs into the operation's own event-args type and raises the event. The
' endpoint comes from application settings in the constructor. The shadowed Url and
' UseDefaultCredentials properties share one flag, so default credentials switched on for a
' localhost high-port endpoint are switched off again when the address moves elsewhere, unless a
' caller chose them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MemberWebSvc
    
    ''' <summary>
    ''' Client proxy for the SOAP binding named Service1Soap. DebuggerStepThrough makes the debugger
    ''' step over its members, and the designer category "code" stops the designer from opening it
    ''' as a visual component. Each operation's SOAP action and its request and response namespaces
    ''' come from the SoapDocumentMethod attribute on its blocking method. With literal use and
    ''' wrapped parameters, the XML element names follow the .NET parameter names, so renaming a
    ''' parameter changes what goes on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for the hello-world call. It stays Nothing until the first
        ''' HelloWorldAsync, which points it at OnHelloWorldOperationCompleted, and every later
        ''' async call on this instance reuses that one delegate.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazily filled delegate slot, here for the update check. It belongs to this proxy
        ''' instance, so two proxies never share a callback.
        ''' </summary>
        Private ExeNeedUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled on the first MMRegisterNewUserAsync call. Until then it is Nothing, which is the
        ''' signal the async overload tests before building the delegate.
        ''' </summary>
        Private MMRegisterNewUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtTrnRcpOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RecvSMSOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegisterNewAgentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMRegisterLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMRegisterConfirmCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMScanQRCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Separate from the MMScanQRCode slot because the two operations raise different events
        ''' with different event-args types.
        ''' </summary>
        Private MMScanQRCode_1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMchtListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMchtMbPtRdmPsvOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMchtRedimListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMemberInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMchtInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtRdmInfoSetPictureOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMApplyMbPtPsvOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMRegisterForgetPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMRegPushIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtSendPushMsgOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMchtPushMsgOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMDeleteMbPtPsvOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback slot for one of the operations whose blocking method returns a DataSet; the
        ''' delegate type is the same SendOrPostCallback as for the string operations, since only
        ''' the event args differ.
        ''' </summary>
        Private MMMchtGetMbPtTrnListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtGetRdmPsvListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtGetMbListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtGetRdmPsvListByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMbPtPsvLockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMbPtPsvSetTrnOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMbPtPsvResetTrnOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetMchtMbPtRdmPsvLastTnsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMRdmInfoGetListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtRdmInfoSetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMRdmInfoDeleteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMUpdateProfileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtMbBlockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMMchtMbBlockByIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMActivationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSMSSendingListOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Slot for the operation whose blocking method returns a plain Object instead of a typed
        ''' result.
        ''' </summary>
        Private SetSMSSendOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MMGetLocMbOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QuarivelGetTabloidImgListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QuarivelDrabebexGetTabloidImgListXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AxisGetExecVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogStringOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Last of the per-operation callback slots; each one pairs with exactly one private
        ''' On…OperationCompleted method further down.
        ''' </summary>
        Private TestingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen by a caller (True) or only set by the
        ''' constructor's localhost rule (False). The Url setter reads it to decide whether moving
        ''' away from a local endpoint may clear the credentials flag.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor runs first, so the protocol defaults exist before the address
            ' and credential settings below overwrite them.
            MyBase.New
            ' The endpoint is read from the application settings entry. Assigning through Me.Url
            ' runs the shadowed setter below, not the base property, so its credential rule also
            ' covers this first assignment.
            Me.Url = My.MySettings.Default.mPosBack_localhost_Service1
            ' Worked case: a settings address with host localhost and port 8080 passes the check
            ' because 8080 >= 1024, so the proxy authenticates with the process's default
            ' credentials. Host localhost on plain port 80 fails the check and takes the Else
            ' branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed UseDefaultCredentials setter, which
                ' also sets useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                ' Must come after the line above: it undoes the flag that setter just raised. This
                ' marks the credentials as chosen automatically, so a later move to a non-local
                ' Url can switch them off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag starts as True, which keeps the Url setter's
                ' reset branch from ever firing on this instance. Only the constructor's local
                ' branch ever sets the flag to False.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Declared Shadows, not Overrides. Code that holds this object typed as
        ''' SoapHttpClientProtocol or WebClientProtocol reaches the base property directly and
        ''' bypasses the credential rule in this setter.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old address is localhost on a port of 1024
                ' or more, the credentials were set automatically, and the new address is not
                ' local. Moving from localhost:8080 to a remote host clears default credentials;
                ' moving from localhost:8080 to localhost:9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly rather than Me.UseDefaultCredentials, so
                    ' the explicit flag stays False. Nothing in this class turns the credentials
                    ' back on if the address later returns to localhost.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address changes in every case; only the credential reset above is
                ' conditional. The old value must be tested before this assignment, which is why
                ' the check comes first.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any assignment made through this class, True or False, is remembered as
        ''' a deliberate choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once this flag is True the Url setter no longer touches credentials, so a caller
                ' who sets them keeps them across any later address change.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        '''<remarks/>
        Public Event ExeNeedUpdateCompleted As ExeNeedUpdateCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRegisterNewUserCompleted As MMRegisterNewUserCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtTrnRcpCompleted As MMMchtTrnRcpCompletedEventHandler
        
        '''<remarks/>
        Public Event RecvSMSCompleted As RecvSMSCompletedEventHandler
        
        '''<remarks/>
        Public Event RegisterNewAgentCompleted As RegisterNewAgentCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRegisterLoginCompleted As MMRegisterLoginCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRegisterConfirmCodeCompleted As MMRegisterConfirmCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event MMScanQRCodeCompleted As MMScanQRCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event MMScanQRCode_1Completed As MMScanQRCode_1CompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMchtListCompleted As MMGetMchtListCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMchtMbPtRdmPsvCompleted As MMGetMchtMbPtRdmPsvCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMchtRedimListCompleted As MMGetMchtRedimListCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMemberInfoCompleted As MMGetMemberInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMchtInfoCompleted As MMGetMchtInfoCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtRdmInfoSetPictureCompleted As MMMchtRdmInfoSetPictureCompletedEventHandler
        
        '''<remarks/>
        Public Event MMApplyMbPtPsvCompleted As MMApplyMbPtPsvCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRegisterForgetPasswordCompleted As MMRegisterForgetPasswordCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRegPushIDCompleted As MMRegPushIDCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtSendPushMsgCompleted As MMMchtSendPushMsgCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMchtPushMsgCompleted As MMGetMchtPushMsgCompletedEventHandler
        
        '''<remarks/>
        Public Event MMDeleteMbPtPsvCompleted As MMDeleteMbPtPsvCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtGetMbPtTrnListCompleted As MMMchtGetMbPtTrnListCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtGetRdmPsvListCompleted As MMMchtGetRdmPsvListCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtGetMbListCompleted As MMMchtGetMbListCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtGetRdmPsvListByCodeCompleted As MMMchtGetRdmPsvListByCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMbPtPsvLockCompleted As MMMbPtPsvLockCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMbPtPsvSetTrnCompleted As MMMbPtPsvSetTrnCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMbPtPsvResetTrnCompleted As MMMbPtPsvResetTrnCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetMchtMbPtRdmPsvLastTnsCompleted As MMGetMchtMbPtRdmPsvLastTnsCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRdmInfoGetListCompleted As MMRdmInfoGetListCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtRdmInfoSetCompleted As MMMchtRdmInfoSetCompletedEventHandler
        
        '''<remarks/>
        Public Event MMRdmInfoDeleteCompleted As MMRdmInfoDeleteCompletedEventHandler
        
        '''<remarks/>
        Public Event MMUpdateProfileCompleted As MMUpdateProfileCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtMbBlockCompleted As MMMchtMbBlockCompletedEventHandler
        
        '''<remarks/>
        Public Event MMMchtMbBlockByIDCompleted As MMMchtMbBlockByIDCompletedEventHandler
        
        '''<remarks/>
        Public Event MMActivationCompleted As MMActivationCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSMSSendingListCompleted As GetSMSSendingListCompletedEventHandler
        
        '''<remarks/>
        Public Event SetSMSSendCompleted As SetSMSSendCompletedEventHandler
        
        '''<remarks/>
        Public Event MMGetLocMbCompleted As MMGetLocMbCompletedEventHandler
        
        '''<remarks/>
        Public Event QuarivelGetTabloidImgListCompleted As QuarivelGetTabloidImgListCompletedEventHandler
        
        '''<remarks/>
        Public Event QuarivelDrabebexGetTabloidImgListXmlCompleted As QuarivelDrabebexGetTabloidImgListXmlCompletedEventHandler
        
        '''<remarks/>
        Public Event AxisGetExecVersionCompleted As AxisGetExecVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event LogStringCompleted As LogStringCompletedEventHandler
        
        '''<remarks/>
        Public Event TestingCompleted As TestingCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Blocks until the response arrives or the base class throws. The operation name
            ' string must equal this method's own name, because Invoke finds the SOAP metadata by
            ' looking up the method of that name on this class. New Object(-1) {} is a zero-length
            ' array, since the operation takes no arguments.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            ' Invoke returns the decoded output values in order, and slot 0 holds the return
            ' value. A SOAP fault surfaces as an exception from Invoke, so this line runs only
            ' after a successful reply.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync()
            ' Convenience overload that passes Nothing as user state. Two concurrent calls started
            ' this way cannot be told apart by UserState in the event handler.
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' Creates the completion delegate the first time and stores it in the field, so later
            ' calls give InvokeAsync the same delegate instance.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Returns at once and the request runs in the background. The base class later runs
            ' the cached callback through the synchronization context captured when the call
            ' started, which in a Windows Forms program is the UI thread.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's completion data typed as Object and turns it into this
        ''' operation's own event.
        ''' </summary>
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the hidden delegate field Visual Basic declares for the
            ' HelloWorldCompleted event. It is Nothing while nobody is subscribed, and then the
            ' result is dropped without building any event args.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                ' The cast expects the InvokeCompletedEventArgs that the base class hands to the
                ' callback; any other object would throw InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw Results array, any Error, the Cancelled flag and the caller's
                ' UserState unchanged. Reading a typed result out of Results is left to
                ' HelloWorldCompletedEventArgs.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExeNeedUpdate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExeNeedUpdate(ByVal ProjType As Integer, ByVal szMchtCode As String, ByVal szVer As String, ByVal szCompName As String, ByVal szCompAddr As String) As Boolean
            ' Five arguments in this order: the Integer ProjType first, then four strings. The
            ' order must match this method's parameter list, because Invoke serializes the array
            ' by position against that signature.
            Dim results() As Object = Me.Invoke("ExeNeedUpdate", New Object() {ProjType, szMchtCode, szVer, szCompName, szCompAddr})
            ' CType unboxes the deserialized Boolean. If slot 0 were Nothing, CType would give
            ' False, so a False result alone does not show whether the service answered at all.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExeNeedUpdateAsync(ByVal ProjType As Integer, ByVal szMchtCode As String, ByVal szVer As String, ByVal szCompName As String, ByVal szCompAddr As String)
            ' Forwards all five values plus Nothing as the user state to the six-parameter
            ' overload.
            Me.ExeNeedUpdateAsync(ProjType, szMchtCode, szVer, szCompName, szCompAddr, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExeNeedUpdateAsync(ByVal ProjType As Integer, ByVal szMchtCode As String, ByVal szVer As String, ByVal szCompName As String, ByVal szCompAddr As String, ByVal userState As Object)
            If (Me.ExeNeedUpdateOperationCompleted Is Nothing) Then
                Me.ExeNeedUpdateOperationCompleted = AddressOf Me.OnExeNeedUpdateOperationCompleted
            End If
            ' The array repeats the blocking call's five values in the same order. Changing one
            ' list without the other would make the synchronous and asynchronous paths send
            ' different requests.
            Me.InvokeAsync("ExeNeedUpdate", New Object() {ProjType, szMchtCode, szVer, szCompName, szCompAddr}, Me.ExeNeedUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnExeNeedUpdateOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExeNeedUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' ExeNeedUpdateCompletedEventArgs receives the untyped Results. A handler should
                ' test Error and Cancelled first, since these Results may come from a call that
                ' failed.
                RaiseEvent ExeNeedUpdateCompleted(Me, New ExeNeedUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRegisterNewUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRegisterNewUser(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szDevName As String, ByVal szPassword As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Seven strings go out in declared order, starting with szVersion. The three
            ' szlocation values are declared String, so whatever text the caller formats is sent
            ' unchanged.
            Dim results() As Object = Me.Invoke("MMRegisterNewUser", New Object() {szVersion, szPhoneNumber, szDevName, szPassword, szlocationx, szlocationy, szlocationAccuracy})
            ' CType of Nothing is Nothing for a String, so an absent return element comes back as
            ' Nothing, not as an empty string; callers comparing the reply should allow for both.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRegisterNewUserAsync(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szDevName As String, ByVal szPassword As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            ' Delegates to the eight-parameter overload with Nothing as the state object.
            Me.MMRegisterNewUserAsync(szVersion, szPhoneNumber, szDevName, szPassword, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRegisterNewUserAsync(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szDevName As String, ByVal szPassword As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMRegisterNewUserOperationCompleted Is Nothing) Then
                ' Runs only on the first async registration call of this instance; a second proxy
                ' instance builds its own delegate.
                Me.MMRegisterNewUserOperationCompleted = AddressOf Me.OnMMRegisterNewUserOperationCompleted
            End If
            ' Same seven values in the same positions as the blocking call, followed by the cached
            ' callback and the caller's state object.
            Me.InvokeAsync("MMRegisterNewUser", New Object() {szVersion, szPhoneNumber, szDevName, szPassword, szlocationx, szlocationy, szlocationAccuracy}, Me.MMRegisterNewUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRegisterNewUserOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the completed registration result is discarded silently;
            ' subscribe before calling MMRegisterNewUserAsync to receive it.
            If (Not (Me.MMRegisterNewUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args carry the raw results; decoding the reply string happens in
                ' MMRegisterNewUserCompletedEventArgs, not here.
                RaiseEvent MMRegisterNewUserCompleted(Me, New MMRegisterNewUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtTrnRcp", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtTrnRcp(ByVal szVersion As String, ByVal szMchtCode As String, ByVal mchtHWHash As String, ByVal mchttrnrcpKey As String, ByVal mchttrnrcpData As String) As String
            ' Five strings in order: version, merchant code, hardware hash, key and data. The key
            ' and data values are sent as given, with no transformation in this class.
            Dim results() As Object = Me.Invoke("MMMchtTrnRcp", New Object() {szVersion, szMchtCode, mchtHWHash, mchttrnrcpKey, mchttrnrcpData})
            ' Returns the service's reply string; an absent element becomes Nothing through CType.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtTrnRcpAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal mchtHWHash As String, ByVal mchttrnrcpKey As String, ByVal mchttrnrcpData As String)
            Me.MMMchtTrnRcpAsync(szVersion, szMchtCode, mchtHWHash, mchttrnrcpKey, mchttrnrcpData, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtTrnRcpAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal mchtHWHash As String, ByVal mchttrnrcpKey As String, ByVal mchttrnrcpData As String, ByVal userState As Object)
            If (Me.MMMchtTrnRcpOperationCompleted Is Nothing) Then
                Me.MMMchtTrnRcpOperationCompleted = AddressOf Me.OnMMMchtTrnRcpOperationCompleted
            End If
            ' Mirrors the blocking call's five-element array exactly, so both paths build the same
            ' request body.
            Me.InvokeAsync("MMMchtTrnRcp", New Object() {szVersion, szMchtCode, mchtHWHash, mchttrnrcpKey, mchttrnrcpData}, Me.MMMchtTrnRcpOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtTrnRcpOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtTrnRcpCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the thread the base class posts to, so a Windows Forms handler can
                ' update controls directly when the call was started from the UI thread.
                RaiseEvent MMMchtTrnRcpCompleted(Me, New MMMchtTrnRcpCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RecvSMS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecvSMS(ByVal szVersion As String, ByVal szReceiver As String, ByVal szMsg As String) As String
            ' Three arguments in the order version, receiver, message; all are strings, so the
            ' message text is XML-escaped by the serializer rather than by this code.
            Dim results() As Object = Me.Invoke("RecvSMS", New Object() {szVersion, szReceiver, szMsg})
            ' A single string reply is read from slot 0; no other output values are expected by
            ' this method.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RecvSMSAsync(ByVal szVersion As String, ByVal szReceiver As String, ByVal szMsg As String)
            ' Three-argument overload that adds Nothing as the user state.
            Me.RecvSMSAsync(szVersion, szReceiver, szMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RecvSMSAsync(ByVal szVersion As String, ByVal szReceiver As String, ByVal szMsg As String, ByVal userState As Object)
            If (Me.RecvSMSOperationCompleted Is Nothing) Then
                Me.RecvSMSOperationCompleted = AddressOf Me.OnRecvSMSOperationCompleted
            End If
            ' The callback argument is the cached field, not a new delegate, so repeated
            ' RecvSMSAsync calls share one callback.
            Me.InvokeAsync("RecvSMS", New Object() {szVersion, szReceiver, szMsg}, Me.RecvSMSOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecvSMSOperationCompleted(ByVal arg As Object)
            If (Not (Me.RecvSMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' RecvSMSCompletedEventArgs gets the untyped result array and the caller's state
                ' object unchanged.
                RaiseEvent RecvSMSCompleted(Me, New RecvSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RegisterNewAgent", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegisterNewAgent(ByVal szVersion As String, ByVal szReceiver As String, ByVal szPassword As String, ByVal szParentPhoneNum As String, ByVal szAgnPhoneNum As String) As String
            ' Five strings: version, receiver, password, parent phone number and agent phone
            ' number, in that order. Swapping the two phone numbers would still serialize without
            ' error, since both are strings, so positions need care.
            Dim results() As Object = Me.Invoke("RegisterNewAgent", New Object() {szVersion, szReceiver, szPassword, szParentPhoneNum, szAgnPhoneNum})
            ' Returns the reply unchanged; interpreting success or failure text is up to the
            ' caller.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RegisterNewAgentAsync(ByVal szVersion As String, ByVal szReceiver As String, ByVal szPassword As String, ByVal szParentPhoneNum As String, ByVal szAgnPhoneNum As String)
            Me.RegisterNewAgentAsync(szVersion, szReceiver, szPassword, szParentPhoneNum, szAgnPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RegisterNewAgentAsync(ByVal szVersion As String, ByVal szReceiver As String, ByVal szPassword As String, ByVal szParentPhoneNum As String, ByVal szAgnPhoneNum As String, ByVal userState As Object)
            If (Me.RegisterNewAgentOperationCompleted Is Nothing) Then
                Me.RegisterNewAgentOperationCompleted = AddressOf Me.OnRegisterNewAgentOperationCompleted
            End If
            ' Same five values as the blocking call, followed by the shared callback and the user
            ' state.
            Me.InvokeAsync("RegisterNewAgent", New Object() {szVersion, szReceiver, szPassword, szParentPhoneNum, szAgnPhoneNum}, Me.RegisterNewAgentOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegisterNewAgentOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterNewAgentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the sender as this proxy, so one handler can serve several
                ' proxy instances and tell them apart by sender.
                RaiseEvent RegisterNewAgentCompleted(Me, New RegisterNewAgentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRegisterLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRegisterLogin(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szDevName As String, ByVal szPassword As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Sends the same seven parameters in the same order as MMRegisterNewUser, but under a
            ' different operation name and SOAP action, so the service treats it as a separate
            ' call.
            Dim results() As Object = Me.Invoke("MMRegisterLogin", New Object() {szVersion, szPhoneNumber, szDevName, szPassword, szlocationx, szlocationy, szlocationAccuracy})
            ' Login reply string from slot 0; Nothing if the element was absent.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRegisterLoginAsync(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szDevName As String, ByVal szPassword As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            ' Eight-parameter overload target; Nothing is the user state.
            Me.MMRegisterLoginAsync(szVersion, szPhoneNumber, szDevName, szPassword, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRegisterLoginAsync(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szDevName As String, ByVal szPassword As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMRegisterLoginOperationCompleted Is Nothing) Then
                Me.MMRegisterLoginOperationCompleted = AddressOf Me.OnMMRegisterLoginOperationCompleted
            End If
            ' The operation name string here must match the blocking method's name exactly,
            ' because InvokeAsync uses it to find the same SOAP metadata.
            Me.InvokeAsync("MMRegisterLogin", New Object() {szVersion, szPhoneNumber, szDevName, szPassword, szlocationx, szlocationy, szlocationAccuracy}, Me.MMRegisterLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRegisterLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMRegisterLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when someone has subscribed to MMRegisterLoginCompleted; otherwise
                ' the login result is dropped.
                RaiseEvent MMRegisterLoginCompleted(Me, New MMRegisterLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRegisterConfirmCode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRegisterConfirmCode(ByVal szVersion As String, ByVal szDevName As String, ByVal szRegCode As String, ByVal szPhoneNum As String) As String
            ' Four strings, in the order version, device name, registration code, phone number.
            ' Note that the phone number comes last here, unlike the registration call.
            Dim results() As Object = Me.Invoke("MMRegisterConfirmCode", New Object() {szVersion, szDevName, szRegCode, szPhoneNum})
            ' Returns the service's reply for the confirmation code.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRegisterConfirmCodeAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szRegCode As String, ByVal szPhoneNum As String)
            Me.MMRegisterConfirmCodeAsync(szVersion, szDevName, szRegCode, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRegisterConfirmCodeAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szRegCode As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMRegisterConfirmCodeOperationCompleted Is Nothing) Then
                Me.MMRegisterConfirmCodeOperationCompleted = AddressOf Me.OnMMRegisterConfirmCodeOperationCompleted
            End If
            ' Same four-element order as the blocking method, with szPhoneNum last.
            Me.InvokeAsync("MMRegisterConfirmCode", New Object() {szVersion, szDevName, szRegCode, szPhoneNum}, Me.MMRegisterConfirmCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRegisterConfirmCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMRegisterConfirmCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Event args are built from the four standard completion values; nothing here
                ' checks the reply.
                RaiseEvent MMRegisterConfirmCodeCompleted(Me, New MMRegisterConfirmCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMScanQRCode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMScanQRCode(ByVal szVersion As String, ByVal szDevName As String, ByVal szQRCode As String, ByVal szPhoneNum As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Seven strings; the QR text is passed third, between device name and phone number.
            Dim results() As Object = Me.Invoke("MMScanQRCode", New Object() {szVersion, szDevName, szQRCode, szPhoneNum, szlocationx, szlocationy, szlocationAccuracy})
            ' Reply for the scan, taken from the first output slot.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMScanQRCodeAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szQRCode As String, ByVal szPhoneNum As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            ' Falls through to the full overload with Nothing for state.
            Me.MMScanQRCodeAsync(szVersion, szDevName, szQRCode, szPhoneNum, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMScanQRCodeAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szQRCode As String, ByVal szPhoneNum As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMScanQRCodeOperationCompleted Is Nothing) Then
                Me.MMScanQRCodeOperationCompleted = AddressOf Me.OnMMScanQRCodeOperationCompleted
            End If
            ' Argument array identical to the blocking call's seven values.
            Me.InvokeAsync("MMScanQRCode", New Object() {szVersion, szDevName, szQRCode, szPhoneNum, szlocationx, szlocationy, szlocationAccuracy}, Me.MMScanQRCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMScanQRCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMScanQRCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' MMScanQRCodeCompletedEventArgs is a different type from the _1 variant's args,
                ' even though both wrap the same four completion values.
                RaiseEvent MMScanQRCodeCompleted(Me, New MMScanQRCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMScanQRCode_1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMScanQRCode_1(ByVal szVersion As String, ByVal szDevName As String, ByVal szQRCode As String, ByVal szPhoneNum As String, ByVal szType As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Eight strings: the same as MMScanQRCode plus szType inserted fifth, before the
            ' location values. Code moving between the two scan methods must shift the location
            ' arguments by one position.
            Dim results() As Object = Me.Invoke("MMScanQRCode_1", New Object() {szVersion, szDevName, szQRCode, szPhoneNum, szType, szlocationx, szlocationy, szlocationAccuracy})
            ' Single string reply from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMScanQRCode_1Async(ByVal szVersion As String, ByVal szDevName As String, ByVal szQRCode As String, ByVal szPhoneNum As String, ByVal szType As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            ' Forwards the eight values and Nothing to the nine-parameter overload.
            Me.MMScanQRCode_1Async(szVersion, szDevName, szQRCode, szPhoneNum, szType, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMScanQRCode_1Async(ByVal szVersion As String, ByVal szDevName As String, ByVal szQRCode As String, ByVal szPhoneNum As String, ByVal szType As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMScanQRCode_1OperationCompleted Is Nothing) Then
                Me.MMScanQRCode_1OperationCompleted = AddressOf Me.OnMMScanQRCode_1OperationCompleted
            End If
            ' szType stays in position 4 (zero-based) here as well, matching the blocking call.
            Me.InvokeAsync("MMScanQRCode_1", New Object() {szVersion, szDevName, szQRCode, szPhoneNum, szType, szlocationx, szlocationy, szlocationAccuracy}, Me.MMScanQRCode_1OperationCompleted, userState)
        End Sub
        
        Private Sub OnMMScanQRCode_1OperationCompleted(ByVal arg As Object)
            If (Not (Me.MMScanQRCode_1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the _1 event, not the MMScanQRCode one; subscribers of one do not see
                ' completions of the other.
                RaiseEvent MMScanQRCode_1Completed(Me, New MMScanQRCode_1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMchtList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMchtList(ByVal szVersion As String, ByVal szPhoneNum As String) As String
            ' Two strings only: version and phone number.
            Dim results() As Object = Me.Invoke("MMGetMchtList", New Object() {szVersion, szPhoneNum})
            ' The list comes back as one string, not as a DataSet, unlike the MMMchtGet…
            ' operations further down.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtListAsync(ByVal szVersion As String, ByVal szPhoneNum As String)
            ' Three-parameter overload target, with Nothing as state.
            Me.MMGetMchtListAsync(szVersion, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtListAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMGetMchtListOperationCompleted Is Nothing) Then
                Me.MMGetMchtListOperationCompleted = AddressOf Me.OnMMGetMchtListOperationCompleted
            End If
            ' Two-element array, same order as the blocking call.
            Me.InvokeAsync("MMGetMchtList", New Object() {szVersion, szPhoneNum}, Me.MMGetMchtListOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMchtListOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMchtListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw completion values to MMGetMchtListCompletedEventArgs.
                RaiseEvent MMGetMchtListCompleted(Me, New MMGetMchtListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMchtMbPtRdmPsv", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMchtMbPtRdmPsv(ByVal szVersion As String, ByVal szMchtID As String, ByVal szPhoneNum As String) As String
            ' Three strings, in the order version, merchant ID, phone number.
            Dim results() As Object = Me.Invoke("MMGetMchtMbPtRdmPsv", New Object() {szVersion, szMchtID, szPhoneNum})
            ' String reply; an absent element becomes Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtMbPtRdmPsvAsync(ByVal szVersion As String, ByVal szMchtID As String, ByVal szPhoneNum As String)
            Me.MMGetMchtMbPtRdmPsvAsync(szVersion, szMchtID, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtMbPtRdmPsvAsync(ByVal szVersion As String, ByVal szMchtID As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMGetMchtMbPtRdmPsvOperationCompleted Is Nothing) Then
                Me.MMGetMchtMbPtRdmPsvOperationCompleted = AddressOf Me.OnMMGetMchtMbPtRdmPsvOperationCompleted
            End If
            ' Same three values, same order.
            Me.InvokeAsync("MMGetMchtMbPtRdmPsv", New Object() {szVersion, szMchtID, szPhoneNum}, Me.MMGetMchtMbPtRdmPsvOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMchtMbPtRdmPsvOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMchtMbPtRdmPsvCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Event args receive Results, Error, Cancelled and UserState exactly as the base
                ' class reported them.
                RaiseEvent MMGetMchtMbPtRdmPsvCompleted(Me, New MMGetMchtMbPtRdmPsvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMchtRedimList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMchtRedimList(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMchtID As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Six strings; the phone number comes before the merchant ID here, the reverse of
            ' MMGetMchtMbPtRdmPsv, so the two calls are not interchangeable by position.
            Dim results() As Object = Me.Invoke("MMGetMchtRedimList", New Object() {szVersion, szPhoneNum, szMchtID, szlocationx, szlocationy, szlocationAccuracy})
            ' Returns the list as a single string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtRedimListAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMchtID As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            Me.MMGetMchtRedimListAsync(szVersion, szPhoneNum, szMchtID, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtRedimListAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMchtID As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMGetMchtRedimListOperationCompleted Is Nothing) Then
                Me.MMGetMchtRedimListOperationCompleted = AddressOf Me.OnMMGetMchtRedimListOperationCompleted
            End If
            ' Keeps the phone-before-merchant order of the blocking call.
            Me.InvokeAsync("MMGetMchtRedimList", New Object() {szVersion, szPhoneNum, szMchtID, szlocationx, szlocationy, szlocationAccuracy}, Me.MMGetMchtRedimListOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMchtRedimListOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMchtRedimListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No subscriber means no event args are built and the list is discarded.
                RaiseEvent MMGetMchtRedimListCompleted(Me, New MMGetMchtRedimListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMemberInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMemberInfo(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Five strings: version, phone number and the three location values.
            Dim results() As Object = Me.Invoke("MMGetMemberInfo", New Object() {szVersion, szPhoneNum, szlocationx, szlocationy, szlocationAccuracy})
            ' Member information arrives as one string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMemberInfoAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            Me.MMGetMemberInfoAsync(szVersion, szPhoneNum, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMemberInfoAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMGetMemberInfoOperationCompleted Is Nothing) Then
                Me.MMGetMemberInfoOperationCompleted = AddressOf Me.OnMMGetMemberInfoOperationCompleted
            End If
            ' Array matches the blocking call's five elements.
            Me.InvokeAsync("MMGetMemberInfo", New Object() {szVersion, szPhoneNum, szlocationx, szlocationy, szlocationAccuracy}, Me.MMGetMemberInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMemberInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMemberInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handler gets the untyped result plus any error from the background call.
                RaiseEvent MMGetMemberInfoCompleted(Me, New MMGetMemberInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMchtInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMchtInfo(ByVal szVersion As String, ByVal szMchtID As String, ByVal szPhoneNum As String) As String
            ' Three strings, version, merchant ID and phone number, in the same order as
            ' MMGetMchtMbPtRdmPsv.
            Dim results() As Object = Me.Invoke("MMGetMchtInfo", New Object() {szVersion, szMchtID, szPhoneNum})
            ' Returns the reply string unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtInfoAsync(ByVal szVersion As String, ByVal szMchtID As String, ByVal szPhoneNum As String)
            Me.MMGetMchtInfoAsync(szVersion, szMchtID, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtInfoAsync(ByVal szVersion As String, ByVal szMchtID As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMGetMchtInfoOperationCompleted Is Nothing) Then
                Me.MMGetMchtInfoOperationCompleted = AddressOf Me.OnMMGetMchtInfoOperationCompleted
            End If
            ' Same three values in the same order.
            Me.InvokeAsync("MMGetMchtInfo", New Object() {szVersion, szMchtID, szPhoneNum}, Me.MMGetMchtInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMchtInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMchtInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises MMGetMchtInfoCompleted with the four standard completion values.
                RaiseEvent MMGetMchtInfoCompleted(Me, New MMGetMchtInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtRdmInfoSetPicture", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtRdmInfoSetPicture(ByVal szVersion As String, ByVal szMchtrdminfid As String, ByVal szImgStr As String, ByVal szPhoneNum As String) As String
            ' szImgStr goes into the SOAP body as a string element, so any image data must already
            ' be text when passed in; this method does no encoding.
            Dim results() As Object = Me.Invoke("MMMchtRdmInfoSetPicture", New Object() {szVersion, szMchtrdminfid, szImgStr, szPhoneNum})
            ' The reply string is returned as is.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtRdmInfoSetPictureAsync(ByVal szVersion As String, ByVal szMchtrdminfid As String, ByVal szImgStr As String, ByVal szPhoneNum As String)
            Me.MMMchtRdmInfoSetPictureAsync(szVersion, szMchtrdminfid, szImgStr, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtRdmInfoSetPictureAsync(ByVal szVersion As String, ByVal szMchtrdminfid As String, ByVal szImgStr As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMMchtRdmInfoSetPictureOperationCompleted Is Nothing) Then
                Me.MMMchtRdmInfoSetPictureOperationCompleted = AddressOf Me.OnMMMchtRdmInfoSetPictureOperationCompleted
            End If
            ' Same four-element order: version, id, image string, phone number.
            Me.InvokeAsync("MMMchtRdmInfoSetPicture", New Object() {szVersion, szMchtrdminfid, szImgStr, szPhoneNum}, Me.MMMchtRdmInfoSetPictureOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtRdmInfoSetPictureOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtRdmInfoSetPictureCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Large image strings make this one of the heavier requests; the completion still
                ' comes back through the same posted callback.
                RaiseEvent MMMchtRdmInfoSetPictureCompleted(Me, New MMMchtRdmInfoSetPictureCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMApplyMbPtPsv", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMApplyMbPtPsv(ByVal szVersion As String, ByVal szDevName As String, ByVal szPhoneNum As String, ByVal szMchtrdminfid As String, ByVal szQty As String, ByVal szMsg As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Nine strings, the longest argument list here: version, device, phone, id, quantity,
            ' message, then the three location values. szQty is a String, so the caller decides
            ' its formatting.
            Dim results() As Object = Me.Invoke("MMApplyMbPtPsv", New Object() {szVersion, szDevName, szPhoneNum, szMchtrdminfid, szQty, szMsg, szlocationx, szlocationy, szlocationAccuracy})
            ' Reply string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMApplyMbPtPsvAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szPhoneNum As String, ByVal szMchtrdminfid As String, ByVal szQty As String, ByVal szMsg As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            ' Forwards all nine values plus Nothing to the ten-parameter overload.
            Me.MMApplyMbPtPsvAsync(szVersion, szDevName, szPhoneNum, szMchtrdminfid, szQty, szMsg, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMApplyMbPtPsvAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szPhoneNum As String, ByVal szMchtrdminfid As String, ByVal szQty As String, ByVal szMsg As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMApplyMbPtPsvOperationCompleted Is Nothing) Then
                Me.MMApplyMbPtPsvOperationCompleted = AddressOf Me.OnMMApplyMbPtPsvOperationCompleted
            End If
            ' Nine-element array in the blocking call's exact order; a shifted position would send
            ' the quantity as another field without any local error.
            Me.InvokeAsync("MMApplyMbPtPsv", New Object() {szVersion, szDevName, szPhoneNum, szMchtrdminfid, szQty, szMsg, szlocationx, szlocationy, szlocationAccuracy}, Me.MMApplyMbPtPsvOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMApplyMbPtPsvOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMApplyMbPtPsvCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' MMApplyMbPtPsvCompletedEventArgs receives the raw results.
                RaiseEvent MMApplyMbPtPsvCompleted(Me, New MMApplyMbPtPsvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRegisterForgetPassword", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRegisterForgetPassword(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String) As String
            ' Six strings: version, phone number, device name and the three location values.
            Dim results() As Object = Me.Invoke("MMRegisterForgetPassword", New Object() {szVersion, szPhoneNum, szDevName, szlocationx, szlocationy, szlocationAccuracy})
            ' Returns the service's reply to the password request.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRegisterForgetPasswordAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String)
            Me.MMRegisterForgetPasswordAsync(szVersion, szPhoneNum, szDevName, szlocationx, szlocationy, szlocationAccuracy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRegisterForgetPasswordAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal szlocationAccuracy As String, ByVal userState As Object)
            If (Me.MMRegisterForgetPasswordOperationCompleted Is Nothing) Then
                Me.MMRegisterForgetPasswordOperationCompleted = AddressOf Me.OnMMRegisterForgetPasswordOperationCompleted
            End If
            ' Same six values, same order.
            Me.InvokeAsync("MMRegisterForgetPassword", New Object() {szVersion, szPhoneNum, szDevName, szlocationx, szlocationy, szlocationAccuracy}, Me.MMRegisterForgetPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRegisterForgetPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMRegisterForgetPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only if MMRegisterForgetPasswordCompleted has a subscriber.
                RaiseEvent MMRegisterForgetPasswordCompleted(Me, New MMRegisterForgetPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRegPushID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRegPushID(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szID As String) As String
            ' Three strings: version, phone number and the push ID.
            Dim results() As Object = Me.Invoke("MMRegPushID", New Object() {szVersion, szPhoneNum, szID})
            ' Reply string; Nothing if the element is absent.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRegPushIDAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szID As String)
            Me.MMRegPushIDAsync(szVersion, szPhoneNum, szID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRegPushIDAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szID As String, ByVal userState As Object)
            If (Me.MMRegPushIDOperationCompleted Is Nothing) Then
                Me.MMRegPushIDOperationCompleted = AddressOf Me.OnMMRegPushIDOperationCompleted
            End If
            ' Same three-element array as the blocking call.
            Me.InvokeAsync("MMRegPushID", New Object() {szVersion, szPhoneNum, szID}, Me.MMRegPushIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRegPushIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMRegPushIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion values unchanged.
                RaiseEvent MMRegPushIDCompleted(Me, New MMRegPushIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtSendPushMsg", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtSendPushMsg(ByVal szVersion As String, ByVal szMultiplePhoneNum As String, ByVal szMultipleMbid As String, ByVal szMchtCode As String, ByVal szMsg As String) As String
            ' szMultiplePhoneNum and szMultipleMbid are each a single string; however several
            ' values are combined inside them is up to the caller and the service, not this class.
            Dim results() As Object = Me.Invoke("MMMchtSendPushMsg", New Object() {szVersion, szMultiplePhoneNum, szMultipleMbid, szMchtCode, szMsg})
            ' One reply string comes back for the whole send, not one per recipient.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtSendPushMsgAsync(ByVal szVersion As String, ByVal szMultiplePhoneNum As String, ByVal szMultipleMbid As String, ByVal szMchtCode As String, ByVal szMsg As String)
            Me.MMMchtSendPushMsgAsync(szVersion, szMultiplePhoneNum, szMultipleMbid, szMchtCode, szMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtSendPushMsgAsync(ByVal szVersion As String, ByVal szMultiplePhoneNum As String, ByVal szMultipleMbid As String, ByVal szMchtCode As String, ByVal szMsg As String, ByVal userState As Object)
            If (Me.MMMchtSendPushMsgOperationCompleted Is Nothing) Then
                Me.MMMchtSendPushMsgOperationCompleted = AddressOf Me.OnMMMchtSendPushMsgOperationCompleted
            End If
            ' Five values in the same order as the blocking call.
            Me.InvokeAsync("MMMchtSendPushMsg", New Object() {szVersion, szMultiplePhoneNum, szMultipleMbid, szMchtCode, szMsg}, Me.MMMchtSendPushMsgOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtSendPushMsgOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtSendPushMsgCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handler receives one result for the entire batch.
                RaiseEvent MMMchtSendPushMsgCompleted(Me, New MMMchtSendPushMsgCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMchtPushMsg", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMchtPushMsg(ByVal szVersion As String, ByVal szPhoneNum As String) As String
            ' Two strings: version and phone number.
            Dim results() As Object = Me.Invoke("MMGetMchtPushMsg", New Object() {szVersion, szPhoneNum})
            ' Messages come back packed in one string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtPushMsgAsync(ByVal szVersion As String, ByVal szPhoneNum As String)
            Me.MMGetMchtPushMsgAsync(szVersion, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtPushMsgAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMGetMchtPushMsgOperationCompleted Is Nothing) Then
                Me.MMGetMchtPushMsgOperationCompleted = AddressOf Me.OnMMGetMchtPushMsgOperationCompleted
            End If
            ' Two-element array identical to the blocking call's.
            Me.InvokeAsync("MMGetMchtPushMsg", New Object() {szVersion, szPhoneNum}, Me.MMGetMchtPushMsgOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMchtPushMsgOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMchtPushMsgCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises MMGetMchtPushMsgCompleted with the raw completion values.
                RaiseEvent MMGetMchtPushMsgCompleted(Me, New MMGetMchtPushMsgCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMDeleteMbPtPsv", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMDeleteMbPtPsv(ByVal szVersion As String, ByVal szDevName As String, ByVal szPhoneNum As String, ByVal szMchtrdmpsvid As String) As String
            ' Four strings: version, device name, phone number and the record id last.
            Dim results() As Object = Me.Invoke("MMDeleteMbPtPsv", New Object() {szVersion, szDevName, szPhoneNum, szMchtrdmpsvid})
            ' Reply string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMDeleteMbPtPsvAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szPhoneNum As String, ByVal szMchtrdmpsvid As String)
            Me.MMDeleteMbPtPsvAsync(szVersion, szDevName, szPhoneNum, szMchtrdmpsvid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMDeleteMbPtPsvAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szPhoneNum As String, ByVal szMchtrdmpsvid As String, ByVal userState As Object)
            If (Me.MMDeleteMbPtPsvOperationCompleted Is Nothing) Then
                Me.MMDeleteMbPtPsvOperationCompleted = AddressOf Me.OnMMDeleteMbPtPsvOperationCompleted
            End If
            ' Same four values in the same order.
            Me.InvokeAsync("MMDeleteMbPtPsv", New Object() {szVersion, szDevName, szPhoneNum, szMchtrdmpsvid}, Me.MMDeleteMbPtPsvOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMDeleteMbPtPsvOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMDeleteMbPtPsvCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No subscriber, no event args.
                RaiseEvent MMDeleteMbPtPsvCompleted(Me, New MMDeleteMbPtPsvCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtGetMbPtTrnList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtGetMbPtTrnList(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal refDateFrom As String, ByVal refDateTo As String) As System.Data.DataSet
            ' Five strings; the two dates are passed as text, so their format must be one the
            ' service accepts, since nothing here parses or validates them.
            Dim results() As Object = Me.Invoke("MMMchtGetMbPtTrnList", New Object() {szVersion, szMchtCode, szPhoneNumber, refDateFrom, refDateTo})
            ' The reply is deserialized into a DataSet with schema and rows. CType of Nothing
            ' gives Nothing, so an absent result returns Nothing rather than an empty DataSet;
            ' check before reading Tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetMbPtTrnListAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal refDateFrom As String, ByVal refDateTo As String)
            ' Forwards the five values plus Nothing as state.
            Me.MMMchtGetMbPtTrnListAsync(szVersion, szMchtCode, szPhoneNumber, refDateFrom, refDateTo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetMbPtTrnListAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNumber As String, ByVal refDateFrom As String, ByVal refDateTo As String, ByVal userState As Object)
            If (Me.MMMchtGetMbPtTrnListOperationCompleted Is Nothing) Then
                Me.MMMchtGetMbPtTrnListOperationCompleted = AddressOf Me.OnMMMchtGetMbPtTrnListOperationCompleted
            End If
            ' Same five values, dates in the same from-then-to order.
            Me.InvokeAsync("MMMchtGetMbPtTrnList", New Object() {szVersion, szMchtCode, szPhoneNumber, refDateFrom, refDateTo}, Me.MMMchtGetMbPtTrnListOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtGetMbPtTrnListOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtGetMbPtTrnListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The DataSet travels inside Results as an Object;
                ' MMMchtGetMbPtTrnListCompletedEventArgs is where it gets typed.
                RaiseEvent MMMchtGetMbPtTrnListCompleted(Me, New MMMchtGetMbPtTrnListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtGetRdmPsvList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtGetRdmPsvList(ByVal szVersion As String, ByVal szMchtCode As String) As System.Data.DataSet
            ' Two strings: version and merchant code.
            Dim results() As Object = Me.Invoke("MMMchtGetRdmPsvList", New Object() {szVersion, szMchtCode})
            ' DataSet result; may be Nothing if the service returns no element.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetRdmPsvListAsync(ByVal szVersion As String, ByVal szMchtCode As String)
            Me.MMMchtGetRdmPsvListAsync(szVersion, szMchtCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetRdmPsvListAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal userState As Object)
            If (Me.MMMchtGetRdmPsvListOperationCompleted Is Nothing) Then
                Me.MMMchtGetRdmPsvListOperationCompleted = AddressOf Me.OnMMMchtGetRdmPsvListOperationCompleted
            End If
            ' Two-element array, same order.
            Me.InvokeAsync("MMMchtGetRdmPsvList", New Object() {szVersion, szMchtCode}, Me.MMMchtGetRdmPsvListOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtGetRdmPsvListOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtGetRdmPsvListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion values; the DataSet stays untyped until the event args
                ' read it.
                RaiseEvent MMMchtGetRdmPsvListCompleted(Me, New MMMchtGetRdmPsvListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtGetMbList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtGetMbList(ByVal szVersion As String, ByVal szMchtCode As String) As System.Data.DataSet
            ' Same two-argument shape as MMMchtGetRdmPsvList but a different operation, so the two
            ' must not be swapped by name.
            Dim results() As Object = Me.Invoke("MMMchtGetMbList", New Object() {szVersion, szMchtCode})
            ' Returns a DataSet or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetMbListAsync(ByVal szVersion As String, ByVal szMchtCode As String)
            Me.MMMchtGetMbListAsync(szVersion, szMchtCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetMbListAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal userState As Object)
            If (Me.MMMchtGetMbListOperationCompleted Is Nothing) Then
                Me.MMMchtGetMbListOperationCompleted = AddressOf Me.OnMMMchtGetMbListOperationCompleted
            End If
            ' Matches the blocking call's two values.
            Me.InvokeAsync("MMMchtGetMbList", New Object() {szVersion, szMchtCode}, Me.MMMchtGetMbListOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtGetMbListOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtGetMbListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only with a subscriber to MMMchtGetMbListCompleted.
                RaiseEvent MMMchtGetMbListCompleted(Me, New MMMchtGetMbListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtGetRdmPsvListByCode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtGetRdmPsvListByCode(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPsvCode As String) As System.Data.DataSet
            ' Three strings: version, merchant code, then the code to filter by.
            Dim results() As Object = Me.Invoke("MMMchtGetRdmPsvListByCode", New Object() {szVersion, szMchtCode, szPsvCode})
            ' The filtered list comes back as a DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetRdmPsvListByCodeAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPsvCode As String)
            Me.MMMchtGetRdmPsvListByCodeAsync(szVersion, szMchtCode, szPsvCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtGetRdmPsvListByCodeAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPsvCode As String, ByVal userState As Object)
            If (Me.MMMchtGetRdmPsvListByCodeOperationCompleted Is Nothing) Then
                Me.MMMchtGetRdmPsvListByCodeOperationCompleted = AddressOf Me.OnMMMchtGetRdmPsvListByCodeOperationCompleted
            End If
            ' Same three values, same order.
            Me.InvokeAsync("MMMchtGetRdmPsvListByCode", New Object() {szVersion, szMchtCode, szPsvCode}, Me.MMMchtGetRdmPsvListByCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtGetRdmPsvListByCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtGetRdmPsvListByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw results to the by-code event args.
                RaiseEvent MMMchtGetRdmPsvListByCodeCompleted(Me, New MMMchtGetRdmPsvListByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMbPtPsvLock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMbPtPsvLock(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szLock As String) As String
            ' Four strings; szLock is text, so whatever value means locked or unlocked is agreed
            ' with the service, not checked here.
            Dim results() As Object = Me.Invoke("MMMbPtPsvLock", New Object() {szVersion, szMchtCode, szMchtrdmpsvid, szLock})
            ' Reply string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMbPtPsvLockAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szLock As String)
            Me.MMMbPtPsvLockAsync(szVersion, szMchtCode, szMchtrdmpsvid, szLock, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMbPtPsvLockAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szLock As String, ByVal userState As Object)
            If (Me.MMMbPtPsvLockOperationCompleted Is Nothing) Then
                Me.MMMbPtPsvLockOperationCompleted = AddressOf Me.OnMMMbPtPsvLockOperationCompleted
            End If
            ' Same four-element order as the blocking call.
            Me.InvokeAsync("MMMbPtPsvLock", New Object() {szVersion, szMchtCode, szMchtrdmpsvid, szLock}, Me.MMMbPtPsvLockOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMbPtPsvLockOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMbPtPsvLockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handler gets the result together with the caller's user state.
                RaiseEvent MMMbPtPsvLockCompleted(Me, New MMMbPtPsvLockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMbPtPsvSetTrn", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMbPtPsvSetTrn(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szUser As String) As String
            ' Four strings: version, merchant code, record id and user.
            Dim results() As Object = Me.Invoke("MMMbPtPsvSetTrn", New Object() {szVersion, szMchtCode, szMchtrdmpsvid, szUser})
            ' Returns the reply string unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMbPtPsvSetTrnAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szUser As String)
            Me.MMMbPtPsvSetTrnAsync(szVersion, szMchtCode, szMchtrdmpsvid, szUser, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMbPtPsvSetTrnAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal szUser As String, ByVal userState As Object)
            If (Me.MMMbPtPsvSetTrnOperationCompleted Is Nothing) Then
                Me.MMMbPtPsvSetTrnOperationCompleted = AddressOf Me.OnMMMbPtPsvSetTrnOperationCompleted
            End If
            ' Same four values, same order.
            Me.InvokeAsync("MMMbPtPsvSetTrn", New Object() {szVersion, szMchtCode, szMchtrdmpsvid, szUser}, Me.MMMbPtPsvSetTrnOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMbPtPsvSetTrnOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMbPtPsvSetTrnCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises MMMbPtPsvSetTrnCompleted with the four completion values.
                RaiseEvent MMMbPtPsvSetTrnCompleted(Me, New MMMbPtPsvSetTrnCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMbPtPsvResetTrn", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMbPtPsvResetTrn(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String) As String
            ' Three strings; it takes the same first three arguments as MMMbPtPsvSetTrn, minus
            ' szUser.
            Dim results() As Object = Me.Invoke("MMMbPtPsvResetTrn", New Object() {szVersion, szMchtCode, szMchtrdmpsvid})
            ' Reply string; Nothing if absent.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMbPtPsvResetTrnAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String)
            Me.MMMbPtPsvResetTrnAsync(szVersion, szMchtCode, szMchtrdmpsvid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMbPtPsvResetTrnAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdmpsvid As String, ByVal userState As Object)
            If (Me.MMMbPtPsvResetTrnOperationCompleted Is Nothing) Then
                Me.MMMbPtPsvResetTrnOperationCompleted = AddressOf Me.OnMMMbPtPsvResetTrnOperationCompleted
            End If
            ' Three-element array matching the blocking call.
            Me.InvokeAsync("MMMbPtPsvResetTrn", New Object() {szVersion, szMchtCode, szMchtrdmpsvid}, Me.MMMbPtPsvResetTrnOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMbPtPsvResetTrnOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMbPtPsvResetTrnCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No subscriber means the reset result is not reported.
                RaiseEvent MMMbPtPsvResetTrnCompleted(Me, New MMMbPtPsvResetTrnCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetMchtMbPtRdmPsvLastTns", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetMchtMbPtRdmPsvLastTns(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String) As System.Data.DataSet
            ' Three strings: version, merchant code, phone number.
            Dim results() As Object = Me.Invoke("MMGetMchtMbPtRdmPsvLastTns", New Object() {szVersion, szMchtCode, szPhoneNum})
            ' Returns a DataSet, or Nothing when the result element is absent.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtMbPtRdmPsvLastTnsAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String)
            Me.MMGetMchtMbPtRdmPsvLastTnsAsync(szVersion, szMchtCode, szPhoneNum, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetMchtMbPtRdmPsvLastTnsAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String, ByVal userState As Object)
            If (Me.MMGetMchtMbPtRdmPsvLastTnsOperationCompleted Is Nothing) Then
                Me.MMGetMchtMbPtRdmPsvLastTnsOperationCompleted = AddressOf Me.OnMMGetMchtMbPtRdmPsvLastTnsOperationCompleted
            End If
            ' Same three values in the same order.
            Me.InvokeAsync("MMGetMchtMbPtRdmPsvLastTns", New Object() {szVersion, szMchtCode, szPhoneNum}, Me.MMGetMchtMbPtRdmPsvLastTnsOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetMchtMbPtRdmPsvLastTnsOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetMchtMbPtRdmPsvLastTnsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' DataSet passed on untyped inside Results.
                RaiseEvent MMGetMchtMbPtRdmPsvLastTnsCompleted(Me, New MMGetMchtMbPtRdmPsvLastTnsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRdmInfoGetList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRdmInfoGetList(ByVal szVersion As String, ByVal szMchtCode As String) As System.Data.DataSet
            ' Two strings: version and merchant code.
            Dim results() As Object = Me.Invoke("MMRdmInfoGetList", New Object() {szVersion, szMchtCode})
            ' DataSet result, possibly Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRdmInfoGetListAsync(ByVal szVersion As String, ByVal szMchtCode As String)
            Me.MMRdmInfoGetListAsync(szVersion, szMchtCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRdmInfoGetListAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal userState As Object)
            If (Me.MMRdmInfoGetListOperationCompleted Is Nothing) Then
                Me.MMRdmInfoGetListOperationCompleted = AddressOf Me.OnMMRdmInfoGetListOperationCompleted
            End If
            ' Same two-element array.
            Me.InvokeAsync("MMRdmInfoGetList", New Object() {szVersion, szMchtCode}, Me.MMRdmInfoGetListOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRdmInfoGetListOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMRdmInfoGetListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards completion values to MMRdmInfoGetListCompletedEventArgs.
                RaiseEvent MMRdmInfoGetListCompleted(Me, New MMRdmInfoGetListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtRdmInfoSet", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtRdmInfoSet(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szDataset As String) As String
            ' szDataset is sent as a string, so a DataSet the caller wants to send must be turned
            ' into text first; this method sends the text as given.
            Dim results() As Object = Me.Invoke("MMMchtRdmInfoSet", New Object() {szVersion, szMchtCode, szDataset})
            ' Reply string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtRdmInfoSetAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szDataset As String)
            Me.MMMchtRdmInfoSetAsync(szVersion, szMchtCode, szDataset, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtRdmInfoSetAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szDataset As String, ByVal userState As Object)
            If (Me.MMMchtRdmInfoSetOperationCompleted Is Nothing) Then
                Me.MMMchtRdmInfoSetOperationCompleted = AddressOf Me.OnMMMchtRdmInfoSetOperationCompleted
            End If
            ' Same three values, same order.
            Me.InvokeAsync("MMMchtRdmInfoSet", New Object() {szVersion, szMchtCode, szDataset}, Me.MMMchtRdmInfoSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtRdmInfoSetOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtRdmInfoSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises MMMchtRdmInfoSetCompleted only when subscribed.
                RaiseEvent MMMchtRdmInfoSetCompleted(Me, New MMMchtRdmInfoSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMRdmInfoDelete", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMRdmInfoDelete(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdminfid As String) As String
            ' Three strings: version, merchant code and the record id.
            Dim results() As Object = Me.Invoke("MMRdmInfoDelete", New Object() {szVersion, szMchtCode, szMchtrdminfid})
            ' Returns the service's reply to the delete.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMRdmInfoDeleteAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdminfid As String)
            Me.MMRdmInfoDeleteAsync(szVersion, szMchtCode, szMchtrdminfid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMRdmInfoDeleteAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szMchtrdminfid As String, ByVal userState As Object)
            If (Me.MMRdmInfoDeleteOperationCompleted Is Nothing) Then
                Me.MMRdmInfoDeleteOperationCompleted = AddressOf Me.OnMMRdmInfoDeleteOperationCompleted
            End If
            ' Same three-element order as the blocking call.
            Me.InvokeAsync("MMRdmInfoDelete", New Object() {szVersion, szMchtCode, szMchtrdminfid}, Me.MMRdmInfoDeleteOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMRdmInfoDeleteOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMRdmInfoDeleteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Event args receive the raw results and the user state.
                RaiseEvent MMRdmInfoDeleteCompleted(Me, New MMRdmInfoDeleteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMUpdateProfile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMUpdateProfile(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szNickName As String) As String
            ' Three strings: version, phone number and nickname.
            Dim results() As Object = Me.Invoke("MMUpdateProfile", New Object() {szVersion, szPhoneNumber, szNickName})
            ' Reply string; Nothing if absent.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMUpdateProfileAsync(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szNickName As String)
            Me.MMUpdateProfileAsync(szVersion, szPhoneNumber, szNickName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMUpdateProfileAsync(ByVal szVersion As String, ByVal szPhoneNumber As String, ByVal szNickName As String, ByVal userState As Object)
            If (Me.MMUpdateProfileOperationCompleted Is Nothing) Then
                Me.MMUpdateProfileOperationCompleted = AddressOf Me.OnMMUpdateProfileOperationCompleted
            End If
            ' Same three values, same order.
            Me.InvokeAsync("MMUpdateProfile", New Object() {szVersion, szPhoneNumber, szNickName}, Me.MMUpdateProfileOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMUpdateProfileOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMUpdateProfileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the four completion values.
                RaiseEvent MMUpdateProfileCompleted(Me, New MMUpdateProfileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtMbBlock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtMbBlock(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String, ByVal szBlock As String) As String
            ' Four strings; szBlock is text and is sent as given, like szLock in MMMbPtPsvLock.
            Dim results() As Object = Me.Invoke("MMMchtMbBlock", New Object() {szVersion, szMchtCode, szPhoneNum, szBlock})
            ' Returns the reply string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtMbBlockAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String, ByVal szBlock As String)
            Me.MMMchtMbBlockAsync(szVersion, szMchtCode, szPhoneNum, szBlock, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtMbBlockAsync(ByVal szVersion As String, ByVal szMchtCode As String, ByVal szPhoneNum As String, ByVal szBlock As String, ByVal userState As Object)
            If (Me.MMMchtMbBlockOperationCompleted Is Nothing) Then
                Me.MMMchtMbBlockOperationCompleted = AddressOf Me.OnMMMchtMbBlockOperationCompleted
            End If
            ' Four-element array matching the blocking call.
            Me.InvokeAsync("MMMchtMbBlock", New Object() {szVersion, szMchtCode, szPhoneNum, szBlock}, Me.MMMchtMbBlockOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtMbBlockOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtMbBlockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No subscriber, no event.
                RaiseEvent MMMchtMbBlockCompleted(Me, New MMMchtMbBlockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMMchtMbBlockByID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMMchtMbBlockByID(ByVal szVersion As String, ByVal szMbptrecid As String, ByVal szBlock As String) As String
            ' Three strings: version, record id and block value. It identifies the record by id
            ' instead of merchant code plus phone number, unlike MMMchtMbBlock.
            Dim results() As Object = Me.Invoke("MMMchtMbBlockByID", New Object() {szVersion, szMbptrecid, szBlock})
            ' Reply string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMMchtMbBlockByIDAsync(ByVal szVersion As String, ByVal szMbptrecid As String, ByVal szBlock As String)
            Me.MMMchtMbBlockByIDAsync(szVersion, szMbptrecid, szBlock, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMMchtMbBlockByIDAsync(ByVal szVersion As String, ByVal szMbptrecid As String, ByVal szBlock As String, ByVal userState As Object)
            If (Me.MMMchtMbBlockByIDOperationCompleted Is Nothing) Then
                Me.MMMchtMbBlockByIDOperationCompleted = AddressOf Me.OnMMMchtMbBlockByIDOperationCompleted
            End If
            ' Same three values, same order.
            Me.InvokeAsync("MMMchtMbBlockByID", New Object() {szVersion, szMbptrecid, szBlock}, Me.MMMchtMbBlockByIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMMchtMbBlockByIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMMchtMbBlockByIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises MMMchtMbBlockByIDCompleted with the raw results.
                RaiseEvent MMMchtMbBlockByIDCompleted(Me, New MMMchtMbBlockByIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMActivation", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMActivation(ByVal szVersion As String, ByVal szCompanyName As String, ByVal szMchtCode As String, ByVal szHWKey As String, ByVal szSavedHWKey As String, ByVal nHWValue As Integer, ByVal szSavedRegKey As String) As String
            ' Seven arguments. Slot 5 (zero-based) holds the Integer nHWValue and the other six
            ' are strings; the Integer is serialized as a number, not as text.
            Dim results() As Object = Me.Invoke("MMActivation", New Object() {szVersion, szCompanyName, szMchtCode, szHWKey, szSavedHWKey, nHWValue, szSavedRegKey})
            ' Activation reply string; Nothing if absent.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMActivationAsync(ByVal szVersion As String, ByVal szCompanyName As String, ByVal szMchtCode As String, ByVal szHWKey As String, ByVal szSavedHWKey As String, ByVal nHWValue As Integer, ByVal szSavedRegKey As String)
            ' Forwards all seven values plus Nothing to the eight-parameter overload.
            Me.MMActivationAsync(szVersion, szCompanyName, szMchtCode, szHWKey, szSavedHWKey, nHWValue, szSavedRegKey, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMActivationAsync(ByVal szVersion As String, ByVal szCompanyName As String, ByVal szMchtCode As String, ByVal szHWKey As String, ByVal szSavedHWKey As String, ByVal nHWValue As Integer, ByVal szSavedRegKey As String, ByVal userState As Object)
            If (Me.MMActivationOperationCompleted Is Nothing) Then
                Me.MMActivationOperationCompleted = AddressOf Me.OnMMActivationOperationCompleted
            End If
            ' Keeps nHWValue in slot 5 as in the blocking call; boxing the Integer into the Object
            ' array does not change its type for serialization.
            Me.InvokeAsync("MMActivation", New Object() {szVersion, szCompanyName, szMchtCode, szHWKey, szSavedHWKey, nHWValue, szSavedRegKey}, Me.MMActivationOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMActivationOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMActivationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion values to MMActivationCompletedEventArgs.
                RaiseEvent MMActivationCompleted(Me, New MMActivationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSMSSendingList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSMSSendingList(ByVal szCode As String) As String
            ' A single string argument; unlike most operations here, no version string is sent.
            Dim results() As Object = Me.Invoke("GetSMSSendingList", New Object() {szCode})
            ' The list arrives as one string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSMSSendingListAsync(ByVal szCode As String)
            Me.GetSMSSendingListAsync(szCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSMSSendingListAsync(ByVal szCode As String, ByVal userState As Object)
            If (Me.GetSMSSendingListOperationCompleted Is Nothing) Then
                Me.GetSMSSendingListOperationCompleted = AddressOf Me.OnGetSMSSendingListOperationCompleted
            End If
            ' One-element array, same as the blocking call.
            Me.InvokeAsync("GetSMSSendingList", New Object() {szCode}, Me.GetSMSSendingListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSMSSendingListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSMSSendingListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised only when GetSMSSendingListCompleted has a subscriber.
                RaiseEvent GetSMSSendingListCompleted(Me, New GetSMSSendingListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetSMSSend", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetSMSSend(ByVal strID As String) As Object
            ' A single string argument.
            Dim results() As Object = Me.Invoke("SetSMSSend", New Object() {strID})
            ' Returns slot 0 with no cast, typed Object, so callers must convert it themselves; it
            ' is Nothing if the service returns no value.
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SetSMSSendAsync(ByVal strID As String)
            Me.SetSMSSendAsync(strID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSMSSendAsync(ByVal strID As String, ByVal userState As Object)
            If (Me.SetSMSSendOperationCompleted Is Nothing) Then
                Me.SetSMSSendOperationCompleted = AddressOf Me.OnSetSMSSendOperationCompleted
            End If
            ' One-element array matching the blocking call.
            Me.InvokeAsync("SetSMSSend", New Object() {strID}, Me.SetSMSSendOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSMSSendOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSMSSendCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' SetSMSSendCompletedEventArgs receives the untyped result as for every other
                ' operation.
                RaiseEvent SetSMSSendCompleted(Me, New SetSMSSendCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MMGetLocMb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MMGetLocMb(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMchtID As String) As String
            ' Three strings: version, phone number, then merchant ID, with phone before merchant
            ' as in MMGetMchtRedimList.
            Dim results() As Object = Me.Invoke("MMGetLocMb", New Object() {szVersion, szPhoneNum, szMchtID})
            ' Reply string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub MMGetLocMbAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMchtID As String)
            Me.MMGetLocMbAsync(szVersion, szPhoneNum, szMchtID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub MMGetLocMbAsync(ByVal szVersion As String, ByVal szPhoneNum As String, ByVal szMchtID As String, ByVal userState As Object)
            If (Me.MMGetLocMbOperationCompleted Is Nothing) Then
                Me.MMGetLocMbOperationCompleted = AddressOf Me.OnMMGetLocMbOperationCompleted
            End If
            ' Same three values in the same order.
            Me.InvokeAsync("MMGetLocMb", New Object() {szVersion, szPhoneNum, szMchtID}, Me.MMGetLocMbOperationCompleted, userState)
        End Sub
        
        Private Sub OnMMGetLocMbOperationCompleted(ByVal arg As Object)
            If (Not (Me.MMGetLocMbCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the four completion values.
                RaiseEvent MMGetLocMbCompleted(Me, New MMGetLocMbCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/QuarivelGetTabloidImgList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QuarivelGetTabloidImgList(ByVal szVersion As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String) As String
            ' Four strings: version, device name and two location values, without the accuracy
            ' value that other location-taking calls include.
            Dim results() As Object = Me.Invoke("QuarivelGetTabloidImgList", New Object() {szVersion, szDevName, szlocationx, szlocationy})
            ' The image list comes back as one string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QuarivelGetTabloidImgListAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String)
            Me.QuarivelGetTabloidImgListAsync(szVersion, szDevName, szlocationx, szlocationy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QuarivelGetTabloidImgListAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal userState As Object)
            If (Me.QuarivelGetTabloidImgListOperationCompleted Is Nothing) Then
                Me.QuarivelGetTabloidImgListOperationCompleted = AddressOf Me.OnQuarivelGetTabloidImgListOperationCompleted
            End If
            ' Same four-element array as the blocking call.
            Me.InvokeAsync("QuarivelGetTabloidImgList", New Object() {szVersion, szDevName, szlocationx, szlocationy}, Me.QuarivelGetTabloidImgListOperationCompleted, userState)
        End Sub
        
        Private Sub OnQuarivelGetTabloidImgListOperationCompleted(ByVal arg As Object)
            If (Not (Me.QuarivelGetTabloidImgListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the tabloid image list event only when subscribed.
                RaiseEvent QuarivelGetTabloidImgListCompleted(Me, New QuarivelGetTabloidImgListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/QuarivelDrabebexGetTabloidImgListXml", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QuarivelDrabebexGetTabloidImgListXml(ByVal szVersion As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String) As String
            ' Same arguments as QuarivelGetTabloidImgList, but a separate service operation.
            Dim results() As Object = Me.Invoke("QuarivelDrabebexGetTabloidImgListXml", New Object() {szVersion, szDevName, szlocationx, szlocationy})
            ' Returns the reply string; an absent element gives Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub QuarivelDrabebexGetTabloidImgListXmlAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String)
            ' Forwards the four values plus Nothing as state.
            Me.QuarivelDrabebexGetTabloidImgListXmlAsync(szVersion, szDevName, szlocationx, szlocationy, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub QuarivelDrabebexGetTabloidImgListXmlAsync(ByVal szVersion As String, ByVal szDevName As String, ByVal szlocationx As String, ByVal szlocationy As String, ByVal userState As Object)
            If (Me.QuarivelDrabebexGetTabloidImgListXmlOperationCompleted Is Nothing) Then
                Me.QuarivelDrabebexGetTabloidImgListXmlOperationCompleted = AddressOf Me.OnQuarivelDrabebexGetTabloidImgListXmlOperationCompleted
            End If
            ' Same four values; only the operation name separates this request from the non-Xml
            ' image list call.
            Me.InvokeAsync("QuarivelDrabebexGetTabloidImgListXml", New Object() {szVersion, szDevName, szlocationx, szlocationy}, Me.QuarivelDrabebexGetTabloidImgListXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnQuarivelDrabebexGetTabloidImgListXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.QuarivelDrabebexGetTabloidImgListXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises its own event, separate from QuarivelGetTabloidImgListCompleted.
                RaiseEvent QuarivelDrabebexGetTabloidImgListXmlCompleted(Me, New QuarivelDrabebexGetTabloidImgListXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AxisGetExecVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AxisGetExecVersion() As String
            ' Takes no arguments, so a zero-length array is sent, as for HelloWorld.
            Dim results() As Object = Me.Invoke("AxisGetExecVersion", New Object(-1) {})
            ' Returns the version string from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AxisGetExecVersionAsync()
            Me.AxisGetExecVersionAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AxisGetExecVersionAsync(ByVal userState As Object)
            If (Me.AxisGetExecVersionOperationCompleted Is Nothing) Then
                Me.AxisGetExecVersionOperationCompleted = AddressOf Me.OnAxisGetExecVersionOperationCompleted
            End If
            ' Zero-length argument array, matching the blocking call.
            Me.InvokeAsync("AxisGetExecVersion", New Object(-1) {}, Me.AxisGetExecVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnAxisGetExecVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.AxisGetExecVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion values to AxisGetExecVersionCompletedEventArgs.
                RaiseEvent AxisGetExecVersionCompleted(Me, New AxisGetExecVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LogString", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogString(ByVal szCode As String, ByVal szMsg As String) As String
            ' Two strings: code, then message. Like GetSMSSendingList, it sends no version string.
            Dim results() As Object = Me.Invoke("LogString", New Object() {szCode, szMsg})
            ' Returns the reply string unchanged.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LogStringAsync(ByVal szCode As String, ByVal szMsg As String)
            Me.LogStringAsync(szCode, szMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogStringAsync(ByVal szCode As String, ByVal szMsg As String, ByVal userState As Object)
            If (Me.LogStringOperationCompleted Is Nothing) Then
                Me.LogStringOperationCompleted = AddressOf Me.OnLogStringOperationCompleted
            End If
            ' Same two-element order.
            Me.InvokeAsync("LogString", New Object() {szCode, szMsg}, Me.LogStringOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogStringOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No subscriber means the logging reply is discarded; the request itself is still
                ' sent.
                RaiseEvent LogStringCompleted(Me, New LogStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Testing", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Testing(ByVal szMsg As String) As String
            ' A single message string.
            Dim results() As Object = Me.Invoke("Testing", New Object() {szMsg})
            ' Returns whatever string the service echoes back or produces.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TestingAsync(ByVal szMsg As String)
            Me.TestingAsync(szMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TestingAsync(ByVal szMsg As String, ByVal userState As Object)
            If (Me.TestingOperationCompleted Is Nothing) Then
                Me.TestingOperationCompleted = AddressOf Me.OnTestingOperationCompleted
            End If
            ' One-element array matching the blocking call.
            Me.InvokeAsync("Testing", New Object() {szMsg}, Me.TestingOperationCompleted, userState)
        End Sub
        
        Private Sub OnTestingOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the four completion values to TestingCompletedEventArgs.
                RaiseEvent TestingCompleted(Me, New TestingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which matches a pending async call by the userState
            ' object given to its …Async method. To cancel one call, start it with a distinct
            ' state object instead of the overloads that pass Nothing.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides the localhost rule used by the constructor and the Url setter. It returns True
        ''' only for an absolute URL whose host is localhost, in any letter case, with a port of
        ''' 1024 or more.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so the Url setter's check of the previous
            ' value does not fail when no address has been set yet.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri needs an absolute URI. A relative or malformed string makes this
            ' constructor throw UriFormatException, which then escapes from the Url setter or the
            ' proxy constructor that called this method.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Every other absolute address, including remote hosts on high ports, counts as
            ' non-local.
            Return false
        End Function
    End Class
    
End Namespace
