' Windows form that loads an existing export declaration by ID, lets the user answer a follow-up
' query with an exit type, an exit date and, for type 4, an actual exit office and alternative
' proofs, then sends the answer as XML. Load calls LoadFields, which fills the code lists and the
' header fields from the server; the exit-type combo sets ArtAusgang and shows or hides the proof
' section. OK runs EingabeOk and then Senden, which builds the DataSet held in the ds field and
' fills its proof tables through AppendNachweise. The file is written locally with its schema and
' then uploaded to the server's output path.
#Region " Imports "

Imports System.IO
Imports System.Windows.Forms
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

#End Region

Public Class WinNachverfolgung

#Region " Variablen "

    ''' <summary>
    ''' Must be set by the caller before the form loads, since LoadFields fetches the declaration
    ''' with it and Senden writes it into the AM row and derives the file name from it.
    ''' </summary>
    Public ID As String

    Dim MRN As String
    Dim Bezugsnummer As String
    Dim AnmelderTIN As String
    Dim Ausfuhrzollstelle As String
    Dim AusfuehrerTIN As String
    Dim SubunternehmerTIN As String
    Dim AnmeldervertreterTIN As String
    Dim AnmeldervertreterZollNr As String
    ''' <summary>
    ''' Stays 0 until an exit type is picked, which keeps OK disabled; the values 2 and 4 select the
    ''' validation and visibility branches.
    ''' </summary>
    Dim ArtAusgang As Integer = 0
    Dim Empfaengername As String
    ''' <summary>
    ''' True when the loaded declaration has a representative TIN; Senden then writes the TIN into
    ''' the Anmeldervertreter columns instead of the Anmelder columns.
    ''' </summary>
    Dim VertreterModus As Boolean = False
    ''' <summary>
    ''' Backs the proof grid; ArtNachweis and ArtDokument hold whole "code|description" strings so
    ''' that they match the combo items.
    ''' </summary>
    Dim dtNachweise As DataTable
    Dim CodesS0170() As String
    Dim CodesI0942() As String
    ''' <summary>
    ''' Created anew in each Senden call and filled by AppendNachweise through this field rather
    ''' than through a parameter.
    ''' </summary>
    Dim ds As DataSet

#End Region

