Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

''' <summary>Fixed function IDs of the main window's toolbar.</summary>
Public Enum WIN_MENU_FUNCTION
    MeldeCenter = 12001
End Enum
Public Enum WIN_MENU_INFO
    ZeitStatus = 12002
End Enum

''' <summary>
''' Menu bar and toolbar of a window, built from the rows of table Menuitems (objects database) whose
''' Name is the menu name. Columns: FktID, Reihenfolge, Menue (caption of the drop-down the entry
''' sits in; empty puts it straight on the bar), Text, Tooltip, ImageIndex, Typ (B button, C combo
''' box, L label, P progress bar, S separator), Ort (1 menu, 2 toolbar, 3 both), Parameter.
''' A click calls the owner's Call_Fkt(ID), Call_Fkt(ID, Par) or Call_Fkt(ID, SelIndex, Par).
''' </summary>
Public Class WINMenu
    Public menu As MenuStrip
    Public tools() As ToolStrip
    Public MenuName As String
    Public MnuItemProgress As ToolStripItem
    Public _Container As Object
    Private Owner As Object
    Private Items As New Dictionary(Of Long, List(Of ToolStripItem))
    Private Busy As Boolean

    Public Sub New(ByVal MenuName As String, ByVal Owner As Object, ByVal IL As ImageList)
        Me.MenuName = MenuName : Me.Owner = Owner
        menu = New MenuStrip With {.Name = MenuName, .ImageList = IL}
        tools = New ToolStrip() {New ToolStrip With {.Name = MenuName, .ImageList = IL, .Dock = DockStyle.None, .GripStyle = ToolStripGripStyle.Hidden}}
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing, ord() As Type_FldVal = Nothing, dt As DataTable = Nothing
        TypeFldVal_Set(wh, "Name", MenuName)
        TypeFldVal_Set(ord, "Reihenfolge")
        Using DB_Open(OBJDB, True, conn)
            dt = Table_Select(conn, "Menuitems", False, Nothing, wh, ord, Nothing)
        End Using
        If dt IsNot Nothing Then
            For Each r As DataRow In dt.Rows
                Dim Ort As Integer = CInteger(r("Ort"))
                If (Ort And 1) <> 0 Then AddItem(r, True, IL)
                If (Ort And 2) <> 0 Then AddItem(r, False, IL)
            Next
        End If
        menu.Visible = menu.Items.Count > 0
        tools(0).Visible = tools(0).Items.Count > 0
        If TypeOf Owner Is Control Then
            Dim c As Control = CType(Owner, Control)
            c.Controls.Add(tools(0)) : c.Controls.Add(menu)
            tools(0).Location = New Point(0, If(menu.Visible, menu.Height, 0))
            If TypeOf c Is Form AndAlso CType(c, Form).IsMdiContainer Then tools(0).Dock = DockStyle.Top Else tools(0).BringToFront()
        End If
    End Sub

    Private Sub AddItem(ByVal r As DataRow, ByVal InMenu As Boolean, ByVal IL As ImageList)
        Dim ID As Long = CLong(r("FktID")), Txt As String = CString(r("Text")), Img As Integer = CInteger(r("ImageIndex"))
        Dim it As ToolStripItem
        Select Case CString(r("Typ")).ToUpper
            Case "S" : it = New ToolStripSeparator
            Case "L"
                it = New ToolStripLabel(Txt)
                AddHandler it.Click, Sub() Fire(ID, -1, CString(it.Tag))
            Case "P" : it = New ToolStripProgressBar
            Case "C"
                Dim cb As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                AddHandler cb.SelectedIndexChanged, Sub() If Not Busy Then Fire(ID, cb.SelectedIndex, cb.Text)
                it = cb
            Case Else
                it = If(InMenu, New ToolStripMenuItem(Txt), CType(New ToolStripButton(Txt), ToolStripItem))
                If Not InMenu AndAlso Img > 0 Then it.DisplayStyle = ToolStripItemDisplayStyle.Image
                AddHandler it.Click, Sub() Fire(ID, -1, CString(it.Tag))
        End Select
        it.Tag = CString(r("Parameter"))
        it.ToolTipText = CString(r("Tooltip"))
        If Img > 0 AndAlso IL IsNot Nothing AndAlso Img < IL.Images.Count Then it.Image = IL.Images(Img)
        Dim Parent As ToolStripItemCollection = tools(0).Items
        If InMenu Then
            Parent = menu.Items
            Dim m As String = CString(r("Menue"))
            If m <> "" Then
                Dim p As ToolStripMenuItem = Nothing
                For Each x As ToolStripItem In menu.Items
                    If x.Text = m AndAlso TypeOf x Is ToolStripMenuItem Then p = CType(x, ToolStripMenuItem)
                Next
                If p Is Nothing Then p = New ToolStripMenuItem(m) : menu.Items.Add(p)
                Parent = p.DropDownItems
            End If
        End If
        Parent.Add(it)
        If Not Items.ContainsKey(ID) Then Items(ID) = New List(Of ToolStripItem)
        Items(ID).Add(it)
    End Sub

    ''' <summary>Runs the owner's Call_Fkt in the form it declares; without one, form icons open the form.</summary>
    Private Sub Fire(ByVal ID As Long, ByVal SelIndex As Integer, ByVal Par As String)
        Dim m As Reflection.MethodInfo = Owner.GetType().GetMethod("Call_Fkt")
        If m Is Nothing Then
            If Par <> "" Then WinFunctions.OEM_FormularOpenLocal(Par, _Container, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MnuItemProgress, False)
            Return
        End If
        Dim ps() As Reflection.ParameterInfo = m.GetParameters()
        Dim a(ps.Length - 1) As Object
        a(0) = If(ps(0).ParameterType.IsEnum, [Enum].ToObject(ps(0).ParameterType, ID), Convert.ChangeType(ID, ps(0).ParameterType))
        If ps.Length = 2 Then a(1) = Par
        If ps.Length = 3 Then a(1) = SelIndex : a(2) = Par
        m.Invoke(Owner, a)
    End Sub

    ''' <summary>Adds an item to the toolbar (used for the form icons).</summary>
    Public Sub AddToolItem(ByVal ID As Long, ByVal Text As String, ByVal Img As Image, ByVal Par As String)
        Dim b As New ToolStripButton(Text, Img) With {.Tag = Par, .ToolTipText = Text, .DisplayStyle = If(Img Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)}
        AddHandler b.Click, Sub() Fire(ID, -1, Par)
        tools(0).Items.Add(b) : tools(0).Visible = True
        If Not Items.ContainsKey(ID) Then Items(ID) = New List(Of ToolStripItem)
        Items(ID).Add(b)
    End Sub

    Public Function Function_GetToolStripItem(ByVal ID As Long) As ToolStripItem
        If Not Items.ContainsKey(ID) Then Return Nothing
        Return Items(ID).Last
    End Function

    ''' <summary>
    ''' Sets the state of every item with this ID. Text replaces the caption (for a combo box: the
    ''' entries, separated by "|"); Par is the tool tip (for a combo box: the entry to select);
    ''' Farbe the text colour.
    ''' </summary>
    Public Sub Function_ToolStripItemsStatus(ByVal ID As Long, ByVal Status As MENUITEM_STATUS, Optional ByVal Text As String = "", Optional ByVal Par As String = "", Optional ByVal Farbe As Object = Nothing)
        If Not Items.ContainsKey(ID) Then Exit Sub
        Busy = True
        For Each it As ToolStripItem In Items(ID)
            Select Case Status
                Case MENUITEM_STATUS.TEXT
                Case MENUITEM_STATUS.INVISIBLE : it.Visible = False
                Case MENUITEM_STATUS.DISABLED : it.Visible = True : it.Enabled = False
                Case Else : it.Visible = True : it.Enabled = True
            End Select
            If TypeOf it Is ToolStripMenuItem Then CType(it, ToolStripMenuItem).Checked = (Status = MENUITEM_STATUS.Checked)
            If TypeOf it Is ToolStripButton Then CType(it, ToolStripButton).Checked = (Status = MENUITEM_STATUS.Checked)
            If TypeOf it Is ToolStripComboBox Then
                Dim cb As ToolStripComboBox = CType(it, ToolStripComboBox)
                If Text <> "" Then cb.Items.Clear() : cb.Items.AddRange(Text.Split("|"c))
                If Par <> "" Then cb.SelectedIndex = cb.Items.IndexOf(Par)
            Else
                If Text <> "" Then it.Text = Text : it.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                If Par <> "" Then it.ToolTipText = Par
            End If
            If TypeOf Farbe Is Color Then it.ForeColor = CType(Farbe, Color) Else If Farbe IsNot Nothing Then it.ImageIndex = CInt(Farbe) ' a number: the image
        Next
        Busy = False
    End Sub

    Public Sub Function_ToolStripItemsStatusVisible(ByVal ID As Long, ByVal Visible As Boolean)
        If Items.ContainsKey(ID) Then Items(ID).ForEach(Sub(it) it.Visible = Visible)
    End Sub

    ''' <summary>The selected entry of a combo box, or the parameter of any other item.</summary>
    Public Function Function_ToolStripItemsGetPar(ByVal ID As Long) As String
        If Not Items.ContainsKey(ID) Then Return ""
        Dim it As ToolStripItem = Items(ID)(0)
        If TypeOf it Is ToolStripComboBox Then Return it.Text
        Return CString(it.Tag)
    End Function
End Class
