' Manages a docked form whose field and grid data come from record definitions: it loads a record,
' binds it to controls and grids, checks conditions, and lets the user navigate between records.
' Form_Load builds the panels, menus and list box and derives the autosave number and path. It
' then loads data from an explicit XML path, from the autosave store or empty, and takes a text
' snapshot of the details that DataSet_Changed later compares against. DataSet_Navigate repeats
' the reload cycle for another record: DataSet_Load, then SetFieldAttr, then a new snapshot. Field
' rows carry flags shared between methods: "FormatAendern" is cleared and evaluated by
' CheckBedingungen and read by SetFieldAttr, and the cell-mark flag is toggled by MarkObj and
' cleared by SetFieldAttr.
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Imports System.Xml
Imports System.Data.Common
Imports System.Math

Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics

Imports WeifenLuo.WinFormsUI


Partial Public Class WinFormular
    Inherits DockContent

    ''' <summary>
    ''' Grid names checked with dgv_HasName; a matching grid ignores row header clicks and row
    ''' deletion.
    ''' </summary>
    Dim NAME_SEARCH_ERROR() As String

    Public ModeContentPanel As Boolean

    Private ShowFields As Boolean
    Private AutoSaveDataLoaded As Boolean
    Private AutoSavePath As String
    ''' <summary>
    ''' Count returned by OEM_FormularCount for this form name; instance 1 alone reloads autosaved
    ''' data in Form_Load.
    ''' </summary>
    Private InstanzNr As Integer
    ''' <summary>
    ''' Built from FormIndex and InstanzNr; it serves as the autosave record ID when autosave data
    ''' is kept in the database.
    ''' </summary>
    Private AutoSaveNr As Long
    Private FormIndex As Integer
    ''' <summary>
    ''' MarkObj adds one for each hit on an existing control, and SetFieldAttr subtracts one for
    ''' each reformatted control.
    ''' </summary>
    Private FieldCountMarked As Integer
    Public FieldMode As Integer
    Private Mnu As WINMenu
    Private MnuRess As WINMenu
    Private FieldOpen As Boolean
    Private LB As System.Windows.Forms.ListBox
    Private ContainerNr_Akt As Integer
    ''' <summary>
    ''' MouseX1..MouseY2 are the corners of the pixel selection frame that MarkObj tests fields
    ''' against.
    ''' </summary>
    Private MouseX1 As Integer
    Private MouseY1 As Integer
    Private MouseX2 As Integer
    Private MouseY2 As Integer
    Private LBVisible As Boolean
    Private Panel2 As System.Windows.Forms.Panel
    Private GridVorhanden As Boolean
    Private GridSearch As DataGridView
    Private ErrorList As DataTable
    ''' <summary>
    ''' While True, Form_AutoSave writes nothing.
    ''' </summary>
    Private FormSchliessen As Boolean
    Private AktLineVorher As String
    Private AktLine As String
    Private dsStringVorher As String
    ''' <summary>
    ''' Details text taken after each load or navigation; DataSet_Changed compares the current text
    ''' with it.
    ''' </summary>
    Private ModeCheck As Boolean


#Region "Data"


    ''' <summary>
    ''' Removes autosave data according to the autosave mode. The XML mode deletes the file, and the
    ''' DB2DB mode deletes the headers passed with code 1035. KillAll removes the header of every
    ''' record ID in F.RecDef; otherwise only AutoSaveNr is removed. With any other mode or form
    ''' type, nothing happens.
    ''' </summary>
    Private Sub Form_AutoSaveKill(ByVal KillAll As Boolean)
        Dim Conn As Type_Conn
        Dim i As Integer

        Select Case glb_Par.ModeAutoSave
            Case AUTOSAVEMODE.DB2XML
                File_Delete(Me.AutoSavePath)
            Case AUTOSAVEMODE.DB2DB
                Conn = New Type_Conn
                ' Using disposes the connection even if a header delete throws.
                Using cnt As DbConnection = DB_Open(0, True, Conn)
                    Select Case F.FormTyp
                        Case FORMULARTYP.FORMULAR, FORMULARTYP.ENDLOSFORMULAR
                            If KillAll Then
                                'im Fehlerfall
                                For i = 0 To F.RecDef.Length - 1
                                    Data_DeleteHeader(Conn, 1035, F.RecDef(i).IDRec)
                                Next
                            Else
                                Data_DeleteHeader(Conn, 1035, Me.AutoSaveNr)
                            End If
                    End Select
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Saves through Formular_Speichern to the same path and number that Form_Load derived, so a
    ''' later load by instance 1 finds the data.
    ''' </summary>
    Private Sub Form_AutoSave()
        If FormSchliessen Then Exit Sub
        If AutoSaveDataLoaded Then Exit Sub
        Me.Formular_Speichern(Me.AutoSavePath, Me.AutoSaveNr, FKT.FormularZwischenspeichern)
    End Sub

#End Region


#Region "Felder"

    ''' <summary>
    ''' Handles only rows flagged FormatAendern = 1 that have a control. It clears their mark and
    ''' computes attributes twice: once for the current format group and once for the group stored
    ''' in "Format_vorh". It applies the current attributes and reformats the text. Letter spacing
    ''' is redone only when the two spacing counts differ.
    ''' </summary>
    Private Sub SetFieldAttr()
        Dim ic As Integer
        Dim ctl As Control
        Dim Ft As Long
        Dim FieldName As String
        Dim ctlText As String

        For ic = 0 To F.List_Fields.Rows.Count - 1
            If CInteger(F.List_Fields.Rows(ic).Item("FormatAendern")) = 1 Then
                FieldName = CString(F.List_Fields.Rows(ic)(W(FLDName)))
                ctl = rtb_Find(FieldName)
                If ctl Is Nothing Then
                Else
                    If F.List_Fields.Rows(ic).Item(W(SYSFieldCellMarked)) = 1 Then
                        F.List_Fields.Rows(ic).Item(W(SYSFieldCellMarked)) = 0
                        Field_SetColor(ctl, F.List_Fields.Rows(ic))
                    End If
                    ' Decremented for every processed row, whether or not it was marked.
                    FieldCountMarked -= 1

                    Dim Attr As Type_FieldAttr
                    Dim Attr_vorh As Type_FieldAttr

                    Dim FormatGruppe As String = CString(F.List_Fields.Rows(ic)(W(FLDFormatGroup)))
                    Dim FormatGruppe_vorh As String = CString(F.List_Fields.Rows(ic)("Format_vorh"))
                    Dim FormatBedingung As String = CString(F.List_Fields.Rows(ic)(W(FLDFormatCondition)))
                    Ft = CLong(F.List_Fields.Rows(ic).Item("Schriftart"))
                    Attr = New Type_FieldAttr
                    ' Trimmed text from before the reformat below; the spacing step works on this
                    ' text.
                    ctlText = ctl.Text.TrimEnd()
                    Format_GetAttr(Me.F, FormatGruppe, Ft, FormatBedingung, Attr)

                    Attr_vorh = New Type_FieldAttr()
                    Format_GetAttr(Me.F, FormatGruppe_vorh, Ft, FormatBedingung, Attr_vorh)

                    Me.F.Field_SetAttr(ctl, Attr, g)

                    ctl.Text = CString(Me.F.Field_FormatText(ctlText, Attr.FormatHandle, Attr.MultiLine, Attr.FeldTyp))

                    ' Example: previous count 2 and new count 0 strips the spacing of 2 if it had
                    ' been set, then resets the flag. Previous count 0 and new count 3 inserts
                    ' spaces with count 3 and stores 3 in the flag. Equal counts leave the text as
                    ' formatted.
                    If Attr.AnzSperrZeichen <> Attr_vorh.AnzSperrZeichen Then
                        If Attr_vorh.AnzSperrZeichen > 0 Then
                            Dim SperrschriftGesetzt As Boolean = CInteger(F.List_Fields.Rows(ic)("SperrschriftGesetzt")) > 0
                            If SperrschriftGesetzt Then
                                ctlText = String_DeleteSperrChar(ctlText, Attr_vorh.AnzSperrZeichen)
                                F.List_Fields.Rows(ic)("SperrschriftGesetzt") = 0
                            End If
                        End If
                        If Attr.AnzSperrZeichen > 0 Then
                            ctlText = String_SetSperrChar(ctlText, " "c, Attr.AnzSperrZeichen)
                            F.List_Fields.Rows(ic)("SperrschriftGesetzt") = Attr.AnzSperrZeichen
                        End If
                        ctl.Text = ctlText
                    End If

                    ' Stores the current group, so the next call compares against it.
                    F.List_Fields.Rows(ic)("Format_vorh") = CString(F.List_Fields.Rows(ic)(W(FLDFormatGroup)))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts the position and size of each field on the current page and container to pixels,
    ''' using the zoom and unit. A field counts as hit when ObjectInsideFrame finds it inside the
    ''' mouse frame. Example: X1 giving 40 px and Länge giving 60 px yields a horizontal extent of
    ''' 40 to 100 px.
    ''' </summary>
    Private Sub MarkObj()
        Dim RowObj As DataRow
        Dim FieldName As String
        Dim Height As Integer
        Dim Width As Integer
        Dim i As Integer
        Dim MarkField As Boolean
        Dim FTopPix As Integer
        Dim FLeftPix As Integer
        Dim ctl As Control

        For i = 0 To F.List_Fields.Rows.Count - 1
            RowObj = F.List_Fields.Rows(i)
            If Me.F.PageNumber = CInteger(RowObj("Seitennummer")) Then
                If ContainerNr_Akt = CInteger(RowObj(W(FLDContainerNr))) Then
                    FLeftPix = wToPixX(CSng(RowObj("X1")), g, F.Zoom, F.Einheit)
                    FTopPix = wToPixY(CSng(RowObj("Y1")), g, F.Zoom, F.Einheit)
                    Width = wToPixX(CSng(RowObj("Länge")), g, F.Zoom, F.Einheit)
                    Height = wToPixY(CSng(RowObj("Höhe")), g, F.Zoom, F.Einheit)
                    FieldName = CString(RowObj.Item(W(FLDName)))
                    MarkField = ObjectInsideFrame(MouseX1, MouseY1, MouseX2, MouseY2, FLeftPix, FTopPix, FLeftPix + Width, FTopPix + Height)
                    ' ToUpper makes the test case-insensitive, so fields with the condition
                    ' "search" can never be marked.
                    If CString(RowObj(W(FLDFormatCondition))).ToUpper = "SEARCH" Then
                        MarkField = False
                    End If
                    If MarkField Then
                        ctl = rtb_Find(FieldName)
                        If ctl Is Nothing Then
                        Else
                            FieldCountMarked += 1
                            ' Toggles the mark, so framing a field twice unmarks it, while the
                            ' counter still rises each time.
                            If CInt(RowObj.Item(W(SYSFieldCellMarked))) = 1 Then
                                F.List_Fields.Rows(i)(W(SYSFieldCellMarked)) = 0
                            Else
                                F.List_Fields.Rows(i)(W(SYSFieldCellMarked)) = 1
                            End If
                        End If
                        ' Reads the row again, so Field_SetColor sees the updated mark flag.
                        RowObj = F.List_Fields.Rows(i)
                        Field_SetColor(ctl, RowObj) 'StatusMarkField    Markierung neu setzen
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when every field's trimmed Text is empty, and also for zero rows. The first non-blank
    ''' field returns False, so "   " counts as empty and "a" does not.
    ''' </summary>
    Private Function DataSet_IsEmpty() As Boolean
        Dim i As Integer

        DataSet_IsEmpty = True
        For i = 0 To F.List_Fields.Rows.Count - 1
            If CString(F.List_Fields.Rows(i)("Text")).TrimEnd = "" Then
            Else
                Return False
            End If
        Next
    End Function

    Private Function DataSet_Changed() As Boolean
        ' Either a details text that differs from the snapshot or a format template that differs
        ' from its earlier value yields True.
        DataSet_Changed = Not (dsStringVorher = DataSet_ToString(F.List_Details)) Or Not (F.FormatVorlageVorher = F.FormatVorlageAkt)
    End Function

    ''' <summary>
    ''' Does nothing without a search grid or when LoadAllRecords returns Nothing. LoadAllRecords
    ''' fills the widths and headers through ByRef. Widths apply only to indexes below the column
    ''' count, an empty header keeps the column's own text, and every column becomes read-only.
    ''' </summary>
    Private Sub ShowAllRecords()
        Dim colData() As Type_FldVal
        Dim colWidth() As Integer
        Dim i As Integer
        Dim col As DataGridViewColumn
        Dim HeaderTextArr() As String

        If GridSearch Is Nothing Then Exit Sub
        colData = Nothing
        colWidth = Nothing
        HeaderTextArr = Nothing
        GridSearch.DataSource = LoadAllRecords(colWidth, HeaderTextArr)
        If GridSearch.DataSource Is Nothing Then Exit Sub

        For Each col In GridSearch.Columns
            col.ReadOnly = True
        Next
        If colWidth Is Nothing Then
        Else
            For i = 0 To colWidth.Length - 1
                If i < GridSearch.ColumnCount Then
                    GridSearch.Columns(i).Width = colWidth(i)
                    If HeaderTextArr(i) = "" Then
                    Else
                        GridSearch.Columns(i).HeaderText = HeaderTextArr(i)
                    End If
                End If
            Next
        End If
        GridSearch.Columns(W(FRMRecHead)).Visible = False
    End Sub

    Private Sub Form_Load()
        ' No grid is considered present when the grid table is empty, or when its only grid has
        ' the formula SEARCH in any letter case.
        If DataTable_IsEmpty(F.List_FormGrids) Then GridVorhanden = False
        If F.List_FormGrids.Rows.Count = 1 Then
            If F.List_FormGrids.Rows(0).Item(W(FRMGridFormula)).ToUpper = "SEARCH" Then
                GridVorhanden = False
            End If
        End If

        ' A first record without a valid ID puts the form in input mode.
        If F.RecDef.Length > 0 Then
            If ID_IsValid(F.RecDef(0).IDRec) Then
            Else
                FieldMode = 1 'Eingabe
            End If
        End If

        ' Default record definition: connection data copied from the first record, a new ID from
        ' ID_Init, and not saved.
        RecDefDefault.MaskenName = F.FrmName
        RecDefDefault.LocalHost = F.RecDef(0).LocalHost
        RecDefDefault.DBHandle = F.RecDef(0).DBHandle
        RecDefDefault.DBType = F.RecDef(0).DBType
        RecDefDefault.Gespeichert = False
        RecDefDefault.IDRec = ID_Init(F.IDType)

        Panel1 = New Panel
        Panel1.AutoScroll = True
        Me.Controls.Add(Panel1)
        Mnu = New WINMenu("FORMULARMENU", Me, WinFunctions.GetImageList(False))
        MnuRess = New WINMenu("FORMULARRESSOURCE", Me, WinFunctions.GetImageList(False))
        ' The resource toolbar starts hidden inside the scrolling panel.
        MnuRess.tools(0).Name = "FORMULARRESSOURCE"
        MnuRess.tools(0).Visible = False
        Panel1.Controls.Add(MnuRess.tools(0))

        LB = New ListBox
        LB.BackColor = Color.FromArgb(245, 245, 245)
        LB.ForeColor = Color.DarkBlue
        LB.Font = New Font(GLB_FONTNAME, 8, FontStyle.Regular, GraphicsUnit.Point)
        ' In content-panel mode the list box is created and wired but never added to the panel.
        If ModeContentPanel Then
        Else
            Panel1.Controls.Add(LB)
        End If


        LBVisible = False
        LB.Visible = False
        AddHandler LB.Click, AddressOf ListBox_Click
        AddHandler LB.KeyDown, AddressOf ListBox_KeyDown


        F.RecPtr = 0

        Me.Text = F.Beschreibung

        ControlFormatVorlage()

        FormIndex = GetFormIndex(F.FrmName)

        ' InstanzNr and AutoSaveNr must exist before AutoSavePath and the data load, which both
        ' use them.
        InstanzNr = WinFunctions.OEM_FormularCount(_Container, F.FrmName)
        AutoSaveNr = MakeAutoSaveNr(FormIndex, InstanzNr)

        Dir_Make(glb_AutoSaveDir)
        ' Example: form name "Order" with instance 2 gives "<autosave dir>\Order 2.XML".
        AutoSavePath = glb_AutoSaveDir & "\" & F.FrmName & " " & InstanzNr.ToString & ".XML"

        Me.TabText = GetTabText()

        ' Tables are shown before the data load; other form types are shown after it.
        If F.FormTyp = FORMULARTYP.TABELLE Then Me.Form_Show(True)

        ' An explicit XML path takes precedence. Otherwise the autosave mode decides, and only
        ' instance 1 reloads autosaved data: DB2DB loads the IDs and the record for AutoSaveNr,
        ' and DB2XML reads the autosave file. Other instances load with an empty path and ID 0.
        If F.XMLPath <> "" Then
            Me.DataSet_Load(F.XMLPath, 0)
        Else
            Select Case glb_Par.ModeAutoSave
                Case AUTOSAVEMODE.Off
                    Me.DataSet_Load("", 0)
                Case AUTOSAVEMODE.DB2DB
                    If InstanzNr = 1 Then
                        Me.Form_AutoSaveLoadIDs(Me.AutoSaveNr)
                        Me.DataSet_Load("", Me.AutoSaveNr)
                    Else
                        Me.DataSet_Load("", 0)
                    End If
                Case AUTOSAVEMODE.DB2XML
                    If InstanzNr = 1 Then
                        Me.DataSet_Load(Me.AutoSavePath, 0)
                    Else
                        Me.DataSet_Load("", 0)
                    End If
            End Select
        End If
        If F.FormTyp = FORMULARTYP.TABELLE Then
        Else
            Me.Form_Show(True)
        End If
        ' Recomputed because the loaded data may change the tab text.
        Me.TabText = GetTabText()

        FieldOpen = False

        ControlMenuFieldAttr()
        ControlMenuItemsStatus()
        ControlGridStatus(Me.DataGridView_Akt)

        ' Forms with one page hide the six page-navigation items 233 to 238.
        If F.maxPage > 1 Then
        Else
            Mnu.Function_ToolStripItemsStatus(233, MENUITEM_STATUS.Hide, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(234, MENUITEM_STATUS.Hide, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(235, MENUITEM_STATUS.Hide, "", "", Nothing)

            Mnu.Function_ToolStripItemsStatus(237, MENUITEM_STATUS.Hide, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(238, MENUITEM_STATUS.Hide, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(236, MENUITEM_STATUS.Hide, "", "", Nothing)
        End If

        ' The scrolling panel sits below the 25-pixel panel that holds the menu and toolbar.
        Panel1.Left = 0
        Panel1.Top = 25
        Panel2 = New Panel
        Panel2.Left = 0
        Panel2.Top = 0
        Panel2.Height = 25
        Panel2.Width = Me.Width
        Me.Controls.Add(Panel2)
        Panel2.Controls.Add(Mnu.menu)

        Panel2.Controls.Add(Mnu.tools(0))


        ' Items 3334 and 3335 stay visible only for table forms.
        If F.FormTyp <> FORMULARTYP.TABELLE Then
            Mnu.Function_ToolStripItemsStatus(3335, MENUITEM_STATUS.Hide, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3334, MENUITEM_STATUS.Hide, "", "", Nothing)
        End If

        FieldOpen = True

        ' Seeds the input list with the loaded state before the undo/redo items are updated.
        F.dsInputList_Add(AutoSavePath)
        ControlMenuUndoRedo()

        Form_SetFieldMode(True)
        ' Snapshot taken after field mode is set, so DataSet_Changed is False right after loading.
        dsStringVorher = DataSet_ToString(F.List_Details)


    End Sub

    ''' <summary>
    ''' ModeCheck is True while this runs. All "FormatAendern" flags are cleared first, so only rows
    ''' that carry the flag after Field_CheckBedingungen are treated: their control's color and Text
    ''' are reapplied and the flag is reset. ErrList is filled by Field_CheckBedingungen.
    ''' </summary>
    Private Sub CheckBedingungen(ByRef ErrList As List(Of Type_Error))
        Dim i As Integer
        Dim ic As Integer
        Dim ctl As Control

        Me.ModeCheck = True

        For ic = 0 To F.List_Fields.Rows.Count - 1
            F.List_Fields.Rows(ic)("FormatAendern") = 0
        Next

        Me.F.Field_CheckBedingungen(ErrList)

        For i = 0 To F.List_Fields.Rows.Count - 1
            If F.List_Fields.Rows(i)("FormatAendern") = 1 Then
                F.List_Fields.Rows(i)("FormatAendern") = 0
                ctl = rtb_Find(CStr(F.List_Fields.Rows(i).Item(W(FLDName))))
                If ctl Is Nothing Then
                Else
                    Field_SetColor(ctl, F.List_Fields.Rows(i))
                    ctl.Text = CString(F.List_Fields.Rows(i)("Text"))
                End If
            End If
        Next
        Me.ModeCheck = False
    End Sub

#End Region

#Region "Dataset"

    ''' <summary>
    ''' Does nothing in page mode. Loads the current record F.RecDef(F.RecPtr) from the XML path or
    ''' the autosave ID and binds the main fields, grids and error list. The format template's
    ''' earlier value is set to the current one, so loading alone does not count as a template
    ''' change.
    ''' </summary>
    Private Sub DataSet_Load(ByVal XMLPath As String, ByVal AutoSaveID As Long)
        If Me.F.PageMode Then Exit Sub

        If Me.ErrorList Is Nothing Then
        Else
            Me.ErrorList.Rows.Clear()
        End If

        F.Data_Load(F.RecDef(F.RecPtr), F.RecStatus, XMLPath, AutoSaveID)
        F.FormatVorlageVorher = F.FormatVorlageAkt
        ControlFormatVorlage()
        Me.Form_BindMain(False)
        Me.Form_BindGrids()
        Me.Form_BindErrorList()
        Field_ProtokollHeaderText()
        ' Cleared after binding, so a freshly loaded record needs no saving.
        F.ZuSpeichern = False

        ' The condition check runs with a new list that is discarded afterwards.
        Dim ErrList As New List(Of Type_Error)
        Me.CheckBedingungen(ErrList)
    End Sub

    ''' <summary>
    ''' Pending changes are saved before the pointer moves. MOVETO clamps its parameter: with 5
    ''' records, "9" becomes 4 and "-2" becomes 0. The fields are then cleared, the record is
    ''' reloaded and formatted, the input list is seeded again and a new snapshot is taken.
    ''' </summary>
    Private Sub DataSet_Navigate(ByVal Func As FKT, ByVal Par As String)
        Dim RecPtr As Integer

        If F.ZuSpeichern Then
            NochSpeichern()
        End If

        RecPtr = F.RecPtr

        Select Case Func
            Case FKT.DATASET_MOVEFIRST
                F.RecPtr = 0
            Case FKT.DATASET_MOVELAST
                F.RecPtr = Me.F.RecDef.Length - 1
            Case FKT.DATASET_MOVEPREV
                F.RecPtr -= 1
            Case FKT.DATASET_MOVENEXT
                F.RecPtr += 1
            Case FKT.DATASET_MOVETO
                RecPtr = CInteger(Par)
                If RecPtr <= 0 Then RecPtr = 0
                If RecPtr >= Me.F.RecDef.Length - 1 Then RecPtr = Me.F.RecDef.Length - 1
                F.RecPtr = RecPtr
        End Select


        F.dsInputList_Clear()
        Form_ClearFields()

        DataSet_Load("", 0)
        SetFieldAttr()
        ' When fields are shown in input mode, the edit fields are switched off; when they are not
        ' shown, the form is redrawn.
        If ShowFields Then
            If FieldMode = 1 Then
                ShowFields = False
                ShowEditFields(False)
            End If
        Else
            Me.Form_Show(False)
        End If
        dgv_FillRelatedComboBoxes()

        F.dsInputList_Add(AutoSavePath)
        ControlMenuUndoRedo()

        Me.Form_SetFieldMode(True)
        ' Snapshot taken between the two field-mode calls, matching the state Form_Load records.
        dsStringVorher = DataSet_ToString(F.List_Details)

        Form_SetFieldMode(False)


        ControlMenuUndoRedo()
        ControlMenuItemsStatus()

    End Sub

#End Region

#Region "Grids"


    ''' <summary>
    ''' Scrolling a grid hides the resource menu of its parent.
    ''' </summary>
    Private Sub DataGridView_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        Dim dgv As DataGridView

        dgv = CType(sender, DataGridView)
        RessourceMenu_Hide(dgv.Parent)

    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected and all its columns are selected. It loads the
    ''' related fields and sets both line markers to the same current line. The grid status is
    ''' refreshed and the resource menu is hidden in every case.
    ''' </summary>
    Private Sub dgv_RowHeaderMouseClick(ByVal dgv As DataGridView)
        Dim aktLineNr As Integer

        If dgv.SelectedRows.Count = 1 Then
            aktLineNr = dgv.SelectedRows(0).Index
            If dgv_AllColumnsSelected(dgv, aktLineNr) Then
                If dgv.SelectedRows.Count = 1 Then
                    dgv_LoadRelatedFields(dgv, aktLineNr)
                    AktLineVorher = Field_GetLineAkt(dgv)
                    AktLine = AktLineVorher
                Else
                    dgv_ClearRelatedFields(dgv)
                End If
            End If
        End If
        ControlGridStatus(dgv)
        RessourceMenu_Hide(dgv.Parent)
    End Sub

    Private Sub DataGridView_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Dim dgv As DataGridView

        dgv = CType(sender, DataGridView)
        If dgv_HasName(dgv, NAME_SEARCH_ERROR) Then Exit Sub
        dgv_RowHeaderMouseClick(dgv)
    End Sub

    ''' <summary>
    ''' OnlySelected = False selects all rows first, and the new-entry row is never removed.
    ''' Afterwards the grid's errors are rebuilt from the remaining rows.
    ''' </summary>
    Private Sub dgv_DeleteRows(ByVal dgv As DataGridView, ByVal OnlySelected As Boolean)
        Dim i As Integer
        Dim dgvRow As DataGridViewRow

        If dgv Is Nothing Then Exit Sub
        If dgv.Rows.Count = 0 Then Exit Sub
        If dgv_HasName(dgv, NAME_SEARCH_ERROR) Then Exit Sub
        ' Any exception ends the deletion and shows its message. Rows removed up to that point stay
        ' removed.
        Try
            If Not OnlySelected Then dgv.SelectAll()
            For Each dgvRow In dgv.SelectedRows
                If dgvRow.IsNewRow Then

                Else
                    dgv.Rows.Remove(dgvRow)
                End If

            Next
            ' Commits the removals in the details table, so they count as accepted rather than
            ' pending.
            F.List_Details.AcceptChanges()


            Field_RemoveErrors(dgv.Name)
            ' Stops at Count - 2, skipping the last row, which is the new-entry row when the grid
            ' shows one.
            For i = 0 To dgv.Rows.Count - 2
                Me.AddLineErrors(dgv, i)
            Next
            Field_ProtokollHeaderText()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Needs at least two rows, exactly one selected row, and a selected row that is not the first.
    ''' Cell values are swapped column by column, so the row objects stay in place. Example: with
    ''' row 3 selected, rows 2 and 3 exchange their values and row 2 becomes the only selected row.
    ''' </summary>
    Private Sub dgv_RowsMoveUp(ByVal dgv As DataGridView)
        Dim i As Integer
        Dim o2 As Object
        Dim row2 As DataGridViewRow

        Dim aktLineNr As Integer

        o2 = Nothing

        If dgv Is Nothing Then Exit Sub
        If dgv.Rows.Count < 2 Then Exit Sub
        If dgv.SelectedRows.Count <> 1 Then Exit Sub
        aktLineNr = dgv.SelectedRows(0).Index
        If aktLineNr = 0 Then Exit Sub
        For i = 0 To dgv.Columns.Count - 1
            o2 = dgv.Rows(aktLineNr - 1).Cells(i).Value
            dgv.Rows(aktLineNr - 1).Cells(i).Value = dgv.Rows(aktLineNr).Cells(i).Value
            dgv.Rows(aktLineNr).Cells(i).Value = o2
        Next
        For Each row2 In dgv.SelectedRows
            row2.Selected = False
        Next
        dgv.Rows(aktLineNr - 1).Selected = True
    End Sub

#End Region

End Class
