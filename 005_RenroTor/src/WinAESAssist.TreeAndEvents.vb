' Drives the navigation tree of the export declaration assistant form and handles its form-level
' events. TreeView_Show rebuilds the tree from the Thema array, then either recomputes every
' caption and validity flag through RenameNodes and the check functions, or repaints from the
' cached ThemaFullname and ThemaKorrekt3 values through ColorNodes. Nodes are found by their Name,
' which equals the topic text, with a search across all levels; each rename helper does nothing
' unless exactly one node matches. Load opens two database connections, builds the menus and picks
' a load mode, and FormClosed closes those connections. Closing asks to save pending changes and
' removes the autosave file.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports WINModuleGlobals
Imports System.IO
Imports System.Web.Services.Protocols

Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent


    ''' <summary>
    ''' Captions the first topic node after the current mode. Modes without a case, such as
    ''' AM_IMPORTRG or AM_SERVER, leave the text as it is, but it is still copied into
    ''' ThemaFullname(0) so that ColorNodes can restore it later.
    ''' </summary>
    Private Sub RenameNodeIchMoechte2(ByVal Idx As MODE)
        Dim nodeArr() As TreeNode = TreeView1.Nodes.Find(Thema(0), True)
        If nodeArr.Length <> 1 Then Exit Sub
        Select Case Idx
            Case MODE.AM_NEW
                ' Because of Trim, a reference number made only of spaces gives the generic
                ' caption, not empty parentheses.
                If Bezugsnummer1.Trim = "" Then
                    nodeArr(0).Text = "Neuen Vorgang bearbeiten"
                Else
                    nodeArr(0).Text = "Neuen Vorgang (" & Bezugsnummer1 & ") bearbeiten"
                End If
            Case MODE.AM_EDIT
                nodeArr(0).Text = "Weiterbearbeiten von (" & Bezugsnummer1 & ")"
            Case MODE.AM_COPY
                nodeArr(0).Text = "Bearbeiten von (" & Bezugsnummer1 & ") als Kopie von (" & BezugsnummerKopie & ")"
            Case MODE.AM_ERG
                nodeArr(0).Text = "Ergänzende Anmeldung (" & Bezugsnummer1 & ")"
            Case MODE.AM_ERGAUSSERHALB
                nodeArr(0).Text = "Ergänzende Anmeldung (" & Bezugsnummer1 & "/außerhalb)"
            Case MODE.AM_IMPORTFORM
                nodeArr(0).Text = "0733/0761-Dokument (" & SatzNameImport & ") importieren"
            Case MODE.AM_DEMO
                ' The demo caption is built from the demo XML file's base name, passed through
                ' ExtractItem with a space separator.
                Dim fi As New FileInfo(FilePathDemoXML)
                nodeArr(0).Text = "Demo-Datensatz '" & ExtractItem(0, File_BaseName(fi), " ", True) & "' bearbeiten"
        End Select
        ThemaFullname(0) = nodeArr(0).Text
    End Sub
    ''' <summary>
    ''' True only for exactly one match, so a missing node and duplicate nodes both count as not
    ''' loaded. This matches the single-match guard in the rename helpers.
    ''' </summary>
    Private Function ThemaGeladen(ByVal ThemaTxt As String) As Boolean
        Dim nodeArr() As TreeNode = TreeView1.Nodes.Find(ThemaTxt, True)
        ThemaGeladen = nodeArr.Length = 1
    End Function
    ''' <summary>
    ''' Repaints from cached state without running any check: black when ThemaKorrekt3 is true, red
    ''' otherwise, with the text taken from ThemaFullname.
    ''' </summary>
    Private Sub ColorNodes()
        Dim nodeArr() As TreeNode
        For i As Integer = 0 To Thema.Length - 1
            nodeArr = TreeView1.Nodes.Find(Thema(i), True)
            If nodeArr.Length = 1 Then
                If ThemaKorrekt3(i) Then
                    nodeArr(0).ForeColor = Color.Black
                Else
                    nodeArr(0).ForeColor = Color.Red
                End If
                nodeArr(0).Text = ThemaFullname(i)
                ' The gray override runs after the black or red choice, so it wins for these two
                ' topics when the declaration is not complete.
                If (Not VollstAnmeldung) AndAlso ((Thema(i) = "Geschäftsvorgang") Or (Thema(i) = "Transportweg")) Then
                    nodeArr(0).ForeColor = Color.Gray
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each check function runs only when its topic node is present. A locked declaration is left
    ''' untouched unless it is a supplementary one.
    ''' </summary>
    Private Sub RenameNodes(ByVal ChangeNameOnly As Boolean)
        If AMLocked AndAlso Not ErgaenzendeAnmeldung Then Exit Sub
        RenameNodeIchMoechte2(AMSearchMode)
        RenameNodeUeberfuehrung2()
        RenameNodeKonstellation2()

        If ThemaGeladen("Waren") Then
            RenameNodeWare()
        End If

        If ThemaGeladen("Transportweg") Then
            RenameNodeTransportweg2(CheckTransportweg())
        End If

        If ThemaGeladen("Anmeldung") Then
            RenameNodeAnmeldung2(CheckAnmeldung())
        End If

        If ThemaGeladen("Empfänger") Then
            RenameNodeEmpfaenger2(CheckBeteiligter("Empfaenger"))
        End If

        If ThemaGeladen("Geschäftsvorgang") Then
            RenameNodeGeschaeftsvorgang2(CheckGeschaeftsvorgang())
        End If

        If ThemaGeladen("Anmelder") Then
            ' The node name and the field prefix differ in spelling. For example, node "Ausführer"
            ' reads the fields "AusfuehrerTIN" and "AusfuehrerName".
            RenameNodeBeteiligter2("Anmelder", ThemaIndexAnmelder, "Anmelder", CheckBeteiligter("Anmelder"))
        End If
        If ThemaGeladen("Ausführer") Then
            RenameNodeBeteiligter2("Ausführer", ThemaIndexAusfuehrer, "Ausfuehrer", CheckBeteiligter("Ausfuehrer"))
        End If
        If ThemaGeladen("Subunternehmer") Then
            RenameNodeBeteiligter2("Subunternehmer", ThemaIndexSubunternehmer, "Subunternehmer", CheckBeteiligter("Subunternehmer"))
        End If
        If ThemaGeladen("Anmelder-Vertreter") Then
            RenameNodeBeteiligter2("Anmelder-Vertreter", ThemaIndexAnmelderVertreter, "AnmelderVertreter", CheckBeteiligter("AnmelderVertreter"))
        End If

    End Sub
    Private Sub RenameNodeAnmeldung2(ByVal ok As Boolean)
        Dim nodeArr() As TreeNode = TreeView1.Nodes.Find("Anmeldung", True)
        If nodeArr.Length <> 1 Then Exit Sub

        Dim AZ As String
        Dim ZOG As String
        Dim string1 As String
        Dim string2 As String
        Dim string3 As Boolean
        Dim string4 As String
        Dim string5 As String

        ' For a supplementary declaration made outside, the caption shows the export office (eAM)
        ' and the MRN. For example, AZ "X" with an empty MRN gives "Anmeldung (X|)".
        If AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            AZ = GetValue("AM", 0, "Ausfuhrzollstelle eAM")
            ZOG = GetValue("AM", 0, "MRN")
            nodeArr(0).Text = "Anmeldung"
            If (AZ <> "") Or (ZOG <> "") Then nodeArr(0).Text = nodeArr(0).Text & " (" & AZ & "|" & ZOG & ")"
        Else
            ' A transfer type of "e" or "f" selects the Ladeort field over Ladeort Ort and adds
            ' the Bewilligung segment.
            string3 = (ArtUeberfuehrung = "e") Or (ArtUeberfuehrung = "f")

            'Ausfuhrzollstelle
            string1 = GetValue("AM", 0, "Ausfuhrzollstelle")
            'ladeort
            string4 = GetValue("AM", 0, "Ladeort")
            'ladeort ort
            string5 = GetValue("AM", 0, "Ladeort Ort")

            'Bewilligung
            string2 = GetValue("AM", 0, "Bewilligung")
            'ladeort
            Dim ladeort_final As String = ""

            If string3 Then
                ladeort_final = string4
            Else
                ladeort_final = string5
            End If

            nodeArr(0).Text = "Anmeldung"
            ' With string3 true, string1 "A", string2 "B" and Ladeort "C", the caption is
            ' "Anmeldung (A|B|C)". With string3 false and Ladeort Ort "D", it is "Anmeldung
            ' (A|D)".
            If (ladeort_final <> String.Empty) Or (string1 <> String.Empty) Or (string2 <> String.Empty) Then
                nodeArr(0).Text = nodeArr(0).Text & " (" & string1 & "|"
                If string3 Then
                    nodeArr(0).Text = nodeArr(0).Text & string2 & "|"
                End If
                nodeArr(0).Text = nodeArr(0).Text & ladeort_final
                nodeArr(0).Text = nodeArr(0).Text & ")"

            End If
        End If

        ' ColorNodes reuses these cached values when the tree is rebuilt without checks.
        ThemaFullname(ThemaIndexAnmeldung) = nodeArr(0).Text
        ThemaKorrekt3(ThemaIndexAnmeldung) = ok

        ControlMenuItems()

        If ok Then
            nodeArr(0).ForeColor = Color.Black
        Else
            nodeArr(0).ForeColor = Color.Red
        End If

    End Sub
    ''' <summary>
    ''' Captions a party node with its trimmed name, falling back to its trimmed TIN. For example,
    ''' an empty name and TIN "DE123" give "Anmelder (DE123)". The caption and validity are cached
    ''' like the other topics.
    ''' </summary>
    Private Sub RenameNodeBeteiligter2(ByVal Bez As String, ByVal ThemaIndex As Integer, ByVal FieldName As String, ByVal ok As Boolean)

        Dim nodeArr() As TreeNode = TreeView1.Nodes.Find(Bez, True)
        If nodeArr.Length <> 1 Then Exit Sub

        Dim text As String = Bez
        Dim helper As String = ""
        'helper als Hilfe
        Dim tinAnmelder As String = GetValue("AM", 0, FieldName & "TIN").Trim
        Dim nameAnmelder As String = GetValue("AM", 0, FieldName & "Name").Trim

        ' The name takes precedence whenever it is non-empty, even if a TIN is also present.
        If nameAnmelder <> "" Then
            helper = nameAnmelder
        Else
            helper = tinAnmelder
        End If

        If helper <> "" Then
            text = text & " (" & helper & ")"
        End If
        nodeArr(0).Text = text

        ThemaFullname(ThemaIndex) = nodeArr(0).Text
        ThemaKorrekt3(ThemaIndex) = ok

        ControlMenuItems()

        If ok Then
            nodeArr(0).ForeColor = Color.Black
        Else
            nodeArr(0).ForeColor = Color.Red
        End If

    End Sub

    Private Sub RenameNodeTransportweg2(ByVal ok As Boolean)
        Dim nodeArr() As TreeNode = TreeView1.Nodes.Find("Transportweg", True)
        If nodeArr.Length <> 1 Then Exit Sub
        Dim nodeText As String = "Transportweg"
        Dim tmp, tmp2, tmp3, string1, string2, string3 As String

        'Inland 
        tmp = GetValue("AM", 0, "Verkehrszweig Inland")
        'Grenze
        tmp2 = GetValue("AM", 0, "Verkehrszweig Grenze")
        'Art Befoerderungsmittel,ArtBefoerderung
        string1 = GetValue("AM", 0, "Art Befoerderungsmittel")
        'Nationalitaet Befoerderungsmittel
        string2 = GetValue("AM", 0, "Nationalitaet Befoerderungsmittel")
        'Kennzeichen Befoerderungsmittel
        tmp3 = GetValue("AM", 0, "Kennzeichen Befoerderungsmittel")
        'Ausgangszollstelle
        string3 = GetValue("AM", 0, "Ausgangszollstelle")

        ' Once any of the six values is non-empty, all six are written with pipes. Empty ones
        ' leave adjacent pipes, so each value keeps its position.
        If (tmp <> "") Or (tmp2 <> "") Or (string1 <> "") Or (string2 <> "") Or (tmp3 <> "") Or (string3 <> "") Then
            nodeText = nodeText & " (" & tmp & "|" & tmp2 & "|" & string1 & "|" & string2 & "|" & tmp3 & "|" & string3 & ")"
        End If

        ThemaKorrekt3(ThemaIndexTransportweg) = ok
        ThemaFullname(ThemaIndexTransportweg) = nodeText

        ControlMenuItems()

        nodeArr(0).Text = nodeText
        If ok Then
            nodeArr(0).ForeColor = Color.Black
        Else
            nodeArr(0).ForeColor = Color.Red
        End If

        ' Gray is applied after the validity color, so an incomplete declaration always shows this
        ' topic grayed out.
        If Not VollstAnmeldung Then
            nodeArr(0).ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Only the first match is removed. Setting SelectedNode raises the tree's selection events, so
    ''' the BeforeSelect and AfterSelect handlers below run for the removed node and again when the
    ''' previous selection is restored.
    ''' </summary>
    Private Sub TreeView_DeleteNode(ByVal NodeName As String)
        Dim nodeArr() As TreeNode
        Dim s As TreeNode = TreeView1.SelectedNode

        nodeArr = TreeView1.Nodes.Find(NodeName, True)
        If nodeArr.Length > 0 Then
            TreeView1.SelectedNode = nodeArr(0)
            TreeView1.SelectedNode.Remove()
            If Not s Is Nothing Then TreeView1.SelectedNode = s

        End If
    End Sub


    ''' <summary>
    ''' The tree is hidden while it is rebuilt and shown again before it is expanded and colored.
    ''' </summary>
    Private Sub TreeView_Show(ByVal ThemaNr As Integer, ByVal Checken As Boolean)

        TreeView1.Visible = False
        TreeView1.ImageList = IL
        TreeView1.Nodes.Clear()
        TreeView1.ImageIndex = 380
        TreeView1.SelectedImageIndex = 382
        TreeView1.TabStop = False

        root = New TreeNode
        root.Name = "Öffnen einer Ausfuhranmeldung"
        root.Text = "Öffnen einer Ausfuhranmeldung"
        root.ForeColor = Color.Black
        root.ImageIndex = 620

        TreeView1.Nodes.Add(root)

        ' Forced on before the array is built, so index 0 of showDetailArr is always true.
        ShowIchMoechte = True

        ' The array is indexed by topic number and has 13 entries. Any topic past index 12 must
        ' therefore start with "Pos." so that it never reaches this lookup.
        Dim showDetailArr() As Boolean = New Boolean() {ShowIchMoechte, ShowKonstellation, ShowUeberfuehrung, True, ShowAnmelderVerteter, ShowAusfuehrer, ShowSubunternehmer, True, True, True, True, True, True}
        For i As Integer = 0 To MaxThema
            If Thema(i).StartsWith("Pos.") Then
                AddWarenPos(Thema(i), False, -1, Checken)
            ElseIf (showDetailArr(i)) Then
                ' The last argument is true only for the topic whose index equals ThemaNr.
                AddThema(root.Nodes, Thema(i), Thema(i), i = ThemaNr)

            End If
        Next
        TreeView1.Visible = True
        TreeView1.ExpandAll()
        ' Checken chooses between a full check pass and the cached recolor.
        If Checken Then
            RenameNodes(True)
        Else
            ColorNodes()
        End If

    End Sub


    Private Sub WinAESAssist_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        DisplayZollStatus()
        DisplaySendMessage()

    End Sub

    Private Sub WinAESAssist_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged

    End Sub

    ''' <summary>
    ''' Closes the two connections opened in Load.
    ''' </summary>
    Private Sub WinAESAssist_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DB_Close(connobj)
        DB_Close(conn)
    End Sub

    Private Sub WinAESAssist_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Nothing to save when no details are loaded or the declaration is locked. In that case
        ' the autosave file is also kept.
        If f.List_Details Is Nothing Then Exit Sub
        If AMLocked Then Exit Sub
        If f.ZuSpeichern Then
            Dim rc As MsgBoxResult = NochSpeichern()
            If rc = MsgBoxResult.Cancel Then
                ' Cancel keeps the form open and leaves the autosave file in place. Any other
                ' answer falls through to the deletion below.
                e.Cancel = True
                Exit Sub
            End If
        End If
        File_Delete(AutoSavePath)
    End Sub

    Private Sub WinAESAssist_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' Delete in a grid with selected rows commits the table's pending changes, marks the
        ' declaration as unsaved and stores the grid back into the current position.
        If e.KeyCode = Keys.Delete AndAlso (Not dgvAkt Is Nothing) AndAlso dgvAkt.SelectedRows.Count > 0 Then
            Dim dt As DataTable = dgvAkt.DataSource
            dt.AcceptChanges()
            f.ZuSpeichern = True
            ControlMenuItems()
            SavePos(SelectedPos, dgvAkt)

            If dgvAkt.Name.StartsWith("AMPos") Then
                Dim ok As Boolean = CheckPos2(SelectedPos, dgvAkt.Name, True)
                RenameNodePosition2(SelectedPos, ok)
                ' Positions count from 1, so SelectedPos 3 updates the flag at ThemaIndexPos1 + 2.
                ThemaKorrekt3(ThemaIndexPos1 + SelectedPos - 1) = ok
                ControlMenuItems()
            End If

        End If
    End Sub

    Private Sub WinAESAssist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Form_SetGlobalFont(Me)
        ' Demo mode means table AESDEMO or AESTEST, but only while the global test mode is off.
        DemoMode = (glb_AMTblName = "AESDEMO" Or glb_AMTblName = "AESTEST") And Not glb_TestModus

        ' Compliance data comes from the server only when no compliance.mdb is found next to the
        ' executable.
        ComplianceFromServer = Not File_Exists(Path.Combine(Application.StartupPath, "compliance.mdb"))

        SplitContainer1.SplitterDistance = 340
        SplitContainer1.FixedPanel = FixedPanel.Panel1

        'Bei Ausfuhranmeldung MerkblattPath setzen

        MerkBlattPath = Path.Combine(Application.StartupPath, "Merkblatt") & "\0781_merkblatt_2009.pdf"
        MerkBlattVorh = File_Exists(MerkBlattPath)

        AutoSavePath = glb_AutoSaveDir & "\AM 0.XML"
        ' The directory is created so that the autosave file under it can be written later.
        Dir_Make(glb_AutoSaveDir)
        DB_Open(1, True, connobj)
        DB_Open(0, True, conn)
        WinFunctions.OEM_MakeTable(conn, "AESBeteiligte")
        WinFunctions.OEM_MakeTable(conn, "AESEmpfaenger")
        WinFunctions.OEM_MakeTable(conn, "AESArtikel")
        f = Load_f("AM")

        FieldLoadedList = New ArrayList()
        Pan.Width = 900

        IL = WinFunctions.GetImageList(False)
        mnu = New WINMenu("AESASSIST", Me, IL)
        MnuRess = New WINMenu("AESASSISTRESSOURCE", Me, IL)
        MnuRess.tools(0).Name = "AESASSISTRESSOURCE"
        RessTool = MnuRess.tools(0)
        mnuThema = New WINMenu("AESASSISTTHEMA", Me, IL)
        mnuThema.tools(0).Name = "AESASSISTTHEMA"
        RessThema = mnuThema.tools(0)

        RessThema.Left = 0
        RessThema.Top = 0
        RessThema.Visible = True
        PanelThemaMenu.Controls.Add(RessThema)

        AktThema = 0
        FormLoaded = True
        ModeLoadExtern = False

        'Bei Ausfuhranmeldung Unterscheidung des Load, und die Entstehungsart
        MaxThema = 0
        ' A non-local host always loads in server mode. Otherwise an ID or XML path loads
        ' directly. The XML check runs second, so demo mode wins when both are set.
        If Not ModeLocalHost Then
            AMSearchMode = MODE.AM_SERVER
            LadeAM()
        ElseIf MainID <> "" Or XMLPath <> "" Then
            If MainID IsNot Nothing Then AMSearchMode = MODE.AM_EDIT
            If XMLPath IsNot Nothing Then AMSearchMode = MODE.AM_DEMO

            ShowIchMoechte = False
            AktThema = 1
            LadeAM()
            ModeLoadExtern = True
            ' Only the external load widens MaxThema to all topics; the other paths leave it at 0
            ' here.
            MaxThema = Thema.Length - 1

        Else
            ' With nothing to load, the form starts on the root node used for opening a
            ' declaration.
            NodeSelect("Öffnen einer Ausfuhranmeldung")
        End If

        Me.KeyPreview = True
        Timer_Stop()
        ControlMenuItems()

        Verwaltungstools.AESAbrechnung(_Container)
    End Sub

    Private Sub WinAESAssist_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetSizes()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The first branch applies only at a 100 ms interval while input is allowed. Check runs
        ' only on the tick where the counter reaches 0, that is, when it was -1 before. At 100 it
        ' wraps to 0 without running Check on that tick. Every other case polls the customs status
        ' for MainID.
        If Timer1.Interval = 100 And (Not AMLocked Or ErgaenzendeAnmeldung) Then
            EingabeZaehler = EingabeZaehler + 1
            If EingabeZaehler = 0 Then
                Check(CheckFieldNameAkt)
            End If
            If EingabeZaehler = 100 Then EingabeZaehler = 0
        Else
            ControlAMZollStatus(MainID)
        End If
    End Sub

    Private Sub SplitContainer1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.Resize
        Pan.Height = SplitContainer1.Height - PanelThemaMenu.Height
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        PanTree.Width = SplitContainer1.Panel1.Width
        TreeView1.Width = PanTree.Width
        'DGVFehler
        If Not dgvFehler Is Nothing Then

            dgvFehler.Width = PanTree.Width
            ' At 350 pixels or less, column 4 is hidden and column 7 is shown at 120 pixels. When
            ' wider, column 4 fills the width minus 230; for example, a width of 500 gives 270.
            If dgvFehler.Width <= 350 Then
                dgvFehler.Columns(4).Visible = False
                dgvFehler.Columns(7).Visible = True
                dgvFehler.Columns(7).Width = 120

            Else
                dgvFehler.Columns(4).Visible = True
                dgvFehler.Columns(7).Visible = False
                dgvFehler.Columns(4).Width = dgvFehler.Width - 230

            End If

        End If
        lblStatus.Width = PanTree.Width
        lblError.Width = PanTree.Width
        lblErrorAkt.Width = PanTree.Width
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Selections before Load sets FormLoaded are ignored.
        If Not FormLoaded Then Exit Sub
        NodeSelect(e.Node.Name)
    End Sub

    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        Dim rc As MsgBoxResult
        ' Leaving for the root node with unsaved changes asks first. Yes saves through Send_AM(-1)
        ' and keeps the unsaved flag only if sending fails. Cancel blocks the selection, and No
        ' proceeds without saving.
        If e.Node.Name = "Öffnen einer Ausfuhranmeldung" AndAlso f.ZuSpeichern Then
            rc = GetYesNoStorno("Die Anmeldung wurde noch nicht gespeichert", "jetzt speichern ?")
            Select Case rc
                Case MsgBoxResult.Yes
                    If Send_AM(-1) Then
                        f.ZuSpeichern = False
                    Else
                        f.ZuSpeichern = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub lblErrorAkt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblErrorAkt.Click
        OpenErrorField()
        lblErrorAkt.Visible = False
        ' The error grid moves up into the hidden label's place, with a height of at least 300
        ' pixels.
        dgvFehler.Top = lblErrorAkt.Top + lblErrorAkt.Height
        dgvFehler.Height = Math.Max(Me.Height - dgvFehler.Top, 300)


    End Sub

    Private Sub Pan_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pan.Paint

    End Sub

    Private Sub PanTree_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanTree.Paint

    End Sub


End Class

    Partial Public Class WinAESAssist
        ''' <summary>
        ''' Load modes. RenameNodeIchMoechte2 captions each mode, and Load picks AM_SERVER, AM_EDIT
        ''' or AM_DEMO.
        ''' </summary>
        Enum MODE
            AM_NEW
            AM_EDIT
            AM_COPY
            AM_IMPORTFORM
            AM_ERG
            AM_ERGAUSSERHALB
            AM_IMPORTRG
            AM_DEMO
            AM_SERVER
        End Enum

        Public Structure type_EmpfChecked
            Dim NameVorh As String
            Dim NameNach As String
            Dim Checked As Boolean

        End Structure

    End Class
