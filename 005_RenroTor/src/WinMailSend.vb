Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports WeifenLuo.WinFormsUI

''' <summary>
''' Serial mail: the same subject, text and attachments go to every recipient row of dgvEmpfaenger
''' (columns EMail, colAnrede, colName; TableNameSource names where they come from) through the
''' mail queue, with the partner's impressum.
''' </summary>
Public Class WinMailSend
    Inherits DockContent
    ''' <summary>
    ''' Public so the caller can fill it. Senden reads each row's DataBoundItem as a DataRowView, so
    ''' a row that is not bound to a DataView-backed source counts toward the total but is never
    ''' sent.
    ''' </summary>
    Public dgvEmpfaenger As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Public TableNameSource As String
    Public _Container As Object
    ''' <summary>
    ''' Only used when it is a ToolStripProgressBar; with Nothing or any other item type, sending
    ''' runs with no progress shown.
    ''' </summary>
    Public MnuItemProgress As ToolStripItem
    Private txtBetreff As New TextBox With {.Dock = DockStyle.Top}
    Private txtText As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Private lstAnlagen As New ListBox With {.Dock = DockStyle.Bottom, .Height = 60}

    Public Sub New()
        Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
        For Each b As String In {"Anlage hinzufügen", "Anlage entfernen", "Senden"}
            Dim btn As New Button With {.Text = b, .AutoSize = True}
            ' All three buttons share one handler, which dispatches on the button text, so
            ' changing a caption here needs the matching Case in Button_Click changed too.
            AddHandler btn.Click, AddressOf Button_Click
            pnl.Controls.Add(btn)
        Next
        split.Panel1.Controls.Add(dgvEmpfaenger)
        split.Panel2.Controls.AddRange(New Control() {txtText, lstAnlagen, New Label With {.Text = "Betreff / Text / Anlagen", .Dock = DockStyle.Top}, txtBetreff, pnl})
        ' Docking is laid out from the back of the z-order, so bringing txtText to the front last
        ' lets the fill-docked text box take only the space left by the top- and bottom-docked
        ' controls.
        txtBetreff.BringToFront() : txtText.BringToFront()
        Controls.Add(split)
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case CType(sender, Button).Text
            Case "Anlage hinzufügen"
                Using d As New OpenFileDialog With {.Multiselect = True}
                    ' Every chosen path is appended with no duplicate check, so the same file can
                    ' be listed and attached twice.
                    If d.ShowDialog = DialogResult.OK Then lstAnlagen.Items.AddRange(d.FileNames)
                End Using
            Case "Anlage entfernen"
                ' With nothing selected the index is -1 and nothing is removed.
                If lstAnlagen.SelectedIndex >= 0 Then lstAnlagen.Items.RemoveAt(lstAnlagen.SelectedIndex)
            Case "Senden"
                Senden()
        End Select
    End Sub

    ''' <summary>Sends to the selected rows, or to all rows when none is selected.</summary>
    Private Sub Senden()
        ' A blank or whitespace-only subject stops here, before any recipient is counted or asked
        ' about.
        If txtBetreff.Text.Trim = "" Then ShowMessage("Bitte einen Betreff eingeben.") : Exit Sub
        Dim Rows As List(Of DataGridViewRow) = dgvEmpfaenger.SelectedRows.Cast(Of DataGridViewRow).ToList
        ' With zero rows the question shows "0 Empfänger", and answering yes sends nothing and
        ' reports "0 von 0".
        If Rows.Count = 0 Then Rows = dgvEmpfaenger.Rows.Cast(Of DataGridViewRow).ToList
        ' Only Yes goes on; No and Cancel both leave without sending.
        If GetYesNoStorno("Serien-Mail", Rows.Count & " Empfänger, jetzt senden ?") <> MsgBoxResult.Yes Then Exit Sub
        Dim Progress As ToolStripProgressBar = TryCast(MnuItemProgress, ToolStripProgressBar)
        ' Maximum equals the row count because Value is raised once per row, sent or not, so it
        ' ends exactly at Maximum.
        If Progress IsNot Nothing Then Progress.Maximum = Rows.Count : Progress.Value = 0 : Progress.Visible = True
        Dim conn As New Type_Conn, Anz As Integer = 0
        ' One connection on handle 0 serves the whole loop and is disposed when the loop ends.
        Using DB_Open(0, False, conn)
            For Each r As DataGridViewRow In Rows
                ' Reset from txtText for every row; it is passed as a variable, so if the call
                ' changes it, the next recipient still starts from the typed text.
                Dim Text As String = txtText.Text
                Dim drv As DataRowView = TryCast(r.DataBoundItem, DataRowView)
                ' Anz rises only when the row is bound and the call returns True. A missing
                ' address or company column reaches the call as "" through Wert, and the
                ' attachment array is rebuilt from lstAnlagen for each row.
                If drv IsNot Nothing AndAlso Partner_SendEmail(conn, glb_Par.PartnerNr, glb_Par.UserKennung, Wert(drv.Row, W(2058)), Wert(drv.Row, "Firmenname"), "",
                                                               txtBetreff.Text, 0, "", drv.Row, lstAnlagen.Items.Cast(Of String).ToArray, Text, True, True, "") Then Anz += 1
                If Progress IsNot Nothing Then Progress.Value += 1
            Next
        End Using
        If Progress IsNot Nothing Then Progress.Visible = False
        ' Example: 10 rows where 2 are unbound or refused gives "8 von 10".
        ShowMessage(Anz & " von " & Rows.Count & " E-Mails wurden zum Versand eingestellt.")
    End Sub

    Private Function Wert(ByVal r As DataRow, ByVal Spalte As String) As String
        ' A column missing from the row's table gives "" instead of an exception.
        Return If(r.Table.Columns.Contains(Spalte), CString(r(Spalte)), "")
    End Function
End Class
