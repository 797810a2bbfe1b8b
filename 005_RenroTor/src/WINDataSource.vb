' Builds a group box in which the user picks a data source (SQL Server, Access, CSV or ASCII),
' points it at a file or connection, chooses a table and maps each target field to a source column
' or position, then stores the result as one record in the config table. The constructor clears
' any old group, keeps the field list and configuration, and calls DataSource_LoadControls, which
' creates the controls, wires their events and restores a configuration that already has a name.
' The control events reopen the source through TryToOpenDataSource and rebuild the mapping grid
' with OptionDataSourceInit. They keep Config.Saved current by comparing ConfToString of Config
' with ConfigSave. Save asks for a description, updates or inserts the record and returns its ID.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDBSchema
Imports GarlaVex.COMFile

Partial Public Class WINDataSource
#Region "DataSource-Type Constants"
    ''' <summary>
    ''' These texts are the items of the type combo box and the keys of every Select Case on the
    ''' type. GetDBType turns the stored numbers 0 to 3 back into them, and MakeConfigString does
    ''' the reverse.
    ''' </summary>
    Public Const DATASOURCE_SQLSERVER As String = "SQL-Server-Datenbank"
    Public Const DATASOURCE_ACCESS As String = "ACCESS-Datenbank"
    Public Const DATASOURCE_CSV As String = "CSV-Datei"
    Public Const DATASOURCE_ASCII As String = "ASCII-Datei"
#End Region

    ''' <summary>
    ''' The target fields, one grid row each. OptionDataSourceInit reads FieldList(0) and the first
    ''' row's height, so the list must hold at least one entry.
    ''' </summary>
    Private FieldList() As WINModuleGlobals.Type_FieldDef
    Private IL As ImageList

    ''' <summary>
    ''' Baseline configuration as passed to the constructor. Config counts as unchanged while
    ''' ConfToString gives the same text for both, and a non-empty ID here makes Save update rather
    ''' than insert.
    ''' </summary>
    Public ConfigSave As COMModuleGlobals.Type_DataSourceConfig = Nothing
    ''' <summary>The configuration being edited; Save writes it to the data sources (LIB_DataSource).</summary>
    Public Config As COMModuleGlobals.Type_DataSourceConfig
    ''' <summary>
    ''' Table that Save writes to, both when inserting a new record and when updating an existing
    ''' one.
    ''' </summary>
    Private Const LIB_DataSource As TBL = TBL.TBL_COM_CONFIG

    Private cmbDataSource As ComboBox
    Private cmbTableName As ComboBox
    Private chkLocalHost As CheckBox
    Private txtDataSourceOpenString As TextBox
    Private lblDataSourceOpenString As Label
    Private lblDataSource As Label
    Private dgvDataSource As DataGridView
    Private lblTableName As Label
    Private btnDataSourcePath As Button
    ''' <summary>
    ''' Together with SelectedTableOld, this lets the table combo handler skip rebuilding the grid
    ''' when the same table is chosen again.
    ''' </summary>
    Private SelectedTable As String = ""
    Private SelectedTableOld As String = ""
    Private LocalHost As Boolean = True
    ''' <summary>
    ''' Stays Nothing until DataSource_LoadControls finishes, so SetGroupBoxHeight does nothing
    ''' while the controls are still being created.
    ''' </summary>
    Private grpOptions As GroupBox = Nothing
    ''' <summary>
    ''' Switched off while an existing configuration is loaded into the grid, so that filling cells
    ''' does not rebuild FieldConfigString through MakeConfigString. It is switched back on at the
    ''' end of the load.
    ''' </summary>
    Private EnableCellValidation As Boolean = True

