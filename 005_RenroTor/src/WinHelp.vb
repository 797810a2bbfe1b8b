' Shows a help window with a tree of chapters, read from the ASP_HelpItems table on Load, and a
' browser pane that shows the document of the chapter chosen in the tree. LoadHelpChapters fills
' the form-level table dtitems. TreeView1_AfterSelect later searches that table by node name, so
' the table must be loaded before any selection. Call_Fkt handles numeric function IDs from
' outside the form.
Imports GarlaVex
Public Class WinHelp
    Public _Container As Object
    Public HelpName As String
    Dim mnu As WINMenu
    Dim dtitems As System.Data.DataTable

    ''' <summary>
    ''' Only 50000, which closes the form, and 50001, which opens the manual in the browser pane, do
    ''' anything; any other ID has no effect.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long)
        ' Funktion ausführen
        Select Case FktID
            Case 50000 To 50001 ' Fenster schliessen
                Select Case FktID
                    Case 50001
                        ShowHandbuch()
                    Case 50000
                        Me.Close()
                End Select
        End Select
    End Sub
    Private Sub ShowHandbuch()
        WebBrowser1.Navigate("https://www.helpdocs.example/texte/handbuch.pdf")
    End Sub
    ''' <summary>
    ''' An empty path clears the browser; any other path is taken as relative and appended to the
    ''' fixed help address.
    ''' </summary>
    Private Sub ShowChapter(ByVal Path As String)
        If Path = "" Then
            WebBrowser1.Url = Nothing
        Else
            Path = "https://www.helpdocs.example/texte/" & Path
            WebBrowser1.Navigate(Path)
        End If
    End Sub
    Private Sub LoadHelpChapters(ByVal Name As String)
        Dim Conn As Type_Conn
        Dim head As TreeNode
        Dim item As TreeNode
        Dim Fld As Type_FldVal()
        Dim FldSort As Type_FldVal()
        Dim HeadID As Long
        Dim ItemID As Long
        Dim HeadName As String
        Dim ItemName As String
        Dim ItemPath As String
        Dim i As Integer
        Dim itm As TreeNode()

        Using connect As System.Data.Common.DbConnection = DB_Open(0, False, Conn)
            head = Nothing
            Fld = Nothing
            FldSort = Nothing
            TypeFldVal_Set(Fld, W(2007), Name) ' Name
            TypeFldVal_Set(FldSort, W(2071)) ' Sortierung
            dtitems = Table_Select(Conn, "ASP_HelpItems", False, Nothing, Fld, FldSort, Nothing)

            TreeView1.Visible = True
            TreeView1.ImageList = GetImageList(False)
            TreeView1.Nodes.Clear()
            For i = 0 To dtitems.Rows.Count - 1
                ItemID = CLong(dtitems.Rows(i)(W(2006))) ' VerweisID 
                HeadID = CLong(dtitems.Rows(i)(W(2065))) ' VerweisKopfID
                HeadName = CString(dtitems.Rows(i)("Bezeichnung"))
                ItemPath = CString(dtitems.Rows(i)(W(2016))) ' Verweis
                item = New TreeNode()
                item.Name = ItemID.ToString
                item.Text = HeadName
                item.ImageIndex = 74
                item.Tag = ItemPath
                ' A negative head ID marks a top-level chapter. Any other value is the ItemID of a
                ' parent node, searched through the whole tree. If that node is not in the tree
                ' yet, the row is silently dropped, so the sort order decides which children
                ' survive.
                If HeadID < 0 Then
                    TreeView1.Nodes.Add(item)
                    head = item
                Else
                    itm = TreeView1.Nodes.Find(HeadID.ToString, True)
                    If itm.Length > 0 Then itm(0).Nodes.Add(item)
                End If
            Next
            ' Only the last top-level node added is expanded, together with all of its
            ' descendants.
            If head IsNot Nothing Then head.ExpandAll()
        End Using
    End Sub

    Private Sub WinHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadHelpChapters(HelpName)
        mnu = New WINMenu("HELP", Me, GetImageList(False))

    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim id As String = e.Node.Name
        Dim row As DataRow()
        Dim Path As String = ""
        ' Node names hold the numeric ItemID, so the filter reads like "<column> = 12". With no
        ' match, Path stays empty and ShowChapter clears the browser.
        row = dtitems.Select(W(2006) & " = " & id)
        If row.Length > 0 Then Path = CString(row(0)("Verweis")).Trim
        ShowChapter(Path)

    End Sub

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub
End Class
