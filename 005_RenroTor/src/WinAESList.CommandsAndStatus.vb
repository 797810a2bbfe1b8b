' Call_Fkt turns numeric command IDs, each 3500 plus an offset, into actions on the export list.
' Most commands read the W(2006) ID, MRN, Bezugsnummer and EmpfaengerName cells of the single
' selected row in dgvActive() and pass them to ATLAS, WinFunctions or a local helper. Afterwards a
' command may reload the lists with SetAESLists and switch tabs through AMArt and TabControl1.
' LoadStatusImages walks a DataTable in step with the grid rows: it reselects marked IDs, colours
' the status cells through SetZollStatus and fills position and error counts from the database.
' GetAMArt maps a status code to a tab page. AMArt is shared state and holds the current tab
' index.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMModuleGlobals.DATATYPE
Imports GarlaVex.COMDB

Partial Public Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' An ID that no Case matches does nothing. Commands that need a row act only when exactly one
    ''' row is selected, so with no rows or several rows selected they are skipped without a
    ''' message.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long)

        Select Case FktID
            Case 51 + 3500 : Merkblatt()
            Case 50 + 3500 : Publizieren()
            Case 8 + 3500
                If dgvActive().SelectedRows.Count = 1 Then
                    Dim dgvRow As DataGridViewRow = dgvActive().SelectedRows(0)
                    AM_Stornieren(CString(dgvRow.Cells(W(2006)).Value), CString(dgvRow.Cells("MRN").Value), CString(dgvRow.Cells("EmpfaengerName").Value), CString(dgvRow.Cells("Bezugsnummer").Value))
                End If
            Case 30 + 3500 : RequestHelp()
            Case 40 + 3500 'Vorlagendateien importieren
                ' The view switches to the unsent tab and reloads it before the import. It reloads
                ' again after the import so that the imported templates appear in the grid.
                AMArt = TABPAGE_UNVERSENDET
                TabControl1.SelectedIndex = AMArt
                SetAESLists(AMArt, Nothing)

                WinFunctions.OEM_DocumentsImport(Application.StartupPath, W(1044))

                SetAESLists(AMArt, Nothing)
            ' IDs 3500, 3507 and 3521 to 3524 share this handler. FktID itself is passed to
            ' AES_PDFAnfordern, so the callee still receives which of these commands was chosen.
            Case 0 + 3500, 7 + 3500, 21 + 3500 To 24 + 3500
                Dim Row As DataGridViewRow
                If dgvActive().SelectedRows.Count = 1 Then
                    Row = dgvActive().SelectedRows(0)
                    ATLAS.AES_PDFAnfordern(glb_AMTblName, FktID, _Container, CString(Row.Cells(W(2006)).Value), CString(Row.Cells("Bezugsnummer").Value), CString(Row.Cells("EmpfaengerName").Value), CString(Row.Cells("MRN").Value), True, True)
                End If
            Case 11 + 3500 : ResetFilter()
            Case 55 + 3500 'Es werden alle Rechnungssendungen zusammengefasst.
                RechnungenZusammenfassen()
                TimerCount = -1
            Case 10 + 3500 : OpenAM()
            Case 1 + 3500 'Neue Ausfuhrmeldungen generieren
                WinFunctions.OEM_AESAssistent("Anmeldungs-Assistent", _Container, Nothing, Progress, Nothing, True, False)

            Case 9 + 3500
                ' Every selected item receives the same fixed list of document kinds.
                Dim DocArt As String() = {"0733_0734", "UZ", "EUR1"}

                Dim IDs As ArrayList = GetAllSelectedItemIDs("Bezugsnummer", "EmpfaengerName")
                ' A Nothing result from GetAllSelectedItemIDs ends the command before any
                ' documents are created.
                If IDs Is Nothing Then Exit Sub

                For i = 0 To IDs.Count - 1
                    ' Each entry is a semicolon-separated record; field 1 gives vorgid and fields
                    ' 11 and 12 (reference number and recipient) are passed on as strings.
                    Dim vorgid As Object = ExtractItem(1, IDs.Item(i).ToString, ";", True)
                    Dim tblAMFile As ArrayList = Nothing

                    'Aus C3 Vorlage geeignete Daten übernehmen
                    ATLAS.AES_DocumentsFromAM(vorgid, DocArt, ExtractItem(11, IDs.Item(i).ToString, ";", True), ExtractItem(12, IDs.Item(i).ToString, ";", True), "", True, _Container, tblAMFile, Nothing, Nothing, Progress)
                Next

            Case 2 + 3500 : AM_Kopieren()

            Case 3 + 3500 'Senden
                Dim myProt As New List(Of Type_SaveProt)
                ' Dokumente_Bearbeiten fills myProt with the send protocol entries. If it returns
                ' Nothing, the command stops before the protocol update and the tab switch.
                Dim tblSender As ArrayList = Dokumente_Bearbeiten(SEND, myProt, "Senden")
                If tblSender Is Nothing Then Exit Sub

                WinFunctions.OEM_SendungsProtokollUpdate(myProt, LH, True)

                ' SetAESLists still runs with the previous AMArt, so it reloads the tab the send
                ' started from. The view moves to the history tab only after that.
                SetAESLists(AMArt, Nothing)
                AMArt = TABPAGE_HISTORIE
                TabControl1.SelectedIndex = AMArt

            Case 31 + 3500 ' Suchen
                ATLAS.SucheDatensatz(W(1044), True, True, "Ausfuhranmeldungen", LH, _Container)

            Case 5 + 3500 'Ausfuhrmeldung löschen
                Dim part As ArrayList = Nothing

                ' In ProgrammMode 5 the rows to delete always come from the history grid.
                ' Otherwise the grid follows AMArt. On a tab other than history or unsent, part
                ' stays Nothing and is passed to OEM_DocumentsDelete as it is.
                If glb_Par.ProgrammMode = 5 Then
                    part = GetSelectedItemIDs(Nothing, glb_AMTblName, LH, dgvAESListHistorie, W(2006), "", "", "", True)
                Else
                    Select Case AMArt
                        Case TABPAGE_HISTORIE : part = GetSelectedItemIDs(Nothing, glb_AMTblName, LH, dgvAESListHistorie, W(2006), "", "", "", True)
                        Case TABPAGE_UNVERSENDET : part = GetSelectedItemIDs(Nothing, glb_AMTblName, LH, dgvAESListUnversendet, W(2006), "", "", "", True)
                    End Select
                End If
                Dim ok As Boolean = WinFunctions.OEM_DocumentsDelete(part, W(1044))
                ' When the delete reports False, the lists, the menu items and the tab header are
                ' left as they were.
                If ok = False Then Exit Sub

                SetAESLists(AMArt, Nothing)
                ControlMenuItems()
                ' The unsent tab header receives the grid's total row count and selected row
                ' count. Mode 5 skips this update.
                If glb_Par.ProgrammMode <> 5 Then HeaderLineTabPage(TabControl1.TabPages(TABPAGE_UNVERSENDET), "Neue Vorgänge/Vorlagen", dgvAESListUnversendet.Rows.Count, dgvAESListUnversendet.SelectedRows.Count)

            Case 6 + 3500

                Dim myProt As New List(Of Type_SaveProt)
                Dim part As ArrayList

                part = Dokumente_Bearbeiten(OFFER, myProt, "")
                ' The command needs both a result and at least one protocol entry, because only
                ' the message of the first entry is shown below.
                If part Is Nothing OrElse myProt.Count <= 0 Then Exit Sub

                Dim Bezugsnummer As String = ""
                Dim Empfaenger As String = ""
                Dim MRN As String = ""
                Dim DocPath As String = ""

                ' Unless exactly one row is selected, the PDF is shown with an empty reference,
                ' recipient, MRN and document path.
                If dgvActive().SelectedRows.Count = 1 Then
                    MRN = CString(dgvActive().SelectedRows(0).Cells("MRN").Value)
                    Bezugsnummer = CString(dgvActive().SelectedRows(0).Cells("Bezugsnummer").Value)
                    DocPath = COMDataToServer.AES_GetPDFName(CString(dgvActive().SelectedRows(0).Cells(W(2006)).Value))
                    Empfaenger = CString(dgvActive().SelectedRows(0).Cells("EmpfaengerName").Value)
                End If

                WinFunctions.OEM_ShowPDF("AES\Protokoll", myProt.Item(0).Message, _Container, "Protokoll (PDF)", "", False, "Protokoll", Bezugsnummer, Empfaenger, MRN, DocPath)
        End Select
    End Sub

    ''' <summary>
    ''' Only an empty string gives 112. Any other text, including a single space, gives 355, since
    ''' ToUpper does not change whether a string is empty.
    ''' </summary>
    Private Function GetCheckIcon(ByVal CheckVal As String) As Integer

        If CheckVal.ToUpper = "" Then Return 112 Else Return 355
    End Function

    ''' <summary>
    ''' "O" and "o" both give 286 because of the ToUpper call. Every other status gives 298.
    ''' </summary>
    Private Function GetPlausiIcon(ByVal Status As String) As Integer

        If Status.ToUpper = "O" Then Return 286 Else Return 298
    End Function

    ''' <summary>
    ''' The four status arrays are searched in a fixed order and the first match wins. A code listed
    ''' in more than one array therefore goes to the earliest tab. A code found in none of them
    ''' falls back to the unsent tab.
    ''' </summary>
    Private Function GetAMArt(ByVal Status As String) As Integer
        For i = 0 To _ZollStatus_unversendet.Length - 1
            If Status = _ZollStatus_unversendet(i) Then Return TABPAGE_UNVERSENDET
        Next
        For i = 0 To _ZollStatus_unerledigt.Length - 1
            If Status = _ZollStatus_unerledigt(i) Then Return TABPAGE_UNERLEDIGT
        Next
        For i = 0 To _ZollStatus_erledigt.Length - 1
            If Status = _ZollStatus_erledigt(i) Then Return TABPAGE_ERLEDIGT
        Next
        For i = 0 To _ZollStatus_storniert.Length - 1
            If Status = _ZollStatus_storniert(i) Then Return TABPAGE_STORNIERT
        Next

        Return TABPAGE_UNVERSENDET
    End Function

    ''' <summary>
    ''' Cells 1 to 4 are coloured independently, each from its own code table. For example, "07"
    ''' turns all four orange, and "36" gives light green in cells 1 to 3 and red in cell 4. Cells
    ''' are addressed by index, so reordering the grid columns changes which cells get coloured.
    ''' </summary>
    Private Sub SetZollStatus(ByVal dgv As DataGridView, ByVal RowIndex As Integer, ByVal Zollstatus As String)
        Select Case Zollstatus
            Case "07"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.Orange
            Case "04"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.Orange
            Case "01", "31"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.Orange
            Case "02", "06", "05"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.Yellow
            Case "11", "13"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.Red
            Case "38", "99"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.LightBlue
            Case "37"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.White
            Case "--"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.LightGray
            Case "00", "03"
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.Wheat
            Case Else
                dgv.Rows.Item(RowIndex).Cells(1).Style.BackColor = Color.LightGreen
        End Select

        ' Cell 2 defaults to white for unlisted codes, while cell 1 defaults to light green.
        Select Case Zollstatus
            Case "07"
                dgv.Rows.Item(RowIndex).Cells(2).Style.BackColor = Color.Orange
            Case "15"
                dgv.Rows.Item(RowIndex).Cells(2).Style.BackColor = Color.Red
            Case "--"
                dgv.Rows.Item(RowIndex).Cells(2).Style.BackColor = Color.LightGray
            Case "38", "99"
                dgv.Rows.Item(RowIndex).Cells(2).Style.BackColor = Color.LightBlue
            Case "16", "30", "31", "32", "33", "35", "36"
                dgv.Rows.Item(RowIndex).Cells(2).Style.BackColor = Color.LightGreen
            Case Else
                dgv.Rows.Item(RowIndex).Cells(2).Style.BackColor = Color.White
        End Select

        ' For cell 3, only "32", "33", "35" and "36" count as done (light green). Codes "16", "30"
        ' and "31" fall to white here, although they turn cell 2 light green.
        Select Case Zollstatus
            Case "07"
                dgv.Rows.Item(RowIndex).Cells(3).Style.BackColor = Color.Orange
            Case "38", "99"
                dgv.Rows.Item(RowIndex).Cells(3).Style.BackColor = Color.LightBlue
            Case "--"
                dgv.Rows.Item(RowIndex).Cells(3).Style.BackColor = Color.LightGray
            Case "32", "33", "35", "36"
                dgv.Rows.Item(RowIndex).Cells(3).Style.BackColor = Color.LightGreen
            Case Else
                dgv.Rows.Item(RowIndex).Cells(3).Style.BackColor = Color.White
        End Select

        ' For cell 4, "37" is grouped with "38" and "99" as light blue, which differs from cells 1
        ' to 3, where "37" is white or the default.
        Select Case Zollstatus
            Case "07"
                dgv.Rows.Item(RowIndex).Cells(4).Style.BackColor = Color.Orange
            Case "35"
                dgv.Rows.Item(RowIndex).Cells(4).Style.BackColor = Color.LightGreen
            Case "--"
                dgv.Rows.Item(RowIndex).Cells(4).Style.BackColor = Color.LightGray
            Case "38", "99", "37" 'Plausibilität
                dgv.Rows.Item(RowIndex).Cells(4).Style.BackColor = Color.LightBlue
            Case "36"
                dgv.Rows.Item(RowIndex).Cells(4).Style.BackColor = Color.Red
            Case Else
                dgv.Rows.Item(RowIndex).Cells(4).Style.BackColor = Color.White
        End Select
    End Sub

    ''' <summary>
    ''' Row i of dtlist is assumed to be row i of dgv, because every cell is addressed as
    ''' dgv.Rows(i). An empty dtlist returns True without touching the grid. Otherwise ShowSend
    ''' becomes True as soon as a row passes the ShowStatus check. One connection serves all the
    ''' record counts and is disposed by the Using block.
    ''' </summary>
    Private Function LoadStatusImages(ByVal AMArt As Integer, ByRef dgv As DataGridView, ByRef dtlistvorh As DataTable, ByVal dtlist As DataTable, ByVal MarkedIDs() As String) As Boolean
        If DataTable_IsEmpty(dtlist) Then Return True

        Dim ShowSend As Boolean = False

        Dim conn As New Type_Conn

        Using db As Common.DbConnection = DB_Open(0, True, conn)

            For i = 0 To dtlist.Rows.Count - 1

                Dim ID As String = CString(dtlist.Rows(i).Item(W(2006)))

                Dim dgvRowSelected As Boolean = False
                ' Marked IDs only add selections. Rows whose ID is not marked keep whatever
                ' selection state they already had. The inner loop stops at the first match.
                If Not IsNothing(MarkedIDs) Then

                    For j = 0 To MarkedIDs.Length - 1

                        dgvRowSelected = (ID = MarkedIDs(j))
                        If dgvRowSelected = True Then
                            dgv.Rows(i).Selected = True
                            Exit For
                        End If
                    Next
                End If

                Dim Zollstatus As String = CString(dtlist.Rows(i).Item("Zollstatus"))

                Dim MRN_Nr As String = CString(dtlist.Rows(i).Item("MRN"))
                Dim PlausiStatus As String = CString(dtlist.Rows(i).Item("Plausistatus"))
                Dim CheckAllowSend As String = CString(dtlist.Rows(i).Item("Checken"))
                Dim Bezugsnummer As String = ""
                Dim Empfaenger As String = ""

                Dim idxPlausiStatus As Integer = GetPlausiIcon(PlausiStatus)
                Dim idxCheckStatus As Integer = GetCheckIcon(CheckAllowSend)

                Dim NewRow As Boolean = (dtlistvorh Is Nothing)

                Dim ShowAlways As Boolean = (dtlistvorh Is Nothing)

                Dim ShowStatus As Boolean = True
                If Not DataTable_IsEmpty(dtlistvorh) Then

                    Dim dr = dtlistvorh.Select(W(2006) & " = '" & ID & "'")

                    If dr.Length = 1 Then
                        Dim Zollstatus_org As String = CString(dr(0).Item("Zollstatus"))
                        ShowStatus = (Zollstatus <> Zollstatus_org)
                    Else
                        ShowStatus = True
                    End If
                End If

                ShowStatus = True

                If ShowStatus Then

                    ShowSend = True

                    'Sendung beantragt
                    If Zollstatus = "02" Or Zollstatus = "06" Or Zollstatus = "05" Then
                        dgv.Rows(i).Cells("Statustext").Style.BackColor = Color.Yellow
                    Else
                        dgv.Rows(i).Cells("Statustext").Style.BackColor = Color.White
                    End If


                    ' SetZollStatus colours cells 1 to 4 by index, and the status text is then
                    ' replaced with ATLAS's description of the code.
                    SetZollStatus(dgv, i, Zollstatus)
                    dgv.Rows(i).Cells("Statustext").Value = ATLAS.Zollstatus_GetText(Zollstatus)

                    'Sendungszeitpunkt
                    If AMArt = TABPAGE_UNVERSENDET Then

                        Dim Zeit_geaendert As Date = CDate(dtlist.Rows(i).Item(W(2010)))
                        Dim delta As Long = DateDiff(DateInterval.Minute, Zeit_geaendert, glb_Par.Systemzeit)
                        ' The blue component fades with the minutes since the last change, e.g. 0
                        ' minutes gives pure yellow, 120 gives (255,255,120) and 255 or more gives
                        ' white. A change time later than glb_Par.Systemzeit counts as 0
                        ' minutes.
                        Dim c As Color = System.Drawing.Color.FromArgb(255, 255, CInt(System.Math.Max(0, System.Math.Min(255, delta))))

                        dgv.Rows(i).Cells("Bezugsnummer").Style.BackColor = c
                        dgv.Rows(i).Cells("Empfaenger").Style.BackColor = c
                        dgv.Rows(i).Cells("EmpfaengerName").Style.BackColor = c
                    End If

                    Dim mvals As Type_FldVal() = Nothing
                    ' The W(2078) field equal to this row's ID is the only filter. The same filter
                    ' counts both the declaration positions and the error protocol entries.
                    Call TypeFldVal_Set(mvals, W(2078), ID)
                    Dim Anzahl As Integer = Table_GetRecCount(conn, TBL.Ausfuhranmeldung, mvals)
                    dgv.Rows(i).Cells("Positionen").Value = CString(Anzahl)

                    Dim Anzahl_Fehler As Integer = Table_GetRecCount(conn, "AMFehlerprotokoll", mvals)

                    ' An MRN longer than 5 characters forces the displayed error count to 0,
                    ' whatever the protocol table holds. For example, any row with a 6-character
                    ' MRN shows "0" with a white cell.
                    If MRN_Nr.Length > 5 Then Anzahl_Fehler = 0
                    dgv.Rows(i).Cells("Anzahl Fehler").Value = CString(Anzahl_Fehler)
                    ' The cell is also reset to white when there are no errors, so a yellow left
                    ' over from an earlier load does not persist.
                    If Anzahl_Fehler > 0 Then dgv.Rows(i).Cells("Anzahl Fehler").Style.BackColor = Color.Yellow Else dgv.Rows(i).Cells("Anzahl Fehler").Style.BackColor = Color.White
                End If
            Next
        End Using

        Return ShowSend
    End Function

    Private Function RecToXML(ByVal ds As DataSet) As String

        Dim ms As System.IO.Stream = Nothing

        ds.WriteXml(ms)
    End Function

    ''' <summary>
    ''' Column names are compared in lower case, so any capitalisation of the five known columns
    ''' matches. Every other column is hidden, which makes the protocol grid show only these five.
    ''' </summary>
    Private Sub SetColumnWidthsProt(ByVal dgv As DataGridView)
        For col = 0 To dgv.Columns.Count - 1
            Select Case dgv.Columns(col).Name.ToLower
                Case "bezugsnummer" : dgv.Columns(col).Width = 150
                Case "vorgangsnummer"
                    dgv.Columns(col).HeaderText = "Vorgang"
                    dgv.Columns(col).Width = 60
                Case "zeit_geaendert"
                    dgv.Columns(col).HeaderText = "Zeitpunkt"
                    dgv.Columns(col).Width = 120
                Case "empfänger"
                    dgv.Columns(col).Width = 150
                Case "meldung"
                    ' With dgvProtokoll 800 wide this gives 800 - 60 - 150 - 150 - 120 - 60 = 260.
                    ' All four named columns must exist (Mono finds a column by its name's exact case), and their widths
                    ' are only final if they come before "meldung" in column order.
                    dgv.Columns(col).Width = dgvProtokoll.Width - dgv.Columns("Vorgangsnummer").Width - dgv.Columns("Bezugsnummer").Width - dgv.Columns("Empfänger").Width - dgv.Columns("Zeit_geaendert").Width - 60
                ' Columns not matched above are hidden rather than removed, so their data stays in
                ' the grid and can still be read by index or name.
                Case Else
                    dgv.Columns(col).Visible = False
            End Select
        Next
    End Sub

End Class
