Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

''' <summary>
''' What no part of WinAESAssist held: the form definition f of the declaration "AM" and the two
''' connections (set in Load), the error log, the topic pages of the tree and the position helpers
''' the parts call.
''' </summary>
Partial Public Class WinAESAssist
    ''' <summary>Definition and data of the export declaration (Load_f("AM")).</summary>
    Private f As COMFormProps
    ''' <summary>Data (0) and object (1) database, open while the window is.</summary>
    Private conn As Type_Conn
    Private connobj As Type_Conn

#Region "f"
    Private Function List_Details() As DataSet
        Return f.List_Details
    End Function
    Private Function List_Fields() As DataTable
        Return f.List_Fields
    End Function
    Private Function FrmName() As String
        Return f.FrmName
    End Function
    Private Function RessCodeCheck() As String
        Return f.RessCodeCheck
    End Function
    Private Property ZuSpeichern As Boolean
        Get
            Return f.ZuSpeichern
        End Get
        Set(ByVal value As Boolean)
            f.ZuSpeichern = value
        End Set
    End Property
    Private Sub dsInputList_Add(ByVal Path As String)
        f.dsInputList_Add(Path)
    End Sub
    Private Function Field_CheckValue(ByVal Val As String, ByVal r As DataRow, ByVal FieldListMode As Boolean, ByVal CheckRess As String, ByRef Ress() As COMRessource) As String
        Return f.Field_CheckValue(Val, r, FieldListMode, CheckRess, Ress)
    End Function
#End Region

#Region "Fehlerprotokoll"
    ''' <summary>Logs an error of a field: Zeile is the position as "007", or "007/02" for a line of it; Code goes in as INT_DAT_code.</summary>
    Private Sub Field_UpdateErrorProtokoll(ByVal TableName As String, ByVal FieldName As String, ByVal FeldInhalt As String, ByVal Position As Integer, ByVal UnterPosition As Integer, ByVal Code As String, ByVal Beschreibung As String)
        If dtFehler Is Nothing Then Exit Sub
        Dim Zeile As String = Position.ToString("000") & If(UnterPosition > 0, "/" & UnterPosition.ToString("00"), "")
        Field_RemoveError(FieldName, Position, UnterPosition, Code)
        Dim rows() As DataRow = f.List_Fields.Select(W(2032) & " = '" & FieldName.Replace("'", "''") & "'")
        Dim Bez As String = If(rows.Length > 0, MakeFeldBezeichnung(FieldName, CString(rows(0)("FeldBeschreibung"))), FieldName)
        If Beschreibung = "" Then Beschreibung = f.GetErrMessage(FeldInhalt, Code)
        dtFehler.Rows.Add(TableName, FieldName, Zeile, "INT_DAT_" & Code, Beschreibung, "", Bez, Beschreibung)
        ShowAnzError()
    End Sub

    ''' <summary>Removes the errors with this code, or of the fields of this group.</summary>
    Private Sub Field_RemoveError(ByVal CodeOrGruppe As Long)
        If dtFehler Is Nothing Then Exit Sub
        For i As Integer = dtFehler.Rows.Count - 1 To 0 Step -1
            Dim r() As DataRow = f.List_Fields.Select(W(2032) & " = '" & CString(dtFehler.Rows(i)("Feldname")).Replace("'", "''") & "'")
            If CString(dtFehler.Rows(i)("Code")) = "INT_DAT_" & CodeOrGruppe.ToString OrElse (r.Length > 0 AndAlso f.List_Fields.Columns.Contains("Gruppennummer") AndAlso CInteger(r(0)("Gruppennummer")) = CodeOrGruppe) Then dtFehler.Rows.RemoveAt(i)
        Next
        ShowAnzError()
    End Sub

    ''' <summary>Removes the errors whose Zeile starts with this text ("007" all of position 7, "007/" its lines).</summary>
    Private Sub Field_RemoveError(ByVal ZeileStart As String)
        If dtFehler Is Nothing Then Exit Sub
        For i As Integer = dtFehler.Rows.Count - 1 To 0 Step -1
            If CString(dtFehler.Rows(i)("Zeile")).StartsWith(ZeileStart) Then dtFehler.Rows.RemoveAt(i)
        Next
        ShowAnzError()
    End Sub

    ''' <summary>Removes the errors of a field at this position and line; Code 0 removes all of its codes.</summary>
    Private Sub Field_RemoveError(ByVal FieldName As String, ByVal Position As Integer, ByVal UnterPosition As Integer, ByVal Code As String)
        If dtFehler Is Nothing Then Exit Sub
        Dim Zeile As String = Position.ToString("000") & If(UnterPosition > 0, "/" & UnterPosition.ToString("00"), "")
        For i As Integer = dtFehler.Rows.Count - 1 To 0 Step -1
            With dtFehler.Rows(i)
                If CString(.Item("Feldname")) = FieldName AndAlso CString(.Item("Zeile")) = Zeile AndAlso (Code = "0" OrElse CString(.Item("Code")) = "INT_DAT_" & Code) Then dtFehler.Rows.RemoveAt(i)
            End With
        Next
    End Sub

    ''' <summary>Removes the fatal errors (codes 8005, 8006, 8009, 8010, 8011).</summary>
    Private Sub Field_RemoveFatalErrors()
        For Each c As Long In New Long() {8005, 8006, 8009, 8010, 8011}
            Field_RemoveError(c)
        Next
    End Sub

    ''' <summary>The errors of the positions after a deleted one move up by one.</summary>
    Private Sub Field_DecPos(ByVal DelPos As Integer)
        If dtFehler Is Nothing Then Exit Sub
        For Each r As DataRow In dtFehler.Rows
            Dim z As String = CString(r("Zeile"))
            Dim p As Integer = CInteger(ExtractItem(0, z, "/", True))
            If p > DelPos Then r("Zeile") = (p - 1).ToString("000") & z.Substring(3)
        Next
        ShowAnzError()
    End Sub

    Private Sub dsClearErrProt(ByVal ds As DataSet)
        If ds.Tables.Contains("AMFehlerprotokoll") Then ds.Tables("AMFehlerprotokoll").Rows.Clear()
    End Sub
#End Region

#Region "Checks"
    ''' <summary>"0" when the value fits the field's definition, else the error code.</summary>
    Private Function FieldCheck(ByVal FeldName As String, ByVal FeldInhalt As String) As String
        Dim r() As DataRow = f.List_Fields.Select(W(2032) & " = '" & FeldName.Replace("'", "''") & "'")
        If r.Length = 0 Then Return "0"
        Return f.Field_CheckValue(FeldInhalt, r(0), False, True, Nothing)
    End Function

    ''' <summary>Checks the fields of a party's topic (Anmelder, AnmelderVertreter, Ausfuehrer, Subunternehmer, Empfaenger: groups 3 to 7); True when all fit.</summary>
    Private Function CheckBeteiligter(ByVal Art As String) As Boolean
        Return CheckGruppe(3 + Array.IndexOf({"ANMELDER", "ANMELDERVERTRETER", "AUSFUEHRER", "SUBUNTERNEHMER", "EMPFAENGER"}, Art.ToUpper))
    End Function

    Private Function CheckAnmeldung() As Boolean
        Return CheckGruppe(8)
    End Function

    Private Function CheckGeschaeftsvorgang() As Boolean
        Return CheckGruppe(9)
    End Function

    ''' <summary>Checks the AM fields of a group of the field list (Gruppennummer).</summary>
    Private Function CheckGruppe(ByVal Gruppe As Integer) As Boolean
        If (AMLocked And Not ErgaenzendeAnmeldung) Or Not AMGeladen Or Not EnableCheck Then Return True
        Dim res As Boolean = True
        For Each r As DataRow In f.List_Fields.Select("Gruppennummer = " & Gruppe.ToString & " AND " & W(2088) & " = 'AM'")
            Dim fn As String = CString(r(W(2032)))
            res = ErrMeld(fn, GetValue("AM", 0, fn), 0, 0) And res
        Next
        Return res
    End Function

    ''' <summary>Delivery terms "XXX" take a free text instead of a place.</summary>
    Private Function IncotermIsXXX(ByVal Incoterm As String) As Boolean
        Return ExtractItem(0, Incoterm, "|", True).Trim.ToUpper = "XXX"
    End Function

    ''' <summary>Kind of the export declaration: CO for a destination inside the EU (special territories), else EX.</summary>
    Private Function GetAnmeldeArt(ByVal Bestimmungsland As String) As String
        Dim EU() As String = {"AT", "BE", "BG", "CY", "CZ", "DE", "DK", "EE", "ES", "FI", "FR", "GR", "HR", "HU", "IE", "IT", "LT", "LU", "LV", "MT", "NL", "PL", "PT", "RO", "SE", "SI", "SK"}
        Return If(Array.IndexOf(EU, Bestimmungsland.Trim.ToUpper) >= 0, "CO", "EX")
    End Function

    ''' <summary>A declaration of low value needs no permit, place of loading or inland transport.</summary>
    Private Sub ResetValuesAnmeldungGeringerwert()
        For Each fn As String In New String() {"Bewilligung", "Ladeort", "Ladeort Ort", "Ladeort Zusatz", "Ladeort Strasse", "Ladeort PLZ", "Verkehrszweig Inland"}
            SetValue("AM", 0, fn, DBNull.Value)
        Next
    End Sub

    ''' <summary>The customs office of the eAM follows the export office while it has none of its own.</summary>
    Private Sub SetAusfuhrZollstelleEAM(ByVal Zollstelle As String)
        Dim Code As String = ExtractItem(0, Zollstelle, "|", True).Trim
        If GetValue("AM", 0, "Ausfuhrzollstelle eAM") = "" Then SetValue("AM", 0, "Ausfuhrzollstelle eAM", Code)
        ZollstGleichEAMZollst = (GetValue("AM", 0, "Ausfuhrzollstelle eAM") = Code)
    End Sub

    ''' <summary>Reads the customs status of the sent declaration on the server (table glb_AMTblName) and shows it when it changed.</summary>
    Private Sub ControlAMZollStatus(ByVal ID As String)
        If ID = "" Then Exit Sub
        Dim wh() As Type_FldVal = Nothing, srv As New Type_Conn
        TypeFldVal_Set(wh, W(2006), ID)
        Dim s As String
        Using DB_Open(0, False, srv)
            s = CString(Table_GetFieldValue(srv, glb_AMTblName, wh, "Zollstatus"))
        End Using
        If s <> "" AndAlso s <> aktZollstatus Then
            aktZollstatus = s
            DisplayZollStatus()
        End If
    End Sub
#End Region

#Region "Positionen"
    ''' <summary>The next free ID of the position tables.</summary>
    Private Function GetNextPosID() As Long
        Dim m As Long = 0
        For Each t As DataTable In f.List_Details.Tables
            If t.TableName.StartsWith("AMPositionen") AndAlso t.Columns.Contains(W(2006)) Then
                For Each r As DataRow In t.Rows
                    If r.RowState <> DataRowState.Deleted Then m = Math.Max(m, CLng(Val(CString(r(W(2006))))))
                Next
            End If
        Next
        Return m + 1
    End Function

    Private Function PosID(ByVal Pos As Integer) As Long
        Return CLng(f.List_Details.Tables("AMPositionen").Rows(Pos - 1).Item(W(2006)))
    End Function

    Private Sub ClearSubPos(ByVal dt As DataTable, ByVal Ref As Long)
        For Each r As DataRow In dt.Select("ParentID = " & Ref.ToString)
            dt.Rows.Remove(r)
        Next
    End Sub

    ''' <summary>Copies the rows of Src as lines of the position with ID Ref into the sub table TblName.</summary>
    Private Sub CopySubTable(ByVal TblName As String, ByVal Src As DataTable, ByVal Ref As Long)
        Dim dt As DataTable = f.List_Details.Tables(TblName)
        For Each s As DataRow In Src.Rows
            If s.ItemArray.All(Function(v) CString(v) = "") Then Continue For ' a line with no value (Mono adds one where the new line is clicked) is no line of the position
            Dim r As DataRow = dt.NewRow
            For Each c As DataColumn In dt.Columns
                If Src.Columns.Contains(c.ColumnName) Then r(c.ColumnName) = s(c.ColumnName)
            Next
            CopyRowToSubTable(TblName, r, Ref)
        Next
    End Sub

    Private Sub CopyRowToSubTable(ByVal TblName As String, ByVal dr As DataRow, ByVal Ref As Long)
        dr("ParentID") = Ref
        dr(W(2006)) = GetNextPosID()
        f.List_Details.Tables(TblName).Rows.Add(dr)
    End Sub

    Private Sub ClearSubPosVorpapier(ByVal Pos As Integer)
        ClearSubPos(f.List_Details.Tables("AMPositionenVorpapier"), PosID(Pos))
        If dtVorpapiere IsNot Nothing Then dtVorpapiere.Rows.Clear()
    End Sub

    ''' <summary>Reads the lines of a position into the tables its grids show.</summary>
    Private Sub ReadPos(ByVal Pos As Integer)
        ' Binding a grid anew enters its first cell (DataGridView_CellEnter), which is no move of the cursor: the field it is in stays current.
        Dim InFeld As Boolean = CursorInField, dgv As DataGridView = dgvAkt
        dtPackstuecke = ReadLines(dgvPackstuecke, "AMPositionenPackstuecke", Pos)
        dtUnterlagen = ReadLines(dgvUnterlagen, "AMPositionenUnterlagen", Pos)
        dtVorpapiere = ReadLines(dgvVorpapiere, "AMPositionenVorpapier", Pos)
        dtContainer = ReadLines(dgvContainer, "AMPositionenContainer", Pos)
        CursorInField = InFeld : dgvAkt = dgv
    End Sub

    ''' <summary>
    ''' The lines of position Pos in TblName, shown in grid dgv. The grid being left (dgvVerlassen) keeps its table, which holds
    ''' them already (DataGridView_CellEndEdit): Mono's grid, bound anew while it is left, shows neither its lines nor a new line.
    ''' </summary>
    Private Function ReadLines(ByVal dgv As DataGridView, ByVal TblName As String, ByVal Pos As Integer) As DataTable
        If dgv IsNot Nothing AndAlso dgv Is dgvVerlassen Then Return CType(dgv.DataSource, DataTable)
        Dim dt As DataTable = SubTable(TblName, Pos)
        If dgv IsNot Nothing Then dgv.DataSource = dt
        Return dt
    End Function

    Private Function SubTable(ByVal TblName As String, ByVal Pos As Integer) As DataTable
        Dim dt As DataTable = f.List_Details.Tables(TblName).Clone
        If Pos > 0 AndAlso Pos <= f.List_Details.Tables("AMPositionen").Rows.Count Then
            For Each r As DataRow In GetSubLines(TblName, Pos)
                dt.ImportRow(r)
            Next
        End If
        Return dt
    End Function

    ''' <summary>Writes the lines of a grid of the position's lines (named after its table AMPositionen...) back as the lines of the position.</summary>
    Private Sub SavePos(ByVal Pos As Integer, ByVal dgv As DataGridView)
        If Pos < 1 OrElse dgv Is Nothing OrElse Not dgv.Name.StartsWith("AMPositionen") OrElse dgv.Name = "AMPositionen" Then Exit Sub
        ClearSubPos(f.List_Details.Tables(dgv.Name), PosID(Pos))
        CopySubTable(dgv.Name, CType(dgv.DataSource, DataTable), PosID(Pos))
    End Sub

    ''' <summary>A value typed into a grid of the position's lines goes into the grid's table at once (Mono commits a new line only when another is chosen) and the lines are stored with the position.</summary>
    Private Sub DataGridView_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim dg As DataGridView = CType(sender, DataGridView)
        dg.BindingContext(dg.DataSource).EndCurrentEdit()
        ZuSpeichern = True
        SavePos(SelectedPos, dg)
        ControlMenuItems()
    End Sub

    Private dgvVerlassen As DataGridView

    ''' <summary>Leaving a grid of the position's lines checks the position again, as the Delete key does (WinAESAssist_KeyUp).</summary>
    Private Sub DataGridView_Leave(ByVal sender As Object, ByVal e As EventArgs)
        dgvVerlassen = CType(sender, DataGridView)
        RenameNodePosition2(SelectedPos, CheckPos2(SelectedPos, dgvVerlassen.Name, True))
        dgvVerlassen = Nothing
        ControlMenuItems()
    End Sub
#End Region

#Region "Tree and pages"
    Private Function AddThema(ByVal Nodes As TreeNodeCollection, ByVal Name As String, ByVal Text As String, ByVal Selected As Boolean) As TreeNode
        Dim n As TreeNode = Nodes.Add(Name, Text)
        If Selected Then
            NodeSelectEnabled = False
            TreeView1.SelectedNode = n
            NodeSelectEnabled = True
        End If
        Return n
    End Function

    ''' <summary>
    ''' Adds the node of goods position Name ("Pos. n") under "Waren" (none before the tree is built) and, while the table has
    ''' fewer rows, its row: a copy of position CopyPos when above 0. Neu marks the declaration as changed.
    ''' </summary>
    Private Function AddWarenPos(ByVal Name As String, ByVal Neu As Boolean, ByVal CopyPos As Integer, ByVal Checken As Boolean) As TreeNode
        Dim Pos As Integer = CInteger(ExtractItem(1, Name, " ", True))
        Dim dt As DataTable = f.List_Details.Tables("AMPositionen")
        Do While dt.Rows.Count < Pos
            Dim r As DataRow = dt.NewRow
            If CopyPos > 0 AndAlso CopyPos <= dt.Rows.Count Then r.ItemArray = dt.Rows(CopyPos - 1).ItemArray
            r(W(2006)) = GetNextPosID()
            If dt.Columns.Contains("Position") Then r("Position") = dt.Rows.Count + 1
            dt.Rows.Add(r)
            Festwerte_Load("AMPositionen", dt.Rows.Count)
            If Neu Then ZuSpeichern = True
        Loop
        If root Is Nothing Then Return Nothing
        Dim p() As TreeNode = TreeView1.Nodes.Find("Waren", True)
        Dim n As TreeNode = AddThema(If(p.Length > 0, p(0).Nodes, root.Nodes), Name, Name, False)
        If Checken Then RenameNodePosition2(Pos, CheckPos2(Pos, "AMPositionen", True))
        Return n
    End Function

    ''' <summary>Shows the page of a topic of the tree (by node name) and selects its node.</summary>
    Private Sub NodeSelect(ByVal Name As String)
        If Not NodeSelectEnabled Then Exit Sub
        NodeSelectEnabled = False
        Dim n() As TreeNode = TreeView1.Nodes.Find(Name, True)
        If n.Length > 0 Then TreeView1.SelectedNode = n(0) : AktNode = n(0)
        NodeSelectEnabled = True
        ' The root node ("Öffnen einer Ausfuhranmeldung") is the start page, topic 0.
        AktThema = Math.Max(0, Array.IndexOf(Thema, Name))
        If Name.StartsWith("Pos.") Then
            SelectedPos = CInteger(ExtractItem(1, Name, " ", True))
            AktPos = SelectedPos
            ReadPos(SelectedPos)
        End If
        LoadThemaMenu(AktThema, True, False)
        ControlsLoaded = True ' the handlers act from the first page on: a pick from a list, a stored article, the move on from a full field
        ControlMenuItems()
    End Sub

    ''' <summary>Moves Step topics on, over those the tree does not show; going on past the last topic shown (a new declaration) shows the next.</summary>
    Private Sub SelectNextThema(ByVal Von As Integer, ByVal Step_ As Integer)
        Dim i As Integer = Von + Step_
        Do While i >= 0 AndAlso i < Thema.Length
            If Step_ > 0 AndAlso i > MaxThema Then MaxThema = i : TreeView_Show(i, False)
            If TreeView1.Nodes.Find(Thema(i), True).Length > 0 Then Exit Do
            i += Math.Sign(Step_)
        Loop
        If i >= 0 AndAlso i < Thema.Length Then NodeSelect(Thema(i)) Else NodeSelect("Öffnen einer Ausfuhranmeldung")
    End Sub

    ''' <summary>
    ''' Builds the page of topic ThemaNr: 0 the start page with the search for a declaration and for documents to import,
    ''' else one field per row of the field list of the topic's group (positions: group 12).
    ''' </summary>
    Private Sub LoadThemaMenu(ByVal ThemaNr As Integer, ByVal Aufbauen As Boolean, ByVal Checken As Boolean)
        If Not Aufbauen Then Exit Sub
        RemoveControls()
        KeyPressedList = New ArrayList ' the fields typed into on this page (cmb_KeyDown, fld_KeyPress)
        Dim y As Integer = yTopField, ti As Integer = 0, lbl As Label = Nothing
        Select Case ThemaNr
            Case 0
                ' The choice, then the search fields and lists (RadioButton_CheckedChanged shows those it needs): the declarations
                ' to edit, copy or supplement, the documents whose data to take over ("SEARCH": filters, no fields of the declaration).
                y = InsertRadioGroup("Ich möchte", {"eine neue Ausfuhranmeldung erstellen", "eine Ausfuhranmeldung bearbeiten", "eine Ausfuhranmeldung kopieren",
                                                "die Daten eines Formulars übernehmen", "eine ergänzende Anmeldung abgeben", "eine ergänzende Anmeldung (außerhalb) abgeben"}, AMSearchMode, y).Bottom + 5
                grpSuche = New GroupBox With {.Text = "Suche", .Left = 10, .Top = y, .Width = 600, .Height = 25 + 3 * yAdd}
                Pan.Controls.Add(grpSuche)
                cmbBezugsnummer = InsertComboBox(grpSuche, "Bezugsnummer", "AM.Bezugsnummer", 10, 180, 20, 35, 400, ti, lblBezugsnummer, "SEARCH", Nothing, "", True)
                cmbEmpfaengerName = InsertComboBox(grpSuche, "Name des Empfängers", "AM.EmpfaengerName", 10, 180, 20 + yAdd, 255, 400, ti, lblEmpfaengerName, "SEARCH", Nothing, "", True)
                cmbUser = InsertComboBox(grpSuche, "Username", "AM.Username", 10, 180, 20 + 2 * yAdd, 50, 400, ti, lblUser, "SEARCH", Nothing, "", True)
                cmbFormularname = InsertComboBox(grpSuche, "Formular", "Document.Maskenname", 10, 180, 20, 60, 400, ti, lblFormularname, "SEARCH", Nothing, "", True)
                cmbDokumentname = InsertComboBox(grpSuche, "Dokumentname", "Document.Satzname", 10, 180, 20 + yAdd, 60, 400, ti, lblDokumentname, "SEARCH", Nothing, "", True)
                cmbBezugsnummer1 = InsertComboBox(grpSuche, "1. Bezugsnummer", "Document.Bezugsnummer1", 10, 180, 20 + 2 * yAdd, 60, 400, ti, lblBezugsnummer1, "SEARCH", Nothing, "", True)
                y = grpSuche.Bottom + 5
                lblSearchAM = InsertLabel(Pan, MSG_FILTERBEZUGSNR, 10, y)
                dgvSearchAM = InsertDataGrid(Pan, "SearchAM", FeldNamenSearch, FeldBezSearch, FeldWidSearch, 10, y + yAdd, 820, 300, ti, dtSearch(), False, False, Color.LightGray, 20)
                lblDokImport = InsertLabel(Pan, "Dokumente zum Übernehmen", 10, y)
                dgvDokImport = InsertDataGrid(Pan, "DokImport", FeldNamenDokImport, FeldBezDokImport, FeldWidDokImport, 10, y + yAdd, 820, 300, ti + 1, dtDokImport(), False, False, Color.LightGray, 20)
                Dim HasAm As Boolean = {MODE.AM_EDIT, MODE.AM_COPY, MODE.AM_ERG}.Contains(AMSearchMode), HasForm As Boolean = AMSearchMode = MODE.AM_IMPORTFORM
                For Each c As Control In New Control() {cmbBezugsnummer, lblBezugsnummer, cmbEmpfaengerName, lblEmpfaengerName, cmbUser, lblUser, lblSearchAM, dgvSearchAM} : c.Visible = HasAm : Next
                For Each c As Control In New Control() {cmbFormularname, lblFormularname, cmbDokumentname, lblDokumentname, cmbBezugsnummer1, lblBezugsnummer1, lblDokImport, dgvDokImport} : c.Visible = HasForm : Next
                grpSuche.Visible = HasAm Or HasForm
                Exit Sub
            Case 1
                y = InsertRadioGroup("Anmelder", {"Der Anmelder ist der Ausführer", "Der Ausführer ist ein anderer"}, AnmelderIstAusfuehrer, y).Bottom + 5
                y = InsertRadioGroup("Vertreter", {"Der Anmelder handelt selbst", "Der Anmelder wird vertreten"}, AnmelderNichtVertreten, y).Bottom + 5
                InsertRadioGroup("Subunternehmer", {"ohne Subunternehmer", "mit Subunternehmer"}, Subunternehmer, y)
                Exit Sub
            Case 2
                y = InsertRadioGroup("Art des Verfahrens", {"Ausfuhranmeldung", "Ausfuhrbegleitdokument (keine Zollanmeldung)", "Anmeldung bei geringem Wert", "Zentrales Ausfuhrverfahren"}, ArtVerfahren, y).Bottom + 5
                grpBoxArtAnmeldung = InsertRadioGroup("Art der Anmeldung", {"vollständige Anmeldung", "unvollständige Anmeldung"}, ArtAnmeldung, y)
                grpBoxGestellung = InsertRadioGroup("Gestellung der Waren", {"bei der Ausfuhrzollstelle", "am Ort des Ausführers"}, ArtGestellung, grpBoxArtAnmeldung.Bottom + 5)
                y = grpBoxGestellung.Bottom + 5
                dtpGestellungVon = InsertDateTimePicker("Gestellung von", "Gestellung Anfang", 10, 220, y, 200, ti, lblGestellungVon)
                dtpGestellungBis = InsertDateTimePicker("Gestellung bis", "Gestellung Ende", 10, 220, y + yAdd, 200, ti, lblGestellungBis)
                grpBoxArtAnmeldung.Visible = ArtVerfahren <= 1
                grpBoxGestellung.Visible = ArtVerfahren = 0
                For Each c As Control In New Control() {dtpGestellungVon, dtpGestellungBis, lblGestellungVon, lblGestellungBis}
                    c.Visible = (ArtUeberfuehrung = "c") Or (ArtUeberfuehrung = "d")
                Next
                Exit Sub
        End Select
        Dim Gruppe As Integer = If(Thema(ThemaNr).StartsWith("Pos."), 12, ThemaNr)
        ' Combo boxes without a code table (the handlers keep them as such): their lists hold the values entered before, as those of the names do.
        Dim Listenfelder() As String = {"Incoterm", "Lieferbedingung Ort", "Lieferbedingung Text", "Artikelnummer", "Warennummer", "Verfahren 2", "Ursprungsbundesland"}
        For Each r As DataRow In f.List_Fields.Select("Gruppennummer = " & Gruppe.ToString, "Taborder")
            Dim fn As String = CString(r(W(2032)))
            Dim Bez As String = MakeFeldBezeichnung(fn, CString(r("FeldBeschreibung")))
            Dim Len As Integer = Math.Max(CInteger(r("Länge")), 1)
            Dim Typ As String = CString(r(W(2077))).ToUpper
            If Typ = "DATE" Or Typ = "DATETIME" Then
                InsertDateTimePicker(Bez, fn, 10, 220, y, 200, ti, lbl)
            ElseIf CString(r("Ressourcecode")) <> "" OrElse Array.IndexOf(Listenfelder, fn) >= 0 OrElse fn.EndsWith("Name") Then
                InsertComboBox(Pan, Bez, fn, 10, 220, y, Len, 400, ti, lbl, CString(r("KeyVerweise")), Nothing, "", False)
            Else
                InsertTextbox(Bez, fn, 10, 220, y, Len, 400, yAdd, False, ti, lbl)
            End If
            ' Beside the customs offices what Lost_Focus and Text_Changed tell of them (ATLAS.Customs_GetInfo).
            If fn = "Ausfuhrzollstelle" Then lblInfoEXP = InsertLabel(Pan, InfoEXP, 630, y) : lblOeffEXP = InsertLabel(Pan, OeffEXP, 830, y)
            If fn = "Ausgangszollstelle" Then lblInfoEXT = InsertLabel(Pan, InfoEXT, 630, y) : lblOeffEXT = InsertLabel(Pan, OeffEXT, 830, y)
            y += yAdd
        Next
        ' The controls the handlers use for the fields of this page (Nothing where it has none): the party of pages 3 to 6,
        ' the recipient, the terms of delivery and the fields of a position.
        Dim Art As String = If(Gruppe >= 3 AndAlso Gruppe <= 6, {"Anmelder", "AnmelderVertreter", "Ausfuehrer", "Subunternehmer"}(Gruppe - 3), "-")
        txtBeteiligterTIN = FindField(Art & "TIN") : txtBeteiligterName = FindField(Art & "Name") : txtBeteiligterStrasse = FindField(Art & "Strasse")
        txtBeteiligterPlz = FindField(Art & "PLZ") : txtBeteiligterOrt = FindField(Art & "Ort") : txtBeteiligterLand = FindField(Art & "Land")
        txtEmpfaengerTIN = FindField("EmpfaengerTIN") : txtEmpfaengerName = FindField("EmpfaengerName") : txtEmpfaengerStrasse = FindField("EmpfaengerStrasse")
        txtEmpfaengerPlz = FindField("EmpfaengerPLZ") : txtEmpfaengerOrt = FindField("EmpfaengerOrt") : txtEmpfaengerLand = FindField("EmpfaengerLand")
        txtBestimmungsLand = FindField("Bestimmungsland") : cmbIncoterm = FindField("Incoterm")
        cmbOrt = FindField("Lieferbedingung Ort") : lblOrt = FindField("lblLieferbedingung Ort") : cmbText = FindField("Lieferbedingung Text") : lblText = FindField("lblLieferbedingung Text")
        txtArtNr = FindField("Artikelnummer") : txtWNr = FindField("Warennummer") : txtWBez = FindField("Warenbezeichnung") : txtEigenmasse = FindField("Eigenmasse")
        txtVerfahren1 = FindField("Verfahren 1") : txtVerfahren2 = FindField("Verfahren 2") : txtUL = FindField("Ursprungsland") : txtULBL = FindField("Ursprungsbundesland")
        txtWNrTaric = FindField("Warennummer_TARIC") : txtWNrZus1 = FindField("Warennummer_Zusatz1") : txtWNrZus2 = FindField("Warennummer_Zusatz2") : txtWNrNat = FindField("Warennummer_nat")
        ' A party's name looks the stored party up as it is typed (Suchmodus); a stored article fills the optional fields too unless only the required ones are asked (Pflichtfelder).
        If Gruppe >= 3 AndAlso Gruppe <= 6 Then chkSuchMode = InsertCheckBox("Suchmodus", "Suchmodus", 10, y, ti) : chkSuchMode.Checked = SuchmodeBeteiligter : y += yAdd
        If Gruppe = 12 Then chkPflichtfelder = InsertCheckBox("Pflichtfelder", "Pflichtfelder", 10, y, ti) : chkPflichtfelder.Checked = Not ShowFieldOptional : y += yAdd
        ' The recipient's and the subcontractor's sanction-list check is switched on here (CheckBox_CheckedChanged, Lost_Focus).
        If Gruppe = 6 Then chkComplianceSubUnternehmer = InsertCheckBox("Sanktionslistenprüfung", "SanktionslistenprüfungSubunternehmer", 10, y, ti) : chkComplianceSubUnternehmer.Checked = ModeComplianceSubunternehmer : y += yAdd
        If Gruppe = 7 Then chkComplianceEmpfaenger = InsertCheckBox("Sanktionslistenprüfung", "SanktionslistenprüfungEmpfänger", 10, y, ti) : chkComplianceEmpfaenger.Checked = ModeComplianceEmpfaenger : y += yAdd
        ' The goods overview lists the positions; a position shows its lines (packages, documents,
        ' previous documents, containers) below its fields.
        If Thema(ThemaNr) = "Waren" Then dgvPositionen = TableGrid("AMPositionen", f.List_Details.Tables("AMPositionen"), y, ti)
        If Gruppe = 12 Then
            dgvPackstuecke = TableGrid("AMPositionenPackstuecke", dtPackstuecke, y, ti) : y += 130
            dgvUnterlagen = TableGrid("AMPositionenUnterlagen", dtUnterlagen, y, ti) : y += 130
            dgvVorpapiere = TableGrid("AMPositionenVorpapier", dtVorpapiere, y, ti) : y += 130
            dgvContainer = TableGrid("AMPositionenContainer", dtContainer, y, ti)
            txtRohmasse = TryCast(FindField("Rohmasse"), TextBox)
        End If
    End Sub

    ''' <summary>A group of radio buttons named "Titel_n", button Wert checked (RadioButton_CheckedChanged takes the choice).</summary>
    Private Function InsertRadioGroup(ByVal Titel As String, ByVal Texte() As String, ByVal Wert As Integer, ByVal y As Integer) As GroupBox
        Dim g As New GroupBox With {.Text = Titel, .Left = 10, .Top = y, .Width = 600, .Height = 25 + Texte.Length * yAdd, .Enabled = Not AMLocked}
        For i As Integer = 0 To Texte.Length - 1
            Dim rb As New RadioButton With {.Name = Titel & "_" & i.ToString, .Text = Texte(i), .Left = 15, .Top = 20 + i * yAdd, .AutoSize = True, .Checked = (i = Wert)}
            AddHandler rb.CheckedChanged, AddressOf RadioButton_CheckedChanged
            g.Controls.Add(rb)
        Next
        Pan.Controls.Add(g)
        Return g
    End Function

    ''' <summary>An editable grid (named after its table) of the columns of dt other than the keys.</summary>
    Private Function TableGrid(ByVal Name As String, ByVal dt As DataTable, ByVal y As Integer, ByRef ti As Integer) As DataGridView
        If dt Is Nothing Then dt = f.List_Details.Tables(Name).Clone
        Dim Spalten As New List(Of String)
        For Each c As DataColumn In dt.Columns
            If Array.IndexOf(New String() {W(2006), W(2078), W(2065), "PartnerNr", "Mandantennummer", "Firmennummer"}, c.ColumnName) < 0 AndAlso Not (c.ColumnName = "Position" AndAlso Name <> "AMPositionen") Then Spalten.Add(c.ColumnName) ' a line's position is a key, a goods position's number is shown
        Next
        Dim Breiten(Spalten.Count - 1) As Integer
        For i As Integer = 0 To Breiten.Length - 1
            Breiten(i) = 100
        Next
        ti += 1
        Dim dgv As DataGridView = InsertDataGrid(Pan, Name, Spalten.ToArray, Spalten.ToArray, Breiten, 10, y, 820, 120, ti, dt, Not AMLocked, Not AMLocked, Color.LightGray, 20)
        AddHandler dgv.CellEnter, AddressOf DataGridView_CellEnter ' the cursor in a grid of the declaration (not in the error list or a search)
        If Name = "AMPositionen" Then Return dgv
        AddHandler dgv.CellEndEdit, AddressOf DataGridView_CellEndEdit
        AddHandler dgv.Leave, AddressOf DataGridView_Leave
        Return dgv
    End Function

    ''' <summary>A grid of the columns FeldNamen (headers FeldBez, widths FeldWid; width 0 hides) on dt.</summary>
    Private Function InsertDataGrid(ByVal Container As Control, ByVal Name As String, ByVal FeldNamen() As String, ByVal FeldBez() As String, ByVal FeldWid() As Integer,
                                    ByVal x As Integer, ByVal y As Integer, ByVal wid As Integer, ByVal hgt As Integer, ByVal TabIndex As Integer, ByVal dt As DataTable,
                                    ByVal Editierbar As Boolean, ByVal Zufuegen As Boolean, ByVal HeaderColor As Color, ByVal RowHeight As Integer) As DataGridView
        Dim dgv As New DataGridView With {.Name = Name, .Left = x, .Top = y, .Width = wid, .Height = hgt, .TabIndex = TabIndex, .ReadOnly = Not Editierbar,
            .AllowUserToAddRows = Zufuegen, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = Color.White, .EnableHeadersVisualStyles = False}
        dgv.ColumnHeadersDefaultCellStyle.BackColor = HeaderColor
        dgv.RowTemplate.Height = RowHeight
        Container.Controls.Add(dgv)
        AddHandler dgv.ColumnAdded, Sub(s As Object, e As DataGridViewColumnEventArgs) e.Column.Visible = Array.IndexOf(FeldNamen, e.Column.Name) >= 0 ' also when bound anew (ReadPos)
        dgv.DataSource = dt
        For i As Integer = 0 To FeldNamen.Length - 1
            If dgv.Columns.Contains(FeldNamen(i)) Then
                dgv.Columns(FeldNamen(i)).HeaderText = FeldBez(i)
                dgv.Columns(FeldNamen(i)).Visible = FeldWid(i) > 0
                If FeldWid(i) > 0 Then dgv.Columns(FeldNamen(i)).Width = FeldWid(i)
            End If
        Next
        AddHandler dgv.CellClick, AddressOf DataGridView_CellClick
        AddHandler dgv.DoubleClick, AddressOf DataGridView_DoubleClick
        Return dgv
    End Function

    ''' <summary>The declarations, filtered by the search texts given (an empty one filters nothing: its field may be empty).</summary>
    Private Function dtSearch() As DataTable
        Dim wh() As Type_FldVal = Nothing
        If SearchTextBezugsnummer <> "" Then TypeFldVal_Set(wh, "Bezugsnummer", SearchTextBezugsnummer & "%", W(7000), "LIKE")
        If SearchTextEmpfaengername <> "" Then TypeFldVal_Set(wh, "EmpfaengerName", SearchTextEmpfaengername & "%", W(7000), "LIKE")
        If SearchTextUsername <> "" Then TypeFldVal_Set(wh, "Username", SearchTextUsername & "%", W(7000), "LIKE")
        dtSearchAM = Table_Select(conn, W(1044), False, Nothing, wh, Nothing, Nothing)
        Return dtSearchAM
    End Function

    ''' <summary>The stored documents that can become a declaration, filtered by form, name and reference where given.</summary>
    Private Function dtDokImport() As DataTable
        Dim wh() As Type_FldVal = Nothing
        If ImportFormularname <> "" Then TypeFldVal_Set(wh, "Maskenname", ImportFormularname & "%", W(7000), "LIKE")
        If ImportDokumentname <> "" Then TypeFldVal_Set(wh, "Satzname", ImportDokumentname & "%", W(7000), "LIKE")
        If ImportBezugsnummer <> "" Then TypeFldVal_Set(wh, "Bezugsnummer1", ImportBezugsnummer & "%", W(7000), "LIKE")
        Return Table_Select(conn, TBL.DOCUMENT, False, Nothing, wh, Nothing, Nothing)
    End Function

    ''' <summary>The values of FeldName found in table Source (for the list of a combo box).</summary>
    Private Function GetAllItems(ByVal Source As String, ByVal FeldName As String, ByVal WhereClause As String) As DataTable
        If Source = "" Then Return Nothing
        Dim sel() As Type_FldVal = Nothing
        TypeFldVal_Set(sel, FeldName)
        Dim dt As DataTable = Table_Select(conn, Source, False, sel, Nothing, sel, Nothing)
        If dt IsNot Nothing AndAlso WhereClause <> "" Then dt = DataTable_Select(dt, Nothing, WhereClause, "", False)
        Return dt
    End Function

    Private Sub SetFocus(ByVal ct As Control)
        AktField = ct
        ct.Focus()
    End Sub

    Private Sub Merkblatt()
        If MerkBlattVorh Then WinFunctions.OEM_DisplayPDF(IO.Path.GetDirectoryName(MerkBlattPath), IO.Path.GetFileName(MerkBlattPath), _Container, "Merkblatt", "")
    End Sub

    Private Sub GetValidCodeField(ByVal ct As Control, ByVal All As Boolean, ByVal RessCodeExtern As String)
        Dim r() As DataRow = f.List_Fields.Select(W(2032) & " = '" & ct.Name.Replace("'", "''") & "'") ' a combo box's Tag holds its list, not the field
        If r.Length = 0 Then Exit Sub
        Dim RessFelder() As Type_RessourceFelder = RessDialog(r(0), RessCodeExtern)
        If RessFelder IsNot Nothing Then FillRessFields(ct, False, RessFelder)
    End Sub

    Private Sub GetValidCodeGrid()
        If dgvAkt Is Nothing OrElse dgvAkt.CurrentCell Is Nothing Then Exit Sub
        Dim FeldName As String = dgvAkt.Columns(dgvAkt.CurrentCell.ColumnIndex).Name
        Dim r() As DataRow = f.List_Fields.Select(W(2032) & " = '" & FeldName.Replace("'", "''") & "'")
        If r.Length = 0 Then Exit Sub
        Dim RessFelder() As Type_RessourceFelder = RessDialog(r(0), Nothing)
        If RessFelder Is Nothing Then Exit Sub
        For Each rf As Type_RessourceFelder In RessFelder
            Dim fn As String = If(rf.FeldnameFormular = "*", FeldName, rf.FeldnameFormular)
            If dgvAkt.Columns.Contains(fn) Then dgvAkt.CurrentRow.Cells(fn).Value = rf.FeldInhalt
        Next
    End Sub

    ''' <summary>The code dialog of the field's resources (or of RessCodeExtern, ";"-separated); Nothing when left otherwise than by OK.</summary>
    Private Function RessDialog(ByVal r As DataRow, ByVal RessCodeExtern As String) As Type_RessourceFelder()
        Dim a, b, c, d, e As Boolean
        Dim RessCode As String = f.Field_GetRessCode(r, a, b, c, d, e, Nothing)
        If RessCodeExtern IsNot Nothing Then RessCode = RessCodeExtern
        If RessCode = "" Then Return Nothing
        Dim Ress As New List(Of COMRessource)
        For Each s As String In RessCode.Split(";"c)
            Ress.Add(GetRessource(s, False))
        Next
        Dim dlg As New WinDialog
        Dim RessFelder() As Type_RessourceFelder = dlg.dgv_Dialog(Ress.ToArray, "", False)
        Return If(dlg.Result = 900, RessFelder, Nothing)
    End Function
