' Windows form for finding a customer's AES processes in ASP_AES_TIA and the files that belong to
' them. On load, firms holding a license module whose name contains AES are read into dtKunden and
' listed in cmbKunden. Typing in cmbKunden filters dgvKunden. Switching tabs while one customer is
' selected loads that customer's processes into dgvVorgaenge, newest first, and an 18-character
' entry in txtMRN searches by MRN instead. The FirmenNr field carries the current customer between
' these handlers, so the row-limit combo and the file listing act only after it is set.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.COMDataToServer

Public Class SYRIROExternerVorgang
    ''' <summary>
    ''' Passed unchanged to OEM_AESAssistent when Button1 opens a process.
    ''' </summary>
    Public _Container As Object
    ''' <summary>
    ''' Handle used by every DB_Open call of this form except Button4, which passes the literal 2.
    ''' </summary>
    Private ServerHandle As Integer = 2

    Private dtFirmenAtlas As DataTable = Nothing
    Private FirmenName As String = ""
    Private FirmenZusatz As String = ""
    Private FirmenOrt As String = ""
    Private FirmenPLZ As String = ""
    Private FirmenStrasse As String = ""
    ''' <summary>
    ''' Company number of the customer whose processes are shown. Empty means no customer is chosen,
    ''' and cmbAnzTage then skips reloading. It is set by the tab switch and the MRN search, and
    ''' read by the row-limit combo and Button3.
    ''' </summary>
    Private FirmenNr As String = ""
    Private PartnerNr As String = ""

    ''' <summary>
    ''' Rows from LadeKunden. Their order matches the items of cmbKunden, which
    ''' cmbKunden_TextChanged relies on to map an item index back to a row.
    ''' </summary>
    Private dtKunden As DataTable = Nothing
    Private dtKundenFilter As DataTable = Nothing

    Private Sub Init()
        ' Columns are defined by hand so the grid shows only these, each bound through
        ' DataPropertyName to a column of the LadeVorgaenge or SucheVorgangViaMRN result.
        dgvVorgaenge.AutoGenerateColumns = False

        Dim col As DataGridViewTextBoxColumn

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "Datum"
            .DataPropertyName = W(2010)
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "Nr."
            .DataPropertyName = W(2069) 'Vorgangsnummer"
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "User"
            .DataPropertyName = "Username"
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "Bezugsnummer"
            .DataPropertyName = .Name
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "St."
            .DataPropertyName = "Zollstatus"
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "MRN"
            .DataPropertyName = .Name
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "Pos"
            .DataPropertyName = "AnzahlPositionen"
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "Empfänger"
            .DataPropertyName = "EmpfaengerName"
        End With
        dgvVorgaenge.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Name = "ID"
            .DataPropertyName = W(2006)
            .Visible = False
        End With
        dgvVorgaenge.Columns.Add(col)

        dgv_Config(dgvVorgaenge, Nothing, Nothing, True, True)
        dgv_Config(dgvDateien, Nothing, Nothing, True, True)
    End Sub
    ''' <summary>
    ''' Example: Firma Alpha, Strasse Weg 1, PLZ 12345, Ort Stadt, FirmenNr 77, PartnerNr ? gives
    ''' "Alpha, Weg 1, 12345 Stadt | 77 | ?".
    ''' </summary>
    Private Function MakeFirmaString() As String
        Dim tmp As String
        tmp = FirmenName
        tmp = tmp & ", " & FirmenStrasse
        tmp = tmp & ", " & FirmenPLZ & " " & FirmenOrt & " | " & FirmenNr & " | " & PartnerNr
        Return tmp
    End Function
    ''' <summary>
    ''' Only firms joined to a license module whose name contains AES are read. DISTINCT keeps a
    ''' firm with several such modules to one row.
    ''' </summary>
    Private Sub LadeKunden()
        Dim conn As New Type_Conn
        Dim strSQL As String

        strSQL = "SELECT DISTINCT ASP_Firmen.PartnerNr, " _
       & "ASP_Firmen.FirmenNummer, " _
       & "ASP_Firmen.Firma, " _
       & "ASP_Firmen.Strasse, " _
       & "ASP_Firmen.Plz, " _
       & "ASP_Firmen.Ort " _
       & "FROM ASP_Firmen INNER JOIN " _
       & "ASP_LizenzModule ON " _
       & "ASP_Firmen.FirmenNummer = ASP_LizenzModule.Firmennummer " _
       & "WHERE (ASP_LizenzModule.Modulname LIKE '%AES%')"

        Using DB_Open(0, ServerHandle, conn)
            dtKunden = COMDB.Table_Select(conn, strSQL)
        End Using
    End Sub

    Private Function LadeVorgaenge(ByVal FirmenNr As String) As DataTable
        Dim ANZ As Integer
        Dim conn As New Type_Conn
        Dim strSQL As String
        Dim Top As String = ""

        ' A positive count becomes a TOP clause. Example: 30 gives SELECT TOP(30) …, which with
        ' ORDER BY Zeit_Angelegt DESC returns the 30 newest processes. Zero or less adds no limit.
        ANZ = CInteger(cmbAnzTage.Text)
        If ANZ > 0 Then
            Top = "TOP(" & ANZ & ")"
        End If
        strSQL = "SELECT " & Top & " Vorgangsnummer, MRN, Zollstatus, Empfaengername, Zeit_Angelegt, " _
        & "AnzahlPositionen, Username, Bezugsnummer, ID FROM ASP_AES_TIA WHERE Firmennummer = '" & Replace(FirmenNr, "'", "''") & "' ORDER BY Zeit_Angelegt DESC"

        Using DB_Open(0, ServerHandle, conn)
            Return COMDB.Table_Select(conn, strSQL)
        End Using
    End Function
    Private Function SucheVorgangViaMRN(ByVal MRN As String) As DataTable
        Dim conn As New Type_Conn
        Dim strSQL As String

        ' Anything but exactly 18 characters returns Nothing without a query, so the caller leaves
        ' its grid unchanged while the MRN is still being typed.
        If MRN.Length <> 18 Then Return Nothing
        ' Firmennummer is selected here, unlike in LadeVorgaenge, so the caller can learn which
        ' customer owns the found process.
        strSQL = "SELECT Vorgangsnummer, MRN, Zollstatus, Empfaengername, Zeit_Angelegt, AnzahlPositionen, Username, Bezugsnummer, ID, Firmennummer FROM " _
          & "ASP_AES_TIA WHERE MRN = '" & Replace(MRN, "'", "''") & "'"
        Using DB_Open(0, ServerHandle, conn)
            Return COMDB.Table_Select(conn, strSQL)
        End Using
    End Function
    ''' <summary>
    ''' Collects one process's files from folders below D:\sybeLix\AES and merges them into one
    ''' table sorted by TIME ascending. Example: FirmenNr 1234 gives D:\sybeLix\AES\1234\XML_OUT,
    ''' searched for names starting with FileName_FromID(ID) and ending in .XML.
    ''' </summary>
    Private Function GetMessageListFirma(ByVal ID As String, ByVal MRN As String, ByVal FirmenNr As String, ByVal dtKunden As DataTable) As DataTable
        Dim Suche_Files As String() = {MRN, ID}
        Dim Ausschluss_Files As String() = Nothing
        Dim ds(4) As DataSet
        Dim path_XML_IN() As String = {"D:\sybeLix\AES\" & FirmenNr & "\XML_IN"}
        Dim path_XML_OUT() As String = {"D:\sybeLix\AES\" & FirmenNr & "\XML_OUT"}
        Dim path_ABD() As String = {"D:\sybeLix\AES\" & FirmenNr & "\ABD"}
        Dim path_avm() As String = {"D:\sybeLix\AES\" & FirmenNr & "\AVM"}
        Dim path_status() As String = {"D:\sybeLix\AES\" & FirmenNr & "\Statusmeldung"}

        Dim dtTmp As DataTable

        Dim x As Integer
        ' When a customer table is passed, the XML_IN and Statusmeldung searches cover every
        ' listed customer's folder. ReDim Preserve resizes both arrays and the loop overwrites
        ' each slot, index 0 included. With zero rows both arrays become empty.
        If dtKunden IsNot Nothing Then
            ReDim Preserve path_XML_IN(dtKunden.Rows.Count - 1)
            ReDim Preserve path_status(dtKunden.Rows.Count - 1)
            For x = 0 To dtKunden.Rows.Count - 1
                path_XML_IN(x) = "D:\sybeLix\AES\" & CString(dtKunden.Rows(x).Item("Firmennummer")) & "\XML_IN"
                path_status(x) = "D:\sybeLix\AES\" & CString(dtKunden.Rows(x).Item("Firmennummer")) & "\Statusmeldung"
            Next

        End If

        ' The XML_IN and status searches pass MRN and ID as the third argument. The other three
        ' searches pass Nothing there and narrow by name pattern instead: the ID-derived name for
        ' XML_OUT, and the MRN for the ABD and AVM PDFs.
        ds(0) = File_GetNames22(path_XML_IN, "*.*", Suche_Files, "")
        ds(1) = File_GetNames22(path_XML_OUT, COMDB.FileName_FromID(ID) & "*.XML", Ausschluss_Files, "")
        ds(2) = File_GetNames22(path_ABD, MRN & "*.PDF", Ausschluss_Files, "")
        ds(3) = File_GetNames22(path_avm, MRN & "*.PDF", Ausschluss_Files, "")
        ds(4) = File_GetNames22(path_status, "STATUSMELDUNG*.*", Suche_Files, "")

        ' The merged schema copies the XML_IN result. Every column is String except the last,
        ' which is typed Date. Rows from all five results are added by position, so each result
        ' must have the same column count and order.
        dtTmp = New DataTable
        For x = 0 To ds(0).Tables(0).Columns.Count - 1
            If x = ds(0).Tables(0).Columns.Count - 1 Then
                dtTmp.Columns.Add(ds(0).Tables(0).Columns(x).ColumnName, GetType(Date))
            Else
                dtTmp.Columns.Add(ds(0).Tables(0).Columns(x).ColumnName)
            End If
        Next

        Dim r As Integer
        Dim a As Integer
        Dim arr() As Object
        Dim o As Object
        For a = 0 To ds.Length - 1
            For r = 0 To ds(a).Tables(0).Rows.Count - 1
                ReDim arr(ds(a).Tables(0).Columns.Count - 1)
                For x = 0 To arr.Length - 1
                    o = ds(a).Tables(0).Rows(r).Item(x)
                    ' The last value goes through CDate to fit the Date column. A value that CDate
                    ' cannot convert throws.
                    If x = arr.Length - 1 Then
                        o = CDate(o)
                    End If
                    arr(x) = o
                Next
                dtTmp.Rows.Add(arr)
            Next
        Next

        Return DataTable_Select(dtTmp, Nothing, "", "TIME ASC", False)
    End Function
    Private Sub FillComboBoxes()
        cmbKunden.Items.Clear()
        Dim x As Integer

        ' The company fields serve as scratch space for building each entry. After the loop they
        ' hold the values of the last row, except FirmenNr, which is cleared.
        For x = 0 To dtKunden.Rows.Count - 1
            FirmenName = CString(dtKunden.Rows(x).Item("Firma"))
            FirmenOrt = CString(dtKunden.Rows(x).Item("Ort"))
            FirmenPLZ = CString(dtKunden.Rows(x).Item("PLZ"))
            FirmenStrasse = CString(dtKunden.Rows(x).Item("Strasse"))
            FirmenNr = CString(dtKunden.Rows(x).Item("Firmennummer"))
            PartnerNr = CString(dtKunden.Rows(x).Item("PartnerNr"))
            ' A blank partner number shows as ? in the list entry.
            If PartnerNr = "" Then PartnerNr = "?"


            cmbKunden.Items.Add(MakeFirmaString)
        Next
        ' This is cleared before SelectedIndex is set below. That assignment raises
        ' cmbAnzTage_SelectedIndexChanged, which then returns early instead of loading processes
        ' for the loop's last customer.
        FirmenNr = ""

        cmbAnzTage.Items.Clear()
        cmbAnzTage.Items.Add("10")
        cmbAnzTage.Items.Add("30")
        cmbAnzTage.Items.Add("alle")

        cmbAnzTage.SelectedIndex = 1
    End Sub

    Private Sub SYRIROExternerVorgang_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init()
        cmbKunden.AutoCompleteMode = AutoCompleteMode.Suggest
        cmbKunden.AutoCompleteSource = AutoCompleteSource.ListItems


        ' LadeKunden must run before FillComboBoxes, which iterates dtKunden.
        LadeKunden()
        FillComboBoxes()
        Win_Center(Me)

    End Sub

    Private Sub cmbKunden_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbKunden.TextChanged
        Dim strSQL As String = ""
        Dim s As String

        ' The typed text is matched in five columns with LIKE '%text%'. An exact match with a list
        ' item replaces this with an equality filter on that item's company number, found through
        ' the shared item and row index. Blank text leaves the filter empty.
        If cmbKunden.Text.Trim <> "" Then
            s = "'%" & Replace(cmbKunden.Text.Trim, "'", "''") & "%'"
            strSQL = "(PartnerNr LIKE " + s + ") OR (FirmenNummer LIKE " + s + ") OR (Firma LIKE " + s
            strSQL += ") OR (Strasse LIKE " + s + ") OR (Ort LIKE " + s + ")"
            If cmbKunden.Items.IndexOf(cmbKunden.Text) >= 0 Then
                strSQL = "FirmenNummer = '" & Replace(CString(dtKunden.Rows(cmbKunden.Items.IndexOf(cmbKunden.Text)).Item("Firmennummer")), "'", "''") & "'"
            End If
        End If

        dtKundenFilter = DataTable_Select(dtKunden, Nothing, strSQL, "Firma ASC", True)
        dgvKunden.DataSource = dtKundenFilter
        ' With exactly one match, that row is selected and the process tab opened. This raises
        ' TabControl1_SelectedIndexChanged, which loads the customer's processes.
        If dtKundenFilter.Rows.Count = 1 Then
            dgvKunden.Rows(0).Selected = True
            TabControl1.SelectedIndex = 1
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Processes are reloaded only when exactly one customer row is selected. This also sets
        ' FirmenNr for later handlers.
        If dgvKunden.SelectedRows.Count() = 1 Then
            FirmenNr = CString(dgvKunden.SelectedRows(0).Cells("Firmennummer").Value)

            dgvVorgaenge.DataSource = LadeVorgaenge(FirmenNr)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Long
        If dgvVorgaenge.SelectedRows.Count() = 1 Then
            ' The Nr. cell holds the process number. Only positive values open OEM_AESAssistent,
            ' and the form closes either way.
            i = CLong(dgvVorgaenge.SelectedRows(0).Cells("Nr.").Value)
            If i > 0 Then
                OEM_AESAssistent("Vorgang " & i.ToString, _Container, i.ToString, Nothing, Nothing, Nothing, glb_Server, True)
            End If
        End If
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If dgvVorgaenge.SelectedRows.Count() = 1 Then
            ' The selected row's ID and MRN, together with FirmenNr and dtKunden, decide which
            ' folders and names GetMessageListFirma searches. The file tab is shown afterwards.
            Dim ID As String = CString(dgvVorgaenge.SelectedRows(0).Cells(W(2006)).Value)
            Dim MRN As String = CString(dgvVorgaenge.SelectedRows(0).Cells(W(2080)).Value)


            dgvDateien.DataSource = GetMessageListFirma(ID, MRN, FirmenNr, dtKunden)

            TabControl1.SelectedIndex = 2

        End If
    End Sub

    Private Sub txtMRN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMRN.TextChanged
        Dim dt As DataTable
        dt = SucheVorgangViaMRN(txtMRN.Text)
        If dt IsNot Nothing Then
            dgvVorgaenge.DataSource = dt
            ' FirmenNr follows the first found row, so the row-limit combo and the file listing
            ' work on that customer. An empty result still switches the tab but keeps the old
            ' FirmenNr.
            If dt.Rows.Count > 0 Then FirmenNr = CString(dt.Rows(0).Item("Firmennummer"))
            TabControl1.SelectedIndex = 1
        End If

    End Sub

    Private Sub cmbAnzTage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnzTage.SelectedIndexChanged

        If FirmenNr = "" Then Return
        dgvVorgaenge.DataSource = LadeVorgaenge(FirmenNr)

    End Sub

    Private Sub cmbKunden_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKunden.SelectedIndexChanged

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim conn As Type_Conn
        Dim dsPDF As DataSet
        ' A fixed folder is scanned for STATUSMELDUNG files, with this one text passed as the
        ' third argument of File_GetNames22.
        Dim arr() As String = {"D:\sybeLix\Statusmeldung"}
        Dim arr2() As String = {"Wiedervorlage zur Ausfuhr gefordert"}

        dsPDF = New DataSet
        dsPDF = File_GetNames22(arr, "STATUSMELDUNG*.*", arr2, "")

        Dim MsgStatus As Type_TIA_Statusmeldungen
        MsgStatus.Details = New List(Of Type_TIA_Statusmeldung)
        Dim strError As String
        Dim x As Integer
        ' Each file's first-column value is passed to GetStatusList with the same MsgStatus, so
        ' the results of all files gather in one object. strError is reset for each file.
        For x = 0 To dsPDF.Tables(0).Rows.Count - 1
            strError = ""
            GetStatusList(Nothing, "", MsgStatus, CString(dsPDF.Tables(0).Rows(x).Item(0)), strError)
        Next

        ' All gathered states are written in one AES_SaveStates call against ASP_AES_TIA.
        Using DB_Open(0, 2, conn)
            AES_SaveStates(conn, MsgStatus, "ASP_AES_TIA", "", Nothing, False)
        End Using

    End Sub
End Class
