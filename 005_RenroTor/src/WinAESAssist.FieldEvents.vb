' Handles edits to the form's dynamically created input fields and keeps the stored values,
' position tree nodes, totals and menu state in step with them. Combo boxes, text boxes and date
' pickers raise their own events, but all field changes end up in Text_Changed, except the search
' and import filter combos, which go to AM_Search or DokImport instead. Key handlers record which
' fields the user has typed in, and Text_Changed uses that record to decide whether to jump to the
' next field. SetText and InsertDateTimePicker fill and build controls from the field list and the
' detail tables, both selected by the control's name.
Option Explicit On

Imports itextsharp.text
Imports iTextSharp.text.pdf

Imports System.Data.SqlClient

Imports GarlaVex
Imports GarlaVex.BrabevexSystem
Imports GarlaVex.CryptoEngine

Imports System.Globalization.CultureInfo


Imports GarlaVex.Start

Imports GarlaVex.BrabevexSystem.TDSMS

Partial Public Class WinAESAssist
  Inherits WeifenLuo.WinFormsUI.DockContent

  Private Sub Text_Changed(ByVal ct As Control)
    Dim Typdefinition As Integer

    ' While the entry is editable, or for a supplementary entry, the counter is set to -10 and a
    ' 100 ms timer is started on every change.
    If AMLocked = False Or ErgaenzendeAnmeldung = True Then
      ' Blockierung zum Hinweis auf letzte Eintragung
      EingabeZaehler = -10
      Timer_Start(100)
    End If

    FieldClicked = False

    ' The field name is recorded before the ClearMode exit, so it is kept even when the form is
    ' being cleared.
    CheckFieldNameAkt = ct.Name
    If ClearMode Then Exit Sub

    Dim dtrFeldTyp() As DataRow
    ' Controls with no row in the field list are not bound fields, so nothing below runs for them.
    dtrFeldTyp = f.List_Fields.Select(W(2032) & " = '" & ct.Name & "'")
    If dtrFeldTyp.Length = 0 Then Exit Sub
    LastValueField = GetControlText(ct)


    Dim feldName As String
    Dim typ As String

    typ = Field_GetType(dtrFeldTyp(0), Typdefinition)
    Dim Ebene As String = CString(dtrFeldTyp(0)(W(2088)))
    feldName = CString(dtrFeldTyp(0)("Feldname"))

    Dim PositionForFld As Integer

    Dim bOK As Boolean = True

    ' Header-level fields ("AM") always live in row 1; position fields use the currently selected
    ' position.
    If Ebene = "AM" Then
      PositionForFld = 1
    Else
      PositionForFld = SelectedPos
    End If

    ' Eigenmasse keeps its error entry here; every other field clears its error for this position
    ' before it is written and checked again.
    Select Case ct.Name.ToLower
      Case "eigenmasse"
      Case Else
        Field_RemoveError(ct.Name, PositionForFld.ToString, 0, 0)
    End Select

    ' Values are only written back while in edit mode, so changes made by code while loading do
    ' not reach the data.
    If EditMode AndAlso
    PositionForFld > 0 Then
      SetValue(Ebene, feldName, PositionForFld, ct.Text, typ)

      If Ebene = "AMPositionen" Then
        ' zusätzliche Korrekturen
        EnableCheck = True
        Dim changeNode As Boolean = True

        bOK = CheckField(ct, True, False)

        Select Case ct.Name
          Case "Vermerk"
          Case "Registriernummer"
          Case "Warenbezeichnung"
            ' The tree node is flagged correct only if the position's stored flag was already true
            ' and the description is not blank. For example, with ThemaIndexPos1 = 10 and position
            ' 3 the flag read is index 12.
            changeNode = ThemaKorrekt3(ThemaIndexPos1 + AktPos - 1) And ct.Text.Trim <> ""
            RenameNodePosition2(AktPos, changeNode)
          Case Else
            RenameNodePosition2(AktPos, changeNode)
            ' Stores this field's check result in the same flag array, so later description
            ' changes see it.
            ThemaKorrekt3(ThemaIndexPos1 + PositionForFld - 1) = changeNode
            ControlMenuItems()
        End Select

      End If
    End If

    ' VB Select Case does not fall through, so a case with an empty body does nothing for that
    ' name.
    Select Case ct.Name
      Case "Ausgangszollstelle"
        ' Only the part before the first "|" in the combo text is used as the office code.
        ATLAS.Customs_GetInfo("EXT", ExtractItem(0, ct.Text, "|", True), InfoEXT, OeffEXT, OeffEXTColor)
        lblInfoEXT.Text = InfoEXT
        lblOeffEXT.Text = OeffEXT
        lblOeffEXT.BackColor = OeffEXTColor


      Case "Bezugsnummer"
        Bezugsnummer1 = ct.Text

        RenameNodeIchMoechte2(AMSearchMode)

      Case "Bewilligung"
        SaveBewilligung()

      Case "EmpfaengerLand"

      Case "Gestellung Anfang", "Gestellung Ende"
        RenameNodeUeberfuehrung2()

      Case "Verschlussart"
        ' The seal grid is shown only when the seal type starts with P or R, checked without
        ' regard to case.
        dgvVerschluesse.Visible = ct.Text.ToUpper.StartsWith("P") Or ct.Text.ToUpper.StartsWith("R")

      Case "Ausfuhrzollstelle"
        SetAusfuhrZollstelleEAM(ct.Text)

      Case "Ausfuhrzollstelle eAM"

      Case "Ladeort"

      Case "Ladeort Ort", "Ladeort PLZ", "Ladeort Zusatz", "Ladeort Strasse"

      Case "Artikelnummer"
        If ControlsLoaded Then LadeArtikel(ct.Text, AktPos)

      Case "Warenbezeichnung"

      Case "Verkehrszweig Inland"

      Case "Verkehrszweig Grenze"
      Case "Art Befoerderungsmittel"
      Case "Nationalitaet Befoerderungsmittel"
      Case "Kennzeichen Befoerderungsmittel"

      Case "Ausgangszollstelle"

      Case "AnmelderTIN",
           "AnmelderName",
           "AnmelderPLZ",
           "AnmelderOrt",
           "AnmelderStrasse",
           "AnmelderLand"

        ' The party number passed to LadeBeteiligter matches the one used in
        ' cmb_SelectedIndexChanged: 1 for this group, 2 for the next group, 4 for the group after
        ' it and 3 for the last of the four.
        If ct.Name = "AnmelderName" Then LadeBeteiligter(ct.Text, 1)
        If ct.Name = "AnmelderLand" Then LandAnmelder = ExtractItem(0, ct.Text, "|", True).ToUpper

      Case "AusfuehrerTIN",
           "AusfuehrerName",
           "AusfuehrerPlz",
           "AusfuehrerOrt",
           "AusfuehrerStrasse",
           "AusfuehrerLand"

        If ct.Name = "AusfuehrerName" Then LadeBeteiligter(ct.Text, 2)
        If ct.Name = "AusfuehrerLand" Then LandAusfuehrer = ExtractItem(0, ct.Text, "|", True).ToUpper


      Case "SubunternehmerTIN",
           "SubunternehmerName",
           "SubunternehmerPLZ",
           "SubunternehmerOrt",
           "SubunternehmeStrasse",
           "SubunternehmerLand"
        If ct.Name = "SubunternehmerName" Then LadeBeteiligter(ct.Text, 4)

      Case "AnmelderVertreterTIN",
           "AnmelderVertreterName",
           "AnmelderVertreterPLZ",
           "AnmelderVertreterOrt",
           "AnmelderVertreterStrasse",
           "AnmelderVertreterLand"
        If ct.Name = "AnmelderVertreterName" Then LadeBeteiligter(ct.Text, 3)

      Case "EmpfaengerName", "EmpfaengerTIN", "EmpfaengerPLZ", "EmpfaengerOrt", "EmpfaengerStrasse", "EmpfaengerLand", "Bestimmungsland"
        If ct.Name = "EmpfaengerName" Then LadeEmpfaenger(ct.Text)

      Case "Art des Geschaefts"
      Case "Incoterm"
      Case "Lieferbedingung Ort"
      Case "Lieferbedingung Text"
      Case "Waehrung"
      Case "Rechnungsbetrag"
      Case "Rohmasse"
      ' Only these two fields trigger a recalculation of the totals; the empty cases above leave
      ' the totals alone.
      Case "Eigenmasse",
           "Statistischer Wert"

        SetzeGesamtSummen()
      Case Else
    End Select

    SonderRegeln(ct, AktPos)


    ' Any change that gets this far marks the data as needing to be saved.
    f.ZuSpeichern = True
    ControlMenuItems()

    ' Moves on automatically only when a text box has reached the current maximum length and the
    ' user actually typed in it, so filling a field from code does not skip fields.
    If ControlsLoaded Then
      If KeyIsPressed(CInteger(dtrFeldTyp(0)("FieldIndex"))) Then
        If ct.Text.Length >= MaxLength_Akt And TypeOf ct Is TextBox Then
          Call GotoNextField(ct)
        End If
      End If
    End If

  End Sub

  Private Sub DokImport(ByVal ct As ComboBox)
    ' The filter values are kept in separate fields, so each combo updates only its own part and
    ' the grid is then queried again with all of them.
    If dgvDokImport Is Nothing Then Exit Sub

    If ct IsNot Nothing Then
      Select Case ct.Name.ToLower
        Case "maskenname"
          ImportFormularname = ct.Text
        Case "satzname"
          ImportDokumentname = ct.Text
        Case "bezugsnummer1"
          ImportBezugsnummer = ct.Text
      End Select
    End If
    dgvDokImport.DataSource = dtDokImport()
    ' StartAnmeldung is true only when the filter leaves exactly one row, which is then selected.
    StartAnmeldung = False
    If dgvDokImport.Rows.Count = 1 Then
      dgvDokImport.Rows(0).Selected = True
      StartAnmeldung = True
    End If
  End Sub

  Private Sub AM_Search(ByVal ct As Control)
    If dgvSearchAM Is Nothing Then Exit Sub

    If ct IsNot Nothing Then
      Select Case ct.Name.ToLower
        Case "bezugsnummer"
          SearchTextBezugsnummer = ct.Text
        Case "empfaengername"
          SearchTextEmpfaengername = ct.Text
        Case "username"
          SearchTextUsername = ct.Text
      End Select
    End If
    dgvSearchAM.DataSource = dtSearch()
    ' In the other search modes the grid is refreshed, but StartAnmeldung keeps its previous
    ' value.
    If AMSearchMode = MODE.AM_COPY _
    Or AMSearchMode = MODE.AM_EDIT _
    Or AMSearchMode = MODE.AM_ERG Then
      StartAnmeldung = False
      If dgvSearchAM.Rows.Count = 1 Then
        dgvSearchAM.Rows(0).Selected = True
        StartAnmeldung = True
      End If
    End If
  End Sub

  Private Sub cmb_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
    Dim cmb As ComboBox = CType(sender, ComboBox)
    Dim dtrCheck() As DataRow
    Dim idx As Integer
    dtrCheck = f.List_Fields.Select(W(2032) & " = '" & cmb.Name & "'")
    If dtrCheck.Length > 0 Then
      idx = CInteger(dtrCheck(0)("FieldIndex"))
      ' Records the field's index once, so KeyIsPressed later knows the user typed here.
      If KeyPressedList IsNot Nothing AndAlso Not KeyPressedList.Contains(idx) Then KeyPressedList.Add(idx)
    End If
    ComboKeyDown = True
    EditMode = True
  End Sub

  Private Sub cmb_Click(sender As System.Object, e As System.EventArgs)
    EditMode = True
    FieldClicked = True
  End Sub

  Private Sub cmb_LostFocus(sender As System.Object, e As System.EventArgs)
    Dim cmb As ComboBox = CType(sender, ComboBox)
    Lost_Focus(cmb)
  End Sub

  Private Sub cmb_GotFocus(sender As System.Object, e As System.EventArgs)
    Dim cmb As ComboBox = CType(sender, ComboBox)
    Got_Focus(cmb)
    EditMode = True
  End Sub

  Private Sub cmb_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
    If ControlsLoaded = False Then Exit Sub

    Dim cmb As ComboBox = CType(sender, ComboBox)
    ' The party search flag is switched on only while the party is loaded and is then restored to
    ' its previous value.
    Dim flagSuchmodeBeteiligter As Boolean = SuchmodeBeteiligter

    Select Case cmb.Name.ToLower
      Case "anmeldername"
        SuchmodeBeteiligter = True
        LadeBeteiligter(cmb.Text, 1)
        SuchmodeBeteiligter = flagSuchmodeBeteiligter
      Case "ausfuehrername"
        SuchmodeBeteiligter = True
        LadeBeteiligter(cmb.Text, 2)
        SuchmodeBeteiligter = flagSuchmodeBeteiligter
      Case "anmeldervertretername"
        SuchmodeBeteiligter = True
        LadeBeteiligter(cmb.Text, 3)
        SuchmodeBeteiligter = flagSuchmodeBeteiligter
      Case "subunternehmername"
        SuchmodeBeteiligter = True
        LadeBeteiligter(cmb.Text, 4)
        SuchmodeBeteiligter = flagSuchmodeBeteiligter

      Case Else

        ' Combos without a Tag are the search and import filters; they requery their grid and must
        ' not be treated as bound fields.
        If cmb.Tag Is Nothing Then
          Select Case cmb.Name.ToLower
            Case "bezugsnummer",
               "empfaengername",
               "username"

              AM_Search(cmb)
              Exit Sub
            Case "maskenname",
               "satzname",
               "bezugsnummer1"
              DokImport(cmb)
              Exit Sub
          End Select
        End If
        Call Text_Changed(cmb)
        ' Choosing an item from a bound combo moves focus to the next field at once.
        GotoNextField(cmb)

    End Select

  End Sub

  Private Sub cmb_TextChanged(sender As System.Object, e As System.EventArgs)
    Dim cmb As ComboBox = CType(sender, ComboBox)

    If cmb.Tag Is Nothing Then
      Select Case cmb.Name.ToLower
        Case "bezugsnummer",
         "empfaengername",
         "username"

          AM_Search(cmb)
          Exit Sub
        Case "maskenname",
         "satzname",
         "bezugsnummer1"
          DokImport(cmb)
          Exit Sub
      End Select
    End If
    Call Text_Changed(cmb)

    ' Remembers this combo as the last edited field and clears the grid name, so later code refers
    ' to the field and not to a grid.
    LastdgvName = ""
    LastFieldName = cmb.Name
    LastValueField = GetControlText(cmb)

    ControlMenuItems()

  End Sub

  Private Sub SetGestellungDefault()
    ' Datum vorgeben
    ' zunächst Folgetag, bei Tagesindex 6: +2 Tage
    '          Danach um 09:00

    Dim calendar As New WINFormCalendar
    ' A day index of 6 adds two days instead of one. For example, run at 15:30, the default
    ' becomes 09:00 on the following day (or the day after that) and the end becomes 11:00 on that
    ' same day.
    Dim wd As Integer = calendar.GetDayIdx(Now)
    Dim AddDay As Integer = 1

    Dim datVon As DateTime

    If wd = 6 Then
      AddDay = 2
    End If

    datVon = GetSystemTime()

    ' DateSerial drops the time of day, so the hour added below always lands on 09:00.
    dateGestellungVonDefault = DateSerial(datVon.Year, datVon.Month, datVon.Day)
    dateGestellungVonDefault = DateAdd(DateInterval.Day, AddDay, dateGestellungVonDefault)
    dateGestellungVonDefault = DateAdd(DateInterval.Hour, 9, dateGestellungVonDefault)

    dateGestellungBisDefault = DateAdd(DateInterval.Hour, 2, dateGestellungVonDefault)

  End Sub

  Private Sub dtp_GotFocus(sender As System.Object, e As System.EventArgs)
    EditMode = True
  End Sub

  Private Sub dtp_ValueChanged(sender As System.Object, e As System.EventArgs)
    Dim dtp As DateTimePicker = CType(sender, DateTimePicker)

    Select Case dtp.Name
      Case "Gestellung Anfang"
        If dtpGestellungBis IsNot Nothing Then
          ' Setting MinDate on the end picker to the new start keeps the end from being earlier
          ' than the start.
          dtpGestellungBis.MinDate = dtp.Value
        End If
      Case "Gestellung Ende"
      Case Else
    End Select

    Text_Changed(dtp)

  End Sub

  Private Sub fld_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs)
    ' Without a tracking list nothing is recorded, and KeyIsPressed then returns true for every
    ' field.
    If KeyPressedList Is Nothing Then Exit Sub

    Dim fld As TextBox = CType(sender, TextBox)
    Dim dtrCheck() As DataRow
    Dim idx As Integer
    dtrCheck = f.List_Fields.Select(W(2032) & " = '" & fld.Name & "'")
    If dtrCheck.Length > 0 Then
      idx = CInteger(dtrCheck(0)("FieldIndex"))
      If Not KeyPressedList.Contains(idx) Then KeyPressedList.Add(idx)
    End If

    EditMode = True
  End Sub

  Private Function KeyIsPressed(idx As Integer) As Boolean
    If KeyPressedList Is Nothing Then
      ' Returning true when there is no list means auto-advance is allowed for any field.
      Return True
    Else
      Return KeyPressedList.Contains(idx)
    End If
  End Function

  Private Sub fld_TextChanged(sender As System.Object, e As System.EventArgs)
    ' Typing resets ClickErrMode before the change is processed.
    ClickErrMode = False
    Dim txt As TextBox = CType(sender, TextBox)

    Select Case txt.Name
      Case "BezugsnummerNeu"

      Case "Bezugsnummer"
        AM_Search(txt)
        ' The menu item's status follows BezugsNummerOk for the current text, so it changes with
        ' each keystroke.
        mnuThema.Function_ToolStripItemsStatus(60201, BezugsNummerOk(txt.Text), "", "", Nothing)
        Bezugsnummer1 = txt.Text

    End Select
    ' Unlike the combo handler, the reference field in a text box still goes through Text_Changed
    ' after the search.
    Call Text_Changed(txt)


  End Sub


  Private Sub SetToolTip(ctrl As Control, ToolTipTxt As String)
    ' Each call assigns a new ToolTip to toolTip1, so the field only holds the one created last.
    toolTip1 = New System.Windows.Forms.ToolTip()

    ' Initialisierung der Defaultwerte
    Me.toolTip1.AutoPopDelay = 5000
    ' Delays are in milliseconds: shown after 1 s, hidden after 5 s, 0.5 s between controls.
    Me.toolTip1.InitialDelay = 1000
    Me.toolTip1.ReshowDelay = 500
    ' Falls das Formular inaktiv ist und der Mauszeiger über das Control bewegt wird, 
    ' soll trotzdem der ToolTipp angezeigt werden
    Me.toolTip1.ShowAlways = True

    ' Setzen des ToolTipp-Textes
    Me.toolTip1.SetToolTip(ctrl, ToolTipTxt)

  End Sub

  Private Sub SetFieldEnabled(ByRef Field As Control, Position As Integer)
    ' The ByRef control receives the result of the name-based overload.
    Field.Enabled = SetFieldEnabled(Field.Name, Position)
  End Sub

  Private Function SetFieldEnabled(Feldname As String, Position As Integer) As Boolean
    If ErgaenzendeAnmeldung Then
      ' For a supplementary entry only fields named in the header or position lists can be edited,
      ' compared in lower case; otherwise every field follows the lock state.
      Return (Array.IndexOf(FeldNamenHeaderErg, Feldname.ToLower) >= 0) Or (Array.IndexOf(FeldNamenPosErg, Feldname.ToLower) >= 0)
    Else
      Return Not AMLocked
    End If
  End Function

  Private Sub SetText(ByRef ct As Control, dtverweis As DataTable)
    Dim fldAttr As Type_FieldAttr
    Dim Position As Integer
    Dim tbllvl As String
    Dim dtrFeldTyp() As DataRow

    ' The background is reset to white even when the method exits early below.
    ct.BackColor = Color.White

    If f.List_Details Is Nothing Then Exit Sub

    dtrFeldTyp = f.List_Fields.Select(W(2032) & " = '" & ct.Name & "'")
    If dtrFeldTyp.Length = 0 Then Exit Sub


    tbllvl = CString(dtrFeldTyp(0)(W(2088)))
    If tbllvl = "AM" Then
      Position = 1
    Else
      Position = AktPos
    End If


    ' The table name comes from the field's level, so header fields read from the header table and
    ' position fields from the position table.
    If f.List_Details.Tables(tbllvl) Is Nothing Then Exit Sub
    fldAttr = New Type_FieldAttr
    Call Field_GetAttributes(f, ct.Name, fldAttr)

    ' Rows are zero-based while positions start at 1; for example, AktPos 3 reads row 2, and
    ' header fields always read row 0.
    Dim text As String = CString(f.List_Details.Tables(tbllvl).Rows(Position - 1).Item(ct.Name))

    ' Formatting is applied only when the field has a format handle or a field type; otherwise the
    ' raw stored text is shown.
    If fldAttr.FormatHandle <> 0 Or
    fldAttr.FeldTyp <> "" Then
      text = CString(f.Field_FormatText(text, fldAttr.FormatHandle, fldAttr.MultiLine, fldAttr.FeldTyp))
    End If

    If TypeOf ct Is DateTimePicker Then
      ' For a loaded entry the lower limit is moved back, because a date picker throws when given
      ' a Value below its MinDate, and stored dates may lie in the past.
      If AMGeladen Then CType(ct, DateTimePicker).MinDate = CDate("1.1.1980")
      CType(ct, DateTimePicker).Value = CDate(text)

    Else
      ' For other controls the stored code is turned into its display text before it is shown.
      ct.Text = GetBezeichnungFromCode(ct, text)
    End If

  End Sub


  Private Function InsertDateTimePicker(
                                        Bez As String,
                                        FeldName As String,
                                        xBez As Integer,
                                        xFld As Integer,
                                        y As Integer,
                                        wid As Integer,
                                        ByRef TabIndex As Integer,
                                        ByRef lbl As Label) As DateTimePicker


    Dim dtp As New DateTimePicker
    Dim dtrFeldTyp() As DataRow
    dtrFeldTyp = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")

    dtp.Left = xFld
    dtp.Top = y
    dtp.Name = FeldName
    dtp.Width = wid
    dtp.CustomFormat = "dd.MM.yyyy HH:mm"
    dtp.Format = DateTimePickerFormat.Custom
    dtp.TabStop = True
    dtp.TabIndex = TabIndex
    dtp.ForeColor = Color.Black
    ' New date pickers accept no date earlier than the current system time.
    dtp.MinDate = GetSystemTime()
    dtp.Enabled = AMLocked = False

    ' The handlers are attached before SetText, so loading the stored value raises ValueChanged
    ' and runs Text_Changed.
    AddHandler dtp.ValueChanged, New EventHandler(AddressOf dtp_ValueChanged)
    AddHandler dtp.GotFocus, New EventHandler(AddressOf dtp_GotFocus)

    If dtrFeldTyp.Length > 0 Then
      ' The field-list row is kept in Tag; this is what marks the picker as a bound field.
      dtp.Tag = dtrFeldTyp(0)
      SetText(dtp, Nothing)
    End If

    Call Pan.Controls.Add(dtp)

    lbl = New Label

    lbl.AutoSize = True
    lbl.Left = xBez
    ' The label is moved down 3 pixels so its text lines up with the picker.
    lbl.Top = y + 3
    lbl.Text = Bez
    lbl.Name = "lbl" & FeldName
    Call Pan.Controls.Add(lbl)

    ' TabIndex is passed ByRef and raised by one, so the next control created gets the next tab
    ' stop.
    TabIndex = TabIndex + 1

    Return dtp

  End Function

End Class
