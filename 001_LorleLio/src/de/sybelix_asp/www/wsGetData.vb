Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.sybelix_asp.www
    
    ''' <summary>
    ''' Calls a remote SOAP web service whose endpoint comes from application settings, with one
    ''' blocking method and a pair of asynchronous overloads for each operation. Each blocking
    ''' method passes its operation name and an argument array to Invoke and casts the first element
    ''' of the returned array. Each async overload creates its callback delegate on first use,
    ''' caches it in a field and hands it to InvokeAsync. That callback turns the
    ''' InvokeCompletedEventArgs into the operation's own event-args type and raises the matching
    ''' event. The shadowed Url and UseDefaultCredentials properties share a flag, so default
    ''' credentials that were switched on automatically for a localhost endpoint are switched off
    ''' again when the endpoint moves elsewhere.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="wsGetDataSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class wsGetData
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the KundenLogin async overloads. It stays Nothing until the
        ''' first async call and is then reused by every later call. Each OperationCompleted field
        ''' below follows the same rule for its own operation.
        ''' </summary>
        Private KundenLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessagesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataSet_GetOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataSet_GetAMListsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DataSet_GetAMOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAMPdfOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteSelectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WsExecuteScalarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetEncodedPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReturnObjectOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while UseDefaultCredentials was turned on by the constructor because the
        ''' endpoint was local. Any explicit assignment through the shadowed property sets it to
        ''' True, as does a remote endpoint at construction. The Url setter reads it to decide
        ''' whether it may undo the automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigned through the shadowed Url setter, so its credential check runs here too,
            ' while the flag still holds its default False.
            Me.Url = Global.LorleLio.My.MySettings.Default.LorleLio_de_sybelix_asp_www_wsGetData
            ' A localhost endpoint on port 1024 or higher gets default credentials. The flag stays
            ' False so a later move to a remote Url can switch them off again.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is set to True, which stops any later Url change
                ' from altering credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base property so that endpoint changes can also adjust the credentials
        ''' turned on automatically in the constructor.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current Url is local, credentials were never
                ' set explicitly, and the new Url is not local. Example: the object is built for
                ' localhost port 8080, so credentials are on and the flag is False. Setting the
                ' Url to a remote host then turns credentials off. Moving from one local port to
                ' another keeps them, and an explicit UseDefaultCredentials assignment made
                ' earlier blocks the reset.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly, because going through the shadowed setter would mark
                    ' the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any caller assignment is recorded as deliberate.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' After this, the Url setter never resets credentials, even when the endpoint
                ' moves from localhost to a remote host.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event KundenLoginCompleted As KundenLoginCompletedEventHandler
        
        Public Event GetMessagesCompleted As GetMessagesCompletedEventHandler
        
        Public Event DataSet_GetCompleted As DataSet_GetCompletedEventHandler
        
        Public Event DataSet_GetAMListsCompleted As DataSet_GetAMListsCompletedEventHandler
        
        Public Event DataSet_GetAMCompleted As DataSet_GetAMCompletedEventHandler
        
        Public Event GetAMPdfCompleted As GetAMPdfCompletedEventHandler
        
        Public Event WsExecuteSelectCompleted As WsExecuteSelectCompletedEventHandler
        
        Public Event WsExecuteNonQueryCompleted As WsExecuteNonQueryCompletedEventHandler
        
        Public Event WsExecuteScalarCompleted As WsExecuteScalarCompletedEventHandler
        
        Public Event GetEncodedPasswordCompleted As GetEncodedPasswordCompletedEventHandler
        
        Public Event ReturnObjectCompleted As ReturnObjectCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/KundenLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function KundenLogin(ByVal input As KundenLoginInputDTO) As KundenLoginResultDTO
            ' Invoke finds the attributed method by this name on the class, so the string must
            ' change together with the method name. The array holds the SOAP body parameters in
            ' declaration order. The call blocks until the response arrives, and a fault returned
            ' by the server is raised as an exception here.
            Dim results() As Object = Me.Invoke("KundenLogin", New Object() {input})
            ' Element 0 is the operation's return value. A Nothing result passes through the cast
            ' as Nothing.
            Return CType(results(0),KundenLoginResultDTO)
        End Function
        
        Public Overloads Sub KundenLoginAsync(ByVal input As KundenLoginInputDTO)
            Me.KundenLoginAsync(input, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is passed back unchanged in the completed event's arguments, and CancelAsync
        ''' uses it as the key to find the pending call.
        ''' </summary>
        Public Overloads Sub KundenLoginAsync(ByVal input As KundenLoginInputDTO, ByVal userState As Object)
            ' The delegate is built only once, so repeated async calls do not allocate a new
            ' callback each time.
            If (Me.KundenLoginOperationCompleted Is Nothing) Then
                Me.KundenLoginOperationCompleted = AddressOf Me.OnKundenLoginOperationCompleted
            End If
            ' Returns at once. The callback runs when the response arrives, through the
            ' synchronization context captured when the call started.
            Me.InvokeAsync("KundenLogin", New Object() {input}, Me.KundenLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnKundenLoginOperationCompleted(ByVal arg As Object)
            ' KundenLoginCompletedEvent is the hidden backing field Visual Basic creates for the
            ' event. When it is Nothing, no handler is subscribed and the result is dropped
            ' without raising anything.
            If (Not (Me.KundenLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied over unchanged, so handlers
                ' see the server fault or the cancellation through the event arguments rather than
                ' as a thrown exception.
                RaiseEvent KundenLoginCompleted(Me, New KundenLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMessages", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessages(ByVal firmenNummer As String, ByVal userNummer As String) As DataSetDTO
            ' The two strings are sent as separate elements, firmenNummer first, in this order.
            Dim results() As Object = Me.Invoke("GetMessages", New Object() {firmenNummer, userNummer})
            Return CType(results(0),DataSetDTO)
        End Function
        
        Public Overloads Sub GetMessagesAsync(ByVal firmenNummer As String, ByVal userNummer As String)
            Me.GetMessagesAsync(firmenNummer, userNummer, Nothing)
        End Sub
        
        Public Overloads Sub GetMessagesAsync(ByVal firmenNummer As String, ByVal userNummer As String, ByVal userState As Object)
            If (Me.GetMessagesOperationCompleted Is Nothing) Then
                Me.GetMessagesOperationCompleted = AddressOf Me.OnGetMessagesOperationCompleted
            End If
            ' Uses the same argument order as the blocking call. The two must match or the server
            ' receives swapped values.
            Me.InvokeAsync("GetMessages", New Object() {firmenNummer, userNummer}, Me.GetMessagesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessagesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessagesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMessagesCompleted(Me, New GetMessagesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_Get", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_Get(ByVal sqls() As String) As Global.System.Data.DataSet
            ' The whole string array is sent as a single parameter, so it is wrapped in a
            ' one-element object array rather than spread out.
            Dim results() As Object = Me.Invoke("DataSet_Get", New Object() {sqls})
            ' The DataSet comes back through XML serialization and is rebuilt on this side before
            ' the cast.
            Return CType(results(0),Global.System.Data.DataSet)
        End Function
        
        Public Overloads Sub DataSet_GetAsync(ByVal sqls() As String)
            Me.DataSet_GetAsync(sqls, Nothing)
        End Sub
        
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
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_GetAMLists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_GetAMLists() As Global.System.Data.DataSet
            ' New Object(-1) {} is an empty array: an upper bound of -1 means zero elements, which
            ' matches an operation with no parameters.
            Dim results() As Object = Me.Invoke("DataSet_GetAMLists", New Object(-1) {})
            Return CType(results(0),Global.System.Data.DataSet)
        End Function
        
        Public Overloads Sub DataSet_GetAMListsAsync()
            Me.DataSet_GetAMListsAsync(Nothing)
        End Sub
        
        Public Overloads Sub DataSet_GetAMListsAsync(ByVal userState As Object)
            If (Me.DataSet_GetAMListsOperationCompleted Is Nothing) Then
                Me.DataSet_GetAMListsOperationCompleted = AddressOf Me.OnDataSet_GetAMListsOperationCompleted
            End If
            ' The same empty argument array as the blocking call, so the async request body also
            ' carries no parameters.
            Me.InvokeAsync("DataSet_GetAMLists", New Object(-1) {}, Me.DataSet_GetAMListsOperationCompleted, userState)
        End Sub
        
        Private Sub OnDataSet_GetAMListsOperationCompleted(ByVal arg As Object)
            If (Not (Me.DataSet_GetAMListsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DataSet_GetAMListsCompleted(Me, New DataSet_GetAMListsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DataSet_GetAM", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DataSet_GetAM(ByVal bezugsNummer As String) As Global.System.Data.DataSet
            ' bezugsNummer is sent as a string here, while GetAMPdf declares the parameter with
            ' the same name as Object.
            Dim results() As Object = Me.Invoke("DataSet_GetAM", New Object() {bezugsNummer})
            Return CType(results(0),Global.System.Data.DataSet)
        End Function
        
        Public Overloads Sub DataSet_GetAMAsync(ByVal bezugsNummer As String)
            Me.DataSet_GetAMAsync(bezugsNummer, Nothing)
        End Sub
        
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
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAMPdf", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAMPdf(ByVal bezugsNummer As Object) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("GetAMPdf", New Object() {bezugsNummer})
            ' A Nothing response yields Nothing rather than an empty array, so callers should test
            ' for Nothing before reading the length.
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub GetAMPdfAsync(ByVal bezugsNummer As Object)
            Me.GetAMPdfAsync(bezugsNummer, Nothing)
        End Sub
        
        Public Overloads Sub GetAMPdfAsync(ByVal bezugsNummer As Object, ByVal userState As Object)
            If (Me.GetAMPdfOperationCompleted Is Nothing) Then
                Me.GetAMPdfOperationCompleted = AddressOf Me.OnGetAMPdfOperationCompleted
            End If
            ' On completion the typed event arguments receive the raw results array, which holds
            ' the decoded bytes at position 0.
            Me.InvokeAsync("GetAMPdf", New Object() {bezugsNummer}, Me.GetAMPdfOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAMPdfOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAMPdfCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAMPdfCompleted(Me, New GetAMPdfCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteSelect", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteSelect(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As Global.System.Data.DataSet
            ' Sends dbHandle, sql and msg in that order, and the server's answer comes back as a
            ' DataSet. The three WsExecute operations share this same parameter order.
            Dim results() As Object = Me.Invoke("WsExecuteSelect", New Object() {dbHandle, sql, msg})
            Return CType(results(0),Global.System.Data.DataSet)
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
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteNonQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteNonQuery(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As Integer
            Dim results() As Object = Me.Invoke("WsExecuteNonQuery", New Object() {dbHandle, sql, msg})
            ' CType of Nothing to Integer yields 0, so an empty return element reads as 0 rather
            ' than raising an error.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteNonQueryAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        Public Overloads Sub WsExecuteNonQueryAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteNonQueryOperationCompleted Is Nothing) Then
                Me.WsExecuteNonQueryOperationCompleted = AddressOf Me.OnWsExecuteNonQueryOperationCompleted
            End If
            ' userState distinguishes overlapping non-query calls when several are pending at the
            ' same time.
            Me.InvokeAsync("WsExecuteNonQuery", New Object() {dbHandle, sql, msg}, Me.WsExecuteNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteNonQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteNonQueryCompleted(Me, New WsExecuteNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WsExecuteScalar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WsExecuteScalar(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String) As Object
            Dim results() As Object = Me.Invoke("WsExecuteScalar", New Object() {dbHandle, sql, msg})
            ' No cast is applied. The runtime type depends on what the serializer produced from
            ' the response, so callers must check it before use.
            Return results(0)
        End Function
        
        Public Overloads Sub WsExecuteScalarAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String)
            Me.WsExecuteScalarAsync(dbHandle, sql, msg, Nothing)
        End Sub
        
        Public Overloads Sub WsExecuteScalarAsync(ByVal dbHandle As Integer, ByVal sql As String, ByVal msg As String, ByVal userState As Object)
            If (Me.WsExecuteScalarOperationCompleted Is Nothing) Then
                Me.WsExecuteScalarOperationCompleted = AddressOf Me.OnWsExecuteScalarOperationCompleted
            End If
            ' Same argument array as the blocking call. The event arguments carry the untyped
            ' result.
            Me.InvokeAsync("WsExecuteScalar", New Object() {dbHandle, sql, msg}, Me.WsExecuteScalarOperationCompleted, userState)
        End Sub
        
        Private Sub OnWsExecuteScalarOperationCompleted(ByVal arg As Object)
            If (Not (Me.WsExecuteScalarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WsExecuteScalarCompleted(Me, New WsExecuteScalarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEncodedPassword", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEncodedPassword(ByVal password As String) As String
            ' Returns the server's string as is. A Nothing response stays Nothing.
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
            ' The password travels as a plain SOAP parameter, just like the other string arguments
            ' in this class.
            Me.InvokeAsync("GetEncodedPassword", New Object() {password}, Me.GetEncodedPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetEncodedPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEncodedPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetEncodedPasswordCompleted(Me, New GetEncodedPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnObject", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReturnObject(ByVal obj As Object) As Object
            Dim results() As Object = Me.Invoke("ReturnObject", New Object() {obj})
            ' Returns element 0 without a cast, exactly as it came back from the serializer.
            Return results(0)
        End Function
        
        Public Overloads Sub ReturnObjectAsync(ByVal obj As Object)
            Me.ReturnObjectAsync(obj, Nothing)
        End Sub
        
        Public Overloads Sub ReturnObjectAsync(ByVal obj As Object, ByVal userState As Object)
            If (Me.ReturnObjectOperationCompleted Is Nothing) Then
                Me.ReturnObjectOperationCompleted = AddressOf Me.OnReturnObjectOperationCompleted
            End If
            ' obj is placed in the argument array unchanged, and the serializer writes it using
            ' its runtime type.
            Me.InvokeAsync("ReturnObject", New Object() {obj}, Me.ReturnObjectOperationCompleted, userState)
        End Sub
        
        Private Sub OnReturnObjectOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReturnObjectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReturnObjectCompleted(Me, New ReturnObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call registered under userState. Its completed event, if subscribed,
        ''' then reports Cancelled set to True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or empty input returns False before the Uri constructor is reached.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw a UriFormatException.
            ' That exception reaches the constructor or the Url setter that called this method.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
