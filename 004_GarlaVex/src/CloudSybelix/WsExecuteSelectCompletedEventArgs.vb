' Gives completion handlers the DataSet at slot 0 and the error string at slot 1 returned by the
' asynchronous Ws select call. Each sits behind the base-class check for failure or cancellation.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class WsExecuteSelectCompletedEventArgs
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
            Return CType(Me.results(0), System.Data.DataSet)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property ErrMsg() As String
        Get
            Me.RaiseExceptionIfNecessary()
            ' Throws just as Result does, so this error text is reachable only when the call
            ' itself succeeded.
            Return CType(Me.results(1), String)
        End Get
    End Property
End Class
End Namespace
