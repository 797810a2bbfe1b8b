' Shows a docked grid in one of two modes: OPOS for open invoices, or WARTUNG for maintenance
' contracts. EditOpos or Wartungsvertraege first sets the list, the container and the mode, then
' shows the form. Load then binds the grid and labels its columns for that mode, and each
' activation re-marks the cells. Call_Fkt maps menu function IDs to deleting the marked invoices,
' printing reminder letters or printing maintenance invoices. Column 0 holds each row's mark. The
' yellow back colour set by MarkCells is read back by MakePdfMahnungen to decide which letter each
' row gets.
Imports GarlaVex.COMModuleGlobals
Public Class SYRIROOffenePosten
    Public _Container As Object
    Public dtList As DataTable
    ''' <summary>
    ''' Holds "OPOS" or "WARTUNG". It picks the column layout at load and the cell marking, and it
    ''' is passed to WINMenu as the menu name.
    ''' </summary>
    Private mnuName As String
    Private mnu As WINMenu

    ''' <summary>
    ''' Runs on every activation. In OPOS mode, the invoice age in days picks the stage column that
    ''' is due, and that cell turns yellow while it holds no date. In WARTUNG mode, a row's check
    ''' box is ticked only while it holds no value yet, so a box the user cleared stays cleared.
    ''' </summary>
    Private Sub MarkCells()
        For i = 0 To dgv.Rows.Count - 1
            If mnuName = "OPOS" Then

                Dim DateBeleg As Date
                Dim DateSys As Date
                DateBeleg = dgv.Rows(i).Cells("Datum").Value
                DateSys = GetSystemTime()

                Dim Interval As Integer
                ' Example: an invoice dated 40 days before the system time gives 40, which falls
                ' in 35 To 48, so DatumMahnung1 is the column checked.
                Interval = DateDiff(DateInterval.Day, DateBeleg, DateSys)

                Dim TypeField As String
                TypeField = ""

                Select Case Interval
                    Case 0 To 21
                        TypeField = ""
                    Case 22 To 34
                        TypeField = "DatumErinnerung"
                    Case 35 To 48
                        TypeField = "DatumMahnung1"
                    Case 49 To 62
                        TypeField = "DatumMahnung2"
                    Case Else
                        TypeField = "DatumRA"
                End Select

                If TypeField <> "" Then
                    ' The cell is reset to white first, so a cell that was yellow on an earlier
                    ' activation loses its colour once a date has been entered.
                    dgv.Rows(i).Cells(TypeField).Style.BackColor = Color.White
                    Dim DateText As String
                    DateText = CString(dgv.Rows(i).Cells(TypeField).Value)
                    If DateText = "" Then
                        dgv.Rows(i).Cells(TypeField).Style.BackColor = Color.Yellow
                    End If
                End If
            Else
                If dgv.Rows(i).Cells(0).Value Is Nothing Then dgv.Rows(i).Cells(0).Value = True
            End If

        Next
    End Sub

    ''' <summary>
    ''' Collects the RGNr of every row whose column 0 holds True and passes the whole list to
    ''' BelegDatenDeleteOpos in one call. A row with an empty mark cell converts to False and is
    ''' left out.
    ''' </summary>
    Private Sub Opos_Delete()
        Dim alRGNr As New List(Of String)
        For i = 0 To dgv.Rows.Count - 1
            Dim mark As Boolean
            mark = dgv.Rows(i).Cells(0).Value
            If mark = True Then
                Dim RGNr As String
                RGNr = CString(dgv.Rows(i).Cells("RGNr").Value)
                alRGNr.Add(RGNr)
            End If
        Next
        Verwaltungstools.BelegDatenDeleteOpos(alRGNr)
    End Sub

    ''' <summary>
    ''' Builds a single-position table for one quarter's maintenance. It has quantity 1, no
    ''' discount, and the same amount as unit, total and position amount. The columns are added
    ''' without a type, so they are String columns. Example: Quartal 3 gives the text "..., 3.
    ''' Quartal, " followed by the year.
    ''' </summary>
    Private Function MakePosList(ByVal Quartal As Integer, ByVal Jahr As Integer, ByVal Betrag As Double) As DataTable
        Dim dtPos As New DataTable
        dtPos.Columns.Add("Anzahl")
        dtPos.Columns.Add("Modulnummer")
        dtPos.Columns.Add("Beschreibung")
        dtPos.Columns.Add("Rabatt")
        dtPos.Columns.Add("Einzelbetrag")
        dtPos.Columns.Add("Gesamtbetrag")
        dtPos.Columns.Add("Bemerkung")
        dtPos.Columns.Add("Positionsbetrag")
        dtPos.Rows.Add(1, "", "Wartung Brabevex Alpha, " & Quartal.ToString & ". Quartal, " & Jahr.ToString, "", Betrag, Betrag, "", Betrag)
        Return dtPos
    End Function


    ''' <summary>
    ''' For each marked contract row, draws the next invoice number and builds the quarter position
    ''' and a text block. It then renders the invoice twice: into alPos for the invoice's own file,
    ''' which is saved under its number and recorded in the database, and into alPdf for the
    ''' combined file that is shown at the end.
    ''' </summary>
    Private Sub MakePdfWartungsRechnungen()
        Dim alPdf As New List(Of Type_PDFObj)
        Dim PdfName As String

        PdfName = ""
        Dim Filename As String = ""
        Dim mark As Boolean
        Dim dblMwSt As Double
        Dim dblNetto As Double

        For i = 0 To dgv.Rows.Count - 1
            mark = dgv.Rows(i).Cells(0).Value
            If mark = True Then
                Dim BelegNr As String
                ' A new number is drawn only for marked rows, so each invoice gets its own number
                ' and unmarked rows use none.
                BelegNr = Verwaltungstools.GetBelegNrNext("Rechnung")
                Dim Bestellnr As String = "Vertrag Nr. " & CString(dgv.Rows(i).Cells("Vertragsnummer").Value)
                Dim Firmennummer As String = CString(dgv.Rows(i).Cells("Firmennummer").Value)
                Dim Firma As String = CString(dgv.Rows(i).Cells("Firma").Value)
                Dim Zusatz As String = CString(dgv.Rows(i).Cells("Zusatz").Value)
                Dim Strasse As String = CString(dgv.Rows(i).Cells("Strasse").Value)
                Dim PLZ As String = CString(dgv.Rows(i).Cells("PLZ").Value)
                Dim Ort As String = CString(dgv.Rows(i).Cells("Ort").Value)
                Dim Datum As String = CDate(dgv.Rows(i).Cells("Beginn").Value).ToString("d")
                Dim Lizenzen As String = CString(dgv.Rows(i).Cells("Lizenzen").Value)
                ' A count above 1 turns "Lizenz" into the plural "Lizenzen" in the text below.
                Dim LizenzCount As Integer = ItemCount(Lizenzen, ",")
                Dim Monatsgebühr As Double = CDouble(dgv.Rows(i).Cells("Monatsgebühr").Value)
                Dim Bemerkung As String = CString(dgv.Rows(i).Cells("Bemerkungen").Value)
                Dim Prozent As Double = CDouble(dgv.Rows(i).Cells("Prozent").Value)
                Dim Lizenzwert As Double = CDouble(dgv.Rows(i).Cells("Lizenzwert").Value)

                ' The quarter is derived from the current month: month 8 gives (8 - 1) \ 3 + 1 =
                ' 3. The amount is three monthly fees, so a fee of 50.00 gives 150.00.
                Dim dtPos As DataTable = MakePosList((GetSystemTime.Month - 1) \ 3 + 1, GetSystemTime.Year, Monatsgebühr * 3)
                Dim tbCustomTxt As New TextBox
                tbCustomTxt.Text = "umfasst die Wartung der Lizenz"
                If LizenzCount > 1 Then
                    tbCustomTxt.Text &= "en"
                End If
                tbCustomTxt.Text = Bestellnr & " " & tbCustomTxt.Text & " " & Lizenzen & vbNewLine
                ' A "Festpreis" contract shows its flat monthly amount. Any other remark shows the
                ' percentage of the licence value instead.
                If Bemerkung = "Festpreis" Then
                    tbCustomTxt.Text &= "(Pauschalbetrag pro Monat: " & Monatsgebühr.ToString("###0.00") & "€)"
                Else
                    tbCustomTxt.Text &= "(" & Prozent.ToString("###0.00") & " % von " & Lizenzwert.ToString("###0.00") & " pro Monat)"
                End If

                ' A new list for each row keeps every single invoice file limited to that one
                ' invoice.
                Dim alPos As New List(Of Type_PDFObj)


                Dim BuchDatum As String = GetSystemTime.ToString("d")

                ' This first call fills alPos, which becomes the per-invoice file at BelegPath
                ' below.
                Verwaltungstools.pdfMakeBeleg("ASP_Firmen", "Rechnung", BelegNr, BuchDatum, "Rechnung", Bestellnr, Datum, BuchDatum, Firmennummer, Firma, Zusatz, Strasse, PLZ, Ort, "", "", dtPos, dblMwSt, dblNetto, "", tbCustomTxt, alPos)
                ' A page break separates consecutive invoices in the combined file. None is added
                ' before the first invoice.
                If alPdf.Count > 0 Then pdfImportItemNewPage(alPdf)
                Verwaltungstools.pdfMakeBeleg("ASP_Firmen", "Rechnung", BelegNr, BuchDatum, "Rechnung", Bestellnr, Datum, BuchDatum, Firmennummer, Firma, Zusatz, Strasse, PLZ, Ort, "", "", dtPos, dblMwSt, dblNetto, "", tbCustomTxt, alPdf)

                Dim BelegDir As String
                BelegDir = Application.StartupPath & "\Verwaltung\" & "Rechnung"
                Dir_Make(BelegDir)
                Dim BelegFile As String
                BelegFile = BelegNr & ".PDF"
                Dim BelegPath As String
                BelegPath = IO.Path.Combine(BelegDir, BelegFile)
                ' Each invoice file is named after its number in the Rechnung folder under the
                ' start-up path. The same page size values are used for all three documents in
                ' this class.
                Dim PD As New BrabevexPrintDocument(alPos, 217, 308.7, True, BelegPath)
                'Beleginformationen in DB speichern
                Verwaltungstools.BelegDatenSpeichern(BelegPath, "SYRIRO", "", "Rechnung", BelegNr, BuchDatum, 2, Bestellnr, Datum, BuchDatum, "", Firmennummer, Firma, Zusatz, Strasse, PLZ, Ort, dtPos, dblMwSt, dblNetto, "", "", "")

            End If
        Next

        ' After the loop, the combined file is named by year and two-digit month. For example,
        ' month 3 gives "Wartung_" plus the year plus "_03.PDF", so a second run in the same month
        ' uses the same name.
        Dim BelegDirs As String
        BelegDirs = Application.StartupPath & "\Verwaltung\" & "Rechnung"
        Dir_Make(BelegDirs)
        Dim BelegFiles As String
        BelegFiles = "Wartung_" & GetSystemTime.Year & "_" & GetSystemTime.Month.ToString("00") & ".PDF"
        Dim BelegPaths As String
        BelegPaths = IO.Path.Combine(BelegDirs, BelegFiles)
        Dim PDd As New BrabevexPrintDocument(alPdf, 217, 308.7, True, BelegPaths)
        OEM_DisplayPDF(BelegDirs, BelegFiles, _Container, "Vorschau", "")


    End Sub

    ''' <summary>
    ''' Sends at most one letter per row. The last five grid columns are scanned from right to left,
    ''' and the first yellow cell's header text sets the letter type. "1. Mahnung" and "2. Mahnung"
    ''' map to Mahnung1 and Mahnung2; any other yellow header keeps its header text as the type.
    ''' Rows with no yellow cell in those columns are skipped. This depends on MarkCells having
    ''' coloured the cells and on Load having set the header texts.
    ''' </summary>
    Private Sub MakePdfMahnungen()
        Dim alPos As New List(Of Type_PDFObj)
        For i = 0 To dgv.Rows.Count - 1
            Dim RGNr As String = ""
            Dim MahnungTyp As String = ""
            For iCols = dgv.Columns.Count - 1 To dgv.Columns.Count - 5 Step -1
                If dgv.Rows(i).Cells(iCols).Style.BackColor = Color.Yellow Then
                    MahnungTyp = CString(dgv.Columns(iCols).HeaderText)
                    Select Case MahnungTyp
                        Case "1. Mahnung"
                            MahnungTyp = "Mahnung1"
                            Exit For
                        Case "2. Mahnung"
                            MahnungTyp = "Mahnung2"
                            Exit For
                        Case Else
                            Exit For
                    End Select
                End If
            Next
            If MahnungTyp <> "" Then


                RGNr = CString(dgv.Rows(i).Cells("RGNr").Value)
                Dim BuchDatum As String = ""
                Dim RGDatum As Integer = 0
                Dim Bestellnr As String = ""
                Dim BestellDatum As String = ""
                Dim LieferDatum As String = ""
                Dim kdErsatz As String = ""
                Dim kdnr As String = ""
                Dim kdFirma As String = ""
                Dim kdZusatz As String = ""
                Dim kdStrasse As String = ""
                Dim kdPLZ As String = ""
                Dim kdOrt As String = ""
                Dim dtRg As DataTable = Nothing
                Dim dblMwST As Double = Nothing
                Dim dblNetto As Double = Nothing
                Dim Ansprechpartner As String = ""
                Dim Bemerkung As String = ""
                Dim PrintBelegDate As String = ""
                ' The invoice's stored data is fetched by its number into these locals, and
                ' whatever they hold afterwards is passed to pdfMakeBeleg.
                Verwaltungstools.BelegDatenHolen("Rechnung", RGNr, BuchDatum, RGDatum, Bestellnr, BestellDatum, LieferDatum, kdErsatz, kdnr, kdFirma, kdZusatz, kdStrasse, kdPLZ, kdOrt, dtRg, dblMwST, dblNetto, Ansprechpartner, Bemerkung, PrintBelegDate)

                ' Letters after the first start on a new page, all in one list.
                If alPos.Count > 0 Then pdfImportItemNewPage(alPos)
                Verwaltungstools.pdfMakeBeleg("ASP_Firmen", "Rechnung", RGNr, BuchDatum, MahnungTyp, Bestellnr, BestellDatum, LieferDatum, kdnr, kdFirma, kdZusatz, kdStrasse, kdPLZ, kdOrt, Ansprechpartner, Bemerkung, dtRg, dblMwST, dblNetto, "", Nothing, alPos)

            End If
        Next

        ' All letters from one run go into a single file in the Mahnungen folder. It is named by
        ' the current culture's short date pattern, so every run on the same day uses the same
        ' name.
        Dim BelegDir As String
        BelegDir = Application.StartupPath & "\Verwaltung\" & "Mahnungen"
        Dir_Make(BelegDir)
        Dim BelegFile As String
        BelegFile = GetSystemTime.ToString("d") & ".PDF"
        Dim BelegPath As String
        BelegPath = IO.Path.Combine(BelegDir, BelegFile)
        Dim PD As New BrabevexPrintDocument(alPos, 217, 308.7, True, BelegPath)
        OEM_DisplayPDF(BelegDir, BelegFile, _Container, "Vorschau", "")
    End Sub

    ''' <summary>
    ''' Function IDs not listed here do nothing.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long)
        Select Case FktID
            Case 120000
                Opos_Delete()
            Case 120001
                MakePdfMahnungen()
            Case 130000
                MakePdfWartungsRechnungen()
        End Select
    End Sub

    ''' <summary>
    ''' The list and the mode are set before Show, because Load reads dtList and mnuName to bind and
    ''' label the grid.
    ''' </summary>
    Public Sub Wartungsvertraege(Container As Object, dtOpos As DataTable)
        dtList = dtOpos
        _Container = Container
        mnuName = "WARTUNG"
        Me.TabText = "Wartungsverträge abrechnen"
        Me.ShowHint = WeifenLuo.WinFormsUI.DockState.Document
        Me.Show(Container)
    End Sub

    Public Sub EditOpos(Container As Object, dtOpos As DataTable)
        dtList = dtOpos
        _Container = Container
        mnuName = "OPOS"
        Me.TabText = "Offene Posten"
        Me.ShowHint = WeifenLuo.WinFormsUI.DockState.Document
        Me.Show(Container)
    End Sub


    Private Sub SYRIROOffenePosten_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        MarkCells()
    End Sub

    Private Sub SYRIROOffenePosten_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The column names used below must exist in dtList for the current mode, since they are
        ' looked up by name.
        dgv.AutoGenerateColumns = True
        dgv.DataSource = dtList
        dgv_Config(dgv, Nothing, Nothing, True, False)
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = True
        dgv_SetAutoSizeMode(dgv)

        If mnuName = "OPOS" Then
            dgv.Columns("RGNr").HeaderText = "RG-Nr."
            dgv.Columns("Firmennummer").HeaderText = "Fa-Nr."
            dgv.Columns("BetragBrutto").HeaderText = "Brutto (€)"
            dgv.Columns("DatumErinnerung").HeaderText = "Erinnerung"
            dgv.Columns("DatumMahnung1").HeaderText = "1. Mahnung"
            dgv.Columns("DatumMahnung2").HeaderText = "2. Mahnung"
            dgv.Columns("DatumRA").HeaderText = "Mahnbescheid"

            dgv.Columns("BetragBrutto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgv.Columns("BetragBrutto").DefaultCellStyle.Format = "###0.00"


        Else
            dgv.Columns("Vertragsnummer").HeaderText = "Vertr.-Nr."
            dgv.Columns("Firmennummer").HeaderText = "Fa-Nr."
            dgv.Columns("Monatsgebühr").HeaderText = "Mon.Geb.(€)"
            dgv.Columns("Prozent").HeaderText = "%"

            dgv.Columns("Monatsgebühr").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgv.Columns("Monatsgebühr").DefaultCellStyle.Format = "###0.00"
            dgv.Columns("Lizenzwert").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgv.Columns("Lizenzwert").DefaultCellStyle.Format = "###0.00"
            dgv.Columns("Prozent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgv.Columns("Prozent").DefaultCellStyle.Format = "###0.00"
        End If

        ' The loop starts at 1, so only column 0, the mark column, stays editable.
        For i = 1 To dgv.Columns.Count - 1
            dgv.Columns(i).ReadOnly = True
        Next

        'WINMenu zuweisen
        mnu = New WINMenu(mnuName, Me, GetImageList(False))
    End Sub

    ''' <summary>
    ''' The grid follows the form size, with fixed margins of 20 in width and 120 in height.
    ''' </summary>
    Private Sub SYRIROOffenePosten_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        dgv.Width = Me.Width - 20
        dgv.Height = Me.Height - 120
    End Sub
End Class
