' Keeps the menu and toolbar items of a WinFormular in step with the form's state, builds the tab
' caption, and places the background picture and loaded controls into the form. Form_ShowCtr draws
' the background bitmap, sizes the form, loads fields, grids and grid-bound combo boxes, then adds
' the bitmap as a "BGPIC" PictureBox to Panel1 or to a tab page. The Control* methods rebuild item
' states from scratch on each call. They first set items to Disabled or Invisible, then enable
' them from F, FilterMode, FieldMode and Field_Akt, so a later call in a method overrides an
' earlier one for the same item ID. Control_Add routes a control to Panel1 or to the tab page
' whose container ID matches.
Imports System.Data.OleDb
Imports System.Data
Imports WeifenLuo.WinFormsUI
Imports System.Windows.Forms
Imports GarlaVex
Imports GarlaVex.WINGraphic
Imports GarlaVex.WINFunc
Imports GarlaVex.BrabevexDataset
Imports GarlaVex.COMModuleGlobals
Imports System.Drawing
Partial Public Class WinFormular
    Inherits DockContent



    ''' <summary>
    ''' Default bounds recorded by Form_ShowCtr when the container is a WinFormular: origin 0,0 and
    ''' the form's width and height right after they are set from F.Wid and F.Hgt.
    ''' </summary>
    Public Frame As Rectangle
    ''' <summary>
    ''' When True, ControlMenuItemsStatus keeps the save items 4010, 4015 and 4030 from being
    ''' enabled through FilterMode, and ControlMenuFieldAttr disables item 4231.
    ''' </summary>
    Private FilterMode As Boolean


    ''' <summary>
    ''' Holds the bitmap last returned by WINGraphic.Form_DrawObjects in Form_ShowCtr; it stays
    ''' Nothing when nothing was drawn, and then no background PictureBox is created.
    ''' </summary>
    Private bmp As Bitmap


    ''' <summary>
    ''' Gate for ControlMenuItemsStatus: as a Boolean it starts False, so that method returns at
    ''' once until this flag is set True.
    ''' </summary>
    Private EnableControlMenuFunction As Boolean



