' Declares the data-carrier classes and completion-argument classes that a SOAP client uses to
' exchange values with a remote XML web service. The carrier classes (chunk, the DTO classes and
' DataSetAndMessage) are get/set wrappers over private fields. XmlSerializer maps each public
' property to an XML element spelled exactly like the property, so property names, casing and
' types make up the wire format. Each CompletedEventArgs class keeps the object array handed over
' when an asynchronous call finishes, plus the error, the cancellation flag and the caller's
' state. Its Result property casts the first array element to that call's return type, but first
' rethrows any recorded error or cancellation, so handlers should check Error and Cancelled before
' reading Result.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CalsaTec.de.sybelix.www

    ''' <summary>
    ''' Pairs an integer nr with a block of bytes b. The class sets no rule linking them, no range
    ''' for nr and no maximum length for b. The XmlType namespace in the attribute must match the
    ''' one the service uses for this type, or XmlSerializer will not recognise the element when it
    ''' reads a reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class chunk

        ''' <summary>
        ''' An Integer, so it reads 0 both when never set and when the nr element is missing from
        ''' incoming XML; a real block numbered 0 looks the same as a missing number.
        ''' </summary>
        Private nrField As Integer

        ''' <summary>
        ''' Stays Nothing until assigned. The setter stores the caller's array reference without
        ''' copying, so later changes to that array show through this property and through anything
        ''' serialized afterwards.
        ''' </summary>
        Private bField() As Byte

        Public Property nr() As Integer
            Get
                Return Me.nrField
            End Get
            Set
                Me.nrField = value
            End Set
        End Property

        ''' <summary>
        ''' The base64Binary data type makes XmlSerializer write the bytes as base64 text. Every 3
        ''' input bytes become 4 characters, so a 3,000-byte block travels as 4,000 characters. A
        ''' Nothing array is left out of the XML entirely rather than sent as an empty element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                Return Me.bField
            End Get
            Set
                Me.bField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a table name with a 64-bit version number. They are written as child elements named
    ''' TabellenName and Version, in the namespace set by the XmlType attribute; renaming either
    ''' property changes what the service receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class CodeTabelleVersionDTO

        ''' <summary>
        ''' Nothing until set. XmlSerializer omits the element for Nothing and reads an empty
        ''' element back as an empty string, so the two cases stay distinct after a round trip.
        ''' </summary>
        Private tabellenNameField As String

        ''' <summary>
        ''' Declared Long rather than Integer, so values above 2,147,483,647 pass without overflow;
        ''' an absent Version element leaves it at 0.
        ''' </summary>
        Private versionField As Long

        Public Property TabellenName() As String
            Get
                Return Me.tabellenNameField
            End Get
            Set
                Me.tabellenNameField = value
            End Set
        End Property

        Public Property Version() As Long
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as CodeTabelleVersionDTO but keyed by Formularname, spelled with a lower-case n.
    ''' That exact spelling is the XML element name, so it must not be brought in line with
    ''' TabellenName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class FormularVersionDTO

        Private formularnameField As String

        ''' <summary>
        ''' Long, as in CodeTabelleVersionDTO, with 0 as the value when the element is absent.
        ''' </summary>
        Private versionField As Long

        Public Property Formularname() As String
            Get
                Return Me.formularnameField
            End Get
            Set
                Me.formularnameField = value
            End Set
        End Property

        Public Property Version() As Long
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Returns downloaded bytes together with an error text. Nothing here requires that exactly one
    ''' of them is filled, so a caller has to look at both b and errorMsg to tell a successful
    ''' download from a failed one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class FileDownload_ResultDTO

        Private bField() As Byte

        Private errorMsgField As String

        ''' <summary>
        ''' Serialized as base64 text, so the XML is about a third larger than the file: a
        ''' 30,000-byte file becomes 40,000 characters.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                Return Me.bField
            End Get
            Set
                Me.bField = value
            End Set
        End Property

        ''' <summary>
        ''' Lower-case errorMsg is the element name for this type; KundenLoginResultDTO spells its
        ''' own property ErrorMsg, and XML names are case sensitive.
        ''' </summary>
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a DataSet with a free-text message. XmlSerializer writes the DataSet through DataSet's
    ''' own XML support, which places an inline schema next to the rows, so a reply carries both the
    ''' table structure and the data.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class DataSetAndMessage

        ''' <summary>
        ''' Nothing until assigned. The setter keeps the caller's DataSet instance, so edits to its
        ''' tables after assignment are part of what gets serialized.
        ''' </summary>
        Private dsField As DataSet

        ''' <summary>
        ''' Named msg here; DataSetDTO holds the same kind of text under errorMsg.
        ''' </summary>
        Private msgField As String

        Public Property ds() As DataSet
            Get
                Return Me.dsField
            End Get
            Set
                Me.dsField = value
            End Set
        End Property

        Public Property msg() As String
            Get
                Return Me.msgField
            End Get
            Set
                Me.msgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same two-part shape as DataSetAndMessage, but the text element is named errorMsg instead of
    ''' msg. The two classes cannot stand in for each other, because the element names on the wire
    ''' differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class DataSetDTO

        ''' <summary>
        ''' Serialized with its schema, like the DataSet in DataSetAndMessage; an empty DataSet and
        ''' Nothing produce different XML.
        ''' </summary>
        Private dsField As DataSet

        Private errorMsgField As String

        Public Property ds() As DataSet
            Get
                Return Me.dsField
            End Get
            Set
                Me.dsField = value
            End Set
        End Property

        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Collects the login reply into one object. The value-type properties Systemzeit,
    ''' Wartungsvertrag and Programmstatus can never be Nothing, so a missing element reads as
    ''' Date.MinValue, False or 0 and cannot be told apart from a real value of that kind.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class KundenLoginResultDTO

        ''' <summary>
        ''' XmlSerializer reads and writes this as an xs:dateTime. A trailing Z or offset in the
        ''' incoming text changes the Kind of the resulting Date, so compare it with local clock
        ''' values only after checking Kind.
        ''' </summary>
        Private systemzeitField As Date

        Private firmennameField As String

        ''' <summary>
        ''' Kept as text, not a number, so leading zeros or letters in the value survive the round
        ''' trip.
        ''' </summary>
        Private firmennummerField As String

        ''' <summary>
        ''' A DataSet, serialized with its own schema. Nothing here fixes which tables or columns it
        ''' holds, so readers must check that the tables exist before indexing them.
        ''' </summary>
        Private modullisteField As DataSet

        ''' <summary>
        ''' Boolean, so an omitted element gives False, the same as an explicit false from the
        ''' service.
        ''' </summary>
        Private wartungsvertragField As Boolean

        Private usernummerField As String

        ''' <summary>
        ''' Backs ErrorMsg. A reply can carry both an error text and filled data fields; the class
        ''' does not clear one when the other is set.
        ''' </summary>
        Private errorMsgField As String

        ''' <summary>
        ''' Held as a String, unlike Systemzeit, so no date parsing happens here. Code that compares
        ''' it with a date must parse it itself and cope with Nothing or text in an unexpected
        ''' format.
        ''' </summary>
        Private grenzdatumField As String

        ''' <summary>
        ''' A plain Integer with no range check; which values mean what is decided outside this
        ''' class.
        ''' </summary>
        Private programmstatusField As Integer

        ''' <summary>
        ''' This and the next six fields back the SYRIRO_-prefixed properties. The XML element names
        ''' follow the property spelling (SYRIRO_Firma and so on), not the field spelling.
        ''' </summary>
        Private syriRo_FirmaField As String

        Private syriRo_StrasseField As String

        Private syriRo_PlzField As String

        Private syriRo_OrtField As String

        Private syriRo_EmailField As String

        Private syriRo_FaxField As String

        Private syriRo_TelField As String

        Private syriRo_AnsprechpartnerField As String

        ''' <summary>
        ''' Stored separately from syriRo_AnsprechpartnerField. The two contact values are
        ''' independent, and nothing here keeps them in step.
        ''' </summary>
        Private ansprechpartnerField As String

        Public Property Systemzeit() As Date
            Get
                Return Me.systemzeitField
            End Get
            Set
                Me.systemzeitField = value
            End Set
        End Property

        Public Property Firmenname() As String
            Get
                Return Me.firmennameField
            End Get
            Set
                Me.firmennameField = value
            End Set
        End Property

        Public Property Firmennummer() As String
            Get
                Return Me.firmennummerField
            End Get
            Set
                Me.firmennummerField = value
            End Set
        End Property

        Public Property Modulliste() As DataSet
            Get
                Return Me.modullisteField
            End Get
            Set
                Me.modullisteField = value
            End Set
        End Property

        Public Property Wartungsvertrag() As Boolean
            Get
                Return Me.wartungsvertragField
            End Get
            Set
                Me.wartungsvertragField = value
            End Set
        End Property

        Public Property Usernummer() As String
            Get
                Return Me.usernummerField
            End Get
            Set
                Me.usernummerField = value
            End Set
        End Property

        ''' <summary>
        ''' Spelled with a capital E, unlike errorMsg in FileDownload_ResultDTO and DataSetDTO. XML
        ''' element names are case sensitive, so this spelling must match the service exactly.
        ''' </summary>
        Public Property ErrorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set
                Me.errorMsgField = value
            End Set
        End Property

        ''' <summary>
        ''' Getter and setter pass the text through unchanged; an empty string and Nothing remain
        ''' different values.
        ''' </summary>
        Public Property Grenzdatum() As String
            Get
                Return Me.grenzdatumField
            End Get
            Set
                Me.grenzdatumField = value
            End Set
        End Property

        ''' <summary>
        ''' An omitted element gives 0, which is also a valid Integer, so a status of 0 cannot be
        ''' told apart from a missing one.
        ''' </summary>
        Public Property Programmstatus() As Integer
            Get
                Return Me.programmstatusField
            End Get
            Set
                Me.programmstatusField = value
            End Set
        End Property

        Public Property SYRIRO_Firma() As String
            Get
                Return Me.syriRo_FirmaField
            End Get
            Set
                Me.syriRo_FirmaField = value
            End Set
        End Property

        Public Property SYRIRO_Strasse() As String
            Get
                Return Me.syriRo_StrasseField
            End Get
            Set
                Me.syriRo_StrasseField = value
            End Set
        End Property

        Public Property SYRIRO_Plz() As String
            Get
                Return Me.syriRo_PlzField
            End Get
            Set
                Me.syriRo_PlzField = value
            End Set
        End Property

        Public Property SYRIRO_Ort() As String
            Get
                Return Me.syriRo_OrtField
            End Get
            Set
                Me.syriRo_OrtField = value
            End Set
        End Property

        Public Property SYRIRO_Email() As String
            Get
                Return Me.syriRo_EmailField
            End Get
            Set
                Me.syriRo_EmailField = value
            End Set
        End Property

        Public Property SYRIRO_Fax() As String
            Get
                Return Me.syriRo_FaxField
            End Get
            Set
                Me.syriRo_FaxField = value
            End Set
        End Property

        Public Property SYRIRO_Tel() As String
            Get
                Return Me.syriRo_TelField
            End Get
            Set
                Me.syriRo_TelField = value
            End Set
        End Property

        Public Property SYRIRO_Ansprechpartner() As String
            Get
                Return Me.syriRo_AnsprechpartnerField
            End Get
            Set
                Me.syriRo_AnsprechpartnerField = value
            End Set
        End Property

        Public Property Ansprechpartner() As String
            Get
                Return Me.ansprechpartnerField
            End Get
            Set
                Me.ansprechpartnerField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request object for the login call. All ten values are strings, and none is validated,
    ''' trimmed or checked for Nothing here; a Nothing property is simply left out of the XML sent
    ''' to the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class KundenLoginInputDTO

        ''' <summary>
        ''' Nothing until set, like every field in this class. An unset value produces no element
        ''' rather than an empty one.
        ''' </summary>
        Private partnerNummerField As String

        Private firmenNummerField As String

        Private lizenzNummerField As String

        Private userNameField As String

        Private eMailField As String

        Private telefonField As String

        Private passWortField As String

        Private versionsNummerField As String

        Private firmenNameField As String

        Private ansprechPartnerField As String

        ''' <summary>
        ''' Properties in this class begin with a lower-case letter, while KundenLoginResultDTO uses
        ''' upper case. Each spelling is the element name on the wire, so renaming either side
        ''' changes the XML.
        ''' </summary>
        Public Property partnerNummer() As String
            Get
                Return Me.partnerNummerField
            End Get
            Set
                Me.partnerNummerField = value
            End Set
        End Property

        Public Property firmenNummer() As String
            Get
                Return Me.firmenNummerField
            End Get
            Set
                Me.firmenNummerField = value
            End Set
        End Property

        Public Property lizenzNummer() As String
            Get
                Return Me.lizenzNummerField
            End Get
            Set
                Me.lizenzNummerField = value
            End Set
        End Property

        Public Property userName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property

        Public Property eMail() As String
            Get
                Return Me.eMailField
            End Get
            Set
                Me.eMailField = value
            End Set
        End Property

        Public Property telefon() As String
            Get
                Return Me.telefonField
            End Get
            Set
                Me.telefonField = value
            End Set
        End Property

        ''' <summary>
        ''' The text is stored and serialized exactly as assigned; this class applies no encoding or
        ''' hashing of its own.
        ''' </summary>
        Public Property passWort() As String
            Get
                Return Me.passWortField
            End Get
            Set
                Me.passWortField = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as a string, so version texts are passed on exactly as written and never compared
        ''' numerically here.
        ''' </summary>
        Public Property versionsNummer() As String
            Get
                Return Me.versionsNummerField
            End Get
            Set
                Me.versionsNummerField = value
            End Set
        End Property

        Public Property firmenName() As String
            Get
                Return Me.firmenNameField
            End Get
            Set
                Me.firmenNameField = value
            End Set
        End Property

        Public Property ansprechPartner() As String
            Get
                Return Me.ansprechPartnerField
            End Get
            Set
                Me.ansprechPartnerField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the asynchronous call whose single result is a Date. The array passed in
    ''' is expected to hold that Date at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsNowCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw return values as objects. Only element 0 is ever read, so extra elements are
        ''' ignored, while an empty or Nothing array makes Result throw once the error checks pass.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in the same assembly creates these objects. The exception, cancel
        ''' flag and user state go to AsyncCompletedEventArgs, which exposes them as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Date
            Get
                ' If Error is set, this throws a TargetInvocationException that wraps it; if the
                ' call was cancelled, it throws an InvalidOperationException. The cast below
                ' therefore runs only for a completed, successful call.
                Me.RaiseExceptionIfNecessary
                ' VB's conversion of Nothing to Date gives the default value instead of throwing,
                ' so a missing result shows up as Date.MinValue (1/1/0001 00:00:00).
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call returning a DataSet, read from index 0 of the stored results.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetSchemaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' For a reference type such as DataSet, CType passes Nothing through unchanged and
                ' throws InvalidCastException if element 0 holds some other type.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                ' Object-to-String CType uses VB's string conversion. Nothing stays Nothing, and a
                ' non-string value such as a boxed number is turned into its text instead of being
                ' rejected.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call; the same Error-then-Cancelled check guards
    ''' Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsSchemaGetSchemaAndKeyInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the login call; Result hands back the KundenLoginResultDTO built from
    ''' the reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                ' A successful call here only means the transport and deserialization worked. The
                ' returned object carries its own ErrorMsg text, which this class never inspects.
                Return CType(Me.results(0),KundenLoginResultDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data whose result is a DataSetDTO. That object has its own errorMsg, separate
    ''' from this class's Error property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSetDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call; like every class here, it keeps the whole
    ''' results array but uses only the first element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataSet_GetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call; Result throws InvalidCastException if element
    ''' 0 is not a DataSet or Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataSet_GetAMListsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call; reading Result after a cancelled call throws
    ''' rather than returning Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataSet_GetAMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call that returns raw bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                ' Returns the array instance held in results, not a copy, so changes one handler
                ' makes to the bytes are seen by anyone else who reads Result.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsServices_SetStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call. Its Result works the same way as in
    ''' WsExecuteSelectCompletedEventArgs, with only the call it belongs to differing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WsExecuteMultiSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is an Integer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                ' Object-to-Integer CType yields 0 for Nothing and unboxes a boxed Integer. It
                ' also accepts other numbers or numeric text, rounding half to even (2.5 becomes
                ' 2, 3.5 becomes 4), and throws OverflowException outside the Integer range.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result has no fixed type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                ' No cast is applied: the boxed value is returned as is, so the caller must test
                ' its type, and a Nothing result reaches the caller unchanged.
                Return Me.results(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data whose result is left as Object, like WsExecuteScalarCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                ' Returned without conversion; the runtime type depends entirely on what was put
                ' into element 0.
                Return Me.results(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is a String, converted with VB's String rules.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data with an untyped Object result; callers must check the type themselves.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return Me.results(0)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsSaveImageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data whose result pairs a DataSet with a message, as a DataSetAndMessage.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same result type as wsGetFileInfosCompletedEventArgs: a DataSetAndMessage read from element
    ''' 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result is typed DataSet despite the class name, so code that needs a DataTable must take it
    ''' from the DataSet's Tables collection and handle a DataSet with no tables.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileInfosDataTableCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for an upload call whose result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data whose result is a FileDownload_ResultDTO. Both its bytes and its error text
    ''' need checking even when Error here is Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FileDownload_ResultDTO)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a DataSet-returning call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsGetZollStatiCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for a call whose result is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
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
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data whose result is an untyped Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1433"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class wsDirExistsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary
                ' Handed back without conversion, so a caller that expects a Boolean must check
                ' the type, or convert it, before using the value.
                Return Me.results(0)
            End Get
        End Property
    End Class
End Namespace
