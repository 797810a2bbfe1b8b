' Prepares a copy of the export declaration data for sending, colours its customs status, and
' merges the rows of a positions grid. getChecked_AM copies List_Details and then overwrites,
' clears or derives header fields of table "AM" according to the Konstellation characters and the
' Anmeldeart letter code. dgv_CumulateRows takes the selected grid rows out and groups them by a
' concatenated key. For each group it calls InsertLine, which rounds the summed fields, fills the
' other columns and formula columns, and appends the row through dgv_AppendRow. SetNewID stamps a
' fresh ID into every row of List_Details except in edit mode, and Festwerte_Load writes the first
' configured default value into a header or position row.
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports RenroTor.WINModuleGlobals
Imports RenroTor.WinFunctions
Imports WeifenLuo.WinFormsUI.Docking
Imports GarlaVex.BrabevexEventLog
Imports iTextSharp.text.pdf
Imports iTextSharp.text


Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent


    ' ### Member variables:


    ' ###########################################################################################################
    ' ### Zollgut-Anmeldung ###
    ' ###########################################################################################################

    ' ### Dokument prüfen ###
    '
    Private Function getChecked_AM(ByRef ds As DataSet) As Boolean

        Dim Abfertigungsart As String
        Dim Bestimmungsland As String
        Dim Fehler As String
        Fehler = ""

        ' The caller receives this copy through the ByRef parameter, so every later call that
        ' passes ds changes only the copy and not List_Details.
        ds = List_Details.Copy

        dsClearErrProt(ds)

        ' Demo mode forces Konstellation "0000" and fixed offices, permit and loading place. Each
        ' value is written twice, into ds and through the overload without a DataSet. It then
        ' shows tree theme 2 and renames the nodes.
        If DemoMode = True Then
            Konstellation = "0000"
            ArtUeberfuehrung = "e"
            Subunternehmer = 0
            AnmelderNichtVertreten = 0
            AnmelderIstAusfuehrer = 0
            ShowAnmelderVerteter = False
            ShowAusfuehrer = False
            ShowSubunternehmer = False

            SetValue(ds, "AM", 0, "Konstellation", "0000")
            SetValue(ds, "AM", 0, "AnmelderTIN", "9002170")
            SetValue(ds, "AM", 0, "AnmelderZollNr", "1")
            SetValue(ds, "AM", 0, "Ausgangszollstelle", "DE005874")
            SetValue(ds, "AM", 0, "Ausfuhrzollstelle", "DE005866")
            SetValue(ds, "AM", 0, "Bewilligung", "DE5864ZA0084")
            SetValue(ds, "AM", 0, "Ladeort", "AA01")
            SetValue(ds, "AM", 0, "Ladeort Ort", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort PLZ", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Strasse", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Zusatz", DBNull.Value)
            SetValue(ds, "AM", 0, "Anmeldeart Ueberfuehrung", ArtUeberfuehrung)
            LoescheBeteiligter(ds, "Ausfuehrer")
            LoescheBeteiligter(ds, "Anmeldervertreter")
            LoescheBeteiligter(ds, "Subunternehmer")

            ' --- ¡Nur für Überprüfungsprozes! ---

            SetValue("AM", 0, "Konstellation", "0000")
            SetValue("AM", 0, "AnmelderTIN", "9002170")
            SetValue("AM", 0, "Ausgangszollstelle", "DE005874")
            SetValue("AM", 0, "Ausfuhrzollstelle", "DE005866")
            SetValue("AM", 0, "Bewilligung", "DE5864ZA0084")
            SetValue("AM", 0, "Ladeort", "AA01")
            SetValue("AM", 0, "Ladeort Ort", DBNull.Value)
            SetValue("AM", 0, "Ladeort PLZ", DBNull.Value)
            SetValue("AM", 0, "Ladeort Strasse", DBNull.Value)
            SetValue("AM", 0, "Ladeort Zusatz", DBNull.Value)
            SetValue("AM", 0, "Anmeldeart Ueberfuehrung", ArtUeberfuehrung)
            LoescheBeteiligter("Ausfuehrer")
            LoescheBeteiligter("Anmeldervertreter")
            LoescheBeteiligter("Subunternehmer")

            AktThema = 2
            TreeView_Show(2, False)

            RenameNodes(False)
        End If

        Dim FirmenNummer As String
        Dim AktKonstellation As String
        Dim PartnerNr As String
        Dim OEM_Kennung As String

        FirmenNummer = ""
        OEM_Kennung = ""
        PartnerNr = ""

        ' The three identifiers start empty and are filled ByRef, so the fields below are blank if
        ' the call leaves them unchanged.
        OEM_SetUserKennungen(FirmenNummer, OEM_Kennung, PartnerNr)

        glb_Par.Firmen_Nummer = FirmenNummer

        SetValue(ds, "AM", 0, "Username", OEM_Kennung)
        SetValue("AM", 0, "Username", OEM_Kennung)

        SetValue(ds, "AM", 0, "Firmennummer", FirmenNummer)
        SetValue("AM", 0, "Firmennummer", FirmenNummer)

        SetValue(ds, "AM", 0, "Zollstatus", "--")
        SetValue("AM", 0, "Zollstatus", "--")

        SetValue(ds, "AM", 0, "PartnerNr", PartnerNr)
        SetValue("AM", 0, "PartnerNr", PartnerNr)

        ds.Tables("AM").Rows(0)("Anzahl Verschluesse") = DBNull.Value

        ' The position count is the row count of AMPositionen, so five position rows give "Anzahl
        ' Positionen" = 5.
        ds.Tables("AM").Rows(0)("Anzahl Positionen") = ds.Tables("AMPositionen").Rows.Count

        ' Konstellation needs at least three characters for the Substring calls below, which
        ' otherwise throw ArgumentOutOfRangeException; the fourth character is not read in this
        ' method.
        AktKonstellation = GetValue(ds, "AM", 0, "Konstellation")

        ' ### Plausibilisierung der Firma als Anmelder, Ausfuehrer
        ' ### und Subunternehmer.

        CheckBeteiligter(ds, "Anmelder")

        ' ZollNr is 0 for an empty TIN and 1 otherwise. Placeholder TINs starting with "#" are
        ' cleared further below, which also sets their ZollNr back to 0.
        If GetValue(ds, "AM", 0, "AnmelderTIN") = "" Then
            SetValue(ds, "AM", 0, "AnmelderZollNr", 0)
        Else
            SetValue(ds, "AM", 0, "AnmelderZollNr", 1)
        End If

        If GetValue(ds, "AM", 0, "AusfuehrerTIN") = "" Then
            SetValue(ds, "AM", 0, "AusfuehrerZollNr", 0)
        Else
            SetValue(ds, "AM", 0, "AusfuehrerZollNr", 1)
        End If

        If GetValue(ds, "AM", 0, "SubunternehmerTIN") = "" Then
            SetValue(ds, "AM", 0, "SubunternehmerZollNr", 0)
        Else
            SetValue(ds, "AM", 0, "SubunternehmerZollNr", 1)
        End If

        If GetValue(ds, "AM", 0, "AnmeldervertreterTIN") = "" Then
            SetValue(ds, "AM", 0, "AnmeldervertreterZollNr", 0)
        Else
            SetValue(ds, "AM", 0, "AnmeldervertreterZollNr", 1)
        End If

        ' ### Logik je nach angegebener Konstellation
        '
        If AktKonstellation.Substring(0, 1) = "0" Then
            LoescheBeteiligter(ds, "Ausfuehrer")
        Else
            CheckBeteiligter(ds, "Ausfuehrer")
        End If

        If AktKonstellation.Substring(1, 1) = "0" Then
            LoescheBeteiligter(ds, "Anmeldervertreter")
        Else
            CheckBeteiligter(ds, "Anmeldervertreter")
        End If

        If AktKonstellation.Substring(2, 1) = "0" Then
            LoescheBeteiligter(ds, "Subunternehmer")
        Else
            CheckBeteiligter(ds, "Subunternehmer")
        End If

        ' ### Platzhalter-Eingaben im Bereich Beteiligte entfernen
        '
        If GetValue(ds, "AM", 0, "AnmelderTIN").StartsWith("#") Then SetValue(ds, "AM", 0, "AnmelderTIN", DBNull.Value) : SetValue(ds, "AM", 0, "AnmelderZollNr", 0)
        If GetValue(ds, "AM", 0, "AusfuehrerTIN").StartsWith("#") Then SetValue(ds, "AM", 0, "AusfuehrerTIN", DBNull.Value) : SetValue(ds, "AM", 0, "AusfuehrerZollNr", 0)
        If GetValue(ds, "AM", 0, "SubunternehmerTIN").StartsWith("#") Then SetValue(ds, "AM", 0, "SubunternehmerTIN", DBNull.Value) : SetValue(ds, "AM", 0, "SubunternehmerZollNr", 0)
        If GetValue(ds, "AM", 0, "AnmeldervertreterTIN").StartsWith("#") Then SetValue(ds, "AM", 0, "AnmeldervertreterTIN", DBNull.Value) : SetValue(ds, "AM", 0, "AnmeldervertreterZollNr", 0)

        ' The letter code decides which header fields survive. For "d", the eAM office and the
        ' Gestellung window are kept, but Ladeort and Bewilligung are cleared because "d" is
        ' neither "e" nor "f".
        Abfertigungsart = GetValue(ds, "AM", 0, "Anmeldeart Ueberfuehrung")
        Dim bErdOelGas As Boolean = Abfertigungsart = "b" Or Abfertigungsart = "d" Or Abfertigungsart = "f"
        If bErdOelGas = False Then SetValue(ds, "AM", 0, "Ausfuhrzollstelle eAM", DBNull.Value)

        If Abfertigungsart <> "c" And Abfertigungsart <> "d" Then
            SetValue(ds, "AM", 0, "Gestellung Anfang", DBNull.Value) 'ggf. spaeter
            SetValue(ds, "AM", 0, "Gestellung Ende", DBNull.Value) 'ggf. spaeter
        End If

        If Abfertigungsart = "g" Or Abfertigungsart = "i" Then
            ' For codes "g" and "i" the export office is taken from Ausgangszollstelle, read
            ' through the overload without ds rather than from the copy.
            SetValue(ds, "AM", 0, "Ausfuhrzollstelle", GetValue("AM", 0, "Ausgangszollstelle"))
            SetValue(ds, "AM", 0, "Bewilligung", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Ort", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Zusatz", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Strasse", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort PLZ", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort PLZ", DBNull.Value)
            SetValue(ds, "AM", 0, "Verkehrszweig Inland", DBNull.Value)

        End If

        ' Only "e" and "f" keep the Ladeort code and Bewilligung, without address parts; all other
        ' codes lose the code and the permit.
        If Abfertigungsart = "e" Or Abfertigungsart = "f" Then
            SetValue(ds, "AM", 0, "Ladeort Ort", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort PLZ", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Strasse", DBNull.Value)
            SetValue(ds, "AM", 0, "Ladeort Zusatz", DBNull.Value)
        Else
            SetValue(ds, "AM", 0, "Ladeort", DBNull.Value)
            SetValue(ds, "AM", 0, "Bewilligung", DBNull.Value)
        End If

        ' Incoterm is also read without ds: "XXX" keeps the free text and drops the place, any
        ' other value keeps the place and drops the text.
        If GetValue("AM", 0, "Incoterm") = "XXX" Then
            SetValue(ds, "AM", 0, "Lieferbedingung Ort", DBNull.Value)
        Else
            SetValue(ds, "AM", 0, "Lieferbedingung Text", DBNull.Value)
        End If

        Bestimmungsland = GetValue(ds, "AM", 0, "Bestimmungsland")

        ' Setzen der Anmeldeart Ausfuhr
        '
        SetValue(ds, "AM", 0, "Anmeldeart Ausfuhr", GetAnmeldeArt(Bestimmungsland))

        SetValue(ds, "AM", 0, "Anzahl Verschluesse", DBNull.Value)

        If GetValue(ds, "AM", 0, "EmpfaengerTIN").StartsWith("#") Then
            SetValue(ds, "AM", 0, "EmpfaengerTIN", DBNull.Value)
        End If

        ' This check runs last so that in AM_ERGAUSSERHALB mode it overrides the values set above
        ' for both Anmeldeart fields and Konstellation.
        If AMSearchMode = WinAESAssist.MODE.AM_ERGAUSSERHALB Then
            SetValue(ds, "AM", 0, "Anmeldeart Ueberfuehrung", DBNull.Value)
            SetValue(ds, "AM", 0, "Anmeldeart Ausfuhr", DBNull.Value)
            SetValue(ds, "AM", 0, "Konstellation", DBNull.Value)
        End If

        ' The function returns True on every path; callers get the prepared data only through ds.
        Return True


    End Function

    ''' <summary>
    ''' Maps a status code to a label background; the foreground is always black, and any code not
    ''' listed, like "37", stays white.
    ''' </summary>
    Private Sub colorZollStatus( _
     ByVal Zollstatus As String, _
     ByRef ForeColor As System.Drawing.Color, _
     ByRef BackColor As System.Drawing.Color)


        ForeColor = Drawing.Color.Black
        BackColor = Drawing.Color.White

        Select Case Zollstatus
            Case "01", "04" ' Orange
                BackColor = Drawing.Color.Orange

            Case "02", "06", "05" ' Gelb
                BackColor = Drawing.Color.Yellow

            Case "11", "13", "15", "36" ' Rot
                BackColor = Drawing.Color.Red

            Case "38", "99" ' Hellblau
                BackColor = Drawing.Color.LightBlue

            Case "37" ' Weiß
                BackColor = Drawing.Color.White

            Case "--" ' Hellgrau: Initialisierung
                BackColor = Drawing.Color.LightGray

            Case "00", "03" ' Weizen
                BackColor = Drawing.Color.Wheat

            Case "16", "30", "31", "32", "33", "35" ' Hellgrün
                BackColor = Drawing.Color.LightGreen

        End Select

    End Sub

    ''' <summary>
    ''' The grid's DataSource must be a DataTable, and Vals must hold at least ColumnCount entries
    ''' in grid column order; cells are matched to table columns by grid column name.
    ''' </summary>
    Private Sub dgv_AppendRow(ByVal dgv As DataGridView, ByVal Vals() As Object)
        ' 1. Fülle die Tabelle
        '
        Dim dt As DataTable
        Dim dr As DataRow
        Dim c As Int32

        dt = dgv.DataSource

        dr = dt.NewRow

        For c = 0 To dgv.ColumnCount - 1
            ' Vals = Nothing appends a row in which every column is DBNull.
            If Vals Is Nothing Then
                ' ### Lösch-Modus ###
                '
                dr.Item(dgv.Columns(c).Name) = DBNull.Value
            Else
                ' Blank or whitespace-only values become DBNull, so "  " is stored as null while 0
                ' is kept because its text "0" is not empty.
                If CString(Vals(c)).Trim <> "" Then
                    dr.Item(dgv.Columns(c).Name) = Vals(c)
                Else
                    dr.Item(dgv.Columns(c).Name) = DBNull.Value
                End If
            End If
        Next
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Builds one merged row in Vals and appends it; LineIdx is the dt_cumul row used as template
    ''' (negative skips copying), and Verdichtung is the number of rows merged.
    ''' </summary>
    Private Sub InsertLine( _
                ByVal dgv As DataGridView, _
                ByVal SumFields As String(), _
                ByVal SumFieldsStellen As Int32(), _
                ByVal CumulFields As String(), _
                ByVal ReplaceFields As String(), _
                ByVal Vals() As Object, _
                ByVal dt_cumul As DataTable, _
                ByVal LineIdx As Int32, _
                ByVal Verdichtung As Int32)

        If LineIdx >= 0 Then
            ' ##############################################
            ' # Standard-Werte aus dt_cumul in die Spalten #
            ' ##############################################

            For c As Int32 = 0 To dt_cumul.Columns.Count - 1

                Dim FldName As String
                Dim Processed As Boolean

                FldName = dt_cumul.Columns(c).ColumnName.ToUpper

                Processed = False
                ' The sum-field match ignores case. Matching fields keep their accumulated total,
                ' rounded to the decimal count at the same index; every other column is
                ' overwritten with the template row's text.
                For I As Int32 = 0 To SumFields.Length - 1
                    Processed = (SumFields(I).ToUpper = FldName)
                    If Processed = True Then
                        ' ### Summenfelder auf die vorgegebenen Stellen runden ###
                        '
                        Vals(c) = Double_Round(CDouble(Vals(c)), SumFieldsStellen(I))
                        Exit For
                    End If
                Next

                If Processed = False Then Vals(c) = CString(dt_cumul.Rows(LineIdx).Item(c))

            Next

            ' ##################################################################
            ' # Standard-Werte aus dt_cumul in die Spalten Kopieren und Trimmen #
            ' ##################################################################

            For c As Int32 = 0 To CumulFields.Length - 1

                Dim FldName As String
                Dim ColIdx As Int32

                FldName = CumulFields(c)
                ColIdx = dgv.Columns(FldName).Index

                Vals(ColIdx) = CString(dt_cumul.Rows(LineIdx).Item(FldName)).Trim

            Next

        End If

        ' ######################################
        ' # Formeln (Standard-Wert berechnen)  #
        ' ######################################

        For I As Int32 = 0 To ReplaceFields.Length - 1

            Dim strFormelWert As String
            Dim FldName As String
            Dim ColIdx As Int32
            Dim Teile() As String
            Dim FldVal As String
            Dim strFormelOne As String

            strFormelWert = ReplaceFields(I)

            Teile = strFormelWert.Split("^"c)

            FldName = Teile(0)
            ColIdx = dgv.Columns(FldName).Index

            FldVal = CString(Vals(ColIdx)).Trim

            Dim c As Int32
            Dim bFertig As Boolean

            c = 0: bFertig = False


            ' Formulas are applied when more than one row was merged or the column is still empty;
            ' a single row with its own value keeps it.
            If Verdichtung > 1 Or FldVal = "" Then
                Do

                    c += 1
                    strFormelOne = ExtractItem(c, strFormelWert, "^", True)

                    Vals(ColIdx) = FormelWerte(dt_cumul, LineIdx, strFormelOne, False, 0, 0, Nothing)

                    ' Schleife beenden, wenn:
                    ' 1) das neue Ergebnis nicht leer ist (oder)
                    ' 2) letze Kondition erreicht
                    '
                    If CString(Vals(ColIdx)).Trim <> "" Or c = Teile.Length - 1 Then bFertig = True

                Loop Until bFertig

            End If

        Next

        ' The W(2006) column always gets a new value from GetNextPosID, whatever the template row
        ' held.
        Vals(dgv.Columns(W(2006)).Index) = GetNextPosID()
        dgv_AppendRow(dgv, Vals)

    End Sub

    ''' <summary>
    ''' Removes either the selected rows or, with OnlySelected False, all rows after selecting them;
    ''' the uncommitted new row is never removed.
    ''' </summary>
    Private Sub dgv_DeleteRows(ByVal dgv As DataGridView, ByVal OnlySelected As Boolean)

        ' ### Markierte Zeilen des DataGridViews löschen ###
        '
        Dim dgvRow As DataGridViewRow

        If dgv Is Nothing Then Exit Sub
        If dgv.Rows.Count = 0 Then Exit Sub

        Try

            If OnlySelected = False Then
                dgv.SelectAll()
            End If

            For Each dgvRow In dgv.SelectedRows
                If dgvRow.IsNewRow = False Then dgv.Rows.Remove(dgvRow)
            Next

            ' Committing List_Details makes the removals permanent as its current state; any
            ' exception in this block is swallowed, and the method returns silently.
            List_Details.AcceptChanges()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the selected grid rows with one row per group of equal key fields, summing the four
    ''' quantity and value columns.
    ''' </summary>
    Private Sub dgv_CumulateRows(ByVal dgv As DataGridView)

        List_Details.AcceptChanges()
        Dim StrFldNamesToExtract As String()

        Dim StrFldNamesToSum As String()
        Dim StrFldNamesToUnique As String()

        Dim StrFldNamesToReplace As String()
        Dim dt_cumul As DataTable
        Dim dt_output As DataTable
        Dim FldValList As GarlaVex.COMModuleGlobals.Type_FldVal()
        Dim CumulKeys As String
        Dim Key As String
        Dim KeySearch As String
        Dim Row As Int32
        Dim StellenToSum As Int32()
        Dim Vals As Object()
        Dim LineIdx As Int32
        Dim I As Int32
        Dim c As Int32
        Dim c_neu As Int32
        Dim r As Int32
        Dim r_neu As Int32

        ' ### Falls kein Selektor (Header) vorhanden ist, markieren wir ALLE Zeilen ###
        '
        If dgv.SelectedRows.Count = 0 Then
            For Each dgvRow As DataGridViewRow In dgv.Rows
                dgvRow.Selected = True
            Next
        End If

        ' The rows are copied out before dgv_DeleteRows removes the selected ones, so the copy is
        ' the only source for the rebuilt rows.
        dt_cumul = WINModuleGlobals.DataTable_FromDataGridView(dgv, True)

        dgv_DeleteRows(dgv, True)

        ZuSpeichern = True
        ControlMenuItems()

        ' ### SELECT alles auf Grund der StringFields in dt_cumul Raus setzen. ###
        '
        StrFldNamesToExtract = New String() {"Warennummer", "Warennummer_TARIC", "Warennummer_Zusatz1", "Warennummer_Zusatz2", "Warennummer_nat", "Verfahren 1", "Verfahren 2", _
                                             "Ursprungsbundesland", _
                                             "Vorpapierart"}

        StrFldNamesToSum = New String() {"Statistischer Wert", "Statistische Menge", "Eigenmasse", "Rohmasse"}
        StrFldNamesToReplace = New String() {"Artikelnummer^%{verdichtet}%", _
                                             "Warenbezeichnung^=0|Warenbezeichnungen|Text|Kürzel([Warennummer];')^=1|Warenbezeichnung|Bezeichnung|Code([Warennummer];')"}
        ' Only the first four entries are used, paired by index with the sum fields: Statistischer
        ' Wert 2 places, Statistische Menge 0, Eigenmasse 3, Rohmasse 3.
        StellenToSum = New Int32() {2, 0, 3, 3, 3, 3}

        FldValList = Nothing
        For I = 0 To StrFldNamesToExtract.Length - 1
            TypeFldVal_Set(FldValList, StrFldNamesToExtract(I))
        Next

        dt_output = DataTable_Select(dt_cumul, Nothing, Nothing, FldValList, False)

        ' 2007-02-22
        ' ### Summenfelder summieren und Feldinhalte abspeichern,
        ' ### um an der richtigen Stelle in eine Zeile hinzuzufügen

        CumulKeys = ""
        Key = ""
        LineIdx = 0
        ReDim Vals(dgv.Columns.Count - 1)

        ' Rows are merged only when the same key appears in consecutive dt_output rows, because
        ' each key is compared only with the previous one.
        For Row = 0 To dt_output.Rows.Count - 1

            Key = ""
            For c_neu = 0 To StrFldNamesToExtract.Length - 1
                Key = Key & CString(dt_output.Rows(Row).Item(StrFldNamesToExtract(c_neu))).Trim
            Next

            ' ### Leere Reihen nicht hinzufügen ###
            '
            If Key = "" Then Continue For

            ' For rows A, A, B: the first A starts the group (LineIdx 1), and the second adds its
            ' sums (LineIdx 2). B flushes the group with the second A as template and Verdichtung
            ' 2, then starts a new group with B's own values.
            If Key <> CumulKeys And LineIdx > 0 Then

                ' 2007-02-22
                ' Neue Zeile anlegen und die gesammelte Daten eintragen

                InsertLine(dgv, StrFldNamesToSum, StellenToSum, StrFldNamesToExtract, StrFldNamesToReplace, Vals, dt_output, Row - 1, LineIdx)

                ' ### Werte neu aufsetzen ###
                '
                LineIdx = 1
                ReDim Vals(dgv.Columns.Count - 1)

                For c_neu = 0 To StrFldNamesToSum.Length - 1
                    r_neu = dgv.Columns.Item(StrFldNamesToSum(c_neu)).Index
                    Vals(r_neu) = Double_Round(CDouble(dt_output.Rows(Row)(StrFldNamesToSum(c_neu))), StellenToSum(c_neu))
                Next
            Else

                ' The first row of the whole run also ends up here, because LineIdx is still 0.
                ' Adding to an empty Vals slot starts the total from that row, so Eigenmasse 1.5
                ' and 2.25 give 3.75.
                LineIdx += 1

                ' 2007-02-22
                ' ### Summen-Felder sicher addieren ###

                For c_neu = 0 To StrFldNamesToSum.Length - 1
                    r_neu = dgv.Columns.Item(StrFldNamesToSum(c_neu)).Index
                    Vals(r_neu) += Double_Round(CDouble(dt_output.Rows(Row)(StrFldNamesToSum(c_neu))), StellenToSum(c_neu))
                Next

            End If

            CumulKeys = Key

        Next

        ' 2007-02-22
        ' Neue Zeile anlegen und die gesammelte Daten eintragen

        InsertLine(dgv, StrFldNamesToSum, StellenToSum, StrFldNamesToExtract, StrFldNamesToReplace, Vals, dt_output, dt_output.Rows.Count - 1, LineIdx)

        ' AnzPos follows the new grid row count before the input list is saved to AutoSavePath.
        AnzPos = dgv.Rows.Count

        dsInputList_Add(AutoSavePath)

    End Sub

    Private Sub DisplayZollStatus()

        ' The label properties are passed ByRef; Visual Basic writes the values back to the
        ' properties when the call returns.
        colorZollStatus(aktZollstatus, lblStatus.ForeColor, lblStatus.BackColor)
        lblStatus.Text = Zollstatus_GetText(aktZollstatus)

        If aktZollstatus = "--" Then
            If DemoMode = True Then lblStatus.Text += " (Demo-Modus)"
        End If

        ' ShowMode replaces the text but keeps the colours chosen above.
        If ShowMode Then
            lblStatus.Text = "Externer Vorgang"
        End If

    End Sub

    ''' <summary>
    ''' Outside AM_EDIT mode, a new ID is generated from the current time and written into every row
    ''' of every table in List_Details.
    ''' </summary>
    Private Function SetNewID(ByVal OldID As String) As String

        ' ### 2007.01.16
        ' ### Neue Logik
        ' ### Beim EDIT ändern wir nichts an der ID
        ' ### sonst erstellen wir immer eine neue Id,
        ' ### weil es um ein neus Dokument geht
        '
        If AMSearchMode = MODE.AM_EDIT Then Return OldID

        Dim NewID As String

        NewID = Field_GetTextAutoID(Now, 0)

        For t As Int32 = 0 To List_Details.Tables.Count - 1

            For r As Int32 = 0 To List_Details.Tables(t).Rows.Count - 1
                ' The "AM" table gets the ID in W(2006); every other table gets it in W(2078), and
                ' most also in W(2065).
                If List_Details.Tables(t).TableName.ToUpper = "AM" Then
                    List_Details.Tables(t).Rows(r).Item(W(2006)) = NewID
                Else
                    List_Details.Tables(t).Rows(r).Item(W(2078)) = NewID

                    Select Case List_Details.Tables(t).TableName.ToLower

                        ' 2014.02.18: PositionenVorpapier, PositionenUnterlagen und PositionenContainer werden zukünftig
                        '             wieder in der Positionentabelle selbst geführt. Das Feld PosGlobalID bleibt leer

                        Case "ampositionenpackstuecke"
                        Case "ampositionenvorpapier"
                            Continue For
                        Case "ampositionenunterlagen"
                            Continue For
                        Case "ampositionencontainer"
                            Continue For

                        Case Else
                            List_Details.Tables(t).Rows(r).Item(W(2065)) = NewID
                    End Select

                End If
            Next

        Next

        Return NewID


    End Function

    ''' <summary>
    ''' Writes defaults from List_Fields rows with a non-empty Standardwert whose table name and
    ''' mask name both match, ignoring case.
    ''' </summary>
    Private Sub Festwerte_Load(ByVal TblNameToLoad As String, ByVal Pos As Int32)

        ' In modes other than new, ERGAUSSERHALB or IMPORTRG, header defaults (Pos 0) are skipped
        ' and only position defaults are loaded.
        If AMSearchMode <> MODE.AM_NEW And _
            AMSearchMode <> MODE.AM_ERGAUSSERHALB And _
            AMSearchMode <> MODE.AM_IMPORTRG And _
             Pos = 0 Then Exit Sub

        Dim drsF As DataRow()
        drsF = List_Fields.Select("Standardwert <> ''")

        For i As Int32 = 0 To drsF.Length - 1

            Dim FldName As String
            Dim AppDBValue As String

            FldName = CString(drsF(i).Item(W(2088))).ToUpper     ' Tabellennamen
            Dim MaskenName As String
            MaskenName = CString(drsF(i).Item(W(2014))).ToUpper     ' Maskentabellennamen

            ' ### Ersten Wert der Standardwert-Liste übernehmen
            '
            If FldName = TblNameToLoad.ToUpper And FrmName.ToUpper = MaskenName Then
                ' Only the first "|"-separated item is used, so a Standardwert of "DE|AT" sets
                ' "DE". The value is passed through CutDBVal with the target column from W(2032).
                AppDBValue = CutDBVal(drsF(i).Item(W(2032)), ExtractItem(0, CString(drsF(i).Item("Standardwert")), "|", True).Trim)
                ' Pos 0 targets the single header row; Pos n targets row n-1, and a Pos beyond the
                ' row count, such as 3 with two rows, writes nothing.
                If Pos = 0 Then
                    List_Details.Tables(TblNameToLoad).Rows(0).Item(drsF(i).Item(W(2032))) = AppDBValue
                ElseIf Pos <= List_Details.Tables(FldName).Rows.Count Then
                    List_Details.Tables(FldName).Rows(Pos - 1).Item(drsF(i).Item(W(2032))) = AppDBValue
                End If
            End If
        Next
    End Sub

End Class
