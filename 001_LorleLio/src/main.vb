' Builds a task-pane start page that runs as a child form. The constructor fills the pane's groups
' with clickable task items from a table. One click handler then dispatches on each item's numeric
' tag to open the matching window, list or tool. Single items and whole groups are shown or hidden
' by program mode and by module activation checks. Those checks run only while the form is
' constructed, so an open form keeps its layout. A shared CopyData routine separately opens two
' connections and creates, then fills, a table from a database file.
Imports System.Data.Common
Imports RenroTor
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex
Imports WeifenLuo.WinFormsUI
Imports XPExplorerBar


Public Class main
    Inherits frmChildForm
    Private Sub readsova()

    End Sub
    ''' <summary>
    ''' Shared, so it needs no form instance. DB_Stamm describes the source file through its connStr
    ''' and DBType fields. CP is passed to DB_Open for the second connection and to both table
    ''' routines as the other side of the copy.
    ''' </summary>
    Public Shared Sub CopyData()
        Dim CP As New Type_Conn
        Dim DB_Stamm As Type_Conn

        Dim strStammdatei As String
        Dim StammTyp As COMModuleGlobals.DB_TYP

        strStammdatei = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=c:\freigegeben\sybelix\db\stamm.mdb"
        With DB_Stamm
            .connStr = strStammdatei
            .DBType = StammTyp
        End With


        ' Both Using blocks keep the connections open until the table work is done and dispose
        ' them in reverse order afterwards, also when Table_Create or Table_CopyData throws.
        Using Conn_Stamm As DbConnection = DB_Open(DB_Stamm, DB_Stamm.connStr, _
                                                       DB_Stamm.DBType, True)
            Using Conn As DbConnection = DB_Open(0, False, CP)

                ' The table must be created before rows are copied into it. Table_Create and
                ' Table_CopyData receive the connection descriptors, with the source table name
                ' first and the target name second.
                Table_Create(DB_Stamm, CP, "Wartungsverträge", "ASP_Wartungsverträge")
                Table_CopyData(DB_Stamm, CP, "Wartungsverträge", "ASP_Wartungsverträge")
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' Every task item added in the constructor shares this handler. The Tag set there holds the
    ''' action number from the third column of arrLinks, so a new link needs both a table row and a
    ''' case here. A Tag matching no case does nothing. Most actions receive toolstrip item 12001,
    ''' which case 2000 assigns as ProgressBar.
    ''' </summary>
    Private Sub taskItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Index As Integer = CInt(CType(sender, TaskItem).Tag)
        Select Case Index
            Case 1
                WinFunctions.OEM_Explorer("Explorer", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 3
                WinFunctions.OEM_SearchFormular("Formularverwaltung", MainForm.frmMDI, True, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 4
                WinFunctions.OEM_SearchDocument("Dokumentverwaltung", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 6
                MainForm.Close()
            Case 106
                Dim ProcessNr As String
                ' The number comes back as a string and is converted with CDbl. The assistant
                ' opens only for a value above zero, so "0" leaves the click without effect.
                ProcessNr = WinFunctions.OEM_GetVorgangsNummer
                If CDbl(ProcessNr) > 0 Then
                    WinFunctions.OEM_AESAssistent("Externer Vorgang " & ProcessNr, MainForm.frmMDI, ProcessNr, Nothing, Nothing, False, True)
                End If
            Case 100
                WinFunctions.OEM_OpenAESList("Ausfuhranmeldungen", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001), True)
            Case 101
                WinFunctions.OEM_OpenAESList("Aktuelle Ausfuhranmeldungen", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001), True)
            Case 105
                WinFunctions.OEM_AESAssistent("Anmeldungsassistent", MainForm.frmMDI, Nothing, MainForm.mnu.Function_GetToolStripItem(12001), Nothing, True, False)
            Case 10
                WinFunctions.OEM_FormularOpenLocal("Textbausteine", MainForm.frmMDI, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 17
                WinFunctions.OEM_FormularOpenLocal("Warenbezeichnungen", MainForm.frmMDI, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 11
                ' The catalog opens in demo mode whenever the SOVA module is not activated.
                Dim blnDemoMode As Boolean = Not Modul_Freigeschaltet("SOVA")
                WinFunctions.OEM_Warenkatalog("Warenkatalog", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001), blnDemoMode)
            Case 12
                WinFunctions.OEM_ShowCodes("Ausgangszollstellen", False, "", Nothing, Nothing)
            Case 13
            Case 14
                WinFunctions.OEM_FormularOpenLocal("AESBeteiligte", MainForm.frmMDI, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 15
                WinFunctions.OEM_FormularOpenLocal("AESEmpfaenger", MainForm.frmMDI, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 16
                WinFunctions.OEM_FormularOpenLocal("AESArtikel", MainForm.frmMDI, "", "", True, glb_Par.Firmen_Nummer, glb_Par.User, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 1010
                WinFunctions.OEM_AdminTool("Datenbank-Konfiguration", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 2000
                ' Cases 2000 and 2001 build the same search window and differ only in tab caption,
                ' window name and the table it reads, ASP_Firmen or ASP_Interessent.
                Dim SYRIROAnwender As New SYRIROKundensuche
                SYRIROAnwender.TabText = "Kundenverwaltung"
                SYRIROAnwender.Name = "Kundenverwaltung"
                SYRIROAnwender.TableName = "ASP_Firmen"
                SYRIROAnwender.ShowHint = DockState.Document
                SYRIROAnwender.ProgressBar = MainForm.mnu.Function_GetToolStripItem(12001)
                SYRIROAnwender._Container = MainForm.frmMDI
                SYRIROAnwender.Show(MainForm.frmMDI)
            Case 2001
                Dim SYRIROAnwender As New SYRIROKundensuche
                SYRIROAnwender.TabText = "Interessenten"
                SYRIROAnwender.Name = "Interessentenverwaltung"
                SYRIROAnwender.TableName = "ASP_Interessent"
                SYRIROAnwender.ShowHint = DockState.Document
                SYRIROAnwender.ProgressBar = MainForm.mnu.Function_GetToolStripItem(12001)
                SYRIROAnwender._Container = MainForm.frmMDI
                SYRIROAnwender.Show(MainForm.frmMDI)
            Case 2002
                WinFunctions.OEM_TerminKalender(MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 2003
                WinFunctions.OEM_SQLAbfragen(MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 2100
                Dim DB As New Type_Conn
                ' The connection is disposed when the block ends, after Query.Execute has already
                ' returned the result table and Query.Show has been called.
                Using DBConn As DbConnection = DB_Open(0, False, DB)
                    Dim Query As New WinQuery
                    Query.TabText = "Aktuelle Demos"
                    Query.Name = "Demos"
                    Query.ShowHint = DockState.Document
                    Query._Container = MainForm.frmMDI
                    Dim ErrorText As String = ""
                    Dim lngRecsAffected As Long = 0
                    Dim DT As DataTable = Nothing
                    ' The partner value "SYRIRO" sees every user whose license has a Grenzdatum.
                    ' Any other partner sees only rows with its own PartnerNr. Both lists are
                    ' sorted by Grenzdatum.
                    Select Case glb_Vertriebspartner
                        Case "SYRIRO"
                            DT = Query.Execute(DB, "ASP_Anwender LEFT JOIN ASP_Lizenzen ON ASP_Anwender.FirmenNummer = ASP_Lizenzen.LizenzNummer", True, "ASP_Anwender.PartnerNr,Firma_Name,Name,Vorname,Telefon,EMail,ASP_Anwender.FirmenNummer,Grenzdatum", "(ASP_Lizenzen.Grenzdatum IS NOT NULL)", "Grenzdatum", ErrorText, lngRecsAffected, DT, False)
                        Case Else
                            ' Replace doubles each single quote so the partner value stays one SQL
                            ' string literal. For example, AB'C becomes the filter text 'AB''C'.
                            DT = Query.Execute(DB, "ASP_Anwender LEFT JOIN ASP_Lizenzen ON ASP_Anwender.FirmenNummer = ASP_Lizenzen.LizenzNummer", True, "ASP_Anwender.PartnerNr,Firma_Name,Name,Vorname,Telefon,EMail,ASP_Anwender.FirmenNummer,Grenzdatum", "(ASP_Anwender.PartnerNr = '" & Replace(glb_Vertriebspartner, "'", "''") & "') and (ASP_Lizenzen.Grenzdatum IS NOT NULL)", "Grenzdatum", ErrorText, lngRecsAffected, DT, False)
                    End Select

                    Query.Show(MainForm.frmMDI)
                End Using
            Case 2101
                WinFunctions.OEM_OpenAESList("Ausfuhranmeldungen", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 2102
                Verwaltung_ZumVerteilerHinzufuegen()
            Case 2103
                Dim strMail As String = ""
                ' The loop repeats until the box returns an empty string, which InputBox also
                ' returns on Cancel. Each non-empty entry shows its code, and that entry becomes
                ' the prompt text of the next box.
                Do
                    strMail = InputBox(strMail, "E-Mail-Adresse eingeben", "", -1, -1)
                    If strMail <> "" Then
                        ShowMessage(Authentifizierung_CodeFromMailAddress(strMail))
                    End If
                Loop Until strMail = ""

            Case 2104
                WinFunctions.OEM_CodelistVerwaltung("Codelisten-Verwaltung", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 2105
            Case 3000
                WinFunctions.OEM_OpenINTRAList("INTRASTAT (Versendung)", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001), True)
            Case 3002
                WinFunctions.OEM_OpenINTRAList("INTRASTAT (Eingang)", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001), False)
            Case 3001
                WinFunctions.OEM_MakeINTRAFiles("INTRASTAT (Meldungen)", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
            Case 5000
                WinFunctions.OEM_OpenCompliance("Sanktionslistenprüfung", MainForm.frmMDI, MainForm.mnu.Function_GetToolStripItem(12001))
        End Select
    End Sub

	Private Sub TaskPane1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaskPane1.Click

	End Sub

	''' <summary>
	''' The small image list supplies the task item icons, looked up by the fourth column of
	''' arrLinks.
	''' </summary>
	Private IL As ImageList = WinFunctions.GetImageList(False)
	Private ILLarge As ImageList = WinFunctions.GetImageList(True)
	Private SendungsIDAlt As Long = -1
	Private SendungsIDNeu As Long = -1

	Public Sub New(ByVal Vis As Boolean)

		' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()
		' Only Windows versions reporting major version 6 switch the pane to its classic theme.
		If Environment.OSVersion.Version.Major = 6 Then
			TaskPane1.UseClassicTheme()
		End If
		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		Me.BackgroundImage = Nothing
		Dim exStyle As ExplorerBarInfo = ThemeManager.GetSystemExplorerBarSettings()
		' Custom header colors apply only under the classic explorer bar theme. Every group gets
		' the same gradient except Expando7, which is overridden with grey after the common colors
		' are set.
		If exStyle.ClassicTheme Then
			For Each s As Expando In TaskPane1.Expandos
				s.CustomHeaderSettings.NormalGradientEndColor = Color.FromArgb(173, 0, 71)
				s.CustomHeaderSettings.NormalGradientStartColor = Color.FromArgb(213, 143, 178)
				If s.Name.ToUpper = "EXPANDO7" Then
					s.CustomHeaderSettings.NormalGradientEndColor = Color.FromArgb(240, 240, 240)
					s.CustomHeaderSettings.NormalGradientStartColor = Color.FromArgb(128, 128, 128)
				End If

				s.CustomHeaderSettings.TitleGradient = True
				s.CustomHeaderSettings.GradientOffset = 0.0F
				s.CustomHeaderSettings.TitleRadius = 12
				s.CustomHeaderSettings.SpecialBackColor = Color.Aquamarine
				s.CustomSettings.NormalBackColor = Color.FromArgb(240, 240, 240)
				s.CustomHeaderSettings.NormalTitleColor = Color.LightGray
				s.SpecialGroup = False
				s.PerformLayout()
				s.Font = New Font(GLB_FONTNAME, CSng(GLB_FONTSIZE))
			Next
		End If
		' Each row holds the target group's control name, the caption, the action number
		' dispatched by taskItem_Click and the image index into IL. Row order sets the item order
		' within a group.
		Dim arrLinks(,) As Object = _
				   New Object(,) {{"Expando1", "Anmeldungsassistent", 105, 124}, _
								  {"Expando1", "Ausfuhranmeldungen", 100, 259}, _
								  {"Expando1", "Externen Vorgang öffnen", 106, 259}, _
								  {"Expando2", "Formularverwaltung", 3, 323}, _
								  {"Expando2", "Dokumentverwaltung", 4, 223}, _
								  {"Expando2", "Explorer", 1, 223}, _
								  {"Expando2", "Textbausteine", 10, 323}, _
								  {"Expando2", "Programmende", 6, 25}, _
								  {"Expando3", "Eingang", 3002, 116}, _
								  {"Expando3", "Versendung", 3000, 117}, _
								  {"Expando3", "Anmeldung", 3001, 269}, _
								  {"Expando4", "Sanktionslistenprüfung", 5000, 90}, _
								  {"Expando5", "Warenkatalog 2009", 11, 78}, _
								  {"Expando5", "Warenbezeichnungen", 17, 78}, _
								  {"Expando5", "Beteiligte", 14, 78}, _
								  {"Expando5", "Empfänger", 15, 78}, _
								  {"Expando5", "Artikel", 16, 78}, _
								  {"Expando5", "Ausgangszollstellen", 12, 259}, _
								  {"Expando6", "Administration", 1010, 603}, _
								  {"Expando7", "Kunden", 2000, 300}, _
								  {"Expando7", "Interessenten", 2001, 300}, _
								  {"Expando7", "Termine", 2002, 300}, _
								  {"Expando7", "Abfragen", 2003, 300}, _
								  {"Expando7", "Aktuelle Demos", 2100, 301}, _
								  {"Expando7", "Aktuelle AES-Liste", 2101, 301}, _
								  {"Expando7", "Upload Internetseite", 2102, 302}, _
								  {"Expando7", "Authentifizierungscode ermitteln", 2103, 302}, _
								  {"Expando7", "Codelisten verwalten", 2104, 302}, _
								  {"Expando7", "Messenger", 2105, 302}}
		' Length counts every cell of the two-dimensional table, so dividing by the four columns
		' gives the row count. With 29 rows that is 116 / 4 = 29, so rows 0 to 28. A fifth column
		' would require changing the divisor.
		For i As Integer = 0 To arrLinks.Length / 4 - 1
			Dim Group As String = arrLinks(i, 0).ToString
			Dim Caption As String = arrLinks(i, 1).ToString
			Dim Index As Integer = CInt(arrLinks(i, 2))
			Dim ImageIndex As Integer = CInt(arrLinks(i, 3))
			' blnNotOn starts True and means the item is added. The checks below can only clear
			' it.
			Dim blnNotOn As Boolean = True
			' Items 14, 15 and 16 are left out in Demo program mode.
			If Index = 14 Or Index = 15 Or Index = 16 Or Index = 18 Then
				If glb_Par.ProgrammMode = GarlaVex.COMModuleGlobals.ProgrammModeEnum.Demo Then blnNotOn = False
			End If
			' Not binds tighter than And, so item 106 appears only in Admin or Developer mode.
			If Index = 106 And Not glb_Par.ProgrammMode = GarlaVex.COMModuleGlobals.ProgrammModeEnum.Admin And Not glb_Par.ProgrammMode = GarlaVex.COMModuleGlobals.ProgrammModeEnum.Developer Then
				blnNotOn = False
			End If

			' Items 3002 and 3000 are each tied to their own module. Item 3001 has no such check
			' and depends on the group visibility set after the loop.
			If Index = 3002 Then
				If Not Modul_Freigeschaltet("EINGANG") Then blnNotOn = False

			End If
			If Index = 3000 Then
				If Not Modul_Freigeschaltet("VERSENDUNG") Then blnNotOn = False
			End If
			If blnNotOn Then
				' Groups are matched by control name. A row whose group name matches no Expando is
				' silently skipped, and Exit For stops after the first match.
				For j As Integer = 0 To TaskPane1.Expandos.Count - 1
					If TaskPane1.Expandos(j).Name = Group Then
						Dim t As New TaskItem

						t.TextAlign = ContentAlignment.MiddleLeft
						t.Tag = Index
						' A negative image index would leave the item without an icon instead of
						' failing the lookup.
						If ImageIndex >= 0 Then t.Image = IL.Images(ImageIndex)
						t.Text = Caption
						' The handler is attached per item, so every link routes through
						' taskItem_Click.
						AddHandler t.Click, AddressOf Me.taskItem_Click
						TaskPane1.Expandos(j).Items.Add(t)
						Exit For
					End If
				Next
			End If
		Next

        ' Expando3 stays visible if either INTRASTAT module is active, while its single items were
        ' already filtered per module above.
        Expando3.Visible = Modul_Freigeschaltet("VERSENDUNG") Or Modul_Freigeschaltet("EINGANG")
        Expando4.Visible = Modul_Freigeschaltet("COMPLIANCE")
        Expando7.Visible = Modul_Freigeschaltet("VERWALTUNG")
    End Sub

    Private Sub Expando1_StateChanged(ByVal sender As System.Object, ByVal e As XPExplorerBar.ExpandoEventArgs) Handles Expando1.StateChanged

    End Sub

    ''' <summary>
    ''' Clicking a group header collapses every other group, so at most one of these groups stays
    ''' open after a click. Expando7 has no such handler in this file.
    ''' </summary>
    Private Sub Expando1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Expando1.Click
        TaskPane1.CollapseAllButOne(CType(sender, Expando))

    End Sub

    Private Sub Expando2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Expando2.Click
        TaskPane1.CollapseAllButOne(CType(sender, Expando))
    End Sub

    Private Sub Expando3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Expando3.Click
        TaskPane1.CollapseAllButOne(CType(sender, Expando))

    End Sub

    Private Sub Expando4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Expando4.Click
        TaskPane1.CollapseAllButOne(CType(sender, Expando))

    End Sub

    Private Sub Expando5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Expando5.Click
        TaskPane1.CollapseAllButOne(CType(sender, Expando))

    End Sub

    Private Sub Expando6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Expando6.Click
        TaskPane1.CollapseAllButOne(CType(sender, Expando))

    End Sub

    ''' <summary>
    ''' Load does nothing. The whole pane is built in the constructor before the form is shown.
    ''' </summary>
    Private Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
