' Windows form that lists AES records from the database in grids on three tabs: records whose sync
' status changed or all records, records joined with their messages, and a list of registrant
' firms. Switching tabs or the list-type combo reloads a grid. Each load joins a base query, an
' optional number filter from the text box and an ORDER BY clause, and opens and disposes its own
' connection. Selection handlers store the chosen row's firm and process number in shared fields,
' which the double-click handlers then pass to OEM_AESAssistent.
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Public Class WINAESListAgentur
    Public MnuItemProgress As ToolStripItem
    Public _Container As Object
    Dim VorgangsID As String = ""
    ''' <summary>
    ''' -1 means no row has been selected yet; the double-click handlers act only when this is 0 or
    ''' more.
    ''' </summary>
    Dim Vorgangsnummer As Long = -1
    Dim Firma As String = ""
    ''' <summary>
    ''' Each timer tick adds one to this, and editing the filter text box resets it to -1.
    ''' </summary>
    Dim Count As Integer = -1
    Dim IL As ImageList
    Dim FormLoaded As Boolean = False
    Private grpDatenquelle As Windows.Forms.GroupBox
    Private FeldDef() As Type_FieldDef
    Private wds As WINDataSource
    ''' <summary>
    ''' The initial value matches combo index 0. cmbAESListTyp_SelectedIndexChanged replaces it
    ''' whenever the list type changes.
    ''' </summary>
    Dim OrderStr As String = " ORDER BY asp_synctest.zeit DESC"
    Dim dtDataSources As DataTable = Nothing


    ''' <summary>
    ''' Indexed by cmbAESListTyp.SelectedIndex. Entry 0 joins ASP_SyncTest and keeps rows whose
    ''' before and after statuses differ. Entry 1 lists every record and adds SummePos, the position
    ''' total over the whole AES table.
    ''' </summary>
    Dim sql() As String = New String(1) {"SELECT AES.Vorgangsnummer as Nr, AES.Firmennummer as Mandant, ASP_Firmen.Firma, AES.Username as Anwender, AES.Bezugsnummer, AES.MRN, AES.[Anzahl Positionen] as Pos, AES.EmpfaengerName as Empänger, ASP_SyncTest.StatusVorh as Stv, ASP_SyncTest.StatusNach as St, ASP_SyncTest.Zeit, ASP_SyncTest.Bemerkung, AES.ID " &
                                             "FROM AES INNER JOIN ASP_Firmen ON AES.Firmennummer = ASP_Firmen.FirmenNummer INNER JOIN ASP_SyncTest ON AES.Vorgangsnummer = ASP_SyncTest.Vorgangsnummer " &
                                              "WHERE ASP_SyncTest.StatusVorh <> ASP_SyncTest.StatusNach", "SELECT AES.Vorgangsnummer as Nr, AES.Firmennummer as Mandant, ASP_Firmen.Firma, AES.Username as Anwender, AES.Bezugsnummer, AES.MRN, AES.[Anzahl Positionen] as Pos, AES.EmpfaengerName as Empfänger, AES.Zollstatus as St, AES.Zeit_Geaendert, AES.ID, (SELECT SUM(AES2.[Anzahl Positionen]) FROM AES AS AES2) as SummePos " &
                                              "FROM AES INNER JOIN ASP_Firmen ON AES.Firmennummer = ASP_Firmen.FirmenNummer"}
    ''' <summary>
    ''' Joins on AES_Meldungen, so a record appears once for each message stored under its ID.
    ''' </summary>
    Dim sqlerr As String = "SELECT AES.Vorgangsnummer as Nr, AES.Firmennummer as Mandant, ASP_Firmen.Firma, AES.Username as Anwender, AES.Bezugsnummer, AES.MRN, AES.[Anzahl Positionen] as Pos, AES.EmpfaengerName as Empfänger, AES.Zollstatus as St, AES_Meldungen.Zeit, AES_Meldungen.[Text], AES.ID " &
                           "FROM AES INNER JOIN AES_Meldungen ON AES.ID = AES_Meldungen.ID INNER JOIN ASP_Firmen ON AES.Firmennummer = ASP_Firmen.FirmenNummer"
    ''' <summary>
    ''' Counts only records with an MRN. HeaderLine reads the result by the aliases AnzahlMeldungen
    ''' and AnzahlPositionen.
    ''' </summary>
    Dim sqlanz As String = "SELECT COUNT(*) AS AnzahlMeldungen, SUM([Anzahl Positionen]) AS AnzahlPositionen " &
                           "FROM AES " &
                           "WHERE (NOT (MRN IS NULL))"
    ''' <summary>
    ''' Already carries its own ORDER BY, so SetAnmelderList runs it unchanged.
    ''' </summary>
    Dim sqlanmelder = "SELECT PartnerNr as Partner, Firmennummer as Mandant, Firma, PreismodellAES as Mod" & " " &
                      "FROM ASP_Firmen" & " " &
                      "WHERE (PartnerAES = '102501') AND (CustomerAES <> 'SYBELIX') ORDER BY Firmennummer"

    ''' <summary>
    ''' Reads row 0 of the count query. For example, counts of 12 and 40 produce the tab text
    ''' "12Anmeldungen (40 Pos.)", with no space after the count.
    ''' </summary>
    Private Sub HeaderLine(ByVal dt As DataTable)
        TabPageAnmeldungen.Text = CString(dt.Rows.Item(0).Item("AnzahlMeldungen")) & "Anmeldungen (" & CString(dt.Rows.Item(0).Item("AnzahlPositionen")) & " Pos.)"


    End Sub
    Private Function GetFilterString() As String
        Dim Str As String = ""
        If txtVorgang.Text.Trim <> "" Then
            ' The text goes through CInteger and back through CString, so the SQL receives the
            ' converted number rather than the raw input.
            Dim VNr As String = CString(CInteger(txtVorgang.Text))
            Str = Str & " AND (Nr = " & VNr & ")"
        End If
        Return Str
    End Function

    ''' <summary>
    ''' Unlike SetAESList, this applies no filter and does not refresh the tab header.
    ''' </summary>
    Private Sub SetAnmelderList(ByVal dgv As DataGridView, ByVal sql As String)
        Dim Conn As Type_Conn = New Type_Conn
        ' DB_Open fills Conn for Table_Select. The Finally block disposes the connection even if
        ' the select or the grid setup throws.
        Dim DBConnection As Common.DbConnection = DB_Open(0, False, Conn)
        Try
            Dim dt As DataTable = Table_Select(Conn, sql)
            Dim normalbackcolor, normalforecolor As Color
            dgv.DataSource = dt
            dgv_Config(dgv, normalbackcolor, normalforecolor, True, True)
            dgv.ReadOnly = True
            dgv_SetAutoSizeMode(dgv)
        Finally
            If Not DBConnection Is Nothing Then
                DBConnection.Dispose()
            End If
        End Try

    End Sub


    Private Sub SetAESList(ByVal dgv As DataGridView, ByVal sql As String, ByVal Ord As String)
        Dim Conn As Type_Conn = New Type_Conn
        Dim DBConnection As Common.DbConnection = DB_Open(0, False, Conn)
        Try
            ' The filter must sit between the base query and the ORDER BY clause, which is why Ord
            ' is passed separately.
            Dim dt As DataTable = Table_Select(Conn, sql & GetFilterString() & Ord)
            Dim normalbackcolor, normalforecolor As Color
            dgv.DataSource = dt
            ' DataSource is assigned before this check, so a failed select leaves the grid empty
            ' and skips the column setup.
            If dt Is Nothing Then Exit Sub
            dgv_Config(dgv, normalbackcolor, normalforecolor, True, True)
            dgv.ReadOnly = True
            dgv_SetAutoSizeMode(dgv)
            ' All three queries passed here alias columns as Nr and Mandant, which these lookups
            ' require.
            dgv.Columns("Nr").Frozen = True
            dgv.Columns("Mandant").Frozen = True

            ' The totals are reloaded on the same connection after every list load and ignore the
            ' number filter.
            Dim dtAnz As DataTable = Table_Select(Conn, sqlanz)
            HeaderLine(dtAnz)
        Finally
            If Not DBConnection Is Nothing Then
                DBConnection.Dispose()
            End If
        End Try

    End Sub


    Private Sub WINAESListAgentur_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        IL = GetImageList(False)
        cmbAESListTyp.Items.Add("Letzte Statusänderungen")
        cmbAESListTyp.Items.Add("Sortiert nach Status")
        ' Moving the index from -1 to 0 raises cmbAESListTyp_SelectedIndexChanged, which performs
        ' the first grid load.
        cmbAESListTyp.SelectedIndex = 0

        Timer1.Start()

        FormLoaded = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Count += 1
    End Sub
    ''' <summary>
    ''' Each tab switch queries the database again. Tab 0 uses the current combo choice and
    ''' OrderStr.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged


        Select Case TabControl1.SelectedIndex
            Case 0
                SetAESList(dgvAESList1, sql(cmbAESListTyp.SelectedIndex), OrderStr)

            Case 1
                SetAESList(dgvAESList2, sqlerr, " ORDER BY AES_Meldungen.Zeit DESC")
            Case 2
                SetAnmelderList(dgvAnmelder, sqlanmelder)

        End Select

    End Sub

    Private Sub dgvAESList1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAESList1.CellContentClick

    End Sub

    ''' <summary>
    ''' Acts on the fields last set by a SelectionChanged handler and titles the call as "Firma/Nr".
    ''' </summary>
    Private Sub dgvAESList1_DoubleClick(sender As Object, e As EventArgs) Handles dgvAESList1.DoubleClick
        If Vorgangsnummer >= 0 Then
            OEM_AESAssistent(Firma & "/" & Vorgangsnummer, _Container, CStr(Vorgangsnummer), Nothing, Nothing, False, True)
        End If
    End Sub

    Private Sub dgvAESList2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAESList2.CellContentClick
    End Sub

    Private Sub dgvAESList2_DoubleClick(sender As Object, e As EventArgs) Handles dgvAESList2.DoubleClick
        If Vorgangsnummer >= 0 Then
            OEM_AESAssistent(Firma & "/" & Vorgangsnummer, _Container, CStr(Vorgangsnummer), Nothing, Nothing, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Firma and VorgangsID are updated before the DBNull check, so a row with an empty Nr keeps
    ''' the previous Vorgangsnummer.
    ''' </summary>
    Private Sub dgvAESList2_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAESList2.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub
        Dim RowIndex As Integer = dgv.CurrentCell.RowIndex
        Firma = CString(dgv.Rows(RowIndex).Cells("Firma").Value)
        Dim ID As Object = dgv.Rows(RowIndex).Cells("Nr").Value
        VorgangsID = CString(dgv.Rows(RowIndex).Cells(W(2006)).Value)
        If ID Is DBNull.Value Then Exit Sub
        Vorgangsnummer = CLong(ID)

    End Sub
    ''' <summary>
    ''' Same logic as the second grid. Both grids write to the same fields, so the most recent
    ''' selection in either grid decides what a double-click opens.
    ''' </summary>
    Private Sub dgvAESList1_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAESList1.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub
        Dim RowIndex As Integer = dgv.CurrentCell.RowIndex
        Firma = CString(dgv.Rows(RowIndex).Cells("Firma").Value)
        Dim ID As Object = dgv.Rows(RowIndex).Cells("Nr").Value
        VorgangsID = CString(dgv.Rows(RowIndex).Cells(W(2006)).Value)
        If ID Is DBNull.Value Then Exit Sub
        Vorgangsnummer = CLong(ID)
    End Sub
    Private Sub txtVorgang_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVorgang.TextChanged
        Count = -1
    End Sub
    Private Sub cmbAESListTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAESListTyp.SelectedIndexChanged
        Select Case cmbAESListTyp.SelectedIndex
            Case 0
                OrderStr = " ORDER BY asp_synctest.zeit DESC"
            Case 1
                ' Status ascending, then newest process number first within each status.
                OrderStr = " ORDER BY AES.Zollstatus, AES.Vorgangsnummer DESC"
        End Select
        ' The combo index selects both the base query and the order, so a change reloads the first
        ' grid at once.
        SetAESList(dgvAESList1, sql(cmbAESListTyp.SelectedIndex), OrderStr)

    End Sub
End Class
