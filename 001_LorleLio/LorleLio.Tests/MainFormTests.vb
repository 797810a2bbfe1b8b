Imports WeifenLuo.WinFormsUI
Imports XPExplorerBar

' The main window behind the login, on the stand-ins.
Public Class MainFormTests

    ''' <summary>
    ''' Polls the condition and pumps the message queue with DoEvents between 20 ms sleeps, so
    ''' timers and work posted back to the UI thread can run. It returns as soon as the condition
    ''' holds or ms milliseconds (5000 by default) have passed, and it never fails by itself: the
    ''' caller's asserts decide the outcome. With ms = 20000 that allows about a thousand polls.
    ''' </summary>
    Private Shared Sub Warten(ByVal bis As Func(Of Boolean), Optional ByVal ms As Integer = 5000)
        Dim t As Date = Now.AddMilliseconds(ms)
        Do While Not bis() AndAlso Now < t
            Application.DoEvents() : Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Only the AESEASY module is licensed, and the test expects glb_Par.ProgrammMode to read
    ''' AESULTRA once the main window has started.
    ''' </summary>
    <Fact>
    Public Sub MainForm_BehindTheLogin_ShowsDockPanelMenuStatusTimeAndHauptmenue()
        Einloggen("AESEASY")
        ' The answer is set before Show, so any modal dialog during startup, and the confirmation
        ' on Close, is answered Yes. That is why the final Close disposes the window.
        Antworten("Yes")
        Dim mf As LorleLio.MainForm = Hauptfenster()
        mf.Show()
        ' The time status item is filled asynchronously. The test waits for its prefix before the
        ' exact comparison of the whole text below, which would otherwise race.
        Warten(Function() mf.mnu.Function_GetToolStripItem(WIN_MENU_INFO.ZeitStatus).Text.Contains("Server-Zeit:"))
        Assert.Equal(Type_PROGRAMM_MODE.AESULTRA, glb_Par.ProgrammMode)
        ' FindForm of the dock panel returning mf shows that the panel sits inside this main
        ' window.
        Assert.Same(mf, mf.frmMDI.FindForm)
        Assert.IsType(Of ToolStripProgressBar)(mf.mnu.Function_GetToolStripItem(WIN_MENU_FUNCTION.MeldeCenter))
        Assert.Equal("sybeLix GmbH Server-Zeit: " & glb_Par.Systemzeit.ToString, mf.mnu.Function_GetToolStripItem(WIN_MENU_INFO.ZeitStatus).Text)
        Assert.Same(mf, mf.frmExpand.MdiParent)
        Assert.Equal(DockState.DockLeft, mf.frmExpand.ShowHint)
        Assert.Equal("Hauptmenü", mf.frmExpand.Text)
        mf.Close()
        Assert.True(mf.IsDisposed)
    End Sub

    ''' <summary>
    ''' A TaskItem's click is raised by invoking Control's protected OnClick through reflection, as
    ''' a user's click would raise it. DoEvents then lets whatever the handler posted to the message
    ''' queue run before the caller inspects the new documents and dialog texts.
    ''' </summary>
    Private Shared Sub Klick(ByVal t As TaskItem)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Hauptmenue_EachLinkOpensItsWindowInTheDockPanel()
        ' These five modules together license every link listed in the expected result below.
        Einloggen("AESNORMAL", "VERWALTUNG", "COMPLIANCE", "VERSENDUNG", "EINGANG")
        Antworten("Cancel") ' input boxes and selections cancelled; "Programmende" too, which keeps the window
        Dim mf As LorleLio.MainForm = Hauptfenster()
        mf.Show()
        Dim Geoeffnet As New List(Of String)
        ' ToList takes the links once, before any click runs.
        For Each t As TaskItem In Alle(mf.frmExpand).OfType(Of TaskItem).ToList
            ' The open documents and the number of dialog texts are recorded before each click.
            ' Only what appears afterwards is attributed to this link.
            Dim vorher As DockContent() = mf.frmMDI.Documents, m As Integer = Meldungen.Count
            Klick(t)
            ' Each entry is the tag followed by the first new document's type name and caption, or
            ' else by the first new dialog text. A link that opens nothing and shows nothing
            ' leaves just the tag and a space, as "2102 " does. If a document and a dialog both
            ' appeared, they would be joined with a comma.
            Geoeffnet.Add(t.Tag & " " & String.Join(",", mf.frmMDI.Documents.Except(vorher).Take(1).Select(Function(d) d.GetType.Name & " " & d.Text).Concat(Meldungen.Skip(m).Take(1))))
        Next
        ' The entries are ordered numerically by the tag before the first space, so "100" follows
        ' "17" rather than sorting between "10" and "11" as strings would.
        Assert.Equal({"1 WINExplorer Explorer", "3 WinDocumentSearch Formularverwaltung", "4 WinDocumentSearch Dokumentverwaltung", "6 MessageBoxForm: PriraLio 6.0 jetzt beenden" & vbCrLf & "Sind Sie sicher ?",
                      "10 WinFormular Textbausteine", "11 WinWarenKatalog Warenkatalog 2009", "12 WinDialog: Auswahl", "14 WinFormular AESBeteiligte", "15 WinFormular AESEmpfaenger", "16 WinFormular AESArtikel",
                      "17 WinFormular Warenbezeichnungen", "100 WinAESList Ausfuhranmeldungen", "105 WinAESAssist Anmeldungsassistent", "1010 WinQuery Datenbank-Konfiguration",
                      "2000 SYRIROKundensuche Kundenverwaltung", "2001 SYRIROKundensuche Interessenten", "2002 SYRIROTermine Termine", "2003 FAWSQLAbfragen Abfragen",
                      "2100 WinQuery Aktuelle Demos", "2101 WinAESList Ausfuhranmeldungen", "2102 ", "2103 Form: E-Mail-Adresse eingeben", "2104 SYRIROCodelisten Codelisten-Verwaltung", "2105 ",
                      "3000 WinQuery INTRASTAT (Versendung)", "3001 WinQuery INTRASTAT (Meldungen)", "3002 WinQuery INTRASTAT (Eingang)", "5000 WinCompliance Sanktionslistenprüfung"},
                     Geoeffnet.OrderBy(Function(x) CInt(x.Split(" "c)(0))))
        ' The end-of-program link's question was answered Cancel, so the main window is still
        ' alive.
        Assert.False(mf.IsDisposed)
        ' The external process: only in the administrator's mode, for the number entered.
        glb_Par.ProgrammMode = ProgrammModeEnum.Admin
        ' The input dialog gets "4711" typed into its first text box, and then its button starting
        ' with "Ok" is pressed.
        Antworten("Ok", "4711")
        ' A separate menu instance is built while the mode is Admin. Link 106 is found here, and
        ' the test is written so that the window it opens lands in mf's dock panel.
        Using p As New LorleLio.main(False)
            Klick(Alle(p).OfType(Of TaskItem).Single(Function(t) CInt(t.Tag) = 106))
        End Using
        ' The opened window is the active document of mf.frmMDI, and its caption carries the
        ' number that was entered.
        Assert.Equal("Externer Vorgang 4711", mf.frmMDI.ActiveDocument.Text)
        ' Any question a child window asks on closing is answered No. frmExpand is skipped because
        ' it is the Hauptmenü pane itself and stays docked.
        Antworten("No")
        For Each c As Form In mf.MdiChildren.Where(Function(x) x IsNot mf.frmExpand)
            c.Close()
        Next
        ' Yes now confirms the end of the program, so the main window closes.
        Antworten("Yes")
        mf.Close()
    End Sub

    <Fact>
    Public Sub Hauptmenue_ShowsGroupsAndLinksOnlyUnderTheirLicences()
        ' Only AESNORMAL and VERSENDUNG are licensed. INTRASTAT link 3000 must appear, while 3002
        ' and the admin-only link 106 must not.
        Einloggen("AESNORMAL", "VERSENDUNG")
        Using p As New LorleLio.main(False)
            p.Show()
            ' Alle walks every nested control. Only visible Expando groups are compared, in
            ' control order.
            Assert.Equal({"ATLAS Ausfuhr", "Formularwesen", "INTRASTAT", "Stammdaten", "Service"}, Alle(p).OfType(Of Expando).Where(Function(x) x.Visible).Select(Function(x) x.Text))
            Dim Links = Alle(p).OfType(Of TaskItem).Select(Function(t) CInt(t.Tag))
            Assert.Contains(3000, Links)
            Assert.DoesNotContain(3002, Links)
            Assert.DoesNotContain(106, Links)
        End Using
    End Sub

    <Fact>
    Public Sub Closing_AsksFirst_SavesLayoutAndPosition_AndTheNextStartRestoresThem()
        Einloggen("AESNORMAL")
        ' The layout file's path is PATH_DB joined with the current user and the licence number.
        ' Deleting it makes the first start use the default layout.
        IO.File.Delete(PATH_DB & "\" & WINModuleGlobals.GetCurrentUser() & glb_Par.LizenzNummer) ' no layout saved yet
        Dim mf As LorleLio.MainForm = Hauptfenster()
        mf.Show()
        mf.WindowState = FormWindowState.Normal
        ' The left edge is random, between 10 and 99 because Next excludes its upper bound. A
        ' restored position therefore cannot pass just by matching a fixed default.
        Dim Lage As New Drawing.Rectangle(New Random().Next(10, 100), 40, 800, 600)
        mf.Bounds = Lage
        ' Cancel and No must both leave the window undisposed. Each answered question adds one
        ' text to Meldungen, so with the final Yes the count of 3 shows each Close asks exactly
        ' once.
        For Each a As String In {"Cancel", "No"}
            Antworten(a)
            mf.Close()
            Assert.False(mf.IsDisposed)
        Next
        Antworten("Yes")
        mf.Close()
        Assert.Equal(3, Meldungen.Count)
        ' Closing wrote the layout as XML to glb_UserIDName. The Content element whose
        ' PersistString is LorleLio.main is the Hauptmenü pane, docked left by default.
        Dim Layout As XElement = XElement.Load(glb_UserIDName)
        Dim Pane As XElement = Layout.<Content>.Single(Function(c) c.@PersistString = "LorleLio.main")
        Assert.Equal("DockLeft", Pane.@DockState)
        Pane.@DockState = "DockRight" ' as if the pane had been docked right
        Layout.Save(glb_UserIDName)
        ' A fresh main window reads the edited layout. Its bounds must equal Lage, and the pane,
        ' now docked right, must sit away from the left edge.
        mf = Hauptfenster()
        mf.Show()
        Application.DoEvents()
        Assert.Equal(Lage, mf.Bounds)
        Assert.True(mf.frmExpand.Left > 0)
        mf.Close()
        ' The layout file is removed so later tests start from the default layout.
        IO.File.Delete(glb_UserIDName)
    End Sub

    ''' <summary>
    ''' Builds a one-field filter with TypeFldVal_Set and selects the matching rows. A Nothing
    ''' result becomes an empty array, so callers can use Length, indexing or SelectMany without a
    ''' null check.
    ''' </summary>
    Private Shared Function Zeilen(ByVal conn As Type_Conn, ByVal Tabelle As String, ByVal Feld As String, ByVal Wert As String) As DataRow()
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, Feld, Wert)
        Dim dt As DataTable = Table_Select(conn, Tabelle, False, Nothing, wh)
        Return If(dt Is Nothing, {}, dt.Rows.Cast(Of DataRow).ToArray)
    End Function

    ''' <summary>The positions of the declaration the import made from invoice Nr, as "position code=description".</summary>
    Private Shared Function Waren(ByVal Nr As String) As String()
        ' Handle 0, opened with True, stays open for the whole query. The result is sorted as
        ' strings, so positions compare numerically only while they stay below 10: "10 …" would
        ' sort before "2 …".
        Dim conn As New Type_Conn
        Using DB_Open(0, True, conn)
            Return Zeilen(conn, "AM", "Bezugsnummer", Nr).SelectMany(Function(am) Zeilen(conn, "AMPositionen", "IDMain", CString(am("ID")))).
                Select(Function(w) CString(w("Position")) & " " & CString(w("Warennummer")) & "=" & CString(w("Warenbezeichnung"))).OrderBy(Function(x) x).ToArray
        End Using
    End Function

    <Fact>
    Public Sub InvoiceFilesInTheImportFolder_BecomeNewDeclarationsWithTheirGoodsAsPositions_MergedAndSentFromTheList()
        Einloggen("AESNORMAL")
        Antworten("Yes")
        ' The folder and the reference number are unique per run through Ticks. Mod 100000000
        ' keeps at most eight digits after "RE".
        Dim Ordner As String = IO.Path.Combine(IO.Path.GetTempPath, "Rechnungen" & Now.Ticks), Nr As String = "RE" & Now.Ticks Mod 100000000
        ' wh selects the IMPORT_AM data source and v holds its new Schema. eigene is the user's
        ' own description for 01012100, inserted only when none exists, so repeated runs add no
        ' duplicate.
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing, v() As Type_FldVal = Nothing, eigene() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "VorgangsID", "IMPORT_AM")
        TypeFldVal_Set(v, "Schema", Ordner & "/*.csv") ' the import folder as the user set it
        TypeFldVal_Set(eigene, "Code", "01012100") : TypeFldVal_Set(eigene, "Bezeichnung", "Zuchtpferde (eigene)")
        Dim Schema As String
        Using DB_Open(0, True, conn)
            ' The data source's original Schema is kept here and written back in Finally, even
            ' when an assert fails.
            Schema = CString(Zeilen(conn, "Datenquellen", "VorgangsID", "IMPORT_AM")(0)("Schema"))
            Table_RecUpdate(conn, "Datenquellen", v, wh)
            If Zeilen(conn, "Warenbezeichnung", "Code", "01012100").Length = 0 Then Table_RecInsert(conn, "Warenbezeichnung", eigene, False, False, Nothing)
        End Using
        Try
            IO.Directory.CreateDirectory(Ordner)
            ' File 1 gives Nr-1 one line with a goods number but a blank description and one with
            ' 01012100 and "Pferd". File 2 gives Nr-2 a described line and a line without a goods
            ' number.
            IO.File.WriteAllText(IO.Path.Combine(Ordner, "1.csv"), Nr & "-1;84713000;" & vbCrLf & Nr & "-1;01012100;Pferd" & vbCrLf)
            IO.File.WriteAllText(IO.Path.Combine(Ordner, "2.csv"), Nr & "-2;84713000;Notebook" & vbCrLf & Nr & "-2;;Schrauben" & vbCrLf)
            Dim mf As LorleLio.MainForm = Hauptfenster()
            mf.Show()
            Warten(Function() Waren(Nr & "-2").Length = 2 AndAlso Waren(Nr & "-1").Contains("2 01012100=Zuchtpferde (eigene)"), 20000) ' the import works in the background, line by line
            ' The goods are its positions 1..n; the user's own description wins, the catalogue's fills only a blank one.
            Assert.Equal({"1 84713000=Tragbare Datenverarbeitungsmaschinen bis 10 kg", "2 01012100=Zuchtpferde (eigene)"}, Waren(Nr & "-1"))
            Assert.Equal({"1 84713000=Notebook", "2 =Schrauben"}, Waren(Nr & "-2")) ' no goods number, no description looked up
            ' Hauptmenü 100 lists them as new declarations of the user's company.
            Klick(Alle(mf.frmExpand).OfType(Of TaskItem).Single(Function(t) CInt(t.Tag) = 100))
            ' The list is found by type among the dock panel's documents. Its grid of unsent
            ' declarations is the one the later selections work on.
            Dim l As WinAESList = mf.frmMDI.Documents.OfType(Of WinAESList).Single, g As DataGridView = CType(l.Controls.Find("dgvAESListUnversendet", True)(0), DataGridView)
            ' Filtering on Nr and refreshing with SetAESLists(-1) leaves only this run's two
            ' declarations in the grid.
            l.Controls.Find("cmbBezugsnummer", True)(0).Text = Nr
            l.SetAESLists(-1)
            Assert.Equal({Nr & "-1", Nr & "-2"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Bezugsnummer").Value)).OrderBy(Function(x) x))
            Using DB_Open(0, True, conn)
                ' An imported declaration carries the logged-in company number 04711 and the
                ' status "--".
                Assert.Equal({"04711 --"}, Zeilen(conn, "AM", "Bezugsnummer", Nr & "-2").Select(Function(r) CString(r("Firmennummer")) & " " & CString(r("Zollstatus"))))
            End Using
            ' Both (one recipient: none given) merged (3555) into one declaration of the positions 1..4, which is sent (3503).
            CType(l.Controls.Find("TabControl1", True)(0), TabControl).SelectedIndex = 3
            ' Both rows are selected before the merge, which acts on the selection.
            g.ClearSelection() : g.Rows(0).Selected = True : g.Rows(1).Selected = True
            l.Call_Fkt(3555)
            ' After the merge, the positions found under either reference number together are
            ' numbered 1 to 4.
            Assert.Equal({"1", "2", "3", "4"}, Waren(Nr & "-1").Concat(Waren(Nr & "-2")).Select(Function(w) w.Split(" "c)(0)))
            ' The list is refreshed so the merged declaration is the only row. Its ID is kept for
            ' the protocol and server lookups.
            l.SetAESLists(-1)
            g.ClearSelection() : g.Rows(0).Selected = True
            Dim ID As String = CStr(g.Rows(0).Cells("ID").Value)
            l.Call_Fkt(3503)
            Using DB_Open(0, True, conn)
                Assert.Equal("Die Anmeldung wurde versendet.", CString(Zeilen(conn, "AMProtokoll", "IDMain", ID).Single()("Meldung")))
            End Using
            Using DB_Open(0, False, conn)
                ' Handle 0 opened with False reaches the server's table. The sent row has status
                ' "01" and 4 positions.
                Assert.Equal("01 4", Zeilen(conn, glb_AMTblName, "ID", ID).Select(Function(r) CString(r("Zollstatus")) & " " & CString(r("Positionen"))).Single()) ' the server's table of the sent ones
            End Using
            mf.Close()
            ' After closing, the import has moved or removed every file in the folder, which is
            ' expected to be empty.
            Assert.Empty(IO.Directory.GetFiles(Ordner))
        Finally
            ' v(0) is the Schema entry, so writing the saved value back restores the data source
            ' for other tests.
            v(0).Value = Schema
            Using DB_Open(0, True, conn)
                Table_RecUpdate(conn, "Datenquellen", v, wh)
            End Using
            IO.Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub StartWithUpdIni_UpgradesTheSchemaOnce_KeepingTheDeclarations()
        Einloggen("AESNORMAL")
        Antworten("Yes")
        ' An empty upd.ini beside the program triggers the schema upgrade at startup. Its
        ' deletion, asserted below, is what keeps the upgrade from running again.
        Dim Ini As String = IO.Path.Combine(Application.StartupPath, "upd.ini"), conn As New Type_Conn
        Using DB_Open(0, True, conn)
            ' DatenLesen is rebuilt with only an ID column, so the upgrade has to add
            ' Firmennummer.
            Table_Delete(conn, "DatenLesen")
            Table_ExecuteNonQuery(conn, "CREATE TABLE DatenLesen (ID INTEGER PRIMARY KEY)") ' as an older database has it
        End Using
        IO.File.WriteAllText(Ini, "")
        Hauptfenster().Show()
        Hauptfenster().Close()
        Assert.False(IO.File.Exists(Ini))
        Using DB_Open(0, True, conn)
            Assert.Equal("nvarchar(5)", Schema_GetColumnInfoText(conn, "DatenLesen", "Firmennummer", DB_TYP.ADO_Sql2000)) ' Access's text(5)
            Assert.True(Field_Exists(conn, "AM", "Bezugsnummer"))
        End Using
    End Sub

    ''' <summary>2104, a code list's row changed in its grid is marked changed ("G") and "Veröffentlichen (alle)" sends it: the server row changes.</summary>
    <Fact>
    Public Sub Codelisten_ChangedRow_IsMarkedAndPublished()
        Einloggen("VERWALTUNG")
        WinFunctions.OEM_CodelistVerwaltung("Codelisten-Verwaltung", Nothing, Nothing)
        Using w As SYRIROCodelisten = Application.OpenForms.OfType(Of SYRIROCodelisten).Last
            Dim tv As TreeView = Alle(w).OfType(Of TreeView).Single
            ' The node is selected first, because the function called next builds the grid of that
            ' code list, which is then found by the name dgv_ASP_PreisModell.
            tv.SelectedNode = tv.Nodes.Find("ASP_PreisModell", True)(0)
            w.Call_Fkt(90010)
            Dim g As DataGridView = Alle(w).OfType(Of DataGridView).Single(Function(x) x.Name = "dgv_ASP_PreisModell")
            g.CurrentCell = g.Rows(0).Cells("Bezeichnung")
            g.BeginEdit(True) : g.EditingControl.Text = "Geändert" : g.EndEdit() ' typed, the cell left
            Assert.Equal("G", g.Rows(0).Cells("Status").Value)
            w.Call_Fkt(90015)
            ' The publish writes an XML file named after the list somewhere below the program
            ' folder. The most recently written one is the file just sent.
            Dim Datei As String = IO.Directory.GetFiles(Application.StartupPath, "*_ASP_PreisModell.XML", IO.SearchOption.AllDirectories).OrderBy(AddressOf IO.File.GetLastWriteTime).Last
            ' The sent file is read back through the web service from a folder named by
            ' File_GetInfo of LorleLio.exe.
            Dim Gesendet As DataSet = WebService_ReadXML(2, "C:\Inetpub\Www_root\App_Executables\" & File_GetInfo(IO.Path.Combine(Application.StartupPath, "LorleLio.exe"), 0) & "\00000\XML\" & IO.Path.GetFileName(Datei))
            ' The sent dataset holds exactly one row in each table: the old description in
            ' RowsToDelete and the edited one in RowsToInsert.
            Assert.Equal({"AES Standard", "Geändert"}, {Gesendet.Tables("RowsToDelete"), Gesendet.Tables("RowsToInsert")}.Select(Function(t) CStr(t.Rows.Cast(Of DataRow).Single()("Bezeichnung"))))
            Dim conn As New Type_Conn
            Using DB_Open(0, False, conn)
                ' On the server, the row of Modell 'A' has the new description while PreisP50 is
                ' unchanged.
                Assert.Equal({"Geändert", "1,5"}, Table_Select(conn, "SELECT Bezeichnung, PreisP50 FROM ASP_PreisModell WHERE Modell = 'A'").Rows.Cast(Of DataRow).Single().ItemArray.Select(Function(x) CString(x)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StartWithUpdIni_OnAnOlderData_RebuildsTheDeclarationAndDocumentTables_TheNextUpgradeKeepsThem()
        Einloggen("AESNORMAL")
        Dim Ini As String = IO.Path.Combine(Application.StartupPath, "upd.ini"), conn As New Type_Conn, mf As LorleLio.MainForm = Nothing
        ' Column names are sorted, so the comparisons ignore column order and detect only missing
        ' or extra columns.
        Dim Spalten = Function(t As String) COMDBSchema.Schema_GetColumnNames(conn, t).OrderBy(Function(c) c).ToArray
        Dim AM(), Dok() As String, Neu() As Type_FldVal = Nothing
        TypeFldVal_Set(Neu, "ID", "ZU-AM") : TypeFldVal_Set(Neu, "Adressaten-Konstellation", "0") : TypeFldVal_Set(Neu, "NachweiseSendenAn", "zoll@example.com")
        Using DB_Open(0, True, conn)
            ' The shipped column sets are captured before the columns are dropped. The rebuilt
            ' tables must match them again.
            AM = Spalten("AM") : Dok = Spalten("Document").Concat(Spalten("DocumentDetails")).ToArray ' as they ship
            Table_ExecuteNonQuery(conn, "ALTER TABLE AM DROP COLUMN NachweiseSendenAn") ' the older layout
            Table_ExecuteNonQuery(conn, "ALTER TABLE Document DROP COLUMN Maskenname")
        End Using
        ' Round 1 upgrades the older layout and inserts the row ZU-AM. Round 2 upgrades again and
        ' must keep both the columns and that row.
        For Runde As Integer = 1 To 2
            IO.File.WriteAllText(Ini, "")
            Antworten("Yes")
            mf = Hauptfenster()
            mf.Show()
            Using DB_Open(0, True, conn)
                Assert.Equal(AM, Spalten("AM"))
                Assert.Equal({"ID"}, COMDBSchema.Schema_GetPrimaryKeyColumnNames(conn, "AM"))
                Assert.Equal(Dok, Spalten("Document").Concat(Spalten("DocumentDetails")))
                If Runde = 1 Then Table_RecInsert(conn, "AM", Neu, False, False, Nothing) Else Assert.Equal(1, Table_Select(conn, "SELECT * FROM AM WHERE ID = 'ZU-AM'").Rows.Count)
            End Using
            ' The window opened in round 2 stays open, because the steps below use its dock panel.
            If Runde = 1 Then mf.Close()
        Next
        ' Its sending is logged, though the rebuilt table leaves Vorgangsnummer empty (no default).
        WinFunctions.OEM_SendungsProtokollUpdate(New List(Of Type_SaveProt) From {New Type_SaveProt With {.ID = "ZU-AM", .Ok = True}}, True, True)
        Using DB_Open(0, True, conn)
            ' The logged row exists, and its Vorgangsnummer reads back as the Long 0.
            Assert.Equal(0L, Table_Select(conn, "SELECT Vorgangsnummer FROM AMProtokoll WHERE IDMain = 'ZU-AM'").Rows(0)(0))
        End Using
        ' A form of the form list saves as a document again.
        WinFunctions.OEM_FormularOpenLocal("UZ", mf.frmMDI, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, Nothing, False)
        Dim w As WinFormular = mf.frmMDI.Documents.OfType(Of WinFormular).Single
        w.F.RecDef(w.F.RecPtr).DokumentName = "ZU nach Upgrade"
        ' Saving asks a question, which is answered with the button starting with "Archivieren".
        Antworten("Archivieren")
        w.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
        Using DB_Open(0, True, conn)
            ' The saved document is found through Maskenname, the column the upgrade restored.
            Assert.Equal(1, Table_Select(conn, "SELECT * FROM Document WHERE Maskenname = 'UZ' AND Satzname = 'ZU nach Upgrade'").Rows.Count)
        End Using
        Antworten("Yes")
        w.Close()
        mf.Close()
    End Sub

    ''' <summary>The customs job sends a declaration of status "00" once; its send fails here (no Edi4All), so it gets "97".</summary>
    <Fact>
    Public Sub Customs_SendsADeclarationOnce_AndSetsItsStatus()
        Einloggen("AESNORMAL")
        Dim conn As New Type_Conn, am() As Type_FldVal = Nothing, ID As String = "ZOLL" & Now.Ticks
        ' Each entry is split at "=" into field and value. "XML=" yields an empty value.
        For Each c As String In {"ID=" & ID, "Zollstatus=00", "Firmennummer=04711", "PartnerNr=FVN", "Anmelder=Muster", "Username=TEST", "Bezugsnummer=RE1", "XML="}
            TypeFldVal_Set(am, c.Split("="c)(0), c.Split("="c)(1))
        Next
        ' This connection is opened outside a Using block. It stays open for the polls in Warten
        ' and the checks after the window is disposed.
        DB_Open(0, False, conn)
        Table_RecInsert(conn, "AESDEMO", am, False, False, Nothing)
        Using w As New LorleLio.WinCustoms
            w.Show()
            ' The test waits at most 3000 ms for the status to leave "00". The assert below then
            ' requires exactly "97".
            Warten(Function() CString(Zeilen(conn, "AESDEMO", "ID", ID)(0)("Zollstatus")) <> "00", 3000)
        End Using
        Assert.Equal("97", CString(Zeilen(conn, "AESDEMO", "ID", ID)(0)("Zollstatus")))
        Using DB_Open(DB_HDL_CUSTOMS, True, conn)
            ' Assert.Single shows that the declaration produced exactly one message in the customs
            ' database, so it was sent only once.
            Assert.Single(Zeilen(conn, "Nachrichten", "IDAM", ID))
        End Using
    End Sub

    <Fact>
    Public Sub Closing_AnsweredNo_KeepsTheFilesThatTheEndDeletes()
        Einloggen("AESNORMAL")
        Dim mf As LorleLio.MainForm = Hauptfenster()
        mf.Show()
        Dim Datei As String = IO.Path.GetTempFileName()
        ' Answering No must keep both the window and the file. Only the confirmed end deletes the
        ' files in FILE_LIST_DELETE.
        WINModuleGlobals.FILE_LIST_DELETE.Add(Datei) ' as a shown PDF adds its temporary file
        Antworten("No")
        mf.Close()
        Assert.False(mf.IsDisposed)
        Assert.True(IO.File.Exists(Datei))
        Antworten("Yes")
        mf.Close()
        Assert.False(IO.File.Exists(Datei))
    End Sub

End Class