#Region "Wird von Libarary aufgerufen"


    ''' <summary>
    ''' Container may be this form type or a TabPage; each branch below tests its runtime type, and
    ''' a container that is neither only gets the drawing and, if FelderLaden, the field loading. F
    ''' and GridCount are ByRef, so changes made by the loaders reach the caller.
    ''' </summary>
    Public Sub Form_ShowCtr(ByVal TabCtrl As TabControl, ByVal Container As Object,
                                                 ByRef F As COMFormProps,
                                                 ByVal Ctr As Integer,
                                                 ByVal CtrIdx As Integer,
                                                 ByRef GridCount As Integer,
                                                 ByRef FelderLaden As Boolean)

        ' FromRead is the container viewed as a WinFormular; tb is the container viewed as a
        ' TabPage. Each is only set in its own type branch.
        Dim FromRead As WinFormular = Nothing
        Dim tb As TabPage = Nothing

        'Backgroundbild laden
        bmp = WINGraphic.Form_DrawObjects(F, g, Ctr, "slow", ShowFields, False)

        ' Before this test the background is drawn into bmp from F, g and Ctr, with ShowFields
        ' passed through so the drawing follows the current field visibility.
        If TypeOf Container Is WinFormular Then
            'Objektgröße anpassen
            FromRead = Container
            ' The form takes its size from F and moves to 0,0, so Frame below always starts at the
            ' origin.
            Me.Width = F.Wid
            Me.Height = F.Hgt
            Me.Top = 0
            Me.Left = 0

            'Standard Objektgröße merken
            Frame.X = 0
            ' Frame keeps this size as the standard size for later use.
            Frame.Y = 0
            Frame.Width = Me.Width
            Frame.Height = Me.Height

            ' The container gets the same F passed in here, and is shown only after that.
            FromRead.F = F

            FromRead.Show()
        End If

        ' Fields, then grids, then grid-related combo boxes are loaded in this order; GridCount
        ' goes ByRef into Form_LoadGrids. Without FelderLaden nothing is loaded, and below no
        ' mouse handlers or tab-page placement happen either.
        If FelderLaden Then

            Form_LoadFields(Container, g, F, Ctr)

            Form_LoadGrids(Container, g, F, Ctr, GridCount)

            Form_LoadGridRelatedComboBoxes(Container, g, F, Ctr)

        End If

        ' The bitmap is wrapped in a PictureBox at 0,0 with the bitmap's own size. Tag holds the
        ' container number Ctr, and the fixed name "BGPIC" lets the next call find and replace it.
        If bmp IsNot Nothing Then
            'Backgroundbild in eine Basis-Picturebox einfügen
            Dim pic As PictureBox = New PictureBox
            pic.Image = bmp
            pic.Left = 0
            pic.Top = 0
            pic.Width = bmp.Width
            pic.Height = bmp.Height
            pic.Tag = Ctr
            pic.Name = "BGPIC"

            ' Mouse handling on the picture is wired only when fields are loaded, so a background
            ' drawn without fields takes no clicks.
            If FelderLaden Then
                AddHandler pic.MouseUp, AddressOf Container_MouseUp
                AddHandler pic.MouseDown, AddressOf Container_MouseDown
                AddHandler pic.MouseMove, AddressOf Container_MouseMove
            End If


            'Ins Formular einfügen
            If TypeOf Container Is WinFormular Then
                ' In content-panel mode the new picture is not added to Panel1 at all.
                If ModeContentPanel = True Then
                    'Das Backgroundbild bleibt Unsichtbar, somit wird es auf keinen Fall hinzugefügt 
                Else
                    ' Panel1 is sized to the form minus 2 pixels in width and 27 in height; at a
                    ' form size of 800 by 600, that gives 798 by 573.
                    Panel1.Width = Me.Width - 2
                    Panel1.Height = Me.Height - 27
                    ' Find searches Panel1 and all nested controls. An old background is replaced
                    ' only when exactly one "BGPIC" exists. Its image and the control are disposed
                    ' only if removing it left it without a parent, since a match nested deeper is
                    ' not a direct child of Panel1.
                    Dim ctric As Control() = Panel1.Controls.Find("BGPIC", True)
                    If ctric.Length = 1 Then
                        Panel1.Controls.Remove(ctric(0))
                        If ctric(0).Parent Is Nothing Then
                            If TypeOf ctric(0) Is PictureBox AndAlso CType(ctric(0), PictureBox).Image IsNot Nothing Then
                                CType(ctric(0), PictureBox).Image.Dispose()
                            End If
                            ctric(0).Dispose()
                        End If
                    End If

                    ' The new picture is added after the old one is gone, so Panel1 holds at most
                    ' the one found "BGPIC" plus this one.
                    Panel1.Width = Me.Width - 2
                    Panel1.Height = Me.Height - 27
                    Panel1.Controls.Add(pic)
                End If
            End If

            'In eine Karteikarte einfügen
            If FelderLaden Then
                ' A control cannot be both a WinFormular and a TabPage, so the picture ends up in
                ' at most one place.
                If TypeOf Container Is TabPage Then
                    tb = Container
                    tb.Controls.Add(pic)
                    'Falls Suchfelder aufgenommen wurden, diese jetzt auf eine neue Teilform übertragen
                    If tb.Text = "Übersicht" Then
                        ' For the tab titled "Übersicht" the tab control is renamed to match, the
                        ' container index is stored in F.ContainerUebersichtIdx, and
                        ' Form_LoadSearchFields fills that tab page.
                        TabCtrl.Name = "Übersicht"
                        F.ContainerUebersichtIdx = CtrIdx
                        Form_LoadSearchFields(tb)
                    End If
                End If
            End If
        End If

    End Sub


#End Region

#Region "Update Menu-Button"

    Public Sub ControlFormatVorlage()
        Dim s, sVorlage As String
        ' Both format template items are hidden first, so they stay hidden unless the list has
        ' more than one row.
        sVorlage = F.FormatVorlageAkt

        'Formatvorlage zurücksetzen
        Mnu.Function_ToolStripItemsStatus(3340, MENUITEM_STATUS.Invisible, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(3341, MENUITEM_STATUS.Invisible, "", "", Nothing)

        ' The list text starts with "Standardformate" and appends every other row's first column
        ' with "|", skipping any row equal to "Standardformate". Rows "Standardformate", "Brief"
        ' and "Liste" give "Standardformate|Brief|Liste".
        s = "Standardformate"
        If DataTable_IsEmpty(F.List_FormatVorlagen) = False Then
            For n As Integer = 0 To F.List_FormatVorlagen.Rows.Count - 1
                Dim v As String = CString(F.List_FormatVorlagen.Rows(n)(0))
                If Not v = "Standardformate" Then
                    s &= "|" & v
                End If
            Next
        End If

        'Bestehende Formatvorlagen in Menü eintragen wenn mehr als "Standardformate" vorhanden ist
        If F.List_FormatVorlagen.Rows.Count > 1 Then
            ' Item 3340 is first given the pipe-joined list as its third argument, then called
            ' again with "Standardformate" in the fourth argument.
            Mnu.Function_ToolStripItemsStatus(3340, MENUITEM_STATUS.Enabled, s, "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3341, MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3340, MENUITEM_STATUS.Enabled, "", "Standardformate", Nothing)
        End If
    End Sub


    Public Sub ControlPrinterIcon()

        ' The two printer items are enabled unless DrawMode is 2 and HasData(-1) is False. For
        ' example, DrawMode 2 with data gives True, and DrawMode 2 without data gives False. Or
        ' does not short-circuit, so HasData(-1) is always called.
        Dim bEnable As Boolean = Not (F.DrawMode = 2) Or F.HasData(-1)
        If bEnable Then
            Mnu.Function_ToolStripItemsStatus(232, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4040, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(232, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4040, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        End If


        ' For FormTyp 1 both items are then hidden, which overrides the enabled or disabled state
        ' set above.
        If F.FormTyp = 1 Then
            Mnu.Function_ToolStripItemsStatus(232, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4040, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If

    End Sub

    Public Sub ControlGridStatus(ByVal dgv As DataGridView)

    End Sub

    ''' <summary>
    ''' FormTyp 1 returns only F.Beschreibung. Otherwise the text is the trimmed FrmName, with a
    ''' page suffix when there is more than one page and the current record's DokumentName in
    ''' brackets. FrmName "Auftrag", page 2 of 3 and document "A17" give "Auftrag - 2. Seite (A17)".
    ''' </summary>
    Private Function GetTabText()
        Dim text = F.FrmName.Trim

        If F.FormTyp = 1 Then
            Return F.Beschreibung
        End If

        If F.maxPage > 1 Then
            text &= " - " & F.PageNumber.ToString() & ". Seite"
        End If

        ' The document name is read only when RecDef is non-empty and RecPtr is below its length;
        ' an empty DokumentName leaves the text without brackets.
        If F.RecDef IsNot Nothing AndAlso
            F.RecDef.Length > 0 AndAlso F.RecPtr < F.RecDef.Length Then
            Dim dok = F.RecDef(F.RecPtr).DokumentName
            If Not dok = "" Then
                Return text & " (" & dok & ")"
            End If
        End If

        Return text
    End Function


    Public Sub ControlMenuFieldMode()


        ' All edit items are disabled first, so with no current field (Field_Akt is Nothing) they
        ' all stay disabled after the early exit below.
        Mnu.Function_ToolStripItemsStatus(4110, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4120, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4125, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4130, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4140, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4190, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4410, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4413, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4414, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4145, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4180, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4416, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)

        If F.FormTyp <> 1 Then
            Mnu.Function_ToolStripItemsStatus(4413, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If


        If Field_Akt Is Nothing Then Exit Sub

        ' Item 4416 needs at least two entries in F.RecDef.
        If F.RecDef IsNot Nothing AndAlso F.RecDef.Length > 1 Then
            Mnu.Function_ToolStripItemsStatus(4416, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If
        ' Item 4130 follows the system clipboard: it is enabled only while the clipboard holds
        ' text.
        If System.Windows.Forms.Clipboard.ContainsText Then
            Mnu.Function_ToolStripItemsStatus(4130, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If
        Mnu.Function_ToolStripItemsStatus(4410, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)

        Mnu.Function_ToolStripItemsStatus(4413, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4414, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4180, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)

        ' Item 4413 was set Enabled just above, so this FormTyp check is repeated to make
        ' Invisible the last status set for it when FormTyp is not 1.
        If F.FormTyp <> 1 Then
            Mnu.Function_ToolStripItemsStatus(4413, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If

        ' The remaining items need text in the field: 4145 and 4190 need only that, 4110 also
        ' needs an undo step, and 4120, 4125 and 4140 also need a selection.
        If Field_Akt.Text <> "" Then
            Mnu.Function_ToolStripItemsStatus(4145, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            If Field_Akt.CanUndo Then
                Mnu.Function_ToolStripItemsStatus(4110, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            End If
            If Field_Akt.SelectedText <> "" Then
                Mnu.Function_ToolStripItemsStatus(4120, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            End If
            If Field_Akt.SelectedText <> "" Then
                Mnu.Function_ToolStripItemsStatus(4125, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            End If
            If Field_Akt.SelectedText <> "" Then
                Mnu.Function_ToolStripItemsStatus(4140, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            End If
            Mnu.Function_ToolStripItemsStatus(4190, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

    End Sub

    Public Sub ControlMenuUndoRedo()

        ' The items are driven by the size of F.dsInputList and the position dsInputListPtr. With
        ' one entry or none, both items are hidden and the method ends.
        If F.dsInputList.Count <= 1 Then Mnu.Function_ToolStripItemsStatus(4017, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing) : Mnu.Function_ToolStripItemsStatus(4016, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing) : Exit Sub
        ' With exactly two entries one item is hidden rather than disabled: pointer 0 shows only
        ' 4017, and any other pointer shows only 4016.
        If F.dsInputList.Count = 2 Then
            If F.dsInputListPtr = 0 Then
                Mnu.Function_ToolStripItemsStatus(4016, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(4017, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Else
                Mnu.Function_ToolStripItemsStatus(4017, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(4016, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            End If
            Exit Sub
        End If
        ' With three or more entries both items are disabled, then enabled per side. With five
        ' entries, pointer 0 enables only 4017, pointer 4 enables only 4016, and pointer 2 enables
        ' both.
        Mnu.Function_ToolStripItemsStatus(4017, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4016, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        If F.dsInputListPtr > 0 Then
            Mnu.Function_ToolStripItemsStatus(4016, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

        If F.dsInputListPtr < F.dsInputList.Count - 1 Then
            Mnu.Function_ToolStripItemsStatus(4017, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

    End Sub

    Public Sub ControlMenuFieldAttr()
        ' And binds tighter than Or, so 4231 is disabled when no field is marked and none is open,
        ' or whenever FilterMode is on.
        If FieldCountMarked = 0 And FieldOpen = False Or FilterMode = True Then
            Mnu.Function_ToolStripItemsStatus(4231, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(4231, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If
    End Sub

    Public Sub ControlMenuItemsStatus()
        ' Without a menu object, or before EnableControlMenuFunction is set, no item is touched.
        If Mnu Is Nothing Then Exit Sub
        If EnableControlMenuFunction = False Then Exit Sub

        'Einfügen
        Mnu.Function_ToolStripItemsStatus(4021, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        ' Each item here is first disabled and then enabled only if its condition holds, so a
        ' stale Enabled state from an earlier call cannot remain.
        If F.StandardVorlageVorhanden Then
            Mnu.Function_ToolStripItemsStatus(4021, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

        Mnu.Function_ToolStripItemsStatus(4412, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        If F.StandardFelderVorhanden Then
            Mnu.Function_ToolStripItemsStatus(4412, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If


        'Felder ein-/ausschalten
        Mnu.Function_ToolStripItemsStatus(4230, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        ' Item 4230 follows ShowFields; a locked record disables it again further down.
        If ShowFields = True Then
            Mnu.Function_ToolStripItemsStatus(4230, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

        If F.ImportData = False Then
            Mnu.Function_ToolStripItemsStatus(4411, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If
        'Funktionen zum blättern
        If F.maxPage > 1 Then
            ' Paging items are touched only for more than one page. Item 235 receives the current
            ' page number, items 233 and 234 are disabled on page 1, and 237 and 238 on the last
            ' page. With maxPage 3 and page 1, only 233 and 234 are disabled.
            Mnu.Function_ToolStripItemsStatus(233, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(234, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(235, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, F.PageNumber.ToString, "", Nothing)
            Mnu.Function_ToolStripItemsStatus(237, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(238, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(236, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            If F.PageNumber = 1 Then
                Mnu.Function_ToolStripItemsStatus(233, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(234, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            End If
            If F.PageNumber = F.maxPage Then
                Mnu.Function_ToolStripItemsStatus(237, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(238, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            End If
        End If

        'Wenn Formulartyp = Formularvorlage, dann Menüfunktionen löschen

        If F.FormTyp = 1 Then
            ' Items 239 to 243 are hidden for FormTyp 1, while items 4333 and 231 are hidden for
            ' every other FormTyp.
            Mnu.Function_ToolStripItemsStatus(239, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(240, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(241, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(242, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(243, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If


        If F.FormTyp <> 1 Then
            Mnu.Function_ToolStripItemsStatus(4333, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(231, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If


        'Anzahl der Seiten in Menü eintragen
        If F.maxPage > 1 Then
            ' Item 236 was enabled above; here it also gets the page count in brackets, for
            ' example "(3)".
            Mnu.Function_ToolStripItemsStatus(236, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "(" & F.maxPage.ToString & ")", "", Nothing)
        End If

        'Texte im Menü festlegen
        Dim sCaptionChange, sCaptionSave As String
        ' FormTyp 0 and 2 use the document captions; every other FormTyp uses the record captions.
        If F.FormTyp = 0 Or F.FormTyp = 2 Then
            sCaptionSave = "Aktuelles Dokument speichern"
            sCaptionChange = "Aktuelles Dokument ändern"
        Else
            sCaptionSave = "Aktuellen Datensatz speichern"
            sCaptionChange = "Aktuellen Datensatz ändern"
        End If

        'Speichern
        Mnu.Function_ToolStripItemsStatus(4010, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", sCaptionSave, Nothing)
        ' Item 4010 is enabled by unsaved changes outside filter mode, or by AutoSaveDataLoaded
        ' regardless of filter mode. Items 4015 and 4030 also need a non-empty DataSet_IsEmpty
        ' result.
        Mnu.Function_ToolStripItemsStatus(4015, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4030, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        If (FilterMode = False And F.ZuSpeichern) Or AutoSaveDataLoaded Then
            Mnu.Function_ToolStripItemsStatus(4010, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", sCaptionSave, Nothing)
        End If

        If (FilterMode = False) Then
            If Not DataSet_IsEmpty() Then
                Mnu.Function_ToolStripItemsStatus(4015, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(4030, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            End If
        End If

        Mnu.Function_ToolStripItemsStatus(4210, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(4220, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)

        Mnu.Function_ToolStripItemsStatus(4009, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", sCaptionChange, Nothing)
        Mnu.Function_ToolStripItemsStatus(4011, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", sCaptionChange, Nothing)
        ' FieldMode 1 disables both change items; they keep the FormTyp-dependent caption either
        ' way.
        If FieldMode = 1 Then
            Mnu.Function_ToolStripItemsStatus(4009, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", sCaptionChange, Nothing)
            Mnu.Function_ToolStripItemsStatus(4011, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", sCaptionChange, Nothing)
        End If

        'Stammdaten sperren
        If F.RecStatus = COMModuleGlobals.RECSTAT.LOCKED Then
            ' This block runs after the enabling above, so a LOCKED record overrides it, hiding
            ' the change and save items and disabling the editing items.
            Mnu.Function_ToolStripItemsStatus(4009, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4011, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4010, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3340, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)

            Mnu.Function_ToolStripItemsStatus(4100, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4230, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4231, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4232, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4155, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)

            Mnu.Function_ToolStripItemsStatus(3333, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4411, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
        End If


        ' This runs after the lock block, so items 4210 and 4220 can be enabled even for a locked
        ' record when FieldMode is 1 and data exists.
        If FieldMode = 1 And Not DataSet_IsEmpty() Then
            Mnu.Function_ToolStripItemsStatus(4210, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(4220, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        End If

        ' For any FormTyp other than 1, item 4009 ends up hidden whatever was set before.
        If Not F.FormTyp = 1 Then
            Mnu.Function_ToolStripItemsStatus(4009, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
        End If

        ' Form_SetControlAttr receives the form and RecStatus here. It runs before the record
        ' navigation, so it also runs on the early exits below.
        Form_SetControlAttr(Me, F.RecStatus)

        'Zum ersten und vorigen Satz vor- und zurückblättern
        If F.RecDef Is Nothing Then
        Else

            ' With a single record, all six navigation and position items are hidden and the
            ' method ends. The next condition also needs Length 1, so it is never reached with
            ' Length 1 true.
            If F.RecDef.Length = 1 Then
                Mnu.Function_ToolStripItemsStatus(5006, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5005, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5001, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5002, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5004, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Invisible, "", "", Nothing)
                Exit Sub
            End If

            If F.RecDef.Length = 1 AndAlso F.RecDef(0).IDRec >= 0 Then
                Mnu.Function_ToolStripItemsStatus(5006, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5005, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5001, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Exit Sub
            End If

        End If


        ' When RecDef is Nothing the four move items stay enabled, and neither the position checks
        ' nor the counters run.
        Mnu.Function_ToolStripItemsStatus(5006, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(5000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(5005, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)
        Mnu.Function_ToolStripItemsStatus(5001, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, "", "", Nothing)

        If F.RecDef IsNot Nothing Then

            ' RecPtr 0 disables 5001 and 5000; RecPtr at or past the last index disables 5005 and
            ' 5006. With 4 records and RecPtr 3, 5002 shows "4", 5004 shows "4", and only 5005 and
            ' 5006 are disabled. An empty RecDef disables all four and shows "0" as the count.
            If F.RecPtr = 0 Then
                Mnu.Function_ToolStripItemsStatus(5001, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5000, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            End If

            If F.RecPtr >= F.RecDef.Length - 1 Then
                Mnu.Function_ToolStripItemsStatus(5005, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(5006, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Disabled, "", "", Nothing)
            End If

            Mnu.Function_ToolStripItemsStatus(5002, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, (F.RecPtr + 1).ToString, "", Nothing)
            Mnu.Function_ToolStripItemsStatus(5004, GarlaVex.COMModuleGlobals.MENUITEM_STATUS.Enabled, F.RecDef.Length.ToString, "", Nothing)

        End If
    End Sub

    ''' <summary>
    ''' Focus moves to another field only when the caret is already at the edge the key points at;
    ''' otherwise x stays Nothing and focus stays put.
    ''' </summary>
    Public Sub Field_GotoNext(ByVal FieldAkt As Control, ByVal Mode As FIELDNEXT)

        If FieldAkt Is Nothing Then Exit Sub

        ' Non-TextBox controls keep cStart at 10000 and Multiline False. PreviousChar therefore
        ' never leaves such a control, while PreviousLine and NextLine always do.
        Dim cStart As Integer = 10000
        Dim Multiline As Boolean = False
        Dim x As Control = Nothing
        Dim ll As Integer = 0

        Dim r As DataRow
        Dim bRet As Boolean = False

        r = Field_GetAttr(FieldAkt)

        ll = FieldAkt.Text.Length

        If TypeOf FieldAkt Is TextBox Then
            cStart = CType(FieldAkt, TextBox).SelectionStart
            Multiline = CType(FieldAkt, TextBox).Multiline
        End If

        bRet = True

        Select Case Mode

            Case FIELDNEXT.PreviousChar
                ' PreviousChar jumps only with the caret at position 0. NextChar jumps only with
                ' it right after the last character, for example at 5 in "Hallo".
                If cStart = 0 Then
                    x = Field_Find(FieldAkt, FIELDNEXT.PreviousChar)
                End If

            Case FIELDNEXT.NextChar
                If cStart = ll Then
                    x = Field_Find(FieldAkt, FIELDNEXT.NextChar)
                End If

            Case FIELDNEXT.PreviousLine
                ' In a multiline TextBox the line keys stay inside the box; single-line controls
                ' hand them to Field_Find.
                If Multiline = False Then
                    x = Field_Find(FieldAkt, FIELDNEXT.PreviousLine)
                End If

            Case FIELDNEXT.NextLine
                If Multiline = False Then
                    x = Field_Find(FieldAkt, FIELDNEXT.NextLine)
                End If

            ' NextField always asks Field_Find, whatever the caret position.
            Case FIELDNEXT.NextField
                x = Field_Find(FieldAkt, FIELDNEXT.NextField)

        End Select

        If x IsNot Nothing Then x.Focus()

    End Sub

#End Region

    Private Sub Control_Add(ByVal c As Control, ByVal ctr As Long)

        ' MaxContainerID keeps the highest container number passed in, even when the control is
        ' not placed.
        If ctr > Me.MaxContainerID Then Me.MaxContainerID = ctr

        ' In content-panel mode only container 0 controls are added to Panel1; all others are
        ' dropped.
        If Me.ModeContentPanel Then
            If ctr = 0 Then Me.Panel1.Controls.Add(c)
            Exit Sub
        End If

        If ctr = 0 Then
            Me.Panel1.Controls.Add(c)
        Else
            ' Only TabControls directly inside Panel1 are searched. Each TabPage there is expected
            ' to carry a DataRow in its Tag, whose W(2006) column is compared with ctr. The
            ' control goes to the first match; with no match it is not added anywhere.
            For Each tb As Control In Me.Panel1.Controls
                If TypeOf tb Is TabControl Then
                    For Each t As Control In CType(tb, TabControl).Controls
                        If TypeOf t Is TabPage Then
                            If CLong(CType(t.Tag, DataRow).Item(W(2006))) = ctr Then
                                t.Controls.Add(c)
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

End Class
