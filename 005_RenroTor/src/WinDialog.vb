Imports GarlaVex
Imports GarlaVex.COMModuleGlobals

''' <summary>
''' Message boxes and the code selection dialog: dgv_Dialog lists the rows of one or more resources
''' (one tab each), filters them by the resource's search fields and returns the resource fields
''' filled from the row taken over (Result = 900), or Nothing.
''' </summary>
Public Class WinDialog
    Inherits Form
    ''' <summary>
    ''' Each dgv_Dialog call resets Result to 0. It becomes 900 only after a row has been taken
    ''' over, so every early return leaves it at 0.
    ''' </summary>
    Public Result As Integer
    ''' <summary>
    ''' The tab control and search box are fields so that Suche can reach the tabs and the text that
    ''' dgv_Dialog built.
    ''' </summary>
    Private Tabs As New TabControl With {.Dock = DockStyle.Fill}
    Private txtSuche As New TextBox With {.Dock = DockStyle.Top}

    ''' <summary>
    ''' The message uses glb_ProgrammName as its caption and returns the button that was pressed.
    ''' </summary>
    Public Function Show_Message(ByVal Meldung As String, Optional ByVal Art As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return MsgBox(Meldung, Art, glb_ProgrammName)
    End Function

    ''' <summary>
    ''' Mehrfach only sets MultiSelect on the grids. Only the current row is read back, so the
    ''' values of one row are returned even when several rows are selected.
    ''' </summary>
    Public Function dgv_Dialog(ByVal Ress() As COMRessource, Optional ByVal Titel As String = "", Optional ByVal Mehrfach As Boolean = False) As Type_RessourceFelder()
        Result = 0
        If Ress Is Nothing Then Return Nothing
        Text = If(Titel = "", "Auswahl", Titel) : Width = 700 : Height = 450 : StartPosition = FormStartPosition.CenterParent
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnAbbr As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
        Dim btnOk As New Button With {.Text = "Übernehmen", .DialogResult = DialogResult.OK}
        pnl.Controls.AddRange(New Control() {btnAbbr, btnOk})
        ' Tabs comes first in the collection, so it docks last and fills the space left by the
        ' search box at the top and the button panel at the bottom.
        Controls.AddRange(New Control() {Tabs, txtSuche, pnl})
        ' Enter confirms and Esc cancels.
        AcceptButton = btnOk : CancelButton = btnAbbr
        For Each r As COMRessource In Ress
            ' A resource without a table gets no tab.
            If r Is Nothing OrElse r.dt Is Nothing Then Continue For
            ' The grid shows a DataView over r.dt, so Suche can filter it through RowFilter. Tag
            ' carries the resource to Suche and to the result step.
            Dim dgv As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .MultiSelect = Mehrfach,
                                              .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .DataSource = New DataView(r.dt), .Tag = r}
            ' A double-click closes the dialog as if OK had been pressed.
            AddHandler dgv.CellDoubleClick, Sub() DialogResult = DialogResult.OK
            Dim tp As New TabPage(If(r.Beschreibung = "", r.Code, r.Beschreibung))
            tp.Controls.Add(dgv) : Tabs.TabPages.Add(tp)
        Next
        ' When no resource had a table, no dialog is shown and Nothing is returned.
        If Tabs.TabPages.Count = 0 Then Return Nothing
        AddHandler txtSuche.TextChanged, AddressOf Suche
        If ShowDialog() <> DialogResult.OK Then Return Nothing
        ' The grid is read from the tab that was selected when the dialog closed.
        Dim g As DataGridView = CType(Tabs.SelectedTab.Controls(0), DataGridView)
        If g.CurrentRow Is Nothing Then Return Nothing
        Dim rs As COMRessource = CType(g.Tag, COMRessource)
        ' DataBoundItem is a DataRowView because the grid is bound to a DataView. This also holds
        ' while a filter is active.
        Dim row As DataRowView = CType(g.CurrentRow.DataBoundItem, DataRowView)
        Dim f() As Type_RessourceFelder
        ' Without ResFelder, each table column becomes one field, with the same name on the form
        ' side and the table side.
        If rs.ResFelder Is Nothing Then
            f = rs.dt.Columns.Cast(Of DataColumn).Select(Function(c) New Type_RessourceFelder With {.FeldnameFormular = c.ColumnName, .FeldnameTabelle = c.ColumnName}).ToArray
        Else
            f = CType(rs.ResFelder.Clone, Type_RessourceFelder())
        End If
        For i As Integer = 0 To f.Length - 1
            ' A field whose table column is missing keeps its FeldInhalt. Trailing blanks are
            ' removed, so "AB12   " becomes "AB12".
            If row.Row.Table.Columns.Contains(CString(f(i).FeldnameTabelle)) Then f(i).FeldInhalt = CString(row(f(i).FeldnameTabelle)).TrimEnd
        Next
        Result = 900
        Return f
    End Function

    ''' <summary>Filters the current tab: the search fields of the resource (or all text columns) contain the input.</summary>
    Private Sub Suche(ByVal sender As Object, ByVal e As EventArgs)
        Dim g As DataGridView = CType(Tabs.SelectedTab.Controls(0), DataGridView)
        Dim rs As COMRessource = CType(g.Tag, COMRessource), dv As DataView = CType(g.DataSource, DataView)
        ' The input is escaped for DataView LIKE: quotes are doubled, and [, % and * are wrapped
        ' in brackets so they match literally. For example, "50%" gives "[Name] LIKE '%50[%]%'".
        Dim s As String = txtSuche.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]"), flt As String = ""
        For Each c As DataColumn In rs.dt.Columns
            ' When the resource has no search fields, every column qualifies.
            Dim Such As Boolean = (rs.ResSuchfelder Is Nothing OrElse rs.ResSuchfelder.Length = 0)
            If Not Such Then Such = rs.ResSuchfelder.Any(Function(x) String.Equals(x.Suchfeld, c.ColumnName, StringComparison.OrdinalIgnoreCase))
            ' Only string columns are searched, and a "]" in a column name is escaped. The
            ' conditions are joined with OR.
            If Such AndAlso c.DataType Is GetType(String) Then flt &= If(flt = "", "", " OR ") & "[" & c.ColumnName.Replace("]", "\]") & "] LIKE '%" & s & "%'"
        Next
        ' Empty input clears the filter. If no column qualifies, flt stays empty, so all rows stay
        ' visible.
        dv.RowFilter = If(s = "", "", flt)
    End Sub
End Class
