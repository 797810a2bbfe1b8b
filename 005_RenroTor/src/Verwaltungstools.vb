Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

''' <summary>
''' Administration: documents (quotes, invoices, letters) in ASP_&lt;Belegart&gt; with their positions in
''' ASP_&lt;Belegart&gt;Positionen (IDMain, Position), open invoices in ASP_OffenePosten, partner mails
''' through the mail queue ASP_MailService/ASP_MailServiceAnlagen, and licence information.
''' </summary>
Public Module Verwaltungstools

    ''' <summary>
    ''' Filled by Partner_GetEmailData. EMail starts as "" so a partner without an address row
    ''' yields an empty string rather than Nothing. Partner_SendLicence uses EMail as the recipient,
    ''' and Partner_SendEmail uses Impressum.
    ''' </summary>
    Public Structure Type_LicenceEmailData
        Public EMail As String
        Public ConnectionName As String
        Public Impressum As String
        Public Telefon As String
    End Structure

    ''' <summary>
    ''' Column set and order of a position. BelegDatenGetPositionen builds its result in this order,
    ''' and BelegDatenSpeichern copies only these columns. A name added here must exist in every
    ''' ASP_&lt;Belegart&gt;Positionen table, because positions are read back by name.
    ''' </summary>
    Private ReadOnly PosSpalten() As String = {"Modulnummer", "Anzahl", "Beschreibung", "Einzelbetrag", "Gesamtbetrag", "Rabatt", "Positionsbetrag", "Bemerkung"}
    ''' <summary>
    ''' Used only in pdfMakeBeleg. The printed label "MwSt. 19 %" is separate text, so changing the
    ''' rate needs the label changed too.
    ''' </summary>
    Private Const MWST As Double = 0.19

#Region "Belege"
    ''' <summary>Next number of a document type: the highest numeric number plus one, or YY0000 for the first.</summary>
    Public Function GetBelegNrNext(ByVal Belegart As String) As String
        Dim conn As New Type_Conn, dt As DataTable
        Using DB_Open(0, False, conn)
            ' Only 5- and 6-digit numbers count, and others such as "A-12" are ignored. Sorting by
            ' length first ranks every 6-digit number above every 5-digit one. A plain string sort
            ' would put "99999" above "250001"; with numbers 24999 and 250001 this query picks
            ' 250001.
            dt = Table_Select(conn, "SELECT TOP 1 Nummer as Nr FROM ASP_" & Belegart & " WHERE Nummer LIKE '[0-9][0-9][0-9][0-9][0-9]' OR Nummer LIKE '[0-9][0-9][0-9][0-9][0-9][0-9]' ORDER BY LEN(Nummer) DESC, Nummer DESC")
        End Using
        ' With no numeric number yet, the first one is the two-digit year followed by "0000", e.g.
        ' "260000" for yy = 26.
        If DataTable_IsEmpty(dt) OrElse CString(dt.Rows(0)("Nr")) = "" Then Return GetSystemTime.ToString("yy") & "0000"
        ' Arithmetic is done on the Long value, so 259999 becomes "260000"; the result is not
        ' padded.
        Return (CLong(dt.Rows(0)("Nr")) + 1).ToString
    End Function

    ''' <summary>
    ''' Shared header lookup for all Beleg methods. It uses the caller's open connection and matches
    ''' Nummer exactly. Every matching row is returned, but callers use only row 0.
    ''' </summary>
    Private Function BelegKopf(ByVal conn As Type_Conn, ByVal Belegart As String, ByVal BelegNr As String) As DataTable
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Nummer", BelegNr)
        Return Table_Select(conn, "ASP_" & Belegart, False, Nothing, wh, Nothing, Nothing)
    End Function

    ''' <summary>Positions of a stored document; an empty BelegNr gets the next number and an empty list.</summary>
    Public Function BelegDatenGetPositionen(ByRef BelegNr As String, ByVal Belegart As String) As DataTable
        ' The result always carries the PosSpalten columns, even when empty, so callers get the
        ' same shape for new and stored documents.
        Dim dt As New DataTable
        For Each s As String In PosSpalten : dt.Columns.Add(s) : Next
        ' BelegNr is ByRef: for an empty number the caller receives the next free number and an
        ' empty list, without reading any positions.
        If BelegNr = "" Then BelegNr = GetBelegNrNext(Belegart) : Return dt
        Dim conn As New Type_Conn
        Using DB_Open(0, False, conn)
            Dim k As DataTable = BelegKopf(conn, Belegart, BelegNr)
            ' An unknown number gives the same empty table as a new document.
            If DataTable_IsEmpty(k) Then Return dt
            Dim wh() As Type_FldVal = Nothing, ord() As Type_FldVal = Nothing
            ' Positions point to their header through the header's W(2006) value, stored in
            ' IDMain. They are ordered by the W(2071) running number that BelegDatenSpeichern
            ' writes.
            TypeFldVal_Set(wh, "IDMain", CString(k.Rows(0)(W(2006))))
            TypeFldVal_Set(ord, W(2071))
            Dim p As DataTable = Table_Select(conn, "ASP_" & Belegart & "Positionen", False, Nothing, wh, ord, Nothing)
            If p IsNot Nothing Then
                For Each r As DataRow In p.Rows
                    ' Values are copied by name in PosSpalten order, so a position table lacking
                    ' one of these columns fails here.
                    dt.Rows.Add(PosSpalten.Select(Function(s) r(s)).ToArray)
                Next
            End If
        End Using
        Return dt
    End Function

    ''' <summary>Stores a document with its positions (replacing one with the same number); an invoice also becomes an open item.</summary>
    Public Sub BelegDatenSpeichern(ByVal PfadPdf As String, ByVal PartnerNr As String, ByVal KundenNr As String, ByVal Belegart As String,
                                   ByVal BelegNr As String, ByVal BelegDatum As String, ByVal Status As Integer,
                                   ByVal BestellNr As String, ByVal BestellDatum As String, ByVal LieferDatum As String, ByVal Text As String,
                                   ByVal FirmenNr As String, ByVal Firma As String, ByVal Zusatz As String, ByVal Strasse As String, ByVal PLZ As String, ByVal Ort As String,
                                   ByVal dtPos As DataTable, ByVal Netto As Double, ByVal Brutto As Double,
                                   ByVal Anrede As String, ByVal Ansprechpartner As String, ByVal EMail As String)
        ' Tbl names the header table, and Tbl & "Positionen" its positions table.
        Dim conn As New Type_Conn, Tbl As String = "ASP_" & Belegart
        Using DB_Open(0, False, conn)
            ' Saving replaces a stored document with the same number. Positions go first, because
            ' their IDMain is taken from the old header, which the next delete removes.
            Dim alt As DataTable = BelegKopf(conn, Belegart, BelegNr), wh() As Type_FldVal = Nothing
            If Not DataTable_IsEmpty(alt) Then
                TypeFldVal_Set(wh, "IDMain", CString(alt.Rows(0)(W(2006))))
                Table_RecDelete(conn, Tbl & "Positionen", wh)
                wh = Nothing : TypeFldVal_Set(wh, "Nummer", BelegNr)
                Table_RecDelete(conn, Tbl, wh)
            End If
            Dim f() As Type_FldVal = Nothing
            ' The key column is set without a value. The value Table_RecInsert returns at the
            ' insert below is then used as IDMain of the positions.
            TypeFldVal_Set(f, W(2006), Nothing, W(7000))
            ' Each pair is a field name and its value, all stored as text; PfadPdf is stored as
            ' Dateiname.
            For Each nv As String() In {({"Nummer", BelegNr}), ({"Datum", BelegDatum}), ({W(2095), PartnerNr}), ({"Kundennummer", KundenNr}),
                    ({"Bestellnummer", BestellNr}), ({"Bestelldatum", BestellDatum}), ({"Lieferdatum", LieferDatum}), ({"Text", Text}),
                    ({W(2058), FirmenNr}), ({"Firma", Firma}), ({"Zusatz", Zusatz}), ({"Strasse", Strasse}), ({"Plz", PLZ}), ({"Ort", Ort}),
                    ({"Anrede", Anrede}), ({"Ansprechpartner", Ansprechpartner}), ({"EMail", EMail}), ({"Dateiname", PfadPdf})}
                TypeFldVal_Set(f, nv(0), CString(nv(1)))
            Next
            ' Status and the two amounts are typed through W(7001) and W(7007) instead of being
            ' stored as text.
            TypeFldVal_Set(f, "Status", Status, W(7001))
            TypeFldVal_Set(f, "Betrag", Netto, W(7007))
            TypeFldVal_Set(f, "BetragBrutto", Brutto, W(7007))
            ' This returned ID links each position to the header, matching what
            ' BelegDatenGetPositionen reads back.
            Dim ID As String = CString(Table_RecInsert(conn, Tbl, f, True, False))
            ' A Nothing dtPos stores a header without positions.
            If dtPos IsNot Nothing Then
                Dim n As Integer = 0
                For i As Integer = 0 To dtPos.Rows.Count - 1
                    ' Skipped rows do not advance n, so position numbers stay gapless: rows with
                    ' descriptions "A", "" and "B" get positions 1 and 2.
                    If dtPos.Columns.Contains("Beschreibung") AndAlso CString(dtPos.Rows(i)("Beschreibung")).Trim = "" Then Continue For ' the grid's new row
                    f = Nothing : n += 1
                    TypeFldVal_Set(f, W(2006), Nothing, W(7000))
                    TypeFldVal_Set(f, "IDMain", ID)
                    TypeFldVal_Set(f, W(2071), n, W(7001))
                    ' Only PosSpalten columns present in dtPos are copied; any other grid columns
                    ' are ignored.
                    For Each s As String In PosSpalten
                        If dtPos.Columns.Contains(s) Then TypeFldVal_Set(f, s, CString(dtPos.Rows(i)(s)))
                    Next
                    Table_RecInsert(conn, Tbl & "Positionen", f, True, False)
                Next
            End If
            ' Only the exact Belegart "Rechnung" creates an open item, with the gross amount. The
            ' replace step above touches only the header and positions, so each save of an invoice
            ' inserts a further ASP_OffenePosten row.
            If Belegart = "Rechnung" Then
                f = Nothing
                TypeFldVal_Set(f, W(2006), Nothing, W(7000))
                TypeFldVal_Set(f, "RGNr", BelegNr) : TypeFldVal_Set(f, W(2058), FirmenNr) : TypeFldVal_Set(f, "Firma", Firma)
                TypeFldVal_Set(f, "Datum", BelegDatum) : TypeFldVal_Set(f, "BetragBrutto", Brutto, W(7007))
                Table_RecInsert(conn, "ASP_OffenePosten", f, True, False)
            End If
        End Using
    End Sub

    ''' <summary>Reads a stored document back (the counterpart of BelegDatenSpeichern).</summary>
    Public Sub BelegDatenHolen(ByVal Belegart As String, ByVal BelegNr As String, ByRef BelegDatum As String, ByRef Status As Integer,
                               ByRef BestellNr As String, ByRef BestellDatum As String, ByRef LieferDatum As String, ByRef Text As String,
                               ByRef FirmenNr As String, ByRef Firma As String, ByRef Zusatz As String, ByRef Strasse As String, ByRef PLZ As String, ByRef Ort As String,
                               ByRef dtPos As DataTable, ByRef Netto As Double, ByRef Brutto As Double,
                               ByRef Anrede As String, ByRef Ansprechpartner As String, ByRef EMail As String)
        ' The header is read on its own connection, closed before BelegDatenGetPositionen opens
        ' another.
        Dim conn As New Type_Conn, k As DataTable
        Using DB_Open(0, False, conn)
            k = BelegKopf(conn, Belegart, BelegNr)
        End Using
        ' dtPos is set even when no header exists. BelegNr is ByVal here, so a next number
        ' computed for an empty BelegNr is not passed back to the caller.
        dtPos = BelegDatenGetPositionen(BelegNr, Belegart)
        ' Without a header, the ByRef outputs keep the caller's values.
        If DataTable_IsEmpty(k) Then Exit Sub
        Dim r As DataRow = k.Rows(0)
        ' Reads the field names BelegDatenSpeichern writes. Dateiname, Kundennummer and the
        ' W(2095) value are not returned.
        BelegDatum = CString(r("Datum")) : Status = CInteger(r("Status")) : BestellNr = CString(r("Bestellnummer"))
        BestellDatum = CString(r("Bestelldatum")) : LieferDatum = CString(r("Lieferdatum")) : Text = CString(r("Text"))
        FirmenNr = CString(r(W(2058))) : Firma = CString(r("Firma")) : Zusatz = CString(r("Zusatz")) : Strasse = CString(r("Strasse"))
        PLZ = CString(r("Plz")) : Ort = CString(r("Ort")) : Netto = CDouble(r("Betrag")) : Brutto = CDouble(r("BetragBrutto"))
        Anrede = CString(r("Anrede")) : Ansprechpartner = CString(r("Ansprechpartner")) : EMail = CString(r("EMail"))
    End Sub

    Public Function BelegDatenGetOposList() As DataTable
        Dim conn As New Type_Conn
        Using DB_Open(0, False, conn)
            ' The reminder columns DatumErinnerung to DatumRA are read here but never written by
            ' this module.
            Return Table_Select(conn, "SELECT RGNr, Firmennummer, Firma, Datum, BetragBrutto, DatumErinnerung, DatumMahnung1, DatumMahnung2, DatumRA FROM ASP_OffenePosten ORDER BY Datum")
        End Using
    End Function

    Public Sub BelegDatenDeleteOpos(ByVal RGNr As List(Of String))
        ' An empty list returns before any connection is opened.
        If RGNr.Count = 0 Then Exit Sub
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        ' The whole array is one condition value, so all listed invoice numbers are deleted in a
        ' single call.
        TypeFldVal_Set(wh, "RGNr", RGNr.ToArray, W(7000))
        Using DB_Open(0, False, conn)
            Table_RecDelete(conn, "ASP_OffenePosten", wh)
        End Using
    End Sub

    Public Function BelegDatenGetWartungsvertraege() As DataTable
        Dim conn As New Type_Conn
        Using DB_Open(0, False, conn)
            Return Table_Select(conn, "SELECT * FROM ASP_Wartungsverträge")
        End Using
    End Function

    ''' <summary>
    ''' Lays out a document (letter head, address, title, positions, totals) into PDF; Netto and Brutto
    ''' return the totals of the positions (19 % VAT).
    ''' </summary>
    Public Sub pdfMakeBeleg(ByVal TableName As String, ByVal Belegart As String, ByVal BelegNr As String, ByVal BelegDatum As String,
                            ByVal Titel As String, ByVal BestellNr As String, ByVal BestellDatum As String, ByVal LieferDatum As String,
                            ByVal FirmenNr As String, ByVal Firma As String, ByVal Zusatz As String, ByVal Strasse As String, ByVal PLZ As String, ByVal Ort As String,
                            ByVal Anrede As String, ByVal Ansprechpartner As String, ByVal dtPos As DataTable, ByRef Netto As Double, ByRef Brutto As Double,
                            ByVal Betreff As String, ByVal Bemerkung As TextBox, ByRef PDF As List(Of Type_PDFObj))
        ' X is the left margin and H the line step; y is the running vertical position.
        Const X As Double = 20, Fnt As String = "Arial", H As Double = 4.5
        Dim y As Double = 15, L As List(Of Type_PDFObj) = PDF
        ' Zeile writes at the current y captured by the lambda and does not move it. Calls made
        ' without advancing y share a line, as the title and date do.
        Dim Zeile = Sub(xp As Double, s As String, Fett As Integer)
                        pdfImportItemText(L, xp, y, CString(s), Fnt, 10, Fett, True)
                    End Sub
        ' Impressum lines are split on CRLF or LF and printed at x = 130 in 8 pt, 3.5 apart.
        For Each s As String In CString(glb_Par.Impressum).Split({vbCrLf, vbLf}, StringSplitOptions.None)
            pdfImportItemText(PDF, 130, y, s, Fnt, 8, 0, True) : y += 3.5
        Next
        ' The address starts at 50 at the earliest; a long impressum pushes it further down.
        y = Math.Max(y, 50)
        ' Empty address parts are skipped so no blank lines appear. PLZ and Ort are trimmed
        ' together, so one missing part leaves no stray space.
        For Each s As String In {Firma, Zusatz, Strasse, (PLZ & " " & Ort).Trim}
            If CString(s).Trim <> "" Then Zeile(X, s, 0) : y += H
        Next
        y += 15
        Zeile(X, Titel & " Nr. " & BelegNr, 1) : Zeile(130, "Datum: " & BelegDatum, 0) : y += H
        If FirmenNr <> "" Then Zeile(X, "Kunden-Nr.: " & FirmenNr, 0) : y += H
        If BestellNr <> "" Then Zeile(X, "Ihre Bestellung: " & BestellNr & " " & BestellDatum, 0) : y += H
        If LieferDatum <> "" Then Zeile(X, "Lieferdatum: " & LieferDatum, 0) : y += H
        If Betreff <> "" Then y += H : Zeile(X, Betreff, 1) : y += H
        y += H
        ' "Herr" in any case gives "Sehr geehrter Herr …"; every other Anrede gives "Sehr geehrte
        ' … ". Two line steps follow the salutation.
        If Ansprechpartner <> "" Then Zeile(X, "Sehr geehrte" & If(Anrede.ToUpper = "HERR", "r ", " ") & Anrede & " " & Ansprechpartner & ",", 0) : y += 2 * H
        If Bemerkung IsNot Nothing Then
            For Each s As String In Bemerkung.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
                ' Remark lines, positions and totals go through pdfAddYPos with bounds 20 and 270,
                ' unlike the header lines, which only add H to y.
                Zeile(X, s, 0) : pdfAddYPos(y, H, 20, 270, H, PDF, Nothing)
            Next
        End If
        ' Netto is recomputed from the positions, so any value passed in is overwritten.
        Netto = 0
        If dtPos IsNot Nothing AndAlso dtPos.Rows.Count > 0 Then
            y += H
            ' Kopf is the column header handed to pdfAddYPos for positions and their remarks; the
            ' total lines pass Nothing instead.
            Dim Kopf() As Type_PDFObj = {New Type_PDFObj With {.x1 = X, .Txt = "Anz.  Modul       Beschreibung", .FntName = Fnt, .FntHgt = 10, .FntSchnitt = 1}}
            Zeile(X, Kopf(0).Txt, 1) : Zeile(150, "Betrag (€)", 1) : pdfAddYPos(y, H, 20, 270, H, PDF, Kopf)
            For Each r As DataRow In dtPos.Rows
                ' Without a Positionsbetrag column, the amount counts as 0.
                Dim Betrag As Double = CDouble(If(dtPos.Columns.Contains("Positionsbetrag"), r("Positionsbetrag"), 0))
                Netto += Betrag
                Zeile(X, CString(r("Anzahl")), 0) : Zeile(32, CString(r("Modulnummer")), 0) : Zeile(55, CString(r("Beschreibung")), 0)
                ' The amount is printed only when its cell holds text.
                If CString(r("Positionsbetrag")) <> "" Then Zeile(150, Betrag.ToString("#,##0.00"), 0)
                pdfAddYPos(y, H, 20, 270, H, PDF, Kopf)
                If dtPos.Columns.Contains("Bemerkung") Then
                    ' Position remarks go under the description in 8 pt with a 3.5 step; empty
                    ' lines are dropped.
                    For Each s As String In CString(r("Bemerkung")).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        pdfImportItemText(PDF, 55, y, s, Fnt, 8, 0, True) : pdfAddYPos(y, 3.5, 20, 270, H, PDF, Kopf)
                    Next
                End If
            Next
            ' Brutto is rounded to cents, and the VAT line is Brutto − Netto, so the three printed
            ' lines add up. Netto 10.33 gives 12.2927, rounded to 12.29, with VAT 1.96.
            Brutto = Math.Round(Netto * (1 + MWST), 2)
            pdfImportItemLine(PDF, X, y, 160, y, 0.2) : y += 2
            For Each t As String() In {({"Summe netto", Netto.ToString("#,##0.00")}), ({"MwSt. 19 %", (Brutto - Netto).ToString("#,##0.00")}), ({"Gesamtbetrag", Brutto.ToString("#,##0.00")})}
                Zeile(110, t(0), 1) : Zeile(150, t(1), 1) : pdfAddYPos(y, H, 20, 270, H, PDF, Nothing)
            Next
        Else
            ' Without positions, Netto and Brutto are both 0 and no totals block is printed.
            Brutto = 0
        End If
        y += H
        Zeile(X, "Mit freundlichen Grüßen", 0) : y += H
        ' Trimmed so that a missing first name leaves no leading space.
        Zeile(X, CString(glb_Par.Sachbearbeiter_Vorname & " " & glb_Par.Sachbearbeiter_Name).Trim, 0)
    End Sub

    ''' <summary>Lists the rows of a licence grid as proof of service (PDF under Verwaltung\Leistungsnachweis) and shows it.</summary>
    Public Sub MakePdfLeistungsnachweis(ByVal Container As Object, ByVal Senden As Boolean, ByVal dgv As DataGridView, ByRef PDF As String,
                                        ByVal FirmenNr As String, ByVal Firma As String, ByVal Zusatz As String, ByVal Strasse As String,
                                        ByVal PLZ As String, ByVal Ort As String, ByVal Anrede As String, ByVal Ansprechpartner As String, ByVal ServerHandle As Integer)
        ' Each grid column becomes a list column with a value length of 20.
        Dim dt As DataTable = DataTable_FromDataGridView(dgv, False), Items As New List(Of Type_PDFListItem)
        For Each c As DataColumn In dt.Columns
            Items.Add(New Type_PDFListItem With {.FieldName = c.ColumnName, .ValueLength = 20})
        Next
        ' The folder sits under the program's start path and is created when missing.
        Dim Dir As String = Application.StartupPath & "\Verwaltung\Leistungsnachweis"
        Dir_Make(Dir)
        ' Company number plus a timestamp keeps earlier exports. The path is returned to the
        ' caller through the ByRef PDF.
        PDF = IO.Path.Combine(Dir, FirmenNr & "_" & GetTimeStamp() & ".PDF")
        OEM_RecsExportPDF(PDF, IO.Path.GetFileName(PDF), dt, Items, Container, Dir, "Leistungsnachweis", "Leistungsnachweis " & FirmenNr & " " & Firma & ", " & Ort)
    End Sub
