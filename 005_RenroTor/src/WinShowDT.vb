''' <summary>
''' Shows dt in a grid; set dt before the form loads.
''' </summary>
Public Class WinShowDT
    Public dt As DataTable

    Private Sub WinShowDT_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DataGridView1.DataSource = dt
    End Sub
End Class
