' Runs a docked search and data-entry form whose text boxes and tab pages carry DataRow field
' definitions in their Tag. FilterRecords walks the rows of F.List_Fields and turns each filled
' text box into a LIKE condition through SucheAusfuehren. It then either queries the table named
' by F.FrmName or filters a DataTable that is already loaded. The lookup routines build
' COMRessource arrays, show a WinDialog and copy the chosen values back into form controls or the
' current grid row. The shared fields Field_Akt, DataGridView_Akt and CursorInField decide whether
' help, calendar and calculator act on a text box or on the current grid cell.
Imports System
Imports System.IO
Imports System.Windows
Imports System.Runtime.InteropServices
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMUpd
Imports GarlaVex.COMEncrypt
Imports iTextSharp.text
Imports iTextSharp.text.pdf


Partial Public Class WinFormular : Inherits WeifenLuo.WinFormsUI.DockContent
    ''' <summary>
    ''' Passed to OEM_WinInfoCount and used as the owner when Call_Help shows a new help window.
    ''' </summary>
    Public _Container As Object
    ''' <summary>
    ''' Holds the help window between calls; Nothing means no help is shown, and Call_Help uses it
    ''' to toggle the window open or closed.
    ''' </summary>
    Private InfoFenster As WinInfo

    ''' <summary>
    ''' Copied onto each new help window that Call_Help creates.
    ''' </summary>
    Public Bezugsnummer As String

    ''' <summary>
    ''' CountRecs changes only on a ShowAll pass of FilterRecords; FilteredRecs follows every
    ''' executed query, and SelectedRecs is only ever reset to 0 there.
    ''' </summary>
    Private CountRecs As Long       'Anzahl Recs insgesamt
    Private FilteredRecs As Long    'Anzahl der gefilterten Recs
    Private SelectedRecs As Long    'Anzahl der markierten Recs
    ''' <summary>
    ''' Element i belongs to row i of F.List_Fields and is passed ByRef to SucheAusfuehren, so the
    ''' array must hold at least as many elements as there are field rows.
    ''' </summary>
    Private SearchVarsTextBox() As String 'Suchvariablen (aus dem Textbox-Tag)
    ''' <summary>
    ''' Set only when FilterRecords loads rows from the database, not when it filters an existing
    ''' table.
    ''' </summary>
    Private dtAlleRecs As DataTable 'Datatable aller zur öffnung vorhandenen Records
    ''' <summary>
    ''' Loops run 0 to MaxContainerID: pass 0 covers controls placed directly on Panel1, and pass i
    ''' covers tab pages whose Tag row holds the value i.
    ''' </summary>
    Private MaxContainerID As Integer 'Anzahl der Reiter auf dem Form
    ''' <summary>
    ''' Passed to mmToPixX in Field_GetBounds together with F.Zoom.
    ''' </summary>
    Private g As Graphics 'Grafikobjekt (je Form)

    ''' <summary>
    ''' Its Tag is cast to a DataRow by the lookup, help and calendar routines, so it must hold the
    ''' field's definition row.
    ''' </summary>
    Private Field_Akt As TextBox
    Private DataGridView_Akt As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A value of 0 or less turns off the truncation in EditControl_KeyUp.
    ''' </summary>
    Private MaxLength_Akt As Integer

    ''' <summary>
    ''' True routes help, calendar and calculator to Field_Akt, and False routes them to the current
    ''' grid cell; Call_GetValidCodeField does nothing while it is False.
    ''' </summary>
    Private CursorInField As Boolean

    ''' <summary>
    ''' Ress_allitems serves the All case of Call_GetValidCodeField, and Ress_spur is the only
    ''' source offered by Call_GetSpurCodes.
    ''' </summary>
    Private Ress_allitems As COMRessource
    Private Ress_spur As COMRessource
    Private Panel1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Set after every lookup dialog in Call_GetValidCodeField, whether or not the user accepted a
    ''' value.
    ''' </summary>
    Private RessourceGeladen As Boolean

    ''' <summary>
    ''' FeldVorher keeps the pattern from the previous search, and every filled field adds its
    ''' pattern to WhereBed. For example, "Mei" with LikeCharHinten "%" gives "Mei%".
    ''' </summary>
    Private Sub SucheAusfuehren(ByRef Ausfuehren As Boolean, ByRef WhereBed As String, ByVal FeldName As String, ByVal FeldAktuell As String, ByRef FeldVorher As String, ByVal LikeCharVorn As String, ByVal LikeCharHinten As String)
        ' The old pattern is kept so the change test below can compare it with the new pattern
        ' after FeldVorher has been overwritten.
        Dim FeldVorher_Temp As String
        FeldVorher_Temp = FeldVorher

        FeldVorher = LikeCharVorn & FeldAktuell & LikeCharHinten
        ' Clearing a field counts as a change only if it had a pattern before, because VB compares
        ' Nothing and "" as equal; two empty passes in a row trigger nothing.
        If FeldAktuell = "" Then FeldVorher = vbNullString
        ' The Or keeps Ausfuehren True once any earlier field has changed.
        Ausfuehren = Ausfuehren Or (FeldVorher_Temp <> FeldVorher)

        ' An empty pattern adds no condition, so blank fields do not restrict the query.
        If FeldVorher <> "" Then _
            SQL_MakeWherePartStringText(WhereBed, FeldName, FeldVorher)

    End Sub

    ''' <summary>
    ''' Returns dt untouched when no search field changed and neither ShowAll nor Refresh is set;
    ''' otherwise it reloads or refilters the rows and updates the counters.
    ''' </summary>
    Private Function FilterRecords(ByVal ShowAll As Boolean, ByVal Refresh As Boolean, ByVal dt As DataTable) As DataTable
        'Such-Where-Befehl bauen wenn Such-Variablen sich veraendert haben
        Dim sql As String = ""
        Dim WhereBed As String = ""
        Dim Ausfuehren As Boolean = False
        ' ShowAll forces execution even when every field still matches its previous pattern.
        If ShowAll Then Ausfuehren = True

        Dim ctrl As Control
        Dim s As String
        ' Only text boxes contribute criteria; each call updates SearchVarsTextBox(i) in place, so
        ' the next call sees this pattern as the previous one.
        For i As Integer = 0 To F.List_Fields.Rows.Count - 1
            s = (F.List_Fields.Rows(i).Item(W(2032)))
            ctrl = rtb_Find(s)
            If TypeOf ctrl Is TextBox Then SucheAusfuehren(Ausfuehren, WhereBed, s, ctrl.Text, SearchVarsTextBox(i), "", "%")
        Next

        ' With no filled fields WhereBed stays empty, and the query returns every record of the
        ' table.
        sql = "SELECT * FROM " & F.FrmName
        If WhereBed <> "" Then sql = sql & " WHERE " & WhereBed

        If Ausfuehren Or Refresh Then
            If dt Is Nothing Then
                Dim conn As Type_Conn = Nothing
                Using DB_Open(0, True, conn)
                    dt = Table_Select(conn, sql)
                    dtAlleRecs = dt
                End Using
            Else
                ' When a table is passed in, the same WhereBed filters it in memory instead of
                ' going back to the database.
                dt = DataTable_Select(dt, Nothing, WhereBed, "", False)
            End If

            If dt IsNot Nothing Then
                ' Only a ShowAll pass sets the total count, so a filtered pass leaves CountRecs at
                ' its last full value.
                If ShowAll Then
                    CountRecs = dt.Rows.Count
                    FilteredRecs = CountRecs
                Else
                    FilteredRecs = dt.Rows.Count
                End If
            Else
                ' A Nothing result zeros the filtered and selected counts but keeps CountRecs.
                FilteredRecs = 0
                SelectedRecs = 0
            End If
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Both arrays are reset to Nothing first. Every SEARCH-tagged text box adds its name and tab
    ''' index to FieldList, blank or not, but only non-blank boxes add a LIKE criterion to wh; for
    ''' example, typing "12" gives "12%".
    ''' </summary>
    Private Sub Form_GetSearchCrit(ByRef wh() As Type_FldVal, ByRef FieldList() As Type_FldVal)
        wh = Nothing
        FieldList = Nothing

        ' Every text box on Panel1 and every tab page must carry a DataRow Tag, since indexing a
        ' Nothing tag would throw.
        For i As Integer = 0 To MaxContainerID
            If i = 0 Then
                For Each ctrl As Control In Panel1.Controls
                    If TypeOf ctrl Is TextBox Then
                        If CType(ctrl.Tag, DataRow)(W(2077)) = "SEARCH" Then
                            ' Blank input is tested after trimming, but the text is appended
                            ' untrimmed, so surrounding spaces stay in the pattern.
                            If ctrl.Text.Trim <> "" Then TypeFldVal_Set(wh, CType(ctrl.Tag, DataRow)(W(2032)), ctrl.Text & "%", W(7000), "LIKE")
                            TypeFldVal_Set(FieldList, ctrl.Name, ctrl.TabIndex)
                        End If
                    End If
                Next
            Else
                For Each ctrl2 As Control In Panel1.Controls
                    If TypeOf ctrl2 Is TabControl Then
                        For Each ctrl3 As Control In ctrl2.Controls
                            If TypeOf ctrl3 Is TabPage AndAlso CLong(CType(ctrl3.Tag, DataRow)(W(2006))) = i Then
                                For Each ctrl4 As Control In ctrl3.Controls
                                    If TypeOf ctrl4 Is TextBox Then
                                        If CType(ctrl4.Tag, DataRow)(W(2077)) = "SEARCH" Then
                                            If ctrl4.Text.Trim <> "" Then TypeFldVal_Set(wh, CType(ctrl4.Tag, DataRow)(W(2032)), ctrl4.Text & "%", W(7000), "LIKE")
                                            TypeFldVal_Set(FieldList, ctrl4.Name, ctrl4.TabIndex)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recolours text boxes and combo boxes through Field_SetColor unless SetTabStopOnly is set. It
    ''' walks the same containers as Form_GetSearchCrit and leaves TabStop switched on for the
    ''' controls it visits.
    ''' </summary>
    Private Sub Form_SetFieldMode(ByVal SetTabStopOnly As Boolean)
        For i As Integer = 0 To MaxContainerID
            If i = 0 Then
                ' On Panel1, TabStop is first switched off for all children and later switched
                ' back on, so every direct child ends with TabStop True.
                For Each ctrl As Control In Panel1.Controls
                    ctrl.TabStop = False
                Next
                For Each ctrl As Control In Panel1.Controls
                    If (TypeOf ctrl Is TextBox) Or (TypeOf ctrl Is ComboBox) Then
                        ' Only controls whose Tag is a DataRow are coloured; other text boxes and
                        ' combo boxes are left as they are.
                        If Not SetTabStopOnly Then If TypeOf (ctrl.Tag) Is DataRow Then Field_SetColor(ctrl, ctrl.Tag)
                    End If
                Next
                For Each ctrl As Control In Panel1.Controls
                    ctrl.TabStop = True
                Next
            Else
                For Each ctrl2 As Control In Panel1.Controls
                    If TypeOf ctrl2 Is TabControl Then
                        For Each ctrl3 As Control In ctrl2.Controls
                            If TypeOf ctrl3 Is TabPage AndAlso CLong(CType(ctrl3.Tag, DataRow)(W(2006))) = i Then
                                For Each ctrl4 As Control In ctrl3.Controls
                                    If (TypeOf ctrl4 Is TextBox) Or (TypeOf ctrl4 Is ComboBox) Then
                                        If Not SetTabStopOnly Then If TypeOf (ctrl4.Tag) Is DataRow Then Field_SetColor(ctrl4, ctrl4.Tag)
                                    End If
                                    ' Sets TabStop for every control on the page, and this runs
                                    ' once for each control, with the same end state each time.
                                    For Each ctrl5 As Control In ctrl3.Controls
                                        ctrl5.TabStop = True
                                    Next
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' If no info window is counted, the stale reference is dropped; otherwise the open window's
    ''' document is blanked, and any failure while doing so is ignored.
    ''' </summary>
    Private Sub Field_InfoHide()
        Dim InfoWin As WinInfo = Nothing

        If OEM_WinInfoCount(_Container, InfoWin) = 0 Then
            InfoFenster = Nothing
        Else
            If InfoFenster Is Nothing Then Exit Sub
            Try
                InfoFenster.WebBrowser1.DocumentStream = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' The IDs "" and "0" both mean no help. Otherwise the first row of glb_Par.help.dthelp with a
    ''' matching ID supplies the Plaintext column, and a missing row gives "".
    ''' </summary>
    Private Function Field_GetHelpPlainText(ByVal HelpID As String) As String
        If HelpID = "" Then Return ""
        If HelpID = "0" Then Return ""

        Dim rows() As DataRow

        ' The ID is placed between single quotes inside a DataTable filter expression.
        rows = glb_Par.help.dthelp.Select("ID = '" & HelpID.ToString & "'")

        If rows.Length = 0 Then Return ""
        Return CString(rows(0).Item("Plaintext"))
    End Function

    ''' <summary>
    ''' Acts only while a help window is open; it needs exactly one matching help row, and zero or
    ''' several matches clear the window instead. Every exception is swallowed.
    ''' </summary>
    Private Sub Field_InfoShow(ByVal HelpID As String)
        Try
            If InfoFenster Is Nothing Then Exit Sub

            Dim rows() As DataRow

            rows = glb_Par.help.dthelp.Select("ID = '" & HelpID.ToString & "'")

            With glb_Par.help.dthelp
                If rows.Length = 1 Then

                    Dim RTF As String = CString(rows(0).Item("Hilfetext"))
                    ' The stream holds the help text as UTF-16 bytes after their byte order mark.
                    Dim byteArray As Byte() = System.Text.Encoding.Unicode.GetPreamble().Concat(System.Text.Encoding.Unicode.GetBytes(RTF)).ToArray()

                    ' The stream is handed to the browser control and is not disposed here.
                    Dim HelpStream As New MemoryStream(byteArray)
                    Dim i As Boolean = InfoFenster.IsAccessible
                    If Not InfoFenster Is Nothing Then _
                        InfoFenster.WebBrowser1.DocumentStream = HelpStream

                Else : Field_InfoHide()
                End If

            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves the grid cursor one column to the right in the same row and wraps to column 0. For
    ''' example, with 5 columns and current index 3, Col becomes 4, which is &gt;= 4, so the cursor
    ''' goes to column 0.
    ''' </summary>
    Private Sub GotoNextGridCell()
        If DataGridView_Akt Is Nothing Then Exit Sub
        If DataGridView_Akt.CurrentCell Is Nothing Then Exit Sub

        Dim Col As Integer = DataGridView_Akt.CurrentCell.ColumnIndex + 1
        Dim Row As Integer = DataGridView_Akt.CurrentCell.RowIndex

        If Col >= DataGridView_Akt.Columns.Count - 1 Then Col = 0

        DataGridView_Akt.CurrentCell = DataGridView_Akt.Rows(Row).Cells(Col)
    End Sub

    Private KeyPressed As Boolean
    ''' <summary>
    ''' Reads the field definition of the current grid column. Once the edited text reaches
    ''' MaxLength_Akt it cuts the text to that length and moves to the next cell; for example, a
    ''' limit of 4 turns "12345" into "1234".
    ''' </summary>
    Private Sub EditControl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If KeyPressed = False Then
            Exit Sub
        End If
        If DataGridView_Akt Is Nothing Then Exit Sub

        Dim ctrl As Control = sender
        Dim FeldName As String = DataGridView_Akt.Columns(DataGridView_Akt.CurrentCell.ColumnIndex).Name
        Dim Row() As DataRow = F.List_Fields.Select("Feldname = '" & FeldName & "'")

        If Row.Length = 1 Then
            Dim Suche As String = CString(Row(0).Item(W(2077)))
            Dim Varname As String = CString(Row(0).Item(W(2046)))
            Dim Schriftart As Long = CLong(Row(0).Item("Schriftart"))
            Dim FldAttr As Type_FieldAttr

            ' A field with no search value skips the attribute lookup and goes straight to the
            ' length check.
            If Suche = "" Then GoTo DoNotListenForThisField


            Call Format_GetAttr(F, Varname, Schriftart, Suche, FldAttr)

            Select Case CInteger(e.KeyCode)
                Case Keys.D0
                Case Keys.D9
                Case Keys.Oemcomma
            End Select
        End If

