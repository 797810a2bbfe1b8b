' Builds a docked window split into a left panel and a right panel, and keeps per-field fixed
' values ("Festwert"), header totals and control states in step with the data held in f. The left
' panel holds a tree and status labels; the right panel has a menu strip area on top and a content
' panel below. Fixed values live in two places: in the Standardwert columns of f.List_Fields, and
' in storage written by f.DeleteFormat and f.SaveFormat under "STANDARDEINTRAG".
' Festwert_Verwaltung switches a field's fixed value on or off and then calls Festwert_ShowStatus
' to refresh the menu. The total routines fold every AMPositionen row into row 0 of the AM table,
' so that row must exist.
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Linq
Imports WeifenLuo.WinFormsUI.Docking
Imports GarlaVex.COMModuleGlobals
Imports RenroTor.COMModuleLogistiktool
Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.PanTree = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblVorgang = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblError = New System.Windows.Forms.Label
        Me.lblErrorAkt = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Pan = New System.Windows.Forms.Panel
        Me.PanelThemaMenu = New System.Windows.Forms.Panel
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.PanTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanTree)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Pan)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelThemaMenu)
        Me.SplitContainer1.Size = New System.Drawing.Size(895, 743)
        Me.SplitContainer1.SplitterDistance = 340
        Me.SplitContainer1.TabIndex = 3
        '
        'PanTree
        '
        Me.PanTree.BackColor = System.Drawing.Color.White
        Me.PanTree.Controls.Add(Me.Label1)
        Me.PanTree.Controls.Add(Me.lblVorgang)
        Me.PanTree.Controls.Add(Me.lblStatus)
        Me.PanTree.Controls.Add(Me.lblError)
        Me.PanTree.Controls.Add(Me.lblErrorAkt)
        Me.PanTree.Controls.Add(Me.TreeView1)
        Me.PanTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanTree.Location = New System.Drawing.Point(0, 0)
        Me.PanTree.Name = "PanTree"
        Me.PanTree.Size = New System.Drawing.Size(340, 743)
        Me.PanTree.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Green
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(285, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Zollfachliche Hilfe: 0900-5550123 (0,99 €/Min.)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVorgang
        '
        Me.lblVorgang.BackColor = System.Drawing.Color.Green
        Me.lblVorgang.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorgang.ForeColor = System.Drawing.Color.White
        Me.lblVorgang.Location = New System.Drawing.Point(285, 0)
        Me.lblVorgang.Name = "lblVorgang"
        Me.lblVorgang.Size = New System.Drawing.Size(55, 20)
        Me.lblVorgang.TabIndex = 8
        Me.lblVorgang.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Gray
        Me.lblStatus.Location = New System.Drawing.Point(0, 20)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(340, 20)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblError
        '
        Me.lblError.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblError.Location = New System.Drawing.Point(0, 360)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(340, 18)
        Me.lblError.TabIndex = 4
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblError.Visible = False
        '
        'lblErrorAkt
        '
        Me.lblErrorAkt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblErrorAkt.Location = New System.Drawing.Point(0, 378)
        Me.lblErrorAkt.Name = "lblErrorAkt"
        Me.lblErrorAkt.Size = New System.Drawing.Size(340, 42)
        Me.lblErrorAkt.TabIndex = 3
        Me.lblErrorAkt.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Location = New System.Drawing.Point(-2, 44)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(340, 313)
        Me.TreeView1.TabIndex = 0
        '
        'Pan
        '
        Me.Pan.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pan.Location = New System.Drawing.Point(0, 63)
        Me.Pan.Name = "Pan"
        Me.Pan.Size = New System.Drawing.Size(551, 680)
        Me.Pan.TabIndex = 7
        '
        'PanelThemaMenu
        '
        Me.PanelThemaMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelThemaMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelThemaMenu.Name = "PanelThemaMenu"
        Me.PanelThemaMenu.Size = New System.Drawing.Size(551, 21)
        Me.PanelThemaMenu.TabIndex = 6
        '
        'WinAESAssist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(895, 743)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinAESAssist"
        Me.TabText = "WinAESAssist"
        Me.Text = "WinAESAssist"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.PanTree.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Does nothing while FestwertChangeEnabled is off or when no row matches. Otherwise it removes
    ''' the stored entry, then blanks both default columns in the first row that String_Equal
    ''' reports as matching.
    ''' </summary>
    Private Sub Festwert_Delete(ByVal FeldName As String)
        If Not FestwertChangeEnabled Then
            Return
        End If
        Dim Zeilen As DataRow() = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")
        If Zeilen.Length = 0 Then
            Return
        End If
        ' The stored entry is keyed by field name plus the value in the W(2088) column of the
        ' first row found by Select.
        f.DeleteFormat(conn, f.FormatVorlageAkt, f, FeldName, "STANDARDEINTRAG", CStr(Zeilen(0)(W(2088))))
        Dim i As Integer
        For i = 0 To f.List_Fields.Rows.Count - 1
            If String_Equal(FeldName, CStr(f.List_Fields.Rows(i)(W(2032))), "", 4) Then
                f.List_Fields.Rows(i)("Standardwert") = ""
                f.List_Fields.Rows(i)("StandardwertConfig") = ""
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only if a matching row exists and its Standardwert is not blank after trimming.
    ''' A value of only spaces counts as no fixed value.
    ''' </summary>
    Private Function Festwert_Is(ByVal FeldName As String) As Boolean
        Dim Zeilen As DataRow() = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")
        Return Zeilen.Length > 0 AndAlso CString(Zeilen(0)("Standardwert")).Trim() <> ""
    End Function

    ''' <summary>
    ''' The old stored entry is always deleted first, so a save replaces it rather than adding a
    ''' second one. An empty Wert therefore acts as a delete in storage only.
    ''' </summary>
    Private Sub Festwert_Save(ByVal FeldName As String, ByVal Wert As String)
        If Not FestwertChangeEnabled Then
            Return
        End If
        Dim Zeilen As DataRow() = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")
        If Zeilen.Length = 0 Then
            Return
        End If
        f.DeleteFormat(conn, f.FormatVorlageAkt, f, FeldName, "STANDARDEINTRAG", CStr(Zeilen(0)(W(2088))))
        If Wert <> "" Then
            f.SaveFormat(conn, f.FormatVorlageAkt, f, FeldName, "STANDARDEINTRAG", Wert, CStr(Zeilen(0)(W(2088))))
        End If
        ' This is set even when Wert is empty and nothing was saved.
        f.StandardFelderVorhanden = True
        Dim i As Integer
        For i = 0 To f.List_Fields.Rows.Count - 1
            If String_Equal(FeldName, CStr(f.List_Fields.Rows(i)(W(2032))), "", 4) Then
                ' With an empty Wert the in-memory row keeps its previous Standardwert, so
                ' Festwert_Is may still report True until the fields are reloaded.
                If Wert = "" Then
                    Exit For
                End If
                f.List_Fields.Rows(i)("Standardwert") = Wert
                f.List_Fields.Rows(i)("StandardwertConfig") = Wert
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the field label into menu item 60205 and the yes/no text into 60207. The colour stays
    ''' -1 unless a fixed value exists, in which case it becomes 68.
    ''' </summary>
    Private Sub Festwert_ShowStatus(ByVal FeldName As String)
        Dim Beschreibung As String
        Dim Bezeichnung As String
        Dim Farbe As Object
        Dim Zeilen As DataRow() = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")
        If Zeilen.Length = 0 Then
            Return
        End If
        Beschreibung = CString(Zeilen(0)("Feldbeschreibung"))
        Bezeichnung = MakeFeldBezeichnung(FeldName, Beschreibung)
        Farbe = -1
        Dim StatusText As String = " Festwert: nein"
        If Festwert_Is(FeldName) Then
            StatusText = " Festwert: ja"
            Farbe = 68
        End If
        mnuThema.Function_ToolStripItemsStatus(60205, MENUITEM_STATUS.Normal, Bezeichnung, "", System.Drawing.Color.DarkGreen)
        mnuThema.Function_ToolStripItemsStatus(60207, MENUITEM_STATUS.Normal, StatusText, "", Farbe)
    End Sub

    ''' <summary>
    ''' Bez is the current status text, so a text ending in "ja" means a value is set and this call
    ''' removes it. Any other text saves the current text of AktField as the new fixed value.
    ''' </summary>
    Private Sub Festwert_Verwaltung(ByVal Bez As String)
        If Not FestwertChangeEnabled Then
            Return
        End If
        Dim Beschreibung As String
        Dim FeldName As String = AktField.Name
        Dim Zeilen As DataRow() = f.List_Fields.Select(W(2032) & " = '" & FeldName & "'")
        If Zeilen.Length = 0 Then
            Return
        End If
        Beschreibung = CString(Zeilen(0)("Feldbeschreibung"))
        If Bez.EndsWith("ja") Then
            Festwert_Delete(FeldName)
        Else
            Festwert_Save(FeldName, AktField.Text)
        End If
        Festwert_ShowStatus(FeldName)
    End Sub

    ''' <summary>
    ''' Sums the prices as whole cents in a Long so that no fractional error builds up over many
    ''' rows. For example, 12.34 and 0.66 give 1234 + 66 = 1300, which is written back as 13.0.
    ''' </summary>
    Private Sub SetzeRGBetrag()
        Dim Summe As Long = 0
        Dim Betrag As Double
        Dim i As Integer
        For i = 0 To f.List_Details.Tables("AMPositionen").Rows.Count - 1
            Summe = Summe + CLong(CDouble(CString(f.List_Details.Tables("AMPositionen").Rows(i)("Nettopreis"))) * 100.0)
        Next
        Betrag = CDouble(Summe) / 100.0
        f.List_Details.Tables("AM").Rows(0)("Rechnungsbetrag") = Betrag
    End Sub

    ''' <summary>
    ''' The three totals are class fields and are reset here before summing. Masses are summed in
    ''' thousandths; CLong rounds half to even, so 1.2345 becomes 1234. Statistical values are
    ''' summed as whole numbers.
    ''' </summary>
    Private Sub SetzeGesamtSummen()
        GesamtRohmasse = 0
        GesamtEigenmasse = 0
        GesamtStatWert = 0
        Dim Wert As Double
        Dim i As Integer
        For i = 0 To f.List_Details.Tables("AMPositionen").Rows.Count - 1
            GesamtRohmasse = GesamtRohmasse + CLong(CDouble(CString(f.List_Details.Tables("AMPositionen").Rows(i)("Rohmasse"))) * 1000.0)
            GesamtEigenmasse = GesamtEigenmasse + CLong(CDouble(CString(f.List_Details.Tables("AMPositionen").Rows(i)("Eigenmasse"))) * 1000.0)
            GesamtStatWert = GesamtStatWert + CLong(CString(f.List_Details.Tables("AMPositionen").Rows(i)("Statistischer Wert")))
        Next
        Wert = CDouble(GesamtRohmasse) / 1000.0
        f.List_Details.Tables("AM").Rows(0)("Gesamtrohmasse") = Wert
        Wert = CDouble(GesamtEigenmasse) / 1000.0
        f.List_Details.Tables("AM").Rows(0)("GesamtEigenmasse") = Wert
        f.List_Details.Tables("AM").Rows(0)("GesamtStatWert") = GesamtStatWert
    End Sub

    ''' <summary>
    ''' Returns early until the panels exist. The grids are only resized if they have been created.
    ''' </summary>
    Private Sub SetSizes()
        If Pan Is Nothing Then
            Return
        End If
        If PanTree Is Nothing Then
            Return
        End If
        Pan.Width = Me.Width - PanTree.Width + 1
        If HelpBrowser IsNot Nothing Then
            ResizeHelpBrowser()
        End If
        If dgvSearchAM IsNot Nothing Then
            dgvSearchAM.Width = Pan.Width - 20
        End If
        If dgvPositionen IsNot Nothing Then
            dgvPositionen.Height = Me.Height - dgvPositionen.Top - 50
            dgvPositionen.Width = Pan.Width - 20
            Dim Breite As Integer = 0
            Dim i As Integer
            For i = 0 To FeldWidPos.Length - 1
                Breite = Breite + FeldWidPos(i)
            Next
            ' Column 2 takes up the width left over by the other columns. For example, with widths
            ' 50, 80, x, 60 and a grid 600 wide, the other columns total 190, so column 2 becomes
            ' 600 - 60 - 190 = 350. This needs at least three entries.
            Breite = Breite - FeldWidPos(2)
            FeldWidPos(2) = dgvPositionen.Width - 60 - Breite
        End If
        If dgvDokImport IsNot Nothing Then
            dgvDokImport.Width = Pan.Width - 20
        End If
    End Sub

    ''' <summary>
    ''' Clears the stored header and closes the open documents for MainID first, so that each run
    ''' starts fresh. Then it builds one form definition per spec name, with the mask connection
    ''' taken from glb_connform and the data handled locally.
    ''' </summary>
    Private Sub MakeFormulare(ByVal SpecNames As String(), ByVal DokName As String, ByVal BezugsNr As String)
        Dim SaveProt As New List(Of Type_SaveProt)
        GarlaVex.COMDB.Data_DeleteHeaderVorgang(MainID.ToString())
        WinFunctions.OEM_DocumentsClose(_Container, MainID.ToString())
        Dim Dokumente As ArrayList
        Dim FormDef As Type_FormDefine
        Dim i As Integer
        For i = 0 To SpecNames.Length - 1
            FormDef = New Type_FormDefine
            FormDef.FirmenNr = glb_Par.Firmen_Nummer
            FormDef.User = glb_Par.User
            FormDef.MaskenName = SpecNames(i)
            FormDef.DBHandle_Maske = glb_connform.DBHandle
            FormDef.LocalHost_Maske = glb_connform.LocalHost
            FormDef.DBType_Maske = glb_connform.DBType
            FormDef.DBHandle_Daten = 0
            FormDef.LocalHost_Daten = True
            FormDef.DBType_Daten = 0
            FormDef.IDType = IDS.AES
            ' A spec that returns Nothing is skipped. One SaveProt list is shared across all
            ' specs.
            Dokumente = ATLAS.AES_Document_Make(SpecNames(i), f.List_Details, DokName, BezugsNr, "", MainID.ToString(), True, FormDef)
            If Dokumente IsNot Nothing Then
                WinFunctions.OEM_DocumentsMake(Dokumente, _Container, MainID.ToString(), DATATYPE.ArrayList, Nothing, glb_Par.UserKennung, Nothing, Nothing, SaveProt, "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' The interval is in milliseconds, as with any Windows Forms timer.
    ''' </summary>
    Private Sub Timer_Start(ByVal Interval As Integer)
        Timer1.Enabled = True
        Timer1.Interval = Interval
    End Sub

    Private Sub Timer_Stop()
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Only direct children of Pan are visited. Controls nested inside a GroupBox follow the
    ''' group's Enabled state. Grids stay enabled but switch to read-only, so they can still be
    ''' scrolled. The menu is refreshed afterwards.
    ''' </summary>
    Private Sub EnableAM()
        For Each ctl As Control In Pan.Controls
            If TypeOf ctl Is TextBox Then
                ctl.Enabled = Not AMLocked
            End If
            If TypeOf ctl Is ComboBox Then
                ctl.Enabled = Not AMLocked
            End If
            If TypeOf ctl Is DataGridView Then
                DirectCast(ctl, DataGridView).ReadOnly = AMLocked
            End If
            If TypeOf ctl Is GroupBox Then
                ctl.Enabled = Not AMLocked
            End If
            If TypeOf ctl Is DateTimePicker Then
                ctl.Enabled = Not AMLocked
            End If
        Next
        ControlMenuItems()
    End Sub

    ''' <summary>
    ''' Zero or a negative number leaves the previous label text in place.
    ''' </summary>
    Private Sub DisplayVorgangsNr()
        If Vorgangsnummer > 0 Then
            lblVorgang.Text = Vorgangsnummer.ToString()
        End If
    End Sub
End Class
