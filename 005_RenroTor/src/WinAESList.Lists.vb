' Fills the five tabbed list grids of this docked window from one database table. Each tab is
' narrowed by its own status list plus the shared date options and text filters taken from the
' form's controls. SetAESLists opens one connection, optionally loads a seven-day protocol grid,
' builds the shared column list and calls SetAESList once for each requested tab. SetAESList
' queries the rows, compares them with the previous result and rebinds the grid only on change,
' then applies SetColumnWidths, status images and the tab caption. dgvInit must already have added
' the seven leading unbound columns, because the width and freeze code addresses them by fixed
' indices 0 to 6. Timer1 runs only while the window is active.
Imports GarlaVex

Partial Public Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Columns 0 to 4 are the status image and the four button columns that dgvInit adds first, so
    ''' they get a fixed 16-pixel width. From index 5 on, columns are matched by their lower-cased
    ''' name. bFrozen stays True until the Username column is reached, so that column and every
    ''' later one are left unfrozen. Columns 0 to 6, the seven added by dgvInit, are then frozen in
    ''' any case.
    ''' </summary>
    Private Sub SetColumnWidths(ByVal ShowPlausi As Boolean, ByVal dgv As DataGridView)
        dgv.Columns(0).Width = 16
        dgv.Columns(1).Width = 16
        dgv.Columns(2).Width = 16
        dgv.Columns(3).Width = 16
        dgv.Columns(4).Width = 16
        Dim bFrozen As Boolean = True
        For I As Integer = 5 To dgv.Columns.Count - 1
            Select Case dgv.Columns(I).Name.ToLower
                Case "positionen" : dgv.Columns(I).Width = 30
                Case "anzahl fehler" : dgv.Columns(I).Width = 30
                Case "checken" : dgv.Columns(I).Visible = False
                Case "positionen" : dgv.Columns(I).Width = 50
                Case "mrn" : dgv.Columns(I).Width = 150
                Case "bezugsnummer" : dgv.Columns(I).Width = 160
                Case "vorgangsnummer" : dgv.Columns(I).HeaderText = "Vorgang" : dgv.Columns(I).Width = 60
                Case "username" : dgv.Columns(I).Width = 70 : bFrozen = False
                Case "user_angelegt", "user_angelegt" : dgv.Columns(I).HeaderText = "User" : dgv.Columns(I).Width = 30
                Case "zeit_angelegt", "zeit_angelegt" : dgv.Columns(I).HeaderText = "Datum" : dgv.Columns(I).Width = 110
                Case "zeit_geaendert", "zeit_geaendert" : dgv.Columns(I).HeaderText = "Letzte Änderung" : dgv.Columns(I).Width = 110
                Case "zollstatus" : dgv.Columns(I).HeaderText = "St." : dgv.Columns(I).Width = 30
                Case "statustext" : dgv.Columns(I).HeaderText = "Zollstatus" : dgv.Columns(I).Width = 230
                Case "anmeldername" : dgv.Columns(I).HeaderText = "Name des Anmelders"
                Case "empfaenger" : dgv.Columns(I).HeaderText = "Kunden-Nr." : dgv.Columns(I).Width = 80
                Case "empfaengername" : dgv.Columns(I).HeaderText = "Name des Empfängers" : dgv.Columns(I).Width = 150
                Case "plausistatus" : dgv.Columns(I).Visible = False
                Case "id" : dgv.Columns(I).Visible = False
            End Select
            ' This is assigned after the Select so that the Username case, which clears bFrozen,
            ' already applies to its own column.
            dgv.Columns(I).Frozen = bFrozen
        Next I
        ' Indices 0 to 6 assume the seven columns from dgvInit come first. A grid with fewer than
        ' seven columns would throw here.
        For I As Integer = 0 To 6
            dgv.Columns(I).Frozen = True
        Next
        ' The loop starts at index 5 and never reaches PlausiStatus at index 0, so it is hidden
        ' here (by the name's exact case, which Mono needs).
        dgv.Columns("PlausiStatus").Visible = False
    End Sub

    ''' <summary>
    ''' Loads one tab. It builds the condition list W from the date options, reloads the date-only
    ''' snapshot dt_all, then adds the status and text filters and the sort order and selects the
    ''' columns in sel. It returns False without touching the grid when the new rows compare equal
    ''' to the previous ones. Otherwise it rebinds dgv and returns True only if the date-only row
    ''' count differs from the last snapshot. dtlistvorh and dtlist are the caller's fields and are
    ''' replaced.
    ''' </summary>
    Private Function SetAESList(ByVal conn As COMModuleGlobals.Type_Conn, ByVal AMArt As Integer, ByVal TableName As String, ByVal sel() As COMModuleGlobals.Type_FldVal, _
                                ByVal Status() As String, _
                                ByRef dtlistvorh As DataTable, ByRef dtlist As DataTable, ByVal MarkedIDs() As String, ByVal FirstRow As Integer, ByRef dgv As DataGridView, _
                                ByVal HeaderText As String) As Boolean

        Dim dtall As DataTable
        Dim SortFields() As String
        Dim W() As COMModuleGlobals.Type_FldVal

        ' Zeitraum Anzeigen?
        W = Nothing
        ' The window runs from the midnight after today back AnzahlTage+1 days. For example, if
        ' today is the 10th and AnzahlTage is 7, TimeStart is the 11th at 00:00 and TimeEnd the
        ' 3rd at 00:00, so the two conditions cover the 3rd up to the start of the 11th.
        If chkAnzTage.Checked Then
            Dim Zeit As Date = COMModuleGlobals.GetSystemTime()
            Dim TimeStart As Date = DateSerial(Zeit.Year, Zeit.Month, Zeit.Day)
            TimeStart = DateAdd(DateInterval.Day, 1, TimeStart)
            Dim TimeEnd As Date = DateAdd(DateInterval.Day, -(AnzahlTage + 1), TimeStart)
            COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), TimeEnd, COMModuleGlobals.W(7006), ">=")
            COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), TimeStart, COMModuleGlobals.W(7006), "<=")
        End If

        ' Zeitraum von/bis Anzeigen?
        If chkZeitraum.Checked Then
            ' Each bound is added only when its flag is set, so either end can stay open. If
            ' several date options are checked, all their conditions end up in W together.
            If bZeitraumVon Then COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), ZeitraumVon, COMModuleGlobals.W(7006), ">=")
            Dim zzzBis As Date = ZeitraumBis
            ' When ItemCount returns 3 for ZeitraumBis with the separators dot, space and colon,
            ' the upper bound is moved one day later, so the <= on that value reaches the
            ' following midnight.
            If COMModuleGlobals.ItemCount(ZeitraumBis, ". :") = 3 Then zzzBis = DateAdd(DateInterval.Day, 1, zzzBis)
            If bZeitraumBis Then COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), zzzBis, COMModuleGlobals.W(7006), "<=")
        End If

        ' Monat/Jahr anzeigen?
        If chkMonat.Checked Then
            Dim DateStart As Date = Nothing
            Dim DateEnd As Date = Nothing
            ' A UebersichtJahr of 0 adds no condition. Month 0 selects the whole year. Otherwise
            ' month 12 rolls over to January of the next year, so month 12 of year Y gives 1
            ' December Y to 1 January Y+1. Both bounds use <=, so rows at exactly midnight of the
            ' end date are included.
            If UebersichtJahr > 0 Then
                If UebersichtMonat = 0 Then 'ganzes Jahr
                    DateStart = DateSerial(UebersichtJahr, 1, 1)
                    DateEnd = DateSerial(UebersichtJahr + 1, 1, 1)
                Else 'Monat XX
                    DateStart = DateSerial(UebersichtJahr, UebersichtMonat, 1)
                    Dim iMonat As Integer = UebersichtMonat + 1
                    Dim iJahr As Integer = UebersichtJahr
                    If iMonat > 12 Then
                        iMonat = 1
                        iJahr += 1
                    End If
                    DateEnd = DateSerial(iJahr, iMonat, 1)
                End If
                COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), DateStart, COMModuleGlobals.W(7006), ">=")
                COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), DateEnd, COMModuleGlobals.W(7006), "<=")
            End If
        End If

        ' These are the columns for the date-only snapshot dt_all, which is used only for the
        ' row-count check at the end.
        Dim SEL_append() As COMModuleGlobals.Type_FldVal = Nothing
        COMDB.TypeFldVal_Set(SEL_append, "Zollstatus")
        COMDB.TypeFldVal_Set(SEL_append, "Empfaenger")
        COMDB.TypeFldVal_Set(SEL_append, "EmpfaengerName")
        COMDB.TypeFldVal_Set(SEL_append, "Bezugsnummer")
        COMDB.TypeFldVal_Set(SEL_append, "AnmelderName")
        COMDB.TypeFldVal_Set(SEL_append, "Username")
        COMDB.TypeFldVal_Set(SEL_append, "MRN")

        ' dt_all is copied into dtall before it is reloaded, so the counts before and after can be
        ' compared. The reload happens before the status and text conditions are added to W, so
        ' the snapshot is filtered by the date options only. Moving it below them would make the
        ' change check depend on the text filters too.
        dtall = Nothing
        If dt_all IsNot Nothing Then dtall = dt_all.Copy
        dt_all = COMDB.Table_Select(conn, TableName, False, SEL_append, W, Nothing, Nothing)

        'individueller Status?
        If Me.cmbStatus.SelectedIndex > 0 Then
            COMDB.TypeFldVal_Set(W, "Zollstatus", ATLAS.Zollstatus_Get(Me.cmbStatus.Text))
        Else
            COMDB.TypeFldVal_Set(W, "Zollstatus", Status)
        End If
        ' The user and reference filters match as prefixes (text followed by %), while the
        ' recipient and declarant name filters match anywhere in the value (% on both sides).
        If Me.cmbUserKennung.Text <> "" Then COMDB.TypeFldVal_Set(W, "Username", Me.cmbUserKennung.Text & "%", COMModuleGlobals.W(7000), "LIKE")
        If Me.cmbBezugsnummer.Text <> "" Then COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2081), Me.cmbBezugsnummer.Text & "%", COMModuleGlobals.W(7000), "LIKE")
        If Me.cmbEmpfaenger.Text <> "" Then COMDB.TypeFldVal_Set(W, "EmpfaengerName", "%" & Me.cmbEmpfaenger.Text & "%", COMModuleGlobals.W(7000), "LIKE")
        If Me.cmbMandant.Text <> "" Then COMDB.TypeFldVal_Set(W, "AnmelderName", "%" & Me.cmbMandant.Text & "%", COMModuleGlobals.W(7000), "LIKE")

        Dim ZO() As COMModuleGlobals.Type_FldVal = Nothing
        Dim bAnzeigeVorgangsnummer As Boolean = False
        ' Without a user-chosen SortField, the history and unsent tabs sort descending on the same
        ' field used for the date conditions, and all other tabs sort by Zollstatus descending. A
        ' chosen SortField with SortFieldOrder applies to every tab.
        If AMArt = TABPAGE_HISTORIE Or AMArt = TABPAGE_UNVERSENDET Then
            If Me.SortField = "" Then
                COMDB.TypeFldVal_Set(ZO, COMModuleGlobals.W(2011) & " DESC") 'Sortierung nach Datum absteigend
            Else
                COMDB.TypeFldVal_Set(ZO, Me.SortField & " " & Me.SortFieldOrder)
            End If
        Else
            bAnzeigeVorgangsnummer = False
            If Me.SortField = "" Then
                COMDB.TypeFldVal_Set(ZO, "Zollstatus DESC")
            Else
                COMDB.TypeFldVal_Set(ZO, Me.SortField & " " & Me.SortFieldOrder)
            End If
        End If
        ' This is set before the select and reset to False only after a changed result has been
        ' bound further down.
        conn.SendErrorMessageToServer = True 'Fehlermeldungen an Agent schicken
        dtlistvorh = Nothing
        ' The previous rows are copied rather than referenced, so dtlistvorh keeps the old content
        ' after dtlist is reselected. LoadStatusImages receives both tables.
        If dtlist IsNot Nothing Then dtlistvorh = dtlist.Copy
        dtlist = COMDB.Table_Select(conn, TableName, False, sel, W, ZO, Nothing)

        'Keine Änderungen , RETURN!
        ReDim SortFields(0)
        SortFields(0) = "Anzahl Fehler"
        ' The compare gets the single sort field "Anzahl Fehler". A result of 0 counts as
        ' unchanged and ends the call with False before the grid, column layout or tab caption are
        ' touched.
        If COMModuleGlobals.DataTable_Compare(Nothing, dtlistvorh, dtlist, 0, SortFields) = 0 Then Return False
        WINModuleGlobals.dgv_SetNewDataSource(dgv, dtlist)
        conn.SendErrorMessageToServer = False
        ' Clearing CurrentCell after rebinding leaves no cell focused in the new data.
        dgv.CurrentCell = Nothing

        'Spaltenüberschriften vorbereiten
        SetColumnWidths(bAnzeigeVorgangsnummer, dgv)

        'Statusbilder laden
        If LoadStatusImages(AMArt, dgv, dtlistvorh, dtlist, MarkedIDs) Then dgv.Refresh()

        'Spalten fest einstellen
        For Each col As DataGridViewColumn In dgv.Columns : col.ReadOnly = True : Next
        ' Every column is now read-only, including Statustext and Positionen, which dgvInit had
        ' made editable.
        dgv.Columns("Statustext").ReadOnly = True

        'TabPage Header setzen
        If AMArt >= 0 Then HeaderLineTabPage(TabControl1.TabPages(AMArt), HeaderText, dgv.Rows.Count, dgv.SelectedRows.Count)

        'Feststellen, ob evtl. Daten aktualisiert wurden.
        Dim AnzRowNew As Integer = 0
        Dim AnzRowOld As Integer = 0
        ' These are the row counts of the date-only snapshots before and after, with an empty or
        ' missing table counting as 0. The result is True when they differ, for example 12 rows
        ' before and 13 now. A change that keeps the count, or one only in the filtered list,
        ' returns False even though the grid was rebound.
        If Not COMModuleGlobals.DataTable_IsEmpty(dtall) Then AnzRowOld = dtall.Rows.Count
        If Not COMModuleGlobals.DataTable_IsEmpty(dt_all) Then AnzRowNew = dt_all.Rows.Count
        If AnzRowNew <> AnzRowOld Then Return True Else Return False
    End Function

    ''' <summary>
    ''' AMArt selects one tab by its TABPAGE_ constant, and any negative value refreshes all tabs.
    ''' The function returns True when at least one refreshed tab reported a change; in that case
    ''' the five filter combos are reloaded.
    ''' </summary>
    Public Function SetAESLists(ByVal AMArt As Integer, Optional ByVal IDs_marked_ext() As String = Nothing) As Boolean
        Dim TableName As String = COMModuleGlobals.W(1044) 'AMAESList
        Dim conn As COMModuleGlobals.Type_Conn = Nothing
        Dim bChanged As Boolean = False

        ' One connection serves the protocol query and every tab query. LH() supplies the second
        ' DB_Open argument, and the Using block disposes the connection after the last tab.
        Dim db As System.Data.Common.DbConnection = COMDB.DB_Open(0, LH(), conn)
        Using db

            ' When LH() holds, the protocol grid is loaded with the last seven days, using the
            ' same window rule as SetAESList, sorted descending on that date field. Each Meldung
            ' cell is coloured by the row's colour code, and codes not listed stay white.
            If LH() Then
                'Zeit-Tidy
                Dim W() As COMModuleGlobals.Type_FldVal = Nothing
                Dim SO() As COMModuleGlobals.Type_FldVal = Nothing
                Dim AnzahlTage As Integer = 7
                Dim Zeit As Date = COMModuleGlobals.GetSystemTime()
                Dim TimeStart As Date = DateSerial(Zeit.Year, Zeit.Month, Zeit.Day)
                TimeStart = DateAdd(DateInterval.Day, 1, TimeStart)
                Dim TimeEnd As Date = DateAdd(DateInterval.Day, -(AnzahlTage + 1), TimeStart)
                COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), TimeEnd, COMModuleGlobals.W(7006), ">=")
                COMDB.TypeFldVal_Set(W, COMModuleGlobals.W(2011), TimeStart, COMModuleGlobals.W(7006), "<=")
                COMDB.TypeFldVal_Set(SO, COMModuleGlobals.W(2011) & " DESC")
                dt_protokoll = COMDB.Table_Select(conn, "AMProtokoll", False, Nothing, W, SO, Nothing)
                Me.dgvProtokoll.DataSource = dt_protokoll
                If Not COMModuleGlobals.DataTable_IsEmpty(dt_protokoll) Then
                    For I As Integer = 0 To dt_protokoll.Rows.Count - 1
                        Dim col As Color = Color.White
                        Dim MeldungFarbe As Integer = COMModuleGlobals.CInteger(dt_protokoll.Rows(I).Item(COMModuleGlobals.W(2099)))
                        Select Case MeldungFarbe
                            Case COMModuleGlobals.MELDUNG_YELLOW : col = Color.Yellow
                            Case COMModuleGlobals.MELDUNG_GREEN : col = Color.LightGreen
                            Case COMModuleGlobals.MELDUNG_RED : col = Color.Red
                            Case COMModuleGlobals.MELDUNG_BLUE : col = Color.LightBlue
                        End Select
                        ' Colours are set by index, which relies on the grid rows following
                        ' dt_protokoll's row order right after binding.
                        Me.dgvProtokoll.Rows(I).Cells("Meldung").Style.BackColor = col
                    Next
                End If
                If dt_protokoll IsNot Nothing Then ProtokollZeilen = dt_protokoll.Rows.Count
                SetColumnWidthsProt(Me.dgvProtokoll)
            End If

            ' One column list serves every tab. AnmelderName is left out in program modes 1 and 5.
            Dim SEL() As COMModuleGlobals.Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(SEL, "Zollstatus")
            If COMModuleGlobals.glb_Par.ProgrammMode <> 1 And COMModuleGlobals.glb_Par.ProgrammMode <> 5 Then COMDB.TypeFldVal_Set(SEL, "AnmelderName")
            COMDB.TypeFldVal_Set(SEL, "Vorgangsnummer")
            COMDB.TypeFldVal_Set(SEL, "Empfaenger")
            COMDB.TypeFldVal_Set(SEL, "EmpfaengerName")
            COMDB.TypeFldVal_Set(SEL, "Bezugsnummer")
            COMDB.TypeFldVal_Set(SEL, "MRN")
            COMDB.TypeFldVal_Set(SEL, "Anzahl Fehler")
            COMDB.TypeFldVal_Set(SEL, "Username")
            COMDB.TypeFldVal_Set(SEL, COMModuleGlobals.W(2011)) 'zeit_angelegt
            COMDB.TypeFldVal_Set(SEL, COMModuleGlobals.W(2010)) 'zeit_geaendert
            COMDB.TypeFldVal_Set(SEL, "PlausiStatus")
            COMDB.TypeFldVal_Set(SEL, "Checken")
            COMDB.TypeFldVal_Set(SEL, COMModuleGlobals.W(2006)) 'NAD\C082\3039  Anzahl Positionen

            ' An external list of marked IDs replaces the marked list of all five tabs, and all
            ' five fields then refer to the same array.
            If IDs_marked_ext IsNot Nothing Then
                IDs_erl = IDs_marked_ext
                IDs_unerl = IDs_marked_ext
                IDs_storno = IDs_marked_ext
                IDs_unvers = IDs_marked_ext
                IDs_historie = IDs_marked_ext
            End If

            ' Program mode 5 skips the four status tabs and loads only the history tab, passing
            ' Nothing as its status list.
            If COMModuleGlobals.glb_Par.ProgrammMode <> 5 Then
                'Read Unerledigt
                Dim SortFieldsUnerledigt() As String = COMModuleGlobals._ZollStatus_unerledigt
                ' VB's Or evaluates both sides, so each requested tab is refreshed even after an
                ' earlier one has already set bChanged.
                If AMArt < 0 Or AMArt = TABPAGE_UNERLEDIGT Then bChanged = bChanged Or SetAESList(conn, TABPAGE_UNERLEDIGT, TableName, SEL, SortFieldsUnerledigt, dt_unerl_vorh, dt_unerl, IDs_unerl, dt_unerl_firstrow, Me.dgvAESListInBearbeitung, "In Bearbeitung")

                'Read Erledigt
                Dim SortFieldsErledigt() As String = COMModuleGlobals._ZollStatus_erledigt
                If AMArt < 0 Or AMArt = TABPAGE_ERLEDIGT Then bChanged = bChanged Or SetAESList(conn, TABPAGE_ERLEDIGT, TableName, SEL, SortFieldsErledigt, dt_erl_vorh, dt_erl, IDs_erl, dt_erl_firstrow, Me.dgvAESListErledigt, "Erledigt")

                'Read Storniert
                Dim SortFieldsStorniert() As String = COMModuleGlobals._ZollStatus_storniert
                If AMArt < 0 Or AMArt = TABPAGE_STORNIERT Then bChanged = bChanged Or SetAESList(conn, TABPAGE_STORNIERT, TableName, SEL, SortFieldsStorniert, dt_storno_vorh, dt_storno, IDs_storno, dt_storno_firstrow, Me.dgvAESListStorniert, "Storniert/ungültig/abgelehnt")

                'Read Unversendet
                Dim SortFieldsUnversendet() As String = COMModuleGlobals._ZollStatus_unversendet
                If AMArt < 0 Or AMArt = TABPAGE_UNVERSENDET Then bChanged = bChanged Or SetAESList(conn, TABPAGE_UNVERSENDET, TableName, SEL, SortFieldsUnversendet, dt_unvers_vorh, dt_unvers, IDs_unvers, dt_unvers_firstrow, Me.dgvAESListUnversendet, "Neue Vorgänge/Vorlagen")
            End If

            'Read Historie
            Dim SortFieldsHistorie() As String = COMModuleGlobals._ZollStatus_historie
            If COMModuleGlobals.glb_Par.ProgrammMode = 5 Then SortFieldsHistorie = Nothing
            If AMArt < 0 Or AMArt = TABPAGE_HISTORIE Then bChanged = bChanged Or SetAESList(conn, TABPAGE_HISTORIE, TableName, SEL, SortFieldsHistorie, dt_historie_vorh, dt_historie, IDs_historie, dt_historie_firstrow, Me.dgvAESListHistorie, "Alle Vorgänge")

        End Using

        ' Combo contents are reloaded only after a change, so the filter choices follow the new
        ' data. ControlMenuItems runs in every case.
        If bChanged Then
            LoadComboBox(Me.cmbBezugsnummer)
            LoadComboBox(Me.cmbEmpfaenger)
            LoadComboBox(Me.cmbUserKennung)
            LoadComboBox(Me.cmbMandant)
            LoadComboBox(Me.cmbMRN)
        End If
        ControlMenuItems()
        Return bChanged
    End Function

    ''' <summary>
    ''' The caption reads as headline, then selected count over total. For example, "Erledigt" with
    ''' 3 of 40 rows selected reads "Erledigt (3/40)".
    ''' </summary>
    Private Sub HeaderLineTabPage(ByVal tp As TabPage, ByVal HeadLine As String, ByVal AnzLines As Integer, ByVal AnzLinesSelected As Integer)
        tp.Text = HeadLine & " (" & AnzLinesSelected.ToString & "/" & AnzLines.ToString & ")"
    End Sub

    ''' <summary>
    ''' This does nothing until FormLoaded is set. The tab control follows the window size minus 15
    ''' and 230 pixels. Each list grid follows the tab control minus 10 and 100 pixels, and the
    ''' protocol grid takes the tab control's full width.
    ''' </summary>
    Private Sub ConfigDataGridView()

        If Me.FormLoaded = False Then Exit Sub

        Me.TabControl1.Width = Me.Width - 15
        Me.TabControl1.Height = Me.Height - 230

        Me.dgvAESListErledigt.Width = Me.TabControl1.Width - 10
        Me.dgvAESListInBearbeitung.Width = Me.TabControl1.Width - 10
        Me.dgvAESListStorniert.Width = Me.TabControl1.Width - 10
        Me.dgvAESListUnversendet.Width = Me.TabControl1.Width - 10
        Me.dgvAESListHistorie.Width = Me.TabControl1.Width - 10

        Me.dgvAESListErledigt.Height = Me.TabControl1.Height - 100
        Me.dgvAESListInBearbeitung.Height = Me.TabControl1.Height - 100
        Me.dgvAESListStorniert.Height = Me.TabControl1.Height - 100
        Me.dgvAESListUnversendet.Height = Me.TabControl1.Height - 100
        Me.dgvAESListHistorie.Height = Me.TabControl1.Height - 100

        Me.dgvProtokoll.Width = Me.TabControl1.Width

    End Sub

    ''' <summary>
    ''' A click on the header row has a RowIndex of -1 and is ignored. Otherwise the clicked row is
    ''' selected in the grid that raised the event.
    ''' </summary>
    Private Sub CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        Dim dgv As DataGridView = sender
        dgv.Rows(e.RowIndex).Selected = True
    End Sub

    ''' <summary>
    ''' Adds the seven unbound leading columns in a fixed order: the PlausiStatus image at 0, the
    ''' four 16-pixel flat button columns at 1 to 4, Statustext at 5 and Positionen at 6.
    ''' SetColumnWidths and the freeze of columns 0 to 6 rely on this order, so any new column must
    ''' go after these or those indices must change.
    ''' </summary>
    Private Sub dgvInit(ByVal dgv As DataGridView)

        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False

        'Health-Image
        Dim PlausiStatus As DataGridViewImageColumn = New DataGridViewImageColumn()
        PlausiStatus.ImageLayout = DataGridViewImageCellLayout.Normal
        PlausiStatus.Name = "PlausiStatus"
        dgv.Columns.Add(PlausiStatus)

        'Link-Button ZV-0 - Annahme
        Dim buttonCol0 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        'Link-Button ZV-1 - Überlassung
        Dim buttonCol1 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        'Link-Button ZV-2 - Ausgang
        Dim buttonCol2 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        'Link-Button ZV-5 - Erledigung
        Dim buttonCol3 As DataGridViewButtonColumn = New DataGridViewButtonColumn()
        buttonCol0.Width = 16
        buttonCol0.ToolTipText = "Annahme"
        buttonCol0.FlatStyle = FlatStyle.Flat
        dgv.Columns.Add(buttonCol0)
        buttonCol1.Width = 16
        buttonCol1.ToolTipText = "Überlassung"
        buttonCol1.FlatStyle = FlatStyle.Flat
        dgv.Columns.Add(buttonCol1)
        buttonCol2.Width = 16
        buttonCol2.ToolTipText = "Ausgang"
        buttonCol2.FlatStyle = FlatStyle.Flat
        dgv.Columns.Add(buttonCol2)
        buttonCol3.Width = 16
        buttonCol3.ToolTipText = "Erledigung"
        buttonCol3.FlatStyle = FlatStyle.Flat
        dgv.Columns.Add(buttonCol3)

        Dim dvgc3 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        dvgc3.Name = "Statustext"
        dgv.Columns.Add(dvgc3)
        ' Statustext and Positionen start out editable here, but SetAESList later makes every
        ' column read-only.
        dgv.Columns("Statustext").ReadOnly = False

        'Positionen
        Dim dvgc1 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        dvgc1.Name = "Positionen"
        dgv.Columns.Add(dvgc1)
        dgv.Columns("Positionen").ReadOnly = False

        WINModuleGlobals.dgv_Config(dgv)
    End Sub

    ''' <summary>
    ''' Opens its own connection with False as the second DB_Open argument and hands StatusListe,
    ''' the shared _Container and ANr, starting at 0, to ATLAS.AES_DownLoadServer.
    ''' </summary>
    Private Sub AktualisiereListen(ByVal StatusListe() As String)
        Dim conn As COMModuleGlobals.Type_Conn = Nothing
        Dim db As System.Data.Common.DbConnection = COMDB.DB_Open(0, False, conn)
        Using db
            Dim OldCursor As Cursor = Me.Cursor

            Dim ANr As Long = 0
            ATLAS.AES_DownLoadServer(conn, StatusListe, Nothing, _Container, ANr)

        End Using
    End Sub

    ''' <summary>
    ''' Returns True only when the LocalHost flag is set and the first entry of cmbLocalHost is
    ''' selected. When LocalHost is False, the combo is not consulted.
    ''' </summary>
    Private Function LH() As Boolean
        If LocalHost = False Then Return False
        Return (Me.cmbLocalHost.SelectedIndex = 0)
    End Function

    ''' <summary>
    ''' Clears the selection of every row one by one.
    ''' </summary>
    Private Sub dgvDeSelect(ByVal dgv As DataGridView)
        For Each row As DataGridViewRow In dgv.Rows
            row.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Timer1 is enabled only while the window is active, and TimerCount is reset to -1 on each
    ''' activation.
    ''' </summary>
    Private Sub WinAESList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Timer1.Enabled = True
        Me.TimerCount = -1
    End Sub

    ''' <summary>
    ''' This stop pairs with the restart in Activated, so Timer1 is off whenever the window is not
    ''' active.
    ''' </summary>
    Private Sub WinAESList_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Timer1.Enabled = False
    End Sub

End Class
