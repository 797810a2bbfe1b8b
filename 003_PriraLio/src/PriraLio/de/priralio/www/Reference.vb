' Defines the XML data contracts and the asynchronous-completion argument types for calls to a
' SOAP web service made through System.Web.Services. The DTO classes keep private fields behind
' public read/write properties. XmlSerializer maps each property, by its exact name and case, to
' an element in the namespace set on XmlTypeAttribute, so renaming a property changes what goes
' over the wire. Each CompletedEventArgs class wraps the Object array holding a finished call's
' output values, with the return value at index 0, plus the error, cancellation flag and user
' state kept by AsyncCompletedEventArgs. Every result accessor calls RaiseExceptionIfNecessary
' first, so a failed or cancelled call surfaces as an exception when a result is read.
' KundenLoginResultDTO, DataSetDTO, DataSetAndMessage and chunk also appear as the Result types of
' those argument classes.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CalsaTec.de.sybelix.www

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class chunk

        ''' <summary>
        ''' Backs nr, which pairs a number with the byte block in b. As an Integer it defaults to 0,
        ''' so a chunk that was never given a number serializes and reads back as nr 0, which cannot
        ''' be told apart from an explicit 0.
        ''' </summary>
        Private nrField As Integer

        ''' <summary>
        ''' Backs b and is Nothing until set. XmlSerializer writes no b element for a Nothing array,
        ''' while an empty array gives an empty element, so the two cases differ on the wire.
        ''' </summary>
        Private bField() As Byte

        '''<remarks/>
        Public Property nr() As Integer
            Get
                ' Plain read of the backing field; the element name comes from this property's
                ' name, not from nrField.
                Return Me.nrField
            End Get
            Set(ByVal value As Integer)
                Me.nrField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                ' Returns the stored array itself, not a new one, so writing into the returned
                ' bytes changes what this chunk will serialize next.
                Return Me.bField
            End Get
            Set(ByVal value As Byte())
                ' The CType is an identity cast on a value already typed Byte(). The reference is
                ' stored as given, so later changes to the caller's array show up in this chunk.
                ' Nothing is accepted and clears the data.
                Me.bField = CType(value,Byte())
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class CodeTabelleVersionDTO

        ''' <summary>
        ''' Backs TabellenName. Only the property name decides the XML element. This private field
        ''' name does matter to the runtime serialization enabled by SerializableAttribute, so
        ''' renaming it changes that stored form.
        ''' </summary>
        Private tabellenNameField As String

        ''' <summary>
        ''' A 64-bit version counter that defaults to 0 when never set. A missing Version element on
        ''' input therefore also reads as 0.
        ''' </summary>
        Private versionField As Long

        '''<remarks/>
        Public Property TabellenName() As String
            Get
                ' Null is a valid state. XmlSerializer then omits the TabellenName element instead
                ' of writing an empty one.
                Return Me.tabellenNameField
            End Get
            Set(ByVal value As String)
                Me.tabellenNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Version() As Long
            Get
                ' Returns the stored Long unchanged; no range check is made here, so negative
                ' values pass through.
                Return Me.versionField
            End Get
            Set(ByVal value As Long)
                Me.versionField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class FormularVersionDTO

        ''' <summary>
        ''' Backs Formularname. XML element names are case-sensitive, so this spelling, with a
        ''' lower-case n, must match the peer's element exactly; it is not interchangeable with
        ''' FormularName.
        ''' </summary>
        Private formularnameField As String

        ''' <summary>
        ''' Same Long version scheme as CodeTabelleVersionDTO, defaulting to 0, but kept in a
        ''' separate class so the two serialize under different type names.
        ''' </summary>
        Private versionField As Long

        '''<remarks/>
        Public Property Formularname() As String
            Get
                Return Me.formularnameField
            End Get
            Set(ByVal value As String)
                ' Stores the name as given, without trimming or validation.
                Me.formularnameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Version() As Long
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As Long)
                ' Any Long is accepted, including 0 and negatives.
                Me.versionField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class FileDownload_ResultDTO

        ''' <summary>
        ''' File bytes, written to XML as base64 text under element b. A Nothing array produces no
        ''' element.
        ''' </summary>
        Private bField() As Byte

        ''' <summary>
        ''' The code sets up no rule between b and errorMsg. Either, both or neither may be filled,
        ''' so callers should check both rather than infer one from the other.
        ''' </summary>
        Private errorMsgField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property b() As Byte()
            Get
                ' Returns the held array by reference, without a copy.
                Return Me.bField
            End Get
            Set(ByVal value As Byte())
                ' Identity cast; stores the caller's array reference as is.
                Me.bField = CType(value,Byte())
            End Set
        End Property

        '''<remarks/>
        Public Property errorMsg() As String
            Get
                ' Element name is errorMsg, lower-case e, unlike ErrorMsg in KundenLoginResultDTO,
                ' so the two are distinct elements.
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                Me.errorMsgField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class DataSetDTO

        ''' <summary>
        ''' The DataSet is serialized through the DataSet's own XML support, which carries its
        ''' schema along with its rows. Nothing yields no ds element.
        ''' </summary>
        Private dsField As DataSet

        ''' <summary>
        ''' The code links nothing between errorMsg and ds; an error text may arrive with or without
        ''' a DataSet.
        ''' </summary>
        Private errorMsgField As String

        '''<remarks/>
        Public Property ds() As DataSet
            Get
                ' Returns the same DataSet instance that was stored. Changes made by the reader
                ' affect this DTO's later serialization.
                Return Me.dsField
            End Get
            Set(ByVal value As DataSet)
                ' Identity cast on a DataSet value; only the reference is kept.
                Me.dsField = CType(value,DataSet)
            End Set
        End Property

        '''<remarks/>
        Public Property errorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                ' Stored as given. Null means the element is left out of the XML.
                Me.errorMsgField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class KundenLoginResultDTO

        ''' <summary>
        ''' A Date defaults to its minimum value when never set or when the element is missing on
        ''' input. Readers can't tell that apart from a real timestamp without checking for that
        ''' value.
        ''' </summary>
        Private systemzeitField As Date

        ''' <summary>
        ''' Firmenname and Firmennummer are separate strings. Neither is derived from the other
        ''' here.
        ''' </summary>
        Private firmennameField As String

        Private firmennummerField As String

        ''' <summary>
        ''' Backs Modulliste. It is a full DataSet, not a list type, so any tables and columns it
        ''' carries come from the sender's schema.
        ''' </summary>
        Private modullisteField As DataSet

        ''' <summary>
        ''' Defaults to False, so a missing Wartungsvertrag element reads as False rather than as
        ''' unknown.
        ''' </summary>
        Private wartungsvertragField As Boolean

        Private usernummerField As String

        ''' <summary>
        ''' ErrorMsg, with upper-case E, is a different element from the errorMsg used by
        ''' FileDownload_ResultDTO and DataSetDTO.
        ''' </summary>
        Private errorMsgField As String

        ''' <summary>
        ''' Held as a String, not a Date. Its text is passed through unparsed, and any date handling
        ''' is left to the caller.
        ''' </summary>
        Private grenzdatumField As String

        ''' <summary>
        ''' An Integer defaulting to 0. No value of it is interpreted anywhere in this file.
        ''' </summary>
        Private programmstatusField As Integer

        ''' <summary>
        ''' The properties are spelled SYRIRO_ with upper-case letters, and those spellings are the
        ''' element names. The lower-case f on the fields does not affect the XML.
        ''' </summary>
        Private syriRo_FirmaField As String

        ''' <summary>
        ''' Like the other address and contact fields that follow, each is an independent string
        ''' with no format check. A null one is simply not written.
        ''' </summary>
        Private syriRo_StrasseField As String

        Private syriRo_PlzField As String

        Private syriRo_OrtField As String

        Private syriRo_EmailField As String

        Private syriRo_FaxField As String

        Private syriRo_TelField As String

        ''' <summary>
        ''' SYRIRO_Ansprechpartner and Ansprechpartner are separate elements that are filled
        ''' independently. One is never copied into the other here.
        ''' </summary>
        Private syriRo_AnsprechpartnerField As String

        ''' <summary>
        ''' Element name is Ansprechpartner with a lower-case p, which differs from ansprechPartner
        ''' in KundenLoginInputDTO, so the two classes do not share element names.
        ''' </summary>
        Private ansprechpartnerField As String

        '''<remarks/>
        Public Property Systemzeit() As Date
            Get
                ' Returns the Date value itself, a copy of the value type, so changing the result
                ' does not alter the field.
                Return Me.systemzeitField
            End Get
            Set(ByVal value As Date)
                Me.systemzeitField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Firmenname() As String
            Get
                Return Me.firmennameField
            End Get
            Set(ByVal value As String)
                Me.firmennameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Firmennummer() As String
            Get
                Return Me.firmennummerField
            End Get
            Set(ByVal value As String)
                Me.firmennummerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Modulliste() As DataSet
            Get
                ' Returns the held DataSet by reference.
                Return Me.modullisteField
            End Get
            Set(ByVal value As DataSet)
                ' Identity cast; the DataSet instance is stored, not copied.
                Me.modullisteField = CType(value,DataSet)
            End Set
        End Property

        '''<remarks/>
        Public Property Wartungsvertrag() As Boolean
            Get
                ' False both when explicitly set and when never set.
                Return Me.wartungsvertragField
            End Get
            Set(ByVal value As Boolean)
                Me.wartungsvertragField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Usernummer() As String
            Get
                Return Me.usernummerField
            End Get
            Set(ByVal value As String)
                ' Stored as a String, so leading zeros or letters survive unchanged.
                Me.usernummerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ErrorMsg() As String
            Get
                Return Me.errorMsgField
            End Get
            Set(ByVal value As String)
                ' Any string, including empty, is kept. An empty string still writes an empty
                ' element, whereas Nothing writes none.
                Me.errorMsgField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Grenzdatum() As String
            Get
                Return Me.grenzdatumField
            End Get
            Set(ByVal value As String)
                ' Text is stored as received, with no parsing or validation.
                Me.grenzdatumField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Programmstatus() As Integer
            Get
                Return Me.programmstatusField
            End Get
            Set(ByVal value As Integer)
                ' Any Integer is accepted. No range is enforced.
                Me.programmstatusField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Firma() As String
            Get
                Return Me.syriRo_FirmaField
            End Get
            Set(ByVal value As String)
                ' The value lands in the element SYRIRO_Firma, independent of Firmenname.
                Me.syriRo_FirmaField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Strasse() As String
            Get
                Return Me.syriRo_StrasseField
            End Get
            Set(ByVal value As String)
                Me.syriRo_StrasseField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Plz() As String
            Get
                Return Me.syriRo_PlzField
            End Get
            Set(ByVal value As String)
                ' Stored as a String, so values with leading zeros are preserved.
                Me.syriRo_PlzField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Ort() As String
            Get
                Return Me.syriRo_OrtField
            End Get
            Set(ByVal value As String)
                Me.syriRo_OrtField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Email() As String
            Get
                Return Me.syriRo_EmailField
            End Get
            Set(ByVal value As String)
                ' No address format check is applied here.
                Me.syriRo_EmailField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Fax() As String
            Get
                Return Me.syriRo_FaxField
            End Get
            Set(ByVal value As String)
                Me.syriRo_FaxField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Tel() As String
            Get
                Return Me.syriRo_TelField
            End Get
            Set(ByVal value As String)
                Me.syriRo_TelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SYRIRO_Ansprechpartner() As String
            Get
                Return Me.syriRo_AnsprechpartnerField
            End Get
            Set(ByVal value As String)
                ' Writes only SYRIRO_Ansprechpartner; Ansprechpartner stays unchanged.
                Me.syriRo_AnsprechpartnerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Ansprechpartner() As String
            Get
                Return Me.ansprechpartnerField
            End Get
            Set(ByVal value As String)
                ' Writes only Ansprechpartner; SYRIRO_Ansprechpartner stays unchanged.
                Me.ansprechpartnerField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class KundenLoginInputDTO

        ''' <summary>
        ''' The properties of this class start in lower case, such as partnerNummer and
        ''' firmenNummer. The element names are lower-case too and must match the receiving side
        ''' exactly.
        ''' </summary>
        Private partnerNummerField As String

        Private firmenNummerField As String

        ''' <summary>
        ''' The licence number is kept as text, so its formatting, including separators, goes out
        ''' exactly as set.
        ''' </summary>
        Private lizenzNummerField As String

        Private userNameField As String

        Private eMailField As String

        Private telefonField As String

        ''' <summary>
        ''' Backs passWort. This class applies no transformation, so the value is serialized exactly
        ''' as set, like the other strings.
        ''' </summary>
        Private passWortField As String

        ''' <summary>
        ''' Version number as free text; nothing here compares or parses it.
        ''' </summary>
        Private versionsNummerField As String

        ''' <summary>
        ''' firmenName with an upper-case N is a different element from Firmenname in
        ''' KundenLoginResultDTO.
        ''' </summary>
        Private firmenNameField As String

        Private ansprechPartnerField As String

        '''<remarks/>
        Public Property partnerNummer() As String
            Get
                ' Plain read; Nothing when never set, in which case no partnerNummer element is
                ' written.
                Return Me.partnerNummerField
            End Get
            Set(ByVal value As String)
                Me.partnerNummerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property firmenNummer() As String
            Get
                Return Me.firmenNummerField
            End Get
            Set(ByVal value As String)
                Me.firmenNummerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property lizenzNummer() As String
            Get
                Return Me.lizenzNummerField
            End Get
            Set(ByVal value As String)
                Me.lizenzNummerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property userName() As String
            Get
                Return Me.userNameField
            End Get
            Set(ByVal value As String)
                ' Stored without trimming, so surrounding spaces are sent as they are.
                Me.userNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property eMail() As String
            Get
                Return Me.eMailField
            End Get
            Set(ByVal value As String)
                ' Element name eMail keeps this exact mixed case.
                Me.eMailField = value
            End Set
        End Property

        '''<remarks/>
        Public Property telefon() As String
            Get
                Return Me.telefonField
            End Get
            Set(ByVal value As String)
                Me.telefonField = value
            End Set
        End Property

        '''<remarks/>
        Public Property passWort() As String
            Get
                Return Me.passWortField
            End Get
            Set(ByVal value As String)
                ' Stored as given; an empty string still produces an empty passWort element, while
                ' Nothing produces none.
                Me.passWortField = value
            End Set
        End Property

        '''<remarks/>
        Public Property versionsNummer() As String
            Get
                Return Me.versionsNummerField
            End Get
            Set(ByVal value As String)
                ' Any text is accepted.
                Me.versionsNummerField = value
            End Set
        End Property

        '''<remarks/>
        Public Property firmenName() As String
            Get
                Return Me.firmenNameField
            End Get
            Set(ByVal value As String)
                Me.firmenNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ansprechPartner() As String
            Get
                Return Me.ansprechPartnerField
            End Get
            Set(ByVal value As String)
                ' Stored as given under the element ansprechPartner.
                Me.ansprechPartnerField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://tempuri.org/")>  _
    Partial Public Class DataSetAndMessage

        ''' <summary>
        ''' Same shape as DataSetDTO, except the text element is msg instead of errorMsg, so the two
        ''' classes can't read each other's XML.
        ''' </summary>
        Private dsField As DataSet

        ''' <summary>
        ''' The code does not mark msg as an error or as information; its meaning is left to the
        ''' caller.
        ''' </summary>
        Private msgField As String

        '''<remarks/>
        Public Property ds() As DataSet
            Get
                Return Me.dsField
            End Get
            Set(ByVal value As DataSet)
                ' Identity cast; the DataSet reference is kept.
                Me.dsField = CType(value,DataSet)
            End Set
        End Property

        '''<remarks/>
        Public Property msg() As String
            Get
                Return Me.msgField
            End Get
            Set(ByVal value As String)
                Me.msgField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsDownloadPDFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the finished call's output values, with the return value at index 0 and any
        ''' further outputs after it. The array is kept by reference as passed.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in the same assembly can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Hands error, cancellation and user state to AsyncCompletedEventArgs, which exposes
            ' them as Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Byte()
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled. Check Error and Cancelled
                ' before reading Result.
                Me.RaiseExceptionIfNecessary
                ' For an array type CType acts as a reference cast. Nothing passes through as
                ' Nothing, and any non-byte-array value throws InvalidCastException.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetFileSizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the return value at index 0; that value is converted to Long on every read of
        ''' Result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the array reference as passed.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Long
            Get
                ' Each read checks for error and cancellation again; no result is cached.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to Long uses Visual Basic conversion. For example, results =
                ' {Nothing} gives 0, so a 0 result alone doesn't show whether a value was sent.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetDatesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Carries two outputs of one call: results(0) is the creation time and results(1) the
        ''' last-change time.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array must hold at least two elements for both properties to be readable.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property TimeCreated() As Date
            Get
                ' Throws before indexing if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reads index 0. A Nothing there converts to the minimum Date rather than failing.
                Return CType(Me.results(0),Date)
            End Get
        End Property

        '''<remarks/>
        Public ReadOnly Property TimeLastChanged() As Date
            Get
                ' Repeats the error and cancellation check, so each property stands on its own.
                Me.RaiseExceptionIfNecessary
                ' Reads index 1. With results = {created} only, this raises
                ' IndexOutOfRangeException while TimeCreated still works.
                Return CType(Me.results(1),Date)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreateNewChunkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Same construction pattern as the other argument classes; only the cast in Result
        ''' differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As chunk
            Get
                ' Surfaces a failed or cancelled call as an exception instead of returning
                ' Nothing.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to chunk. Nothing stays Nothing, and another type throws
                ' InvalidCastException.
                Return CType(Me.results(0),chunk)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsNowCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeps the output array for later reads of Result.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Date
            Get
                ' Checks error and cancellation before touching results.
                Me.RaiseExceptionIfNecessary
                ' Converts index 0 to Date; Nothing becomes the minimum Date, which may look like
                ' a real value.
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsTestDBOpenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Converts index 0 with CType to String. Nothing stays Nothing, and other values
                ' are turned into their text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetSchemaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet; the caller gets the very instance held in the array.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetAesIdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSetAndMessage, so the caller reads both ds and msg from
                ' one object.
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsBulkCopyToSqlServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' The return value is converted to String; no outcome code is parsed from it here.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsSchemaGetSchemaAndKeyInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet at index 0.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class KundenLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As KundenLoginResultDTO
            Get
                ' Throws if the call failed or was cancelled, so a login result is never read from
                ' a failed call.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to KundenLoginResultDTO. Its ErrorMsg field is separate from the
                ' Error property of these arguments.
                Return CType(Me.results(0),KundenLoginResultDTO)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetMessagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSetDTO
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSetDTO, whose errorMsg is data from the service, separate
                ' from the Error property here.
                Return CType(Me.results(0),DataSetDTO)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class DataSet_GetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet at index 0.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class DataSet_GetAMListsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet at index 0.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class DataSet_GetAMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet at index 0.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetAMPdfCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Byte()
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to Byte(); Nothing passes through, so callers must handle an
                ' absent array.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsServices_SetStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' String conversion of index 0; Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WsExecuteSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet at index 0.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WsExecuteMultiSelectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet; any number of tables may be inside it.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WsExecuteNonQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array carries the Integer return value at index 0 and an extra String output at
            ' index 1.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Visual Basic conversion to Integer. For example, Nothing gives 0 and the string
                ' "5" gives 5, while non-numeric text throws InvalidCastException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property

        '''<remarks/>
        Public ReadOnly Property msg() As String
            Get
                ' msg repeats the same check, so it also throws when the call failed.
                Me.RaiseExceptionIfNecessary
                ' Reads index 1 as String; the array must hold at least two elements.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WsExecuteScalarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Object
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Returned as a plain Object with no cast, so the caller must test its runtime
                ' type, which may also be Nothing.
                Return Me.results(0)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class WsTableInsertCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Object
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Uncast Object at index 0; callers choose the conversion themselves.
                Return Me.results(0)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetEncodedPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' String conversion of index 0, returned as received.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ReturnObjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Object
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Returns index 0 unconverted as Object.
                Return Me.results(0)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsSaveImageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' String conversion of index 0; Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetFileInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet. This Result is a bare DataSet, unlike wsGetFileInfos
                ' and GetFileInfos2, which return a DataSetAndMessage.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class wsGetFileInfosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSetAndMessage, giving ds and msg together.
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetFileInfos2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSetAndMessage
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSetAndMessage at index 0.
                Return CType(Me.results(0),DataSetAndMessage)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetFileInfosDataTableCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the output array unchanged.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As DataSet
            Get
                ' Throws if the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Reference cast to DataSet; Nothing passes through unchanged.
                Return CType(Me.results(0),DataSet)
            End Get
        End Property
    End Class

End Namespace