#Region "Save DataSource"
    ''' <summary>
    ''' Joins every persisted field into one string with no separators. It is used only to compare
    ''' Config with ConfigSave when setting Config.Saved.
    ''' </summary>
    Private Function ConfToString(ByVal conf As COMModuleGlobals.Type_DataSourceConfig) As String
        Return CString(conf.ConnectionString) & CString(conf.FieldConfigString) & conf.HeaderLen.ToString() & conf.LocalHost.ToString() & CString(conf.Name) & conf.RecLen.ToString() & conf.Typ.ToString() & CString(conf.TableName)
    End Function

    Private Sub OptionInit()
        dgvDataSource.Visible = False
        lblTableName.Visible = False
        cmbTableName.Visible = False
    End Sub

    ''' <summary>
    ''' If nothing changed since load or the last comparison, the existing ID is returned without a
    ''' prompt. Otherwise the user confirms a description; cancelling returns "". A new record's ID
    ''' is Bereich, "_" and Config.Index, so Bereich "Import" with Index 3 gives "Import_3".
    ''' </summary>
    Public Function Save(ByVal Bereich As String) As String
        ' A position still in its cell (Mono keeps the last line in edit mode after Return) is taken as typed.
        If dgvDataSource IsNot Nothing AndAlso dgvDataSource.IsCurrentCellInEditMode Then dgvDataSource_CellValidated(dgvDataSource, Nothing)
        If Config.Saved Then
            Return Config.ID
        Else
            Dim FldVal() As COMModuleGlobals.Type_FldVal
            Dim krit() As COMModuleGlobals.Type_FldVal
            Dim KONN As COMModuleGlobals.Type_Conn

            Dim ConfigLine, Name As String

            Dim Identifier As Boolean
            Dim WA As WinInput
            Dim Ok As Boolean

            ' Decided from ConfigSave rather than Config, so a configuration that arrived with an
            ' ID is updated in place.
            Identifier = ConfigSave.ID <> ""

            WA = New WinInput
            Name = Config.Name
            ' Name starts as the current description, and its value after the call becomes the new
            ' description for both Config and ConfigSave.
            Ok = WA.Ok("Beschreibung der Datenquelle:", False, Name, 0)

            If Not Ok Then Return ""

            Config.Name = Name
            ConfigSave.Name = Name

            ConfigLine = Config.ConnectionString

            ' The stored line is the local-host flag, then the table name (empty for files), then
            ' the connection string, separated by "|". Example: local host, table Kunden, Access
            ' string gives "1|Kunden|Provider=...". DataSource_LoadControls reads it back by these
            ' positions.
            ConfigLine = Config.TableName & "|" & ConfigLine

            If Config.LocalHost Then
                ConfigLine = "1|" & ConfigLine
            Else
                ConfigLine = "0|" & ConfigLine
            End If

            FldVal = Nothing
            ' Record fields are the numeric type, the schema line built above, header and record
            ' length, the field mapping string and the description.
            TypeFldVal_Set(FldVal, W(2043), Config.Typ, W(7001))
            TypeFldVal_Set(FldVal, "Schema", ConfigLine)

            TypeFldVal_Set(FldVal, "Headerlänge", Config.HeaderLen, W(7001))
            TypeFldVal_Set(FldVal, "Satzlänge", Config.RecLen, W(7001))
            TypeFldVal_Set(FldVal, "Felder", Config.FieldConfigString)

            TypeFldVal_Set(FldVal, "Beschreibung", Config.Name)

            KONN = New COMModuleGlobals.Type_Conn

            ' The Using block disposes the connection when the Return inside it leaves the block.
            Using dbc As System.Data.Common.DbConnection = DB_Open(0, True, KONN)
                If Identifier Then

                    krit = Nothing
                    ' An update matches the record by company number and VorgangsID, which holds
                    ' Config.ID.
                    TypeFldVal_Set(krit, W(2058), glb_Par.Firmen_Nummer)
                    TypeFldVal_Set(krit, "VorgangsID", Config.ID)

                    Call Table_RecUpdate(KONN, LIB_DataSource, FldVal, krit)

                Else
                    ' The ID must be set before the insert because it is written into the new
                    ' record and returned to the caller.
                    Config.ID = Bereich & "_" & Config.Index.ToString()
                    TypeFldVal_Set(FldVal, W(2058), glb_Par.Firmen_Nummer)
                    TypeFldVal_Set(FldVal, "VorgangsID", Config.ID)

                    Call Table_RecInsert(KONN, LIB_DataSource, FldVal, False, False, Nothing)
                End If

                Return Config.ID
            End Using
        End If
    End Function
#End Region

#Region "Open DataSource"
    ''' <summary>
    ''' Closes any open source first, so each call (one per keystroke in the path box) starts from
    ''' scratch. Nothing is tried unless both a type and an open string are given; the result is
    ''' Config.IsOpen.
    ''' </summary>
    Private Function TryToOpenDataSource() As Boolean
        CloseDataSource()

        If cmbDataSource.Text <> "" And (txtDataSourceOpenString.Text <> "") Then
            Select Case cmbDataSource.Text
                Case DATASOURCE_SQLSERVER
                Case DATASOURCE_ACCESS
                    Try
                        Dim Tables() As String
                        Config.ConnectionString = txtDataSourceOpenString.Text
                        Config.Type = cmbDataSource.Text
                        Config.TableName = cmbTableName.Text
                        ' An Access source counts as open only if the database opens and a table
                        ' list can be read; the list then fills the table combo box.
                        If DB_Open(Config.ConnectionString, COMModuleGlobals.DB_TYP.ACCESS, Config.conn) = ERR_SUCCESS Then
                            Tables = Schema_GetTableNames(Config.conn)

                            Config.IsOpen = Tables IsNot Nothing
                            If Config.IsOpen Then
                                Call cmbTableNameInit(Tables)
                                SetGroupBoxHeight()
                            End If
                        Else
                            Config.IsOpen = False
                        End If

                        ' Text box, type and table were just copied into Config, so the saved flag
                        ' is recomputed against the baseline.
                        Config.Saved = ConfToString(ConfigSave) = ConfToString(Config)

                    Catch ex As Exception
                    End Try
                Case DATASOURCE_CSV
                    ' A CSV file is open when it exists; its fields are then mapped to column positions.
                    Config.ConnectionString = txtDataSourceOpenString.Text
                    Config.Type = cmbDataSource.Text
                    ' A CSV source needs no connection. Its existence on disk is the open test,
                    ' and the grid then gets a Position column for each field.
                    Config.IsOpen = File_Exists(Config.ConnectionString)
                    If Config.IsOpen Then OptionDataSourceInit(dgvDataSource, Config.Type, Nothing) : dgvDataSource.Visible = True : SetGroupBoxHeight()
                    Config.Saved = ConfToString(ConfigSave) = ConfToString(Config)
            End Select
        End If

        TryToOpenDataSource = Config.IsOpen
    End Function
