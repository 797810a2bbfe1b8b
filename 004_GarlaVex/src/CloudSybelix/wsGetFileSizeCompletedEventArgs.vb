' Delivers the Long returned by the asynchronous wsGetFileSize call to completion handlers. The
' error, cancellation and caller state are held by the base class.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")> _
Public Class wsGetFileSizeCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Long
        Get
            Me.RaiseExceptionIfNecessary()
            ' A Nothing in slot 0 converts to 0, so an empty reply reads as zero.
            Return CType(Me.results(0), Long)
        End Get
    End Property
End Class
End Namespace
