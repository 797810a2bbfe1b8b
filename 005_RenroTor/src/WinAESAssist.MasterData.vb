' Handles the fields of an export declaration form. When a field loses focus, Lost_Focus refreshes
' the customs office info and the compliance checks for the recipient and subcontractor names. It
' then formats the text, writes it into the in-memory detail tables of f, and stores fixed values
' and the goods description. LadeArtikel, LadeEmpfaenger and LadeBeteiligter look up one
' master-data record by key and copy it into the text boxes and into the "AM" or "AMPositionen"
' tables, while SaveBewilligung writes the current Bewilligung back to the participants table by
' TIN. OpenErrorField moves the tree and panel to a field flagged as wrong, and the five-argument
' SetValue converts text by field type before storing it.
Imports System.Data.OleDb
Imports System.IO.File
Imports GarlaVex

Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent


    ' Warenbeschreibung
    ' Beteiligter


    Private Sub Lost_Focus(ByVal ct As Control)
        ' The early exit also skips all formatting and write-back below, so no detail table row is
        ' touched for a detached control.
        If ct.Parent Is Nothing Then Exit Sub ' under Mono a field of a page taken down loses the focus later, when the handlers already serve the next page
        Dim Rows() As DataRow

        If ct.Name = "Ausfuhrzollstelle" Then
            ' Only item 0 of the "|"-separated text goes to the lookup, and the three fields
            ' passed in are read into the labels right after the call.
            ATLAS.Customs_GetInfo("EXP", ExtractItem(0, ct.Text, "|", True), InfoEXP, OeffEXP, OeffEXPColor)
            lblInfoEXP.Text = InfoEXP
            lblOeffEXP.Text = OeffEXP
            lblOeffEXP.BackColor = OeffEXPColor
            SetAusfuhrZollstelleEAM(ct.Text)
        End If
        If ct.Name = "EmpfaengerName" Then
            ' The previous NameNach moves to NameVorh before the new text is stored, so the status
            ' holds both the prior and the current name when the check runs.
            ComplianceStatusEmpfaenger.NameVorh = ComplianceStatusEmpfaenger.NameNach
            ComplianceStatusEmpfaenger.NameNach = ct.Text
            ' The previous result is passed in and the new one replaces it; zero shows green, any
            ' other value yellow.
            EmpfaengerIsOk = CheckFirmaCompliance(chkComplianceEmpfaenger, ComplianceStatusEmpfaenger, ct.Text, EmpfaengerIsOk, ModeComplianceEmpfaenger)
            If EmpfaengerIsOk = 0 Then
                Pan_SetBackgroundImage(Color.Green, chkComplianceEmpfaenger, ModeComplianceEmpfaenger)
            Else
                Pan_SetBackgroundImage(Color.Yellow, chkComplianceEmpfaenger, ModeComplianceEmpfaenger)
            End If
        End If
        If ct.Name = "SubunternehmerName" Then
            ComplianceStatusSubunternehmer.NameVorh = ComplianceStatusSubunternehmer.NameNach
            ComplianceStatusSubunternehmer.NameNach = ct.Text
            SubunternehmerIsOk = CheckFirmaCompliance(chkComplianceSubUnternehmer, ComplianceStatusSubunternehmer, ct.Text, SubunternehmerIsOk, ModeComplianceSubunternehmer)
            If SubunternehmerIsOk = 0 Then
                Pan_SetBackgroundImage(Color.Green, chkComplianceSubUnternehmer, ModeComplianceSubunternehmer)
            Else
                Pan_SetBackgroundImage(Color.Yellow, chkComplianceSubUnternehmer, ModeComplianceSubunternehmer)
            End If
        End If

        CursorInField = True
        ' Formatieren:
        Dim FldAttr As Type_FieldAttr

        FldAttr = New Type_FieldAttr
        Field_GetAttributes(f, ct.Name, FldAttr)

        ' Formatting and write-back happen only when the field has a format handle or a field
        ' type; otherwise the typed text stays as it is.
        If FldAttr.FormatHandle <> 0 Or FldAttr.FeldTyp <> "" Then
            If TypeOf ct Is TextBox Then
                Dim NewValue As Object
                NewValue = f.Field_FormatText(ct.Text, FldAttr.FormatHandle, FldAttr.MultiLine, FldAttr.FeldTyp)
                ct.Text = CString(NewValue)

                ' The control name is looked up in f.List_Fields to find which detail table (Tna)
                ' and column (fna) hold this field.
                Rows = f.List_Fields.Select(W(2032) & " = '" & ct.Name & "'")
                If Rows.Length > 0 Then
                    Dim fna, Tna As String
                    Dim dPos As Integer
                    Dim Amendment As Boolean

                    Tna = CString(Rows(0).Item(W(2088)))
                    fna = CString(Rows(0).Item("Feldname"))
                    Amendment = True

                    ' Table "AM" always uses row index 0, and every other table uses the currently
                    ' selected 1-based position; for example, SelectedPos 3 writes row index 2.
                    If Tna = "AM" Then dPos = 1 Else dPos = SelectedPos

                    ' The formatted NewValue is stored, not the box text, and nothing is written
                    ' when no detail set is loaded.
                    If f.List_Details IsNot Nothing Then f.List_Details.Tables(Tna).Rows(dPos - 1)(fna) = NewValue
                End If
            End If
        End If

        ' CheckField runs after formatting, so it sees the formatted text.
        CheckField(ct, True, True)
        If Festwert_Is(ct.Name) = True Then
            Festwert_Save(ct.Name, ct.Text)
        End If

        If ct.Name = "Warenbezeichnung" Then
            ' WarenBezSave makes sure the goods description is saved against the goods number only
            ' when it differs from the last saved text.
            If WarenBezSave <> ct.Text Then
                ATLAS.SaveWareOberbegriff(conn, connobj, txtWNr.Text, ct.Text)
                WarenBezSave = ct.Text
            End If
        End If

        ' Double quotes become single quotes and CRLF becomes a space only in the box; the detail
        ' table already received the value before these replacements.
        ct.Text = String_Replace(ct.Text, Chr(34), "'")
        ct.Text = String_Replace(ct.Text, Chr(13) & Chr(10), " ")
        ct.BackColor = Color.White
    End Sub


    ''' <summary>
    ''' Fills the article fields of position Pos (1-based) from AESArtikel by Artikelnummer; when
    ''' zero or several rows match, nothing is changed.
    ''' </summary>
    Private Sub LadeArtikel(ByVal ArtNr As String, ByVal Pos As Integer)
        Dim d As DataTable
        Dim sel() As Type_FldVal
        Dim ConnInfo = New Type_Conn
        ' Table_Select receives ConnInfo, which was passed to DB_Open, and the Using block closes
        ' the connection afterwards.
        Using Connection As System.Data.Common.DbConnection = DB_Open(0, True, ConnInfo)

            ' sel starts as Nothing so TypeFldVal_Set builds a fresh criteria list holding only
            ' the key.
            sel = Nothing

            TypeFldVal_Set(sel, "Artikelnummer", ArtNr)

            d = Table_Select(ConnInfo, "AESArtikel", False, Nothing, sel, Nothing, Nothing)

            If Not DataTable_IsEmpty(d) Then
                ' Only a unique match is applied, so an ambiguous article number leaves the form
                ' as it was.
                If d.Rows.Count = 1 Then
                    txtArtNr.Text = CString(d.Rows(0).Item("Artikelnummer"))
                    txtWNr.Text = CString(d.Rows(0).Item("Warennummer"))
                    txtWBez.Text = CString(d.Rows(0).Item("Warenbezeichnung"))
                    txtVerfahren1.Text = CString(d.Rows(0).Item("Verfahren 1"))
                    txtULBL.Text = CString(d.Rows(0).Item("Ursprungsbundesland"))
                    SetValue("AMPositionen", Pos - 1, "Artikelnummer", txtArtNr.Text)
                    SetValue("AMPositionen", Pos - 1, "Warennummer", txtWNr.Text)
                    SetValue("AMPositionen", Pos - 1, "Warenbezeichnung", txtWBez.Text)
                    SetValue("AMPositionen", Pos - 1, "Verfahren 1", txtVerfahren1.Text)
                    SetValue("AMPositionen", Pos - 1, "Ursprungsbundesland", txtULBL.Text)

                    ' The TARIC, supplementary-number, second-procedure and origin-country fields
                    ' are loaded and stored only while optional fields are shown.
                    If ShowFieldOptional Then
                        txtWNrTaric.Text = CString(d.Rows(0).Item("Warennummer_TARIC"))
                        txtWNrZus1.Text = CString(d.Rows(0).Item("Warennummer_Zusatz1"))
                        txtWNrZus2.Text = CString(d.Rows(0).Item("Warennummer_Zusatz2"))
                        txtWNrNat.Text = CString(d.Rows(0).Item("Warennummer_nat"))
                        txtVerfahren2.Text = CString(d.Rows(0).Item("Verfahren 2"))
                        txtUL.Text = CString(d.Rows(0).Item("Ursprungsland"))
                        SetValue("AMPositionen", Pos - 1, "Warennummer_TARIC", txtWNrTaric.Text)
                        SetValue("AMPositionen", Pos - 1, "Warennummer_Zusatz1", txtWNrZus1.Text)
                        SetValue("AMPositionen", Pos - 1, "Warennummer_Zusatz2", txtWNrZus2.Text)
                        SetValue("AMPositionen", Pos - 1, "Warennummer_nat", txtWNrNat.Text)

                        SetValue("AMPositionen", Pos - 1, "Verfahren 2", txtVerfahren2.Text)
                        SetValue("AMPositionen", Pos - 1, "Ursprungsland", txtUL.Text)
                    End If
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Loads the recipient address by exact name from AESEmpfaenger into the boxes and into row 0
    ''' of "AM", again only for a single match.
    ''' </summary>
    Private Sub LadeEmpfaenger(ByVal Name As String)
        Dim d As DataTable
        Dim sel() As Type_FldVal
        Dim ConnInfo = New Type_Conn
        Using Connection As System.Data.Common.DbConnection = DB_Open(0, True, ConnInfo)

            sel = Nothing

            TypeFldVal_Set(sel, "EmpfaengerName", Name)

            d = Table_Select(ConnInfo, "AESEmpfaenger", False, Nothing, sel, Nothing, Nothing)

            If Not DataTable_IsEmpty(d) Then
                If d.Rows.Count = 1 Then
                    txtEmpfaengerOrt.Text = CString(d.Rows(0).Item("EmpfaengerOrt"))
                    txtEmpfaengerPlz.Text = CString(d.Rows(0).Item("EmpfaengerPLZ"))
                    txtEmpfaengerStrasse.Text = CString(d.Rows(0).Item("EmpfaengerStrasse"))
                    txtEmpfaengerLand.Text = CString(d.Rows(0).Item("EmpfaengerLand"))
                    txtEmpfaengerTIN.Text = CString(d.Rows(0).Item("EmpfaengerTIN"))
                    txtEmpfaengerName.Text = CString(d.Rows(0).Item("EmpfaengerName"))
                    SetValue("AM", 0, "EmpfaengerOrt", txtEmpfaengerOrt.Text)
                    SetValue("AM", 0, "EmpfaengerPLZ", txtEmpfaengerPlz.Text)
                    SetValue("AM", 0, "EmpfaengerStrasse", txtEmpfaengerStrasse.Text)
                    ' Only the country is reduced to item 0 of its "|"-separated text for storage,
                    ' while the box keeps the full text.
                    SetValue("AM", 0, "EmpfaengerLand", ExtractItem(0, txtEmpfaengerLand.Text, "|", True))
                    SetValue("AM", 0, "EmpfaengerTIN", txtEmpfaengerTIN.Text)
                    SetValue("AM", 0, "EmpfaengerName", txtEmpfaengerName.Text)

                End If
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Art picks the role prefix Bez for the "AM" columns: 1 Anmelder, 2 Ausfuehrer, 3
    ''' Anmeldervertreter, 4 Subunternehmer. Any other Art leaves Bez empty, so the bare column
    ''' names such as "Ort" would be written.
    ''' </summary>
    Private Sub LadeBeteiligter(ByVal Name As String, ByVal Art As Integer)
        Dim d As DataTable
        Dim sel() As Type_FldVal
        Dim ConnInfo = New Type_Conn
        Dim Bez As String = ""

        ' The whole lookup, including the address copy at the end, runs only in participant search
        ' mode.
        If SuchmodeBeteiligter = False Then Exit Sub

        Using Connection As System.Data.Common.DbConnection = DB_Open(0, True, ConnInfo)

            sel = Nothing
            TypeFldVal_Set(sel, "BeteiligterArt", Art, W(7001))
            TypeFldVal_Set(sel, "BeteiligterName", Name)

            d = Table_Select(ConnInfo, "AESBeteiligte", False, Nothing, sel, Nothing, Nothing)

            Select Case Art

                ' The stored ID of the chosen role is cleared before the result is checked, so it
                ' is empty even when no record matches.
                Case 1 : aktAnmelderID = "" : Bez = "Anmelder"
                Case 2 : aktAusfuehrerID = "" : Bez = "Ausfuehrer"
                Case 3 : aktAnmelderVertreterID = "" : Bez = "Anmeldervertreter"
                Case 4 : aktSubunternehmerID = "" : Bez = "Subunternehmer"

            End Select


            Dim Bew As String

            If Not DataTable_IsEmpty(d) Then
                If d.Rows.Count = 1 Then

                    ' EnableCheck is off while the address parts are stored and switched on just
                    ' before the name, so the name write is the only one made with it on.
                    EnableCheck = False
                    txtBeteiligterOrt.Text = CString(d.Rows(0).Item("BeteiligterOrt"))
                    txtBeteiligterPlz.Text = CString(d.Rows(0).Item("BeteiligterPlz"))
                    txtBeteiligterStrasse.Text = CString(d.Rows(0).Item("BeteiligterStrasse"))
                    txtBeteiligterLand.Text = CString(d.Rows(0).Item("BeteiligterLand"))
                    txtBeteiligterTIN.Text = CString(d.Rows(0).Item("BeteiligterTIN"))
                    txtBeteiligterName.Text = CString(d.Rows(0).Item("BeteiligterName"))
                    Bew = CString(d.Rows(0).Item("BeteiligterBewilligung"))
                    ' prüfen ob es sich um einen Zollagenten handelt
                    If ArtUeberfuehrung = "e" Or ArtUeberfuehrung = "f" Then
                        ' For transfer kinds "e" and "f" the Bewilligung comes from the role
                        ' chosen by the third character of Konstellation: "0" takes it from Art 1,
                        ' "1" from Art 4. Konstellation must be at least three characters long, or
                        ' Substring throws.
                        If Art = 1 And Konstellation.Substring(2, 1) = "0" Then
                            ' Anmelderbewilligising = auszuwählender Zollagent
                            SetValue("AM", 0, "Bewilligung", Bew)
                        End If
                        If Art = 4 And Konstellation.Substring(2, 1) = "1" Then
                            ' Beteiligter Art 4 = Subunternehmer, Bewilligung = auszuwählender Zollagent)
                            SetValue("AM", 0, "Bewilligung", Bew)
                        End If
                    End If
                    SetValue("AM", 0, Bez & "Ort", txtBeteiligterOrt.Text)
                    SetValue("AM", 0, Bez & "PLZ", txtBeteiligterPlz.Text)
                    SetValue("AM", 0, Bez & "Strasse", txtBeteiligterStrasse.Text)
                    SetValue("AM", 0, Bez & "Land", ExtractItem(0, txtBeteiligterLand.Text, "|", True))
                    SetValue("AM", 0, Bez & "TIN", txtBeteiligterTIN.Text)
                    EnableCheck = True
                    SetValue("AM", 0, Bez & "Name", txtBeteiligterName.Text)
                End If
            End If
            ' The address copy runs whether or not a record matched, while the connection is still
            ' open.
            CopyAusfuehrerAdresseFromAnmelder(Konstellation)
        End Using

    End Sub

    ''' <summary>
    ''' Writes the Bewilligung held in "AM" to the participant record whose TIN belongs to the role
    ''' chosen by Konstellation.
    ''' </summary>
    Private Sub SaveBewilligung()
        Dim Bew As String = ""

        ' When GetValue returns "8002" nothing is saved; GetValue also receives Bew, the value
        ' later written to BeteiligterBewilligung.
        If GetValue("AM", 0, "Bewilligung", True, False, Bew) <> "8002" Then '' nur Zollagentenbewiligungen 
            '' Anmelder/ Subunternehmer Bewilligung ausschließen
            Dim TIN As String = ""

            ' This uses the same third-character rule as LadeBeteiligter: "1" means the
            ' subcontractor's TIN, anything else the Anmelder's.
            If Konstellation.Substring(2, 1) = "1" Then
                TIN = GetValue("AM", 0, "SubunternehmerTIN")
            Else
                TIN = GetValue("AM", 0, "AnmelderTIN")
            End If

            ' With an empty TIN no update is issued, so records without a TIN are never matched
            ' here.
            If TIN <> "" Then

                Dim ConnInfo = New Type_Conn
                Using Connection As System.Data.Common.DbConnection = DB_Open(0, True, ConnInfo)
                    Dim upd() As Type_FldVal
                    Dim sel() As Type_FldVal

                    sel = Nothing
                    TypeFldVal_Set(sel, "BeteiligterTIN", TIN)

                    upd = Nothing
                    TypeFldVal_Set(upd, "BeteiligterBewilligung", Bew)

                    ' The record or records selected by BeteiligterTIN receive the new
                    ' Bewilligung.
                    Table_RecUpdate(conn, "AESBeteiligte", upd, sel)

                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' errSelectedTablePos is "000" for no position, otherwise "pos" or "pos/subpos"; for example,
    ''' "3/2" gives dpo 3 and dpu 2.
    ''' </summary>
    Private Sub OpenErrorField()
        Dim FieldName As String = errSelectedFieldName
        Dim TableName As String = errSelectedTablePos
        Dim DBno As Integer
        Dim fna As String
        Dim dpo As Integer
        Dim dpu As Integer
        Dim Blatt() As TreeNode
        Dim ct As Control
        Dim dg As DataGridView

        ' Feldname aus der Feldliste holen
        Dim Rows() As DataRow
        Rows = f.List_Fields.Select(W(2032) & " = '" & errSelectedFieldName & "'")
        If Rows.Length = 0 Then Exit Sub
        ' Feldnamengruppe bestimmen
        DBno = CInt(Rows(0).Item("Gruppennummer"))

        ' A negative group number has no tree page, so the method stops.
        If DBno < 0 Then Exit Sub
        dpo = 0
        dpu = 0
        fna = CString(Rows(0).Item("Tabellenname"))

        If TableName <> "000" Then
            dpo = CInteger(ExtractItem(0, TableName, "/", True))
            If ItemCount(TableName, "/") = 2 Then dpu = CInteger(ExtractItem(1, TableName, "/", True))
        End If
        ' Group 12 has one page per position, so dpo 3 turns DBno 12 into 14.
        If DBno = 12 Then DBno = 12 + dpo - 1

        Blatt = TreeView1.Nodes.Find(Thema(DBno), True)
        If Blatt.Length > 0 Then
            ' If the page is not yet selected, it is only selected; the field itself is focused
            ' only by a call made while that page is already selected.
            If TreeView1.SelectedNode Is Blatt(0) Then
                If fna = "AM" Or fna = "AMPositionen" Then
                    ' All text and combo boxes on the panel lose their highlight before focus
                    ' moves to the wrong field.
                    For Each ct In Pan.Controls
                        If TypeOf ct Is TextBox Or TypeOf ct Is ComboBox Then ct.BackColor = Color.White
                    Next
                    Dim Ctrls() As Control = Pan.Controls.Find(errSelectedFieldName, True)
                    ' Focus moves only when exactly one control carries the field name.
                    If Ctrls.Length = 1 Then
                        SetFocus(Ctrls(0))
                    End If
                Else
                    Dim Ctrls() As Control = Pan.Controls.Find(fna, True)
                    If Ctrls.Length = 1 Then
                        ' Other tables are shown in a grid named after the table. dpu is 1-based,
                        ' and Math.Max maps dpu 0 (no sub-position) to row 0, so dpu 2 selects row
                        ' 1.
                        dg = CType(Ctrls(0), DataGridView)
                        dg.Focus()
                        dg.CurrentCell = dg.Rows(Math.Max(0, dpu - 1)).Cells(errSelectedFieldName)
                        dg.DefaultCellStyle.SelectionBackColor = colred
                    End If
                End If
            Else
                TreeView1.SelectedNode = Blatt(0)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Blank or whitespace-only reference numbers give _OFF; anything else gives _IU, so " " counts
    ''' as missing.
    ''' </summary>
    Private Function BezugsNummerOk(ByVal BezNr As String) As MENUITEM_STATUS
        If BezNr.Trim = "" Then Return MENUITEM_STATUS._OFF Else Return MENUITEM_STATUS._IU
    End Function

    ''' <summary>
    ''' Stores item 0 of the "|"-separated control text, without formatting, into the detail cell
    ''' mapped to the control name, using the same row rule as Lost_Focus; unknown controls are
    ''' ignored.
    ''' </summary>
    Private Sub SetDetailsValue(ByVal ct As Control)
        Dim DBname As String, fname As String
        Dim dPos As Integer
        Dim Rows() As DataRow

        ' Feldname aus der Feldliste holen
        Rows = f.List_Fields.Select(W(2032) & " = '" & ct.Name & "'")
        If Rows.Length = 0 Then Exit Sub
        ' Feldnamengruppe bestimmen
        DBname = CString(Rows(0).Item(W(2088)))
        fname = CString(Rows(0).Item("Feldname"))

        If DBname = "AM" Then dPos = 1 Else dPos = SelectedPos

        f.List_Details.Tables(DBname).Rows(dPos - 1)(fname) = ExtractItem(0, ct.Text, "|", True)
    End Sub


    Private Sub SetValue(ByVal TblName As String, ByVal FieldName As String, ByVal Pos As Integer, ByVal txt As String, ByVal Ftype As String)
        ' Only the exact uppercase type "DOUBLE" with blank text is cleared here, before any field
        ' attributes are read; Pos is 1-based.
        If Ftype = "DOUBLE" And txt.Trim = "" Then
            f.List_Details.Tables(TblName).Rows(Pos - 1)(FieldName) = DBNull.Value
            Return
        End If

        Dim FldAttr As Type_FieldAttr
        Dim NewValue As String = txt

        FldAttr = New Type_FieldAttr
        Field_GetAttributes(f, FieldName, FldAttr)
        ' Fields with no format handle and no type keep the full text, including any "|" parts.
        If FldAttr.FormatHandle <> 0 Or FldAttr.FeldTyp <> "" Then
            NewValue = ExtractItem(0, txt, "|", True).Trim
        End If

        If f.List_Details IsNot Nothing Then
            ' The branch is chosen by the field's own FeldTyp from the field list, not by Ftype.
            Select Case FldAttr.FeldTyp.ToUpper
                Case "DATETIME", "DATE"
                    ' Text that is not a date leaves the old cell value unchanged, with no error.
                    If IsDate(NewValue) Then
                        f.List_Details.Tables(TblName).Rows(Pos - 1)(FieldName) = NewValue
                    End If
                ' Only the listed precisions are checked as numbers; any other FeldTyp, plain
                ' "DOUBLE" included, falls to Case Else and is stored as text.
                Case "DOUBLE(1)", "DOUBLE(2)", "DOUBLE(3)", "DOUBLE(4)", "DOUBLE(5)", "DOUBLE(6)"
                    If IsNumeric(NewValue) Then
                        f.List_Details.Tables(TblName).Rows(Pos - 1)(FieldName) = NewValue
                    End If
                Case "INTEGER", "LONG"

                    ' Blank text clears the cell to DBNull. Other text must be numeric: CLong
                    ' throws InvalidCastException on non-numeric input.
                    If NewValue.Trim = "" Then
                        f.List_Details.Tables(TblName).Rows(Pos - 1)(FieldName) = DBNull.Value
                    Else
                        f.List_Details.Tables(TblName).Rows(Pos - 1)(FieldName) = CLong(NewValue)
                    End If
                Case Else
                    ' Untyped fields store the trimmed or raw string as it came out of the steps
                    ' above.
                    f.List_Details.Tables(TblName).Rows(Pos - 1)(FieldName) = NewValue
            End Select
        End If
    End Sub
End Class
