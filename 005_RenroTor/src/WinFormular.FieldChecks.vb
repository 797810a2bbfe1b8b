' Builds the input controls of a form from field rows, colours them by state, and keeps an error
' protocol table in step with field checks. Field_LoadLabel turns one field DataRow into a
' ComboBox when the row has a Verweis, or otherwise a borderless TextBox. It stores the row in the
' control's Tag and calls Field_SetColor last, which sets Enabled and colours from the row and
' from the shared FilterMode and FieldMode. Field_UpdateErrorProtokoll, Field_RemoveError and
' Field_RemoveErrors edit ErrorList, recolour GridError rows and refresh the tab caption through
' Field_ProtokollHeaderText. Double-clicking a GridError row calls Field_Open, which brings the
' matching control or grid cell into focus.
Option Strict Off
Option Explicit On

Imports WeifenLuo.WinFormsUI.Docking
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Data.Common
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Partial Public Class WinFormular
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Reset and recounted on every Field_UpdateErrorProtokoll call; only the codes 8005, 8006,
    ''' 8009, 8010 and 8011 are counted, and only for ErrorList rows that also have a GridError row.
    ''' </summary>
    Private CountSyntaxError As Integer 'Anzahl der Syntaxfehler
    Private IsDrag As Boolean
    ''' <summary>
    ''' Screen coordinates of the last press, set together with IsDrag in Container_MouseDown2.
    ''' </summary>
    Private startPoint As Point
    ''' <summary>
    ''' Caption target of Field_ProtokollHeaderText; while Nothing, the caption update is skipped.
    ''' </summary>
    Private TabPageError As TabPage
    ''' <summary>
    ''' The parameter of the same name in RessourceMenu_Show shadows this field inside that method.
    ''' </summary>
    Private AutoListMode As Boolean

    ''' <summary>
    ''' The order of checks decides the result: FilterMode, then SEARCH rows, then FieldMode 0 each
    ''' leave early. Only for the remaining rows do Darstellung, Feldart P, error status and the
    ''' edit flag override each other in that order, the last one winning.
    ''' </summary>
    Private Sub Field_SetColor(ByRef t As Control, ByVal r As DataRow)
        'Abhängig von der Feldart und einem Fehlerstatus
        '--------------------------------------------------------------
        'Propertys des übergebenen Feldes werden entsprechend formatiert
        'BackColor hellgelb: wenn Feldart = P:Protokollfeld
        'BackColor gelb    : wenn Fehlerstatus = True
        If t Is Nothing Then Exit Sub

        Dim FehlerStatus As Boolean
        Dim Bearbeitungsfeld As Boolean, Col2 As System.Drawing.Color, Feldart As String, Enabled As Boolean
        Dim Datenzuordnung As String
        Dim OK As Object

        'Fehlerstatus
        OK = r("ok") 'Wert wurde bei checkfeld gesetzt
        ' An Ok of False marks the field as faulty. Field_LoadLabel resets it to True on every
        ' load, so a new field starts without error colour.
        If CBoolean(r("Ok")) = True Then
            FehlerStatus = False
        Else
            FehlerStatus = True
        End If
        Feldart = CString(r("Feldart"))
        'Aussehen abhängig von Enabled-Eigenschaft 
        Enabled = t.Enabled

        Datenzuordnung = CString(r(W(2032)))

        ' Starts disabled with black text, so each branch below only has to enable where the row
        ' allows it.
        t.Enabled = False
        t.ForeColor = Color.Black

        'When group filter the Fields
        If FilterMode = True Then
            ' In filter mode every field becomes editable and light yellow, whatever its own
            ' attributes say.
            t.Enabled = True
            t.BackColor = Color.LightYellow
            Exit Sub
        End If

        'Enabled Search Ergebnis only:
        If CString(r(W(2077))) = "SEARCH" Then
            t.Enabled = True
            Exit Sub
        End If

        ' With FieldMode 0, only rows whose W(2054) column equals 1 are enabled (slate grey); all
        ' others get white background with grey text.
        If FieldMode = 0 Then
            Bearbeitungsfeld = (CInteger(r(W(2054))) = 1)   ' Eingabe erlaubt
            If Bearbeitungsfeld = True Then                      'bearbeitung modus
                t.Enabled = True
                t.BackColor = Color.LightSlateGray
            Else
                t.BackColor = Color.White
                t.ForeColor = Color.Gray
            End If
            Exit Sub
        End If

        Col2 = Color.FromArgb(255, 255, 255)
        t.BackColor = Col2

        ' Example: Darstellung 2 gives RGB 210 grey, Feldart P replaces it with light yellow, Ok
        ' False replaces that with yellow, and an editable field ends as LightSlateGray, so the
        ' error yellow is not visible on editable fields.
        Select Case CInteger(r(W(2055)))    'Darstellung
            Case 1
                t.BackColor = Color.FromArgb(228, 228, 228)
            Case 2
                t.BackColor = Color.FromArgb(210, 210, 210)
        End Select
        If Feldart = "P" Then t.BackColor = Color.LightYellow
        If FehlerStatus = True Then
            t.BackColor = Color.Yellow
        End If

        Bearbeitungsfeld = (CInteger(r(W(2054))) = 1) ' Eingabe erlaubt

        ' SEARCH rows have already left the method, so the Enabled assignment that follows sets
        ' True for every row reaching it; only Feldart X disables the field again below.
        If Bearbeitungsfeld = True Then                      'bearbeitung modus
            t.Enabled = True
            t.BackColor = Color.LightSlateGray
        End If

        'Enabled Eigenschaft überschreibt Bearbeitungsmodus Attribute
        t.Enabled = (CString(r(W(2077))) <> "SEARCH")

        'Bereichstrenner
        If Feldart = "X" Then
            ' Section separators are always disabled and light grey, applied last so nothing above
            ' can override it.
            t.Enabled = False
            t.BackColor = Color.FromArgb(230, 230, 230)
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the string does not start with "C(" and also when no non-empty item is
    ''' found, because r is only created by TypeFldVal_Set.
    ''' </summary>
    Private Function Field_GetComboList(ByVal Items As String) As Type_FldVal()
        'Format des Input string Items: C(W1|W2|W3|W4...)  --> Ausgabe ComboBox Items = W1-4
        Dim i As Integer, A As String
        Dim r() As Type_FldVal = Nothing

        If Items.StartsWith("C(") = False Then Return Nothing
        ' Item 0 is the text before "(", so counting starts at 1. The loop stops one short of
        ' ItemCount, skipping what follows the last delimiter.
        For i = 1 To ItemCount(Items, "(|)") - 1
            A = ExtractItem(i, Items, "(|)", True)
            If A <> "" Then
                If A.Contains("=") Then 'Wertzuweisung
                    ' For an item containing "=", the part after "=" is passed first and the part
                    ' before "=" second.
                    TypeFldVal_Set(r, ExtractItem(1, A, "=", False), ExtractItem(0, A, "=", False))
                Else
                    TypeFldVal_Set(r, ExtractItem(0, A, "=", False))
                End If
            End If
        Next
        Return r
    End Function

    Private Function Field_LoadLabel(ByVal g As Graphics, ByRef r As DataRow) As Control 'TYPFELDER
        'Labelfeld in datagridview(Formularfield) eintragen:
        '.Text               Saved Anzeigendaten
        '.RTFText            Saved change by DoubleClick previously
        '.ok                 muss später für die Übereinstimmungsüberprüfung gesetzt werden
        '.Enabled            wird in Function Field_SetColor gesetzt
        '.Tag                Eigenschaften der LabelFelder

        Dim Bedingung As String, Index As Integer, Feldart As String, FieldAttr As Type_FieldAttr
        Dim Label_Text As String, Format As String, FeldName As String, Feldtype As String
        Dim FntSize As Single, PH As Integer, PX As Integer, Schriftart As Long
        Dim R1 As Rectangle, RTFText As String, MultiLine As Boolean, TabIndex As Integer
        Dim Verweis As String
        Dim ZoomItems() As String

        Label_Text = CString(r("Text"))
        RTFText = CString(r("RTFText"))

        Dim L1 As Single, T1 As Single, B1 As Single, H1 As Single
        ' Position and size are in form units; they are converted to pixels with F.Zoom and
        ' F.Einheit further down.
        L1 = r("X1") : T1 = r("Y1") : B1 = r("Länge") : H1 = r("Höhe") : Format = r("Format").ToString 'Format is "W"-Format
        FeldName = r("Feldname").ToString : Feldtype = CString(r("Feldtyp"))
        MultiLine = Feldtype.StartsWith("SINGLE") : PX = CInteger(r("Seitennummer"))
        Index = CInteger(r(W(2039))) : Schriftart = CLong(r("Schriftart"))
        Bedingung = CString(r("Bedingung")) : TabIndex = CInteger(r(W(2040))) : PH = CInteger(r(W(2050)))
        Feldart = CString(r("Feldart"))

        ' Both flags are reset on every load, so Field_SetColor shows no error status until a
        ' later check sets Ok to False.
        r("Checked") = False 'Attr aktiv when Field checked dient (Grid_change Checked-Feld - openForm)
        r("Ok") = True       'Feldinhalt stimmt überein initialisieren
        R1 = New Rectangle(wToPixX(L1, g, F.Zoom, F.Einheit), wToPixY(T1, g, F.Zoom, F.Einheit), wToPixX(B1, g, F.Zoom, F.Einheit), wToPixY(H1, g, F.Zoom, F.Einheit))
        'SetFieldAttribute
        FieldAttr = New Type_FieldAttr
        Format_GetAttr(F, Format, Schriftart, Feldtype, FieldAttr)
        ' For FormTyp 0 or 2, single-line fields are moved up by four times the zoom and get a
        ' fixed height of 10; e.g. Zoom 1.5 moves the box 6 pixels up.
        If (F.FormTyp = 0 Or F.FormTyp = 2) And (FieldAttr.MultiLine = False) Then
            R1.Y = R1.Y - CInteger(F.Zoom * 4)
            If FieldAttr.MultiLine = False Then R1.Height = 10
        End If

        'ComboBox
        Verweis = CString(r("Verweis"))
        ' A non-empty Verweis is split at "." into database number, table name and two filter
        ' values. It must therefore have at least four parts, or the index access below fails.
        If Verweis <> "" Then

            Dim cmb As New ComboBox
            cmb.Tag = r
            cmb.Name = FeldName
            cmb.SetBounds(R1.X, R1.Y, R1.Width, R1.Height)
            cmb.FlatStyle = FlatStyle.Flat

            ' A TabIndex of 0 falls back to the value read from column W(2050).
            If TabIndex = 0 Then TabIndex = PH
            cmb.TabIndex = TabIndex 'Taborder
            cmb.TabStop = False
            cmb.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            cmb.AutoCompleteSource = AutoCompleteSource.ListItems

            ' Only fields of the current page are shown, and only while ShowFields is set.
            cmb.Visible = (ShowFields And PX = F.PageNumber)

            F.Field_SetAttr(cmb, FieldAttr, g)
            ' Called after F.Field_SetAttr, so Enabled and the colours from Field_SetColor are
            ' applied last.
            Field_SetColor(cmb, r)

            'Display ComboBox Items from Verweiswert
            ZoomItems = Verweis.Split("."c)

            Dim Conn As Type_Conn = Nothing, Filter() As Type_FldVal = Nothing
            Dim DBNr As DB = CInt(ZoomItems(0)), DT As DataTable
            cmb.Items.Clear()
            ' The object returned by DB_Open is disposed at End Using, after all rows have been
            ' copied into the list.
            Using DB_Open(DBNr, True, Conn)
                Filter = Nothing
                TypeFldVal_Set(Filter, ZoomItems(2))
                TypeFldVal_Set(Filter, ZoomItems(3))
                DT = Table_Select(Conn, ZoomItems(1), False, Filter, Nothing, Filter, Filter)
                For J As Integer = 0 To DT.Rows.Count - 1
                    ' Each entry joins the first two columns of the result with "|".
                    cmb.Items.Add(CString(DT.Rows(J).Item(0)) & "|" & CString(DT.Rows(J).Item(1)))
                Next
            End Using

            AddHandler cmb.SelectedIndexChanged, AddressOf cmb_SelectedIndexChanged
            AddHandler cmb.Click, AddressOf cmb_Click
            Control_Add(cmb, Index)
            Return cmb
            'TextBox
        Else
            ' The TextBox path keeps the same Tag, name, bounds and tab order rules as the
            ' ComboBox path.
            Dim t As New TextBox
            t.Tag = r                                                     'Bezug hinterlegen
            t.Name = FeldName                                   'Feldname.Index
            t.SetBounds(R1.X, R1.Y, R1.Width, R1.Height)                        'Position und Breite
            t.BorderStyle = BorderStyle.None
            t.Cursor = Cursors.Cross
            If TabIndex = 0 Then TabIndex = PH
            t.TabIndex = TabIndex 'Taborder
            t.TabStop = False
            ' Only FormTyp 1 gets a visible 3D border; other form types stay borderless.
            If F.FormTyp = 1 Then t.BorderStyle = BorderStyle.Fixed3D

            'On Screen Events for Linking Label with TextBox
            AddHandler t.TextChanged, AddressOf fld_TextChanged
            AddHandler t.GotFocus, AddressOf fld_GotFocus
            AddHandler t.LostFocus, AddressOf fld_LostFocus
            'Auswahlliste Einblenden
            AddHandler t.KeyDown, AddressOf fld_KeyDown
            AddHandler t.KeyDown, AddressOf fld_KeyUp
            AddHandler t.Click, AddressOf fld_Click

            t.Visible = (ShowFields And PX = F.PageNumber)

            'SetFieldAttribute
            F.Field_SetAttr(t, FieldAttr, g)
            Field_SetColor(t, r)
            ' Text is set after the TextChanged handler is attached, so fld_TextChanged already
            ' runs during loading whenever the stored text differs from the empty box.
            t.Text = CString(r("Text"))
            Control_Add(t, Index)

            'Bei Protokollfeldern wird * zusätzlich angezeigt:
            If Feldart = "P" Then
                ' Protocol fields get a red star label at the right edge of the box, overlapping
                ' it by 2 pixels. It is named "#" plus the field name so it can be found by name.
                Dim lbl As New Label
                lbl.AutoSize = True
                lbl.BackColor = Color.Yellow
                lbl.Text = "*"
                lbl.ForeColor = Color.Red
                lbl.Font = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
                lbl.Left = t.Left + t.Width - 2
                lbl.Top = t.Top
                lbl.Name = "#" & t.Name
                Control_Add(lbl, Index)
            End If
            Return t
        End If
    End Function
    Private Sub Container_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) '_MouseUp
        Dim ctr As PictureBox = sender
    End Sub

    Private Sub Container_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private Sub Container_MouseDown2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The press position is converted to screen coordinates so later moves can be compared
        ' independent of the control.
        Me.startPoint = Me.PointToScreen(New Point(e.X, e.Y))
        IsDrag = True
    End Sub
    ''' <summary>
    ''' Index 0 looks up a fixed main-form control by field name. Any other Index looks up a grid by
    ''' table name and treats Index as 1-based, so Index 3 selects row 2.
    ''' </summary>
    Private Function Field_Open(ByVal TableName As String, ByVal FeldName As String, ByVal Index As Integer) As Control
        If Index = 0 Then  'Hauptformular-Fixfelder
            Dim Ctl As Control = rtb_Find(FeldName) 'ShowFeldInfo + Find control
            If Ctl Is Nothing = False Then
                ' The owning tab is selected first, otherwise a control on a hidden page could not
                ' take the focus.
                If TypeOf Ctl.Parent Is TabPage Then
                    Dim TabC As TabControl = Ctl.Parent.Parent
                    TabC.SelectedTab = Ctl.Parent
                End If
                Ctl.Focus()
            End If
            Return Ctl
        End If

        Dim obj As Control = rtb_Find(TableName) 'ShowFeldInfo + Find control
        If obj Is Nothing = False Then
            If TypeOf obj.Parent Is TabPage Then
                Dim TabC As TabControl = obj.Parent.Parent
                TabC.SelectedTab = obj.Parent
            End If
            obj.Focus()
            ' The control found by table name is cast to DataGridView; any other control type
            ' fails here.
            Dim gv As DataGridView = obj
            gv.CurrentCell = gv.Rows(Index - 1).Cells(FeldName)
        End If
        Return obj
    End Function
    Private Sub DataGridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim g As DataGridView = sender
        If g.CurrentRow Is Nothing = False Then
            If GridError Is Nothing = False Then
                ' Column 0 holds the table name, column 2 the row index, and the field name is the
                ' first item of column 1 split at the brackets.
                Dim Feldname As String = ExtractItem(0, CString(g.CurrentRow.Cells(1).Value), "()", True)
                ' Only the error grid reacts; other grids sharing this handler are ignored.
                If GridError.Equals(g) = True Then
                    Field_Open(CString(g.CurrentRow.Cells(0).Value), Feldname, CInteger(g.CurrentRow.Cells(2).Value))
                End If
            End If
        End If
    End Sub
    Private Sub DataGridView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        FormularNeuClicked = False
        ' GridSearchLoaded is set only when the focused grid is GridSearch itself.
        If GridSearch Is Nothing = False Then If GridSearch.Equals(CType(sender, DataGridView)) = True Then GridSearchLoaded = True
        GridClicked = True
        Dim gv As DataGridView = sender
        CursorInField = False
        ' Remembers the focused grid in shared state and leaves cell edit mode before updating the
        ' grid controls.
        DataGridView_Akt = gv
        AktCellEditMode = False
        ControlGridStatus(gv)
    End Sub
    Private Sub DataGridView_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim gv As DataGridView = sender
        RessourceMenu_Hide(gv.Parent)
        ' Passing Nothing resets the grid status once no grid has the focus.
        ControlGridStatus(Nothing)
    End Sub
    Private Sub RessourceMenu_Hide(ByVal Parent As Control)
        MnuRess.tools(0).Visible = False
    End Sub
    Private Sub RessourceMenu_Show(ByVal Parent As Control, ByVal r As DataRow, ByVal x As Integer, ByVal y As Integer, _
                                   ByVal ShowAllEntries As Boolean, ByVal AutoListMode As Boolean, ByRef AllEntriesVisible As Boolean)
        'Context-Menu einblenden entsprechend Feldattribute
        Dim FieldValueLookup As Boolean, ShowKontext As Boolean, ShowZweig As Boolean, ShowEig As Boolean,
            ShowLocate As Boolean, ShowNeu As Boolean
        ' F.Field_GetMenuAttr fills all visibility flags by reference from the field row and
        ' position.
        F.Field_GetMenuAttr(r, x, y, ShowAllEntries, AllEntriesVisible, FieldValueLookup, ShowKontext, ShowZweig, ShowEig, ShowLocate, ShowNeu)
        ' A new entry is only offered while Ress_spur exists.
        If Ress_spur Is Nothing = True Then ShowNeu = False
        With MnuRess
            .tools(0).Left = x : .tools(0).Top = y
            ' Items 600 to 606 each follow one flag; item 600 is also shown whenever the list is
            ' not in auto-list mode.
            .Function_ToolStripItemsStatusVisible(600, AllEntriesVisible Or (Not AutoListMode))
            .Function_ToolStripItemsStatusVisible(601, FieldValueLookup)
            .Function_ToolStripItemsStatusVisible(602, ShowKontext)
            .Function_ToolStripItemsStatusVisible(603, ShowZweig)
            .Function_ToolStripItemsStatusVisible(604, ShowEig)
            .Function_ToolStripItemsStatusVisible(605, ShowLocate)
            .Function_ToolStripItemsStatusVisible(606, ShowNeu)
            ' ShowKontext is cleared after its item has been set, so it no longer counts toward
            ' making the menu visible.
            ShowKontext = False
            .tools(0).Visible = (AllEntriesVisible) Or (FieldValueLookup) Or (ShowKontext) Or (ShowZweig) Or (ShowEig) Or (ShowLocate) Or (ShowNeu)
            ' With RecStatus 1 the menu stays hidden regardless of the flags.
            If F.RecStatus = 1 Then .tools(0).Visible = False
        End With
        FieldListMode = False
    End Sub
    Private Function NochSpeichern() As MsgBoxResult
        ' With RecStatus 1 nothing is asked and the function returns the default value 0.
        If F.RecStatus <> 1 Then
            NochSpeichern = GetYesNoStorno("Daten wurden noch nicht gespeichert", "jetzt speichern ?")
            Select Case NochSpeichern
                Case MsgBoxResult.Yes 'Speichern # FieldMode
                    If glb_Par.ProgrammStatus = 0 Then
                        Dim FM As Integer, Gespeichert As Boolean
                        ' FieldMode is saved and restored around Formular_Save so the save leaves
                        ' the current mode unchanged.
                        FM = FieldMode : Gespeichert = Formular_Save(CType(0, FKT))
                        FieldMode = FM
                        ' A failed save turns the Yes answer into Cancel, so the caller does not
                        ' continue.
                        If Gespeichert = False Then Return MsgBoxResult.Cancel
                    Else
                        ShowMessage("Das Speichern der Daten ist in der Demo-Version nicht möglich.")
                    End If
                    ' Also cleared when saving was refused because ProgrammStatus is not 0. No and
                    ' Cancel are returned unchanged.
                    F.ZuSpeichern = False
            End Select

        End If
    End Function
    Private Sub Field_ProtokollHeaderText()

        If TabPageError Is Nothing Then Exit Sub
        If DataTable_IsEmpty(ErrorList) Then
            TabPageError.Text = "Fehlerprotokoll"
        Else
            ' e.g. three rows give "Fehlerprotokoll (3)".
            TabPageError.Text = "Fehlerprotokoll (" & ErrorList.Rows.Count.ToString & ")"
        End If
    End Sub
    Private Sub Field_RemoveFatalErrors()
        'Remove all fatal Errors
        '--------------------------

        Dim i As Integer, Code As String
        ' Runs backwards so removing a row does not shift the rows still to be checked; the five
        ' codes are the ones Field_UpdateErrorProtokoll counts as syntax errors.
        For i = ErrorList.Rows.Count - 1 To 0 Step -1
            Code = CString(ErrorList.Rows(i).Item("Code"))
            If Code = "INT_DAT_8005" Or Code = "INT_DAT_8006" Or Code = "INT_DAT_8009" Or Code = "INT_DAT_8010" Or Code = "INT_DAT_8011" Then
                ErrorList.Rows.Remove(ErrorList.Rows(i))
            End If
        Next
    End Sub
    Private Sub Field_RemoveErrors(ByVal TableName As String)
        'Remove all errors from table in field-Error Window
        '--------------------------------------------------
        If ErrorList Is Nothing Then Exit Sub
        'delete all old errors from grid
        For Row As Integer = ErrorList.Rows.Count - 1 To 0 Step -1
            ' A Nothing table name clears every entry; otherwise column 0 must match the table
            ' name.
            If TableName Is Nothing Then 'all table(s) !!!
                ErrorList.Rows.Remove(ErrorList.Rows(Row))
            Else
                If CString(ErrorList.Rows(Row).Item(0)) = TableName Then ErrorList.Rows.Remove(ErrorList.Rows(Row))
            End If
        Next
        Field_ProtokollHeaderText()
    End Sub
    Private Sub Field_RemoveError(ByVal TableName As String, ByVal FieldName As String, ByVal Index As Integer, ByVal FehlerCode As Integer)
        'Remove Row from DataGridview (GridError)
        If ErrorList Is Nothing Then Exit Sub
        'Remove Row from Fehlertabelle
        For i As Integer = ErrorList.Rows.Count - 1 To 0 Step -1
            ' Columns 0 to 3 are table, field, index and code. A FehlerCode of 0 removes every
            ' code for that field and index.
            If CString(ErrorList.Rows(i).Item(0)) = TableName And CString(ErrorList.Rows(i).Item(1)) = FieldName And
                        CInteger(ErrorList.Rows(i).Item(2)) = Index And (CString(ErrorList.Rows(i).Item(3)) = "INT_DAT_" & FehlerCode.ToString Or FehlerCode = 0) Then
                ErrorList.Rows.Remove(ErrorList.Rows(i))
            End If
        Next
        Field_ProtokollHeaderText()
    End Sub
    Private Sub Field_UpdateErrorProtokoll(ByVal TableName As String, ByVal FieldName As String, ByVal Index As Integer, ByVal Code As String, ByVal Msg As String)
        'Input: Feldname, Indexwert, Fehlercode, Fehlermeldung
        'TextInhalt des Fehlers in die Fehlertabelle eintragen

        Dim i As Integer
        ' Counter is rebuilt from scratch below on each call.
        CountSyntaxError = 0

        If GridError Is Nothing = False Then
            ' Code must be a numeric string, since it is converted with CInt. Code "0" therefore
            ' removes all entries of this field and index and adds none.
            Field_RemoveError(TableName, FieldName, Index, CInt(Code))
            'Die alten Fehlermeldungen aus dem Protokollfenster entfernen
            If Code <> "0" Then 'wenn Fehlercode ist 0 dann kein Eintrag
                ' e.g. Code "8005" replaces any earlier INT_DAT_8005 entry of the same field and
                ' index with a new row at the end.
                ErrorList.Rows.Add(TableName, FieldName, Index, "INT_DAT_" & Code, Msg)
            End If

            'Grid Refresh
            '---------------------
            If DataTable_IsEmpty(ErrorList) = False Then
                ' GridError row i is coloured from ErrorList row i; the loop stops at the grid's
                ' row count.
                For i = 0 To ErrorList.Rows.Count - 1
                    If i >= GridError.RowCount Then Exit For
                    Select Case CString(ErrorList.Rows(i).Item("Code"))
                        Case "INT_DAT_8005", "INT_DAT_8006", "INT_DAT_8009", "INT_DAT_8010", "INT_DAT_8011"
                            CountSyntaxError += 1
                            GridError.Rows(i).DefaultCellStyle.BackColor = Color.Yellow
                        Case Else
                            GridError.Rows(i).DefaultCellStyle.BackColor = Color.White
                    End Select
                Next
            End If
        End If
        ' Menu status and caption are refreshed even when GridError is Nothing.
        ControlMenuItemsStatus()
        Field_ProtokollHeaderText()
    End Sub

    Private Function Field_CheckColumn(ByVal TableName As String, ByVal RowIndex As Integer, ByVal FeldName As String, ByVal FeldWert As Object, ByRef ErrList As List(Of Type_Error)) As Boolean
        'Überfolügungsprocedure für die Spreadsheet übernahme
        Dim FeldWertStr As String, Rows() As DataRow, Result As Boolean

        ' Apostrophes in the field name are doubled so the name is a valid literal in the
        ' DataTable filter expression.
        Rows = F.List_Fields.Select(W(2032) & " = '" & Replace(FeldName, "'", "''") & "'")

        Result = True  'Syntax-Fehlerprüfung
        FeldWertStr = CString(FeldWert)
        ' An unknown field returns False without adding an entry to ErrList.
        If Rows.Length = 0 Then Return False
        'Compare FeldWert with SpreadSheetWert and with the Positiv List
        If FeldWertStr <> "" Then
            Dim Code As Integer = 0 'Code 0  = no error otherwise eintrag von Fehlerinhalt
            Dim Ress() As COMRessource = Nothing
            ' Only the first matching field row is checked; a non-zero code becomes a Type_Error
            ' with table, row index, field name and value, e.g. 8005 gives Code "8005" and Result
            ' False.
            Code = CInt(F.Field_CheckValue(FeldWertStr, Rows(0), False, True, Ress))
            If Code <> 0 Then
                Result = False
                Dim Err As New Type_Error
                Err.Code = CStr(Code) : Err.Index = RowIndex : Err.FieldName = FeldName : Err.TableName = TableName
                Err.FeldInhalt = FeldWertStr

                ErrList.Add(Err)
            End If
        End If

        Return Result
    End Function
End Class
