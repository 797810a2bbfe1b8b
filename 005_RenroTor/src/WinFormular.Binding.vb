' Copies stored field values into a form's text boxes, combo boxes and labels, binds its grids to
' tables of F.List_Details, and sets up the error grid. Form_BindMain fills the single-value
' controls. Form_BindGrids binds each grid to its table, or chains BindingSources so that child
' grids follow the current row of their master grid. The remaining helpers lock or unlock controls
' by record status and write a value picked from the list box into the current field. That field's
' text is kept in two places, the Text column of F.List_Fields and the control itself.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMModuleZeitgrenzen
Imports GarlaVex.COMModuleDiverse
Imports GarlaVex.Cls_Sql_Help
Imports GarlaVex.COMModuleDevExcess
Imports GarlaVex.COMModuleGridEvents
Imports GarlaVex.COMModuleSuchDetails
Imports GarlaVex.COMModuleZellformate
Imports GarlaVex.COMModuleString


Partial Public Class WinFormular
    Inherits WeifenLuo.WinFormsUI.DockContent

    ' Bindings für die Masterdatensätze eines Formulares
    Private Bindings() As BindingSource
    ''' <summary>
    ''' Number of used slots in Bindings; the array grows by one for each new BindingSource, so the
    ''' newest one is always at AnzBindings - 1.
    ''' </summary>
    Private AnzBindings As Integer

    ' Aktuelles (editiertes) Feld

    ' Auswahllisten in den Feldern

    ' Fehleranzeige

