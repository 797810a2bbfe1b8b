Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CalsaTec.de.sybelix.www
    
    ''' <summary>
    ''' Client for the wsGetData SOAP service. Each operation has three parts: a blocking method
    ''' that calls Invoke, a pair of ...Async overloads that call InvokeAsync, and a private
    ''' On...OperationCompleted callback that turns the library's InvokeCompletedEventArgs into that
    ''' operation's own Completed event. The binding name and namespace given here go into every
    ''' request, so they must match what the service expects. DebuggerStepThrough makes the debugger
    ''' step over these methods rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsGetDataSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class wsGetData
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' These callback delegates are created on the first call to the matching ...Async overload
        ''' and reused for every later call on this instance. Nothing only means that operation has
        ''' not yet been started asynchronously.
        ''' </summary>
        Private wsDownloadPDFOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes a delegate for OnwsGetFileSizeOperationCompleted on the first wsGetFileSizeAsync
        ''' call. Every later size request reuses it.
        ''' </summary>
        Private wsGetFileSizeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsGetDatesAsync. It is Nothing until that overload first runs,
        ''' and then all of its pending calls share it.
        ''' </summary>
        Private wsGetDatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached callback for CreateNewChunkAsync, so a long run of chunk requests does not build
        ''' a new delegate for each chunk.
        ''' </summary>
        Private CreateNewChunkOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set once by wsNowAsync to point at OnwsNowOperationCompleted. No code in this class sets
        ''' it back to Nothing.
        ''' </summary>
        Private wsNowOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsTestDBOpenAsync. A Nothing value means no asynchronous database test has
        ''' been started on this instance yet.
        ''' </summary>
        Private wsTestDBOpenOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate that wsGetSchemaAsync hands to InvokeAsync. It is created on the first schema
        ''' request.
        ''' </summary>
        Private wsGetSchemaOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for wsGetAesIdsAsync, created on first use and kept for the rest of
        ''' the object's life.
        ''' </summary>
        Private wsGetAesIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for wsBulkCopyToSqlServerAsync, built on its first use and then
        ''' reused for every bulk copy.
        ''' </summary>
        Private wsBulkCopyToSqlServerOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused callback for wsSchemaGetSchemaAndKeyInfoAsync. It stays Nothing until that
        ''' operation is first started asynchronously.
        ''' </summary>
        Private wsSchemaGetSchemaAndKeyInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate to OnKundenLoginOperationCompleted, assigned by the first KundenLoginAsync
        ''' call.
        ''' </summary>
        Private KundenLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for GetMessagesAsync. Every message request after the first
        ''' reuses it.
        ''' </summary>
        Private GetMessagesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback that DataSet_GetAsync passes to InvokeAsync. It is created once and then
        ''' reused.
        ''' </summary>
        Private DataSet_GetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for the parameterless DataSet_GetAMListsAsync.
        ''' </summary>
        Private DataSet_GetAMListsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set by the first DataSet_GetAMAsync call and reused by each later one.
        ''' </summary>
        Private DataSet_GetAMOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetAMPdfAsync, whose Results carry a byte array.
        ''' </summary>
        Private GetAMPdfOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsServices_SetStatusAsync, created when that operation is first
        ''' started.
        ''' </summary>
        Private wsServices_SetStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for WsExecuteSelectAsync. It is kept apart from the multi-select delegate, so
        ''' each operation raises only its own event.
        ''' </summary>
        Private WsExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for WsExecuteMultiSelectAsync, separate from the single-select delegate above.
        ''' </summary>
        Private WsExecuteMultiSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for WsExecuteNonQueryAsync. Its Results carry both the Integer
        ''' result and the msg the service sends back.
        ''' </summary>
        Private WsExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for WsExecuteScalarAsync, created on first use.
        ''' </summary>
        Private WsExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for WsTableInsertAsync, built the first time that overload runs.
        ''' </summary>
        Private WsTableInsertOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for GetEncodedPasswordAsync.
        ''' </summary>
        Private GetEncodedPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for ReturnObjectAsync. It is set once and then reused.
        ''' </summary>
        Private ReturnObjectOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsSaveImageAsync, the eight-argument image call.
        ''' </summary>
        Private wsSaveImageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for GetFileInfosAsync.
        ''' </summary>
        Private GetFileInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsGetFileInfosAsync. It is distinct from the GetFileInfos delegate despite
        ''' the similar name, because the two operations raise different events.
        ''' </summary>
        Private wsGetFileInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for GetFileInfos2Async.
        ''' </summary>
        Private GetFileInfos2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for GetFileInfosDataTableAsync.
        ''' </summary>
        Private GetFileInfosDataTableOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for Dir_CreateAsync, created on first use.
        ''' </summary>
        Private Dir_CreateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for File_UploadAsync. Only the delegate is kept here; the uploaded bytes are
        ''' not stored on this object.
        ''' </summary>
        Private File_UploadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for File_ExistsAsync.
        ''' </summary>
        Private File_ExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for File_RenameAsync.
        ''' </summary>
        Private File_RenameOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for File_MoveAsync. It is separate from the rename delegate even
        ''' though both operations take the same two paths.
        ''' </summary>
        Private File_MoveOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for File_DownloadAsync.
        ''' </summary>
        Private File_DownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for SendMailFromInfoAsync, built when it is first needed.
        ''' </summary>
        Private SendMailFromInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for WsUpdateByteStreamAsync. That is the one operation here whose completion
        ''' event carries no Results.
        ''' </summary>
        Private WsUpdateByteStreamOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsGetZollStatiAsync.
        ''' </summary>
        Private wsGetZollStatiOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsSetStatusCheckAsync.
        ''' </summary>
        Private wsSetStatusCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsDirExistsAsync.
        ''' </summary>
        Private wsDirExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsGetPartnerLogoAsync.
        ''' </summary>
        Private wsGetPartnerLogoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsGetVersionedFormulareAsync.
        ''' </summary>
        Private wsGetVersionedFormulareOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsGetChangedFormulareAsync.
        ''' </summary>
        Private wsGetChangedFormulareOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for SagHalloAsync, created on first use.
        ''' </summary>
        Private SagHalloOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for the parameterless wsGetVersionedCodeTablesAsync.
        ''' </summary>
        Private wsGetVersionedCodeTablesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion delegate for wsGetVersionedCodeTablesExtAsync, separate from the
        ''' parameterless variant.
        ''' </summary>
        Private wsGetVersionedCodeTablesExtOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsFormular_ReadXmlAsync.
        ''' </summary>
        Private wsFormular_ReadXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsTabelle_ReadXmlAsync.
        ''' </summary>
        Private wsTabelle_ReadXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsReadXMLAsync.
        ''' </summary>
        Private wsReadXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsGetServiceStatusAsync.
        ''' </summary>
        Private wsGetServiceStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for wsServiceStatusControlAsync, the last of the completion delegates that are
        ''' built on first use.
        ''' </summary>
        Private wsServiceStatusControlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials, or when the configured address
        ''' was not local. While it is False, the Url setter may switch default credentials off
        ''' again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The address is read from the application settings once, here. Changing that setting
        ''' later does not move a proxy that already exists.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This goes through the shadowed Url setter below. MyBase.Url is still Nothing here,
            ' so the first test there is False and credentials are left alone.
            Me.Url = My.MySettings.Default.PriraLio_de_priralio_www_wsGetData
            ' If the configured value is not an absolute URI, the Uri constructor inside the check
            ' throws UriFormatException and the proxy cannot be built. Only a localhost address on
            ' port 1024 or above counts as local. In that case the logged-on Windows user's
            ' credentials are sent by default.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This uses the shadowed setter on purpose, so the base property really is
                ' switched on. Only the setter's side effect on the flag is reversed on the next
                ' statement.
                Me.UseDefaultCredentials = true
                ' This must come after the line above. The shadowed UseDefaultCredentials setter
                ' has just marked the choice as explicit, and clearing the flag keeps it implicit
                ' so the Url setter can undo it when the address moves off localhost.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local configured address the flag is set, so no later Url change will
                ' touch UseDefaultCredentials on the caller's behalf.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This uses Shadows, not Overrides. Code that holds this object through a
        ''' SoapHttpClientProtocol or WebClientProtocol reference sets the base property directly
        ''' and skips the credential handling below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Returns the base value, so an address set through a base-class reference is
                ' visible here as well.
                Return MyBase.Url
            End Get
            Set
                ' The old address is read from MyBase.Url before it is replaced; a check after the
                ' assignment would only see the new address. Default credentials are dropped only
                ' when all three hold: the current address is local, they were switched on
                ' implicitly, and the new address is not local. Example: moving from localhost on
                ' port 8080 to a remote host turns them off. The same move after a caller has set
                ' UseDefaultCredentials keeps the caller's value. When the first two conditions
                ' hold, a non-absolute new value throws UriFormatException before the assignment,
                ' and Url keeps its old value.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly, so the flag stays False. Moving back
                    ' to a local address later does not switch default credentials on again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Nothing is stored as given. The check above treats Nothing as not local, so
                ' clearing Url after an implicit local setup also switches default credentials
                ' off.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, counts as an explicit choice. After it, the
        ''' Url setter never changes this property.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads the base value. The Url setter may have changed it without touching the
                ' explicit flag.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once True, the flag stays True for this instance. Only the constructor ever sets
                ' it to False, and that runs before any caller can assign this property.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' VB backs each event with a hidden field named after the event plus "Event", for example
        ''' wsDownloadPDFCompletedEvent. The On...OperationCompleted methods test that field to see
        ''' whether anyone has subscribed.
        ''' </summary>
        Public Event wsDownloadPDFCompleted As wsDownloadPDFCompletedEventHandler
        
        ''' <summary>
        ''' Handlers run through the AsyncOperation that InvokeAsync captured. For a
        ''' wsGetFileSizeAsync call made on a UI thread they run on that thread; with no
        ''' synchronization context they run on a thread-pool thread.
        ''' </summary>
        Public Event wsGetFileSizeCompleted As wsGetFileSizeCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetDatesAsync call. The returned dates reach an asynchronous caller
        ''' only through this event.
        ''' </summary>
        Public Event wsGetDatesCompleted As wsGetDatesCompletedEventHandler
        
        ''' <summary>
        ''' Fires once for each CreateNewChunkAsync call, in the order the calls complete. That
        ''' order need not match the order in which the chunks were requested.
        ''' </summary>
        Public Event CreateNewChunkCompleted As CreateNewChunkCompletedEventHandler
        
        ''' <summary>
        ''' Raised when a wsNowAsync call ends, whether it succeeded, failed or was cancelled.
        ''' </summary>
        Public Event wsNowCompleted As wsNowCompletedEventHandler
        
        ''' <summary>
        ''' Carries the outcome of wsTestDBOpenAsync. Without a subscriber the reply text is
        ''' dropped.
        ''' </summary>
        Public Event wsTestDBOpenCompleted As wsTestDBOpenCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnwsGetSchemaOperationCompleted once for each wsGetSchemaAsync call, and only
        ''' while a handler is attached.
        ''' </summary>
        Public Event wsGetSchemaCompleted As wsGetSchemaCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetAesIdsAsync call. A failed call shows up here in Error rather than
        ''' as a thrown exception.
        ''' </summary>
        Public Event wsGetAesIdsCompleted As wsGetAesIdsCompletedEventHandler
        
        ''' <summary>
        ''' Raised when wsBulkCopyToSqlServerAsync finishes. A failure of the whole copy request
        ''' shows up in its Error.
        ''' </summary>
        Public Event wsBulkCopyToSqlServerCompleted As wsBulkCopyToSqlServerCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsSchemaGetSchemaAndKeyInfoAsync call, after success, failure or
        ''' cancellation.
        ''' </summary>
        Public Event wsSchemaGetSchemaAndKeyInfoCompleted As wsSchemaGetSchemaAndKeyInfoCompletedEventHandler
        
        ''' <summary>
        ''' Raised when a KundenLoginAsync call finishes. Attach the handler before starting the
        ''' call, because a reply that arrives with no handler is dropped.
        ''' </summary>
        Public Event KundenLoginCompleted As KundenLoginCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per GetMessagesAsync call, on the context captured when the call started.
        ''' </summary>
        Public Event GetMessagesCompleted As GetMessagesCompletedEventHandler
        
        ''' <summary>
        ''' Raised once for each DataSet_GetAsync call, that is once per SQL array sent, not once
        ''' per statement.
        ''' </summary>
        Public Event DataSet_GetCompleted As DataSet_GetCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per DataSet_GetAMListsAsync call.
        ''' </summary>
        Public Event DataSet_GetAMListsCompleted As DataSet_GetAMListsCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per DataSet_GetAMAsync call, and only when a handler is attached.
        ''' </summary>
        Public Event DataSet_GetAMCompleted As DataSet_GetAMCompletedEventHandler
        
        ''' <summary>
        ''' Raised when GetAMPdfAsync ends. The whole PDF arrives through this event in a single
        ''' piece.
        ''' </summary>
        Public Event GetAMPdfCompleted As GetAMPdfCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsServices_SetStatusAsync call.
        ''' </summary>
        Public Event wsServices_SetStatusCompleted As wsServices_SetStatusCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per WsExecuteSelectAsync call. The multi-select operation uses its own event
        ''' instead.
        ''' </summary>
        Public Event WsExecuteSelectCompleted As WsExecuteSelectCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per WsExecuteMultiSelectAsync call.
        ''' </summary>
        Public Event WsExecuteMultiSelectCompleted As WsExecuteMultiSelectCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per WsExecuteNonQueryAsync call. It is the only place where the service's
        ''' returned msg reaches an asynchronous caller.
        ''' </summary>
        Public Event WsExecuteNonQueryCompleted As WsExecuteNonQueryCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per WsExecuteScalarAsync call. The result keeps the Object typing of the
        ''' blocking form.
        ''' </summary>
        Public Event WsExecuteScalarCompleted As WsExecuteScalarCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per WsTableInsertAsync call.
        ''' </summary>
        Public Event WsTableInsertCompleted As WsTableInsertCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per GetEncodedPasswordAsync call.
        ''' </summary>
        Public Event GetEncodedPasswordCompleted As GetEncodedPasswordCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per ReturnObjectAsync call.
        ''' </summary>
        Public Event ReturnObjectCompleted As ReturnObjectCompletedEventHandler
        
        ''' <summary>
        ''' Raised once the whole wsSaveImageAsync request has completed, failed or been cancelled.
        ''' </summary>
        Public Event wsSaveImageCompleted As wsSaveImageCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per GetFileInfosAsync call. It is a different event from
        ''' wsGetFileInfosCompleted.
        ''' </summary>
        Public Event GetFileInfosCompleted As GetFileInfosCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetFileInfosAsync call. Handlers attached to GetFileInfosCompleted do
        ''' not see these calls.
        ''' </summary>
        Public Event wsGetFileInfosCompleted As wsGetFileInfosCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per GetFileInfos2Async call.
        ''' </summary>
        Public Event GetFileInfos2Completed As GetFileInfos2CompletedEventHandler
        
        ''' <summary>
        ''' Raised once per GetFileInfosDataTableAsync call.
        ''' </summary>
        Public Event GetFileInfosDataTableCompleted As GetFileInfosDataTableCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per Dir_CreateAsync call.
        ''' </summary>
        Public Event Dir_CreateCompleted As Dir_CreateCompletedEventHandler
        
        ''' <summary>
        ''' Raised after the whole File_UploadAsync request has finished or failed. No partial
        ''' progress is reported.
        ''' </summary>
        Public Event File_UploadCompleted As File_UploadCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per File_ExistsAsync call.
        ''' </summary>
        Public Event File_ExistsCompleted As File_ExistsCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per File_RenameAsync call.
        ''' </summary>
        Public Event File_RenameCompleted As File_RenameCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per File_MoveAsync call. It is kept apart from the rename event even though
        ''' the two operations take the same parameters.
        ''' </summary>
        Public Event File_MoveCompleted As File_MoveCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per File_DownloadAsync call.
        ''' </summary>
        Public Event File_DownloadCompleted As File_DownloadCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per SendMailFromInfoAsync call.
        ''' </summary>
        Public Event SendMailFromInfoCompleted As SendMailFromInfoCompletedEventHandler
        
        ''' <summary>
        ''' Handlers receive only Error, Cancelled and UserState here. There is no result to read.
        ''' </summary>
        Public Event WsUpdateByteStreamCompleted As WsUpdateByteStreamCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetZollStatiAsync call.
        ''' </summary>
        Public Event wsGetZollStatiCompleted As wsGetZollStatiCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsSetStatusCheckAsync call.
        ''' </summary>
        Public Event wsSetStatusCheckCompleted As wsSetStatusCheckCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsDirExistsAsync call.
        ''' </summary>
        Public Event wsDirExistsCompleted As wsDirExistsCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetPartnerLogoAsync call.
        ''' </summary>
        Public Event wsGetPartnerLogoCompleted As wsGetPartnerLogoCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetVersionedFormulareAsync call.
        ''' </summary>
        Public Event wsGetVersionedFormulareCompleted As wsGetVersionedFormulareCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetChangedFormulareAsync call.
        ''' </summary>
        Public Event wsGetChangedFormulareCompleted As wsGetChangedFormulareCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per SagHalloAsync call.
        ''' </summary>
        Public Event SagHalloCompleted As SagHalloCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetVersionedCodeTablesAsync call.
        ''' </summary>
        Public Event wsGetVersionedCodeTablesCompleted As wsGetVersionedCodeTablesCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetVersionedCodeTablesExtAsync call. It is separate from the event of
        ''' the parameterless variant.
        ''' </summary>
        Public Event wsGetVersionedCodeTablesExtCompleted As wsGetVersionedCodeTablesExtCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsFormular_ReadXmlAsync call.
        ''' </summary>
        Public Event wsFormular_ReadXmlCompleted As wsFormular_ReadXmlCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsTabelle_ReadXmlAsync call.
        ''' </summary>
        Public Event wsTabelle_ReadXmlCompleted As wsTabelle_ReadXmlCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsReadXMLAsync call.
        ''' </summary>
        Public Event wsReadXMLCompleted As wsReadXMLCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsGetServiceStatusAsync call.
        ''' </summary>
        Public Event wsGetServiceStatusCompleted As wsGetServiceStatusCompletedEventHandler
        
        ''' <summary>
        ''' Raised once per wsServiceStatusControlAsync call.
        ''' </summary>
        Public Event wsServiceStatusControlCompleted As wsServiceStatusControlCompletedEventHandler
        
        ''' <summary>
        ''' Invoke finds this method by the name string and takes the SOAPAction, namespaces and
        ''' Wrapped style from this attribute. With Wrapped style each parameter becomes a child
        ''' element named exactly like the VB parameter. Renaming the method, or a parameter such as
        ''' tblname, pdfTyp or id, therefore changes the request the service receives. The returned
        ''' bytes arrive base64-encoded and are held wholly in memory.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsDownloadPDF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsDownloadPDF(ByVal tblname As String, ByVal pdfTyp As Integer, ByVal id As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The argument order must match the declared parameter order, and results(0) is the
            ' return value. Invoke blocks the calling thread until the reply arrives or Timeout
            ' runs out. A fault reported by the service arrives as SoapException, a transport
            ' failure as WebException. Called on the Windows Forms UI thread, the form does not
            ' respond while the call is waiting.
            Dim results() As Object = Me.Invoke("wsDownloadPDF", New Object() {tblname, pdfTyp, id})
            ' A Nothing result stays Nothing after the cast, so callers need to test it before
            ' reading its length.
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Without a user state the completed event carries Nothing as UserState, so handlers
        ''' cannot tell concurrent calls apart.
        ''' </summary>
        Public Overloads Sub wsDownloadPDFAsync(ByVal tblname As String, ByVal pdfTyp As Integer, ByVal id As String)
            ' pdfTyp is boxed into the argument array by the overload below. tblname and id go on
            ' unchanged, and no user state is attached.
            Me.wsDownloadPDFAsync(tblname, pdfTyp, id, Nothing)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync returns at once and captures an AsyncOperation here. The callback is posted
        ''' through it, so a call started on a Windows Forms UI thread completes on that thread. The
        ''' userState also identifies this call to CancelAsync, so give each call that may be
        ''' cancelled its own object.
        ''' </summary>
        Public Overloads Sub wsDownloadPDFAsync(ByVal tblname As String, ByVal pdfTyp As Integer, ByVal id As String, ByVal userState As Object)
            ' Only the first asynchronous download pays for building the delegate. The field is
            ' never cleared, so the same delegate serves for the object's whole life.
            If (Me.wsDownloadPDFOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance. The callback therefore raises the events of
                ' the proxy that started the call, not those of another wsGetData object.
                Me.wsDownloadPDFOperationCompleted = AddressOf Me.OnwsDownloadPDFOperationCompleted
            End If
            ' This passes the same "wsDownloadPDF" name as the blocking method. Serialization
            ' therefore follows that method's attributes, including the base64Binary return, even
            ' though this overload carries none.
            Me.InvokeAsync("wsDownloadPDF", New Object() {tblname, pdfTyp, id}, Me.wsDownloadPDFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This runs once per call, after success, failure or cancellation. With no subscriber the
        ''' result and any error are dropped without notice.
        ''' </summary>
        Private Sub OnwsDownloadPDFOperationCompleted(ByVal arg As Object)
            ' Reads the hidden backing field directly. With no handler attached, the cast and the
            ' event args object are skipped.
            If (Not (Me.wsDownloadPDFCompletedEvent) Is Nothing) Then
                ' The library passes back, as the callback state, the InvokeCompletedEventArgs it
                ' built for this call, so the cast matches what InvokeAsync was given.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is handed on; the event args take the return value from
                ' it. Error is not Nothing when the call failed, and Cancelled is True after
                ' CancelAsync.
                RaiseEvent wsDownloadPDFCompleted(Me, New wsDownloadPDFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter name FullPath is the element name on the wire, including its letter case.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileSize(ByVal FullPath As String) As Long
            ' The name string must equal this method's name, because Invoke reads the SOAPAction
            ' and element names from that method's attribute. FullPath goes out unchanged; how a
            ' path is resolved is up to the service.
            Dim results() As Object = Me.Invoke("wsGetFileSize", New Object() {FullPath})
            ' In VB, CType of Nothing to Long yields 0. A 0 here therefore does not show that the
            ' reply carried a value.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' With no user state, handlers cannot match a reply to a particular FullPath. Pass one to
        ''' the overload below when several sizes are requested at once.
        ''' </summary>
        Public Overloads Sub wsGetFileSizeAsync(ByVal FullPath As String)
            Me.wsGetFileSizeAsync(FullPath, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns as soon as the request is queued. A failure while the call runs is reported in
        ''' the event's Error rather than thrown from here.
        ''' </summary>
        Public Overloads Sub wsGetFileSizeAsync(ByVal FullPath As String, ByVal userState As Object)
            If (Me.wsGetFileSizeOperationCompleted Is Nothing) Then
                Me.wsGetFileSizeOperationCompleted = AddressOf Me.OnwsGetFileSizeOperationCompleted
            End If
            ' The one-element array must match wsGetFileSize's single parameter, because
            ' serialization follows that method's declaration, found under this name.
            Me.InvokeAsync("wsGetFileSize", New Object() {FullPath}, Me.wsGetFileSizeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs through the captured AsyncOperation. For a call started on a UI thread it runs on
        ''' that thread, and handlers may then touch controls directly.
        ''' </summary>
        Private Sub OnwsGetFileSizeOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetFileSizeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the size as a boxed Long, the same value the blocking form
                ' casts.
                RaiseEvent wsGetFileSizeCompleted(Me, New wsGetFileSizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is a Sub with two ByRef dates. Both are sent in the request and both are
        ''' overwritten from the reply. With no return value, results holds only the out values:
        ''' results(0) for TimeCreated and results(1) for TimeLastChanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetDates", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub wsGetDates(ByVal FullPath As String, ByRef TimeCreated As Date, ByRef TimeLastChanged As Date)
            ' Both dates are placed in the array before sending, so their current values become
            ' request elements. If Invoke throws, the assignments below never run and the caller's
            ' variables keep their old values.
            Dim results() As Object = Me.Invoke("wsGetDates", New Object() {FullPath, TimeCreated, TimeLastChanged})
            ' This assignment order follows the declared parameter order. A Nothing entry converts
            ' to Date.MinValue rather than raising an error.
            TimeCreated = CType(results(0),Date)
            ' This is assigned after TimeCreated, and both writes happen only after a successful
            ' reply.
            TimeLastChanged = CType(results(1),Date)
        End Sub
        
        ''' <summary>
        ''' The asynchronous form takes the dates ByVal. The caller's variables are never updated;
        ''' the returned values reach only the wsGetDatesCompleted event args.
        ''' </summary>
        Public Overloads Sub wsGetDatesAsync(ByVal FullPath As String, ByVal TimeCreated As Date, ByVal TimeLastChanged As Date)
            Me.wsGetDatesAsync(FullPath, TimeCreated, TimeLastChanged, Nothing)
        End Sub
        
        ''' <summary>
        ''' The dates are copies here. The caller may change its own variables right after this
        ''' returns without affecting the queued request.
        ''' </summary>
        Public Overloads Sub wsGetDatesAsync(ByVal FullPath As String, ByVal TimeCreated As Date, ByVal TimeLastChanged As Date, ByVal userState As Object)
            If (Me.wsGetDatesOperationCompleted Is Nothing) Then
                Me.wsGetDatesOperationCompleted = AddressOf Me.OnwsGetDatesOperationCompleted
            End If
            ' The order FullPath, TimeCreated, TimeLastChanged matches wsGetDates, whose ByRef
            ' declarations make both dates come back in Results.
            Me.InvokeAsync("wsGetDates", New Object() {FullPath, TimeCreated, TimeLastChanged}, Me.wsGetDatesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per wsGetDatesAsync call. The caller's own Date variables are never touched
        ''' here.
        ''' </summary>
        Private Sub OnwsGetDatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetDatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' In Results, index 0 is TimeCreated and index 1 is TimeLastChanged, because no
                ' return value comes before them.
                RaiseEvent wsGetDatesCompleted(Me, New wsGetDatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameters idx, source, size and IsLastChunk are sent as elements with exactly these
        ''' names. size is a Long, so values above Integer.MaxValue pass unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreateNewChunk", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateNewChunk(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean) As chunk
            ' The array order idx, source, size, IsLastChunk must match the signature above.
            Dim results() As Object = Me.Invoke("CreateNewChunk", New Object() {idx, source, size, IsLastChunk})
            ' A Nothing reply stays Nothing after the cast. Reading members of the chunk without a
            ' test then throws NullReferenceException.
            Return CType(results(0),chunk)
        End Function
        
        ''' <summary>
        ''' Without a user state, the completions of several chunk requests look alike to the
        ''' handler. Pass idx or another object as the user state to tell them apart.
        ''' </summary>
        Public Overloads Sub CreateNewChunkAsync(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean)
            Me.CreateNewChunkAsync(idx, source, size, IsLastChunk, Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls for successive idx values may overlap. This code does not queue them, so their
        ''' completed events can arrive in any order.
        ''' </summary>
        Public Overloads Sub CreateNewChunkAsync(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean, ByVal userState As Object)
            If (Me.CreateNewChunkOperationCompleted Is Nothing) Then
                Me.CreateNewChunkOperationCompleted = AddressOf Me.OnCreateNewChunkOperationCompleted
            End If
            ' A new argument array is built for each call. Later changes to the caller's variables
            ' therefore cannot alter a request that is already queued.
            Me.InvokeAsync("CreateNewChunk", New Object() {idx, source, size, IsLastChunk}, Me.CreateNewChunkOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs after success, failure or cancellation alike. Check Error and Cancelled before
        ''' using the chunk.
        ''' </summary>
        Private Sub OnCreateNewChunkOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateNewChunkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the chunk object. The same Nothing case applies as in the
                ' blocking form.
                RaiseEvent CreateNewChunkCompleted(Me, New CreateNewChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation takes no parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsNow", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsNow() As Date
            ' The zero-length array New Object(-1) {} is how an operation without parameters is
            ' invoked.
            Dim results() As Object = Me.Invoke("wsNow", New Object(-1) {})
            ' A Nothing result converts to Date.MinValue, so a missing value looks like the
            ' earliest possible date.
            Return CType(results(0),Date)
        End Function
        
        ''' <summary>
        ''' There is nothing to send but the optional user state. Every wsNowAsync call made through
        ''' this overload has Nothing as its UserState.
        ''' </summary>
        Public Overloads Sub wsNowAsync()
            Me.wsNowAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the parameterless call without blocking. The time value arrives only through
        ''' wsNowCompleted.
        ''' </summary>
        Public Overloads Sub wsNowAsync(ByVal userState As Object)
            If (Me.wsNowOperationCompleted Is Nothing) Then
                Me.wsNowOperationCompleted = AddressOf Me.OnwsNowOperationCompleted
            End If
            ' Uses the same zero-length argument array as the blocking form, matching wsNow's
            ' empty parameter list.
            Me.InvokeAsync("wsNow", New Object(-1) {}, Me.wsNowOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per wsNowAsync call, after the reply, a failure or a cancellation.
        ''' </summary>
        Private Sub OnwsNowOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsNowCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) carries the Date. Any time-zone handling of the reply is left to the
                ' XML serializer.
                RaiseEvent wsNowCompleted(Me, New wsNowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' dbHandle is passed through as given; this client places no range or check on it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTestDBOpen", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsTestDBOpen(ByVal dbHandle As Integer) As String
            ' dbHandle is boxed into the array and written as an xsd:int element named dbHandle.
            ' Invoke blocks until the service answers or Timeout elapses, which is 100 seconds by
            ' default.
            Dim results() As Object = Me.Invoke("wsTestDBOpen", New Object() {dbHandle})
            ' The reply is a String, not a Boolean; what a given text means is decided by the
            ' service.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state for a single test. Concurrent tests of different handles
        ''' need the overload below to be told apart.
        ''' </summary>
        Public Overloads Sub wsTestDBOpenAsync(ByVal dbHandle As Integer)
            Me.wsTestDBOpenAsync(dbHandle, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply text arrives in wsTestDBOpenCompleted; this method itself returns nothing.
        ''' </summary>
        Public Overloads Sub wsTestDBOpenAsync(ByVal dbHandle As Integer, ByVal userState As Object)
            If (Me.wsTestDBOpenOperationCompleted Is Nothing) Then
                Me.wsTestDBOpenOperationCompleted = AddressOf Me.OnwsTestDBOpenOperationCompleted
            End If
            ' Serialization follows wsTestDBOpen, so the argument array must keep its single
            ' Integer.
            Me.InvokeAsync("wsTestDBOpen", New Object() {dbHandle}, Me.wsTestDBOpenOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsTestDBOpenOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsTestDBOpenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String, or Nothing if the service sent none.
                RaiseEvent wsTestDBOpenCompleted(Me, New wsTestDBOpenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The returned DataSet is rebuilt from the schema and rows carried in the reply. A Nothing
        ''' result stays Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetSchema", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetSchema(ByVal dbHandle As Integer, ByVal item As String) As System.Data.DataSet
            ' Each position in the array is written with the type of the matching parameter.
            ' Swapping dbHandle and item would therefore break serialization instead of sending a
            ' different request.
            Dim results() As Object = Me.Invoke("wsGetSchema", New Object() {dbHandle, item})
            ' The cast only changes the static type. The serializer has already built a DataSet or
            ' left the entry as Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetSchemaAsync(ByVal dbHandle As Integer, ByVal item As String)
            Me.wsGetSchemaAsync(dbHandle, item, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the schema request and returns at once. The DataSet comes through
        ''' wsGetSchemaCompleted.
        ''' </summary>
        Public Overloads Sub wsGetSchemaAsync(ByVal dbHandle As Integer, ByVal item As String, ByVal userState As Object)
            If (Me.wsGetSchemaOperationCompleted Is Nothing) Then
                Me.wsGetSchemaOperationCompleted = AddressOf Me.OnwsGetSchemaOperationCompleted
            End If
            ' dbHandle and item go in declared order, because request elements are matched to
            ' values by position.
            Me.InvokeAsync("wsGetSchema", New Object() {dbHandle, item}, Me.wsGetSchemaOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetSchemaOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetSchemaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet. Use it only when Error is Nothing and Cancelled is
                ' False.
                RaiseEvent wsGetSchemaCompleted(Me, New wsGetSchemaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Each entry of stati becomes its own child element inside the wrapped array element.
        ''' vondatum and bisdatum travel as xsd:dateTime values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetAesIds", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetAesIds(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String) As DataSetAndMessage
            ' vondatum and bisdatum are sent as given. This method does not check that vondatum
            ' comes before bisdatum.
            Dim results() As Object = Me.Invoke("wsGetAesIds", New Object() {firmennummer, vondatum, bisdatum, stati})
            ' The result is a DataSetAndMessage object or Nothing. Nothing beyond the cast is done
            ' to it.
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        ''' <summary>
        ''' The argument array holds a reference to stati, not a copy. Keep its entries unchanged
        ''' until wsGetAesIdsCompleted fires.
        ''' </summary>
        Public Overloads Sub wsGetAesIdsAsync(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String)
            Me.wsGetAesIdsAsync(firmennummer, vondatum, bisdatum, stati, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns once the request is queued. The DataSetAndMessage arrives only in the event.
        ''' </summary>
        Public Overloads Sub wsGetAesIdsAsync(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String, ByVal userState As Object)
            If (Me.wsGetAesIdsOperationCompleted Is Nothing) Then
                Me.wsGetAesIdsOperationCompleted = AddressOf Me.OnwsGetAesIdsOperationCompleted
            End If
            ' The four values keep the blocking method's order, so they map onto the same element
            ' names.
            Me.InvokeAsync("wsGetAesIds", New Object() {firmennummer, vondatum, bisdatum, stati}, Me.wsGetAesIdsOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetAesIdsOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetAesIdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) carries the DataSetAndMessage. On failure, Error is set instead.
                RaiseEvent wsGetAesIdsCompleted(Me, New wsGetAesIdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' tblDef is typed Object, so it is written as anyType with an xsi:type attribute. A value
        ''' whose type the serializer of this class does not know fails with
        ''' InvalidOperationException while the request is written. ds is sent together with its
        ''' schema, so the request grows with the table definitions as well as with the rows.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsBulkCopyToSqlServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsBulkCopyToSqlServer(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            ' ds is held by reference in the argument array and written out whole during Invoke.
            ' Its size therefore drives both the request size and how much of the Timeout is used.
            Dim results() As Object = Me.Invoke("wsBulkCopyToSqlServer", New Object() {dbhandle, tblDef, ds})
            ' The reply String is the only report the service gives. A Nothing reply stays
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' No user state. With large DataSets, several overlapping copies cannot be told apart in
        ''' the handler.
        ''' </summary>
        Public Overloads Sub wsBulkCopyToSqlServerAsync(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.wsBulkCopyToSqlServerAsync(dbhandle, tblDef, ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' Leave ds and tblDef unchanged until wsBulkCopyToSqlServerCompleted fires, because the
        ''' queued request refers to those same objects.
        ''' </summary>
        Public Overloads Sub wsBulkCopyToSqlServerAsync(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.wsBulkCopyToSqlServerOperationCompleted Is Nothing) Then
                Me.wsBulkCopyToSqlServerOperationCompleted = AddressOf Me.OnwsBulkCopyToSqlServerOperationCompleted
            End If
            ' The order dbhandle, tblDef, ds must match wsBulkCopyToSqlServer, whose attributes
            ' control how each value is written.
            Me.InvokeAsync("wsBulkCopyToSqlServer", New Object() {dbhandle, tblDef, ds}, Me.wsBulkCopyToSqlServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsBulkCopyToSqlServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsBulkCopyToSqlServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent wsBulkCopyToSqlServerCompleted(Me, New wsBulkCopyToSqlServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The same Object rule for tblDef applies here. Only a DataSet comes back, with no
        ''' separate message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSchemaGetSchemaAndKeyInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSchemaGetSchemaAndKeyInfo(ByVal dbhandle As Integer, ByVal tblDef As Object) As System.Data.DataSet
            ' Two values go out, the Integer handle and the anyType tblDef. The reply carries only
            ' a DataSet.
            Dim results() As Object = Me.Invoke("wsSchemaGetSchemaAndKeyInfo", New Object() {dbhandle, tblDef})
            ' The cast changes only the static type; a Nothing reply stays Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsSchemaGetSchemaAndKeyInfoAsync(ByVal dbhandle As Integer, ByVal tblDef As Object)
            Me.wsSchemaGetSchemaAndKeyInfoAsync(dbhandle, tblDef, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through wsSchemaGetSchemaAndKeyInfoCompleted.
        ''' </summary>
        Public Overloads Sub wsSchemaGetSchemaAndKeyInfoAsync(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal userState As Object)
            If (Me.wsSchemaGetSchemaAndKeyInfoOperationCompleted Is Nothing) Then
                Me.wsSchemaGetSchemaAndKeyInfoOperationCompleted = AddressOf Me.OnwsSchemaGetSchemaAndKeyInfoOperationCompleted
            End If
            ' The argument order dbhandle, tblDef must match the blocking declaration.
            Me.InvokeAsync("wsSchemaGetSchemaAndKeyInfo", New Object() {dbhandle, tblDef}, Me.wsSchemaGetSchemaAndKeyInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsSchemaGetSchemaAndKeyInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsSchemaGetSchemaAndKeyInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the returned DataSet or Nothing.
                RaiseEvent wsSchemaGetSchemaAndKeyInfoCompleted(Me, New wsSchemaGetSchemaAndKeyInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The whole login input goes as one KundenLoginInputDTO element named input. The field
        ''' layout of both DTOs must match the service's description.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/KundenLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function KundenLogin(ByVal input As KundenLoginInputDTO) As KundenLoginResultDTO
            ' input is not checked here. Whatever it holds, including Nothing, goes straight to
            ' the serializer.
            Dim results() As Object = Me.Invoke("KundenLogin", New Object() {input})
            ' A Nothing reply stays Nothing, so test the result before reading its fields.
            Return CType(results(0),KundenLoginResultDTO)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub KundenLoginAsync(ByVal input As KundenLoginInputDTO)
            Me.KundenLoginAsync(input, Nothing)
        End Sub
        
        ''' <summary>
        ''' Leave the input DTO unchanged until KundenLoginCompleted fires. The queued request holds
        ''' a reference to it, not a copy.
        ''' </summary>
        Public Overloads Sub KundenLoginAsync(ByVal input As KundenLoginInputDTO, ByVal userState As Object)
            If (Me.KundenLoginOperationCompleted Is Nothing) Then
                Me.KundenLoginOperationCompleted = AddressOf Me.OnKundenLoginOperationCompleted
            End If
            ' A one-element array, matching the single input parameter.
            Me.InvokeAsync("KundenLogin", New Object() {input}, Me.KundenLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnKundenLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.KundenLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the KundenLoginResultDTO.
                RaiseEvent KundenLoginCompleted(Me, New KundenLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' firmenNummer and userNummer are sent as strings in the given form; no padding or
        ''' trimming happens here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMessages", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessages(ByVal firmenNummer As String, ByVal userNummer As String) As DataSetDTO
            ' The two values go out in declared order, firmenNummer first. Swapping them in the
            ' array would send each one under the other's element name.
            Dim results() As Object = Me.Invoke("GetMessages", New Object() {firmenNummer, userNummer})
            ' Returns the DataSetDTO, or Nothing when the reply carries none.
            Return CType(results(0),DataSetDTO)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub GetMessagesAsync(ByVal firmenNummer As String, ByVal userNummer As String)
            Me.GetMessagesAsync(firmenNummer, userNummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSetDTO comes only through GetMessagesCompleted.
        ''' </summary>
        Public Overloads Sub GetMessagesAsync(ByVal firmenNummer As String, ByVal userNummer As String, ByVal userState As Object)
            If (Me.GetMessagesOperationCompleted Is Nothing) Then
                Me.GetMessagesOperationCompleted = AddressOf Me.OnGetMessagesOperationCompleted
            End If
            ' Same argument order as the blocking form.
            Me.InvokeAsync("GetMessages", New Object() {firmenNummer, userNummer}, Me.GetMessagesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessagesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the DataSetDTO.
                RaiseEvent GetMessagesCompleted(Me, New GetMessagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SQL strings are sent unchanged, one array element each, and one DataSet comes back
        ''' for the whole array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_Get", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_Get(ByVal sqls() As String) As System.Data.DataSet
            ' sqls is a single argument. The outer array has one element, the String array itself.
            Dim results() As Object = Me.Invoke("DataSet_Get", New Object() {sqls})
            ' One DataSet comes back for all statements. How its tables relate to the array
            ' entries is decided by the service.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub DataSet_GetAsync(ByVal sqls() As String)
            Me.DataSet_GetAsync(sqls, Nothing)
        End Sub
        
        ''' <summary>
        ''' The queued request refers to the caller's sqls array. Keep its entries unchanged until
        ''' DataSet_GetCompleted fires.
        ''' </summary>
        Public Overloads Sub DataSet_GetAsync(ByVal sqls() As String, ByVal userState As Object)
            If (Me.DataSet_GetOperationCompleted Is Nothing) Then
                Me.DataSet_GetOperationCompleted = AddressOf Me.OnDataSet_GetOperationCompleted
            End If
            ' sqls is wrapped in a one-element Object array, as in the blocking form. Passing sqls
            ' itself as the argument array would spread its strings across separate parameters.
            Me.InvokeAsync("DataSet_Get", New Object() {sqls}, Me.DataSet_GetOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent DataSet_GetCompleted(Me, New DataSet_GetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation takes no parameters and returns a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_GetAMLists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_GetAMLists() As System.Data.DataSet
            ' The argument array has zero length because the operation has no parameters. Invoke
            ' still blocks until a DataSet or an exception arrives.
            Dim results() As Object = Me.Invoke("DataSet_GetAMLists", New Object(-1) {})
            ' A Nothing reply stays Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub DataSet_GetAMListsAsync()
            Me.DataSet_GetAMListsAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Only the user state can differ between calls of this operation.
        ''' </summary>
        Public Overloads Sub DataSet_GetAMListsAsync(ByVal userState As Object)
            If (Me.DataSet_GetAMListsOperationCompleted Is Nothing) Then
                Me.DataSet_GetAMListsOperationCompleted = AddressOf Me.OnDataSet_GetAMListsOperationCompleted
            End If
            ' The same empty array as the blocking form.
            Me.InvokeAsync("DataSet_GetAMLists", New Object(-1) {}, Me.DataSet_GetAMListsOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetAMListsOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetAMListsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent DataSet_GetAMListsCompleted(Me, New DataSet_GetAMListsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' bezugsNummer is a String here, while GetAMPdf below takes the same name as Object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_GetAM", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_GetAM(ByVal bezugsNummer As String) As System.Data.DataSet
            ' bezugsNummer goes out here as a typed string element, whereas GetAMPdf sends it as
            ' anyType. Both use the element name bezugsNummer.
            Dim results() As Object = Me.Invoke("DataSet_GetAM", New Object() {bezugsNummer})
            ' A Nothing reply stays Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub DataSet_GetAMAsync(ByVal bezugsNummer As String)
            Me.DataSet_GetAMAsync(bezugsNummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through DataSet_GetAMCompleted.
        ''' </summary>
        Public Overloads Sub DataSet_GetAMAsync(ByVal bezugsNummer As String, ByVal userState As Object)
            If (Me.DataSet_GetAMOperationCompleted Is Nothing) Then
                Me.DataSet_GetAMOperationCompleted = AddressOf Me.OnDataSet_GetAMOperationCompleted
            End If
            ' A single-element array, matching the one parameter.
            Me.InvokeAsync("DataSet_GetAM", New Object() {bezugsNummer}, Me.DataSet_GetAMOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetAMOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetAMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent DataSet_GetAMCompleted(Me, New DataSet_GetAMCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Because bezugsNummer is typed Object, a String argument goes out as anyType with
        ''' xsi:type string. Argument types beyond those the serializer knows fail while the request
        ''' is written.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAMPdf", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAMPdf(ByVal bezugsNummer As Object) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The argument's runtime type becomes part of the request. A String is sent with
            ' xsi:type string, an Integer would be sent with xsi:type int.
            Dim results() As Object = Me.Invoke("GetAMPdf", New Object() {bezugsNummer})
            ' The base64 text is decoded into a Byte array. A Nothing reply stays Nothing, so test
            ' it before writing it to a file.
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub GetAMPdfAsync(ByVal bezugsNummer As Object)
            Me.GetAMPdfAsync(bezugsNummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' The runtime type of bezugsNummer is read when the request is written, so the anyType
        ''' rule applies on this path as well.
        ''' </summary>
        Public Overloads Sub GetAMPdfAsync(ByVal bezugsNummer As Object, ByVal userState As Object)
            If (Me.GetAMPdfOperationCompleted Is Nothing) Then
                Me.GetAMPdfOperationCompleted = AddressOf Me.OnGetAMPdfOperationCompleted
            End If
            ' A single-element array, as in the blocking form.
            Me.InvokeAsync("GetAMPdf", New Object() {bezugsNummer}, Me.GetAMPdfOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAMPdfOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAMPdfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the PDF bytes.
                RaiseEvent GetAMPdfCompleted(Me, New GetAMPdfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DisplayName and action are plain strings; this client does not check which action values
        ''' the service accepts.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsServices_SetStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsServices_SetStatus(ByVal DisplayName As String, ByVal action As String) As String
            ' Both strings go out unchanged. Invoke blocks until the reply text or an exception
            ' arrives.
            Dim results() As Object = Me.Invoke("wsServices_SetStatus", New Object() {DisplayName, action})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsServices_SetStatusAsync(ByVal DisplayName As String, ByVal action As String)
            Me.wsServices_SetStatusAsync(DisplayName, action, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The service's answer arrives through wsServices_SetStatusCompleted.
        ''' </summary>
        Public Overloads Sub wsServices_SetStatusAsync(ByVal DisplayName As String, ByVal action As String, ByVal userState As Object)
            If (Me.wsServices_SetStatusOperationCompleted Is Nothing) Then
                Me.wsServices_SetStatusOperationCompleted = AddressOf Me.OnwsServices_SetStatusOperationCompleted
            End If
            ' DisplayName comes before action, matching the blocking declaration.
            Me.InvokeAsync("wsServices_SetStatus", New Object() {DisplayName, action}, Me.wsServices_SetStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsServices_SetStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsServices_SetStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent wsServices_SetStatusCompleted(Me, New wsServices_SetStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' msg is ByVal, so its text goes to the service and nothing comes back into it. Compare
        ''' WsExecuteNonQuery, where msg is ByRef.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteSelect(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As System.Data.DataSet
            ' sql is sent verbatim as one text element; this method adds nothing to the statement.
            Dim results() As Object = Me.Invoke("WsExecuteSelect", New Object() {dbHandle, sql, msg})
            ' A DataSet, or Nothing when the reply carries none.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub WsExecuteSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteSelectAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through WsExecuteSelectCompleted.
        ''' </summary>
        Public Overloads Sub WsExecuteSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteSelectOperationCompleted Is Nothing) Then
                Me.WsExecuteSelectOperationCompleted = AddressOf Me.OnWsExecuteSelectOperationCompleted
            End If
            ' The order dbHandle, sql, msg matches WsExecuteSelect.
            Me.InvokeAsync("WsExecuteSelect", New Object() {dbHandle, sql, msg}, Me.WsExecuteSelectOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteSelectOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteSelectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet. msg is not returned, because it is ByVal in the
                ' blocking form.
                RaiseEvent WsExecuteSelectCompleted(Me, New WsExecuteSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This has the same parameters as WsExecuteSelect, and msg is likewise sent only.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteMultiSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteMultiSelect(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As System.Data.DataSet
            ' Same shape as WsExecuteSelect. The SOAPAction differs, so the service can tell the
            ' two calls apart.
            Dim results() As Object = Me.Invoke("WsExecuteMultiSelect", New Object() {dbHandle, sql, msg})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub WsExecuteMultiSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteMultiSelectAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet comes through WsExecuteMultiSelectCompleted.
        ''' </summary>
        Public Overloads Sub WsExecuteMultiSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteMultiSelectOperationCompleted Is Nothing) Then
                Me.WsExecuteMultiSelectOperationCompleted = AddressOf Me.OnWsExecuteMultiSelectOperationCompleted
            End If
            ' The order dbHandle, sql, msg matches WsExecuteMultiSelect.
            Me.InvokeAsync("WsExecuteMultiSelect", New Object() {dbHandle, sql, msg}, Me.WsExecuteMultiSelectOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteMultiSelectOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteMultiSelectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent WsExecuteMultiSelectCompleted(Me, New WsExecuteMultiSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' msg is ByRef: it is sent with the request and replaced by the service's value from
        ''' results(1). The Integer return value comes from results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteNonQuery(ByVal dbHandle As Integer, ByVal sql As String, ByRef msg As String) As Integer
            ' msg's current value is placed in the array before sending, so the service receives
            ' it as input too.
            Dim results() As Object = Me.Invoke("WsExecuteNonQuery", New Object() {dbHandle, sql, msg})
            ' Out values follow the return value in results, in declared parameter order. Adding a
            ' ByRef parameter before msg would shift this index.
            msg = CType(results(1),String)
            ' A Nothing return value converts to 0 in VB.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The asynchronous form takes msg ByVal. The returned message appears only in the
        ''' completed event args, never in the caller's variable.
        ''' </summary>
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            ' The caller's msg stays as it was. The service's msg arrives in the event's Results
            ' at index 1.
            Me.WsExecuteNonQueryAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. Both the Integer and the new msg arrive only through
        ''' WsExecuteNonQueryCompleted.
        ''' </summary>
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteNonQueryOperationCompleted Is Nothing) Then
                Me.WsExecuteNonQueryOperationCompleted = AddressOf Me.OnWsExecuteNonQueryOperationCompleted
            End If
            ' Serialization follows WsExecuteNonQuery, whose ByRef msg makes the reply carry msg
            ' back.
            Me.InvokeAsync("WsExecuteNonQuery", New Object() {dbHandle, sql, msg}, Me.WsExecuteNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteNonQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the Integer and Results(1) the returned msg, the same indexes the
                ' blocking form reads.
                RaiseEvent WsExecuteNonQueryCompleted(Me, New WsExecuteNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result is typed Object and returned without a cast. Its runtime type follows the
        ''' xsi:type in the reply, and it may be Nothing, so test it before converting.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteScalar(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As Object
            ' msg is sent only. The Object result keeps whatever type the reply declared.
            Dim results() As Object = Me.Invoke("WsExecuteScalar", New Object() {dbHandle, sql, msg})
            ' Returned without conversion, so the caller chooses the conversion, for example CInt
            ' after a TypeOf test.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub WsExecuteScalarAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteScalarAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The scalar arrives through WsExecuteScalarCompleted.
        ''' </summary>
        Public Overloads Sub WsExecuteScalarAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteScalarOperationCompleted Is Nothing) Then
                Me.WsExecuteScalarOperationCompleted = AddressOf Me.OnWsExecuteScalarOperationCompleted
            End If
            ' Same argument order as WsExecuteScalar.
            Me.InvokeAsync("WsExecuteScalar", New Object() {dbHandle, sql, msg}, Me.WsExecuteScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteScalarOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the uncast Object from the reply.
                RaiseEvent WsExecuteScalarCompleted(Me, New WsExecuteScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result is returned uncast as Object, as with WsExecuteScalar. ds travels with its
        ''' schema.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsTableInsert", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsTableInsert(ByVal dbHandle As Integer, ByVal sql As String, ByVal ds As System.Data.DataSet) As Object
            ' sql and ds go in one request. ds is written together with its schema, so large
            ' tables enlarge the request accordingly.
            Dim results() As Object = Me.Invoke("WsTableInsert", New Object() {dbHandle, sql, ds})
            ' The Object result is returned uncast.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub WsTableInsertAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal ds As System.Data.DataSet)
            Me.WsTableInsertAsync(dbHandle, sql, ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' Keep ds unchanged until WsTableInsertCompleted fires, because the queued request refers
        ''' to it.
        ''' </summary>
        Public Overloads Sub WsTableInsertAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.WsTableInsertOperationCompleted Is Nothing) Then
                Me.WsTableInsertOperationCompleted = AddressOf Me.OnWsTableInsertOperationCompleted
            End If
            ' The order dbHandle, sql, ds matches the blocking declaration.
            Me.InvokeAsync("WsTableInsert", New Object() {dbHandle, sql, ds}, Me.WsTableInsertOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsTableInsertOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsTableInsertCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the uncast Object.
                RaiseEvent WsTableInsertCompleted(Me, New WsTableInsertCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The password text travels in the request body exactly as given; the encoding is done by
        ''' the service, not here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEncodedPassword", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncodedPassword(ByVal password As String) As String
            ' One string goes out and one comes back. Invoke blocks until then.
            Dim results() As Object = Me.Invoke("GetEncodedPassword", New Object() {password})
            ' A Nothing reply stays Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub GetEncodedPasswordAsync(ByVal password As String)
            Me.GetEncodedPasswordAsync(password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The encoded text comes through GetEncodedPasswordCompleted.
        ''' </summary>
        Public Overloads Sub GetEncodedPasswordAsync(ByVal password As String, ByVal userState As Object)
            If (Me.GetEncodedPasswordOperationCompleted Is Nothing) Then
                Me.GetEncodedPasswordOperationCompleted = AddressOf Me.OnGetEncodedPasswordOperationCompleted
            End If
            ' A one-element array, as in the blocking form.
            Me.InvokeAsync("GetEncodedPassword", New Object() {password}, Me.GetEncodedPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetEncodedPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEncodedPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the returned String.
                RaiseEvent GetEncodedPasswordCompleted(Me, New GetEncodedPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The value goes out and comes back as anyType, so the Object serialization rule applies
        ''' both to obj and to the result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnObject", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnObject(ByVal obj As Object) As Object
            ' obj may be any type the serializer can write as anyType, such as a String or an
            ' Integer. Other types fail while the request is written, before any reply exists.
            Dim results() As Object = Me.Invoke("ReturnObject", New Object() {obj})
            ' The runtime type of the returned Object comes from the reply's xsi:type, which need
            ' not equal obj's type.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub ReturnObjectAsync(ByVal obj As Object)
            Me.ReturnObjectAsync(obj, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The echoed value arrives through ReturnObjectCompleted.
        ''' </summary>
        Public Overloads Sub ReturnObjectAsync(ByVal obj As Object, ByVal userState As Object)
            If (Me.ReturnObjectOperationCompleted Is Nothing) Then
                Me.ReturnObjectOperationCompleted = AddressOf Me.OnReturnObjectOperationCompleted
            End If
            ' A one-element array holding obj.
            Me.InvokeAsync("ReturnObject", New Object() {obj}, Me.ReturnObjectOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnObjectOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnObjectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the uncast Object.
                RaiseEvent ReturnObjectCompleted(Me, New ReturnObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' There are eight parameters, and the array below must keep the order dbHandle, tbl, fld,
        ''' par, whereFld, whereVal, arrImage, msg. arrImage is base64-encoded into the request, so
        ''' the whole image is held in memory on both sides of the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSaveImage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSaveImage(ByVal dbHandle As Integer, ByVal tbl As String, ByVal fld As String, ByVal par As String, ByVal whereFld As String, ByVal whereVal As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal arrImage() As Byte, ByVal msg As String) As String
            ' msg is ByVal and is sent only. The service's answer comes back as the returned
            ' String.
            Dim results() As Object = Me.Invoke("wsSaveImage", New Object() {dbHandle, tbl, fld, par, whereFld, whereVal, arrImage, msg})
            ' The reply String is the service's answer. A Nothing reply stays Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Example of request size: an arrImage of 30000 bytes is written as 40000 base64
        ''' characters, because every 3 bytes take 4 characters.
        ''' </summary>
        Public Overloads Sub wsSaveImageAsync(ByVal dbHandle As Integer, ByVal tbl As String, ByVal fld As String, ByVal par As String, ByVal whereFld As String, ByVal whereVal As String, ByVal arrImage() As Byte, ByVal msg As String)
            Me.wsSaveImageAsync(dbHandle, tbl, fld, par, whereFld, whereVal, arrImage, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The queued request refers to arrImage. Keep the array unchanged until
        ''' wsSaveImageCompleted fires.
        ''' </summary>
        Public Overloads Sub wsSaveImageAsync(ByVal dbHandle As Integer, ByVal tbl As String, ByVal fld As String, ByVal par As String, ByVal whereFld As String, ByVal whereVal As String, ByVal arrImage() As Byte, ByVal msg As String, ByVal userState As Object)
            If (Me.wsSaveImageOperationCompleted Is Nothing) Then
                Me.wsSaveImageOperationCompleted = AddressOf Me.OnwsSaveImageOperationCompleted
            End If
            ' The eight values must stay in the blocking method's order. arrImage in seventh place
            ' is what picks up the base64 attribute of the matching parameter.
            Me.InvokeAsync("wsSaveImage", New Object() {dbHandle, tbl, fld, par, whereFld, whereVal, arrImage, msg}, Me.wsSaveImageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per wsSaveImageAsync call, whatever the outcome.
        ''' </summary>
        Private Sub OnwsSaveImageOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsSaveImageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent wsSaveImageCompleted(Me, New wsSaveImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' version is sent as a string; the reply is a bare DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfos(ByVal version As String) As System.Data.DataSet
            ' version is sent as text. No format is checked here.
            Dim results() As Object = Me.Invoke("GetFileInfos", New Object() {version})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub GetFileInfosAsync(ByVal version As String)
            Me.GetFileInfosAsync(version, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet comes through GetFileInfosCompleted.
        ''' </summary>
        Public Overloads Sub GetFileInfosAsync(ByVal version As String, ByVal userState As Object)
            If (Me.GetFileInfosOperationCompleted Is Nothing) Then
                Me.GetFileInfosOperationCompleted = AddressOf Me.OnGetFileInfosOperationCompleted
            End If
            ' A one-element array holding version.
            Me.InvokeAsync("GetFileInfos", New Object() {version}, Me.GetFileInfosOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileInfosOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent GetFileInfosCompleted(Me, New GetFileInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' pfad is typed Object, unlike the String pfad of GetFileInfosDataTable, and follows the
        ''' anyType serialization rule.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileInfos(ByVal pfad As Object) As DataSetAndMessage
            ' The runtime type of pfad decides the xsi:type written. A String argument goes out as
            ' xsi:type string.
            Dim results() As Object = Me.Invoke("wsGetFileInfos", New Object() {pfad})
            ' A DataSetAndMessage, or Nothing.
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As Object)
            Me.wsGetFileInfosAsync(pfad, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The result comes through wsGetFileInfosCompleted.
        ''' </summary>
        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As Object, ByVal userState As Object)
            If (Me.wsGetFileInfosOperationCompleted Is Nothing) Then
                Me.wsGetFileInfosOperationCompleted = AddressOf Me.OnwsGetFileInfosOperationCompleted
            End If
            ' A one-element array holding pfad.
            Me.InvokeAsync("wsGetFileInfos", New Object() {pfad}, Me.wsGetFileInfosOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetFileInfosOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetFileInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the DataSetAndMessage.
                RaiseEvent wsGetFileInfosCompleted(Me, New wsGetFileInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This returns a DataSetAndMessage, not a bare DataSet as GetFileInfos does.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileInfos2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfos2(ByVal version As String, ByVal Kundennummer As String) As DataSetAndMessage
            ' version comes before Kundennummer, matching the declaration and the element order.
            Dim results() As Object = Me.Invoke("GetFileInfos2", New Object() {version, Kundennummer})
            ' A DataSetAndMessage, or Nothing.
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub GetFileInfos2Async(ByVal version As String, ByVal Kundennummer As String)
            Me.GetFileInfos2Async(version, Kundennummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The result arrives through GetFileInfos2Completed.
        ''' </summary>
        Public Overloads Sub GetFileInfos2Async(ByVal version As String, ByVal Kundennummer As String, ByVal userState As Object)
            If (Me.GetFileInfos2OperationCompleted Is Nothing) Then
                Me.GetFileInfos2OperationCompleted = AddressOf Me.OnGetFileInfos2OperationCompleted
            End If
            ' The same two values in the same order as the blocking form.
            Me.InvokeAsync("GetFileInfos2", New Object() {version, Kundennummer}, Me.GetFileInfos2OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileInfos2OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfos2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the DataSetAndMessage.
                RaiseEvent GetFileInfos2Completed(Me, New GetFileInfos2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' pfad is a String here and the result a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileInfosDataTable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfosDataTable(ByVal pfad As String) As System.Data.DataSet
            ' pfad goes out as a typed string element here.
            Dim results() As Object = Me.Invoke("GetFileInfosDataTable", New Object() {pfad})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub GetFileInfosDataTableAsync(ByVal pfad As String)
            Me.GetFileInfosDataTableAsync(pfad, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through GetFileInfosDataTableCompleted.
        ''' </summary>
        Public Overloads Sub GetFileInfosDataTableAsync(ByVal pfad As String, ByVal userState As Object)
            If (Me.GetFileInfosDataTableOperationCompleted Is Nothing) Then
                Me.GetFileInfosDataTableOperationCompleted = AddressOf Me.OnGetFileInfosDataTableOperationCompleted
            End If
            ' A one-element array holding pfad.
            Me.InvokeAsync("GetFileInfosDataTable", New Object() {pfad}, Me.GetFileInfosDataTableOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileInfosDataTableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfosDataTableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent GetFileInfosDataTableCompleted(Me, New GetFileInfosDataTableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result is a String, not a Boolean; how success is reported is up to the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Dir_Create", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Dir_Create(ByVal Path As String) As String
            ' Path is sent as given. Invoke blocks until the service answers.
            Dim results() As Object = Me.Invoke("Dir_Create", New Object() {Path})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub Dir_CreateAsync(ByVal Path As String)
            Me.Dir_CreateAsync(Path, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The reply arrives through Dir_CreateCompleted.
        ''' </summary>
        Public Overloads Sub Dir_CreateAsync(ByVal Path As String, ByVal userState As Object)
            If (Me.Dir_CreateOperationCompleted Is Nothing) Then
                Me.Dir_CreateOperationCompleted = AddressOf Me.OnDir_CreateOperationCompleted
            End If
            ' A one-element array holding Path.
            Me.InvokeAsync("Dir_Create", New Object() {Path}, Me.Dir_CreateOperationCompleted, userState)
        End Sub
        
        Private Sub OnDir_CreateOperationCompleted(ByVal arg As Object)
            If (Not (Me.Dir_CreateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent Dir_CreateCompleted(Me, New Dir_CreateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The whole file content goes base64-encoded in one request. Its size is bounded by
        ''' available memory and by the request limits of both ends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Upload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Upload(ByVal dest As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal b() As Byte) As String
            ' Example: a file of 3000000 bytes becomes 4000000 base64 characters in the request
            ' body, plus the SOAP envelope around it.
            Dim results() As Object = Me.Invoke("File_Upload", New Object() {dest, b})
            ' The reply text is the only report of the outcome.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte)
            Me.File_UploadAsync(dest, b, Nothing)
        End Sub
        
        ''' <summary>
        ''' The queued request refers to b. Keep the array unchanged until File_UploadCompleted
        ''' fires.
        ''' </summary>
        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte, ByVal userState As Object)
            If (Me.File_UploadOperationCompleted Is Nothing) Then
                Me.File_UploadOperationCompleted = AddressOf Me.OnFile_UploadOperationCompleted
            End If
            ' dest comes before b, matching the blocking method whose attribute marks b for
            ' base64.
            Me.InvokeAsync("File_Upload", New Object() {dest, b}, Me.File_UploadOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_UploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_UploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent File_UploadCompleted(Me, New File_UploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply is text, so callers compare strings instead of testing a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Exists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Exists(ByVal Path As String) As String
            ' Path is sent unchanged. The answer comes back as text.
            Dim results() As Object = Me.Invoke("File_Exists", New Object() {Path})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub File_ExistsAsync(ByVal Path As String)
            Me.File_ExistsAsync(Path, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The reply arrives through File_ExistsCompleted.
        ''' </summary>
        Public Overloads Sub File_ExistsAsync(ByVal Path As String, ByVal userState As Object)
            If (Me.File_ExistsOperationCompleted Is Nothing) Then
                Me.File_ExistsOperationCompleted = AddressOf Me.OnFile_ExistsOperationCompleted
            End If
            ' A one-element array holding Path.
            Me.InvokeAsync("File_Exists", New Object() {Path}, Me.File_ExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_ExistsOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_ExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String, to be compared as text.
                RaiseEvent File_ExistsCompleted(Me, New File_ExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' VonPath is the current path and NachPath the new one; swapping the two arguments is not
        ''' detected here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Rename", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Rename(ByVal VonPath As String, ByVal NachPath As String) As String
            ' VonPath is sent first and NachPath second, in the element order of the declaration.
            Dim results() As Object = Me.Invoke("File_Rename", New Object() {VonPath, NachPath})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub File_RenameAsync(ByVal VonPath As String, ByVal NachPath As String)
            Me.File_RenameAsync(VonPath, NachPath, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The reply arrives through File_RenameCompleted.
        ''' </summary>
        Public Overloads Sub File_RenameAsync(ByVal VonPath As String, ByVal NachPath As String, ByVal userState As Object)
            If (Me.File_RenameOperationCompleted Is Nothing) Then
                Me.File_RenameOperationCompleted = AddressOf Me.OnFile_RenameOperationCompleted
            End If
            ' Same order as the blocking form, VonPath first.
            Me.InvokeAsync("File_Rename", New Object() {VonPath, NachPath}, Me.File_RenameOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_RenameOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_RenameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent File_RenameCompleted(Me, New File_RenameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This has the same parameter pair as File_Rename and also returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Move", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Move(ByVal VonPath As String, ByVal NachPath As String) As String
            ' Same two elements as File_Rename. Only the SOAPAction and operation name differ.
            Dim results() As Object = Me.Invoke("File_Move", New Object() {VonPath, NachPath})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub File_MoveAsync(ByVal VonPath As String, ByVal NachPath As String)
            Me.File_MoveAsync(VonPath, NachPath, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The reply arrives through File_MoveCompleted.
        ''' </summary>
        Public Overloads Sub File_MoveAsync(ByVal VonPath As String, ByVal NachPath As String, ByVal userState As Object)
            If (Me.File_MoveOperationCompleted Is Nothing) Then
                Me.File_MoveOperationCompleted = AddressOf Me.OnFile_MoveOperationCompleted
            End If
            ' VonPath first, then NachPath.
            Me.InvokeAsync("File_Move", New Object() {VonPath, NachPath}, Me.File_MoveOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_MoveOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_MoveCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent File_MoveCompleted(Me, New File_MoveCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The result is a single FileDownload_ResultDTO; a Nothing reply stays Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Download", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Download(ByVal path As String) As FileDownload_ResultDTO
            ' path is sent as a typed string element. Invoke blocks until the DTO or an exception
            ' arrives.
            Dim results() As Object = Me.Invoke("File_Download", New Object() {path})
            ' The cast only changes the static type of the deserialized DTO.
            Return CType(results(0),FileDownload_ResultDTO)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub File_DownloadAsync(ByVal path As String)
            Me.File_DownloadAsync(path, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DTO arrives through File_DownloadCompleted.
        ''' </summary>
        Public Overloads Sub File_DownloadAsync(ByVal path As String, ByVal userState As Object)
            If (Me.File_DownloadOperationCompleted Is Nothing) Then
                Me.File_DownloadOperationCompleted = AddressOf Me.OnFile_DownloadOperationCompleted
            End If
            ' A one-element array holding path.
            Me.InvokeAsync("File_Download", New Object() {path}, Me.File_DownloadOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_DownloadOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_DownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the FileDownload_ResultDTO.
                RaiseEvent File_DownloadCompleted(Me, New File_DownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' attachments is sent as a string array with one element per entry. The returned String is
        ''' the only report of the outcome.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendMailFromInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendMailFromInfo(ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String) As String
            ' The six values keep the declared order, with attachments last as a string array.
            Dim results() As Object = Me.Invoke("SendMailFromInfo", New Object() {infoSend, toAddress, toName, subject, body, attachments})
            ' The reply String, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub SendMailFromInfoAsync(ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String)
            Me.SendMailFromInfoAsync(infoSend, toAddress, toName, subject, body, attachments, Nothing)
        End Sub
        
        ''' <summary>
        ''' The queued request refers to attachments. Keep the array unchanged until
        ''' SendMailFromInfoCompleted fires.
        ''' </summary>
        Public Overloads Sub SendMailFromInfoAsync(ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String, ByVal userState As Object)
            If (Me.SendMailFromInfoOperationCompleted Is Nothing) Then
                Me.SendMailFromInfoOperationCompleted = AddressOf Me.OnSendMailFromInfoOperationCompleted
            End If
            ' The order infoSend, toAddress, toName, subject, body, attachments matches the
            ' blocking method.
            Me.InvokeAsync("SendMailFromInfo", New Object() {infoSend, toAddress, toName, subject, body, attachments}, Me.SendMailFromInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendMailFromInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendMailFromInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent SendMailFromInfoCompleted(Me, New SendMailFromInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is a Sub, and the value Invoke returns is discarded. Success is shown only by the
        ''' absence of an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsUpdateByteStream", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WsUpdateByteStream(ByVal dbHandle As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal id As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal data() As Byte)
            ' The Object array that Invoke returns is not kept. With no return value and no ByRef
            ' parameters, it holds nothing the caller needs.
            Me.Invoke("WsUpdateByteStream", New Object() {dbHandle, TableName, FieldName, id, data})
        End Sub
        
        ''' <summary>
        ''' data is serialized as base64 through the blocking method's attribute, looked up by the
        ''' operation name.
        ''' </summary>
        Public Overloads Sub WsUpdateByteStreamAsync(ByVal dbHandle As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal id As String, ByVal data() As Byte)
            ' Shorthand without a user state.
            Me.WsUpdateByteStreamAsync(dbHandle, TableName, FieldName, id, data, Nothing)
        End Sub
        
        ''' <summary>
        ''' The queued request refers to data. Keep the array unchanged until
        ''' WsUpdateByteStreamCompleted fires.
        ''' </summary>
        Public Overloads Sub WsUpdateByteStreamAsync(ByVal dbHandle As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal id As String, ByVal data() As Byte, ByVal userState As Object)
            If (Me.WsUpdateByteStreamOperationCompleted Is Nothing) Then
                Me.WsUpdateByteStreamOperationCompleted = AddressOf Me.OnWsUpdateByteStreamOperationCompleted
            End If
            ' The five values keep the blocking order, so data in fifth place picks up its base64
            ' attribute.
            Me.InvokeAsync("WsUpdateByteStream", New Object() {dbHandle, TableName, FieldName, id, data}, Me.WsUpdateByteStreamOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The only completion handler here that builds AsyncCompletedEventArgs instead of a typed
        ''' args object.
        ''' </summary>
        Private Sub OnWsUpdateByteStreamOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsUpdateByteStreamCompletedEvent) Is Nothing) Then
                ' The cast is still needed to read Error, Cancelled and UserState, even though
                ' Results goes unused.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value, the event uses a plain AsyncCompletedEventArgs without
                ' Results. Check Error to learn of a failure.
                RaiseEvent WsUpdateByteStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The DataSet goes out with its schema, and a second DataSet comes back. Changes made by
        ''' the service do not flow into the one passed in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetZollStati", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetZollStati(ByVal ds As System.Data.DataSet, ByVal tblname As String) As System.Data.DataSet
            ' ds goes out with its schema. The returned DataSet is a separate object built from
            ' the reply.
            Dim results() As Object = Me.Invoke("wsGetZollStati", New Object() {ds, tblname})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetZollStatiAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String)
            Me.wsGetZollStatiAsync(ds, tblname, Nothing)
        End Sub
        
        ''' <summary>
        ''' Keep ds unchanged until wsGetZollStatiCompleted fires, because the queued request refers
        ''' to it.
        ''' </summary>
        Public Overloads Sub wsGetZollStatiAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String, ByVal userState As Object)
            If (Me.wsGetZollStatiOperationCompleted Is Nothing) Then
                Me.wsGetZollStatiOperationCompleted = AddressOf Me.OnwsGetZollStatiOperationCompleted
            End If
            ' ds comes before tblname, matching the blocking method.
            Me.InvokeAsync("wsGetZollStati", New Object() {ds, tblname}, Me.wsGetZollStatiOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetZollStatiOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetZollStatiCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the new DataSet, not the one that was sent.
                RaiseEvent wsGetZollStatiCompleted(Me, New wsGetZollStatiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This has the same inputs as wsGetZollStati but returns a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSetStatusCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSetStatusCheck(ByVal ds As System.Data.DataSet, ByVal tblname As String) As String
            ' The same two inputs as wsGetZollStati. Only the reply type differs.
            Dim results() As Object = Me.Invoke("wsSetStatusCheck", New Object() {ds, tblname})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsSetStatusCheckAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String)
            Me.wsSetStatusCheckAsync(ds, tblname, Nothing)
        End Sub
        
        ''' <summary>
        ''' Keep ds unchanged until wsSetStatusCheckCompleted fires.
        ''' </summary>
        Public Overloads Sub wsSetStatusCheckAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String, ByVal userState As Object)
            If (Me.wsSetStatusCheckOperationCompleted Is Nothing) Then
                Me.wsSetStatusCheckOperationCompleted = AddressOf Me.OnwsSetStatusCheckOperationCompleted
            End If
            ' ds first, then tblname.
            Me.InvokeAsync("wsSetStatusCheck", New Object() {ds, tblname}, Me.wsSetStatusCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsSetStatusCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsSetStatusCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent wsSetStatusCheckCompleted(Me, New wsSetStatusCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both path and the result are typed Object. The result's runtime type follows the
        ''' xsi:type in the reply, so test it before treating it as a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsDirExists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsDirExists(ByVal path As Object) As Object
            ' path is written as anyType, so a String argument carries xsi:type string.
            Dim results() As Object = Me.Invoke("wsDirExists", New Object() {path})
            ' Returned without a cast. Use a TypeOf test before DirectCast to Boolean.
            Return results(0)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsDirExistsAsync(ByVal path As Object)
            Me.wsDirExistsAsync(path, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The Object result arrives through wsDirExistsCompleted.
        ''' </summary>
        Public Overloads Sub wsDirExistsAsync(ByVal path As Object, ByVal userState As Object)
            If (Me.wsDirExistsOperationCompleted Is Nothing) Then
                Me.wsDirExistsOperationCompleted = AddressOf Me.OnwsDirExistsOperationCompleted
            End If
            ' A one-element array holding path.
            Me.InvokeAsync("wsDirExists", New Object() {path}, Me.wsDirExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsDirExistsOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsDirExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the uncast Object.
                RaiseEvent wsDirExistsCompleted(Me, New wsDirExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A Nothing result stays Nothing; callers need to test it before building an image from
        ''' the bytes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetPartnerLogo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetPartnerLogo(ByVal PartnerNr As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' PartnerNr is sent as text. The reply is decoded from base64 into bytes.
            Dim results() As Object = Me.Invoke("wsGetPartnerLogo", New Object() {PartnerNr})
            ' The cast only changes the static type of the decoded array.
            Return CType(results(0),Byte())
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetPartnerLogoAsync(ByVal PartnerNr As String)
            Me.wsGetPartnerLogoAsync(PartnerNr, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The logo bytes arrive through wsGetPartnerLogoCompleted.
        ''' </summary>
        Public Overloads Sub wsGetPartnerLogoAsync(ByVal PartnerNr As String, ByVal userState As Object)
            If (Me.wsGetPartnerLogoOperationCompleted Is Nothing) Then
                Me.wsGetPartnerLogoOperationCompleted = AddressOf Me.OnwsGetPartnerLogoOperationCompleted
            End If
            ' A one-element array holding PartnerNr.
            Me.InvokeAsync("wsGetPartnerLogo", New Object() {PartnerNr}, Me.wsGetPartnerLogoOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetPartnerLogoOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetPartnerLogoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the logo bytes, or Nothing.
                RaiseEvent wsGetPartnerLogoCompleted(Me, New wsGetPartnerLogoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' lst goes out as a wrapped string array. IsNullable False marks the reply's array items
        ''' as non-nillable FormularVersionDTO elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedFormulare", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedFormulare(ByVal lst() As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> FormularVersionDTO()
            ' lst goes out as a wrapped array: one string element per entry inside an element
            ' named lst.
            Dim results() As Object = Me.Invoke("wsGetVersionedFormulare", New Object() {lst})
            ' Test the result for Nothing as well as for zero length before looping over it.
            Return CType(results(0),FormularVersionDTO())
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetVersionedFormulareAsync(ByVal lst() As String)
            Me.wsGetVersionedFormulareAsync(lst, Nothing)
        End Sub
        
        ''' <summary>
        ''' The queued request refers to lst. Keep its entries unchanged until
        ''' wsGetVersionedFormulareCompleted fires.
        ''' </summary>
        Public Overloads Sub wsGetVersionedFormulareAsync(ByVal lst() As String, ByVal userState As Object)
            If (Me.wsGetVersionedFormulareOperationCompleted Is Nothing) Then
                Me.wsGetVersionedFormulareOperationCompleted = AddressOf Me.OnwsGetVersionedFormulareOperationCompleted
            End If
            ' lst is wrapped in a one-element Object array, so the String array stays a single
            ' argument.
            Me.InvokeAsync("wsGetVersionedFormulare", New Object() {lst}, Me.wsGetVersionedFormulareOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetVersionedFormulareOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetVersionedFormulareCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the FormularVersionDTO array.
                RaiseEvent wsGetVersionedFormulareCompleted(Me, New wsGetVersionedFormulareCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation takes no parameters and returns the same FormularVersionDTO array type as
        ''' wsGetVersionedFormulare.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetChangedFormulare", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetChangedFormulare() As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> FormularVersionDTO()
            ' Zero-length argument array, since the operation has no parameters.
            Dim results() As Object = Me.Invoke("wsGetChangedFormulare", New Object(-1) {})
            ' Test for Nothing as well as for zero length before use.
            Return CType(results(0),FormularVersionDTO())
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetChangedFormulareAsync()
            Me.wsGetChangedFormulareAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The array arrives through wsGetChangedFormulareCompleted.
        ''' </summary>
        Public Overloads Sub wsGetChangedFormulareAsync(ByVal userState As Object)
            If (Me.wsGetChangedFormulareOperationCompleted Is Nothing) Then
                Me.wsGetChangedFormulareOperationCompleted = AddressOf Me.OnwsGetChangedFormulareOperationCompleted
            End If
            ' The same empty array as the blocking form.
            Me.InvokeAsync("wsGetChangedFormulare", New Object(-1) {}, Me.wsGetChangedFormulareOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetChangedFormulareOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetChangedFormulareCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the FormularVersionDTO array.
                RaiseEvent wsGetChangedFormulareCompleted(Me, New wsGetChangedFormulareCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This sends one string and returns one string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SagHallo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SagHallo(ByVal name As String) As String
            ' name is sent as a typed string element.
            Dim results() As Object = Me.Invoke("SagHallo", New Object() {name})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub SagHalloAsync(ByVal name As String)
            Me.SagHalloAsync(name, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The reply arrives through SagHalloCompleted.
        ''' </summary>
        Public Overloads Sub SagHalloAsync(ByVal name As String, ByVal userState As Object)
            If (Me.SagHalloOperationCompleted Is Nothing) Then
                Me.SagHalloOperationCompleted = AddressOf Me.OnSagHalloOperationCompleted
            End If
            ' A one-element array holding name.
            Me.InvokeAsync("SagHallo", New Object() {name}, Me.SagHalloOperationCompleted, userState)
        End Sub
        
        Private Sub OnSagHalloOperationCompleted(ByVal arg As Object)
            If (Not (Me.SagHalloCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent SagHalloCompleted(Me, New SagHalloCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation takes no parameters. The reply is an array whose items are marked
        ''' non-nillable, like the form lists above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedCodeTables", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedCodeTables() As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> CodeTabelleVersionDTO()
            ' Zero-length argument array for an operation without parameters.
            Dim results() As Object = Me.Invoke("wsGetVersionedCodeTables", New Object(-1) {})
            ' Test for Nothing as well as for zero length before use.
            Return CType(results(0),CodeTabelleVersionDTO())
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetVersionedCodeTablesAsync()
            Me.wsGetVersionedCodeTablesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The array arrives through wsGetVersionedCodeTablesCompleted.
        ''' </summary>
        Public Overloads Sub wsGetVersionedCodeTablesAsync(ByVal userState As Object)
            If (Me.wsGetVersionedCodeTablesOperationCompleted Is Nothing) Then
                Me.wsGetVersionedCodeTablesOperationCompleted = AddressOf Me.OnwsGetVersionedCodeTablesOperationCompleted
            End If
            ' The same empty array as the blocking form.
            Me.InvokeAsync("wsGetVersionedCodeTables", New Object(-1) {}, Me.wsGetVersionedCodeTablesOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetVersionedCodeTablesOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetVersionedCodeTablesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the CodeTabelleVersionDTO array.
                RaiseEvent wsGetVersionedCodeTablesCompleted(Me, New wsGetVersionedCodeTablesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike wsGetVersionedCodeTables, this takes ProgrammVersion and Firmennummer and returns
        ''' a DataSet, not a DTO array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedCodeTablesExt", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedCodeTablesExt(ByVal ProgrammVersion As String, ByVal Firmennummer As String) As System.Data.DataSet
            ' ProgrammVersion comes before Firmennummer, matching the declaration and the element
            ' order.
            Dim results() As Object = Me.Invoke("wsGetVersionedCodeTablesExt", New Object() {ProgrammVersion, Firmennummer})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetVersionedCodeTablesExtAsync(ByVal ProgrammVersion As String, ByVal Firmennummer As String)
            Me.wsGetVersionedCodeTablesExtAsync(ProgrammVersion, Firmennummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through wsGetVersionedCodeTablesExtCompleted.
        ''' </summary>
        Public Overloads Sub wsGetVersionedCodeTablesExtAsync(ByVal ProgrammVersion As String, ByVal Firmennummer As String, ByVal userState As Object)
            If (Me.wsGetVersionedCodeTablesExtOperationCompleted Is Nothing) Then
                Me.wsGetVersionedCodeTablesExtOperationCompleted = AddressOf Me.OnwsGetVersionedCodeTablesExtOperationCompleted
            End If
            ' Same two values, same order as the blocking form.
            Me.InvokeAsync("wsGetVersionedCodeTablesExt", New Object() {ProgrammVersion, Firmennummer}, Me.wsGetVersionedCodeTablesExtOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetVersionedCodeTablesExtOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetVersionedCodeTablesExtCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent wsGetVersionedCodeTablesExtCompleted(Me, New wsGetVersionedCodeTablesExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' filename is typed Object and follows the anyType serialization rule.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsFormular_ReadXml", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsFormular_ReadXml(ByVal filename As Object) As System.Data.DataSet
            ' The runtime type of filename decides the xsi:type written.
            Dim results() As Object = Me.Invoke("wsFormular_ReadXml", New Object() {filename})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsFormular_ReadXmlAsync(ByVal filename As Object)
            Me.wsFormular_ReadXmlAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through wsFormular_ReadXmlCompleted.
        ''' </summary>
        Public Overloads Sub wsFormular_ReadXmlAsync(ByVal filename As Object, ByVal userState As Object)
            If (Me.wsFormular_ReadXmlOperationCompleted Is Nothing) Then
                Me.wsFormular_ReadXmlOperationCompleted = AddressOf Me.OnwsFormular_ReadXmlOperationCompleted
            End If
            ' A one-element array holding filename.
            Me.InvokeAsync("wsFormular_ReadXml", New Object() {filename}, Me.wsFormular_ReadXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsFormular_ReadXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsFormular_ReadXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent wsFormular_ReadXmlCompleted(Me, New wsFormular_ReadXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This has the same shape as wsFormular_ReadXml.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTabelle_ReadXml", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsTabelle_ReadXml(ByVal filename As Object) As System.Data.DataSet
            ' The runtime type of filename decides the xsi:type written, as in wsFormular_ReadXml.
            Dim results() As Object = Me.Invoke("wsTabelle_ReadXml", New Object() {filename})
            ' A DataSet, or Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsTabelle_ReadXmlAsync(ByVal filename As Object)
            Me.wsTabelle_ReadXmlAsync(filename, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSet arrives through wsTabelle_ReadXmlCompleted.
        ''' </summary>
        Public Overloads Sub wsTabelle_ReadXmlAsync(ByVal filename As Object, ByVal userState As Object)
            If (Me.wsTabelle_ReadXmlOperationCompleted Is Nothing) Then
                Me.wsTabelle_ReadXmlOperationCompleted = AddressOf Me.OnwsTabelle_ReadXmlOperationCompleted
            End If
            ' A one-element array holding filename.
            Me.InvokeAsync("wsTabelle_ReadXml", New Object() {filename}, Me.wsTabelle_ReadXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsTabelle_ReadXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsTabelle_ReadXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the DataSet.
                RaiseEvent wsTabelle_ReadXmlCompleted(Me, New wsTabelle_ReadXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ReadMode is passed as a plain Integer; this client places no range on it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsReadXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsReadXML(ByVal fullPath As String, ByVal ReadMode As Integer) As DataSetDTO
            ' fullPath comes first and ReadMode second, written as xsd:int.
            Dim results() As Object = Me.Invoke("wsReadXML", New Object() {fullPath, ReadMode})
            ' A DataSetDTO, or Nothing.
            Return CType(results(0),DataSetDTO)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsReadXMLAsync(ByVal fullPath As String, ByVal ReadMode As Integer)
            Me.wsReadXMLAsync(fullPath, ReadMode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The DataSetDTO arrives through wsReadXMLCompleted.
        ''' </summary>
        Public Overloads Sub wsReadXMLAsync(ByVal fullPath As String, ByVal ReadMode As Integer, ByVal userState As Object)
            If (Me.wsReadXMLOperationCompleted Is Nothing) Then
                Me.wsReadXMLOperationCompleted = AddressOf Me.OnwsReadXMLOperationCompleted
            End If
            ' Same order as the blocking form.
            Me.InvokeAsync("wsReadXML", New Object() {fullPath, ReadMode}, Me.wsReadXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsReadXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsReadXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the DataSetDTO.
                RaiseEvent wsReadXMLCompleted(Me, New wsReadXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A Nothing result converts to 0 in VB, so 0 cannot be told apart from a missing value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetServiceStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetServiceStatus(ByVal strServiceName As String) As Integer
            ' strServiceName is sent as given. Invoke blocks until the Integer or an exception
            ' arrives.
            Dim results() As Object = Me.Invoke("wsGetServiceStatus", New Object() {strServiceName})
            ' Example: if the reply carries 0 or carries nothing, the caller sees 0 in both cases.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsGetServiceStatusAsync(ByVal strServiceName As String)
            Me.wsGetServiceStatusAsync(strServiceName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The status arrives through wsGetServiceStatusCompleted.
        ''' </summary>
        Public Overloads Sub wsGetServiceStatusAsync(ByVal strServiceName As String, ByVal userState As Object)
            If (Me.wsGetServiceStatusOperationCompleted Is Nothing) Then
                Me.wsGetServiceStatusOperationCompleted = AddressOf Me.OnwsGetServiceStatusOperationCompleted
            End If
            ' A one-element array holding strServiceName.
            Me.InvokeAsync("wsGetServiceStatus", New Object() {strServiceName}, Me.wsGetServiceStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetServiceStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetServiceStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) holds the status as a boxed Integer.
                RaiseEvent wsGetServiceStatusCompleted(Me, New wsGetServiceStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SetStatus is sent as free text; this client does not check which values are accepted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsServiceStatusControl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsServiceStatusControl(ByVal strServiceName As String, ByVal SetStatus As String) As String
            ' strServiceName comes first, then SetStatus, matching the declaration.
            Dim results() As Object = Me.Invoke("wsServiceStatusControl", New Object() {strServiceName, SetStatus})
            ' The reply text, or Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorthand without a user state.
        ''' </summary>
        Public Overloads Sub wsServiceStatusControlAsync(ByVal strServiceName As String, ByVal SetStatus As String)
            Me.wsServiceStatusControlAsync(strServiceName, SetStatus, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The reply arrives through wsServiceStatusControlCompleted.
        ''' </summary>
        Public Overloads Sub wsServiceStatusControlAsync(ByVal strServiceName As String, ByVal SetStatus As String, ByVal userState As Object)
            If (Me.wsServiceStatusControlOperationCompleted Is Nothing) Then
                Me.wsServiceStatusControlOperationCompleted = AddressOf Me.OnwsServiceStatusControlOperationCompleted
            End If
            ' Same order as the blocking form.
            Me.InvokeAsync("wsServiceStatusControl", New Object() {strServiceName, SetStatus}, Me.wsServiceStatusControlOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsServiceStatusControlOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsServiceStatusControlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results(0) is the reply String.
                RaiseEvent wsServiceStatusControlCompleted(Me, New wsServiceStatusControlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CancelAsync is Protected in the base class, and this Public Shadows wrapper makes it
        ''' callable from outside. It cancels the pending call started with the same userState,
        ''' whose Completed event still fires with Cancelled set to True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Only calls started through the ...Async overloads can be cancelled. A blocking call
            ' has no user state to match.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' An address counts as local only if it is an absolute URI whose host is localhost, in any
        ''' letter case, and whose port is 1024 or higher. Example: an http address on localhost
        ''' port 8080 gives True. The same host without a port gives False, and so does a numeric
        ''' loopback host on port 8080.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing returns False without parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False for Nothing lets the constructor's first Url assignment pass
                ' without parsing, and lets Url be cleared without an exception.
                Return false
            End If
            ' A relative or malformed value throws UriFormatException here. The exception reaches
            ' the constructor or the Url setter, whichever made the call.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri.Port is the explicit port or, when none is written, the scheme's default: 80 for
            ' http and 443 for https. Both are below 1024, so a localhost address without a port
            ' is not local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Both tests passed, for example host LOCALHOST on port 5000.
                Return true
            End If
            ' Reached for any other host, including a numeric loopback address, and for any port
            ' below 1024.
            Return false
        End Function
    End Class
    
End Namespace
