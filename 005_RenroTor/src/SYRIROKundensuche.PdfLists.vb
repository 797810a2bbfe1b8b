Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Partial Public Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

#Region "PDF: Sammelabrechnung"
    ''' <summary>
    ''' Abrechnungen erstellen
    ''' </summary>
    Private Sub pdfAESAbrechnung(ByVal Abrechnungsmodus As Integer)
        ' Abrechnungsmodus picks the output: 6541 writes ProformaRechnung files, 6542 writes
        ' Sammelabrechnung files, and 6506 writes numbered Rechnung files and also stores the
        ' document data.
        Dim frmInput As WinInput
        Dim AnzBelege As Integer, MonatVon As Integer, MonatBis As Integer
        Dim conn As Type_Conn, strFilter As String
        Dim Jahr As Integer, Monat As Integer, Kundennummer As Object, Tag As Integer
        Dim MonatVorperiode As Integer, JahrVorperiode As Integer
        Dim Sql As String, dtMRN As DataTable, dtFirma As DataTable
        Dim Abrechnungspfad As String, Firmennummer As String, dtPosition As DataTable
        Dim Abrechnungsnummer As String, dtAbrechnung As DataTable
        Dim AbrechnungsFile As String, Abrechnungsdatum As String
        Dim dblSumNetto As Double, dblSumPos As Double, dblPosPreis As Double
        Dim Firmenname As String, Firmenadresse2 As String
        Dim Firmenadresse3 As String, Firmenadresse4 As String, FirmenPostPfad As String
        Dim Belegtitel As String, XTest As Integer
        Dim Belegtext As String
        Dim PDFObjects As List(Of Type_PDFObj)
        Dim Zollstatus As String, LocalDesDir As String
        Dim Firmenart As Integer, Firmenreferenz As String
        Dim BrabevexPrint As BrabevexPrintDocument
        Dim PartnerNr As String

        ' The default period is the previous calendar month, offered to the user as "Jahr/MM".
        Jahr = GetSystemTime().Year : Monat = GetSystemTime().Month : Tag = GetSystemTime().Day
        MonatVon = 1 : MonatBis = 12
        ' Both statements after Then belong to the If, so a January run wraps to month 12 of the
        ' previous year, e.g. year N month 1 becomes "N-1/12".
        Monat -= 1 : If Monat = 0 Then Jahr -= 1 : Monat = 12
        frmInput = New WinInput
        strFilter = Jahr.ToString & "/" & Monat.ToString("00")
        If Not frmInput.Ok("Abrechnungszeitraum: ", False, strFilter, 0) Then Exit Sub

        ' The second part of the input chooses the month, and "*" keeps the full range 1 to 12;
        ' Kundennummer only holds that month text here.
        Jahr = CInteger(ExtractItem(0, strFilter, "/", True))
        Kundennummer = CString(ExtractItem(1, strFilter, "/", True))
        If Kundennummer <> "*" Then
            MonatVon = CInteger(Kundennummer)
            ' A month outside 1 to 12 ends the routine without a message and without touching the
            ' database.
            If MonatVon < 1 Or MonatVon > 12 Then Exit Sub
            MonatBis = MonatVon
        End If

        ' These totals run across every month and firm processed and feed the final message.
        dblSumPos = 0 : AnzBelege = 0
        conn = New Type_Conn
        Using DB_Open(0, False, conn)
            ' Monatsliste der MRNs erstellen:
            For Monat = MonatVon To MonatBis
                ' Previous period for the query, e.g. Monat 1 of year N gives December of N-1, so
                ' January also picks up December records.
                JahrVorperiode = Jahr : MonatVorperiode = Monat - 1
                If MonatVorperiode = 0 Then JahrVorperiode -= 1 : MonatVorperiode = 12

                ' Picks records with an MRN created in the month, plus records from the previous
                ' month that still have no Rechnungsnummer, so records not yet billed are carried
                ' forward one month.
                Sql = "SELECT PartnerNr, Firmennummer, Username, " &
                    "Zeit_Angelegt, MRN, Bezugsnummer, EmpfaengerName, Zollstatus, [Anzahl Positionen], Vorgangsnummer, ID " &
                    "FROM AES WHERE MRN IS NOT NULL AND " &
                    "((MONTH(Zeit_Angelegt) = " & Monat.ToString & " AND " &
                    "YEAR(Zeit_Angelegt) = " & Jahr.ToString & ") OR (MONTH(Zeit_Angelegt) = " & MonatVorperiode.ToString & " AND YEAR(Zeit_Angelegt) = " & JahrVorperiode.ToString &
                    " AND (Rechnungsnummer IS NULL)))"
                dtMRN = Table_Select(conn, Sql)
                ' The firm list has the same filter on each pass of the month loop, and each firm
                ' is then matched against the month's MRN rows in memory.
                Sql = "SELECT Firmennummer FROM ASP_Firmen WHERE (PartnerAES = '102501') AND (CustomerAES <> 'SYBELIX') ORDER BY Firmennummer"
                dtFirma = Table_Select(conn, Sql)

                ' The mode sets both the target folder under the program folder and the document
                ' title; both are cleared first so nothing carries over from the previous month.
                Abrechnungspfad = "" : Belegtitel = ""
                Select Case Abrechnungsmodus
                    Case 6541
                        Abrechnungspfad = Application.StartupPath & "\Verwaltung\AESAbrechnung"
                        Belegtitel = "ProformaRechnung"
                    Case 6542
                        Abrechnungspfad = Application.StartupPath & "\Verwaltung\AESSammelabrechnung"
                        Belegtitel = "Sammelabrechnung"
                    Case 6506
                        Abrechnungspfad = Application.StartupPath & "\Verwaltung\Rechnung"
                        Belegtitel = "Rechnung"
                End Select

                ' LocalDesDir keeps the folder, because Abrechnungspfad is overwritten with the
                ' full file path for each firm further down.
                Dir_Make(Abrechnungspfad) : LocalDesDir = Abrechnungspfad

                If Not DataTable_IsEmpty(dtFirma) Then
                    For i As Integer = 0 To dtFirma.Rows.Count - 1
                        ' Restricts the month's MRN rows to this firm, ordered by creation time.
                        Firmennummer = CString(dtFirma.Rows(i)("Firmennummer"))
                        ' MRN's ermitteln:
                        dtPosition = DataTable_Select(dtMRN, Nothing, "Firmennummer = '" & Firmennummer & "'", "Zeit_Angelegt", False)

                        If Not DataTable_IsEmpty(dtPosition) Then
                            ' Each firm gets its own object list, so every PDF holds exactly one
                            ' firm's document and protocol.
                            PDFObjects = New List(Of Type_PDFObj)
                            Abrechnungsnummer = "" : AbrechnungsFile = ""
                            Abrechnungsdatum = Now.Day.ToString("00") & "." & Now.Month.ToString("00") &
                                    "." & Now.Year.ToString("0000")
                            ' Mandanteninformation:
                            Firmenname = "" : Firmenadresse4 = "" : FirmenPostPfad = "" : Firmenadresse2 = "" : Firmenadresse3 = ""
                            Firmenreferenz = "" : Firmenart = 0
                            dblSumNetto = 0 : dblPosPreis = 0
                            ATLAS.GetFirmenDaten(conn, Firmennummer, Firmenname, Firmenadresse4, Firmenadresse3, Firmenadresse2, FirmenPostPfad, Firmenreferenz, Firmenart, XTest)

                            Zollstatus = ""
                            Dim dblAL As Double = 0
                            ' Zollstatus and dblAL are passed in after being reset, and are read
                            ' afterwards: a document is only built when positions exist and dblAL
                            ' is above zero.
                            dtAbrechnung = GetPositionen(conn, Firmennummer, Firmenname, Firmenreferenz,
                                                         Zollstatus, Firmenart, dtPosition, dblAL)
                            If Not DataTable_IsEmpty(dtAbrechnung) AndAlso dblAL > 0 Then
                                Select Case Abrechnungsmodus
                                    Case 6506
                                        ' In invoice mode the Zollstatus left by GetPositionen
                                        ' chooses the number series: "K" draws from
                                        ' GetRGNummerProForma, every other status from
                                        ' GetRGNummer.
                                        If Zollstatus = "K" Then
                                            Abrechnungsnummer = GetRGNummerProForma(conn)
                                        Else
                                            Abrechnungsnummer = GetRGNummer(conn)
                                        End If
                                        AbrechnungsFile = Abrechnungsnummer.ToString & ".PDF"
                                    Case 6541
                                        ' Proforma and Sammelabrechnung numbers are the firm's row
                                        ' index plus one in four digits, e.g. the third firm gets
                                        ' "0003", restarting each month; firms skipped above still
                                        ' use up an index.
                                        Abrechnungsnummer = (i + 1).ToString("0000")
                                        ' File name from firm number, year and two-digit month,
                                        ' e.g. firm 12345 in month 3 gives "12345_<Jahr>_03.PDF";
                                        ' modes 6541 and 6542 build the same name but write into
                                        ' different folders.
                                        AbrechnungsFile = Firmennummer & "_" & String_Fill(Jahr.ToString, "0"c, 4, 0) & "_" &
                                            String_Fill(Monat.ToString, "0"c, 2, 0) & ".PDF"
                                    Case 6542
                                        Abrechnungsnummer = (i + 1).ToString("0000")
                                        AbrechnungsFile = Firmennummer & "_" & String_Fill(Jahr.ToString, "0"c, 4, 0) & "_" &
                                            String_Fill(Monat.ToString, "0"c, 2, 0) & ".PDF"
                                End Select
                                Abrechnungspfad = LocalDesDir & "\" & AbrechnungsFile

                                ' dblSumNetto and dblPosPreis are handed to pdfMakeBeleg after the
                                ' per-firm reset, and dblSumNetto is then added to the run total
                                ' below.
                                Verwaltungstools.pdfMakeBeleg("ASP_Firmen", "Rechnung", Abrechnungsnummer, Abrechnungsdatum,
                                             Belegtitel, "", "", "s. Anlage", Firmennummer, Firmenname, Firmenadresse4, Firmenadresse3,
                                             Firmenadresse2, FirmenPostPfad, "", "", dtAbrechnung, dblSumNetto, dblPosPreis, "", Nothing, PDFObjects)

                                AnzBelege += 1
                                dblSumPos += dblSumNetto

                                ' The Abrechnungsprotokoll starts on a new page after the document
                                ' and is added to the same object list; its flag is True only in
                                ' Sammelabrechnung mode 6542.
                                pdfImportItemNewPage(PDFObjects)
                                ATLAS.AES_PrintAbrechnungsProtokoll(conn, Jahr, Monat, Firmennummer, Firmenname, Firmenadresse3,
                                                  Firmenadresse2, FirmenPostPfad, Abrechnungsnummer, dtPosition,
                                                  (Abrechnungsmodus = 6542), PDFObjects)

                                ' PDF:
                                BrabevexPrint = New BrabevexPrintDocument(PDFObjects, 217, 308.7, True, Abrechnungspfad)

                                PartnerNr = CString(glb_Par.PartnerNr).Trim
                                ' Only invoice mode records the document with BelegDatenSpeichern
                                ' and sets the document date on the firm's positions through
                                ' SetBelegDatum; proforma and Sammelabrechnung runs leave no such
                                ' record.
                                If Abrechnungsmodus = 6506 Then
                                    Belegtext = "Abrechnung ATLAS Ausfuhr " & Jahr.ToString("0000") & "-" & Monat.ToString("00")
                                    Verwaltungstools.BelegDatenSpeichern(Abrechnungspfad, PartnerNr, "", Belegtitel, Abrechnungsnummer,
                                                        GetSystemTime().ToString, XTest, "", "", Nothing, Belegtext, Firmennummer, Firmenname, Firmenadresse4,
                                                        Firmenadresse3, Firmenadresse2, FirmenPostPfad, dtAbrechnung, dblSumNetto, dblPosPreis, "", "", "")
                                    ' Belegdatum:
                                    SetBelegDatum(conn, Abrechnungsnummer, dtPosition)
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End Using
        ' One summary message for the whole run, with the count of documents and the net total
        ' formatted to two decimals.
        ShowMessage(AnzBelege.ToString & " Belege, netto gesamt: " & dblSumPos.ToString("###0.00"))
    End Sub

#End Region
#Region "PDF: Allgemeine Userliste"
    ''' <summary>
    ''' Lists every user of the firms matching the PartnerAES/CustomerAES filter as one text line
    ''' each and shows the PDF.
    ''' </summary>
    Private Sub pdfATLASUserListe()
        Dim conn As Type_Conn, dtAES As DataTable, Sql As String
        Dim i As Integer, j As Integer, PdfDatei As Object
        Dim Seite As Integer
        Dim Schriftgroesse As Single, strSchriftart As String, Kopfzeille As Boolean
        Dim Kopfdicke As Double, yPosKopf As Double, PdfObjects As List(Of Type_PDFObj)
        Dim yPos As Double, XDim As Double, BrabevexPrint As BrabevexPrintDocument
        Dim Kopfposition As Double, ListFile1 As String, dblDesignHeight As Double
        Dim strOrtVW As String, Trennlinie As String

        conn = New Type_Conn
        Using DB_Open(0, False, conn)
            ' Liste der ATLAS-User:
            Sql = "SELECT ASP_Firmen.Firmennummer, ASP_Firmen.Firma, ASP_Firmen.Ort, ASP_Firmen.CustomerAES, " &
                "ASP_Anwender.Name, ASP_Anwender.Vorname, ASP_Anwender.Telefon, ASP_Anwender.EMail, " &
                "ASP_Anwender.MandantAES, ASP_Anwender.UsernameAES " &
                "FROM ASP_Firmen INNER JOIN ASP_Anwender ON ASP_Firmen.Firmennummer = ASP_Anwender.Firmennummer " &
                "WHERE (PartnerAES = '102501') AND (CustomerAES <> 'SYBELIX') ORDER BY ASP_Firmen.Firmennummer"
            ' The inner join leaves out firms without users, and when the result is empty no
            ' folder, file or viewer is created.
            dtAES = Table_Select(conn, Sql)

            If Not DataTable_IsEmpty(dtAES) Then
                ' Zielverzeichnis erstellen:
                Dir_Make(PATH_DB & "\AES\Userlisten")

                ' The file name comes from FileName_Auto with the current time and the extension
                ' "PDF".
                PdfDatei = FileName_Auto(Now, "PDF")
                ListFile1 = PATH_DB & "\" & "AES\Userlisten\" & PdfDatei

                ' Layout values for all lines: left margin 15, top 15, usable height 270 and line
                ' step 3.5.
                Kopfposition = 15 : yPosKopf = 15 : dblDesignHeight = 270 : XDim = 3.5 : Kopfdicke = 180

                PdfObjects = New List(Of Type_PDFObj)
                yPos = yPosKopf
                Trennlinie = "___________________________________________________________________________"

                ' Liste ausgeben:
                Kopfzeille = True
                strSchriftart = "Courier New"
                Schriftgroesse = 9
                i = 0 : Seite = 0
                For j = 0 To dtAES.Rows.Count - 1
                    ' The first part joins the column named by W(2058), firm, place, surname and
                    ' first name.
                    strOrtVW = CString(dtAES.Rows(j)(W(2058))) & " " & CString(dtAES.Rows(j)("Firma")) & ", " & CString(dtAES.Rows(j)("Ort")) & " ," &
                        CString(dtAES.Rows(j)("Name")) & ", " & CString(dtAES.Rows(j)("Vorname"))
                    ' The text is cut to 80 characters and handed to String_Fill with width 80, so
                    ' in monospaced Courier New the CustomerAES and UsernameAES part starts at the
                    ' same column, e.g. a 95-character text loses its last 15 characters.
                    If strOrtVW.Length > 80 Then strOrtVW = strOrtVW.Substring(0, 80)
                    strOrtVW = String_Fill(strOrtVW, " "c, 80, 1)

                    strOrtVW = strOrtVW & " " & CString(dtAES.Rows(j)("CustomerAES")) & "; " & CString(dtAES.Rows(j)("UsernameAES"))

                    pdfImportItemText(PdfObjects, Kopfposition, yPos, strOrtVW, strSchriftart, Schriftgroesse, 0, True)
                    ' Each row advances yPos by one line step, and the helper also receives the
                    ' top position and design height for page handling.
                    pdfAddYPos(yPos, XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)
                Next
                ' PDF:
                BrabevexPrint = New BrabevexPrintDocument(PdfObjects, 217, 308.7, True, ListFile1)

                ' Shows the file by folder and file name relative to the database path, matching
                ' where ListFile1 was written.
                WinFunctions.OEM_ShowPDF("AES\Userlisten", CStr(PdfDatei), _Container, "Userliste-ATLAS (PDF)", "", False, "Protokoll", "", "", "", "")
            End If
        End Using
    End Sub

#End Region
#Region "PDF: Aktivierungsliste, SYRIRO bzw. AMS"
    ''' <summary>Offene ATLAS-User finden und Aktivierungsliste erstellen</summary>
    Private Sub pdfAktivierungsListe(ByVal Modus As Integer)
        ' Modus 0 lists users of the firm in the txtFirmenNummer box, Modus 1 lists users whose
        ' firm is absent from the customer list, and Modus 2 lists all users with a seven-digit
        ' Zollnummer.
        Dim conn As Type_Conn, dtUser As DataTable, dtKunden As DataTable, Sql As String
        Dim i As Integer, j As Integer, PdfDatei As Object
        Dim Seite As Integer
        Dim Schriftgroesse As Single, strSchriftart As String, Kopfzeille As Boolean
        Dim Kopfdicke As Double, yPosKopf As Double, PdfObjects As List(Of Type_PDFObj)
        Dim yPos As Double, XDim As Double, BrabevexPrint As BrabevexPrintDocument
        Dim Kopfposition As Double, ListFile1 As String, dblDesignHeight As Double
        Dim Trennlinie As String, FirmenName As String
        Dim Strasse As String, Ort As String, PLZ As String, RowsKunden() As DataRow
        Dim AuferneuteAktivierung As Boolean, strFirmennummer As String
        Dim dtFirma As DataTable
        Dim Anrede As String, Nachname As String, EMail As String, vorname As String, tmp As String
        Dim arrp() As String, dtEmpfaenger As DataTable, LicenceData As Verwaltungstools.Type_LicenceEmailData

        conn = New Type_Conn
        Using DB_Open(0, False, conn)
            ' Liste der ATLAS-User:
            dtKunden = Nothing : Sql = "SELECT * FROM ASP_Anwender WHERE (Zollnummer LIKE '[0-9][0-9][0-9][0-9][0-9][0-9][0-9]')"
            Select Case Modus
                Case 0
                    ' Single quotes in the firm number are doubled so the text stays one SQL
                    ' string literal.
                    Sql &= " AND (Firmennummer = '" & txtFirmenNummer.Text.Replace("'", "''") & "')"
                Case 1
                    ' Kundenliste von Vater:
                    dtKunden = GetATLASKundenListe()
                Case 2
            End Select
            dtUser = Table_Select(conn, Sql)
            ' Exiting inside Using still disposes the connection.
            If DataTable_IsEmpty(dtUser) Then ShowMessage("Keine zu aktivieren ATLAS-User gefunden") : Exit Sub

            ' Zielverzeichnis erstellen:
            Dir_Make(PATH_DB & "\AES\Aktivierung")

            PdfDatei = FileName_Auto(Now, "PDF")
            ListFile1 = PATH_DB & "\" & "AES\Aktivierung\" & PdfDatei

            Kopfposition = 15 : yPosKopf = 15 : dblDesignHeight = 270 : XDim = 3.5 : Kopfdicke = 180

            PdfObjects = New List(Of Type_PDFObj)
            yPos = yPosKopf
            Trennlinie = "___________________________________________________________________________"

            ' Liste ausgeben:
            Kopfzeille = True
            strSchriftart = "Courier New"
            Schriftgroesse = 9
            i = 0 : Seite = 0
            For j = 0 To dtUser.Rows.Count - 1
                ' Only five-character firm numbers, after trimming, produce an entry; others are
                ' skipped without notice.
                strFirmennummer = CString(dtUser.Rows(j)(W(2058))).Trim
                If strFirmennummer.Length = 5 Then
                    ' Nur Kunden ohne Konto bzw. ohne Datei (erneute-Freischaltung)
                    AuferneuteAktivierung = (Modus <> 1)
                    If Not dtKunden Is Nothing Then
                        RowsKunden = dtKunden.Select("Firmennummer = '" & strFirmennummer & "'")
                        AuferneuteAktivierung = (RowsKunden.Length = 0)
                    End If

                    If AuferneuteAktivierung Then
                        ' Firm data is loaded per user, so a firm with several matching users is
                        ' printed once per user.
                        dtFirma = Table_Select(conn, "SELECT * FROM ASP_Firmen WHERE Firmennummer = '" & strFirmennummer.Replace("'", "''") & "'")
                        If Not DataTable_IsEmpty(dtFirma) Then
                            FirmenName = CString(dtFirma.Rows(0)("Firma"))
                            Strasse = CString(dtFirma.Rows(0)("Strasse"))
                            Ort = CString(dtFirma.Rows(0)("Ort"))
                            PLZ = CString(dtFirma.Rows(0)("PLZ"))

                            ' Firma:
                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, strFirmennummer, strSchriftart, Schriftgroesse, 1, True)
                            pdfAddYPos(yPos, XDim + 1, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, FirmenName, strSchriftart, Schriftgroesse, 0, True)
                            pdfAddYPos(yPos, XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, Strasse, strSchriftart, Schriftgroesse, 0, True)
                            pdfAddYPos(yPos, XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, PLZ & " " & Ort, strSchriftart, Schriftgroesse, 0, True)
                            pdfAddYPos(yPos, XDim + 1, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            ' User:
                            Nachname = CString(dtUser.Rows(j)("Name"))
                            vorname = CString(dtUser.Rows(j)("Vorname")).Trim
                            If vorname <> "" Then Nachname &= ", " & vorname
                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, Nachname, strSchriftart, Schriftgroesse, 0, True)
                            pdfAddYPos(yPos, XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos,
                                CString(dtUser.Rows(j)("Telefon")).Trim, strSchriftart, Schriftgroesse, 0, True)
                            pdfAddYPos(yPos, XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, CString(dtUser.Rows(j)("EMail")).Trim, strSchriftart, Schriftgroesse, 0, True)

                            ' Trennzeile:
                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, Trennlinie, strSchriftart, Schriftgroesse, 0, True)
                            pdfAddYPos(yPos, XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, "Zollnummer: " & CString(dtUser.Rows(j)("Zollnummer")).Trim, strSchriftart, Schriftgroesse, 0, True)
                            pdfImportItemText(PdfObjects, Kopfposition + 1, yPos, Trennlinie, strSchriftart, Schriftgroesse, 0, True)

                            ' A double line step separates this block from the next.
                            pdfAddYPos(yPos, 2 * XDim, yPosKopf, dblDesignHeight, XDim, PdfObjects, Nothing)

                            ' i counts printed blocks, and when none were printed the routine
                            ' stops before writing any file.
                            i += 1
                        End If
                    End If
                End If
            Next

            If i = 0 Then ShowMessage("Keine Firmen gefunden.") : Exit Sub

            ' PDF:
            BrabevexPrint = New BrabevexPrintDocument(PdfObjects, 217, 308.7, True, ListFile1)

            WinFunctions.OEM_ShowPDF("AES\Aktivierung", CStr(PdfDatei), _Container, "Aktivierungsliste (PDF)", "", False, "Protokoll", "", "", "", "")
            ' Sending is offered only for Modus 0 and 1, after the PDF has been shown.
            If Modus = 0 Or Modus = 1 Then
                If GetYesNoStorno("Bitte wählen Sie eine Option", "Aktivierungsliste zum Provider senden ?") = vbYes Then
                    LicenceData = Verwaltungstools.Partner_GetEmailData(conn, "SYRIRO", -1)
                    dtEmpfaenger = New DataTable
                    Anrede = "Frau" : Nachname = "Beispiel" : EMail = "anna.beispiel@provider.example"
                    ' The recipient is passed as one DataRow with salutation, name and e-mail
                    ' columns, matching the Partner_SendEmail parameter.
                    dtEmpfaenger.Columns.Add("ColAnrede") : dtEmpfaenger.Columns.Add("ColName") : dtEmpfaenger.Columns.Add("EMail")
                    dtEmpfaenger.Rows.Add(Anrede, Nachname, EMail) : tmp = ""

                    ' The freshly written activation list is the only attachment.
                    arrp = {ListFile1}
                    Verwaltungstools.Partner_SendEmail(conn, "SYRIRO", glb_Par.UserKennung, glb_Par.Firmen_Nummer, glb_Par.Firmen_Name, "Mustermann",
                                      "", 500, "Kundenaktivierung ATLAS", dtEmpfaenger.Rows(0), arrp, tmp, True, True, "")
                End If
            End If
        End Using
    End Sub
#End Region

End Class
