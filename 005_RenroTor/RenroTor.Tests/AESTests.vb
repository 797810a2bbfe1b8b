' The jobs of the export declarations (WinAESAssist, WinAESList) behind the login, on the stand-ins.
Public Class AESTests
    Implements IDisposable

    Private Shared Meldungen As New List(Of String), Fehler As New List(Of Exception), Panel As WeifenLuo.WinFormsUI.DockPanel, Antwort As String, Eingabe As String
    Private Shared ReadOnly Antworter As New Timer With {.Interval = 200}
    Private ReadOnly Bezug As String = "T9-" & Guid.NewGuid.ToString("N").Substring(0, 10)

    Public Sub New()
        Prepare()
        ' What the login and the main window set: user, company, licence number (the IDs of the declarations start with it),
        ' licensed state, server time, record marks, the table of the sent declarations, the autosave folder, the forms.
        glb_Par.User = "1" : glb_Par.UserKennung = "TEST" : glb_Par.Firmen_Nummer = "05000" : glb_Par.LizenzNummer = "L0123456" : glb_Par.ProgrammStatus = 0
        glb_Par.Systemzeit = Now : glb_Par.RecMarkDefault.UserInsert = glb_Par.User
        glb_AMTblName = "AES" : glb_AutoSaveDir = IO.Path.Combine(IO.Path.GetTempPath, "AESTests") : WinFunctions.GetForms()
        Meldungen.Clear() : Fehler.Clear() : Antwort = "No"
        Antworter.Start() ' only while a test of this class runs: the other classes answer their dialogs themselves
        If Panel IsNot Nothing Then Return
        AddHandler Application.ThreadException, Sub(s, e) Fehler.Add(e.Exception)
        AddHandler Antworter.Tick, AddressOf Antworten
        Dim frm As New Form With {.IsMdiContainer = True, .Width = 1200, .Height = 900}
        Panel = New WeifenLuo.WinFormsUI.DockPanel
        frm.Controls.Add(Panel)
        frm.Show()
    End Sub

    ''' <summary>Answers each modal dialog with Antwort (or closes it) and keeps its text: the code's messages are MsgBoxes (an InputBox gets Eingabe).</summary>
    Private Shared Sub Antworten(ByVal s As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
            Dim m = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) ' Mono's MessageBox
            Meldungen.Add(If(m Is Nothing, f.Text, CStr(m.GetValue(f))))
            For Each t In f.Controls.OfType(Of TextBox) : t.Text = Eingabe : Next
            Dim b = Alle(f).OfType(Of Button).FirstOrDefault(Function(k) k.Text.Replace("&", "").StartsWith(Antwort))
            If b IsNot Nothing Then b.PerformClick() Else f.Close()
        Next
    End Sub

    Private Shared Function Alle(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Alle(x)))
    End Function

    Private Shared Function Feld(ByVal o As Object, ByVal Name As String) As Object
        Const B As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public
        Return If(o.GetType.GetField(Name, B), o.GetType.GetField("_" & Name, B)).GetValue(o) ' WithEvents fields have a "_" backing field
    End Function

    Private Shared Function Daten(ByVal w As WinAESAssist) As DataSet
        Return CType(Feld(w, "f"), COMFormProps).List_Details
    End Function

    ''' <summary>The rows of table Tbl (data database, local or on the server) whose field Name holds Wert.</summary>
    Private Shared Function Db(ByVal LocalHost As Boolean, ByVal Tbl As String, ByVal Name As String, ByVal Wert As String) As DataTable
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, Name, Wert)
        Using DB_Open(0, LocalHost, conn)
            Return If(Table_Select(conn, Tbl, False, Nothing, wh), New DataTable)
        End Using
    End Function

    ''' <summary>
    ''' The assistant as menu 105 opens it, on a new declaration: "Weiter" (60201) on the start page, then through the topics
    ''' until "Weiter" on the first position adds the second.
    ''' </summary>
    Private Function Neu() As WinAESAssist
        WinFunctions.OEM_AESAssistent("Anmeldungsassistent", Panel, Nothing, Nothing, Nothing, True, False)
        Dim w = Panel.Documents.OfType(Of WinAESAssist).Last
        For i As Integer = 1 To 15
            w.Call_Fkt(60201, "")
            If Daten(w).Tables("AMPositionen").Rows.Count = 2 Then Return w
        Next
        Throw New Xunit.Sdk.XunitException("Der Assistent kam nicht bis zur zweiten Position.")
    End Function

    ''' <summary>A complete declaration of two positions with one package each; Ohne leaves a field empty.</summary>
    Private Sub Ausfuellen(ByVal w As WinAESAssist, Optional ByVal Ohne As String = "")
        Dim ds = Daten(w), am = ds.Tables("AM").Rows(0)
        For Each kv In {"Bezugsnummer=" & Bezug, "AnmelderTIN=DE1234567", "AnmelderName=Muster GmbH", "AnmelderStrasse=Hauptstr. 1", "AnmelderPLZ=10115", "AnmelderOrt=Berlin",
                        "AnmelderLand=DE", "EmpfaengerName=Acme Inc.", "EmpfaengerOrt=New York", "EmpfaengerLand=US", "Bestimmungsland=US", "Ausfuhrzollstelle=DE004500",
                        "Ausgangszollstelle=DE004501", "Verkehrszweig Grenze=4", "Verkehrszweig Inland=3", "Art Befoerderungsmittel=41", "Nationalitaet Befoerderungsmittel=DE"}
            am(kv.Split("="c)(0)) = If(kv.StartsWith(Ohne & "="), CObj(DBNull.Value), kv.Split("="c)(1))
        Next
        For Each p As DataRow In ds.Tables("AMPositionen").Rows
            p("Warennummer") = "84713000" : p("Warenbezeichnung") = "Notebook" : p("Verfahren 1") = "1000" : p("Ursprungsbundesland") = "11" : p("Ursprungsland") = "DE"
            p("Rohmasse") = 3.5 : p("Eigenmasse") = 2.5 : p("Statistischer Wert") = 1200 : p("Statistische Menge") = 1 : p("Vorpapierart") = "OHNE"
            Dim k = ds.Tables("AMPositionenPackstuecke").NewRow
            k("ID") = -CLng(p("ID")) : k("ParentID") = p("ID") : k("Anzahl") = 1 : k("Packstückart") = "CT" : k("Zeichen") = "ACME"
            ds.Tables("AMPositionenPackstuecke").Rows.Add(k)
        Next
        GetType(WinAESAssist).GetMethod("SetzeGesamtSummen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, Nothing) ' as leaving a mass field does
    End Sub

    Private Shared Function Fehlerliste(ByVal w As WinAESAssist) As IEnumerable(Of String)
        Return CType(Feld(w, "dtFehler"), DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Feldname")) & ": " & CStr(r("Fehlerbeschreibung")))
    End Function

    ''' <summary>The list of the declarations as menu 110 opens it (2101: on the server), once it has taken the status from the server, filtered by Bezug.</summary>
    Private Function Liste(Optional ByVal LocalHost As Boolean = True) As WinAESList
        WinFunctions.OEM_OpenAESList("Ausfuhranmeldungen", Panel, Nothing, LocalHost)
        Dim l = Panel.Documents.OfType(Of WinAESList).Last
        Dim bw = CType(Feld(l, "BackgroundWorker1"), ComponentModel.BackgroundWorker)
        Do While bw.IsBusy : Application.DoEvents() : Loop
        CType(Feld(l, "cmbBezugsnummer"), ComboBox).Text = Bezug
        l.SetAESLists(-1)
        Return l
    End Function

    ''' <summary>Clicks tab Tab of list l and marks the rows Zeilen of its grid.</summary>
    Private Shared Sub Markieren(ByVal l As WinAESList, ByVal Tab As Integer, ByVal Grid As String, ByVal ParamArray Zeilen() As Integer)
        Dim tc = CType(Feld(l, "TabControl1"), TabControl), g = CType(Feld(l, Grid), DataGridView)
        tc.SelectedIndex = Tab
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tc, {EventArgs.Empty})
        g.ClearSelection()
        For Each z In Zeilen : g.Rows(z).Selected = True : Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each d In Panel.Documents : d.Close() : Next
        Antworter.Stop()
    End Sub

    <Fact>
    Public Sub Assistent_SpeichertAnmeldungUndLaedtSieWieder()
        Dim w = Neu()
        Ausfuellen(w)
        w.Call_Fkt(60007, "")
        Dim ID As String = CStr(Daten(w).Tables("AM").Rows(0)("ID"))
        Assert.StartsWith("L0123456/", ID)
        ' Opened again as the list opens it, then saved once more over the stored one.
        WinFunctions.OEM_AESAssistent("Ausfuhranmeldung", Panel, ID, Nothing, Nothing, True, False)
        Dim w2 = Panel.Documents.OfType(Of WinAESAssist).Last
        w2.Call_Fkt(60007, "")
        Dim ds = Daten(w2)
        Assert.Equal(Bezug, ds.Tables("AM").Rows(0)("Bezugsnummer"))
        Assert.Equal("0000", ds.Tables("AM").Rows(0)("Konstellation"))
        Assert.Equal({"84713000", "84713000"}, ds.Tables("AMPositionen").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Warennummer"))))
        Dim Pos = Db(True, "AMPositionen", "IDMain", ID).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))).OrderBy(Function(x) x).ToList
        Assert.Equal(2, Pos.Count)
        Assert.Equal(Pos, Db(True, "AMPositionenPackstuecke", "IDMain", ID).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ParentID"))).OrderBy(Function(x) x))
        Assert.Empty(Fehler)
    End Sub

    <Fact>
    Public Sub SendAM_SendetAnDenServerUndSchreibtDasProtokoll()
        Dim w = Neu()
        Ausfuellen(w)
        w.Call_Fkt(60006, "")
        Dim ID As String = CStr(Daten(w).Tables("AM").Rows(0)("ID"))
        Assert.Empty(Fehlerliste(w))
        Dim srv = Db(False, "AES", "ID", ID)
        Assert.Equal({"01", "2"}, {CString(srv.Rows(0)("Zollstatus")), CString(srv.Rows(0)("Positionen"))})
        Assert.True(CLng(srv.Rows(0)("Vorgangsnummer")) > 0)
        Dim prot = Db(True, "AMProtokoll", "IDMain", ID)
        Assert.Equal("Die Anmeldung wurde versendet.", prot.Rows(0)("Meldung"))
        Assert.Equal(MELDUNG_GREEN, CInteger(prot.Rows(0)("Art")))
        ' "Externer Vorgang" (menu 106) shows it by its process number as the server holds it.
        Dim Nr As String = CString(srv.Rows(0)("Vorgangsnummer"))
        WinFunctions.OEM_AESAssistent("Externer Vorgang " & Nr, Panel, Nr, Nothing, Nothing, False, True)
        Dim ds = Daten(Panel.Documents.OfType(Of WinAESAssist).Last)
        Assert.Equal({Bezug, "2"}, {CString(ds.Tables("AM").Rows(0)("Bezugsnummer")), ds.Tables("AMPositionen").Rows.Count.ToString})
    End Sub

    <Fact>
    Public Sub SendAM_VerweigertUnvollstaendigeUndUnlizenzierte()
        Dim w = Neu()
        Ausfuellen(w, Ohne:="EmpfaengerName")
        w.Call_Fkt(60006, "")
        Assert.Contains("EmpfaengerName: Pflichtfeld ist nicht ausgefüllt", Fehlerliste(w))
        Assert.Empty(Db(False, "AES", "Bezugsnummer", Bezug).Rows)
        ' A user without licence can neither save nor send.
        Meldungen.Clear()
        glb_Par.ProgrammStatus = 3
        Dim w2 = Neu()
        Ausfuellen(w2)
        w2.Call_Fkt(60007, "")
        Assert.Contains("Speichern und Senden zum Zollserver ist nur für lizenzierte User möglich.", Meldungen)
        Assert.Empty(Db(True, "AM", "Bezugsnummer", Bezug).Rows)
    End Sub

    <Fact>
    Public Sub Liste_FiltertUndHoltDenStatusVomServer()
        Dim a = Neu()
        Ausfuellen(a)
        a.Call_Fkt(60006, "")
        Dim b = Neu()
        Ausfuellen(b)
        Daten(b).Tables("AM").Rows(0)("EmpfaengerName") = "Zenit Ltd."
        b.Call_Fkt(60007, "")
        Dim l = Liste()
        Dim Zeilen = Function(g As String) CType(Feld(l, g), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("EmpfaengerName").Value)).ToList
        ' The sent one has the status "01" from the server (the list's download at its start), the other is not sent.
        Assert.Equal({"Acme Inc."}, Zeilen("dgvAESListInBearbeitung"))
        Assert.Equal({"Acme Inc."}, Zeilen("dgvAESListHistorie"))
        Assert.Equal({"Zenit Ltd."}, Zeilen("dgvAESListUnversendet"))
        CType(Feld(l, "cmbEmpfaenger"), ComboBox).Text = "cme"
        l.SetAESLists(-1)
        Assert.Equal({"Acme Inc."}, Zeilen("dgvAESListInBearbeitung"))
        Assert.Empty(Zeilen("dgvAESListUnversendet"))
        ' Copying (3502) the sent one gives a new, unsent declaration with its positions.
        CType(Feld(l, "dgvAESListHistorie"), DataGridView).Rows(0).Selected = True
        Antwort = "Yes"
        l.Call_Fkt(3502)
        Assert.Equal({"Acme Inc."}, Zeilen("dgvAESListUnversendet"))
        Dim Kopie = Db(True, "AM", "Bezugsnummer", Bezug).Select("Zollstatus = '--' AND EmpfaengerName = 'Acme Inc.'").Single
        Assert.Equal(2, Db(True, "AMPositionen", "IDMain", CStr(Kopie("ID"))).Rows.Count)
        ' The current list on the server (Hauptmenü 2101) shows the sent one.
        l = Liste(False)
        Assert.Equal({"Acme Inc."}, Zeilen("dgvAESListHistorie"))
    End Sub

    <Fact>
    Public Sub Formulare_ProtokollPdfUnd0733_0734()
        Dim w = Neu()
        Ausfuellen(w)
        w.Call_Fkt(60007, "")
        Dim ID As String = CStr(Daten(w).Tables("AM").Rows(0)("ID"))
        w.Call_Fkt(60004, "")
        Dim pdf = IO.Path.Combine(IO.Path.GetTempPath(), "AM_" & FileName_FromID(ID) & ".PDF")
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(pdf), 0, 4))
        w.Call_Fkt(60020, "")
        Dim Doks = Db(True, "Document", "IDFremd", ID).Rows.Cast(Of DataRow)
        Dim Wert = Function(m As String, f As String) Doks.Where(Function(r) CStr(r("Maskenname")) = m).SelectMany(Function(r) Db(True, "DocumentDetails", "IDMain", CStr(r("ID"))).Rows.Cast(Of DataRow)) _
                                                        .Where(Function(r) CStr(r("Feldname")) = f).Select(Function(r) CStr(r("Feldinhalt"))).FirstOrDefault
        Assert.Equal(Bezug, Wert("0733", "7 Bezugsnummer"))
        Assert.Equal("84713000", Wert("0733", "33 Warennummer"))
        Assert.Equal("2", Wert("0734", "32 Position#1"))
        Assert.StartsWith("Acme Inc.", Wert("0733", "8 Empfänger"))
    End Sub

    ''' <summary>The control Name on the page the assistant w shows, or Nothing.</summary>
    Private Shared Function Ctl(ByVal w As WinAESAssist, ByVal Name As String) As Control
        Return CType(Feld(w, "Pan"), Panel).Controls.Find(Name, True).FirstOrDefault
    End Function

    ''' <summary>The assistant as menu 105 opens it, moved on ("Weiter") to the page that has the control Name.</summary>
    Private Function Seite(ByVal Name As String) As WinAESAssist
        WinFunctions.OEM_AESAssistent("Anmeldungsassistent", Panel, Nothing, Nothing, Nothing, True, False)
        Dim w = Panel.Documents.OfType(Of WinAESAssist).Last
        For i As Integer = 1 To 10
            If Ctl(w, Name) IsNot Nothing Then Return w
            w.Call_Fkt(60201, "")
        Next
        Throw New Xunit.Sdk.XunitException("Keine Seite mit " & Name)
    End Function

    ''' <summary>Choice Wahl of the assistant's start page, the search fields Feld set to Wert; then "Weiter".</summary>
    Private Function Start(ByVal Wahl As Integer, ByVal ParamArray FeldWert() As String) As WinAESAssist
        Dim w = Seite("Ich möchte_0")
        CType(Ctl(w, "Ich möchte_" & Wahl), RadioButton).Checked = True
        For i As Integer = 0 To FeldWert.Length - 1 Step 2
            CType(Ctl(w, FeldWert(i)), ComboBox).Text = FeldWert(i + 1)
        Next
        w.Call_Fkt(60201, "")
        Return w
    End Function

    <Fact>
    Public Sub Startseite_BearbeitetKopiertUndUebernimmtFormular()
        Dim w = Neu()
        Ausfuellen(w)
        w.Call_Fkt(60007, "")
        Dim ID As String = CStr(Daten(w).Tables("AM").Rows(0)("ID"))
        ' "bearbeiten": the declaration found by its reference number; its 0733 is named by it.
        Dim b = Start(1, "Bezugsnummer", Bezug), ds = Daten(b)
        b.Call_Fkt(60020, "")
        Assert.Equal({ID, "Acme Inc.", "2"}, {CString(ds.Tables("AM").Rows(0)("ID")), CString(ds.Tables("AM").Rows(0)("EmpfaengerName")), ds.Tables("AMPositionen").Rows.Count.ToString})
        ' "kopieren": saved as a new declaration beside the first.
        Dim k = Start(2, "Bezugsnummer", Bezug)
        k.Call_Fkt(60007, "")
        Assert.NotEqual(ID, CStr(Daten(k).Tables("AM").Rows(0)("ID")))
        Assert.Equal(2, Db(True, "AM", "Bezugsnummer", Bezug).Rows.Count)
        ' "die Daten eines Formulars übernehmen": a new declaration with the fields of the 0733 made from it.
        ds = Daten(Start(3, "Maskenname", "0733", "Satzname", Bezug))
        Assert.Equal({"", Bezug, "US", "84713000"}, {CString(ds.Tables("AM").Rows(0)("ID")), CString(ds.Tables("AM").Rows(0)("Bezugsnummer")), CString(ds.Tables("AM").Rows(0)("Bestimmungsland")), CString(ds.Tables("AMPositionen").Rows(0)("Warennummer"))})
    End Sub

    <Fact>
    Public Sub Liste_StorniertUndLoescht()
        Dim a = Neu()
        Ausfuellen(a)
        a.Call_Fkt(60006, "")
        Dim b = Neu()
        Ausfuellen(b)
        b.Call_Fkt(60007, "")
        Dim IDa As String = CStr(Daten(a).Tables("AM").Rows(0)("ID")), IDb As String = CStr(Daten(b).Tables("AM").Rows(0)("ID"))
        Dim l = Liste()
        ' "Stornieren" (3508) asks for the reason and marks the sent one cancelled, on the server and here.
        Markieren(l, 0, "dgvAESListInBearbeitung", 0)
        Antwort = "OK" : Eingabe = "Falsche Menge"
        l.Call_Fkt(3508)
        Assert.Equal({"07", "Falsche Menge"}, {CString(Db(False, "AES", "ID", IDa).Rows(0)("Zollstatus")), CString(Db(False, "AES", "ID", IDa).Rows(0)("Stornierungsgrund"))})
        Assert.Equal("07", CString(Db(True, "AM", "ID", IDa).Rows(0)("Zollstatus")))
        ' "Löschen" (3505) of the unsent one after the question.
        Markieren(l, 3, "dgvAESListUnversendet", 0)
        Antwort = "Yes"
        l.Call_Fkt(3505)
        Assert.Contains("Löschbestätigung" & vbCrLf & "1 Datensätze löschen, sind Sie sicher ?", Meldungen)
        For Each t In {"AM", "AMPositionen", "AMPositionenPackstuecke"} ' the declaration of two positions whole
            Assert.Empty(Db(True, t, If(t = "AM", "ID", "IDMain"), IDb).Rows)
        Next
        Assert.Equal(1, Db(True, "AM", "ID", IDa).Rows.Count)
    End Sub

    <Fact>
    Public Sub Liste_FasstZusammenSendetUndProtokolliert()
        For i As Integer = 1 To 2
            Dim w = Neu()
            Ausfuellen(w)
            w.Call_Fkt(60007, "")
        Next
        Dim l = Liste()
        Antwort = "Yes"
        ' "Rechnungssendungen zusammenfassen" (3555): the two of one recipient become one declaration of four positions.
        Markieren(l, 3, "dgvAESListUnversendet", 0, 1)
        l.Call_Fkt(3555)
        Dim ID As String = CStr(Db(True, "AM", "Bezugsnummer", Bezug).Rows.Cast(Of DataRow).Single()("ID"))
        Assert.Equal({"1", "2", "3", "4"}, Db(True, "AMPositionen", "ParentID", ID).Rows.Cast(Of DataRow).Select(Function(r) CString(r("Position"))).OrderBy(Function(x) x))
        Dim am = Db(True, "AM", "ID", ID).Rows(0) ' the totals of all four, as the assistant's save leaves them
        Assert.Equal({14.0, 10.0, 4800.0}, {CDouble(am("GesamtRohmasse")), CDouble(am("GesamtEigenmasse")), CDouble(am("GesamtStatWert"))})
        ' "Senden" (3503) hands it to the server and writes the protocol; "Protokoll" (3506) prints it.
        Markieren(l, 3, "dgvAESListUnversendet", 0)
        l.Call_Fkt(3503)
        Assert.Contains("Vorgang beendet", Meldungen)
        Assert.Equal({"01", "4"}, {CString(Db(False, "AES", "ID", ID).Rows(0)("Zollstatus")), CString(Db(False, "AES", "ID", ID).Rows(0)("Positionen"))})
        Assert.Equal("Die Anmeldung wurde versendet.", Db(True, "AMProtokoll", "IDMain", ID).Rows(0)("Meldung"))
        Markieren(l, 3, "dgvAESListUnversendet", 0)
        l.Call_Fkt(3506)
        Dim pdf = IO.Path.Combine(PATH_DB, "AES\Protokoll", COMDataToServer.AES_GetPDFName(ID) & ".PDF")
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(pdf), 0, 4))
    End Sub

    <Fact>
    Public Sub EntwurfDesAssistenten_OeffnetBeimStartKeinFormularfenster()
        Neu() ' its draft AM 0.XML in the autosave folder, as a start after a crash finds it
        Assert.True(IO.File.Exists(IO.Path.Combine(glb_AutoSaveDir, "AM 0.XML")))
        WinFunctions.OEM_DocumentsOpenXML(glb_AutoSaveDir, Panel, True)
        Assert.Empty(Panel.Documents.OfType(Of WinFormular))
        Assert.Empty(Fehler)
    End Sub

    <Fact>
    Public Sub Codeliste_UebernimmtDieGewaehlteZollstelle()
        Dim w = Seite("Ausgangszollstelle")
        ' In the field (its GotFocus), the code look-up (60300) shows its code table; the row found by the search is taken.
        GetType(Control).GetMethod("OnGotFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(w, "Ausgangszollstelle"), {EventArgs.Empty})
        Antwort = "Übernehmen" : Eingabe = "DE004501"
        w.Call_Fkt(60300, "")
        Assert.Equal("DE004501", CString(Daten(w).Tables("AM").Rows(0)("Ausgangszollstelle")))
    End Sub

    <Fact>
    Public Sub Sanktionslisten_MeldenDenGelistetenEmpfaenger()
        Dim w = Seite("SanktionslistenprüfungEmpfänger")
        ' The recipient's page switches the check on; leaving the name field checks it (CheckFirmaCompliance, below the page's colours).
        Dim chk = CType(Ctl(w, "SanktionslistenprüfungEmpfänger"), CheckBox)
        chk.Checked = True
        Dim Pruefen = Function(Name As String) CInt(GetType(WinAESAssist).GetMethod("CheckFirmaCompliance", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, {chk, New WinAESAssist.type_EmpfChecked With {.NameNach = Name}, Name, 0, Feld(w, "ModeComplianceEmpfaenger")}))
        Antwort = "OK"
        Assert.Equal(1, Pruefen("Boris Beispielow"))
        Assert.Contains(Meldungen, Function(m) m.Contains("BEISPIELOW, BORIS"))
        Assert.Equal(0, Pruefen("Muster GmbH"))
    End Sub

    Private Shared Sub Ruf(ByVal c As Control, ByVal Methode As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(Methode, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Types into the fields of the page shown as a user does ("Name=Text"): into the field, a key, the text, out of it.</summary>
    Private Shared Sub Tippen(ByVal w As WinAESAssist, ByVal ParamArray NameText() As String)
        For Each nt In NameText
            Dim c = Ctl(w, nt.Split("="c)(0))
            Ruf(c, "OnGotFocus", EventArgs.Empty)
            If TypeOf c Is ComboBox Then Ruf(c, "OnKeyUp", New KeyEventArgs(Keys.D1)) Else Ruf(c, "OnKeyPress", New KeyPressEventArgs("1"c))
            c.Text = nt.Split("="c)(1)
            Ruf(c, "OnLostFocus", EventArgs.Empty)
        Next
    End Sub

    ''' <summary>In field Name, once the check that the last input started (Timer1) has run, picks Code from the field's "Codeliste" (60300).</summary>
    Private Sub Codeliste(ByVal w As WinAESAssist, ByVal Name As String, ByVal Code As String)
        Ruf(Ctl(w, Name), "OnGotFocus", EventArgs.Empty)
        Do While CInt(Feld(w, "EingabeZaehler")) < 0 AndAlso CType(Feld(w, "Timer1"), Timer).Enabled : Application.DoEvents() : Loop
        Antwort = "Übernehmen" : Eingabe = Code
        w.Call_Fkt(60300, "")
        Ruf(Ctl(w, Name), "OnLostFocus", EventArgs.Empty)
    End Sub

    ''' <summary>Types a line into grid Grid of the page as a user does ("Spalte=Text"): into its empty last line, cell by cell, then out of the grid.</summary>
    Private Shared Sub Zeile(ByVal w As WinAESAssist, ByVal Grid As String, ByVal ParamArray SpalteText() As String)
        Dim g = CType(Ctl(w, Grid), DataGridView)
        g.CurrentCell = g.Rows(g.NewRowIndex).Cells(SpalteText(0).Split("="c)(0))
        For Each st In SpalteText
            g.CurrentCell = g.Rows(g.CurrentCell.RowIndex).Cells(st.Split("="c)(0))
            g.BeginEdit(True)
            g.EditingControl.Text = st.Split("="c)(1)
            g.EndEdit()
        Next
        Ruf(g, "OnLeave", EventArgs.Empty)
    End Sub

    Private Shared Function Menue(ByVal w As WinAESAssist, ByVal ID As Long) As ToolStripItem
        Return CType(Feld(w, "mnu"), WINMenu).Function_GetToolStripItem(ID)
    End Function

    <Fact>
    Public Sub Assistent_NeueAnmeldungGetipptGespeichertUndGesendet()
        Dim w = Seite("Ich möchte_0") ' "eine neue Ausfuhranmeldung erstellen", then "Weiter" through the pages
        w.Call_Fkt(60201, "")
        Tippen(w, "AnmelderTIN=DE4711000000001", "AnmelderName=Musterwerk Kugellager GmbH", "AnmelderStrasse=Werkstr. 5", "AnmelderPLZ=97421", "AnmelderOrt=Schweinfurt", "AnmelderLand=DE")
        w.Call_Fkt(60201, "")
        Tippen(w, "EmpfaengerName=Acme Bearings Inc.", "EmpfaengerStrasse=5th Avenue 1", "EmpfaengerPLZ=10001", "EmpfaengerOrt=New York", "EmpfaengerLand=US")
        w.Call_Fkt(60201, "")
        Tippen(w, "Bezugsnummer=" & Bezug)
        Codeliste(w, "Ausfuhrzollstelle", "DE004500")
        Codeliste(w, "Ausgangszollstelle", "DE004501")
        w.Call_Fkt(60201, "")
        Tippen(w, "Bestimmungsland=US", "Art des Geschaefts=11", "Incoterm=FCA", "Lieferbedingung Ort=Schweinfurt", "Rechnungsbetrag=12500", "Waehrung=EUR")
        w.Call_Fkt(60201, "")
        Tippen(w, "Verkehrszweig Inland=3", "Verkehrszweig Grenze=4", "Art Befoerderungsmittel=41", "Nationalitaet Befoerderungsmittel=DE")
        w.Call_Fkt(60201, "")
        Tippen(w, "Warennummer=84821010", "Warenbezeichnung=Rillenkugellager 6204", "Ursprungsbundesland=09", "Ursprungsland=DE", "Rohmasse=120", "Eigenmasse=100",
               "Statistischer Wert=8000", "Statistische Menge=400", "Vorpapierart=OHNE")
        Zeile(w, "AMPositionenPackstuecke", "Anzahl=4", "Packstückart=CT", "Zeichen=MKG")
        Codeliste(w, "Verfahren 1", "1000")
        w.Call_Fkt(60201, "") ' the second position
        Tippen(w, "Warennummer=84822000", "Warenbezeichnung=Kegelrollenlager 30205", "Verfahren 1=1000", "Ursprungsbundesland=09", "Ursprungsland=DE",
               "Rohmasse=80,5", "Eigenmasse=70,25", "Statistischer Wert=4500", "Statistische Menge=200", "Vorpapierart=OHNE")
        Zeile(w, "AMPositionenPackstuecke", "Anzahl=2", "Packstückart=CT", "Zeichen=MKG")
        ' Saved once, then sent without reopening: one declaration, on the server with its two positions and their packages.
        Menue(w, 60007).PerformClick()
        Assert.True(Menue(w, 60006).Enabled, String.Join(vbLf, Fehlerliste(w)))
        Menue(w, 60006).PerformClick()
        Assert.Empty(Fehlerliste(w))
        Dim am = Db(True, "AM", "Bezugsnummer", Bezug)
        Assert.Equal(1, am.Rows.Count)
        Dim ID As String = CStr(am.Rows(0)("ID"))
        Assert.Equal({80.5, 70.25}, {CDbl(Daten(w).Tables("AMPositionen").Rows(1)("Rohmasse")), CDbl(Daten(w).Tables("AMPositionen").Rows(1)("Eigenmasse"))})
        Dim srv = Db(False, "AES", "ID", ID), x As New DataSet
        Assert.Equal({"01", "2"}, {CString(srv.Rows(0)("Zollstatus")), CString(srv.Rows(0)("Positionen"))})
        x.ReadXml(New IO.StringReader(CString(srv.Rows(0)("XML"))))
        Assert.Equal({"4", "2"}, x.Tables("AMPositionenPackstuecke").Rows.Cast(Of DataRow).Select(Function(r) CString(r("Anzahl")))) ' the lines typed, none empty
        Assert.Empty(Fehler)
    End Sub

    <Fact>
    Public Sub Positionsseite_ZeigtNurDatenspaltenUndLeereMasseIstPflichtfeldfehler()
        Dim w = Seite("Rohmasse")
        Zeile(w, "AMPositionenPackstuecke", "Anzahl=1", "Packstückart=CT", "Zeichen=NL")
        Assert.Equal({"Anzahl", "Packstückart", "Zeichen"}, CType(Ctl(w, "AMPositionenPackstuecke"), DataGridView).Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name))
        Tippen(w, "Rohmasse=12", "Rohmasse=") ' emptied again; the check the input starts (Timer1) runs
        Do While CInt(Feld(w, "EingabeZaehler")) < 0 AndAlso CType(Feld(w, "Timer1"), Timer).Enabled : Application.DoEvents() : Loop
        Assert.Contains("Rohmasse: Pflichtfeld ist nicht ausgefüllt", Fehlerliste(w))
    End Sub

    ''' <summary>A package line typed into the new line stays in the grid when the grid is left, and so does the new line.</summary>
    <Fact>
    Public Sub Positionsseite_ZeigtDiePackstueckzeileNachDemVerlassenDesGrids()
        Dim w = Seite("Rohmasse"), g = CType(Ctl(w, "AMPositionenPackstuecke"), DataGridView)
        Zeile(w, "AMPositionenPackstuecke", "Anzahl=3", "Packstückart=CT")
        Assert.Contains(g.Rows.Cast(Of DataGridViewRow), Function(r) CString(r.Cells("Anzahl").Value) = "3" AndAlso CString(r.Cells("Packstückart").Value) = "CT")
        Assert.True(g.NewRowIndex >= 0)
    End Sub

    ''' <summary>After a click into the new line, nothing typed, and out of the grid, a package can still be typed into that line.</summary>
    <Fact>
    Public Sub Positionsseite_NimmtNachLeeremKlickInDieNeueZeileNochEinPackstueckAn()
        Dim w = Seite("Rohmasse"), g = CType(Ctl(w, "AMPositionenPackstuecke"), DataGridView)
        g.CurrentCell = g.Rows(g.NewRowIndex).Cells("Anzahl")
        Ruf(g, "OnLeave", EventArgs.Empty)
        g.CurrentCell = g.Rows(0).Cells("Anzahl")
        g.BeginEdit(True) : g.EditingControl.Text = "2" : g.EndEdit()
        Ruf(g, "OnLeave", EventArgs.Empty)
        Assert.Equal({"2"}, Daten(w).Tables("AMPositionenPackstuecke").Rows.Cast(Of DataRow).Select(Function(r) CString(r("Anzahl"))))
        Assert.DoesNotContain(Fehlerliste(w), Function(f) f.StartsWith("Anzahl: Fehler 8017"))
    End Sub

    <Fact>
    Public Sub Codeliste_ListetDieVerfahrenAuchNachDemStartDesHauptfensters()
        glb_RessList.Clear() : GetAESRessources(True) ' as the main window does at the program's start
        Dim w = Seite("Verfahren 1")
        Codeliste(w, "Verfahren 1", "3151")
        Assert.Equal("3151", CString(Daten(w).Tables("AMPositionen").Rows(0)("Verfahren 1")))
    End Sub

    ''' <summary>Stores a record through the form of Hauptmenü 14 (AESBeteiligte) or 16 (AESArtikel), its fields as "Feld=Text".</summary>
    Private Sub Stammsatz(ByVal Formular As String, ByVal ParamArray FeldText() As String)
        WinFunctions.OEM_FormularOpenLocal(Formular, Panel, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, Nothing, False)
        Dim f = Panel.Documents.OfType(Of WinFormular).Last
        For Each ft In FeldText : f.Controls.Find(ft.Split("="c)(0), True).Single.Text = ft.Split("="c)(1) : Next
        f.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
    End Sub

    <Fact>
    Public Sub Stammdaten_BeteiligterAusDerListeUndArtikelFuellenDieAnmeldung()
        Stammsatz("AESBeteiligte", "BeteiligterName=Fränkische Pumpenbau AG", "BeteiligterStrasse=Pumpenweg 3", "BeteiligterPlz=90402", "BeteiligterOrt=Nürnberg",
                  "BeteiligterLand=DE", "BeteiligterTIN=DE1234567890123", "BeteiligterArt=1")
        Stammsatz("AESArtikel", "Artikelnummer=NL-850", "Warennummer=84137035", "Warenbezeichnung=Kreiselpumpe NL 850", "Warennummer_TARIC=10", "Warennummer_Zusatz1=4711",
                  "Warennummer_Zusatz2=4712", "Warennummer_nat=0815", "Verfahren 1=1000", "Ursprungsbundesland=09", "Ursprungsland=DE")
        Dim w = Neu()
        Ausfuellen(w)
        Dim Baum = CType(Feld(w, "TreeView1"), TreeView)
        Baum.SelectedNode = Baum.Nodes.Find("Anmelder", True)(0)
        CType(Ctl(w, "AnmelderName"), ComboBox).SelectedItem = "Fränkische Pumpenbau AG"
        Baum.SelectedNode = Baum.Nodes.Find("Pos. 1", True)(0)
        Tippen(w, "Artikelnummer=NL-850")
        w.Call_Fkt(60006, "")
        Dim ID As String = CStr(Daten(w).Tables("AM").Rows(0)("ID")), x As New DataSet
        Assert.Equal({"Fränkische Pumpenbau AG", "Nürnberg", "DE1234567890123"}, {"AnmelderName", "AnmelderOrt", "AnmelderTIN"}.Select(Function(c) CString(Db(True, "AM", "ID", ID).Rows(0)(c))))
        x.ReadXml(New IO.StringReader(CString(Db(False, "AES", "ID", ID).Rows(0)("XML")))) ' sent: the declarant by its TIN, the article's codes
        Assert.Equal("DE1234567890123", CString(x.Tables("AM").Rows(0)("AnmelderTIN")))
        Assert.Equal({"84137035", "10", "4711", "4712", "0815"}, {"Warennummer", "Warennummer_TARIC", "Warennummer_Zusatz1", "Warennummer_Zusatz2", "Warennummer_nat"}.Select(Function(c) CString(x.Tables("AMPositionen").Rows(0)(c))))
    End Sub

    ''' <summary>Closing with unsaved changes and "Abbrechen" keeps the window open and its draft in the autosave folder.</summary>
    <Fact>
    Public Sub Assistent_AbbrechenBeimSchliessenBehaeltDenEntwurf()
        Dim w = Neu()
        Ausfuellen(w)
        CType(Feld(w, "f"), COMFormProps).ZuSpeichern = True
        Dim Entwurf As String = IO.Path.Combine(glb_AutoSaveDir, "AM 0.XML")
        Assert.True(IO.File.Exists(Entwurf))
        Antwort = "Cancel"
        w.Close()
        Assert.Contains(w, Panel.Documents.OfType(Of WinAESAssist))
        Assert.True(IO.File.Exists(Entwurf))
        Antwort = "No"
    End Sub

    ''' <summary>The server's clock (glb_Par.Systemzeit) behind this one: a declaration just saved shows on "Neue Vorgänge" in yellow, the list refreshes all the same.</summary>
    <Fact>
    Public Sub Liste_FaerbtNeueVorgaengeAuchBeiNachgehenderServerzeit()
        Dim l = Liste()
        Markieren(l, 3, "dgvAESListUnversendet")
        Dim w = Neu()
        Ausfuellen(w)
        w.Call_Fkt(60007, "")
        glb_Par.Systemzeit = Now.AddMinutes(-10)
        l.SetAESLists(3) ' as the timer reloads the tab shown
        Dim g = CType(Feld(l, "dgvAESListUnversendet"), DataGridView)
        Assert.Equal({Bezug}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Bezugsnummer").Value)))
        Assert.Equal(Drawing.Color.Yellow.ToArgb, g.Rows(0).Cells("Bezugsnummer").Style.BackColor.ToArgb)
    End Sub

    ''' <summary>A foreign origin country sets the federal state to 99; "Wert übernehmen" (60010) copies that last edited field to every position, not into the country.</summary>
    <Fact>
    Public Sub Positionen_KopierenSchreibtDasZuletztGeaenderteFeld()
        Dim w = Neu()
        Ausfuellen(w)
        Dim Baum = CType(Feld(w, "TreeView1"), TreeView)
        Baum.SelectedNode = Baum.Nodes.Find("Pos. 1", True)(0)
        Tippen(w, "Ursprungsland=FR")
        w.Call_Fkt(60010, "")
        Assert.Equal({"FR", "DE"}, Daten(w).Tables("AMPositionen").Rows.Cast(Of DataRow).Select(Function(r) CString(r("Ursprungsland"))))
    End Sub

    ''' <summary>All tabs reloaded at once (as the filter does): "Neue Vorgänge" newest first.</summary>
    <Fact>
    Public Sub Liste_AlleReiterNeuGeladenZeigenNeueVorgaengeNeuesteZuerst()
        For Each Name In {"Erste GmbH", "Zweite GmbH"}
            Dim w = Neu()
            Ausfuellen(w)
            Daten(w).Tables("AM").Rows(0)("EmpfaengerName") = Name
            w.Call_Fkt(60007, "")
            glb_Par.Systemzeit = glb_Par.Systemzeit.AddMinutes(1) ' the server's clock goes on
        Next
        Dim l = Liste()
        Assert.Equal({"Zweite GmbH", "Erste GmbH"}, CType(Feld(l, "dgvAESListUnversendet"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("EmpfaengerName").Value)))
    End Sub

    ''' <summary>The overview's company filter (160003) returns the number of the company taken over in its dialog.</summary>
    <Fact>
    Public Sub Uebersicht_FirmenfilterGibtDieGewaehlteNummer()
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        TypeFldVal_Set(fl, "Firmennummer", "07001") : TypeFldVal_Set(fl, "Firma", "Filter GmbH") : TypeFldVal_Set(fl, "PartnerAES", "102501")
        Using DB_Open(0, False, conn)
            Table_RecInsert(conn, "ASP_Firmen", fl, False)
        End Using
        Antwort = "Übernehmen" : Eingabe = "07001" : glb_Server = 1 ' the companies are on the server
        Try
            Assert.Equal("07001", New FAWAESVorgaenge().GetFilterFirmenNr())
        Finally
            glb_Server = 0
        End Try
    End Sub
End Class
