' Sets up the export declaration assistant form: which menu items are enabled, the sanctions-list
' check for a company name, gross-mass cumulation across goods positions, loading a declaration,
' adding positions and validating single input fields. LadeAM loads the record through Load_AM,
' fills the positions and tree, and only then calls ControlMenuItems and
' ControlMenuItemsFormulare, because both read the state it has just set (RecLoaded, zuSpeichern,
' AMSearchMode, MaxThema). AddPos grows the shared Thema arrays and refreshes the menus.
' CheckField looks up the field definition, runs Field_CheckValue and SonderRegeln, and records
' errors. CheckFirmaCompliance hands any matches to ShowCheckResult.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMModuleFile
Imports GarlaVex.ComCommonSystem
Imports GarlaVex.COMModuleDBFuncsMain
Imports GarlaVex.COMModuleConfig
Imports GarlaVex.COMCustomProfile
Imports GarlaVex.COMModuleDOB
Imports GarlaVex.COMDB
Imports RenroTor.WINModuleGlobals
Imports WeifenLuo.WinFormsUI.Docking
Imports GarlaVex.ComCompliance


Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    '-------------------------------------------------------------------------
    ' Kopfdaten
    '-------------------------------------------------------------------------

    Private Sub ControlMenuItemsFormulare()

        '----- normale Menueoptionen
        If VollstAnmeldung Then
            ' The caption of item 60020 depends on VollstAnmeldung; the item is enabled in both
            ' cases.
            mnu.Function_ToolStripItemsStatus(60020, MENUITEM_STATUS.Enabled, "Ausfuhranmeldung (0733)", "", Nothing)
        Else
            mnu.Function_ToolStripItemsStatus(60020, MENUITEM_STATUS.Enabled, "Unvollst. Ausfuhranmeldung (0761)", "", Nothing)
        End If
        ' The item is reset to None first and enabled only when a leaflet exists, so a previous
        ' enabled state never carries over.
        mnu.Function_ToolStripItemsStatus(60406, MENUITEM_STATUS.None)
        If MerkBlattVorh Then
            mnu.Function_ToolStripItemsStatus(60406, MENUITEM_STATUS.Enabled)
        End If

        mnu.Function_ToolStripItemsStatus(60005, MENUITEM_STATUS.Disabled)
     
        mnu.Function_ToolStripItemsStatus(60402, MENUITEM_STATUS.Disabled) ' "Gestellungsbefehl"
        ' Customs statuses are two-digit strings compared as numbers; for example, status "16"
        ' enables 60402, 60403 and 60400 but not 60404.
        If CLong(aktZollstatus) >= CLong("11") Then
            mnu.Function_ToolStripItemsStatus(60402, MENUITEM_STATUS.Enabled)
        End If

        mnu.Function_ToolStripItemsStatus(60403, MENUITEM_STATUS.Disabled)
        mnu.Function_ToolStripItemsStatus(60404, MENUITEM_STATUS.Disabled)
        If CLong(aktZollstatus) >= CLong("16") Then
            mnu.Function_ToolStripItemsStatus(60403, MENUITEM_STATUS.Enabled) ' "Ausfuhrzollpapier"
        End If
        '----- "Ausgangsvermerk"
        If CLong(aktZollstatus) = CLong("35") Then
            mnu.Function_ToolStripItemsStatus(60404, MENUITEM_STATUS.Enabled)
        End If

        mnu.Function_ToolStripItemsStatus(60401, MENUITEM_STATUS.Disabled)
        ' Needs a status other than "--" whose numeric value is zero or more.
        If aktZollstatus <> "--" And
          CLong(aktZollstatus) >= CLong("00") Then
            mnu.Function_ToolStripItemsStatus(60401, MENUITEM_STATUS.Enabled) ' "Ausfuhrkontrolldienst Kontrollanmeldung"
        End If
        mnu.Function_ToolStripItemsStatus(60400, MENUITEM_STATUS.Disabled)
        If CLong(aktZollstatus) >= CLong("11") Then
            mnu.Function_ToolStripItemsStatus(60400, MENUITEM_STATUS.Enabled)
        End If '----- "Ausfuhrkontrolldienst Durchfuhrlegitimation"

        mnu.Function_ToolStripItemsStatus(60405, MENUITEM_STATUS.Enabled) '----- "Eingang ausführende Zollstelle"

        ' Keeps the loaded state so that 60005, disabled above, can be enabled again further down.
        Dim SearchModeOld As Boolean = RecLoaded

        Select Case AMSearchMode
            Case MODE.AM_NEW


        End Select

        If SearchModeOld Then

            mnu.Function_ToolStripItemsStatus(60005, MENUITEM_STATUS.Enabled)

        End If

        If RecLoaded Then
            ' The print item is never disabled in this method, so its earlier state remains when
            ' no record is loaded.
            mnu.Function_ToolStripItemsStatus(60004, MENUITEM_STATUS.Enabled) '----- "Drucken Anmeldung"
        End If

        ' Runs last so that, in program mode 5, these items end up as None whatever the status
        ' checks above decided.
        If glb_Par.ProgrammMode = 5 Then
            ' "Drucken Anmeldung"
            mnu.Function_ToolStripItemsStatus(60004, MENUITEM_STATUS.None)
            ' "Ausfuhranmeldung (0733)"
            mnu.Function_ToolStripItemsStatus(60020, MENUITEM_STATUS.None)
            ' "Ausgangsvermerk"
            mnu.Function_ToolStripItemsStatus(60021, MENUITEM_STATUS.None)
            ' "Ausgangsvermerk"
            mnu.Function_ToolStripItemsStatus(60022, MENUITEM_STATUS.None)
        End If

    End Sub

    ''' <summary>
    ''' Builds a single message listing each matched list, its names with their similarity scores
    ''' and any readable addresses, then shows it once.
    ''' </summary>
    Private Sub ShowCheckResult(Finds() As Type_ComplianceMatches)

        ' With no matches, no message box is shown.
        If Finds Is Nothing Then Return
        If Finds.Length = 0 Then Return
        Dim msg As String = "Lokale Sanktionslisten-Datenbank, "
        ' The header says whether the matches came from the server lists or the local database,
        ' based on the same flag that chooses the connection in CheckFirmaCompliance.
        If ComplianceFromServer Then Msg = "Sanktionslisten auf sybeLix-Server,"
        msg &= " gefundene Ähnlichkeiten :" & vbNewLine & vbNewLine

        Dim I As Integer
        Dim K As Integer
        Dim aProz As String
        Dim J As Integer : Dim Nam, allAdr As String

        For I = 0 To Finds.Length - 1
            msg &= Finds(I).List_Name & vbNewLine
            For K = 0 To Finds(I).Names.Length - 1
                ' The score is formatted with two decimals, so a Norm of 87.5 appears as "87.50
                ' %".
                aProz = Finds(I).Names(K).Norm.ToString("#0.00") & " %"
                msg &= Finds(I).Names(K).Name & " (" & aProz & ")" & vbNewLine
            Next

            ' Each address becomes street, zip, city and country, skipping blank parts; for
            ' example, street "Main St", blank zip, city "Town" and country "XY" give "Main St
            ' Town, XY".
            If Finds(I).Addresses Is Nothing = False Then
                For J = 0 To Finds(I).Addresses.Length - 1
                    With Finds(I)
                        Nam = ""
                        Nam &= .Addresses(J).Street
                        If .Addresses(J).ZipCode.Trim <> "" Then
                            If Nam <> "" Then
                                Nam &= ", "
                            End If
                            Nam &= .Addresses(J).ZipCode
                        End If
                        If .Addresses(J).City.Trim <> "" Then
                            If Nam <> "" Then
                                Nam &= " "
                            End If
                            Nam &= .Addresses(J).City
                        End If
                        If .Addresses(J).Country.Trim <> "" Then
                            If Nam <> "" Then
                                Nam &= ", "
                            End If
                            Nam &= .Addresses(J).Country
                        End If
                        ' An address whose parts are all blank adds no line.
                        If Nam.Trim <> "" Then
                            msg &= Nam & vbNewLine
                        End If
                    End With
                Next
            End If
            msg &= vbNewLine
        Next
        ShowMessage(msg)

    End Sub

    ''' <summary>
    ''' Returns the check result (1 means matches were found), or the earlier result OkVorh when
    ''' this name was already checked.
    ''' </summary>
    Private Function CheckFirmaCompliance(ByRef chkCompliance As CheckBox, ByRef ComplianceStatus As type_EmpfChecked,
                    ByVal Name As String, ByVal OkVorh As Integer, ByVal ModeCompliance As Boolean) As Integer

        ' The cached result is reused only while NameVorh equals NameNach; this function sets
        ' Checked but never changes those two names.
        If ComplianceStatus.Checked And ComplianceStatus.NameVorh = ComplianceStatus.NameNach Then Return OkVorh
        Dim Ok As Integer = 0
        If ModeCompliance = False Then Return Ok
        ' A name shorter than two characters after trimming is not checked and returns 0, which
        ' also leaves Checked unchanged.
        If CString(Name).Trim.Length < 2 Then Return Ok

        chkCompliance.Text = "Sanktionslistenprüfung läuft ..."
        ' Refresh repaints the checkbox text right away, because the check below blocks the UI
        ' thread until it finishes.
        chkCompliance.Refresh()
        Dim ResultsCheck As New Type_ComplianceSingleCheckErg
        Dim DbConn As New Type_Conn
        Dim DbMode As Integer = 0
        ' Without server lists, mode 4 with no database connection is used for the local sanctions
        ' database.
        Dim NoDB As Boolean = Not ComplianceFromServer
        If NoDB Then DbMode = 4
        ' The Using block disposes the connection when the check ends, even if it throws.
        Using db As IDisposable = DB_Open(DbMode, NoDB, DbConn)
            Ok = Compliance_SingleCheck(DbConn, "Compliance_IndexName", 0, "", Name, "",
                                    Nothing, "", "", "", "", "", True, True, True, True, True, True, True,
                                    100, 0.225, ResultsCheck, Nothing, Nothing, Nothing)
            If Ok = 1 Then ShowCheckResult(ResultsCheck.BestFinds)
            ' Checked is set whatever the result, so the next call with an unchanged name returns
            ' at the top.
            ComplianceStatus.Checked = True
        End Using
        Return Ok

    End Function

    ''' <summary>
    ''' Transmission is allowed unless the error table has a row whose fourth column starts with
    ''' "INT_DAT_"; an empty table allows it.
    ''' </summary>
    Private Function SendenMoeglich() As Boolean
        If DataTable_IsEmpty(dtFehler) Then Return True
        Dim Ok As Boolean = True
        For Z As Integer = 0 To dtFehler.Rows.Count - 1
            If CString(dtFehler.Rows(Z).Item(3)).StartsWith("INT_DAT_") Then
                Ok = False
                Exit For
            End If
        Next
        Return Ok
    End Function

    ''' <summary>
    ''' Puts the whole gross mass on the first goods position and resets every other position to
    ''' zero mass and zero-count packages.
    ''' </summary>
    Private Sub CumulateMass()

        ' GesamtRohmasse is divided by 1000; for example, 12500 becomes 12.5, shown as "12.500".
        Dim Gew1 As Double = CDouble(GesamtRohmasse / 1000)
        ReadPos(1)

        ' A copy of the package rows with every count set to 0 is used as the template for the
        ' other positions, so the original table is left as it is.
        Dim Ppk As DataTable = dtPackstuecke.Copy
        For Z As Integer = 0 To Ppk.Rows.Count - 1
            Ppk.Rows(Z).Item("Anzahl") = 0
        Next
        Me.Cursor = Cursors.WaitCursor

        Dim K As Integer
        Dim Ref As Long
        For K = 0 To List_Details.Tables("AMPositionen").Rows.Count - 1
            ' Only row 0 receives the mass; the menu item that calls this is enabled only when
            ' position 1 is selected, there is more than one position and the total mass is above
            ' zero.
            If K = 0 Then
                List_Details.Tables("AMPositionen").Rows(K).Item("Rohmasse") = Gew1
                txtRohmasse.Text = Gew1.ToString("#0.000")
            Else
                List_Details.Tables("AMPositionen").Rows(K).Item("Rohmasse") = 0
                ' The position's reference key is read from the W(2006) column; its package rows
                ' are cleared first so the copy replaces them and does not add to them.
                Ref = CLng(List_Details.Tables("AMPositionen").Rows(K).Item(W(2006)))
                ClearSubPos(List_Details.Tables("AMPositionenPackstuecke"), Ref)
                CopySubTable("AMPositionenPackstuecke", Ppk, Ref)
            End If
            ' Refreshes the tree label of each position with its result from CheckPos2, since its
            ' mass and packages may have changed.
            RenameNodePosition2(K + 1, CheckPos2(K + 1, "AMPositionen", True))

        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Edit items start disabled (save starts enabled) and are switched by state; later blocks
    ''' override earlier ones, and the supplementary-declaration block at the end disables the edit
    ''' items again whatever came before.
    ''' </summary>
    Private Sub ControlMenuItems()
        '----- normale Menueoptionen

        mnu.Function_ToolStripItemsStatus(60000, MENUITEM_STATUS.Disabled) '----- "Warennummer anmelden"
        mnu.Function_ToolStripItemsStatus(60002, MENUITEM_STATUS.Disabled) '----- "Warenposition 67er SUA-Anmeldung komplett"
        mnu.Function_ToolStripItemsStatus(60003, MENUITEM_STATUS.Disabled) '----- "Warennummer Angaben"
        mnu.Function_ToolStripItemsStatus(60001, MENUITEM_STATUS.Disabled) '----- "Logistik"

        mnu.Function_ToolStripItemsStatus(60100, MENUITEM_STATUS.Disabled) '----- "Suchen"

        mnu.Function_ToolStripItemsStatus(60006, MENUITEM_STATUS.Disabled) '"Ausfuhranmeldung übermitteln"
        mnu.Function_ToolStripItemsStatus(60007, MENUITEM_STATUS.Enabled) ' "Ausfuhranmeldung speichern"
        mnu.Function_ToolStripItemsStatus(60009, MENUITEM_STATUS.Disabled) '----- "Neue Position"

        mnu.Function_ToolStripItemsStatus(60010, MENUITEM_STATUS.Disabled) '----- "Position löschen"
        mnu.Function_ToolStripItemsStatus(60011, MENUITEM_STATUS.Disabled) '----- "Massen aufkumulieren"

        If SelectedPos = 1 And
            AnzPos > 1 And GesamtRohmasse > 0 Then
            mnu.Function_ToolStripItemsStatus(60011, MENUITEM_STATUS.Enabled)
        End If

        ' Deleting needs a selected position, a field or grid that last had focus, and more than
        ' one position row, so the last position cannot be deleted.
        If SelectedPos > 0 AndAlso (LastFieldName <> "" Or LastdgvName <> "") Then
            If List_Details.Tables("AMPositionen").Rows.Count > 1 Then
                mnu.Function_ToolStripItemsStatus(60010, MENUITEM_STATUS.Enabled) '----- "Position löschen"
            End If
        End If

        If Not AMLocked And RecLoaded Then
            ' Transmit also requires that the error table has no INT_DAT_ entries.
            If SendenMoeglich() Then mnu.Function_ToolStripItemsStatus(60006, MENUITEM_STATUS.Enabled) '----- "Anmeldung übermitteln"
        End If

        If AktThema >= 2 And Not AMLocked Then
            mnu.Function_ToolStripItemsStatus(60001, MENUITEM_STATUS.Enabled) '----- "Logistik"
        End If

        ' The search covers all tree levels; save stays enabled only if exactly one "Anmeldung"
        ' node exists.
        Dim NodeSearch() As TreeNode = TreeView1.Nodes.Find("Anmeldung", True)
        Dim AMok As Boolean = (NodeSearch.Length = 1)

        ' Save is disabled when the record is locked (unless it is a supplementary declaration),
        ' when nothing has changed or when the declaration node is not unique.
        If (AMLocked And Not ErgaenzendeAnmeldung) Or Not zuSpeichern Or Not AMok Then
            mnu.Function_ToolStripItemsStatus(60007, MENUITEM_STATUS.Disabled)
        End If

        '----- "Warennummer" , je nach Feldzuständen
        If SelectedPos > 0 And Not AMLocked Then
            mnu.Function_ToolStripItemsStatus(60100, MENUITEM_STATUS.Enabled)
            If AnzPos > 1 Then mnu.Function_ToolStripItemsStatus(60003, MENUITEM_STATUS.Enabled) '----- "Warennummer Angaben"
            mnu.Function_ToolStripItemsStatus(60002, MENUITEM_STATUS.Enabled) '----- "Warenposition 67er SUA-Anmeldung komplett"
            mnu.Function_ToolStripItemsStatus(60000, MENUITEM_STATUS.Enabled)
        End If

        '----- "Weiter Thema" ,
        If SelectedPos > 0 And SelectedPos = AnzPos And AMLocked Then
            mnuThema.Function_ToolStripItemsStatus(60201, MENUITEM_STATUS.None)
        End If

        ' The "Waren" node enables search and new position even when no position is selected.
        If Not AktNode Is Nothing AndAlso AktNode.Name = "Waren" Then
            mnu.Function_ToolStripItemsStatus(60100, MENUITEM_STATUS.Enabled)
            mnu.Function_ToolStripItemsStatus(60009, MENUITEM_STATUS.Enabled)
        End If

        ' In AM_ERGAUSSERHALB mode these two items are set to None, not just disabled.
        If AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            mnu.Function_ToolStripItemsStatus(60011, MENUITEM_STATUS.None)
            mnu.Function_ToolStripItemsStatus(60009, MENUITEM_STATUS.None)
        End If

        If ErgaenzendeAnmeldung Then
            mnu.Function_ToolStripItemsStatus(60000, MENUITEM_STATUS.Disabled) '----- "Warennummer anmelden"
            mnu.Function_ToolStripItemsStatus(60002, MENUITEM_STATUS.Disabled) '----- "Warenposition 67er SUA-Anmeldung komplett"
            mnu.Function_ToolStripItemsStatus(60003, MENUITEM_STATUS.Disabled) '----- "Warennummer Angaben"
            mnu.Function_ToolStripItemsStatus(60001, MENUITEM_STATUS.Disabled) '----- "Logistik"

            mnu.Function_ToolStripItemsStatus(60100, MENUITEM_STATUS.Disabled) '----- "Suchen"

            mnu.Function_ToolStripItemsStatus(60009, MENUITEM_STATUS.Disabled) '----- "Neue Position"

            mnu.Function_ToolStripItemsStatus(60010, MENUITEM_STATUS.Disabled) '----- "Position löschen"
            mnu.Function_ToolStripItemsStatus(60011, MENUITEM_STATUS.Disabled) '----- "Massen aufkumulieren"
        End If

    End Sub

    ''' <summary>
    ''' The menu methods are called last because they read RecLoaded and zuSpeichern, which this
    ''' method sets.
    ''' </summary>
    Private Sub LadeAM()

        Dim SearchType As String
        Dim SearchFields As String = ""
        Dim SearchJoin As String = ""
        Dim SearchInitStr As String
        ' CheckModeShort stays True while the record is loaded and is reset before the nodes are
        ' renamed.
        CheckModeShort = True

        Select Case AMSearchMode

            ' New and import modes clear MainID so that Load_AM starts an empty record and does
            ' not read an existing one.
            Case MODE.AM_NEW, MODE.AM_ERGAUSSERHALB
                MainID = ""

            Case MODE.AM_IMPORTFORM
                MainID = ""

        End Select


        ' If loading fails, the method stops before the cursor or any form state is changed.
        If Load_AM(MainID) = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ShowErrProt()

        ' Only modes that open an existing record mark it as loaded, which makes the print and
        ' 60005 items available.
        If AMSearchMode <> MODE.AM_NEW And
         AMSearchMode <> MODE.AM_ERGAUSSERHALB Then
            RecLoaded = True
        End If

        FillPos()
        ' New records raise MaxThema by one; in the other modes every topic is reachable, so it
        ' becomes the last Thema index.
        If AMSearchMode = MODE.AM_NEW Or
            AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            MaxThema += 1
        Else
            MaxThema = Thema.Length - 1
        End If

        MRN = GetValue("AM", 0, "MRN")

        TreeView_Show(1, True)

        zuSpeichern = False

        ' A copy counts as unsaved right after loading, so the save item stays available.
        If AMSearchMode = MODE.AM_COPY Then
            zuSpeichern = True
        End If

        ControlMenuItems()
        ControlMenuItemsFormulare()

        CheckModeShort = False
        RenameNodes(False)
        ' The loaded state is stored once right away to the autosave path.
        dsInputList_Add(AutoSavePath)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Pos is the existing position whose correctness state the new position takes over; AnzPos and
    ''' the Thema arrays grow before the tree node is created.
    ''' </summary>
    Private Sub AddPos(ByVal Pos As Integer)

        AnzPos += 1
        Dim NewPos As String = "Pos. " & AnzPos.ToString
        ' Thema grows by one slot, and ThemaKorrekt3 and ThemaFullname are resized to the same
        ' length so that indexes stay aligned.
        ReDim Preserve Thema(Thema.Length)
        ReDim Preserve ThemaKorrekt3(Thema.Length - 1)
        ReDim Preserve ThemaFullname(Thema.Length - 1)
        Thema(Thema.Length - 1) = NewPos
        ' The template's entry sits at ThemaIndexPos1 + Pos - 1; for example, with ThemaIndexPos1
        ' = 5 and Pos = 2, index 6 is copied.
        ThemaKorrekt3(Thema.Length - 1) = ThemaKorrekt3(ThemaIndexPos1 + Pos - 1)
        Dim aNode As TreeNode = AddWarenPos(NewPos, True, Pos, True)
        ' If no node was created, AnzPos and the arrays stay grown, but selection and the current
        ' position are left unchanged.
        If Not aNode Is Nothing Then
            AktNode = aNode
            AktPos = AnzPos
            RenameNodePosition2(AktPos, ThemaKorrekt3(Thema.Length - 1))
            NodeSelect(aNode.Name)
        End If

        ControlMenuItems()
        MaxThema = Thema.Length - 1

    End Sub

    ''' <summary>
    ''' Applies field-specific dependencies on other controls; Ok is never changed, so every branch
    ''' returns True.
    ''' </summary>
    Private Function SonderRegeln(ByRef c As Control, ByVal Pos As Integer) As Boolean
        Dim Ok As Boolean = True

        Dim dr1() As DataRow
        Dim FieldIndex1 As Integer
        dr1 = List_Fields.Select(W(2032) & " = '" & c.Name & "'")
        FieldIndex1 = 0
        If dr1.Length > 0 Then FieldIndex1 = CInteger(dr1(0).Item("FieldIndex"))

        Select Case c.Name
            Case "Art Befoerderungsmittel"
                ' Only the code before "|" is compared; codes 20 and 60 clear and disable the
                ' nationality field, and only code 10 shows the licence-plate field.
                Dim Art As String = ExtractItem(0, c.Text, "|", True)
                Dim ct3 As Control
                ct3 = FindField("Nationalitaet Befoerderungsmittel")
                If Not ct3 Is Nothing Then
                    If Art <> "20" And Art <> "60" Then
                        ct3.Enabled = True
                    Else
                        ct3.Text = ""
                        ct3.Enabled = False
                    End If
                End If

                ct3 = FindField("Kennzeichen Befoerderungsmittel")
                If Not ct3 Is Nothing Then
                    If Art = "10" Then
                        ct3.Visible = True
                    Else
                        ct3.Text = ""
                        ct3.Visible = False
                    End If
                End If


            Case "Incoterm"
                ' Either the text combo or the place combo is shown, never both, and each label
                ' follows its combo.
                cmbText.Visible = IncotermIsXXX(c.Text)
                cmbOrt.Visible = Not cmbText.Visible
                lblOrt.Visible = cmbOrt.Visible
                lblText.Visible = cmbText.Visible

            Case "Vorpapierart"
                ' A document type whose text starts with "OHNE", in any case, hides the
                ' prior-documents grid and clears that position's prior-document rows.
                dgvVorpapiere.Visible = c.Text.ToUpper.StartsWith("OHNE") = False
                If dgvVorpapiere.Visible = False Then
                    If dgvVorpapiere.Visible = False Then
                        ClearSubPosVorpapier(Pos)
                    End If
                End If


            Case "Warennummer"
                ' StatWertOk takes the result of applying the commodity code's unit to the
                ' selected position.
                StatWertOk = SetWarennummerMasseinheit(c.Text, SelectedPos)

            Case "Ursprungsland"


        End Select

        Return Ok

    End Function

    Private Sub fld_LostFocus(sender As Object, e As EventArgs)

        ' The cast accepts only TextBox senders, so this handler suits text fields only; each loss
        ' of focus also writes the autosave.
        Dim ct As TextBox = CType(sender, TextBox)
        Lost_Focus(ct)
        dsInputList_Add(AutoSavePath)

    End Sub

    ''' <summary>
    ''' For a ComboBox the text is read as "code|description" and only the code is returned, so
    ''' "X|Y" gives "X".
    ''' </summary>
    Private Function GetControlText(ByVal ct As Control) As String
        Dim Text As String
        Text = ct.Text
        If TypeOf ct Is ComboBox Then
            Text = ExtractItem(0, Text, "|", True)
        End If
        Return Text
    End Function

    ''' <summary>
    ''' Returns True when the field needs no check, is unknown or is valid; returns False for
    ''' errors, for an empty optional field and for the listed TIN and article fields.
    ''' </summary>
    Private Function CheckField(ByVal ct As Control,
                        ByVal ModeFillRessFields As Boolean, ByVal checken As Boolean) As Boolean


        ' In error-click mode or on a locked record no checks are made and no errors are recorded.
        If ClickErrMode Then Return True
        If AMLocked Then Return True

        Dim Fhl As String = ""
        Dim Ok As Boolean
        Ok = False

        Dim dr() As DataRow
        ' FieldIndex is later used as a row index into List_Fields, so each row's FieldIndex value
        ' must match its position.
        dr = List_Fields.Select(W(2032) & " = '" & ct.Name & "'")
        If dr.Length = 0 Then Return True

        Dim FieldIndex As Integer
        FieldIndex = CInteger(dr(0).Item("FieldIndex"))
        List_Fields.Rows(FieldIndex).Item("Fehlerhinweis") = ""

        Dim Tabelle As String
        Tabelle = CString(dr(0).Item("Tabellenname"))

        ' The nationality field keeps its current error entry here, because SonderRegeln clears or
        ' disables it depending on the transport type.
        If ct.Name <> "Nationalitaet Befoerderungsmittel" Then
            Field_RemoveError(ct.Name, SelectedPos, 0, 0)
        End If

        Dim mandat As Boolean
        mandat = (CString(dr(0).Item("Feldart")) = "P")

        ' A mandatory ("P") field that is empty is logged with code 8001 unless SetFieldEnabled
        ' returns True for it.
        If mandat And ct.Text = "" And Not SetFieldEnabled(ct.Name, SelectedPos) Then
            List_Fields.Rows(FieldIndex).Item("Fehlerhinweis") = "8001"
            Field_UpdateErrorProtokoll(Tabelle, ct.Name, ct.Text, SelectedPos, 0, "8001", "")
            Return Ok
        End If

        Dim countFldFill As Integer
        Dim FieldName, FieldType As String
        countFldFill = CInteger(dr(0).Item("Feldstatus"))
        FieldName = CString(dr(0).Item("Feldname"))
        FieldType = CString(dr(0).Item("FeldTyp"))
        Dim FldCheck As String
        FldCheck = CString(dr(0).Item("FeldCheck"))

        Dim GridVerweis As String
        GridVerweis = CString(dr(0).Item("GridVerweis")).Trim


        If checken Then

            '-----Gross-, Kleinschreibung
            Dim TrennerUsed As String = ""
            ' Case conversion changes only the code part and keeps the separator, so with "U",
            ' "ab|Text" becomes "AB|Text"; if both U and L are set, L runs last and wins.
            If CString(ct.Text).Contains("|") Then TrennerUsed = "|"
            If FldCheck.Contains("U") Then
                ct.Text = ExtractItem(0, ct.Text, "|", True).ToUpper & TrennerUsed & ExtractItem(1, ct.Text, "|", True)
            End If
            If FldCheck.Contains("L") Then
                ct.Text = ExtractItem(0, ct.Text, "|", True).ToLower & TrennerUsed & ExtractItem(1, ct.Text, "|", True)
            End If
        End If

        Dim Ident As Boolean = False

        Dim FieldParent1 As String
        FieldParent1 = CString(dr(0).Item(W(2088)))

        Dim FieldgType As String = Field_GetType(dr(0))

        If ct.Text <> "" Then

            Dim Recs() As COMRessource = Nothing
            Select Case FieldName

                ' These fields return False as soon as they are not empty, without a value check
                ' or error entry.
                Case "Artikelnummer", "EmpfaengerTIN", "AnmelderTIN",
                "AusfuehrerTIN", "AnmelderVertreterTIN", "SubunternehmerTIN"
                    Return CBool("0")

            End Select


            Dim ResType As String = Field_CheckValue(GetControlText(ct), dr(0), FieldListMode, True, Recs)
            ' These two office codes are accepted whatever Field_CheckValue returned.
            If ct.Name = "Ausfuhrzollstelle" And GetControlText(ct) = "DE005866" Then
                ResType = "0"
            End If
            If ct.Name = "Ausgangszollstelle" And GetControlText(ct) = "DE005874" Then
                ResType = "0"
            End If


            Dim RessCodeCheckAkt As String = RessCodeCheck

            ' Resource fields are filled only for a valid value; each record with more than one
            ' field row and Freigeschaltet set is used, until GetRessourceFieldList reports Done
            ' or the records run out.
            If ModeFillRessFields AndAlso
                Not Recs Is Nothing AndAlso ResType = "0" Then
                Dim Done As Boolean = False
                Dim Index As Integer = 0
                Do
                    If Recs(Index).dt_ressourcefields.Rows.Count > 1 And Recs(Index).Freigeschaltet Then
                        Dim ress As Type_RessourceFelder() = Recs(Index).GetRessourceFieldList(Done)
                        FillRessFields(ct, ResType <> "0", ress)
                    End If
                    Index += 1
                Loop Until Done OrElse Index >= Recs.Length

            End If

            ' SonderRegeln runs first, so its side effects also happen for invalid values; a
            ' failed check is logged under table "AM", not under the field's own table name.
            Ok = SonderRegeln(ct, SelectedPos) AndAlso ResType = "0"
            If Ok Then
                ct.BackColor = Color.White

            Else
                List_Fields.Rows(FieldIndex).Item("Fehlerhinweis") = ResType
                Field_UpdateErrorProtokoll("AM", ct.Name, ct.Text, SelectedPos, 0, ResType, "")
            End If

        End If

        Return Ok

    End Function

    Private Sub CheckFields()

    End Sub

End Class
