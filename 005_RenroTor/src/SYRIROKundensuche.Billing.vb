' Billing helpers for the customer search form: they produce the next invoice number, store the
' entered AES access data for a company and its users, and print likely duplicate companies to a
' PDF. They also pick the cheapest price model for a company's declarations and write an invoice
' number back to AES records. GetPositionen calls GetPreisNachModell once per model letter and
' keeps the lowest total together with its invoice lines. pdfKundenDubletten compares every
' ordered pair of rows in dtfirmen_alle and uses DubletteBereitsGefunden so that a reversed pair
' it has already printed is skipped. Aktivierung writes the PartnerAES and CustomerAES values that
' GetATLASKundenListe later filters on.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Partial Public Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

    ' Generiert eine neue RG-Nummer für ProForma Anmeldungen (K-Nummer)
    Private Function GetRGNummerProForma(ByVal conn As Type_Conn) As String
        Dim dt As DataTable
        Dim Nummer As String
        Dim RGNr As Long

        ' MAX compares the column as text, so it yields the highest number only while all K
        ' numbers share the K plus five digits width produced below.
        dt = Table_Select(conn, "SELECT MAX(Nummer) as Nr FROM ASP_Rechnung WHERE Nummer LIKE 'K%'")
        ' An empty table or a NULL/empty maximum both give "K00000", so the very first number
        ' handed out is K00000 itself.
        If DataTable_IsEmpty(dt) Then
            Return "K00000"
        End If

        Nummer = CString(dt.Rows(0).Item("Nr"))
        If Nummer = "" Then
            Return "K00000"
        End If

        ' Only characters two to six are read; a value shorter than six characters makes Substring
        ' throw. Example: "K00041" gives "00041", which is 41, and the function returns "K00042".
        RGNr = CLong(Nummer.Substring(1, 5))
        Return "K" & (RGNr + 1).ToString("00000")

    End Function

    ' Generiert eine neue RG-Nummer
    Private Function GetRGNummer(ByVal conn As Type_Conn) As String
        Dim dt As DataTable

        ' Only purely numeric five- or six-digit numbers qualify; sorting by length first makes
        ' "250012" win over "99999", and within one length text order equals numeric order.
        dt = Table_Select(conn, "SELECT TOP 1 Nummer as Nr FROM ASP_Rechnung WHERE Nummer LIKE '[0-9][0-9][0-9][0-9][0-9]' OR Nummer LIKE '[0-9][0-9][0-9][0-9][0-9][0-9]' ORDER BY LEN(Nummer) DESC, Nummer DESC")
        If DataTable_IsEmpty(dt) Then
            ' With no number yet, the last two digits of the current year are followed by "0000",
            ' giving a six-digit starting number.
            Return Now.Year.ToString("0000").Substring(2, 2) & "0000"
        End If

        ' Example: "240017" becomes 240018.
        Return (CLong(dt.Rows(0).Item("Nr")) + 1).ToString
    End Function

    Private Sub GetUsernamePw()
        Dim conn As New Type_Conn

        Using DB_Open(0, False, conn)

        End Using
    End Sub

    ''' <summary>
    ''' Reads the company number from the text box and loads that company. It prompts for three
    ''' semicolon-separated values, writes them to each user row of the company together with one
    ''' Zollnummer, and then updates the company row itself.
    ''' </summary>
    Private Sub Aktivierung()
        Dim conn As New Type_Conn
        Dim iFirmenNr As String

        Using DB_Open(0, False, conn)
            Dim dt As DataTable
            Dim Msg As MessengerMessage
            Dim StringZumSplitten As String = ""
            Dim StringFeld1 As String
            Dim Input As WinInput
            Dim StringFeld3 As String
            Dim StringFeld2 As String
            Dim AnwenderDaten As DataTable
            Dim Zollnummer As String

            iFirmenNr = txtFirmenNummer.Text

            ' Single quotes are doubled so the entered number stays inside one SQL string literal.
            dt = Table_Select(conn, "SELECT * FROM ASP_Firmen WHERE Firmennummer = '" & iFirmenNr.Replace("'", "''") & "'")

            ' An unknown company stops here, before any prompt or update.
            If DataTable_IsEmpty(dt) Then
                ShowMessage("Keine Firmendaten gefunden (" & iFirmenNr & ").")
                Exit Sub
            End If

            Input = New WinInput()

            ' If the input is cancelled, nothing is written; the prompt names the order in which
            ' the three values must be typed.
            If Input.Ok(dt.Rows(0)("Firma") & ": MandantAES;UsernameAES;PasswordAES", False, StringZumSplitten, 0) = False Then
                Exit Sub
            End If

            StringFeld1 = ExtractItem(0, StringZumSplitten, ";", True)
            StringFeld2 = ExtractItem(1, StringZumSplitten, ";", True)
            StringFeld3 = ExtractItem(2, StringZumSplitten, ";", True)

            ' Any empty field aborts before the first update, so partial AES data never reaches
            ' the tables.
            If StringFeld1 = "" Or StringFeld2 = "" Or StringFeld3 = "" Then
                ShowMessage("Fehler bei der Eingabe")
                Exit Sub
            End If

            AnwenderDaten = Table_Select(conn, "SELECT * FROM ASP_Anwender WHERE Firmennummer = '" & iFirmenNr.Replace("'", "''") & "'")

            Zollnummer = ""

            ' Keeps the last Zollnummer with exactly seven characters. Example: rows "0451905", ""
            ' and "12345678" give "0451905"; if no row qualifies, an empty string is written
            ' below.
            For x As Integer = 0 To AnwenderDaten.Rows.Count - 1
                Dim ZollnummerCurrent As String
                ZollnummerCurrent = CString(AnwenderDaten.Rows(x)("Zollnummer"))

                If ZollnummerCurrent.Length = 7 Then
                    Zollnummer = ZollnummerCurrent
                End If
            Next

            ' Each user row is updated on its own, keyed by the company number plus its Username;
            ' all users get the same three values and the same Zollnummer.
            For x As Integer = 0 To AnwenderDaten.Rows.Count - 1
                ' The "= Nothing" initializers reset both arrays on every pass, so fields set for
                ' the previous user do not carry over.
                Dim F() As Type_FldVal = Nothing
                Dim K() As Type_FldVal = Nothing

                TypeFldVal_Set(K, W(2058), iFirmenNr)
                TypeFldVal_Set(K, "Username", CString(AnwenderDaten.Rows(x)("Username")))

                TypeFldVal_Set(F, "MandantAES", StringFeld1)
                TypeFldVal_Set(F, "UsernameAES", StringFeld2)
                TypeFldVal_Set(F, "PasswordAES", StringFeld3)

                TypeFldVal_Set(F, "Zollnummer", Zollnummer)

                Call Table_RecUpdate(conn, "ASP_Anwender", F, K)
            Next

            Dim K2() As Type_FldVal = Nothing
            Dim F2() As Type_FldVal = Nothing

            ' The company row gets the fixed PartnerAES "102501" and its own number as
            ' CustomerAES, which are exactly the conditions GetATLASKundenListe selects on.
            TypeFldVal_Set(K2, W(2058), iFirmenNr)
            TypeFldVal_Set(F2, "PartnerAES", "102501")
            TypeFldVal_Set(F2, "CustomerAES", iFirmenNr)

            TypeFldVal_Set(F2, "Zollnummer", Zollnummer)

            Call Table_RecUpdate(conn, "ASP_Firmen", F2, K2)

            Msg = New MessengerMessage(400)

        End Using
    End Sub

    ' Einträge --> Firmennummer Firma
    '             PartnerAES = 102501
    '             CustomerAES = Firmennummer (numerisch)

    'Firmennummer in der AES-Schnittstelle muss immer 5-stellig sein. Anzahl Wiederholungen 0 bis 9999. '
    'In der Zollnummer ist die Firmennummer in der 4. bis 6. Stelle bereits kodiert.  '
    'Beispiel: 0451905003 Die Zollnummer lautet 0451905, die Wiederholungsnummer lautet 003.'
    Private Function GetATLASKundenListe() As DataTable
        Dim conn As Type_Conn

        Using DB_Open(0, False, conn)
            ' Returns companies with PartnerAES "102501" and a five-digit numeric CustomerAES; the
            ' select runs before the Using block disposes the connection on return.
            Return Table_Select(conn, "SELECT * FROM ASP_Firmen WHERE PartnerAES = '102501' AND CustomerAES LIKE '[0-9][0-9][0-9][0-9][0-9]'")
        End Using
    End Function

    ''' <summary>
    ''' Builds one text line "number name, street, postcode city" that the duplicate PDF prints for
    ''' each company of a pair.
    ''' </summary>
    Private Function GetFirma(ByVal r As DataRow) As String
        Return CString(r("Firmennummer")) & " " & CString(r("Firma")) & ", " & CString(r("Strasse")) & ", " & CString(r("PLZ")) & " " & CString(r("Ort"))
    End Function

    ''' <summary>
    ''' Checks only the reversed order because the nested loops reach each ordered pair once.
    ''' Example: after (A,B) is stored, the later call with (B,A) matches Liste.Firma2 = B and
    ''' Liste.Firma1 = A and returns True.
    ''' </summary>
    Private Function DubletteBereitsGefunden(ByVal Firma1 As String, ByVal Firma2 As String, ByVal Liste As List(Of type_FirmenDublette)) As Boolean
        For x As Integer = 0 To Liste.Count - 1
            If Firma1 = Liste(x).Firma2 And Firma2 = Liste(x).Firma1 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Compares each company name with every other one, which makes n*(n-1) String_Distances calls.
    ''' Each pair scoring below 0.1 is printed once as two company lines plus a separator line. The
    ''' result is written as a PDF under PATH_DB\Dubletten and then shown in the preview.
    ''' </summary>
    Private Sub pdfKundenDubletten()
        ' The folder must exist before the document is written to pdfFN.
        Dir_Make(PATH_DB & "\Dubletten")

        Dim iPage As Integer
        Dim DublettenListe As List(Of type_FirmenDublette)
        Dim FN As Object = FileName_Auto(Now, "PDF")
        Dim pdfFN As String = PATH_DB & "\Dubletten\" & FN

        Dim FollowParamsOnSamePage As Boolean ' Arbeitsparameter
        Dim FontName As String
        Dim FontSize As Single
        Dim x1, yRelFollows, yNext, xWidth As Double
        Dim iZ As Integer
        Dim iLast As Integer
        Dim xpos, ypos As Double
        Dim row1 As String
        Dim pdfObjects As List(Of Type_PDFObj)
        Dim pdfDocument As BrabevexPrintDocument
        Dim dist As Double

        x1 = 15  ' Seitenreferenz
        xpos = 15
        xWidth = 270 ' Seitenreferenz
        yRelFollows = 3.5
        yNext = 180

        pdfObjects = New List(Of Type_PDFObj)

        ' The first line starts at 15, the same value as the left position.
        ypos = xpos

        ' Belegdaten
        row1 = "___________________________________________________________________________"
        FollowParamsOnSamePage = True ' Ausgabe der Parameter untereinander, falls auf einer Seite 
        FontName = "Courier New"
        FontSize = 9

        iPage = 0 ' Seitenzähler
        iLast = 0 ' Index der 1. Position auf der jeweiligen Seite
        DublettenListe = New List(Of type_FirmenDublette)

        For iZ = 0 To dtfirmen_alle.Rows.Count - 1
            Dim Firma1 As String
            Dim ArrayUebereinstimmungsWoerter As String()
            Dim TestString As String
            Dim Vergleichsstring As String
            Dim actKundennummer As String
            Dim vgl_Kundennummer As String

            ' Both names are uppercased, so the comparison ignores case.
            Firma1 = CString(dtfirmen_alle.Rows(iZ)("Firma")).ToUpper
            actKundennummer = CString(dtfirmen_alle.Rows(iZ)("Firmennummer"))

            ' The search words come from the outer company's name and are reused for every inner
            ' comparison.
            ArrayUebereinstimmungsWoerter = Compliance_GetSuchwoerter(Firma1, Nothing)


            For x As Integer = 0 To dtfirmen_alle.Rows.Count - 1
                ' Skips comparing a company with itself, which would otherwise always be reported.
                If x = iZ Then Continue For
                Vergleichsstring = CString(dtfirmen_alle.Rows(x)("Firma")).ToUpper

                TestString = String_Filter(Vergleichsstring, " ")

                vgl_Kundennummer = CString(dtfirmen_alle.Rows(x)("Firmennummer"))

                Dim Distances() As Type_StringDistances = Nothing
                dist = String_Distances(ArrayUebereinstimmungsWoerter, TestString, Vergleichsstring, 0, Distances)

                If dist < 0.1 Then
                    'speicher dublette nicht doppelt ein

                    #Region "Dubletten Label Erstellen"
                    ' The three texts are placed at the current ypos, and pdfAddYPos is called
                    ' after each one with step yRelFollows.
                    If DubletteBereitsGefunden(actKundennummer, vgl_Kundennummer, DublettenListe) = False Then
                        pdfImportItemText(pdfObjects, x1 + 1, ypos, GetFirma(dtfirmen_alle.Rows(iZ)), FontName, FontSize, 1, True)
                        pdfAddYPos(ypos, yRelFollows, xpos, xWidth, yRelFollows, pdfObjects, Nothing)

                        pdfImportItemText(pdfObjects, x1 + 1, ypos, GetFirma(dtfirmen_alle.Rows(x)), FontName, FontSize, 0, True)
                        pdfAddYPos(ypos, yRelFollows, xpos, xWidth, yRelFollows, pdfObjects, Nothing)

                        pdfImportItemText(pdfObjects, x1 + 1, ypos, row1, FontName, FontSize, 0, True)
                        pdfAddYPos(ypos, yRelFollows, xpos, xWidth, yRelFollows, pdfObjects, Nothing)

                        'SpeicherDublette hinzufügen
                        Dim toAddPair As New type_FirmenDublette()
                        ' Customer numbers are stored rather than names, so the reversed-pair
                        ' check compares numbers.
                        toAddPair.Firma1 = actKundennummer
                        toAddPair.Firma2 = vgl_Kundennummer
                        DublettenListe.Add(toAddPair)

                    End If
                    #End Region
                End If

            Next

        Next

        ' The page size arguments are 217 by 308.7, and the target file is pdfFN.
        pdfDocument = New BrabevexPrintDocument(pdfObjects, 217, 308.7, True, pdfFN)

        'Im Preview anzeigen
        Call OEM_ShowPDF("Dubletten", CStr(FN), _Container, "Dublettenliste (PDF)", "", False, "Protokoll", "", "", "", "")

    End Sub

    ''' <summary>
    ''' Loads the price row for Modell. It returns Nothing if that row is missing and otherwise
    ''' returns the price table. Preis receives the total without discount, while dtPos receives
    ''' invoice lines whose Positionsbetrag has Rabatt applied. Module codes are ModellOrig plus a
    ''' suffix.
    ''' </summary>
    Private Function GetPreisNachModell(ByVal conn As Type_Conn, ByVal ModellOrig As String, ByVal Modell As String, ByVal Rabatt As Double, ByVal dtAnmeldungenFirma As DataTable, ByRef Preis As Double, ByRef dtPos As DataTable) As DataTable
        Dim PreisMonat, PreisPos1, PreisPosN As Double
        Dim PreisP50, PreisP100, PreisP500, PreisP500Plus As Double
        Dim AnzahlAnmeldungen, AnzahlPositionen As Integer
        Dim PositionPreis As Double
        Dim PosModul As String
        Dim PosAnzahl As Integer
        Dim PosBez As String
        Dim PosEinzelBetrag As String
        Dim PosGesamtbetrag As String
        Dim PosRabatt As String
        Dim PosPreis As Double
        Dim PosPreisStr As String
        Dim PosBemerkung As String
        Dim ZeilenPreis As Double
        Dim x As Integer
        Dim AddPreisBereich As Boolean
        Dim dtPreise As DataTable
        Dim Schluessel() As Type_FldVal = Nothing

        ' Preis is cleared first, so a missing price model leaves it at 0.
        Preis = 0

        TypeFldVal_Set(Schluessel, "Modell", Modell)
        dtPreise = Table_Select(conn, "ASP_PreisModell", False, Nothing, Schluessel, Nothing, Nothing)
        If DataTable_IsEmpty(dtPreise) Then Return Nothing

        PreisMonat = CDouble(dtPreise.Rows(0)("PreisMonat"))
        PreisPos1 = CDouble(dtPreise.Rows(0)("PreisPos1"))
        PreisPosN = CDouble(dtPreise.Rows(0)("PreisPosN"))
        PreisP50 = CDouble(dtPreise.Rows(0)("PreisP50"))
        PreisP100 = CDouble(dtPreise.Rows(0)("PreisP100"))
        PreisP500 = CDouble(dtPreise.Rows(0)("PreisP500"))
        PreisP500Plus = CDouble(dtPreise.Rows(0)("PreisP500Plus"))

        ' Each row counts as one declaration, and its "Anzahl Positionen" are summed into the
        ' total number of positions.
        AnzahlAnmeldungen = dtAnmeldungenFirma.Rows.Count

        AnzahlPositionen = 0
        For x = 0 To AnzahlAnmeldungen - 1
            AnzahlPositionen += CInteger(dtAnmeldungenFirma.Rows(x)("Anzahl Positionen"))
        Next

        ' Columns are added without a type, so they hold strings.
        dtPos = New DataTable
        dtPos.Columns.Add("Modulnummer")
        dtPos.Columns.Add("Anzahl")
        dtPos.Columns.Add("Beschreibung")
        dtPos.Columns.Add("Einzelbetrag")
        dtPos.Columns.Add("Gesamtbetrag")
        dtPos.Columns.Add("Rabatt")
        dtPos.Columns.Add("Positionsbetrag")
        dtPos.Columns.Add("Bemerkung")

        PosModul = ""
        PosBez = ""
        PosEinzelBetrag = ""
        PosGesamtbetrag = ""

        PosRabatt = CInteger(Rabatt).ToString
        PosPreisStr = ""
        PosBemerkung = ""

        ' The base fee line appears only from 1.00 upward, but PreisMonat enters Preis on the
        ' following lines in every case.
        If PreisMonat >= 1 Then '================================================================ Grundgebühr
            PosAnzahl = 1
            PosBez = "Grundgebühr Clearing ATLAS Ausfuhr"
            PosEinzelBetrag = PreisMonat.ToString("###0.00")
            PosModul = ModellOrig & "BAS"
            PosGesamtbetrag = PosEinzelBetrag
            ' Rabatt is a percentage. Example: 50.00 with Rabatt 10 gives 50 * 0.9 = 45.00.
            PosPreis = CDbl(PosEinzelBetrag) * ((100 - Rabatt) / 100)
            PosPreisStr = PosPreis.ToString("###0.00")
            dtPos.Rows.Add(New Object() {PosModul, PosAnzahl, PosBez, PosEinzelBetrag, PosGesamtbetrag, PosRabatt, PosPreisStr, PosBemerkung})
        End If
        Preis = PreisMonat

        AddPreisBereich = False
        PositionPreis = 0
        ZeilenPreis = 0

        If PreisPos1 > 0 Then '================================================================ 1. + Zusatzpositionen berechnen
            ' Example: 10 declarations with 25 positions, PreisPos1 2.00 and PreisPosN 0.50 add
            ' 20.00 + 15 * 0.50 = 27.50.
            Preis = Preis + (AnzahlAnmeldungen * PreisPos1 + (AnzahlPositionen - AnzahlAnmeldungen) * PreisPosN)
            PosAnzahl = AnzahlAnmeldungen
            PosBez = "Angemeldete Ausfuhren, 1. Positionen"
            PosEinzelBetrag = PreisPos1.ToString("###0.00")
            PosGesamtbetrag = (PosAnzahl * PreisPos1).ToString("###0.00")
            PosModul = ModellOrig & "POS1"
            PosPreis = PosAnzahl * PreisPos1 * ((100 - Rabatt) / 100)
            PosPreisStr = PosPreis.ToString("###0.00")
            dtPos.Rows.Add(New Object() {PosModul, PosAnzahl, PosBez, PosEinzelBetrag, PosGesamtbetrag, PosRabatt, PosPreisStr, PosBemerkung})

            ' The extra positions line is added only when there are more positions than
            ' declarations.
            PosAnzahl = AnzahlPositionen - AnzahlAnmeldungen
            If PosAnzahl > 0 Then
                PosBez = "Angemeldete Ausfuhren, Zusatzpositionen"
                PosEinzelBetrag = PreisPosN.ToString("###0.00")
                PosGesamtbetrag = (PosAnzahl * PreisPosN).ToString("###0.00")
                PosModul = ModellOrig & "BIS"
                ZeilenPreis = CDbl(PosGesamtbetrag) * ((100 - Rabatt) / 100)
                PosPreisStr = ZeilenPreis.ToString("###0.00")
                dtPos.Rows.Add(New Object() {PosModul, PosAnzahl, PosBez, PosEinzelBetrag, PosGesamtbetrag, PosRabatt, PosPreisStr, PosBemerkung})
            End If

        ElseIf AnzahlPositionen <= 50 Then
            PositionPreis = PreisP50
            AddPreisBereich = True
        ElseIf AnzahlPositionen <= 100 Then
            PositionPreis = PreisP100
            AddPreisBereich = True
        ElseIf AnzahlPositionen <= 500 Then
            PositionPreis = PreisP500
            AddPreisBereich = True
        Else
            PositionPreis = PreisP500Plus
            AddPreisBereich = True
        End If

        If AddPreisBereich Then
            ' Example: 120 positions at 0.30 give 36.00, which is added to Preis before any
            ' discount.
            ZeilenPreis = AnzahlPositionen * PositionPreis
            Preis = Preis + ZeilenPreis

            PosAnzahl = AnzahlPositionen
            PosBez = "Angemeldete Positionen "
            PosEinzelBetrag = PositionPreis.ToString("###0.00")
            PosGesamtbetrag = ZeilenPreis.ToString("###0.00")
            PosModul = ModellOrig & "POS"
            PosPreis = ZeilenPreis * ((100 - Rabatt) / 100)
            PosPreisStr = PosPreis.ToString("###0.00")
            dtPos.Rows.Add(New Object() {PosModul, PosAnzahl, PosBez, PosEinzelBetrag, PosGesamtbetrag, PosRabatt, PosPreisStr, PosBemerkung})
        End If


        ' A non-empty dtPreise tells GetPositionen that the model exists.
        Return dtPreise

    End Function

    ''' <summary>
    ''' Treats Modelle as a string of one-character model codes and prices each code with
    ''' GetPreisNachModell. It keeps the lowest undiscounted Preis in MinPreis, the winning code in
    ''' BestModell, and returns a copy of that code's lines. A blank Modelle or a missing model
    ''' shows a message and returns Nothing.
    ''' </summary>
    Private Function GetPositionen(ByVal conn As Type_Conn, ByVal FirmenNummer As String, ByRef FirmenName As String, ByVal Modelle As String, ByRef BestModell As String, ByVal Rabatt As Double, ByVal dtAnmeldungenFirma As DataTable, ByRef MinPreis As Double) As DataTable
        Dim dtBestPos As DataTable, dtPreise As DataTable, dtPos As DataTable
        Dim x As Integer
        Dim curModell As String
        Dim Preis As Double

        If Modelle.Trim = "" Then
            ShowMessage("Keine Preismodell für " & FirmenName & " (" & FirmenNummer & ")")
            Return Nothing
        End If

        ' With no declarations it returns Nothing silently, and MinPreis and BestModell are left
        ' unchanged.
        If dtAnmeldungenFirma.Rows.Count = 0 Then Return Nothing

        ' Any real price below 9999999 replaces this start value, and the strict "<" keeps the
        ' earlier code on a tie. Example: Modelle "AB" at 40 and 35 selects B.
        MinPreis = 9999999
        BestModell = ""
        dtBestPos = Nothing

        For x = 0 To Modelle.Length - 1
            curModell = Modelle.Substring(x, 1)
            Preis = 0
            dtPos = Nothing

            dtPreise = GetPreisNachModell(conn, Modelle, curModell, Rabatt, dtAnmeldungenFirma, Preis, dtPos)

            If DataTable_IsEmpty(dtPreise) Then
                ShowMessage("Preismodell " & curModell & " nicht vorhanden")
                Return Nothing
            End If

            If Preis < MinPreis Then
                MinPreis = Preis
                BestModell = curModell
                dtBestPos = dtPos.Copy
            End If

        Next

        Return dtBestPos

    End Function

    Private Sub SetBelegDatum(ByVal conn As Type_Conn, ByVal BelegNr As String, ByVal dtAESPos As DataTable)
        'speicher in aes
        For i As Integer = 0 To dtAESPos.Rows.Count - 1
            ' For each row, BelegNr is written into the Rechnungsnummer field of the AES record
            ' named by that row's key value.
            OEM_SetDBValue(conn, "AES", CString(dtAESPos.Rows(i).Item(W(2006))), "Rechnungsnummer", BelegNr, W(7000))
        Next
    End Sub

End Class
