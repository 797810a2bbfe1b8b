' Backs a company search window whose text boxes act both as search criteria and as the detail
' view of one company. SelectFirmen turns the box contents into filters and passes them to
' ReadFirmen, which queries the table named by TableName once and afterwards filters that cached
' table in memory. LadeFirma fills the boxes, the persons grid and the user grid for one chosen
' row. While it runs, the selektieren flag stays False so that the TextChanged handlers do not
' start a new search. When TableName is "ASP_Firmen", a docked SYRIROWinInfo window is created at
' load, kept in step with the form and closed with it.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Partial Public Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Loads one company row into the form, then reads its persons, licences and users with a
    ''' single connection. It leaves search mode switched off, so later edits in the boxes no longer
    ''' filter the list.
    ''' </summary>
    Private Sub LadeFirma(ByVal r As DataGridViewRow)

        ' Keeps txtPartner_TextChanged and txtKundennummer_TextChanged from calling SelectFirmen
        ' while the boxes are filled below. It is set back to True near the end.
        selektieren = False

        ' Werte aus der Firmentabelle
        txtVersion.Enabled = False
        ' The search and detail boxes stay disabled while they are filled and are enabled again at
        ' the end of the method.
        txtPartner.Enabled = False
        txtKundennummer.Enabled = False
        txtPreismodell.Enabled = False
        txtRabatt.Enabled = False
        txtFirmenNummer.Enabled = False
        txtFirma.Enabled = False
        txtZusatz.Enabled = False
        txtStrasse.Enabled = False
        txtPLZ.Enabled = False
        txtOrt.Enabled = False

        txtVersion.Text = CString(r.Cells("Version").Value)
        txtPreismodell.Text = CString(r.Cells("PreismodellAES").Value)
        txtRabatt.Text = CString(r.Cells("RabattAES").Value)

        ' These column names come from W(...) and must match the names used in ReadFirmen's field
        ' list, or the cell lookup fails.
        txtPartner.Text = CString(r.Cells(W(2095)).Value)
        txtKundennummer.Text = CString(r.Cells(W(2037)).Value)
        txtFirmenNummer.Text = CString(r.Cells(W(2058)).Value)
        txtFirma.Text = CString(r.Cells("Firma").Value)
        txtZusatz.Text = CString(r.Cells("Zusatz").Value)
        txtStrasse.Text = CString(r.Cells("Strasse").Value)
        txtPLZ.Text = CString(r.Cells("PLZ").Value)
        txtOrt.Text = CString(r.Cells("Ort").Value)

        chkWartungsvertrag.Checked = CBoolean(r.Cells("Wartungsvertrag").Value)
        chkInaktiv.Checked = CBoolean(r.Cells("Inaktiv").Value)
        chkGesperrt.Checked = CBoolean(r.Cells("Gesperrt").Value)
        chkNewsletter.Checked = CBoolean(r.Cells("Newsletter").Value)

        txtUserAngelegt.Text = CString(r.Cells(W(2012)).Value)
        txtUserGeaendert.Text = CString(r.Cells(W(2013)).Value)
        txtAngelegtVon.Text = CString(r.Cells(W(2010)).Value)
        txtGeaendertVon.Text = CString(r.Cells(W(2011)).Value)


        ' The info window exists only when TableName is "ASP_Firmen", which is why it is checked
        ' for Nothing here.
        If InfoFensterKunden IsNot Nothing Then
            InfoFensterKunden.Firma = txtFirma.Text
        End If

        ' Records the loaded company as a string (MakeFirmenString), presumably so later code can
        ' detect changes.
        strGeladeneFirma = MakeFirmenString()
        KundenMaskeLeer = False

        ' tabelle Personen
        Dim conn As New Type_Conn
        Dim dt As DataTable
        Dim lizversionm() As String
        Dim Hauptversion As String

        ' combobox hinzufügen
        Using DB_Open(0, False, conn)
            ' combo is reused for both grids. i indexes the licence rows and then the user rows.
            Dim combo As DataGridViewComboBoxColumn
            Dim i As Integer

            'Tabellenelement wählen/initialisieren
            Dim varFolge As Type_FldVal() = Nothing
            ' The Contains check adds the action column only on the first load, so repeated loads
            ' do not stack duplicate "zu tun" columns.
            If Not dgvPersonen.Columns.Contains("zu tun") Then
                combo = New DataGridViewComboBoxColumn
                combo.FlatStyle = FlatStyle.Flat
                combo.Name = "zu tun"
                combo.Items.Add("")
                combo.Items.Add("ändern")
                combo.Items.Add("löschen")
                combo.Items.Add("hinzufügen")
                dgvPersonen.Columns.Add(combo)
            End If

            ' The persons query filters on FANr, taking its value from the same W(2058) cell that
            ' fills txtFirmenNummer.
            TypeFldVal_Set(varFolge, "FANr", CString(r.Cells(W(2058)).Value))
            dt_personen = Table_Select(conn, TBL.ASP_PERSON, False, Nothing, varFolge, Nothing, Nothing)
            dgvPersonen.DataSource = dt_personen

            If dgvPersonen.Columns.Count >= 5 Then
                ' The space left over after a fixed 520 pixels is split into three equal shares
                ' with integer division. For example, a width of 820 gives 100, so Telefon and
                ' Telefax become 150 wide and E-Mail-Adresse 220.
                Dim Rest As Integer = (dgvPersonen.Width - 520) \ 3
                dgvPersonen.Columns(1).Visible = False
                dgvPersonen.Columns(4).Visible = False
                dgvPersonen.Columns(8).Visible = False
                dgvPersonen.Columns(9).Visible = False
                dgvPersonen.Columns(5).HeaderText = "Telefon"
                dgvPersonen.Columns(6).HeaderText = "Telefax"
                dgvPersonen.Columns(7).HeaderText = "E-Mail-Adresse"
                dgvPersonen.Columns(2).Width = 60
                dgvPersonen.Columns(5).Width = 50 + Rest
                dgvPersonen.Columns(6).Width = 50 + Rest
                dgvPersonen.Columns(7).Width = 120 + Rest
            End If

            ' The licence table is looked up by the number just written into txtFirmenNummer.
            dt = GetLizenzModule(conn, txtFirmenNummer.Text, Nothing)

            Dim ii As Integer = 0
            lizversionm = Nothing
            ' Collects only the licence numbers whose major version is 6 or higher. If none
            ' qualify, lizversionm stays Nothing when it is passed to GetUserDaten.
            If Not DataTable_IsEmpty(dt) Then
                For i = 0 To dt.Rows.Count - 1
                    ' The major version is the first character of Version. For example, "6.1"
                    ' gives 6 and is kept, while "5.9" gives 5 and is skipped.
                    Hauptversion = CInteger(CString(dt.Rows(i)("Version")).Substring(0, 1))
                    If Hauptversion >= 6 Then
                        ii = ii + 1
                        ReDim Preserve lizversionm(ii - 1)
                        lizversionm(ii - 1) = CString(dt.Rows(i)("Lizenznummer"))

                    End If
                Next
            End If

            ' The full licence table, including versions below 6, is shown in the info window.
            If TableName = "ASP_Firmen" Then
                InfoFensterKunden.dgvLizenzen.DataSource = dt
            End If

            'tabelle user

            dgv_Config(dgvUser, Nothing, Nothing, True, False)
            ' Both grids allow new rows here, so each grid ends with an empty new-row placeholder.
            dgvUser.AutoGenerateColumns = True
            dgvUser.AllowUserToAddRows = True
            dgvPersonen.AllowUserToAddRows = True

            ' This is the same once-only action column as on the persons grid.
            If Not dgvUser.Columns.Contains("zu tun") Then
                combo = New DataGridViewComboBoxColumn
                combo.FlatStyle = FlatStyle.Flat
                combo.Name = "zu tun"
                combo.Items.Add("")
                combo.Items.Add("ändern")
                combo.Items.Add("löschen")
                combo.Items.Add("hinzufügen")
                dgvUser.Columns.Add(combo)
            End If

            ' User data is fetched for the version 6+ licence numbers collected above, together
            ' with the company number.
            dt_user = GetUserDaten(lizversionm, txtFirmenNummer.Text)
            dgvUser.DataSource = dt_user

            dgv_SetAutoSizeMode(dgvUser)
            Dim lizno As String

            ' The loop stops at Count - 2 so it skips the new-row placeholder that
            ' AllowUserToAddRows appends.
            For i = 0 To dgvUser.Rows.Count - 2
                lizno = CString(dgvUser.Rows(i).Cells("Firmennummer").Value)
                ' A Firmennummer of exactly five characters is locked against editing. Other
                ' lengths stay editable.
                If lizno.Length = 5 Then
                    dgvUser.Rows(i).Cells("Firmennummer").ReadOnly = True
                End If
                Dim pass As String = CString(dgvUser.Rows(i).Cells("Password").Value)
                ' Passwords longer than 15 characters are locked against editing. Shorter ones can
                ' still be changed in the grid.
                If pass.Length > 15 Then
                    dgvUser.Rows(i).Cells("Password").ReadOnly = True
                End If
            Next

        End Using

        ' Turning search mode off makes SelectFirmen exit at once, so the enabled boxes below act
        ' as edit fields.
        chkSuchmodus.Checked = False

        ' Marks persons, users and the company as loaded. FirmaGeladen is what ControlMenuItems
        ' reads to enable menu item 6500.
        PersonenGeaendert = True
        UserGeaendert = True
        FirmaGeladen = True

        ' selektieren is restored before the boxes are re-enabled. Search stays inactive anyway,
        ' because chkSuchmodus is now unchecked.
        selektieren = True
        ControlMenuItems()
        txtVersion.Enabled = True
        txtPartner.Enabled = True
        txtKundennummer.Enabled = True
        txtFirmenNummer.Enabled = True
        txtPreismodell.Enabled = True
        txtRabatt.Enabled = True
        txtFirma.Enabled = True
        txtZusatz.Enabled = True
        txtStrasse.Enabled = True
        txtPLZ.Enabled = True
        txtOrt.Enabled = True
    End Sub

    ''' <summary>
    ''' Updates the result label and, when AutoLoad is set, loads a company automatically if the
    ''' result is unambiguous.
    ''' </summary>
    Private Sub ShowAnzRecs(ByVal AutoLoad As Boolean)
        Dim txt As String
        ' The text is built before the ModeLeeren check, but it is only assigned to lblListe when
        ' that mode is off.
        txt = "(" & FilteredRecs.ToString & " Firmen gefunden von " & CountRecs.ToString & ", davon ausgewählt: " & SelectedRecs.ToString & ")"

        ' While ModeLeeren is set, neither the label nor the auto-load is touched.
        If ModeLeeren Then
            Exit Sub
        End If

        ' A single filtered row is loaded directly. Otherwise, exactly one selected row is loaded.
        ' With several rows and no single selection, nothing is loaded.
        If AutoLoad Then
            If FilteredRecs = 1 Then
                Call LadeFirma(dgvFirmen.Rows(0))
            ElseIf SelectedRecs = 1 Then
                Call LadeFirma(dgvFirmen.SelectedRows(0))
            End If
        End If
        Me.lblListe.Text = txt
    End Sub

    ''' <summary>
    ''' Proposes the next free company number below "02000" in the given table. It returns "" when
    ''' the query fails.
    ''' </summary>
    Private Function GetNextKundenNr(ByVal conn As Type_Conn, ByVal TblName As String) As String
        Dim Ret As String = ""
        Dim sql As String
        Dim ok As Boolean
        Dim rc As Object
        ' The comparison with '02000' is a text comparison, so it matches the five-digit numbers
        ' used elsewhere in this form.
        sql = "SELECT MAX(FirmenNummer) FROM " & TblName & " WHERE FirmenNummer < '02000'"
        ok = True
        rc = Table_ExecuteScalar(conn, sql, "Field_GetNextRecID", False, ok)
        ' The maximum is converted to a number, increased by one and padded to five characters
        ' with '0'. For example, a maximum of "01234" gives 1235, which is then formatted through
        ' String_Fill.
        If ok Then Ret = String_Fill(CString(CLong(rc) + 1), "0"c, 5, 0)
        Return Ret
    End Function


    ' Funktion zum Ermitteln der Daten einer Firma
    Private Function ReadFirmen(ByVal ShowAll As Boolean, _
                                ByVal PartnerNr As String, _
                                ByVal FirmenNr As String, _
                                ByVal KundenNr As String, _
                                ByVal Firma As String, _
                                ByVal PLZ As String, _
                                ByVal Ort As String, _
                                ByVal Zusatz As String, _
                                ByVal Strasse As String, _
                                ByVal UserAngelegt As String, _
                                ByVal ZeitAngelegtVon As String, _
                                ByVal ZeitAngelegtBis As String, _
                                ByVal UserLetzteAenderung As String, _
                                ByVal ZeitLetzteAenderungVon As String, _
                                ByVal ZeitLetzteAenderungBis As String, _
                                ByVal dt As DataTable _
                                ) As DataTable

        'Prüfen der Formulareingaben
        Dim conn As New Type_Conn
        ' Ok collects the results of the date criteria. A single invalid date makes the whole
        ' function return Nothing.
        Dim Ok As Boolean
        Dim myTab As DataTable
        Dim Sql As String
        Dim wherePart As String = ""
        Dim fields As String

        Ok = True
        ' ShowAll is reset here, so the criteria below are always built.
        ShowAll = False

        Using DB_Open(0, False, conn)
            ' Sucht alle Daten beim SYRIRO
            If ShowAll = False Then
                ' Each call appends one text criterion to wherePart for the given column.
                SQL_MakeWherePartStringText(wherePart, W(2095), PartnerNr)
                SQL_MakeWherePartStringText(wherePart, W(2037), KundenNr)
                SQL_MakeWherePartStringText(wherePart, W(2058), FirmenNr)
                SQL_MakeWherePartStringText(wherePart, "Firma", Firma)
                SQL_MakeWherePartStringText(wherePart, "PLZ", PLZ)
                SQL_MakeWherePartStringText(wherePart, "Ort", Ort)
                SQL_MakeWherePartStringText(wherePart, "Zusatz", Zusatz)
                SQL_MakeWherePartStringText(wherePart, "Strasse", Strasse)
                SQL_MakeWherePartStringText(wherePart, W(2012), UserAngelegt)
                SQL_MakeWherePartStringText(wherePart, W(2013), UserLetzteAenderung)

                ' VB's And does not short-circuit, so all four date criteria are evaluated even
                ' after one of them has failed.
                Ok = Ok And SQL_MakeWherePartStringDateInterval(wherePart, W(2010), ZeitAngelegtVon, " >= ", conn)
                Ok = Ok And SQL_MakeWherePartStringDateInterval(wherePart, W(2010), ZeitAngelegtBis, " <= ", conn)
                Ok = Ok And SQL_MakeWherePartStringDateInterval(wherePart, W(2011), ZeitLetzteAenderungVon, " >= ", conn)
                Ok = Ok And SQL_MakeWherePartStringDateInterval(wherePart, W(2011), ZeitLetzteAenderungBis, " <= ", conn)

            End If

            ' Statement für Firma einschl. user

            If Ok Then
                ' The column order matters: SYRIROKundensuche_Load renames dgvFirmen headers by
                ' index 0, 1, 2, 4 and 7, which correspond to PartnerNr, FirmenNummer, Firma,
                ' Strasse and Kontostand.
                fields = "PartnerNr,FirmenNummer,Firma,Zusatz,Strasse,PLZ,Ort,Kontostand,PreismodellAES,RabattAES,Wartungsvertrag,Inaktiv,Gesperrt,Newsletter,Version,Kundennummer"
                fields = fields & "," & W(2012) & "," & W(2013) & "," & W(2010) & "," & W(2011)

                ' TableName is concatenated directly into the SQL text, so it must hold a valid
                ' table name.
                Sql = "SELECT " & fields & " FROM " & TableName

                ' With no criteria, the '04000' limit applies only to ASP_Firmen, and any other
                ' table is read without a WHERE clause. With criteria, the limit applies to every
                ' table.
                If wherePart = "" Then
                    If TableName = "ASP_Firmen" Then
                        Sql = Sql & " WHERE (FirmenNummer < '04000')"
                    End If
                Else
                    ' The criteria are wrapped in parentheses so that any OR inside wherePart
                    ' cannot escape the number limit.
                    Sql = Sql & " WHERE (" & wherePart & ") AND (FirmenNummer < '04000')"
                End If
                ' Results are sorted by Firma. Setting lblNaechsteFirma on the next line is a side
                ' effect of every successful read.
                Sql = Sql & " ORDER BY Firma"

                ' letzte Firmennummer ermitteln
                lblNaechsteFirma.Text = GetNextKundenNr(conn, TableName)

                ' Record lesen
                If dt Is Nothing Then
                    ' With no cached table, the database is queried. SelectFirmen keeps the first
                    ' such result as dtfirmen_alle.
                    myTab = Table_Select(conn, Sql)
                Else
                    ' With a cached table, the same wherePart filters it in memory. The '04000'
                    ' limit is not added here, so it depends on what the cache already contains.
                    myTab = DataTable_Select(dt, Nothing, wherePart, "Firma", False)
                End If
            Else
                ' Returning Nothing tells SelectFirmen to reset the record counters.
                myTab = Nothing
            End If

        End Using
        ReadFirmen = myTab

    End Function


    ' Sucht Firma(n) nach der Emailadresse
    Private Sub SucheFirmaNachMailAddy(ByVal EMail As String)
        ' Filters persons by a part of their e-mail address and shows the matches in dgvPersonen.
        Dim dt As DataTable
        ' All persons are read only once and kept in dtemails_alle. Later searches do not see
        ' database changes made after that first read.
        If dtemails_alle Is Nothing Then
            'Verbindung erzeugen
            Dim conn As New Type_Conn
            Using DB_Open(0, False, conn)
                dtemails_alle = Table_Select(conn, "SELECT * FROM ASP_Personen")
            End Using
        End If

        ' Single quotes are doubled for the filter expression, and the text may appear anywhere in
        ' EMail. For example, "o'neil" becomes "%o''neil%".
        dt = DataTable_Select(dtemails_alle, Nothing, "EMail LIKE '%" & Replace(EMail, "'", "''") & "%'", "", False)

        ' The matches replace the persons grid contents, including any persons loaded by
        ' LadeFirma.
        Me.dgvPersonen.DataSource = dt

    End Sub

    ' Sucht Firma(n) nach der Lizenznummer
    Private Sub SucheFirmaNachLizenznr(ByVal LizNr As String)
        Dim dt As DataTable
        Dim FirmenNr As String
        Dim i As Integer

        ' As with e-mails, the licence table is read once and cached in dtlizenzen_alle.
        If dtlizenzen_alle Is Nothing Then
            'Verbindung erzeugen
            Dim conn As New Type_Conn
            Using DB_Open(0, False, conn)
                dtlizenzen_alle = Table_Select(conn, "SELECT * FROM ASP_Lizenzen")
            End Using
        End If

        ' The entered text must match the start of the licence number.
        dt = DataTable_Select(dtlizenzen_alle, Nothing, "Lizenznummer LIKE '" & Replace(LizNr, "'", "''") & "%'", "", False)

        ' !! bei fehler wird keine meldung ausgegeben

        If dt.Rows.Count = 1 Then
            ' Only an unambiguous result, exactly one row with a five-character company number,
            ' fills the boxes. Every other result changes nothing.
            FirmenNr = CString(dt.Rows(0)("Firmennummer"))
            If FirmenNr.Length = 5 Then
                txtFirmenNummer.Text = FirmenNr
                txtLizenzNr.Text = CString(dt.Rows(0)("Lizenznummer"))

                'Firma markieren
                If TableName = "ASP_Firmen" Then
                    ' Each licence row in the info window is selected when its number equals the
                    ' one found and deselected otherwise.
                    For i = 0 To InfoFensterKunden.dgvLizenzen.Rows.Count - 1
                        InfoFensterKunden.dgvLizenzen.Rows(i).Selected = _
                        CString(InfoFensterKunden.dgvLizenzen.Rows(i).Cells("Lizenznummer").Value) = txtLizenzNr.Text
                    Next
                End If

            End If
        End If
    End Sub

    ' Funktion zum Selektieren der Firmen
    Private Sub SelectFirmen(ByVal ShowAll As Boolean, _
                            ByVal Refresh As Boolean, _
                            ByVal AutoLoad As Boolean)

        ' Wenn Suchmodus deaktiviert ist, soll nicht gesucht werden
        If Me.chkSuchmodus.Checked = False Then
            ' Search mode is unchecked after LadeFirma, so edits made to a loaded company never
            ' trigger a search.
            Exit Sub
        End If


        'Prüfen der Formulareingaben
        Dim ChangeDetected As Boolean
        ' Each date box is compared with its previous stored value. Any difference, or ShowAll,
        ' forces a new read.
        Dim LastEntry As String = ""
        ChangeDetected = False

        ' Bei einem Click auf die Checkbox ShowAll sollen die Daten in jedem Fall aktualisiert werden
        If ShowAll Then
            ' ShowAll always counts as a change, even when nothing was typed.
            ChangeDetected = True
        End If

        'Prüfen, ob sich etwas geändert hat

        LastEntry = varZeitAngelegtVon
        ' Only texts accepted by DateTime_Ok are stored. An invalid date counts as no date.
        If DateTime_Ok(Me.txtAngelegtVon.Text) Then
            varZeitAngelegtVon = txtAngelegtVon.Text
        Else
            varZeitAngelegtVon = Nothing
        End If
        ' VB compares a Nothing string as equal to "", so going from empty to an invalid date does
        ' not count as a change.
        ChangeDetected = ChangeDetected Or (varZeitAngelegtVon <> LastEntry)

        LastEntry = varZeitAngelegtBis
        If DateTime_Ok(Me.txtAngelegtBis.Text) Then
            varZeitAngelegtBis = txtAngelegtBis.Text
        Else
            varZeitAngelegtBis = Nothing
        End If
        ChangeDetected = ChangeDetected Or (varZeitAngelegtBis <> LastEntry)

        LastEntry = varZeitLetzteAenderungVon
        If DateTime_Ok(Me.txtGeaendertVon.Text) Then
            varZeitLetzteAenderungVon = txtGeaendertVon.Text
        Else
            varZeitLetzteAenderungVon = Nothing
        End If
        ChangeDetected = ChangeDetected Or (varZeitLetzteAenderungVon <> LastEntry)

        LastEntry = varZeitLetzteAenderungBis
        If DateTime_Ok(Me.txtGeaendertBis.Text) Then
            varZeitLetzteAenderungBis = txtGeaendertBis.Text
        Else
            varZeitLetzteAenderungBis = Nothing
        End If
        ChangeDetected = ChangeDetected Or (varZeitLetzteAenderungBis <> LastEntry)

        ' Setzen der Globalen Suchvariablen, damit sie übergeben werden können

        SucheAusfuehren(ChangeDetected, Me.txtPartner.Text, varPartnerNr, "", "%")
        ' The text criteria are handed to SucheAusfuehren together with ChangeDetected. Firma is
        ' the only one given "%" as both fourth and fifth argument.
        SucheAusfuehren(ChangeDetected, Me.txtKundennummer.Text, varKundenNr, "", "%")
        SucheAusfuehren(ChangeDetected, Me.txtFirmenNummer.Text, varFirmenNr, "", "%")
        SucheAusfuehren(ChangeDetected, Me.txtFirma.Text, varFirma, "%", "%")
        SucheAusfuehren(ChangeDetected, Me.txtPLZ.Text, varPLZ, "", "%")
        SucheAusfuehren(ChangeDetected, Me.txtOrt.Text, varOrt, "", "%")
        SucheAusfuehren(ChangeDetected, Me.txtStrasse.Text, varStrasse, "", "%")
        SucheAusfuehren(ChangeDetected, Me.txtZusatz.Text, varZusatz, "", "%")

        ' Refresh forces a read even when no criterion changed, as SetPartnerField does on load.
        If ChangeDetected Or Refresh Then

            Dim dt As DataTable
            Dim j As Integer
            ' dtfirmen_alle is Nothing on the first call, so that call queries the database. Later
            ' calls filter the cache.
            dt = ReadFirmen(ShowAll, varPartnerNr, varFirmenNr, varKundenNr, varFirma, varPLZ, varOrt, varZusatz, varStrasse, varUserAngelegt, varZeitAngelegtVon, varZeitAngelegtBis, varUserLetzteAenderung, varZeitLetzteAenderungVon, varZeitLetzteAenderungBis, dtfirmen_alle)

            ' Only the first non-Nothing result becomes the cache. A failed first read leaves the
            ' cache empty, so the next call queries again.
            If dtfirmen_alle Is Nothing Then dtfirmen_alle = dt

            Me.dgvFirmen.DataSource = dt

            ' dt is Nothing when a date criterion was rejected in ReadFirmen.
            If dt IsNot Nothing Then
                CountRecs = dt.Rows.Count
                ' This reads CountRecs from the current read, because CountRecs is updated
                ' on the line above.
                If ShowAll Then
                    FilteredRecs = CountRecs
                Else
                    FilteredRecs = dt.Rows.Count
                End If

                With dgvFirmen
                    ' Every column of the company list is made read-only, so the list is used for
                    ' selection only.
                    For j = 0 To .Columns.Count - 1
                        .Columns.Item(j).ReadOnly = True
                    Next
                End With
            Else
                ' CountRecs keeps its previous value here, and only the filtered and selected
                ' counts are cleared.
                FilteredRecs = 0
                SelectedRecs = 0
            End If

            ' The label and auto-load follow every read, including empty ones.
            Call ShowAnzRecs(AutoLoad)
        End If

    End Sub

    ' Lädt die zur Verfügung stehenden Preismodelle
    Private Sub LadePreisModelle(ByVal cmb As ComboBox)
        ' Refills the price model combo box with entries of the form "Modell|Bezeichnung".
        Dim conn As New Type_Conn
        ' Clearing first means repeated calls do not duplicate entries.
        cmb.Items.Clear()
        Dim dt As DataTable
        Dim i As Integer
        Using DB_Open(0, False, conn)
            dt = Table_Select(conn, "SELECT Modell, Bezeichnung FROM ASP_Preismodell ORDER BY Modell")

            For i = 0 To dt.Rows.Count - 1
                ' For example, Modell "2" with Bezeichnung "Basis" is added as "2|Basis".
                cmb.Items.Add(CString(dt.Rows(i)(0)) & "|" & CString(dt.Rows(i)(1)))
            Next
        End Using

    End Sub

    ' Funktion zum Sonderhandling des Partnerfeldes
    Private Sub SetPartnerField()
        ' Ist ein Partner angemeldet, dann wird Partner-Nr disabled
        ' und Firmendatensätze des Partners angezeigt
        If glb_PartnerNr = "SYRIRO" Then
            ' For the account "SYRIRO", the partner box is left empty and editable, so all
            ' partners are searched.
            txtPartner.Text = ""
        Else
            ' The box is enabled only long enough to set its text and is then locked, tying the
            ' search to the logged-in partner.
            Me.txtPartner.Enabled = True ' nur zum Einstellen des Textes

            Me.txtPartner.Text = glb_PartnerNr
            Me.txtPartner.Enabled = False
        End If

        ' Forces a full read with auto-load, whether or not the partner text changed.
        SelectFirmen(True, True, True)

    End Sub

    ' Funktion zum Steuern der Menupoints
    Private Sub ControlMenuItems()

        ' Menupoint FIRMA SPEICHERN

        If FirmaGeladen Then
            ' Menu item 6500 follows FirmaGeladen, which LadeFirma sets to True.
            Mnu.Function_ToolStripItemsStatus(6500, MENUITEM_STATUS.Enabled, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(6500, MENUITEM_STATUS.Disabled, "", "", Nothing)
        End If

        ' Item 6581 is shown as checked for ASP_Firmen and as merely enabled for other tables.
        If TableName = "ASP_Firmen" Then
            Mnu.Function_ToolStripItemsStatus(6581, MENUITEM_STATUS.Checked, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(6581, MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

    End Sub

    ' Funktion zum Init
    Public Sub Init()
        'Suchmaske initialisieren
        varPartnerNr = Nothing
        ' Clears all stored search values, so the next SelectFirmen compares against empty values.
        varKundenNr = Nothing
        varFirma = Nothing
        varZusatz = Nothing
        varStrasse = Nothing
        varPLZ = Nothing
        varOrt = Nothing
        varEMail = Nothing
        varTelefon = Nothing
        varTelefax = Nothing
        varInternet = Nothing
        varVersion = Nothing
        varRechenzentrum = Nothing
        varModell = Nothing
        varUserAngelegt = Nothing
        varZeitAngelegtVon = Nothing
        varZeitAngelegtBis = Nothing
        varUserLetzteAenderung = Nothing
        varZeitLetzteAenderungVon = Nothing
        varZeitLetzteAenderungBis = Nothing
        varWartung = False
        varNewsletter = False
        varInaktiv = False
        varSperre = False
        ' Re-allows the TextChanged handlers to start searches.
        selektieren = True
    End Sub

    ''' <summary>
    ''' Runs on every activation. If the text differs, txtPartner_TextChanged fires and may start a
    ''' search.
    ''' </summary>
    Private Sub SYRIROKundensuche_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtPartner.Text = glb_Vertriebspartner
    End Sub

    ''' <summary>
    ''' The info window is created only for ASP_Firmen, so it is closed only in that case.
    ''' </summary>
    Private Sub SYRIROKundensuche_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If TableName = "ASP_Firmen" Then
            InfoFensterKunden.Close()
        End If
    End Sub

    ''' <summary>
    ''' The order of setup matters: Mnu must exist before ControlMenuItems runs, and SetPartnerField
    ''' must fill dgvFirmen before its headers are renamed.
    ''' </summary>
    Private Sub SYRIROKundensuche_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ImageList As ImageList
        ' Standardfont für Masken einstellen Font - ändern in Funktion lesen
        Form_SetGlobalFont(Me)

        ' Images einsetzen

        ImageList = WinFunctions.GetImageList(False)
        ' The form and date-picker images are taken from the shared image list by index.
        Me.picFormular.Image = ImageList.Images(252)

        Me.picAngelegtVon.Image = ImageList.Images(183)
        Me.picAngelegtBis.Image = ImageList.Images(183)
        Me.picGeaendertVon.Image = ImageList.Images(183)
        Me.picGeaendertBis.Image = ImageList.Images(183)

        ' Search mode must be on for the first SelectFirmen triggered by SetPartnerField.
        chkSuchmodus.Checked = True

        'SPezielles Menu erzeugen
        Me.Tag = "VERWALTUNG"
        ' The form-specific menu is created here. ControlMenuItems on the next line depends on it.
        Mnu = New WINMenu("KUNDENUEBERSICHT", Me, ImageList)

        ControlMenuItems()

        ' Init sets selektieren to True, so setting the partner text afterwards already triggers a
        ' search.
        Init()

        'Preismodelle laden
        LadePreisModelle(Me.cmbPreismodelle)

        'Datagridview-Einstellungen vornehmen
        dgv_Config(Me.dgvFirmen, Nothing, Nothing, True, False)
        ' Both grids are configured before any data is bound.
        dgv_Config(Me.dgvPersonen, Nothing, Nothing, True, False)

        ' For ASP_Firmen, a docked info window is created and shown in the shared container. For
        ' other tables, the user grid is replaced by TextBox1.
        If TableName = "ASP_Firmen" Then
            ' Container erzeugen und anzeigen
            InfoFensterKunden = New SYRIROWinInfo
            InfoFensterKunden.Firma = Me.txtFirma.Text
            InfoFensterKunden.FirmaNr = txtFirmenNummer.Text
            InfoFensterKunden._Container = _Container
            InfoFensterKunden.ShowHint = WeifenLuo.WinFormsUI.DockState.DockBottom
            InfoFensterKunden.CloseButton = False
            InfoFensterKunden.Show(_Container)
        Else
            ' For other tables, no info window is created, which is why other handlers check
            ' TableName before using it.
            Me.dgvUser.Visible = False
            TextBox1.Visible = True
        End If

        ' Setzen der Maske
        SetPartnerField()

        ' The indices follow the field order in ReadFirmen and assume the first read returned a
        ' table.
        dgvFirmen.Columns(0).HeaderText = "Ptn."
        dgvFirmen.Columns(1).HeaderText = "Firma"
        dgvFirmen.Columns(2).HeaderText = "Firmenname"
        dgvFirmen.Columns(4).HeaderText = "Straße"
        dgvFirmen.Columns(7).HeaderText = "Konto"


    End Sub

    ''' <summary>
    ''' Restarts the search when the partner text changes, except while LadeFirma is filling the
    ''' form.
    ''' </summary>
    Private Sub txtPartner_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPartner.TextChanged
        ' wenn beim Start txtpartner hier verändert wird, ist evtl. noch nicht die firmen tabelle da
        ' hier wird geprüft, ob sich die auswahl geändert hat

        If selektieren Then
            ' The current ShowAll is passed once and then reset below, so a ShowAll request
            ' affects only one search.
            SelectFirmen(ShowAll, False, True)
        End If
        ' The info window exists only for ASP_Firmen, so only then is it told the new partner
        ' number.
        If TableName = "ASP_Firmen" Then
            InfoFensterKunden.PartnerNr = txtPartner.Text
        End If
        ' Resetting ShowAll here keeps later typing from forcing a full refresh.
        ShowAll = False
    End Sub

    ''' <summary>
    ''' Works like the partner handler but does not update the info window.
    ''' </summary>
    Private Sub txtKundennummer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKundennummer.TextChanged
        ' wenn beim Start txtpartner hier verändert wird, ist evtl. noch nicht die firmen tabelle da
        ' hier wird geprüft, ob sich die auswahl geändert hat
        If selektieren Then
            ' Runs only when selektieren is True, so it is skipped while LadeFirma fills the form.
            SelectFirmen(ShowAll, False, True)
        End If
        ' ShowAll is consumed by this one search.
        ShowAll = False
    End Sub

End Class
