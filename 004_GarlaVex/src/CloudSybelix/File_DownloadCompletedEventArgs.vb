' Delivers the FileDownload_ResultDTO produced by the asynchronous download call to completion
' handlers. The error, cancel flag and caller state stay in the base class.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class File_DownloadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As FileDownload_ResultDTO
        Get
            Me.RaiseExceptionIfNecessary()
            ' The bytes and any error text both travel inside this single object at slot 0.
            Return CType(Me.results(0), FileDownload_ResultDTO)
        End Get
    End Property
End Class
End Namespace