DoNotListenForThisField:
        ' The length check runs whether or not a matching field row was found.
        If ((ctrl.Text.Length >= MaxLength_Akt) And (MaxLength_Akt > 0)) Then
            ctrl.Text = ctrl.Text.Substring(0, MaxLength_Akt)
            Call GotoNextGridCell()
            KeyPressed = False
        End If
    End Sub

    ''' <summary>
    ''' Bounds are inclusive, so (5,5) lies inside (0,0)-(5,5); with x1 &gt; x2 or y1 &gt; y2 the
    ''' result is always False.
    ''' </summary>
    Public Function Pixel_InFrame(ByVal x As Double, ByVal y As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Boolean
        Return ((x >= x1) And (x <= x2) And (y >= y1) And (y <= y2))
    End Function

    ''' <summary>
    ''' Copies dialog results into controls found by name anywhere in the control tree, and only
    ''' when exactly one control matches. The name "*" stands for the current field Field_Akt and is
    ''' written only when Err is False.
    ''' </summary>
    Private Sub FillRessFields(ByVal Err As Boolean, ByVal RessFelder() As Type_RessourceFelder)
        If RessFelder Is Nothing Then Exit Sub

        Dim FeldName As String
        Dim ctrl() As Control
        Dim DR As DataRow
        Dim s As String, i As Integer

        For ii As Integer = 0 To RessFelder.Length - 1
            FeldName = RessFelder(ii).FeldnameFormular
            If FeldName = "*" Then
                If Err = False Then Field_Akt.Text = RessFelder(ii).FeldInhalt
                Continue For
            End If
            ctrl = Me.Controls.Find(FeldName, True)

            If ctrl.Length = 1 Then
                ' Named controls get the value with trailing spaces removed, while the "*" path
                ' writes it unchanged.
                ctrl(0).Text = RessFelder(ii).FeldInhalt.TrimEnd

                ' The found control's Tag must be a DataRow; when GridVerweis is empty, the text
                ' is also written to the F.List_Fields row at FieldIndex before Field_FillGroup
                ' runs.
                DR = ctrl(0).Tag

                s = CString(DR("GridVerweis"))
                If s = "" Then
                    i = CInteger(DR("FieldIndex"))
                    F.List_Fields.Rows(i)("Text") = ctrl(0).Text
                    Field_FillGroup(DR)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the field's flags through F.Field_GetRessCode and stops if AllowDialog is False
    ''' afterwards. Otherwise it offers Ress_spur alone in a dialog and fills the form from the
    ''' result.
    ''' </summary>
    Private Sub Call_GetSpurCodes()
        Dim RessCode As String
        Dim CanFilter, CanExec, InsertOnValueChange, UseDefaultValue, AllowDialog As Boolean
        Dim DR As DataRow
        Dim RessFelder() As Type_RessourceFelder
        CanFilter = True : InsertOnValueChange = True : CanExec = True : UseDefaultValue = True : AllowDialog = True
        DR = Field_Akt.Tag
        RessCode = F.Field_GetRessCode(DR, CanFilter, InsertOnValueChange, CanExec, UseDefaultValue, AllowDialog, Nothing)
        If AllowDialog = False Then Exit Sub
        Dim dlg As New WinDialog
        RessFelder = dlg.dgv_Dialog(New COMRessource() {Ress_spur}, "", False)
        FillRessFields(False, RessFelder)
    End Sub

    ''' <summary>
    ''' Row i of dt_searchfields names a form text box whose current text becomes the default value
    ''' of search field i. The table therefore needs at least as many rows as ResSuchfelder has
    ''' entries.
    ''' </summary>
    Private Sub Ress_FillDefaultVals(ByRef Ress As COMRessource)
        If Ress Is Nothing Then Exit Sub
        If Ress.ResSuchfelder Is Nothing Then Exit Sub

        Dim s As String
        Dim ctrl As Control

        For i As Integer = 0 To Ress.ResSuchfelder.Length - 1
            s = CString(Ress.dt_searchfields.Rows(i).Item("FeldnameWert"))
            If s <> "" Then
                ctrl = rtb_Find(s)
                If ctrl IsNot Nothing Then If TypeOf ctrl Is TextBox Then Ress.ResSuchfelder(i).FeldwertFormular = ctrl.Text
            End If
        Next
    End Sub

    ''' <summary>
    ''' With All set, only Ress_allitems is offered. Otherwise RessCodeExtern, when given, replaces
    ''' the field's own codes; for example, "akauftrag;tpauftrag" builds two resources, each
    ''' prefilled by Ress_FillDefaultVals.
    ''' </summary>
    Private Sub Call_GetValidCodeField(ByVal All As Boolean, ByVal RessCodeExtern As String)
        'RessCodeExtern : z.B. "akauftrag;tpauftrag"  Oder: Nothing  (dann werden die gültigen Codes aus dem Vorlagenfeld gelesen)

        If Not CursorInField Then Exit Sub

        Dim RessCode As String
        Dim CanFilter, CanExec, InsertOnValueChange, UseDefaultValue, AllowDialog As Boolean
        Dim DR As DataRow
        Dim RessFelder() As Type_RessourceFelder
        Dim Ress As COMRessource
        Dim ResArray() As COMRessource
        CanFilter = True : InsertOnValueChange = True : CanExec = True : UseDefaultValue = True : AllowDialog = True

        DR = Field_Akt.Tag
        RessCode = F.Field_GetRessCode(DR, CanFilter, InsertOnValueChange, CanExec, UseDefaultValue, AllowDialog, Nothing)

        If All Then
            Ress = Ress_allitems
            ReDim ResArray(0)
            ResArray(0) = Ress
        Else
            If RessCodeExtern IsNot Nothing Then RessCode = CString(RessCodeExtern)

            ' Split always returns at least one element, so an empty code still yields a
            ' one-element array holding "".
            Dim RessCodeArray() As String = RessCode.Split(";")
            Dim c As Integer = RessCodeArray.Length
            ReDim ResArray(c - 1)

            For ii As Integer = 0 To c - 1
                Ress = GetRessource(RessCodeArray(ii), False)
                Ress_FillDefaultVals(Ress)
                ResArray(ii) = Ress
            Next
        End If

        Dim dlg As New WinDialog
        RessFelder = dlg.dgv_Dialog(ResArray, "", False)
        ' Only result code 900 copies the chosen values; for other results the two flags below are
        ' still set.
        If dlg.Result = 900 Then
            FillRessFields(False, RessFelder)
        End If
        RessourceGeladen = True
        ' The save flag is recomputed from DataSet_Changed after each dialog, whether or not
        ' anything was filled.
        F.ZuSpeichern = DataSet_Changed()

    End Sub

    ''' <summary>
    ''' The grid counterpart of Call_GetValidCodeField. It needs exactly one field row for the
    ''' current column and writes the values into the current row by column name; "*" maps to the
    ''' current column, and names with no matching column are skipped.
    ''' </summary>
    Private Sub Call_GetValidCodeGrid()
        If DataGridView_Akt Is Nothing Then Exit Sub

        Dim FeldName As String
        Dim DR() As DataRow

        FeldName = DataGridView_Akt.Columns(DataGridView_Akt.CurrentCell.ColumnIndex).Name
        DR = F.List_Fields.Select("Feldname = '" & FeldName & "'")

        If DR.Length = 1 Then

            Dim RessCode As String
            Dim CanFilter, InsertOnValueChange, CanExec, UseDefaultValue, AllowDialog As Boolean
            Dim RessFelder() As Type_RessourceFelder
            Dim Ress As COMRessource
            Dim ResArray() As COMRessource
            Dim AktRow As Integer
            CanFilter = True : InsertOnValueChange = True : CanExec = True : UseDefaultValue = True : AllowDialog = True
            RessCode = F.Field_GetRessCode(DR(0), CanFilter, InsertOnValueChange, CanExec, UseDefaultValue, AllowDialog, Nothing)

            Dim RessCodeArray() As String = RessCode.Split(";")
            Dim c As Integer = RessCodeArray.Length
            ReDim ResArray(c - 1)

            For i As Integer = 0 To c - 1
                Ress = GetRessource(RessCodeArray(i), False)
                Ress_FillDefaultVals(Ress)
                ResArray(i) = Ress
            Next


            Dim dlg As New WinDialog
            RessFelder = dlg.dgv_Dialog(ResArray, "", False)


            ' Only a Nothing result is skipped here; the dialog's Result code is not checked.
            If RessFelder IsNot Nothing Then
                AktRow = DataGridView_Akt.CurrentRow.Index
                Dim FeldNameFormular As String
                For i As Integer = 0 To RessFelder.Length - 1
                    FeldNameFormular = RessFelder(i).FeldnameFormular
                    If FeldNameFormular = "*" Then
                        FeldNameFormular = FeldName
                    End If
                    If DataGridView_Akt.Columns.Contains(FeldNameFormular) = True Then
                        DataGridView_Akt.Rows(AktRow).Cells(FeldNameFormular).Value = RessFelder(i).FeldInhalt
                    End If

                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' Toggles help. If no window is open, it reuses the info window that OEM_WinInfoCount reports,
    ''' or else creates one docked at the bottom. It then shows the Hilfecode1 help of the current
    ''' field or grid column; if a window is open, it closes it.
    ''' </summary>
    Private Sub Call_Help()
        If InfoFenster Is Nothing Then
            Dim InfoWin As WinInfo = Nothing
            If OEM_WinInfoCount(_Container, InfoWin) = 0 Then
                InfoFenster = New WinInfo
                InfoFenster.Bezugsnummer = Bezugsnummer
                InfoFenster._container = _Container

                InfoFenster.ShowHint = WeifenLuo.WinFormsUI.DockState.DockBottom
                InfoFenster.Show(_Container)
            Else
                InfoFenster = InfoWin
            End If


            If CursorInField Then
                If Field_Akt IsNot Nothing Then
                    Dim r As DataRow = Field_Akt.Tag
                    Field_InfoShow(CString(r("Hilfecode1")))
                End If
            ElseIf DataGridView_Akt IsNot Nothing AndAlso DataGridView_Akt.CurrentCell IsNot Nothing Then
                Dim FeldName As String = DataGridView_Akt.Columns(DataGridView_Akt.CurrentCell.ColumnIndex).Name
                Dim Row() As DataRow = F.List_Fields.Select("Feldname = '" & FeldName & "'")
                If Row.Length > 0 Then Field_InfoShow(CString(Row(0).Item("Hilfecode1")))
            End If

        Else
            InfoFenster.Close()
            InfoFenster = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The popup is placed at the form's Left and Top, plus the field's offsets when the cursor is
    ''' in a field. Field text that is not a date starts the calendar empty.
    ''' </summary>
    Private Sub Call_Calendar()
        Dim tx1 As Integer = Left
        Dim ty1 As Integer = Top
        Dim Value As String
        Dim Feldart, WertA, FormatA As String
        WertA = ""
        If CursorInField Then
            tx1 = tx1 + Field_Akt.Left
            ty1 = ty1 + Field_Akt.Top
            WertA = Field_Akt.Text
            If Not (IsDate(WertA)) Then WertA = ""
            Dim dr As DataRow = Field_Akt.Tag
            Feldart = CString(dr("Feldart"))
        Else
            Dim FeldName As String = DataGridView_Akt.Columns(DataGridView_Akt.CurrentCell.ColumnIndex).Name
            Dim Row() As DataRow = F.List_Fields.Select("Feldname = '" & FeldName & "'")
            Feldart = ""
            If Row.Length > 0 Then
                Feldart = CString(Row(0).Item("Feldart"))
            End If
        End If

        FormatA = ""
        ' Fields of type "D" ask for the compact format yyyyMMddHHmm and keep whatever value comes
        ' back.
        If Feldart = "D" Then FormatA = "yyyyMMddHHmm"

        Dim C As New WINFormCalendar

        Value = C.GetDate("DATETIME", tx1, ty1, WertA, FormatA)

        ' For other field types, a returned value that is not a date becomes "", so the target is
        ' cleared rather than given invalid text.
        If Feldart <> "D" And Not (IsDate(Value)) Then Value = ""

        If CursorInField Then
            Field_Akt.Text = Value
        Else
            DataGridView_Akt.CurrentCell.Value = Value
        End If
    End Sub

    ''' <summary>
    ''' Opens the calculator with the current number and writes the result back only if it is
    ''' numeric; in a text field, focus then moves on to the next field.
    ''' </summary>
    Private Sub Call_Calculator()
        Dim tx1, ty1 As Integer
        Dim Value As String
        Dim WertA As Double
        tx1 = Left
        ty1 = Top
        If CursorInField Then
            WertA = CDouble(Field_Akt.Text)
            tx1 = tx1 + Field_Akt.Left
            ty1 = ty1 + Field_Akt.Top
        Else
            WertA = CDouble(DataGridView_Akt.CurrentCell.Value)
        End If

        Dim C As New WINFormCalc

        Value = C.GetNumber(WertA, 2, tx1, ty1)


        If IsNumeric(Value) Then
            If CursorInField Then
                Field_Akt.Text = Value
                Field_GotoNext(Field_Akt, FIELDNEXT.NextField)
            Else
                DataGridView_Akt.CurrentCell.Value = Value
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cached lookup table; while it is Nothing, GetAllEntriesAkt returns Nothing.
    ''' </summary>
    Private AllEntriesAkt As DataTable

    ''' <summary>
    ''' Filters the cached table by a prefix match on its first column; for example, s = "Ab" gives
    ''' the condition LIKE "Ab%".
    ''' </summary>
    Private Function GetAllEntriesAkt(ByVal s As String) As DataTable
        If AllEntriesAkt Is Nothing Then Return AllEntriesAkt

        Dim scol As String = AllEntriesAkt.Columns(0).ColumnName

        Dim u() As Type_FldVal = Nothing


        TypeFldVal_Set(u, scol, s & "%", W(7000), "LIKE")

        Return DataTable_Select(AllEntriesAkt, Nothing, u, Nothing, True)
    End Function

    ''' <summary>
    ''' Converts the millimetre columns X1, Y1, Länge and Höhe to pixels with g and F.Zoom; all four
    ''' values go through mmToPixX.
    ''' </summary>
    Private Function Field_GetBounds(ByVal r As DataRow) As System.Drawing.Rectangle
        Dim X1, Y1, W1, H1 As Single

        X1 = CSng(r("X1"))
        Y1 = CSng(r("Y1"))
        W1 = CSng(r("Länge"))
        H1 = CSng(r("Höhe"))

        Return New System.Drawing.Rectangle(mmToPixX(X1, g, F.Zoom), mmToPixX(Y1, g, F.Zoom), mmToPixX(W1, g, F.Zoom), mmToPixX(H1, g, F.Zoom))
    End Function

    ''' <summary>
    ''' A blank path opens a save dialog that loops: for an existing file, No reopens the dialog,
    ''' while Cancel, or cancelling the dialog, leaves without writing. The chosen or given path
    ''' then goes to F.Form_WriteXML.
    ''' </summary>
    Public Sub Form_SaveAsXML(ByVal Path As String)
        If Path.Trim = String.Empty Then
            Dim Yes As Boolean = True
            Dim s As New SaveFileDialog

            s.Filter = "PriraLio-Textdateien|*.xml"
            s.FilterIndex = 0

            Do
                If s.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Yes = True
                    If File_Exists(s.FileName) Then
                        Select Case ShowMessage("Ein Datei namens '" & s.FileName & "' ist bereits vorhanden, überschreiben ?", MsgBoxStyle.YesNoCancel, "")
                            Case MsgBoxResult.Yes
                                Yes = True
                            Case MsgBoxResult.No
                                Yes = False
                            Case MsgBoxResult.Cancel
                                Exit Sub

                        End Select

                    End If
                Else
                    Exit Sub
                End If
            Loop Until Yes = True
            If s.FileName = String.Empty Then Exit Sub
            Path = s.FileName
        End If

        F.Form_WriteXML(Path)
    End Sub

    Private Sub Form_AutoSaveLoadIDs(ByVal AutoSaveID As Object)
    End Sub

End Class
