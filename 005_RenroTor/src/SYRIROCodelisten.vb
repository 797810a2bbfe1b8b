Option Strict Off
Option Explicit On

Imports System.Windows
Imports System.Data
Imports System.Data.Common
Imports System.Windows.Forms
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.COMDBSchema

''' <summary>
''' Form that lists tables in a tree and opens each one as a tab holding a name box, a schema grid
''' and a data grid. It marks each grid row as new, unchanged, changed or deleted by comparing it
''' with a copy taken at load time, and turns those marks into export files or publish datasets.
''' Tree selection fills AktTable, and Call_Fkt dispatches numbered actions that read AktTable or
''' the selected tab.
''' </summary>
Public Class SYRIROCodelisten
    Public _Container As Object
    Public MnuItemProgress As ToolStripItem
    Private mnu As WINMenu
    Private IL As ImageList
    Private root As TreeNode
    ''' <summary>
    ''' Last grid to receive focus, set by DataGridView_GotFocus. CodeList_Delete and
    ''' CodeList_ResetLines act on this grid and do nothing while it is Nothing.
    ''' </summary>
    Private dgvActive As DataGridView = Nothing
    ''' <summary>
    ''' Holds the node selected last, filled by TreeView1_AfterSelect. Call_Fkt opens or creates
    ''' tables from it, and CodeList_Publish reads its ParentName. Being a structure, it is a
    ''' separate value and is not linked to any entry in CodeListen.
    ''' </summary>
    Private AktTable As Type_CodeListe

#Region " Drag and Drop Region "
    Private lblDragDropTransfer As Label
    ''' <summary>
    ''' Set by a mouse press on a non-group node. It is cleared by the next mouse move, a selection
    ''' or a drag entering the tab control, so a drag starts only on the first move after a press.
    ''' </summary>
    Private TreeViewMouseIsDown As Boolean = False
    ''' <summary>
    ''' Node under the pointer at the last hover event. Drag start and drop both read it, so a press
    ''' made before any hover does nothing.
    ''' </summary>
    Private NodeHover As TreeNode = Nothing

#End Region
#Region " Customer Region 1 "
    ''' <summary>
    ''' One entry per opened tab, appended in the same order as the tabs. CodeList_Publish picks its
    ''' entry by TabControl1.SelectedIndex, so this list must stay aligned with the tab order.
    ''' </summary>
    Private CodeListen As List(Of Type_CodeListe)

    ''' <summary>
    ''' Everything needed to reload, compare, export or publish one table tab. dt and dtSchema hold
    ''' copies taken at load time and serve as the baseline that each row's status is measured
    ''' against. Because this is a structure, the two grid Tags and CodeListen each hold their own
    ''' copy of the fields, while the two DataTable references point to the same tables.
    ''' </summary>
    Public Structure Type_CodeListe
        Dim ParentName As String
        Dim TableIsNew As Boolean
        Dim TableName As String
        Dim Beschreibung As String
        Dim DBHandle As Integer
        Dim LocalHost As Boolean
        Dim ImageIndex As Integer
        Dim GruppenKnoten As Boolean
        Dim SQL As String
        Dim dt As DataTable
        Dim dtSchema As DataTable
    End Structure


