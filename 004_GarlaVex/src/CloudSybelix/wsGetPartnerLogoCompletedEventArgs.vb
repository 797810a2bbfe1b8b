' Hands the byte array returned by the asynchronous wsGetPartnerLogo call to completion handlers,
' after confirming the call neither failed nor was cancelled.
Imports GarlaVex.CloudSybelix
Namespace CloudSybelix
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class wsGetPartnerLogoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As Byte()
        Get
            Me.RaiseExceptionIfNecessary()
            ' The array is returned as stored, not copied, so a change made by one handler is seen
            ' by any other that reads Result.
            Return CType(Me.results(0), Byte())
        End Get
    End Property
End Class
End Namespace
