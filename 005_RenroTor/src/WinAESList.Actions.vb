' Form actions for a docked list of export declarations: filling filter combo boxes, resolving
' which grid belongs to the selected tab, and context-menu operations that cancel, copy or send
' the selected declarations. Most actions start from the grid returned by dgvActive, read ID,
' status and reference columns from its selected rows, and then write through the OEM_ and Table_
' helpers. Copying and sending collect per-document results in a List(Of Type_SaveProt), which the
' caller uses to count successes and reset protocols. The shared field AMArt and the selected tab
' must agree before SetAESLists reloads a grid.
Option Explicit On

Imports System.Data.Common
Imports iTextSharp.text.pdf
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Partial Public Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Reads a fixed PDF file into a byte array while a connection is open, then stores it in
    ''' column FeldName of glb_AMTblName under a fixed ID. The insert is skipped when
    ''' File_ReadBinary returns Nothing.
    ''' </summary>
    Private Sub FakeUploadPDF(ByVal FeldName As String)
        Dim DataBuffer() As Byte
        Dim Conn As Type_Conn
        Dim FilePath As String


        FilePath = "c:\freigegeben\telosdaten\druckdateien\263073152020071107174108345.PDF"
        Dim MyID As String = "2630731520/2007.09.17 18:34:58 043"
        DataBuffer = Nothing
        Conn = Nothing
        Using DB_Open(0, False, Conn)
            DataBuffer = File_ReadBinary(FilePath)
            If Not DataBuffer Is Nothing Then
                Call Table_RecInsertBinarySQLServer(Conn, glb_AMTblName, FeldName, MyID, DataBuffer)
            End If
        End Using

    End Sub

#Region "Anzeige"

    ''' <summary>
    ''' AMArt must be one of the five tab-page constants; any other value leaves ZollStatus as
    ''' Nothing before the loop reads its Length. "Alle" is added first, so the status texts start
    ''' at index 1 in the same order as the chosen status array.
    ''' </summary>
    Private Sub LoadZollStatusCmbBox(ByVal AMArt As Integer)
        Dim i As Integer
        Dim Value As String = "Alle"
        Dim ZollStatus() As String = Nothing

        cmbStatus.Items.Clear()
        cmbStatus.Items.Add(Value)

        Select Case AMArt
            Case TABPAGE_UNERLEDIGT
                ZollStatus = _ZollStatus_unerledigt
            Case TABPAGE_ERLEDIGT
                ZollStatus = _ZollStatus_erledigt
            Case TABPAGE_HISTORIE
                ZollStatus = _ZollStatus_historie
            Case TABPAGE_UNVERSENDET
                ZollStatus = _ZollStatus_unversendet
            Case TABPAGE_STORNIERT
                ZollStatus = _ZollStatus_storniert
        End Select

        For i = 0 To ZollStatus.Length - 1
            Value = ATLAS.Zollstatus_GetText(ZollStatus(i))
            cmbStatus.Items.Add(Value)
        Next
    End Sub

    ''' <summary>
    ''' Defaults are 'Lokale Vorgänge' and index 7 of cmbDays, which is the "30" entry.
    ''' </summary>
    Private Sub LoadCmbBoxes()

        cmbLocalHost.Items.Clear()
        cmbLocalHost.Items.Add("Lokale Vorgänge")
        cmbLocalHost.Items.Add("Externe Vorgänge")
        cmbLocalHost.SelectedIndex = 0

        cmbDays.Items.Clear()
        cmbDays.Items.Add("0")
        cmbDays.Items.Add("1")
        cmbDays.Items.Add("2")
        cmbDays.Items.Add("3")
        cmbDays.Items.Add("7")
        cmbDays.Items.Add("14")
        cmbDays.Items.Add("21")
        cmbDays.Items.Add("30")
        cmbDays.Items.Add("90")
        cmbDays.Items.Add("180")
        cmbDays.Items.Add("365")
        cmbDays.Items.Add("alle")
        cmbDays.SelectedIndex = 7

        chkAnzTage.Checked = True

        cmbJahr.Items.Clear()
        cmbMonat.Items.Clear()
        ' The blank entry at index 0 of the year and month boxes lets the user leave either one
        ' unset.
        cmbJahr.Items.Add("")
        cmbMonat.Items.Add("")

        Dim i As Integer
        ' Counts down from the current year but never below 2007: with current year N it lists N
        ' to N-10 (11 entries), and stops at 2007 if N-10 is earlier.
        For i = Now.Year To Math.Max(2007, Now.Year - 10) Step -1
            cmbJahr.Items.Add(i.ToString())
        Next i
        For i = 1 To 12
            cmbMonat.Items.Add(i.ToString())
        Next i

        ' The local/external switch is shown only in program mode 3.
        If glb_Par.ProgrammMode <> 3 Then
            cmbLocalHost.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Fills a filter combo with the distinct values of one column of dt_all, chosen from the
    ''' control's name. An unrecognised name exits before anything is cleared.
    ''' </summary>
    Private Sub LoadComboBox(ByVal cmb As ComboBox)
        Dim DT As DataTable
        Dim FldName As String = ""
        Dim Filter() As Type_FldVal = Nothing
        Dim i As Integer

        Select Case cmb.Name.ToLower
            Case "cmbbezugsnummer"
                FldName = "Bezugsnummer"
            Case "cmbuserkennung"
                FldName = "Username"
            Case "cmbempfaenger"
                FldName = "EmpfaengerName"
            Case "cmbmrn"
                FldName = "MRN"
            Case "cmbmandant"
                FldName = "AnmelderName"
        End Select
        If FldName = "" Then Exit Sub

        Call TypeFldVal_Set(Filter, FldName)
        ' The same one-field list is passed as all three field arguments, and the first column of
        ' each result row is taken. If no table comes back, the old items stay in the box.
        DT = DataTable_Select(dt_all, Filter, Filter, Filter, True)
        If DT Is Nothing Then Exit Sub

        cmb.Items.Clear()

        For i = 0 To DT.Rows.Count - 1
            cmb.Items.Add(CString(DT.Rows(i).Item(0)).Trim())
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the selected tab is none of the five list pages, so callers must handle
    ''' a missing grid.
    ''' </summary>
    Private Function dgvActive() As DataGridView

        dgvActive = Nothing

        If TabControl1.SelectedTab Is TabPageUnerledigt Then dgvActive = Me.dgvAESListInBearbeitung
        If TabControl1.SelectedTab Is TabPageErledigt Then dgvActive = Me.dgvAESListErledigt
        If TabControl1.SelectedTab Is TabPageStorniert Then dgvActive = Me.dgvAESListStorniert
        If TabControl1.SelectedTab Is TabPageUnversendet Then dgvActive = Me.dgvAESListUnversendet
        If TabControl1.SelectedTab Is TabPageHistorie Then dgvActive = Me.dgvAESListHistorie

    End Function
#End Region


#Region "ContectMenü"


    ''' <summary>
    ''' Asks for a reason and writes the cancellation both to the AES_Übermittlung table and to
    ''' glb_AMTblName.
    ''' </summary>
    Private Sub AM_Stornieren(ByVal ID As String,
                                ByVal MRN As String,
                                ByVal Empfaenger As String,
                                ByVal Bezugsnummer As String)

        Dim Titel As String
        Titel = "Vorgang '" & Bezugsnummer & "' stornieren"

        Dim Grund As String = ""
        ' Re-prompts while the text is longer than 350 characters. An empty answer, which InputBox
        ' also returns on Cancel, ends the loop and aborts below.
        Do
            Grund = InputBox("Grund der Stornierung:", Titel, Grund)
            If Grund.Length > 350 Then
                ShowMessage("Den Text bitte auf 350 Zeichen kürzen.")
            End If
        Loop Until Grund = "" Or Grund.Length <= 350

        If Grund = "" Then
            ShowMessage("Vorgang abgebrochen.")
            Return
        End If

        ShowMessage("Ein Stornoantrag für Vorgang '" & Bezugsnummer & "' wird gestellt (" & MRN & ", " & Empfaenger & ")")

        ' The first table also gets the current time in the column named by W(2010). Both tables
        ' receive status "07", the same timestamp source, type "SV" and the reason.
        OEM_SetDBValue(True, TBL.AES_Übermittlung, ID, W(2010), GetSystemTime, W(7006))
        OEM_SetDBValue(True, TBL.AES_Übermittlung, ID, "ZollStatus", "07")
        OEM_SetDBValue(True, TBL.AES_Übermittlung, ID, "Stornierungsdatum", GetSystemTime, W(7006))
        OEM_SetDBValue(True, TBL.AES_Übermittlung, ID, "Stornierungsart", "SV")
        OEM_SetDBValue(True, TBL.AES_Übermittlung, ID, "Stornierungsgrund", Grund)

        OEM_SetDBValue(False, glb_AMTblName, ID, "ZollStatus", "07")
        OEM_SetDBValue(False, glb_AMTblName, ID, "Stornierungsdatum", GetSystemTime, W(7006))
        OEM_SetDBValue(False, glb_AMTblName, ID, "Stornierungsart", "SV")
        OEM_SetDBValue(False, glb_AMTblName, ID, "Stornierungsgrund", Grund)

    End Sub

    ''' <summary>
    ''' Copies the selected declarations after confirmation, marks each successful copy as new,
    ''' reports counts and switches to the tab where the copies are listed.
    ''' </summary>
    Private Sub AM_Kopieren()
        Dim i As Integer
        Dim h As Integer
        Dim Ok As Boolean
        Dim List2 As ArrayList
        Dim msg As String
        Dim Action As String
        Dim Store2DBNeeded As Boolean = LH()
        Dim VorgangsBasis() As Type_FldVal

        Dim MakeIDList As New List(Of Type_SaveProt)

        List2 = GetSelectedItemIDs(Nothing, W(1044), LH(), Me.dgvActive, W(2006), "", "", "", True)
        If List2 Is Nothing Then Exit Sub

        msg = "Sie wollen den markierten Vorgang kopieren, sind Sie sicher ?"
        If List2.Count > 1 Then msg = "Sie wollen die markierten " & List2.Count.ToString & " Vorgänge kopieren, sind Sie sicher ?"
        If GetYesNoStorno("Ausfuhranmeldungen kopieren", msg) <> MsgBoxResult.Yes Then Exit Sub

        VorgangsBasis = Nothing
        ' When LH() is true, the copies are created with MRN cleared and Zollstatus set to "--".
        If Store2DBNeeded Then
            TypeFldVal_Set(VorgangsBasis, "MRN", Nothing)
            TypeFldVal_Set(VorgangsBasis, "Zollstatus", Nothing, Nothing, Nothing, "--")
        End If
        OEM_DocumentsCopy(List2, Progress, VorgangsBasis, MakeIDList, Store2DBNeeded)

        h = 0
        ' An entry whose Message is blank counts as copied. Its ID is appended to IDs_historie
        ' from index 0, so the array shrinks to h entries whenever h > 0 and is left unchanged
        ' when nothing was copied.
        For i = 0 To MakeIDList.Count - 1
            If MakeIDList(i).Message.Trim = "" Then
                ReDim Preserve IDs_historie(h)
                IDs_historie(h) = CString(MakeIDList(i).ID)

                ' Zeroing these three columns makes the copy no longer carry the source's numbers,
                ' and Username is set to the current user.
                OEM_SetDBValue(True, TBL.AES_Übermittlung, IDs_historie(h), "IDVorgang_RZ", 0, W(7001)) ' Eindeutige Brabevex-Nummer nullen
                OEM_SetDBValue(True, TBL.AES_Übermittlung, IDs_historie(h), "IDKopfDat_RZ", 0, W(7001))
                OEM_SetDBValue(True, TBL.AES_Übermittlung, IDs_historie(h), "Vorgangsnummer", 0, W(7001))

                OEM_SetDBValue(True, TBL.AES_Übermittlung, IDs_historie(h), "Username", glb_Par.UserKennung)
                h = h + 1
            End If
        Next

        ' Example: 5 selected and 3 copied give "wurden 3 Ausfuhranmeldungen" plus "(2)" not
        ' copied. If nothing is copied, no message appears at all.
        If h > 0 Then
            Action = "wurde 1 Ausfuhranmeldung"
            If h > 1 Then Action = "wurden " & h.ToString & " Ausfuhranmeldungen"

            msg = "Vorgang beendet, es " & Action & " in den Ordner 'Unversendet (Vorlagen)' übernommen."
            If Store2DBNeeded = False Then msg = "Vorgang beendet, es " & Action & " in die lokale Datenbank kopiert."
            ' Mode 5 replaces every variant of the message with a bare "Vorgang beendet.".
            If glb_Par.ProgrammMode = 5 Then msg = "Vorgang beendet."

            If MakeIDList.Count - h > 0 Then
                msg = msg & " Anzahl nicht kopierter Ausfuhranmeldungen: (" & (MakeIDList.Count - h).ToString & ")."
            End If
            ShowMessage(msg)
        End If

        If glb_Par.ProgrammMode = 5 Then
            SetAESLists(AMArt)
        ElseIf Store2DBNeeded Then
            ' AMArt and the selected tab are changed together before the reload. Afterwards the
            ' first h rows of the reloaded grid are selected.
            AMArt = TABPAGE_UNVERSENDET
            TabControl1.SelectedTab = TabPageUnversendet
            SetAESLists(AMArt)
            If h > 0 Then
                For i = 0 To h - 1
                    dgvAESListUnversendet.Rows(i).Selected = True
                Next
            End If
        Else
            cmbLocalHost.SelectedIndex = 0
            AMArt = TABPAGE_HISTORIE
            TabControl1.SelectedTab = TabPageHistorie
            SetAESLists(AMArt)
        End If

        Call SendungsProtokollReset(MakeIDList)

    End Sub

    ''' <summary>
    ''' For each entry, takes the ID from field 1 of the ';'-separated text, looks up the
    ''' declarant's TIN, and collects every contact e-mail stored for that TIN.
    ''' </summary>
    Private Sub AddMailAdresseMandant(ByVal DocList As ArrayList)
        Dim i As Integer
        Dim AnmelderTIN As String
        Dim myFilterFA() As Type_FldVal
        Dim Filter() As Type_FldVal
        Dim UpdateFld() As Type_FldVal
        Dim DT As DataTable
        Dim Conn As New Type_Conn
        Dim AnmelderMail As String
        Dim IDVorgang As Object
        Dim SQL_String As String
        Dim j As Integer

        Using DB_Open(0, True, Conn)
            For i = 0 To DocList.Count - 1

                IDVorgang = ExtractItem(1, DocList.Item(i).ToString, ";")

                myFilterFA = Nothing
                Call TypeFldVal_Set(myFilterFA, W(2006), IDVorgang)

                AnmelderTIN = CString(Table_GetFieldValue(Conn, TBL.AES_Übermittlung, myFilterFA, "AnmelderTIN"))

                ' Single quotes in the TIN are doubled because the value is spliced directly into
                ' the SQL text.
                SQL_String = "SELECT [E-Mail] FROM AESBeteiligte INNER JOIN AESBeteiligteAnsprechpartner ON AESBeteiligte.ID = AESBeteiligteAnsprechpartner.ParentID " & _
                            "WHERE BeteiligterTIN = '" & Replace(AnmelderTIN, "'", "''") & "'"
                DT = Table_Select(Conn, SQL_String)

                AnmelderMail = ""
                ' Two contact rows give "first;second". When no contact row exists, the existing
                ' value is left as it is and nothing is written.
                If Not DataTable_IsEmpty(DT) Then
                    For j = 0 To DT.Rows.Count - 1
                        If AnmelderMail <> "" Then AnmelderMail = AnmelderMail & ";"
                        AnmelderMail = AnmelderMail & DT.Rows(j).Item("E-Mail")
                    Next

                    ' One field list holds NachweiseSendenAn with the joined addresses and the
                    ' other holds the ID; both go to Table_RecUpdate on the same connection.
                    UpdateFld = Nothing
                    Filter = Nothing
                    Call TypeFldVal_Set(Filter, "NachweiseSendenAn", AnmelderMail)
                    Call TypeFldVal_Set(UpdateFld, W(2006), IDVorgang)

                    Call Table_RecUpdate(Conn, TBL.AES_Übermittlung, Filter, UpdateFld)
                End If

            Next
        End Using

    End Sub

    ''' <summary>
    ''' Confirms and then runs OEM_DocumentsMake for all selected items. Only the protocol and
    ''' print-job modes ask first; other modes proceed without a prompt.
    ''' </summary>
    Private Function Dokumente_Bearbeiten(ByVal DokumentModus As DATATYPE,
                                           ByRef MakeIDList As List(Of Type_SaveProt),
                                           ByVal RegelName As String) As ArrayList
        Dim Ok As Boolean
        Dim List2 As ArrayList
        Dim msg As String
        Dim StatusFldVal() As Type_FldVal = Nothing

        ' The glb_StatusValsSperren values are passed to OEM_DocumentsMake as a Zollstatus field
        ' list.
        Call TypeFldVal_Set(StatusFldVal, "Zollstatus", glb_StatusValsSperren)
        List2 = GetAllSelectedItemIDs()
        If List2 Is Nothing Then Return List2

        Select Case DokumentModus
            Case DATATYPE.Status_Liste
                msg = "Sie wollen ein Protokoll für den markierten Vorgang erstellen, sind Sie sicher ?"
                If List2.Count > 1 Then msg = "Sie wollen Sie wollen ein Protokoll für die markierten " & List2.Count.ToString & " Vorgänge erstellen, sind Sie sicher ?"

                If GetYesNoStorno("Ausfuhranmeldungen protokollieren", msg) <> MsgBoxResult.Yes Then Return Nothing
            Case DATATYPE.Druckjob1, DATATYPE.Druckjob2
                msg = "Sie wollen die markierte Ausfuhranmeldung versenden, sind Sie sicher ?"
                If List2.Count > 1 Then msg = "Sie wollen die markierten " & List2.Count.ToString & " Ausfuhranmeldungen versenden, sind Sie sicher ?"

                If GetYesNoStorno("Ausfuhranmeldungen versenden", msg) <> MsgBoxResult.Yes Then Return Nothing

                ' In mode 3 the contact addresses are written before the documents are made, so
                ' the send step can read them.
                If glb_Par.ProgrammMode = 3 Then AddMailAdresseMandant(List2)
        End Select

        Ok = OEM_DocumentsMake(List2, Me._Container, "", DokumentModus, Nothing, Nothing, StatusFldVal, Progress, MakeIDList, RegelName)

        ' Only the print-job modes report the outcome and return Nothing on failure. Other modes
        ' return the list whatever Ok is, and Nothing is also returned after a refusal.
        If DokumentModus = DATATYPE.Druckjob2 Or DokumentModus = DATATYPE.Druckjob1 Then

            If Ok Then
                ShowMessage("Vorgang beendet")
            Else
                ShowMessage("Die Anmeldung konnte nicht versandt werden.")
                List2 = Nothing
            End If

        End If

        Return List2

    End Function

#End Region

    ''' <summary>
    ''' Works only with exactly one selected row. Otherwise it returns "" with all three flags False
    ''' and leaves Checken unchanged.
    ''' </summary>
    Private Function ZollStatusAktuell(ByRef ABDVorhanden As Boolean,
                                       ByRef AusfuhrNachweisInArchiv As Boolean,
                                       ByRef AusfuhrNachweisVorhanden As Boolean,
                                       ByRef Checken As String) As String
        Dim dt As DataTable
        Dim conn As New Type_Conn
        Dim Filter() As Type_FldVal
        Dim Bezugsnummer As String

        ABDVorhanden = False
        AusfuhrNachweisInArchiv = False
        AusfuhrNachweisVorhanden = False

        ZollStatusAktuell = ""
        If dgvActive.SelectedRows.Count <> 1 Then Exit Function

        ZollStatusAktuell = CString(dgvActive.SelectedRows(0).Cells("ZollStatus").Value)
        Checken = CString(dgvActive.SelectedRows(0).Cells("Checken").Value)
        Bezugsnummer = CString(dgvActive.SelectedRows(0).Cells("Bezugsnummer").Value).Trim

        Using DB_Open(0, True, conn)
            Filter = Nothing
            ' The document type becomes element 0 of the filter and the reference number element
            ' 1; the second query below depends on that order.
            Call TypeFldVal_Set(Filter, W(2056), "Überlassung")
            Call TypeFldVal_Set(Filter, W(2057), Bezugsnummer)

            dt = Table_Select(conn, TBL.AES_Ausfuhr_Dokumente, False, Nothing, Filter)
            ABDVorhanden = Not DataTable_IsEmpty(dt)

            '---> Der Ausfuhrnachweis: Sobald Ausfuhrnachweis erscheint, bedeutet, dass die Ausfuhranmeldung abgewickelt ist.
            Filter(0).Value = "Ausfuhrnachweis"
            dt = Table_Select(conn, TBL.AES_Ausfuhr_Dokumente, False, Nothing, Filter)
            AusfuhrNachweisInArchiv = Not DataTable_IsEmpty(dt)
            ' Unlike the two archive flags, this flag comes from the row's status ("35"), not from
            ' the database.
            AusfuhrNachweisVorhanden = (ZollStatusAktuell = "35")

        End Using

    End Function

    ''' <summary>
    ''' Returns how many selected rows have a Zollstatus found in the given array. Ok is True only
    ''' if every selected row matches, e.g. 3 selected with 2 matching returns 2 and Ok False. With
    ''' no grid or no selection it returns 0 and Ok False.
    ''' </summary>
    Private Function CountSelected(ByVal dgv As DataGridView, ByVal ZollStatus() As String, ByRef Ok As Boolean) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim Status As String

        CountSelected = 0
        If dgv Is Nothing Then
            Ok = False
            Exit Function
        End If

        If dgv.SelectedRows.Count = 0 Then
            Ok = False
            Exit Function
        End If

        For i = 0 To dgv.SelectedRows.Count - 1
            Status = CString(dgv.SelectedRows(i).Cells("Zollstatus").Value)
            j = Array.IndexOf(ZollStatus, Status)
            If j >= 0 Then
                CountSelected = CountSelected + 1
            End If
        Next

        Ok = (CountSelected = dgv.SelectedRows.Count)

    End Function

    ''' <summary>
    ''' Counts distinct Empfaenger values among the selected rows, e.g. recipients A, B, A give 2.
    ''' With 0 or 1 rows selected it returns that count and leaves IDs, RGNrn and EmpfaengerName
    ''' untouched.
    ''' </summary>
    Private Function GetAnzEmpfaenger(ByVal dgv As DataGridView, ByRef IDs() As String, ByRef RGNrn() As String, ByRef EmpfaengerName As String) As Integer

        Dim i As Integer
        Dim Empfaenger As String
        Dim List As New List(Of String)

        '---> Get Anzahl der Empfänger
        If dgv.SelectedRows.Count <= 1 Then
            GetAnzEmpfaenger = dgv.SelectedRows.Count
            Exit Function
        End If

        List = New List(Of String)
        ReDim IDs(0 To dgv.SelectedRows.Count - 1)
        ReDim RGNrn(0 To dgv.SelectedRows.Count - 1)

        For i = 0 To dgv.SelectedRows.Count - 1
            Empfaenger = CString(dgv.SelectedRows(i).Cells("Empfaenger").Value)
            ' Overwritten on every row, so it ends up holding the name and code of the last
            ' selected row visited.
            EmpfaengerName = CString(dgv.SelectedRows(i).Cells("EmpfaengerName").Value) & " (" & Empfaenger & ")"
            If Not List.Contains(Empfaenger) Then List.Add(Empfaenger)

            IDs(i) = CString(dgv.SelectedRows(i).Cells(W(2006)).Value)
            RGNrn(i) = CString(dgv.SelectedRows(i).Cells("Bezugsnummer").Value)
        Next

        GetAnzEmpfaenger = List.Count

    End Function

End Class
