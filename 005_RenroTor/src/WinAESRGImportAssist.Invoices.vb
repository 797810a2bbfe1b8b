' Loads invoice headers into dgvInvoices from a demo XML file, a cached Invoices.XML or a database
' query, then shades rows by customer and ticks the invoices named in InvoiceNrList. Both loaders
' fill the shared dtInvoice and dtInvoiceCopy fields before MarkiereBelege runs. CheckCode and
' CheckWBezVerd colour failing position cells yellow. CountErr turns the yellow cells in
' dgvInvoicePos into the enabled state of the three document buttons. MakeMainID builds time-based
' IDs, and GetZollEinheit resolves a goods number to its unit through two table lookups.
Imports System.Data.OleDb
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.SimpleCrypt

Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    Public Shared Function MakeMainID(Lizenznummer As String, TimeAkt As Date, Pos As Integer) As String

        ' Pos is added as milliseconds so that positions sharing one TimeAkt get distinct IDs. For
        ' example, millisecond 998 with Pos 3 carries into the next second and leaves millisecond
        ' 1, which is appended as the three-wide suffix filled with '0'.
        TimeAkt = TimeAkt.AddMilliseconds(Pos)
        Dim msec As Integer = TimeAkt.Millisecond

        Return Lizenznummer & "/" & TimeAkt.ToString("yyyy.MM.dd HH:mm:ss") & " " & String_Fill(msec.ToString, "0"c, 3, 0)

    End Function

    Public Sub MarkiereBelege()

        ' With an empty list nothing is changed, and existing ticks are never cleared here.
        If InvoiceNrList <> "" Then

            Dim Belegnummern() As String = InvoiceNrList.Split(","c)
            Dim Belegnummer As String


            For i As Integer = 0 To dgvInvoices.Rows.Count - 1
                Belegnummer = CString(dgvInvoices.Rows(i).Cells("Belegnummer").Value)
                ' The match must be exact, because Split does not trim, so "A, B" would not match
                ' "B".
                If System.Array.IndexOf(Belegnummern, Belegnummer) >= 0 Then
                    dgvInvoices.Rows(i).Cells("Mark").Value = True
                End If
            Next

        End If

    End Sub

    Public Sub ListInvoices2(ByVal Path As String)

        Dim Backcolor As Color = color.LightGray
        Dim KNrPrevious As String = ""
        Dim KNr As String = ""

        Dim ds As New DataSet
        ds.ReadXml(Path, XmlReadMode.Auto)

        Dim fldval() As Type_FldVal = Nothing
        TypeFldVal_Set(fldval, "Belegart")
        TypeFldVal_Set(fldval, "Belegnummer")
        TypeFldVal_Set(fldval, "Belegdatum")
        TypeFldVal_Set(fldval, "Kundennummer")
        TypeFldVal_Set(fldval, "Name1")
        TypeFldVal_Set(fldval, "Bestimmungsland")
        TypeFldVal_Set(fldval, "PLZ")
        TypeFldVal_Set(fldval, "Ort")
        TypeFldVal_Set(fldval, "Strasse")
        TypeFldVal_Set(fldval, "Geschaeftsart")

        Dim fldval_sort() As Type_FldVal = Nothing
        TypeFldVal_Set(fldval_sort, "Kundennummer ASC")
        TypeFldVal_Set(fldval_sort, "Belegdatum DESC")

        ' Sorting by customer then date descending keeps each customer's rows contiguous, which
        ' the shading loop below depends on.
        dtInvoice = DataTable_Select(ds.Tables(0), fldval, , fldval_sort, True)
        dtInvoiceCopy = dtInvoice.Copy

        dgvInvoices.DataSource = dtInvoice

        ' Shading relies on grid row i matching table row i. The colour flips whenever the
        ' customer number changes, so customers A, A, B give White, White, LightGray.
        For i As Integer = 0 To dtInvoice.Rows.Count - 1

            KNr = CString(dtInvoice.Rows(i).Item("Kundennummer"))
            If KNr <> KNrPrevious Then
                If Backcolor = color.White Then Backcolor = color.LightGray Else Backcolor = color.White
            End If
            dgvInvoices.Rows(i).DefaultCellStyle.BackColor = Backcolor
            KNrPrevious = KNr

        Next

        MarkiereBelege()

    End Sub

    Public Function IsDemo() As Boolean
        ' And evaluates both calls. Demo data is used only when the demo file exists and the
        ' module check returns False.
        Return File_Exists("ImportBelegeDEMO.xml") And Not Modul_Freigeschaltet("SAGE")
    End Function

    Public Sub ListInvoices()

        If IsDemo() Then
            ListInvoices2("ImportBelegeDEMO.xml")
            Exit Sub
        End If

        Dim Backcolor As Color = color.LightGray
        Dim KNr As String = ""
        Dim KNrPrevious As String = ""
        Dim i As Integer

        ' A cached Invoices.XML takes precedence over the database, and a non-empty
        ' SQLSelectInvoices replaces the default query.
        If File_Exists("Invoices.XML") Then

            Dim ds1 As New DataSet
            ds1.ReadXml("Invoices.XML")
            dtInvoice = ds1.Tables(0)

        Else

            Dim SQL As String = "SELECT DISTINCT Belegart, Belegnummer, Belegdatum, Kundennummer, Name1, Bestimmungsland, PLZ, Ort, Strasse, Geschaeftsart FROM XPA_Zolldaten ORDER BY Kundennummer ASC, Belegdatum DESC"
            If SQLSelectInvoices <> "" Then SQL = SQLSelectInvoices

            dtInvoice = Table_Select(connsage, SQL, 0)

        End If

        dtInvoiceCopy = dtInvoice.Copy

        ' The snapshot is written with its schema, so that a later ReadXml restores the column
        ' types.
        If Dir_Exists("C:\PriraLioInvoice") Then
            Dim ds1 As New DataSet
            ds1.Tables.Add(dtInvoice.Copy)
            ds1.WriteXml("C:\PriraLioInvoice\Invoices.XML", XmlWriteMode.WriteSchema)
        End If

        dgvInvoices.DataSource = dtInvoice
        ' Clearing dtInvoicePos drops positions that belonged to the previously listed invoices.
        dtInvoicePos = Nothing

        For i = 0 To dtInvoice.Rows.Count - 1

            KNr = CString(dtInvoice.Rows(i).Item("Kundennummer"))
            If KNr <> KNrPrevious Then
                If Backcolor = color.White Then Backcolor = color.LightGray Else Backcolor = color.White
            End If
            dgvInvoices.Rows(i).DefaultCellStyle.BackColor = Backcolor
            KNrPrevious = KNr

        Next

        MarkiereBelege()

    End Sub

    Public Function CountErr() As Integer

        Dim zeile, spalte As Integer
        Dim s As DataGridViewCellStyle

        ' Each yellow cell counts once, and the three buttons are enabled only when the count is
        ' zero.
        CountErr = 0

        For zeile = 0 To dgvInvoicePos.Rows.Count - 1

            For spalte = 0 To dgvInvoicePos.Rows(zeile).Cells.Count - 1

                s = dgvInvoicePos.Rows(zeile).Cells(spalte).Style
                If s.BackColor = color.Yellow Then CountErr += 1

            Next

        Next

        ToolStripButtonMakeAM.Enabled = (CountErr = 0)
        ToolStripButtonMakeUZ.Enabled = (CountErr = 0)
        ToolStripButtonMakeEUR1.Enabled = (CountErr = 0)

    End Function

    ''' <summary>
    ''' A code passes only if its length equals Len and a matching row exists, keyed on ISO for
    ''' "Länder" and on Code otherwise. The cell is recoloured and CountErr rerun, so the buttons
    ''' follow each check.
    ''' </summary>
    Public Function CheckCode(conn As Type_Conn, TableName As String, FieldName As String, RowIdx As Integer, Code As String, Len As Integer) As Boolean

        CheckCode = True

        If Code.Length <> Len Then CheckCode = False
        If CheckCode Then
            Dim fldval() As Type_FldVal = Nothing
            If TableName = "Länder" Then
                TypeFldVal_Set(fldval, "ISO", Code)
            Else
                TypeFldVal_Set(fldval, "Code", Code)
            End If

            Dim dt As DataTable = Table_Select(conn, TableName, ,, fldval)
            If dt.Rows.Count = 0 Then CheckCode = False
        End If

        If CheckCode Then dgvInvoicePos.Rows(RowIdx).Cells(FieldName).Style.BackColor = color.White Else dgvInvoicePos.Rows(RowIdx).Cells(FieldName).Style.BackColor = color.Yellow
        CountErr()

    End Function

    ''' <summary>
    ''' OkVerd ends False if any description exceeds BEZMAXLEN. Cells within the limit are reset to
    ''' white, so fixed rows lose their marking.
    ''' </summary>
    Public Sub CheckWBezVerd()
        OkVerd = True
        For i As Integer = 0 To dgvInvoicePosVerd.Rows.Count - 1
            If CString(dgvInvoicePosVerd.Rows(i).Cells("Warenbezeichnung").Value).Length > BEZMAXLEN Then
                dgvInvoicePosVerd.Rows(i).Cells("Warenbezeichnung").Style.BackColor = Color.Yellow
                OkVerd = False
            Else
                dgvInvoicePosVerd.Rows(i).Cells("Warenbezeichnung").Style.BackColor = Color.White
            End If
        Next
    End Sub

    Public Function GetZollEinheit(ByVal WarenNummer As String) As String

        ' Only 8-character goods numbers are looked up. Other lengths, or an IDMasseinheit of 0,
        ' return "-".
        If WarenNummer.Length <> 8 Then Return "-"

        Dim fldval() As Type_FldVal = Nothing
        TypeFldVal_Set(fldval, "Code", WarenNummer)

        Dim IDMasseinheit As Integer = CInteger(Table_GetFieldValue(connobj, "Warenbezeichnung", fldval, "IDMasseinheit"))
        If IDMasseinheit = 0 Then Return "-"

        ' The second lookup matches Masseinheiten.Nummer, typed as LONG, against the ID found in
        ' Warenbezeichnung.
        fldval = Nothing : TypeFldVal_Set(fldval, "Nummer", IDMasseinheit, "LONG")

        Return CString(Table_GetFieldValue(connobj, "Masseinheiten", fldval, "Masseinheit"))

    End Function

End Class
