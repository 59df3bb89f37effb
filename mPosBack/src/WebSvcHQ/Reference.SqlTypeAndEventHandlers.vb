' Declares the enumSQLType operation kinds and the completion-handler delegates of the WebSvcHQ
' proxy. enumSQLType carries an XML type mapping under an explicit namespace, so when
' XmlSerializer writes it, the member names rather than the numbers form part of the contract with
' the service. Each delegate pairs with one operation's own CompletedEventArgs type and fixes the
' signature a handler needs to be attached to that operation's completed event. None of the
' delegates holds state or requires a call order.
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebSvcHQ
    
    ''' <summary>
    ''' XmlSerializer writes an enum value as its member name, so renaming a member changes what
    ''' goes over the wire even though the numbers stay the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum enumSQLType
        
        ''' <summary>
        ''' With no explicit values the members number from zero, so Non is 0, the value any
        ''' unassigned enumSQLType variable or field holds.
        ''' </summary>
        Non
        
        FillDataSet
        
        FillDataTable
        
        ExecString
        
        ''' <summary>
        ''' Counting from Non = 0, ExecScalar is 4 and TestConnection is 5; code that stores or
        ''' compares the numbers depends on this order, and inserting a member shifts every later
        ''' value.
        ''' </summary>
        ExecScalar
        
        ''' <summary>
        ''' Casting an integer outside 0 to 5 to this type succeeds, but XmlSerializer rejects such
        ''' a value because it matches no member name.
        ''' </summary>
        TestConnection
    End Enum
    
    ''' <summary>
    ''' The check, upload and upload-all sync operations each have a separate delegate; a handler
    ''' typed for CheckSyncDataUploadCompletedEventArgs cannot be attached to the upload events.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub CheckSyncDataUploadCompletedEventHandler(ByVal sender As Object, ByVal e As CheckSyncDataUploadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub CompleteTransferDOCompletedEventHandler(ByVal sender As Object, ByVal e As CompleteTransferDOCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub DeleteBranchesPurchaseInOutCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteBranchesPurchaseInOutCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub DeleteTransferDOCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteTransferDOCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub DownloadMasterToBranchCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadMasterToBranchCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetBranchesPurchaseInOutCompletedEventHandler(ByVal sender As Object, ByVal e As GetBranchesPurchaseInOutCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetConnectionStringCompletedEventHandler(ByVal sender As Object, ByVal e As GetConnectionStringCompletedEventArgs)
    
    ''' <summary>
    ''' GetSoftwareVersion1 and GetSoftwareVersion are distinct delegate types with distinct args;
    ''' the numeric suffix is part of the name, so the handler must match the operation actually
    ''' started.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetSoftwareVersion1CompletedEventHandler(ByVal sender As Object, ByVal e As GetSoftwareVersion1CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub GetSoftwareVersionCompletedEventHandler(ByVal sender As Object, ByVal e As GetSoftwareVersionCompletedEventArgs)
    
    ''' <summary>
    ''' This has the same name as the delegate in the MemberWebSvc namespace but is a different
    ''' type; code importing both namespaces must qualify HelloWorldCompletedEventHandler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub LastSyncDateCompletedEventHandler(ByVal sender As Object, ByVal e As LastSyncDateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub RequestTransferDOCompletedEventHandler(ByVal sender As Object, ByVal e As RequestTransferDOCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub RestoreDBCompletedEventHandler(ByVal sender As Object, ByVal e As RestoreDBCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub RestoreDBToHQCompletedEventHandler(ByVal sender As Object, ByVal e As RestoreDBToHQCompletedEventArgs)
    
    ''' <summary>
    ''' SQLFillDataByStr and SQLFillData complete through different events with different args
    ''' types, so each needs a handler whose second parameter is its own args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SQLFillDataByStrCompletedEventHandler(ByVal sender As Object, ByVal e As SQLFillDataByStrCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SQLFillDataCompletedEventHandler(ByVal sender As Object, ByVal e As SQLFillDataCompletedEventArgs)
    
    ''' <summary>
    ''' The Zip variants pair the same way: SQLZipDataByStr has its own args type and SQLZipData has
    ''' its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SQLZipDataByStrCompletedEventHandler(ByVal sender As Object, ByVal e As SQLZipDataByStrCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SQLZipDataCompletedEventHandler(ByVal sender As Object, ByVal e As SQLZipDataCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SyncDataDownloadCompletedEventHandler(ByVal sender As Object, ByVal e As SyncDataDownloadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SyncDataDownloadImgCompletedEventHandler(ByVal sender As Object, ByVal e As SyncDataDownloadImgCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SyncDataUploadAllCompletedEventHandler(ByVal sender As Object, ByVal e As SyncDataUploadAllCompletedEventArgs)
    
    ''' <summary>
    ''' SyncDataUpload is separate from SyncDataUploadAll above; attaching to one does not observe
    ''' completions of the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SyncDataUploadCompletedEventHandler(ByVal sender As Object, ByVal e As SyncDataUploadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SyncMemberOnlyCompletedEventHandler(ByVal sender As Object, ByVal e As SyncMemberOnlyCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub SyncTransDOCompletedEventHandler(ByVal sender As Object, ByVal e As SyncTransDOCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub TestCompletedEventHandler(ByVal sender As Object, ByVal e As TestCompletedEventArgs)
    
    ''' <summary>
    ''' Test and TestTime have separate delegate and args types; a handler for one is never called
    ''' when the other finishes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub TestTimeCompletedEventHandler(ByVal sender As Object, ByVal e As TestTimeCompletedEventArgs)
    
    ''' <summary>
    ''' UploadTransactionToHQ follows the same pairing: its handler is called with sender as Object
    ''' and its own args type when that operation completes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0")>  _
    Public Delegate Sub UploadTransactionToHQCompletedEventHandler(ByVal sender As Object, ByVal e As UploadTransactionToHQCompletedEventArgs)
    
End Namespace
