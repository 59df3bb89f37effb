' Calls a remote SOAP web service through the SoapHttpClientProtocol base class, with one public
' method per operation. A blocking call passes its arguments as an object array to Invoke and
' unpacks the array it gets back: slot 0 is the return value and the later slots are the ByRef
' outputs in declaration order. An Async call starts the same request through InvokeAsync with a
' lazily created SendOrPostCallback field. When the reply arrives, the matching
' On…OperationCompleted method wraps the results in a typed EventArgs and raises the matching
' Completed event. Every call uses the instance's Url and credential settings, which the shadowed
' Url and UseDefaultCredentials properties coordinate through useDefaultCredentialsSetExplicitly,
' so set both before starting a request.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebSvcHQ
    
    ''' <summary>
    ''' The binding name ties the class to one SOAP binding of the service, and each operation below
    ''' declares its own action and namespaces rather than inheriting them. DebuggerStepThrough
    ''' makes the debugger step over these members when stepping. DesignerCategory("code") makes
    ''' Visual Studio open the file in the code editor rather than a designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3190.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the delegate that HelloWorldAsync hands to InvokeAsync. It stays Nothing until the
        ''' first HelloWorldAsync call creates it, and that call and every later one reuse the same
        ''' delegate. Each field below follows the same pattern for its own operation, one field for
        ''' each operation that has an Async form.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SyncDataDownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SyncDataUploadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestTransferDOOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CompleteTransferDOOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteTransferDOOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SyncTransDOOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadTransactionToHQOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RestoreDBToHQOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadMasterToBranchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSoftwareVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSoftwareVersion1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private LastSyncDateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The SQLFillData and SQLFillDataByStr fields are kept separate even though the two
        ''' operations have the same shape, because each callback raises a different event.
        ''' </summary>
        Private SQLFillDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SQLFillDataByStrOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SQLZipDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SQLZipDataByStrOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetConnectionStringOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RestoreDBOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TestTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True when UseDefaultCredentials is assigned through this class's property, or
        ''' when the constructor finds a non-local URL. While it is False, the Url setter may switch
        ''' default credentials back off. It starts as False, the Boolean default, and the
        ''' constructor decides its value before returning.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from the application settings and then picks a credential mode. The
        ''' URL is assigned through Me.Url rather than MyBase.Url, so it passes through the shadowed
        ''' setter below.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.mPosSignalR_WebSvcHQ_Service1
            ' Me.Url now returns the setting value, so this check parses it as a Uri. A relative
            ' or malformed setting makes System.Uri throw UriFormatException here, and
            ' construction fails. A Nothing setting counts as not local.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' A server on localhost with a port of 1024 or above is given the current Windows
                ' identity's credentials. This assignment goes through the shadowed property,
                ' which sets the flag to True. The next statement must therefore reset it to False
                ' to record that the choice was automatic; swapping the two statements would leave
                ' the flag True.
                Me.UseDefaultCredentials = true
                ' With the flag left False, the Url setter can undo this automatic choice if the
                ' URL later moves to a non-local address.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other URL, the credentials keep the base default and the flag becomes
                ' True. After that, later Url changes never touch UseDefaultCredentials on this
                ' instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can undo the automatic localhost
        ''' credential choice. Example: constructed with host localhost and port 8080, the instance
        ''' has UseDefaultCredentials True and the flag False. Assigning a URL on another host then
        ''' finds the old URL local, the flag False and the new URL not local, so default
        ''' credentials are switched off before the new URL is stored. Code that holds the instance
        ''' as a SoapHttpClientProtocol reaches the base Url and bypasses this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The checks run in order on the URL being replaced, then the flag, then the new
                ' value. AndAlso stops at the first False, so the new value is parsed only when
                ' the old URL was local and the flag is False.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Assigns MyBase directly so that the flag stays False. Going through
                    ' Me.UseDefaultCredentials would mark the choice as explicit and block later
                    ' resets.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new URL is stored only after the credential check, because that check reads
                ' the old value from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller chose a value. Any assignment,
        ''' True or False, sets the flag, and from then on the Url setter leaves credentials alone.
        ''' As with Url, code that holds a base-class reference reaches the base property, and the
        ''' flag is not set.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised only by its own On…OperationCompleted method, after the
        ''' reply to a call started through the matching Async method. Handlers run where
        ''' InvokeAsync posts its callback, which is the SynchronizationContext current when the
        ''' call started, such as the UI thread of a Windows Forms caller. Subscribe before starting
        ''' the call so that the reply is not missed.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event SyncDataDownloadCompleted As SyncDataDownloadCompletedEventHandler
        
        Public Event SyncDataUploadCompleted As SyncDataUploadCompletedEventHandler
        
        Public Event RequestTransferDOCompleted As RequestTransferDOCompletedEventHandler
        
        Public Event CompleteTransferDOCompleted As CompleteTransferDOCompletedEventHandler
        
        Public Event DeleteTransferDOCompleted As DeleteTransferDOCompletedEventHandler
        
        Public Event SyncTransDOCompleted As SyncTransDOCompletedEventHandler
        
        Public Event UploadTransactionToHQCompleted As UploadTransactionToHQCompletedEventHandler
        
        Public Event RestoreDBToHQCompleted As RestoreDBToHQCompletedEventHandler
        
        Public Event DownloadMasterToBranchCompleted As DownloadMasterToBranchCompletedEventHandler
        
        Public Event GetSoftwareVersionCompleted As GetSoftwareVersionCompletedEventHandler
        
        Public Event GetSoftwareVersion1Completed As GetSoftwareVersion1CompletedEventHandler
        
        Public Event LastSyncDateCompleted As LastSyncDateCompletedEventHandler
        
        Public Event SQLFillDataCompleted As SQLFillDataCompletedEventHandler
        
        Public Event SQLFillDataByStrCompleted As SQLFillDataByStrCompletedEventHandler
        
        Public Event SQLZipDataCompleted As SQLZipDataCompletedEventHandler
        
        Public Event SQLZipDataByStrCompleted As SQLZipDataByStrCompletedEventHandler
        
        Public Event GetConnectionStringCompleted As GetConnectionStringCompletedEventHandler
        
        Public Event TestCompleted As TestCompletedEventHandler
        
        Public Event RestoreDBCompleted As RestoreDBCompletedEventHandler
        
        Public Event TestTimeCompleted As TestTimeCompletedEventHandler
        
        ''' <summary>
        ''' The operation uses document/literal wrapped style. The request body is one element named
        ''' after the operation, with one child element per parameter named after that parameter,
        ''' and the first string is the SOAPAction value. Renaming a parameter or changing the
        ''' action string therefore changes the message the service receives, even though the VB
        ''' code still compiles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/HelloWorld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Invoke finds this operation's SOAP metadata by the method name given here, so the
            ' string must match the name of the calling method. New Object(-1) {} is an empty
            ' argument array, used for an operation with no parameters. A SOAP fault from the
            ' service is thrown from this call as a SoapException.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            ' Slot 0 of the results holds the deserialized return value, and CType converts it to
            ' String. A Nothing reply stays Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the call without blocking and without caller state. The result arrives only
        ''' through HelloWorldCompleted.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback delegate is created once and cached in HelloWorldOperationCompleted, so
        ''' repeated calls share one delegate. userState is handed back in the completion event, and
        ''' it is the value CancelAsync matches against to find this call.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' InvokeAsync returns at once. When the request finishes, fails or is cancelled, it
            ' posts the cached callback with an InvokeCompletedEventArgs that carries the results,
            ' the error, the cancel flag and the userState.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' HelloWorldCompletedEvent is the hidden delegate field that VB creates for the
        ''' HelloWorldCompleted event. When nobody has subscribed, it is Nothing, and the reply,
        ''' including any error, is discarded.
        ''' </summary>
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array, error, cancel flag and userState pass unchanged into the
                ' operation-specific EventArgs. Its results array has the same layout as the
                ' blocking call's: slot 0 is the return value, followed by any outputs.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SyncDataDownload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncDataDownload(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nNewVer As Long) As Object
            ' nNewVer is ByRef, so its current value is also sent in the request, and the reply's
            ' value in slot 1 replaces it. Output slots follow slot 0 in the order the ByRef
            ' parameters are declared.
            Dim results() As Object = Me.Invoke("SyncDataDownload", New Object() {szVersion, szCompany, nBranchID, nLastVer, nNewVer})
            nNewVer = CType(results(1),Long)
            ' The return type is Object, so the caller receives whatever the XML serializer
            ' produced from the reply and has to check its runtime type before using it.
            Return CType(results(0),Object)
        End Function
        
        ''' <summary>
        ''' The async form takes nNewVer ByVal, which only supplies the value sent to the service.
        ''' The updated value is read from slot 1 of the completion event's results and is never
        ''' written back to the caller's variable.
        ''' </summary>
        Public Overloads Sub SyncDataDownloadAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByVal nNewVer As Long)
            Me.SyncDataDownloadAsync(szVersion, szCompany, nBranchID, nLastVer, nNewVer, Nothing)
        End Sub
        
        Public Overloads Sub SyncDataDownloadAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByVal nNewVer As Long, ByVal userState As Object)
            If (Me.SyncDataDownloadOperationCompleted Is Nothing) Then
                Me.SyncDataDownloadOperationCompleted = AddressOf Me.OnSyncDataDownloadOperationCompleted
            End If
            Me.InvokeAsync("SyncDataDownload", New Object() {szVersion, szCompany, nBranchID, nLastVer, nNewVer}, Me.SyncDataDownloadOperationCompleted, userState)
        End Sub
        
        Private Sub OnSyncDataDownloadOperationCompleted(ByVal arg As Object)
            ' If no handler is attached to SyncDataDownloadCompleted, the downloaded result and
            ' the new version number from slot 1 are both lost, so a caller relying on them must
            ' subscribe first.
            If (Not (Me.SyncDataDownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SyncDataDownloadCompleted(Me, New SyncDataDownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SyncDataUpload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncDataUpload(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal bytesData() As Byte) As String
            ' The XmlElement attribute with DataType base64Binary makes the byte array travel as
            ' one base64 text element. Every 3 bytes become 4 characters, so 300,000 bytes become
            ' 400,000 characters on the wire.
            Dim results() As Object = Me.Invoke("SyncDataUpload", New Object() {szVersion, szCompany, nBranchID, bytesData})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SyncDataUploadAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal bytesData() As Byte)
            Me.SyncDataUploadAsync(szVersion, szCompany, nBranchID, bytesData, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same four arguments as the blocking call. The string reply is read from slot 0 of the
        ''' completion event's results.
        ''' </summary>
        Public Overloads Sub SyncDataUploadAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal bytesData() As Byte, ByVal userState As Object)
            If (Me.SyncDataUploadOperationCompleted Is Nothing) Then
                Me.SyncDataUploadOperationCompleted = AddressOf Me.OnSyncDataUploadOperationCompleted
            End If
            Me.InvokeAsync("SyncDataUpload", New Object() {szVersion, szCompany, nBranchID, bytesData}, Me.SyncDataUploadOperationCompleted, userState)
        End Sub
        
        Private Sub OnSyncDataUploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.SyncDataUploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SyncDataUploadCompleted(Me, New SyncDataUploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operations below are those of the newer head-office service that the sync dialog
        ''' calls; they are written like the operations above, in their blocking form only.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SyncMemberOnly", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncMemberOnly(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nNewVer As Long) As Object
            ' Uses the same argument layout and output handling as SyncDataDownload and differs
            ' only in the operation name and action. Slot 1 of the reply replaces nNewVer.
            Dim results() As Object = Me.Invoke("SyncMemberOnly", New Object() {szVersion, szCompany, nBranchID, nLastVer, nNewVer})
            nNewVer = CType(results(1),Long)
            Return CType(results(0),Object)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SyncDataDownloadImg", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncDataDownloadImg(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal nLastVer As Long, ByRef nEndVer As Long, ByRef nNewVer As Long, ByRef nTotalCount As Integer, ByRef nCurrentCount As Integer) As Object
            ' Four ByRef values are sent with their current values and come back in slots 1 to 4.
            Dim results() As Object = Me.Invoke("SyncDataDownloadImg", New Object() {szVersion, szCompany, nBranchID, nLastVer, nEndVer, nNewVer, nTotalCount, nCurrentCount})
            ' Adding, removing or reordering a ByRef parameter shifts every later slot, so these
            ' four casts have to be renumbered together with the signature.
            nEndVer = CType(results(1),Long)
            nNewVer = CType(results(2),Long)
            nTotalCount = CType(results(3),Integer)
            nCurrentCount = CType(results(4),Integer)
            Return CType(results(0),Object)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SyncDataUploadAll", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncDataUploadAll(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal bytesData() As Byte, ByVal bWholeTable As Boolean) As String
            ' Encodes bytesData as base64, as SyncDataUpload does, and sends one extra Boolean as
            ' the fifth element. The string result comes back in slot 0, with no outputs.
            Dim results() As Object = Me.Invoke("SyncDataUploadAll", New Object() {szVersion, szCompany, nBranchID, bytesData, bWholeTable})
            Return CType(results(0),String)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBranchesPurchaseInOut", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBranchesPurchaseInOut(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByRef dsData As System.Data.DataSet) As Object
            ' dsData is both sent and replaced. The DataSet passed in is serialized into the
            ' request, and on return the variable is overwritten with a new DataSet deserialized
            ' from slot 1. Other references to the original DataSet do not see the reply's rows.
            Dim results() As Object = Me.Invoke("GetBranchesPurchaseInOut", New Object() {szVersion, szCompany, nBranchID, dsData})
            dsData = CType(results(1),System.Data.DataSet)
            Return CType(results(0),Object)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteBranchesPurchaseInOut", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteBranchesPurchaseInOut(ByVal szVersion As String, ByVal szCompany As String, ByVal nBranchID As Integer, ByVal aryHdrid() As Integer) As Object
            ' aryHdrid is serialized as an array element with one int child per entry. Slot 0 of
            ' the reply is returned as an untyped Object.
            Dim results() As Object = Me.Invoke("DeleteBranchesPurchaseInOut", New Object() {szVersion, szCompany, nBranchID, aryHdrid})
            Return CType(results(0),Object)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RequestTransferDO", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestTransferDO(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String) As System.Data.DataSet
            ' Unlike the synchronisation operations, this one takes the branch as a String, so an
            ' Integer branch id must be converted before the call. A DataSet travels with its
            ' schema inline, which lets the deserializer rebuild its tables and columns.
            Dim results() As Object = Me.Invoke("RequestTransferDO", New Object() {szVersion, szCompany, szBranchId})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub RequestTransferDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String)
            Me.RequestTransferDOAsync(szVersion, szCompany, szBranchId, Nothing)
        End Sub
        
        Public Overloads Sub RequestTransferDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal userState As Object)
            If (Me.RequestTransferDOOperationCompleted Is Nothing) Then
                Me.RequestTransferDOOperationCompleted = AddressOf Me.OnRequestTransferDOOperationCompleted
            End If
            ' The three strings go out in the same order as in the blocking call. The DataSet
            ' reply is read from slot 0 of the completion event's results.
            Me.InvokeAsync("RequestTransferDO", New Object() {szVersion, szCompany, szBranchId}, Me.RequestTransferDOOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestTransferDOOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestTransferDOCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestTransferDOCompleted(Me, New RequestTransferDOCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CompleteTransferDO", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompleteTransferDO(ByVal szVersion As String, ByVal szCompany As String, ByVal ds As System.Data.DataSet) As String
            ' The whole DataSet passed in, schema and rows, is written into the request body, so
            ' the request grows with the number of rows.
            Dim results() As Object = Me.Invoke("CompleteTransferDO", New Object() {szVersion, szCompany, ds})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CompleteTransferDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal ds As System.Data.DataSet)
            Me.CompleteTransferDOAsync(szVersion, szCompany, ds, Nothing)
        End Sub
        
        Public Overloads Sub CompleteTransferDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.CompleteTransferDOOperationCompleted Is Nothing) Then
                Me.CompleteTransferDOOperationCompleted = AddressOf Me.OnCompleteTransferDOOperationCompleted
            End If
            Me.InvokeAsync("CompleteTransferDO", New Object() {szVersion, szCompany, ds}, Me.CompleteTransferDOOperationCompleted, userState)
        End Sub
        
        Private Sub OnCompleteTransferDOOperationCompleted(ByVal arg As Object)
            If (Not (Me.CompleteTransferDOCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CompleteTransferDOCompleted(Me, New CompleteTransferDOCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DeleteTransferDO", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteTransferDO(ByVal szVersion As String, ByVal szCompany As String, ByVal szRefDocNo As String) As String
            ' szRefDocNo is the only argument besides the version and company strings. The string
            ' reply is returned unchanged for the caller to interpret.
            Dim results() As Object = Me.Invoke("DeleteTransferDO", New Object() {szVersion, szCompany, szRefDocNo})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DeleteTransferDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szRefDocNo As String)
            Me.DeleteTransferDOAsync(szVersion, szCompany, szRefDocNo, Nothing)
        End Sub
        
        Public Overloads Sub DeleteTransferDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szRefDocNo As String, ByVal userState As Object)
            If (Me.DeleteTransferDOOperationCompleted Is Nothing) Then
                Me.DeleteTransferDOOperationCompleted = AddressOf Me.OnDeleteTransferDOOperationCompleted
            End If
            Me.InvokeAsync("DeleteTransferDO", New Object() {szVersion, szCompany, szRefDocNo}, Me.DeleteTransferDOOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteTransferDOOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteTransferDOCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteTransferDOCompleted(Me, New DeleteTransferDOCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SyncTransDO", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SyncTransDO(ByVal szVersion As String, ByVal szCompany As String, ByVal nBchid As Integer, ByVal bIsHqIssue As Boolean, ByRef szAcceptedRefNo() As String, ByRef dsData As System.Data.DataSet) As String
            ' szAcceptedRefNo is a ByRef String array. Its current contents are sent as an array
            ' element, and the array from slot 1 replaces the variable, so the returned array can
            ' differ in length from the one sent. dsData is handled the same way from slot 2.
            Dim results() As Object = Me.Invoke("SyncTransDO", New Object() {szVersion, szCompany, nBchid, bIsHqIssue, szAcceptedRefNo, dsData})
            szAcceptedRefNo = CType(results(1),String())
            dsData = CType(results(2),System.Data.DataSet)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The async form takes both reference arguments ByVal. Their updated values are found in
        ''' slots 1 and 2 of the completion event's results and are never written back to the
        ''' caller's variables.
        ''' </summary>
        Public Overloads Sub SyncTransDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal nBchid As Integer, ByVal bIsHqIssue As Boolean, ByVal szAcceptedRefNo() As String, ByVal dsData As System.Data.DataSet)
            Me.SyncTransDOAsync(szVersion, szCompany, nBchid, bIsHqIssue, szAcceptedRefNo, dsData, Nothing)
        End Sub
        
        Public Overloads Sub SyncTransDOAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal nBchid As Integer, ByVal bIsHqIssue As Boolean, ByVal szAcceptedRefNo() As String, ByVal dsData As System.Data.DataSet, ByVal userState As Object)
            If (Me.SyncTransDOOperationCompleted Is Nothing) Then
                Me.SyncTransDOOperationCompleted = AddressOf Me.OnSyncTransDOOperationCompleted
            End If
            Me.InvokeAsync("SyncTransDO", New Object() {szVersion, szCompany, nBchid, bIsHqIssue, szAcceptedRefNo, dsData}, Me.SyncTransDOOperationCompleted, userState)
        End Sub
        
        Private Sub OnSyncTransDOOperationCompleted(ByVal arg As Object)
            If (Not (Me.SyncTransDOCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SyncTransDOCompleted(Me, New SyncTransDOCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UploadTransactionToHQ", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadTransactionToHQ(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szPathName As String, ByVal szFileName As String, ByVal szExt As String, ByVal szBuffer As String, ByVal szUnique As String, ByVal szEnd As String) As String
            ' All nine arguments are strings, sent in the order given as elements named after the
            ' parameters. Any binary content in szBuffer must already be text, because this proxy
            ' adds no base64 step.
            Dim results() As Object = Me.Invoke("UploadTransactionToHQ", New Object() {szVersion, szCompany, szBranchId, szPathName, szFileName, szExt, szBuffer, szUnique, szEnd})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UploadTransactionToHQAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szPathName As String, ByVal szFileName As String, ByVal szExt As String, ByVal szBuffer As String, ByVal szUnique As String, ByVal szEnd As String)
            Me.UploadTransactionToHQAsync(szVersion, szCompany, szBranchId, szPathName, szFileName, szExt, szBuffer, szUnique, szEnd, Nothing)
        End Sub
        
        Public Overloads Sub UploadTransactionToHQAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szPathName As String, ByVal szFileName As String, ByVal szExt As String, ByVal szBuffer As String, ByVal szUnique As String, ByVal szEnd As String, ByVal userState As Object)
            If (Me.UploadTransactionToHQOperationCompleted Is Nothing) Then
                Me.UploadTransactionToHQOperationCompleted = AddressOf Me.OnUploadTransactionToHQOperationCompleted
            End If
            ' The same nine strings go out asynchronously, and the string reply is read from slot
            ' 0 of the completion event's results.
            Me.InvokeAsync("UploadTransactionToHQ", New Object() {szVersion, szCompany, szBranchId, szPathName, szFileName, szExt, szBuffer, szUnique, szEnd}, Me.UploadTransactionToHQOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadTransactionToHQOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadTransactionToHQCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadTransactionToHQCompleted(Me, New UploadTransactionToHQCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RestoreDBToHQ", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RestoreDBToHQ(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String) As String
            ' Sends four strings and returns the service's string reply. RestoreDB below has the
            ' same parameters, and only the operation name and SOAP action tell the two apart.
            Dim results() As Object = Me.Invoke("RestoreDBToHQ", New Object() {szVersion, szCompany, szBranchId, szFileName})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RestoreDBToHQAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String)
            Me.RestoreDBToHQAsync(szVersion, szCompany, szBranchId, szFileName, Nothing)
        End Sub
        
        Public Overloads Sub RestoreDBToHQAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String, ByVal userState As Object)
            If (Me.RestoreDBToHQOperationCompleted Is Nothing) Then
                Me.RestoreDBToHQOperationCompleted = AddressOf Me.OnRestoreDBToHQOperationCompleted
            End If
            Me.InvokeAsync("RestoreDBToHQ", New Object() {szVersion, szCompany, szBranchId, szFileName}, Me.RestoreDBToHQOperationCompleted, userState)
        End Sub
        
        Private Sub OnRestoreDBToHQOperationCompleted(ByVal arg As Object)
            If (Not (Me.RestoreDBToHQCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RestoreDBToHQCompleted(Me, New RestoreDBToHQCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadMasterToBranch", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadMasterToBranch(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal dtChkData As System.Data.DataTable, ByVal szUnique As String) As String
            ' dtChkData is a standalone DataTable, which is serialized together with its schema. A
            ' DataTable with no TableName cannot have its schema written, so such a call fails
            ' before anything is sent.
            Dim results() As Object = Me.Invoke("DownloadMasterToBranch", New Object() {szVersion, szCompany, szBranchId, dtChkData, szUnique})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DownloadMasterToBranchAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal dtChkData As System.Data.DataTable, ByVal szUnique As String)
            Me.DownloadMasterToBranchAsync(szVersion, szCompany, szBranchId, dtChkData, szUnique, Nothing)
        End Sub
        
        Public Overloads Sub DownloadMasterToBranchAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal dtChkData As System.Data.DataTable, ByVal szUnique As String, ByVal userState As Object)
            If (Me.DownloadMasterToBranchOperationCompleted Is Nothing) Then
                Me.DownloadMasterToBranchOperationCompleted = AddressOf Me.OnDownloadMasterToBranchOperationCompleted
            End If
            ' Passes the same five arguments to InvokeAsync. The string reply arrives in slot 0 of
            ' the completion event's results.
            Me.InvokeAsync("DownloadMasterToBranch", New Object() {szVersion, szCompany, szBranchId, dtChkData, szUnique}, Me.DownloadMasterToBranchOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadMasterToBranchOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadMasterToBranchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadMasterToBranchCompleted(Me, New DownloadMasterToBranchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSoftwareVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSoftwareVersion(ByVal szVersion As String, ByVal szCompany As String) As String
            ' Sends only the version and company strings, and the string reply comes back in slot
            ' 0.
            Dim results() As Object = Me.Invoke("GetSoftwareVersion", New Object() {szVersion, szCompany})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSoftwareVersionAsync(ByVal szVersion As String, ByVal szCompany As String)
            Me.GetSoftwareVersionAsync(szVersion, szCompany, Nothing)
        End Sub
        
        Public Overloads Sub GetSoftwareVersionAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal userState As Object)
            If (Me.GetSoftwareVersionOperationCompleted Is Nothing) Then
                Me.GetSoftwareVersionOperationCompleted = AddressOf Me.OnGetSoftwareVersionOperationCompleted
            End If
            Me.InvokeAsync("GetSoftwareVersion", New Object() {szVersion, szCompany}, Me.GetSoftwareVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSoftwareVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSoftwareVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSoftwareVersionCompleted(Me, New GetSoftwareVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSoftwareVersion1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSoftwareVersion1(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szLocalVersion As String) As String
            ' Adds the branch and szLocalVersion to GetSoftwareVersion's two arguments. It is a
            ' separate SOAP operation with its own action rather than an overload, because SOAP
            ' operations are matched by name and action, not by signature.
            Dim results() As Object = Me.Invoke("GetSoftwareVersion1", New Object() {szVersion, szCompany, szBranchId, szLocalVersion})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetSoftwareVersion1Async(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szLocalVersion As String)
            Me.GetSoftwareVersion1Async(szVersion, szCompany, szBranchId, szLocalVersion, Nothing)
        End Sub
        
        Public Overloads Sub GetSoftwareVersion1Async(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szLocalVersion As String, ByVal userState As Object)
            If (Me.GetSoftwareVersion1OperationCompleted Is Nothing) Then
                Me.GetSoftwareVersion1OperationCompleted = AddressOf Me.OnGetSoftwareVersion1OperationCompleted
            End If
            Me.InvokeAsync("GetSoftwareVersion1", New Object() {szVersion, szCompany, szBranchId, szLocalVersion}, Me.GetSoftwareVersion1OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSoftwareVersion1OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSoftwareVersion1CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetSoftwareVersion1Completed(Me, New GetSoftwareVersion1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LastSyncDate", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LastSyncDate(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szType As String) As String
            ' szType goes out as an unchecked string. The reply comes back as a string rather than
            ' a DateTime, so any date parsing is left to the caller.
            Dim results() As Object = Me.Invoke("LastSyncDate", New Object() {szVersion, szCompany, szBranchId, szType})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LastSyncDateAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szType As String)
            Me.LastSyncDateAsync(szVersion, szCompany, szBranchId, szType, Nothing)
        End Sub
        
        Public Overloads Sub LastSyncDateAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szType As String, ByVal userState As Object)
            If (Me.LastSyncDateOperationCompleted Is Nothing) Then
                Me.LastSyncDateOperationCompleted = AddressOf Me.OnLastSyncDateOperationCompleted
            End If
            ' The four strings are passed in the same order as in the blocking call. The string
            ' reply is read from slot 0 of the completion event's results.
            Me.InvokeAsync("LastSyncDate", New Object() {szVersion, szCompany, szBranchId, szType}, Me.LastSyncDateOperationCompleted, userState)
        End Sub
        
        Private Sub OnLastSyncDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.LastSyncDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LastSyncDateCompleted(Me, New LastSyncDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SQLFillData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SQLFillData(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByRef dsFillSet As System.Data.DataSet, ByRef dtFillTable As System.Data.DataTable, ByRef szError As String) As Object
            ' SQLType is an enum, and XML serialization writes enum values by member name.
            ' Renaming an enumSQLType member therefore changes what is sent, even if its numeric
            ' value stays the same.
            Dim results() As Object = Me.Invoke("SQLFillData", New Object() {szVersion, szCompany, szSQLCmd, SQLType, dsFillSet, dtFillTable, szError})
            ' Three outputs come back in slots 1 to 3: the DataSet, the DataTable and the error
            ' text. Each one replaces the caller's variable whatever was passed in, including
            ' Nothing.
            dsFillSet = CType(results(1),System.Data.DataSet)
            dtFillTable = CType(results(2),System.Data.DataTable)
            szError = CType(results(3),String)
            Return CType(results(0),Object)
        End Function
        
        ''' <summary>
        ''' dsFillSet, dtFillTable and szError are ByVal here. Their reply values are in slots 1 to
        ''' 3 of the completion event's results.
        ''' </summary>
        Public Overloads Sub SQLFillDataAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal dsFillSet As System.Data.DataSet, ByVal dtFillTable As System.Data.DataTable, ByVal szError As String)
            Me.SQLFillDataAsync(szVersion, szCompany, szSQLCmd, SQLType, dsFillSet, dtFillTable, szError, Nothing)
        End Sub
        
        Public Overloads Sub SQLFillDataAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal dsFillSet As System.Data.DataSet, ByVal dtFillTable As System.Data.DataTable, ByVal szError As String, ByVal userState As Object)
            If (Me.SQLFillDataOperationCompleted Is Nothing) Then
                Me.SQLFillDataOperationCompleted = AddressOf Me.OnSQLFillDataOperationCompleted
            End If
            Me.InvokeAsync("SQLFillData", New Object() {szVersion, szCompany, szSQLCmd, SQLType, dsFillSet, dtFillTable, szError}, Me.SQLFillDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSQLFillDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SQLFillDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SQLFillDataCompleted(Me, New SQLFillDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SQLFillDataByStr", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SQLFillDataByStr(ByVal szVersion As String, ByVal szConStr As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByRef dsFillSet As System.Data.DataSet, ByRef dtFillTable As System.Data.DataTable, ByRef szError As String) As Object
            ' Same layout and output slots as SQLFillData, except that the second argument is a
            ' full connection string instead of a company. Whatever szConStr holds travels as
            ' element text in the request body.
            Dim results() As Object = Me.Invoke("SQLFillDataByStr", New Object() {szVersion, szConStr, szSQLCmd, SQLType, dsFillSet, dtFillTable, szError})
            dsFillSet = CType(results(1),System.Data.DataSet)
            dtFillTable = CType(results(2),System.Data.DataTable)
            szError = CType(results(3),String)
            Return CType(results(0),Object)
        End Function
        
        Public Overloads Sub SQLFillDataByStrAsync(ByVal szVersion As String, ByVal szConStr As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal dsFillSet As System.Data.DataSet, ByVal dtFillTable As System.Data.DataTable, ByVal szError As String)
            Me.SQLFillDataByStrAsync(szVersion, szConStr, szSQLCmd, SQLType, dsFillSet, dtFillTable, szError, Nothing)
        End Sub
        
        Public Overloads Sub SQLFillDataByStrAsync(ByVal szVersion As String, ByVal szConStr As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal dsFillSet As System.Data.DataSet, ByVal dtFillTable As System.Data.DataTable, ByVal szError As String, ByVal userState As Object)
            If (Me.SQLFillDataByStrOperationCompleted Is Nothing) Then
                Me.SQLFillDataByStrOperationCompleted = AddressOf Me.OnSQLFillDataByStrOperationCompleted
            End If
            Me.InvokeAsync("SQLFillDataByStr", New Object() {szVersion, szConStr, szSQLCmd, SQLType, dsFillSet, dtFillTable, szError}, Me.SQLFillDataByStrOperationCompleted, userState)
        End Sub
        
        Private Sub OnSQLFillDataByStrOperationCompleted(ByVal arg As Object)
            If (Not (Me.SQLFillDataByStrCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SQLFillDataByStrCompleted(Me, New SQLFillDataByStrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SQLZipData", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SQLZipData(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByRef szError As String) As Object
            ' One output, szError, comes from slot 1. The main result in slot 0 is returned as an
            ' untyped Object.
            Dim results() As Object = Me.Invoke("SQLZipData", New Object() {szVersion, szCompany, szSQLCmd, SQLType, szError})
            szError = CType(results(1),String)
            Return CType(results(0),Object)
        End Function
        
        Public Overloads Sub SQLZipDataAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal szError As String)
            Me.SQLZipDataAsync(szVersion, szCompany, szSQLCmd, SQLType, szError, Nothing)
        End Sub
        
        Public Overloads Sub SQLZipDataAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal szError As String, ByVal userState As Object)
            If (Me.SQLZipDataOperationCompleted Is Nothing) Then
                Me.SQLZipDataOperationCompleted = AddressOf Me.OnSQLZipDataOperationCompleted
            End If
            Me.InvokeAsync("SQLZipData", New Object() {szVersion, szCompany, szSQLCmd, SQLType, szError}, Me.SQLZipDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSQLZipDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SQLZipDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SQLZipDataCompleted(Me, New SQLZipDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SQLZipDataByStr", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SQLZipDataByStr(ByVal szVersion As String, ByVal szConStr As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByRef szError As String) As Object
            ' Mirrors SQLZipData with a connection string in place of the company. szError comes
            ' from slot 1 and the Object result from slot 0.
            Dim results() As Object = Me.Invoke("SQLZipDataByStr", New Object() {szVersion, szConStr, szSQLCmd, SQLType, szError})
            szError = CType(results(1),String)
            Return CType(results(0),Object)
        End Function
        
        Public Overloads Sub SQLZipDataByStrAsync(ByVal szVersion As String, ByVal szConStr As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal szError As String)
            Me.SQLZipDataByStrAsync(szVersion, szConStr, szSQLCmd, SQLType, szError, Nothing)
        End Sub
        
        Public Overloads Sub SQLZipDataByStrAsync(ByVal szVersion As String, ByVal szConStr As String, ByVal szSQLCmd As String, ByVal SQLType As enumSQLType, ByVal szError As String, ByVal userState As Object)
            If (Me.SQLZipDataByStrOperationCompleted Is Nothing) Then
                Me.SQLZipDataByStrOperationCompleted = AddressOf Me.OnSQLZipDataByStrOperationCompleted
            End If
            Me.InvokeAsync("SQLZipDataByStr", New Object() {szVersion, szConStr, szSQLCmd, SQLType, szError}, Me.SQLZipDataByStrOperationCompleted, userState)
        End Sub
        
        Private Sub OnSQLZipDataByStrOperationCompleted(ByVal arg As Object)
            If (Not (Me.SQLZipDataByStrCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SQLZipDataByStrCompleted(Me, New SQLZipDataByStrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetConnectionString", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetConnectionString(ByVal szVersion As String, ByVal szCompany As String, ByRef szConnServer As String, ByRef szConnDBName As String) As Boolean
            ' The Boolean result is in slot 0 and the two ByRef strings are in slots 1 and 2. Both
            ' strings are overwritten from the reply whatever the Boolean says, so callers decide
            ' from the Boolean whether to use them.
            Dim results() As Object = Me.Invoke("GetConnectionString", New Object() {szVersion, szCompany, szConnServer, szConnDBName})
            szConnServer = CType(results(1),String)
            szConnDBName = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GetConnectionStringAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szConnServer As String, ByVal szConnDBName As String)
            Me.GetConnectionStringAsync(szVersion, szCompany, szConnServer, szConnDBName, Nothing)
        End Sub
        
        Public Overloads Sub GetConnectionStringAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szConnServer As String, ByVal szConnDBName As String, ByVal userState As Object)
            If (Me.GetConnectionStringOperationCompleted Is Nothing) Then
                Me.GetConnectionStringOperationCompleted = AddressOf Me.OnGetConnectionStringOperationCompleted
            End If
            ' szConnServer and szConnDBName are ByVal in the async form. The reply's values are in
            ' slots 1 and 2 of the completion event's results, and the Boolean is in slot 0.
            Me.InvokeAsync("GetConnectionString", New Object() {szVersion, szCompany, szConnServer, szConnDBName}, Me.GetConnectionStringOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetConnectionStringOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetConnectionStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetConnectionStringCompleted(Me, New GetConnectionStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Test", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test(ByVal p1 As String, ByVal p2 As String) As String
            ' The two strings are sent in order as elements named after the parameters, and the
            ' string reply is read from slot 0.
            Dim results() As Object = Me.Invoke("Test", New Object() {p1, p2})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TestAsync(ByVal p1 As String, ByVal p2 As String)
            Me.TestAsync(p1, p2, Nothing)
        End Sub
        
        Public Overloads Sub TestAsync(ByVal p1 As String, ByVal p2 As String, ByVal userState As Object)
            If (Me.TestOperationCompleted Is Nothing) Then
                Me.TestOperationCompleted = AddressOf Me.OnTestOperationCompleted
            End If
            Me.InvokeAsync("Test", New Object() {p1, p2}, Me.TestOperationCompleted, userState)
        End Sub
        
        Private Sub OnTestOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TestCompleted(Me, New TestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RestoreDB", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RestoreDB(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String) As String
            ' Same four strings as RestoreDBToHQ, but sent under this operation's own name and
            ' action.
            Dim results() As Object = Me.Invoke("RestoreDB", New Object() {szVersion, szCompany, szBranchId, szFileName})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RestoreDBAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String)
            Me.RestoreDBAsync(szVersion, szCompany, szBranchId, szFileName, Nothing)
        End Sub
        
        Public Overloads Sub RestoreDBAsync(ByVal szVersion As String, ByVal szCompany As String, ByVal szBranchId As String, ByVal szFileName As String, ByVal userState As Object)
            If (Me.RestoreDBOperationCompleted Is Nothing) Then
                Me.RestoreDBOperationCompleted = AddressOf Me.OnRestoreDBOperationCompleted
            End If
            Me.InvokeAsync("RestoreDB", New Object() {szVersion, szCompany, szBranchId, szFileName}, Me.RestoreDBOperationCompleted, userState)
        End Sub
        
        Private Sub OnRestoreDBOperationCompleted(ByVal arg As Object)
            If (Not (Me.RestoreDBCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RestoreDBCompleted(Me, New RestoreDBCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TestTime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestTime() As String
            ' Takes no arguments, like HelloWorld, so an empty array is passed, and a single
            ' string comes back from slot 0.
            Dim results() As Object = Me.Invoke("TestTime", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub TestTimeAsync()
            Me.TestTimeAsync(Nothing)
        End Sub
        
        Public Overloads Sub TestTimeAsync(ByVal userState As Object)
            If (Me.TestTimeOperationCompleted Is Nothing) Then
                Me.TestTimeOperationCompleted = AddressOf Me.OnTestTimeOperationCompleted
            End If
            Me.InvokeAsync("TestTime", New Object(-1) {}, Me.TestTimeOperationCompleted, userState)
        End Sub
        
        Private Sub OnTestTimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TestTimeCompleted(Me, New TestTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base CancelAsync, which cancels the pending call started with this
        ''' userState. That call then completes with its cancel flag set, and its Completed event
        ''' fires if a handler is attached.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing counts as not local and returns without any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI. System.Uri throws UriFormatException for a
            ' relative or malformed one, and this method does not catch it, so the exception
            ' reaches whoever called the Url setter or the constructor.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
