' Supports the grids of the import-assist form: one editable grid for a table picked in
' cmbTabellen, the invoice list grid, and the invoice position grids. For the table grid,
' ShowTabelle loads rows through conndata and calls GridInitTabellen to build the columns,
' SaveTabelle writes the bound DataTable back, and TabelleDeleteItems deletes the selected rows
' and reloads. All three read cmbTabellen.Text, so it must not change between loading and saving.
' For positions, GridInitPos builds a detailed, condensed or overview column layout, and
' Verdichten stores a sorted, column-reduced copy in dtInvoicePosSort. CopyCurrentCellValue and
' DeleteInvoicePos re-run CheckInvoicePos by row index after they edit rows.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' "Artikel" maps to table AESArtikel with a TEXT key; any other choice uses the combo text as
    ''' the table name with a LONG key. Each selected row is deleted on its own, keyed by its hidden
    ''' ID cell, and the grid is then reloaded from the database.
    ''' </summary>
    Public Sub TabelleDeleteItems(ByVal dgv As DataGridView)
        Dim Tabelle As String = ""
        Dim IDFldtyp As String = "TEXT"
        Select Case cmbTabellen.Text
            Case "Artikel"
                Tabelle = "AESArtikel"
            Case Else
                Tabelle = cmbTabellen.Text
                IDFldtyp = "LONG"
        End Select
        ' With no selected rows the loop does nothing, but ShowTabelle still reloads the grid.
        For i = 0 To dgv.SelectedRows.Count - 1
            Dim IDVal As Object = dgv.SelectedRows(i).Cells("ID").Value
            ' Keys is declared inside the loop, so the key passed to Table_RecDelete is built only
            ' from this row's ID.
            Dim Keys() As Type_FldVal = Nothing
            TypeFldVal_Set(Keys, "ID", IDVal, IDFldtyp)
            Table_RecDelete(conndata, Tabelle, Keys)
        Next
        ShowTabelle()
    End Sub

    ''' <summary>
    ''' Every row of the bound table is written back, whether or not it changed: a row whose ID is
    ''' DBNull is inserted, any other row is updated by its ID. Field types come from column names:
    ''' Rohmasse is DOUBLE, ID is LONG only for Verpackungen, and everything else is TEXT. Example:
    ''' a Verpackungen row with ID 7 and Rohmasse 1.5 gives fields ID LONG 7, Code TEXT,
    ''' Verpackungsname TEXT, Rohmasse DOUBLE 1.5, and an update keyed on ID = 7 as LONG.
    ''' </summary>
    Public Sub SaveTabelle(ByVal dgv As DataGridView)
        ' The grid must be bound to a DataTable, as ShowTabelle does; the assignment converts the
        ' DataSource implicitly.
        Dim dt As DataTable = dgv.DataSource
        Dim Tabelle As String = cmbTabellen.Text
        Dim KeyField As String = ""
        Select Case cmbTabellen.Text
            Case "Artikel"
                Tabelle = "AESArtikel"
                KeyField = "Artikelnummer"
            Case "Verpackungen"
                KeyField = "Verpackungsname"
        End Select
        For rw = 0 To dt.Rows.Count - 1
            Dim Fields() As Type_FldVal = Nothing
            Dim KeyVal As Object = dt.Rows(rw)("ID")
            ' Keyfldtyp is reused for the type of each column in turn; fldtyp keeps only the ID
            ' column's type for the update key.
            Dim Keyfldtyp As String = "TEXT"
            Dim fldtyp As String = Keyfldtyp
            For clm = 0 To dt.Columns.Count - 1
                Dim ColumnName As String = dt.Columns(clm).ColumnName
                Select Case ColumnName
                    Case "ID"
                        ' Tabelle has already been mapped, so "Artikel" compares as "AESArtikel"
                        ' here and gets a TEXT key.
                        If Tabelle = "Verpackungen" Then
                            Keyfldtyp = "LONG"
                        Else
                            Keyfldtyp = "TEXT"
                            KeyField = "Artikelnummer"
                        End If
                        ' fldtyp is set only here, so a table with no ID column keeps the TEXT
                        ' default for its key.
                        fldtyp = Keyfldtyp
                    Case "Rohmasse"
                        Keyfldtyp = "DOUBLE"
                    Case Else
                        Keyfldtyp = "TEXT"
                End Select
                ' The ID column goes into Fields too, so an insert carries the DBNull ID and an
                ' update writes the ID back unchanged.
                TypeFldVal_Set(Fields, ColumnName, dt.Rows(rw)(clm), Keyfldtyp)
            Next
            ' A DBNull ID marks a row that has no database record yet.
            If KeyVal Is System.DBNull.Value Then
                Table_RecInsert(conndata, Tabelle, Fields, True, False, Nothing)
            Else
                Dim Keys() As Type_FldVal = Nothing
                TypeFldVal_Set(Keys, "ID", KeyVal, fldtyp)
                Table_RecUpdate(conndata, Tabelle, Fields, Keys)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Artikel and Verpackungen load fixed column lists; any other table loads all its columns.
    ''' Columns are built before binding, and then ID is hidden. Every selectable table must return
    ''' an ID column, because Columns("ID") is otherwise Nothing and setting Visible throws.
    ''' </summary>
    Public Sub ShowTabelle()
        Dim dtArtikel As DataTable
        Dim SQL As String = ""
        Select Case cmbTabellen.Text
            Case "Artikel"
                SQL = "SELECT ID, Artikelnummer, Warennummer, Warenbezeichnung, Ursprungsland, Ursprungsbundesland, [Verfahren 1] FROM AESArtikel"
            Case "Verpackungen"
                SQL = "SELECT ID, Code, Verpackungsname, Rohmasse FROM Verpackungen"
            Case Else
                ' Closing brackets are doubled so that the name stays inside one bracketed
                ' identifier; for example, A]B becomes [A]]B].
                SQL = "SELECT * FROM [" & Replace(cmbTabellen.Text, "]", "]]") & "]"
        End Select
        dtArtikel = Table_Select(conndata, SQL, 0)
        GridInitTabellen(dgvTabelle, dtArtikel)
        dgvTabelle.DataSource = dtArtikel
        ' The ID stays in the grid, but hidden, because SaveTabelle and TabelleDeleteItems read
        ' it.
        dgvTabelle.Columns("ID").Visible = False
    End Sub
    ''' <summary>
    ''' Writes an integer sort key Reihenfolge into each row of dtPos and returns the table after
    ''' DataTable_Select. The caller's table is changed in place, so Verdichten passes a copy. Keys:
    ''' main positions (HP) get 0; other rows get 10 when condensing, or row index + 10 when not;
    ''' rows with neither HP nor V get 1000 more. Example without condensing: a plain row at index 3
    ''' gets 13, or 1013 if V is false.
    ''' </summary>
    Public Function MakeSortedPosList(ByVal dtPos As DataTable, ByVal MitVerdichtung As Boolean) As DataTable
        ' Dropping an existing Reihenfolge column first lets the method run again on the same
        ' table without a duplicate-column error.
        If dtPos.Columns.Contains("Reihenfolge") Then dtPos.Columns.Remove("Reihenfolge")
        dtPos.Columns.Add("Reihenfolge", GetType(Integer)) ' Spalte für die Reihenfolge (sortieren der DataTable)
        For i = 0 To dtPos.Rows.Count - 1
            'Label Positions with Sort Order
            Dim HP As Boolean = CBoolean(dtPos.Rows(i)("HP"))
            ' CBoolean reads HP and V, so both columns must exist in dtPos.
            Dim V As Boolean = CBoolean(dtPos.Rows(i)("V"))
            Dim Reihenfolge As Integer = 0
            If HP Then
                Reihenfolge = 0 'Hauptposition immer an 1. Stelle
            Else
                If MitVerdichtung Then
                    Reihenfolge = 10
                Else
                    ' Index-based keys keep the original row order among sub-positions in the
                    ' sort.
                    Reihenfolge = i + 10 'Unterpositionen nach den HP's
                End If
            End If
            ' HP rows never get the 1000 offset, even when V is false. The offset puts excluded
            ' rows last only while index + 10 stays below 1000, so with fewer than 990 rows.
            If Not V And Not HP Then
                Reihenfolge += 1000 'Positionen platzieren, die nicht in die Verdichtung gehören
            End If
            dtPos.Rows(i)("Reihenfolge") = Reihenfolge
        Next

        ' Commits the written sort keys so the table has no pending row changes before selection.
        dtPos.AcceptChanges()
        If MitVerdichtung Then
            ' The sort argument is VerdichtenNach when condensing, otherwise
            ' SortierenNachReihenfolge; neither is set in this file, so the final order depends on
            ' them as well as on Reihenfolge.
            Return DataTable_Select(dtPos, Nothing, "", VerdichtenNach, False)
        Else
            Return DataTable_Select(dtPos, Nothing, "", SortierenNachReihenfolge, False)
        End If
    End Function

    ''' <summary>
    ''' Does nothing when the position grid is unbound. It works on a copy, so the grid's own table
    ''' keeps its columns and gets no Reihenfolge column. The result goes into the shared field
    ''' dtInvoicePosSort without the per-document columns that the condensed GridInitPos layout does
    ''' not show.
    ''' </summary>
    Public Sub Verdichten()
        If dgvInvoicePos.DataSource Is Nothing Then Exit Sub
        dtInvoicePosSort = MakeSortedPosList(CType(dgvInvoicePos.DataSource, DataTable).Copy, True)
        ' Each removal is guarded by Contains, so a source table without one of these columns does
        ' not throw.
        If dtInvoicePosSort.Columns.Contains("Belegnummer") Then dtInvoicePosSort.Columns.Remove("Belegnummer")
        If dtInvoicePosSort.Columns.Contains("Belegdatum") Then dtInvoicePosSort.Columns.Remove("Belegdatum")
        If dtInvoicePosSort.Columns.Contains("Artikelnummer") Then dtInvoicePosSort.Columns.Remove("Artikelnummer")
        If dtInvoicePosSort.Columns.Contains("Bezeichnung2") Then dtInvoicePosSort.Columns.Remove("Bezeichnung2")
        dtInvoicePosSort.AcceptChanges()
        ' Marking runs last, on the table as it will be shown.
        MarkGridLines(dtInvoicePosSort) '28.11.12 Verdichtungen markieren
    End Sub

    ''' <summary>
    ''' Clears the grid and adds one text column per DataTable column, with Name and
    ''' DataPropertyName equal to the column name, so binding fills cells by name. Name-based rules
    ''' set width, number format, input length, and whether the column is hidden and read-only; ID
    ''' is the only column that is hidden and read-only.
    ''' </summary>
    Public Sub GridInitTabellen(ByRef dgv As DataGridView, ByVal dt As DataTable)
        Dim dgvTextCol As DataGridViewTextBoxColumn
        Dim fldname As String
        ' Clearing first stops columns from a previously chosen table from staying in the grid
        ' when cmbTabellen changes.
        dgv.Columns.Clear()
        For fld = 0 To dt.Columns.Count - 1
            fldname = dt.Columns(fld).ColumnName
            dgvTextCol = New DataGridViewTextBoxColumn
            dgvTextCol.Name = fldname
            dgvTextCol.DataPropertyName = fldname
            dgvTextCol.HeaderText = fldname
            dgvTextCol.ToolTipText = fldname
            Select Case fldname
                Case "Verpackungsname"
                    dgvTextCol.Width = BEZMAXLEN
                Case Else
                    dgvTextCol.Width = 100
            End Select
            Select Case fldname
                Case "Rohmasse"
                    ' Three decimals with group separators from the current culture; for example,
                    ' 1234.5 appears as 1,234.500 with English separators.
                    dgvTextCol.DefaultCellStyle.Format = "#,##0.000"
                    dgvTextCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
            Select Case fldname
                Case "Code"
                    dgvTextCol.MaxInputLength = 2
                Case "Verpackungsname"
                    dgvTextCol.MaxInputLength = 30
            End Select
            Select Case fldname
                Case "ID"
                    dgvTextCol.Visible = False
                    dgvTextCol.ReadOnly = True
                Case Else
                    dgvTextCol.Visible = True
                    dgvTextCol.ReadOnly = False
            End Select
            dgv.Columns.Add(dgvTextCol)
        Next
    End Sub

    ''' <summary>
    ''' Columns are appended without clearing existing ones. The Mark checkbox has no
    ''' DataPropertyName, so its state is not tied to any data column. All other columns are bound
    ''' and read-only, and users can neither add nor delete rows.
    ''' </summary>
    Public Sub GridInitMain()
        dgvInvoices.AllowUserToAddRows = False
        dgvInvoices.AllowUserToDeleteRows = False
        'Checkbox
        Dim dgvCheckCol As New DataGridViewCheckBoxColumn
        dgvCheckCol.HeaderText = "X"
        dgvCheckCol.Name = "Mark"
        dgvCheckCol.Width = 20
        dgvCheckCol.ReadOnly = False
        dgvInvoices.Columns.Add(dgvCheckCol)

        'Belegart
        Dim dgvTextCol As New DataGridViewTextBoxColumn
        dgvTextCol.Name = "Belegart"
        dgvTextCol.DataPropertyName = "Belegart"
        dgvTextCol.HeaderText = "Belegart"
        dgvTextCol.ToolTipText = "Belegart"
        dgvTextCol.Width = 100
        dgvTextCol.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextCol)

        Dim dgvTextColBelNr As New DataGridViewTextBoxColumn
        dgvTextColBelNr.Name = "Belegnummer"
        dgvTextColBelNr.DataPropertyName = "Belegnummer"
        dgvTextColBelNr.HeaderText = "Bel.-Nummer"
        dgvTextColBelNr.ToolTipText = "Belegnummer"
        dgvTextColBelNr.Width = 100
        dgvTextColBelNr.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColBelNr)

        Dim dgvDateColBelDat As New DataGridViewTextBoxColumn
        dgvDateColBelDat.Name = "Belegdatum"
        dgvDateColBelDat.DataPropertyName = "Belegdatum"
        dgvDateColBelDat.HeaderText = "Bel.-Datum"
        dgvDateColBelDat.ToolTipText = "Belegdatum"
        dgvDateColBelDat.Width = 90
        ' The short-date format "d" applies only when the bound value is a DateTime; other values
        ' appear unformatted.
        dgvDateColBelDat.DefaultCellStyle.Format = "d"
        dgvDateColBelDat.ReadOnly = True
        dgvInvoices.Columns.Add(dgvDateColBelDat)

        Dim dgvTextColKundennr As New DataGridViewTextBoxColumn
        dgvTextColKundennr.Name = "Kundennummer"
        dgvTextColKundennr.DataPropertyName = "Kundennummer"
        dgvTextColKundennr.HeaderText = "KD-Nummer"
        dgvTextColKundennr.ToolTipText = "Kundennummer"
        dgvTextColKundennr.Width = 120
        dgvTextColKundennr.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColKundennr)

        Dim dgvTextColFirmenname As New DataGridViewTextBoxColumn
        dgvTextColFirmenname.Name = "Name1"
        dgvTextColFirmenname.DataPropertyName = "Name1"
        dgvTextColFirmenname.HeaderText = "Firmenname"
        dgvTextColFirmenname.Width = 200
        dgvTextColFirmenname.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColFirmenname)

        Dim dgvTextColBestimmungsland As New DataGridViewTextBoxColumn
        dgvTextColBestimmungsland.Name = "Bestimmungsland"
        dgvTextColBestimmungsland.DataPropertyName = "Bestimmungsland"
        dgvTextColBestimmungsland.HeaderText = "BL"
        dgvTextColBestimmungsland.ToolTipText = "Bestimmungsland"
        dgvTextColBestimmungsland.Width = 30
        dgvTextColBestimmungsland.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColBestimmungsland)

        Dim dgvTextColPLZ As New DataGridViewTextBoxColumn
        dgvTextColPLZ.Name = "PLZ"
        dgvTextColPLZ.DataPropertyName = "PLZ"
        dgvTextColPLZ.HeaderText = "PLZ"
        dgvTextColPLZ.Width = 50
        dgvTextColPLZ.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColPLZ)

        Dim dgvTextColOrt As New DataGridViewTextBoxColumn
        dgvTextColOrt.Name = "Ort"
        dgvTextColOrt.DataPropertyName = "Ort"
        dgvTextColOrt.HeaderText = "Ort"
        dgvTextColOrt.Width = 200
        dgvTextColOrt.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColOrt)

        Dim dgvTextColStrasse As New DataGridViewTextBoxColumn
        dgvTextColStrasse.Name = "Strasse"
        dgvTextColStrasse.DataPropertyName = "Strasse"
        dgvTextColStrasse.HeaderText = "Straße"
        dgvTextColStrasse.Width = 200
        dgvTextColStrasse.ReadOnly = True
        dgvInvoices.Columns.Add(dgvTextColStrasse)
    End Sub

    ''' <summary>
    ''' Builds one of three layouts without clearing existing columns. With Overview, it shows
    ''' position, article, quantity and amount. With Verdichtet and not Overview, it drops the
    ''' document and article columns and makes most columns read-only. With neither, it shows every
    ''' column and most are editable. The DisplayIndex block at the end names columns by key, so
    ''' Overview must be used with Verdichtet False, or Artikelnummer and Bezeichnung1 are missing
    ''' and the lookup fails.
    ''' </summary>
    Public Sub GridInitPos(ByRef dgv As DataGridView, ByVal Verdichtet As Boolean, ByVal Overview As Boolean)
        If Overview Then
            Dim dgvTextColPosnr As New DataGridViewTextBoxColumn
            dgvTextColPosnr.Name = "Position"
            dgvTextColPosnr.DataPropertyName = "Position"
            dgvTextColPosnr.HeaderText = "Pos."
            dgvTextColPosnr.ToolTipText = "Position auf dem Beleg"
            dgvTextColPosnr.Width = 100
            dgvTextColPosnr.ReadOnly = True
            dgv.Columns.Add(dgvTextColPosnr)
        End If

        ' Only the detailed layout gets these columns; here Mark is bound to a "Mark" data column,
        ' which DeleteInvoicePos reads as cell 0.
        If Not Verdichtet And Not Overview Then
            Dim dgvCheckCol As New DataGridViewCheckBoxColumn
            dgvCheckCol.HeaderText = "X"
            dgvCheckCol.Name = "Mark"
            dgvCheckCol.Width = 20
            dgvCheckCol.ReadOnly = False
            dgvCheckCol.DataPropertyName = "Mark"
            dgv.Columns.Add(dgvCheckCol)


            'Belegnummer
            Dim dgvTextColBelNr As New DataGridViewTextBoxColumn
            dgvTextColBelNr.Name = "Belegnummer"
            dgvTextColBelNr.DataPropertyName = "Belegnummer"
            dgvTextColBelNr.HeaderText = "Bel.-Nummer"
            dgvTextColBelNr.ToolTipText = "Belegnummer"
            dgvTextColBelNr.Width = 100
            dgvTextColBelNr.ReadOnly = True
            dgv.Columns.Add(dgvTextColBelNr)

            'Belegdatum
            Dim dgvDateColBelDat As New DataGridViewTextBoxColumn
            dgvDateColBelDat.Name = "Belegdatum"
            dgvDateColBelDat.DataPropertyName = "Belegdatum"
            dgvDateColBelDat.HeaderText = "Bel.-Datum"
            dgvDateColBelDat.ToolTipText = "Belegdatum"
            dgvDateColBelDat.Width = 90
            dgvDateColBelDat.DefaultCellStyle.Format = "d"
            dgvDateColBelDat.ReadOnly = True
            dgv.Columns.Add(dgvDateColBelDat)
        End If

        'Artikelnummer
        If Not Verdichtet Then
            Dim dgvTextColArtnr As New DataGridViewTextBoxColumn
            dgvTextColArtnr.Name = "Artikelnummer"
            dgvTextColArtnr.DataPropertyName = "Artikelnummer"
            dgvTextColArtnr.HeaderText = "Artikelnummer"
            dgvTextColArtnr.ReadOnly = True
            dgv.Columns.Add(dgvTextColArtnr)
        End If

        If Not Overview Then
            'Warennummer
            Dim dgvTextColWarenNr As New DataGridViewTextBoxColumn
            dgvTextColWarenNr.Name = "Warennummer"
            dgvTextColWarenNr.DataPropertyName = "Warennummer"
            dgvTextColWarenNr.HeaderText = "Warennr."
            dgvTextColWarenNr.ToolTipText = "Statistische Warennummer"
            dgvTextColWarenNr.Width = 80
            dgvTextColWarenNr.MaxInputLength = 8
            ' Most editable columns use ReadOnly = Verdichtet, so they can be edited only in the
            ' detailed layout.
            dgvTextColWarenNr.ReadOnly = Verdichtet
            dgv.Columns.Add(dgvTextColWarenNr)

            'Warenbezeichnung
            Dim dgvTextColWarenbez As New DataGridViewTextBoxColumn
            dgvTextColWarenbez.Name = "Warenbezeichnung"
            dgvTextColWarenbez.DataPropertyName = "Warenbezeichnung"
            dgvTextColWarenbez.HeaderText = "Warenbezeichnung"
            dgvTextColWarenbez.ToolTipText = "Warenbezeichnung"
            dgvTextColWarenbez.Width = 80
            If Verdichtet Then dgvTextColWarenbez.Width = 500
            ' Warenbezeichnung stays editable in every layout, unlike its neighbours.
            dgvTextColWarenbez.ReadOnly = False
            dgv.Columns.Add(dgvTextColWarenbez)
        End If

        'Bezeichnung1
        If Not Verdichtet Then
            Dim dgvTextCol5 As New DataGridViewTextBoxColumn
            dgvTextCol5.Name = "Bezeichnung1"
            dgvTextCol5.DataPropertyName = "Bezeichnung1"
            dgvTextCol5.HeaderText = "Bezeichnung1"
            dgvTextCol5.ReadOnly = True
            dgv.Columns.Add(dgvTextCol5)

            'Bezeichnung2
            Dim dgvTextCol6 As New DataGridViewTextBoxColumn
            dgvTextCol6.Name = "Bezeichnung2"
            dgvTextCol6.DataPropertyName = "Bezeichnung2"
            dgvTextCol6.HeaderText = "Bezeichnung2"
            dgvTextCol6.ReadOnly = True
            dgv.Columns.Add(dgvTextCol6)
        End If

        If Not Overview Then
            'Hauptposition
            Dim dgvCheckColHP As New DataGridViewCheckBoxColumn
            dgvCheckColHP.Name = "HP"
            dgvCheckColHP.DataPropertyName = "HP"
            dgvCheckColHP.HeaderText = "HP"
            dgvCheckColHP.ToolTipText = "Hauptposition der Sendung"
            dgvCheckColHP.ReadOnly = Verdichtet
            dgvCheckColHP.Width = 20
            dgv.Columns.Add(dgvCheckColHP)

            If Not Verdichtet Then
                'Verdichtung finden
                Dim dgvCheckColV As New DataGridViewCheckBoxColumn
                dgvCheckColV.Name = "V"
                dgvCheckColV.DataPropertyName = "V"
                dgvCheckColV.HeaderText = "V"
                dgvCheckColV.ToolTipText = "Verdichten"
                ' V is only added when Verdichtet is False, so this always sets ReadOnly to False.
                dgvCheckColV.ReadOnly = Verdichtet
                dgvCheckColV.Width = 20
                dgv.Columns.Add(dgvCheckColV)
            End If

            'Ursprungsland
            Dim dgvTextColUrsprLand As New DataGridViewTextBoxColumn
            dgvTextColUrsprLand.Name = "Ursprungsland"
            dgvTextColUrsprLand.DataPropertyName = "Ursprungsland"
            dgvTextColUrsprLand.HeaderText = "UL"
            dgvTextColUrsprLand.ToolTipText = "Ursprungsland"
            dgvTextColUrsprLand.Width = 30
            dgvTextColUrsprLand.MaxInputLength = 2
            dgvTextColUrsprLand.ReadOnly = Verdichtet
            dgv.Columns.Add(dgvTextColUrsprLand)

            'Ursprungsregion
            Dim dgvTextColUrspReg As New DataGridViewTextBoxColumn
            dgvTextColUrspReg.Name = "Ursprungsregion"
            dgvTextColUrspReg.DataPropertyName = "Ursprungsregion"
            dgvTextColUrspReg.HeaderText = "UR"
            dgvTextColUrspReg.ToolTipText = "Ursprungsregion"
            dgvTextColUrspReg.Width = 30
            dgvTextColUrspReg.MaxInputLength = 2
            dgvTextColUrspReg.ReadOnly = Verdichtet
            dgv.Columns.Add(dgvTextColUrspReg)

            'Geschaeftsart
            Dim dgvTextColgesch As New DataGridViewTextBoxColumn
            dgvTextColgesch.Name = "Geschaeftsart"
            dgvTextColgesch.DataPropertyName = "Geschaeftsart"
            dgvTextColgesch.HeaderText = "AG"
            dgvTextColgesch.ToolTipText = "Art des Geschäfts"
            dgvTextColgesch.Width = 30
            dgvTextColgesch.MaxInputLength = 2
            dgvTextColgesch.ReadOnly = Verdichtet
            dgv.Columns.Add(dgvTextColgesch)

            'Verfahren
            Dim dgvTextColstatverf As New DataGridViewTextBoxColumn
            dgvTextColstatverf.Name = "StatVerfahren"
            dgvTextColstatverf.DataPropertyName = "StatVerfahren"
            dgvTextColstatverf.HeaderText = "Verf."
            dgvTextColstatverf.ToolTipText = "Statistisches Verfahren"
            dgvTextColstatverf.Width = 50
            dgvTextColstatverf.MaxInputLength = 4
            dgvTextColstatverf.ReadOnly = Verdichtet
            dgv.Columns.Add(dgvTextColstatverf)
        End If

        'Menge
        Dim dgvTextColMenge As New DataGridViewTextBoxColumn
        dgvTextColMenge.Name = "Menge"
        dgvTextColMenge.DataPropertyName = "Menge"
        dgvTextColMenge.HeaderText = "Menge"
        dgvTextColMenge.ToolTipText = "Menge"
        dgvTextColMenge.Width = 80
        dgvTextColMenge.ReadOnly = Verdichtet
        dgvTextColMenge.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvTextColMenge.DefaultCellStyle.Format = "#,##0.00"
        dgv.Columns.Add(dgvTextColMenge)

        'Einheit
        Dim datagridtextCol As New DataGridViewTextBoxColumn
        datagridtextCol.HeaderText = "Einheit"
        datagridtextCol.DataPropertyName = "Mengeneinheit"
        datagridtextCol.Name = "Mengeneinheit"
        datagridtextCol.ToolTipText = "Mengeneinheit"
        datagridtextCol.ReadOnly = Verdichtet
        datagridtextCol.Width = 100
        dgv.Columns.Add(datagridtextCol)

        ' The Einheit column is always read-only, while Mengeneinheit follows Verdichtet; both
        ' have the header text "Einheit" or "Zoll-Einh.", so the internal Name differs from what
        ' users see.
        Dim dgvTextBoxCol As New DataGridViewTextBoxColumn
        dgvTextBoxCol.HeaderText = "Zoll-Einh."
        dgvTextBoxCol.DataPropertyName = "Einheit"
        dgvTextBoxCol.Name = "Einheit"
        dgvTextBoxCol.ToolTipText = "Zoll-Einheit"
        dgvTextBoxCol.ReadOnly = True
        dgvTextBoxCol.Width = 100
        dgv.Columns.Add(dgvTextBoxCol)

        'Betrag
        Dim dgvTextColPreis As New DataGridViewTextBoxColumn
        dgvTextColPreis.Name = "GesamtPreis"
        dgvTextColPreis.DataPropertyName = "GesamtPreis"
        dgvTextColPreis.HeaderText = "Betrag"
        dgvTextColPreis.ToolTipText = "Nettobetrag"
        dgvTextColPreis.Width = 80
        dgvTextColPreis.ReadOnly = Verdichtet
        dgvTextColPreis.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvTextColPreis.DefaultCellStyle.Format = "#,##0.00"
        dgv.Columns.Add(dgvTextColPreis)

        If Not Overview Then
            'Eigenmasse
            Dim dgvTextColEigenmasse As New DataGridViewTextBoxColumn
            dgvTextColEigenmasse.Name = "GesamtEigenmasse"
            dgvTextColEigenmasse.DataPropertyName = "GesamtEigenmasse"
            dgvTextColEigenmasse.HeaderText = "Eigenmasse"
            dgvTextColEigenmasse.ToolTipText = "Eigenmasse"
            dgvTextColEigenmasse.ReadOnly = Verdichtet
            dgvTextColEigenmasse.Width = 80
            dgvTextColEigenmasse.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvTextColEigenmasse.DefaultCellStyle.Format = "#,##0.000"
            dgv.Columns.Add(dgvTextColEigenmasse)

            'Packmodell
            Dim dgvcmbCol As New DataGridViewComboBoxColumn
            dgvcmbCol.HeaderText = "Pack-Modell"
            dgvcmbCol.DataPropertyName = "Pack-Modell"
            dgvcmbCol.Name = "Pack-Modell"
            dgvcmbCol.ReadOnly = Verdichtet
            dgvcmbCol.Width = 150
            dgv.Columns.Add(dgvcmbCol)

            'Unterlagenmodell
            Dim datagridtextColUnterl As New DataGridViewTextBoxColumn
            datagridtextColUnterl.HeaderText = "Unterlagen-Modell"
            datagridtextColUnterl.DataPropertyName = "Unterlagen-Modell"
            datagridtextColUnterl.Name = "Unterlagen-Modell"
            datagridtextColUnterl.ReadOnly = Verdichtet
            datagridtextColUnterl.Width = 150
            dgv.Columns.Add(datagridtextColUnterl)
        End If

        ' DisplayIndex sets the visible order regardless of the order in which columns were added;
        ' every name listed must exist in the chosen layout.
        If Not Overview Then
            If Verdichtet Then
                With dgv
                    .Columns("Warennummer").DisplayIndex = 0
                    .Columns("Warenbezeichnung").DisplayIndex = 1
                    .Columns("HP").DisplayIndex = 2
                    .Columns("Ursprungsland").DisplayIndex = 3
                    .Columns("Ursprungsregion").DisplayIndex = 4
                    .Columns("Geschaeftsart").DisplayIndex = 5
                    .Columns("StatVerfahren").DisplayIndex = 6
                    .Columns("Menge").DisplayIndex = 7
                    .Columns("Mengeneinheit").DisplayIndex = 8
                    .Columns("Einheit").DisplayIndex = 9
                    .Columns("GesamtPreis").DisplayIndex = 10
                    .Columns("GesamtEigenmasse").DisplayIndex = 11
                    .Columns("Pack-Modell").DisplayIndex = 12
                    .Columns("Unterlagen-Modell").DisplayIndex = 13
                End With
            Else
                With dgv
                    .Columns("Mark").DisplayIndex = 0
                    .Columns("Belegnummer").DisplayIndex = 1
                    .Columns("Belegdatum").DisplayIndex = 2
                    .Columns("Artikelnummer").DisplayIndex = 3
                    .Columns("Warennummer").DisplayIndex = 4
                    .Columns("Warenbezeichnung").DisplayIndex = 5
                    .Columns("Bezeichnung1").DisplayIndex = 6
                    .Columns("Bezeichnung2").DisplayIndex = 7
                    .Columns("HP").DisplayIndex = 8
                    .Columns("V").DisplayIndex = 9
                    .Columns("Ursprungsland").DisplayIndex = 10
                    .Columns("Ursprungsregion").DisplayIndex = 11
                    .Columns("Geschaeftsart").DisplayIndex = 12
                    .Columns("StatVerfahren").DisplayIndex = 13
                    .Columns("Menge").DisplayIndex = 14
                    .Columns("Mengeneinheit").DisplayIndex = 15
                    .Columns("Einheit").DisplayIndex = 16
                    .Columns("GesamtPreis").DisplayIndex = 17
                    .Columns("GesamtEigenmasse").DisplayIndex = 18
                    .Columns("Pack-Modell").DisplayIndex = 19
                    .Columns("Unterlagen-Modell").DisplayIndex = 20
                End With
            End If
        Else
            ' The overview layout orders only these seven columns, so Einheit takes the remaining
            ' place after GesamtPreis.
            With dgv
                .Columns("Position").DisplayIndex = 0
                .Columns("Artikelnummer").DisplayIndex = 1
                .Columns("Bezeichnung1").DisplayIndex = 2
                .Columns("Bezeichnung2").DisplayIndex = 3
                .Columns("Menge").DisplayIndex = 4
                .Columns("Mengeneinheit").DisplayIndex = 5
                .Columns("GesamtPreis").DisplayIndex = 6
                .Columns("Bezeichnung1").Width = 300
                .Columns("Bezeichnung2").Width = 300
            End With
        End If
    End Sub

    ''' <summary>
    ''' Splits RessCode at semicolons, looks up one resource per piece with GetRessource, and
    ''' returns what WinDialog.dgv_Dialog gives back for that array. Example: "A;B" gives a
    ''' two-element array, looked up in order.
    ''' </summary>
    Private Function GetRessFelder(ByVal RessCode As String) As Type_RessourceFelder()
        Dim w As New WinDialog
        Dim RFelder() As COMRessource
        Dim RSSplit() As String = RessCode.Split(";"c)
        Dim Ressource As COMRessource = Nothing
        Dim anz As Integer = RSSplit.Length
        ' ReDim to anz - 1 gives exactly one slot per split piece.
        ReDim RFelder(anz - 1)
        For rs As Integer = 0 To RSSplit.Length - 1
            'General Ressource
            Ressource = GetRessource(RSSplit(rs), False)
            RFelder(rs) = Ressource
        Next
        Return w.dgv_Dialog(RFelder, "", False)
    End Function
    ''' <summary>
    ''' Copies the current cell's value down its column, to every row when All is True, otherwise
    ''' only to rows where the cell reads as an empty string. A current cell must exist. After each
    ''' write, CheckInvoicePos runs on that row index, and SaveArtikel runs only when it returns
    ''' True. Example with All False, values "", "X", "" and current value "Y": rows 0 and 2 become
    ''' "Y".
    ''' </summary>
    Public Sub CopyCurrentCellValue(ByVal dgv As DataGridView, All As Boolean)
        For i = 0 To dgv.Rows.Count - 1
            ' The current row also matches when All is True, so its value is written onto itself.
            If CString(dgv.Rows(i).Cells(dgv.CurrentCell.ColumnIndex).Value) = "" Or All Then
                dgv.Rows(i).Cells(dgv.CurrentCell.ColumnIndex).Value = dgv.CurrentCell.Value
                Dim ArtNr As String = "" : Dim ArtBez1 As String = "" : Dim ArtBez2 As String = ""
                Dim WaNr As String = "" : Dim WaBez As String = "" : Dim Ursprland As String = ""
                Dim UrsprRegion As String = ""
                Dim Menge As Double = 0
                If CheckInvoicePos(connobj, i, ArtNr, ArtBez1, ArtBez2, WaNr, WaBez, Ursprland, UrsprRegion, Menge) Then
                    'Tabelle aktualisieren
                    SaveArtikel(ArtNr, ArtBez1, ArtBez2, WaNr, WaBez, Ursprland)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Removes every row whose first cell (Mark) is checked. Grid row z is taken to be table row z,
    ''' so the grid must show the rows in table order. It then commits, rebinds, and re-runs
    ''' CheckInvoicePos on each remaining row, passing literals for its other arguments.
    ''' </summary>
    Public Sub DeleteInvoicePos(ByVal dgv As DataGridView)
        Dim dt As DataTable = dgv.DataSource
        ' Walking from the bottom keeps indexes valid after RemoveAt. Example: with five rows and
        ' rows 1 and 3 checked, z = 3 and then z = 1 are removed, leaving original rows 0, 2 and
        ' 4.
        For z = dt.Rows.Count - 1 To 0 Step -1
            If CBoolean(dgv.Rows(z).Cells(0).Value) Then
                dt.Rows.RemoveAt(z)
            End If
        Next
        dt.AcceptChanges()
        dgv.DataSource = dt
        For i = 0 To dt.Rows.Count - 1
            ' Row indexes are renumbered after the deletion, so every remaining row is checked
            ' again at its new index.
            CheckInvoicePos(connobj, i, "", "", "", "", "", "", "", 0)
        Next
    End Sub

    ''' <summary>
    ''' Enables the delete button only when at least one position is checked. The loop count comes
    ''' from dgv, but cells are read from dgvInvoicePos, so dgv must have no more rows than
    ''' dgvInvoicePos.
    ''' </summary>
    Public Sub CountAnzClicked(ByVal dgv As DataGridView)
        Dim AnzClicked As Integer = 0
        For i = 0 To dgv.Rows.Count - 1
            If CBoolean(dgvInvoicePos.Rows(i).Cells(0).Value) Then
                AnzClicked += 1
            End If
        Next
        ' Example: with no checked rows AnzClicked stays 0 and the button is disabled; with one
        ' checked row it is enabled.
        ToolStripButtonDeletePos.Enabled = AnzClicked > 0
    End Sub

End Class
