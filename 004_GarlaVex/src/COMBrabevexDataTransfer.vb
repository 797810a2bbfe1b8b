Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.Reflection
Imports System.Globalization
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class COMBrabevexDataTransfer

#Region " DTOTypes "
    ''' <summary>
    ''' The DtoType_ constants are compared with the trimmed Datentyp column of SENDUNG_DTO rows.
    ''' ArrayList.Contains uses ordinary string equality, so a row matches only when its letter case
    ''' agrees exactly, for example "SealDTO" but not "sealdto".
    ''' </summary>
    Const DtoType_TransactionDTO As String = "TransactionDTO"
    Const DtoType_AddressDTO As String = "AddressDTO"
    Const DtoType_SealDTO As String = "SealDTO"
    Const DtoType_TransactionItemDTO As String = "TransactionItemDTO"
    Const DtoType_PackageDTO As String = "PackageDTO"
    Const DtoType_DocumentDTO As String = "DocumentDTO"
    Const DtoType_ContainerDTO As String = "ContainerDTO"
    Const DtoType_PrevDocumentDTO As String = "PrevDocumentDTO"

    ''' <summary>
    ''' Values of the TblSendung column in SENDUNG_DTO: 0 selects the mapping rows for the shipment
    ''' header, 1 the rows applied to each transaction item.
    ''' </summary>
    Const TBLSENDUNG As Integer = 0
    Const TBLSENDUNGPOSITION As Integer = 1


    ''' <summary>
    ''' Membership in this list routes a mapping row to CreateBrabevexValueString; the order has no
    ''' effect.
    ''' </summary>
    Private Shared Function DtoTypesToArrayList() As ArrayList
        ' TransactionDTO and AddressDTO are not enqueued, so rows with those Datentyp values never
        ' take the CreateBrabevexValueString path and are handled by the other branches of
        ' DtoToSendung instead. AddRange copies the queue in enqueue order.
        Dim a As New Queue
        DtoTypesToArrayList = New ArrayList
        a.Enqueue(COMBrabevexDataTransfer.DtoType_ContainerDTO)
        a.Enqueue(COMBrabevexDataTransfer.DtoType_DocumentDTO)
        a.Enqueue(COMBrabevexDataTransfer.DtoType_PackageDTO)
        a.Enqueue(COMBrabevexDataTransfer.DtoType_PrevDocumentDTO)
        a.Enqueue(COMBrabevexDataTransfer.DtoType_SealDTO)
        a.Enqueue(COMBrabevexDataTransfer.DtoType_TransactionItemDTO)

        DtoTypesToArrayList.AddRange(a)
    End Function
#End Region

    ''' <summary>
    ''' Root of the incoming object tree: header values of one transaction plus its address
    ''' structures, seals and item array. DtoToSendung reads these properties by name from database
    ''' rows, so renaming a public property makes every SENDUNG_DTO row that names it resolve to
    ''' Nothing and write no value.
    ''' </summary>
    Public Class TransactionDTO
        Friend MaxLength_DescriptionOfGoods As Integer
        Public Sub New()
            MaxLength_DescriptionOfGoods = 280
        End Sub

        ''' <summary>
        ''' Returns the names of all public properties found by reflection, in whatever order the
        ''' runtime reports them; DebugObject pairs each name with GetPropertyByNamedValue.
        ''' </summary>
        Public Function GetProperties() As ArrayList
            Dim ar As New ArrayList
            Dim pis() As PropertyInfo
            Dim pitm As PropertyInfo

            pis = [GetType]().GetProperties()

            For Each pitm In pis
                ar.Add(pitm.Name)
            Next

            Return ar
        End Function

        ''' <summary>
        ''' Reads a property by its exact name and converts it with CStr. A Nothing value gives an
        ''' empty string. A value CStr cannot convert, such as an AddressDTO or an array, raises an
        ''' exception, and the PropertyInfo description of the property is returned instead.
        ''' </summary>
        Public Function GetPropertyByNamedValue(ByVal PropertyName As String) As String
            Dim t As System.Type = Me.GetType()
            Dim pi As PropertyInfo = t.GetProperty(PropertyName)
            Try
                GetPropertyByNamedValue = CStr(pi.GetValue(Me, Nothing))
            Catch ex As Exception
                GetPropertyByNamedValue = pi.ToString
            End Try
        End Function

        Private _referenceNumber As String
        Private _decisiveDate As Date?
        Private _personInCharge As String
        Private _typeOfDeclExport As String
        Private _typeOfDeclProc As String
        Private _authorization As String
        Private _internalReferenz As String
        Private _countryDestIsoCode As String
        Private _natureOfTransaciton As String
        Private _invoicePrice As Double?
        Private _invoicePriceIsoCode As String
        Private _totalGrossMass As Double?
        Private _consignee As AddressDTO
        Private _declarant As AddressDTO
        Private _exporter As AddressDTO
        Private _declarantRepr As AddressDTO
        Private _subcontractor As AddressDTO
        Private _incoterm As String
        Private _termsOfDelPlace As String
        Private _termsOfDelText As String
        Private _motInlandMode As String
        Private _motBorderMode As String
        Private _motBorderType As String
        Private _motBorderID As String
        Private _motBorderIsoCode As String
        Private _placeOfLoadCode As String
        Private _placeOfLoadStreet As String
        Private _placeOfLoadPostCode As String
        Private _placeOfLoadCity As String
        Private _placeOfLoadAddExpl As String
        Private _custOfficeExport As String
        Private _custOfficeExit As String
        Private _custOfficeEAM As String
        Private _sealType As String
        Private _sealQuantity As Integer?
        Private _seals() As SealDTO
        Private _items() As TransactionItemDTO
        Private _constConParties As String
        Private _typeOfIncompletion

        Public Property typeOfIncompletion() As String
            Get
                Return _typeOfIncompletion
            End Get
            Set(ByVal value As String)
                _typeOfIncompletion = value
            End Set
        End Property

        Private _hasContainers As Boolean?
        Public Property HasContainers() As Boolean?
            Get
                ' The answer is derived from the items on each read. It is True at the first item
                ' whose containers array has an element; ContainerDTO is a structure, so IsNothing
                ' on an element is never true, and a container with an empty number still counts.
                ' No items gives False.
                Dim b As Boolean = False
                If Me.items Is Nothing Then Return b
                For i As Integer = 0 To Me.items.Length - 1
                    If Me.items(i).containers IsNot Nothing Then
                        For j As Integer = 0 To Me.items(i).containers.Length - 1
                            If (Not IsNothing(Me.items(i).containers(j))) Then
                                b = True
                                Return b
                            End If
                        Next
                    End If
                Next

                Return b
            End Get
            Set(ByVal value As Boolean?)
                _hasContainers = value
            End Set
        End Property

        Public Property referenceNumber() As String
            Get
                Return _referenceNumber
            End Get
            Set(ByVal Value As String)
                _referenceNumber = Value
            End Set
        End Property
        Public Property decisiveDate() As Date?
            Get
                Return _decisiveDate
            End Get
            Set(ByVal Value As Date?)
                _decisiveDate = Value
            End Set
        End Property
        Public Property personInCharge() As String
            Get
                Return _personInCharge
            End Get
            Set(ByVal Value As String)
                _personInCharge = Value
            End Set
        End Property
        Public Property typeOfDeclExport() As String
            Get
                Return _typeOfDeclExport
            End Get
            Set(ByVal Value As String)
                _typeOfDeclExport = Value
            End Set
        End Property
        Public Property typeOfDeclProc() As String
            Get
                Return _typeOfDeclProc
            End Get
            Set(ByVal Value As String)
                _typeOfDeclProc = Value
            End Set
        End Property
        Public Property authorization() As String
            Get
                Return _authorization
            End Get
            Set(ByVal Value As String)
                _authorization = Value
            End Set
        End Property
        Public Property internalReferenz() As String
            Get
                Return _internalReferenz
            End Get
            Set(ByVal Value As String)
                _internalReferenz = Value
            End Set
        End Property
        Public Property countryDestIsoCode() As String
            Get
                Return _countryDestIsoCode
            End Get
            Set(ByVal Value As String)
                _countryDestIsoCode = Value
            End Set
        End Property
        Public Property natureOfTransaciton() As String
            Get
                Return _natureOfTransaciton
            End Get
            Set(ByVal Value As String)
                _natureOfTransaciton = Value
            End Set
        End Property
        Public Property invoicePrice() As Double?
            Get
                Return _invoicePrice
            End Get
            Set(ByVal Value As Double?)
                _invoicePrice = Value
            End Set
        End Property
        Public Property invoicePriceIsoCode() As String
            Get
                Return _invoicePriceIsoCode
            End Get
            Set(ByVal Value As String)
                _invoicePriceIsoCode = Value
            End Set
        End Property
        Public Property totalGrossMass() As Double?
            Get
                Return _totalGrossMass
            End Get
            Set(ByVal Value As Double?)
                _totalGrossMass = Value
            End Set
        End Property

        Public Property consignee() As AddressDTO
            Get
                Return _consignee
            End Get
            Set(ByVal Value As AddressDTO)
                _consignee = Value
            End Set
        End Property
        Public Property declarant() As AddressDTO
            Get
                Return _declarant
            End Get
            Set(ByVal Value As AddressDTO)
                _declarant = Value
            End Set
        End Property
        Public Property exporter() As AddressDTO
            Get
                Return _exporter
            End Get
            Set(ByVal Value As AddressDTO)
                _exporter = Value
            End Set
        End Property
        Public Property declarantRepr() As AddressDTO
            Get
                Return _declarantRepr
            End Get
            Set(ByVal Value As AddressDTO)
                _declarantRepr = Value
            End Set
        End Property
        Public Property subcontractor() As AddressDTO
            Get
                Return _subcontractor
            End Get
            Set(ByVal Value As AddressDTO)
                _subcontractor = Value
            End Set
        End Property
        Public Property incoterm() As String
            Get
                Return _incoterm
            End Get
            Set(ByVal Value As String)
                _incoterm = Value
            End Set
        End Property
        Public Property termsOfDelPlace() As String
            Get
                Return _termsOfDelPlace
            End Get
            Set(ByVal Value As String)
                _termsOfDelPlace = Value
            End Set
        End Property
        Public Property termsOfDelText() As String
            Get
                Return _termsOfDelText
            End Get
            Set(ByVal Value As String)
                _termsOfDelText = Value
            End Set
        End Property
        Public Property motInlandMode() As String
            Get
                Return _motInlandMode
            End Get
            Set(ByVal Value As String)
                _motInlandMode = Value
            End Set
        End Property
        Public Property motBorderMode() As String
            Get
                Return _motBorderMode
            End Get
            Set(ByVal Value As String)
                _motBorderMode = Value
            End Set
        End Property
        Public Property motBorderType() As String
            Get
                Return _motBorderType
            End Get
            Set(ByVal Value As String)
                _motBorderType = Value
            End Set
        End Property
        Public Property motBorderID() As String
            Get
                Return _motBorderID
            End Get
            Set(ByVal Value As String)
                _motBorderID = Value
            End Set
        End Property
        Public Property motBorderIsoCode() As String
            Get
                Return _motBorderIsoCode
            End Get
            Set(ByVal Value As String)
                _motBorderIsoCode = Value
            End Set
        End Property
        Public Property placeOfLoadCode() As String
            Get
                Return _placeOfLoadCode
            End Get
            Set(ByVal Value As String)
                _placeOfLoadCode = Value
            End Set
        End Property
        Public Property placeOfLoadStreet() As String
            Get
                Return _placeOfLoadStreet
            End Get
            Set(ByVal Value As String)
                _placeOfLoadStreet = Value
            End Set
        End Property
        Public Property placeOfLoadPostCode() As String
            Get
                Return _placeOfLoadPostCode
            End Get
            Set(ByVal Value As String)
                _placeOfLoadPostCode = Value
            End Set
        End Property
        Public Property placeOfLoadCity() As String
            Get
                Return _placeOfLoadCity
            End Get
            Set(ByVal Value As String)
                _placeOfLoadCity = Value
            End Set
        End Property
        Public Property placeOfLoadAddExpl() As String
            Get
                Return _placeOfLoadAddExpl
            End Get
            Set(ByVal Value As String)
                _placeOfLoadAddExpl = Value
            End Set
        End Property
        Public Property custOfficeExport() As String
            Get
                Return _custOfficeExport
            End Get
            Set(ByVal Value As String)
                _custOfficeExport = Value
            End Set
        End Property
        Public Property custOfficeExit() As String
            Get
                Return _custOfficeExit
            End Get
            Set(ByVal Value As String)
                _custOfficeExit = Value
            End Set
        End Property
        Public Property custOfficeEAM() As String
            Get
                Return _custOfficeEAM
            End Get
            Set(ByVal Value As String)
                _custOfficeEAM = Value
            End Set
        End Property
        Public Property sealType() As String
            Get
                Return _sealType
            End Get
            Set(ByVal Value As String)
                _sealType = Value
            End Set
        End Property
        Public Property sealQuantity() As Integer?
            Get
                Return _sealQuantity
            End Get
            Set(ByVal Value As Integer?)
                _sealQuantity = Value
            End Set
        End Property
        Public Property seals() As SealDTO()
            Get
                Return _seals
            End Get
            Set(ByVal Value As SealDTO())
                _seals = Value
            End Set
        End Property
        Public Property items() As TransactionItemDTO()
            Get
                Return _items
            End Get
            Set(ByVal Value As TransactionItemDTO())
                _items = Value
            End Set
        End Property
        Public Property constConParties() As String
            Get
                Return _constConParties
            End Get
            Set(ByVal Value As String)
                _constConParties = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' One position of the transaction. Its properties are looked up by lowercase name from the
    ''' SENDUNG_DTO rows with TblSendung = 1, and its package, document, container and
    ''' previous-document arrays are rendered as text by CreateBrabevexValueString.
    ''' </summary>
    Public Class TransactionItemDTO
        Private _itemNumber As String
        Private _commodityCode As String
        Private _descriptionOfGoods As String
        Private _netMassInKg As Double?
        Private _grossMassInKg As Double?
        Private _custProc As String
        Private _nationalProc As String
        Private _isPreferenced As Boolean?
        Private _prefOriginIsoCode As String
        Private _nonPrefOriginIsoCode As String
        Private _regionOfOrgin As String
        Private _netPrice As Double?
        Private _netPriceIsoCode As String
        Private _statisticsValue As Integer?
        Private _statisticsQty As Double?
        Private _prevDocument As String
        Private _packages() As PackageDTO
        Private _documents() As DocumentDTO
        Private _containers() As ContainerDTO
        Private _prevDocuments() As PrevDocumentDTO

        Public Function GetProperties() As ArrayList
            Dim ar As New ArrayList
            Dim p As PropertyInfo
            Dim pa As PropertyInfo() = Me.GetType().GetProperties
            For Each p In pa
                ar.Add(p.Name)
            Next

            Return ar
        End Function

        Public Function GetPropertyByNamedValue(ByVal PropertyName As String) As String
            Dim t As System.Type = Me.GetType()
            Dim pi As PropertyInfo = t.GetProperty(PropertyName)
            Try
                GetPropertyByNamedValue = CStr(pi.GetValue(Me, Nothing))
            Catch ex As Exception
                GetPropertyByNamedValue = pi.ToString
            End Try
        End Function

        ''' <summary>
        ''' Back reference set by DtoToSendung before the item's mapping rows are processed; the
        ''' PackageDTO branch of CreateBrabevexValueString uses it to reach the sibling items of the
        ''' same transaction.
        ''' </summary>
        Private _parent As TransactionDTO
        Public Property parent() As TransactionDTO
            Get
                Return _parent
            End Get
            Set(ByVal value As TransactionDTO)
                _parent = value
            End Set
        End Property

        Public Property itemNumber() As String
            Get
                Return _itemNumber
            End Get
            Set(ByVal Value As String)
                _itemNumber = Value
            End Set
        End Property
        Public Property commodityCode() As String
            Get
                Return _commodityCode
            End Get
            Set(ByVal Value As String)
                _commodityCode = Value
            End Set
        End Property
        Public Property descriptionOfGoods() As String
            Get
                Return _descriptionOfGoods
            End Get
            Set(ByVal Value As String)
                _descriptionOfGoods = Value
            End Set
        End Property
        Public Property netMassInKg() As Double?
            Get
                Return _netMassInKg
            End Get
            Set(ByVal Value As Double?)
                _netMassInKg = Value
            End Set
        End Property
        Public Property grossMassInKg() As Double?
            Get
                Return _grossMassInKg
            End Get
            Set(ByVal Value As Double?)
                _grossMassInKg = Value
            End Set
        End Property
        Public Property custProc() As String
            Get
                Return _custProc
            End Get
            Set(ByVal Value As String)
                _custProc = Value
            End Set
        End Property
        Public Property nationalProc() As String
            Get
                Return _nationalProc
            End Get
            Set(ByVal Value As String)
                _nationalProc = Value
            End Set
        End Property
        Public Property isPreferenced() As Boolean?
            Get
                Return _isPreferenced
            End Get
            Set(ByVal Value As Boolean?)
                _isPreferenced = Value
            End Set
        End Property
        Public Property prefOriginIsoCode() As String
            Get
                Return _prefOriginIsoCode
            End Get
            Set(ByVal Value As String)
                _prefOriginIsoCode = Value
            End Set
        End Property
        Public Property nonPrefOriginIsoCode() As String
            Get
                Return _nonPrefOriginIsoCode
            End Get
            Set(ByVal Value As String)
                _nonPrefOriginIsoCode = Value
            End Set
        End Property
        Public Property regionOfOrgin() As String
            Get
                Return _regionOfOrgin
            End Get
            Set(ByVal Value As String)
                _regionOfOrgin = Value
            End Set
        End Property
        Public Property netPrice() As Double?
            Get
                Return _netPrice
            End Get
            Set(ByVal Value As Double?)
                _netPrice = Value
            End Set
        End Property
        Public Property netPriceIsoCode() As String
            Get
                Return _netPriceIsoCode
            End Get
            Set(ByVal Value As String)
                _netPriceIsoCode = Value
            End Set
        End Property
        Public Property statisticsValue() As Integer?
            Get
                Return _statisticsValue
            End Get
            Set(ByVal Value As Integer?)
                _statisticsValue = Value
            End Set
        End Property
        Public Property statisticsQty() As Double?
            Get
                Return _statisticsQty
            End Get
            Set(ByVal Value As Double?)
                _statisticsQty = Value
            End Set
        End Property
        Public Property prevDocument() As String
            Get
                Return _prevDocument
            End Get
            Set(ByVal Value As String)
                _prevDocument = Value
            End Set
        End Property
        Public Property packages() As PackageDTO()
            Get
                Return _packages
            End Get
            Set(ByVal Value As PackageDTO())
                _packages = Value
            End Set
        End Property
        Public Property documents() As DocumentDTO()
            Get
                Return _documents
            End Get
            Set(ByVal Value As DocumentDTO())
                _documents = Value
            End Set
        End Property
        Public Property containers() As ContainerDTO()
            Get
                Return _containers
            End Get
            Set(ByVal Value As ContainerDTO())
                _containers = Value
            End Set
        End Property
        Public Property prevDocuments() As PrevDocumentDTO()
            Get
                Return _prevDocuments
            End Get
            Set(ByVal Value As PrevDocumentDTO())
                _prevDocuments = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The DTOs below are structures. A structure property read through reflection comes back as a
    ''' boxed copy, and an unset AddressDTO on a TransactionDTO is a default instance whose strings
    ''' are all Nothing, never Nothing itself.
    ''' </summary>
    Public Structure SealDTO
        Private _sealID As String
        Public Property sealID() As String
            Get
                Return _sealID
            End Get
            Set(ByVal Value As String)
                _sealID = Value
            End Set
        End Property
    End Structure
    Public Structure AddressDTO
        Private _tin As String
        Private _name As String
        Private _street As String
        Private _city As String
        Private _postCodeStreet As String
        Private _countryIsoCode As String

        Public Property tin() As String
            Get
                Return _tin
            End Get
            Set(ByVal Value As String)
                _tin = Value
            End Set
        End Property
        Public Property name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property
        Public Property street() As String
            Get
                Return _street
            End Get
            Set(ByVal Value As String)
                _street = Value
            End Set
        End Property
        Public Property city() As String
            Get
                Return _city
            End Get
            Set(ByVal Value As String)
                _city = Value
            End Set
        End Property
        Public Property postCodeStreet() As String
            Get
                Return _postCodeStreet
            End Get
            Set(ByVal Value As String)
                _postCodeStreet = Value
            End Set
        End Property
        Public Property countryIsoCode() As String
            Get
                Return _countryIsoCode
            End Get
            Set(ByVal Value As String)
                _countryIsoCode = Value
            End Set
        End Property
    End Structure
    Public Structure ContainerDTO
        Private _containerNumber As String
        Public Property containerNumber() As String
            Get
                Return _containerNumber
            End Get
            Set(ByVal Value As String)
                _containerNumber = Value
            End Set
        End Property
    End Structure
    Public Structure PrevDocumentDTO
        Private _reference As String
        Private _addExplanation As String
        Public Property reference() As String
            Get
                Return _reference
            End Get
            Set(ByVal Value As String)
                _reference = Value
            End Set
        End Property
        Public Property addExplanation() As String
            Get
                Return _addExplanation
            End Get
            Set(ByVal Value As String)
                _addExplanation = Value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' quantity is a plain Integer, so a package whose quantity was never set counts as 0 when
    ''' totals per package type are summed.
    ''' </summary>
    Public Structure PackageDTO
        Private _packageTypeCode As String
        Private _packageTypeDescr As String
        Private _quantity As Integer
        Private _marks As String

        Public Property packageTypeCode() As String
            Get
                Return _packageTypeCode
            End Get
            Set(ByVal Value As String)
                _packageTypeCode = Value
            End Set
        End Property
        Public Property packageTypeDescr() As String
            Get
                Return _packageTypeDescr
            End Get
            Set(ByVal Value As String)
                _packageTypeDescr = Value
            End Set
        End Property
        Public Property quantity() As Integer
            Get
                Return _quantity
            End Get
            Set(ByVal Value As Integer)
                _quantity = Value
            End Set
        End Property
        Public Property marks() As String
            Get
                Return _marks
            End Get
            Set(ByVal Value As String)
                _marks = Value
            End Set
        End Property
    End Structure
    Public Structure DocumentDTO
        Private _docTypeCode As String
        Private _docyTpeQual As String
        Private _docyTpeDescr As String
        Private _reference As String
        Private _dateOfIssue As Date?
        Private _endOfValidity As Date?
        Private _addExplanation As String
        Public Property docTypeCode() As String
            Get
                Return _docTypeCode
            End Get
            Set(ByVal Value As String)
                _docTypeCode = Value
            End Set
        End Property
        Public Property docyTpeQual() As String
            Get
                Return _docyTpeQual
            End Get
            Set(ByVal Value As String)
                _docyTpeQual = Value
            End Set
        End Property
        Public Property docyTpeDescr() As String
            Get
                Return _docyTpeDescr
            End Get
            Set(ByVal Value As String)
                _docyTpeDescr = Value
            End Set
        End Property
        Public Property reference() As String
            Get
                Return _reference
            End Get
            Set(ByVal Value As String)
                _reference = Value
            End Set
        End Property
        Public Property dateOfIssue() As Date?
            Get
                Return _dateOfIssue
            End Get
            Set(ByVal Value As Date?)
                _dateOfIssue = Value
            End Set
        End Property
        Public Property endOfValidity() As Date?
            Get
                Return _endOfValidity
            End Get
            Set(ByVal Value As Date?)
                _endOfValidity = Value
            End Set
        End Property
        Public Property addExplanation() As String
            Get
                Return _addExplanation
            End Get
            Set(ByVal Value As String)
                _addExplanation = Value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Renders the array property named dtoName on tr as text, with the branch chosen by typ. The
    ''' return value goes to the mapped field. AsOneLiner receives a comma-separated summary that
    ''' DtoToSendung writes to PackstückeAE or ContainerAE. pos is the zero-based item index, or -1
    ''' when called from the header pass.
    ''' </summary>
    Private Shared Function CreateBrabevexValueString(ByVal typ As String, ByVal dtoName As String, ByVal tr As Object, ByVal pos As Integer, ByRef AsOneLiner As String, ByRef fl() As Type_FldVal) As String
        Dim s As New System.Text.StringBuilder
        Dim dtoVal As SealDTO
        Dim dtoVals() As SealDTO
        Dim dtoVals_cont() As ContainerDTO
        Dim dtoVal_PrevDoc() As PrevDocumentDTO
        Dim dtoVal_Doc() As DocumentDTO
        Dim dtoVal_Pack() As PackageDTO
        Dim dtoVal_Cont As ContainerDTO
        Dim Trans As TransactionDTO
        Dim linEnt As DictionaryEntry
        Dim hTbl As Hashtable
        Dim strCont As String

        AsOneLiner = String.Empty

        Select Case typ
            Case COMBrabevexDataTransfer.DtoType_SealDTO
                ' Seals: one sealID per line; an absent array gives an empty string.
                ' GetPropertyByName returns Object, which is narrowed to the array type
                ' implicitly.
                dtoVals = GetPropertyByName(dtoName, tr)

                If dtoVals Is Nothing Then
                    Return String.Empty
                End If

                For idx As Integer = 0 To dtoVals.Length - 1
                    dtoVal = dtoVals(idx)
                    s.AppendLine(dtoVal.sealID)
                Next
            Case COMBrabevexDataTransfer.DtoType_ContainerDTO
                ' Containers: the return value only signals whether the item has a containers
                ' array, "0" without one and "1" with one, even an empty one. Non-blank numbers
                ' are joined for AsOneLiner, so C1, blank, C2 gives "C1, C2" once CutOff drops the
                ' trailing separator.
                dtoVals_cont = GetPropertyByName(dtoName, tr)

                If dtoVals_cont Is Nothing Then
                    Return "0"
                End If

                For idx As Integer = 0 To dtoVals_cont.Length - 1
                    dtoVal_Cont = dtoVals_cont(idx)
                    s.AppendLine(dtoVal_Cont.containerNumber)
                    If CString(dtoVal_Cont.containerNumber) <> String.Empty Then
                        AsOneLiner &= dtoVal_Cont.containerNumber & ", "
                    End If
                Next
                CutOff(AsOneLiner, ", ")

                Return "1"

            Case COMBrabevexDataTransfer.DtoType_PackageDTO
                ' Packstücke werden gesammelt bei der ersten Position gemeldet
                If pos > 0 Then
                    ' Items after the first get only this fixed reference text in AsOneLiner and
                    ' an empty field value, so the package summary appears once per shipment.
                    AsOneLiner = "Beipack zu Pos. Nr.1"
                    Return ""
                End If

                ' tr must be a TransactionItemDTO whose parent is already set; the summary covers
                ' all items of that parent, not just this one.
                Trans = CType(tr, TransactionItemDTO).parent
                hTbl = New Hashtable
                strCont = String.Empty

                If Trans.HasContainers Then
                    For Each itmCont As TransactionItemDTO In Trans.items
                        dtoVals_cont = GetPropertyByName("containers", itmCont)
                        If dtoVals_cont Is Nothing Then
                            Continue For
                        End If

                        For Each itm As ContainerDTO In dtoVals_cont
                            ' In Visual Basic a string compared with Nothing treats Nothing as an
                            ' empty string, so both unset and empty container numbers are skipped
                            ' here.
                            If itm.containerNumber = Nothing Then
                                Continue For
                            End If
                            If itm.containerNumber <> String.Empty Then
                                strCont &= itm.containerNumber & ", "
                            End If
                        Next
                    Next

                    CutOff(strCont, ", ")
                End If

                For Each itm As TransactionItemDTO In Trans.items
                    dtoVal_Pack = GetPropertyByName(dtoName, itm)

                    If dtoVal_Pack Is Nothing Then
                        Continue For
                    End If

                    For Each itm_Pack As PackageDTO In dtoVal_Pack
                        If CString(itm_Pack.packageTypeCode) = String.Empty Then
                            Continue For
                        End If
                        ' Packages without a type code are skipped, and quantities are summed per
                        ' type code across all items. Example: item 1 has 2 CT and 1 PL, item 2
                        ' has 3 CT, giving CT = 5 and PL = 1.
                        If hTbl.ContainsKey(itm_Pack.packageTypeCode) Then
                            hTbl(itm_Pack.packageTypeCode) = CInteger(hTbl(itm_Pack.packageTypeCode)) + CInteger(itm_Pack.quantity)
                        Else
                            hTbl.Add(itm_Pack.packageTypeCode, itm_Pack.quantity)
                        End If
                    Next
                Next

                AsOneLiner = String.Empty
                ' Each entry becomes "quantity code", so the example yields "5 CT, 1 PL".
                ' Hashtable enumeration order is not defined, so the codes may appear in any
                ' order.
                For Each linEnt In hTbl
                    AsOneLiner &= linEnt.Value.ToString & " " & linEnt.Key.ToString & ", "
                Next
                CutOff(AsOneLiner, ", ")

                ' Container numbers go in front, separated by a space: with containers C1 and C2
                ' the example becomes "C1, C2 5 CT, 1 PL".
                If strCont <> String.Empty Then
                    AsOneLiner = strCont & " " & AsOneLiner
                End If

                Return ""
            Case COMBrabevexDataTransfer.DtoType_DocumentDTO
                ' Documents: only the first entry is rendered, as docTypeCode, a space, and the
                ' reference, or addExplanation when the reference is empty. An absent or empty
                ' array gives an empty string.
                dtoVal_Doc = GetPropertyByName(dtoName, tr)
                If dtoVal_Doc Is Nothing Then
                    Return String.Empty
                End If
                If dtoVal_Doc.Length >= 1 Then

                    Dim strDoc As String
                    If IsNothing(dtoVal_Doc(0)) Then
                        Return String.Empty
                    End If
                    strDoc = CString(dtoVal_Doc(0).docTypeCode) & " "
                    If CString(dtoVal_Doc(0).reference) <> String.Empty Then
                        strDoc = strDoc & CString(dtoVal_Doc(0).reference)
                    Else
                        strDoc = strDoc & CString(dtoVal_Doc(0).addExplanation)
                    End If
                    s.AppendLine(strDoc)
                End If
            Case COMBrabevexDataTransfer.DtoType_PrevDocumentDTO

                ' Previous documents: one line per entry as addExplanation|reference, so an entry
                ' with explanation X and reference R gives "X|R".
                dtoVal_PrevDoc = GetPropertyByName(dtoName, tr)
                If dtoVal_PrevDoc Is Nothing Then
                    Return String.Empty
                End If
                For idx As Integer = 0 To dtoVal_PrevDoc.Length - 1
                    s.AppendLine(dtoVal_PrevDoc(idx).addExplanation & "|" & dtoVal_PrevDoc(idx).reference)
                Next

            Case Else
                'Werte nicht in der DtoTypesToArrayList
        End Select

        ' AppendLine ends every line with Environment.NewLine, so multi-line results carry a
        ' trailing line break into the stored field.
        CreateBrabevexValueString = s.ToString
    End Function

    ''' <summary>
    ''' Nothing gives an empty string. Without formatStr the date uses the current culture's default
    ''' text; otherwise Visual Basic Format applies the given pattern.
    ''' </summary>
    Private Shared Function AsString(ByVal dt As Date?, Optional ByVal formatStr As String = "") As String
        If dt Is Nothing Then
            Return String.Empty
        End If

        If formatStr = String.Empty Then
            Return dt.Value.ToString
        End If

        Return Format(dt.Value, formatStr)
    End Function

    ''' <summary>
    ''' Removes one trailing occurrence of theEnd, so "A, B, " with ", " becomes "A, B". A string
    ''' without that ending is left as it is.
    ''' </summary>
    Private Shared Sub CutOff(ByRef s As String, ByVal theEnd As String)
        If s.EndsWith(theEnd) Then
            s = s.Substring(0, s.Length - theEnd.Length)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the external company and user name in ASP_ANWENDER and copies three columns of the
    ''' match into the ByRef arguments. It succeeds only when exactly one row matches; no row or
    ''' several rows return False and leave the ByRef arguments untouched.
    ''' </summary>
    Public Shared Function CheckClient(ByVal client As String, ByVal clientUser As String, ByRef firmennummer As String, ByRef usernummer As String, ByRef mandantennummer As String) As Boolean
        Dim dt As DataTable = Nothing
        Dim fldval() As Type_FldVal
        Dim conn As Type_Conn = Nothing

        ' The Using block disposes what DB_Open returns before dt is inspected, and the rows are
        ' then read from the returned DataTable.
        Using DB_Open(0, True, conn)
            fldval = Nothing
            TypeFldVal_Set(fldval, "FremdFirmennummer", client, W(7000))
            TypeFldVal_Set(fldval, "FremdUserName", clientUser, W(7000))
            dt = Table_Select(conn, TBL.ASP_ANWENDER, False, Nothing, fldval, Nothing, Nothing)
        End Using

        If DataTable_IsEmpty(dt) Then
            Return False
        End If

        If dt.Rows.Count <> 1 Then
            Return False
        End If

        firmennummer = CString(dt.Rows(0)(W(2058)))
        usernummer = CString(dt.Rows(0)(W(2101)))
        mandantennummer = CString(dt.Rows(0)("Fremdfirmennummer"))

        Return True
    End Function

    ''' <summary>
    ''' Works by late binding on an Object, so o must expose GetProperties and
    ''' GetPropertyByNamedValue, as TransactionDTO and TransactionItemDTO do. The result has one
    ''' "name:value" line per public property.
    ''' </summary>
    Public Shared Function DebugObject(ByVal o As Object) As String
        Dim ar As ArrayList = o.GetProperties
        Dim s As New System.Text.StringBuilder

        For Each Obj As String In ar
            Dim val As String = o.GetPropertyByNamedValue(Obj)
            s.AppendLine(Obj & ":" & val)
        Next

        Return s.ToString
    End Function

    ''' <summary>
    ''' Stores one transaction as a Sendung header row plus one SendungPositionen row per item and
    ''' returns the header ID. Each SENDUNG_DTO mapping row links a BrabevexName target field to a
    ''' DTOName source path and a Datentyp, and special target names get their own formatting rules
    ''' below.
    ''' </summary>
    Public Shared Function DtoToSendung(ByVal formName As String, ByVal transaction As TransactionDTO) As Long
        Dim conn As Type_Conn
        Dim connLokal As Type_Conn
        connLokal = New Type_Conn
        conn = New Type_Conn
        Dim val As String
        Dim brabevexName As String
        Dim DtoType As String
        Dim dtoName As String
        Dim SendungID As Long
        Dim fG As ArrayList
        Dim invPrefix As String
        Dim brabevexValueAsOneLine As String
        Dim fldval() As Type_FldVal = Nothing
        Dim fldvalDto() As Type_FldVal
        Dim placeOfLoading As String = String.Empty
        Dim placeOfCustOfficeEAM As String = String.Empty
        Dim dummy As String = String.Empty
        brabevexValueAsOneLine = String.Empty

        Dim Standardvalues As Type_DBStandardValues

        Dim dt As DataTable
        invPrefix = String.Empty
        ' fG decides which Datentyp values are rendered by CreateBrabevexValueString, in both the
        ' header pass and the position pass.
        fG = DtoTypesToArrayList()
        brabevexValueAsOneLine = String.Empty

        ' conn from handle 1 reads the mapping table and connLokal from handle 0 receives both
        ' inserts; each is flagged LocalHost right after opening.
        Using DB_Open(1, True, conn)
            conn.LocalHost = True
            Using DB_Open(0, True, connLokal)
                connLokal.LocalHost = True

                fldvalDto = Nothing
                ' Only header mapping rows are read here; the position rows are selected after the
                ' header insert.
                TypeFldVal_Set(fldvalDto, "TblSendung", TBLSENDUNG, W(7001))

                dt = Table_Select(conn, "SENDUNG_DTO", False, Nothing, fldvalDto, Nothing, Nothing)

                For i As Integer = 0 To dt.Rows.Count - 1
                    ' BrabevexName and DTOName are trimmed and lowercased, so the special-name
                    ' comparisons below and the property lookups ignore case. Datentyp keeps its
                    ' case for the fG test. Rows without a BrabevexName are ignored.
                    brabevexName = CString(dt.Rows(i)("BrabevexName")).Trim.ToLower
                    If brabevexName = String.Empty Then Continue For

                    dtoName = CString(dt.Rows(i)("DTOName")).Trim.ToLower
                    DtoType = CString(dt.Rows(i)("Datentyp")).Trim

                    ' Branches are tried in order, so a DTOName starting with addressdto. or equal
                    ' to hascontainers wins over the Datentyp test, which in turn wins over the
                    ' special target names. For addressdto.exporter.name the middle part picks the
                    ' AddressDTO property and the last part its field. An empty value writes
                    ' nothing.
                    If dtoName.StartsWith("AddressDTO.".ToLower) Then

                        Dim dtV As AddressDTO = CType(GetPropertyByName(dtoName.Split("."c)(1), transaction), AddressDTO)
                        Dim so() As String = dtoName.Split("."c)
                        val = CString(GetPropertyByName(so(2), dtV))

                        If val <> String.Empty Then
                            TypeFldVal_Set(fldval, brabevexName, val, W(7000))
                        End If
                    ElseIf dtoName.ToLower = "HasContainers".ToLower Then
                        If transaction.HasContainers Then
                            val = "1"
                        Else
                            val = "0"
                        End If
                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))
                    ElseIf fG.Contains(DtoType) Then
                        ' Header rows of a listed Datentyp are always rendered through the seal
                        ' branch, so the named property is read as a SealDTO array and written as
                        ' one sealID per line.
                        val = CreateBrabevexValueString(COMBrabevexDataTransfer.DtoType_SealDTO, dtoName, transaction, -1, brabevexValueAsOneLine, fldval)
                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))
                    ElseIf brabevexName.ToLower = "Lieferbedingung Ort".ToLower Then
                        val = String.Empty
                        ' An incoterm of xxx, in any case, takes the free text termsOfDelText; any
                        ' other incoterm takes the place termsOfDelPlace.
                        If CString(transaction.incoterm).ToLower = "xxx" Then
                            val = CString(transaction.termsOfDelText)
                        Else
                            val = CString(transaction.termsOfDelPlace)
                        End If

                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))
                    ElseIf brabevexName.ToLower = "rechnungsbetrag" Then
                        ' Betrag mit 2 Nachkommastellen
                        If Not transaction.invoicePrice.HasValue Then
                            val = String.Empty
                        ElseIf transaction.invoicePrice.Value <= 0 Then
                            ' An empty invoicePrice leaves the text empty. Zero or a negative price is written as the text
                            ' "unentgeltlich"; otherwise the amount gets two decimals in the
                            ' current culture, for example 12.5 becomes "12,50" under a German
                            ' culture.
                            val = "unentgeltlich"
                        Else
                            ' The third argument keeps the leading zero, so 0.5 becomes "0,50"
                            ' under a German culture rather than ",50".
                            val = FormatNumber(transaction.invoicePrice.Value, 2, TriState.True)
                        End If
                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))

                    ElseIf brabevexName.ToLower = "Anmeldung/b".ToLower Then
                        ' With typeOfIncompletion eAM (any case), typeOfDeclProc f maps to Z and b
                        ' or d to X. Otherwise a, c, g and i give A, e and f give Z, and b and d
                        ' give B. Any other or missing code writes an empty value. Example: eAM
                        ' with procedure B gives X.
                        val = String.Empty
                        If CString(transaction.typeOfIncompletion).ToLower = "eAM".ToLower Then
                            Select Case CString(transaction.typeOfDeclProc).ToLower
                                Case "f"
                                    val = "Z"
                                Case "b", "d"
                                    val = "X"
                            End Select
                        Else
                            Select Case CString(transaction.typeOfDeclProc).ToLower
                                Case "a", "c", "g", "i"
                                    val = "A"
                                Case "e", "f"
                                    val = "Z"
                                Case "b", "d"
                                    val = "B"
                            End Select
                        End If

                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))

                    ElseIf brabevexName.ToLower = "Versender/AusführerAE".ToLower Then
                        ' Two texts are prepared. strExporter has name, street and "ISO-postcode
                        ' city" on three lines. strExporterSub puts name and address on two lines
                        ' and appends the subcontractor in the same form after "Subunternehmer: ".
                        Dim strExporter As New System.Text.StringBuilder
                        Dim strExporterWithSub As System.Text.StringBuilder
                        Dim strExporterSub As New System.Text.StringBuilder

                        strExporter.AppendLine(transaction.exporter.name)
                        strExporter.AppendLine(transaction.exporter.street)
                        strExporter.AppendLine(transaction.exporter.countryIsoCode & "-" & transaction.exporter.postCodeStreet & " " & transaction.exporter.city)

                        strExporterWithSub = New System.Text.StringBuilder
                        strExporterWithSub.AppendLine(transaction.exporter.name & ",")
                        strExporterWithSub.AppendLine(transaction.exporter.street & ", " & transaction.exporter.countryIsoCode & "-" & transaction.exporter.postCodeStreet & " " & transaction.exporter.city)

                        strExporterSub = New System.Text.StringBuilder
                        strExporterSub.Append(strExporterWithSub.ToString)
                        strExporterSub.AppendLine("Subunternehmer: " & transaction.subcontractor.name & ",")
                        strExporterSub.AppendLine(transaction.subcontractor.street & ", " & transaction.subcontractor.countryIsoCode & "-" & transaction.subcontractor.postCodeStreet & " " & transaction.subcontractor.city)

                        ' Parteierklärungen: ohne bzw. mit Subunternehmer
                        Select Case CString(transaction.constConParties)
                            ' Only the third character of constConParties changes the choice here:
                            ' 0 writes the exporter alone, 1 adds the subcontractor. Codes outside
                            ' the eight listed write nothing for this field.
                            Case "0000", "0100", "1000", "1100"
                                TypeFldVal_Set(fldval, brabevexName, strExporter.ToString, W(7000))
                                Continue For
                            Case "0010", "0110", "1010", "1110"
                                TypeFldVal_Set(fldval, brabevexName, strExporterSub.ToString, W(7000))
                                Continue For
                        End Select

                    ElseIf brabevexName.ToLower = "AnmelderVertreterAusfuehrerTinsAE".ToLower Then
                        val = String.Empty
                        ' The first character selects exporter (0) or declarant (1), and the
                        ' second adds the representative's TIN after ", ". The third character is
                        ' not used here. Example: 1110 gives the declarant TIN, a comma and the
                        ' representative TIN. Unlisted codes write an empty value.
                        Select Case CString(transaction.constConParties)
                            Case "0000", "0010"
                                'Parteierklärungskonstanten = 0000 oder 0010, dann: Ausführer Firmennummer
                                val = CString(transaction.exporter.tin)
                            Case "0100", "0110"
                                'Parteierklärungskonstanten = 0100 oder 0110, dann: Ausführer Firmennummer / Vertreter Firmennummer
                                val = CString(transaction.exporter.tin) & ", " & CString(transaction.declarantRepr.tin)
                            Case "1000", "1010"
                                'Parteierklärungskonstanten = 1000 oder 1010, dann: Anmelder Firmennummer
                                val = CString(transaction.declarant.tin)
                            Case "1100", "1110"
                                'Parteierklärungskonstanten = 1100 oder 1110, dann: Anmelder Firmennummer / Vertreter Firmennummer
                                val = CString(transaction.declarant.tin) & ", " & CString(transaction.declarantRepr.tin)
                        End Select
                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))

                    ElseIf brabevexName.ToLower = "Anmelder/VertreterAE".ToLower Then
                        val = String.Empty
                        ' Same code scheme as the TIN field. [1] is the fixed exporter text, [3]
                        ' the declarant and [2] the representative, each given as name, street and
                        ' ISO-postcode city. Unlisted codes also get the exporter text.
                        Select Case CString(transaction.constConParties)
                            Case "0000", "0010"
                                val = "[1] Ausführer - 00400"
                            Case "0100", "0110"
                                val = "[1] Ausführer - 00400" & vbNewLine
                                val &= "[2]" & transaction.declarantRepr.name & ", " & vbNewLine
                                val &= transaction.declarantRepr.street & ", "
                                val &= transaction.declarantRepr.countryIsoCode & "-"
                                val &= CString(transaction.declarantRepr.postCodeStreet) & " " & transaction.declarantRepr.city
                            Case "1000", "1010"
                                val = "[3] " & transaction.declarant.name & ", " & vbNewLine
                                val &= transaction.declarant.street & ", "
                                val &= transaction.declarant.countryIsoCode & "-"
                                val &= CString(transaction.declarant.postCodeStreet) & " " & transaction.declarant.city
                            Case "1100", "1110"
                                val = "[3] " & transaction.declarant.name & ", " & vbNewLine
                                val &= transaction.declarant.street & ", "
                                val &= transaction.declarant.countryIsoCode & "-"
                                val &= CString(transaction.declarant.postCodeStreet) & " " & transaction.declarant.city
                                val &= vbNewLine
                                val &= "[2]" & transaction.declarantRepr.name & ", " & vbNewLine
                                val &= transaction.declarantRepr.street & ", "
                                val &= transaction.declarantRepr.countryIsoCode & "-"
                                val &= CString(transaction.declarantRepr.postCodeStreet) & " " & transaction.declarantRepr.city
                            Case Else
                                val = "[1] Ausführer - 00400"
                        End Select

                        TypeFldVal_Set(fldval, brabevexName, val, W(7000))
                    ElseIf brabevexName.Trim.ToLower = "OrtUndDatum".ToLower Then
                        ' The field name is passed as the literal "OrtUndDatum" rather than the
                        ' lowercased brabevexName, as is "Name Anmelder/Vertreter" below. The date
                        ' is written as day.month.four-digit year after the declarant's city.
                        val = transaction.declarant.city & ", " & Format(transaction.decisiveDate, "dd.MM.yyyy")
                        TypeFldVal_Set(fldval, "OrtUndDatum", val, W(7000))

                    ElseIf brabevexName.Trim.ToLower = "Name Anmelder/Vertreter".ToLower Then
                        ' The declarant name and the person in charge are separated by one empty
                        ' line.
                        val = transaction.declarant.name & vbNewLine & vbNewLine & transaction.personInCharge
                        TypeFldVal_Set(fldval, "Name Anmelder/Vertreter", val, W(7000))

                    Else
                        dtoName = CString(dt.Rows(i)("DTOName")).Trim.ToLower
                        ' In the general case, the lowercased DTOName is resolved on the
                        ' transaction and converted to String implicitly. A missing property gives
                        ' Nothing, which Visual Basic compares equal to an empty string, so
                        ' nothing is written. For Datentyp DOUBLE a decimal comma becomes a point,
                        ' for example 12,5 becomes 12.5.
                        val = GetPropertyByName(dtoName, transaction)
                        If val <> String.Empty Then
                            brabevexName = CString(dt.Rows(i)("BrabevexName")).Trim.ToLower
                            DtoType = CString(dt.Rows(i)("Datentyp")).Trim
                            If DtoType.Trim.ToUpper = "DOUBLE" Then
                                val = val.Replace(","c, "."c)
                            End If

                            TypeFldVal_Set(fldval, brabevexName, val, DtoType)
                        End If
                    End If
                Next

                ' ID is set to Nothing before the insert. The value returned by Table_RecInsert is
                ' kept as SendungID and attached to every position row below, so the header must
                ' be inserted first.
                TypeFldVal_Set(fldval, "ID", Nothing, W(7001))
                SendungID = Table_RecInsert(connLokal, "Sendung", fldval, True, True, Standardvalues)

                fldvalDto = Nothing

                TypeFldVal_Set(fldvalDto, "TblSendung", TBLSENDUNGPOSITION, W(7001))

                ' The position mapping rows are read once and reused for every item.
                dt = Table_Select(conn, "SENDUNG_DTO", False, Nothing, fldvalDto, Nothing, Nothing)

                ' Without items, or with an empty item array, only the header row is written.
                If transaction.items Is Nothing Then Return SendungID
                If transaction.items.Length = 0 Then Return SendungID

                ' Items are ordered or renumbered before writing, so position rows are inserted in
                ' itemNumber order.
                SortDtoItems(transaction)

                For i As Integer = 0 To transaction.items.Length - 1
                    ' parent must be set before the mapping rows run, because the package branch
                    ' of CreateBrabevexValueString reads the sibling items through it; only item 0
                    ' reaches that code.
                    transaction.items(i).parent = transaction

                    ' Formular 0733: Packstückzeichen vor die Warenbeschreibung der ersten Position
                    If formName = "0733" AndAlso i = 0 Then
                        ' This runs before the first item's mapping rows are read, so the changed
                        ' descriptionOfGoods is what gets stored, and it runs once because of i =
                        ' 0.
                        AddPackageMarksToDescriptionOfGoods(transaction)
                    End If

                    dummy = DebugObject(transaction.items(i))

                    ' fldval is cleared per item so that no value of the previous position carries
                    ' into the next insert.
                    fldval = Nothing
                    For j As Integer = 0 To dt.Rows.Count - 1

                        brabevexName = CString(dt.Rows(j)("BrabevexName")).Trim.ToLower
                        DtoType = CString(dt.Rows(j)("Datentyp")).Trim
                        If brabevexName = String.Empty Then Continue For

                        dtoName = CString(dt.Rows(j)("DTOName")).Trim.ToLower

                        If fG.Contains(DtoType) Then
                            ' Each call first clears brabevexValueAsOneLine, so it only ever holds
                            ' the one-line text of the call just made.
                            val = CreateBrabevexValueString(DtoType, dtoName, transaction.items(i), i, brabevexValueAsOneLine, fldval)
                            ' The rendered text is written first; the checks below add derived
                            ' fields for three target names.
                            TypeFldVal_Set(fldval, brabevexName, val, W(7000))

                            ' For Packstücke the field receives the empty return value, and the
                            ' summary goes to PackstückeAE only when it is not empty; for items
                            ' after the first that summary is the fixed reference text.
                            If brabevexName = "Packstücke".ToLower Then
                                If CString(brabevexValueAsOneLine) <> String.Empty Then
                                    TypeFldVal_Set(fldval, "PackstückeAE", brabevexValueAsOneLine, W(7000))
                                End If
                                val = brabevexValueAsOneLine
                                brabevexValueAsOneLine = String.Empty
                            End If

                            ' For Containerposition the field receives "0" or "1", and the joined
                            ' container numbers go to ContainerAE.
                            If brabevexName = "Containerposition".ToLower Then
                                If CString(brabevexValueAsOneLine) <> String.Empty Then
                                    TypeFldVal_Set(fldval, "ContainerAE", brabevexValueAsOneLine, W(7000))
                                End If
                                val = brabevexValueAsOneLine
                                brabevexValueAsOneLine = String.Empty
                            End If

                            ' Sonderumsetzung für Gültig bis und Ausfuhrgenehmigung
                            If brabevexName = "Unterlagen".ToLower Then
                                If val <> String.Empty Then
                                    ' val is non-empty only when the item has at least one
                                    ' document, so documents(0) exists here. IsDate on a Nullable
                                    ' Date is False when it holds Nothing. Both dates are written
                                    ' with a two-digit year under Datentyp DATETIME.
                                    If IsDate(transaction.items(i).documents(0).endOfValidity) Then
                                        Dim fName As String
                                        Dim fVal As String
                                        fName = "GueltigBis"
                                        fVal = Format(CDate(transaction.items(i).documents(0).endOfValidity), "dd.MM.yy")
                                        TypeFldVal_Set(fldval, fName, fVal, "DATETIME")
                                    End If
                                    If IsDate(transaction.items(i).documents(0).dateOfIssue) Then
                                        Dim fName As String
                                        Dim fVal As String
                                        fName = "DatumAusfuhrgenehmigung"
                                        fVal = Format(CDate(transaction.items(i).documents(0).dateOfIssue), "dd.MM.yy")
                                        TypeFldVal_Set(fldval, fName, fVal, "DATETIME")
                                    End If
                                End If
                            End If

                        Else
                            ' Rows of an unlisted Datentyp read a single property of the current
                            ' item by lowercase name.
                            val = GetPropertyByName(dtoName, transaction.items(i))
                            If val <> String.Empty Then

                                ' Formular 0733: Masse in kg ohne Nachkommastelle (kaufmännisch gerundet)
                                If brabevexName = "Eigenmasse".ToLower Or brabevexName = "Rohmasse".ToLower Then
                                    If formName = "0733" Then
                                        val = DoubleToInteger(CDouble(val))
                                    Else
                                        ' Other forms keep the decimals but normalise them: the
                                        ' current culture's group separators are removed and its
                                        ' decimal separator becomes a point.
                                        val = StrDoubleToDbStrDouble(val)
                                    End If
                                    TypeFldVal_Set(fldval, brabevexName, val, DtoType)

                                ElseIf brabevexName = "vorpapierart".ToLower Then
                                    TypeFldVal_Set(fldval, brabevexName, val, W(7000))

                                    ' bei Vorpapierart "andere" zusätzlich die Summarische Anmeldung
                                    If val.ToLower = "andere".ToLower Then
                                        Dim dok As String
                                        dok = String.Empty
                                        ' Only the first previous document's reference is used,
                                        ' and only a non-empty one is written.
                                        If Not IsNothing(transaction.items(i).prevDocuments) Then
                                            dok = CString(transaction.items(i).prevDocuments(0).reference)
                                        End If
                                        If dok <> String.Empty Then
                                            TypeFldVal_Set(fldval, "Summarische Anmeldung", dok, W(7000))
                                        End If
                                    End If

                                Else
                                    ' A row without Datentyp takes the same type argument as the
                                    ' text fields above.
                                    If DtoType = String.Empty Then DtoType = W(7000)

                                    If DtoType.Trim.ToUpper = "DOUBLE" Then
                                        val = val.Replace(","c, "."c)
                                    End If

                                    ' DATETIME text is parsed again with CDate in the current
                                    ' culture and rewritten in the fixed pattern yyyyMMdd
                                    ' HH:mm:ss.
                                    If DtoType.Trim.ToUpper = "DATETIME" Then
                                        val = Format(CDate(val), "yyyyMMdd HH:mm:ss")
                                    End If

                                    If DtoType.Trim.ToUpper = "BOOLEAN" Then
                                        val = BoolStringtoBit(val)
                                    End If

                                    TypeFldVal_Set(fldval, brabevexName, val, DtoType)
                                End If
                            End If
                        End If
                    Next

                    ' Each position row carries SendungID from the header insert.
                    TypeFldVal_Set(fldval, W(2065), SendungID, W(7001))
                    TypeFldVal_Set(fldval, W(2006), Nothing, W(7001))
                    Table_RecInsert(connLokal, "SendungPositionen", fldval, True, False, Standardvalues)
                Next

                ' Returning inside both Using blocks still disposes both connections.
                Return SendungID

            End Using
        End Using
    End Function
    ''' <summary>
    ''' If every itemNumber is numeric, the items are sorted ascending by integer value. Otherwise
    ''' they keep their order and are renumbered 1, 2, 3 and so on. The array is changed in place,
    ''' so the caller's TransactionDTO sees the new order.
    ''' </summary>
    Private Shared Sub SortDtoItems(ByVal dto As TransactionDTO)
        Dim allNumeric As Boolean = True

        For i As Integer = 0 To dto.items.Length - 1
            If Not IsNumeric(dto.items(i).itemNumber) Then
                allNumeric = False
                Exit For
            End If
        Next

        If allNumeric Then
            ' The double loop compares each position with every other and swaps when the outer
            ' value is smaller; after all passes the array is ascending. Example: 3, 1, 2 becomes
            ' 1, 3, 2 after i = 1 and 1, 2, 3 after i = 2.
            For i As Integer = 0 To dto.items.Length - 1
                For j As Integer = 0 To dto.items.Length - 1
                    If CInt(dto.items(i).itemNumber) < CInt(dto.items(j).itemNumber) Then
                        Dim myDtoItem As TransactionItemDTO = dto.items(i)
                        dto.items(i) = dto.items(j)
                        dto.items(j) = myDtoItem
                    End If
                Next
            Next
        Else
            For i As Integer = 0 To dto.items.Length - 1
                dto.items(i).itemNumber = (i + 1).ToString
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects the distinct non-empty package marks of all items, in the order first seen. They
    ''' are joined with ", " and placed on their own line before the first item's
    ''' descriptionOfGoods. Example: marks A1, B2, A1 give "A1, B2", a line break, then the original
    ''' text. Without marks the description is unchanged.
    ''' </summary>
    Private Shared Sub AddPackageMarksToDescriptionOfGoods(ByRef tr As COMBrabevexDataTransfer.TransactionDTO)
        Dim knownMarks As New ArrayList
        Dim allCombinedMarks As String = String.Empty

        Dim item As COMBrabevexDataTransfer.TransactionItemDTO
        Dim pckgs As COMBrabevexDataTransfer.PackageDTO()
        Dim currentMark As String
        Dim pack As COMBrabevexDataTransfer.PackageDTO

        For Each item In tr.items
            pckgs = GetPropertyByName("packages", item)
            If pckgs Is Nothing Then Continue For
            For Each pack In pckgs
                currentMark = CString(pack.marks)
                If currentMark <> String.Empty AndAlso Not knownMarks.Contains(currentMark) Then
                    knownMarks.Add(CString(currentMark))
                End If
            Next
        Next

        For Each mark As String In knownMarks
            allCombinedMarks += mark & ", "
        Next

        CutOff(allCombinedMarks, ", ")
        If allCombinedMarks <> String.Empty Then
            tr.items(0).descriptionOfGoods = allCombinedMarks & vbNewLine & tr.items(0).descriptionOfGoods
        End If


    End Sub

    Private Shared Function BoolToString(ByVal b As Boolean) As String
        If b Then
            Return "TRUE"
        End If

        Return "FALSE"
    End Function

    ''' <summary>
    ''' Builds one document for the UZ, EUR1 or ATR form from the shipment RecID. The spec row in
    ''' FORMULARIMPORTSPEC gives the data source and its database handle. The selected rows feed
    ''' address texts, origin counts per category and the goods list, which are written into fields
    ''' named according to Spec. Returns a one-entry document list, or Nothing when the spec or a
    ''' database cannot be opened.
    ''' </summary>
    Private Shared Function Document_MakeWVB_UZ(ByVal Spec As String, ByVal RecID As Long, ByVal DocumentBasename As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal FremdID As String, ByVal TextBoxMode As Boolean, ByVal FormDef As Type_FormDefine) As ArrayList
        Dim connlsg As Type_Conn
        Dim conn As Type_Conn
        Dim DocID As Long
        Dim tblSpec As DataTable
        Dim tblDaten As DataTable
        Dim fldvalSpec() As Type_FldVal = Nothing
        Dim DocList As New ArrayList
        conn = New Type_Conn 'daten
        connlsg = New Type_Conn 'datensatztabellen


        Dim Ausgangsdatasource As String
        Dim AusgangsdatasourceDBCode As Integer
        Dim AnzPosMain As Integer
        Dim AnzPosSub As Integer

        Dim Modus As Integer
        Dim VersenderName As String
        Dim AusfuehrerName As String
        Dim BestimmungsIso As String

        Dim VerkehrszweigGrenze As String
        Dim Gesamteigenmasse As String
        Dim Gesamtrohmasse As String
        Dim Unterschrift As String

        Dim Maske As String

        Dim AnzDE As Integer
        Dim AnzEG As Integer
        Dim AnzDL As Integer

        ' Each early return closes the connections opened before it.
        If DB_Open(1, conn) <> ERR_SUCCESS Then Return Nothing

        TypeFldVal_Set(fldvalSpec, "Name", Spec)
        tblSpec = Table_Select(conn, TBL.FORMULARIMPORTSPEC, False, Nothing, fldvalSpec, Nothing, Nothing)

        If DataTable_IsEmpty(tblSpec) Then
            DB_Close(conn)
            Return Nothing
        End If

        Ausgangsdatasource = CString(tblSpec.Rows(0)("DataSource"))
        AusgangsdatasourceDBCode = CInteger(tblSpec.Rows(0)("DBHandle"))

        Modus = CInteger(tblSpec.Rows(0)("Modus"))
        AnzPosMain = CInteger(tblSpec.Rows(0)("AnzPosMain"))
        AnzPosSub = CInteger(tblSpec.Rows(0)("AnzPosSub"))

        Dim Zielconn As Type_Conn
        Zielconn = New Type_Conn
        Dim fldval() As Type_FldVal
        fldval = Nothing

        If DB_Open(AusgangsdatasourceDBCode, Zielconn) <> ERR_SUCCESS Then
            DB_Close(conn)
            Return Nothing
        End If

        ' Sendung.ID is set to RecID and passed with the data source text to SQL_AddValues, so the
        ' selection covers only this shipment.
        TypeFldVal_Set(fldval, "Sendung.ID", RecID, W(7001))

        Maske = SQL_AddValues(Ausgangsdatasource, fldval)

        tblDaten = Table_Select(Zielconn, Maske)

        ' The data connection is closed right after the select; tblDaten stays in memory and is
        ' extended by GetAnzULs later.
        DB_Close(Zielconn)

        DB_Open(0, connlsg)

        ' LokDocFormDef supplies the field sizes and fonts used for measuring in MakeListArtikel
        ' and MakeBuchhalterNase.
        Dim LokDocFormDef As New COMFormProps(Spec, 0, FormDef, Nothing, DATATYPE.FORMULAR_EXTERN)

        ' The document header is opened before any field is written; DocID ties every
        ' Document_WriteField call below to it.
        DocID = Document_Open(connlsg, Spec, DocumentBasename, Bezugsnummer1, Bezugsnummer2, "Standardformate", FremdID, FormDef.IDType)

        Dim strVersenderOrt As String

        Dim AusfuehrerLandISO As String
        Dim AusfuehrerLand As String
        Const EurStaate As String = "Europäische Gemeinschaft"
        Dim Empfaengeradressrechnung As String
        Dim EmpfaenegerLand As String
        Dim strUrsprungsland As String

        Dim Artikelliste As String
        Dim ArtikelList As String
        Dim ArtikelListLONG As String
        Dim AtrPositionsliste As String
        Dim AtrPositionslisteLONG As String

        ' The address and country texts all come from FormelWerte applied to row 0 of tblDaten, so
        ' only the first data row feeds the header fields.
        VersenderName = FormelWerte(tblDaten, 0, "=1|Länder|[Offizielle Bezeichnung]|ISO([VersenderLandISO];'),Default(1)")

        Empfaengeradressrechnung = FormelWerte(tblDaten, 0, "%[EmpfaengerName_Rechnung]\[EmpfaengerStrasse_Rechnung]\[EmpfaengerLandISO_Rechnung]{-}[EmpfaengerPLZ_Rechnung]{ }[EmpfaengerOrt_Rechnung]\=1|Länder|[Offizielle Bezeichnung]|ISO([EmpfaengerLandISO_Rechnung];''),Default(1)=%")
        EmpfaenegerLand = FormelWerte(tblDaten, 0, "[EmpfaengerLand_Rechnung]")
        AusfuehrerName = FormelWerte(tblDaten, 0, "%[AusfuehrerName]\[AusfuehrerStrasse]\[AusfuehrerLandISO]{-}[AusfuehrerPLZ]{ }[AusfuehrerOrt]\=1|Länder|[Offizielle Bezeichnung]|ISO([AusfuehrerLandISO];''),Default(1)=%")
        BestimmungsIso = FormelWerte(tblDaten, 0, "=1|Länder|[Bezeichnung]|ISO([Bestimmungsland Code];'),Default(1)")
        VerkehrszweigGrenze = FormelWerte(tblDaten, 0, "Verkehrszweig Grenze")

        Gesamtrohmasse = FormelWerte(tblDaten, 0, "Gesamtrohmasse") & " KG"
        Unterschrift = FormelWerte(tblDaten, 0, "AusfuehrerName") & "  " & FormelWerte(tblDaten, 0, "Sachbearbeiter")
        Dim anmeldezeitpunkt As String
        anmeldezeitpunkt = FormelWerte(tblDaten, 0, "Anmeldezeitpunkt")
        ' The declaration time defaults to the current system time and is replaced only when
        ' Anmeldezeitpunkt is a valid date. The place-and-date text shows it as a short date in
        ' the current culture.
        Dim ZeitpunktAnmeldung As Date = GetSystemTime()

        If IsDate(anmeldezeitpunkt) Then
            ZeitpunktAnmeldung = CDate(anmeldezeitpunkt)
        End If

        strVersenderOrt = FormelWerte(tblDaten, 0, "AusfuehrerOrt") & ", " & ZeitpunktAnmeldung.ToShortDateString

        AusfuehrerLand = "Europäische Gemeinschaft"
        AusfuehrerLandISO = FormelWerte(tblDaten, 0, "=1|Länder|[Offizielle Bezeichnung]|ISO([AusfuehrerLandISO];'),Default(1)")


        ' For UZ this is a country name when all rows share one origin, otherwise "siehe Feld 6".
        ' For the other forms it is empty.
        strUrsprungsland = GetUrsprungsland(tblDaten, Spec.ToUpper)

        ArtikelListLONG = ""
        AtrPositionsliste = ""
        AtrPositionslisteLONG = ""
        ArtikelList = ""
        Gesamteigenmasse = ""
        AnzDE = 0
        AnzDL = 0
        AnzEG = 0

        ' UZ forms have two copies of each field, with /1 and /2 suffixes; the goods list is
        ' measured against the first copy.
        Artikelliste = "Warenbeschreibung"

        If Spec.ToUpper = "UZ" Then
            Artikelliste &= "/1"
        End If


        ' ermittelt die Anzahl der Ursprungsländer je Kategorie
        GetAnzULs(conn, tblDaten, "UrsprungslandAM", "Ursprungsland", "UrsprungslandP", "Praeferenzware", AnzDE, AnzEG, AnzDL)

        ' nur deutsche Ursprungsangaben: "Bundesrepublik Deutschland"
        ' nur Ursprungsangaben aus der Gemeinschaft: "Europäische Gemeinschaft"

        Dim strSiehe6 As String = "siehe Feld 6"
        Dim l_StrSiehe8 As Boolean = True

        ' Origin headings in the goods list are switched off when only German rows were counted,
        ' or when EU rows exist and no other country. In every other case, including a table with
        ' no rows, l_StrSiehe8 stays True. Example: counts DE 2, EG 1, DL 0 fall into the second
        ' case.
        If AnzDE > 0 And AnzEG = 0 And AnzDL = 0 Then
            strSiehe6 = "Bundesrepublik Deutschland"
            l_StrSiehe8 = False
        ElseIf AnzEG > 0 And AnzDL = 0 Then
            strSiehe6 = EurStaate
            l_StrSiehe8 = False
        End If

        ' MakeListArtikel returns the list for the field or, when it does not fit, "s.
        ' Anhangsliste" with the full text in ArtikelListLONG.
        MakeListArtikel(LokDocFormDef, Spec.ToUpper, Artikelliste, conn, tblDaten, ArtikelList, ArtikelListLONG, AtrPositionsliste, AtrPositionslisteLONG, Gesamteigenmasse, l_StrSiehe8, TextBoxMode)


        Select Case Spec.ToUpper
            Case "UZ"
                ' UZ shows gross and net mass on separate lines; the net mass is the sum of the
                ' Eigenmasse column.
                Gesamtrohmasse = "Bruttogewicht:" & vbNewLine & FormelWerte(tblDaten, 0, "Gesamtrohmasse") & " KG" & vbNewLine & "Nettogewicht:" & vbNewLine & GetNettoGewicht(tblDaten) & " KG"

                ' Each UZ value is written to both copies of its field, /1 and /2.
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Warenbeschreibung/1", ArtikelList, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Warenbeschreibung/2", ArtikelList, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Ursprungsland/1", strUrsprungsland, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Ursprungsland/2", strUrsprungsland, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Empfänger/1", Empfaengeradressrechnung, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Empfänger/2", Empfaengeradressrechnung, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Absender/1", AusfuehrerName, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Absender/2", AusfuehrerName, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Angaben über die Beförderung/1", VerkehrszweigGrenze, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Angaben über die Beförderung/2", VerkehrszweigGrenze, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Ort und Datum/2", strVersenderOrt, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Menge/1", Gesamtrohmasse, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Menge/2", Gesamtrohmasse, 0, 0)

            Case "ATR"
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Ausführer", AusfuehrerName, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Empfänger", Empfaengeradressrechnung, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Warenbeschreibung", ArtikelList, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Warenbeschreibung", ArtikelList, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Laufende Nummern", AtrPositionsliste, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Bestimmungsstaat", BestimmungsIso, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Angaben über die Beförderung", VerkehrszweigGrenze, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Rohgewicht (kg)", Gesamtrohmasse, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Staat/Gruppe/Gebiet", AusfuehrerLand, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Erklärung Unterschrift", Unterschrift, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Erklärung Ort und Datum", strVersenderOrt, 0, 0)
            Case "EUR1"
                ' For EUR1 the country field refers to field 8 as soon as one row has an origin
                ' outside Germany and the EU.
                If AnzDL > 0 Then AusfuehrerLand = "siehe Feld 8"

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Ausführer", AusfuehrerName, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Empfänger", Empfaengeradressrechnung, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Warenbeschreibung", ArtikelList, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Staaten/Gebiete 1", EurStaate, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Staaten/Gebiete 2", BestimmungsIso, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Bestimmungsstaat/Gebiet", BestimmungsIso, 0, 0)

                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Angaben über die Beförderung", VerkehrszweigGrenze, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Menge oder Rohgewichte", Gesamtrohmasse, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Staat/Gruppe/Gebiet", AusfuehrerLand, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Erklärung Unterschrift", Unterschrift, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Erklärung Ort und Datum", strVersenderOrt, 0, 0)
                Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Ort und Datum", strVersenderOrt, 0, 0)

        End Select

        '***********************************
        '    ... Ausgabe der Anhangsliste
        '***********************************
        If ArtikelListLONG.Trim <> "" Then
            ' The overflow text is padded with MakeBuchhalterNase to the size of the Anhangsliste
            ' field before it is written.
            MakeBuchhalterNase(LokDocFormDef, "Anhangsliste", ArtikelListLONG)

            Document_WriteField(connlsg, conn, "", tblDaten, 0, DocID, FormDef.IDType, 0, True, Spec, "Anhangsliste", ArtikelListLONG, 0, 0)
        End If

        ' Liste der erzeugten Dokumente
        DocIDListAdd(Spec.ToUpper, DocumentBasename, DocID, FormDef, DocList)

        ' The data connection was already closed after the select; these two calls close the
        ' remaining ones.
        DB_Close(conn)
        DB_Close(connlsg)

        Return DocList
    End Function
    ''' <summary>
    ''' Fills the unused lines of a form field with lines of X, each as wide as the field allows, so
    ''' no empty space remains. The field's line count, size and font come from Field_FindAttributes
    ''' at zoom 1. An off-screen TextBox with those bounds measures the characters per line and the
    ''' wrapped line count of derText.
    ''' </summary>
    Private Shared Sub MakeBuchhalterNase(ByVal f As COMFormProps, ByVal feldname As String, ByRef derText As String)
        Dim mS As String
        Dim anzZL As Integer
        Dim anzZLgesamt As Integer
        Dim anzZLrest As Integer
        Dim anzZeichen As Integer
        Dim attr As New Type_FieldAttr
        Dim size As SizeF
        Dim zeilenHoehe As Single
        Dim anzGetLines As Integer

        Dim tb As TextBox = New TextBox

        Dim lines() As String
        f.Zoom = 1
        f.Field_FindAttributes(feldname, anzZLgesamt, anzZeichen, size.Width, size.Height, attr)
        lines = Nothing
        tb.SetBounds(0, 0, CInt(size.Width), CInt(size.Height))
        tb.Text = derText
        tb.Multiline = True

        tb.Font = New Font(attr.FontName, CSng(attr.FontSize), FontStyle_FromHandle(attr.FontSchnitt), GraphicsUnit.Point)
        Dim maxcharsperline As Integer
        maxcharsperline = TextBox_GetMaxCharsPerLine(tb)
        TextBox_GetLines(tb, zeilenHoehe, anzGetLines, lines)
        Dim tbFont As Font = tb.Font
        ' The TextBox and its font are disposed once the measurements are taken; only the line
        ' array is used afterwards.
        tb.Dispose()
        tbFont.Dispose()

        anzZL = lines.Length

        ' The loop runs from 0 to anzZLrest, so one line more than the free line count is
        ' appended: a 10-line field with 7 used gets 4, one with 10 used gets 1, and one with 11
        ' used gets none.
        anzZLrest = anzZLgesamt - anzZL
        mS = StrDup(maxcharsperline, "X")
        For n As Integer = 0 To anzZLrest
            derText &= mS & vbNewLine
        Next n
    End Sub
    ''' <summary>
    ''' Adds every numeric Eigenmasse value and skips non-numeric or empty cells. The sum is
    ''' formatted in the current culture, so 12.5 and 3 give "15,5" under a German culture.
    ''' </summary>
    Private Shared Function GetNettoGewicht(ByVal dt As DataTable) As String
        Dim val As Double = 0

        For row As Integer = 0 To dt.Rows.Count - 1
            If IsNumeric(dt.Rows(row)("Eigenmasse")) Then
                val += CDbl(dt.Rows(row)("Eigenmasse"))
            End If
        Next

        Return val.ToString
    End Function

    ''' <summary>
    ''' Only UZ yields text; other forms and an empty table give an empty string.
    ''' </summary>
    Private Shared Function GetUrsprungsland(ByVal dt As DataTable, ByVal formname As String) As String
        Dim anzUrspruenge As Integer
        Dim conn As Type_Conn
        Dim sFeldName As String
        Dim fldval() As Type_FldVal

        GetUrsprungsland = String.Empty
        fldval = Nothing
        conn = New Type_Conn

        If DataTable_IsEmpty(dt) Then Exit Function

        Select Case formname.ToLower
            Case "uz"
                GetUrsprungsland = "siehe Feld 6"
                sFeldName = "Ursprungsland"
                Dim ursprungsland As String = CString(dt.Rows(0)(sFeldName))
                Dim i As Integer
                anzUrspruenge = 1
                ' anzUrspruenge becomes 2 at the first row whose Ursprungsland differs from row 0.
                ' That ends the search and leaves the result "siehe Feld 6".
                For i = 0 To dt.Rows.Count - 1
                    If CString(dt.Rows(i)(sFeldName)) <> ursprungsland Then
                        anzUrspruenge += 1
                        Exit For
                    End If
                Next
                If anzUrspruenge > 1 Then Exit Function
                TypeFldVal_Set(fldval, "ISO", ursprungsland)
                If CString(fldval(0).Value) = String.Empty Then Return String.Empty

                Using DB_Open(1, True, conn)
                    ' A single origin is first looked up among EU member states and returned as
                    ' its Bezeichnung with an EU line below. Failing that, its official name from
                    ' Länder is returned; failing both, an empty string.
                    If Table_GetRecCount(conn, "Mitgliedstaat_EG", fldval) >= 1 Then
                        Return Table_GetFieldValue(conn, "Mitgliedstaat_EG", fldval, "Bezeichnung") & vbNewLine & "(Euopäische Gemeinschaft)"
                    End If

                    Dim dtISO As DataTable = Table_Select(conn, "Länder", False, Nothing, fldval, Nothing, Nothing)
                    If Not DataTable_IsEmpty(dtISO) Then
                        Return CString(dtISO.Rows(0)("Offizielle Bezeichnung"))
                    Else
                        Return String.Empty
                    End If
                End Using
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' Counts the rows' origins in three groups and stores a category in a new Kategorie column of
    ''' dt. The category is "_A" for German codes, "_B" for EU members, and otherwise the ISO code
    ''' itself. The column is added to the caller's table, so MakeListArtikel can sort and label by
    ''' it.
    ''' </summary>
    Private Shared Sub GetAnzULs(ByVal conn As Type_Conn, ByVal dt As DataTable, ByVal UrspungslandAM As String, ByVal Urspungsland As String, ByVal UrspungslandP As String, ByVal PrefFeld As String, ByRef AnzDE As Integer, ByRef AnzEG As Integer, ByRef AnzDL As Integer)
        'Ermittlung der AnzDE, AnzEG, AnzDL in der Liste
        'AnzDE = Anzahl Deutschland, AnzEG = Anzahl Europäische Gemeinschaft, AnzDL = Anzahl sonstige Länder
        Dim r As Integer
        Dim val As String
        Dim PrefChkVal As Boolean
        Dim fldval() As Type_FldVal

        fldval = Nothing
        ' One reusable filter entry: its name switches between Code and ISO, and its value is set
        ' for each row.
        TypeFldVal_Set(fldval, "Code", "")

        AnzDE = 0
        AnzEG = 0
        AnzDL = 0

        ' The table must not yet have a Kategorie column, because DataColumnCollection.Add throws
        ' on a duplicate name.
        dt.Columns.Add("Kategorie")

        For r = 0 To dt.Rows.Count - 1
            val = CString(dt.Rows(r)(UrspungslandAM)).ToUpper
            PrefChkVal = CBoolean(dt.Rows(r)(PrefFeld))

            ' bei "99" wird das Ursprungsland je nach Präferenzware aus dem passenden Feld genommen
            If val = "99" Then
                If PrefChkVal Then
                    val = CString(dt.Rows(r)(UrspungslandP)).ToUpper
                Else
                    val = CString(dt.Rows(r)(Urspungsland)).ToUpper
                End If

            End If


            fldval(0).Value = val
            ' A numeric code is treated as a German state code. It is categorised "_A" whether or
            ' not it is found, but counted in AnzDE only when exactly one Bundesländer row
            ' matches.
            If IsNumeric(val) Then 'Bundesländer
                fldval(0).Name = "Code"
                If Table_GetRecCount(conn, "Bundesländer", fldval) = 1 Then
                    AnzDE = AnzDE + 1
                End If
                dt.Rows(r)("Kategorie") = "_A"
            ElseIf val = "DE" Then   'Deutschland
                AnzDE = AnzDE + 1
                dt.Rows(r)("Kategorie") = "_A"
            Else
                ' Any other code counts as EU when Mitgliedstaat_EG has a row with that ISO value,
                ' and as another country otherwise. For example, FR found there becomes "_B", and
                ' US not found keeps "US" as its category.
                fldval(0).Name = "ISO"   'MitgliedsStaat_EG
                If Table_GetRecCount(conn, "Mitgliedstaat_EG", fldval) >= 1 Then
                    AnzEG = AnzEG + 1
                    dt.Rows(r)("Kategorie") = "_B"

                Else
                    AnzDL = AnzDL + 1
                    dt.Rows(r)("Kategorie") = val
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Appends one semicolon-separated line describing an opened document to DokList. The line
    ''' holds the mask name, the document ID, and the mask and data database settings from FormDef,
    ''' with local-host flags as 1 or 0. A fixed 0 and an empty definition follow, and DokName comes
    ''' last.
    ''' </summary>
    Public Shared Sub DocIDListAdd(ByVal DokMaske As String, ByVal DokName As String, ByVal DokID As Object, ByVal FormDef As Type_FormDefine, ByRef DokList As ArrayList)
        Dim s As String
        Dim LocHostMaske As Integer
        Dim LocHostData As Integer
        Dim DokDef As String
        Dim DokAlID As Integer

        DokDef = ""
        DokAlID = 0

        If FormDef.LocalHost_Maske Then
            LocHostMaske = 1
        Else
            LocHostMaske = 0
        End If
        If FormDef.LocalHost_Daten Then
            LocHostData = 1
        Else
            LocHostData = 0
        End If

        ' LSet and RSet both pad or truncate to the given width. The mask name takes 100
        ' characters and every number 10, right-aligned (DokID 42 gives eight spaces and "42"); a longer (text) ID keeps
        ' its length. The name follows the last ";".
        s = LSet(DokMaske, 100) & ";" & _
            RSet(DokID.ToString, Math.Max(10, DokID.ToString.Length)) & ";" & _
            RSet(FormDef.DBHandle_Maske.ToString, 10) & ";" & _
            RSet(LocHostMaske.ToString, 10) & ";" & _
            RSet(FormDef.DBType_Maske.ToString, 10) & ";" & _
            RSet(FormDef.DBHandle_Daten.ToString, 10) & ";" & _
            RSet(LocHostData.ToString, 10) & ";" & _
            RSet(FormDef.DBType_Daten.ToString, 10) & ";" & _
            RSet(DokAlID.ToString, 10) & ";" & _
            DokDef & ";" & DokName
        DokList.Add(s)
    End Sub

    ''' <summary>
    ''' Entry point for rendering a stored shipment. UZ, EUR1 and ATR, in any case, go to
    ''' Document_MakeWVB_UZ. Every other Spec is looked up by name in FORMULARIMPORTSPEC and its
    ''' position configuration in FORMULARIMPORTSPECPOSITIONEN.
    ''' </summary>
    Public Shared Function Document_Make(ByVal Spec As String, ByVal RecID As Long, ByVal DocumentBasename As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal FremdID As String, ByVal TextBoxMode As Boolean, ByVal FormDef As Type_FormDefine) As ArrayList
        Dim connconf As Type_Conn
        Dim conn As Type_Conn
        Dim dsn As String
        Dim dbcode As Integer
        Dim tblDaten As DataTable
        Dim tblconf As DataTable
        Dim tblconfSub As DataTable

        Dim FelderConf() As Type_FldVal
        Dim Felder() As Type_FldVal
        Dim DocList As ArrayList

        Select Case Spec.ToUpper
            Case "UZ", "EUR1", "ATR"
                Return Document_MakeWVB_UZ(Spec, RecID, DocumentBasename, Bezugsnummer1, Bezugsnummer2, FremdID, TextBoxMode, FormDef)
        End Select

        connconf = New Type_Conn
        FelderConf = Nothing

        ' If the configuration database cannot be opened, no document is made and Nothing is
        ' returned.
        If DB_Open(1, connconf) <> ERR_SUCCESS Then Return Nothing

        TypeFldVal_Set(FelderConf, "Name", Spec)

        tblconf = Table_Select(connconf, TBL.FORMULARIMPORTSPEC, False, Nothing, FelderConf, Nothing, Nothing)

        tblconfSub = Table_Select(connconf, TBL.FORMULARIMPORTSPECPOSITIONEN, False, Nothing, FelderConf, Nothing, Nothing)

        If DataTable_IsEmpty(tblconf) Then  'Formular ist in "FormularImportSpec" nicht konfiguriert
            ' Without a spec row no data is selected: Document_FromList receives Nothing as data
            ' table and opens only one empty main document.
            DocList = Document_FromList(connconf, DocumentBasename, Bezugsnummer1, Bezugsnummer2, _
                                        FremdID, Spec, 1, Nothing, _
                                        1, 1, tblconfSub, FormDef)
            DB_Close(connconf)
            Return DocList
        End If

        'Spec ist in "FormularImportSpec" konfiguriert

        dsn = CString(tblconf.Rows(0)("DataSource"))
        ' The spec row supplies the data source text, the database handle it runs on, the layout
        ' Modus, and the positions per main and per follow-up document.
        dbcode = CInteger(tblconf.Rows(0)("DBHandle"))
        Dim Modus As Integer
        Dim AnzPosMain As Integer
        Dim AnzPosSub As Integer

        Modus = CInteger(tblconf.Rows(0)("Modus"))
        AnzPosMain = CInteger(tblconf.Rows(0)("AnzPosMain"))
        AnzPosSub = CInteger(tblconf.Rows(0)("AnzPosSub"))

        conn = New Type_Conn
        Felder = Nothing
        ' A failure on the data database closes the configuration connection before returning
        ' Nothing.
        If DB_Open(dbcode, conn) <> ERR_SUCCESS Then
            DB_Close(connconf)
            Return Nothing
        End If

        TypeFldVal_Set(Felder, "Sendung.ID", RecID, W(7001))

        ' RecID restricts the selection to one shipment. The data connection is closed before the
        ' documents are built from the in-memory table.
        Dim conddsl As String = SQL_AddValues(dsn, Felder)
        tblDaten = Table_Select(conn, conddsl)

        DB_Close(conn)

        DocList = Document_FromList(connconf, DocumentBasename, Bezugsnummer1, Bezugsnummer2, _
                                    FremdID, Spec, Modus, tblDaten, AnzPosMain, AnzPosSub, tblconfSub, FormDef)

        DB_Close(connconf)

        Return DocList
    End Function

    Public Shared Function Document_FromList(ByVal connobj As Type_Conn, ByVal DocumentBasename As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal FremdID As String, ByVal Spec As String, ByVal Modus As Integer, ByVal dt As DataTable, ByVal AnzPosMain As Integer, ByVal AnzPosSub As Integer, ByVal dtconf As DataTable, ByVal FormDef As Type_FormDefine) As ArrayList
        ' ********************************************************************************************
        ' Liefert die Liste der erzeugten Dokumente.
        ' Document_FromList() stellt Abfolge und Aufteilung der Positionen auf Haupt- und Folgedokumente zusammen.
        ' connobj       : Verbindung zur Datenquelle
        ' Spec          : Hauptmaske_Folgemaske
        ' Modus         : 1 = ganzes Formular in einem Dokument
        '                 2 = Hauptformular gefolgt von Folgeformularen
        '                 3 = neues Hauptformular je AnzPosMain Positionen

        Dim AnzDok As Integer = 0
        Dim p3 As Long = -1
        Dim p4 As Long = -1
        Dim DocID As Object = -1

        Dim irec As Integer
        Dim lret As Integer
        Dim ldc As Integer
        Dim DocStart As Boolean
        Dim DocPosCont As Boolean
        Dim Spec0 As String
        Dim Spec1 As String

        lret = 0
        ' Spec holds the main and follow-up mask names separated by "_"; Spec0 is used for main
        ' documents, Spec1 for follow-up documents.
        Spec0 = ExtractItem(0, Spec, "_")
        Spec1 = ExtractItem(1, Spec, "_")

        Dim PosZaehler As Integer = 0

        Dim prefix As String
        Dim conn As Type_Conn
        prefix = ""

        Dim DOC_LIST As New ArrayList

        Dim FormAnzeigeart As Integer
        FormAnzeigeart = 1

        ' conn receives the document headers and position writes; connobj is only handed on to
        ' Document_WritePos.
        DB_Open(0, conn)
        ldc = 0

        ' Without a data table, one main document is opened and listed, and no positions are
        ' written.
        If dt Is Nothing Then
            prefix = Spec0
            DocID = Document_Open(conn, Spec0, DocumentBasename, Bezugsnummer1, Bezugsnummer2, "Standardformate", FremdID, FormDef.IDType)
            DocIDListAdd(prefix, DocumentBasename, DocID, FormDef, DOC_LIST)
            DB_Close(conn)
            Return DOC_LIST
        End If

        ' FormAnzeigeart is the number of documents in Modus 2. "/" on integers yields a Double,
        ' so Ceiling rounds up. Example: 12 rows, 5 on the main and 4 per follow-up document give
        ' Ceiling(7 / 4) + 1 = 3.
        FormAnzeigeart = CInteger(Math.Ceiling((dt.Rows.Count - AnzPosMain) / AnzPosSub)) + 1

        For irec = 0 To dt.Rows.Count - 1

            'Position irec wird geschrieben
            lret = irec + 1
            Dim NeuesDok As Boolean = False
            Dim NeuesFolgeDok As Boolean = False

            Select Case Modus
                Case 1       'ganzes Formular in einem Dok
                    DocStart = True
                    DocPosCont = False
                    PosZaehler = lret
                    ' Modus 1 opens a main document only for the first row and numbers all rows
                    ' consecutively on it.
                    If PosZaehler = 1 Then
                        NeuesDok = DocStart
                        NeuesFolgeDok = DocPosCont
                    End If
                Case 2   'Hauptformular gefolgt von Folgeformularen
                    DocStart = lret <= AnzPosMain
                    DocPosCont = DocStart = False

                    ' In Modus 2, rows 1 to AnzPosMain count up on the main document, and later
                    ' rows restart at 1 every AnzPosSub rows. Example with 5 and 4: row 6 gives
                    ' PosZaehler 1 and a new follow-up, row 9 gives 4, and row 10 gives 1 again.
                    If DocStart Then PosZaehler = lret Else PosZaehler = ((lret - AnzPosMain - 1) Mod AnzPosSub) + 1
                    If PosZaehler = 1 Then
                        NeuesDok = DocStart
                        NeuesFolgeDok = DocPosCont
                    End If
                Case 3  'Hauptformular wiederholen
                    DocStart = True
                    DocPosCont = False
                    ' Modus 3 restarts the counter every AnzPosMain rows, opening a new main
                    ' document at rows 1, 6 and 11 when AnzPosMain is 5.
                    PosZaehler = ((lret - 1) Mod AnzPosMain) + 1

                    If PosZaehler = 1 Then
                        NeuesDok = True
                    End If
            End Select

            'Hauptdokument eröffnen
            If NeuesDok Then
                ' A new main document resets ldc to 1 and each follow-up adds 1, so ldc numbers
                ' the documents of the current set.
                prefix = Spec0
                DocID = Document_Open(conn, Spec0, DocumentBasename, Bezugsnummer1, Bezugsnummer2, "Standardformate", FremdID, FormDef.IDType)
                DocIDListAdd(prefix, DocumentBasename, DocID, FormDef, DOC_LIST)
                ldc = 1
            End If

            'Folgedokument eröffnen
            If NeuesFolgeDok Then
                AnzDok = AnzDok + 1
                prefix = Spec1
                ' Follow-up documents are opened under DocumentBasename with "/1", "/2" and so on,
                ' counted over the whole call, but are listed under the plain DocumentBasename.
                DocID = Document_Open(conn, Spec1, DocumentBasename & "/" & AnzDok.ToString, Bezugsnummer1, Bezugsnummer2, "Standardformate", FremdID, FormDef.IDType)
                DocIDListAdd(prefix, DocumentBasename, DocID, FormDef, DOC_LIST)
                ldc += 1
            End If

            'Feldbefüllung
            Document_WritePos(conn, connobj, dtconf, dt, irec, DocID, FormDef.IDType, PosZaehler, DocStart, prefix, ldc, FormAnzeigeart)
        Next

        DB_Close(conn)

        Return DOC_LIST
    End Function

    ''' <summary>
    ''' Builds the heading placed above a group of goods. The German and EU categories have fixed
    ''' names. Any other category is treated as an ISO code and looked up as the default row in
    ''' Länder; an unknown code gives "Ursprungsland : " with an empty name.
    ''' </summary>
    Private Shared Function GetKatline(ByVal conn As Type_Conn, ByVal kat As String) As String
        Dim s As String
        s = "Ursprungsland "

        Dim dt As DataTable
        Dim FldValAtr() As Type_FldVal

        Select Case kat
            Case "_A"
                s = s & "Bundesrepublik Deutschland: " & vbNewLine
            Case "_B"
                s = s & "Europäische Gemeinschaft: " & vbNewLine

            Case Else
                Dim iso As String

                FldValAtr = Nothing
                TypeFldVal_Set(FldValAtr, "ISO", kat)
                TypeFldVal_Set(FldValAtr, "Default", True, "Boolean")

                dt = Table_Select(conn, "Länder", False, Nothing, FldValAtr, Nothing, Nothing)

                iso = String.Empty
                If Not DataTable_IsEmpty(dt) Then
                    iso = CString(dt.Rows(0)("Offizielle Bezeichnung"))
                End If

                s = s & iso & ": " & vbNewLine
        End Select

        Return s
    End Function

    ''' <summary>
    ''' Builds the goods text for field FeldName together with a parallel column of position
    ''' numbers. Rows are sorted by Kategorie so goods of one origin group stand together. Each
    ''' row's text is wrapped to the characters per line measured for the field. ULAusweisen adds a
    ''' heading whenever the category changes.
    ''' </summary>
    Private Shared Sub MakeListArtikel(ByVal f As COMFormProps, ByVal FormName As String, ByVal FeldName As String, ByVal conn As Type_Conn, ByVal dt As DataTable, ByRef ArtikelList As String, ByRef ArtikelListLong As String, ByRef AtrPositionsliste As String, ByRef AtrPositionslisteLong As String, ByRef Masse As String, ByVal ULAusweisen As Boolean, ByVal TextBoxMode As Boolean)
        Dim attr As New Type_FieldAttr
        Dim InSize As SizeF
        Dim ZeichenProZeile As Integer
        Dim ZeichenProMaske As Integer
        Dim ulc As String
        Dim ketche As String
        Dim ulcNext As String
        Dim lines() As String
        Dim ZnZHoeheMin As Single
        Dim AnzZLm As Integer
        Dim FdNachricht As String
        Dim ZeilenProMaske As Integer
        Dim fv() As Type_FldVal
        Dim Gesamtmasse As Double
        Dim Kategoriewert As String

        Gesamtmasse = 0
        Kategoriewert = String.Empty

        ' ULAusweisen is a ByVal copy, so switching it off for EUR1 and ATR does not affect the
        ' caller.
        If FormName.ToLower = "eur1" Or FormName.ToLower = "atr" Then ULAusweisen = False
        ArtikelList = ""
        ArtikelListLong = ""
        AtrPositionsliste = ""
        AtrPositionslisteLong = ""

        f.Zoom = 1
        f.Field_FindAttributes(FeldName, ZeilenProMaske, ZeichenProMaske, InSize.Width, InSize.Height, attr)

        Dim tb As TextBox = New TextBox

        tb.Font = New Font(attr.FontName, CSng(attr.FontSize), FontStyle_FromHandle(attr.FontSchnitt), GraphicsUnit.Point)
        tb.SetBounds(0, 0, CInt(InSize.Width), CInt(InSize.Height))

        ' ZeichenProZeile is the wrapping width for each goods text, while ZeichenProMaske from
        ' the field attributes wraps the package summary.
        ZeichenProZeile = TextBox_GetMaxCharsPerLine(tb)

        Dim WarenceScript As String
        Dim AusRist As Boolean
        Dim Sealing As String

        fv = Nothing
        TypeFldVal_Set(fv, "Kategorie")

        'nach Kategorie sortieren
        dt = DataTable_Select(dt, Nothing, Nothing, fv, False)


        ulcNext = "_A"
        AusRist = False

        Dim dele As Integer
        Dim eamString As String = String.Empty
        ' The PackstückeAE text of the first row, wrapped to ZeichenProMaske characters, opens the
        ' list. Each of its lines gets a "-" in the position column so both columns keep the same
        ' line count.
        If dt.Rows.Count > 0 Then eamString = CString(dt.Rows(0)("PackstückeAE"))
        Dim eamArray() As String = SplitText(eamString, ZeichenProMaske)

        If Not IsNothing(eamArray) Then
            For i As Integer = 0 To eamArray.Length - 1
                ArtikelList &= eamArray(i) & vbNewLine
                AtrPositionsliste &= "-" & vbNewLine
            Next
        End If

        For p As Integer = 0 To dt.Rows.Count - 1

            ulc = CString(dt.Rows(p)("Kategorie"))

            'Positionsdetail
            If p = dt.Rows.Count - 1 Then
                ulcNext = "XXX"
            Else
                ulcNext = CString(dt.Rows(p + 1)("Kategorie"))
            End If

            FdNachricht = String.Empty
            If ULAusweisen Then

                ketche = GetKatline(conn, ulc)

                ' The heading is appended only when it differs from the previous row's, so
                ' consecutive rows of one category share one heading.
                If ketche <> Kategoriewert Then
                    ArtikelList &= ketche
                End If
                Kategoriewert = ketche
            End If

            If FormName.ToLower = "eur1" Or FormName.ToLower = "atr" Then
                ' EUR1 and ATR list only preference goods. German and EU rows are marked EEC,
                ' others with their origin code, and EUR1 also numbers them. Example: the third
                ' row, of EU origin, on EUR1 gives "3. EEC" followed by its Warenbezeichnung.
                AusRist = CBoolean(dt.Rows(p)("Praeferenzware"))
                WarenceScript = String.Empty

                If AusRist Then
                    If CString(dt.Rows(p)("Kategorie")) = "_A" Or CString(dt.Rows(p)("Kategorie")) = "_B" Then
                        Sealing = "EEC"
                    Else
                        Sealing = CString(dt.Rows(p)("Kategorie"))
                    End If

                    If FormName.ToLower = "eur1" Then
                        WarenceScript = (p + 1).ToString & ". "
                    End If


                    FdNachricht = WarenceScript & Sealing & " " & CString(dt.Rows(p)("Warenbezeichnung"))
                End If
            ElseIf FormName.ToLower = "uz" Then
                ' UZ lists every row as "n) description"; the numbers follow the sorted order, not
                ' the original row order.
                FdNachricht = (p + 1).ToString & ") " & CString(dt.Rows(p)("Warenbezeichnung"))
            End If

            ' Rows with an empty text, such as non-preference goods on EUR1 and ATR, produce no
            ' lines and no position number.
            lines = SplitText(FdNachricht, ZeichenProZeile)

            ZeichenProZeile = TextBox_GetMaxCharsPerLine(tb)
            If IsNothing(lines) Then Continue For

            For zl As Integer = 0 To lines.Length - 1

                ArtikelList = ArtikelList & lines(zl) & vbNewLine

                ' The position number goes on the first wrapped line only; each further line gets
                ' an empty line in AtrPositionsliste so the numbers stay level with their goods.
                If zl = 0 Then
                    AtrPositionsliste = AtrPositionsliste & (p + 1).ToString & "."
                End If

                AtrPositionsliste = AtrPositionsliste & vbNewLine

            Next
        Next

        dele = 0

        ' The wrapped line count is measured only in TextBoxMode; otherwise AnzZLm stays 0 and the
        ' list is always padded into the field.
        If TextBoxMode Then
            lines = Nothing
            tb.SetBounds(0, 0, CInt(InSize.Width), CInt(InSize.Height))
            tb.Text = ArtikelList
            tb.Multiline = True

            tb.Font = New Font(attr.FontName, CSng(attr.FontSize), FontStyle_FromHandle(attr.FontSchnitt), GraphicsUnit.Point)
            TextBox_GetLines(tb, ZnZHoeheMin, dele, lines)
            AnzZLm = lines.Length
        End If

        ' When there are too many lines, the full list and numbers move to the Long outputs for
        ' the attachment. The field then gets "s. Anhangsliste" and the position column is
        ' emptied.
        If AnzZLm > ZeilenProMaske Then
            ArtikelListLong = ArtikelList
            ArtikelList = "s. Anhangsliste"
            AtrPositionslisteLong = AtrPositionsliste
            AtrPositionsliste = String.Empty

        Else
            MakeBuchhalterNase(f, FeldName, ArtikelList)
        End If
    End Sub

    ''' <summary>
    ''' Splits on carriage returns only, keeps the non-blank pieces and joins them without a
    ''' separator. The count starts at 1, so the result is one more than the pieces kept. Example:
    ''' "a" CR LF CR LF "b" gives "a" LF "b" and returns 3, because each line feed stays at the
    ''' start of the next piece.
    ''' </summary>
    Private Shared Function RemoveEmptyLines(ByRef lst As String) As Integer
        Dim clst() As String
        Dim emp As String
        Dim anz As Integer
        Dim n As Integer
        emp = String.Empty
        anz = 1

        clst = lst.Split(ControlChars.Cr)
        For n = 0 To clst.Length - 1
            If clst(n).Trim <> String.Empty Then
                anz += 1
                emp &= clst(n)
            End If
        Next
        lst = emp
        Return anz
    End Function

    ''' <summary>
    ''' Turns the entries returned by ExtractItems into one comma-separated text. An entry with
    ''' exactly four non-blank "|" parts becomes part 4, the code, part 1 and part 3. With
    ''' CodeErsetzen, the code is replaced by its Bezeichnung from Verpackungscodes when one is
    ''' found. Other entries are copied unchanged. Example without replacement: "M1|CT|X|5" gives "5
    ''' CT, M1, X".
    ''' </summary>
    Public Shared Function MakePackageString(ByVal conn As Type_Conn, ByVal PackstueckDef As String, ByVal CodeErsetzen As Boolean) As String
        Dim Code As String
        Dim s As String
        MakePackageString = ""
        s = ""
        Dim v() As String
        Dim ss() As String
        Dim fldval() As Type_FldVal

        v = ExtractItems(PackstueckDef)

        For p As Integer = 0 To v.Length - 1
            If v(p) <> "" Then
                ss = v(p).Split("|"c)
                If ss.Length <> 4 Then
                    ' unvollständige Angabe wird unverändert übernommen
                    s = v(p)
                ElseIf ss(0).Trim <> "" And ss(1).Trim <> "" And ss(2).Trim <> "" And ss(3).Trim <> "" Then
                    ' nur ersetzen, wenn alle Felder vorhanden sind

                    If CodeErsetzen = True Then
                        fldval = Nothing
                        TypeFldVal_Set(fldval, "Code", ss(1).Trim)
                        Code = CString(Table_GetFieldValue(conn, "Verpackungscodes", fldval, "Bezeichnung"))
                        If Code = "" Then Code = ss(1)
                    Else
                        Code = ss(1).Trim
                    End If
                    'ANZAHL + CODE + Marks + Zeichen
                    s = ss(3).ToString & " " & Code

                    If ss(0).Trim <> "" Then
                        s &= ", " & ss(0).Trim
                    End If

                    If ss(2).Trim <> "" Then
                        s &= ", " & ss(2).Trim
                    End If
                Else
                    s = v(p)
                End If
                If MakePackageString <> "" Then MakePackageString &= ", "
                MakePackageString = MakePackageString & s
            End If
        Next
    End Function
    ''' <summary>
    ''' Word-wraps s into lines of at most MaxLen characters. It breaks at the last space, comma or
    ''' full stop before the limit and drops separators at the start of each new line. Trailing
    ''' blanks are trimmed first, a blank string gives Nothing, and MaxLen 0 returns s as one line.
    ''' A word with no space before the limit is cut hard at MaxLen.
    ''' </summary>
    Private Shared Function SplitText(ByVal s As String, ByVal MaxLen As Integer) As String()
        Dim st() As String = Nothing
        Dim tiefe As Integer
        Dim Er As String
        Dim p As Integer

        s = s.TrimEnd

        If s.Trim = "" Then
            Return Nothing
        End If

        'MaxLen begrenzt die Zeichenanzahl
        If MaxLen = 0 Then
            ReDim Preserve st(0)
            st(0) = s
            Return st
        End If

        tiefe = 0

        ' Länge ist kleiner als maximale Spaltenzahl, also nur eine Zeile
        If s.Length <= MaxLen Then
            ReDim Preserve st(0)
            st(0) = s
            Return st
        End If

        Do

            '   Er: nächste Zeile
            Dim l As Boolean
            Dim NextChar As Char = " "c
            If s.Length <= MaxLen Then
                Er = s
                s = ""
            Else

                ' Example with MaxLen 10: "Rotes Fahrrad mit Korb" becomes "Rotes", "Fahrrad" and
                ' "mit Korb". The character at index 10 is a letter each time, so the search steps
                ' back to the spaces at positions 5 and 7.
                NextChar = s.Chars(MaxLen)
                Er = s.Substring(0, MaxLen)
                p = MaxLen

                If Not NextChar = " "c And Not NextChar = ","c And Not NextChar = "."c And Er.Contains(" ") Then
                    ' Suche den letzten Trenner vor MaxLen
                    p = MaxLen
                    Do
                        p = p - 1
                    Loop Until Er.Chars(p) = " "c Or Er.Chars(p) = "."c Or Er.Chars(p) = ","c

                    NextChar = " "c
                End If

                Er = s.Substring(0, p)
            End If

            ' When the break falls on a separator, moving p one further skips the separator
            ' itself.
            If NextChar = " "c Then p = p + 1

            If p < s.Length Then s = s.Substring(p)

            ' führende Trennzeichen entfernen
            Do
                ' Leading spaces, commas and full stops are removed one at a time until the rest
                ' starts with another character or is empty.
                l = s.StartsWith(" ") Or s.StartsWith(",") Or s.StartsWith(".")

                If l Then
                    s = s.Substring(1)
                End If
            Loop Until s = "" Or l = False

            tiefe = tiefe + 1
            ' The result array grows by one element per line through ReDim Preserve.
            ReDim Preserve st(tiefe - 1)

            st(tiefe - 1) = Er


        Loop Until s = ""

        Return st
    End Function


    ''' <summary>
    ''' Stamps the current user and system time as creator and last changer into the shared
    ''' glb_Par.RecMarkDefault. It then adds a document header carrying those marks and returns the
    ''' new document's ID as Object.
    ''' </summary>
    Public Shared Function Document_Open(ByVal conn As Type_Conn, ByVal Maskenname As String, ByVal Satzname As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal FormatVorlage As String, ByVal FremdID As String, ByVal IDType As IDS) As Object

        glb_Par.RecMarkDefault.UserInsert = glb_Par.User
        glb_Par.RecMarkDefault.UserTimeInsert = GetSystemTime()
        glb_Par.RecMarkDefault.UserLastChange = glb_Par.User
        glb_Par.RecMarkDefault.UserTimeLastChange = GetSystemTime()

        Return Data_AddHeaderDokument(conn, 1035, Maskenname, 1, Satzname, Bezugsnummer1, Bezugsnummer2, FormatVorlage, FremdID, glb_Par.RecMarkDefault, Nothing, IDType)
    End Function

    ''' <summary>
    ''' Finds a property through TypeDescriptor with ignoreCase True, which lets the lowercased
    ''' DTOName values match the mixed-case property names. An unknown name returns Nothing instead
    ''' of throwing. For a structure, obj arrives boxed, so the value is read from that boxed copy.
    ''' </summary>
    Private Shared Function GetPropertyByName(ByVal propName As String, ByVal obj As Object) As Object
        Dim p As PropertyDescriptor
        Dim ps As PropertyDescriptorCollection = TypeDescriptor.GetProperties(obj)
        p = ps.Find(propName, True)

        If p Is Nothing Then
            Return Nothing
        Else
            Return p.GetValue(obj)
        End If
    End Function

    ''' <summary>
    ''' Removes the current culture's group separator and turns its decimal separator into a point.
    ''' For example, "1.234,5" under a German culture becomes "1234.5", and "1,234.5" under an
    ''' English culture gives the same result.
    ''' </summary>
    Private Shared Function StrDoubleToDbStrDouble(ByVal strDbl As String) As String
        Dim CurrentCultureInfo As CultureInfo = CType(Thread.CurrentThread.CurrentCulture.Clone(), CultureInfo)
        Dim ni As NumberFormatInfo = CurrentCultureInfo.NumberFormat
        Dim dez As String = ni.NumberDecimalSeparator
        Dim grTrenn As String = ni.NumberGroupSeparator

        strDbl = strDbl.Replace(grTrenn, String.Empty)
        strDbl = strDbl.Replace(dez, ".")

        Return strDbl
    End Function

    Private Shared Function DoubleToInteger(ByVal dbl As Double) As Integer
        ' Aufrunden, wenn die erste Nachkommastelle größer oder gleich 5 ist, sonst abrunden
        Dim CurrentCultureInfo As CultureInfo = CType(Thread.CurrentThread.CurrentCulture.Clone(), CultureInfo)
        Dim ni As NumberFormatInfo = CurrentCultureInfo.NumberFormat
        Dim dez As String = ni.NumberDecimalSeparator
        Dim afterKomma As String
        Dim [integer] As Integer
        Dim new2 As String
        ' The number is converted with the current culture and split at its decimal separator, and
        ' only the first decimal digit decides. So 12.5 becomes "12,5" under a German culture and
        ' gives 13, while 12.49 gives 12.
        new2 = dbl.ToString

        Dim strNums() As String = new2.Split(CChar(dez))
        [integer] = 0
        afterKomma = "0"

        If strNums.Length = 2 Then
            afterKomma = strNums(1).Chars(0)
        End If

        If CInt(afterKomma) >= 5 Then
            [integer] = 1
        End If

        Return CInt(strNums(0)) + [integer]
    End Function

    ''' <summary>
    ''' Measures ever longer strings of X in the TextBox font, in pixels, against the box width.
    ''' Example: with an X 10 pixels wide and a 35-pixel box, XX (20) and XXX (30) each raise the
    ''' count, XXXX (40) ends it, and the result is 2. A box narrower than one X returns 0.
    ''' </summary>
    Private Shared Function TextBox_GetMaxCharsPerLine(ByVal tb As TextBox) As Integer
        Dim f As Font = tb.Font
        Dim maxBreite As Single = tb.Width
        Dim te_Gr As Graphics
        Dim anz As Integer
        Dim sz As SizeF
        Dim s As String

        te_Gr = tb.CreateGraphics
        Try
            te_Gr.PageUnit = GraphicsUnit.Pixel

            s = "X"
            sz = te_Gr.MeasureString(s, f)

            anz = 0

            Do While sz.Width < maxBreite
                s &= "X"
                sz = te_Gr.MeasureString(s, f)
                If sz.Width <= maxBreite Then
                    anz = anz + 1
                Else
                    Return anz
                End If
            Loop
        Finally
            ' The Graphics object is disposed in Finally, also when the loop returns early.
            te_Gr.Dispose()
        End Try
    End Function

End Class
