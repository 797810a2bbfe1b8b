' Handles editing on the form's data grids and the row operations behind their menu commands. Grid
' events format numeric cells by the type stored in F.List_Fields, attach key handlers to the
' editing control, track edit mode, and show field help and a resource menu beside the entered
' cell. Row operations move, copy, cut, append and merge rows by writing into the grid's bound
' DataTable. dgv_AppendRow and dgv_AppendRows, which merged rows also pass through, check each
' added row so its errors reach the error protocol. Merging reads a snapshot of the grid, deletes
' the selected rows, then appends one summed row per run of equal key values.
Imports WeifenLuo.WinFormsUI
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMModuleGlobals.TypeOrderLockAttr
Imports System.Windows.Forms
Imports GarlaVex.COMME
Imports GarlaVex.COMDB
Imports GarlaVex.COMBaseEntity.COMBaseRow
Imports GarlaVex.COMPos
Imports GarlaVex.COMPosInfo
Imports System.ComponentModel

Partial Public Class WinFormular
    Inherits DockContent

    ''' <summary>
    ''' Set from CellBeginEdit until CellEndEdit, while a grid cell is in edit mode.
    ''' </summary>
    Private AktCellEditMode As Boolean
    ''' <summary>
    ''' Name of the field whose cell was last entered while GridClicked was set, recorded by
    ''' DataGridView_CellEnter.
    ''' </summary>
    Private FeldNameEdit As String

    ''' <summary>
    ''' Reformats a cell's value by the type listed for its column. Columns without a field entry,
    ''' DBNull values and grids without a current cell keep their default formatting.
    ''' </summary>
    Private Sub DataGridView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        Dim col As Integer = e.ColumnIndex
        Dim fieldName As String
        Dim dgv As DataGridView = Nothing
        dgv = sender

        If dgv Is Nothing Then Exit Sub
        If dgv.CurrentCell Is Nothing Then Exit Sub

        Dim FeldTyp As String
        fieldName = dgv.Columns(col).Name
        ' The column name goes into the filter as a quoted literal, and only the first matching
        ' field row is used below.
        Dim rows() As DataRow = F.List_Fields.Select("Feldname = '" & fieldName & "'")
        If rows.Length = 0 Then Exit Sub

        If e.Value Is System.DBNull.Value Then Exit Sub

        ' Item 0 of the stored type, upper-cased, selects the case. Any type other than INTEGER or
        ' DOUBLE leaves the value unchanged.
        FeldTyp = ExtractItem(0, CString(rows(0).Item("FeldTyp")), "()", True).ToUpper
        Select Case FeldTyp
            Case "INTEGER"
                Dim Value As Integer = CInteger(e.Value)
                e.Value = Value.ToString
            Case "DOUBLE"
                Dim Value As Double = CDouble(e.Value)
                ' Doubles use the column's DefaultCellStyle.Format, so with format N2 and comma
                ' grouping, 1234.5 is shown as 1,234.50.
                e.Value = Value.ToString(dgv.Columns(col).DefaultCellStyle.Format)
        End Select
    End Sub


    ''' <summary>
    ''' Runs each time the grid shows its editing control and turns the edited cell light gray.
    ''' </summary>
    Private Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        Dim dgv As DataGridView = sender

        e.CellStyle.BackColor = Color.LightGray

        With e.Control
            ' Removing before adding keeps one subscription per handler when the same editing
            ' control is shown again. Without it, each edit would add another KeyUp and KeyPress
            ' call.
            RemoveHandler .KeyUp, AddressOf EditControl_KeyUp
            RemoveHandler .KeyPress, AddressOf EditControl_KeyPress
            AddHandler .KeyUp, New KeyEventHandler(AddressOf EditControl_KeyUp)
            AddHandler .KeyPress, New KeyPressEventHandler(AddressOf EditControl_KeyPress)
        End With
    End Sub


    ''' <summary>
    ''' Menu items stay disabled while the cell is edited; CellEndEdit hands menu state back to
    ''' dgv_ControlMenu.
    ''' </summary>
    Private Sub DataGridView_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        AktCellEditMode = True

        dgv_DisableAllMenuItems(sender)
    End Sub

    Private Sub DataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        AktCellEditMode = False
        dgv_ControlMenu(CType(sender, DataGridView), False)
    End Sub


    ''' <summary>
    ''' On entering an editable cell after a grid click, shows the field's help text and places the
    ''' resource menu next to the cell. Grids named NAME_SEARCH_ERROR and read-only cells are
    ''' skipped.
    ''' </summary>
    Private Sub DataGridView_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dgv As DataGridView
        Dim FieldName As String
        Dim rows() As DataRow
        Dim Enab As Boolean
        Dim n As Integer


        dgv = sender
        If dgv_HasName(dgv, NAME_SEARCH_ERROR) Then Exit Sub
        If dgv.CurrentCell.ReadOnly Then Exit Sub

        FieldName = dgv.Columns(dgv.CurrentCell.ColumnIndex).Name

        rows = F.List_Fields.Select("Feldname = '" & FieldName & "'")

        ' The field lookup runs before this check, but its result is only used when GridClicked is
        ' set.
        If Not GridClicked Then Exit Sub

        ' Help text, info display and resource menu need exactly one field definition; zero or
        ' several matches skip all three.
        If rows.Length = 1 Then
            Mnu.Function_ToolStripItemsStatus(3333, MENUITEM_STATUS.Disabled, FieldName, Field_GetHelpPlainText(CString(rows(0).Item("Hilfecode1"))), Nothing)
        End If

        FeldNameEdit = FieldName

        RessourceMenu_Hide(dgv.Parent)

        Field_InfoHide()

        If rows.Length = 1 Then
            Field_InfoShow(CString(rows(0).Item("Hilfecode1")))
        End If

        If rows.Length = 1 Then
            Dim FieldAttr As Type_FieldAttr
            ' Vertical position just above the current row: grid top plus header height plus one
            ' row height per visible row up to and including the current one, minus 13. Example:
            ' Top 10, header 20, rows 22 high, current row 5 with row 3 first displayed gives 10 +
            ' 20 + 22 × 3 − 13 = 83, and the menu is placed at 75.
            n = dgv.Top + dgv.ColumnHeadersHeight + dgv.RowTemplate.Height * (dgv.CurrentRow.Index - dgv.FirstDisplayedScrollingRowIndex + 1) - 13
            Enab = False
            Dim xc As Integer = 0
            Dim temp As String = ""
            Dim j As Integer = dgv.FirstDisplayedScrollingColumnIndex
            Dim hcplain As String = CString(rows(0)(W(2077)))
            Dim hcbez As String = CString(rows(0)(W(2046)))

            FieldAttr = Nothing
            Field_GetAttributes(F, FieldName, FieldAttr)
            ' Attributes are read on every enter, so MaxLength_Akt follows the field just entered.
            MaxLength_Akt = FieldAttr.MaxLen

            ' Adds up the widths of visible columns from the first displayed column until the
            ' current field's column is found, giving its horizontal offset. The loop also stops
            ' once j reaches ColumnCount - 1. Example: visible widths 80 and 120 before the field
            ' give xc = 200.
            Do
                Enab = dgv.Columns(j).Name = FieldName

                If Not Enab Then
                    If dgv.Columns(j).Visible Then xc += dgv.Columns(j).Width
                    j += 1
                End If
            Loop Until Enab Or j = dgv.ColumnCount - 1

            ' Horizontal position: grid left plus the summed widths plus the row header width plus
            ' 2. With Left 5, xc 200 and row headers 40, this gives 247.
            Dim m As Integer = dgv.Left + xc + dgv.RowHeadersWidth + 2
            RessourceMenu_Show(Nothing, rows(0), m, n - 8, True, False, False)
        End If
    End Sub

    Private Sub DataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub


    ''' <summary>
    ''' True only when every cell of the row is selected. The loop stops at the first unselected
    ''' cell, and a grid without columns yields True.
    ''' </summary>
    Private Function dgv_AllColumnsSelected(ByVal dgv As DataGridView, ByVal RowIdx As Integer) As Boolean
        Dim allselected As Boolean = True
        For i = 0 To dgv.ColumnCount - 1
            allselected = allselected And dgv.Rows(RowIdx).Cells(i).Selected
            If Not allselected Then Exit For
        Next
        Return allselected
    End Function

    ''' <summary>
    ''' Swaps the single selected row with the row below it, cell by cell, and moves the selection
    ''' down with it. Nothing happens with fewer than two rows, or with zero or several selected
    ''' rows.
    ''' </summary>
    Private Sub dgv_RowsMoveDown(ByVal dgv As DataGridView)
        Dim RowIdx As Integer
        Dim h As Object = Nothing
        Dim hp As Object = Nothing
        If dgv Is Nothing Then Exit Sub

        If dgv.Rows.Count < 2 Then Exit Sub

        If dgv.SelectedRows.Count <> 1 Then Exit Sub

        RowIdx = dgv.SelectedRows(0).Index

        ' The final grid row is treated as the new-row placeholder, so the row at Count - 2 is the
        ' last real row and cannot move down.
        If RowIdx = dgv.Rows.Count - 2 Then Exit Sub

        For i = 0 To dgv.Columns.Count - 1
            h = dgv.Rows(RowIdx + 1).Cells(i).Value
            hp = dgv.Rows(RowIdx).Cells(i).Value
            If dgv.Columns(i).Name = W(2006) Then
                dgv.Rows(RowIdx).Cells(i).Value = -10000
                dgv.Rows(RowIdx + 1).Cells(i).Value = -10001
            End If


            ' h and hp were read before any write, so each row receives the other's original
            ' value.
            dgv.Rows(RowIdx + 1).Cells(i).Value = hp
            dgv.Rows(RowIdx).Cells(i).Value = h
        Next

        For Each row As DataGridViewRow In dgv.SelectedRows
            row.Selected = False
        Next

        dgv.Rows(RowIdx + 1).Selected = True

    End Sub

    ''' <summary>
    ''' Builds one merged row from a group in dt_cumul and appends it to the grid. LineIdx is the
    ''' group's last row with a key, and Verdichtung is how many rows were merged.
    ''' </summary>
    Private Sub InsertLine(ByVal dgv As DataGridView, ByVal SumFields As String(), ByVal SumFieldsStellen As Integer(),
                           ByVal CumulFields As String(), ByVal ReplaceFields As String(), _
                           ByVal Vals As Object(), ByVal dt_cumul As DataTable, ByVal LineIdx As Integer, _
                            ByVal Verdichtung As Integer)
        Dim sumfld As Boolean
        Dim fieldname As String, c As Integer, k As Integer, fieldName2 As String
        If LineIdx >= 0 Then
            ' Vals is indexed here by dt_cumul column position but by grid column index elsewhere,
            ' so both column orders have to match. Summed columns keep their accumulated total,
            ' rounded to the digit count at the same position in SumFieldsStellen. Every other
            ' column takes the text of row LineIdx.
            For c = 0 To dt_cumul.Columns.Count - 1
                fieldname = dt_cumul.Columns(c).ColumnName.ToUpper
                sumfld = False
                For k = 0 To SumFields.Length - 1
                    sumfld = SumFields(k).ToUpper = fieldname
                    If sumfld Then
                        Vals(c) = Double_Round(CDouble(Vals(c)), SumFieldsStellen(k))
                        Exit For
                    End If
                Next
                If Not sumfld Then
                    Vals(c) = CString(dt_cumul.Rows(LineIdx).Item(c))
                End If
            Next
            ' Key columns are then copied again, trimmed, by their grid column index.
            For i = 0 To CumulFields.Length - 1
                fieldName2 = CumulFields(i)
                Dim idx As Integer
                idx = dgv.Columns(fieldName2).Index
                Vals(idx) = CString(dt_cumul.Rows(LineIdx).Item(fieldName2)).Trim
            Next

        End If

        ' Each entry is the target column followed by fallback formulas, separated by "^". When
        ' several rows were merged or the target is empty, the formulas are tried in order through
        ' FormelWerte until one yields non-empty text or the last is reached. Example:
        ' "Artikelnummer^%{verdichtet}%" has one formula, so the loop ends at j = 1; the
        ' Warenbezeichnung entry tries its second formula only when the first gives empty text.
        For i = 0 To ReplaceFields.Length - 1
            Dim replaceField As String = ReplaceFields(i)
            Dim fieldName1() As String = replaceField.Split("^"c)
            Dim fieldnameout As String = fieldName1(0)
            Dim idx As Integer
            idx = dgv.Columns(fieldnameout).Index
            Dim val As String = CString(Vals(idx)).Trim

            Dim j As Integer = 0
            Dim Fertig As Boolean = False
            If Verdichtung > 1 Or val = "" Then
                Dim formel As String
                Do
                    j += 1
                    formel = ExtractItem(j, replaceField, "^", True)
                    Vals(idx) = FormelWerte(dt_cumul, LineIdx, formel, False, 0, 0, Nothing)
                    If CString(Vals(idx)).Trim <> "" Or j = fieldName1.Length - 1 Then
                        Fertig = True
                    End If
                Loop Until Fertig
            End If
        Next

        ' The merged row always receives a fresh ID from dgv_NextID in the column named by
        ' W(2006), overriding any copied value.
        Vals(dgv.Columns(W(2006)).Index) = dgv_NextID(dgv)
        dgv_AppendRow(dgv, Vals)

    End Sub

    ''' <summary>
    ''' Selects every row when none is selected and deletes the selected rows from the grid. It then
    ''' appends one merged row per run of equal key values, taken from a snapshot built before the
    ''' deletion.
    ''' </summary>
    Private Sub dgv_CumulateRows(ByVal dgv As DataGridView)
        Dim summenFelder As String()
        F.List_Details.AcceptChanges()

        Dim dt As DataTable = DataTable_FromDataGridView(dgv, True)
        ' Drops the snapshot's last row, matching the trailing grid row that other methods treat
        ' as the new-row placeholder.
        dt.Rows(dt.Rows.Count - 1).Delete()

        Dim summenStellen() As Integer
        Dim dt_cumul As DataTable
        Dim SumFields, ReplaceFields As String()
        Dim selectflds() As Type_FldVal
        Dim fieldVal() As Object

        Dim lineidxstart As Integer
        Dim lineidx As Integer
        Dim lastidx As Integer = -1
        Dim fieldName As String, val As String


        If dgv.SelectedRows.Count = 0 Then
            For Each row As DataGridViewRow In dgv.Rows
                row.Selected = True
            Next

        End If

        dgv_DeleteRows(dgv, True)

        ' Key fields: rows whose trimmed values of these fields concatenate to the same text form
        ' one group.
        summenFelder = {"Warennummer", "Warennummer_TARIC", "Warennummer_Zusatz1", "Warennummer_Zusatz2", _
                          "Warennummer_nat", "Verfahren 1", "Verfahren 2", "Ursprungsbundesland", "Vorpapierart"}

        ' Summed fields. summenStellen gives their rounding digits by position (2, 0, 3, 3); its
        ' last two entries are not used by the four sums.
        SumFields = {"Statistischer Wert", "Statistische Menge", "Eigenmasse", "Rohmasse"}

        ReplaceFields = {"Artikelnummer^%{verdichtet}%", "Warenbezeichnung" & "^=0|Warenbezeichnungen|Text|Kürzel([Warennummer];')" _
                         & "^=1|Warenbezeichnung|Bezeichnung|Code([Warennummer];')"}
        summenStellen = {2, 0, 3, 3, 3, 3}
        selectflds = Nothing
        For i = 0 To summenFelder.Length - 1
            TypeFldVal_Set(selectflds, summenFelder(i))
        Next i
        dt_cumul = DataTable_Select(dt, Nothing, Nothing, selectflds, False)
        fieldName = ""
        val = ""
        lineidxstart = 0
        ReDim fieldVal(dgv.Columns.Count - 1)
        ' Only consecutive rows with the same key are merged, so grouping depends on the row order
        ' DataTable_Select returns. Rows whose key fields are all empty are skipped.
        For lineidx = 0 To dt_cumul.Rows.Count - 1
            val = ""
            For i = 0 To summenFelder.Length - 1
                val += CString(dt_cumul.Rows(lineidx).Item(summenFelder(i))).Trim
            Next

            If val <> "" Then
                ' A key change closes the previous group, which is written with its row count as
                ' Verdichtung; the sums then restart from the current row. Example: keys A, A, B
                ' count up to 2 for A, then at B one merged A row is written with Verdichtung 2.
                ' The B row is written after the loop with Verdichtung 1.
                If val <> fieldName And lastidx >= 0 Then
                    ' Non-summed fields of the merged line come from row lastidx, the last row
                    ' with a key in the group just closed.
                    InsertLine(dgv, SumFields, summenStellen, summenFelder, ReplaceFields, fieldVal, dt_cumul, lastidx, lineidxstart)
                    lineidxstart = 1
                    ReDim fieldVal(dgv.Columns.Count - 1)
                    For i = 0 To SumFields.Length - 1
                        Dim idx As Integer
                        idx = dgv.Columns(SumFields(i)).Index
                        fieldVal(idx) = Double_Round(CDouble(dt_cumul.Rows(lineidx).Item(SumFields(i))), summenStellen(i))
                    Next
                Else
                    lineidxstart += 1

                    For i = 0 To SumFields.Length - 1
                        Dim idx As Integer
                        idx = dgv.Columns(SumFields(i)).Index
                        ' Each addend is rounded before it is added, so the total is a sum of
                        ' rounded values. The first row of the first group adds to an empty slot,
                        ' which VB treats as zero.
                        fieldVal(idx) += Double_Round(CDouble(dt_cumul.Rows(lineidx).Item(SumFields(i))), summenStellen(i))
                    Next

                End If

                fieldName = val
                lastidx = lineidx
            End If
        Next
        ' The last group has no following key change, so it is written here. lastidx stays -1 when
        ' no row has a key, and then nothing is appended.
        If lastidx >= 0 Then
            InsertLine(dgv, SumFields, summenStellen, summenFelder, ReplaceFields, fieldVal, dt_cumul, lastidx, lineidxstart)
        End If

    End Sub

    ''' <summary>
    ''' Resolves the DataTable behind the grid. For a BindingSource it is the table named like the
    ''' grid in its DataSet; for a direct DataTable it is that table; otherwise Nothing. DirectCast
    ''' throws when the BindingSource's DataSource is not a DataSet.
    ''' </summary>
    Private Function dgv_GetDataTableFromBindingSource(ByVal dgv As DataGridView) As DataTable
        If TypeOf dgv.DataSource Is BindingSource Then
            Dim bs As BindingSource = CType(dgv.DataSource, BindingSource)
            Dim ds As DataSet = DirectCast(bs.DataSource, DataSet)

            Return ds.Tables(dgv.Name)
        ElseIf TypeOf dgv.DataSource Is DataTable Then
            Return CType(dgv.DataSource, DataTable)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds one row to the bound table, with value i going to grid column i. Blank or
    ''' whitespace-only values are stored as DBNull.
    ''' </summary>
    Private Sub dgv_AppendRow(ByVal dgv As DataGridView, ByVal Vals() As Object)
        Dim dt As DataTable = dgv_GetDataTableFromBindingSource(dgv)
        Dim aNewRow As DataRow
        aNewRow = dt.NewRow
        For i = 0 To Vals.Length - 1
            If CString(Vals(i)).Trim <> "" Then
                aNewRow.Item(dgv.Columns(i).Name) = Vals(i)
            Else
                aNewRow.Item(dgv.Columns(i).Name) = DBNull.Value
            End If
        Next
        dt.Rows.Add(aNewRow)

        ' The new row is checked at Rows.Count - 2, the row just above the trailing placeholder
        ' row.
        AddLineErrors(dgv, dgv.Rows.Count - 2)
    End Sub

    ''' <summary>
    ''' True when any grid column has exactly one same-named control on the form, searched
    ''' recursively, and that control is disabled. Columns with no match or several matches are
    ''' ignored.
    ''' </summary>
    Private Function dgv_RelatedFieldsAreDisabled(ByVal dgv As DataGridView) As Boolean
        If dgv Is Nothing Then Return False

        Dim ctrls() As Control
        Dim cntrlname As String
        For i = 0 To dgv.Columns.Count - 1
            cntrlname = dgv.Columns(i).Name.Trim
            If cntrlname <> "" Then
                ctrls = Me.Controls.Find(cntrlname, True)
                If ctrls.Length = 1 AndAlso Not ctrls(0).Enabled Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Starts line-change mode, which dgv_UpdateRow ends. Disabled related input controls are
    ''' enabled; otherwise the grid selection is cleared.
    ''' </summary>
    Private Sub dgv_NewRow(ByVal dgv As DataGridView)
        If dgv Is Nothing Then Exit Sub
        AktLineChangeMode = True
        Dim b As Boolean
        b = dgv_RelatedFieldsAreDisabled(dgv)
        If b Then
            dgv_EnableRelatedFields(dgv, True)
        Else
            dgv.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Appends copies of the selected rows with consecutive new IDs in the column named by W(2006).
    ''' If dgv_NextID returns 7 and three rows are selected, the copies get 7, 8 and 9. Other values
    ''' are copied cell by cell from each source row.
    ''' </summary>
    Private Sub dgv_CopyRows(ByVal dgv As DataGridView)
        If dgv.SelectedRows.Count = 0 Then Exit Sub
        Dim approws(dgv.SelectedRows.Count - 1) As DataGridViewRow
        Dim aNewid As Long = dgv_NextID(dgv)
        For i = 0 To dgv.SelectedRows.Count - 1
            Dim r As DataGridViewRow = New DataGridViewRow
            r = CType(dgv.SelectedRows(i).Clone, DataGridViewRow)
            For c = 0 To dgv.Columns.Count - 1
                Dim fld As String = dgv.Columns(c).Name
                If fld = W(2006) Then
                    r.Cells(c).Value = aNewid
                    aNewid += 1
                Else
                    r.Cells(c).Value = dgv.SelectedRows(i).Cells(fld).Value
                End If
            Next
            approws(i) = r
        Next

        dgv_AppendRows(dgv, approws)

    End Sub

    ''' <summary>
    ''' Writes the related input fields into the grid, passing whether exactly one row is selected.
    ''' It then refreshes the related combo box, sets menu item states and ends the line-change mode
    ''' begun by dgv_NewRow.
    ''' </summary>
    Private Sub dgv_UpdateRow(ByVal dgv As DataGridView, ByRef FieldNameFirst As String)
        dgv_AddRowFromRelatedFields(dgv, dgv.SelectedRows.Count = 1, FieldNameFirst)
        dgv_FillRelatedComboBox(dgv)

        Mnu.Function_ToolStripItemsStatus(6006, MENUITEM_STATUS.Enabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(6007, MENUITEM_STATUS.Enabled, "", "", Nothing)

        Mnu.Function_ToolStripItemsStatus(6002, MENUITEM_STATUS.Enabled, "", "", Nothing)

        AktLineChangeMode = False
    End Sub

    ''' <summary>
    ''' Validates every cell of one row with Field_CheckColumn, using a 1-based row number. Each
    ''' collected error is written with its message into the error protocol, then the protocol
    ''' header is refreshed.
    ''' </summary>
    Private Sub AddLineErrors(ByVal dgv As DataGridView, ByVal RowIndex As Integer)
        Dim ErrColl As List(Of Type_Error)
        ErrColl = New List(Of Type_Error)

        Dim MsgErr As String
        For j = 0 To dgv.ColumnCount - 1
            If Field_CheckColumn(dgv.Name, RowIndex + 1, dgv.Columns(j).Name, CString(dgv.Rows(RowIndex).Cells(j).Value), ErrColl) Then
            End If
        Next
        If ErrColl IsNot Nothing Then
            For j = 0 To ErrColl.Count - 1
                With ErrColl(j)
                    MsgErr = F.GetErrMessage(.FeldInhalt, .Code)

                    Field_UpdateErrorProtokoll(.TableName, .FieldName, .Index, .Code, MsgErr)
                End With
            Next
        End If
        Field_ProtokollHeaderText()
    End Sub

    ''' <summary>
    ''' Appends the given rows to the bound table and checks each one right after it is added.
    ''' Unlike dgv_AppendRow, values are not trimmed before the empty check, so only empty text
    ''' becomes DBNull.
    ''' </summary>
    Private Sub dgv_AppendRows(ByVal dgv As DataGridView, ByVal approws() As DataGridViewRow)

        Dim dt As DataTable

        dt = dgv_GetDataTableFromBindingSource(dgv)

        Dim dr As DataRow
        For i = 0 To approws.Length - 1
            dr = dt.NewRow
            For j = 0 To approws(i).Cells.Count - 1
                If CString(approws(i).Cells(j).Value) = "" Then
                    dr.Item(dgv.Columns(j).Name) = DBNull.Value
                Else
                    dr.Item(dgv.Columns(j).Name) = approws(i).Cells(j).Value
                End If
            Next
            dt.Rows.Add(dr)

            AddLineErrors(dgv, dgv.Rows.Count - 2)
        Next

    End Sub

    ''' <summary>
    ''' Copies the selected rows with their values into dgvcut, resized to the selection count, then
    ''' deletes them from the grid. With no selection, dgvcut is left untouched and nothing is
    ''' deleted.
    ''' </summary>
    Private Sub dgv_CutRows(ByVal dgv As DataGridView, ByRef dgvcut() As DataGridViewRow)
        If dgv.SelectedRows.Count = 0 Then Exit Sub
        ReDim dgvcut(dgv.SelectedRows.Count - 1)

        Dim row As DataGridViewRow

        For i = 0 To dgv.SelectedRows.Count - 1
            row = CType(dgv.Rows(dgv.SelectedRows(i).Index).Clone, DataGridViewRow)

            For j = 0 To row.Cells.Count - 1
                row.Cells(j).Value = dgv.Rows(dgv.SelectedRows(i).Index).Cells(j).Value
            Next
            dgvcut(i) = row
        Next
        dgv_DeleteRows(dgv, True)
    End Sub

    ''' <summary>
    ''' Loads detail values into the grid. Detail rows whose Ctr equals the ID from the grid's Tag
    ''' row are placed by their 1-based Position, and each writes one cell.
    ''' </summary>
    Private Sub dgv_Fill(ByVal dgv As DataGridView, ByVal formProps As COMFormProps)
        Dim il As Integer, id As Long
        Dim p As Integer

        Dim drm As DataRow
        drm = dgv.Tag
        ' The Tag must hold a DataRow even for form type 1, because the ID is read before the
        ' early exits.
        id = CInteger(drm(W(2006)))

        il = 0


        If formProps.FormTyp = 1 Then Exit Sub
        If formProps.List_GridDetails Is Nothing OrElse formProps.List_GridDetails.Rows.Count = 0 Then Exit Sub

        Dim dr() As DataRow
        dr = formProps.List_GridDetails.Select("Ctr = " & id.ToString)
        For i = 0 To dr.Length - 1
            p = CInteger(dr(i).Item("Position"))
            ' A row is added only when Position exceeds the previous one, so details must arrive
            ' sorted by Position, starting at 1 and rising by at most one. Example: positions 1,
            ' 1, 2 add two rows, filling row 0 twice and row 1 once.
            If p > il Then
                dgv.Rows.Add()
            End If
            Dim fieldname2 As String = CString(dr(i)(W(2032)))
            ' Details naming a column the grid lacks are skipped.
            If dgv.Columns.Contains(fieldname2) Then
                dgv.Rows(p - 1).Cells(fieldname2).Value = CString(dr(i)(W(2059)))

            End If
            il = p

        Next

    End Sub

    ''' <summary>
    ''' For form type 1, a text box is full when its text length reaches MaxLength, and a MaxLength
    ''' of 0 counts as never full. For other form types, the result of TextBox_GetLines decides.
    ''' Controls other than text boxes are never full.
    ''' </summary>
    Function Field_IsFull(ByVal ctrl As Control) As Boolean
        If F.FormTyp = 1 Then
            If TypeOf ctrl Is TextBox Then
                Dim tb As TextBox = ctrl
                If tb.MaxLength = 0 Then Return False
                Return tb.Text.Length >= tb.MaxLength
            Else
                Field_IsFull = False
            End If
        Else
            If TypeOf ctrl Is TextBox Then
                Dim cntLines As Double = 0
                Dim startLine As Integer = 0
                Dim txtLines() As String = Nothing
                Return TextBox_GetLines(ctrl, cntLines, startLine, txtLines)

            Else
                Return False
            End If

        End If
    End Function


    ''' <summary>
    ''' Looks up a control by field name anywhere on the form after removing one leading "[" and one
    ''' trailing "]", so "[Kunde]" becomes "Kunde". Names starting with "*" return Nothing.
    ''' </summary>
    Private Function rtb_Find(ByVal FieldName As String) As Control
        ' Any error, such as an empty name or no matching control, jumps to L0 and returns
        ' Nothing.
        On Error GoTo L0
        If FieldName.StartsWith("[") Then FieldName = FieldName.Substring(1, (Len(FieldName) - 1))
        If FieldName.EndsWith("]") Then FieldName = FieldName.Substring(0, (Len(FieldName) - 1))

        If FieldName.Substring(0, 1) <> "*" Then
            Return Me.Controls.Find(FieldName, True)(0)
        Else
            Return Nothing
        End If
L0:
        Return Nothing
    End Function

End Class
