' Provides a SOAP client for a remote service that runs SQL, reads schemas, bulk-copies DataSets,
' writes byte streams, and works with files and directories on the server. Each remote operation
' has three parts. A blocking method passes its arguments to Invoke and casts the returned object
' array. Two Async overloads pass the same arguments to InvokeAsync. A private handler turns the
' completion into a typed event. The constructor reads the endpoint from application settings, and
' the shadowed Url and UseDefaultCredentials properties share one flag that decides whether
' default credentials stay on when the endpoint leaves a local server. Completion delegates are
' created lazily on the first Async call and cached in one field per operation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CloudSybelix
    
    ''' <summary>
    ''' These attributes bind the class to the SOAP binding named wsGetDataSoap, make the debugger
    ''' step over its members, and open the file in code view rather than a designer. Inheriting
    ''' SoapHttpClientProtocol supplies Invoke, InvokeAsync, CancelAsync, Url and credential
    ''' handling, which every member below relies on; no member talks to the network directly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsGetDataSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class wsGetData
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each completion delegate starts as Nothing and is filled the first time its operation's
        ''' full Async overload runs, then reused for every later call of that operation. The
        ''' handler it points to decides which event is raised, so pairing a field with the wrong
        ''' handler would deliver results under the wrong event.
        ''' </summary>
        Private File_GetNamesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetSchemaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsSchemaGetSchemaAndKeyInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsBulkCopyToSqlServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsUpdateByteStreamOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SchemaGetSchemaAndKeyInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BulkCopyToSqlServerNeuOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BulkCopyToSqlServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateByteStreamOperationCompleted As System.Threading.SendOrPostCallback
        
        Private File_UploadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private File_DownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsSetStatusCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetDatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetFileSizeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private File_ExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private File_RenameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private Dir_CreateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetFileInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsNowOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetAesIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetPartnerLogoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFileInfosDataTableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetVersionedCodeTablesExtOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsReadXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEncodedPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This flag is True once credentials are considered chosen, either because
        ''' UseDefaultCredentials was set through the shadowed property or because the constructor
        ''' found a non-local endpoint. While it stays False, moving Url from a local endpoint to a
        ''' remote one switches default credentials off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The constructor uses the settings value for the endpoint and turns on default
        ''' credentials only when that endpoint is a local server on a high port.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below. At that moment the base
            ' Url has not yet been given the settings value, so the local-to-remote check in the
            ' setter sees a null or empty base Url and never clears credentials here.
            Me.Url = My.MySettings.Default.GarlaVex_CloudSybelix_wsGetData
            ' For example, a settings value of a localhost address on port 8080 takes this branch
            ' and enables default credentials. The flag is left False so that a later switch to a
            ' remote Url can undo that choice automatically.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint leaves UseDefaultCredentials at the base default and marks the
                ' choice as explicit, so later Url changes never touch credentials on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base Url so that every assignment made through this class passes the
        ''' credential check; code that casts to the base type and sets Url bypasses it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. The current endpoint is local, nobody has set
                ' credentials explicitly, and the new value is not local. With old Url
                ' localhost:8080 and new Url on a remote host, default credentials are dropped
                ' before the switch. With two local URLs in a row, nothing changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase rather than Me so that the explicit flag stays False;
                    ' going through the shadowed property would mark credentials as user-chosen.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check needs the old
                ' base Url to still be in place.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows routes user assignments through a setter that records the choice, so the
        ''' automatic adjustment in the Url setter stops after any explicit assignment, even one
        ''' that sets the same value.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once this is True, neither the constructor logic nor the Url setter will change
                ' credentials again for the life of this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' No completed event has subscribers by default. Each handler checks the hidden backing
        ''' field VB creates for the event and raises nothing when it is Nothing. An Async call made
        ''' before any handler is attached still runs on the server, but its result and any error
        ''' are dropped.
        ''' </summary>
        Public Event File_GetNamesCompleted As File_GetNamesCompletedEventHandler
        
        Public Event wsGetSchemaCompleted As wsGetSchemaCompletedEventHandler
        
        Public Event WsSchemaGetSchemaAndKeyInfoCompleted As WsSchemaGetSchemaAndKeyInfoCompletedEventHandler
        
        Public Event WsBulkCopyToSqlServerCompleted As WsBulkCopyToSqlServerCompletedEventHandler
        
        Public Event WsExecuteSelectCompleted As WsExecuteSelectCompletedEventHandler
        
        Public Event WsExecuteScalarCompleted As WsExecuteScalarCompletedEventHandler
        
        Public Event WsExecuteNonQueryCompleted As WsExecuteNonQueryCompletedEventHandler
        
        Public Event WsUpdateByteStreamCompleted As WsUpdateByteStreamCompletedEventHandler
        
        Public Event SchemaGetSchemaAndKeyInfoCompleted As SchemaGetSchemaAndKeyInfoCompletedEventHandler
        
        Public Event BulkCopyToSqlServerNeuCompleted As BulkCopyToSqlServerNeuCompletedEventHandler
        
        Public Event BulkCopyToSqlServerCompleted As BulkCopyToSqlServerCompletedEventHandler
        
        Public Event ExecuteNonQueryCompleted As ExecuteNonQueryCompletedEventHandler
        
        Public Event ExecuteScalarCompleted As ExecuteScalarCompletedEventHandler
        
        Public Event ExecuteSelectCompleted As ExecuteSelectCompletedEventHandler
        
        Public Event UpdateByteStreamCompleted As UpdateByteStreamCompletedEventHandler
        
        Public Event File_UploadCompleted As File_UploadCompletedEventHandler
        
        Public Event File_DownloadCompleted As File_DownloadCompletedEventHandler
        
        Public Event wsSetStatusCheckCompleted As wsSetStatusCheckCompletedEventHandler
        
        Public Event wsGetDatesCompleted As wsGetDatesCompletedEventHandler
        
        Public Event wsGetFileSizeCompleted As wsGetFileSizeCompletedEventHandler
        
        Public Event File_ExistsCompleted As File_ExistsCompletedEventHandler
        
        Public Event File_RenameCompleted As File_RenameCompletedEventHandler
        
        Public Event Dir_CreateCompleted As Dir_CreateCompletedEventHandler
        
        Public Event wsGetFileInfosCompleted As wsGetFileInfosCompletedEventHandler
        
        Public Event wsNowCompleted As wsNowCompletedEventHandler
        
        Public Event wsGetAesIdsCompleted As wsGetAesIdsCompletedEventHandler
        
        Public Event wsGetPartnerLogoCompleted As wsGetPartnerLogoCompletedEventHandler
        
        Public Event GetFileInfosDataTableCompleted As GetFileInfosDataTableCompletedEventHandler
        
        Public Event wsGetVersionedCodeTablesExtCompleted As wsGetVersionedCodeTablesExtCompletedEventHandler
        
        Public Event wsReadXMLCompleted As wsReadXMLCompletedEventHandler
        
        Public Event GetEncodedPasswordCompleted As GetEncodedPasswordCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style sends one request element named after the operation,
        ''' whose children are named after the VB parameters. Renaming Verzeichnisse, Pattern or
        ''' Suchwort therefore changes the XML sent and the server may no longer bind it; the action
        ''' string is sent as the SOAPAction header and selects the server method.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_GetNames", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_GetNames(ByVal Verzeichnisse() As String, ByVal Pattern As String, ByVal Suchwort() As String) As System.Data.DataSet
            ' Invoke locates this method's metadata by the string name, so the string must match
            ' the VB method name exactly. The object array must list the arguments in parameter
            ' order because the serializer maps them by position. The call blocks until the
            ' response arrives or an exception is thrown.
            Dim results() As Object = Me.Invoke("File_GetNames", New Object() {Verzeichnisse, Pattern, Suchwort})
            ' Invoke returns the return value at index 0, followed by any ByRef values. This
            ' operation has no ByRef parameters, so the array holds only the DataSet, which the
            ' cast returns; a Nothing element stays Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' This convenience overload passes Nothing as userState. Calls made through it carry no
        ''' state object to tell them apart in the completed event or to target with CancelAsync.
        ''' </summary>
        Public Overloads Sub File_GetNamesAsync(ByVal Verzeichnisse() As String, ByVal Pattern As String, ByVal Suchwort() As String)
            Me.File_GetNamesAsync(Verzeichnisse, Pattern, Suchwort, Nothing)
        End Sub
        
        Public Overloads Sub File_GetNamesAsync(ByVal Verzeichnisse() As String, ByVal Pattern As String, ByVal Suchwort() As String, ByVal userState As Object)
            ' The delegate is created only on the first Async call. Later calls find it already
            ' set and reuse it, so no delegate is allocated per call.
            If (Me.File_GetNamesOperationCompleted Is Nothing) Then
                Me.File_GetNamesOperationCompleted = AddressOf Me.OnFile_GetNamesOperationCompleted
            End If
            ' InvokeAsync returns at once. The result arrives later through
            ' OnFile_GetNamesOperationCompleted, which receives an InvokeCompletedEventArgs
            ' carrying the results array, any error, the cancelled flag and this userState.
            Me.InvokeAsync("File_GetNames", New Object() {Verzeichnisse, Pattern, Suchwort}, Me.File_GetNamesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The argument is typed Object only to match the SendOrPostCallback signature; the cast
        ''' below assumes InvokeAsync always supplies InvokeCompletedEventArgs.
        ''' </summary>
        Private Sub OnFile_GetNamesOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_GetNamesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed whole so the typed event-args class can read index 0 itself.
                ' Error and Cancelled are passed through unchanged, so a subscriber must check
                ' them before touching the result.
                RaiseEvent File_GetNamesCompleted(Me, New File_GetNamesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the database name and an item string as two wrapped elements and expects a DataSet
        ''' back, serialized with its schema.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetSchema", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetSchema(ByVal DBName As String, ByVal item As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsGetSchema", New Object() {DBName, item})
            ' The DataSet cast is the only processing on the client; any filtering or shaping of
            ' the schema happens on the server.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsGetSchemaAsync(ByVal DBName As String, ByVal item As String)
            Me.wsGetSchemaAsync(DBName, item, Nothing)
        End Sub
        
        ''' <summary>
        ''' Like every full Async overload here, this packs the same arguments into the same order
        ''' as the blocking method, so the two paths produce identical SOAP requests.
        ''' </summary>
        Public Overloads Sub wsGetSchemaAsync(ByVal DBName As String, ByVal item As String, ByVal userState As Object)
            If (Me.wsGetSchemaOperationCompleted Is Nothing) Then
                Me.wsGetSchemaOperationCompleted = AddressOf Me.OnwsGetSchemaOperationCompleted
            End If
            Me.InvokeAsync("wsGetSchema", New Object() {DBName, item}, Me.wsGetSchemaOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetSchemaOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetSchemaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A server fault or transport failure does not throw here; it arrives in
                ' invokeArgs.Error, and the event is still raised with that error attached.
                RaiseEvent wsGetSchemaCompleted(Me, New wsGetSchemaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DBHandle is serialized by XmlSerializer from its public members. tblDef is declared as
        ''' Object, so the serializer writes its runtime type into the XML. Passing a value whose
        ''' runtime type the serializer cannot map makes the call fail before any request is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsSchemaGetSchemaAndKeyInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsSchemaGetSchemaAndKeyInfo(ByVal DBHandle As DB, ByVal tblDef As Object) As System.Data.DataSet
            ' The two arguments keep the order DBHandle, tblDef. Swapping them in the array would
            ' put each value under the other's element name.
            Dim results() As Object = Me.Invoke("WsSchemaGetSchemaAndKeyInfo", New Object() {DBHandle, tblDef})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub WsSchemaGetSchemaAndKeyInfoAsync(ByVal DBHandle As DB, ByVal tblDef As Object)
            Me.WsSchemaGetSchemaAndKeyInfoAsync(DBHandle, tblDef, Nothing)
        End Sub
        
        ''' <summary>
        ''' Callers that run several schema requests at once should give each its own userState so
        ''' the completed handler can tell the results apart.
        ''' </summary>
        Public Overloads Sub WsSchemaGetSchemaAndKeyInfoAsync(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal userState As Object)
            If (Me.WsSchemaGetSchemaAndKeyInfoOperationCompleted Is Nothing) Then
                Me.WsSchemaGetSchemaAndKeyInfoOperationCompleted = AddressOf Me.OnWsSchemaGetSchemaAndKeyInfoOperationCompleted
            End If
            Me.InvokeAsync("WsSchemaGetSchemaAndKeyInfo", New Object() {DBHandle, tblDef}, Me.WsSchemaGetSchemaAndKeyInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsSchemaGetSchemaAndKeyInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsSchemaGetSchemaAndKeyInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler runs through the synchronization context captured when InvokeAsync
                ' started. In a UI app it therefore runs on the thread that made the call.
                RaiseEvent WsSchemaGetSchemaAndKeyInfoCompleted(Me, New WsSchemaGetSchemaAndKeyInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The whole DataSet is serialized into the request body, so the message size grows with
        ''' the row count. The server's answer comes back as a single string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsBulkCopyToSqlServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsBulkCopyToSqlServer(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            ' Argument order here is DBHandle, tblDef, ds. The same order appears in the Async
            ' overload below, and both must change together if the signature changes.
            Dim results() As Object = Me.Invoke("WsBulkCopyToSqlServer", New Object() {DBHandle, tblDef, ds})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub WsBulkCopyToSqlServerAsync(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.WsBulkCopyToSqlServerAsync(DBHandle, tblDef, ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' The DataSet is serialized when the request is written, not when this method returns.
        ''' Changes made to ds while the call is pending may or may not be included, depending on
        ''' timing.
        ''' </summary>
        Public Overloads Sub WsBulkCopyToSqlServerAsync(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.WsBulkCopyToSqlServerOperationCompleted Is Nothing) Then
                Me.WsBulkCopyToSqlServerOperationCompleted = AddressOf Me.OnWsBulkCopyToSqlServerOperationCompleted
            End If
            Me.InvokeAsync("WsBulkCopyToSqlServer", New Object() {DBHandle, tblDef, ds}, Me.WsBulkCopyToSqlServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsBulkCopyToSqlServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsBulkCopyToSqlServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsBulkCopyToSqlServerCompleted(Me, New WsBulkCopyToSqlServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ErrMsg is ByRef. Its current value is sent to the server, and whatever the server
        ''' returns replaces it when the call finishes. msg is ByVal and is only sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteSelect(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("WsExecuteSelect", New Object() {DBHandle, sql, msg, ErrMsg})
            ' Index 1 holds the first ByRef value, because index 0 is always the return value when
            ' the method has one. For a response carrying a DataSet and the text "timeout",
            ' results(0) is the DataSet and results(1) is "timeout".
            ErrMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' In the Async overloads ErrMsg is ByVal, so the caller's variable is never updated. The
        ''' returned error text is available only through the event args raised on completion.
        ''' </summary>
        Public Overloads Sub WsExecuteSelectAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.WsExecuteSelectAsync(DBHandle, sql, msg, ErrMsg, Nothing)
        End Sub
        
        Public Overloads Sub WsExecuteSelectAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String, ByVal userState As Object)
            If (Me.WsExecuteSelectOperationCompleted Is Nothing) Then
                Me.WsExecuteSelectOperationCompleted = AddressOf Me.OnWsExecuteSelectOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteSelect", New Object() {DBHandle, sql, msg, ErrMsg}, Me.WsExecuteSelectOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteSelectOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteSelectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array passed here still holds the returned ErrMsg at index 1, next
                ' to the DataSet at index 0.
                RaiseEvent WsExecuteSelectCompleted(Me, New WsExecuteSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The return type is Object and the value is passed through uncast. Its runtime type is
        ''' whatever the serializer produced from the type information in the response, so callers
        ''' must convert it themselves.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteScalar(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As Object
            Dim results() As Object = Me.Invoke("WsExecuteScalar", New Object() {DBHandle, sql, msg, ErrMsg})
            ' Only ErrMsg comes back, at index 1. msg is ByVal in this operation and is never read
            ' from the response.
            ErrMsg = CType(results(1),String)
            Return results(0)
        End Function
        
        Public Overloads Sub WsExecuteScalarAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.WsExecuteScalarAsync(DBHandle, sql, msg, ErrMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The ByVal ErrMsg here is sent as input only. Compared with the blocking call, the only
        ''' difference in the request is that the updated text must be read from the event.
        ''' </summary>
        Public Overloads Sub WsExecuteScalarAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String, ByVal userState As Object)
            If (Me.WsExecuteScalarOperationCompleted Is Nothing) Then
                Me.WsExecuteScalarOperationCompleted = AddressOf Me.OnWsExecuteScalarOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteScalar", New Object() {DBHandle, sql, msg, ErrMsg}, Me.WsExecuteScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteScalarOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteScalarCompleted(Me, New WsExecuteScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both msg and ErrMsg are ByRef here, unlike WsExecuteScalar and WsExecuteSelect, so the
        ''' server can send back two strings in addition to the integer result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteNonQuery(ByVal DBHandle As DB, ByVal sql As String, ByRef msg As String, ByRef ErrMsg As String) As Integer
            Dim results() As Object = Me.Invoke("WsExecuteNonQuery", New Object() {DBHandle, sql, msg, ErrMsg})
            ' The ByRef values follow the return value in declaration order: results(0) is the
            ' integer, results(1) msg, results(2) ErrMsg. Reading them in another order would swap
            ' the two messages.
            msg = CType(results(1),String)
            ErrMsg = CType(results(2),String)
            ' The Integer cast uses VB conversion under Option Strict Off, so a Nothing element
            ' would become 0 instead of throwing.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Because msg and ErrMsg are ByVal in the Async forms, a caller moving from the blocking
        ''' call must read both messages from the completed event args.
        ''' </summary>
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.WsExecuteNonQueryAsync(DBHandle, sql, msg, ErrMsg, Nothing)
        End Sub
        
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String, ByVal userState As Object)
            If (Me.WsExecuteNonQueryOperationCompleted Is Nothing) Then
                Me.WsExecuteNonQueryOperationCompleted = AddressOf Me.OnWsExecuteNonQueryOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteNonQuery", New Object() {DBHandle, sql, msg, ErrMsg}, Me.WsExecuteNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteNonQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteNonQueryCompleted(Me, New WsExecuteNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The data array is sent as base64 text in the XML, which makes the request roughly a
        ''' third larger than the raw bytes. ID is an Object and has the same serializer limits as
        ''' tblDef above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsUpdateByteStream", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WsUpdateByteStream(ByVal DBHandle As DB, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal data() As Byte)
            ' This is a Sub, so the array Invoke returns is ignored. Success is known only because
            ' no exception was thrown.
            Me.Invoke("WsUpdateByteStream", New Object() {DBHandle, TableName, FieldName, ID, data})
        End Sub
        
        Public Overloads Sub WsUpdateByteStreamAsync(ByVal DBHandle As DB, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, ByVal data() As Byte)
            Me.WsUpdateByteStreamAsync(DBHandle, TableName, FieldName, ID, data, Nothing)
        End Sub
        
        Public Overloads Sub WsUpdateByteStreamAsync(ByVal DBHandle As DB, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, ByVal data() As Byte, ByVal userState As Object)
            If (Me.WsUpdateByteStreamOperationCompleted Is Nothing) Then
                Me.WsUpdateByteStreamOperationCompleted = AddressOf Me.OnWsUpdateByteStreamOperationCompleted
            End If
            Me.InvokeAsync("WsUpdateByteStream", New Object() {DBHandle, TableName, FieldName, ID, data}, Me.WsUpdateByteStreamOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' There is nothing to report except success, error or cancellation, which is why no typed
        ''' event-args class exists for this operation.
        ''' </summary>
        Private Sub OnWsUpdateByteStreamOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsUpdateByteStreamCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' AsyncCompletedEventArgs is built without a results array, so subscribers receive
                ' only Error, Cancelled and UserState.
                RaiseEvent WsUpdateByteStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as WsSchemaGetSchemaAndKeyInfo, but the database is named by a plain
        ''' string rather than a DBHandle object. The two are separate server operations with
        ''' different action strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SchemaGetSchemaAndKeyInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SchemaGetSchemaAndKeyInfo(ByVal DBName As String, ByVal tblDef As Object) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("SchemaGetSchemaAndKeyInfo", New Object() {DBName, tblDef})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub SchemaGetSchemaAndKeyInfoAsync(ByVal DBName As String, ByVal tblDef As Object)
            Me.SchemaGetSchemaAndKeyInfoAsync(DBName, tblDef, Nothing)
        End Sub
        
        ''' <summary>
        ''' The cached delegate for this operation is distinct from the one for
        ''' WsSchemaGetSchemaAndKeyInfo, so completions of the two schema calls never share a
        ''' handler or an event.
        ''' </summary>
        Public Overloads Sub SchemaGetSchemaAndKeyInfoAsync(ByVal DBName As String, ByVal tblDef As Object, ByVal userState As Object)
            If (Me.SchemaGetSchemaAndKeyInfoOperationCompleted Is Nothing) Then
                Me.SchemaGetSchemaAndKeyInfoOperationCompleted = AddressOf Me.OnSchemaGetSchemaAndKeyInfoOperationCompleted
            End If
            Me.InvokeAsync("SchemaGetSchemaAndKeyInfo", New Object() {DBName, tblDef}, Me.SchemaGetSchemaAndKeyInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnSchemaGetSchemaAndKeyInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SchemaGetSchemaAndKeyInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SchemaGetSchemaAndKeyInfoCompleted(Me, New SchemaGetSchemaAndKeyInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' BulkCopyToSqlServerNeu and BulkCopyToSqlServer have identical parameter lists and differ
        ''' only in the operation name and action string. Which server code runs is chosen by the
        ''' method called, not by the arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BulkCopyToSqlServerNeu", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BulkCopyToSqlServerNeu(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            Dim results() As Object = Me.Invoke("BulkCopyToSqlServerNeu", New Object() {DBName, tblDef, ds})
            ' The string returned by the server is passed through unchanged; this class does not
            ' parse or check it.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BulkCopyToSqlServerNeuAsync(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.BulkCopyToSqlServerNeuAsync(DBName, tblDef, ds, Nothing)
        End Sub
        
        Public Overloads Sub BulkCopyToSqlServerNeuAsync(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.BulkCopyToSqlServerNeuOperationCompleted Is Nothing) Then
                Me.BulkCopyToSqlServerNeuOperationCompleted = AddressOf Me.OnBulkCopyToSqlServerNeuOperationCompleted
            End If
            Me.InvokeAsync("BulkCopyToSqlServerNeu", New Object() {DBName, tblDef, ds}, Me.BulkCopyToSqlServerNeuOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This handler and OnBulkCopyToSqlServerOperationCompleted wrap the results in different
        ''' event-args classes, so each event must be subscribed separately.
        ''' </summary>
        Private Sub OnBulkCopyToSqlServerNeuOperationCompleted(ByVal arg As Object)
            If (Not (Me.BulkCopyToSqlServerNeuCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BulkCopyToSqlServerNeuCompleted(Me, New BulkCopyToSqlServerNeuCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the database by name as a string and the rows as a DataSet. The request body
        ''' carries the DataSet in full, as with WsBulkCopyToSqlServer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BulkCopyToSqlServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BulkCopyToSqlServer(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            Dim results() As Object = Me.Invoke("BulkCopyToSqlServer", New Object() {DBName, tblDef, ds})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub BulkCopyToSqlServerAsync(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.BulkCopyToSqlServerAsync(DBName, tblDef, ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' Cancelling through CancelAsync with this userState stops the client from waiting. Work
        ''' already started on the server is not rolled back by anything in this class.
        ''' </summary>
        Public Overloads Sub BulkCopyToSqlServerAsync(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.BulkCopyToSqlServerOperationCompleted Is Nothing) Then
                Me.BulkCopyToSqlServerOperationCompleted = AddressOf Me.OnBulkCopyToSqlServerOperationCompleted
            End If
            Me.InvokeAsync("BulkCopyToSqlServer", New Object() {DBName, tblDef, ds}, Me.BulkCopyToSqlServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnBulkCopyToSqlServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.BulkCopyToSqlServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BulkCopyToSqlServerCompleted(Me, New BulkCopyToSqlServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Mirrors WsExecuteNonQuery but identifies the database by name. msg and ErrMsg are both
        ''' ByRef and both come back from the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteNonQuery(ByVal DBName As String, ByVal sql As String, ByRef msg As String, ByRef ErrMsg As String) As Integer
            Dim results() As Object = Me.Invoke("ExecuteNonQuery", New Object() {DBName, sql, msg, ErrMsg})
            ' As in WsExecuteNonQuery, the order is results(1) msg then results(2) ErrMsg; index 0
            ' holds the affected-row count or other integer the server returns.
            msg = CType(results(1),String)
            ErrMsg = CType(results(2),String)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub ExecuteNonQueryAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.ExecuteNonQueryAsync(DBName, sql, msg, ErrMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The ByVal msg and ErrMsg values are sent as the initial contents of the two in/out
        ''' elements, exactly as the blocking call sends them.
        ''' </summary>
        Public Overloads Sub ExecuteNonQueryAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String, ByVal userState As Object)
            If (Me.ExecuteNonQueryOperationCompleted Is Nothing) Then
                Me.ExecuteNonQueryOperationCompleted = AddressOf Me.OnExecuteNonQueryOperationCompleted
            End If
            Me.InvokeAsync("ExecuteNonQuery", New Object() {DBName, sql, msg, ErrMsg}, Me.ExecuteNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteNonQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteNonQueryCompleted(Me, New ExecuteNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike ExecuteNonQuery, msg is ByVal here and only ErrMsg is in/out. The blocking call
        ''' therefore updates one string, not two.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteScalar(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As Object
            Dim results() As Object = Me.Invoke("ExecuteScalar", New Object() {DBName, sql, msg, ErrMsg})
            ErrMsg = CType(results(1),String)
            ' The scalar comes back as an uncast Object. A caller expecting a number must convert
            ' it, because its runtime type depends on what the response declared.
            Return results(0)
        End Function
        
        Public Overloads Sub ExecuteScalarAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.ExecuteScalarAsync(DBName, sql, msg, ErrMsg, Nothing)
        End Sub
        
        Public Overloads Sub ExecuteScalarAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String, ByVal userState As Object)
            If (Me.ExecuteScalarOperationCompleted Is Nothing) Then
                Me.ExecuteScalarOperationCompleted = AddressOf Me.OnExecuteScalarOperationCompleted
            End If
            Me.InvokeAsync("ExecuteScalar", New Object() {DBName, sql, msg, ErrMsg}, Me.ExecuteScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteScalarOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteScalarCompleted(Me, New ExecuteScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a DataSet and writes the server's error text back into ErrMsg. msg is sent one
        ''' way only.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteSelect(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ExecuteSelect", New Object() {DBName, sql, msg, ErrMsg})
            ' ErrMsg is assigned before the DataSet is returned. If the cast to DataSet throws,
            ' ErrMsg has already been updated.
            ErrMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ExecuteSelectAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.ExecuteSelectAsync(DBName, sql, msg, ErrMsg, Nothing)
        End Sub
        
        Public Overloads Sub ExecuteSelectAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String, ByVal userState As Object)
            If (Me.ExecuteSelectOperationCompleted Is Nothing) Then
                Me.ExecuteSelectOperationCompleted = AddressOf Me.OnExecuteSelectOperationCompleted
            End If
            Me.InvokeAsync("ExecuteSelect", New Object() {DBName, sql, msg, ErrMsg}, Me.ExecuteSelectOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteSelectOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteSelectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteSelectCompleted(Me, New ExecuteSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as WsUpdateByteStream, but the database is given by name. The byte array goes
        ''' out as base64 and nothing is returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateByteStream", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateByteStream(ByVal DBName As String, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal data() As Byte)
            Me.Invoke("UpdateByteStream", New Object() {DBName, TableName, FieldName, ID, data})
        End Sub
        
        Public Overloads Sub UpdateByteStreamAsync(ByVal DBName As String, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, ByVal data() As Byte)
            Me.UpdateByteStreamAsync(DBName, TableName, FieldName, ID, data, Nothing)
        End Sub
        
        Public Overloads Sub UpdateByteStreamAsync(ByVal DBName As String, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, ByVal data() As Byte, ByVal userState As Object)
            If (Me.UpdateByteStreamOperationCompleted Is Nothing) Then
                Me.UpdateByteStreamOperationCompleted = AddressOf Me.OnUpdateByteStreamOperationCompleted
            End If
            Me.InvokeAsync("UpdateByteStream", New Object() {DBName, TableName, FieldName, ID, data}, Me.UpdateByteStreamOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateByteStreamOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateByteStreamCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As with WsUpdateByteStream, subscribers get only error, cancellation and state,
                ' because the operation has no results to unpack.
                RaiseEvent UpdateByteStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' b is sent as base64 and LastWriteTime as an XML dateTime. The string result is whatever
        ''' status or path the server chooses to return.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Upload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Upload(ByVal dest As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal b() As Byte, ByVal LastWriteTime As Date) As String
            ' The order dest, b, LastWriteTime must match the parameter list; a mismatch would put
            ' the date or bytes under the wrong element and fail serialization.
            Dim results() As Object = Me.Invoke("File_Upload", New Object() {dest, b, LastWriteTime})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte, ByVal LastWriteTime As Date)
            Me.File_UploadAsync(dest, b, LastWriteTime, Nothing)
        End Sub
        
        ''' <summary>
        ''' The byte array is referenced rather than copied before InvokeAsync. Changing its
        ''' contents before the request is written could change what is uploaded.
        ''' </summary>
        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte, ByVal LastWriteTime As Date, ByVal userState As Object)
            If (Me.File_UploadOperationCompleted Is Nothing) Then
                Me.File_UploadOperationCompleted = AddressOf Me.OnFile_UploadOperationCompleted
            End If
            Me.InvokeAsync("File_Upload", New Object() {dest, b, LastWriteTime}, Me.File_UploadOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_UploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_UploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent File_UploadCompleted(Me, New File_UploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a single path and returns a FileDownload_ResultDTO. Its fields are filled entirely
        ''' by deserialization of the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Download", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Download(ByVal path As String) As FileDownload_ResultDTO
            Dim results() As Object = Me.Invoke("File_Download", New Object() {path})
            ' The cast assumes the response element deserializes to FileDownload_ResultDTO. A type
            ' mismatch surfaces here as an InvalidCastException rather than in Invoke.
            Return CType(results(0),FileDownload_ResultDTO)
        End Function
        
        Public Overloads Sub File_DownloadAsync(ByVal path As String)
            Me.File_DownloadAsync(path, Nothing)
        End Sub
        
        ''' <summary>
        ''' Download results reach subscribers of File_DownloadCompleted only. Calling the blocking
        ''' File_Download instead raises no event.
        ''' </summary>
        Public Overloads Sub File_DownloadAsync(ByVal path As String, ByVal userState As Object)
            If (Me.File_DownloadOperationCompleted Is Nothing) Then
                Me.File_DownloadOperationCompleted = AddressOf Me.OnFile_DownloadOperationCompleted
            End If
            Me.InvokeAsync("File_Download", New Object() {path}, Me.File_DownloadOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_DownloadOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_DownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent File_DownloadCompleted(Me, New File_DownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The DataSet is sent together with a table name; the method returns the server's string
        ''' reply without interpreting it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSetStatusCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSetStatusCheck(ByVal ds As System.Data.DataSet, ByVal tblname As String) As String
            Dim results() As Object = Me.Invoke("wsSetStatusCheck", New Object() {ds, tblname})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub wsSetStatusCheckAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String)
            Me.wsSetStatusCheckAsync(ds, tblname, Nothing)
        End Sub
        
        ''' <summary>
        ''' The DataSet goes out in the request, so a large table makes this a long-running call;
        ''' the Async form keeps the caller free while it is sent.
        ''' </summary>
        Public Overloads Sub wsSetStatusCheckAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String, ByVal userState As Object)
            If (Me.wsSetStatusCheckOperationCompleted Is Nothing) Then
                Me.wsSetStatusCheckOperationCompleted = AddressOf Me.OnwsSetStatusCheckOperationCompleted
            End If
            Me.InvokeAsync("wsSetStatusCheck", New Object() {ds, tblname}, Me.wsSetStatusCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsSetStatusCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsSetStatusCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsSetStatusCheckCompleted(Me, New wsSetStatusCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation has no return value, only two ByRef dates. The current values of
        ''' TimeCreated and TimeLastChanged are sent as input along with FullPath.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetDates", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub wsGetDates(ByVal FullPath As String, ByRef TimeCreated As Date, ByRef TimeLastChanged As Date)
            Dim results() As Object = Me.Invoke("wsGetDates", New Object() {FullPath, TimeCreated, TimeLastChanged})
            ' With no return value, the ByRef results start at index 0 rather than 1: results(0)
            ' is TimeCreated and results(1) is TimeLastChanged. Adding a return value to this
            ' operation would shift both indexes by one.
            TimeCreated = CType(results(0),Date)
            TimeLastChanged = CType(results(1),Date)
        End Sub
        
        ''' <summary>
        ''' The Async overloads take the dates ByVal, so the caller's variables keep their old
        ''' values; the new dates must come from the completed event args.
        ''' </summary>
        Public Overloads Sub wsGetDatesAsync(ByVal FullPath As String, ByVal TimeCreated As Date, ByVal TimeLastChanged As Date)
            Me.wsGetDatesAsync(FullPath, TimeCreated, TimeLastChanged, Nothing)
        End Sub
        
        Public Overloads Sub wsGetDatesAsync(ByVal FullPath As String, ByVal TimeCreated As Date, ByVal TimeLastChanged As Date, ByVal userState As Object)
            If (Me.wsGetDatesOperationCompleted Is Nothing) Then
                Me.wsGetDatesOperationCompleted = AddressOf Me.OnwsGetDatesOperationCompleted
            End If
            Me.InvokeAsync("wsGetDates", New Object() {FullPath, TimeCreated, TimeLastChanged}, Me.wsGetDatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetDatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetDatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results carries the two dates at indexes 0 and 1, the same layout the blocking
                ' call reads.
                RaiseEvent wsGetDatesCompleted(Me, New wsGetDatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the size as a Long, which XML carries as a 64-bit integer, so sizes past the
        ''' Integer range are not truncated on the client.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileSize(ByVal FullPath As String) As Long
            Dim results() As Object = Me.Invoke("wsGetFileSize", New Object() {FullPath})
            ' Under Option Strict Off this cast also converts a Nothing element to 0, so a zero
            ' result does not by itself distinguish an empty file from a missing value.
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub wsGetFileSizeAsync(ByVal FullPath As String)
            Me.wsGetFileSizeAsync(FullPath, Nothing)
        End Sub
        
        Public Overloads Sub wsGetFileSizeAsync(ByVal FullPath As String, ByVal userState As Object)
            If (Me.wsGetFileSizeOperationCompleted Is Nothing) Then
                Me.wsGetFileSizeOperationCompleted = AddressOf Me.OnwsGetFileSizeOperationCompleted
            End If
            Me.InvokeAsync("wsGetFileSize", New Object() {FullPath}, Me.wsGetFileSizeOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetFileSizeOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetFileSizeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetFileSizeCompleted(Me, New wsGetFileSizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result is a String, not a Boolean. Callers must compare it against whatever text the
        ''' server sends; this class does no translation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Exists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Exists(ByVal Path As String) As String
            Dim results() As Object = Me.Invoke("File_Exists", New Object() {Path})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub File_ExistsAsync(ByVal Path As String)
            Me.File_ExistsAsync(Path, Nothing)
        End Sub
        
        ''' <summary>
        ''' As everywhere here, passing the same userState to two pending calls at once is rejected
        ''' by the base class, so concurrent checks need distinct state objects.
        ''' </summary>
        Public Overloads Sub File_ExistsAsync(ByVal Path As String, ByVal userState As Object)
            If (Me.File_ExistsOperationCompleted Is Nothing) Then
                Me.File_ExistsOperationCompleted = AddressOf Me.OnFile_ExistsOperationCompleted
            End If
            Me.InvokeAsync("File_Exists", New Object() {Path}, Me.File_ExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_ExistsOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_ExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent File_ExistsCompleted(Me, New File_ExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' VonPath and NachPath are sent as separate wrapped elements in that order. The reply
        ''' string is returned as received.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Rename", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Rename(ByVal VonPath As String, ByVal NachPath As String) As String
            Dim results() As Object = Me.Invoke("File_Rename", New Object() {VonPath, NachPath})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub File_RenameAsync(ByVal VonPath As String, ByVal NachPath As String)
            Me.File_RenameAsync(VonPath, NachPath, Nothing)
        End Sub
        
        ''' <summary>
        ''' Both paths go out unchanged, so any path normalization must happen before this call or
        ''' on the server.
        ''' </summary>
        Public Overloads Sub File_RenameAsync(ByVal VonPath As String, ByVal NachPath As String, ByVal userState As Object)
            If (Me.File_RenameOperationCompleted Is Nothing) Then
                Me.File_RenameOperationCompleted = AddressOf Me.OnFile_RenameOperationCompleted
            End If
            Me.InvokeAsync("File_Rename", New Object() {VonPath, NachPath}, Me.File_RenameOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_RenameOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_RenameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent File_RenameCompleted(Me, New File_RenameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes one path and returns the server's string reply. Whether intermediate directories
        ''' are created is decided on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Dir_Create", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Dir_Create(ByVal Path As String) As String
            Dim results() As Object = Me.Invoke("Dir_Create", New Object() {Path})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub Dir_CreateAsync(ByVal Path As String)
            Me.Dir_CreateAsync(Path, Nothing)
        End Sub
        
        Public Overloads Sub Dir_CreateAsync(ByVal Path As String, ByVal userState As Object)
            If (Me.Dir_CreateOperationCompleted Is Nothing) Then
                Me.Dir_CreateOperationCompleted = AddressOf Me.OnDir_CreateOperationCompleted
            End If
            Me.InvokeAsync("Dir_Create", New Object() {Path}, Me.Dir_CreateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The handler wraps the reply string in Dir_CreateCompletedEventArgs; any failure arrives
        ''' through invokeArgs.Error rather than as an exception.
        ''' </summary>
        Private Sub OnDir_CreateOperationCompleted(ByVal arg As Object)
            If (Not (Me.Dir_CreateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Dir_CreateCompleted(Me, New Dir_CreateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a single path string named pfad and returns a DataSetAndMessage deserialized from
        ''' the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileInfos(ByVal pfad As String) As DataSetAndMessage
            Dim results() As Object = Me.Invoke("wsGetFileInfos", New Object() {pfad})
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As String)
            Me.wsGetFileInfosAsync(pfad, Nothing)
        End Sub
        
        ''' <summary>
        ''' wsGetFileInfos and GetFileInfosDataTable both take pfad but are different operations
        ''' with different return types; their events are separate as well.
        ''' </summary>
        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As String, ByVal userState As Object)
            If (Me.wsGetFileInfosOperationCompleted Is Nothing) Then
                Me.wsGetFileInfosOperationCompleted = AddressOf Me.OnwsGetFileInfosOperationCompleted
            End If
            Me.InvokeAsync("wsGetFileInfos", New Object() {pfad}, Me.wsGetFileInfosOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetFileInfosOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetFileInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetFileInfosCompleted(Me, New wsGetFileInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' An operation with no parameters; the request element is empty and the reply is a single
        ''' dateTime.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsNow", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsNow() As Date
            ' New Object(-1) {} is an array with upper bound -1, which means zero elements. This
            ' matches a method with no parameters; passing Nothing instead of an empty array is a
            ' different value.
            Dim results() As Object = Me.Invoke("wsNow", New Object(-1) {})
            ' The returned Date is the value carried in the response. Any offset or kind handling
            ' is done by the XML serializer, not by this class.
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub wsNowAsync()
            Me.wsNowAsync(Nothing)
        End Sub
        
        Public Overloads Sub wsNowAsync(ByVal userState As Object)
            If (Me.wsNowOperationCompleted Is Nothing) Then
                Me.wsNowOperationCompleted = AddressOf Me.OnwsNowOperationCompleted
            End If
            Me.InvokeAsync("wsNow", New Object(-1) {}, Me.wsNowOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsNowOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsNowCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsNowCompleted(Me, New wsNowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a string, two dates and a string array. The array becomes a sequence of child
        ''' elements inside the stati element, one per entry.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetAesIds", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetAesIds(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String) As DataSetAndMessage
            ' The argument order firmennummer, vondatum, bisdatum, stati must be kept; the two
            ' Date arguments have the same type, so swapping them would compile yet send the range
            ' reversed.
            Dim results() As Object = Me.Invoke("wsGetAesIds", New Object() {firmennummer, vondatum, bisdatum, stati})
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        Public Overloads Sub wsGetAesIdsAsync(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String)
            Me.wsGetAesIdsAsync(firmennummer, vondatum, bisdatum, stati, Nothing)
        End Sub
        
        ''' <summary>
        ''' The stati array is referenced, not copied, until InvokeAsync serializes it, so it should
        ''' not be changed while the call is pending.
        ''' </summary>
        Public Overloads Sub wsGetAesIdsAsync(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String, ByVal userState As Object)
            If (Me.wsGetAesIdsOperationCompleted Is Nothing) Then
                Me.wsGetAesIdsOperationCompleted = AddressOf Me.OnwsGetAesIdsOperationCompleted
            End If
            Me.InvokeAsync("wsGetAesIds", New Object() {firmennummer, vondatum, bisdatum, stati}, Me.wsGetAesIdsOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetAesIdsOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetAesIdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetAesIdsCompleted(Me, New wsGetAesIdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attribute on the return type tells the serializer to read the reply as base64 text
        ''' and decode it into bytes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetPartnerLogo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetPartnerLogo(ByVal PartnerNr As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("wsGetPartnerLogo", New Object() {PartnerNr})
            ' The cast returns the decoded byte array as is. A Nothing element stays Nothing, so
            ' callers that expect an image should check for it.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub wsGetPartnerLogoAsync(ByVal PartnerNr As String)
            Me.wsGetPartnerLogoAsync(PartnerNr, Nothing)
        End Sub
        
        Public Overloads Sub wsGetPartnerLogoAsync(ByVal PartnerNr As String, ByVal userState As Object)
            If (Me.wsGetPartnerLogoOperationCompleted Is Nothing) Then
                Me.wsGetPartnerLogoOperationCompleted = AddressOf Me.OnwsGetPartnerLogoOperationCompleted
            End If
            Me.InvokeAsync("wsGetPartnerLogo", New Object() {PartnerNr}, Me.wsGetPartnerLogoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Subscribers receive the decoded bytes through wsGetPartnerLogoCompletedEventArgs; no
        ''' image conversion happens in this class.
        ''' </summary>
        Private Sub OnwsGetPartnerLogoOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetPartnerLogoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetPartnerLogoCompleted(Me, New wsGetPartnerLogoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a DataSet for the given path, while wsGetFileInfos returns a DataSetAndMessage
        ''' for the same kind of input.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileInfosDataTable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfosDataTable(ByVal pfad As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetFileInfosDataTable", New Object() {pfad})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetFileInfosDataTableAsync(ByVal pfad As String)
            Me.GetFileInfosDataTableAsync(pfad, Nothing)
        End Sub
        
        Public Overloads Sub GetFileInfosDataTableAsync(ByVal pfad As String, ByVal userState As Object)
            If (Me.GetFileInfosDataTableOperationCompleted Is Nothing) Then
                Me.GetFileInfosDataTableOperationCompleted = AddressOf Me.OnGetFileInfosDataTableOperationCompleted
            End If
            Me.InvokeAsync("GetFileInfosDataTable", New Object() {pfad}, Me.GetFileInfosDataTableOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileInfosDataTableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfosDataTableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileInfosDataTableCompleted(Me, New GetFileInfosDataTableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends ProgrammVersion then Firmennummer; both are strings, so reversing them in the
        ''' array would still compile and go out silently mislabeled.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedCodeTablesExt", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedCodeTablesExt(ByVal ProgrammVersion As String, ByVal Firmennummer As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsGetVersionedCodeTablesExt", New Object() {ProgrammVersion, Firmennummer})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsGetVersionedCodeTablesExtAsync(ByVal ProgrammVersion As String, ByVal Firmennummer As String)
            Me.wsGetVersionedCodeTablesExtAsync(ProgrammVersion, Firmennummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Async overload keeps the same argument order as the blocking call; a change to one
        ''' must be made in both.
        ''' </summary>
        Public Overloads Sub wsGetVersionedCodeTablesExtAsync(ByVal ProgrammVersion As String, ByVal Firmennummer As String, ByVal userState As Object)
            If (Me.wsGetVersionedCodeTablesExtOperationCompleted Is Nothing) Then
                Me.wsGetVersionedCodeTablesExtOperationCompleted = AddressOf Me.OnwsGetVersionedCodeTablesExtOperationCompleted
            End If
            Me.InvokeAsync("wsGetVersionedCodeTablesExt", New Object() {ProgrammVersion, Firmennummer}, Me.wsGetVersionedCodeTablesExtOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetVersionedCodeTablesExtOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetVersionedCodeTablesExtCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetVersionedCodeTablesExtCompleted(Me, New wsGetVersionedCodeTablesExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ReadMode is a System.Data.XmlReadMode value and is serialized as the name of its enum
        ''' member.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsReadXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsReadXML(ByVal fullPath As String, ByVal ReadMode As XmlReadMode) As DataSetDTO
            Dim results() As Object = Me.Invoke("wsReadXML", New Object() {fullPath, ReadMode})
            ' The response is cast to DataSetDTO. The DataSet contents are read on the server from
            ' fullPath.
            Return CType(results(0),DataSetDTO)
        End Function
        
        Public Overloads Sub wsReadXMLAsync(ByVal fullPath As String, ByVal ReadMode As XmlReadMode)
            Me.wsReadXMLAsync(fullPath, ReadMode, Nothing)
        End Sub
        
        Public Overloads Sub wsReadXMLAsync(ByVal fullPath As String, ByVal ReadMode As XmlReadMode, ByVal userState As Object)
            If (Me.wsReadXMLOperationCompleted Is Nothing) Then
                Me.wsReadXMLOperationCompleted = AddressOf Me.OnwsReadXMLOperationCompleted
            End If
            Me.InvokeAsync("wsReadXML", New Object() {fullPath, ReadMode}, Me.wsReadXMLOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The handler follows the same pattern as all the others: no subscribers, no event;
        ''' otherwise the raw results are wrapped in the operation's typed args.
        ''' </summary>
        Private Sub OnwsReadXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsReadXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsReadXMLCompleted(Me, New wsReadXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The password is sent as the only element of the request body and the server's encoded
        ''' string is returned without further processing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEncodedPassword", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncodedPassword(ByVal password As String) As String
            Dim results() As Object = Me.Invoke("GetEncodedPassword", New Object() {password})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetEncodedPasswordAsync(ByVal password As String)
            Me.GetEncodedPasswordAsync(password, Nothing)
        End Sub
        
        ''' <summary>
        ''' GetEncodedPassword completions go only to GetEncodedPasswordCompleted; the lazily
        ''' created delegate is shared by every call of this operation.
        ''' </summary>
        Public Overloads Sub GetEncodedPasswordAsync(ByVal password As String, ByVal userState As Object)
            If (Me.GetEncodedPasswordOperationCompleted Is Nothing) Then
                Me.GetEncodedPasswordOperationCompleted = AddressOf Me.OnGetEncodedPasswordOperationCompleted
            End If
            Me.InvokeAsync("GetEncodedPassword", New Object() {password}, Me.GetEncodedPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetEncodedPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEncodedPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetEncodedPasswordCompleted(Me, New GetEncodedPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows exposes the protected base CancelAsync publicly. It cancels the pending call
        ''' that was started with the same userState object, and that call's completed event then
        ''' reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Calls started through the overloads without a userState were given Nothing as their
            ' state.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL counts as a local development server. It is used by the
        ''' constructor and the Url setter to choose whether default credentials are applied
        ''' automatically.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null or empty URL returns False before the Uri constructor runs, since an empty
            ' string cannot be parsed as an absolute URI.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri accepts only an absolute URI here. A relative or malformed string throws
            ' UriFormatException, which propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass. A localhost URL on port 8080 returns True. A localhost URL
            ' without a port uses the scheme default, 80 for HTTP, so it returns False. A remote
            ' host on port 8080 returns False as well. The host comparison ignores case.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
End Namespace
