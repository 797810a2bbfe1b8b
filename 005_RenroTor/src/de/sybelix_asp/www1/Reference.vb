' Holds the client-side data for the CreateAM web service operation: a reply record with a server
' id and an error message, bound to the service's XML namespace, and the arguments of the event
' raised when an asynchronous call finishes. Reading the event's result first checks whether the
' call failed or was cancelled.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.sybelix_asp.www1
    
    ''' <summary>
    ''' When the reply omits an element, the matching property keeps its default, 0 or Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sybelix.de/")>  _
    Public Class CreateAMResultDTO
        
        Private serverAmIdField As Long
        
        Private errorMsgField As String
        
        Public Property serverAmId() As Long
            Get
                Return Me.serverAmIdField
            End Get
            Set
                Me.serverAmIdField = value
            End Set
        End Property
        
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateAMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' The results array is stored as a reference and is not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CreateAMResultDTO
            Get
                ' Throws if the call failed or was cancelled, so results is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                ' Only the first element is used, and the cast fails if it holds another type.
                Return CType(Me.results(0),CreateAMResultDTO)
            End Get
        End Property
    End Class
    
End Namespace
