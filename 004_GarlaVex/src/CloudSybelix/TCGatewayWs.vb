' Declares the delegate types used as callbacks when asynchronous web-service operations finish,
' one per operation. Each takes the sender and an arguments object that describes the completed
' call. UpdateByteStream alone uses the plain System.ComponentModel.AsyncCompletedEventArgs, so
' code that consumes a result must read it from the operation's own arguments class. The delegates
' hold no state and require no call order. Option Strict Off allows implicit narrowing conversions
' and late binding in this file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports GarlaVex.de.priralio

Namespace CloudSybelix
    
    ''' <summary>
    ''' Its arguments are the base AsyncCompletedEventArgs, so this parameter tells a handler only
    ''' whether the call failed (Error), whether it was cancelled (Cancelled) and which UserState it
    ''' carried, not a returned value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub UpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Every other handler takes an event-args class from GarlaVex.de.priralio, which the Imports
    ''' line brings into scope. Renaming or moving one of those classes breaks the matching delegate
    ''' here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub Dir_CreateCompletedEventHandler(ByVal sender As Object, ByVal e As Dir_CreateCompletedEventArgs)
    
    ''' <summary>
    ''' Download, upload, name listing, existence check and rename each have their own delegate, so
    ''' moving a handler from one of these operations to another also means changing its parameter
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As File_DownloadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_UploadCompletedEventHandler(ByVal sender As Object, ByVal e As File_UploadCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_GetNamesCompletedEventHandler(ByVal sender As Object, ByVal e As File_GetNamesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_ExistsCompletedEventHandler(ByVal sender As Object, ByVal e As File_ExistsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_RenameCompletedEventHandler(ByVal sender As Object, ByVal e As File_RenameCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub GetEncodedPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncodedPasswordCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub SchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    ''' <summary>
    ''' WsBulkCopyToSqlServer, BulkCopyToSqlServer and BulkCopyToSqlServerNeu are three distinct
    ''' delegates with three distinct argument classes, even though their names overlap. The
    ''' Ws-prefixed and plain ExecuteScalar and ExecuteNonQuery pairs are split the same way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsBulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As WsBulkCopyToSqlServerCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteScalarCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteNonQueryCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub BulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As BulkCopyToSqlServerCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub BulkCopyToSqlServerNeuCompletedEventHandler(ByVal sender As Object, ByVal e As BulkCopyToSqlServerNeuCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub ExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteNonQueryCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub ExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteScalarCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub ExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteSelectCompletedEventArgs)
    
    ''' <summary>
    ''' Like every delegate here, this one fixes only the handler's signature, and any result is
    ''' read from GetFileInfosDataTableCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub GetFileInfosDataTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosDataTableCompletedEventArgs)
End Namespace