#End Region

#Region "Save DataSource Configuration"
    ''' <summary>"Feldname(Position)" items joined by ";" for the rows with a position (dgvDataSourceFill parses this format).</summary>
    Private Function MakeCSVFieldString() As String
        ' Example: rows Name with position 2 and Ort with a blank position give "Name(2)", because
        ' only rows with a position take part.
        Return String.Join(";", dgvDataSource.Rows.Cast(Of DataGridViewRow).Where(Function(r) CString(r.Cells("Position").Value).Trim <> "").Select(Function(r) CString(r.Cells("Feldname").Value) & "(" & CString(r.Cells("Position").Value).Trim & ")"))
    End Function

    Private Function MakeASCIIFieldString() As String
    End Function

    ''' <summary>
    ''' Same format as the CSV string, with the chosen source column in the parentheses. Example:
    ''' Kunde mapped to KD_NAME and Ort to CITY give "Kunde(KD_NAME);Ort(CITY)", and unmapped rows
    ''' are left out.
    ''' </summary>
    Private Function MakeDBFieldString() As String
        Dim Result As String = ""
        Dim i As Integer
        Dim FeldnameQuelle As String
        Dim FeldItem As String

        For i = 0 To dgvDataSource.Rows.Count - 1
            FeldnameQuelle = CString(dgvDataSource.Rows(i).Cells("FeldNameQuelle").Value).Trim()

            If FeldnameQuelle <> "" Then
                FeldItem = CString(dgvDataSource.Rows(i).Cells("Feldname").Value) & "(" & FeldnameQuelle & ")"
                If Result <> "" Then Result &= ";"
                Result &= FeldItem
            End If
        Next

        MakeDBFieldString = Result
    End Function


    ''' <summary>
    ''' Inverse of the numbers that MakeConfigString stores in Typ. Any other number gives "", which
    ''' matches no combo item.
    ''' </summary>
    Private Function GetDBType(ByVal Typ As Integer) As String
        Select Case Typ
            Case 0
                Return DATASOURCE_ASCII
            Case 1
                Return DATASOURCE_CSV
            Case 2
                Return DATASOURCE_ACCESS
            Case 3
                Return DATASOURCE_SQLSERVER
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Runs after each validated grid cell. It reads the type from the combo box, rebuilds the
    ''' mapping string in that type's format, sets the matching Typ number and recomputes Saved.
    ''' </summary>
    Private Sub MakeConfigString()
        Config.Type = cmbDataSource.Text

        Select Case Config.Type
            Case DATASOURCE_SQLSERVER, DATASOURCE_ACCESS
                Config.FieldConfigString = MakeDBFieldString()
                If Config.Type = DATASOURCE_ACCESS Then
                    Config.Typ = 2
                Else
                    Config.Typ = 3
                End If
            Case DATASOURCE_CSV
                Config.FieldConfigString = MakeCSVFieldString()
                Config.Typ = 1
            Case DATASOURCE_ASCII
                Config.FieldConfigString = MakeASCIIFieldString()
                Config.Typ = 0
        End Select
        Config.Saved = ConfToString(ConfigSave) = ConfToString(Config)
    End Sub
#End Region

#Region "Variables for exporting data"

#End Region

