' Shows a goods catalogue in up to four tabs: a chapter tree built from Warenkapitel, the goods
' numbers of the selected tree node from Warenbezeichnung, the user's own description list stored
' in Warenbezeichnungen, and an export-list index that opens PDF sections. Call_Fkt receives menu
' commands by numeric ID and always ends by recomputing which menu items are enabled. Tree state
' (language column, expanded nodes, selected node) lives in opt and can be saved and reloaded as
' named option sets. Selecting a tree node fills dtsova through dgvFill, and the search boxes and
' the PDF export then read that table. On closing, the own list is written back in full.
Option Explicit On

Imports System.Data.Common

Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Imports RenroTor.WINModuleGlobals
Imports RenroTor.ATLAS
Imports RenroTor.WinFunctions

Public Class WinWarenKatalog
    ''' <summary>
    ''' Settings kept per named option set; WriteOptions passes it to Options_Write and ReadOptions
    ''' rebuilds it from the stored text with Convert_TextToStructure.
    ''' </summary>
    Public Structure Type_OptionsSOVAKatalog
        Public Sprache As String
        ''' <summary>
        ''' Names of expanded tree nodes in expand order, kept in step by AfterExpand and
        ''' AfterCollapse; Nothing until LadeKatalog creates the list.
        ''' </summary>
        Public ExpandedNodes As ArrayList
        ''' <summary>
        ''' Name of the last selected node, looked up again by LadeKatalog after a rebuild.
        ''' </summary>
        Public SelectedNode As String
    End Structure

    ''' <summary>
    ''' Host object handed to the PDF display and close helpers.
    ''' </summary>
    Public _Container As Object
    ''' <summary>
    ''' When set, codes above "02109990" are masked in the grids and the PDF, and BeforeExpand
    ''' refuses most chapters.
    ''' </summary>
    Public DemoMode As Boolean
    ''' <summary>
    ''' Only used when it is a ToolStripProgressBar; the Load handler then keeps it in Progress for
    ''' the PDF export.
    ''' </summary>
    Public MnuItemProgress As ToolStripItem
    Private mnu As WINMenu
    ''' <summary>
    ''' Holds the Lev = 1 chapter rows from LoadMainChapters, but AddChapter also assigns its query
    ''' result to this same field.
    ''' </summary>
    Private dt As DataTable
    Private SucheEnabled As Boolean = False
    ''' <summary>
    ''' dtsova holds the goods rows of the selected node (dgvFill) and is the source the search
    ''' filters; dtwbez is the own list bound to dgvWBez.
    ''' </summary>
    Private dtsova, dtwbez As DataTable
    Private opt As Type_OptionsSOVAKatalog
    ''' <summary>
    ''' Record id of the loaded option set; 15013 overwrites this record, and -1 means no set has
    ''' been read.
    ''' </summary>
    Private optIDaktuell As Integer = -1
    ''' <summary>
    ''' Gate for SucheWarennummer: set by command 15005, cleared by clicking the goods grid and by
    ''' switching to tabs 0 and 2.
    ''' </summary>
    Private SucheAktiv As Boolean = False
    ''' <summary>
    ''' Set as the last step of the Load handler, so Call_Fkt, ZeigeWare and
    ''' dgvSOVA_SelectionChanged ignore events raised during setup.
    ''' </summary>
    Private FormLoaded As Boolean = False
    ''' <summary>
    ''' Language to restore when returning to the chapter tab, because the goods tab forces German.
    ''' </summary>
    Private SpracheSave As String
    Private root As TreeNode
    ''' <summary>
    ''' Stored option set names; combo entry n maps to row n - 1 because ControlKatalogConfigs puts
    ''' a blank entry first.
    ''' </summary>
    Private dtoptnamen As DataTable
    ''' <summary>
    ''' Compared with ConfigName so the catalogue is reloaded only when a different set is chosen;
    ''' the starting value makes the first chosen set count as a change.
    ''' </summary>
    Private ConfigNameVorher As String = "*****"
    Private ConfigName As String
    ''' <summary>
    ''' LadeKatalog returns at once while this is True; callers clear it to force a rebuild of the
    ''' tree.
    ''' </summary>
    Private WarenKatalogGeladen As Boolean = False
    ''' <summary>
    ''' True only while commands 15012/15013 run; command 15002 then neither collapses the tree nor
    ''' clears WarenKatalogGeladen.
    ''' </summary>
    Private SaveOn As Boolean = False
    Private MainChapterLoaded As Boolean = False
    ''' <summary>
    ''' Last node from AfterSelect; the chapter PDF export and the return to tab 0 use it.
    ''' </summary>
    Private SelectedNode As TreeNode = Nothing
    Private Progress As ToolStripProgressBar = Nothing
    ''' <summary>
    ''' Column of the last clicked cell in dgvWBez; only column 2 (Bezeichnung) mirrors typing into
    ''' txtWarenbezeichnung.
    ''' </summary>
    Private WBezColIdx As Integer
    ''' <summary>
    ''' Complete export-list index; Filtern binds filtered views of it to dgvAL.
    ''' </summary>
    Private dtAL As DataTable
    ''' <summary>
    ''' Set on the first visit to the export-list tab; before that, selection changes in dgvAL open
    ''' no PDFs.
    ''' </summary>
    Private TabALClicked As Boolean = False
    ''' <summary>
    ''' Comma list of the last opened export-list entry; it is the key the PDFs were opened under,
    ''' so CloseAusfuhrlisten can close them.
    ''' </summary>
    Private KapitelZuletztAngezeigt As String = ""
    ''' <summary>
    ''' Number of PDFs opened for the current export-list entry; ControlMenuItems enables 15001 on
    ''' tab 3 only when it is above 0.
    ''' </summary>
    Private AnzAusfuhrlisten As Integer = 0
    ''' <summary>
    ''' True while the filter boxes rebind dgvAL, so the selection changes this causes open no PDFs;
    ''' a click on the grid clears it.
    ''' </summary>
    Private SuchMode As Boolean = False
    Private AusfuhrListeVorh As Boolean = False

    ''' <summary>
    ''' Colours the Code cell of each own-description row in alternating shades, and yellow where
    ''' the code is missing from Warenbezeichnung. Returns the number of yellow rows, or 0 when dtwbez is
    ''' empty. Grid row i is coloured from table row i, so both must keep the same order.
    ''' </summary>
    Private Function CheckWBez() As Integer
        Dim Code As String
        Dim dr() As DataRow
        Dim cl As Color
        Dim c As Type_Conn
        Dim dtAlle As DataTable

        CheckWBez = 0
        If DataTable_IsEmpty(dtwbez) Then Exit Function
        ' Rows removed from the grid stay in dtwbez as deleted rows until accepted.
        dtwbez.AcceptChanges()

        ' Uses the connection with index 1, the one every catalogue table (Warenkapitel,
        ' Warenbezeichnung) is read from; Warenbezeichnungen uses index 0.
        Using conn As DbConnection = DB_Open(1, True, c)
            dtAlle = Table_Select(c, "SELECT Code FROM Warenbezeichnung")
        End Using
        ' In demo mode the codes are masked as dgvFill shows them, so a code taken over from there is found.
        If DemoMode Then
            For Each r As DataRow In dtAlle.Rows
                ' Codes are equal-length digit strings, so the string comparison follows numeric
                ' order; for example "84713000" becomes "8471XXXX", while "01012100" stays as it
                ' is.
                If CString(r("Code")) > "02109990" Then r("Code") = CString(r("Code")).Substring(0, 4) & "XXXX"
            Next
        End If

        For i As Integer = 0 To dtwbez.Rows.Count - 1
            Code = CString(dtwbez.Rows(i).Item("Code"))
            ' Prüfen, ob die Warenbezeichnung noch zum Download vorhanden ist
            dr = dtAlle.Select("Code = '" & Code & "'")

            ' Even rows get a light grey, odd rows white, so the list keeps its striping wherever
            ' no code is missing.
            Select Case i Mod 2
                Case 0
                    cl = Color.FromArgb(250, 250, 250)
                Case 1
                    cl = Color.White
            End Select

            If dr.Length = 0 Then ' nicht mehr vorhanden
                CheckWBez = CheckWBez + 1
                cl = Color.Yellow
            End If

            dgvWBez.Rows(i).Cells("Code").Style.BackColor = cl
        Next
    End Function

    ''' <summary>
    ''' Removes the selected grid rows from dtwbez; the grid shows the change at once, but the
    ''' database changes only when SaveWBez runs at form closing.
    ''' </summary>
    Private Sub DeleteWBezSOVA()
        For Each r As DataGridViewRow In dgvWBez.SelectedRows
            dtwbez.Rows.Remove(CType(r.DataBoundItem, DataRowView).Row) ' out of the bound table (CheckWBez pairs grid row i with table row i)
        Next
    End Sub

    ''' <summary>
    ''' Copies the selected goods rows into the own list in German, skipping codes already listed,
    ''' so importing the same row twice adds it only once.
    ''' </summary>
    Private Sub ImportWBezSOVA()
        Dim dt As DataTable
        Dim Bez, Code As String
        Dim dr() As DataRow

        If dgvSOVA.SelectedRows.Count = 0 Then Exit Sub

        ' As in WNrListToPDF1, the True form of DataTable_FromDataGridView is the one used when
        ' rows are selected; the early exit above makes sure some are.
        dt = DataTable_FromDataGridView(dgvSOVA, True)

        For i As Integer = 0 To dt.Rows.Count - 1
            Code = CString(dt.Rows(i).Item("Code"))
            Bez = CString(dt.Rows(i).Item("Bezeichnung"))

            dr = dtwbez.Select("Code = '" & Code & "'")
            ' Values go in column order Code, Sprache, Bezeichnung as LadeWBez names them; in demo
            ' mode the masked code shown in the grid is what gets stored, which is why CheckWBez
            ' masks its lookup too.
            If dr.Length = 0 Then dtwbez.Rows.Add(Code, "DE", Bez)
        Next
    End Sub

    ''' <summary>
    ''' Locks 15010 and 15011 and frees 15010 on tabs 1 and 2 only; 15011 is freed again only by
    ''' dgvWBez_SelectionChanged when rows are selected.
    ''' </summary>
    Private Sub ControlWBezItem()
        mnu.Function_ToolStripItemsStatus(15010, MENUITEM_STATUS.gesperrt, "", "", Nothing)
        mnu.Function_ToolStripItemsStatus(15011, MENUITEM_STATUS.gesperrt, "", "", Nothing)

        If TabControl1.SelectedIndex = 1 Or TabControl1.SelectedIndex = 2 Then
            mnu.Function_ToolStripItemsStatus(15010, MENUITEM_STATUS.frei, "", "", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Menu entry point: ID is the menu item number, SelIndex the chosen combo entry for 15002 and
    ''' Parameter the typed text when no entry was chosen. Nothing runs before the form has finished
    ''' loading.
    ''' </summary>
    Public Sub Call_Fkt(ByVal ID As Long, ByVal SelIndex As Integer, ByVal Parameter As String)
        If FormLoaded = False Then Exit Sub

        Select Case ID
            Case 15011
                DeleteWBezSOVA()
            Case 15007
                ImportWBezSOVA()
            Case 15004
                TabControl1.SelectedIndex = 2
                ' Switches to the own-list tab first, because CheckWBez colours dgvWBez rows by
                ' position.
                If CheckWBez() > 0 Then
                    ShowMessage("Es wurden nicht mehr gültige Warennummern gefunden. Bitte entfernen Sie die gelb markierten Warenbezeichnungen aus der Liste.")
                End If
                ' Clears the current cell so no row stays highlighted over the yellow marks.
                dgvWBez.CurrentCell = Nothing
            Case 15009
                DeleteOptions(ConfigName)
                ControlKatalogConfigs()
            Case 15006
                WNrListToPDF1()
            ' 15012 writes a new record (option id -1), 15013 overwrites the record read last
            ' (optIDaktuell). WarenKatalogGeladen is set first so that any LadeKatalog call caused
            ' by the combo refresh returns without rebuilding the tree.
            Case 15012, 15013
                SaveOn = True
                Dim cmbName As String = ""
                WarenKatalogGeladen = True
                If WriteOptions(ConfigName, cmbName, ID) Then
                    ControlKatalogConfigs()
                    ' cmbName is the set name without its "SOVAKATALOG_" prefix, which is how the
                    ' combo lists it.
                    mnu.Function_ToolStripItemsStatus(15002, MENUITEM_STATUS.frei, "", cmbName, Nothing)
                End If
                SaveOn = False
            Case 15000
                LadeKatalogAenderungen()
            Case 15001
                CloseAllChapters()
            ' Example: with sets "SOVAKATALOG_A" and "SOVAKATALOG_B" the combo holds " |A|B";
            ' SelIndex 2 reads row 1 and ConfigName becomes "SOVAKATALOG_B". SelIndex 0 is the
            ' blank entry; a negative index means free text, taken as the name without loading
            ' anything.
            Case 15002
                TabControl1.SelectedIndex = 0
                If SelIndex >= 0 Then
                    If SelIndex = 0 Then
                        ConfigName = ""
                        If SaveOn = False Then CloseAllChapters()
                    Else
                        ConfigName = CString(dtoptnamen.Rows(SelIndex - 1)(0)).Trim

                        If ConfigNameVorher <> ConfigName Then
                            ReadOptions(ConfigName)
                            ' Clearing the flag lets LadeKatalog rebuild the tree from the options
                            ' just read, unless a save is running.
                            If SaveOn = False Then WarenKatalogGeladen = False
                            ' Setting the combo text can raise cmbSprache_SelectedIndexChanged,
                            ' which reloads the tree in the stored language.
                            cmbSprache.Text = GetLanguage(opt.Sprache)
                            LadeKatalog()
                        End If
                    End If
                    ConfigNameVorher = ConfigName
                Else
                    ConfigName = Parameter
                End If
            ' Clearing the three boxes raises their change handlers; SucheAktiv is set afterwards,
            ' so from then on every change in the boxes filters dtsova.
            Case 15005
                txtWarenbezeichnung.Text = ""
                txtWarennummer.Text = ""
                cmbMasseinheit.Text = ""
                SucheWarennummer()
                SucheAktiv = True
        End Select

        ' Every command, including unknown IDs, ends by recomputing the menu state for the current
        ' tab.
        ControlMenuItems()
    End Sub

    ''' <summary>
    ''' Maps a Roman section number to its two-digit chapter numbers, for example "XVI" to {"84",
    ''' "85"}; any number outside 1 to 21 gives Nothing. Callers use only the first and last
    ''' element, as the range Code &gt;= "84" and Code &lt;= "85999999".
    ''' </summary>
    Private Function GetKapitel(ByVal Abschnitt As String) As String()
        Dim AbschnittI() As String = {"01", "02", "03", "04", "05"}
        Dim AbschnittII() As String = {"06", "07", "08", "09", "10", "11", "12", "13", "14"}
        Dim AbschnittIII() As String = {"15"}
        Dim AbschnittIV() As String = {"16", "17", "18", "19", "20", "21", "22", "23", "24"}
        Dim AbschnittV() As String = {"25", "26", "27"}
        Dim AbschnittVI() As String = {"28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38"}
        Dim AbschnittVII() As String = {"39", "40"}
        Dim AbschnittVIII() As String = {"41", "42", "43"}
        Dim AbschnittIX() As String = {"44", "45", "46"}
        Dim AbschnittX() As String = {"47", "48", "49"}

        Dim AbschnittXI() As String = {"50", "51", "52", "53", "54", "55", "56", "57", "58", "59", "60", "61", "62", "63"}
        Dim AbschnittXII() As String = {"64", "65", "66", "67"}
        Dim AbschnittXIII() As String = {"68", "69", "70"}
        Dim AbschnittXIV() As String = {"71"}
        Dim AbschnittXV() As String = {"72", "73", "74", "75", "76", "78", "79", "80", "81", "82", "83"}
        Dim AbschnittXVI() As String = {"84", "85"}
        Dim AbschnittXVII() As String = {"86", "87", "88", "89"}
        Dim AbschnittXVIII() As String = {"90", "91", "92"}
        Dim AbschnittXIX() As String = {"93"}
        Dim AbschnittXX() As String = {"94", "95", "96"}
        Dim AbschnittXXI() As String = {"97"}

        Select Case Romanum2Dec(Abschnitt)
            Case 1 : Return AbschnittI
            Case 2 : Return AbschnittII
            Case 3 : Return AbschnittIII
            Case 4 : Return AbschnittIV
            Case 5 : Return AbschnittV
            Case 6 : Return AbschnittVI
            Case 7 : Return AbschnittVII
            Case 8 : Return AbschnittVIII
            Case 9 : Return AbschnittIX
            Case 10 : Return AbschnittX
            Case 11 : Return AbschnittXI
            Case 12 : Return AbschnittXII
            Case 13 : Return AbschnittXIII
            Case 14 : Return AbschnittXIV
            Case 15 : Return AbschnittXV
            Case 16 : Return AbschnittXVI
            Case 17 : Return AbschnittXVII
            Case 18 : Return AbschnittXVIII
            Case 19 : Return AbschnittXIX
            Case 20 : Return AbschnittXX
            Case 21 : Return AbschnittXXI
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Collapse (15001) is free on tabs 0 and 2 and on tab 3 only while export PDFs are open;
    ''' search (15005) is free only on tab 1; delete set (15009) and 15003 are free only while the
    ''' set combo holds a non-blank parameter.
    ''' </summary>
    Private Sub ControlMenuItems()
        mnu.Function_ToolStripItemsStatus(15001, MENUITEM_STATUS.gesperrt, "", "", Nothing)
        mnu.Function_ToolStripItemsStatus(15005, MENUITEM_STATUS.gesperrt, "", "", Nothing)

        Dim SovaAktiv As Boolean = (TabControl1.SelectedIndex = 1) ' SOVA-Katalog

        If Not SovaAktiv Then
            If Not TabControl1.SelectedIndex = 3 Then
                mnu.Function_ToolStripItemsStatus(15001, MENUITEM_STATUS.frei, "", "", Nothing)
            End If
        End If

        If SovaAktiv Then
            mnu.Function_ToolStripItemsStatus(15005, MENUITEM_STATUS.frei, "", "", Nothing)
        End If

        Dim c As String = mnu.Function_ToolStripItemsGetPar(15002).Trim
        mnu.Function_ToolStripItemsStatus(15009, MENUITEM_STATUS.gesperrt, "", "", Nothing)
        mnu.Function_ToolStripItemsStatus(15003, MENUITEM_STATUS.gesperrt, "", "", Nothing)
        If c <> "" Then
            mnu.Function_ToolStripItemsStatus(15009, MENUITEM_STATUS.frei, "", "", Nothing)
            mnu.Function_ToolStripItemsStatus(15003, MENUITEM_STATUS.frei, "", "", Nothing)
        End If

        If TabControl1.SelectedIndex = 3 Then
            If AnzAusfuhrlisten > 0 Then
                mnu.Function_ToolStripItemsStatus(15001, MENUITEM_STATUS.frei, "", "", Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole Warenbezeichnungen table: every record is deleted, then each row of the
    ''' bound table is inserted again, with its position as index.
    ''' </summary>
    Private Sub SaveWBez()
        Dim c As Type_Conn
        Dim dt As DataTable
        Dim fv() As Type_FldVal
        Dim dbs As Type_DBStandardValues

        Using conn As DbConnection = DB_Open(0, True, c)
            Table_RecDelete(c, "Warenbezeichnungen", Nothing)
            dt = dgvWBez.DataSource
            ' Rows deleted through the grid stay in the table as Deleted rows until AcceptChanges,
            ' and reading fields of a Deleted row would fail inside the loop.
            dt.AcceptChanges()

            fv = Nothing

            For i As Integer = 0 To dt.Rows.Count - 1
                fv = Nothing
                Call TypeFldVal_Set(fv, "Kürzel", CString(dt.Rows(i).Item("Code")))
                Call TypeFldVal_Set(fv, "Sprachcode", CString(dt.Rows(i).Item("Sprache")))
                Call TypeFldVal_Set(fv, "Text", CString(dt.Rows(i).Item("Bezeichnung")))
                ' The fourth field, named by W(2006), receives the row position i as its Index, so
                ' the stored order follows the grid order.
                Call TypeFldVal_Set(fv, W(2006), Nothing, W(7000))
                fv(3).Index = i

                ' Record markers start from the defaults and both the insert and the last-change
                ' stamps are set to the current user and time.
                dbs = glb_Par.RecMarkDefault
                dbs.UserInsert = glb_Par.User
                dbs.UserTimeInsert = GetSystemTime()
                dbs.UserLastChange = glb_Par.User
                dbs.UserTimeLastChange = GetSystemTime()
                dbs.FirmenNummer = glb_Par.Firmen_Nummer
                Table_RecInsert(c, "Warenbezeichnungen", fv, True, True, dbs)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the set combo: each stored name contributes its second "_" part, and a blank first
    ''' entry lets the user choose no set. Example: rows "SOVAKATALOG_A" and "SOVAKATALOG_B" give "
    ''' |A|B". With no stored sets the list is not passed on.
    ''' </summary>
    Private Sub ControlKatalogConfigs()
        Dim s As String = ""

        dtoptnamen = ReadOptionNames()

        mnu.Function_ToolStripItemsStatus(15002, MENUITEM_STATUS.frei, "", "", Nothing)
        If DataTable_IsEmpty(dtoptnamen) = False Then
            For i As Integer = 0 To dtoptnamen.Rows.Count - 1
                Dim t As String = ExtractItem(1, CString(dtoptnamen.Rows(i)(0)), "_", True)
                If s <> "" Then s = s & "|"
                s = s & t
            Next
        End If

        s = " |" & s
        If dtoptnamen.Rows.Count > 0 Then mnu.Function_ToolStripItemsStatus(15002, MENUITEM_STATUS.frei, s, "", Nothing)
    End Sub

    ''' <summary>
    ''' Loads the children of nd from Warenkapitel when nd has none yet; BeforeExpand calls it for
    ''' each child of the node being expanded, so one level below the visible one is always loaded.
    ''' Code returns the prefix used.
    ''' </summary>
    Private Sub AddChapter2(ByRef Code As String, ByVal nd As TreeNode)
        If nd.Nodes.Count > 0 Then Exit Sub

        Dim Kapitel As String = nd.Name
        ' Item 1 of the tag is the Kapitel text; with spaces removed it becomes the LIKE prefix
        ' for the codes below this node.
        Dim P As String = ExtractItem(1, CString(nd.Tag), ";", True)
        Code = String_Filter(P, " ")

        Dim c As Type_Conn
        Dim fv() As Type_FldVal, f() As Type_FldVal, g() As Type_FldVal
        Dim Lev As Integer
        Dim nd1 As TreeNode
        Dim dt As DataTable
        Dim WasMakeCode As Boolean = False

        Using conn As DbConnection = DB_Open(1, True, c)
            fv = Nothing
            Call TypeFldVal_Set(fv, "Code", Kapitel)
            Lev = CInteger(Table_GetFieldValue(c, "Warenkapitel", fv, "Lev"))

            WasMakeCode = False
            If Code = "" Then
                WasMakeCode = True
                ' With no Kapitel text the first five characters of the node code serve as prefix,
                ' so node names must be at least five characters long here.
                Code = Kapitel.Substring(0, 5)
            End If

            ' Rows one or two levels deep (Lev and Lev + 1) that share the prefix and sort after
            ' this node's code, ordered by Code.
            f = Nothing
            Call TypeFldVal_Set(f, "Lev", Lev, W(7001), ">=")
            Call TypeFldVal_Set(f, "Lev", Lev + 1, W(7001), "<=")
            Call TypeFldVal_Set(f, "Code", Code & "%", W(7000), "LIKE")
            Call TypeFldVal_Set(f, "Code", Kapitel, W(7000), ">")
            g = Nothing
            Call TypeFldVal_Set(g, "Code")
            dt = Table_Select(c, "Warenkapitel", False, Nothing, f, g, Nothing)

            If DataTable_IsEmpty(dt) Then Exit Sub

            Dim cols As New ArrayList
            Dim WasFound As Boolean
            WasFound = False

            ' Children follow their parent in code order until the next entry on the parent's own
            ' level. Example: parent at Lev 3; rows L4, L4, L3, L4 add the first two and stop at
            ' the L3 row.
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim lev2 As Integer = CInteger(dt.Rows(i).Item("Lev"))
                WasFound = (lev2 = Lev + 1)
                If lev2 < Lev + 1 Then Exit For
                If WasFound = False Then Continue For

                nd1 = New TreeNode

                Dim ki As String = CString(dt.Rows(i).Item("Kapitel"))
                Dim ki_1 As String = ""
                If i > 0 Then ki_1 = CString(dt.Rows(i - 1).Item("Kapitel"))

                ' Kapitel values of eight or more characters get a different icon from shorter
                ' ones.
                If ki.Length >= 8 Then
                    nd1.ImageIndex = 383
                Else
                    nd1.ImageIndex = 192
                End If

                nd1.Name = CString(dt.Rows(i).Item("Code"))
                Dim KapitelPraefix As String = ""
                If ki <> "" Then KapitelPraefix = KapitelPraefix & "[" & ki & "] "
                nd1.Text = KapitelPraefix & CString(dt.Rows(i).Item(opt.Sprache))
                ' Tag layout used throughout the tree: "level;Kapitel;Kapitel of the row before",
                ' for example "4;8471 30;8471 20".
                nd1.Tag = (Lev + 1).ToString & ";" & ki & ";" & ki_1

                nd.Nodes.Add(nd1)
            Next
        End Using
    End Sub

    ' Liefert die Kapitelnummer incl. eventuelle Füllung mit führenden Nullen
    Private Function GetKapNrFromNode(ByVal node As TreeNode) As String
        Dim Tag As String = CString(node.Tag)
        ' The root carries no chapter number.
        If Tag = "root" Then Return ""

        Dim KapitelNr As String = String_Filter(ExtractItem(1, Tag, ";", True), " ")
        If KapitelNr <> "" Then
            If IsNumeric(KapitelNr) = False Then
                ' A Roman section number becomes its two-digit decimal form, for example "V" gives
                ' "05".
                KapitelNr = String_Fill(CString(Romanum2Dec(KapitelNr)), "0"c, 2, 0)
            End If
        End If
        ' Without a Kapitel item the first four characters of the node code are used, and any
        ' longer result is cut to four. Example: "8471 30 00" filters to "84713000" and returns
        ' "8471".
        If KapitelNr = "" Then KapitelNr = node.Name.Substring(0, 4)
        If KapitelNr.Length > 4 Then KapitelNr = KapitelNr.Substring(0, 4)

        Return KapitelNr
    End Function

    ''' <summary>
    ''' Opens a fixed PDF from the "Katalog-Änderungen" folder below the application directory.
    ''' </summary>
    Private Sub LadeKatalogAenderungen()
        OEM_DisplayPDF(System.IO.Path.Combine(Application.StartupPath, "Katalog-Änderungen"), "Gegenüberstellung_Änd_KN_2008-2009.pdf", _Container, "Änderungen 2009", "")
    End Sub

    ''' <summary>
    ''' Returns False when the section A PDF is missing, and the Load handler then removes the
    ''' export-list tab. Otherwise it loads the whole index and shows it unfiltered.
    ''' </summary>
    Private Function LadeAusfuhrliste() As Boolean
        Dim c As Type_Conn
        Dim webdir1 As String = System.IO.Path.Combine(Application.StartupPath, "Ausfuhrliste")
        Dim pdf1 As String = webdir1 & "\al_abschnitt_a.pdf"
        If File_Exists(pdf1) = False Then Return False
        Using conn As DbConnection = DB_Open(1, True, c)
            dtAL = Table_Select(c, "SELECT * FROM AusfuhrlisteIndex")
        End Using

        Call dgv_Config(dgvAL, Nothing, Nothing, True, False)

        ' Clearing the boxes raises their change handlers, which filter as well; the explicit
        ' Filtern call covers boxes that were already empty.
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""

        dgvAL.ReadOnly = True
        dgvAL.MultiSelect = False
        Filtern()

        Return True
    End Function

    ''' <summary>
    ''' Fills the goods grid for a tree node. A section node (Roman Kapitel item) selects its whole
    ''' chapter range, for example "XVI" gives Code &gt;= '84' AND Code &lt;= '85999999'; any other
    ''' node selects by prefix, for example "8471" gives Code LIKE '8471%'.
    ''' </summary>
    Private Sub dgvFill(ByVal node As TreeNode)
        Dim KapitelNr As String = GetKapNrFromNode(node)
        Dim c As Type_Conn
        Dim SQL As String
        Dim Abschnitt As String = String_Filter(ExtractItem(1, CString(node.Tag), ";", True), " ")
        Dim KapNr() As String = Nothing
        If Abschnitt <> "" AndAlso IsNumeric(Abschnitt) = False Then KapNr = GetKapitel(Abschnitt)
        Dim Bedingung As String = "(Code LIKE '" & Replace(KapitelNr, "'", "''") & "%')"
        If KapNr IsNot Nothing AndAlso KapNr.Length > 0 Then
            Bedingung = "(Code >= '" & KapNr(0) & "' AND Code <= '" & KapNr(KapNr.Length - 1) & "999999')"
        End If

        Using conn As DbConnection = DB_Open(1, True, c)
            SQL = "SELECT Code, Masseinheit, Bezeichnung FROM Warenbezeichnung " & _
                  "LEFT JOIN Masseinheiten ON Warenbezeichnung.IDMasseinheit = Masseinheiten.Nummer " & _
                  "WHERE " & Bedingung
            dtsova = Table_Select(c, SQL)
            dgvSOVA.DataSource = dtsova
            dgvSOVA.Columns(0).Width = 80
            dgvSOVA.Columns(1).Width = 100
            ' The description column takes the remaining width, less 60 for borders and scroll
            ' bar.
            dgvSOVA.Columns(2).Width = dgvSOVA.Width - dgvSOVA.Columns(0).Width - dgvSOVA.Columns(1).Width - 60
            dgvSOVA.Columns(0).ReadOnly = True
            dgvSOVA.Columns(1).ReadOnly = True
            dgvSOVA.Columns(2).ReadOnly = True

            If DemoMode Then
                For i As Integer = 0 To dgvSOVA.Rows.Count - 1
                    Dim c0 As String = CString(dgvSOVA.Rows(i).Cells(0).Value)
                    ' Demo mode shows only the first four digits of codes above "02109990", for
                    ' example "84713000" as "8471XXXX".
                    If DemoMode And c0 > "02109990" Then
                        dgvSOVA.Rows(i).Cells(0).Value = CString(dgvSOVA.Rows(i).Cells(0).Value).Substring(0, 4) & "XXXX"
                    End If
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' On the export-list tab this closes the opened PDFs; elsewhere it collapses the tree back to
    ''' the main chapters. Each collapse raises AfterCollapse, which removes the node from
    ''' ExpandedNodes.
    ''' </summary>
    Private Sub CloseAllChapters()
        If TabControl1.SelectedIndex = 3 Then
            CloseAusfuhrlisten(KapitelZuletztAngezeigt)
        Else
            TreeView1.CollapseAll()
            root.Expand()
        End If
    End Sub

    ''' <summary>
    ''' Filters dtsova by code prefix, description substring and unit, ordered by Code, and binds
    ''' the result to the grid in place of dtsova. Example: number "8471" and empty description give
    ''' Code LIKE '8471%' and Bezeichnung LIKE '%%'. Does nothing unless SucheAktiv is set.
    ''' </summary>
    Private Sub SucheWarennummer()
        If SucheAktiv = False Then Exit Sub
        Dim dt As DataTable
        Dim og() As Type_FldVal
        Dim fv() As Type_FldVal = Nothing
        Dim ofs() As Type_FldVal = Nothing

        og = Nothing

        Call TypeFldVal_Set(fv, "Code", txtWarennummer.Text & "%", W(7000), "LIKE")
        Call TypeFldVal_Set(fv, "Bezeichnung", "%" & txtWarenbezeichnung.Text & "%", W(7000), "LIKE")
        Call TypeFldVal_Set(fv, "Masseinheit", cmbMasseinheit.Text)

        Call TypeFldVal_Set(og, "Code")
        dt = DataTable_Select(dtsova, ofs, fv, og, True)

        dgvSOVA.DataSource = dt
    End Sub

    ''' <summary>
    ''' Adds the chapters of a main section node as its children, ordered by Kapitel, with tags of
    ''' the form "2;Kapitel;".
    ''' </summary>
    Private Sub AddChapter(ByRef nd As TreeNode)
        Dim P As String = ExtractItem(1, CString(nd.Tag), ";", True)
        Dim KapNr() As String = GetKapitel(P)
        Dim c As Type_Conn
        Dim fv(), f(), ofs() As Type_FldVal
        Dim Kap As String
        Dim nd1 As TreeNode

        Using conn As DbConnection = DB_Open(1, True, c)
            fv = Nothing
            Call TypeFldVal_Set(fv, "Code")
            Call TypeFldVal_Set(fv, "Kapitel")
            Call TypeFldVal_Set(fv, opt.Sprache)

            ' --- suchen nach [kapitel] xx ---
            f = Nothing
            ' The chapter numbers from GetKapitel are passed as the filter value for Kapitel.
            Call TypeFldVal_Set(f, "Kapitel", KapNr)

            ofs = Nothing
            Call TypeFldVal_Set(ofs, "Kapitel")
            ' dt here is the class field, not a local table; LoadMainChapters loops over dtk, not
            ' dt, while calling this method.
            dt = Table_Select(c, "Warenkapitel", False, fv, f, ofs, Nothing)

            If DataTable_IsEmpty(dt) Then Exit Sub

            For i As Integer = 0 To dt.Rows.Count - 1
                nd1 = New TreeNode
                nd1.ImageIndex = 78
                nd1.Name = CString(dt.Rows(i).Item("Code"))
                nd1.Text = CString(dt.Rows(i).Item(opt.Sprache))
                Kap = ""

                nd1.Tag = "2;" & CString(dt.Rows(i).Item("Kapitel")) & ";"
                nd.Nodes.Add(nd1)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Closes every document opened under the key Kapitel; an empty key means nothing was opened.
    ''' </summary>
    Private Sub CloseAusfuhrlisten(ByVal Kapitel As String)
        If Kapitel = "" Then Exit Sub

        OEM_DocumentsClose(_Container, Kapitel)
    End Sub

    ''' <summary>
    ''' Opens the PDF sections named by one export-list entry, a comma list of list numbers, and
    ''' returns how many were opened. Example: "0A001,3A001,5A002" opens section A, category 3 and
    ''' category 5, and returns 3.
    ''' </summary>
    Private Function OpenAusfuhrlisten(ByVal Kapitel As String) As Integer
        Dim AnzKat(9) As Boolean
        Dim AbschnittA As Boolean = False
        Dim AbschnittC_Kat_5 As Boolean = False
        Dim AbschnittC_Kat_5_nachtr As Boolean = False
        Dim Anz As Integer = 0

        KapitelZuletztAngezeigt = Kapitel

        ' Items are counted from 1 here but extracted with 0-based indexes.
        For i As Integer = 1 To ItemCount(Kapitel, ",")
            Dim ab As String = ExtractItem(i - 1, Kapitel, ",", True)
            ' Numbers starting with "00" belong to section A; the others belong to section C by
            ' their first digit.
            If ab.StartsWith("00") Then
                AbschnittA = True
            Else
                If ab.StartsWith("5") Then
                    ' For category 5 the fifth character, "1" or "2", picks one of the two flags,
                    ' and a number shorter than five characters sets both; all three cases set
                    ' AnzKat(5), which is what selects the PDF.
                    If ab.Length < 5 Then
                        AbschnittC_Kat_5 = True
                        AbschnittC_Kat_5_nachtr = True
                        AnzKat(5) = True
                    Else
                        If ab.Chars(4) = "1"c Then AnzKat(5) = True : AbschnittC_Kat_5 = True
                        If ab.Chars(4) = "2"c Then AnzKat(5) = True : AbschnittC_Kat_5_nachtr = True
                    End If
                Else
                    ' Items whose first character is not a digit are ignored; AnzKat has ten
                    ' entries, one per digit 0 to 9.
                    Dim c As String = ab.Substring(0, 1)
                    Select Case c
                        Case "0" To "9"
                            AnzKat(CInteger(c)) = True
                    End Select
                End If
            End If
        Next

        If AbschnittA Then
            Anz += 1
            OEM_DisplayPDF(System.IO.Path.Combine(Application.StartupPath, "Ausfuhrliste"), "al_abschnitt_a.pdf", _Container, "Abschnitt A", Kapitel)
        End If

        For i As Integer = 0 To AnzKat.Length - 1
            If AnzKat(i) Then
                Select Case i
                    Case 0
                    Case 1
                    Case 2
                    Case 3
                    Case 4
                    Case 5
                    Case 6
                    Case 7
                    Case 8
                    Case 9
                    Case Else
                        Continue For
                End Select
                Anz += 1
                ' Example: i = 3 opens "al_abschnitt_c_kat_3.pdf" titled "Kategorie 3"; Kapitel is
                ' passed as the key that CloseAusfuhrlisten later uses.
                OEM_DisplayPDF(System.IO.Path.Combine(Application.StartupPath, "Ausfuhrliste"), "al_abschnitt_c_kat_" & i.ToString & ".pdf", _Container, "Kategorie " & i.ToString, Kapitel)
            End If
        Next

        Return Anz
    End Function

    ''' <summary>
    ''' Fits the tab control and its grids, tree and text boxes to the form size; runs on every
    ''' resize.
    ''' </summary>
    Private Sub Config()
        TabControl1.Width = Me.Width - 4
        TabControl1.Height = Me.Height - TabControl1.Top
        dgvSOVA.Width = TabControl1.Width - 6
        dgvSOVA.Height = TabControl1.Height - 20
        dgvWBez.Width = TabControl1.Width - 6
        dgvWBez.Height = TabControl1.Height - 20
        TreeView1.Width = TabControl1.Width - 10
        TreeView1.Height = TabControl1.Height - 24
        txtWBez2.Width = Me.Width - txtWBez2.Left - 6
        txtWBez3.Width = txtWBez2.Width
        dgvAL.Width = TabControl1.Width - 6
        dgvAL.Height = TabControl1.Height - 30 - dgvAL.Top
    End Sub

    ' node = selektierte Node
    ' 
    ' Liefert den angeklickten Node sowie alle Eltern-Nodes
    ' Liefert alle Nodes untergeordnet der selektierten NODE
    Private Function GetKapitelTexte(ByVal conn As Type_Conn, ByVal Node As TreeNode) As DataTable
        Dim WherePBez As String
        Dim KapNr() As String
        Dim col As New ArrayList
        Dim Kap As String
        Dim nd As TreeNode

        ' Ermitteln höherer Kapitel
        If Node.Parent IsNot Nothing Then
            ' Walks up to the root and collects the codes of all ancestors except the root, so the
            ' list can show the path above the node.
            nd = Node
            Do
                nd = nd.Parent
                If CString(nd.Tag) <> "root" Then col.Add(nd.Name)
            Loop Until CString(nd.Name) = "root"
        End If

        Kap = GetKapNrFromNode(Node)
        KapNr = GetKapitel(ExtractItem(1, CString(Node.Tag), ";", True))
        ' For a section node the whole chapter range is returned at once and the ancestor codes
        ' are not used.
        If KapNr IsNot Nothing Then
            If KapNr.Length > 0 Then
                Dim SQL As String = "SELECT Lev, Code, Kapitel, " & opt.Sprache & " AS Bezeichnung FROM Warenkapitel WHERE " & _
                                    "Code >= '" & KapNr(0) & "' AND " & _
                                    "Code <= '" & KapNr(KapNr.Length - 1) & "999999'" & _
                                    " ORDER BY Code"
                Return Table_Select(conn, SQL)
            End If
        End If

        WherePBez = ""

        ' For a node text like "[8471 30] Text" the digits before "]" give the prefix "847130";
        ' nodes without brackets use their chapter number.
        If Node.Text.StartsWith("[") Then
            Dim c As Char
            Dim n As Integer = 0
            Do
                n += 1
                c = Node.Text.Chars(n)
                Select Case (c)
                    Case "0" To "9"
                        WherePBez &= c
                End Select
            Loop Until c = "]"c
        Else
            WherePBez = GetKapNrFromNode(Node)
        End If

        ' Selects everything under the prefix plus each ancestor row by exact code; ORDER BY Code
        ' puts the ancestors before their descendants in the output.
        Dim SQL1 As String = "SELECT Lev, Code, Kapitel, " & opt.Sprache & " AS Bezeichnung FROM Warenkapitel WHERE (Code LIKE '" & WherePBez & "%')"

        If col.Count > 0 Then
            For i As Integer = 0 To col.Count - 1
                SQL1 &= " OR (Code = '" & Replace(CString(col(i)), "'", "''") & "')"
            Next
        End If

        SQL1 &= " ORDER BY Code"

        Return Table_Select(conn, SQL1)
    End Function

    ''' <summary>
    ''' Adds one LIKE condition on column "Wort" for each non-blank box, with the box text as a
    ''' substring; with all boxes blank the whole index is shown.
    ''' </summary>
    Private Sub Filtern()
        Dim wo() As Type_FldVal = Nothing
        If TextBox1.Text.Trim <> "" Then
            Call TypeFldVal_Set(wo, "Wort", "%" & TextBox1.Text & "%", W(7000), " LIKE ")
        End If
        If TextBox2.Text.Trim <> "" Then
            Call TypeFldVal_Set(wo, "Wort", "%" & TextBox2.Text & "%", W(7000), " LIKE ")
        End If
        If TextBox3.Text.Trim <> "" Then
            Call TypeFldVal_Set(wo, "Wort", "%" & TextBox3.Text & "%", W(7000), " LIKE ")
        End If

        dgvAL.DataSource = DataTable_Select(dtAL, Nothing, wo, Nothing, False)
        dgvAL.Columns(0).Width = 370
        dgvAL.Columns(1).Width = dgvAL.Width - dgvAL.Columns(0).Width - 40

        ' Marks the rebinding as a search so the selection changes it raised open no PDFs.
        SuchMode = True
    End Sub

    ''' <summary>
    ''' Builds a PDF listing from the current tab and shows it. Tab 0 prints the selected node with
    ''' its ancestors and descendants; tabs 1 and 2 print the selected grid rows, or all rows when
    ''' none are selected. The file is saved with a time-stamp name in the Protokoll folder below
    ''' PATH_DB.
    ''' </summary>
    Private Sub WNrListToPDF1()
        Dim c As Type_Conn
        Dim dtt As DataTable
        Dim dg As DataGridView = Nothing

        Const Margin As Single = 15
        Const TabelleBreite As Single = 180
        Const TextEndLeft As Double = 290
        Const Zwischenraum As Double = 3.5

        Select Case TabControl1.SelectedIndex
            Case 0
            Case 1 : dg = dgvSOVA
            Case 2 : dg = dgvWBez
        End Select

        Dim hdb As Type_PDFObj
        Dim hdl As Type_PDFObj
        Dim fct As Double
        Dim STP As Double = 15
        Dim FntName As String = "Courier New"
        Dim FntHgt As Single = 9
        Dim po() As Type_PDFObj
        Dim Content As New List(Of Type_PDFObj)

        Using conn As DbConnection = DB_Open(1, True, c)
            Select Case TabControl1.SelectedIndex
                Case 0 ' Kapitel-Übersicht
                    hdb.FntName = FntName
                    hdb.FntHgt = FntHgt
                    hdb.Txt = "Kapitel    Maßeinheit   Warenbeschreibung"
                    hdb.FntSchnitt = 1
                    hdb.x1 = Margin

                    hdl.Txt = "#LINE"
                    hdl.x1 = Margin
                    hdl.x2 = Margin + TabelleBreite

                    hdl.Txt = "#LINE"
                    hdl.x1 = Margin
                    hdl.x2 = Margin + TabelleBreite

                    po = {hdb, hdl}
                    fct = 300
                    pdfAddYPos(fct, 8, STP, TextEndLeft, Zwischenraum, Content, po)

                    ' Needs a node selected before (AfterSelect sets SelectedNode).
                    dtt = GetKapitelTexte(c, SelectedNode)

                    If Not Progress Is Nothing Then
                        Progress.Value = 0
                        Progress.Minimum = 0
                        Progress.Maximum = Math.Max(0, dtt.Rows.Count - 1)
                        Progress.Step = 1
                        Progress.Visible = True
                    End If

                    Dim Code As String
                    Dim WBez As String
                    Dim Masseinheit As String
                    Dim xCode As String

                    For i As Integer = 0 To dtt.Rows.Count - 1
                        Code = CString(dtt.Rows(i).Item("Kapitel")).Trim
                        WBez = CString(dtt.Rows(i).Item("Bezeichnung")).Trim
                        Masseinheit = ""
                        xCode = ""

                        Dim xs As String = String_Filter(Code, " ")
                        Dim savg As Boolean = True

                        If Not Progress Is Nothing Then Progress.PerformStep()

                        If savg Then
                            ' Eight-digit goods numbers get their unit looked up, with "ungültig"
                            ' kept when none is found; units longer than ten characters are cut to
                            ' ten plus "..".
                            If xs.Length = 8 Then
                                Masseinheit = "ungültig"
                                Dim SQL As String = "SELECT Masseinheit FROM Warenbezeichnung " & _
                                                    "LEFT JOIN Masseinheiten ON Warenbezeichnung.IDMasseinheit = Masseinheiten.Nummer " & _
                                                    "WHERE (Code = '" & Replace(xs, "'", "''") & "')"
                                Dim dt As DataTable = Table_Select(c, SQL)
                                If DataTable_IsEmpty(dt) = False Then
                                    Masseinheit = CString(dt.Rows(0).Item("Masseinheit"))
                                End If
                                xCode = String_Fill(Masseinheit, " "c, 12, 1).Trim
                                If xCode < Masseinheit Then If xCode.Length > 10 Then xCode = xCode.Substring(0, 10) & ".."
                            End If

                            Dim IsKapitel As Integer = 0
                            Dim W2 As Single = 46
                            Dim TextBreite As Integer = 72

                            ' Bedingung: Kapitel (IsKapitel = 1)
                            If ((Code.Length <= 2) Or (Not IsNumeric(String_Filter(Code, " ")))) And Not (Code = "") Then
                                W2 = 0
                                TextBreite = 100
                                IsKapitel = 1
                            Else
                                ' Example: the 7-character "8471 30" becomes "8471 XX", the
                                ' 10-character "8471 30 00" becomes "8471 XX XX".
                                If DemoMode And xs > "02109990" Then
                                    If Code.Length = 7 Then
                                        Code = Code.Substring(0, 4) & " XX"
                                    End If

                                    If Code.Length = 10 Then
                                        Code = Code.Substring(0, 4) & " XX XX"
                                    End If
                                End If

                                pdfImportItemText(Content, Margin, fct, Code, FntName, FntHgt, IsKapitel, True)
                                pdfImportItemText(Content, Margin + 21, fct, xCode, FntName, FntHgt, IsKapitel, True)
                            End If

                            Dim s As List(Of String)
                            Dim f As String

                            s = SplitText(WBez, TextBreite)

                            ' If the description begins with a dash marker such as "--",
                            ' continuation lines are indented by its length plus one (three spaces
                            ' here), so they line up after the marker.
                            f = FirstWordAbsatz(s(0))

                            If IsKapitel = 1 Then pdfAddYPos(fct, Zwischenraum, STP, TextEndLeft, Zwischenraum, Content, po)

                            For k As Integer = 0 To s.Count - 1
                                Dim l As String = ""
                                If f.Length > 0 And k > 0 Then
                                    l = String_Fill(l, " "c, f.Length + 1, 0)
                                End If

                                pdfImportItemText(Content, Margin + W2, fct, l & s(k), FntName, FntHgt, IsKapitel, True)
                                pdfAddYPos(fct, Zwischenraum, STP, TextEndLeft, Zwischenraum, Content, po)
                            Next

                            If IsKapitel = 1 Then
                                pdfImportItemLine(Content, Margin, fct, Margin + TabelleBreite, fct, 0.1)
                                pdfAddYPos(fct, Zwischenraum, STP, TextEndLeft, 2, Content, po)
                            End If

                        End If
                    Next

                Case 1, 2
                    ' Selected rows only, or the whole bound table when nothing is selected;
                    ' either way sorted by Code.
                    If dg.SelectedRows.Count > 0 Then
                        dtt = DataTable_FromDataGridView(dg, True)
                    Else
                        dtt = dg.DataSource
                    End If

                    Dim fv() As Type_FldVal

                    fv = Nothing
                    Call TypeFldVal_Set(fv, "Code")
                    dtt = DataTable_Select(dtt, Nothing, Nothing, fv, False)

                    hdb.FntName = FntName
                    hdb.FntHgt = FntHgt
                    hdb.Txt = "Pos.  Warennr. Maßeinheit           Warenbeschreibung"
                    hdb.FntSchnitt = 1
                    hdb.x1 = Margin

                    hdl.Txt = "#LINE"
                    hdl.x1 = Margin
                    hdl.x2 = Margin + TabelleBreite

                    po = {hdb, hdl}
                    ' Extra Höhe hinzurechnen, weil erste Zeile nicht aktzeptiert wird, Grund unbekannt
                    fct = 300
                    pdfAddYPos(fct, 8, STP, TextEndLeft, Zwischenraum, Content, po)

                    If Not Progress Is Nothing Then
                        Progress.Value = 0
                        Progress.Minimum = 0
                        Progress.Maximum = Math.Max(0, dtt.Rows.Count - 1)
                        Progress.Step = 1
                        Progress.Visible = True
                    End If

                    Dim Lastline As Boolean = False

                    For i As Integer = 0 To dtt.Rows.Count - 1
                        If Not Progress Is Nothing Then Progress.PerformStep()

                        ' Running position with five digits, for example row 0 gives "00001".
                        Dim Code1 As String = String_Fill((i + 1).ToString, "0"c, 5, 0)
                        Dim Code2 As String = CString(dtt.Rows(i).Item("Code"))
                        Dim WBez As String = CString(dtt.Rows(i).Item("Bezeichnung"))
                        Dim Masseinheit As String = "ungültig"
                        Dim WriteAllowed As Boolean

                        ' Goods rows carry their unit; own-list rows look it up, and a code not
                        ' found in Warenbezeichnung prints its code and unit with the last
                        ' argument False.
                        If dg.Equals(dgvSOVA) Then
                            Masseinheit = CString(dtt.Rows(i).Item("Masseinheit"))
                            WriteAllowed = True
                        Else
                            Dim SQL As String = "SELECT Masseinheit FROM Warenbezeichnung " & _
                                                "LEFT JOIN Masseinheiten ON Warenbezeichnung.IDMasseinheit = Masseinheiten.Nummer " & _
                                                "WHERE (Code = '" & Replace(Code2, "'", "''") & "')"
                            Dim dt As DataTable = Table_Select(c, SQL)
                            If DataTable_IsEmpty(dt) = False Then
                                Masseinheit = CString(dt.Rows(0).Item("Masseinheit"))
                            End If
                            WriteAllowed = Masseinheit <> "ungültig"
                        End If

                        ' Description wraps at 64 characters and unit at 20; the entry takes as
                        ' many lines as the longer of the two.
                        Dim BezZeilen As List(Of String) = SplitText(WBez, 64)
                        Dim EinheitZeilen As List(Of String) = SplitText(Masseinheit, 20)

                        Dim rows As Integer = Math.Max(BezZeilen.Count, EinheitZeilen.Count)

                        ' Neue Seite, wenn nicht abgeschlossen
                        If fct + (rows + 1) * Zwischenraum > TextEndLeft Then
                            fct = 300
                            pdfAddYPos(fct, 8, STP, TextEndLeft, Zwischenraum, Content, po)
                        End If

                        pdfImportItemText(Content, Margin, fct, Code1, FntName, FntHgt, 0, True)
                        pdfImportItemText(Content, Margin + 11.5, fct, Code2, FntName, FntHgt, 0, WriteAllowed)
                        pdfImportItemText(Content, Margin + 29, fct, EinheitZeilen(0), FntName, FntHgt, 0, WriteAllowed)
                        pdfImportItemText(Content, Margin + 69, fct, BezZeilen(0), FntName, FntHgt, 0, True)
                        pdfAddYPos(fct, Zwischenraum, STP, TextEndLeft, Zwischenraum, Content, po)

                        For j As Integer = 1 To rows - 1
                            If j < EinheitZeilen.Count Then pdfImportItemText(Content, Margin + 29, fct, EinheitZeilen(j), FntName, FntHgt, 0, WriteAllowed)
                            If j < BezZeilen.Count Then pdfImportItemText(Content, Margin + 69, fct, BezZeilen(j), FntName, FntHgt, 0, True)
                            pdfAddYPos(fct, Zwischenraum, STP, TextEndLeft, Zwischenraum, Content, po)
                        Next

                        pdfImportItemLine(Content, Margin, fct, Margin + TabelleBreite, fct, 0.1)
                        pdfAddYPos(fct, Zwischenraum, STP, TextEndLeft, 1, Content, po)

                        If Lastline = True Then Exit For
                    Next
            End Select
        End Using

        If Not Progress Is Nothing Then Progress.Visible = False

        ' The output folder is created if needed.
        Dim ProtokollDir As String = PATH_DB & "\Protokoll"
        Dir_Make(ProtokollDir)

        Dim FileName As String = GetTimeStamp() & ".PDF"
        ' The print document gets the collected content, the page size values 217 and 308.7 and
        ' the target path, and the file is then shown by its name.
        Dim pdf As New BrabevexPrintDocument(Content, 217, 308.7, True, ProtokollDir & "\" & FileName)

        OEM_ShowPDF("Protokoll", FileName, _Container, "Protokoll", "", False, "Protokoll", "", "", "", "")
    End Sub

    ''' <summary>
    ''' Builds the root node and the main section nodes, each with its chapters already added by
    ''' AddChapter; deeper levels are loaded on demand by BeforeExpand. The sections are ordered by
    ''' the decimal value of their Roman number, since string order would put "IX" before "V".
    ''' </summary>
    Private Sub LoadMainChapters()
        Dim c As Type_Conn
        Dim dtk As DataTable

        Using conn As DbConnection = DB_Open(1, True, c)
            dt = Table_Select(c, "SELECT Code, Kapitel, " & opt.Sprache & _
                                 " FROM Warenkapitel WHERE Lev = 1")

            ' Numeric column holding the section number used for the sort below.
            dt.Columns.Add("Abschnitt", System.Type.GetType("System.Int64"))
            Dim KapNr() As String
            Dim Abschnitt As Long
            For i As Integer = 0 To dt.Rows.Count - 1
                Abschnitt = Romanum2Dec(CString(dt.Rows(i).Item("Kapitel")))
                dt.Rows(i).Item("Abschnitt") = Abschnitt
                KapNr = GetKapitel(CString(dt.Rows(i).Item("Kapitel")))
            Next

            Dim fv() As Type_FldVal

            fv = Nothing

            Call TypeFldVal_Set(fv, "Abschnitt")
            dtk = DataTable_Select(dt, Nothing, Nothing, fv, False)

            root = New TreeNode
            root.Name = "root"
            root.Text = "Warenkatalog 2009"
            root.ImageIndex = 74
            root.Tag = "root"
            Me.Text = root.Text
            TreeView1.Nodes.Add(root)

            Dim nd As TreeNode

            For i As Integer = 0 To dtk.Rows.Count - 1
                nd = New TreeNode
                nd.ImageIndex = 173
                nd.Name = CString(dtk.Rows(i).Item("Code"))
                nd.Text = CString(dtk.Rows(i).Item(opt.Sprache))
                ' Section nodes carry "1;Roman number;" as tag, which dgvFill, GetKapitelTexte and
                ' AddChapter read as item 1.
                nd.Tag = "1;" & CString(dtk.Rows(i).Item("Kapitel")) & ";"

                ' Prüfen: nachfolgende Nodes 
                AddChapter(nd)
                root.Nodes.Add(nd)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Removes the named option set and rereads the set names; an empty name is ignored.
    ''' </summary>
    Private Sub DeleteOptions(ByVal Name As String)
        If Name = "" Then Exit Sub

        Options_Delete(23, Name, True)
        dtoptnamen = ReadOptionNames()
    End Sub

    ''' <summary>
    ''' Saves opt under the given name, adding the "SOVAKATALOG_" prefix if it is missing. Example:
    ''' "A" is stored as "SOVAKATALOG_A" and cmbName returns "A". Any older set of that name is
    ''' deleted first, so names stay unique. Returns False for an empty name.
    ''' </summary>
    Private Function WriteOptions(ByVal Name As String, ByRef cmbName As String, ByVal fktID As Long) As Boolean
        If Name = "" Then Return False

        If Name.StartsWith("SOVAKATALOG_") = False Then Name = "SOVAKATALOG_" & Name
        cmbName = Name.Substring(12, Name.Length - 12)

        DeleteOptions(Name)

        Dim OptID As Long = -1
        ' Only the overwrite command reuses the record id; the new-set command writes with -1.
        If fktID = 15013 Then OptID = optIDaktuell

        Options_Write(OptID, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, 23, "", Name, opt)
        Return True
    End Function


    Private Function ReadOptionNames() As DataTable
        ReadOptionNames = Options_ReadNames(23, "SOVAKATALOG", True)
    End Function

    ''' <summary>
    ''' Loads the named option set into opt; if none is found, opt falls back to German with no
    ''' expanded or selected nodes, and optIDaktuell keeps its earlier value.
    ''' </summary>
    Private Sub ReadOptions(ByVal Name As String)
        Dim dt As DataTable

        dt = Options_Read(23, Name, True)

        If DataTable_IsEmpty(dt) Then
            opt.Sprache = "DE"
            SpracheSave = opt.Sprache
            opt.ExpandedNodes = Nothing
            opt.SelectedNode = ""
        Else
            optIDaktuell = CInteger(dt.Rows(0).Item(W(2006)))
            opt = CType(Convert_TextToStructure(dt.Rows(0).Item(W(2070)).ToString, opt), Type_OptionsSOVAKatalog)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first word when it is a run of one to nine dashes, otherwise "". Example: "---
    ''' Other parts" gives "---".
    ''' </summary>
    Private Function FirstWordAbsatz(ByVal WBez As String) As String
        Dim s As String = ExtractItem(0, WBez, " ", True)

        Select Case s
            Case "-", "--", "---", "----", "-----", "------", "-------", "--------", "---------"
                Return s
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Splits a node text such as "[8471 30] -- Laptops" into WCode "847130" and the text after "]
    ''' "; a leading dash marker then gets padding of twice its length in front, here four
    ''' characters. Text is expected to follow "]" after a single space.
    ''' </summary>
    Private Function FilterWBez(ByVal WBez As String, ByRef WCode As String) As String
        WBez = WBez.Trim
        WCode = ""

        If WBez.StartsWith("[") Then
            Dim P As Integer = WBez.IndexOf("]")
            If P > 0 Then
                WCode = String_Filter(WBez.Substring(1, P - 1), " ")
                WBez = WBez.Substring(P + 2, WBez.Length - P - 2)
            End If
        End If

        Dim s As String = FirstWordAbsatz(ExtractItem(0, WBez, " ", True))

        Select Case s
            Case "-", "--", "---", "----", "-----", "------", "-------", "--------", "---------"
                Return String_Fill(" ", " "c, s.Length * 2, 0) & WBez
            Case Else
                Return WBez
        End Select
    End Function

    ''' <summary>
    ''' Reads the column named after the language plus "2" (for example "DE2") for the node code;
    ''' Spanish and unknown codes give "-".
    ''' </summary>
    Private Function WarenBezeichnungSprache(ByVal WCode As String) As String
        If opt.Sprache = "ES" Then Return "-"

        Dim c As Type_Conn
        Dim dt As DataTable
        Dim SQL As String

        Using conn As DbConnection = DB_Open(1, True, c)

            SQL = "SELECT " & opt.Sprache & "2 AS Bezeichnung FROM " & _
                  "Warenkapitel WHERE Code = '" & Replace(WCode, "'", "''") & "'"

            dt = Table_Select(c, SQL)
            If DataTable_IsEmpty(dt) Then Return "-"

            Return CString(dt.Rows(0).Item("Bezeichnung"))
        End Using
    End Function

    ''' <summary>
    ''' Returns the node's text and those of all its ancestors below the root, top first, one per
    ''' line, each cleaned by FilterWBez. Only the node itself fills WCode; the root or no node
    ''' gives "".
    ''' </summary>
    Private Function WarenBezeichnungAktuell(ByVal Node As TreeNode, ByRef WCode As String) As String
        Dim s As String

        WCode = ""
        If Node Is Nothing Then Return ""
        If Node.Name = "root" Then Return ""
        s = FilterWBez(Node.Text, WCode)

        Do
            Node = Node.Parent
            If Node.Name <> "root" Then
                Dim wcodeAdd As String = ""
                s = FilterWBez(Node.Text, wcodeAdd) & vbNewLine & s
            End If
        Loop Until Node.Name = "root"

        Return s
    End Function

    ''' <summary>
    ''' Maps a language code to its combo entry; any unknown code maps to "Deutsch".
    ''' </summary>
    Private Function GetLanguage(ByVal Sprache As String) As String
        Select Case Sprache.ToUpper
            Case "DE" : Return "Deutsch"
            Case "GB" : Return "Englisch"
            Case "FR" : Return "Französisch"
            Case "ES" : Return "Spanisch"
        End Select

        Return "Deutsch"
    End Function

    ''' <summary>
    ''' An eight-character code is written to the number box and selects the matching grid rows; any
    ''' other code clears the boxes and the selection. Writing the box raises its change handler,
    ''' which filters only while SucheAktiv is set.
    ''' </summary>
    Private Sub ZeigeWare(ByVal WCode As String)
        If FormLoaded = False Then Exit Sub
        If WCode.Length = 8 Then
            txtWarennummer.Text = WCode

            If dgvSOVA.Rows.Count > 0 Then
                For i As Integer = 0 To dgvSOVA.Rows.Count - 1
                    dgvSOVA.Rows(i).Selected = (CString(dgvSOVA.Rows(i).Cells("Code").Value) = WCode)
                Next
            End If
        Else
            txtWarennummer.Text = ""
            txtWarenbezeichnung.Text = ""
            For Each r As DataGridViewRow In dgvSOVA.Rows
                r.Selected = False
            Next
        End If
    End Sub

    Private Sub LadeWBez()
        Dim c As Type_Conn
        Dim SQL As String

        Using conn As DbConnection = DB_Open(0, True, c)
            ' Column aliases Code, Sprache and Bezeichnung are the names ImportWBezSOVA, CheckWBez
            ' and SaveWBez rely on.
            SQL = "SELECT Kürzel as Code, SprachCode as Sprache, Text as Bezeichnung " & _
                  "FROM Warenbezeichnungen ORDER BY Kürzel"

            dtwbez = Table_Select(c, SQL)

            dgvWBez.DataSource = dtwbez
            dgvWBez.Columns(0).Width = 80
            dgvWBez.Columns(1).Width = 30
            dgvWBez.Columns(2).Width = dgvWBez.Width - dgvWBez.Columns(0).Width - dgvWBez.Columns(1).Width - 60
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the tree when WarenKatalogGeladen is False, then restores the saved expanded and
    ''' selected nodes. Expanding a node raises BeforeExpand, which loads the level below; a saved
    ''' child can only be found after its parent was expanded, which the expand order kept in
    ''' ExpandedNodes provides.
    ''' </summary>
    Private Sub LadeKatalog()
        If WarenKatalogGeladen Then Exit Sub

        TreeView1.Visible = False
        TreeView1.ImageList = GetImageList(False)
        TreeView1.Nodes.Clear()
        TreeView1.ImageIndex = 76
        TreeView1.SelectedImageIndex = 81

        LoadMainChapters()
        glb_CountTableSelect = 0

        If opt.ExpandedNodes Is Nothing Then
            ' First load: creates the list AfterExpand appends to.
            opt.ExpandedNodes = New ArrayList
        Else
            For i As Integer = 0 To opt.ExpandedNodes.Count - 1
                Dim nd() As TreeNode = TreeView1.Nodes.Find(opt.ExpandedNodes(i).ToString, True)
                If nd.Length > 0 Then nd(0).Expand()
            Next

            Dim nd2() As TreeNode = TreeView1.Nodes.Find(opt.SelectedNode, True)

            If nd2.Length > 0 Then TreeView1.SelectedNode = nd2(0)

            ' The restored selection is highlighted in yellow.
            TreeView1.SelectedNode.BackColor = Color.Yellow
        End If

        WarenKatalogGeladen = True

        TreeView1.Visible = True
    End Sub

    Private Sub WinWarenKatalog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Writes the own list back on every close, whether or not it was changed.
        SaveWBez()
    End Sub

    Private Sub WinWarenKatalog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Form_SetGlobalFont(Me)

        Dim i As ImageList = GetImageList(False)

        Call dgv_Config(dgvSOVA, Nothing, Nothing, True, False)
        Call dgv_Config(dgvWBez, Nothing, Nothing, True, False)
        dgvSOVA.AllowUserToAddRows = False
        dgvSOVA.AllowUserToDeleteRows = False

        ' The menu must exist before ControlKatalogConfigs and the other menu updates below.
        mnu = New WINMenu("SOVAKATALOG", Me, i)

        ControlKatalogConfigs()

        opt.SelectedNode = ""
        opt.ExpandedNodes = Nothing
        opt.Sprache = "DE"

        cmbSprache.Items.Add("Deutsch")
        cmbSprache.Items.Add("Englisch")
        cmbSprache.Items.Add("Französisch")
        cmbSprache.Items.Add("Spanisch")
        ' If setting the text selects the item, cmbSprache_SelectedIndexChanged already builds the
        ' tree, and the later LadeKatalog call returns at once because WarenKatalogGeladen is set.
        Me.cmbSprache.Text = GetLanguage(opt.Sprache)

        AusfuhrListeVorh = LadeAusfuhrliste()
        ' Without the section A PDF the export-list tab is removed.
        If AusfuhrListeVorh = False Then TabControl1.TabPages.Remove(TabPage4)

        LadeKatalog()
        LadeWBez()
        TabControl1.ImageList = i

        TabControl1.TabPages(0).ImageIndex = 292
        TabControl1.TabPages(1).ImageIndex = 578
        TabControl1.TabPages(2).ImageIndex = 579

        root.Expand()
        ControlMenuItems()
        ControlWBezItem()

        mnu.Function_ToolStripItemsStatus(15002, MENUITEM_STATUS.frei, "", ".", Nothing)

        If Not (MnuItemProgress Is Nothing) Then
            If TypeOf MnuItemProgress Is ToolStripProgressBar Then
                Progress = CType(MnuItemProgress, ToolStripProgressBar)
            End If
        End If

        Me.TabText = "Warenkatalog 2009"

        ' Set last so handlers that check FormLoaded stay silent while the controls above are
        ' being set up.
        Me.FormLoaded = True
    End Sub

    Private Sub WinWarenKatalog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Config()
    End Sub

    Private Sub txtWarennummer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWarennummer.KeyUp
        Exit Sub
    End Sub

    Private Sub txtWarennummer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWarennummer.TextChanged
        SucheWarennummer()
    End Sub

    Private Sub txtWarenbezeichnung_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtWarenbezeichnung.KeyUp
        Exit Sub
    End Sub

    ''' <summary>
    ''' Besides searching, on the own-list tab the text edits the description of the single selected
    ''' row.
    ''' </summary>
    Private Sub txtWarenbezeichnung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWarenbezeichnung.TextChanged
        SucheWarennummer()

        If TabControl1.SelectedIndex = 2 Then
            If dgvWBez.SelectedRows.Count = 1 Then
                dgvWBez.SelectedRows(0).Cells("Bezeichnung").Value = txtWarenbezeichnung.Text
            End If
        End If
    End Sub

    Private Sub cmbMasseinheit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMasseinheit.Click
        Exit Sub
    End Sub

    Private Sub cmbMasseinheit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMasseinheit.SelectedIndexChanged
        SucheWarennummer()
    End Sub

    ''' <summary>
    ''' Switches the language column of the tree and rebuilds it. On tab 0 the new language becomes
    ''' SpracheSave; choosing German elsewhere keeps the previous language in SpracheSave, so tab 0
    ''' can restore it after the goods tab forced German.
    ''' </summary>
    Private Sub cmbSprache_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSprache.SelectedIndexChanged
        Select Case cmbSprache.Text
            Case "Deutsch"
                SpracheSave = opt.Sprache
                opt.Sprache = "DE"
            Case "Englisch" : opt.Sprache = "GB"
            Case "Französisch" : opt.Sprache = "FR"
            Case "Spanisch" : opt.Sprache = "ES"
        End Select
        If TabControl1.SelectedIndex = 0 Then SpracheSave = opt.Sprache

        WarenKatalogGeladen = False
        LadeKatalog()
        Me.TabText = "Warenkatalog 2009 (" & cmbSprache.Text & ")"
    End Sub

    Private Sub TreeView1_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCollapse
        ' Keeps ExpandedNodes in step so a saved set restores only the nodes still open.
        Dim i As Integer = CInteger(opt.ExpandedNodes.IndexOf(e.Node.Name))
        opt.ExpandedNodes.RemoveAt(i)
    End Sub

    ''' <summary>
    ''' Records the node, shows its path and its text in the second language column, and selects it,
    ''' which raises AfterSelect and fills the goods grid.
    ''' </summary>
    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        Dim W As String = ""
        opt.ExpandedNodes.Add(e.Node.Name)
        txtWBez2.Text = WarenBezeichnungAktuell(e.Node, W)
        txtWBez3.Text = WarenBezeichnungSprache(e.Node.Name)
        TreeView1.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Remembers the selection for the option set and the PDF export, shows the path texts, fills
    ''' the goods grid for the node and selects the matching goods row.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim W As String = ""
        opt.SelectedNode = e.Node.Name
        txtWBez2.Text = WarenBezeichnungAktuell(e.Node, W)
        txtWBez3.Text = WarenBezeichnungSprache(e.Node.Name)

        dgvFill(e.Node)
        ZeigeWare(W)
        SelectedNode = e.Node

        e.Node.BackColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' In demo mode only nodes whose Kapitel item starts with "0" or "I" or is empty get their
    ''' grandchildren loaded. Example: "2;05;" and "1;IV;" pass, "2;12;" and "1;V;" show the message
    ''' and return; "IX" passes too, since it starts with "I".
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        If DemoMode = False Or _
           CString(e.Node.Tag) = "root" Then
        Else
            Dim s As String = ExtractItem(1, CString(CType(e.Node, TreeNode).Tag), ";", True)
            If s.Length > 0 Then s = s.Substring(0, 1)
            If s <> "0" And s <> "I" And s <> "" Then
                ShowMessage("Im Demo-Modus sind nur die Kapitel 1 - 9 freigeschaltet.")
                Exit Sub
            End If
        End If

        ' Subnodes hinzufügen
        Dim Code As String = ""
        ' Loads the level below each child, so every child that has children shows an expand mark.
        For i As Integer = 0 To e.Node.Nodes.Count - 1
            AddChapter2(Code, e.Node.Nodes(i))
        Next i
    End Sub

    ''' <summary>
    ''' A click on the goods grid turns the search off, so filling the boxes from the clicked row
    ''' does not filter the grid again.
    ''' </summary>
    Private Sub dgvSOVA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvSOVA.Click
        SucheAktiv = False
    End Sub

    Private Sub dgvSOVA_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvSOVA.SelectionChanged
        If Me.FormLoaded = False Then Exit Sub
        If dgvSOVA.SelectedRows.Count = 1 Then
            ' Search is switched off while the boxes are filled from the row, so their change
            ' handlers do not refilter the grid and drop the selection; the previous state is
            ' restored afterwards.
            Dim b As Boolean = SucheAktiv
            SucheAktiv = False
            txtWarennummer.Text = CString(dgvSOVA.SelectedRows(0).Cells("Code").Value)
            cmbMasseinheit.Text = CString(dgvSOVA.SelectedRows(0).Cells("Masseinheit").Value)
            txtWarenbezeichnung.Text = CString(dgvSOVA.SelectedRows(0).Cells("Bezeichnung").Value)
            SucheAktiv = b
        End If
        mnu.Function_ToolStripItemsStatus(15007, MENUITEM_STATUS.gesperrt, "", "", Nothing)
        If dgvSOVA.SelectedRows.Count > 0 Then mnu.Function_ToolStripItemsStatus(15007, MENUITEM_STATUS.frei, "", "", Nothing)
    End Sub

    ''' <summary>
    ''' Mirrors typing in the Bezeichnung column (index 2) of the own list into txtWarenbezeichnung.
    ''' </summary>
    Private Sub EditControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If WBezColIdx = 2 Then
            txtWarenbezeichnung.Text = CType(sender, DataGridViewTextBoxEditingControl).Text
        End If
    End Sub

    ''' <summary>
    ''' Menu states are updated first, then each tab sets up its own controls; the language combo is
    ''' enabled only on the chapter tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ControlMenuItems()
        ControlWBezItem()

        Select Case TabControl1.SelectedIndex
            Case 0 ' Kapitel
                cmbSprache.Text = GetLanguage(SpracheSave)
                If SelectedNode IsNot Nothing Then
                    TreeView1.SelectedNode = SelectedNode
                End If
                TreeView1.SelectedNode.BackColor = Color.LightGray
                SucheAktiv = False
            Case 1 ' SOVA-Katalog
                Dim dt As DataTable
                Dim og() As Type_FldVal = Nothing

                cmbSprache.Text = "Deutsch"
                ' The search boxes are enabled only when dtsova has rows; the unit combo is filled
                ' from dtsova's units, selected and ordered by Masseinheit.
                SucheEnabled = DataTable_IsEmpty(dtsova) = False
                txtWarennummer.Enabled = SucheEnabled
                txtWarenbezeichnung.Enabled = SucheEnabled
                cmbMasseinheit.Enabled = SucheEnabled
                If SucheEnabled Then
                    cmbMasseinheit.Items.Clear()
                    Call TypeFldVal_Set(og, "Masseinheit")
                    dt = DataTable_Select(dtsova, og, Nothing, og, True)
                    For I As Integer = 0 To dt.Rows.Count - 1
                        cmbMasseinheit.Items.Add(dt.Rows(I).Item(0))
                    Next
                End If
            Case 2 ' Eigener Katalog
                SucheAktiv = False
                ' Codes of the own list cannot be edited in the grid; descriptions can.
                dgvWBez.Columns(0).ReadOnly = True

            Case 3 ' Ausfuhrliste
                TabALClicked = True
        End Select

        cmbSprache.Enabled = TabControl1.SelectedIndex = 0
    End Sub

    Private Sub dgvWBez_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWBez.CellClick
        ' Bereich oberhalb des Spaltenkopfes
        If e.RowIndex < 0 Then Exit Sub

        ' Wird nur gebraucht, wenn dgvWBez geändert werden darf
        ' Geänderte Bezeichnung auch in Memo Zeigen
        CType(sender, DataGridView).Rows(e.RowIndex).Selected = True

        ' Selects the whole row and records the column, which EditControl_TextChanged checks.
        WBezColIdx = e.ColumnIndex
    End Sub

    Private Sub dgvWBez_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvWBez.EditingControlShowing
        ' Wird nur gebraucht, wenn dgvWBez geändert werden darf
        ' Geänderte Bezeichnung auch in Memo Zeigen

        e.CellStyle.BackColor = Color.LightGray
        Dim tb As Control = e.Control
        ' The grid reuses its editing control, so the handler is removed before adding it to avoid
        ' attaching it more than once.
        RemoveHandler tb.TextChanged, AddressOf EditControl_TextChanged
        AddHandler tb.TextChanged, AddressOf EditControl_TextChanged
    End Sub

    ''' <summary>
    ''' Delete (15011) is free while rows are selected; a single selection fills the boxes, with the
    ''' code box locked so only the description can be changed.
    ''' </summary>
    Private Sub dgvWBez_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvWBez.SelectionChanged
        mnu.Function_ToolStripItemsStatus(15011, MENUITEM_STATUS.gesperrt, "", "", Nothing)
        If dgvWBez.SelectedRows.Count > 0 Then mnu.Function_ToolStripItemsStatus(15011, MENUITEM_STATUS.frei, "", "", Nothing)

        If dgvWBez.SelectedRows.Count = 1 Then
            txtWarennummer.Text = CString(dgvWBez.SelectedRows(0).Cells("Code").Value)
            txtWarenbezeichnung.Text = CString(dgvWBez.SelectedRows(0).Cells("Bezeichnung").Value)
            txtWarennummer.Enabled = False
            txtWarenbezeichnung.Enabled = True
            cmbMasseinheit.Enabled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        SuchMode = True
        Filtern()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        SuchMode = True
        Filtern()
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        SuchMode = True
        Filtern()
    End Sub

    ''' <summary>
    ''' A click is a real pick: search mode ends and the selection is handled as if it had changed.
    ''' </summary>
    Private Sub dgvAL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles dgvAL.Click
        SuchMode = False
        dgvAL_SelectionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' After the tab was visited and outside search mode, closes the PDFs of the previous entry,
    ''' opens those of the current row's second column and updates the menu.
    ''' </summary>
    Private Sub dgvAL_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvAL.SelectionChanged
        Dim AL As DataGridView = CType(sender, DataGridView)
        If AL Is Nothing Then Exit Sub
        If SuchMode Then Exit Sub

        If TabALClicked Then
            CloseAusfuhrlisten(KapitelZuletztAngezeigt)

            If AL.CurrentRow Is Nothing Then Exit Sub
            AnzAusfuhrlisten = OpenAusfuhrlisten(CString(AL.CurrentRow.Cells(1).Value))
            ControlMenuItems()
        End If
    End Sub

    Private Sub dgvAL_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvAL.CellContentClick

    End Sub

End Class
