' The handlers and completion data for the calls of wsGetData that Reference.vb and Reference.CompletedEvents.vb do not declare,
' in their pattern: e.Result is the call's return value (results(0)).
Namespace de.sybelix.www

    ''' <summary>
    ''' Each handler gets the sender and the typed arguments of one finished call. A handler checks
    ''' e.Error and e.Cancelled before it reads e.Result, because reading it throws in either case.
    ''' </summary>
    Public Delegate Sub wsNowCompletedEventHandler(ByVal sender As Object, ByVal e As wsNowCompletedEventArgs)
    Public Delegate Sub wsGetSchemaCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetSchemaCompletedEventArgs)
    Public Delegate Sub wsSchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As wsSchemaGetSchemaAndKeyInfoCompletedEventArgs)
    Public Delegate Sub wsServices_SetStatusCompletedEventHandler(ByVal sender As Object, ByVal e As wsServices_SetStatusCompletedEventArgs)
    Public Delegate Sub wsSaveImageCompletedEventHandler(ByVal sender As Object, ByVal e As wsSaveImageCompletedEventArgs)
    Public Delegate Sub wsGetZollStatiCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetZollStatiCompletedEventArgs)
    Public Delegate Sub wsSetStatusCheckCompletedEventHandler(ByVal sender As Object, ByVal e As wsSetStatusCheckCompletedEventArgs)
    Public Delegate Sub wsGetVersionedFormulareCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedFormulareCompletedEventArgs)
    Public Delegate Sub wsGetVersionedCodeTablesCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedCodeTablesCompletedEventArgs)
    Public Delegate Sub wsGetVersionedCodeTablesExtCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedCodeTablesExtCompletedEventArgs)
    Public Delegate Sub wsTabelle_ReadXmlCompletedEventHandler(ByVal sender As Object, ByVal e As wsTabelle_ReadXmlCompletedEventArgs)
    Public Delegate Sub wsReadXMLCompletedEventHandler(ByVal sender As Object, ByVal e As wsReadXMLCompletedEventArgs)
    Public Delegate Sub wsGetServiceStatusCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetServiceStatusCompletedEventArgs)
    Public Delegate Sub wsServiceStatusControlCompletedEventHandler(ByVal sender As Object, ByVal e As wsServiceStatusControlCompletedEventArgs)

    ''' <summary>
    ''' This is the shared base of every args class below. Each of those only fixes T and passes its
    ''' four arguments on, so the error check and the conversion of the result happen here once.
    ''' </summary>
    Public Class wsCompletedEventArgs(Of T)
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' These are the call's return values as plain objects, and only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        ''' <summary>
        ''' Because this is Friend, only code in the same assembly can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the exception, the cancel flag and userState, and exposes them
            ' as Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As T
            Get
                ' This throws an InvalidOperationException when the call was cancelled, or a
                ' TargetInvocationException with the call's exception inside when the call failed,
                ' so a failed call never yields a value.
                Me.RaiseExceptionIfNecessary()
                ' An empty or Nothing results array throws here. For example, a successful wsNow
                ' reaches this line and returns results(0) converted to Date.
                Return CType(Me.results(0), T)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result is the Date held in results(0).
    ''' </summary>
    Public Class wsNowCompletedEventArgs : Inherits wsCompletedEventArgs(Of Date)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    ''' <summary>
    ''' Result is a DataSet, as it also is for wsGetZollStati, wsGetVersionedCodeTablesExt and
    ''' wsTabelle_ReadXml below.
    ''' </summary>
    Public Class wsSchemaGetSchemaAndKeyInfoCompletedEventArgs : Inherits wsCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    ''' <summary>
    ''' Result is a String, as it also is for wsSaveImage, wsSetStatusCheck and
    ''' wsServiceStatusControl below.
    ''' </summary>
    Public Class wsServices_SetStatusCompletedEventArgs : Inherits wsCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsSaveImageCompletedEventArgs : Inherits wsCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsGetZollStatiCompletedEventArgs : Inherits wsCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsSetStatusCheckCompletedEventArgs : Inherits wsCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    ''' <summary>
    ''' Result is the whole array held in results(0), not one element of it, and
    ''' wsGetVersionedCodeTables below works the same way.
    ''' </summary>
    Public Class wsGetVersionedFormulareCompletedEventArgs : Inherits wsCompletedEventArgs(Of FormularVersionDTO())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsGetVersionedCodeTablesCompletedEventArgs : Inherits wsCompletedEventArgs(Of CodeTabelleVersionDTO())
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsGetVersionedCodeTablesExtCompletedEventArgs : Inherits wsCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsTabelle_ReadXmlCompletedEventArgs : Inherits wsCompletedEventArgs(Of System.Data.DataSet)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    ''' <summary>
    ''' Result is a single DataSetDTO object, not a DataSet.
    ''' </summary>
    Public Class wsReadXMLCompletedEventArgs : Inherits wsCompletedEventArgs(Of DataSetDTO)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    ''' <summary>
    ''' Result is an Integer, obtained by converting the boxed value in results(0).
    ''' </summary>
    Public Class wsGetServiceStatusCompletedEventArgs : Inherits wsCompletedEventArgs(Of Integer)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
    Public Class wsServiceStatusControlCompletedEventArgs : Inherits wsCompletedEventArgs(Of String)
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(results, exception, cancelled, userState)
        End Sub
    End Class
End Namespace
