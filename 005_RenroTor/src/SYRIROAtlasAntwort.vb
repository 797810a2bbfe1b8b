' Shows a caller-supplied table of requests and responses in a read-only grid, and copies the
' selected row's request and response text into two text boxes. dtAlleAnfragen must be set before
' Load, because Load binds it to the grid; each selection change then fills the boxes.
Imports GarlaVex.COMModuleGlobals

Public Class SYRIROAtlasAntwort

#Region " Variablen "

    Public MnuItemProgress As ToolStripItem
    Public _Container As Object
    Public Vorgangsnummer As Long
    Public Firmennummer As String
    Public dtAlleAnfragen As DataTable

    Private mnu As WINMenu
#End Region

    Private Sub SYRIROAtlasAntwort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mnu = New WINMenu("AESANTWORT", Me, WinFunctions.GetImageList(False))

        dgvAlleAnfragen.DataSource = dtAlleAnfragen

        WINModuleGlobals.dgv_Config(dgvAlleAnfragen, Nothing, Nothing, True, True)
        dgvAlleAnfragen.ReadOnly = True

    End Sub

    Private Sub SYRIROAtlasAntwort_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the grid and both text boxes 10 pixels narrower than the form, so a form 800 wide
        ' gives controls 790 wide.
        dgvAlleAnfragen.Width = Me.Width - 10
        txtAnfrage.Width = Me.Width - 10
        txtAntwort.Width = Me.Width - 10
    End Sub

    Private Sub dgvAlleAnfragen_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAlleAnfragen.CellContentClick

    End Sub

    Private Sub dgvAlleAnfragen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAlleAnfragen.SelectionChanged
        Dim dgvData As DataGridView
        dgvData = DirectCast(sender, DataGridView)
        ' With no row selected, the text boxes keep their previous content rather than being
        ' cleared.
        If dgvData.SelectedRows.Count <= 0 Then Exit Sub

        ' The bound table needs columns named AnfrageText and AntwortText, and only the first
        ' selected row is shown.
        Me.txtAnfrage.Text = CString(dgvData.SelectedRows(0).Cells.Item("AnfrageText").Value)
        Me.txtAntwort.Text = CString(dgvData.SelectedRows(0).Cells.Item("AntwortText").Value)

    End Sub

    Private Sub txtAntwort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAntwort.TextChanged

    End Sub

    Private Sub txtAnfrage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnfrage.TextChanged

    End Sub
End Class