#Region "Close DataSource"
    ''' <summary>
    ''' Only the database types hold a connection to close; for file types, clearing IsOpen is all
    ''' that happens.
    ''' </summary>
    Public Sub CloseDataSource()
        If Config.IsOpen Then
            Select Case Config.Type
                Case DATASOURCE_SQLSERVER, DATASOURCE_ACCESS
                    DB_Close(Config.conn)
                Case DATASOURCE_CSV
                Case DATASOURCE_ASCII
            End Select
            Config.IsOpen = False
        End If
    End Sub
#End Region

#Region "DataSource Init"
    ''' <summary>
    ''' Rebuilds the mapping grid from scratch: a Feldname column, an optional Feldtyp column, then
    ''' FeldnameQuelle for databases, Position for CSV and ASCII, and Länge for ASCII. It adds one
    ''' row per FieldList entry with name and type filled in and the other cells "". Every caller
    ''' passes dgvDataSource, which the styling lines set directly.
    ''' </summary>
    Private Sub OptionDataSourceInit(ByVal dgv As DataGridView, ByVal DataSourceType As String, ByVal FieldNamesDataSource() As String)
        If dgv Is Nothing Then Exit Sub
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        Dim col As DataGridViewTextBoxColumn
        Dim ColComboBox As DataGridViewComboBoxColumn

        Dim i, j As Integer
        Dim RowItem() As String
        Dim Pos As Integer

        col = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, col, "Feldname", "Feldname", "", 100, True, False, True, True, Nothing, Nothing)
        ' The Feldtyp column depends only on the first entry. The row loop uses the same test, so
        ' values stay aligned with columns.
        If FieldList(0).FieldType IsNot Nothing Then
            col = New DataGridViewTextBoxColumn
            dgv_AddColumn(dgv, col, "Feldtyp", "Feldtyp", "", 100, True, False, True, True, Nothing, Nothing)
        End If

        If DataSourceType = DATASOURCE_SQLSERVER Or DataSourceType = DATASOURCE_ACCESS Then
            ColComboBox = New DataGridViewComboBoxColumn
            ColComboBox.Sorted = True
            ColComboBox.AutoComplete = True

            dgv.ColumnHeadersHeight = 40

            ' The source column names become the drop-down choices; with no names the combo column
            ' has no items.
            If FieldNamesDataSource IsNot Nothing Then
                For i = 0 To FieldNamesDataSource.Length - 1
                    ColComboBox.Items.Add(CString(FieldNamesDataSource(i)))
                Next
            End If

            dgv_AddColumn(dgv, ColComboBox, "FeldnameQuelle", "Feldname in Datenquelle", "Feldname innerhalb der zu untersuchenden Datenquelle", 100, False, False, True, True, Nothing, Nothing)
        End If

        If DataSourceType = DATASOURCE_ASCII Or DataSourceType = DATASOURCE_CSV Then
            col = New DataGridViewTextBoxColumn
            dgv_AddColumn(dgv, col, "Position", "Position", "Position des Feldes innerhalb einer Zeile", 100, False, False, True, True, Nothing, Nothing)
        End If

        If DataSourceType = DATASOURCE_ASCII Then
            col = New DataGridViewTextBoxColumn
            dgv_AddColumn(dgv, col, "Länge", "Länge", "Feldlänge innerhalb der Adresse", 100, True, False, True, True, Nothing, Nothing)
        End If

        dgvDataSource.Columns(0).DefaultCellStyle.BackColor = Color.LightGray
        dgvDataSource.AllowUserToAddRows = False
        dgvDataSource.AllowUserToDeleteRows = False
        dgvDataSource.BorderStyle = BorderStyle.Fixed3D
        dgvDataSource.BackgroundColor = Color.LightGray

        For i = 0 To FieldList.Length - 1
            ' One value per column. Example: Access with field types gives three columns, filled
            ' as name, type and "".
            ReDim RowItem(dgv.Columns.Count - 1)

            Pos = 0

            RowItem(Pos) = FieldList(i).FieldName
            If FieldList(0).FieldType IsNot Nothing Then
                Pos += 1
                RowItem(Pos) = FieldList(i).FieldType
            End If

            For j = Pos + 1 To RowItem.Length - 1
                RowItem(j) = ""
            Next
            dgv.Rows.Add(RowItem)
        Next

        dgvAdaptWidth(dgv)
        ' Fits the grid to all rows without scrolling. Example: 5 fields with rows 22 high and the
        ' 40-pixel header give 22*5+40+2 = 152.
        dgv.Height = dgv.Rows(0).Height * FieldList.Length + dgv.ColumnHeadersHeight + 2

    End Sub

#End Region

