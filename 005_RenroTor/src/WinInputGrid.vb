''' <summary>
''' Lets the caller edit a DataTable in a grid. The caller sets _dt and _Description before showing
''' the form, and Load binds the table and shows the text. btnOk sets _SaveData, and either button
''' closes the form. On close, _dt is read back from the grid's DataSource for the caller.
''' </summary>
Public Class WinInputGrid
    Inherits System.Windows.Forms.Form
    Public _dt As DataTable
    Public _Description As String
    Public _SaveData As Boolean = False

    Private Sub WinInputGrid_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _dt = dgvInput.DataSource
    End Sub

    Private Sub WinKeyGen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WIN_Center(Me)
        Label1.Text = _Description
        dgvInput.DataSource = _dt
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        _SaveData = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
