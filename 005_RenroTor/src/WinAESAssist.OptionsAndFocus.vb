' Handles radio-button options, field focus and goods positions for the declaration assistant
' window. A radio change is decoded from the control's name into a group and a value and stored in
' the party, procedure or search-mode state. It is then written to the "AM" header through
' SetValue, saved as a fixed value where one exists, and shown in tree node names and control
' visibility. Focus handling looks up the field's metadata row to show help and remember the
' active control. The position routines keep the Thema arrays, the "Pos. n" tree nodes and the
' "AMPositionen" rows with their Zeilennummer in step when positions are filled, imported or
' deleted.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.Data.Common

Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

#Region "Treeview"

    'Knoten beteiligte korrigieren, Beteiligte hinzufügen oder löschen je nach Anmeldebeteiligten 
    Private Sub NodesBeteiligteRefresh()
        ' NodeSelectEnabled stays False for the whole rebuild and is set back to True only as the
        ' last step.
        NodeSelectEnabled = False

        ' Each *Vorh field holds the value from before the latest radio change, copied in
        ' RadioButton_CheckedChanged. A difference means that option flipped, so topic 1 is shown
        ' again and CheckBeteiligter adjusts the participant.
        If SubunternehmerVorh <> Subunternehmer Then
            AktThema = 1
            TreeView_Show(AktThema, False)
            CheckBeteiligter("Subunternehmer") 'checken ob Beteiligter hinzugefügt oder gelöscht wurde
        End If

        If AnmelderNichtVertretenVorh <> AnmelderNichtVertreten Then
            AktThema = 1
            TreeView_Show(AktThema, False)
            CheckBeteiligter("AnmelderVertreter")
        End If

        If AnmelderIstAusfuehrerVorh <> AnmelderIstAusfuehrer Then
            AktThema = 1
            TreeView_Show(AktThema, False)
            CheckBeteiligter("Ausfuehrer")
        End If

        ' A node is deleted only on a 1-to-0 change. The node names used here ("Ausführer",
        ' "Anmelder-Vertreter") differ from the keys passed to CheckBeteiligter above.
        If SubunternehmerVorh = 1 And Subunternehmer = 0 Then TreeView_DeleteNode("Subunternehmer")
        If AnmelderIstAusfuehrerVorh = 1 And AnmelderIstAusfuehrer = 0 Then TreeView_DeleteNode("Ausführer")
        If AnmelderNichtVertretenVorh = 1 And AnmelderNichtVertreten = 0 Then TreeView_DeleteNode("Anmelder-Vertreter")

        NodeSelectEnabled = True
    End Sub
    'Radiobuttonauswertung
    Private Sub RadioButton_CheckedChanged(sender As Object, e As EventArgs)
        ' The control name holds group and value separated by "_". For example "Vertreter_1" gives
        ' group "Vertreter" and Value 1.
        Dim rb As RadioButton = sender
        Dim Value As Integer = CInteger(ExtractItem(1, rb.Name, "_", True))
        Dim rbType As Integer
        Dim HasVS As Boolean


        ' A group name not listed here leaves rbType at its default 0, so it is handled as a party
        ' option.
        Select Case ExtractItem(0, rb.Name, "_", True)
            Case "Anmelder", "Vertreter", "Subunternehmer"
                rbType = 0
            Case "Art des Verfahrens", "Art der Anmeldung", "Gestellung der Waren"
                rbType = 1
            Case "Ich möchte"
                rbType = 2
        End Select

        ' The previous values are snapshotted on every event, including the one for the button
        ' being unchecked, so NodesBeteiligteRefresh can compare old with new.
        SubunternehmerVorh = Subunternehmer
        AnmelderNichtVertretenVorh = AnmelderNichtVertreten
        AnmelderIstAusfuehrerVorh = AnmelderIstAusfuehrer


        ' CheckedChanged fires for both the unchecked and the newly checked button. Only the
        ' checked one stores its Value.
        If rb.Checked Then
            Select Case ExtractItem(0, rb.Name, "_", True)
                Case "Anmelder"
                    AnmelderIstAusfuehrer = Value
                Case "Vertreter"
                    AnmelderNichtVertreten = Value
                Case "Subunternehmer"
                    Subunternehmer = Value
                Case "Art des Verfahrens"
                    ArtVerfahren = Value
                Case "Art der Anmeldung"
                    ArtAnmeldung = Value
                Case "Gestellung der Waren"
                    ArtGestellung = Value
            End Select
        End If

        Select Case rbType
            Case 0
                'Konstellation festlegen

                If rb.Checked Then
                    ShowSubunternehmer = Subunternehmer = 1
                    ShowAnmelderVerteter = AnmelderNichtVertreten = 1
                    ShowAusfuehrer = AnmelderIstAusfuehrer = 1
                    NodesBeteiligteRefresh()
                    ' Konstellation is three flag digits plus a constant "0". For example,
                    ' AnmelderIstAusfuehrer=1, AnmelderNichtVertreten=0 and Subunternehmer=1 give
                    ' "1010".
                    Konstellation = AnmelderIstAusfuehrer.ToString + AnmelderNichtVertreten.ToString + Subunternehmer.ToString + "0" 'Ausfuhrgemeinschaft ist immer 0
                    'Änderung auch speichern
                    SetValue("AM", 0, "Konstellation", Konstellation)
                    AktField.Name = "Konstellation"
                    AktField.Text = Konstellation
                    If Festwert_Is("Konstellation") Then Festwert_Save("Konstellation", Konstellation)
                End If
                ' The node is renamed on both the checked and the unchecked event of a party
                ' option.
                RenameNodeKonstellation2()
            Case 1
                ' The Anmeldung group is shown for ArtVerfahren 0 and 1, and the Gestellung group
                ' only for 0.
                grpBoxArtAnmeldung.Visible = ArtVerfahren <= 1
                grpBoxGestellung.Visible = ArtVerfahren = 0

                ' Procedure 0 combines both sub-options into a–d; for example, ArtAnmeldung 1 with
                ' ArtGestellung 0 gives "b". Procedure 1 gives e/f from ArtAnmeldung alone, 2
                ' gives "g" and 3 gives "i". Any other combination leaves ArtUeberfuehrung
                ' unchanged.
                Select Case ArtVerfahren
                    Case 0
                        'Anmeldung ist auch Ausfuhranmeldung
                        If ArtAnmeldung = 0 And ArtGestellung = 0 Then ArtUeberfuehrung = "a"
                        If ArtAnmeldung = 0 And ArtGestellung = 1 Then ArtUeberfuehrung = "c"
                        If ArtAnmeldung = 1 And ArtGestellung = 0 Then ArtUeberfuehrung = "b"
                        If ArtAnmeldung = 1 And ArtGestellung = 1 Then ArtUeberfuehrung = "d"
                    Case 1
                        'Ausfuhrbegleitdokument - keine Zollanmeldung
                        If ArtAnmeldung = 0 Then ArtUeberfuehrung = "e"
                        If ArtAnmeldung = 1 Then ArtUeberfuehrung = "f"
                    Case 2
                        'Annahmeanmeldung bei geringerem Wert (AO Art. 30-32)
                        ArtUeberfuehrung = "g"
                    Case 3
                        'Ausfuhranmeldung Zentrales Ausfuhrverfahren
                        ArtUeberfuehrung = "i"
                End Select

                ' Only "g" and "i" count as low-value declarations, and only they trigger the
                ' reset of the related values.
                AnmeldungGeringerWert = (ArtUeberfuehrung = "g" Or ArtUeberfuehrung = "i")

                If AnmeldungGeringerWert Then ResetValuesAnmeldungGeringerwert()


                ' This is true for a, c, e, g and i. For procedures 0 and 1 that means exactly
                ' when ArtAnmeldung is 0.
                VollstAnmeldung = (ArtUeberfuehrung = "a" Or ArtUeberfuehrung = "c" Or ArtUeberfuehrung = "e" Or ArtUeberfuehrung = "g" Or ArtUeberfuehrung = "i")


                ControlMenuItemsFormulare()

                SetValue("AM", 0, "Anmeldeart Ueberfuehrung", ArtUeberfuehrung)
                AktField.Name = "Anmeldeart Ueberfuehrung"
                AktField.Text = ArtUeberfuehrung
                If Festwert_Is("Anmeldeart Ueberfuehrung") Then Festwert_Save("Anmeldeart Ueberfuehrung", ArtUeberfuehrung)

                RenameNodeUeberfuehrung2()

                ' The Gestellung date fields appear only for "c" and "d", which means procedure 0
                ' with ArtGestellung 1. Each control is checked for Nothing before its visibility
                ' is set.
                HasVS = (ArtUeberfuehrung = "c") Or (ArtUeberfuehrung = "d")

                If Not dtpGestellungVon Is Nothing Then dtpGestellungVon.Visible = HasVS
                If Not dtpGestellungBis Is Nothing Then dtpGestellungBis.Visible = HasVS
                If Not lblGestellungVon Is Nothing Then lblGestellungVon.Visible = HasVS
                If Not lblGestellungBis Is Nothing Then lblGestellungBis.Visible = HasVS


                ' The Anmeldung node is renamed only outside AM_ERGAUSSERHALB and only once the
                ' "Anmeldung" topic is loaded.
                If AMSearchMode <> MODE.AM_ERGAUSSERHALB AndAlso ThemaGeladen("Anmeldung") Then
                    RenameNodeAnmeldung2(CheckAnmeldung())
                End If
            Case 2
                If rb.Checked Then
                    ' The name suffix is assigned directly as the mode, so each radio name's
                    ' number must equal its MODE value.
                    AMSearchMode = Value
                    ' Menu item 60201 is enabled first and then disabled per mode. In AM_ERG,
                    ' AM_EDIT and AM_COPY it stays enabled unless exactly one search row is
                    ' selected. In AM_IMPORTFORM it stays enabled unless any import row is
                    ' selected.
                    mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                    ' All show flags are reset to True on every mode change; only AM_ERGAUSSERHALB
                    ' clears them below.
                    ShowKonstellation = True
                    ShowUeberfuehrung = True
                    ShowAnmelderVerteter = True
                    ShowSubunternehmer = True
                    ShowAusfuehrer = True

                    Select Case AMSearchMode
                        Case MODE.AM_NEW
                            ShowHelp(HelpBrowser, "H6")
                            mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                        Case MODE.AM_ERGAUSSERHALB
                            ShowKonstellation = False
                            ShowUeberfuehrung = False
                            ShowAnmelderVerteter = False
                            ShowSubunternehmer = False
                            ShowAusfuehrer = False
                            mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                        Case MODE.AM_ERG
                            If dgvSearchAM.SelectedRows.Count = 1 Then
                                mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                            End If
                        Case MODE.AM_IMPORTRG
                            ShowHelp(HelpBrowser, "H4")
                            mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                        Case MODE.AM_DEMO
                            ShowHelp(HelpBrowser, "H4")
                            mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                        Case MODE.AM_EDIT
                            ShowHelp(HelpBrowser, "H2")
                            If dgvSearchAM.SelectedRows.Count = 1 Then
                                mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                            End If
                        Case MODE.AM_COPY
                            ShowHelp(HelpBrowser, "H3")
                            If dgvSearchAM.SelectedRows.Count = 1 Then
                                mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                            End If
                        Case MODE.AM_IMPORTFORM
                            ShowHelp(HelpBrowser, "H5")
                            If dgvDokImport.SelectedRows.Count > 0 Then
                                mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                            End If
                    End Select
                    lblSearchAM.Text = "Bisher bearbeitete Vorgänge"

                    ' Copy, edit and ERG modes show the declaration search controls, and form
                    ' import shows the document controls. The demo hint appears only when the
                    ' search group is hidden and DemoMode is on.
                    Dim HasAm As Boolean = (AMSearchMode = MODE.AM_COPY Or AMSearchMode = MODE.AM_EDIT Or AMSearchMode = MODE.AM_ERG)
                    Dim HasForm As Boolean = (AMSearchMode = MODE.AM_IMPORTFORM)

                    grpSuche.Visible = HasAm Or HasForm
                    If Not grpDemoHinweis Is Nothing Then grpDemoHinweis.Visible = Not grpSuche.Visible And DemoMode

                    cmbBezugsnummer.Visible = HasAm
                    cmbEmpfaengerName.Visible = HasAm
                    lblBezugsnummer.Visible = HasAm
                    lblEmpfaengerName.Visible = HasAm
                    cmbUser.Visible = HasAm
                    lblUser.Visible = HasAm
                    dgvSearchAM.Visible = HasAm
                    lblSearchAM.Visible = dgvSearchAM.Visible

                    dgvDokImport.Visible = HasForm
                    lblDokImport.Visible = HasForm
                    lblFormularname.Visible = HasForm
                    cmbFormularname.Visible = HasForm
                    lblDokumentname.Visible = HasForm
                    cmbDokumentname.Visible = HasForm
                    lblBezugsnummer1.Visible = HasForm
                    cmbBezugsnummer1.Visible = HasForm
                    ' The search runs for every mode except AM_DEMO, and form import additionally
                    ' loads the document list.
                    If AMSearchMode <> MODE.AM_DEMO Then AM_Search(Nothing)
                    If AMSearchMode = MODE.AM_IMPORTFORM Then DokImport(Nothing)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Falls back to Name when Bez is empty; for example, ("Waehrung", "") returns "Waehrung".
    ''' </summary>
    Private Function MakeFeldBezeichnung(ByVal Name As String, ByVal Bez As String) As String
        If Bez <> "" Then
            Return Bez
        Else
            Return Name
        End If
    End Function

#End Region

#Region "UpDwn and Focus"


    ''' <summary>
    ''' Grid state is cleared and the control's name and text are recorded for later comparison. If
    ''' no metadata row matches ct.Name, the method returns before help is shown, and AktField keeps
    ''' pointing at the previous control.
    ''' </summary>
    Private Sub Got_Focus(ByVal ct As System.Windows.Forms.Control)

        Dim FldDescr As String, Help As String
        Dim Fldtype As String
        Dim ShortHelp As String

        CursorInField = True
        ClickErrMode = False
        dgvAkt = Nothing
        LastdgvName = ""

        LastFieldName = ct.Name
        LastValueField = GetControlText(ct)


        ControlMenuItems()

        ' Any control that is not a TextBox is read as a ComboBox.
        If TypeOf ct Is TextBox Then
            MaxLength_Akt = CType(ct, TextBox).MaxLength
        Else
            MaxLength_Akt = CType(ct, ComboBox).MaxLength
        End If

        Dim DR() As DataRow = f.List_Fields.Select("Feldname = '" + ct.Name + "'")
        If DR.Length = 0 Then Exit Sub
        Help = CString(DR(0)("Fehlerhinweis"))
        FldDescr = CString(DR(0)("Feldbeschreibung"))

        ' Only the first item of ShortHelp, split on "()", decides whether RessTool is shown.
        Dim hasShortHelp As String = CString(DR(0)("ShortHelp"))
        hasShortHelp = ExtractItem(0, hasShortHelp, "()", True)

        If Not RessTool Is Nothing Then RessTool.Visible = (hasShortHelp <> "")

        Fldtype = CString(DR(0)("FeldTyp")).ToUpper
        ' Date and datetime fields always show RessTool, even without short help.
        If (Fldtype = "DATE" Or Fldtype = "DATETIME") AndAlso Not RessTool Is Nothing Then RessTool.Visible = True


        ShortHelp = CString(DR(0)("Hilfecode1")).Trim

        ' An empty help code passes vbNullString to ShowHelp.
        If ShortHelp = "" Then
            ShowHelp(HelpBrowser, vbNullString)
        Else
            ShowHelp(HelpBrowser, ShortHelp)
        End If

        ' RessTool is left-aligned and placed directly above the control. For example, a control
        ' at Top 120 with a tool Height of 20 puts the tool at Top 100.
        If Not RessTool Is Nothing AndAlso RessTool.Visible Then
            RessTool.Left = ct.Left
            RessTool.Top = ct.Top - RessTool.Height
        End If

        Festwert_ShowStatus(ct.Name)

        ' The goods description text is kept as it was at focus time.
        If ct.Name = "Warenbezeichnung" Then WarenBezSave = ct.Text


        ' AktField is assigned last, and only when a metadata row was found.
        AktField = ct

    End Sub


    ''' <summary>
    ''' The sender is cast to TextBox, so this handler serves text boxes only.
    ''' </summary>
    Private Sub fld_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fld As TextBox = sender
        Got_Focus(fld)
    End Sub

#End Region


    ''' <summary>
    ''' Returns False via Exit Function when Pos is 0 or the unit label is missing. The unit is
    ''' looked up only for 8-character goods numbers, and "(-)" means no unit, which hides the label
    ''' and clears Statistische Menge in row Pos-1 (Pos is 1-based). For other lengths the label
    ''' stays hidden, so the quantity controls are hidden too. The result is whether txtStatMenge
    ''' holds a value above 0.
    ''' </summary>
    Private Function SetWarennummerMasseinheit(ByVal WNr As String, ByVal Pos As Integer) As Boolean
        If Pos = 0 Then Exit Function
        If lblMassEinheit Is Nothing Then Exit Function
        lblMassEinheit.Visible = False


        If WNr.Length = 8 Then
            lblMassEinheit.Text = "(" + ATLAS.GetWarennummerMasseinheit(connobj, WNr) + ")"
            lblMassEinheit.Visible = (lblMassEinheit.Text <> "(-)")
            If Not lblMassEinheit.Visible Then SetValue("AMPositionen", Pos - 1, "Statistische Menge", DBNull.Value)

        End If
        lblStatMenge.Visible = lblMassEinheit.Visible
        txtStatMenge.Visible = lblMassEinheit.Visible
        ' The quantity box is only ever enabled here, never disabled.
        If txtStatMenge.Visible AndAlso (Not AMLocked Or ErgaenzendeAnmeldung) Then txtStatMenge.Enabled = True

        Return CInteger(txtStatMenge.Text) > 0
    End Function


    ''' <summary>
    ''' A position must be selected and at least two must exist, so the last remaining position
    ''' cannot be deleted.
    ''' </summary>
    Private Sub DeletePos()
        If SelectedPos < 1 Then Exit Sub
        If AnzPos <= 1 Then Exit Sub


        Dim DelPos As Integer = SelectedPos
        Dim DelNode As TreeNode = TreeView1.SelectedNode
        Dim DelName As String = DelNode.Name

        ' Thema loses its last element; later positions are renamed down instead of the deleted
        ' name being removed.
        ReDim Preserve Thema(Thema.Length - 2)

        DelNode.Remove()

        Field_RemoveError(DelPos.ToString("000"))
        Field_DecPos(DelPos)

        ' k is the number from the node name "Pos. k".
        Dim k As Integer = CInteger(ExtractItem(1, DelName, " ", True))
        Dim m As Integer

        ' Each later position moves down one slot. Deleting Pos. 2 of 4 shifts the array entries
        ' and renames node "Pos. 3" to "Pos. 2" and "Pos. 4" to "Pos. 3".
        For i As Integer = k + 1 To AnzPos
            Dim str As String = "Pos. " & i.ToString
            ThemaKorrekt3(ThemaIndexPos1 + i - 2) = ThemaKorrekt3(ThemaIndexPos1 + i - 1)   '25.02.2013
            ThemaFullname(ThemaIndexPos1 + i - 2) = ThemaFullname(ThemaIndexPos1 + i - 1)  '25.02.2013
            Dim Nodes() As TreeNode = TreeView1.Nodes.Find(str, True)
            If Nodes.Length > 0 Then
                Dim s As String = ""
                ' Only the text after the name and its following space is kept.
                If Nodes(0).Text.Length > Nodes(0).Name.Length Then s = Nodes(0).Text.Substring(Nodes(0).Name.Length + 1)

                Nodes(0).Name = "Pos. " & (i - 1).ToString
                Nodes(0).Text = Nodes(0).Name + " " + s
            End If
        Next

        AnzPos = AnzPos - 1
        ' The parallel arrays are cut to Thema's new length after the shift.
        ReDim Preserve ThemaKorrekt3(Thema.Length - 1)
        ReDim Preserve ThemaFullname(Thema.Length - 1)   '24.02.2013 Fehlerfreie Reihenfolge der Positionen


        MaxThema = MaxThema - 1
        ' Row index DelPos-1 assumes the rows are in position order. AcceptChanges makes the
        ' deletion final, so the later loop sees the remaining rows only.
        f.List_Details.Tables("AMPositionen").Rows(DelPos - 1).Delete()
        f.List_Details.AcceptChanges()

        ' Line numbers above the deleted one drop by one; with 2 deleted, 3 and 4 become 2 and 3.
        For i As Integer = 0 To f.List_Details.Tables("AMPositionen").Rows.Count - 1
            m = CInteger(f.List_Details.Tables("AMPositionen").Rows(i)("Zeilennummer"))
            If m > DelPos Then
                m -= 1
                f.List_Details.Tables("AMPositionen").Rows(i)("Zeilennummer") = m
            End If
        Next

        ' Under Mono no node stays selected once the selected one is removed; the position before it takes its place.
        If TreeView1.SelectedNode Is Nothing Then TreeView1.SelectedNode = TreeView1.Nodes.Find("Pos. " & Math.Max(1, DelPos - 1).ToString, True)(0)
        ' The topic index, the menu and SelectedPos are all derived from the selected node's name.
        AktThema = Array.IndexOf(Thema, TreeView1.SelectedNode.Name)
        LoadThemaMenu(AktThema, True, False)
        SelectedPos = CInteger(ExtractItem(1, TreeView1.SelectedNode.Name, " ", True))
        ControlMenuItems()

    End Sub

    ''' <summary>
    ''' Truncates the part before "|" to the field's MaxLen and reattaches only the second "|" item.
    ''' With MaxLen 3, "ABCDE|X" becomes "ABC|X", and a MaxLen of 0 disables truncation.
    ''' </summary>
    Private Function CutDBVal(ByVal Feldname As String, ByVal Val As Object) As String
        Dim FieldAttr As New Type_FieldAttr

        Field_GetAttributes(f, Feldname, FieldAttr)
        Dim s1 As String = CString(Val)
        If FieldAttr.MaxLen > 0 AndAlso ExtractItem(0, s1, "|", True).Length > FieldAttr.MaxLen Then
            Dim s2 As String = s1.Substring(0, FieldAttr.MaxLen)
            If ItemCount(s1, "|") > 1 Then s2 += "|" + ExtractItem(1, s1, "|", True)
            s1 = s2
        End If
        CutDBVal = s1
    End Function


    Private Sub LoadAMDocs(ByRef ds As DataSet, ByVal dt As DataTable)
        ' Header columns are copied only from the first source row.
        Dim fields() As String = {"Lieferbedingung Ort", "Kennzeichen Befoerderungsmittel", "Nationalitaet Befoerderungsmittel", "Waehrung", "Art des Geschaefts", "Rechnungsbetrag", "Verkehrszweig Grenze", "Verkehrszweig Inland", "Ausgangszollstelle", "Incoterm", "EmpfaengerLand", "AdresseEmpfaenger"}
        Dim pf() As String = {"Warennummer", "Warenbezeichnung", "Ursprungsbundesland", "Statistischer Wert", "Eigenmasse", "Verfahren 1", "Statistische Menge"}
        Dim IsValid As Boolean = True
        ' The header's running number goes into three differently spelled position columns.
        Dim LaNr As String = CString(ds.Tables("AM").Rows(0)("Laufende Nummer"))
        Dim pz As Integer = 0
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Row 0 supplies the header data and, if its goods number is valid, also the first
            ' position.
            If i = 0 Then 'Kopfdaten
                Dim toDt As DataTable = ds.Tables("AM")
                For ii As Integer = 0 To fields.Length - 1
                    Dim v As Object = dt.Rows(i)(fields(ii))
                    Select Case fields(ii).ToLower
                        Case "adresseempfaenger"
                            ' The recipient address is stored in a field rather than in the header
                            ' table.
                            AdresseEmpfaenger = CString(v)

                        Case "rechnungsbetrag"
                            ' The invoice amount is converted, with the shared IsValid passed to
                            ' every conversion.
                            toDt.Rows(0)(fields(ii)) = Field_ToDouble(CString(v), IsValid)

                        Case Else
                            toDt.Rows(0)(fields(ii)) = CutDBVal(fields(ii), v)
                    End Select
                Next

            End If

            Dim toDetails As DataTable = ds.Tables("AMPositionen")
            Dim WNr As String = CString(dt.Rows(i)("Warennummer"))
            ' Only rows with an 8-character numeric goods number become positions. pz counts them
            ' from 1, so skipped rows leave no gaps.
            If WNr.Length = 8 And IsNumeric(WNr) Then
                pz += 1
                Dim row As DataRow = toDetails.NewRow
                row("Laufende Nummer") = pz
                row("laufenden Nummer") = LaNr
                row("laufende Nummer") = LaNr
                row("Zeilennummer") = pz
                row("Rohmasse") = Field_ToDouble(CString(dt.Rows(i)("rohmasse")), IsValid)
                row("Vorpapierart") = "OHNE"
                For ii As Integer = 0 To pf.Length - 1
                    Dim v As Object = dt.Rows(i)(pf(ii))
                    Select Case pf(ii).ToLower
                        Case "statistischer wert"
                            row(pf(ii)) = CLong(v)
                        Case "warenbezeichnung"
                            ' Line breaks in the description become spaces before truncation.
                            row(pf(ii)) = CutDBVal(pf(ii), String_Replace(CString(v), vbNewLine, " "))
                        Case "statistische menge", "eigenmasse"
                            ' Only the first space-separated token is parsed; "12,5 kg" yields
                            ' "12,5".
                            row(pf(ii)) = Field_ToDouble(ExtractItem(0, CString(v), " ", True), IsValid)
                        Case Else
                            row(pf(ii)) = CutDBVal(pf(ii), v)
                    End Select
                Next
                toDetails.Rows.Add(row)
            End If

        Next
        ' Totals are recomputed once, after all rows are added.
        SetzeGesamtSummen()
    End Sub


    Private Sub FillPos()
        'Zähle, wieviel Pos es gibt, Anzahl ergibt aus den Zeilen der Warenpositionstabelle 
        AnzPos = f.List_Details.Tables("AMPositionen").Rows.Count

        ' Topic names are appended from "Pos. 2" upward, one per extra row, with the parallel
        ' arrays grown to the same length and ThemaKorrekt3 False.
        If AnzPos > 1 Then
            For i As Integer = 2 To AnzPos
                ReDim Preserve Thema(Thema.Length + 1 - 1)
                ReDim Preserve ThemaKorrekt3(Thema.Length - 1)
                ReDim Preserve ThemaFullname(Thema.Length - 1)   '24.02.2013 Fehlerfreie Reihenfolge der Positionen
                Dim str As String = "Pos. " & i.ToString
                Thema(Thema.Length - 1) = str
                ThemaKorrekt3(Thema.Length - 1) = False
                ControlMenuItems()
            Next
        ElseIf AnzPos = 0 Then
            ' With no rows, one position is created so at least "Pos. 1" always exists.
            AnzPos = 1
            AddWarenPos("Pos. 1", False, -1, True)
        End If

    End Sub

    Private Sub CheckABD_Ausfuhrnachweis()
        Dim dt As DataTable
        Dim conn As Type_Conn
        Dim fv() As Type_FldVal
        Dim ret As DbConnection

        ' Both flags are reset first, so they stay False if a lookup throws.
        ABDVorhanden = False
        AusfuhrNachweisVorh = False
        ret = DB_Open(0, True, conn)

        Try
            ' Both lookups reuse fv and change only fv(0). That relies on Dokumentart being set
            ' first, so the second query searches "Ausfuhrnachweis" for the same Bezugsnummer1.
            Erase fv
            TypeFldVal_Set(fv, "Dokumentart", "Überlassung")
            TypeFldVal_Set(fv, "Bezugsnummer", Bezugsnummer1)
            dt = Nothing
            dt = Table_Select(conn, TBL.AMABD, False, Nothing, fv, Nothing, Nothing)
            ABDVorhanden = Not DataTable_IsEmpty(dt)
            fv(0).Value = "Ausfuhrnachweis"
            dt = Table_Select(conn, TBL.AMABD, False, Nothing, fv, Nothing, Nothing)
            AusfuhrNachweisVorh = Not DataTable_IsEmpty(dt)

        Finally
            ' The connection is disposed whether or not the lookups succeed.
            If Not ret Is Nothing Then ret.Dispose()
        End Try


    End Sub

End Class
