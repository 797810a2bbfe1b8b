' Event handlers for a docked form that connect its grids, combo boxes and toolbar buttons to
' shared helpers. They serve two parallel sets of controls: dgvInvoicePos with dgvPackstuecke and
' dgvUnterlagen, and the "Verd" set built around dgvInvoicePosVerd. When a position is selected or
' its model columns are edited, SetModell loads the matching model into the detail grid and combo
' box. When a detail grid is edited, its bound table is written back into PackModelle or
' UnterlagenModelle by table name. The select buttons write the chosen resource fields into the
' current cell of dgvAkt according to RessCodeAkt, which is shared form state that must be set
' before the button is clicked.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports RenroTor.COMImportassist

Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Refreshes both detail grids and the three text boxes from the first selected position row.
    ''' The model names are lowercased before SetModell, as in the other position handlers, whereas
    ''' the combo-box handlers pass the combo text unchanged.
    ''' </summary>
    Private Sub dgvInvoicePos_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInvoicePos.SelectionChanged
        Dim dgv As DataGridView = sender
        ' Selection can become empty, for example while the grid is cleared or rebound, and
        ' SelectedRows(0) would then throw.
        If dgv.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        Dim Modell As String
        Modell = CString(dgv.SelectedRows(0).Cells("Pack-Modell").Value).ToLower
        SetModell(dgvPackstuecke, Modell, PackModelle, FieldNamesPack, cmbPackModelle, True)
        Modell = CString(dgv.SelectedRows(0).Cells("Unterlagen-Modell").Value).ToLower
        SetModell(dgvUnterlagen, Modell, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelle, True)
        txtBez1.Text = CString(dgv.SelectedRows(0).Cells("Bezeichnung1").Value)
        txtBez2.Text = CString(dgv.SelectedRows(0).Cells("Bezeichnung2").Value)
        txtWBez.Text = CString(dgv.SelectedRows(0).Cells("Warenbezeichnung").Value)

    End Sub

    Private Sub dgvPackstuecke_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPackstuecke.CellEnter
        ShowSelectButton(sender)

    End Sub

    ''' <summary>
    ''' After an edit, the packing grid's bound table replaces every PackModelle entry whose
    ''' TableName matches it regardless of case. For example, a table named "Kiste" replaces an
    ''' entry named "KISTE". If no name matches, the array is left unchanged.
    ''' </summary>
    Private Sub dgvPackstuecke_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPackstuecke.CellValidated
        Dim dgv As DataGridView = sender
        ' DataSource must be a DataTable here; any other binding fails at this conversion.
        Dim dt As DataTable = dgv.DataSource
        For i As Integer = 0 To PackModelle.Length - 1
            If dt.TableName.ToLower = PackModelle(i).TableName.ToLower Then
                PackModelle(i) = dt
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handling DataError means this message is shown instead of the grid's default error dialog.
    ''' Errors without a column, where ColumnIndex is negative, are ignored.
    ''' </summary>
    Private Sub dgvInvoicePosVerd_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvInvoicePosVerd.DataError
        Dim dgv As DataGridView = sender
        If e.ColumnIndex < 0 Then Exit Sub
        ShowMessage("Falsches Format")
        Exit Sub
    End Sub

    ''' <summary>
    ''' GetRessFelder returns Nothing when no selection was made. Otherwise field 0 goes into
    ''' dgvAkt's current cell. For the two resource codes checked below, field 1 also goes into a
    ''' sibling column of the same row, so those codes need at least two entries.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSelect.Click
        Dim RessFelder() As Type_RessourceFelder = GetRessFelder(RessCodeAkt)
        If RessFelder Is Nothing Then Exit Sub
        dgvAkt.CurrentCell.Value = RessFelder(0).FeldInhalt
        ' This is an exact, case-sensitive string match, so a different order or case of the codes
        ' skips the extra column.
        If RessCodeAkt = "WBEZ_AM;SOVA_AM" Then
            dgvAkt.Rows(dgvAkt.CurrentCell.RowIndex).Cells("Warenbezeichnung").Value = RessFelder(1).FeldInhalt
        End If
        If RessCodeAkt = "UNTERLAGEN" Then
            dgvAkt.Rows(dgvAkt.CurrentCell.RowIndex).Cells("Qualifizierung").Value = RessFelder(1).FeldInhalt
        End If
    End Sub

    ''' <summary>
    ''' Runs after any cell of a position is validated. It looks up a description for an edited
    ''' goods number, runs the position check, writes the unit, recounts, and reloads detail grids
    ''' or resets HP depending on which column was edited.
    ''' </summary>
    Private Sub dgvInvoicePos_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoicePos.CellValidated
        Dim dgv As DataGridView = sender
        Dim Fehlerstring As String = ""
        Dim Warennr As String = ""
        Dim WBez As String = ""
        Dim Herkunft As String = ""
        Dim Praefpos As String = ""
        Dim KappTypeLW As String = ""
        Dim Einheit As String = ""
        Dim Gewicht As Double = 0
        ' Only an 8-character goods number triggers the lookup of "Bezeichnung" from the
        ' "Warenbezeichnung" table by Code. A result longer than 5 characters is copied into every
        ' row with the same number. For example, entering "84713000" when rows 2 and 5 both hold
        ' it sets the description on both rows.
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "Warennummer" Then
            Dim WareNr As String = CString(dgv.CurrentCell.Value)
            If WareNr.Length = 8 Then
                Dim Felder() As Type_FldVal = Nothing
                TypeFldVal_Set(Felder, "Code", WareNr)
                Dim WBez8 As String = CString(Table_GetFieldValue(connobj, "Warenbezeichnung", Felder, "Bezeichnung"))
                If WBez8.Length > 5 Then
                    For i As Integer = 0 To dgv.Rows.Count - 1
                        If CString(dgv.Rows(i).Cells("Warennummer").Value) = WareNr Then
                            dgv.Rows(i).Cells("Warenbezeichnung").Value = WBez8
                        End If
                    Next
                    WBez = WBez8

                End If
            End If
        End If
        ' The same locals are then passed to SaveArtikel, and Einheit is written into the row, so
        ' any values CheckInvoicePos leaves in them flow on. Note that the row comes from
        ' CurrentRow here but from CurrentCell everywhere else.
        If CheckInvoicePos(connobj, dgv.CurrentRow.Index, Fehlerstring, Warennr, WBez, Herkunft, Praefpos, KappTypeLW, Einheit, Gewicht) Then
            SaveArtikel(Fehlerstring, Warennr, WBez, Herkunft, Praefpos, KappTypeLW)
        End If
        ' Einheit is written whether or not the check succeeded. If nothing set it, the cell
        ' becomes an empty string.
        dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Einheit").Value = Einheit
        CountAnzClicked(dgv)
        Dim Modell As String
        ' The detail grids are reloaded only when the validated cell is itself a model column, so
        ' edits to other columns leave them unchanged.
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "Pack-Modell" Then
            Modell = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Pack-Modell").Value).ToLower
            SetModell(dgvPackstuecke, Modell, PackModelle, FieldNamesPack, cmbPackModelle, True)
        End If
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "Unterlagen-Modell" Then
            Modell = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Unterlagen-Modell").Value).ToLower
            SetModell(dgvUnterlagen, Modell, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelle, True)
        End If
        ' HP behaves as a single choice across all rows. After any HP edit, only the current row
        ' is True, whether the cell was checked or unchecked. For example, editing HP in row 3 of
        ' 5 sets rows 0, 1, 2 and 4 to False and row 3 to True.
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "HP" Then
            Dim HPCurRow As Integer = dgv.CurrentCell.RowIndex
            Dim HPVal As Boolean = CBoolean(dgv.CurrentCell.Value)
            For i As Integer = 0 To dgv.Rows.Count - 1
                dgv.Rows(i).Cells("HP").Value = (i = HPCurRow)
            Next
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonDeletePos.Click
        DeleteInvoicePos(dgvInvoicePos)
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonCopyValue.Click
        CopyCurrentCellValue(dgvInvoicePos, False)

    End Sub

    ''' <summary>
    ''' The main set passes dtInvoicePos with False; the Verd button below passes dtInvoicePosVerd
    ''' with True.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMakeAM.Click
        MakeAM(dtInvoicePos, False)
    End Sub

    Private Sub dgvUnterlagen_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnterlagen.CellEnter
        ShowSelectButton(sender)

    End Sub

    ''' <summary>
    ''' The filter is reapplied on every keystroke, including when the box is cleared.
    ''' </summary>
    Private Sub txtSuche_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuche.TextChanged
        FilterInvoice(CType(sender, TextBox).Text)
    End Sub

    Private Sub ToolStripButtonMarkAllInvoices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMarkAllInvoices.Click
        MarkAllInvoices()
    End Sub

    ''' <summary>
    ''' Pack combo changes are handled in SelectedIndexChanged below, so typing text into this combo
    ''' does not reload dgvPackstuecke.
    ''' </summary>
    Private Sub cmbPackModelle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPackModelle.TextChanged
    End Sub

    ''' <summary>
    ''' Unlike the pack combo, every text change here reloads the documents grid, with False as the
    ''' last argument.
    ''' </summary>
    Private Sub cmbUnterlagenModelle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnterlagenModelle.TextChanged
        SetModell(dgvUnterlagen, cmbUnterlagenModelle.Text, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelle, False)
    End Sub

    ''' <summary>
    ''' This mirrors the packing-grid write-back for document models: every UnterlagenModelle entry
    ''' whose name matches without regard to case is replaced by the edited table.
    ''' </summary>
    Private Sub dgvUnterlagen_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnterlagen.CellValidated
        Dim dgv As DataGridView = sender
        Dim dt As DataTable = dgv.DataSource
        For i As Integer = 0 To UnterlagenModelle.Length - 1
            If dt.TableName.ToLower = UnterlagenModelle(i).TableName.ToLower Then
                UnterlagenModelle(i) = dt
            End If
        Next

    End Sub

    Private Sub dgvUnterlagen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUnterlagen.CellContentClick

    End Sub

    ''' <summary>
    ''' Shows the same format message as the other DataError handlers and ignores rows without a
    ''' column.
    ''' </summary>
    Private Sub dgvUnterlagen_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvUnterlagen.DataError
        Dim dgv As DataGridView = sender
        If e.ColumnIndex < 0 Then Exit Sub
        ShowMessage("Falsches Format")
        Exit Sub
    End Sub

    ''' <summary>
    ''' In the Verd set, the pack combo reacts to text changes and passes True. The documents combo
    ''' below passes False.
    ''' </summary>
    Private Sub cmbPackModelleVerd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPackModelleVerd.TextChanged
        SetModell(dgvPackstueckeVerd, cmbPackModelleVerd.Text, PackModelle, FieldNamesPack, cmbPackModelleVerd, True)
    End Sub

    Private Sub cmbUnterlagenModelleVerd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnterlagenModelleVerd.TextChanged
        SetModell(dgvUnterlagenVerd, cmbUnterlagenModelleVerd.Text, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelleVerd, False)
    End Sub

    ''' <summary>
    ''' Entering any cell reloads both Verd detail grids for that cell's row, even when the row has
    ''' not changed.
    ''' </summary>
    Private Sub dgvInvoicePosVerd_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoicePosVerd.CellEnter
        Dim dgv As DataGridView = sender
        Dim Modell As String
        Modell = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Pack-Modell").Value).ToLower
        SetModell(dgvPackstueckeVerd, Modell, PackModelle, FieldNamesPack, cmbPackModelleVerd, True)
        Modell = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Unterlagen-Modell").Value).ToLower
        SetModell(dgvUnterlagenVerd, Modell, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelleVerd, True)
    End Sub

    Private Sub dgvInvoicePosVerd_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoicePosVerd.CellValidated
        Dim dgv As DataGridView = sender
        Dim Modell As String
        Dim Modell2 As String
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "Pack-Modell" Then
            Modell = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Pack-Modell").Value).ToLower
            SetModell(dgvPackstueckeVerd, Modell, PackModelle, FieldNamesPack, cmbPackModelleVerd, True)
        End If
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "Unterlagen-Modell" Then
            Modell2 = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells("Unterlagen-Modell").Value).ToLower
            SetModell(dgvUnterlagenVerd, Modell2, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelleVerd, True)
        End If
    End Sub

    ''' <summary>
    ''' Also copies the description and marks it yellow when it is longer than BEZMAXLEN. Setting
    ''' txtWBezVerd.Text here also fires txtWBezVerd_TextChanged, which writes the text back into
    ''' the row and runs CheckWBezVerd.
    ''' </summary>
    Private Sub dgvInvoicePosVerd_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInvoicePosVerd.SelectionChanged
        Dim dgv As DataGridView = sender
        If dgv.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        Dim Modell As String
        Modell = CString(dgv.SelectedRows(0).Cells("Pack-Modell").Value).ToLower
        SetModell(dgvPackstueckeVerd, Modell, PackModelle, FieldNamesPack, cmbPackModelleVerd, True)
        Modell = CString(dgv.SelectedRows(0).Cells("Unterlagen-Modell").Value).ToLower
        SetModell(dgvUnterlagenVerd, Modell, UnterlagenModelle, FieldNamesUnterlagen, cmbUnterlagenModelleVerd, True)
        txtWBezVerd.Text = CString(dgv.SelectedRows(0).Cells("Warenbezeichnung").Value)
        If txtWBezVerd.Text.Length > BEZMAXLEN Then
            txtWBezVerd.BackColor = Drawing.Color.Yellow
        Else
            txtWBezVerd.BackColor = Drawing.Color.White
        End If
    End Sub

    Private Sub ToolStripButtonMakeAMVerd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMakeAMVerd.Click
        MakeAM(dtInvoicePosVerd, True)
    End Sub

    ''' <summary>
    ''' The shown table is rebuilt on every text change of the combo; its SelectedIndexChanged
    ''' handler does nothing.
    ''' </summary>
    Private Sub cmbTabellen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTabellen.TextChanged
        ShowTabelle()
    End Sub

    Private Sub txtWBez_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWBez.TextChanged
        ' Setting txtWBez.Text in dgvInvoicePos_SelectionChanged also lands here and writes the
        ' same description back into the row it came from. With no selected row the edit is
        ' ignored.
        If dgvInvoicePos.SelectedRows.Count = 0 Then Exit Sub
        dgvInvoicePos.SelectedRows(0).Cells("Warenbezeichnung").Value = txtWBez.Text
    End Sub

    Private Sub dgvTabelle_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTabelle.CellEnter
        ShowSelectButton(sender)
    End Sub

    ''' <summary>
    ''' Unlike the position select button, this writes only field 0 and never checks RessCodeAkt.
    ''' </summary>
    Private Sub ToolStripButtonSelectPack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSelectPack.Click
        Dim RessFelder() As Type_RessourceFelder = GetRessFelder(RessCodeAkt)
        If RessFelder Is Nothing Then Exit Sub
        dgvAkt.CurrentCell.Value = RessFelder(0).FeldInhalt
    End Sub

    Private Sub ToolStripButtonSaveTabelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTabelle.Click
        SaveTabelle(dgvTabelle)
    End Sub

    Private Sub ToolStripButtonDeleteTabelle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonDeleteTabelle.Click
        TabelleDeleteItems(dgvTabelle)
    End Sub

    Private Sub dgvPackstuecke_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPackstuecke.CellContentClick
    End Sub

    ''' <summary>
    ''' Here, unlike the other grids, an invalid value is discarded silently by setting the cell to
    ''' DBNull instead of showing a message.
    ''' </summary>
    Private Sub dgvPackstuecke_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvPackstuecke.DataError
        Dim dgv As DataGridView = sender
        If e.ColumnIndex < 0 Then Exit Sub
        dgv.Rows(e.RowIndex).Cells(dgv.Columns(e.ColumnIndex).Name).Value = DBNull.Value
    End Sub

    Private Sub cmbPackModelle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPackModelle.SelectedIndexChanged
        SetModell(dgvPackstuecke, cmbPackModelle.Text, PackModelle, FieldNamesPack, cmbPackModelle, True)
    End Sub

    ''' <summary>
    ''' All pack-model actions pass the "Pack-Modell" column name, the combo box, the field names
    ''' and PackModelle. Deleting a single model is the only action that does not also receive the
    ''' grid.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonDeleteAllModelle.Click
        DeleteAllModelle("Pack-Modell", cmbPackModelle, FieldNamesPack, PackModelle, dgvPackstuecke)
    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonDeleteModell.Click
        DeleteModell("Pack-Modell", cmbPackModelle, FieldNamesPack, PackModelle)
    End Sub

    Private Sub ToolStripButtonNewModell_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewModell.Click
        AddModell("Pack-Modell", cmbPackModelle, FieldNamesPack, PackModelle, dgvPackstuecke)
    End Sub

    Private Sub ToolStripButtonCopyValueAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonCopyValueAll.Click
        CopyCurrentCellValue(dgvInvoicePos, True)
    End Sub

    ''' <summary>
    ''' Loads the document positions for the invoice number of the entered row. If there is no
    ''' current cell, nothing changes and the previous positions stay shown.
    ''' </summary>
    Private Sub dgvInvoices_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoices.CellEnter
        Dim BelegNr As String
        If dgvInvoices.CurrentCell Is Nothing Then
        Else
            BelegNr = CString(dgvInvoices.Rows(dgvInvoices.CurrentCell.RowIndex).Cells("Belegnummer").Value)
            dgvBelegPos.DataSource = getListBelegPos(BelegNr)
        End If
    End Sub

    ''' <summary>
    ''' After an edit, the mark-all button state and InvoiceNrList are both rebuilt from the grid.
    ''' </summary>
    Private Sub dgvInvoices_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoices.CellValidated
        EnableMarkAllButton()
        InvoiceNrList = GetInvoiceList()
    End Sub

    ''' <summary>
    ''' The positions are reloaded only for exactly one selected row; with several or no rows
    ''' selected, the previous list stays.
    ''' </summary>
    Private Sub dgvInvoices_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInvoices.SelectionChanged
        If dgvInvoices.SelectedRows.Count = 1 Then
            dgvBelegPos.DataSource = getListBelegPos(CString(dgvInvoices.SelectedRows(0).Cells("Belegnummer").Value))
        End If

    End Sub

    Private Sub dgvInvoices_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoices.CellContentClick

    End Sub

    Private Sub dgvTabelle_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTabelle.CellContentClick


    End Sub

    Private Sub dgvInvoicePos_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoicePos.CellContentClick

    End Sub

    ''' <summary>
    ''' Shows the same format message as the other DataError handlers.
    ''' </summary>
    Private Sub dgvTabelle_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvTabelle.DataError
        Dim dgv As DataGridView = sender
        If e.ColumnIndex < 0 Then Exit Sub
        ShowMessage("Falsches Format")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected, whereas txtWBez_TextChanged accepts any
    ''' selection and uses the first row. The highlight rule matches the one in
    ''' dgvInvoicePosVerd_SelectionChanged.
    ''' </summary>
    Private Sub txtWBezVerd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWBezVerd.TextChanged
        If dgvInvoicePosVerd.SelectedRows.Count = 1 Then
            dgvInvoicePosVerd.SelectedRows(0).Cells("Warenbezeichnung").Value = txtWBezVerd.Text
            CheckWBezVerd()
            If txtWBezVerd.Text.Length > BEZMAXLEN Then
                txtWBezVerd.BackColor = Drawing.Color.Yellow
            Else
                txtWBezVerd.BackColor = Drawing.Color.White
            End If

        End If

    End Sub

    Private Sub dgvInvoicePosVerd_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInvoicePosVerd.CellContentClick

    End Sub

    Private Sub cmbTabellen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTabellen.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The code "UZ" or "EUR1" selects the kind. The main-set buttons pass dtInvoicePos with False,
    ''' and the Verd buttons pass dtInvoicePosVerd with True.
    ''' </summary>
    Private Sub ToolStripButtonMakeUZ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMakeUZ.Click
        MakeUZ_WVB("UZ", dtInvoicePos, False)
    End Sub

    Private Sub ToolStripButtonMakeEUR1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMakeEUR1.Click
        MakeUZ_WVB("EUR1", dtInvoicePos, False)
    End Sub

    Private Sub ToolStripButtonMakeUZVerd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMakeUZVerd.Click
        MakeUZ_WVB("UZ", dtInvoicePosVerd, True)
    End Sub

    Private Sub ToolStripButtonMakeEUR1Verd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMakeEUR1Verd.Click
        MakeUZ_WVB("EUR1", dtInvoicePosVerd, True)
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub
End Class