#Region "Control Events"
    ''' <summary>
    ''' Every edit of the path or connection string reopens the source, which also refreshes the
    ''' table list or grid.
    ''' </summary>
    Private Sub txtDataSource_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        TryToOpenDataSource()
    End Sub


    ''' <summary>
    ''' The file path is put in single quotes inside a Jet OLE DB connection string.
    ''' </summary>
    Private Function MakeACCESSOpenString(ByVal s As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & s & "';Persist Security Info=True"
    End Function

    Private Sub ButtonDataSource_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case cmbDataSource.Text
            Case DATASOURCE_SQLSERVER
            Case DATASOURCE_ACCESS
                Dim dlg As OpenFileDialog
                dlg = New OpenFileDialog
                dlg.Filter = "ACCESS-Dateien|*.mdb"
                dlg.FilterIndex = 0
                dlg.Multiselect = False
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Setting Text raises TextChanged, which runs TryToOpenDataSource, so
                    ' Config.IsOpen checked next reflects this file.
                    txtDataSourceOpenString.Text = MakeACCESSOpenString(dlg.FileName)
                    If Not Config.IsOpen Then WINModuleGlobals.ShowMessage("Die ACCESS-Datenbank lässt sich nicht öffnen: auf diesem Rechner ist kein ACCESS-Datenbankmodul (Jet/OLE DB) vorhanden.")
                End If
            Case DATASOURCE_CSV
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the table list and shows the table selector and the local-host checkbox. The
    ''' suggestions come only from the listed tables.
    ''' </summary>
    Private Sub cmbTableNameInit(ByVal dtTables() As String)
        Dim i As Integer
        cmbTableName.Items.Clear()

        For i = 0 To dtTables.Length - 1
            cmbTableName.Items.Add(CString(dtTables(i)))
        Next

        cmbTableName.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cmbTableName.AutoCompleteSource = AutoCompleteSource.ListItems
        cmbTableName.Visible = True
        lblTableName.Visible = True
        chkLocalHost.Visible = True
    End Sub

    ''' <summary>
    ''' The source is reopened under the new type first, so the table selector is shown only when
    ''' that attempt succeeded; everything is hidden before the type's own controls are shown.
    ''' </summary>
    Private Sub comboDataSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmb As ComboBox
        Dim Opened As Boolean

        cmb = CType(sender, ComboBox)
        Opened = TryToOpenDataSource()

        lblTableName.Visible = False
        cmbTableName.Visible = False
        dgvDataSource.Visible = False

        txtDataSourceOpenString.Visible = False
        btnDataSourcePath.Visible = False
        lblDataSourceOpenString.Visible = False

        Select Case cmb.Text
            Case DATASOURCE_SQLSERVER, DATASOURCE_ACCESS
                lblDataSourceOpenString.Visible = True
                txtDataSourceOpenString.Visible = True

                ' Among the database types, only Access gets the browse button, since it is the
                ' only one opened from a file.
                btnDataSourcePath.Visible = (cmb.Text = DATASOURCE_ACCESS)

                lblTableName.Visible = Opened
                cmbTableName.Visible = Opened

            Case DATASOURCE_CSV, DATASOURCE_ASCII
                lblDataSourceOpenString.Visible = True
                txtDataSourceOpenString.Visible = True
                btnDataSourcePath.Visible = True

                lblTableName.Visible = Opened
                cmbTableName.Visible = Opened

        End Select

        SetGroupBoxHeight()
    End Sub

    ''' <summary>
    ''' The flag ends up as the first element of the schema line that Save stores.
    ''' </summary>
    Private Sub chkLocalHost_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Config.LocalHost = CType(sender, CheckBox).Checked
        Config.Saved = Me.ConfToString(ConfigSave) = Me.ConfToString(Config)
    End Sub

    ''' <summary>
    ''' A non-blank table that differs from the previous choice loads its column names and rebuilds
    ''' the grid, which drops any mapping made for the old table.
    ''' </summary>
    Private Sub comboTableName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)


        SelectedTableOld = SelectedTable
        SelectedTable = CType(sender, ComboBox).Text

        If SelectedTable.Trim.Length > 0 And SelectedTableOld <> SelectedTable Then
            dgvDataSource.Visible = True
            If Config.IsOpen Then
                Config.TableName = CType(sender, ComboBox).Text

                Dim fnames() As String

                fnames = Schema_GetColumnNames(Config.conn, Config.TableName)
                OptionDataSourceInit(dgvDataSource, cmbDataSource.Text, fnames)

                SetGroupBoxHeight()

                Config.Saved = Me.ConfToString(ConfigSave) = Me.ConfToString(Config)
            End If
        End If
    End Sub
#End Region

