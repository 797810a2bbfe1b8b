Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.priralio

    ''' <summary>
    ''' Completion data for wsFile_ReadDir. The results array holds the reply's return value at
    ''' index 0, followed by each ByRef or out value in order, so index 1 is dt.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsFile_ReadDirCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only the constructor assigns this field, and the two properties read it. Each read
        ''' indexes the array again, so nothing is cached, and a bad element fails again on every
        ''' access.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The array is kept as passed, without copying. Friend limits construction to this
        ''' assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps exception, cancelled and userState as Error, Cancelled and
            ' UserState. RaiseExceptionIfNecessary checks those, not the array, so a failed call
            ' with a Nothing or short array still surfaces as the call's own exception and not as
            ' an index error.
            MyBase.New(exception, cancelled, userState)
            ' The array's length is not checked here. An array with fewer than two elements is
            ' accepted and fails with IndexOutOfRangeException only when dt is read after a
            ' successful completion.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result and dt each repeat the Error and Cancelled check. A handler that reads both pays
        ''' for the check twice but always gets the same outcome from it.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' RaiseExceptionIfNecessary throws when the call failed or was cancelled: a
                ' TargetInvocationException wrapping Error, or an InvalidOperationException. Check
                ' Error and Cancelled before reading any result property.
                Me.RaiseExceptionIfNecessary
                ' For a class type this CType is a runtime reference conversion. A DataSet element
                ' comes back as the same object, Nothing stays Nothing, and an element of any
                ' other type throws InvalidCastException.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
        
        ''' <summary>
        ''' Index 0 and index 1 are independent elements. A DataSet in Result says nothing about
        ''' whether dt is set, so a handler must test each one for Nothing.
        ''' </summary>
        Public ReadOnly Property dt() As System.Data.DataTable
            Get
                ' The check runs before the array access, so a cancelled call raises
                ' InvalidOperationException instead of indexing the array.
                Me.RaiseExceptionIfNecessary
                ' If the element at index 1 is not a DataTable, the cast throws
                ' InvalidCastException. A Nothing element comes back as Nothing.
                Return CType(Me.results(1),System.Data.DataTable)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the outcome of one File_GetNames call: a single DataSet at index 0 of the results
    ''' array, along with the base Error, Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_GetNamesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only index 0 is ever read, so a one-element array is enough for this type.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Nothing here copies or validates the arguments. Passing Nothing for exception and False
        ''' for cancelled marks the call as successful, after which Result indexes the array
        ''' directly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The DataSet return value of File_GetNames. A Nothing element is returned as Nothing
        ''' without error.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' The element must be a DataSet or Nothing. An element of any other type throws
                ' InvalidCastException at this line instead of being returned as Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wraps the single DataSet from wsGetSchema at index 0. The layout matches
    ''' File_GetNamesCompletedEventArgs, but the types are distinct and cannot stand in for each
    ''' other in a handler signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetSchemaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' The DataSet is handed out by reference. A handler that adds or removes tables
                ' changes the object that every later read of Result returns.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This class has the same layout as SchemaGetSchemaAndKeyInfoCompletedEventArgs but is a
    ''' separate type. The shown SchemaGetSchemaAndKeyInfoCompletedEventHandler takes the other one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsSchemaGetSchemaAndKeyInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Because the array is stored by reference, a change to its elements by whoever built
            ' it after construction shows up through Result.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A successful completion whose element at index 0 is Nothing returns Nothing, so
                ' test Result before reading its tables.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the single String return of WsBulkCopyToSqlServer at index 0. There is no second
    ''' element to read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsBulkCopyToSqlServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is the service's string return, passed through. This class does not interpret it.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' CType from Object to String goes through the Visual Basic runtime conversion. A
                ' boxed number such as 42 comes back as the text "42" rather than failing, and
                ' Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Index 0 is the DataSet and index 1 is ErrMsg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This array is read at indexes 0 and 1. A reply shorter than two elements makes ErrMsg
        ''' throw IndexOutOfRangeException, even though Result still works.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Nothing here ties Result and ErrMsg together. The DataSet may be Nothing while ErrMsg
        ''' has text, or both may be set, so a handler should read both when Error is Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
        
        ''' <summary>
        ''' ErrMsg also throws when Error is set. A failed call surfaces as that exception, and this
        ''' text is never reached.
        ''' </summary>
        Public ReadOnly Property ErrMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the reply of WsExecuteScalar: an untyped value at index 0 and an error text at index
    ''' 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteScalarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is returned uncast, as whatever object the reply produced. Callers must do their
        ''' own conversion and allow for Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary
                ' Because no cast is applied, this getter cannot throw InvalidCastException. The
                ' element may be a boxed number, a string, any other object or Nothing.
                Return Me.results(0)
            End Get
        End Property
        
        Public ReadOnly Property ErrMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ErrMsg passes through the runtime String conversion, so a non-string element at
                ' index 1 becomes its text form.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an Integer at index 0 and two strings, msg and ErrMsg, at indexes 1 and 2, which is
    ''' the three-element layout described on msg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteNonQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' In Visual Basic, CType(Nothing, Integer) yields 0, so a missing value reads the same as
        ''' a real 0.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' With an Object source, CType to Integer also accepts other numeric types and
                ' numeric text. A boxed Long of 3,000,000,000 exceeds Integer's range and throws
                ' OverflowException, and text such as "abc" throws InvalidCastException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
        
        ''' <summary>
        ''' There are three values: index 0 is the Integer, index 1 is msg and index 2 is ErrMsg.
        ''' Changing one index without the others misreads the reply.
        ''' </summary>
        Public ReadOnly Property msg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' msg and ErrMsg are separate strings. A successful reply can carry text in either
                ' one, and neither is parsed here.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property ErrMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 2 is the third slot, so reading ErrMsg from a two-element array throws
                ' IndexOutOfRangeException after the success check has passed.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This is the type that SchemaGetSchemaAndKeyInfoCompletedEventHandler receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SchemaGetSchemaAndKeyInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only index 0 is read, so this type works with a single-element array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A non-DataSet element throws InvalidCastException at this cast, after the Error
                ' and Cancelled check has already passed.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BulkCopyToSqlServerNeuCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only index 0 is read by Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is the string return, passed through uninterpreted.
        ''' BulkCopyToSqlServerCompletedEventArgs has the same shape but is a separate type.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The runtime String conversion turns a boxed value into text; for example, a
                ' boxed Integer 7 comes back as "7".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the String return of BulkCopyToSqlServer at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BulkCopyToSqlServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing stays Nothing, so a handler comparing Result must allow for a Nothing
                ' string as well as an empty one.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same layout as WsExecuteNonQueryCompletedEventArgs (0 Integer, 1 msg, 2 ErrMsg), but a
    ''' separate type that pairs with ExecuteNonQueryCompletedEventHandler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteNonQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The three indexes read below (0, 1, 2) must match the order in which the reply's values
        ''' were placed in this array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element converts to 0, which cannot be told apart from a real 0.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
        
        Public ReadOnly Property msg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 1 is msg. Changing it alone makes msg return the ErrMsg text or the
                ' Integer rendered as a string.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property ErrMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A reply with only two elements throws IndexOutOfRangeException here, after the
                ' success check.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same layout as WsExecuteScalarCompletedEventArgs. Result at index 0 is left uncast, and
    ''' ErrMsg is at index 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteScalarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result and ErrMsg read indexes 0 and 1 of this array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary
                ' The raw element is returned, so a caller that expects a number must convert it
                ' itself. For example, CInt on a boxed Long of 5 gives 5, while CInt on Nothing
                ' gives 0.
                Return Me.results(0)
            End Get
        End Property
        
        Public ReadOnly Property ErrMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A non-string element at index 1 is converted to its text form, not rejected.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same layout as WsExecuteSelectCompletedEventArgs: the DataSet is at index 0 and ErrMsg at
    ''' index 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecuteSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Reads the DataSet at index 0 and ErrMsg at index 1.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
        
        Public ReadOnly Property ErrMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ErrMsg reports what the reply put in its second slot; it is separate from Error,
                ' which holds an exception only when the call itself failed.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of File_Upload at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_UploadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is the string return of File_Upload, passed through uninterpreted.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element returns Nothing and a boxed non-string value returns its text,
                ' so test for Nothing before comparing strings.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the FileDownload_ResultDTO at index 0 as the only result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_DownloadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is the DTO, not the bytes. Its errorMsg field is separate from this object's
        ''' Error, which covers failures of the call itself.
        ''' </summary>
        Public ReadOnly Property Result() As FileDownload_ResultDTO
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast keeps the same object. A Nothing element yields Nothing, so check
                ' Result before reading errorMsg or any other member.
                Return CType(Me.results(0),FileDownload_ResultDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of wsSetStatusCheck at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsSetStatusCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The text is passed through the runtime String conversion and is not interpreted
                ' as a status code here.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds two Date values: TimeCreated at index 0 and TimeLastChanged at index 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetDatesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The dates are cast from Object. A Nothing element yields Date's default value (1 January
        ''' of year 1) rather than an error.
        ''' </summary>
        Public ReadOnly Property TimeCreated() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' With an Object source, CType to Date also parses text. A string element is
                ' parsed as a date, and text that does not parse throws InvalidCastException.
                Return CType(Me.results(0),Date)
            End Get
        End Property
        
        ''' <summary>
        ''' Index 1 follows TimeCreated at index 0. Swapping the indexes swaps the two dates without
        ''' any error.
        ''' </summary>
        Public ReadOnly Property TimeLastChanged() As Date
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),Date)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds a single Long size at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetFileSizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Long covers sizes past Integer's 2,147,483,647 limit, for example a file of
        ''' 3,000,000,000 bytes. A Nothing element reads as 0.
        ''' </summary>
        Public ReadOnly Property Result() As Long
            Get
                Me.RaiseExceptionIfNecessary
                ' Smaller integer types widen without loss; for example, a boxed Integer 1024
                ' becomes 1024L. Non-numeric text throws InvalidCastException.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of wsFile_Delete at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsFile_DeleteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The returned text is not checked here for any success marker. Nothing stays
                ' Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of File_Exists at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_ExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is a String, not a Boolean. The text is passed through and not turned into true
        ''' or false here.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Boolean element would come back as the text "True" or "False", so
                ' compare the string rather than casting the property.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of File_Rename at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_RenameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The text is returned as converted by CType, with no trimming or case change.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of Dir_Create at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Dir_CreateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A successful call whose element is Nothing yields Nothing rather than an empty
                ' string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds one DataSetAndMessage at index 0 as the only result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetFileInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The DataSet and a message arrive together in one object. Check both ds and msg, because
        ''' either may carry the outcome.
        ''' </summary>
        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast keeps the same object. A Nothing element yields Nothing, so check
                ' Result before reading ds or msg.
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single Date at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsNowCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A Nothing element converts to Date's default value instead of throwing.
        ''' </summary>
        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                ' A boxed Date is unboxed as it stands, with no time zone conversion applied here.
                ' A string element is parsed as a date instead.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds one DataSetAndMessage at index 0 as the only result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetAesIdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is the DataSetAndMessage as received. Its fields are not checked here.
        ''' </summary>
        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                Me.RaiseExceptionIfNecessary
                ' An element of any other type throws InvalidCastException here. A Nothing element
                ' returns Nothing.
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the byte array at index 0 as the only result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetPartnerLogoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The array is handed out by reference. A handler that changes its contents changes what
        ''' every later reader of Result sees.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element returns Nothing, so test Result before reading Length. An
                ' element that is not a byte array throws InvalidCastException.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the DataSet at index 0 as the only result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfosDataTableCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' This is a bare DataSet, unlike wsGetFileInfosCompletedEventArgs, which wraps its DataSet
        ''' in DataSetAndMessage.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A non-DataSet element throws InvalidCastException here, and Nothing stays
                ' Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds an array of DataSets at index 0 and a separate DataSet at index 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsReadXMLFilesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is an array of DataSets. It is Nothing if the element is Nothing, so check it
        ''' before indexing.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet()
            Get
                Me.RaiseExceptionIfNecessary
                ' Elements inside the returned array can themselves be Nothing, so test each
                ' entry, not only the array.
                Return CType(Me.results(0),System.Data.DataSet())
            End Get
        End Property
        
        ''' <summary>
        ''' dsPropertyList is a separate value at index 1. It is not one of the elements of the
        ''' Result array.
        ''' </summary>
        Public ReadOnly Property dsPropertyList() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' A reply with only one element makes this line throw IndexOutOfRangeException,
                ' even though Result can be read.
                Return CType(Me.results(1),System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the DataSetDTO at index 0 as the only result value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsReadXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The DTO carries both ds and errorMsg. A non-Nothing Result can still hold an error text.
        ''' </summary>
        Public ReadOnly Property Result() As DataSetDTO
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast keeps the same object. A Nothing element yields Nothing, so check
                ' Result before reading ds or errorMsg.
                Return CType(Me.results(0),DataSetDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the single String return of GetEncodedPassword at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.9149"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEncodedPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is the string return, passed through unchanged.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A non-string element is turned into its text form by the runtime conversion, and
                ' Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