#End Region

#Region "Load and save"
    ''' <summary>
    ''' Loads declaration ID (or the XML file XMLPath) into f; False when nothing was found. A new one takes the fixed values;
    ''' the choices of the pages "Konstellation" and "Art der Überführung" and the total masses follow the data loaded.
    ''' </summary>
    Private Function Load_AM(ByVal ID As String) As Boolean
        ' From the start page: the declaration chosen in its search (edit, copy, supplement) or the document whose data a new one takes.
        Dim Wahl As DataGridView = If(AktThema <> 0, Nothing, If(AMSearchMode = MODE.AM_IMPORTFORM, dgvDokImport, If({MODE.AM_EDIT, MODE.AM_COPY, MODE.AM_ERG}.Contains(AMSearchMode), dgvSearchAM, Nothing)))
        If Wahl IsNot Nothing AndAlso Not Pan.Controls.Contains(Wahl) Then Wahl = Nothing
        If Wahl IsNot Nothing AndAlso Wahl.SelectedRows.Count <> 1 Then Return False
        If Wahl IsNot Nothing AndAlso Wahl Is dgvSearchAM Then ID = CString(Wahl.SelectedRows(0).Cells(W(2006)).Value) : MainID = ID
        Dim rd As New Type_RecDefine With {.MaskenName = "AM", .IDRec = If(ID = "", ID_Init(IDS.TEXTSET), ID), .LocalHost = True, .DBHandle = 0} ' "" would select all
        If Not ModeLocalHost Then
            ' An external process: the declaration as it was sent to the server (its XML), found by the process number ID.
            Dim srv As New Type_Conn, wh() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, "Vorgangsnummer", CLng(Val(ID)), W(7001))
            Using DB_Open(0, False, srv)
                Dim Xml As String = CString(Table_GetFieldValue(srv, glb_AMTblName, wh, "XML"))
                If Xml = "" Then Return False
                XMLPath = IO.Path.Combine(IO.Path.GetTempPath(), "AM_" & FileName_FromID(ID) & ".XML")
                IO.File.WriteAllText(XMLPath, Xml)
            End Using
        End If
        f.Data_Load(rd, f.RecStatus, If(XMLPath, ""), 0)
        AMGeladen = f.List_Details IsNot Nothing AndAlso f.List_Details.Tables.Contains("AM") AndAlso f.List_Details.Tables("AM").Rows.Count > 0
        If Not AMGeladen Then Return False
        Festwerte_Load("AM", 0)
        If Wahl IsNot Nothing AndAlso Wahl Is dgvDokImport Then DokumentUebernehmen(Wahl.SelectedRows(0))
        Bezugsnummer1 = GetValue("AM", 0, "Bezugsnummer") ' as typing it sets it (node text, names of the forms)
        Konstellation = GetValue("AM", 0, "Konstellation").PadRight(4, "0"c)
        AnmelderIstAusfuehrer = Val(Konstellation(0)) : AnmelderNichtVertreten = Val(Konstellation(1)) : Subunternehmer = Val(Konstellation(2))
        ShowAusfuehrer = AnmelderIstAusfuehrer = 1 : ShowAnmelderVerteter = AnmelderNichtVertreten = 1 : ShowSubunternehmer = Subunternehmer = 1
        ArtUeberfuehrung = GetValue("AM", 0, "Anmeldeart Ueberfuehrung")
        Dim k As Integer = Math.Max(0, "acbdefgi".IndexOf(ArtUeberfuehrung))
        ArtVerfahren = {0, 0, 0, 0, 1, 1, 2, 3}(k) : ArtAnmeldung = {0, 0, 1, 1, 0, 1, 0, 0}(k) : ArtGestellung = {0, 1, 0, 1, 0, 0, 0, 0}(k)
        VollstAnmeldung = "acegi".Contains(ArtUeberfuehrung) : AnmeldungGeringerWert = ArtVerfahren >= 2
        SetzeGesamtSummen()
        Return True
    End Function

    ''' <summary>
    ''' Takes the fields of document Dok into the new declaration: those its form's import spec (FormularImportSpecPositionen)
    ''' fills from one field of the declaration or of its first position.
    ''' </summary>
    Private Sub DokumentUebernehmen(ByVal Dok As DataGridViewRow)
        SatzNameImport = CString(Dok.Cells("Satzname").Value)
        Dim wh() As Type_FldVal = Nothing, sp() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2078), Dok.Cells(W(2006)).Value)
        TypeFldVal_Set(sp, "Name", CString(Dok.Cells("Maskenname").Value) & "%", W(7000), "LIKE")
        Dim Werte As DataTable = Table_Select(conn, TBL.DOCUMENTDETAILS, False, Nothing, wh)
        For Each s As DataRow In Table_Select(connobj, TBL.FORMULARIMPORTSPECPOSITIONEN, False, Nothing, sp).Rows
            Dim Feld As String = CString(s("Spezifikation")), v() As DataRow = Werte.Select("Feldname = '" & CString(s("FeldNameFormular")).Replace("'", "''") & "'")
            If v.Length = 0 OrElse CString(v(0)("Feldinhalt")) = "" Then Continue For
            For Each t As String In {"AM", "AMPositionen"}
                If Not f.List_Details.Tables(t).Columns.Contains(Feld) Then Continue For
                If t = "AMPositionen" Then AddWarenPos("Pos. 1", False, -1, False)
                SetValue(t, 0, Feld, v(0)("Feldinhalt"))
                Exit For
            Next
        Next
    End Sub

    ''' <summary>Asks whether to save; Yes saves (Send_AM(-1)), Cancel when saving failed.</summary>
    Private Function NochSpeichern() As MsgBoxResult
        Dim rc As MsgBoxResult = GetYesNoStorno("Die Anmeldung wurde noch nicht gespeichert", "jetzt speichern ?")
        If rc = MsgBoxResult.Yes AndAlso Not Send_AM(-1) Then Return MsgBoxResult.Cancel
        Return rc
    End Function

    ''' <summary>Starts a new, empty declaration.</summary>
    Private Sub ClearMask()
        f.List_Details.Clear()
        f.List_Details.Tables("AM").Rows.Add(f.List_Details.Tables("AM").NewRow)
        If dtFehler IsNot Nothing Then dtFehler.Rows.Clear()
        MainID = ""
        AnzPos = 0
        AMSearchMode = MODE.AM_NEW
        ZuSpeichern = False
        TreeView_Show(0, False)
        NodeSelect(Thema(0))
    End Sub

    ''' <summary>Prints the protocol of the declaration (ATLAS.AES_AMProt) and shows it.</summary>
    Private Sub Protokoll()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "AM_" & FileName_FromID(MainID) & ".PDF")
        Dim Obj As New List(Of Type_PDFObj)
        ATLAS.AES_AMProt(conn, f.List_Details, MainID, f, Path, True, Obj, False)
        Dim pd As New BrabevexPrintDocument(Obj, 308.7, 217, True, Path)
        WinFunctions.OEM_DisplayPDF(IO.Path.GetDirectoryName(Path), IO.Path.GetFileName(Path), _Container, "Protokoll", "")
    End Sub
#End Region
End Class
