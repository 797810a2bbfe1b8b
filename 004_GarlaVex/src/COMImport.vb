' Reads import data into one DataTable per import definition, from fixed-width, CSV or XML files,
' from an SQL query, from loaded form documents or from a ComImportBFC run; it can then check and
' cumulate that data and write it to database tables. The main constructor fills ImportDef from
' configuration and, when asked, calls Import_ReadData, which hands each definition to
' Import_ReadFiles/Import_ReadFile or Import_ReadTbls; Table_Check and dt_CumulateRows then run
' per definition. Import_WriteData later walks the same ImportDef array and passes database-type
' definitions to Import_WriteTbls. Import_WriteTbls runs a syntax-check pass and, only if that
' finds no errors, a write pass through the recursive Import_WriteLine and SaveRec. Progress goes
' to Service_SaveMessage under the shared IDService and IDGruppe, so a constructor must run before
' any read or write.
Imports System.Collections
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Data.Common
Imports GarlaVex.COMModuleGlobals

Public Class COMImport

    ''' <summary>
    ''' Service log ID passed to every Service_SaveMessage call; it stays -1 unless the main
    ''' constructor's non-BFC path sets it, and the document constructor never does.
    ''' </summary>
    Dim IDService As Long = -1
    ''' <summary>
    ''' Groups all log messages of one run; the main constructor sets it to the start time formatted
    ''' to the second, and the file, check and save steps reuse it.
    ''' </summary>
    Public IDGruppe As String = ""

    ''' <summary>
    ''' When True, Import_ReadFiles leaves source files in place: no backup copy, no zip and no
    ''' delete.
    ''' </summary>
    Public NurAnzeigen As Boolean
    ''' <summary>
    ''' Gates reading and writing: Import_ReadData returns False and Import_WriteData does nothing
    ''' while it is False. Any XMLMode definition clears it in the main constructor.
    ''' </summary>
    Public Exists As Boolean = False
    Public VorgangsID As String
    ''' <summary>
    ''' Set from each configuration row in turn, so it ends up holding the target table name of the
    ''' last row.
    ''' </summary>
    Public ViewName As String
    ''' <summary>
    ''' One entry per import definition; index i matches row i of the configuration table read in
    ''' the main constructor.
    ''' </summary>
    Public ImportDef() As Type_ImportDef
    ''' <summary>
    ''' Counts CSV lines longer than two characters across all files read by this instance; it is
    ''' only ever incremented.
    ''' </summary>
    Dim Count As Long = 0

    ''' <summary>
    ''' Settings and results of one import definition. Typ is one of the FILETYPE_ constants.
    ''' DatenVerweis is a folder plus file pattern for file types, and a '^'-separated database
    ''' type, server handle and connection string for FILETYPE_DB. FieldDefs is the ';'-separated
    ''' field list for files and the SQL text for FILETYPE_DB; data receives the rows read.
    ''' </summary>
    Public Structure Type_ImportDef
        Dim Typ As Integer
        Dim DatenVerweis As String
        Dim GridName As String
        Dim HeaderLen As Integer
        Dim RecLen As Integer
        Dim FieldDefs As String
        Dim data As DataTable
        Dim errlist As List(Of Type_GridErr)
        Dim resslist As List(Of Type_RessItem)
        Dim dataview As DataTable
        Dim Importieren As Boolean
        Dim XMLMode As Boolean
        Dim Checken As Integer
        Dim Encoding As Integer
        Dim Kumulieren As Boolean
        Dim BackUpPath As String
        Dim SepChar As String
        Dim TermChar As String
        Dim Beschreibung As String
        Dim Funktionen As String
    End Structure

    ''' <summary>
    ''' Values of Type_ImportDef.Typ and of the Typ column in ImportConfig; Import_ReadData,
    ''' Import_ReadFile and Import_WriteData branch on them.
    ''' </summary>
    Public Const FILETYPE_ASC = 0
    Public Const FILETYPE_CSV = 1
    Public Const FILETYPE_DB = 2
    Public Const FILETYPE_XML = 3


    ''' <summary>
    ''' A sub-table value that SaveRec collects during the write pass and SaveSubRec writes once its
    ''' parent record has an ID. Spec holds the comma-separated target field names and Val the
    ''' packed item list.
    ''' </summary>
    Public Structure Type_ImportSubRec
        Dim MainTableName As String
        Dim TableName As String
        Dim SubTableName As String
        Dim Val As Object
        Dim Spec As String
    End Structure
    ''' <summary>
    ''' IDs of main records written by Import_WriteTbls, in write order; it is replaced at the start
    ''' of each call and again before the write pass, so it holds no IDs from the check pass.
    ''' </summary>
    Public IDList As List(Of Object)
    ''' <summary>
    ''' Builds a single definition from form documents: it reads them at once through
    ''' Import_ReadDocuments, marks the result for import and sets Exists, with no configuration
    ''' lookup, check or cumulation.
    ''' </summary>
    Public Sub New(ByVal Spec As String, ByVal DocList As ArrayList)

        ReDim ImportDef(0)
        Dim Idx As Integer = 0
        ImportDef(Idx).data = Import_ReadDocuments(Spec, DocList)
        ImportDef(Idx).Importieren = True
        ImportDef(Idx).XMLMode = False
        ' Import_WriteData looks up ImportConfig with this name as SchemaName, so this fixed grid
        ' name selects the write configuration.
        ImportDef(Idx).GridName = "Handelsrechnungen"

        Exists = True

    End Sub

    ''' <summary>
    ''' Package rows (count, kind, marks) filled only by the BFC branch of the main constructor;
    ''' SaveRec takes one row from it per AMPositionen record.
    ''' </summary>
    Public Property dtPack() As DataTable
        Get
            Return _dtPack
        End Get
        Set(ByVal value As DataTable)
            _dtPack = value
        End Set
    End Property

    ''' <summary>
    ''' Appends one cumulated row to dt, built from Vals. When LineIdx is 0 or more, sum columns are
    ''' rounded again, every other column is copied from row LineIdx of dt_cumul, and the group
    ''' fields are copied trimmed. dt_cumul is the sorted source view here, so LineIdx is the
    ''' group's last row. Vals is indexed by dt_cumul's column order in the first loop and by dt's
    ''' ordinals afterwards, so both tables must share one column layout.
    ''' </summary>
    Private Sub InsertLine(ByVal dt As DataTable, ByVal SumFields() As String, ByVal SumFieldsStellen() As Integer, ByVal CumulFields() As String, ByVal ReplaceFields() As String, _
                            ByVal Vals() As Object, ByVal dt_cumul As DataTable, ByVal LineIdx As Integer, ByVal Verdichtung As Integer)

        Dim ColumnName As String
        Dim FoundSumField As Boolean
        Dim i As Integer

        Dim datfeld As String
        Dim datwert As String
        Dim ColIdx As Integer
        Dim Fehler As Boolean
        Dim ReplaceFeldSpec As String
        Dim ReplaceFeldItems() As String
        Dim iFld As Integer

        Dim ReplaceFeldName As String

        Dim SpecAltanteil As String
        Dim i1 As Integer
        Dim i2 As Integer
        Dim AltWert As String


        ' A negative LineIdx skips the copy from the source view and only applies the replace
        ' fields.
        If LineIdx >= 0 Then
            For i = 0 To dt_cumul.Columns.Count - 1

                ColumnName = dt_cumul.Columns(i).ColumnName.ToUpper
                FoundSumField = False

                For i1 = 0 To SumFields.Length - 1

                    If SumFields(i1).ToUpper = ColumnName Then

                        FoundSumField = True
                        ' The running sum goes through Double_Round with the places listed at the
                        ' same index, e.g. 2 for Einzelpreis and 3 for Menge.
                        Vals(i) = Double_Round(CDouble(Vals(i)), SumFieldsStellen(i1))
                        Exit For
                    End If

                Next

                If Not FoundSumField Then
                    ' Non-sum columns take the value of the group's last source row, as a string.
                    Vals(i) = CString(dt_cumul.Rows(LineIdx)(i))
                End If

            Next

            For i1 = 0 To CumulFields.Length - 1
                datfeld = CumulFields(i1)
                ColIdx = dt.Columns(datfeld).Ordinal
                ' Group fields are written trimmed, overriding the untrimmed copy made by the loop
                ' above.
                Vals(ColIdx) = CString(dt_cumul.Rows(LineIdx)(datfeld)).Trim
            Next

        End If


        ' Each replace spec is 'Field^alt1^alt2…'. The loop tries the alternatives in order
        ' through FormelWerte against the group's last source row. It stops at the first non-blank
        ' result or at the last alternative, whichever comes first. This runs only when the group
        ' merged more than one row or the field is blank, so a single-row group keeps its own
        ' value.
        For i2 = 0 To ReplaceFields.Length - 1

            ReplaceFeldSpec = ReplaceFields(i2)
            ReplaceFeldItems = ReplaceFeldSpec.Split("^"c)
            ReplaceFeldName = ReplaceFeldItems(0)
            ColIdx = dt.Columns(ReplaceFeldName).Ordinal
            AltWert = CString(Vals(ColIdx)).Trim
            iFld = 0

            Fehler = False

            ' Example: 'Artikelnummer^%{verdichtet}%' splits into 2 items, so only item 1 is
            ' tried; the Warenbezeichnung spec splits into 3 items, so item 1 and then item 2 are
            ' tried.
            If Verdichtung > 1 Or AltWert = "" Then
                Do
                    iFld += 1
                    SpecAltanteil = ExtractItem(iFld, ReplaceFeldSpec, "^")
                    Vals(ColIdx) = FormelWerte(dt_cumul, LineIdx, SpecAltanteil)


                    If CString(Vals(ColIdx)).Trim <> "" Or iFld = ReplaceFeldItems.Length - 1 Then
                        ' Fehler only ends the loop here; it marks no error.
                        Fehler = True
                    End If

                Loop Until Fehler
            End If

        Next


        ' Rows.Add takes Vals as the new row's item array, in column order.
        dt.Rows.Add(Vals)

    End Sub


    ''' <summary>
    ''' Merges rows that share Kundennummer, Warennummer, Verfahren, Ursprungsland and
    ''' Ursprungsbundesland into one row. It sums Einzelpreis, Menge, Eigenmasse and Rohmasse and
    ''' fills Artikelnummer and Warenbezeichnung through InsertLine. Only consecutive rows with
    ''' equal keys are merged, so the result depends on DataTable_Select returning the view ordered
    ''' by the group fields. Example: keys A, A, B give two rows, the first with both A rows summed
    ''' and k = 2, the second with B alone and k = 1.
    ''' </summary>
    Private Function dt_CumulateRows(ByVal dt As DataTable) As DataTable

        Dim FldNamesGroup() As String = {"Kundennummer", "Warennummer", "Verfahren", "Ursprungsland", "Ursprungsbundesland"}
        Dim FieldNamesSum() As String = {"Einzelpreis", "Menge", "Eigenmasse", "Rohmasse"}
        Dim FldNamesRepl() As String = {"Artikelnummer^%{verdichtet}%", "Warenbezeichnung^=0|Warenbezeichnungen|Text|Kürzel([Warennummer];')^=1|Warenbezeichnung|Bezeichnung|Code([Warennummer];')"}
        Dim FieldNamesSumStellen() As Integer = {2, 3, 3, 3}
        Dim key() As String
        Dim KeyFields() As Type_FldVal
        Dim dt_view, dt_cumul As DataTable
        Dim Idx As Integer
        Dim KeyVals As String
        Dim LastKeyVals As String = ""
        Dim k As Integer
        Dim SumRow As DataRow
        ' Running sums for the current group, indexed by column ordinal; entries start as Nothing,
        ' which late-bound += treats as zero on the first addition.
        Dim Vals(dt.Columns.Count - 1)
        Dim k2 As Integer

        Dim i As Integer
        Dim Idx2 As Integer
        Dim ColIdx As Integer
        Dim datwert As String

        For i = 0 To FldNamesGroup.Length - 1
            TypeFldVal_Set(KeyFields, FldNamesGroup(i))
        Next

        dt_view = DataTable_Select(dt, , , KeyFields)

        ' Clone copies the column layout without rows, so InsertLine can add cumulated rows with
        ' the same columns.
        dt_cumul = dt.Clone

        For Idx = 0 To dt_view.Rows.Count - 1

            KeyVals = ""
            For iKey = 0 To FldNamesGroup.Length - 1
                KeyVals += CString(dt_view.Rows(Idx)(FldNamesGroup(iKey))).Trim
            Next

            ' A row with an all-blank key is skipped and does not change LastKeyVals, so it
            ' neither closes nor splits the current group.
            If KeyVals = "" Then

            Else
                ' The key is the plain concatenation of the trimmed group values. A change closes
                ' the previous group, which is written from row Idx - 1 with k rows merged, and
                ' the current row starts a new group with k = 1. The very first keyed row falls to
                ' the Else branch because LastKeyVals is still blank, which takes k from 0 to 1.
                If KeyVals <> LastKeyVals And LastKeyVals <> "" Then

                    InsertLine(dt_cumul, FieldNamesSum, FieldNamesSumStellen, FldNamesGroup, FldNamesRepl, Vals, dt_view, Idx - 1, k)

                    k = 1

                    ' A fresh array, so the non-sum columns of the new group start as Nothing
                    ' until InsertLine copies them.
                    ReDim Vals(dt.Columns.Count - 1)

                    For k2 = 0 To FieldNamesSum.Length - 1
                        ' The new group's sums start from the current row's rounded values, not
                        ' from zero.
                        ColIdx = dt.Columns(FieldNamesSum(k2)).Ordinal
                        Vals(ColIdx) = Double_Round(CDouble(dt_view.Rows(Idx)(FieldNamesSum(k2))), FieldNamesSumStellen(k2))
                    Next

                Else
                    k += 1
                    For i = 0 To FieldNamesSum.Length - 1
                        Idx2 = dt.Columns(FieldNamesSum(i)).Ordinal
                        Vals(Idx2) += Double_Round(CDouble(dt_view.Rows(Idx)(FieldNamesSum(i))), FieldNamesSumStellen(i))
                    Next
                End If
                LastKeyVals = KeyVals
            End If

        Next

        ' Writes the last group, which no key change closes. Without any keyed row k is 0 and
        ' nothing is written.
        If k > 0 Then
            InsertLine(dt_cumul, FieldNamesSum, FieldNamesSumStellen, FldNamesGroup, FldNamesRepl, Vals, dt_view, dt_view.Rows.Count - 1, k)
        End If

        Return dt_cumul

    End Function

    Private _dtPack As DataTable

    ''' <summary>As the constructor below, only reading the data (files stay where they are), for callers that pass UserOffMode as a flag (and a progress item it does not use).</summary>
    Public Sub New(ByVal NameSchema As String, ByVal Path As String, ByVal Lesen As Boolean, ByVal MnuItemProgress As System.Windows.Forms.ToolStripItem,
                   ByVal DirektErsetzen As Boolean, ByVal UserOffMode As Boolean, ByVal FirmenNr As String)
        ' IDService 0 and no backup list are passed. The converted UserOffMode is an expression,
        ' so the configuration index the main constructor writes back into it is discarded.
        MyClass.New(NameSchema, True, Path, Lesen, DirektErsetzen, If(UserOffMode, 1, 0), FirmenNr, 0, Nothing)
    End Sub

    ''' <summary>
    ''' Reads the import configuration named NameSchema, fills ImportDef and, when Lesen is set,
    ''' reads, checks and cumulates the data. For NameSchema IMPORT_AM under two fixed company
    ''' numbers, it takes the data from a ComImportBFC run instead. UserOffMode goes in as a flag
    ''' for GetFormImportData and comes back holding the configuration index that call returned.
    ''' BackupFiles collects the zip backups written by Import_ReadFiles.
    ''' </summary>
    Public Sub New(ByVal NameSchema As String, ByVal NurAnzeigen As Boolean, ByVal Path As String, ByVal Lesen As Boolean, _
                   ByVal DirektErsetzen As Boolean, ByRef UserOffMode As Integer, _
                   ByRef FirmenNr As String, ByVal IDService As Long, ByRef BackupFiles As List(Of String))

        ' dtPack is created on every path, so SaveRec can read its row count even when the BFC
        ' branch did not run.
        _dtPack = New DataTable
        _dtPack.Columns.Add("Anzahl")
        _dtPack.Columns.Add("Packstückart")
        _dtPack.Columns.Add("Zeichen")

        ' atlas import ausfuhr AM
        If (glb_Par.Firmen_Nummer = "01348" Or glb_Par.Firmen_Nummer = "05000") And NameSchema = "IMPORT_AM" Then

            ' The ComImportBFC run supplies the accumulated table, the assignments and the sums
            ' that the rest of this branch uses.
            Dim bfcImport As New ComImportBFC(1, "Atlas Ausfuhr AM", glb_Par.Firmen_Nummer, glb_Par.UserKennung, 0, "ASP_Anwender", "Firmennummer", "Username")
            bfcImport.Execute()
            Dim Assignment = bfcImport.Assignment

            ' One package row per accumulated data row; kind and marks are the same assigned
            ' values for every row, and only the count varies.
            For i1 = 0 To bfcImport.dtImportDataAccumulated.Rows.Count - 1
                Dim r As DataRow = dtPack.NewRow
                r("Anzahl") = bfcImport.dtImportDataAccumulated.Rows(i1)("Packstuecke")
                r("Packstückart") = Assignment("AMPositionenPackstuecke.Packstückart")
                r("Zeichen") = Assignment("AMPositionenPackstuecke.Zeichen")

                dtPack.Rows.Add(r)
            Next

            ' ReDim Preserve on an array that is still Nothing creates it with one element.
            ReDim Preserve ImportDef(0)

            ImportDef(0).data = bfcImport.dtImportDataAccumulated.Copy

            Dim keys As ICollection
            keys = bfcImport.Assignment.Keys

            Dim key As String
            Dim field As String
            Dim value As String
            Dim dbTableName As String
            Dim i As Integer
            ' Every assignment mapped to table AM or AMPositionen becomes a column of the data,
            ' holding the same value in every row; assignments for other tables are ignored here.
            For Each key In keys

                dbTableName = bfcImport.GetAssignmentTableName(key)
                field = bfcImport.GetAssignmentFieldName(key)
                value = bfcImport.GetAssignmentDBValue(key)

                If dbTableName = "AM" Or dbTableName = "AMPositionen" Then
                    If Not ImportDef(0).data.Columns.Contains(field) Then
                        ImportDef(0).data.Columns.Add(field)
                    End If

                    For i1 = 0 To ImportDef(0).data.Rows.Count - 1
                        ImportDef(0).data.Rows(i1)(field) = value
                    Next
                End If
            Next

            For i1 = 0 To ImportDef(0).data.Rows.Count - 1
                ' Every row carries the same total from GetSumValue, not a per-row amount.
                ImportDef(0).data.Rows(i1)("Rechnungsbetrag") = bfcImport.GetSumValue("Rechnungsbetrag")
            Next


            ' AcceptChanges marks the edited rows as unchanged; this branch skips check and
            ' cumulation.
            ImportDef(0).data.AcceptChanges()

            ImportDef(0).XMLMode = False
            ImportDef(0).Importieren = True

            Exists = True
        Else
            Me.NurAnzeigen = NurAnzeigen
            Me.IDService = IDService

            ' Formatted as year.month.day hours:minutes:seconds, so all messages of a run started
            ' within the same second share one group key.
            IDGruppe = Now.ToString("yyyy.MM.dd HH:mm:ss")
            Service_SaveMessage(IDService, "Datenübernahme", NameSchema & "*** START ***", IDGruppe)

            Dim dt As DataTable

            Dim CfgIdx As Integer

            ' CfgIdx comes back from GetFormImportData and is handed to the caller through the
            ' ByRef UserOffMode.
            dt = GetFormImportData(NameSchema, (UserOffMode <> 0), FirmenNr, CfgIdx)

            UserOffMode = CfgIdx

            If Not DataTable_IsEmpty(dt) Then
                ' DataTable_IsEmpty is checked first, and Exists then repeats the row-count test.
                Exists = (dt.Rows.Count > 0)
                VorgangsID = NameSchema

                For i = 0 To dt.Rows.Count - 1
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
                        .Beschreibung = CString(dt.Rows(i)("Beschreibung"))
                        If dt.Columns.Contains("Funktionen") Then
                            .Funktionen = CString(dt.Rows(i)("Funktionen"))
                        End If

                        ' A non-empty Path overrides the configured source for every definition.
                        If Path <> "" Then
                            .DatenVerweis = Path
                        End If
                        .GridName = CString(dt.Rows(i)("GridName"))
                        .data = New DataTable
                        .errlist = New List(Of Type_GridErr)
                        .resslist = New List(Of Type_RessItem)
                        .dataview = New DataTable
                        .Importieren = CBoolean(dt.Rows(i)("Importieren"))
                        .XMLMode = CBoolean(dt.Rows(i)("XMLMode"))
                        ' An XML-mode definition turns off reading for the whole instance, and
                        ' writing too, since Import_WriteData checks Exists.
                        If .XMLMode Then
                            Me.Exists = False
                        End If
                        Me.ViewName = CString(dt.Rows(i)("TabellennameZiel"))

                    End With
                Next

                Dim ReadOK As Boolean = False

                ' Reading happens only when requested and while no definition is in XML mode;
                ' otherwise ReadOK stays False and check and cumulation are skipped.
                If Me.Exists And Lesen Then
                    ReadOK = Me.Import_ReadData(BackupFiles)
                End If


                ' Logs the three flags joined by dots, e.g. 'True.True.False' when reading was
                ' attempted but failed.
                Service_SaveMessage(Me.IDService, "Daten-Import", Exists.ToString & "." & Lesen.ToString & "." & ReadOK.ToString, IDGruppe)


                If ReadOK Then
                    Dim CheckResult As DataTable

                    ' Definitions with Checken above 0 go through Table_Check, which fills errlist
                    ' and resslist, gets DirektErsetzen passed through and returns a result table
                    ' that is logged as XML with schema.
                    For itbl = 0 To ImportDef.Length - 1
                        If ImportDef(itbl).Checken > 0 Then
                            CheckResult = Nothing
                            Dim CheckResultString As String = ""
                            Table_Check(ImportDef(itbl).GridName, ImportDef(itbl).data, ImportDef(itbl).errlist, ImportDef(itbl).resslist, DirektErsetzen, CheckResult, CheckResultString)

                            Dim ds As New DataSet
                            ' The table name becomes the element name of its rows in the DataSet's
                            ' XML.
                            CheckResult.TableName = "Table_Check"
                            ds.Tables.Add(CheckResult)

                            Dim InfoString As String = ""
                            DataSet_ToXmlString(ds, XmlWriteMode.WriteSchema, InfoString)

                            Service_SaveMessage(Me.IDService, "Datencheck", InfoString, IDGruppe)
                        Else
                            Service_SaveMessage(Me.IDService, "Datencheck", "KEINER", IDGruppe)
                        End If
                    Next


                    ' Cumulation runs after the check, so Table_Check sees each source row before
                    ' rows are merged. The log records the new and old counts, e.g. 'verdichtet
                    ' auf 3 (10) Pos.'.
                    For itbl = 0 To ImportDef.Length - 1

                        If ImportDef(itbl).Kumulieren Then
                            Dim n As Integer = ImportDef(itbl).data.Rows.Count

                            ImportDef(itbl).data = dt_CumulateRows(ImportDef(itbl).data)
                            Dim n2 As Integer = ImportDef(itbl).data.Rows.Count

                            Dim InfoString As String = "verdichtet auf " & n2.ToString & " (" & n.ToString & ") Pos."
                            Service_SaveMessage(Me.IDService, "Datenverdichtung", InfoString, IDGruppe)
                        Else
                            Service_SaveMessage(Me.IDService, "Datenverdichtung", "KEINE", IDGruppe)
                        End If
                    Next

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Always returns 1, whatever view name is passed.
    ''' </summary>
    Private Function GetSichtID(ByVal VName As String) As Integer

        GetSichtID = 1

    End Function

    ''' <summary>
    ''' True only when exactly one row of List_FormGrids links form MainTableName, parent TableName
    ''' and table SubTableName; zero matches or several count as no sub-table.
    ''' </summary>
    Private Function IsSubRec(ByVal f As COMFormProps, ByVal MainTableName As String, ByVal TableName As String, ByVal SubTableName As String) As Boolean

        Dim Drows() As DataRow = f.List_FormGrids.Select("Formularname = '" & MainTableName & "' AND ParentTbl = '" & TableName & "' AND Tabellenname = '" & SubTableName & "'")

        Return Drows.Length = 1

    End Function


    ''' <summary>
    ''' Writes one row into It.SubTableName per comma-separated item of It.Val. Parentheses are
    ''' removed from each item, which is then split on '^' and matched by position to the
    ''' comma-separated field names in It.Spec. Missing values become empty strings, and blank names
    ''' are skipped. Example: Spec 'A,B' with Val '(1^x),(2^y)' writes A=1, B=x at position 1 and
    ''' A=2, B=y at position 2.
    ''' </summary>
    Private Sub SaveSubRec(ByVal conn As Type_Conn, ByVal f As COMFormProps, ByVal MainID As Object, ByVal ParentID As Object, ByVal It As Type_ImportSubRec)

        Dim itemvals As String = CString(It.Val)
        Dim nn As Integer

        For k = 0 To ItemCount(itemvals, ",") - 1
            Dim FormFields() As String
            Dim Vals() As String
            Dim v As String
            Dim fvals() As Type_FldVal = Nothing

            v = ExtractItem(k, itemvals, ",")
            v = String_Filter(v, "(")
            v = String_Filter(v, ")")

            FormFields = It.Spec.Split(","c)
            Vals = v.Split("^"c)

            For ifield = 0 To FormFields.Length - 1
                If FormFields(ifield).Length > 0 Then
                    Dim Val As String = ""
                    If ifield <= Vals.Length - 1 Then
                        Val = Vals(ifield)
                    End If
                    ' Fields unknown to the form's field list are dropped; the rest are typed by
                    ' the type group of their definition, so numbers are stored as numbers.
                    Dim Drows() As DataRow = f.List_Fields.Select("Feldname = '" & FormFields(ifield) & "'")
                    If Drows.Length > 0 Then

                        Dim sTyp As String = Field_GetTypeGroup(CString(Drows(0)(W(2077))), nn)
                        Dim table As String = ""
                        Select Case sTyp
                            Case "LONG", "INTEGER"
                                TypeFldVal_Set(fvals, FormFields(ifield), CLong(Val), W(7001))
                            Case "DOUBLE"
                                TypeFldVal_Set(fvals, FormFields(ifield), CDouble(Val), W(7007))
                            Case Else
                                TypeFldVal_Set(fvals, FormFields(ifield), CString(Val))
                        End Select

                    End If
                End If
            Next

            Dim ParField As String = W(7001)
            Dim ParIDField As String = W(7001)
            ' The ID type flag follows the runtime type of each ID: a String ID gets one flag and
            ' anything else gets the other.
            If TypeOf (ParentID) Is String Then
                ParField = W(7000)
            End If

            If TypeOf (MainID) Is String Then
                ParIDField = W(7000)
            End If

            TypeFldVal_Set(fvals, W(2078), MainID, ParIDField)
            TypeFldVal_Set(fvals, W(2065), ParentID, ParField)
            ' Positions count from 1 in item order, and the row's own ID field is passed as
            ' Nothing.
            TypeFldVal_Set(fvals, W(2071), k + 1, W(7001))
            TypeFldVal_Set(fvals, W(2006), Nothing, W(7001))

            Table_RecInsert(conn, It.SubTableName, fvals, True, False, Nothing)

        Next

    End Sub

    Dim dtcfgOK As DataTable
    ''' <summary>
    ''' Builds and inserts one record of the table named in config row cfg from row Index of Daten,
    ''' or only checks its values when CheckSyntax is set. RecConfig lists ';'-separated
    ''' 'column(field)' items, and a leading '#' marks the key column. Returns the new ID, ID_Init's
    ''' value for an empty RecConfig, 0 in check mode, or -10 for a main record that repeats the
    ''' previous key. Pos, KeyVal and MainTableName are ByRef state shared across calls from
    ''' Import_WriteLine.
    ''' </summary>
    Private Function SaveRec(ByVal f As COMFormProps, ByRef conn As Type_Conn, ByRef Pos As Long, ByRef MainTableName As String, ByRef KeyVal As String, ByRef KeyValVorh As String, _
                             ByVal Daten As DataTable, ByVal Index As Integer, ByVal cfg As DataRow, ByVal MainID As Object, ByVal ParentID As Object, ByVal CheckSyntax As Boolean, ByRef ErrList As List(Of Type_Error), ByVal IDType As COMModuleGlobals.IDS)
        Dim RowIDs() As Object = Nothing
        Dim SavedID


        Dim TableName As String = CString(cfg("Tabellenname"))
        Dim RecConfig As String = CString(cfg("RecConfig")).Trim
        Dim Tiefe As Integer = CInteger(cfg("Schachtelungstiefe"))
        Dim Header As String
        Dim ParIDCfg As Long

        ' An empty RecConfig writes nothing and returns the initial ID for IDType.
        If RecConfig = String.Empty Then
            Return ID_Init(IDType)
        End If

        ' Nesting depth 0 marks the main table, and its name is kept in MainTableName for the
        ' nested records that follow.
        If Tiefe = 0 Then
            MainTableName = TableName
        End If

        Dim Recs() As String = RecConfig.Split(";"c)

        SavedID = ID_Init(IDType)

        Dim defss As DataRow()
        Dim fvals() As Type_FldVal = Nothing
        Dim i As Integer

        Dim ImportSubRec As List(Of Type_ImportSubRec)
        ImportSubRec = New List(Of Type_ImportSubRec)

        ' Fields with a Standardwert are set first, so the mapped values below replace them
        ' through TypeFldVal_SetWhenExists instead of adding a second entry.
        defss = f.List_Fields.Select("Tabellenname = '" & TableName & "' AND Standardwert <> ''")

        For i = 0 To defss.Length - 1
            Dim TableName_Temp As String
            Dim FieldName_Temp As String
            Dim nn As Integer
            Dim Typ1 As String

            FieldName_Temp = CString(defss(i)(W(2077)))
            TableName_Temp = CString(defss(i)(W(2032)))
            Typ1 = Field_GetTypeGroup(FieldName_Temp, nn)
            Select Case Typ1
                Case "TEXT"
                    ' Only the first '|'-separated part of a text default is used.
                    TypeFldVal_Set(fvals, TableName_Temp, ExtractItem(0, CString(defss(i)("Standardwert")), "|"))
                Case "DATE", "DATETIME"
                    TypeFldVal_Set(fvals, TableName_Temp, CDate(defss(i)("Standardwert")), W(7006))
                Case "INTEGER", "LONG"
                    TypeFldVal_Set(fvals, TableName_Temp, CInteger(defss(i)("Standardwert")), W(7001))
                Case "DOUBLE"
                    TypeFldVal_Set(fvals, TableName_Temp, CDouble(defss(i)("Standardwert")), W(7007))
                Case "BOOLEAN"
                    TypeFldVal_Set(fvals, TableName_Temp, CBoolean(defss(i)("Standardwert")), W(7008))
            End Select

        Next

        Dim satz As String
        Dim hasKey As Boolean = False


        For k = 0 To Recs.Length - 1
            Dim Filter As String
            Dim FieldName As String
            Dim TypeGroup As String
            Dim FieldWidth As Integer
            Dim Val
            Dim SubRec As Boolean
            Dim SubFieldName As String
            Dim SubFieldValSpec As String


            Filter = ExtractItem(0, Recs(k), "()")
            SubRec = False
            If Filter.StartsWith("#") Then
                SubRec = True
                Filter = Filter.Substring(1, Filter.Length - 1)

            End If

            ' A RecConfig column missing from the data is skipped without an error.
            If Not Daten.Columns.Contains(Filter) Then

            Else
                Val = Daten.Rows(Index)(Filter)
                FieldName = ExtractItem(1, Recs(k), "()")

                ' A column that names a linked sub-table is not a field: its value is queued and
                ' written by SaveSubRec after this record exists, and in check mode it is skipped.
                If IsSubRec(f, MainTableName, TableName, Filter) Then
                    If Not CheckSyntax Then
                        Dim ImpSubRec As New Type_ImportSubRec
                        ImpSubRec.MainTableName = MainTableName
                        ImpSubRec.TableName = TableName
                        ImpSubRec.SubTableName = Filter
                        ImpSubRec.Spec = FieldName
                        ImpSubRec.Val = Val

                        ImportSubRec.Add(ImpSubRec)
                    End If
                Else
                    ' KeyVal takes the value of the '#' column; with several such columns, the
                    ' last one wins.
                    If SubRec Then
                        KeyVal = Val
                        hasKey = True
                    End If

                    ' The target field must exist in List_Fields, since its first match supplies
                    ' the type code.
                    Dim Drows() As DataRow = f.List_Fields.Select("Feldname = '" & FieldName & "'")

                    Dim Cod As String = CString(Drows(0)(W(2077)))

                    Dim ErrCode As Integer = 0

                    ' In check mode only Item_CheckSyntax runs; a non-zero code adds an error with
                    ' the field, the table and the raw value, and nothing is stored in fvals.
                    If CheckSyntax Then
                        ErrCode = Item_CheckSyntax(MainTableName, f.FormTyp, FieldName, Cod, CString(Val))
                    End If

                    If CheckSyntax Then
                        If ErrCode <> 0 Then

                            Dim ee As New Type_Error
                            ee.Code = CStr(ErrCode)
                            ee.Index = 0
                            ee.FieldName = FieldName
                            ee.TableName = TableName
                            ee.FeldInhalt = CStr(Val)
                            ErrList.Add(ee)
                        End If
                    Else
                        Dim sTyp As String = Field_GetTypeGroup(Cod, FieldWidth)
                        Select Case sTyp
                            Case "TEXT"
                                ' Text longer than the field width is cut: width 10 and a
                                ' 14-character value keep the first 10 characters. Width 0 leaves
                                ' the text uncut.
                                If FieldWidth > 0 And CString(Val).Length > FieldWidth Then
                                    Val = CString(Val).Substring(0, FieldWidth)
                                End If
                                If Not TypeFldVal_SetWhenExists(fvals, FieldName, Val, W(7000)) Then
                                    TypeFldVal_Set(fvals, FieldName, Val)
                                End If

                            Case "DATE", "DATETIME"
                                If Not TypeFldVal_SetWhenExists(fvals, FieldName, Val, W(7006)) Then
                                    TypeFldVal_Set(fvals, FieldName, Val, W(7006))
                                End If
                            Case "INTEGER", "LONG"
                                If Not TypeFldVal_SetWhenExists(fvals, FieldName, Val, W(7001)) Then
                                    TypeFldVal_Set(fvals, FieldName, Val, W(7001))
                                End If
                            Case "DOUBLE"
                                If Not TypeFldVal_SetWhenExists(fvals, FieldName, Val, W(7007)) Then
                                    TypeFldVal_Set(fvals, FieldName, Val, W(7007))
                                End If

                            Case "BOOLEAN"
                                If Not TypeFldVal_SetWhenExists(fvals, FieldName, Val, W(7008)) Then
                                    TypeFldVal_Set(fvals, FieldName, Val, W(7008))
                                End If
                        End Select
                    End If
                End If
            End If
        Next

        If CheckSyntax Then
            Return 0
        End If

        ' For the main table with a '#' key column -10 is returned without writing when KeyVal equals
        ' the previous row's key. KeyValVorh "***" means there is no previous row, so the first row is
        ' always written.
        If TableName.ToUpper = MainTableName.ToUpper Then
            If hasKey AndAlso KeyVal = KeyValVorh And Not (KeyValVorh = "***") Then
                Return -10
            End If

        End If

        ' The ID field's type flag comes from the IDTyp of the grid row for this table; without
        ' such a row the default flag stays.
        Dim DBIDTypFlag As String = W(7000)
        Dim sRows() As DataRow = f.List_FormGrids.Select(W(2088) & " = '" & TableName & "'")

        If sRows.Length > 0 Then
            DBIDTypFlag = ID_GetType(CInteger(sRows(0)("IDTyp")))
        End If


        TypeFldVal_Set(fvals, W(2006), Nothing, DBIDTypFlag)

        ' Starts from the global default record marks; only main records keep marks, filled below
        ' with company, user and time.
        Dim rbp As Type_DBStandardValues = glb_Par.RecMarkDefault
        ' Nested records get the main ID, the parent ID and a position number counting up within
        ' the main record. The main record resets Pos and stamps the user's company, the user and time.
        If Tiefe > 0 Then
            Dim SubRecIDTyp As String = W(7001)
            If IDType = IDS.TEXTSET Then
                SubRecIDTyp = W(7000)
            End If

            Dim IDTyp As String = W(7001)
            If Tiefe = 1 Then
                If IDType = IDS.TEXTSET Then
                    IDTyp = W(7000)
                End If
            End If

            ' Pos counts the nested records since the last main record, starting at 1, and the
            ' main record resets it to 0.
            Pos = Pos + 1
            TypeFldVal_Set(fvals, W(2078), MainID, SubRecIDTyp)
            TypeFldVal_Set(fvals, W(2065), ParentID, IDTyp)
            TypeFldVal_Set(fvals, W(2071), Pos, W(7001))
            rbp = New Type_DBStandardValues
        Else
            Pos = 0
            rbp.FirmenNummer = glb_Par.Firmen_Nummer
            rbp.UserInsert = glb_Par.User
            rbp.UserTimeInsert = GetSystemTime()
            rbp.UserLastChange = glb_Par.User
            rbp.UserTimeLastChange = GetSystemTime()
        End If


        ' Import rules from BeachteRegeln apply when their Op names this table. A matching field
        ' name (case-insensitive) gets the rule's value; otherwise the field is added with the
        ' rule's type. They run after mapping, so they override imported values.
        Dim rs() As Type_FldVal = f.BeachteRegeln("Importieren", False)
        If Not rs Is Nothing Then
            For r1 = 0 To rs.Length - 1
                If rs(r1).Op.ToUpper = TableName.ToUpper Then
                    Dim Found As Boolean = False
                    For ff As Integer = 0 To fvals.Length - 1

                        Found = rs(r1).Name.ToUpper = fvals(ff).Name.ToUpper
                        If Found Then
                            fvals(ff).Value = rs(r1).Value
                            Exit For
                        End If
                    Next

                    If Not Found Then
                        TypeFldVal_Set(fvals, rs(r1).Name, rs(r1).Value, rs(r1).Typ)
                    End If
                End If
            Next
        End If


        conn.SendErrorMessageToServer = True


        ' Nested records carry no standard values (rbp is empty): stamping them would write unset (year 1) times.
        SavedID = Table_RecInsert(conn, TableName, fvals, True, Tiefe = 0, rbp)

        ' Each AMPositionen record gets one package record from dtPack row Pos - 1, so position 1
        ' uses row 0. Its parent is the position just saved, and its own position is always 1.
        ' Whenever dtPack has rows, it needs at least Pos of them.
        If TableName = "AMPositionen" Then
            If dtPack.Rows.Count > 0 Then
                Dim fvals2() As Type_FldVal = Nothing

                TypeFldVal_Set(fvals2, W(2078), MainID)
                TypeFldVal_Set(fvals2, W(2006), DBNull.Value, W(7001))
                TypeFldVal_Set(fvals2, W(2065), SavedID, W(7001))
                TypeFldVal_Set(fvals2, W(2071), 1, W(7001))

                TypeFldVal_Set(fvals2, "Anzahl", CInteger(dtPack.Rows(Pos - 1)("Anzahl")), W(7001))

                TypeFldVal_Set(fvals2, "Packstückart", CString(dtPack.Rows(Pos - 1)("Packstückart")))
                TypeFldVal_Set(fvals2, "Zeichen", CString(dtPack.Rows(Pos - 1)("Zeichen")))

                Table_RecInsert(conn, "AMPositionenPackstuecke", fvals2, True, True, rbp)

            End If

        End If

        ' The log line gives the new ID, the table and Pos, e.g. '123 (AMPositionen, Pos. 2)'.
        Service_SaveMessage(Me.IDService, "Datenspeichern", CString(SavedID) & " (" & TableName & ", Pos. " & Pos.ToString & ")", IDGruppe)

        ' Queued sub-table values are written last, with this record's ID as their parent.
        For i1 = 0 To ImportSubRec.Count - 1
            SaveSubRec(conn, f, MainID, SavedID, ImportSubRec(i1))

        Next

        Return SavedID

    End Function


    ''' <summary>
    ''' Writes, or checks, the record tree for row Index of Daten. It takes the config rows whose
    ''' parent ID equals ParIDCfg, saves each through SaveRec, then recurses with that row's own ID,
    ''' so children are written depth-first right after their parent. At the top level (ParIDCfg
    ''' -1), the first config row is the main record: its ID becomes MainID and RecParentID and is
    ''' added to IDList.
    ''' </summary>
    Private Sub Import_WriteLine(ByVal f As COMFormProps, ByRef conn As Type_Conn, ByRef Pos As Long, ByRef MainTableName As String, ByVal Daten As DataTable, ByVal Index As Integer, ByVal dtcfg As DataTable, ByVal ParIDCfg As Long, ByRef KeyVal As String, ByRef KeyValVorh As String, _
                                ByRef MainID As Object, ByVal CheckSyntax As Boolean, ByRef ErrList As List(Of Type_Error), ByRef RecParentID As Object, ByRef IDList As List(Of Object), ByVal IDType As COMModuleGlobals.IDS)

        Dim drs = dtcfg.Select(W(2065) & " = '" & ParIDCfg.ToString & "'")

        ' No config rows under this parent ends the recursion.
        If drs.Length = 0 Then
        Else
            Dim zaehler As Integer = 0
            For i = 0 To drs.Length - 1

                Dim ID2Cfg As Long = CInteger(drs(i)(W(2006)))

                If ParIDCfg = -1 And i = 0 Then
                    ' The main record gets ID_Init's value as MainID and the current RecParentID
                    ' as its own parent.
                    Dim ID As Object = SaveRec(f, conn, Pos, MainTableName, KeyVal, KeyValVorh, Daten, Index, drs(i), ID_Init(IDType), RecParentID, CheckSyntax, ErrList, IDType)
                    zaehler += 1
                    ' When ID_IsValid rejects the result, MainID and RecParentID keep their
                    ' earlier values, so this row's nested records attach to the record written
                    ' before.
                    If ID_IsValid(ID) Then
                        MainID = ID
                        IDList.Add(MainID)
                        RecParentID = MainID
                    End If


                    ' This row's key becomes the previous key that SaveRec compares on the next
                    ' row.
                    KeyValVorh = KeyVal
                Else
                    Dim fvals() As Type_FldVal = Nothing

                    ' Nested records get a throwaway key variable, so their '#' columns leave the
                    ' main key state alone. Each of them gets RecParentID as parent, and
                    ' RecParentID is only ever set from MainID.
                    Dim KV1 = ""
                    Dim savedid As Object = SaveRec(f, conn, Pos, MainTableName, KV1, KV1, Daten, Index, drs(i), MainID, RecParentID, CheckSyntax, ErrList, IDType)
                End If

                Import_WriteLine(f, conn, Pos, MainTableName, Daten, Index, dtcfg, ID2Cfg, KeyVal, KeyValVorh, MainID, CheckSyntax, ErrList, RecParentID, IDList, IDType)

            Next

        End If


    End Sub

    ''' <summary>
    ''' Collects the source column of every '#' item across all config rows, in row and item order;
    ''' two rows with one key item each give two names. Returns Nothing for an empty config or when
    ''' no item carries '#'.
    ''' </summary>
    Private Function GetKeyFields(ByVal dtcfg As DataTable) As String()

        Dim Rec() As String
        If DataTable_IsEmpty(dtcfg) Then
            Return Nothing
        End If

        Dim KeyFelder() As String = Nothing

        For idx = 0 To dtcfg.Rows.Count - 1

            Dim RecConfig As String = CString(dtcfg.Rows(idx)("RecConfig"))
            Rec = RecConfig.Split(";"c)
            For k = 0 To Rec.Length - 1

                Dim KeyFeld As String = Rec(k)

                If KeyFeld.StartsWith("#") Then
                    Dim L As Integer = 1
                    If Not KeyFelder Is Nothing Then
                        L = KeyFelder.Length + 1
                    End If
                    ReDim Preserve KeyFelder(L - 1)

                    KeyFeld = ExtractItem(0, KeyFeld, "()")

                    KeyFeld = KeyFeld.Substring(1, KeyFeld.Length - 1)

                    KeyFelder(L - 1) = KeyFeld
                End If
            Next

        Next

        GetKeyFields = KeyFelder

    End Function
    ''' <summary>
    ''' Renames eight fixed columns of dt and writes it with its schema to a fixed file name in the
    ''' working folder. The renaming changes dt itself, which is the definition's data table, so
    ''' later steps see the new names. All eight source columns must exist.
    ''' </summary>
    Private Sub Import_WriteXMLFile(ByVal dt As DataTable)

        If dt Is Nothing Then
            Exit Sub
        End If

        Dim sFileName As String


        Dim ds As New DataSet
        dt.Columns("Kundenname").ColumnName = "Name1"
        dt.Columns("Land").ColumnName = "Bestimmungsland"
        dt.Columns("Rechnungsnummer").ColumnName = "Belegnummer"
        dt.Columns("Rechnungsdatum").ColumnName = "Belegdatum"
        dt.Columns("Ursprungsbundesland").ColumnName = "Ursprungsregion"
        dt.Columns("Eigenmasse").ColumnName = "GesamtEigenmasse"
        dt.Columns("Verfahren").ColumnName = "StatVerfahren"
        dt.Columns("Einzelpreis").ColumnName = "GesamtPreis"
        ds.Tables.Add(dt)
        ds.WriteXml("sage.xml", XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Writes one database-type definition. r is its ImportConfig row, and the record configuration
    ''' comes from ImportRecordConfig through Export_ReadConfig. The rows are reselected through
    ''' DataTable_Select with the key fields, checked in a first pass and written in a second pass
    ''' only when the check found no errors; otherwise each error is logged.
    ''' </summary>
    Private Sub Import_WriteTbls(ByVal f As COMFormProps, ByRef connobj As Type_Conn, ByVal r As DataRow, ByVal dt As DataTable, ByVal IDType As COMModuleGlobals.IDS)
        If DataTable_IsEmpty(dt) Then
            Exit Sub
        End If

        Dim FileName As String
        Dim x As String()

        FileName = r("SchemaName")
        ' Schema must hold at least two ';'-separated parts: item 0 is the table name and item 1
        ' the record configuration name.
        x = r("Schema").Split(";"c)

        Dim TblName As String
        TblName = x(0)

        Dim CfgName As String

        CfgName = x(1)

        Dim f1(0) As Type_FldVal

        Dim cIDCfg As Long

        cIDCfg = CLong(r(W(2006)))
        f1(0).Name = W(2065)

        Dim CfgTbl As DataTable = Table_Select(connobj, "ImportRecordConfig", , , f1)
        Dim dtcfg As DataTable = Export_ReadConfig(CfgName, CfgTbl)

        Dim KeyFields() As String = GetKeyFields(dtcfg)



        ' Without key fields the rows keep their order.
        If Not KeyFields Is Nothing Then
            Dim tt() As Type_FldVal = Nothing
            For k = 0 To KeyFields.Length - 1
                TypeFldVal_Set(tt, KeyFields(k))
            Next

            dt = DataTable_Select(dt, , , tt)

        End If

        Dim conn As New Type_Conn
        Dim Pos As Long
        Dim MainTableName As String = ""
        Dim headervals

        Dim MID

        IDList = New List(Of Object)

        ' Both passes share this one connection and run over all rows.
        Using dbconn = DB_Open(0, True, conn)
            Dim KeyVal As String = ""
            Dim KeyValVorh As String = "***"

            headervals = New List(Of Type_Error)
            Dim RecParentID As Object = ID_Init(IDType)


            Pos = 0
            ' Check pass: SaveRec returns before any insert and before Pos changes, collecting the
            ' errors in headervals.
            For i = 0 To dt.Rows.Count - 1
                MID = ID_Init(IDType)

                Import_WriteLine(f, conn, Pos, MainTableName, dt, i, dtcfg, -1, KeyVal, KeyValVorh, MID, True, headervals, RecParentID, IDList, IDType)
            Next
            ' Write pass: IDs, keys and IDList go back to their start values, so nothing from the
            ' check pass carries over.
            If headervals.Count = 0 Then

                RecParentID = ID_Init(IDType)

                MID = ID_Init(IDType)

                KeyVal = ""
                KeyValVorh = "***"


                IDList = New List(Of Object)
                For i = 0 To dt.Rows.Count - 1

                    Import_WriteLine(f, conn, Pos, MainTableName, dt, i, dtcfg, -1, KeyVal, KeyValVorh, MID, False, headervals, RecParentID, IDList, IDType)
                Next
            Else
                For Each ee As Type_Error In headervals
                    Service_SaveMessage(Me.IDService, "Datencheck", ee.TableName & "." & ee.FieldName & ": " & ee.Code & " (" & ee.FeldInhalt & ")", IDGruppe)
                Next
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Writes every definition. XMLMode ones go to the XML file; those marked Importieren are
    ''' handled through their ImportConfig row, looked up with GridName as SchemaName. Only
    ''' FILETYPE_DB rows are written to tables, and ASC and CSV rows match but write nothing.
    ''' Nothing happens while Exists is False.
    ''' </summary>
    Sub Import_WriteData(ByVal f As COMFormProps, ByVal IDType As COMModuleGlobals.IDS)
        If Not Exists Then
        Else
            Dim connobj As New Type_Conn
            Using DBConn As DbConnection = DB_Open(1, True, connobj)
                For i = 0 To ImportDef.Length - 1
                    If ImportDef(i).XMLMode Then
                        Import_WriteXMLFile(ImportDef(i).data)
                    End If
                    If ImportDef(i).Importieren Then

                        Dim fsel(0) As Type_FldVal
                        fsel(0).Name = "SchemaName"
                        fsel(0).Value = ImportDef(i).GridName
                        Dim dt As DataTable = Table_Select(connobj, "ImportConfig", , , fsel)

                        If Not DataTable_IsEmpty(dt) Then
                            Select Case CInteger(dt.Rows(0)("Typ"))
                                Case FILETYPE_ASC, FILETYPE_CSV
                                Case FILETYPE_DB
                                    Import_WriteTbls(f, connobj, dt.Rows(0), ImportDef(i).data, IDType)
                            End Select
                        End If

                    End If
                Next
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Reads the data of the first definition whose Typ is a file type or FILETYPE_DB and returns
    ''' that result at once; later definitions are not read. Returns False when Exists is False or
    ''' no definition has a known type.
    ''' </summary>
    Public Function Import_ReadData(ByRef BackupFiles As Object) As Boolean
        Dim ReadOk As Boolean

        If Not Exists Then
            Return False
        End If
        For i = 0 To ImportDef.Length - 1

            Select Case ImportDef(i).Typ
                Case FILETYPE_ASC, FILETYPE_CSV, FILETYPE_XML
                    ReadOk = Import_ReadFiles(ImportDef(i).Typ, i, ImportDef(i).Encoding, ImportDef(i).BackUpPath, BackupFiles)
                    Return ReadOk
                Case FILETYPE_DB
                    ReadOk = Import_ReadTbls(i)
                    Return ReadOk
            End Select
        Next

        Return ReadOk

    End Function


    ''' <summary>
    ''' Opens a connection from the given string, type and handles, runs the SQL and returns the
    ''' result table. Any exception gives Nothing, with its message in msg.
    ''' </summary>
    Private Function SQLExecute(ByVal _connstr As String, ByVal _dbtyp As DB_TYP, ByVal _ServerHandle As Integer, ByVal _DBHandle As Integer, ByVal _txtSQL As String, ByRef msg As String) As DataTable

        msg = ""
        Try
            Dim conn As New Type_Conn

            Using dbconn = DB_Open(conn, _connstr, _dbtyp, _ServerHandle, _DBHandle)
                Return Table_Select(conn, _txtSQL)

            End Using
        Catch ex As Exception
            msg = ex.Message
            Return Nothing

        End Try

    End Function
    ''' <summary>
    ''' DatenVerweis holds 'type^serverhandle^connection' and FieldDefs the SQL text; the DB handle
    ''' is always 0. Returns True only when the query returned rows, so an empty result counts as a
    ''' failed read.
    ''' </summary>
    Private Function Import_ReadTbls(ByVal Idx As Integer) As Boolean
        Dim Err As Boolean = False
        Dim con As Type_Conn

        With ImportDef(Idx)
            Dim Dbtyp As DB_TYP = ExtractItem(0, .DatenVerweis, "^")
            Dim ServerHD As Integer = CInteger(ExtractItem(1, .DatenVerweis, "^"))
            Dim connstr As String = ExtractItem(2, .DatenVerweis, "^")

            con = New Type_Conn
            Dim msg As String = ""

            Dim errmsg As String = ""
            .data = SQLExecute(connstr, Dbtyp, ServerHD, 0, .FieldDefs, errmsg)

            Err = Err Or Not DataTable_IsEmpty(.data)

            Return Err

        End With

    End Function

    ''' <summary>
    ''' Builds one table from the form documents in DocList for the import spec named Spec. Its
    ''' columns are the non-blank FeldNamenTable names of the spec positions. Each document is
    ''' loaded and adds one row per row number used in its field specs.
    ''' </summary>
    Public Function Import_ReadDocuments(ByVal Spec As String, ByVal DocList As ArrayList) As DataTable

        Dim dt As New DataTable
        Dim conn As New Type_Conn
        Dim dtv As DataTable
        Dim dtm As DataTable
        Dim ff() As Type_FldVal = Nothing
        Dim fdm As String
        Dim i As Integer
        Dim DocDataType As DATATYPE
        Dim fi As COMFormProps
        Dim FormProps As Type_FormDefine
        Dim RowCount As Integer
        Dim RecDefs() As Type_RecDefine
        Dim IDRec
        Dim fv(,) As Object
        Dim Wert As String
        Dim DVIdx As Integer
        Dim DVFeldName As String
        Dim DVFeldWert As String
        Dim drDV() As DataRow
        Dim FormFieldSpec As String
        Dim FormFieldRows As Integer
        Dim i1 As Integer
        Dim vals() As String
        Dim iSpalte As Integer
        Dim iZeile As Integer
        Dim wTable As String

        Using connobj = DB_Open(1, 0, conn)
            TypeFldVal_Set(ff, "Name", Spec)
            dtv = Table_Select(conn, TBL.FORMULARIMPORTSPEC, , , ff)
            TypeFldVal_Set(ff, "FormToTable", 0, W(7001), "<>")
            dtm = Table_Select(conn, TBL.FORMULARIMPORTSPECPOSITIONEN, , , ff)

            For i = 0 To dtm.Rows.Count - 1
                Dim ColName As String = CString(dtm.Rows(i)("FeldNamenTable")).Trim
                If ColName <> "" Then
                    dt.Columns.Add(CString(ColName))
                End If
            Next

            ' Each DocList entry is a ';'-separated string: item 0 is the form name, 1 the record
            ' ID, 2 to 7 handle, server flag and type for the form and data databases, 8 the
            ' picture ID, 9 the data type, 10 the version and 11 the document name.
            For i = 0 To DocList.Count - 1
                Dim FormField() As GarlaVex.COMModuleGlobals.Type_FormDefine
                Dim RecDefine() As GarlaVex.COMModuleGlobals.Type_RecDefine

                Dim fd As COMModuleGlobals.Type_FormDefine

                Dim dr() As DataRow
                fd = New COMModuleGlobals.Type_FormDefine
                ReDim RecDefine(0)

                fd.FirmenNr = glb_Par.Firmen_Nummer
                fd.User = glb_Par.User
                fd.MaskenName = CString(ExtractItem(0, DocList(i).ToString, ";"))

                fd.DBHandle_Maske = CInteger(ExtractItem(2, DocList(i).ToString, ";"))
                ' The server flag becomes CInt of a Boolean: item value 1 gives -1 (VB's True),
                ' and anything else gives 0.
                fd.ServerHandle_Maske = CInt(CInteger(ExtractItem(3, DocList(i).ToString, ";")) = 1)
                fd.DBType_Maske = CInteger(ExtractItem(4, DocList(i).ToString, ";"))
                fd.DBHandle_Daten = CInteger(ExtractItem(5, DocList(i).ToString, ";"))
                fd.ServerHandle_Daten = CInt(CInteger(ExtractItem(6, DocList(i).ToString, ";")) = 1)
                fd.DBType_Daten = CInteger(ExtractItem(7, DocList(i).ToString, ";"))
                fd.PicID = CInteger(ExtractItem(8, CStr(DocList(i)), ";"))
                DocDataType = CInt(ExtractItem(9, DocList(i).ToString, ";"))
                fd.Version = CString(ExtractItem(10, DocList(i).ToString, ";"))

                IDRec = ExtractItem(1, DocList(i).ToString, ";")

                Dim ir As Integer = 0

                RecDefine(ir).ServerHandle = fd.ServerHandle_Daten
                RecDefine(ir).DBHandle = fd.DBHandle_Daten
                RecDefine(ir).DBType = fd.DBType_Daten
                RecDefine(ir).MaskenName = fd.MaskenName
                RecDefine(ir).Version = fd.Version
                RecDefine(ir).IDRec = IDRec
                ' A record ID that ID_IsValid rejects marks the record as saved.
                RecDefine(ir).Gespeichert = Not ID_IsValid(IDRec)

                RecDefine(ir).DokumentName = CString(ExtractItem(11, DocList(i).ToString, ";"))


                fi = OEM_COMFormPropsGet(fd.MaskenName, 0, fd, RecDefine, DATATYPE.FORMULAR_NORMAL)


                fi.Data_Load(RecDefine(0), RECSTAT.EDIT)


                iZeile = 1

                ' fv has three rows by the table's columns; iZeile tracks the highest row number
                ' used, at least 1.
                ReDim fv(2, dt.Columns.Count - 1)

                With fi
                    Dim r As Integer
                    For r = 0 To fi.List_Fields.Rows.Count - 1
                        ' The W(2032) entry has the form 'name#row', and the row part is raised to
                        ' at least 1: 'Menge#2' lands in the second row, and a name without a row
                        ' part lands in the first.
                        FormFieldSpec = ExtractItem(0, CString(fi.List_Fields.Rows(r)(W(2032))), "#")
                        iSpalte = Math.Max(1, CInteger(ExtractItem(1, CString(fi.List_Fields.Rows(r)(W(2032))), "#")))
                        If iSpalte > iZeile Then iZeile = iSpalte
                        drDV = dtm.Select("FeldNameFormular = '" & FormFieldSpec & "'")

                        ' Only form fields matched by exactly one spec position are copied; a
                        ' blank W(2053) entry leaves the cell unset.
                        If drDV.Length = 1 Then

                            wTable = CString(fi.List_Fields.Rows(r)(W(2053))).Trim
                            If wTable <> "" Then
                                DVFeldName = CString(drDV(0)("FeldNamenTable"))
                                If DVFeldName <> "" Then
                                    fv(iSpalte - 1, dt.Columns(DVFeldName).Ordinal) = wTable
                                End If

                            End If

                        End If
                    Next
                    ' daten kopieren
                    For iz = 0 To iZeile - 1
                        ' Every document adds iZeile rows, even when no field matched.
                        ReDim vals(dt.Columns.Count - 1)
                        For i2 = 0 To dt.Columns.Count - 1
                            vals(i2) = fv(iz, i2)
                        Next
                        dt.Rows.Add(vals)
                    Next
                End With

            Next


        End Using

        Import_ReadDocuments = dt
    End Function


    ''' <summary>
    ''' Reads every file matching the pattern in the definition's DatenVerweis into
    ''' ImportDef(Idx).data, then backs up and deletes each file unless NurAnzeigen is set.
    ''' DatenVerweis is split on '\' and '/': the last part is the file pattern and the rest the
    ''' folder, e.g. 'in\*.txt' reads '*.txt' from folder 'in\'. Returns True when at least one file
    ''' matched; any exception is logged and gives False.
    ''' </summary>
    Function Import_ReadFiles(ByVal DtTyp As Integer, ByVal Idx As Integer, ByVal Encoding As Integer, ByVal BackupPath As String, ByRef BackupFiles As List(Of String)) As Boolean

        Dim Ausgabe As String = ""
        Try
            Dim AnzFlds As Integer = 0
            Dim Path() As String
            Path = ImportDef(Idx).DatenVerweis.Split("\"c, "/"c)
            For ipath = 0 To Path.GetUpperBound(0) - 1
                Ausgabe += Path(ipath) + "\"
            Next
            ' A bare pattern with no folder reads from PATH_DB.
            If Ausgabe = "" Then
                Ausgabe = PATH_DB + "\"
            End If
            ' A relative folder is the working folder's, as Windows takes it (Mono maps backslashes in full paths only).
            Ausgabe = System.IO.Path.GetFullPath(Ausgabe)
            Dim directory As New System.IO.DirectoryInfo(Ausgabe)

            Dim bZip As Boolean = False
            ' A blank BackupPath or NONE means no backup. A trailing '*.zip' turns on zip mode and
            ' the last six characters are cut, so 'Backup\*.zip' leaves 'Backup'. A path without a
            ' drive colon or a leading '\\' is taken under the input folder, and the folder is
            ' created up front.
            If BackupPath.Trim <> "" And BackupPath.Trim <> "NONE" Then
                If BackupPath.EndsWith("*.zip") Or BackupPath.EndsWith("*.ZIP") Then
                    bZip = True
                    BackupPath = BackupPath.Substring(0, BackupPath.Length - 6)
                End If
                If Not BackupPath.Contains(":") And Not BackupPath.StartsWith("\\") Then
                    BackupPath = System.IO.Path.Combine(Ausgabe, BackupPath)
                End If
                Dir_Make(BackupPath)
            End If

            ' GetFiles matches the pattern in that folder only, not in subfolders.
            Dim Files() As FileInfo = directory.GetFiles(Path(Path.GetUpperBound(0)))

            For k = 0 To Files.GetUpperBound(0)
                Dim fi As FileInfo = Files(k)

                Service_SaveMessage(IDService, "Datei-Import", Ausgabe & fi.Name & " gefunden", IDGruppe)
                Dim ErrMsg As String = ""
                ' Columns are added only for the first file (k = 0), and AnzFlds carries the field
                ' count from it to later files.
                Dim ir As Integer = Import_ReadFile(Ausgabe & fi.Name, DtTyp, Idx, k = 0, AnzFlds, Encoding, ErrMsg)
                Service_SaveMessage(IDService, "Datei-Import", Ausgabe & fi.Name & " eingelesen (" & ir.ToString & " Zeilen)", IDGruppe)

                ' Backup and delete run right after each file is read. Zip mode packs the file
                ' into a new timestamped zip and records its path in BackupFiles; otherwise the
                ' file is copied, overwriting. Any BackupPath except NONE deletes the source, so a
                ' blank BackupPath deletes without a copy.
                If Not NurAnzeigen Then
                    If BackupPath <> "" And BackupPath <> "NONE" Then

                        If bZip Then

                            Dim sZipFileName As String = System.IO.Path.Combine(BackupPath, GetTimeStamp() & ".ZIP")
                            Zip_MakeSingleFile(Ausgabe, sZipFileName, fi.Name)
                            Dim zip As New FileInfo(sZipFileName)
                            BackupFiles.Add(zip.FullName)
                        Else
                            File_Copy(Ausgabe & fi.Name, System.IO.Path.Combine(BackupPath, fi.Name), True)
                            Service_SaveMessage(IDService, "Datei-Import", Ausgabe & fi.Name & " kopiert nach " & System.IO.Path.Combine(BackupPath, fi.Name), IDGruppe)
                        End If
                    End If
                    If BackupPath <> "NONE" Then
                        File_Delete(Ausgabe & fi.Name)
                        Service_SaveMessage(IDService, "Datei-Import", Ausgabe & fi.Name & " gelöscht", IDGruppe)
                    End If
                End If
            Next

            ' An empty folder or a pattern with no matches gives False even without an error.
            Return (Files.Length > 0)

        Catch ex As System.Exception
            Service_SaveMessage(IDService, "Datei-Import", ex.Message, IDGruppe)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Distinct values of one column as strings, sorted; values that CString turns into the same
    ''' string count once.
    ''' </summary>
    Shared Function Dt_GetColItems(ByVal dt As DataTable, ByVal ColumnName As String) As ArrayList
        Dim i As Integer
        Dim Col As ArrayList = New ArrayList


        For i = 0 To dt.Rows.Count - 1
            Dim FieldVal As String = CString(dt.Rows(i)(ColumnName))
            If Not Col.Contains(FieldVal) Then
                Col.Add(FieldVal)
            End If
        Next
        Col.Sort()
        Return Col
    End Function

    ''' <summary>
    ''' Copies dt keeping only the listed columns, then removes each row that equals the row before
    ''' it. It walks backwards so removals do not shift the rows still to visit. Only adjacent
    ''' duplicates go: A, A, B, A keeps A, B, A.
    ''' </summary>
    Shared Function Dt_GetView(ByVal dt As DataTable, ByVal ColumnNames As ArrayList) As DataTable
        Dim iCol As Integer
        Dim ColName As String
        Dim dtr As DataTable = New DataTable
        dtr = dt.Copy

        For iCol = 0 To dt.Columns.Count - 1
            ColName = dt.Columns(iCol).ColumnName
            If Not ColumnNames.Contains(ColName) Then
                dtr.Columns.Remove(ColName)
            End If
        Next

        If dtr.Rows.Count > 1 Then
            For iRow = dtr.Rows.Count - 1 To 1 Step -1

                If Dt_RowsEqual(dtr.Rows(iRow - 1), dtr.Rows(iRow)) Then
                    dtr.Rows.Remove(dtr.Rows(iRow))
                End If
            Next
        End If

        Return dtr
    End Function

    ''' <summary>
    ''' With EqOpt 0, rows are equal when every column compares equal as CString, so 1 and '1'
    ''' match; any other EqOpt returns False. dtrow2 needs at least as many columns as dtrow1.
    ''' </summary>
    Shared Function Dt_RowsEqual(ByVal dtrow1 As DataRow, ByVal dtrow2 As DataRow, Optional ByVal EqOpt As Integer = 0) As Boolean

        If EqOpt = 0 Then
            Dt_RowsEqual = True
            For IdxFld = 0 To dtrow1.ItemArray.GetUpperBound(0)
                If CString(dtrow1(IdxFld)) <> CString(dtrow2(IdxFld)) Then
                    Dt_RowsEqual = False
                    Exit Function
                End If
            Next

        Else

            Return False

        End If
    End Function

    ''' <summary>
    ''' Returns the rows after sourceNdx that match it on keyColumns, or Nothing when none do;
    ''' without keyColumns every column is compared. SetDim adds a slot each time, and the match
    ''' fills the last one.
    ''' </summary>
    Private Shared Function Dt_FindDuplicateRows(ByVal tbl As DataTable, ByVal sourceNdx As Integer, ByVal keyColumns() As DataColumn) As DataRow()
        Dim result() As DataRow = Nothing
        Dim sourceRow As DataRow = tbl.Rows(sourceNdx)
        Dim i As Integer
        Dim targetRow As DataRow

        If keyColumns Is Nothing Then
            ReDim keyColumns(tbl.Columns.Count - 1)
            ' Build our own key column array; include all columns
            For i = 0 To tbl.Columns.Count - 1
                keyColumns(i) = tbl.Columns(i)
            Next
        End If

        ' Run through the remaining rows comparing values
        For i = sourceNdx + 1 To tbl.Rows.Count - 1
            targetRow = tbl.Rows(i)
            If Dt_IsDuplicateRow(sourceRow, targetRow, keyColumns) Then
                SetDim(result)
                result(result.GetUpperBound(0)) = targetRow
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Keeps the first of each group of rows equal on keyColumns. After removing the duplicates of
    ''' row i, the loop stays at i, finds none on the second search and moves on, so i always refers
    ''' to a row that is kept.
    ''' </summary>
    Shared Sub Dt_RemoveDuplicateRows(ByRef tbl As DataTable, ByVal keyColumns() As DataColumn)
        Dim dups() As DataRow
        Dim i As Integer
        Dim row As DataRow

        i = 0
        Do While i < tbl.Rows.Count - 1
            dups = Dt_FindDuplicateRows(tbl, i, keyColumns)

            If Not dups Is Nothing Then
                ' Duplicate(s) found for tbl.Rows(i). Remove them.
                For Each row In dups
                    tbl.Rows.Remove(row)
                Next
            Else
                i += 1
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Compares with Object.Equals on each key column, so values must match in type as well as
    ''' value: Integer 1 and Long 1 differ, while DBNull equals DBNull. An empty keyColumns array
    ''' counts as a duplicate.
    ''' </summary>
    Private Shared Function Dt_IsDuplicateRow(ByVal sourceRow As DataRow, ByVal targetRow As DataRow, ByVal keyColumns() As DataColumn) As Boolean
        Dim col As DataColumn

        Dt_IsDuplicateRow = True

        For Each col In keyColumns
            Dt_IsDuplicateRow = sourceRow(col).Equals(targetRow(col))
            If Not Dt_IsDuplicateRow Then Exit Function
        Next
    End Function
    ''' <summary>
    ''' Reads one file into ImportDef(Idx).data and returns the definition's total row count,
    ''' including rows from earlier files, or -1 when the file is missing. FieldDefs is a ';' list.
    ''' For fixed-width files each item gives a name, a 1-based start and a length; for XML, a name
    ''' and 'table.field'; for CSV, a name and a 1-based column.
    ''' </summary>
    Private Function Import_ReadFile(ByVal Path As String, ByVal DtTyp As Integer, ByVal Idx As Integer, ByVal AddColumns As Boolean, ByRef AnzFlds As Integer, ByVal Encoding As Integer, ByRef ErrMsg As String) As Integer

        ' asc - datei einlesen, Schema:Feldtrenner aus Spec

        ErrMsg = ""

        Dim DataLine As String
        Dim a1 As Integer
        Dim aSkelet() As String = Nothing
        Dim Row, Spalte, Start, LenFld As Integer
        Dim StandardFld As Boolean

        Dim RowCount As Integer = 0
        Dim splitt() As String
        Dim dt1 As DataTable
        Dim C1 As Long = 0
        Dim First As Boolean = False
        Dim iVal As Integer = -1
        Dim Free As Integer
        Dim n, x, y As Integer
        Dim Datensatz As String
        Dim LineStart As Integer
        Dim LineLen As Integer
        Dim drv As DataRow
        Dim ubound As Integer
        Dim FeldName As String
        Dim vals() As String
        Dim ColIdx As Integer


        Try
            Select Case DtTyp
                Case FILETYPE_ASC, FILETYPE_XML
                    Dim felder() As String
                    felder = ImportDef(Idx).FieldDefs.Split(";"c)
                    ' Column names are the first part of each item, and ZeilenID is added last as
                    ' Int32.
                    If AddColumns Then
                        ReDim aSkelet(felder.GetUpperBound(0))
                        For ii = 0 To felder.GetUpperBound(0)

                            ImportDef(Idx).data.Columns.Add(ExtractItem(0, felder(ii), "(,)"), GetType(System.String))
                        Next
                        ImportDef(Idx).data.Columns.Add("ZeilenID", GetType(System.Int32))
                    End If
                    If DtTyp = FILETYPE_XML Then
                        Dim dsFile As New DataSet
                        Dim XmlSettings As New XmlReaderSettings
                        ' DTDs are ignored and no external resources are resolved while reading.
                        XmlSettings.DtdProcessing = DtdProcessing.Ignore
                        XmlSettings.XmlResolver = Nothing
                        Using XmlIn As XmlReader = XmlReader.Create(Path, XmlSettings)
                            dsFile.ReadXml(XmlIn, XmlReadMode.Auto)
                        End Using
                        ' The first ';' part of Beschreibung names the main table, and one row is
                        ' added per row of that table.
                        Dim TabName = ExtractItem(0, ImportDef(Idx).Beschreibung, ";")
                        Dim IdxTab As Integer
                        For IdxTab = 0 To dsFile.Tables(TabName).Rows.Count - 1

                            ReDim vals(felder.Length)

                            For Idx1 = 0 To felder.Length - 1
                                vals(Idx1) = ""
                                Dim SpalteSpec As String = ExtractItem(1, felder(Idx1), "(,)")
                                Dim ImportTabName As String = ExtractItem(0, SpalteSpec, ".")

                                Dim ImportFldName As String = ExtractItem(1, SpalteSpec, ".")
                                Dim Idx2 As Integer = 0
                                ' Fields of the main table come from the same row, while fields of
                                ' other tables always come from their row 0. A missing table, row
                                ' or field leaves the value blank.
                                If ImportTabName.ToLower = TabName.ToLower Then
                                    Idx2 = IdxTab
                                End If
                                Try
                                    vals(Idx1) = CString(dsFile.Tables(ImportTabName).Rows(Idx2)(ImportFldName))
                                Catch ex As System.Exception
                                End Try
                            Next
                            ImportDef(Idx).data.Rows.Add(vals)
                        Next
                    Else
                        Dim sr As StreamReader
                        ' Encoding 0 reads UTF-8; any other value is taken as a code page.
                        If Encoding = 0 Then
                            sr = New StreamReader(Path, System.Text.Encoding.UTF8)
                        Else
                            sr = New StreamReader(Path, System.Text.Encoding.GetEncoding(Encoding))
                        End If

                        Dim RecCounter As Integer = 0

                        Try
                            Do
                                DataLine = sr.ReadLine
                                ' A blank line compares equal to Nothing in VB and is skipped
                                ' without ending the loop, which tests Is Nothing; lines of two
                                ' characters or fewer are skipped as well.
                                If DataLine <> Nothing Then

                                    If DataLine.Length > 2 Then

                                        Dim feof As Boolean = False
                                        Dim LineStartNext As Integer = 0
                                        Do
                                            ' A line holds one or more records of RecLen
                                            ' characters: RecLen 100 and a 250-character line give
                                            ' records at 0, 100 and 200, the last one 50
                                            ' characters long.
                                            LineLen = Math.Min(ImportDef(Idx).RecLen, DataLine.Length - LineStartNext)
                                            Datensatz = DataLine.Substring(LineStartNext, LineLen)
                                            ReDim vals(felder.GetUpperBound(0) + 1)

                                            For n1 = 0 To felder.GetUpperBound(0)
                                                vals(n1) = ""

                                                ' Example: item 'Name(5,10)' reads characters 5 to
                                                ' 14 (1-based), trimmed. A field running past the
                                                ' record end gets a marker of 0-based start, length
                                                ' and '???', e.g. '94.10.???' for start 95, length
                                                ' 10 in a 50-character record.
                                                LineStart = CInt(ExtractItem(1, felder(n1), "(,)")) - 1
                                                LenFld = CInt(ExtractItem(2, felder(n1), "(,)"))
                                                If LenFld > 0 Then
                                                    If LineStart <= Datensatz.Length And LineStart + LenFld <= Datensatz.Length Then
                                                        vals(n1) = Datensatz.Substring(LineStart, LenFld).Trim()
                                                    Else
                                                        vals(n1) = LineStart.ToString & "." & LenFld.ToString & ".???"
                                                    End If
                                                End If
                                            Next
                                            ' ZeilenID numbers the records from 0 within this
                                            ' file.
                                            vals(felder.GetUpperBound(0) + 1) = RecCounter
                                            RecCounter += 1
                                            ImportDef(Idx).data.Rows.Add(vals)

                                            LineStartNext += ImportDef(Idx).RecLen
                                            feof = (LineStartNext >= DataLine.Length)

                                        Loop Until feof
                                    End If
                                End If

                            Loop Until DataLine Is Nothing
                        Finally
                            sr.Close()
                        End Try

                    End If

                Case FILETYPE_CSV
                    Dim felder() As String
                    felder = ImportDef(Idx).FieldDefs.Split(";"c)
                    ' Encoding is passed to GetEncoding as given; here 0 gets no UTF-8 case.
                    Using sr As New StreamReader(Path, System.Text.Encoding.GetEncoding(Encoding))

                        Do
                            DataLine = sr.ReadLine
                            If DataLine <> Nothing Then
                                If DataLine.Length > 2 Then
                                    C1 += 1
                                    Count += 1
                                    splitt = String_Split(DataLine, ImportDef(Idx).SepChar, ImportDef(Idx).TermChar)
                                    a1 = splitt.GetUpperBound(0) + 1
                                    StandardFld = False
                                    ' Columns come from FieldDefs on the first counted line of the
                                    ' first file, plus ZeilenID; later files rely on AnzFlds
                                    ' passed back ByRef.
                                    If AddColumns Then
                                        If C1 = 1 Then
                                            If First Then
                                                For n1 = 0 To splitt.GetUpperBound(0)
                                                    If Datatable_ColumnAdd(ImportDef(Idx).data, splitt(n1)) Then
                                                        AnzFlds += 1
                                                    End If
                                                Next
                                                StandardFld = True
                                            Else
                                                AnzFlds = felder.GetUpperBound(0) + 1
                                                For n1 = 0 To AnzFlds - 1
                                                    ImportDef(Idx).data.Columns.Add(ExtractItem(0, felder(n1), "(,)"), GetType(System.String))
                                                Next
                                            End If
                                            ImportDef(Idx).data.Columns.Add("ZeilenID", GetType(System.Int32))
                                        End If
                                    End If

                                    ReDim vals(AnzFlds - 1)
                                    For n1 = 0 To AnzFlds - 1
                                        vals(n1) = ""
                                        If First Then
                                            ColIdx = n1
                                        Else
                                            ' Each field's number in FieldDefs is its 1-based
                                            ' column in the split line, and a number outside the
                                            ' line gives a blank, e.g. column 7 on a 5-part line.
                                            ColIdx = CInt(ExtractItem(1, felder(n1), "(,)")) - 1
                                        End If
                                        If ColIdx <= splitt.Length - 1 And ColIdx >= 0 Then
                                            vals(n1) = splitt(ColIdx)
                                        End If
                                    Next

                                    ' Every counted line, the first one included, becomes a row;
                                    ' vals has AnzFlds entries, so ZeilenID is left unset.
                                    If Not (C1 = 1) Or Not First Then
                                        ImportDef(Idx).data.Rows.Add(vals)
                                    End If
                                    iVal = a1
                                End If
                            End If

                        Loop Until DataLine Is Nothing
                    End Using

                Case FILETYPE_DB
            End Select
        Catch ex As FileNotFoundException

            ' Only a missing file is caught here; other exceptions reach Import_ReadFiles, which
            ' logs them.
            ErrMsg = W(4006)
            Return -1

        End Try

        Return ImportDef(Idx).data.Rows.Count

    End Function


End Class