#Region "dgvDataSource Events & Functions"
    ''' <summary>
    ''' Also called directly by Save with e as Nothing, which works because e is never read.
    ''' </summary>
    Private Sub dgvDataSource_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dgv As DataGridView = sender
        If dgv.IsCurrentCellInEditMode Then dgv.CurrentCell.Value = dgv.CurrentCell.ParseFormattedValue(dgv.CurrentCell.EditedFormattedValue, dgv.CurrentCell.InheritedStyle, Nothing, Nothing) ' Mono raises CellValidated before it commits the edit
        Call dgvAdaptWidth(sender)

        If EnableCellValidation Then MakeConfigString()
    End Sub

    ''' <summary>
    ''' Width is the row header plus every column plus 2, so the grid shows all columns without a
    ''' horizontal scrollbar.
    ''' </summary>
    Private Sub dgvAdaptWidth(ByVal dgv As DataGridView)
        Dim Wid, i As Integer

        Wid = dgv.RowHeadersWidth + 2
        For i = 0 To dgv.Columns.Count - 1
            Wid += dgv.Columns(i).Width
        Next
        dgv.Width = Wid
    End Sub
#End Region

#Region "Make DataSource Controls"

    ''' <summary>
    ''' Auto-sized transparent label placed at X, Y and added to Container; the other Control_Add
    ''' helpers follow the same pattern for their control type.
    ''' </summary>
    Private Function Control_AddLabel(ByVal Container As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Text As String, ByVal Name As String) As Label
        Dim lbl As Label
        lbl = New Label
        lbl.Top = Y
        lbl.Left = X
        lbl.Text = Text
        lbl.Name = Name
        lbl.AutoSize = True
        lbl.BackColor = Color.Transparent
        ctrl_Config(lbl)
        Container.Controls.Add(lbl)

        Control_AddLabel = lbl
    End Function

    Private Function Control_AddTextBox(ByVal Container As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Wid As Integer, ByVal Name As String) As TextBox
        Dim txt As TextBox
        txt = New TextBox
        txt.Top = Y
        txt.Left = X
        txt.Width = Wid
        txt.Name = Name
        ctrl_Config(txt)
        Container.Controls.Add(txt)

        Control_AddTextBox = txt
    End Function

    Private Function Control_AddButton(ByVal Container As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Wid As Integer, ByVal Hgt As Integer, ByVal Text As String, ByVal Name As String) As Button
        Dim btn As Button
        btn = New Button
        btn.Left = X
        btn.Top = Y
        btn.Width = Wid
        btn.Height = Hgt
        btn.Text = Text
        btn.Name = Name
        btn.FlatStyle = FlatStyle.Flat

        Container.Controls.Add(btn)

        Control_AddButton = btn
    End Function

    Private Function Control_AddDataGridView(ByVal Container As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Wid As Integer, ByVal Hgt As Integer, ByVal Name As String) As DataGridView
        Dim dgv As DataGridView

        dgv = New DataGridView
        dgv.Left = X
        dgv.Top = Y
        dgv.Width = Wid
        dgv.Height = Hgt
        dgv.Name = Name
        dgv.ReadOnly = False
        Container.Controls.Add(dgv)

        Control_AddDataGridView = dgv
    End Function

    Private Function Control_AddCheckBox(ByVal Container As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Text As String, ByVal Name As String) As CheckBox
        Dim chk As System.Windows.Forms.CheckBox

        chk = New CheckBox
        chk.Left = X
        chk.Top = Y
        chk.Name = Name
        chk.Text = Text

        Container.Controls.Add(chk)

        Control_AddCheckBox = chk
    End Function

    ''' <summary>
    ''' Fills the item list only when Items is not Nothing, so the table combo box starts empty.
    ''' </summary>
    Private Function Control_AddComboBox(ByVal Container As Control, ByVal X As Integer, ByVal Y As Integer, ByVal Wid As Integer, ByVal Name As String, ByVal Items() As String) As ComboBox
        Dim cmb As ComboBox
        Dim i As Integer

        cmb = New ComboBox
        cmb.Left = X
        cmb.Top = Y
        cmb.Name = Name
        cmb.FlatStyle = FlatStyle.Standard
        ctrl_Config(cmb)
        cmb.Width = Wid
        If Items IsNot Nothing Then
            For i = 0 To Items.Length - 1
                cmb.Items.Add(Items(i))
            Next
        End If

        Container.Controls.Add(cmb)

        Control_AddComboBox = cmb
    End Function
#End Region

