' Builds a modal data-entry form at run time from a field description list, then inserts or
' updates one record of a table. InsertTable creates a label and a text or combo box for each
' field and shows the dialog, and on load the control values are copied into a baseline table.
' Each text change copies the current values into a second table and compares it with the baseline
' to decide whether the save menu item is enabled. Saving writes all input controls through
' Table_RecInsert or Table_RecUpdate and makes the current values the new baseline. Closing with
' unsaved changes asks whether to save first.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Public Class WINInsertTable
    Inherits Form
#Region "Deklarationen"
    ''' <summary>
    ''' Largest right edge and bottom edge of the generated controls, grown in InsertTable and used
    ''' to size the form.
    ''' </summary>
    Private MaxWid As Integer = 0
    Private MaxHgt As Integer = 0
    ' Datentabellen
    Private IL As System.Windows.Forms.ImageList
    Private mnu As WinMenu
    ''' <summary>
    ''' dtMainVorh holds the one-row baseline taken at load or at the last save, and dtMainNach the
    ''' one-row copy of the current input; both share the schema built by MakeMainTable.
    ''' </summary>
    Private dtMainVorh, dtMainNach As DataTable
    ''' <summary>
    ''' Geaendert is true while the current input differs from the baseline. Geladen stays false
    ''' until the baseline exists, so TextChanged events raised while controls receive their default
    ''' text are ignored.
    ''' </summary>
    Private Geaendert As Boolean = False
    Private Geladen As Boolean = False

    Private TableName As String = ""
    Private conn As Type_Conn
    Private KeyFields() As Type_FldVal
    ''' <summary>
    ''' True when editing an existing record; it picks update over insert on save and sets the form
    ''' caption.
    ''' </summary>
    Private updMode As Boolean
#End Region
#Region "Eigenschaften"
#End Region
#Region "Funktionen und Prozeduren"
    ''' <summary>
    ''' Menu dispatch: 190000 saves, inserting when not in update mode, and 190001 closes the form,
    ''' which still passes through the FormClosing prompt.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long)
        Select Case FktID
            Case 190000
                SaveData(Not updMode)
                ' ... Speichern
            Case 190001
                Close()
        End Select
    End Sub
    ''' <summary>
    ''' Collects every TextBox and ComboBox as name, text and Tag (the field type, or Nothing when
    ''' the Tag is empty) into the field list, and key-field controls into the key list as well. An
    ''' update is issued only when at least one key control was found.
    ''' </summary>
    Private Sub SaveData(ByVal Neu As Boolean)
        Dim DBSV As Type_DBStandardValues
        Dim FldList() As Type_FldVal = Nothing
        Dim FldKeys() As Type_FldVal = Nothing
        Dim ctl As Control
        Dim i As Integer
        Dim strRef As String
        For i = 0 To Controls.Count - 1
            ctl = Controls.Item(i)
            If TypeOf (ctl) Is TextBox Or TypeOf (ctl) Is ComboBox Then
                strRef = Nothing
                If CString(ctl.Tag) <> "" Then strRef = CString(ctl.Tag)
                TypeFldVal_Set(FldList, ctl.Name, ctl.Text, strRef)
                If IsKeyField(ctl.Name) Then
                    TypeFldVal_Set(FldKeys, ctl.Name, ctl.Text, strRef)
                End If
            End If
        Next
        If Neu Then
            Table_RecInsert(conn, TableName, FldList, False, False, DBSV)
        Else
            If FldKeys IsNot Nothing Then
                Table_RecUpdate(conn, TableName, FldList, FldKeys)
            End If
        End If

        ' The saved input becomes the new baseline, so later comparisons and the close prompt
        ' report no changes.
        dtMainVorh = dtMainNach.Copy()

        Geaendert = False
        ControlMenuItems()
    End Sub
    Private Sub MakeMainTable()
        '
        ' dtMain initialisieren
        ' 
        Dim ctl As Control
        Dim i As Integer
        ' One column per input control, named after the control, so FillTable can place each value
        ' by column ordinal.
        dtMainVorh = New DataTable()
        For i = 0 To Controls.Count - 1
            ctl = Controls.Item(i)
            If TypeOf (ctl) Is TextBox Or TypeOf (ctl) Is ComboBox Then
                dtMainVorh.Columns.Add(ctl.Name)
            End If
        Next
        dtMainNach = dtMainVorh.Copy()

    End Sub
    ''' <summary>
    ''' Replaces the table content with a single row holding each input control's text at its
    ''' column's ordinal.
    ''' </summary>
    Private Sub FillTable(ByVal dt As Data.DataTable)
        Dim ctl As Control
        Dim i As Integer
        Dim ord As Integer
        Dim arr() As String = Nothing
        Dim lastRow As Integer = 0
        dt.Rows.Clear()

        For i = 0 To Controls.Count - 1
            ctl = Controls.Item(i)
            If TypeOf (ctl) Is TextBox Or TypeOf (ctl) Is ComboBox Then
                ord = dt.Columns(ctl.Name).Ordinal
                ' Controls are visited in the same order MakeMainTable added columns, so ordinals
                ' rise 0, 1, 2 and the array grows by one slot per control.
                ReDim Preserve arr(ord)
                arr(ord) = ctl.Text
            End If
        Next

        dt.Rows.Add(arr)

    End Sub
    Private Sub InsertLabel(ByVal Txt As String, ByVal X As Integer, ByVal Y As Integer)
        ' Fields without label text get no label.
        If Txt = "" Then Exit Sub
        Dim lbl As New Label
        lbl.Text = Txt
        lbl.Top = Y
        lbl.Left = X
        lbl.AutoSize = True
        Controls.Add(lbl)
    End Sub
    ''' <summary>
    ''' Item 190000 ends up active only while the input differs from the baseline.
    ''' </summary>
    Private Sub ControlMenuItems()
        ' das eigentliche Sperren
        mnu.Function_ToolStripItemsStatus(190000, MENUITEM_STATUS.active, "", "", Nothing)
        If Not Geaendert Then
            mnu.Function_ToolStripItemsStatus(190000, MENUITEM_STATUS.inactive, "", "", Nothing)
        End If
    End Sub
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txt As TextBox
        Dim diff As DTCOMP
        ' Skipped before Load has built the baseline, because setting the default text in
        ' InsertTextBox already raises this event.
        If Not Geladen Then Exit Sub
        txt = sender
        FillTable(dtMainNach)

        ' Any result other than EQUAL counts as changed, so typing back the saved text disables
        ' saving again.
        diff = DataTable_Compare(Nothing, dtMainNach, dtMainVorh, 0, Nothing)
        Geaendert = (diff <> DTCOMP.EQUAL)
        ControlMenuItems()
    End Sub
    Private Sub cmb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmb As ComboBox
        Dim diff As DTCOMP
        If Not Geladen Then Exit Sub
        cmb = sender
        FillTable(dtMainNach)

        diff = DataTable_Compare(Nothing, dtMainNach, dtMainVorh, 0, Nothing)
        Geaendert = (diff <> DTCOMP.EQUAL)
        ControlMenuItems()
    End Sub
    ''' <summary>
    ''' Width and Hgt are ByRef. A Width of 0 becomes 8 px per allowed character plus 6 (MaxLen 10
    ''' gives 86), and Hgt returns 21 px per line (3 lines give 63, multiline). InsertTable reads
    ''' both values back.
    ''' </summary>
    Private Sub InsertTextBox(ByVal FieldName As String, ByVal FieldType As String, ByVal DefaultVal As String, ByVal Sperren As Boolean, ByVal X As Integer, ByVal Y As Integer, ByRef Width As Integer, ByVal Lines As Integer, ByVal MaxLen As Integer, ByRef Hgt As Integer)
        Dim txt As New TextBox
        If Width = 0 Then Width = 8 * MaxLen + 6
        AddHandler txt.TextChanged, AddressOf txt_TextChanged
        txt.Name = FieldName
        txt.Text = DefaultVal
        txt.ReadOnly = Sperren
        txt.Width = Width
        txt.Multiline = (Lines > 1)
        txt.Height = 21 * Lines
        txt.Top = Y
        txt.Left = X
        txt.MaxLength = MaxLen
        txt.Tag = FieldType
        Hgt = txt.Height
        Controls.Add(txt)
    End Sub
    Private Sub InsertComboBox(ByVal FieldName As String, ByVal FieldType As String, ByVal DefaultVal As String, ByVal X As Integer, ByVal Y As Integer, ByRef Width As Integer, ByVal MaxLen As Integer, ByVal strItems As String, ByRef Hgt As Integer)
        Dim cmb As New ComboBox
        Dim itms() As String
        Dim i As Integer
        ' Same width rule as for text boxes, with 26 extra px (MaxLen 10 gives 106).
        If Width = 0 Then Width = 8 * MaxLen + 26
        AddHandler cmb.TextChanged, AddressOf cmb_TextChanged
        ' strItems is the field's Op value, and each semicolon-separated part becomes one list
        ' entry.
        itms = strItems.Split(";")
        For i = 0 To itms.Length - 1
            cmb.Items.Add(itms(i))
        Next

        cmb.Name = FieldName
        cmb.Text = DefaultVal
        cmb.Width = Width
        cmb.Top = Y
        cmb.Left = X
        cmb.MaxLength = MaxLen
        cmb.Tag = FieldType
        Hgt = cmb.Height
        Controls.Add(cmb)
    End Sub
    ''' <summary>
    ''' Case-insensitive name match against the key fields; with no key list, no field is a key.
    ''' </summary>
    Private Function IsKeyField(ByVal FieldName As String) As Boolean
        Dim f As Integer
        If KeyFields Is Nothing Then Return False
        For f = 0 To KeyFields.Length - 1
            If KeyFields(f).Name.ToUpper = FieldName.ToUpper Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Each field's Ref is read as a semicolon list: label X, label Y, control X, control Y, width,
    ''' line count, maximum length. Value is the label text and AsAlias the default text. An empty
    ''' Op selects a text box, otherwise a combo box listing Op. The call blocks in ShowDialog until
    ''' the form closes.
    ''' </summary>
    Public Sub InsertTable(ByRef conn As Type_Conn, ByVal TableName As String, ByVal FieldList() As Type_FldVal, ByVal updMode As Boolean, ByVal KeyFields() As Type_FldVal)
        Dim ref() As String
        Dim i As Integer
        Dim x As Integer
        Dim y As Integer
        Dim wid As Integer
        Dim IntWidth As Integer
        Dim strLabel As String
        '
        Me.TableName = TableName
        Me.conn = conn
        Me.KeyFields = KeyFields
        Me.updMode = updMode
        '
        ' Formularbeschriftung setzen
        '
        If updMode Then
            Text = "Daten ändern"
        Else
            Text = "Daten eingeben"
        End If
        '
        ' Felder übertragen
        '
        For i = 0 To FieldList.Length - 1
            ref = FieldList(i).Ref.Split(";")
            strLabel = CString(FieldList(i).AsAlias)
            x = CInteger(ref(2))
            y = CInteger(ref(3))
            wid = CInteger(ref(4))
            IntWidth = 0

            ' Bezeichnungsfeld einfügen
            InsertLabel(CString(FieldList(i).Value), CInteger(ref(0)), CInteger(ref(1)))
            ' A text box is read-only for a key field, or for a new record when it has a default
            ' value.
            If FieldList(i).Op = "" Then
                ' Textfeld erzeugen
                ' Fall mit Default und dann gesperrt -- nur sinnvoll bei Neueinträgen
                InsertTextBox(FieldList(i).Name, CString(FieldList(i).Typ), strLabel, (Not updMode And strLabel <> "") Or IsKeyField(FieldList(i).Name), x, y, wid, CInteger(ref(5)), CInteger(ref(6)), IntWidth)
            Else
                ' Combofeld erzeugen
                InsertComboBox(FieldList(i).Name, CString(FieldList(i).Typ), strLabel, x, y, wid, CInteger(ref(6)), FieldList(i).Op, IntWidth)
            End If
            ' wid and IntWidth come back from the Insert calls as the actual width and height. For
            ' example, x 120 with a computed width of 86 raises MaxWid to 206, making the form 236
            ' px wide.
            If (x + wid) > MaxWid Then MaxWid = x + wid
            If (y + IntWidth) > MaxHgt Then MaxHgt = y + IntWidth
        Next
        Me.Width = MaxWid + 30
        Me.Height = MaxHgt + 100
        ShowDialog()

    End Sub
#End Region
#Region "Steuerelementereignisse"
    ''' <summary>
    ''' Yes saves before closing, No closes and drops the input, Cancel keeps the form open.
    ''' </summary>
    Private Sub WINInsertTable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim erg As MsgBoxResult
        If Geaendert Then
            erg = GetYesNoStorno("Daten wurden noch nicht gespeichert", "jetzt speichern ?")
            Select Case erg
                Case MsgBoxResult.Yes
                    SaveData(Not updMode)
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
    Private Sub WINInsertTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IL = WinFunctions.GetImageList(False)
        mnu = New WinMenu("INSERTTABLE", Me, IL)
        ' The baseline is built only here, after InsertTable has created all controls, and Geladen
        ' is set afterwards so that comparisons start from it.
        MakeMainTable()
        FillTable(dtMainVorh)
        Geladen = True
        ControlMenuItems()
    End Sub
    ''' <summary>
    ''' Runs WIN_Center every time the form's size changes, including when InsertTable sets it.
    ''' </summary>
    Private Sub WINInsertTable_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        WIN_Center(Me)
    End Sub
#End Region
End Class
