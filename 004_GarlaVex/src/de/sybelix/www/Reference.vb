' Holds the data types and asynchronous-result types for calls to a SOAP web service. The property
' classes carry request and response payloads through XmlSerializer: datasets, base64 byte arrays,
' version pairs and login data. Each *CompletedEventArgs class wraps the object array from a
' finished asynchronous call together with its error, cancellation flag and user state. A handler
' reads Result, which first rethrows any stored error or cancellation and then casts element 0 of
' that array to the operation's return type. No state is shared between instances, and Result
' should only be read from the completion handler of the matching call.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.sybelix.www

    ''' <summary>
    ''' XmlType places the type in the service's XML namespace, so a namespace change must match the
    ''' server's schema. Serializable also allows binary serialization of instances.
    ''' DebuggerStepThrough makes the debugger skip the accessors below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class DataSetAndMessage

        ''' <summary>
        ''' Backing field for ds. It is Nothing until set or until a response element fills it;
        ''' XmlSerializer writes a DataSet with its schema followed by its data.
        ''' </summary>
        Private dsField As System.Data.DataSet

        ''' <summary>
        ''' Backing field for msg. It is Nothing when the response has no msg element.
        ''' </summary>
        Private msgField As String

        ''' <summary>
        ''' XmlSerializer reads and writes public read/write properties, and the element name comes
        ''' from the property name. Renaming ds therefore changes the XML element the server
        ''' expects.
        ''' </summary>
        Public Property ds() As System.Data.DataSet
            Get
                Return Me.dsField
            End Get
            Set(ByVal value As System.Data.DataSet)
                Me.dsField = value
            End Set
        End Property

        ''' <summary>
        ''' Text sent alongside ds. The type itself gives it no fixed meaning, so callers decide how
        ''' to interpret it.
        ''' </summary>
        Public Property msg() As String
            Get
                Return Me.msgField
            End Get
            Set(ByVal value As String)
                Me.msgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Serialized with the same XML namespace and attributes as the other data types here. It pairs
    ''' an integer number with a block of bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class chunk

        ''' <summary>
        ''' Defaults to 0 when not set, so a chunk built without setting nr is indistinguishable
        ''' from one with nr = 0.
        ''' </summary>
        Private nrField As Integer

        ''' <summary>
        ''' Backing array for b. The property hands out and stores this same array reference, so
        ''' later changes to the caller's array are visible here.
        ''' </summary>
        Private bField() As Byte

        Public Property nr() As Integer
            Get
                Return Me.nrField
            End Get
            Set(ByVal value As Integer)
                Me.nrField = value
            End Set
        End Property

        ''' <summary>
        ''' base64Binary makes XmlSerializer write the bytes as base64 text. Every 3 bytes become 4
        ''' characters, so a 3000-byte block travels as 4000 characters.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                Return Me.bField
            End Get
            Set(ByVal value As Byte())
                Me.bField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a table name with a 64-bit version number for exchange with the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class CodeTabelleVersionDTO

        ''' <summary>
        ''' Backing field for TabellenName. It is Nothing until assigned.
        ''' </summary>
        Private tabellenNameField As String

        ''' <summary>
        ''' Long maps to xs:long, so versions beyond the Integer range survive the round trip. The
        ''' default is 0 when unset.
        ''' </summary>
        Private versionField As Long

        ''' <summary>
        ''' The element name TabellenName is case-sensitive in XML and must match the server's
        ''' schema exactly.
        ''' </summary>
        Public Property TabellenName() As String
            Get
                Return Me.tabellenNameField
            End Get
            Set(ByVal value As String)
                Me.tabellenNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the 64-bit version for the named table.
        ''' </summary>
        Public Property Version() As Long
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As Long)
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as CodeTabelleVersionDTO, but keyed by Formularname instead of TabellenName. The
    ''' two types are not interchangeable in XML because their element names differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class FormularVersionDTO

        ''' <summary>
        ''' Backing field for Formularname. It is Nothing until assigned.
        ''' </summary>
        Private formularnameField As String

        ''' <summary>
        ''' 64-bit version, 0 when unset.
        ''' </summary>
        Private versionField As Long

        ''' <summary>
        ''' The element name uses a lowercase n in Formularname. Unlike TabellenName, the second
        ''' word is not capitalized, and XML matching depends on that spelling.
        ''' </summary>
        Public Property Formularname() As String
            Get
                Return Me.formularnameField
            End Get
            Set(ByVal value As String)
                Me.formularnameField = value
            End Set
        End Property

        Public Property Version() As Long
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As Long)
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result shape for a file download: either the file bytes in b, or a message in errorMsg, or
    ''' both. The type does not enforce that only one of them is set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class FileDownload_ResultDTO

        ''' <summary>
        ''' Backing array for the downloaded bytes. It is Nothing when the response carries no b
        ''' element.
        ''' </summary>
        Private bField() As Byte

        ''' <summary>
        ''' Backing field for errorMsg. Callers decide whether a non-empty value means failure,
        ''' because nothing here checks it.
        ''' </summary>
        Private errorMsgField As String

        ''' <summary>
        ''' Transported as base64 text, as in chunk.b, so a 1 MB file grows to about 1.33 MB on the
        ''' wire.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                Return Me.bField
            End Get
            Set(ByVal value() As Byte)
                Me.bField = value
            End Set
        End Property

        ''' <summary>
        ''' Lowercase errorMsg is the element name here and in DataSetDTO, whereas
        ''' KundenLoginResultDTO uses ErrorMsg. The spellings are not interchangeable in XML.
        ''' </summary>
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                Me.errorMsgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a DataSet with an error message. This is the result type returned through
    ''' GetMessagesCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class DataSetDTO

        ''' <summary>
        ''' Backing field for ds. It may be Nothing when the response carries only an error.
        ''' </summary>
        Private dsField As System.Data.DataSet

        ''' <summary>
        ''' Backing field for errorMsg. It is Nothing when the response has no such element.
        ''' </summary>
        Private errorMsgField As String

        ''' <summary>
        ''' The DataSet is serialized with its inline schema, so columns and types arrive with the
        ''' data.
        ''' </summary>
        Public Property ds() As System.Data.DataSet
            Get
                Return Me.dsField
            End Get
            Set(ByVal value As System.Data.DataSet)
                Me.dsField = value
            End Set
        End Property

        ''' <summary>
        ''' Message text returned next to ds.
        ''' </summary>
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                Me.errorMsgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result of a customer login call. It carries company and user numbers, a module list DataSet,
    ''' status values and a block of SYRIRO_ contact fields. Every member is a plain read/write
    ''' property with no validation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class KundenLoginResultDTO

        ''' <summary>
        ''' Date is a value type, so an unset Systemzeit reads as Date.MinValue rather than Nothing.
        ''' It is written as xs:dateTime.
        ''' </summary>
        Private systemzeitField As Date

        ''' <summary>
        ''' Backing field for Firmenname.
        ''' </summary>
        Private firmennameField As String

        ''' <summary>
        ''' Held as a string, not a number, so leading zeros in the value are kept.
        ''' </summary>
        Private firmennummerField As String

        ''' <summary>
        ''' Backing field for Modulliste. It is Nothing when no module list is returned.
        ''' </summary>
        Private modullisteField As System.Data.DataSet

        ''' <summary>
        ''' Boolean defaults to False, so a response without this element reads as False.
        ''' </summary>
        Private wartungsvertragField As Boolean

        ''' <summary>
        ''' Kept as a string, like Firmennummer.
        ''' </summary>
        Private usernummerField As String

        ''' <summary>
        ''' Backing field for ErrorMsg.
        ''' </summary>
        Private errorMsgField As String

        ''' <summary>
        ''' Kept as a string rather than Date, so no date parsing or time-zone conversion happens
        ''' during serialization.
        ''' </summary>
        Private grenzdatumField As String

        ''' <summary>
        ''' Integer status value, 0 when the element is absent. The type attaches no meaning to
        ''' particular values.
        ''' </summary>
        Private programmstatusField As Integer

        ''' <summary>
        ''' The SYRIRO_ fields below are all independent strings, each Nothing unless the response
        ''' supplies it.
        ''' </summary>
        Private syriRo_FirmaField As String

        ''' <summary>
        ''' Backing field for SYRIRO_Strasse.
        ''' </summary>
        Private syriRo_StrasseField As String

        ''' <summary>
        ''' A string keeps leading zeros that a numeric type would drop.
        ''' </summary>
        Private syriRo_PlzField As String

        ''' <summary>
        ''' Backing field for SYRIRO_Ort.
        ''' </summary>
        Private syriRo_OrtField As String

        ''' <summary>
        ''' Backing field for SYRIRO_Email.
        ''' </summary>
        Private syriRo_EmailField As String

        ''' <summary>
        ''' Backing field for SYRIRO_Fax.
        ''' </summary>
        Private syriRo_FaxField As String

        ''' <summary>
        ''' Backing field for SYRIRO_Tel.
        ''' </summary>
        Private syriRo_TelField As String

        ''' <summary>
        ''' Backing field for SYRIRO_Ansprechpartner. It is separate from ansprechpartnerField
        ''' below.
        ''' </summary>
        Private syriRo_AnsprechpartnerField As String

        ''' <summary>
        ''' Backing field for Ansprechpartner, which has no SYRIRO_ prefix.
        ''' </summary>
        Private ansprechpartnerField As String

        ''' <summary>
        ''' Read this only after checking that the call succeeded. Otherwise it holds Date.MinValue,
        ''' not a real time.
        ''' </summary>
        Public Property Systemzeit() As Date
            Get
                Return Me.systemzeitField
            End Get
            Set(ByVal value As Date)
                Me.systemzeitField = value
            End Set
        End Property

        ''' <summary>
        ''' Company name as returned by the service.
        ''' </summary>
        Public Property Firmenname() As String
            Get
                Return Me.firmennameField
            End Get
            Set(ByVal value As String)
                Me.firmennameField = value
            End Set
        End Property

        ''' <summary>
        ''' String copy of the company number.
        ''' </summary>
        Public Property Firmennummer() As String
            Get
                Return Me.firmennummerField
            End Get
            Set(ByVal value As String)
                Me.firmennummerField = value
            End Set
        End Property

        ''' <summary>
        ''' DataSet of modules. Callers must check for Nothing before reading its tables.
        ''' </summary>
        Public Property Modulliste() As System.Data.DataSet
            Get
                Return Me.modullisteField
            End Get
            Set(ByVal value As System.Data.DataSet)
                Me.modullisteField = value
            End Set
        End Property

        ''' <summary>
        ''' False both when the service says so and when the element is missing.
        ''' </summary>
        Public Property Wartungsvertrag() As Boolean
            Get
                Return Me.wartungsvertragField
            End Get
            Set(ByVal value As Boolean)
                Me.wartungsvertragField = value
            End Set
        End Property

        ''' <summary>
        ''' User number as text.
        ''' </summary>
        Public Property Usernummer() As String
            Get
                Return Me.usernummerField
            End Get
            Set(ByVal value As String)
                Me.usernummerField = value
            End Set
        End Property

        ''' <summary>
        ''' Capital E in ErrorMsg makes the element name differ from errorMsg in the other result
        ''' types.
        ''' </summary>
        Public Property ErrorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                Me.errorMsgField = value
            End Set
        End Property

        ''' <summary>
        ''' Returned as raw text, so callers parse it themselves and must handle unparseable values.
        ''' </summary>
        Public Property Grenzdatum() As String
            Get
                Return Me.grenzdatumField
            End Get
            Set(ByVal value As String)
                Me.grenzdatumField = value
            End Set
        End Property

        ''' <summary>
        ''' 0 when the element is absent, which cannot be told apart from an explicit 0.
        ''' </summary>
        Public Property Programmstatus() As Integer
            Get
                Return Me.programmstatusField
            End Get
            Set(ByVal value As Integer)
                Me.programmstatusField = value
            End Set
        End Property

        ''' <summary>
        ''' Property names carry the SYRIRO_ prefix in capitals while the backing fields use
        ''' syriRo_. The property spelling is the one that reaches the XML.
        ''' </summary>
        Public Property SYRIRO_Firma() As String
            Get
                Return Me.syriRo_FirmaField
            End Get
            Set(ByVal value As String)
                Me.syriRo_FirmaField = value
            End Set
        End Property

        ''' <summary>
        ''' Street value of the SYRIRO_ block.
        ''' </summary>
        Public Property SYRIRO_Strasse() As String
            Get
                Return Me.syriRo_StrasseField
            End Get
            Set(ByVal value As String)
                Me.syriRo_StrasseField = value
            End Set
        End Property

        ''' <summary>
        ''' Postal-code value of the SYRIRO_ block.
        ''' </summary>
        Public Property SYRIRO_Plz() As String
            Get
                Return Me.syriRo_PlzField
            End Get
            Set(ByVal value As String)
                Me.syriRo_PlzField = value
            End Set
        End Property

        ''' <summary>
        ''' Town value of the SYRIRO_ block.
        ''' </summary>
        Public Property SYRIRO_Ort() As String
            Get
                Return Me.syriRo_OrtField
            End Get
            Set(ByVal value As String)
                Me.syriRo_OrtField = value
            End Set
        End Property

        ''' <summary>
        ''' E-mail value of the SYRIRO_ block.
        ''' </summary>
        Public Property SYRIRO_Email() As String
            Get
                Return Me.syriRo_EmailField
            End Get
            Set(ByVal value As String)
                Me.syriRo_EmailField = value
            End Set
        End Property

        ''' <summary>
        ''' Fax value of the SYRIRO_ block.
        ''' </summary>
        Public Property SYRIRO_Fax() As String
            Get
                Return Me.syriRo_FaxField
            End Get
            Set(ByVal value As String)
                Me.syriRo_FaxField = value
            End Set
        End Property

        ''' <summary>
        ''' Telephone value of the SYRIRO_ block.
        ''' </summary>
        Public Property SYRIRO_Tel() As String
            Get
                Return Me.syriRo_TelField
            End Get
            Set(ByVal value As String)
                Me.syriRo_TelField = value
            End Set
        End Property

        ''' <summary>
        ''' Contact-person value of the SYRIRO_ block. It is distinct from Ansprechpartner below.
        ''' </summary>
        Public Property SYRIRO_Ansprechpartner() As String
            Get
                Return Me.syriRo_AnsprechpartnerField
            End Get
            Set(ByVal value As String)
                Me.syriRo_AnsprechpartnerField = value
            End Set
        End Property

        ''' <summary>
        ''' Contact person without the SYRIRO_ prefix, filled independently of
        ''' SYRIRO_Ansprechpartner.
        ''' </summary>
        Public Property Ansprechpartner() As String
            Get
                Return Me.ansprechpartnerField
            End Get
            Set(ByVal value As String)
                Me.ansprechpartnerField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Input for the customer login call. All ten members are strings, sent as-is with no
    ''' validation or trimming in this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.SerializableAttribute()>  _
    Public Class KundenLoginInputDTO

        ''' <summary>
        ''' Backing field for partnerNummer. Each field stays Nothing until set, and XmlSerializer
        ''' omits elements whose value is Nothing.
        ''' </summary>
        Private partnerNummerField As String

        ''' <summary>
        ''' Backing field for firmenNummer.
        ''' </summary>
        Private firmenNummerField As String

        ''' <summary>
        ''' Backing field for lizenzNummer.
        ''' </summary>
        Private lizenzNummerField As String

        ''' <summary>
        ''' Backing field for userName.
        ''' </summary>
        Private userNameField As String

        ''' <summary>
        ''' Backing field for eMail.
        ''' </summary>
        Private eMailField As String

        ''' <summary>
        ''' Backing field for telefon.
        ''' </summary>
        Private telefonField As String

        ''' <summary>
        ''' Backing field for passWort. It is held and serialized like the other strings.
        ''' </summary>
        Private passWortField As String

        ''' <summary>
        ''' Version number sent as text, so a value such as 2.10 keeps its exact form.
        ''' </summary>
        Private versionsNummerField As String

        ''' <summary>
        ''' Backing field for firmenName.
        ''' </summary>
        Private firmenNameField As String

        ''' <summary>
        ''' Backing field for ansprechPartner.
        ''' </summary>
        Private ansprechPartnerField As String

        ''' <summary>
        ''' Property names here begin in lowercase, so their XML elements do too. The result type's
        ''' Firmennummer and this firmenNummer are different element names.
        ''' </summary>
        Public Property partnerNummer() As String
            Get
                Return Me.partnerNummerField
            End Get
            Set(ByVal value As String)
                Me.partnerNummerField = value
            End Set
        End Property

        ''' <summary>
        ''' Company number as text, matching the string type used in KundenLoginResultDTO.
        ''' </summary>
        Public Property firmenNummer() As String
            Get
                Return Me.firmenNummerField
            End Get
            Set(ByVal value As String)
                Me.firmenNummerField = value
            End Set
        End Property

        ''' <summary>
        ''' License number as text.
        ''' </summary>
        Public Property lizenzNummer() As String
            Get
                Return Me.lizenzNummerField
            End Get
            Set(ByVal value As String)
                Me.lizenzNummerField = value
            End Set
        End Property

        ''' <summary>
        ''' User name sent with the login.
        ''' </summary>
        Public Property userName() As String
            Get
                Return Me.userNameField
            End Get
            Set(ByVal value As String)
                Me.userNameField = value
            End Set
        End Property

        ''' <summary>
        ''' E-mail address sent with the login.
        ''' </summary>
        Public Property eMail() As String
            Get
                Return Me.eMailField
            End Get
            Set(ByVal value As String)
                Me.eMailField = value
            End Set
        End Property

        ''' <summary>
        ''' Telephone number as text.
        ''' </summary>
        Public Property telefon() As String
            Get
                Return Me.telefonField
            End Get
            Set(ByVal value As String)
                Me.telefonField = value
            End Set
        End Property

        ''' <summary>
        ''' Sent in the request element passWort. Any encoding must happen before it is assigned,
        ''' because this type does none.
        ''' </summary>
        Public Property passWort() As String
            Get
                Return Me.passWortField
            End Get
            Set(ByVal value As String)
                Me.passWortField = value
            End Set
        End Property

        ''' <summary>
        ''' Client version string.
        ''' </summary>
        Public Property versionsNummer() As String
            Get
                Return Me.versionsNummerField
            End Get
            Set(ByVal value As String)
                Me.versionsNummerField = value
            End Set
        End Property

        ''' <summary>
        ''' Company name sent with the login.
        ''' </summary>
        Public Property firmenName() As String
            Get
                Return Me.firmenNameField
            End Get
            Set(ByVal value As String)
                Me.firmenNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Contact person sent with the login.
        ''' </summary>
        Public Property ansprechPartner() As String
            Get
                Return Me.ansprechPartnerField
            End Get
            Set(ByVal value As String)
                Me.ansprechPartnerField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the wsGetSchema asynchronous call. Its Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetSchemaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Return values of the finished call. Only index 0 is read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend means only code in this assembly can create instances. The exception, cancelled
        ''' and userState arguments go to AsyncCompletedEventArgs, which stores them for Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored by reference and is not copied.
            Me.results = results
        End Sub

        ''' <summary>
        ''' Every Result property below follows the same two steps: check the stored state, then
        ''' cast element 0.
        ''' </summary>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws before any cast: a TargetInvocationException wrapping Error if the call
                ' failed, or an InvalidOperationException if it was cancelled. On failure, results
                ' may not hold a usable value.
                Me.RaiseExceptionIfNecessary()
                ' CType on a DataSet reference yields Nothing when element 0 is Nothing and throws
                ' InvalidCastException when it is another type.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for wsGetAesIds. Its Result is a DataSetAndMessage, so callers get both ds
    ''' and msg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetAesIdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Same construction as every other *CompletedEventArgs here: state goes to the base class,
        ''' and the array is kept.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                Me.RaiseExceptionIfNecessary()
                ' A failed or cancelled call never reaches this cast, because of the check above.
                Return CType(Me.results(0), DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for wsBulkCopyToSqlServer. Its Result is a single string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsBulkCopyToSqlServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                ' CType to String yields Nothing when element 0 is Nothing.
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for KundenLogin. Its Result is a KundenLoginResultDTO.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class KundenLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As KundenLoginResultDTO
            Get
                Me.RaiseExceptionIfNecessary()
                ' The returned object is the same instance held in the array, so changes made by
                ' one handler are seen by any other handler reading Result.
                Return CType(Me.results(0), KundenLoginResultDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for GetMessages. Its Result is a DataSetDTO holding ds and errorMsg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetMessagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSetDTO
            Get
                Me.RaiseExceptionIfNecessary()
                ' A successful call can still carry an error text in DataSetDTO.errorMsg. Result
                ' does not inspect it.
                Return CType(Me.results(0), DataSetDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for DataSet_Get. Its Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataSet_GetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same DataSet cast as in wsGetSchemaCompletedEventArgs.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for DataSet_GetAMLists. Its Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataSet_GetAMListsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Yields Nothing when the call returned no DataSet.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for DataSet_GetAM. Its Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataSet_GetAMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same cast as in DataSet_GetAMListsCompletedEventArgs.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for GetAMPdf. Its Result is the raw byte array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAMPdfCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary()
                ' Returns the array reference itself, not a copy. Nothing is returned when element
                ' 0 is Nothing.
                Return CType(Me.results(0), Byte())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for WsExecuteSelect. Its Result is a DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Yields Nothing when element 0 is Nothing.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for WsExecuteMultiSelect. Its Result is a single DataSet.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteMultiSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same cast as in WsExecuteSelectCompletedEventArgs.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for WsExecuteNonQuery. Its Result is an Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteNonQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary()
                ' When element 0 is Nothing, CType to Integer gives 0 instead of throwing, so a
                ' missing value reads as 0. A boxed Long or String is converted by VB rules.
                Return CType(Me.results(0), Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for WsExecuteScalar. Its Result is returned as Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteScalarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary()
                ' Returned uncast, so callers must test the runtime type themselves. A boxed
                ' Integer and a String both come back as Object.
                Return Me.results(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for WsTableInsert. Like WsExecuteScalar, its Result is an uncast Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsTableInsertCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary()
                ' Returned without a cast, so no InvalidCastException can occur here.
                Return Me.results(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for GetEncodedPassword. Its Result is a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEncodedPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                ' Yields Nothing when element 0 is Nothing.
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for ReturnObject. Its Result is an uncast Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReturnObjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary()
                ' Callers decide the type of the returned object.
                Return Me.results(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for GetFileInfos. Its Result is a bare DataSet, unlike wsGetFileInfos and
    ''' GetFileInfos2, which return DataSetAndMessage.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same DataSet cast as the other DataSet results.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for wsGetFileInfos. Its Result is a DataSetAndMessage.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetFileInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                Me.RaiseExceptionIfNecessary()
                ' Throws InvalidCastException if element 0 is not a DataSetAndMessage.
                Return CType(Me.results(0), DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for GetFileInfos2. Its Result has the same type as wsGetFileInfos.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfos2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                Me.RaiseExceptionIfNecessary()
                ' Same cast as in wsGetFileInfosCompletedEventArgs.
                Return CType(Me.results(0), DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for GetFileInfosDataTable. Its Result is a DataSet, whatever the name
    ''' suggests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfosDataTableCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary()
                ' Yields Nothing when element 0 is Nothing.
                Return CType(Me.results(0), System.Data.DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for File_Upload. Its Result is a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_UploadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                ' Yields Nothing when element 0 is Nothing.
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for File_Download. Its Result is a FileDownload_ResultDTO, and callers
    ''' inspect its b and errorMsg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class File_DownloadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FileDownload_ResultDTO
            Get
                Me.RaiseExceptionIfNecessary()
                ' An error reported inside the DTO does not make this property throw; only a
                ' transport-level Error does.
                Return CType(Me.results(0), FileDownload_ResultDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for SendMailFromInfo. Its Result is a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.312"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SendMailFromInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                ' The last of the string casts. It yields Nothing when element 0 is Nothing.
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class
End Namespace
