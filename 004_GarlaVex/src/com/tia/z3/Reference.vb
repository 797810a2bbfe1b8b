' Acts as a SOAP-over-HTTP client for a remote lookup service: each public function turns its
' arguments into a document-literal request, sends it and returns the single String element of the
' reply. Every operation comes in three forms: a blocking function built on Invoke, a pair of
' Async overloads that start InvokeAsync with an optional userState, and a private callback that
' turns the library's completion data into that operation's own Completed event. The endpoint
' address comes from application settings when the object is constructed. The Url and
' UseDefaultCredentials properties share one private flag. Default credentials switched on
' automatically for a localhost address on a high port are switched off again when the address
' moves elsewhere, unless the caller set them explicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.tia.z3
    
    ''' <summary>
    ''' The binding name and namespace in these attributes tie every request to one SOAP binding of
    ''' the service. DesignerCategory "code" keeps the class from opening in a visual designer.
    ''' DebuggerStepThrough makes the debugger step over its members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ECS-oNomenklatur-WebService-EndpointSoapBinding", [Namespace]:="http://endpoint.ws.ecs.server.tia/")>  _
    Public Class ECSoNomenklaturWebServiceEndpoint
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion delegate for findNomenklaturAsync and stays Nothing until the first
        ''' asynchronous call creates it. Each of the other OperationCompleted fields below plays
        ''' the same role for its own operation and is filled the same lazy way.
        ''' </summary>
        Private findNomenklaturOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findMarkByWnIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findFootNotesByMnSidOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findNomenklaturByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findEndlineCodeByWnIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findTipByWnIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findMeasureByWnIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findCommodityDescrByWnIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findFootNotesByTipIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findExportListItemByAlNrOperationCompleted As System.Threading.SendOrPostCallback
        
        Private findNationalAtlasCodeByWnIdOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Decides whether the Url setter may reset default credentials. It is True when the
        ''' constructor saw a non-local address, and also after any assignment through the shadowed
        ''' UseDefaultCredentials property. It is False only when the constructor switched default
        ''' credentials on by itself for a local address.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base protocol must be constructed before any of its properties are assigned
            ' below.
            MyBase.New
            ' Assigns through the shadowed Url setter, not the base property. At this point this
            ' class has not yet stored an address. If MyBase.Url is still Nothing or empty,
            ' IsLocalFileSystemWebService returns False for it, and the setter just stores the
            ' settings value without touching credentials.
            Me.Url = Global.GarlaVex.My.MySettings.Default.GarlaVex_com_tia_z3_ECS_oNomenklatur_WebService_Endpoint
            ' For example, an address whose host is localhost in any letter case and whose port is
            ' 8080 counts as local. The same host on the default HTTP port 80 does not, because 80
            ' is below 1024.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which marks the flag True. The
                ' next statement must therefore run after it to reset the flag to False. Swapping
                ' the two would make the automatic choice look explicit, and later Url changes
                ' would never undo it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any non-local address the flag starts True, so later changes of Url never
                ' alter UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides the base property. Code that holds the object typed as
        ''' SoapHttpClientProtocol reaches the base Url directly and skips the credential logic in
        ''' the setter.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The check reads MyBase.Url before the new value is stored, so it compares the
                ' old address with the new one. Suppose the object was built with a localhost
                ' address on port 8080: credentials were switched on and the flag is False, so
                ' moving to another host meets all three conditions. Moving to another local
                ' address, or moving after the caller set credentials, leaves them as they are.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly. Going through the shadowed setter here
                    ' would set the flag True and block any later reset.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that every assignment made through this class counts as the
        ''' caller's explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' The flag is cleared only in the constructor. Once this sets it True, the Url
                ' setter leaves the credentials exactly as the caller left them.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event findNomenklaturCompleted As findNomenklaturCompletedEventHandler
        
        '''<remarks/>
        Public Event findMarkByWnIdCompleted As findMarkByWnIdCompletedEventHandler
        
        '''<remarks/>
        Public Event findFootNotesByMnSidCompleted As findFootNotesByMnSidCompletedEventHandler
        
        '''<remarks/>
        Public Event findNomenklaturByCodeCompleted As findNomenklaturByCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event findEndlineCodeByWnIdCompleted As findEndlineCodeByWnIdCompletedEventHandler
        
        '''<remarks/>
        Public Event findTipByWnIdCompleted As findTipByWnIdCompletedEventHandler
        
        '''<remarks/>
        Public Event findMeasureByWnIdCompleted As findMeasureByWnIdCompletedEventHandler
        
        '''<remarks/>
        Public Event findCommodityDescrByWnIdCompleted As findCommodityDescrByWnIdCompletedEventHandler
        
        '''<remarks/>
        Public Event findFootNotesByTipIdCompleted As findFootNotesByTipIdCompletedEventHandler
        
        '''<remarks/>
        Public Event findExportListItemByAlNrCompleted As findExportListItemByAlNrCompletedEventHandler
        
        '''<remarks/>
        Public Event findNationalAtlasCodeByWnIdCompleted As findNationalAtlasCodeByWnIdCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findNomenklatur(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Invoke sends a wrapped, literal request: the arguments become unqualified child
            ' elements of a findNomenklatur element in the request namespace, with an empty
            ' SOAPAction. The serializer pairs this array with the parameter list by position, so
            ' their order must match. datumSpecified is marked XmlIgnore and is never sent itself.
            ' Under the serializer's Specified-member convention, a False value leaves datum out
            ' of the request. The call blocks until the reply arrives, and a SOAP fault or
            ' transport failure surfaces as an exception from Invoke.
            Dim results() As Object = Me.Invoke("findNomenklatur", New Object() {language, datum, datumSpecified})
            ' Results holds the reply's values in order, and index 0 is the element named return.
            ' If that element deserializes to Nothing, CType passes Nothing through instead of
            ' throwing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findNomenklaturAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean)
            ' Forwards with Nothing as userState, so handlers receive Nothing in UserState for
            ' calls started this way.
            Me.findNomenklaturAsync(language, datum, datumSpecified, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findNomenklaturAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal userState As Object)
            ' The delegate is built on the first asynchronous call and cached in its field, so
            ' later calls reuse the same instance instead of creating a new one each time.
            If (Me.findNomenklaturOperationCompleted Is Nothing) Then
                Me.findNomenklaturOperationCompleted = AddressOf Me.OnfindNomenklaturOperationCompleted
            End If
            ' InvokeAsync returns at once. When the request finishes, fails or is cancelled, the
            ' library calls the cached callback and carries userState along, so handlers can match
            ' each result to the call that started it.
            Me.InvokeAsync("findNomenklatur", New Object() {language, datum, datumSpecified}, Me.findNomenklaturOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an asynchronous findNomenklatur call ends, and bridges the library's generic
        ''' completion data to this operation's typed event.
        ''' </summary>
        Private Sub OnfindNomenklaturOperationCompleted(ByVal arg As Object)
            ' findNomenklaturCompletedEvent is the hidden delegate field that Visual Basic creates
            ' for the event. It is Nothing while no handler is attached, and then the result is
            ' silently dropped.
            If (Not (Me.findNomenklaturCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its callback an InvokeCompletedEventArgs as an Object. Any
                ' other type would make this CType throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied unchanged into the
                ' operation-specific arguments, and this client instance is passed as the sender.
                RaiseEvent findNomenklaturCompleted(Me, New findNomenklaturCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findMarkByWnId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Uses the same request shape as findNomenklatur, with wnid appended after
            ' datumSpecified as the last array entry. Each element takes its parameter's name, so
            ' renaming wnid would change the element sent.
            Dim results() As Object = Me.Invoke("findMarkByWnId", New Object() {language, datum, datumSpecified, wnid})
            ' Index 0 is the return element again. An absent value comes back as Nothing, not as
            ' an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findMarkByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String)
            ' Forwards with a Nothing userState, as the other short overloads do.
            Me.findMarkByWnIdAsync(language, datum, datumSpecified, wnid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findMarkByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal userState As Object)
            ' Creates and caches the findMarkByWnId callback only once, on the first asynchronous
            ' use.
            If (Me.findMarkByWnIdOperationCompleted Is Nothing) Then
                Me.findMarkByWnIdOperationCompleted = AddressOf Me.OnfindMarkByWnIdOperationCompleted
            End If
            ' The argument array here must keep the same order as the one in the blocking
            ' findMarkByWnId, because both describe the same request.
            Me.InvokeAsync("findMarkByWnId", New Object() {language, datum, datumSpecified, wnid}, Me.findMarkByWnIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindMarkByWnIdOperationCompleted(ByVal arg As Object)
            ' Without an attached handler, a completed findMarkByWnId call raises nothing and its
            ' result is lost.
            If (Not (Me.findMarkByWnIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findMarkByWnIdCompleted(Me, New findMarkByWnIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findFootNotesByMnSid(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal mnsid As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Sends two identifiers, wnid and then mnsid, after the date pair. Swapping them in
            ' the array would send each value under the other's element name.
            Dim results() As Object = Me.Invoke("findFootNotesByMnSid", New Object() {language, datum, datumSpecified, wnid, mnsid})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findFootNotesByMnSidAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal mnsid As String)
            ' Passes Nothing as userState to the full overload.
            Me.findFootNotesByMnSidAsync(language, datum, datumSpecified, wnid, mnsid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findFootNotesByMnSidAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal mnsid As String, ByVal userState As Object)
            ' Lazily builds the findFootNotesByMnSid callback the first time an asynchronous call
            ' needs it.
            If (Me.findFootNotesByMnSidOperationCompleted Is Nothing) Then
                Me.findFootNotesByMnSidOperationCompleted = AddressOf Me.OnfindFootNotesByMnSidOperationCompleted
            End If
            ' Mirrors the blocking call's five-entry argument array. The library keeps userState
            ' only to hand it back on completion and to find the call for CancelAsync.
            Me.InvokeAsync("findFootNotesByMnSid", New Object() {language, datum, datumSpecified, wnid, mnsid}, Me.findFootNotesByMnSidOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindFootNotesByMnSidOperationCompleted(ByVal arg As Object)
            ' Checks for subscribers before building the event arguments, so nothing is allocated
            ' when no one listens.
            If (Not (Me.findFootNotesByMnSidCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findFootNotesByMnSidCompleted(Me, New findFootNotesByMnSidCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findNomenklaturByCode(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal code As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' The single lookup value here is code rather than an identifier, placed after
            ' datumSpecified. The reply is returned unparsed as a String.
            Dim results() As Object = Me.Invoke("findNomenklaturByCode", New Object() {language, datum, datumSpecified, code})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findNomenklaturByCodeAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal code As String)
            ' Short overload that supplies Nothing for userState.
            Me.findNomenklaturByCodeAsync(language, datum, datumSpecified, code, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findNomenklaturByCodeAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal code As String, ByVal userState As Object)
            ' Builds the findNomenklaturByCode callback once and keeps it for every later call.
            If (Me.findNomenklaturByCodeOperationCompleted Is Nothing) Then
                Me.findNomenklaturByCodeOperationCompleted = AddressOf Me.OnfindNomenklaturByCodeOperationCompleted
            End If
            ' Starts the request without blocking. Completion comes back through the cached
            ' callback.
            Me.InvokeAsync("findNomenklaturByCode", New Object() {language, datum, datumSpecified, code}, Me.findNomenklaturByCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindNomenklaturByCodeOperationCompleted(ByVal arg As Object)
            ' The event is raised only when at least one handler is attached.
            If (Not (Me.findNomenklaturByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findNomenklaturByCodeCompleted(Me, New findNomenklaturByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findEndlineCodeByWnId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal warennr As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Unlike the neighbouring calls, the fourth element is named warennr, because each
            ' element takes its parameter's name. Renaming this parameter to match the others
            ' would change the request the service receives.
            Dim results() As Object = Me.Invoke("findEndlineCodeByWnId", New Object() {language, datum, datumSpecified, warennr})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findEndlineCodeByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal warennr As String)
            ' Forwards with Nothing for userState, keeping warennr in the same position.
            Me.findEndlineCodeByWnIdAsync(language, datum, datumSpecified, warennr, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findEndlineCodeByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal warennr As String, ByVal userState As Object)
            ' Lazily creates the findEndlineCodeByWnId callback on first use.
            If (Me.findEndlineCodeByWnIdOperationCompleted Is Nothing) Then
                Me.findEndlineCodeByWnIdOperationCompleted = AddressOf Me.OnfindEndlineCodeByWnIdOperationCompleted
            End If
            ' The array matches the blocking overload, so both forms send identical requests.
            Me.InvokeAsync("findEndlineCodeByWnId", New Object() {language, datum, datumSpecified, warennr}, Me.findEndlineCodeByWnIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindEndlineCodeByWnIdOperationCompleted(ByVal arg As Object)
            ' Drops the completion silently when no handler is attached to
            ' findEndlineCodeByWnIdCompleted.
            If (Not (Me.findEndlineCodeByWnIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findEndlineCodeByWnIdCompleted(Me, New findEndlineCodeByWnIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findTipByWnId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Takes the same four-entry shape as findMarkByWnId, with wnid last. Only the
            ' operation name passed to Invoke tells the two requests apart.
            Dim results() As Object = Me.Invoke("findTipByWnId", New Object() {language, datum, datumSpecified, wnid})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findTipByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String)
            ' Passes Nothing as userState to the full overload.
            Me.findTipByWnIdAsync(language, datum, datumSpecified, wnid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findTipByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal userState As Object)
            ' Builds the findTipByWnId delegate only when it is first needed.
            If (Me.findTipByWnIdOperationCompleted Is Nothing) Then
                Me.findTipByWnIdOperationCompleted = AddressOf Me.OnfindTipByWnIdOperationCompleted
            End If
            ' The operation name given to InvokeAsync must match the method whose attributes
            ' describe the request, which here is findTipByWnId.
            Me.InvokeAsync("findTipByWnId", New Object() {language, datum, datumSpecified, wnid}, Me.findTipByWnIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindTipByWnIdOperationCompleted(ByVal arg As Object)
            ' Raises findTipByWnIdCompleted only when someone has subscribed to it.
            If (Not (Me.findTipByWnIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findTipByWnIdCompleted(Me, New findTipByWnIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findMeasureByWnId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal land As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Sends wnid and then land after the date pair. The same five-entry order is used by
            ' findNationalAtlasCodeByWnId.
            Dim results() As Object = Me.Invoke("findMeasureByWnId", New Object() {language, datum, datumSpecified, wnid, land})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findMeasureByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal land As String)
            ' Forwards with Nothing as the userState.
            Me.findMeasureByWnIdAsync(language, datum, datumSpecified, wnid, land, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findMeasureByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal land As String, ByVal userState As Object)
            ' The findMeasureByWnId callback is created on the first asynchronous call and reused
            ' afterwards.
            If (Me.findMeasureByWnIdOperationCompleted Is Nothing) Then
                Me.findMeasureByWnIdOperationCompleted = AddressOf Me.OnfindMeasureByWnIdOperationCompleted
            End If
            ' Keeps wnid before land, as in the blocking findMeasureByWnId.
            Me.InvokeAsync("findMeasureByWnId", New Object() {language, datum, datumSpecified, wnid, land}, Me.findMeasureByWnIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindMeasureByWnIdOperationCompleted(ByVal arg As Object)
            ' With no handler attached, a finished findMeasureByWnId call ends here without
            ' notice.
            If (Not (Me.findMeasureByWnIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findMeasureByWnIdCompleted(Me, New findMeasureByWnIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findCommodityDescrByWnId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Same four-entry request as findTipByWnId, with wnid last. The reply is passed back
            ' unchanged as a String.
            Dim results() As Object = Me.Invoke("findCommodityDescrByWnId", New Object() {language, datum, datumSpecified, wnid})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findCommodityDescrByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String)
            ' Supplies Nothing for userState.
            Me.findCommodityDescrByWnIdAsync(language, datum, datumSpecified, wnid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findCommodityDescrByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal userState As Object)
            ' Lazily builds and caches the findCommodityDescrByWnId callback.
            If (Me.findCommodityDescrByWnIdOperationCompleted Is Nothing) Then
                Me.findCommodityDescrByWnIdOperationCompleted = AddressOf Me.OnfindCommodityDescrByWnIdOperationCompleted
            End If
            ' Starts the request and returns immediately. The result arrives only through
            ' findCommodityDescrByWnIdCompleted.
            Me.InvokeAsync("findCommodityDescrByWnId", New Object() {language, datum, datumSpecified, wnid}, Me.findCommodityDescrByWnIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindCommodityDescrByWnIdOperationCompleted(ByVal arg As Object)
            ' Checks the hidden event delegate before raising, so an unsubscribed call raises
            ' nothing.
            If (Not (Me.findCommodityDescrByWnIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findCommodityDescrByWnIdCompleted(Me, New findCommodityDescrByWnIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findFootNotesByTipId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipid As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Sends wnid and then tipid. This is the same pattern as findFootNotesByMnSid, with
            ' tipid as the second identifier.
            Dim results() As Object = Me.Invoke("findFootNotesByTipId", New Object() {language, datum, datumSpecified, wnid, tipid})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findFootNotesByTipIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal tipid As String)
            ' Forwards with a Nothing userState.
            Me.findFootNotesByTipIdAsync(language, datum, datumSpecified, wnid, tipid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findFootNotesByTipIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal tipid As String, ByVal userState As Object)
            ' Creates the findFootNotesByTipId callback the first time an asynchronous call asks
            ' for it.
            If (Me.findFootNotesByTipIdOperationCompleted Is Nothing) Then
                Me.findFootNotesByTipIdOperationCompleted = AddressOf Me.OnfindFootNotesByTipIdOperationCompleted
            End If
            ' Keeps wnid before tipid, in the same order as the blocking method.
            Me.InvokeAsync("findFootNotesByTipId", New Object() {language, datum, datumSpecified, wnid, tipid}, Me.findFootNotesByTipIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindFootNotesByTipIdOperationCompleted(ByVal arg As Object)
            ' Raises findFootNotesByTipIdCompleted only for attached handlers.
            If (Not (Me.findFootNotesByTipIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findFootNotesByTipIdCompleted(Me, New findFootNotesByTipIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findExportListItemByAlNr(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal alnr As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' The lookup key is alnr, placed after datumSpecified as the last element.
            Dim results() As Object = Me.Invoke("findExportListItemByAlNr", New Object() {language, datum, datumSpecified, alnr})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findExportListItemByAlNrAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal alnr As String)
            ' Forwards with Nothing as userState.
            Me.findExportListItemByAlNrAsync(language, datum, datumSpecified, alnr, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findExportListItemByAlNrAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal alnr As String, ByVal userState As Object)
            ' Builds and caches the findExportListItemByAlNr callback on first use.
            If (Me.findExportListItemByAlNrOperationCompleted Is Nothing) Then
                Me.findExportListItemByAlNrOperationCompleted = AddressOf Me.OnfindExportListItemByAlNrOperationCompleted
            End If
            ' Mirrors the blocking call's array, so both forms send the same four values.
            Me.InvokeAsync("findExportListItemByAlNr", New Object() {language, datum, datumSpecified, alnr}, Me.findExportListItemByAlNrOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindExportListItemByAlNrOperationCompleted(ByVal arg As Object)
            ' Without subscribers, the completion of findExportListItemByAlNr is discarded here.
            If (Not (Me.findExportListItemByAlNrCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findExportListItemByAlNrCompleted(Me, New findExportListItemByAlNrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function findNationalAtlasCodeByWnId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
                System.Xml.Serialization.XmlIgnoreAttribute()> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal land As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Sends wnid and then land, in the same order and with the same element names as
            ' findMeasureByWnId.
            Dim results() As Object = Me.Invoke("findNationalAtlasCodeByWnId", New Object() {language, datum, datumSpecified, wnid, land})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub findNationalAtlasCodeByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal land As String)
            ' Passes Nothing for userState.
            Me.findNationalAtlasCodeByWnIdAsync(language, datum, datumSpecified, wnid, land, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub findNationalAtlasCodeByWnIdAsync(ByVal language As String, ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal land As String, ByVal userState As Object)
            ' The last of the lazily cached completion callbacks, created once for
            ' findNationalAtlasCodeByWnId.
            If (Me.findNationalAtlasCodeByWnIdOperationCompleted Is Nothing) Then
                Me.findNationalAtlasCodeByWnIdOperationCompleted = AddressOf Me.OnfindNationalAtlasCodeByWnIdOperationCompleted
            End If
            ' Starts the asynchronous request with wnid before land.
            Me.InvokeAsync("findNationalAtlasCodeByWnId", New Object() {language, datum, datumSpecified, wnid, land}, Me.findNationalAtlasCodeByWnIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnfindNationalAtlasCodeByWnIdOperationCompleted(ByVal arg As Object)
            ' Raises findNationalAtlasCodeByWnIdCompleted only when a handler is attached.
            If (Not (Me.findNationalAtlasCodeByWnIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent findNationalAtlasCodeByWnIdCompleted(Me, New findNationalAtlasCodeByWnIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes straight to the base class, which looks up the pending call started with the
            ' same userState object. Calls started through the short overloads carry Nothing as
            ' their state.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an address as local only when its host is localhost and its port is 1024 or
        ''' higher. The constructor and the Url setter use the result to decide about default
        ''' credentials.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string count as not local, so the Uri constructor below is
            ' never reached for them.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw UriFormatException,
            ' which then propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host comparison ignores case, so LOCALHOST counts as well. A numeric loopback
            ' address does not match the string comparison. An explicit port below 1024, or the
            ' scheme's default port such as 80, gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
