' SOAP client for the checkExportSensibility operation, called either synchronously through Invoke
' or asynchronously through InvokeAsync and a completion event. The endpoint URL comes from the
' application settings. A flag records whether UseDefaultCredentials was chosen by hand, so
' default credentials can be switched off automatically when the URL moves from a localhost
' service on port 1024 or above to any other address. Url and UseDefaultCredentials both shadow
' the base properties to keep that flag in step.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.tia.z31
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ECS-CheckUp-WebService-EndpointSoapBinding", [Namespace]:="http://endpoint.ws.ecs.server.tia/")>  _
    Public Class ECSCheckUpWebServiceEndpoint
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous call and reused afterwards, so every call shares one
        ''' completion callback.
        ''' </summary>
        Private checkExportSensibilityOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller set credentials or the initial URL was not local. While it is
        ''' false, the Url setter may switch default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.GarlaVex_com_tia_z31_ECS_CheckUp_WebService_Endpoint
            ' A local endpoint starts with default credentials on, marked as automatic so that a
            ' later move to a non-local URL can undo it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: moving from a localhost URL on port 8080 to a remote host, with
                ' credentials never set by hand, turns default credentials off before the new URL
                ' is stored.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any explicit assignment, even false, stops the Url setter from changing
                ' credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event checkExportSensibilityCompleted As checkExportSensibilityCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://endpoint.ws.ecs.server.tia/", ResponseNamespace:="http://endpoint.ws.ecs.server.tia/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function checkExportSensibility(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datum As Date, <System.Xml.Serialization.XmlIgnoreAttribute(),  _
                    System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal datumSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal wnid As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Invoke serializes the three arguments in order and returns the reply values, with
            ' slot 0 as the string return value. datumSpecified is not sent itself; it tells the
            ' serializer whether to write datum.
            Dim results() As Object = Me.Invoke("checkExportSensibility", New Object() {datum, datumSpecified, wnid})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub checkExportSensibilityAsync(ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String)
            Me.checkExportSensibilityAsync(datum, datumSpecified, wnid, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub checkExportSensibilityAsync(ByVal datum As Date, ByVal datumSpecified As Boolean, ByVal wnid As String, ByVal userState As Object)
            If (Me.checkExportSensibilityOperationCompleted Is Nothing) Then
                Me.checkExportSensibilityOperationCompleted = AddressOf Me.OncheckExportSensibilityOperationCompleted
            End If
            ' Returns at once; the cached callback runs later in the context that started the
            ' call.
            Me.InvokeAsync("checkExportSensibility", New Object() {datum, datumSpecified, wnid}, Me.checkExportSensibilityOperationCompleted, userState)
        End Sub
        
        Private Sub OncheckExportSensibilityOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing field, so the results are dropped when no handler is
            ' attached.
            If (Not (Me.checkExportSensibilityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent checkExportSensibilityCompleted(Me, New checkExportSensibilityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call that was started with this same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A malformed or relative URL makes the Uri constructor throw UriFormatException here.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: a localhost URL on port 8080 counts as local, but localhost on the default
            ' port 80 does not, and neither does any other host name.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
