' Loads import data into the ImportDef entries, optionally checks and condenses it, and writes it
' into database tables. Data comes from three sources: stored documents (first constructor), or
' configuration rows whose Typ selects fixed-width files, delimited files or a table query. The
' configuration constructor fills ImportDef, reads through Import_ReadData when asked, runs
' Table_Check and then dt_CumulateRows per entry. Import_WriteData later sends each entry marked
' Importieren to Import_WriteTbls, which makes a syntax-check pass and an insert pass over every
' row. Both passes walk the record configuration tree recursively through Import_WriteLine,
' SaveRec and SaveSubRec.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.Common
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals

Partial Public Class COMImport
    ''' <summary>
    ''' A sub-table value collected by SaveRec while it builds a main record. SaveSubRec stores it
    ''' only after the main record has been inserted, because it needs the ID returned by that
    ''' insert.
    ''' </summary>
    Public Structure Type_ImportSubRec
        Public MainTableName As String
        Public TableName As String
        Public SubTableName As String

        ''' <summary>
        ''' Raw cell content. SaveSubRec splits it at ',' into one record per item, and each item at
        ''' '^' into values matched by position to the comma-separated field names in Spec.
        ''' </summary>
        Public Val As Object
        Public Spec As String
    End Structure

    ''' <summary>
    ''' Values of ImportDef(..).Typ. Import_ReadData sends 0 and 1 to Import_ReadFiles, where 0
    ''' means fixed-width slicing and 1 means separator splitting, and sends 2 to Import_ReadTbls.
    ''' </summary>
    Public Const FILETYPE_ASC As Integer = 0
    Public Const FILETYPE_CSV As Integer = 1
    Public Const FILETYPE_DB As Integer = 2

    ''' <summary>
    ''' Set once at least one ImportDef entry has been built. Import_ReadData and Import_WriteData
    ''' return at once while it is False.
    ''' </summary>
    Public Exists As Boolean = False
    ''' <summary>
    ''' Set only by the configuration constructor, to the schema name it was given.
    ''' </summary>
    Public VorgangsID As String
    ''' <summary>
    ''' Assigned for every configuration row, so it holds the TabellennameZiel of the last row.
    ''' </summary>
    Public ViewName As String

    ''' <summary>
    ''' Recreated by Import_WriteTbls before each pass. After an insert pass it holds every valid
    ''' main-record ID that SaveRec returned, in row order.
    ''' </summary>
    Public IDList As List(Of Object)
    Public MnuItemProgress As ToolStripItem
    ''' <summary>
    ''' Set only when MnuItemProgress really is a ToolStripProgressBar. All progress calls check it
    ''' for Nothing first, so any other ToolStripItem gets no progress display.
    ''' </summary>
    Private Progress As ToolStripProgressBar
    ''' <summary>
    ''' Raised once for each delimited-file line longer than two characters, across all files read
    ''' by this instance.
    ''' </summary>
    Private Count As Long = 0

    ''' <summary>
    ''' Builds one ImportDef entry from documents instead of configuration rows. Exists becomes True
    ''' even when Import_ReadDocuments returns a table without rows.
    ''' </summary>
    Public Sub New(ByVal Spec As String, ByVal DocList As ArrayList)
        Dim i As Integer

        ' Replaces whatever ImportDef held, so this instance has exactly one entry.
        ReDim ImportDef(0)
        i = 0

        ImportDef(i).data = Import_ReadDocuments(Spec, DocList)
        ImportDef(i).Importieren = True
        ImportDef(i).GridName = "Handelsrechnungen"

        Exists = True

    End Sub

    ''' <summary>
    ''' Adds one condensed row to dt. dt_CumulateRows passes its numeric fields as SumFields and its
    ''' key fields as CumulFields. Vals comes in holding the group's sums by column position;
    ''' non-sum columns are filled from row LineIdx of dt_cumul, the group's last row. Then the
    ''' ReplaceFields formulas are applied and the row is added.
    ''' </summary>
    Private Sub InsertLine(dt As DataTable, ByVal SumFields() As String, ByVal SumFieldsStellen As Integer(), ByVal CumulFields() As String, ByVal ReplaceFields() As String, ByVal Vals() As Object, dt_cumul As DataTable, ByVal LineIdx As Integer, Verdichtung As Integer)
        Dim s As String
        Dim Sum As Boolean
        Dim i As Integer
        Dim k As Integer
        Dim sFld As String
        Dim iFld As Integer
        Dim iz As Integer
        Dim ok As Boolean

        Dim f As String '  Belegung des Feldes
        Dim fAlt As String '  alter Wert
        Dim fa() As String
        Dim iw As Integer
        Dim fm As String
        Dim weiter As Boolean

        ' A negative LineIdx skips all copying from dt_cumul. In that case only the formula
        ' replacement runs on Vals as passed in.
        If LineIdx >= 0 Then
            ' Walks dt_cumul's columns by position and writes into Vals at that same position, so
            ' Vals must have at least as many slots as dt_cumul has columns.
            For i = 0 To dt_cumul.Columns.Count - 1
                s = dt_cumul.Columns(i).ColumnName.ToUpper

                Sum = False
                ' The name comparison ignores case. The first matching sum field decides the
                ' number of decimal places for its rounding.
                For k = 0 To SumFields.Length - 1
                    Sum = SumFields(k).ToUpper = s

                    If Sum Then
                        ' Sums are rounded once more here, after each addend was already rounded
                        ' by the caller. Einzelpreis uses 2 places, and Menge, Eigenmasse and
                        ' Rohmasse use 3.
                        Vals(i) = COMModuleGlobals.Double_Round(CDouble(Vals(i)), SumFieldsStellen(k))
                        Exit For
                    End If
                Next k

                If Not Sum Then
                    ' Every non-sum column takes the value of the group's last row, as a string.
                    ' Text that differs between rows of the group is therefore lost unless a
                    ' replacement formula rebuilds it.
                    Vals(i) = CString(dt_cumul.Rows(LineIdx)(i))

                End If
            Next

            '  * aneinandfügen
            For k = 0 To CumulFields.Length - 1
                ' Key columns are copied again by name and trimmed. This step finds the target
                ' slot through dt's ordinal rather than dt_cumul's position.
                sFld = CumulFields(k)
                iFld = dt.Columns(sFld).Ordinal
                Vals(iFld) = CString(dt_cumul.Rows(LineIdx)(sFld)).Trim
            Next

        End If

        ' Each entry has the form "Field^formula1^formula2...". The formulas are evaluated in
        ' order against row LineIdx of dt_cumul, and the first non-empty result is kept.
        For iz = 0 To ReplaceFields.Length - 1
            fm = ReplaceFields(iz)
            fa = fm.Split(CChar("^"))
            sFld = fa(0)
            iFld = dt.Columns(sFld).Ordinal
            fAlt = CString(Vals(iFld)).Trim
            iw = 0
            ok = False
            ' A group of one row whose field already has a value keeps it. Merged groups
            ' (Verdichtung of 2 or more) and empty fields always get the formula result. Example:
            ' three rows sharing a key give Verdichtung 3, so Artikelnummer is replaced.
            If Verdichtung > 1 Or fAlt = "" Then
                weiter = False
                Do
                    iw += 1

                    ' iw starts at 1, so item 0 (the field name) is never evaluated as a formula.
                    f = ExtractItem(iw, fm, "^", True)
                    Vals(iFld) = COMModuleGlobals.FormelWerte(dt_cumul, LineIdx, f, False, 0, 0, Nothing)

                    '  Wenn erster Wert gefüllt, dann nur diesen übernehmen
                    If Not CString(Vals(iFld)).Trim = "" Or iw = fa.Length - 1 Then
                        ' Reached once a formula yields text, or once the last alternative (iw =
                        ' fa.Length - 1) has been tried, whatever its result was.
                        ok = True
                    End If
                Loop Until ok

            End If
        Next

        '  * Neue Datatable bilden
        dt.Rows.Add(Vals)

    End Sub

    '  Verdichtung von schon gelesenen Daten durch Aufsummieren 
    '  und Aufzählen von Feldwerten

    Private Function dt_CumulateRows(dt As DataTable) As DataTable
        ' Condenses rows that share the four key fields into one row. Numeric fields are summed,
        ' keys are kept, and Artikelnummer and Warenbezeichnung are rebuilt by formula in
        ' InsertLine. The result has dt's columns but only the condensed rows.
        Dim MainKey As String
        Dim sKey As String

        ' The trimmed values of these columns are concatenated without a separator to form the
        ' group key. Example: "100", "8471", "40", "BY" give "100847140BY".
        Dim Keys() As String = New String() {"Kundennummer", "Warennummer", "Verfahren", "Ursprungsbundesland"}
        ' Summed fields, paired by index with the decimal places in CumulFieldsStellen.
        Dim CumulFields() As String = New String() {"Einzelpreis", "Menge", "Eigenmasse", "Rohmasse"}
        ' Formula alternatives for InsertLine. Artikelnummer has one alternative; Warenbezeichnung
        ' has two, tried in order.
        Dim ReplaceFields() As String = New String() {"Artikelnummer^%{verdichtet}%", "Warenbezeichnung^=0|Warenbezeichnungen|Text|Kürzel([Warennummer];')^=1|Warenbezeichnung|Bezeichnung|Code([Warennummer];')"}
        Dim CumulFieldsStellen() As Integer = {2, 3, 3, 3}

        Dim f() As COMModuleGlobals.Type_FldVal

        Dim dtcumul As DataTable
        Dim dtres1 As DataTable

        Dim Val As Object()

        Dim i As Integer
        Dim iz As Integer
        Dim iKey As Integer
        Dim iRow As Integer

        Dim Verd As Integer

        ' f is built from the key names and passed to DataTable_Select. Grouping below merges only
        ' adjacent rows with equal keys, so it relies on dtcumul coming back ordered by those
        ' keys.
        f = Nothing
        For i = 0 To Keys.Length - 1
            COMDB.TypeFldVal_Set(f, Keys(i))
        Next

        dtcumul = COMModuleGlobals.DataTable_Select(dt, Nothing, Nothing, f, False)

        MainKey = ""
        sKey = ""

        ' Verd counts the rows of the current group, and Val collects its sums by dt's column
        ' ordinals. dtres1 gets dt's structure without rows.
        Verd = 0
        ReDim Val(dt.Columns.Count - 1)
        dtres1 = dt.Clone

        '  * neue Datentabelle aufstellen
        For iRow = 0 To dtcumul.Rows.Count - 1
            '  Sortierbegriff bilden
            sKey = ""
            For iKey = 0 To Keys.Length - 1
                ' A key column holding DBNull or empty text adds nothing to sKey.
                sKey &= CString(dtcumul.Rows(iRow)(Keys(iKey))).Trim
            Next

            '  Wenn Sortbegriff leer ist, dann kein neuer Datensatz
            If sKey = "" Then Continue For

            '  Wenn neuer Datensatz, neu aufsetzen

            If sKey <> MainKey And MainKey <> "" Then
                '  * Wenn Datensatz neu, dann bisherige Zeile zurückschreiben, Ausgabeliste kumulieren und Zähler und Liste löschen
                InsertLine(dtres1, CumulFields, CumulFieldsStellen, Keys, ReplaceFields, Val, dtcumul, iRow - 1, Verd)
                ' The current row opens the new group, so the count restarts at 1 rather than 0.
                Verd = 1

                ' A fresh Val drops the previous group's values. Only the sum fields are seeded
                ' from the current row; InsertLine fills the rest later.
                ReDim Val(dt.Columns.Count - 1)
                For iz = 0 To CumulFields.Length - 1
                    iKey = dt.Columns(CumulFields(iz)).Ordinal
                    Val(iKey) = COMModuleGlobals.Double_Round(CDouble(dtcumul.Rows(iRow)(CumulFields(iz))), CumulFieldsStellen(iz))
                Next

            Else
                ' Also reached by the first row with a key, since MainKey is still empty
                ' there; adding to an unset Val entry starts the sum from that row. Example with 3 places: Menge
                ' 2.0004 and 1.5 give 2.0 + 1.5 = 3.5.
                Verd += 1
                ' Adding to a slot that is still Nothing yields the rounded value itself, so the
                ' first row of the first group needs no separate seeding.
                For iz = 0 To CumulFields.Length - 1
                    iKey = dt.Columns(CumulFields(iz)).Ordinal
                    Val(iKey) += COMModuleGlobals.Double_Round(CDouble(dtcumul.Rows(iRow)(CumulFields(iz))), CumulFieldsStellen(iz))
                Next

            End If

            ' Rows with an empty key never get here, so MainKey always holds the last non-empty
            ' key.
            MainKey = sKey
        Next

        '  * Wenn kein Datensatz mehr aufgrund Listenende, dann Ausgebeliste in Datatable schieben und END setzen
        If Verd > 0 Then InsertLine(dtres1, CumulFields, CumulFieldsStellen, Keys, ReplaceFields, Val, dtcumul, dtcumul.Rows.Count - 1, Verd)
        ' Rows whose key is empty never reach dtres1. If every key is empty, Verd stays 0 and the
        ' result has no rows.
        Return dtres1

    End Function

    ''' <summary>
    ''' Builds one ImportDef entry per configuration row of NameSchema, then optionally reads,
    ''' checks and condenses the data. With no configuration rows the method returns early, leaving
    ''' Exists False and ImportDef as it was.
    ''' </summary>
    Public Sub New(ByVal NameSchema As String, ByVal Path As String, ByVal Lesen As Boolean, ByVal MnuItemProgress As ToolStripItem, ByVal DirektErsetzen As Boolean,
                   ByVal UserOffMode As Boolean, ByVal FirmenNr As String)
        Dim dt As DataTable
        Dim ok As Boolean
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer

        ' Each row of this table describes one import source; the columns read below are its field
        ' names.
        dt = WinFunctions.GetFormImportData(NameSchema, UserOffMode, FirmenNr)

        If DataTable_IsEmpty(dt) Then Exit Sub
        Me.MnuItemProgress = MnuItemProgress
        ' The progress bar is taken over here as well, so Import_ReadData can already use it.
        If Not MnuItemProgress Is Nothing AndAlso TypeOf MnuItemProgress Is ToolStripProgressBar Then
            Progress = CType(MnuItemProgress, ToolStripProgressBar)
        End If


        VorgangsID = NameSchema
        '  Folgende Eigenschaften müssen definiert werden
        '  DatenVerweis
        For i = 0 To dt.Rows.Count - 1
            ' Grows the array one slot at a time, so ImportDef(i) exists before the With block
            ' fills it.
            ReDim Preserve ImportDef(i)

            With ImportDef(i)
                .SepChar = CString(dt.Rows(i)("SepChar"))
                .TermChar = CString(dt.Rows(i)("TermChar"))
                .BackUpPath = CString(dt.Rows(i)("BackUpPath"))
                .Kumulieren = CBoolean(dt.Rows(i)("Kumulieren"))
                .Encoding = CInteger(dt.Rows(i)("Encoding"))
                .Checken = CInteger(dt.Rows(i)("Checken"))
                .FieldDefs = CString(dt.Rows(i)("Felder"))
                .RecLen = CInteger(dt.Rows(i)("Satzlänge"))
                .HeaderLen = CInteger(dt.Rows(i)("Headerlänge"))
                .Typ = CInteger(dt.Rows(i)("Typ"))
                .DatenVerweis = CString(dt.Rows(i)("Schema"))
                ' A non-empty Path replaces the configured Schema for every entry, not just the
                ' first.
                If Path <> "" Then .DatenVerweis = Path
                .GridName = CString(dt.Rows(i)("GridName"))
                ' Every entry gets empty containers before reading, so the readers can add columns
                ' and rows directly.
                .data = New DataTable
                .errlist = New List(Of COMModuleGlobals.Type_GridErr)
                .resslist = New List(Of COMModuleGlobals.Type_RessItem)
                .dataview = New DataTable

                .Importieren = CBoolean(dt.Rows(i)("Importieren"))
                ViewName = CString(dt.Rows(i)("TabellennameZiel"))

            End With

        Next i

        ' Always True at this point, since an empty configuration left the method earlier.
        Exists = dt.Rows.Count > 0

        ok = False

        If Exists And Lesen Then
            ' Reading happens only when Lesen is set. Without it ok stays False, so checking and
            ' condensing are skipped too.
            ok = Import_ReadData()
        End If

        If ok Then
            For k = 0 To ImportDef.Length - 1
                ' Checking runs before condensing, so errors and resources refer to the
                ' uncondensed rows.
                If ImportDef(k).Checken > 0 Then
                    FktNew.Table_Check(ImportDef(k).GridName, ImportDef(k).data, ImportDef(k).errlist, ImportDef(k).resslist, DirektErsetzen)
                End If
            Next k

            '  Kumulieren
            For j = 0 To ImportDef.Length - 1
                If ImportDef(j).Kumulieren Then
                    ' The condensed table replaces the read data entirely; the uncondensed rows
                    ' are not kept.
                    ImportDef(j).data = dt_CumulateRows(ImportDef(j).data)
                End If
            Next j

            ' The bar is hidden only after a successful read; when reading fails it keeps its
            ' current visibility.
            If Not MnuItemProgress Is Nothing AndAlso TypeOf MnuItemProgress Is ToolStripProgressBar Then
                Progress = CType(MnuItemProgress, ToolStripProgressBar)
                Progress.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 for every VName.
    ''' </summary>
    Private Function GetSichtID(ByVal VName As String) As Integer

        Return 1

    End Function

    ''' <summary>
    ''' Rebuilds the row filter of the grid on the sender's tab page from every non-empty TextBox (LIKE on
    ''' the column in its Tag) and every non-empty ComboBox (exact match). sender must be a
    ''' TextBox or ComboBox placed directly on a TabPage. The grid's Tag is the ImportDef index,
    ''' and the filter applies to that entry's dataview.
    ''' </summary>
    Private Sub Filter(sender As Object)
        Dim cb As ComboBox
        Dim tb As TextBox
        Dim dg As DataGridView = Nothing
        Dim dt As DataTable
        Dim s As String = ""
        Dim sFilt As String = ""
        Dim dv As DataView

        dt = Nothing
        Dim tp As TabPage
        ' Any sender that is not a TextBox is cast to ComboBox. Its parent must be a TabPage, or
        ' the cast throws.
        If TypeOf (sender) Is TextBox Then
            tb = CType(sender, TextBox)
            tp = CType(tb.Parent, TabPage)
        Else
            cb = CType(sender, ComboBox)
            tp = CType(cb.Parent, TabPage)
        End If

        ' Each control adds at most one condition, joined with AND. Example: a TextBox tagged
        ' Menge holding "5" and a ComboBox tagged Verfahren holding "40" give "Menge LIKE '*5*'
        ' AND Verfahren = '40'".
        For Each ctl As Control In tp.Controls
            sFilt = ""
            If TypeOf (ctl) Is TextBox Then
                tb = CType(ctl, TextBox)
                If tb.Text = String.Empty Then
                    sFilt = String.Empty
                Else
                    ' The text is escaped by LikeEscape, but the column name in Tag is inserted as
                    ' it is.
                    sFilt = CString(tb.Tag) & " LIKE '*" & LikeEscape(tb.Text) & "*'"
                End If
            ElseIf TypeOf (ctl) Is ComboBox Then
                cb = CType(ctl, ComboBox)
                If cb.Text = String.Empty Then
                    sFilt = String.Empty
                Else
                    sFilt = CString(cb.Tag) & " = '" & cb.Text.Replace("'", "''") & "'"
                End If
            ElseIf TypeOf (ctl) Is DataGridView Then
                dg = CType(ctl, DataGridView)
                ' The grid's Tag must convert to a valid ImportDef index. If several grids are on
                ' the page, the last one found is filtered.
                dt = ImportDef(CInt(dg.Tag)).dataview
            End If

            If (sFilt <> String.Empty) Then
                If (s <> "") Then s &= " AND "
                s &= sFilt
            End If

        Next

        ' A page without a grid leaves everything unchanged. An empty filter string makes the view
        ' show all current rows.
        If Not dt Is Nothing Then
            dv = New DataView(dt, s, "", DataViewRowState.CurrentRows)

            dg.DataSource = dv
            dg.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Makes text usable inside a DataView LIKE pattern by bracketing the wildcard and bracket
    ''' characters and doubling quotes. Example: "50%" becomes "50[%]" and "O'Neil" becomes
    ''' "O''Neil".
    ''' </summary>
    Private Shared Function LikeEscape(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            If c = "["c OrElse c = "]"c OrElse c = "*"c OrElse c = "%"c Then
                sb.Append("[").Append(c).Append("]")
            ElseIf c = "'"c Then
                sb.Append("''")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Event handler that only forwards to Filter, so it fits any TextBox or ComboBox event whose
    ''' sender sits directly on a TabPage.
    ''' </summary>
    Private Sub txTextChanged(sender As Object, e As EventArgs)
        Filter(sender)
    End Sub

    ''' <summary>
    ''' Passes the grid's Tag, as a string, to ShowMessage.
    ''' </summary>
    Private Sub TargetAddLines(dtziel As DataTable, dv As DataGridView)

        ShowMessage(CType(dv.Tag, String))

    End Sub

    ''' <summary>
    ''' Visits every TabPage of the first TabControl on the button's form and calls TargetAddLines
    ''' for each grid on it. The button must sit directly on the Form, or the cast to Form throws.
    ''' </summary>
    Private Sub btnOk(sender As Object, e As EventArgs)
        Dim dt As DataTable
        Dim b As Button
        Dim f As Form
        Dim tc As TabControl = Nothing
        Dim tp As TabPage
        Dim i As Integer

        dt = New DataTable

        b = CType(sender, Button)
        f = CType(b.Parent, Form)

        For Each ctl As Control In f.Controls
            If TypeOf (ctl) Is TabControl Then
                tc = CType(ctl, TabControl)
                Exit For
            End If
        Next

        If Not tc Is Nothing Then
            For Each ctl As Control In tc.Controls
                If TypeOf (ctl) Is TabPage Then
                    tp = CType(ctl, TabPage)
                    For Each cc As Control In tp.Controls
                        If TypeOf (cc) Is DataGridView Then
                            TargetAddLines(dt, CType(cc, DataGridView))
                        End If
                    Next
                    ' Each TabPage Tag must convert to an Integer, or CInt throws.
                    i = CInt(tp.Tag)
                End If
            Next
        End If

    End Sub

    Private Sub btnAbbr(sender As Object, e As EventArgs)
        ShowMessage("abbr")
    End Sub

    ''' <summary>
    ''' True only when exactly one FormGrids row matches form name, parent table and table name. No
    ''' match or several matches make the column an ordinary field in SaveRec.
    ''' </summary>
    Private Function IsSubRec(f As COMFormProps, ByVal MainTableName As String, ByVal TableName As String, ByVal SubTableName As String) As Boolean
        Dim sel() As DataRow

        sel = f.List_FormGrids.Select("Formularname = '" & MainTableName & "' AND ParentTbl = '" & TableName & "' AND Tabellenname = '" & SubTableName & "'")

        Return (sel.Length = 1)

    End Function

    ''' <summary>
    ''' Inserts one sub-table record for each comma-separated item of It.Val. Each record is linked
    ''' to MainID and ParentID and numbered by its 1-based item position. Example: Val "A^1,B^2"
    ''' with Spec "Code,Anzahl" gives two records, Code A / Anzahl 1 at position 1 and Code B /
    ''' Anzahl 2 at position 2.
    ''' </summary>
    Private Sub SaveSubRec(ByVal conn As Type_Conn, ByVal f As COMFormProps, ByVal MainID As Object, ByVal ParentID As Object,
                           ByVal It As Type_ImportSubRec
                           )
        Dim v As String
        Dim SpecAry() As String
        Dim BazValAry() As String

        Dim subv As String

        Dim cnt As Integer

        Dim NVal() As Type_FldVal
        Dim i As Integer
        Dim selFlds() As DataRow

        Dim SubTeil As String
        Dim s As String

        Dim subtyp As Integer
        Dim FTyp As String

        Dim strID As String
        Dim strParentID As String

        Dim std As Type_DBStandardValues

        v = CString(It.Val)

        For cnt = 0 To ItemCount(v, ",") - 1
            NVal = Nothing

            ' '(' and ')' are passed through String_Filter before the item is split at '^'.
            s = ExtractItem(cnt, v, ",", True)
            s = String_Filter(s, "(")
            s = String_Filter(s, ")")

            ' The field list is the same for every item; only the values change.
            SpecAry = It.Spec.Split(","c)
            BazValAry = s.Split("^"c)

            For i = 0 To SpecAry.Length - 1
                ' Empty names in Spec are skipped. A name without a matching value position gets
                ' an empty string.
                If SpecAry(i).Length > 0 Then
                    subv = ""
                    If i <= BazValAry.Length - 1 Then
                        subv = BazValAry(i)
                    End If
                    ' Names not found in List_Fields add nothing to the record. The type of the
                    ' first matching row decides the conversion.
                    selFlds = f.List_Fields.Select("Feldname = '" & SpecAry(i) & "'")

                    If selFlds.Length > 0 Then
                        FTyp = COMDB.Field_GetTypeGroup(CString(selFlds(0).Item(W(2077))), subtyp)  'Typ in der Forms - Tabelle
                        SubTeil = ""
                        Select Case FTyp
                            Case "LONG", "INTEGER"
                                COMDB.TypeFldVal_Set(NVal, SpecAry(i), CLong(subv), W(7001))

                            Case "DOUBLE"
                                COMDB.TypeFldVal_Set(NVal, SpecAry(i), CDouble(subv), W(7007))

                            Case Else
                                COMDB.TypeFldVal_Set(NVal, SpecAry(i), CString(subv))

                        End Select
                    End If
                End If
            Next

            strID = W(7001)
            strParentID = W(7001)

            ' The ID type tokens depend on the runtime type of the IDs: String IDs use the token
            ' marked GUID, all others use the other token. strID goes with ParentID and
            ' strParentID with MainID.
            If TypeOf (ParentID) Is String Then
                strID = W(7000)     'GUID

            End If

            If TypeOf (MainID) Is String Then
                strParentID = W(7000)     'GUID

            End If

            COMDB.TypeFldVal_Set(NVal, W(2078), MainID, strParentID)
            COMDB.TypeFldVal_Set(NVal, W(2065), ParentID, strID)
            ' The item position, counted from 1, is stored so the sub-records keep their order.
            COMDB.TypeFldVal_Set(NVal, W(2071), cnt + 1, W(7001))
            COMDB.TypeFldVal_Set(NVal, W(2006), Nothing, W(7001))

            COMDB.Table_RecInsert(conn, It.SubTableName, NVal, True, False, std)

        Next
    End Sub

    ''' <summary>
    ''' Builds and, unless CheckSyntax is set, inserts one record for configuration row cfg, taking
    ''' values from row Index of Daten. Returns an initial ID when RecConfig is empty and 0 in check
    ''' mode. Returns -10 for a repeated main key, and otherwise the ID returned by the insert.
    ''' Check mode only appends syntax errors to ErrList.
    ''' </summary>
    Private Function SaveRec(f As COMFormProps, ByRef conn As Type_Conn, ByRef Pos As Long, ByRef MainTableName As String, ByRef KeyVal As String, ByRef KeyValVorh As String,
                       ByVal Daten As DataTable, ByVal Index As Integer, ByVal cfg As DataRow, ByVal MainID As Object, ByVal ParentID As Object,
                       ByVal CheckSyntax As Boolean, ByRef ErrList As List(Of Type_Error), ByVal IDType As IDS) As Object
        Dim TableName_HTA As String
        Dim KeyTeile() As String

        Dim NVal() As Type_FldVal = Nothing
        Dim i As Integer

        Dim sel() As DataRow
        Dim RecConfig As String
        Dim Schachtelungstiefe As Integer

        Dim typNr As Integer
        Dim subtyp As Integer
        Dim FTyp As String
        Dim ID As Object
        Dim SubRecs As List(Of Type_ImportSubRec)
        Dim subrec As Type_ImportSubRec
        Dim FeldName As String
        Dim subFeld As String
        Dim sSpalte As String
        Dim sFelder As String
        Dim selFlds() As DataRow
        Dim RetVal As Object
        Dim Fehler As Integer
        Dim Err As Type_Error
        Dim selt() As DataRow
        Dim TablesName As String
        Dim v As Object
        Dim fn_exists As Boolean
        Dim hasKey As Boolean = False
        Dim recmark As Type_DBStandardValues


        '  * bilde Felder des Hauptsatzes
        TableName_HTA = CString(cfg("Tabellenname"))
        ' RecConfig lists ';'-separated parts of the form "Column(Field)", optionally prefixed by
        ' '#'. Example: "#Rechnungsnr(Belegnummer)" reads column Rechnungsnr into field
        ' Belegnummer and marks it as the main key.
        RecConfig = CString(cfg("RecConfig")).Trim
        Schachtelungstiefe = CInteger(cfg("Schachtelungstiefe"))

        If RecConfig = String.Empty Then
            Return COMDB.ID_Init(IDType)
        End If

        ' Depth 0 marks the main table. MainTableName is ByRef, so the nested calls that follow in
        ' Import_WriteLine see this name.
        If Schachtelungstiefe = 0 Then
            MainTableName = TableName_HTA
        End If

        KeyTeile = RecConfig.Split(";"c)

        '  Standardwerte bereits beim Anlegen berücksichtigen
        ID = COMDB.ID_Init(IDType)
        SubRecs = New List(Of Type_ImportSubRec)

        ' Configured defaults are set first. Imported values for the same field overwrite them
        ' later through TypeFldVal_SetWhenExists.
        sel = f.List_Fields.Select("Tabellenname = '" & TableName_HTA & "' AND Standardwert <> ''")

        For i = 0 To sel.Length - 1
            subFeld = CString(sel(i)(W(2077)))
            FeldName = CString(sel(i)(W(2032)))
            Select Case COMDB.Field_GetTypeGroup(subFeld, typNr)
                Case "TEXT"
                    ' For text defaults only the part before the first '|' is used.
                    COMDB.TypeFldVal_Set(NVal, FeldName, ExtractItem(0, CString(sel(i)("Standardwert")), "|", False))

                Case "DATE", "DATETIME"
                    COMDB.TypeFldVal_Set(NVal, FeldName, CDate(sel(i)("Standardwert")), W(7006))

                Case "INTEGER", "LONG"
                    COMDB.TypeFldVal_Set(NVal, FeldName, CInteger(sel(i)("Standardwert")), W(7001))

                Case "DOUBLE"
                    COMDB.TypeFldVal_Set(NVal, FeldName, CDouble(sel(i)("Standardwert")), W(7007))

                Case "BOOLEAN"
                    COMDB.TypeFldVal_Set(NVal, FeldName, CBoolean(sel(i)("Standardwert")), W(7008))

            End Select
        Next

        For i = 0 To KeyTeile.Length - 1
            sSpalte = ExtractItem(0, KeyTeile(i), "()", True)

            fn_exists = False
            ' The '#' is removed before the column lookup, so the marker never reaches Daten.
            If sSpalte.StartsWith("#") Then
                fn_exists = True
                sSpalte = sSpalte.Substring(1, sSpalte.Length - 1)
            End If

            ' Parts naming columns absent from the import data are skipped without error.
            If Not Daten.Columns.Contains(sSpalte) Then
                Continue For
            End If
            v = Daten.Rows(Index)(sSpalte)
            sFelder = ExtractItem(1, KeyTeile(i), "()", True)

            ' Sub-table columns are only collected here; they are written after the main insert,
            ' since SaveSubRec needs its ID. Check mode does not collect them.
            If IsSubRec(f, MainTableName, TableName_HTA, sSpalte) Then
                If Not CheckSyntax Then
                    subrec = New Type_ImportSubRec
                    subrec.MainTableName = MainTableName
                    subrec.TableName = TableName_HTA
                    subrec.SubTableName = sSpalte
                    subrec.Spec = sFelder
                    subrec.Val = v
                    SubRecs.Add(subrec)
                End If
            Else
                If fn_exists Then
                    ' KeyVal is ByRef, so Import_WriteLine can carry it into KeyValVorh for the
                    ' next row.
                    KeyVal = CStr(v)
                    hasKey = True
                End If
                ' Field type lookup assumes at least one List_Fields row with this field name.
                selFlds = f.List_Fields.Select("Feldname = '" & sFelder & "'")
                subFeld = CString(selFlds(0).Item(W(2077)))     'Typ in der Forms - Tabelle

                Fehler = 0
                If CheckSyntax = True Then
                    ' Only check mode validates. A non-zero result becomes one Type_Error carrying
                    ' the field, table and raw value.
                    Fehler = CInt(COMDB.Item_CheckSyntax(MainTableName, f.FormTyp, sFelder, subFeld, CType(v, String)))
                End If

                If CheckSyntax Then
                    If Fehler <> 0 Then
                        Err = New Type_Error
                        Err.Code = CStr(Fehler)
                        Err.Index = 0
                        Err.FieldName = sFelder
                        Err.TableName = TableName_HTA
                        Err.FeldInhalt = CType(v, String)
                        ErrList.Add(Err)
                    End If
                Else
                    FTyp = COMDB.Field_GetTypeGroup(subFeld, subtyp)  'Typ in der Forms - Tabelle
                    Select Case FTyp
                        Case "TEXT"
                            ' An existing entry, such as a default, is overwritten in place;
                            ' otherwise a new entry is appended.
                            If Not COMDB.TypeFldVal_SetWhenExists(NVal, sFelder, v, W(7000)) Then COMDB.TypeFldVal_Set(NVal, sFelder, v)

                        Case "DATE", "DATETIME"
                            If Not COMDB.TypeFldVal_SetWhenExists(NVal, sFelder, v, W(7006)) Then COMDB.TypeFldVal_Set(NVal, sFelder, v, W(7006))

                        Case "INTEGER", "LONG"
                            If Not COMDB.TypeFldVal_SetWhenExists(NVal, sFelder, v, W(7001)) Then COMDB.TypeFldVal_Set(NVal, sFelder, v, W(7001))

                        Case "DOUBLE"
                            If Not COMDB.TypeFldVal_SetWhenExists(NVal, sFelder, v, W(7007)) Then COMDB.TypeFldVal_Set(NVal, sFelder, v, W(7007))

                        Case "BOOLEAN"
                            If Not COMDB.TypeFldVal_SetWhenExists(NVal, sFelder, v, W(7008)) Then COMDB.TypeFldVal_Set(NVal, sFelder, v, W(7008))

                    End Select
                End If
            End If
        Next

        ' Check mode stops before any insert, so the check pass writes nothing.
        If CheckSyntax Then Return 0

        ' For the main table with a '#' key column only: when this row's key equals the key of the main record
        ' handled just before, nothing is inserted and -10 is returned. "***" is the value set
        ' before each pass, so the first row can never match. Only the directly preceding key
        ' counts, so equal keys are taken together only when their rows are adjacent.
        If TableName_HTA.ToUpper = MainTableName.ToUpper AndAlso hasKey AndAlso (KeyVal = KeyValVorh And Not KeyValVorh = "***") Then Return -10

        ' The ID type comes from the table's FormGrids row (IDTyp). Without such a row the token
        ' marked GUID is kept.
        TablesName = W(7000)     'GUID
        selt = f.List_FormGrids.Select(W(2088) & " = '" & TableName_HTA & "'")
        If selt.Length > 0 Then
            TablesName = COMDB.ID_GetType(CStr(CInteger(selt(0)("IDTyp"))))
        End If

        COMDB.TypeFldVal_Set(NVal, W(2006), Nothing, TablesName)
        recmark = COMModuleGlobals.glb_Par.RecMarkDefault

        ' Nested records get master ID, parent ID and a running position, and no insert/change
        ' stamp. Main records get user and time stamps and reset Pos.
        If Schachtelungstiefe > 0 Then
            Dim strMasterID As String
            Dim strSubID As String

            strMasterID = W(7001)
            ' Master links use the token marked GUID only for IDS.INTERN.
            If IDType = IDS.INTERN Then strMasterID = W(7000)     'GUID

            strSubID = W(7001)
            ' Only depth 1 with IDS.INTERN uses the token marked GUID for the parent link.
            If (Schachtelungstiefe = 1 AndAlso IDType = IDS.INTERN) Then strSubID = W(7000)     'GUID

            ' Pos is ByRef and shared by every nested level below one main record, so positions
            ' run across levels. Example: a main record followed by three nested rows gives
            ' positions 1, 2 and 3. Pos is not reset when -10 is returned, so a row with a
            ' repeated key continues the numbering.
            Pos += 1
            COMDB.TypeFldVal_Set(NVal, W(2078), MainID, strMasterID)
            COMDB.TypeFldVal_Set(NVal, W(2065), ParentID, strSubID)
            COMDB.TypeFldVal_Set(NVal, W(2071), Pos, W(7001))
            recmark = Nothing

        Else
            Pos = 0
            recmark.UserInsert = COMModuleGlobals.glb_Par.User
            recmark.UserTimeInsert = GetSystemTime()
            recmark.UserLastChange = COMModuleGlobals.glb_Par.User
            recmark.UserTimeLastChange = GetSystemTime()

        End If


        ' Rules named Importieren whose Op equals this table name (ignoring case) override field
        ' values already present or add new fields. They are applied after defaults and imported
        ' values, so the rules win.
        Dim reglen As Type_FldVal() = f.BeachteRegeln("Importieren", False)
        If reglen Is Nothing = False Then
            For ir = 0 To reglen.Length - 1
                If reglen(ir).Op.ToUpper = TableName_HTA.ToUpper Then
                    Dim iok As Boolean = False
                    For ii = 0 To NVal.Length - 1
                        iok = reglen(ir).Name.ToUpper = NVal(ii).Name.ToUpper
                        If iok Then
                            NVal(ii).Value = reglen(ir).Value
                            Exit For
                        End If
                    Next
                    If iok = False Then
                        COMDB.TypeFldVal_Set(NVal, reglen(ir).Name, reglen(ir).Value, reglen(ir).Typ)
                    End If
                End If
            Next
        End If

        conn.SendErrorMessageToServer = True
        ' Inserted with the record mark prepared above: stamped for main records, Nothing for
        ' nested ones.
        RetVal = COMDB.Table_RecInsert(conn, TableName_HTA, NVal, True, True, recmark)

        For i = 0 To SubRecs.Count - 1
            ' Sub-records take this insert's result as their parent and the caller's MainID as
            ' their main link.
            SaveSubRec(conn, f, MainID, RetVal, SubRecs(i))
        Next

        Return RetVal

    End Function

    ''' <summary>
    ''' Walks the record configuration depth-first, starting at the rows whose parent column equals
    ''' ParIDCfg. At the top level (-1) the first configuration row creates the main record. All
    ''' other rows are saved under the current MainID. Each saved row's own ID is then used as
    ''' ParIDCfg for the recursive call.
    ''' </summary>
    Private Sub Import_WriteLine(ByVal f As COMFormProps, ByRef conn As Type_Conn, ByRef Pos As Long, ByRef MainTableName As String,
                                 ByVal Daten As DataTable, ByVal Index As Integer, ByVal dtcfg As DataTable, ByVal ParIDCfg As Long, ByRef KeyVal As String, ByRef KeyValVorh As String, ByRef MainID As Object, ByVal CheckSyntax As Boolean, ByRef ErrList As List(Of Type_Error), ByRef RecParentID As Object, ByRef IDList As List(Of Object), ByVal IDType As IDS)
        Dim row() As DataRow
        Dim parID As Long
        Dim NewMainID As Object
        Dim ParKey As String
        Dim lYear As Int32


        row = dtcfg.Select(W(2065) & " = '" & ParIDCfg.ToString & "'")

        ' Leaf configuration rows have no children, which ends the recursion.
        If row.Length = 0 Then Exit Sub
        lYear = 0
        For i As Integer = 0 To row.Length - 1
            parID = CInteger(row(i)(W(2006)))

            ' Only the first top-level configuration row starts a main record; any further
            ' top-level rows are treated like nested ones.
            If ParIDCfg = -1 And i = 0 Then
                'Neuaufsatz bei zweitem Durchgang mit ID einlesen
                'ID einfügen
                If Not CheckSyntax Then
                    ' The bar advances once per main record, and only in the insert pass.
                    If Not Progress Is Nothing Then Progress.PerformStep()
                End If

                NewMainID = SaveRec(f, conn, Pos, MainTableName, KeyVal, KeyValVorh, Daten, Index, row(i), COMDB.ID_Init(IDType), RecParentID, CheckSyntax, ErrList, IDType)
                lYear += 1

                ' An invalid result, for example from check mode or a repeated key, leaves MainID
                ' and RecParentID unchanged.
                If COMDB.ID_IsValid(NewMainID) Then
                    MainID = NewMainID
                    IDList.Add(MainID)
                    RecParentID = MainID
                End If

                ' Updated after every main save, including checks and repeated keys, so SaveRec
                ' always compares with the key of the row just before.
                KeyValVorh = KeyVal

            Else
                ParKey = ""
                ' ParKey is passed for both key arguments, so nested records never change KeyVal
                ' or KeyValVorh. Their returned ID is not kept.
                Dim dummy As Object = SaveRec(f, conn, Pos, MainTableName, ParKey, ParKey, Daten, Index, row(i), MainID, RecParentID, CheckSyntax, ErrList, IDType)

            End If

            Import_WriteLine(f, conn, Pos, MainTableName, Daten, Index, dtcfg, parID, KeyVal, KeyValVorh, MainID, CheckSyntax, ErrList, RecParentID, IDList, IDType)
        Next i

    End Sub

    ''' <summary>
    ''' Writes all rows of dt in two passes over the configuration tree selected by the Schema
    ''' setting. A syntax-check pass collects errors, and only if none are found does an insert pass
    ''' follow. The writes use a separate connection, opened here, while connobj is used only to
    ''' read the configuration.
    ''' </summary>
    Private Sub Import_WriteTbls(ByVal f As COMFormProps, ByRef connobj As Type_Conn, ByVal r As DataRow, ByVal dt As DataTable, ByVal IDType As IDS)
        Dim conn As Type_Conn
        Dim ParKey As String
        Dim imp_pars() As String
        Dim v As Object
        Dim dtcfg As DataTable
        Dim dtcfg_sort As DataTable


        Dim val() As Type_FldVal
        Dim ParID0 As Long '  Nr. des Satzes
        Dim TableName As String
        Dim i As Integer
        Dim schemaname As String
        Dim Rec As Long
        Dim MainKey As String
        Dim KeyVal As String
        Dim KeyValVorh As String
        Dim ErrList As List(Of Type_Error)
        Dim ID As Object
        Dim MainRecID As Object

        If DataTable_IsEmpty(dt) Then Exit Sub

        schemaname = CStr(r.Item("SchemaName"))
        v = r.Item("Schema")
        ' The Schema value holds ';'-separated parts. The second part selects the configuration
        ' through Export_ReadConfig and must exist, or indexing throws.
        imp_pars = v.Split(";"c)

        TableName = imp_pars(0)
        ParKey = imp_pars(1)

        ReDim val(0)
        ParID0 = CLong(r.Item(W(2006)))

        val(0).Name = W(2065)
        dtcfg = COMDB.Table_Select(connobj, "ImportRecordConfig", False, Nothing, val, Nothing, Nothing)
        dtcfg_sort = COMDB.Export_ReadConfig(ParKey, dtcfg)

        conn = New Type_Conn
        MainKey = ""
        IDList = New List(Of Object)
        Using dbr As DbConnection = COMDB.DB_Open(0, True, conn)

            KeyVal = ""
            ' "***" marks "no previous key", so SaveRec never treats the first row as a repeat.
            KeyValVorh = "***"
            ErrList = New List(Of Type_Error)

            '  Neuen Key anlegen
            ID = COMDB.ID_Init(IDType)
            Rec = 0

            '  Je Satz in Struktur einlesen
            For i = 0 To dt.Rows.Count - 1
                MainRecID = COMDB.ID_Init(IDType)
                Import_WriteLine(f, conn, Rec, MainKey, dt, i, dtcfg_sort, -1, KeyVal, KeyValVorh, MainRecID, True, ErrList, ID, IDList, IDType)
            Next i

            ' Any syntax error in any row prevents the whole insert pass, so nothing of this table
            ' is written.
            If ErrList.Count = 0 Then
                ' IDs, key state and IDList are reset so the insert pass starts exactly like the
                ' check pass did.
                ID = COMDB.ID_Init(IDType)
                MainRecID = COMDB.ID_Init(IDType)
                KeyVal = ""
                KeyValVorh = "***"
                IDList = New List(Of Object)

                ' The maximum equals the row count, matching the one step per main record in
                ' Import_WriteLine.
                If Not Progress Is Nothing Then
                    Progress.Visible = True
                    Progress.Maximum = dt.Rows.Count
                    Progress.Value = 0
                    Progress.Minimum = 0
                    Progress.Step = 1
                End If
                '  Je Satz in Struktur einlesen
                For i = 0 To dt.Rows.Count - 1
                    Import_WriteLine(f, conn, Rec, MainKey, dt, i, dtcfg_sort, -1, KeyVal, KeyValVorh, MainRecID, False, ErrList, ID, IDList, IDType)
                Next i

                If Not Progress Is Nothing Then
                    Progress.Visible = False
                End If
            End If
        End Using
        i = 0

    End Sub

    ''' <summary>
    ''' For each entry marked Importieren, looks up its ImportConfig row by SchemaName = GridName.
    ''' Only Typ 2 leads to writing; Typ 0 and 1 are accepted but do nothing, and entries without a
    ''' configuration row are skipped.
    ''' </summary>
    Public Sub Import_WriteData(ByVal f As COMFormProps, ByVal IDType As IDS)
        Dim dt As DataTable '  Importdatei
        Dim val() As Type_FldVal
        Dim i As Integer
        Dim connobj As Type_Conn

        If Not Me.Exists Then Exit Sub

        connobj = New Type_Conn

        Using dbr As DbConnection = COMDB.DB_Open(1, True, connobj)
            For i = 0 To ImportDef.Length - 1
                If ImportDef(i).Importieren Then
                    ReDim val(0)
                    val(0).Name = "SchemaName"
                    val(0).Value = ImportDef(i).GridName

                    dt = COMDB.Table_Select(connobj, "ImportConfig", False, Nothing, val, Nothing, Nothing)

                    If Not DataTable_IsEmpty(dt) Then
                        Select Case CInteger(dt.Rows(0).Item("Typ"))
                            Case 0, 1
                            Case 2
                                Import_WriteTbls(f, connobj, dt.Rows(0), ImportDef(i).data, IDType)
                        End Select
                    End If
                End If
            Next i
        End Using
    End Sub

    ''' <summary>
    ''' Returns the result of the first entry whose Typ is 0, 1 or 2, so later entries are not read.
    ''' It returns False when Exists is False or no entry has such a type.
    ''' </summary>
    Public Function Import_ReadData() As Boolean

        If Not Exists Then Exit Function

        For i1 As Integer = 0 To ImportDef.Length - 1
            With ImportDef(i1)
                Select Case .Typ
                    Case FILETYPE_ASC, FILETYPE_CSV
                        Return Me.Import_ReadFiles(.Typ, i1, .Encoding, .BackUpPath)

                    Case FILETYPE_DB
                        Return Me.Import_ReadTbls(i1)


                End Select

            End With
        Next

    End Function

    ''' <summary>
    ''' Reads one table into ImportDef(Idx).data. DatenVerweis is "flag|table|handle", and FieldDefs
    ''' lists the columns to select. Returns True only when the database opened with result 4000 and
    ''' the query returned rows.
    ''' </summary>
    Private Function Import_ReadTbls(ByVal Idx As Integer) As Boolean
        Dim SQL As String
        Dim conn As Type_Conn
        Dim Ret As Boolean = False
        Dim p As String
        Dim tbl As String
        Dim DBHandle As String
        Dim fld As String
        Dim alias_ As String

        Dim InBackUpZuKundenDB As Boolean

        '  Pfad und DB-Typ bestimmen
        With ImportDef(Idx)
            InBackUpZuKundenDB = CInteger(ExtractItem(0, .DatenVerweis, "|", True)) = 1
            tbl = ExtractItem(1, .DatenVerweis, "|", True)
            DBHandle = ExtractItem(2, .DatenVerweis, "|", True)
        End With

        conn = New Type_Conn
        Dim Feldsel As String = ""

        If COMDB.DB_Open(DBHandle, CType(0, DB_TYP), conn) = 4000 Then
            '  *  Liste Felder
            For i1 As Integer = 0 To ItemCount(ImportDef(Idx).FieldDefs, ";")
                fld = ""
                p = ExtractItem(i1, ImportDef(Idx).FieldDefs, ";", True)

                If p <> "" Then
                    ' An item "Name(Source)" selects Source under the name Name. Example:
                    ' "Menge(QTY)" becomes "QTY AS Menge", while "Menge" alone stays "Menge".
                    fld = ExtractItem(0, p, "()", True)
                    alias_ = ExtractItem(1, p, "()", True)
                    If alias_ = "" Then
                        fld = fld
                    Else
                        fld = alias_ & " AS " & fld
                    End If

                    If Feldsel <> "" Then Feldsel &= ", "
                    Feldsel &= fld
                End If
            Next

            SQL = "SELECT " & Feldsel & " FROM " & tbl
            ImportDef(Idx).data = COMDB.Table_Select(conn, SQL)
            ' The connection is closed only on this path; an exception in Table_Select would skip
            ' the close.
            COMDB.DB_Close(conn)
            Ret = Ret Or Not DataTable_IsEmpty(ImportDef(Idx).data)
        End If

        Return Ret

    End Function

    ''' <summary>
    ''' Builds a table whose columns are the configured FeldNamenTable names and fills it from
    ''' stored documents. Each document contributes up to three rows, one per "#n" suffix on its
    ''' form field names. Each DocList entry is ';'-separated: mask name, record ID, three database
    ''' settings each for mask and data, picture ID, data type, version and document name.
    ''' </summary>
    Public Function Import_ReadDocuments(ByVal Spec As String, ByVal DocList As ArrayList) As DataTable
        Dim dt As DataTable = New DataTable
        Dim conn As New Type_Conn
        Dim flds As DataTable
        Dim sel As DataTable
        Dim selRows() As DataRow
        Dim vals() As Type_FldVal
        Dim inh As String
        Dim i As Integer
        Dim typ As DATATYPE
        Dim Formprops As COMFormProps
        Dim MForm As Type_FormDefine
        Dim Fld As Integer
        Dim Fld2 As Integer
        Dim aRecs() As Type_RecDefine
        Dim IDRec As Object
        Dim prop As String
        Dim dtablename As String
        Dim ain() As String
        Dim x As Integer

        Using dbr As DbConnection = COMDB.DB_Open(1, True, conn)
            vals = Nothing
            COMDB.TypeFldVal_Set(vals, "Name", Spec)
            flds = COMDB.Table_Select(conn, TBL.COMIMPORT, False, Nothing, vals, Nothing, Nothing)

            COMDB.TypeFldVal_Set(vals, "FormToTable", 0, W(7001), "<>")
            sel = COMDB.Table_Select(conn, TBL.COMIMPORTCONFIG, False, Nothing, vals, Nothing, Nothing)

            For i = 0 To sel.Rows.Count - 1
                inh = CString(sel.Rows(i)("FeldNamenTable")).Trim
                If inh = "" Then Continue For

                ' Column names must be distinct, since DataColumnCollection.Add rejects a
                ' duplicate name.
                dt.Columns.Add(CString(inh))

            Next i

            For j As Integer = 0 To DocList.Count - 1
                MForm = New Type_FormDefine
                ReDim aRecs(0)

                MForm.FirmenNr = glb_Par.Firmen_Nummer
                MForm.User = glb_Par.User
                MForm.MaskenName = CString(ExtractItem(0, DocList(j).ToString, ";", True))
                MForm.DBHandle_Maske = CInteger(ExtractItem(2, DocList(j).ToString, ";", True))
                MForm.LocalHost_Maske = CInteger(ExtractItem(3, DocList(j).ToString, ";", True)) = 1
                MForm.DBType_Maske = CInteger(ExtractItem(4, DocList(j).ToString, ";", True))
                MForm.DBHandle_Daten = CInteger(ExtractItem(5, DocList(j).ToString, ";", True))
                MForm.LocalHost_Daten = CInteger(ExtractItem(6, DocList(j).ToString, ";", True)) = 1
                MForm.DBType_Daten = CInteger(ExtractItem(7, DocList(j).ToString, ";", True))
                MForm.PicID = CInteger(ExtractItem(8, CType(DocList(j), String), ";", True))

                typ = CType(ExtractItem(9, DocList(j).ToString, ";", True), DATATYPE)
                MForm.Version = CString(ExtractItem(10, DocList(j).ToString, ";", True))
                IDRec = ExtractItem(1, DocList(j).ToString, ";", True)

                With aRecs(0)
                    .LocalHost = MForm.LocalHost_Daten
                    .DBHandle = MForm.DBHandle_Daten
                    .DBType = MForm.DBType_Daten
                    .MaskenName = MForm.MaskenName
                    .Version = MForm.Version
                    .IDRec = IDRec
                    ' A document without a valid record ID is flagged as saved.
                    .Gespeichert = Not COMDB.ID_IsValid(IDRec)
                    .DokumentName = CString(ExtractItem(11, DocList(j).ToString, ";", True))
                End With

                ' Form properties are created and loaded per document, so each document is read
                ' with its own mask and data connection settings.
                Formprops = WinFunctions.OEM_COMFormPropsGet(MForm.MaskenName, 0, MForm, aRecs, CType(0, DATATYPE))
                Formprops.Data_Load(aRecs(0), CType(0, RECSTAT), "", 0)

                Fld2 = 1
                ' Three row slots per document, indexed 0 to 2. The highest used slot decides how
                ' many rows are added.
                Dim Val(2, dt.Columns.Count - 1) As Object

                Dim pp As String

                For Fld = 0 To Formprops.List_Fields.Rows.Count - 1
                    ' A field name "Name#n" maps to row n. Example: "Menge#2" fills row 2 of the
                    ' Menge column. A missing or smaller suffix is raised to 1, and suffixes above
                    ' 3 are ignored.
                    pp = ExtractItem(0, CString(Formprops.List_Fields.Rows(Fld).Item(W(2032))), "#", True)
                    x = Math.Max(1, CInteger(ExtractItem(1, CString(Formprops.List_Fields.Rows(Fld).Item(W(2032))), "#", True)))
                    If x > Val.GetUpperBound(0) + 1 Then Continue For
                    ' Fld2 starts at 1, so each document adds at least one row. Rows up to the
                    ' highest suffix are added even if a middle row stays empty.
                    If x > Fld2 Then Fld2 = x

                    selRows = sel.Select("FeldNameFormular = '" & pp & "'")

                    ' A form field is taken only when exactly one configuration row names it;
                    ' empty values are not written.
                    If selRows.Length = 1 Then
                        prop = CString(Formprops.List_Fields.Rows(Fld).Item(W(2053))).Trim
                        If prop <> "" Then
                            dtablename = CString(selRows(0)("FeldNamenTable"))
                            If dtablename <> "" Then
                                Val(x - 1, dt.Columns(dtablename).Ordinal) = prop
                            End If
                        End If
                    End If
                Next

                For Fld = 0 To Fld2 - 1
                    ReDim ain(dt.Columns.Count - 1)

                    For ind As Integer = 0 To dt.Columns.Count - 1
                        ain(ind) = CStr(Val(Fld, ind))
                    Next ind
                    dt.Rows.Add(ain)

                Next
            Next j
        End Using

        Return dt

    End Function

    ''' <summary>
    ''' DatenVerweis is a path whose last segment is a file pattern. Example: "C:\Import\*.csv"
    ''' scans "C:\Import\" for "*.csv". Columns are added only for the first file, and recs carries
    ''' the column count on to the later files. Returns True when at least one file matched, even if
    ''' it held no rows.
    ''' </summary>
    Public Function Import_ReadFiles(ByVal DtTyp As Integer, ByVal Idx As Integer, ByVal Encoding As Integer, ByVal BackupPath As String) As Boolean
        Dim recs As Integer
        Dim sEnv As String = ""
        Dim teile() As String
        Dim dfd As DirectoryInfo
        Dim files() As FileInfo
        Dim inh As String
        Dim i1 As Integer
        Dim i As Integer

        recs = 0

        ' The backup folder is created before the backup setting is checked, including for "" and
        ' "NONE".
        Dir_Make(BackupPath)

        teile = Me.ImportDef(Idx).DatenVerweis.Split(CChar("\"))
        For i = 0 To teile.GetUpperBound(0) - 1
            sEnv &= teile(i) & "\"
        Next

        dfd = New DirectoryInfo(sEnv)

        files = dfd.GetFiles(teile(teile.GetUpperBound(0)))
        For i1 = 0 To files.GetUpperBound(0)
            inh = sEnv & files(i1).Name
            Me.Import_ReadFile(inh, DtTyp, Idx, i1 = 0, recs, Encoding)

            ' "NONE" keeps the file in place. An empty setting deletes it without a copy. Any
            ' other value copies it into the backup folder and then deletes it.
            If Not BackupPath = "" And Not BackupPath = "NONE" Then
                File_Copy(inh, Path.Combine(BackupPath, files(i1).Name))
            End If
            If Not BackupPath = "NONE" Then
                File_Delete(inh)
            End If

        Next

        Return files.Length > 0

    End Function

    ''' <summary>
    ''' Returns each distinct string form of the column once, sorted with ArrayList's default
    ''' comparer. DBNull and empty text collapse to one entry if CString maps both to the same
    ''' string.
    ''' </summary>
    Public Shared Function Dt_GetColItems(dt As DataTable, ByVal ColumnName As String) As ArrayList
        Dim ai As New ArrayList
        Dim s As String

        For i As Integer = 0 To dt.Rows.Count - 1
            s = CString(dt.Rows(i)(ColumnName))
            If Not ai.Contains(s) Then
                ai.Add(s)
            End If
        Next
        ai.Sort()

        Return ai

    End Function

    ''' <summary>
    ''' Copies dt keeping only the listed columns, then removes each row equal to the row directly
    ''' above it. Only adjacent repeats go: rows A, A, B, A become A, B, A.
    ''' </summary>
    Public Shared Function Dt_GetView(dt As DataTable, ByVal ColumnNames As ArrayList) As DataTable
        Dim dtVi As New DataTable
        Dim sColumn As String

        '  Spalten abhaken
        dtVi = dt.Copy
        For i As Integer = 0 To dt.Columns.Count - 1
            sColumn = dt.Columns(i).ColumnName
            If Not ColumnNames.Contains(sColumn) Then
                dtVi.Columns.Remove(sColumn)
            End If
        Next

        If dtVi.Rows.Count > 1 Then
            '  Zeilen löschen
            For i As Integer = dtVi.Rows.Count - 1 To 1 Step -1
                If Dt_RowsEqual(dtVi.Rows(i - 1), dtVi.Rows(i), 0) Then
                    dtVi.Rows.Remove(dtVi.Rows(i))
                End If
            Next

        End If
        Return dtVi

    End Function

    ''' <summary>
    ''' With EqOpt 0, compares every column by its CString form and stops at the first difference.
    ''' Any other EqOpt returns False. dtrow2 needs at least as many columns as dtrow1.
    ''' </summary>
    Public Shared Function Dt_RowsEqual(dtrow1 As DataRow, dtrow2 As DataRow, EqOpt As Integer) As Boolean

        If EqOpt = 0 Then
            Dim Equal As Boolean = True
            For i As Integer = 0 To dtrow1.ItemArray.GetUpperBound(0)
                If CString(dtrow1.Item(i)) <> CString(dtrow2.Item(i)) Then
                    Equal = False
                    Exit For
                End If
            Next
            Return Equal
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Collects every row after sourceNdx whose key columns equal those of the source row. Nothing,
    ''' rather than an empty array, means no duplicates were found. Without key columns, all columns
    ''' count.
    ''' </summary>
    Private Shared Function Dt_FindDuplicateRows(ByVal tbl As DataTable, ByVal sourceNdx As Integer, ByVal keyColumns As DataColumn()) As DataRow()
        Dim duplicates As DataRow() = Nothing
        Dim sourceRow As DataRow = tbl.Rows(sourceNdx)
        Dim i As Integer

        ' If columns aren't specified, then assume all columns are used for identifying duplicates
        If keyColumns Is Nothing Then
            ReDim keyColumns(tbl.Columns.Count - 1)
            For i = 0 To tbl.Columns.Count - 1
                keyColumns(i) = tbl.Columns(i)
            Next
        End If

        For i = sourceNdx + 1 To tbl.Rows.Count - 1
            Dim targetRow As DataRow = tbl.Rows(i)

            If Dt_IsDuplicateRow(sourceRow, targetRow, keyColumns) Then
                SetDim(duplicates)
                duplicates(duplicates.GetUpperBound(0)) = targetRow
            End If
        Next

        Return duplicates
    End Function


    ''' <summary>
    ''' Keeps the first row of every set of duplicates. After removing, the same index is checked
    ''' again and only advanced once no duplicates remain. Example: rows A, B, A, A become A, B.
    ''' </summary>
    Public Shared Sub Dt_RemoveDuplicateRows(ByRef tbl As DataTable, ByVal keyColumns As DataColumn())
        Dim duplicates As DataRow()
        Dim i As Integer = 0

        While i < tbl.Rows.Count - 1
            duplicates = Dt_FindDuplicateRows(tbl, i, keyColumns)

            If Not duplicates Is Nothing Then
                For Each d As DataRow In duplicates
                    tbl.Rows.Remove(d)
                Next
            Else
                i += 1
            End If
        End While
    End Sub


    ''' <summary>
    ''' Compares with Object.Equals, so values of different types never match (for example Integer 1
    ''' and Long 1), while two DBNull values do. An empty key list returns True.
    ''' </summary>
    Private Shared Function Dt_IsDuplicateRow(ByVal sourceRow As DataRow, ByVal targetRow As DataRow, ByVal keyColumns As DataColumn()) As Boolean
        Dim isDuplicate As Boolean = True

        For Each col As DataColumn In keyColumns
            isDuplicate = sourceRow(col).Equals(targetRow(col))
            If Not isDuplicate Then
                Exit For
            End If
        Next

        Return isDuplicate
    End Function

    ''' <summary>
    ''' Appends the rows of one file to ImportDef(Idx).data. Type 0 slices each line into RecLen
    ''' chunks and cuts fields at fixed positions. Type 1 splits at SepChar with TermChar and picks
    ''' fields by position. Lines of two characters or fewer are skipped. Only a missing file is
    ''' caught, with a message; other exceptions reach the caller.
    ''' </summary>
    Private Sub Import_ReadFile(ByVal Path As String, ByVal DtTyp As Integer, ByVal Idx As Integer, ByVal AddColumns As Boolean, ByRef AnzFlds As Integer, ByVal Encoding As Integer)
        Dim d As StreamReader = Nothing
        Dim txt As String
        Dim AnzFlgsNeu As Integer
        Dim txtarr() As String = Nothing
        Dim flds() As String = Nothing
        Dim flde As Integer
        Dim lang As Integer
        Dim rec As String
        Dim i As Integer
        Dim Pos As Integer
        Dim Row() As String
        Dim IDX_Feldzuordnung As Integer
        Dim RecCount As Long = 0
        Dim AliasZeilen As String()
        Dim Ok As Boolean
        Dim lastLine As Integer = -1

        Dim recLen As Integer = 0
        Dim FldNeuAnzeigenVorh As Boolean = False

        Try
            d = New StreamReader(Path, System.Text.Encoding.GetEncoding(Encoding))
            Select Case DtTyp
                Case 0
                    ' Type 0 field definitions are "Name(start,length)" with a 1-based start.
                    flds = Me.ImportDef(Idx).FieldDefs.Split(CChar(";"))

                    If AddColumns Then
                        ReDim AliasZeilen(flds.GetUpperBound(0))
                        For i = 0 To flds.GetUpperBound(0)
                            Me.ImportDef(Idx).data.Columns.Add(COMModuleGlobals.ExtractItem(0, flds(i), "(,)", True), GetType(String))
                        Next

                        ' ZeilenID numbers the chunks from 0. RecCount is local, so numbering
                        ' restarts with each file.
                        Me.ImportDef(Idx).data.Columns.Add("ZeilenID", GetType(Int32))
                    End If

                    Do
                        rec = d.ReadLine()
                        If (Not rec Is Nothing) Then
                            If rec.Length <= 2 Then
                                Continue Do
                            End If

                            Ok = False
                            Pos = 0

                            Do
                                '  nächste Linie
                                recLen = System.Math.Min(Me.ImportDef(Idx).RecLen, rec.Length - Pos)
                                txt = rec.Substring(Pos, recLen)

                                ReDim Row(flds.GetUpperBound(0) + 1)
                                For i = 0 To flds.GetUpperBound(0)
                                    Row(i) = ""
                                    flde = CInt(COMModuleGlobals.ExtractItem(1, flds(i), "(,)", True)) - 1
                                    lang = CInt(ExtractItem(2, flds(i), "(,)", True))

                                    ' A length of 0 leaves the field empty. A field reaching past
                                    ' the chunk gets the marker "start.length.???" with the
                                    ' 0-based start, e.g. "9.5.???" for a definition of (10,5).
                                    If lang > 0 Then
                                        If flde <= txt.Length And flde + lang <= txt.Length Then
                                            Row(i) = txt.Substring(flde, lang).Trim
                                        Else
                                            Row(i) = String.Concat(flde.ToString, ".", lang.ToString, ".???")
                                        End If
                                    End If
                                Next i
                                ' The extra last slot fills the ZeilenID column added above.
                                Row(flds.GetUpperBound(0) + 1) = CStr(RecCount)
                                RecCount += 1

                                Me.ImportDef(Idx).data.Rows.Add(Row)

                                Pos += Me.ImportDef(Idx).RecLen
                                Ok = Pos >= rec.Length
                            Loop Until Ok

                        End If

                    Loop Until rec Is Nothing

                    d.Close()

                Case 1
                    ' Type 1 field definitions are "Name(position)" with a 1-based position in the
                    ' split line. Example: "Menge(3)" takes the third value.
                    flds = Me.ImportDef(Idx).FieldDefs.Split(CChar(";"))

                    Do
                        rec = d.ReadLine()
                        If (Not rec Is Nothing) Then
                            If rec.Length <= 2 Then
                                Continue Do
                            End If

                            RecCount += 1
                            Count += 1
                            txtarr = String_Split(rec, Me.ImportDef(Idx).SepChar, Me.ImportDef(Idx).TermChar)
                            AnzFlgsNeu = txtarr.GetUpperBound(0) + 1
                            Ok = False

                            If AddColumns AndAlso RecCount = 1 Then
                                If FldNeuAnzeigenVorh Then
                                    For i = 0 To txtarr.GetUpperBound(0)
                                        If FktNew.Datatable_ColumnAdd(Me.ImportDef(Idx).data, txtarr(i)) Then
                                            AnzFlds += 1
                                        End If
                                    Next
                                    Ok = True
                                Else
                                    ' The column count is set only for the first file. Later files
                                    ' rely on the value the caller passes back in AnzFlds.
                                    AnzFlds = flds.GetUpperBound(0) + 1
                                    For i = 0 To AnzFlds - 1
                                        Me.ImportDef(Idx).data.Columns.Add(COMModuleGlobals.ExtractItem(0, flds(i), "(,)", True), GetType(String))
                                    Next
                                End If
                            End If

                            ReDim Row(AnzFlds - 1)
                            For i = 0 To AnzFlds - 1
                                Row(i) = ""
                                If FldNeuAnzeigenVorh Then
                                    IDX_Feldzuordnung = i
                                Else
                                    IDX_Feldzuordnung = CInt(COMModuleGlobals.ExtractItem(1, flds(i), "(,)", True)) - 1
                                End If
                                ' Positions outside the split line leave the field empty instead
                                ' of failing.
                                If IDX_Feldzuordnung <= txtarr.Length - 1 And IDX_Feldzuordnung >= 0 Then
                                    Row(i) = txtarr(IDX_Feldzuordnung)
                                End If
                            Next i
                            If RecCount <> 1 Or Not FldNeuAnzeigenVorh Then
                                ' Every qualifying line, including the first, becomes a data row.
                                Me.ImportDef(Idx).data.Rows.Add(Row)
                            End If

                            lastLine = AnzFlgsNeu
                        End If
                    Loop Until rec Is Nothing

                    d.Close()

                Case 2

            End Select
        Catch ex As FileNotFoundException
            ' Only the missing-file case is handled here.
            ShowMessage(W(4006))
        Finally
            ' Closes the reader on every path, including after the Close calls above; closing a
            ' StreamReader again has no further effect.
            If Not d Is Nothing Then d.Close()
        End Try

    End Sub

End Class
