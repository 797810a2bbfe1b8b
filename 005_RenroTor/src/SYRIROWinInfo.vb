' Drives a tabbed window that shows declaration records from the AES tables, invoices with their
' positions, an incoming-mail inbox, a distributor address list and an import field configuration.
' When FirmaNr has exactly five characters, these views are narrowed to that one company number. A
' background worker builds and runs the declaration and send-log queries into shared DataTable
' fields. Timer1 binds those tables to the grids a few ticks later on the UI thread and restarts
' the worker every 15 ticks. The other tabs load their grids when they are selected. Call_Fkt maps
' numeric menu IDs to actions that write status, type, mark or company values through the DB
' helpers and then mirror each change in the bound rows and image cells.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMFormProps
Imports GarlaVex.COMInputProps
Imports GarlaVex.COMDB
Imports WINModuleGlobals
Imports WINInputProps
Imports System.Data.Common


Public Class SYRIROWinInfo

    Public PartnerNr As String
    Public Firma As String
    ''' <summary>
    ''' Every check in this class tests Length = 5: a five-character value adds a company condition
    ''' to the declaration, send-log, invoice and mail queries and enables the import-config tab,
    ''' while any other length shows all companies.
    ''' </summary>
    Public FirmaNr As String
    Public LizenzNr As String
    ''' <summary>
    ''' Host container that is handed on to every window or export this form opens (mail send, PDF
    ''' export, declaration editor, document editor).
    ''' </summary>
    Public _Container

    ''' <summary>
    ''' Date filter for the declaration query, copied from the day, month and year combos. An empty
    ''' string leaves that part unfiltered, and the day is applied only when month and year are both
    ''' set.
    ''' </summary>
    Dim FilterTag As String = ""
    Dim FilterMonat As String = ""
    Dim FilterJahr As String = ""

    ''' <summary>
    ''' Base table for the declaration and message queries and for the send-log Tabelle condition.
    ''' cmbDatenbank replaces it with the first word of the chosen item.
    ''' </summary>
    Dim TableName As String = "AES"
    ''' <summary>
    ''' Last declaration number read from the selected row; -1 means none yet, and the double-click
    ''' editor does nothing until it is 0 or more.
    ''' </summary>
    Dim Vorgangsnummer As Long = -1
    ''' <summary>
    ''' Width given to dgvAESAnmeldungen by SetAESGridSizes. The timer recomputes it from the
    ''' visible column widths plus 60.
    ''' </summary>
    Dim dgvSize As Integer = 600
    ''' <summary>
    ''' Send-log type filter; a value above 0 adds a Typ condition to the worker's send-log query,
    ''' and 0 leaves all types.
    ''' </summary>
    Dim Typ As Integer = 0

    Dim mnuRechnungen As WINMenu
    Dim RessRechnungen As ToolStrip

    Dim mnuMail As WINMenu
    Dim mnuVerteiler As WINMenu

    Dim RessMail As ToolStrip
    Dim RessVerteiler As ToolStrip

    ''' <summary>
    ''' Inbox rows from the last ShowMailEingang. Grid row i must stay row i here, because
    ''' DisplayImage reads the numbers from dtMails by the grid index.
    ''' </summary>
    Dim dtMails As DataTable

    ''' <summary>
    ''' Search text of the last inbox load, stored by ShowMailEingang.
    ''' </summary>
    Dim Filter As String = ""

    ''' <summary>
    ''' ID of the inbox row under the current cell, used to fetch its body text.
    ''' </summary>
    Dim IDAktuell As Long = -1

    Dim IL As Windows.Forms.ImageList

    ''' <summary>
    ''' Filled by the background worker and read by the timer and DisplayAnzMeldungen. They stay
    ''' Nothing until the first worker run finishes, which is why the timer checks dtAESAnmeldungen
    ''' before binding.
    ''' </summary>
    Dim dtAESAnmeldungen As DataTable = Nothing
    Dim dtAESAnmeldungenFA As DataTable = Nothing
    Dim dtRechnungen As DataTable = Nothing
    Dim dtSendungsprotokoll As DataTable = Nothing

    ''' <summary>
    ''' Tick counter for the refresh cycle: remainder 0 of 15 starts a query, and remainder 3 binds
    ''' the result. Handlers set it to -1 so that the very next tick lands on 0 and reloads at once.
    ''' </summary>
    Dim TimerCount As Long = 0

    ''' <summary>
    ''' Current distributor rows as loaded by ShowMailVerteiler. MakeMailList and the CSV export
    ''' read it, so that tab must have been loaded before either is used.
    ''' </summary>
    Dim dtMailverteiler As DataTable

    ''' <summary>
    ''' Mail status codes. SetComboAttr uses each code directly as the cmbStatus index, so the combo
    ''' items must stay in this order.
    ''' </summary>
    Private Const MAILSTATUS_NEU = 0
    Private Const MAILSTATUS_GELESEN = 1
    Private Const MAILSTATUS_ERLEDIGT = 2
    Private Const MAILSTATUS_GELOESCHT = 3
    Private Const MAILSTATUS_SPAM = 4

    ''' <summary>
    ''' Mail type codes, used the same way as indexes into cmbArt.
    ''' </summary>
    Private Const MAILTYPE_ALLGANFRAGE = 0
    Private Const MAILTYPE_BESTELLUNG = 1
    Private Const MAILTYPE_ANGEBOTANFRAGE = 2
    Private Const MAILTYPE_LIZENZANFRAGE = 3


    ''' <summary>
    ''' Mark codes, used the same way as indexes into cmbMarkierung.
    ''' </summary>
    Private Const MAILMARK_KEIN = 0
    Private Const MAILMARK_ATLASVERTEILER = 1
    Private Const MAILMARK_ATLASKUNDE = 2

    ''' <summary>
    ''' Public dispatcher for the window's menus: each numeric ID runs one action on the selected
    ''' grid rows. The 9300x IDs act on the distributor grid, the 92xxx IDs act on the inbox, and
    ''' 110000 builds the invoice PDF. An unknown ID falls through the Select and does nothing.
    ''' </summary>
    Public Sub Call_Fkt(ByVal ID As Long)

        Select Case ID

            Case 110000
                RechnungsUebersicht()
            Case 93010
                SendSammelMail()
            Case 93007 ' Verteiler Markierung
                ' The prompted text is written to every row of the distributor grid, not only the
                ' selected ones.
                SetVerteilerTextMarkierung(Input_Text("Markierung:", False, "", 50))

            Case 93006
                ' The file is named after the partner text box; the whole loaded distributor table
                ' is written with ';' as separator.
                OEM_RecsExportCSV(txtPartner.Text & ".csv", dtMailverteiler, ";", "")

            Case 93001
                SetVerteilerAttribut(STATUSVERTEILER.NICHT_ANSCHREIBEN)
            Case 93002
                SetVerteilerAttribut(STATUSVERTEILER.INTERESSENT)
            Case 93003
                SetVerteilerAttribut(STATUSVERTEILER.KEIN_INTERESSE)
            Case 93004
                SetVerteilerAttribut(STATUSVERTEILER.KEIN_INTERESSE_AES)

            Case 92000
                FirmenZuordnung()
            Case 92001
                DeleteMails()
            Case 92002
                FindMails()

            Case 92004
                ' The key W(2082) pairs with the MAILSTATUS codes and images inside
                ' SetMailAttribute; W(2099) below pairs with the MAILTYPE codes.
                SetMailAttribute(W(2082), MAILSTATUS_GELOESCHT)
            Case 92005
                SetMailAttribute(W(2082), MAILSTATUS_SPAM)
            Case 92006
                SetMailAttribute(W(2082), MAILSTATUS_NEU)
            Case 92007
                SetMailAttribute(W(2082), MAILSTATUS_GELESEN)
            Case 92008
                SetMailAttribute(W(2082), MAILSTATUS_ERLEDIGT)

            Case 92101
                SetMailAttribute(W(2099), MAILTYPE_BESTELLUNG)
            Case 92102
                SetMailAttribute(W(2099), MAILTYPE_ANGEBOTANFRAGE)
            Case 92103
                SetMailAttribute(W(2099), MAILTYPE_ALLGANFRAGE)
            Case 92104
                SetMailAttribute(W(2099), MAILTYPE_LIZENZANFRAGE)

            Case 92200 'Fakeanfragen
                ' Resets type, status and mark to 0 one after another, each in its own database
                ' pass over the selected rows.
                SetMailAttribute(W(2099), 0)
                SetMailAttribute(W(2082), 0)
                SetMailAttribute("Markierung", 0)

            Case 92301
                SetMailAttribute("Markierung", MAILMARK_KEIN)
            Case 92302
                SetMailAttribute("Markierung", MAILMARK_ATLASVERTEILER)
            Case 92303
                SetMailAttribute("Markierung", MAILMARK_ATLASKUNDE)


        End Select


    End Sub

    ''' <summary>
    ''' Builds the recipient table for the mail-send window from a copy of the distributor rows. The
    ''' copy renames Name, Anrede and Firma, so dtMailverteiler itself keeps its column names for
    ''' the grid and the CSV export.
    ''' </summary>
    Private Function MakeMailList() As DataTable
        Dim dt As DataTable

        dt = dtMailverteiler.Copy
        With dt
            .Columns("Name").ColumnName = "colName"
            .Columns("Anrede").ColumnName = "colAnrede"
            .Columns("Firma").ColumnName = "Firmenname"
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Exports the invoice grid as a PDF list into a Rechnungslisten2 folder under the program
    ''' directory, with a timestamped file name. The seven list items fix column order, width and
    ''' alignment; only the net and gross amounts are summed.
    ''' </summary>
    Private Sub RechnungsUebersicht()

        Dim dt As DataTable
        Dim PDFListItems As List(Of Type_PDFListItem)
        Dim FileName As String


        Dim Dir As String
        Dim PathAndFileName As String
        Dim fi As WinInput

        Dim ListItem As Type_PDFListItem

        Dir = Application.StartupPath & "\Verwaltung\Rechnungslisten2"
        ' The folder is created before the title prompt, so it exists even when the user cancels.
        Dir_Make(Dir)
        FileName = GetTimeStamp() & ".PDF"
        PathAndFileName = Dir & "\" & FileName

        ' The second argument is True when rows are selected, so the export follows the current
        ' selection whenever there is one.
        dt = DataTable_FromDataGridView(dgvRechnungen, dgvRechnungen.SelectedRows.Count > 0)


        PDFListItems = New List(Of Type_PDFListItem)
        With ListItem
            .FieldName = "Nummer"
            .ValueLength = 7
            .ValueAlign = 1
            .SumField = False
        End With
        PDFListItems.Add(ListItem)
        With ListItem
            .FieldName = "Firmennummer"
            .ValueLength = 13
            .ValueAlign = 1
            .SumField = False
        End With
        PDFListItems.Add(ListItem)

        With ListItem
            .FieldName = "Firma"
            .ValueLength = 55
            .ValueAlign = 1
            .SumField = False
        End With
        PDFListItems.Add(ListItem)

        With ListItem
            .FieldName = "Ort"
            .ValueLength = 30
            .ValueAlign = 1
            .SumField = False
        End With
        PDFListItems.Add(ListItem)


        With ListItem
            .FieldName = "Datum"
            .ValueLength = 12
            .ValueFormat = "dd.MM.yyyy"
            .SumField = False
            .ValueAlign = 1
        End With
        PDFListItems.Add(ListItem)

        With ListItem
            .FieldName = "Betrag"
            .ValueLength = 12
            .ValueAlign = 0
            .ValueFormat = "###0.00"
            .SumField = True
        End With
        PDFListItems.Add(ListItem)


        With ListItem
            .FieldName = "BetragBrutto"
            .ValueLength = 12
            .ValueAlign = 0
            .ValueFormat = "###0.00"
            .SumField = True
        End With
        PDFListItems.Add(ListItem)

        fi = New WinInput

        Dim Titel As String = "Abrechnung"

        ' Cancelling the title prompt ends here without writing a file; the title defaults to
        ' "Abrechnung".
        If fi.Ok("Titel:", False, Titel, 0) = False Then Exit Sub

        OEM_RecsExportPDF(PathAndFileName, FileName, dt, PDFListItems, _Container, Dir, "Rechnungslisten", Titel)

    End Sub

    ''' <summary>
    ''' Opens the serial-mail window as a document tab in _Container, with the currently filtered
    ''' distributor list as its recipients.
    ''' </summary>
    Private Sub SendSammelMail()

        Dim MailSend As New WinMailSend

        With MailSend

            .TabText = "Serien-Mail"
            .Name = "Kundenverwaltung"
            .TableNameSource = "ASP_Verteiler"
            .ShowHint = WeifenLuo.WinFormsUI.DockState.Document

            .dgvEmpfaenger.DataSource = MakeMailList()
            ._Container = _Container
            .MnuItemProgress = Nothing
            .Show(_Container)

        End With

    End Sub

    ''' <summary>
    ''' A negative value leaves that combo unchanged; any other value is used directly as the item
    ''' index, which relies on the combo items matching the constant values.
    ''' </summary>
    Private Sub SetComboAttr(ByVal Status As Integer, ByVal Art As Integer, ByVal Markierung As Integer)

        If Art >= 0 Then cmbArt.SelectedIndex = Art
        If Status >= 0 Then cmbStatus.SelectedIndex = Status
        If Markierung >= 0 Then cmbMarkierung.SelectedIndex = Markierung

    End Sub

    ''' <summary>
    ''' Writes one integer value into the column FeldName for each selected inbox row and then
    ''' updates that row in place. The array named fa_Where carries the value to write and fa_Val
    ''' carries the ID condition, which matches the argument order Table_RecUpdate receives
    ''' elsewhere in this class. After each update, the bound DataRow gets the number and the grid
    ''' cell gets the matching image.
    ''' </summary>
    Private Sub SetMailAttribute(ByVal FeldName As String, ByVal Val As Integer)

        Dim Status As Type_Conn = Nothing
        Dim conn As DbConnection

        Dim fa_Val() As Type_FldVal
        Dim Row As Integer
        Dim fa_Where() As Type_FldVal

        Dim img As Image


        conn = DB_Open(0, False, Status)

        Try

            If dgvMailEingang.SelectedRows.Count > 0 Then
                For Row = 0 To dgvMailEingang.SelectedRows.Count - 1

                    fa_Val = Nothing
                    fa_Where = Nothing
                    TypeFldVal_Set(fa_Val, W(2006), CLong(dgvMailEingang.SelectedRows(Row).Cells(W(2006)).Value), W(7001))
                    TypeFldVal_Set(fa_Where, FeldName, Val)
                    Table_RecUpdate(Status, "ASP_MailEingang", fa_Where, fa_Val)

                    img = Nothing


                    ' The image follows the column: status, type and mark each have their own
                    ' mapping, and any other column leaves img as Nothing.
                    Select Case FeldName
                        Case W(2082)
                            img = ImageStatus(Val)
                        Case W(2099)
                            img = ImageArt(Val)
                        Case "Markierung"
                            img = ImageMarkierung(Val)

                    End Select

                    ' The bound row keeps the numeric value for later reads, such as the combo
                    ' sync in SelectionChanged, while the visible cell shows only the image.
                    CType(dgvMailEingang.SelectedRows(Row).DataBoundItem, DataRowView).Row(FeldName) = Val
                    dgvMailEingang.SelectedRows(Row).Cells(FeldName).Value = img
                    dgvMailEingang.Refresh()

                Next
            End If

        Finally
            ' The connection, where there is one (a server's is Nothing), is disposed even if an
            ' update throws.
            If conn IsNot Nothing Then conn.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Reads the plain-text body of one inbox mail by its ID; the body is fetched on demand rather
    ''' than loaded with the list.
    ''' </summary>
    Private Function GetMailText(ByVal ID As Long) As String
        Dim Status As Type_Conn = Nothing
        Dim conn As DbConnection

        Dim fa_Val() As Type_FldVal
        Dim fa_Where() As Type_FldVal

        conn = DB_Open(0, False, Status)

        Try
            fa_Where = Nothing
            fa_Val = Nothing

            TypeFldVal_Set(fa_Where, W(2006), ID, W(7001))

            Return CStr(Table_GetFieldValue(Status, "ASP_MailEingang", fa_Where, "BodyPlainText"))
        Finally
            If conn IsNot Nothing Then conn.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Sets the free-text mark on every row of the distributor grid, whether selected or not, in
    ''' one database update per row.
    ''' </summary>
    Private Sub SetVerteilerTextMarkierung(ByVal Markierung As String)

        Dim Status As Type_Conn = Nothing
        Dim conn As DbConnection

        Dim fa_Val() As Type_FldVal
        Dim Row As Integer
        Dim fa_Where() As Type_FldVal

        conn = DB_Open(0, False, Status)

        Try

            If dgvMailVerteiler.Rows.Count > 0 Then
                For Row = 0 To dgvMailVerteiler.Rows.Count - 1

                    fa_Where = Nothing
                    fa_Val = Nothing
                    TypeFldVal_Set(fa_Where, W(2006), CLong(dgvMailVerteiler.Rows(Row).Cells(W(2006)).Value), W(7001))
                    TypeFldVal_Set(fa_Val, "Markierung", Markierung)
                    Table_RecUpdate(Status, "ASP_Verteiler", fa_Val, fa_Where)

                Next
            End If

        Finally
            If conn IsNot Nothing Then conn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Stores a distributor status for each selected row and swaps the row's status image. The
    ''' bound DataRow is not changed, so the number there stays old until the list is reloaded.
    ''' </summary>
    Private Sub SetVerteilerAttribut(ByVal Status As STATUSVERTEILER)
        Dim Conn As Type_Conn = Nothing
        Dim db As DbConnection

        Dim fa_Val() As Type_FldVal
        Dim Row As Integer
        Dim fa_Where() As Type_FldVal

        Dim img As Image

        db = DB_Open(0, False, Conn)

        Try
            If dgvMailVerteiler.SelectedRows.Count > 0 Then
                For Row = 0 To dgvMailVerteiler.SelectedRows.Count - 1

                    fa_Where = Nothing
                    fa_Val = Nothing
                    TypeFldVal_Set(fa_Where, W(2006), CLong(dgvMailVerteiler.SelectedRows(Row).Cells(W(2006)).Value), W(7001))
                    TypeFldVal_Set(fa_Val, W(2082), Status)
                    Table_RecUpdate(Conn, "ASP_Verteiler", fa_Val, fa_Where)

                    img = ImageStatusVerteiler(Status)
                    dgvMailVerteiler.SelectedRows(Row).Cells(W(2082)).Value = img
                    dgvMailVerteiler.Refresh()

                Next
            End If

        Finally
            If db IsNot Nothing Then db.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Stores a company number on one inbox mail, found by its ID.
    ''' </summary>
    Private Sub SaveFirmenDaten(ByVal FirmenNummer As String, ByVal ID As Long)

        Dim Status As Type_Conn = Nothing
        Dim conn As DbConnection

        Dim fa_Val() As Type_FldVal
        Dim fa_Where() As Type_FldVal

        conn = DB_Open(0, False, Status)

        Try

            fa_Where = Nothing
            fa_Val = Nothing
            TypeFldVal_Set(fa_Where, W(2006), ID, W(7001))
            TypeFldVal_Set(fa_Val, W(2058), FirmenNummer)
            Table_RecUpdate(Status, "ASP_MailEingang", fa_Val, fa_Where)

        Finally
            If conn IsNot Nothing Then conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for search words and reloads the inbox filtered by them. Several words are separated by
    ''' ';' and each becomes a condition on the body text in ShowMailEingang. Cancelling the prompt
    ''' leaves the grid as it is.
    ''' </summary>
    Private Sub FindMails()

        Dim fi As WinInput
        Dim SearchWords As String

        fi = New WinInput
        SearchWords = ""
        If fi.Ok("Suchwörter:", False, SearchWords, 0) = False Then Exit Sub

        ShowMailEingang(SearchWords)

    End Sub

    ''' <summary>
    ''' Marks each selected inbox mail with status 3, the same value as MAILSTATUS_GELOESCHT. Rows
    ''' are updated rather than removed, so they stay in the grid with the new image.
    ''' </summary>
    Private Sub DeleteMails()

        Dim Status As Type_Conn = Nothing
        Dim conn As DbConnection

        Dim fa_Val() As Type_FldVal
        Dim Row As Integer
        Dim fa_Where() As Type_FldVal

        conn = DB_Open(0, False, Status)

        Try
            If dgvMailEingang.SelectedRows.Count > 0 Then
                For Row = 0 To dgvMailEingang.SelectedRows.Count - 1
                    fa_Where = Nothing
                    fa_Val = Nothing
                    TypeFldVal_Set(fa_Where, W(2006), CLong(dgvMailEingang.SelectedRows(Row).Cells(W(2006)).Value), W(7001))
                    TypeFldVal_Set(fa_Val, W(2082), 3)
                    Table_RecUpdate(Status, "ASP_MailEingang", fa_Val, fa_Where)
                    CType(dgvMailEingang.SelectedRows(Row).DataBoundItem, DataRowView).Row(W(2082)) = 3
                    dgvMailEingang.SelectedRows(Row).Cells(W(2082)).Value = ImageStatus(3)

                Next
            End If
        Finally
            If conn IsNot Nothing Then conn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Works in two modes. With rows selected, it asks for one company number and stores it on each
    ''' selected mail. With no selection, it walks all loaded mails and proposes companies whose
    ''' contact addresses share the sender's domain.
    ''' </summary>
    Private Sub FirmenZuordnung()

        If dgvMailEingang.SelectedRows.Count > 0 Then

            Dim fi As WinInput
            Dim FirmenNummer As String

            Dim Row As Integer

            fi = New WinInput
            FirmenNummer = ""
            ' Input must be exactly five characters and numeric, otherwise nothing is saved.
            If fi.Ok("Firmennummer:", False, FirmenNummer, 0) = False Then Exit Sub
            If FirmenNummer.Length <> 5 Then Exit Sub
            If Not IsNumeric(FirmenNummer) Then Exit Sub

            For Row = 0 To dgvMailEingang.SelectedRows.Count - 1
                ' The grid cell shows the new number right away; SaveFirmenDaten writes it to the
                ' database.
                dgvMailEingang.SelectedRows(Row).Cells("Firmennummer").Value = FirmenNummer
                SaveFirmenDaten(FirmenNummer, CLong(dgvMailEingang.SelectedRows(Row).Cells(W(2006)).Value))
            Next

        Else

            Dim dt As DataTable
            Dim Row As Integer
            Dim EMail As String
            Dim EMailAfter As String
            Dim dr() As DataRow
            Dim i As Integer
            Dim EmailCheck As String


            dt = GetFirmenEMailAdressen()

            ' Without company contacts or without loaded mails there is nothing to match.
            If DataTable_IsEmpty(dt) Then Exit Sub
            If DataTable_IsEmpty(dtMails) Then Exit Sub


            For Row = 0 To dtMails.Rows.Count - 1


                EMail = CString(dtMails.Rows(Row).Item("From"))

                If EMail.Contains("@") Then

                    ' The domain is the part after '@', taken by ExtractItem and lowercased so the
                    ' later comparisons are case-insensitive.
                    EMailAfter = ExtractItem(1, EMail, "@", True).ToLower

                    ' Senders from these four mail providers are skipped, since a shared domain
                    ' says nothing about the company.
                    If EMailAfter = "hotmail.com" Or EMailAfter = "t-online.de" Or _
                        EMailAfter = "web.de" Or EMailAfter = "freenet.de" Then Continue For

                    ' Mails from this one domain are assigned the fixed number 06000 without
                    ' asking.
                    If EMailAfter = "kundenserver.de" Then
                        SaveFirmenDaten("06000", CLong(dtMails.Rows(Row).Item(W(2006))))
                    Else

                        ' A sender at domain d gives the filter EMail LIKE '%@d', so only contacts
                        ' whose address ends in exactly that domain are candidates. Single quotes
                        ' are doubled for the Select expression.
                        dr = dt.Select("EMail LIKE '%@" & EMailAfter.Replace("'", "''") & "'")

                        If dr.Length > 0 Then


                            ' Yes saves that candidate and stops the prompts for this mail, No
                            ' moves on to the next candidate, and Cancel ends the whole pass. Only
                            ' the database is written; the grid shows the new number after the
                            ' next load.
                            For i = 0 To dr.Length - 1
                                EmailCheck = CString(dr(i).Item("EMail")).ToLower
                                If EmailCheck <> EMailAfter Then

                                    Select Case MsgBox("EMail: " & vbNewLine & _
                                                       EMail & vbNewLine & _
                                                       "könnte zu folgendem Kunden passen: " & vbNewLine & _
                                                       "- " & CStr(dr(i).Item("Firma")) & vbNewLine & _
                                                       "- " & CStr(dr(i).Item("Anrede")) & " " & _
                                                       CStr(dr(i).Item("Name")) & vbNewLine & _
                                                       "- " & CStr(dr(i).Item("Ort")) & vbNewLine & _
                                                       "- " & CStr(dr(i).Item("EMail")) & vbNewLine & _
                                                       "- " & CStr(dr(i).Item("Firmennummer")) & vbNewLine & vbNewLine & _
                                                       "Zuordnung vornehmen?", MsgBoxStyle.YesNoCancel)

                                        Case MsgBoxResult.Yes
                                            SaveFirmenDaten(CString(dr(i).Item("Firmennummer")), CLong(dtMails.Rows(Row).Item(W(2006))))
                                            Exit For
                                        Case MsgBoxResult.No
                                        Case MsgBoxResult.Cancel
                                            Exit Sub
                                    End Select
                                End If
                            Next


                        End If
                    End If

                End If


            Next


        End If


    End Sub

    ''' <summary>
    ''' Loads every company contact whose address contains '@', joining companies to persons on the
    ''' company number, as the candidate list for automatic assignment.
    ''' </summary>
    Private Function GetFirmenEMailAdressen() As DataTable

        Dim Status As Type_Conn = Nothing
        Dim dt As DataTable

        Using conn = DB_Open(0, False, Status)
            dt = Table_Select(Status, "SELECT ASP_Firmen.Firmennummer," & _
                              "ASP_Firmen.Firma, ASP_Firmen.Ort, ASP_Personen.Anrede, " & _
                              "ASP_Personen.Name, ASP_Personen.EMail " & _
                              "FROM ASP_Firmen INNER JOIN ASP_Personen ON ASP_Firmen.Firmennummer = ASP_Personen.FANr " & _
                              "WHERE ASP_Personen.EMail LIKE '%@%'")


        End Using

        Return dt

    End Function

    ''' <summary>
    ''' Lays out the declaration tab: the list grid gets dgvSize, and the message grid takes the
    ''' rest of the width. For example, a tab 1000 wide, a list at left 5 and dgvSize 460 put the
    ''' message grid at left 465 with width 525. Both grids share the height left above the send-log
    ''' grid.
    ''' </summary>
    Private Sub SetAESGridSizes()

        dgvAESAnmeldungen.Width = dgvSize

        dgvAESMeldungen.Left = dgvAESAnmeldungen.Left + dgvAESAnmeldungen.Width
        dgvAESMeldungen.Width = TabPage1.Width - dgvAESMeldungen.Left - 10

        dgvSendungsprotokoll.Width = TabPage1.Width - 10

        dgvAESAnmeldungen.Height = TabControl1.Height - 100 - dgvSendungsprotokoll.Height
        dgvAESMeldungen.Height = dgvAESAnmeldungen.Height

    End Sub

    ''' <summary>
    ''' Puts the positions grid to the right of the invoice grid with a gap of 5 and fills the
    ''' remaining height.
    ''' </summary>
    Private Sub SetRGSizes()

        dgvRechnungenPos.Left = dgvRechnungen.Left + dgvRechnungen.Width + 5
        dgvRechnungenPos.Width = TabControl1.Width - dgvRechnungen.Width - 30

        dgvRechnungen.Height = TabControl1.Height - 30 - dgvRechnungen.Top
        dgvRechnungenPos.Height = dgvRechnungen.Height

    End Sub

    ''' <summary>
    ''' Stretches the distributor and inbox grids to the tab width and the inbox grid to the
    ''' remaining height.
    ''' </summary>
    Private Sub SetMailGridSizes()

        dgvMailVerteiler.Width = TabPage1.Width - dgvMailVerteiler.Left - 10
        dgvMailEingang.Width = TabPage1.Width - 10
        dgvMailEingang.Height = TabControl1.Height - 50 - dgvMailEingang.Top

    End Sub


    ''' <summary>
    ''' Shows the number of loaded mails and how many of them are selected; it does nothing before
    ''' the first inbox load.
    ''' </summary>
    Private Sub DisplayFoundMails()

        If dtMails Is Nothing Then Exit Sub

        lblAnzMails.Text = dtMails.Rows.Count.ToString & " E-Mails gefunden, davon ausgewählt: " & dgvMailEingang.SelectedRows.Count.ToString


    End Sub

    ''' <summary>
    ''' Counts declarations whose St value is '11' or more. DataTable.Select compares this column
    ''' against a string literal. The number of companies is added only for two or more hits.
    ''' </summary>
    Private Sub DisplayAnzMeldungen()

        Dim dr() As DataRow = dtAESAnmeldungen.Select("st >= '11'")


        Select Case dr.Length

            Case 0
                lblAnzAnmeldungen.Text = "Keine Anmeldung gefunden"
            Case 1
                lblAnzAnmeldungen.Text = "Eine Anmeldung gefunden"
            Case Else
                lblAnzAnmeldungen.Text = dr.Length.ToString & " Anmeldungen gefunden"
                lblAnzAnmeldungen.Text &= " (" & dtAESAnmeldungenFA.Rows.Count.ToString & " Firmen)"
        End Select

    End Sub

    ''' <summary>
    ''' Maps a distributor status to an image position in IL; any status not listed uses position 0.
    ''' </summary>
    Private Function ImageStatusVerteiler(ByVal Status As STATUSVERTEILER) As Image

        Dim Index As Integer = 0

        Select Case Status
            Case STATUSVERTEILER.INTERESSENT
                Index = 36
            Case STATUSVERTEILER.KEIN_INTERESSE
                Index = 25
            Case STATUSVERTEILER.KEIN_INTERESSE_AES
                Index = 39
            Case STATUSVERTEILER.NICHT_ANSCHREIBEN
                Index = 346
            Case STATUSVERTEILER.USER6_0
                Index = 38
            Case STATUSVERTEILER.USER6_0_AES
                Index = 41
        End Select

        Return IL.Images(Index)


    End Function

    ''' <summary>
    ''' Maps a mail status code to an image position in IL; unknown codes use position 0.
    ''' </summary>
    Private Function ImageStatus(ByVal Status As Integer) As Image

        Dim Index As Integer = 0

        Select Case Status
            Case MAILSTATUS_NEU
                Index = 123
            Case MAILSTATUS_GELESEN
                Index = 124
            Case MAILSTATUS_ERLEDIGT
                Index = 122
            Case MAILSTATUS_GELOESCHT
                Index = 346
            Case MAILSTATUS_SPAM
                Index = 298
        End Select

        Return IL.Images(Index)


    End Function

    ''' <summary>
    ''' Maps a mail type code to an image position in IL; unknown codes use position 0.
    ''' </summary>
    Private Function ImageArt(ByVal Art As Integer) As Image

        Dim Index As Integer = 0

        Select Case Art

            Case MAILTYPE_BESTELLUNG
                Index = 41
            Case MAILTYPE_ANGEBOTANFRAGE
                Index = 120
            Case MAILTYPE_ALLGANFRAGE
                Index = 121
            Case MAILTYPE_LIZENZANFRAGE
                Index = 220

        End Select

        Return IL.Images(Index)

    End Function


    ''' <summary>
    ''' Maps a mark code to an image position in IL; unknown codes use position 0.
    ''' </summary>
    Private Function ImageMarkierung(ByVal Markierung As Integer) As Image

        Dim Index As Integer = 0

        Select Case Markierung

            Case MAILMARK_KEIN
                Index = 118
            Case MAILMARK_ATLASVERTEILER
                Index = 371
            Case MAILMARK_ATLASKUNDE
                Index = 620

        End Select

        Return IL.Images(Index)

    End Function

    ''' <summary>
    ''' Fills the three image cells of grid row Index from the numbers in dtMails row Index. This is
    ''' correct only while the grid shows the table rows in their original order.
    ''' </summary>
    Private Sub DisplayImage(ByVal Index As Integer)


        CType(dgvMailEingang.Rows(Index).Cells("Status"), DataGridViewImageCell).Value = ImageStatus(CInteger(dtMails.Rows(Index).Item(W(2082))))
        CType(dgvMailEingang.Rows(Index).Cells("Art"), DataGridViewImageCell).Value = ImageArt(CInteger(dtMails.Rows(Index).Item(W(2099))))
        CType(dgvMailEingang.Rows(Index).Cells("Markierung"), DataGridViewImageCell).Value = ImageMarkierung(CInteger(dtMails.Rows(Index).Item("Markierung")))

    End Sub

    Private Sub DisplayImages()

        Dim Row As Integer

        dgvMailEingang.AutoGenerateColumns = False
        ' Columns are predefined, so automatic generation is switched off. The images must be set
        ' after binding, because binding rebuilds the grid rows.
        dgvMailEingang.DataSource = dtMails

        For Row = 0 To dtMails.Rows.Count - 1
            DisplayImage(Row)
        Next

    End Sub

    ''' <summary>
    ''' Sets the status image for each distributor row from the status number in the same row of dt,
    ''' relying on the same order in grid and table.
    ''' </summary>
    Private Sub DisplayVerteilerImages(ByVal dt As DataTable)

        Dim Row As Integer

        For Row = 0 To dt.Rows.Count - 1
            CType(dgvMailVerteiler.Rows(Row).Cells("Status"), DataGridViewImageCell).Value = ImageStatusVerteiler(CInteger(dt.Rows(Row).Item(W(2082))))
        Next

    End Sub


    ''' <summary>
    ''' Appends Status to the array when Checked is True. An empty array gets one slot; otherwise
    ''' ReDim Preserve s(s.Length) adds one slot. For example, two entries become three, and
    ''' s.Length - 1 is then 2, the new last index.
    ''' </summary>
    Private Sub StatusAdd(ByRef s() As Long, ByVal Checked As Boolean, ByVal Status As Long)

        Dim i As Integer

        If Not Checked Then Exit Sub

        i = 0

        If s Is Nothing Then
            ReDim Preserve s(0)
            i = 0
        Else
            ReDim Preserve s(s.Length)
            i = s.Length - 1
        End If

        s(i) = Status

    End Sub

    ''' <summary>
    ''' Reloads the distributor list from the filter controls. The checked status boxes form the
    ''' allowed status list, a three-character partner text adds a partner condition, and the
    ''' company, name and address boxes add substring matches. Every checkbox and text box change
    ''' calls this, so each keystroke runs a new query.
    ''' </summary>
    Private Sub ShowMailVerteiler()

        Dim Conn As Type_Conn
        Dim Eingrenzung() As Long
        Dim fa_where() As Type_FldVal

        dgvMailVerteiler.AutoGenerateColumns = False

        StatusAdd(Eingrenzung, CheckBoxNormal.Checked, STATUSVERTEILER.INTERESSENT)
        StatusAdd(Eingrenzung, CheckBoxUser6_0.Checked, STATUSVERTEILER.USER6_0)
        StatusAdd(Eingrenzung, CheckBoxUserAES.Checked, STATUSVERTEILER.USER6_0_AES)


        StatusAdd(Eingrenzung, CheckBoxKeinInteresse.Checked, STATUSVERTEILER.KEIN_INTERESSE)
        StatusAdd(Eingrenzung, CheckBoxKeinInteresseAES.Checked, STATUSVERTEILER.KEIN_INTERESSE_AES)
        StatusAdd(Eingrenzung, CheckBoxNichtAnschreiben.Checked, STATUSVERTEILER.NICHT_ANSCHREIBEN)


        ' Conditions are collected in fa_where; how they combine is up to Table_Select.
        TypeFldVal_Set(fa_where, W(2082), Eingrenzung, W(7001))

        If txtPartner.Text.Length = 3 Then
            TypeFldVal_Set(fa_where, W(2095), txtPartner.Text)
        End If

        If txtFilterFirma.Text.Trim <> "" Then
            ' Wrapping the text in % makes the LIKE a substring match anywhere in the column.
            TypeFldVal_Set(fa_where, "Firma", "%" & txtFilterFirma.Text & "%", W(7000), " LIKE ")
        End If
        If txtFilterName.Text.Trim <> "" Then
            TypeFldVal_Set(fa_where, "Name", "%" & txtFilterName.Text & "%", W(7000), " LIKE ")
        End If
        If txtFilterEMail.Text.Trim <> "" Then
            TypeFldVal_Set(fa_where, "EMail", "%" & txtFilterEMail.Text & "%", W(7000), " LIKE ")
        End If

        ' When glb_PartnerNr is not SYRIRO, the list is always limited to that partner number,
        ' in addition to any txtPartner filter.
        If glb_PartnerNr <> "SYRIRO" Then
            TypeFldVal_Set(fa_where, W(2095), glb_PartnerNr)
        End If

        Conn = Nothing
        Using db = DB_Open(0, False, Conn)
            ' The grid binds to this table, and the status images are filled in afterwards from
            ' its rows.
            dtMailverteiler = Table_Select(Conn, "ASP_Verteiler", False, Nothing, fa_where, Nothing, Nothing)

            dgvMailVerteiler.DataSource = dtMailverteiler
            DisplayVerteilerImages(dtMailverteiler)
            dgv_SetAutoSizeMode(dgvMailVerteiler)

            ' The group caption shows the number of rows found.
            grpFilter.Text = "Filter (" & dtMailverteiler.Rows.Count.ToString & ")"


        End Using


    End Sub


    ''' <summary>
    ''' Loads invoice headers, newest number first. The list is limited to FirmaNr when it has five
    ''' characters, with single quotes doubled in the literal.
    ''' </summary>
    Private Sub ShowRechnungen()

        Dim Status As Type_Conn
        Dim sql As String = ""


        If FirmaNr.Length = 5 Then
            sql = "SELECT ID, Nummer, Firmennummer, Firma, Ort, Datum, Betrag, BetragBrutto " & _
                "FROM ASP_Rechnung " & _
                "WHERE Firmennummer = '" & FirmaNr.Replace("'", "''") & "'"
        Else
            sql = "SELECT ID, Nummer, Firmennummer, Firma, Ort, Datum, Betrag, BetragBrutto " & _
                "FROM ASP_Rechnung"
        End If

        sql &= " ORDER BY Nummer DESC"

        Status = Nothing
        Using db = DB_Open(0, False, Status)
            dtRechnungen = Table_Select(Status, sql)
            dgvRechnungen.AutoGenerateColumns = False
            dgvRechnungen.DataSource = dtRechnungen
            dgv_SetAutoSizeMode(dgvRechnungen)

        End Using

    End Sub

    ''' <summary>
    ''' Reloads the inbox with a fixed column list. A non-empty Filter is split at ';', and each
    ''' word becomes a LIKE condition on the body text. With no filter, a five-character FirmaNr
    ''' shows that company's mails; otherwise only mails with no company number are shown.
    ''' Afterwards the image cells and the count label are refreshed.
    ''' </summary>
    Private Sub ShowMailEingang(ByVal Filter As String)

        Dim Status As Type_Conn = Nothing
        Dim fa_where() As Type_FldVal
        Dim fa_select() As Type_FldVal


        fa_where = Nothing
        fa_select = Nothing

        Me.Filter = Filter

        TypeFldVal_Set(fa_select, W(2006))
        TypeFldVal_Set(fa_select, W(2082))
        TypeFldVal_Set(fa_select, W(2099))
        TypeFldVal_Set(fa_select, "Markierung")
        ' Date, To and From are bracketed so that they can be used as column names in SQL.
        TypeFldVal_Set(fa_select, "[Date]")
        TypeFldVal_Set(fa_select, "[To]")
        TypeFldVal_Set(fa_select, "ToDisplayName")
        TypeFldVal_Set(fa_select, "[From]")
        TypeFldVal_Set(fa_select, "FromDisplayName")
        TypeFldVal_Set(fa_select, "Cc")
        TypeFldVal_Set(fa_select, "Subject")

        Using conn = DB_Open(0, False, Status)

            If Filter <> "" Then

                For i = 0 To ItemCount(Filter, ";")
                    TypeFldVal_Set(fa_where, "BodyPlainText", "%" & ExtractItem(i, Filter, ";", True) & "%", W(7000), " LIKE ")
                Next

                dtMails = Table_Select(Status, "ASP_MailEingang", False, fa_select, fa_where, Nothing, Nothing)
            Else
                If FirmaNr.Length = 5 Then

                    TypeFldVal_Set(fa_where, "Firmennummer", FirmaNr)
                    dtMails = Table_Select(Status, "ASP_MailEingang", False, fa_select, fa_where, Nothing, Nothing)
                Else
                    ' Built by hand because this case needs an IS NULL condition; the field list
                    ' is the names already collected in fa_select.
                    Dim Feldliste As String = ""

                    For i = 0 To fa_select.Length - 1
                        If i > 0 Then Feldliste &= ", "
                        Feldliste &= fa_select(i).Name
                    Next
                    dtMails = Table_Select(Status, "SELECT " & Feldliste & " FROM ASP_MailEingang WHERE Firmennummer IS NULL")
                End If

            End If

            DisplayImages()
            DisplayFoundMails()

        End Using


    End Sub

    ''' <summary>
    ''' Defines the distributor grid columns once at load. The status column is an image column
    ''' whose cells are filled by DisplayVerteilerImages; the others bind to table columns.
    ''' </summary>
    Private Sub dgvInitMailVerteiler()

        Dim colStatus As New DataGridViewImageColumn
        Dim colPartnerNr As DataGridViewTextBoxColumn
        Dim colFirmennummer As DataGridViewTextBoxColumn
        Dim colfirma As DataGridViewTextBoxColumn
        Dim colAnrede As DataGridViewTextBoxColumn
        Dim colName As DataGridViewTextBoxColumn
        Dim colEMail As DataGridViewTextBoxColumn
        Dim colTelefon As DataGridViewTextBoxColumn
        Dim colTabellenname As DataGridViewTextBoxColumn
        Dim colID As DataGridViewTextBoxColumn


        colStatus.ImageLayout = DataGridViewImageCellLayout.Normal
        colStatus.Name = "Status"
        colStatus.HeaderText = "S"
        dgvMailVerteiler.Columns.Add(colStatus)


        colPartnerNr = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colPartnerNr, "PartnerNr", "Partner", "", 100, True, False, True, True, Nothing, Nothing)

        colFirmennummer = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colFirmennummer, "Firmennummer", "Fa.-Nr.", "", 100, True, False, True, True, Nothing, Nothing)

        colfirma = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colfirma, "Firma", "Firma", "", 100, True, False, True, True, Nothing, Nothing)

        colAnrede = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colAnrede, "Anrede", "Anrede", "", 100, True, False, True, True, Nothing, Nothing)

        colName = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colName, "Name", "Name", "", 100, True, False, True, True, Nothing, Nothing)

        colEMail = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colEMail, "EMail", "E-Mail-Adresse", "", 100, True, False, True, True, Nothing, Nothing)

        colTelefon = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colTelefon, "Telefon", "Telefon", "", 100, True, False, True, True, Nothing, Nothing)

        colTabellenname = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colTabellenname, "Tabellenname", "Tabellenname", "", 100, True, False, True, True, Nothing, Nothing)

        colID = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailVerteiler, colID, "ID", "ID", "", 100, True, False, True, True, Nothing, Nothing)


    End Sub

    ''' <summary>
    ''' Defines the invoice header and position grids. The amount columns are right-aligned with two
    ''' decimals, and the ID column is created with a different flag from the rest.
    ''' </summary>
    Private Sub dgvInitRechnungen()

        Dim colID As DataGridViewTextBoxColumn
        Dim colNummer As DataGridViewTextBoxColumn
        Dim colFirmennummer As DataGridViewTextBoxColumn
        Dim colFirmenname As DataGridViewTextBoxColumn
        Dim colDatum As DataGridViewTextBoxColumn
        Dim colOrt As DataGridViewTextBoxColumn
        Dim colBetrag As DataGridViewTextBoxColumn
        Dim colBetragBrutto As DataGridViewTextBoxColumn

        Dim colPosition As DataGridViewTextBoxColumn
        Dim colPosAnzahl As DataGridViewTextBoxColumn
        Dim colPosBeschreibung As DataGridViewTextBoxColumn
        Dim colPosEinzelbetrag As DataGridViewTextBoxColumn
        Dim colPosGesamtbetrag As DataGridViewTextBoxColumn
        Dim colPosRabatt As DataGridViewTextBoxColumn
        Dim colPosBetrag As DataGridViewTextBoxColumn

        colID = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colID, "ID", "ID", "", 100, True, False, False, True, Nothing, Nothing)

        colNummer = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colNummer, "Nummer", "RG-Nr.", "", 100, True, False, True, True, Nothing, Nothing)

        colFirmennummer = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colFirmennummer, "Firmennummer", "Firma", "", 100, True, False, True, True, Nothing, Nothing)

        colFirmenname = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colFirmenname, "Firma", "Firmenname", "", 100, True, False, True, True, Nothing, Nothing)

        colOrt = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colOrt, "Ort", "Ort", "", 100, True, False, True, True, Nothing, Nothing)

        colDatum = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colDatum, "Datum", "Datum", "", 100, True, False, True, True, Nothing, Nothing)

        colBetrag = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colBetrag, "Betrag", "netto (€)", "", 100, True, False, True, True, DataGridViewContentAlignment.MiddleRight, "###0.00")

        colBetragBrutto = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungen, colBetragBrutto, "BetragBrutto", "brutto (€)", "", 100, True, False, True, True, DataGridViewContentAlignment.MiddleRight, "###0.00")

        colPosition = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosition, "Position", "Pos.", "", 100, True, False, True, True, Nothing, Nothing)

        colPosAnzahl = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosAnzahl, "Anzahl", "Anz.", "", 100, True, False, True, True, Nothing, Nothing)

        colPosBeschreibung = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosBeschreibung, "Beschreibung", "Beschreibung", "", 100, True, False, True, True, Nothing, Nothing)

        colPosEinzelbetrag = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosEinzelbetrag, "Einzelbetrag", "Einz.-Pr. (€)", "", 100, True, False, True, True, DataGridViewContentAlignment.MiddleRight, "###0.00")

        colPosGesamtbetrag = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosGesamtbetrag, "Gesamtbetrag", "Ges.-Pr. (€)", "", 100, True, False, True, True, DataGridViewContentAlignment.MiddleRight, "###0.00")

        colPosRabatt = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosRabatt, "Rabatt", "Rab. (%)", "", 100, True, False, True, True, DataGridViewContentAlignment.MiddleRight, "###0.00")

        colPosBetrag = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvRechnungenPos, colPosBetrag, "Positionsbetrag", "Pos.-Pr. (€)", "", 100, True, False, True, True, DataGridViewContentAlignment.MiddleRight, "###0.00")


    End Sub

    ''' <summary>
    ''' Defines the inbox grid. Three image columns, Status, Art and Markierung, carry the pictures
    ''' that DisplayImage and SetMailAttribute set; the text columns bind to the selected mail
    ''' fields.
    ''' </summary>
    Private Sub dgvInitMailEingang()

        Dim colID As New DataGridViewTextBoxColumn
        Dim colStatus As New DataGridViewImageColumn
        Dim colArt As New DataGridViewImageColumn
        Dim colMarkierung As New DataGridViewImageColumn
        Dim colFirma As DataGridViewTextBoxColumn
        Dim colDate As DataGridViewTextBoxColumn
        Dim colFrom As DataGridViewTextBoxColumn
        Dim colFromDisplayName As DataGridViewTextBoxColumn
        Dim colTo As DataGridViewTextBoxColumn
        Dim colToDisplayName As DataGridViewTextBoxColumn
        Dim colCc As DataGridViewTextBoxColumn
        Dim colSubject As DataGridViewTextBoxColumn

        dgv_AddColumn(dgvMailEingang, colID, "ID", "ID", "", 100, True, False, True, True, Nothing, Nothing)


        colStatus.ImageLayout = DataGridViewImageCellLayout.Normal
        colStatus.Name = "Status"
        colStatus.HeaderText = "S"
        dgvMailEingang.Columns.Add(colStatus)

        colArt.ImageLayout = DataGridViewImageCellLayout.Normal
        colArt.Name = "Art"
        colArt.HeaderText = "A"
        dgvMailEingang.Columns.Add(colArt)

        colMarkierung.ImageLayout = DataGridViewImageCellLayout.Normal
        colMarkierung.Name = "Markierung"
        colMarkierung.HeaderText = "@"
        dgvMailEingang.Columns.Add(colMarkierung)


        colFirma = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colFirma, "Firmennummer", "Firma", "", 100, True, False, True, True, Nothing, Nothing)

        colFromDisplayName = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colFromDisplayName, "FromDisplayName", "Absender", "", 100, True, False, True, True, Nothing, Nothing)

        colFrom = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colFrom, "From", "Absender-Adresse", "", 100, True, False, True, True, Nothing, Nothing)

        colDate = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colDate, "Date", "Datum", "", 100, True, False, True, True, Nothing, Nothing)

        colToDisplayName = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colToDisplayName, "ToDisplayName", "Empfänger", "", 100, True, False, True, True, Nothing, Nothing)

        colTo = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colTo, "To", "Empfänger-Adresse", "", 100, True, False, True, True, Nothing, Nothing)

        colCc = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colCc, "Cc", "CC", "", 100, True, False, True, True, Nothing, Nothing)

        colSubject = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvMailEingang, colSubject, "Subject", "Betreff", "", 100, True, False, True, True, Nothing, Nothing)


    End Sub


    ''' <summary>
    ''' Fills the day combo with 01 up to the number of days in that month, for example 29 items for
    ''' month 2 of a leap year. A month or year of 0, as from the blank entries, leaves the list
    ''' empty.
    ''' </summary>
    Private Sub cmbInitDay(ByVal Monat As Integer, ByVal Jahr As Integer)

        Dim Tag As Integer

        cmbDay.Items.Clear()
        If Monat > 0 And Jahr > 0 Then
            For Tag = 1 To Date.DaysInMonth(Jahr, Monat)
                cmbDay.Items.Add(Tag.ToString("00"))
            Next
        End If


    End Sub


    ''' <summary>
    ''' Builds the import field grid for one company: the combo column offers the field names of the
    ''' tables am and ampositionen, and the rows come from the stored IMPORT_AM definition. It does
    ''' nothing unless FirmaNr has five characters.
    ''' </summary>
    Private Sub InitConfigGrid()


        If FirmaNr.Length <> 5 Then Exit Sub


        Dim fp As GarlaVex.COMFormProps = Load_f("AM")
        Dim i As Integer
        Dim colFelder As DataGridViewComboBoxColumn
        Dim colPosition As DataGridViewTextBoxColumn
        Dim colLaenge As DataGridViewTextBoxColumn
        Dim RowIndex As Integer
        Dim FeldName As String
        Dim FeldTyp As String
        Dim FeldHeader As String
        Dim Pos As String
        Dim Laenge As String

        Dim Row() As String

        ' Rows and columns are cleared first because this runs again on each visit to the tab.
        dgvImportConfig.Rows.Clear()
        dgvImportConfig.Columns.Clear()
        colFelder = New DataGridViewComboBoxColumn
        colFelder.Sorted = True

        For i = 0 To fp.List_Fields.Rows.Count - 1

            FeldTyp = CString(fp.List_Fields.Rows(i).Item("Tabellenname")).ToLower

            If FeldTyp = "am" Or FeldTyp = "ampositionen" Then

                FeldHeader = "Kopf"
                If FeldTyp = "ampositionen" Then
                    FeldHeader = "Position"
                End If

                colFelder.Items.Add(CString(fp.List_Fields.Rows(i).Item("Feldname")))

            End If
        Next

        dgv_AddColumn(dgvImportConfig, colFelder, "Feldname", "Feldname", "", 500, False, False, True, True, Nothing, Nothing)

        colPosition = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvImportConfig, colPosition, "Position", "Pos.", "", 100, False, False, True, True, Nothing, Nothing)

        colLaenge = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgvImportConfig, colLaenge, "Laenge", "Länge", "", 100, False, False, True, True, Nothing, Nothing)


        dgv_SetAutoSizeMode(dgvImportConfig)

        Dim dt As DataTable = GetFormImportData("IMPORT_AM", False, FirmaNr)

        If DataTable_IsEmpty(dt) Then Exit Sub

        ' The stored Felder text is split at ';'. The loop starts at 1, so text before the first
        ' ';' gives no row. Each entry is split into a name and a comma-separated position and
        ' length.
        Row = CString(dt.Rows(0).Item("Felder")).Split(";"c)
        For RowIndex = 1 To Row.Length - 1
            FeldName = ExtractItem(0, Row(RowIndex), "()", True)
            Pos = ExtractItem(1, Row(RowIndex), "()", True)
            Laenge = "xx"

            dgvImportConfig.Rows.Add({FeldName, ExtractItem(0, Pos, ",", True), ExtractItem(1, Pos, ",", True)})

        Next

    End Sub

    ''' <summary>
    ''' Sets up the window once: grid columns and styles, database and type combos, the three
    ''' toolstrip menus and the date combos set to the system date. It also starts the first
    ''' background query and the refresh timer.
    ''' </summary>
    Private Sub SYRIROWinInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        Form_SetGlobalFont(Me)

        ' FirmaNr is passed through CString before the many FirmaNr.Length checks that follow.
        FirmaNr = CString(FirmaNr)

        ' The image list must be loaded before any Image* mapping runs.
        IL = GetImageList(False)

        dgvInitMailVerteiler()
        dgvInitMailEingang()
        dgvInitRechnungen()
        SetMailGridSizes()

        dgv_Config(dgvMailVerteiler, Nothing, Nothing, True, True)
        dgv_Config(dgvMailEingang, Nothing, Nothing, True, True)
        dgv_Config(dgvAESAnmeldungen, Nothing, Nothing, True, True)
        dgv_Config(dgvAESMeldungen, Color.Yellow, Color.White, True, True)
        dgv_Config(dgvRechnungen, Nothing, Nothing, True, True)
        dgv_Config(dgvRechnungenPos, Nothing, Nothing, True, True)

        dgvRechnungen.ReadOnly = True
        dgvRechnungenPos.ReadOnly = True

        dgvMailEingang.AllowUserToAddRows = False
        dgvMailEingang.AllowUserToDeleteRows = False

        cmbDatenbank.Items.Add("AES - reale Ausfuhranmeldungen")
        cmbDatenbank.Items.Add("AESDEMO - Demo-Ausfuhranmeldungen")
        cmbDatenbank.Items.Add("AESTEST - Test-Ausfuhranmeldungen")

        ' Selecting index 0 fires cmbDatenbank_SelectedIndexChanged, which sets TableName to AES.
        cmbDatenbank.SelectedIndex = 0

        cmbTyp.Items.Add("Alle Nachrichten")
        cmbTyp.Items.Add("Nur Fehlermeldungen")
        cmbTyp.SelectedIndex = 0

        ' The first query starts right away. The timer only starts another run when the worker is
        ' not busy.
        BackgroundWorker1.RunWorkerAsync()
        Timer1.Enabled = True


        ' Each menu is built with this form as its target; its toolstrip is placed at the top of
        ' its tab page.
        mnuMail = New WINMenu("MAILEINGANG", Me, GetImageList(False))

        mnuMail.menu.Name = "MAILEINGANG"
        RessMail = mnuMail.menu
        RessMail.Left = 0
        RessMail.Top = 0
        RessMail.Visible = True
        TabPageMailEingang.Controls.Add(RessMail)

        mnuRechnungen = New WINMenu("RECHNUNGEN", Me, GetImageList(False))

        mnuRechnungen.menu.Name = "RECHNUNGEN"
        RessRechnungen = mnuRechnungen.menu
        RessRechnungen.Left = 0
        RessRechnungen.Top = 0
        RessRechnungen.Visible = True
        TabPageRechnungen.Controls.Add(RessRechnungen)


        mnuVerteiler = New WINMenu("VERTEILER", Me, GetImageList(False))

        mnuVerteiler.menu.Name = "VERTEILER"
        RessVerteiler = mnuVerteiler.menu
        RessVerteiler.Left = 0
        RessVerteiler.Top = 0
        RessVerteiler.Visible = True

        cmbJahr.Items.Clear()
        cmbMonat.Items.Clear()
        cmbJahr.Items.Add("")
        cmbMonat.Items.Add("")

        ' The year combo lists the current year down to at most ten years back, but never earlier
        ' than 2007. The blank first entry means no year filter.
        For i = Now.Year To Math.Max(2007, Now.Year - 10) Step -1
            cmbJahr.Items.Add(i.ToString("00"))
        Next

        For i = 1 To 12
            cmbMonat.Items.Add(i.ToString("00"))
        Next

        Dim st As Date = GetSystemTime()


        cmbJahr.Text = st.Year.ToString("0000")
        cmbMonat.Text = st.Month.ToString("00")
        cmbInitDay(st.Month, st.Year)
        cmbDay.Text = st.Day.ToString("00")

        ' The filter fields are copied from the combos so the first worker run is filtered to
        ' today.
        FilterTag = cmbDay.Text
        FilterMonat = cmbMonat.Text
        FilterJahr = cmbJahr.Text

        ' Makes the next tick count 0, so the refresh cycle begins at once.
        TimerCount = -1


        TabPageMailVerteiler.Controls.Add(RessVerteiler)


    End Sub


    ''' <summary>
    ''' Keeps the tab control filling the window and rearranges the grids on every tab to its size.
    ''' </summary>
    Private Sub SYRIROWinInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        TabControl1.Width = Me.Width - 6
        TabControl1.Height = Me.Height - 6


        dgvLizenzen.Width = TabPage1.Width - 10
        dgvLizenzen.Height = TabPage1.Height - 10

        dgvSendungsprotokoll.Width = TabPage1.Width - 10

        SetAESGridSizes()
        SetMailGridSizes()

        dgv_Config(dgvSendungsprotokoll, Nothing, Nothing, True, True)
        dgv_Config(dgvLizenzen, Nothing, Nothing, True, True)
        dgv_Config(dgvAESAnmeldungen, Nothing, Nothing, True, True)
        dgv_Config(dgvRechnungen, Nothing, Nothing, True, True)


    End Sub


    ''' <summary>
    ''' Loads tab contents when a tab is selected: tab 1 restarts the refresh cycle, and tabs 2, 3,
    ''' 5 and 8 reload invoices, the unfiltered inbox, the distributor list and the import
    ''' configuration.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 1
                TimerCount = -1
            Case 2
                ShowRechnungen()
            Case 3
                ShowMailEingang("")
            Case 5
                ShowMailVerteiler()
            Case 8
                InitConfigGrid()

        End Select

    End Sub

    ''' <summary>
    ''' TableName is the first word of the chosen item, for example AESDEMO from the second entry.
    ''' </summary>
    Private Sub cmbDatenbank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatenbank.SelectedIndexChanged
        TableName = ExtractItem(0, cmbDatenbank.Text, " ", True)
        ' Unlike the -1 used elsewhere, 0 makes the next tick 1, so the reload waits for the count
        ' to reach 15 again.
        TimerCount = 0
    End Sub

    ''' <summary>
    ''' Opens the declaration editor for the number remembered by SelectionChanged, titled with
    ''' Firma and that number.
    ''' </summary>
    Private Sub dgvAESAnmeldungen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESAnmeldungen.DoubleClick

        If Vorgangsnummer >= 0 Then
            OEM_AESEditor(Firma & "/" & Vorgangsnummer, _Container, Nothing, TableName, Vorgangsnummer)
        End If

    End Sub

    ''' <summary>
    ''' Remembers the declaration number of the current row and loads its messages, newest first, by
    ''' joining TableName with TableName_Meldungen on ID.
    ''' </summary>
    Private Sub dgvAESAnmeldungen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAESAnmeldungen.SelectionChanged

        Dim dgv As DataGridView
        Dim Row As Integer
        Dim o As Object
        Dim sql As String
        Dim Status As Type_Conn

        dgv = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub

        Row = dgv.CurrentCell.RowIndex
        ' Nr is the alias the worker query gives to Vorgangsnummer; a DBNull value leaves the
        ' previous number in place.
        o = dgv.Rows(Row).Cells("Nr").Value
        If o Is DBNull.Value Then Exit Sub
        Vorgangsnummer = CLong(o)

        If Vorgangsnummer >= 0 Then
            Status = Nothing
            sql = "SELECT Zeit, Text FROM " & TableName & " INNER JOIN " & TableName & "_Meldungen ON " & TableName & ".ID = " & TableName & "_Meldungen.ID " & _
                "WHERE Vorgangsnummer = " & Vorgangsnummer.ToString & " ORDER BY Zeit DESC"

            Using db = DB_Open(0, False, Status)
                dgvAESMeldungen.DataSource = Table_Select(Status, sql)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Runs the refresh cycle. At remainder 0 of 15, it starts the worker if idle. At remainder 3,
    ''' three ticks later, it binds the worker's tables, hides the ID column, sizes the columns and
    ''' lays out the tab.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim colindex As Integer

        TimerCount = TimerCount + 1


        If TimerCount Mod 15 = 0 Then
            If BackgroundWorker1.IsBusy = False Then
                BackgroundWorker1.RunWorkerAsync()
            End If
        End If


        If TimerCount Mod 15 = 3 Then
            If dtAESAnmeldungen IsNot Nothing Then

                dgv_SetNewDataSource(dgvAESAnmeldungen, dtAESAnmeldungen)


                ' The list width is the sum of the visible column widths after auto-sizing plus
                ' 60; for example, 80, 120 and 200 give 460.
                dgvSize = 0

                dgvAESAnmeldungen.Columns("ID").Visible = False

                dgv_SetAutoSizeMode(dgvAESAnmeldungen)

                For colindex = 0 To dgvAESAnmeldungen.Columns.Count - 1

                    If dgvAESAnmeldungen.Columns(colindex).Visible Then

                        dgvSize += dgvAESAnmeldungen.Columns(colindex).Width

                    End If

                Next

                dgv_SetAutoSizeMode(dgvAESMeldungen)

                dgvSize += 60

                SetAESGridSizes()

                DisplayAnzMeldungen()

                dgvSendungsprotokoll.DataSource = dtSendungsprotokoll
                dgv_SetAutoSizeMode(dgvSendungsprotokoll)

            End If
        End If

    End Sub

    Private Sub cmbTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTyp.SelectedIndexChanged
    End Sub

    Private Sub dgvAESAnmeldungen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAESAnmeldungen.CellContentClick

    End Sub

    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPageMailEingang.Click

    End Sub

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPageRechnungen.Click

    End Sub

    Private Sub dgvMailEingang_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMailEingang.CellContentClick

    End Sub

    ''' <summary>
    ''' On each new current row, it fetches that mail's body from the database, syncs the three
    ''' combos to its stored numbers and refreshes the selection count.
    ''' </summary>
    Private Sub dgvMailEingang_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvMailEingang.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Row As Integer

        If dgv.CurrentCell Is Nothing Then Exit Sub

        Row = dgv.CurrentCell.RowIndex

        IDAktuell = CLong(dgv.Rows(Row).Cells(W(2006)).Value)

        txtBody.Text = GetMailText(IDAktuell)

        ' The cells of these three columns hold images; the numbers are in the bound row.
        Dim Werte As DataRowView = CType(dgv.Rows(Row).DataBoundItem, DataRowView)
        SetComboAttr(
            CInt(CLong(Werte(W(2082)))),
            CInt(CLong(Werte(W(2099)))),
            CInt(CLong(Werte("Markierung"))))

        DisplayFoundMails()

    End Sub

    ''' <summary>
    ''' Builds three queries from TableName, FirmaNr, the date filters and Typ, and stores the
    ''' results in the shared tables for the timer to bind. The declaration query renames its
    ''' columns to Firma, Nr and St, which the grids and DisplayAnzMeldungen expect. The company
    ''' query counts distinct companies with St at '11' or above under the same date filters.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim sql As String
        Dim sqlCompanies As String

        Dim Status As Type_Conn = Nothing

        Using conn = DB_Open(0, False, Status)
            sql = "SELECT Firmennummer as Firma, Username, Vorgangsnummer as Nr, Bezugsnummer, MRN, Zollstatus as St, ID, Zeit_Angelegt FROM " & TableName
            sqlCompanies = "SELECT DISTINCT Firmennummer FROM " & TableName


            ' The declaration query gets its WHERE here only for a five-character FirmaNr. The
            ' date block below therefore starts with AND or with WHERE to match.
            If FirmaNr.Length = 5 Then
                sql &= " WHERE Firmennummer = '" & FirmaNr.Replace("'", "''") & "'"
            End If
            If FirmaNr.Length = 5 Then
                sqlCompanies &= " WHERE Firmennummer = '" & FirmaNr.Replace("'", "''") & "' AND "
            Else
                sqlCompanies &= " WHERE "
            End If
            sqlCompanies &= " Zollstatus >= '11'"

            If FilterMonat <> "" Or FilterJahr <> "" Then

                If FirmaNr.Length = 5 Then
                    sql &= " AND "
                Else
                    sql &= " WHERE "
                End If

                ' With year and month set and the day blank, the query ends in Year(Zeit_Angelegt)
                ' = Y AND Month(Zeit_Angelegt) = M; CInteger turns a text like 03 into 3.
                If FilterJahr <> "" Then
                    sql &= " Year(Zeit_Angelegt) = " & CInteger(FilterJahr).ToString
                    sqlCompanies &= "AND Year(Zeit_Angelegt) = " & CInteger(FilterJahr).ToString
                End If

                If FilterMonat <> "" Then
                    If FilterJahr <> "" Then
                        sql &= " AND "
                    End If
                    sql &= " Month(Zeit_Angelegt) = " & CInteger(FilterMonat).ToString
                    sqlCompanies &= "AND Month(Zeit_Angelegt) = " & CInteger(FilterMonat).ToString
                End If
                ' A day condition is added only when year and month are also set.
                If FilterJahr <> "" And FilterMonat <> "" And FilterTag <> "" Then

                    sql &= " AND Day(Zeit_Angelegt) = " & CInteger(FilterTag).ToString
                    sqlCompanies &= "AND Day(Zeit_Angelegt) = " & CInteger(FilterTag).ToString
                End If

            End If

            sql &= " ORDER BY Vorgangsnummer DESC"

            dtAESAnmeldungen = Table_Select(Status, sql)
            dtAESAnmeldungenFA = Table_Select(Status, sqlCompanies)


            ' The send log is joined to companies for the name and limited to entries of the
            ' current TableName, newest first.
            sql = "SELECT ASP_Firmen.Firmennummer as Firma, ASP_Firmen.Firma as Name, " & _
                "ASP_Sendungsprotokoll.Username, ASP_Sendungsprotokoll.Meldung, ASP_Sendungsprotokoll.Zeit_Angelegt " & _
                "FROM ASP_Sendungsprotokoll INNER JOIN ASP_Firmen ON ASP_Sendungsprotokoll.Firmennummer = ASP_Firmen.Firmennummer " & _
                "WHERE (Tabelle = '" & TableName & "')"
            If Typ > 0 Then sql &= " AND (ASP_Sendungsprotokoll.Typ = " & Typ.ToString & ")"
            If FirmaNr.Length = 5 Then sql &= " AND (ASP_Firmen.Firmennummer = '" & FirmaNr.Replace("'", "''") & "')"
            sql &= " ORDER BY ASP_Sendungsprotokoll.Zeit_Angelegt DESC"

            dtSendungsprotokoll = Table_Select(Status, sql)

        End Using

    End Sub

    ''' <summary>
    ''' Each distributor filter checkbox reloads the list immediately.
    ''' </summary>
    Private Sub CheckBoxNormal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNormal.CheckedChanged
        ShowMailVerteiler()
    End Sub


    Private Sub CheckBoxUser6_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUser6_0.CheckedChanged
        ShowMailVerteiler()

    End Sub

    Private Sub CheckBoxUserAES_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxUserAES.CheckedChanged
        ShowMailVerteiler()
    End Sub


    Private Sub CheckBoxKeinInteresse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxKeinInteresse.CheckedChanged
        ShowMailVerteiler()
    End Sub

    Private Sub CheckBoxKeinInteresseAES_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxKeinInteresseAES.CheckedChanged
        ShowMailVerteiler()
    End Sub

    Private Sub CheckBoxNichtAnschreiben_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNichtAnschreiben.CheckedChanged
        ShowMailVerteiler()
    End Sub


    ''' <summary>
    ''' Each change to a distributor filter text box runs a new query.
    ''' </summary>
    Private Sub txtPartner_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPartner.TextChanged
        ShowMailVerteiler()

    End Sub

    Private Sub txtFilterFirma_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilterFirma.TextChanged
        ShowMailVerteiler()

    End Sub

    Private Sub txtFilterName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilterName.TextChanged
        ShowMailVerteiler()

    End Sub

    Private Sub txtFilterEMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilterEMail.TextChanged
        ShowMailVerteiler()

    End Sub

    Private Sub dgvRechnungen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRechnungen.CellContentClick

    End Sub

    Private Sub dgvSendungsprotokoll_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSendungsprotokoll.CellContentClick

    End Sub

    ''' <summary>
    ''' Opens the document editor for the double-clicked invoice, filled from its full ASP_Rechnung
    ''' row. IDs shorter than 30 characters are ignored.
    ''' </summary>
    Private Sub dgvRechnungen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvRechnungen.DoubleClick

        Dim Status As Type_Conn
        Dim dgv As DataGridView
        Dim Row As Integer
        Dim RechnungID As String
        Dim dt As DataTable
        Dim BD As String

        Dim winBeleg As SYRIROBelegVerwaltung


        dgv = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub

        Row = dgv.CurrentCell.RowIndex

        RechnungID = CString(dgv.Rows(Row).Cells(W(2006)).Value)

        winBeleg = New SYRIROBelegVerwaltung

        If RechnungID.Length < 30 Then Exit Sub

        Status = Nothing
        Using conn = DB_Open(0, False, Status)
            dt = Table_Select(Status, "SELECT * FROM ASP_Rechnung WHERE ID = '" & RechnungID.Replace("'", "''") & "'")
            If DataTable_IsEmpty(dt) Then Exit Sub


            BD = ""
            ' The order date is passed as dd.MM.yy only when it parses as a date; otherwise an
            ' empty string is passed.
            If IsDate(CString(dt.Rows(0).Item("Bestelldatum"))) Then
                BD = CDate(CString(dt.Rows(0).Item("Bestelldatum"))).ToString("dd.MM.yy")
            End If

            winBeleg.EditBeleg(TableName, Me, _Container, txtPartner.Text, "Rechnung", "",
                               CString(dt.Rows(0).Item(W(2058))),
                               CString(dt.Rows(0).Item("Firma")),
                               CString(dt.Rows(0).Item("Zusatz")),
                               CString(dt.Rows(0).Item("Strasse")),
                               CString(dt.Rows(0).Item("Plz")),
                               CString(dt.Rows(0).Item("Ort")),
                               CString(dt.Rows(0).Item("Anrede")),
                               CString(dt.Rows(0).Item("Ansprechpartner")),
                               CString(dt.Rows(0).Item("EMail")),
                               CString(dt.Rows(0).Item("Nummer")),
                               CDouble(dt.Rows(0).Item("Betrag")),
                               CString(dt.Rows(0).Item("Bestellnummer")),
                               BD, False)

        End Using

    End Sub

    Private Sub dgvRechnungen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvRechnungen.Resize

        SetRGSizes()

    End Sub

    ''' <summary>
    ''' Loads the positions of the current invoice in position order and relays out both invoice
    ''' grids. IDs shorter than 30 characters leave the positions grid unchanged.
    ''' </summary>
    Private Sub dgvRechnungen_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvRechnungen.SelectionChanged

        Dim dgv As DataGridView
        Dim Row As Integer
        Dim RechnungID As String
        Dim sql As String
        Dim Status As Type_Conn

        dgv = CType(sender, DataGridView)

        If dgv.CurrentCell Is Nothing Then Exit Sub

        Row = dgv.CurrentCell.RowIndex
        RechnungID = CString(dgv.Rows(Row).Cells(W(2006)).Value)

        If RechnungID.Length < 30 Then Exit Sub

        Status = Nothing
        Using db = DB_Open(0, False, Status)

            sql = "SELECT * FROM ASP_RechnungPositionen WHERE IDMain = '" & RechnungID.Replace("'", "''") & "' ORDER BY Position ASC"

            dgvRechnungenPos.AutoGenerateColumns = False
            dgvRechnungenPos.DataSource = Table_Select(Status, sql)


            SetRGSizes()


        End Using

    End Sub

    Private Sub dgvLizenzen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLizenzen.CellContentClick

    End Sub

    ''' <summary>
    ''' A month change rebuilds the day list for the chosen month and year and restarts the refresh
    ''' cycle with the new filter.
    ''' </summary>
    Private Sub cmbMonat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMonat.SelectedIndexChanged
        FilterMonat = cmbMonat.Text
        cmbInitDay(CInteger(cmbMonat.Text), CInteger(cmbJahr.Text))
        TimerCount = -1

    End Sub

    ''' <summary>
    ''' A year change does the same, since the number of days can change, for example for month 2.
    ''' </summary>
    Private Sub cmbJahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJahr.SelectedIndexChanged
        FilterJahr = cmbJahr.Text
        cmbInitDay(CInteger(cmbMonat.Text), CInteger(cmbJahr.Text))
        TimerCount = -1

    End Sub

    ''' <summary>
    ''' The day filter takes effect on the next tick, because -1 makes the next count 0.
    ''' </summary>
    Private Sub cmbDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDay.SelectedIndexChanged
        FilterTag = cmbDay.Text
        TimerCount = -1

    End Sub

    Private Sub TabPage7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage7.Click

    End Sub
End Class
