Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

''' <summary>
''' Asks for the name under which settings are saved. SourceSQL ends in "LIKE " and lists the saved
''' entries (ID, name). ResultDialog: 0 cancelled, 1 save (under ID), 2 save as new entry.
''' </summary>
Public Class WinSave
    Inherits Form
    Public txtName As New TextBox With {.Dock = DockStyle.Top}
    ''' <summary>
    ''' Stays -1 until a list entry is picked. Picking sets both ID and txtName, and typing another
    ''' name afterwards keeps the last picked ID.
    ''' </summary>
    Public ID As Long = -1
    Public DBHandle As Integer
    Public SourceSQL As String
    Public ResultDialog As Integer
    Private lst As New ListBox With {.Dock = DockStyle.Fill}
    Private dt As DataTable

    Public Sub New()
        Text = "Speichern unter" : Width = 360 : Height = 320 : StartPosition = FormStartPosition.CenterParent
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        For Each b As String() In {New String() {"Abbrechen", "0"}, New String() {"Neu speichern", "2"}, New String() {"Speichern", "1"}}
            ' Tag carries the ResultDialog value. Closing with the window's close box leaves
            ' ResultDialog as it was, 0 by default.
            Dim btn As New Button With {.Text = b(0), .Tag = CInt(b(1)), .AutoSize = True}
            AddHandler btn.Click, Sub(s, e)
                                      ResultDialog = CInt(CType(s, Button).Tag)
                                      Close()
                                  End Sub
            pnl.Controls.Add(btn)
        Next
        Controls.AddRange(New Control() {lst, txtName, pnl})
        AddHandler lst.SelectedIndexChanged, Sub()
                                                 If lst.SelectedIndex < 0 Then Exit Sub
                                                 ' The list index equals the dt row index because
                                                 ' Load adds the items in dt.Rows order; column 0 is
                                                 ' the ID and column 1 is the name.
                                                 txtName.Text = CString(dt.Rows(lst.SelectedIndex)(1)) : ID = CLong(dt.Rows(lst.SelectedIndex)(0))
                                             End Sub
    End Sub

    Private Sub WinSave_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim conn As New Type_Conn, p As New Specialized.NameValueCollection
        ' With SourceSQL ending in "LIKE ", the pattern "%" matches every name, so all saved
        ' entries are listed.
        p.Add("@Name", "%")
        Using DB_Open(DBHandle, True, conn)
            dt = Table_Select(conn, SourceSQL & "@Name", p)
        End Using
        ' If the select gives Nothing, the list stays empty and only a typed name can be saved.
        If dt IsNot Nothing Then
            For Each r As DataRow In dt.Rows
                lst.Items.Add(CString(r(1)))
            Next
        End If
    End Sub
End Class
