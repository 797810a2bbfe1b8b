' Holds one form's field, formula and grid definitions and the detail DataSet being edited, and
' saves, snapshots, validates and calculates that form. Data_SaveRow turns one DataTable row into
' typed field values and inserts it. The key returned for the main row is passed on to the detail
' rows saved after it. dsInputList keeps XML snapshots of List_Details as an undo/redo history,
' and each new snapshot also writes an auto-save file. Field_CheckValue checks one entry against
' mandatory, regex, type and resource rules, and CalcFormulas evaluates the formula table row by
' row, keeping intermediate results in numbered slots.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Xml
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class COMFormProps

#Region "Property"

    Public IDType As IDS
    Public FormTyp As Integer
    Public FrmName As String

    ''' <summary>
    ''' Field definitions, one row per form field, found through the W(2032) column; they also carry
    ''' the Changed, Feldname, Text and RTFText values used below.
    ''' </summary>
    Public List_Fields As DataTable
    Public List_Formulas As DataTable
    ''' <summary>
    ''' Grid definitions matched by table name in the W(2088) column; each gives a detail table its
    ''' parent relation prefix (W(2087)) and IDTyp.
    ''' </summary>
    Public List_FormGrids As DataTable
    Public List_Details As DataSet

    ''' <summary>
    ''' Left holding the last resource code tested by Field_CheckValue.
    ''' </summary>
    Public RessCodeCheck As String

    ''' <summary>
    ''' Undo history: each entry is List_Details serialized to XML without schema; dsInputListPtr
    ''' marks the current entry and is -1 while the list is empty.
    ''' </summary>
    Public dsInputList As New List(Of String)
    Public dsInputListPtr As Integer = -1
    Private AutoSaveFehlerGemeldet As Boolean

#End Region

#Region "private"

    ''' <summary>
    ''' Inserts row Idx of dt into table dt.TableName and returns Table_RecInsert's result, which is
    ''' also written into the row's W(2006) column. Save the main row first so MainID is set.
    ''' Position and ParID carry over between calls: pass the previous row's ParID as ParIDVorh so
    ''' numbering restarts under each new parent.
    ''' </summary>
    Private Function Data_SaveRow(ByRef conn As Type_Conn, ByVal FormName As String, ByVal Main As Boolean, ByVal Idx As Integer,
                                  ByRef Position As Integer,
                                  ByRef dt As DataTable, ByRef MainID As Object, ByRef ParID As Object, ByVal ParIDVorh As Object,
                                  ByVal StandardValues As Type_DBStandardValues,
                                  ByVal AnzErrSemantik As Integer) As Object
        Dim FldVal() As Type_FldVal = Nothing
        Dim CheckNew As Boolean
        Dim tn As String

        tn = dt.TableName 'Tabellen NAme
        ParID = 0

        For i As Integer = 0 To dt.Columns.Count - 1
            Dim Feldname As String = dt.Columns(i).ColumnName

            Dim Wert As String = CString(dt.Rows(Idx)(i))

            ' Only columns with a definition in List_Fields, a non-empty data type and a non-empty
            ' value are written; every other column is left out of the insert.
            Dim rows() As DataRow = List_Fields.Select(W(2032) + " = '" + Feldname + "'")

            If rows.Length > 0 Then
                Dim Datentyp As String = CString(rows(0)(W(2077)))
                Dim Format As String = CString(rows(0)(W(2046)))
                Dim Schriftart As Long = CLong(rows(0)("Schriftart"))

                If Datentyp <> "" And Wert <> "" Then
                    Dim attr As Type_FieldAttr = Nothing
                    Format_GetAttr(Me, Format, Schriftart, Datentyp, attr)

                    ' Only the part of the data type before any "(" selects the type tag; a type
                    ' outside these cases adds no value for that column.
                    Select Case ExtractItem(0, Datentyp, "(").ToUpper
                        Case "DATETIME", "DATE"
                            TypeFldVal_Set(FldVal, Feldname, Wert, W(7006))
                        Case "INTEGER", "LONG"
                            TypeFldVal_Set(FldVal, Feldname, Wert, W(7001))
                        Case "TEXT", "MEMO", "STEXT", "MTEXT", "MULTI", "SINGLE128"
                            TypeFldVal_Set(FldVal, Feldname, Wert)
                        Case "DOUBLE"
                            TypeFldVal_Set(FldVal, Feldname, Wert, W(7007))
                        Case "BOOLEAN"
                            TypeFldVal_Set(FldVal, Feldname, Wert, W(7008))

                    End Select
                End If

            End If
            'Values set
        Next

        ' A main row gets MainID as its own key; a detail row links to MainID instead and gets its
        ' own key further down.
        If Main Then
            TypeFldVal_Set(FldVal, W(2006), MainID, ID_GetType(IDType))
        Else  'SET_ID
            'Pointer in DetailTabelle auf Hauptsatz einstellen  -> zt danach nicht mehr interressant 13.2.06
            dt.Rows(Idx)(W(2078)) = MainID 'ID_str.ID
            TypeFldVal_Set(FldVal, W(2078), MainID, W(IDType))

            'Parameter aus Spalten ermitteln
            Dim IDTyp As IDS = IDS.LONGSET
            Dim PrntID_Str As String = ""
            ' The grid definition for this detail table supplies the parent relation prefix and
            ' the ID type; with no match IDTyp stays LONGSET and no parent value is written.
            Dim rows() As DataRow = List_FormGrids.Select(W(2088) & " = '" + tn + "'")


            If rows.Length > 0 Then
                PrntID_Str = CString(rows(0)(W(2087)))
                IDTyp = CInteger(rows(0)("IDTyp"))
            End If

            If PrntID_Str <> "" Then
                ' The DataSet relation must be named prefix + "_" + table name; a row without a
                ' parent row falls back to MainID as its parent.
                Dim drParent As DataRow = dt.Rows(Idx).GetParentRow(PrntID_Str + "_" + tn)
                If drParent Is Nothing Then
                    ParID = MainID
                Else
                    ParID = drParent(W(2006))
                End If

                'Aktualisieren
                If dt.Columns(W(2065)).DataType.Name.ToLower = "int32" Then
                    TypeFldVal_Set(FldVal, W(2065), ParID, W(7001))
                Else
                    TypeFldVal_Set(FldVal, W(2065), ParID, W(7000))
                End If
            End If


            'Position 
            If Not Objects_Equal(ParID, ParIDVorh) Then Position = 0
            ' Example: three rows under parent 7, then one under parent 9, get positions 1, 2, 3,
            ' then 1, provided each call passes the previous ParID as ParIDVorh.
            Position += 1
            TypeFldVal_Set(FldVal, W(2071), Position, W(7001))

            Dim newIDs As Object = Nothing
            ' Only TEXTSET tables get a generated key here; for any other ID type newIDs stays
            ' Nothing.
            If IDTyp = IDS.TEXTSET Then
                newIDs = Field_GetTextAutoID(Now, Position) 'ggf ParID nicht übergeben
            End If
            TypeFldVal_Set(FldVal, W(2006), newIDs, ID_GetType(IDTyp))

        End If

        ' Detail rows always pass CheckNew True; a main row does so only when it has no MainID
        ' yet.
        CheckNew = Not Main
        If Main And MainID Is Nothing Then CheckNew = True

        Data_SaveRow = Table_RecInsert(conn, tn, FldVal, CheckNew, True, StandardValues)

        ' The returned key goes back into the row, so later child rows reading drParent(W(2006))
        ' see it; parents must therefore be saved before their children.
        dt.Rows(Idx)(W(2006)) = Data_SaveRow

        If Main Then MainID = Data_SaveRow


    End Function

    ''' <summary>
    ''' Clears the Changed flag of every field definition; CalcFormulas calls it before evaluating.
    ''' </summary>
    Public Sub FieldChanged_Reset()
        For i As Integer = 0 To List_Fields.Rows.Count - 1
            List_Fields.Rows(i).Item("Changed") = 0
        Next
    End Sub

    ''' <summary>
    ''' Resets the pointer to -1, which dsInputList_Add treats as having no current entry, so
    ''' nothing is truncated on the next add.
    ''' </summary>
    Public Sub dsInputList_Clear()
        dsInputList.Clear()
        dsInputListPtr = -1
    End Sub

    ''' <summary>
    ''' GotoFirst and GotoLast only move the pointer; unlike GotoNext and GotoPrev they do not
    ''' reload List_Details.
    ''' </summary>
    Public Sub dsInputList_GotoFirst()
        Me.dsInputListPtr = 0
    End Sub

    Public Sub dsInputList_GotoLast()
        Me.dsInputListPtr = dsInputList.Count - 1
    End Sub

    ''' <summary>
    ''' Redo step: the pointer stops at the last entry, and List_Details is reloaded from the entry
    ''' it points to even when it did not move, so at least one entry must exist.
    ''' </summary>
    Public Sub dsInputList_GotoNext()
        If Me.dsInputListPtr < (dsInputList.Count - 1) Then
            Me.dsInputListPtr = Me.dsInputListPtr + 1
        End If

        DataSet_FromXmlString(Me.List_Details, dsInputList(Me.dsInputListPtr), XmlReadMode.IgnoreSchema)

    End Sub

    ''' <summary>
    ''' Undo step: mirrors GotoNext but stops at entry 0.
    ''' </summary>
    Public Sub dsInputList_GotoPrev()
        If Me.dsInputListPtr > 0 Then
            Me.dsInputListPtr = Me.dsInputListPtr - 1
        End If
        DataSet_FromXmlString(Me.List_Details, dsInputList(Me.dsInputListPtr), XmlReadMode.IgnoreSchema)
    End Sub

    ''' <summary>
    ''' Records the current List_Details as a history entry and writes the auto-save file at
    ''' AutoSavePath.
    ''' </summary>
    Public Sub dsInputList_Add(ByVal AutoSavePath As String)

        If Me.List_Details Is Nothing Then Exit Sub

        Try
            If Me.dsInputListPtr >= 0 Then
                ' Entries after the pointer form the redo branch and are dropped first; example:
                ' pointer 1 with 4 entries removes 2, leaving entries 0 and 1.
                Me.dsInputList.RemoveRange(Me.dsInputListPtr + 1, Me.dsInputList.Count - Me.dsInputListPtr - 1)
            End If

            Dim XmlString As String = DataSet_ToXmlString(Me.List_Details, XmlWriteMode.IgnoreSchema)

            Try
                ' FormTyp 1 saves the whole detail DataSet with its schema; other form types save
                ' the field texts through Form_WriteXML.
                If Me.FormTyp = 1 Then
                    Me.List_Details.WriteXml(AutoSavePath, XmlWriteMode.WriteSchema)
                Else
                    Me.Form_WriteXML(AutoSavePath)
                End If
            Catch ex As Exception
                ' A failed auto-save is told once per form and costs no undo entry.
                If Not AutoSaveFehlerGemeldet Then MsgBox(AutoSavePath & ": " & ex.Message, MsgBoxStyle.Exclamation)
                AutoSaveFehlerGemeldet = True
            End Try

            ' An empty serialization adds no entry, though the auto-save above has already run.
            If XmlString = "" Then Exit Sub 'Fehler??

            Dim NewEntry As Boolean = True

            If Me.dsInputList.Count > 0 Then
                ' After the truncation the last entry is the current one, so a snapshot equal to
                ' it is not stored twice and the pointer stays where it is.
                NewEntry = (XmlString <> Me.dsInputList(Me.dsInputList.Count - 1))
            End If

            If (NewEntry) Then
                Me.dsInputList.Add(XmlString)
                Me.dsInputListPtr = Me.dsInputList.Count - 1
            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "Schreiben Formular in XML Alphagram"

    ''' <summary>
    ''' Writes the form as a two-table XML file with schema: one header row carrying FrmName and one
    ''' detail row per non-blank field text. The selects on TBL.DOCUMENT and TBL.DOCUMENTDETAILS are
    ''' keyed by ID_Dummy values, and their tables supply the rows added below; if either returns
    ''' Nothing, no file is written.
    ''' </summary>
    Public Sub Form_WriteXML(ByVal Path As String)
        Dim dt_REP As New DataTable, dt_REPD As New DataTable
        Dim ds As DataSet
        Dim conn As New Type_Conn


        Dim FldVal() As Type_FldVal = Nothing : TypeFldVal_Set(FldVal, W(2006), ID_Dummy(IDType), ID_GetType(IDType))
        Dim FldVal_PRN_G() As Type_FldVal = Nothing : TypeFldVal_Set(FldVal_PRN_G, W(2006), ID_Dummy(IDS.LONGSET), ID_GetType(9000))

        Using DB_Open(0, True, conn)
            dt_REP = Table_Select(conn, TBL.DOCUMENT, False, Nothing, FldVal, Nothing, Nothing)
            If dt_REP Is Nothing Then Exit Sub

            dt_REPD = Table_Select(conn, TBL.DOCUMENTDETAILS, False, Nothing, FldVal_PRN_G, Nothing, Nothing)
            If dt_REPD Is Nothing Then Exit Sub
        End Using

        ds = New DataSet

        ' The header row gets the default record marks from glb_Par and the form name; the table
        ' is renamed before writing.
        Dim dr_REP As DataRow = dt_REP.NewRow
        dr_REP(W(2095)) = glb_Par.RecMarkDefault.PartnerNr
        dr_REP(W(2049)) = glb_Par.RecMarkDefault.MandantenNr
        dr_REP(W(2012)) = glb_Par.RecMarkDefault.UserInsert
        dr_REP(W(2010)) = glb_Par.RecMarkDefault.UserTimeInsert
        dr_REP(W(2013)) = glb_Par.RecMarkDefault.UserLastChange
        dr_REP(W(2011)) = glb_Par.RecMarkDefault.UserTimeLastChange
        dr_REP(W(2056)) = FrmName
        dr_REP(W(2068)) = 0
        dt_REP.Rows.Add(dr_REP)
        ds.Tables.Add(dt_REP)
        ds.Tables(0).TableName = "PriraLioHeader"

        For i As Integer = 0 To Me.List_Fields.Rows.Count - 1
            Dim Feldname As String = CString(Me.List_Fields.Rows(i).Item("Feldname"))
            Dim Text As String = CString(Me.List_Fields.Rows(i).Item("Text"))
            Dim RTFText As String = CString(Me.List_Fields.Rows(i).Item("RTFText"))

            ' Each field yields up to two detail rows: the plain text with W(2043) set to 0 and
            ' the RTF text with W(2043) set to 1; a field whose texts are both blank yields none.
            If Text.Trim <> "" Then
                Dim dr_rd As DataRow = dt_REPD.NewRow
                dr_rd(W(2071)) = 0
                dr_rd(W(2072)) = 0
                dr_rd(W(2032)) = Feldname
                dr_rd(W(2059)) = Text
                dr_rd(W(2043)) = 0
                dt_REPD.Rows.Add(dr_rd)
            End If

            If RTFText.Trim <> "" Then
                Dim dr_rd As DataRow = dt_REPD.NewRow
                dr_rd(W(2071)) = 0
                dr_rd(W(2072)) = 0
                dr_rd(W(2032)) = Feldname
                dr_rd(W(2059)) = RTFText
                dr_rd(W(2043)) = 1
                dt_REPD.Rows.Add(dr_rd)
            End If

        Next

        ds.Tables.Add(dt_REPD)

        ' WriteXml to a path replaces any existing file there.
        ds.WriteXml(Path, XmlWriteMode.WriteSchema)

    End Sub

#End Region

#Region "BerechnungsLogiken für Formeln"

    ''' <summary>
    ''' Reads column W(2046) of the TBL.FELDFORMATE row whose ID is Fmt. Returns "" when the
    ''' connection fails, when the select returns Nothing, or when the match count is not exactly
    ''' one. The connection is closed before the result is checked.
    ''' </summary>
    Public Function FieldFormat_Get(ByVal Fmt As Integer) As String

        Dim conn As New Type_Conn
        Dim dt As DataTable
        Dim FldVal(0) As Type_FldVal

        FldVal(0).Name = W(2006) : FldVal(0).Value = Fmt : FldVal(0).Typ = "INTEGER"
        If DB_Open(1, conn) <> ERR_SUCCESS Then Return ""

        dt = Table_Select(conn, TBL.FELDFORMATE, False, Nothing, FldVal, Nothing, Nothing)
        DB_Close(conn)
        If dt Is Nothing Then Return ""

        If dt.Rows.Count = 1 Then Return dt.Rows(0)(W(2046)).ToString
        Return ""
    End Function

    ''' <summary>
    ''' True when Fmt is blank, starts with "=", or its regex matches the whole of Val. Example: Fmt
    ''' "\d{3}" on Val "1234" matches only "123", which differs from Val, so the result is False.
    ''' </summary>
    Public Function Field_CheckMatch(ByVal Val As String, ByVal Fmt As String) As Boolean

        If Fmt.Trim = "" Then Return True
        If Fmt.Substring(0, 1) = "=" Then Return True

        Dim NewMatch As Match
        NewMatch = Regex.Match(Val, Fmt)

        Return (NewMatch.Success And NewMatch.Value = Val)

    End Function

    ''' <summary>
    ''' Returns a code string: "0" valid, "8001" for a blank mandatory (Feldart "P") field, "8002"
    ''' for a regex mismatch, "8005" for a bad date, "8006" for a non-numeric double, "8003" when
    ''' the value is not found in a resource. Valid DATE, DATETIME and DOUBLE values return before
    ''' any resource check. Ress is reset and, when resources are checked, filled for the caller.
    ''' </summary>
    Public Function Field_CheckValue(ByVal Val As String, ByVal r As DataRow, ByVal FieldListMode As Boolean, ByVal CheckRess As String, ByRef Ress As COMRessource()) As String
        Dim dr() As DataRow
        Dim x As Integer = 0
        Dim Datentyp As String, Fmt As String
        Dim FlsAnz As Integer
        Dim msg As String = "0"
        Dim Err As Boolean
        Dim warning_Ress_mulitple As Boolean
        Dim ScrBeforeDialog As Boolean
        Dim check_empty As Boolean
        Dim Suchb_check As Boolean
        Dim RessOption As Boolean

        Ress = Nothing

        'Pflichtfeld check
        If CString(r("Feldart")) = "P" And Val.Trim = "" Then Return "8001"

        ' A blank value that is not mandatory is accepted without any further check.
        If Val.Trim = "" Then Return "0"

        Datentyp = CString(r(W(2077)))
        Fmt = CString(r(W(2089)))

        'Check Format
        'Wenn kein Format angegeben ist -> Vorgaben aus System nehmen
        If Field_CheckMatch(Val, Fmt) = False Then
            Return "8002"
        End If

        Select Case Datentyp
            Case "DATE"
                If IsDate(Val) Then Return "0"
                Return "8005" 'FORMAT

            Case "DATETIME"
                If IsDate(Val) Then Return "0"
                Return "8005"

            Case "DOUBLE"
                If IsNumeric(Val) Then Return "0"
                Return "8006"

        End Select


        'Suchbutton check
        warning_Ress_mulitple = True
        ScrBeforeDialog = True
        check_empty = True
        Suchb_check = True
        RessOption = True
        FlsAnz = 0

        ' CheckRess is a String used as a condition, so it is converted to Boolean and must hold a
        ' value such as "True", "False" or a number.
        If CheckRess Then
            Dim Ressource As String = Field_GetRessCode(r, warning_Ress_mulitple, ScrBeforeDialog, check_empty, Suchb_check, RessOption, FlsAnz)
            If Ressource <> "" Then
                Dim FlsCount As Integer = ItemCount(Ressource, ";")

                ' One Ress slot per ";"-separated code from Field_GetRessCode.
                ReDim Ress(FlsCount - 1)
                For x = 0 To FlsCount - 1
                    'Ressourcencode wird nur beim ersten vorhandenen Eingabeversuch verglichen
                    Err = (x = FlsAnz)

                    ' Every code is loaded and filtered, but only the entry at index FlsAnz may
                    ' change msg; example: codes "A;B" with FlsAnz 1 let B decide. With FlsAnz
                    ' outside the list, msg stays "0".
                    RessCodeCheck = ExtractItem(x, Ressource, ";")

                    Ress(x) = GetRessource(RessCodeCheck, False)

                    If Not Ress(x) Is Nothing Then
                        Dim FldNameF As String = CString(r(W(2032)))
                        If Not Ress(x).dt_ressourcefields Is Nothing Then
                            If Ress(x).dt_ressourcefields.Rows.Count = 1 And FieldListMode Then
                                If Err Then msg = "0"
                            End If

                            ' The mapping row is the one for this form field or the wildcard "*";
                            ' anything other than exactly one such row accepts the value.
                            dr = Ress(x).dt_ressourcefields.Select("FeldnameFormular = '" & FldNameF & "' OR FeldnameFormular = '*'")
                            If dr.Length = 1 Then
                                Dim FeldNameT As String = CString(dr(0)("FeldnameTabelle"))

                                Dim FldVal() As Type_FldVal = Nothing : TypeFldVal_Set(FldVal, FeldNameT, Val)
                                ' The filtered rows stay in Ress(x).dt_select for the caller; an
                                ' empty result gives "8003".
                                Ress(x).dt_select = DataTable_Select(Ress(x).dt, Nothing, FldVal, Nothing, False)

                                If DataTable_IsEmpty(Ress(x).dt_select) Then
                                    If Err Then msg = "8003"
                                ElseIf Ress(x).dt_select.Rows.Count >= 1 Then
                                    If Err Then msg = "0"
                                Else
                                    If Err Then msg = "8003"
                                End If
                            Else
                                If Err Then msg = "0"
                            End If
                        Else
                            If Err Then msg = "0"
                        End If
                    Else
                        If Err Then msg = "0"
                    End If
                Next

                'Messages für weitere Feldtypen unterdrücken
                If CString(r("Feldart")) = "N" Then msg = "0"


            End If

        End If


        Return msg

    End Function

    ''' <summary>
    ''' Evaluates each row of List_Formulas in table order; a formula reads target=FUNC(a,b,...).
    ''' Parameters are field references starting with "[", earlier results "*n", or literal numbers.
    ''' A result goes either to a field or to slot n of FormatStar_Arr, so a slot must be filled by
    ''' an earlier row than the one reading it. Always returns True.
    ''' </summary>
    Public Function CalcFormulas() As Boolean

        Dim Ziel As String
        Dim Formel As String
        Dim dt_FRM As DataTable = List_Formulas
        Dim i As Integer, x As Integer
        Dim Varx As String
        Dim Funktion As String
        Dim Params As String
        Dim ParamsC As String
        Dim Total As String
        Dim NextFormatStar As Integer
        Dim FormatStar As Integer
        Dim ParamsCs As String
        Dim FormatStar_Arr() As String = Nothing

        NextFormatStar = 0
        FieldChanged_Reset()

        For i = 0 To dt_FRM.Rows.Count - 1
            Formel = CString(dt_FRM.Rows(i)("Formel"))

            Ziel = ExtractItem(0, Formel, "=")
            Params = ExtractItem(1, Formel, "=")

            Funktion = UCase(ExtractItem(0, Params, "()"))
            ParamsC = ExtractItem(1, Params, "()")

            ' SUM and PROD start from their identity values; DIV and DIFF take their first
            ' parameter as the start value. Any other function name is kept as text and assigned
            ' to the target without calculation.
            Select Case Funktion
                Case "SUM" : Total = "0"
                Case "PROD" : Total = "1"
                Case "DIV" : Total = "0"
                Case "DIFF" : Total = "0"
                Case Else : Total = Funktion

            End Select

            FormatStar = 0                      'Nullstellen pro Operation
            If Funktion = "SUM" Or Funktion = "PROD" Or Funktion = "DIV" Or Funktion = "DIFF" Then
                For x = 0 To ItemCount(ParamsC, ",") - 1    'durch alle Paramter gehen und rechnen  ...+...+...-...
                    ParamsCs = "0"
                    Varx = ExtractItem(x, ParamsC, ",")     'Parameter name holen z.B. *1    *3

                    Select Case Left(Varx, 1)
                        Case "["
                            ParamsCs = FieldValue_Get(Varx)     'Feldname auslesen 
                        Case "*"
                            FormatStar = CInt(Mid(Varx, 2))      'z.B *1 -> ist das erste *
                            ParamsCs = FormatStar_Arr(FormatStar)


                        Case Else                           'Nummer
                            ParamsCs = Varx

                    End Select

                    Select Case Funktion
                        Case "SUM" : Total = CalcSUM_Long(Total, ParamsCs)
                        Case "DIFF"
                            If x = 0 Then
                                Total = ParamsCs
                            Else
                                Total = CalcDIFF_Long(Total, ParamsCs)
                            End If
                        Case "PROD" : Total = CalcPROD_Long(Total, ParamsCs)
                        Case "DIV"
                            If x = 0 Then
                                Total = ParamsCs
                            Else
                                Total = CalcDIV_Long(Total, ParamsCs)
                            End If


                    End Select

                Next

            End If
            'setzen
            Select Case Left(Ziel, 1)
                Case "["
                    ' A field target is rounded to as many decimals as Total already carries, via
                    ' Calc_Format.
                    FieldValue_Set(Ziel, CalcROUND_Long(Total, Calc_Format(Total)), False)
                Case "*"                                'falsch ->Formatierung wird für die Ausgabe  weiter unten bestimmt
                    Dim ziels As String = Mid(Ziel, 2)
                    FormatStar = CInt(ExtractItem(0, ziels, "()"))
                    ' Without a "(f)" suffix the slot is formatted with format 12 from
                    ' FieldFormat_Get; "*2(5)" stores into slot 2 using format 5.
                    Dim Format As Integer = 12

                    If ziels.Contains("(") Then
                        Format = CInt(ExtractItem(1, ziels, "()"))
                    End If

                    ' The array is resized to end at slot n, so writing a lower slot after a
                    ' higher one discards the higher slots.
                    ReDim Preserve FormatStar_Arr(FormatStar)
                    FormatStar_Arr(FormatStar) = CalcROUND_Long(Total, FieldFormat_Get(Format))

            End Select

        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns the second space-separated item when there is more than one item, otherwise "".
    ''' </summary>
    Private Function FieldUnit_Get(ByVal w As String) As String               '1.000 Kg

        If ItemCount(w, " ") > 1 Then Return ExtractItem(1, w) 'Kg

        Return ""

    End Function

    ''' <summary>
    ''' The first value's unit wins; the second value's unit is used only when the first has none.
    ''' </summary>
    Private Function FieldUnits_Get(ByVal w1 As String, ByVal w2 As String) As String               '1.000 Kg

        Dim Unit1 As String = FieldUnit_Get(w1)
        Dim Unit2 As String = FieldUnit_Get(w2)

        If Unit1 <> "" Then Return " " & Unit1
        If Unit2 <> "" Then Return " " & Unit2

        Return ""

    End Function

    ''' <summary>
    ''' Works on the leading number of each argument and appends the unit from FieldUnits_Get;
    ''' example: "2 Kg" and "3" give "5 Kg".
    ''' </summary>
    Public Function CalcSUM_Long(ByVal w1 As String, ByVal w2 As String) As String
        Return (CDouble(ExtractItem(0, w1)) + CDouble(ExtractItem(0, w2))).ToString & FieldUnits_Get(w1, w2)
    End Function

    Public Function CalcDIV_Long(ByVal w1 As String, ByVal w2 As String) As String

        ' A divisor within 0.000001 of zero returns "" instead of dividing.
        If Math.Abs(CDouble(ExtractItem(0, w2))) <= 0.000001 Then Return ""
        Return (CDouble(ExtractItem(0, w1)) / CDouble(ExtractItem(0, w2))).ToString & FieldUnits_Get(w1, w2)

    End Function

    Public Function CalcDIFF_Long(ByVal w1 As String, ByVal w2 As String) As String

        Return (CDouble(ExtractItem(0, w1)) - CDouble(ExtractItem(0, w2))).ToString & FieldUnits_Get(w1, w2)

    End Function

    ''' <summary>
    ''' Removes "." from the leading part and counts the characters after ","; that count picks the
    ''' pattern. Example: "1.234,56" gives "###0.00"; no comma gives "###0", and more than six
    ''' characters fall back to "###0.00".
    ''' </summary>
    Public Function Calc_Format(ByVal Wert As String) As String
        Dim Len As Integer
        Wert = String_Filter(ExtractItem(0, Wert), ".")

        Len = 0
        If Wert.Contains(",") Then Len = ExtractItem(1, Wert, ",").Length

        Select Case Len
            Case 0 : Return "###0"
            Case 1 : Return "###0.0"
            Case 2 : Return "###0.00"
            Case 3 : Return "###0.000"
            Case 4 : Return "###0.0000"
            Case 5 : Return "###0.00000"
            Case 6 : Return "###0.000000"
            Case Else : Return "###0.00"

        End Select

    End Function

    Public Function CalcPROD_Long(ByVal w1 As String, ByVal w2 As String) As String

        Return (CDouble(ExtractItem(0, w1)) * CDouble(ExtractItem(0, w2))).ToString & FieldUnits_Get(w1, w2)

    End Function

    ''' <summary>
    ''' Shared, so usable without a form; applies FormatStr as a .NET custom numeric format under
    ''' the current culture, so 1234.5678 with "###0.00" becomes "1234.57".
    ''' </summary>
    Public Shared Function CalcROUND_Long(ByVal w As String, ByVal FormatStr As String) As String

        Dim Wfloat As String = CDouble(w).ToString(FormatStr)

        Return Wfloat


    End Function

#End Region

End Class
