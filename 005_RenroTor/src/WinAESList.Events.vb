' Event handlers for a docked window that lists records in up to five grid tabs (in progress,
' done, cancelled, unsent and history), with filters by day count, date period, month, user,
' reference number, MRN, recipient and client. Load sets up the grids, menu, tabs and date
' pickers, then enables Timer1. Timer1 is the only place that reloads the lists: it starts the
' BackgroundWorker, which calls AktualisiereListen, and calls SetAESLists for the current tab
' index held in AMArt. Most filter, tab and sort handlers do not reload directly; they reset
' TimerCount so that the timer reloads within a few ticks. FormLoaded keeps these resets from
' firing while Load is still assigning control values.
Imports System.Runtime.InteropServices
Imports WeifenLuo.WinFormsUI.Docking
Imports System.ComponentModel

Imports GarlaVex
Imports GarlaVex.COMModuleGlobals



Partial Public Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent


#Region "Form-Events"

    ''' <summary>
    ''' Order matters: AMArt, the TABPAGE_* indexes and the combo boxes must be settled before the
    ''' tab is selected, and FormLoaded is set last so that control changes made here do not
    ''' schedule extra reloads.
    ''' </summary>
    Private Sub WinAESList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Form_SetGlobalFont(Me)
        Form_SetContrast(Me)

        dgvInit(dgvAESListErledigt)
        dgvInit(dgvAESListInBearbeitung)
        dgvInit(dgvAESListStorniert)
        dgvInit(dgvAESListUnversendet)
        dgvInit(dgvAESListHistorie)

        IL = WinFunctions.GetImageList(False)

        ' Starts the first background refresh right away; later starts go through Timer1_Tick,
        ' which first checks IsBusy.
        Me.BackgroundWorker1.RunWorkerAsync()
        mnu = New WINMenu("AESLISTE", Me, IL)

        ' The local-host label is shown only in program mode 3, and
        ' cmbLocalHost_SelectedIndexChanged ignores every other mode.
        If glb_Par.ProgrammMode <> 3 Then
            lblLocalHost.Visible = False
        End If
        ' In mode 5 only the history tab remains, with the client filter hidden.
        If glb_Par.ProgrammMode = 5 Then
            lblMandant.Visible = False
            cmbMandant.Visible = False
            TabControl1.TabPages.Remove(TabPageErledigt)
            TabControl1.TabPages.Remove(TabPageStorniert)
            TabControl1.TabPages.Remove(TabPageUnerledigt)
            TabControl1.TabPages.Remove(TabPageUnversendet)
            ' With four pages removed, history is the only tab left and sits at index 0, so
            ' TABPAGE_HISTORIE is moved there and AMArt points at it; the later
            ' TabPages(TABPAGE_HISTORIE) and SelectedIndex calls depend on this.
            TABPAGE_HISTORIE = 0
            AMArt = TABPAGE_HISTORIE
        End If

        ' Clears the per-list cached tables so that the first load of each list starts fresh.
        dt_erl_vorh = Nothing
        dt_unerl_vorh = Nothing
        dt_storno_vorh = Nothing
        dt_unvers_vorh = Nothing
        dt_historie_vorh = Nothing

        LoadCmbBoxes()

        TabControl1.ImageList = IL
        If Not glb_Par.ProgrammMode = 5 Then
            ' Skipped in mode 5 because these indexes would point at tab pages that were removed
            ' above.
            TabControl1.TabPages(TABPAGE_UNERLEDIGT).ImageIndex = 234
            TabControl1.TabPages(TABPAGE_ERLEDIGT).ImageIndex = 91
            TabControl1.TabPages(TABPAGE_STORNIERT).ImageIndex = 109
            TabControl1.TabPages(TABPAGE_UNVERSENDET).ImageIndex = 268
        End If
        TabControl1.TabPages(TABPAGE_HISTORIE).ImageIndex = 92

        ' Progress is assigned only when the menu's progress item really is a
        ' ToolStripProgressBar; otherwise it keeps its previous value.
        If MnuItemProgress IsNot Nothing Then
            If TypeOf (MnuItemProgress) Is ToolStripProgressBar Then
                Progress = DirectCast(MnuItemProgress, System.Windows.Forms.ToolStripProgressBar)
            End If
        End If

        ' Selecting the tab can raise SelectedIndexChanged, which sets TimerCount to -3; the reset
        ' at the end of Load overrides this.
        TabControl1.SelectedIndex = AMArt
        LoadZollStatusCmbBox(AMArt)

        Counter = 0

        ' The log grid is read-only for the user, so adding and deleting rows are turned off after
        ' the shared configuration.
        dgv_Config(dgvProtokoll, Nothing, Nothing, True, False)
        dgvProtokoll.AllowUserToAddRows = False
        dgvProtokoll.AllowUserToDeleteRows = False

        ConfigDataGridView()
        ControlMenuItems()

        If glb_AESFreigeschaltet Then
            mnu.Function_ToolStripItemsStatus(3540, MENUITEM_STATUS.sCHECK, "", "", Nothing)
        End If
        If glb_Par.ProgrammMode = 5 Then
            cmbMandant.Visible = False
            cmbMRN.Visible = False
            dtpAngelegtBis.Visible = False
            dtpAngelegtVon.Visible = False
            cmbJahr.Visible = False
            cmbMonat.Visible = False
            lblMandant.Visible = False
            lblMRN.Visible = False
            lblVonAngelegt.Visible = False
            lblAngelegtImJahr.Visible = False
            lblBisAngelegt.Visible = False
            chkMonat.Visible = False
            chkZeitraum.Visible = False
        End If
        ' Both pickers show minutes as well as the date, because the period filter is compared
        ' down to the hour.
        dtpAngelegtVon.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpAngelegtVon.Format = DateTimePickerFormat.Custom
        dtpAngelegtBis.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpAngelegtBis.Format = DateTimePickerFormat.Custom
        ' Bis starts at midnight of the system date and is then moved forward by the current hour
        ' plus one. At 14:25, for example, Bis becomes today 15:00 and Von becomes 15:00 seven
        ' days earlier.
        With GetSystemTime()
            dtpAngelegtBis.Value = DateSerial(.Year, .Month, .Day)
        End With
        ' Each Value assignment raises ValueChanged when the value differs, and that handler ticks
        ' chkZeitraum, so the period filter ends up active. FormLoaded is still False here, so no
        ' reload is scheduled.
        dtpAngelegtBis.Value = DateAdd(DateInterval.Hour, Now.Hour + 1, dtpAngelegtBis.Value)
        dtpAngelegtVon.Value = DateAdd(DateInterval.Day, -7, dtpAngelegtBis.Value)

        ' Menu item 3550 is enabled (0) or disabled (-1) depending on whether the VERWALTUNG
        ' module is licensed.
        If Modul_Freigeschaltet("VERWALTUNG") Then
            mnu.Function_ToolStripItemsStatus(3550, 0, "", "", Nothing)
        Else
            mnu.Function_ToolStripItemsStatus(3550, -1, "", "", Nothing)
        End If

        ' TimerCount = -1 means the second tick after this point triggers the first timed reload;
        ' see Timer1_Tick.
        FormLoaded = True
        Timer1.Enabled = True
        TimerCount = -1
    End Sub

    ''' <summary>
    ''' Grid layout depends on the window size, so it is recalculated on every resize.
    ''' </summary>
    Private Sub WinAESList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ConfigDataGridView()
    End Sub

    ''' <summary>
    ''' Drives all list reloads by counting ticks in TimerCount. VB's Mod keeps the sign of the
    ''' dividend, so -1 Mod 90 is -1, not 0. Handlers set TimerCount to -1 to request a reload on
    ''' the second tick from now (-1 becomes 0, then 0 fires), or to -3 to delay it until the fourth
    ''' tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' NextTime counts down by one per tick and stops at zero.
        If NextTime > 0 Then NextTime = NextTime - 1
        ' Full refresh every 90 ticks, at TimerCount 0, 90, 180 and so on: the background worker
        ' updates the data, and SetAESLists refills the grid of the current tab.
        If TimerCount Mod 90 = 0 Then
            ' RunWorkerAsync throws if the worker is still running, so a refresh that is still in
            ' progress is not started a second time.
            If BackgroundWorker1.IsBusy = False Then BackgroundWorker1.RunWorkerAsync()
            SetAESLists(AMArt, Nothing)
        End If
        ' The unsent tab is also refilled every 15 ticks, more often than the other tabs.
        If AMArt = TABPAGE_UNVERSENDET And TimerCount Mod 15 = 0 Then
            SetAESLists(AMArt, Nothing)
        End If
        TimerCount += 1
    End Sub

#End Region

#Region "Click/Selected Event"

    Private Sub dgvAESListHistorie_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListHistorie.CellClick
        CellClick(sender, e)
    End Sub

    Private Sub dgvAESListHistorie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListHistorie.Click
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_HISTORIE), "Alle Vorgänge", dgvAESListHistorie.Rows.Count, dgvAESListHistorie.SelectedRows.Count)
    End Sub

    Private Sub dgvAESListInBearbeitung_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListInBearbeitung.CellClick
        CellClick(sender, e)
    End Sub

    Private Sub dgvAESListInBearbeitung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListInBearbeitung.Click
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_UNERLEDIGT), "In Bearbeitung", dgvAESListInBearbeitung.Rows.Count, dgvAESListInBearbeitung.SelectedRows.Count)
    End Sub

    ''' <summary>
    ''' The same pattern appears in each list's SelectionChanged handler: remember the selected IDs,
    ''' update the tab header counts, clear the selection in the other grids so only one list holds
    ''' a selection, then update the menu items for that selection.
    ''' </summary>
    Private Sub dgvAESListInBearbeitung_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListInBearbeitung.SelectionChanged
        ' In mode 5 this grid's tab has been removed, so its selection is ignored; only the
        ' history handler has no such guard.
        If glb_Par.ProgrammMode = 5 Then Exit Sub
        ' The selected IDs go into IDs_unerl, one ID list per grid.
        dgv_SelectionSave(dgvAESListInBearbeitung, IDs_unerl)
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_UNERLEDIGT), "In Bearbeitung", dgvAESListInBearbeitung.Rows.Count, dgvAESListInBearbeitung.SelectedRows.Count)

        dgvDeSelect(dgvAESListErledigt)
        dgvDeSelect(dgvAESListStorniert)
        dgvDeSelect(dgvAESListUnversendet)
        dgvDeSelect(dgvAESListHistorie)
        ControlMenuItems()
    End Sub

    Private Sub dgvAESListErledigt_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListErledigt.CellClick
        CellClick(sender, e)
    End Sub

    Private Sub dgvAESListErledigt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListErledigt.Click
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_ERLEDIGT), "Erledigt", dgvAESListErledigt.Rows.Count, dgvAESListErledigt.SelectedRows.Count)
    End Sub

    ''' <summary>
    ''' The tab index is stored as AMArt, the list type used by SetAESLists and the status combo.
    ''' The reload request is skipped until Load has finished.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        AMArt = TabControl1.SelectedIndex
        LoadZollStatusCmbBox(AMArt)

        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStatus.SelectedIndexChanged
        ' Picking a real status (index above 0) reselects the tab that belongs to AMArt.
        If cmbStatus.SelectedIndex > 0 Then TabControl1.SelectedIndex = AMArt
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub dgvAESListErledigt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListErledigt.DoubleClick
        OpenAM()
    End Sub

    ''' <summary>
    ''' The top visible row of each grid is kept in its own dt_*_firstrow field each time the grid
    ''' scrolls.
    ''' </summary>
    Private Sub dgvAESListErledigt_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvAESListErledigt.Scroll
        dt_erl_firstrow = dgvAESListErledigt.FirstDisplayedScrollingRowIndex
    End Sub

    Private Sub dgvAESListErledigt_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListErledigt.SelectionChanged
        If glb_Par.ProgrammMode = 5 Then Exit Sub
        dgv_SelectionSave(dgvAESListErledigt, IDs_erl)
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_ERLEDIGT), "Erledigt", dgvAESListErledigt.Rows.Count, dgvAESListErledigt.SelectedRows.Count)
        dgvDeSelect(dgvAESListInBearbeitung)
        dgvDeSelect(dgvAESListStorniert)
        dgvDeSelect(dgvAESListUnversendet)
        dgvDeSelect(dgvAESListHistorie)
        ControlMenuItems()
    End Sub

    Private Sub dgvAESListStorniert_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListStorniert.CellClick
        CellClick(sender, e)
    End Sub

    Private Sub dgvAESListStorniert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListStorniert.Click
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_STORNIERT), "Storniert/ungültig/abgelehnt", dgvAESListStorniert.Rows.Count, dgvAESListStorniert.SelectedRows.Count)
    End Sub

    Private Sub dgvAESListStorniert_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListStorniert.DoubleClick
        OpenAM()
    End Sub

    Private Sub dgvAESListStorniert_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvAESListStorniert.Scroll
        dt_storno_firstrow = dgvAESListStorniert.FirstDisplayedScrollingRowIndex
    End Sub


    Private Sub dgvAESListStorniert_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListStorniert.SelectionChanged
        If glb_Par.ProgrammMode = 5 Then Exit Sub
        dgv_SelectionSave(dgvAESListStorniert, IDs_storno)
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_STORNIERT), "Storniert/ungültig/abgelehnt", dgvAESListStorniert.Rows.Count, dgvAESListStorniert.SelectedRows.Count)

        dgvDeSelect(dgvAESListInBearbeitung)
        dgvDeSelect(dgvAESListErledigt)
        dgvDeSelect(dgvAESListUnversendet)
        dgvDeSelect(dgvAESListHistorie)
        ControlMenuItems()
    End Sub

    Private Sub dgvAESListUnversendet_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListUnversendet.CellClick
        CellClick(sender, e)
    End Sub

    Private Sub dgvAESListUnversendet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListUnversendet.Click
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_UNVERSENDET), "Neue Vorgänge/Vorlagen", dgvAESListUnversendet.Rows.Count, dgvAESListUnversendet.SelectedRows.Count)
    End Sub

    ''' <summary>
    ''' Unlike the other lists, history keeps its selection handling in mode 5, where it is the only
    ''' tab.
    ''' </summary>
    Private Sub dgvAESListHistorie_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListHistorie.SelectionChanged
        dgv_SelectionSave(dgvAESListHistorie, IDs_historie)
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_HISTORIE), "Alle Vorgänge", dgvAESListHistorie.Rows.Count, dgvAESListHistorie.SelectedRows.Count)

        dgvDeSelect(dgvAESListInBearbeitung)
        dgvDeSelect(dgvAESListErledigt)
        dgvDeSelect(dgvAESListStorniert)
        dgvDeSelect(dgvAESListUnversendet)
        ControlMenuItems()
    End Sub

    Private Sub dgvAESListUnversendet_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListUnversendet.SelectionChanged
        If glb_Par.ProgrammMode = 5 Then Exit Sub
        dgv_SelectionSave(dgvAESListUnversendet, IDs_unvers)
        HeaderLineTabPage(TabControl1.TabPages(TABPAGE_UNVERSENDET), "Neue Vorgänge/Vorlagen", dgvAESListUnversendet.Rows.Count, dgvAESListUnversendet.SelectedRows.Count)

        dgvDeSelect(dgvAESListInBearbeitung)
        dgvDeSelect(dgvAESListErledigt)
        dgvDeSelect(dgvAESListStorniert)
        dgvDeSelect(dgvAESListHistorie)
        ControlMenuItems()
    End Sub


    ''' <summary>
    ''' cmbLocalHost is used as a filter only in program mode 3.
    ''' </summary>
    Private Sub cmbLocalHost_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLocalHost.SelectedIndexChanged
        If glb_Par.ProgrammMode <> 3 Then Exit Sub
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub


    ''' <summary>
    ''' chkAnzTage, chkZeitraum and chkMonat act as one exclusive choice of date filter. Checking
    ''' one unchecks the other two, turns its own labels black and enables its inputs.
    ''' </summary>
    Private Sub chkAnzTage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnzTage.CheckedChanged
        Dim FarbeGrauNichtMaskiert As Color = Color.Gray
        If chkAnzTage.Checked Then
            ' Unchecking the other two raises their CheckedChanged handlers, which grey out and
            ' disable their own inputs.
            chkZeitraum.Checked = False : chkMonat.Checked = False
            FarbeGrauNichtMaskiert = Color.Black
        End If
        lblDays1.ForeColor = FarbeGrauNichtMaskiert
        lblDays2.ForeColor = FarbeGrauNichtMaskiert
        cmbDays.Enabled = chkAnzTage.Checked

        ' At least one filter mode must stay active: if the user clears the last one, the
        ' day-count filter is switched back on.
        If Not chkAnzTage.Checked And Not chkZeitraum.Checked And Not chkMonat.Checked Then chkAnzTage.Checked = True
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub


    ''' <summary>
    ''' Period filter: enables the two date pickers; the same exclusivity and fallback rules apply
    ''' as for chkAnzTage.
    ''' </summary>
    Private Sub chkZeitraum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZeitraum.CheckedChanged
        Dim FarbeGrauNichtMaskiert As Color = Color.Gray
        If chkZeitraum.Checked Then
            chkAnzTage.Checked = False : chkMonat.Checked = False
            FarbeGrauNichtMaskiert = Color.Black
        End If

        lblVonAngelegt.ForeColor = FarbeGrauNichtMaskiert
        lblBisAngelegt.ForeColor = FarbeGrauNichtMaskiert
        dtpAngelegtBis.Enabled = chkZeitraum.Checked
        dtpAngelegtVon.Enabled = chkZeitraum.Checked

        If Not chkAnzTage.Checked And Not chkZeitraum.Checked And Not chkMonat.Checked Then chkAnzTage.Checked = True
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    ''' <summary>
    ''' Turns a header click into SortField and SortFieldOrder and requests a reload. The direction
    ''' toggles globally, not per column: "" or DESC becomes ASC, and ASC becomes DESC, even when
    ''' the clicked column differs from the last one.
    ''' </summary>
    Private Sub dgv_SortOrder(ByVal FieldName As String, ByVal Order As SortOrder)
        Select Case FieldName.ToLower
            ' Clicks on the status text column change nothing.
            Case "statustext"

            Case "" 'Doppelklick auf die erste Spalte (ID)
            Case Else
                SortField = FieldName
                If SortFieldOrder = "DESC" Or SortFieldOrder = "" Then
                    SortFieldOrder = "ASC"
                Else
                    SortFieldOrder = "DESC"
                End If
                ' The new order takes effect only with the reload on the next timer cycle.
                TimerCount = -1
        End Select
    End Sub

    ''' <summary>
    ''' Month filter: when switched on with empty boxes, it fills in the current year and month.
    ''' Those text changes raise the combos' TextChanged handlers, which set UebersichtJahr and
    ''' UebersichtMonat.
    ''' </summary>
    Private Sub chkMonat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMonat.CheckedChanged
        Dim FarbeGrauNichtMaskiert As Color = Color.Gray
        If chkMonat.Checked Then
            chkAnzTage.Checked = False : chkZeitraum.Checked = False
            FarbeGrauNichtMaskiert = Color.Black
            If cmbJahr.Text = "" Then cmbJahr.Text = Now.Year.ToString
            If cmbMonat.Text = "" Then cmbMonat.Text = Now.Month.ToString
        End If
        lblAngelegtImJahr.ForeColor = FarbeGrauNichtMaskiert
        cmbJahr.Enabled = chkMonat.Checked
        cmbMonat.Enabled = chkMonat.Checked
        If Not chkAnzTage.Checked And Not chkZeitraum.Checked And Not chkMonat.Checked Then chkAnzTage.Checked = True
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub


    ''' <summary>
    ''' Typing or choosing a day count also switches the filter mode to days. "alle" is mapped to
    ''' 10000 days, which in practice covers everything.
    ''' </summary>
    Private Sub cmbDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDays.TextChanged
        chkAnzTage.Checked = True
        If cmbDays.Text = "alle" Then
            AnzahlTage = 10000
        Else
            AnzahlTage = CInteger(cmbDays.Text)
        End If
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbJahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJahr.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Editing the year selects the month filter. Values below 2000, such as "1999", are stored as
    ''' 0.
    ''' </summary>
    Private Sub cmbJahr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJahr.TextChanged
        chkMonat.Checked = True
        UebersichtJahr = CInteger(cmbJahr.Text)
        If UebersichtJahr < 2000 Then UebersichtJahr = 0
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbMonat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMonat.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Editing the month selects the month filter, and the text is converted to UebersichtMonat.
    ''' </summary>
    Private Sub cmbMonat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMonat.TextChanged
        chkMonat.Checked = True
        UebersichtMonat = CInteger(cmbMonat.Text)
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is wired up elsewhere.
    ''' </summary>
    Private Sub txtUserKennung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

