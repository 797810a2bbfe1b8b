' Runs a search window over stored documents or, when FormularMode is set before loading, over
' form definitions, and shows the matches in DataGridView1. Filter controls only reset TimerCount.
' Timer1_Tick then calls StarteSuche, which goes through Search_Refresh to SelectDocument or
' SelectFormular; those read the controls, query the database and bind the result. Selection
' changes update the counters that ShowAnzRecs prints and switch menu items through Mnu. Opening,
' printing, closing and counting open documents all pass _Container and the per-instance key
' Bezugsnummer. Load must run first: it sets the layout for the mode, the icon column and the
' menu, and only then sets FormLoaded so that edits start searches.
Imports GarlaVex

Public Class WinDocumentSearch
    ''' <summary>
    ''' Source rows for cmbFormular, filled once in Load by AlleFormularNamen. If it is empty, the
    ''' combo box is disabled.
    ''' </summary>
    Dim AlleFormulare As DataTable
    ''' <summary>
    ''' Passed unchanged to every OEM_Documents* call, together with Bezugsnummer.
    ''' </summary>
    Public _Container As Object

    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown.
    ''' </summary>
    Public LoadFormIcons As Boolean
    ''' <summary>
    ''' Chooses between form search and document search. Load, the menu IDs (31xx against 30xx), the
    ''' column layout and the query path all read it, so it has to be set before Load and not
    ''' changed afterwards.
    ''' </summary>
    Public FormularMode As Boolean
    Private FormLoaded As Boolean
    Private PublishVisible As Boolean
    ''' <summary>
    ''' True only while cmbDokTyp is at index 3 (PDF files). Together with the selection count, it
    ''' gates the send menu item.
    ''' </summary>
    Private PDFGefiltert As Boolean
    ''' <summary>
    ''' When True, a "%" is appended to the form name, so the name filter matches by prefix.
    ''' </summary>
    Private FormularLike As Boolean = True
    Private FormularName As String
    ''' <summary>
    ''' Caret position in cmbFormular at the last text change (only positions up to 10 are stored).
    ''' When it is greater than 0, the search uses the combo text up to the caret instead of its
    ''' first word.
    ''' </summary>
    Private FormularNameSelectedPos As Integer = 0

    Private DokumentName As String
    Private Bezugsnummer1 As String
    Private Bezugsnummer2 As String
    Private SuchWoerter() As String
    ''' <summary>
    ''' Only mirrors chkOpt ("AND" when checked) so that toggling the box counts as a change in
    ''' SelectDocument.
    ''' </summary>
    Private Op As String = "OR"
    ''' <summary>
    ''' The SelectedIndex of cmbDokTyp as loaded in Load: 0 all, 1 manual, 2 generated, 3 PDF.
    ''' </summary>
    Private DokumentTyp As Integer = 0

    Private MandantenNummer As String
    Private FirmenNummer As String

    Private UserAngelegt As String
    Private ZeitAngelegtVon As String
    Private ZeitAngelegtBis As String
    Private UserLetzteAenderung As String
    Private ZeitLetzteAenderungVon As String
    Private ZeitLetzteAenderungBis As String

    Private Mnu As WINMenu
    ''' <summary>
    ''' Total row count. It is set only by a show-all search and reduced by Dokument_Loeschen.
    ''' </summary>
    Private CountRecs As Long = 0
    ''' <summary>
    ''' Row count of the last bound result.
    ''' </summary>
    Private FilteredRecs As Long = 0
    ''' <summary>
    ''' Number of selected grid rows. ShowAnzRecs uses it to enable the open and delete items.
    ''' </summary>
    Private SelectedRecs As Long = 0
    Private TimeCount As Long = 9
    ''' <summary>
    ''' Set once per form instance from the system time. The same string is the key for opening,
    ''' counting and closing documents, so the close item and the Activated check see only documents
    ''' opened from this window.
    ''' </summary>
    Private Bezugsnummer As String = GetSystemTime.ToString
    ''' <summary>
    ''' Shared result table. SelectFormular and SelectDocument assign it, and GetMinDate also
    ''' overwrites it while Load runs.
    ''' </summary>
    Private dt As DataTable
    ''' <summary>
    ''' True until the first search has run. SetDataSource reads this field, not the parameter of
    ''' the same name, to decide whether CountRecs is reset.
    ''' </summary>
    Private ShowAll As Boolean = True
    Private IL As ImageList
    ''' <summary>
    ''' The strSQL text left by the last single-query document search. Search_Refresh reruns it when
    ''' called with Extern. It is empty after an AND search.
    ''' </summary>
    Private LastSQL As String = ""
    ''' <summary>
    ''' The selected-row list saved by ControlMenuAES and handed to the function for menu item 3008
    ''' in Call_Fkt.
    ''' </summary>
    Private DokListAES As ArrayList
    ''' <summary>
    ''' Stays False until the grid has been clicked once, so binding-driven selection changes cannot
    ''' enable item 3008 before the user interacts.
    ''' </summary>
    Private dgvClicked As Boolean = False
    ''' <summary>
    ''' One-shot flag set by choosing a combo entry. The next bind opens the selected rows and
    ''' clears it.
    ''' </summary>
    Private OeffnenDirekt As Boolean = False
    ''' <summary>
    ''' Debounce counter for Timer1. -1 means an edit just happened. Load sets it to 0 so that the
    ''' first tick searches right away.
    ''' </summary>
    Private TimerCount As Long = -1

    ''' <summary>
    ''' Optional menu item from the caller. Load uses it as Progress only if it really is a
    ''' ToolStripProgressBar.
    ''' </summary>
    Public MnuItemProgress As System.Windows.Forms.ToolStripItem
    Private Progress As ToolStripProgressBar = Nothing

    ''' <summary>
    ''' Clears every cached filter value. The next SelectDocument or SelectFormular then compares
    ''' against Nothing, so every non-empty control counts as a change. It also sets the picker
    ''' display format that the DateTime_Ok checks later read back.
    ''' </summary>
    Private Sub Init()
        FormularName = Nothing
        DokumentName = Nothing
        Bezugsnummer1 = Nothing
        Bezugsnummer2 = Nothing
        SuchWoerter = Nothing
        Op = "OR"
        DokumentTyp = 0

        MandantenNummer = Nothing
        FirmenNummer = Nothing

        UserAngelegt = Nothing
        ZeitAngelegtVon = Nothing
        ZeitAngelegtBis = Nothing
        UserLetzteAenderung = Nothing
        ZeitLetzteAenderungVon = Nothing
        ZeitLetzteAenderungBis = Nothing

        ' The pickers show dd.MM.yyyy HH:mm. Their Text is what gets stored as the time filters,
        ' so this format reaches the query functions unchanged.
        dtpAngelegtVon.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpAngelegtVon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        dtpAngelegtBis.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpAngelegtBis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        dtpGeaendertVon.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpGeaendertVon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        dtpGeaendertBis.CustomFormat = "dd.MM.yyyy HH:mm"
        dtpGeaendertBis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    End Sub

    ''' <summary>
    ''' On every activation, the close item is first disabled and then enabled again only if
    ''' documents opened under Bezugsnummer are still open. Closing them elsewhere is therefore
    ''' reflected when the user returns.
    ''' </summary>
    Private Sub WinDocumentSearch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If FormularMode Then
            Mnu.Function_ToolStripItemsStatus(3104, MENUITEM_STATUS.DISABLED, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(3004, MENUITEM_STATUS.DISABLED, "", "", Nothing)
        End If
        If OEM_DocumentsOpenCount(_Container, Bezugsnummer) > 0 Then
            If FormularMode Then
                Mnu.Function_ToolStripItemsStatus(3104, MENUITEM_STATUS.ENABLED, "", "", Nothing)
            Else
                Mnu.Function_ToolStripItemsStatus(3004, MENUITEM_STATUS.ENABLED, "", "", Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The icon column is added before any binding, so bound columns begin at
    ''' index 1. AlleFormularNamen runs before Init and before FormLoaded, so its picker changes do
    ''' not start a search. FormLoaded and the timer start come last.
    ''' </summary>
    Private Sub WinDocumentSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Form_SetContrast(Me)
        Form_SetGlobalFont(Me)
        IL = GetImageList(False)

        Dim conn As Type_Conn
        ' Unbound image column at index 0. ConfigDataGridView fills it per row with a type icon.
        Dim chk As New DataGridViewImageColumn
        chk.ImageLayout = DataGridViewImageCellLayout.Normal
        chk.Name = "Typ"

        DataGridView1.Columns.Add(chk)

        ' In document mode this also sets the date picker ranges and values (see
        ' AlleFormularNamen).
        AlleFormulare = AlleFormularNamen()

        cmbDokTyp.Items.Clear()
        cmbDokTyp.Items.Add("Alle Dokumente")
        cmbDokTyp.Items.Add("Manuell ausgefüllt")
        cmbDokTyp.Items.Add("Aus AM erzeugt")
        cmbDokTyp.Items.Add("PDF-Dateien")
        ' No forms to choose from: the combo stays empty and is disabled.
        If DataTable_IsEmpty(AlleFormulare) Then
            cmbFormular.Enabled = False
        End If
        ' Form mode hides all document-only filters (client, users, dates, reference numbers,
        ' type, third keyword) and moves the keyword group beside the document group. The grid is
        ' raised 24 pixels to fill the gap.
        If FormularMode Then
            lblMandant.Visible = False
            txtMandant.Visible = False
            lblDokumentname.Text = "Beschreibung"
            lblAngelegtVon.Visible = False
            txtUserAngelegt.Visible = lblAngelegtVon.Visible
            lblZeitVonAngelegt.Visible = lblAngelegtVon.Visible
            dtpAngelegtVon.Visible = lblAngelegtVon.Visible
            lblBisAngelegt.Visible = lblAngelegtVon.Visible
            dtpAngelegtBis.Visible = lblAngelegtVon.Visible
            lblGeandertVon.Visible = lblAngelegtVon.Visible
            lblBisGeaendert.Visible = lblAngelegtVon.Visible
            txtUserGeaendert.Visible = lblAngelegtVon.Visible
            lblZeitVonGeaendert.Visible = lblAngelegtVon.Visible
            dtpGeaendertVon.Visible = lblAngelegtVon.Visible
            dtpGeaendertBis.Visible = lblAngelegtVon.Visible
            lblBezug1.Visible = lblAngelegtVon.Visible
            txtBezugsnummer1.Visible = lblAngelegtVon.Visible
            lblBezug2.Visible = lblAngelegtVon.Visible
            txtBezugsnummer2.Visible = lblAngelegtVon.Visible
            lblDokTyp.Visible = lblAngelegtVon.Visible
            cmbDokTyp.Visible = lblAngelegtVon.Visible
            txtDokumentName.Width = cmbFormular.Width
            txtSuchwort3.Visible = lblAngelegtVon.Visible

            grpAngelegt.Visible = lblAngelegtVon.Visible
            grpGeaendert.Visible = lblAngelegtVon.Visible
            lblBezug1.Visible = lblAngelegtVon.Visible
            lblBezug2.Visible = lblAngelegtVon.Visible
            txtBezugsnummer1.Visible = lblAngelegtVon.Visible
            txtBezugsnummer2.Visible = lblAngelegtVon.Visible

            grpSuche.Top = grpDokument.Top
            grpDokument.Height -= 24
            grpSuche.Height = grpDokument.Height
            grpSuche.Left = grpDokument.Left + grpDokument.Width
            DataGridView1.Top -= 24

            Mnu = New WINMenu("FORMULARSUCHE", Me, IL)
        Else
            Mnu = New WINMenu("DOKUMENTSUCHE", Me, IL)

            ' The client filter is shown only if the default record mark carries a client number.
            ' SetDataSource uses the same test for column 2.
            lblMandant.Visible = Not (glb_Par.RecMarkDefault.MandantenNr Is Nothing)
            txtMandant.Visible = lblMandant.Visible

            If txtMandant.Visible Then
                txtDokumentName.Width = 148
            End If
        End If

        LoadFormComboBox(AlleFormulare)

        Init()
        cmbFormular.Focus()

        dgv_Config(DataGridView1, Nothing, Nothing, True, False)
        DataGridView1.AllowUserToDeleteRows = False

        conn = Nothing

        ' Table_AddColumn is called on the Document table of connection 0 before any search runs.
        Using DB_Open(0, True, conn)
            Table_AddColumn(conn, "Document", W(2045), "text(40)")
        End Using

        Mnu.Function_ToolStripItemsStatus(3107, MENUITEM_STATUS.ENABLED, "", "", Nothing)

        ' In form mode, the publish item 3107 stays available only if the module "VERWALTUNG" is
        ' unlocked. PublishVisible records this so that ShowAnzRecs does not re-enable it later.
        If FormularMode Then
            PublishVisible = True
            Mnu.Function_ToolStripItemsStatus(3104, MENUITEM_STATUS.DISABLED, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3008, MENUITEM_STATUS.UNKNOWN, "", "", Nothing)
            If Not Modul_Freigeschaltet("VERWALTUNG") Then
                Mnu.Function_ToolStripItemsStatus(3107, MENUITEM_STATUS.UNKNOWN, "", "", Nothing)

                PublishVisible = False
            End If
        Else
            PublishVisible = False
            Mnu.Function_ToolStripItemsStatus(3004, MENUITEM_STATUS.DISABLED, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3008, MENUITEM_STATUS.DISABLED, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3107, MENUITEM_STATUS.UNKNOWN, "", "", Nothing)
        End If
        ControlMenuItemSenden()
        If LoadFormIcons Then OEM_LoadFormIcons(Mnu)

        'Falls das Menüitem übergeben wurde, die ProzessBar in die Klassenvariable übernehmen
        If MnuItemProgress IsNot Nothing AndAlso TypeOf MnuItemProgress Is ToolStripProgressBar Then
            Progress = CType(MnuItemProgress, ToolStripProgressBar)
        End If

        ' TimerCount 0 makes the very first tick call StarteSuche while ShowAll is still True,
        ' which lists everything.
        FormLoaded = True
        TimerCount = 0
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Resize can fire before any data is bound. ConfigDataGridView copes because it touches
    ''' columns only when more than one exists.
    ''' </summary>
    Private Sub WinDocumentSearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ConfigDataGridView()
    End Sub

    ''' <summary>
    ''' Returns an index into the image list IL. Forms and the KEIN type share one index. For PDF
    ''' rows the index is chosen by the upper-cased form name, with a default for names not listed.
    ''' Example: a PDF row named "Protokoll" becomes "PROTOKOLL" and gets 217.
    ''' </summary>
    Private Function GetDokImage(ByVal IsFormular As Boolean, ByVal FormName As String, ByVal DatenTyp As DATATYPE) As Integer
        If IsFormular Then Return 554

        Select Case DatenTyp
            Case DATATYPE.KEIN
                Return 554
            Case DATATYPE.DOKUMENT
                Return 245
            Case DATATYPE.PDF
                Select Case FormName.ToUpper
                    Case "DRUCKDATEI"
                        Return 365
                    Case "AUSFUHRNACHWEIS"
                        Return 91
                    Case "ÜBERLASSUNG"
                        Return 90
                    Case "FACHLICHE FEHLER"
                        Return 109
                    Case "PROTOKOLL"
                        Return 217
                    Case Else
                        Return 620
                End Select
            Case Else
                Return 554
        End Select
    End Function

    ''' <summary>
    ''' Sizes the grid to the form and sets the column widths for the current mode. It then refills
    ''' the icon column, because that unbound column has no stored value per data row. Column header
    ''' clicks call it again so the icons match the rows after sorting.
    ''' </summary>
    Private Sub ConfigDataGridView()
        DataGridView1.Width = Me.Width - 15
        DataGridView1.Height = Me.Height - DataGridView1.Top

        With DataGridView1
            ' Only the icon column exists before the first bind, so nothing else is touched until
            ' then.
            If .Columns.Count > 1 Then
                If FormularMode Then
                    .Columns(1).Width = 70
                    .Columns(2).Width = DataGridView1.Width - 130
                    ' Column 3 is the third selected field of ReadFormulare. It is used only
                    ' there, to drop rows of other companies.
                    .Columns(3).Visible = False
                Else
                    .Columns(4).Width = 120
                    .Columns(9).Width = 40
                    .Columns(11).Width = 40
                    .Columns(10).Width = 120
                    .Columns(12).Width = 120
                    ' Columns 5 to 8 share what is left after 500 pixels of fixed columns, at
                    ' least 100 each, with column 5 getting 100 more than the others. Example:
                    ' grid width 1100 gives 600/4 = 150, so column 5 is 225 and columns 6 to 8 are
                    ' 125. Width 700 hits the floor of 100, giving 175 and 75.
                    .Columns(5).Width = (Math.Max((DataGridView1.Width - 500) / 4, 100)) + 75
                    .Columns(6).Width = (Math.Max((DataGridView1.Width - 500) / 4, 100)) - 25
                    .Columns(7).Width = (Math.Max((DataGridView1.Width - 500) / 4, 100)) - 25
                    .Columns(8).Width = (Math.Max((DataGridView1.Width - 500) / 4, 100)) - 25
                End If
                .Columns(0).Width = 20

                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If FormularMode Then
                        CType(DataGridView1.Rows(i).Cells(0), DataGridViewImageCell).Value = IL.Images(GetDokImage(True, "", DATATYPE.KEIN))
                    Else
                        ' The icon follows each row's form name and type cells, read through
                        ' GetDokImage.
                        CType(DataGridView1.Rows(i).Cells(0), DataGridViewImageCell).Value = IL.Images(GetDokImage(False, CString(DataGridView1.Rows(i).Cells(W(2056)).Value), CType(CInteger(DataGridView1.Rows(i).Cells(W(2068)).Value), DATATYPE)))
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the attachment table for sending. Each selected row of PDF type adds its file name,
    ''' icon index and full path under PATH_DB. Rows of any other type are skipped, which is why
    ''' sending is enabled only while the PDF filter is active.
    ''' </summary>
    Private Function MakeSendList() As System.Data.DataTable
        Dim DataTableOut As DataTable
        Dim DatenTyp As DATATYPE
        Dim strFileFrom As String
        Dim strFormname As String
        Dim strPath As String
        Dim i As Integer
        Dim IconIndex As Integer
        Dim recN As Type_RecDefine

        DataTableOut = New DataTable
        DataTableOut.Columns.Add(W(2007))
        DataTableOut.Columns.Add(W(2066))
        DataTableOut.Columns.Add("Path")

        For i = 0 To DataGridView1.SelectedRows.Count - 1
            DatenTyp = CType(DataGridView1.SelectedRows(i).Cells(W(2068)).Value, DATATYPE)
            strFormname = CString(DataGridView1.SelectedRows(i).Cells(W(2056)).Value)
            strFileFrom = CString(DataGridView1.SelectedRows(i).Cells(W(2057)).Value)
            IconIndex = GetDokImage(False, strFormname, DatenTyp)
            recN = New Type_RecDefine
            recN.IDRec = DataGridView1.SelectedRows(i).Cells(W(2006)).Value
            ' The record is looked up on local connection handle 0, the same database the document
            ' search reads.
            recN.LocalHost = True
            recN.DBHandle = 0
            If DatenTyp = DATATYPE.PDF Then
                strPath = PATH_DB & "\" & Data_GetPDFPath(recN)
                DataTableOut.Rows.Add(strFileFrom, IconIndex, strPath)
            End If
        Next
        Return DataTableOut
    End Function

    ''' <summary>
    ''' Hands the PDF list straight to WinSendMailToServer. The empty strings and False are passed
    ''' as they are, with no recipient or text filled in here.
    ''' </summary>
    Private Sub SendPDF()
        Dim win As WinSendMailToServer
        win = New WinSendMailToServer
        win.SendToServer(MakeSendList, "", "", "", "", False)
    End Sub

    ''' <summary>
    ''' Deletes every selected document after a Yes from the confirmation dialog. For PDF rows the
    ''' file under PATH_DB is removed before the record. The grid is re-queried only after the loop,
    ''' so SelectedRows stays valid while records are being deleted.
    ''' </summary>
    Private Sub Dokument_Loeschen()
        Dim i As Integer
        Dim DatenTyp As DATATYPE
        Dim strFileName As String
        Dim recN As Type_RecDefine

        If GetYesNoStorno("Löschbestätigung", "Alle ausgewählten Dokumente löschen, sind Sie sicher ?") = DialogResult.Yes Then
            'Progress 20.3.14 begin
            If Progress IsNot Nothing Then
                Progress.Value = 0
                Progress.Minimum = 0
                ' One step per selected row. The bar is shown only while the loop runs.
                Progress.Maximum = DataGridView1.SelectedRows.Count - 1
                Progress.Step = 1
                Progress.Visible = True
            End If
            'end

            For i = 0 To DataGridView1.SelectedRows.Count - 1
                'Progress 20.3.14
                If Progress IsNot Nothing Then
                    Progress.PerformStep()
                End If

                DatenTyp = CType(DataGridView1.SelectedRows(i).Cells(W(2068)).Value, DATATYPE)
                recN = New Type_RecDefine

                recN.IDRec = DataGridView1.SelectedRows(i).Cells(W(2006)).Value
                recN.LocalHost = True
                recN.DBHandle = 0

                If DatenTyp = DATATYPE.PDF Then
                    strFileName = PATH_DB & "\" & Data_GetPDFPath(recN)
                    File_Delete(strFileName)
                End If
                ' The record is removed whatever its type. Only PDF rows also have a file to
                ' delete.
                Data_DeleteRecord(0, TBL.Document, True, recN.IDRec)
            Next
            ' Forces a new query with the current filters even if none changed, so the deleted
            ' rows disappear.
            SelectDocument(False, True)

            'Progress 20.3.14
            If Progress IsNot Nothing Then
                Progress.Visible = False
            End If

            ' After a delete, the total count drops by the number of deleted rows, which i holds
            ' after the loop.
            CountRecs -= i
            ShowAnzRecs()
        End If
    End Sub

    ''' <summary>
    ''' Enables menu item 3008 only in document mode, after the grid has been clicked, and only when
    ''' the selection holds exactly one entry whose first field is "0733" and no entry other than
    ''' "0733" or "0734". Example: one "0733" plus two "0734" enables it, while two "0733" do not.
    ''' The list is kept in DokListAES for Call_Fkt.
    ''' </summary>
    Private Sub ControlMenuAES()
        Dim j As Integer
        Dim k, m2, other As Integer
        Dim strDokTyp As String

        If FormularMode Then
            Mnu.Function_ToolStripItemsStatus(3008, MENUITEM_STATUS.UNKNOWN, "", "", Nothing)
        Else
            If dgvClicked Then
                strDokTyp = ""
                k = 0 : m2 = 0 : other = 0
                Mnu.Function_ToolStripItemsStatus(3008, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                Dim TheOnlyOne As Boolean = False
                DokListAES = GetSelectedItemIDs()
                If DokListAES IsNot Nothing AndAlso DokListAES.Count > 0 Then
                    For j = 0 To DokListAES.Count - 1
                        ' Each entry from GetSelectedItemIDs starts with the form name.
                        ' ExtractItem takes that first ";" field for the comparison.
                        strDokTyp = CString(ExtractItem(0, DokListAES(j).ToString, ";", True))
                        Select Case strDokTyp
                            Case "0733"
                                k += 1
                            Case "0734"
                                m2 += 1
                            Case Else
                                other += 1
                        End Select
                    Next
                    TheOnlyOne = k = 1 And other = 0
                End If
                If TheOnlyOne Then Mnu.Function_ToolStripItemsStatus(3008, MENUITEM_STATUS.ENABLED, "", "", Nothing)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Item 3007 (send) needs the PDF filter, document mode and at least one selected row. It is
    ''' rechecked whenever the type filter or the selection changes.
    ''' </summary>
    Private Sub ControlMenuItemSenden()
        'nur wenn PDF gefiltert sind können sie auch versendet werden
        'siehe SendPDF
        If PDFGefiltert And Not FormularMode And SelectedRecs > 0 Then
            Mnu.Function_ToolStripItemsStatus(3007, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(3007, MENUITEM_STATUS.DISABLED, "", "", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Called after opening, so the close item becomes usable once something has been opened.
    ''' </summary>
    Private Sub ControlMenuItem()
        If FormularMode Then
            Mnu.Function_ToolStripItemsStatus(3104, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        Else
            Mnu.Function_ToolStripItemsStatus(3004, MENUITEM_STATUS.ENABLED, "", "", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected rows in the given mode under Bezugsnummer. With no selection in document
    ''' mode, GetSelectedItemIDs returns Nothing and nothing happens. lstProt is created empty and
    ''' passed in.
    ''' </summary>
    Private Sub Formular_Oeffnen(ByVal DokumentModus As DATATYPE)
        Dim DokListe As ArrayList
        Dim lstProt As List(Of Type_SaveProt)

        DokListe = GetSelectedItemIDs()
        lstProt = New List(Of Type_SaveProt)
        If DokListe Is Nothing Then Exit Sub
        If DokListe.Count = 0 Then Exit Sub
        OEM_DocumentsMake(DokListe, _Container, Bezugsnummer, DokumentModus, Nothing, Nothing, Nothing, Progress, lstProt, "")

        ControlMenuItem()
    End Sub

    ''' <summary>
    ''' Entry point for menu commands, dispatched on FktID. The 31xx IDs are the form-mode twins of
    ''' the 30xx ones, for example closing (3004/3104) and resetting (3003/3103).
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long, ByVal Parameter As String)
        Dim DokListe As ArrayList
        Dim lstProt As List(Of Type_SaveProt)
        Dim recFi As Type_FormDefine
        Dim win As WinDocumentReplace
        Select Case FktID
            Case 3010
                DokListe = GetSelectedItemIDs()
                lstProt = New List(Of Type_SaveProt)
                If DokListe Is Nothing Then Exit Sub
                If DokListe.Count = 0 Then Exit Sub
                OEM_DocumentsPrint(DokListe, _Container)
            Case 3008
                OEM_AM0733_0734ToDataTable("0733_0734", DokListAES)
            Case 3007
                SendPDF()
            ' A whole range of IDs opens one form named by Parameter. The form definition comes
            ' from the global form connection, and the data goes to local handle 0 with type KEIN.
            Case 100000 To 100100, 110000
                recFi = New Type_FormDefine
                recFi.FirmenNr = glb_Par.Firmen_Nummer
                recFi.User = glb_Par.User
                recFi.DBHandle_Maske = glb_connform.DBHandle
                recFi.LocalHost_Maske = glb_connform.LocalHost
                recFi.DBType_Maske = glb_connform.DBType
                recFi.DBHandle_Daten = 0
                recFi.LocalHost_Daten = True
                recFi.DBType_Daten = glb_connform.DBType
                recFi.DocType = DATATYPE.KEIN
                OEM_DocumentOpen(Parameter, 0, recFi, Nothing, _Container, Bezugsnummer, DATATYPE.KEIN, Nothing, MnuItemProgress, False)
            Case 3005
                win = New WinDocumentReplace
                win.ReplaceText(DataGridView1)
            Case 3105
                Formular_Oeffnen(DATATYPE.AM0734)
            Case 3006
                OEM_DocumentOpenXML("", _Container, Bezugsnummer, False)
            Case 3107
                Formular_Oeffnen(DATATYPE.Publish)
            Case 3000
                Formular_Oeffnen(DATATYPE.DOKUMENT)
            Case 3100
                Formular_Oeffnen(DATATYPE.KEIN)
            Case 3001
                Dokument_Loeschen()
            Case 3004, 3104
                OEM_DocumentsClose(_Container, Bezugsnummer)
            ' Reset: Init clears the cached filters, then every TextBox directly in Me.Controls is
            ' blanked. Boxes nested inside group boxes are not reached by this loop. Document mode
            ' then lists everything again.
            Case 3003, 3103
                Init()
                Dim Ctrl As Control
                For Each Ctrl In Me.Controls
                    If TypeOf Ctrl Is TextBox Then
                        Ctrl.Text = ""
                    End If
                Next
                If Not FormularMode Then
                    SelectDocument(True, False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Builds one ";"-separated string per selected row: form name padded on the right to 100
    ''' characters, record ID right-aligned in 40, then connection values, AMorg and type
    ''' right-aligned in 10 each, then a blank and the document name. Because of the fixed widths,
    ''' the final Sort orders by form name and then by ID in numeric order, as long as the IDs have
    ''' the same sign and fit.
    ''' </summary>
    Private Function GetSelectedItemIDs() As ArrayList
        Dim RowSel As DataGridViewRow
        Dim value As String
        Dim dgID As String
        Dim DatenTyp As Integer
        Dim DokName As String = ""
        Dim Zusatz As String

        Dim Lclhst, debug As Boolean
        Dim ServerHandle, ServerPort, ServerType, ServerUser, ServerCompression, DBType As Integer
        Dim DokListe As ArrayList
        Dim i As Integer
        Dim AMorg As Integer

        ' Document mode with nothing selected returns Nothing. Form mode goes on and can return an
        ' empty list.
        If Not FormularMode And DataGridView1.SelectedRows.Count = 0 Then Return Nothing

        ' A single-row result is selected automatically, so it can be opened without clicking it.
        If DataGridView1.RowCount = 1 Then DataGridView1.SelectAll()

        DokListe = New ArrayList

        For i = 0 To DataGridView1.SelectedRows.Count - 1
            RowSel = DataGridView1.SelectedRows(i)

            Zusatz = " "
            DatenTyp = 0
            If FormularMode Then
                ' Form mode has no record ID, so "-" takes its place and the document name is
                ' empty.
                dgID = CString(RowSel.Cells(W(2007)).Value)
                DokName = ""
                value = "-"
            Else
                dgID = CString(RowSel.Cells(W(2056)).Value)
                DokName = CString(RowSel.Cells(W(2057)).Value)
                value = CString(RowSel.Cells(W(2006)).Value)
                DatenTyp = CInteger(RowSel.Cells(W(2068)).Value)
            End If

            Lclhst = glb_connform.LocalHost
            ServerHandle = glb_connform.DBHandle
            DBType = glb_connform.DBType
            ' debug is always True here, so AMorg is always 1.
            debug = True
            ServerPort = 0
            ServerCompression = 0
            ServerUser = 0
            ServerType = 0
            If Lclhst Then ServerType = 1
            AMorg = 0
            If debug Then AMorg = 1

            ' Example: name "AB12" becomes "AB12" plus 96 spaces, and ID "9" becomes 39 spaces
            ' plus "9". Since a space sorts before "1", the entry for ID "9" comes before the one
            ' for "10".
            DokListe.Add(LSet(dgID, 100) & ";" & RSet(value.ToString, 40) & ";" & RSet(ServerHandle.ToString, 10) & ";" & RSet(ServerType.ToString, 10) & ";" & _
            RSet(DBType.ToString, 10) & ";" & RSet(ServerPort.ToString, 10) & ";" & RSet(AMorg.ToString, 10) & ";" & RSet(ServerCompression.ToString, 10) & ";" & _
            RSet(ServerUser.ToString, 10) & ";" & RSet(DatenTyp.ToString, 10) & ";" & Zusatz & ";" & DokName)
        Next

        DokListe.Sort()
        Return DokListe
    End Function

    ''' <summary>
    ''' Writes the counts into status item 3102 (form mode) or 3002 (document mode) and enables the
    ''' open and delete items only while something is selected. In document mode it also rechecks
    ''' the send item.
    ''' </summary>
    Private Sub ShowAnzRecs()
        Dim strTxt As String

        If FormularMode Then
            strTxt = "(" & FilteredRecs.ToString & " von " & CountRecs.ToString & ", öffnen: " & SelectedRecs.ToString & ")"
            Mnu.Function_ToolStripItemsStatus(3102, MENUITEM_STATUS.ENABLED, strTxt, "", Nothing)
            If SelectedRecs = 0 Then
                Mnu.Function_ToolStripItemsStatus(3100, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                If PublishVisible Then
                    Mnu.Function_ToolStripItemsStatus(3107, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                End If
                Mnu.Function_ToolStripItemsStatus(3105, MENUITEM_STATUS.DISABLED, "", "", Nothing)
            Else
                Mnu.Function_ToolStripItemsStatus(3100, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                If PublishVisible Then
                    Mnu.Function_ToolStripItemsStatus(3107, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                End If
                Mnu.Function_ToolStripItemsStatus(3105, MENUITEM_STATUS.ENABLED, "", "", Nothing)

            End If
        Else
            strTxt = "(" & FilteredRecs.ToString & " Dokumente gefunden von " & CountRecs.ToString & ", öffnen: " & SelectedRecs.ToString & ")"
            Mnu.Function_ToolStripItemsStatus(3002, MENUITEM_STATUS.ENABLED, strTxt, "", Nothing)
            If SelectedRecs = 0 Then
                Mnu.Function_ToolStripItemsStatus(3001, MENUITEM_STATUS.DISABLED, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(3000, MENUITEM_STATUS.DISABLED, "", "", Nothing)
            Else
                Mnu.Function_ToolStripItemsStatus(3001, MENUITEM_STATUS.ENABLED, "", "", Nothing)
                Mnu.Function_ToolStripItemsStatus(3000, MENUITEM_STATUS.ENABLED, "", "", Nothing)
            End If
            ControlMenuItemSenden()
        End If
        ' Outside the partner version, items 3105 and 3106 are set to UNKNOWN after the branch
        ' above, which overrides the enabling done there.
        If FormularMode And Not glb_PartnerVersion Then
            Mnu.Function_ToolStripItemsStatus(3105, MENUITEM_STATUS.UNKNOWN, "", "", Nothing)
            Mnu.Function_ToolStripItemsStatus(3106, MENUITEM_STATUS.UNKNOWN, "", "", Nothing)

        End If
    End Sub

    ''' <summary>
    ''' Called only from the timer. The AND box is enabled only when at least two keyword boxes are
    ''' filled. After the first run, ShowAll is False, so later runs filter.
    ''' </summary>
    Private Sub StarteSuche()
        If Not FormLoaded Then Exit Sub
        Dim counter As Integer = 0

        If txtSuchwort1.Text <> "" Then counter += 1
        If txtSuchwort2.Text <> "" Then counter += 1
        If txtSuchwort3.Text <> "" Then counter += 1

        chkOpt.Enabled = counter > 1
        Search_Refresh(ShowAll, False)
        ShowAll = False
    End Sub

    ''' <summary>
    ''' With Extern and a stored LastSQL, the last document query is rerun as it is and bound
    ''' through SetDataSource. Otherwise the normal search runs for the current mode.
    ''' </summary>
    Public Sub Search_Refresh(ByVal Show As Boolean, ByVal Extern As Boolean)
        If Extern And LastSQL <> "" Then
            Dim conn As Type_Conn
            Dim dt As DataTable
            ' The local dt shadows the class field, so this path leaves the field unchanged.
            Using DB_Open(0, True, conn)
                dt = Table_Select(conn, LastSQL)
                SetDataSource(dt)
                ShowAll = False
            End Using
        Else
            If FormularMode Then
                SelectFormular(Show, False)
            Else
                SelectDocument(Show, False)
            End If
            ShowAll = False
        End If
    End Sub

#Region "SelectFormular"
    ''' <summary>
    ''' Reads the form filters from the controls, compares each with its cached value, and queries
    ''' only if something changed, ShowAll is set or Refresh is True. Because ReDim always creates a
    ''' new array, the reference test on SuchWoerter always reports a change, so every call that
    ''' does not show all queries again. Here ShowAll is the parameter, which also decides whether
    ''' CountRecs is reset.
    ''' </summary>
    Private Sub SelectFormular(ByVal ShowAll As Boolean, ByVal Refresh As Boolean)
        Dim akt As Boolean
        Dim strSQL As String = ""

        akt = False
        If ShowAll Then akt = True

        If Not ShowAll Then
            Dim alt As String

            alt = FormularName
            FormularName = cmbFormular.Text
            ' Example: combo text "AB12    Anmeldung" with the caret at 4 gives "AB12", and
            ' FormularLike makes it "AB12%".
            If FormularNameSelectedPos > 0 Then
                FormularName = FormularName.Substring(0, FormularNameSelectedPos)
            Else
                FormularName = ExtractItem(0, FormularName, " ", True)
            End If
            If FormularLike Then FormularName += "%"
            If cmbFormular.Text = "" Then FormularName = Nothing
            akt = akt Or alt <> FormularName

            alt = DokumentName
            DokumentName = txtDokumentName.Text & "%"
            If txtDokumentName.Text = "" Then DokumentName = Nothing
            akt = akt Or alt <> DokumentName

            Dim tmpS() As String
            tmpS = SuchWoerter
            ReDim SuchWoerter(2)
            If txtSuchwort1.Text = "" Then
                SuchWoerter(0) = Nothing
            Else
                SuchWoerter(0) = txtSuchwort1.Text
            End If
            If txtSuchwort2.Text = "" Then
                SuchWoerter(1) = Nothing
            Else
                SuchWoerter(1) = txtSuchwort2.Text
            End If
            If txtSuchwort3.Text = "" Then
                SuchWoerter(2) = Nothing
            Else
                SuchWoerter(2) = txtSuchwort3.Text
            End If
            ' The keyword array has just been reallocated, so this comparison is never equal.
            akt = akt Or (tmpS Is SuchWoerter) = False
        End If

        If akt Or Refresh Then
            Dim cnt As Integer = 0   'anzahl der zu selektierenden suchwörter

            Me.Cursor = Cursors.WaitCursor

            Dim tmpArray() As String = Nothing
            dt = Nothing

            ' Empty keyword boxes are skipped and the rest are packed in order. Example: boxes
            ' "a", "", "c" give tmpArray {"a","c"} and cnt 2.
            If Not ShowAll Then
                For i As Integer = 0 To 2
                    If Not SuchWoerter(i) Is Nothing Then
                        cnt += 1
                        If tmpArray Is Nothing Then
                            ReDim Preserve tmpArray(0)
                        Else
                            ReDim Preserve tmpArray(tmpArray.Length)
                        End If
                        tmpArray(tmpArray.Length - 1) = SuchWoerter(i)
                    End If
                Next
            End If

            ' AND mode: one ReadFormulare per keyword, with each result intersected with the
            ' previous one on the form name column. One or no keyword uses a single OR query.
            If chkOpt.Checked = True And cnt > 1 And Not ShowAll Then
                Dim dtSearch(cnt - 1) As DataTable
                For i As Integer = 0 To cnt - 1
                    Dim sz(0) As String
                    sz(0) = tmpArray(i)
                    dtSearch(i) = ReadFormulare(ShowAll, FormularName, DokumentName, sz)
                    If i = 0 Then
                        dt = dtSearch(0)
                    Else
                        dt = DataTable_DT1_AND_DT2(dtSearch(i), dt, W(2007))
                    End If
                Next
            Else
                dt = ReadFormulare(ShowAll, FormularName, DokumentName, tmpArray)
            End If

            DataGridView1.DataSource = dt

            ConfigDataGridView()

            If Not dt Is Nothing Then

                ' A combo selection opens the rows selected after this bind. With a one-row
                ' result, GetSelectedItemIDs selects that row itself.
                If OeffnenDirekt Then
                    Formular_Oeffnen(DATATYPE.KEIN)
                    OeffnenDirekt = False
                End If

                If ShowAll Then
                    CountRecs = dt.Rows.Count
                    FilteredRecs = CountRecs
                Else
                    FilteredRecs = dt.Rows.Count
                End If

                With DataGridView1

                    .Columns(1).HeaderText = "Formular"
                    .Columns(2).HeaderText = "Beschreibung"

                    ' The whole grid is read-only in form mode.
                    For i As Integer = 0 To .Columns.Count - 1
                        .Columns(i).ReadOnly = True
                    Next

                End With
            Else
                FilteredRecs = 0
                SelectedRecs = 0
            End If

            ' Always called, so the status item shows zero counts after an empty result too.
            ShowAnzRecs()

            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Builds and runs the form query on connection 1. The keywords become an OR group of
    ''' conditions on Zeile, using LIKE when IsExpression accepts the word and equality otherwise,
    ''' with single quotes doubled. The name and description conditions are then appended. Example:
    ''' "Zoll" and "Tara" give "((Zeile = 'Zoll') OR (Zeile = 'Tara'))".
    ''' </summary>
    Private Function ReadFormulare(ByVal ShowAll As Boolean, ByVal FormularName As String, ByVal Beschreibung As String, ByVal Suchwoerter() As String) As DataTable
        Dim conn As Type_Conn

        Dim i As Integer
        Dim IsExpr As Boolean
        Dim dt As DataTable
        Dim strSelection As String = ""
        Dim strTK As String
        Dim strSQL As String = ""
        Dim FldList As String
        Dim wherePart As String = ""
        Dim wherePartSW As String = ""

        IsExpr = True

        Using DB_Open(1, True, conn)

            If Not ShowAll Then

                If Not Suchwoerter Is Nothing Then
                    For i = 0 To Suchwoerter.Length - 1
                        strTK = Suchwoerter(i)
                        If strTK Is Nothing = False Then
                            If IsExpression(strTK) Then
                                strSelection = "(Zeile LIKE '" & strTK.Replace("'", "''") & "')"
                            Else
                                strSelection = "(Zeile = '" & strTK.Replace("'", "''") & "')"
                            End If
                            If wherePartSW <> "" Then
                                wherePartSW += " OR "
                            End If
                            wherePartSW += strSelection
                        End If
                    Next
                End If
                If wherePartSW <> "" Then wherePartSW = "(" & wherePartSW & ")"
                wherePart = wherePartSW

                ' The name arrives already cut and suffixed by SelectFormular. A second "%" can
                ' follow here, and LIKE treats "%%" the same as "%".
                FormularName = ExtractItem(0, FormularName, " ", True)

                If FormularLike Then FormularName += "%"

                SQL_MakeWherePartStringText(wherePart, W(2007), FormularName)
                SQL_MakeWherePartStringText(wherePart, W(2016), Beschreibung)

            End If

            FldList = W(2007) & "," & W(2016) & "," & W(1003) & "." & W(2058)

            If IsExpr Then
                ' The join yields one row per text line. GROUP BY over the selected fields
                ' collapses them to one row per form, and only Typ 0 is listed.
                strSQL = "SELECT " & FldList & " FROM Formular " & "INNER JOIN Formulartexte ON Formular.Name = Formulartexte.Formularname" & _
                " WHERE Typ = 0"
                If wherePart <> "" Then strSQL += " AND " & wherePart
                strSQL += " GROUP BY " & FldList
                dt = Table_Select(conn, strSQL)
                Dim l As Integer

                ' When a company number is set, only rows whose third field is "00000" or that
                ' number are kept. The loop runs backwards so that deleting a row does not shift
                ' the indices still to be visited.
                If glb_Par.Firmen_Nummer <> String.Empty Then
                    For l = dt.Rows.Count - 1 To 0 Step -1
                        Dim FirmenNumer As String = CString(dt.Rows(l).Item(W(2058)))
                        If FirmenNumer <> "00000" And FirmenNumer <> glb_Par.Firmen_Nummer Then
                            dt.Rows(l).Delete()
                        End If
                    Next
                End If

                Return dt
            Else
                Return Nothing
            End If

        End Using
    End Function


#End Region
#Region "SelectDocument"
    ''' <summary>
    ''' Binds a document result, handles a pending direct open, updates the counts, and sets the
    ''' headers and visibility for the fixed column order of the document query. Index 0 is the icon
    ''' column. Columns 1 and 13 are hidden, and columns 2 and 3 are shown only when the default
    ''' record mark has a client or company number.
    ''' </summary>
    Private Sub SetDataSource(ByVal dt As DataTable)
        DataGridView1.DataSource = dt
        ConfigDataGridView()
        If Not dt Is Nothing Then
            ' After a form is picked from the combo list, the selected rows of the next bound
            ' result are opened once as documents. A single-row result is selected automatically
            ' in GetSelectedItemIDs, so it opens directly.
            If OeffnenDirekt Then
                Formular_Oeffnen(DATATYPE.DOKUMENT)
                OeffnenDirekt = False
            End If

            ' This reads the class field ShowAll. Callers that pass True as a parameter later,
            ' such as the reset command, update only FilteredRecs.
            If ShowAll Then
                CountRecs = dt.Rows.Count
                FilteredRecs = CountRecs
            Else
                FilteredRecs = dt.Rows.Count
            End If

            With DataGridView1
                Dim i As Integer

                .Columns(1).Visible = False

                .Columns(2).Visible = Not (glb_Par.RecMarkDefault.MandantenNr Is Nothing)
                .Columns(3).Visible = Not (glb_Par.RecMarkDefault.FirmenNummer Is Nothing)
                .Columns(13).Visible = False

                .Columns(2).HeaderText = "Mandant"
                .Columns(3).HeaderText = "Firma"
                .Columns(4).HeaderText = "Formular"
                .Columns(5).HeaderText = "Dokumentname"
                .Columns(6).HeaderText = "Bezugsnummer #1"
                .Columns(7).HeaderText = "Bezugsnummer #2"
                .Columns(8).HeaderText = "Vorlagenname"
                .Columns(9).HeaderText = "angel. von"
                .Columns(10).HeaderText = "angelegt am"
                .Columns(11).HeaderText = "geänd. von"
                .Columns(12).HeaderText = "geändert am"

                For i = 0 To .Columns.Count - 1
                    .Columns(i).ReadOnly = True
                Next

                ' Only columns 5 to 7 can be edited. DataGridView1_CellEndEdit writes their
                ' changes back to the record.
                .Columns(5).ReadOnly = False
                .Columns(6).ReadOnly = False
                .Columns(7).ReadOnly = False
            End With
        Else
            FilteredRecs = 0
            SelectedRecs = 0
        End If
        ShowAnzRecs()
    End Sub
#End Region

    ''' <summary>
    ''' Reads every document filter into its cached field and notes whether anything differs from
    ''' the cached values. Text filters get a trailing "%" for prefix matching, and empty boxes or
    ''' invalid dates become Nothing. If nothing changed and neither ShowAll nor Refresh is set, the
    ''' previous dt is bound again and LastSQL is cleared.
    ''' </summary>
    Private Sub SelectDocument(ByVal ShowAll As Boolean, ByVal Refresh As Boolean)
        Dim akt As Boolean
        Dim strSQL As String = ""

        akt = False
        If ShowAll Then akt = True

        If Not ShowAll Then
            Dim alt As String

            alt = Op
            If chkOpt.Checked = True Then
                Op = "AND"
            Else : Op = "OR"
            End If
            akt = akt Or alt <> Op

            alt = ZeitAngelegtVon
            ' Invalid picker text sets the bound to Nothing, so that end of the time range is not
            ' filtered.
            If DateTime_Ok(dtpAngelegtVon.Text) Then
                ZeitAngelegtVon = dtpAngelegtVon.Text
            Else
                ZeitAngelegtVon = Nothing
            End If

            akt = akt Or ZeitAngelegtVon <> alt

            alt = ZeitAngelegtBis
            If DateTime_Ok(dtpAngelegtBis.Text) Then
                ZeitAngelegtBis = dtpAngelegtBis.Text
            Else
                ZeitAngelegtBis = Nothing
            End If
            akt = akt Or ZeitAngelegtBis <> alt

            alt = ZeitLetzteAenderungVon

            If DateTime_Ok(dtpGeaendertVon.Text) Then
                ZeitLetzteAenderungVon = dtpGeaendertVon.Text
            Else
                ZeitLetzteAenderungVon = Nothing
            End If
            akt = akt Or ZeitLetzteAenderungVon <> alt

            alt = ZeitLetzteAenderungBis
            If DateTime_Ok(dtpGeaendertBis.Text) Then
                ZeitLetzteAenderungBis = dtpGeaendertBis.Text
            Else
                ZeitLetzteAenderungBis = Nothing
            End If
            akt = akt Or ZeitLetzteAenderungBis <> alt

            alt = FormularName
            FormularName = cmbFormular.Text
            If FormularNameSelectedPos > 0 Then
                FormularName = FormularName.Substring(0, FormularNameSelectedPos)
            Else
                FormularName = ExtractItem(0, FormularName, " ", True)
            End If

            If FormularLike Then FormularName += "%"
            If cmbFormular.Text = "" Then FormularName = Nothing
            akt = akt Or alt <> FormularName

            alt = DokumentName
            ' Example: "Rech" becomes "Rech%", and an empty box gives Nothing.
            DokumentName = txtDokumentName.Text & "%"
            If txtDokumentName.Text = "" Then DokumentName = Nothing
            akt = akt Or alt <> DokumentName

            alt = UserAngelegt
            UserAngelegt = txtUserAngelegt.Text & "%"
            If txtUserAngelegt.Text = "" Then UserAngelegt = Nothing
            akt = akt Or alt <> UserAngelegt

            alt = UserLetzteAenderung
            UserLetzteAenderung = txtUserGeaendert.Text & "%"
            If txtUserGeaendert.Text = "" Then UserLetzteAenderung = Nothing
            akt = akt Or alt <> UserLetzteAenderung

            alt = Bezugsnummer1
            Bezugsnummer1 = txtBezugsnummer1.Text & "%"
            If txtBezugsnummer1.Text = "" Then Bezugsnummer1 = Nothing
            akt = akt Or alt <> Bezugsnummer1

            alt = Bezugsnummer2
            Bezugsnummer2 = txtBezugsnummer2.Text & "%"
            If txtBezugsnummer2.Text = "" Then Bezugsnummer2 = Nothing
            akt = akt Or alt <> Bezugsnummer2

            alt = MandantenNummer
            MandantenNummer = txtMandant.Text & "%"
            If txtMandant.Text = "" Then MandantenNummer = Nothing
            akt = akt Or alt <> MandantenNummer

            alt = DokumentTyp.ToString
            DokumentTyp = cmbDokTyp.SelectedIndex
            akt = akt Or alt <> DokumentTyp.ToString

            ' Index 3 (PDF files) skips keywords entirely. SuchWoerter keeps its old array, and
            ' the loop below is skipped as well, so no keywords reach the query.
            If cmbDokTyp.SelectedIndex <> 3 Then

                Dim tmpS() As String
                tmpS = SuchWoerter
                ReDim SuchWoerter(2)
                If txtSuchwort1.Text = "" Then
                    SuchWoerter(0) = Nothing
                Else
                    SuchWoerter(0) = txtSuchwort1.Text
                End If
                If txtSuchwort2.Text = "" Then
                    SuchWoerter(1) = Nothing
                Else
                    SuchWoerter(1) = txtSuchwort2.Text
                End If
                If txtSuchwort3.Text = "" Then
                    SuchWoerter(2) = Nothing
                Else
                    SuchWoerter(2) = txtSuchwort3.Text
                End If
                akt = akt Or (tmpS Is SuchWoerter) = False

            End If
        End If

        If akt Or Refresh Then
            Dim cnt As Integer = 0   'anzahl der zu selektierenden suchwörter

            Dim tmpArray() As String = Nothing
            dt = Nothing

            ' Same packing as in SelectFormular, but skipped for the PDF type, which leaves cnt 0
            ' and sends the query down the single-query path.
            If Not ShowAll AndAlso cmbDokTyp.SelectedIndex <> 3 Then
                For i As Integer = 0 To 2
                    If Not SuchWoerter(i) Is Nothing Then
                        cnt += 1
                        If tmpArray Is Nothing Then
                            ReDim Preserve tmpArray(0)
                        Else
                            ReDim Preserve tmpArray(tmpArray.Length)
                        End If
                        tmpArray(tmpArray.Length - 1) = SuchWoerter(i)
                    End If
                Next
            End If

            ' AND mode: one query per keyword, and each result is intersected with the rows kept
            ' so far on the document ID column. Three words mean three queries. strSQL is then
            ' cleared, since no single query gives the intersection.
            If chkOpt.Checked = True And cnt > 1 And Not ShowAll Then
                Dim dtSearch(cnt - 1) As DataTable
                For i As Integer = 0 To cnt - 1
                    Dim sz(0) As String
                    sz(0) = tmpArray(i)
                    dtSearch(i) = Data_GetSearchTextIDs(ShowAll, glb_Par.RecMarkDefault, FormularName, DokumentName, Bezugsnummer1, Bezugsnummer2, sz, MandantenNummer, DokumentTyp, FirmenNummer, UserAngelegt, ZeitAngelegtVon, ZeitAngelegtBis, UserLetzteAenderung, ZeitLetzteAenderungVon, ZeitLetzteAenderungBis, strSQL)
                    If i = 0 Then
                        dt = dtSearch(0)
                    Else
                        dt = DataTable_DT1_AND_DT2(dtSearch(i), dt, W(2006))
                    End If
                Next
                strSQL = ""
            Else
                ' The single query receives all packed keywords, or Nothing, together with every
                ' other filter.
                dt = Data_GetSearchTextIDs(ShowAll, glb_Par.RecMarkDefault, FormularName, DokumentName, Bezugsnummer1, Bezugsnummer2, tmpArray, MandantenNummer, DokumentTyp, FirmenNummer, UserAngelegt, ZeitAngelegtVon, ZeitAngelegtBis, UserLetzteAenderung, ZeitLetzteAenderungVon, ZeitLetzteAenderungBis, strSQL)
            End If
        End If
        ' Stores the strSQL text left by the search, which Search_Refresh can rerun.
        LastSQL = strSQL

        SetDataSource(dt)
    End Sub

#Region "LoadFormComboBox"
    ''' <summary>
    ''' Returns the rows of AlleFormulare whose first column matches s followed by "%", or Nothing
    ''' if no list is loaded.
    ''' </summary>
    Private Function GetAllEntriesAkt(ByVal s As String) As DataTable
        'Ermittlung aller Einträge, die mit dem Wert von s beginnen.
        If AlleFormulare Is Nothing Then Return AlleFormulare
        Dim StrFld As String = AlleFormulare.Columns.Item(0).ColumnName
        Dim FldA() As Type_FldVal = Nothing
        TypeFldVal_Set(FldA, StrFld, s & "%", W(7000), "LIKE")

        Return DataTable_Select(AlleFormulare, Nothing, FldA, Nothing, True)
    End Function

    ''' <summary>
    ''' Fills cmbFormular from the first column of dt. An empty table leaves the combo cleared.
    ''' Autocomplete suggests from these entries only.
    ''' </summary>
    Private Sub LoadFormComboBox(ByVal dt As DataTable)
        cmbFormular.Items.Clear()
        If DataTable_IsEmpty(dt) Then Return
        For i As Integer = 0 To dt.Rows.Count - 1

            cmbFormular.Items.Add(CString(dt.Rows(i).Item(0)))
        Next
        cmbFormular.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cmbFormular.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
#End Region

    ''' <summary>
    ''' Returns the earliest value of FieldName in Document. It falls back to today at 00:00 when
    ''' the table is empty or the value is not a DateTime, for example DBNull from MIN over no rows.
    ''' It assigns the class field dt.
    ''' </summary>
    Private Function GetMinDate(ByVal conn As Type_Conn, ByVal FieldName As String) As DateTime

        Dim strSQL As String
        strSQL = "SELECT MIN(" & FieldName & ") FROM Document"

        dt = Table_Select(conn, strSQL)
        Dim dtswap As DateTime = GetSystemTime()
        GetMinDate = DateSerial(dtswap.Year, dtswap.Month, dtswap.Day)
        Dim swap As Object
        If Not DataTable_IsEmpty(dt) Then
            swap = dt.Rows(0).Item(0)
            If TypeOf (swap) Is DateTime Then
                GetMinDate = swap
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the combo entries. In form mode, each name is passed through String_Fill with width 8
    ''' and followed by its description. In document mode, it first sets the picker ranges, from the
    ''' earliest stored value up to now plus two hours, then lists distinct form names of stored
    ''' documents, each followed by two spaces and its trimmed description from connection 1 when
    ''' one exists.
    ''' </summary>
    Private Function AlleFormularNamen() As DataTable
        Dim conn As Type_Conn
        Dim dt As DataTable = Nothing
        Dim dtb As DataTable
        Dim i As Integer
        Dim strSQL As String
        Dim str As String
        Dim minDate As DateTime
        Dim conn2 As Type_Conn

        If FormularMode Then
            Using DB_Open(1, True, conn)
                strSQL = "SELECT " & W(2007) & "," & W(2016) & " FROM " & W(1003) & " WHERE Typ = 0 ORDER BY " & W(2007) & " ASC"
                dt = Table_Select(conn, strSQL)
                For i = 0 To dt.Rows.Count - 1

                    ' The name column is overwritten in place, so it holds name plus description,
                    ' and SelectFormular later cuts the name back out by caret position or first
                    ' word.
                    dt.Rows(i).Item(0) = String_Fill(CString(dt.Rows(i).Item(0)), " "c, 8, 1) & _
                    CString(dt.Rows(i).Item(1))


                Next
                Return dt
            End Using
        Else
            Using DB_Open(0, True, conn)
                minDate = GetSystemTime()
                minDate = minDate.AddHours(2)

                ' Setting Von's value raises its ValueChanged event, which moves Bis's MinDate.
                ' FormLoaded is still False, so no search starts.
                dtpAngelegtVon.MinDate = GetMinDate(conn, W(2010))
                dtpAngelegtVon.MaxDate = minDate
                dtpAngelegtVon.Value = dtpAngelegtVon.MinDate

                dtpGeaendertVon.MinDate = GetMinDate(conn, W(2011))
                dtpGeaendertVon.MaxDate = minDate
                dtpGeaendertVon.Value = dtpGeaendertVon.MinDate

                dtpAngelegtBis.MaxDate = minDate
                ' Both Bis pickers start at now plus two hours, so the default range covers
                ' everything stored so far.
                dtpAngelegtBis.Value = dtpAngelegtVon.MaxDate

                dtpGeaendertBis.MaxDate = minDate
                dtpGeaendertBis.Value = dtpAngelegtVon.MaxDate

                strSQL = "SELECT " & W(2056) & " FROM " & W(1035) & " GROUP BY " & W(2056) & " ORDER BY " & W(2056) & " ASC"

                dt = Table_Select(conn, strSQL)
                If Not DataTable_IsEmpty(dt) Then
                    conn2 = Nothing
                    Using DB_Open(1, True, conn2)

                        Dim RE(0) As Type_FldVal
                        RE(0).Name = W(2007)

                        For i = 0 To dt.Rows.Count - 1

                            RE(0).Value = CString(dt.Rows(i).Item(0))
                            str = ""
                            ' One lookup per form name on connection 2. A name without a Formular
                            ' row keeps just the name.
                            dtb = Table_Select(conn2, TBL.Formular, False, Nothing, RE, Nothing, Nothing)
                            If Not DataTable_IsEmpty(dtb) Then str = CString(dtb.Rows(0).Item(W(2016))).Trim
                            dt.Rows(i).Item(0) = CString(dt.Rows(i).Item(0))
                            If str <> "" Then
                                ' Example: "AB12" with description "Anmeldung" becomes "AB12
                                ' Anmeldung".
                                dt.Rows(i).Item(0) &= Space(2) & str
                            End If
                        Next
                    End Using

                End If
            End Using
            Return dt
        End If
    End Function

#Region "TextBox Handler"
    ''' <summary>
    ''' Any cell click selects its whole row. Header clicks have row index -1 and are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim dgv As DataGridView
        dgv = CType(sender, DataGridView)
        dgv.Rows(e.RowIndex).Selected = True
    End Sub

    ''' <summary>
    ''' Every selection change refreshes the selection count, the status text and the rule for item
    ''' 3008.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        SelectedRecs = DataGridView1.SelectedRows.Count
        ShowAnzRecs()
        ControlMenuAES()
    End Sub

    ''' <summary>
    ''' Runs only on the first click. It arms dgvClicked and applies the item 3008 rule once right
    ''' away.
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        If Not dgvClicked Then
            dgvClicked = True
            ControlMenuAES()
        End If
    End Sub

    ''' <summary>
    ''' A double click opens the selection: as a form (type KEIN) in form mode, as a document
    ''' otherwise.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        If FormularMode Then
            Formular_Oeffnen(DATATYPE.KEIN)
        Else
            Formular_Oeffnen(DATATYPE.DOKUMENT)
        End If

    End Sub

    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        ConfigDataGridView()
    End Sub

    ''' <summary>
    ''' This and the other filter handlers below only set TimerCount to -1. The timer then searches
    ''' on its next-but-one tick, and any further edit restarts that wait.
    ''' </summary>
    Private Sub txtUserAngelegt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserAngelegt.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub dtpAngelegtVon_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpAngelegtVon.ValueChanged
        ' Bis may not be earlier than Von. This applies even while loading, before the FormLoaded
        ' check.
        dtpAngelegtBis.MinDate = DirectCast(sender, DateTimePicker).Value
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub dtpAngelegtBis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpAngelegtBis.ValueChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtUserGeaendert_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserGeaendert.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub dtpGeaendertVon_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpGeaendertVon.ValueChanged
        dtpGeaendertBis.MinDate = DirectCast(sender, DateTimePicker).Value
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub dtpGeaendertBis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpGeaendertBis.ValueChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtSuchwort1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchwort1.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtSuchwort2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchwort2.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtSuchwort3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchwort3.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub cmbFormular_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormular.Click
    End Sub

    Private Sub cmbFormular_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormular.TextChanged
        ' A caret beyond position 10 leaves FormularNameSelectedPos unchanged and does not restart
        ' the wait. Such edits are picked up only by the periodic timer search.
        If cmbFormular.SelectionStart > 10 Then
            Exit Sub
        End If
        FormularNameSelectedPos = cmbFormular.SelectionStart
        If Not FormLoaded Then Exit Sub
        TimerCount = -1

    End Sub

    Private Sub txtDokumentName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDokumentName.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    ''' <summary>
    ''' The PDF type (index 3) hides all keyword controls and the AND box, sets PDFGefiltert and
    ''' rechecks the send item. This runs even before FormLoaded is set.
    ''' </summary>
    Private Sub cmbDokTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDokTyp.SelectedIndexChanged
        'bei PDFs gibt es keine Suchworte
        Dim Sichtbar As Boolean
        Sichtbar = cmbDokTyp.SelectedIndex <> 3

        PDFGefiltert = cmbDokTyp.SelectedIndex = 3
        ControlMenuItemSenden()

        lbl1.Visible = Sichtbar
        lbl2.Visible = Sichtbar
        lbl3.Visible = Sichtbar
        chkOpt.Visible = Sichtbar
        txtSuchwort1.Visible = Sichtbar
        txtSuchwort2.Visible = Sichtbar
        txtSuchwort3.Visible = Sichtbar
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtMandant_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMandant.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtBezugsnummer2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBezugsnummer2.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub txtBezugsnummer1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBezugsnummer1.TextChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub chkOpt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOpt.CheckedChanged
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

#End Region


    Private Sub cmbFormular_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormular.SelectedIndexChanged
        ' Set even while loading. The flag is consumed by the next search.
        OeffnenDirekt = True
        If Not FormLoaded Then Exit Sub
        TimerCount = -1
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Writes the edited cell value back through Data_ChangeHeaderDokument, using the column name,
    ''' the new value and the row's record ID. Only columns 5 to 7 are editable (see SetDataSource).
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.CurrentCell Is Nothing Then Exit Sub
        Dim row As Integer = dgv.CurrentCell.RowIndex
        Data_ChangeHeaderDokument(dgv.Columns(dgv.CurrentCell.ColumnIndex).Name, CString(dgv.CurrentCell.Value), CString(dgv.Rows(row).Cells(W(2006)).Value))
    End Sub

    ''' <summary>
    ''' Search scheduler. A search runs when TimerCount is a multiple of 30, and the counter then
    ''' advances. After an edit sets -1, the next tick only moves it to 0 and the tick after that
    ''' searches. Without edits, another search follows every 30 ticks, at 30, 60 and so on.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If TimerCount Mod 30 = 0 Then
            StarteSuche()
        End If
        TimerCount += 1
    End Sub

End Class
