' Event handlers of the WinCompliance docking window. The Load handler creates the compliance
' tables, restores the stored check options into the checkboxes, and builds the tab pages, grids
' and toolbar menus. It sets FormLoaded last, so handlers guarded by that flag ignore events
' raised during setup. Checkbox handlers keep each group from ending up with nothing ticked and
' refresh the dependent labels. Tab changes reload the data behind the selected page: the
' list-check data source, the good-guy and bad-guy tables, or the overview list, while
' dtGetSessionList turns the filter controls into a query on Compliance_CheckList. Grid handlers
' write edited comments and hit statuses back to the database and show the detail rows of the
' current selection; CellEnter and CellValueChanged share the ChangeDone flag.
Imports RenroTor.WINModuleGlobals
Imports GarlaVex.ComCompliance
Imports GarlaVex.COMFiles
Imports GarlaVex.COMFileTools
Imports WeifenLuo.WinFormsUI.Docking
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMErrors
Imports GarlaVex.ComOwnDialog
Imports GarlaVex.COMDB
Imports System.Data.Common
Imports System.Windows.Forms.DataGridView

Partial Public Class WinCompliance
    Inherits WeifenLuo.WinFormsUI.DockContent

    Private Sub WinCompliance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Form_SetGlobalFont(Me)

        'Anlegen von Datenbank-Tabellen, wenn nicht vorhanden
        OEM_MakeTable("Compliance_CheckList", DBHandleDATA, LocalHostDATA)
        OEM_MakeTable("Compliance_GoodGuys", DBHandleDATA, LocalHostDATA)
        OEM_MakeTable("Compliance_BadGuys", DBHandleDATA, LocalHostDATA)

        'Compliance Datenbank anlegen / prüfen
        LocalHostCOMP = Compliance_GenerateDatabase()
        ' DBHandleCOMP is reset to 0 first, so a false result from Compliance_GenerateDatabase
        ' never leaves an earlier handle value in place.
        DBHandleCOMP = 0
        If LocalHostCOMP Then
            DBHandleCOMP = 4
        End If

        'Find-Klasse laden
        f = Load_f("Compliance_CheckList")

        'ImageList erstellen
        IL = WinFunctions.GetImageList(False)

        'Optionen und Ausschlusswoerter initialisieren
        Dim Opts As Type_OptionsCompliance = ReadComplianceOptions(IDCompliance)
        ' Assigning the stored flags can raise the CheckedChanged handlers below. Their
        ' at-least-one rules may then tick a further box when a stored group has none ticked.
        ' FormLoaded is still False here, but those handlers do not test it.
        chkPerson.Checked = Opts.chkPerson
        chkOrganisation.Checked = Opts.chkOrganisation
        chkCFSP.Checked = Opts.chkCFSP
        chkCLT.Checked = Opts.chkCLT
        chkDPL.Checked = Opts.chkDPL
        chkSDN.Checked = Opts.chkSDN
        dtAusschluss = GetAusschlussWoerter(Opts.AusschlussWoerter)
        dgvAusschluss.DataSource = dtAusschluss

        ' Called explicitly so the label texts match the restored boxes even when no
        ' CheckedChanged event fired during the assignments above.
        ChangeLabelName()
        ChangeLabelNameSuche()

        'Hintergrundbilder
        TabPageListenpruefung.BackgroundImage = Image.FromFile(Application.StartupPath + "/images/textures/Texture_white2.jpg")
        ' Paths are built from Application.StartupPath, so the images folder must sit beside the
        ' executable. Image.FromFile throws if a file is missing, which ends Load before the menus
        ' and FormLoaded are set.
        TabPageEinzelpruefung.BackgroundImage = Image.FromFile(Application.StartupPath + "/images/textures/Texture_white2.jpg")

        TabPageListe.BackgroundImage = Image.FromFile(Application.StartupPath + "/images/textures/Texture0102.jpg")
        TabPageGoodGuys.BackgroundImage = Image.FromFile(Application.StartupPath + "/images/textures/texture_sybelix.jpg")
        TabPageBadGuys.BackgroundImage = Image.FromFile(Application.StartupPath + "/images/textures/texture_sybelix2.jpg")
        TabPageOptions.BackgroundImage = Image.FromFile(Application.StartupPath + "/images/textures/texture_yellow2.jpg")

        'Icons
        TabControl1.ImageList = IL
        TabPageBadGuys.ImageIndex = 298
        TabPageEinzelpruefung.ImageIndex = 90
        TabPageListenpruefung.ImageIndex = 109
        TabPageOptions.ImageIndex = 560
        TabPageGoodGuys.ImageIndex = 41
        TabPageListe.ImageIndex = 85

        'List initialisieren
        dgvGenerateList(Compliance_CheckList)
        GridsConfig()
        GridInit()

        SearchInit()

        'Option TreeView lesen
        MakeOptionTreeView()

        'DataSource
        DataSource_LoadNames("COMPLIANCE", conf_datasource, cmbDataSourceSelect, dtDataSources)

        TabControl1.SelectedIndex = 0

        'Menüs erstellen
        MnuCheck1 = New WINMenu("COMPLIANCE_CHECK1", Me, IL)
        ' Each WINMenu gets its key, this form and the same image list. Its strip is renamed to
        ' that key, made visible and placed into the group box or tab page where it is used. For
        ' COMPLIANCE_CHECKN the first entry of tools is used instead of menu.
        MnuCheck1.menu.Name = "COMPLIANCE_CHECK1"
        CheckTool1 = MnuCheck1.menu
        CheckTool1.Visible = True
        GroupBox2.Controls.Add(CheckTool1)


        MnuCheckN = New WINMenu("COMPLIANCE_CHECKN", Me, IL)
        MnuCheckN.tools(0).Name = "COMPLIANCE_CHECKN"
        CheckToolN = MnuCheckN.tools(0)
        CheckToolN.Visible = True
        grpSuchBed.Controls.Add(CheckToolN)

        MnuSuche = New WINMenu("COMPLIANCE_SUCHE", Me, IL)
        MnuSuche.menu.Name = "COMPLIANCE_SUCHE"
        CheckSuche = MnuSuche.menu
        CheckSuche.Visible = True
        grpPruefListe.Controls.Add(CheckSuche)


        MnuGoodGuy = New WINMenu("COMPLIANCE_GOODGUY", Me, IL)
        MnuGoodGuy.menu.Name = "COMPLIANCE_GOODGUY"
        CheckGoodGuy = MnuGoodGuy.menu
        CheckGoodGuy.Visible = True
        TabPageGoodGuys.Controls.Add(CheckGoodGuy)

        MnuBadGuy = New WINMenu("COMPLIANCE_BADGUY", Me, IL)
        MnuBadGuy.menu.Name = "COMPLIANCE_BADGUY"
        CheckBadGuy = MnuBadGuy.menu
        CheckBadGuy.Visible = True
        TabPageBadGuys.Controls.Add(CheckBadGuy)


        ' Runs once all menus exist. It is called again from txtName_TextChanged and whenever the
        ' list-check tab is selected.
        ControlMenuItems()

        ' Both pickers show date and time as dd.MM.yyyy HH:mm. dtGetSessionList passes their Text,
        ' in this format, to DateTime_Ok and then to the filter.
        dtpAngelegtVon.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpAngelegtVon.Format = DateTimePickerFormat.Custom
        dtpAngelegtBis.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpAngelegtBis.Format = DateTimePickerFormat.Custom

        'Kopfdaten laden
        LoadCmbBoxes()

        ' Set last: TreeView1_AfterSelect ignores node selections until this flag is True, so
        ' selections made while Load runs do not reach NodeSelect.
        FormLoaded = True

    End Sub


    Private Sub chkOrganisationen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOrganisation.CheckedChanged

        ' Keeps at least one of Person and Organisation ticked. Unticking Organisation while
        ' Person is clear re-ticks Person, which raises chkPerson_CheckedChanged; that call finds
        ' one box ticked and only refreshes the label, so ChangeLabelName runs twice.
        If Not chkPerson.Checked And Not chkOrganisation.Checked Then
            chkPerson.Checked = True
        End If
        ChangeLabelName()

    End Sub

    Private Sub chkPerson_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPerson.CheckedChanged

        ' Mirror rule: clearing Person when it is the last ticked box re-ticks Organisation.
        If Not chkPerson.Checked And Not chkOrganisation.Checked Then
            chkOrganisation.Checked = True
        End If
        ChangeLabelName()

    End Sub

    Private Sub WinCompliance_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Sizes cascade from the form: TabControl1 first, then grpPruefListe from its width, then
        ' the grids from grpPruefListe, so this order must stay. Example: a form 1000 wide gives
        ' TabControl1 990, grpPruefListe and grpPruefErgebnis 970, and Compliance_CheckList,
        ' dgvGoodGuys and dgvBadGuys 960.
        TabControl1.Width = Me.Width - 10
        TabControl1.Height = Me.Height - 40

        grpPruefListe.Width = TabControl1.Width - 20
        grpPruefErgebnis.Width = grpPruefListe.Width
        ' Heights are measured from each control's own Top and leave 70 pixels at the bottom;
        ' Compliance_CheckList is then made 135 pixels shorter than its group.
        grpPruefListe.Height = Me.Height - grpPruefListe.Top - 70


        grpDataSourceSearch.Width = TabControl1.Width - 20
        grpDataSourceSearch.Height = Me.Height - grpDataSourceSearch.Top - 70
        dgvDataSource.Height = grpDataSourceSearch.Height - 30
        dgvDataSource.Width = grpDataSourceSearch.Width - 25

        Compliance_CheckList.Width = grpPruefListe.Width - 10
        Compliance_CheckList.Height = grpPruefListe.Height - 135

        dgvGoodGuys.Width = grpPruefListe.Width - 10
        dgvGoodGuys.Height = Me.Height - dgvGoodGuys.Top - 70

        dgvBadGuys.Width = grpPruefListe.Width - 10
        dgvBadGuys.Height = Me.Height - dgvBadGuys.Top - 70


    End Sub


    Private Sub chkCFSP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCFSP.CheckedChanged

        ' At least one of the four list boxes stays ticked. When CFSP is cleared last, CLT is
        ' re-ticked, whereas the DPL, SDN and CLT handlers fall back to CFSP. The re-tick raises
        ' the other box's handler, so ChangeLabelNameSuche runs twice.
        If Not chkCFSP.Checked And Not chkCLT.Checked And Not chkSDN.Checked And Not chkDPL.Checked Then
            chkCLT.Checked = True
        End If

        ChangeLabelNameSuche()

    End Sub

    Private Sub chkDPL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDPL.CheckedChanged

        If Not chkCFSP.Checked And Not chkCLT.Checked And Not chkSDN.Checked And Not chkDPL.Checked Then
            chkCFSP.Checked = True
        End If

        ChangeLabelNameSuche()

    End Sub

    Private Sub chkSDN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSDN.CheckedChanged

        If Not chkCFSP.Checked And Not chkCLT.Checked And Not chkSDN.Checked And Not chkDPL.Checked Then
            chkCFSP.Checked = True
        End If

        ChangeLabelNameSuche()

    End Sub

    Private Sub chkCLT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCLT.CheckedChanged

        If Not chkCFSP.Checked And Not chkCLT.Checked And Not chkSDN.Checked And Not chkDPL.Checked Then
            chkCFSP.Checked = True
        End If

        ChangeLabelNameSuche()

    End Sub

    ''' <summary>
    ''' Turns a row of flags into bit values: each ticked position j contributes 2^j, and the sum of
    ''' all of them is appended as the last element. Example: {True, False, True} yields 1 and 4,
    ''' then 5, giving {1, 4, 5}. With nothing ticked the result is {0}.
    ''' </summary>
    Private Function ValList(ByVal Checks() As Boolean) As Long()

        Dim Anzahl As Integer
        Dim sum As Integer = 0
        Dim Vals() As Long = Nothing

        For j As Integer = 0 To Checks.Length - 1
            If Checks(j) Then
                Dim val1 As Integer = CInteger(Math.Pow(2, j))
                Anzahl += 1
                ReDim Preserve Vals(Anzahl - 1)
                Vals(Anzahl - 1) = val1
                sum += val1
            End If
        Next

        If Anzahl = 0 Then
            ReDim Vals(0)
            Vals(0) = 0
        Else
            ' The sum slot is added only when something was ticked, so a single ticked flag
            ' appears twice: {False, True} gives {2, 2}.
            Anzahl += 1
            ReDim Preserve Vals(Anzahl - 1)
            Vals(Anzahl - 1) = sum
        End If
        Return (Vals)

    End Function

    ' *********************************************************************************************
    ' Die Methode: dtGetSessionList(ByVal conn As Type_Conn) As System.Data.DataTable holt
    ' aus der Datenbank die Informationen in die Liste geladen werden sollen.
    ' Die Suchbegriffe werden aus den Suchfeldern eingelesen und die Abfrage wird
    ' zusammengestellt. Dann gemäß der Abfrage die Daten aus der Datenbank gelesen.
    '
    '		Eingabe:    conn
    '                   Die Connection zur Datenbank
    '
    '		Ausgabe:    dt
    '                   Die Tabelle aus der Datenbank
    ' *********************************************************************************************
    Private Function dtGetSessionList(ByVal conn As Type_Conn) As System.Data.DataTable

        ' Each ticked status box contributes its index 0 to 3, not a bit value. With none ticked,
        ' ValsStatus stays Nothing and is still passed to TypeFldVal_Set.
        Dim Status() As Boolean = New Boolean() {chkStatus1.Checked, chkStatus2.Checked, chkStatus3.Checked, chkStatus4.Checked}
        Dim ValsStatus() As Long = Nothing

        'Abfrage der Stati
        Dim FldValStatusAnzahl As Integer = 0
        For i As Integer = 0 To Status.Length - 1
            If Status(i) Then
                FldValStatusAnzahl += 1
                ReDim Preserve ValsStatus(FldValStatusAnzahl - 1)
                ValsStatus(FldValStatusAnzahl - 1) = i
            End If
        Next

        Dim FldVal() As Type_FldVal = Nothing
        Dim FieldOrder() As Type_FldVal = Nothing

        TypeFldVal_Set(FldVal, "Status", ValsStatus, W(7001))

        'Datum
        Dim Von As Date
        Dim Bis As Date
        ' The two pickers are tested separately, so a valid Von alone gives only a lower bound and
        ' a valid Bis alone only an upper bound. This mode filters on W(2010), while the day-count
        ' and month modes use W(2011).
        If chkDatum.Checked Then
            If DateTime_Ok(dtpAngelegtVon.Text) Then
                TypeFldVal_Set(FldVal, W(2010), dtpAngelegtVon.Text, W(7006), " >= ")
            End If
            If DateTime_Ok(dtpAngelegtBis.Text) Then
                TypeFldVal_Set(FldVal, W(2010), dtpAngelegtBis.Text, W(7006), " <= ")
            End If
        End If

        If chkAnzTage.Checked Then
            Dim Now1 As System.DateTime = GetSystemTime()
            ' Bis is midnight at the start of tomorrow, and Von lies AnzahlTage+1 days before it;
            ' both bounds are inclusive. Example: AnzahlTage 7 on day 10 gives Bis day 11 00:00
            ' and Von day 3 00:00, covering today and the seven days before it.
            Bis = DateSerial(Now1.Year, Now1.Month, Now1.Day)
            Bis = DateAdd(DateInterval.Day, 1, Bis)
            Von = DateAdd(DateInterval.Day, 0 - (AnzahlTage + 1), Bis)
            TypeFldVal_Set(FldVal, W(2011), Von, W(7006), ">=")
            TypeFldVal_Set(FldVal, W(2011), Bis, W(7006), "<=")
        End If

        If chkMonat.Checked Then
            Dim VonMNat, BisMonat As Date

            ' Applies only when UebersichtJahr is above 0. Month 0 selects the whole year, up to 1
            ' January of the next year. A month range ends on the 1st of the following month,
            ' rolling over the year, so month 12 of year Y ends on 1 January of Y+1. The upper
            ' bound is inclusive, so entries at exactly that midnight also match.
            If UebersichtJahr > 0 Then
                If UebersichtMonat = 0 Then
                    VonMNat = DateSerial(UebersichtJahr, 1, 1)
                    BisMonat = DateSerial(UebersichtJahr + 1, 1, 1)
                Else
                    VonMNat = DateSerial(UebersichtJahr, UebersichtMonat, 1)
                    Dim NextMonat As Integer = UebersichtMonat + 1
                    Dim NextYear As Integer = UebersichtJahr
                    If NextMonat > 12 Then
                        NextMonat = 1
                        NextYear += 1
                    End If
                    BisMonat = DateSerial(NextYear, NextMonat, 1)
                End If
                TypeFldVal_Set(FldVal, W(2011), VonMNat, W(7006), ">=")
                TypeFldVal_Set(FldVal, W(2011), BisMonat, W(7006), "<=")
            End If
        End If

        'Sachbearbeiter
        TypeFldVal_Set(FldVal, "Sachbearbeiter", cmbAllUsers.Text)

        'Liste
        Dim ListIdx As Integer = 0
        ' Only one list can be filtered. The radio buttons map to the single-bit values 8, 1, 2
        ' and 4, the same numbers passed to Compliance_GetListName for their captions. With none
        ' selected, ListIdx stays 0 and no list condition is added.
        If RadioButtonCLT.Checked Then
            ListIdx = 8
        ElseIf RadioButtonCSFP.Checked Then
            ListIdx = 1
        ElseIf RadioButtonDPL.Checked Then
            ListIdx = 2
        ElseIf RadioButtonSDN.Checked Then
            ListIdx = 4
        End If
        If ListIdx > 0 Then
            TypeFldVal_Set(FldVal, "Prüflisten", ListIdx, W(7001))
        End If

        'Kommentar
        If TextBoxKommentar.Text.Trim <> "" Then
            ' The text is wrapped in % on both sides, so LIKE matches it anywhere inside
            ' Kommentar.
            TypeFldVal_Set(FldVal, "Kommentar", "%" & TextBoxKommentar.Text & "%", W(7000), " LIKE ")
        End If

        'Prüfdaten
        If TextBoxPruefDaten.Text.Trim <> "" Then
            TypeFldVal_Set(FldVal, "Prüfdaten", "%" & TextBoxPruefDaten.Text & "%", W(7000), " LIKE ")
        End If

        ' Newest rows first.
        TypeFldVal_Set(FieldOrder, W(2010) & " DESC")

        '---*** Select checklist items for DataSet ***------------------------------------
        dtGetSessionList = Table_Select(conn, "Compliance_CheckList", False, Nothing, FldVal, FieldOrder, Nothing)

    End Function

    ' *********************************************************************************************
    ' Die Methode: TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) 
    ' wird aufgerufen, wenn das TabPage unter der Listenprüfung aufgerufen wird.
    ' Die Listanzeige wird für die angezeigten Daten ausgelegt. Dies gilt auch für die
    ' Good-Guys- und die Bad-Guys-Liste. 
    '
    ' *********************************************************************************************

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        Dim connGoodGuys As Type_Conn
        Dim dtGoodGuys As System.Data.DataTable
        Dim connBadGuys As Type_Conn
        Dim dtBadGuys As System.Data.DataTable

        'Listenprüfung ausgewählt?
        If Me.TabControl1.SelectedTab Is TabPageListenpruefung Then

            ' List checking needs glb_ComplianceFreigeschaltet and a glb_Par that is not DemoOnly.
            ' Otherwise only the message is shown and SetDataSource is not called.
            If glb_ComplianceFreigeschaltet And Not glb_Par.DemoOnly Then


                DataSourceOk = SetDataSource()

                ControlMenuItems()
                SelectNode("Datenquelle")
            Else
                ShowMessage("Im Demo-Modus ist diese Funktion nicht verfügbar")

            End If

        End If

        'GoodGuys Liste angezeigt?
        If Me.TabControl1.SelectedTab Is TabPageGoodGuys Then

            ' The grid is reloaded from the database every time the tab is selected. The
            ' connection lives only inside the Using block, and connGoodGuys is the Type_Conn
            ' handed to DB_Open and then to Compliance_GetGuys.
            Using conn As DbConnection = DB_Open(DBHandleDATA, LocalHostDATA, connGoodGuys)
                dgvGoodGuys.AutoGenerateColumns = False ' False, weil die Columns sonst doppelt aufpoppen
                dtGoodGuys = Compliance_GetGuys(connGoodGuys, "Compliance_GoodGuys")
                dgv_Config(dgvGoodGuys, Nothing, Nothing, True, False)
                dgvGoodGuys.DataSource = dtGoodGuys
            End Using

        End If

        'BadGuys Liste angezeigt?
        If Me.TabControl1.SelectedTab Is TabPageBadGuys Then

            ' Same steps as the good-guy tab, reading Compliance_BadGuys into dgvBadGuys.
            Using conn As DbConnection = DB_Open(DBHandleDATA, LocalHostDATA, connBadGuys)
                dgvBadGuys.AutoGenerateColumns = False ' False, weil die Columns sonst doppelt aufpoppen
                dtBadGuys = Compliance_GetGuys(connBadGuys, "Compliance_BadGuys")
                dgv_Config(dgvBadGuys, Nothing, Nothing, True, False)
                dgvBadGuys.DataSource = dtBadGuys
            End Using

        End If

        ' Übersicht
        If Me.TabControl1.SelectedTab Is TabPageListe Then

            ' Fallback range for the date pickers when dtSessionList has no rows; it is replaced
            ' below otherwise.
            MinDate = CDate("1.1.2008")
            MaxDate = Now()

            'muss hier neu gemacht werden, da Liste geändert wurde
            RadioButtonCLT.Text = Compliance_GetListName(8)
            RadioButtonCSFP.Text = Compliance_GetListName(1)
            RadioButtonDPL.Text = Compliance_GetListName(2)
            RadioButtonSDN.Text = Compliance_GetListName(4)

            ' The timer starts before the data is loaded. TimerCounter is -1 while loading and set
            ' to 1 once MinDate and MaxDate are known.
            Timer1.Start()
            TimerCounter = -1

            Dim connLists As Type_Conn
            Using conn2 As DbConnection = DB_Open(DBHandleDATA, LocalHostDATA, connLists)
                ' On the first visit the filter is reset and applied, and f.List_Details is
                ' rebuilt from dtSessionList plus the three hit tables read in full. Names are
                ' assigned by position, so the order of the Add calls must match the order of the
                ' TableName lines.
                If Not FirstFilterSet Then
                    ResetFilter()
                    Filter()
                    f.List_Details = New System.Data.DataSet
                    f.List_Details.Tables.Add(dtSessionList)
                    f.List_Details.Tables.Add(Table_Select(connLists, "SELECT * FROM Compliance_CheckListHits"))
                    f.List_Details.Tables.Add(Table_Select(connLists, "SELECT * FROM Compliance_CheckListHitsFindsName"))
                    f.List_Details.Tables.Add(Table_Select(connLists, "SELECT * FROM Compliance_CheckListHitsFindsAddress"))

                    f.List_Details.Tables(0).TableName = "Compliance_CheckList"
                    f.List_Details.Tables(1).TableName = "Compliance_CheckListHits"
                    f.List_Details.Tables(2).TableName = "Compliance_CheckListHitsFindsName"
                    f.List_Details.Tables(3).TableName = "Compliance_CheckListHitsFindsAddress"

                    Compliance_CheckList.DataSource = dtSessionList
                Else
                    TimerCounter = -1
                End If

                If Not DataTable_IsEmpty(dtSessionList) Then
                    ' MinDate comes from the last row and MaxDate from the first, which requires
                    ' dtSessionList to be sorted descending on the W(2010) field, as
                    ' dtGetSessionList orders its query.
                    MinDate = CDate(dtSessionList.Rows(dtSessionList.Rows.Count - 1)(W(2010)))
                    MaxDate = CDate(dtSessionList.Rows(0)(W(2010)))
                End If
                TimerCounter = 1

                cmbUserFill()

                ' The pickers are assigned last, so the date filter shows the range of the list
                ' just loaded.
                dtpAngelegtVon.Value = MinDate
                dtpAngelegtBis.Value = MaxDate
            End Using
        End If

    End Sub

    Private Sub Compliance_CheckList_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Compliance_CheckList.CellValidated

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        If dgv Is Nothing Then Exit Sub
        If dgv.CurrentCell Is Nothing Then Exit Sub
        ' Only edits in the column named kommentar, matched case-insensitively, are written back.
        ' The row is identified by its W(2006) cell, and the text goes to the Kommentar field of
        ' Compliance_CheckList through OEM_SetDBValue.
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name.ToLower = "kommentar" Then

            Dim ZKomp As String = CString(dgv.Rows(dgv.CurrentCell.RowIndex).Cells(W(2006)).Value)

            Dim CLI As Type_Conn

            Using conn As DbConnection = DB_Open(DBHandleDATA, LocalHostDATA, CLI)
                OEM_SetDBValue(CLI, "Compliance_CheckList", _
                                ZKomp, "Kommentar", _
                                CString(dgv.CurrentCell.EditedFormattedValue), W(7000)) ' the typed text: Mono raises CellValidated before it commits the edit
            End Using

        End If

    End Sub


    ' *********************************************************************************************
    ' Die Benutzersteuerung des Fensters wird aktiviert. Es wird überprüft welche Zeile
    ' angeklickt wurde. Die zugehörigen Daten werden gelesen, um sie nachher anzugeigen.
    ' ShowFindItems zeigt dann die Daten an.
    ' *********************************************************************************************
    Private Sub Compliance_CheckList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Compliance_CheckList.SelectionChanged

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        If dgv.CurrentCell Is Nothing Then Exit Sub
        Dim rowidx As Integer = dgv.CurrentCell.RowIndex

        ' All detail values come from the current row's cells. Zeit_Angelegt is converted with
        ' CDate and formatted with "d", the short date pattern of the current culture.
        ShowFindItems(CString(dgv.Rows(rowidx).Cells(W(2006)).Value), CInteger(dgv.Rows(rowidx).Cells("Status").Value), _
                      CInteger(dgv.Rows(rowidx).Cells("Prüfart").Value), CInteger(dgv.Rows(rowidx).Cells("Prüflisten").Value), _
                      CInteger(dgv.Rows(rowidx).Cells("Prüfbereich").Value), _
                      CInteger(dgv.Rows(rowidx).Cells("Anzahl Treffer").Value), _
                      CString(dgv.Rows(rowidx).Cells("Sachbearbeiter").Value), _
                      CString(dgv.Rows(rowidx).Cells("Prüfdaten").Value), CDate(dgv.Rows(rowidx).Cells("Zeit_Angelegt").Value).ToString("d"))

    End Sub


    Private Sub Compliance_CheckListHits_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Compliance_CheckListHits.CellEnter

        ' Entering a cell re-arms CellValueChanged below, which handles one Statustext change per
        ' cell entry.
        ChangeDone = False

    End Sub

    ' *********************************************************************************************
    ' Die Benutzersteuerung des Fensters wird direkt gestartet. Die Werte Statustext
    ' werden ausgewertet und der Prüfer wird eingetragen. Der Prüfstatus wird festgestellt
    ' und in der Liste auf den dem Code entsprechendes Bild geändert. Die Änderungen in der
    ' Liste werden gespeichert.
    '
    '		Eingabe:    sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs
    '                   Aufrufender Object, Ereignisparameter
    ' *********************************************************************************************
    Private Sub Compliance_CheckListHits_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Compliance_CheckListHits.CellValueChanged

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        ' ChangeDone blocks re-entry. This handler writes Prüfer, Prüfdatum and Status, each of
        ' which raises CellValueChanged again, and those nested calls must return at once. The
        ' flag stays True until the next CellEnter.
        If ChangeDone Then Exit Sub

        If dgv.CurrentCell Is Nothing Then Exit Sub
        If dgv.Columns(dgv.CurrentCell.ColumnIndex).Name = "Statustext" Then

            ChangeDone = True

            Dim rowidx As Integer = dgv.CurrentCell.RowIndex
            Dim Akt_Status As String
            Dim StatusIdx As Integer
            ' StatusIdx is passed to Compliance_GetStatusFromText2 and afterwards used as the
            ' image index for the Status cell; the returned code is what gets saved.
            Dim StatusCode As Integer = ComCompliance.Compliance_GetStatusFromText2(CString(dgv.Rows(rowidx).Cells("Statustext").Value), StatusIdx)

            dgv.Rows(rowidx).Cells("Prüfer").Value = CString(glb_Par.UserKennung).Trim
            Dim NowTime As System.DateTime = GetSystemTime()

            Akt_Status = ""
            dgv.Rows(rowidx).Cells("Prüfdatum").Value = NowTime
            CType(dgv.Rows(rowidx).Cells("Status"), DataGridViewImageCell).Value = IL.Images(StatusIdx)

            Dim NewList As String = ""

            ' The same NowTime is shown in Prüfdatum and saved, so grid and database agree.
            ' NewList starts empty and is passed to SaveCheckErg; both it and the returned HitsNr
            ' then go to SetCheckImage.
            Dim HitsNr As Integer = SaveCheckErg(CString(dgv.Rows(rowidx).Cells(W(2006)).Value), StatusCode, _
                                                           CString(dgv.Rows(rowidx).Cells("Prüfer").Value), _
                                                           NowTime, CString(dgv.Rows(rowidx).Cells("Referenznummer").Value), _
                                                           CString(dgv.Rows(rowidx).Cells("Name").Value), _
                                                           CString(dgv.Rows(rowidx).Cells("Strasse").Value), _
                                                           CString(dgv.Rows(rowidx).Cells("ZipCode").Value), _
                                                           CString(dgv.Rows(rowidx).Cells("Ort").Value), _
                                                           CString(dgv.Rows(rowidx).Cells("Land").Value), _
                                                           CString(dgv.Rows(rowidx).Cells("LandISO").Value), NewList)

            SetCheckImage(NewList, HitsNr)
        End If


    End Sub

    Private Sub Compliance_CheckListHits_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Compliance_CheckListHits.SelectionChanged

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        If dgv.CurrentCell Is Nothing Then Exit Sub

        Dim ZKomp As String
        Dim rowidx As Integer = dgv.CurrentCell.RowIndex
        ZKomp = CString(dgv.Rows(rowidx).Cells(W(2006)).Value)

        ' The detail rows are looked up by the W(2006) cell of the hit row that is now current.
        ShowFindSubItems(ZKomp)

    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        If Not FormLoaded Then Exit Sub

        ' Node selections raised while the tree is filled during Load are ignored by the guard
        ' above.
        NodeSelect(e.Node.Name)

    End Sub

    Private Sub TabPageOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPageOptions.Click

    End Sub


    Private Sub cmbDataSourceSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDataSourceSelect.SelectedIndexChanged

        ' The data-source panel is created only once, on the first selection change while
        ' grpDatenquelle is still Nothing. SanktionsFeldDef must have room for the eight field
        ' names, whose types are left unset.
        If grpDatenquelle Is Nothing Then
            Dim Sanktionsfelder() As String = New String() {
                            "Referenznummer",
                            "Firmenname",
                            "Zusatz",
                            "Straße",
                            "Zip-Code",
                            "Ort",
                            "Land",
                            "ISO-Code"
            }
            Dim i As Integer
            For i = 0 To Sanktionsfelder.Length - 1
                SanktionsFeldDef(i).FieldName = Sanktionsfelder(i)
                SanktionsFeldDef(i).FieldType = Nothing
            Next
            ' The panel goes on TabPageOptions, 10 pixels right of TreeView1 and 20 pixels below
            ' the height of grpDataSourceSelect. The next line expects grpDatenquelle to exist
            ' once this constructor, which receives it, has run.
            wds = New WINDataSource(TreeView1.Left + TreeView1.Width + 10, grpDataSourceSelect.Height + 20, _
                                    "Datenquelle für Sanktionslistenprüfung bestimmen", TabPageOptions, _
                                    SanktionsFeldDef, IL, grpDatenquelle, conf_datasource)
            grpDatenquelle.Text = "Datenquelle für Sanktionslistenprüfung festlegen"

        End If

    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged

        ' Menu items are re-evaluated on every keystroke in txtName.
        ControlMenuItems()

    End Sub

    Private Sub cmbDays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDays.SelectedIndexChanged

        ' Picking a day count also ticks chkAnzTage, whose handler clears chkDatum and chkMonat.
        ' The entry "alle" stands for 10000 days; any other entry is converted with CInteger.
        chkAnzTage.Checked = True
        If cmbDays.Text = "alle" Then
            AnzahlTage = 10000
        Else
            AnzahlTage = CInteger(cmbDays.Text)
        End If
        TimerCounter = -10

    End Sub

    Private Sub chkAnzTage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnzTage.CheckedChanged

        Dim Col As System.Drawing.Color = Color.Gray
        ' Ticking one date mode clears the others, so at most one of them is active. Clearing
        ' chkDatum here runs chkDatum_CheckedChanged, which only greys its label and disables the
        ' pickers because chkAnzTage is already ticked.
        If chkAnzTage.Checked Then
            chkDatum.Checked = False
            chkMonat.Checked = False
            Col = Color.Black
        End If
        lblDays2.ForeColor = Col
        cmbDays.Enabled = chkAnzTage.Checked
        ' Unticking the last active mode re-ticks chkAnzTage, so the day count is the fallback
        ' mode and chkAnzTage cannot be left clear on its own.
        If (Not chkAnzTage.Checked And Not chkDatum.Checked And Not chkMonat.Checked) Then
            chkAnzTage.Checked = True
        End If
        TimerCounter = -10

    End Sub

    Private Sub chkDatum_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDatum.CheckedChanged

        Dim Col As System.Drawing.Color = Color.Gray
        ' Ticking chkDatum clears the other modes and enables both pickers. If it is unticked
        ' while nothing else is active, chkAnzTage is ticked instead, which runs its handler in
        ' turn.
        If chkDatum.Checked Then
            chkAnzTage.Checked = False
            chkMonat.Checked = False
            Col = Color.Black
        End If
        lblBisAngelegt.ForeColor = Col
        dtpAngelegtBis.Enabled = chkDatum.Checked
        dtpAngelegtVon.Enabled = chkDatum.Checked
        If (Not chkAnzTage.Checked And Not chkDatum.Checked And Not chkMonat.Checked) Then
            chkAnzTage.Checked = True
        End If
        TimerCounter = -10

    End Sub


End Class
