' Builds the export logbook page as a list of PDF text and line objects: a header with title,
' today's date, company, reference number and MRN, then a column header band, then one table row
' per logbook DataTable row. Each pdfImportItemText or pdfImportItemLine call is handed the same
' list, which is returned to the caller for rendering.
Partial Public Module COMDataToServer

    Public Function AES_MakeLogbuchE_EXP_DAT(ByVal ID As String, ByVal FaNr As String, ByVal FaName As String, ByVal BezugsNr As String, ByVal MRN As String, ByVal dtLogbuch As DataTable) As List(Of Type_PDFObj)

        Dim PDF_CurX As Double = 18
        Dim PDF_CurY As Double = 0
        Dim PDF_CurX1 As Double = 40
        Dim PDF_CurY1 As Double = 110
        ' Right x end of every horizontal rule. Each rule runs from PDF_CurX (18) to this value.
        Dim PDF_posX_Line As Double = 271.7
        Dim PDF_posY_Line As Double = 270

        Dim VorDate As Double = 25

        Dim PDF_Array As List(Of Type_PDFObj)
        PDF_Array = New List(Of Type_PDFObj)

        pdfImportItemText(PDF_Array, PDF_CurX, 20, "ATLAS-Logbuch zur Ausfuhr", "Arial", 14, eT_PDF_Align.rightOriented, True)
        pdfImportItemLine(PDF_Array, PDF_CurX, 27, PDF_posX_Line, 27, 0.3, 0, 0, 0)

        pdfImportItemText(PDF_Array, PDF_CurX, 33, "[" & FaNr & "] " & FaName, "Arial", 12, eT_PDF_Align.Default_, True)
        ' The date comes from the system clock at build time, not from the logbook data.
        pdfImportItemText(PDF_Array, 264.7, 20, Now.ToString("dd.MM.yyyy"), "Arial", 14, eT_PDF_Align.Default_, True)

        pdfImportItemText(PDF_Array, PDF_CurX, 40, "[" & BezugsNr & "] [" & MRN & "]", "Arial", 12, eT_PDF_Align.Default_, True)

        pdfImportItemText(PDF_Array, 235, 33, MRN, "Code-128", 26, eT_PDF_Align.rightOriented, True)

        pdfImportItemLine(PDF_Array, PDF_CurX, 52, PDF_posX_Line, 52, 0.7, 0, 0, 0)

        pdfImportItemText(PDF_Array, PDF_CurX, 54, "Sende-/Empfangszeit", "Arial", 10, eT_PDF_Align.rightOriented, True)
        pdfImportItemText(PDF_Array, PDF_CurX + 50, 54, "Nachricht (techn.)", "Arial", 10, eT_PDF_Align.rightOriented, True)
        pdfImportItemText(PDF_Array, PDF_CurX + 90, 54, "Benutzer ID", "Arial", 10, eT_PDF_Align.rightOriented, True)
        pdfImportItemText(PDF_Array, PDF_CurX + 140, 54, "Registrier-Nr. (Zoll)", "Arial", 10, eT_PDF_Align.rightOriented, True)
        pdfImportItemText(PDF_Array, PDF_CurX + 200, 54, "EDI-Nachrichten-Nr.", "Arial", 10, eT_PDF_Align.rightOriented, True)

        pdfImportItemLine(PDF_Array, PDF_CurX, 60, PDF_posX_Line, 60, 0.7, 0, 0, 0)
        ' The first data row starts at y 62, just below the header rule at 60.
        PDF_CurY = 62

        Dim i As Integer
        ' The column offsets 0, 50, 90, 140 and 200 match the header texts. An empty table gives
        ' the header only. A missing column name makes the DataRow indexer throw.
        For i = 0 To dtLogbuch.Rows.Count - 1
            pdfImportItemText(PDF_Array, PDF_CurX, PDF_CurY, CString(dtLogbuch.Rows(i)("Zeitpunkt")), "Arial", 8, eT_PDF_Align.Default_, True)
            pdfImportItemText(PDF_Array, PDF_CurX + 50, PDF_CurY, CString(dtLogbuch.Rows(i)("Nachrichtentyp")), "Arial", 8, eT_PDF_Align.Default_, True)
            pdfImportItemText(PDF_Array, PDF_CurX + 90, PDF_CurY, CString(dtLogbuch.Rows(i)("Benutzer")), "Arial", 8, eT_PDF_Align.Default_, True)
            pdfImportItemText(PDF_Array, PDF_CurX + 140, PDF_CurY, CString(dtLogbuch.Rows(i)("MRN")), "Arial", 8, eT_PDF_Align.Default_, True)
            pdfImportItemText(PDF_Array, PDF_CurX + 200, PDF_CurY, CString(dtLogbuch.Rows(i)("EDIFACT_NachrNr")), "Arial", 8, eT_PDF_Align.Default_, True)
            ' Each row takes 6 units: text at y and a rule at y+5. For example, rows sit at 62, 68
            ' and 74, with rules at 67, 73 and 79.
            pdfImportItemLine(PDF_Array, PDF_CurX, PDF_CurY + 5, PDF_posX_Line, PDF_CurY + 5, 0.3, 0, 0, 0)
            PDF_CurY = PDF_CurY + 6
        Next

        Return PDF_Array
    End Function

End Module
