Imports GarlaVex.COMModuleGlobals

''' <summary>
''' What no part of WinFormular held: the form definition F its opener sets, the wiring of the
''' window's own events, the menu dispatch (WINMenu calls Call_Fkt) and the helpers the parts call.
''' </summary>
Partial Public Class WinFormular
    ''' <summary>Definition and data of the form shown; set by the opener before Show.</summary>
    Public F As COMFormProps
    ''' <summary>Template of a record definition, filled from RecDef(0) in Form_Load.</summary>
    Private RecDefDefault As Type_RecDefine
    Private RowsCut() As DataGridViewRow

    ' W() codes of the List_Fields / List_FormGrids columns the parts read.
    Private Const FLDName As Long = FLD.FELDNAME
    Private Const FLDFormatGroup As Long = FLD.FORMAT
    Private Const FLDFormatCondition As Long = FLD.FELDTYP
    Private Const FLDContainerNr As Long = FLD.CONTAINERNUMMER
    Private Const SYSFieldCellMarked As Long = FLD.MARKIERT
    Private Const FRMGridFormula As Long = FLD.TABELLENNAME
    Private Const FRMRecHead As Long = FLD.ID
    ''' <summary>FieldMode: 1 takes input (Form_Load sets it for a record not yet saved).</summary>
    Private Enum E_FieldMode
        FIELD_SHOW = 0
        FIELD_NEW = 1
    End Enum
    ''' <summary>COMFormProps.DrawMode bits: 1 the form's boxes, lines and texts, 2 the field contents (BrabevexPrintDocument).</summary>
    Private Enum E_FormDrawMode
        DRAW = 2
    End Enum
    ''' <summary>Values of the Feldstatus column: 1 a formula field, 2 a field removed from the form.</summary>
    Private Enum E_FELDSTATUS
        FORMEL = 1
        LÖSCHEN = 2
    End Enum

    Public Sub New()
        NAME_SEARCH = {"SEARCH"} : NAME_ERROR = {"ERROR"} : NAME_SEARCH_ERROR = {"SEARCH", "ERROR"}
        AddHandler Load, AddressOf Formular_Load
        AddHandler Activated, AddressOf WinFormular_Activated
        AddHandler FormClosing, AddressOf Formular_FormClosing
        AddHandler FormClosed, AddressOf WinFormular_FormClosed
        AddHandler KeyUp, AddressOf WinFormular_KeyUp
        AddHandler MouseDown, AddressOf Formular_MouseDown
        AddHandler MouseUp, AddressOf Formular_MouseUp
        AddHandler Resize, AddressOf Formular_Resize
    End Sub

    ''' <summary>Runs a function of the form's menus and grid toolbars (grid functions act on the current grid).</summary>
    Public Sub Call_Fkt(ByVal FktID As Long, ByVal Par As String)
        Select Case CType(FktID, FKT)
            Case FKT.DATASET_MOVEFIRST, FKT.DATASET_MOVEPREV, FKT.DATASET_MOVENEXT, FKT.DATASET_MOVELAST, FKT.DATASET_MOVETO
                DataSet_Navigate(CType(FktID, FKT), Par)
            Case FKT.FORMULAR_NEU : Formular_Neu()
            Case FKT.FORMULAR_AENDERN : FieldMode = E_FieldMode.FIELD_NEW : Form_SetFieldMode(False) : ControlMenuItemsStatus()
            Case FKT.FORMULAR_SPEICHERN : Formular_Save(FKT.FORMULAR_SPEICHERN)
            Case FKT.FORMULAR_SPEICHERNUNTER : Formular_Save(FKT.FORMULAR_SPEICHERNUNTER)
            Case FKT.MDI_DOKUMENT_LOESCHEN : Formular_Loeschen()
            Case FKT.FORMULAR_FILTERN
                ' Search: the emptied fields take patterns (LoadFilteredRecord); a second click ends it.
                FilterMode = Not FilterMode
                If FilterMode Then
                    For Each r As DataRow In F.List_Fields.Rows : r("Text") = "" : Next
                    Form_BindMain(False) : ShowAllRecords()
                End If
                Form_SetFieldMode(False) : ControlMenuItemsStatus()
            Case FKT.FORMULAR_SPEICHERNALSXML : Form_SaveAsXML("")
            Case FKT.FORMULAR_DRUCKEN : Formular_Drucken()
            Case FKT.FORMULAR_FELDERLEEREN, FKT.FORMULAR_ALLEFELDERLEEREN : Form_Clear(Me, FktID = FKT.FORMULAR_ALLEFELDERLEEREN)
            Case FKT.RESSOURCE_ALLENTRIES : Call_GetValidCodeField(True, Nothing)
            Case FKT.RESSOURCE_VALIDCODES
                If CursorInField Then Call_GetValidCodeField(False, Nothing) Else Call_GetValidCodeGrid()
            Case FKT.RESSOURCE_CALCULATOR : Call_Calculator()
            Case FKT.RESSOURCE_CALENDAR : Call_Calendar()
            Case FKT.RESSOURCE_HELP : Call_Help()
            Case FKT.RESSOURCE_TEXTBLOCK : If CursorInField Then Field_InsertBaustein(Field_Akt)
            Case FKT.RESSOURCE_SPUR : Call_GetSpurCodes()
            Case FKT.DGV_ROWSDOWN : dgv_RowsMoveDown(DataGridView_Akt)
            Case FKT.DGV_ROWSUP : dgv_RowsMoveUp(DataGridView_Akt)
            Case FKT.DGV_ROWSDELETE : dgv_DeleteRows(DataGridView_Akt, True)
            Case FKT.DGV_ROWSCUT : dgv_CutRows(DataGridView_Akt, RowsCut)
            Case FKT.DGV_ROWNEW : dgv_NewRow(DataGridView_Akt)
            Case FKT.DGV_ROWSCOPY : dgv_CopyRows(DataGridView_Akt)
            Case FKT.DGV_ROWSCUMULATE : dgv_CumulateRows(DataGridView_Akt)
        End Select
    End Sub

    Private Function dgv_HasName(ByVal dgv As DataGridView, ByVal Names() As String) As Boolean
        Return Names IsNot Nothing AndAlso Array.IndexOf(Names, dgv.Name.ToUpper) >= 0
    End Function

    ''' <summary>All records of the form's table for the search grid, kept for the search (whose patterns start anew); widths and headers stay the grid's own.</summary>
    Private Function LoadAllRecords(ByRef colWidth() As Integer, ByRef HeaderTextArr() As String) As DataTable
        ReDim SearchVarsTextBox(F.List_Fields.Rows.Count - 1)
        Dim conn As New Type_Conn
        Using DB_Open(0, True, conn)
            dtAlleRecs = Table_Select(conn, "SELECT * FROM " & F.FrmName)
        End Using
        CountRecs = If(dtAlleRecs Is Nothing, 0, dtAlleRecs.Rows.Count) : FilteredRecs = CountRecs
        Return dtAlleRecs
    End Function

    Private Sub Form_ClearFields()
        Form_Clear(Me, True)
    End Sub

    Private Sub ShowEditFields(ByVal Show As Boolean)
        For Each r As DataRow In F.List_Fields.Rows
            Dim ctl As Control = rtb_Find(CString(r(W(FLDName))))
            If ctl IsNot Nothing Then ctl.Visible = Show
        Next
    End Sub

    Private Sub Container_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub Mouse_Up(ByVal MarkFields As Boolean)
        IsDrag = False
        If MarkFields Then MarkObj()
    End Sub

    Private Sub Connect_InfoFenster()
        Dim InfoWin As WinInfo = Nothing
        If OEM_WinInfoCount(_Container, InfoWin) > 0 Then InfoFenster = InfoWin
    End Sub

    ''' <summary>
    ''' Saves the shown records and lists them anew (Speichern unter: as a new record; a new document is named first);
    ''' False (with the faults shown) when a field's check or saving failed or the naming was cancelled.
    ''' </summary>
    Private Function Formular_Save(ByVal Func As FKT) As Boolean
        Dim ErrList As New List(Of Type_Error)
        CheckBedingungen(ErrList)
        If ErrList.Count > 0 Then ShowMessage(String.Join(vbCrLf, ErrList.Select(Function(e) e.FieldName & ": " & F.GetErrMessage(e.FeldInhalt, e.Code)))) : Return False
        If F.FormTyp <> FORMULARTYP.TABELLE AndAlso (Func = FKT.FORMULAR_SPEICHERNUNTER OrElse Not ID_IsValid(F.RecDef(F.RecPtr).IDRec)) Then
            If Not Dokument_Benennen() Then Return False
        ElseIf Func = FKT.FORMULAR_SPEICHERNUNTER Then
            F.RecDef(F.RecPtr).IDRec = ID_Init(F.IDType)
        End If
        If Not F.DB_Save(False) Then Return False
        Form_AutoSaveKill(False)
        F.ZuSpeichern = False
        dsStringVorher = DataSet_ToString(F.List_Details)
        FieldMode = E_FieldMode.FIELD_SHOW : Form_SetFieldMode(False)
        ShowAllRecords()
        ControlMenuItemsStatus()
        Return True
    End Function

    ''' <summary>Asks for the name, reference numbers and template of the document to be saved as a new one; False when cancelled.</summary>
    Private Function Dokument_Benennen() As Boolean
        Dim Name As String = F.RecDef(F.RecPtr).DokumentName, Vorlage As String = F.FormatVorlageAkt, dt As DataTable = Nothing
        Call New WinDocumentSave().GetDocumentName(F.FrmName, DATATYPE.DOCUMENT, dt, Name, F.Bezugsnummer1, F.Bezugsnummer2, Vorlage, TBL.DOCUMENT)
        If Name = "" Then Return False
        F.RecDef(F.RecPtr).DokumentName = Name : F.RecDef(F.RecPtr).IDRec = ID_Init(IDS.TEXTSET) : F.FormatVorlageAkt = Vorlage
        TabText = GetTabText()
        Return True
    End Function

    ''' <summary>An empty record to be filled in (pending changes are offered for saving first).</summary>
    Private Sub Formular_Neu()
        If F.ZuSpeichern AndAlso NochSpeichern() = MsgBoxResult.Cancel Then Exit Sub
        F.ZuSpeichern = False : FilterMode = False : FormularNeuClicked = True
        ReDim F.RecDef(0) : F.RecDef(0) = RecDefDefault
        FieldMode = E_FieldMode.FIELD_SHOW : DataSet_Navigate(FKT.DATASET_MOVEFIRST, "")
        FieldMode = E_FieldMode.FIELD_NEW : Form_SetFieldMode(False) : ControlMenuItemsStatus()
    End Sub

    ''' <summary>Deletes the shown record after confirmation and starts an empty one.</summary>
    Private Sub Formular_Loeschen()
        Dim rd As Type_RecDefine = F.RecDef(F.RecPtr)
        If Not ID_IsValid(rd.IDRec) OrElse GetYesNoStorno(W(6000), CString(rd.IDRec)) <> MsgBoxResult.Yes Then Exit Sub
        Data_DeleteRecord(rd.DBHandle, F.FrmName, rd.LocalHost, rd.IDRec)
        F.ZuSpeichern = False
        Formular_Neu()
        ShowAllRecords()
    End Sub

    ''' <summary>Prints the shown document into a PDF (temporary folder) and shows it with the documents of its reference number.</summary>
    Private Sub Formular_Drucken()
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "Formulare"), Datei As String = FileName_FromID(F.FrmName & " " & CString(F.RecDef(F.RecPtr).IDRec)) & ".PDF"
        Dir_Make(Dir)
        Dim pd As New BrabevexPrintDocument(F, True, True, IO.Path.Combine(Dir, Datei))
        OEM_DisplayPDF(Dir, Datei, _Container, TabText, Bezugsnummer)
    End Sub

    ''' <summary>Writes the draft of the shown records: to Path as XML, or to the database under AutoSaveNr.</summary>
    Private Sub Formular_Speichern(ByVal Path As String, ByVal AutoSaveNr As Long, ByVal Func As FKT)
        If glb_Par.ModeAutoSave = AUTOSAVEMODE.DB2XML Then F.Form_WriteXML(Path) : Exit Sub
        Dim rd As Type_RecDefine = F.RecDef(F.RecPtr), conn As New Type_Conn, Prot As List(Of Type_Error) = Nothing, ErrNumber As Long, ErrNr As String = "", ErrRead As Boolean
        rd.IDRec = AutoSaveNr
        F.Data_SaveRecord(Func, rd, F.RecPtr, F.RecDef.Length, True, 0, ErrRead, False, Prot, ErrNumber, ErrNr, Nothing, Nothing, Nothing, Path, False, conn, False)
    End Sub
End Class
