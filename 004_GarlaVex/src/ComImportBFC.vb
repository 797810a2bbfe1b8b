' Imports data files according to a configuration held in three tables (import header, spec and
' spec items) and turns them into a DataTable plus derived values. Execute runs the steps in a
' fixed order: ReadConfig loads the config rows, SetProps parses them and creates the import
' columns, ReadData reads matching files into _lImportData and fills _dtImportData,
' ExecuteConfigIndividual builds assignment strings, ReplaceConditionalValues adds conditional
' columns, Summation totals fields, and Accumulation groups rows into dtImportDataAccumulated. The
' prefix of each spec item's Source decides its route: "3|" defines an import column, "4|" a
' conditional column, and any other prefix feeds the Assignment hashtable.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.Data.Common

Public Class ComImportBFC

  ''' <summary>
  ''' Values match the spec's Type column, which SetProps converts to this enum. Only TXT and CSV
  ''' load any lines in ReadData, and only CSV splits a line into fields.
  ''' </summary>
  Public Enum TYPE
    TXT = 0
    CSV = 1
    SQL = 2
    XML = 3
  End Enum

  ''' <summary>
  ''' Placeholders inside DB lookup filters that GetDBValue swaps for the current company number and
  ''' user name.
  ''' </summary>
  Public PAR_USER_COMPANYNUMBER As String = "@USER_COMPANYNUMBER"
  Public PAR_USER_USERNAME As String = "@USER_USERNAME"

  '  Constants
  Private tblDATAIMPORT As String = "DATAIMPORT"
  Private tblDATAIMPORT_SPEC As String = "DATAIMPORT_SPEC"
  Private tblDATAIMPORT_SPEC_ITEMS As String = "DATAIMPORT_SPEC_ITEMS"

  Private fldInstance As String = "Instance"
  Private fldState As String = "State"
  Private fldCompanyNumber As String = "CompanyNumber"
  Private fldID As String = "ID"
  Private fldDataImportID As String = "DataImportID"
  Private fldDataImportSpecID As String = "DataImportSpecID"
  Private fldAccumulationFields As String = "AccumulationFields"
  Private fldSummationFields As String = "SummationFields"
  Private fldReplaceFields As String = "ReplaceFields"
  Private fldType As String = "Type"
  Private fldAccumulation As String = "Accumulation"
  Private fldCheckMode As String = "CheckMode"
  Private fldHeaderLen As String = "HeaderLen"
  Private fldRecLen As String = "RecLen"
  Private fldSepChar As String = "SepChar"
  Private fldReference As String = "Reference"
  Private fldPattern As String = "Pattern"
  Private fldUsername As String = "Username"
  Private fldPathNameBackUp As String = "PathNameBackUp"

  Private fldSource As String = "Source"
  Private fldTarget As String = "Target"

  ''' <summary>
  ''' Selects the import header row: a numeric value is matched against ID, anything else against
  ''' Name.
  ''' </summary>
  Private _Identifier As Object
  ''' <summary>
  ''' Set to 0 by the constructor and used only as the ClientID filter in ReadConfig.
  ''' </summary>
  Private _ClientID As Integer
  Private _Instance As Integer
  Private _FieldNameCompany As String = "CompanyNumber"
  Private _FieldNameUser As String = "Username"
  Private _TableNameUser As String = "ASP_USER"

  Private _ServerHandle As Integer = 2

  '  Config Props
  Private _dtConfig As System.Data.DataTable
  Private _dtConfigSpec As System.Data.DataTable
  Private _dtConfigSpecItems As System.Data.DataTable
  Private _UserName As String = ""

  '  Data Props
  Private _dtImportData As New System.Data.DataTable
  Private _dtImportDataAccumulated As New System.Data.DataTable

  Public Property dtImportDataAccumulated() As System.Data.DataTable
    Get
      Return _dtImportDataAccumulated
    End Get
    Set(ByVal Value As System.Data.DataTable)
      _dtImportDataAccumulated = Value
    End Set
  End Property
  ''' <summary>
  ''' Raw lines of every imported file, in read order. Row i of _dtImportData comes from line i,
  ''' which GetValueFromImportData relies on.
  ''' </summary>
  Private _lImportData As List(Of String)

  ' Config Values
  Private _EntityID As Integer
  Private _CompanyNumber As String = ""
  Private _Type As TYPE = TYPE.TXT
  Private _AccumulationFields() As String = Nothing
  Private _SummationFields() As String = Nothing
  ''' <summary>
  ''' Parallel to _SummationFields: entry i holds the decimal places used to round field i.
  ''' </summary>
  Private _SummationFieldsDecPlaces() As Integer = Nothing
  Private _ReplaceFields() As String = Nothing
  Private _Accumulation As Boolean = False
  Private _CheckMode As Boolean = False
  Private _SepChar As String = ";"
  Private _TermChar As String = """"
  Private _HeaderLen As Integer = 0
  Private _Encoding As Integer = 0
  Private _RecLen As Integer = 0
  Private _Endcoding As Integer = 0
  Private _Reference As String = ""
  Private _Pattern As String = ""
  Private _PathNameBackUp As String = ""

  ''' <summary>
  ''' Maps each "3|" spec item's Target to its column spec, for example "Amount(5,10)";
  ''' FillDataTable reads it to fill each row.
  ''' </summary>
  Private _htImportDef As New Hashtable
  ''' <summary>
  ''' Keys have the form "Table.Field", which the GetAssignment helpers below split at the dot;
  ''' values are the strings built from non-"3|"/"4|" spec items.
  ''' </summary>
  Private _htAssignment As Hashtable
  Public Property Assignment() As Hashtable
    Get
      Return _htAssignment
    End Get
    Set(ByVal value As Hashtable)
      _htAssignment = value
    End Set
  End Property
  Public Function GetAssignmentTableName(ByVal Key As String) As String
    Return Key.Split(".")(0)
  End Function
  Public Function GetAssignmentFieldName(ByVal Key As String) As String
    Return Key.Split(".")(1)
  End Function
  Public Function GetAssignmentDBValue(ByVal Key As String) As String
    Return CString(_htAssignment(Key))
  End Function

  ''' <summary>
  ''' Running totals per summation field, kept as strings under the field name without its
  ''' "(decimals)" suffix. Summation rebuilds it on every run.
  ''' </summary>
  Dim _htSummation As Hashtable
  ''' <summary>
  ''' Only valid after Summation has run; before that the table is Nothing.
  ''' </summary>
  Public Function GetSumValue(ByVal FieldName As String) As Double
    Return CDouble(_htSummation(FieldName))
  End Function

  Public Sub New(ByVal ServerHandle As Integer, ByVal Identifier As Object, _
                 ByVal CompanyNumber As String, ByVal Username As String, _
                 ByVal Instance As Integer, _
                 ByVal TableNameUser As String, _
                 ByVal FieldNameCompany As String, _
                 ByVal FieldNameUser As String)
    _UserName = Username
    _Identifier = Identifier
    _ClientID = 0
    _Instance = Instance
    _CompanyNumber = CompanyNumber

    _ServerHandle = ServerHandle
    _TableNameUser = TableNameUser
    _FieldNameCompany = FieldNameCompany
    _FieldNameUser = FieldNameUser

    _htAssignment = New Hashtable
  End Sub

  ''' <summary>
  ''' Each step reads what the earlier ones produced. ReadData needs the columns SetProps created,
  ''' and the later steps need the rows from ReadData. ExecuteConfigIndividual runs before
  ''' ReplaceConditionalValues, so its accumulation strings do not see the "4|" columns. If SetProps
  ''' returns False, nothing past the config read happens.
  ''' </summary>
  Public Sub Execute()
    ReadConfig()
    If SetProps() Then
      ReadData()
      ExecuteConfigIndividual()
      ReplaceConditionalValues()
      Summation()
      Accumulation()
    End If
  End Sub

  ''' <summary>
  ''' Three chained lookups, all limited to State 1 and this instance: the header by identifier,
  ''' then the spec for the company and header ID, then the spec items. A lookup only happens when
  ''' the one before it returned exactly one row, so the later tables can stay Nothing.
  ''' </summary>
  Public Sub ReadConfig()
    Dim ct As Type_Conn = Nothing
    '  Header
    Using conn As DbConnection = DB_Open(0, 1, ct)
      Dim vals() As Type_FldVal = Nothing
      If IsNumeric(_Identifier) Then
        TypeFldVal_Set(vals, "ID", CInteger(_Identifier), "LONG")
      Else
        TypeFldVal_Set(vals, "Name", CString(_Identifier))
      End If
      TypeFldVal_Set(vals, "ClientID", _ClientID, W(7001))
      TypeFldVal_Set(vals, fldInstance, _Instance, W(7001))
      TypeFldVal_Set(vals, fldState, 1, W(7001))
      _dtConfig = Table_Select(ct, tblDATAIMPORT, False, Nothing, vals, Nothing, Nothing)
      If _dtConfig.Rows.Count = 1 Then
        Dim filters() As Type_FldVal = Nothing
        TypeFldVal_Set(filters, fldCompanyNumber, _CompanyNumber)
        TypeFldVal_Set(filters, fldDataImportID, CInteger(_dtConfig.Rows(0)(fldID)), W(7001))
        TypeFldVal_Set(filters, fldInstance, _Instance, W(7001))
        TypeFldVal_Set(filters, fldState, 1, W(7001))
        _dtConfigSpec = Table_Select(ct, tblDATAIMPORT_SPEC, False, Nothing, filters, Nothing, Nothing)
        If _dtConfigSpec.Rows.Count = 1 Then
          Dim fldsspec() As Type_FldVal = Nothing
          TypeFldVal_Set(fldsspec, fldCompanyNumber, _CompanyNumber)
          TypeFldVal_Set(fldsspec, fldDataImportSpecID, CInteger(_dtConfigSpec.Rows(0)(fldID)), W(7001))
          TypeFldVal_Set(fldsspec, fldState, 1, "LONG")
          _dtConfigSpecItems = Table_Select(ct, tblDATAIMPORT_SPEC_ITEMS, False, Nothing, fldsspec, Nothing, Nothing)
        End If
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Returns False when the header or spec is not a single row, or when any step throws. A missing
  ''' spec table or a duplicate column name therefore ends in the Catch rather than an unhandled
  ''' error.
  ''' </summary>
  Private Function SetProps() As Boolean
    Try
      If _dtConfig.Rows.Count = 1 Then
        Dim acc As String = CString(_dtConfig.Rows(0)(fldAccumulationFields)).Trim
        Dim sum As String = CString(_dtConfig.Rows(0)(fldSummationFields)).Trim
        Dim repl As String = CString(_dtConfig.Rows(0)(fldReplaceFields)).Trim
        If acc <> "" Then Me._AccumulationFields = acc.Split(",")
        If sum <> "" Then Me._SummationFields = sum.Split(",")
        If repl <> "" Then Me._ReplaceFields = repl.Split(",")

        ' Guarantees a non-null array, so Summation, Accumulation and InsertLine can loop over it
        ' even when no summation fields are configured.
        If _SummationFields Is Nothing Then _SummationFields = New String() {}
        ReDim _SummationFieldsDecPlaces(_SummationFields.Length - 1)
        For i As Integer = 0 To _SummationFields.Length - 1
          ' A summation entry such as "Amount(2)" is split here into field "Amount" with 2 decimal
          ' places. The name must be cleaned in the next line so later lookups by column name
          ' match.
          _SummationFieldsDecPlaces(i) = CInteger(ExtractItem(1, _SummationFields(i), "(", True).Replace(")", ""))
          _SummationFields(i) = ExtractItem(0, _SummationFields(i), "(", True)
        Next
        _EntityID = CInteger(_dtConfig.Rows(0)("EntityID"))


        If _dtConfigSpec.Rows.Count = 1 Then
          _Type = CInt(_dtConfigSpec.Rows(0)(fldType))
          _Accumulation = CBoolean(_dtConfigSpec.Rows(0)(fldAccumulation))
          _CheckMode = CBoolean(_dtConfigSpec.Rows(0)(fldCheckMode))
          _HeaderLen = CInteger(_dtConfigSpec.Rows(0)(fldHeaderLen))
          _RecLen = CInteger(_dtConfigSpec.Rows(0)(fldRecLen))
          ' Only the first character of the stored separator is kept; a NULL value leaves the
          ' default ";".
          If _dtConfigSpec.Rows(0)(fldSepChar) IsNot DBNull.Value Then _SepChar = CChar(_dtConfigSpec.Rows(0)(fldSepChar))
          _Reference = CString(_dtConfigSpec.Rows(0)(fldReference))
          _Pattern = CString(_dtConfigSpec.Rows(0)(fldPattern))
          _PathNameBackUp = CString(_dtConfigSpec.Rows(0)(fldPathNameBackUp))

          Dim UN As Object
          Dim src As String
          Dim tgt As String
          For i As Integer = 0 To _dtConfigSpecItems.Rows.Count - 1
            UN = _dtConfigSpecItems.Rows(i)(fldUsername)
            ' Spec items with no Username apply to every user; the others apply only to the
            ' matching user.
            If UN Is DBNull.Value Or (Not UN Is DBNull.Value And CString(UN) = _UserName) Then
              src = CString(_dtConfigSpecItems.Rows(i)(fldSource))
              ' "3|Amount(5,10)" becomes src "Amount(5,10)" and column "Amount". The column is
              ' named by the source name, not by Target, and FillDataTable later writes to that
              ' same name.
              If src.StartsWith("3|") Then
                src = ExtractItem(1, src, "|", True)
                tgt = ExtractItem(0, src, "(", True)
                Me.HashTable_AddOrChangeValue(_htImportDef, CString(_dtConfigSpecItems.Rows(i)(fldTarget)), src)
                Me._dtImportData.Columns.Add(tgt)
              End If
            End If
          Next
        Else
          SetProps = False
          Exit Function
        End If
      Else
        SetProps = False
        Exit Function
      End If
    Catch ex As Exception
      SetProps = False
      Exit Function
    End Try
    SetProps = True
  End Function

  ''' <summary>
  ''' Ref "Amount(3)" takes field 3 of a split line, or returns "" when the line has fewer fields.
  ''' Ref "Amount(5,10)" treats the numbers as a 1-based start and a length in the whole line, so it
  ''' returns s(0).Substring(4, 10) trimmed.
  ''' </summary>
  Private Function GetData(ByVal s() As String, ByVal Ref As String) As String
    Dim xp() As String = (ExtractItem(1, Ref, "(", True).Replace(")", "")).Split(",")
    If xp.Length = 1 Then
      If CInteger(xp(0)) > s.Length - 1 Then
        Return ""
      Else
        Return s(CInteger(xp(0)))
      End If
    Else
      Return s(0).Substring(CInteger(xp(0)) - 1, CInteger(xp(1))).Trim()
    End If
  End Function

  ''' <summary>
  ''' CSV lines are split on the separator, honouring the quote terminator. Any other type keeps the
  ''' line whole, so only position/length references make sense for it.
  ''' </summary>
  Private Function GetValues(ByVal s As String) As String()
    If _Type = ComImportBFC.TYPE.CSV Then
      Return String_Split(s, _SepChar, _TermChar)
    Else
      Return New String() {s}
    End If
  End Function

  ''' <summary>
  ''' Every raw line becomes one row, with one value per import definition. AcceptChanges leaves the
  ''' rows unchanged-state before the later steps edit them.
  ''' </summary>
  Private Sub FillDataTable()
    Dim s() As String
    Dim dr As System.Data.DataRow
    For i As Integer = 0 To _lImportData.Count - 1
      s = GetValues(_lImportData(i))
      dr = _dtImportData.NewRow
      Dim keys As ICollection = _htImportDef.Keys
      Dim k, col As String
      For Each k In keys
        col = CString(_htImportDef(k))
        Dim fn As String = ExtractItem(0, col, "(", True)
        dr(fn) = GetData(s, col)
      Next
      Me._dtImportData.Rows.Add(dr)
    Next
    Me._dtImportData.AcceptChanges()
  End Sub

  Public Sub ReadData()
    Me._lImportData = New List(Of String)
    Select Case _Type
      Case ComImportBFC.TYPE.TXT, ComImportBFC.TYPE.CSV
        ' read txt
        Me._lImportData = Me.File_ReadStringListAndMove(_Reference, _Pattern, _Encoding, Me._PathNameBackUp)
        FillDataTable()
      Case ComImportBFC.TYPE.SQL
    End Select
  End Sub


  ''' <summary>
  ''' Three reference forms: "5/10" cuts a 1-based position and a length from the raw line, a plain
  ''' number picks a split field, and anything else is a column of the same row in _dtImportData.
  ''' SepChar ChrW(0), the default of an unset Char, falls back to the configured separator.
  ''' </summary>
  Private Function GetValueFromImportData(ByVal Idx As Integer, ByVal FieldRef As String, ByVal SepChar As Char) As String
    If FieldRef.Contains("/") Then
      Dim Pos As Integer = CInteger(ExtractItem(0, FieldRef, "/", True))
      Dim Len As Integer = CInteger(ExtractItem(1, FieldRef, "/", True))
      Return Me._lImportData(Idx).Substring(Pos - 1, Len).Trim
    ElseIf IsNumeric(FieldRef) Then
      Dim sval() As String = String_Split(Me._lImportData(Idx), If(SepChar = ChrW(0), _SepChar, CStr(SepChar)), _TermChar)
      Return sval(CInteger(FieldRef))
    Else
      Return CString(_dtImportData.Rows(Idx)(FieldRef))
    End If
  End Function

  ''' <summary>
  ''' SUMINT and SUMDBL add Value to the stored total. CONCAT wraps each value in angle brackets and
  ''' skips values already present. For example, "A", "B", "A" with SepStr ", " store "&lt;A&gt;,
  ''' &lt;B&gt;".
  ''' </summary>
  Private Sub AddValueToHashTable(ByRef ht As Hashtable, ByVal Operation As String, ByVal CurrentKey As String, ByVal Value As Object, ByVal SepStr As String)
    Dim CurrentVal As String = CString(ht(CurrentKey))
    Select Case Operation
      Case "SUMINT"
        CurrentVal = (CInteger(CurrentVal) + CInteger(Value)).ToString
      Case "SUMDBL"
        CurrentVal = (CDouble(CurrentVal) + CDouble(Value)).ToString
      Case "CONCAT"
        If (CurrentVal.IndexOf("<" + CString(Value) + ">") < 0) Then
          If CurrentVal <> "" Then CurrentVal &= SepStr
          CurrentVal &= "<" & CString(Value) & ">"
        End If
    End Select
    Me.HashTable_AddOrChangeValue(ht, CurrentKey, CurrentVal)
  End Sub

  ''' <summary>
  ''' "a&gt;1,b&gt;2" yields a table mapping a to 1 and b to 2, which GetAccumValue uses to rewrite
  ''' column values.
  ''' </summary>
  Private Function MakeReplaceValuesHashTable(ByVal ReplaceRef As String) As Hashtable
    Dim Ref() As String = ReplaceRef.Split(",")
    Dim ht As New Hashtable
    For i As Integer = 0 To Ref.Length - 1
      Dim key As String = ExtractItem(0, Ref(i), ">", False)
      Dim val As String = ExtractItem(1, Ref(i), ">", False)
      Me.HashTable_AddOrChangeValue(ht, key, val)
    Next
    Return ht
  End Function


  ''' <summary>
  ''' Reference is a dot-separated chain of directives, for example "SUMDBL(Amount)" or
  ''' "REPLACE(Status).TABLE(a&gt;1,b&gt;2)". REPLACE rewrites the named column in place and returns
  ''' "". The other operations total or concatenate over all rows, grouped by the ACCUM fields when
  ''' they are given.
  ''' </summary>
  Private Function GetAccumValue(ByVal Reference As String) As String
    Dim Operation As String = ""
    Dim Reference1 As String = ""
    Dim MaxLen As Integer = 0
    Dim SepStr As String = ""
    Dim SepChar As Char
    Dim AccumFields() As String = Nothing
    Dim RefString As String = ""

    Dim ImportDataAccumRow As Hashtable
    Dim Refs() As String = Reference.Split(".")
    Dim lnTarget As String = ""
    Dim ReplaceTable As Hashtable = Nothing
    For i As Integer = 0 To Refs.Length - 1
      Dim rf As String = ExtractItem(0, Refs(i), "(", True).ToUpper
      ' v is the text inside the parentheses, with the brackets removed.
      Dim v As String = ExtractItem(1, Refs(i), "(", True).Replace("(", "").Replace(")", "")
      Select Case rf
        Case "REPLACE"
          Operation = rf
          lnTarget = v
        Case "TABLE"
          ReplaceTable = MakeReplaceValuesHashTable(v.Replace(")", "").Replace("(", ""))
        Case "CONCAT", "SUMINT", "SUMDBL"
          Operation = rf
          Reference1 = v
        Case "MAXLEN"
          MaxLen = CInteger(v)
        Case "SEPSTR"
          SepStr = v.Replace("'", "")
        Case "SEPCHAR"
          SepChar = v.Replace("'", "")(0)
        Case "ACCUM"
          AccumFields = v.Split(",")
          RefString = v
      End Select
    Next

    ImportDataAccumRow = New Hashtable
    Dim lastln As String = ""
    Dim lastv As Double = 0
    Dim lastl As Integer = 0
    Dim AccumFieldsExist As Boolean = Not AccumFields Is Nothing
    For i As Integer = 0 To _dtImportData.Rows.Count - 1
      Select Case Operation
        Case "REPLACE"
          Dim rv As String = CString(_dtImportData.Rows(i)(lnTarget))
          If ReplaceTable.Contains(rv) Then _dtImportData.Rows(i)(lnTarget) = ReplaceTable(rv)
        Case "CONCAT", "SUMINT", "SUMDBL"
          Dim refTag As String = Operation
          ' With no ACCUM list, every row goes under the key equal to the operation name. With a
          ' list, the key is the comma-joined values of the ACCUM fields for that row.
          If (AccumFieldsExist) Then
            refTag = ""
            For j As Integer = 0 To AccumFields.Length - 1
              If j > 0 Then refTag &= ","
              refTag &= GetValueFromImportData(i, AccumFields(j), SepChar)
            Next
          End If
          If Not ImportDataAccumRow.Contains(refTag) Then Me.HashTable_AddOrChangeValue(ImportDataAccumRow, refTag, "")
          Me.AddValueToHashTable(ImportDataAccumRow, Operation, refTag, GetValueFromImportData(i, Reference1, SepChar), SepStr)
      End Select
    Next

    ' The result is read under the operation-name key, which is the key used when no ACCUM list is
    ' given.
    Select Case Operation
      Case "REPLACE"
        Return ""
      Case "CONCAT"
        Return CString(ImportDataAccumRow(Operation)).Replace("<", "").Replace(">", "")
      Case "SUMINT", "SUMDBL"
        Return CString(ImportDataAccumRow(Operation))
      Case Else
        Return ""
    End Select

  End Function

  Private Function GetDBValue(ByVal DBReference As String) As String
    Dim Refs() As String = DBReference.Split(".")
    Dim Tb As String = CString(Refs(0))
    Dim ct As New Type_Conn
    Using conn As DbConnection = DB_Open(0, 1, ct)
      Dim Operation As String = ExtractItem(0, Refs(1), "(", True)
      Dim S As String = ExtractItem(1, Refs(1), "(", True).Replace(")", "")
      Dim Src() As String = S.Split(",")
      Dim Fld As String
      Dim Val As String
      Dim flt() As Type_FldVal = Nothing
      For i As Integer = 0 To Src.Length - 1
        Fld = ExtractItem(0, Src(i), "=", True)
        Val = ExtractItem(1, Src(i), "=", True).Replace(PAR_USER_COMPANYNUMBER, _CompanyNumber).Replace(PAR_USER_USERNAME, _UserName)
        TypeFldVal_Set(flt, Fld, Val)
      Next
      Return CString(Table_GetFieldValue(ct, Operation, flt, Refs(2)))
    End Using
  End Function

  Private Sub SetConditionalValue(ByVal Source As String, ByVal Target As String)
    Dim src As String
    Dim FldVariable As String
    Dim ConditionalValues As String
    Dim ConditionalValue As String
    Dim FldTarget As String

    '  src:  4|If(Bezahltdatum,K1.STRNO(42))
    src = Source.Split("|")(1)            ' If(Bezahltdatum,K1.STRNO(42))
    ' After the first dot-part, every further part "ACT(v1,v2)" lists the values that select ACT.
    ' ConditionalValue is the default when none match.
    ConditionalValues = ExtractItem(1, src.Split(".")(0), "(", True).Replace(")", "")
    FldVariable = ExtractItem(0, ConditionalValues, ",", True)
    ConditionalValue = ExtractItem(1, ConditionalValues, ",", False)

    ' Target has the form "Table.Field", and only the field name becomes the column filled here.
    FldTarget = GetAssignmentFieldName(Target)
    ' If the variable column does not exist, no rows change.
    If _dtImportData.Columns.Contains(FldVariable) Then
      If Not _dtImportData.Columns.Contains(FldTarget) Then
        _dtImportData.Columns.Add(FldTarget)
      End If
      ' For "If(Status,N).Y(1,2).Z(3)", a row with Status "2" gets "Y" and a row with Status "5"
      ' gets "N". The first listed part that matches wins.
      For r As Integer = 0 To _dtImportData.Rows.Count - 1
        Dim v As String = CString(_dtImportData.Rows(r)(FldVariable))
        Dim c As String = ""
        For i As Integer = 1 To src.Split(".").Length - 1
          Dim act As String = ExtractItem(0, src.Split(".")(i), "(", True)
          Dim vs() As String = ExtractItem(1, src.Split(".")(i), "(", True).Replace(")", "").Split(",")
          For Each s As String In vs
            If s = v Then
              c = act
              Exit For
            End If
          Next
          If c <> "" Then Exit For
        Next
        If c = "" Then c = ConditionalValue
        _dtImportData.Rows(r)(FldTarget) = c
      Next
    End If
    Me._dtImportData.AcceptChanges()
  End Sub

  ''' <summary>
  ''' Parts joined by "+" are concatenated in order. For example, "'INV-'+1|CONCAT(No)" gives "INV-"
  ''' followed by the joined No values. Quoted parts lose only their first and last character, and
  ''' an unknown numeric prefix adds nothing.
  ''' </summary>
  Private Function GetConfigIndividualString(ByVal Source As String) As String
    Dim actsrc() As String = Source.Split("+")
    Dim tsrc As String = ""
    For i As Integer = 0 To actsrc.Length - 1
      Dim acti As String = actsrc(i)
      Dim sval As String = ""
      If acti.StartsWith("'") Then
        sval = acti.Substring(1, acti.Length - 2)
      Else
        Dim t As String() = acti.Split("|")
        Select Case CInteger(t(0))
          Case 0
            sval = GetDBValue(CString(t(1)))
          Case 1, 2
            sval = GetAccumValue(CString(t(1)))
        End Select
      End If
      tsrc &= sval
    Next

    Return tsrc
  End Function

  ''' <summary>
  ''' Appends one result row to dt. When LineIdx is 0 or more, summation columns keep their
  ''' accumulated totals rounded to the configured decimals, and every other column is copied from
  ''' row LineIdx of dt_cumul. Vals is indexed by column position, so dt and dt_cumul must share the
  ''' same column order.
  ''' </summary>
  Private Sub InsertLine(ByRef dt As DataTable, _
                         ByVal SumFields() As String, _
                         ByVal SumFieldsStellen() As Integer, _
                         ByVal CumulFields() As String, _
                         ByVal ReplaceFields() As String, _
                         ByVal Vals() As Object, _
                         ByVal dt_cumul As DataTable, _
                         ByVal LineIdx As Integer, _
                         ByVal Verdichtung As Integer)

    Dim CumulField As String
    Dim row_pos As Integer
    If LineIdx >= 0 Then

      Dim isSumField As Boolean
      For i As Integer = 0 To dt_cumul.Columns.Count - 1
        Dim col As String = dt_cumul.Columns(i).ColumnName.ToUpper

        isSumField = False
        For j As Integer = 0 To SumFields.Length - 1
          isSumField = SumFields(j).ToUpper = col
          If isSumField Then
            Vals(i) = Double_Round(CDouble(Vals(i)), SumFieldsStellen(j))
            Exit For
          End If
        Next
        If Not isSumField Then Vals(i) = CString(dt_cumul.Rows(LineIdx)(i))
      Next
      ' Key fields are stored trimmed, the same form Accumulation used when comparing group keys.
      For i As Integer = 0 To CumulFields.Length - 1
        CumulField = CumulFields(i)
        row_pos = dt.Columns(CumulField).Ordinal
        Vals(row_pos) = CString(dt_cumul.Rows(LineIdx)(CumulField)).Trim
      Next
    End If

    ' Each definition "Field^alt1^alt2" applies when the group holds more than one row or the
    ' field is empty. The alternatives are tried in order until one gives a non-empty value or the
    ' last one is reached; an empty result keeps the original value.
    For i As Integer = 0 To If(ReplaceFields Is Nothing, -1, ReplaceFields.Length - 1)
      Dim ReplaceDef As String = ReplaceFields(i)
      Dim v() As String = ReplaceDef.Split("^")
      Dim FieldName As String = v(0)
      Dim FieldPos As Integer = dt.Columns(FieldName).Ordinal
      Dim ReplaceOrg As String = CString(Vals(FieldPos)).Trim
      Dim counter As Integer = 0
      Dim ready As Boolean = False
      If Verdichtung > 1 Or ReplaceOrg = "" Then
        Dim Found As Boolean = False
        Do
          counter += 1
          Dim Field As String = ExtractItem(counter, ReplaceDef, "^", True)
          Dim ReplaceWert As String = FormelWerte(dt_cumul, LineIdx, Field, False, 0, 0, Nothing)
          If ReplaceWert = "" Then ReplaceWert = ReplaceOrg
          Vals(FieldPos) = ReplaceWert
          If CString(Vals(FieldPos)).Trim <> "" Or (counter = v.Length - 1) Then ready = True
        Loop Until ready = True
      End If
    Next

    dt.Rows.Add(Vals)
  End Sub

  ''' <summary>
  ''' Each addend and the running total are rounded to the field's decimals before adding. The
  ''' totals are stored back as strings, which GetSumValue converts.
  ''' </summary>
  Private Sub Summation()
    Me._htSummation = New Hashtable
    If Me._SummationFields Is Nothing Then Exit Sub
    For i As Integer = 0 To Me._SummationFields.Length - 1
      Me._htSummation.Add(Me._SummationFields(i), "0")
    Next
    Dim v As Double
    For rowindex As Integer = 0 To _dtImportData.Rows.Count - 1
      For i As Integer = 0 To Me._SummationFields.Length - 1
        v = Double_Round(CDouble(Me._htSummation(Me._SummationFields(i))), Me._SummationFieldsDecPlaces(i))
        v += Double_Round(CDouble(_dtImportData.Rows(rowindex)(Me._SummationFields(i))), Me._SummationFieldsDecPlaces(i))
        Me._htSummation(Me._SummationFields(i)) = CString(v)
      Next
    Next
  End Sub


  ''' <summary>
  ''' Needs _AccumulationFields whenever accumulation is switched on. Grouping works by key change,
  ''' so rows with equal keys must be adjacent in dt. Rows whose key is empty are skipped entirely.
  ''' </summary>
  Private Sub Accumulation()
    If Not Me._Accumulation Then Exit Sub
    If Me._dtImportData.Rows.Count = 0 Then Exit Sub

    Dim flds() As Type_FldVal = Nothing
    For i As Integer = 0 To Me._AccumulationFields.Length - 1
      TypeFldVal_Set(flds, Me._AccumulationFields(i))
    Next
    Dim dt As System.Data.DataTable = DataTable_Select(_dtImportData, Nothing, Nothing, flds, False)
    Dim lckey As String = ""
    Dim ckey As String = ""
    Dim row As Integer = 0
    Dim lastIdx As Integer = -1
    ' Holds the running sums of the current group. For the first row, CDouble(Nothing) is 0, so
    ' the Else branch starts the group correctly.
    Dim newrow() As Object = New Object(_dtImportData.Columns.Count - 1) {}
    _dtImportDataAccumulated = _dtImportData.Clone
    For i As Integer = 0 To dt.Rows.Count - 1
      ckey = ""
      For j As Integer = 0 To Me._AccumulationFields.Length - 1
        ckey &= CString(dt.Rows(i)(Me._AccumulationFields(j))).Trim
      Next
      If ckey = "" Then Continue For
      ' When the key changes, the finished group is written from its last row (lastIdx) and the sums
      ' restart with the current row. row counts the group size, which InsertLine uses to decide
      ' on replacements.
      If ckey <> lckey And lastIdx >= 0 Then
        ' Insert line
        Me.InsertLine(_dtImportDataAccumulated, _SummationFields, _SummationFieldsDecPlaces, _AccumulationFields, _ReplaceFields, newrow, dt, lastIdx, row)
        ' For keys A, A, B, reaching B writes group A with row = 2, then restarts the count and
        ' sums from B's own values.
        row = 1
        ReDim newrow(0 To _dtImportData.Columns.Count - 1)
        For k As Integer = 0 To Me._SummationFields.Length - 1
          Dim col As Integer = Me._dtImportData.Columns(Me._SummationFields(k)).Ordinal
          newrow(col) = Double_Round(CDouble(dt.Rows(i)(Me._SummationFields(k))), Me._SummationFieldsDecPlaces(k))
        Next
      Else
        row += 1
        For k As Integer = 0 To Me._SummationFields.Length - 1
          Dim col As Integer = Me._dtImportData.Columns(Me._SummationFields(k)).Ordinal
          newrow(col) = CDouble(newrow(col)) + Double_Round(CDouble(dt.Rows(i)(Me._SummationFields(k))), Me._SummationFieldsDecPlaces(k))
        Next
      End If
      lckey = ckey
      lastIdx = i
    Next
    ' Writes the final group, which no later key change would flush.
    If lastIdx >= 0 Then Me.InsertLine(_dtImportDataAccumulated, _SummationFields, _SummationFieldsDecPlaces, _AccumulationFields, _ReplaceFields, newrow, dt, lastIdx, row)
  End Sub

  ''' <summary>
  ''' Builds a string for each spec item that is not "3|" or "4|" and stores it under its Target.
  ''' Empty results are not stored, so an earlier value for that key stays.
  ''' </summary>
  Public Sub ExecuteConfigIndividual()
    Dim UN As String = ""
    For i As Integer = 0 To Me._dtConfigSpecItems.Rows.Count - 1
      UN = CString(_dtConfigSpecItems.Rows(i)(fldUsername))
      If (UN = "") Or (UN = _UserName) Then
        Dim src As String = CString(_dtConfigSpecItems.Rows(i)(fldSource))
        If Not src.StartsWith("3|") And Not src.StartsWith("4|") Then
          Dim t As String = GetConfigIndividualString(src).Trim
          If t <> "" Then
            Me.HashTable_AddOrChangeValue(_htAssignment, CString(_dtConfigSpecItems.Rows(i)(fldTarget)), t)
          End If
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' Runs SetConditionalValue for each "4|" item that applies to this user, adding or overwriting
  ''' the target column in _dtImportData.
  ''' </summary>
  Public Sub ReplaceConditionalValues()
    Dim UN As String = ""
    For i As Integer = 0 To Me._dtConfigSpecItems.Rows.Count - 1
      UN = CString(_dtConfigSpecItems.Rows(i)(fldUsername))
      If (UN = "") Or (UN = _UserName) Then
        Dim src As String = CString(_dtConfigSpecItems.Rows(i)(fldSource))
        Dim tgt As String = CString(_dtConfigSpecItems.Rows(i)(fldTarget))
        If src.StartsWith("4|") Then
          Me.SetConditionalValue(src, tgt)
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' A new key stores DBNull as the text "NULL" and any other value as a string, while an existing
  ''' key takes val unchanged. A Nothing table is created and handed back through ByRef.
  ''' </summary>
  Public Sub HashTable_AddOrChangeValue(ByRef ht As Hashtable, ByVal key As String, ByVal val As Object)
    If ht Is Nothing Then ht = New Hashtable
    If ht.Contains(key) Then
      ht(key) = val
    Else
      Dim s As String = ""
      If val Is DBNull.Value Then
        s = "NULL"
      Else
        s = CString(val)
      End If
      ht.Add(key, s)
    End If
  End Sub
  ''' <summary>
  ''' Every file in PathName matching Pattern is appended to a single list. Encoding 0 means UTF-8;
  ''' any other number is used as a code page.
  ''' </summary>
  Public Function File_ReadStringListAndMove(ByVal PathName As String, ByVal Pattern As String, ByVal Encoding As Integer, ByVal BackUpPath As String) As List(Of String)
    Dim sl As New List(Of String)
    Dim emptystr As String = ""
    Dim Enc As System.Text.Encoding = System.Text.Encoding.UTF8
    If Encoding > 0 Then Enc = System.Text.Encoding.GetEncoding(Encoding)
    Dim di As New System.IO.DirectoryInfo(PathName)
    Dim afi As System.IO.FileInfo() = di.GetFiles(Pattern)
    For Each fi As System.IO.FileInfo In afi
      ' read file data
      File_ReadStringList(fi.FullName, Enc, False, sl, emptystr)

      ' With an empty BackUpPath the files stay in place. With a BackUpPath that does not exist,
      ' the files also stay in place.
      If Not BackUpPath = "" Then
        If Dir_Exists(BackUpPath) Then
          ' The copy overwrites any file of the same name in the backup folder before the original
          ' is deleted.
          File_Copy(fi.FullName, System.IO.Path.Combine(BackUpPath, fi.Name), True)
          File_Delete(fi.FullName)
        End If
      End If
    Next
    Return sl
  End Function
End Class