#Region "Fill SubForm (ie scrollbar) with Info"
    ''' <summary>
    ''' Sizes the group to the bottom or right edge of the lowest or widest visible control plus a
    ''' 15-pixel margin. Later checks override earlier ones. Example: the type combo at top 26 with
    ''' height 21 gives a height of 62 while nothing else is visible.
    ''' </summary>
    Private Sub SetGroupBoxHeight()
        If grpOptions Is Nothing Then Exit Sub

        grpOptions.Width = cmbDataSource.Left + cmbDataSource.Width + 15
        grpOptions.Height = cmbDataSource.Top + cmbDataSource.Height + 15

        If txtDataSourceOpenString.Visible Then
            grpOptions.Width = txtDataSourceOpenString.Left + txtDataSourceOpenString.Width + 15
            grpOptions.Height = txtDataSourceOpenString.Top + txtDataSourceOpenString.Height + 15
        End If

        If btnDataSourcePath.Visible Then
            grpOptions.Width = btnDataSourcePath.Left + btnDataSourcePath.Width + 15
        End If

        If cmbTableName.Visible Then
            grpOptions.Height = cmbTableName.Top + cmbTableName.Height + 15
        End If

        If dgvDataSource.Visible Then
            grpOptions.Height += 200
        End If

        If dgvDataSource.Visible Then
            Dim h As Integer
            h = dgvDataSource.Top + dgvDataSource.Height + 15
            grpOptions.Height = h
        End If
    End Sub

    ''' <summary>
    ''' Parses a stored mapping string such as "Ort(4,10)" into the grid, matching rows by field
    ''' name without regard to case. Typ 0 (ASCII) splits the parentheses into Position 4 and Länge
    ''' 10; Typ 1 puts the whole value in Position; Typ 2 and 3 put it in FeldnameQuelle. Empty
    ''' items are skipped.
    ''' </summary>
    Private Sub dgvDataSourceFill(ByVal dgv As DataGridView, ByVal Typ As Integer, ByVal FeldDef As String)
        Dim FeldItem As String
        Dim Ind As Integer
        Dim i As Integer
        Dim Pos As String
        Dim Feld As String

        For Ind = 0 To ItemCount(FeldDef, ";")
            FeldItem = ""

            FeldItem = ExtractItem(Ind, FeldDef, ";", True)
            If FeldItem <> "" Then
                Feld = ExtractItem(0, FeldItem, "()", True).ToUpper()
                Pos = ExtractItem(1, FeldItem, "()", True)
                For i = 0 To dgv.Rows.Count - 1
                    If CString(dgv.Rows(i).Cells("Feldname").Value).ToUpper() = Feld Then
                        Select Case Typ
                            Case 0
                                dgv.Rows(i).Cells("Position").Value = ExtractItem(0, Pos, ",", True)
                                dgv.Rows(i).Cells("Länge").Value = ExtractItem(1, Pos, ",", True)
                            Case 1
                                dgv.Rows(i).Cells("Position").Value = Pos
                            Case 2, 3
                                dgv.Rows(i).Cells("FeldnameQuelle").Value = Pos
                        End Select
                    End If
                Next
            End If
        Next
    End Sub
#End Region

#Region "DataSourceLoadControls"
    ''' <summary>
    ''' Creates all controls at fixed positions inside a new group box and wires their events. A
    ''' configuration with a non-empty Name is restored into them; for a new one, only the type
    ''' label and combo stay visible.
    ''' </summary>
    Private Function DataSource_LoadControls(ByVal Left As Integer, ByVal Top As Integer, ByVal GroupName As String, ByVal Container As Control) As GroupBox
        Dim cmbItems() As String
        Dim grp As GroupBox
        Dim Identifier As Boolean

        grp = New GroupBox
        grp.Top = Top
        grp.Left = Left
        grp.Name = GroupName

        Identifier = Config.Name <> ""
        ' Cell changes made while the grid is refilled must not rebuild Config.FieldConfigString.
        If Identifier Then EnableCellValidation = False

        lblDataSource = Control_AddLabel(grp, 15, 30, "Art der Datenquelle", "lblDataSource")
        cmbItems = New String() {DATASOURCE_SQLSERVER, DATASOURCE_ACCESS, DATASOURCE_CSV, DATASOURCE_ASCII}
        cmbDataSource = Control_AddComboBox(grp, 160, 26, 350, "cmbDataSource", cmbItems)
        AddHandler cmbDataSource.SelectedIndexChanged, AddressOf comboDataSource_SelectedIndexChanged

        lblDataSourceOpenString = Control_AddLabel(grp, 15, 54, "Name der Datenquelle", "lblDataSourceOpenString")
        txtDataSourceOpenString = Control_AddTextBox(grp, 160, 50, 600, "txtDataSourceOpenString")
        AddHandler txtDataSourceOpenString.TextChanged, AddressOf txtDataSource_TextChanged
        btnDataSourcePath = Control_AddButton(grp, 760, 50, 80, 21, "suchen", "btnDataSourcePath")
        AddHandler btnDataSourcePath.Click, AddressOf ButtonDataSource_Click

        lblTableName = Control_AddLabel(grp, 15, 78, "Liste der Tabellen", "lblTableName")
        cmbTableName = Control_AddComboBox(grp, 160, 74, 350, "cmbDataSource", Nothing)
        AddHandler cmbTableName.SelectedIndexChanged, AddressOf comboTableName_SelectedIndexChanged

        Container.Controls.Add(grp)

        chkLocalHost = Control_AddCheckBox(grp, 520, 74, "lokaler Host", "chkLocalHost")
        AddHandler chkLocalHost.CheckedChanged, AddressOf chkLocalHost_CheckedChanged
        dgvDataSource = Control_AddDataGridView(grp, 15, 114, 760, 130, "dgvDataSource")
        AddHandler dgvDataSource.CellValidated, AddressOf dgvDataSource_CellValidated

        btnDataSourcePath.ImageList = IL
        btnDataSourcePath.ImageIndex = 370

        btnDataSourcePath.ImageAlign = ContentAlignment.MiddleLeft
        btnDataSourcePath.TextAlign = ContentAlignment.MiddleRight

        If Identifier Then
            ' Setting the type text, path text and table text raises their change handlers, which
            ' reopen the source. Config.IsOpen below reflects that.
            Config.Type = GetDBType(Config.Typ)
            Dim Conn As String
            Dim fnames() As String

            cmbDataSource.Text = Config.Type

            ' Copied before the text box is set, because the TextChanged handler overwrites
            ' Config.ConnectionString with the bare connection string. Elements are read by
            ' position: 0 is the local-host flag, 1 the table and 2 the connection string.
            Conn = Config.ConnectionString
            chkLocalHost.Checked = (CInteger(ExtractItem(0, Conn, "|", True)) = 1)
            txtDataSourceOpenString.Text = ExtractItem(2, Conn, "|", True)
            cmbTableName.Text = ExtractItem(1, Conn, "|", True)

            If Config.IsOpen Then
                ' Only database types (Typ 2 and 3) have source columns; file types get a grid
                ' without a source-column drop-down.
                fnames = If(Config.Typ >= 2, Schema_GetColumnNames(Config.conn, cmbTableName.Text), Nothing)
                OptionDataSourceInit(dgvDataSource, cmbDataSource.Text, fnames)
                dgvDataSourceFill(dgvDataSource, Config.Typ, Config.FieldConfigString)
            End If
        End If

        lblTableName.Visible = Identifier
        cmbTableName.Visible = Identifier
        ' The grid is shown only for an existing configuration whose source could be opened during
        ' the restore.
        dgvDataSource.Visible = Identifier And Config.IsOpen
        txtDataSourceOpenString.Visible = Identifier
        btnDataSourcePath.Visible = Identifier
        lblDataSourceOpenString.Visible = Identifier
        chkLocalHost.Visible = Identifier

        grpOptions = grp
        Call SetGroupBoxHeight()
        ' Whatever the restore changed in Config, the loaded state counts as saved, so Save
        ' without edits returns the existing ID without a prompt.
        Config.Saved = True

        EnableCellValidation = True

        DataSource_LoadControls = grp
    End Function

    ''' <summary>
    ''' Any control in Container named GroupName is removed so the new group takes its place. Config
    ''' and ConfigSave both start from the passed configuration, and grp receives the created group
    ''' box.
    ''' </summary>
    Public Sub New(ByVal Left As Integer, ByVal Top As Integer, ByVal GroupName As String, ByVal Container As Control, ByVal FieldList() As WINModuleGlobals.Type_FieldDef, ByVal IL As ImageList, ByRef grp As GroupBox, ByRef config As COMModuleGlobals.Type_DataSourceConfig)
        '
        ' Class WINDataSource:
        ' Handling of the data source options
        ' (ACCESS, ...)
        '
        Dim CombineControl As Control

        For Each CombineControl In Container.Controls
            If CombineControl.Name = GroupName Then Container.Controls.Remove(CombineControl)
        Next

        Me.FieldList = FieldList
        Me.IL = IL
        Me.Config = config
        Me.ConfigSave = config
        grp = DataSource_LoadControls(Left, Top, GroupName, Container)
    End Sub
#End Region

    Public Structure Type_FieldDefDataSource
        Dim FieldName As String
        Dim Position As Integer
        Dim Length As Integer
    End Structure
End Class
