' Builds a form's visible contents from the data tables held in F and handles the form's window,
' key and mouse events. Form_Show creates tab controls and tab pages from F.List_TabControls and
' F.List_TabPages, then hands each page and the form itself to Form_ShowCtr with a container
' number. Grids, the combo boxes linked to them and fields are built per container by the
' Form_Load* methods, each of which checks the owning container number against each data row.
' Field_Find moves focus between field controls by layout position or tab order. Formular_Load
' must complete before activation refreshes records, because FormLoaded is only set at its end.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports RenroTor.WINModuleGlobals
Imports RenroTor.WinFunctions
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class WinFormular
    Inherits WeifenLuo.WinFormsUI.DockContent
    ''' <summary>
    ''' Grid names that mark the search grid and the error grid; Form_LoadGrids checks each new grid
    ''' against them to fill GridSearch and GridError.
    ''' </summary>
    Private NAME_ERROR() As String
    Private NAME_SEARCH() As String
    ''' <summary>
    ''' Option row ID of the stored draw mode, left at -1 by Formular_Load when no draw-mode option
    ''' is stored for this form.
    ''' </summary>
    Private IDDrawMode As Int32
    Private OptDrawMode As Type_OptionsDrawMode
    ''' <summary>
    ''' Mouse_Down copies MousePosX/MousePosY into MouseX/MouseY and MouseStartX/MouseStartY, and
    ''' resets MouseWidth and MouseHeight to zero.
    ''' </summary>
    Private MouseX As Integer
    Private MouseY As Integer
    Private MousePosX As Integer
    Private MousePosY As Integer
    Private MouseStartX As Integer
    Private MouseStartY As Integer
    Private MouseWidth As Integer
    Private MouseHeight As Integer
    ''' <summary>
    ''' Returns the nearest field control from ct in Direction 0 (left), 1 (right), 2 (up), 3 (down)
    ''' or 4 (next in tab order), or Nothing if fields are hidden or no candidate exists. ct.Tag
    ''' must be the field's DataRow with container, position and size columns. Candidates must share
    ''' ct's container and the current page, have X1 &gt; 0 and a different name, and must not be of
    ''' Feldart "X" or marked for deletion. The candidate with the smallest Dist among those
    ''' accepted wins, and its control is found by name through rtb_Find.
    ''' </summary>
    Public Function Field_Find(ByVal ct As Control, ByVal Direction As Integer) As Control
        'ct aktuelles Control
        Dim Dist As Single
        Dim Gefunden As Boolean
        Dim StartPoint As PointF
        Dim CtlID As Integer
        Dim NewCtlID As Integer
        Dim DistMin As Single
        Dim ClosestField As String
        Dim Daten As DataTable
        Dim NewPoint As PointF
        Dim DistRel As Single
        Dim cNew As Control
        Dim cNewIndex As Integer
        Dim cr As DataRow

        If (ShowFields = False) Then
            Return Nothing
        End If
        ' Works on a copy of the field list, so the loop does not depend on the live table while
        ' it runs.
        Daten = F.List_Fields.Copy
        cr = ct.Tag
        ' Starts above any reachable distance, so the first accepted candidate always replaces it.
        DistMin = 10000000000.0!
        ClosestField = ""

        CtlID = cr("Containernummer")
        ' Centre of the current field. Up and down searches measure from this point, while left
        ' and right searches replace it inside the loop.
        StartPoint.X = CSng(cr("X1")) + CSng(cr("Länge")) / 2
        StartPoint.Y = CSng(cr("Y1")) + CSng(cr("Höhe")) / 2
        Select Case (Direction)
            Case 0, 1   'links rechts
                DistRel = 10000.0! * StartPoint.Y + StartPoint.X
            Case 2, 3   'oben unten
                DistRel = StartPoint.Y + 10000.0! * StartPoint.X
        End Select
        For Ctr As Integer = 0 To Daten.Rows.Count - 1
            Dim FeldGueltig As Boolean
            NewCtlID = CInteger(Daten.Rows(Ctr)("Containernummer"))
            FeldGueltig = ((CString(Daten.Rows(Ctr)("Feldart")) <> "X") And (CInteger(Daten.Rows(Ctr)("Feldstatus")) <> E_FELDSTATUS.LÖSCHEN))
            If ((NewCtlID = CtlID) And (Daten.Rows(Ctr)("Feldname").ToString <> ct.Name) And (CSng(Daten.Rows(Ctr)("X1")) > 0.0!) And (F.PageNumber = CInteger(Daten.Rows(Ctr)("Seitennummer")))) Then
                Select Case (Direction)
                    ' Tab order: Dist is the TabIndex gap. Only fields with a higher, nonzero
                    ' TabIndex count, so the next field in sequence has the smallest gap.
                    Case 4   'sonst nach Reihenfolge -> nächstes Feld nach Sprungreihenfolge
                        cNew = rtb_Find(Daten.Rows(Ctr)("Feldname").ToString)
                        If (cNew IsNot Nothing) Then
                            cNewIndex = cNew.TabIndex
                            Dist = cNewIndex - ct.TabIndex
                            Gefunden = ((cNewIndex <> 0) And (Dist > 0.0!) And (FeldGueltig))
                        End If
                    Case 0
                        'Suche nach links
                        StartPoint.X = CSng(cr("X1")) + CSng(cr("Länge"))
                        StartPoint.Y = CSng(cr("Y1")) + CSng(cr("Höhe")) / 2
                        NewPoint.X = CSng(Daten.Rows(Ctr)("X1")) + CSng(Daten.Rows(Ctr)("Länge"))
                        NewPoint.Y = CSng(Daten.Rows(Ctr)("Y1")) + CSng(Daten.Rows(Ctr)("Höhe")) / 2
                        Dist = (1000.0! * Math.Abs(NewPoint.Y - StartPoint.Y) + Math.Abs(NewPoint.X - StartPoint.X))
                        ' A candidate counts only if it begins left of the current field's left
                        ' edge.
                        Gefunden = (CSng(Daten.Rows(Ctr)("X1")) < CSng(cr("X1")) And FeldGueltig)
                    Case 1
                        ' Right search compares left edges with the same 1000-weighted line
                        ' preference. A candidate must begin beyond the current field's right
                        ' edge.
                        StartPoint.X = CSng(cr("X1"))
                        StartPoint.Y = CSng(cr("Y1")) + CSng(cr("Höhe")) / 2
                        NewPoint.X = CSng(Daten.Rows(Ctr)("X1"))
                        NewPoint.Y = CSng(Daten.Rows(Ctr)("Y1")) + CSng(Daten.Rows(Ctr)("Höhe")) / 2
                        Dist = (1000.0! * Math.Abs(NewPoint.Y - StartPoint.Y) + Math.Abs(NewPoint.X - StartPoint.X))
                        Gefunden = (CSng(Daten.Rows(Ctr)("X1")) > CSng(cr("X1")) + CSng(cr("Länge")) And FeldGueltig)
                    Case 2
                        'Suche nach oben
                        NewPoint.X = CSng(Daten.Rows(Ctr)("X1")) + CSng(Daten.Rows(Ctr)("Länge")) / 2
                        NewPoint.Y = CSng(Daten.Rows(Ctr)("Y1")) + CSng(Daten.Rows(Ctr)("Höhe")) / 2
                        ' Up and down use squared Euclidean distance between centres. Example:
                        ' from centre (50,100), a candidate at (53,60) gives 9 + 1600 = 1609. A
                        ' candidate counts only if its centre lies strictly above (up) or below
                        ' (down) the current centre.
                        Dist = ((NewPoint.X - StartPoint.X) * (NewPoint.X - StartPoint.X) + (NewPoint.Y - StartPoint.Y) * (NewPoint.Y - StartPoint.Y))
                        Gefunden = (NewPoint.Y < StartPoint.Y And FeldGueltig)
                    Case 3
                        'Suche nach unten
                        NewPoint.X = CSng(Daten.Rows(Ctr)("X1")) + CSng(Daten.Rows(Ctr)("Länge")) / 2
                        NewPoint.Y = CSng(Daten.Rows(Ctr)("Y1")) + CSng(Daten.Rows(Ctr)("Höhe")) / 2
                        Dist = ((NewPoint.X - StartPoint.X) * (NewPoint.X - StartPoint.X) + (NewPoint.Y - StartPoint.Y) * (NewPoint.Y - StartPoint.Y))
                        Gefunden = (NewPoint.Y > StartPoint.Y And FeldGueltig)
                End Select
                If Gefunden And Dist < DistMin Then
                    DistMin = Dist
                    ClosestField = Daten.Rows(Ctr)("Feldname").ToString
                End If
            End If
        Next
        ' No accepted candidate leaves ClosestField empty, and the caller receives Nothing.
        If ClosestField = "" Then
            Return Nothing
        End If
        Return Me.rtb_Find(ClosestField)
    End Function
    ''' <summary>
    ''' Syncs a grid's row selection to its related combo box, which Form_LoadGridRelatedComboBoxes
    ''' creates. Nothing happens unless SetCurrentCellMode is set. Combo item i is treated as grid
    ''' row i, so the selected index must be below the grid's row count.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cbo As ComboBox
        Dim foundcontrols As Control()
        Dim dgvMain As DataGridView
        Dim Ctr2 As Integer

        If (SetCurrentCellMode = False) Then
            Exit Sub
        End If
        cbo = sender
        If (cbo.SelectedIndex >= 0) Then
            ' The combo's Tag holds the grid's table name. The search covers all nested controls,
            ' and only the first DataGridView among the matches is used.
            foundcontrols = Me.Controls.Find(cbo.Tag, True)
            If (foundcontrols.Length > 0) Then
                For Ctr As Integer = 0 To foundcontrols.Length - 1
                    If (TypeOf (foundcontrols(Ctr)) Is DataGridView) Then
                        dgvMain = foundcontrols(Ctr)
                        For Ctr2 = 0 To dgvMain.Rows.Count - 1
                            dgvMain.Rows(Ctr2).Selected = (Ctr2 = cbo.SelectedIndex)
                        Next
                        ' Moving the current cell to column 0 of the chosen row and then running
                        ' the row-header click logic makes the grid act as if the user clicked
                        ' that row.
                        dgvMain.CurrentCell = dgvMain.Rows(cbo.SelectedIndex).Cells(0)
                        dgv_RowHeaderMouseClick(dgvMain)
                        ' Writes back the row the grid actually ended on, so the combo follows the
                        ' grid if the row-header logic moved the current row.
                        cbo.SelectedIndex = dgvMain.CurrentRow.Index
                        RessourceMenu_Hide(Nothing)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places an empty grid at 5,5 on the given tab page, with no data or handlers attached.
    ''' </summary>
    Public Sub Form_LoadSearchFields(ByVal tp As TabPage)
        Dim dgv As DataGridView
        dgv = New DataGridView
        dgv.Top = 5
        dgv.Left = 5
        tp.Controls.Add(dgv)
    End Sub
    ''' <summary>
    ''' Loads each field row that Form_ObjectToDraw accepts for container Ctr, drawing with g.
    ''' </summary>
    Public Sub Form_LoadFields(ByVal Container As Object, ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer)
        Dim Dat As DataTable
        Dim DSZ As Integer
        Dat = F.List_Fields
        For DSZ = 0 To Dat.Rows.Count - 1
            If (Form_ObjectToDraw(OBJTYP.FORMFIELDS, Dat.Rows(DSZ), Ctr, F) = True) Then
                Form_LoadField(g, Dat.Rows(DSZ), True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each form grid whose ShowFields text yields a related combo box, dgv_HasRelatedComboBox
    ''' supplies position, width, parent container and font key. A combo is created only when that
    ''' parent equals Ctr. Its Tag is the grid's table name, which ComboBox_SelectedIndexChanged
    ''' uses to find the grid.
    ''' </summary>
    Public Sub Form_LoadGridRelatedComboBoxes(ByVal Container As Object, ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer)
        Dim Dat As DataTable
        Dim DSZ As Integer
        Dim gName As Integer
        Dim SF() As String
        Dim ParentCtr As Integer
        Dim rb_Result As Boolean
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim cbo As ComboBox
        Dim Dfk As COMFormProps.Type_Font
        Dim h As Integer
        Dim r As Rectangle
        Dim ObjFont As Object

        Dat = F.List_FormGrids
        If (Dat Is Nothing) Then
            Exit Sub
        End If
        For DSZ = 0 To Dat.Rows.Count - 1
            ' Reset on every row, so the output of the previous grid does not carry over.
            SF = Nothing
            rb_Result = Me.F.dgv_HasRelatedComboBox(CString(Dat.Rows(DSZ)("ShowFields")), x, y, w, ParentCtr, gName, SF)
            If (rb_Result AndAlso (ParentCtr = Ctr)) Then
                cbo = New ComboBox
                cbo.Tag = CString(Dat.Rows(DSZ)("Tabellenname"))
                ' The height is fixed at 10 form units and converted to pixels with the form's
                ' zoom and unit, like x, y and w.
                h = 10
                r = New Rectangle(wToPixX(x, g, F.Zoom, F.Einheit), wToPixY(y, g, F.Zoom, F.Einheit), wToPixX(w, g, F.Zoom, F.Einheit), wToPixY(h, g, F.Zoom, F.Einheit))
                cbo.SetBounds(r.Left, r.Top, r.Width, r.Height)
                Dfk.Name = GLB_FONTNAME
                Dfk.Schnitt = FontStyle.Regular
                ' A stored font for gName is copied in, but size 8, GLB_FONTNAME and a regular
                ' style are set afterwards. The combo's font therefore comes out the same whether
                ' or not the key exists.
                If (Me.F.Fonts.ContainsKey(gName)) Then
                    ObjFont = F.Fonts.Item(gName)
                    Dfk = ObjFont
                End If
                Dfk.Groesse = 8
                Dfk.Name = GLB_FONTNAME
                cbo.Font = New System.Drawing.Font(Dfk.Name, Dfk.Groesse, FontStyle.Regular, GraphicsUnit.Point)
                cbo.Name = cbo.Tag & "_Related"
                cbo.BackColor = Color.FromArgb(&HF0, &HF0, &HF0)
                AddHandler cbo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                Call Control_Add(cbo, Ctr)
            End If
        Next DSZ
    End Sub
    ''' <summary>
    ''' Creates, wires, configures and fills one DataGridView for each form grid row that
    ''' Form_ObjectToDraw accepts for container Ctr. GridCount is passed ByRef and counts toolbar
    ''' menus across calls. Each toolbar menu is stored in MnuGrids at that position.
    ''' </summary>
    Public Sub Form_LoadGrids(ByVal Container As Object, ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer, ByRef GridCount As Integer)
        Dim Dat As DataTable
        Dim DSZ As Integer
        Dim dgv As DataGridView
        Dim MenuItems As Integer, PageNumber As Integer
        Dim DBName As String = ""
        Dim Tb As TabPage = Nothing
        Dim List As Long = -2
        Dim dfk As COMFormProps.Type_Font
        Dim GridverweisName As String
        Dim mnu As WINMenu

        dfk = Nothing
        Dat = F.List_FormGrids
        If (Dat Is Nothing) Then
            Exit Sub
        End If
        For DSZ = 0 To Dat.Rows.Count - 1
            If (Form_ObjectToDraw(OBJTYP.FORMGRIDS, Dat.Rows(DSZ), Ctr, F) = True) Then
                dgv = dgv_Load(g, F, Dat.Rows(DSZ), DBName)
                MenuItems = CInteger(Dat.Rows(DSZ)("MenuItems"))
                PageNumber = CInteger(Dat.Rows(DSZ)("Seitennummer"))
                GridverweisName = CString(Dat.Rows(DSZ)("Gridverweis")).ToUpper
                ' Grids whose names match NAME_SEARCH or NAME_ERROR become the form's search and
                ' error grids. For the error grid, the containing tab page is also remembered.
                If (dgv_HasName(dgv, NAME_SEARCH)) Then
                    GridSearch = dgv
                End If
                If (dgv_HasName(dgv, NAME_ERROR)) Then
                    GridError = dgv
                    TabPageError = Container
                End If

                dgv.ShowCellErrors = False
                AddHandler dgv.DoubleClick, AddressOf DataGridView_DoubleClick
                AddHandler dgv.GotFocus, AddressOf DataGridView_GotFocus
                AddHandler dgv.LostFocus, AddressOf DataGridView_LostFocus
                AddHandler dgv.SelectionChanged, AddressOf DataGridView_SelectionChanged
                AddHandler dgv.RowEnter, AddressOf DataGridView_RowEnter
                AddHandler dgv.DataError, AddressOf DataGridView_DataError
                AddHandler dgv.CellValidating, AddressOf DataGridView_CellValidating
                AddHandler dgv.CellValidated, AddressOf DataGridView_CellValidated
                AddHandler dgv.CellClick, AddressOf DataGridView_CellClick
                AddHandler dgv.CellEnter, AddressOf DataGridView_CellEnter
                AddHandler dgv.Scroll, AddressOf DataGridView_Scroll
                AddHandler dgv.RowHeaderMouseClick, AddressOf DataGridView_RowHeaderMouseClick
                AddHandler dgv.KeyPress, AddressOf DataGridView_KeyPress
                AddHandler dgv.EditingControlShowing, AddressOf DataGridView_EditingControlShowing
                AddHandler dgv.CellFormatting, AddressOf DataGridView_CellFormatting
                AddHandler dgv.RowsAdded, AddressOf DataGridView_RowsAdded
                AddHandler dgv.RowsRemoved, AddressOf DataGridView_RowsRemoved
                AddHandler dgv.RowValidated, AddressOf DataGridView_RowValidated
                AddHandler dgv.RowLeave, AddressOf DataGridView_RowLeave
                AddHandler dgv.CellEndEdit, AddressOf DataGridView_CellEndEdit
                AddHandler dgv.CellBeginEdit, AddressOf DataGridView_CellBeginEdit
                AddHandler dgv.CellValueChanged, AddressOf DataGridView_CellValueChanged

                ' Add and delete are allowed after dgv_Config. Grids with DBName "SEARCH" or
                ' "ERROR" then lose their configured columns, build columns from their data
                ' source, and disallow adding and deleting rows.
                dgv_Config(dgv, Nothing, Nothing, False, False)                 'Konfigurieren
                dgv.AllowUserToAddRows = True                                   'Zufügen erlauben
                dgv.AllowUserToDeleteRows = True
                dgv.MultiSelect = True
                If (DBName = "SEARCH") Or (DBName = "ERROR") Then
                    dgv.Columns.Clear()
                    dgv.AutoGenerateColumns = True
                    dgv.AllowUserToAddRows = False
                    dgv.AllowUserToDeleteRows = False
                    If (DBName = "ERROR") Then
                    End If
                Else
                    ' A positive MenuItems replaces the grid's context menu with a toolbar placed
                    ' directly above it in the same container. The toolbar's Tag points back to
                    ' the grid.
                    If (MenuItems > 0) Then
                        mnu = New WINMenu("GRIDMENU", CType(Me, Form), GetImageList(False))
                        mnu.Tools(0).Name = dgv.Name & "TOOL"
                        mnu.MenuName = mnu.Tools(0).Name
                        CType(Container, Object).Controls.Add(mnu.Tools(0))
                        mnu.Tools(0).Top = dgv.Top - mnu.Tools(0).Height
                        mnu.Tools(0).Left = dgv.Left
                        mnu.Tools(0).Tag = dgv
                        mnu.Tools(0).Visible = True
                        ' MnuGrids grows by one slot per toolbar, keeping existing entries.
                        ' GridCount is incremented only afterwards, so it is the index just
                        ' written.
                        ReDim Preserve MnuGrids(GridCount)
                        MnuGrids(GridCount) = mnu
                        dgv_ControlMenu(dgv, False)                                 'Kein Contextmenü, stattdessen Werkzeugleiste
                        GridCount = GridCount + 1

                    End If
                End If
                ' A negative MenuItems makes the grid read-only, and zero leaves it editable
                ' without a toolbar.
                If (MenuItems < 0) Then dgv.ReadOnly = True
                dgv.TabStop = False
                ' Only grids on the current page are visible.
                dgv.Visible = (PageNumber = F.PageNumber)
                Call dgv_Fill(dgv, F)
                Call Control_Add(dgv, Ctr)
            End If
        Next
    End Sub
    Private Sub ResetMouseValues()

    End Sub
    Private Sub WriteMouseStartPos(ByVal x As Integer, ByVal y As Integer)

    End Sub
    Private Sub WriteMousePos(ByVal x As Integer, ByVal y As Integer)

    End Sub
    Private Sub WriteMouseBoxSize(ByVal x As Integer, ByVal y As Integer)

    End Sub
    Private Sub MarkObjects()

    End Sub
    ''' <summary>
    ''' Starts a drag: stores the start point in screen coordinates, records the start position and
    ''' sets IsDrag.
    ''' </summary>
    Private Sub Mouse_Down()
        startPoint = PointToScreen(New Point(MousePosX, MousePosY))
        WriteMouseStartPos(MousePosX, MousePosY)
        MouseX = MousePosX
        MouseY = MousePosY
        MouseStartX = MousePosX
        MouseStartY = MousePosY
        MouseHeight = 0
        MouseWidth = 0
        IsDrag = True
    End Sub
    ''----------- Form_Activated
    ''----------- Klasse                  : Form
    ''----------- Parameterliste          : (sender As Object, e As EventArgs)
    ''----------- Aufruf aus              : Programmstart
    ''----------- Beschreibung            :
    ''----------- Messages                :
    ''----------- Implementation          :
    ''----------- Versionsnummer          : 1.0.0.0
    ''----------- Datum                   : 12.7.2007 -00:00
    Private Sub WinFormular_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reconnects the info window and hides field info on every activation. Records are
        ' refreshed only once Formular_Load has finished.
        Call Connect_InfoFenster()
        Call Field_InfoHide()

        If (FormLoaded = True) Then
            Me.ShowAllRecords()
        End If
    End Sub
    ''----------- Form_FormClosed
    ''----------- Klasse                  : Form
    ''----------- Parameterliste          : (ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
    ''----------- Aufruf aus              : 
    ''----------- Beschreibung            :
    ''----------- Messages                :
    ''----------- Implementation          :
    ''----------- Versionsnummer          : 1.0.0.0
    ''----------- Datum                   : 12.01.2014 -00:00
    Private Sub WinFormular_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim InfoFenster As WinInfo

        ' Removes the autosave file when the form closes and sets FormSchliessen.
        If File_Exists(AutoSavePath) Then File_Delete(AutoSavePath)
        FormSchliessen = True
        InfoFenster = Nothing
        ' The info window is closed only when OEM_WinInfoCount reports exactly one for this
        ' container. The form's own reference is cleared before Close.
        If (OEM_WinInfoCount(_Container, InfoFenster) = 1) Then
            Me.InfoFenster = Nothing
            InfoFenster.Close()
        End If
    End Sub

    ''----------- Formular_FormClosing
    ''----------- Klasse                  : Form
    ''----------- Parameterliste          : (ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
    ''----------- Aufruf aus              : 
    ''----------- Beschreibung            :
    ''----------- Messages                :
    ''----------- Implementation          :
    ''----------- Versionsnummer          : 1.0.0.0
    ''----------- Datum                   : 
    Private Sub Formular_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim Result As MsgBoxResult
        ' Asks NochSpeichern only when there are unsaved changes. Choosing Cancel keeps the form
        ' open, and any other answer lets it close.
        If (F.ZuSpeichern = True) Then
            Result = NochSpeichern()
            If (Result = MsgBoxResult.Cancel) Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''----------- Form_KeyUp
    ''----------- Klasse                  : Form, Resort
    ''----------- Parameterliste          : (sender As Object, e As KeyEventArgs)
    ''----------- Aufruf aus              : Windows OnKeyUp
    ''----------- Beschreibung            : Datensatz, der momentan angezeigt wird, löschen
    ''-----------                           Nur für Schlüsselfelder
    ''----------- Messages                :
    ''----------- Implementation          :
    ''----------- Versionsnummer          : 1.0.0.0
    ''----------- Datum                   : 12.7.2007 -00:00
    Private Sub WinFormular_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Change As Boolean
        ' Delete handling runs only when the active control is a grid. Pending detail changes are
        ' accepted first, then the grid's related fields are cleared while Updating is set.
        If (e.KeyCode = Keys.Delete) Then
            If (TypeOf (Me.ActiveControl) Is DataGridView) Then
                If Not (Me.ActiveControl Is Nothing) Then
                    F.List_Details.AcceptChanges()
                    Updating = True

                    Call dgv_ClearRelatedFields(Me.ActiveControl)
                    Updating = False
                    Change = F.ZuSpeichern
                    ' The unsaved flag is recomputed only after user input on a key or grid. Menu
                    ' states are refreshed only when that flag actually changed.
                    If ((_KeyPressed = True) Or (GridClicked = True)) Then
                        F.ZuSpeichern = DataSet_Changed()
                    End If
                    If (Change <> F.ZuSpeichern) Then
                        ControlMenuItemsStatus()
                        ControlMenuUndoRedo()
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub Formular_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dt As DataTable

        ' With no stored draw-mode option, the mode stays DRAW, or moves one step past it when
        ' full printing is allowed. Otherwise the option row supplies the option ID and the draw
        ' mode.
        dt = Options_Read(OPTIONS.DRAWMODE, F.FrmName, False)
        IDDrawMode = -1
        F.DrawMode = E_FormDrawMode.DRAW
        ' Fields are shown for an initial (new) record, for table-type forms, or when the default
        ' field mode is FIELD_NEW.
        ShowFields = (F.RecDef(0).IDRec = ID_Init(F.IDType))

        If F.FormTyp = FORMULARTYP.TABELLE Then
            ShowFields = True
        End If
        If (DataTable_IsEmpty(dt) = True) Then
            If (F.VollDruckErlaubt = True) Then
                F.DrawMode += 1
            End If
        Else
            IDDrawMode = CInteger(dt.Rows(0)(W(2006)))
            OptDrawMode = Convert_TextToStructure(dt.Rows(0)(W(2070)).ToString, OptDrawMode)
            F.DrawMode = OptDrawMode.DrawMode
        End If
        ' Import is enabled only when import data exists for this form and the "ASC" module is
        ' enabled.
        F.ImportData = DataTable_IsEmpty(GetFormImportData("IMPORT_" & F.FrmName, False, Nothing)) = False
        If Modul_Freigeschaltet("ASC") = False Then
            F.ImportData = False
        End If
        FieldMode = F.FieldModeDefault
        If FieldMode = E_FieldMode.FIELD_NEW Then
            ShowFields = True
        End If
        ' Controls must exist before related combo boxes are filled and records shown. FormLoaded
        ' is set in between so that Activated refreshes records from then on.
        Call Form_Load()
        Call dgv_FillRelatedComboBoxes()
        ControlPrinterIcon()
        FormLoaded = True
        EnableControlMenuFunction = True
        Me.ShowAllRecords()
        ' With XMLKill set, the form starts marked as unsaved.
        If F.XMLKill = True Then
            F.ZuSpeichern = True
        End If
        ControlMenuItemsStatus()
    End Sub
    Private Sub Formular_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private Sub Formular_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Records the press point in screen coordinates and starts a drag.
        startPoint = PointToScreen(New Point(e.X, e.Y))
        IsDrag = True
    End Sub
    Private Sub Formular_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub
    Private Sub Formular_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Call Mouse_Up(False)
    End Sub
    Private Sub WinFormular_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub Formular_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Resize can fire before the panels exist. Once they do, both panels keep the form's width
        ' minus 2, and Panel1 keeps its height minus 27.
        If (Panel1 Is Nothing) Then Exit Sub
        If (Panel2 Is Nothing) Then Exit Sub
        Panel2.Width = Me.Width - 2
        Panel1.Width = Me.Width - 2
        Panel1.Height = Me.Height - 27
    End Sub
    Private Sub Formular_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub Form_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    End Sub
    ''' <summary>
    ''' Builds tab controls and pages, then the form's own contents. Positions come from form units
    ''' through wToPixX/wToPixY, with G still Nothing. KeyPreview lets the form see key events
    ''' before its controls. Layout stays suspended until everything has been added.
    ''' </summary>
    Public Sub Form_Show(ByVal FelderLaden As Boolean)
        Dim PageCtr As Integer
        Dim G As System.Drawing.Graphics = Nothing
        Dim Ctr As Integer
        Dim TabCtlID As Integer
        Dim ctl As TabControl
        Dim TabPage As TabPage
        Dim Ctl_Imagelist As ImageList
        Dim ImageIndex As Integer
        Ctl_Imagelist = GetImageList(False)
        Ctr = 0
        Me.KeyPreview = True
        Me.SuspendLayout()
        AddHandler Me.KeyPress, AddressOf Me.Form_KeyPress
        If (F.List_TabControls IsNot Nothing) Then
            For DSZ As Integer = 0 To F.List_TabControls.Rows.Count - 1
                ctl = New TabControl
                ctl.ImageList = Ctl_Imagelist
                ctl.Font = New Font(GLB_FONTNAME, 8, FontStyle.Regular, GraphicsUnit.Point)
                Panel1.Controls.Add(ctl)
                AddHandler ctl.Click, AddressOf TabControl_Click
                AddHandler ctl.SelectedIndexChanged, AddressOf TabControl_SelectedIndexChanged
                With F.List_TabControls.Rows(DSZ)
                    TabCtlID = .Item(W(2006))
                    ctl.Left = wToPixX(.Item("X1"), G, F.Zoom, F.Einheit)
                    ctl.Top = wToPixY(.Item("Y1"), G, F.Zoom, F.Einheit)
                    ctl.Width = wToPixX(.Item("Länge"), G, F.Zoom, F.Einheit)
                    ctl.Height = wToPixY(.Item("Höhe"), G, F.Zoom, F.Einheit)
                End With
                ' Pages are matched to their tab control by TabID. The image index is set only
                ' when it is not negative. A page is added to the control and given its row as Tag
                ' only when FelderLaden is set.
                For index As Integer = 0 To F.List_TabPages.Rows.Count - 1
                    If (TabCtlID = CInt(F.List_TabPages.Rows(index)("TabID"))) Then
                        TabPage = New TabPage
                        ImageIndex = CInteger(F.List_TabPages.Rows(index)("ImageID"))
                        If (ImageIndex >= 0) Then
                            TabPage.ImageIndex = ImageIndex
                        End If
                        If (FelderLaden = True) Then
                            TabPage.Tag = F.List_TabPages.Rows(index)
                            ctl.Controls.Add(TabPage)
                        End If
                        With F.List_TabPages.Rows(index)
                            TabPage.Text = CString(F.List_TabPages.Rows(index)("Beschriftung"))
                            ' The page's ID serves as the container number, which decides which
                            ' fields and grids Form_ShowCtr places on it.
                            PageCtr = CInteger(F.List_TabPages.Rows(index)(W(2006)))
                            Call Form_ShowCtr(ctl, TabPage, F, PageCtr, index, Ctr, FelderLaden)
                        End With
                    End If
                Next
            Next
        End If
        ' The form itself is processed last as container 0, with page index -1.
        Form_ShowCtr(Nothing, Me, F, 0, -1, Ctr, FelderLaden)
        Me.ResumeLayout()
        ' Tags the form with its properties and marks them loaded.
        Me.Tag = F
        F.IsLoaded = True
    End Sub

End Class
