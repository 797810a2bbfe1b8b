Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.sybelix.www
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsGetDataSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class wsGetData
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private wsNowOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetSchemaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetAesIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsBulkCopyToSqlServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsSchemaGetSchemaAndKeyInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private KundenLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessagesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataSet_GetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataSet_GetAMListsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataSet_GetAMOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAMPdfOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsServices_SetStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteMultiSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsTableInsertOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEncodedPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnObjectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsSaveImageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFileInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetFileInfosOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFileInfos2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFileInfosDataTableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private File_UploadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private File_DownloadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SendMailFromInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsUpdateByteStreamOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetZollStatiOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsSetStatusCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsDirExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetPartnerLogoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetVersionedFormulareOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetChangedFormulareOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SagHalloOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetVersionedCodeTablesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetVersionedCodeTablesExtOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsFormular_ReadXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsTabelle_ReadXmlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsReadXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetServiceStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsServiceStatusControlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsDownloadPDFOperationCompleted As System.Threading.SendOrPostCallback
        
        Private wsGetFileSizeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateNewChunkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Me.Url runs the shadowed setter below, not the base property, so the credential rule
            ' it holds already applies to this first address.
            Me.Url = My.MySettings.Default.GarlaVex_de_sybelix_www_wsGetData
            ' The check passes only for a host named localhost on port 1024 or above.
            ' localhost:8080 qualifies, and localhost on the default HTTP port 80 does not. For a
            ' local address the credentials of the account running the process are sent without a
            ' prompt.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through Me.UseDefaultCredentials sets the flag to True as a side effect.
                ' The next line must therefore come after it to put the flag back to False. That
                ' marks the choice as automatic, so a later move to a remote address can undo it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For every other address the base-class credential default stays in place and the
                ' flag is set True. From then on the Url setter never changes the credential mode
                ' of this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base Url only for code that holds the object as wsGetData. A caller
        ''' using a SoapHttpClientProtocol reference reaches the base property and skips the
        ''' credential check below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reading needs no extra logic, because the address is stored only in the base
                ' class.
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the current address is local, default credentials
                ' were switched on by the constructor rather than by a caller, and the new value
                ' is not local. Example: a proxy built for localhost:8080 and then set to a remote
                ' host loses default credentials here. Moving from localhost:8080 to
                ' localhost:9090 keeps them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' MyBase is needed so the flag stays False, since Me.UseDefaultCredentials
                    ' would mark the change as explicit. Nothing turns default credentials back on
                    ' if the address later returns to localhost.
                    MyBase.UseDefaultCredentials = false
                End If
                ' This assignment comes last so the tests above still see the previous address in
                ' MyBase.Url. When the first two tests pass, the new value is parsed by New Uri,
                ' so a string that is not an absolute URI throws before anything is assigned.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that every assignment through this class, True or False, counts as an
        ''' explicit choice that later Url changes respect. As with Url, an assignment through a
        ''' base-class reference does not touch the flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written first. The flag then records that a caller, not the
                ' constructor, made the choice, which the constructor itself has to reset
                ' afterwards.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event reports asynchronous calls started by the matching Async method, once per
        ''' call, whether the call returned, failed or was cancelled. Handlers run through the
        ''' synchronization context that was current when the call began. In a Windows Forms program
        ''' that is the UI thread, so handlers can touch controls directly.
        ''' </summary>
        Public Event wsNowCompleted As wsNowCompletedEventHandler
        
        Public Event wsGetSchemaCompleted As wsGetSchemaCompletedEventHandler
        
        Public Event wsGetAesIdsCompleted As wsGetAesIdsCompletedEventHandler
        
        Public Event wsBulkCopyToSqlServerCompleted As wsBulkCopyToSqlServerCompletedEventHandler
        
        Public Event wsSchemaGetSchemaAndKeyInfoCompleted As wsSchemaGetSchemaAndKeyInfoCompletedEventHandler
        
        Public Event KundenLoginCompleted As KundenLoginCompletedEventHandler
        
        Public Event GetMessagesCompleted As GetMessagesCompletedEventHandler
        
        Public Event DataSet_GetCompleted As DataSet_GetCompletedEventHandler
        
        Public Event DataSet_GetAMListsCompleted As DataSet_GetAMListsCompletedEventHandler
        
        Public Event DataSet_GetAMCompleted As DataSet_GetAMCompletedEventHandler
        
        Public Event GetAMPdfCompleted As GetAMPdfCompletedEventHandler
        
        Public Event wsServices_SetStatusCompleted As wsServices_SetStatusCompletedEventHandler
        
        Public Event WsExecuteSelectCompleted As WsExecuteSelectCompletedEventHandler
        
        Public Event WsExecuteMultiSelectCompleted As WsExecuteMultiSelectCompletedEventHandler
        
        Public Event WsExecuteNonQueryCompleted As WsExecuteNonQueryCompletedEventHandler
        
        Public Event WsExecuteScalarCompleted As WsExecuteScalarCompletedEventHandler
        
        Public Event WsTableInsertCompleted As WsTableInsertCompletedEventHandler
        
        Public Event GetEncodedPasswordCompleted As GetEncodedPasswordCompletedEventHandler
        
        Public Event ReturnObjectCompleted As ReturnObjectCompletedEventHandler
        
        Public Event wsSaveImageCompleted As wsSaveImageCompletedEventHandler
        
        Public Event GetFileInfosCompleted As GetFileInfosCompletedEventHandler
        
        Public Event wsGetFileInfosCompleted As wsGetFileInfosCompletedEventHandler
        
        Public Event GetFileInfos2Completed As GetFileInfos2CompletedEventHandler
        
        Public Event GetFileInfosDataTableCompleted As GetFileInfosDataTableCompletedEventHandler
        
        Public Event File_UploadCompleted As File_UploadCompletedEventHandler
        
        Public Event File_DownloadCompleted As File_DownloadCompletedEventHandler
        
        Public Event SendMailFromInfoCompleted As SendMailFromInfoCompletedEventHandler
        
        ''' <summary>
        ''' Unlike the other events, this one carries plain AsyncCompletedEventArgs, because
        ''' WsUpdateByteStream returns no value. Handlers learn only of success, error or
        ''' cancellation.
        ''' </summary>
        Public Event WsUpdateByteStreamCompleted As WsUpdateByteStreamCompletedEventHandler
        
        Public Event wsGetZollStatiCompleted As wsGetZollStatiCompletedEventHandler
        
        Public Event wsSetStatusCheckCompleted As wsSetStatusCheckCompletedEventHandler
        
        Public Event wsDirExistsCompleted As wsDirExistsCompletedEventHandler
        
        Public Event wsGetPartnerLogoCompleted As wsGetPartnerLogoCompletedEventHandler
        
        Public Event wsGetVersionedFormulareCompleted As wsGetVersionedFormulareCompletedEventHandler
        
        Public Event wsGetChangedFormulareCompleted As wsGetChangedFormulareCompletedEventHandler
        
        Public Event SagHalloCompleted As SagHalloCompletedEventHandler
        
        Public Event wsGetVersionedCodeTablesCompleted As wsGetVersionedCodeTablesCompletedEventHandler
        
        Public Event wsGetVersionedCodeTablesExtCompleted As wsGetVersionedCodeTablesExtCompletedEventHandler
        
        Public Event wsFormular_ReadXmlCompleted As wsFormular_ReadXmlCompletedEventHandler
        
        Public Event wsTabelle_ReadXmlCompleted As wsTabelle_ReadXmlCompletedEventHandler
        
        Public Event wsReadXMLCompleted As wsReadXMLCompletedEventHandler
        
        Public Event wsGetServiceStatusCompleted As wsGetServiceStatusCompletedEventHandler
        
        Public Event wsServiceStatusControlCompleted As wsServiceStatusControlCompletedEventHandler
        
        Public Event wsDownloadPDFCompleted As wsDownloadPDFCompletedEventHandler
        
        Public Event wsGetFileSizeCompleted As wsGetFileSizeCompletedEventHandler
        
        ''' <summary>
        ''' Every operation below follows one layout: a blocking method, an Async overload without
        ''' userState, one with it, and a private callback that raises the event.
        ''' </summary>
        Public Event CreateNewChunkCompleted As CreateNewChunkCompletedEventHandler
        
        ''' <summary>
        ''' SoapDocumentMethod sets the SOAPAction header and the namespace for request and
        ''' response. With Literal use and Wrapped style, the request body is one element named
        ''' after the method. It holds one child per parameter, named exactly as the parameter, case
        ''' included, so renaming a parameter changes the message. wsNow takes none, so its wrapper
        ''' element is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsNow", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsNow() As Date
            ' Invoke finds this method by the name string, so the string must match the method
            ' name exactly; the attributes of the found method then decide the serialization. The
            ' call blocks until the answer arrives or Timeout runs out, 100 seconds unless
            ' changed. A SOAP fault from the server is raised as a SoapException. New Object(-1)
            ' {} is an array with no elements.
            Dim results() As Object = Me.Invoke("wsNow", New Object(-1) {})
            ' results holds the return value at index 0, followed by any ByRef values, of which
            ' this method has none. CType from Object to Date uses Visual Basic conversion, which
            ' yields the zero date rather than an exception if the slot is Nothing.
            Return CType(results(0),Date)
        End Function
        
        ''' <summary>
        ''' This shorter overload passes Nothing as userState. The base class keys pending
        ''' asynchronous calls by userState across all operations of the instance and treats Nothing
        ''' as one shared key. So a second call through any short overload, made while another is
        ''' pending, is not sent; its Completed event reports an ArgumentException instead.
        ''' </summary>
        Public Overloads Sub wsNowAsync()
            Me.wsNowAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once while the request runs in the background. userState is handed back in
        ''' the event arguments and is the key CancelAsync uses. A distinct object per pending call
        ''' lets handlers tell calls apart and lets one call be cancelled alone.
        ''' </summary>
        Public Overloads Sub wsNowAsync(ByVal userState As Object)
            ' The callback delegate is built on the first asynchronous call only, then kept in the
            ' field for all later calls of this operation.
            If (Me.wsNowOperationCompleted Is Nothing) Then
                Me.wsNowOperationCompleted = AddressOf Me.OnwsNowOperationCompleted
            End If
            ' The name string selects the same web method as the blocking call. Serialization
            ' follows the attributes on the blocking wsNow method, not on this overload. When a
            ' response, fault or cancellation arrives, the base class posts the cached callback
            ' with an InvokeCompletedEventArgs.
            Me.InvokeAsync("wsNow", New Object(-1) {}, Me.wsNowOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the context captured when the call started. arg is the InvokeCompletedEventArgs
        ''' built by the base class; the CType below throws InvalidCastException for any other type.
        ''' </summary>
        Private Sub OnwsNowOperationCompleted(ByVal arg As Object)
            ' wsNowCompletedEvent is the hidden field Visual Basic creates for the event. With no
            ' handler attached it is Nothing, and the outcome, including any error, is dropped
            ' without building event arguments.
            If (Not (Me.wsNowCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged to the
                ' operation's own argument type. When Error is set or the call was cancelled,
                ' Results carries no usable return value.
                RaiseEvent wsNowCompleted(Me, New wsNowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' dbHandle is sent as an int element and item as a string element. The returned DataSet
        ''' travels with its own inline schema, so tables and columns arrive without the client
        ''' knowing them in advance.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetSchema", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetSchema(ByVal dbHandle As Integer, ByVal item As String) As System.Data.DataSet
            ' Values are paired with the declared parameters by position, so this array must list
            ' them in the method's parameter order.
            Dim results() As Object = Me.Invoke("wsGetSchema", New Object() {dbHandle, item})
            ' The cast throws InvalidCastException if the slot holds another type. A Nothing reply
            ' stays Nothing, so test for it before reading Tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsGetSchemaAsync(ByVal dbHandle As Integer, ByVal item As String)
            Me.wsGetSchemaAsync(dbHandle, item, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same two values as wsGetSchema plus userState. The DataSet reaches handlers
        ''' through the argument object built in the callback, not as a return value.
        ''' </summary>
        Public Overloads Sub wsGetSchemaAsync(ByVal dbHandle As Integer, ByVal item As String, ByVal userState As Object)
            If (Me.wsGetSchemaOperationCompleted Is Nothing) Then
                Me.wsGetSchemaOperationCompleted = AddressOf Me.OnwsGetSchemaOperationCompleted
            End If
            Me.InvokeAsync("wsGetSchema", New Object() {dbHandle, item}, Me.wsGetSchemaOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetSchemaOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetSchemaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the DataSet from the wsGetSchemaCompletedEventArgs built here out
                ' of invokeArgs.Results.
                RaiseEvent wsGetSchemaCompleted(Me, New wsGetSchemaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' firmennummer goes as a string and vondatum and bisdatum as xsd:dateTime values. stati
        ''' goes as a wrapper element with one string child per entry, in array order. The reply is
        ''' deserialized into DataSetAndMessage.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetAesIds", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetAesIds(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String) As DataSetAndMessage
            ' Nothing here checks that vondatum comes before bisdatum or that stati has entries;
            ' the values are forwarded as given.
            Dim results() As Object = Me.Invoke("wsGetAesIds", New Object() {firmennummer, vondatum, bisdatum, stati})
            ' The cast only checks the runtime type; the members of the result were filled by the
            ' XML deserializer from the response element.
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        Public Overloads Sub wsGetAesIdsAsync(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String)
            Me.wsGetAesIdsAsync(firmennummer, vondatum, bisdatum, stati, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same four values as wsGetAesIds plus userState. The result surfaces in
        ''' wsGetAesIdsCompleted rather than as a return value.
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
        ''' tblDef is typed Object, so it is written as an anyType element tagged with its runtime
        ''' xsi:type. Only types the XML serializer knows for this proxy can be sent. Any other type
        ''' raises InvalidOperationException while the request is being written, before anything
        ''' reaches the server. ds carries its rows and schema as a DataSet element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsBulkCopyToSqlServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsBulkCopyToSqlServer(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            ' dbhandle, tblDef and ds are sent in this order, and the string at index 0 is the
            ' only value returned.
            Dim results() As Object = Me.Invoke("wsBulkCopyToSqlServer", New Object() {dbhandle, tblDef, ds})
            ' CType to String accepts Nothing, so a reply without a result value comes back as
            ' Nothing rather than as an empty string.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub wsBulkCopyToSqlServerAsync(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.wsBulkCopyToSqlServerAsync(dbhandle, tblDef, ds, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same three values plus userState. The string result reaches handlers through
        ''' wsBulkCopyToSqlServerCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub wsBulkCopyToSqlServerAsync(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.wsBulkCopyToSqlServerOperationCompleted Is Nothing) Then
                Me.wsBulkCopyToSqlServerOperationCompleted = AddressOf Me.OnwsBulkCopyToSqlServerOperationCompleted
            End If
            Me.InvokeAsync("wsBulkCopyToSqlServer", New Object() {dbhandle, tblDef, ds}, Me.wsBulkCopyToSqlServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsBulkCopyToSqlServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsBulkCopyToSqlServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsBulkCopyToSqlServerCompleted(Me, New wsBulkCopyToSqlServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same dbhandle and tblDef pair as wsBulkCopyToSqlServer, with the same anyType
        ''' rule for tblDef. It returns a DataSet instead of a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSchemaGetSchemaAndKeyInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSchemaGetSchemaAndKeyInfo(ByVal dbhandle As Integer, ByVal tblDef As Object) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsSchemaGetSchemaAndKeyInfo", New Object() {dbhandle, tblDef})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsSchemaGetSchemaAndKeyInfoAsync(ByVal dbhandle As Integer, ByVal tblDef As Object)
            Me.wsSchemaGetSchemaAndKeyInfoAsync(dbhandle, tblDef, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the pair plus userState. Because tblDef is an Object, a type unknown to the
        ''' serializer fails during request writing, and that failure is reported through the
        ''' Completed event.
        ''' </summary>
        Public Overloads Sub wsSchemaGetSchemaAndKeyInfoAsync(ByVal dbhandle As Integer, ByVal tblDef As Object, ByVal userState As Object)
            If (Me.wsSchemaGetSchemaAndKeyInfoOperationCompleted Is Nothing) Then
                Me.wsSchemaGetSchemaAndKeyInfoOperationCompleted = AddressOf Me.OnwsSchemaGetSchemaAndKeyInfoOperationCompleted
            End If
            Me.InvokeAsync("wsSchemaGetSchemaAndKeyInfo", New Object() {dbhandle, tblDef}, Me.wsSchemaGetSchemaAndKeyInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsSchemaGetSchemaAndKeyInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsSchemaGetSchemaAndKeyInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsSchemaGetSchemaAndKeyInfoCompleted(Me, New wsSchemaGetSchemaAndKeyInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The single KundenLoginInputDTO is written as one child element built from the DTO's
        ''' public fields and properties. The reply is read back the same way into
        ''' KundenLoginResultDTO.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/KundenLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function KundenLogin(ByVal input As KundenLoginInputDTO) As KundenLoginResultDTO
            ' The DTO instance is the only argument, so the Object array has exactly one slot.
            Dim results() As Object = Me.Invoke("KundenLogin", New Object() {input})
            Return CType(results(0),KundenLoginResultDTO)
        End Function
        
        Public Overloads Sub KundenLoginAsync(ByVal input As KundenLoginInputDTO)
            Me.KundenLoginAsync(input, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same DTO plus userState. The login result arrives in KundenLoginCompleted, and
        ''' only after this method has already returned.
        ''' </summary>
        Public Overloads Sub KundenLoginAsync(ByVal input As KundenLoginInputDTO, ByVal userState As Object)
            If (Me.KundenLoginOperationCompleted Is Nothing) Then
                Me.KundenLoginOperationCompleted = AddressOf Me.OnKundenLoginOperationCompleted
            End If
            Me.InvokeAsync("KundenLogin", New Object() {input}, Me.KundenLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnKundenLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.KundenLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent KundenLoginCompleted(Me, New KundenLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two string parameters are sent as elements named firmenNummer and userNummer, with that
        ''' exact casing. The reply is read into DataSetDTO.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMessages", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessages(ByVal firmenNummer As String, ByVal userNummer As String) As DataSetDTO
            Dim results() As Object = Me.Invoke("GetMessages", New Object() {firmenNummer, userNummer})
            Return CType(results(0),DataSetDTO)
        End Function
        
        Public Overloads Sub GetMessagesAsync(ByVal firmenNummer As String, ByVal userNummer As String)
            Me.GetMessagesAsync(firmenNummer, userNummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the two numbers as strings plus userState. The DataSetDTO is delivered through
        ''' GetMessagesCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub GetMessagesAsync(ByVal firmenNummer As String, ByVal userNummer As String, ByVal userState As Object)
            If (Me.GetMessagesOperationCompleted Is Nothing) Then
                Me.GetMessagesOperationCompleted = AddressOf Me.OnGetMessagesOperationCompleted
            End If
            Me.InvokeAsync("GetMessages", New Object() {firmenNummer, userNummer}, Me.GetMessagesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessagesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMessagesCompleted(Me, New GetMessagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' sqls is sent as a wrapper element with one string child per entry, in array order. The
        ''' whole array travels in one request, and one DataSet comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_Get", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_Get(ByVal sqls() As String) As System.Data.DataSet
            ' sqls is wrapped in a one-slot Object array. Passing the String array directly would,
            ' through array covariance, spread its strings over several parameters.
            Dim results() As Object = Me.Invoke("DataSet_Get", New Object() {sqls})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub DataSet_GetAsync(ByVal sqls() As String)
            Me.DataSet_GetAsync(sqls, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same array plus userState. With distinct userState objects, several of these
        ''' calls can be pending at once.
        ''' </summary>
        Public Overloads Sub DataSet_GetAsync(ByVal sqls() As String, ByVal userState As Object)
            If (Me.DataSet_GetOperationCompleted Is Nothing) Then
                Me.DataSet_GetOperationCompleted = AddressOf Me.OnDataSet_GetOperationCompleted
            End If
            Me.InvokeAsync("DataSet_Get", New Object() {sqls}, Me.DataSet_GetOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DataSet_GetCompleted(Me, New DataSet_GetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters, like wsNow, so an empty argument array is sent and the request body
        ''' is an empty wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_GetAMLists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_GetAMLists() As System.Data.DataSet
            Dim results() As Object = Me.Invoke("DataSet_GetAMLists", New Object(-1) {})
            ' Returns the DataSet from index 0, or Nothing when the reply holds no value.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub DataSet_GetAMListsAsync()
            Me.DataSet_GetAMListsAsync(Nothing)
        End Sub
        
        Public Overloads Sub DataSet_GetAMListsAsync(ByVal userState As Object)
            If (Me.DataSet_GetAMListsOperationCompleted Is Nothing) Then
                Me.DataSet_GetAMListsOperationCompleted = AddressOf Me.OnDataSet_GetAMListsOperationCompleted
            End If
            Me.InvokeAsync("DataSet_GetAMLists", New Object(-1) {}, Me.DataSet_GetAMListsOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetAMListsOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetAMListsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DataSet_GetAMListsCompleted(Me, New DataSet_GetAMListsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' bezugsNummer is sent here as a string, while GetAMPdf takes a value of the same name
        ''' typed Object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_GetAM", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_GetAM(ByVal bezugsNummer As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("DataSet_GetAM", New Object() {bezugsNummer})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub DataSet_GetAMAsync(ByVal bezugsNummer As String)
            Me.DataSet_GetAMAsync(bezugsNummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same string plus userState. The DataSet is delivered through
        ''' DataSet_GetAMCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub DataSet_GetAMAsync(ByVal bezugsNummer As String, ByVal userState As Object)
            If (Me.DataSet_GetAMOperationCompleted Is Nothing) Then
                Me.DataSet_GetAMOperationCompleted = AddressOf Me.OnDataSet_GetAMOperationCompleted
            End If
            Me.InvokeAsync("DataSet_GetAM", New Object() {bezugsNummer}, Me.DataSet_GetAMOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetAMOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetAMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DataSet_GetAMCompleted(Me, New DataSet_GetAMCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' bezugsNummer is Object, so it goes as anyType with its runtime type named; a String
        ''' argument is sent as xsd:string. The return is mapped as base64Binary, so n bytes arrive
        ''' as 4 × ceil(n / 3) characters of text. For example, 1,000,000 bytes become 1,333,336
        ''' characters before decoding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAMPdf", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAMPdf(ByVal bezugsNummer As Object) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetAMPdf", New Object() {bezugsNummer})
            ' Converts to the decoded Byte array. A reply without a value gives Nothing, not an
            ' empty array.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetAMPdfAsync(ByVal bezugsNummer As Object)
            Me.GetAMPdfAsync(bezugsNummer, Nothing)
        End Sub
        
        ''' <summary>
        ''' The base64 attribute on the blocking GetAMPdf governs this call too, because InvokeAsync
        ''' looks the method up by name.
        ''' </summary>
        Public Overloads Sub GetAMPdfAsync(ByVal bezugsNummer As Object, ByVal userState As Object)
            If (Me.GetAMPdfOperationCompleted Is Nothing) Then
                Me.GetAMPdfOperationCompleted = AddressOf Me.OnGetAMPdfOperationCompleted
            End If
            Me.InvokeAsync("GetAMPdf", New Object() {bezugsNummer}, Me.GetAMPdfOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAMPdfOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAMPdfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAMPdfCompleted(Me, New GetAMPdfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' DisplayName and action go as two string elements, and a string comes back. Element names
        ''' follow the parameter names exactly, so DisplayName keeps its capital D on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsServices_SetStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsServices_SetStatus(ByVal DisplayName As String, ByVal action As String) As String
            Dim results() As Object = Me.Invoke("wsServices_SetStatus", New Object() {DisplayName, action})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub wsServices_SetStatusAsync(ByVal DisplayName As String, ByVal action As String)
            Me.wsServices_SetStatusAsync(DisplayName, action, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the two strings plus userState. The string reply is delivered through
        ''' wsServices_SetStatusCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub wsServices_SetStatusAsync(ByVal DisplayName As String, ByVal action As String, ByVal userState As Object)
            If (Me.wsServices_SetStatusOperationCompleted Is Nothing) Then
                Me.wsServices_SetStatusOperationCompleted = AddressOf Me.OnwsServices_SetStatusOperationCompleted
            End If
            Me.InvokeAsync("wsServices_SetStatus", New Object() {DisplayName, action}, Me.wsServices_SetStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsServices_SetStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsServices_SetStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsServices_SetStatusCompleted(Me, New wsServices_SetStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' dbHandle, sql and msg are forwarded unchanged, with the sql text sent as one string
        ''' element. The DataSet comes back with its schema inline.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteSelect(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("WsExecuteSelect", New Object() {dbHandle, sql, msg})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub WsExecuteSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteSelectAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        Public Overloads Sub WsExecuteSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteSelectOperationCompleted Is Nothing) Then
                Me.WsExecuteSelectOperationCompleted = AddressOf Me.OnWsExecuteSelectOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteSelect", New Object() {dbHandle, sql, msg}, Me.WsExecuteSelectOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteSelectOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteSelectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteSelectCompleted(Me, New WsExecuteSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same parameter list and types as WsExecuteSelect. Only the method name, and with
        ''' it the SOAPAction, differs, so the two reach different server methods with otherwise
        ''' identical messages.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteMultiSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteMultiSelect(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("WsExecuteMultiSelect", New Object() {dbHandle, sql, msg})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub WsExecuteMultiSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteMultiSelectAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same three values plus userState. Its result is raised through
        ''' WsExecuteMultiSelectCompleted, separate from the select event.
        ''' </summary>
        Public Overloads Sub WsExecuteMultiSelectAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteMultiSelectOperationCompleted Is Nothing) Then
                Me.WsExecuteMultiSelectOperationCompleted = AddressOf Me.OnWsExecuteMultiSelectOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteMultiSelect", New Object() {dbHandle, sql, msg}, Me.WsExecuteMultiSelectOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteMultiSelectOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteMultiSelectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteMultiSelectCompleted(Me, New WsExecuteMultiSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same three inputs as the select methods, but the reply is an xsd:int.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteNonQuery(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As Integer
            Dim results() As Object = Me.Invoke("WsExecuteNonQuery", New Object() {dbHandle, sql, msg})
            ' For a value type, CType from Object uses Visual Basic conversion, so a Nothing slot
            ' becomes 0 rather than an error. A 0 sent by the server and a missing value look the
            ' same here.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteNonQueryAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the three values plus userState. The integer reaches handlers through
        ''' WsExecuteNonQueryCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteNonQueryOperationCompleted Is Nothing) Then
                Me.WsExecuteNonQueryOperationCompleted = AddressOf Me.OnWsExecuteNonQueryOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteNonQuery", New Object() {dbHandle, sql, msg}, Me.WsExecuteNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteNonQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteNonQueryCompleted(Me, New WsExecuteNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The return type is Object, so the reply element is read as anyType. A value whose
        ''' xsi:type names a known primitive comes back as that .NET type. Content the serializer
        ''' cannot map comes back as an array of XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteScalar(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As Object
            Dim results() As Object = Me.Invoke("WsExecuteScalar", New Object() {dbHandle, sql, msg})
            ' No cast is applied, so callers must check the runtime type of the result before
            ' converting it.
            Return results(0)
        End Function
        
        Public Overloads Sub WsExecuteScalarAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteScalarAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the three values plus userState. The untyped result is passed on through
        ''' WsExecuteScalarCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub WsExecuteScalarAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteScalarOperationCompleted Is Nothing) Then
                Me.WsExecuteScalarOperationCompleted = AddressOf Me.OnWsExecuteScalarOperationCompleted
            End If
            Me.InvokeAsync("WsExecuteScalar", New Object() {dbHandle, sql, msg}, Me.WsExecuteScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteScalarOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteScalarCompleted(Me, New WsExecuteScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a sql string together with a DataSet. Like WsExecuteScalar, it returns an untyped
        ''' Object read as anyType.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsTableInsert", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsTableInsert(ByVal dbHandle As Integer, ByVal sql As String, ByVal ds As System.Data.DataSet) As Object
            Dim results() As Object = Me.Invoke("WsTableInsert", New Object() {dbHandle, sql, ds})
            ' The Object is handed back untouched, with the same runtime-type rules as
            ' WsExecuteScalar.
            Return results(0)
        End Function
        
        Public Overloads Sub WsTableInsertAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal ds As System.Data.DataSet)
            Me.WsTableInsertAsync(dbHandle, sql, ds, Nothing)
        End Sub
        
        Public Overloads Sub WsTableInsertAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.WsTableInsertOperationCompleted Is Nothing) Then
                Me.WsTableInsertOperationCompleted = AddressOf Me.OnWsTableInsertOperationCompleted
            End If
            Me.InvokeAsync("WsTableInsert", New Object() {dbHandle, sql, ds}, Me.WsTableInsertOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsTableInsertOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsTableInsertCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsTableInsertCompleted(Me, New WsTableInsertCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The password goes into the request body as an ordinary string element. The string reply
        ''' is returned as received.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEncodedPassword", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncodedPassword(ByVal password As String) As String
            Dim results() As Object = Me.Invoke("GetEncodedPassword", New Object() {password})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetEncodedPasswordAsync(ByVal password As String)
            Me.GetEncodedPasswordAsync(password, Nothing)
        End Sub
        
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
        ''' obj goes out and comes back as anyType, so the serializer limits apply in both
        ''' directions. Only types known for this proxy can be sent. What returns may be a different
        ''' .NET type than what was sent, or an XmlNode array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnObject", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnObject(ByVal obj As Object) As Object
            Dim results() As Object = Me.Invoke("ReturnObject", New Object() {obj})
            ' The result is untyped, as with WsExecuteScalar.
            Return results(0)
        End Function
        
        Public Overloads Sub ReturnObjectAsync(ByVal obj As Object)
            Me.ReturnObjectAsync(obj, Nothing)
        End Sub
        
        Public Overloads Sub ReturnObjectAsync(ByVal obj As Object, ByVal userState As Object)
            If (Me.ReturnObjectOperationCompleted Is Nothing) Then
                Me.ReturnObjectOperationCompleted = AddressOf Me.OnReturnObjectOperationCompleted
            End If
            Me.InvokeAsync("ReturnObject", New Object() {obj}, Me.ReturnObjectOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnObjectOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnObjectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnObjectCompleted(Me, New ReturnObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The eight parameters are sent in this exact order. arrImage is marked base64Binary, so
        ''' its bytes travel as base64 text a third larger than the raw data. The seven others are
        ''' plain int and string elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSaveImage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSaveImage(ByVal dbHandle As Integer, ByVal tbl As String, ByVal fld As String, ByVal par As String, ByVal whereFld As String, ByVal whereVal As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal arrImage() As Byte, ByVal msg As String) As String
            ' The array lists all eight values in declaration order; swapping whereFld and
            ' whereVal here would swap them on the wire.
            Dim results() As Object = Me.Invoke("wsSaveImage", New Object() {dbHandle, tbl, fld, par, whereFld, whereVal, arrImage, msg})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub wsSaveImageAsync(ByVal dbHandle As Integer, ByVal tbl As String, ByVal fld As String, ByVal par As String, ByVal whereFld As String, ByVal whereVal As String, ByVal arrImage() As Byte, ByVal msg As String)
            Me.wsSaveImageAsync(dbHandle, tbl, fld, par, whereFld, whereVal, arrImage, msg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The async overloads carry no base64 attribute on arrImage. The call is still serialized
        ''' by the attributes of the blocking wsSaveImage, which InvokeAsync finds by name.
        ''' </summary>
        Public Overloads Sub wsSaveImageAsync(ByVal dbHandle As Integer, ByVal tbl As String, ByVal fld As String, ByVal par As String, ByVal whereFld As String, ByVal whereVal As String, ByVal arrImage() As Byte, ByVal msg As String, ByVal userState As Object)
            If (Me.wsSaveImageOperationCompleted Is Nothing) Then
                Me.wsSaveImageOperationCompleted = AddressOf Me.OnwsSaveImageOperationCompleted
            End If
            Me.InvokeAsync("wsSaveImage", New Object() {dbHandle, tbl, fld, par, whereFld, whereVal, arrImage, msg}, Me.wsSaveImageOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsSaveImageOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsSaveImageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsSaveImageCompleted(Me, New wsSaveImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes one string parameter, version, and the reply is a DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfos(ByVal version As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetFileInfos", New Object() {version})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub GetFileInfosAsync(ByVal version As String)
            Me.GetFileInfosAsync(version, Nothing)
        End Sub
        
        Public Overloads Sub GetFileInfosAsync(ByVal version As String, ByVal userState As Object)
            If (Me.GetFileInfosOperationCompleted Is Nothing) Then
                Me.GetFileInfosOperationCompleted = AddressOf Me.OnGetFileInfosOperationCompleted
            End If
            Me.InvokeAsync("GetFileInfos", New Object() {version}, Me.GetFileInfosOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileInfosOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileInfosCompleted(Me, New GetFileInfosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' pfad is typed Object here, so it goes as anyType with its runtime type;
        ''' GetFileInfosDataTable takes the same name as a String. The reply is a DataSetAndMessage.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileInfos(ByVal pfad As Object) As DataSetAndMessage
            Dim results() As Object = Me.Invoke("wsGetFileInfos", New Object() {pfad})
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As Object)
            Me.wsGetFileInfosAsync(pfad, Nothing)
        End Sub
        
        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As Object, ByVal userState As Object)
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
        ''' Adds Kundennummer to the version string of GetFileInfos. It returns a DataSetAndMessage
        ''' instead of a bare DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFileInfos2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileInfos2(ByVal version As String, ByVal Kundennummer As String) As DataSetAndMessage
            Dim results() As Object = Me.Invoke("GetFileInfos2", New Object() {version, Kundennummer})
            Return CType(results(0),DataSetAndMessage)
        End Function
        
        Public Overloads Sub GetFileInfos2Async(ByVal version As String, ByVal Kundennummer As String)
            Me.GetFileInfos2Async(version, Kundennummer, Nothing)
        End Sub
        
        Public Overloads Sub GetFileInfos2Async(ByVal version As String, ByVal Kundennummer As String, ByVal userState As Object)
            If (Me.GetFileInfos2OperationCompleted Is Nothing) Then
                Me.GetFileInfos2OperationCompleted = AddressOf Me.OnGetFileInfos2OperationCompleted
            End If
            Me.InvokeAsync("GetFileInfos2", New Object() {version, Kundennummer}, Me.GetFileInfos2OperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFileInfos2OperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileInfos2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileInfos2Completed(Me, New GetFileInfos2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Despite the name, the declared return type is a DataSet, not a DataTable. Here pfad is a
        ''' String.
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
        ''' dest names the target as a string and b carries the content as base64. The whole content
        ''' travels in one request, so a 3,000,000-byte file becomes 4,000,000 characters of base64
        ''' text in the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Upload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Upload(ByVal dest As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal b() As Byte) As String
            Dim results() As Object = Me.Invoke("File_Upload", New Object() {dest, b})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte)
            Me.File_UploadAsync(dest, b, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes dest and the bytes plus userState. The string reply arrives through
        ''' File_UploadCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte, ByVal userState As Object)
            If (Me.File_UploadOperationCompleted Is Nothing) Then
                Me.File_UploadOperationCompleted = AddressOf Me.OnFile_UploadOperationCompleted
            End If
            Me.InvokeAsync("File_Upload", New Object() {dest, b}, Me.File_UploadOperationCompleted, userState)
        End Sub
        
        Private Sub OnFile_UploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_UploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent File_UploadCompleted(Me, New File_UploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' path is sent as a string. The reply is deserialized into FileDownload_ResultDTO, whose
        ''' members are filled from the response element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Download", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Download(ByVal path As String) As FileDownload_ResultDTO
            Dim results() As Object = Me.Invoke("File_Download", New Object() {path})
            Return CType(results(0),FileDownload_ResultDTO)
        End Function
        
        Public Overloads Sub File_DownloadAsync(ByVal path As String)
            Me.File_DownloadAsync(path, Nothing)
        End Sub
        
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
        ''' Takes six parameters. attachments is a string array sent as a wrapper with one child per
        ''' entry, so an empty array sends an empty wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendMailFromInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendMailFromInfo(ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String) As String
            Dim results() As Object = Me.Invoke("SendMailFromInfo", New Object() {infoSend, toAddress, toName, subject, body, attachments})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SendMailFromInfoAsync(ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String)
            Me.SendMailFromInfoAsync(infoSend, toAddress, toName, subject, body, attachments, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the six values plus userState. The string reply reaches handlers through
        ''' SendMailFromInfoCompletedEventArgs.
        ''' </summary>
        Public Overloads Sub SendMailFromInfoAsync(ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String, ByVal userState As Object)
            If (Me.SendMailFromInfoOperationCompleted Is Nothing) Then
                Me.SendMailFromInfoOperationCompleted = AddressOf Me.OnSendMailFromInfoOperationCompleted
            End If
            Me.InvokeAsync("SendMailFromInfo", New Object() {infoSend, toAddress, toName, subject, body, attachments}, Me.SendMailFromInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnSendMailFromInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendMailFromInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendMailFromInfoCompleted(Me, New SendMailFromInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The web method returns nothing, so the response only confirms completion. data is sent
        ''' as base64 next to the table name, field name and id strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsUpdateByteStream", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WsUpdateByteStream(ByVal dbHandle As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal id As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal data() As Byte)
            ' The results array is discarded, but a SOAP fault still surfaces as SoapException. A
            ' normal return therefore means the server reported no fault.
            Me.Invoke("WsUpdateByteStream", New Object() {dbHandle, TableName, FieldName, id, data})
        End Sub
        
        Public Overloads Sub WsUpdateByteStreamAsync(ByVal dbHandle As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal id As String, ByVal data() As Byte)
            Me.WsUpdateByteStreamAsync(dbHandle, TableName, FieldName, id, data, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the five values plus userState. Completion is reported without any result value.
        ''' </summary>
        Public Overloads Sub WsUpdateByteStreamAsync(ByVal dbHandle As Integer, ByVal TableName As String, ByVal FieldName As String, ByVal id As String, ByVal data() As Byte, ByVal userState As Object)
            If (Me.WsUpdateByteStreamOperationCompleted Is Nothing) Then
                Me.WsUpdateByteStreamOperationCompleted = AddressOf Me.OnWsUpdateByteStreamOperationCompleted
            End If
            Me.InvokeAsync("WsUpdateByteStream", New Object() {dbHandle, TableName, FieldName, id, data}, Me.WsUpdateByteStreamOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsUpdateByteStreamOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsUpdateByteStreamCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only Error, Cancelled and UserState are passed on. With no return value, plain
                ' AsyncCompletedEventArgs is enough and no operation-specific argument type is
                ' built.
                RaiseEvent WsUpdateByteStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a whole DataSet plus a table name and gets a DataSet back. Both travel with inline
        ''' schema, so request and reply grow with the number of rows.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetZollStati", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetZollStati(ByVal ds As System.Data.DataSet, ByVal tblname As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsGetZollStati", New Object() {ds, tblname})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsGetZollStatiAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String)
            Me.wsGetZollStatiAsync(ds, tblname, Nothing)
        End Sub
        
        Public Overloads Sub wsGetZollStatiAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String, ByVal userState As Object)
            If (Me.wsGetZollStatiOperationCompleted Is Nothing) Then
                Me.wsGetZollStatiOperationCompleted = AddressOf Me.OnwsGetZollStatiOperationCompleted
            End If
            Me.InvokeAsync("wsGetZollStati", New Object() {ds, tblname}, Me.wsGetZollStatiOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetZollStatiOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetZollStatiCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetZollStatiCompleted(Me, New wsGetZollStatiCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same inputs as wsGetZollStati, a DataSet and a table name, but the reply is a
        ''' single string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSetStatusCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSetStatusCheck(ByVal ds As System.Data.DataSet, ByVal tblname As String) As String
            Dim results() As Object = Me.Invoke("wsSetStatusCheck", New Object() {ds, tblname})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub wsSetStatusCheckAsync(ByVal ds As System.Data.DataSet, ByVal tblname As String)
            Me.wsSetStatusCheckAsync(ds, tblname, Nothing)
        End Sub
        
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
        ''' Both the path and the result are Object, so the answer is not converted to Boolean here.
        ''' Callers must test its runtime type, which depends on the xsi:type written in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsDirExists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsDirExists(ByVal path As Object) As Object
            Dim results() As Object = Me.Invoke("wsDirExists", New Object() {path})
            Return results(0)
        End Function
        
        Public Overloads Sub wsDirExistsAsync(ByVal path As Object)
            Me.wsDirExistsAsync(path, Nothing)
        End Sub
        
        Public Overloads Sub wsDirExistsAsync(ByVal path As Object, ByVal userState As Object)
            If (Me.wsDirExistsOperationCompleted Is Nothing) Then
                Me.wsDirExistsOperationCompleted = AddressOf Me.OnwsDirExistsOperationCompleted
            End If
            Me.InvokeAsync("wsDirExists", New Object() {path}, Me.wsDirExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsDirExistsOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsDirExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsDirExistsCompleted(Me, New wsDirExistsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' PartnerNr goes as a string. The image bytes come back base64-encoded and are decoded
        ''' before the cast below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetPartnerLogo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetPartnerLogo(ByVal PartnerNr As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("wsGetPartnerLogo", New Object() {PartnerNr})
            ' Returns Nothing when the reply carries no bytes.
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
        
        Private Sub OnwsGetPartnerLogoOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetPartnerLogoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetPartnerLogoCompleted(Me, New wsGetPartnerLogoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' lst is sent as a string array. The reply is an array of FormularVersionDTO whose items
        ''' are mapped as non-nillable elements, one array item per element of the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedFormulare", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedFormulare(ByVal lst() As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> FormularVersionDTO()
            Dim results() As Object = Me.Invoke("wsGetVersionedFormulare", New Object() {lst})
            ' The cast only narrows the Object; test for Nothing before iterating.
            Return CType(results(0),FormularVersionDTO())
        End Function
        
        Public Overloads Sub wsGetVersionedFormulareAsync(ByVal lst() As String)
            Me.wsGetVersionedFormulareAsync(lst, Nothing)
        End Sub
        
        Public Overloads Sub wsGetVersionedFormulareAsync(ByVal lst() As String, ByVal userState As Object)
            If (Me.wsGetVersionedFormulareOperationCompleted Is Nothing) Then
                Me.wsGetVersionedFormulareOperationCompleted = AddressOf Me.OnwsGetVersionedFormulareOperationCompleted
            End If
            Me.InvokeAsync("wsGetVersionedFormulare", New Object() {lst}, Me.wsGetVersionedFormulareOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetVersionedFormulareOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetVersionedFormulareCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetVersionedFormulareCompleted(Me, New wsGetVersionedFormulareCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters and returns the same FormularVersionDTO array shape as
        ''' wsGetVersionedFormulare.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetChangedFormulare", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetChangedFormulare() As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> FormularVersionDTO()
            Dim results() As Object = Me.Invoke("wsGetChangedFormulare", New Object(-1) {})
            Return CType(results(0),FormularVersionDTO())
        End Function
        
        Public Overloads Sub wsGetChangedFormulareAsync()
            Me.wsGetChangedFormulareAsync(Nothing)
        End Sub
        
        Public Overloads Sub wsGetChangedFormulareAsync(ByVal userState As Object)
            If (Me.wsGetChangedFormulareOperationCompleted Is Nothing) Then
                Me.wsGetChangedFormulareOperationCompleted = AddressOf Me.OnwsGetChangedFormulareOperationCompleted
            End If
            Me.InvokeAsync("wsGetChangedFormulare", New Object(-1) {}, Me.wsGetChangedFormulareOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetChangedFormulareOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetChangedFormulareCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetChangedFormulareCompleted(Me, New wsGetChangedFormulareCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A single string goes out and a single string comes back. Even so, it passes through the
        ''' same Url, credential and serialization path as every other call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SagHallo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SagHallo(ByVal name As String) As String
            Dim results() As Object = Me.Invoke("SagHallo", New Object() {name})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SagHalloAsync(ByVal name As String)
            Me.SagHalloAsync(name, Nothing)
        End Sub
        
        Public Overloads Sub SagHalloAsync(ByVal name As String, ByVal userState As Object)
            If (Me.SagHalloOperationCompleted Is Nothing) Then
                Me.SagHalloOperationCompleted = AddressOf Me.OnSagHalloOperationCompleted
            End If
            Me.InvokeAsync("SagHallo", New Object() {name}, Me.SagHalloOperationCompleted, userState)
        End Sub
        
        Private Sub OnSagHalloOperationCompleted(ByVal arg As Object)
            If (Not (Me.SagHalloCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SagHalloCompleted(Me, New SagHalloCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters and returns CodeTabelleVersionDTO items mapped as non-nillable
        ''' elements, the same array rule as the Formulare methods.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedCodeTables", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedCodeTables() As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> CodeTabelleVersionDTO()
            Dim results() As Object = Me.Invoke("wsGetVersionedCodeTables", New Object(-1) {})
            Return CType(results(0),CodeTabelleVersionDTO())
        End Function
        
        Public Overloads Sub wsGetVersionedCodeTablesAsync()
            Me.wsGetVersionedCodeTablesAsync(Nothing)
        End Sub
        
        Public Overloads Sub wsGetVersionedCodeTablesAsync(ByVal userState As Object)
            If (Me.wsGetVersionedCodeTablesOperationCompleted Is Nothing) Then
                Me.wsGetVersionedCodeTablesOperationCompleted = AddressOf Me.OnwsGetVersionedCodeTablesOperationCompleted
            End If
            Me.InvokeAsync("wsGetVersionedCodeTables", New Object(-1) {}, Me.wsGetVersionedCodeTablesOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetVersionedCodeTablesOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetVersionedCodeTablesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetVersionedCodeTablesCompleted(Me, New wsGetVersionedCodeTablesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The Ext variant takes ProgrammVersion and Firmennummer. It returns a DataSet rather than
        ''' the DTO array of wsGetVersionedCodeTables.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetVersionedCodeTablesExt", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetVersionedCodeTablesExt(ByVal ProgrammVersion As String, ByVal Firmennummer As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsGetVersionedCodeTablesExt", New Object() {ProgrammVersion, Firmennummer})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsGetVersionedCodeTablesExtAsync(ByVal ProgrammVersion As String, ByVal Firmennummer As String)
            Me.wsGetVersionedCodeTablesExtAsync(ProgrammVersion, Firmennummer, Nothing)
        End Sub
        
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
        ''' filename is Object, so it travels as anyType, and a String argument is sent as
        ''' xsd:string. A DataSet comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsFormular_ReadXml", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsFormular_ReadXml(ByVal filename As Object) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsFormular_ReadXml", New Object() {filename})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsFormular_ReadXmlAsync(ByVal filename As Object)
            Me.wsFormular_ReadXmlAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub wsFormular_ReadXmlAsync(ByVal filename As Object, ByVal userState As Object)
            If (Me.wsFormular_ReadXmlOperationCompleted Is Nothing) Then
                Me.wsFormular_ReadXmlOperationCompleted = AddressOf Me.OnwsFormular_ReadXmlOperationCompleted
            End If
            Me.InvokeAsync("wsFormular_ReadXml", New Object() {filename}, Me.wsFormular_ReadXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsFormular_ReadXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsFormular_ReadXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsFormular_ReadXmlCompleted(Me, New wsFormular_ReadXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same shape as wsFormular_ReadXml: an Object filename in and a DataSet out. Only
        ''' the method name and SOAPAction differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTabelle_ReadXml", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsTabelle_ReadXml(ByVal filename As Object) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("wsTabelle_ReadXml", New Object() {filename})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub wsTabelle_ReadXmlAsync(ByVal filename As Object)
            Me.wsTabelle_ReadXmlAsync(filename, Nothing)
        End Sub
        
        Public Overloads Sub wsTabelle_ReadXmlAsync(ByVal filename As Object, ByVal userState As Object)
            If (Me.wsTabelle_ReadXmlOperationCompleted Is Nothing) Then
                Me.wsTabelle_ReadXmlOperationCompleted = AddressOf Me.OnwsTabelle_ReadXmlOperationCompleted
            End If
            Me.InvokeAsync("wsTabelle_ReadXml", New Object() {filename}, Me.wsTabelle_ReadXmlOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsTabelle_ReadXmlOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsTabelle_ReadXmlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsTabelle_ReadXmlCompleted(Me, New wsTabelle_ReadXmlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' fullPath is sent as a string and ReadMode as an xsd:int, and the reply is a DataSetDTO.
        ''' Nothing here limits ReadMode to particular values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsReadXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsReadXML(ByVal fullPath As String, ByVal ReadMode As Integer) As DataSetDTO
            Dim results() As Object = Me.Invoke("wsReadXML", New Object() {fullPath, ReadMode})
            Return CType(results(0),DataSetDTO)
        End Function
        
        Public Overloads Sub wsReadXMLAsync(ByVal fullPath As String, ByVal ReadMode As Integer)
            Me.wsReadXMLAsync(fullPath, ReadMode, Nothing)
        End Sub
        
        Public Overloads Sub wsReadXMLAsync(ByVal fullPath As String, ByVal ReadMode As Integer, ByVal userState As Object)
            If (Me.wsReadXMLOperationCompleted Is Nothing) Then
                Me.wsReadXMLOperationCompleted = AddressOf Me.OnwsReadXMLOperationCompleted
            End If
            Me.InvokeAsync("wsReadXML", New Object() {fullPath, ReadMode}, Me.wsReadXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsReadXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsReadXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsReadXMLCompleted(Me, New wsReadXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes one string in and returns an xsd:int.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetServiceStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetServiceStatus(ByVal strServiceName As String) As Integer
            Dim results() As Object = Me.Invoke("wsGetServiceStatus", New Object() {strServiceName})
            ' As with WsExecuteNonQuery, a Nothing slot converts to 0.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub wsGetServiceStatusAsync(ByVal strServiceName As String)
            Me.wsGetServiceStatusAsync(strServiceName, Nothing)
        End Sub
        
        Public Overloads Sub wsGetServiceStatusAsync(ByVal strServiceName As String, ByVal userState As Object)
            If (Me.wsGetServiceStatusOperationCompleted Is Nothing) Then
                Me.wsGetServiceStatusOperationCompleted = AddressOf Me.OnwsGetServiceStatusOperationCompleted
            End If
            Me.InvokeAsync("wsGetServiceStatus", New Object() {strServiceName}, Me.wsGetServiceStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsGetServiceStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsGetServiceStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsGetServiceStatusCompleted(Me, New wsGetServiceStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' strServiceName and SetStatus are sent as strings, in that order. The string reply is
        ''' returned as received.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsServiceStatusControl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsServiceStatusControl(ByVal strServiceName As String, ByVal SetStatus As String) As String
            Dim results() As Object = Me.Invoke("wsServiceStatusControl", New Object() {strServiceName, SetStatus})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub wsServiceStatusControlAsync(ByVal strServiceName As String, ByVal SetStatus As String)
            Me.wsServiceStatusControlAsync(strServiceName, SetStatus, Nothing)
        End Sub
        
        Public Overloads Sub wsServiceStatusControlAsync(ByVal strServiceName As String, ByVal SetStatus As String, ByVal userState As Object)
            If (Me.wsServiceStatusControlOperationCompleted Is Nothing) Then
                Me.wsServiceStatusControlOperationCompleted = AddressOf Me.OnwsServiceStatusControlOperationCompleted
            End If
            Me.InvokeAsync("wsServiceStatusControl", New Object() {strServiceName, SetStatus}, Me.wsServiceStatusControlOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsServiceStatusControlOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsServiceStatusControlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsServiceStatusControlCompleted(Me, New wsServiceStatusControlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' tblname, the integer pdfTyp and id go out. The result is base64 text decoded to a Byte
        ''' array three quarters its length, so 4,000 characters give 3,000 bytes less any padding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsDownloadPDF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsDownloadPDF(ByVal tblname As String, ByVal pdfTyp As Integer, ByVal id As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("wsDownloadPDF", New Object() {tblname, pdfTyp, id})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub wsDownloadPDFAsync(ByVal tblname As String, ByVal pdfTyp As Integer, ByVal id As String)
            Me.wsDownloadPDFAsync(tblname, pdfTyp, id, Nothing)
        End Sub
        
        Public Overloads Sub wsDownloadPDFAsync(ByVal tblname As String, ByVal pdfTyp As Integer, ByVal id As String, ByVal userState As Object)
            If (Me.wsDownloadPDFOperationCompleted Is Nothing) Then
                Me.wsDownloadPDFOperationCompleted = AddressOf Me.OnwsDownloadPDFOperationCompleted
            End If
            Me.InvokeAsync("wsDownloadPDF", New Object() {tblname, pdfTyp, id}, Me.wsDownloadPDFOperationCompleted, userState)
        End Sub
        
        Private Sub OnwsDownloadPDFOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsDownloadPDFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsDownloadPDFCompleted(Me, New wsDownloadPDFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' FullPath goes as a string. The reply is an xsd:long mapped to Long, so sizes beyond
        ''' Integer's 2,147,483,647 fit.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileSize(ByVal FullPath As String) As Long
            Dim results() As Object = Me.Invoke("wsGetFileSize", New Object() {FullPath})
            ' A Nothing slot converts to 0, the same value a real size of 0 would give.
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
        ''' idx is sent as xsd:int, source as a string, size as xsd:long and IsLastChunk as
        ''' xsd:boolean, written true or false. The reply is deserialized into a chunk object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CreateNewChunk", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateNewChunk(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean) As chunk
            Dim results() As Object = Me.Invoke("CreateNewChunk", New Object() {idx, source, size, IsLastChunk})
            Return CType(results(0),chunk)
        End Function
        
        Public Overloads Sub CreateNewChunkAsync(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean)
            Me.CreateNewChunkAsync(idx, source, size, IsLastChunk, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the four values plus userState. When several of these calls overlap, distinct
        ''' userState objects let the handler match each reply to its idx.
        ''' </summary>
        Public Overloads Sub CreateNewChunkAsync(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean, ByVal userState As Object)
            If (Me.CreateNewChunkOperationCompleted Is Nothing) Then
                Me.CreateNewChunkOperationCompleted = AddressOf Me.OnCreateNewChunkOperationCompleted
            End If
            Me.InvokeAsync("CreateNewChunk", New Object() {idx, source, size, IsLastChunk}, Me.CreateNewChunkOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateNewChunkOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateNewChunkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateNewChunkCompleted(Me, New CreateNewChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base CancelAsync is protected, and this Public Shadows member exposes it. It aborts
        ''' the pending call started with the same userState, whose Completed event then reports
        ''' Cancelled. A call started through a short overload can only be matched by passing
        ''' Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address counts as local. The host must read localhost, compared
        ''' without regard to case, and the port must be 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the String.Empty instance count as not local, without parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI. Otherwise New Uri throws
            ' UriFormatException, and the exception reaches the constructor or Url setter that
            ' asked.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Every other address, whether a remote host or localhost on a low port, is treated as
            ' not local.
            Return false
        End Function
    End Class
    
End Namespace
