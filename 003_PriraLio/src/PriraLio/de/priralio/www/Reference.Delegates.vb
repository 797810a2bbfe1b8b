' Declares the callback signatures for the completion events of asynchronous web service calls,
' with one delegate per service operation. Each delegate takes the sender and an event-argument
' object whose type is named after the same operation. A method with the matching signature is
' attached to the corresponding completion event and runs when the call finishes, so it reads the
' outcome from e instead of from a return value. The delegates share no state and differ only in
' their argument type.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CalsaTec.de.sybelix.www
    
    ''' <summary>
    ''' Handles completion of the service status query. The sender is typed Object, so a handler
    ''' that needs the issuing client has to cast it first.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetServiceStatusCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetServiceStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetVersionedCodeTablesCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedCodeTablesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetVersionedCodeTablesExtCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedCodeTablesExtCompletedEventArgs)
    
    ''' <summary>
    ''' The argument type names only this operation, so a handler written for another operation's
    ''' arguments cannot be attached here unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetVersionedFormulareCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedFormulareCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetZollStatiCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetZollStatiCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsNowCompletedEventHandler(ByVal sender As Object, ByVal e As wsNowCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsReadXMLCompletedEventHandler(ByVal sender As Object, ByVal e As wsReadXMLCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsSaveImageCompletedEventHandler(ByVal sender As Object, ByVal e As wsSaveImageCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsSchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As wsSchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsServiceStatusControlCompletedEventHandler(ByVal sender As Object, ByVal e As wsServiceStatusControlCompletedEventArgs)
    
    ''' <summary>
    ''' The underscore in the name stands as part of the name and links this delegate to its equally
    ''' named argument type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsServices_SetStatusCompletedEventHandler(ByVal sender As Object, ByVal e As wsServices_SetStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsSetStatusCheckCompletedEventHandler(ByVal sender As Object, ByVal e As wsSetStatusCheckCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsTabelle_ReadXmlCompletedEventHandler(ByVal sender As Object, ByVal e As wsTabelle_ReadXmlCompletedEventArgs)
    
    ''' <summary>
    ''' Handles completion of the database open test, the last delegate in the set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsTestDBOpenCompletedEventHandler(ByVal sender As Object, ByVal e As wsTestDBOpenCompletedEventArgs)
    
End Namespace
