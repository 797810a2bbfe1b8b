Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

''' <summary>Asks for name, reference numbers and template name under which a document is archived.</summary>
Public Class WinDocumentSave
    Inherits Form

    ''' <summary>
    ''' Shows the dialog; ActDataTable returns the documents of the form already stored in Tbl (their
    ''' names are offered). Cancelling leaves DokumentName empty.
    ''' </summary>
    Public Sub GetDocumentName(ByVal FormName As String, ByVal Typ As DATATYPE, ByRef ActDataTable As DataTable, ByRef DokumentName As String,
                               ByRef Bezugsnummer1 As String, ByRef Bezugsnummer2 As String, ByRef DocName As String, ByVal Tbl As Object)
        ' The stored documents are selected by the form name in column W(2056).
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2056), FormName)
        Using DB_Open(0, True, conn)
            ' ActDataTable is filled before the dialog opens. Because it is ByRef, the caller
            ' receives it even when the dialog is cancelled.
            ActDataTable = Table_Select(conn, Tbl, False, Nothing, wh, Nothing, Nothing)
        End Using
        Text = "Dokument archivieren (" & FormName & ")" : Width = 420 : Height = 230 : StartPosition = FormStartPosition.CenterParent
        Dim lay As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        ' The combo box starts with the name passed in, and the user can type a new name or pick
        ' an existing one.
        Dim cmbName As New ComboBox With {.Text = CString(DokumentName), .Width = 260}
        ' The offered names are the distinct values of column W(2057), so a name stored for
        ' several documents appears once.
        If ActDataTable IsNot Nothing Then cmbName.Items.AddRange(ActDataTable.Rows.Cast(Of DataRow).Select(Function(r) CString(r(W(2057)))).Distinct.ToArray)
        Dim tBezug1 As New TextBox With {.Text = CString(Bezugsnummer1), .Width = 260}, tBezug2 As New TextBox With {.Text = CString(Bezugsnummer2), .Width = 260}
        Dim tVorlage As New TextBox With {.Text = CString(DocName), .Width = 260}
        Dim ok As New Button With {.Text = "Archivieren", .DialogResult = DialogResult.OK}
        For Each p As Object() In {New Object() {"Dokumentname", cmbName}, New Object() {"Bezugsnummer 1", tBezug1}, New Object() {"Bezugsnummer 2", tBezug2}, New Object() {"Vorlagenname", tVorlage}}
            lay.Controls.Add(New Label With {.Text = CStr(p(0)), .AutoSize = True}) : lay.Controls.Add(CType(p(1), Control))
        Next
        lay.Controls.Add(New Label) : lay.Controls.Add(ok)
        Controls.Add(lay) : AcceptButton = ok
        ' DokumentName is cleared before the dialog opens, so a cancel returns it empty. The other
        ' ByRef values keep what the caller passed.
        DokumentName = ""
        If ShowDialog() <> DialogResult.OK Then Exit Sub
        ' All inputs are trimmed, so an input of only blanks yields an empty string.
        DokumentName = cmbName.Text.Trim : Bezugsnummer1 = tBezug1.Text.Trim : Bezugsnummer2 = tBezug2.Text.Trim : DocName = tVorlage.Text.Trim
    End Sub
End Class
