' Keeps named "models", which are DataTables of pack rows and document rows, and binds them to
' grids, combo boxes and the "Pack-Modell" and "Unterlagen-Modell" cells of the invoice positions.
' Models are read from XML files in the current directory when the form loads and written back
' when it closes. Helpers take the model array ByRef, so each ReDim replaces the caller's array,
' such as PackModelle. A model is looked up only by its TableName. The Load handler does its setup
' in a fixed order: database connections, configuration, models, then grids. Tab changes decide
' what is listed, recounted or re-bound.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.COMDBSchema

Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Adds one column per field name, in array order. Only four names get a typed column: two
    ''' Double columns and two DateTime columns. Every other column keeps the default String type.
    ''' The GridInit number and date formats depend on these types.
    ''' </summary>
    Public Function GetEmptyTable(ByVal FieldNames() As String) As DataTable
        Dim myTab As New DataTable
        For i As Integer = 0 To FieldNames.Length - 1
            myTab.Columns.Add(FieldNames(i))
            Select Case FieldNames(i)
                Case "Wert Unterlage", "Abschreibungsmenge"
                    myTab.Columns(FieldNames(i)).DataType = Type.GetType("System.Double")
                Case "Ausstellungsdatum", "Gültigkeitsende"
                    myTab.Columns(FieldNames(i)).DataType = Type.GetType("System.DateTime")
            End Select
        Next
        ' "Standard" is the name the fallback model has when it is shown in the combo boxes and
        ' matched by SetModell.
        myTab.TableName = "Standard"
        Return myTab
    End Function

    ''' <summary>
    ''' When the XML file exists, each table in it becomes one model, in file order, and FieldNames
    ''' is ignored. When the file is missing, the result is a single empty "Standard" model. A file
    ''' that holds no tables gives an array of length zero.
    ''' </summary>
    Public Sub ReadModell(ModellName As String, FieldNames() As String, ByRef Modelle() As DataTable)
        If File_Exists(ModellName & ".XML") Then
            Dim myDS As New DataSet
            ' The schema that SaveModell embeds lets Auto mode restore the Double and DateTime
            ' column types, not only strings.
            myDS.ReadXml(ModellName & ".XML", XmlReadMode.Auto)
            ReDim Modelle(myDS.Tables.Count - 1)
            For i As Integer = 0 To myDS.Tables.Count - 1
                Modelle(i) = myDS.Tables(i)
            Next
        Else
            ReDim Modelle(0)
            Modelle(0) = GetEmptyTable(FieldNames)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing array returns early, so no file is written and any existing file stays as it is.
    ''' </summary>
    Public Sub SaveModell(ModellName As String, Modelle() As DataTable)
        If Modelle Is Nothing Then Exit Sub
        Dim myDS As New DataSet
        Dim myDT As DataTable
        For i As Integer = 0 To Modelle.Length - 1
            ' Each table is copied because a DataTable can belong to only one DataSet. Tables
            ' loaded by ReadModell already belong to its DataSet, and adding them directly would
            ' throw.
            myDT = Modelle(i).Copy
            myDS.Tables.Add(myDT)
        Next
        ' WriteSchema stores the column types next to the data so that ReadModell can restore
        ' them.
        myDS.WriteXml(ModellName & ".XML", XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Resets the model set to one empty "Standard" table and clears the combo list. It also blanks
    ''' the Art column, for example "Pack-Modell", in every invoice position, so no row refers to a
    ''' removed model.
    ''' </summary>
    Public Sub DeleteAllModelle(Art As String, ByRef cmbModell As ComboBox, FieldNames() As String, ByRef Modelle() As DataTable, ByRef dgv As DataGridView)
        ReDim Modelle(0)
        Modelle(0) = GetEmptyTable(FieldNames)
        cmbModell.Items.Clear()
        For i As Integer = 0 To dgvInvoicePos.Rows.Count - 1
            dgvInvoicePos.Rows(i).Cells(Art).Value = DBNull.Value
        Next
        cmbModell.Text = ""
        ' Rows.Clear throws on a data-bound grid, so a bound grid is re-bound to the new empty
        ' table.
        If dgv.DataSource Is Nothing Then
            dgv.Rows.Clear()
        Else
            dgv.DataSource = Modelle(0)
        End If
    End Sub

    ''' <summary>
    ''' Names the new model Art &amp; "/" &amp; (highest number + 1). The number is read, through
    ''' ExtractItem, from the "/" part of each combo item that starts with "Pack". For example, if
    ''' items yield 1 and 3, max is 3 and Art "Pack" gives "Pack/4". If no item matches, max stays 0
    ''' and the suffix is 1.
    ''' </summary>
    Public Sub AddModell(Art As String, ByRef cmbModell As ComboBox, FieldNames() As String, ByRef Modelle() As DataTable, ByRef dgv As DataGridView)
        Dim max As Integer = 0
        For i As Integer = 0 To cmbModell.Items.Count - 1
            If CString(cmbModell.Items(i)).StartsWith("Pack") Then
                Dim num As Integer = CInteger(ExtractItem(1, CString(cmbModell.Items(i)), "/", True))
                If num > max Then max = num
            End If
        Next
        Dim nameNew As String = Art & "/" & (max + 1).ToString
        cmbModell.Items.Add(nameNew)
        ' The new upper bound is the old length, so the array grows by exactly one. For example,
        ' length 2 becomes bounds 0 to 2, and the new empty table goes into slot Length-1.
        ReDim Preserve Modelle(Modelle.Length)
        Modelle(Modelle.Length - 1) = GetEmptyTable(FieldNames)
        Modelle(Modelle.Length - 1).TableName = nameNew
        dgv.DataSource = Modelle(Modelle.Length - 1)
        ' Selects the new entry by scanning for its exact name, because Items.Add does not select
        ' it.
        For i As Integer = 0 To cmbModell.Items.Count - 1
            If CString(cmbModell.Items(i)) = nameNew Then cmbModell.SelectedIndex = i
        Next
    End Sub

    ''' <summary>
    ''' Removes the model whose TableName exactly equals the combo text. This match is
    ''' case-sensitive, unlike SetModell. For example, with A, B and C and B selected, C is shifted
    ''' into slot 1 and the array is cut to A, C.
    ''' </summary>
    Public Sub DeleteModell(Art As String, ByRef cmbModell As ComboBox, FieldNames() As String, ByRef Modelle() As DataTable)
        ' At least one model always remains, so a grid always has a table to bind to.
        If Modelle.Length <= 1 Then Exit Sub
        Dim name As String = cmbModell.Text
        Dim found As Boolean = False
        For i As Integer = 0 To Modelle.Length - 1
            If Modelle(i).TableName = name Then
                found = True
                cmbModell.Items.Remove(name)
                For j As Integer = i To Modelle.Length - 2
                    Modelle(j) = Modelle(j + 1)
                Next
                Exit For
            End If
        Next
        ' When no name matched, nothing was shifted, so the array must not be shortened.
        If Not found Then Exit Sub
        ReDim Preserve Modelle(Modelle.Length - 2)
        cmbModell.SelectedIndex = 0
        ' Only positions that referred to the deleted name are blanked. Positions that refer to
        ' other models keep their values.
        For i As Integer = 0 To dgvInvoicePos.Rows.Count - 1
            If CString(dgvInvoicePos.Rows(i).Cells(Art).Value) = name Then dgvInvoicePos.Rows(i).Cells(Art).Value = DBNull.Value
        Next
    End Sub

    ''' <summary>
    ''' Binds the grid to the model whose name matches case-insensitively. Since the loop does not
    ''' stop, the last match wins. With AddNew, a missing name gets a new empty model, which is
    ''' appended, bound and added to the combo. The combo text is set in every case.
    ''' </summary>
    Public Sub SetModell(ByRef dgv As DataGridView, ByRef ModellName As String, ByRef Modelle() As DataTable, FieldNames() As String, ByRef cmbModelle As ComboBox, AddNew As Boolean)
        Dim Found As Boolean = False
        For i As Integer = 0 To Modelle.Length - 1
            If ModellName.ToLower = Modelle(i).TableName.ToLower Then
                dgv.DataSource = Modelle(i)
                Found = True
            End If
        Next
        If AddNew = True Then
            If Not Found Then
                ReDim Preserve Modelle(Modelle.Length)
                Dim myModell As DataTable = GetEmptyTable(FieldNames)
                myModell.TableName = ModellName
                Modelle(Modelle.Length - 1) = myModell
                dgv.DataSource = Modelle(Modelle.Length - 1)
                cmbModelle.Items.Add(ModellName)
            End If
        End If
        cmbModelle.Text = ModellName
        If dgv Is dgvPackstuecke Then
            ' Rebuilds the Pack-Modell drop-down lists of both invoice grids from the current
            ' models. A combo cell whose value is not in its Items raises DataError.
            CType(dgvInvoicePos.Columns("Pack-Modell"), DataGridViewComboBoxColumn).Items.Clear()
            CType(dgvInvoicePosVerd.Columns("Pack-Modell"), DataGridViewComboBoxColumn).Items.Clear()
            For i As Integer = 0 To Modelle.Length - 1
                CType(dgvInvoicePos.Columns("Pack-Modell"), DataGridViewComboBoxColumn).Items.Add(Modelle(i).TableName)
                CType(dgvInvoicePosVerd.Columns("Pack-Modell"), DataGridViewComboBoxColumn).Items.Add(Modelle(i).TableName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the column with every Verpackungsname in the Verpackungen table. Items(0) is the
    ''' single result field that was requested. Clearing first lets repeated calls, such as on each
    ''' entry to tab 1, pick up new names without duplicates.
    ''' </summary>
    Public Sub LoadPackNames(ByRef col As DataGridViewComboBoxColumn)
        Dim FldVal1(), FldErg1(), SortFields() As Type_FldVal
        Dim myDTInv As DataTable

        ReDim FldVal1(0)
        TypeFldVal_Set(FldVal1, "Verpackungsname")
        ReDim FldErg1(0)
        TypeFldVal_Set(FldErg1, "Verpackungsname")
        myDTInv = Table_Select(conndata, "Verpackungen", False, FldVal1, Nothing, FldErg1, SortFields)
        col.Items.Clear()
        For i As Integer = 0 To myDTInv.Rows.Count - 1
            col.Items.Add(CString(myDTInv.Rows(i).Item(0)))
        Next
    End Sub

    ''' <summary>
    ''' Makes sure the Verpackungen table and the AESArtikel.Ursprungsregion column exist. It needs
    ''' conndata to be open already, so Load calls it after DB_Open.
    ''' </summary>
    Public Function InsertNewTables() As Integer
        OEM_MakeTable(conndata, "Verpackungen")
        Table_AddColumn(conndata, "AESArtikel", "Ursprungsregion", "text(2)")
    End Function

    ''' <summary>
    ''' Rebuilds all columns. DataPropertyName equals the field name, so binding a table made by
    ''' GetEmptyTable fills columns by name. "Pack-Name" becomes a drop-down filled from
    ''' Verpackungen, and every other field becomes a text column.
    ''' </summary>
    Public Sub GridInit(ByRef dgv As DataGridView, FieldNames() As String, _ReadOnly As Boolean)
        dgv.Columns.Clear()
        For i As Integer = 0 To FieldNames.Length - 1
            If FieldNames(i) = "Pack-Name" Then
                Dim myCB As New DataGridViewComboBoxColumn
                LoadPackNames(myCB)
                myCB.ToolTipText = "Name des Packstücks"
                myCB.HeaderText = "Name des Packstücks"
                myCB.Name = FieldNames(i)
                myCB.DataPropertyName = myCB.Name
                myCB.Width = 200
                dgv.Columns.Add(myCB)
            Else
                Dim myC As New DataGridViewTextBoxColumn
                myC.Name = FieldNames(i)
                myC.ToolTipText = myC.Name
                myC.DataPropertyName = myC.Name
                myC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Select Case myC.Name
                    Case "Pack-Anz"
                        myC.ToolTipText = "Anzahl Packstücke"
                        myC.HeaderText = "Anz."
                        myC.Width = 35
                    Case "Pack-Art"
                        myC.ToolTipText = "Art Packstück"
                        myC.HeaderText = "Art"
                        myC.Width = 35
                    Case "Pack-Kennzeichen"
                        myC.Width = 150
                    Case "Typ"
                        myC.Width = 50
                    Case "Qualifizierung"
                        myC.Width = 50
                        myC.HeaderText = "Qual."
                    Case "Masseinheit Unterlage"
                        myC.HeaderText = "Maßeinheit"
                        myC.ToolTipText = "Maßeinheit Unterlage"
                    Case "Abschreibungsmenge"
                        ' Number formats take effect only on numeric values, which GetEmptyTable
                        ' provides by typing this column and "Wert Unterlage" as Double.
                        myC.DefaultCellStyle.Format = "#,##0.000000"
                        myC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        myC.HeaderText = "Abschr.-Menge"
                    Case "Wert Unterlage"
                        myC.DefaultCellStyle.Format = "#,##0.00"
                        myC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        myC.HeaderText = "Wert Unt."
                    Case "Ausstellungsdatum"
                        myC.DefaultCellStyle.Format = "d"
                        myC.HeaderText = "Ausschr.-Dat."
                    Case "Gültigkeitsende"
                        myC.DefaultCellStyle.Format = "d"
                        myC.HeaderText = "Gült.-Ende"
                End Select
                dgv.Columns.Add(myC)
            End If
        Next
        ' Passing False leaves the grid's current edit settings unchanged. It never re-enables
        ' editing.
        If _ReadOnly Then
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.ReadOnly = _ReadOnly
        End If
    End Sub

    ''' <summary>
    ''' Offers the two choices and preselects "Verpackungen".
    ''' </summary>
    Public Sub cmbTabellenInit()
        cmbTabellen.Items.Clear()
        cmbTabellen.Items.Add("Artikel")
        cmbTabellen.Items.Add("Verpackungen")
        cmbTabellen.Text = "Verpackungen"
    End Sub

    ''' <summary>
    ''' Replaces dsAM with a new DataSet read from a path relative to the current directory.
    ''' </summary>
    Public Sub AMInit()
        dsAM = New DataSet
        dsAM.ReadXml("SAGE\AMInit.XML", XmlReadMode.Auto)
    End Sub

    ''' <summary>
    ''' Saves both model sets under the same names that ReadModell reads at load, so models persist
    ''' between sessions. Saving does not use the database, so closing the connections first is
    ''' harmless.
    ''' </summary>
    Private Sub WinAESRGImportAssist_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DB_Close(connobj)
        DB_Close(connsage)
        DB_Close(conndata)
        SaveModell("Pack-Modell", PackModelle)
        SaveModell("Unterlagen-Modell", UnterlagenModelle)
    End Sub

    Private Sub WinAESRGImportAssist_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' The image indices below are positions in the list returned by GetImageList. The list
        ' must be assigned before the indices are set.
        IL = GetImageList(False)
        ToolStrip1.ImageList = IL
        ToolStripButtonSelect.ImageIndex = 268
        ToolStripButtonCopyValue.ImageIndex = 87
        ToolStripButtonCopyValueAll.ImageIndex = 87
        ToolStripButtonDeletePos.ImageIndex = 109
        ToolStripButtonMakeAM.ImageIndex = 41
        ToolStripButtonMakeEUR1.ImageIndex = 112
        ToolStripButtonMakeUZ.ImageIndex = 112

        ToolStripButtonSelect.ToolTipText = "Gültige Codierung für aktuelle Zelle suchen."
        ToolStripButtonCopyValue.ToolTipText = "Aktuellen Feldinhalt in alle leeren Spalten kopieren."
        ToolStripButtonCopyValueAll.ToolTipText = "Aktuellen Feldinhalt in alle Spalten kopieren."
        ToolStripButtonDeletePos.ToolTipText = "Markierte Belegspositionen löschen."
        ToolStripButtonMakeAM.ToolTipText = "ATLAS-Assistenten aufrufen."

        ToolStrip2.ImageList = IL
        ToolStripButtonMakeAMVerd.ImageIndex = 41
        ToolStripButtonMakeAMVerd.ToolTipText = "ATLAS-Assistenten aufrufen."

        ToolStrip3.ImageList = IL
        ToolStripButtonMarkAllInvoices.ImageIndex = 286

        ToolStrip4.ImageList = IL
        ToolStripButtonSaveTabelle.ImageIndex = 121
        ToolStripButtonDeleteTabelle.ImageIndex = 109
        ToolStripButtonSelectPack.ImageIndex = 268
        ToolStripButtonSaveTabelle.ToolTipText = "Änderungen speichern."
        ToolStripButtonDeleteTabelle.ToolTipText = "Markierte Datensätze löschen."
        ToolStripButtonSelectPack.ToolTipText = "Gültige Codierung für aktuelle Zelle suchen."

        ToolStrip5.ImageList = IL
        ToolStripButtonNewModell.ImageIndex = 192
        ToolStripButtonDeleteAllModelle.ImageIndex = 346
        ToolStripButtonDeleteModell.ImageIndex = 109
        ToolStripButtonNewModell.ToolTipText = "Neues Pack-Modell anlegen"
        ToolStripButtonDeleteAllModelle.ToolTipText = "Alle Modelle löschen"
        ToolStripButtonDeleteModell.ToolTipText = "Modell löschen"

        ' These buttons start disabled. dgvInvoicePos_CellEnter enables Select and the copy
        ' buttons depending on the cell that is entered.
        ToolStripButtonSelect.Enabled = False
        ToolStripButtonCopyValue.Enabled = False
        ToolStripButtonCopyValueAll.Enabled = False
        ToolStripButtonDeletePos.Enabled = False
        ToolStripButtonMakeAM.Enabled = False
        ToolStripButtonMakeUZ.Enabled = False
        ToolStripButtonMakeEUR1.Enabled = False

        ToolStripButtonSelectPack.Enabled = False
        ToolStripButtonMarkAllInvoices.Enabled = False

        TabControl1.ImageList = IL
        TabControl1.TabPages(0).ImageIndex = 217
        TabControl1.TabPages(1).ImageIndex = 259
        TabControl1.TabPages(2).ImageIndex = 260
        TabControl1.TabPages(3).ImageIndex = 294

        GridInitMain()
        GridInitPos(dgvBelegPos, False, True)
        GridInitPos(dgvInvoicePos, False, False)
        GridInitPos(dgvInvoicePosVerd, True, False)

        DB_Open(DB_CONN_TYPE.CONN_DB_DATA, 0, conndata)
        DB_Open(DB_CONN_TYPE.CONN_DB_SQLSERVER, 0, connobj)
        DB_Open(DB_CONN_TYPE.CONN_DB_SAGE, 0, connsage)

        ' Creates the needed table and column after conndata is open and before any listing reads
        ' from it.
        InsertNewTables()

        CountPosErr = 0
        Dim DT As DataTable
        Dim stat As Integer = 0
        ' Exactly one configuration row is expected. Its "Felder" value holds two SQL statements
        ' separated by ";": the first for invoices, the second for positions. With any other row
        ' count, a message is shown, these values stay unset, and loading continues.
        DT = GetFormImportData("IMPORT_AM", False, glb_Par.Firmen_Nummer, stat)
        If DT.Rows.Count <> 1 Then
            ShowMessage("Fehler bei der Konfiguration")
        Else
            Schema = CString(DT.Rows(0).Item("Schema"))
            Dim FldS As String = CString(DT.Rows(0).Item("Felder"))
            SQLSelectInvoices = ExtractItem(0, FldS, ";", True)
            SQLSelectInvoicePos = ExtractItem(1, FldS, ";", True)
        End If

        ListInvoices()
        ' Integer division sets the splitter as a fraction of the container size. For example, a
        ' width of 900 gives 300, and a height of 600 with 2/3 gives 400.
        SplitContainer7.SplitterDistance = (1 * SplitContainer7.Size.Width) \ 3
        SplitContainer6.SplitterDistance = (2 * SplitContainer6.Size.Height) \ 3
        SplitContainer5.SplitterDistance = (1 * SplitContainer5.Size.Width) \ 3
        SplitContainer4.SplitterDistance = (2 * SplitContainer4.Size.Height) \ 3
        SplitContainer13.SplitterDistance = (2 * SplitContainer13.Size.Height) \ 3
        SplitContainer17.SplitterDistance = SplitContainer17.Size.Height \ 2

        ReadModell("Pack-Modell", FieldNamesPack, PackModelle)
        ReadModell("Unterlagen-Modell", FieldNamesUnterlagen, UnterlagenModelle)
        ' Both pack combos, the editing one and the compressed one, get the model names in array
        ' order.
        For i = 0 To PackModelle.Length - 1
            cmbPackModelle.Items.Add(PackModelle(i).TableName)
            cmbPackModelleVerd.Items.Add(PackModelle(i).TableName)
        Next
        For i = 0 To UnterlagenModelle.Length - 1
            cmbUnterlagenModelle.Items.Add(UnterlagenModelle(i).TableName)
            cmbUnterlagenModelleVerd.Items.Add(UnterlagenModelle(i).TableName)
        Next
        ' ReadModell always leaves at least one model when the file is missing, so index 0 exists
        ' in that case.
        cmbPackModelle.SelectedIndex = 0

        ' The editable grids are built here. The Verd grids below are read-only because GridInit
        ' gets True.
        GridInit(dgvUnterlagen, FieldNamesUnterlagen, False)
        GridInit(dgvPackstuecke, FieldNamesPack, False)

        GridInit(dgvUnterlagenVerd, FieldNamesUnterlagen, True)
        GridInit(dgvPackstueckeVerd, FieldNamesPack, True)

        cmbTabellenInit()

        dgvInvoices.BackgroundColor = Color.FromArgb(130, 37, 68)
        dgvInvoicePos.BackgroundColor = Color.FromArgb(233, 233, 233)
    End Sub

    ''' <summary>
    ''' Tab 0 re-lists invoices. Tab 1 reloads packaging names and positions only when the invoice
    ''' list has changed since it was cached in InvoiceNrListVorh. Tab 2 counts errors; if there are
    ''' any, it switches back to tab 1, which raises this handler again for tab 1, and the
    ''' compressed list is still built afterwards.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim TC As TabControl = CType(sender, TabControl)
        Dim err As Integer
        Select Case TC.SelectedIndex
            Case 0
                ListInvoices()
            Case 1
                If GetInvoiceList() <> InvoiceNrListVorh Then
                    LoadPackNames(CType(dgvPackstuecke.Columns("Pack-Name"), DataGridViewComboBoxColumn))
                    ListInvoicePos()
                    err = CountErr()
                    InvoiceNrListVorh = InvoiceNrList
                End If
            Case 2
                err = CountErr()
                If err > 0 Then
                    ShowMessage(err.ToString & " Fehler !")
                    TabControl1.SelectedIndex = 1
                End If
                ListInvoicePosVerdichtet()
            Case 3
                ShowTabelle()
        End Select
        LastTabIndex = TC.SelectedIndex
    End Sub

    ''' <summary>
    ''' Binds the pack and document grids to the models named in the current row, creating any
    ''' missing model, since AddNew is True. Names are lowercased, so new models get lowercase
    ''' names. Then it picks the lookup code for the Select button from the column name. Column 0
    ''' never enables Select.
    ''' </summary>
    Private Sub dgvInvoicePos_CellEnter(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoicePos.CellEnter
        Dim dg As DataGridView = CType(sender, DataGridView)
        Dim ModellName As String
        ModellName = CString(dg.Rows(dg.CurrentCell.RowIndex).Cells("Pack-Modell").Value).ToLower
        SetModell(dgvPackstuecke, ModellName, PackModelle, FieldNamesPack, cmbPackModelle, True)
        ModellName = CString(dg.Rows(dg.CurrentCell.RowIndex).Cells("Unterlagen-Modell").Value).ToLower
        SetModell(dgvUnterlagen, ModellName, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelle, True)
        dgvAkt = dg
        ToolStripButtonSelect.Enabled = False
        dgvPosCurrentColumn = -1
        dgvPosCurrentRow = -1
        If dg.CurrentCell IsNot Nothing Then
            If dg.CurrentCell.ColumnIndex > 0 Then
                dgvPosCurrentColumn = dg.CurrentCell.ColumnIndex
                dgvPosCurrentRow = dg.CurrentCell.RowIndex
                Select Case dg.Columns(dg.CurrentCell.ColumnIndex).Name
                    Case "Geschaeftsart"
                        RessCodeAkt = "GESCHAEFTSART"
                        ToolStripButtonSelect.Enabled = True
                    Case "Warennummer"
                        ' Two lookup codes are passed together, separated by ";".
                        RessCodeAkt = "WBEZ_AM;SOVA_AM"
                        ToolStripButtonSelect.Enabled = True
                    Case "Ursprungsland"
                        RessCodeAkt = "LAENDERCODES_ALLE"
                        ToolStripButtonSelect.Enabled = True
                    Case "Ursprungsregion"
                        RessCodeAkt = "BUNDESLAENDER_99"
                        ToolStripButtonSelect.Enabled = True
                    Case "StatVerfahren"
                        RessCodeAkt = "VERFAHREN"
                        ToolStripButtonSelect.Enabled = True
                    Case Else
                        RessCodeAkt = ""
                End Select
            End If
        End If
        ' Both copy buttons are enabled only when the current cell has a non-empty value.
        ToolStripButtonCopyValue.Enabled = CString(dg.CurrentCell.Value) <> ""
        ToolStripButtonCopyValueAll.Enabled = ToolStripButtonCopyValue.Enabled
    End Sub

    ''' <summary>
    ''' Errors on the row-header index (below zero) are ignored. Any other binding or format error
    ''' shows a short message instead of the grid's default error dialog.
    ''' </summary>
    Private Sub dgvInvoicePos_DataError(sender As System.Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvInvoicePos.DataError
        Dim dg As DataGridView = CType(sender, DataGridView)
        If e.ColumnIndex < 0 Then
            Exit Sub
        End If
        ShowMessage("Falsches Format")
    End Sub

End Class
