' Carries the outcome of an asynchronous web service call: the constructor hands the error,
' cancellation flag and user state to the base class and keeps the raw results, and Result
' surfaces any stored error before returning the first result as a string.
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
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class checkExportSensibilityCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws when the call failed or was cancelled, so a value is returned only after
                ' a successful call.
                Me.RaiseExceptionIfNecessary
                ' An empty results array makes this index throw, and a non-string first element
                ' fails the cast.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

End Namespace
