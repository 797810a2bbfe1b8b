' Edits one customer document, such as an offer, invoice or letter, in a docked form that has
' header fields, a grid of priced positions and a remarks box used as the mail body. EditBeleg
' must run first: it sets the table and document type, builds the grid columns, loads stored
' positions and then shows the form, which raises Load. Menu function IDs reach Call_Fkt, which
' appends standard, license-update or partner-license positions, or previews, sends or saves the
' document. Saving and sending both turn the grid into a DataTable, render a PDF through
' MakePdfBeleg and store the data; sending also mails the PDF with attachments. Each grid edit
' runs Berechnung, which recomputes every line and the grand total.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.IO

Public Class SYRIROBelegVerwaltung
    ''' <summary>
    ''' Set by EditBeleg; PositionAppendUpdateLizenzen reads the selected rows of its license grid,
    ''' so function 20007 needs it assigned.
    ''' </summary>
    Private InfoFensterKunden As SYRIROWinInfo
    ''' <summary>
    ''' Host given to EditBeleg; it is the parent for Show and for the PDF preview window.
    ''' </summary>
    Public _Container As Object
    Public PartnerNr As String
    Public FirmenNummer As String
    Public KundenNummer As String
    Public KundenName As String
    ''' <summary>
    ''' Set by EditBeleg before Show, so the Load handler already sees it when it hides the grid for
    ''' "Brief"; it becomes "Rechnung" when an invoice is made from an offer.
    ''' </summary>
    Private TableName As String
    ''' <summary>
    ''' Menu built in Load from the "FAWBELEGE" definition.
    ''' </summary>
    Private mnu As WINMenu


    ''' <summary>
    ''' Stored positions loaded in EditBeleg; each row is copied into the grid.
    ''' </summary>
    Private dtPositionen As DataTable


    ''' <summary>
    ''' The four priced rows have quantity 1, no discount, and the same value as unit, position and
    ''' total price. The closing note row has quantity 0 and DBNull prices.
    ''' </summary>
    Private Sub PositionAppendStandard()
        Dim Text1 As String = "Im Grundmodul enthalten sind:" & vbCrLf & "   - Formularverwaltung (über 100 Außenhandelsformulare / Preise lt. Anlage)" & vbCrLf & "   - Dokumentverwaltung"
        Dim Text2 As String = "Das Modul AES unterstützt" & vbCrLf & "   - das Papieranschreibeverfahren" & vbCrLf & "   - Positionsverdichtung (Kumulation)" & vbCrLf & "   - Protokolldruck etc."
        PositionAppend("TA60", 1, "Brabevex Alpha 6.0 (.NET) Grundmodul", 200, "", 200, 200, Text1)
        PositionAppend("AES", 1, "ATLAS Ausfuhr incl. Formulare 0733,0761/0734", 300, "", 300, 300, Text2)
        PositionAppend("EUR1", 1, "Warenverkehrsbescheinigung EUR.1", 50, "", 50, 50, "")
        PositionAppend("ATR", 1, "Warenverkehrsbescheinigung A.TR", 50, "", 50, 50, "")
        PositionAppend("UZ", 1, "Ursprungszeugnis", 50, "", 50, 50, "")
        PositionAppend("", 0, "Clearingkosten/weitere Module/Lizenzen s. Anlage", DBNull.Value, "", DBNull.Value, DBNull.Value, "")
    End Sub

    ''' <summary>
    ''' The totals are handed to pdfMakeBeleg along with every header field and the positions;
    ''' PathPdf returns the full file path. Callers use that path as the first mail attachment and
    ''' as the stored reference.
    ''' </summary>
    Private Sub MakePdfBeleg(ByVal BelegArt As String, ByVal Preview As Boolean, ByRef PathPdf As String, ByRef dtPos As DataTable, ByRef GesPreisNetto As Double, ByRef GesPreisBrutto As Double)
        Dim aPdf As New List(Of COMModuleGlobals.Type_PDFObj)
        Dim PdfName As String
        Dim PfadPdf As String
        Verwaltungstools.pdfMakeBeleg(TableName, BelegArt,
                               txtBelegNr.Text, txtBelegDatum.Text,
                               BelegArt, txtBestellNr.Text, txtBestellDatum.Text, txtLieferDatum.Text,
                               txtFirmenNummer.Text, txtFirma.Text, txtZusatz.Text, txtStrasse.Text, txtPLZ.Text, txtOrt.Text,
                               cmbAnrede.Text, txtAnsprechPartnerName.Text,
                               dtPos, GesPreisNetto, GesPreisBrutto,
                               txtBetreff.Text, txtBemerkungen, aPdf)
        ' Files go to a folder per document type under the program folder, e.g. "Rechnung" with
        ' number R100 gives ...\Verwaltung\Rechnung\R100.PDF.
        PfadPdf = Application.StartupPath & "\Verwaltung\" & BelegArt
        Dir_Make(PfadPdf)
        ' A preview always writes PREVIEW.PDF and overwrites the previous one, so previews never
        ' replace a saved document file.
        PdfName = "PREVIEW.PDF"
        If Not Preview Then
            PdfName = txtBelegNr.Text & ".PDF"
        End If
        PathPdf = Path.Combine(PfadPdf, PdfName)
        ' myPDF is not used after this line, so building it is the step that receives the output
        ' path. It runs before the preview opens that file.
        Dim myPDF As New BrabevexPrintDocument(aPdf, 217, 308.7, True, PathPdf)
        If Preview Then OEM_DisplayPDF(PfadPdf, PdfName, _Container, "Vorschau", "")
    End Sub

    ''' <summary>
    ''' Preview renders PREVIEW.PDF and passes False as the send flag; it neither stores the
    ''' document nor reports a sent mail. Despite its name, BelegNr receives the PDF path from
    ''' MakePdfBeleg.
    ''' </summary>
    Private Sub BelegSenden(ByVal Preview As Boolean, ByVal Anlagen As String)
        Dim BelegNr As String
        Dim PreisGesamt As Double
        Dim PreisNetto As Double
        ' Header 106 is used for every type except invoices, which use 109.
        Dim EmailHeader As Integer = 106
        BelegNr = ""
        Dim dt As DataTable = DataTable_FromDataGridView(dgv, False)
        MakePdfBeleg(Me.Name, Preview, BelegNr, dt, PreisNetto, PreisGesamt)

        If Me.Name = "Rechnung" Then
            EmailHeader = 109
            ' Invoices go out with the generated PDF only, even when attachment names were passed.
            Anlagen = Nothing
        End If
        ' Email erstellen und senden
        Dim conn As COMModuleGlobals.Type_Conn = Nothing
        Using DB_Open(0, False, conn)
            'Kontaktpersonen zusammenstellen
            Dim dtFirmenpersonen As New DataTable
            dtFirmenpersonen.Columns.Add("EMail")
            dtFirmenpersonen.Columns.Add("colAnrede")
            dtFirmenpersonen.Columns.Add("colName")
            ' One contact row built from the form's fields; only row 0 is handed to the mail call.
            Dim newRow() As String = New String() {txtEMail.Text, cmbAnrede.Text, txtAnsprechPartnerName.Text}
            dtFirmenpersonen.Rows.Add(newRow)

            Dim Attachements(0) As String
            ' Slot 0 always holds the generated PDF path.
            Attachements(0) = BelegNr

            If Not Anlagen Is Nothing Then
                ' ReDim sets the upper bound to the item count, which leaves one slot per
                ' attachment after slot 0. If ItemCount reports 2 for
                ' "Kurzbeschreibung.pdf;Clearingkosten.pdf", indexes 1 and 2 get the two files
                ' from Verwaltung\Anlagen.
                ReDim Preserve Attachements(ItemCount(Anlagen, ";"))
                For iAnl As Integer = 0 To ItemCount(Anlagen, ";") - 1
                    Attachements(iAnl + 1) = Application.StartupPath & "\Verwaltung\Anlagen\" & ExtractItem(iAnl, Anlagen, ";", True)
                Next
            End If
            Dim BodyText As String = txtBemerkungen.Text
            Dim Subject As String = ""

            Cursor = Cursors.WaitCursor
            With COMModuleGlobals.glb_Par
                Verwaltungstools.Partner_SendEmail(conn _
                                           , COMModuleGlobals.glb_Par.RecMarkDefault.PartnerNr _
                                           , COMModuleGlobals.glb_Par.UserKennung _
                                           , txtFirmenNummer.Text, txtFirma.Text, "" _
                                           , Subject, EmailHeader, Me.Name & " Nr. " & txtBelegNr.Text & " vom " & txtBelegDatum.Text _
                                           , dtFirmenpersonen.Rows.Item(0), Attachements, BodyText, AddImpressumToMailBody, Not Preview, "")
            End With

            ' Whatever BodyText holds after the mail call is written back to the remarks box.
            txtBemerkungen.Text = BodyText
            ' Only the first preview or send of this form passes True for the imprint flag; later
            ' calls pass False.
            AddImpressumToMailBody = False
            Cursor = Cursors.Default
            If Not Preview Then ShowMessage("Die E-Mail wurde versendet.")
        End Using
        ' Only a real send stores the document, with the same status 2 that BelegSpeichern uses.
        If Not Preview Then
            BelegDatenSpeichern(BelegNr _
                           , txtPartner.Text _
                           , txtKundennummer.Text _
                           , Me.Name _
                           , txtBelegNr.Text _
                           , txtBelegDatum.Text _
                           , 2 _
                           , txtBestellNr.Text, txtBestellDatum.Text, txtLieferDatum.Text, "" _
                           , txtFirmenNummer.Text, txtFirma.Text, txtZusatz.Text, txtStrasse.Text, txtPLZ.Text, txtOrt.Text _
                           , dt, PreisNetto, PreisGesamt, cmbAnrede.Text, txtAnsprechPartnerName.Text, txtEMail.Text)

        End If
    End Sub
    Private Sub BelegPosLoeschen()
        MsgBox("löschen")
    End Sub
    ''' <summary>
    ''' Stores the document like a real send does, but without mailing it. The PDF is always written
    ''' under the document number, never as a preview.
    ''' </summary>
    Private Sub BelegSpeichern()
        Dim BelegNr As String
        Dim PreisGesamt As Double
        Dim PreisNetto As Double
        BelegNr = ""
        Dim dt As DataTable = DataTable_FromDataGridView(dgv, False)
        MakePdfBeleg(Me.Name, False, BelegNr, dt, PreisNetto, PreisGesamt)
        BelegDatenSpeichern(BelegNr _
                       , txtPartner.Text _
                       , txtKundennummer.Text _
                       , Me.Name _
                       , txtBelegNr.Text _
                       , txtBelegDatum.Text _
                       , 2 _
                       , txtBestellNr.Text, txtBestellDatum.Text, txtLieferDatum.Text, "" _
                       , txtFirmenNummer.Text, txtFirma.Text, txtZusatz.Text, txtStrasse.Text, txtPLZ.Text, txtOrt.Text _
                       , dt, PreisNetto, PreisGesamt, cmbAnrede.Text, txtAnsprechPartnerName.Text, txtEMail.Text)
    End Sub
    ''' <summary>
    ''' IDs with no matching case are ignored. 20001 sends with two fixed attachment names, and
    ''' 20004 previews without attachments.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long)
        Select Case FktID
            Case 20006
                PositionAppendStandard()
            Case 20007
                PositionAppendUpdateLizenzen()
            Case 20009
                PositionAppendLizenzberechnungPartner()
            Case 20004
                BelegSenden(True, Nothing)
            Case 20003
                BelegPosLoeschen()
            Case 20001
                BelegSenden(False, "Kurzbeschreibung.pdf;Clearingkosten.pdf")
            Case 20000
                BelegSpeichern()
        End Select
    End Sub

    ''' <summary>
    ''' Parameters are Object so that DataRow fields, including DBNull, can be passed straight in.
    ''' The cells are added in grid column order, in which Gesamtbetrag comes before Rabatt, unlike
    ''' the parameter order. That order matches the columns added in EditBeleg.
    ''' </summary>
    Private Sub PositionAppend(ByVal Modulnummer As Object _
            , ByVal Anzahl As Object _
            , ByVal Beschreibung As Object _
            , ByVal Einzelbetrag As Object _
            , ByVal Rabatt As Object _
            , ByVal Positionsbetrag As Object _
            , ByVal Gesamtbetrag As Object _
            , ByVal Bemerkung As Object)
        dgv.Rows.Add(CString(Modulnummer), CDouble(Anzahl), CString(Beschreibung), CDouble(Einzelbetrag), CDouble(Gesamtbetrag), CString(Rabatt), CDouble(Positionsbetrag), CString(Bemerkung))
    End Sub
    '' Liefert - für den Fall, dass eine Mnummer übergeben wurde - den Pauschalpreis des Moduls
    Private Function GetModulPreis(ByVal conn As COMModuleGlobals.Type_Conn, ByVal ModulName As String) As Integer
        ' Reads the price for the module name as Artikelcode from ASP_Artikel and converts it to
        ' Integer. A missing row gives 0, which LizenzWertBerechnung treats as a module that was
        ' not found.
        Dim Preis As Object
        Dim Felder() As COMModuleGlobals.Type_FldVal = Nothing

        Call COMDB.TypeFldVal_Set(Felder, "Artikelcode", ModulName)
        Preis = COMDB.Table_GetFieldValue(conn, "ASP_Artikel", Felder, "Preis")
        If Preis Is Nothing Then Return 0
        Return COMModuleGlobals.CInteger(Preis)


    End Function

    ''' <summary>
    ''' Works in whole cents and puts a comma before the last two digits, e.g. 112.5 -&gt; 11250
    ''' -&gt; "112,50". The result is space-filled to 7 characters and " €" is added. Zero yields an
    ''' empty string.
    ''' </summary>
    Private Function MakePreisString(ByVal Preis As Double) As String
        If Preis = 0 Then Return ""
        Dim PreisStr As String = (COMModuleGlobals.CInteger(Preis * 100)).ToString
        Return String_Fill(PreisStr.Substring(0, PreisStr.Length - 2) & "," & PreisStr.Substring(PreisStr.Length - 2, 2), " "c, 7, 0) & " €"
    End Function

    ''' <summary>
    ''' Returns a text breakdown, fills Message with the modules that were not found and returns the
    ''' update share in UpdateKosten. The base program costs 200 for the first license, 100 for each
    ''' of the next up to four, and 50 for each further one. Seven licenses give 200 + 4*100 + 2*50
    ''' = 700.
    ''' </summary>
    Private Function LizenzWertBerechnung(ByVal VersNrStr As String _
                    , ByVal l As List(Of Type_DocSpec) _
                    , ByVal Lizenzen As String _
                    , ByVal AnzLizenzen As Integer _
                    , ByVal VersNr As Integer _
                    , ByRef Message As String _
                    , ByRef UpdateKosten As Double) As String
        Dim conn As New COMModuleGlobals.Type_Conn 'ist an dieser Stelle leer
        Dim ModulName As String
        Dim PreisModul As Integer
        Dim PreisGesamt As Double
        Dim PreisZeile As Double
        Dim RabattStr As String
        Dim ModulBeltg As Integer
        Dim LizenzWert As String
        Dim UpatePlus As Integer
        Dim FehlendeModule As New ArrayList
        Dim AnzLizenzInModul As Integer

        Using DB_Open(0, False, conn)

            PreisGesamt = 0.0#
            Dim lbl1 As String = New String("_"c, 41)

            '34 Zeichen für Modulname + 7 Zeich. für Betrag)
            RabattStr = "Berechnung des Lizenzwerts der Lizenzen "
            ' Singular wording when a single license is priced.
            If AnzLizenzen = 1 Then RabattStr = "Berechnung des Lizenzwerts von Lizenz "
            LizenzWert = RabattStr & Lizenzen & vbNewLine & lbl1 & vbNewLine

            ' VersNrStr is the version text of the last selected license, while VersNr passed for
            ' the rate is the lowest major version.
            ModulName = glb_ProgrammName & " " & VersNrStr
            LizenzWert = LizenzWert & "1 x " & String_Fill(ModulName & " (100 %)", " "c, 30, 1) & MakePreisString(200) & vbNewLine
            PreisGesamt = PreisGesamt + 200


            ModulBeltg = 4
            ' With one license the count is 0, so no 50 % line is written.
            AnzLizenzInModul = Math.Min(ModulBeltg, AnzLizenzen - 1)
            PreisModul = AnzLizenzInModul * 100
            If AnzLizenzInModul > 0 Then
                PreisGesamt = PreisGesamt + PreisModul
                LizenzWert = LizenzWert & AnzLizenzInModul.ToString & " x " & String_Fill(ModulName & " (50 %)", " "c, 30, 1) & MakePreisString(PreisModul) & vbNewLine
            End If

            ' Whatever exceeds the five licenses at the first two rates is charged at 25 %.
            AnzLizenzInModul = (AnzLizenzen - 1) - AnzLizenzInModul
            PreisModul = AnzLizenzInModul * 50

            If AnzLizenzInModul > 0 Then
                PreisGesamt = PreisGesamt + PreisModul
                LizenzWert = LizenzWert & AnzLizenzInModul.ToString & " x " & String_Fill(ModulName & " (25 %)", " "c, 30, 1) & MakePreisString(PreisModul) & vbNewLine
            End If

            Dim i As Integer, PreisArtikel As Integer
            Dim ModulNr As Integer, Modul As String
            For i = 0 To l.Count - 1
                ' DocID carries how many selected licenses contain this module, not an ID.
                ModulNr = l(i).DocID
                PreisArtikel = GetModulPreis(conn, l(i).MaskenName)

                ' A module with price P in n licenses costs P once, P/2 for up to four more, and
                ' P/4 for the rest. P = 80 in n = 3 licenses gives 80 + 2*40 = 160.
                If PreisArtikel > 0 Then
                    Modul = "Modul " & l(i).MaskenName
                    PreisGesamt = PreisGesamt + PreisArtikel


                    LizenzWert = LizenzWert & "1 x " & String_Fill(Modul & " (100 %)", " "c, 30, 1) & MakePreisString(PreisArtikel) & vbNewLine


                    AnzLizenzInModul = Math.Min(4, ModulNr - 1)
                    ' The division is done in Double, so odd prices keep their half, e.g. 3*75/2 =
                    ' 112.5.
                    PreisZeile = ((AnzLizenzInModul * PreisArtikel)) / 2
                    If AnzLizenzInModul > 0 Then
                        PreisGesamt = PreisGesamt + PreisZeile
                        LizenzWert = LizenzWert & AnzLizenzInModul.ToString & " x " & String_Fill(Modul & " (50 %)", " "c, 30, 1) & MakePreisString(PreisZeile) & vbNewLine
                    End If

                    AnzLizenzInModul = (ModulNr - 1) - AnzLizenzInModul
                    PreisZeile = ((AnzLizenzInModul * PreisArtikel)) / 4
                    If AnzLizenzInModul > 0 Then
                        PreisGesamt = PreisGesamt + PreisZeile
                        LizenzWert = LizenzWert & AnzLizenzInModul.ToString & " x " & String_Fill(Modul & " (25 %)", " "c, 30, 1) & MakePreisString(PreisZeile) & vbNewLine
                    End If
                Else
                    ' Modules with no price add nothing to the total and are only reported.
                    If Not FehlendeModule.Contains(l(i).MaskenName) Then FehlendeModule.Add(l(i).MaskenName)
                End If
            Next
            Message = ""
            If FehlendeModule.Count > 0 Then
                For i = 0 To FehlendeModule.Count - 1
                    If Message <> "" Then Message = Message & ", "
                    Message = Message & FehlendeModule(i)
                Next
                Message = "Vorsicht, die Modul(e) " & Message & " wurden nicht in der Datenbank gefunden !"
            End If



            ' Update
            LizenzWert = LizenzWert & lbl1 & vbNewLine

            UpatePlus = 20
            ' Versions 3 and 4 give 30 % and 25 %; every other version, including 5, gives 20 %.
            Select Case VersNr
                Case 3
                    UpatePlus = 30
                Case 4
                    UpatePlus = 25
                Case 5
                    UpatePlus = 20
            End Select

            ' For example, 700 at version 3 gives UpdateKosten 210.
            UpdateKosten = (UpatePlus * PreisGesamt) / 100

            LizenzWert = LizenzWert & String_Fill("netto gesamt", " "c, 34, 1) & MakePreisString(PreisGesamt) & vbNewLine
            LizenzWert = LizenzWert & String_Fill("davon " & UpatePlus.ToString & " %", " "c, 34, 1) & MakePreisString(UpdateKosten) & vbNewLine
            Return LizenzWert
        End Using
    End Function

    ''' <summary>
    ''' An empty version counts as 3; otherwise the part before the first dot is used, so "5.2"
    ''' gives 5.
    ''' </summary>
    Private Function GetVersionNr(ByVal VersNr As String) As Integer
        If VersNr = "" Then Return 3
        Return CInteger(ExtractItem(0, VersNr, ".", True))
    End Function

    Private Sub PositionAppendLizenzberechnungPartner()
        ' Reads fields 1 to 4 from the row picked in the "LIZENZSUCHE2" code dialog.
        Dim aRes() As GarlaVex.Type_RessourceFelder = OEM_ShowCodes("LIZENZSUCHE2")
        Dim LizWert As String = ""
        Dim VersNr As String = ""
        Dim PAB As String
        Dim conn As New COMModuleGlobals.Type_Conn

        PAB = aRes(2).FeldInhalt.Trim
        ' Long names are cut to 27 characters plus "...", so the text stays at 30.
        If PAB.Length > 30 Then PAB = PAB.Substring(0, 27) & "..."
        Using DB_Open(0, False, conn)
            Call GetLizenzProp(conn, aRes(1).FeldInhalt, aRes(4).FeldInhalt, False, VersNr)
            ' The remark is filled only when GetLizenzProp returns a version.
            If VersNr <> "" Then
                LizWert = aRes(4).FeldInhalt & " / " & aRes(3).FeldInhalt & " / " & VersNr
            End If
        End Using
        ' The position is informational, with all prices 0.
        PositionAppend(DBNull.Value, 1, PAB & " (" & aRes(4).FeldInhalt & ")", 0, "", 0, 0, LizWert)
    End Sub

    ''' <summary>
    ''' Adds one base-module update line per selected license, at 100 for the first, 50 for the 2nd
    ''' to 5th and 25 after that. It then counts how often each module occurs across those licenses
    ''' and appends one line for the update share of the whole license value. With no selection it
    ''' still appends that line, with amount 0 and an empty remark.
    ''' </summary>
    Private Sub PositionAppendUpdateLizenzen()
        Dim l As New ArrayList
        Dim aUpdateModules As New List(Of COMModuleGlobals.Type_DocSpec)
        Dim Lizenzen As String = ""
        Dim AnzLizenzen As Integer
        ' Starts at 5, so the lowest major version found is kept, and higher versions still count
        ' as 5.
        Dim VersNr As Integer = 5
        Dim MsgEinzellLizenzkostenBasisbetrag As Boolean = True
        Dim LizenzWert As String = ""
        Dim VersNrStr As String = ""
        Dim UpdateKosten As Double = 0
        Dim LizenzNummer As String
        Dim AnzZaehler As Integer
        Dim ArrTmp() As String
        Dim UpdateKostenBasis As Double
        Dim VsNr As Integer
        Dim Pos As Integer

        'Update-Kosten für Klammerzusatz (Modulnr. die eingegeben hat)
        If InfoFensterKunden.dgvLizenzen.SelectedRows.Count > 0 Then
            For AnzZaehler = 0 To InfoFensterKunden.dgvLizenzen.SelectedRows.Count - 1
                ' The Module cell holds a comma-separated list; each trimmed name is collected
                ' once per license.
                ArrTmp = CString(InfoFensterKunden.dgvLizenzen.SelectedRows(AnzZaehler).Cells("Module").Value).Split(","c)
                VersNrStr = CString(InfoFensterKunden.dgvLizenzen.SelectedRows(AnzZaehler).Cells("Version").Value)
                VsNr = GetVersionNr(VersNrStr)
                If VsNr < VersNr Then
                    VersNr = VsNr
                End If
                For Pos = 0 To ArrTmp.Length - 1
                    l.Add(ArrTmp(Pos).Trim)
                Next
                If Lizenzen <> "" Then
                    Lizenzen = Lizenzen & ","
                End If
                LizenzNummer = CStr(InfoFensterKunden.dgvLizenzen.SelectedRows(AnzZaehler).Cells("Lizenznummer").Value)
                UpdateKostenBasis = 100
                Select Case AnzZaehler
                    Case 0
                        UpdateKostenBasis = 100
                    Case 1 To 4
                        UpdateKostenBasis = 50
                    Case Else
                        UpdateKostenBasis = 25
                End Select
                PositionAppend(DBNull.Value, 1, "Brabevex Alpha 6.0 (.NET) Grundmodul upd. (" & LizenzNummer & "/Platz " & (AnzZaehler + 1).ToString & ")", UpdateKostenBasis, "", UpdateKostenBasis, UpdateKostenBasis, "")
                Lizenzen = Lizenzen & CString(LizenzNummer)
            Next

            ' The license numbers end up as "(A,B)" for the description and the heading of the
            ' breakdown.
            Lizenzen = "(" & Lizenzen & ")"
            l.Sort()
            Dim i As Integer
            ' "." marks that no name has been seen yet. After sorting, equal names are adjacent
            ' and each run becomes one entry whose DocID is its length, e.g. A, A, B gives A:2 and
            ' B:1.
            Dim prevVal As String = "."
            Dim hm As COMModuleGlobals.Type_DocSpec
            hm.DocID = 0
            hm.MaskenName = ""
            For i = 0 To l.Count - 1
                If prevVal <> "." And prevVal <> l(i) Then
                    hm.MaskenName = prevVal
                    aUpdateModules.Add(hm)
                    hm.DocID = 0
                End If
                hm.DocID = hm.DocID + 1
                prevVal = l(i)
            Next
            ' The last run is never closed inside the loop, so it is added here.
            hm.MaskenName = prevVal
            aUpdateModules.Add(hm)


            ' The number of selected licenses decides the base-program tiers in
            ' LizenzWertBerechnung.
            AnzLizenzen = InfoFensterKunden.dgvLizenzen.SelectedRows.Count
            Dim Message As String = ""
            LizenzWert = LizenzWertBerechnung(VersNrStr, aUpdateModules, Lizenzen, AnzLizenzen, VersNr, Message, UpdateKosten)
            If Message <> "" Then ShowMessage(Message)
            MsgEinzellLizenzkostenBasisbetrag = False
        End If
        PositionAppend(DBNull.Value, 1, "20 % des Lizenzwertes " & Lizenzen, UpdateKosten, "", UpdateKosten, UpdateKosten, LizenzWert)

    End Sub
    Private Sub Addcol_Anzahl()
        Dim txtcell As New DataGridViewTextBoxColumn()
        txtcell.HeaderText = "Anzahl"
        txtcell.Name = "Anzahl"
        txtcell.ToolTipText = ""
        ' Quantities are shown without decimals.
        txtcell.DefaultCellStyle.Format = "###0"
        txtcell.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        txtcell.Width = 100
        dgv.Columns.Add(txtcell)
    End Sub
    Private Sub Addcol_Betrag(ByVal HeaderText As String, ByVal Name As String, ByVal wid As Integer)
        Dim txtcell As New DataGridViewTextBoxColumn()
        txtcell.HeaderText = HeaderText
        txtcell.Name = Name
        txtcell.ToolTipText = ""
        txtcell.Width = wid
        txtcell.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Amount columns are shown with two decimals.
        txtcell.DefaultCellStyle.Format = "###0.00"
        dgv.Columns.Add(txtcell)
    End Sub

    ''' <summary>
    ''' Offers fixed percentages as text, with an empty choice; Berechnung converts the chosen text
    ''' to a number.
    ''' </summary>
    Private Sub Addcol_Rabatt()
        Dim combo As New DataGridViewComboBoxColumn()
        combo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        combo.HeaderText = "Rabatt (%)"
        combo.Name = "Rabatt"
        combo.ToolTipText = ""
        combo.Items.Add("")
        combo.Items.Add("0")
        combo.Items.Add("10")
        combo.Items.Add("15")
        combo.Items.Add("20")
        combo.Items.Add("25")
        combo.Items.Add("30")
        combo.Items.Add("50")
        combo.Items.Add("75")
        combo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        combo.Width = 100
        dgv.Columns.Add(combo)

    End Sub

    Private Sub Addcol_Text(ByVal HeaderText As String, ByVal Name As String, ByVal wid As Integer)
        Dim txtcell As New DataGridViewTextBoxColumn()
        txtcell.HeaderText = HeaderText
        txtcell.Name = Name
        txtcell.ToolTipText = ""
        txtcell.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        txtcell.Width = wid
        dgv.Columns.Add(txtcell)
    End Sub

    ''' <summary>
    ''' Rows with a blank description are skipped and not summed, including the grid's new-row
    ''' placeholder. For the rest, total = quantity × unit price and position = total × (100 −
    ''' discount)/100. For example, 2 × 150 with 10 % gives 300 and 270. Writing these cells raises
    ''' CellValueChanged again, which is why the caller guards against re-entry.
    ''' </summary>
    Public Sub Berechnung()
        Dim PreisGesamtSumme As Double = 0
        Dim Anzahl As Double
        Dim Einzelbtrag As Double
        Dim Positionsbetrag As Double
        Dim Modulnummer As String
        Dim Rabatt As Double

        For diy As Integer = 0 To dgv.Rows.Count - 1
            Modulnummer = CString(dgv.Rows(diy).Cells("Beschreibung").Value).Trim
            If Modulnummer <> "" Then
                Anzahl = CDouble(dgv.Rows(diy).Cells("Anzahl").Value)
                Einzelbtrag = CDouble(dgv.Rows(diy).Cells("Einzelbetrag").Value)
                dgv.Rows(diy).Cells("Gesamtbetrag").Value = Anzahl * Einzelbtrag
                Rabatt = 100 - CDouble(CString(dgv.Rows(diy).Cells("Rabatt").Value).Trim)
                Rabatt = Rabatt / 100
                Positionsbetrag = (Anzahl * Einzelbtrag) * Rabatt
                dgv.Rows(diy).Cells("Positionsbetrag").Value = Positionsbetrag
                PreisGesamtSumme += Positionsbetrag
            End If
        Next
        ' The sum covers position prices, after discount.
        txtGesBetr.Text = PreisGesamtSumme.ToString("###0.00")
    End Sub
    ''' <summary>
    ''' An empty BelegNr opens a new document; otherwise the stored document is shown locked. With
    ''' AusAngebotErstellen the positions of the given document are copied into a new, editable
    ''' invoice.
    ''' </summary>
    Public Sub EditBeleg(ByVal TableName As String _
                       , ByVal InfoFensterKunden As SYRIROWinInfo _
                       , ByVal Container As Object _
                       , ByVal PartnerNr As String _
                       , ByVal Belegart As String _
                       , ByVal KundenNr As String _
                       , ByVal FirmenNr As String, ByVal FirmenName As String, ByVal FirmenZusatz As String, ByVal Strasse As String, ByVal PLZ As String, ByVal Ort As String _
                       , ByVal Anrede As String, ByVal AnsprechPartner As String, ByVal EMail As String _
                       , ByVal BelegNr As String, ByVal Betrag As Double, ByVal Bestellnummer As String, ByVal Bestelldatum As String _
                       , ByVal AusAngebotErstellen As Boolean)

        Dim EditVorhandeneRechnung As Boolean = Not BelegNr = ""

        Me.TableName = TableName
        If AusAngebotErstellen Then
            Me.TableName = "Rechnung"
            EditVorhandeneRechnung = False
        End If

        Me.InfoFensterKunden = InfoFensterKunden
        _Container = Container
        ' Fenster-Überschrift setzen
        Me.TabText = Me.TableName
        ' The form opens as a document tab in the dock host.
        Me.ShowHint = WeifenLuo.WinFormsUI.DockState.Document

        Me.Name = Belegart
        If Belegart = "Rechnung" Or AusAngebotErstellen Then
            lblBelegArt.Text = "Rechnungs-Nr."
        End If

        ' Letters get no grid columns and no positions; Load hides the grid for them as well.
        If Not Belegart = "Brief" Then

            Addcol_Text("Modul", "Modulnummer", 200)
            Addcol_Anzahl()
            Addcol_Text("Beschreibung", "Beschreibung", 400)
            Addcol_Betrag("Einzel-Pr. (€)", "Einzelbetrag", 150)
            Addcol_Betrag("Gesamt-Pr. (€)", "Gesamtbetrag", 150)
            Addcol_Rabatt()
            Addcol_Betrag("Pos.-Pr. (€)", "Positionsbetrag", 150)
            Addcol_Text("Beschreibung", "Bemerkung", 400)

            Dim NrString As String = BelegNr
            ' Positions are read while Me.Name is still the source type, so an offer's rows are
            ' loaded before the form becomes an invoice. The number is read back from NrString
            ' after the call.
            dtPositionen = Verwaltungstools.BelegDatenGetPositionen(NrString, Me.Name)
            txtBelegNr.Text = NrString
            ' A converted offer gets the next free invoice number instead of the offer number.
            If AusAngebotErstellen Then txtBelegNr.Text = GetBelegNrNext(Me.TableName)

            Dim diy As Integer
            Dim Row As DataRow
            For diy = 0 To dtPositionen.Rows.Count - 1
                Row = dtPositionen.Rows(diy)
                ' The stored table must have these column names.
                PositionAppend(Row("Modulnummer") _
                                        , Row("Anzahl") _
                                        , Row("Beschreibung") _
                                        , Row("Einzelbetrag") _
                                        , Row("Rabatt") _
                                        , Row("Positionsbetrag") _
                                        , Row("Gesamtbetrag") _
                                        , Row("Bemerkung"))
            Next
        End If

        txtBestellNr.Text = Bestellnummer
        ' Mono's DateTimePicker parses Text only in its display format, so the dates go in as values.
        If Bestelldatum <> "" Then txtBestellDatum.Value = CDate(Bestelldatum)

        txtPartner.Text = PartnerNr
        txtFirmenNummer.Text = FirmenNr
        txtFirma.Text = FirmenName
        txtKundennummer.Text = KundenNr
        txtZusatz.Text = FirmenZusatz
        txtStrasse.Text = Strasse
        txtPLZ.Text = PLZ
        txtOrt.Text = Ort
        ' The delivery date is set to today for stored documents as well.
        txtLieferDatum.Value = Now
        txtEMail.Text = EMail
        txtAnsprechPartnerName.Text = AnsprechPartner
        cmbAnrede.Text = Anrede
        ' The stored amount is shown as it is, not summed from the positions.
        txtGesBetr.Text = Betrag.ToString("###0.00")

        ' Locks the fields of a stored document, and its grid becomes read-only.
        If EditVorhandeneRechnung Then
            txtBelegNr.Enabled = False
            txtBestellNr.Enabled = False
            txtGesBetr.Enabled = False
            cmbAnrede.Enabled = False
            txtEMail.Enabled = False
            txtAnsprechPartnerName.Enabled = False
            txtBelegDatum.Enabled = False
            txtBestellDatum.Enabled = False
            txtLieferDatum.Enabled = False
            dgv.ReadOnly = True

        End If
        If AusAngebotErstellen Then
            ' Renamed only at the end, so that later PDF, mail and save calls use "Rechnung",
            ' header 109 and no extra attachments.
            Me.Name = "Rechnung"
        End If
        Show(Container)
    End Sub

    Private Sub SYRIROBelegVerwaltung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All three date pickers show day.month.year.
        txtBestellDatum.CustomFormat = "dd.MM.yyyy"
        txtBestellDatum.Format = DateTimePickerFormat.Custom

        txtLieferDatum.CustomFormat = "dd.MM.yyyy"
        txtLieferDatum.Format = DateTimePickerFormat.Custom
        txtBelegDatum.CustomFormat = "dd.MM.yyyy"
        txtBelegDatum.Format = DateTimePickerFormat.Custom

        txtLieferDatum.Value = Now
        txtBelegDatum.Value = Now

        Dim dgvForeColor As Color, dgvBackColor As Color
        WINModuleGlobals.dgv_Config(dgv, dgvForeColor, dgvBackColor, True, False)
        dgv.AllowUserToAddRows = True
        dgv.AllowUserToDeleteRows = True
        ' Works only because EditBeleg sets TableName before Show raises Load.
        dgv.Visible = Not TableName = "Brief"
        mnu = New WINMenu("FAWBELEGE", Me, GetImageList(False))

    End Sub

    ''' <summary>
    ''' The grid keeps a fixed top of 180 and fills the rest of the width and height, and the
    ''' remarks box stretches to the grid's right edge.
    ''' </summary>
    Private Sub SYRIROBelegVerwaltung_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        dgv.Top = (180)
        dgv.Width = Me.Width - 30
        txtBemerkungen.Width = dgv.Width - txtBemerkungen.Left
        dgv.Height = Me.Height - dgv.Top
    End Sub

    Private Sub dgv_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellContentClick

    End Sub

    Private Sub dgv_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellValueChanged
        ' Mono raises the event for every assignment, also of an equal value, so Berechnung does not run inside itself.
        If InBerechnung Then Exit Sub
        InBerechnung = True : Berechnung() : InBerechnung = False
    End Sub
    ''' <summary>
    ''' True only while CellValueChanged is running Berechnung.
    ''' </summary>
    Private InBerechnung As Boolean

    ''' <summary>
    ''' True until the first BelegSenden call on this form.
    ''' </summary>
    Private AddImpressumToMailBody As Boolean = True
    Private Sub txtBelegNr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBelegNr.TextChanged

    End Sub


End Class
