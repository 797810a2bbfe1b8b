' Completion arguments for the asynchronous Ws scalar call: slot 0 holds its value as a plain
' Object and slot 1 an error string. Both are guarded against failed or cancelled calls.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class WsExecuteScalarCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Object
        Get
            Me.RaiseExceptionIfNecessary()
            ' No cast is applied, so a Nothing from the service reaches the handler as Nothing.
            Return Me.results(0)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property ErrMsg() As String
        Get
            Me.RaiseExceptionIfNecessary()
            ' Read from slot 1, directly after the scalar value.
            Return CType(Me.results(1), String)
        End Get
    End Property
End Class
End Namespace
