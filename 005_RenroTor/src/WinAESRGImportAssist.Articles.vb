' Validates invoice positions held in dtInvoicePos and shown row for row in dgvInvoicePos,
' highlighting problem cells, and reads and writes article master data in the AESArtikel table. It
' also marks and filters invoices, condenses positions into grouped rows, and builds an AM header
' row and a packaging summary. Both position structures are addressed by the same row index, so
' their rows must stay aligned. KDNrAkt is shared state: EnableMarkAllButton sets it and
' MarkAllInvoices reads it. SaveAllArtikel stores an article only when CheckInvoicePos accepts its
' row.
Imports System.Data.SqlClient
Imports WeifenLuo.WinFormsUI.Docking
Imports GarlaVex.COMModuleGlobals
Imports System.Web.Services.Protocols
Imports GarlaVex.COMDB
Imports GarlaVex.COMAtlas
Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Reads one position from dtInvoicePos into the ByRef arguments, paints missing required cells
    ''' yellow, and returns whether the row passes. An index past the last row returns True without
    ''' touching the arguments, and any exception returns False.
    ''' </summary>
    Public Function CheckInvoicePos(ByVal conn As Type_Conn, ByVal RowIdx As Integer, ByRef ArtNr As String, ByRef WNr As String, ByRef WBez As String, ByRef Verfahren As String, ByRef Ursprungsland As String, ByRef Region As String, ByRef ZollEinheit As String, ByRef Eigenmasse As Double) As Boolean
        Try
            If RowIdx > dtInvoicePos.Rows.Count - 1 Then Return True
            ArtNr = CString(dtInvoicePos.Rows(RowIdx)("Artikelnummer"))
            WNr = CString(dtInvoicePos.Rows(RowIdx)("Warennummer"))
            WBez = CString(dtInvoicePos.Rows(RowIdx)("Warenbezeichnung"))
            Verfahren = CString(dtInvoicePos.Rows(RowIdx)("StatVerfahren"))
            Ursprungsland = CString(dtInvoicePos.Rows(RowIdx)("Ursprungsland"))
            Region = CString(dtInvoicePos.Rows(RowIdx)("Ursprungsregion"))
            Eigenmasse = CDouble(dtInvoicePos.Rows(RowIdx)("GesamtEigenmasse"))
            Dim PackModell = CString(dtInvoicePos.Rows(RowIdx)("Pack-Modell"))
            Dim UnterlagenModell = CString(dtInvoicePos.Rows(RowIdx)("Unterlagen-Modell"))
            CheckInvoicePos = True
            'Pflichtfelder prüfen
            If ArtNr = "" Then
                CheckInvoicePos = False
                dgvInvoicePos.Rows(RowIdx).Cells("Artikelnummer").Style.BackColor = Color.Yellow
            Else
                CheckInvoicePos = True
                dgvInvoicePos.Rows(RowIdx).Cells("Artikelnummer").Style.BackColor = Color.White
            End If
            If WBez = "" Then
                CheckInvoicePos = False
                dgvInvoicePos.Rows(RowIdx).Cells("Warenbezeichnung").Style.BackColor = Color.Yellow
            Else
                ' The result is rebuilt here from ArtNr, so a missing article number set above is
                ' not lost when the description is present.
                CheckInvoicePos = (ArtNr <> "")
                dgvInvoicePos.Rows(RowIdx).Cells("Warenbezeichnung").Style.BackColor = Color.White
            End If
            'Falsche Codes melden
            CheckInvoicePos = CheckInvoicePos And CheckCode(conn, "Länder", "Ursprungsland", RowIdx, Ursprungsland, 2)
            CheckInvoicePos = CheckInvoicePos And CheckCode(conn, "Bundesländer_99", "Ursprungsregion", RowIdx, Region, 2)
            CheckInvoicePos = CheckInvoicePos And CheckCode(conn, "Verfahren_Export", "StatVerfahren", RowIdx, Verfahren, 4)
            CheckInvoicePos = CheckInvoicePos And CheckCode(conn, "Warenbezeichnung", "Warennummer", RowIdx, WNr, 8)

            ' A zero mass is only highlighted; it does not change the returned result.
            If Eigenmasse = 0 Then
                dgvInvoicePos.Rows(RowIdx).Cells("GesamtEigenmasse").Style.BackColor = Color.Yellow
            Else
                dgvInvoicePos.Rows(RowIdx).Cells("GesamtEigenmasse").Style.BackColor = Color.White
            End If

            ZollEinheit = GetZollEinheit(WNr)
            If WBez = "" Then CheckInvoicePos = False
            Return CheckInvoicePos
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Looks up the article by Artikelnummer and returns True only when exactly one record matches.
    ''' With several matches nothing is filled in. On a match, WNr is always overwritten, while
    ''' description, country, region and procedure are filled only where the caller passed an empty
    ''' value.
    ''' </summary>
    Public Function LoadArtikel(ByVal ArtNr As String, _
                                 ByRef WNr As String, _
                                 ByRef WBez As String, _
                                 ByRef Verfahren As String, _
                                 ByRef UL As String, _
                                 ByRef Region As String) _
                                As Boolean

        Dim SortFlds() As Type_FldVal
        Dim FldVal() As Type_FldVal
        TypeFldVal_Set(SortFlds, "Artikelnummer", ArtNr)
        FldVal = Nothing
        TypeFldVal_Set(FldVal, "Artikelnummer")
        TypeFldVal_Set(FldVal, "Warennummer")
        TypeFldVal_Set(FldVal, "Warenbezeichnung")
        TypeFldVal_Set(FldVal, "Verfahren 1")
        TypeFldVal_Set(FldVal, "Ursprungsland")
        TypeFldVal_Set(FldVal, "Ursprungsbundesland")
        Dim WBezALT As String = WBez

        Dim dt = Table_Select(conndata, "AESArtikel", False, FldVal, SortFlds, Nothing, Nothing)

        If dt.Rows.Count = 1 Then
            WNr = CString(dt.Rows(0)("Warennummer"))
            Dim ArtWBez As String = CString(dt.Rows(0)("Warenbezeichnung"))
            Dim ArtVerfahren As String = CString(dt.Rows(0)("Verfahren 1"))
            Dim ArtRegion As String = CString(dt.Rows(0)("Ursprungsbundesland"))
            Dim ArtUL As String = CString(dt.Rows(0)("Ursprungsland"))
            ' When the stored article has no description, it is looked up by the goods number:
            ' first by Kürzel in Warenbezeichnungen on conndata, then by Code in Warenbezeichnung
            ' on connobj. Either lookup counts only on a single hit.
            If ArtWBez = "" Then
                'Warenbezeichnung ist noch nicht übernommen
                'dann aus Tabelle holen
                Dim SortFlds2() As Type_FldVal
                Dim FldVal2() As Type_FldVal
                TypeFldVal_Set(SortFlds2, "Kürzel", WNr)
                Dim dtWBez = Table_Select(conndata, "Warenbezeichnungen", False, Nothing, SortFlds2, Nothing, Nothing)
                If dtWBez.Rows.Count = 1 Then
                    ArtWBez = CString(dtWBez.Rows(0)("Text"))
                Else
                    TypeFldVal_Set(FldVal2, "Code", WNr)
                    Dim dtWBez2 = Table_Select(connobj, "Warenbezeichnung", False, Nothing, FldVal2, Nothing, Nothing)
                    If dtWBez2.Rows.Count = 1 Then
                        ArtWBez = CString(dtWBez2.Rows(0)("Bezeichnung"))
                    End If
                End If
            End If
            If WBez = "" Then WBez = ArtWBez
            If UL = "" Then UL = ArtUL
            If Region = "" Then Region = ArtRegion
            If Verfahren = "" Then Verfahren = ArtVerfahren
        End If

        ' With no article found, an 8-character goods number and a description shorter than 5
        ' characters trigger a lookup. The result replaces WBez only if it is longer than 5
        ' characters; for example, "84713000" with WBez "" gets the looked-up text.
        If dt.Rows.Count = 0 Then
            If WNr.Length = 8 And WBez.Length < 5 Then
                'Wenn Code eingtragen, und noch kein Warenbezeichnung, dann holen wir sie!
                Dim FldVal2() As Type_FldVal
                TypeFldVal_Set(FldVal2, "Code", WNr)
                Dim NewWBez As String = CString(Table_GetFieldValue(Me.connobj, "Warenbezeichnung", FldVal2, "Bezeichnung"))
                If NewWBez.Length > 5 Then WBez = NewWBez
            End If

        End If

        LoadArtikel = dt.Rows.Count = 1

    End Function
    ''' <summary>
    ''' Copies the current cell's value into the same column of every row, then validates and saves
    ''' each row. Values read from the grid are only defaults: CheckInvoicePos overwrites them from
    ''' dtInvoicePos for rows within its range.
    ''' </summary>
    Public Sub SaveAllArtikel(ByVal dgv As DataGridView)
        Dim ArtNr, WNr, WBez, Verfahren, Ursprungsland, Region As String
        Dim ZEEinheit As String
        Dim Masse As Double
        For i As Integer = 0 To dgv.Rows.Count - 1
            dgv.Rows(i).Cells(dgv.CurrentCell.ColumnIndex).Value = dgv.CurrentCell.Value
            ArtNr = CString(dgv.Rows(i).Cells("Artikelnummer").Value)
            WNr = CString(dgv.Rows(i).Cells("Warennummer").Value)
            WBez = CString(dgv.Rows(i).Cells("Warenbezeichnung").Value)
            Verfahren = CString(dgv.Rows(i).Cells("StatVerfahren").Value)
            Region = CString(dgv.Rows(i).Cells("Ursprungsregion").Value)
            Ursprungsland = CString(dgv.Rows(i).Cells("Ursprungsland").Value)
            ZEEinheit = ""
            Masse = 0
            If CheckInvoicePos(connobj, i, ArtNr, WNr, WBez, Verfahren, Ursprungsland, Region, ZEEinheit, Masse) Then
                SaveArtikel(ArtNr, WNr, WBez, Verfahren, Ursprungsland, Region)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Counts marked invoices. KDNrAkt keeps that invoice's customer number only when exactly one
    ''' is marked, and only then is the mark-all button enabled.
    ''' </summary>
    Public Sub EnableMarkAllButton()
        Dim MarkCount As Integer = 0
        KDNrAkt = ""
        For i As Integer = 0 To dgvInvoices.Rows.Count - 1
            Dim WasMarked = CBoolean(dgvInvoices.Rows(i).Cells("Mark").Value)
            If WasMarked Then
                MarkCount += 1
                KDNrAkt = CString(dgvInvoices.Rows(i).Cells("Kundennummer").Value)
            End If
        Next
        If Not MarkCount = 1 Then KDNrAkt = ""
        Me.ToolStripButtonMarkAllInvoices.Enabled = (MarkCount = 1)
    End Sub

    ''' <summary>
    ''' Updates the article record when exactly one row has this number. Any other count, including
    ''' several rows, inserts a new record with an extra ID field. A blank or whitespace-only number
    ''' saves nothing.
    ''' </summary>
    Public Sub SaveArtikel(ByVal ArtNr As String, ByVal WNr As String, ByVal WBez As String, ByVal Verfahren As String, ByVal Ursprungsland As String, ByVal Region As String)
        Dim FldVal() As Type_FldVal
        Dim SortFlds() As Type_FldVal
        TypeFldVal_Set(SortFlds, "Artikelnummer", ArtNr)
        FldVal = Nothing
        TypeFldVal_Set(FldVal, "Artikelnummer", ArtNr)
        TypeFldVal_Set(FldVal, "Warennummer", WNr)
        TypeFldVal_Set(FldVal, "Warenbezeichnung", WBez)
        TypeFldVal_Set(FldVal, "Verfahren 1", Verfahren)
        TypeFldVal_Set(FldVal, "Ursprungsland", Ursprungsland)
        TypeFldVal_Set(FldVal, "Ursprungsbundesland", Region)
        If Trim(ArtNr) = "" Then Exit Sub
        Dim dt = Table_Select(conndata, "AESArtikel", False, Nothing, SortFlds, Nothing, Nothing)
        If dt.Rows.Count = 1 Then
            Dim ret As Integer = Table_RecUpdate(conndata, "AESArtikel", FldVal, SortFlds)
        Else
            TypeFldVal_Set(FldVal, "ID", Nothing, "TEXT")
            Dim ret As Object = Table_RecInsert(conndata, "AESArtikel", FldVal, True, False, glb_Par.RecMarkDefault)
        End If

    End Sub


    ''' <summary>
    ''' Refuses to condense when no position grid exists. Otherwise it condenses and then sets
    ''' SendungVerdichten.
    ''' </summary>
    Public Sub ListInvoicePosVerdichtet()
        If dgvInvoicePos Is Nothing Then
            ShowMessage("Bitte zuerst das Sendungsprotokoll festlegen")
            Exit Sub
        End If

        Verdichten()
        SendungVerdichten = True
    End Sub
    ''' <summary>
    ''' Always filters dtInvoiceCopy, so each new filter starts from the full list rather than the
    ''' previous result. Single quotes are doubled for the filter expression; for example, O'Br
    ''' becomes O''Br and matches names, places or customer numbers starting with it.
    ''' </summary>
    Public Sub FilterInvoice(ByVal txtFilter As String)
        Dim SortFlds = "Kundennummer ASC, Belegdatum DESC"
        Dim FilterFlds As String
        Dim FilterText As String = Replace(txtFilter, "'", "''")
        FilterFlds = "Name1 LIKE '" & FilterText & "%' OR " &
                     "Ort LIKE '" & FilterText & "%'  OR " &
                     "Kundennummer LIKE '" & FilterText & "%'"
        Me.dtInvoice = DataTable_Select(Me.dtInvoiceCopy, Nothing, FilterFlds, SortFlds, False)
        Me.dgvInvoices.DataSource = Me.dtInvoice
    End Sub

    ''' <summary>
    ''' Returns the document numbers of marked rows joined by commas without a trailing comma, such
    ''' as "1001,1002", or an empty string when none are marked.
    ''' </summary>
    Public Function GetInvoiceList() As String
        Dim InvList As String = ""
        For i = 0 To Me.dgvInvoices.Rows.Count - 1
            If CBoolean(Me.dgvInvoices.Rows(i).Cells("Mark").Value) Then
                If InvList <> "" Then InvList &= ","
                InvList &= CString(Me.dgvInvoices.Rows(i).Cells("Belegnummer").Value)
            End If
        Next
        Return InvList
    End Function

    ''' <summary>
    ''' Relies on EnableMarkAllButton having set KDNrAkt. It sets column 0 to True on every row with
    ''' that customer number.
    ''' </summary>
    Public Sub MarkAllInvoices()
        For i As Integer = 0 To dgvInvoices.Rows.Count - 1
            If CString(dgvInvoices.Rows(i).Cells("Kundennummer").Value) = KDNrAkt Then
                dgvInvoices.Rows(i).Cells(0).Value = True

            End If
        Next
    End Sub

    ''' <summary>
    ''' Groups consecutive rows whose VerdichtenNach field values match into one row of
    ''' dtInvoicePosVerd, and alternates the grid row colour per group. When the business type is at
    ''' position level, the field list switches to the variant that includes it.
    ''' </summary>
    Public Sub MarkGridLines(ByVal dt As DataTable)
        'Alle Zeilen bei gleichem Wen markieren
        If AdGAufPosEbene(dt, "Geschaeftsart") Then
            VerdichtenNach = VerdichtenNachMitAdG
        End If
        Dim VerdFlds() As String = VerdichtenNach.Split(","c)
        Dim LastVerdFldVal(VerdFlds.Length - 1) As String
        Dim VerdFldsVal(VerdFlds.Length - 1) As String
        Dim aktColor As Color = Color.LightGray

        Dim GesamtmassePos As Double = 0
        dtInvoicePosVerd = dt.Copy
        dtInvoicePosVerd.Rows.Clear()
        Dim drVerd = dtInvoicePosVerd.NewRow
        drVerd("HP") = False

        For j As Integer = 0 To VerdFlds.Length - 1
            LastVerdFldVal(j) = ""
        Next

        For iRow As Integer = 0 To dt.Rows.Count - 1
            Dim Neu As Boolean = False
            ' A row whose V column is false is treated as a main position and always starts a new
            ' group, even if its grouping values equal the previous row's.
            Dim HP As Boolean = Not CBoolean(dt.Rows(iRow)("V"))

            For j As Integer = 0 To VerdFlds.Length - 1
                Dim ColName As String = VerdFlds(j)

                ' Reihenfolge is skipped, so it never causes a group change; its slot in
                ' VerdFldsVal stays empty.
                If ColName <> "Reihenfolge" Then
                    VerdFldsVal(j) = CString(dt.Rows(iRow)(ColName))
                    Neu = Neu Or VerdFldsVal(j) <> LastVerdFldVal(j)
                End If
            Next

            ' On the first row all previous values are empty, so any non-empty grouping value
            ' starts a group and the colour turns from LightGray to White. For grouping values A,
            ' A, B, rows one and two are White and row three is LightGray.
            If Neu Or HP Then
                'Farbwechsel zwischen Grau, weiß
                'Farbe ändern, wenn neues Datenfeld
                'Zusammenfassung ausgeben, wenn HP
                If aktColor = Color.LightGray Then
                    aktColor = Color.White
                Else
                    aktColor = Color.LightGray
                End If

                ' Skipping this on row 0 prevents adding an empty group; each finished group is
                ' added only when the next one begins.
                If (Neu Or HP) And iRow > 0 Then
                    dtInvoicePosVerd.Rows.Add(drVerd)
                    drVerd = dtInvoicePosVerd.NewRow
                    drVerd("HP") = False
                End If
            End If

            For iCol As Integer = 0 To dt.Columns.Count - 1
                Dim dc = dt.Columns(iCol)
                Select Case dc.ColumnName
                    ' The description collects every row's Bezeichnung1, joined by ", ". Amount,
                    ' value, mass and quantity are summed, and HP stays True once any row has it.
                    ' StatVerfahren and all other columns take the last row's value.
                    Case "Warenbezeichnung"
                        If CString(drVerd(iCol)) <> "" Then drVerd(iCol) = CString(drVerd(iCol)) & ", "
                        drVerd(iCol) = CString(drVerd(iCol)) & CString(dt.Rows(iRow)("Bezeichnung1"))
                    Case "GesamtPreis", "Wert", "GesamtEigenmasse", "Menge"
                        Dim d = CDouble(drVerd(iCol)) + CDouble(dt.Rows(iRow)(iCol))
                        drVerd(iCol) = d
                    Case "StatVerfahren"
                        drVerd(iCol) = CInteger(dt.Rows(iRow)(iCol))
                    Case "HP"
                        Dim b As Boolean = CBoolean(dt.Rows(iRow)(iCol))
                        If b Then
                            drVerd(iCol) = True
                        End If
                    Case Else
                        drVerd(iCol) = CString(dt.Rows(iRow)(iCol))

                End Select
            Next
            ' Colours the grid row at the same index as dt, so the grid must show dt's rows in the
            ' same order.
            Me.dgvInvoicePos.Rows(iRow).DefaultCellStyle.BackColor = aktColor


            For j As Integer = 0 To VerdFlds.Length - 1
                LastVerdFldVal(j) = VerdFldsVal(j)
            Next
        Next
        ' Adds the last open group, which the loop never adds itself.
        dtInvoicePosVerd.Rows.Add(drVerd)
        Me.dgvInvoicePosVerd.DataSource = dtInvoicePosVerd

        Me.CheckWBezVerd()

    End Sub

    ''' <summary>
    ''' Clears both the AM and AMPositionen tables before adding one new header row with a fresh
    ''' MainID, so any positions already prepared are discarded. Positions must therefore be added
    ''' after this call.
    ''' </summary>
    Public Sub AddHeaderToAM(ByVal dt As DataTable, ByVal Idx As Integer, ByVal AdGAufPosEbene As Boolean)

        Me.MainID = MakeMainID(Lizenznummer, Now, 0)
        dsAM.Tables("AMPositionen").Rows.Clear()
        dsAM.Tables("AM").Rows.Clear()
        Dim drAM = Me.dsAM.Tables("AM").NewRow
        drAM("ID") = Me.MainID
        drAM("EmpfaengerLand") = dt.Rows(Idx)("Bestimmungsland")
        drAM("BestimmungsLand") = dt.Rows(Idx)("Bestimmungsland")
        drAM("EmpfaengerName") = dt.Rows(Idx)("Name1")
        drAM("EmpfaengerPlz") = dt.Rows(Idx)("Plz")
        drAM("EmpfaengerOrt") = dt.Rows(Idx)("Ort")
        drAM("EmpfaengerStrasse") = dt.Rows(Idx)("Strasse")
        ' The business type goes into the header only when it is not kept per position.
        If Not AdGAufPosEbene Then drAM("Art des Geschaefts") = dt.Rows(Idx)("Geschaeftsart")
        drAM("PartnerNr") = Me.Partnernummer
        drAM("Firmennummer") = Me.Firmennummer
        drAM("Zeit_angelegt") = Now()
        drAM("Zeit_geaendert") = Now()
        drAM("Zollstatus") = "--"
        drAM("User_angelegt") = Me.UserNr
        drAM("User_geaendert") = Me.UserNr
        Me.dsAM.Tables("AM").Rows.Add(drAM)
    End Sub

    Function GetPackArt(ByVal PackName As String) As DataTable
        Dim SortFlds() As Type_FldVal
        TypeFldVal_Set(SortFlds, "Verpackungsname", PackName)
        Dim dt As DataTable = Table_Select(Me.conndata, "Verpackungen", False, Nothing, SortFlds, Nothing, Nothing)
        Return dt
    End Function


    ''' <summary>
    ''' Maps each packing-list row's name to a package code and gross mass through Verpackungen,
    ''' where only a single match counts. It then merges rows with the same code and marking,
    ''' summing their counts.
    ''' </summary>
    Public Function MakePackModell(ByVal dtPL As DataTable, ByRef GesamtRohmasse As Double) As DataTable
        Dim dtPM As DataTable = dtPL.Copy()
        dtPM.Columns.Add("Pack-Art")
        dtPM.Columns.Add("Rohmasse")
        'den Namen in die Art übersetzen
        For iRow As Integer = 0 To dtPM.Rows.Count - 1
            Dim PackName As String = CString(dtPM.Rows(iRow)("Pack-Name"))
            Dim dtPackArt As DataTable = GetPackArt(PackName)
            If dtPackArt.Rows.Count = 1 Then
                dtPM.Rows(iRow)("Pack-Art") = dtPackArt.Rows(0)("Code")
                dtPM.Rows(iRow)("Rohmasse") = dtPackArt.Rows(0)("Rohmasse")
            End If
        Next
        Dim dtPM2 As DataTable = New DataTable()
        ' These columns are created as strings, so Anzahl is converted with CInteger before each
        ' addition.
        dtPM2.Columns.Add("Anzahl")
        dtPM2.Columns.Add("Packstückart")
        dtPM2.Columns.Add("Zeichen")
        Dim GesRohMasse As Double = 0
        For i As Integer = 0 To dtPM.Rows.Count - 1
            Dim Anz As Integer = CInteger(dtPM.Rows(i)("Pack-Anz"))
            Dim Art = CString(dtPM.Rows(i)("Pack-Art"))
            Dim Zeichen = CString(dtPM.Rows(i)("Pack-Kennzeichen"))
            ' Gross mass is unit mass times count and is totalled across all rows, merged or not.
            ' For example, rows of 2 and 3 packages of the same kind at 0.5 each give one row with
            ' Anzahl 5 and a total of 2.5.
            Dim PositionsRohMasse As Double = CDouble(dtPM.Rows(i)("Rohmasse")) * Anz
            Dim JaNa As Boolean = False
            ' A linear search of the rows already collected finds a matching kind and marking; the
            ' first match gets the count and the search stops.
            For j As Integer = 0 To dtPM2.Rows.Count - 1
                JaNa = CString(dtPM2.Rows(j)("Packstückart")) = Art And CString(dtPM2.Rows(j)("Zeichen")) = Zeichen
                If JaNa Then
                    'wenn bereits eingetragen, dann Anzahl ergänzen
                    dtPM2.Rows(j)("Anzahl") = CInteger(dtPM2.Rows(j)("Anzahl")) + Anz
                    Exit For
                End If
            Next
            If Not JaNa Then dtPM2.Rows.Add(Anz, Art, Zeichen)
            GesRohMasse += PositionsRohMasse
        Next
        GesamtRohmasse = GesRohMasse
        Return dtPM2
    End Function
End Class
