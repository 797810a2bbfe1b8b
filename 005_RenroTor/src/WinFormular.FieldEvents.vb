' Handles the focus, text, key and click events of a form's data-entry text boxes and combo boxes,
' plus its tab-control events. Each field control carries its field-definition DataRow in Tag, and
' every handler reads and writes state through that row. GotFocus strips padding characters,
' highlights the field and builds the suggestion list and resource menu. TextChanged mirrors typed
' text into F.List_Fields, grouped fields and the detail dataset, and records an undo snapshot.
' LostFocus formats and validates the value, logs errors, puts the padding back, may autosave and
' recalculates formulas for formula-trigger fields. ModeCheck and ModeFelderLeeren switch these
' handlers off during bulk operations.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Partial Public Class WinFormular
    Inherits WeifenLuo.WinFormsUI.DockContent

#Region "Declarations"

    ''' <summary>
    ''' Resource code of the field that last got focus, read from its field row in fld_GotFocus.
    ''' </summary>
    Private RessCodeAkt As String
    ''' <summary>
    ''' While True, fld_TextChanged returns at once, so filling fields from code does not trigger
    ''' syncing, undo snapshots or list updates.
    ''' </summary>
    Private ModeFelderLeeren As Boolean

    ''' <summary>
    ''' Set on the first click so that fld_Click runs the focus logic only once; nothing in this
    ''' file resets it.
    ''' </summary>
    Private Clicked As Boolean
    ''' <summary>
    ''' Reset to False each time a field gets focus.
    ''' </summary>
    Private LGVisible As Boolean