#Region "Binding"

    ''' <summary>
    ''' With ModeFromDS True, values for fields of the form's own table come from row 0 of table 0
    ''' of F.List_Details and are also stored in the Text column; otherwise the stored Text is
    ''' shown.
    ''' </summary>
    Private Sub Form_BindMain(ByVal ModeFromDS As Boolean)
        ' Binden der Master-Datensätze für ein Formular

        ModeShowMenus = False
        ' Both flags are set only while the fields are written; ModeShowMenus ends as True
        ' whatever it was before.
        ModeFelderLeeren = True

        For j As Integer = 0 To F.List_Fields.Rows.Count - 1
            Dim feldname As String = F.List_Fields.Rows(j).Item("Feldname").ToString
            Dim ctr() As Control = Controls.Find(feldname, True)
            Dim FieldText As String = ""
            Dim tblname As String = CString(F.List_Fields.Rows(j).Item("Tabellenname"))
            ' A blank table name counts as the form's own table, so such a field is treated as a
            ' detail field.
            If (tblname.Trim = "") Then tblname = F.FrmName.ToUpper

            Dim Detail As Boolean = (tblname.ToUpper = F.FrmName.ToUpper)

            If (ModeFromDS) Then
                If Detail Then FieldText = CString(F.List_Details.Tables(0).Rows(0).Item(feldname))
                F.List_Fields.Rows(j).Item("Text") = FieldText
            Else
                FieldText = CString(F.List_Fields.Rows(j).Item("Text"))
            End If
            ' Fields of other tables always show empty text; with ModeFromDS their stored Text is
            ' also set to "".
            If (Detail = False) Then FieldText = ""

            If (ctr IsNot Nothing AndAlso ctr.Length >= 1) Then
                For k As Integer = 0 To ctr.Length - 1
                    If (TypeOf (ctr(k)) Is TextBox) Then
                        Dim EC As TextBox = DirectCast(ctr(k), TextBox)
                        Dim Attribut As DataRow = EC.Tag
                        ' Text boxes whose Tag row is marked ERROR or SEARCH keep their current
                        ' text; the Tag must hold a DataRow.
                        If (CString(Attribut(W(2077))).ToUpper = "ERROR") Then Continue For
                        If (CString(Attribut(W(2077))).ToUpper = "SEARCH") Then Continue For
                        EC.Text = FieldText
                    End If

                    ' Abfragen nach dem Text ist erlaubt
                    If (TypeOf (ctr(k)) Is ComboBox) Then
                        Dim EC As ComboBox = DirectCast(ctr(k), ComboBox)
                        ' The raw value is shown first, then replaced by the first item whose
                        ' ExtractItem part 0 (separator "|") matches it case-insensitively, e.g.
                        ' value "ab" selects item "AB|Text".
                        EC.Text = FieldText
                        For i2 As Integer = 0 To EC.Items.Count - 1
                            Dim s As String = ExtractItem(0, CStr(EC.Items(i2)), "|", True)
                            If (s.ToLower = FieldText.ToLower) Then
                                EC.Text = CStr(EC.Items(i2))
                                Exit For
                            End If
                        Next
                    End If

                    If (TypeOf (ctr(k)) Is Label) Then
                        Dim EC As Label = DirectCast(ctr(k), Label)
                        EC.Text = FieldText
                    End If
                Next
            End If
        Next

        ModeFelderLeeren = False
        ModeShowMenus = True

    End Sub

    ''' <summary>
    ''' Grids named ERROR, SEARCH or DETAILS are skipped; each other entry requires an existing
    ''' DataGridView with a DataRow in its Tag.
    ''' </summary>
    Sub Form_BindGrids()
        ' Binden der Detail-Datensätze für ein Formular

        ' Gibt es eine entsprechende Tabelle
        If F.List_FormGrids Is Nothing Then Return

        For i1 As Integer = 0 To F.List_FormGrids.Rows.Count - 1
            Dim grdname As String = F.List_FormGrids.Rows(i1).Item("Tabellenname").ToString
            If (grdname.ToUpper = "ERROR") Then Continue For
            If (grdname.ToUpper = "SEARCH") Then Continue For
            If (grdname.ToUpper = "DETAILS") Then Continue For

            Dim ctr() As Control = Controls.Find(grdname, True)
            Dim gv As DataGridView = DirectCast(ctr(0), DataGridView)

            ' Table and parent names come from the grid's Tag row, not from the List_FormGrids row
            ' used to find the control.
            Dim d As DataRow = gv.Tag
            Dim tblname As String = d("Tabellenname").ToString
            Dim parentname As String = d("ParentTbl").ToString

            ' Gibt es eine hierarchische Verknüfung zu einem anderen Grid?
            Dim dr() As DataRow = F.List_FormGrids.Select("ParentTbl = '" & tblname & "'")

            ' Nein, wir binden dieses Grid direkt
            If (dr.Length = 0) Then
                ' A grid without children is bound directly only when its parent is the form;
                ' otherwise it is bound in its master's loop below.
                If (parentname = F.FrmName) Then
                    gv.DataSource = F.List_Details.Tables(tblname)
                End If
                dgv_FillRelatedComboBox(gv)

                ' Ja, wir brauchen ein paar Bindingsources
            Else
                AnzBindings += 1
                ReDim Preserve Bindings(AnzBindings - 1)
                Bindings(AnzBindings - 1) = New BindingSource()
                Bindings(AnzBindings - 1).DataSource = F.List_Details
                Bindings(AnzBindings - 1).DataMember = tblname
                gv.DataSource = Bindings(AnzBindings - 1)

                ' Bindings der untergeordeten DataSets
                Dim MasterBinding As Integer = AnzBindings - 1
                For i As Integer = 0 To dr.Length - 1
                    Dim ctr2() As Control = Controls.Find(dr(i).Item("Tabellenname").ToString, True)
                    ' Child entries without a matching control use no slot.
                    If (ctr2.Length > 0) Then
                        AnzBindings += 1
                        ReDim Preserve Bindings(AnzBindings - 1)
                        Dim SearchFieldname As String = tblname & "_" & ctr2(0).Name
                        Dim gv2 As DataGridView = DirectCast(ctr2(0), DataGridView)
                        Bindings(AnzBindings - 1) = New BindingSource()
                        Bindings(AnzBindings - 1).DataSource = Bindings(MasterBinding)
                        ' The member must name a relation of the master table, e.g. master ORDERS
                        ' and child grid POS give ORDERS_POS, so the child shows only rows of the
                        ' master's current row.
                        Bindings(AnzBindings - 1).DataMember = SearchFieldname
                        gv2.DataSource = Bindings(AnzBindings - 1)
                    End If
                Next

            End If
        Next i1
    End Sub

    ''' <summary>
    ''' The grid's same-named table is used unless the grid is called ERROR; if that leaves
    ''' ErrorList empty, a new table is made.
    ''' </summary>
    Private Sub Form_BindErrorList()
        ' Einbinden der Liste zur Fehlermeldung
        If (GridError IsNot Nothing) Then
            If (GridError.Name.ToUpper <> "ERROR") Then
                ErrorList = F.List_Details.Tables(GridError.Name)
            End If
        End If

        If (ErrorList Is Nothing) Then
            ErrorList = New DataTable
        End If

        ' Initialisierung
        If Not (ErrorList.Columns.Contains("Tabellenname")) Then
            ' The presence of Tabellenname alone is taken to mean that all five columns exist.
            ErrorList.Columns.Add("Tabellenname")
            ErrorList.Columns.Add("Feldname")
            ErrorList.Columns.Add("Zeile")
            ErrorList.Columns.Add("Code")
            ErrorList.Columns.Add("Fehlerbeschreibung")
        End If

        ' Anzeige initialisieren
        If (GridError IsNot Nothing) Then
            GridError.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
            GridError.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            ' The grid must already have five columns. For a width of 700 the columns get 70, 100,
            ' 40 and 100, and the description gets 700 - 310 - 60 = 330.
            GridError.Columns(0).Width = CInt(GridError.Width / 10)
            GridError.Columns(1).Width = CInt(GridError.Width / 7)
            GridError.Columns(2).Width = 40
            GridError.Columns(3).Width = 100
            GridError.Columns(4).Width = GridError.Width - GridError.Columns(0).Width - GridError.Columns(1).Width - GridError.Columns(2).Width - GridError.Columns(3).Width - 60
            GridError.DataSource = ErrorList
        End If

    End Sub

#End Region

#Region "Liste der Felder bearbeiten"

    ''' <summary>
    ''' A non-null control that is not a TextBox is cast to Label, so any other control type throws.
    ''' </summary>
    Private Function Field_GetAttr(ByVal c As Control) As DataRow
        If (c Is Nothing) Then Return Nothing

        If (TypeOf c Is TextBox) Then
            Return DirectCast(c, TextBox).Tag
        End If

        Return DirectCast(c, Label).Tag
    End Function

    ''' <summary>
    ''' Only LOCKED makes controls read-only; every other status unlocks them. Recursion enters only
    ''' tab pages, tab controls and tool strip containers and their panels. Controls named
    ''' EDITCONTROL keep their state.
    ''' </summary>
    Private Sub Form_SetControlAttr(ByVal Ctr As Control, ByRef Status As RECSTAT)
        Dim ok As Boolean = False
        If Status = RECSTAT.LOCKED Then ok = True

        For Each s As Control In Ctr.Controls
            If s.Name.ToUpper <> "EDITCONTROL" Then
                If TypeOf s Is TextBox Then DirectCast(s, TextBox).ReadOnly = ok
                If TypeOf s Is DataGridView Then
                    DirectCast(s, DataGridView).ReadOnly = ok
                    DirectCast(s, DataGridView).AllowUserToAddRows = Not ok
                    DirectCast(s, DataGridView).AllowUserToDeleteRows = Not ok
                End If
            End If
            If TypeOf s Is TabPage Or TypeOf s Is TabControl Or TypeOf s Is ToolStripContentPanel Or TypeOf s Is ToolStripContainer Then
                Form_SetControlAttr(s, Status)
            End If
        Next
    End Sub

    Private Sub Field_Fill(ByVal s As String)

        ' Nothing is written unless the cursor is in a field; Field_Akt must then hold a control
        ' whose Tag has FieldIndex.
        If Not CursorInField Then Return

        Dim c As DataRow = Field_Akt.Tag

        Dim iIndex As Integer = CInteger(c("FieldIndex"))
        F.List_Fields.Rows(iIndex).Item("Text") = s.TrimEnd

        Dim Boxes() As Control = Controls.Find(Field_Akt.Name, True)
        ' The control is updated only when exactly one control carries that name; the field list
        ' row is written regardless.
        If Boxes.Length = 1 Then
            Boxes(0).Focus()
            Boxes(0).Text = s.TrimEnd
        End If

        ControlMenuItemsStatus()

        ' The flag and the list box are both hidden so they stay in step.
        LBVisible = False
        LB.Visible = False
    End Sub


#End Region

#Region "Events"

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub EditControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub EditControl_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Only records that a key was typed; the flag is read elsewhere.
        KeyPressed = True
    End Sub

    Private Sub EditControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim mode = Key_GetMode(sender, e)
        ' The key mode goes to Field_GotoNext without a target control.
        Field_GotoNext(Nothing, mode)
    End Sub

    Private Sub EditControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Formulas are recalculated on every focus loss of the edit control.
        F.CalcFormulas()
    End Sub

#End Region

    Private Sub ListBox_Click(sender As Object, e As EventArgs)
        Dim lb As ListBox = CType(sender, ListBox)

        ' The list box must be bound to rows; column 0 of the selected row is the value written to
        ' the field.
        Dim rowView As DataRowView = DirectCast(lb.SelectedItem, DataRowView)
        If rowView Is Nothing Then Exit Sub
        Field_Fill(rowView.Row(0).ToString)
        ' The field is filled first, so the filtered load and the change check see the new value.
        If FilterMode Then LoadFilteredRecord()
        F.ZuSpeichern = DataSet_Changed()
        ControlMenuItemsStatus()
    End Sub

    Private Sub ListBox_KeyDown(sender As Object, e As KeyEventArgs)
        If (e.KeyCode = Keys.Enter) Then
            Dim lb As ListBox = CType(sender, ListBox)
            Dim rowView As DataRowView = DirectCast(lb.SelectedItem, DataRowView)
            ' Enter repeats the click path only when an item is selected.
            If rowView IsNot Nothing Then ListBox_Click(sender, e)
        End If
    End Sub

End Class
