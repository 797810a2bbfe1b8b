' Main window of the program, which hosts all child windows in a DockPanel that fills the form.
' Startup logic runs in two stages: Init runs while the fields are initialized and selects the
' program mode from the enabled modules, and MainForm_Load builds the menu, restores the dock
' layout and window bounds, applies a one-time schema update when upd.ini is present, and starts
' synchronisation on BackgroundWorker1. A timer checks the import path and hands waiting files to
' ImportRechnungen on BackgroundWorker2. On closing, the user confirms, the window bounds are
' stored, and the layout and temporary files are handled.
#Region "Imports"
Imports System.Windows.Forms
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMGraphic
Imports GarlaVex.COMDB
Imports GarlaVex.COMDBSchema
Imports RenroTor
Imports RenroTor.WINModuleGlobals
Imports RenroTor.ATLAS
Imports RenroTor.WinFunctions
Imports RenroTor.WinDoc50Transfer
Imports WeifenLuo.WinFormsUI
Imports GarlaVex.COMModuleGlobals.Type_Conn
Imports GarlaVex.COMModuleGlobals.Type_RecDefine
Imports System.Collections
Imports System.Collections.Generic
Imports System.Linq

#End Region
Public Class MainForm
    ''' <summary>
    ''' Filled by InitRGImport from the first record definition of the "AM" form, then handed to
    ''' OEM_DatenImport for every import run.
    ''' </summary>
    Dim RecDefDefault As New Type_RecDefine
    ''' <summary>
    ''' Stays empty until InitRGImport sets it, and ImportRechnungen does nothing while it is empty.
    ''' </summary>
    Dim ImportPath As String = ""
    Dim ImportPathTyp As Integer = -1

#Region "Definitionen Variablen"
    Private f As COMFormProps
#End Region

    ''' <summary>
    ''' Stays -1 unless MainForm_Load finds a stored options row, and is then passed to
    ''' Options_Write on closing.
    ''' </summary>
    Private OptionAktuellID As Long = -1
    ''' <summary>
    ''' Window bounds that are stored as text in the options table and read back with
    ''' Convert_TextToStructure.
    ''' </summary>
    Structure Type_OptionsMain
        Public Top As Integer
        Public Left As Integer
        Public Width As Integer
        Public Height As Integer
    End Structure

    Dim Opt As Type_OptionsMain

    Public mnu As RenroTor.WINMenu = Nothing
    Public frmMDI As WeifenLuo.WinFormsUI.DockPanel
    ''' <summary>
    ''' Init runs as a field initializer, so it runs before the statements in New, including
    ''' InitializeComponent. Its result also feeds the constructor of frmExpand below, so these
    ''' declarations must keep this order.
    ''' </summary>
    Private VerwaltungsMode As Boolean = Init()
    ''' <summary>
    ''' Counts timer ticks, and Timer1_Tick uses it to space out its import checks.
    ''' </summary>
    Private TimerCount As Long = 0
    Public forms As New childFormCollection
    Public frmExpand As New main(VerwaltungsMode)
    Public nCount As Integer = 0

    Public Sub New()
        InitializeComponent()
        ' The DockPanel is created after the designer controls and brought to the front. Docking
        ' places front controls last, so Fill gives the panel only the space the other docked
        ' controls leave free.
        Me.SuspendLayout()
        frmMDI = New WeifenLuo.WinFormsUI.DockPanel
        With frmMDI
            .Parent = Me
            .Dock = DockStyle.Fill
            .BringToFront()
        End With
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Runs on BackgroundWorker2. For each file that OEM_DatenImport returns, it selects the
    ''' Warenbezeichnungen rows whose W(2078) field matches that file and may replace each row's
    ''' description. Sachverhalt1 (index 0) wins whenever it is not empty. Sachverhalt2 (index 1) is
    ''' used only when the stored description is blank. In any other case the row is left unchanged:
    ''' for example, a stored "Schrauben" with an empty Sachverhalt1 gives WB = "" and no update.
    ''' </summary>
    Private Sub ImportRechnungen()
        If ImportPath = "" Then
            Exit Sub
        End If

        Dim Importdateien As List(Of Object) = OEM_DatenImport(f, Nothing, RecDefDefault, False)
        ' A Nothing result ends the run, and no file is processed.
        If Importdateien Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To Importdateien.Count - 1
            Dim datei As String = CString(Importdateien.Item(i))
            Dim TmpFV() As Type_FldVal = Nothing
            TypeFldVal_Set(TmpFV, W(2078), datei)
            Dim conn As Type_Conn = Nothing
            Dim connLesen As Type_Conn = Nothing
            ' New connections are opened and disposed for each file, so no connection survives
            ' from one file to the next.
            Using DB_Open(0, True, conn)
            Using DB_Open(1, True, connLesen)
                Dim dtDokumente As DataTable = Table_Select(conn, TBL.Tabelle1045_Warenbezeichnungen, False, Nothing, TmpFV, Nothing, Nothing)
                If Not DataTable_IsEmpty(dtDokumente) Then
                    Dim x As Integer
                    For x = 0 To dtDokumente.Rows.Count - 1
                        Dim WB As String = ""
                        Dim WNummer As String = CString(dtDokumente.Rows(x).Item("Warennummer"))
                        Dim WBez As String = CString(dtDokumente.Rows(x).Item("Warenbezeichnung")).Trim
                        Dim Sachverhalt1 As String = CString(GetWarennummerBezeichnung(WNummer, 0))
                        Dim Sachverhalt2 As String = CString(GetWarennummerBezeichnung(WNummer, 1))
                        If Sachverhalt1 <> "" Then
                            WB = Sachverhalt1
                        ElseIf WBez = "" Then
                            WB = Sachverhalt2
                        End If

                        If WB <> "" Then
                            Dim FVWHERE() As Type_FldVal = Nothing
                            ' The update targets only the row that was read, matched on its own
                            ' W(2006) value using the W(7001) argument.
                            TypeFldVal_Set(FVWHERE, W(2006), CString(dtDokumente.Rows(x).Item(W(2006))), W(7001))
                            Dim FVSET() As Type_FldVal = Nothing
                            TypeFldVal_Set(FVSET, "Warenbezeichnung", WB)
                            Table_RecUpdate(conn, TBL.Tabelle1045_Warenbezeichnungen, FVSET, FVWHERE)
                        End If
                    Next
                End If
            End Using
            End Using

        Next
    End Sub

    ''' <summary>
    ''' Prepares the shared form f and RecDefDefault that ImportRechnungen uses, and then derives
    ''' the import path and its type from them. MainForm_Load calls it last, so the first timer
    ''' check already sees the path.
    ''' </summary>
    Private Sub InitRGImport()
        f = Load_f("AM")
        RecDefDefault.MaskenName = f.FrmName
        RecDefDefault.LocalHost = f.RecDef(0).LocalHost
        RecDefDefault.DBHandle = f.RecDef(0).DBHandle
        RecDefDefault.DBType = f.RecDef(0).DBType
        RecDefDefault.Gespeichert = False
        RecDefDefault.IDRec = ID_Init(IDS.Tabelle9001_RechnungsEingangsListe)
        Dim Tag As DataTable = Nothing
        ' The record has to be loaded into RecDefDefault before OEM_DatenImportPfad reads from f.
        f.Data_LoadRecord(RecDefDefault, Tag, "")
        ImportPath = OEM_DatenImportPfad(f, ImportPathTyp)
    End Sub

    ''' <summary>
    ''' Runs only when upd.ini sits beside the executable, and deletes that file at the end. A
    ''' completed run therefore does not repeat, but an exception before File_Delete leaves the file
    ''' in place, and the whole sequence runs again at the next start.
    ''' </summary>
    Private Shared Sub UpdateDatabase(ByVal dbHandle As Integer, ByVal localhost As Boolean, ByVal MnuItemProgress As ToolStripItem)
        Dim UPDIni As String = IO.Path.Combine(Application.StartupPath, "upd.ini")
        If Not File_Exists(UPDIni) Then Exit Sub

        Dim conn As New Type_Conn
        Using DB_Open(dbHandle, True, conn)
            'IDX - Schlüssel löschen
            Table_DropIndex(conn, "AM", "SecKeyBezug")

            'Spaltennamen ändern
            Table_ModifyColumnName(conn, "Warenbezeichnungen", "Angelegt", W(2012))
            ' Column renames come before the column additions and the ID conversion that follow,
            ' which use the new names.
            Table_ModifyColumnName(conn, "Warenbezeichnungen", "Wann_angelegt", W(2010))
            Table_ModifyColumnName(conn, "Warenbezeichnungen", "Geaendert", W(2013))
            Table_ModifyColumnName(conn, "Warenbezeichnungen", "Zuletzt_geaendert", W(2011))
            Table_AddColumn(conn, "Warenbezeichnungen", W(2095), "char(3)")
            Table_AddColumn(conn, "Warenbezeichnungen", W(2058), "char(5)")
            Table_AddColumn(conn, "Warenbezeichnungen", W(2049), "char(16)")

            'convert existing columns
            Table_ModifyColumnType(conn, "AM", "Empfaenger", "text(15)")

            ' Both tables get their W(2006) column turned into char(34); see
            ' UpdateTable_LongIdToTextId.
            UpdateTable_LongIdToTextId(conn, TBL.Tabelle1034_CodeTabelle)
            UpdateTable_LongIdToTextId(conn, "Warenbezeichnungen")

            ' CheckTable acts only when this argument, upper-cased, is "DOCUMENT".
            CheckTable(conn, W(1035))

            'Create new Tables!
            MakeDocumentTable(MnuItemProgress) ' after CheckTable, which drops the document tables of the old layout

            'Alte, unbenutzte Tabellen löschen 
            DeleteAMTable()

            ' The AM tables are rebuilt right after DeleteAMTable, so the column additions that
            ' follow act on the fresh tables.
            OEM_MakeTable("AMProtokoll", 0, True)
            OEM_MakeTable("AM", 0, True)

            ' These additions run only when Schema_ColumnExists reports that the column is
            ' missing.
            If Not Schema_ColumnExists(conn, "DatenLesen", "Firmennummer") Then
                Table_AddColumn(conn, "DatenLesen", "Firmennummer", "text(5)", True)
            End If

            Table_AddColumn(conn, "AM", "Stornierungsart", "text(2)")
            Table_AddColumn(conn, "AM", "Stornierungsgrund", "memo")
            Table_AddColumn(conn, "AM", "Stornierungsdatum", "date")
            Table_AddColumn(conn, "AM", "xmlEAM", "memo")
            Table_AddColumn(conn, "AM", "IDKopfDat_RZEAM", "long")
            Table_AddColumn(conn, "AM", "IDVorgang_RZEAM", "long")

            If Not Schema_ColumnExists(conn, "AMPositionen", "Statistische Masseinheit") Then
                Table_AddColumn(conn, "AMPositionen", "Statistische Masseinheit", "char(50)", True)
            End If
            If Not Schema_ColumnExists(conn, "AMPositionen", "Nettopreis") Then
                Table_AddColumn(conn, "AMPositionen", "Nettopreis", "double", True)
            End If
            If Not Schema_ColumnExists(conn, "AMPositionen", "Rohmasse") Then
                Table_AddColumn(conn, "AMPositionen", "Rohmasse", "double", True)
            End If
            If Not Schema_ColumnExists(conn, "AMPositionen", "Position uAM") Then
                Table_AddColumn(conn, "AMPositionen", "Position uAM", "integer", True)
            End If

            If Not Schema_ColumnExists(conn, "AM", "GesamtRohmasse") Then
                Table_AddColumn(conn, "AM", "GesamtRohmasse", "double", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "GesamtEigenmasse") Then
                Table_AddColumn(conn, "AM", "GesamtEigenmasse", "double", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "GesamtStatWert") Then
                Table_AddColumn(conn, "AM", "GesamtStatWert", "integer", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "Vorgangsnummer") Then
                Table_AddColumn(conn, "AM", "Vorgangsnummer", "long", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "IDKopfDat_RZ") Then
                Table_AddColumn(conn, "AM", "IDKopfDat_RZ", "long", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "IDVorgang_RZ") Then
                Table_AddColumn(conn, "AM", "IDVorgang_RZ", "long", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "Anzahl Positionen") Then
                Table_AddColumn(conn, "AM", "Anzahl Positionen", "long", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "Anzahl Verschluesse") Then
                Table_AddColumn(conn, "AM", "Anzahl Verschluesse", "long", True)
            End If
            If Not Schema_ColumnExists(conn, "AM", "Kundennummer") Then
                Table_AddColumn(conn, "AM", "Kundennummer", "char(20)", True)
            End If

            If Not Schema_ColumnExists(conn, "AMProtokoll", "Vorgangsnummer") Then
                Table_AddColumn(conn, "AMProtokoll", "Vorgangsnummer", "long", True)
            End If

            Table_AddColumn(conn, TBL.Tabelle1066_Personalisierungsdaten, "persönlicher Standardeintrag", "memo")
            Table_AddColumn(conn, TBL.Tabelle1066_Personalisierungsdaten, W(2088), "char(40)")

            ' Removing the marker file last means only a run that gets this far counts as done.
            File_Delete(UPDIni)
        End Using
    End Sub

    ''' <summary>
    ''' Only the name "DOCUMENT" is handled, compared without regard to case, and any other name
    ''' does nothing. The document table is dropped only when it exists and lacks the W(2056) field,
    ''' and its container table is dropped with it when present.
    ''' </summary>
    Public Shared Sub CheckTable(ByVal conn As Type_Conn, ByVal tabelle As String)
        Select Case tabelle.ToUpper
            Case "DOCUMENT"
                If Table_Exists(conn, TBL.Tabelle1035_Dokumente) Then
                    If Not Field_Exists(conn, TBL.Tabelle1035_Dokumente, W(2056)) Then 'Testet, ob umgestellt wurde
                        Table_Delete(conn, TBL.Tabelle1035_Dokumente)
                        If Table_Exists(conn, TBL.Tabelle1036_DokumentenContainer) Then
                            Table_Delete(conn, TBL.Tabelle1036_DokumentenContainer)
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' löscht die AM - Tabelle und die untergeordneten
    ''' </summary>
    Private Shared Sub DeleteAMTable()
        ' Opens its own connection on handle 0 instead of using the caller's connection. The list
        ' goes to Tables_Delete in this order, with AM last.
        Dim CONN As New Type_Conn
        Using DB_Open(0, True, CONN)
            Dim lstTabellen As New List(Of String)
            lstTabellen.Add("AMVerschluesse")
            lstTabellen.Add("AMFehlerprotokoll")
            lstTabellen.Add("AMSendungsprotokoll")
            lstTabellen.Add("AMPositionenContainer")
            lstTabellen.Add("AMPositionenUnterlagen")
            lstTabellen.Add("AMPositionenVorpapier")
            lstTabellen.Add("AMPositionenPackstuecke")
            lstTabellen.Add("AMPositionen")
            lstTabellen.Add("AM")
            Tables_Delete(CONN, "AM", "NachweiseSendenAn", lstTabellen)
            ' The first pass deletes the tables only while AM lacks the NachweiseSendenAn column.
            ' If AMPositionen is gone after it, the delete runs again without that check.
            If Not Table_Exists(CONN, "AMPositionen") Then
                Tables_Delete(CONN, "AM", Nothing, lstTabellen)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Makes sure the W(2006) column is char(34). It adds the column when it is missing, leaves it
    ''' alone when its type text starts with "char" in any case (for example "CHAR(34)"), and
    ''' otherwise changes the type, for example from "int" to char(34).
    ''' </summary>
    Public Shared Sub UpdateTable_LongIdToTextId(ByVal conn As Type_Conn, ByVal tabelle As Object)
        If Not Field_Exists(conn, tabelle, W(2006)) Then
            Table_AddColumn(conn, tabelle, W(2006), "char(34)")
        Else
            ' The column info is read in the ADO_Sql2000 form, and the "char" prefix test below
            ' depends on that text.
            Dim txt As String = Schema_GetColumnInfoText(conn, tabelle, W(2006), DB_TYP.ADO_Sql2000)
            If txt.ToLower.StartsWith("char") Then
                Exit Sub
            End If

            Table_ModifyColumnType(conn, tabelle, W(2006), "char(34)")
        End If
    End Sub

    ''' <summary>
    ''' Yes closes the program, while No or Cancel keeps it open. The window bounds are written
    ''' before e.Cancel is checked, so they are saved even when the user stays. The key
    ''' 18/"MAINFORM" matches the Options_Read call in MainForm_Load.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim SystemBeenden As Boolean = False
        Select Case GetYesNoStorno(glb_ProgrammName & " " & glb_PriraLioVersion & " jetzt beenden", "Sind Sie sicher ?")
            Case DialogResult.Cancel, DialogResult.No
                e.Cancel = True
            Case Else
                e.Cancel = False
                SystemBeenden = True
        End Select

        'Optionen Form Main speichern
        Opt.Top = Me.Top
        Opt.Left = Me.Left
        Opt.Width = Me.Width
        Opt.Height = Me.Height
        Options_Write(OptionAktuellID, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, 18, "", "MAINFORM", Opt)

        ' Everything below runs only on a confirmed exit.
        If e.Cancel Then Exit Sub

        'WinDatenbank freigeben
        glb_DBopenList = Nothing
        ' The layout goes to the same per-user file that MainForm_Load reads it from.
        frmMDI.SaveAsXml(glb_UserIDName)
        Process_TryToKill("AcroRd32")
        File_DeleteList(FILE_LIST_DELETE)

        ' SystemBeenden is true whenever e.Cancel is false at this point, so every confirmed exit
        ' also closes the login form.
        If SystemBeenden Then
            My.Forms.frmLogIn.Close()
        End If
        fw_protokoll_close()
    End Sub


    ''' <summary>
    ''' Restore callback for LoadFromXml. Only frmExpand is matched, by its full type name, and any
    ''' other persisted content yields Nothing.
    ''' </summary>
    Private Function GetContentFromPersistString(ByVal persistString As String) As WeifenLuo.WinFormsUI.IDockContent
        If (frmExpand.GetType().ToString() = persistString) Then Return frmExpand
        Return Nothing
    End Function

    ''' <summary>
    ''' Resets the external license key, takes the server time, fixes the user to "01" and creates a
    ''' new open-database list. It then picks the mode from the first enabled module in the order
    ''' shown: with both AESEASY and VERWALTUNG enabled the mode becomes AESULTRA, and the partner
    ''' flag is not set here. Demo mode always ends as AESNORMAL without the partner version.
    ''' </summary>
    Private Function Init() As Boolean
        Dim i As Integer = 0
        Dim Active As Boolean = False
        glb_Par.LizenzKeyExtern = ""
        SetSystemTimeWS(Active)
        glb_Par.Systemzeit = GetSystemTime()

        glb_Par.User = "01"

        glb_DBopenList = New Hashtable

        ' Runs before the mode checks.
        GetForms()

        'Default Mode
        glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESNORMAL

        If Not glb_Par.DemoOnly Then
            If Modul_Freigeschaltet("AESEASY") Then
                glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESULTRA
            ElseIf Modul_Freigeschaltet("AESNORMAL") Then
                glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESNORMAL
            ElseIf Modul_Freigeschaltet("AESAGENTUR") Then
                glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESAGENTUR
            ElseIf Modul_Freigeschaltet("AESMANDANT") Then
                glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESMANDANT
            ElseIf Modul_Freigeschaltet("VERWALTUNG") Then
                glb_PartnerVersion = True
                glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESPARTNER
            End If
        End If
        If glb_Par.DemoOnly Then
            glb_Par.ProgrammMode = Type_PROGRAMM_MODE.AESNORMAL
            glb_PartnerVersion = False
        End If

        glb_AESFreigeschaltet = Modul_AESFreigeschaltet()
        glb_ComplianceFreigeschaltet = Modul_ComplianceFreigeschaltet()

        'AESNew: Neue Tabelle nur für Kunden mit ausgelegter Zollnummer mit 2 WP vor der AES-Freischaltung
        If glb_AESFreigeschaltet And Not glb_Par.DemoOnly And CString(glb_Par.Zollnummer).Trim.Length = 7 Then
            glb_AMTblName = "AES"
        End If

        ' Offline means AES is not enabled while key mode is on.
        glb_OfflineMode = Not glb_AESFreigeschaltet And glb_KeyMode

        ' Code tables, forms and the login program are updated only when ProgrammStatus is 0,
        ' using the file info of LorleLio.exe as the version.
        If glb_Par.ProgrammStatus = 0 Then
            AppStartUpPath = Application.StartupPath
            Dim AppVersion As String = File_GetInfo(IO.Path.Combine(AppStartUpPath, "LorleLio.exe"), 0)
            Update_CodeTabellenUndFormulare(AppVersion, glb_Par.Firmen_Nummer)
            Update_LoginExe(AppVersion)
        End If

        GetAESRessources(True)
        SetStatusCheck(Nothing)

        ' The VERWALTUNG branch sets this value, and the field initializers pass it on to
        ' frmExpand.
        Return glb_PartnerVersion
    End Function

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call Form_SetGlobalFonts(Me)
        Call Form_SetGlobalFont(Me)

        ' The timer is enabled here, but its Tick runs on this UI thread, so no tick arrives
        ' before Load returns.
        Timer1.Enabled = True
        ' FILE_LIST_DELETE is created here, and MainForm_FormClosing deletes the files it lists.
        FILE_LIST_DELETE = New List(Of String)
        Text = glb_Par.Ueberschrift

        glb_Par.RecMarkDefault.PartnerNr = glb_PartnerNr
        glb_Par.RecMarkDefault.MandantenNr = Nothing
        glb_Par.RecMarkDefault.FirmenNummer = Nothing

        glb_Par.RecMarkDefault.UserInsert = glb_Par.User

        mnu = New WINMenu("MAIN", Me, GetImageList(False))
        ' The message-center item is hidden only when it is a progress bar. It is still handed to
        ' the menu and to UpdateDatabase.
        Dim miProgress As ToolStripItem = mnu.Function_GetToolStripItem(WIN_MENU_FUNCTION.MeldeCenter)
        Dim MeldeProgress As ToolStripProgressBar = Nothing
        If miProgress IsNot Nothing Then
            If TypeOf (miProgress) Is ToolStripProgressBar Then
                MeldeProgress = DirectCast(miProgress, ToolStripProgressBar)
                MeldeProgress.Visible = False
            End If
        End If

        mnu._Container = frmMDI
        mnu.MnuItemProgress = miProgress

        OEM_LoadFormIcons(mnu)

        'Load DockConfig from File!
        glb_UserIDName = PATH_DB & "\" & GetCurrentUser() & glb_Par.LizenzNummer
        If File_Exists(glb_UserIDName) Then
            Dim deserializeDockContent As WeifenLuo.WinFormsUI.DeserializeDockContent
            deserializeDockContent = New WeifenLuo.WinFormsUI.DeserializeDockContent(AddressOf GetContentFromPersistString)
            ' The saved layout is applied before frmExpand is shown, and
            ' GetContentFromPersistString maps the stored entries back to frmExpand.
            frmMDI.LoadFromXml(glb_UserIDName, deserializeDockContent)
        End If


        '---------------------------------------------------------------------------------------------------------------------------------------------
        'Hilfe
        frmExpand.ShowHint = WeifenLuo.WinFormsUI.DockState.DockLeft
        frmExpand.Text = "Hauptmenü"
        frmExpand.Name = "frmExpand"
        frmExpand.CloseButton = False
        frmExpand.Show(frmMDI)


        glb_Par.help = New COMHelp(True)

        '---------------------------------------------------------------------------------------------------------------------------------------------
        'Optionen Form Main zurückholen und einstellen
        Dim tblAlt As DataTable = Options_Read(18, "MAINFORM", True)
        ' A stored row restores the position, clamped to at least 0, and the size, raised to at
        ' least 640x480, so a stored 500x300 opens as 640x480. With no stored row the window opens
        ' maximized.
        If Not DataTable_IsEmpty(tblAlt) Then
            OptionAktuellID = CInteger(tblAlt.Rows(0).Item(W(2006)))
            Opt = CType(Convert_TextToStructure(tblAlt.Rows(0).Item(W(2070)).ToString, Opt), Type_OptionsMain)
            'Form-Standart-Position & GroeSSe
            Me.Left = Math.Max(0, Opt.Left)
            Me.Top = Math.Max(0, Opt.Top)
            'hier eine minimale Grösse einführen und auch das Formular entsprechend gross stellen.
            If Opt.Width < 640 Then Opt.Width = 640
            If Opt.Height < 480 Then Opt.Height = 480
            Me.Width = Opt.Width
            Me.Height = Opt.Height
        Else
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        End If

        ' The schema update runs on the UI thread during Load, before the window is shown and
        ' before any document is reopened.
        UpdateDatabase(0, True, miProgress)
        Try
            ' A failed font install is ignored and does not stop startup.
            Font_Install(Application.StartupPath & "\code_128.ttf")
        Catch ex As Exception
        End Try

        glb_AutoSaveDir = glb_UserIDName & "AUTOSAVE"
        Me.Show()

        ' Autosaved documents are reopened only after Show, inside the dock panel.
        Call OEM_DocumentsOpenXML(glb_AutoSaveDir, frmMDI, True)

        glb_Messenger = New Messenger(glb_Par.UserKennung, New Long() {Messenger.eMessageType.mDefault})
        ' The message center opens by itself only when there are new messages for this user.
        If glb_Messenger.Messages.ToMeNewCount > 0 Then
            Call OEM_OpenMessenger("Nachrichten-Center", frmMDI, mnu.Function_GetToolStripItem(WIN_MENU_FUNCTION.MeldeCenter), glb_Messenger, True)
        End If

        ' InitRGImport is called before the synchronisation worker starts, and after it the timer
        ' checks can find files.
        InitRGImport()
        BackgroundWorker1.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Import checks run when TimerCount mod 15 equals 1, that is at 1, 16, 31 and so on, and only
    ''' while BackgroundWorker2 is idle, so two imports never overlap. On every tick the server time
    ''' is recomputed as now plus SystemzeitDiff seconds and shown in the menu.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If TimerCount Mod 15 = 1 AndAlso BackgroundWorker2.IsBusy = False Then
            Dim AnzDateien As Integer = OEM_DatenImportCountFiles(ImportPath, ImportPathTyp)
            If AnzDateien > 0 Then
                BackgroundWorker2.RunWorkerAsync()
            End If

        End If
        TimerCount += 1

        glb_Par.Systemzeit = DateAdd(DateInterval.Second, glb_Par.SystemzeitDiff, Now)

        mnu.Function_ToolStripItemsStatus(WIN_MENU_INFO.ZeitStatus, MENUITEM_STATUS.TEXT, "sybeLix GmbH Server-Zeit: " & glb_Par.Systemzeit.ToString, "", Nothing)

    End Sub

    ''' <summary>
    ''' Synchronisation runs off the UI thread, using the company number and the dock panel.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        AES_SynchronisiereAES(glb_Par.Firmen_Nummer, Nothing, Nothing, glb_StatusZollPruefung, frmMDI)
    End Sub

    ''' <summary>
    ''' The invoice import runs off the UI thread, started by Timer1_Tick.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        ImportRechnungen()
    End Sub
End Class
