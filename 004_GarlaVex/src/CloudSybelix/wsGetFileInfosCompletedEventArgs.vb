' Completion arguments for the asynchronous wsGetFileInfos call. They hand over its
' DataSetAndMessage result after checking the base class for an error or cancellation.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")> _
Public Class wsGetFileInfosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As DataSetAndMessage
        Get
            Me.RaiseExceptionIfNecessary()
            ' Returned as cast; its ds and msg may each be Nothing, since DataSetAndMessage does
            ' not check them.
            Return CType(Me.results(0), DataSetAndMessage)
        End Get
    End Property
End Class
End Namespace
