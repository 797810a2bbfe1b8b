' Declares the callback delegates and result-carrying event-argument types used to report the
' completion of asynchronous web-service calls, split across two namespaces. A caller attaches a
' handler whose signature matches one of the delegates. When the call finishes, the args object is
' built from four things: the deserialized return values as an Object array, any exception, the
' cancel flag and the caller's user state. Each Result property first lets the base class throw if
' the call failed or was cancelled, and only then casts element 0 of that array to the operation's
' return type. Operations with nothing to return use the plain AsyncCompletedEventArgs base.
' Several delegate names occur in both namespaces, and they remain separate types.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports CalsaTec.de.sybelix.www

Namespace PriraLio.de.sybelix.www
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub BulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As BulkCopyToSqlServerCompletedEventArgs)
    
    ''' <summary>
    ''' Has the same shape as the delegate above but is a distinct delegate type. A delegate
    ''' instance of one cannot be assigned to a variable of the other, so a handler must be wrapped
    ''' in the exact type the event declares.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub BulkCopyToSqlServerNeuCompletedEventHandler(ByVal sender As Object, ByVal e As BulkCopyToSqlServerNeuCompletedEventArgs)
    
    ''' <summary>
    ''' Shares its simple name with a Dir_CreateCompletedEventHandler declared in
    ''' CalsaTec.de.sybelix.www further down. Code that imports both namespaces gets an
    ''' ambiguous-name error on the bare name and must qualify it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub Dir_CreateCompletedEventHandler(ByVal sender As Object, ByVal e As Dir_CreateCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for ExecuteNonQuery. Whatever the args type exposes as a result is
    ''' reachable only after the failure and cancel checks, which apply to every args class built on
    ''' AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub ExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteNonQueryCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for ExecuteScalar. The payload type is defined by its args class, so a
    ''' handler must cast or convert the result to its own expectations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub ExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteScalarCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for ExecuteSelect. It is paired by name with
    ''' ExecuteSelectCompletedEventArgs, so renaming one without the other breaks compilation of
    ''' every handler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub ExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteSelectCompletedEventArgs)
    
    ''' <summary>
    ''' If File_DownloadCompletedEventArgs resolves to the CalsaTec class below, e.Result is a
    ''' FileDownload_ResultDTO, and it is Nothing when the service returned no element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As File_DownloadCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for File_Exists. The CalsaTec args class of this name hands back a
    ''' String rather than a Boolean, so callers compare text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_ExistsCompletedEventHandler(ByVal sender As Object, ByVal e As File_ExistsCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for File_GetNames.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_GetNamesCompletedEventHandler(ByVal sender As Object, ByVal e As File_GetNamesCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for File_Rename. In the CalsaTec args class of this name, Result is a
    ''' String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_RenameCompletedEventHandler(ByVal sender As Object, ByVal e As File_RenameCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for File_Upload. In the CalsaTec args class of this name, Result is a
    ''' String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub File_UploadCompletedEventHandler(ByVal sender As Object, ByVal e As File_UploadCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for GetEncodedPassword.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub GetEncodedPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncodedPasswordCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for GetFileInfosDataTable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub GetFileInfosDataTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosDataTableCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for SchemaGetSchemaAndKeyInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub SchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Uses the base AsyncCompletedEventArgs because the operation returns nothing. The handler has
    ''' no Result to read, so success has to be judged from e.Error being Nothing and e.Cancelled
    ''' being False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub UpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' The capitalised Ws prefix makes this name distinct from
    ''' BulkCopyToSqlServerCompletedEventHandler. It coexists with
    ''' wsBulkCopyToSqlServerCompletedEventHandler only because that one lives in the other
    ''' namespace: VB ignores case, so both in one namespace would collide.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsBulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As WsBulkCopyToSqlServerCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteNonQuery. It has the same simple name as a delegate in
    ''' CalsaTec.de.sybelix.www, so it needs qualifying wherever both namespaces are imported.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteNonQueryCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteScalar.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteScalarCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteSelect. A same-named delegate exists in the CalsaTec
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteSelectCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsSchemaGetSchemaAndKeyInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsSchemaGetSchemaAndKeyInfoCompletedEventHandler(ByVal sender As Object, ByVal e As WsSchemaGetSchemaAndKeyInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Like UpdateByteStreamCompletedEventHandler, this carries only the base args, so there is no
    ''' return value. e.Error holds the failure, which is not rethrown automatically because nothing
    ''' here reads a Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub WsUpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Contract-side enum carried in XML under the given namespace. XmlSerializer writes members by
    ''' name, so renaming a member changes the wire format, while reordering only changes the
    ''' integer values. Inside this namespace the simple name XmlReadMode means this enum, not
    ''' System.Data.XmlReadMode, even though System.Data is imported. Passing it to DataSet.ReadXml
    ''' therefore needs an explicit conversion.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.8922")>  _
    Public Enum XmlReadMode
        
        ''' <summary>
        ''' First member, so its implicit value is 0, which is also what an uninitialised field of
        ''' this enum holds.
        ''' </summary>
        Auto
        
        ReadSchema
        
        IgnoreSchema
        
        InferSchema
        
        ''' <summary>
        ''' Implicit value 4, counting from Auto at 0.
        ''' </summary>
        DiffGram
        
        ''' <summary>
        ''' Implicit value 5.
        ''' </summary>
        Fragment
        
        ''' <summary>
        ''' Last member, implicit value 6. Values read from XML that match no member name make
        ''' deserialization fail rather than falling back to a default.
        ''' </summary>
        InferTypedSchema
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetAesIdsCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetAesIdsCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetDates. It is also declared under the same name in the CalsaTec
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetDatesCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetDatesCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetFileInfos.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileInfosCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetFileSize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetFileSizeCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileSizeCompletedEventArgs)
    
    ''' <summary>
    ''' If the args type resolves to the CalsaTec class below, e.Result is a Byte array holding
    ''' whatever bytes the service returned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetPartnerLogoCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetPartnerLogoCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetSchema.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetSchemaCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetSchemaCompletedEventArgs)
    
    ''' <summary>
    ''' Through the CalsaTec args class of this name, e.Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsGetVersionedCodeTablesExtCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetVersionedCodeTablesExtCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsNow.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsNowCompletedEventHandler(ByVal sender As Object, ByVal e As wsNowCompletedEventArgs)
    
    ''' <summary>
    ''' Through the CalsaTec args class of this name, e.Result is a DataSetDTO, not a
    ''' System.Data.DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsReadXMLCompletedEventHandler(ByVal sender As Object, ByVal e As wsReadXMLCompletedEventArgs)
    
    ''' <summary>
    ''' Through the CalsaTec args class of this name, e.Result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.8922")>  _
    Public Delegate Sub wsSetStatusCheckCompletedEventHandler(ByVal sender As Object, ByVal e As wsSetStatusCheckCompletedEventArgs)
    
End Namespace

Namespace CalsaTec.de.sybelix.www
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class Dir_CreateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw return values of Dir_Create as an Object array, in response order. Result
        ''' reads only index 0, so the array must have at least one element; an empty array makes
        ''' Result throw IndexOutOfRangeException, and a Nothing array throws
        ''' NullReferenceException.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code inside this assembly can build the args. The four values come
        ''' straight from the finished call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores Error, Cancelled and UserState. It must run first
            ' because RaiseExceptionIfNecessary later reads those stored values.
            MyBase.New(exception, cancelled, userState)
            ' Keeps a reference to the caller's array without copying it, so later changes to that
            ' array are visible through Result.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read-only, recomputed on every access, and never cached.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' Throws an InvalidOperationException when the call was cancelled. If Error is
                ' set, it throws a TargetInvocationException whose InnerException is that error.
                ' Either way the cast below is never reached.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to String uses VB's runtime conversion. For example, "C:\x"
                ' comes back unchanged, a boxed 5 becomes "5", and a Nothing entry stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class File_UploadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of File_Upload. Only slot 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Not callable from outside the assembly, so handlers receive these args and never create
        ''' them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields the service's textual reply to the upload. A failed or cancelled upload throws
        ''' instead of returning.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing first slot produces Nothing, so callers should test for it before
                ' using string members.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class File_ExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of File_Exists. Slot 0 carries the answer.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The answer is a String, not a Boolean. A caller testing existence has to interpret the
        ''' text, and Nothing is a possible value.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' An entry of another type is converted to text rather than rejected. For example,
                ' a boxed True becomes "True".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class File_RenameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of File_Rename.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this on a failed call raises the wrapped error, so handlers that want to
        ''' tolerate failure should check e.Error first.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class File_MoveCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of File_Move. Slot 0 is the only one used.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same String-returning pattern as the other file operations: check first, then convert
        ''' slot 0.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class File_DownloadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of File_Download. Slot 0 is expected to hold a FileDownload_ResultDTO.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Hands back the DTO instance held in the array, not a copy, so every handler attached to
        ''' the same event sees the same object.
        ''' </summary>
        Public ReadOnly Property Result() As FileDownload_ResultDTO
            Get
                Me.RaiseExceptionIfNecessary
                ' A conversion to a class type: a Nothing entry gives Nothing, and an entry of any
                ' unrelated type throws InvalidCastException.
                Return CType(Me.results(0),FileDownload_ResultDTO)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendMailFromInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of SendMailFromInfo.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' A cancelled send surfaces here as InvalidOperationException, not as an empty
                ' string.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetZollStatiCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetZollStati. Slot 0 is expected to hold a DataSet.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the stored DataSet instance. Tables, rows or columns a handler changes are seen
        ''' by any other handler reading Result from the same args.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' Succeeds for any DataSet or derived typed DataSet. Other object types throw
                ' InvalidCastException, and Nothing passes through.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsSetStatusCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsSetStatusCheck.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Text reply of the status-setting call. Nothing is possible when the response carried no
        ''' value.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsDirExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsDirExists.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Typed as Object, so the caller decides how to interpret the answer and must cast it.
        ''' </summary>
        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary
                ' Converting Object to Object does nothing. The entry is returned exactly as
                ' stored, including Nothing.
                Return CType(Me.results(0),Object)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetPartnerLogoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetPartnerLogo. Slot 0 is expected to hold a Byte array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the same array instance on each read. Writing into it changes what later readers
        ''' and other handlers see.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Only a Byte array or Nothing gets through; any other stored type throws
                ' InvalidCastException.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetVersionedFormulareCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetVersionedFormulare.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' An array of DTOs that can be Nothing or have length 0, so a loop over Result should
        ''' guard against Nothing first.
        ''' </summary>
        Public ReadOnly Property Result() As FormularVersionDTO()
            Get
                Me.RaiseExceptionIfNecessary
                ' Array conversions here do not convert elements. The stored object must already
                ' be a FormularVersionDTO array or a compatible array type.
                Return CType(Me.results(0),FormularVersionDTO())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetChangedFormulareCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetChangedFormulare. It has the same result type as
        ''' wsGetVersionedFormulare.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the changed entries as FormularVersionDTO elements. An empty array and Nothing
        ''' are distinct outcomes that callers may need to treat alike.
        ''' </summary>
        Public ReadOnly Property Result() As FormularVersionDTO()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FormularVersionDTO())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SagHalloCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of SagHallo.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Single String reply, subject to the same failure and cancel checks as every other
        ''' Result.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetVersionedCodeTablesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetVersionedCodeTables.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Array of CodeTabelleVersionDTO taken directly from slot 0, with no copying and no
        ''' per-element checks.
        ''' </summary>
        Public ReadOnly Property Result() As CodeTabelleVersionDTO()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CodeTabelleVersionDTO())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetVersionedCodeTablesExtCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetVersionedCodeTablesExt. It returns a DataSet, unlike the DTO-array
        ''' result of wsGetVersionedCodeTables.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the stored DataSet. Each access performs the failure and cancel checks again
        ''' before handing it out.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsFormular_ReadXmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsFormular_ReadXml.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' DataSet result. A Nothing entry yields Nothing, so check it before touching Tables.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsTabelle_ReadXmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsTabelle_ReadXml.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same pattern as wsFormular_ReadXml: check, then cast slot 0 to DataSet.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsReadXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsReadXML. Slot 0 is expected to hold a DataSetDTO.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields a DataSetDTO rather than a System.Data.DataSet. Code expecting a DataSet must
        ''' convert it explicitly.
        ''' </summary>
        Public ReadOnly Property Result() As DataSetDTO
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSetDTO)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetServiceStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsGetServiceStatus. Slot 0 is expected to hold a number.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Integer is a value type, so unlike the other Result properties this one cannot return
        ''' Nothing to signal absence.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Goes through VB's runtime numeric conversion. For example, a boxed 42 gives 42,
                ' a Nothing entry gives 0, the string "7" gives 7, and non-numeric text throws
                ' InvalidCastException. A status of 0 therefore cannot be told apart from a
                ' missing value.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsServiceStatusControlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Return slots of wsServiceStatusControl.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Text reply of the status-control call. Read it only when Error is Nothing and Cancelled
        ''' is False, or expect the base-class exceptions.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion callback for CreateNewChunk, in the CalsaTec namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub CreateNewChunkCompletedEventHandler(ByVal sender As Object, ByVal e As CreateNewChunkCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for DataSet_GetAM.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub DataSet_GetAMCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetAMCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for DataSet_GetAMLists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub DataSet_GetAMListsCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetAMListsCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for DataSet_Get.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub DataSet_GetCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetCompletedEventArgs)
    
    ''' <summary>
    ''' Bound to the Dir_CreateCompletedEventArgs declared above in this namespace, so e.Result is a
    ''' String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub Dir_CreateCompletedEventHandler(ByVal sender As Object, ByVal e As Dir_CreateCompletedEventArgs)
    
    ''' <summary>
    ''' Bound to the CalsaTec File_DownloadCompletedEventArgs, so e.Result is a
    ''' FileDownload_ResultDTO.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub File_DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As File_DownloadCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the String answer from File_ExistsCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub File_ExistsCompletedEventHandler(ByVal sender As Object, ByVal e As File_ExistsCompletedEventArgs)
    
    ''' <summary>
    ''' Pairs with File_MoveCompletedEventArgs above. This operation has no counterpart delegate in
    ''' the PriraLio namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub File_MoveCompletedEventHandler(ByVal sender As Object, ByVal e As File_MoveCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the String reply of File_Rename.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub File_RenameCompletedEventHandler(ByVal sender As Object, ByVal e As File_RenameCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the String reply of File_Upload.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub File_UploadCompletedEventHandler(ByVal sender As Object, ByVal e As File_UploadCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for GetAMPdf.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetAMPdfCompletedEventHandler(ByVal sender As Object, ByVal e As GetAMPdfCompletedEventArgs)
    
    ''' <summary>
    ''' Same simple name as the PriraLio delegate for GetEncodedPassword, so qualify it where both
    ''' namespaces are imported.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetEncodedPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncodedPasswordCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for GetFileInfos2, kept separate from the GetFileInfos callback that
    ''' follows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetFileInfos2CompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfos2CompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for GetFileInfos.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetFileInfosDataTableCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfosDataTableCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for GetMessages.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub GetMessagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetMessagesCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for KundenLogin.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub KundenLoginCompletedEventHandler(ByVal sender As Object, ByVal e As KundenLoginCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for ReturnObject.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub ReturnObjectCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnObjectCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the String reply carried by SagHalloCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub SagHalloCompletedEventHandler(ByVal sender As Object, ByVal e As SagHalloCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the String reply carried by SendMailFromInfoCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub SendMailFromInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SendMailFromInfoCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteMultiSelect.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub WsExecuteMultiSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteMultiSelectCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteNonQuery in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub WsExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteNonQueryCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteScalar in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub WsExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteScalarCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsExecuteSelect in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub WsExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteSelectCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for WsTableInsert.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub WsTableInsertCompletedEventHandler(ByVal sender As Object, ByVal e As WsTableInsertCompletedEventArgs)
    
    ''' <summary>
    ''' Carries only the base args because the byte-stream update returns nothing, so failure is
    ''' visible only through e.Error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub WsUpdateByteStreamCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' Lower-case ws prefix. VB ignores case, so this name equals
    ''' WsBulkCopyToSqlServerCompletedEventHandler in the PriraLio namespace and is ambiguous when
    ''' both are imported.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsBulkCopyToSqlServerCompletedEventHandler(ByVal sender As Object, ByVal e As wsBulkCopyToSqlServerCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is an untyped Object from wsDirExistsCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsDirExistsCompletedEventHandler(ByVal sender As Object, ByVal e As wsDirExistsCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsDownloadPDF.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsDownloadPDFCompletedEventHandler(ByVal sender As Object, ByVal e As wsDownloadPDFCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the DataSet carried by wsFormular_ReadXmlCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsFormular_ReadXmlCompletedEventHandler(ByVal sender As Object, ByVal e As wsFormular_ReadXmlCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetAesIds, with a same-named twin in the PriraLio namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetAesIdsCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetAesIdsCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the FormularVersionDTO array from wsGetChangedFormulareCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetChangedFormulareCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetChangedFormulareCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetDates, with a same-named twin in the PriraLio namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetDatesCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetDatesCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetFileInfos.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetFileInfosCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileInfosCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetFileSize.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetFileSizeCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetFileSizeCompletedEventArgs)
    
    ''' <summary>
    ''' e.Result is the shared Byte array from wsGetPartnerLogoCompletedEventArgs above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetPartnerLogoCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetPartnerLogoCompletedEventArgs)
    
    ''' <summary>
    ''' Completion callback for wsGetSchema, with a same-named twin in the PriraLio namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
    Public Delegate Sub wsGetSchemaCompletedEventHandler(ByVal sender As Object, ByVal e As wsGetSchemaCompletedEventArgs)
    
End Namespace
