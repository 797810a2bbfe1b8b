' Keeps each DataGridView on the form in step with the input controls whose names match its column
' names. A selected row is copied into those controls, and their text is copied back as a new or
' changed row. Controls are found with Controls.Find and are used only when exactly one match
' exists. The Updating flag is raised while rows are written, so RowEnter and SelectionChanged
' ignore the changes this triggers. Each grid's menu item states are recomputed by dgv_ControlMenu
' after loading, clearing or selecting, and the search grid's selection rebuilds F.RecDef and
' drives navigation.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports WeifenLuo.WinFormsUI

Partial Public Class WinFormular
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Together with GridClicked, decides in DataGridView_CellValidated whether F.ZuSpeichern is
    ''' recomputed from DataSet_Changed.
    ''' </summary>
    Private _KeyPressed As Boolean

    ''' <summary>
    ''' Cleared while dgv_LoadRelatedFields fills the controls and set again when it ends.
    ''' </summary>
    Private ModeShowMenus As Boolean
    ''' <summary>
    ''' Passed to F.Field_CheckValue when a grid cell is validated.
    ''' </summary>
    Private FieldListMode As Boolean
    ''' <summary>
    ''' The search grid's selection rebuilds F.RecDef and navigates only while this is True.
    ''' </summary>
    Private GridSearchLoaded As Boolean

    ''' <summary>
    ''' Per-grid menus, looked up by dgv_GetRelatedMenuIndex through a MenuName equal to the grid
    ''' name plus "TOOL".
    ''' </summary>
    Private MnuGrids() As WINMenu

    ''' <summary>
    ''' DataGridView_CellValidated returns at once until this is True.
    ''' </summary>
    Private FormLoaded As Boolean
    Private GridClicked As Boolean
    ''' <summary>
    ''' Grid whose cells DataGridView_CellValidating skips.
    ''' </summary>
    Private GridError As DataGridView

    ''' <summary>
    ''' Set False for the duration of dgv_FillRelatedComboBox and True afterwards.
    ''' </summary>
    Private SetCurrentCellMode As Boolean
    ''' <summary>
    ''' When True, entering a row first saves the row being left through SaveLine.
    ''' </summary>
    Private AktLineChangeMode As Boolean
    ''' <summary>
    ''' Raised while dgv_AddRowFromRelatedFields writes to the grid, so RowEnter and
    ''' SelectionChanged return without acting.
    ''' </summary>
    Private Updating As Boolean
    ''' <summary>
    ''' While True, DataGridView_SelectionChanged does nothing.
    ''' </summary>
    Private FormularNeuClicked As Boolean

#Region "Datagrid-Formatieren"


#Region "Datagrid-Formatieren: Folgefunktionen"


#End Region

#Region "Datagrid-Formatieren: Auffüllen"

