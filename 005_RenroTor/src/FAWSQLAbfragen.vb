' Lists stored SQL queries and shows the result of the one the user picks. On load, all rows of
' ASP_SQLAbfragen are read in priority order into dtSQL, and each description is added to the
' combo box. Choosing an entry runs that row's SQL text and binds the result to the grid.
Imports System.Data.Common
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Public Class FAWSQLAbfragen
    Public _Container As Object
    Public MnuItemProgress As ToolStripItem

    Dim dtSQL As DataTable
    Private Sub Init()
        Dim iConn As New Type_Conn
        Using db As DbConnection = DB_Open(0, False, iConn)

            dtSQL = Table_Select(iConn, "SELECT * FROM ASP_SQLAbfragen ORDER BY Priorität ASC")
            cmbAbfrage.Items.Clear()
            ' Combo items are added in the same order as the dtSQL rows, so a combo index is also
            ' the row index of its query.
            For i = 0 To dtSQL.Rows.Count - 1
                cmbAbfrage.Items.Add(dtSQL.Rows(i)("Beschreibung"))
            Next
        End Using
    End Sub

    Private Sub dgvAbfrage_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAbfrage.CellContentClick

    End Sub

    Private Sub FAWSQLAbfragen_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Init()

    End Sub

    Private Sub cmbAbfrage_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbAbfrage.SelectedIndexChanged
        Dim iIndex As Integer

        iIndex = CType(sender, ComboBox).SelectedIndex
        Dim iConn As New Type_Conn
        Using db As DbConnection = DB_Open(0, False, iConn)

            ' The SQL text is taken from the dtSQL row at the chosen index and run on a fresh
            ' connection that is closed when the Using block ends.
            dgvAbfrage.DataSource = Table_Select(iConn, CString(dtSQL.Rows(iIndex)("SQLAbfrage")))

            dgv_Config(dgvAbfrage, Nothing, Nothing, True, False)
            dgvAbfrage.AutoGenerateColumns = True
            dgvAbfrage.AllowUserToAddRows = False
            dgvAbfrage.AllowUserToDeleteRows = False

        End Using
    End Sub
End Class
