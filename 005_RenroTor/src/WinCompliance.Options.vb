' Supports a compliance-check window: it moves checkbox states and exclusion words into the shared
' par options structure, loads saved options, and encodes the chosen lists and scopes as bit
' flags. It also prepares the compliance database and data source, builds a PDF check protocol,
' and refreshes session and guy lists. ReadComplianceOptions resets par to defaults and overlays
' any stored options, and SetPar later writes the current controls back into that same par.
' Exclusion words travel between a one-column DataTable and an ArrayList, uppercased both ways.
' Database work opens its connection through DB_Open inside a Using block.
Imports System.Windows.Forms
Imports GarlaVex.COMDB
Imports GarlaVex.COMImp_TextFile
Imports System.Drawing.Printing

Partial Public Class WinCompliance
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Overwrites every par field from the current controls; an empty dtAusschluss leaves
    ''' AusschlussWoerter as Nothing rather than an empty list.
    ''' </summary>
    Private Sub SetPar()
        par.chkCFSP = chkCFSP.Checked
        par.chkCLT = chkCLT.Checked
        par.chkDPL = chkDPL.Checked
        par.chkSDN = chkSDN.Checked
        par.chkOrganisation = chkOrganisation.Checked
        par.chkPerson = chkPerson.Checked
        par.AusschlussWoerter = GetAusschlussWoerterList(dtAusschluss)
    End Sub

    Private Sub ControlMenuItems()
        ' Each item is disabled first and re-enabled only when its condition holds, so its state
        ' always follows the current input; a single-character name such as "A" keeps the single
        ' check disabled.
        MnuCheck1.Function_ToolStripItemsStatus(80000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        If txtName.Text.Length >= 2 Then
            MnuCheck1.Function_ToolStripItemsStatus(80000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If
        MnuCheckN.Function_ToolStripItemsStatus(81000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        If DataSourceOk Then
            MnuCheckN.Function_ToolStripItemsStatus(81000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing list yields a table that has the column but no rows; every word is uppercased on
    ''' the way in.
    ''' </summary>
    Private Function GetAusschlussWoerter(ByVal Liste As ArrayList) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Ausschlusswort")
        If Liste IsNot Nothing Then
            For i As Integer = 0 To Liste.Count - 1
                dt.Rows.Add(Liste(i).ToString.ToUpper)
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' An empty table returns Nothing, not an empty list. Blank words are skipped, and duplicates
    ''' are compared after uppercasing, so "abc", "ABC" and " " give the single entry "ABC".
    ''' </summary>
    Private Function GetAusschlussWoerterList(ByVal dt As DataTable) As ArrayList
        If GarlaVex.COMModuleGlobals.DataTable_IsEmpty(dt) Then
            Return Nothing
        End If
        Dim Liste As New ArrayList
        Dim Wort As String
        For i As Integer = 0 To dt.Rows.Count - 1
            Wort = GarlaVex.COMModuleGlobals.CString(dt.Rows(i)(0))
            If Wort.Trim <> "" AndAlso Not Liste.Contains(Wort.ToUpper) Then
                Liste.Add(Wort.ToUpper)
            End If
        Next
        Return Liste
    End Function

    ''' <summary>
    ''' Defaults enable all four lists and both scopes with no exclusion words, and ID -1 marks that
    ''' no stored record was found. When a record exists, the text of its first row is converted
    ''' into the structure, using par as the template.
    ''' </summary>
    Private Function ReadComplianceOptions(ByRef ID As Long) As Type_OptionsCompliance
        ID = -1
        par.chkCFSP = True
        par.chkCLT = True
        par.chkDPL = True
        par.chkSDN = True
        par.chkOrganisation = True
        par.chkPerson = True
        par.AusschlussWoerter = Nothing
        Dim dt As DataTable = GarlaVex.COMModuleGlobals.Options_Read(26, "COMPLIANCE", True)
        If Not GarlaVex.COMModuleGlobals.DataTable_IsEmpty(dt) Then
            par = CType(GarlaVex.COMModuleGlobals.Convert_TextToStructure(dt.Rows(0)(GarlaVex.COMModuleGlobals.W(2070)).ToString, par), Type_OptionsCompliance)
            ID = GarlaVex.COMModuleGlobals.CLong(dt.Rows(0)(GarlaVex.COMModuleGlobals.W(2006)))
        End If
        Return par
    End Function

    ''' <summary>
    ''' Bit flags: person is 1 and group is 2, so both give 3 and neither gives 0.
    ''' </summary>
    Private Function GetPruefBereich(ByVal Person As Boolean, ByVal Group As Boolean) As Integer
        Dim Bereich As Integer = 0
        If Person Then
            Bereich += 1
        End If
        If Group Then
            Bereich += 2
        End If
        Return Bereich
    End Function

    ''' <summary>
    ''' The bits are CFSP 1, DPL 2, SDN 4 and CLT 8, which is not the order they are tested in; CFSP
    ''' plus SDN gives 5.
    ''' </summary>
    Private Function GetPruefListen(ByVal CFSP As Boolean, ByVal CLT As Boolean, ByVal DPL As Boolean, ByVal SDN As Boolean) As Integer
        Dim Listen As Integer = 0
        If CFSP Then
            Listen += 1
        End If
        If CLT Then
            Listen += 8
        End If
        If DPL Then
            Listen += 2
        End If
        If SDN Then
            Listen += 4
        End If
        Return Listen
    End Function

    Private Sub SelectNode(ByVal Name As String)
        ' Searches all tree levels by key and selects the first match; when nothing matches, the
        ' selection is left unchanged.
        Dim Nodes() As TreeNode = TreeView1.Nodes.Find(Name, True)
        If Nodes.Length > 0 Then
            TreeView1.SelectedNode = Nodes(0)
        End If
    End Sub

    Private Sub ConnectDataSource(ByVal SchemaName As String)
        ' The grid shows the data of the first import definition only.
        Dim imp As New COMImport(SchemaName, GarlaVex.COMModuleGlobals.ExtractItem(2, conf_datasource.ConnectionString, "|", True), True, Nothing, False, False, Nothing)
        dgvDataSource.DataSource = imp.ImportDef(0).data
        WINModuleGlobals.dgv_SetAutoSizeMode(dgvDataSource)
    End Sub

    Private Function Compliance_GenerateDatabase() As Boolean
        ' Offline mode reports success without touching any files, while a missing compliance
        ' unlock reports failure.
        If GarlaVex.COMModuleGlobals.glb_OfflineMode Then
            Return True
        End If
        If Not GarlaVex.COMModuleGlobals.glb_ComplianceFreigeschaltet Then
            Return False
        End If
        Dim Ok As Boolean
        ' An existing database (or one on the configured SQL Server, path "") is kept as it is. The
        ' package is unpacked only when the database file is missing.
        Dim DBFile As String = GarlaVex.COMDB.DB_GetDBPath(Application.StartupPath, GarlaVex.COMModuleGlobals.DB_HDL_COMPLIANCE, True, Ok)
        If DBFile = "" OrElse Ok Then
            Return True
        End If
        ' Only here, with the database file missing, is CDB.pac unpacked into the startup folder;
        ' a missing package returns False.
        Dim PacFile As String = IO.Path.Combine(Application.StartupPath, "CDB.pac")
        If Not GarlaVex.COMModuleGlobals.File_Exists(PacFile) Then
            Return False
        End If
        GarlaVex.COMModuleGlobals.Zip_File(PacFile, Application.StartupPath)
        Return True
    End Function

    Private Function SetDataSource() As Boolean
        ' With no connection string set, the user is sent to the options tab and nothing is
        ' connected.
        If GarlaVex.COMModuleGlobals.CString(conf_datasource.ConnectionString) = "" Then
            WINModuleGlobals.ShowMessage("Bitte legen Sie eine Datenquelle für die Listenprüfung fest.")
            TabControl1.SelectedTab = TabPageOptions
            Return False
        End If
        ' The ID returned by saving wds replaces conf_datasource.ID before connecting, so the grid
        ' uses the saved definition.
        If wds IsNot Nothing Then
            conf_datasource.ID = wds.Save("COMPLIANCE")
        End If
        ConnectDataSource(conf_datasource.ID)
        Return SetDataSourceString(conf_datasource)
    End Function

    Private Sub Compliance_ShowCheckList(ByVal DatenQuelle As String, ByVal CheckType As Integer, ByVal PruefListen As Integer, ByVal PruefBereich As Integer, ByVal PruefDaten As String, ByVal Erg() As GarlaVex.ComCompliance.Type_ComplianceSingleCheckErg, ByVal Schwellenwert As Double)
        Dim PDFName As String
        Dim PDFPath As String
        Dim PrintDoc As BrabevexPrintDocument
        Dim PDFObjects As New List(Of GarlaVex.COMModuleGlobals.Type_PDFObj)
        ' The name is derived from the current time, and the folder is created before the protocol
        ' is written into it.
        PDFName = GarlaVex.COMDB.FileName_Auto(Now, "PDF")
        PDFPath = GarlaVex.COMModuleGlobals.PATH_DB & "\COMPLIANCE\Protokoll\" & PDFName
        GarlaVex.COMModuleGlobals.Dir_Make(GarlaVex.COMModuleGlobals.PATH_DB & "\COMPLIANCE\Protokoll")
        ' Fills PDFObjects, which the print document then takes together with the full target
        ' path; the viewer is given the same relative folder and file name.
        GarlaVex.ComCompliance.Compliance_GenerateProtokoll(DatenQuelle, CheckType, PruefListen, PruefBereich, PruefDaten, Erg, Schwellenwert, PDFObjects)
        PrintDoc = New BrabevexPrintDocument(PDFObjects, 217, 308.7, True, PDFPath)
        WinFunctions.OEM_ShowPDF("COMPLIANCE\Protokoll", PDFName, _Container, "Prüf-Protokoll (PDF)", "", False, "Compliance", "", "", "", "")
    End Sub

    Private Function Filter() As DataTable
        Dim conn As GarlaVex.COMModuleGlobals.Type_Conn = Nothing
        ' The Return inside Using still disposes the connection, and callers get the same table
        ' that is bound to the list.
        Using GarlaVex.COMDB.DB_Open(DBHandleDATA, LocalHostDATA, conn)
            dtSessionList = dtGetSessionList(conn)
            Compliance_CheckList.DataSource = dtSessionList
            SetListImages(Compliance_CheckList, dtSessionList)
            Return dtSessionList
        End Using
    End Function

    Private Sub ResetFilter()
        ' Restores the widest filter: every status, both search scopes, and the full MinDate to
        ' MaxDate range.
        chkAnzTage.Checked = True
        cmbDays.SelectedIndex = 7
        RadioButtonAll.Checked = True
        chkStatus1.Checked = True
        chkStatus2.Checked = True
        chkStatus3.Checked = True
        chkStatus4.Checked = True
        dtpAngelegtVon.Value = MinDate
        dtpAngelegtBis.Value = MaxDate
        CheckBoxSucheNachGruppen.Checked = True
        chkSucheNachPersonen.Checked = True
        TextBoxKommentar.Text = ""
        TextBoxPruefDaten.Text = ""
        cmbAllUsers.Text = ""
    End Sub

    Private Sub Compliance_DeleteInGuyList(ByVal dgv As DataGridView, ByVal TableName As String)
        Dim conn As GarlaVex.COMModuleGlobals.Type_Conn = Nothing
        ' Deletes the rows whose W(2006) values are selected, then rebinds the grid from a new
        ' query on the same connection, so it shows the result of the deletion.
        Using GarlaVex.COMDB.DB_Open(DBHandleDATA, LocalHostDATA, conn)
            GarlaVex.ComCompliance.Compliance_DeleteGuys(conn, WINModuleGlobals.dgv_GetSelectedFieldValues(dgv, GarlaVex.COMModuleGlobals.W(2006)), TableName)
            dgv.DataSource = GarlaVex.ComCompliance.Compliance_GetGuys(conn, TableName)
        End Using
    End Sub
End Class
