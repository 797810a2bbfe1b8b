' Exposes two Date values from the asynchronous wsGetDates call: TimeCreated from slot 0 and
' TimeLastChanged from slot 1. Each is read only after the base class confirms success.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class wsGetDatesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property TimeCreated() As Date
        Get
            Me.RaiseExceptionIfNecessary()
            ' CType turns a Nothing slot into Date.MinValue rather than failing.
            Return CType(Me.results(0), Date)
        End Get
    End Property

    '''<remarks/>
    Public ReadOnly Property TimeLastChanged() As Date
        Get
            Me.RaiseExceptionIfNecessary()
            ' Uses the same guard and conversion as TimeCreated, one slot later.
            Return CType(Me.results(1), Date)
        End Get
    End Property
End Class
End Namespace
