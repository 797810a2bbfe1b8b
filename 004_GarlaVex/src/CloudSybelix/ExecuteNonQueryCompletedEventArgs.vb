' Exposes the three values returned by the asynchronous non-query call: an Integer result at slot
' 0, then the strings msg and ErrMsg at slots 1 and 2. Each getter checks the call's outcome
' first, so any of them throws if the call failed or was cancelled.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ExecuteNonQueryCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Integer
        Get
            Me.RaiseExceptionIfNecessary()
            ' If slot 0 is Nothing, CType yields 0 rather than failing.
            Return CType(Me.results(0), Integer)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property msg() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(1), String)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property ErrMsg() As String
        Get
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(2), String)
        End Get
    End Property
End Class
End Namespace