#End Region
#Region " Customer Region 2 "


    ''' <summary>
    ''' Creates a node and appends it to Nodes. The Tag packs three values as
    ''' "handle.localhost.group", with each flag written as 1 or 0. For handle 3, local host True
    ''' and no group node, the Tag is "3.1.0". TreeView1_AfterSelect and TreeView1_MouseDown parse
    ''' this Tag by position, so the order of the three parts must stay fixed.
    ''' </summary>
    Private Function AddTblNode(ByRef Nodes As TreeNodeCollection, Name As String, Beschreibung As String, DBHandle As Integer, LocalHost As Boolean, ImageIndex As Integer, NurGruppenKnoten As Boolean) As TreeNode
        Dim TNode As New TreeNode

        TNode.Name = Name
        TNode.Text = Beschreibung
        TNode.ImageIndex = ImageIndex
        TNode.ForeColor = Drawing.Color.Black
        TNode.Tag = DBHandle.ToString

        If LocalHost Then
            TNode.Tag &= ".1"
        Else
            TNode.Tag &= ".0"
        End If
        If NurGruppenKnoten Then
            TNode.Tag &= ".1"
        Else
            TNode.Tag &= ".0"
        End If

        Nodes.Add(TNode)

        Return TNode
    End Function
    ''' <summary>
    ''' Rebuilds the tree from the ASP_Tabellen rows. A row with parent ID -1 goes under the fixed
    ''' root. Any other row goes under the node that carries the Name of its parent row, searched
    ''' anywhere in the tree. If the parent ID matches zero or several rows, or the parent name
    ''' finds zero or several nodes, the row is skipped silently. Parents must therefore come before
    ''' their children in the selected rows.
    ''' </summary>
    Private Sub TreeView_Load()
        Dim Conn As New Type_Conn
        Using DB_Open(0, False, Conn)
            Dim FldVal() As Type_FldVal = Nothing
            TypeFldVal_Set(FldVal, W(2006))
            Dim dtAppTable As DataTable = Table_Select(Conn, "ASP_Tabellen", False, , , FldVal)
            Dim Name As String
            Dim Beschreibung As String
            Dim ParentID As Long
            Dim ImageIndex As Integer, DBHandle As Integer
            Dim LocalHost As Boolean
            Dim GruppenKnoten As Boolean
            Dim Nodes As TreeNodeCollection
            Dim result() As DataRow
            Dim TreeNode2() As TreeNode
            Dim ParentName As String

            With TreeView1
                .Visible = True
                ' The tree draws its icons from IL, so IL must be assigned before this runs, as
                ' the form's Load handler does.
                .ImageList = IL
                .Nodes.Clear()
                .ImageIndex = 380
                .SelectedImageIndex = 382

                .TabStop = False
                root = New TreeNode
                root.Name = "Brabevex Alpha - Tabellen"
                root.Text = root.Name
                ' The root follows the AddTblNode encoding: handle 1, local host, group node. As a
                ' group node it can start a new table through action 90011, but it cannot be
                ' opened through 90010 or dragged.
                root.Tag = "1.1.1"
                root.ForeColor = Drawing.Color.Black
                root.ImageIndex = 620
                .Nodes.Add(root)
            End With

            For Ndx = 0 To dtAppTable.Rows.Count - 1
                Name = CString(dtAppTable.Rows(Ndx).Item("Name"))

                Beschreibung = CString(dtAppTable.Rows(Ndx).Item("Beschreibung"))
                ' An empty description falls back to the table name, so every node shows text.
                If Beschreibung = "" Then Beschreibung = Name
                ParentID = CLong(dtAppTable.Rows(Ndx).Item(W(2065)))
                ImageIndex = CLong(dtAppTable.Rows(Ndx).Item("ImageIndex"))
                DBHandle = CInteger(dtAppTable.Rows(Ndx).Item(W(2090)))
                LocalHost = CBoolean(dtAppTable.Rows(Ndx).Item(W(2105)))
                GruppenKnoten = CBoolean(dtAppTable.Rows(Ndx).Item("GruppenKnoten"))
                Nodes = Nothing
                ' Parent ID -1 marks a top-level entry directly under the root.
                If ParentID = -1 Then
                    Nodes = root.Nodes
                Else
                    result = dtAppTable.Select("ID = " & ParentID.ToString())
                    If result.Length = 1 Then
                        ParentName = CString(result(0).Item("Name"))
                        TreeNode2 = Me.TreeView1.Nodes.Find(ParentName, True)
                        If TreeNode2.Length = 1 Then
                            Nodes = TreeNode2(0).Nodes
                        End If
                    End If
                End If
                If Nodes IsNot Nothing Then
                    AddTblNode(Nodes, Name, Beschreibung, DBHandle, LocalHost, ImageIndex, GruppenKnoten)
                End If

            Next
            root.Expand()

        End Using

    End Sub

    Private Const IMAGEINDEX_LOESCHEN As Integer = 346 ' Rote Ampel
    Private Const IMAGEINDEX_NEU As Integer = 298 ' Grüne Ampel
    Private Const IMAGEINDEX_VERAENDERT As Integer = 570 ' Gelbe Ampel
    Private Const IMAGEINDEX_UNVERAENDERT As Integer = 41 ' Stellung 

    ''' <summary>
    ''' Maps a row's Status code to an icon and a back color. The code is upper-cased first, so "g"
    ''' is treated as "G" (yellow, changed icon). Empty or unknown codes keep the white background
    ''' and the unchanged icon.
    ''' </summary>
    Private Sub SetImage(dgv As DataGridView, RowIndex As Integer)
        Dim ImageIndex As Integer
        Dim color As Drawing.Color

        ImageIndex = IMAGEINDEX_UNVERAENDERT
        color = Drawing.Color.White
        Select Case CString(dgv.Rows(RowIndex).Cells("Status").Value).ToUpper
            Case "N"
                ImageIndex = IMAGEINDEX_NEU
                color = Drawing.Color.LightGray
            Case "U"
                ImageIndex = IMAGEINDEX_UNVERAENDERT
            Case "L"
                ImageIndex = IMAGEINDEX_LOESCHEN
                color = Drawing.Color.Red
            Case "G"
                ImageIndex = IMAGEINDEX_VERAENDERT
                color = Drawing.Color.LightYellow
        End Select

        dgv.Rows(RowIndex).DefaultCellStyle.BackColor = color
        ' The icon is taken from IL by index, so the IMAGEINDEX constants must be valid positions
        ' in that list.
        DirectCast(dgv.Rows(RowIndex).Cells("Symbol"), DataGridViewImageCell).Value = IL.Images(ImageIndex)

    End Sub
    Private Sub DataGridView_RowValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub
    Private Sub DataGridView_RowsRemoved(sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)
    End Sub

    ''' <summary>
    ''' Gives every row that has no status yet the code "U" and its icon. The loop ends at Count - 2
    ''' to skip the last row, which is the grid's entry row for new records while adding rows is
    ''' allowed. Every call rescans all rows, not only the added ones, so rows that already carry a
    ''' status keep it.
    ''' </summary>
    Private Sub DataGridView_RowsAdded(sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        For Ndx = 0 To dgv.Rows.Count - 2

            If CString(dgv.Rows(Ndx).Cells("Status").Value) = "" Then
                dgv.Rows(Ndx).Cells("Status").Value = "U"
                SetImage(dgv, Ndx)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Records the grid for the row-level actions Delete and ResetLines.
    ''' </summary>
    Private Sub DataGridView_GotFocus(sender As Object, e As EventArgs)
        dgvActive = DirectCast(sender, DataGridView)
    End Sub
    ''' <summary>
    ''' Attached to the CellValidated event of both grids in CodeList_Load, so it runs each time a
    ''' cell is left after validation, even without a real change. It sets the row status by
    ''' comparing the current cell with the same row and column in the baseline. For schema grids it
    ''' then mirrors the edit onto the data grid's columns, and finally it repaints the row.
    ''' </summary>
    Private Sub DataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' Column 0 is the Symbol image column, so leaving it never changes a status.
        If dgv.CurrentCell.ColumnIndex = 0 Then Exit Sub
        If dgv.IsCurrentCellInEditMode Then dgv.CurrentCell.Value = dgv.CurrentCell.ParseFormattedValue(dgv.CurrentCell.EditedFormattedValue, dgv.CurrentCell.InheritedStyle, Nothing, Nothing) ' Mono raises CellValidated before it commits the edit
        Dim Ndx As Integer = dgv.CurrentCell.RowIndex
        Dim colName As String = dgv.Columns(dgv.CurrentCell.ColumnIndex).Name

        ' Edits in the Suchfeld column never change a status.
        If colName = "Suchfeld" Then Exit Sub
        Dim dt As DataTable = GetDataTable(dgv)

        Dim CodeListe As Type_CodeListe = DirectCast(dgv.Tag, Type_CodeListe)
        Dim v As String
        Dim val As String

        ' With no baseline rows, as for a new table, every edited row counts as new.
        If DataTable_IsEmpty(dt) Then
            dgv.Rows(Ndx).Cells("Status").Value = "N"
        Else
            ' Rows are matched to the baseline by index, so grid rows must keep the baseline
            ' order. A row past the end of the baseline is new. Trailing spaces are trimmed on
            ' both sides: baseline "AB  " and edited "AB" give "U", and restoring the original
            ' value also returns the row to "U".
            If Ndx <= dt.Rows.Count - 1 Then
                v = CString(dt.Rows(Ndx).Item(colName)).TrimEnd
                val = CString(dgv.CurrentCell.Value).TrimEnd
                If val <> v Then
                    dgv.Rows(Ndx).Cells("Status").Value = "G"
                Else
                    dgv.Rows(Ndx).Cells("Status").Value = "U"
                End If
            Else
                dgv.Rows(Ndx).Cells("Status").Value = "N"
            End If
        End If

        ' For a schema row, "G" renames the data grid column from its baseline name to the edited
        ' name, for example "Kurz" to "Code". "N" or "U" makes a column of the edited name
        ' visible, adding a new unbound column for "N" when none exists.
        If dgv.Name.StartsWith("dgvSchema_") Then
            Dim Status As String
            If dgv.Rows(Ndx).Cells("Status").Value <> "L" Then
                Status = CString(dgv.Rows(Ndx).Cells("Status").Value)
                If dgv.Rows(Ndx).Cells("columnname").Value() IsNot Nothing Then
                    If Status = "G" Then 'geändert
                        CodeList_RenameColumn(CString(CodeListe.dtSchema.Rows(Ndx).Item("columnname")), CString(dgv.Rows(Ndx).Cells("columnname").Value))
                    End If
                    If Status = "N" Or Status = "U" Then 'Neu oder unverändert
                        CodeList_ShowColumn(Status, CString(dgv.Rows(Ndx).Cells("columnname").Value), True)
                    End If
                End If
            End If
        End If
        SetImage(dgv, Ndx)


    End Sub
    Private Sub DataGridView_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub
    ''' <summary>
    ''' Maps the dot-separated item at position 1 of a type name to the names offered in the Feldtyp
    ''' combo. For example "Int32" becomes "Long" and "Int16" becomes "Integer". "String" becomes
    ''' "Memo" when wider than 255 and "Text" otherwise, so widths 300 and 255 give "Memo" and
    ''' "Text". Other names such as "Double" pass through unchanged.
    ''' </summary>
    Private Function GetTypeName(sType As String, Weite As Integer) As String
        Dim TypeName As String = ExtractItem(1, sType, ".", True)
        Select Case TypeName

            Case "DateTime"
                Return "Datum/Zeit"
            Case "Int32"
                Return "Long"
            Case "Int16"
                Return "Integer"
            Case "String"
                If Weite > 255 Then
                    Return "Memo"
                Else
                    Return "Text"
                End If
            Case "Boolean"
                Return "Ja/Nein"
            Case Else
                Return TypeName
        End Select

    End Function
    ''' <summary>
    ''' Builds one tab for a table in one of three modes. A new table outside import mode gets no
    ''' data and an empty five-column schema. Import mode takes dt and dtSchema from an exported
    ''' file and removes their Symbol and Status columns. Otherwise the data comes from the database
    ''' by SQL or by table name, and the schema is read and converted. Both grids start with a
    ''' frozen Symbol column and a hidden Status column, so data columns begin at index 2.
    ''' </summary>
    Private Sub CodeList_Load(DBHandle As Integer, LocalHost As Boolean, TableName As String, SQL As String, Beschreibung As String, ImageIndex As Integer, TableIsNew As Boolean, ModeImport As Boolean, dtSchema As DataTable, dt As DataTable)


        Dim TabPageCodeList As New TabPage

        Dim CodeListe As New Type_CodeListe
        CodeListe.DBHandle = DBHandle
        CodeListe.LocalHost = LocalHost
        CodeListe.TableName = TableName
        CodeListe.TableIsNew = TableIsNew
        CodeListe.Beschreibung = Beschreibung
        CodeListe.ImageIndex = ImageIndex
        CodeListe.SQL = SQL

        TabPageCodeList.Name = Beschreibung
        Dim dgv As New DataGridView
        Dim dgvSchema As New DataGridView
        Dim dgColImage As New DataGridViewImageColumn
        dgColImage.ImageLayout = DataGridViewImageCellLayout.Normal
        dgColImage.Name = "Symbol"
        dgColImage.HeaderText = ""
        dgColImage.Width = 22
        dgColImage.Frozen = True

        ' Symbol must stay the first column: CellValueChanged ignores column 0, and
        ' CodeList_Publish drops the first two columns of each grid's table.
        dgv.Columns.Add(dgColImage)

        Dim dgvColStatus As New DataGridViewTextBoxColumn

        dgvColStatus.HeaderText = "Status"
        dgvColStatus.Name = "Status"
        dgvColStatus.Visible = False
        dgv.Columns.Add(dgvColStatus)

        ' A second set of column objects is created for the schema grid because one column object
        ' can belong to only one grid.
        dgColImage = New DataGridViewImageColumn
        dgColImage.ImageLayout = DataGridViewImageCellLayout.Normal
        dgColImage.Name = "Symbol"
        dgColImage.HeaderText = ""
        dgColImage.Width = 22
        dgColImage.Frozen = True

        dgvSchema.Columns.Add(dgColImage)

        dgvColStatus = New DataGridViewTextBoxColumn

        dgvColStatus.HeaderText = "Status"
        dgvColStatus.Name = "Status"
        dgvColStatus.Visible = False
        dgvSchema.Columns.Add(dgvColStatus)

#Region " Daten vom Server holen."
        Dim Conn As New Type_Conn
        Using DB_Open(DBHandle, LocalHost, Conn)
            ' A new table outside import mode gets no DataTable, so the data grid stays unbound,
            ' the baseline dt is Nothing and every edited row becomes "N".
            If TableIsNew And Not ModeImport Then
                dt = Nothing
            Else
                If ModeImport Then
                    ' Imported tables are exported grid contents. Their Symbol and Status columns
                    ' are removed so the grid can add its own.
                    dt.Columns.Remove("Symbol")
                    dt.Columns.Remove("Status")
                Else
                    ' A non-empty SQL comes from TreeView1_AfterSelect for entries under MENUES;
                    ' otherwise the whole table is read.
                    If CString(SQL) <> "" Then
                        dt = Table_Select(Conn, SQL)
                    Else
                        dt = Table_Select(Conn, TableName, False)
                    End If
                End If

                ' Each grid column is bound by a DataPropertyName equal to the field name. That
                ' binding keeps the original field name after a header rename, which
                ' CodeList_RenameColumn and CodeList_ShowColumn rely on to find renamed columns.
                For Ndx = 0 To dt.Columns.Count - 1
                    Dim dgCol As New DataGridViewTextBoxColumn
                    dgCol.Name = dt.Columns(Ndx).ColumnName
                    dgCol.DataPropertyName = dt.Columns(Ndx).ColumnName
                    dgv.Columns.Add(dgCol)
                    ' Set once the column is in the grid: Mono fails to add an AllCells column to a grid that has rows.
                    dgCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Next

            End If
            dgv.DataSource = dt
            If dt Is Nothing Then
                CodeListe.dt = Nothing
            Else
                ' The baseline is a Copy, so grid edits to dt do not alter it. Status checks,
                ' ResetLines and the RowsToDelete table in Publish all read this copy.
                CodeListe.dt = dt.Copy()
            End If


            If dt Is Nothing Then
                ' An empty schema with the five standard columns gives a new table rows to fill
                ' in.
                dtSchema = New DataTable
                dtSchema.Columns.Add("columnname")
                dtSchema.Columns.Add("type")
                dtSchema.Columns.Add("size")
                dtSchema.Columns.Add("iskey")
                dtSchema.Columns.Add("allownull")
            Else
                If ModeImport Then
                    dtSchema.Columns.Remove("Symbol")
                    dtSchema.Columns.Remove("Status")
                Else
                    dtSchema = Schema_GetColumnsInfos(Conn, TableName)
                    'Umwandeln in Brabevex-Fieldtype


                    For Ndx = 0 To dtSchema.Rows.Count - 1
                        ' Converts each type to a combo name and keeps Size only for "Text". For
                        ' example, Int32 with size 4 becomes "Long" with an empty size, and a
                        ' String of 40 stays "Text" with 40. Publish later appends the size only
                        ' to text types, giving "Text(40)".
                        dtSchema.Rows(Ndx).Item("Type") = GetTypeName(CString(dtSchema.Rows(Ndx).Item("Type")), CInteger(dtSchema.Rows(Ndx).Item("Size")))
                        If dtSchema.Rows(Ndx).Item("Type") <> "Text" Then
                            dtSchema.Rows(Ndx).Item("Size") = DBNull.Value
                        End If
                    Next
                End If

            End If
            Dim HeaderText As String
            Dim Visible As Boolean
            Dim Width As Integer
            ' Creates one schema grid column per schema field, matching names case-insensitively.
            ' "type" becomes a combo with a fixed list of names. "Key" and "Null" are hidden.
            ' Anything else is a plain text column 100 wide.
            For Ndx = 0 To dtSchema.Columns.Count - 1
                HeaderText = ""
                Visible = True
                Width = 100
                Dim Col As DataGridViewColumn = New DataGridViewTextBoxColumn
                Select Case dtSchema.Columns(Ndx).ColumnName.ToLower

                    Case "type"
                        Dim combCol As New DataGridViewComboBoxColumn
                        combCol.SortMode = DataGridViewColumnSortMode.Automatic
                        combCol.Items.Add("Datum/Zeit")
                        combCol.Items.Add("Integer")
                        combCol.Items.Add("Long")
                        combCol.Items.Add("Memo")
                        combCol.Items.Add("Text")
                        combCol.Items.Add("Ja/Nein")
                        combCol.Items.Add("Double")
                        combCol.Items.Add("Single")
                        combCol.Items.Add("Byte")
                        Col = combCol
                        HeaderText = "Feldtyp"
                    Case "columnname"
                        HeaderText = "Feldname"
                        Width = 200
                    Case "size"
                        HeaderText = "Weite"
                        Width = 50
                    Case "iskey"
                        HeaderText = "Key"
                        Visible = False
                    Case "allownull"
                        HeaderText = "Null"
                        Visible = False
                End Select

                dgv_AddColumn(dgvSchema, Col, dtSchema.Columns(Ndx).ColumnName, HeaderText, "", Width, False, False, Visible, False, Nothing, Nothing)
            Next
            ' An imported schema already carries keyverweise and Suchfeld from the export, so only
            ' their headers are set. Otherwise both columns are added to the table and the grid.
            If ModeImport Then
                dgvSchema.Columns("keyverweise").HeaderText = "Key-Felder"
                dgvSchema.Columns("Suchfeld").HeaderText = "Suchen nach"
            Else
                dtSchema.Columns.Add("keyverweise")
                dtSchema.Columns.Add("Suchfeld")
                Dim dgCol As New DataGridViewTextBoxColumn
                dgv_AddColumn(dgvSchema, dgCol, "keyverweise", "Key-Felder", "", 100, False, False, True, False, Nothing, Nothing)

                Dim dgCol2 As New DataGridViewTextBoxColumn

                dgv_AddColumn(dgvSchema, dgCol2, "Suchfeld", "Suchen nach", "", 300, False, False, True, False, Nothing, Nothing)

            End If
            dgvSchema.DataSource = dtSchema
            ' The schema baseline is copied after keyverweise and Suchfeld are added, so those
            ' columns exist in the baseline with empty values.
            CodeListe.dtSchema = dtSchema.Copy
            ' Each grid gets a boxed copy of the structure. GetDataTable, CellValueChanged,
            ' Delete, ResetLines and Export read the baselines back from these Tags.
            dgvSchema.Tag = CodeListe
            dgv.Tag = CodeListe
        End Using
#End Region
        ' CellValueChanged is attached to CellValidated, alongside the empty CellValidated
        ' handler. That is how status tracking runs on each grid.
        AddHandler dgv.GotFocus, AddressOf DataGridView_GotFocus
        AddHandler dgv.CellValidated, AddressOf DataGridView_CellValidated

        AddHandler dgv.CellValidated, AddressOf DataGridView_CellValueChanged
        AddHandler dgv.RowsAdded, AddressOf DataGridView_RowsAdded


        AddHandler dgvSchema.GotFocus, AddressOf DataGridView_GotFocus
        AddHandler dgvSchema.CellValidated, AddressOf DataGridView_CellValidated
        AddHandler dgvSchema.CellValidated, AddressOf DataGridView_CellValueChanged
        AddHandler dgvSchema.RowsAdded, AddressOf DataGridView_RowsAdded

        dgv.AllowUserToDeleteRows = True
        dgvSchema.AllowUserToDeleteRows = True
        TabPageCodeList.Left = 0
        TabPageCodeList.Top = 0
        ' Layout: the name box sits at top 10, the schema grid spans from 40 to 240, and the data
        ' grid runs from 250 to the bottom. SplitContainer1_SplitterMoved reuses the same 250
        ' offset.
        TabPageCodeList.Width = Me.TabControl1.Width
        TabPageCodeList.Height = Me.TabControl1.Height - 20
        TabPageCodeList.ImageIndex = ImageIndex


        dgv.Name = "dgv_" & TableName
        dgv.Top = 250
        dgv.Left = 0

        dgv.Height = TabPageCodeList.Height - 250
        dgv.Width = TabPageCodeList.Width

        If TableIsNew = False Then
            ' Scrolls past Symbol and Status to the first data column. A new table has only those
            ' two columns, so index 2 does not exist there.
            dgv.FirstDisplayedScrollingColumnIndex = 2
        End If


        ' The name prefixes "dgv_" and "dgvSchema_" are how GetDataGridView, GetDataTable,
        ' CellValueChanged and CodeList_Delete tell the two grids apart. "dgvSchema_…" never
        ' starts with "dgv_".
        dgvSchema.Name = "dgvSchema_" & TableName
        dgvSchema.Top = 40
        dgvSchema.Left = 0
        dgvSchema.Height = 200
        dgvSchema.Width = TabPageCodeList.Width
        Dim tbxTableName As New TextBox
        tbxTableName.Top = 10
        tbxTableName.MaxLength = 40
        tbxTableName.Width = 200
        ' GetTableNameTextBox finds this box by name. Its text is the table name used by Publish
        ' and Export.
        tbxTableName.Name = "txtTableName"
        ' A new table opened from the tree starts with an empty name, which the user must fill in
        ' before Publish or Export act.
        If TableIsNew = False Or ModeImport Then tbxTableName.Text = CodeListe.TableName
        TabPageCodeList.Controls.Add(tbxTableName)
        TabPageCodeList.Controls.Add(dgv)
        TabPageCodeList.Controls.Add(dgvSchema)

        TabPageCodeList.Text = Beschreibung
        Me.TabControl1.TabPages.Add(TabPageCodeList)
        Me.TabControl1.SelectedTab = TabPageCodeList
        ' Appended only after the tab is added, so the entry's index equals the tab's index.
        CodeListen.Add(CodeListe)
    End Sub
    ''' <summary>
    ''' Returns the table name box of the selected tab, or Nothing when that tab has none.
    ''' </summary>
    Private Function GetTableNameTextBox() As TextBox
        Dim ExistingTabPage As TabPage = Me.TabControl1.SelectedTab
        Dim tbx As System.Windows.Forms.TextBox = Nothing
        For Each ctrl As Control In ExistingTabPage.Controls
            If TypeOf ctrl Is TextBox AndAlso DirectCast(ctrl, TextBox).Name = "txtTableName" Then
                tbx = DirectCast(ctrl, TextBox)
                Exit For
            End If
        Next
        Return tbx
    End Function
    ''' <summary>
    ''' Returns the first grid on the selected tab whose name starts with Art. "dgv_" matches only
    ''' the data grid and "dgvSchema_" only the schema grid.
    ''' </summary>
    Private Function GetDataGridView(Art As String) As DataGridView
        Dim ExistingTabPage As TabPage = Me.TabControl1.SelectedTab
        Dim dataGridView As DataGridView = Nothing
        For Each ctrl As Control In ExistingTabPage.Controls
            If TypeOf ctrl Is DataGridView AndAlso DirectCast(ctrl, DataGridView).Name.StartsWith(Art) Then
                dataGridView = DirectCast(ctrl, DataGridView)
                Exit For
            End If
        Next
        Return dataGridView
    End Function
    ''' <summary>
    ''' Returns the baseline that matches the grid: dtSchema for schema grids, dt for data grids.
    ''' </summary>
    Private Function GetDataTable(dgv As DataGridView) As DataTable
        Dim CodeListe As Type_CodeListe = DirectCast(dgv.Tag, Type_CodeListe)
        Dim dt As DataTable = CodeListe.dt
        If dgv.Name.StartsWith("dgvSchema") Then dt = CodeListe.dtSchema
        Return dt

    End Function
    ''' <summary>
    ''' Shows a selection dialog over the FAWKUNDEN resource. It returns the chosen value only when
    ''' exactly one field comes back; otherwise it returns "", which makes CodeList_Publish stop
    ''' without acting.
    ''' </summary>
    Private Function GetFirmenNr() As String

        Dim Ressource(0) As GarlaVex.COMRessource
        Ressource(0) = GetRessource("FAWKUNDEN", False)
        Dim FldInh() As Type_RessourceFelder
        Dim D As New WinDialog
        FldInh = D.dgv_Dialog(Ressource, "", False)
        If FldInh Is Nothing Then Return ""
        If FldInh.Length = 1 Then
            Return FldInh(0).FeldInhalt
        Else
            Return ""
        End If
    End Function
#End Region

    ''' <summary>
    ''' For each selected row of the active grid that is not "N", writes the baseline values back
    ''' cell by cell and sets the status to "U". Rows are matched by index, as in the status check.
    ''' New rows are left as they are because no baseline row exists for them.
    ''' </summary>
    Private Sub CodeList_ResetLines()
        Dim dgv As DataGridView = dgvActive
        If dgv Is Nothing Then Exit Sub

        Dim CodeListe As Type_CodeListe = DirectCast(dgv.Tag, Type_CodeListe)
        Dim Status As String
        Dim Ndx As Integer
        Dim RowIndex As Integer

        For S = 0 To dgv.SelectedRows.Count - 1
            Status = CString(dgv.SelectedRows(S).Cells("Status").Value)
            If Status <> "N" Then
                RowIndex = dgv.SelectedRows(S).Index
                dgv.Rows(RowIndex).Cells("Status").Value = "U"
                For Ndx = 0 To CodeListe.dt.Columns.Count - 1
                    dgv.Rows(RowIndex).Cells(CodeListe.dt.Columns(Ndx).ColumnName).Value = CString(CodeListe.dt.Rows(RowIndex).Item(Ndx))
                Next
                SetImage(dgv, RowIndex)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Collects the edits of the selected tab into a DataSet of three tables. StructureChanges
    ''' holds commands in four text columns. RowsToDelete holds baseline rows marked "L" or "G".
    ''' RowsToInsert holds grid rows marked "N" or "G". A changed row therefore appears in both
    ''' tables. The DataSet goes to OEM_XMLPublish with the table name, target value, handle code
    ''' and program flag.
    ''' </summary>
    Private Sub CodeList_Publish(FirmenNr As String, InclProgram As Boolean)
        If FirmenNr = "" Then Exit Sub
        ' Nodes under "Formulare" take a separate path that passes only the first space-separated
        ' part of the table name. No DataSet is built for them.
        If AktTable.ParentName = "Formulare" Then
            OEM_FormularPublish(ExtractItem(0, AktTable.TableName, " ", True), FirmenNr)
            Exit Sub
        End If
        Dim ds As New DataSet
        Dim dtDelete As New DataTable
        Dim cmd As String
        Dim dgv As DataGridView
        Dim dgvSchema As DataGridView
        Dim dt As DataTable
        Dim dtInsert As New DataTable
        Dim dtSchema As DataTable 'Tabellen-Struktur
        Dim dtDeleteCol As New DataTable 'Alle zu löschenden Felder

        If Me.TabControl1.SelectedIndex < 0 Then Exit Sub
        ' The entry is picked by tab index, which relies on CodeListen being appended in tab
        ' order.
        Dim codeListe As Type_CodeListe = CodeListen(Me.TabControl1.SelectedIndex)
        dt = codeListe.dt
        dtSchema = codeListe.dtSchema
        Dim KeyDef() As Type_KeyDef = Nothing

        Dim CurrentName As String = GetTableNameTextBox.Text.Trim

        ' Nothing is published while the name box is empty.
        If CurrentName = "" Then Exit Sub
        dtDeleteCol.Columns.Add("Befehl")
        dtDeleteCol.Columns.Add("Name_alt")
        dtDeleteCol.Columns.Add("Name_neu")
        dtDeleteCol.Columns.Add("Typ")

        dgvSchema = GetDataGridView("dgvSchema_")
        dgv = GetDataGridView("dgv_")


        Dim dtGrid As DataTable = DataTable_FromDataGridView(dgv, False)
        Dim dtSchemaGrid As DataTable = DataTable_FromDataGridView(dgvSchema, False)

        ' Removes the two leading columns from each grid table. In every grid built by
        ' CodeList_Load these are Symbol and Status.
        dtGrid.Columns.RemoveAt(0)
        dtGrid.Columns.RemoveAt(0)
        dtSchemaGrid.Columns.RemoveAt(0)
        dtSchemaGrid.Columns.RemoveAt(0)


        'Daten-Schema übernehmen
        dtInsert = dtGrid.Clone
        ' For an existing table, RowsToDelete gets the baseline's columns. For a new table, the
        ' grid table stands in for dt and RowsToDelete stays without columns.
        If Not codeListe.TableIsNew Then
            dtDelete = dt.Clone
        End If
        If codeListe.TableIsNew Then
            dt = dtGrid
        End If

        cmd = ""
        ' The first command always describes the whole table. NEW TABLE carries the name, handle
        ' and local-host flag as text, for example {"NEW TABLE","Laender","3","True"}. The rename
        ' check ignores case, so a name changed only from "laender" to "Laender" gives ALTER
        ' TABLE, not ALTERNAME TABLE.
        If codeListe.TableIsNew Then
            cmd = "NEW TABLE"
            dtDeleteCol.Rows.Add(New String() {cmd, CurrentName, codeListe.DBHandle.ToString(), codeListe.LocalHost.ToString()})
        Else
            If codeListe.TableName.ToLower <> CurrentName.ToLower Then
                cmd = "ALTERNAME TABLE"
                Dim Param1(3) As String
                Param1(0) = cmd
                Param1(1) = codeListe.TableName
                Param1(2) = CurrentName
                Param1(3) = ""
                dtDeleteCol.Rows.Add(Param1)
            Else
                cmd = "ALTER TABLE"
                Dim Param1(3) As String
                Param1(0) = cmd
                Param1(1) = codeListe.TableName
                Param1(2) = ""
                Param1(3) = ""
                dtDeleteCol.Rows.Add(Param1)
            End If
        End If


        Dim Status As String
        ' Adds one command per schema row according to its status; "U" rows add none. Schema rows
        ' are matched to the baseline by index.
        For RowIdx = 0 To dgvSchema.Rows.Count - 1
            Status = CString(dgvSchema.Rows(RowIdx).Cells("Status").Value).ToUpper

            If codeListe.TableIsNew Then
                ' For a new table, each row's lower-cased keyverweise text and its column name go
                ' to Keys_GetFieldNames, which builds up KeyDef.
                Keys_GetFieldNames(CString(dgvSchema.Rows(RowIdx).Cells("keyverweise").Value).ToLower, CString(dtSchemaGrid.Rows(RowIdx).Item("columnname")), KeyDef)
            End If
            Select Case Status
                Case "L"
                    Dim Old As String
                    Old = CString(dtSchema.Rows(RowIdx).Item("columnname"))

                    Dim Param1(3) As String
                    Param1(0) = "DELETE COLUMN"
                    Param1(1) = Old
                    Param1(2) = ""
                    Param1(3) = ""
                    dtDeleteCol.Rows.Add(Param1)
                ' For a changed row, types are compared with the size appended for text. Baseline
                ' "Text" of 20 against grid "Text" of 40 gives "Text(20)" versus "Text(40)", which
                ' adds ALTERTYPE COLUMN with "Text(40)" under the baseline name. A rename adds
                ' ALTERNAME COLUMN holding the baseline name first and the grid name second,
                ' compared without regard to case.
                Case "G"
                    Dim NewName As String
                    Dim Old As String
                    Dim TypeAlt As String
                    Dim TypeNeu As String
                    NewName = CString(dtSchema.Rows(RowIdx).Item("columnname"))
                    Old = CString(dtSchemaGrid.Rows(RowIdx).Item("columnname"))

                    TypeAlt = CString(dtSchema.Rows(RowIdx).Item("type"))
                    If TypeAlt.ToLower = "text" Then
                        TypeAlt &= "(" & CInteger(dtSchema.Rows(RowIdx).Item("size")).ToString & ")"
                    End If

                    TypeNeu = CString(dtSchemaGrid.Rows(RowIdx).Item("type"))
                    If TypeNeu.ToLower = "text" Then
                        TypeNeu &= "(" & CInteger(dtSchemaGrid.Rows(RowIdx).Item("size")).ToString & ")"
                    End If
                    If TypeAlt.ToLower <> TypeNeu.ToLower Then
                        Dim Param1(3) As String
                        Param1(0) = "ALTERTYPE COLUMN"
                        Param1(1) = NewName
                        Param1(2) = ""
                        Param1(3) = TypeNeu
                        dtDeleteCol.Rows.Add(Param1)
                    End If
                    If NewName.ToLower <> Old.ToLower Then
                        Dim Param1(3) As String
                        Param1(0) = "ALTERNAME COLUMN"
                        Param1(1) = NewName
                        Param1(2) = Old
                        Param1(3) = ""
                        dtDeleteCol.Rows.Add(Param1)
                    End If

                ' A new schema row adds NEW COLUMN with its name and type, for example "Text(30)"
                ' or "Long".
                Case "N"
                    Dim Col As String
                    Dim Type As String
                    Col = CString(dtSchemaGrid.Rows(RowIdx).Item("columnname"))
                    Type = CString(dtSchemaGrid.Rows(RowIdx).Item("type"))
                    If Type.ToLower = "text" Then
                        Type &= "(" & CInteger(dtSchemaGrid.Rows(RowIdx).Item("size")).ToString & ")"
                    End If
                    Dim Param1(3) As String
                    Param1(0) = "NEW COLUMN"
                    Param1(1) = Col
                    Param1(2) = ""
                    Param1(3) = Type
                    dtDeleteCol.Rows.Add(Param1)
            End Select

        Next
        ' The first key definition becomes CREATEPRIMARYKEY named PRIMARYKEY. Later ones become
        ' CREATESECONDARYKEY named SECONDARYKEY_1, SECONDARYKEY_2 and so on. Each carries its
        ' field names joined by commas, such as "Code,Sprache".
        If codeListe.TableIsNew Then
            'Primary Key definieren
            Dim cmd2 As String
            Dim KeyName As String
            For KeyNdx = 0 To KeyDef.Length - 1
                cmd2 = "CREATEPRIMARYKEY"
                KeyName = "PRIMARYKEY"
                If KeyNdx > 0 Then
                    KeyName = "SECONDARYKEY_" & KeyNdx.ToString
                    cmd2 = "CREATESECONDARYKEY"

                End If
                Dim FieldNames As String = ""
                For KeyFieldNdx = 0 To KeyDef(KeyNdx).fl.Length - 1
                    If KeyFieldNdx > 0 Then FieldNames &= ","
                    FieldNames &= KeyDef(KeyNdx).fl(KeyFieldNdx)
                Next
                Dim Param1(3) As String
                Param1(0) = cmd2
                Param1(1) = KeyName
                Param1(2) = FieldNames
                Param1(3) = ""
                dtDeleteCol.Rows.Add(Param1)

            Next

        End If
        ' Data rows "L" and "G" copy the baseline row at the same index into RowsToDelete. Rows
        ' "N" and "G" copy the grid row into RowsToInsert. Both copies run over dt's column count,
        ' which for a new table is the grid table's.
        For RowIdx = 0 To dgv.Rows.Count - 1
            Status = CString(dgv.Rows(RowIdx).Cells("Status").Value).ToUpper
            Select Case Status
                Case "L", "G"
                    Dim rowNew As DataRow = dtDelete.NewRow
                    Dim rowOld As DataRow = dt.Rows(RowIdx)
                    For ColNdx = 0 To dt.Columns.Count - 1
                        rowNew.Item(ColNdx) = rowOld.Item(ColNdx)
                    Next
                    dtDelete.Rows.Add(rowNew)
            End Select
            Select Case Status
                Case "N", "G"
                    Dim rowNew As DataRow = dtInsert.NewRow
                    Dim rowOld As DataRow = dtGrid.Rows(RowIdx)
                    For ColNdx = 0 To dt.Columns.Count - 1
                        rowNew.Item(ColNdx) = rowOld.Item(ColNdx)
                    Next
                    dtInsert.Rows.Add(rowNew)
            End Select
        Next

        ' pTableName keeps the baseline name for the publish call. The assignment to TableName
        ' changes only this local copy of the structure.
        Dim pTableName As String = codeListe.TableName
        codeListe.TableName = CurrentName

        Dim DBHandle As String
        'Handle mit A abgrenden für Publikationsabfrage
        DBHandle = codeListe.DBHandle.ToString
        If codeListe.LocalHost Then
            DBHandle = DBHandle & "1"
        Else
            DBHandle = DBHandle & "0"
        End If
        DBHandle = DBHandle & "A"


        ' A new table has an empty baseline name, so the name from the box is used instead.
        If pTableName = "" Then
            pTableName = CurrentName
        End If


        dtDelete.TableName = "RowsToDelete"
        dtDeleteCol.TableName = "StructureChanges"
        dtInsert.TableName = "RowsToInsert"


        ds.Tables.Add(dtDelete)
        ds.Tables.Add(dtDeleteCol)
        ds.Tables.Add(dtInsert)
        ' The program flag is passed as the text "True" or "False".
        OEM_XMLPublish(ds, pTableName, FirmenNr, DBHandle, CStr(InclProgram))
    End Sub

    ''' <summary>
    ''' Renames and shows the data grid column for a schema rename. If no column has ColName, it was
    ''' renamed earlier, so the column bound to that field is found through DataPropertyName.
    ''' Example: "Kurz" was renamed to "Code" and is now edited to "Code2". CellValueChanged passes
    ''' the baseline name "Kurz"; no column is named "Kurz", so the one bound to Kurz is found and
    ''' renamed "Code2". If neither lookup succeeds, nothing happens.
    ''' </summary>
    Private Sub CodeList_RenameColumn(ColName As String, NewName As String)
        Dim dgv As DataGridView = GetDataGridView("dgv_")
        If dgv Is Nothing Then Exit Sub
        If ColName = "" Then Exit Sub
        If Not dgv.Columns.Contains(ColName) Then 'schon umbenannt: Spalte über ihr Datenfeld finden
            For Each col As DataGridViewColumn In dgv.Columns
                If col.DataPropertyName = ColName Then ColName = col.Name : Exit For
            Next
            If Not dgv.Columns.Contains(ColName) Then Exit Sub
        End If
        dgv.Columns(ColName).Visible = True
        dgv.Columns(ColName).HeaderText = NewName
        dgv.Columns(ColName).Name = NewName
    End Sub

    ''' <summary>
    ''' Writes the selected tab to an XML file with three tables: Konfiguration as name/value rows,
    ''' and Schema and Daten from the grids. Symbol and Status stay in the grid tables, and
    ''' CodeList_Load removes them on import.
    ''' </summary>
    Private Sub CodeList_Export()
        If Me.TabControl1.SelectedTab Is Nothing Then Exit Sub
        Dim dgvSchema As DataGridView = GetDataGridView("dgvSchema_")
        Dim dgv As DataGridView = GetDataGridView("dgv_")


        Dim tbxTableName As TextBox = GetTableNameTextBox()
        If tbxTableName.Text.Trim = "" Then Exit Sub

        Dim dsMain As New DataSet
        Dim dtValues As New DataTable


        Dim dtSchema As New DataTable
        dtSchema = DataTable_FromDataGridView(dgvSchema, False).Copy
        ' Drops the final row, which corresponds to the grid's empty entry row while adding rows
        ' is allowed.
        dtSchema.Rows(dtSchema.Rows.Count - 1).Delete()

        Dim dtDaten As New DataTable
        dtDaten = DataTable_FromDataGridView(dgv, False).Copy
        dtDaten.Rows(dtDaten.Rows.Count - 1).Delete()

        dtValues.Columns.Add("Name")
        dtValues.Columns.Add("Wert")
        Dim CodeListe As Type_CodeListe = DirectCast(dgv.Tag, Type_CodeListe)
        ' CodeList_Import reads these rows by position: 0 NameNeu, 1 TableIstNew, 2 TableName, 3
        ' Beschreibung, 4 DBHandle, 5 LocalHost, 6 ImageIndex, 8 SQL. Their order must not change.
        dtValues.Rows.Add(New Object() {"NameNeu", tbxTableName.Text})
        dtValues.Rows.Add(New Object() {"TableIstNew", CodeListe.TableIsNew})
        dtValues.Rows.Add(New Object() {"TableName", CodeListe.TableName})
        dtValues.Rows.Add(New Object() {"Beschreibung", CodeListe.Beschreibung})
        dtValues.Rows.Add(New Object() {"DBHandle", CodeListe.DBHandle})
        dtValues.Rows.Add(New Object() {"LocalHost", CodeListe.LocalHost})
        dtValues.Rows.Add(New Object() {"ImageIndex", CodeListe.ImageIndex})
        dtValues.Rows.Add(New Object() {"GruppenKnoten", CodeListe.GruppenKnoten})
        dtValues.Rows.Add(New Object() {"SQL", CodeListe.SQL})
        dsMain.Tables.Add(dtValues)

        '  Table-Field and UI-Attributes
        dtSchema.TableName = "Schema"
        dtDaten.TableName = "Daten"
        dtValues.TableName = "Konfiguration"
        dsMain.Tables.Add(dtSchema)
        dsMain.Tables.Add(dtDaten)

#Region " SaveFileDialog "
        Dim sfdSourceFile As New SaveFileDialog


        ' The file name defaults to the table name plus ".XML". The path actually written is the
        ' one chosen in the dialog, and nothing is written when the dialog is cancelled.
        sfdSourceFile.FileName = tbxTableName.Text.Trim & ".XML"
        Dim AppVerzeichnis = Application.StartupPath & "\Verwaltung\DB_XML\"
        Dim sourceFile As String = AppVerzeichnis & sfdSourceFile.FileName

        Dim statusOpenFile As DialogResult = DialogResult.OK

        sfdSourceFile.InitialDirectory = AppVerzeichnis
        sfdSourceFile.Filter = "XML-Dateien|*.xml"

        statusOpenFile = sfdSourceFile.ShowDialog()
        If statusOpenFile = Windows.Forms.DialogResult.OK Then
            Dim diFileInfo As New IO.FileInfo(sfdSourceFile.FileName)
            sourceFile = diFileInfo.FullName

            ' Writing the schema lets CodeList_Import, which reads with ReadSchema, restore the
            ' column types.
            dsMain.WriteXml(sourceFile, XmlWriteMode.WriteSchema)
        End If

#End Region

    End Sub

    ''' <summary>
    ''' Opens an Access database through the Jet OLE DB provider and returns every row of the named
    ''' table. The name is placed directly into the SQL text.
    ''' </summary>
    Private Function GetCodeList(CodelistName As String) As DataTable
        Dim Conn2 As New Type_Conn
        Using DB_Open(Conn2, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\freigegeben\atlas\Codelisten ATLAS\codelisten.mdb", DB_TYP.Access, True)
            Return Table_Select(Conn2, "SELECT * FROM " & CodelistName)
        End Using
    End Function
    ''' <summary>
    ''' Copies every row of a code list into the target table through an opened connection.
    ''' Spezifikation joins four source columns without separators, and descriptions longer than 255
    ''' characters are cut to their first 255. The closing message reports the number of rows read.
    ''' </summary>
    Private Sub CodeList_ImportUnterlagen()
        Dim dt1 As DataTable = GetCodeList("I0134")
        Dim Conn As New Type_Conn
        Using DB_Open(1, True, Conn)
            Dim FldVal() As Type_FldVal
            Dim Qualifizierung As String
            Dim Spezifikation As String
            Dim Beschreibung As String
            Dim Typ As String
            For I = 0 To dt1.Rows.Count - 1
                Typ = CString(dt1.Rows(I).Item("# Code"))
                Qualifizierung = CString(dt1.Rows(I).Item("Qualifikator"))
                Spezifikation = CString(dt1.Rows(I).Item("Referenz")) & CString(dt1.Rows(I).Item("Zusatz")) & CString(dt1.Rows(I).Item("Ausstellung")) & CString(dt1.Rows(I).Item("Gültigkeitsende"))

                Beschreibung = CString(dt1.Rows(I).Item("Bedeutung"))
                If Beschreibung.Length > 255 Then Beschreibung = Beschreibung.Substring(0, 255)
                FldVal = Nothing
                TypeFldVal_Set(FldVal, "Typ", Typ)
                TypeFldVal_Set(FldVal, "Qualifizierung", Qualifizierung)
                TypeFldVal_Set(FldVal, "Spezifikation", Spezifikation)
                TypeFldVal_Set(FldVal, "Beschreibung", Beschreibung)
                Table_RecInsert(Conn, "ATLAS_Unterlagen", FldVal)
            Next
        End Using
        ShowMessage(dt1.Rows.Count.ToString & " Dstensätze übernommen.")
    End Sub

    ''' <summary>
    ''' Reads every file in a folder and inserts one record per line longer than 20 characters. The
    ''' file name supplies the member state, and the current system time is stored in Datum.
    ''' </summary>
    Private Sub CodeList_ImportAusgangszollstellen()
        Dim DirectoryInfo As New IO.DirectoryInfo("C:\freigegeben\atlas\ausgangszollstellen")
        Dim Conn2 As New Type_Conn

        Using DB_Open(1, True, Conn2)
            For Each fi In DirectoryInfo.GetFiles()
                Dim Codes As List(Of String) = File_ReadStringList(fi.FullName)
                For LinNdx = 0 To Codes.Count - 1
                    If Codes(LinNdx).Length > 20 Then
                        Dim Line As String = Codes(LinNdx).Trim
                        Dim SupplementaryMeasurementsUnitCode As String
                        ' The code is the last 9 characters, trimmed; the line then loses its last
                        ' 8 characters. For "X1 Hafenamt Nord DE004711" (25 characters), the code
                        ' is "DE004711". The rest is "X1 Hafenamt Nord". Its leading token "X1"
                        ' goes into a local variable that is not stored, and "Hafenamt Nord"
                        ' becomes Bezeichnung.
                        Dim Code As String = Line.Substring(Line.Length - 9, 9).Trim
                        Line = Line.Substring(0, Line.Length - 8).Trim
                        SupplementaryMeasurementsUnitCode = ExtractItem(0, Line, " ")
                        Dim Bezeichnung As String = Line.Substring(SupplementaryMeasurementsUnitCode.Length, Line.Length - SupplementaryMeasurementsUnitCode.Length).Trim
                        Dim FldVal() As Type_FldVal = Nothing
                        TypeFldVal_Set(FldVal, W(2019), Code)
                        TypeFldVal_Set(FldVal, "Bezeichnung", Bezeichnung)
                        ' The member state is the part of the file name before the first dot,
                        ' upper-cased, so "de.txt" gives "DE".
                        TypeFldVal_Set(FldVal, "Mitgliedstaat", ExtractItem(0, fi.Name, ".").ToUpper)
                        TypeFldVal_Set(FldVal, "Datum", GetSystemTime, W(7006))
                        Table_RecInsert(Conn2, "Ausgangszollstellen", FldVal)
                    End If

                Next
            Next
        End Using

    End Sub
    ''' <summary>
    ''' Lets the user pick several exported XML files and opens each as a new tab in import mode.
    ''' The Konfiguration values are read by row position, in the order CodeList_Export writes them.
    ''' </summary>
    Private Sub CodeList_Import()
        Dim ofd As New OpenFileDialog

        Dim AppVerzeichnis As String = Application.StartupPath & "\Verwaltung\DB_XML\"

        ofd.Filter = "XML-Dateien|*.XML"
        ofd.FilterIndex = 0
        ofd.Multiselect = True
        ofd.InitialDirectory = AppVerzeichnis
        If ofd.ShowDialog() = DialogResult.OK Then
            For FileNdx = 0 To ofd.FileNames.Length - 1
                Dim sFileName As String = ofd.FileNames(FileNdx)
                Dim dsMain As New DataSet
                dsMain.ReadXml(sFileName, System.Data.XmlReadMode.ReadSchema)
                Dim DBHandle As Integer = CInteger(dsMain.Tables("Konfiguration").Rows(4).Item("Wert"))
                Dim LocalHost As Boolean = CBoolean(dsMain.Tables("Konfiguration").Rows(5).Item("Wert"))
                Dim TableName As String = CString(dsMain.Tables("Konfiguration").Rows(2).Item("Wert"))
                Dim Beschreibung As String = CString(dsMain.Tables("Konfiguration").Rows(3).Item("Wert"))
                Dim ImageIndex As Integer = CInteger(dsMain.Tables("Konfiguration").Rows(6).Item("Wert"))
                Dim TableIsNew As Boolean = CBoolean(dsMain.Tables("Konfiguration").Rows(1).Item("Wert"))
                Dim pTableNameNew As String = CString(dsMain.Tables("Konfiguration").Rows(0).Item("Wert"))
                Dim sQL As String = CString(dsMain.Tables("Konfiguration").Rows(8).Item("Wert"))

                CodeList_Load(DBHandle, LocalHost, TableName, sQL, Beschreibung, ImageIndex, TableIsNew, True, dsMain.Tables("Schema"), dsMain.Tables("Daten"))


            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows, hides or adds a data grid column named ColName. If the name is missing and Status is
    ''' "U", a column renamed earlier is found through DataPropertyName and given back its field
    ''' name. Any other status adds a new unbound column with that name as both name and header.
    ''' When the name exists, only visibility changes.
    ''' </summary>
    Private Sub CodeList_ShowColumn(Status As String, ColName As String, Vis As Boolean)
        Dim dgv As DataGridView = GetDataGridView("dgv_")
        If dgv Is Nothing Then Exit Sub
        If ColName = "" Then Exit Sub
        If Not dgv.Columns.Contains(ColName) Then
            If Status = "U" Then 'Alte Spalte neu einfügen:
                For Each col As DataGridViewColumn In dgv.Columns
                    If col.DataPropertyName = ColName Then
                        col.Name = ColName
                        col.HeaderText = ColName
                        col.Visible = True
                        Exit For
                    End If
                Next
            Else
                dgv.Columns.Add(ColName, ColName)
            End If
        Else
            dgv.Columns(ColName).Visible = Vis
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows of the active grid. For a schema row, the matching data column is
    ''' hidden first. Rows within the baseline are only marked "L" and stay visible until Publish.
    ''' Rows past the baseline, and all rows of a table without baseline rows, are removed outright.
    ''' </summary>
    Private Sub CodeList_Delete()
        Dim dgv As DataGridView = dgvActive
        If dgv Is Nothing Then Exit Sub
        Dim CodeListe As Type_CodeListe = DirectCast(dgv.Tag, Type_CodeListe)
        Dim dt As DataTable
        If dgv.Name.StartsWith("dgv_") Then
            dt = CodeListe.dt
        Else
            dt = CodeListe.dtSchema
        End If
        Dim RowIndex As Integer
        Try
            ' Going from the last selected entry to the first keeps the remaining entries of
            ' SelectedRows addressable after a row is removed.
            For S = dgv.SelectedRows.Count - 1 To 0 Step -1
                RowIndex = dgv.SelectedRows(S).Index
                If dgv.Name.StartsWith("dgvSchema_") Then CodeList_ShowColumn("", CString(dgv.SelectedRows(S).Cells("columnname").Value), False)
                If DataTable_IsEmpty(dt) Then
                    dgv.Rows.RemoveAt(RowIndex)
                Else
                    If RowIndex <= dt.Rows.Count - 1 Then
                        dgv.Rows(RowIndex).Cells("Status").Value = "L"
                        SetImage(dgv, RowIndex)
                    Else
                        dgv.Rows.RemoveAt(RowIndex)
                    End If
                End If
            Next
        Catch ex As Exception
            ' On an error, the message is shown. Rows processed before the error keep their
            ' changes.
            ShowMessage(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Dispatches numbered actions; 90020, 90021 and 90022 do nothing. In each publish pair, the
    ''' second ID (90031, 90032, 90030) passes True as InclProgram. The target comes either from the
    ''' selection dialog or from a fixed value.
    ''' </summary>
    Public Sub Call_Fkt(FktID As Long)

        Select Case FktID
            Case 90041
                CodeList_ImportUnterlagen()
            Case 90040
                CodeList_ImportAusgangszollstellen()
            Case 90020
            Case 90021
            Case 90022
            Case 90019
                CodeList_Import()
            Case 90018
                CodeList_Export()
            Case 90011
                'TABLENEW
                If AktTable.GruppenKnoten Then
                    CodeList_Load(AktTable.DBHandle, AktTable.LocalHost, AktTable.TableName, AktTable.SQL, AktTable.Beschreibung, AktTable.ImageIndex, True, False, Nothing, Nothing)
                End If

            Case 90016, 90031
                CodeList_Publish(GetFirmenNr, (FktID = 90031))
            Case 90017, 90032
                CodeList_Publish("WARTUNG", (FktID = 90032))
            Case 90015, 90030
                CodeList_Publish("00000", (FktID = 90030))
            Case 90023
                CodeList_Delete()
            Case 90012
                CodeList_ResetLines()
            Case 90010
                ' Opening requires a selected, non-group node. AktTable.TableName is "" until the
                ' first selection.
                If AktTable.TableName <> "" And Not AktTable.GruppenKnoten Then
                    CodeList_Load(AktTable.DBHandle, AktTable.LocalHost, AktTable.TableName, AktTable.SQL, AktTable.Beschreibung, AktTable.ImageIndex, False, False, Nothing, Nothing)
                End If

        End Select
    End Sub
    Private Sub SYRIROCodelistenVerwaltung_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Runs on every activation, so the splitter returns to 340 each time the form is
        ' activated.
        Me.SplitContainer1.SplitterDistance = 340
        Me.SplitContainer1.FixedPanel = Windows.Forms.FixedPanel.Panel1
    End Sub


    ''' <summary>
    ''' Setup order matters: IL first, because the menu, tab control and tree use it; CodeListen
    ''' before any tab can open; then the tree. Clearing AktTable.TableName keeps action 90010 idle
    ''' until a node is selected.
    ''' </summary>
    Private Sub SYRIROCodelistenVerwaltung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IL = WinFunctions.GetImageList(False)
        mnu = New WINMenu("CODELISTEN", Me, IL)

        CodeListen = New List(Of Type_CodeListe)

        TabControl1.ImageList = IL
        TreeView_Load()

        AktTable.TableName = ""


        lblDragDropTransfer = New Label()
        ' Enabling drops lets the form and split container raise drag events.
        Me.AllowDrop = True
        SplitContainer1.AllowDrop = True
        SplitContainer1.Panel2.AllowDrop = True
    End Sub

    Private Sub SYRIROCodelistenVerwaltung_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub

    Private Sub SplitContainer1_DragEnter(sender As Object, e As DragEventArgs) Handles SplitContainer1.DragEnter

        Beep()

    End Sub
    Private Sub SplitContainer1_Resize(sender As Object, e As EventArgs) Handles SplitContainer1.Resize
        ' The tree and tab control follow the split container's height.
        TreeView1.Height = SplitContainer1.Height
        TabControl1.Height = TreeView1.Height
    End Sub
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        TreeView1.Width = SplitContainer1.Panel1.Width
        TabControl1.Width = SplitContainer1.Panel2.Width
        For Each page As TabPage In TabControl1.TabPages
            For Each ctrl As Control In page.Controls
                If TypeOf ctrl Is DataGridView Then
                    DirectCast(ctrl, DataGridView).Width = page.Width
                    ' Grids take the page width. The data grid's height is the page height minus
                    ' 250, matching the top of 250 set in CodeList_Load.
                    If ctrl.Name.StartsWith("dgv_") Then ctrl.Height = page.Height - 250
                End If

            Next
        Next


    End Sub
    Private Sub TabControl1_DragDrop(sender As Object, e As DragEventArgs) Handles TabControl1.DragDrop
        ' Shows the name of the node that was hovered last when the drag began.
        MsgBox(NodeHover.Name)
        Return
    End Sub
    Private Sub TabControl1_DragEnter(sender As Object, e As DragEventArgs) Handles TabControl1.DragEnter
        ' A drag reaching the tab control clears the press flag so no second drag starts.
        TreeViewMouseIsDown = False
        Return
    End Sub
    ''' <summary>
    ''' Copies the selected node into AktTable and parses the three Tag parts: "3.1.0" gives handle
    ''' 3, local host True and no group node. Children of MENUES get SQL that selects their
    ''' Menuitems rows, with single quotes doubled so "Kunde's" becomes 'Kunde''s'. dt is cleared
    ''' because no table is loaded for a selection.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        AktTable.ParentName = If(e.Node.Parent Is Nothing, "", e.Node.Parent.Name)
        AktTable.TableName = e.Node.Name
        AktTable.SQL = ""
        If AktTable.ParentName = "MENUES" Then
            AktTable.SQL = "SELECT * FROM Menuitems WHERE Name = '" & AktTable.TableName.Replace("'", "''") & "'"
        End If
        AktTable.Beschreibung = e.Node.Text
        AktTable.dt = Nothing
        AktTable.DBHandle = CInteger(ExtractItem(0, CString(e.Node.Tag), ".", True))
        AktTable.LocalHost = (CInteger(ExtractItem(1, CString(e.Node.Tag), ".", True)) = 1)
        AktTable.ImageIndex = e.Node.ImageIndex
        AktTable.GruppenKnoten = (CInteger(ExtractItem(2, CString(e.Node.Tag), ".", True)) = 1)

        Me.TreeViewMouseIsDown = False


        Return

    End Sub

    ''' <summary>
    ''' A press arms a drag only for a non-group node, one whose third Tag part is 0.
    ''' </summary>
    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        If NodeHover Is Nothing Then Exit Sub
        If CInteger(ExtractItem(2, CString(NodeHover.Tag), ".", True)) = 0 Then
            Me.TreeViewMouseIsDown = True
        End If

    End Sub

    Private Sub TreeView1_MouseMove(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseMove


        If (Me.TreeViewMouseIsDown) Then
            ' The first move after a press starts a Link drag of the hovered node. The flag is
            ' cleared afterwards, so each press starts at most one drag.
            TreeView1.DoDragDrop(NodeHover, DragDropEffects.Link)
        End If
        Me.TreeViewMouseIsDown = False
    End Sub

    Private Sub TreeView1_NodeMouseHover(sender As Object, e As TreeNodeMouseHoverEventArgs) Handles TreeView1.NodeMouseHover
        ' Records the hovered node for the drag and drop handlers.
        NodeHover = e.Node
        Return

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub

    Private Sub TabControl2_DragEnter(sender As Object, e As DragEventArgs)
        MsgBox("X")
    End Sub
End Class