#Region "DataGridView: AddRow, UpdateRow"
    ''' <summary>
    ''' Collects the text of each control named after a grid column into one value per column and
    ''' empties those controls. In UpdateMode the values overwrite the selected row; otherwise they
    ''' are appended as a new row with the next ID. FieldNameFirst returns the Feldname of the field
    ''' with the smallest row count.
    ''' </summary>
    Private Sub dgv_AddRowFromRelatedFields(ByVal dgv As DataGridView, ByVal UpdateMode As Boolean, ByRef FieldNameFirst As String)
        Dim ctls() As Control
        Dim Line(dgv.Columns.Count - 1) As String
        Dim lineFilled As Boolean = False
        ' Starting value for the minimum search, so a field must report less than 1000 to become
        ' FieldNameFirst; otherwise FieldNameFirst stays "".
        Dim rowCount As Integer = 1000
        Dim inputRow As DataRow
        Dim inputRowCount As Integer
        FieldNameFirst = ""
        For jj As Integer = 0 To dgv.Columns.Count - 1
            Line(jj) = ""
            Dim FieldName As String = dgv.Columns(jj).Name.Trim
            If FieldName = "" Then Continue For
            If FieldName.ToUpper = W(2006) Then ' Identifikation
                If UpdateMode Then
                    ' Nothing to do. This field is ID. It cant be changed.
                Else
                    ' The ID cell is filled here but does not count towards lineFilled, so a line
                    ' holding only a new ID is treated as empty.
                    Line(jj) = CStr(dgv_NextID(dgv))
                End If
            Else
                ctls = Me.Controls.Find(FieldName, True)
                If ctls.Length = 1 Then
                    inputRow = CType(ctls(0).Tag, DataRow)
                    Dim tableName As String = CString(inputRow(W(2077))) ' TableName
                    Dim Feldname As String = CString(inputRow("Feldname"))
                    Dim attr As New Type_FieldAttr
                    inputRowCount = 0

                    Dim inputMaxRows As Boolean = True
                    ' Only the first column may use its W(2040) value, and only when that value is
                    ' non-empty. In that case that number plus one replaces the W(2050) value plus
                    ' one.
                    If jj = 0 Then
                        Dim inputRowGroup As String = CString(inputRow(W(2040)))
                        If inputRowGroup <> "" Then inputMaxRows = False
                    End If
                    If inputMaxRows Then
                        inputRowCount = CInteger(inputRow(W(2050))) + 1 ' MaxZeilen
                    Else
                        inputRowCount = CInteger(inputRow(W(2040))) + 1 ' RowOrder
                    End If
                    ' Strict less-than, so on a tie the earlier column keeps FieldNameFirst.
                    ' Example: column 0 with W(2040)=2 gives 3 and column 1 with W(2050)=5 gives
                    ' 6, so column 0's Feldname is returned.
                    If inputRowCount < rowCount Then
                        rowCount = inputRowCount
                        FieldNameFirst = Feldname
                    End If

                    Field_GetAttributes(F, Feldname, attr)
                    ' Text is passed through F.Field_FormatText before it is stored. The grid
                    ' therefore receives the formatted form, and the control is emptied right
                    ' after.
                    If attr.FormatHandle <> 0 Or attr.FeldTyp <> "" Then
                        ctls(0).Text = CString(F.Field_FormatText(ctls(0).Text, attr.FormatHandle, attr.MultiLine, attr.FeldTyp))
                    End If
                    Line(jj) = ctls(0).Text.TrimEnd
                    ctls(0).Text = ""
                End If
                lineFilled = lineFilled Or Line(jj) <> ""
            End If
        Next
        ' Keeps the row and selection handlers from reacting while the grid changes.
        Updating = True
        If UpdateMode Then
            ' Writes straight into the bound DataTable at the index of the first selected row, so
            ' a selection must exist. Blank values become DBNull, and each column is addressed by
            ' its trimmed upper-case name.
            Dim dt As DataTable = dgv_GetDataTableFromBindingSource(dgv)
            For jj As Integer = 0 To dgv.Columns.Count - 1
                If dgv.Columns(jj).Name.Trim.ToUpper <> W(2006) Then ' Identification Unchangable
                    If Line(jj).Trim = "" Then
                        dt.Rows(dgv.SelectedRows(0).Index)(dgv.Columns(jj).Name.Trim.ToUpper) = DBNull.Value
                    Else
                        dt.Rows(dgv.SelectedRows(0).Index)(dgv.Columns(jj).Name.Trim.ToUpper) = Line(jj)
                    End If
                End If
            Next
        Else
            ' A message is shown instead of appending when every non-ID control was empty.
            If lineFilled Then
                dgv_AppendRow(dgv, Line)
            Else
                ShowMessage("Bitte füllen Sie mindestens ein Feld aus.")
            End If
        End If
        Updating = False
        ' Leaves no row selected, so later menu updates see SelectedRows.Count = 0.
        dgv.ClearSelection()
    End Sub


#End Region

#End Region

