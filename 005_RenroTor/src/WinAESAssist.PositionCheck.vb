' Validates one goods position of a declaration held in the DataSet f.List_Details and shows the
' result in the tree view and in an error grid. CheckPos2 reads the position row and its package
' sub-rows and first clears stale entries with Field_RemoveError. It then records each failure
' through Field_UpdateErrorProtokoll; in CheckModeShort it jumps to Ende at the first failure, and
' every check that gets past the row-count guard ends with ShowAnzError. The RenameNode* routines
' rebuild tree captions from current field values, store per-topic results in ThemaKorrekt3 and
' ThemaFullname, and colour nodes red or black; RenameNodeWare combines the stored position
' results through AllPosOK. The SetValue, GetValue and CheckValue overloads wrap cell access on
' f.List_Details or on a DataSet passed in.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.Runtime.InteropServices

Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ' Indizes des Themas

    ' Rückgabe: True:OK
    ' Präfix max. 3 Stellen
    Private Function CheckPos2(ByVal PosNr As Integer, ByVal TblName As String, ByVal GridLoaded As Boolean) As Boolean
        ' PosNr is 1-based: every table access below uses PosNr - 1 as the row index, while the
        ' error protocol receives PosNr itself.
        Dim KonvOk As Boolean
        Dim ok As Boolean = False
        Dim i As Integer
        Dim AnzPackGesamt As Integer

        ' In this search mode no check runs and the position counts as correct.
        If AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            CheckPos2 = True
            Exit Function
        End If

        ' Zero or negative position numbers mean there is nothing to check and are reported as OK.
        If PosNr < 1 Then
            CheckPos2 = True
            Exit Function
        End If

        ' And binds tighter than Or, so this reads (AMLocked And Not ErgaenzendeAnmeldung) Or Not
        ' AMGeladen Or Not EnableCheck. A locked declaration is still checked when it is
        ' supplementary, while an unloaded declaration or disabled checking always skips.
        If AMLocked And Not ErgaenzendeAnmeldung Or Not AMGeladen Or Not EnableCheck Then
            CheckPos2 = True
            Exit Function
        End If

        If f.List_Details Is Nothing Then Return True
        ' AnzCheck counts only the checks that got past the guards above.
        AnzCheck = AnzCheck + 1

        ' Removes earlier entries keyed by the three-digit position, e.g. PosNr 7 gives "007", so
        ' messages from a previous run do not pile up.
        Field_RemoveError(PosNr.ToString("000"))

        ' Gesamtzahl Packstücke prüfen:
        Field_RemoveError("Gesamtanzahl Packstücke", 0, 0, "8022")
        ' The package total belongs to the whole declaration, so it is cleared and raised again
        ' with row 0 on every position check; a total of zero or less records 8022 but leaves ok
        ' unchanged.
        AnzPackGesamt = GetAnzPackGesamt()
        If AnzPackGesamt <= 0 Then
            Field_UpdateErrorProtokoll("AM", "Gesamtanzahl Packstücke", "", 0, 0, "8022", "")
        End If

        ' Comes after the package total, so a position number beyond the row count still refreshes
        ' that declaration-level message, then returns True without calling ShowAnzError.
        If PosNr > f.List_Details.Tables("AMPositionen").Rows.Count Then Return True


        ' Ursprungsbundesland
        Dim Ursprungsbundesland As String = GetValue("AMPositionen", PosNr - 1, "Ursprungsbundesland").Trim
        Dim Ursprungsland As String

        ok = True

        Ursprungsland = GetValue("AMPositionen", PosNr - 1, "Ursprungsland").Trim
        ' The country is optional here: an empty value skips both its validation and the state
        ' override.
        If Ursprungsland <> "" Then

            ' VB's And evaluates both operands, so ErrMeld runs even when ok is already False and
            ' every field still records its message in full mode.
            ok = ok And ErrMeld("Ursprungsland", Ursprungsland, PosNr, 0)
            ' Same pattern throughout: in short mode the first failure jumps to Ende, otherwise
            ' checking continues so that all messages are collected.
            If CheckModeShort And Not ok Then GoTo Ende

            If ok Then
                ' Any valid country other than DE (compared case-insensitively) forces the state
                ' of origin to "99". It is written to the data row and to the visible control, so
                ' the later Ursprungsbundesland checks see the overwritten value.
                If Ursprungsland.ToUpper <> "DE" Then
                    Ursprungsbundesland = "99"
                    f.List_Details.Tables("AMPositionen").Rows.Item(PosNr - 1).Item("Ursprungsbundesland") = Ursprungsbundesland
                    Dim ctl As Control = FindField("Ursprungsbundesland")
                    If ctl IsNot Nothing Then
                        ctl.Text = "99|Ausland"
                    End If
                End If
            End If
        End If

        Dim AnzPackst As Integer
        Dim AnzPackstGesamt As Integer
        AnzPackstGesamt = 0
        AnzPackst = 0


        ' Clears entries keyed by the position plus a slash, e.g. "007/", the prefix used for
        ' package sub-line messages.
        Field_RemoveError(PosNr.ToString("000") & "/")

        'Anzahl Packstücke prüfen:
        Field_RemoveError("Anzahl", PosNr, 0, "8017")
        ' ReadPos runs before the sub-lines of this position are fetched.
        ReadPos(PosNr)
        Dim dr() As DataRow = GetSubLines("AMPositionenPackstuecke", PosNr)
        If dr Is Nothing Then
            AnzPackstGesamt = 0
        Else
            AnzPackstGesamt = dr.Length
        End If

        If AnzPackstGesamt <= 0 Then
            Field_UpdateErrorProtokoll("AMPositionenPackstuecke", "Anzahl", "", PosNr, 0, "8017", "")
            ' Anzahl nicht ausgefüllt
            ok = False
            If CheckModeShort And Not ok Then GoTo Ende
        Else
            ' Sub-line numbers in the protocol are 1-based (i + 1). AnzPackstGesamt counts the
            ' rows, while AnzPackst sums their parsed quantities.
            For i = 0 To dr.Length - 1
                Dim AnzahlPack As String = CString(dr(i).Item("Anzahl")).Trim
                Dim Zeichen As String = CString(dr(i).Item("Zeichen")).Trim
                Dim Packstueckart As String = CString(dr(i).Item("Packstückart")).Trim

                ' Rows with Anzahl, Zeichen and Packstückart all empty are skipped and add nothing
                ' to AnzPackst.
                If AnzahlPack & Zeichen & Packstueckart = "" Then
                    Continue For
                End If
                Dim Anzahl As Integer = CInteger(AnzahlPack)

                ' CInteger kann nicht umgehen, wenn leergeschickt; dann ist Ergebnis 0
                If AnzahlPack = "" Then
                    ' After 8001 the checks below still run with Anzahl 0, so an empty quantity on
                    ' a generated package type also records 8020.
                    Field_UpdateErrorProtokoll("AMPositionenPackstuecke", "Anzahl", "", PosNr, i + 1, "8001", "")
                    ' Anzahl nicht ausgefüllt
                    ok = False
                    If CheckModeShort And Not ok Then GoTo Ende
                End If

                ' Generated types are the six fully generated ones plus NE, NF and NG. They need
                ' no Zeichen but must have a positive quantity.
                Dim GeneriertesPackstueck As Boolean = Packstueckart = "VQ" Or Packstueckart = "VG" Or Packstueckart = "VL" Or Packstueckart = "VR" Or Packstueckart = "VY" Or Packstueckart = "VO" Or Packstueckart = "NE" Or Packstueckart = "NF" Or Packstueckart = "NG"


                Dim VollGeneriertesPackstueck As Boolean = Packstueckart = "VQ" Or Packstueckart = "VG" Or Packstueckart = "VL" Or Packstueckart = "VR" Or Packstueckart = "VY" Or Packstueckart = "VO"
                ' For the six fully generated types the grid quantity is set to 1. While
                ' EnableCheck is False, any CheckPos2 call triggered by the cell change returns at
                ' once. The local Anzahl keeps the parsed text, so AnzPackst sums what was
                ' entered, not 1.
                If VollGeneriertesPackstueck Then
                    EnableCheck = False
                    If dgvPackstuecke IsNot Nothing Then
                        dgvPackstuecke.Rows(i).Cells("Anzahl").Value = 1
                    End If
                    EnableCheck = True
                End If

                ' A negative quantity on a generated type records both 8021 and 8020, e.g. -1 for
                ' type VQ.
                If Anzahl < 0 Then
                    Field_UpdateErrorProtokoll("AMPositionenPackstuecke", "Anzahl", "", PosNr, i + 1, "8021", "")
                    ok = False
                    If CheckModeShort And Not ok Then GoTo Ende
                End If

                If GeneriertesPackstueck And Anzahl <= 0 Then
                    Field_UpdateErrorProtokoll("AMPositionenPackstuecke", "Anzahl", "", PosNr, i + 1, "8020", "")
                    ok = False
                    If CheckModeShort And Not ok Then GoTo Ende
                End If

                ok = ok And ErrMeld("Packstückart", Packstueckart, PosNr, i + 1)

                If CheckModeShort And Not ok Then GoTo Ende

                If Zeichen = "" And Not GeneriertesPackstueck Then
                    Field_UpdateErrorProtokoll("AMPositionenPackstuecke", "Zeichen", "", PosNr, i + 1, "8018", "")
                    'Zeichen ist nicht ausgefüllt

                    ok = False
                    If CheckModeShort And Not ok Then GoTo Ende
                End If
                ' Example: two sub-lines with quantities 3 and 0 give AnzPackstGesamt 2 and
                ' AnzPackst 3.
                AnzPackst = AnzPackst + Anzahl
            Next i
        End If

        Dim Warennummer As String = GetValue("AMPositionen", PosNr - 1, "Warennummer").Trim

        Dim warTARIC As String = GetValue("AMPositionen", PosNr - 1, "Warennummer_TARIC").Trim
        Dim warNat As String = GetValue("AMPositionen", PosNr - 1, "Warennummer_nat").Trim
        Dim warZusatz1 As String = GetValue("AMPositionen", PosNr - 1, "Warennummer_Zusatz1").Trim
        Dim warZusatz2 As String = GetValue("AMPositionen", PosNr - 1, "Warennummer_Zusatz2").Trim

        Dim Warenbezeichnung As String = GetValue("AMPositionen", PosNr - 1, "Warenbezeichnung").Trim
        Dim Verfahren1 As String = GetValue("AMPositionen", PosNr - 1, "Verfahren 1").Trim
        Dim Verfahren2 As String = GetValue("AMPositionen", PosNr - 1, "Verfahren 2").Trim
        Dim EigenmasseStr As String = GetValue("AMPositionen", PosNr - 1, "Eigenmasse").Trim
        ' Masses are parsed as decimals and scaled by 1000 into whole numbers for the comparisons
        ' below, e.g. a parsed 12.5 becomes 12500.
        Dim Eigenmasse As Long = [CLong](Field_ToDouble(EigenmasseStr, KonvOk) * 1000)

        Dim RohmasseStr As String = GetValue("AMPositionen", PosNr - 1, "Rohmasse").Trim
        Dim Rohmasse As Long = [CLong](Field_ToDouble(RohmasseStr, KonvOk) * 1000)

        Dim statistischerWert As String = GetValue("AMPositionen", PosNr - 1, "Statistischer Wert").Trim
        Dim statistischeMenge As String = GetValue("AMPositionen", PosNr - 1, "Statistische Menge").Trim

        Dim Vorpapierart As String = GetValue("AMPositionen", PosNr - 1, "Vorpapierart").Trim
        ' Only a complete declaration makes these three fields mandatory; their content is
        ' validated further down.
        If VollstAnmeldung = True Then
            ok = ok And ErrMeldEmpty("Vorpapierart", Vorpapierart, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende

            ok = ok And ErrMeldEmpty("Ursprungsbundesland", Ursprungsbundesland, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende

            ok = ok And ErrMeldEmpty("Statistischer Wert", statistischerWert, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende
        End If


        ' ErrMeldEmpty only checks presence; Warennummer and Verfahren 1 are later also run
        ' through ErrMeld for their content.
        ok = ok And ErrMeldEmpty("Eigenmasse", EigenmasseStr, PosNr, 0)

        If CheckModeShort And Not ok Then GoTo Ende

        ok = ok And ErrMeldEmpty("Rohmasse", RohmasseStr, PosNr, 0)

        If CheckModeShort And Not ok Then GoTo Ende


        ok = ok And ErrMeldEmpty("Warennummer", Warennummer, PosNr, 0)
        If CheckModeShort And Not ok Then GoTo Ende

        ok = ok And ErrMeldEmpty("Warenbezeichnung", Warenbezeichnung, PosNr, 0)
        If CheckModeShort And Not ok Then GoTo Ende

        ok = ok And ErrMeldEmpty("Verfahren 1", Verfahren1, PosNr, 0)
        If CheckModeShort And Not ok Then GoTo Ende

        ok = ok And ErrMeld("Warennummer", Warennummer, PosNr, 0)
        If CheckModeShort And Not ok Then GoTo Ende


        ' The TARIC, national and two additional code fields are optional and are validated only
        ' when filled.
        If GetValue("AMPositionen", PosNr - 1, "Warennummer_TARIC").Trim <> "" Then
            ok = ok And ErrMeld("Warennummer_TARIC", warTARIC, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende
        End If

        If GetValue("AMPositionen", PosNr - 1, "Warennummer_nat").Trim <> "" Then
            ok = ok And ErrMeld("Warennummer_nat", warNat, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende
        End If

        If GetValue("AMPositionen", PosNr - 1, "Warennummer_Zusatz1").Trim <> "" Then
            ok = ok And ErrMeld("Warennummer_Zusatz1", warZusatz1, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende
        End If

        If GetValue("AMPositionen", PosNr - 1, "Warennummer_Zusatz2").Trim <> "" Then
            ok = ok And ErrMeld("Warennummer_Zusatz2", warZusatz2, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende
        End If

        ' Net mass above gross mass counts only when a gross mass exists: 12500 against 10000
        ' records 8013, while any net mass against gross 0 passes here.
        If (Eigenmasse > Rohmasse) And (Rohmasse > 0) Then
            ok = False
            Field_UpdateErrorProtokoll("AMPositionen", "Eigenmasse", Eigenmasse, PosNr, 0, "8013", "")

            If CheckModeShort And Not ok Then
                GoTo Ende
            End If
        End If
        ' A net mass of 0 or less after scaling records 8015, in addition to any message from the
        ' emptiness check above.
        If (Eigenmasse <= 0) Then
            ok = False
            Field_UpdateErrorProtokoll("AMPositionen", "Eigenmasse", Eigenmasse, PosNr, 0, "8015", "")
            'Keine Eigenmasse angegeben (Pos. #) 

            If CheckModeShort And Not ok Then
                GoTo Ende
            End If

        End If

        ' Package rows exist but their quantities sum to 0 while a gross mass is given, e.g. one
        ' row with quantity 0 and gross 5000: records 8023.
        If AnzPackstGesamt > 0 And AnzPackst = 0 And Rohmasse > 0 Then
            ok = False
            Field_UpdateErrorProtokoll("AMPositionen", "Rohmasse", Rohmasse, PosNr, 0, "8023", "")
            ' Masse bei Angabe von Packstücken (Pos. #) ungenau: Packstücke, aber keine Anzahl

            If CheckModeShort And Not ok Then
                GoTo Ende
            End If
        End If

        ' The reverse case: package quantities sum above 0 but the gross mass is 0, which records
        ' 8034.
        If AnzPackstGesamt > 0 And Rohmasse = 0 And AnzPackst > 0 Then
            ok = False
            Field_UpdateErrorProtokoll("AMPositionen", "Rohmasse", Rohmasse, PosNr, 0, "8034", "")
            ' Masse bei Angabe von Packstücken (Pos. #) ungenau: Anzahl, aber keine Packstücke

            If CheckModeShort And Not ok Then
                GoTo Ende
            End If
        End If

        ok = ok And ErrMeld("Verfahren 1", Verfahren1, PosNr, 0)
        If CheckModeShort And Not ok Then GoTo Ende

        If Verfahren2 <> "" Then
            ok = ok And ErrMeld("Verfahren 2", Verfahren2, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende
        End If

        If VollstAnmeldung = True Then
            ok = ok And ErrMeld("Ursprungsbundesland", Ursprungsbundesland, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende

            ok = ok And ErrMeld("VorpapierArt", Vorpapierart, PosNr, 0)
            If CheckModeShort And Not ok Then GoTo Ende

            ' The unit is looked up for the commodity code through connobj. Any result other than
            ' "-" requires a statistical quantity that is neither empty nor "0".
            Dim Masseinheit As String = ATLAS.GetWarennummerMasseinheit(connobj, Warennummer)
            If Masseinheit <> "-" And (statistischeMenge = "" Or statistischeMenge = "0") Then
                ok = False
                Field_UpdateErrorProtokoll("AMPositionen", "Statistische Menge", Warennummer, PosNr, 0, "8016", "")
                ' Statistische Menge muss angegeben werden, da die Warennummer eine Menge voraussetzt (Pos. #)

                If CheckModeShort And Not ok Then GoTo Ende
            End If

        End If

        ' With loaded grids, documents and previous documents are checked against them; otherwise
        ' only documents are checked, with Nothing. The calls run even when ok is already False.
        If GridLoaded Then
            ok = ok And CheckUnterlagen(PosNr, dgvUnterlagen)


            ok = ok And CheckVorpapiere(Vorpapierart, PosNr, dgvVorpapiere)

        Else
            ok = ok And CheckUnterlagen(PosNr, Nothing)
        End If

' Both short and full mode arrive here, so the error display is refreshed before ok is returned.
Ende:

        ShowAnzError()

        Return ok
    End Function

    ' Fehleranzahl im Caption von Menueeintrag "Meldungen" anzeigen
    Private Sub ShowAnzError()

        ' Writes the message count into the label, gives rows of the selected position sort key
        ' "A" and all others "B", then binds a sorted view so that the selected position's
        ' messages come first.
        Dim i As Integer

        If dtFehler Is Nothing Then Exit Sub
        ' Same lock rule as in CheckPos2: a locked declaration is not refreshed unless it is
        ' supplementary.
        If AMLocked And Not ErgaenzendeAnmeldung Then Exit Sub


        If lblError Is Nothing Then Exit Sub

        Dim anzErr As Integer = 0
        If dtFehler IsNot Nothing Then
            anzErr = dtFehler.Rows.Count
        End If
        lblError.Text = "Meldungen (" & anzErr.ToString & ")"

        Dim FldVal() As Type_FldVal
        For i = 0 To dtFehler.Rows.Count - 1
            ' The first "/"-separated part of Zeile is parsed as the position number, so messages
            ' for a position and its sub-lines share a key.
            Dim Pos As Integer = CInteger(ExtractItem(0, CString(dtFehler.Rows(i).Item("Zeile")), "/", True))
            If Pos = SelectedPos Then
                dtFehler.Rows(i).Item("Sortierung") = "A"
            Else
                dtFehler.Rows(i).Item("Sortierung") = "B"
            End If
        Next


        FldVal = Nothing
        ' Sorts by Sortierung, then Zeile, then Feldbezeichnung. AcceptChanges commits the
        ' Sortierung edits before DataTable_Select builds the grid source.
        TypeFldVal_Set(FldVal, "Sortierung")
        TypeFldVal_Set(FldVal, "Zeile")
        TypeFldVal_Set(FldVal, "Feldbezeichnung")

        dtFehler.AcceptChanges()
        dgvFehler.DataSource = DataTable_Select(dtFehler, , , FldVal, True)

        ' The position is parsed again from the bound grid, because after sorting its row order
        ' differs from dtFehler.
        For i = 0 To dgvFehler.Rows.Count - 1
            Dim Pos As Integer = CInteger(ExtractItem(0, CStr(dgvFehler.Rows(i).Cells("Zeile").Value), "/", True))
            If Pos = SelectedPos Then
                dgvFehler.Rows(i).Cells("Fehler").Style.BackColor = Color.LightYellow
            Else
                dgvFehler.Rows(i).Cells("Fehler").Style.BackColor = Color.White
            End If

            ' 09.11.2012
            If dgvFehler.Rows(i).Cells(3).Value = "INT_DAT_8009" Then
                ' Messages whose fourth column equals INT_DAT_8009 turn red, overriding the yellow
                ' or white set just above.
                dgvFehler.Rows(i).Cells("Fehler").Style.BackColor = Color.Red
            End If
        Next

        ' The current-message label is hidden only when there are no messages; otherwise its state
        ' is left as it is.
        If anzErr = 0 Then
            lblErrorAkt.Visible = False
            lblErrorAkt.Text = ""
        End If

        ' The grid sits directly below the label and keeps a height of at least 300, even when the
        ' form is shorter.
        dgvFehler.Top = lblErrorAkt.Top + lblErrorAkt.Height
        dgvFehler.Height = Math.Max(Me.Height - dgvFehler.Top, 300)

        ' With more than five messages the fourth row becomes selected.
        If dgvFehler.Rows.Count > 5 Then
            dgvFehler.Rows(3).Selected = True
        End If
    End Sub

    ' Ermittelt, ob alle Positionen OK oder fehlerhaft sind
    Private Function AllPosOK() As Boolean
        ' Positions occupy ThemaKorrekt3 from ThemaIndexPos1 to its end. The loop stops at the
        ' first False; with no position entries the result is True.
        Dim ok As Boolean = True
        Dim i As Integer
        ' ok wird sofort False, wenn eine Position nicht OK ist
        For i = ThemaIndexPos1 To ThemaKorrekt3.Length - 1
            ok = ok And ThemaKorrekt3(i)
            If Not ok Then Exit For
        Next

        Return ok
    End Function

    ' Node "Waren" entsprechend aktuellem Check kennzeichnen
    Private Sub RenameNodeWare()
        Dim n() As TreeNode

        ' Find searches all tree levels; no match or several matches leave the node colour
        ' unchanged.
        n = TreeView1.Nodes.Find("Waren", True)
        If n.Length <> 1 Then Exit Sub
        If AllPosOK() Then
            n(0).ForeColor = Color.Black
        Else
            n(0).ForeColor = Color.Red
        End If
    End Sub

    Private Sub RenameNodePosition2(ByVal Pos As Integer, ByVal ok As Boolean)

        Dim n() As TreeNode
        Dim N2 As String

        ' Position nodes are keyed "Pos. n". The caption gains the trimmed description in
        ' brackets, e.g. "Pos. 3 (text)", and stays bare when the description is empty.
        n = TreeView1.Nodes.Find("Pos. " & Pos.ToString, True)
        If n.Length = 1 Then

            N2 = "Pos. " & Pos.ToString
            Dim warenbez As String = CString(f.List_Details.Tables("AMPositionen").Rows(Pos - 1).Item("Warenbezeichnung")).Trim

            If warenbez <> "" Then
                N2 = N2 & " (" & warenbez & ")"
            End If

            n(0).Text = N2

            ' Position n is stored at ThemaIndexPos1 + n - 1, the range AllPosOK reads.
            ' ControlMenuItems runs after the stored values change.
            ThemaKorrekt3(ThemaIndexPos1 + Pos - 1) = ok
            ThemaFullname(ThemaIndexPos1 + Pos - 1) = n(0).Text
            ControlMenuItems()

            If ok Then
                n(0).ForeColor = Color.Black
            Else
                n(0).ForeColor = Color.Red
            End If
        End If

        ' Runs even when the position node is missing, so the Waren node follows the stored
        ' results.
        RenameNodeWare()
    End Sub

    Private Sub RenameNodeKonstellation2()
        Dim n() As TreeNode

        n = TreeView1.Nodes.Find("Konstellation", True)
        If n.Length <> 1 Then Exit Sub
        ' The construction topic always uses ThemaFullname slot 1.
        n(0).Text = "Konstellation (" & Konstellation & ")"
        ThemaFullname(1) = n(0).Text
    End Sub

    ' Keine Farbänderung
    Private Sub RenameNodeUeberfuehrung2()
        Dim n() As TreeNode

        n = TreeView1.Nodes.Find("Art der Überführung", True)
        If n.Length <> 1 Then Exit Sub
        ' The bracket opened here is closed below, after the optional date part.
        n(0).Text = "Art der Überführung (" & ArtUeberfuehrung
        If ArtUeberfuehrung = "c" Or ArtUeberfuehrung = "d" Then
            Dim dat As Date
            Dim datStr As String

            Dim dat2 As Date
            Dim datStr2 As String

            datStr = GetValue("AM", 0, "Gestellung Anfang")
            datStr2 = GetValue("AM", 0, "Gestellung Ende")
            ' If either stored date is not a valid date, both are reset to the defaults and read
            ' again, so CDate below works on the stored default values.
            If Not IsDate(datStr) Or Not IsDate(datStr2) Then
                SetGestellungDefault()

                SetValue("AM", 0, "Gestellung Anfang", dateGestellungVonDefault)
                SetValue("AM", 0, "Gestellung Ende", dateGestellungBisDefault)
                datStr = GetValue("AM", 0, "Gestellung Anfang")
                datStr2 = GetValue("AM", 0, "Gestellung Ende")
            End If
            dat = CDate(datStr)
            dat2 = CDate(datStr2)
            ' Start date and time plus end time only, e.g. start 3 June 08:05 and end 16:30 give
            ' "|3.6. 08.05-16:30".
            n(0).Text = n(0).Text & "|" & dat.Day & "." & dat.Month & ". " & dat.Hour.ToString("00") & "." _
                       & dat.Minute.ToString("00") & "-" & dat2.Hour.ToString("00") & ":" & dat2.Minute.ToString("00")
        End If
        n(0).Text = n(0).Text + ")"
        ' The transfer topic always uses ThemaFullname slot 2.
        ThemaFullname(2) = n(0).Text
    End Sub

    ' inkrementeller Aufruf
    Private Sub SetValue(ByVal ds As DataSet, ByVal TblName As String, ByVal RowIdx As Integer, ByVal FldName As String _
     , ByVal val As Object)
        If ds Is Nothing Then Exit Sub
        ' Only the DataSet is checked for Nothing; an unknown table, column or row index fails in
        ' the DataTable accessors.
        ds.Tables.Item(TblName).Rows.Item(RowIdx).Item(FldName) = val
    End Sub

    ' Direktzugriff
    Private Sub SetValue(ByVal TblName As String, ByVal RowIdx As Integer, ByVal FldName As String _
     , ByVal val As Object)
        If f.List_Details Is Nothing Then Exit Sub
        ' Same as the overload above, but always writes into f.List_Details.
        f.List_Details.Tables.Item(TblName).Rows.Item(RowIdx).Item(FldName) = val
    End Sub

    ' Rückgabe: Fehlermeldungsnummer
    Private Function CheckValue(ByVal ds As DataSet, ByVal TblName As String, ByVal RowIdx As Integer, ByVal FldName As String _
                        , ByVal CheckMatch As Boolean, ByVal CheckCode As Boolean, ByRef FeldInhalt As String) As String
        ' A locked declaration returns "0" without reading the field, so FeldInhalt keeps the
        ' caller's value.
        If AMLocked Then Return "0"
        If ds Is Nothing Then Return "?"
        ' The field's metadata row is looked up by name in f.List_Fields; "?" means either no
        ' DataSet or no metadata.
        Dim dr() As DataRow = f.List_Fields.Select("Feldname = '" & FldName & "'")
        If dr.Length = 0 Then Return "?"

        FeldInhalt = CString(ds.Tables.Item(TblName).Rows.Item(RowIdx).Item(FldName))
        ' A failed type match returns "8002" at once and skips the code check. Unlike the
        ' six-parameter GetValue, nothing is written to the protocol.
        If CheckMatch Then
            Dim FeldTyp As String
            FeldTyp = CString(dr(0).Item(W(2089)))
            If Not f.Field_CheckMatch(FeldInhalt, FeldTyp) Then
                Return "8002"
            End If
        End If

        If CheckCode Then
            Dim ptr() As GarlaVex.COMRessource = Nothing
            Dim ErrCode As String
            ErrCode = f.Field_CheckValue(FeldInhalt, dr(0), False, True, ptr)
            ' Field_CheckValue's code is returned unchanged; "0" means OK.
            Return ErrCode
        End If
        Return "0" ' OK
    End Function

    ' Rückgabe: FeldInhalt
    Private Function GetValue(ByVal TblName As String, ByVal RowIdx As Integer, ByVal FldName As String _
        ) As String
        ' A negative row returns an empty string instead of failing; a row index beyond the count
        ' is not guarded.
        If f.List_Details Is Nothing Then Return ""
        If RowIdx < 0 Then Return ""
        Return CString(f.List_Details.Tables.Item(TblName).Rows.Item(RowIdx).Item(FldName))
    End Function

    ' Rückgabe: FeldInhalt
    Private Function GetValue(ByVal ds As DataSet, ByVal TblName As String, ByVal RowIdx As Integer, ByVal FldName As String _
     ) As String
        ' Reads from the given DataSet instead of f.List_Details; no row index guard.
        If ds Is Nothing Then Return ""
        Return CString(ds.Tables.Item(TblName).Rows.Item(RowIdx).Item(FldName))
    End Function

    ' Rückgabe: FeldInhalt und Fehlerkonstante ("0": keine Ausgabe, falls leer)
    Private Function GetValue(ByVal TblName As String, ByVal RowIdx As Integer, ByVal FldName As String _
     , ByVal CheckMatch As Boolean, ByVal CheckCode As Boolean, ByRef FeldInhalt As String) As String
        ' Returns "" when no details are loaded and "?" when the field has no metadata; FeldInhalt
        ' is set only after both guards.
        If f.List_Details Is Nothing Then Return ""
        Dim dr() As DataRow = f.List_Fields.Select("Feldname = '" & FldName & "'")
        If dr.Length = 0 Then Return "?"

        FeldInhalt = CString(f.List_Details.Tables.Item(TblName).Rows.Item(RowIdx).Item(FldName))
        ' Clears earlier messages for this field and row before the checks below may add new ones.
        Field_RemoveError(FldName, RowIdx, 0, 0)
        If CheckMatch Then
            Dim FeldTyp As String
            FeldTyp = CString(dr(0).Item(W(2089)))
            If Not f.Field_CheckMatch(FeldInhalt, FeldTyp) Then
                ' A mismatch is logged only for non-empty content, so an empty field still returns
                ' "8002" but adds no message; this is the "0" case named in the header.
                If FeldInhalt <> "" Then Field_UpdateErrorProtokoll("AM", FldName, FeldInhalt, RowIdx, 0, "8002", "")
                Return "8002"
            End If
        End If

        If CheckCode Then
            Dim ptr() As GarlaVex.COMRessource = Nothing
            Dim ErrCode As String
            ErrCode = f.Field_CheckValue(FeldInhalt, dr(0), False, True, ptr)
            If ErrCode <> "0" Then
                ' Any code other than "0" from Field_CheckValue is logged with the field content
                ' before being returned.
                Field_UpdateErrorProtokoll("AM", FldName, FeldInhalt, RowIdx, 0, ErrCode, "")
            End If
            Return ErrCode
        End If
        Return "0" ' OK
    End Function

    Private Sub RenameNodeGeschaeftsvorgang2(ByVal ok As Boolean)
        Dim n() As TreeNode
        n = TreeView1.Nodes.Find("Geschäftsvorgang", True)
        If n.Length <> 1 Then Exit Sub

        Dim ArtGeschaefts As String = GetValue("AM", 0, "Art des Geschaefts")
        Dim Incoterm As String = GetValue("AM", 0, "Incoterm")
        Dim lieferBey As String = GetValue("AM", 0, "Lieferbedingung Ort")
        Dim lieferBer As String = GetValue("AM", 0, "Lieferbedingung Text")

        n(0).Text = "Geschäftsvorgang"
        ' The caption becomes "Geschäftsvorgang (type|Incoterm|place)"; with Incoterm XXX, in any
        ' letter case, the delivery text replaces the place.
        If ArtGeschaefts <> "" Or Incoterm <> "" Or lieferBey <> "" Or lieferBer <> "" Then
            n(0).Text = n(0).Text & " (" & ArtGeschaefts & "|" & Incoterm & "|"
            If Incoterm.ToUpper = "XXX" Then
                n(0).Text = n(0).Text & lieferBer
            Else
                n(0).Text = n(0).Text & lieferBey
            End If
            n(0).Text = n(0).Text + ")"
        End If

        ThemaKorrekt3(ThemaIndexGeschaeftsvorgang) = ok
        ThemaFullname(ThemaIndexGeschaeftsvorgang) = n(0).Text
        ControlMenuItems()

        If ok Then
            n(0).ForeColor = Color.Black
        Else
            n(0).ForeColor = Color.Red
        End If

        ' Gray overrides red or black for an incomplete declaration, while ThemaKorrekt3 still
        ' keeps the real ok value.
        If Not VollstAnmeldung Then
            n(0).ForeColor = Color.Gray
        End If

    End Sub

    Private Sub RenameNodeEmpfaenger2(ByVal ok As Boolean)
        Dim n() As TreeNode
        n = TreeView1.Nodes.Find("Empfänger", True)
        If n.Length <> 1 Then Exit Sub

        ' The recipient name is appended in brackets only when it is not empty after trimming.
        Dim EmpfaengerName As String = GetValue("AM", 0, "EmpfaengerName").Trim
        Dim n2 As String = "Empfänger"

        If EmpfaengerName <> "" Then
            n2 = n2 & " (" & EmpfaengerName & ")"
        End If

        n(0).Text = n2

        ' Stores the result and caption in the recipient slots, then ControlMenuItems runs before
        ' the node is coloured.
        ThemaKorrekt3(ThemaIndexEmpfaenger) = ok
        ThemaFullname(ThemaIndexEmpfaenger) = n(0).Text
        ControlMenuItems()

        If ok Then
            n(0).ForeColor = Color.Black
        Else
            n(0).ForeColor = Color.Red
        End If
    End Sub

End Class
