' Runs a partner administration window: the user picks a customer firm through the combo, a search
' dialog or an imported key file, and the form then shows and edits that firm's licences with
' their modules, its users and its recent Anmeldungen, writes key files, and keeps a shared to-do
' list. Load fetches the search resources and tables in a fixed order. Every customer change goes
' through FillLists, which reloads the grids, takes baseline copies and starts the refresh timer.
' Edits only mark a Status column and the Chg flags; nothing reaches the database until Call_Fkt
' runs Save for the visible tab, which writes row by row according to Status and then reloads.
' FirmenNr, PartnerNr and the Firmen address fields are shared by nearly every method, and
' ControlMenuItems recomputes the menu after each event.
Imports GarlaVex
Imports System.Data
Imports System.Data.Common
Imports System.Windows.Forms

''' <summary>
''' Form state lives in class fields. FirmenNr and PartnerNr select the customer that every load and
''' save works on. The dt…Vorh copies are the baselines that edits are compared with. The Chg… flags
''' and KundeGeladen decide which menu items ControlMenuItems enables.
''' </summary>
Public Class SYRIROPartnerTool
    ''' <summary>
    ''' Filter modes for FillComboBox, set by the three radio buttons: MODE_ALL lists every
    ''' customer, MODE_60 only firms found in dtFirmen60, MODE_ATLAS only firms found in
    ''' dtFirmenAtlas.
    ''' </summary>
    Const MODE_ALL = 0
    Const MODE_60 = 1
    Const MODE_ATLAS = 2
    ''' <summary>
    ''' Distinct bit values (1, 2, 4) so they can be combined with Or; 1 Or 2 Or 4 gives 7 and asks
    ''' FillLists for all three lists. FillLists itself tests against FillListeConst, and callers
    ''' use either set.
    ''' </summary>
    Const REFRESH_USER As Integer = 1
    Const REFRESH_LIZENZEN As Integer = 2
    Const REFRESH_ANMELDUNGEN As Integer = 4
    Const TODO_NEU As Integer = 0
    Const TODO_SHOW As Integer = 1

    'Einstellungen Partner-Version
    Public _Container As Object
    ''' <summary>
    ''' Handed to every DB_Open in this class and to the external dialogs, so it must be set before
    ''' the form loads.
    ''' </summary>
    Public ServerHandle As Integer
    ''' <summary>
    ''' Read with .Length in SYRIROPartnerTool_Load and LadeKunden, so it must not be Nothing when
    ''' the form loads; a five-character value restricts the customer resource to that one number.
    ''' </summary>
    Public KDNr As String
    'Einstellungen To Do
    Dim ModeToDo As Integer = TODO_SHOW
    ''' <summary>
    ''' Built by LadePartnerFilter from the partner modules that are both enabled and checked, and
    ''' stays Nothing when none apply; it filters the customer resource, the customer list and the
    ''' demo licences.
    ''' </summary>
    Dim PartnerFilter() As String = Nothing
    ''' <summary>
    ''' Set in Load from Modul_Freigeschaltet for the three partner modules; CountPartner counts how
    ''' many of them are true.
    ''' </summary>
    Dim SYRIRO As Boolean = False
    Dim FVN As Boolean = False
    Dim CHD As Boolean = False
    Dim CountPartner As Integer = 0
    'Interne Variablen Partner-Version
    Dim IDToDoAkt As String = ""
    Dim PrioAkt As Integer = 0
    Dim ModeToDoInsert As Boolean = True
    ''' <summary>
    ''' Turns true once a customer's lists were loaded through the combo, a search dialog or a key
    ''' import, and gates most menu items in ControlMenuItems.
    ''' </summary>
    Dim KundeGeladen As Boolean = False
    Dim ChgLizenzen As Boolean = False
    Dim ChgUser As Boolean = False
    ''' <summary>
    ''' Starts true, so Save and Cancel are enabled on the keys tab as soon as a customer is loaded,
    ''' without any edit.
    ''' </summary>
    Dim ChgKeys As Boolean = True
    ''' <summary>
    ''' The customer that every grid, save and key operation refers to; FillComboBox, SucheKunde,
    ''' Call_Fkt, ImportKey6x and cmbKunden_SelectedIndexChanged all overwrite it.
    ''' </summary>
    Dim FirmenNr As String = ""
    'Datentabellen
    Dim dtDemoListe As DataTable = Nothing
    Dim dtKundenListe As DataTable = Nothing
    Dim dtToDo As DataTable = Nothing
    Dim dtLizenzen As DataTable = Nothing
    Dim dtFirmen60 As DataTable = Nothing
    Dim dtFirmenAtlas As DataTable = Nothing
    ''' <summary>
    ''' Copies taken right after each load of dtLizenzen and dtUserList; the CellValidated handlers
    ''' and ModulHinzufuegen compare edited cells against them by row index to choose between ändern
    ''' and unverändert.
    ''' </summary>
    Dim dtLizenzenVorh As DataTable = Nothing
    Dim dtUserList As DataTable = Nothing
    Dim dtUserVorh As DataTable = Nothing
    ''' <summary>
    ''' Filled by GetArtAufgaben; GetArtAufgabe returns an empty string until then.
    ''' </summary>
    Dim dtArtAufgabe As DataTable = Nothing
    Dim IL As ImageList
    Dim mnu As WINMenu
    Dim mnuToDo As WINMenu
    Dim RessToDo As ToolStrip
    'Interne Variablen
    Dim PartnerNr As String = ""
    ''' <summary>
    ''' Address parts of the current customer. FillComboBox overwrites them for every row it lists,
    ''' so after that loop they hold the last row; MakeFirmaString formats whatever they hold at the
    ''' time.
    ''' </summary>
    Dim FirmenName As String = ""
    Dim FirmenZusatz As String = ""
    Dim FirmenOrt As String = ""
    Dim FirmenPLZ As String = ""
    Dim FirmenStrasse As String = ""
    'Ressourcen
    Dim Ress As COMRessource = Nothing
    Dim RessLizenzenDemo As COMRessource = Nothing
    Dim RessModule As COMRessource = Nothing
    Dim RessPersonen As COMRessource = Nothing
    'Hilfsparameter
    Dim ShowMode As Integer
    ''' <summary>
    ''' AnzPositionen sums AnzahlPositionen over the loaded Anmeldungen, AnzTage is the look-back
    ''' window in days, and TimeCount paces the Timer1 reloads.
    ''' </summary>
    Dim AnzPositionen As Integer
    Dim AnzTage As Integer = 30
    Dim TimeCount As Integer = 0


    ''' <summary>
    ''' Scans the Status cell of every row and stops at the first one that is neither empty nor
    ''' unverändert, so a single ändern, sperren or hinzufügen row makes the whole grid count as
    ''' changed. Used to recompute ChgUser and ChgLizenzen after each validated cell.
    ''' </summary>
    Private Function GridGeaendert(ByVal dgv As DataGridView) As Boolean
        '*****************************************************
        ' Liefert True, sobald das Grid geändert wurde
        '*****************************************************
        Dim strStatus As String
        Dim Changed As Boolean = False

        For i As Integer = 0 To dgv.Rows.Count - 1
            strStatus = CString(dgv.Rows(i).Cells("Status").Value)
            If strStatus = "" Then
                Continue For
            ElseIf strStatus = "unverändert" Then
                Continue For
            End If
            Changed = True
            Exit For
        Next
        Return Changed
    End Function

    ''' <summary>
    ''' Lets the user pick a .KEY file, reads it as version 6.0 and appends its modules, users and
    ''' licence number to the key tab grids dgvModule, dgvUser and dgvLizenz. The grids are not
    ''' cleared first, so importing twice adds the rows twice. MakeKeys6_0 reads the same grids
    ''' back.
    ''' </summary>
    Private Sub ImportKey6x()
        ' These locals shadow the class fields of the same names; only FirmenNr is copied to the
        ' field afterwards, while the PartnerNr read from the file stays local.
        Dim FirmenNr As String = ""
        Dim PartnerNr As String = ""
        Dim FirmaPa As String = ""
        Dim Strasse As String = ""
        Dim PLZ As String = ""
        Dim Ort As String = ""
        Dim LizenzNr As String = ""
        Dim Module_ As String = ""
        Dim User() As Type_User = Nothing
        Dim Module_Arr() As String = Nothing
        Dim Import As String
        Dim Result As Boolean
        ' An empty return from the file dialog ends the import without touching the grids.
        Import = Path_GetFullNameOpen("Key-Dateien|*.KEY")
        If Import = "" Then Exit Sub

        ' The output arguments are only used when the read returns True; on False the grids and
        ' menu stay as they were.
        Result = BrabevexKey_Read(Import, LizenzNr, "6.0", PartnerNr, FirmenNr, FirmaPa, Strasse, PLZ, Ort, Module_, User, Module_Arr)
        If Result Then
            For i As Integer = 0 To Module_Arr.Length - 1
                dgvModule.Rows.Add(Module_Arr(i))
            Next
            For i As Integer = 0 To User.Length - 1
                dgvUser.Rows.Add(User(i).Kennung, User(i).Password, User(i).User)
            Next
            dgvLizenz.Rows.Add(LizenzNr)
            ' The firm number from the key file switches the whole form to that customer; an empty
            ' number leaves the lists as they were but still updates the menu.
            Me.FirmenNr = FirmenNr
            If Not Me.FirmenNr = "" Then
                FillLists(REFRESH_USER Or REFRESH_LIZENZEN Or REFRESH_ANMELDUNGEN)
                KundeGeladen = True
            End If
            ControlMenuItems()
        End If
    End Sub

    ''' <summary>
    ''' Sets the four to-do toolbar items (new task, save task, comment, done) to VISIBLE each time
    ''' the to-do tab is opened.
    ''' </summary>
    Private Sub ControlMenuItemsToDo()
        mnuToDo.Function_ToolStripItemsStatus(200000, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        mnuToDo.Function_ToolStripItemsStatus(200001, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        mnuToDo.Function_ToolStripItemsStatus(200003, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        mnuToDo.Function_ToolStripItemsStatus(200002, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Recomputes every menu item from scratch: each item is first set to VISIBLE and then raised
    ''' to ENABLED only when its condition on KundeGeladen, the selected tab and the selected row
    ''' holds. Tab indices here and in Call_Fkt: 0 licences, 1 keys, 2 users, 3 Anmeldungen, 4
    ''' customer list, 5 demo list.
    ''' </summary>
    Private Sub ControlMenuItems()
        '********************************************************************************
        'Kontrolliert die Freischaltung der MenuItems
        '********************************************************************************
        mnu.Function_ToolStripItemsStatus(170018, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        ' Export (170018) needs a loaded customer except on the customer list and demo list tabs,
        ' whose content does not depend on one.
        If KundeGeladen Or TabControl1.SelectedIndex = 4 Or TabControl1.SelectedIndex = 5 Then mnu.Function_ToolStripItemsStatus(170018, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        'Show AESAssistent
        mnu.Function_ToolStripItemsStatus(170004, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        ' The external assistant (170004) needs exactly one selected Anmeldung on tab 3.
        If TabControl1.SelectedIndex = 3 Then
            If dgvAnmeldungen.SelectedRows.Count = 1 Then mnu.Function_ToolStripItemsStatus(170004, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        End If
        'Cancel
        mnu.Function_ToolStripItemsStatus(170002, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        'Save
        mnu.Function_ToolStripItemsStatus(170001, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        'Kunde ändern
        mnu.Function_ToolStripItemsStatus(170028, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        If KundeGeladen Then
            mnu.Function_ToolStripItemsStatus(170028, MENUITEM_STATUS.ENABLED, "", "", Nothing)
            ' Save and Cancel are enabled only while the flag of the visible tab is set, e.g.
            ' ChgUser on tab 2 after a user cell was edited.
            If (ChgLizenzen And TabControl1.SelectedIndex = 0) Or (ChgKeys And TabControl1.SelectedIndex = 1) Or (ChgUser And TabControl1.SelectedIndex = 2) Then
                mnu.Function_ToolStripItemsStatus(170002, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                mnu.Function_ToolStripItemsStatus(170001, MENUITEM_STATUS.ENABLED, "", "", Nothing)
            End If
        End If
        'Leistungsnachweis
        mnu.Function_ToolStripItemsStatus(170016, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        ' Nested single-line If: 170016 is enabled only when a customer is loaded, tab 0 is shown
        ' and exactly one licence row is selected.
        If KundeGeladen Then If TabControl1.SelectedIndex = 0 Then If dgvLizenzen.SelectedRows.Count = 1 Then mnu.Function_ToolStripItemsStatus(170016, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        'Neue Lizenz
        mnu.Function_ToolStripItemsStatus(170017, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        If KundeGeladen Then If TabControl1.SelectedIndex = 0 Then mnu.Function_ToolStripItemsStatus(170017, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        'Modul hinzufügen
        mnu.Function_ToolStripItemsStatus(170015, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        'Lizenz sperren
        mnu.Function_ToolStripItemsStatus(170014, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        ' Adding a module (170015) and locking (170014) share one condition: a loaded customer,
        ' tab 0 and exactly one selected licence.
        If KundeGeladen Then
            If TabControl1.SelectedIndex = 0 Then
                If dgvLizenzen.SelectedRows.Count = 1 Then
                    mnu.Function_ToolStripItemsStatus(170015, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                    mnu.Function_ToolStripItemsStatus(170014, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                End If
            End If
        End If
        'Lizenz / User kopieren
        mnu.Function_ToolStripItemsStatus(170013, MENUITEM_STATUS.VISIBLE, "", "", Nothing)
        ' Copy (170013) works on the selected licence on tab 0 or the selected user on tab 2,
        ' matching the two branches taken in Call_Fkt.
        If KundeGeladen Then If _
               (dgvLizenzen.SelectedRows.Count = 1 And TabControl1.SelectedIndex = 0) Or _
               (dgvUserList.SelectedRows.Count = 1 And TabControl1.SelectedIndex = 2) Then _
               mnu.Function_ToolStripItemsStatus(170013, MENUITEM_STATUS.ENABLED, "", "", Nothing)
    End Sub
    ''' <summary>
    ''' Dispatches a menu item ID to its action; ControlMenuItems runs after every ID, known or not,
    ''' so the enablement reflects the new state. IDs 2000xx belong to the to-do toolbar, 1700xx to
    ''' the main menu.
    ''' </summary>
    Sub Call_Fkt(ByVal ID As Long)

        Select Case ID
            ' Clears the editor for a new task and unlocks its fields. Changing cmbWichtigkeit
            ' rewrites the due date through cmbWichtigkeit_SelectedIndexChanged, and
            ' LadeComboPrio(False) then rebuilds the priority list without erledigt, so the date
            ' shown depends on this order.
            Case 200000
                txtKommentar.Text = ""
                txtKommentar.Enabled = False
                txtToDo.Text = ""
                txtToDo.Enabled = True
                dtpErledigenBis.Enabled = True
                cmbArtAufgabe.Enabled = True
                cmbWichtigkeit.Enabled = True
                cmbErledigenDurch.Enabled = True
                cmbArtAufgabe.SelectedIndex = 0
                cmbWichtigkeit.SelectedIndex = 0
                cmbArtAufgabe.SelectedIndex = 0
                LadeComboPrio(False)
            Case 200003
                SaveComment()
            ' SaveToDo inserts a task from the editor fields; the task text is cleared afterwards
            ' whether or not the insert was accepted.
            Case 200001
                SaveToDo()
                txtToDo.Text = ""
            Case 200002
                SetzeErledigt()
            Case 170018
                ' Writes the grid of the visible tab as semicolon-separated CSV; tabs 1 and 6 have
                ' no case below, so nothing is exported there.
                If KundeGeladen Or TabControl1.SelectedIndex = 4 Or TabControl1.SelectedIndex = 5 Then
                    Dim f As String = Path_GetFullName("CSV-Dateien|*.CSV")
                    If Not f Is Nothing Then
                        Select Case TabControl1.SelectedIndex
                            Case 0
                                WinFunctions.OEM_RecsExportCSV(f, Me.dgvLizenzen, ";", "", Nothing)
                            Case 2
                                WinFunctions.OEM_RecsExportCSV(f, Me.dgvUserList, ";", "", Nothing)
                            Case 3
                                WinFunctions.OEM_RecsExportCSV(f, Me.dgvAnmeldungen, ";", "", Nothing)
                            Case 4
                                WinFunctions.OEM_RecsExportCSV(f, Me.dgvKundenliste, ";", "", Nothing)
                            Case 5
                                WinFunctions.OEM_RecsExportCSV(f, Me.dgvDemoListe, ";", "", Nothing)
                        End Select
                    End If
                End If

            ' 170028 edits the loaded customer's firm record, 170027 creates a new one with an
            ' automatically chosen number (see InputFirma).
            Case 170028
                InputFirma(False, FirmenNr)
            Case 170027
                InputFirma(True, "")
            ' Both the person and the customer search set FirmenNr and reload all three lists;
            ' when the dialog is cancelled FirmenNr becomes empty, the lists stay as they were and
            ' KundeGeladen keeps its old value.
            Case 170021
                FirmenNr = SuchePerson()
                If Not Me.FirmenNr = "" Then
                    FillLists(REFRESH_USER Or REFRESH_LIZENZEN Or REFRESH_ANMELDUNGEN)
                    KundeGeladen = True
                End If
            Case 170022
                SucheDemoLizenz()
            Case 170023
                ATLAS.AM_AlleAnmeldungen("Übersicht Atlas Ausfuhr", _Container, Nothing)
            Case 170020
                FirmenNr = SucheKunde()
                If Not Me.FirmenNr = "" Then
                    FillLists(REFRESH_USER Or REFRESH_LIZENZEN Or REFRESH_ANMELDUNGEN)
                    KundeGeladen = True
                End If
            ' Cancel reloads only the list of the visible tab from the database, which drops its
            ' Status marks and renews its baseline copy, then clears that tab's change flag.
            Case 170002
                Dim txt As String = "Lizenzen ändern"
                If TabControl1.SelectedIndex = 2 Then txt = "User ändern"
                If GetYesNoStorno(txt, "Alle Änderungen verwerfen, sind Sie sicher ?") = MsgBoxResult.Yes Then
                    Select Case TabControl1.SelectedIndex
                        Case 2
                            FillLists(REFRESH_USER)
                            ChgUser = False
                        Case 0
                            FillLists(REFRESH_LIZENZEN)
                            ChgLizenzen = False
                    End Select
                End If
            Case 170004
                OpenAESExtern()
            ' Both branches are needed because ControlMenuItems enables 170013 on tab 0 and on tab
            ' 2.
            Case 170013
                If TabControl1.SelectedIndex = 0 Then KopiereLizenz()
                If TabControl1.SelectedIndex = 2 Then KopiereUser()
            Case 170017
                NeueLizenz()
            Case 170015
                ModulHinzufuegen()
            Case 170014
                SperreLizenz()
            ' Save: opens one connection and applies the pending edits of the visible tab.
            Case 170001
                Dim DBConn As Type_Conn = Nothing
                Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, DBConn)
                    Select Case TabControl1.SelectedIndex
                        Case 0
                            'Lizenzen
                            Dim ChgOk As Boolean = False
                            ' Each row is dispatched by its Status text: sperren locks the
                            ' licence, hinzufügen attaches it to the customer and writes its
                            ' modules, ändern rewrites its modules; unverändert rows are skipped.
                            For i As Integer = 0 To dgvLizenzen.Rows.Count - 1
                                If CString(dgvLizenzen.Rows(i).Cells("Status").Value) = "sperren" Then
                                    LizenzSperren(DBConn, FirmenNr, CString(dgvLizenzen.Rows(i).Cells("Lizenznr").Value))
                                    ChgOk = True
                                End If
                                If CString(dgvLizenzen.Rows(i).Cells("Status").Value) = "hinzufügen" Then
                                    LizenzHinzufuegen(DBConn, FirmenNr, CString(dgvLizenzen.Rows(i).Cells("Lizenznr").Value), CString(dgvLizenzen.Rows(i).Cells("LizenzModule").Value))
                                    ChgOk = True
                                End If
                                If CString(dgvLizenzen.Rows(i).Cells("Status").Value) = "ändern" Then
                                    LizenzSpeichern(DBConn, FirmenNr, CString(dgvLizenzen.Rows(i).Cells("Lizenznr").Value), CString(dgvLizenzen.Rows(i).Cells("LizenzModule").Value))
                                    ChgOk = True
                                End If
                            Next
                            ' After any write both lists are reloaded, because adding a licence
                            ' also changes ASP_Anwender rows; the reload sets every Status back to
                            ' unverändert and renews both baselines.
                            If ChgOk Then
                                dtLizenzen = GetLizenzModule(DBConn, FirmenNr)
                                dgvLizenzen.DataSource = dtLizenzen
                                dtLizenzenVorh = dtLizenzen.Copy
                                dtUserList = GetUserList(DBConn, FirmenNr)
                                dgvUserList.DataSource = dtUserList
                                dtUserVorh = dtUserList.Copy
                            End If

                        ' The keys tab writes key files from the key grids instead of changing
                        ' database rows.
                        Case 1
                            MakeKeys6_0(DBConn)

                        Case 2
                            'User 
                            Dim ChgOK As Boolean = True
                            For i As Integer = 0 To dgvUserList.Rows.Count - 1
                                Dim s As String = CString(dgvUserList.Rows(i).Cells("Status").Value)
                                If s = "hinzufügen" Or s = "ändern" Then
                                    ' The last argument tells UserSpeichern whether to insert
                                    ' (hinzufügen) or update (ändern); a non-empty return is the
                                    ' reason text shown to the user.
                                    Dim Ret As String = UserSpeichern(DBConn, PartnerNr, FirmenNr, dgvUserList.Rows(i), s = "hinzufügen")
                                    If Not (Ret = "") Then
                                        ShowMessage(Ret)
                                        ChgOK = False
                                    End If
                                End If
                            Next
                            If ChgOK Then
                                dtUserList = GetUserList(DBConn, FirmenNr)
                                dgvUserList.DataSource = dtUserList
                                dtUserVorh = dtUserList.Copy
                            End If
                    End Select
                End Using
            ' Produces a PDF from the licence grid together with the loaded customer's number and
            ' address fields.
            Case 170016
                Dim PDF As String = ""
                Verwaltungstools.MakePdfLeistungsnachweis(_Container, False, dgvLizenzen, PDF, FirmenNr, FirmenName, FirmenZusatz, FirmenStrasse, FirmenPLZ, FirmenOrt, "", "", ServerHandle)
        End Select
        ControlMenuItems()

    End Sub
    ''' <summary>
    ''' Returns the distinct usernames of every firm that owns at least one module whose name starts
    ''' with PARTNER; LadeCombos binds them to the assignee combo.
    ''' </summary>
    Private Function GetAllPartnerUsers() As DataTable
        Dim BrabevexConn As Type_Conn = Nothing
        Dim Stmt As String = "SELECT DISTINCT ASP_Anwender.Username " & _
                             "FROM ASP_LizenzModule INNER JOIN " & _
                             "ASP_Anwender ON ASP_LizenzModule.Firmennummer = ASP_Anwender.Firmennummer " & _
                             "WHERE (ASP_LizenzModule.Modulname LIKE 'PARTNER%')"
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            Return Table_Select(BrabevexConn, Stmt)
        End Using
    End Function
    ''' <summary>
    ''' Maps a task type number to its Beschreibung through dtArtAufgabe, e.g. Art 2 with exactly
    ''' one row Art = 2 returns that row's text. A non-Integer value is returned as its own text; a
    ''' missing table, no match or several matches give an empty string.
    ''' </summary>
    Private Function GetArtAufgabe(ByVal Art As Object) As String
        If dtArtAufgabe Is Nothing Then Return ""
        If Not TypeOf (Art) Is Integer Then Return CString(Art)
        Dim Datrow() As DataRow = dtArtAufgabe.Select("Art = " & Art.ToString)
        If Datrow.Length = 1 Then Return CString(Datrow(0)("Beschreibung"))
        Return ""
    End Function

    ''' <summary>
    ''' Loads all task types ordered by Art and also caches them in dtArtAufgabe for GetArtAufgabe.
    ''' </summary>
    Private Function GetArtAufgaben() As DataTable
        '***************************************************************************************************
        'Ermittelt alle möglichen Aufgaben
        '***************************************************************************************************
        Dim BrabevexConn As Type_Conn = Nothing
        Dim Stmt As String = "SELECT * FROM ASP_ZuTunArt ORDER BY Art"
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            dtArtAufgabe = Table_Select(BrabevexConn, Stmt)
            Return dtArtAufgabe
        End Using

    End Function

    ''' <summary>
    ''' Marks the selected task done: sets Wichtigkeit to 0 and stores the completion time and the
    ''' comment text; only when Table_RecUpdate returns 4000 is the change mirrored in the grid row
    ''' and in dtToDo.
    ''' </summary>
    Private Sub SetzeErledigt()
        Dim BrabevexConn As Type_Conn = Nothing
        Dim RecID As String
        If dgvToDo.SelectedRows.Count = 0 Then Exit Sub
        ' Tasks already finished (Wichtigkeit 0) are left alone. The grid row index is used as the
        ' dtToDo row index, which holds only while dgvToDo shows dtToDo rows in their original
        ' order.
        If CInteger(dtToDo.Rows(dgvToDo.SelectedRows(0).Index)("Wichtigkeit")) = 0 Then Exit Sub
        RecID = CString(dgvToDo.SelectedRows(0).Cells(W(2006)).Value)
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            Dim SearchFields() As Type_FldVal = Nothing
            Dim UpdateFields() As Type_FldVal = Nothing

            TypeFldVal_Set(SearchFields, W(2006), RecID)
            TypeFldVal_Set(UpdateFields, "Wichtigkeit", 0, W(7001))
            TypeFldVal_Set(UpdateFields, "DatumErledigt", Now, W(7006))
            TypeFldVal_Set(UpdateFields, "Kommentar", txtKommentar.Text)
            If Table_RecUpdate(BrabevexConn, "ASP_ZuTun", UpdateFields, SearchFields) = 4000 Then
                ' Image 41 is the index LadeImages uses for Wichtigkeit 0, so the row looks
                ' finished without reloading.
                CType(dgvToDo.SelectedRows(0).Cells("St"), System.Windows.Forms.DataGridViewImageCell).Value = IL.Images.Item(41)
                dgvToDo.SelectedRows(0).Cells("Erledigt am").Value = Now()
                dgvToDo.SelectedRows(0).Cells("Kommentar").Value = txtKommentar.Text
                ' Setting Wichtigkeit in dtToDo as well makes later SaveComment and SetzeErledigt
                ' calls see the task as finished.
                dtToDo.Rows(dgvToDo.SelectedRows(0).Index)("Wichtigkeit") = 0
            End If
        End Using

    End Sub
    ''' <summary>
    ''' Asks for a comment and inserts it into ASP_ZuTunKommentare, linked to the selected task;
    ''' finished tasks and a cancelled input dialog write nothing, and the grid is not refreshed.
    ''' </summary>
    Private Sub SaveComment()
        If dgvToDo.SelectedRows.Count = 0 Then Exit Sub
        Dim BrabevexConn As Type_Conn
        Dim RecIdx As Integer = dgvToDo.SelectedRows(0).Index
        If CInteger(dtToDo.Rows(RecIdx)("Wichtigkeit")) = 0 Then Exit Sub
        Dim RecID As String = CString(dtToDo.Rows(RecIdx)(W(2006)))
        Dim Comment As String = ""
        Dim Dlg As New WinInput
        If Not Dlg.Ok("Kommentar", False, Comment, 0, False) Then Exit Sub
        BrabevexConn = Nothing
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            'InsertFields
            Dim InsertFields() As Type_FldVal = Nothing
            TypeFldVal_Set(InsertFields, W(2065), RecID)
            TypeFldVal_Set(InsertFields, W(2078), RecID)
            TypeFldVal_Set(InsertFields, W(2071), 0, W(7001))
            TypeFldVal_Set(InsertFields, W(2006), Nothing, W(7001))
            TypeFldVal_Set(InsertFields, "Kommentar", Comment)
            TypeFldVal_Set(InsertFields, W(2010), Now, W(7006))
            Dim DBStandardValues As COMModuleGlobals.Type_DBStandardValues = Nothing
            Table_RecInsert(BrabevexConn, "ASP_ZuTunKommentare", InsertFields, True, False, DBStandardValues)
        End Using


    End Sub
    ''' <summary>
    ''' Inserts a new task from the editor fields with insert and change stamps set to the current
    ''' user and time, then appends a matching row to dtToDo. Wichtigkeit is stored as 3 minus the
    ''' combo index: sofort (0) becomes 3, schnell (1) becomes 2, gelegentlich (2) becomes 1,
    ''' leaving 0 for finished tasks.
    ''' </summary>
    Private Sub SaveToDo()
        Dim BrabevexConn As Type_Conn = Nothing
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            'InsertFields
            Dim InsertFields() As Type_FldVal = Nothing
            Dim DBStandardValues As COMModuleGlobals.Type_DBStandardValues = glb_Par.RecMarkDefault
            DBStandardValues.UserInsert = glb_Par.User
            DBStandardValues.UserTimeInsert = GetSystemTime()
            DBStandardValues.UserLastChange = glb_Par.User
            DBStandardValues.UserTimeLastChange = GetSystemTime()
            TypeFldVal_Set(InsertFields, "Aufgabe", txtToDo.Text)
            TypeFldVal_Set(InsertFields, "UsernameZuTun", cmbErledigenDurch.Text)
            TypeFldVal_Set(InsertFields, "Username", glb_Par.UserKennung)
            TypeFldVal_Set(InsertFields, "ZuErledigenBis", dtpErledigenBis.Value, W(7006))
            ' Art is the position in cmbArtAufgabe, so it equals the stored type number only while
            ' the task types, ordered by Art, are numbered from 0 without gaps.
            TypeFldVal_Set(InsertFields, "Art", cmbArtAufgabe.SelectedIndex, W(7001))
            TypeFldVal_Set(InsertFields, "Wichtigkeit", 3 - cmbWichtigkeit.SelectedIndex, W(7001))
            TypeFldVal_Set(InsertFields, W(2006), Nothing, W(7000))
            Dim RecID As String = CString(Table_RecInsert(BrabevexConn, "ASP_ZuTun", InsertFields, True, True, DBStandardValues))
            ' Only a returned ID of exactly 34 characters is taken as a successful insert; any
            ' other result leaves dtToDo unchanged.
            If RecID.Length = (32 + 2) Then
                ' Values follow the column order of the LadeToDo query (ID, Art, ZuErledigenBis,
                ' DatumErledigt, Username, UsernameZuTun, Aufgabe, Kommentar, Wichtigkeit, Firma,
                ' Zeit_Angelegt), so a change to that query means a change here too.
                dtToDo.Rows.Add(RecID, _
                                cmbArtAufgabe.SelectedIndex, _
                  dtpErledigenBis.Value, System.DBNull.Value, glb_Par.UserKennung, cmbErledigenDurch.Text, txtToDo.Text, "", 3 - cmbWichtigkeit.SelectedIndex, FirmenName, DBStandardValues.UserTimeInsert)
                ' Only the new last row needs its icon, type text and overdue colour.
                LadeImages(dtToDo.Rows.Count - 1, dtToDo.Rows.Count - 1)
            End If
        End Using

    End Sub
    ''' <summary>
    ''' Opens the external assistant for the first selected Anmeldung, passing the value of its cell
    ''' named W(2006).
    ''' </summary>
    Private Sub OpenAESExtern()

        If dgvAnmeldungen.SelectedRows.Count = 0 Then Exit Sub
        WinFunctions.OEM_AESAssistent("Externer Vorgang", _Container, CString(dgvAnmeldungen.SelectedRows(0).Cells(W(2006)).Value), Nothing, Nothing, Nothing, ServerHandle, True)

    End Sub
    ''' <summary>
    ''' Rebuilds the customer combo from Ress, keeping every row for MODE_ALL or only firms found in
    ''' dtFirmen60 or dtFirmenAtlas for the other modes. It writes each row into the shared Firmen…
    ''' fields and PartnerNr that MakeFirmaString reads, so after the loop they hold the last row of
    ''' Ress, not the selected customer.
    ''' </summary>
    Private Sub FillComboBox(ByVal Mode As Integer)
        Dim Firmenliste() As DataRow
        Dim Add As Boolean
        cmbKunden.Items.Clear()
        For i As Integer = 0 To Ress.dt.Rows.Count - 1
            FirmenName = CString(Ress.dt.Rows(i)("Firma"))
            FirmenZusatz = CString(Ress.dt.Rows(i)("Zusatz"))
            FirmenOrt = CString(Ress.dt.Rows(i)("Ort"))
            FirmenPLZ = CString(Ress.dt.Rows(i)("PLZ"))
            FirmenStrasse = CString(Ress.dt.Rows(i)("Strasse"))
            FirmenNr = CString(Ress.dt.Rows(i)("Firmennummer"))
            PartnerNr = CString(Ress.dt.Rows(i)("PartnerNr"))
            ' A missing partner becomes ?, which SucheKunde and cmbKunden_SelectedIndexChanged
            ' treat as having no logo.
            If PartnerNr = "" Then PartnerNr = "?"
            Add = True
            Select Case Mode
                Case MODE_ALL
                    Add = True
                Case MODE_60
                    ' The firm number is quoted in the filter because it is a text value with
                    ' leading zeros, such as 01234.
                    Firmenliste = dtFirmen60.Select("Firmennummer = '" & FirmenNr & "'")
                    Add = Firmenliste.Length > 0
                Case MODE_ATLAS
                    Firmenliste = dtFirmenAtlas.Select("Firmennummer = '" & FirmenNr & "'")
                    Add = Firmenliste.Length > 0
            End Select
            If Add Then cmbKunden.Items.Add(MakeFirmaString)
        Next
    End Sub

    ''' <summary>
    ''' Loads the customer list tab from ASP_MailAktion, restricted to PartnerFilter and returning
    ''' two columns, and takes the demo list from the already loaded demo resource, so
    ''' LadeDemoLizenzen must run first.
    ''' </summary>
    Private Sub LadeKundenUndDemoListe()
        Dim BrabevexConn As Type_Conn = Nothing
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            Dim SearchFields() As Type_FldVal = Nothing
            TypeFldVal_Set(SearchFields, W(2095), PartnerFilter)
            Dim ReturnFields() As Type_FldVal = Nothing
            TypeFldVal_Set(ReturnFields, W(2095))
            TypeFldVal_Set(ReturnFields, W(2058))
            dtKundenListe = Table_Select(BrabevexConn, "ASP_MailAktion", False, Nothing, SearchFields, ReturnFields, Nothing)
            dtDemoListe = RessLizenzenDemo.dt
        End Using
    End Sub
    ''' <summary>
    ''' Loads every task with its firm name, highest Wichtigkeit first and, within one level, the
    ''' oldest first; finished tasks (0) come last.
    ''' </summary>
    Private Sub LadeToDo()
        Dim BrabevexConn As Type_Conn = Nothing
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            dtToDo = Table_Select(BrabevexConn, "SELECT ASP_ZuTun.ID, ASP_ZuTun.Art, ASP_ZuTun.ZuErledigenBis, ASP_ZuTun.DatumErledigt, ASP_ZuTun.Username, ASP_ZuTun.UsernameZuTun, ASP_ZuTun.Aufgabe, ASP_ZuTun.Kommentar, ASP_ZuTun.Wichtigkeit, ASP_Firmen.Firma, ASP_ZuTun.Zeit_Angelegt FROM ASP_ZuTun LEFT JOIN ASP_Firmen ON ASP_ZuTun.Firmennummer = ASP_Firmen.Firmennummer ORDER BY ASP_ZuTun.Wichtigkeit DESC, ASP_ZuTun.Zeit_Angelegt ASC")
        End Using

    End Sub
    ''' <summary>
    ''' LIKE with ten underscores matches licence numbers of exactly ten characters, so dtFirmen60
    ''' holds firms with such a licence; dtFirmenAtlas holds firms with any module whose name
    ''' contains AES. FillComboBox filters with both.
    ''' </summary>
    Private Sub LadeKunden60()
        Dim BrabevexConn As Type_Conn = Nothing
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            dtFirmen60 = Table_Select(BrabevexConn, "SELECT DISTINCT FirmenNummer FROM ASP_Lizenzen WHERE LizenzNummer LIKE '__________'")
            dtFirmenAtlas = Table_Select(BrabevexConn, "SELECT DISTINCT FirmenNummer FROM ASP_LizenzModule WHERE Modulname LIKE '%AES%'")
        End Using
    End Sub
    ''' <summary>
    ''' Creates the customer resource used by FillComboBox and SucheKunde, with the combo's
    ''' autocomplete drawing on its list items.
    ''' </summary>
    Private Sub LadeKunden()
        cmbKunden.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cmbKunden.AutoCompleteSource = AutoCompleteSource.ListItems
        '****************************************************
        'Lädt alle abzuschließenden Firmen in die Listbox
        '****************************************************
        Dim SearchFields() As Type_FldVal = Nothing
        ' A five-character KDNr limits the resource to that one customer number; any other value
        ' selects all numbers below 05000 compared as text, which orders correctly for numbers
        ' zero-padded to five digits.
        If KDNr.Length = 5 Then
            TypeFldVal_Set(SearchFields, W(2058), KDNr, W(7000))
        Else
            TypeFldVal_Set(SearchFields, W(2058), "05000", W(7000), "<") 'Alle unter 5000 (von der UWA gesperrte KD-Nr.) 
        End If

        TypeFldVal_Set(SearchFields, W(2095), PartnerFilter)
        Ress = New COMRessource("KUNDEN", SearchFields, Nothing, True, -1)

    End Sub

    ''' <summary>
    ''' Builds PartnerFilter from the partners whose module is enabled and whose checkbox is
    ''' checked; e.g. with only SYRIRO and CHD enabled the result is {SYRIRO, CHD}, and with none it
    ''' stays Nothing. It runs once in Load, before every loader that reads the filter.
    ''' </summary>
    Private Sub LadePartnerFilter()
        '*************************************************************
        'Die Partner ermitteln, für die ein Modul freigeschaltet ist
        '*************************************************************
        Dim Cnt As Integer = 0
        PartnerFilter = Nothing
        If SYRIRO And cbSYRIRO.Checked Then
            Cnt += 1
            ReDim Preserve PartnerFilter((Cnt - 1))
            PartnerFilter(Cnt - 1) = "SYRIRO"
        End If
        If FVN And cbFVN.Checked Then
            Cnt += 1
            ReDim Preserve PartnerFilter((Cnt - 1))
            PartnerFilter(Cnt - 1) = "FVN"
        End If
        If CHD And cbCHD.Checked Then
            Cnt += 1
            ReDim Preserve PartnerFilter((Cnt - 1))
            PartnerFilter(Cnt - 1) = "CHD"
        End If
    End Sub
    ''' <summary>
    ''' Writes one key file per ten-character licence in dgvLizenz into a fixed folder, combining
    ''' the firm's address from ASP_Firmen with the module and user lists taken from the key tab
    ''' grids. Returns False when no customer is selected or the firm is not found.
    ''' </summary>
    Private Function MakeKeys6_0(ByVal conn As Type_Conn) As Boolean
        If FirmenNr = "" Then Return False
        Dim dt As DataTable
        Dim PartnerNr, FirmaPa, Strasse, Plz, Ort As String
        Dim Zusatz As String
        Dim ModuleList() As String
        Dim Lizenz As String
        Dim UserList() As COMModuleGlobals.Type_User
        Dim UserCount As Integer
        Dim ModCount As Integer
        Dim SearchFields() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, W(2058), FirmenNr)
        Dim ReturnFields() As Type_FldVal = Nothing
        TypeFldVal_Set(ReturnFields, W(2095))
        TypeFldVal_Set(ReturnFields, "Firma")
        TypeFldVal_Set(ReturnFields, "Zusatz")
        TypeFldVal_Set(ReturnFields, "Strasse")
        TypeFldVal_Set(ReturnFields, "Plz")
        TypeFldVal_Set(ReturnFields, "Ort")
        dt = Table_Select(conn, "ASP_Firmen", False, ReturnFields, SearchFields, Nothing, Nothing)
        If DataTable_IsEmpty(dt) Then Return False
        PartnerNr = CString(dt.Rows(0)(W(2095)))
        FirmaPa = CString(dt.Rows(0)("Firma"))
        Zusatz = CString(dt.Rows(0)("Zusatz"))
        Strasse = CString(dt.Rows(0)("Strasse"))
        Plz = CString(dt.Rows(0)("Plz"))
        Ort = CString(dt.Rows(0)("Ort"))
        ModuleList = Nothing
        ModCount = 0
        ' Blank module cells are skipped; the array grows by one slot per kept module.
        For i As Integer = 0 To dgvModule.Rows.Count - 1
            Dim Mod_ As String = CString(dgvModule.Rows(i).Cells(0).Value).Trim
            If Not Mod_ = "" Then
                ModCount += 1
                ReDim Preserve ModuleList(ModCount - 1)
                ModuleList(ModCount - 1) = Mod_
            End If
        Next
        UserList = Nothing
        UserCount = 0
        For i As Integer = 0 To dgvUser.Rows.Count - 1
            Dim UA, PW As String
            UA = CString(dgvUser.Rows(i).Cells(0).Value).Trim
            PW = CString(dgvUser.Rows(i).Cells(1).Value).Trim
            ' A user needs both a name and a password. The user number comes from the grid row,
            ' not from the count of kept users, so valid rows 0 and 2 get 01 and 03.
            If (Not UA = "") And (Not PW = "") Then
                UserCount += 1
                ReDim Preserve UserList(UserCount - 1)
                UserList(UserCount - 1).Kennung = UA
                UserList(UserCount - 1).User = (i + 1).ToString("00")
                UserList(UserCount - 1).Password = PW
            End If
        Next
        For i As Integer = 0 To dgvLizenz.Rows.Count - 1
            Lizenz = CString(dgvLizenz.Rows(i).Cells(0).Value).Trim
            ' Licence entries of any other length are skipped without a message.
            If Lizenz.Length = 10 Then
                Dim Path As String = "c:\BrabevexKeys\"
                BrabevexKey_Write(Path, Lizenz, "6.0", PartnerNr, FirmenNr, FirmaPa, Zusatz, Plz, Ort, Strasse, UserList, ModuleList)
            End If
        Next
    End Function
    ''' <summary>
    ''' Loads the demo licence resource, keeps only rows whose Partner is in PartnerFilter, and
    ''' replaces each stored password with its decrypted text for the demo list and the search
    ''' dialog.
    ''' </summary>
    Private Sub LadeDemoLizenzen()
        Dim SearchFields() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, "Partner", PartnerFilter)
        RessLizenzenDemo = New COMRessource("DEMOLIZENZSUCHE", Nothing, Nothing, True, -1)
        RessLizenzenDemo.dt = DataTable_Select(RessLizenzenDemo.dt, Nothing, SearchFields, Nothing, False)
        For i As Integer = 0 To RessLizenzenDemo.dt.Rows.Count - 1
            RessLizenzenDemo.dt.Rows(i)("Passwort") = Decrypt(CString(RessLizenzenDemo.dt.Rows(i)("Passwort")), "CRYPTO_KEY_PLACEHOLDER")
        Next
    End Sub
    ''' <summary>
    ''' Person resource for the search behind menu 170021.
    ''' </summary>
    Private Sub LadePersonen()
        Dim SearchFields() As Type_FldVal = Nothing
        RessPersonen = New COMRessource("PERSONENSUCHE", SearchFields, Nothing, False, -1)
    End Sub
    ''' <summary>
    ''' Module resource offered by SucheModul when a module is added to a licence.
    ''' </summary>
    Private Sub LadeModule()
        Dim SearchFields() As Type_FldVal = Nothing
        RessModule = New COMRessource("FAWMODULE", SearchFields, Nothing, False, -1)
    End Sub
    ''' <summary>
    ''' Only marks the selected licence for locking with a red sperren status; the database changes
    ''' when Save calls LizenzSperren.
    ''' </summary>
    Private Sub SperreLizenz()
        If Not dgvLizenzen.SelectedRows.Count = 1 Then Exit Sub
        Dim Idx As Integer = dgvLizenzen.SelectedRows(0).Index
        dgvLizenzen.Rows(Idx).Cells("Status").Style.BackColor = Color.Red
        dgvLizenzen.Rows(Idx).Cells("Status").Value = "sperren"
    End Sub
    ''' <summary>
    ''' Appends a module picked in the dialog to the selected licence's comma-separated module text
    ''' unless that text already contains it, ignoring case; e.g. MOD1, MOD2 plus mod2 changes
    ''' nothing, plus MOD3 gives MOD1, MOD2, MOD3. A substring counts as contained. ChgLizenzen is
    ''' left as it is here.
    ''' </summary>
    Private Sub ModulHinzufuegen()
        If Not dgvLizenzen.SelectedRows.Count = 1 Then Exit Sub
        Dim Modul As String = SucheModul()
        If Modul = "" Then Exit Sub
        Dim Idx As Integer = dgvLizenzen.SelectedRows(0).Index
        Dim s As String = CString(dgvLizenzen.Rows(Idx).Cells("Lizenzmodule").Value)
        If Not s.ToUpper.Contains(Modul.ToUpper) Then
            If Not s = "" Then s += ", "
            s += Modul
            dgvLizenzen.Rows(Idx).Cells("Lizenzmodule").Value = s
            ' Rows past the baseline copy are new licences; for them Ge_ stays False, and
            ' MarkiereAenderung then leaves their hinzufügen status untouched.
            Dim IdxTemp As Boolean = (Idx <= dtLizenzenVorh.Rows.Count - 1)
            Dim Ge_ As Boolean = False
            If IdxTemp Then If Not s = CString(dtLizenzenVorh.Rows(Idx)("Module")) Then Ge_ = True
            If Ge_ Then
                MarkiereAenderung(dgvLizenzen, Idx, "ändern")
            Else
                MarkiereAenderung(dgvLizenzen, Idx, "unverändert")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the module rows of one licence match ModulListe: stamps the licence in ASP_Lizenzen
    ''' with the firm, a fresh activation date and an empty Grenzdatum, inserts each listed module
    ''' without a row and deletes each row whose module is no longer listed.
    ''' </summary>
    Private Sub LizenzSpeichern(ByVal conn As Type_Conn, ByVal FirmenNr As String, ByVal LizenzNr As String, ByVal ModulListe As String)
        '*************************************************************
        'Speichert eine Lizenz mit ihren Modulen
        '*************************************************************
        Dim dt As DataTable
        Dim Mods() As String
        Dim SearchFields() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, W(2058), FirmenNr)
        TypeFldVal_Set(SearchFields, W(2102), LizenzNr)
        dt = Table_Select(conn, TBL.ASP_LizenzModule, True, Nothing, SearchFields, Nothing, Nothing)
        ' Names are split on commas, trimmed and uppercased, e.g. mod1, Mod2 becomes MOD1 and
        ' MOD2; an empty list yields one empty name, which is never inserted, so all existing
        ' module rows are deleted.
        Mods = ModulListe.Split(","c)
        For j As Integer = 0 To Mods.Length - 1
            Mods(j) = Mods(j).Trim.ToUpper
        Next
        Dim UpdFields() As Type_FldVal = Nothing
        Dim WhereFields() As Type_FldVal = Nothing
        Dim DBStandardValues As COMModuleGlobals.Type_DBStandardValues = Nothing
        TypeFldVal_Set(WhereFields, W(2102), LizenzNr)
        TypeFldVal_Set(UpdFields, "Grenzdatum", Nothing, W(7006))
        TypeFldVal_Set(UpdFields, "Aktivierungsdatum", GetSystemTime, W(7006))
        TypeFldVal_Set(UpdFields, W(2058), FirmenNr)
        Table_RecUpdate(conn, TBL.ASP_Lizenzen, UpdFields, WhereFields)
        Dim InsFields() As Type_FldVal = Nothing

        For i As Integer = 0 To Mods.Length - 1
            Dim Datrow() As DataRow = dt.Select("Modulname = '" & Mods(i) & "'")
            If Datrow.Length = 0 And Not Mods(i) = "" Then
                Erase InsFields
                TypeFldVal_Set(InsFields, W(2058), FirmenNr)
                TypeFldVal_Set(InsFields, W(2102), LizenzNr)
                TypeFldVal_Set(InsFields, "Modulname", Mods(i))
                ' The count against the database keeps a duplicate row from being inserted even
                ' when dt did not contain the module.
                If Table_GetRecCount(conn, TBL.ASP_LizenzModule, InsFields) = 0 Then
                    Dim SetFields() As Type_FldVal = Nothing
                    TypeFldVal_Set(SetFields, W(2058), FirmenNr)
                    TypeFldVal_Set(SetFields, W(2102), LizenzNr)
                    TypeFldVal_Set(SetFields, "Modulname", Mods(i))
                    TypeFldVal_Set(SetFields, "Aktivierungsdatum", Now, W(7006))
                    Table_RecInsert(conn, TBL.ASP_LizenzModule, SetFields, False, False, DBStandardValues)
                End If
            End If
        Next
        ' Stored names are brought into the same trimmed uppercase form as Mods before the lookup,
        ' so a stored mod1 matches a listed MOD1.
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim s As String = CString(dt.Rows(i)("Modulname")).Trim.ToUpper
            Dim Del As Boolean = Array.IndexOf((Mods), s) >= 0
            If Not Del Then
                Dim SearchFieldsDel() As Type_FldVal = Nothing
                TypeFldVal_Set(SearchFieldsDel, W(2058), FirmenNr)
                TypeFldVal_Set(SearchFieldsDel, W(2102), LizenzNr)
                TypeFldVal_Set(SearchFieldsDel, "Modulname", s)
                Table_RecDelete(conn, TBL.ASP_LizenzModule, SearchFieldsDel)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Validates and writes one user row from the grid, returning an empty string on success or the
    ''' German message to show. Username and password need at least four characters, and a username
    ''' must be unused in all of ASP_Anwender when the user is new or the name was changed.
    ''' </summary>
    Private Function UserSpeichern(ByVal conn As Type_Conn, ByVal PartnerNr As String, ByVal FirmenNr As String, ByVal r As DataGridViewRow, ByVal Neu As Boolean) As String
        Dim dt As DataTable
        Dim DBVal As Boolean = Neu
        Dim UserDB As String = ""
        Dim User As String = CString(r.Cells("Username").Value).Trim
        Dim UserNr As String = CString(r.Cells("UserNr").Value)
        Dim PW As String = CString(r.Cells("PW").Value)
        Dim SearchFields() As Type_FldVal = Nothing
        ' For an update the stored username is read first (the row must exist) so the uniqueness
        ' check runs only when the name changed; SearchFields also serves as the WHERE of the
        ' final update.
        If Not Neu Then
            TypeFldVal_Set(SearchFields, W(2058), FirmenNr)
            TypeFldVal_Set(SearchFields, W(2101), UserNr)
            dt = Table_Select(conn, TBL.ASP_Anwender, False, Nothing, SearchFields, Nothing, Nothing)
            UserDB = CString(dt.Rows(0)("Username"))
            DBVal = Not UserDB = User
        End If

        If User.Length < 4 Then Return "Der Username muss mindestens 4 Zeichen umfassen."
        If PW.Length < 4 Then Return "Das Passwort muss mindestens 4 Zeichen umfassen."

        If DBVal Then
            Dim SearchfieldsUserName() As Type_FldVal = Nothing
            TypeFldVal_Set(SearchfieldsUserName, "Username", User)
            If Table_GetRecCount(conn, TBL.ASP_Anwender, SearchfieldsUserName) > 0 Then Return "Der gewählte Username (" & User & ") ist bereits vergeben."
        End If
        Dim v() As Type_FldVal = Nothing
        Dim DBStandardValues As COMModuleGlobals.Type_DBStandardValues = Nothing
        TypeFldVal_Set(v, "UserNr", UserNr)
        TypeFldVal_Set(v, W(2058), FirmenNr)
        TypeFldVal_Set(v, W(2095), PartnerNr)
        TypeFldVal_Set(v, "Anrede", CString(r.Cells("Anrede").Value))
        TypeFldVal_Set(v, "Name", CString(r.Cells("Name").Value))
        TypeFldVal_Set(v, "Vorname", CString(r.Cells("Vorname").Value))
        TypeFldVal_Set(v, "Telefon", CString(r.Cells("Telefon").Value))
        TypeFldVal_Set(v, "Username", User)
        ' The password is stored encrypted; GetUserList decrypts it again for editing.
        TypeFldVal_Set(v, "pw", Encrypt(PW, "CRYPTO_KEY_PLACEHOLDER"))
        TypeFldVal_Set(v, "UsernameAES", CString(r.Cells("UsernameAES").Value))
        TypeFldVal_Set(v, "PasswordAES", CString(r.Cells("UsernameAES").Value))
        TypeFldVal_Set(v, "MandantAES", CString(r.Cells("MandantAES").Value))
        TypeFldVal_Set(v, "Zollnummer", CString(r.Cells("Zollnummer").Value))
        ' A seven-character Zollnummer also sets AESAktiviert to the current time, on every save
        ' of that user.
        If CString(r.Cells("Zollnummer").Value).Length = 7 Then TypeFldVal_Set(v, "AESAktiviert", Now, W(7006))
        If Neu Then
            Table_RecInsert(conn, TBL.ASP_Anwender, v, False, False, DBStandardValues)
        Else
            Table_RecUpdate(conn, TBL.ASP_Anwender, v, SearchFields)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Sets Gesperrt on the ASP_Lizenzen row matching firm and licence number.
    ''' </summary>
    Private Sub LizenzSperren(ByVal conn As Type_Conn, ByVal FirmenNr As String, ByVal LizenzNr As String)
        Dim SearchFields() As Type_FldVal = Nothing
        Dim Updatefields() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, W(2058), FirmenNr)
        TypeFldVal_Set(SearchFields, W(2102), LizenzNr)
        TypeFldVal_Set(Updatefields, "Gesperrt", True, W(7008))
        Table_RecUpdate(conn, TBL.ASP_Lizenzen, Updatefields, SearchFields)
    End Sub
    ''' <summary>
    ''' Attaches a licence to the firm: picks the next user number (01 when the firm has no users,
    ''' otherwise the first value of dt5 plus one, e.g. 3 gives 04), copies the AES fields from a
    ''' user with a seven-character Zollnummer if there is one, updates ASP_Anwender and finally
    ''' stores the modules through LizenzSpeichern.
    ''' </summary>
    Private Sub LizenzHinzufuegen(ByVal conn As Type_Conn, ByVal FirmenNr As String, ByVal LizenzNr As String, ByVal ModulListe As String)
        Dim Zollnr As String = ""
        Dim AESUser As String = ""
        Dim AESMandant As String = ""
        Dim UserNr As String
        Dim SearchFields() As Type_FldVal = Nothing
        Dim dt6 As DataTable
        Dim dt5 As DataTable
        Dim Values() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, W(2058), FirmenNr)
        dt6 = Table_Select(conn, "ASP_Anwender", False, Nothing, SearchFields, Nothing, Nothing)
        UserNr = "00"
        If DataTable_IsEmpty(dt6) Then
            UserNr = "01"
        Else
            Dim SearchFieldsNr() As Type_FldVal = Nothing
            TypeFldVal_Set(SearchFieldsNr, W(2058), FirmenNr)
            ' Seven underscores with LIKE match Zollnummer values of exactly seven characters.
            TypeFldVal_Set(SearchFieldsNr, "Zollnummer", "_______", W(7000), "LIKE")
            Dim ReturnFields() As Type_FldVal = Nothing
            TypeFldVal_Set(ReturnFields, W(2101), Nothing, W(7014))
            dt5 = Table_Select(conn, "ASP_Anwender", False, ReturnFields, SearchFields, Nothing, Nothing)
            UserNr = (CInteger(dt5.Rows(0)(0)) + 1).ToString("00")

            Dim dt7 As DataTable = Table_Select(conn, "ASP_Anwender", False, Nothing, SearchFieldsNr, Nothing, Nothing)
            If Not DataTable_IsEmpty(dt7) Then
                AESUser = CString(dt7.Rows(0)("UserNameAES"))
                Zollnr = CString(dt7.Rows(0)("ZollNummer"))
                AESMandant = CString(dt7.Rows(0)("MandantAES"))
            End If
        End If
        TypeFldVal_Set(Values, W(2058), FirmenNr)
        TypeFldVal_Set(Values, W(2101), UserNr)
        If Not Zollnr = "" Then
            TypeFldVal_Set(Values, "Zollnummer", Zollnr)
            TypeFldVal_Set(Values, "UserNameAES", AESUser)
            TypeFldVal_Set(Values, "PasswordAES", AESUser)
            TypeFldVal_Set(Values, "MandantAES", AESMandant)
            TypeFldVal_Set(Values, "AESAktiviert", Now, W(7006))
        End If
        Dim SearchFieldsLiz() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFieldsLiz, W(2058), LizenzNr)
        Table_RecUpdate(conn, "ASP_Anwender", Values, SearchFieldsLiz)
        LizenzSpeichern(conn, FirmenNr, LizenzNr, ModulListe)
    End Sub
    ''' <summary>
    ''' Duplicates the selected user as a new hinzufügen row with the next user number. Grid cell
    ''' i+1 fills table column i because the grid has Status first and then the table's columns in
    ''' order, while the table has Status last; e.g. grid cell 2 Anrede goes to table column 1
    ''' Anrede.
    ''' </summary>
    Private Sub KopiereUser()
        If Not dgvUserList.SelectedRows.Count = 1 Then Exit Sub
        Dim Idx As Integer = dgvUserList.SelectedRows(0).Index
        Dim MaxNr As Integer = 0
        ' UserNr is column 0 of dtUserList; e.g. numbers 01, 02 and 05 give MaxNr 5 and a new
        ' number 06.
        For i As Integer = 0 To dtUserList.Rows.Count - 1
            If CInteger(dtUserList.Rows(i)(0)) > MaxNr Then MaxNr = CInteger(dtUserList.Rows(i)(0))
        Next
        Dim NewRow(dgvUserList.Columns.Count - 1) As Object
        NewRow(NewRow.Length - 1) = "hinzufügen"
        NewRow(0) = (MaxNr + 1).ToString("00")
        For i As Integer = 1 To NewRow.Length - 2
            NewRow(i) = dgvUserList.Rows(Idx).Cells(i + 1).Value
        Next
        ' The copy keeps the original username, so saving it returns the already-taken message
        ' from UserSpeichern until the name is changed.
        dtUserList.Rows.Add(NewRow)
        dgvUserList.DataSource = dtUserList
        dgvUserList.Rows(dgvUserList.Rows.Count - 1).Cells("Status").Style.BackColor = Color.Green
    End Sub
    ''' <summary>
    ''' Adds a licence chosen from the demo licences as a new hinzufügen row without modules; only
    ''' numeric ten-character numbers are taken, e.g. 1234567890 but not 12345. Values follow
    ''' GetLizenzModule's column order.
    ''' </summary>
    Private Sub NeueLizenz()
        Dim Lizenz As String = SucheDemoLizenz()
        If IsNumeric(Lizenz) Then
            If Lizenz.Length = 10 Then
                dtLizenzen.Rows.Add(Lizenz, Now.ToString, False, "", "hinzufügen")
                dgvLizenzen.DataSource = dtLizenzen
                dgvLizenzen.Rows(dgvLizenzen.Rows.Count - 1).Cells("Status").Style.BackColor = Color.Green
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like NeueLizenz, but the new licence starts with the module text of the selected
    ''' licence.
    ''' </summary>
    Private Sub KopiereLizenz()
        If Not dgvLizenzen.SelectedRows.Count = 1 Then Exit Sub
        Dim Idx As Integer = dgvLizenzen.SelectedRows(0).Index
        Dim Lizenz As String = SucheDemoLizenz()
        If IsNumeric(Lizenz) Then
            If Lizenz.Length = 10 Then
                dtLizenzen.Rows.Add(Lizenz, Now.ToString, False, CString(dgvLizenzen.Rows(Idx).Cells("Lizenzmodule").Value), "hinzufügen")
                dgvLizenzen.DataSource = dtLizenzen
                dgvLizenzen.Rows(dgvLizenzen.Rows.Count - 1).Cells("Status").Style.BackColor = Color.Green
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the fixed columns of the licence, user, Anmeldungen and to-do grids
    ''' (AutoGenerateColumns is off, so only these appear), binds the tables loaded in Load and
    ''' sizes each grid. dtToDo, dtKundenListe and dtDemoListe must be loaded before this runs.
    ''' </summary>
    Private Sub GridInit()
        '*******************************************************
        'Initialisiert die Quell-Grids
        '*******************************************************

        dgvToDo.AutoGenerateColumns = False
        dgvLizenzen.AutoGenerateColumns = False
        dgvUserList.AutoGenerateColumns = False
        dgvAnmeldungen.AutoGenerateColumns = False
        Dim c0 As New DataGridViewTextBoxColumn
        Dim c2 As DataGridViewTextBoxColumn
        Dim c3 As DataGridViewCheckBoxColumn
        Dim c4 As DataGridViewTextBoxColumn
        Dim cStatus As New DataGridViewComboBoxColumn
        cStatus.Items.Add("unverändert")
        cStatus.Items.Add("ändern")
        cStatus.Items.Add("hinzufügen")
        cStatus.Name = "Status"
        cStatus.FlatStyle = FlatStyle.Flat
        cStatus.DataPropertyName = "Status"
        cStatus.Frozen = True
        cStatus.ReadOnly = True

        ' Status is added first, so it is cell 0 of dgvUserList; KopiereUser relies on this order.
        dgvUserList.Columns.Add(cStatus)
        c0.HeaderText = "Nr."
        c0.Name = "UserNr"
        c0.DataPropertyName = "UserNr"
        c0.ReadOnly = True
        c0.Frozen = True

        dgvUserList.Columns.Add(c0)
        Dim c As New DataGridViewTextBoxColumn
        c.Name = "Anrede"
        c.DataPropertyName = "Anrede"
        c.ReadOnly = False
        dgvUserList.Columns.Add(c)

        Dim c1 As New DataGridViewTextBoxColumn
        c1.Name = "Name"
        c1.DataPropertyName = "Name"
        c1.ReadOnly = False
        dgvUserList.Columns.Add(c1)
        Dim c20b As New DataGridViewTextBoxColumn
        c20b.Name = "Vorname"
        c20b.DataPropertyName = "Vorname"
        c20b.ReadOnly = False
        dgvUserList.Columns.Add(c20b)

        Dim c20c As New DataGridViewTextBoxColumn
        c20c.Name = "Telefon"
        c20c.DataPropertyName = "Telefon"
        c20c.ReadOnly = False
        dgvUserList.Columns.Add(c20c)

        Dim c20d As New DataGridViewTextBoxColumn
        c20d.Name = "EMail"
        c20d.DataPropertyName = "EMail"
        c20d.ReadOnly = False
        dgvUserList.Columns.Add(c20d)
        Dim c20h As New DataGridViewTextBoxColumn

        c20h.Name = "Username"
        c20h.DataPropertyName = "Username"
        c20h.ReadOnly = False
        dgvUserList.Columns.Add(c20h)
        Dim c20f As New DataGridViewTextBoxColumn
        c20f.HeaderText = "pW"
        c20f.Name = "PW"
        c20f.DataPropertyName = "PW"
        c20f.ReadOnly = False
        dgvUserList.Columns.Add(c20f)


        Dim c20g As New DataGridViewTextBoxColumn
        c20g.HeaderText = "pPasswordW"
        c20g.Name = "Password"
        c20g.DataPropertyName = "Password"
        c20g.ReadOnly = False
        dgvUserList.Columns.Add(c20g)

        Dim c20aa As New DataGridViewTextBoxColumn
        c20aa.HeaderText = "Mandant (Atlas)"
        c20aa.Name = "MandantAES"
        c20aa.DataPropertyName = "MandantAES"
        c20aa.ReadOnly = False
        dgvUserList.Columns.Add(c20aa)
        Dim c20ab As New DataGridViewTextBoxColumn
        c20ab.HeaderText = "Username (Atlas)"
        c20ab.Name = "UsernameAES"
        c20ab.DataPropertyName = "UsernameAES"
        c20ab.ReadOnly = False
        dgvUserList.Columns.Add(c20ab)
        Dim c20c_ As New DataGridViewTextBoxColumn
        c20c_.Name = "Zollnummer"
        c20c_.DataPropertyName = "Zollnummer"
        c20c_.ReadOnly = False
        dgvUserList.Columns.Add(c20c_)


        Dim c9 As New DataGridViewTextBoxColumn
        c9.Name = "Datum"
        c9.DataPropertyName = W(2010)
        dgvAnmeldungen.Columns.Add(c9)

        Dim c7a As New DataGridViewTextBoxColumn
        c7a.Name = "Nr."
        c7a.DataPropertyName = W(2069)
        dgvAnmeldungen.Columns.Add(c7a)

        Dim c7b As New DataGridViewTextBoxColumn
        c7b.Name = "User"
        c7b.DataPropertyName = "Username"
        dgvAnmeldungen.Columns.Add(c7b)

        Dim c6 As New DataGridViewTextBoxColumn
        c6.Name = "Bezugsnummer"
        c6.DataPropertyName = c6.Name
        dgvAnmeldungen.Columns.Add(c6)
        Dim c6b As New DataGridViewTextBoxColumn
        c6b.Name = "St."
        c6b.DataPropertyName = "Zollstatus"
        dgvAnmeldungen.Columns.Add(c6b)

        Dim c5 As New DataGridViewTextBoxColumn
        c5.Name = "MRN"
        c5.DataPropertyName = c5.Name
        dgvAnmeldungen.Columns.Add(c5)
        Dim c5a As New DataGridViewTextBoxColumn
        c5a.Name = "Pos"
        c5a.DataPropertyName = "AnzahlPositionen"
        dgvAnmeldungen.Columns.Add(c5a)

        Dim c4a As New DataGridViewTextBoxColumn
        c4a.Name = "Empfänger"
        c4a.DataPropertyName = "EmpfaengerName"
        dgvAnmeldungen.Columns.Add(c4a)
        Dim c11 As New DataGridViewTextBoxColumn
        c11.Name = "ID"
        c11.DataPropertyName = W(2006)
        c11.Visible = False
        dgvAnmeldungen.Columns.Add(c11)
        ' The St image and the Art text of each task row are written by LadeImages rather than by
        ' data binding.
        Dim cImage As New DataGridViewImageColumn
        cImage.ImageLayout = DataGridViewImageCellLayout.Normal
        cImage.Name = "St"
        dgvToDo.Columns.Add(cImage)

        Dim c10 As New DataGridViewTextBoxColumn
        c10.Name = "ID"
        c10.DataPropertyName = W(2006)
        c10.Visible = False
        dgvToDo.Columns.Add(c10)

        Dim c1b As New DataGridViewTextBoxColumn
        c1b.Name = "Art"
        c1b.DataPropertyName = "Bezeichnung"
        c1b.Visible = True
        dgvToDo.Columns.Add(c1b)
        Dim c1g As New DataGridViewTextBoxColumn
        c1g.Name = "Für (Firma)"
        c1g.DataPropertyName = "Firma"
        c1g.Visible = True
        dgvToDo.Columns.Add(c1g)

        Dim c1d As New DataGridViewTextBoxColumn
        c1d.Name = "Angelegt durch"
        c1d.DataPropertyName = "Username"
        c1d.Visible = True
        dgvToDo.Columns.Add(c1d)

        Dim c1f As New DataGridViewTextBoxColumn
        c1f.Name = "am"
        c1f.DataPropertyName = W(2010)
        c1f.Visible = True
        dgvToDo.Columns.Add(c1f)


        Dim c1a As New DataGridViewTextBoxColumn
        c1a.Name = "Zu erledigen"
        c1a.DataPropertyName = "Aufgabe"
        c1a.Visible = True
        dgvToDo.Columns.Add(c1a)
        Dim c1e As New DataGridViewTextBoxColumn
        c1e.Name = "bis"
        c1e.DataPropertyName = "ZuErledigenBis"
        c1e.Visible = True
        dgvToDo.Columns.Add(c1e)

        Dim c1h As New DataGridViewTextBoxColumn
        c1h.Name = "durch"
        c1h.DataPropertyName = "UsernameZuTun"
        c1h.Visible = True
        dgvToDo.Columns.Add(c1h)

        Dim c1i As New DataGridViewTextBoxColumn
        c1i.Name = "Erledigt am"
        c1i.DataPropertyName = "DatumErledigt"
        c1i.Visible = True
        dgvToDo.Columns.Add(c1i)

        Dim c20i As New DataGridViewTextBoxColumn
        c20i.Name = "Kommentar"
        c20i.DataPropertyName = "Kommentar"
        c20i.Visible = True
        dgvToDo.Columns.Add(c20i)

        ' cStatusLizenz is added to dgvLizenzen. The order Status, LizenzNr, Datum, Gesperrt,
        ' Lizenzmodule makes Lizenzmodule column index 4, which dgvLizenzen_CellValidated relies
        ' on.
        Dim cStatusLizenz As New DataGridViewComboBoxColumn
        ' Status values of a licence row; Save acts on sperren, hinzufügen and ändern.
        cStatusLizenz.Items.Add("unverändert")
        cStatusLizenz.Items.Add("sperren")
        cStatusLizenz.Items.Add("ändern")
        cStatusLizenz.Items.Add("hinzufügen")

        cStatusLizenz.Name = "Status"
        cStatusLizenz.FlatStyle = FlatStyle.Flat
        cStatusLizenz.DataPropertyName = "Status"
        cStatusLizenz.ReadOnly = True
        cStatusLizenz.Frozen = True
        dgvLizenzen.Columns.Add(cStatusLizenz)

        c2 = New DataGridViewTextBoxColumn
        c2.Name = "LizenzNr"
        c2.HeaderText = "Lizenznummer"
        c2.DataPropertyName = "Lizenznummer"
        c2.ReadOnly = True
        c2.Frozen = True
        dgvLizenzen.Columns.Add(c2)

        c0 = New DataGridViewTextBoxColumn
        c0.Name = "Datum"
        c0.DataPropertyName = "Datum"
        c0.ReadOnly = True
        c0.Frozen = True
        dgvLizenzen.Columns.Add(c0)

        c3 = New DataGridViewCheckBoxColumn
        c3.Name = "Gesperrt"
        c3.DataPropertyName = "Gesperrt"
        c3.ReadOnly = True
        c3.Frozen = True
        dgvLizenzen.Columns.Add(c3)

        c4 = New DataGridViewTextBoxColumn
        c4.Name = "Lizenzmodule"

        c4.DataPropertyName = "Module"
        dgvLizenzen.Columns.Add(c4)

        WINModuleGlobals.dgv_Config(dgvDemoListe, Nothing, Nothing, True, True)
        WINModuleGlobals.dgv_Config(dgvKundenliste, Nothing, Nothing, True, True)
        WINModuleGlobals.dgv_Config(dgvAnmeldungen, Nothing, Nothing, True, True)
        WINModuleGlobals.dgv_Config(dgvLizenzen, Nothing, Nothing, True, True)
        WINModuleGlobals.dgv_Config(dgvUserList, Nothing, Nothing, True, True)
        WINModuleGlobals.dgv_Config(dgvToDo, Nothing, Nothing, True, True)

        ' Users and tasks cannot be added or deleted in the grid itself; new rows come only from
        ' KopiereUser and SaveToDo.
        dgvUserList.AllowUserToAddRows = False
        dgvUserList.AllowUserToDeleteRows = False
        dgvToDo.ReadOnly = True
        dgvToDo.AllowUserToAddRows = False
        dgvToDo.AllowUserToDeleteRows = False
        dgvToDo.DataSource = dtToDo

        dgvAnmeldungen.ReadOnly = True
        dgvKundenliste.AllowUserToAddRows = False
        dgvKundenliste.AllowUserToDeleteRows = False
        dgvKundenliste.ReadOnly = True
        dgvKundenliste.DataSource = dtKundenListe
        dgvDemoListe.AllowUserToAddRows = False
        dgvDemoListe.AllowUserToDeleteRows = False
        dgvDemoListe.ReadOnly = True
        dgvDemoListe.DataSource = dtDemoListe
        ' Each grid's tab is selected before dgv_SetAutoSizeMode so the grid sits on the shown
        ' page when sized. Every switch also raises TabControl1_SelectedIndexChanged, which needs
        ' mnu from Load. The form ends on the customer list tab (4).
        TabControl1.SelectedIndex = 0
        dgv_SetAutoSizeMode(dgvLizenzen)
        TabControl1.SelectedIndex = 2
        dgv_SetAutoSizeMode(dgvUserList)
        TabControl1.SelectedIndex = 3
        dgv_SetAutoSizeMode(dgvAnmeldungen)
        TabControl1.SelectedIndex = 4
        dgv_SetAutoSizeMode(dgvKundenliste)
        TabControl1.SelectedIndex = 5
        dgv_SetAutoSizeMode(dgvDemoListe)
        TabControl1.SelectedIndex = 4
    End Sub

    ''' <summary>
    ''' Fills the priority combo; with MitErledigt the list starts with erledigt, shifting every
    ''' index by one: erledigt 0, sofort 1, schnell 2, gelegentlich 3. Without it sofort is 0.
    ''' schnell is the default text.
    ''' </summary>
    Private Sub LadeComboPrio(ByVal MitErledigt As Boolean)
        cmbWichtigkeit.Items.Clear()
        If MitErledigt Then cmbWichtigkeit.Items.Add("erledigt")
        cmbWichtigkeit.Items.Add("sofort")
        cmbWichtigkeit.Items.Add("schnell")
        cmbWichtigkeit.Items.Add("gelegentlich")
        cmbWichtigkeit.Text = "schnell"
    End Sub

    ''' <summary>
    ''' Prepares the to-do editor: assignees from dtUser with the current user preselected, task
    ''' types in Art order with the first preselected (dtArt must not be empty), the priority list
    ''' without erledigt and a due date one day from now.
    ''' </summary>
    Private Sub LadeCombos(ByVal dtUser As DataTable, ByVal dtArt As DataTable)
        '***************************************************************************************************
        'Lädt alle verfügbaren Usernames der Brabevex und die zur Erstellung der ToDo's notwendigen Combos
        '***************************************************************************************************
        cmbErledigenDurch.DataSource = dtUser
        cmbErledigenDurch.DisplayMember = "Username"
        cmbErledigenDurch.Text = glb_Par.UserKennung
        cmbArtAufgabe.Items.Clear()
        For i As Integer = 0 To dtArt.Rows.Count - 1
            cmbArtAufgabe.Items.Add(CString(dtArt.Rows(i)("Beschreibung")))
        Next
        cmbArtAufgabe.Text = CString(dtArt.Rows(0)("Beschreibung"))
        LadeComboPrio(False)
        ' The date is set after LadeComboPrio, so the one-day default is the value left in the
        ' picker.
        dtpErledigenBis.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpErledigenBis.Format = DateTimePickerFormat.Custom
        Dim d As Date = Now
        d = DateAdd(DateInterval.Day, 1, d)
        dtpErledigenBis.Value = d

    End Sub
    ''' <summary>
    ''' Sets icon, type text and overdue colour for rows VonIdx to BisIdx, where dgvToDo row i must
    ''' be dtToDo row i. Wichtigkeit 3, 2 and 1 map to icons 349, 0 and 357; 0 and any other value
    ''' show icon 41, and only 0 counts as finished.
    ''' </summary>
    Private Sub LadeImages(ByVal VonIdx As Integer, ByVal BisIdx As Integer)
        '*************************************************************************************************************
        'Lädt die Icons in die dgvToDo, wenn die Prioritäten geupdated sind
        '*************************************************************************************************************
        For i As Integer = VonIdx To BisIdx
            Dim Image As Integer = 41 '"herz1.ICO"
            Dim Erledigt As Boolean = False
            Select Case CInteger(dtToDo.Rows(i)("Wichtigkeit"))
                Case 3
                    Image = 349 '"bombe.ICO"
                Case 2
                    Image = 0 '"Wecker1.ICO"
                Case 1
                    Image = 357 '"thumbs.up2.ICO"
                Case 0
                    Image = 41
                    Erledigt = True
            End Select
            CType(dgvToDo.Rows(i).Cells("St"), System.Windows.Forms.DataGridViewImageCell).Value = IL.Images.Item(Image)
            dgvToDo.Rows(i).Cells("Art").Value = GetArtAufgabe(CInteger(dtToDo.Rows(i)("Art")))

            ' An open task past its due time gets a yellow bis cell; finished tasks are never
            ' highlighted.
            If Not Erledigt Then If Now > CDate(dtToDo.Rows(i)("ZuErledigenBis")) Then dgvToDo.Rows(i).Cells("bis").Style.BackColor = Color.Yellow
        Next

    End Sub
    ''' <summary>
    ''' Shows the demo licence search and returns the first field of the chosen row, or an empty
    ''' string when cancelled.
    ''' </summary>
    Private Function SucheDemoLizenz() As String
        Dim Dialog As New WinDialog
        Dim Result As Type_RessourceFelder()
        Dim Ress(0) As COMRessource
        Ress(0) = RessLizenzenDemo
        Result = Dialog.dgv_Dialog(Ress, "", False)
        If Result Is Nothing Then Return ""
        Return Result(0).FeldInhalt
    End Function
    ''' <summary>
    ''' Opens the firm input form for ASP_Firmen, in insert mode for Neu or in update mode keyed by
    ''' the firm number. Without a number the next one below 02400 is used: a maximum of 01234 gives
    ''' 1235, formatted as 01235. For an update the address is preloaded, and a firm that does not
    ''' exist ends the method.
    ''' </summary>
    Private Sub InputFirma(ByVal Neu As Boolean, ByVal FaNr As String)
        Dim fields() As Type_FldVal = Nothing
        Dim searchfields() As Type_FldVal = Nothing
        Dim TConn As Type_Conn = Nothing
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, TConn)
            Dim FaNrNew As String = FaNr
            Dim PartnerNr As String = ""
            Dim FirmaPa As String = ""
            Dim Strasse As String = ""
            Dim PLZ As String = ""
            Dim Ort As String = ""
            Dim Zusatz As String = ""
            If FaNrNew = "" Then
                Dim dt As DataTable = Table_Select(TConn, "SELECT MAX(Firmennummer) FROM ASP_Firmen WHERE Firmennummer < '02400'")
                Dim f As Long = CLong(dt.Rows(0)(0)) + 1
                FaNrNew = f.ToString("00000")
            End If
            If Not Neu And Not FaNrNew = "" Then
                Dim ReturnFields() As Type_FldVal = Nothing
                Dim SearchFieldsAdr() As Type_FldVal = Nothing
                TypeFldVal_Set(SearchFieldsAdr, W(2058), FaNrNew)
                TypeFldVal_Set(ReturnFields, W(2058))
                TypeFldVal_Set(ReturnFields, W(2095))
                TypeFldVal_Set(ReturnFields, "Firma")
                TypeFldVal_Set(ReturnFields, "Zusatz")
                TypeFldVal_Set(ReturnFields, "Strasse")
                TypeFldVal_Set(ReturnFields, "PLZ")
                TypeFldVal_Set(ReturnFields, "Ort")
                Dim dt As DataTable = Table_Select(TConn, "ASP_Firmen", False, ReturnFields, SearchFieldsAdr, Nothing, Nothing)
                If DataTable_IsEmpty(dt) Then Exit Sub
                PartnerNr = CString(dt.Rows(0)(W(2095)))
                FirmaPa = CString(dt.Rows(0)("Firma"))
                Zusatz = CString(dt.Rows(0)("Zusatz"))
                Strasse = CString(dt.Rows(0)("Strasse"))
                PLZ = CString(dt.Rows(0)("PLZ"))
                Ort = CString(dt.Rows(0)("Ort"))
            End If
            ' Each field gets a label, a type, an optional choice list (the partner codes for the
            ' partner field), its start value and a semicolon-separated format string passed on to
            ' WINInsertTable.
            TypeFldVal_Set(fields, W(2095), "Partner-Nr.", W(7000), "SYRIRO;FVN;CHD", PartnerNr, "20;53;100;50;0;1;3")
            TypeFldVal_Set(fields, W(2058), "Firmen-Nr.", W(7000), Nothing, FaNrNew, "20;79;100;76;0;1;5")
            TypeFldVal_Set(fields, "Firma", "Firmenname", W(7000), Nothing, FirmaPa, "20;105;100;102;300;1;50")
            TypeFldVal_Set(fields, "Zusatz", "Zusatz", W(7000), Nothing, Zusatz, "20;131;100;128;300;1;50")
            TypeFldVal_Set(fields, "Strasse", "Straße", W(7000), Nothing, Strasse, "20;157;100;154;300;1;50")
            TypeFldVal_Set(fields, "PLZ", "Plz / Ort", W(7000), Nothing, PLZ, "20;183;100;180;0;1;5")
            TypeFldVal_Set(fields, "Ort", "/", W(7000), Nothing, Ort, "150;183;160;180;240;1;50")
            TypeFldVal_Set(searchfields, W(2058), FaNrNew)
            Dim Insert As New WINInsertTable
            Insert.InsertTable(TConn, "ASP_Firmen", fields, Not Neu, searchfields)
        End Using
    End Sub
    ''' <summary>
    ''' Returns the first field of the chosen person row; Call_Fkt uses it directly as the firm
    ''' number.
    ''' </summary>
    Private Function SuchePerson() As String
        Dim Dialog As New WinDialog
        Dim Result As Type_RessourceFelder()
        Dim Ress(0) As COMRessource
        Ress(0) = RessPersonen
        Result = Dialog.dgv_Dialog(Ress, "", False)
        If Result Is Nothing Then Return ""
        Return Result(0).FeldInhalt
    End Function
    ''' <summary>
    ''' Lets the user pick a customer from Ress, takes Firmennummer and PartnerNr from the result by
    ''' field name regardless of case, updates the partner logo (none for ?) and returns the firm
    ''' number, or an empty string when cancelled.
    ''' </summary>
    Private Function SucheKunde() As String

        Dim Dialog As New WinDialog
        Dim Result As Type_RessourceFelder()
        Dim Ress(0) As COMRessource
        Ress(0) = Me.Ress
        Result = Dialog.dgv_Dialog(Ress, "", False)
        If Result Is Nothing Then Return ""
        FirmenNr = ""
        PartnerNr = ""
        For i As Integer = 0 To Result.Length - 1
            If Result(i).FeldnameTabelle.ToLower = "firmennummer" Then FirmenNr = Result(i).FeldInhalt
            If Result(i).FeldnameTabelle.ToLower = "partnernr" Then PartnerNr = Result(i).FeldInhalt
        Next
        If Not CString(PartnerNr) = "?" Then
            PictureBox1.Image = WINModuleGlobals.LoadPartnerLogoFromDatabase(PartnerNr)
        Else
            PictureBox1.Image = Nothing
        End If
        Return FirmenNr
    End Function
    ''' <summary>
    ''' Returns the first field of the chosen module row, or an empty string when cancelled.
    ''' </summary>
    Private Function SucheModul() As String
        Dim Dialog As New WinDialog
        Dim Result As Type_RessourceFelder()
        Dim Ress(0) As COMRessource
        Ress(0) = RessModule
        Result = Dialog.dgv_Dialog(Ress, "", False)
        If Result Is Nothing Then Return ""
        Return Result(0).FeldInhalt

    End Function

    ''' <summary>
    ''' Reads the firm's users sorted by UserNr, adds a Status column set to unverändert and
    ''' decrypts each pw so it can be edited in the grid.
    ''' </summary>
    Private Function GetUserList(ByVal conn As Type_Conn, ByVal FirmenNummer As String) As DataTable
        '*************************************************************************************************
        'Holt alle Da's zur aktuellen FirmenNr
        '*************************************************************************************************
        Dim dt As DataTable
        Dim SearchFields() As Type_FldVal = Nothing
        Dim SortFields() As Type_FldVal = Nothing
        Dim ReturnFields() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, W(2058), FirmenNr)
        TypeFldVal_Set(SortFields, "UserNr")
        TypeFldVal_Set(ReturnFields, "UserNr")
        TypeFldVal_Set(ReturnFields, "Anrede")
        TypeFldVal_Set(ReturnFields, "Name")
        TypeFldVal_Set(ReturnFields, "Vorname")
        TypeFldVal_Set(ReturnFields, "Telefon")
        TypeFldVal_Set(ReturnFields, "EMail")
        TypeFldVal_Set(ReturnFields, "UserName")
        TypeFldVal_Set(ReturnFields, "pw")
        TypeFldVal_Set(ReturnFields, "password")
        TypeFldVal_Set(ReturnFields, "MandantAES")
        TypeFldVal_Set(ReturnFields, "UserNameAES")
        TypeFldVal_Set(ReturnFields, "Zollnummer")
        dt = Table_Select(conn, "ASP_Anwender", False, ReturnFields, SearchFields, SortFields, Nothing)
        dt.Columns.Add("Status")
        For i As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(i)("pw") = Decrypt(CString(dt.Rows(i)("pw")), "CRYPTO_KEY_PLACEHOLDER")
            dt.Rows(i)("Status") = "unverändert"
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Returns the firm's ASP_AES_TIA records dated within the last AnzTage days, newest first;
    ''' with AnzTage 30 the cut-off is now minus 30 days, compared with &gt;=.
    ''' </summary>
    Private Function GetAnmeldungen(ByVal conn As Type_Conn, ByVal FirmenNummer As String) As DataTable
        Dim dat As Date = Now
        dat = DateAdd(DateInterval.Day, AnzTage * (-1), dat)
        Dim SearchFields() As Type_FldVal = Nothing
        Dim ReturnFields() As Type_FldVal = Nothing
        Dim SortFields() As Type_FldVal = Nothing

        TypeFldVal_Set(SearchFields, W(2058), FirmenNummer)
        TypeFldVal_Set(SearchFields, W(2010), dat, W(7006), ">=")
        TypeFldVal_Set(ReturnFields, "Username")
        TypeFldVal_Set(ReturnFields, W(2069))
        TypeFldVal_Set(ReturnFields, "Bezugsnummer")
        TypeFldVal_Set(ReturnFields, "MRN")
        TypeFldVal_Set(ReturnFields, "Zollstatus")
        TypeFldVal_Set(ReturnFields, "EmpfaengerName")
        TypeFldVal_Set(ReturnFields, "AnzahlPositionen")
        TypeFldVal_Set(ReturnFields, W(2010))
        TypeFldVal_Set(ReturnFields, W(2006))
        TypeFldVal_Set(SortFields, W(2010) & " DESC")
        Return Table_Select(conn, "ASP_AES_TIA", False, ReturnFields, SearchFields, SortFields, Nothing)

    End Function
    ''' <summary>
    ''' Builds the licence table for tab 0: one row per licence number of exactly ten characters,
    ''' with activation date, locked flag, the text GetLizenzProp returns through ErrMsg as the
    ''' module list, and Status unverändert. NeueLizenz and KopiereLizenz add rows in this same
    ''' column order.
    ''' </summary>
    Private Function GetLizenzModule(ByVal conn As Type_Conn, ByVal FirmenNummer As String) As DataTable
        Dim dt, DtLiz As DataTable
        Dim ErrMsg As String
        Dim ActDate As String
        Dim SearchFields() As Type_FldVal = Nothing
        TypeFldVal_Set(SearchFields, W(2058), FirmenNummer)
        TypeFldVal_Set(SearchFields, "Lizenznummer", "__________", W(7000), "LIKE")
        dt = Table_Select(conn, TBL.ASP_Lizenzen, False, Nothing, SearchFields, Nothing, Nothing)
        DtLiz = New DataTable
        DtLiz.Columns.Add("Lizenznummer")
        DtLiz.Columns.Add("Datum")
        DtLiz.Columns.Add("Gesperrt")
        DtLiz.Columns.Add("Module")
        DtLiz.Columns.Add("Status")
        For i As Integer = 0 To dt.Rows.Count - 1
            ErrMsg = ""
            ActDate = CString(dt.Rows(i)("Aktivierungsdatum")).Trim
            Verwaltungstools.GetLizenzProp(conn, FirmenNummer, CString(dt.Rows(i)(W(2102))).Trim, True, ErrMsg)
            DtLiz.Rows.Add(CString(dt.Rows(i)(W(2102))).Trim, _
                          ActDate, _
                           CBoolean(dt.Rows(i)(W(2104))), _
                            ErrMsg, _
                             "unverändert")
        Next
        Return DtLiz
    End Function

    ''' <summary>
    ''' Formats the combo text as Firma, Zusatz (left out when empty), Strasse, PLZ Ort |
    ''' Firmennummer | PartnerNr. cmbKunden_SelectedIndexChanged reads the firm and partner numbers
    ''' back from the |-separated parts, so both must change together.
    ''' </summary>
    Private Function MakeFirmaString() As String
        '******************************************************
        'Baut die Firmen-Anzeige für die Combo
        '******************************************************
        Dim Result As String = FirmenName
        If Not FirmenZusatz = "" Then Result += ", " & FirmenZusatz
        Result += ", " & FirmenStrasse
        Result = Result & ", " & FirmenPLZ & " " & FirmenOrt & " | " & FirmenNr & " | " & PartnerNr
        Return Result
    End Function
    ''' <summary>
    ''' Sets a row's Status and its colour (white, red, yellow or green). Rows already marked
    ''' hinzufügen are left as they are, so a new row keeps its status through later edits.
    ''' </summary>
    Private Sub MarkiereAenderung(ByVal dgv As DataGridView, ByVal Idx As Integer, ByVal Val As String)
        'Kein Handling bei Status hinzufügen
        Dim strStatus As String
        If CString(dgv.Rows(Idx).Cells("Status").Value) = "hinzufügen" Then Exit Sub
        dgv.Rows(Idx).Cells("Status").Value = Val
        strStatus = Val
        Select Case strStatus
            Case "unverändert"
                dgv.Rows(Idx).Cells("Status").Style.BackColor = Color.White
            Case "sperren"
                dgv.Rows(Idx).Cells("Status").Style.BackColor = Color.Red
            Case "ändern"
                dgv.Rows(Idx).Cells("Status").Style.BackColor = Color.Yellow
            Case "hinzufügen"
                dgv.Rows(Idx).Cells("Status").Style.BackColor = Color.Green
        End Select
    End Sub

    ''' <summary>
    ''' Reloads the current customer's header data and the lists selected by Show, giving each
    ''' reloaded list a fresh baseline copy. Each call also resets TimeCount and starts Timer1, so
    ''' the Anmeldungen keep reloading while a customer is open.
    ''' </summary>
    Private Sub FillLists(ByVal Show As Integer)
        '************************************************************
        'Füllt die DataTables dtLizenzen, dtUser und die Anmeldungen neu
        '************************************************************
        Dim ShowUser_ As Boolean
        Dim ShowLiz_ As Boolean
        Dim ShowAnm As Boolean
        Dim BrabevexConn As Type_Conn = Nothing
        ShowUser_ = (Show And FillListeConst.REFRESH_USER) = FillListeConst.REFRESH_USER
        ShowLiz_ = (Show And FillListeConst.REFRESH_LIZENZEN) = FillListeConst.REFRESH_LIZENZEN
        ShowAnm = (Show And FillListeConst.REFRESH_ANMELDUNGEN) = FillListeConst.REFRESH_ANMELDUNGEN
        Using db As DbConnection = DB_Open(E_USER.KEINER, ServerHandle, BrabevexConn)
            Dim Kundenname As String = ""
            Dim Security As Integer = 0
            Dim Status As Double = 0
            Dim Kontingent As Double = 0
            ATLAS.GetFirmenDaten(BrabevexConn, PartnerNr, FirmenNr, FirmenName, FirmenZusatz, FirmenStrasse, FirmenPLZ, FirmenOrt, Kundenname, Security, 0)
            ' The combo text is rebuilt from the firm fields passed to GetFirmenDaten just before.
            cmbKunden.Text = MakeFirmaString()
            TimeCount = 0
            Timer1.Start()
            If ShowUser_ Then
                dtUserList = GetUserList(BrabevexConn, FirmenNr)
                dgvUserList.DataSource = dtUserList
                dtUserVorh = dtUserList.Copy
            End If

            If ShowLiz_ Then
                dtLizenzen = GetLizenzModule(BrabevexConn, FirmenNr)
                dgvLizenzen.DataSource = dtLizenzen
                dtLizenzenVorh = dtLizenzen.Copy
            End If

            If ShowAnm Then
                Dim dt As DataTable = GetAnmeldungen(BrabevexConn, FirmenNr)
                dgvAnmeldungen.DataSource = dt
                Dim LastDay As Integer = 0
                Dim IdxDay As Integer = 0
                Dim DatVal As Object
                Dim Zeile As Date
                ' Rows are shaded in blocks per day of the month: DayChanged flips whenever the
                ' day differs from the previous row, so days 15, 15, 14 give light green, light
                ' green, white. A row without a date keeps the previous day and stays in its
                ' block.
                Dim DayChanged As Boolean = True
                AnzPositionen = 0
                For i As Integer = 0 To dt.Rows.Count - 1
                    DatVal = dt.Rows(i)(W(2010))
                    If Not DatVal Is System.DBNull.Value Then
                        Zeile = CDate(DatVal)
                        IdxDay = Zeile.Day
                    End If
                    If Not LastDay = IdxDay Then DayChanged = Not DayChanged
                    If DayChanged Then dgvAnmeldungen.Rows(i).DefaultCellStyle.BackColor = Color.White Else dgvAnmeldungen.Rows(i).DefaultCellStyle.BackColor = Color.LightGreen
                    LastDay = IdxDay
                    AnzPositionen += CInteger(dt.Rows(i)("AnzahlPositionen"))
                Next
                ' Shows the row count and the summed positions, e.g. three records with 2, 5 and 1
                ' positions give 3 Anmeldungen mit 8 Positionen.
                lblAnz.Text = dt.Rows.Count.ToString & " Anmeldungen mit " & AnzPositionen.ToString & " Positionen."
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Menu states are recomputed whenever the window is activated.
    ''' </summary>
    Private Sub SYRIROPartnerTool_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ControlMenuItems()
    End Sub

    ''' <summary>
    ''' Startup order matters: image list and menus first (LadeImages and ControlMenuItems use
    ''' them), then partner flags and PartnerFilter, then the loaders that read the filter, with
    ''' LadeDemoLizenzen before LadeKundenUndDemoListe and LadeKunden and LadeKunden60 before
    ''' rbAtlas is checked, because its handler calls FillComboBox; GridInit then binds the loaded
    ''' tables.
    ''' </summary>
    Private Sub SYRIROPartnerTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IL = WinFunctions.GetImageList(False)
        mnu = New WINMenu("PARTNERTOOL", Me, IL)
        mnuToDo = New WINMenu("TODO", Me, IL)
        mnuToDo.tools(0).Name = "TODO"
        RessToDo = mnuToDo.tools(0)
        RessToDo.Left = 0
        RessToDo.Top = 0
        RessToDo.Visible = True
        TabPageToDo.Controls.Add(RessToDo)
        SYRIRO = Modul_Freigeschaltet("PARTNERFAW")
        CHD = Modul_Freigeschaltet("PARTNERCHD")
        FVN = Modul_Freigeschaltet("PARTNERFVN")
        If SYRIRO Then CountPartner += 1
        If CHD Then CountPartner += 1
        If FVN Then CountPartner += 1
        cbSYRIRO.Visible = SYRIRO
        cbCHD.Visible = CHD
        cbFVN.Visible = FVN
        ' An enabled partner's checkbox is checked and locked, so LadePartnerFilter includes every
        ' enabled partner.
        If SYRIRO Then
            cbSYRIRO.Checked = True
            cbSYRIRO.Enabled = False
        End If
        If CHD Then
            cbCHD.Checked = True
            cbCHD.Enabled = False
        End If
        If FVN Then
            cbFVN.Checked = True
            cbFVN.Enabled = False
        End If
        LadePartnerFilter()
        LadeDemoLizenzen()
        LadeModule()
        LadeKunden()
        LadePersonen()
        LadeKunden60()
        LadeKundenUndDemoListe()
        LadeToDo()
        ' If this changes the check state, rbAtlas_CheckedChanged fills the customer combo in
        ' Atlas mode.
        ShowMode = MODE_ATLAS
        rbAtlas.Checked = True
        GridInit()
        cmbDays.Items.Add("30")
        cmbDays.Items.Add("60")
        cmbDays.Items.Add("90")
        cmbDays.Text = "30"
        AnzTage = 30
        ' With a five-character KDNr the lists load right away; if FillComboBox ran, FirmenNr
        ' holds the last row it visited, which is that customer because LadeKunden restricted Ress
        ' to it.
        If Me.KDNr.Length = 5 Then
            FillLists(FillListeConst.REFRESH_USER Or FillListeConst.REFRESH_LIZENZEN Or FillListeConst.REFRESH_ANMELDUNGEN)
        End If

    End Sub

    ''' <summary>
    ''' Fits the tab control and all grids to the form; the to-do grid is 250 pixels shorter than
    ''' the tab control, the others 25.
    ''' </summary>
    Private Sub SYRIROPartnerTool_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TabControl1.Width = Me.Width - 10
        TabControl1.Height = Me.Height - 140
        dgvUserList.Width = TabControl1.Width - 15
        dgvUserList.Height = TabControl1.Height - 25
        dgvAnmeldungen.Width = dgvUserList.Width
        dgvAnmeldungen.Height = dgvUserList.Height
        dgvLizenzen.Width = dgvUserList.Width
        dgvLizenzen.Height = dgvUserList.Height
        dgvKundenliste.Width = dgvUserList.Width
        dgvKundenliste.Height = dgvUserList.Height
        dgvDemoListe.Width = dgvUserList.Width
        dgvDemoListe.Height = dgvUserList.Height
        dgvToDo.Width = dgvUserList.Width
        dgvToDo.Height = TabControl1.Height - 250
    End Sub

    ''' <summary>
    ''' Reloads the Anmeldungen when TimeCount is 0; counting up to 1000 and back to 0 gives one
    ''' reload per 1000 ticks. FillLists resets TimeCount to 0, and the increment after it starts
    ''' the next cycle at 1.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If TimeCount = 0 Then
            FillLists(FillListeConst.REFRESH_ANMELDUNGEN)

        End If
        TimeCount += 1
        If TimeCount = 1000 Then TimeCount = 0
    End Sub

    ''' <summary>
    ''' Each radio button stores its mode and rebuilds the customer combo with it.
    ''' </summary>
    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        ShowMode = MODE_ALL
        FillComboBox(ShowMode)
    End Sub


    Private Sub rb60_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb60.CheckedChanged
        ShowMode = MODE_60
        FillComboBox(ShowMode)
    End Sub

    Private Sub rbAtlas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAtlas.CheckedChanged
        ShowMode = MODE_ATLAS
        FillComboBox(ShowMode)
    End Sub

    ''' <summary>
    ''' Takes the firm and partner numbers from the |-separated parts of the text built by
    ''' MakeFirmaString, shows the partner logo unless the partner is ?, and loads all three lists
    ''' for the firm.
    ''' </summary>
    Private Sub cmbKunden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKunden.SelectedIndexChanged
        FirmenNr = ExtractItem(1, cmbKunden.Text, "|", True)
        PartnerNr = ExtractItem(2, cmbKunden.Text, "|", True)
        If Not CString(PartnerNr) = "?" Then
            PictureBox1.Image = WINModuleGlobals.LoadPartnerLogoFromDatabase(PartnerNr)
        Else
            PictureBox1.Image = Nothing
        End If

        If Not FirmenNr = "" Then
            FillLists(FillListeConst.REFRESH_USER Or FillListeConst.REFRESH_LIZENZEN Or FillListeConst.REFRESH_ANMELDUNGEN)
            KundeGeladen = True
        End If

        ControlMenuItems()
    End Sub

    ''' <summary>
    ''' Resetting TimeCount makes the next Timer1_Tick reload the Anmeldungen with the new AnzTage,
    ''' once Timer1 has been started by FillLists.
    ''' </summary>
    Private Sub cmbDays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDays.SelectedIndexChanged
        AnzTage = CInteger(cmbDays.Text)
        TimeCount = 0


    End Sub
    Private Sub dgvUserList_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserList.CellContentClick

    End Sub
    ''' <summary>
    ''' Compares the validated cell with the same row and column of dtUserVorh (empty for rows
    ''' beyond it), colours the cell and sets the row status, then recomputes ChgUser over the whole
    ''' grid.
    ''' </summary>
    Private Sub dgvUserList_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUserList.CellValidated
        'User wurden geändert
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub
        Dim dgvz As DataGridViewCell = dgv.CurrentCell
        Dim Newval As String = CString(dgvz.Value)
        Dim Row As Integer = dgvz.RowIndex
        Dim Oldval As String = ""
        Dim Spalte As String = dgv.Columns(dgvz.ColumnIndex).Name
        If Row <= dtUserVorh.Rows.Count - 1 Then Oldval = CString(dtUserVorh.Rows(Row)(Spalte))
        If Oldval = Newval Then
            dgv.Rows(Row).Cells(dgvz.ColumnIndex).Style.BackColor = Color.White
            MarkiereAenderung(dgv, Row, "unverändert")
        Else
            dgv.Rows(Row).Cells(dgvz.ColumnIndex).Style.BackColor = Color.Yellow
            MarkiereAenderung(dgv, Row, "ändern")
        End If
        ChgUser = GridGeaendert(dgv)
        ControlMenuItems()
    End Sub
    ''' <summary>
    ''' Opening the to-do tab (6) reloads the assignee and task type combos, redraws every task
    ''' row's icon and type text, and disables the comment box until a task is selected.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ControlMenuItems()
        dgv_SetAutoSizeMode(Me.dgvLizenzen)
        If TabControl1.SelectedIndex = 6 Then
            LadeCombos(GetAllPartnerUsers(), GetArtAufgaben())
            LadeImages(0, dtToDo.Rows.Count - 1)
            txtKommentar.Enabled = False
            ControlMenuItemsToDo()
        End If
    End Sub

    Private Sub dgvLizenzen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLizenzen.CellContentClick

    End Sub

    ''' <summary>
    ''' Only edits in the module column (index 4) change a row's status, but every validated cell
    ''' recomputes ChgLizenzen.
    ''' </summary>
    Private Sub dgvLizenzen_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLizenzen.CellValidated
        'Lizenzen sind geändert
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub
        Dim dgvz As DataGridViewCell = dgv.CurrentCell
        If dgvz.ColumnIndex = 4 Then
            Dim Newval As String = CString(dgvz.Value)
            Dim Row As Integer = dgvz.RowIndex
            Dim Oldval As String = ""
            If Row <= dtLizenzenVorh.Rows.Count - 1 Then Oldval = CString(dtLizenzenVorh.Rows(Row)("Module"))
            If Oldval = Newval Then
                dgv.Rows(Row).Cells(dgvz.ColumnIndex).Style.BackColor = Color.White
                MarkiereAenderung(dgv, Row, "unverändert")
            Else
                dgv.Rows(Row).Cells(dgvz.ColumnIndex).Style.BackColor = Color.Yellow
                MarkiereAenderung(dgv, Row, "ändern")
            End If
        End If
        ChgLizenzen = GridGeaendert(dgv)
        ControlMenuItems()
    End Sub

    Private Sub dgvAnmeldungen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAnmeldungen.CellContentClick

    End Sub

    Private Sub dgvAnmeldungen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAnmeldungen.SelectionChanged
        ControlMenuItems()
    End Sub

    Private Sub dgvLizenzen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvLizenzen.SelectionChanged
        ControlMenuItems()
    End Sub

    Private Sub dgvUserList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvUserList.SelectionChanged
        ControlMenuItems()
    End Sub

    Private Sub dgvKundenliste_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvKundenliste.CellContentClick

    End Sub

    Private Sub dgvKundenliste_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvKundenliste.SelectionChanged
        ControlMenuItems()
    End Sub

    Private Sub dgvDemoListe_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDemoListe.CellContentClick

    End Sub

    Private Sub dgvDemoListe_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDemoListe.SelectionChanged
        ControlMenuItems()
    End Sub

    Private Sub dgvToDo_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvToDo.CellContentClick

    End Sub

    ''' <summary>
    ''' Shows the selected task read-only in the editor; the comment box is only enabled for open
    ''' tasks. The priority list includes erledigt here, so the index is 4 minus Wichtigkeit: 3
    ''' gives 1 (sofort), 1 gives 3 (gelegentlich), and 0 selects erledigt.
    ''' </summary>
    Private Sub dgvToDo_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvToDo.SelectionChanged
        If dgvToDo.SelectedRows.Count = 0 Then Exit Sub
        LadeComboPrio(True)
        IDToDoAkt = CString(dgvToDo.SelectedRows(0).Cells(W(2006)).Value)
        PrioAkt = CInteger(dtToDo.Rows(dgvToDo.SelectedRows(0).Index)("Wichtigkeit"))
        txtToDo.Text = CString(dgvToDo.SelectedRows(0).Cells("Zu erledigen").Value)
        txtKommentar.Text = CString(dgvToDo.SelectedRows(0).Cells("Kommentar").Value)
        txtToDo.Enabled = False
        txtKommentar.Enabled = PrioAkt > 0
        ' cmbArtAufgabe positions equal Art values, matching how SaveToDo stores the index.
        cmbArtAufgabe.SelectedIndex = CInteger(dtToDo.Rows(dgvToDo.SelectedRows(0).Index)("Art"))
        If PrioAkt = 0 Then
            cmbWichtigkeit.SelectedIndex = 0
        Else
            cmbWichtigkeit.SelectedIndex = 4 - PrioAkt
        End If
        ' The due date is set after the priority because changing the priority index rewrites
        ' dtpErledigenBis in cmbWichtigkeit_SelectedIndexChanged.
        dtpErledigenBis.Value = CDate(dtToDo.Rows(dgvToDo.SelectedRows(0).Index)("ZuErledigenBis"))
        cmbErledigenDurch.Text = CString(dtToDo.Rows(dgvToDo.SelectedRows(0).Index)("UsernameZuTun"))
        dtpErledigenBis.Enabled = False
        cmbArtAufgabe.Enabled = False
        cmbWichtigkeit.Enabled = False
        cmbErledigenDurch.Enabled = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.ImportKey6x()
    End Sub

    ''' <summary>
    ''' Proposes a due date from the priority: sofort one hour, schnell one day, gelegentlich one
    ''' month from now; erledigt or any other text gives the current time.
    ''' </summary>
    Private Sub cmbWichtigkeit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWichtigkeit.SelectedIndexChanged
        Dim Neu As Date = Now
        If cmbWichtigkeit.Text = "schnell" Then Neu = DateAdd(DateInterval.Day, 1, Neu)
        If cmbWichtigkeit.Text = "sofort" Then Neu = DateAdd(DateInterval.Hour, 1, Neu)
        If cmbWichtigkeit.Text = "gelegentlich" Then Neu = DateAdd(DateInterval.Month, 1, Neu)
        dtpErledigenBis.Value = Neu
    End Sub
End Class
