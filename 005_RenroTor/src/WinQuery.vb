Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms.DataGridViewComboBoxColumn

Partial Public Class WinQuery

  ''' <summary>
  ''' Holds the statement that Execute last built or returned. It is set as Execute's last step.
  ''' </summary>
  Private SQL As String
  ''' <summary>
  ''' Owner used for ShowDialog and passed to the OEM document and PDF calls. Wins_Refresh casts it
  ''' to a WeifenLuo DockPanel, so it must be one whenever the result selection changes.
  ''' </summary>
  Public _Container As Object
  Public TblName As String
  ''' <summary>
  ''' Execute sets this before ShowDialog, so the Load handler can already read fields and saved
  ''' layouts through it. FormClosing closes it with DB_Close.
  ''' </summary>
  Private conn As Type_Conn                             ' Verbindung der Tabelle (Execute)
  Private dt_optionen As DataTable                  ' Voreingestellte Optionen

  ''' <summary>
  ''' Row ID of the saved window layout (options type 13) for this table. It stays -1 when Load
  ''' finds none, and FormClosing then passes -1 to Options_Write.
  ''' </summary>
  Dim OptionAktuellID As Integer = -1                         ' ID der aktuellen Verteiler-Definition

  ''' <summary>
  ''' dt_sql holds the condition grid as a table. WhereBed holds Execute's FilterStr, which
  ''' ExecuteSQL ANDs to every generated filter.
  ''' </summary>
  Private Opt As Type_OptionsSQLGenerator               ' Optionen der aktuellen Bedingungen
  Private OptQuery As Type_OptionsQuery
  ''' <summary>
  ''' Snapshot taken on Load and after a set is picked from the combo box. Save compares against it
  ''' to skip writing when nothing changed.
  ''' </summary>
  Private Opt_Save As String                            ' Serialisierte gespeicherte Optionen der aktuellen Bedingungen
  ''' <summary>
  ''' Filled by Table_GetFields. GetFieldType reads its "Feldname" and "Feldtyp" columns, and the
  ''' field combo column binds to it.
  ''' </summary>
  Private dtfields As DataTable                         ' Tabelle der Feldnamen und -typen
  ''' <summary>
  ''' -1 means no stored set is loaded, so Options_Write receives -1 for it.
  ''' </summary>
  Private OptID As Long = -1                            ' ID der aktuellen Optionen-Gruppe
  Private OptName As String = ""                        ' Name der aktuellen Optionen-Gruppe
  ''' <summary>
  ''' In the GenerateSQL path, Execute only queries when this is Nothing, so a caller can preset the
  ''' rows to show.
  ''' </summary>
  Public dt_query As DataTable                          ' Query-Tabelle
  ''' <summary>
  ''' Built in Load with the display names and SQL symbols offered in every operator column.
  ''' </summary>
  Private operatoren As DataTable                       ' Liste der Operatoren
  ''' <summary>
  ''' After ExecuteSQL this holds the whole SELECT statement, not just the WHERE part. Execute
  ''' copies it back to the caller's SQLBef.
  ''' </summary>
  Public SQLFilter As String                            ' WHERE-Filter des SQL strings
  ''' <summary>
  ''' Appended as ORDER BY to every statement ExecuteSQL builds.
  ''' </summary>
  Public SQLOrder As String                             ' ORDEr BY der SQL laute
  Public FilterID As Long = -1                          ' ID des Filters, falls er gespeichert ist
  Private Mnu As WINMenu
  ''' <summary>
  ''' Set to False only by menu function 1701. Execute reads it after ShowDialog to tell OK from
  ''' cancel.
  ''' </summary>
  Private OK As Boolean = True
  Public MnuItemProgress As System.Windows.Forms.ToolStripItem
  ''' <summary>
  ''' Assigned in Load only when MnuItemProgress really is a progress bar. Otherwise Nothing is
  ''' passed to OEM_DocumentsMake.
  ''' </summary>
  Private Progress As System.Windows.Forms.ToolStripProgressBar = Nothing
  ''' <summary>
  ''' ShowOpen and ShowDelete are read in Load and on selection change. They must be set before the
  ''' form is shown to hide or enable menu items 1700 and 1709.
  ''' </summary>
  Public ShowOpen As Boolean
  Public ShowDelete As Boolean

  ''' <summary>
  ''' Filled by dgv_SelectionSave and handed to every WinAESList window in Wins_Refresh.
  ''' </summary>
  Private IDs_marked() As String                        ' Die vorher markierten Rechnungen


  ''' <summary>
  ''' Turns each selected result row into one fixed-width, semicolon-separated record for the OEM
  ''' document functions. It returns Nothing when nothing is selected.
  ''' </summary>
  Private Function GetSelectedItemIDs() As ArrayList

    ' A lone result row gets selected automatically, so it can be used without a click.
    If (dgvQuery.RowCount = 1) Then dgvQuery.SelectAll()
    If dgvQuery.SelectedRows.Count = 0 Then Return Nothing

    GetSelectedItemIDs = New ArrayList

    For i As Integer = 0 To dgvQuery.SelectedRows.Count - 1
      Dim row As DataGridViewRow = dgvQuery.SelectedRows.Item(i)
      Dim AnfügenPreis As String = ""
      Dim TblName As String = Me.TblName
      Dim GruppenTyp As String = ""
      ' The row's ID is read from the column named by W(2006).
      Dim ID_First As String = CString(row.Cells(W(2006)).Value)
      Dim Cell_Werte As String

      Dim Local_Values As Boolean

      Dim glb_DBHandle As Integer
      Dim glb_DBTyp As Integer

      Local_Values = glb_connform.LocalHost
      glb_DBHandle = glb_connform.DBHandle
      glb_DBTyp = glb_connform.DBType
      ' This flag is fixed to True and the three USt values to 0, so Fremd_Werte is always 1 and
      ' those slots always carry 0.
      Dim Local_HW_LOC_VELGER As Boolean = True
      Dim USt_HW_VK As Integer = 0
      Dim USt_HW_EK As Integer = 0
      Dim USt_FW_VK As Integer = 0
      Dim Lokale_Werte As Integer = 0
      Dim Fremd_Werte As Integer = 0

      If Local_Values Then Lokale_Werte = 1
      If Local_HW_LOC_VELGER Then Fremd_Werte = 1

      ' Builds the record as follows. The table name is left-aligned and padded or cut to 100
      ' characters, and the ID is right-aligned in 40. Seven numbers follow, each right-aligned in
      ' 10, then "0" and two empty strings. For example, ID "42" becomes 38 spaces plus "42", and
      ' the record ends in ";0;;".
      Cell_Werte = LSet(TblName, 100) & _
              ";" & RSet(ID_First.ToString(), 40) & ";" & _
              RSet(glb_DBHandle.ToString(), 10) & ";" & RSet(Lokale_Werte.ToString(), 10) & _
              ";" & RSet(glb_DBTyp.ToString(), 10) & ";" & _
              RSet(USt_HW_VK.ToString(), 10) & ";" & _
              RSet(Fremd_Werte.ToString(), 10) & ";" & _
              RSet(USt_HW_EK.ToString(), 10) & ";" & _
              RSet(USt_FW_VK.ToString(), 10) & ";" & _
              0.ToString() & ";" & AnfügenPreis & ";" & GruppenTyp
      GetSelectedItemIDs.Add(Cell_Werte)
    Next
    ' The sort compares the whole string, so the padded table name and right-aligned ID decide the
    ' order.
    GetSelectedItemIDs.Sort()
    Return GetSelectedItemIDs
  End Function

  ''' <summary>
  ''' Passes the selected records to OEM_DocumentsMake together with the container and progress bar.
  ''' Each call gets a fresh error list.
  ''' </summary>
  Private Sub Maske_Oeffnen(ByVal DokumentModus As DATATYPE, ByVal FirmenNr As String, ByVal User As String)
    Dim SelectedItemsID = GetSelectedItemIDs()
    Dim myErrList As List(Of Type_SaveProt)


    myErrList = New List(Of Type_SaveProt)
    OEM_DocumentsMake(SelectedItemsID, _Container, "", DokumentModus, FirmenNr, User, Nothing, Progress, myErrList, "")
  End Sub


  ''' <summary>
  ''' Entry point for callers. It builds SELECT/WHERE/ORDER BY from the parts. Without GenerateSQL
  ''' it just runs the statement. With GenerateSQL it binds the grid and, if ShowModal, lets the
  ''' user refine the filter. On OK the final statement, FilterID and a copy of the condition table
  ''' are returned through the ByRef arguments.
  ''' </summary>
  Public Function Execute(ByVal conn As Type_Conn, ByVal TblName As String, _
                          ByVal GenerateSQL As Boolean, ByVal SelectString As String, _
                          ByVal FilterStr As String, ByVal OrderStr As String, ByRef SQLBef As String, _
                          ByRef FilterID As Long, ByRef dt_sql As DataTable, ByVal ShowModal As Boolean) As DataTable

    Me.conn = conn
    Me.TblName = TblName

    ' Example: SelectString "*", table "T", FilterStr "Nr>5", OrderStr "Nr" gives "SELECT * FROM T
    ' WHERE Nr>5 ORDER BY Nr".
    SQLBef = "SELECT " & SelectString & " FROM " & TblName
    If FilterStr <> "" Then SQLBef &= " WHERE " & FilterStr
    If OrderStr <> "" Then SQLBef &= " ORDER BY " & OrderStr

    If GenerateSQL Then
      Opt.WhereBed = FilterStr
      ' The full starting statement is seeded here, so SQLBef gets the original back if the dialog
      ' closes before ExecuteSQL ever runs.
      Me.SQLFilter = SQLBef
      Me.SQLOrder = OrderStr
      If dt_query Is Nothing Then dt_query = COMDB.Table_Select(conn, SQLBef)
      dgvQuery.DataSource = dt_query
      If ShowModal Then
        ' ShowDialog raises Load, which relies on conn and TblName assigned above.
        Me.ShowDialog(_Container)
        If OK Then
          SQLBef = SQLFilter
          FilterID = Me.FilterID
          dt_sql = New DataTable
          ' The caller gets a copy, so later edits in this form do not reach it.
          dt_sql = Opt.dt_sql.Copy()
          ' When result rows are selected, the returned table is rebuilt from the result grid.
          If dgvQuery.SelectedRows.Count > 0 Then dt_query = DataTable_FromDataGridView(dgvQuery, True)
        Else
          dt_query = Nothing   ' Kein Ergebnis, weil man in der Abfrage auf ABBRECHEN gedrückt hat
        End If
      End If
    Else
      dt_query = COMDB.Table_Select(conn, SQLBef)
    End If

    SQL = SQLBef
    Execute = dt_query
  End Function


  ''' <summary>
  ''' Dispatches the numeric function IDs whose menu items Load and the selection handlers enable,
  ''' disable or hide through Mnu.
  ''' </summary>
  Public Sub Call_Fkt(ByVal ID As Long)
    Dim SelectedItemsID As ArrayList
    Dim sqlListe As String
    Dim RowIndex As Integer
    Dim Fieldname As String
    Dim dt1 As DataTable
    Dim dt2 As DataTable
    Dim path As String
    Dim Datei As String
    Dim PdfPfad As String

    Select Case ID
      Case 1700 ' Dokumente importieren
        ' The current conditions are stored in Opt before the document mask opens.
        Opt.dt_sql = DataTable_FromDataGridView(dgvBedingung, True)
        Maske_Oeffnen(0, Nothing, Nothing)
      Case 1709 ' Dokumente löschen
        SelectedItemsID = GetSelectedItemIDs()
        OEM_DocumentsDelete(SelectedItemsID, TblName)
        ' Re-querying after delete and import makes the result grid match the table again.
        ExecuteSQL()
      Case 1701 ' Schließen
        ' Marks the close as cancel, so Execute returns Nothing.
        OK = False
        Me.Close()
      Case 1720 ' Dokumente importieren
        OEM_DocumentsImport("", TblName)
        ExecuteSQL()
      Case 1710 ' Dokumente exportieren
        SelectedItemsID = GetSelectedItemIDs()
        OEM_DocumentsExport(SelectedItemsID, TblName)
      Case 1707 ' CSV-Export
        dt1 = DataTable_FromDataGridView(dgvQuery, True)
        ' Exports to the fixed file name "chd.csv" with ";" as separator.
        OEM_RecsExportCSV("chd.csv", dt1, ";", "")
      Case 1706 ' Druck
        ' The PDF goes to a timestamp-named file in PATH_DB\Listen, which Dir_Make creates if
        ' needed.
        path = PATH_DB & "\Listen"
        Dir_Make(path)
        Datei = GetTimeStamp() & ".PDF"
        PdfPfad = path & "\" & Datei

        ' Six list columns are defined: field numbers 1, 2, 3, 4, 5 and 7 with widths 45, 15, 12,
        ' 18, 40 and 20, each with alignment 1.
        Dim itemlist As New List(Of Type_PDFListItem)
        Dim fld As New Type_PDFListItem
        fld.FieldName = 1
        fld.ValueLength = 45
        fld.ValueAlign = 1
        itemlist.Add(fld)
        fld.FieldName = 2
        fld.ValueLength = 15
        fld.ValueAlign = 1
        itemlist.Add(fld)
        fld.FieldName = 3
        fld.ValueLength = 12
        fld.ValueAlign = 1
        itemlist.Add(fld)
        fld.FieldName = 4
        fld.ValueLength = 18
        fld.ValueAlign = 1
        itemlist.Add(fld)
        fld.FieldName = 5
        fld.ValueLength = 40
        fld.ValueAlign = 1
        itemlist.Add(fld)
        fld.FieldName = 7
        fld.ValueLength = 20
        fld.ValueAlign = 1
        itemlist.Add(fld)

        dt2 = DataTable_FromDataGridView(dgvQuery, True)
        OEM_RecsExportPDF(PdfPfad, "", dt2, itemlist, _Container, "Listen", "Listen", "")
      Case 1702 ' Filter STEUERN/MERKEN speichern
        ' Save returns -1 when nothing changed or the dialog was cancelled, so FilterID becomes -1
        ' then.
        FilterID = Save()

      Case 1703 ' Bedingung hinzu
        AddOpValCol()

      Case 1704 ' Bedingung(en) löschen

        For Each row As DataGridViewRow In dgvBedingung.SelectedRows
          dgvBedingung.Rows.Remove(row)
        Next
        ' Re-querying applies the remaining conditions at once.
        ExecuteSQL()

      Case 1705 ' Liste anzeigen (Feldname1)
        ' Opens a list of the distinct values of the current row's field right under the clicked
        ' cell. CellClick only enables this for operand cells with a field chosen.
        RowIndex = dgvBedingung.CurrentRow.Index
        Fieldname = CString(dgvBedingung.Rows(RowIndex).Cells(0).Value).Trim()
        ListBox1.Visible = True
        ' Assumes the header is as tall as a data row. For row index 0 and a row height of 22, the
        ' list starts 44 px below the grid top, just under that row.
        ListBox1.Top = dgvBedingung.Top + (RowIndex + 2) * dgvBedingung.Rows(0).Height
        ' The left edge is the row header plus the widths of all columns before the current one.
        ListBox1.Left = dgvBedingung.Left + dgvBedingung.RowHeadersWidth
        For i As Integer = 0 To dgvBedingung.CurrentCell.ColumnIndex - 1
          ListBox1.Left += dgvBedingung.Columns(i).Width
        Next
        ListBox1.Width = dgvBedingung.Columns(2).Width

        ' Bracket-quotes the name and doubles any "]". For example, a]b becomes [a]]b].
        Dim FieldnameQuoted As String = "[" & Fieldname.Replace("]", "]]") & "]"
        sqlListe = "SELECT DISTINCT " & FieldnameQuoted & " FROM " & TblName & " ORDER BY " & FieldnameQuoted
        Dim dt As DataTable
        dt = COMDB.Table_Select(conn, sqlListe)
        ListBox1.DataSource = dt
        ListBox1.DisplayMember = dt.Columns(0).ToString
        ListBox1.ValueMember = dt.Columns(0).ToString

    End Select
  End Sub

  ''' <summary>
  ''' Reads the saved condition sets (options type 11) keyed by connection string, "°" and table
  ''' name. This is the same key Save writes with. Combo index i matches dt_optionen row i, which
  ''' the combo's change handler relies on.
  ''' </summary>
  Private Sub LoadCombo()
    ComboBox1.Items.Clear()
    dt_optionen = Options_Read(11, conn.connStr & "°" & TblName, True)
    If dt_optionen Is Nothing Then Exit Sub
    If dt_optionen.Rows.Count = 0 Then Exit Sub
    For i As Integer = 0 To dt_optionen.Rows.Count - 1
      ComboBox1.Items.Add(CString(dt_optionen.Rows(i)(W(2016))))
    Next
    ' The combo box only becomes visible once at least one set exists.
    ComboBox1.Visible = True
  End Sub

  ''' <summary>
  ''' Looks the field up in dtfields and falls back to "TEXT" when it is unknown or empty. Quotes
  ''' are doubled for the filter expression, so O'Brien is searched as 'O''Brien'.
  ''' </summary>
  Private Function GetFieldType(ByVal FieldName As String) As String
    Dim Found As DataRow()

    Found = dtfields.Select("Feldname = '" & CString(FieldName).Replace("'", "''") & "'", "Feldname ASC")
    If Found.Length = 0 Then Return "TEXT"
    Return CString(Found(0)("Feldtyp"))
  End Function

  ''' <summary>
  ''' ok = 0 resets the background to white and leaves the tooltip alone. Values 1 to 8 colour the
  ''' cell yellow and set the matching message.
  ''' </summary>
  Private Sub MarkiereZelle(ByVal Cell As DataGridViewCell, ByVal ok As Integer)
    Dim Farbe As Color = Color.White

    If (ok > 0) Then Farbe = Color.Yellow
    Cell.Style.BackColor = Farbe
    If (ok > 0) Then
      Select Case ok
        Case 1
          Cell.ToolTipText = "Fehlender Operator"
        Case 2
          Cell.ToolTipText = "Fehlender Operand"
        Case 3
          Cell.ToolTipText = "Ungültige Gleitkommazahl"
        Case 4
          Cell.ToolTipText = "Ungültige Ganzzahl"
        Case 5
          Cell.ToolTipText = "Ungültiges Datum"
        Case 6
          Cell.ToolTipText = "Keine Abfrage festgelegt"
        Case 7
          Cell.ToolTipText = "Kein Feld festgelegt"
        Case 8
          Cell.ToolTipText = "Ungültiger Operand"
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Validates the condition grid and marks faulty cells. The layout is column 0 for the field, odd
  ''' columns for operators and even columns for operands. It returns False when any mark was set,
  ''' and ExecuteSQL then runs no query.
  ''' </summary>
  Private Function CheckSQL() As Boolean
    Dim feld As String
    Dim [Operator] As String
    Dim Operand As String
    Dim Bedingung As Boolean = True
    Dim Values() As String
    Dim FeldType As String
    Dim TypGrp As String
    Dim InValue As Boolean
    Dim ValueTyp As Integer
    Dim i As Integer
    Dim j As Integer
    Dim sizeOfTypGrp As Integer

    ' Rows.Count - 2 skips the empty new-row line that AllowUserToAddRows adds. This first pass
    ' clears earlier marks.
    For i = 0 To dgvBedingung.Rows.Count - 2
      For j = 0 To dgvBedingung.Columns.Count - 1
        MarkiereZelle(dgvBedingung.Rows(i).Cells(j), 0)
        If j <> 0 Then
          If j Mod 2 = 0 Then
            ' Operand tooltips are cleared, and operator cells show their stored symbol as
            ' tooltip.
            dgvBedingung.Rows(i).Cells(j).ToolTipText = ""
          Else
            dgvBedingung.Rows(i).Cells(j).ToolTipText = CString(dgvBedingung.Rows(i).Cells(j).Value)
          End If
        End If
      Next
    Next

    For i = 0 To dgvBedingung.Rows.Count - 2
      Dim AllEmpty As Boolean = True

      feld = CString(dgvBedingung.Rows(i).Cells(0).Value)
      ' Counts operator/operand pairs. With 5 columns, (5-1)\2 = 2 pairs: cells 1/2 and 3/4.
      For j = 1 To (dgvBedingung.Columns.Count - 1) \ 2
        [Operator] = CString(dgvBedingung.Rows(i).Cells(2 * j - 1).Value)
        Operand = CString(dgvBedingung.Rows(i).Cells(2 * j).Value)
        FeldType = GetFieldType(feld)

        ' Fehlende Operator-/Operandenpaare markieren
        AllEmpty = AllEmpty And ([Operator] = "") And (Operand = "")
        If (Operand <> "" And [Operator] = "") Then
          MarkiereZelle(dgvBedingung.Rows(i).Cells(2 * j - 1), 1)
          Bedingung = False
        End If
        If (Operand = "" And [Operator] <> "") Then
          MarkiereZelle(dgvBedingung.Rows(i).Cells(2 * j), 2)
          Bedingung = False
        End If

        ' Ungültige Operanden markieren
        ValueTyp = 0
        InValue = ([Operator].ToUpper() = "IN")
        ' Every operand is split at commas, not just IN operands. For a DOUBLE field, "1,5" is
        ' checked as "1" and "5".
        Values = Operand.Split(CChar(","))
        ' Bedingung is shared across all rows and pairs. Once one check has failed, later pairs
        ' get no type check, and ValueTyp stays 0 for them.
        If Bedingung Then
          For k As Integer = 0 To Values.Length - 1
            ' Only DOUBLE, LONG and DATETIME groups are checked. Any other group accepts every
            ' operand.
            TypGrp = COMDB.Field_GetTypeGroup(FeldType, sizeOfTypGrp)
            If (TypGrp = "DOUBLE") Then
              Bedingung = Bedingung And IsNumeric(Values(k))
              ValueTyp = 3
            ElseIf (TypGrp = "LONG") Then
              Bedingung = Bedingung And IsLong(Values(k))
              ValueTyp = 4
            ElseIf (TypGrp = "DATETIME") Then
              Bedingung = Bedingung And IsDate(Values(k))
              ValueTyp = 5
            End If
            If Not Bedingung Then Exit For
          Next
        End If

        If Not Bedingung AndAlso ValueTyp > 0 Then MarkiereZelle(dgvBedingung.Rows(i).Cells(2 * j), ValueTyp)
      Next

      ' A chosen field with no pairs gets mark 6 on its first pair. Pairs without a field get mark
      ' 7 on the field cell.
      If AllEmpty Then
        If feld <> "" Then
          MarkiereZelle(dgvBedingung.Rows(i).Cells(1), 6)
          MarkiereZelle(dgvBedingung.Rows(i).Cells(2), 6)
          Bedingung = False
        End If
      Else
        If feld = "" Then
          MarkiereZelle(dgvBedingung.Rows(i).Cells(0), 7)
          Bedingung = False
        End If
      End If
    Next

    Return Bedingung
  End Function

  ''' <summary>
  ''' Rebuilds the columns until their count reaches the stored table's, then loads its rows. The
  ''' first AddOpValCol adds 3 columns, each later one adds 2, so 5 stored columns take two calls.
  ''' </summary>
  Private Sub LoadGrid()
    dgvBedingung.Columns.Clear()
    dgvBedingung.Rows.Clear()
    Do
      AddOpValCol()
    Loop While dgvBedingung.Columns.Count < Opt.dt_sql.Columns.Count
    DataTable_ToDataGridView(dgvBedingung, Opt.dt_sql)
  End Sub

  ''' <summary>
  ''' Saves the current conditions as a named set and returns its ID. It returns -1 if the
  ''' serialized options equal the snapshot or the dialog result is 0.
  ''' </summary>
  Private Function Save() As Long
    Dim Grp As String

    Opt.dt_sql = DataTable_FromDataGridView(dgvBedingung, True)
    Opt.dt_sql.TableName = "Abfragen"

    If (Opt_Save = Convert_StructureToText(Opt)) Then Return -1

    Grp = OptName
    Dim frm As New WinSave
    frm.txtName.Text = OptName
    frm.ID = OptID
    frm.DBHandle = 0
    ' The statement is left open after LIKE; WinSave receives it unfinished as SourceSQL.
    frm.SourceSQL = "SELECT " & W(2006) & "," & W(2016) & " FROM " & W(1039) & " WHERE " & W(2016) & " LIKE "
    frm.ShowDialog()
    OptName = frm.txtName.Text
    OptID = frm.ID
    If frm.ResultDialog = 0 Then
      Return -1
    ElseIf frm.ResultDialog = 2 Then
      OptID = -1
    End If
    Options_Write(OptID, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, 11, OptName, conn.connStr & "°" & TblName, Opt)
    ' The list is reloaded so the set just written shows up in the combo box.
    LoadCombo()
    Return OptID
  End Function

  ''' <summary>
  ''' Passes the saved selection to each open WinAESList document, walking the dock panel's
  ''' documents from last to first.
  ''' </summary>
  Public Sub Wins_Refresh()
    Dim win As WeifenLuo.WinFormsUI.DockContent
    For i As Integer = CType(_Container, WeifenLuo.WinFormsUI.DockPanel).Documents.Length - 1 To 0 Step -1
      win = CType(_Container, WeifenLuo.WinFormsUI.DockPanel).Documents(i)
      If TypeOf (win) Is WinAESList Then
        CType(win, WinAESList).SetAESLists(-1, IDs_marked)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Builds the WHERE body from the grid: pairs in a row are joined with OR, rows with AND.
  ''' Example: one row Nr with ("&gt;", "5") and ("IN", "7,9") on a numeric field gives "([Nr] &gt;
  ''' 5) OR ([Nr] IN (7,9))".
  ''' </summary>
  Private Function MakeSQL() As String
    Dim i As Integer
    Dim j As Integer
    Dim erg As String
    Dim Bed As String
    Dim [Operator] As String
    Dim Operand As String
    Dim Fieldtyp As String
    Dim IsStr As String
    Dim Bed1 As String
    Dim Values() As String
    Dim value As String

    erg = ""
    For i = 0 To dgvBedingung.Rows.Count - 2
      Bed = ""
      For j = 1 To (dgvBedingung.Columns.Count - 1) \ 2
        [Operator] = CString(dgvBedingung.Rows(i).Cells(2 * j - 1).Value)
        Operand = CString(dgvBedingung.Rows(i).Cells(2 * j).Value)
        Fieldtyp = GetFieldType(CString(dgvBedingung.Rows(i).Cells(0).Value))
        ' A separator of "'" is treated as text: the operand is quoted and its quotes doubled.
        IsStr = SQL_GetSepChar(False, Fieldtyp, 0)
        ' LIKE compares text, whatever the field's type.
        If ([Operator].ToUpper() = "LIKE") Then IsStr = "'"

        If (IsStr = "'") Then
          ' A text IN list is quoted item by item, and IsStr is then emptied so the outer quotes
          ' are not added again. Name IN "a,b" becomes "([Name] IN ('a','b'))".
          If ([Operator].ToUpper() = "IN") Then
            Values = Operand.Split(CChar(","))
            value = ""
            For k As Integer = 0 To Values.Length - 1
              If value <> "" Then value &= ","
              value &= IsStr & CString(Values(k)).Replace("'", "''") & IsStr
            Next
            Operand = "(" & value & ")"
            IsStr = ""
          Else
            Operand = Operand.Replace("'", "''")
          End If
        ElseIf (Operand.Trim() <> "") Then
          ' Numbers and dates go in unquoted, dates in the database's own notation; IN takes its list in brackets.
          Values = Operand.Split(CChar(","))
          ' Each date is parsed with CDate and rewritten for the connection's database type.
          ' CheckSQL has already tested it with IsDate.
          If (Fieldtyp = TYP_DATETIME) Then
            For k As Integer = 0 To Values.Length - 1
              Values(k) = CString(DateTime_GetDBStringWhere(CDate(Values(k)), CType(conn.DBType, DB_TYP)))
            Next
          End If
          Operand = String.Join(",", Values)
          If ([Operator].ToUpper() = "IN") Then Operand = "(" & Operand & ")"
        End If

        ' The field name is bracket-quoted the same way as in the value list query.
        Bed1 = "([" & CString(dgvBedingung.Rows(i).Cells(0).Value).Replace("]", "]]") & "] " & [Operator] & " " & IsStr & Operand & IsStr & ")"
        ' Pairs with an unknown operator or a blank operand are left out of the row.
        If IsKnownOperator([Operator]) And (Operand.Trim() <> "") Then
          If Bed <> "" Then Bed = Bed & " OR "
          Bed = Bed & Bed1
        End If
      Next
      ' Rows are wrapped in brackets only when there are at least two data rows, since Rows.Count
      ' also counts the new row.
      If (dgvBedingung.Rows.Count - 2 > 0) Then Bed = "(" & Bed & ")"
      If (erg <> "") Then erg &= " AND "
      erg &= Bed
    Next
    Return erg
  End Function

  ''' <summary>
  ''' Matches case-insensitively against the Operator column. It returns False before Load has built
  ''' the table.
  ''' </summary>
  Private Function IsKnownOperator(ByVal op As String) As Boolean
    If operatoren Is Nothing Then Return False
    For Each r As DataRow In operatoren.Rows
      If String.Equals(CString(r("Operator")), op, StringComparison.OrdinalIgnoreCase) Then Return True
    Next
    Return False
  End Function

  ''' <summary>
  ''' Appends one operator/operand column pair and, on an empty grid, the field column first. Pair
  ''' numbers come from the column count: 0 gives 1, 3 gives 2, 5 gives 3.
  ''' </summary>
  Private Sub AddOpValCol()
    Dim column1 As DataGridViewComboBoxColumn
    Dim column2 As DataGridViewTextBoxColumn
    Dim Name As String
    Dim index As Integer = dgvBedingung.Columns.Count
    Dim Last As Integer = (index + 1) \ 2

    ' (0+1)\2 is 0, so the first pair is numbered explicitly.
    If (index = 0) Then Last = 1

    If (index = 0) Then
      Dim column0 As New DataGridViewComboBoxColumn()
      column0.FlatStyle = FlatStyle.Flat
      column0.DataSource = dtfields
      column0.HeaderText = "Feldname"
      column0.DisplayMember = "Feldname"
      column0.Name = "Feldname"
      column0.Width = 250
      dgvBedingung.Columns.Add(column0)
    End If

    column1 = New DataGridViewComboBoxColumn()
    column1.FlatStyle = FlatStyle.Flat
    Name = "Bedingung (" & Last.ToString() & ")"
    column1.DataSource = operatoren
    column1.HeaderText = Name
    column1.DisplayMember = "operatorname"
    ' The cell stores the SQL symbol (such as "=" or "LIKE"), which CheckSQL, MakeSQL and
    ' IsKnownOperator read.
    column1.ValueMember = "operator"
    column1.Name = Name
    dgvBedingung.Columns.Add(column1)

    column2 = New DataGridViewTextBoxColumn()
    Name = "Wert (" & Last.ToString() & ")"
    column2.HeaderText = Name
    column2.Name = Name
    dgvBedingung.Columns.Add(column2)
  End Sub

  ''' <summary>
  ''' Runs the grid's conditions against the table. Nothing happens if CheckSQL fails, and the
  ''' previous result stays. Example: MakeSQL "([Nr] &gt; 5)" with WhereBed "A=1" gives "SELECT *
  ''' FROM T WHERE (([Nr] &gt; 5)) AND A=1". The column list is always *, whatever Execute was
  ''' given.
  ''' </summary>
  Private Sub ExecuteSQL()
    If (Not CheckSQL()) Then Exit Sub
    SQLFilter = MakeSQL()
    If Opt.WhereBed <> "" Then
      If (SQLFilter <> "") Then SQLFilter = "(" & SQLFilter & ") AND "
      SQLFilter = SQLFilter & Opt.WhereBed
    End If
    If SQLFilter <> "" Then SQLFilter = " WHERE " & SQLFilter

    SQLFilter = "SELECT * FROM " & TblName & SQLFilter
    If SQLOrder <> "" Then SQLFilter &= " ORDER BY " & SQLOrder

    dt_query = COMDB.Table_Select(conn, SQLFilter)
    dgvQuery.DataSource = dt_query
  End Sub

  ''' <summary>
  ''' Stores position, size and both grids' column widths as options type 13 for this table, then
  ''' closes the connection.
  ''' </summary>
  Private Sub WinQuery_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    OptQuery.Left = Me.Left
    OptQuery.Top = Me.Top
    OptQuery.Width = Me.Width
    OptQuery.Height = Me.Height
    ReDim OptQuery.dgv1(dgvBedingung.Columns.Count - 1)
    ReDim OptQuery.dgv2(dgvQuery.Columns.Count - 1)
    For i As Integer = 0 To OptQuery.dgv1.Length - 1
      OptQuery.dgv1(i) = dgvBedingung.Columns(i).Width
    Next
    For i As Integer = 0 To OptQuery.dgv2.Length - 1
      OptQuery.dgv2(i) = dgvQuery.Columns(i).Width
    Next

    Options_Write(OptionAktuellID, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, 13, "", TblName, OptQuery)
    DB_Close(conn)
  End Sub

  ''' <summary>
  ''' Order matters here. dtfields must exist before AddOpValCol binds the field column. Opt_Save is
  ''' a snapshot of the empty grid, so Save sees later edits as changes. When Options_Read returns
  ''' Nothing, the rest is skipped: grid config, progress bar and menu hiding.
  ''' </summary>
  Private Sub WinQuery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Dim checkDel As Boolean
    LoadCombo()
    operatoren = New DataTable
    operatoren.Columns.Add("Operatorname")
    operatoren.Columns.Add("Operator")
    operatoren.Rows.Add("gleich", "=")
    operatoren.Rows.Add("ungleich", "<>")
    operatoren.Rows.Add("kleiner", "<")
    operatoren.Rows.Add("kleiner oder gleich", "<=")
    operatoren.Rows.Add("größer", ">")
    operatoren.Rows.Add("größer oder gleich", ">=")
    operatoren.Rows.Add("ähnlich", "LIKE")
    operatoren.Rows.Add("alle Werte", "IN")
    dgvBedingung.Rows.Clear()
    dgvBedingung.Columns.Clear()
    dgvBedingung.AutoGenerateColumns = False
    Opt.dt_sql = New DataTable
    checkDel = False
    dtfields = COMDB.Table_GetFields(conn, TblName, checkDel)
    AddOpValCol()
    Opt.dt_sql = DataTable_FromDataGridView(dgvBedingung, True)
    Opt.dt_sql.TableName = "Abfragen"

    Opt_Save = Convert_StructureToText(Opt)
    Mnu = New WINMenu("QUERY", Me, GetImageList(False))
    Mnu.Function_ToolStripItemsStatus(1704, MENUITEM_STATUS.Disabled, "", "", Nothing)
    Mnu.Function_ToolStripItemsStatus(1705, MENUITEM_STATUS.Disabled, "", "", Nothing)
    Mnu.Function_ToolStripItemsStatus(1700, MENUITEM_STATUS.Disabled, "", "", Nothing)
    Mnu.Function_ToolStripItemsStatus(1709, MENUITEM_STATUS.Disabled, "", "", Nothing)

    Dim dt As DataTable
    dt = Options_Read(13, TblName, True)
    If dt Is Nothing Then Exit Sub
    If dt.Rows.Count > 0 Then
      OptionAktuellID = CInteger(dt.Rows(0)(W(2006)))
      OptQuery = Convert_TextToStructure(dt.Rows(0)(W(2070)).ToString(), OptQuery)        'ToString wegen DBNull
      Me.Top = OptQuery.Top
      Me.Left = OptQuery.Left
      Me.Width = OptQuery.Width
      Me.Height = OptQuery.Height
      ' Math.Min keeps stored widths from indexing past the current column count.
      For i As Integer = 0 To Math.Min(OptQuery.dgv1.Length, dgvBedingung.Columns.Count) - 1
        dgvBedingung.Columns(i).Width = OptQuery.dgv1(i)
      Next
      For i As Integer = 0 To Math.Min(OptQuery.dgv2.Length, dgvQuery.Columns.Count) - 1
        dgvQuery.Columns(i).Width = OptQuery.dgv2(i)
      Next
    End If
    dgv_Config(dgvBedingung, Nothing, Nothing, True, False)
    dgv_Config(dgvQuery, Nothing, Nothing, True, False)
    ' The new row added here is the trailing line the row loops skip.
    dgvBedingung.AllowUserToAddRows = True

    If Not MnuItemProgress Is Nothing Then
      If TypeOf (MnuItemProgress) Is System.Windows.Forms.ToolStripProgressBar Then
        Progress = MnuItemProgress
      End If
    End If

    If Not ShowOpen Then
      Mnu.Function_ToolStripItemsStatus(1700, MENUITEM_STATUS.Invisible, "", "", Nothing)

    End If

    If Not ShowDelete Then
      Mnu.Function_ToolStripItemsStatus(1709, MENUITEM_STATUS.Invisible, "", "", Nothing)

    End If

  End Sub

  ''' <summary>
  ''' Loads the chosen set from the matching dt_optionen row, rebuilds the grid, takes a new
  ''' snapshot for Save and re-queries. Index -1, as after Items.Clear, is ignored.
  ''' </summary>
  Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    If ComboBox1.SelectedIndex < 0 Then Exit Sub
    Opt = Convert_TextToStructure(dt_optionen.Rows(ComboBox1.SelectedIndex)(W(2070)).ToString(), Opt)
    OptID = CLong(dt_optionen.Rows(ComboBox1.SelectedIndex)(W(2006)))
    OptName = CString(dt_optionen.Rows(ComboBox1.SelectedIndex)(W(2016)))
    LoadGrid()
    Opt_Save = Convert_StructureToText(Opt)
    ExecuteSQL()
  End Sub

  ''' <summary>
  ''' Hides the value list and enables function 1705 only for operand columns (even index above 0)
  ''' in rows that have a field.
  ''' </summary>
  Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBedingung.CellClick
    Dim Feldname As String

    If e.RowIndex < 0 Then Exit Sub

    Mnu.Function_ToolStripItemsStatus(1705, MENUITEM_STATUS.Disabled, "", "", Nothing)
    ListBox1.Visible = False
    Feldname = CString(dgvBedingung.Rows(e.RowIndex).Cells(0).Value).Trim()

    If (e.ColumnIndex Mod 2 = 0) And (e.ColumnIndex <> 0) And (Feldname <> "") Then
      Mnu.Function_ToolStripItemsStatus(1705, MENUITEM_STATUS.Enabled, "", "", Nothing)
    End If

  End Sub

  ''' <summary>
  ''' Every edited row that is left triggers a fresh query.
  ''' </summary>
  Private Sub DataGridView1_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBedingung.RowValidated
    ExecuteSQL()
  End Sub

  Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvBedingung.SelectionChanged
    If dgvBedingung.SelectedRows.Count > 0 Then
      Mnu.Function_ToolStripItemsStatus(1704, MENUITEM_STATUS.Enabled, "", "", Nothing)
    Else
      Mnu.Function_ToolStripItemsStatus(1704, MENUITEM_STATUS.Disabled, "", "", Nothing)
    End If
  End Sub

  ''' <summary>
  ''' Writes the clicked distinct value into the current cell, which is still the one the list was
  ''' opened for.
  ''' </summary>
  Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
    Dim ListBox As ListBox
    Dim DR As DataRowView

    ListBox = CType(sender, ListBox)
    DR = CType(ListBox.SelectedItem, DataRowView)
    dgvBedingung.Rows(dgvBedingung.CurrentRow.Index).Cells(dgvBedingung.CurrentCell.ColumnIndex).Value = DR.Row(0).ToString()
    ListBox1.Visible = False
  End Sub

  ''' <summary>
  ''' Keeps 20 px of width and 260 px of height for the form's other controls.
  ''' </summary>
  Private Sub WinQuery_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
    dgvBedingung.Width = Me.Width - 20
    dgvQuery.Width = Me.Width - 20
    dgvQuery.Height = Me.Height - 260
  End Sub

  ''' <summary>
  ''' Having a handler at all keeps the grid from showing its default dialog for data errors.
  ''' </summary>
  Private Sub DataGridView2_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvQuery.DataError
    On Error Resume Next
  End Sub

  Private Sub DataGridView2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvQuery.SelectionChanged

    ' Execute binds the grid before ShowDialog, so this can fire before Load has created Mnu.
    If (Mnu Is Nothing) Then Exit Sub

    If (ShowOpen) Then
      If dgvQuery.SelectedRows.Count > 0 Then
        Mnu.Function_ToolStripItemsStatus(1700, MENUITEM_STATUS.Enabled, "", "", Nothing)
      Else
        Mnu.Function_ToolStripItemsStatus(1700, MENUITEM_STATUS.Disabled, "", "", Nothing)
      End If
    End If
    If (ShowDelete) Then
      If dgvQuery.SelectedRows.Count > 0 Then
        Mnu.Function_ToolStripItemsStatus(1709, MENUITEM_STATUS.Enabled, "", "", Nothing)
      Else
        Mnu.Function_ToolStripItemsStatus(1709, MENUITEM_STATUS.Disabled, "", "", Nothing)
      End If
    End If
    ' Markierte Rechnungen sichern
    dgv_SelectionSave(dgvQuery, IDs_marked)
    ' Zugriffsbereite Fenster neu laden
    Wins_Refresh()
  End Sub

  Private Sub dgvQuery_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvQuery.CellContentClick

  End Sub
End Class