#End Region

    ''' <summary>
    ''' Validates a field when it loses focus. Order matters: format first, then condition checks,
    ''' syntax and value checks, so every check sees the formatted text. Every error is written to
    ''' the protocol, and r("Ok") records whether the field passed.
    ''' </summary>
    Private Sub fld_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        If (ModeCheck) Then Exit Sub
        Dim fld As TextBox
        Dim r As DataRow
        Dim RetVal2 As String
        Dim Feldstatus As Integer
        Dim Feldname, FeldTyp, StrCheck, VerweisGrid, message As String
        Dim ListOfErrors As List(Of Type_Error)
        Dim FieldNeedsCorrection As Boolean
        Dim attr As Type_FieldAttr
        Dim CountFields As Integer
        Dim gf As Boolean
        Dim i As Integer
        RetVal2 = "0"
        fld = DirectCast(sender, TextBox)
        r = DirectCast(fld.Tag, DataRow)
        ' An empty field skips every check and only gets its colour refreshed.
        If fld.Text = "" Then
            Field_SetColor(fld, r)
            Exit Sub
        End If
        Feldstatus = CInteger(r("Feldstatus"))
        Feldname = CString(r("Feldname"))
        FeldTyp = CString(r("FeldTyp"))
        StrCheck = CString(r("FeldCheck"))
        VerweisGrid = CString(r("GridVerweis")).Trim
        attr = Nothing
        message = ""
        FieldNeedsCorrection = False
        Mnu.Function_ToolStripItemsStatus(3333, 0, "", "", Nothing)

        Field_GetAttributes(F, Feldname, attr)
        ' Formatting runs only when the field has a format handle or a type, so unformatted
        ' free-text fields keep the text exactly as typed.
        If (attr.FormatHandle <> 0) Or (attr.FeldTyp <> "") Then
            fld.Text = CString(F.Field_FormatText(fld.Text, attr.FormatHandle, attr.MultiLine, attr.FeldTyp))
        End If
        ListOfErrors = New List(Of Type_Error)
        ' Cross-field conditions are checked only for fields whose check string contains "X"; they
        ' add their findings straight to ListOfErrors.
        If StrCheck.Contains("X") Then CheckBedingungen(ListOfErrors)
        RetVal2 = "0"
        ' The syntax check runs only for form type 1; for other types RetVal2 stays "0" and the
        ' value check runs directly.
        If F.FormTyp = 1 Then
            RetVal2 = Item_CheckSyntax(F.FrmName, F.FormTyp, Feldname, fld.Text, FeldTyp)
        End If
        ' Werte kontrollieren
        If RetVal2 = "0" Then
            Dim RecArr As COMRessource()
            RecArr = Nothing
            ' "0" means the value is valid. RecArr comes back filled when the value matches
            ' resource records, and it is only used outside list mode.
            RetVal2 = F.Field_CheckValue(fld.Text.TrimEnd, r, FieldListMode, True, RecArr)
            If RecArr IsNot Nothing AndAlso FieldListMode = False Then
                Dim fertig As Boolean
                fertig = False
                i = 0
                ' Walks the returned resources until one reports fertig or the array ends. Only
                ' unlocked resources with more than one field row fill dependent fields from their
                ' field list.
                Do
                    ' bei mehreren Rows und Freigeschaltet
                    If (RecArr(i).dt_ressourcefields.Rows.Count > 1 And RecArr(i).Freigeschaltet = True) Then
                        Dim RessFields() As Type_RessourceFelder
                        RessFields = RecArr(i).GetRessourceFieldList(fertig)
                        FillRessFields((RetVal2 <> "0"), RessFields)
                        FieldListMode = False
                    End If
                    i += 1
                Loop Until fertig Or i >= RecArr.Length
            End If
        End If
        ' Fehlerbehandlung
        If RetVal2 <> "0" Then
            Dim Err As Type_Error
            Err.Code = RetVal2
            Err.FieldName = Feldname
            Err.FeldInhalt = fld.Text
            Err.Index = 0
            Err.TableName = F.FrmName
            ListOfErrors.Add(Err)
        Else
            Field_RemoveError(F.FrmName, Feldname, 0, RetVal2) ' Fehlerliste updaten, wenn Fehler beseitigt wurde
            Field_ProtokollHeaderText() ' Titel auff. Tabpage aktualisieren
        End If
        ' Each collected error, including those from CheckBedingungen, gets its message text and
        ' is written to the error protocol. Any entry at all marks the field as needing
        ' correction.
        If (ListOfErrors IsNot Nothing) Then
            For i = 0 To ListOfErrors.Count - 1
                FieldNeedsCorrection = True
                Dim ErrItem As Type_Error
                ErrItem = ListOfErrors(i)
                message = F.GetErrMessage(ErrItem.FeldInhalt, ErrItem.Code)
                Field_UpdateErrorProtokoll(ErrItem.TableName, ErrItem.FieldName, ErrItem.Index, ErrItem.Code, message)
            Next
        End If
        r("Ok") = Not FieldNeedsCorrection
        FieldOpen = False
        ControlMenuFieldAttr()
        ' Sperrschrift
        If attr.AnzSperrZeichen > 0 Then
            Dim FieldIndexUnselected As Integer
            FieldIndexUnselected = CInteger(r("FieldIndex"))
            Dim gs As Boolean
            gs = (CInteger(r("SperrschriftGesetzt")) > 0)
            If Not gs Then
                F.List_Fields.Rows(FieldIndexUnselected)("SperrschriftGesetzt") = attr.AnzSperrZeichen
                fld.Text = String_SetSperrChar(fld.Text, " "c, attr.AnzSperrZeichen)
            End If
        End If

        '----------------------------------------------------------------------------------------------------------
        Status_Clear()
        Field_SetColor(fld, r)
        r("Checked") = False
        RessourceMenu_Hide(fld.Parent)
        ' Autosave is skipped for form type 1 and when the autosave mode is Off.
        If F.FormTyp <> 1 And glb_Par.ModeAutoSave <> AUTOSAVEMODE.Off Then Form_AutoSave()

        ' Feldstatus 1 marks a field that feeds formulas. After CalcFormulas, every field row
        ' flagged Changed = 1 is reset to 0 and its new text is formatted into its text box. Null
        ' results are shown only when the field's attributes allow it.
        If Feldstatus = 1 Then
            ' Formel
            F.CalcFormulas()
            For i = 0 To F.List_Fields.Rows.Count - 1 ' changed ?
                If CInteger(F.List_Fields.Rows(i)("Changed")) = 1 Then
                    F.List_Fields.Rows(i)("Changed") = 0
                    Feldname = CString(F.List_Fields.Rows(i)("Feldname"))
                    Dim RetVal As String
                    RetVal = CString(F.List_Fields.Rows(i)("Text"))
                    Field_GetAttributes(F, Feldname, attr)
                    Dim fldChanged As Control
                    If (Not IstNullWert(RetVal)) Or attr.NullAnzeigen Then
                        fldChanged = rtb_Find(Feldname)
                        If fldChanged IsNot Nothing AndAlso TypeOf fldChanged Is TextBox Then
                            DirectCast(fldChanged, TextBox).Text = CString(F.Field_FormatText(RetVal,
                                        attr.FormatHandle, attr.MultiLine, attr.FeldTyp))
                        End If
                    End If
                End If
            Next
        End If

    End Sub
    Private Sub Status_WriteFieldSpec(ByVal r As DataRow)

    End Sub
    Private Sub Status_Clear()

    End Sub
    ''' <summary>
    ''' Builds the suggestion source for a field. Only fields whose type group is "TEXT" get a
    ''' resource list; all other fields clear both lists.
    ''' </summary>
    Private Sub SetListAllItems(ByVal r As DataRow)
        Dim tg As Integer
        If Field_GetTypeGroup(CString(r("Feldtyp")), tg) <> "TEXT" Then
            Ress_allitems = Nothing
            Ress_spur = Nothing
        Else
            Dim Stp As Stopwatch
            Stp = New Stopwatch
            Stp.Start()
            Ress_allitems = New COMRessource(CString(r("Tablename")), F.FormTyp, CString(r("Feldname")),
                                             Nothing, Nothing, F.KonfigurationUebernahme)
            Stp.Stop()
            ' If loading the resource takes more than 2000 ms, AutoListMode is turned off, so
            ' later focus events stop building lists. For example, a 2500 ms load disables it.
            If Stp.ElapsedMilliseconds > 2000 Then AutoListMode = False
            Dim spuren As String
            spuren = CString(r("Ressourcecode5_1"))
            ' A second resource is built only when the field row has a non-empty Ressourcecode5_1
            ' value.
            If spuren = "" Then Ress_spur = Nothing Else Ress_spur = New COMRessource(CString(r("Feldname")), spuren)
        End If
    End Sub

    ''' <summary>
    ''' Prepares a field for editing: strips padding characters, highlights the field, sets the
    ''' current field, loads suggestions and places the resource menu and drop-down list near the
    ''' field.
    ''' </summary>
    Private Sub fld_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        If (ModeCheck) Then Exit Sub
        Dim fld As TextBox
        Dim Feldname As String
        Dim FeldIndexSelected As Integer
        Dim attr As Type_FieldAttr
        Dim x, y As Integer
        Dim FieldSpGesetzt As Boolean
        Dim ListInsideArea As Boolean
        Dim flagopen As Boolean
        Dim r As DataRow
        fld = DirectCast(sender, TextBox)
        attr = Nothing
        ListInsideArea = False
        r = DirectCast(fld.Tag, DataRow)
        FeldIndexSelected = CInteger(r("FieldIndex"))
        Feldname = CString(r("Feldname"))
        FieldSpGesetzt = CInteger(r("SperrschriftGesetzt")) > 0
        RessourceGeladen = False
        FeldNameEdit = Feldname
        Mnu.Function_ToolStripItemsStatus(3333, 0, Feldname, Field_GetHelpPlainText(CString(r.Item("Hilfecode1"))), Nothing)
        Status_WriteFieldSpec(r)
        r("Checked") = False
        RessCodeAkt = CString(r.Item(W(2033)))

        Field_InfoHide()
        Field_InfoShow(CString(r.Item("Hilfecode1")))

        Field_GetAttributes(F, Feldname, attr)

        '
        ' Sperrschrift ersetzen
        '
        If attr.AnzSperrZeichen > 0 Then
            If FieldSpGesetzt Then
                F.List_Fields.Rows(FeldIndexSelected)("SperrschriftGesetzt") = 0
                fld.Text = String_DeleteSperrChar(fld.Text, attr.AnzSperrZeichen)
            End If
        End If
        '
        ' Status
        ' 

        CursorInField = True
        fld.BackColor = Color.FromArgb(255, 255, 192)
        Field_Akt = fld
        RessourceMenu_Hide(fld.Parent)
        FieldOpen = True
        ControlMenuFieldAttr()
        ' With AutoListMode off, both resource lists are cleared, so no list is offered for this
        ' field.
        If AutoListMode Then SetListAllItems(r) Else Ress_allitems = Nothing : Ress_spur = Nothing
        LBVisible = False
        LB.Visible = False
        LGVisible = False
        ' Without menu display, the field stays highlighted but no menu or list is shown and the
        ' selection is left unchanged.
        If Not ModeShowMenus Then Exit Sub
        '
        ' Menu Ressource
        '
        y = fld.Top - MnuRess.tools(0).Height - 2
        x = fld.Left
        If F.FormTyp = 1 Then
            x += 5
            y += 25
        End If
        If Ress_allitems IsNot Nothing Then
            flagopen = True
            Dim nRows As Integer = 0
            If Not DataTable_IsEmpty(Ress_allitems.dt) Then
                nRows = Ress_allitems.dt.Rows.Count
            End If

            If nRows > 0 Then
                ' A list with exactly one blank row counts as empty, so flagopen becomes False and
                ' no list is offered.
                If nRows = 1 AndAlso CString(Ress_allitems.dt.Rows(0).Item(0)).Trim = "" Then flagopen = False
                If flagopen And FieldMode = 1 Then
                    Dim y1 As Integer
                    y1 = fld.Top + fld.Height
                    ' The drop-down is used only in field mode 1 with fewer than 20 entries. Its
                    ' height is 20 pixels per visible row, counting at most 5 rows plus one: 3
                    ' entries give 80 pixels, 12 entries give 120.
                    If Ress_allitems.dt.Rows.Count < 20 Then
                        LBVisible = True
                        LB.Left = fld.Left - 2
                        LB.Top = y1
                        If F.FormTyp = 1 Then
                            LB.Left += 5
                            LB.Top += 25
                        End If
                        AllEntriesAkt = Ress_allitems.dt
                        LB.DataSource = AllEntriesAkt
                        LB.DisplayMember = Ress_allitems.dt.Columns(0).ToString
                        LB.ValueMember = Ress_allitems.dt.Columns(0).ToString
                        LB.Width = fld.Width + 30
                        LB.Height = 20 * (Math.Min(5, nRows) + 1)
                    Else
                        LBVisible = False
                        LB.DataSource = Nothing
                    End If
                End If
            Else
                flagopen = False
            End If
        End If
        ' The list stays visible only if ListInsideArea is True after this call; otherwise
        ' LBVisible is set to False.
        RessourceMenu_Show(fld.Parent, r, x, y, flagopen, AutoListMode, ListInsideArea)
        If Not ListInsideArea Then LBVisible = False
        LB.Visible = LBVisible
        '
        '   Feldinhalt selektieren
        '
        If attr.Markieren Then
            fld.SelectionStart = 0
            fld.SelectionLength = fld.Text.Length
        ElseIf fld.Multiline Then
            fld.SelectionLength = 0 ' Sicherheitshalber\Tastaturnavigation
            fld.SelectionStart = fld.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Closes any open info window. On the error tab, it counts rows whose code is one of the five
    ''' listed syntax codes and colours them yellow, all other rows white. Grid rows are matched to
    ''' ErrorList rows by index.
    ''' </summary>
    Private Sub TabControl_TabIdxChg(ByVal t As TabControl)
        If InfoFenster IsNot Nothing Then InfoFenster.Close() : InfoFenster = Nothing
        ' error list : detect syntax error, color
        If t.SelectedTab Is TabPageError AndAlso Not DataTable_IsEmpty(ErrorList) Then
            CountSyntaxError = 0
            For i = 0 To ErrorList.Rows.Count - 1
                Select Case CString(ErrorList.Rows(i).Item("Code"))
                    Case "INT_DAT_8005", "INT_DAT_8006", "INT_DAT_8009", "INT_DAT_8010", "INT_DAT_8011"
                        CountSyntaxError += 1
                        GridError.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                    Case Else
                        GridError.Rows(i).DefaultCellStyle.BackColor = Color.White
                End Select
            Next
        End If
    End Sub
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        TabControl_TabIdxChg(DirectCast(sender, TabControl))
    End Sub
    Private Sub TabControl_Click(ByVal sender As Object, ByVal e As EventArgs)
        TabControl_TabIdxChg(DirectCast(sender, TabControl))
        RessourceMenu_Hide(Nothing)
        LBVisible = False
        LB.Visible = False
        ' With unsaved changes, switching to a tab that holds a DataGridView named "SEARCH" (any
        ' letter case) calls NochSpeichern.
        If F.ZuSpeichern Then ' nachfrage wenn neue einträge oder während tippen wechsel tab menu\daten sichern
            Dim bS As Boolean = False
            Dim tb As TabControl
            tb = DirectCast(sender, TabControl)
            For Each ctrl As Control In tb.SelectedTab.Controls
                If TypeOf ctrl Is DataGridView AndAlso DirectCast(ctrl, DataGridView).Name.ToUpper = "SEARCH" Then
                    ' eingaben noch speichern ?
                    bS = True
                    Exit For
                End If
            Next
            If bS Then NochSpeichern()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the first text between "&lt;" and "&gt;" with its text block. For "ab&lt;x&gt;cd",
    ''' s ends as "x&gt;", the key "x" is looked up, "&lt;x&gt;" is replaced, and the caret goes to
    ''' 2 plus the block length. "&lt;&gt;" gives a key of length 1 and is ignored.
    ''' </summary>
    Private Sub Field_InsertBaustein(ByRef tx As TextBox)
        Dim s As String = ""
        Dim il As Integer = -1
        Dim ir As Integer = -1 ' i index l  i index r
        Dim ErsatzString As String
        Dim Baustein As String
        s = "" : ir = -1
        Baustein = ""
        ErsatzString = tx.Text
        For k = 0 To tx.Text.Length - 1
            If il >= 0 Then s += tx.Text(k)
            If tx.Text(k) = "<" Then il = k
            If tx.Text(k) = ">" Then ir = k : Exit For
        Next
        If s.Length > 1 And il >= 0 And ir >= 0 And ir > il Then
            Baustein = Textbaustein_Get(s.Substring(0, s.Length - 1))
            ' An unknown key returns an empty block and leaves the text as it was.
            If Baustein <> "" Then
                s = "<" & s
                tx.Text = ErsatzString.Replace(s, Baustein)
                tx.SelectionStart = il + Baustein.Length
            End If
        End If
    End Sub
    ''' <summary>
    ''' Group 0 means no group. Otherwise the text is copied into every other field of the same
    ''' group, comparing names in upper case. Only fields on the same page get their visible text
    ''' box updated; the rest change only in List_Fields.
    ''' </summary>
    Private Sub Field_FillGroup(ByVal r As DataRow)
        Dim grp As Integer
        Dim g As Integer
        Dim seite As Integer
        Dim Feldname As String
        grp = CInteger(r("Gruppe"))
        seite = CInteger(r("Seitennummer"))
        Feldname = CString(r.Item(W(2032))).ToUpper
        If grp <> 0 Then
            For j = 0 To F.List_Fields.Rows.Count - 1
                g = CInteger(F.List_Fields.Rows(j).Item("Gruppe"))
                Dim fn As String
                fn = CString(F.List_Fields.Rows(j).Item(W(2032))).ToUpper
                If (g = grp) And (fn <> Feldname) Then
                    F.List_Fields.Rows(j)("Text") = r("Text")
                    If CInteger(F.List_Fields.Rows(j)("Seitennummer")) = seite Then
                        Dim fld As Control
                        fld = rtb_Find(fn)
                        If fld IsNot Nothing AndAlso TypeOf fld Is TextBox Then _
                            DirectCast(fld, TextBox).Text = CStr(r.Item("Text"))
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows the filtered records in the search grid. Only when exactly one record matches is it
    ''' loaded as the single RecDef entry and filter mode is left.
    ''' </summary>
    Private Sub LoadFilteredRecord()
        If GridSearch Is Nothing Then Exit Sub
        Dim dt As DataTable
        dt = FilterRecords(False, False, dtAlleRecs)
        GridSearch.DataSource = dt
        If dt.Rows.Count = 1 Then
            ReDim F.RecDef(0)
            F.RecDef(0) = RecDefDefault
            F.RecDef(0).IDRec = dt.Rows(0).Item(W(2006))
            F.RecPtr = 0
            DataSet_Load("", 0)
            FilterMode = False
            FieldMode = 0
            Form_SetFieldMode(False)
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the menu state of each form grid whose control name is found exactly once and is a
    ''' DataGridView.
    ''' </summary>
    Private Sub ControlAllGrids()
        For i = 0 To F.List_FormGrids.Rows.Count - 1
            Dim controlname As String
            controlname = CString(F.List_FormGrids.Rows(i).Item(W(2088)))
            Dim verweis() As Control
            verweis = Controls.Find(controlname, True)
            If verweis.Length = 1 AndAlso TypeOf verweis(0) Is DataGridView Then
                Dim dgv As DataGridView
                dgv = DirectCast(verweis(0), DataGridView)
                dgv_ControlMenu(dgv, False)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses the first ";"-separated item of the reference as a grid ID. For "7;…" it selects "ID =
    ''' 7". It returns Nothing unless exactly one grid row and exactly one matching DataGridView are
    ''' found.
    ''' </summary>
    Private Function Field_GetRelatedGrid(ByVal Verweis As String) As DataGridView
        Dim r() As DataRow
        Dim s As String
        Dim foundControls() As Control
        r = F.List_FormGrids.Select("ID = " & CString(ExtractItem(0, Verweis, ";", True)))
        If r.Length = 1 Then
            s = CString(r(0).Item(W(2088)))
            foundControls = Controls.Find(s, True)
            If foundControls.Length = 1 AndAlso TypeOf foundControls(0) Is DataGridView Then _
                    Return DirectCast(foundControls(0), DataGridView)
        End If
        Return Nothing
    End Function
    Private Sub cmb_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Marks the change as user input, so cmb_SelectedIndexChanged then updates the
        ' unsaved-changes flag.
        _KeyPressed = True
    End Sub
    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmb As ComboBox
        Dim r As DataRow
        Dim Feldname, Verweis As String
        Dim FeldInhalt As Object
        cmb = DirectCast(sender, ComboBox)
        r = DirectCast(cmb.Tag, DataRow)
        Feldname = CString(r("Feldname"))
        Verweis = CString(r("GridVerweis"))
        FeldInhalt = DBNull.Value
        ' The stored value is the integer before the first "|". For "12|Name" it is 12; empty text
        ' gives DBNull.
        If cmb.Text.TrimEnd <> "" Then FeldInhalt = CInteger(ExtractItem(0, cmb.Text, "|", True))
        r("Text") = FeldInhalt
        ' Only fields not bound to a grid write into the first detail row.
        If Verweis = "" Then F.List_Details.Tables(0).Rows(0).Item(Feldname) = FeldInhalt
        F.dsInputList_Add(AutoSavePath)
        ControlMenuUndoRedo()
        If _KeyPressed Then F.ZuSpeichern = DataSet_Changed()
        ControlMenuItemsStatus()
        ControlPrinterIcon()
    End Sub
    ''' <summary>
    ''' Keeps field rows, grouped fields and the detail dataset in step with each keystroke, then
    ''' updates the suggestion list and moves on when the field is full.
    ''' </summary>
    Private Sub fld_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If ModeFelderLeeren Then Exit Sub 'Daten einfügen\Pos. einfügen
        Dim fld As TextBox
        Dim r As DataRow
        Dim DT As DataTable
        Dim Code, Feldname As String
        Dim FeldStatus As Boolean
        Dim FldVal() As Type_FldVal
        Dim Index As Integer
        fld = DirectCast(sender, TextBox)
        r = DirectCast(fld.Tag, DataRow)
        Code = CString(r("FeldTyp"))
        Feldname = CString(r("Feldname"))
        FeldStatus = LBVisible
        FldVal = Nothing
        Dim VerweisGrid As String
        VerweisGrid = CString(r.Item("GridVerweis"))
        If r IsNot Nothing Then
            If VerweisGrid = "" Then
                r("Text") = fld.Text.TrimEnd
                Index = CInteger(r("FieldIndex"))
                F.List_Fields.Rows(Index)("Text") = fld.Text.TrimEnd
                Field_FillGroup(r)
                ' Only text that passes the syntax check reaches the detail dataset and creates an
                ' undo snapshot. List_Fields and grouped fields get the text even when it fails.
                If Item_CheckSyntax(F.FrmName, F.FormTyp, Feldname, fld.Text.TrimEnd, Code) = "0" Then ' dataset row update
                    Dim Feldinhalt As Object
                    Feldinhalt = DBNull.Value
                    If fld.Text.TrimEnd <> "" Then Feldinhalt = fld.Text.TrimEnd
                    If VerweisGrid = "" Then F.List_Details.Tables(0).Rows(0).Item(Feldname) = Feldinhalt
                    F.dsInputList_Add(AutoSavePath)
                    ControlMenuUndoRedo()
                End If
                If _KeyPressed Then F.ZuSpeichern = DataSet_Changed()
            Else
                ' Grid undo und redo
                r("Text") = fld.Text.TrimEnd
                ' For grid-bound fields, the related grid and its current line become the targets
                ' of grid undo/redo.
                DataGridView_Akt = Field_GetRelatedGrid(CString(r("GridVerweis")))
                AktLine = Field_GetLineAkt(DataGridView_Akt)
                dgv_ControlMenu(DataGridView_Akt, False)
            End If

        End If
        ControlMenuItemsStatus()
        ControlPrinterIcon()
        If Not ModeShowMenus Then Exit Sub
        ' In filter mode every keystroke re-filters the records; text blocks and suggestions are
        ' skipped.
        If FilterMode Then LoadFilteredRecord() : Exit Sub
        Field_InsertBaustein(fld)
        DT = GetAllEntriesAkt(fld.Text)
        If DataTable_IsEmpty(DT) Then
            LB.Visible = False
        Else
            LB.Visible = LBVisible
        End If
        If LB.Visible Then
            LB.DataSource = DT
            LB.DisplayMember = DT.Columns(0).ToString
            LB.ValueMember = DT.Columns(0).ToString
        End If
        ' When the field is full, focus moves on automatically, as if the next-line navigation key
        ' had been pressed.
        If Field_IsFull(fld) Then Field_GotoNext(fld, FIELDNEXT.NEXTLINE)
    End Sub
    Private Sub fld_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        _KeyPressed = True
    End Sub
    Private Sub fld_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim fld As Control
        fld = DirectCast(sender, Control)
        ' In list-search mode, focus moves into the visible list instead of to another field.
        If Key_GetMode(sender, e) = FIELDNEXT.LISTSEARCH And LBVisible Then LB.Focus() : Exit Sub
        Field_GotoNext(fld, Key_GetMode(sender, e))
    End Sub
    Private Sub fld_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs the focus logic on the first click only, because Clicked is set to True before the
        ' call.
        If Not Clicked Then Clicked = True : fld_GotFocus(sender, e)
    End Sub
    Public Sub rtb_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim fld As TextBox
        fld = DirectCast(sender, TextBox)
        ' Once the field is full, a key press is blocked with a beep unless text is selected (and
        ' will be replaced) or the key is Backspace.
        If Field_IsFull(fld) And fld.SelectionLength = 0 And e.KeyChar <> ControlChars.Back Then e.Handled = True : Beep()
    End Sub
    Public Sub Form_LoadField(ByVal g As Graphics, ByRef row As DataRow, ByVal ShowMode As Boolean)

        Dim fld As TextBox = Nothing
        Dim lng As Single = 12
        Dim ff As String = "Courier New"
        Dim htab As TabPage = Nothing
        Dim tab As Integer
        tab = CInteger(row(W(2040)))
        Dim r As DataRow
        r = row
        ' In show mode only the field's label is drawn; the method then returns at once.
        If ShowMode Then Field_LoadLabel(g, row) : Exit Sub
        r = Nothing
    End Sub

End Class
