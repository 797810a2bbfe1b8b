' Creates the form's input controls on a panel at runtime: combo boxes, text boxes, labels, check
' boxes and a help browser. It also handles focus, grid cells and help text for them. Each Insert
' function places a control with its label 3 pixels lower and raises the caller's ByRef tab
' counter, which gives GotoNextField a dense TabIndex sequence to walk. Combo boxes keep their
' lookup table in Tag, and GetBezeichnungFromCode reads it to turn a code into "code|description"
' text. FillRessFields uses the same conversion when it writes lookup results into fields. The
' CheckBeteiligter and LoescheBeteiligter methods treat one participant's TIN and address columns
' in row 0 of "AM" as one group.
Imports System.IO
Imports WeifenLuo.WinFormsUI
Imports GarlaVex
Partial Public Class WinAESAssist
    Inherits DockContent

    ''' <summary>
    ''' Matches CodeVal against the first column of the combo's Tag table and appends the
    ''' second-column value of every matching row: "|" goes before the first value and ", " before
    ''' each later one. For example, code "X" with matching descriptions "A" and "B" yields "X|A,
    ''' B". Non-combo controls, an empty table, no match or a one-column table all return the bare
    ''' code.
    ''' </summary>
    Private Function GetBezeichnungFromCode(ct As Control, CodeVal As String) As String

        Dim dtAuswahl As DataTable = Nothing

        If TypeOf ct Is ComboBox Then
            dtAuswahl = CType(ct.Tag, DataTable)
        End If

        If Not DataTable_IsEmpty(dtAuswahl) Then

            ' Single quotes in the code are doubled so the Select filter stays a valid string
            ' literal, e.g. O'B becomes 'O''B'.
            Dim rws As DataRow() = dtAuswahl.Select(dtAuswahl.Columns(0).ColumnName & " = '" & String_DoubleChars(CodeVal, "'") & "'")

            If rws.Length > 0 Then

                If dtAuswahl.Columns.Count > 1 Then

                    For i As Integer = 0 To rws.Length - 1
                        If i = 0 Then
                            CodeVal &= "|"
                        Else
                            CodeVal &= ", "
                        End If
                        CodeVal &= rws(i)(1)
                    Next


                End If

            End If

        End If

        ' Line breaks from multi-line descriptions become spaces so the combo item stays on one
        ' line, and the result then goes through CutDBVal with the control name.
        Return CutDBVal(ct.Name, String_Replace(CodeVal, vbCrLf, " "))

    End Function

    ''' <summary>
    ''' Builds a combo box at (xFld, y) and a label at (xBez, y+3), fills the list, then raises
    ''' TabIndex for the next control. Verweis "SEARCH" selects field mode. Any other non-empty
    ''' Verweis is "db.table.key[.key2]", optionally followed by "|field;value[;']" to filter the
    ''' lookup table. FeldName may be "source.field" to name the source field explicitly. A
    ''' non-Nothing ItemList replaces every table-based item.
    ''' </summary>
    Private Function InsertComboBox(Container As Control, Bez As String, FeldName As String, xBez As Integer, xFld As Integer, y As Integer, Len As Integer, wid As Integer,
                ByRef TabIndex As Integer, ByRef lbl As Label, Verweis As String, ItemList As String(), WhereClause As String, SuggestMode As Boolean) As ComboBox

        Dim c As New ComboBox
        Dim dtItem As DataTable
        Dim dtDet As DataTable
        Dim aryVerweis As String()
        Dim rwsF As DataRow() = Nothing
        Dim FieldMode As Boolean = (Verweis = "SEARCH")
        Dim Filtercl As String
        Filtercl = ""
        ' Example: "3.Tbl.Code|Art;2" gives Filtercl "Art;2" and Verweis "3.Tbl.Code". A Verweis
        ' with more than one "|" is left whole.
        If ItemCount(Verweis, "|") = 2 Then
            Filtercl = ExtractItem(1, Verweis, "|", True)
            Verweis = ExtractItem(0, Verweis, "|", True)

        End If
        Dim SourceFieldName As String = ""
        ' Example: "Src.Fld" gives SourceFieldName "Src" and FeldName "Fld", and the control is
        ' named by the field part only.
        If ItemCount(FeldName, ".") = 2 Then
            SourceFieldName = ExtractItem(0, FeldName, ".", True)
            FeldName = ExtractItem(1, FeldName, ".", True)
        End If

        rwsF = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")

        c.Left = xFld
        c.Top = y
        c.Name = FeldName
        ' Lookup combos show "code|description", so their length limit is 255 rather than the
        ' field's own length.
        If Verweis = "" Then
            c.MaxLength = Len
        Else
            c.MaxLength = 255
        End If

        c.Width = wid
        c.TabStop = True
        c.TabIndex = TabIndex
        c.BackColor = Color.White
        c.ForeColor = Color.Black
        c.Enabled = SetFieldEnabled(FeldName, AktPos)

        dtItem = Nothing

        ' A source taken from "source.field" wins over the one in the field-list row.
        If rwsF.Length > 0 AndAlso SourceFieldName = "" Then
            SourceFieldName = CString(rwsF(0)(W(2088)))
        End If

        dtItem = GetAllItems(SourceFieldName, FeldName, WhereClause)

        dtDet = Nothing
        aryVerweis = Nothing

        If Verweis <> "" AndAlso Not FieldMode Then

            aryVerweis = Verweis.Split("."c)
            Dim Con As Type_Conn = Nothing
            ' The first Verweis segment must be numeric: it is cast to the DB enum, and CInt
            ' throws on other text.
            Dim dbNr As DB = CType(CInt(aryVerweis(0)), DB)

            ' The Using block disposes the opened connection object as soon as the lookup table
            ' has been read.
            Using dbObj = DB_Open(dbNr, True, Con)
                Dim FldValsKey As Type_FldVal() = Nothing
                Dim FldVals As Type_FldVal() = Nothing
                ' The third and optional fourth segments become the key columns, which are passed
                ' to Table_Select in several argument positions.
                TypeFldVal_Set(FldValsKey, aryVerweis(2))
                If aryVerweis.Length > 3 Then TypeFldVal_Set(FldValsKey, aryVerweis(3))

                If Filtercl <> "" Then

                    ' A third filter part of "'" passes the value as text. Otherwise the value
                    ' goes through CInteger and is passed together with W(7001).
                    If ExtractItem(2, Filtercl, ";", True) = "'" Then

                        TypeFldVal_Set(FldVals, ExtractItem(0, Filtercl, ";", True), ExtractItem(1, Filtercl, ";", True))

                    Else
                        TypeFldVal_Set(FldVals, ExtractItem(0, Filtercl, ";", True), CInteger(ExtractItem(1, Filtercl, ";", True)), W(7001))
                    End If

                End If
                'hole die Tabelle aus dem Verweis
                dtDet = Table_Select(Con, aryVerweis(1), False, FldValsKey, FldVals, FldValsKey, FldValsKey)
            End Using
        End If

        ' In field mode Tag stays Nothing, so GetBezeichnungFromCode returns plain codes and no
        ' focus or key handlers are attached.
        If FieldMode Then
            c.Tag = Nothing
        Else
            ' Tag must hold dtDet before the item loops below, because GetBezeichnungFromCode
            ' reads it from c.Tag. Fields missing from the field list keep an empty Tag and list
            ' bare codes.
            If rwsF.Length > 0 Then
                c.Tag = dtDet
                SetText(c, dtDet)
            End If
            AddHandler c.LostFocus, AddressOf cmb_LostFocus
            AddHandler c.GotFocus, AddressOf cmb_GotFocus
            AddHandler c.KeyUp, AddressOf cmb_KeyDown
            AddHandler c.Click, AddressOf cmb_Click
        End If

        If ItemList Is Nothing Then

            If Not DataTable_IsEmpty(dtItem) Or Not DataTable_IsEmpty(dtDet) Then

                ' Rows of dtItem are listed only without a filter, because a filter restricts the
                ' list to the filtered lookup rows.
                If Not DataTable_IsEmpty(dtItem) And Filtercl = "" Then
                    For i As Integer = 0 To dtItem.Rows.Count - 1
                        c.Items.Add(GetBezeichnungFromCode(c, CString(dtItem.Rows(i)(0)).Trim()))
                    Next
                End If
                If Not DataTable_IsEmpty(dtDet) Then
                    ' Lookup tables with 500 or more rows are not listed, so the combo keeps only
                    ' the dtItem entries.
                    If dtDet.Rows.Count < 500 Then
                        ' With fewer than 5 rows or an active filter, the list is replaced by the
                        ' lookup rows. Otherwise a blank entry is added first, then only the
                        ' lookup codes not already in dtItem. Example: 3 rows become exactly 3
                        ' items. With 20 rows and no filter, the existing items stay, plus "",
                        ' plus the new codes.
                        Dim bClear As Boolean = dtDet.Rows.Count < 5 Or Filtercl <> ""
                        If bClear Then
                            c.Items.Clear()
                        Else
                            c.Items.Add("")
                        End If
                        For i As Integer = 0 To dtDet.Rows.Count - 1
                            Dim ItemText As String = CString(dtDet.Rows(i)(0))
                            ' The column name is bracketed so field names with special characters
                            ' still parse in the Select filter.
                            If bClear OrElse dtItem.Select("[" & FeldName & "] = '" & String_DoubleChars(ItemText, "'") & "'").Length = 0 Then
                                If dtDet.Columns.Count > 1 Then


                                    ' Items from the lookup table use the same "code|description"
                                    ' form as GetBezeichnungFromCode, but only the first
                                    ' description.
                                    ItemText &= "|" & CString(dtDet.Rows(i)(1))

                                End If

                                c.Items.Add(ItemText)

                            End If
                        Next
                    End If
                End If
            End If
        Else
            For i As Integer = 0 To ItemList.Length - 1


                c.Items.Add(ItemList(i))


            Next
        End If

        If SuggestMode Then
            c.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            c.AutoCompleteSource = AutoCompleteSource.ListItems
        End If
        AddHandler c.TextChanged, AddressOf cmb_TextChanged
        AddHandler c.SelectedIndexChanged, AddressOf cmb_SelectedIndexChanged
        ' Non-field-mode combos got their Click handler in the block above, so each combo is given
        ' it once.
        If FieldMode Then AddHandler c.Click, AddressOf cmb_Click
        Container.Controls.Add(c)

        lbl = New Label
        lbl.AutoSize = True
        lbl.Left = xBez
        lbl.Top = y + 3
        lbl.Text = Bez
        lbl.Name = "lbl" & FeldName
        lbl.BackColor = Color.Transparent

        Container.Controls.Add(lbl)

        ' The counter is ByRef so consecutive Insert calls number controls 0, 1, 2… without gaps.
        TabIndex += 1

        Return c

    End Function


    ''' <summary>
    ''' Shows the current customs status code with its text from ATLAS.Zollstatus_GetText, for the
    ''' case where data already declared may no longer change.
    ''' </summary>
    Private Sub DisplayZollstatusErgAM()

        Dim Zollstatus As String = ATLAS.Zollstatus_GetText(aktZollstatus)
        ShowMessage("Hinweis: Der Zollstatus des ausgewählten Datensatzes ist '" & aktZollstatus & "/" & Zollstatus & "', daher dürfen bereits angemeldete Daten nicht mehr verändert werden.")

    End Sub
    ''' <summary>
    ''' Same status message, for the case where none of the record's data may change.
    ''' </summary>
    Private Sub DisplayHintZollstatus()

        Dim Zollstatus As String = ATLAS.Zollstatus_GetText(aktZollstatus)
        ShowMessage("Hinweis: Der Zollstatus des ausgewählten Datensatzes ist '" & aktZollstatus & "/" & Zollstatus & "', daher dürfen die Daten nicht mehr verändert werden.")

    End Sub
    ''' <summary>
    ''' Opens the help page named by Verweis, appended to a fixed base address.
    ''' </summary>
    Private Sub ShowHelpHandbuch(ByRef Webbr As WebBrowser, Verweis As String)
        Webbr.Navigate("https://www.help-portal.example/texte/" + Verweis)
    End Sub
    ''' <summary>
    ''' Loads the "Hilfetext" of the help row whose ID equals HelpID into the browser as a document
    ''' stream. A Nothing HelpID empties the browser. Any exception is caught, so a help failure
    ''' never interrupts input.
    ''' </summary>
    Private Sub ShowHelp(Webbr As WebBrowser, HelpID As String)

        Try
            If HelpID Is Nothing Then
                Webbr.DocumentStream = Nothing
                Exit Sub
            End If

            Dim R As DataRow() = glb_Par.help.dthelp.Select("ID = '" & HelpID.ToString & "'")
            Dim t As DataTable = glb_Par.help.dthelp
            ' With zero or several matching rows the browser keeps its current document.
            If R.Length = 1 Then
                Dim Hilfetext As String = CString(R(0)("Hilfetext"))
                Dim ByteArr As Byte()
                ' The text is encoded as UTF-16, after its byte order mark, for the document stream.
                ByteArr = System.Text.Encoding.Unicode.GetPreamble().Concat(System.Text.Encoding.Unicode.GetBytes(Hilfetext)).ToArray()
                Dim mStream As New MemoryStream(ByteArr)
                Webbr.DocumentStream = mStream
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies the InsertWebbrowser geometry again after the panel changes size. Example: panel
    ''' 600×400 with yPosHelpBrowser 250 gives a 580×140 browser.
    ''' </summary>
    Private Sub ResizeHelpBrowser()

        If Pan Is Nothing Then Return
        If HelpBrowser Is Nothing Then Return

        HelpBrowser.Width = Pan.Width - 20
        HelpBrowser.Height = Pan.Height - yPosHelpBrowser - 10

    End Sub
    ''' <summary>
    ''' Places the browser 10 px from the left with a matching 10 px right margin (width minus 20),
    ''' from yPosHelpBrowser down to 10 px above the panel bottom.
    ''' </summary>
    Private Function InsertWebbrowser() As WebBrowser

        Dim Webbr As New WebBrowser
        Webbr.Left = 10
        Webbr.Top = yPosHelpBrowser
        Webbr.Width = Pan.Width - 20
        Webbr.Height = Pan.Height - yPosHelpBrowser - 10

        Pan.Controls.Add(Webbr)

        Return Webbr

    End Function
    ''' <summary>
    ''' Searches Pan and all nested containers for Name, makes the first match visible and returns
    ''' it. Returns Nothing when no control matches.
    ''' </summary>
    Private Function ShowControl(Name As String, Show As Boolean) As Control

        Dim co As Control() = Pan.Controls.Find(Name, True)

        If co.Length > 0 Then
            co(0).Visible = True
            Return co(0)
        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Lays out a text box and label like InsertComboBox, but always on Pan and with text-box
    ''' handlers. Height is applied only for multi-line boxes, since a single-line TextBox takes its
    ''' height from the font.
    ''' </summary>
    Private Function InsertTextbox(Bez As String, FeldName As String, xBez As Integer, xFld As Integer, y As Integer, Len As Integer, wid As Integer, hgt As Integer,
                MultiLine As Boolean, ByRef TabIndex As Integer, ByRef lbl As Label) As TextBox

        Dim fld As TextBox
        Dim rwsF As DataRow()

        rwsF = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")

        fld = New TextBox

        fld.Left = xFld
        fld.Top = y
        fld.Name = FeldName
        fld.MaxLength = Len
        fld.Width = wid
        fld.Multiline = MultiLine
        fld.WordWrap = True
        fld.TabStop = True
        fld.TabIndex = TabIndex
        fld.BackColor = Color.White
        fld.ForeColor = Color.Black
        fld.Enabled = SetFieldEnabled(FeldName, AktPos)

        ' Unlike a combo box, the text box Tag holds the field-list row itself, and SetText gets
        ' no lookup table.
        If rwsF.Length > 0 Then
            fld.Tag = rwsF(0)
            SetText(fld, Nothing)
        End If

        AddHandler fld.TextChanged, AddressOf fld_TextChanged
        AddHandler fld.LostFocus, AddressOf fld_LostFocus
        AddHandler fld.GotFocus, AddressOf fld_GotFocus
        AddHandler fld.KeyPress, AddressOf fld_KeyPress

        If MultiLine Then
            fld.Height = hgt
        End If

        Pan.Controls.Add(fld)

        lbl = New Label
        lbl.AutoSize = True
        lbl.Left = xBez
        lbl.Top = y + 3
        lbl.Text = Bez
        lbl.Name = "lbl" & FeldName
        lbl.BackColor = Color.Transparent

        Pan.Controls.Add(lbl)

        TabIndex += 1

        Return fld

    End Function
    Private Function InsertLabel(Pan As Panel, Name As String, x As Integer, y As Integer) As Label

        Dim lbl As New System.Windows.Forms.Label
        lbl.AutoSize = True
        lbl.Left = x
        ' The 3 px offset matches the labels of input fields, so text lines up with the control
        ' beside it.
        lbl.Top = y + 3
        lbl.Text = Name
        lbl.BackColor = Color.Transparent
        Pan.Controls.Add(lbl)

        Return lbl

    End Function
    ''' <summary>
    ''' Check boxes are disabled while the record is locked and share the ByRef tab counter with the
    ''' other Insert functions.
    ''' </summary>
    Private Function InsertCheckBox(Name As String, FeldName As String, x As Integer, y As Integer, ByRef Index As Integer) As CheckBox

        Dim cb As New CheckBox
        cb.Enabled = Not AMLocked
        cb.AutoSize = True
        cb.Name = FeldName
        cb.Text = Name
        cb.Left = x
        cb.Top = y
        cb.TabStop = True
        cb.TabIndex = Index
        cb.BackColor = Color.Transparent

        AddHandler cb.CheckedChanged, AddressOf CheckBox_CheckedChanged
        AddHandler cb.Click, AddressOf CheckBox_Click

        Pan.Controls.Add(cb)

        Index += 1

        Return cb


    End Function
    ''' <summary>
    ''' Returns a control only when exactly one control in Pan carries the name, so duplicates give
    ''' Nothing just as a missing name does.
    ''' </summary>
    Private Function FindField(FeldName As String) As Control


        Dim cs As Control() = Pan.Controls.Find(FeldName, True)
        If cs.Length = 1 Then Return cs(0)

        Return Nothing

    End Function
    Private Sub DisplaySendMessage()


    End Sub

    ''' <summary>
    ''' Focuses the enabled tab-stop child of Pan with the next higher TabIndex and skips gaps.
    ''' Example: current index 4, index 5 disabled, index 6 enabled: focus goes to 6. The search
    ''' stops at MaxTabIndex. It does nothing while FieldClicked is set, and nested controls are not
    ''' searched.
    ''' </summary>
    Private Sub GotoNextField(ct As Control)

        If FieldClicked Then Exit Sub


        Dim Found As Boolean

        Dim TabIndDest As Integer = ct.TabIndex + 1

        Found = False

        Do

            For i As Integer = 0 To Pan.Controls.Count - 1
                Dim c As Control = Pan.Controls(i)
                If c.TabStop And c.Enabled Then
                    If c.TabIndex = TabIndDest Then

                        c.Focus()
                        Found = True
                    End If
                End If
            Next

            If Not Found Then
                TabIndDest += 1
            End If
        Loop Until Found Or TabIndDest >= MaxTabIndex
    End Sub
    ''' <summary>
    ''' Moves the current grid cell one column right in the same row.
    ''' </summary>
    Private Sub GotoNextGridCell()

        If dgvAkt Is Nothing Then Exit Sub
        If dgvAkt.CurrentCell Is Nothing Then Exit Sub

        Dim col As Integer = dgvAkt.CurrentCell.ColumnIndex + 1
        Dim row As Integer = dgvAkt.CurrentCell.RowIndex

        ' Wraps to 0 once col passes the last column. Example: with 5 columns, moving
        ' on from column 4 lands on column 0.
        If col >= dgvAkt.Columns.Count Then
            col = 0
        End If


        ' If the target cell is hidden, the current cell stays put; no further visible cell is
        ' searched.
        If dgvAkt.Rows(row).Cells(col).Visible Then

            dgvAkt.CurrentCell = dgvAkt.Rows(row).Cells(col)
        End If


    End Sub


    Private Sub DataGridView_Click(sender As Object, e As EventArgs)
        ' Only raises ClickErrMode; code elsewhere reads the flag.
        ClickErrMode = True
    End Sub
    Private Sub DataGridView_DoubleClick(sender As Object, e As EventArgs)

        Dim dg As DataGridView = CType(sender, DataGridView)

        ' Only the import and search grids load the record on double click.
        If dg.Name = "DokImport" Or dg.Name = "SearchAM" Then

            LadeAM()

        End If

    End Sub
    Private Sub DataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs)

        Dim Frwd As Boolean

        Dim dg As DataGridView = CType(sender, DataGridView)

        If dg.CurrentCell Is Nothing Then Return
        If dg.CurrentRow Is Nothing Then Return

        ' The lower-cased name is compared, so the four position grids record their row whatever
        ' the name's casing.
        Select Case dg.Name.ToLower
            Case "ampositionencontainer", "ampositionenpackstuecke", "ampositionenvorpapier", "ampositionenunterlagen"
                RowAktGrid = dg.CurrentRow.Index
        End Select

        ' CBool of an empty Tag is False, so grids without a Tag mark the whole clicked row as
        ' selected.
        Frwd = CBool(dg.Tag)
        If Frwd Then Exit Sub

        ' RowIndex -1 is a header click, which selects nothing.
        If e.RowIndex >= 0 Then
            CType(sender, DataGridView).Rows(e.RowIndex).Selected = True

        End If

    End Sub
    ''' <summary>
    ''' Records the active grid and field, then, only when GridClicked is set, shows the resource
    ''' tool, the help text and MaxLength_Akt for that field.
    ''' </summary>
    Private Sub DataGridView_CellEnter(sender As Object, e As DataGridViewCellEventArgs)

        Dim dg As DataGridView = CType(sender, DataGridView)

        CursorInField = False
        dgvAkt = dg

        ' Read-only cells leave FeldNameAktGrid at the previous editable field.
        If dg.CurrentCell.ReadOnly Then Return


        Dim FeldName As String = dg.Columns(dg.CurrentCell.ColumnIndex).Name
        FeldNameAktGrid = FeldName
        Dim rows As DataRow() = f.List_Fields.Select("Feldname = '" & FeldName & "'")
        If Not GridClicked Then Exit Sub

        If rows.Length = 1 Then

            Dim FeldDB As String = CString(rows(0)(W(2033)))
            ' The resource tool is visible only when the first item of the field's DB entry, split
            ' on "()", is non-empty. It then sits directly above the grid's top-left corner.
            FeldDB = ExtractItem(0, FeldDB, "()", True)
            If RessTool IsNot Nothing Then

                RessTool.Visible = FeldDB <> ""

                If RessTool.Visible Then

                    RessTool.Top = dg.Top - RessTool.Height
                    RessTool.Left = dg.Left

                End If

            End If

            Dim Help As String = CString(rows(0)("Hilfecode1")).Trim()

            If Help = "" Then
                ShowHelp(HelpBrowser, Nothing)
            Else
                ShowHelp(HelpBrowser, Help)
            End If
            ' Pixel row of the cell's lower edge within the visible rows. Example: Top 100, header
            ' 25, row height 22, current row 7, first shown row 5: 100+25+22×3−13 = 178.
            Dim yPos As Integer = dg.Top + dg.ColumnHeadersHeight + dg.RowTemplate.Height * (dg.CurrentRow.Index - dg.FirstDisplayedScrollingRowIndex + 1) - 13
            Dim Searched As Boolean = False
            Dim x As Integer = 0
            Dim Caption As String = ""
            Dim FirstIndex As Integer = dg.FirstDisplayedScrollingColumnIndex
            Dim CaptionID As String = CString(rows(0)(W(2077)))
            Dim NeedCaption As String = CString(rows(0)(W(2046)))
            Dim FldAttr As New Type_FieldAttr
            Field_GetAttributes(f, FeldName, FldAttr)
            MaxLength_Akt = FldAttr.MaxLen
            ' Adds the widths of visible columns from the first displayed one up to the current
            ' field. Example: columns 2 and 3, 60 and 80 px wide, before the field in column 4
            ' give x = 140. The loop also ends at the second-to-last column.
            Do
                Searched = dg.Columns(FirstIndex).Name = FeldName
                If Not Searched Then
                    If dg.Columns(FirstIndex).Visible Then
                        x += dg.Columns(FirstIndex).Width
                    End If
                    FirstIndex += 1
                End If
            Loop Until Searched Or FirstIndex = dg.ColumnCount - 1
            Dim xPos As Integer = dg.Left + x + dg.RowHeadersWidth + 2

        End If

    End Sub


    ''' <summary>
    ''' Writes lookup results into form fields. Name "*" means the current control and is skipped
    ''' when Err is set. Other names are searched in the whole form. EnableCheck stays False during
    ''' the fill, so checks do not fire on every value. It is turned on before the last found
    ''' field's CheckField and restored to True at the end.
    ''' </summary>
    Private Sub FillRessFields(ctAkt As Control, Err As Boolean, RessFelder As Type_RessourceFelder())


        Dim c As Control

        EnableCheck = False
        If RessFelder IsNot Nothing Then


            For i As Integer = 0 To RessFelder.Length - 1

                Dim FeldNameF As String = RessFelder(i).FeldnameFormular
                Dim Value As String = RessFelder(i).FeldInhalt.TrimEnd()

                If FeldNameF = "*" Then

                    If Not Err Then

                        ctAkt.Text = GetBezeichnungFromCode(ctAkt, Value)
                        SetDetailsValue(ctAkt)

                    End If

                Else
                    Dim cs As Control() = Me.Controls.Find(FeldNameF, True)

                    If cs.Length = 1 Then

                        c = cs(0)

                        If TypeOf c Is CheckBox Then
                            ' Values above zero tick the box, e.g. "1" ticks it and "0" clears it.
                            CType(c, CheckBox).Checked = CInteger(Value) > 0
                        Else

                            c.Text = GetBezeichnungFromCode(c, Value)

                            Dim rws As DataRow() = f.List_Fields.Select(W(2032) & " = '" & c.Name & "'")

                            If rws.Length > 0 Then
                                Dim VerwCheck As String = CString(rws(0)("GridVerweis"))
                                If VerwCheck = "" Then
                                    ' FieldIndex is the row position in List_Fields, so only
                                    ' fields without a grid reference keep their raw value in the
                                    ' "Text" column.
                                    Dim Index As Integer = CInteger(rws(0)("FieldIndex"))
                                    f.List_Fields.Rows(Index)("Text") = Value
                                End If
                                If i = RessFelder.Length - 1 Then EnableCheck = True

                                CheckField(c, False, False)
                                SonderRegeln(c, AktPos)
                            End If
                        End If
                    End If
                End If

            Next

        End If

        EnableCheck = True


    End Sub
    ''' <summary>
    ''' Reads FieldName from the TblName row where FieldName equals FieldCheckVal. Returns
    ''' DefaultVal when no value comes back.
    ''' </summary>
    Private Function GetDefaultVal(TblName As String, FieldName As String, FieldCheckVal As String, DefaultVal As String) As String

        Dim FldVal As Type_FldVal() = Nothing
        Dim RetVal As Object

        TypeFldVal_Set(FldVal, FieldName, FieldCheckVal)
        RetVal = Table_GetFieldValue(connobj, TblName, FldVal, FieldName)

        If RetVal Is Nothing Then
            Return DefaultVal
        Else
            Return CString(RetVal)
        End If

    End Function
    ''' <summary>
    ''' Blanks the seven columns named by prefix Art plus suffix, and column Art itself, in row 0 of
    ''' "AM". Example: Art "X" clears XTIN, XPLZ, XOrt, XName, XLand, XStrasse, XZollNr and X.
    ''' </summary>
    Private Sub LoescheBeteiligter(Art As String)

        SetValue("AM", 0, Art & "TIN", DBNull.Value)
        SetValue("AM", 0, Art & "PLZ", DBNull.Value)
        SetValue("AM", 0, Art & "Ort", DBNull.Value)
        SetValue("AM", 0, Art & "Name", DBNull.Value)
        SetValue("AM", 0, Art & "Land", DBNull.Value)
        SetValue("AM", 0, Art & "Strasse", DBNull.Value)
        SetValue("AM", 0, Art & "ZollNr", DBNull.Value)
        SetValue("AM", 0, Art, DBNull.Value)

    End Sub

    ''' <summary>
    ''' Same as the overload above, but on the given DataSet.
    ''' </summary>
    Private Sub LoescheBeteiligter(ByRef ds As DataSet, Art As String)

        SetValue(ds, "AM", 0, Art & "TIN", DBNull.Value)
        SetValue(ds, "AM", 0, Art & "PLZ", DBNull.Value)
        SetValue(ds, "AM", 0, Art & "Ort", DBNull.Value)
        SetValue(ds, "AM", 0, Art & "Name", DBNull.Value)
        SetValue(ds, "AM", 0, Art & "Land", DBNull.Value)
        SetValue(ds, "AM", 0, Art & "Strasse", DBNull.Value)
        SetValue(ds, "AM", 0, Art & "ZollNr", DBNull.Value)
        SetValue(ds, "AM", 0, Art, DBNull.Value)

    End Sub


    ''' <summary>
    ''' Checks one participant. It is skipped when the record is locked, not loaded, or checks are
    ''' disabled. A CheckValue result of "8002", or a TIN starting with "#", is handled as no TIN:
    ''' TIN is blanked, ZollNr set to 0, and all five address parts must be filled, or error 8001 is
    ''' logged on the TIN field. Any other TIN clears the address and sets ZollNr to 1.
    ''' </summary>
    Private Sub CheckBeteiligter(ds As DataSet, Art As String)

        If AMLocked Or Not AMGeladen Or Not EnableCheck Then Exit Sub

        Dim StopValue As String = ""
        Dim TIN As String = ""
        Dim PLZ As String = ""
        Dim Ort As String = ""
        Dim Strasse As String = ""
        Dim Name As String = ""
        Dim Land As String = ""


        StopValue = ""

        StopValue = CheckValue(ds, "AM", 0, Art & "TIN", True, False, TIN)

        ' Removing the old TIN error first keeps a stale 8001 from staying once the address is
        ' complete.
        Field_RemoveError(Art & "TIN", 0, 0, 0)

        If StopValue = "8002" Or TIN.StartsWith("#") Then

            SetValue(ds, "AM", 0, Art & "TIN", "")
            SetValue(ds, "AM", 0, Art & "ZollNr", 0)

            CheckValue(ds, "AM", 0, Art & "PLZ", False, False, PLZ)
            CheckValue(ds, "AM", 0, Art & "Ort", False, False, Ort)
            CheckValue(ds, "AM", 0, Art & "Strasse", False, False, Strasse)
            CheckValue(ds, "AM", 0, Art & "Name", False, False, Name)
            CheckValue(ds, "AM", 0, Art & "Land", False, False, Land)

            If PLZ = "" Or Ort = "" Or Strasse = "" Or Name = "" Or Land = "" Then
                Field_UpdateErrorProtokoll("AM", Art & "TIN", "", 0, 0, "8001", "")

            End If
        Else

            ' LoescheBeteiligter also blanks the TIN, which is why TIN and ZollNr are written back
            ' after it.
            LoescheBeteiligter(ds, Art)

            SetValue(ds, "AM", 0, Art & "TIN", TIN)
            SetValue(ds, "AM", 0, Art & "ZollNr", 1)

        End If


    End Sub


    Private Sub ClearTable(TblName As String)
        f.List_Details.Tables(TblName).Rows.Clear()
    End Sub
End Class
