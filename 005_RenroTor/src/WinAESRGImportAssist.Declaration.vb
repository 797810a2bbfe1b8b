' Fills the dsAM data set with item, package and document rows built from the positions of marked
' invoices, then hands dsAM on for form generation or to an assistant. ListInvoicePos loads the
' positions of the marked invoices into dtInvoicePos. It adds working columns and defaults, binds
' the table to dgvInvoicePos and enriches rows from article data. MakeAM and MakeUZ_WVB sort or
' condense those positions and then call AMInit, AddHeaderToAM and AddPosToAM in that order before
' passing dsAM on. GetPackModell supplies package rows and gross mass per package model, while
' ShowSelectButton turns the current grid cell into a code-list key and an enabled button. The
' methods share form-level state such as dsAM, MainID, InvoiceIndex, dtInvoicePos and the
' current-cell fields.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Passed unchanged as the container argument to OEM_DocumentsMake and OEM_AESAssistent;
    ''' nothing here assigns it.
    ''' </summary>
    Public _Container As Object


    ''' <summary>
    ''' Finds the first package model table whose name matches case-insensitively and builds its
    ''' rows with MakePackModell, which also reports the model's own mass. It sets GesamtRohmasse to
    ''' that mass plus the summed GesamtEigenmasse of every position using the same model. Example:
    ''' model mass 12 and two matching positions with 40 and 8 give 60. With no matching table it
    ''' returns Nothing and leaves GesamtRohmasse as the caller set it.
    ''' </summary>
    Public Function GetPackModell(ByVal PackModellName As String, ByVal PackModelle() As DataTable, ByVal dtPositionen As DataTable, ByRef GesamtRohmasse As Double) As DataTable
        Dim T As Integer = 0
        Dim t1 As Integer = 0
        Dim PackModell As DataTable
        Dim GesamtEigenmasse As Double
        Dim PackModellMasse As Double

        For T = 0 To PackModelle.Length - 1
            If PackModelle(T).TableName.ToLower = PackModellName.ToLower Then
                PackModellMasse = 0
                PackModell = MakePackModell(PackModelle(T), PackModellMasse)
                GesamtEigenmasse = 0
                For t1 = 0 To dtPositionen.Rows.Count - 1
                    ' Both sides are lowercased, so "Standard" and "standard" count as the same
                    ' model.
                    If CString(dtPositionen.Rows(t1).Item("Pack-Modell")).ToLower = PackModellName.ToLower Then
                        GesamtEigenmasse += CDouble(dtPositionen.Rows(t1).Item("GesamtEigenmasse"))
                    End If
                Next
                GesamtRohmasse = PackModellMasse + GesamtEigenmasse
                Return PackModell
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Rebuilds the three position tables of dsAM from dtPos: one item row per position, plus
    ''' package rows and document rows that point back to it through ParentID = T. IDMain on all
    ''' rows and ParentID on item rows take MainID. AcceptChanges at the end marks every added row
    ''' as unchanged.
    ''' </summary>
    Public Sub AddPosToAM(ByVal dtPos As DataTable, ByVal AdGAufPosEbene As Boolean)
        Dim T As Integer = 0
        Dim T1 As Integer = 0
        Dim t2 As Integer = 0
        Dim dtDistinctInvoices As DataTable = DataTable_Select(dtPos, Nothing, "", "HP ASC")
        Dim PackModell As DataTable
        Dim Einheit As String
        Dim GesamtRohmasse As Double
        Dim row As DataRow
        Dim PackModellName As String
        Dim UnterlagenModellName As String
        Dim Eigenmasse As Boolean
        Dim t3 As Integer
        Dim rowPackstueck As DataRow
        Dim Position As Integer = 0
        Dim Position1 As Integer = 0
        Dim rowUnterlagen As DataRow

        ' Clearing first lets the method run again for a new selection; item IDs and both running
        ' counters start from 0 on each call.
        dsAM.Tables("AMPositionen").Rows.Clear()
        dsAM.Tables("AMPositionenPackstuecke").Rows.Clear()
        dsAM.Tables("AMPositionenUnterlagen").Rows.Clear()

        For T = 0 To dtPos.Rows.Count - 1
            row = dsAM.Tables("AMPositionen").NewRow
            PackModellName = CString(dtPos.Rows(T).Item("Pack-Modell")).ToLower
            UnterlagenModellName = CString(dtPos.Rows(T).Item("Unterlagen-Modell")).ToLower
            Einheit = CString(dtPos.Rows(T).Item("Einheit"))

            ' Beim ersten Auftreten des Pack-Modells werden die Maße und Gewichte aufgenommen, danach
            ' nur noch Anzahl und Code da bei Abschlüssen die Positionen zusammengefasst wurden und somit
            ' die Maße mehrfach vorhanden sind.
            Eigenmasse = True
            ' Scans only the earlier rows, so Eigenmasse is True just for the first row of each
            ' package model. Example: models A, B, A give True, True, False.
            For t1 = 0 To T - 1
                If CString(dtPos.Rows(t1).Item("Pack-Modell")).ToLower = PackModellName Then
                    Eigenmasse = False
                    Exit For
                End If
            Next

            GesamtRohmasse = 0

            ' Called for every row, including repeats of a model; a repeated row still gets
            ' package rows, but with zero counts.
            PackModell = GetPackModell(PackModellName, PackModelle, dtPos, GesamtRohmasse)

            If AdGAufPosEbene Then
                row.Item("Ware Art des Geschaefts") = dtPos.Rows(T).Item("Geschaeftsart")
            End If
            row.Item("Warennummer") = dtPos.Rows(T).Item("Warennummer")
            If dtPos.Columns.Contains("Artikelnummer") Then
                row.Item("Artikelnummer") = dtPos.Rows(T).Item("Artikelnummer")
            End If
            row.Item("Warenbezeichnung") = dtPos.Rows(T).Item("Warenbezeichnung")
            ' Each item keeps its own net mass, while gross mass is reported once per package
            ' model.
            row.Item("Eigenmasse") = dtPos.Rows(T).Item("GesamtEigenmasse")
            If Eigenmasse Then
                ' The first row of a model carries the gross mass of the whole model (model mass
                ' plus all its positions' net mass), and later rows carry 0, so the total is not
                ' counted twice.
                row.Item("Rohmasse") = GesamtRohmasse
            Else
                row.Item("Rohmasse") = 0
            End If
            ' A unit of "-" means no statistical quantity is written; the column stays at its
            ' default.
            If Einheit <> "-" Then
                row.Item("Statistische Menge") = dtPos.Rows(T).Item("Menge")
            End If
            row.Item("Ursprungsbundesland") = dtPos.Rows(T).Item("Ursprungsregion")
            row.Item("Ursprungsland") = dtPos.Rows(T).Item("Ursprungsland")
            row.Item("Verfahren 1") = dtPos.Rows(T).Item("StatVerfahren")
            row.Item("Nettopreis") = dtPos.Rows(T).Item("GesamtPreis")
            ' The same total price goes into both the net price and the statistical value.
            row.Item("Statistischer Wert") = dtPos.Rows(T).Item("GesamtPreis")

            ' ID is the zero-based row index that child rows use as ParentID; Position is the
            ' one-based display number.
            row.Item("ID") = T
            row.Item("Position") = T + 1
            row.Item("IDMain") = MainID
            row.Item("ParentID") = MainID

            dsAM.Tables("AMPositionen").Rows.Add(row)

            ' Add Packstücke
            If Not PackModell Is Nothing Then
                For t3 = 0 To PackModell.Rows.Count - 1
                    rowPackstueck = dsAM.Tables("AMPositionenPackstuecke").NewRow

                    ' Position runs across all items, so package IDs stay unique in the table,
                    ' while the Position column restarts at 1 per item. Example: item 0 with two
                    ' packages gets IDs 0 and 1, and item 1 with one package gets ID 2 at Position
                    ' 1.
                    rowPackstueck.Item("ID") = Position
                    rowPackstueck.Item("ParentID") = T
                    rowPackstueck.Item("IDMain") = MainID
                    rowPackstueck.Item("Position") = t3 + 1

                    If Eigenmasse Then
                        rowPackstueck.Item("Anzahl") = PackModell.Rows(t3).Item("Anzahl")
                    Else
                        rowPackstueck.Item("Anzahl") = 0
                    End If
                    rowPackstueck.Item("Packstückart") = PackModell.Rows(t3).Item("Packstückart")
                    rowPackstueck.Item("Zeichen") = PackModell.Rows(t3).Item("Zeichen")

                    dsAM.Tables("AMPositionenPackstuecke").Rows.Add(rowPackstueck)
                    Position += 1
                Next
            End If

            ' Every document model whose lowercased name matches is copied in; with no match the
            ' item gets no document rows.
            For t1 = 0 To UnterlagenModelle.Length - 1
                If UnterlagenModelle(t1).TableName.ToLower = UnterlagenModellName Then
                    Dim dtUnterMod As DataTable = UnterlagenModelle(t1).Copy()
                    ' Add Unterlagen
                    For t2 = 0 To dtUnterMod.Rows.Count - 1
                        rowUnterlagen = dsAM.Tables("AMPositionenUnterlagen").NewRow

                        ' Position1 is the running ID counter for document rows, kept separately
                        ' from the package counter.
                        rowUnterlagen.Item("ID") = Position1
                        rowUnterlagen.Item("ParentID") = T
                        rowUnterlagen.Item("IDMain") = MainID
                        rowUnterlagen.Item("Position") = t2 + 1

                        rowUnterlagen.Item("Typ") = dtUnterMod.Rows(t2).Item("Typ")
                        rowUnterlagen.Item("Qualifizierung") = dtUnterMod.Rows(t2).Item("Qualifizierung")
                        rowUnterlagen.Item("Referenz") = dtUnterMod.Rows(t2).Item("Referenz")
                        rowUnterlagen.Item("Zusatz") = dtUnterMod.Rows(t2).Item("Zusatz")
                        rowUnterlagen.Item("Detail") = dtUnterMod.Rows(t2).Item("Detail")
                        rowUnterlagen.Item("Gültigkeitsende") = dtUnterMod.Rows(t2).Item("Gültigkeitsende")
                        rowUnterlagen.Item("Ausstellungsdatum") = dtUnterMod.Rows(t2).Item("Ausstellungsdatum")
                        rowUnterlagen.Item("Wert Unterlage") = dtUnterMod.Rows(t2).Item("Wert Unterlage")
                        rowUnterlagen.Item("Masseinheit Unterlage") = dtUnterMod.Rows(t2).Item("Masseinheit Unterlage")
                        rowUnterlagen.Item("Abschreibungsmenge") = dtUnterMod.Rows(t2).Item("Abschreibungsmenge")

                        dsAM.Tables("AMPositionenUnterlagen").Rows.Add(rowUnterlagen)
                        Position1 += 1
                    Next
                End If
            Next
        Next
        dsAM.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Called with the grid whose cell changed. It stores the grid and cell and records the cell
    ''' coordinates, or -1 when there is no cell, then disables both select buttons. It then enables
    ''' one button and sets RessCodeAkt according to the column name. Typ, Masseinheit Unterlage and
    ''' Pack-Art enable ToolStripButtonSelect; Code, Ursprungsbundesland, Verfahren 1 and
    ''' Ursprungsland enable ToolStripButtonSelectPack.
    ''' </summary>
    Public Sub ShowSelectButton(ByVal sender As Object)
        ' CType raises an InvalidCastException if sender is not a DataGridView.
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Spalte As String

        dgvAkt = dgv
        dgvCurrentCell = dgv.CurrentCell

        ToolStripButtonSelect.Enabled = False
        ToolStripButtonSelectPack.Enabled = False
        dgvUnterlagenCurrentColumn = -1
        dgvUnterlagenCurrentRow = -1
        ' Without a current cell, RessCodeAkt keeps its previous value and only the buttons are
        ' reset.
        If dgv.CurrentCell IsNot Nothing Then
            If dgv.CurrentCell.ColumnIndex >= 0 Then
                dgvUnterlagenCurrentColumn = dgv.CurrentCell.ColumnIndex
                dgvUnterlagenCurrentRow = dgv.CurrentCell.RowIndex
                Spalte = dgv.Columns(dgv.CurrentCell.ColumnIndex).Name
                Select Case Spalte
                    Case "Typ"
                        RessCodeAkt = "UNTERLAGEN"
                        ToolStripButtonSelect.Enabled = True
                    Case "Masseinheit Unterlage"
                        RessCodeAkt = "MASSUNTERLAGE"
                        ToolStripButtonSelect.Enabled = True
                    Case "Pack-Art"
                        RessCodeAkt = "VERPACKUNGSCODE"
                        ToolStripButtonSelect.Enabled = True
                    Case "Code"
                        RessCodeAkt = "VERPACKUNGSCODE"
                        ToolStripButtonSelectPack.Enabled = True
                    Case "Ursprungsbundesland"
                        RessCodeAkt = "BUNDESLAENDER_99"
                        ToolStripButtonSelectPack.Enabled = True
                    Case "Verfahren 1"
                        RessCodeAkt = "VERFAHREN"
                        ToolStripButtonSelectPack.Enabled = True
                    Case "Ursprungsland"
                        RessCodeAkt = "LAENDERCODES_ALLE"
                        ToolStripButtonSelectPack.Enabled = True
                    Case Else
                        ' Any other column clears the code-list key and leaves both buttons
                        ' disabled.
                        RessCodeAkt = ""
                End Select
            End If
        End If
    End Sub

    Sub MakeUZ_WVB(ByVal FormName As String, ByVal dtPos As DataTable, ByVal Verdichtung As Boolean)
        ' Determined from the positions before sorting; it decides whether AddPosToAM copies the
        ' business type onto each item.
        Dim AdGAufPosEbene As Boolean = COMAtlas.AdGAufPosEbene(dtPos, "Geschaeftsart")
        Dim ds As DataSet
        Dim ID As String
        Dim Bezugsnummer As String
        Dim FormDef As Type_FormDefine

        ' The caller's table is committed, and dtPos is then replaced by the result of
        ' MakeSortedPosList, so every later step works on that result.
        dtPos.AcceptChanges()

        dtPos = MakeSortedPosList(dtPos, Verdichtung)

        ' The order matters: AMInit prepares dsAM, AddHeaderToAM writes the header row from the
        ' invoice at InvoiceIndex, and AddPosToAM adds the positions under it.
        AMInit()

        AddHeaderToAM(dgvInvoices.DataSource, InvoiceIndex, AdGAufPosEbene)
        AddPosToAM(dtPos, AdGAufPosEbene)
        ds = dsAM
        ' Reads the header row, so it relies on AddHeaderToAM having added one; form EUR1 with
        ' destination country TR is switched to form ATR. VB's And evaluates both operands.
        If FormName = "EUR1" And CString(dsAM.Tables(0).Rows(0).Item("Bestimmungsland")) = "TR" Then
            FormName = "ATR"
        End If

        ' ID and Bezugsnummer come from the same header row and identify the documents to be
        ' built.
        ID = CString(dsAM.Tables(0).Rows(0).Item("ID"))
        Bezugsnummer = CString(dsAM.Tables(0).Rows(0).Item("Bezugsnummer"))

        ' Fixed form settings: data handle 0, mask handle 1, unknown types, and company number and
        ' user taken from glb_Par.
        FormDef = New Type_FormDefine
        With FormDef
            .DBHandle_Daten = 0
            .DBHandle_Maske = 1
            .DBType_Daten = Type_DB.unknown
            .DBType_Maske = Type_DB.unknown
            .DocType = DATATYPE.unknown
            .FirmenNr = glb_Par.Firmen_Nummer
            .IDType = IDS.Obj_Packstueck
            .MaskenName = FormName
            .ModeAll = False
            .PicID = 0
            .ServerHandle_Daten = 0
            .ServerHandle_Maske = 0
            .User = glb_Par.UserKennung
            .XMLPath = Nothing
        End With

        Dim ErrList As New List(Of Type_SaveProt)

        ' Builds the document files from dsAM for the chosen form; the returned list is handed
        ' straight to OEM_DocumentsMake together with MainID and an empty error list.
        Dim Dateien As ArrayList = ATLAS.AES_Document_MakeWVB_UZ(dsAM, FormName, Bezugsnummer, "", "", ID, True, FormDef)


        WinFunctions.OEM_DocumentsMake(Dateien, _Container, MainID.ToString, 1, Nothing, glb_Par.UserKennung, Nothing, Nothing, ErrList, "")
    End Sub

    ''' <summary>
    ''' Prepares dsAM the same way as MakeUZ_WVB, then writes it to a file relative to the working
    ''' directory and opens the assistant on that file path.
    ''' </summary>
    Public Sub MakeAM(ByVal dtPos As DataTable, ByVal Verdichtung As Boolean)
        Dim AdGAufPosEbene As Boolean = COMAtlas.AdGAufPosEbene(dtPos, "Geschaeftsart")

        dtPos.AcceptChanges()

        dtPos = MakeSortedPosList(dtPos, Verdichtung)

        AMInit()

        AddHeaderToAM(dgvInvoices.DataSource, InvoiceIndex, AdGAufPosEbene)
        AddPosToAM(dtPos, AdGAufPosEbene)
        ' WriteSchema stores column definitions alongside the data so that the reader can rebuild
        ' the tables with their columns.
        dsAM.WriteXml("SAGE\AMVorsystem.XML", XmlWriteMode.WriteSchema)
        WinFunctions.OEM_AESAssistent("Anmeldungsassistent", _Container, Nothing, Nothing, Nothing, "SAGE\AMVorsystem.XML", 0, False)
    End Sub

    ''' <summary>
    ''' Returns the positions of one invoice from the first available source: the demo file filtered
    ''' by Belegnummer, a cached InvoicesPos2.XML taken whole and unfiltered, or a query on
    ''' XPA_Zolldaten. It then numbers the rows 1..n in Position and optionally writes a snapshot.
    ''' </summary>
    Public Function getListBelegPos(ByVal BelegNummer As String) As DataTable
        Dim dtXML As DataSet
        Dim SQL As String
        Dim RetTab As DataTable = Nothing
        Dim ds As DataSet
        Dim t As Integer

        If IsDemo() Then
            dtXML = New DataSet
            dtXML.ReadXml("ImportBelegeDEMO.xml", XmlReadMode.Auto)
            RetTab = dtXML.Tables(0)
            Dim SelectFelder() As Type_FldVal = Nothing
            TypeFldVal_Set(SelectFelder, "Artikelnummer")
            TypeFldVal_Set(SelectFelder, "Bezeichnung1")
            TypeFldVal_Set(SelectFelder, "Bezeichnung2")
            TypeFldVal_Set(SelectFelder, "Menge")
            TypeFldVal_Set(SelectFelder, "Mengeneinheit")
            TypeFldVal_Set(SelectFelder, "GesamtPreis")
            Dim WhereFelder() As Type_FldVal = Nothing
            TypeFldVal_Set(WhereFelder, "Belegnummer", BelegNummer)
            ' Keeps the six listed columns and only the rows whose Belegnummer equals the
            ' argument.
            RetTab = DataTable_Select(RetTab, SelectFelder, WhereFelder, Nothing, False)

        Else
            If File_Exists("InvoicesPos2.XML") Then
                ds = New DataSet
                ds.ReadXml("InvoicesPos2.XML", XmlReadMode.Auto)
                ' Copy detaches the table from ds, which lets it be added to dsSave further down,
                ' because a DataTable can belong to only one DataSet.
                RetTab = ds.Tables(0).Copy
            Else
                ' Single quotes in the number are doubled so the value stays inside the SQL string
                ' literal.
                SQL = "SELECT Artikelnummer, Bezeichnung1, Bezeichnung2, Menge, Mengeneinheit, GesamtPreis FROM XPA_Zolldaten WHERE Belegnummer = '" & Replace(BelegNummer, "'", "''") & "'"
                RetTab = Table_Select(connsage, SQL, 0)
            End If
        End If
        ' A missing Position column is added with the default String type, so the numbers are
        ' stored as text.
        If Not RetTab.Columns.Contains("Position") Then
            RetTab.Columns.Add("Position")
        End If
        For t = 0 To RetTab.Rows.Count - 1
            RetTab.Rows(t).Item("Position") = t + 1
        Next

        ' When that folder exists, the loaded positions are saved there under the file name the
        ' cached branch reads.
        If Dir_Exists("C:\PriraLioInvoice") Then
            Dim dsSave As New DataSet
            dsSave.Tables.Add(RetTab)
            dsSave.WriteXml("C:\PriraLioInvoice\InvoicesPos2.XML", XmlWriteMode.WriteSchema)
        End If

        RetTab.AcceptChanges()
        Return RetTab
    End Function

    ''' <summary>
    ''' Checks that all marked invoices belong to one customer and loads their positions into
    ''' dtInvoicePos from demo data, a cached file or SQL. It adds working columns with defaults,
    ''' binds the table to dgvInvoicePos and then refines each row from article data before saving
    ''' articles.
    ''' </summary>
    Public Sub ListInvoicePos()
        Dim NrAkt As String = ""
        Dim KundennummerAkt As String = ""
        Dim AnzahlSelected As Integer = 0
        ' Condensing is reset to off each time the list is rebuilt.
        SendungVerdichten = False
        ' InvoiceIndex ends on the last marked row and is later used for the header. Example:
        ' marked customers 100, 100 pass, while 100, 200 stop at the second row with a message and
        ' switch back to the first tab.
        For t As Integer = 0 To dgvInvoices.Rows.Count - 1
            If CBoolean(dgvInvoices.Rows(t).Cells("Mark").Value) Then
                InvoiceIndex = t
                AnzahlSelected += 1
                KundennummerAkt = CString(dgvInvoices.Rows(t).Cells("Kundennummer").Value)
                If KundennummerAkt <> NrAkt And NrAkt <> "" Then
                    ShowMessage("Belege können nur für einen Empfänger zusammengefasst werden")
                    TabControl1.SelectedIndex = 0
                    Return
                End If
                NrAkt = KundennummerAkt
            End If
        Next
        If AnzahlSelected = 0 Then
            ShowMessage("Keinen Beleg ausgewählt")
            TabControl1.SelectedIndex = 0
        Else

            If IsDemo() Then
                Dim dtXML As New DataSet
                dtXML.ReadXml("ImportBelegeDEMO.xml", XmlReadMode.Auto)
                Dim dt As DataTable = dtXML.Tables(0)
                dt.Columns.Add("Warenbezeichnung")
                Dim SelectFelder() As Type_FldVal = Nothing
                TypeFldVal_Set(SelectFelder, "Belegnummer")
                TypeFldVal_Set(SelectFelder, "Belegdatum")
                TypeFldVal_Set(SelectFelder, "Artikelnummer")
                TypeFldVal_Set(SelectFelder, "Warenbezeichnung")
                TypeFldVal_Set(SelectFelder, "Warennummer")
                TypeFldVal_Set(SelectFelder, "Bezeichnung1")
                TypeFldVal_Set(SelectFelder, "Bezeichnung2")
                TypeFldVal_Set(SelectFelder, "Ursprungsland")
                TypeFldVal_Set(SelectFelder, "Ursprungsregion")
                TypeFldVal_Set(SelectFelder, "StatVerfahren")
                TypeFldVal_Set(SelectFelder, "Menge")
                TypeFldVal_Set(SelectFelder, "Mengeneinheit")
                TypeFldVal_Set(SelectFelder, "GesamtPreis")
                TypeFldVal_Set(SelectFelder, "GesamtEigenmasse")
                TypeFldVal_Set(SelectFelder, "Geschaeftsart")
                ' The demo branch filters on the comma-split numbers, while the SQL branch inserts
                ' InvoiceNrList verbatim into IN (...).
                Dim InvoiceNrArray() As String = InvoiceNrList.Split(CChar(","))
                Dim WhereFelder() As Type_FldVal = Nothing
                TypeFldVal_Set(WhereFelder, "Belegnummer", InvoiceNrArray)
                dtInvoicePos = DataTable_Select(dt, SelectFelder, WhereFelder, Nothing, False)
            Else
                If File_Exists("InvoicesPos.XML") Then
                    Dim ds As New DataSet
                    ds.ReadXml("InvoicesPos.XML", XmlReadMode.Auto)
                    dtInvoicePos = ds.Tables(0).Copy
                Else
                    Dim SQL As String
                    SQL = "SELECT Belegnummer, Belegdatum, Artikelnummer, Warennummer, Bezeichnung1, Bezeichnung2, Ursprungsland, Ursprungsregion, StatVerfahren, Menge, Mengeneinheit, GesamtPreis, GesamtEigenmasse " & _
                        "FROM XPA_Zolldaten " & _
                        "WHERE Belegnummer IN (" & InvoiceNrList & ")"
                    ' A configured statement replaces the default query when it is not empty, with
                    ' %0 replaced by the invoice number list.
                    If SQLSelectInvoicePos <> "" Then
                        SQL = SQLSelectInvoicePos
                        SQL = String_Replace(SQL, "%0", InvoiceNrList)
                    End If

                    dtInvoicePos = Table_Select(connsage, SQL, 0)
                    dtInvoicePos.Columns.Add("Warenbezeichnung")
                End If

                ' The snapshot is written before the working columns below are added, so reloading
                ' it does not make those Columns.Add calls fail on duplicate names.
                If Dir_Exists("C:\PriraLioInvoice") Then
                    Dim ds As New DataSet
                    ds.Tables.Add(dtInvoicePos)
                    ds.WriteXml("C:\PriraLioInvoice\InvoicesPos.XML", XmlWriteMode.WriteSchema)
                End If
            End If

            dtInvoicePos.Columns.Add("Einheit")
            dtInvoicePos.Columns.Add("Pack-Modell")
            dtInvoicePos.Columns.Add("Unterlagen-Modell")
            dtInvoicePos.Columns.Add("HP")
            dtInvoicePos.Columns.Add("V")
            ' Guarded because the business type may already arrive with the loaded data, while the
            ' other added columns never do.
            If Not dtInvoicePos.Columns.Contains("Geschaeftsart") Then
                dtInvoicePos.Columns.Add("Geschaeftsart")
            End If

            Dim Geschaeftsart As String
            For t As Integer = 0 To dtInvoicePos.Rows.Count - 1
                Dim Ursprungsregion As String = CString(dtInvoicePos.Rows(t).Item("Ursprungsregion"))
                Dim BelegNr As String = CString(dtInvoicePos.Rows(t).Item("Belegnummer"))
                Dim WhereBeleg() As Type_FldVal = Nothing
                TypeFldVal_Set(WhereBeleg, "Belegnummer", BelegNr)
                ' The business type of each position is looked up in dtInvoice by its invoice
                ' number.
                Geschaeftsart = DataTable_GetValue(dtInvoice, "Geschaeftsart", WhereBeleg)
                dtInvoicePos.Rows(t).Item("Geschaeftsart") = Geschaeftsart

                ' An empty region with a country other than DE becomes "99"; for example "at" is
                ' uppercased to "AT" and gets "99", while DE keeps an empty region.
                If Ursprungsregion = "" Then
                    Dim Ursprungsland As String = CString(dtInvoicePos.Rows(t).Item("Ursprungsland")).ToUpper
                    If Ursprungsland <> "DE" Then
                        dtInvoicePos.Rows(t).Item("Ursprungsregion") = "99"
                    End If
                End If

                ' HP is True only on the first row; the untyped column stores the Boolean as the
                ' text "True" or "False".
                dtInvoicePos.Rows(t).Item("HP") = (t = 0)

                ' A procedure that converts to 0 is replaced by DBNull so the cell is left empty.
                If CInteger(dtInvoicePos.Rows(t).Item("StatVerfahren")) = 0 Then
                    dtInvoicePos.Rows(t).Item("StatVerfahren") = DBNull.Value
                End If

                ' Every row starts with the package model "Standard" and with V set to True.
                dtInvoicePos.Rows(t).Item("Pack-Modell") = "Standard"
                dtInvoicePos.Rows(t).Item("V") = True
            Next
            dtInvoicePos.AcceptChanges()
            dgvInvoicePos.DataSource = dtInvoicePos


            ' Rows are processed from last to first; CheckInvoicePos reads row t and returns the
            ' article values through its ByRef arguments.
            For t As Integer = dtInvoicePos.Rows.Count - 1 To 0 Step -1
                Dim Error_ As Boolean
                Dim ArtikelNummer As String = ""
                Dim Warennummer As String = ""
                Dim Artikelbezeichnung As String = ""
                Dim StatVerfahren As String = ""
                Dim Ursprungsland As String = ""
                Dim Ursprungsregion As String = ""
                Dim Einheit As String = ""
                Dim Eigenmasse As Double = 0

                ' A True result marks the row as faulty, and it is left unchanged without a unit.
                Error_ = CheckInvoicePos(connobj, t, ArtikelNummer, Warennummer, Artikelbezeichnung, StatVerfahren, Ursprungsland, Ursprungsregion, Einheit, Eigenmasse)
                If Not Error_ Then
                    If LoadArtikel(ArtikelNummer, Warennummer, Artikelbezeichnung, StatVerfahren, Ursprungsland, Ursprungsregion) Then
                        dtInvoicePos.Rows(t).Item("Warennummer") = Warennummer
                        dtInvoicePos.Rows(t).Item("Warenbezeichnung") = Artikelbezeichnung
                        ' An empty procedure is stored as DBNull; otherwise it is stored as an
                        ' integer.
                        If StatVerfahren = "" Then
                            dtInvoicePos.Rows(t).Item("StatVerfahren") = DBNull.Value
                        Else
                            dtInvoicePos.Rows(t).Item("StatVerfahren") = CInteger(StatVerfahren)
                        End If
                        dtInvoicePos.Rows(t).Item("Ursprungsland") = Ursprungsland
                        dtInvoicePos.Rows(t).Item("Ursprungsregion") = Ursprungsregion
                        ' Gemappte Daten noch mal einlesen, damit die Modelle besetzt werden
                        CheckInvoicePos(connobj, t, ArtikelNummer, Warennummer, Artikelbezeichnung, StatVerfahren, Ursprungsland, Ursprungsregion, Einheit, Eigenmasse)
                    Else
                        ' When no article is loaded, only a non-empty description is copied, so an
                        ' existing one is not blanked.
                        If Artikelbezeichnung.Length > 0 Then
                            dtInvoicePos.Rows(t).Item("Warenbezeichnung") = Artikelbezeichnung
                        End If
                    End If
                    ' The unit is set on every row that passed the check; AddPosToAM later skips
                    ' the statistical quantity when it is "-".
                    dtInvoicePos.Rows(t).Item("Einheit") = Einheit
                End If
            Next

            ' Runs after all rows are enriched, using the grid bound to dtInvoicePos.
            SaveAllArtikel(dgvInvoicePos)

        End If

    End Sub

End Class