#End Region

#Region "DataGridViewScroll"


    Private Sub dgvAESListInBearbeitung_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvAESListInBearbeitung.Scroll
        dt_unerl_firstrow = dgvAESListInBearbeitung.FirstDisplayedScrollingRowIndex
    End Sub

    Private Sub dgvAESListUnversendet_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvAESListUnversendet.Scroll
        dt_unvers_firstrow = dgvAESListUnversendet.FirstDisplayedScrollingRowIndex
    End Sub

    Private Sub dgvAESListHistorie_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvAESListHistorie.Scroll
        dt_historie_firstrow = dgvAESListHistorie.FirstDisplayedScrollingRowIndex
    End Sub

    ''' <summary>
    ''' Each grid's header click passes the clicked column's Name to dgv_SortOrder, so sorting is
    ''' done by the reload rather than by the grid itself.
    ''' </summary>
    Private Sub dgvAESListHistorie_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAESListHistorie.ColumnHeaderMouseClick
        Dim dataGridView As System.Windows.Forms.DataGridView = DirectCast(sender, DataGridView)
        dgv_SortOrder(dataGridView.Columns(e.ColumnIndex).Name, dataGridView.SortOrder)
    End Sub
#End Region

    Private Sub dgvAESListHistorie_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvAESListHistorie.DoubleClick
        OpenAM()
    End Sub

    Private Sub dgvAESListInBearbeitung_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListInBearbeitung.DoubleClick
        OpenAM()
    End Sub

    Private Sub dgvAESListUnversendet_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESListUnversendet.DoubleClick
        OpenAM()
    End Sub

    Private Sub dgvProtokoll_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvProtokoll.CellClick
        CellClick(sender, e)
    End Sub

    Private Sub dgvProtokoll_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvProtokoll.CellContentClick

    End Sub

    Private Sub dgvAESListErledigt_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListErledigt.CellContentClick

    End Sub
    Private Sub dgvAESListStorniert_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListStorniert.CellContentClick

    End Sub
    Private Sub dgvAESListHistorie_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListHistorie.CellContentClick

    End Sub

    ''' <summary>
    ''' Fires on every tab change, including changes made from code. It updates AMArt and schedules
    ''' the reload three ticks later instead of one, and it does not check FormLoaded.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        AMArt = TabControl1.SelectedIndex
        LoadZollStatusCmbBox(AMArt)
        TimerCount = -3
    End Sub

    ''' <summary>
    ''' Changing either picker selects the period filter. The date is taken over, and a reload
    ''' requested, only when Date_FormatOk accepts the picker text; otherwise ZeitraumVon keeps its
    ''' previous value.
    ''' </summary>
    Private Sub dtpAngelegtVon_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpAngelegtVon.ValueChanged
        chkZeitraum.Checked = True
        bZeitraumVon = Date_FormatOk(dtpAngelegtVon.Text)
        If bZeitraumVon Then
            ZeitraumVon = CDate(dtpAngelegtVon.Text)
            If Not FormLoaded Then Exit Sub
            TimerCount = -1
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the end of the period: bZeitraumBis records whether the text was valid, and
    ''' ZeitraumBis is only updated when it was.
    ''' </summary>
    Private Sub dtpAngelegtBis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpAngelegtBis.ValueChanged
        chkZeitraum.Checked = True
        bZeitraumBis = Date_FormatOk(dtpAngelegtBis.Text)
        If bZeitraumBis Then
            ZeitraumBis = CDate(dtpAngelegtBis.Text)
            If Not FormLoaded Then Exit Sub
            TimerCount = -1
        End If
    End Sub

    Private Sub cmbBezugsnummer_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBezugsnummer.GotFocus

    End Sub

    ''' <summary>
    ''' The text filters (reference number, user, client, MRN, recipient) all just request a reload;
    ''' the list itself reads their values.
    ''' </summary>
    Private Sub cmbBezugsnummer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBezugsnummer.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbUserKennung_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserKennung.GotFocus

    End Sub

    Private Sub cmbUserKennung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserKennung.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbEmpfaenger_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEmpfaenger.GotFocus

    End Sub

    Private Sub cmbMandant_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMandant.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbMRN_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMRN.GotFocus

    End Sub

    Private Sub cmbMRN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMRN.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbEmpfaenger_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEmpfaenger.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub dgvAESListUnversendet_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListUnversendet.CellContentClick

    End Sub

    Private Sub dgvAESListUnversendet_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAESListUnversendet.ColumnHeaderMouseClick
        Dim dataGridView As System.Windows.Forms.DataGridView = DirectCast(sender, DataGridView)
        dgv_SortOrder(dataGridView.Columns(e.ColumnIndex).Name, dataGridView.SortOrder)
    End Sub
    Private Sub dgvAESListStorniert_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAESListStorniert.ColumnHeaderMouseClick
        Dim dataGridView As System.Windows.Forms.DataGridView = DirectCast(sender, DataGridView)
        dgv_SortOrder(dataGridView.Columns(e.ColumnIndex).Name, dataGridView.SortOrder)
    End Sub

    Private Sub dgvAESListErledigt_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAESListErledigt.ColumnHeaderMouseClick
        Dim dataGridView As System.Windows.Forms.DataGridView = DirectCast(sender, DataGridView)
        dgv_SortOrder(dataGridView.Columns(e.ColumnIndex).Name, dataGridView.SortOrder)
    End Sub

    Private Sub dgvAESListInBearbeitung_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESListInBearbeitung.CellContentClick

    End Sub

    Private Sub dgvAESListInBearbeitung_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAESListInBearbeitung.ColumnHeaderMouseClick
        Dim dataGridView As System.Windows.Forms.DataGridView = DirectCast(sender, DataGridView)
        dgv_SortOrder(dataGridView.Columns(e.ColumnIndex).Name, dataGridView.SortOrder)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, not the UI thread, started from Load and then every 90 ticks when
    ''' the worker is idle.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        AktualisiereListen(_ZollStatus_checkenimmer)
    End Sub
End Class
