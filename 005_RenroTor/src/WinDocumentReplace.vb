Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

''' <summary>Replaces a text in the field contents (DocumentDetails) of the documents selected in a search grid.</summary>
Public Class WinDocumentReplace
    Inherits Form

    ''' <summary>Asks for field name (empty: all fields), text and replacement, then changes the selected documents.</summary>
    Public Sub ReplaceText(ByVal dgv As DataGridView)
        ' With no selection, only a message is shown and no dialog opens.
        If dgv.SelectedRows.Count = 0 Then ShowMessage("Bitte zuerst Dokumente auswählen.") : Exit Sub
        Text = "Text ersetzen (" & dgv.SelectedRows.Count & " Dokumente)" : Width = 380 : Height = 200 : StartPosition = FormStartPosition.CenterParent
        Dim lay As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        Dim tFeld As New TextBox With {.Width = 220}, tAlt As New TextBox With {.Width = 220}, tNeu As New TextBox With {.Width = 220}
        Dim ok As New Button With {.Text = "Ersetzen", .DialogResult = DialogResult.OK}
        ' Each pair adds a label and a control. The two-column layout places them row by row.
        For Each p As Object() In {New Object() {"Feldname", tFeld}, New Object() {"Suchen nach", tAlt}, New Object() {"Ersetzen durch", tNeu}}
            lay.Controls.Add(New Label With {.Text = CStr(p(0)), .AutoSize = True}) : lay.Controls.Add(CType(p(1), Control))
        Next
        ' The empty label fills the left cell, so the button lands in the right column.
        lay.Controls.Add(New Label) : lay.Controls.Add(ok)
        Controls.Add(lay) : AcceptButton = ok
        ' Cancelling or leaving the search text empty ends without touching the database. An empty
        ' replacement is allowed and deletes the text.
        If ShowDialog() <> DialogResult.OK OrElse tAlt.Text = "" Then Exit Sub
        Dim conn As New Type_Conn, Anz As Integer = 0
        Using DB_Open(0, True, conn)
            For Each r As DataGridViewRow In dgv.SelectedRows
                Dim wh() As Type_FldVal = Nothing
                ' The detail rows of a document are found by matching the grid cell W(2006)
                ' against column W(2065).
                TypeFldVal_Set(wh, W(2065), CString(r.Cells(W(2006)).Value))
                ' With an empty field name, all detail rows of the document are searched.
                If tFeld.Text.Trim <> "" Then TypeFldVal_Set(wh, "Feldname", tFeld.Text.Trim)
                Dim dt As DataTable = Table_Select(conn, "DocumentDetails", False, Nothing, wh, Nothing, Nothing)
                If dt Is Nothing Then Continue For
                For Each d As DataRow In dt.Rows
                    Dim s As String = CString(d("Feldinhalt"))
                    ' The match is case-sensitive. Rows that do not contain the text are not
                    ' updated.
                    If Not s.Contains(tAlt.Text) Then Continue For
                    Dim f() As Type_FldVal = Nothing, wd() As Type_FldVal = Nothing
                    ' Replace changes every occurrence, so "a" to "b" turns "aXa" into "bXb".
                    TypeFldVal_Set(f, "Feldinhalt", s.Replace(tAlt.Text, tNeu.Text))
                    ' Each update targets one detail row through its own W(2006) value.
                    TypeFldVal_Set(wd, W(2006), CString(d(W(2006))))
                    Table_RecUpdate(conn, "DocumentDetails", f, wd)
                    ' Anz counts changed detail rows, not the number of occurrences replaced.
                    Anz += 1
                Next
            Next
        End Using
        ShowMessage(Anz & " Feldinhalte wurden ersetzt.")
    End Sub
End Class
