' Builds, fills and configures the compliance form's grids and option tree, and stores a
' reviewer's verdict on a single hit. dgvGenerateHitList creates the "Status" image column and the
' "Statustext" combo column. SetCheckStatus, SetCheckImage and SetListImages later fill those
' columns by name with an IL image and a status text. They also assume grid row x shows DataTable
' row x. SaveCheckErg writes the verdict and may copy the person into the good or bad list. It
' then recounts the sibling hits and returns a summary code to the caller. On closing, the form
' closes and saves the data source and writes its options.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.ComCompliance

Partial Public Class WinCompliance
    Inherits WeifenLuo.WinFormsUI.DockContent
    ' Form für Compliance_Checklist



    Private Sub dgvGenerateHitList(ByRef dgv As DataGridView)
        ' Treffer-Liste erzeugen
        Dim c8 As DataGridViewImageColumn
        Dim c1 As DataGridViewTextBoxColumn
        Dim c2 As DataGridViewTextBoxColumn
        Dim c3 As DataGridViewTextBoxColumn
        Dim c4 As DataGridViewTextBoxColumn
        Dim c5 As DataGridViewTextBoxColumn
        Dim c6 As DataGridViewTextBoxColumn
        Dim c7 As DataGridViewTextBoxColumn
        Dim c9 As DataGridViewComboBoxColumn
        Dim c15 As DataGridViewTextBoxColumn
        Dim c16 As DataGridViewTextBoxColumn
        ' cidx only receives whatever Compliance_GetStatusText2 hands back through its second
        ' argument and is never read in this method.
        Dim cidx As Integer


        ' The column name "Status" is the key the status setters use to find and cast this cell to
        ' DataGridViewImageCell, so renaming it breaks them.
        c8 = New DataGridViewImageColumn()
        c8.ImageLayout = DataGridViewImageCellLayout.Normal
        c8.Name = "Status"
        c8.HeaderText = ""
        c8.Width = 24
        dgv.Columns.Add(c8)

        ' The combo offers the texts of status codes 1, 2 and 3 only. Any text written into
        ' "Statustext" later must be one of these items, or the grid cannot show the cell value.
        c9 = New DataGridViewComboBoxColumn()
        c9.Items.Add(Compliance_GetStatusText2(1, cidx))
        c9.Items.Add(Compliance_GetStatusText2(2, cidx))
        c9.Items.Add(Compliance_GetStatusText2(3, cidx))
        dgv_AddColumn(dgv, c9, "Statustext", "Status", "", 150, True, False, True, True, Nothing, Nothing)

        c2 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c2, "Prüfer", "Prüfer", "", 100, True, False, True, True, Nothing, Nothing)

        c1 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c1, "Prüfdatum", "Prüfdatum", "", 100, True, False, True, True, Nothing, Nothing)

        c7 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c7, "Referenznummer", "Nummer", "", 100, True, False, True, True, Nothing, Nothing)


        c3 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c3, "Name", "Name", "", 100, True, False, True, True, Nothing, Nothing)

        c15 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c15, "Strasse", "Straße", "", 100, True, False, True, True, Nothing, Nothing)

        c16 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c16, "ZipCode", "PLZ", "", 100, True, False, True, True, Nothing, Nothing)

        c6 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c6, "Ort", "Ort", "", 100, True, False, True, True, Nothing, Nothing)

        c5 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c5, "LandISO", "ISO", "", 100, True, False, True, True, Nothing, Nothing)

        c4 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c4, "Land", "Land", "", 100, True, False, True, True, Nothing, Nothing)

        ' c4 is reused here, but the Land column is already added, so only the variable is
        ' rebound. This column is named W(2006), the same key SaveCheckErg and SetCheckImage use
        ' as the hit's ID.
        c4 = New DataGridViewTextBoxColumn()
        dgv_AddColumn(dgv, c4, W(2006), "", "", 100, True, False, False, True, Nothing, Nothing)


        ' Auto sizing runs only after every column is added, so it covers all of them.
        dgv_SetAutoSizeMode(dgv)

        dgv.Columns("Status").ReadOnly = False
        dgv.Columns("Statustext").ReadOnly = False
        ' With auto generation off, binding a DataTable fills only the columns created above and
        ' adds no extra columns for the table's other fields.
        dgv.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' Name and Text are both the theme string, so NodeSelect can switch on the node name. The node
    ''' is returned so a caller could add children under it.
    ''' </summary>
    Private Function AddOptNode(ByRef Nodes As TreeNodeCollection, ByVal Thema As String, ByVal ImageIdx As Integer) As TreeNode
        Dim Node As TreeNode

        Node = New TreeNode
        Node.Name = Thema
        Node.Text = Thema
        Node.ImageIndex = ImageIdx
        Node.ForeColor = Color.Black
        Nodes.Add(Node)
        Return Node
    End Function

    ''' <summary>
    ''' Returns False when no source is configured or the bound grid has no rows, and True
    ''' otherwise. In both shown cases it writes a red or green caption into grpDataSourceSearch.
    ''' Example: Typ 1 with 250 bound rows gives a first line with the path and a second line
    ''' "CSV-Datei, Tabelle '&lt;table&gt;', 250 Datensätze (&lt;name&gt;)", shown green, returning
    ''' True.
    ''' </summary>
    Private Function SetDataSourceString(ByVal conf As Type_DataSourceConfig) As Boolean
        Dim Dstext As String
        Dim Dspfad As String
        Dim dts As DataTable
        Dim x As Integer
        Dim ANZAHL As String


        ' The placeholder entry of the selection list counts as "no source" just like an empty
        ' name.
        If conf.Name = "" Or conf.Name = "<Neue Datenquelle festlegen>" Then
            grpDataSourceSearch.ForeColor = Color.Red
            grpDataSourceSearch.Text = "Keine Datenquelle festgelegt"
            Return False
        End If

        ' The connection string is split at "|". Index 2 gives the path shown here and index 1
        ' gives the table name used below.
        Dspfad = ExtractItem(2, conf.ConnectionString, "|", True)
        Dstext = "Datenquelle: " & Dspfad & ControlChars.NewLine
        ' A Typ outside 0 to 3 adds no type text, leaving the second caption line empty before the
        ' table part.
        Select Case conf.Typ
            Case 0
                Dstext = Dstext & "ASCII-Datei"
            Case 1
                Dstext = Dstext & "CSV-Datei"
            Case 2
                Dstext = Dstext & "ACCESS-Datenbank"
            Case 3
                Dstext = Dstext & "SQL-Server-Datenbank"
        End Select
        ANZAHL = "0"
        ' The row count comes from the table bound to dgvDataSource, so that grid must be loaded
        ' before this is called or the count reads 0.
        dts = dgvDataSource.DataSource
        If DataTable_IsEmpty(dts) = False Then
            x = dts.Rows.Count
            ANZAHL = x.ToString
        End If
        Dstext = Dstext & ", Tabelle '" & ExtractItem(1, conf.ConnectionString, "|", True) & "', " & _
            ANZAHL & " Datensätze" & " (" & conf.Name & ")"
        grpDataSourceSearch.ForeColor = Color.Green
        grpDataSourceSearch.Text = Dstext
        ' With zero rows the caption still lists path, table and name but turns red, and the
        ' caller gets False.
        If ANZAHL = "0" Then
            grpDataSourceSearch.ForeColor = Color.Red
            Return False
        End If
        Return True
    End Function

    Private Sub MakeOptionTreeView()
        Dim Themen() As String
        Dim ThemenImageIdx() As Integer
        Dim RootNode As TreeNode
        Dim i As Integer

        ' The two arrays are paired by index, so Themen(i) gets the image ThemenImageIdx(i); the
        ' loop length follows Themen.
        ReDim Themen(2)
        ReDim ThemenImageIdx(3)
        Themen(0) = "Sanktionslisten"
        Themen(1) = "Suchbereich"
        Themen(2) = "Ausschlusswörter"
        ThemenImageIdx(0) = 178
        ThemenImageIdx(1) = 371
        ThemenImageIdx(2) = 109
        ThemenImageIdx(3) = 27

        ' The tree is hidden while it is cleared and rebuilt, then shown and fully expanded.
        TreeView1.Visible = False
        TreeView1.ImageList = IL
        TreeView1.Nodes.Clear()
        TreeView1.ImageIndex = 560
        TreeView1.SelectedImageIndex = 382
        TreeView1.TabStop = False

        ' The root's name matches no case in NodeSelect, so selecting it hides every settings
        ' group.
        RootNode = New TreeNode
        RootNode.Name = "Einstellungen für"
        RootNode.Text = "Einstellungen für"
        RootNode.ForeColor = Color.Black
        RootNode.ImageIndex = 560
        TreeView1.Nodes.Add(RootNode)

        For i = 0 To Themen.Length - 1
            AddOptNode(RootNode.Nodes, Themen(i), ThemenImageIdx(i))
        Next

        TreeView1.Visible = True
        TreeView1.ExpandAll()

    End Sub

    ''' <summary>
    ''' Updates the hit identified by ID (column W(2006)) with status, reviewer and date. For the OK
    ''' or not-OK status it asks for a remark and inserts the person into the good or bad list. It
    ''' then recounts all hits sharing the same W(2078) value. It returns 1 if any of them has
    ''' W(2082) = 1, else 3 if any has 3, else 2. Example: codes {2,3,2} return 3, {1,3} return 1,
    ''' and no rows return 2.
    ''' </summary>
    Private Function SaveCheckErg(ByVal ID As String, ByVal Status As Integer, _
                ByVal Pruefer As String, ByVal Pruefdatum As Date, _
                ByVal Nummer As String, _
                ByVal Name As String, ByVal Strasse As String, ByVal ZipCode As String, ByVal Ort As String, _
                ByVal Land As String, ByVal LandISO As String, _
                ByRef IDMain As String) As Integer
        ' ID=Hashcode
        Dim conn As Type_Conn
        Dim dts As DataTable
        Dim y As Integer
        Dim yneu As Integer
        Dim ymore As Integer
        Dim ykeine As Integer
        Dim i As Integer
        Dim j As Integer
        Dim TableName As String
        Dim Bemerkung As String
        Dim sf As String

        ' ckeck eintrag speichern
        conn = New Type_Conn
        ' The Using block disposes the opened connection on every path, including the Return
        ' statements inside it. conn carries the handle the Table_ calls work with.
        Using cndx As System.Data.Common.DbConnection = DB_Open(Me.DBHandleDATA, Me.LocalHostDATA, conn)
            Dim WhereClause() As Type_FldVal = Nothing
            Call TypeFldVal_Set(WhereClause, W(2006), ID)
            Dim InsertUpdate() As Type_FldVal = Nothing
            Call TypeFldVal_Set(InsertUpdate, "Status", Status, W(7001))
            Call TypeFldVal_Set(InsertUpdate, "Prüfer", Pruefer)
            Call TypeFldVal_Set(InsertUpdate, "Prüfdatum", Pruefdatum, W(7006))
            ' The hit row is updated first, so the recount below already reads the stored state.
            Call Table_RecUpdate(conn, "Compliance_ChecklistHits", InsertUpdate, WhereClause)

            ' bei guter person gleich nach tabelle frgaen
            TableName = ""
            Bemerkung = ""
            Select Case Status
                Case COMPLIANCE_STATUS_CHECKED_OK
                    TableName = "Compliance_GoodGuys"
                    Bemerkung = "Datensatz in Goodguy-Liste speichern, Bemerkung dazu :"
                Case COMPLIANCE_STATUS_CHECKED_NOTOK
                    TableName = "Compliance_BadGuys"
                    Bemerkung = "Datensatz in Badguy-Liste speichern, Bemerkung dazu :"
            End Select
            If TableName <> "" Then
                Dim sf2() As Type_FldVal
                Dim frm As WinInput
                sf = ""
                frm = New WinInput
                ' If the input dialog is not confirmed, the remark becomes empty but the record is
                ' still inserted.
                If frm.Ok(Bemerkung, False, sf, 0) = False Then
                    sf = ""
                End If
                sf2 = Nothing
                Call TypeFldVal_Set(sf2, "Referenznummer", Nummer)
                Call TypeFldVal_Set(sf2, "Name", Name)
                Call TypeFldVal_Set(sf2, "Strasse", Strasse)
                Call TypeFldVal_Set(sf2, "Ort", Ort)
                Call TypeFldVal_Set(sf2, "ZipCode", ZipCode)
                Call TypeFldVal_Set(sf2, "Land", Land)
                Call TypeFldVal_Set(sf2, "LandISO", LandISO)
                Call TypeFldVal_Set(sf2, "Bemerkung", sf)

                ' The list entry's key is the GetHashCode of the value Compliance_MakeItemHashCode
                ' builds from the seven identity fields. The same fields therefore give the same
                ' key within one run.
                Call TypeFldVal_Set(sf2, W(2006), Compliance_MakeItemHashCode(Nummer, Name, Strasse, Ort, ZipCode, Land, LandISO).GetHashCode, W(7001))

                Call Table_RecInsert(conn, TableName, sf2, False, False, Nothing)
            End If

            Dim WhereClause4() As Type_FldVal = Nothing
            Call TypeFldVal_Set(WhereClause4, W(2006), ID)
            Dim obj As Object
            ' Reads the hit's W(2078) value, which groups it with its sibling hits; it is used
            ' both as the recount filter and as the IDMain output.
            obj = Table_GetFieldValue(conn, "Compliance_ChecklistHits", WhereClause4, W(2078))

            Dim WhereIDMain() As Type_FldVal = Nothing
            Call TypeFldVal_Set(WhereIDMain, W(2078), CString(obj))

            ' digo berechung nachzählen
            dts = Table_Select(conn, "Compliance_ChecklistHits", False, Nothing, WhereIDMain, Nothing, Nothing)
            y = dts.Rows.Count
            ykeine = 0
            ymore = 0
            yneu = 0
            For i = 0 To y - 1
                ' Only W(2082) values 1, 2 and 3 are counted. Other values are ignored and fall
                ' through to the default result 2.
                j = CInteger(dts.Rows(i).Item(W(2082)))
                Select Case j
                    Case 2
                        ymore = ymore + 1
                    Case 3
                        yneu = yneu + 1
                    Case 1
                        ykeine = ykeine + 1
                End Select
            Next
            ' IDMain is set before any Return, so the caller receives it whatever code is
            ' returned.
            IDMain = CString(obj)
            If ykeine > 0 Then
                Return 1
            End If
            If yneu > 0 Then
                Return 3
            End If
            Return 2
        End Using

    End Function

    Private Sub cmbUserFill()
        Dim dts As DataTable
        Dim i As Integer
        Dim conn As Type_Conn

        conn = New Type_Conn
        Using cndx As System.Data.Common.DbConnection = DB_Open(Me.DBHandleDATA, Me.LocalHostDATA, conn)
            ' Lists each distinct Sachbearbeiter once, in whatever order the query returns them,
            ' after a leading blank entry.
            dts = Table_Select(conn, "SELECT DISTINCT Sachbearbeiter FROM Compliance_CheckList")
            cmbAllUsers.Items.Clear()
            cmbAllUsers.Items.Add("")

            For i = 0 To dts.Rows.Count - 1
                cmbAllUsers.Items.Add(CString(dts.Rows(i).Item(0)))
            Next
        End Using
        ' Autocomplete draws its suggestions from the items just added.
        cmbAllUsers.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cmbAllUsers.AutoCompleteSource = AutoCompleteSource.ListItems


    End Sub

    ''' <summary>
    ''' Row x of dt is written to row x of dgv, so the grid must show the table unsorted and with at
    ''' least as many rows. i1 is reset to 0 and then used as the IL image index after
    ''' Compliance_GetStatusText2 returns.
    ''' </summary>
    Private Sub SetCheckStatus(ByVal dgv As DataGridView, ByVal dt As DataTable)
        Dim x As Integer
        Dim i1 As Integer
        Dim s As String
        Dim istat As Integer

        For x = 0 To dt.Rows.Count - 1
            istat = CInteger(dt.Rows(x).Item("Status"))
            i1 = 0
            s = Compliance_GetStatusText2(istat, i1)

            CType(dgv.Rows(x).Cells("Status"), DataGridViewImageCell).Value = IL.Images(i1)
            dgv.Rows(x).Cells("Statustext").Value = s

        Next
    End Sub
    ''' <summary>
    ''' Scans Compliance_CheckList for the first row whose W(2006) cell equals ID and updates only
    ''' that row. If no row matches, nothing changes. This uses Compliance_GetStatusText, not the
    ''' "2" variant used for the hit grid.
    ''' </summary>
    Private Sub SetCheckImage(ByVal ID As String, ByVal Status As Integer)
        Dim x As Integer
        Dim i1 As Integer
        Dim s As String

        For x = 0 To Compliance_CheckList.Rows.Count - 1
            If CString(Compliance_CheckList.Rows(x).Cells(W(2006)).Value) = ID Then
                i1 = 0
                s = Compliance_GetStatusText(Status, i1)

                CType(Compliance_CheckList.Rows(x).Cells("Status"), DataGridViewImageCell).Value = IL.Images(i1)

                Compliance_CheckList.Rows(x).Cells("Statustext").Value = s
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills status image and text for each row, the four sanction list checkboxes, the check type
    ''' image and text, and the Gruppen and Personen flags. As in SetCheckStatus, grid rows must
    ''' align with table rows. The grid needs checkbox and image columns with exactly these names,
    ''' or the casts fail.
    ''' </summary>
    Private Sub SetListImages(ByVal dgv As DataGridView, ByVal dt As DataTable)
        Dim x As Integer
        Dim i1 As Integer
        Dim s As String
        Dim istat As Integer
        Dim idx As Integer
        Dim CFSP As Boolean
        Dim Gruppen As Boolean
        Dim Personen As Boolean
        Dim SDN As Boolean
        Dim CLT As Boolean
        Dim DPL As Boolean


        For x = 0 To dt.Rows.Count - 1
            istat = CInteger(dt.Rows(x).Item("Status"))
            i1 = 0
            s = Compliance_GetStatusText(istat, i1)
            CType(dgv.Rows(x).Cells("Status"), DataGridViewImageCell).Value = IL.Images(i1)
            dgv.Rows(x).Cells("Statustext").Value = s

            ' Sanktionslisten
            Compliance_GetListsChecked(CInteger(dt.Rows(x).Item("Prüflisten")), _
                        CFSP, CLT, DPL, SDN)
            CType(dgv.Rows(x).Cells("CFSP"), DataGridViewCheckBoxCell).Value = CFSP
            CType(dgv.Rows(x).Cells("CLT"), DataGridViewCheckBoxCell).Value = CLT
            CType(dgv.Rows(x).Cells("DPL"), DataGridViewCheckBoxCell).Value = DPL
            CType(dgv.Rows(x).Cells("SDN"), DataGridViewCheckBoxCell).Value = SDN

            idx = CInteger(dt.Rows(x).Item("Prüfart"))
            ' Only Prüfart 0 and 1 are handled; any other value leaves the CheckType and
            ' Prüfarttext cells as they were.
            Select Case idx
                Case 0
                    CType(dgv.Rows(x).Cells("CheckType"), DataGridViewImageCell).Value = IL.Images(509)
                    dgv.Rows(x).Cells("Prüfarttext").Value = "Einzelprüfung"
                Case 1
                    CType(dgv.Rows(x).Cells("CheckType"), DataGridViewImageCell).Value = IL.Images(549)
                    dgv.Rows(x).Cells("Prüfarttext").Value = "Listenprüfung"
            End Select

            idx = CInteger(dt.Rows(x).Item("Prüfbereich"))
            Call Compliance_GetBereichChecked(idx, Gruppen, Personen)
            CType(dgv.Rows(x).Cells("Gruppen"), DataGridViewCheckBoxCell).Value = Gruppen
            CType(dgv.Rows(x).Cells("Personen"), DataGridViewCheckBoxCell).Value = Personen


        Next
    End Sub

    Private Sub LoadCmbBoxes()
        Dim y0 As Integer
        Dim m0 As Integer

        cmbDays.Items.Clear()
        cmbDays.Items.Add("0")
        cmbDays.Items.Add("1")
        cmbDays.Items.Add("2")
        cmbDays.Items.Add("3")
        cmbDays.Items.Add("7")
        cmbDays.Items.Add("14")
        cmbDays.Items.Add("21")
        cmbDays.Items.Add("30")
        cmbDays.Items.Add("90")
        cmbDays.Items.Add("180")
        cmbDays.Items.Add("365")
        cmbDays.Items.Add("alle")
        ' Index 7 selects "30", so the day filter starts at 30 days with the day count option
        ' ticked.
        cmbDays.SelectedIndex = 7
        chkAnzTage.Checked = True

        cmbJahr.Items.Clear()
        cmbMonat.Items.Clear()
        cmbJahr.Items.Add("")
        cmbMonat.Items.Add("")
        ' Years run downward from the current year Y to Y-10, but never below 2007; both year and
        ' month lists start with a blank entry.
        For y0 = CInt(Now.Year) To Math.Max(2007, CInt(Now.Year - 10)) Step -1
            cmbJahr.Items.Add(y0.ToString)
        Next
        For m0 = 1 To 12
            cmbMonat.Items.Add(m0.ToString)
        Next

    End Sub

    Private Sub SearchInit()
        Dim idx As Integer

        ' The four checkboxes are labelled with the texts for status codes 0 to 3. The image index
        ' returned in idx is not used.
        chkStatus1.Text = Compliance_GetStatusText(0, idx)
        chkStatus2.Text = Compliance_GetStatusText(1, idx)
        chkStatus3.Text = Compliance_GetStatusText(2, idx)
        chkStatus4.Text = Compliance_GetStatusText(3, idx)
    End Sub

    ''' <summary>
    ''' Each grid gets its colours from dgv_Config and then has row adding and deleting switched
    ''' off. The two data grids also lose row headers and borders.
    ''' </summary>
    Private Sub GridsConfig()
        dgv_Config(Compliance_CheckList, Color.Yellow, Color.White, True, False)
        dgv_Config(Compliance_CheckListHits, Color.White, Color.White, True, False)
        dgv_Config(Compliance_CheckListHitsFindsName, Nothing, Nothing, True, False)
        dgv_Config(Compliance_CheckListHitsFindsAddress, Nothing, Nothing, True, False)
        Compliance_CheckList.AllowUserToAddRows = False
        Compliance_CheckList.AllowUserToDeleteRows = False
        Compliance_CheckListHits.AllowUserToAddRows = False
        Compliance_CheckListHits.AllowUserToDeleteRows = False
        Compliance_CheckListHitsFindsName.AllowUserToAddRows = False
        Compliance_CheckListHitsFindsName.AllowUserToDeleteRows = False
        Compliance_CheckListHitsFindsAddress.AllowUserToAddRows = False
        Compliance_CheckListHitsFindsAddress.AllowUserToDeleteRows = False

        dgv_Config(dgvDataSource, Nothing, Nothing, True, False)
        dgv_Config(dgvErgebnisListe, Color.Yellow, Color.White, True, False)
        dgvDataSource.AllowUserToAddRows = False
        dgvDataSource.AllowUserToDeleteRows = False
        dgvErgebnisListe.AllowUserToAddRows = False
        dgvErgebnisListe.AllowUserToDeleteRows = False

        dgvErgebnisListe.RowHeadersVisible = False
        dgvDataSource.RowHeadersVisible = False

        dgvErgebnisListe.BorderStyle = BorderStyle.None
        dgvDataSource.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' Columns are generated first and dgv_Config is applied afterwards to the finished grids.
    ''' Compliance_CheckListHits is configured here as well as in GridsConfig, so whichever runs
    ''' later sets its colours.
    ''' </summary>
    Private Sub GridInit()
        dgvGenerateListHitsFindsName(Compliance_CheckListHitsFindsName)
        dgvGenerateListHitsFindsAddress(Compliance_CheckListHitsFindsAddress)
        dgvGenerateGuyList(dgvGoodGuys)
        dgvGenerateGuyList(dgvBadGuys)
        dgvGenerateHitList(Compliance_CheckListHits)
        dgv_Config(Compliance_CheckListHits, Color.Yellow, Color.White, True, False)
        dgv_Config(Compliance_CheckListHitsFindsName, Color.Yellow, Color.White, True, False)
        dgv_Config(Compliance_CheckListHitsFindsAddress, Color.Yellow, Color.White, True, False)
        dgv_Config(dgvGoodGuys, Nothing, Nothing, True, False)
        dgv_Config(dgvBadGuys, Color.Yellow, Color.White, True, False)

        Compliance_CheckListHits.AllowUserToAddRows = False
        Compliance_CheckListHits.AllowUserToDeleteRows = False


    End Sub

    ''' <summary>
    ''' All settings groups are hidden first, then at most one is shown at the top, just right of
    ''' the tree. A name without a case, such as the root node, leaves them all hidden.
    ''' </summary>
    Private Sub NodeSelect(ByVal Name As String)
        Dim grp As GroupBox

        If Me.grpDatenquelle Is Nothing = False Then grpDatenquelle.Visible = False
        grpDataSourceSelect.Visible = False
        grpSuchbereich.Visible = False
        grpSuchListen.Visible = False
        grpAusschlusswoerter.Visible = False

        grp = Nothing
        Select Case Name
            Case "Sanktionslisten"
                grp = grpSuchListen
            Case "Suchbereich"
                grp = grpSuchbereich
            Case "Ausschlusswörter"
                grp = grpAusschlusswoerter
            Case "Datenquelle"
                grp = grpDataSourceSelect
                If grpDatenquelle Is Nothing = False Then
                    If cmbDataSourceSelect.Text = "" Then
                    Else
                        grpDatenquelle.Visible = False
                    End If
                End If
                ' Preselects the configured data source in the combo when a name is set; an empty
                ' name leaves the combo selection untouched.
                If conf_datasource.Name = "" Then
                Else
                    cmbDataSourceSelect.SelectedItem = conf_datasource.Name
                End If
        End Select
        If grp Is Nothing = True Then
            Exit Sub
        End If

        grp.Top = 10
        grp.Left = TreeView1.Left + TreeView1.Width + 10
        grp.Visible = True


    End Sub

    Private Sub WinCompliance_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If wds Is Nothing = False Then
            Call wds.CloseDataSource()
        End If

        ' SetPar runs before Options_Write, which writes par, so the form's current settings are
        ' the ones stored.
        SetPar()

        Options_Write(Me.IDCompliance, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, _
            glb_Par.User, GarlaVex.COMModuleGlobals.enum_Compliance_Options.REG_COMPLIANCE, "", _
            "COMPLIANCE", par)
        ' The data source object is closed first and then saved under the same "COMPLIANCE" key
        ' used for the options.
        If Me.wds Is Nothing = False Then
            Call wds.Save("COMPLIANCE")

        End If
    End Sub

End Class
