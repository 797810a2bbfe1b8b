' Validates the export declaration ("AM") shown in this docked window. Check is the dispatcher: it
' takes one field name, or an empty string for everything, maps it to a group number and runs the
' matching topic check, and each result relabels that topic's tree node. The topic and rule checks
' read values through GetValue and log each failure with Field_UpdateErrorProtokoll. Before
' logging, they clear the earlier entry for the same field or code, so a re-run replaces stale
' errors instead of stacking them. Results are combined with And, which does not short-circuit, so
' later checks still run and log after an earlier one fails.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

#Region "Check-Methoden AM-Assistent"

    ''' <summary>
    ''' Checks the transport fields and also adjusts the form. Depending on the means of transport,
    ''' it clears, hides or disables the registration and nationality fields.
    ''' </summary>
    Private Function CheckTransportweg() As Boolean
        Dim res As Boolean = True
        ' Read before the guards because the path for an incomplete declaration below needs only
        ' this value.
        Dim Ausgangszollstelle As String = GetValue("AM", 0, "Ausgangszollstelle")
        Dim Verkehrszweig As String
        Dim VerkehrszweigGrenze As String
        Dim ArtBefoerderungsmittel As String
        Dim BefoerderungsmittelNationalitaet As String
        Dim BefoerderungsmittelKennzeichen As String
        Dim c As Control
        Dim ctl As Control

        Field_RemoveError(10)
        ' Outside outside-mode, a declaration that is not complete only needs the exit office,
        ' checked for both validity and presence. This return comes before the lock guard, so it
        ' also runs on a locked form, and it skips ShowAnzError.
        If Not AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            If Not VollstAnmeldung Then
                res = res And ErrMeld("Ausgangszollstelle", Ausgangszollstelle, 0, 0)
                res = res And ErrMeldEmpty("Ausgangszollstelle", Ausgangszollstelle, 0, 0)
                Return res
            End If
        End If


        ' A supplementary declaration stays checkable while locked. A form that is not loaded, or
        ' has checking disabled, reports success.
        If (AMLocked And Not ErgaenzendeAnmeldung) Or Not AMGeladen Or Not EnableCheck Then Return True

        Verkehrszweig = GetValue("AM", 0, "Verkehrszweig Inland")
        VerkehrszweigGrenze = GetValue("AM", 0, "Verkehrszweig Grenze")
        ArtBefoerderungsmittel = GetValue("AM", 0, "Art Befoerderungsmittel")
        BefoerderungsmittelNationalitaet = GetValue("AM", 0, "Nationalitaet Befoerderungsmittel")
        BefoerderungsmittelKennzeichen = GetValue("AM", 0, "Kennzeichen Befoerderungsmittel")

        ' In outside mode every field is optional, so only filled values are validated and nothing
        ' is required. For any type other than "10", the registration number is wiped and its
        ' field hidden.
        If AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            If Not Verkehrszweig = "" Then res = res And ErrMeld("Verkehrszweig Inland", Verkehrszweig, 0, 0)
            If Not VerkehrszweigGrenze = "" Then res = res And ErrMeld("Verkehrszweig Grenze", VerkehrszweigGrenze, 0, 0)
            If Not ArtBefoerderungsmittel = "" Then res = res And ErrMeld("Art Befoerderungsmittel", ArtBefoerderungsmittel, 0, 0)
            If Not Ausgangszollstelle = "" Then res = res And ErrMeld("Ausgangszollstelle", Ausgangszollstelle, 0, 0)
            If ArtBefoerderungsmittel = "10" Then
                If Not BefoerderungsmittelKennzeichen = "" Then res = res And ErrMeld("Kennzeichen Befoerderungsmittel", BefoerderungsmittelKennzeichen, 0, 0)
            Else
                SetValue("AM", 0, "Kennzeichen Befoerderungsmittel", "")
                ctl = FindField("Kennzeichen Befoerderungsmittel")
                If Not ctl Is Nothing Then
                    ctl.Text = ""
                    ctl.Visible = False
                End If
            End If
            Return res
        End If

        ' Low-value declarations skip the inland mode of transport here and in the presence checks
        ' below. Each field is first validated with ErrMeld, then required with ErrMeldEmpty.
        If Not AnmeldungGeringerWert Then
            res = res And ErrMeld("Verkehrszweig Inland", Verkehrszweig, 0, 0)
        End If
        res = res And ErrMeld("Verkehrszweig Grenze", VerkehrszweigGrenze, 0, 0)
        res = res And ErrMeld("Art Befoerderungsmittel", ArtBefoerderungsmittel, 0, 0)
        res = res And ErrMeld("Ausgangszollstelle", Ausgangszollstelle, 0, 0)

        If Not AnmeldungGeringerWert Then
            res = res And ErrMeldEmpty("Verkehrszweig Inland", Verkehrszweig, 0, 0)
        End If
        res = res And ErrMeldEmpty("Verkehrszweig Grenze", VerkehrszweigGrenze, 0, 0)
        res = res And ErrMeldEmpty("Art Befoerderungsmittel", ArtBefoerderungsmittel, 0, 0)
        res = res And ErrMeldEmpty("Ausgangszollstelle", Ausgangszollstelle, 0, 0)

        ' Both fields are made visible again first, and the nationality is enabled again, so a
        ' field hidden or disabled by an earlier pass with a different means of transport comes
        ' back. The branches below then hide or disable them as the type needs.
        c = FindField("Kennzeichen Befoerderungsmittel")
        If Not c Is Nothing Then
            c.Visible = True
        End If
        c = FindField("Nationalitaet Befoerderungsmittel")
        If Not c Is Nothing Then
            c.Visible = True
            c.Enabled = True
        End If

        ' Type "10" requires a registration number. Any other type clears the stored value and the
        ' control text and hides the field, so a number left from an earlier type is not kept.
        If ArtBefoerderungsmittel = "10" Then
            res = res And ErrMeldEmpty("Kennzeichen Befoerderungsmittel", BefoerderungsmittelKennzeichen, 0, 0)
        Else
            SetValue("AM", 0, "Kennzeichen Befoerderungsmittel", "")
            ctl = FindField("Kennzeichen Befoerderungsmittel")
            If Not ctl Is Nothing Then
                ctl.Text = ""
                ctl.Visible = False
            End If
        End If

        ' Types "20" and "60" take no nationality, so it is cleared and its control disabled
        ' rather than hidden. Every other type requires a nationality, and a filled value is also
        ' validated.
        If Not ArtBefoerderungsmittel = "20" And Not ArtBefoerderungsmittel = "60" Then
            res = res And ErrMeldEmpty("Nationalitaet Befoerderungsmittel", BefoerderungsmittelNationalitaet, 0, 0)
            If Not BefoerderungsmittelNationalitaet = "" Then
                res = res And ErrMeld("Nationalitaet Befoerderungsmittel", BefoerderungsmittelNationalitaet, 0, 0)
            End If
        Else
            SetValue("AM", 0, "Nationalitaet Befoerderungsmittel", "")
            ctl = FindField("Nationalitaet Befoerderungsmittel")
            If Not ctl Is Nothing Then
                ctl.Text = ""
                ctl.Enabled = False
            End If
        End If

        ShowAnzError()
        Return res
    End Function


    ''' <summary>
    ''' Cross-field rules, each tracked under its own error code; Check calls this only in the
    ''' check-all case. Unlike CheckTransportweg, any lock ends checking here, including for
    ''' supplementary declarations.
    ''' </summary>
    Private Function CheckRegeln() As Boolean
        Dim msg As String
        Dim lErr As Long
        Dim res As Boolean = True

        If AMLocked Or Not AMGeladen Or Not EnableCheck Then Return True

        If AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            msg = GetValue("AM", 0, "MRN").Trim
            ' Outside mode only requires the MRN. The old 8032 entry is cleared first and logged
            ' again only when the MRN is empty.
            lErr = 8032
            Field_RemoveError(lErr)
            If msg = "" Then
                Field_UpdateErrorProtokoll("AM", "MRN", msg, 0, 0, lErr.ToString, "")
                res = False
            End If
            Return res
        Else
            ' The mass rules apply only when MaxThema is at least 12. A total below 1, including
            ' 0, logs 8029 or 8030.
            If MaxThema >= 12 Then
                lErr = 8029
                Field_RemoveError(lErr)
                If GesamtRohmasse < 1 Then
                    Field_UpdateErrorProtokoll("AM", "Rohmasse", "0", 1, 0, lErr.ToString, "")
                    res = False
                End If

                lErr = 8030
                Field_RemoveError(lErr)
                If GesamtEigenmasse < 1 Then
                    Field_UpdateErrorProtokoll("AM", "Eigenmasse", "0", 1, 0, lErr.ToString, "")
                    res = False
                End If
            End If

            If MaxThema >= 2 Then
                lErr = 8004
                Field_RemoveError(lErr)
                Dim Anmeldeart = GetValue("AM", 0, "Anmeldeart Ueberfuehrung").Trim
                Dim Konstellation = GetValue("AM", 0, "Konstellation").Trim
                ' Example: Anmeldeart "e" with Konstellation "1010" logs 8004, while "e" with
                ' "0000" passes this rule.
                If ((Anmeldeart = "e" Or Anmeldeart = "f") And (Konstellation = "0010" Or Konstellation = "1010")) Then
                    Field_UpdateErrorProtokoll("AM", "Konstellation", Konstellation, 0, 0, lErr.ToString, "")
                    res = False
                End If

                lErr = 8031
                Field_RemoveError(lErr)
                ' For types "b" and "d" with one of the four constellations listed, an office code
                ' of exactly 8 characters must equal the eAM value. A code of any other length,
                ' including empty, is not compared.
                If ((Anmeldeart = "b" Or Anmeldeart = "d") And (Konstellation = "0000" Or Konstellation = "0100" Or Konstellation = "1000" Or Konstellation = "1100")) Then
                    Dim ANZST As String = GetValue("AM", 0, "Ausfuhrzollstelle").Trim
                    Dim ANZSTeM As String = GetValue("AM", 0, "Ausfuhrzollstelle eAM").Trim
                    If ANZST.Length = 8 And ANZST <> ANZSTeM Then
                        Field_UpdateErrorProtokoll("AM", "Ausfuhrzollstelle", ANZST, 0, 0, lErr.ToString, "")
                        res = False
                    End If
                End If
            End If

            ShowAnzError()
            Return res
        End If
    End Function


    ''' <summary>
    ''' Returns True only if every check that runs passes. A Nothing name exits with the Boolean
    ''' default False. A name missing from List_Fields returns False, and a group of zero or below
    ''' returns True without checking.
    ''' </summary>
    Private Function Check(ByVal FeldName As String) As Boolean
        Dim res As Boolean = True
        Dim gruppennummer As Integer
        Dim CheckAll As Boolean
        Dim dr() As DataRow

        If FeldName Is Nothing Then Exit Function
        CheckAll = FeldName = ""

        If CheckAll Then
            ' 1000 works as a match-all group, because every group test below also accepts it.
            gruppennummer = 1000
        Else
            dr = f.List_Fields.Select("Feldname = '" & FeldName & "'")
            If dr.Length = 0 Then Return False
            ' Only the first matching row's group number is used.
            gruppennummer = CInteger(dr(0).Item("Gruppennummer"))
            If gruppennummer <= 0 Then Return True
        End If

        ' Topic checks run only when their topic is loaded. Each result is handed to the
        ' node-rename helper for that topic. Group numbers not tested here, such as 11, fall
        ' through and return True.
        If (gruppennummer = 3 Or gruppennummer = 1000) And ThemaGeladen("Anmelder") Then
            Dim res1 = CheckBeteiligter("Anmelder")
            RenameNodeBeteiligter2("Anmelder", CInt(ThemaIndexAnmelder), "Anmelder", res1)
            res = res And res1
        End If
        If (gruppennummer = 4 Or gruppennummer = 1000) And ThemaGeladen("Anmelder-Vertreter") Then
            Dim res1 = CheckBeteiligter("AnmelderVertreter")
            RenameNodeBeteiligter2("Anmelder-Vertreter", CInt(ThemaIndexAnmelderVertreter), "AnmelderVertreter", res1)
            res = res And res1
        End If
        If (gruppennummer = 5 Or gruppennummer = 1000) And ThemaGeladen("Ausführer") Then
            Dim res1 = CheckBeteiligter("Ausfuehrer")
            RenameNodeBeteiligter2("Ausführer", CInt(ThemaIndexAusfuehrer), "Ausfuehrer", res1)
            res = res And res1
        End If
        If (gruppennummer = 6 Or gruppennummer = 1000) And ThemaGeladen("Subunternehmer") Then
            Dim res1 = CheckBeteiligter("Subunternehmer")
            RenameNodeBeteiligter2("Subunternehmer", CInt(ThemaIndexSubunternehmer), "Subunternehmer", res1)
            res = res And res1
        End If
        If (gruppennummer = 7 Or gruppennummer = 1000) And ThemaGeladen("Empfänger") Then
            Dim res1 = CheckBeteiligter("Empfaenger")
            RenameNodeEmpfaenger2(res1)
            res = res And res1
        End If
        If (gruppennummer = 8 Or gruppennummer = 1000) And ThemaGeladen("Anmeldung") Then
            Dim res1 = CheckAnmeldung()
            RenameNodeAnmeldung2(res1)
            res = res And res1
        End If
        If (gruppennummer = 9 Or gruppennummer = 1000) And ThemaGeladen("Geschäftsvorgang") Then
            Dim res1 = CheckGeschaeftsvorgang()
            RenameNodeGeschaeftsvorgang2(res1)
            res = res And res1
        End If
        If (gruppennummer = 10 Or gruppennummer = 1000) And ThemaGeladen("Transportweg") Then
            Dim res1 = CheckTransportweg()
            RenameNodeTransportweg2(res1)
            res = res And res1
        End If

        ' Positions have no loaded-topic test, and group 12 alone checks only the selected
        ' position.
        If gruppennummer = 12 Or gruppennummer = 1000 Then
            Dim res1 = CheckPos2(SelectedPos, "AM", True)
            RenameNodePosition2(SelectedPos, res1)
            res = res And res1
        End If

        ' Check-all adds the other positions, skipping the one already checked, then the
        ' cross-field rules. Example: AnzPos 3 and SelectedPos 2 check position 2 first, then 1
        ' and 3. With a single position the loop is skipped.
        If CheckAll Then
            If AnzPos > 1 Then
                For i = 1 To AnzPos
                    If Not i = SelectedPos Then
                        Dim res1 = CheckPos2(i, "AM", True)
                        RenameNodePosition2(i, res1)
                        res = res And res1
                    End If
                Next
            End If
            res = res And CheckRegeln()
        End If

        Return res
    End Function

    ''' <summary>
    ''' FieldCheck yields "0" for a valid value and otherwise the code that gets logged. The field's
    ''' old entry is removed first, so a now-valid value clears its error. Two fixed office values,
    ''' one per office field, are accepted whatever FieldCheck returns.
    ''' </summary>
    Private Function ErrMeld(ByVal FeldName As String, ByVal FeldInhalt As String, ByVal Position As Integer, ByVal UnterPosition As Integer) As Boolean
        Dim fc As String

        fc = FieldCheck(FeldName, FeldInhalt)
        Field_RemoveError(FeldName, Position, UnterPosition, 0)
        If FeldName = "Ausfuhrzollstelle" And FeldInhalt = "DE005866" Then fc = "0"
        If FeldName = "Ausgangszollstelle" And FeldInhalt = "DE005874" Then fc = "0"

        If fc = "0" Then Return True

        Field_UpdateErrorProtokoll("AM", FeldName, FeldInhalt, Position, UnterPosition, fc, "")
        Return False
    End Function

    ''' <summary>
    ''' Logs 8001 for an empty value after removing the field's earlier 8001 entry. Only the exact
    ''' empty string fails, so a value of spaces passes. Content is not validated here, which is why
    ''' callers pair this with ErrMeld.
    ''' </summary>
    Private Function ErrMeldEmpty(ByVal FeldName As String, ByVal FeldInhalt As String, ByVal Position As Integer, ByVal UnterPosition As Integer) As Boolean
        Field_RemoveError(FeldName, Position, UnterPosition, 8001)
        If FeldInhalt = "" Then
            Field_UpdateErrorProtokoll("AM", FeldName, "", Position, UnterPosition, "8001", "")
        End If
        Return Not FeldInhalt = ""
    End Function

    ''' <summary>
    ''' Position Pos is 1-based and reads row Pos-1 of AMPositionen. That row's value in column
    ''' W(2006) is matched against ParentID in TblName. Pos 0 returns Nothing, which callers count
    ''' as zero rows.
    ''' </summary>
    Private Function GetSubLines(ByVal TblName As String, ByVal Pos As Integer) As DataRow()
        If Pos = 0 Then Return Nothing
        Dim ParentID As Long
        Dim dr As DataRow()

        ParentID = CLong(f.List_Details.Tables("AMPositionen").Rows(Pos - 1).Item(W(2006)))
        dr = f.List_Details.Tables(TblName).Select("ParentID = " & ParentID.ToString)
        GetSubLines = dr
    End Function

    ''' <summary>
    ''' Adds up Anzahl over every package row of all positions, converting each cell with CInteger.
    ''' An empty table gives 0; example: rows holding 2 and 5 give 7.
    ''' </summary>
    Private Function GetAnzPackGesamt() As Integer
        Dim res As Integer = 0
        For i = 0 To f.List_Details.Tables("AMPositionenPackstuecke").Rows.Count - 1
            res += CInteger(f.List_Details.Tables("AMPositionenPackstuecke").Rows(i).Item("Anzahl"))
        Next
        Return res
    End Function

    ''' <summary>
    ''' Requires at least one Vorpapier row for the position unless the type is "OHNE". The 8033
    ''' entry is cleared before that test, so "OHNE" also drops an earlier 8033 error.
    ''' </summary>
    Private Function CheckVorpapiere(ByVal VorpapierArt As String, ByVal PosNr As Integer, ByVal dgv As DataGridView) As Boolean
        Dim res As Boolean = True
        Dim dr() As DataRow
        Dim Anzahl As Integer = 0
        Dim lErr As Integer

        lErr = 8033
        Field_RemoveError(lErr)

        If VorpapierArt = "OHNE" Then Return True

        dr = GetSubLines("AMPositionenVorpapier", PosNr)
        If dr Is Nothing Then Anzahl = 0 Else Anzahl = dr.Length

        If Anzahl = 0 Then
            'G8033
            Field_UpdateErrorProtokoll("AM", "Vorpapierart", "0", PosNr, 0, lErr.ToString, "")
            Return False
        End If

        Return res
    End Function

    ''' <summary>
    ''' Checks each document row of a position against the specification stored in ATLAS_Unterlagen
    ''' for its Typ and Qualifizierung. Returns True only if no row logged an error, and a position
    ''' without rows passes. With CheckModeShort set, the loop stops at the first error; otherwise
    ''' all rows are checked and logged.
    ''' </summary>
    Private Function CheckUnterlagen(ByVal PosNr As Integer, ByVal dgv As DataGridView) As Boolean
        Dim InList() As String = {"8GAC", "8GGK", "8GGV", "8GGX", "8GHD", "8GHE", "8GHF", "8GHG", "8GHH", "8GHI",
                                  "8GHJ", "C400", "C656", "E012", "E013"}
        Dim res As String
        Dim Anzahl As Integer = 0
        Dim CheckAllPos As Boolean = True
        Dim dr() As DataRow
        Dim i As Integer
        Dim conn As Type_Conn
        Dim dt As DataTable
        Dim fc As String
        Dim Typ As String
        Dim Qualifizierung As String
        Dim Spezifikationen As Type_FldVal()
        Dim lErrorDefQualifizierung As Boolean
        Dim lTypFound As Boolean


        dr = GetSubLines("AMPositionenUnterlagen", PosNr)
        If dr Is Nothing Then Anzahl = 0 Else Anzahl = dr.Length

        If Anzahl = 0 Then Return True

        For i = 0 To Anzahl - 1
            ' A row's errors are keyed as position/row, for example position 3 row 1 gives
            ' "003/01". The key is cleared before that row is checked again.
            Field_RemoveError(PosNr.ToString("000") & "/" & (i + 1).ToString("00"))
            'Typ
            Typ = CString(dr(i).Item("Typ"))
            Qualifizierung = CString(dr(i).Item("Qualifizierung"))

            ' Only types in InList may use the reference "ohne"; for any other type it logs 8026
            ' below.
            lTypFound = Array.IndexOf(InList, Typ) >= 0
            fc = FieldCheck("Typ", Typ)


            ' An invalid Typ logs 8003 and also skips the qualification lookup below, so that row
            ' additionally logs 8024.
            lErrorDefQualifizierung = (fc = "0")
            CheckAllPos = CheckAllPos And lErrorDefQualifizierung
            If Not fc = "0" Then Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Typ", Typ, PosNr, i + 1, "8003", "")
            If CheckModeShort And Not CheckAllPos Then Exit For

            conn = Nothing
            ' A connection is opened for each row. Exit For and Continue For inside the Using
            ' block still dispose it.
            Using DB_Open(1, True, conn)
                Spezifikationen = Nothing
                TypeFldVal_Set(Spezifikationen, "Typ", Typ)
                dt = Table_Select(conn, "ATLAS_Unterlagen", False, Nothing, Spezifikationen, Nothing, Nothing)
                res = ""
                If lErrorDefQualifizierung Then
                    ' The first database row whose Qualifizierung matches exactly supplies the
                    ' specification. If none matches, it stays empty.
                    For j = 0 To dt.Rows.Count - 1
                        If CString(dt.Rows(j).Item("Qualifizierung")) = Qualifizierung Then
                            res = CString(dt.Rows(j).Item("Spezifikation"))
                            Exit For
                        End If
                    Next
                End If
                ' Without a specification the field rules below cannot apply, so the row gets 8024
                ' and the loop moves to the next row.
                If res = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Qualifizierung", "", PosNr, i + 1, "8024", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                    Continue For
                End If

                ' Each of the first four characters is the status for Referenz, Zusatz,
                ' Ausstellungsdatum and Gültigkeitsende, in that order. "R" requires a value (8001
                ' when empty), "N" forbids one (8025 when filled), and any other character leaves
                ' the field unchecked. Example: "RNRR" requires a reference and both dates but
                ' forbids an addition.
                Dim ReferenzStatus As Char = res(0)
                Dim ZusatzStatus As Char = res(1)
                Dim AusstellungsdatumStatus As Char = res(2)
                Dim GueltigkeitsendeStatus As Char = res(3)

                Dim Referenz As String = CString(dr(i).Item("Referenz"))
                If Referenz = "ohne" And Not lTypFound Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Referenz", "", PosNr, i + 1, "8026", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If

                If ReferenzStatus = "R" And Referenz = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Referenz", "", PosNr, i + 1, "8001", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If

                If ReferenzStatus = "N" And Not Referenz = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Referenz", "", PosNr, i + 1, "8025", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If

                Dim Zusatz As String = CString(dr(i).Item("Zusatz"))
                If ZusatzStatus = "R" And Zusatz = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Zusatz", "", PosNr, i + 1, "8001", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If

                If ZusatzStatus = "N" And Not Zusatz = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Zusatz", "", PosNr, i + 1, "8025", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If

                Dim AusstellungsDatumOk As Boolean = False
                Dim Ausstellungsdatum As String = CString(dr(i).Item("Ausstellungsdatum"))
                ' A required issue date must parse (8002 otherwise) and must not lie after the
                ' current time (8027). AusstellungsDatumOk is set as soon as the date parses, even
                ' if it is in the future, so the validity-end comparison below still uses it.
                If AusstellungsdatumStatus = "R" Then
                    If Ausstellungsdatum = "" Then
                        Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Ausstellungsdatum", "", PosNr, i + 1, "8001", "")
                        CheckAllPos = False
                        If CheckModeShort And Not CheckAllPos Then Exit For
                    Else
                        If IsDate(Ausstellungsdatum) Then
                            AusstellungsDatumOk = True
                            If CDate(Ausstellungsdatum) > Now Then
                                Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Ausstellungsdatum", "", PosNr, i + 1, "8027", "")
                                CheckAllPos = False
                                If CheckModeShort And Not CheckAllPos Then Exit For
                            End If
                        Else
                            Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Ausstellungsdatum", "", PosNr, i + 1, "8002", "")
                            CheckAllPos = False
                            If CheckModeShort And Not CheckAllPos Then Exit For
                        End If
                    End If
                End If

                If AusstellungsdatumStatus = "N" And Not Ausstellungsdatum = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Ausstellungsdatum", "", PosNr, i + 1, "8025", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If


                Dim Gueltigkeitsende As String = CString(dr(i).Item("Gültigkeitsende"))
                ' A required validity end must parse. If the issue date also parsed, the end must
                ' not be earlier than it (8028); equal dates pass.
                If GueltigkeitsendeStatus = "R" Then
                    If Gueltigkeitsende = "" Then
                        Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Gültigkeitsende", "", PosNr, i + 1, "8001", "")
                        CheckAllPos = False
                        If CheckModeShort And Not CheckAllPos Then Exit For
                    Else
                        If Not IsDate(Gueltigkeitsende) Then
                            Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Gültigkeitsende", "", PosNr, i + 1, "8002", "")
                            CheckAllPos = False
                            If CheckModeShort And Not CheckAllPos Then Exit For
                        Else
                            If AusstellungsDatumOk Then
                                If CDate(Gueltigkeitsende) < CDate(Ausstellungsdatum) Then
                                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Gültigkeitsende", "", PosNr, i + 1, "8028", "")
                                    CheckAllPos = False
                                    If CheckModeShort And Not CheckAllPos Then Exit For
                                End If
                            End If
                        End If
                    End If
                End If

                If GueltigkeitsendeStatus = "N" And Not Gueltigkeitsende = "" Then
                    Field_UpdateErrorProtokoll("AMPositionenUnterlagen", "Gültigkeitsende", "", PosNr, i + 1, "8025", "")
                    CheckAllPos = False
                    If CheckModeShort And Not CheckAllPos Then Exit For
                End If
            End Using
        Next
        Return CheckAllPos
    End Function
#End Region '---------------------------------------------'


End Class
