' Delivers the Date returned by the asynchronous wsNow call to completion handlers, once the base
' class confirms no error or cancellation occurred.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class wsNowCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Date
        Get
            Me.RaiseExceptionIfNecessary()
            ' A Nothing slot converts to Date.MinValue instead of throwing, so an empty reply
            ' looks the same as that value.
            Return CType(Me.results(0), Date)
        End Get
    End Property
End Class
End Namespace
