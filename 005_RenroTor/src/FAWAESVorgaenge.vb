' Presents customs export cases as a tree grouped by creation day, with a second tree listing
' unanswered requests. Loading fetches the day statistics, builds one node per listed day and
' fills today's node at once; older days are filled the first time they are expanded. Each query
' result for a day is compared with the previous one kept in Vorgaenge.LetzteTage, so that
' refreshes only append cases not seen before. A timer repeats the refresh for today and rebuilds
' the requests tree whenever that table changes. Selecting a case node puts its number into
' Vorgangsnummer, which enables the menu command that Call_Fkt uses to open the case.
Option Explicit On

Imports GarlaVex

Public Class FAWAESVorgaenge

    Public MnuItemProgress As System.Windows.Forms.ToolStripItem
    ''' <summary>
    ''' Handed to the AES assistant as its container each time a case is opened.
    ''' </summary>
    Public _Container As Object
    Public dtAlleAnfragen As DataTable
    Private mnu As WINMenu
    Private IL As ImageList
    Private root_req As TreeNode
    Private root As TreeNode
    Private root_today As TreeNode
    ''' <summary>
    ''' Day statistics: LetzteTage holds one entry per listed day, each with the current query
    ''' result (dtVorgaenge) and the result before it (dtVorgaengeVorh), so that refreshes can
    ''' detect new rows.
    ''' </summary>
    Private Vorgaenge As GarlaVex.COMModuleGlobals.Type_AESStatistik
    ''' <summary>
    ''' Number of the selected case; 0 means no case is selected and keeps menu item 160000
    ''' disabled.
    ''' </summary>
    Private Vorgangsnummer As Long = 0
    ''' <summary>
    ''' Company list, cached after the first lookup so that later filter dialogs skip the query.
    ''' </summary>
    Private dtFirmen As DataTable = Nothing
    Private aktFirmenNummer As String = ""
    ''' <summary>
    ''' Latest and previous unanswered-request tables; ShowRequests compares them and skips
    ''' redrawing when nothing changed.
    ''' </summary>
    Private dtRequests As DataTable = Nothing
    Private dtRequestsVorh As DataTable = Nothing
    Private Sub ControlMenuItems()
        ' Disabling first and then enabling only for a positive number makes the item state depend
        ' on the current selection alone, not on its earlier state.
        mnu.Function_ToolStripItemsStatus(160000, COMModuleGlobals.MENUITEM_STATUS.MNU_STATUS_DISABLED, "", "", Nothing)
        If Vorgangsnummer > 0 Then
            mnu.Function_ToolStripItemsStatus(160000, COMModuleGlobals.MENUITEM_STATUS.MNU_STATUS_ENABLED, "", "", Nothing)
        End If
    End Sub
    Public Function GetFilterFirmenNr() As String
        Dim erg As String

        If dtFirmen Is Nothing Then
            Dim cn As New COMModuleGlobals.Type_Conn
            Using tmpConn = COMDB.DB_Open(COMDB.DBNames.DBName.GLB, glb_Server, cn)
                Dim SQL = "SELECT Firmennummer as Nr, Firma, Plz, Ort FROM ASP_Firmen WHERE PartnerAES = 102501"
                dtFirmen = COMDB.Table_Select(cn, SQL)
            End Using
        End If

        ' The four column widths match the four selected columns Nr, Firma, Plz and Ort.
        Dim CO1 As New COMRessource("Firma suchen", dtFirmen, New Integer() {5, 25, 5, 15}, "Firmennummer", "Nr")
        Dim CO As COMRessource() = {CO1}
        Dim WD As New WinDialog
        Dim ERGEBNIS_dgv() As Type_RessourceFelder = WD.dgv_Dialog(CO, "", False)
        ' When the dialog returns Nothing, the caller receives an empty string as the filter.
        If ERGEBNIS_dgv Is Nothing Then
            erg = ""
        Else
            erg = ERGEBNIS_dgv(0).FeldInhalt
        End If
        Return erg
    End Function
    ''' <summary>
    ''' Dispatches menu IDs: 160000 opens the selected case, 160002 asks for a case number and opens
    ''' that case, and 160003 picks a company number for the filter.
    ''' </summary>
    Public Sub Call_Fkt(ByVal ID As Long)
        Select Case ID
            Case 160000
                If Vorgangsnummer > 0 Then
                    WinFunctions.OEM_AESAssistent("Vorgang " & Vorgangsnummer.ToString, _Container, Vorgangsnummer.ToString, Nothing, Nothing, Nothing, glb_Server, True)
                End If
            Case 160002
                ' The entered number replaces the tree selection in the field, so a later 160000
                ' opens this case until another node is selected.
                Vorgangsnummer = WinFunctions.OEM_GetVorgangsNummer()
                If Vorgangsnummer > 0 Then
                    WinFunctions.OEM_AESAssistent("Vorgang " & Vorgangsnummer.ToString, _Container, Vorgangsnummer.ToString, Nothing, Nothing, Nothing, glb_Server, True)
                End If
            Case 160003
                aktFirmenNummer = GetFilterFirmenNr()
        End Select
    End Sub
    ''' <summary>
    ''' Builds a case node's text from its TIA row and company name; ImageIdx is set to 112 for
    ''' every case.
    ''' </summary>
    Private Function GetTextVorgang(ByVal Vorgang As String, ByVal Zollstatus As String, ByRef ImageIdx As Integer) As String
        ImageIdx = 112
        Dim Text As String = Vorgang
        Dim cn As New COMModuleGlobals.Type_Conn
        Using tmpConn = COMDB.DB_Open(COMDB.DBNames.DBName.GLB, glb_Server, cn)
            Dim SQL As String = "SELECT ASP_AES_TIA.MRN, ASP_AES_TIA.Firmennummer, ASP_Firmen.Firma, ASP_AES_TIA.Username, " & _
                                "ASP_AES_TIA.Zeit_Angelegt, ASP_AES_TIA.Bezugsnummer, ASP_AES_TIA.EmpfaengerName, " & _
                                "ASP_AES_TIA.[AnzahlPositionen] " & _
                                "FROM ASP_AES_TIA INNER JOIN ASP_Firmen ON ASP_AES_TIA.Firmennummer = ASP_Firmen.FirmenNummer " & _
                                "WHERE ASP_AES_TIA.Vorgangsnummer = '" & Replace(Vorgang, "'", "''") & "'"
            Dim DT As DataTable = COMDB.Table_Select(cn, SQL)
            ' When no row matches, the text stays the bare case number.
            If Not COMModuleGlobals.DataTable_IsEmpty(DT) Then
                Dim Firma As String = CString(DT.Rows(0).Item("Firmennummer")).Trim
                Dim FirmaName As String = CString(DT.Rows(0).Item("Firma")).Trim
                Dim User As String = CString(DT.Rows(0).Item("Username")).Trim
                Dim Bez As String = CString(DT.Rows(0).Item("Bezugsnummer")).Trim
                Dim Empf As String = CString(DT.Rows(0).Item("EmpfaengerName")).Trim
                Dim Zeit As DateTime = CDate(DT.Rows(0).Item("Zeit_Angelegt"))
                ' Format "t" gives only the short time, since the node already sits under its day.
                Dim Angelegt As String = Zeit.ToString("t")
                Dim Status As String = Zollstatus
                ' The text must start with the case number followed by a space, because
                ' tvVorgaenge_AfterSelect reads the number back as the first space-separated item;
                ' changing this format breaks selection.
                Text = Vorgang & " (" & Status & " | " & Firma & " | " & FirmaName & " | " & User & " | " & Angelegt & " | " & Bez & " |  " & Empf & ")" & "  -  " & COMAtlas.AES_Zollstatus_GetText(Zollstatus)
            End If
        End Using

        Return Text
    End Function
    ''' <summary>
    ''' Reloads the cases created on the given day and reports how the new result differs from the
    ''' previous one.
    ''' </summary>
    Private Function SetDayList(ByVal dayIdx As Integer) As COMModuleGlobals.DTCOMP
        Dim Day As DateTime = CDate(Vorgaenge.LetzteTage(dayIdx).Datum)
        ' Day, Month and Year are compared separately, so every row created on that calendar day
        ' matches whatever its time.
        Dim SQL As String = "SELECT Vorgangsnummer, Zollstatus FROM ASP_AES_TIA " & _
                            "WHERE Day(Zeit_Angelegt) = " & Day.Day.ToString & _
                                " AND Month(Zeit_Angelegt) = " & Day.Month.ToString & _
                                " AND Year(Zeit_Angelegt) = " & Day.Year.ToString
        Dim DT As DataTable = Nothing
        ' Today's list (index 0) is ordered by status and older days by case number; since
        ' RefreshList appends nodes in row order, this sets their order in the tree.
        If dayIdx = 0 Then
            SQL = SQL & " ORDER BY Zollstatus ASC"
        Else
            SQL = SQL & " ORDER BY Vorgangsnummer ASC"
        End If
        Dim cn As New COMModuleGlobals.Type_Conn
        Using tmpConn = COMDB.DB_Open(COMDB.DBNames.DBName.GLB, glb_Server, cn)
            ' The old result must be copied before the new select replaces it, or the comparison
            ' would see the same table on both sides; on the first call there is nothing to copy.
            If Vorgaenge.LetzteTage(dayIdx).dtVorgaenge IsNot Nothing Then
                Vorgaenge.LetzteTage(dayIdx).dtVorgaengeVorh = Vorgaenge.LetzteTage(dayIdx).dtVorgaenge.Copy
            End If
            Vorgaenge.LetzteTage(dayIdx).dtVorgaenge = COMDB.Table_Select(cn, SQL)
            SetDayList = COMModuleGlobals.DataTable_Compare(Nothing, Vorgaenge.LetzteTage(dayIdx).dtVorgaenge, Vorgaenge.LetzteTage(dayIdx).dtVorgaengeVorh, 0, Nothing)
        End Using
    End Function
    ''' <summary>
    ''' Appends nodes to a day node for cases that are new since the previous query; Node.Tag holds
    ''' the LetzteTage index set by TreeView_Show.
    ''' </summary>
    Private Sub RefreshList(ByVal Node As TreeNode)
        If Vorgaenge.LetzteTage Is Nothing Then Exit Sub
        Dim iDayIdx = CInteger(Node.Tag)
        Dim res = SetDayList(iDayIdx)
        ' Any other comparison result leaves the node untouched, so a refresh with no changes
        ' costs only the query.
        If res = DTCOMP.ADDED Or res = DTCOMP.MODIFIED Then
            If COMModuleGlobals.DataTable_IsEmpty(Vorgaenge.LetzteTage(iDayIdx).dtVorgaenge) Then Exit Sub
            For i = 0 To Vorgaenge.LetzteTage(iDayIdx).dtVorgaenge.Rows.Count - 1
                Dim bNewRow As Boolean = True
                ' This string local shadows the field of the same name, so the selected case is
                ' not changed here.
                Dim Vorgangsnummer As String = CString(Vorgaenge.LetzteTage(iDayIdx).dtVorgaenge.Rows(i).Item("Vorgangsnummer"))
                Dim ZollStatus As String = CString(Vorgaenge.LetzteTage(iDayIdx).dtVorgaenge.Rows(i).Item("Zollstatus"))
                If Not Vorgangsnummer = "" Then
                    If Not COMModuleGlobals.DataTable_IsEmpty(Vorgaenge.LetzteTage(iDayIdx).dtVorgaengeVorh) Then
                        ' The filter has no quotes, so it compares numerically; a case found
                        ' exactly once in the previous snapshot is treated as already shown and is
                        ' skipped.
                        Dim rws() As DataRow = Vorgaenge.LetzteTage(iDayIdx).dtVorgaengeVorh.Select("Vorgangsnummer = " & Vorgangsnummer)
                        If rws.Length = 1 Then bNewRow = False
                    End If
                    If bNewRow Then
                        Dim NL As New System.Windows.Forms.TreeNode
                        NL.Name = Vorgangsnummer
                        Dim icoIdx As Integer = 112
                        NL.Text = GetTextVorgang(Vorgangsnummer, ZollStatus, icoIdx)
                        NL.ImageIndex = icoIdx
                        Node.Nodes.Add(NL)
                        ' The background colour groups the customs status codes; codes not listed
                        ' stay white.
                        Select Case ZollStatus
                            Case "14a", "14b", "16a", "16b", "17a", "17b", "30", "31", "32", "33", "10", "12"
                                NL.BackColor = Color.LightGreen
                            Case "16", "19i", "35"
                                NL.BackColor = Color.Green
                            Case "38"
                                NL.BackColor = Color.Blue
                            Case "13", "15", "36", "11"
                                NL.BackColor = Color.Red
                            Case "01" 'Anmeldung bei Zoll registriert
                                NL.BackColor = Color.LightGray
                            Case "04" 'CCoo angenommen
                                NL.BackColor = Color.Yellow
                            Case "02", "05", "06"
                                ' RGB 255,255,192, a pale yellow.
                                NL.BackColor = Color.FromArgb(&HFF, &HFF, &HC0)
                            Case Else
                                NL.BackColor = Color.White
                        End Select
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the requests tree from dtRequests unless it equals the previous snapshot.
    ''' </summary>
    Private Sub ShowRequests()
        If COMModuleGlobals.DataTable_Compare(Nothing, dtRequests, dtRequestsVorh, 0, Nothing) = DTCOMP.EQUAL Then Exit Sub
        tvRequests.Nodes.Clear()
        ' When there are no requests, the tree is left cleared and no root node is added.
        If COMModuleGlobals.DataTable_IsEmpty(dtRequests) Then Exit Sub
        tvRequests.Visible = True
        tvRequests.ImageList = IL
        tvRequests.Nodes.Clear()
        tvRequests.ImageIndex = 380
        tvRequests.SelectedImageIndex = 382
        tvRequests.TabStop = False
        root_req = New TreeNode
        root_req.Name = "Unbeantwortete Anfragen"
        root_req.Text = "Unbeantwortete Anfragen"
        root_req.ForeColor = Color.Black
        root_req.ImageIndex = 620
        For i = 0 To dtRequests.Rows.Count - 1
            Dim TN As New TreeNode
            TN.ImageIndex = 173
            TN.Text = CString(dtRequests.Rows(i).Item("Anfragetext"))
            TN.Tag = CString(dtRequests.Rows(i).Item(W(2006)))
            root_req.Nodes.Add(TN)
        Next
        tvRequests.Nodes.Add(root_req)
        tvRequests.ExpandAll()
    End Sub
    ''' <summary>
    ''' Builds the skeleton of the case tree from the day statistics: a root whose text shows the
    ''' two totals, then one node per day.
    ''' </summary>
    Private Sub TreeView_Show()
        tvVorgaenge.Visible = True
        tvVorgaenge.ImageList = IL
        tvVorgaenge.Nodes.Clear()
        tvVorgaenge.ImageIndex = 380
        tvVorgaenge.SelectedImageIndex = 382
        tvVorgaenge.TabStop = False

        Vorgaenge = ATLAS.AES_GetStatistikDaten
        root = New TreeNode
        root.Name = "Öffnen einer Ausfuhranmeldung"
        root.Text = "Öffnen einer Ausfuhranmeldung (" & Vorgaenge.AnzAMReal.ToString & "/" & Vorgaenge.AnzPosAMReal.ToString & ")"
        root.ForeColor = Color.Black
        root.ImageIndex = 620
        tvVorgaenge.Nodes.Add(root)
        For i = 0 To Vorgaenge.LetzteTage.Length - 1
            Dim TN As New TreeNode
            TN.ImageIndex = 173
            ' The day label is the date, the case-number range, one dot per real declaration and
            ' then the count; for AnzAMReal = 3 the label ends in "... 3".
            Dim Text As String = Vorgaenge.LetzteTage(i).Datum & " (" & Vorgaenge.LetzteTage(i).VorgangVon.ToString & "-" & Vorgaenge.LetzteTage(i).VorgangBis.ToString & ") "
            For j = 1 To Vorgaenge.LetzteTage(i).AnzAMReal
                Text = Text & "."
            Next
            Text = Text & " " & Vorgaenge.LetzteTage(i).AnzAMReal.ToString
            TN.Name = Vorgaenge.LetzteTage(i).Datum
            TN.Text = Text
            ' Keeps the array index so that RefreshList can find this day's entry.
            TN.Tag = i
            ' Today's node gets no placeholder because Load fills it at once; every other day gets
            ' one empty child so that the tree shows an expand sign, which BeforeExpand removes
            ' before loading.
            If i = 0 Then
                root_today = TN
            Else
                Dim subTN As New TreeNode
                TN.Nodes.Add(subTN)
            End If
            root.Nodes.Add(TN)
            tvVorgaenge.Refresh()
        Next
        root_today.Expand()
    End Sub
    ''' <summary>
    ''' Order matters: the menu must exist before ControlMenuItems runs, and TreeView_Show must set
    ''' Vorgaenge and root_today before RefreshList fills today's cases and the timer starts
    ''' repeating that refresh.
    ''' </summary>
    Private Sub FAWAESVorgaenge_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IL = WinFunctions.GetImageList(False)
        tvVorgaenge.Width = Me.Height - 200
        mnu = New WINMenu("AESUEBERSICHT", Me, IL)
        ControlMenuItems()
        TreeView_Show()
        RefreshList(root_today)
        Timer1.Start()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        RefreshList(root_today)
        ' The current table is copied before the new fetch so that ShowRequests compares the new
        ' result with the previous one; on the first tick there is nothing to copy.
        If dtRequests IsNot Nothing Then dtRequestsVorh = dtRequests.Copy
        dtRequests = ATLAS.AES_GetAnfragenUnbeantwortet()
        ShowRequests()
    End Sub

    Private Sub tvVorgaenge_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvVorgaenge.AfterSelect
        ' Root and day nodes (levels 0 and 1) clear the selection; case nodes give the number at
        ' the start of their text.
        If e.Node.Level < 2 Then
            Vorgangsnummer = 0
        Else
            Dim nummer As Integer = CInteger(COMModuleGlobals.ExtractItem(0, CString(e.Node.Text), " ", True))
            ' A parse that gives zero or less leaves the previous number in place.
            If nummer > 0 Then Vorgangsnummer = nummer
        End If
        ControlMenuItems()
    End Sub
    Private Sub tvVorgaenge_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvVorgaenge.BeforeExpand
        ' Only day nodes load their cases on expansion.
        If e.Node.Level <> 1 Then Exit Sub
        ' The single empty-text child is the placeholder added in TreeView_Show; removing it first
        ' keeps it out of the list, and later expansions find real nodes and skip this step.
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Text = "" Then e.Node.Nodes.Clear()
        ' Re-queries the day on every expansion but appends only cases missing from the previous
        ' snapshot.
        RefreshList(e.Node)
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvRequests.AfterSelect

    End Sub
End Class
