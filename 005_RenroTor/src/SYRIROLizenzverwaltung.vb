' Lets a user review, create, copy and send a partner's licenses in three grids: the partner's
' contacts, the licenses being edited and a module catalogue read from ASP_Artikel. The owner
' calls BearbeiteLizenzen to fill the contact and license grids and to take a snapshot, and the
' Load event then runs Init, which loads the modules, marks the first license's modules and builds
' the menu. LizenzIndex tracks the current license row, so clicks in the module grid rewrite that
' row's module string. Which modules are selected is stored only as the background color of module
' cell 3, which MakeLizenzString and Markieren translate to and from text such as "ABC(30), XYZ".
' Call_Fkt dispatches menu IDs, and IDs 4300, 4305 and 4306 hand LizenzenNachher to
' Partner_SendLicence.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Public Class SYRIROLizenzverwaltung
    Public _Container As Object
    Public InfoFensterKunden As SYRIROWinInfo
    Public InfoFenster As WinInfo
    ''' <summary>
    ''' Passed as the third argument of Partner_SendLicence in Call_Fkt. Nothing in this class
    ''' assigns it, so the owner must set it.
    ''' </summary>
    Public PartnerNr As String
    Public Firma As String
    Public FirmaNr As String
    ''' <summary>
    ''' Created in Init. ControlMenuItems returns early while it is Nothing, so grid events raised
    ''' before Load leave the menu untouched.
    ''' </summary>
    Private mnu As WINMenu
    ''' <summary>
    ''' The company fields are copied from the BearbeiteLizenzen arguments and forwarded unchanged
    ''' to Partner_SendLicence.
    ''' </summary>
    Private FirmenName As String
    Private FirmenNummer As String
    Private FirmenZusatz As String
    Private FirmenPLZ As String
    Private FirmenOrt As String
    Private FirmenStrasse As String
    Private EMailAddy As String = ""
    Private LizenzNummer As String = ""
    ''' <summary>
    ''' Row index in dgvAlleLizenzen of the current license, kept by SelectionChanged.
    ''' dgvModule_CellClick writes the module string into this row.
    ''' </summary>
    Private LizenzIndex As Integer = 0
    ''' <summary>
    ''' Snapshot taken at the end of BearbeiteLizenzen. LizenzenNachher starts as the same object
    ''' and is rebuilt from the grid each time LizenzenZuAendern runs, so Call_Fkt sends whatever
    ''' the last ControlMenuItems run left in it.
    ''' </summary>
    Private LizenzenVorher As DataTable
    Private LizenzenNachher As DataTable
    ''' <summary>
    ''' Returns True when any license row has a non-empty Action cell. As a side effect it refreshes
    ''' LizenzenNachher from the grid.
    ''' </summary>
    Private Function LizenzenZuAendern() As Boolean

        ' Both tables stay Nothing until BearbeiteLizenzen runs, so before that the send item
        ' stays grayed and LizenzenNachher is not rebuilt.
        If LizenzenVorher Is Nothing Then Return False
        If LizenzenNachher Is Nothing Then Return False

        Dim strModule As String
        Dim strLizNr As String
        Dim R() As DataRow

        LizenzenNachher = DataTable_FromDataGridView(Me.dgvAlleLizenzen, False)

        For i0 As Integer = 0 To LizenzenNachher.Rows.Count - 1
            strLizNr = CString(LizenzenNachher.Rows(i0)("LizenzNr"))
            strModule = CString(LizenzenNachher.Rows(i0)("LizenzModule"))
            R = LizenzenVorher.Select("LizenzNr='" & strLizNr & "'")
            If R.Length > 0 Then
                If Me.dgvAlleLizenzen.Rows(i0).Cells("Action").Value = "sperren" Or _
                   Me.dgvAlleLizenzen.Rows(i0).Cells("Action").Value = "löschen" Then
                End If
            End If
        Next

        ' A cell still holding Nothing compares equal to "" under VB string comparison, so only
        ' rows with an action such as "speichern" count. Module edits alone do not set Action and
        ' therefore do not count.
        For i As Integer = 0 To Me.dgvAlleLizenzen.Rows.Count - 1
            If Me.dgvAlleLizenzen.Rows(i).Cells("Action").Value <> "" Then Return True
        Next

        Return False

    End Function
    ''' <summary>
    ''' Selects Artikelnummer, Artikelcode and Artikelbezeichnung from ASP_Artikel, grouped by
    ''' Artikelcode, and adds one LIKE condition for each filter box that is not blank. Number and
    ''' code use a prefix match, and the name uses a contains match. For example, txtModulCode "AB"
    ''' gives Artikelcode LIKE "AB%". The blank test trims the text, but the pattern uses the raw
    ''' text, so leading spaces become part of the match.
    ''' </summary>
    Private Function FilterModule() As DataTable

        Dim conn As Type_Conn = Nothing
        Dim dbconn As System.Data.Common.DbConnection
        Dim Result As DataTable
        ' DB_Open fills conn, which Table_Select uses. dbconn is disposed in the Finally block
        ' even when the select throws, and in that case the exception propagates and nothing is
        ' returned.
        dbconn = DB_Open(0, False, conn)

        Try

            ' The where array stays Nothing when all three filter boxes are blank.
            Dim ArrQueryFlds() As Type_FldVal = Nothing
            Dim ArrGroupFlds() As Type_FldVal = Nothing
            Dim ArrWhereFlds() As Type_FldVal = Nothing

            Call TypeFldVal_Set(ArrQueryFlds, "Artikelnummer")
            Call TypeFldVal_Set(ArrQueryFlds, "Artikelcode")
            Call TypeFldVal_Set(ArrQueryFlds, "Artikelbezeichnung")
            Call TypeFldVal_Set(ArrGroupFlds, "Artikelcode")

            If Me.txtModulNr.Text.Trim() <> "" Then Call TypeFldVal_Set(ArrWhereFlds, "Artikelnummer", Me.txtModulNr.Text & "%", W(7000), "LIKE")
            If Me.txtModulCode.Text.Trim() <> "" Then Call TypeFldVal_Set(ArrWhereFlds, "Artikelcode", Me.txtModulCode.Text & "%", W(7000), "LIKE")
            If Me.txtModulName.Text.Trim() <> "" Then Call TypeFldVal_Set(ArrWhereFlds, "Artikelbezeichnung", "%" & Me.txtModulName.Text & "%", W(7000), "LIKE")

            Result = Table_Select(conn, "ASP_Artikel", False, ArrQueryFlds, ArrWhereFlds, ArrGroupFlds, Nothing)

        Finally
            If Not dbconn Is Nothing Then dbconn.Dispose()
        End Try

        Return Result

    End Function
    ''' <summary>
    ''' Sets the state of menu items 4300 (send, as Call_Fkt shows), 4301 (copy) and 4302 (new).
    ''' With an empty license grid, only creating a new license is offered.
    ''' </summary>
    Private Sub ControlMenuItems()
        If Me.mnu Is Nothing Then Exit Sub
        If Me.dgvAlleLizenzen.Rows.Count < 1 Then
            Me.mnu.Function_ToolStripItemsStatus(4300, MENUITEM_STATUS.grayed, "", "", Nothing)
            Me.mnu.Function_ToolStripItemsStatus(4301, MENUITEM_STATUS.grayed, "", "", Nothing)
            Me.mnu.Function_ToolStripItemsStatus(4302, MENUITEM_STATUS.enabled, "", "", Nothing)
            Exit Sub
        End If
        ' Besides deciding the send item, this call refreshes LizenzenNachher.
        If Me.LizenzenZuAendern() Then
            Me.mnu.Function_ToolStripItemsStatus(4300, MENUITEM_STATUS.enabled, "", "", Nothing)
        Else
            Me.mnu.Function_ToolStripItemsStatus(4300, MENUITEM_STATUS.grayed, "", "", Nothing)
        End If
        ' Copy needs exactly one selected row, because KopiereLizenz reads SelectedRows(0).
        If Me.dgvAlleLizenzen.SelectedRows.Count = 1 Then
            Me.mnu.Function_ToolStripItemsStatus(4301, MENUITEM_STATUS.enabled, "", "", Nothing)
        Else
            Me.mnu.Function_ToolStripItemsStatus(4301, MENUITEM_STATUS.grayed, "", "", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Routes menu function IDs to the matching actions. The three send IDs share one call and pass
    ''' FktID along as the last argument.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long)

        Select Case FktID

            Case 4300, 4305, 4306
                ' Sends LizenzenNachher as it was last rebuilt by LizenzenZuAendern, not a fresh
                ' read of the grid.
                Call Partner_SendLicence( _
                    glb_Par.RecMarkDefault.PartnerNr, _
                    glb_Par.UserKennung, _
                    Me.PartnerNr, _
                    Me.FirmenNummer, _
                    Me.FirmenName, _
                    Me.FirmenZusatz, _
                    Me.FirmenStrasse, _
                    Me.FirmenPLZ, _
                    Me.FirmenOrt, _
                    glb_Par.Sachbearbeiter_Anrede & " " & glb_Par.Sachbearbeiter_Name, _
                    Me.LizenzenNachher, _
                    CInt(FktID))

                ' Clearing the grid and resetting the module marks leaves the form with no
                ' licenses and no pending changes after sending.
                Me.dgvAlleLizenzen.Rows.Clear()
                Call ResetLizenz()

            Case 4301
                Call KopiereLizenz()

            Case 4302
                Call ErstelleLizenz()

            Case 4303
                Call SucheLizenz()

            Case 4304
                Call EditiereUser()
        End Select

    End Sub
    ''' <summary>
    ''' Shows the LIZENZSUCHE dialog. When it returns exactly one field, its FeldInhalt is written
    ''' as the license number into every editable row still holding the ten-dot placeholder, which
    ''' are the rows added by ErstelleLizenz or KopiereLizenz. When the dialog returns Nothing or
    ''' several fields, the grid stays unchanged.
    ''' </summary>
    Private Sub SucheLizenz()

        Dim CPart As New COMRessource("LIZENZSUCHE", Nothing, Nothing, False)
        Dim R() As Type_RessourceFelder
        Dim arrParts(0) As COMRessource

        arrParts(0) = CPart
        Dim d As New WinDialog
        R = d.dgv_Dialog(arrParts, "", False)

        If R Is Nothing Then Exit Sub

        If R.Length = 1 Then
            For i As Integer = 0 To dgvAlleLizenzen.Rows.Count - 1
                If Not dgvAlleLizenzen.Rows(i).Cells(0).ReadOnly And CString(dgvAlleLizenzen.Rows(i).Cells(0).Value) = New String(".", 10) Then
                    dgvAlleLizenzen.Rows(i).Cells(0).Value = R(0).FeldInhalt
                End If
            Next
        End If

    End Sub

    Private Sub EditiereUser()
    End Sub

    ''' <summary>
    ''' Appends a new license row with a ten-dot placeholder number, version "6.0", action
    ''' "speichern", Ok checked and a twelve-dot module placeholder. The first contact's EMail,
    ''' Anrede and Name become the default recipient, and these stay blank when there are no
    ''' contacts.
    ''' </summary>
    Private Sub ErstelleLizenz()
        Dim E_mail As String = ""
        Dim Anrede As String = ""
        Dim Name As String = ""

        If dgvAnsprechpartner.Rows.Count > 0 Then
            E_mail = CString(dgvAnsprechpartner.Rows(0).Cells("EMail").Value).Trim
            Anrede = CString(dgvAnsprechpartner.Rows(0).Cells("Anrede").Value).Trim
            Name = CString(dgvAnsprechpartner.Rows(0).Cells("Name").Value).Trim
        End If

        ' Value order must match the grid's columns: number, version, Action, Ok, modules, EMail,
        ' colAnrede, colName. The last three exist only after BearbeiteLizenzen has added them.
        dgvAlleLizenzen.Rows.Add(New Object() {New String(".", 10), "6.0", "speichern", True, New String(".", 12), E_mail, Anrede, Name})

        ' Only the number and version stay editable on the new row. Action, Ok and modules are
        ' locked.
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(0).ReadOnly = False
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(1).ReadOnly = False
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(2).ReadOnly = True
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(3).ReadOnly = True
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(4).ReadOnly = True
        ' After the Add the count is at least 1, so the module checkbox and days columns become
        ' editable.
        dgvModule.Columns(0).ReadOnly = (dgvAlleLizenzen.Rows.Count = 0)
        dgvModule.Columns(1).ReadOnly = dgvModule.Columns(0).ReadOnly


    End Sub
    ''' <summary>
    ''' Copies version, modules and recipient from the single selected row into a new row with the
    ''' placeholder number and action "speichern". Only cells 0 to 2 get a per-cell ReadOnly setting
    ''' here.
    ''' </summary>
    Private Sub KopiereLizenz()
        dgvAlleLizenzen.Rows.Add(New Object() {New String(".", 10), _
                                               CString(dgvAlleLizenzen.SelectedRows(0).Cells(1).Value), _
                                               "speichern", _
                                               True, _
                                               CString(dgvAlleLizenzen.SelectedRows(0).Cells(4).Value), _
                                               CString(dgvAlleLizenzen.SelectedRows(0).Cells(5).Value), _
                                               CString(dgvAlleLizenzen.SelectedRows(0).Cells(6).Value), _
                                               CString(dgvAlleLizenzen.SelectedRows(0).Cells(7).Value)})

        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(0).ReadOnly = False
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(1).ReadOnly = False
        dgvAlleLizenzen.Rows(dgvAlleLizenzen.Rows.Count - 1).Cells(2).ReadOnly = True
        dgvModule.Columns(0).ReadOnly = (Me.dgvAlleLizenzen.Rows.Count = 0)
        dgvModule.Columns(1).ReadOnly = dgvModule.Columns(0).ReadOnly
    End Sub
    ''' <summary>
    ''' Entry point for the owner. It stores the company data, binds the contact grid and appends
    ''' three columns to dgvAlleLizenzen: an EMail combo listing every contact address plus
    ''' PartnerEMail, and hidden colAnrede and colName. It then adds one row for each license
    ''' selected in the caller's grid and takes the LizenzenVorher snapshot. Each call appends the
    ''' three columns again.
    ''' </summary>
    Public Sub BearbeiteLizenzen(ByVal PartnerEMail As String, _
                                 ByVal FirmenNummer As String, _
                                 ByVal FirmenName As String, _
                                 ByVal FirmenZusatz As String, _
                                 ByVal FirmenStrasse As String, _
                                 ByVal FirmenPLZ As String, _
                                 ByVal FirmenOrt As String, _
                                 ByVal dgvLizenzenSelectedRows As DataGridViewSelectedRowCollection, _
                                 ByVal dgvAnsprechpartner As DataGridView)

        Dim arrValues(7) As String
        Dim i1 As Integer

        Me.FirmenName = FirmenName
        Me.FirmenNummer = FirmenNummer
        Me.FirmenZusatz = FirmenZusatz
        Me.FirmenPLZ = FirmenPLZ
        Me.FirmenOrt = FirmenOrt
        Me.FirmenStrasse = FirmenStrasse

        ' The parameter dgvAnsprechpartner shadows the field of the same name, so Me. selects this
        ' form's grid. Both grids share one data source, while column visibility is set on this
        ' form's grid only.
        Me.dgvAnsprechpartner.DataSource = dgvAnsprechpartner.DataSource
        Call AdaptdgvAnsprechpartner()

        Me.dgvAnsprechpartner.Columns("FANr").Visible = False
        Me.dgvAnsprechpartner.Columns("Vorname").Visible = False
        Me.dgvAnsprechpartner.Columns("ID").Visible = False
        Me.dgvAnsprechpartner.Columns("Typ").Visible = False

        '--------------neue Spalten den AlleLizenzen hinzufügen
        '--------------spaltenüberschriften
        Dim combo As New DataGridViewComboBoxColumn
        combo.FlatStyle = FlatStyle.Flat
        combo.HeaderText = "senden an ..."
        combo.Name = "EMail"

        ' Each row's EMail value comes from these same addresses, either the first contact's or a
        ' pick from the list. That keeps values inside the combo's Items, which a
        ' DataGridViewComboBoxColumn requires to avoid data errors.
        If dgvAnsprechpartner IsNot Nothing Then
            For i As Integer = 0 To dgvAnsprechpartner.Rows.Count - 1
                combo.Items.Add(CString(dgvAnsprechpartner.Rows(i).Cells("EMail").Value).Trim)
            Next
        End If
        If PartnerEMail <> "" Then combo.Items.Add(PartnerEMail)

        dgvAlleLizenzen.Columns.Add(combo)

        Dim txtAnrede As New DataGridViewTextBoxColumn
        txtAnrede.Name = "colAnrede"
        txtAnrede.Visible = False
        dgvAlleLizenzen.Columns.Add(txtAnrede)

        Dim txtName As New DataGridViewTextBoxColumn
        txtName.Name = "colName"
        txtName.Visible = False
        dgvAlleLizenzen.Columns.Add(txtName)
        '--------------spaltenüberschriften

        Me.dgvAlleLizenzen.Rows.Clear()
        If dgvLizenzenSelectedRows.Count > 0 Then

            For i1 = 0 To dgvLizenzenSelectedRows.Count - 1
                ' Number, version and modules come from the caller's columns Lizenznummer, Version
                ' and Module. Action starts blank, so loaded licenses do not count as pending
                ' changes.
                arrValues(0) = dgvLizenzenSelectedRows(i1).Cells("Lizenznummer").Value
                arrValues(1) = dgvLizenzenSelectedRows(i1).Cells("Version").Value
                arrValues(2) = ""
                arrValues(3) = False
                arrValues(4) = dgvLizenzenSelectedRows(i1).Cells("Module").Value
                arrValues(5) = ""
                arrValues(6) = ""
                arrValues(7) = ""

                If dgvAnsprechpartner.Rows.Count > 0 Then
                    arrValues(5) = CString(dgvAnsprechpartner.Rows(0).Cells("EMail").Value).Trim
                    arrValues(6) = CString(dgvAnsprechpartner.Rows(0).Cells("Anrede").Value).Trim
                    arrValues(7) = CString(dgvAnsprechpartner.Rows(0).Cells("Name").Value).Trim
                End If

                Me.dgvAlleLizenzen.Rows.Add(arrValues)
            Next


        End If
        If Me.dgvAlleLizenzen IsNot Nothing Then
            If Me.dgvAlleLizenzen.Rows.Count > 0 Then
                ' Leaves exactly one row selected, which ControlMenuItems needs to enable copy.
                ' Init later marks this row's modules.
                Me.dgvAlleLizenzen.Rows(0).Selected = True
            End If
        End If

        Call AdaptdgvAlleLizenzen()

        Me.dgvModule.Columns(0).ReadOnly = (Me.dgvAlleLizenzen.Rows.Count = 0)
        Me.dgvModule.Columns(1).ReadOnly = Me.dgvModule.Columns(0).ReadOnly
        ' The snapshot is taken after the rows are filled. Until LizenzenZuAendern rebuilds
        ' LizenzenNachher, both fields point to this same table.
        Me.LizenzenVorher = DataTable_FromDataGridView(Me.dgvAlleLizenzen, False)
        Me.LizenzenNachher = Me.LizenzenVorher
    End Sub

    ''' <summary>
    ''' Joins the codes in column 3 of every module row whose cell 3 carries the selection color,
    ''' adding column 1 in parentheses when it is not empty. For example, "ABC" with days 30 and
    ''' "XYZ" without days give "ABC(30), XYZ", the format Markieren reads back.
    ''' </summary>
    Private Function MakeLizenzString() As String

        Dim Result As String = ""
        For i As Integer = 0 To Me.dgvModule.Rows.Count - 1
            If Me.dgvModule.Rows(i).Cells(3).Style.BackColor = Me.dgvModule.DefaultCellStyle.SelectionBackColor Then
                If Result <> "" Then Result &= ", "
                Result &= CString(Me.dgvModule.Rows(i).Cells(3).Value).Trim
                If CString(Me.dgvModule.Rows(i).Cells(1).Value) <> "" Then Result &= "(" & CString(Me.dgvModule.Rows(i).Cells(1).Value) & ")"
            End If
        Next

        Return Result
    End Function
    ''' <summary>
    ''' Handles one entry of a license's module string. ExtractItem with the "()" delimiters yields
    ''' index 0 as the code and index 1, converted by CInteger, as the day count. Every module row
    ''' whose code matches, ignoring case and surrounding spaces, is checked and colored. Days are
    ''' written only when greater than 0, so an entry like "XYZ" leaves the days cell as it was.
    ''' </summary>
    Private Sub Markieren(ByVal ModulCode As String)

        Dim Days As Integer = CInteger(ExtractItem(1, ModulCode, "()", True))
        ModulCode = ExtractItem(0, ModulCode, "()", True)

        For i As Integer = 0 To Me.dgvModule.Rows.Count - 1
            If ModulCode.Trim.ToLower = CString(Me.dgvModule.Rows(i).Cells(3).Value).Trim.ToLower Then
                Me.dgvModule.Rows(i).Cells(0).Value = True
                Me.dgvModule.Rows(i).Cells(3).Style.BackColor = Me.dgvModule.DefaultCellStyle.SelectionBackColor
                If Days > 0 Then
                    Me.dgvModule.Rows(i).Cells(1).Value = Days.ToString
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Toggles cell 3 between White and the selection color. A cell whose color was never set is
    ''' not White, so it goes to White first. MarkiereLizenz sets every row to White beforehand.
    ''' </summary>
    Private Sub MarkiereZelle(ByVal R As DataGridViewRow)
        If R.Cells(3).Style.BackColor = Color.White Then
            R.Cells(3).Style.BackColor = Me.dgvModule.DefaultCellStyle.SelectionBackColor
        Else
            R.Cells(3).Style.BackColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Clears the checkbox, days and color of every module row and locks the checkbox and days
    ''' cells, leaving nothing selectable until a license row exists again.
    ''' </summary>
    Private Sub ResetLizenz()
        For i As Integer = 0 To Me.dgvModule.Rows.Count - 1
            Me.dgvModule.Rows(i).Cells(0).Value = False
            Me.dgvModule.Rows(i).Cells(1).Value = ""
            Me.dgvModule.Rows(i).Cells(3).Style.BackColor = Color.White
            Me.dgvModule.Rows(i).Cells(0).ReadOnly = True
            Me.dgvModule.Rows(i).Cells(1).ReadOnly = True
        Next
    End Sub
    Private Sub cmdDaysEnable(ByVal LizIdx As Integer) ' disable the combobox for each module, because it makes no sense for max 3 or  12 
        For i As Integer = 0 To Me.dgvModule.Rows.Count - 1
            ' The comparison is exact, so a version of "6.00" also locks the days cells.
            Me.dgvModule.Rows(i).Cells(1).ReadOnly = (Me.dgvAlleLizenzen.Rows(LizIdx).Cells("Version").Value <> "6.0")
        Next
    End Sub
    ''' <summary>
    ''' Splits the license's module string on commas, clears all checkboxes and colors, then
    ''' re-marks each entry through Markieren. Column lookup by name is case-insensitive, so
    ''' "Lizenzmodule" finds the "LizenzModule" column.
    ''' </summary>
    Private Sub MarkiereLizenz(ByVal Index As Integer)

        Dim arrModule() As String = CStr(dgvAlleLizenzen.Rows(Index).Cells("Lizenzmodule").Value).Split(",")

        For i As Integer = 0 To Me.dgvModule.Rows.Count - 1
            Me.dgvModule.Rows(i).Cells(0).Value = False
            Me.dgvModule.Rows(i).Cells(3).Style.BackColor = Color.White
        Next

        For i As Integer = 0 To arrModule.Length - 1
            Call Markieren(CString(arrModule(i)).Trim)
        Next

        Call cmdDaysEnable(Index)

    End Sub

    Private Sub AdaptdgvAlleLizenzen()
        ' Skips until the columns from BearbeiteLizenzen exist. The width left after the first
        ' four columns and a 40-pixel margin is split 70/30 between modules and EMail. For
        ' example, width 800 with four 100-pixel columns gives 360, split into 252 and 108.
        If Me.dgvAlleLizenzen.Columns.Count <= 5 Then Exit Sub
        Dim ww As Integer = Me.dgvAlleLizenzen.Width - Me.dgvAlleLizenzen.Columns(0).Width - Me.dgvAlleLizenzen.Columns(1).Width - Me.dgvAlleLizenzen.Columns(2).Width - Me.dgvAlleLizenzen.Columns(3).Width - 40
        Me.dgvAlleLizenzen.Columns(4).Width = CInt(ww * 0.7)
        Me.dgvAlleLizenzen.Columns(5).Width = CInt(ww * 0.3)
    End Sub
    Private Sub AdaptdgvModule()
        If Me.dgvModule.Columns.Count <= 2 Then Exit Sub
        ' Column 4 takes whatever width remains after the first four columns and a 40-pixel
        ' margin.
        Me.dgvModule.Columns(4).Width = Me.dgvModule.Width - Me.dgvModule.Columns(0).Width - Me.dgvModule.Columns(1).Width - Me.dgvModule.Columns(2).Width - Me.dgvModule.Columns(3).Width - 40
    End Sub
    ''' <summary>
    ''' Anrede is fixed at 50 pixels, and every other visible column gets a quarter of the rest
    ''' minus 40. For example, width 650 gives (650 - 50 - 40) / 4 = 140.
    ''' </summary>
    Private Sub AdaptdgvAnsprechpartner()
        If Me.dgvAnsprechpartner.Columns.Count > 0 Then
            Me.dgvAnsprechpartner.Columns("Anrede").Width = 50
            For i As Integer = 1 To Me.dgvAnsprechpartner.Columns.Count - 1
                If Me.dgvAnsprechpartner.Columns(i).Visible And Me.dgvAnsprechpartner.Columns(i).Name <> "Anrede" Then
                    Me.dgvAnsprechpartner.Columns(i).Width = (Me.dgvAnsprechpartner.Width - Me.dgvAnsprechpartner.Columns("Anrede").Width - 40) / 4
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The module grid fills the lower half minus 30 pixels, and the rest is split equally between
    ''' the contact and license grids. For example, Height 600 gives module top 300 and height 270,
    ''' then hh = 600 - 30 - 270 - 50 = 250, so each upper grid is 125. The filter labels and boxes
    ''' sit 20 pixels above the bottom.
    ''' </summary>
    Private Sub AdaptControls()
        Me.dgvModule.Top = CInt(Me.Height / 2)
        Me.dgvModule.Height = CInt(Me.Height / 2 - 30)
        Me.dgvModule.Width = Me.Width - 20
        Me.dgvAnsprechpartner.Width = Me.Width - 10
        Me.dgvAlleLizenzen.Width = Me.Width - 10
        Dim hh As Integer = Me.Height - 30 - Me.dgvModule.Height - 50
        Me.dgvAnsprechpartner.Height = CInt(hh / 2)
        Me.dgvAlleLizenzen.Height = CInt(hh / 2)
        Me.dgvAlleLizenzen.Top = Me.dgvAnsprechpartner.Top + Me.dgvAnsprechpartner.Height + 10

        Call AdaptdgvAnsprechpartner()
        Call AdaptdgvModule()
        Call AdaptdgvAlleLizenzen()

        Me.Label1.Top = Me.Height - 20
        Me.Label2.Top = Me.Label1.Top
        Me.Label3.Top = Me.Label1.Top
        Me.txtModulNr.Top = Me.Label1.Top
        Me.txtModulName.Top = Me.Label1.Top
        Me.txtModulCode.Top = Me.Label1.Top
    End Sub
    ''' <summary>
    ''' The menu must exist before ControlMenuItems can act, so it is created first. All grids are
    ''' then configured and locked, and only Action (2) and Ok (3) of the license grid are reopened
    ''' for editing.
    ''' </summary>
    Private Sub Init()
        Me.mnu = New WINMenu("LIZENZVERWALTUNG", Me, WinFunctions.GetImageList(False))

        Dim DT As DataTable = FilterModule()
        Me.dgvModule.DataSource = DT
        Call AdaptdgvModule()

        If Not DataTable_IsEmpty(DT) Then
            ' Widths are set only when the module query returned rows.
            Me.dgvModule.Columns(2).Width = 120
            Me.dgvModule.Columns(3).Width = 120
            Me.dgvModule.Columns(4).Width = 250
        End If

        If Me.dgvAlleLizenzen.Rows.Count > 0 Then
            ' Marks the modules of the first license, which BearbeiteLizenzen has already loaded.
            Call MarkiereLizenz(0)
        End If

        For i As Integer = 0 To Me.Controls.Count - 1
            Dim C As Control = Me.Controls(i)
            If TypeOf (C) Is DataGridView Then
                Dim dgv As DataGridView = C
                Call dgv_Config(dgv, Nothing, Nothing, True, False)
            End If
        Next

        Call dgv_MakeColumnsReadOnly(Me.dgvAlleLizenzen)
        Call dgv_MakeColumnsReadOnly(Me.dgvAnsprechpartner)
        Call dgv_MakeColumnsReadOnly(Me.dgvModule)

        Me.dgvAlleLizenzen.Columns(2).ReadOnly = False
        Me.dgvAlleLizenzen.Columns(3).ReadOnly = False

        Me.ControlMenuItems()
    End Sub
    Private Sub SYRIROMakeLizenz4x5x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init()
    End Sub

    ''' <summary>
    ''' Clicking column 0 toggles the current module's color. Any click then rewrites the module
    ''' string of the license at LizenzIndex and re-evaluates the menu.
    ''' </summary>
    Private Sub dgvModule_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvModule.CellClick
        If Me.dgvAlleLizenzen.Rows.Count = 0 Then Exit Sub
        If e.ColumnIndex = 0 Then Call MarkiereZelle(Me.dgvModule.CurrentRow)
        Me.dgvAlleLizenzen.Rows(Me.LizenzIndex).Cells("LizenzModule").Value = Me.MakeLizenzString
        Me.ControlMenuItems()
    End Sub
    ''' <summary>
    ''' A change in Action colors the cell and checks Ok, while an unknown or blank action turns the
    ''' cell White and clears Ok. A change in EMail (5) copies the matching contact's Anrede and
    ''' Name into the hidden columns 6 and 7.
    ''' </summary>
    Private Sub dgvAlleLizenzen_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAlleLizenzen.CellValueChanged
        If Me.dgvAlleLizenzen Is Nothing Then Exit Sub
        If Me.dgvAlleLizenzen.CurrentCell Is Nothing Then Exit Sub
        If e.ColumnIndex = 2 Then
            Me.dgvAlleLizenzen.CurrentRow.Cells("Ok").Value = True
            Select Case Me.dgvAlleLizenzen.CurrentCell.Value
                Case "löschen"
                    Me.dgvAlleLizenzen.CurrentCell.Style.BackColor = Color.LightSalmon
                Case "ändern"
                    Me.dgvAlleLizenzen.CurrentCell.Style.BackColor = Color.LightYellow
                Case "speichern"
                    Me.dgvAlleLizenzen.CurrentCell.Style.BackColor = Color.LightGreen
                Case "sperren"
                    Me.dgvAlleLizenzen.CurrentCell.Style.BackColor = Color.Red
                Case Else
                    Me.dgvAlleLizenzen.CurrentCell.Style.BackColor = Color.White
                    Me.dgvAlleLizenzen.CurrentRow.Cells("Ok").Value = False
            End Select
        End If

        Dim strEMail As String

        If e.ColumnIndex = 5 Then
            strEMail = Me.dgvAlleLizenzen.CurrentRow.Cells(5).Value
            For i As Integer = 0 To Me.dgvAnsprechpartner.Rows.Count - 1
                ' The loop runs through every contact, so when several contacts share an address,
                ' the last match wins.
                If strEMail = CString(Me.dgvAnsprechpartner.Rows(i).Cells("EMail").Value) Then
                    Me.dgvAlleLizenzen.CurrentRow.Cells(6).Value = CString(Me.dgvAnsprechpartner.Rows(i).Cells("Anrede").Value).Trim
                    Me.dgvAlleLizenzen.CurrentRow.Cells(7).Value = CString(Me.dgvAnsprechpartner.Rows(i).Cells("Name").Value).Trim
                End If
            Next
        End If

    End Sub
    Private Sub dgvAlleLizenzen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAlleLizenzen.SelectionChanged
        If Me.dgvAlleLizenzen.CurrentRow Is Nothing Then Exit Sub
        ' Keeps LizenzIndex in step with the current row, so module clicks edit the license shown.
        Me.LizenzIndex = Me.dgvAlleLizenzen.CurrentRow.Index

        Call MarkiereLizenz(Me.LizenzIndex)

        Me.ControlMenuItems()
    End Sub

    Private Sub dgvAnsprechpartner_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAnsprechpartner.CellContentClick

    End Sub

    Private Sub dgvAnsprechpartner_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAnsprechpartner.SelectionChanged
        Me.ControlMenuItems()
    End Sub

    Private Sub dgvModule_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvModule.CellContentClick

    End Sub
    Private Sub txtModulNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModulNr.TextChanged
        ' Rebinding replaces the module rows, so their colors are lost until the next license
        ' selection runs MarkiereLizenz. The same applies to the other two filter boxes.
        Me.dgvModule.DataSource = FilterModule()
    End Sub

    Private Sub txtModulCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModulCode.TextChanged
        Me.dgvModule.DataSource = FilterModule()
    End Sub

    Private Sub txtModulName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModulName.TextChanged
        Me.dgvModule.DataSource = FilterModule()
    End Sub
    Private Sub SYRIROLizenzverwaltung_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Layout is recomputed on every resize, including the column widths of all three grids.
        Call AdaptControls()
    End Sub

    Private Sub dgvAlleLizenzen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAlleLizenzen.CellContentClick

    End Sub

End Class
