Imports GarlaVex.ComCompliance

' Sanction-list checks (WinCompliance, ComCompliance) on the sample lists of COMPLIANCE.sql, behind the login with the
' compliance licence; and the goods catalogue (WinWarenkatalog). Needs the SQL Server stand-in.
Public Class ComplianceTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so this setup runs before each one.
    ''' Globals that a test changes (the module rows, Systemzeit, UserKennung) are set again here
    ''' before the next test.
    ''' </summary>
    Public Sub New()
        StandIn.Prepare()
        ' UserKennung "TEST" matters later: the session queries filter on Sachbearbeiter = 'TEST'.
        ' The entity-list test switches it to "ZEIT" to stay out of those readings.
        glb_Par.User = "1" : glb_Par.UserKennung = "TEST" : glb_Par.Firmen_Nummer = "05000" : glb_Par.LizenzNummer = "4711000001"
        glb_Par.ProgrammStatus = 0 : glb_Par.DemoOnly = False : glb_Par.Systemzeit = Now : glb_Par.RecMarkDefault.UserInsert = glb_Par.User
        ' A one-row module table with the COMPLIANCE row and an empty Grenzdatum. The licence test
        ' clears these rows and then gets the "Test-Phase beendet" message, so this row is what
        ' lets the checks return results.
        Dim m As New DataTable
        m.Columns.Add("Modulname") : m.Columns.Add("Grenzdatum")
        m.Rows.Add("COMPLIANCE", Nothing)
        glb_Par.ProgrammModule = m
        ' The flag is computed from ProgrammModule here, once. Changing the table later does not
        ' change the flag, which is why the licence test calls Modul_ComplianceFreigeschaltet
        ' again after clearing the rows.
        glb_ComplianceFreigeschaltet = Modul_ComplianceFreigeschaltet()
        ' Each test starts with a new, empty FILE_LIST_DELETE list.
        WINModuleGlobals.FILE_LIST_DELETE = New List(Of String)
    End Sub

    ''' <summary>Runs act, closing each message box it shows (as the user's OK); returns their texts.</summary>
    Private Shared Function Messages(ByVal act As Action) As List(Of String)
        ' A WinForms Timer ticks on the UI thread, and the modal loop of a box shown inside act
        ' keeps pumping messages, so the handler runs while act is still blocked. The texts are
        ' collected in the order the boxes were closed; a run that shows no box gives an empty
        ' list.
        Dim shown As New List(Of String)
        ' Disposing the timer at the end of the Using stops it, so it cannot close boxes that the
        ' caller's later code shows.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' ToList takes a snapshot because Close removes forms from
                                   ' OpenForms during the loop. Only forms whose runtime type is
                                   ' named MessageBoxForm are answered; any other dialog stays
                                   ' open and would keep act blocked.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                       ' The text is read through reflection from the private
                                       ' instance field msgbox_text. If the field were missing,
                                       ' GetField would return Nothing and the call on it would
                                       ' throw, failing the test.
                                       shown.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   Next
                               End Sub
            ' The timer is started before act because act blocks inside the modal box; started
            ' afterwards, it would only tick once act had already returned.
            t.Start()
            act()
        End Using
        Return shown
    End Function

    ''' <summary>
    ''' Find with True searches nested containers, so controls on tab pages and group boxes are
    ''' found from the window itself. OfType drops same-named controls of another type, and First
    ''' throws InvalidOperationException when nothing matches, so a renamed control fails the test
    ''' at once.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal w As Control, ByVal Name As String) As T
        Return w.Controls.Find(Name, True).OfType(Of T).First
    End Function

    ''' <summary>Runs act, answering the remark dialog (WinInput) it shows with Text.</summary>
    Private Shared Sub Remark(ByVal Text As String, ByVal act As Action)
        ' Uses the same timer scheme as Messages, but for WinInput dialogs. Every tick answers
        ' every open WinInput, so several prompts raised by act all get the same text; if none
        ' appears, act simply runs.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As WinInput In Application.OpenForms.OfType(Of WinInput).ToList
                                       Ctl(Of TextBox)(f, "TextBox1").Text = Text
                                       Ctl(Of Button)(f, "Button1").PerformClick()
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
    End Sub

    ''' <summary>Compliance_SingleCheck as the window calls it (all lists, limit 0.2); its result code is returned in Anzahl.</summary>
    Private Shared Function Check(ByVal Name As String, Optional ByVal Strasse As String = "", Optional ByVal Ort As String = "", Optional ByVal Land As String = "",
                                  Optional ByVal Organisationen As Boolean = True, Optional ByVal GoodGuys As DataTable = Nothing) As Type_ComplianceSingleCheckErg
        ' e is passed into Compliance_SingleCheck, which fills BestFinds for the tests to read.
        ' The function's return value is stored in e.Anzahl, so Anzahl here holds a
        ' COMPLIANCE_CHECKERG_* code, not a count. Of the Boolean flags, only Organisationen comes
        ' from the caller; the others are fixed at True.
        Dim e As New Type_ComplianceSingleCheckErg, conn As New Type_Conn
        ' The object DB_Open returns is disposed only after the check has finished, so the
        ' connection stays open for the whole call.
        Using DB_Open(DB_HDL_COMPLIANCE, True, conn)
            e.Anzahl = Compliance_SingleCheck(conn, "Compliance_IndexName", 0, "", Name, "U", Nothing, Strasse, "", Ort, Land, "", True, True, Organisationen, True, True, True, True, 100, 0.2, e, Nothing, GoodGuys, Nothing)
        End Using
        Return e
    End Function

    <Fact>
    Public Sub SingleCheck_NameOnTheList_IsAHitWithProtocol_OtherNamesAreNot()
        ' OEM_OpenCompliance returns nothing, so the window is taken as the last WinCompliance in
        ' OpenForms. The Using disposes it when the test ends.
        WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", Nothing, Nothing)
        Using w As WinCompliance = Application.OpenForms.OfType(Of WinCompliance).Last
            Dim txtName As TextBox = Ctl(Of TextBox)(w, "txtName")
            txtName.Text = "Boris Beispielow"
            ' The assertion compares the whole list, so exactly one message box must appear. A hit
            ' also leaves a WinPDF protocol window open.
            Assert.Equal({"Ähnlichkeit gefunden."}, Messages(Sub() w.Call_Fkt(80000)))
            Dim pdf As WinPDF = Application.OpenForms.OfType(Of WinPDF).Last
            Assert.True(IO.File.Exists(pdf.FullPath))
            ' Closing the protocol asks whether to archive it; Messages closes that box as the
            ' user's OK, and again exactly one box is expected.
            Assert.Equal({"Das Dokument wurde noch nicht archiviert, jetzt archivieren ?"}, Messages(AddressOf pdf.Close))
            Dim conn As New Type_Conn
            Using DB_Open(DB_HDL_DATA, True, conn)
                ' The newest session of user TEST is the first row when sorted by ID descending.
                ' Rows(0) throws if the check stored no session.
                Dim s As DataRow = Table_Select(conn, "SELECT * FROM Compliance_CheckList WHERE Sachbearbeiter = 'TEST' ORDER BY ID DESC").Rows(0)
                Assert.Equal("Boris Beispielow", s("Prüfdaten"))
                Dim hits As DataTable = Table_Select(conn, "SELECT * FROM Compliance_CheckListHits WHERE IDMain = '" & CStr(s("ID")) & "'")
                ' Hits belong to a session through IDMain = session ID. Single requires exactly
                ' one hit row, and a freshly stored hit carries COMPLIANCE_STATUS_ERR, which is
                ' the status the later tests treat as still open.
                Assert.Equal(COMPLIANCE_STATUS_ERR, CInt(hits.Rows.Cast(Of DataRow).Single()("Status")))
            End Using
            txtName.Text = "Anna Unbekannt"
            Assert.Equal({"Keine Ähnlichkeit gefunden."}, Messages(Sub() w.Call_Fkt(80000)))
            ' Without a name of two letters the check is not offered; run anyway, it finds nothing.
            txtName.Text = ""
            ' Single also proves there is exactly one menu item with this text. The menu state
            ' does not stop Call_Fkt, which the next line relies on.
            Assert.False(Ctl(Of MenuStrip)(w, "COMPLIANCE_CHECK1").Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Einzelprüfung").Enabled)
            Assert.Equal({"Keine Ähnlichkeit gefunden."}, Messages(Sub() w.Call_Fkt(80000)))
        End Using
    End Sub

    <Fact>
    Public Sub SingleCheck_WithoutLicenceOrDemo_GivesNoResult()
        ' Removing the COMPLIANCE row and then recomputing the flag is what revokes the licence.
        ' The constructor rebuilds the table for the next test.
        glb_Par.ProgrammModule.Rows.Clear()
        glb_ComplianceFreigeschaltet = Modul_ComplianceFreigeschaltet()
        WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", Nothing, Nothing)
        Using w As WinCompliance = Application.OpenForms.OfType(Of WinCompliance).Last
            Ctl(Of TextBox)(w, "txtName").Text = "Boris Beispielow"
            ' The only message is the test-phase notice, so no similarity result is shown at all.
            Assert.Equal({"Ergebnis nicht verfügbar, da Test-Phase beendet"}, Messages(Sub() w.Call_Fkt(80000)))
        End Using
    End Sub

    <Fact>
    Public Sub Matching_ExactReorderedAndNearNamesHit_FarOnesDoNot()
        ' Name, street, city and country are all given, so the address comparison below has values
        ' to work with.
        Dim e = Check("Boris Beispielow", "Musterweg 1", "Fiktivgrad", "Utopien")
        Assert.Equal(COMPLIANCE_CHECKERG_NOTOK, e.Anzahl)
        ' The best find is checked by list code, entity id as text, and the first listed name
        ' spelling.
        Assert.Equal({"EU_CFSP", "9001", "BEISPIELOW, BORIS"}, {e.BestFinds(0).List_Code, CStr(e.BestFinds(0).Entity_Id), e.BestFinds(0).Names(0).Name})
        ' The name norm grows with closeness and is compared to six decimals. An exact name scores
        ' 99, the reordered "surname, first name" form also scores 99, and one changed letter (w
        ' to v) scores 94, so that letter costs 5 points.
        Assert.Equal(99.0, e.BestFinds(0).Names(0).Norm, 6)
        ' The listed address: city and country match, the street nearly (house number not compared).
        Dim a = e.BestFinds(0).Addresses.Single
        ' The address norms work the other way from the name norm: 0.0 means equal. City and
        ' country are exactly equal, while the street lies within 0.05.
        Assert.Equal({0.0, 0.0}, {a.Norm_City, a.Norm_Country})
        Assert.InRange(a.Norm_Street, 0.0, 0.05)
        Assert.Equal(99.0, Check("Beispielow, Boris").BestFinds(0).Names(0).Norm, 6)
        Assert.Equal(94.0, Check("Boris Beispielov").BestFinds(0).Names(0).Norm, 6)
        ' Two changed letters fall below the 0.2 limit and give the OK code. So do an unlisted
        ' name and a purely numeric input.
        Assert.Equal(COMPLIANCE_CHECKERG_OK, Check("Borys Beyspielow").Anzahl)
        Assert.Equal(COMPLIANCE_CHECKERG_OK, Check("Anna Unbekannt").Anzahl)
        Assert.Equal(COMPLIANCE_CHECKERG_OK, Check("12345").Anzahl)
        ' An organisation is not found when only persons are checked.
        Assert.Equal("EXEMPLA TRADING LTD", Check("Exempla Trading").BestFinds(0).Names(0).Name)
        ' The same input with Organisationen False skips organisation entries and yields the OK
        ' code.
        Assert.Equal(COMPLIANCE_CHECKERG_OK, Check("Exempla Trading", Organisationen:=False).Anzahl)
    End Sub

    <Fact>
    Public Sub Matching_SpecialCharactersOfTheListAreWrittenAsTheSonderzeichenTabelleSays()
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_COMPLIANCE, True, conn)
            ' The US_DPL index is rebuilt from its list. WholeNameNorm then holds the umlaut
            ' written as UE, the way the Sonderzeichen table maps it.
            Compliance_ImportToIndexList(conn, True, "US_DPL")
            Assert.Equal("MUEHLENFIKTIV HANDELS GMBH", Table_Select(conn, "SELECT WholeNameNorm FROM Compliance_IndexName WHERE List_Code = 'US_DPL'").Rows(0)(0))
        End Using
        ' Input spelled with UE reaches that entry, and the reported name keeps the umlaut as the
        ' list has it.
        Assert.Equal("MÜHLENFIKTIV HANDELS GMBH", Check("Muehlenfiktiv Handels GmbH").BestFinds(0).Names(0).Name)
        ' Accented letters of the list: found written plainly and as listed.
        Assert.Equal(99.0, Check("Jose Ejemplo Garcia").BestFinds(0).Names(0).Norm, 6)
        Assert.Equal("JOSÉ EJEMPLO GARCÍA", Check("José Ejemplo García").BestFinds(0).Names(0).Name)
    End Sub

    <Fact>
    Public Sub GoodGuy_RatedHitIsNoLongerOpen_AndTheAddressNoLongerReported()
        Const Name As String = "Felix Fantasio", Strasse As String = "Gutweg 5"
        ' The hit found here is stored as a single-check session with limit 0.2.
        ' Compliance_SaveSession returns the session key that Compliance_SaveHits files the hits
        ' under.
        Dim e = Check(Name, Strasse)
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim Main As String = Compliance_SaveSession(conn, COMPLIANCE_CHECK_SINGLE, 15, 3, Name, 1, 0.2)
            Compliance_SaveHits(conn, e, Main, 0.2)
        End Using
        ' The lambda queries again on each call, so it counts the open hits of the name as they
        ' are at that moment.
        Dim Offen = Function() WinCompliance.GetListUncheckedItems(DB_HDL_DATA, 0).Select("Name = '" & Name & "'").Length
        Assert.Equal(1, Offen())
        ' GetIDList is asked for this name and street, and the last returned row supplies the hit
        ' ID and its IDMain for the rating.
        Dim hit As DataRow = WinCompliance.Compliance_GetIDList(DB_HDL_DATA, 0, Name, Strasse, "", "", "").Rows.Cast(Of DataRow).Last
        Try
            ' SaveCheckErg returns the status it stored. Rating the hit OK also creates the
            ' GoodGuys entry that Compliance_GetGuys reads below and that Finally removes.
            Assert.Equal(COMPLIANCE_STATUS_CHECKED_OK, WinCompliance.SaveCheckErg(DB_HDL_DATA, 0, CStr(hit("ID")), COMPLIANCE_STATUS_CHECKED_OK, "TEST", Now, "", Name, Strasse, "", "", "", "", CStr(hit("IDMain")), True))
            Assert.Equal(0, Offen())
            Using DB_Open(DB_HDL_DATA, True, conn)
                Dim Good As DataTable = Compliance_GetGuys(conn, "Compliance_GoodGuys")
                ' The GoodGuy entry is matched on name and street together: the same pair gives
                ' COMPLIANCE_CHECKERG_ISGOODGUY, while another street gives NOTOK again.
                Assert.Equal(COMPLIANCE_CHECKERG_ISGOODGUY, Check(Name, Strasse, GoodGuys:=Good).Anzahl)
                Assert.Equal(COMPLIANCE_CHECKERG_NOTOK, Check(Name, "Andere Strasse 1", GoodGuys:=Good).Anzahl)
            End Using
        Finally
            Using DB_Open(DB_HDL_DATA, True, conn)
                ' The entry is found by a hash of the same field order used when checking
                ' (reference, name, street, and so on). Finally runs even after a failed
                ' assertion, so a leftover entry cannot turn later checks of this name into
                ' ISGOODGUY.
                Compliance_DeleteGuys(conn, New List(Of Object) From {Compliance_MakeItemHashCode("", Name, Strasse, "", "", "", "")}, "Compliance_GoodGuys")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub ListCheck_OfASavedCsvSource_ReportsAndStoresTheListedAddresses()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath, "ComplianceTests")
        IO.Directory.CreateDirectory(dir)
        ' Five semicolon-separated lines whose columns follow the positions in Felder (1 to 5).
        ' The first, third and fifth lines are on the sample lists, which is where the 3 expected
        ' hits come from.
        IO.File.WriteAllLines(IO.Path.Combine(dir, "adressen.csv"), {"Exempla Trading Ltd;Hafenstrasse 99;;Port Fiktiv;Utopien", "Anna Unbekannt;Lindenweg 2;12345;Irgendwo;Deutschland", "Boris Beispielow;Musterweg 1;10101;Fiktivgrad;Utopien",
                                                                    "Beispiel Baeckerei GmbH;Markt 1;54321;Musterstadt;Deutschland", "Felix Fantasio;Traumallee 3;;Traumstadt;Utopien"})
        ' The source as WINDataSource saves it: local flag | table (none for a file) | file.
        Dim fl() As Type_FldVal = Nothing, conn As New Type_Conn, wh() As Type_FldVal = Nothing
        ' The LIKE filter matches every COMPLIANCE_ config row. The rows are deleted before the
        ' insert, so the window offers only this source, and deleted again in Finally.
        TypeFldVal_Set(wh, "VorgangsID", "COMPLIANCE_%", W(7000), " LIKE ")
        For Each nv In {({"VorgangsID", "COMPLIANCE_0"}), ({"Beschreibung", "Adressen (CSV)"}), ({"Schema", "1||" & IO.Path.Combine(dir, "adressen.csv")}),
                        ({"Felder", "Firmenname(1);Straße(2);Zip-Code(3);Ort(4);Land(5)"}), ({"Firmennummer", "05000"})}
            TypeFldVal_Set(fl, nv(0), nv(1))
        Next
        TypeFldVal_Set(fl, "Typ", 1, W(7001))
        Using DB_Open(DB_HDL_DATA, True, conn)
            ' Delete, then insert. The source grid then shows the file's five lines, one row each.
            Table_RecDelete(conn, TBL.TBL_COM_CONFIG, wh)
            Table_RecInsert(conn, TBL.TBL_COM_CONFIG, fl, False, False, Nothing)
        End Using
        Try
            WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", Nothing, Nothing)
            Using w As WinCompliance = Application.OpenForms.OfType(Of WinCompliance).Last
                ' The list check runs against the list-check tab, so that tab is selected before
                ' Call_Fkt.
                Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "TabPageListenpruefung")
                Assert.Equal(5, Ctl(Of DataGridView)(w, "dgvDataSource").Rows.Count)
                Dim shown = Messages(Sub() w.Call_Fkt(81000))
                ' Several boxes can appear during the run; only the last one, the summary with the
                ' hit count, is compared.
                Assert.Equal("Ähnlichkeiten gefunden, 3 Treffer.", shown.Last)
                Dim Ergebnis As DataGridView = Ctl(Of DataGridView)(w, "dgvErgebnisListe")
                ' In the first result row, cell 1 holds the input text as read from the file and
                ' cell 2 the listed name in capitals.
                Assert.Equal({"Exempla Trading Ltd", "EXEMPLA TRADING LTD"}, {Ergebnis.Rows(0).Cells(1).Value, Ergebnis.Rows(0).Cells(2).Value})
                ' Closing the protocol raises the archive question; Messages answers it.
                Messages(AddressOf Application.OpenForms.OfType(Of WinPDF).Last.Close)
            End Using
            Using DB_Open(DB_HDL_DATA, True, conn)
                Dim s As DataRow = Table_Select(conn, "SELECT * FROM Compliance_CheckList WHERE Sachbearbeiter = 'TEST' ORDER BY ID DESC").Rows(0)
                ' The newest TEST session is stored as a multi check with 3 hits.
                Assert.Equal({COMPLIANCE_CHECK_MULTI, 3}, {CInt(s("Prüfart")), CInt(s("Anzahl Treffer"))})
                ' The hits, ordered by ID, carry the street column of the first, third and fifth
                ' file lines in file order.
                Assert.Equal({"Hafenstrasse 99", "Musterweg 1", "Traumallee 3"}, Table_Select(conn, "SELECT Strasse FROM Compliance_CheckListHits WHERE IDMain = '" & CStr(s("ID")) & "' ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
            End Using
        Finally
            Using DB_Open(DB_HDL_DATA, True, conn)
                Table_RecDelete(conn, TBL.TBL_COM_CONFIG, wh)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' A new CSV source on a file of the one line Zeile (Optionen, "<Neue Datenquelle festlegen>"): Tippen types into its field grid,
    ''' closing the window saves it under the description Name. Returns its stored field list; the source is deleted again.
    ''' </summary>
    Private Shared Function NeueCsvQuelle(ByVal Zeile As String, ByVal Name As String, ByVal Tippen As Action(Of DataGridView)) As String
        ' wh selects the config row by its Beschreibung, that is, by the name the remark prompt
        ' will be answered with.
        Dim Datei As String = IO.Path.Combine(IO.Path.GetTempPath, "ComplianceTests", "neu.csv"), conn As New Type_Conn, wh() As Type_FldVal = Nothing
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Datei))
        IO.File.WriteAllLines(Datei, {Zeile})
        TypeFldVal_Set(wh, "Beschreibung", Name)
        Try
            WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", Nothing, Nothing)
            ' The window is not put in a Using: closing it is the step that saves the source, and
            ' Close already disposes a form shown without ShowDialog.
            Dim w As WinCompliance = Application.OpenForms.OfType(Of WinCompliance).Last
            Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "TabPageOptions")
            ' Choosing this item starts a new source, which enables the group box whose controls
            ' are set next.
            Ctl(Of ComboBox)(w, "cmbDataSourceSelect").SelectedItem = "<Neue Datenquelle festlegen>"
            Dim grp As GroupBox = Ctl(Of GroupBox)(w, "Datenquelle für Sanktionslistenprüfung bestimmen")
            Ctl(Of ComboBox)(grp, "cmbDataSource").SelectedItem = WINDataSource.DATASOURCE_CSV
            Ctl(Of TextBox)(grp, "txtDataSourceOpenString").Text = Datei
            ' The caller's action gets the field grid after the CSV type and file path are set, so
            ' the grid's rows exist to be typed into.
            Tippen(Ctl(Of DataGridView)(grp, "dgvDataSource"))
            ' Closing raises the description prompt; Remark answers it with Name, which becomes
            ' the Beschreibung that wh looks up.
            Remark(Name, AddressOf w.Close) ' closing saves the source under the description asked for
            Using DB_Open(DB_HDL_DATA, True, conn)
                ' The value is computed before Finally deletes the row, so the caller still
                ' receives it. Rows(0) throws when nothing was saved.
                Return CStr(Table_Select(conn, TBL.TBL_COM_CONFIG, False, Nothing, wh).Rows(0)("Felder"))
            End Using
        Finally
            Using DB_Open(DB_HDL_DATA, True, conn)
                Table_RecDelete(conn, TBL.TBL_COM_CONFIG, wh)
            End Using
        End Try
    End Function

    ''' <summary>The positions typed into a new CSV source's field grid, the last (Land) too, are stored with it.</summary>
    <Fact>
    Public Sub DataSource_NewCsvSource_StoresEveryTypedPosition()
        ' Felder lists "Feldname(position)" joined by ";" and only for fields given a position.
        ' The file's column 3 has no typed field and is absent from the result.
        Assert.Equal("Firmenname(1);Straße(2);Ort(4);Land(5)", NeueCsvQuelle("Exempla Trading Ltd;Hafenstrasse 99;;Port Fiktiv;Utopien", "Adressen neu",
            Sub(g)
                For Each fp In {"Firmenname=1", "Straße=2", "Ort=4", "Land=5"} ' each typed, the cell left
                    ' The row is found by its Feldname cell, and its Position cell becomes
                    ' current, as if the user had clicked it.
                    g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Feldname").Value) = fp.Split("="c)(0)).Cells("Position")
                    ' EndEdit commits the typed value the way leaving the cell does.
                    g.BeginEdit(True) : g.EditingControl.Text = fp.Split("="c)(1) : g.EndEdit()
                Next
            End Sub))
    End Sub

    ''' <summary>The last position (ISO-Code) typed into a new CSV source's field grid and ended with Return is stored when the window is closed.</summary>
    <Fact>
    Public Sub DataSource_LastPositionEndedWithReturn_IsStored()
        ' Each row gets its index + 1, so the expected ending means the grid's last two rows are
        ' Land and ISO-Code, at 7 and 8 of the file's eight columns.
        Assert.EndsWith(";Land(7);ISO-Code(8)", NeueCsvQuelle("Exempla Trading Ltd;;;Hafenstrasse 99;;Port Fiktiv;Utopien;UT", "Adressen ISO",
            Sub(g)
                For i As Integer = 0 To g.Rows.Count - 1
                    g.CurrentCell = g.Rows(i).Cells("Position")
                    g.BeginEdit(True) : g.EditingControl.Text = (i + 1).ToString
                    ' Every row except the last is committed; the last stays in edit mode so that
                    ' only the Return key can end it.
                    If i < g.Rows.Count - 1 Then g.EndEdit()
                Next
                ' SendWait delivers Enter to the focused editing control and waits until it has
                ' been processed, before the window is closed.
                g.EditingControl.Focus() : SendKeys.SendWait("{ENTER}") ' Return, as the user ends the last line
            End Sub))
    End Sub

    ''' <summary>A comment typed into a check's "Kommentar" cell of the overview is stored with the check.</summary>
    <Fact>
    Public Sub Overview_CommentTypedIntoTheList_IsStored()
        WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", Nothing, Nothing)
        Using w As WinCompliance = Application.OpenForms.OfType(Of WinCompliance).Last
            Ctl(Of TextBox)(w, "txtName").Text = "Exempla Trading Ltd"
            ' The organisation name produces a hit, so a check session and a protocol PDF are
            ' created.
            Assert.Equal({"Ähnlichkeit gefunden."}, Messages(Sub() w.Call_Fkt(80000)))
            Messages(AddressOf Application.OpenForms.OfType(Of WinPDF).Last.Close)
            Ctl(Of TabControl)(w, "TabControl1").SelectedTab = Ctl(Of TabPage)(w, "TabPageListe")
            ' With the filter cleared, the grid also lists the session just created.
            w.Call_Fkt(82000) ' "Filter aufheben"
            Dim Liste As DataGridView = Ctl(Of DataGridView)(w, "Compliance_CheckList")
            ' Other tests may leave sessions with the same Prüfdaten, so First picks whichever
            ' comes first in grid order. The assertion below reads back that row's ID, not a fixed
            ' one.
            Liste.CurrentCell = Liste.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Prüfdaten").Value) = "Exempla Trading Ltd").Cells("Kommentar")
            ' The database is read right after EndEdit, while the window is still open, so the
            ' comment must be written when the edit is committed.
            Liste.BeginEdit(True) : Liste.EditingControl.Text = "Rückfrage läuft" : Liste.EndEdit()
            Dim conn As New Type_Conn
            Using DB_Open(DB_HDL_DATA, True, conn)
                Assert.Equal("Rückfrage läuft", Table_Select(conn, "SELECT Kommentar FROM Compliance_CheckList WHERE ID = '" & CStr(Liste.CurrentRow.Cells("ID").Value) & "'").Rows(0)(0))
            End Using
        End Using
    End Sub

    ''' <summary>The text of a PDF's first page as its content stream writes it.</summary>
    Private Shared Function PdfText(ByVal Datei As String) As String
        ' GetPageContent gives the raw content stream of page 1, decoded here with code page 1252.
        ' PDF literal strings sit in parentheses, which is why the assertions look for
        ' "(84713000)".
        Return Text.Encoding.GetEncoding(1252).GetString(New iTextSharp.text.pdf.PdfReader(Datei).GetPageContent(1))
    End Function

    ''' <summary>The goods number list of the SOVA tab is a PDF with its header and the goods found.</summary>
    <Fact>
    Public Sub Catalogue_SovaGoodsNumberList_IsAPdfWithHeaderAndGoods()
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, False)
        Using k As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
            ' Index 1 is the second tab page, the one the summary calls the SOVA tab.
            Ctl(Of TabControl)(k, "TabControl1").SelectedIndex = 1
            k.Call_Fkt(15005, -1, "")
            ' "847130" is a prefix of 84713000, the goods number expected in the PDF.
            Ctl(Of TextBox)(k, "txtWarennummer").Text = "847130"
            ' The boxes shown while the list is made are closed, leaving the WinPDF window to read
            ' from.
            Messages(Sub() k.Call_Fkt(15006, -1, ""))
            Dim pdf As WinPDF = Application.OpenForms.OfType(Of WinPDF).Last
            Dim Inhalt As String = PdfText(pdf.FullPath)
            Assert.Contains("Warennr.", Inhalt)
            Assert.Contains("(84713000)", Inhalt)
            Messages(AddressOf pdf.Close)
        End Using
    End Sub

    <Fact>
    Public Sub Catalogue_SearchFindsTheGoodsNumber_AndASavedLayoutReopens()
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, False)
        Dim w As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
        Dim tv As TreeView = Ctl(Of TreeView)(w, "TreeView1")
        ' The root's direct children are the 21 sections.
        Assert.Equal(21, tv.Nodes(0).Nodes.Count) ' sections I-XXI
        ' Chapter 01 is found inside section I; selecting it fills dgvSOVA with that chapter's two
        ' goods.
        tv.Nodes.Find("I", True).Single.Expand()
        tv.SelectedNode = tv.Nodes.Find("01", True).Single
        Dim sova As DataGridView = Ctl(Of DataGridView)(w, "dgvSOVA")
        Assert.Equal(2, sova.Rows.Count)
        Ctl(Of TabControl)(w, "TabControl1").SelectedIndex = 1
        w.Call_Fkt(15005, -1, "")
        ' Typing a six-digit prefix narrows the grid to a single row. Single proves there is one,
        ' and its cells in column order are code, unit and description.
        Ctl(Of TextBox)(w, "txtWarennummer").Text = "010129"
        Assert.Equal({"01012910", "p/st", "Pferde zum Schlachten"}, sova.Rows.Cast(Of DataGridViewRow).Single.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
        ' The layout is saved under the name "Test"; the reopened window shows it as option
        ' "SOVAKATALOG_Test" in group 23.
        w.Call_Fkt(15002, -1, "Test")
        w.Call_Fkt(15012, -1, "")
        w.Close()
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, False)
        Dim w2 As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
        Try
            Dim tv2 As TreeView = Ctl(Of TreeView)(w2, "TreeView1")
            Assert.False(tv2.Nodes.Find("I", True).Single.IsExpanded)
            ' The first combo box of the SOVAKATALOG tool strip lists the saved layout names.
            Assert.Contains("Test", w2.Controls.Find("SOVAKATALOG", True).OfType(Of ToolStrip).SelectMany(Function(t) t.Items.OfType(Of ToolStripComboBox)).First.Items.Cast(Of String))
            w2.Call_Fkt(15002, 1, "")
            Assert.True(tv2.Nodes.Find("I", True).Single.IsExpanded)
            ' After this call Options_ReadNames finds no "SOVAKATALOG_Test" option.
            w2.Call_Fkt(15009, -1, "")
            Assert.Empty(Options_ReadNames(23, "SOVAKATALOG_Test", True).Rows)
        Finally
            ' The option is deleted even after a failed assertion, so a rerun starts without it.
            Options_Delete(23, "SOVAKATALOG_Test", True)
            w2.Close()
        End Try
    End Sub

    <Fact>
    Public Sub BadGuy_ConfirmedHitIsReported_UntilDeletedFromTheList()
        Const Name As String = "Boris Beispielow"
        WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", Nothing, Nothing)
        Using win As WinCompliance = Application.OpenForms.OfType(Of WinCompliance).Last
            Ctl(Of TextBox)(win, "txtName").Text = Name
            ' A new check of the name stores a session whose hit is still unrated, and its
            ' protocol is closed.
            Messages(Sub() win.Call_Fkt(80000))
            Messages(AddressOf Application.OpenForms.OfType(Of WinPDF).Last.Close)
            Try
                ' In the overview, after "Filter aufheben", the newest check of the name (its hit not yet rated): the hit confirmed, with a remark.
                Ctl(Of TabControl)(win, "TabControl1").SelectedTab = Ctl(Of TabPage)(win, "TabPageListe")
                Dim Filter As TextBox = Ctl(Of TextBox)(win, "TextBoxPruefDaten")
                ' A filter that matches nothing is set first; clearing it must empty the text box.
                Filter.Text = "Niemand"
                win.Call_Fkt(82000)
                Assert.Equal("", Filter.Text)
                Dim Liste As DataGridView = Ctl(Of DataGridView)(win, "Compliance_CheckList")
                ' Resetting the current cell to Nothing makes the next assignment a real change
                ' even when that row was already current.
                Liste.CurrentCell = Nothing
                Liste.CurrentCell = Liste.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Prüfdaten").Value) = Name).Cells("Prüfdaten")
                Dim Treffer As DataGridView = Ctl(Of DataGridView)(win, "Compliance_CheckListHits")
                ' The first hit of the selected session is rated through its Statustext cell.
                Treffer.CurrentCell = Treffer.Rows(0).Cells("Statustext")
                ' Setting "bestätigt" raises the remark prompt, answered with "Lieferstopp". The
                ' hit becomes COMPLIANCE_STATUS_CHECKED_NOTOK and a BadGuy row with that Bemerkung
                ' appears.
                Remark("Lieferstopp", Sub() Treffer.CurrentCell.Value = "bestätigt")
                Dim conn As New Type_Conn
                Using DB_Open(DB_HDL_DATA, True, conn)
                    Assert.Equal(COMPLIANCE_STATUS_CHECKED_NOTOK, CInt(Table_Select(conn, "SELECT Status FROM Compliance_CheckListHits WHERE ID = '" & CStr(Treffer.Rows(0).Cells("ID").Value) & "'").Rows(0)(0)))
                End Using
                ' Checked again, the name is reported from the BadGuy list; deleted from that list, it is a hit as before.
                Assert.Equal({"Daten NICHT ok., da bereits in BadGuy-Liste enthalten."}, Messages(Sub() win.Call_Fkt(80000)))
                Ctl(Of TabControl)(win, "TabControl1").SelectedTab = Ctl(Of TabPage)(win, "TabPageBadGuys")
                Dim Bad As DataGridView = Ctl(Of DataGridView)(win, "dgvBadGuys")
                ' String.Concat turns a Nothing cell value into "", so rows with an empty Name
                ' cell are compared instead of throwing.
                Dim Zeile As DataGridViewRow = Bad.Rows.Cast(Of DataGridViewRow).Single(Function(r) String.Concat(r.Cells("Name").Value) = Name)
                Assert.Equal("Lieferstopp", Zeile.Cells("Bemerkung").Value)
                Zeile.Selected = True
                ' The selected BadGuy row is removed, and the grid no longer shows the name.
                win.Call_Fkt(95000)
                Assert.DoesNotContain(Bad.Rows.Cast(Of DataGridViewRow), Function(r) String.Concat(r.Cells("Name").Value) = Name)
                Assert.Equal({"Ähnlichkeit gefunden."}, Messages(Sub() win.Call_Fkt(80000)))
                Messages(AddressOf Application.OpenForms.OfType(Of WinPDF).Last.Close)
            Finally
                Dim conn As New Type_Conn
                Using DB_Open(DB_HDL_DATA, True, conn)
                    ' The confirmed entry was stored with the name only, so its hash uses empty
                    ' other fields. If left behind, it would make every later check of this name
                    ' report the BadGuy message instead of a hit.
                    Compliance_DeleteGuys(conn, New List(Of Object) From {Compliance_MakeItemHashCode("", Name, "", "", "", "", "")}, "Compliance_BadGuys")
                End Using
            End Try
        End Using
    End Sub

    ''' <summary>An own description of a goods number, stored as the catalogue's list keeps them.</summary>
    Private Shared Sub EigeneBezeichnung(ByVal Kuerzel As String, ByVal Text As String)
        ' Each row gets a new GUID in "N" format (32 hex digits, no hyphens) as ID, with the
        ' language DE. No cleanup happens here; the calling tests delete by Kürzel.
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        For Each nv In {({"ID", Guid.NewGuid.ToString("N")}), ({"Kürzel", Kuerzel}), ({"Sprachcode", "DE"}), ({"Text", Text})}
            TypeFldVal_Set(fl, nv(0), nv(1))
        Next
        Using DB_Open(DB_HDL_DATA, True, conn)
            Table_RecInsert(conn, "Warenbezeichnungen", fl, False, False, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub Catalogue_OwnDescriptions_TakenOverCheckedPrintedAndDeleted()
        Dim conn As New Type_Conn
        ' 01019999 is not a catalogue number, so the check below must mark it.
        EigeneBezeichnung("01019999", "Nicht mehr im Katalog")
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, False)
        Dim k As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
        Dim Eigene As DataGridView = Ctl(Of DataGridView)(k, "dgvWBez")
        ' The lambda searches the grid on each call, so it sees rows added or removed in between;
        ' SingleOrDefault gives Nothing for a code no longer listed.
        Dim Zeile = Function(Code As String) Eigene.Rows.Cast(Of DataGridViewRow).SingleOrDefault(Function(r) String.Concat(r.Cells("Code").Value) = Code)
        Try
            ' A number of the catalogue (all chapters while the root is selected) taken over with its text.
            Ctl(Of TabControl)(k, "TabControl1").SelectedIndex = 1
            Dim sova As DataGridView = Ctl(Of DataGridView)(k, "dgvSOVA")
            ' Only the one selected catalogue row is taken over.
            sova.ClearSelection()
            sova.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Code").Value) = "84713000").Selected = True
            k.Call_Fkt(15007, -1, "")
            ' The taken-over row carries the catalogue's description of 84713000.
            Assert.Equal("Tragbare Datenverarbeitungsmaschinen bis 10 kg", Zeile("84713000").Cells("Bezeichnung").Value)
            ' The check marks the number the catalogue no longer has.
            Assert.Equal({"Es wurden nicht mehr gültige Warennummern gefunden. Bitte entfernen Sie die gelb markierten Warenbezeichnungen aus der Liste."}, Messages(Sub() k.Call_Fkt(15004, -1, "")))
            ' Invalid numbers are marked by a yellow back colour on the Code cell; the valid
            ' number keeps another colour.
            Assert.Equal(Drawing.Color.Yellow, Zeile("01019999").Cells("Code").Style.BackColor)
            Assert.NotEqual(Drawing.Color.Yellow, Zeile("84713000").Cells("Code").Style.BackColor)
            ' The selected own descriptions as PDF list.
            Eigene.ClearSelection()
            ' Only the selected own description goes into the PDF.
            Zeile("84713000").Selected = True
            Messages(Sub() k.Call_Fkt(15006, -1, ""))
            Dim pdf As WinPDF = Application.OpenForms.OfType(Of WinPDF).Last
            Assert.Contains("(84713000)", PdfText(pdf.FullPath))
            Messages(AddressOf pdf.Close)
            ' Deleted, the number leaves the list and the next check; closing saves the list.
            Eigene.ClearSelection()
            Zeile("01019999").Selected = True
            ' The selected row is deleted, and a second check must no longer list it.
            k.Call_Fkt(15011, -1, "")
            Messages(Sub() k.Call_Fkt(15004, -1, ""))
            Assert.Null(Zeile("01019999"))
            ' Closing saves the list: the table then keeps 84713000 and no longer holds 01019999.
            k.Close()
            Using DB_Open(DB_HDL_DATA, True, conn)
                Assert.Equal({"84713000"}, Table_Select(conn, "SELECT Kürzel FROM Warenbezeichnungen WHERE Kürzel IN ('01019999', '84713000')").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
            End Using
        Finally
            ' k may already be closed and disposed by the test body; Close is called only if it is
            ' not. The DELETE statement then removes both codes whatever the assertions did.
            If Not k.IsDisposed Then k.Close()
            Using DB_Open(DB_HDL_DATA, True, conn)
                Table_Select(conn, "DELETE FROM Warenbezeichnungen WHERE Kürzel IN ('01019999', '84713000')")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub Catalogue_WithoutTheSovaModule_TakesOverOnlyTheMaskedNumber()
        ' True opens the catalogue the way the main program does without the SOVA module.
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, True) ' as the main program opens it without the SOVA module
        Dim k As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
        Try
            Ctl(Of TabControl)(k, "TabControl1").SelectedIndex = 1
            Dim sova As DataGridView = Ctl(Of DataGridView)(k, "dgvSOVA")
            sova.ClearSelection()
            sova.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Bezeichnung").Value).StartsWith("Tragbare")).Selected = True
            k.Call_Fkt(15007, -1, "")
            Dim Codes = Ctl(Of DataGridView)(k, "dgvWBez").Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Concat(r.Cells("Code").Value))
            ' Without the module, a catalogue number is taken over masked: its first four digits
            ' are kept and the remaining four become X, so 84713000 is stored as 8471XXXX.
            Assert.Contains("8471XXXX", Codes)
            Assert.DoesNotContain("84713000", Codes)
            ' The check takes the masked number for one of the catalogue's.
            Messages(Sub() k.Call_Fkt(15004, -1, ""))
            ' The check accepts the masked number as one of the catalogue's, so its Code cell is
            ' not yellow.
            Assert.NotEqual(Drawing.Color.Yellow, Ctl(Of DataGridView)(k, "dgvWBez").Rows.Cast(Of DataGridViewRow).First(Function(r) String.Concat(r.Cells("Code").Value) = "8471XXXX").Cells("Code").Style.BackColor)
        Finally
            k.Close()
            Dim conn As New Type_Conn
            Using DB_Open(DB_HDL_DATA, True, conn)
                Table_Select(conn, "DELETE FROM Warenbezeichnungen WHERE Kürzel = '8471XXXX'")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub ListUpdate_ACodeTableFileOfTheServer_ChangesTheListVersionOnce()
        ' The compliance database is on the SQL server: no database file to fetch (ComplianceListCheck's Compliance_UpdateDB
        ' then applies the server's code-table files of its version, the lists' new state among them).
        Dim ok As Boolean, conn As New Type_Conn, alt As DataTable
        ' An empty path means there is no compliance database file to fetch; the update works on
        ' the server's tables instead.
        Assert.Equal("", DB_GetDBPath(Application.StartupPath, DB_HDL_COMPLIANCE, False, ok))
        Using DB_Open(DB_HDL_COMPLIANCE, True, conn)
            alt = Table_Select(conn, "SELECT * FROM Compliance_Versionen WHERE List_Code = 'EU_CFSP'")
        End Using
        ' The current EU_CFSP version date is kept so that Finally can write it back.
        Dim Vorher As Date = CDate(alt.Rows(0)("OffizielleVersionVom"))
        ' The file as the vendor publishes it (rows to delete, structure changes, rows to insert), put on the server.
        Dim neu As DataTable = alt.Copy
        neu.TableName = "RowsToInsert"
        neu.Rows(0)("OffizielleVersionVom") = #3/1/2024#
        alt.TableName = "RowsToDelete"
        Dim ds As New DataSet
        ' Three tables in the file's order: rows to delete, an empty StructureChanges table, and
        ' rows to insert.
        ds.Tables.AddRange({alt, New DataTable("StructureChanges"), neu})
        ' The leading timestamp down to milliseconds gives each run its own file name, and the
        ' update's message names that file.
        Dim Datei As String = Now.ToString("yyyyMMddHHmmssfff") & "_41A_Compliance_Versionen.xml", Lokal As String = IO.Path.Combine(IO.Path.GetTempPath, Datei)
        Dim Server As String = "C:\Inetpub\Www_root\App_Executables\0.0.0.1\CodeTabellen\" & Datei
        ' WriteSchema stores the schema with the data, so column types survive when the file is
        ' read back.
        ds.WriteXml(Lokal, XmlWriteMode.WriteSchema)
        ' File_Upload returns an empty string when the upload succeeds.
        Assert.Equal("", File_Upload(2, Lokal, Server))
        ' The lambda reads all the list dates but returns only the EU one.
        Dim Stand = Function() As String
                        Dim eu = "", gb = "", dpl = "", sdn = "", un = ""
                        Compliance_GetListsVersionDate(DB_HDL_COMPLIANCE, True, eu, gb, dpl, sdn, un)
                        Return eu
                    End Function
        Try
            Dim msg As New List(Of String)
            ' The first call applies the new file, returns True and reports it in exactly one
            ' message.
            Assert.True(COMDBSchema.Update_CodeTabellenUndFormulare(0, "0.0.0.1", "05000", DB_HDL_COMPLIANCE, 1, msg))
            Assert.Equal({"Compliance_Versionen aktualisiert (" & Datei & ")"}, msg)
            Assert.Equal(#3/1/2024#, CDate(Stand()))
            ' A second call finds nothing new to apply and returns False, so the date changes only
            ' once.
            Assert.False(COMDBSchema.Update_CodeTabellenUndFormulare(0, "0.0.0.1", "05000", DB_HDL_COMPLIANCE, 1, Nothing))
        Finally
            ' Cleanup removes the file from the server, restores the old date, and deletes the
            ' DB_Aenderungen row carrying this Dateiname.
            WebService_FileDelete(2, Server)
            Using DB_Open(DB_HDL_COMPLIANCE, True, conn)
                Dim v() As Type_FldVal = Nothing, wh() As Type_FldVal = Nothing, d() As Type_FldVal = Nothing
                TypeFldVal_Set(v, "OffizielleVersionVom", Vorher, W(7006))
                TypeFldVal_Set(wh, "List_Code", "EU_CFSP")
                Table_RecUpdate(conn, "Compliance_Versionen", v, wh)
                TypeFldVal_Set(d, "Dateiname", Datei)
                Table_RecDelete(conn, "DB_Aenderungen", d)
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub EntityListCheck_WithoutALogin_SavesItsSessionAtTheServersTime()
        glb_Par.Systemzeit = Nothing ' as in ComplianceListCheck, which has no login that fetched it
        glb_Par.UserKennung = "ZEIT" ' a session of year 1 (SqlDateTime overflow) would spoil the other tests' reading of TEST's sessions
        ' A new GUID as the source makes the session's Prüfdaten ("TEST: " followed by the source)
        ' unique, so the query finds only this run's row.
        Dim Daten As New DataTable, Erg As List(Of Type_ComplianceSingleCheckErg) = Nothing, Quelle As String = Guid.NewGuid.ToString
        Daten.Columns.Add("Name")
        Daten.Rows.Add("Anna Unbekannt")
        ' A one-column table holding a single unlisted name is enough to make the call store a
        ' session.
        Compliance_CheckEntityList(DB_HDL_COMPLIANCE, 1, Nothing, Daten, 0, Quelle, "TEST", "", Nothing, Erg)
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            ' The stored time must lie within five minutes of now, even though no Systemzeit was
            ' set.
            Assert.InRange(CDate(Table_Select(conn, "SELECT Zeit_angelegt FROM Compliance_CheckList WHERE Prüfdaten = 'TEST: " & Quelle & "'").Rows(0)(0)), Now.AddMinutes(-5), Now.AddMinutes(5))
        End Using
    End Sub

    ''' <summary>The EU index, made anew from the list, holds the names the list gives whole (WHOLENAME) too.</summary>
    <Fact>
    Public Sub IndexList_EuNamesGivenWhole_AreIndexedToo()
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_COMPLIANCE, True, conn)
            ' A snapshot of the EU index rows is taken before the rebuild, so Finally can put them
            ' back.
            Dim Vorher As DataTable = Table_Select(conn, "SELECT * FROM Compliance_IndexName WHERE List_Code = 'EU_CFSP'")
            Try
                Compliance_ImportToIndexList(conn, True, "EU_CFSP")
                ' Each index row is rendered as "Entity_Id|WholeName" and ordered by Entity_Id.
                ' All three sample entities must appear with their whole names.
                Assert.Equal({"9001|BEISPIELOW, BORIS", "9002|EXEMPLA TRADING LTD", "9003|JOSÉ EJEMPLO GARCÍA"},
                             Table_Select(conn, "SELECT Entity_Id, WholeName FROM Compliance_IndexName WHERE List_Code = 'EU_CFSP' ORDER BY Entity_Id").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1)))
            Finally
                ' The word index refers to the names by Id: the names as they were.
                Table_Select(conn, "DELETE FROM Compliance_IndexName WHERE List_Code = 'EU_CFSP'")
                For Each r As DataRow In Vorher.Rows
                    Dim fl() As Type_FldVal = Nothing
                    For Each c As DataColumn In Vorher.Columns
                        ' Every column of each old row is written back, the Id column included
                        ' with its own flag, so the stored Ids stay the same.
                        TypeFldVal_Set(fl, c.ColumnName, r(c), If(c.ColumnName = "Id", W(7001), Nothing))
                    Next
                    Table_RecInsert(conn, "Compliance_IndexName", fl, False, False, Nothing)
                Next
            End Try
        End Using
    End Sub

    ''' <summary>In the review of open hits, sorted by a column, the rating goes to the address selected.</summary>
    <Fact>
    Public Sub OpenHitsReview_SortedList_RatesTheSelectedAddress()
        Dim conn As New Type_Conn, Namen() As String = {"Exempla Trading", "Jose Ejemplo Garcia"}, Refs() As String = {"SORT-A", "SORT-B"}
        Using DB_Open(DB_HDL_DATA, True, conn)
            For i As Integer = 0 To 1
                ' RefNr is set before the hits are saved, so each session's hits carry
                ' Referenznummer SORT-A or SORT-B.
                Dim e = Check(Namen(i))
                e.RefNr = Refs(i)
                Compliance_SaveHits(conn, e, Compliance_SaveSession(conn, COMPLIANCE_CHECK_SINGLE, 15, 3, "Review " & Refs(i), 1, 0.2), 0.2)
            Next
        End Using
        ' The lambda reads the status of the first hit stored under the given reference.
        Dim Status = Function(Ref As String) As Integer
                         Using DB_Open(DB_HDL_DATA, True, conn)
                             Return CInt(Table_Select(conn, "SELECT Status FROM Compliance_CheckListHits WHERE Referenznummer = '" & Ref & "'").Rows(0)(0))
                         End Using
                     End Function
        ' dtFinds holds the open SORT- hits in ascending Referenznummer order, so A comes before
        ' B. CopyToDataTable throws if no open hit matches.
        Dim w As New WinComplianceCheck With {.DBHandle = DB_HDL_DATA, .ServerHandle = 0,
            .dtFinds = WinCompliance.GetListUncheckedItems(DB_HDL_DATA, 0).Select("Referenznummer LIKE 'SORT-%'", "Referenznummer").CopyToDataTable}
        Try
            w.Show()
            Dim Liste As DataGridView = Ctl(Of DataGridView)(w, "dgvListe")
            ' Sorting descending puts SORT-B in display row 0 while dtFinds still has SORT-A
            ' first. The rating must follow the selected row, not the table's order.
            Liste.Sort(Liste.Columns("colReferenznummer"), System.ComponentModel.ListSortDirection.Descending)
            Liste.ClearSelection()
            Liste.Rows(0).Selected = True
            Assert.Equal("SORT-B", Liste.Rows(0).Cells("colReferenznummer").Value)
            Ctl(Of RadioButton)(w, "rbNotOk").Checked = True
            Ctl(Of Button)(w, "Button1").PerformClick()
            ' Only the selected hit is rated not OK; the other keeps COMPLIANCE_STATUS_ERR.
            Assert.Equal({COMPLIANCE_STATUS_ERR, COMPLIANCE_STATUS_CHECKED_NOTOK}, {Status("SORT-A"), Status("SORT-B")})
        Finally
            w.Close()
            Using DB_Open(DB_HDL_DATA, True, conn)
                Table_Select(conn, "DELETE FROM Compliance_CheckListHits WHERE Referenznummer LIKE 'SORT-%'")
                ' Both BadGuy hashes are deleted, so an entry left by any rating made in this test
                ' does not affect later checks of these names.
                Compliance_DeleteGuys(conn, New List(Of Object) From {Compliance_MakeItemHashCode("SORT-A", Namen(0), "", "", "", "", ""), Compliance_MakeItemHashCode("SORT-B", Namen(1), "", "", "", "", "")}, "Compliance_BadGuys")
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub Catalogue_SectionNode_ListsTheGoodsOfItsChapters()
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, False)
        Dim k As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
        Try
            Dim tv As TreeView = Ctl(Of TreeView)(k, "TreeView1")
            ' Selecting the section node XVI lists the goods of all its chapters; in the sample
            ' data that is only 84713000.
            tv.SelectedNode = tv.Nodes.Find("XVI", True).Single
            Assert.Equal({"84713000"}, Ctl(Of DataGridView)(k, "dgvSOVA").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Code").Value)))
        Finally
            k.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Catalogue_OwnDescriptionOfAnotherChapter_PassesTheCheck()
        Dim conn As New Type_Conn
        ' The own description belongs to chapter 84, while the tree below selects chapter 01.
        EigeneBezeichnung("84713000", "Notebook")
        WinFunctions.OEM_Warenkatalog("Warenkatalog", Nothing, Nothing, False)
        Dim k As WinWarenKatalog = Application.OpenForms.OfType(Of WinWarenKatalog).Last
        Try
            Dim tv As TreeView = Ctl(Of TreeView)(k, "TreeView1")
            tv.Nodes.Find("I", True).Single.Expand()
            tv.SelectedNode = tv.Nodes.Find("01", True).Single ' chapter 1 chosen in the tree
            ' The check must not mark a valid number just because it lies outside the selected
            ' chapter.
            Messages(Sub() k.Call_Fkt(15004, -1, ""))
            Dim Zeile As DataGridViewRow = Ctl(Of DataGridView)(k, "dgvWBez").Rows.Cast(Of DataGridViewRow).Single(Function(r) String.Concat(r.Cells("Code").Value) = "84713000")
            Assert.NotEqual(Drawing.Color.Yellow, Zeile.Cells("Code").Style.BackColor)
        Finally
            k.Close()
            Using DB_Open(DB_HDL_DATA, True, conn)
                ' The own description is removed so that later tests start without it.
                Table_Select(conn, "DELETE FROM Warenbezeichnungen WHERE Kürzel = '84713000'")
            End Using
        End Try
    End Sub

End Class
