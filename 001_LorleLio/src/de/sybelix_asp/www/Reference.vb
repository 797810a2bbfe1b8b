' Data objects and completion arguments for a client of an XML web service built on
' System.Web.Services. The three DTO classes are plain property bags. XmlSerializer writes each
' public read/write property as an element named after the property, in the namespace set by
' XmlTypeAttribute, and reads values back through the setters into the private fields. Each
' CompletedEventArgs class holds the object array of a finished asynchronous call and exposes
' element 0 as a typed Result. Each delegate is the handler signature for the args class of the
' same name. Option Strict Off allows late binding and implicit narrowing throughout this file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.sybelix_asp.www
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class KundenLoginInputDTO
        
        ''' <summary>
        ''' Each private field backs exactly one property. XmlSerializer ignores private fields, so
        ''' renaming a field changes nothing on the wire, while renaming a property changes its
        ''' element name.
        ''' </summary>
        Private partnerNummerField As String
        
        ''' <summary>
        ''' firmenNummer, lizenzNummer and partnerNummer are strings, so values with leading zeros
        ''' or letters are sent unchanged.
        ''' </summary>
        Private firmenNummerField As String
        
        Private lizenzNummerField As String
        
        Private userNameField As String
        
        ''' <summary>
        ''' No format check is made on eMail or telefon; whatever is assigned is sent.
        ''' </summary>
        Private eMailField As String
        
        Private telefonField As String
        
        Private passWortField As String
        
        Private versionsNummerField As String
        
        ''' <summary>
        ''' firmenName and ansprechPartner travel in the same request object as the login fields, so
        ''' one assignment set fills the whole request.
        ''' </summary>
        Private firmenNameField As String
        
        Private ansprechPartnerField As String
        
        '''<remarks/>
        Public Property partnerNummer() As String
            Get
                ' Properties in this class start with a lowercase letter, unlike
                ' KundenLoginResultDTO. XML names are case-sensitive, so the spelling must match
                ' what the service expects exactly.
                Return Me.partnerNummerField
            End Get
            Set
                ' A property left at Nothing is omitted from the serialized request, because
                ' XmlSerializer skips null reference-type members unless they are marked nullable.
                Me.partnerNummerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property firmenNummer() As String
            Get
                Return Me.firmenNummerField
            End Get
            Set
                Me.firmenNummerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property lizenzNummer() As String
            Get
                Return Me.lizenzNummerField
            End Get
            Set
                Me.lizenzNummerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property userName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property eMail() As String
            Get
                Return Me.eMailField
            End Get
            Set
                Me.eMailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property telefon() As String
            Get
                Return Me.telefonField
            End Get
            Set
                Me.telefonField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property passWort() As String
            Get
                ' Stored and returned unchanged; the class does no encoding of its own.
                Return Me.passWortField
            End Get
            Set
                Me.passWortField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property versionsNummer() As String
            Get
                ' Every getter here returns the stored field directly, and every setter stores the
                ' value as given, with no trimming or case change.
                Return Me.versionsNummerField
            End Get
            Set
                Me.versionsNummerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property firmenName() As String
            Get
                Return Me.firmenNameField
            End Get
            Set
                Me.firmenNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ansprechPartner() As String
            Get
                Return Me.ansprechPartnerField
            End Get
            Set
                Me.ansprechPartnerField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class DataSetDTO
        
        ''' <summary>
        ''' DataSet is written through its own IXmlSerializable implementation, which puts the
        ''' schema alongside the data, so the receiver rebuilds the tables and column types.
        ''' </summary>
        Private dsField As DataSet
        
        ''' <summary>
        ''' Nothing in this class ties errorMsg to ds. A response can carry both, either or neither,
        ''' and callers have to check each one.
        ''' </summary>
        Private errorMsgField As String
        
        '''<remarks/>
        Public Property ds() As DataSet
            Get
                Return Me.dsField
            End Get
            Set
                ' XmlSerializer calls this setter when it reads a response, so it must stay public
                ' for ds to be filled.
                Me.dsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class KundenLoginResultDTO
        
        ''' <summary>
        ''' A Date, so it is serialized as xs:dateTime and parsed back on read. Grenzdatum, by
        ''' contrast, is plain text.
        ''' </summary>
        Private systemzeitField As Date
        
        ''' <summary>
        ''' Firmenname and Firmennummer in the result are separate from the values sent in
        ''' KundenLoginInputDTO; nothing here copies one into the other.
        ''' </summary>
        Private firmennameField As String
        
        Private firmennummerField As String
        
        ''' <summary>
        ''' Like DataSetDTO.ds, it is carried with its schema, so the module list arrives as a
        ''' complete DataSet.
        ''' </summary>
        Private modullisteField As DataSet
        
        ''' <summary>
        ''' Value-type members always appear in the XML. An unset Boolean is sent as false, an unset
        ''' Integer as 0 and an unset Date as DateTime.MinValue.
        ''' </summary>
        Private wartungsvertragField As Boolean
        
        ''' <summary>
        ''' Text rather than Integer, so an absent element leaves Nothing instead of 0.
        ''' </summary>
        Private usernummerField As String
        
        ''' <summary>
        ''' Plays the same role as DataSetDTO.errorMsg, but the property here is spelled ErrorMsg,
        ''' so the element names of the two types differ in case.
        ''' </summary>
        Private errorMsgField As String
        
        ''' <summary>
        ''' Kept as text, so no date format is checked or converted in this class.
        ''' </summary>
        Private grenzdatumField As String
        
        ''' <summary>
        ''' An absent element leaves 0, which cannot be told apart from a 0 that was actually sent.
        ''' </summary>
        Private programmstatusField As Integer
        
        ''' <summary>
        ''' The fields are spelled syriRo_ but the properties are SYRIRO_. The properties decide
        ''' the element names.
        ''' </summary>
        Private syriRo_FirmaField As String
        
        ''' <summary>
        ''' Each member of the SYRIRO_ contact block is an independent string with no validation,
        ''' and any of them may come back Nothing.
        ''' </summary>
        Private syriRo_StrasseField As String
        
        ''' <summary>
        ''' Postal code held as a string, so leading zeros survive serialization.
        ''' </summary>
        Private syriRo_PlzField As String
        
        Private syriRo_OrtField As String
        
        Private syriRo_EmailField As String
        
        Private syriRo_FaxField As String
        
        Private syriRo_TelField As String
        
        Private syriRo_AnsprechpartnerField As String
        
        ''' <summary>
        ''' This is a separate value from SYRIRO_Ansprechpartner. One does not fall back to the
        ''' other.
        ''' </summary>
        Private ansprechpartnerField As String
        
        '''<remarks/>
        Public Property Systemzeit() As Date
            Get
                Return Me.systemzeitField
            End Get
            Set
                Me.systemzeitField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Firmenname() As String
            Get
                Return Me.firmennameField
            End Get
            Set
                Me.firmennameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Firmennummer() As String
            Get
                Return Me.firmennummerField
            End Get
            Set
                Me.firmennummerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Modulliste() As DataSet
            Get
                ' Returns the same DataSet instance that was stored, so a caller that changes it
                ' also changes the DTO's content.
                Return Me.modullisteField
            End Get
            Set
                Me.modullisteField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Wartungsvertrag() As Boolean
            Get
                ' Returns False both when the element said false and when it was absent.
                Return Me.wartungsvertragField
            End Get
            Set
                Me.wartungsvertragField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Usernummer() As String
            Get
                Return Me.usernummerField
            End Get
            Set
                Me.usernummerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ErrorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Grenzdatum() As String
            Get
                Return Me.grenzdatumField
            End Get
            Set
                Me.grenzdatumField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Programmstatus() As Integer
            Get
                Return Me.programmstatusField
            End Get
            Set
                Me.programmstatusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Firma() As String
            Get
                Return Me.syriRo_FirmaField
            End Get
            Set
                Me.syriRo_FirmaField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Strasse() As String
            Get
                Return Me.syriRo_StrasseField
            End Get
            Set
                Me.syriRo_StrasseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Plz() As String
            Get
                Return Me.syriRo_PlzField
            End Get
            Set
                Me.syriRo_PlzField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Ort() As String
            Get
                Return Me.syriRo_OrtField
            End Get
            Set
                Me.syriRo_OrtField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Email() As String
            Get
                Return Me.syriRo_EmailField
            End Get
            Set
                Me.syriRo_EmailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Fax() As String
            Get
                Return Me.syriRo_FaxField
            End Get
            Set
                Me.syriRo_FaxField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Tel() As String
            Get
                Return Me.syriRo_TelField
            End Get
            Set
                Me.syriRo_TelField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SYRIRO_Ansprechpartner() As String
            Get
                Return Me.syriRo_AnsprechpartnerField
            End Get
            Set
                Me.syriRo_AnsprechpartnerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Ansprechpartner() As String
            Get
                Return Me.ansprechpartnerField
            End Get
            Set
                Me.ansprechpartnerField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class KundenLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw output of the finished call. Element 0 is the service method's return value, and the
        ''' array is kept by reference as passed in.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these args. exception and cancelled go to
        ''' AsyncCompletedEventArgs, which Result checks first.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As KundenLoginResultDTO
            Get
                ' Throws before the array is touched when the call failed or was cancelled: a
                ' TargetInvocationException wrapping Error, or an InvalidOperationException when
                ' cancelled. A failed call therefore never yields a partial result.
                Me.RaiseExceptionIfNecessary
                ' CType only converts. If element 0 holds another type an InvalidCastException
                ' follows, and a Nothing element gives a Nothing result.
                Return CType(Me.results(0),KundenLoginResultDTO)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class GetMessagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same construction as KundenLoginCompletedEventArgs; the array is stored by reference.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DataSetDTO
            Get
                ' Returns the wrapper rather than its DataSet, so callers read both ds and
                ' errorMsg from it.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSetDTO)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class DataSet_GetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' A Nothing element gives a Nothing DataSet, so callers must check for it before
                ' using the tables.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class DataSet_GetAMListsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Typed only as DataSet; the tables inside are whatever the response carried, and
                ' no structure is defined here.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class DataSet_GetAMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class GetAMPdfCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' As in every args class here, the base constructor records the error and cancel state
        ''' before results is stored.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Byte() travels as base64 text and reaches this array already decoded.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class WsExecuteSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class WsExecuteNonQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' CType unboxes the Integer. If element 0 is Nothing, VB converts it to 0, so a
                ' missing value reads as 0.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class WsExecuteScalarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Object
            Get
                ' RaiseExceptionIfNecessary runs on every read of Result, so a failed call throws
                ' on each read, not only the first.
                Me.RaiseExceptionIfNecessary
                ' Returned without a cast, so the caller must convert the value; its runtime type
                ' depends on what the response carried.
                Return Me.results(0)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class GetEncodedPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing element yields Nothing, not an empty string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Class ReturnObjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary
                ' Like WsExecuteScalar, this returns the raw object; with Option Strict Off a
                ' caller in this file can use it late-bound.
                Return Me.results(0)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub DataSet_GetAMCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetAMCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub DataSet_GetAMListsCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetAMListsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub DataSet_GetCompletedEventHandler(ByVal sender As Object, ByVal e As DataSet_GetCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetAMPdfCompletedEventHandler(ByVal sender As Object, ByVal e As GetAMPdfCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetEncodedPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As GetEncodedPasswordCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub GetMessagesCompletedEventHandler(ByVal sender As Object, ByVal e As GetMessagesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub KundenLoginCompletedEventHandler(ByVal sender As Object, ByVal e As KundenLoginCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub ReturnObjectCompletedEventHandler(ByVal sender As Object, ByVal e As ReturnObjectCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteNonQueryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteScalarCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteScalarCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312")>  _
    Public Delegate Sub WsExecuteSelectCompletedEventHandler(ByVal sender As Object, ByVal e As WsExecuteSelectCompletedEventArgs)
    
End Namespace