#Region "Datagrid-Formatieren: Leeren"
    ''' <summary>
    ''' Enables or disables every control named after one of the grid's columns. The background is
    ''' set to white in both states, so locked fields look the same as editable ones.
    ''' </summary>
    Private Sub dgv_EnableRelatedFields(ByVal dgv As DataGridView, ByVal Enable As Boolean)

        For jj As Integer = 0 To dgv.Columns.Count - 1
            Dim FieldName As String = dgv.Columns(jj).Name.Trim
            If FieldName = "" Then Continue For
            Dim ctls() As Control = Me.Controls.Find(FieldName, True)
            If ctls.Length = 1 Then
                ctls(0).Enabled = Enable
                If Enable Then
                    ctls(0).BackColor = Color.White
                Else
                    ctls(0).BackColor = Color.White
                End If
            End If
        Next
    End Sub

    Private Sub EnableTools(ByVal t As ToolStrip)
    End Sub
#End Region
#End Region

#Region "Datagrid"

#Region "Datagrid: Tag ist EC_Formulars"
    ''' <summary>
    ''' Returns the MnuGrids index of the menu named after the grid plus "TOOL", or -1 when the
    ''' array is Nothing or no name matches. On a match it also stores the form's single ToolStrip
    ''' of that name as the menu's first tool.
    ''' </summary>
    Private Function dgv_GetRelatedMenuIndex(ByVal dgv As DataGridView) As Integer
        If MnuGrids Is Nothing Then Return -1
        For ii As Integer = 0 To MnuGrids.Length - 1
            If MnuGrids(ii).MenuName = dgv.Name & "TOOL" Then
                Dim ctls() As Control = Me.Controls.Find(dgv.Name & "TOOL", True)
                If ctls.Length = 1 Then MnuGrids(ii).tools(0) = CType(ctls(0), ToolStrip)
                Return ii
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Turns off the four items that dgv_ControlMenu uses as its baseline and leaves 6008
    ''' untouched. Does nothing when the grid has no menu.
    ''' </summary>
    Private Sub dgv_DisableAllMenuItems(ByVal dgv As DataGridView)
        Dim ii As Integer = dgv_GetRelatedMenuIndex(dgv)
        If ii < 0 Then Return
        If MnuGrids Is Nothing Then Exit Sub
        MnuGrids(ii).Function_ToolStripItemsStatus(6007, MENUITEM_STATUS.Disabled, "", "", Nothing)
        MnuGrids(ii).Function_ToolStripItemsStatus(6002, MENUITEM_STATUS.Disabled, "", "", Nothing)
        MnuGrids(ii).Function_ToolStripItemsStatus(6006, MENUITEM_STATUS.Disabled, "", "", Nothing)
        MnuGrids(ii).Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.Disabled, "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Derives the grid's read-only state from FieldMode and the MenuItems value in its Tag row,
    ''' then sets the state of each menu item. EditMode is True after a row was loaded into the
    ''' controls and False after they were cleared.
    ''' </summary>
    Private Sub dgv_ControlMenu(ByVal dgv As DataGridView, ByVal EditMode As Boolean)
        Dim ii As Integer
        Dim dr As DataRow
        dr = CType(dgv.Tag, DataRow)
        ' Readonly: grid.allowusertoaddrows = grid.readonly = True
        dgv.ReadOnly = FieldMode = 0
        If CInteger(dr("MenuItems")) < 0 Then
            dgv.ReadOnly = True
        End If
        dgv.AllowUserToAddRows = Not dgv.ReadOnly
        dgv.AllowUserToDeleteRows = Not dgv.ReadOnly

        ii = dgv_GetRelatedMenuIndex(dgv)
        If ii < 0 Then Return
        If (MnuGrids Is Nothing = False) Then
            Dim regelFelder As String = CString(dr("CumulFields")).Trim

            ' Item 6008 depends on CumulFields. It is DontCare when CumulFields is empty or
            ' FieldMode is 0, Normal with more than one row or selected row, and otherwise
            ' Disabled. Example: CumulFields set, FieldMode 1, one row → Disabled.
            If regelFelder = "" Or FieldMode = 0 Then
                MnuGrids(ii).Function_ToolStripItemsStatus(6008, MENUITEM_STATUS.DontCare, "", "", Nothing)
            ElseIf dgv.SelectedRows.Count > 1 Or dgv.Rows.Count > 1 Then
                MnuGrids(ii).Function_ToolStripItemsStatus(6008, MENUITEM_STATUS.Normal, "", "", Nothing)
            Else
                MnuGrids(ii).Function_ToolStripItemsStatus(6008, MENUITEM_STATUS.Disabled, "", "", Nothing)
            End If

            ' Program mode 5 overrides the choice above.
            If glb_Par.ProgrammMode = 5 Then
                MnuGrids(ii).Function_ToolStripItemsStatus(6008, MENUITEM_STATUS.DontCare, "", "", Nothing)
            End If
            ' Baseline states that the calls below override, so the order matters. For example, in
            ' EditMode with MenuItems = 1, item 6006 is set Normal with the caption "Ändern" and
            ' then ends as DontCare.
            MnuGrids(ii).Function_ToolStripItemsStatus(6007, MENUITEM_STATUS.Disabled, "", "", Nothing)
            MnuGrids(ii).Function_ToolStripItemsStatus(6002, MENUITEM_STATUS.Disabled, "", "", Nothing)
            MnuGrids(ii).Function_ToolStripItemsStatus(6006, MENUITEM_STATUS.Disabled, "Neu", "Neuen Datensatz hinzufügen", Nothing)
            MnuGrids(ii).Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.Normal, "", "", Nothing)
            If dgv.ReadOnly = False Then
                If EditMode Then
                    MnuGrids(ii).Function_ToolStripItemsStatus(6006, MENUITEM_STATUS.Normal, "Ändern", "Ausgewählten Datensatz ändern", Nothing)
                    MnuGrids(ii).Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.Disabled, "", "", Nothing)
                End If
                If dgv.SelectedRows.Count > 0 Then
                    MnuGrids(ii).Function_ToolStripItemsStatus(6007, MENUITEM_STATUS.Normal, "", "", Nothing)
                    MnuGrids(ii).Function_ToolStripItemsStatus(6002, MENUITEM_STATUS.Normal, "", "", Nothing)
                End If

                Dim dr2 As DataRow = CType(dgv.Tag, DataRow)
                If CInteger(dr2("MenuItems")) = 1 Then
                    MnuGrids(ii).Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.DontCare, "", "", Nothing)
                    MnuGrids(ii).Function_ToolStripItemsStatus(6006, MENUITEM_STATUS.DontCare, "", "", Nothing)
                End If

                ' Item 6005 is disabled when the controls are empty or unchanged compared with
                ' AktLineVorher.
                If AktLine = "" Or AktLineVorher = AktLine Then
                    MnuGrids(ii).Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.Disabled, "", "", Nothing)
                End If
            Else
                MnuGrids(ii).Function_ToolStripItemsStatus(6005, MENUITEM_STATUS.Disabled, "", "", Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called with Nothing, it clears every control named in F.List_Fields whose GridVerweis is
    ''' set. Called with a grid, it clears only that grid's controls, re-enables them and resets its
    ''' menu to non-edit mode.
    ''' </summary>
    Private Sub dgv_ClearRelatedFields(ByVal dgv As DataGridView)
        Dim ctls() As Control
        If dgv Is Nothing Then
            For ii As Integer = 0 To F.List_Fields.Rows.Count - 1
                Dim FieldName As String = CString(F.List_Fields.Rows(ii)(W(2032))) ' Feldname
                Dim GridTag As String = CString(F.List_Fields.Rows(ii)("GridVerweis"))
                If GridTag <> "" Then
                    ctls = Me.Controls.Find(FieldName, True)
                    If ctls.Length = 1 Then
                        ctls(0).Text = ""
                    End If
                End If
            Next
        Else
            For jj As Integer = 0 To dgv.Columns.Count - 1
                Dim FieldName As String = dgv.Columns(jj).Name.Trim
                If FieldName = "" Then Continue For
                ctls = Me.Controls.Find(FieldName, True)
                If ctls.Length = 1 Then
                    ctls(0).Text = ""
                End If
            Next
            dgv_EnableRelatedFields(dgv, True)
            dgv_ControlMenu(dgv, False)
        End If
    End Sub

    ''' <summary>
    ''' Joins the end-trimmed texts of the matching controls without separators, for comparison with
    ''' AktLineVorher in SaveLine. Example: "Meier" and "12" give "Meier12". A Nothing grid gives
    ''' "".
    ''' </summary>
    Private Function Field_GetLineAkt(ByVal dgv As DataGridView) As String
        Dim ctls() As Control
        Dim Line As String

        Line = ""
        If dgv Is Nothing Then Return ""
        For jj As Integer = 0 To dgv.Columns.Count - 1
            Dim FieldName As String = dgv.Columns(jj).Name.Trim
            If FieldName = "" Then Continue For
            ctls = Me.Controls.Find(FieldName, True)
            If ctls.Length = 1 Then
                Line &= ctls(0).Text.TrimEnd
            End If
        Next
        Return Line
    End Function


    ''' <summary>
    ''' Copies the cells of row RowIdx into the matching controls and formats them. It then locks
    ''' the controls and switches the menu to edit mode. RowIdx must be a valid row index.
    ''' </summary>
    Private Sub dgv_LoadRelatedFields(ByVal dgv As DataGridView, ByVal RowIdx As Integer)
        ModeShowMenus = False
        Dim ctls() As Control
        Dim attr As New Type_FieldAttr
        For jj As Integer = 0 To dgv.Columns.Count - 1
            Dim FieldName As String = dgv.Columns(jj).Name.Trim
            If FieldName = "" Then Continue For
            ' fields with the same fieldname are not allowed.
            ctls = Me.Controls.Find(FieldName, True)
            If ctls.Length = 1 Then
                Dim indr As DataRow = CType(ctls(0).Tag, DataRow)
                Dim indrTableName As String = CString(indr(W(2077))) ' TableName
                Dim indrFeldname As String = CString(indr("Feldname"))
                attr = Nothing
                Field_GetAttributes(F, indrFeldname, attr)
                ctls(0).Text = CString(dgv.Rows(RowIdx).Cells(FieldName).Value)

                If attr.FormatHandle <> 0 Or attr.FeldTyp <> "" Then
                    ctls(0).Text = CString(F.Field_FormatText(ctls(0).Text, attr.FormatHandle, attr.MultiLine, attr.FeldTyp))
                End If
            End If
        Next
        dgv_EnableRelatedFields(dgv, False)
        dgv_ControlMenu(dgv, True)
        ModeShowMenus = True
    End Sub

#End Region

#Region "Datagrid: DataGridView"

#End Region

#End Region

#Region "DataGridView: Leeren"

#End Region

#Region "DataGridView: AddRow1, UpdateRow1"
    Private Sub DataGridView_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)
    End Sub

    ''' <summary>
    ''' Returns one more than the largest numeric value in the W(2006) column, skipping blank and
    ''' non-numeric cells. Example: 3, "", "A", 7 gives 8. With no numeric value the result is -1 +
    ''' 1 = 0. A Nothing grid, an empty grid or a missing column also give 0.
    ''' </summary>
    Private Function dgv_NextID(ByVal dgv As DataGridView) As Int64
        Dim valNew As Int64 = -1
        Dim val As Int64
        Dim valstr As String

        If dgv Is Nothing Then Return 0
        If dgv.Rows.Count = 0 Then Return 0 ' Neue Zeile in der Datatable lösst Exception aus
        If dgv.Columns.Contains(W(2006)) = False Then Return 0
        For rr As Integer = 0 To dgv.Rows.Count - 1
            valstr = CString(dgv.Rows(rr).Cells(W(2006)).Value)

            If (valstr <> "") Then
                If (IsNumeric(valstr)) Then
                    val = CLong(valstr)
                    If val > valNew Then
                        valNew = val
                    End If
                End If
            End If

        Next
        Return (valNew + 1)
    End Function

    ''' <summary>
    ''' Writes the row back through dgv_UpdateRow only when the controls' joined text differs from
    ''' AktLineVorher.
    ''' </summary>
    Private Sub SaveLine(ByVal dgv As DataGridView)
        Dim FieldNameFirst As String = ""
        If Field_GetLineAkt(dgv) <> AktLineVorher Then
            dgv_UpdateRow(dgv, FieldNameFirst)
        End If
    End Sub
#End Region

#Region "Datagrid-Formatieren: Leseroutine EC Formulare"


#End Region

#Region "Fillrecord"
    ''' <summary>
    ''' Refreshes the related combo box of each grid listed in F.List_FormGrids that resolves to
    ''' exactly one DataGridView on the form.
    ''' </summary>
    Private Sub dgv_FillRelatedComboBoxes()
        ' dr: grid.name: welche Datatable
        For ii As Integer = 0 To F.List_FormGrids.Rows.Count - 1
            Dim GridName As String = CString(F.List_FormGrids.Rows(ii)(W(2088))) ' GridName
            Dim ctls() As Control = Me.Controls.Find(GridName, True)
            If ctls.Length <> 1 Then Continue For
            If TypeOf (ctls(0)) Is DataGridView = False Then Continue For
            Dim dgv As DataGridView = CType(ctls(0), DataGridView)
            dgv_FillRelatedComboBox(dgv)
        Next
    End Sub
    ''' <summary>
    ''' Lists the grid's rows in the combo box named after the Tabellenname of its Tag row plus
    ''' "_Related". Each item is a numbered label followed by the configured column values.
    ''' </summary>
    Private Sub dgv_FillRelatedComboBox(ByVal dgv As DataGridView)
        Dim ctls() As Control
        Dim dr As DataRow
        ' Related DataGrid
        dr = CType(dgv.Tag, DataRow)

        Dim ShowFields() As String = Nothing
        Dim ViewColumn As Integer
        Dim Formatierung As Integer
        Dim ShowColCnt As Integer
        Dim ComboOption1 As Integer
        Dim ComboOption2 As Integer

        SetCurrentCellMode = False
        ' F.dgv_HasRelatedComboBox decides from the grid's ShowFields setting whether a combo box
        ' applies, and returns the field list in ShowFields.
        If F.dgv_HasRelatedComboBox(CString(dr("ShowFields")), ViewColumn, Formatierung, ShowColCnt, ComboOption1, ComboOption2, ShowFields) Then
            Dim tb As DataTable = DataTable_FromDataGridView(dgv, False)
            ' A table with zero or one row leaves the combo box as it is, including its old items.
            If Not DataTable_IsEmpty(tb) AndAlso tb.Rows.Count > 1 Then
                ctls = Me.Controls.Find(CString(dr("Tabellenname")) & "_Related", True)
                If ctls.Length > 0 Then
                    Dim cb As ComboBox
                    cb = CType(ctls(0), ComboBox)
                    cb.Items.Clear()
                    cb.Text = ""
                    For rowidx As Integer = 0 To tb.Rows.Count - 1
                        Dim aktString As String
                        ' Each label begins with the 1-based row number, passed to String_Fill
                        ' with '0' and width 3, followed by ")".
                        aktString = String_Fill(CType(rowidx + 1, String), "0"c, 3, 0) & ")"

                        Dim cellsStr As String = ""
                        For ss As Integer = 0 To ShowFields.Length - 1
                            ' Each ShowFields entry holds a column name, optionally followed by
                            ' "|" and a width. A width above 0 makes String_Fill pad the value
                            ' with spaces to that width.
                            Dim indexField As String = ExtractItem(0, ShowFields(ss), "|", True)
                            Dim cellValue As String = CString(tb.Rows(rowidx)(indexField))

                            Dim fieldLen As Integer = 0
                            If ItemCount(ShowFields(ss), "|") = 2 Then
                                fieldLen = CInteger(ExtractItem(1, ShowFields(ss), "|", True))
                            End If
                            If fieldLen > 0 Then
                                cellValue = String_Fill(cellValue, " "c, fieldLen, 1)
                            End If

                            cellsStr &= " " & cellValue
                        Next
                        ' Rows whose shown values are all blank get no item, but the items that
                        ' follow keep their own row numbers, so the numbering may skip.
                        If cellsStr.Trim <> "" Then
                            aktString &= cellsStr
                            cb.Items.Add(aktString)

                            ' The combo text follows the single selected row, or the first row
                            ' when nothing is selected. With several rows selected it stays "".
                            If dgv.SelectedRows.Count = 1 Then
                                If rowidx = dgv.SelectedRows(0).Index Then
                                    cb.Text = aktString
                                End If
                            End If
                            If dgv.SelectedRows.Count = 0 Then
                                If rowidx = 0 Then
                                    cb.Text = aktString
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
        SetCurrentCellMode = True
    End Sub

    ''' <summary>
    ''' Runs when a row is entered, unless Updating is raised or the grid is the search-error grid.
    ''' It optionally saves the row being left, then refreshes the related combo box and gives the
    ''' row an ID if it has none.
    ''' </summary>
    Private Sub DataGridView_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Updating Then Exit Sub
        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)
        If dgv_HasName(dgv, NAME_SEARCH_ERROR) Then Return
        ' Saving before the new row is handled makes sure edits to the row being left are written
        ' first.
        If AktLineChangeMode Then
            SaveLine(dgv)
        End If

        dgv_RowHeaderMouseClick(dgv)
        dgv_FillRelatedComboBox(dgv)
        ' A row whose ID cell is empty, such as a freshly added row, receives the next free ID
        ' when entered.
        If dgv.Columns.Contains(W(2006)) Then
            If CString(dgv.Rows(e.RowIndex).Cells(W(2006)).Value) = "" Then
                dgv.Rows(e.RowIndex).Cells(W(2006)).Value = dgv_NextID(dgv)
            End If
        End If
    End Sub

    Private Sub DataGridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DataGridView_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        If FormLoaded = False Then Exit Sub
        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)
        If dgv_HasName(dgv, NAME_SEARCH_ERROR) Then Return
        If dgv.IsCurrentCellInEditMode Then dgv.CurrentCell.Value = dgv.CurrentCell.ParseFormattedValue(dgv.CurrentCell.EditedFormattedValue, dgv.CurrentCell.InheritedStyle, Nothing, Nothing) ' Mono raises CellValidated before it commits the edit

        ' Menus are refreshed only when the unsaved-changes flag actually changes value.
        Dim ZuSpeichernVorher As Boolean = F.ZuSpeichern
        If _KeyPressed Or GridClicked Then
            F.ZuSpeichern = DataSet_Changed()
        End If
        If (ZuSpeichernVorher <> F.ZuSpeichern) Then
            ControlMenuItemsStatus()
            ControlMenuUndoRedo()
        End If
    End Sub

    ''' <summary>
    ''' Checks the length and content of a cell's new value using the column's Tag row, then logs
    ''' the result in the error protocol and records the input list. The error grid and the search
    ''' grid are skipped.
    ''' </summary>
    Private Sub DataGridView_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
        Dim dgv As DataGridView

        dgv = CType(sender, DataGridView)
        If GridError Is Nothing = False Then
            If GridError.Equals(dgv) = True Then Exit Sub
        End If
        If GridSearch Is Nothing = False Then
            If GridSearch.Equals(dgv) = True Then Exit Sub
        End If

        ' Columns without a DataRow tag are not checked.
        Dim dr As DataRow = CType(dgv.Columns(e.ColumnIndex).Tag, DataRow)
        If dr Is Nothing Then Exit Sub

        Dim Feldname As String = CString(dr(W(2032))) ' Feldname
        Dim tableName As String = CString(dr(W(2077))) ' TableName
        Dim FORMATNAME As String = CString(dr(W(2046)))
        Dim Schriftart As Int64 = CLong(dr("Schriftart"))

        Dim attr As New Type_FieldAttr
        If tableName <> "" Then
            Format_GetAttr(F, FORMATNAME, Schriftart, tableName, attr)
            ' Text longer than attr.MaxLen cancels validation, which keeps the user in the cell;
            ' the checks below still run.
            If attr.IstTextFeld And attr.MaxLen > 0 Then

                If CStr(e.FormattedValue).Length > attr.MaxLen Then
                    ShowMessage("Die Eingabe bitte auf " & attr.MaxLen.ToString & " Zeichen kürzen !")
                    e.Cancel = True
                End If
            End If

            Dim value As String = CStr(e.FormattedValue)
            Dim invalids() As COMRessource = Nothing
            Dim valid As String = "0"
            ' An empty value is not checked and keeps the result "0".
            If value <> "" Then
                valid = F.Field_CheckValue(value, dr, FieldListMode, CStr(True), invalids)
            End If

            Dim invalid As String = F.GetErrMessage(value, valid)

            ' The row is logged with a 1-based number.
            Field_UpdateErrorProtokoll(dgv.Name, Feldname, dgv.CurrentRow.Index + 1, valid, invalid)
            F.dsInputList_Add(AutoSavePath)
            ControlMenuUndoRedo()
        End If
    End Sub

    Private Sub DataGridView_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        Dim dgv As DataGridView
        ' Bei automatisch erzeugter Spalte
        dgv = CType(sender, DataGridView)
        If e.ColumnIndex < 0 Then Exit Sub

        Dim dr As DataRow = CType(dgv.Columns(e.ColumnIndex).Tag, DataRow)
        If dr Is Nothing Then Exit Sub
        Dim tableName As String = CString(dr(W(2077))) ' TableName
        Dim FORMATNAME As String = CString(dr(W(2046)))
        Dim Schriftart As Int64 = CLong(dr("Schriftart"))

        Dim attr As New Type_FieldAttr
        If tableName <> "" Then
            Format_GetAttr(F, FORMATNAME, Schriftart, tableName, attr)
            Dim f8 As Double
            ' Branches on the value read through W(2077). For "DOUBLE" or "LONG" the failing cell
            ' is replaced with 0, formatted by Double_FormatString with attr.MaxLen. "DATETIME"
            ' only shows a message, and any other value does nothing.
            Select Case tableName
                Case "DOUBLE", "LONG"
                    f8 = 0
                    dgv.CurrentCell.Value = Double_FormatString(f8, attr.MaxLen)
                Case "DATETIME"
                    ShowMessage("Falsches Datumsformat")
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Acts only when a search grid exists and neither FormularNeuClicked nor Updating is set.
    ''' Other grids just get their menu refreshed in non-edit mode.
    ''' </summary>
    Private Sub DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If GridSearch Is Nothing Then Exit Sub
        If FormularNeuClicked Then Exit Sub
        If Updating Then Exit Sub
        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)

        If GridSearch.Equals(dgv) Then
            If GridSearchLoaded Then
                ' Snapshot of F.List_Details taken before the selection moves to another record.
                dsStringVorher = COMModuleGlobals.DataSet_ToString(F.List_Details)
                ' Example: no selection gives one entry with ID_Init(F.IDType); three selected
                ' rows give three entries holding their W(2006) values.
                Select Case GridSearch.SelectedRows.Count
                    Case 0, 1
                        ReDim F.RecDef(0)
                        F.RecDef(0) = RecDefDefault
                        If GridSearch.SelectedRows.Count = 0 Then
                            F.RecDef(0).IDRec = COMDB.ID_Init(F.IDType)
                        Else
                            F.RecDef(0).IDRec = GridSearch.SelectedRows.Item(0).Cells(W(2006)).Value
                        End If
                    Case Else
                        ReDim F.RecDef(GridSearch.SelectedRows.Count - 1)
                        For i As Integer = 0 To GridSearch.SelectedRows.Count - 1
                            F.RecDef(i) = RecDefDefault
                            F.RecDef(i).IDRec = GridSearch.SelectedRows.Item(i).Cells(W(2006)).Value
                        Next
                End Select

                ' Navigates only when the first ID is neither DBNull nor the initial ID, so an
                ' empty selection never navigates.
                If F.RecDef(0).IDRec IsNot DBNull.Value Then
                    If F.RecDef(0).IDRec <> COMDB.ID_Init(F.IDType) Then
                        DataSet_Navigate(FKT.GridSearch, "")
                    End If
                End If
                ControlMenuItemsStatus()
            End If
        Else
            dgv_ControlMenu(dgv, False)
        End If
    End Sub

#End Region


#Region "Datagrid: DataGridView"

#End Region

#Region "Ereignisse: Rowen"
    Private Sub DataGridView_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DataGridView_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DataGridView_RowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs)
        Dim tt As Integer
        tt = 0
    End Sub

    Private Sub DataGridView_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs)
    End Sub
#End Region

End Class
