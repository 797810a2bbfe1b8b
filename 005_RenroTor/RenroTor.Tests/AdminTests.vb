' The administration's jobs (customers, receipts, code lists, authentication code) behind the login, on the stand-ins.
Public Class AdminTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so Prepare and these global settings run again
    ''' before each test; all windows below read user, firm number and system time from glb_Par.
    ''' </summary>
    Public Sub New()
        Prepare()
        glb_Par.User = "1" : glb_Par.UserKennung = "TEST" : glb_Par.Firmen_Nummer = "05000" : glb_Par.ProgrammStatus = 0 : glb_Par.Systemzeit = Now
    End Sub

    ''' <summary>
    ''' Finds a control by name anywhere below f, nested containers included. If no control has that
    ''' name, indexing the empty result throws; if the control has another type, the cast throws.
    ''' Either way the test fails at the lookup rather than later.
    ''' </summary>
    Private Shared Function C(Of T As Control)(ByVal f As Control, ByVal Name As String) As T
        Return CType(f.Controls.Find(Name, True)(0), T)
    End Function

    <Fact>
    Public Sub Customer_SavedAndFoundAgain()
        ' The same search window serves for both entering and finding again; the table name
        ' decides which customer table it works on.
        Dim k As New SYRIROKundensuche With {.TableName = "ASP_Firmen"}
        k.Show()
        k.Call_Fkt(4210)
        ' The search-mode box is switched off before the fields are filled, so the typed values
        ' are kept as a new record rather than used as a search.
        C(Of CheckBox)(k, "chkSuchmodus").Checked = False
        Dim Firma = "Test " & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' The number is taken from the label the window shows, so the test needs no knowledge of
        ' how the next firm number is derived.
        Dim Nr = C(Of Label)(k, "lblNaechsteFirma").Text
        C(Of TextBox)(k, "txtFirmenNummer").Text = Nr
        C(Of TextBox)(k, "txtFirma").Text = Firma
        C(Of TextBox)(k, "txtOrt").Text = "Teststadt"
        C(Of TextBox)(k, "txtRabatt").Text = "0"
        ' The later assertions depend on Call_Fkt(6503) writing the record. Calling 4210 and
        ' typing only the firm name must bring back both the number and the town.
        k.Call_Fkt(6503)
        ' Call_Fkt(4210) leaves an empty mask. Typing the firm name into it triggers the lookup
        ' that fills the other fields.
        k.Call_Fkt(4210)
        C(Of TextBox)(k, "txtFirma").Text = Firma
        Assert.Equal(Nr, C(Of TextBox)(k, "txtFirmenNummer").Text)
        Assert.Equal("Teststadt", C(Of TextBox)(k, "txtOrt").Text)
        Dim p = C(Of DataGridView)(k, "dgvPersonen")
        Dim dt = CType(p.DataSource, DataTable)
        ' The first column is left empty. The remaining values follow the grid's column order up
        ' to the mail address.
        dt.Rows.Add(Nothing, "Frau", "Neu", "Nina", "0123", "", "nina.neu@example.com")
        p.DataSource = Nothing : p.DataSource = dt ' Mono's grid shows no row added to its table
        ' This status cell marks the row for insertion on the next save; without it the new person
        ' would not be written.
        p.Rows(0).Cells("zu tun").Value = "hinzufügen"
        k.Call_Fkt(6503)
        k.Call_Fkt(4210)
        C(Of TextBox)(k, "txtFirma").Text = Firma
        ' The grid object p is reused: the reload after 4210 refills it, so the first row must now
        ' come from the database.
        Assert.Equal("nina.neu@example.com", p.Rows(0).Cells("EMail").Value)
        k.Close()
    End Sub

    <Fact>
    Public Sub CustomerInfo_ConfigurationTab_ListsTheImportFields()
        Dim k As New SYRIROKundensuche With {.TableName = "ASP_Firmen"}
        k.Show()
        ' Firm 01001 and its name come from the data set up by Prepare. Typing the number alone
        ' must fill the firm name.
        k.Call_Fkt(4210)
        C(Of TextBox)(k, "txtFirmenNummer").Text = "01001"
        Assert.Equal("Muster Maschinenbau GmbH", C(Of TextBox)(k, "txtFirma").Text)
        Dim Info = k.InfoFensterKunden
        ' Selecting the tab is what loads dgvImportConfig; the grid is read only after this.
        C(Of TabControl)(Info, "TabControl1").SelectedTab = C(Of TabPage)(Info, "TabPage7")
        ' IMPORT_AM's fields after the first (the invoice number), each with its column and no length (CSV).
        Assert.Equal({"Warennummer|2|", "Warenbezeichnung|3|"}, C(Of DataGridView)(Info, "dgvImportConfig").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CString(c.Value)))))
        k.Close()
    End Sub

    ''' <summary>
    ''' Wraps EditBeleg with fixed customer data for firm 01001. With AusAngebot True, the number Nr
    ''' names the quote that the new document is built from.
    ''' </summary>
    Private Shared Function Beleg(ByVal Art As String, ByVal Nr As String, ByVal AusAngebot As Boolean) As SYRIROBelegVerwaltung
        Dim b As New SYRIROBelegVerwaltung
        b.EditBeleg("ASP_Firmen", Nothing, Nothing, "FVN", Art, "K1001", "01001", "Muster Maschinenbau GmbH", "", "Industriestr. 1", "12345", "Musterstadt", "Herr", "Muster", "max.muster@example.com", Nr, 0, "", "", AusAngebot)
        Return b
    End Function

    <Fact>
    Public Sub Quote_TotalsNumberAndInvoice()
        ' An empty number asks the window to assign the next quote number, which is read back on
        ' the next line.
        Dim a = Beleg("Angebot", "", False), dgv = C(Of DataGridView)(a, "dgv")
        Dim Nr = C(Of TextBox)(a, "txtBelegNr").Text
        dgv.Rows.Add("TA60", 2, "Grundmodul", 150, Nothing, "10", Nothing, "")
        dgv.Rows.Add("EUR1", 1, "EUR.1", 50, Nothing, "", Nothing, "")
        ' The expected 320 fits 2 × 150 = 300, less 10 % = 270, plus 1 × 50 = 50. This assumes the
        ' "10" in the sixth column reads as a percentage off the first line.
        a.Berechnung()
        Assert.Equal(320.0, CDbl(C(Of TextBox)(a, "txtGesBetr").Text))
        a.Call_Fkt(20000)
        ' Saving with Call_Fkt(20000) uses up Nr, so the next quote number must be Nr + 1. For
        ' example, 1000 makes the next one 1001.
        Assert.Equal((CLng(Nr) + 1).ToString, Verwaltungstools.GetBelegNrNext("Angebot"))
        a.Close()
        ' "Angebot" and Nr, together with AusAngebot True, open an invoice taken over from the
        ' quote just saved, so both positions are expected in it.
        Dim r = Beleg("Angebot", Nr, True)
        Dim RNr = C(Of TextBox)(r, "txtBelegNr").Text
        Assert.Equal(Verwaltungstools.GetBelegNrNext("Rechnung"), RNr)
        Assert.Equal(2, C(Of DataGridView)(r, "dgv").Rows.Cast(Of DataGridViewRow).Count(Function(x) Not x.IsNewRow))
        r.Call_Fkt(20000)
        r.Close()
        ' Saving the invoice must also write a PDF named after the invoice number under the
        ' startup folder.
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Verwaltung", "Rechnung", RNr & ".PDF")))
        Dim op = Verwaltungstools.BelegDatenGetOposList.Select("RGNr = '" & RNr & "'")
        ' 380.8 = 320 × 1.19, the net total plus tax. The open-item list must hold exactly one row
        ' for this invoice number, or Single throws.
        Assert.Equal(380.8, CDbl(op.Single()("BetragBrutto")), 2)
    End Sub

    ''' <summary>Runs the document search ID of the customer window over the document Code (number 100) of table Tbl, its resource Code naming the fields Felder, and takes the row over.</summary>
    Private Shared Function Belegsuche(ByVal ID As Long, ByVal Code As String, ByVal Tbl As String, ByVal Felder As String) As SYRIROBelegVerwaltung
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        ' The document row's ID equals the resource code. The resource query below selects the row
        ' by that ID.
        TypeFldVal_Set(fl, "ID", Code) : TypeFldVal_Set(fl, "Nummer", "100") : TypeFldVal_Set(fl, "Firmennummer", "01001") : TypeFldVal_Set(fl, "Betrag", 100)
        Using DB_Open(0, False, conn)
            Table_RecInsert(conn, Tbl, fl, False)
        End Using
        fl = Nothing
        ' The resource's Tabelle column holds a complete SELECT. The search window runs it to
        ' fetch the document row.
        TypeFldVal_Set(fl, "Code", Code) : TypeFldVal_Set(fl, "Datenbankhandle", 0) : TypeFldVal_Set(fl, "LocalHost", 0) : TypeFldVal_Set(fl, "Tabelle", "SELECT * FROM " & Tbl & " WHERE ID = '" & Code & "'")
        Using DB_Open(1, True, conn)
            Table_RecInsert(conn, "Ressource", fl, False)
            ' One RessourceFelder row per name in Felder, each mapping a form field to the table
            ' column of the same name. The tests pass twelve or thirteen of them.
            For Each f In Felder.Split(","c)
                fl = Nothing : TypeFldVal_Set(fl, "ID", Code) : TypeFldVal_Set(fl, "FeldnameFormular", f) : TypeFldVal_Set(fl, "FeldnameTabelle", f)
                Table_RecInsert(conn, "RessourceFelder", fl, False)
            Next
        End Using
        Dim k As New SYRIROKundensuche With {.TableName = "ASP_Firmen"}, t As New Timer With {.Interval = 200}
        ' A Windows Forms timer ticks on the UI thread even while a modal dialog runs its own
        ' message loop. This lets the handler press the default button of every open WinDialog
        ' that Call_Fkt(ID) raises.
        AddHandler t.Tick, Sub() Application.OpenForms.OfType(Of WinDialog).ToList.ForEach(Sub(d) CType(d.AcceptButton, Button).PerformClick())
        k.Show() : t.Start()
        k.Call_Fkt(ID)
        t.Stop() : k.Close()
        ' Relies on the search leaving a SYRIROBelegVerwaltung open after the search window
        ' closes; if none is open, Last throws.
        Return Application.OpenForms.OfType(Of SYRIROBelegVerwaltung).Last
    End Function

    ''' <summary>An invoice search whose resource names twelve fields, up to the order number, opens the invoice taken over.</summary>
    <Fact>
    Public Sub InvoiceSearch_TwelveFields_OpensTheInvoice()
        Dim b = Belegsuche(6527, "RECHNUNGSUCHE", "ASP_Rechnung", "Nummer,Firmennummer,Firma,Zusatz,Strasse,Plz,Ort,Anrede,Ansprechpartner,EMail,Betrag,Bestellnummer")
        ' "100" is the Nummer written into the document row by Belegsuche, so a matching text
        ' proves that row was taken over.
        Assert.Equal("100", C(Of TextBox)(b, "txtBelegNr").Text)
        b.Close()
    End Sub

    ''' <summary>A quote without an order date opens from the quote search that also names the order date.</summary>
    <Fact>
    Public Sub QuoteSearch_WithoutOrderDate_OpensTheQuote()
        Dim b = Belegsuche(6522, "ANGEBOTSUCHE", "ASP_Angebot", "Nummer,Firmennummer,Firma,Zusatz,Strasse,Plz,Ort,Anrede,Ansprechpartner,EMail,Betrag,Bestellnummer,Bestelldatum")
        Assert.Equal("100", C(Of TextBox)(b, "txtBelegNr").Text)
        b.Close()
    End Sub

    ''' <summary>Answers the open or save dialog with the file Datei.</summary>
    Private Shared Datei As String
    Private Shared Sub Dateidialog(ByVal s As Object, ByVal e As EventArgs)
        ' Only modal forms whose default button is a Button count as file dialogs. The list is
        ' copied with ToList because clicking closes forms while the loop runs.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso TypeOf x.AcceptButton Is Button).ToList
            ' The first drop-down combo box is taken as the file-name box. An InvalidOperation
            ' error from First means the dialog had none.
            Alle(f).OfType(Of ComboBox).First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = Datei
            CType(f.AcceptButton, Button).PerformClick()
        Next
    End Sub
    Private Shared Function Alle(ByVal c As Control) As IEnumerable(Of Control)
        ' Walks the control tree depth first and yields each control before its children, so First
        ' picks the earliest control in that order.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Alle(x)))
    End Function

    <Fact>
    Public Sub CodeList_ExportedToXmlAndImportedBack()
        WinFunctions.OEM_CodelistVerwaltung("Codelisten-Verwaltung", Nothing, Nothing)
        Dim w = Application.OpenForms.OfType(Of SYRIROCodelisten).Last, tv = C(Of TreeView)(w, "TreeView1")
        ' Selecting the ASP_Artikel node tells the window which table Call_Fkt(90010) opens; Find
        ' searches all levels of the tree.
        tv.SelectedNode = tv.Nodes.Find("ASP_Artikel", True)(0)
        w.Call_Fkt(90010)
        ' A fresh file name per run keeps the export from meeting a file left by an earlier run.
        Datei = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString("N") & ".XML")
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Dateidialog
        t.Start()
        ' Call_Fkt(90018) writes the open table to Datei and Call_Fkt(90019) reads it back. Each
        ' raises a file dialog that the timer answers with the same path.
        w.Call_Fkt(90018)
        w.Call_Fkt(90019)
        t.Stop()
        Dim Tabs = C(Of TabControl)(w, "TabControl1").TabPages
        Dim Codes = Function(p As TabPage) String.Join(",", CType(p.Controls.Find("dgv_ASP_Artikel", False)(0), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CString(r.Cells("Artikelcode").Value)))
        Assert.Equal(2, Tabs.Count)
        Assert.Contains("TA60", Codes(Tabs(0)))
        ' After the import a second tab exists. Its article codes must match the first tab's
        ' codes, joined in row order.
        Assert.Equal(Codes(Tabs(0)), Codes(Tabs(1)))
        w.Close()
    End Sub

    ''' <summary>Answers the InputBox with the next of Eingaben and the message boxes with OK (a question with No), keeping their texts in Meldungen.</summary>
    Private Shared Eingaben As New Queue(Of String), Meldungen As New List(Of String)
    Private Shared Sub Dialoge(ByVal s As Object, ByVal e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
            ' A modal form with a private msgbox_text field counts as a message box. Any other
            ' modal form is treated as the InputBox.
            Dim m = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' For an InputBox, the first text box gets the next queued entry. Dequeue throws if
            ' more prompts come than entries were queued.
            If m IsNot Nothing Then Meldungen.Add(CStr(m.GetValue(f))) Else Alle(f).OfType(Of TextBox).First.Text = Eingaben.Dequeue
            ' The ampersand is removed because it only marks the access key. A question with Yes
            ' and No is answered No; a plain message is answered OK.
            Alle(f).OfType(Of Button).First(Function(b) {"OK", "No"}.Contains(b.Text.Replace("&", ""))).PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub AuthenticationCode_ShownForEachAddressUntilAnEmptyEntry()
        Dim k As New SYRIROKundensuche With {.TableName = "ASP_Interessent"}
        k.Show()
        ' Three prompts are answered: two addresses, then an empty entry that ends the loop of
        ' Call_Fkt(6505). The leading space and mixed case of the second address are deliberate.
        For Each a In {"max.muster@example.com", " Erika.Beispiel@Example.COM", ""} : Eingaben.Enqueue(a) : Next
        Meldungen.Clear()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Dialoge
        t.Start()
        k.Call_Fkt(6505)
        t.Stop()
        k.Close()
        ' One message per address and none for the empty entry. The codes must come in the order
        ' the addresses were entered.
        Assert.Equal({"2221", "2592"}, Meldungen)
        Assert.Equal("2221", Authentifizierung_CodeFromMailAddress("MAX.Muster@example.com "))
    End Sub

    <Fact>
    Public Sub Messenger_MessagePublishedAndListed()
        Dim Betreff = "Test " & Guid.NewGuid.ToString("N")
        ' Messenger_ItemSave stores the message and returns its ID, which Publish needs in order
        ' to send it to user 1 as new.
        Dim m As New MessengerMessage(400) With {.Id = COMModulMessenger.Messenger_ItemSave(Nothing, 1, 400, Betreff, "", 0)}
        m.Publish(New List(Of Long) From {1}, MESSAGEPRIORITAET.SOFORT, MESSAGESTATUS.NEU)
        Dim Neu = New Messenger("ADMIN", {0L}).Messages.ToMeNew
        Assert.Contains(Betreff, Neu.Rows.Cast(Of DataRow).Select(Function(r) CString(r("Betreff"))))
        ' OEM_OpenMessenger needs a DockPanel inside an MDI container, so the test builds a bare
        ' host form for it.
        Dim f As New Form With {.IsMdiContainer = True}, p As New WeifenLuo.WinFormsUI.DockPanel With {.Parent = f}
        f.Show()
        WinFunctions.OEM_OpenMessenger("Nachrichten-Center", p, Nothing, New Messenger("ADMIN", {0L}), True)
        Dim w = Application.OpenForms.OfType(Of WinMessenger).Last
        Assert.Equal("Guten Tag ADMIN (Verwaltung)", C(Of Label)(w, "lblUser").Text)
        For Each b In {"2", "3"} ' more arrive while the window is open, then the user comes back to it
            Call New MessengerMessage(400) With {.Id = COMModulMessenger.Messenger_ItemSave(Nothing, 1, 400, Betreff & b, "", 0)}.Publish(New List(Of Long) From {1}, MESSAGEPRIORITAET.SOFORT, MESSAGESTATUS.NEU)
        Next
        ' Showing another MDI child and then activating w again makes the window run its
        ' activation path. The assertion below expects the grid to still list the messages there.
        Dim g As New Form With {.MdiParent = f} : g.Show() : w.Activate()
        Application.DoEvents()
        Assert.Contains(Betreff, C(Of DataGridView)(w, "dgvMyMessages").Rows.Cast(Of DataGridViewRow).Select(Function(r) CString(r.Cells("Betreff").Value)))
        ' The combo box is reached through a non-public property. Visual Basic exposes controls
        ' declared WithEvents as properties, not as plain fields.
        Dim Typen = GetType(WinMessenger).GetProperty("ComboBox1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(w)
        Assert.Equal({"Nachricht"}, CType(Typen, ComboBox).Items.Cast(Of String)) ' the editor's message types (its page is hidden in this mode)
        w.Close()
    End Sub

    ''' <summary>Appointments in ASP_Termine show in the calendar (MinDate "1.1.2009" to MaxDate "20.3.2009", read in German culture) on their day, from their start slot.</summary>
    <Fact>
    Public Sub Appointments_ShowInTheCalendar()
        Dim conn As New Type_Conn
        ' Each array holds month, day, start and firm for one appointment in 2009. All
        ' appointments end at 15:30 with the same postcode.
        For Each t In {({"2", "3", "08:30", "Alpha GmbH"}), ({"3", "20", "14:00", "Beta KG"})}
            Dim fl() As Type_FldVal = Nothing
            TypeFldVal_Set(fl, "Jahr", 2009) : TypeFldVal_Set(fl, "Monat", t(0)) : TypeFldVal_Set(fl, "Tag", t(1))
            TypeFldVal_Set(fl, "Beginn", t(2)) : TypeFldVal_Set(fl, "Ende", "15:30") : TypeFldVal_Set(fl, "PLZ", "80331") : TypeFldVal_Set(fl, "Firma", t(3))
            Using DB_Open(0, False, conn)
                Table_RecInsert(conn, "ASP_Termine", fl, False)
            End Using
        Next
        WinFunctions.OEM_TerminKalender(Nothing, Nothing)
        Dim w = Application.OpenForms.OfType(Of SYRIROTermine).Last, g = C(Of DataGridView)(w, "dgv")
        ' Row indexes follow from the layout of the calendar grid. Row 0 is the first month's
        ' header and rows 1 to 31 are its days. Row 32 is the next month's header, so day 3 of
        ' month 2 is row 35. Month 2 of 2009 has 28 days (rows 33 to 60), so the following header
        ' is row 61 and day 20 of month 3 is row 81.
        Dim Tag = Function(i As Integer) CString(g.Rows(i).Cells("Termine").Value) ' rows: month, its days, next month ...
        Assert.Equal(6, Tag(35).IndexOf(".")) ' 3 February, from 08:30
        Assert.EndsWith("(80331) Alpha GmbH", Tag(35).TrimEnd)
        Assert.Contains("(80331) Beta KG", Tag(81)) ' 20 March, the last day
        w.Close()
    End Sub

    ''' <summary>An appointment the calendar cannot place (from 07:00) is reported in a message.</summary>
    <Fact>
    Public Sub Appointments_ErrorIsReported()
        ' Start 07:00 is the case the calendar cannot place, according to the summary; one
        ' appointment is written for the single day shown below.
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        TypeFldVal_Set(fl, "Jahr", 2010) : TypeFldVal_Set(fl, "Monat", 1) : TypeFldVal_Set(fl, "Tag", 1)
        TypeFldVal_Set(fl, "Beginn", "07:00") : TypeFldVal_Set(fl, "Ende", "09:00") : TypeFldVal_Set(fl, "PLZ", "80331") : TypeFldVal_Set(fl, "Firma", "Gamma AG")
        Using DB_Open(0, False, conn)
            Table_RecInsert(conn, "ASP_Termine", fl, False)
        End Using
        Meldungen.Clear()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Dialoge
        t.Start()
        ' Minimum and maximum are the same day, so only that day is loaded.
        Dim w As New SYRIROTermine With {.MinDate = "1.1.2010", .MaxDate = "1.1.2010"}
        w.Show()
        ' The timer is stopped only after Show returns. The message therefore has to appear during
        ' showing, and the timer answers it inside the modal loop.
        t.Stop()
        w.Close()
        Assert.Single(Meldungen)
    End Sub

    ''' <summary>The administration writes customers on the server, the login still finds no partner for a serial number and no licence.</summary>
    <Fact>
    Public Sub Login_StillFindsNoPartnerNorLicence()
        ' These variables receive the results of LizenzVorhanden. partners is then passed on to
        ' OEM_GetPartnerNr.
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing, demo, locked, expired As Boolean, firm = "", partner = "", limit As Date, partners As DataTable = Nothing
        ' Writes a partner row holding "FVN", the same value the documents above pass to
        ' EditBeleg.
        TypeFldVal_Set(fl, W(2095), "FVN")
        Using DB_Open(0, False, conn)
            Table_RecInsert(conn, TBL.ASP_PARTNER, fl, False)
        End Using
        Assert.False(LizenzVorhanden("0123456789", demo, locked, expired, firm, limit, partner, partners))
        ' Even with that row on the server, the serial number starting with FVN must yield an
        ' empty partner number.
        Assert.Equal("", WinFunctions.OEM_GetPartnerNr("FVN1234", partners))
    End Sub

    ''' <summary>Selecting the tree's top node (it has no parent) leaves the code lists usable.</summary>
    <Fact>
    Public Sub CodeList_TopNodeSelected_ThenATableOpens()
        WinFunctions.OEM_CodelistVerwaltung("Codelisten-Verwaltung", Nothing, Nothing)
        Dim w = Application.OpenForms.OfType(Of SYRIROCodelisten).Last, tv = C(Of TreeView)(w, "TreeView1")
        ' Selecting the top node first is the case under test: a node without a parent must not
        ' break the selection of ASP_Artikel that follows.
        tv.SelectedNode = tv.Nodes(0)
        tv.SelectedNode = tv.Nodes.Find("ASP_Artikel", True)(0)
        w.Call_Fkt(90010)
        ' Only one table was opened, so exactly one tab is expected.
        Assert.Equal(1, C(Of TabControl)(w, "TabControl1").TabPages.Count)
        w.Close()
    End Sub

    ''' <summary>The licence update line takes the rate of the selected licence's version: 25 % of 200 (base) + 300 (AES) for version 4.</summary>
    <Fact>
    Public Sub LicenceUpdate_RateFollowsTheLicenceVersion()
        Dim Info As New SYRIROWinInfo, l = C(Of DataGridView)(Info, "dgvLizenzen")
        ' The licence grid gets only the three columns the update line reads. The selected row
        ' below is the licence it takes its data from.
        For Each s In {"Lizenznummer", "Version", "Module"} : l.Columns.Add(s, s) : Next
        ' Version 4.1 chooses the version 4 rate. The module AES adds 300 to the base of 200, and
        ' 25 % of 500 is 125.
        l.Rows.Add("0100100001", "4.1", "AES")
        l.Rows(0).Selected = True
        Dim b As New SYRIROBelegVerwaltung
        b.EditBeleg("ASP_Firmen", Info, Nothing, "FVN", "Angebot", "K1001", "01001", "Muster Maschinenbau GmbH", "", "Industriestr. 1", "12345", "Musterstadt", "Herr", "Muster", "max.muster@example.com", "", 0, "", "", False)
        b.Call_Fkt(20007)
        ' Single requires exactly one position whose description starts with this text; none or
        ' two would fail here.
        Dim r = C(Of DataGridView)(b, "dgv").Rows.Cast(Of DataGridViewRow).Single(Function(x) CString(x.Cells("Beschreibung").Value).StartsWith("20 % des Lizenzwertes"))
        Assert.Equal(125.0, CDbl(r.Cells("Positionsbetrag").Value))
        b.Close()
    End Sub

    ''' <summary>A selected mail shows its status, type and mark in the combos, also after its status was set from the menu.</summary>
    <Fact>
    Public Sub Mail_SelectedShowsItsAttributes()
        ' The ID comes from the clock so that repeated runs do not collide with earlier mails in
        ' ASP_MailEingang.
        Dim conn As New Type_Conn, ID = Now.Ticks Mod 1000000000
        Using DB_Open(0, False, conn)
            ' Each array holds ID, status, type and mark. The second mail has all three at 0, so
            ' switching to it changes every combo.
            For Each m In {({ID, 2, 3, 1}), ({ID + 1, 0, 0, 0})}
                Dim fl() As Type_FldVal = Nothing
                TypeFldVal_Set(fl, "ID", m(0)) : TypeFldVal_Set(fl, "Status", m(1)) : TypeFldVal_Set(fl, "Art", m(2)) : TypeFldVal_Set(fl, "Markierung", m(3)) : TypeFldVal_Set(fl, "From", "info@unbekannt.test")
                Table_RecInsert(conn, "ASP_MailEingang", fl, False)
            Next
        End Using
        Dim Info As New SYRIROWinInfo
        Info.Show()
        C(Of TabControl)(Info, "TabControl1").SelectedTab = C(Of TabPage)(Info, "TabPageMailEingang")
        Dim g = C(Of DataGridView)(Info, "dgvMailEingang"), Zeile = Function(n As Long) g.Rows.Cast(Of DataGridViewRow).Single(Function(r) CLng(r.Cells("ID").Value) = n)
        ' Setting CurrentCell is how the grid selects a mail here. The combos are expected to
        ' follow that selection.
        Dim Waehlen = Sub(n As Long) g.CurrentCell = Zeile(n).Cells("Subject")
        Waehlen(ID)
        ' Each combo's index must equal the stored value: status 2, type 3, mark 1.
        Assert.Equal({2, 3, 1}, {"cmbStatus", "cmbArt", "cmbMarkierung"}.Select(Function(s) C(Of ComboBox)(Info, s).SelectedIndex))
        ' The row is also selected, because Call_Fkt(92007) acts on the selected rows.
        Zeile(ID).Selected = True
        Info.Call_Fkt(92007) ' gelesen
        ' Moving to the other mail and back forces the combos to be read again. Status 1 then
        ' shows that the menu's status reached the stored mail.
        Waehlen(ID + 1) : Waehlen(ID)
        Assert.Equal(1, C(Of ComboBox)(Info, "cmbStatus").SelectedIndex)
        Info.Close()
    End Sub

    ''' <summary>With year and month cleared, a day still set filters nothing: declarations of every date are listed.</summary>
    <Fact>
    Public Sub Declarations_YearAndMonthCleared_ListsEveryDate()
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing, Nr = Now.Ticks Mod 1000000000
        ' The creation time lies outside the current year. The declaration is therefore listed
        ' only if the empty year and month filter nothing.
        TypeFldVal_Set(fl, "ID", "T" & Nr) : TypeFldVal_Set(fl, "Vorgangsnummer", Nr) : TypeFldVal_Set(fl, "Zollstatus", "11") : TypeFldVal_Set(fl, "Zeit_angelegt", "2015-03-04 10:00:00")
        Using DB_Open(0, False, conn)
            Table_RecInsert(conn, "AES", fl, False)
        End Using
        Dim Info As New SYRIROWinInfo
        Info.Show()
        ' Index 0 of both combos is the cleared entry. The day combo keeps its value.
        C(Of ComboBox)(Info, "cmbJahr").SelectedIndex = 0 : C(Of ComboBox)(Info, "cmbMonat").SelectedIndex = 0
        Dim g = C(Of DataGridView)(Info, "dgvAESAnmeldungen"), Bis = Now.AddSeconds(20)
        Dim Gelistet = Function() g.Columns.Contains("Nr") AndAlso g.Rows.Cast(Of DataGridViewRow).Any(Function(r) CString(r.Cells("Nr").Value) = Nr.ToString)
        ' The grid is refilled by the window's own timer, so the test keeps pumping messages for
        ' at most 20 seconds. Gelistet also checks the column exists, because the grid may not be
        ' bound yet.
        Do Until Gelistet() OrElse Now > Bis ' the window reloads on its timer
            Application.DoEvents() : Threading.Thread.Sleep(50)
        Loop
        Assert.True(Gelistet())
        Info.Close()
    End Sub

    ''' <summary>The configuration tab visited again lists the import fields once.</summary>
    <Fact>
    Public Sub CustomerInfo_ConfigurationTabVisitedAgain_ListsTheFieldsOnce()
        Dim Info As New SYRIROWinInfo With {.FirmaNr = "01001"}, t = C(Of TabControl)(Info, "TabControl1")
        Info.Show()
        ' Leaving the configuration tab and selecting it again must not append the fields a second
        ' time.
        For Each p In {"TabPage7", "TabPage1", "TabPage7"} : t.SelectedTab = C(Of TabPage)(Info, p) : Next
        Dim g = C(Of DataGridView)(Info, "dgvImportConfig")
        Assert.Equal(3, g.Columns.Count)
        ' Two rows match the two import fields listed in the first configuration test.
        Assert.Equal(2, g.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Info.Close()
    End Sub

    ''' <summary>The mailing list shows the status image of each entry.</summary>
    <Fact>
    Public Sub MailingList_ShowsTheStatusImages()
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        ' The entry carries the USER6_0 status; the matching check box below makes the list show
        ' it.
        TypeFldVal_Set(fl, "ID", Now.Ticks Mod 1000000000) : TypeFldVal_Set(fl, "Firma", "Verteiler GmbH") : TypeFldVal_Set(fl, "Status", STATUSVERTEILER.USER6_0)
        Using DB_Open(0, False, conn)
            Table_RecInsert(conn, "ASP_Verteiler", fl, False)
        End Using
        Dim Info As New SYRIROWinInfo
        Info.Show()
        C(Of TabControl)(Info, "TabControl1").SelectedTab = C(Of TabPage)(Info, "TabPageMailVerteiler")
        C(Of CheckBox)(Info, "CheckBoxUser6_0").Checked = True
        ' The new row at the bottom of the grid holds no entry and is skipped.
        Dim Zeilen = C(Of DataGridView)(Info, "dgvMailVerteiler").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
        Assert.NotEmpty(Zeilen)
        Assert.All(Zeilen, Sub(r) Assert.IsAssignableFrom(Of Drawing.Image)(r.Cells("Status").Value))
        Info.Close()
    End Sub

    ''' <summary>The automatic assignment of mails to companies by the sender's domain saves no candidate the user answers with No.</summary>
    <Fact>
    Public Sub Mail_AssignmentAnsweredNo_LeavesTheMailUnassigned()
        Dim conn As New Type_Conn, ID = Now.Ticks Mod 1000000000, fl() As Type_FldVal = Nothing
        Using DB_Open(0, False, conn)
            ' A firm with a person at zuordnung.test gives the sender's domain a candidate to be
            ' assigned to.
            TypeFldVal_Set(fl, "Firmennummer", "07020") : TypeFldVal_Set(fl, "Firma", "Zuordnung GmbH") : TypeFldVal_Set(fl, "Ort", "Musterstadt")
            Table_RecInsert(conn, "ASP_Firmen", fl, False)
            fl = Nothing : TypeFldVal_Set(fl, "FANr", "07020") : TypeFldVal_Set(fl, "Anrede", "Herr") : TypeFldVal_Set(fl, "Name", "Zu") : TypeFldVal_Set(fl, "EMail", "zu@zuordnung.test")
            Table_RecInsert(conn, "ASP_Personen", fl, False)
            fl = Nothing : TypeFldVal_Set(fl, "ID", ID) : TypeFldVal_Set(fl, "From", "info@zuordnung.test")
            Table_RecInsert(conn, "ASP_MailEingang", fl, False)
        End Using
        Dim Info As New SYRIROWinInfo
        Info.Show()
        C(Of TabControl)(Info, "TabControl1").SelectedTab = C(Of TabPage)(Info, "TabPageMailEingang")
        ' No mail is selected before Call_Fkt(92000) runs the assignment.
        C(Of DataGridView)(Info, "dgvMailEingang").ClearSelection()
        Meldungen.Clear()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Dialoge
        t.Start()
        Info.Call_Fkt(92000)
        t.Stop()
        Info.Close()
        ' The single message is the candidate question, which Dialoge answers No.
        Assert.Single(Meldungen)
        Using DB_Open(0, False, conn)
            ' After the No, the firm number of the mail must still be empty.
            Assert.Equal("", CString(Table_Select(conn, "SELECT Firmennummer FROM ASP_MailEingang WHERE ID = " & ID).Rows(0)(0)))
        End Using
    End Sub

    ''' <summary>Maintenance billing: a contract the user unticks stays unticked when the window is activated again, and the invoice names the current quarter.</summary>
    <Fact>
    Public Sub Maintenance_UntickedContractNotBilled_InvoiceNamesTheQuarter()
        Dim t As New DataTable, Firma = "Wartung " & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' The columns of the contract table that Wartungsvertraege is given. Two contracts for
        ' firm 01001 differ only in number and firm name.
        For Each s In {"Vertragsnummer", "Firmennummer", "Firma", "Zusatz", "Strasse", "PLZ", "Ort", "Beginn", "Lizenzen", "Monatsgebühr", "Bemerkungen", "Prozent", "Lizenzwert"} : t.Columns.Add(s) : Next
        For Each n In {"1", "2"}
            t.Rows.Add("W" & n, "01001", Firma & n, "", "Industriestr. 1", "12345", "Musterstadt", "01.01.2020", "0100100001", "100", "Festpreis", "0", "0")
        Next
        Dim f As New Form With {.IsMdiContainer = True}, p As New WeifenLuo.WinFormsUI.DockPanel With {.Parent = f}
        f.Show()
        Dim w As New SYRIROOffenePosten
        w.Wartungsvertraege(p, t)
        Dim g = C(Of DataGridView)(w, "dgv")
        ' Contracts start ticked, which is why the second one is unticked explicitly.
        Assert.True(CBool(g.Rows(0).Cells(0).Value))
        g.Rows(1).Cells(0).Value = False
        Dim o As New Form With {.MdiParent = f} : o.Show() : w.Activate() ' the user comes back to the window
        Application.DoEvents()
        ' Call_Fkt(130000) bills the ticked contracts. Open items are then looked up by the firm
        ' names made unique above.
        w.Call_Fkt(130000)
        Dim op = Verwaltungstools.BelegDatenGetOposList
        Assert.Empty(op.Select("Firma = '" & Firma & "2'"))
        Dim RNr = CString(op.Select("Firma = '" & Firma & "1'").Single()("RGNr"))
        Dim Pos = Verwaltungstools.BelegDatenGetPositionen(RNr, "Rechnung")
        ' Integer division gives the quarter. Month 5 gives (5 - 1) \ 3 + 1 = 2, so the first
        ' position must contain ", 2. Quartal, ".
        Assert.Contains(", " & ((Now.Month - 1) \ 3 + 1).ToString & ". Quartal, ", CString(Pos.Rows(0)("Beschreibung")))
        f.Close()
    End Sub

    ''' <summary>The next invoice number follows the highest number by value: a six-digit one beats a five-digit one that sorts after it as text.</summary>
    <Fact>
    Public Sub InvoiceNumber_FollowsTheHighestSixDigitNumber()
        Dim conn As New Type_Conn
        Using DB_Open(0, False, conn)
            ' As text, "99999" sorts after "260007" because 9 > 2. By value, 260007 is higher, so
            ' the next number must be 260008.
            For Each Nr In {"99999", "260007"}
                Dim fl() As Type_FldVal = Nothing
                TypeFldVal_Set(fl, "ID", "NR" & Nr) : TypeFldVal_Set(fl, "Nummer", Nr)
                Table_RecInsert(conn, "ASP_Rechnung", fl, False)
            Next
        End Using
        Try
            Assert.Equal("260008", Verwaltungstools.GetBelegNrNext("Rechnung"))
        Finally
            Using DB_Open(0, False, conn)
                Table_Select(conn, "DELETE FROM ASP_Rechnung WHERE ID IN ('NR99999', 'NR260007')")
            End Using
        End Try
    End Sub

End Class