#End Region

#Region "Mail"
    ''' <summary>Mail data (address, connection, impressum, phone) of a partner.</summary>
    Public Function Partner_GetEmailData(ByVal conn As Type_Conn, ByVal PartnerNr As String, ByVal AdressID As Integer) As Type_LicenceEmailData
        ' GetPartnerMailConnection fills the other three fields by reference; EMail stays ""
        ' unless a partner row supplies it.
        Dim d As New Type_LicenceEmailData With {.EMail = ""}
        GetPartnerMailConnection(conn, PartnerNr, d.ConnectionName, d.Impressum, d.Telefon)
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2095), PartnerNr, W(7000))
        ' A negative AdressID drops the address filter, and the first row of the partner is used;
        ' callers here pass -1.
        If AdressID >= 0 Then TypeFldVal_Set(wh, W(2006), AdressID, W(7001))
        Dim dt As DataTable = Table_Select(conn, TBL.ASP_PARTNER, False, Nothing, wh, Nothing, Nothing)
        ' A partner table without an EMail column leaves the address empty.
        If Not DataTable_IsEmpty(dt) AndAlso dt.Columns.Contains("EMail") Then d.EMail = CString(dt.Rows(0)("EMail"))
        Return d
    End Function

    ''' <summary>
    ''' Writes a mail to one recipient (row with EMail, colAnrede, colName) into the mail queue.
    ''' The body is the salutation, the text block TextID, Text and (with Impressum) the partner's
    ''' impressum, which is also appended to Text. Without Senden only Text is completed.
    ''' </summary>
    Public Function Partner_SendEmail(ByVal conn As Type_Conn, ByVal PartnerNr As String, ByVal UserKennung As String, ByVal FirmenNr As String,
                                      ByVal Firma As String, ByVal Absender As String, ByVal Betreff As String, ByVal TextID As Integer, ByVal Titel As String,
                                      ByVal Empfaenger As DataRow, ByVal Anlagen() As String, ByRef Text As String, ByVal Impressum As Boolean,
                                      ByVal Senden As Boolean, ByVal Kopie As String) As Boolean
        ' The impressum is appended before the Senden check, so the caller's ByRef Text gets it
        ' even when nothing is sent.
        If Impressum Then Text = CString(Text) & vbCrLf & vbCrLf & Partner_GetEmailData(conn, PartnerNr, -1).Impressum
        ' Not sending returns False, the same value a failed insert yields.
        If Not Senden Then Return False
        Dim Anrede As String = CString(Empfaenger("colAnrede")), Name As String = CString(Empfaenger("colName"))
        ' Uses the same salutation rule as pdfMakeBeleg.
        Dim Body As String = "Sehr geehrte" & If(Anrede.ToUpper = "HERR", "r ", " ") & Anrede & " " & Name & "," & vbCrLf & vbCrLf
        ' An empty text block adds nothing; Partner_SendLicence passes TextID 0.
        Dim Vorlage As String = Textbaustein_Get(TextID.ToString)
        If Vorlage <> "" Then Body &= Vorlage & vbCrLf & vbCrLf
        Body &= Text
        Dim ok As Boolean = True
        ' One queue row is written for each non-empty address: the recipient and the copy. Each
        ' row gets the same body and its own attachment rows. With both addresses empty, nothing
        ' is written and True is returned.
        For Each Adr As String In {CString(Empfaenger("EMail")).Trim, CString(Kopie).Trim}
            If Adr = "" Then Continue For
            Dim f() As Type_FldVal = Nothing
            TypeFldVal_Set(f, W(2006), Nothing, W(7000))
            TypeFldVal_Set(f, W(2095), PartnerNr) : TypeFldVal_Set(f, W(2058), FirmenNr)
            TypeFldVal_Set(f, "Betreff", (CString(Betreff) & " " & Titel).Trim) : TypeFldVal_Set(f, "PartnerAccount", PartnerNr)
            TypeFldVal_Set(f, W(2053), Body) : TypeFldVal_Set(f, "MailAdresse", Adr) : TypeFldVal_Set(f, W(2007), (Anrede & " " & Name).Trim)
            Dim MailNr As String = CString(Table_RecInsert(conn, "ASP_MailService", f, True, False, Nothing))
            ' A returned key of any length other than 34 counts as failure. The loop still goes on
            ' to the other address, but the result becomes False.
            If MailNr.Length <> 34 Then ok = False : Continue For
            If Anlagen Is Nothing Then Continue For
            ' Attachments are numbered from 1 through W(2071), and only the file name is stored in
            ' the row.
            For n As Integer = 0 To Anlagen.Length - 1
                f = Nothing
                TypeFldVal_Set(f, W(2006), Nothing, W(7000))
                TypeFldVal_Set(f, W(2065), MailNr) : TypeFldVal_Set(f, W(2078), MailNr)
                TypeFldVal_Set(f, W(2071), n + 1, W(7001)) : TypeFldVal_Set(f, W(2007), IO.Path.GetFileName(Anlagen(n)))
                Dim AnlageNr As String = CString(Table_RecInsert(conn, "ASP_MailServiceAnlagen", f, True, False, Nothing))
                Dim buffer() As Byte = File_ReadBinary(Anlagen(n))
                ' File content is written after its row is inserted. An unreadable file leaves the
                ' row without content and does not change the result.
                If AnlageNr.Length = 34 AndAlso buffer IsNot Nothing Then Table_RecInsertBinarySQLServer(conn, "ASP_MailServiceAnlagen", "DateiInhalt", AnlageNr, buffer)
            Next
        Next
        Return ok
    End Function

    ''' <summary>
    ''' Writes the persons with e-mail address of the partners' companies (Partners: SQL list such as
    ''' "'A','B'") as CSV; Modus 1 takes only companies that want the newsletter.
    ''' </summary>
    Public Sub OEM_WriteMailList(ByVal Partners As String, ByVal Pfad As String, ByVal Modus As Integer)
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing, Firmen As DataTable, Personen As DataTable
        ' The partner list is split on commas, with spaces and quotes stripped: "'A', 'B'" becomes
        ' A and B.
        TypeFldVal_Set(wh, W(2095), Partners.Split(","c).Select(Function(s) s.Trim.Trim("'"c)).ToArray, W(7000))
        ' Modus 1 adds Newsletter <> 0; any other Modus takes all companies of the partners.
        If Modus = 1 Then TypeFldVal_Set(wh, "Newsletter", 0, W(7001), "<>")
        Using DB_Open(0, False, conn)
            Firmen = Table_Select(conn, "ASP_Firmen", False, Nothing, wh)
            ' All persons with an "@" in their address are read once and matched to companies in
            ' memory.
            wh = Nothing : TypeFldVal_Set(wh, "EMail", "%@%", W(7000), "LIKE")
            Personen = Table_Select(conn, "ASP_Personen", False, Nothing, wh)
        End Using
        ' If either query returns Nothing, no file is written.
        If Firmen Is Nothing OrElse Personen Is Nothing Then Exit Sub
        Dim dt As New DataTable
        For Each c As String In {W(2058), "Firma", "Anrede", "Vorname", "Name", "EMail"} : dt.Columns.Add(c) : Next
        For Each f As DataRow In Firmen.Rows
            ' Persons belong to a company when FANr equals its number. Quotes are doubled so a
            ' number containing ' keeps the filter expression valid.
            For Each p As DataRow In Personen.Select("FANr = '" & CString(f(W(2058))).Replace("'", "''") & "'")
                dt.Rows.Add(f(W(2058)), f("Firma"), p("Anrede"), p("Vorname"), p("Name"), p("EMail"))
            Next
        Next
        Dir_Make(IO.Path.GetDirectoryName(Pfad))
        ' The CSV is separated by semicolons.
        OEM_RecsExportCSV(Pfad, dt, ";", "")
    End Sub

    ''' <summary>
    ''' Orders the licence changes of a company (rows LizenzNr, LizenzModule, Action of the licence
    ''' grid) from the licence office of partner SYRIRO by mail; FktID names the kind of order.
    ''' </summary>
    Public Sub Partner_SendLicence(ByVal PartnerNr As String, ByVal UserKennung As String, ByVal PartnerNrKunde As String, ByVal FirmenNr As String,
                                   ByVal Firma As String, ByVal Zusatz As String, ByVal Strasse As String, ByVal PLZ As String, ByVal Ort As String,
                                   ByVal Sachbearbeiter As String, ByVal Lizenzen As DataTable, ByVal FktID As Integer)
        ' Nothing for Lizenzen sends no mail.
        If Lizenzen Is Nothing Then Exit Sub
        Dim Text As String = "Partner " & PartnerNrKunde & ", Firma " & FirmenNr & vbCrLf & Firma & vbCrLf & Zusatz & vbCrLf & Strasse & vbCrLf & PLZ & " " & Ort & vbCrLf & vbCrLf
        For Each r As DataRow In Lizenzen.Rows
            ' When an Action column exists, rows with an empty Action are left out; without that
            ' column, every row is listed.
            If Lizenzen.Columns.Contains("Action") AndAlso CString(r("Action")) = "" Then Continue For
            ' Each listed row is written as all its column values, trimmed and joined by " / ".
            Text &= String.Join(" / ", r.ItemArray.Select(Function(o) CString(o).Trim)) & vbCrLf
        Next
        Text &= vbCrLf & Sachbearbeiter
        Dim conn As New Type_Conn, Empf As New DataTable
        Empf.Columns.Add("EMail") : Empf.Columns.Add("colAnrede") : Empf.Columns.Add("colName")
        Using DB_Open(0, False, conn)
            ' The recipient is the address of partner "SYRIRO", with "Lizenzverwaltung" as the
            ' name in the salutation.
            Empf.Rows.Add(Partner_GetEmailData(conn, "SYRIRO", -1).EMail, "", "Lizenzverwaltung")
            ' Sent without impressum or attachments, and the subject carries FktID. The
            ' confirmation shows only on success; a failure shows nothing.
            If Partner_SendEmail(conn, PartnerNr, UserKennung, FirmenNr, Firma, Sachbearbeiter, "Lizenzauftrag " & FktID, 0, FirmenNr, Empf.Rows(0), Nothing, Text, False, True, "") Then
                ShowMessage("Der Lizenzauftrag wurde versendet.")
            End If
        End Using
    End Sub

    ''' <summary>Offers to book an amount (WinPay) when the prepaid AES account is used up.</summary>
    Public Sub AESAbrechnung(ByVal Container As Object)
        Dim Sperre As Boolean = False
        ' The offer is made only when the balance is 0 or below and Sperre stays False.
        If AES_AboKontostand(Sperre) > 0 OrElse Sperre Then Exit Sub
        If GetYesNoStorno("AES-Konto", "Das Guthaben Ihres AES-Kontos ist aufgebraucht. Jetzt einen Betrag buchen ?") = MsgBoxResult.Yes Then
            Dim p As New WinPay
            p.AES_AboBucheBetrag()
        End If
    End Sub
#End Region

#Region "Lizenzen"
    ''' <summary>
    ''' Text of a licence: with Module the list of its modules ("AES, SOVA ..."), otherwise its version.
    ''' </summary>
    Public Sub GetLizenzProp(ByVal conn As Type_Conn, ByVal FirmenNr As String, ByVal LizenzNr As String, ByVal MitModulen As Boolean, ByRef Text As String)
        Dim wh() As Type_FldVal = Nothing
        ' Module rows are matched on both company and licence number.
        TypeFldVal_Set(wh, W(2058), FirmenNr, W(7000))
        TypeFldVal_Set(wh, W(2102), LizenzNr, W(7000))
        Dim dt As DataTable = Table_Select(conn, TBL.ASP_LIZENZMODULE, False, Nothing, wh, Nothing, Nothing)
        Text = ""
        ' With no module rows, Text stays "".
        If DataTable_IsEmpty(dt) Then Exit Sub
        If MitModulen Then
            ' Trimmed module names are joined with ", " in the order the query returns them.
            Text = String.Join(", ", dt.Rows.Cast(Of DataRow).Select(Function(r) CString(r(W(2100))).Trim))
        Else
            ' The version is taken from the first module row only.
            Text = CString(dt.Rows(0)("Version")).Trim
        End If
    End Sub

    ''' <summary>
    ''' Starts a trial of module Modul for the licence: adds the module row with an end date Tage days
    ''' ahead, once only; a module the licence already has is left as it is.
    ''' </summary>
    Public Sub Partner_AddItemLicence(ByVal conn As Type_Conn, ByVal FirmenNr As String, ByVal LizenzNr As String, ByVal Modul As String, ByVal Tage As Integer)
        Dim f() As Type_FldVal = Nothing
        ' The same three fields serve as the existence check and, with the two dates added, as the
        ' inserted record.
        TypeFldVal_Set(f, W(2058), FirmenNr, W(7000))
        TypeFldVal_Set(f, W(2102), LizenzNr, W(7000))
        TypeFldVal_Set(f, W(2100), Modul, W(7000))
        ' An existing module row ends here, so a trial never changes or extends a module the
        ' licence already has.
        If Table_GetRecCount(conn, TBL.ASP_LIZENZMODULE, f) > 0 Then Exit Sub
        TypeFldVal_Set(f, "Aktivierungsdatum", GetSystemTime, W(7006))
        ' The end date is Tage days after the activation time, e.g. Tage = 30 gives 30 days; a
        ' negative Tage gives a date in the past.
        TypeFldVal_Set(f, "Grenzdatum", GetSystemTime.AddDays(Tage), W(7006))
        Table_RecInsert(conn, TBL.ASP_LIZENZMODULE, f, False, True, glb_Par.RecMarkDefault)
    End Sub
#End Region

End Module
