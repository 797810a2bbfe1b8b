Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.sybelix.www
    
    ''' <summary>
    ''' Each delegate below is the handler signature for one asynchronous web-service call's
    ''' completion. Here e carries the returned value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub CreateNewChunkCompletedEventHandler(ByVal sender As Object, ByVal e As CreateNewChunkCompletedEventArgs)

    
    ''' <summary>
    ''' The sender parameter is typed as Object, so a handler that needs the client object raising
    ''' the event must cast sender back to that type itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub DataSet_GetAMCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetAMCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub DataSet_GetAMListsCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetAMListsCompletedEventArgs)

    
    ''' <summary>
    ''' Like every delegate here, it returns nothing, so a handler reports back only through e or
    ''' through shared state, never through a return value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub DataSet_GetCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub File_DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As File_DownloadCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub File_UploadCompletedEventHandler(ByVal sender As Object, ByVal e As File_UploadCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetAMPdfCompletedEventHandler(ByVal sender As Object, ByVal e As GetAMPdfCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetEncodedPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncodedPasswordCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetFileInfos2CompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfos2CompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetFileInfosDataTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosDataTableCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetMessagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetMessagesCompletedEventArgs)

    
    ''' <summary>
    ''' A handler attached to this delegate receives its own KundenLoginCompletedEventArgs type, so
    ''' it cannot be attached to another call's event without a signature mismatch.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub KundenLoginCompletedEventHandler(ByVal sender As Object, ByVal e As KundenLoginCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub ReturnObjectCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnObjectCompletedEventArgs)

    
    ''' <summary>
    ''' The e passed here is SagHalloCompletedEventArgs below, whose Result yields a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub SagHalloCompletedEventHandler(ByVal sender As Object, ByVal e As SagHalloCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub SendMailFromInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SendMailFromInfoCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteMultiSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteMultiSelectCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteNonQueryCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteScalarCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteSelectCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsTableInsertCompletedEventHandler(ByVal sender As Object, ByVal e As WsTableInsertCompletedEventArgs)

    
    ''' <summary>
    ''' This handler gets plain AsyncCompletedEventArgs, so it has no Result, only Error, Cancelled
    ''' and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsUpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsBulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As wsBulkCopyToSqlServerCompletedEventArgs)

    
    ''' <summary>
    ''' The e passed here is wsDirExistsCompletedEventArgs below, whose Result is an untyped Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsDirExistsCompletedEventHandler(ByVal sender As Object, ByVal e As wsDirExistsCompletedEventArgs)

    
    ''' <summary>
    ''' The e passed here is wsDownloadPDFCompletedEventArgs below, whose Result is the Byte() taken
    ''' from the first result slot.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsDownloadPDFCompletedEventHandler(ByVal sender As Object, ByVal e As wsDownloadPDFCompletedEventArgs)

    
    ''' <summary>
    ''' The e passed here is wsFormular_ReadXmlCompletedEventArgs below, whose Result is a DataSet
    ''' that may be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsFormular_ReadXmlCompletedEventHandler(ByVal sender As Object, ByVal e As wsFormular_ReadXmlCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")> _
    Public Delegate Sub wsGetAesIdsCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetAesIdsCompletedEventArgs)

    ''' <summary>
    ''' The e passed here is wsGetChangedFormulareCompletedEventArgs below, whose Result is a
    ''' FormularVersionDTO array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsGetChangedFormulareCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetChangedFormulareCompletedEventArgs)

    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsGetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileInfosCompletedEventArgs)

    
    ''' <summary>
    ''' The e passed here is wsGetFileSizeCompletedEventArgs below, whose Result is a Long.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsGetFileSizeCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileSizeCompletedEventArgs)

    
    ''' <summary>
    ''' The e passed here is wsGetPartnerLogoCompletedEventArgs below, whose Result is a Byte().
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub wsGetPartnerLogoCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetPartnerLogoCompletedEventArgs)

    
    ''' <summary>
    ''' Completion data for SagHallo. DesignerCategory("code") keeps it out of the component
    ''' designer, and DebuggerStepThrough makes the debugger step over its members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class SagHalloCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results array from the call; Result reads only element 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can create instances.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores exception, cancelled and userState as Error, Cancelled
            ' and UserState; RaiseExceptionIfNecessary later reads those two flags, so they must
            ' be set here before Result can be used.
            MyBase.New(exception, cancelled, userState)
            ' Only the array reference is kept, so if the creator changes an element of that array
            ' afterwards, Result reflects the change.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' CType from Object to String converts instead of only casting: a boxed Integer 5 in
        ''' results(0) comes back as "5", and Nothing comes back as Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' Throws when the call was cancelled (InvalidOperationException) or failed
                ' (TargetInvocationException wrapping Error). Check Cancelled and Error before
                ' reading Result.
                Me.RaiseExceptionIfNecessary
                ' An empty results array throws IndexOutOfRangeException here.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for wsDirExists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class wsDirExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array unchanged; Result reads element 0 and ignores any further
        ''' elements.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly; callers outside it only ever receive
        ''' instances through the completion event.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error and cancellation state that Result checks before
            ' returning anything.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Typed as Object, so callers must convert the value themselves.
        ''' </summary>
        Public ReadOnly Property Result() As Object
            Get
                ' Same rule: reading Result after a failed or cancelled call throws.
                Me.RaiseExceptionIfNecessary
                ' CType to Object performs no conversion, so the value is returned exactly as
                ' placed in results(0); a caller converting it, for example with CInt(e.Result),
                ' gets InvalidCastException if the stored value cannot convert.
                Return CType(Me.results(0),Object)
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for wsGetPartnerLogo; the result is a byte array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class wsGetPartnerLogoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 is expected to hold a Byte array; no other element is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The four arguments map directly onto the results field and the three base-class
        ''' properties.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passing exception here is what makes Error non-Nothing, and that in turn makes
            ' Result throw.
            MyBase.New(exception, cancelled, userState)
            ' Stored without validation, so a wrong element type surfaces only when Result is
            ' read.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' For a reference type such as Byte(), CType does no element conversion; a String in
        ''' results(0) would raise InvalidCastException rather than be turned into bytes.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                ' Throws on failure or cancellation before the cast is reached.
                Me.RaiseExceptionIfNecessary
                ' A Nothing in results(0) returns Nothing, so a caller must check for Nothing
                ' before reading Length.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for wsGetChangedFormulare; the result is an array of FormularVersionDTO.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class wsGetChangedFormulareCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The single result slot carries the whole DTO array, not one element per slot.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same constructor shape as the other completion classes, so each can be built the same
        ''' way from a results array and the call's outcome.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, Cancelled and UserState come from here and stay fixed for the lifetime of the
            ' instance.
            MyBase.New(exception, cancelled, userState)
            ' No copy of the array is made; the instance shares it with whoever built it.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' An empty DTO array is a valid result distinct from Nothing: a caller can loop over it
        ''' zero times, but must test Nothing first.
        ''' </summary>
        Public ReadOnly Property Result() As FormularVersionDTO()
            Get
                ' Throws before the cast, so on failure callers never see a partly filled array.
                Me.RaiseExceptionIfNecessary
                ' A results(0) of Nothing yields Nothing, so callers must handle a missing array.
                Return CType(Me.results(0),FormularVersionDTO())
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for wsDownloadPDF; the result is a byte array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class wsDownloadPDFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Like the other completion classes, this class only keeps the raw array and interprets it
        ''' lazily in Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' UserState passed here lets a caller tell apart several concurrent downloads that share
        ''' one handler.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The cancelled flag set here makes Result throw InvalidOperationException instead of
            ' returning data.
            MyBase.New(exception, cancelled, userState)
            ' Result reads element 0 each time it is called; nothing is cached.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Each read returns the same array reference, so changes made by one reader are visible to
        ''' the next.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                ' Throws on failure or cancellation, so a failed download never reaches the cast.
                Me.RaiseExceptionIfNecessary
                ' A non-array value in results(0) raises InvalidCastException here, after the
                ' error check has already passed.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for wsGetFileSize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class wsGetFileSizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The size value sits in results(0), possibly boxed as a type other than Long.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Construction cannot fail on bad data because nothing is inspected until Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Hands the outcome to the base class; Result depends on the Error and Cancelled
            ' values stored there.
            MyBase.New(exception, cancelled, userState)
            ' Stores the reference; a Nothing array here only fails later, when Result indexes it.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Because Long is a value type, a caller cannot tell a stored 0 from a missing value: both
        ''' read as 0.
        ''' </summary>
        Public ReadOnly Property Result() As Long
            Get
                ' On success this returns silently; for example, a boxed Integer 2048 then
                ' converts to the Long 2048 on the next line.
                Me.RaiseExceptionIfNecessary
                ' Converting to Long turns a Nothing results(0) into 0 instead of throwing.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for CreateNewChunk; the result is a chunk instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CreateNewChunkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array whose element 0 should be a chunk.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' UserState supplied here is returned untouched by the base class's UserState property.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Sets the error and cancellation state checked by Result.
            MyBase.New(exception, cancelled, userState)
            ' No check is made here that element 0 is a chunk.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the chunk itself rather than a copy, so changes a caller makes are seen by any
        ''' other code holding the same reference.
        ''' </summary>
        Public ReadOnly Property Result() As chunk
            Get
                ' Throws on failure or cancellation before the cast.
                Me.RaiseExceptionIfNecessary
                ' A value of any type other than chunk raises InvalidCastException, and a Nothing
                ' value returns Nothing.
                Return CType(Me.results(0),chunk)
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Completion data for wsFormular_ReadXml; the result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class wsFormular_ReadXmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The DataSet arrives as element 0 of this array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Matches the other constructors, so all completion classes share one construction
        ''' pattern.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error is set from exception here; a non-Nothing Error makes every read of Result
            ' throw.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the reference only; the DataSet is not cloned, so later edits by a caller show
            ' through Result.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the same DataSet instance on every read, so tables added or removed by one
        ''' handler are seen by the next.
        ''' </summary>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Cancellation is checked before errors, so a call that was both cancelled and
                ' failed raises InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' A results(0) of Nothing yields Nothing, so callers must check before using the
                ' DataSet.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

End Namespace
