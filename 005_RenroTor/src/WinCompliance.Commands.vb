' Runs the compliance window's commands and builds its grids. Call_Fkt maps a command ID to one of
' five actions: reset the filter, delete entries from the good or bad list, check the single name
' typed into the form, or check every row of the bound data table. Both checks first load the good
' and bad tables from the DATA database and then call Compliance_SingleCheck against the COMP
' database. On a similarity hit they save a session and its hits to DATA before showing the
' results through Compliance_ShowCheckList. The other helpers fill captions from the checkbox
' states, show a stored check and its finds, record characters with Asc codes of 128 or more, and
' define grid columns with AutoGenerateColumns off so bound tables add no columns of their own.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.ComCompliance
Imports GarlaVex.ComStammdaten
Imports RenroTor.WINModuleGlobals

Partial Public Class WinCompliance
    Inherits WeifenLuo.WinFormsUI.DockContent


    ''' <summary>
    ''' Dispatches on ID. 82000 resets and reapplies the filter, and 94000 and 95000 delete from the
    ''' good or bad list through its grid. 80000 checks the name entered in the form, and 81000
    ''' checks each row of the data source grid's table. Any other ID does nothing.
    ''' </summary>
    Public Sub Call_Fkt(ID As Long)
        Dim i As Integer
        Dim AnzHits As Integer
        Dim Norm As Double

        Norm = 0
        AnzHits = 0
        ' Limit is 0.2, so Limit_Percent = 100 - 100 * 0.2 = 80. The single check passes Limit to
        ' the session and hit saves, while the list check passes Limit_Percent. Both pass
        ' Limit_Percent to Compliance_ShowCheckList.
        Dim Limit As Double = 0.2
        Dim Limit_Percent As Double = 100 - 100 * Limit

        Dim GoodTable As DataTable = Nothing
        Dim BadTable As DataTable = Nothing

        ' Only the two checks need the good and bad tables, so the other commands open no DATA
        ' connection. The connection is closed again before either check opens its own.
        If ID = 80000 Or ID = 81000 Then
            Dim conn As Type_Conn

            conn = Nothing
            Using DB_Open(DBHandleDATA, LocalHostDATA, conn)
                GoodTable = Compliance_GetGuys(conn, "Compliance_GoodGuys")
                BadTable = Compliance_GetGuys(conn, "Compliance_BadGuys")
            End Using


        End If

        Select Case ID
            Case 82000 'Filter aufheben
                ' ResetFilter runs first so that Filter is applied to the reset state.
                Call ResetFilter()
                Call Filter()

            Case 95000 'Liste BadGuy löschen
                Call Compliance_DeleteInGuyList(dgvBadGuys, "Compliance_BadGuys")

            Case 94000 'Liste GoodGuy löschen
                Call Compliance_DeleteInGuyList(dgvGoodGuys, "Compliance_GoodGuys")

            Case 80000 'Einzelprüfung
                ' Unlike the list check, the single check also runs when only glb_Par.DemoOnly is
                ' set.
                If glb_ComplianceFreigeschaltet Or glb_Par.DemoOnly Then
                    Dim conn As Type_Conn
                    Dim pType As String


                    conn = Nothing
                    Using DB_Open(DBHandleCOMP, LocalHostCOMP, conn)
                        ' One-element array. Element 0 goes to Compliance_SingleCheck as the
                        ' result argument and is later saved as hits. The whole array is then
                        ' handed to Compliance_ShowCheckList, the same array type the list check
                        ' collects its hits in.
                        Dim Ergebnis(0) As Type_ComplianceSingleCheckErg

                        ' The type code is the uppercased first letter of the combo text, so
                        ' "organisation" gives "O". An empty combo falls back to "U".
                        pType = CString(ComboBoxArt.Text)
                        If pType = "" Then
                            pType = "U"
                        Else
                            pType = ComboBoxArt.Text.ToUpper.Substring(0, 1)
                        End If


                        ' Return values handled below are 0 for no similarity, 1 for a similarity,
                        ' 2 for already in the good list and 3 for already in the bad list. Only 1
                        ' saves a session and shows the list, and any other value shows no
                        ' message.
                        Select Case Compliance_SingleCheck(conn, "Compliance_IndexName", _
                                                           0, txtReferenzNummer.Text, txtName.Text, pType, _
                                                           par.AusschlussWoerter, txtStrasse.Text, txtZipcode.Text, _
                                                           txtOrt.Text, _
                                                           txtLand.Text, txtLandISO.Text, True, chkPerson.Checked, _
                                                           chkOrganisation.Checked, _
                                                           chkCFSP.Checked, chkDPL.Checked, chkSDN.Checked, _
                                                           chkCLT.Checked, 100, Limit, Ergebnis(0), Nothing, _
                                                           GoodTable, BadTable)

                            Case 2 'In GoodGuy liste
                                Call ShowMessage("Daten ok., da bereits in GoodGuy-Liste enthalten.")
                            Case 3 'In BadGuy liste
                                Call ShowMessage("Daten NICHT ok., da bereits in BadGuy-Liste enthalten.")

                            Case 0
                                Call ShowMessage("Keine Ähnlichkeit gefunden.")

                            Case 1
                                Call ShowMessage("Ähnlichkeit gefunden.")
                                ' Liste and Bereich are derived from the list and
                                ' person/organisation checkboxes. The same values are stored with
                                ' the session and passed to the list view.
                                Dim Liste As Int32 = GetPruefListen(chkCFSP.Checked, chkCLT.Checked, chkDPL.Checked, chkSDN.Checked)
                                Dim Bereich As Int32 = GetPruefBereich(chkPerson.Checked, chkOrganisation.Checked)

                                Dim Conn_DATA As Type_Conn
                                Conn_DATA = Nothing

                                Using DB_Open(DBHandleDATA, LocalHostDATA, Conn_DATA)
                                    Dim SessIndex As String
                                    ' The second argument is 0 here, where the list check passes
                                    ' 1, which matches Pruefart 0 = Einzelprüfung in
                                    ' ShowFindItems. The typed name is stored as the checked data,
                                    ' with a hit count of 1.
                                    SessIndex = Compliance_SaveSession(Conn_DATA, 0, Liste, Bereich, txtName.Text, 1, Limit)
                                    ' Hits are saved only when the returned session index is
                                    ' longer than 30 characters. A shorter value, for example an
                                    ' empty one, skips saving the hits.
                                    If SessIndex.Length > 30 Then
                                        Compliance_SaveHits(Conn_DATA, Ergebnis(0), SessIndex, Limit)

                                    End If
                                End Using

                                ' Runs after the DATA connection is closed. The empty first
                                ' argument is where the list check passes its data source caption.
                                Call Compliance_ShowCheckList("", 0, Liste, Bereich, txtName.Text, Ergebnis, Limit_Percent)

                        End Select

                    End Using


                Else
                    ShowMessage("Ergebnis nicht verfügbar, da Test-Phase beendet")
                End If

            Case 81000 'Listenprüfung
                ' Requires the unlocked flag. Demo mode alone does not enable the list check.
                If glb_ComplianceFreigeschaltet Then


                    Dim AICheck As New Stopwatch
                    Dim AIFullCheck As New Stopwatch

                    AIFullCheck.Start()

                    ' The data source grid must be bound to a DataTable. An unbound grid leaves dt
                    ' as Nothing, and any other source type makes CType throw.
                    Dim dt As DataTable = CType(Me.dgvDataSource.DataSource, DataTable)

                    ' Each run adds a new progress bar to the first tool strip of MnuCheckN and
                    ' keeps it in Progress. At the end the bar is hidden, not removed.
                    Dim p As New ToolStripProgressBar()
                    p.Height = 15 : p.Width = 300

                    Me.MnuCheckN.tools(0).Items.Add(p)
                    Me.Progress = p


                    Me.Progress.Value = 0
                    Me.Progress.Minimum = 0
                    ' Maximum 99 with step 1 gives a fixed scale that does not depend on the row
                    ' count. PerformStep stops at the maximum, so on tables of more than 99 rows
                    ' the bar stays full for the remaining rows.
                    Me.Progress.Maximum = 99
                    Me.Progress.Step = 1
                    Me.Progress.Visible = True


                    ' The result grid is rebuilt for every run as three unbound text columns. Each
                    ' hit adds one row holding the percent, the checked company name and the best
                    ' matching listed name.
                    dgvErgebnisListe.Rows.Clear()
                    dgvErgebnisListe.Columns.Clear()
                    dgvErgebnisListe.Columns.Add("Norm", "Wahrsch. (%)")
                    dgvErgebnisListe.Columns.Add("Adresse", "Adresse")
                    dgvErgebnisListe.Columns.Add("Bestes Ergebnis", "Bestes Ergebnis")
                    Call dgv_SetAutoSizeMode(dgvErgebnisListe)


                    SetPar()


                    ' Grows by one element per hit and ends with AnzTreffer results in hit order.
                    ' It stays Nothing when no row matches.
                    Dim DataListErgebnis() As Type_ComplianceSingleCheckErg = Nothing
                    Dim AnzTreffer As Int32 = 0

                    Dim conn_DATA As Type_Conn
                    Dim conn_COMP As Type_Conn

                    conn_DATA = Nothing
                    conn_COMP = Nothing

                    ' Both connections stay open for the whole loop: COMP is used for checking and
                    ' DATA for saving sessions and hits.
                    Using DB_Open(DBHandleDATA, LocalHostDATA, conn_DATA)
                        Using DB_Open(DBHandleCOMP, LocalHostCOMP, conn_COMP)

                            Dim SessIndex As String
                            SessIndex = ""


                            For i = 0 To dt.Rows.Count - 1
                                Progress.PerformStep()

                                Dim Referenznummer As String = ""
                                Dim Entity As String = ""
                                Dim Art As String = ""

                                Dim Zusatz As String = ""
                                Dim Strasse As String = ""
                                Dim Zipcode As String = ""
                                Dim Ort As String = ""
                                Dim Land As String = ""
                                Dim LandISO As String = ""


                                ' Each field is read only if the table has that column, and a
                                ' missing column leaves the field empty. Without a Firmenname
                                ' column Entity stays empty, so no row is checked.
                                If dt.Columns.Contains("Referenznummer") Then Referenznummer = CString(dt.Rows(i)!Referenznummer)
                                If dt.Columns.Contains("Firmenname") Then Entity = CString(dt.Rows(i)!Firmenname)
                                If dt.Columns.Contains("Zusatz") Then Zusatz = CString(dt.Rows(i)!Zusatz)

                                If dt.Columns.Contains("Straße") Then Strasse = CString(dt.Rows(i)!Straße)
                                If dt.Columns.Contains("Zip-Code") Then Zipcode = CString(dt.Rows(i)("Zip-Code"))
                                If dt.Columns.Contains("Ort") Then Ort = CString(dt.Rows(i)!Ort)
                                If dt.Columns.Contains("Land") Then Land = CString(dt.Rows(i)!Land)
                                If dt.Columns.Contains("ISO-Code") Then LandISO = CString(dt.Rows(i)("ISO-Code"))

                                ' Every row is checked with type "G", whatever the table contains.
                                Art = "G"
                                ' Rows whose company name is empty or only whitespace are skipped
                                ' and count as no hit.
                                If Not Entity.Trim = "" Then
                                    Dim Check_Ergebnis As Type_ComplianceSingleCheckErg = Nothing

                                    ' Only return value 1 counts as a hit. Values 0, 2 and 3,
                                    ' including good or bad list matches, add nothing to the grid,
                                    ' the session or the result list.
                                    If Compliance_SingleCheck(conn_COMP, "Compliance_IndexName",
                                                              0, Referenznummer, Entity, Art, par.AusschlussWoerter, Strasse, Zipcode, Ort, Land, LandISO, True, chkPerson.Checked, chkOrganisation.Checked,
                                                              chkCFSP.Checked, chkDPL.Checked, chkSDN.Checked, chkCLT.Checked, 100, Limit,
                                                              Check_Ergebnis, Nothing, GoodTable, BadTable) = 1 Then
                                        ' n = 0 takes the first entry of BestFinds and its first
                                        ' name. The norm is formatted "###0.00", so 87.5 shows as
                                        ' 87.50 and 0.4 as 0.40.
                                        Dim n As Integer = 0

                                        ' The result group becomes visible at the first hit and
                                        ' stays visible for the rest of the run.
                                        grpTreffer.Visible = True

                                        AnzTreffer += 1
                                        dgvErgebnisListe.Rows.Add(New String() {Check_Ergebnis.BestFinds(n).Names(0).Norm.ToString("###0.00"),
                                                                                CString(dt.Rows(i)!Firmenname),
                                                                                Check_Ergebnis.BestFinds(n).Names(0).Name})

                                        dgvErgebnisListe.Refresh()

                                        ' The session is created on the first hit only, so a list
                                        ' run without hits writes no session. Its hit count is set
                                        ' to the run's AnzTreffer after the loop.
                                        If SessIndex = "" Then
                                            Dim Liste As Int32 = GetPruefListen(chkCFSP.Checked, chkCLT.Checked, chkDPL.Checked, chkSDN.Checked)
                                            Dim Bereich As Int32 = GetPruefBereich(chkPerson.Checked, chkOrganisation.Checked)
                                            ' AnzTreffer is 1 at this point because this runs only
                                            ' on the first hit. The connection string of
                                            ' conf_datasource is stored as the checked data, and 1
                                            ' marks the session as a list check.
                                            SessIndex = Compliance_SaveSession(conn_DATA, 1, Liste, Bereich, conf_datasource.ConnectionString, AnzTreffer, Limit_Percent)
                                        End If

                                        If SessIndex.Length > 30 Then
                                            Compliance_SaveHits(conn_DATA, Check_Ergebnis, SessIndex, Limit_Percent)

                                        End If

                                        ' ReDim Preserve copies the array into one that is one
                                        ' element longer. For example, the third hit resizes it to
                                        ' indices 0..2 and stores the result at index 2.
                                        ReDim Preserve DataListErgebnis(AnzTreffer - 1)
                                        DataListErgebnis(AnzTreffer - 1) = Check_Ergebnis

                                    End If


                                End If

                            Next
                            If SessIndex <> "" Then OEM_SetDBValue(conn_DATA, "Compliance_CheckList", SessIndex, "Anzahl Treffer", AnzTreffer, W(7001))
                        End Using
                    End Using

                    ' Runs after both connections are closed, when the session, its hits and the
                    ' final count are already written.
                    Progress.Visible = False

                    ' The whole run's elapsed time is shown in seconds, so 2500 ms appears as 2.5.
                    AIFullCheck.Stop()
                    MsgBox(AIFullCheck.ElapsedMilliseconds / 1000)

                    If AnzTreffer = 0 Then
                        Call ShowMessage("Keine Ähnlichkeit gefunden.")
                    Else

                        Call ShowMessage("Ähnlichkeiten gefunden, " & AnzTreffer.ToString & " Treffer.")

                        Dim Liste As Int32 = GetPruefListen(chkCFSP.Checked, chkCLT.Checked, chkDPL.Checked, chkSDN.Checked)
                        Dim Bereich As Int32 = GetPruefBereich(chkPerson.Checked, chkOrganisation.Checked)
                        ' With hits, the collected results are shown with the data source group's
                        ' caption as the first argument.
                        Compliance_ShowCheckList(grpDataSourceSearch.Text, 0, Liste, Bereich, txtName.Text, DataListErgebnis, Limit_Percent)

                    End If
                Else
                    Call ShowMessage("Im Demo-Modus ist diese Funktion nicht verfügbar")
                End If


        End Select

    End Sub



    ''' <summary>
    ''' Inserts one row into Compliance_SonderzeichenTabelle for each character whose Asc code is
    ''' 128 or more, storing the code and the character. Asc uses the current ANSI code page, so
    ''' which characters qualify depends on it. In "Straße" only "ß" is inserted, and a character
    ''' that occurs twice is inserted twice.
    ''' </summary>
    Private Sub Compliance_SonderzeichenTabelleAdd(conn As Type_Conn, s As String)
        Dim txt As Char
        Dim i As Integer
        Dim s1 As Int32

        Dim FldVal() As Type_FldVal

        For i = 0 To s.Length - 1
            txt = s.Chars(i)
            s1 = Asc(txt)

            If s1 >= 128 Then
                FldVal = Nothing
                TypeFldVal_Set(FldVal, "code", s1, W(7001))
                TypeFldVal_Set(FldVal, "Sonderzeichen", txt)

                Table_RecInsert(conn, "Compliance_SonderzeichenTabelle", FldVal, False, False, Nothing)

            End If

        Next
    End Sub

    ''' <summary>
    ''' Writes the text of each checked list box into lblSuchoptionen, one per line in the order
    ''' CFSP, CLT, DPL, SDN, and counts them. The count sets the caption: zero or one checked gives
    ''' "Suche in Liste", two or more give "Suche in Listen". The caption and the list text are then
    ''' copied to grpSuchBed and lblSuchoptionenListe.
    ''' </summary>
    Private Sub ChangeLabelNameSuche()
        Dim cnt As Integer

        lblSuchoptionen.Text = ""

        cnt = 0
        If chkCFSP.Checked Then
            cnt += 1
            lblSuchoptionen.Text += chkCFSP.Text & vbNewLine
        End If
        If chkCLT.Checked Then
            cnt += 1
            lblSuchoptionen.Text += chkCLT.Text & vbNewLine
        End If
        If chkDPL.Checked Then
            cnt += 1
            lblSuchoptionen.Text += chkDPL.Text & vbNewLine
        End If
        If chkSDN.Checked Then
            cnt += 1
            lblSuchoptionen.Text += chkSDN.Text & vbNewLine
        End If


        GroupBox2.Text = "Suche in Liste"
        If cnt > 1 Then
            GroupBox2.Text = "Suche in Listen"
        End If
        grpSuchBed.Text = GroupBox2.Text


        lblSuchoptionenListe.Text = lblSuchoptionen.Text

    End Sub
    ''' <summary>
    ''' The person and organisation boxes select one of four captions: both, organisation only,
    ''' person only, or neither. lblNameListe2 copies the result.
    ''' </summary>
    Private Sub ChangeLabelName()
        If chkOrganisation.Checked And chkPerson.Checked Then
            lblNameListe.Text = "Suche nach Name Person/Organisation"
        ElseIf chkOrganisation.Checked Then
            lblNameListe.Text = "Suche nach Name Organisation"
        ElseIf chkPerson.Checked Then
            lblNameListe.Text = "Suche nach Name Person"
        Else
            lblNameListe.Text = "Suche nach Name"
        End If

        lblNameListe2.Text = lblNameListe.Text
    End Sub

    ''' <summary>
    ''' Loads the name finds and the address finds for one hit, both filtered on the W(2065) field
    ''' equal to ID. Each result is bound to the grid of the same name, and the connection closes
    ''' once both selects and bindings are done.
    ''' </summary>
    Private Sub ShowFindSubItems(ID As String)
        Dim conn_SubItemsName As DataTable
        Dim conn_SubItemsAdress As DataTable

        Dim conn As Type_Conn

        conn = Nothing
        Using DB_Open(DBHandleDATA, LocalHostDATA, conn)


            Dim p As Type_FldVal()
            p = Nothing
            TypeFldVal_Set(p, W(2065), ID)

            Dim f_Name As Type_FldVal()
            Dim f_Adress As Type_FldVal()
            f_Name = Nothing
            f_Adress = Nothing

            TypeFldVal_Set(f_Name, "List_Code")
            TypeFldVal_Set(f_Name, "Entity_Id")
            TypeFldVal_Set(f_Name, "Name")
            TypeFldVal_Set(f_Name, "Norm")

            TypeFldVal_Set(f_Adress, "Street")
            TypeFldVal_Set(f_Adress, "ZipCode")
            TypeFldVal_Set(f_Adress, "City")
            TypeFldVal_Set(f_Adress, "Country")
            TypeFldVal_Set(f_Adress, "ISOCountry")

            conn_SubItemsName = Table_Select(conn, "Compliance_CheckListHitsFindsName", False, f_Name, p, Nothing, Nothing)
            Compliance_CheckListHitsFindsName.DataSource = conn_SubItemsName
            conn_SubItemsAdress = Table_Select(conn, "Compliance_CheckListHitsFindsAddress", False, f_Adress, p, Nothing, Nothing)
            Compliance_CheckListHitsFindsAddress.DataSource = conn_SubItemsAdress

            Call dgv_SetAutoSizeMode(Compliance_CheckListHitsFindsName)
            Call dgv_SetAutoSizeMode(Compliance_CheckListHitsFindsAddress)

        End Using
    End Sub

    ''' <summary>
    ''' Builds the group caption from the check data, type, find count and clerk. For example,
    ''' PruefDaten "Kunden", Pruefart 1, AnzFinds 3 and Sachbearbeiter "S1" give "Kunden
    ''' (Listenprüfung | 3 Treffer | S1)". A Pruefart other than 0 or 1 leaves the type part out.
    ''' </summary>
    Private Sub ShowFindItems(ID As String, Pruefstatus As Int32, Pruefart As Int32, Prueflisten As Int32, Pruefbereich As Int32, AnzFinds As Int32, Sachbearbeiter As String, PruefDaten As String, PruefDatum As String)
        Dim Prefix As String
        Prefix = PruefDaten & " ("
        Select Case Pruefart
            Case 0
                Prefix += "Einzelprüfung | "
            Case 1
                Prefix += "Listenprüfung | "
        End Select


        Prefix += AnzFinds.ToString & " Treffer | "
        Prefix += Sachbearbeiter & ")"

        grpPruefErgebnis.Text = Prefix

        ' Blue marks a check without finds, and red one with at least one find.
        If AnzFinds = 0 Then
            grpPruefErgebnis.ForeColor = Drawing.Color.Blue
        Else
            grpPruefErgebnis.ForeColor = Drawing.Color.Red
        End If

        Dim conn As Type_Conn
        Dim checkListHit As DataTable
        conn = Nothing

        Using DB_Open(DBHandleDATA, LocalHostDATA, conn)


            Dim p As Type_FldVal()
            p = Nothing
            TypeFldVal_Set(p, W(2065), ID)

            ' With Nothing as the field list, all columns of the hits whose W(2065) value equals
            ' ID are selected. SetCheckStatus then runs on the bound grid and its table while the
            ' connection is still open.
            checkListHit = Table_Select(conn, "Compliance_CheckListHits", False, Nothing, p, Nothing, Nothing)
            Compliance_CheckListHits.DataSource = checkListHit
            Call dgv_SetAutoSizeMode(Compliance_CheckListHits)

            Call SetCheckStatus(Compliance_CheckListHits, checkListHit)

        End Using
    End Sub

    ''' <summary>
    ''' Adds a 24-pixel flat checkbox column, with hTxt as the short header and ToolTipTxt as the
    ''' hover text.
    ''' </summary>
    Private Sub Addcol_CheckBox(dgv As DataGridView, hTxt As String, Name As String, ToolTipTxt As String)
        Dim DGV_Column_CheckBox As New DataGridViewCheckBoxColumn()

        With DGV_Column_CheckBox
            .Name = Name
            .ToolTipText = ToolTipTxt
            .Width = 24
            .FlatStyle = FlatStyle.Flat
            .HeaderText = hTxt
        End With
        dgv.Columns.Add(DGV_Column_CheckBox)
    End Sub

    ''' <summary>
    ''' Defines the session list columns in display order. They are: status icon and text, type
    ''' code, icon and text, list code plus one checkbox per list, scope code plus person and group
    ''' checkboxes, hit count, clerk, date, the W(2006) column, comment and check data.
    ''' </summary>
    Private Sub dgvGenerateList(ByRef dgv As DataGridView)
        Dim dtc As DataGridViewColumn


        Dim p As New DataGridViewImageColumn()
        p.ImageLayout = DataGridViewImageCellLayout.Normal
        p.Name = "Status"
        p.HeaderText = ""
        p.Width = 24

        dgv.Columns.Add(p)


        'Column Check_Ergebnis
        '---------------------
        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Statustext", "Status", "", 150, True, False, True, True, Nothing, Nothing)
        End With


        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Prüfart", "", "", 100, True, False, False, True, Nothing, Nothing)
        End With

        Dim p2 As New DataGridViewImageColumn()
        p2.ImageLayout = DataGridViewImageCellLayout.Normal
        p2.Name = "CheckType"
        p2.HeaderText = ""
        p2.Width = 24

        dgv.Columns.Add(p2)

        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Prüfarttext", "Art", "", 100, True, False, True, True, Nothing, Nothing)
        End With


        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Prüflisten", "", "", 100, True, False, False, True, Nothing, Nothing)
        End With

        ' Headers 1 to 4 are only captions. The tooltips use the list names for the values 1, 2, 4
        ' and 8, so the SDN column belongs to value 4 and CLT to value 8.
        Call Addcol_CheckBox(dgv, "1", "CFSP", ComCompliance.Compliance_GetListName(1))
        Call Addcol_CheckBox(dgv, "2", "DPL", ComCompliance.Compliance_GetListName(2))
        Call Addcol_CheckBox(dgv, "3", "SDN", ComCompliance.Compliance_GetListName(4))
        Call Addcol_CheckBox(dgv, "4", "CLT", ComCompliance.Compliance_GetListName(8))

        'Column CheckBereich
        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Prüfbereich", "", "", 100, True, False, False, True, Nothing, Nothing)
        End With

        Call Addcol_CheckBox(dgv, "P", "Personen", "Überprüfung von Personen")
        Call Addcol_CheckBox(dgv, "G", "Gruppen", "Überprüfung von Gruppen/Organisationen")

        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Anzahl Treffer", "Anz.", "Anzahl Treffer", 100, True, False, True, True, Nothing, Nothing)
        End With


        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Sachbearbeiter", "Sachbearbeiter", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Zeit_Angelegt", "Datum", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, W(2006), "", "", 100, True, False, False, True, Nothing, Nothing)
        End With

        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Kommentar", "Kommentar", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        Call dgv_SetAutoSizeMode(dgv)
        ' Only Kommentar is switched to editable here, after the auto-size setting is applied.
        dgv.Columns("Kommentar").ReadOnly = False

        ' With AutoGenerateColumns off, binding a table adds none of its columns beyond those
        ' defined here.
        dgv.AutoGenerateColumns = False


        ' Prüfdaten is appended after the auto-size call and the AutoGenerateColumns setting,
        ' which makes it the last column.
        dtc = New DataGridViewTextBoxColumn()
        With dtc
            dgv_AddColumn(dgv, dtc, "Prüfdaten", "Prüfdaten", "", 100, True, False, True, True, Nothing, Nothing)
        End With

    End Sub

    ''' <summary>
    ''' Columns for a hit's address finds, in the order street, zip code, city, ISO code and
    ''' country, with German headers.
    ''' </summary>
    Private Sub dgvGenerateListHitsFindsAddress(ByRef dgv As DataGridView)
        Dim dtc_Street As DataGridViewColumn
        Dim dtc_ZipCode As DataGridViewColumn
        Dim dtc_City As DataGridViewColumn
        Dim dtc_Country_ISO As DataGridViewColumn
        Dim dtc_Country As DataGridViewColumn

        dtc_Street = New DataGridViewTextBoxColumn()
        With dtc_Street
            dgv_AddColumn(dgv, dtc_Street, "Street", "Straße", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_ZipCode = New DataGridViewTextBoxColumn()
        With dtc_ZipCode
            dgv_AddColumn(dgv, dtc_ZipCode, "ZipCode", "Zip-Code", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_City = New DataGridViewTextBoxColumn()
        With dtc_City
            dgv_AddColumn(dgv, dtc_City, "City", "Ort", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_Country_ISO = New DataGridViewTextBoxColumn()
        With dtc_Country_ISO
            dgv_AddColumn(dgv, dtc_Country_ISO, "CountryISO", "ISO", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_Country = New DataGridViewTextBoxColumn()
        With dtc_Country
            dgv_AddColumn(dgv, dtc_Country, "Country", "Land", "", 100, True, False, True, True, Nothing, Nothing)
        End With


        Call dgv_SetAutoSizeMode(dgv)

        dgv.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' Columns for a hit's name finds, in the order list code, percent and name.
    ''' </summary>
    Private Sub dgvGenerateListHitsFindsName(ByRef dgv As DataGridView)
        Dim dtc_ListCode As DataGridViewColumn
        Dim dtc_name As DataGridViewColumn
        Dim dtc_norm As DataGridViewColumn

        dtc_ListCode = New DataGridViewTextBoxColumn()
        With dtc_ListCode
            dgv_AddColumn(dgv, dtc_ListCode, "List_Code", "Liste", "", 100, True, False, True, True, Nothing, Nothing)
        End With


        dtc_norm = New DataGridViewTextBoxColumn()
        With dtc_norm
            dgv_AddColumn(dgv, dtc_norm, "Norm", " %", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_name = New DataGridViewTextBoxColumn()
        With dtc_name
            dgv_AddColumn(dgv, dtc_name, "Name", "Name", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        ' Norm shows two decimals, so 92.333 appears as 92.33.
        dgv.Columns("Norm").DefaultCellStyle.Format = "###0.00"

        Call dgv_SetAutoSizeMode(dgv)

        dgv.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' Columns for the good and bad list grids: reference number, name, type, address fields,
    ''' remark and a headerless W(2006) column. That last column gets the same flag values as the
    ''' headerless columns in dgvGenerateList.
    ''' </summary>
    Private Sub dgvGenerateGuyList(ByRef dgv As DataGridView)
        Dim dtc_nummer As DataGridViewColumn

        Dim dtc_name As DataGridViewColumn
        Dim dtc_art As DataGridViewColumn

        Dim dtc_Street As DataGridViewColumn
        Dim dtc_ZipCode As DataGridViewColumn
        Dim dtc_City As DataGridViewColumn
        Dim dtc_Country_ISO As DataGridViewColumn
        Dim dtc_Country As DataGridViewColumn

        Dim dtc_Bemerkung As DataGridViewColumn
        Dim dtc_Kommentar As DataGridViewColumn

        dtc_nummer = New DataGridViewTextBoxColumn()
        With dtc_nummer
            dgv_AddColumn(dgv, dtc_nummer, "Referenznummer", "Nummer", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_name = New DataGridViewTextBoxColumn()
        With dtc_name
            dgv_AddColumn(dgv, dtc_name, "Name", "Name", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_art = New DataGridViewTextBoxColumn()
        With dtc_art
            dgv_AddColumn(dgv, dtc_art, "Typ", "Art", "", 100, True, False, True, True, Nothing, Nothing)
        End With


        dtc_Street = New DataGridViewTextBoxColumn()
        With dtc_Street
            dgv_AddColumn(dgv, dtc_Street, "Strasse", "Straße", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_ZipCode = New DataGridViewTextBoxColumn()
        With dtc_ZipCode
            dgv_AddColumn(dgv, dtc_ZipCode, "ZipCode", "PLZ", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_City = New DataGridViewTextBoxColumn()
        With dtc_City
            dgv_AddColumn(dgv, dtc_City, "Ort", "Ort", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_Country_ISO = New DataGridViewTextBoxColumn()
        With dtc_Country_ISO
            dgv_AddColumn(dgv, dtc_Country_ISO, "LandISO", "ISO", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_Country = New DataGridViewTextBoxColumn()
        With dtc_Country
            dgv_AddColumn(dgv, dtc_Country, "Land", "Land", "", 100, True, False, True, True, Nothing, Nothing)
        End With


        dtc_Bemerkung = New DataGridViewTextBoxColumn()
        With dtc_Bemerkung
            dgv_AddColumn(dgv, dtc_Bemerkung, "Bemerkung", "Bemerkung", "", 100, True, False, True, True, Nothing, Nothing)
        End With

        dtc_Kommentar = New DataGridViewTextBoxColumn()
        With dtc_Kommentar
            dgv_AddColumn(dgv, dtc_Kommentar, W(2006), "", "", 100, True, False, False, True, Nothing, Nothing)
        End With

        Call dgv_SetAutoSizeMode(dgv)

        dgv.AutoGenerateColumns = False

    End Sub



End Class
