Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

''' <summary>
''' The helpers of WinAESList its parts call and no part held: the menu state after a selection,
''' opening, merging and listing the selected declarations, the filters, the leaflet and the
''' request for expert help.
''' </summary>
Partial Public Class WinAESList

    ''' <summary>The marked declarations as ID records (WINModuleGlobals.GetSelectedItemIDs), with the columns FeldSatzName and FeldBezug1 appended.</summary>
    Private Function GetAllSelectedItemIDs(Optional ByVal FeldSatzName As String = "", Optional ByVal FeldBezug1 As String = "") As ArrayList
        Return GetSelectedItemIDs(Nothing, W(1044), LH(), dgvActive(), W(2006), FeldSatzName, FeldBezug1, "", True)
    End Function

    ''' <summary>Enables the menu items by the marking: single-declaration items for exactly one, merging for several of one recipient.</summary>
    Private Sub ControlMenuItems()
        If mnu Is Nothing Then Exit Sub
        Dim dgv As DataGridView = dgvActive()
        Dim n As Integer = If(dgv Is Nothing, 0, dgv.SelectedRows.Count)
        AnzEmpfaengerVerschieden = If(dgv Is Nothing, 0, GetAnzEmpfaenger(dgv, IDsEmpfaenger, ComprRGs, ComprEmpfaenger))
        For Each id As Long In New Long() {FKT.AESLISTE_AMABD, FKT.AESLISTE_AMNACHWEIS, FKT.AESLISTE_AMSTORNO, FKT.AESLISTE_AMOPEN, FKT.AESLISTE_LOGBUCH, FKT.AESLISTE_STATUSMELDUNG, FKT.AESLISTE_FACHLICHEFEHLER, FKT.AESLISTE_TECHNISCHEFEHLER}
            mnu.Function_ToolStripItemsStatus(id, If(n = 1, MENUITEM_STATUS.Enabled, MENUITEM_STATUS.Disabled), "", "", Nothing)
        Next
        For Each id As Long In New Long() {FKT.AESLISTE_AMCOPY, FKT.AESLISTE_AMSEND, FKT.AESLISTE_AMDELETE, FKT.AESLISTE_AMPROT, FKT.AESLISTE_AMFORM}
            mnu.Function_ToolStripItemsStatus(id, If(n > 0, MENUITEM_STATUS.Enabled, MENUITEM_STATUS.Disabled), "", "", Nothing)
        Next
        mnu.Function_ToolStripItemsStatus(FKT.AESLISTE_AMRGKOMPRIMIEREN, If(n > 1 AndAlso AnzEmpfaengerVerschieden = 1, MENUITEM_STATUS.Enabled, MENUITEM_STATUS.Disabled), "", "", Nothing)
    End Sub

    ''' <summary>Opens the marked declaration in the assistant.</summary>
    Private Sub OpenAM()
        Dim dgv As DataGridView = dgvActive()
        If dgv Is Nothing OrElse dgv.SelectedRows.Count <> 1 Then Exit Sub
        Dim r As DataGridViewRow = dgv.SelectedRows(0)
        WinFunctions.OEM_AESAssistent("Ausfuhranmeldung " & CString(r.Cells("Bezugsnummer").Value), _Container, CString(r.Cells(W(2006)).Value), MnuItemProgress, Nothing, LH(), False)
    End Sub

    ''' <summary>Clears the search fields and goes back to the days filter.</summary>
    Private Sub ResetFilter()
        cmbBezugsnummer.Text = "" : cmbUserKennung.Text = "" : cmbEmpfaenger.Text = "" : cmbMRN.Text = "" : cmbMandant.Text = ""
        If cmbStatus.Items.Count > 0 Then cmbStatus.SelectedIndex = 0
        chkAnzTage.Checked = True
        TimerCount = -1
    End Sub

    ''' <summary>
    ''' Merges the marked declarations of one recipient (GetAnzEmpfaenger) into the first: the
    ''' positions of the others move to it, then the others are deleted. As a save in the assistant
    ''' leaves it, its positions are numbered 1..n and its totals are those of all its positions.
    ''' </summary>
    Private Sub RechnungenZusammenfassen()
        If AnzEmpfaengerVerschieden <> 1 OrElse IDsEmpfaenger Is Nothing OrElse IDsEmpfaenger.Length < 2 Then
            ShowMessage("Bitte mehrere Sendungen desselben Empfängers markieren.")
            Exit Sub
        End If
        If GetYesNoStorno("Rechnungen zusammenfassen", "Die " & IDsEmpfaenger.Length.ToString & " Sendungen an " & ComprEmpfaenger & " (" & String.Join(", ", ComprRGs) & ") werden zu einer Ausfuhranmeldung zusammengefasst, sind Sie sicher ?") <> MsgBoxResult.Yes Then Exit Sub
        Dim conn As Type_Conn = Nothing
        Using COMDB.DB_Open(0, LH(), conn)
            Dim Nr As Integer = 0, ord() As Type_FldVal = Nothing
            TypeFldVal_Set(ord, W(2071))
            For Each ID As String In IDsEmpfaenger
                Dim wh() As Type_FldVal = Nothing
                TypeFldVal_Set(wh, W(2078), ID)
                For Each r As DataRow In Table_Select(conn, "AMPositionen", False, Nothing, wh, ord).Rows
                    Dim v() As Type_FldVal = Nothing, k() As Type_FldVal = Nothing
                    Nr += 1 : TypeFldVal_Set(v, W(2071), Nr, W(7001)) : TypeFldVal_Set(k, W(2006), r(W(2006)))
                    Table_RecUpdate(conn, "AMPositionen", v, k)
                Next
            Next
            For i As Integer = 1 To IDsEmpfaenger.Length - 1
                For Each Tbl As String In New String() {"AMPositionen", "AMPositionenPackstuecke", "AMPositionenUnterlagen", "AMPositionenVorpapier", "AMPositionenContainer"}
                    Dim v() As Type_FldVal = Nothing, wh() As Type_FldVal = Nothing
                    TypeFldVal_Set(v, W(2078), IDsEmpfaenger(0))
                    If Tbl = "AMPositionen" Then TypeFldVal_Set(v, W(2065), IDsEmpfaenger(0)) ' their parent is the declaration
                    TypeFldVal_Set(wh, W(2078), IDsEmpfaenger(i))
                    Table_RecUpdate(conn, Tbl, v, wh)
                Next
                Dim k() As Type_FldVal = Nothing
                TypeFldVal_Set(k, W(2006), IDsEmpfaenger(i))
                Table_RecDelete(conn, W(1044), k)
            Next
            Dim wm() As Type_FldVal = Nothing, am() As Type_FldVal = Nothing, g() As Type_FldVal = Nothing
            TypeFldVal_Set(wm, W(2078), IDsEmpfaenger(0)) : TypeFldVal_Set(am, W(2006), IDsEmpfaenger(0))
            Dim Pos As DataRow() = Table_Select(conn, "AMPositionen", False, Nothing, wm).Select() ' summed as the assistant does, masses in thousandths
            Dim Summe = Function(c As String, n As Double) (Pos.Sum(Function(r) CLong(CDouble(r(c)) * n)) / n).ToString(Globalization.CultureInfo.InvariantCulture)
            TypeFldVal_Set(g, "GesamtRohmasse", Summe("Rohmasse", 1000), W(7007))
            TypeFldVal_Set(g, "GesamtEigenmasse", Summe("Eigenmasse", 1000), W(7007))
            TypeFldVal_Set(g, "GesamtStatWert", Summe("Statistischer Wert", 1), W(7001))
            Table_RecUpdate(conn, W(1044), g, am)
        End Using
        SetAESLists(AMArt)
    End Sub

    ''' <summary>Copies start without the protocol and error entries of their originals.</summary>
    Private Sub SendungsProtokollReset(ByVal MakeIDList As List(Of Type_SaveProt))
        Dim conn As Type_Conn = Nothing
        Using COMDB.DB_Open(0, LH(), conn)
            For Each p As Type_SaveProt In MakeIDList
                If CString(p.Message).Trim <> "" Then Continue For
                Dim wh() As Type_FldVal = Nothing
                TypeFldVal_Set(wh, W(2078), p.ID)
                Table_RecDelete(conn, "AMProtokoll", wh)
                Table_RecDelete(conn, "AMFehlerprotokoll", wh)
            Next
        End Using
    End Sub

    Private Sub Merkblatt()
        Dim Pfad As String = IO.Path.Combine(Application.StartupPath, "Merkblatt", "0781_merkblatt_2009.pdf")
        If File_Exists(Pfad) Then WinFunctions.OEM_DisplayPDF(IO.Path.GetDirectoryName(Pfad), IO.Path.GetFileName(Pfad), _Container, "Merkblatt", "") Else ShowMessage("Das Merkblatt ist nicht vorhanden.")
    End Sub

    ''' <summary>Publishes the declaration form and the forms made from it to the server (administration).</summary>
    Private Sub Publizieren()
        For Each Maske As String In New String() {W(1044), "0733_0734", "0761_0734", "UZ", "EUR1", "ATR"}
            OEM_FormularPublish(Maske)
        Next
        ShowMessage("Die Formulare wurden veröffentlicht.")
    End Sub

    ''' <summary>Asks the service for expert help, naming the marked declaration.</summary>
    Private Sub RequestHelp()
        Dim Betreff As String = "Zollfachliche Hilfe"
        Dim dgv As DataGridView = dgvActive()
        If dgv IsNot Nothing AndAlso dgv.SelectedRows.Count = 1 Then Betreff &= ": Ausfuhranmeldung " & CString(dgv.SelectedRows(0).Cells("Bezugsnummer").Value) & " " & CString(dgv.SelectedRows(0).Cells("MRN").Value)
        Dim w As New WinSendMailToServer
        w.SendToServer(Nothing, "Zollfachliche Hilfe", "", Betreff, "", True)
    End Sub
End Class
