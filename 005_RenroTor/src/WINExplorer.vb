Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports WeifenLuo.WinFormsUI

''' <summary>
''' Explorer of the forms (table Formular, Typ 0) with their stored documents (table Document, local
''' data database); a double click opens a new form or the document.
''' </summary>
Public Class WINExplorer
    Inherits DockContent
    ''' <summary>
    ''' Passed unchanged to both open calls on double click; nothing else here reads it.
    ''' </summary>
    Public _Container As Object
    Public MnuItemProgress As ToolStripItem
    Private WithEvents Tree As New TreeView With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Explorer" : TabText = Text
        Tree.ImageList = GetImageList(False)
        Controls.Add(Tree)
    End Sub

    Private Sub WINExplorer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Explorer_Refresh()
    End Sub

    ''' <summary>
    ''' Reads the forms filtered on Typ = 0 from database 1 and every document row from database 0,
    ''' then rebuilds the tree with one top node per form, sorted by W(2007), and that form's
    ''' documents as children.
    ''' </summary>
    Public Sub Explorer_Refresh()
        Dim conn As New Type_Conn, dtF As DataTable, dtD As DataTable, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Typ", 0, W(7001))
        Using DB_Open(1, True, conn)
            dtF = Table_Select(conn, W(1003), False, Nothing, wh, Nothing, Nothing)
        End Using
        Using DB_Open(0, True, conn)
            dtD = Table_Select(conn, TBL.DOCUMENT, False, Nothing, Nothing, Nothing, Nothing)
        End Using
        ' Clearing first means each refresh replaces the whole tree, and BeginUpdate defers
        ' repainting until EndUpdate.
        Tree.BeginUpdate() : Tree.Nodes.Clear()
        If dtF IsNot Nothing Then
            For Each r As DataRow In dtF.Select("", W(2007))
                Dim Name As String = CString(r(W(2007)))
                Dim n As TreeNode = Tree.Nodes.Add(Name, (Name & "  " & CString(r(W(2016)))).Trim, 323, 323)
                ' If the document query gave no table, the forms are still listed but without
                ' children.
                If dtD Is Nothing Then Continue For
                ' Single quotes in the name are doubled so the filter stays valid; for example,
                ' O'Neil becomes O''Neil.
                For Each d As DataRow In dtD.Select(W(2056) & " = '" & Name.Replace("'", "''") & "'")
                    ' The node key is the W(2006) value, which is later passed as the document to
                    ' open, and Tag keeps the whole row.
                    n.Nodes.Add(CString(d(W(2006))), CString(d(W(2057))), 223, 223).Tag = d
                Next
            Next
        End If
        Tree.EndUpdate()
    End Sub

    Private Sub Tree_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles Tree.NodeMouseDoubleClick
        ' A top-level node opens a new form by its name, and a child opens its document under the
        ' parent form's name.
        If e.Node.Parent Is Nothing Then
            OEM_FormularOpenLocal(e.Node.Name, _Container, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MnuItemProgress, False)
        Else
            ' The data side uses handle 0 with the local flag, the same values Explorer_Refresh
            ' uses to read the documents.
            Dim fd As New Type_FormDefine With {.FirmenNr = glb_Par.Firmen_Nummer, .User = glb_Par.User, .DBHandle_Maske = glb_connform.DBHandle,
                .LocalHost_Maske = glb_connform.LocalHost, .DBType_Maske = glb_connform.DBType, .DBHandle_Daten = 0, .LocalHost_Daten = True, .DBType_Daten = glb_connform.DBType}
            OEM_DocumentOpen(e.Node.Parent.Name, e.Node.Name, fd, Nothing, _Container, "", DATATYPE.FORMULAR_NORMAL, e.Node.Text, MnuItemProgress, False)
        End If
    End Sub
End Class
