Imports System.Windows.Forms
Imports System.IO
Imports GarlaVex
Imports GarlaVex.COMModulMessenger
Imports System.Drawing


Public Class WinMessenger
    Inherits WeifenLuo.WinFormsUI.DockContent

    Public MnuItemProgress As ToolStripItem
    Public _Container As Object
    Public Vorgangsnummer As Long
    Public ShowMode As Boolean
    Dim MyMessenger As GarlaVex.Messenger
    Dim IL As ImageList

    Dim dtGroupMembers As DataTable
    Dim dtUserTypes As DataTable
    Dim dtGroups As DataTable

    Private Function MakeUserName() As String
        With MyMessenger

            MakeUserName = .User.Username


            If .User.Name <> "" Then
                MakeUserName &= " (" & .User.Name
                If .User.Vorname <> "" Then
                    MakeUserName &= ", " & .User.Vorname
                End If
                MakeUserName &= ")"
            End If
        End With

    End Function
    Private Sub cmbLoadTypes(ByRef cmb As System.Windows.Forms.ComboBox)
        cmb.Items.Clear()
        Dim dtTypes As DataTable = GarlaVex.COMModulMessenger.Messenger_GetTypeNames
        If DataTable_IsEmpty(dtTypes) Then Exit Sub
        For i As Integer = 0 To dtTypes.Rows.Count - 1
            cmb.Items.Add(CString(dtTypes.Rows(i).Item(0)))
        Next
        cmb.SelectedIndex = 0
    End Sub
    Private Sub Load_UserTypes()

        dgvUserTypes.DataSource = dtUserTypes

        dgvUserTypes.Columns(W(2006)).Visible = False
        dgvUserTypes.Columns(W(2066)).Visible = False


        dgvUserTypes.Columns(0).Width = dgvUserTypes.Width - 45

        If Not dgvUserTypes.Columns.Contains("Bild") Then
            Dim ImageColumn = New DataGridViewImageColumn()
            ImageColumn.ImageLayout = DataGridViewImageCellLayout.Normal
            ImageColumn.Name = "Bild"
            ImageColumn.HeaderText = ""
            ImageColumn.Width = 22
            dgvUserTypes.Columns.Add(ImageColumn)
        End If

        Dim ImageIndex As Integer
        For i As Integer = 0 To dtUserTypes.Rows.Count - 1
            ImageIndex = CInteger(dtUserTypes.Rows(i).Item(W(2066)))
            CType(dgvUserTypes.Rows(i).Cells("Bild"), DataGridViewImageCell).Value = IL.Images(ImageIndex)
        Next
    End Sub
    Private Sub Load_Groups()

        dgvGroups.DataSource = dtGroups
        dgvGroups.Columns("Gruppennummer").Visible = False

    End Sub
    Private Sub Load_GroupMembers(ByVal GroupNr As Integer)
        Dim dtGroupMembers As DataTable = GarlaVex.COMModulMessenger.Messenger_GetGroupMembers(GroupNr)

        If DataTable_IsEmpty(dtGroupMembers) Then
            dgvGroupMembers.DataSource = Nothing
            Exit Sub
        End If

        For i As Integer = 0 To dtUserTypes.Rows.Count - 1
            If Not dgvGroupMembers.Columns.Contains((i + 1).ToString) Then
                Dim ImageColumn = New DataGridViewImageColumn()
                ImageColumn.ImageLayout = DataGridViewImageCellLayout.Normal
                ImageColumn.Name = (i + 1).ToString
                ImageColumn.Width = 24
                dgvGroupMembers.Columns.Add(ImageColumn)
            End If
        Next


        dgvGroupMembers.DataSource = dtGroupMembers

        Dim ImageIndices() As Integer
        Dim UserType As Integer

        For i As Integer = 0 To dtGroupMembers.Rows.Count - 1
            UserType = CInteger(dtGroupMembers.Rows(i).Item("UserTyp"))
            ImageIndices = Messenger_GetGroupImageIndex(UserType, dtUserTypes)

            For k As Integer = 0 To ImageIndices.Length - 1

                If ImageIndices(k) < 0 Then
                    ImageIndices(k) = 9
                End If

                CType(dgvGroupMembers.Rows(i).Cells((k + 1).ToString), DataGridViewImageCell).Value = IL.Images(ImageIndices(k))

            Next

        Next

    End Sub
    Private Sub dgvInit(ByVal dgv As DataGridView, ByVal Yellow As Boolean)
        If Yellow Then
            dgv_Config(dgv, Color.Yellow, Color.White)
        Else
            dgv_Config(dgv)
        End If
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
    End Sub
    Private Sub LoadAllGrids()
        Load_Groups()
        Load_UserTypes()
        dgvPublished.DataSource = Messenger_GetItems(Nothing, Nothing, Nothing)
        dgvUser.DataSource = Messenger_GetAllUsers()
        dgvUser.AutoResizeColumns()
        dgvPublished.AutoResizeColumns()
        dgvInit(dgvMyMessages, True)
        dgvInit(dgvPublished, False)
        dgvInit(dgvUser, False)
        dgvInit(dgvGroups, False)
        dgvInit(dgvGroupMembers, False)
        dgvInit(dgvUserTypes, False)


    End Sub
    Private Sub WinMessenger_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        For i As Integer = 0 To dgvMyMessages.Rows.Count - 1
            Dim ImageIndex As Integer = CInteger(dgvMyMessages.Rows(i).Cells(W(2043)).Value)
            CType(dgvMyMessages.Rows(i).Cells("Image"), DataGridViewImageCell).Value = IL.Images(ImageIndex)
        Next
    End Sub

    Private Sub WinMessenger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        cmbLoadTypes(ComboBox1)

        TabPageMessages.BackgroundImage = Image.FromFile(Application.StartupPath & "/images/textures/Texture_yellow2.jpg")
        TabPageEditor.BackgroundImage = Image.FromFile(Application.StartupPath & "/images/textures/Texture_white2.jpg")
        TabPagePublish.BackgroundImage = Image.FromFile(Application.StartupPath & "/images/textures/Texture0102.jpg")

        TabControl1.ImageList = IL

        TabPageMessages.ImageIndex = 124
        TabPageEditor.ImageIndex = 514
        TabPagePublish.ImageIndex = 620

        dtUserTypes = GarlaVex.COMModulMessenger.Messenger_GetUserTypes()
        dtGroups = GarlaVex.COMModulMessenger.Messenger_GetGroups()

        Dim ImageColumn = New DataGridViewImageColumn()

        ImageColumn.Name = "Image"
        ImageColumn.HeaderText = ""
        ImageColumn.Width = 22
        dgvMyMessages.Columns.Add(ImageColumn)

        dgvMyMessages.DataSource = MyMessenger.Messages.ToMeNew

        dgvMyMessages.AllowUserToAddRows = False
        dgvMyMessages.AllowUserToDeleteRows = False
        dgvMyMessages.AutoResizeColumns()

        dgvMyMessages.Columns("Wichtigkeit").Visible = False
        dgvMyMessages.Columns("Status").Visible = False
        dgvMyMessages.Columns("Typ").Visible = False
        dgvMyMessages.Columns("WannGelesen").Visible = False

        lblUser.Text = "Guten Tag " & MakeUserName()


        If ShowMode Then
            TabControl1.TabPages.Remove(TabPageEditor)
            TabControl1.TabPages.Remove(TabPagePublish)
        End If
    End Sub

    Private Sub TabControl1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Resize
        TextBox1.Width = Me.Width
    End Sub

    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPagePublish.Click


    End Sub

    Private Sub WinMessenger_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        dgvPublished.Width = TabPageEditor.Width - 20
        dgvUser.Width = TabPageEditor.Width - 20
        dgvMyMessages.Width = TabPageMessages.Width - 20
        WebBrowser1.Width = TabPageMessages.Width - 20
        dgvGroupMembers.Width = TabPageEditor.Width - dgvGroupMembers.Left - 20
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then
            LoadAllGrids()
        End If
    End Sub
    Private Sub dgvGroups_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvGroups.CellContentClick

    End Sub

    Private Sub dgvGroups_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvGroups.SelectionChanged
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub

        Dim RowIndex As Integer = dgv.CurrentCell.RowIndex
        Load_GroupMembers(CInteger(dgv.Rows(RowIndex).Cells("Gruppennummer").Value))

    End Sub

    Private Sub dgvMyMessages_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMyMessages.CellContentClick

    End Sub

    Private Sub dgvMyMessages_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvMyMessages.SelectionChanged
        If dgvMyMessages.CurrentCell Is Nothing Then Exit Sub
        Dim RowIndex As Integer = dgvMyMessages.CurrentCell.RowIndex
        Dim MessageNr As Long = CLong(dgvMyMessages.Rows(RowIndex).Cells(W(2006)).Value)
        Dim MediatorData As String = CString(dgvMyMessages.Rows(RowIndex).Cells(W(2053)).Value)
        Dim MyArray As Byte() = System.Text.Encoding.Unicode.GetBytes(MediatorData)
        Dim MemStream As New MemoryStream()
        Dim Preamble As Byte() = System.Text.Encoding.Unicode.GetPreamble()
        MemStream.Write(Preamble, 0, Preamble.Length)
        MemStream.Write(MyArray, 0, MyArray.Length)
        MemStream.Position = 0
        WebBrowser1.DocumentStream = MemStream
        MyMessenger.Messages.Message(MessageNr).SetStatus(MESSAGESTATUS.gelesen)
    End Sub

    Private Sub TabPageMessages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPageMessages.Click

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub New(ByVal MyMsg As GarlaVex.Messenger)


        ' Dieser Aufruf ist für den Designer erforderlich.
        IL = GetImageList(False)
        InitializeComponent()

        MyMessenger = MyMsg
    End Sub


End Class