#Region " Private Methoden "

    ''' <summary>Eingabe prüfen und Eingbe freigeben</summary>
    Private Function CheckEingabe() As Boolean

        ' The only input condition is that an exit type has been chosen.
        Dim ok As Boolean = True
        ok = ok And ArtAusgang > 0

        btnOk.Enabled = ok

        Return ok

    End Function

    ''' <summary>
    ''' The grid's data source and combo item lists are set before any row is added, so InitNachweis
    ''' can later add rows whose values match existing items.
    ''' </summary>
    Private Sub LoadFields()

        Label11.Visible = False
        txtAusgangszollstelle.Text = ""
        txtAusgangszollstelle.Visible = False

        dgvAlternativNachweis.AutoGenerateColumns = False

        dtNachweise = New DataTable
        dtNachweise.TableName = "AMNachweise"

        dtNachweise.Columns.Add("ArtNachweis")
        dtNachweise.Columns.Add("ArtDokument")
        dtNachweise.Columns.Add("Qualifikator")
        dtNachweise.Columns.Add("Referenz")
        dgvAlternativNachweis.DataSource = dtNachweise

        CodesS0170 = GetCodes("S0170")
        CodesI0942 = GetCodes("I0942")
        DirectCast(dgvAlternativNachweis.Columns("ArtNachweis"), DataGridViewComboBoxColumn).Items.AddRange(CodesS0170)
        DirectCast(dgvAlternativNachweis.Columns("ArtDokument"), DataGridViewComboBoxColumn).Items.AddRange(CodesI0942)

        btnOk.Enabled = False

        dtpDatumAusgang.Format = DateTimePickerFormat.Custom
        dtpDatumAusgang.CustomFormat = "dd.MM.yyyy"

        ' On failure only a message is shown; the form stays open with empty header fields.
        If AES_LoadAMDataFromServer(ID, MRN, Bezugsnummer, AnmelderTIN, AusfuehrerTIN, AnmeldervertreterTIN, SubunternehmerTIN, Ausfuhrzollstelle, Empfaengername) Then
            ' The branch number is always preset to "0000" and sent as entered.
            txtNiederlassungsnummer.Text = "0000"
            txtMRN.Text = MRN
            txtBezugsnummer.Text = Bezugsnummer
            txtAusfuhrzollstelle.Text = Ausfuhrzollstelle
            txtTINAnmelder.Text = AnmelderTIN

            ' Any non-empty representative TIN switches the form to representative mode and
            ' replaces the declarant TIN shown in the text box.
            VertreterModus = AnmeldervertreterTIN <> ""
            If VertreterModus Then
                GroupBox2.Text = "Vertreter des Anmelders"
                txtTINAnmelder.Text = AnmeldervertreterTIN
            End If
        Else
            ShowMessage("Anmeldung nicht gefunden")
        End If

    End Sub

    ''' <summary>
    ''' Reads the table named by the code list and turns each row into "Code|Description"; for
    ''' example, code "15" with description "X" gives "15|X". An empty table gives a zero-length
    ''' array, and returning inside Using still closes the connection.
    ''' </summary>
    Private Function GetCodes(ByVal Code As String) As String()

        Dim Conn As New Type_Conn

        Using db As System.Data.Common.DbConnection = COMDB.DB_Open(1, 0, Conn)

            Dim dt As DataTable = COMDB.Table_Select(Conn, Code, False, Nothing, Nothing, Nothing, Nothing)
            Dim Codes(dt.Rows.Count - 1) As String

            For i As Integer = 0 To dt.Rows.Count - 1
                Codes(i) = CString(dt.Rows(i)("Code")) & "|" & CString(dt.Rows(i)("Description"))
            Next

            Return Codes

        End Using

    End Function

    ''' <summary>
    ''' Whitespace-only input returns -3 without touching the database. Exactly one matching row is
    ''' required: zero or several matches give -2, and a single row whose flag is false gives -1.
    ''' </summary>
    Private Function CheckAusgangszollstelle(ByVal Zollstelle As String) As Integer
        ' 0 ok, -1 keine Ausgangszollstelle, -2 kein gültiger Code, -3 Eingabe fehlt

        If Zollstelle.Trim = "" Then Return -3

        Dim Search() As COMModuleGlobals.Type_FldVal = Nothing
        TypeFldVal_Set(Search, "Code", Zollstelle)

        Dim Conn As New Type_Conn

        Using db As System.Data.Common.DbConnection = COMDB.DB_Open(1, 0, Conn)

            Dim dt As DataTable = COMDB.Table_Select(Conn, "ZollstellenInfo", False, Nothing, Search, Nothing, Nothing)

            If dt.Rows.Count = 1 Then
                Dim IstAusgangszollstelle As Boolean = CBoolean(dt.Rows(0)("IstAusgangsZollstelle"))
                If IstAusgangszollstelle Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Return -2
            End If

        End Using

    End Function

    Private Sub dgv_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim FieldName As String = dgv.Columns(dgv.CurrentCell.ColumnIndex).Name

    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failure shows its message and returns False. With
    ''' ArtAusgang 2 the date must be later than the current moment, time included. With 4 it must
    ''' not be, at least one proof row must exist, and the exit office must check out; result 0
    ''' matches no Case and falls through to True.
    ''' </summary>
    Private Function EingabeOk() As Boolean

        Dim ok As Boolean = True
        ' Compares against Visual Basic's default date literal, midnight of 1 January of year 1.
        If dtpDatumAusgang.Value = #12:00:00 AM# Then
            ShowMessage("Bitte füllen Sie das Feld 'Datum des Ausgangs' aus.")
            Return False
        ElseIf ArtAusgang = 2 AndAlso dtpDatumAusgang.Value < Now Then
            ShowMessage("Das 'Datum des Ausgangs' muss in der Zukunft liegen.")
            Return False
        ElseIf ArtAusgang = 4 AndAlso dtpDatumAusgang.Value > Now Then
            ShowMessage("Das 'Datum des Ausgangs' muss in der Vergangenheit liegen.")
            Return False
        ElseIf ArtAusgang = 4 AndAlso dtNachweise.Rows.Count = 0 Then
            ShowMessage("Geben Sie bitte (mindestens) einen Alternativnachweis ein.")
            Return False
        ElseIf ArtAusgang = 4 Then
            Select Case CheckAusgangszollstelle(txtAusgangszollstelle.Text)
                Case -1
                    ShowMessage("Bei dem eingegeben Code handelt es sich nicht um eine Ausgangszollstelle.")
                    Return False
                Case -2
                    ShowMessage("Bitte geben Sie einen gültigen Code für die tatsächliche Ausgangszollstelle ein.")
                    Return False
                Case -3
                    ShowMessage("Bitte füllen Sie das Feld 'Ausgangszollstelle' aus.")
                    Return False
            End Select
        End If

        Return ok

    End Function

    ''' <summary>Transportdokument (Alternativnachweise) hinzufügen</summary>
    Public Function AppendAlternativnachweis(ByRef ds As DataSet, ByVal Art As String) As String

        ' The current row count becomes the zero-based ID and count+1 the one-based Position; with
        ' two rows already present the new row gets ID 2 and Position 3.
        Dim LastRowIndex As Integer = ds.Tables("AMAlternativnachweise").Rows.Count

        ' The declaration ID from the single AM row serves as both IDMain and ParentID.
        Dim ID As String = CString(ds.Tables("AM").Rows(0)("ID"))
        ds.Tables("AMAlternativnachweise").Rows.Add(LastRowIndex, ID, ID, LastRowIndex + 1, Art)

        ' The returned Position is the link that AppendNachweise passes to AppendTransportDok.
        Return CString(ds.Tables("AMAlternativnachweise").Rows(ds.Tables("AMAlternativnachweise").Rows.Count - 1)("Position"))

    End Function

    ''' <summary>Transportdokument hinzufügen</summary>
    Public Sub AppendTransportDok(ByRef ds As DataSet, ByVal Art As String, ByVal Qual As String, ByVal Ref As String, ByVal Pos As String)

        ' Same numbering as for the proofs, but Position is taken from the caller so that the
        ' document points to its proof row.
        Dim LastRowIndex As Integer = ds.Tables("AMTransportDokumente").Rows.Count
        Dim ID As String = CString(ds.Tables("AM").Rows(0)("ID"))
        ds.Tables("AMTransportDokumente").Rows.Add(LastRowIndex, ID, ID, Pos, Art, Qual, Ref)

    End Sub

    ''' <summary>
    ''' Groups the grid rows by ArtNachweis to get each distinct proof type, adds one proof row per
    ''' type and then one transport document per grid row of that type. For example, grid rows of
    ''' types A, A and B give two proofs (Positions 1 and 2) and three documents, two with Position
    ''' 1 and one with Position 2. Only the code before "|" is stored. The two target tables must
    ''' already exist in ds.
    ''' </summary>
    Private Sub AppendNachweise()

        Dim Gruppierung() As Type_FldVal = Nothing
        TypeFldVal_Set(Gruppierung, "ArtNachweis")
        Dim Felder() As Type_FldVal = Nothing
        TypeFldVal_Set(Felder, "ArtNachweis")
        Dim dt As DataTable = DataTable_Select(dtNachweise, Felder, Nothing, Gruppierung, True)
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim ArtNachweis As String = CString(dt.Rows(i)("ArtNachweis"))
            Dim Art As String = ExtractItem(0, ArtNachweis, "|", True)
            Dim Pos As String = AppendAlternativnachweis(ds, Art)
            Dim Suche() As Type_FldVal = Nothing
            TypeFldVal_Set(Suche, "ArtNachweis", ArtNachweis)
            Dim dt2 As DataTable = DataTable_Select(dtNachweise, Nothing, Suche, Nothing, False)
            For j As Integer = 0 To dt2.Rows.Count - 1
                Dim ArtDokument As String = ExtractItem(0, CString(dt2.Rows(j)("ArtDokument")), "|", True)
                Dim Qualifikator As String = CString(dt2.Rows(j)("Qualifikator"))
                Dim Referenz As String = CString(dt2.Rows(j)("Referenz"))
                AppendTransportDok(ds, ArtDokument, Qualifikator, Referenz, Pos)
            Next
        Next

    End Sub

    Private Sub Senden()

        ds = New DataSet
        ds.Tables.Add("AM")
        ds.Tables("AM").Columns.Add("ID")
        ds.Tables("AM").Columns.Add("TypAnmeldung")
        ds.Tables("AM").Columns.Add("MRN")
        ds.Tables("AM").Columns.Add("Bezugsnummer")
        ds.Tables("AM").Columns.Add("ArtAusgang")
        ds.Tables("AM").Columns.Add("Datum Ausgang")
        ds.Tables("AM").Columns.Add("Datum verzögerter Ausgang")
        ds.Tables("AM").Columns.Add("Vermerk")
        ds.Tables("AM").Columns.Add("Ausfuhrzollstelle")
        ds.Tables("AM").Columns.Add("Ausgangszollstelle")
        ds.Tables("AM").Columns.Add("AnmelderTIN")
        ds.Tables("AM").Columns.Add("AnmelderIdentifikationsart")
        ds.Tables("AM").Columns.Add("AnmelderNiederlassung")
        ds.Tables("AM").Columns.Add("AnmelderZollNr")
        ds.Tables("AM").Columns.Add("AnmeldervertreterTIN")
        ds.Tables("AM").Columns.Add("AnmeldervertreterIdentifikationsart")
        ds.Tables("AM").Columns.Add("AnmeldervertreterNiederlassung")
        ds.Tables("AM").Columns.Add("AnmeldervertreterZollNr")

        ds.Tables("AM").Rows.Add()
        ds.Tables("AM").Rows(0)("ID") = ID
        ' The declaration type is always sent as "EXT".
        ds.Tables("AM").Rows(0)("TypAnmeldung") = "EXT"
        ds.Tables("AM").Rows(0)("MRN") = MRN
        ds.Tables("AM").Rows(0)("Bezugsnummer") = Bezugsnummer
        ds.Tables("AM").Rows(0)("ArtAusgang") = ArtAusgang
        ' Formats the date as a short date in the current culture and keeps the part before the
        ' first space.
        ds.Tables("AM").Rows(0)("Datum Ausgang") = ExtractItem(0, dtpDatumAusgang.Value.ToString("d"), " ", True)
        ds.Tables("AM").Rows(0)("Vermerk") = txtVermerk.Text
        ds.Tables("AM").Rows(0)("Ausfuhrzollstelle") = txtAusfuhrzollstelle.Text
        ds.Tables("AM").Rows(0)("Ausgangszollstelle") = txtAusgangszollstelle.Text

        ' Both TIN sets are first set to empty strings, so the set that is not filled below still
        ' holds a value instead of none.
        ds.Tables("AM").Rows(0)("AnmeldervertreterTIN") = ""
        ds.Tables("AM").Rows(0)("AnmeldervertreterNiederlassung") = ""
        ds.Tables("AM").Rows(0)("AnmeldervertreterIdentifikationsart") = ""
        ds.Tables("AM").Rows(0)("AnmeldervertreterZollNr") = ""

        ds.Tables("AM").Rows(0)("AnmelderTIN") = ""
        ds.Tables("AM").Rows(0)("AnmelderNiederlassung") = ""
        ds.Tables("AM").Rows(0)("AnmelderIdentifikationsart") = ""
        ds.Tables("AM").Rows(0)("AnmelderZollNr") = ""

        If VertreterModus Then
            ds.Tables("AM").Rows(0)("AnmeldervertreterTIN") = txtTINAnmelder.Text
            ds.Tables("AM").Rows(0)("AnmeldervertreterNiederlassung") = txtNiederlassungsnummer.Text
            ' Both branches send identification type "2" and customs number 1.
            ds.Tables("AM").Rows(0)("AnmeldervertreterIdentifikationsart") = "2"
            ds.Tables("AM").Rows(0)("AnmeldervertreterZollNr") = "1"
        Else
            ds.Tables("AM").Rows(0)("AnmelderTIN") = txtTINAnmelder.Text
            ds.Tables("AM").Rows(0)("AnmelderNiederlassung") = txtNiederlassungsnummer.Text
            ds.Tables("AM").Rows(0)("AnmelderIdentifikationsart") = "2"
            ds.Tables("AM").Rows(0)("AnmelderZollNr") = 1
        End If

        ' These tables are created and added before AppendNachweise, which looks them up by name.
        Dim dt As New DataTable
        dt.TableName = "AMAlternativnachweise"
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("IDMain")
        dt.Columns.Add("ParentID")
        dt.Columns.Add("Position", GetType(Integer))
        dt.Columns.Add("Art")
        ds.Tables.Add(dt)

        Dim dt1 As New DataTable
        dt1.TableName = "AMTransportDokumente"
        dt1.Columns.Add("ID", GetType(Integer))
        dt1.Columns.Add("IDMain")
        dt1.Columns.Add("ParentID")
        dt1.Columns.Add("Position", GetType(Integer))
        dt1.Columns.Add("Art")
        dt1.Columns.Add("Qualifikator")
        dt1.Columns.Add("Referenz")
        ds.Tables.Add(dt1)

        AppendNachweise()

        ' Only the AM table is accepted; the proof tables keep their added-row state.
        ds.Tables("AM").AcceptChanges()

        Dim FileName As String = FileName_FromID(ID)

        ' Both paths use the same file name; the local file is written first and then copied to
        ' the server's output path.
        Dim ImportFileName As String = System.IO.Path.Combine(COMModuleGlobals.glb_ServerOpts.PathXMLOut, FileName & "_Nachverfolgung.XML")
        Dim ExportFileName As String = System.IO.Path.Combine(COMModuleGlobals.glb_ServerOpts.PathXMLLocal, FileName & "_Nachverfolgung.XML")
        ' WriteSchema puts the table layout, including the integer ID and Position columns, into
        ' the XML together with the data.
        ds.WriteXml(ExportFileName, XmlWriteMode.WriteSchema)

        Dim Res As String = File_Upload(glb_Server, ExportFileName, ImportFileName)

        ' Any result other than "ok" gives only a generic error; the form is closed either way.
        If Res = "ok" Then
            ShowMessage("Eine Antwort auf die Anfrage der Ausfuhrzollstelle zum Vorgang '" & Bezugsnummer & "' wurde gestellt (" & MRN & ", " & Empfaengername & ") wurde versendet")
        Else
            ShowMessage("Ein Fehler beim Versenden ist aufgetreten")
        End If

    End Sub

    ''' <summary>
    ''' Returns the first entry that starts with the prefix, otherwise the first entry. Because the
    ''' prefix includes the separator, "15|" matches "15|…" but not "150|…".
    ''' </summary>
    Private Function GetCode(ByVal Praef As String, ByVal CodeList() As String) As String

        For i As Integer = 0 To CodeList.Length - 1
            If CodeList(i).StartsWith(Praef) Then Return CodeList(i)
        Next
        Return CodeList(0)

    End Function

#Region "Nachweise"

    Private Sub DeleteNachweis()

        dtNachweise.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Adds one default proof only when the grid is empty, so switching to type 4 again keeps rows
    ''' already entered.
    ''' </summary>
    Private Sub InitNachweis()

        If dtNachweise.Rows.Count = 0 Then
            Dim dr As DataRow = dtNachweise.NewRow
            dr("ArtNachweis") = GetCode("15|", CodesS0170)
            dr("ArtDokument") = GetCode("9ZZZ|", CodesI0942)
            dr("Qualifikator") = ""
            dr("Referenz") = "Carrier Confirmation Statement"
            dtNachweise.Rows.Add(dr)
        End If

    End Sub
#End Region

#End Region

#Region " Event Handler "

    ''' <summary>
    ''' LoadFields must run before the CellEnter handler is attached and the proof group is hidden,
    ''' since it sets up the grid those steps use.
    ''' </summary>
    Private Sub WinNachverfolgung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Win_Center(Me)

        LoadFields()

        AddHandler dgvAlternativNachweis.CellEnter, AddressOf dgv_CellEnter

        gbAlternativNachweis.Visible = False

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Closes only after validation passes and sending has been attempted.
        If EingabeOk() Then
            Senden()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Items are "number|text", and the number becomes ArtAusgang. Type 2 hides the exit office and
    ''' proof inputs and clears them so that they are not sent; type 4 shows them and seeds a
    ''' default proof. Other values change nothing beyond enabling OK.
    ''' </summary>
    Private Sub cmbArtAusgang_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbArtAusgang.SelectedIndexChanged

        Dim cmb As ComboBox = DirectCast(sender, ComboBox)
        Dim Index As Integer = cmb.SelectedIndex
        Dim Wert As String = cmb.Items.Item(Index).ToString()
        ArtAusgang = CInteger(ExtractItem(0, Wert, "|", True))
        CheckEingabe()

        Select Case ArtAusgang
            Case 2
                gbAlternativNachweis.Visible = False
                Label11.Visible = False
                txtAusgangszollstelle.Text = ""
                txtAusgangszollstelle.Visible = False
                DeleteNachweis()
            Case 4
                gbAlternativNachweis.Visible = True
                Label11.Visible = True
                txtAusgangszollstelle.Visible = True
                InitNachweis()
        End Select

    End Sub

    ''' <summary>
    ''' Maps list positions 0, 1 and 2 to "", "0" and "1".
    ''' </summary>
    Private Sub cmbAnmeldervertreterZollNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim cmb As ComboBox = DirectCast(sender, ComboBox)
        Dim Index As Integer = cmb.SelectedIndex
        Select Case Index
            Case 0
                AnmeldervertreterZollNr = ""
            Case 1
                AnmeldervertreterZollNr = "0"
            Case 2
                AnmeldervertreterZollNr = "1"
        End Select

    End Sub

    ''' <summary>
    ''' Closes without validating or sending.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()

    End Sub

#End Region

End Class
