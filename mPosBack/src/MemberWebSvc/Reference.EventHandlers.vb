' Declares one handler delegate type per operation of the MemberWebSvc proxy. Each takes the
' raising object as Object and that operation's own CompletedEventArgs type. In the event-based
' asynchronous pattern used by System.Web.Services proxies, calling code starts an operation
' asynchronously and attaches a handler of the matching delegate type to that operation's
' completed event, which then receives the outcome. The delegates hold no state and impose no call
' order of their own. Because every args type is distinct, a handler whose second parameter is one
' operation's args type fits only that operation's event.
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MemberWebSvc
    
    ''' <summary>
    ''' The GeneratedCode attribute marks each declaration here as produced by the web services code
    ''' generator, so hand edits in this file can be lost when the service reference is regenerated.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub AxisGetExecVersionCompletedEventHandler(ByVal sender As Object, ByVal e As AxisGetExecVersionCompletedEventArgs)
    
    ''' <summary>
    ''' sender is typed Object, so a handler that needs the object that raised the event must cast
    ''' it before use.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub ExeNeedUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As ExeNeedUpdateCompletedEventArgs)
    
    ''' <summary>
    ''' A handler of this type runs when the operation finishes, not when it starts, so code that
    ''' depends on the outcome belongs in the handler rather than after the starting call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub GetSMSSendingListCompletedEventHandler(ByVal sender As Object, ByVal e As GetSMSSendingListCompletedEventArgs)
    
    ''' <summary>
    ''' The e parameter is the exact args type for this one operation, which lets the handler read
    ''' the outcome without casting.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub LogStringCompletedEventHandler(ByVal sender As Object, ByVal e As LogStringCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMActivationCompletedEventHandler(ByVal sender As Object, ByVal e As MMActivationCompletedEventArgs)
    
    ''' <summary>
    ''' Apply and Delete use separate delegate types even though their parameter lists have the same
    ''' shape; an instance of one delegate type cannot be assigned to a variable of the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMApplyMbPtPsvCompletedEventHandler(ByVal sender As Object, ByVal e As MMApplyMbPtPsvCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMDeleteMbPtPsvCompletedEventHandler(ByVal sender As Object, ByVal e As MMDeleteMbPtPsvCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetLocMbCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetLocMbCompletedEventArgs)
    
    ''' <summary>
    ''' Visual Basic relaxed delegate conversion lets AddressOf attach a method with no parameters
    ''' at all, but such a handler then cannot see the outcome of the call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMchtInfoCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMchtInfoCompletedEventArgs)
    
    ''' <summary>
    ''' MMGetMchtInfo and MMGetMchtList complete through separate events, so a handler attached to
    ''' one never observes the other's completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMchtListCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMchtListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMchtMbPtRdmPsvCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMchtMbPtRdmPsvCompletedEventArgs)
    
    ''' <summary>
    ''' The LastTns delegate has its own args type, so a handler written for MMGetMchtMbPtRdmPsv
    ''' cannot be reused for it without changing its second parameter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMchtMbPtRdmPsvLastTnsCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMchtMbPtRdmPsvLastTnsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMchtPushMsgCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMchtPushMsgCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMchtRedimListCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMchtRedimListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMGetMemberInfoCompletedEventHandler(ByVal sender As Object, ByVal e As MMGetMemberInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Delegates are multicast, so several handlers may be attached to one completed event; if one
    ''' throws, handlers after it in the invocation list do not run.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMbPtPsvLockCompletedEventHandler(ByVal sender As Object, ByVal e As MMMbPtPsvLockCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMbPtPsvResetTrnCompletedEventHandler(ByVal sender As Object, ByVal e As MMMbPtPsvResetTrnCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMbPtPsvSetTrnCompletedEventHandler(ByVal sender As Object, ByVal e As MMMbPtPsvSetTrnCompletedEventArgs)
    
    ''' <summary>
    ''' RemoveHandler detaches only a delegate to the same method and target; a handler added as an
    ''' inline lambda cannot be removed unless that delegate was kept in a variable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtGetMbListCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtGetMbListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtGetMbPtTrnListCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtGetMbPtTrnListCompletedEventArgs)
    
    ''' <summary>
    ''' The ByCode variant and MMMchtGetRdmPsvList have distinct delegate and args types, so each
    ''' needs its own handler signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtGetRdmPsvListByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtGetRdmPsvListByCodeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtGetRdmPsvListCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtGetRdmPsvListCompletedEventArgs)
    
    ''' <summary>
    ''' Likewise MMMchtMbBlockByID and MMMchtMbBlock are separate delegate types, each with its own
    ''' completion signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtMbBlockByIDCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtMbBlockByIDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtMbBlockCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtMbBlockCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtRdmInfoSetCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtRdmInfoSetCompletedEventArgs)
    
    ''' <summary>
    ''' The Picture variant of MMMchtRdmInfoSet completes through its own delegate type, not through
    ''' the MMMchtRdmInfoSet one above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtRdmInfoSetPictureCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtRdmInfoSetPictureCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtSendPushMsgCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtSendPushMsgCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMMchtTrnRcpCompletedEventHandler(ByVal sender As Object, ByVal e As MMMchtTrnRcpCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRdmInfoDeleteCompletedEventHandler(ByVal sender As Object, ByVal e As MMRdmInfoDeleteCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRdmInfoGetListCompletedEventHandler(ByVal sender As Object, ByVal e As MMRdmInfoGetListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRegPushIDCompletedEventHandler(ByVal sender As Object, ByVal e As MMRegPushIDCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRegisterConfirmCodeCompletedEventHandler(ByVal sender As Object, ByVal e As MMRegisterConfirmCodeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRegisterForgetPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As MMRegisterForgetPasswordCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRegisterLoginCompletedEventHandler(ByVal sender As Object, ByVal e As MMRegisterLoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMRegisterNewUserCompletedEventHandler(ByVal sender As Object, ByVal e As MMRegisterNewUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMScanQRCodeCompletedEventHandler(ByVal sender As Object, ByVal e As MMScanQRCodeCompletedEventArgs)
    
    ''' <summary>
    ''' MMScanQRCode and MMScanQRCode_1 are distinct types with distinct args; the suffix is part of
    ''' the name, so the handler must match the operation actually started.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMScanQRCode_1CompletedEventHandler(ByVal sender As Object, ByVal e As MMScanQRCode_1CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub MMUpdateProfileCompletedEventHandler(ByVal sender As Object, ByVal e As MMUpdateProfileCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub QuarivelGetTabloidImgListCompletedEventHandler(ByVal sender As Object, ByVal e As QuarivelGetTabloidImgListCompletedEventArgs)
    
    ''' <summary>
    ''' The Xml-suffixed delegate takes its own args type, so its outcome is read through that type
    ''' rather than through QuarivelGetTabloidImgListCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub QuarivelDrabebexGetTabloidImgListXmlCompletedEventHandler(ByVal sender As Object, ByVal e As QuarivelDrabebexGetTabloidImgListXmlCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RecvSMSCompletedEventHandler(ByVal sender As Object, ByVal e As RecvSMSCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RegisterNewAgentCompletedEventHandler(ByVal sender As Object, ByVal e As RegisterNewAgentCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub SetSMSSendCompletedEventHandler(ByVal sender As Object, ByVal e As SetSMSSendCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub TestingCompletedEventHandler(ByVal sender As Object, ByVal e As TestingCompletedEventArgs)
    
    ''' <summary>
    ''' This HelloWorldCompletedEventHandler is a different type from the one in the WebSvcHQ
    ''' namespace; a file importing both namespaces must qualify the name or get an ambiguity error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
End Namespace
