' Completion arguments for the asynchronous wsReadXML call. They pass its DataSetDTO result, which
' pairs a DataSet with an error message, to completion handlers.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")> _
Public Class wsReadXMLCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As DataSetDTO
        Get
            ' Throws for a failed or cancelled call, so the DTO's own error text is seen only when
            ' the call itself succeeded.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), DataSetDTO)
        End Get
    End Property
End Class
End Namespace
