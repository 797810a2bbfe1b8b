Namespace de.priralio

    ''' <summary>
    ''' SOAP client for the wsGetDataSoap binding. Each operation comes as a blocking method, two
    ''' Async overloads and a private completion handler, all sharing one operation name string.
    ''' DesignerCategory("code") makes Visual Studio open the file as code instead of in the
    ''' component designer. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="wsGetDataSoap", [Namespace]:="http://tempuri.org/"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class wsGetData
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each operation has one completion delegate. It stays Nothing until the first Async call
        ''' of that operation and is reused afterwards.
        ''' </summary>
        Private wsFile_ReadDirOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Set lazily by the File_GetNamesAsync overload that takes a userState, and read by
        ''' nothing else. The blocking File_GetNames goes through Invoke and has no use for it. An
        ''' instance used only synchronously therefore leaves every one of these fields Nothing for
        ''' its whole life.
        ''' </summary>
        Private File_GetNamesOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Serves wsGetSchema, which names the database by a string rather than passing a DB
        ''' object.
        ''' </summary>
        Private wsGetSchemaOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Belongs to the operation that takes a DB object. The DBName-based
        ''' SchemaGetSchemaAndKeyInfo has its own field further down. The two schema calls never
        ''' share a delegate, a handler or an event, so a subscriber to one hears nothing from the
        ''' other.
        ''' </summary>
        Private WsSchemaGetSchemaAndKeyInfoOperationCompleted As System.Threading.SendOrPostCallback

        Private WsBulkCopyToSqlServerOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Together with the next two fields, this serves the three SQL calls that take a DB
        ''' object. ExecuteSelect, ExecuteScalar and ExecuteNonQuery further down keep their own
        ''' delegates, so the two families never complete through each other's handlers.
        ''' </summary>
        Private WsExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback

        Private WsExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback

        Private WsExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The handler bound here raises its event with plain AsyncCompletedEventArgs, because the
        ''' operation returns nothing. UpdateByteStreamOperationCompleted further down serves the
        ''' DBName variant in the same way.
        ''' </summary>
        Private WsUpdateByteStreamOperationCompleted As System.Threading.SendOrPostCallback

        Private SchemaGetSchemaAndKeyInfoOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Serves BulkCopyToSqlServerNeu. BulkCopyToSqlServer, on the next field, takes the same
        ''' three parameter types but is a distinct operation with its own action string. Each
        ''' therefore keeps a separate delegate, and a caller must listen on the event that matches
        ''' the method it called.
        ''' </summary>
        Private BulkCopyToSqlServerNeuOperationCompleted As System.Threading.SendOrPostCallback

        Private BulkCopyToSqlServerOperationCompleted As System.Threading.SendOrPostCallback

        Private ExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback

        Private ExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback

        Private ExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback

        Private UpdateByteStreamOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Serves File_Upload. Its handler passes on a Results array with the server's String reply
        ''' at index 0.
        ''' </summary>
        Private File_UploadOperationCompleted As System.Threading.SendOrPostCallback

        Private File_DownloadOperationCompleted As System.Threading.SendOrPostCallback

        Private wsSetStatusCheckOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The handler bound here forwards a Results array that starts with TimeCreated, because
        ''' wsGetDates is a Sub and has no return value to fill index 0.
        ''' </summary>
        Private wsGetDatesOperationCompleted As System.Threading.SendOrPostCallback

        Private wsGetFileSizeOperationCompleted As System.Threading.SendOrPostCallback

        Private wsFile_DeleteOperationCompleted As System.Threading.SendOrPostCallback

        Private File_ExistsOperationCompleted As System.Threading.SendOrPostCallback

        Private File_RenameOperationCompleted As System.Threading.SendOrPostCallback

        Private Dir_CreateOperationCompleted As System.Threading.SendOrPostCallback

        Private wsGetFileInfosOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Serves wsNow, the one operation in this class that sends no arguments at all.
        ''' </summary>
        Private wsNowOperationCompleted As System.Threading.SendOrPostCallback

        Private wsGetAesIdsOperationCompleted As System.Threading.SendOrPostCallback

        Private wsGetPartnerLogoOperationCompleted As System.Threading.SendOrPostCallback

        Private GetFileInfosDataTableOperationCompleted As System.Threading.SendOrPostCallback

        Private wsReadXMLFilesOperationCompleted As System.Threading.SendOrPostCallback

        Private wsReadXMLOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Last of the cached delegates. AddressOf Me binds each one to this instance, so a cached
        ''' field always refers back to the proxy that holds it and never to another instance.
        ''' </summary>
        Private GetEncodedPasswordOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True when the current UseDefaultCredentials value was chosen by a caller, or settled in
        ''' the constructor for a non-local address. False only while the value is the one implied
        ''' by a local address. Only the Url setter reads it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The address comes from the application settings, read through My.MySettings.Default, so
        ''' each new instance starts at whatever that setting holds when it is constructed. The
        ''' credential decision below looks only at that address, not at any address set later.
        ''' </summary>
        Public Sub New()
            ' The base constructor has to run first, because the Url assignment that follows reads
            ' and writes state the base class owns. Visual Basic also allows a base constructor
            ' call only as the first statement.
            MyBase.New
            ' This assignment runs the shadowed Url setter. If the base Url holds no address yet,
            ' IsLocalFileSystemWebService returns false for the old value, and the setter changes
            ' no credentials during construction.
            Me.Url = My.MySettings.Default.GarlaVex_de_priralio_wsGetData
            ' A local address turns default credentials on but leaves them open to being cleared
            ' later. Any other address keeps the base default.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting this through the shadowed property also marks the value as explicitly
                ' chosen, so the next line must come after it. It re-marks the value as implied by
                ' the local address. If the two lines were swapped, the Url setter would never
                ' clear these credentials when the instance is later pointed at a remote host.
                Me.UseDefaultCredentials = true
                ' From here on, the value true is open to change by the Url setter. A caller who
                ' later writes UseDefaultCredentials, even with the same value true, closes it
                ' again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' This marks the base default as settled, so no later Url change clears it. The
                ' Url setter only ever clears default credentials and never turns them on.
                ' Pointing such an instance at localhost afterwards therefore keeps whatever value
                ' it has.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows is not Overrides. The credential check runs only when the object is reached
        ''' through a wsGetData reference. Code that holds it as SoapHttpClientProtocol or
        ''' WebClientProtocol sets the base Url directly and bypasses the check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads pass straight through, so the shadowed and base views of Url always agree
                ' on the current address. Only writes through this property run the credential
                ' check.
                Return MyBase.Url
            End Get
            Set
                ' MyBase.Url is read before the assignment below, so this compares the old address
                ' with the new one. Default credentials are switched off only when all three hold:
                ' the old URL was local, no caller set UseDefaultCredentials by hand, and the new
                ' URL is not local. Example: an instance built with a localhost:8080 address and
                ' then given a remote address stops sending the process's default credentials
                ' there.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly, not the shadowed one, so the implied
                    ' change does not count as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Storing the new address last lets the check above see the old one through
                ' MyBase.Url. If IsLocalFileSystemWebService throws on the new value, the
                ' condition never completes and this line is skipped. Both the address and the
                ' credentials then stay as they were.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' The same Shadows rule applies as for Url. Any value set here, true or false, counts as a
        ''' caller's choice. From then on the Url setter leaves it alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Like Url, the value is read from the base class unchanged. The explicit flag
                ' only limits what later Url writes may do to it.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Writing the value the property already holds still counts, because the next line
                ' marks it explicit whether or not anything changed. Example: after construction
                ' with a localhost address the value is already true. Writing true again stops a
                ' later remote Url from clearing it.
                MyBase.UseDefaultCredentials = value
                ' Only the local-address branch of the constructor ever resets this flag to false.
                ' Once a caller sets this property, the Url setter leaves credentials alone for
                ' the rest of the instance's life.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Each Completed event fires only from its matching private handler after an Async call.
        ''' The blocking methods never raise it.
        ''' </summary>
        Public Event wsFile_ReadDirCompleted As wsFile_ReadDirCompletedEventHandler

        ''' <summary>
        ''' This event is raised once per completed File_GetNamesAsync call while a handler is
        ''' attached, whether the call succeeded, failed or was cancelled. Handlers should therefore
        ''' test Error and Cancelled before they read the result.
        ''' </summary>
        Public Event File_GetNamesCompleted As File_GetNamesCompletedEventHandler

        Public Event wsGetSchemaCompleted As wsGetSchemaCompletedEventHandler

        Public Event WsSchemaGetSchemaAndKeyInfoCompleted As WsSchemaGetSchemaAndKeyInfoCompletedEventHandler

        ''' <summary>
        ''' A handler here sees the String outcome of WsBulkCopyToSqlServer. The two
        ''' BulkCopyToSqlServer events further down belong to different operations, even though
        ''' their results have the same type.
        ''' </summary>
        Public Event WsBulkCopyToSqlServerCompleted As WsBulkCopyToSqlServerCompletedEventHandler

        Public Event WsExecuteSelectCompleted As WsExecuteSelectCompletedEventHandler

        ''' <summary>
        ''' Its arguments hold the Results of WsExecuteScalarAsync: the Object built from the
        ''' response's declared type at index 0 and ErrMsg at index 1.
        ''' </summary>
        Public Event WsExecuteScalarCompleted As WsExecuteScalarCompletedEventHandler

        ''' <summary>
        ''' Its arguments hold three values taken from the response: the Integer at index 0, msg at
        ''' 1 and ErrMsg at 2.
        ''' </summary>
        Public Event WsExecuteNonQueryCompleted As WsExecuteNonQueryCompletedEventHandler

        ''' <summary>
        ''' The completion handler checks for subscribers only when the call finishes, not when it
        ''' starts. A handler attached after WsUpdateByteStreamAsync was called, but before the call
        ''' completed, still receives this event.
        ''' </summary>
        Public Event WsUpdateByteStreamCompleted As WsUpdateByteStreamCompletedEventHandler

        ''' <summary>
        ''' Raised only for the DBName-based schema call. Its counterpart
        ''' WsSchemaGetSchemaAndKeyInfoCompleted fires only for the DB-object call, so code that
        ''' uses both methods needs a handler on each event.
        ''' </summary>
        Public Event SchemaGetSchemaAndKeyInfoCompleted As SchemaGetSchemaAndKeyInfoCompletedEventHandler

        Public Event BulkCopyToSqlServerNeuCompleted As BulkCopyToSqlServerNeuCompletedEventHandler

        Public Event BulkCopyToSqlServerCompleted As BulkCopyToSqlServerCompletedEventHandler

        Public Event ExecuteNonQueryCompleted As ExecuteNonQueryCompletedEventHandler

        Public Event ExecuteScalarCompleted As ExecuteScalarCompletedEventHandler

        Public Event ExecuteSelectCompleted As ExecuteSelectCompletedEventHandler

        Public Event UpdateByteStreamCompleted As UpdateByteStreamCompletedEventHandler

        ''' <summary>
        ''' Raised with the Results of File_UploadAsync, whose index 0 holds the server's String
        ''' reply about the upload.
        ''' </summary>
        Public Event File_UploadCompleted As File_UploadCompletedEventHandler

        Public Event File_DownloadCompleted As File_DownloadCompletedEventHandler

        Public Event wsSetStatusCheckCompleted As wsSetStatusCheckCompletedEventHandler

        Public Event wsGetDatesCompleted As wsGetDatesCompletedEventHandler

        Public Event wsGetFileSizeCompleted As wsGetFileSizeCompletedEventHandler

        Public Event wsFile_DeleteCompleted As wsFile_DeleteCompletedEventHandler

        Public Event File_ExistsCompleted As File_ExistsCompletedEventHandler

        ''' <summary>
        ''' Raised for File_RenameAsync with the server's String reply. The handler cannot tell
        ''' which paths were involved unless the caller passed them as userState or inside it.
        ''' </summary>
        Public Event File_RenameCompleted As File_RenameCompletedEventHandler

        Public Event Dir_CreateCompleted As Dir_CreateCompletedEventHandler

        Public Event wsGetFileInfosCompleted As wsGetFileInfosCompletedEventHandler

        Public Event wsNowCompleted As wsNowCompletedEventHandler

        Public Event wsGetAesIdsCompleted As wsGetAesIdsCompletedEventHandler

        Public Event wsGetPartnerLogoCompleted As wsGetPartnerLogoCompletedEventHandler

        Public Event GetFileInfosDataTableCompleted As GetFileInfosDataTableCompletedEventHandler

        Public Event wsReadXMLFilesCompleted As wsReadXMLFilesCompletedEventHandler

        Public Event wsReadXMLCompleted As wsReadXMLCompletedEventHandler

        Public Event GetEncodedPasswordCompleted As GetEncodedPasswordCompletedEventHandler

        ''' <summary>
        ''' The action, namespaces, Literal use and Wrapped style must match the service. In Wrapped
        ''' style each parameter name becomes an XML element name, so renaming a parameter such as
        ''' SuchWort changes the message the server receives. Dates are written according to their
        ''' Kind: a Local value carries the client's offset, a Utc value carries Z, and an
        ''' Unspecified value carries none.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsFile_ReadDir", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsFile_ReadDir(ByVal Directories() As String, ByVal FilterExt() As String, ByVal TimeStart As Date, ByVal TimeEnd As Date, ByVal SuchWort() As String, ByVal Recursive As Boolean, ByRef dt As System.Data.DataTable) As System.Data.DataSet
            ' The object array must list the arguments in signature order, because Invoke maps
            ' them to the message parts by position. The returned array has the return value at
            ' index 0, then each ByRef parameter in declaration order, so here results(1) is the
            ' new dt. Adding, removing or reordering ByRef parameters shifts these indices in the
            ' blocking method and in the event arguments alike.
            Dim results() As Object = Me.Invoke("wsFile_ReadDir", New Object() {Directories, FilterExt, TimeStart, TimeEnd, SuchWort, Recursive, dt})
            dt = CType(results(1),System.Data.DataTable)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The ByRef dt of the blocking call becomes ByVal here. The table the server sends back
        ''' never reaches the caller's variable, only the completed event arguments.
        ''' </summary>
        Public Overloads Sub wsFile_ReadDirAsync(ByVal Directories() As String, ByVal FilterExt() As String, ByVal TimeStart As Date, ByVal TimeEnd As Date, ByVal SuchWort() As String, ByVal Recursive As Boolean, ByVal dt As System.Data.DataTable)
            ' This passes Nothing as userState. Calls started this way cannot be told apart in the
            ' event or singled out for cancelling.
            Me.wsFile_ReadDirAsync(Directories, FilterExt, TimeStart, TimeEnd, SuchWort, Recursive, dt, Nothing)
        End Sub

        ''' <summary>
        ''' The completion delegate is created on the first call and reused for every later call of
        ''' this operation. userState identifies the call for CancelAsync and comes back in the
        ''' event. Two calls pending at once with the same non-null userState make InvokeAsync
        ''' throw.
        ''' </summary>
        Public Overloads Sub wsFile_ReadDirAsync(ByVal Directories() As String, ByVal FilterExt() As String, ByVal TimeStart As Date, ByVal TimeEnd As Date, ByVal SuchWort() As String, ByVal Recursive As Boolean, ByVal dt As System.Data.DataTable, ByVal userState As Object)
            If (Me.wsFile_ReadDirOperationCompleted Is Nothing) Then
                Me.wsFile_ReadDirOperationCompleted = AddressOf Me.OnwsFile_ReadDirOperationCompleted
            End If
            Me.InvokeAsync("wsFile_ReadDir", New Object() {Directories, FilterExt, TimeStart, TimeEnd, SuchWort, Recursive, dt}, Me.wsFile_ReadDirOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' This is posted through the synchronization context captured when InvokeAsync started.
        ''' For a call started on the Windows Forms UI thread, the event therefore fires on that
        ''' thread. With no handler attached, the result and any error are dropped without notice.
        ''' </summary>
        Private Sub OnwsFile_ReadDirOperationCompleted(ByVal arg As Object)
            ' wsFile_ReadDirCompletedEvent is the hidden field Visual Basic creates behind the
            ' event. Testing it skips building arguments nobody reads.
            If (Not (Me.wsFile_ReadDirCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event arguments receive the same ordered Results array that Invoke returns:
                ' index 0 is the DataSet and index 1 is the table.
                RaiseEvent wsFile_ReadDirCompleted(Me, New wsFile_ReadDirCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The first attribute argument is the SOAPAction header value, and the two namespaces
        ''' qualify the request and response wrapper elements. All three must equal what the service
        ''' declares for File_GetNames, or the request does not match the operation and the call
        ''' fails.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_GetNames", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_GetNames(ByVal Verzeichnisse() As String, ByVal Pattern As String, ByVal Suchwort() As String) As System.Data.DataSet
            ' Verzeichnisse and Suchwort are arrays. Each is written as a sequence of child
            ' elements inside its own parameter element, with Pattern between them.
            Dim results() As Object = Me.Invoke("File_GetNames", New Object() {Verzeichnisse, Pattern, Suchwort})
            ' CType passes Nothing through unchanged. If index 0 holds Nothing, the caller
            ' receives Nothing rather than an exception and must test for it.
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Overloads Sub File_GetNamesAsync(ByVal Verzeichnisse() As String, ByVal Pattern As String, ByVal Suchwort() As String)
            Me.File_GetNamesAsync(Verzeichnisse, Pattern, Suchwort, Nothing)
        End Sub

        ''' <summary>
        ''' The method returns once the request is queued, not when it completes. Failures during
        ''' the request, including an error reply from the server, arrive later in the Error of
        ''' File_GetNamesCompleted rather than as an exception from this call.
        ''' </summary>
        Public Overloads Sub File_GetNamesAsync(ByVal Verzeichnisse() As String, ByVal Pattern As String, ByVal Suchwort() As String, ByVal userState As Object)
            If (Me.File_GetNamesOperationCompleted Is Nothing) Then
                Me.File_GetNamesOperationCompleted = AddressOf Me.OnFile_GetNamesOperationCompleted
            End If
            Me.InvokeAsync("File_GetNames", New Object() {Verzeichnisse, Pattern, Suchwort}, Me.File_GetNamesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The base class calls this with an InvokeCompletedEventArgs passed as Object, and the
        ''' CType only restores that type. Since the method is private and is bound only to the
        ''' delegate handed to InvokeAsync, nothing else reaches it.
        ''' </summary>
        Private Sub OnFile_GetNamesOperationCompleted(ByVal arg As Object)
            If (Not (Me.File_GetNamesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed along one for one, so the
                ' handler sees exactly what the base class collected for this call.
                RaiseEvent File_GetNamesCompleted(Me, New File_GetNamesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Unlike WsSchemaGetSchemaAndKeyInfo, which takes a DB object, this call names the
        ''' database by the string DBName.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetSchema", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetSchema(ByVal DBName As String, ByVal item As String) As System.Data.DataSet
            ' DBName is sent before item. If either is Nothing it still occupies its slot in the
            ' array, so the position of the other argument does not shift.
            Dim results() As Object = Me.Invoke("wsGetSchema", New Object() {DBName, item})
            ' The DataSet is rebuilt on the client from the schema and rows in the response. It is
            ' therefore a new object that shares nothing with any DataSet on the server.
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Overloads Sub wsGetSchemaAsync(ByVal DBName As String, ByVal item As String)
            Me.wsGetSchemaAsync(DBName, item, Nothing)
        End Sub

        ''' <summary>
        ''' Like every Async method here, it may be called again before an earlier call finishes.
        ''' Each call gets its own completion and its own event, and only userState tells them
        ''' apart.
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
                RaiseEvent wsGetSchemaCompleted(Me, New wsGetSchemaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' tblDef is typed Object, so it is written with an xsi:type taken from its runtime type.
        ''' XmlSerializer throws InvalidOperationException for a type it was not told about. The DB
        ''' handle is serialized field by field as the proxy's DB type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsSchemaGetSchemaAndKeyInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsSchemaGetSchemaAndKeyInfo(ByVal DBHandle As DB, ByVal tblDef As Object) As System.Data.DataSet
            ' Both arguments are serialized on every call. The proxy keeps nothing of DBHandle
            ' between calls, so each call has to pass the handle again.
            Dim results() As Object = Me.Invoke("WsSchemaGetSchemaAndKeyInfo", New Object() {DBHandle, tblDef})
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Overloads Sub WsSchemaGetSchemaAndKeyInfoAsync(ByVal DBHandle As DB, ByVal tblDef As Object)
            Me.WsSchemaGetSchemaAndKeyInfoAsync(DBHandle, tblDef, Nothing)
        End Sub

        Public Overloads Sub WsSchemaGetSchemaAndKeyInfoAsync(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal userState As Object)
            If (Me.WsSchemaGetSchemaAndKeyInfoOperationCompleted Is Nothing) Then
                Me.WsSchemaGetSchemaAndKeyInfoOperationCompleted = AddressOf Me.OnWsSchemaGetSchemaAndKeyInfoOperationCompleted
            End If
            Me.InvokeAsync("WsSchemaGetSchemaAndKeyInfo", New Object() {DBHandle, tblDef}, Me.WsSchemaGetSchemaAndKeyInfoOperationCompleted, userState)
        End Sub

        Private Sub OnWsSchemaGetSchemaAndKeyInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsSchemaGetSchemaAndKeyInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsSchemaGetSchemaAndKeyInfoCompleted(Me, New WsSchemaGetSchemaAndKeyInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' BulkCopyToSqlServer and BulkCopyToSqlServerNeu take a DBName string first. This call
        ''' instead takes a DB object, serialized field by field as in WsSchemaGetSchemaAndKeyInfo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsBulkCopyToSqlServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsBulkCopyToSqlServer(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            ' The whole DataSet, schema and rows, goes into the request body, so the message grows
            ' with the row count.
            Dim results() As Object = Me.Invoke("WsBulkCopyToSqlServer", New Object() {DBHandle, tblDef, ds})
            ' The server's reply is a String, not a row count or a flag, so success has to be read
            ' from its text. An error reply from the server instead surfaces from Invoke as a
            ' SoapException.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub WsBulkCopyToSqlServerAsync(ByVal DBHandle As DB, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.WsBulkCopyToSqlServerAsync(DBHandle, tblDef, ds, Nothing)
        End Sub

        ''' <summary>
        ''' This is the form that keeps the calling thread free while a large DataSet is written and
        ''' sent. The String reply arrives later through WsBulkCopyToSqlServerCompleted.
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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteSelect(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As System.Data.DataSet
            ' ErrMsg is sent to the server and then replaced by the value the server returns at
            ' index 1. msg is ByVal, so any server-side change to it is not returned.
            Dim results() As Object = Me.Invoke("WsExecuteSelect", New Object() {DBHandle, sql, msg, ErrMsg})
            ' ErrMsg is assigned before the cast on the next line. If that cast threw, a caller
            ' that passed a plain variable would still hold the server's ErrMsg.
            ErrMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The caller's ErrMsg variable keeps its value here. The server's reply for ErrMsg sits at
        ''' index 1 of the event's Results, after the DataSet at 0.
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
                RaiseEvent WsExecuteSelectCompleted(Me, New WsExecuteSelectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteScalar(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As Object
            ' The return type is Object, so XmlSerializer builds the value from the xsi:type the
            ' response carries. Callers must test the runtime type rather than assume one. A
            ' missing type yields whatever the serializer makes of untyped content.
            Dim results() As Object = Me.Invoke("WsExecuteScalar", New Object() {DBHandle, sql, msg, ErrMsg})
            ErrMsg = CType(results(1),String)
            ' CType to Object performs no conversion. Whatever the serializer built, whether a
            ' boxed number, a string or Nothing, is returned as it is.
            Return CType(results(0),Object)
        End Function

        Public Overloads Sub WsExecuteScalarAsync(ByVal DBHandle As DB, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.WsExecuteScalarAsync(DBHandle, sql, msg, ErrMsg, Nothing)
        End Sub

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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteNonQuery(ByVal DBHandle As DB, ByVal sql As String, ByRef msg As String, ByRef ErrMsg As String) As Integer
            ' In both NonQuery calls msg is ByRef too, so three values come back: the Integer
            ' result at 0, msg at 1 and ErrMsg at 2. The select and scalar calls take msg ByVal,
            ' which puts their ErrMsg at 1.
            Dim results() As Object = Me.Invoke("WsExecuteNonQuery", New Object() {DBHandle, sql, msg, ErrMsg})
            ' msg and ErrMsg are overwritten with whatever indices 1 and 2 hold. If the server
            ' sent nothing for them they become Nothing, and the values the caller passed in are
            ' lost.
            msg = CType(results(1),String)
            ErrMsg = CType(results(2),String)
            ' CType of Nothing to Integer gives 0. An Integer result that is Nothing at index 0
            ' therefore reads as zero rather than failing.
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' Unlike in the blocking form, msg and ErrMsg are only sent here. The server's versions
        ''' come back in the event's Results at indices 1 and 2, with the Integer at 0.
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
        ''' The bytes are sent as base64 text, which adds a third: 3 bytes become 4 characters, so a
        ''' 3 MB value becomes about 4 MB of XML before the envelope. ID is typed Object and is
        ''' written with its runtime xsi:type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsUpdateByteStream", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub WsUpdateByteStream(ByVal DBHandle As DB, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal data() As Byte)
            ' There is no return value and no ByRef parameter, so the result array is ignored.
            Me.Invoke("WsUpdateByteStream", New Object() {DBHandle, TableName, FieldName, ID, data})
        End Sub

        ''' <summary>
        ''' The byte-stream update has no ByRef parameters, so its Async overloads lose nothing that
        ''' the blocking WsUpdateByteStream would return.
        ''' </summary>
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
        ''' Nothing from Results is passed on, because a Sub with no ByRef parameters has no values
        ''' to report.
        ''' </summary>
        Private Sub OnWsUpdateByteStreamOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsUpdateByteStreamCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With nothing to return, the event uses plain AsyncCompletedEventArgs. Callers
                ' can check only Error and Cancelled.
                RaiseEvent WsUpdateByteStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The request has the same shape as WsSchemaGetSchemaAndKeyInfo, except that the database
        ''' is named by the string DBName instead of a DB object. The two are distinct operations
        ''' with distinct action strings, so switching between them means more than changing an
        ''' argument type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SchemaGetSchemaAndKeyInfo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SchemaGetSchemaAndKeyInfo(ByVal DBName As String, ByVal tblDef As Object) As System.Data.DataSet
            ' tblDef is typed Object here too and is written with its runtime xsi:type in the same
            ' way.
            Dim results() As Object = Me.Invoke("SchemaGetSchemaAndKeyInfo", New Object() {DBName, tblDef})
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Overloads Sub SchemaGetSchemaAndKeyInfoAsync(ByVal DBName As String, ByVal tblDef As Object)
            Me.SchemaGetSchemaAndKeyInfoAsync(DBName, tblDef, Nothing)
        End Sub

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
        ''' BulkCopyToSqlServerNeu and BulkCopyToSqlServer take the same DBName, tblDef and DataSet
        ''' and both return a String. Only the action string and the element names differ, and the
        ''' service routes the two to different operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BulkCopyToSqlServerNeu", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BulkCopyToSqlServerNeu(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            Dim results() As Object = Me.Invoke("BulkCopyToSqlServerNeu", New Object() {DBName, tblDef, ds})
            ' Apart from an error reply, which Invoke throws as a SoapException, the outcome is
            ' reported only through this String.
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

        Private Sub OnBulkCopyToSqlServerNeuOperationCompleted(ByVal arg As Object)
            If (Not (Me.BulkCopyToSqlServerNeuCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BulkCopyToSqlServerNeuCompleted(Me, New BulkCopyToSqlServerNeuCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BulkCopyToSqlServer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BulkCopyToSqlServer(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet) As String
            Dim results() As Object = Me.Invoke("BulkCopyToSqlServer", New Object() {DBName, tblDef, ds})
            ' This has the same String result as BulkCopyToSqlServerNeu. A caller must read the
            ' reply of whichever operation it actually called.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub BulkCopyToSqlServerAsync(ByVal DBName As String, ByVal tblDef As Object, ByVal ds As System.Data.DataSet)
            Me.BulkCopyToSqlServerAsync(DBName, tblDef, ds, Nothing)
        End Sub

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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteNonQuery(ByVal DBName As String, ByVal sql As String, ByRef msg As String, ByRef ErrMsg As String) As Integer
            ' The call shape is that of WsExecuteNonQuery with DBName in place of the DB object.
            ' The result indices are the same in both: Integer at 0, msg at 1, ErrMsg at 2.
            Dim results() As Object = Me.Invoke("ExecuteNonQuery", New Object() {DBName, sql, msg, ErrMsg})
            msg = CType(results(1),String)
            ErrMsg = CType(results(2),String)
            ' As in WsExecuteNonQuery, an Integer at index 0 that is Nothing comes back as 0 after
            ' CType.
            Return CType(results(0),Integer)
        End Function

        Public Overloads Sub ExecuteNonQueryAsync(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByVal ErrMsg As String)
            Me.ExecuteNonQueryAsync(DBName, sql, msg, ErrMsg, Nothing)
        End Sub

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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteScalar(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As Object
            ' The layout is that of WsExecuteScalar with DBName in place of a DB object: the
            ' Object result is at index 0 and ErrMsg at 1.
            Dim results() As Object = Me.Invoke("ExecuteScalar", New Object() {DBName, sql, msg, ErrMsg})
            ErrMsg = CType(results(1),String)
            Return CType(results(0),Object)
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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteSelect(ByVal DBName As String, ByVal sql As String, ByVal msg As String, ByRef ErrMsg As String) As System.Data.DataSet
            ' The layout is that of WsExecuteSelect: the DataSet is at index 0 and ErrMsg at 1.
            ' ErrMsg is again assigned before the DataSet is returned.
            Dim results() As Object = Me.Invoke("ExecuteSelect", New Object() {DBName, sql, msg, ErrMsg})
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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateByteStream", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateByteStream(ByVal DBName As String, ByVal TableName As String, ByVal FieldName As String, ByVal ID As Object, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal data() As Byte)
            ' Like WsUpdateByteStream, this discards the result array. Nothing comes back except a
            ' possible error reply, which Invoke throws.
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
                ' As with WsUpdateByteStream, only Error, Cancelled and UserState reach the
                ' handler.
                RaiseEvent UpdateByteStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The file content is base64-encoded like the other byte arrays, so the request is about
        ''' four thirds of the file size. LastWriteTime follows the same Kind rule as other dates.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Upload", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Upload(ByVal dest As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal b() As Byte, ByVal LastWriteTime As Date) As String
            ' Apart from an error reply, which Invoke throws as a SoapException, the returned
            ' String is all the caller learns about the upload.
            Dim results() As Object = Me.Invoke("File_Upload", New Object() {dest, b, LastWriteTime})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub File_UploadAsync(ByVal dest As String, ByVal b() As Byte, ByVal LastWriteTime As Date)
            Me.File_UploadAsync(dest, b, LastWriteTime, Nothing)
        End Sub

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
        ''' The single path string is the whole request. Whatever the reply carries is deserialized
        ''' into one FileDownload_ResultDTO object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Download", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Download(ByVal path As String) As FileDownload_ResultDTO
            Dim results() As Object = Me.Invoke("File_Download", New Object() {path})
            ' CType passes Nothing through, so a reply without a result element yields Nothing
            ' rather than an exception.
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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsSetStatusCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsSetStatusCheck(ByVal ds As System.Data.DataSet, ByVal tblname As String) As String
            ' The DataSet is serialized in full, schema and rows, and tblname travels beside it as
            ' a plain string.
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
        ''' This operation has no return value, so index 0 already holds the first ByRef value.
        ''' results(0) is TimeCreated and results(1) is TimeLastChanged, unlike the functions, where
        ''' index 0 is the return value. The incoming values of both dates are also sent to the
        ''' server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetDates", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub wsGetDates(ByVal FullPath As String, ByRef TimeCreated As Date, ByRef TimeLastChanged As Date)
            ' Dates are value types and cannot be Nothing. Even variables the caller never set go
            ' out as the default Date value.
            Dim results() As Object = Me.Invoke("wsGetDates", New Object() {FullPath, TimeCreated, TimeLastChanged})
            ' If index 0 holds Nothing, CType gives Date's default value, midnight on the first
            ' day of year 1, instead of throwing.
            TimeCreated = CType(results(0),Date)
            ' This is assigned after TimeCreated. If a caller passes the same variable for both
            ' ByRef dates, the variable ends up holding TimeLastChanged.
            TimeLastChanged = CType(results(1),Date)
        End Sub

        ''' <summary>
        ''' Both dates are only sent here. The values the server returns for them arrive only in the
        ''' completed event arguments.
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
                RaiseEvent wsGetDatesCompleted(Me, New wsGetDatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileSize", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileSize(ByVal FullPath As String) As Long
            Dim results() As Object = Me.Invoke("wsGetFileSize", New Object() {FullPath})
            ' CType of Nothing to Long gives 0, so a size that is Nothing at index 0 reads as
            ' zero.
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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsFile_Delete", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsFile_Delete(ByVal Path As String) As String
            Dim results() As Object = Me.Invoke("wsFile_Delete", New Object() {Path})
            ' The reply is text. The caller learns the outcome of the delete only by reading this
            ' String, unless an error reply makes Invoke throw.
            Return CType(results(0),String)
        End Function

        Public Overloads Sub wsFile_DeleteAsync(ByVal Path As String)
            Me.wsFile_DeleteAsync(Path, Nothing)
        End Sub

        Public Overloads Sub wsFile_DeleteAsync(ByVal Path As String, ByVal userState As Object)
            If (Me.wsFile_DeleteOperationCompleted Is Nothing) Then
                Me.wsFile_DeleteOperationCompleted = AddressOf Me.OnwsFile_DeleteOperationCompleted
            End If
            Me.InvokeAsync("wsFile_Delete", New Object() {Path}, Me.wsFile_DeleteOperationCompleted, userState)
        End Sub

        Private Sub OnwsFile_DeleteOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsFile_DeleteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsFile_DeleteCompleted(Me, New wsFile_DeleteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' File_Exists answers with a String rather than a Boolean. Callers must compare its text,
        ''' which is whatever the server wrote.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Exists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Exists(ByVal Path As String) As String
            Dim results() As Object = Me.Invoke("File_Exists", New Object() {Path})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub File_ExistsAsync(ByVal Path As String)
            Me.File_ExistsAsync(Path, Nothing)
        End Sub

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
        ''' VonPath is sent before NachPath. Swapping the two arguments in a call swaps which path
        ''' goes into which element of the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/File_Rename", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function File_Rename(ByVal VonPath As String, ByVal NachPath As String) As String
            Dim results() As Object = Me.Invoke("File_Rename", New Object() {VonPath, NachPath})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub File_RenameAsync(ByVal VonPath As String, ByVal NachPath As String)
            Me.File_RenameAsync(VonPath, NachPath, Nothing)
        End Sub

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
        ''' Dir_Create sends only the path and returns the server's String reply, in the same form
        ''' as File_Rename and wsFile_Delete.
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

        Private Sub OnDir_CreateOperationCompleted(ByVal arg As Object)
            If (Not (Me.Dir_CreateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Dir_CreateCompleted(Me, New Dir_CreateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The reply is a single DataSetAndMessage object taken from index 0, with no ByRef
        ''' parameter involved.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetFileInfos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetFileInfos(ByVal pfad As String) As DataSetAndMessage
            Dim results() As Object = Me.Invoke("wsGetFileInfos", New Object() {pfad})
            Return CType(results(0),DataSetAndMessage)
        End Function

        Public Overloads Sub wsGetFileInfosAsync(ByVal pfad As String)
            Me.wsGetFileInfosAsync(pfad, Nothing)
        End Sub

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

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsNow", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsNow() As Date
            ' New Object(-1) {} is an empty array: an upper bound of -1 gives zero elements, which
            ' matches an operation without parameters.
            Dim results() As Object = Me.Invoke("wsNow", New Object(-1) {})
            ' If the response carries a time zone offset, XmlSerializer converts the value to the
            ' client's local time. The result then shows the same instant, not the server's
            ' wall-clock reading.
            Return CType(results(0),Date)
        End Function

        Public Overloads Sub wsNowAsync()
            Me.wsNowAsync(Nothing)
        End Sub

        Public Overloads Sub wsNowAsync(ByVal userState As Object)
            If (Me.wsNowOperationCompleted Is Nothing) Then
                Me.wsNowOperationCompleted = AddressOf Me.OnwsNowOperationCompleted
            End If
            ' The same empty argument array is used for the asynchronous call.
            Me.InvokeAsync("wsNow", New Object(-1) {}, Me.wsNowOperationCompleted, userState)
        End Sub

        Private Sub OnwsNowOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsNowCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results passed on hold the deserialized Date at index 0. If the response
                ' carried an offset, it has already gone through the same local-time conversion as
                ' in wsNow.
                RaiseEvent wsNowCompleted(Me, New wsNowCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' vondatum and bisdatum each follow the Kind rule on their own. Example: passing a Local
        ''' value and an Unspecified value sends one with the client's offset and one without, so
        ''' the two bounds reach the server in different forms.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetAesIds", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetAesIds(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String) As DataSetAndMessage
            ' stati is written as a sequence of child elements, one per entry, after the two
            ' dates.
            Dim results() As Object = Me.Invoke("wsGetAesIds", New Object() {firmennummer, vondatum, bisdatum, stati})
            Return CType(results(0),DataSetAndMessage)
        End Function

        Public Overloads Sub wsGetAesIdsAsync(ByVal firmennummer As String, ByVal vondatum As Date, ByVal bisdatum As Date, ByVal stati() As String)
            Me.wsGetAesIdsAsync(firmennummer, vondatum, bisdatum, stati, Nothing)
        End Sub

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
        ''' The return value is decoded from base64 into a byte array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsGetPartnerLogo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsGetPartnerLogo(ByVal PartnerNr As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("wsGetPartnerLogo", New Object() {PartnerNr})
            ' CType to Byte() only re-types the array the serializer decoded. The caller gets raw
            ' bytes with no base64 text left.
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
        ''' Despite the name, the result is a whole DataSet, not a DataTable. A caller that wants a
        ''' table must take it from the DataSet's Tables.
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
        ''' The XmlArrayItem attribute names each array entry "DataSet" in the response.
        ''' dsPropertyList is ByRef and comes back at index 1, after the array at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsReadXMLFiles", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsReadXMLFiles(ByVal fullPath As String, ByRef dsPropertyList As System.Data.DataSet) As <System.Xml.Serialization.XmlArrayItemAttribute("DataSet")> System.Data.DataSet()
            ' The current dsPropertyList is sent along with fullPath and serialized in full, even
            ' when the caller only wants the replacement back.
            Dim results() As Object = Me.Invoke("wsReadXMLFiles", New Object() {fullPath, dsPropertyList})
            ' The caller's variable is pointed at the DataSet from index 1. The object the caller
            ' passed in is not filled in place.
            dsPropertyList = CType(results(1),System.Data.DataSet)
            ' The array at index 0 holds one DataSet for each DataSet element in the response, in
            ' the order they appear there.
            Return CType(results(0),System.Data.DataSet())
        End Function

        ''' <summary>
        ''' dsPropertyList is only sent here. The replacement comes back in the event arguments.
        ''' </summary>
        Public Overloads Sub wsReadXMLFilesAsync(ByVal fullPath As String, ByVal dsPropertyList As System.Data.DataSet)
            Me.wsReadXMLFilesAsync(fullPath, dsPropertyList, Nothing)
        End Sub

        Public Overloads Sub wsReadXMLFilesAsync(ByVal fullPath As String, ByVal dsPropertyList As System.Data.DataSet, ByVal userState As Object)
            If (Me.wsReadXMLFilesOperationCompleted Is Nothing) Then
                Me.wsReadXMLFilesOperationCompleted = AddressOf Me.OnwsReadXMLFilesOperationCompleted
            End If
            Me.InvokeAsync("wsReadXMLFiles", New Object() {fullPath, dsPropertyList}, Me.wsReadXMLFilesOperationCompleted, userState)
        End Sub

        Private Sub OnwsReadXMLFilesOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsReadXMLFilesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsReadXMLFilesCompleted(Me, New wsReadXMLFilesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' XmlSerializer sends the enum by member name, not by number, so client and server must
        ''' share the same member names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsReadXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function wsReadXML(ByVal fullPath As String, ByVal ReadMode As XmlReadMode) As DataSetDTO
            Dim results() As Object = Me.Invoke("wsReadXML", New Object() {fullPath, ReadMode})
            ' The result is a DataSetDTO read from index 0, not a DataSet. Its content follows
            ' that class's serialized members rather than the DataSet format.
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

        Private Sub OnwsReadXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.wsReadXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent wsReadXMLCompleted(Me, New wsReadXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEncodedPassword", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncodedPassword(ByVal password As String) As String
            ' The password is sent as ordinary element text in the SOAP body. How it travels on
            ' the wire depends only on the transport named by Url.
            Dim results() As Object = Me.Invoke("GetEncodedPassword", New Object() {password})
            ' The reply is the String the server produced from the password. Nothing on the client
            ' checks or transforms it.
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
        ''' This only forwards to the base class. It cancels the pending call started with this
        ''' userState, and that call's handler then sees Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Because this Shadows rather than overrides, code holding the proxy as its base type
            ' calls the base CancelAsync directly. The effect is the same, since this body adds
            ' nothing.
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Only the constructor and the Url setter call this. It judges an address purely by its
        ''' text, host name and port, and never looks up what the host resolves to.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A null URL, or the String.Empty instance itself, returns false before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed address.
            ' The Url setter evaluates the new value only after the old one proved local and not
            ' explicit. When it gets that far, a bad URL throws here and the base Url keeps its
            ' old value.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When the address names no port, Port reports the scheme default, e.g. 80 for http
            ' and 443 for https. Such addresses therefore never count as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' The port test is inclusive: localhost on port 1024 counts as local, and on port
                ' 1023 it does not. Example: host LOCALHOST with port 8080 has Port 8080 and
                ' matches the host name ignoring case, so the result is true.
                Return true
            End If
            Return false
        End Function
    End Class

End Namespace
