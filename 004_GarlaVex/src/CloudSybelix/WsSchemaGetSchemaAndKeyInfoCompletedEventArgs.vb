' Holds the DataSet returned by the asynchronous Ws schema-and-key-info call. Completion handlers
' read it once the call has finished without error or cancellation.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class WsSchemaGetSchemaAndKeyInfoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary()
            ' Cast from slot 0 of the array given to the constructor; a value that is not a
            ' DataSet raises InvalidCastException.
            Return CType(Me.results(0), System.Data.DataSet)
        End Get
    End Property
End Class
End Namespace
