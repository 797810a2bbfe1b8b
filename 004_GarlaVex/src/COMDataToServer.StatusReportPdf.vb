' Builds the positioned text and line items for an export status report and returns them without
' drawing anything. The report has a header with firm, reference number, MRN and date, followed by
' a table of process timestamps, the rejection reason and processing errors, customs offices,
' parties and the EDIFACT message log. Optional follow-up, control-measure and rejection blocks
' come last and are fed from DataTables. Every item is appended to a single list through
' COMModuleGlobals.pdfImportItemText or pdfImportItemLine. Layout rests on four fixed x positions
' and one running y coordinate, dY_Status, which only grows, so each block lands below whatever
' optional rows the blocks before it produced. All DataTable arguments and Zeitpunkte must be
' non-null, because their rows or length are read without a check.
Imports GarlaVex.COMModuleGlobals.Type_ArchivVorgangPos
Imports GarlaVex.COMModuleGlobals.Type_PDFObj
Imports GarlaVex.COMModuleGlobals.Type_PositionPDF
Imports GarlaVex.COMModuleGlobals.Type_EingehendePos
Imports GarlaVex.COMModuleGlobals.Type_ArchivDocuPDF
Imports GarlaVex.COMModuleGlobals.Type_ATLAS_Version
Partial Public Module COMDataToServer

    ''' <summary>
    ''' Zeitpunkte is matched by index to the labels in strStatus, so it may hold at most as many
    ''' entries as there are labels; a shorter array leaves the later labels out. Optional string
    ''' arguments are tested with &lt;&gt; "", and VB string comparison treats Nothing as empty, so
    ''' Nothing and "" both suppress their rows. Field lookups use column names, so each table must
    ''' carry the columns read below, or DataRow.Item throws.
    ''' </summary>
    Public Function AES_MakeStatusBerichtE_EXP_DAT(ByVal ID As String, ByVal FaNr As String, ByVal FaName As String, ByVal BezugsNr As String, ByVal MRN As String, ByVal Zollstatus As String, ByVal dtStatus As DataTable, ByVal dtFollowUp As DataTable, ByVal dtControl As DataTable, ByVal dtControlPos As DataTable, ByVal dtReject As DataTable, ByVal dtRejectPos As DataTable, ByVal Zeitpunkte() As String, ByVal GRUND_ABLEHNUNG As String, ByVal EXP_STA_FEHLERLIST As String, ByVal Ausfuhrzollstelle As String, ByVal AusfuhrzollstelleEAM As String, ByVal AnmelderTIN As String, ByVal AnmelderVertreterTIN As String, ByVal AusfuehrerTIN As String, ByVal SubunternehmerTIN As String) As List(Of Type_PDFObj)
        ' Column x positions shared by the whole report: iNormal is the left margin for section
        ' titles and rules, iPlus the label column, iBreak the value column, and iStop the right
        ' end of full-width rules.
        Dim iNormal As Double = 18
        Dim iPlus As Double = 40
        Dim iBreak As Double = 110
        Dim iStop As Double = 180
        Dim dY As Double = 0
        Dim dStep As Double = 25
        Dim Y As Double = 270

        ' Entry i is printed beside Zeitpunkte(i), so the caller must fill Zeitpunkte in this same
        ' order.
        Dim strStatus() As String = {"Zeitpunkt der Entgegennahme", "Zeitpunkt der Entscheidung über die Annahme", "Zeitpunkt der Vorankündigung", "Zeitpunkt der Entscheidung über die Überlassung", "Zeitpunkt der Ablehnung nach § 9(2) AWV", "Zeitpunkt des Beginns der Weiterverarb. auß. AES", "Zeitpunkt des Verpackens und Verladens (Beginn)", "Zeitpunkt des Verpackens und Verladens (Ende)", "Zeitpunkt der Entscheidung über die Stornierung", "Zeitpunkt der Erledigung"}
        Dim pObjects As New List(Of Type_PDFObj)

        ' Header items sit at fixed y values between 20 and 40 and do not use dY_Status.
        ' Throughout the method, style value 1 is passed for headings and 0 for plain content.
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, 20, "ATLAS-Statusmeldung zur Ausfuhr", "Arial", 14, 1, True)
        COMModuleGlobals.pdfImportItemLine(pObjects, iNormal, 27, iStop, 27, 0.3, 0, 0, 0)
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, 33, "[" & FaNr & "] " & FaName, "Arial", 12, 0, True)
        ' Stamps the report with the local date at generation time, not with a date taken from the
        ' message data. It sits at x 173 on the title row.
        COMModuleGlobals.pdfImportItemText(pObjects, 173, 20, Now.ToString("dd.MM.yyyy"), "Arial", 14, 0, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, 40, "[" & BezugsNr & "] [" & MRN & "]", "Arial", 12, 0, True)
        ' The MRN appears twice: as plain text on the reference line and here in the Code-128 font
        ' at size 26, to the right of the firm line.
        COMModuleGlobals.pdfImportItemText(pObjects, 143, 33, MRN, "Code-128", 26, 1, True)

        ' A heavier 0.7 rule opens the three-column table, with headings at x 18, 40 and 110, and
        ' the first group title, Vorgang, in the left margin.
        COMModuleGlobals.pdfImportItemLine(pObjects, iNormal, 52, iStop, 52, 0.7, 0, 0, 0)
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, 53, "Art", "Arial", 10, 1, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iPlus, 53, "Information", "Arial", 10, 1, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iBreak, 53, "Inhalt", "Arial", 10, 1, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, 59.5, "Vorgang", "Arial", 10, 0, True)

        ' dY_Status starts just below the column headings and carries the vertical position
        ' through every later block.
        Dim dY_Status As Double = 60
        For i = 0 To Zeitpunkte.Length - 1
            Dim dStartX As Double = iNormal
            Dim dStopX As Double = iStop
            Dim Breite As Double = 0.3
            ' The first timestamp row gets a 0.3 rule starting at the left margin. Later rows get
            ' a 0.1 rule starting at the label column, which groups them visually under the
            ' Vorgang title.
            If i > 0 Then
                dStartX = iPlus
                Breite = 0.1
            End If
            ' The end x mirrors the start: iNormal + iStop - dStartX gives 180 for the first row
            ' (18 + 180 - 18) and 158 for later rows (18 + 180 - 40). Each row advances 6, so ten
            ' timestamps starting at 60 end the table at y 120.
            COMModuleGlobals.pdfImportItemLine(pObjects, dStartX, dY_Status - 1, iNormal + iStop - dStartX, dY_Status - 1, Breite, 0, 0, 0)
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status + 0.5, strStatus(i), "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status + 0.5, Zeitpunkte(i), "Arial", 8, 1, True)
            dY_Status += 6
        Next

        ' This closing rule and the later thin rules in this section all end at the same mirrored
        ' point, 158.
        COMModuleGlobals.pdfImportItemLine(pObjects, iPlus, dY_Status, iNormal + iStop - iPlus, dY_Status, 0.1, 0, 0, 0)
        dY_Status += 1
        ' String_Split breaks the rejection reason into pieces with a limit of 65. The label
        ' appears only beside the first piece, and every piece moves down 3.5. If the split yields
        ' no pieces, the method adds neither the label nor any vertical space.
        Dim GrundAblehnung_Aufgesplittet As List(Of String) = COMModuleGlobals.String_Split(GRUND_ABLEHNUNG, 65, True)
        For i = 0 To GrundAblehnung_Aufgesplittet.Count - 1
            If i = 0 Then COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, "Grund der Ablehnung", "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status, GrundAblehnung_Aufgesplittet(i), "Arial", 8, 0, False)
            dY_Status += 3.5
        Next

        ' The processing-error block appears only for a non-empty list. Entries are separated by ^
        ' and fields within an entry by |, so "A|B|C^D|E|F" yields two entries with code, text and
        ' implication each.
        If EXP_STA_FEHLERLIST <> "" Then
            dY_Status += 1
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, "Verarbeitungsfehler in der referenzierten Nachricht", "Arial", 8, 1, True)
            dY_Status += 4.5

            ' Each entry's text (field 1) wraps at a limit of 50 into successive rows at x 65
            ' (iPlus + 25). The code (field 0, x 40) and implication (field 2, x 135) are printed
            ' only on the first row of their entry. Every row advances 3.5.
            For j = 0 To ItemCount(EXP_STA_FEHLERLIST, "^") - 1
                Dim Fehlerzeile As String = ExtractItem(j, EXP_STA_FEHLERLIST, "^", True)
                Dim Fehlercode As String = ExtractItem(0, Fehlerzeile, "|", True)
                Dim Fehlertext As String = ExtractItem(1, Fehlerzeile, "|", True)
                Dim FehlerText_Aufgesplittet As List(Of String) = COMModuleGlobals.String_Split(Fehlertext, 50, True)
                Dim Implication As String = ExtractItem(2, Fehlerzeile, "|", True)

                For i = 0 To FehlerText_Aufgesplittet.Count - 1
                    If i = 0 Then COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, Fehlercode, "Arial", 8, 0, False)
                    COMModuleGlobals.pdfImportItemText(pObjects, iPlus + 25, dY_Status, FehlerText_Aufgesplittet(i), "Arial", 8, 0, False)
                    If i = 0 Then COMModuleGlobals.pdfImportItemText(pObjects, iPlus + 95, dY_Status, Implication, "Arial", 8, 0, False)
                    dY_Status += 3.5
                Next
            Next
        End If

        ' The status line uses the code passed in and the text returned for it by
        ' COMAtlas.AES_Zollstatus_GetText.
        dY_Status += 1
        COMModuleGlobals.pdfImportItemLine(pObjects, iPlus, dY_Status, iNormal + iStop - iPlus, dY_Status, 0.1, 0, 0, 0)
        dY_Status += 1
        COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, "Status der Überführung/Erledigung", "Arial", 8, 0, True)
        'Natürlich ist der Zollstatus an dieser Stelle bekannt. Da jedoch in der ausgehenden E_EXP_DAT derselbe Zollstatus steht wie in der empfangenen E_EXP_REQ
        'wird hier immer der Text zum empfangenen Zollstatus bezeichnet. Andernfalls würde immer die Fehlermeldung B215 geliefert.
        COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status, Zollstatus & " - " & COMAtlas.AES_Zollstatus_GetText(Zollstatus), "Arial", 8, 0, True)

        ' Each following section opens with the same separator pattern: a step of 6, a full-width
        ' 0.3 rule from x 18 to 180, then a step of 1 before the title.
        dY_Status += 6
        COMModuleGlobals.pdfImportItemLine(pObjects, iNormal, dY_Status, iStop, dY_Status, 0.3, 0, 0, 0)
        dY_Status += 1
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Zollstellen", "Arial", 10, 0, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status + 0.5, "Ausfuhrzollstelle", "Arial", 8, 0, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status + 0.5, Ausfuhrzollstelle, "Arial", 8, 0, True)
        ' The supplementary-declaration office row is added only when a value is present. When it
        ' is, it pushes every later section down by 4.5.
        If AusfuhrzollstelleEAM <> "" Then
            dY_Status += 4.5
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, "Ausfuhrzollstelle für Ergänzende Anmeldung", "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status, AusfuhrzollstelleEAM, "Arial", 8, 0, True)
        End If

        dY_Status += 6
        COMModuleGlobals.pdfImportItemLine(pObjects, iNormal, dY_Status, iStop, dY_Status, 0.3, 0, 0, 0)
        dY_Status += 1
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Beteiligte", "Arial", 10, 0, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status + 0.5, "Anmelder", "Arial", 8, 0, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status + 0.5, AnmelderTIN, "Arial", 8, 0, True)
        If AnmelderVertreterTIN <> "" Then
            dY_Status += 4.5
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status + 0.5, "Vertreter des Anmelders", "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status + 0.5, AnmelderVertreterTIN, "Arial", 8, 0, True)
        End If
        If AusfuehrerTIN <> "" Then
            dY_Status += 4.5
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status + 0.5, "Ausführer", "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status + 0.5, AusfuehrerTIN, "Arial", 8, 0, True)
        End If
        If SubunternehmerTIN <> "" Then
            dY_Status += 4.5
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status + 0.5, "Subunternehmer", "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status + 0.5, SubunternehmerTIN, "Arial", 8, 0, True)
        End If

        ' A heavier 0.7 rule opens the message log table. Its four headings sit at x 18, 40, 110
        ' and 172 (iNormal + 154).
        dY_Status += 8
        COMModuleGlobals.pdfImportItemLine(pObjects, iNormal, dY_Status, iStop, dY_Status, 0.7, 0, 0, 0)
        dY_Status += 2
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "EDIFACT", "Arial", 10, 1, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, "Nachrichtennummer", "Arial", 10, 1, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iBreak, dY_Status, "Nachrichtennummer Teilnehmer", "Arial", 10, 1, True)
        COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 154, dY_Status, "Zeitpunkt", "Arial", 10, 1, True)

        dY_Status += 5
        ' One line per dtStatus row, 5 apart, in the table's own row order. Values go under the
        ' type, message number and time headings.
        For i = 0 To dtStatus.Rows.Count - 1
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, COMModuleGlobals.CString(dtStatus.Rows(i).Item("Nachrichtentyp")), "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iPlus, dY_Status, COMModuleGlobals.CString(dtStatus.Rows(i).Item("EDIFACT_NachrNr")), "Arial", 8, 0, True)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 154, dY_Status, COMModuleGlobals.CString(dtStatus.Rows(i).Item("Zeitpunkt")), "Arial", 8, 0, True)
            dY_Status += 5
        Next

        '----Ab hier die Daten aus dem Standardtabellenbereich
        If dtFollowUp.Rows.Count > 0 Then
            dY_Status += 2
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Follow-Up - Aufforderung zur Wiedervorlage", "Arial", 10, 1, False)
            dY_Status += 2
            For i = 0 To dtFollowUp.Rows.Count - 1
                ' All fields of the current row are read by column name through CString before any
                ' drawing takes place.
                Dim Nachforschung_Start As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("DTM_NACHFORSCHUNG"))
                Dim Nachforschung_Antwort_bis As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("DTM_ANTWORT_BIS"))
                Dim Vorlage_Wird_erwartet_Bis As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("DTM_VORLAGE_BIS"))
                Dim AUSF_DIENSTSTELLEN_NR As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AFZ_DIENSTSTELLEN_NR"))
                Dim ART_WIEDERVORLAGE As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ART_WIEDERVORLAGE"))
                Dim BETEILIGTEN_KONSTELL As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("BETEILIGTEN_KONSTELL"))
                Dim AUSF_TIN As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_TIN"))
                Dim AUSF_NLG_NR As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_NIEDERLASSUNG_NR"))
                Dim AUSF_NAME As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_NAME"))
                Dim AUSF_STRASSE As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_STRASSE_HAUS_NR"))
                Dim AUSF_ORT As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_ORT"))
                Dim AUSF_PLZ As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_PLZ_ORT"))
                Dim AUSF_LAND As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("AUSF_LAND"))
                Dim ANMELD_TIN As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_TIN"))
                Dim ANMELD_NLG_NR As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_NLG_NR"))
                Dim ANMELD_NAME As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_NAME"))
                Dim ANMELD_STRASSE As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_STRASSE_HAUS_NR"))
                Dim ANMELD_ORT As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_ORT"))
                Dim ANMELD_PLZ As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_PLZ_ORT"))
                Dim ANMELD_LAND As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("ANMELD_LAND"))
                Dim VA_TIN As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_TIN"))
                Dim VA_NLG_NR As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_NLG_NR"))
                Dim VA_NAME As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_NAME"))
                Dim VA_STRASSE As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_STRASSE_HAUS_NR"))
                Dim VA_ORT As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_ORT"))
                Dim VA_PLZ As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_PLZ_ORT"))
                Dim VA_LAND As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("VA_LAND"))
                Dim SU_TIN As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_TIN"))
                Dim SU_NLG_NR As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_NIEDERLASSUNG_NR"))
                Dim SU_NAME As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_NAME"))
                Dim SU_STRASSE As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_STRASSE_HAUS_NR"))
                Dim SU_ORT As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_ORT"))
                Dim SU_PLZ As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_PLZ_ORT"))
                Dim SU_LAND As String = COMModuleGlobals.CString(dtFollowUp.Rows(i).Item("SU_LAND"))

                ' Any value other than "1", including an empty one, is printed as option 2.
                If ART_WIEDERVORLAGE = "1" Then
                    ART_WIEDERVORLAGE = "1 = Nachfrage zum Verbleib der Waren"
                Else
                    ART_WIEDERVORLAGE = "2 = Aufforderung zur Vorlage eines Alternativnachweises"
                End If

                ' Each follow-up row first prints three label/value lines, with a second pair at x
                ' 138 and 178. Two side-by-side party tables follow, with values at x 58 and 128.
                ' The steps add up to 78 per row: 4+4+4, 6+6, five times 4, 6+6, five times 4, and
                ' a final 2.
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Nachforschung gestartet am", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, Nachforschung_Start, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 120, dY_Status, "Ausfuhrdienststelle", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 160, dY_Status, AUSF_DIENSTSTELLEN_NR, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Art der Wiedervorlage", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ART_WIEDERVORLAGE, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 120, dY_Status, "Beteiligtenkonstellation", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 160, dY_Status, BETEILIGTEN_KONSTELL, "Arial", 8, 0, False)

                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Antwort wird erwartet bis", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, Nachforschung_Antwort_bis, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 120, dY_Status, "Vorlage wird erwartet bis", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 160, dY_Status, Vorlage_Wird_erwartet_Bis, "Arial", 8, 0, False)
                dY_Status += 6
                ' The first party table pairs the declarant (x 58) with the exporter (x 128), and
                ' both share the row labels at the left margin.
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, "Anmelder", "Arial", 10, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, "Ausführer", "Arial", 10, 1, False)
                dY_Status += 6
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "EORI-Nummer", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_TIN, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, AUSF_TIN, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Niederlassungsnummer", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_NLG_NR, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, AUSF_NLG_NR, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Name", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_NAME, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, AUSF_NAME, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Straße", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_STRASSE, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, AUSF_STRASSE, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Ort", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_ORT, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, AUSF_ORT, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Nationalität/PLZ", "Arial", 8, 1, False)
                ' Country and postcode are joined with a hyphen, so DE and 12345 print as
                ' DE-12345. Two empty fields still print a lone hyphen.
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_LAND & "-" & ANMELD_PLZ, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, AUSF_LAND & "-" & AUSF_PLZ, "Arial", 8, 0, False)

                dY_Status += 6
                ' The second party table uses the same row labels for the declarant's
                ' representative and the subcontractor.
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, "Anmeldervertreter", "Arial", 10, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, "Subunternehmer", "Arial", 10, 1, False)
                dY_Status += 6
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "EORI-Nummer", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_TIN, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, SU_TIN, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Niederlassungsnummer", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_NLG_NR, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, SU_NLG_NR, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Name", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_NAME, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, SU_NAME, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Straße", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_STRASSE, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, SU_STRASSE, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Ort", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_ORT, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, SU_ORT, "Arial", 8, 0, False)
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Nationalität/PLZ", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_LAND & "-" & VA_PLZ, "Arial", 8, 0, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 110, dY_Status, SU_LAND & "-" & SU_PLZ, "Arial", 8, 0, False)
                dY_Status += 2
            Next
        End If

        '----Ab hier die Daten aus der Kontrollmaßnahme
        If dtControl.Rows.Count > 0 Then
            dY_Status += 2
            ' The control-measure header block is shown only when dtControl has rows.
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Anordnung einer Kontrollmaßnahme", "Arial", 10, 1, False)
            dY_Status += 2
            ' Only the first row of dtControl is read, and any further rows are ignored.
            Dim Bezugsnummer As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("Bezugsnummer"))
            Dim DTM_ZP_KONTROLLMASSNAHME As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("DTM_ZP_KONTROLLMASSNAHME"))
            Dim ART_DER_KONTROLLMASSNAHME As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("ART_DER_KONTROLLMASSNAHME"))
            Dim VERMERK As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("VERMERK"))
            Dim SACHBEARBEITER As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("SACHBEARBEITER"))
            Dim DIENSTSTELLEN_NR As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("DIENSTSTELLEN_NR"))
            Dim ANMELD_TIN As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("ANMELD_TIN"))
            Dim ANMELD_NLG_NR As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("ANMELD_NLG_NR"))
            Dim VA_TIN As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("VA_TIN"))
            Dim VA_NLG_NR As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("VA_NLG_NR"))
            Dim ERSTELLT_AM As String = COMModuleGlobals.CString(dtControl.Rows(0).Item("ERSTELLT_AM"))

            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Bezugsnummer:", "Arial", 8, 1, False)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, Bezugsnummer, "Arial", 8, 0, False)
            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Dienststelle:", "Arial", 8, 1, False)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, DIENSTSTELLEN_NR, "Arial", 8, 0, False)
            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Sachbearbeiter:", "Arial", 8, 1, False)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, SACHBEARBEITER, "Arial", 8, 0, False)
            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Kontrollmaßnahme:", "Arial", 8, 1, False)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ART_DER_KONTROLLMASSNAHME, "Arial", 8, 0, False)
            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Zeitpunkt:", "Arial", 8, 1, False)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, DTM_ZP_KONTROLLMASSNAHME, "Arial", 8, 0, False)
            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Anmelder:", "Arial", 8, 1, False)
            ' TIN and branch number are joined with a space, so an empty branch number leaves a
            ' trailing space after the TIN.
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, ANMELD_TIN & " " & ANMELD_NLG_NR, "Arial", 8, 0, False)
            dY_Status += 4
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Anmelder-Vertr:", "Arial", 8, 1, False)
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VA_TIN & " " & VA_NLG_NR, "Arial", 8, 0, False)
            dY_Status += 4
            ' The note's label shares its line with the first piece of the note, which wraps at a
            ' limit of 100. Each piece advances 4. If the split yields nothing, only the label is
            ' printed and dY_Status does not move.
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Vermerk:", "Arial", 8, 1, False)
            Dim VERMERK_Splitted As List(Of String) = COMModuleGlobals.String_Split(VERMERK, 100, True)
            For i = 0 To VERMERK_Splitted.Count - 1
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VERMERK_Splitted(i), "Arial", 8, 0, False)
                dY_Status += 4
            Next
        End If
        ' Measure positions are independent of the block above. They print whenever dtControlPos
        ' has rows, even when dtControl is empty.
        If dtControlPos.Rows.Count > 0 Then
            dY_Status += 2
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Maßnahmen:", "Arial", 10, 1, False)
            dY_Status += 2
            For i = 0 To dtControlPos.Rows.Count - 1
                Dim ART_DER_KONTROLLMASSNAHME As String = COMModuleGlobals.CString(dtControlPos.Rows(i).Item("RZ89_ART_DER_KONTROLLMASSNAHME"))
                Dim VERMERK As String = COMModuleGlobals.CString(dtControlPos.Rows(i).Item("RZ89_VERMERK"))
                ' Each measure takes one unwrapped line: the note followed by its type in
                ' parentheses, so a note X with type 5 prints as "X (5)".
                dY_Status += 4
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Vermerk / Art d. Maßnahme:", "Arial", 8, 1, False)
                COMModuleGlobals.pdfImportItemText(pObjects, iNormal + 40, dY_Status, VERMERK & " (" & ART_DER_KONTROLLMASSNAHME & ")", "Arial", 8, 0, False)
            Next
        End If
        ' Rejection details print only when dtReject has a row, and its first row supplies the
        ' reason. dtRejectPos is read only inside this branch, so its rows are not shown when
        ' dtReject is empty.
        If dtReject.Rows.Count > 0 Then
            dY_Status += 2
            COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, "Rückweisungsgrund: " & COMModuleGlobals.CString(dtReject.Rows(0).Item("RA50_REJECT_REASON")), "Arial", 10, 1, False)
            dY_Status += 6
            ' Each rejection error text wraps at a limit of 120. Every piece gets its own line at
            ' the left margin, 4 below the previous one, with no label column.
            For i = 0 To dtRejectPos.Rows.Count - 1
                Dim VERMERK_Splitted As List(Of String) = COMModuleGlobals.String_Split(COMModuleGlobals.CString(dtRejectPos.Rows(i).Item("RA51_EXP_REJ_ERR_TEXT")), 120, True)
                For j = 0 To VERMERK_Splitted.Count - 1
                    COMModuleGlobals.pdfImportItemText(pObjects, iNormal, dY_Status, VERMERK_Splitted(j), "Arial", 8, 0, False)
                    dY_Status += 4
                Next
            Next
        End If

        ' Only the item list is returned. The final dY_Status, which marks how far down the
        ' content reached, is not passed back to the caller.
        Return pObjects
    End Function

End Module
