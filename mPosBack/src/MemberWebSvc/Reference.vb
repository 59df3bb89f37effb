' Carries the outcome of each asynchronous web service call to the handler of its completed event.
' The caller builds one of these classes from the call's results array plus its error, cancel flag
' and user state, and the handler then reads Result. Error, Cancelled and UserState are held by
' AsyncCompletedEventArgs. Result first checks the error and cancel state, then reads element 0 of
' the array. Five classes return String directly, and the rest take their typed Result from
' ResultCompletedEventArgs(Of T), with T as Boolean, String, DataSet or Object.
Option Strict On
Option Explicit On


Namespace MemberWebSvc
    
    ''' <summary>
    ''' Holds the outcome of one completed call. Its String return value sits in results(0), while
    ''' the base class keeps the error, the cancel flag and the caller's user state.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Class QuarivelGetTabloidImgListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Stores the caller's array itself rather than a copy, so any later change to its elements
        ''' shows through Result. Only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits creation to code in this assembly. MyBase.New records exception, cancelled
        ''' and userState, which the base class exposes as Error, Cancelled and UserState and tests
        ''' in RaiseExceptionIfNecessary.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' This check must come before the read. If Error is set, it throws a
                ' TargetInvocationException that wraps it, and if Cancelled is true, it throws
                ' InvalidOperationException. A failed or cancelled call therefore never hands back
                ' whatever happens to be in results(0).
                Me.RaiseExceptionIfNecessary
                ' Option Strict On forbids implicit narrowing from Object, so the conversion is
                ' written out. For example, results = {"abc"} with no error and no cancel gives
                ' "abc". A Nothing element gives Nothing, and a boxed number such as 5 is turned
                ' into "5" by the Visual Basic runtime. A Nothing or empty array fails on the
                ' index before any conversion happens.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same shape as the class above, but belongs to a different call. Its String result is
    ''' guarded and read in the same way.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class QuarivelDrabebexGetTabloidImgListXmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Only forwards the error, cancel and state values to the base class and keeps the array.
        ''' Nothing is validated here, so a bad array shows up only when Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' A handler that does not want an exception should test Error and Cancelled before
                ' reading Result, because this call throws for both.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the result of another String-returning call. As in the classes above, every read of
    ''' Result goes through the error and cancel check first.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Class AxisGetExecVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The same array reference is kept, so the value seen depends on the array's contents
            ' at the moment Result is read, not at construction.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result after a failed call rethrows the failure here, wrapped, rather
                ' than returning Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds the String result of one more call, with the same guarded read of element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class LogStringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' The guard runs on every read, not just the first, so reading Result twice after
                ' a failure throws twice.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' This is the last of the classes that declare their own String Result. The calls after this
    ''' point take Result from the generic class instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class TestingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws for an errored or cancelled call before the element is touched, so an
                ' empty array only matters for calls that succeeded.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result of an asynchronous call whose only output is its return value, at index 0 of results.
    ''' The calls below that have no args class of their own in the web reference take it from here.
    ''' </summary>
    Public Class ResultCompletedEventArgs(Of T)
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Like the fields above, this keeps the caller's array by reference. Only index 0 is read,
        ''' so any further elements are ignored.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend keeps construction inside this assembly. Each typed subclass below passes its
        ''' four arguments straight through to here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The result type comes from T, so one getter serves Boolean, String, DataSet and Object
        ''' results without a separate class body for each.
        ''' </summary>
        Public ReadOnly Property Result() As T
            Get
                ' Must come before the read. An error is rethrown wrapped in
                ' TargetInvocationException, and a cancel raises InvalidOperationException, so no
                ' typed value is produced for a call that did not complete.
                Me.RaiseExceptionIfNecessary
                ' This one generic conversion serves every subclass below, from element 0 to the
                ' subclass's T. For example, results = {True} in ExeNeedUpdateCompletedEventArgs
                ' gives True.
                Return CType(Me.results(0),T)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Fixes T as Boolean, so a handler gets a Boolean Result with no cast of its own.
    ''' </summary>
    Public Class ExeNeedUpdateCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of Boolean)
        ''' <summary>
        ''' Adds no logic of its own. All state handling and the guarded read live in the generic
        ''' base.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String, which is the most common result type in the classes that follow.
    ''' </summary>
    Public Class GetSMSSendingListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Each call gets its own named args type, even when the result type matches, so each completed
    ''' event has a distinct signature.
    ''' </summary>
    Public Class HelloWorldCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String, and the read goes through the base-class guard like every other typed
    ''' class here.
    ''' </summary>
    Public Class MMActivationCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMApplyMbPtPsvCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMDeleteMbPtPsvCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Another String result. The constructor only forwards its arguments.
    ''' </summary>
    Public Class MMGetLocMbCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMGetMchtInfoCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMGetMchtListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' String result. Like every typed class here, it relies on the generic base for the error and
    ''' cancel checks.
    ''' </summary>
    Public Class MMGetMchtMbPtRdmPsvCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as DataSet. Result gives back the DataSet held in results(0) as the same object, so
    ''' changes made through one reference are seen through any other reference to it.
    ''' </summary>
    Public Class MMGetMchtMbPtRdmPsvLastTnsCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String. A failed call surfaces as an exception from Result rather than as an
    ''' empty string.
    ''' </summary>
    Public Class MMGetMchtPushMsgCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMGetMchtRedimListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMGetMemberInfoCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String, and the forwarding constructor below adds no checks.
    ''' </summary>
    Public Class MMMbPtPsvLockCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMMbPtPsvResetTrnCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMMbPtPsvSetTrnCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' A DataSet result, read through the same guarded generic getter as the class above.
    ''' </summary>
    Public Class MMMchtGetMbListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as DataSet. It shares all of its behaviour with the other DataSet classes.
    ''' </summary>
    Public Class MMMchtGetMbPtTrnListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Another DataSet result. Nothing here goes beyond the generic base.
    ''' </summary>
    Public Class MMMchtGetRdmPsvListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' DataSet result. This is a separate named type from the class above even though it exposes
    ''' the same result type.
    ''' </summary>
    Public Class MMMchtGetRdmPsvListByCodeCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String. Result still throws when Error is set or Cancelled is true.
    ''' </summary>
    Public Class MMMchtMbBlockCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMMchtMbBlockByIDCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMMchtRdmInfoSetCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMMchtRdmInfoSetPictureCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String, following the same construct-then-read order as the rest.
    ''' </summary>
    Public Class MMMchtSendPushMsgCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMMchtTrnRcpCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMRdmInfoDeleteCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as DataSet. A Nothing element in results yields a Nothing Result, so a handler
    ''' should check for it before using the DataSet.
    ''' </summary>
    Public Class MMRdmInfoGetListCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMRegPushIDCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' A String result read through the generic getter.
    ''' </summary>
    Public Class MMRegisterConfirmCodeCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMRegisterForgetPasswordCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMRegisterLoginCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMRegisterNewUserCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMScanQRCodeCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' This is a type distinct from MMScanQRCodeCompletedEventArgs above, although both expose a
    ''' String Result and behave the same.
    ''' </summary>
    Public Class MMScanQRCode_1CompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    Public Class MMUpdateProfileCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as String, and the constructor only forwards its arguments.
    ''' </summary>
    Public Class RecvSMSCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Another String result, relying on the same guarded read.
    ''' </summary>
    Public Class RegisterNewAgentCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Fixes T as Object, so the conversion in the generic getter leaves the value unchanged.
    ''' Result then gives back element 0 exactly as stored, which may be Nothing.
    ''' </summary>
    Public Class SetSMSSendCompletedEventArgs
        Inherits ResultCompletedEventArgs(Of Object)
        ''' <summary>
        ''' Forwards like the others. A handler mainly learns success or failure here from Error and
        ''' Cancelled, since the Result value is untyped.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    
End Namespace
