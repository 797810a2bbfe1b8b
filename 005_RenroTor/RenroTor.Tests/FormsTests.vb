Imports WeifenLuo.WinFormsUI

' The jobs of forms, documents and queries (WinFormular, WinDocumentSearch, WinQuery, BrabevexPrintDocument) behind the login,
' on the SQL Server stand-in.
Public Class FormsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so this runs before every test. The
    ''' session globals are filled in after Prepare and before WinFunctions.GetForms is called.
    ''' </summary>
    Public Sub New()
        Prepare()
        glb_Par.User = "1" : glb_Par.UserKennung = "TEST" : glb_Par.Firmen_Nummer = "05000" : glb_Par.LizenzNummer = "0500000001"
        glb_Par.ProgrammStatus = 0 : glb_Par.Systemzeit = Now : glb_Par.RecMarkDefault.UserInsert = glb_Par.User
        ' Drafts of open forms go to a FormsTests folder under the temp path. The draft test
        ' reopens forms from this same directory.
        glb_AutoSaveDir = IO.Path.Combine(IO.Path.GetTempPath, "FormsTests") : FILE_LIST_DELETE = New List(Of String)
        WinFunctions.GetForms()
    End Sub

    ''' <summary>Answers the modal dialogs while a job runs: clicks the first button whose text starts with one of Antworten; their texts go into Meldungen.</summary>
    Private Class Dialoge
        Implements IDisposable
        ''' <summary>
        ''' One entry is added for each modal form a tick handles. The text comes from the form's
        ''' non-public msgbox_text field when its type declares one, and from its caption otherwise.
        ''' </summary>
        Public Meldungen As New List(Of String)
        Public Antworten() As String
        ''' <summary>Fills and sends the mail window when it comes up (outside the timer's tick).</summary>
        Public Mail As Action(Of WinSendMailToServer)
        ''' <summary>The name typed into the dialog that asks for a document's name.</summary>
        Public Name As String
        ''' <summary>
        ''' A WinForms timer ticks through the UI thread's message loop, and a modal dialog's
        ''' ShowDialog loop keeps pumping it. This lets Tick answer dialogs while the test's own
        ''' call is blocked inside ShowDialog. Ticks come every 200 ms from construction until
        ''' Dispose.
        ''' </summary>
        Private WithEvents T As New Timer With {.Interval = 200, .Enabled = True}
        Public Sub New(ByVal ParamArray Antworten() As String)
            Me.Antworten = Antworten
        End Sub
        Private Sub Tick() Handles T.Tick
            ' ToList takes a snapshot first, because clicking or closing a form changes
            ' Application.OpenForms while the loop runs. Forms that are not modal are left alone.
            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                If TypeOf f Is WinSendMailToServer Then
                    ' BeginInvoke queues Mail to run after this tick returns. Mail is set to
                    ' Nothing so it runs once, even though the mail window stays open over later
                    ' ticks. The mail window is neither recorded nor clicked.
                    If Mail IsNot Nothing Then f.BeginInvoke(Mail, f) : Mail = Nothing
                    Continue For
                End If
                Dim txt As Reflection.FieldInfo = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Meldungen.Add(If(txt Is Nothing, f.Text, CStr(txt.GetValue(f))))
                ' The name goes into the first ComboBox in Steuerelemente order. This happens
                ' before a button is clicked, so the dialog reads it when it is confirmed.
                If TypeOf f Is WinDocumentSave AndAlso Name IsNot Nothing Then Steuerelemente(f).OfType(Of ComboBox).First.Text = Name
                ' Mnemonic ampersands are removed before matching, so "&Yes" matches "Yes". The
                ' first button in control order that fits any answer wins; the order of Antworten
                ' does not decide.
                Dim b As Button = Steuerelemente(f).OfType(Of Button).FirstOrDefault(Function(k) Antworten.Any(Function(a) k.Text.Replace("&", "").StartsWith(a)))
                ' When no button fits, Close ends the modal loop, so the blocked call still
                ' returns.
                If b IsNot Nothing Then b.PerformClick() Else f.Close()
            Next
        End Sub
        ''' <summary>
        ''' All direct children come first, then each child's subtree, built the same way. Every
        ''' control in the tree appears exactly once. The sequence is lazy and is re-read each time
        ''' it is enumerated.
        ''' </summary>
        Private Shared Function Steuerelemente(ByVal c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Steuerelemente(x)))
        End Function
        ''' <summary>
        ''' Once the timer is disposed, nothing answers dialogs. A modal dialog raised after the
        ''' Using block would block the test.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            T.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' These are the main windows from Panel and the mail window added in the mail test. They are
    ''' disposed when xUnit disposes the instance after each test.
    ''' </summary>
    Private Fenster As New List(Of Form)
    Public Sub Dispose() Implements IDisposable.Dispose
        Fenster.ForEach(Sub(f) f.Dispose())
    End Sub

    ''' <summary>
    ''' A shown MDI container hosts the DockPanel. The OEM_ and ATLAS calls put their windows into
    ''' the returned panel, and tests read them back from p.Documents.
    ''' </summary>
    Private Function Panel() As DockPanel
        Dim main As New Form With {.IsMdiContainer = True, .Width = 1100, .Height = 800}
        Fenster.Add(main)
        Dim p As New DockPanel
        main.Controls.Add(p)
        main.Show()
        Return p
    End Function

    ''' <summary>Column Spalte of the rows of the data database's table that fit Where (SQL).</summary>
    Private Shared Function Werte(ByVal Tabelle As String, ByVal Spalte As String, ByVal Where As String) As String()
        ' The SQL is joined from plain strings, so Where may carry an ORDER BY clause, as the
        ' tests pass it. Every cell of the first column goes through CString. The Using block
        ' still closes the handle when Return leaves it.
        Dim conn As New Type_Conn
        Using DB_Open(0, True, conn)
            Return Table_Select(conn, "SELECT " & Spalte & " FROM " & Tabelle & " WHERE " & Where).Rows.Cast(Of DataRow).Select(Function(r) CString(r(0))).ToArray
        End Using
    End Function

    ''' <summary>
    ''' The statements run in the given order on one connection. Callers pass a DELETE before the
    ''' INSERT that depends on it.
    ''' </summary>
    Private Shared Sub Ausfuehren(ByVal ParamArray SQL() As String)
        Dim conn As New Type_Conn
        Using DB_Open(0, True, conn)
            For Each s As String In SQL
                Table_ExecuteNonQuery(conn, s, "FormsTests")
            Next
        End Using
    End Sub

    Private Shared Sub Leeren(ByVal Tabelle As String, ByVal Where As String)
        Ausfuehren("DELETE FROM " & Tabelle & " WHERE " & Where)
    End Sub

    ''' <summary>Text blocks ZQA (eins x), ZQB (zwei x), ZQC (drei) and the query window (ATLAS.SucheDatensatz) on their table.</summary>
    Private Shared Function Abfrage(ByVal p As DockPanel) As WinQuery
        ' Of the three texts, only those of ZQA and ZQB end in "x", which conditions on '%x' pick
        ' out. Last is taken because a panel may already hold an earlier query window, as in the
        ' saved-filter test.
        Leeren("Textbausteine", "Kuerzel LIKE 'ZQ%'")
        Ausfuehren("INSERT INTO Textbausteine (ID, Kuerzel, Text) VALUES ('ZQA', 'ZQA', 'eins x'), ('ZQB', 'ZQB', 'zwei x'), ('ZQC', 'ZQC', 'drei')")
        ATLAS.SucheDatensatz("Textbausteine", True, True, "Textbausteine", True, p)
        Return p.Documents.OfType(Of WinQuery).Last
    End Function

    ''' <summary>Conditions as the user enters them: per row the field, then operator and value (further pairs: OR); rows are joined by AND.</summary>
    Private Shared Function Bedingungen(ByVal q As WinQuery, ByVal ParamArray Zeilen()() As String) As DataGridView
        ' Single fails unless exactly one grid of that name exists in the window. The values of
        ' each array fill a row's cells from the first column on. For example, {"Kuerzel", "=",
        ' "ZQA", "=", "ZQC"} becomes field, operator, value, operator, value.
        Dim b As DataGridView = q.Controls.Find("dgvBedingung", True).OfType(Of DataGridView).Single
        For Each z As String() In Zeilen
            b.Rows.Add(z)
        Next
        Return b
    End Function

    Private Function Textbausteine() As WinFormular
        Dim p As DockPanel = Panel()
        ' The form opens locally with the session's company number and user. Single then requires
        ' exactly one WinFormular in the new panel.
        WinFunctions.OEM_FormularOpenLocal("Textbausteine", p, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, Nothing, False)
        Return p.Documents.OfType(Of WinFormular).Single
    End Function

    Private Shared Sub Eingeben(ByVal w As WinFormular, ByVal Feld As String, ByVal Text As String)
        ' The field's Text is set the way typing sets it, and Single requires exactly one TextBox
        ' of that name.
        w.Controls.Find(Feld, True).OfType(Of TextBox).Single.Text = Text
    End Sub

    ''' <summary>
    ''' Dialoge("Yes") confirms whatever modal dialogs these calls raise. At the end, exactly one
    ''' must have come up over the whole sequence.
    ''' </summary>
    <Fact>
    Public Sub Textbausteine_RecordsAreSavedFoundChangedAndDeleted_ThroughCallFkt()
        Leeren("Textbausteine", "Kuerzel LIKE 'ZT%'")
        Dim w As WinFormular = Textbausteine()
        Using d As New Dialoge("Yes")
            Eingeben(w, "Kuerzel", "ZTGR") : Eingeben(w, "Text", "Mit freundlichen Grüßen")
            w.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
            w.Call_Fkt(FKT.FORMULAR_NEU, "")
            Eingeben(w, "Kuerzel", "ZTAN") : Eingeben(w, "Text", "Anlage")
            w.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
            ' ORDER BY Kuerzel puts ZTAN before ZTGR, so "Anlage" comes first.
            Assert.Equal({"Anlage", "Mit freundlichen Grüßen"}, Werte("Textbausteine", "Text", "Kuerzel LIKE 'ZT%' ORDER BY Kuerzel"))

            w.Call_Fkt(FKT.FORMULAR_FILTERN, "")
            ' In filter mode, the prefix "ZTG" fits only ZTGR, so its text must show.
            Eingeben(w, "Kuerzel", "ZTG")
            Assert.Equal("Mit freundlichen Grüßen", w.Controls.Find("Text", True)(0).Text)
            w.Call_Fkt(FKT.FORMULAR_AENDERN, "")
            Eingeben(w, "Text", "MfG")
            w.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
            Assert.Equal({"MfG"}, Werte("Textbausteine", "Text", "Kuerzel = 'ZTGR'"))

            w.Call_Fkt(FKT.MDI_DOKUMENT_LOESCHEN, "")
            ' The delete acts on the record shown, ZTGR, so only ZTAN remains of the ZT rows.
            Assert.Equal({"ZTAN"}, Werte("Textbausteine", "Kuerzel", "Kuerzel LIKE 'ZT%'"))
            Assert.Single(d.Meldungen)
        End Using
    End Sub

    ''' <summary>A line typed into a grid of a form changes the form, so closing it asks to save. The grid: Textbausteine's detail lines (DocumentDetails) as the form designer adds one.</summary>
    <Fact>
    Public Sub FormGrid_LineTyped_AsksToSaveOnClosing()
        ' These statements run on the database opened with DB_HDL_OBJECTS rather than handle 0.
        ' The form definitions in FormularGrids and FormularFelder live there.
        Dim Objekte As Action(Of String) = Sub(s)
                                               Dim conn As New Type_Conn
                                               Using DB_Open(DB_HDL_OBJECTS, True, conn)
                                                   Table_ExecuteNonQuery(conn, s, "FormsTests")
                                               End Using
                                           End Sub
        Leeren("Textbausteine", "ID = 'ZG1'") : Leeren("DocumentDetails", "IDMain = 'ZG1'")
        ' Record ZG1 gets one detail line with the value "alt". IDMain and ParentID both point to
        ' ZG1.
        Ausfuehren("INSERT INTO Textbausteine (ID, Kuerzel, Text) VALUES ('ZG1', 'ZG1', 'mit Zeilen')", "INSERT INTO DocumentDetails (ID, IDMain, ParentID, Position, Feldname, Feldinhalt) VALUES (9901, 'ZG1', 'ZG1', 1, 'Zeile', 'alt')")
        ' Grid 9901 on page 1 of the Textbausteine form shows DocumentDetails with Textbausteine
        ' as its parent table. The field row below refers to it through GridVerweis.
        Objekte("INSERT INTO FormularGrids (ID, Formularname, Objektnummer, Seitennummer, X1, Y1, Länge, Höhe, Tabellenname, ParentTbl) VALUES (9901, 'Textbausteine', 2, 1, 10, 440, 730, 100, 'DocumentDetails', 'Textbausteine')")
        Objekte("INSERT INTO FormularFelder (Formularname, Objektnummer, Seitennummer, Taborder, x1, y1, Länge, Höhe, Feldname, FeldBeschreibung, FeldTyp, Schriftart, GridVerweis) VALUES ('Textbausteine', 9901, 1, 9, 400, 10, 100, 22, 'Feldinhalt', 'Zeile', 'STEXT(255)', 4, '9901;0')")
        ' The Finally block removes the definition rows even when an assertion fails. Without
        ' that, other tests that open Textbausteine would get the extra grid.
        Try
            Dim w As WinFormular = Textbausteine()
            ' The protected OnGotFocus is called through reflection. This raises GotFocus without
            ' real keyboard focus, which a window that is not active would not receive.
            Dim Klick As Action(Of Control) = Sub(c) GetType(Control).GetMethod("OnGotFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
            Dim Liste As DataGridView = w.Controls.Find("SEARCH", True).OfType(Of DataGridView).Single
            Klick(Liste) ' the record chosen from the form's list
            ' Single requires exactly one row for ZG1 in the list. Clearing first leaves it as the
            ' only selected row.
            Liste.ClearSelection() : Liste.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Kuerzel").Value) = "ZG1").Selected = True
            w.Call_Fkt(FKT.FORMULAR_AENDERN, "")
            Dim g As DataGridView = w.Controls.Find("DocumentDetails", True).OfType(Of DataGridView).Single
            Klick(g)
            g.CurrentCell = g.Rows(0).Cells("Feldinhalt")
            ' BeginEdit, setting the editing control's text and EndEdit commit the value as a
            ' typed cell would.
            g.BeginEdit(True) : g.EditingControl.Text = "neu" : g.EndEdit() ' typed, the cell left
            Using d As New Dialoge("No")
                ' "No" declines saving. The only modal dialog expected is the prompt about unsaved
                ' data.
                w.Close()
                Assert.Equal({"Daten wurden noch nicht gespeichert" & vbCrLf & "jetzt speichern ?"}, d.Meldungen)
            End Using
        Finally
            ' The field rows are removed before the grid they refer to, and then the data rows.
            Objekte("DELETE FROM FormularFelder WHERE GridVerweis = '9901;0'")
            Objekte("DELETE FROM FormularGrids WHERE ID = 9901")
            Leeren("DocumentDetails", "IDMain = 'ZG1'") : Leeren("Textbausteine", "ID = 'ZG1'")
        End Try
    End Sub

    ''' <summary>A click into the empty area of the form's value list (no entry chosen) takes nothing.</summary>
    <Fact>
    Public Sub ValueList_ClickWithoutEntry_TakesNothing()
        Dim w As WinFormular = Textbausteine()
        ' LB is a non-public field of WinFormular, read through reflection.
        Dim lb As ListBox = CType(GetType(WinFormular).GetField("LB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(w), ListBox)
        ' OnClick is raised on the list while it has no entry chosen.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lb, {EventArgs.Empty})
        Assert.Equal("", w.Controls.Find("Kuerzel", True)(0).Text)
    End Sub

    ''' <summary>An entry of the form's value list taken with the Enter key is a change the form asks to save on closing.</summary>
    <Fact>
    Public Sub ValueList_EntryTakenWithEnter_IsToBeSaved()
        ' Geschuetzt holds the binding flags for the non-public members used below.
        Dim w As WinFormular = Textbausteine(), Geschuetzt = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' GotFocus on Kuerzel comes first, as when a user enters the field before using its list.
        GetType(Control).GetMethod("OnGotFocus", Geschuetzt).Invoke(w.Controls.Find("Kuerzel", True)(0), {EventArgs.Empty})
        Dim lb As ListBox = CType(GetType(WinFormular).GetField("LB", Geschuetzt).GetValue(w), ListBox), dt As New DataTable
        dt.Columns.Add("Kuerzel") : dt.Rows.Add("ZLE")
        ' The list gets a one-row table whose column Kuerzel holds the entry. SelectedIndex 0
        ' chooses it.
        lb.DataSource = dt : lb.SelectedIndex = 0
        GetType(Control).GetMethod("OnKeyDown", Geschuetzt).Invoke(lb, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal("ZLE", w.Controls.Find("Kuerzel", True)(0).Text)
        ' "No" declines saving. The point is that the prompt appears at all.
        Using d As New Dialoge("No")
            w.Close()
            Assert.Equal({"Daten wurden noch nicht gespeichert" & vbCrLf & "jetzt speichern ?"}, d.Meldungen)
        End Using
    End Sub

    <Fact>
    Public Sub Textbausteine_RequiredFieldLeftEmpty_IsRefusedWithItsMessage()
        Leeren("Textbausteine", "Text = 'ZT ohne Kürzel'")
        Dim w As WinFormular = Textbausteine()
        ' "OK" acknowledges the refusal. The required-field message must be the only dialog
        ' raised.
        Using d As New Dialoge("OK")
            Eingeben(w, "Text", "ZT ohne Kürzel")
            w.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
            Assert.Equal({"Kuerzel: Pflichtfeld ist nicht ausgefüllt"}, d.Meldungen)
        End Using
        ' This runs after the Using block, when no dialog is pending, and checks that nothing was
        ' stored.
        Assert.Empty(Werte("Textbausteine", "ID", "Text = 'ZT ohne Kürzel'"))
    End Sub

    <Fact>
    Public Sub WinQuery_TwoConditions_SelectTheRowsBothHold()
        Dim q As WinQuery = Abfrage(Panel())
        q.Call_Fkt(FKT.QUERY_CONDNEW)
        ' The third condition row (Kuerzel = ZQB) is selected and then removed by QUERY_CONDDEL.
        Dim b As DataGridView = Bedingungen(q, {"Text", "LIKE", "%x"}, {"Kuerzel", "=", "ZQA", "=", "ZQC"}, {"Kuerzel", "=", "ZQB"})
        b.ClearSelection() : b.Rows(2).Selected = True
        q.Call_Fkt(FKT.QUERY_CONDDEL)
        ' Column names are bracketed and every comparison is parenthesized. The values of one row
        ' are joined by OR, and rows are joined by AND.
        Assert.Equal("SELECT * FROM Textbausteine WHERE (([Text] LIKE '%x')) AND (([Kuerzel] = 'ZQA') OR ([Kuerzel] = 'ZQC'))", q.SQLFilter)
        ' ZQA fits both rows. ZQB fails the Kuerzel row, and ZQC ('drei') fails '%x'.
        Assert.Equal({"ZQA"}, q.dt_query.Rows.Cast(Of DataRow).Select(Function(r) CString(r("Kuerzel"))))
    End Sub

    <Fact>
    Public Sub WinQuery_SavedFilter_IsLoadedAgainInTheNextQueryWindow()
        ' Removing earlier saved filters for Textbausteine leaves this run's filter as the only
        ' entry, at index 0.
        Ausfuehren("DELETE FROM Optionen WHERE Typ = 11 AND Bereich LIKE '%Textbausteine'")
        Dim p As DockPanel = Panel()
        Dim q As WinQuery = Abfrage(p)
        ' ZQ% and z% together fit only ZQB ('zwei x').
        Bedingungen(q, {"Kuerzel", "LIKE", "ZQ%"}, {"Text", "LIKE", "z%"})
        q.Call_Fkt(FKT.QUERY_CONDDEL)
        Using d As New Dialoge("Neu speichern")
            q.Call_Fkt(FKT.QUERY_SAVE)
        End Using
        q.Close()
        ' The second query window opens on the same panel, and Abfrage re-creates the three rows.
        Dim q2 As WinQuery = Abfrage(p)
        ' Choosing the stored filter in the combo box must rebuild the same SQL and rerun it.
        q2.Controls.Find("ComboBox1", True).OfType(Of ComboBox).Single.SelectedIndex = 0
        Assert.Equal(q.SQLFilter, q2.SQLFilter)
        Assert.Equal({"ZQB"}, q2.dt_query.Rows.Cast(Of DataRow).Select(Function(r) CString(r("Kuerzel"))))
    End Sub

    <Fact>
    Public Sub WinQuery_Print_WritesAPdfThatHoldsTheListedRows()
        Dim p As DockPanel = Panel()
        Dim q As WinQuery = Abfrage(p)
        Bedingungen(q, {"Kuerzel", "LIKE", "ZQ%"}, {"Text", "LIKE", "%x"})
        q.Call_Fkt(FKT.QUERY_CONDDEL)
        q.Call_Fkt(FKT.QUERY_EXPORTPDF)
        Dim pdf As New iTextSharp.text.pdf.PdfReader(p.Documents.OfType(Of WinPDF).Single.FullPath)
        ' Page 1's raw content bytes are decoded as Windows-1252 to search for text.
        Dim Inhalt As String = Text.Encoding.GetEncoding(1252).GetString(pdf.GetPageContent(1))
        ' Kuerzel and Text appear on one line separated by column padding. ZQC fails '%x' and must
        ' be absent.
        Assert.Contains("ZQA          eins x", Inhalt)
        Assert.Contains("ZQB          zwei x", Inhalt)
        Assert.DoesNotContain("ZQC", Inhalt)
    End Sub

    <Fact>
    Public Sub Intrastat_TheListsShowTheMovementsByDirection_TheDeclarationAllOfThem()
        ' There are two sent movements (FR, NL) and one received movement (NL).
        Ausfuehren("DELETE FROM INTRASTAT", "INSERT INTO INTRASTAT (Versendung, Warennummer, Mitgliedstaat) VALUES (1, '84713000', 'FR'), (0, '84713000', 'NL'), (1, '01012100', 'NL')")
        Dim p As DockPanel = Panel()
        WinFunctions.OEM_OpenINTRAList("INTRASTAT (Versendung)", p, Nothing, True)
        WinFunctions.OEM_OpenINTRAList("INTRASTAT (Eingang)", p, Nothing, False)
        WinFunctions.OEM_MakeINTRAFiles("INTRASTAT (Meldungen)", p, Nothing)
        ' The documents come in the order opened. The sent list holds FR and NL, the received list
        ' holds NL, and the declaration holds all three rows.
        Assert.Equal({"FR NL", "NL", "FR NL NL"}, p.Documents.OfType(Of WinQuery).Select(Function(q) String.Join(" ", q.dt_query.Rows.Cast(Of DataRow).Select(Function(r) CString(r("Mitgliedstaat"))))))
    End Sub

    <Fact>
    Public Sub MakeTableAM_BuildsTheDeclarationWithTheTextColumnsOfItsFields()
        ' The existing AM table is kept under another name so that OEM_MakeTable builds a new one.
        ' Finally drops that new table and restores the old one.
        Ausfuehren("ALTER TABLE AM RENAME TO AM_vorher")
        Try
            WinFunctions.OEM_MakeTable("AM", 0, True)
            Dim conn As New Type_Conn
            Using DB_Open(0, True, conn)
                ' Both column types are read back for the ADO_Sql2000 type.
                Assert.Equal({"nvarchar(17)", "nvarchar(22)"}, {"AnmelderTIN", "Bezugsnummer"}.Select(Function(c) COMDBSchema.Schema_GetColumnInfoText(conn, "AM", c, DB_TYP.ADO_Sql2000)))
            End Using
        Finally
            Ausfuehren("DROP TABLE AM", "ALTER TABLE AM_vorher RENAME TO AM")
        End Try
    End Sub

    <Fact>
    Public Sub DocumentSearch_FiltersByReferenceNumberAndDocumentType()
        Leeren("Document", "ID LIKE 'ZD%'")
        ' ZD1 and ZD2 share the reference ZB-4711. ZD2 alone has Datentyp 2 and mask Protokoll,
        ' and ZD3 has another reference.
        Ausfuehren("INSERT INTO Document (ID, Firmennummer, Maskenname, Satzname, Bezugsnummer1, Datentyp, User_angelegt, Zeit_angelegt, User_geaendert, Zeit_geaendert) VALUES " &
                   "('ZD1', '05000', '0733', 'ZD Ausfuhr', 'ZB-4711', 1, '1', '2024-05-02 10:00:00', '1', '2024-05-02 10:00:00'), " &
                   "('ZD2', '05000', 'Protokoll', 'ZD Protokoll', 'ZB-4711', 2, '1', '2024-05-03 10:00:00', '1', '2024-05-03 10:00:00'), " &
                   "('ZD3', '05000', '0733', 'ZD Ausfuhr', 'ZB-4712', 1, '1', '2024-05-03 11:00:00', '1', '2024-05-03 11:00:00')")
        Dim p As DockPanel = Panel()
        WinFunctions.OEM_SearchDocument("Dokumentverwaltung", p, Nothing)
        Dim w As WinDocumentSearch = p.Documents.OfType(Of WinDocumentSearch).Single
        ' Each call reads the result grid again, so it reflects the latest Search_Refresh.
        Dim Gefunden = Function() w.Controls.Find("DataGridView1", True).OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ID").Value)).ToArray
        w.Controls.Find("txtBezugsnummer1", True)(0).Text = "ZB-4711"
        w.Search_Refresh(False, False)
        Assert.Equal({"ZD1", "ZD2"}, Gefunden())
        w.Controls.Find("cmbDokTyp", True).OfType(Of ComboBox).Single.SelectedIndex = 3 ' PDF-Dateien
        w.Search_Refresh(False, False)
        Assert.Equal({"ZD2"}, Gefunden())
    End Sub

    <Fact>
    Public Sub DocumentSearch_SendPdf_QueuesTheMailWithThePdfOnTheServer()
        ' The file lies below PATH_DB. The detail row stores its path relative to PATH_DB.
        Dim Datei As String = IO.Path.Combine(PATH_DB, "Listen", "ZD4.pdf"), Inhalt() As Byte = Text.Encoding.ASCII.GetBytes("%PDF-1.4 ZD4")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Datei)) : IO.File.WriteAllBytes(Datei, Inhalt)
        Leeren("Document", "ID = 'ZD4'") : Leeren("DocumentDetails", "ParentID = 'ZD4'")
        Ausfuehren("INSERT INTO Document (ID, Maskenname, Satzname, Bezugsnummer1, Datentyp, Zeit_angelegt, Zeit_geaendert) VALUES ('ZD4', 'Protokoll', 'ZD4 Protokoll', 'ZB-4714', 2, '2024-05-04 10:00:00', '2024-05-04 10:00:00')",
                   "INSERT INTO DocumentDetails (ParentID, Feldname, Feldinhalt) VALUES ('ZD4', 'PDF', 'Listen\ZD4.pdf')")
        Dim p As DockPanel = Panel()
        WinFunctions.OEM_SearchDocument("Dokumentverwaltung", p, Nothing)
        Dim w As WinDocumentSearch = p.Documents.OfType(Of WinDocumentSearch).Single
        w.Controls.Find("txtBezugsnummer1", True)(0).Text = "ZB-4714"
        w.Controls.Find("cmbDokTyp", True).OfType(Of ComboBox).Single.SelectedIndex = 3
        w.Search_Refresh(False, False)
        w.Controls.Find("DataGridView1", True).OfType(Of DataGridView).Single.Rows(0).Selected = True
        ' The ticks make the subject unique to this run, so the query below finds only this mail.
        Dim Betreff As String = "ZD4 " & Now.Ticks
        ' The mail window is added to Fenster so it is disposed with the test. It is filled and
        ' sent through Call_Fkt(14000), while "OK" answers the other dialogs.
        Using d As New Dialoge("OK") With {.Mail = Sub(m)
                                                      Fenster.Add(m)
                                                      m.Controls.Find("txtEMail", True)(0).Text = "kunde@example.com"
                                                      m.Controls.Find("txtBetreff", True)(0).Text = Betreff
                                                      m.Call_Fkt(14000)
                                                  End Sub}
            w.Call_Fkt(3007, "")
        End Using
        Dim conn As New Type_Conn
        Using DB_Open(0, False, conn)
            ' The mail and its attachment are joined through IDMain and found by the unique
            ' subject.
            Dim dt As DataTable = Table_Select(conn, "SELECT ASP_MailService.MailAdresse, ASP_MailServiceAnlagen.Name, ASP_MailServiceAnlagen.DateiInhalt FROM ASP_MailService " &
                                               "INNER JOIN ASP_MailServiceAnlagen ON ASP_MailService.ID = ASP_MailServiceAnlagen.IDMain WHERE Betreff = '" & Betreff & "'")
            ' Single requires exactly one attachment row. The attachment carries the document's
            ' Satzname and the bytes written to the file.
            Assert.Equal("kunde@example.com", CString(dt.Rows.Cast(Of DataRow).Single()(0)))
            Assert.Equal("ZD4 Protokoll", CString(dt.Rows(0)(1)))
            Assert.Equal(Inhalt, CType(dt.Rows(0)(2), Byte()))
        End Using
    End Sub

    <Fact>
    Public Sub WinPDF_Closing_ArchivesThePdfSoTheDocumentListFindsItsFile()
        IO.Directory.CreateDirectory(IO.Path.Combine(PATH_DB, "AES", "Protokoll"))
        IO.File.WriteAllText(IO.Path.Combine(PATH_DB, "AES", "Protokoll", "ZD5.pdf"), "%PDF-1.4")
        ' Detail rows go first, while the subquery can still find their Document rows.
        Ausfuehren("DELETE FROM DocumentDetails WHERE ParentID IN (SELECT ID FROM Document WHERE Satzname = 'ZD5 Protokoll')", "DELETE FROM Document WHERE Satzname = 'ZD5 Protokoll'")
        Dim p As DockPanel = Panel()
        WinFunctions.OEM_ShowPDF("AES\Protokoll", "ZD5.pdf", p, "Protokoll (PDF)", "ZD5 Protokoll", False, "Protokoll", "ZB-4715")
        ' Closing the PDF window raises dialogs answered with "Yes" or "Archivieren", which
        ' archives it as a document.
        Using d As New Dialoge("Yes", "Archivieren")
            p.Documents.OfType(Of WinPDF).Single.Close()
        End Using
        ' Single requires exactly one archived PDF document of that name.
        Dim ID As String = Werte("Document", "ID", "Satzname = 'ZD5 Protokoll' AND Datentyp = 2").Single
        Assert.Equal("AES\Protokoll\ZD5.pdf", Data_GetPDFPath(New Type_RecDefine With {.IDRec = ID, .LocalHost = True})) ' below PATH_DB, as the list reads it
    End Sub

    <Fact>
    Public Sub ShowCodes_ReturnsTheFieldsOfTheChosenCode()
        Dim conn As New Type_Conn
        ' Handle 1 opens the database that holds the code table Ausgangszollstellen.
        Using DB_Open(1, True, conn)
            Table_ExecuteNonQuery(conn, "DELETE FROM Ausgangszollstellen WHERE Code = 'ZZ000001'", "FormsTests")
            Table_ExecuteNonQuery(conn, "INSERT INTO Ausgangszollstellen (Code, Bezeichnung, Mitgliedstaat) VALUES ('ZZ000001', 'Testhafen', 'DE')", "FormsTests")
        End Using
        Dim wh() As Type_FldVal = Nothing
        ' TypeFldVal_Set starts from an empty array and builds the condition Code = ZZ000001.
        TypeFldVal_Set(wh, "Code", "ZZ000001")
        Using d As New Dialoge("Übernehmen")
            Dim r() As Type_RessourceFelder = WinFunctions.OEM_ShowCodes("Ausgangszollstellen", False, "", wh, Nothing)
            ' Only Code and Bezeichnung come back, in that order; Mitgliedstaat is not among them.
            Assert.Equal({"Code=ZZ000001", "Bezeichnung=Testhafen"}, r.Select(Function(x) x.FeldnameFormular & "=" & x.FeldInhalt))
        End Using
    End Sub

    <Fact>
    Public Sub Document0733_OpensFromTheDocumentListAndPrintsToAPdfThatHoldsItsValues()
        Leeren("DocumentDetails", "IDMain = 'ZD6'") : Leeren("Document", "ID = 'ZD6'")
        Ausfuehren("INSERT INTO Document (ID, Maskenname, Satzname, Bezugsnummer1, Datentyp, Zeit_angelegt, Zeit_geaendert) VALUES ('ZD6', '0733', 'ZD6 Ausfuhr', 'ZB-4716', 1, '2024-05-06 10:00:00', '2024-05-06 10:00:00')",
                   "INSERT INTO DocumentDetails (IDMain, ParentID, Feldname, Feldinhalt, Typ) VALUES ('ZD6', 'ZD6', '33 Warennummer', '84713000', 0)")
        ' The module table holds only the form's own module, 0733, with an empty Grenzdatum.
        glb_Par.ProgrammModule = New DataTable ' the licence's modules as the login reads them: the form's own
        glb_Par.ProgrammModule.Columns.Add("Modulname") : glb_Par.ProgrammModule.Columns.Add("Grenzdatum") : glb_Par.ProgrammModule.Rows.Add("0733")
        Dim p As DockPanel = Panel()
        WinFunctions.OEM_SearchDocument("Dokumentverwaltung", p, Nothing)
        Dim w As WinDocumentSearch = p.Documents.OfType(Of WinDocumentSearch).Single
        w.Controls.Find("txtBezugsnummer1", True)(0).Text = "ZB-4716"
        w.Search_Refresh(False, False)
        w.Controls.Find("DataGridView1", True).OfType(Of DataGridView).Single.Rows(0).Selected = True
        ' 3000 opens the selected document as a form, and 3010 then prints it into a WinPDF
        ' window.
        w.Call_Fkt(3000, "")
        Assert.Equal("84713000", p.Documents.OfType(Of WinFormular).Single.Controls.Find("33 Warennummer", True)(0).Text)
        w.Call_Fkt(3010, "")
        Dim pdf As New iTextSharp.text.pdf.PdfReader(p.Documents.OfType(Of WinPDF).Single.FullPath)
        ' PDF content streams write text strings in parentheses, so the value is searched for as
        ' "(84713000)".
        Assert.Contains("(84713000)", Text.Encoding.GetEncoding(1252).GetString(pdf.GetPageContent(1)))
    End Sub

    <Fact>
    Public Sub Document0733_SavedAsXmlAndItsDraft_OpenAgainWithTheirValues()
        Dim p As DockPanel = Panel(), Datei As String = IO.Path.Combine(IO.Path.GetTempPath, "ZD7.xml")
        WinFunctions.OEM_FormularOpenLocal("0733", p, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, Nothing, False)
        Eingeben(p.Documents.OfType(Of WinFormular).Single, "7 Bezugsnummer", "ZB-4717")
        p.Documents.OfType(Of WinFormular).Single.Form_SaveAsXML(Datei) ' 4030 with the file chosen
        ' Last is the form loaded from the XML file; the first one still holds the typed value.
        WinFunctions.OEM_DocumentOpenXML(Datei, p, "", False) ' 3006 with the file chosen
        Assert.Equal("ZB-4717", p.Documents.OfType(Of WinFormular).Last.Controls.Find("7 Bezugsnummer", True)(0).Text)
        ' The drafts the open forms keep are opened again at the next start (here: in another main window).
        Dim p2 As DockPanel = Panel()
        WinFunctions.OEM_DocumentsOpenXML(glb_AutoSaveDir, p2, True)
        ' Two drafts are expected, one for each form open on the first panel.
        Assert.Equal({"ZB-4717", "ZB-4717"}, p2.Documents.OfType(Of WinFormular).Select(Function(f) f.Controls.Find("7 Bezugsnummer", True)(0).Text))
    End Sub

    <Fact>
    Public Sub FormUZ_OpenedFromTheFormList_IsSavedAsDocument_FoundReopenedAndSavedUnderASecondName()
        Ausfuehren("DELETE FROM DocumentDetails WHERE IDMain IN (SELECT ID FROM Document WHERE Maskenname = 'UZ')", "DELETE FROM Document WHERE Maskenname = 'UZ'")
        ' Werte_ carries an underscore because VB names are case-insensitive, and a local Werte
        ' would hide the helper function Werte used below.
        Dim p As DockPanel = Panel(), Felder() As String = {"Absender/1", "Empfänger/1", "Ursprungsland/1", "Warenbeschreibung/1", "Menge/1"}
        Dim Werte_() As String = {"Muster GmbH", "Kunde AG", "DE", "Zuchtpferde", "2 Stück"}
        WinFunctions.OEM_SearchFormular("Formularverwaltung", p, False, Nothing)
        Dim s As WinDocumentSearch = p.Documents.OfType(Of WinDocumentSearch).Single
        s.Search_Refresh(False, False)
        Dim g As DataGridView = s.Controls.Find("DataGridView1", True).OfType(Of DataGridView).Single
        ' Sorting makes the check independent of the grid's order.
        Assert.Equal({"0733", "0734", "ATR", "EUR1", "UZ"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Name").Value)).OrderBy(Function(x) x))
        g.ClearSelection() : g.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Name").Value) = "UZ").Selected = True
        s.Call_Fkt(3100, "")
        Dim w As WinFormular = p.Documents.OfType(Of WinFormular).Single
        ' Felder(i) receives Werte_(i), so the two arrays must stay in the same order.
        For i As Integer = 0 To 4 : Eingeben(w, Felder(i), Werte_(i)) : Next
        ' The name dialog gets "ZU Muster" typed into it before "Archivieren" is clicked.
        Using d As New Dialoge("Archivieren") With {.Name = "ZU Muster"}
            w.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
        End Using
        ' The document list finds it and opens it with the values; the explorer shows it under UZ.
        WinFunctions.OEM_SearchDocument("Dokumentverwaltung", p, Nothing)
        Dim ds As WinDocumentSearch = p.Documents.OfType(Of WinDocumentSearch).Last
        ds.Controls.Find("txtDokumentName", True)(0).Text = "ZU Muster"
        ds.Search_Refresh(False, False)
        ds.Controls.Find("DataGridView1", True).OfType(Of DataGridView).Single.Rows(0).Selected = True
        ds.Call_Fkt(3000, "")
        Dim w2 As WinFormular = p.Documents.OfType(Of WinFormular).Last
        ' NotSame shows that 3000 opened a new window instead of bringing back the first.
        Assert.NotSame(w, w2)
        Assert.Equal(Werte_, Felder.Select(Function(f) w2.Controls.Find(f, True)(0).Text))
        WinFunctions.OEM_Explorer("Explorer", p, Nothing)
        Dim t As TreeView = p.Documents.OfType(Of WINExplorer).Single.Controls.OfType(Of TreeView).Single
        ' The explorer tree groups documents under a node keyed by the mask name.
        Assert.Equal({"ZU Muster"}, t.Nodes("UZ").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Using d As New Dialoge("Archivieren") With {.Name = "ZU Muster 2"}
            w2.Call_Fkt(FKT.FORMULAR_SPEICHERNUNTER, "")
        End Using
        Eingeben(w2, "Menge/1", "3 Stück") ' saved again: the second document's values change
        ' No Dialoge is active here, so this save must finish without a modal dialog; otherwise
        ' the call would wait on it.
        w2.Call_Fkt(FKT.FORMULAR_SPEICHERN, "")
        Assert.Equal({"ZU Muster", "ZU Muster 2"}, Werte("Document", "Satzname", "Maskenname = 'UZ' ORDER BY Satzname"))
        ' The first document keeps "2 Stück", so the last save changed only the second.
        Assert.Equal({"2 Stück", "3 Stück"}, Werte("DocumentDetails", "Feldinhalt", "Feldname = 'Menge/1' AND IDMain IN (SELECT ID FROM Document WHERE Maskenname = 'UZ') ORDER BY Feldinhalt"))
        ' The saved-as copy holds all five fields.
        Assert.Equal(5, Werte("DocumentDetails", "Feldinhalt", "IDMain IN (SELECT ID FROM Document WHERE Satzname = 'ZU Muster 2')").Length)
        p.Documents.OfType(Of WinFormular).ToList.ForEach(Sub(f) f.Close()) ' their drafts go with them
    End Sub

    ''' <summary>A second search pattern narrows the first: the field left as it was keeps its pattern in the search.</summary>
    <Fact>
    Public Sub Textbausteine_SearchInTwoFields_FindsTheRecordBothPatternsFit()
        Leeren("Textbausteine", "Kuerzel IN ('ZSA', 'ZSB', 'YSA')")
        ' ZSA fits both patterns, ZSB fails the Text pattern, and YSA fails the Kuerzel pattern.
        Ausfuehren("INSERT INTO Textbausteine (ID, Kuerzel, Text) VALUES ('ZSA', 'ZSA', 'Anlage'), ('ZSB', 'ZSB', 'Bestellung'), ('YSA', 'YSA', 'Angebot')")
        Dim w As WinFormular = Textbausteine()
        w.Call_Fkt(FKT.FORMULAR_FILTERN, "")
        Eingeben(w, "Kuerzel", "ZS")
        Eingeben(w, "Text", "A")
        Assert.Equal("ZSA", w.Controls.Find("Kuerzel", True)(0).Text)
        Assert.Equal("Anlage", w.Controls.Find("Text", True)(0).Text)
    End Sub

    <Fact>
    Public Sub WinQuery_DateCondition_SelectsTheRowsFromThatDayOn()
        Dim q As WinQuery = Abfrage(Panel())
        ' ZQA's creation time falls before the day in the condition, and those of ZQB and ZQC fall
        ' after it.
        Ausfuehren("UPDATE Textbausteine SET Zeit_angelegt = '2024-05-01 10:00:00' WHERE Kuerzel = 'ZQA'", "UPDATE Textbausteine SET Zeit_angelegt = '2024-05-03 10:00:00' WHERE Kuerzel IN ('ZQB', 'ZQC')")
        ' The date value is written in day.month.year form, as the user types it.
        Bedingungen(q, {"Kuerzel", "LIKE", "ZQ%"}, {"Zeit_angelegt", ">=", "02.05.2024"})
        ' "OK" acknowledges any message box the query raises.
        Using d As New Dialoge("OK")
            q.Call_Fkt(FKT.QUERY_CONDDEL)
        End Using
        ' Sorting makes the check independent of the order the query returns.
        Assert.Equal({"ZQB", "ZQC"}, q.dt_query.Rows.Cast(Of DataRow).Select(Function(r) CString(r("Kuerzel"))).OrderBy(Function(x) x))
    End Sub

End Class
