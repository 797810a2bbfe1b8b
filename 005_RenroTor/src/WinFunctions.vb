Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMDBSchema
Imports GarlaVex.COMModuleGlobals
Imports WeifenLuo.WinFormsUI

''' <summary>
''' Functions the windows and the main program share: the image list, the openers that create a
''' window of this part and show it in a DockPanel, forms and documents, PDF, exports and imports.
''' A document list entry is the ";"-separated record the search windows build: form or table
''' name, ID, DB handle, local (1), DB type, ..., data type (9), addition (10), document name (11).
''' </summary>
Public Module WinFunctions

#Region "Bilder"
    Private ILs(1) As ImageList

    ''' <summary>
    ''' The program's icons from images\icons\&lt;index&gt;.(png|ico|bmp|gif) under the program folder,
    ''' 16 or (Large) 32 pixels; indexes without a file stay empty images.
    ''' </summary>
    Public Function GetImageList(ByVal Large As Boolean) As ImageList
        Dim k As Integer = If(Large, 1, 0)
        If ILs(k) IsNot Nothing Then Return ILs(k)
        Dim sz As Integer = If(Large, 32, 16), Bilder As New Dictionary(Of Integer, String)
        Dim Dir As String = IO.Path.Combine(Application.StartupPath, "images", "icons")
        If IO.Directory.Exists(Dir) Then
            For Each f As String In IO.Directory.GetFiles(Dir)
                Dim n As Integer
                If Integer.TryParse(IO.Path.GetFileNameWithoutExtension(f), n) AndAlso n >= 0 Then Bilder(n) = f
            Next
        End If
        ILs(k) = New ImageList With {.ImageSize = New Size(sz, sz), .ColorDepth = ColorDepth.Depth32Bit}
        For i As Integer = 0 To Math.Max(700, If(Bilder.Count = 0, 0, Bilder.Keys.Max + 1)) - 1
            Dim b As New Bitmap(sz, sz)
            If Bilder.ContainsKey(i) Then
                Try
                    Using img As Image = Image.FromFile(Bilder(i)), g As Graphics = Graphics.FromImage(b)
                        g.DrawImage(img, 0, 0, sz, sz)
                    End Using
                Catch ex As Exception
                End Try
            End If
            ILs(k).Images.Add(b)
        Next
        Return ILs(k)
    End Function
#End Region

#Region "Fenster öffnen"
    Private Sub ShowDoc(ByVal w As DockContent, ByVal Titel As String, ByVal Container As Object)
        w.TabText = Titel : w.Text = Titel : w.ShowHint = DockState.Document
        w.Show(TryCast(Container, DockPanel))
    End Sub

    ''' <summary>Declaration assistant: LocalHost False loads the process MainID from the server; Extern shows it as external process.</summary>
    Public Sub OEM_AESAssistent(ByVal Titel As String, ByVal Container As Object, ByVal MainID As String, ByVal Progress As ToolStripItem, ByVal Daten As Object, ByVal LocalHost As Boolean, ByVal Extern As Boolean)
        Dim w As New WinAESAssist With {._Container = Container, .MainID = MainID, .MnuItemProgress = Progress, .ModeLocalHost = LocalHost, .ShowMode = Extern}
        ShowDoc(w, Titel, Container)
    End Sub

    ''' <summary>Declaration assistant on an XML file (XMLPath) or, as external process, on the server's process MainID.</summary>
    Public Sub OEM_AESAssistent(ByVal Titel As String, ByVal Container As Object, ByVal MainID As String, ByVal Progress As ToolStripItem, ByVal Daten As Object, ByVal XMLPath As String, ByVal ServerHandle As Integer, ByVal Extern As Boolean)
        Dim w As New WinAESAssist With {._Container = Container, .MainID = MainID, .MnuItemProgress = Progress, .XMLPath = XMLPath, .ModeLocalHost = Not Extern, .ShowMode = Extern}
        ShowDoc(w, Titel, Container)
    End Sub

    ''' <summary>Shows a declaration given as XML text (test mode) in the assistant.</summary>
    Public Sub OEM_AESEditor(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem, ByVal Xml As String)
        Dim Pfad As String = IO.Path.Combine(IO.Path.GetTempPath, "AM_" & GetTimeStamp() & ".XML")
        IO.File.WriteAllText(Pfad, Xml)
        OEM_AESAssistent(Titel, Container, Nothing, Progress, Nothing, Pfad, glb_Server, False)
    End Sub

    ''' <summary>Shows the server's declaration with this process number in the assistant.</summary>
    Public Sub OEM_AESEditor(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem, ByVal TableName As String, ByVal Vorgangsnummer As Long)
        OEM_AESAssistent(Titel, Container, Vorgangsnummer.ToString, Progress, Nothing, False, True)
    End Sub

    Public Sub OEM_OpenAESList(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem, ByVal LocalHost As Boolean)
        ShowDoc(New WinAESList With {._Container = Container, .MnuItemProgress = Progress, .LocalHost = LocalHost}, Titel, Container)
    End Sub

    Public Sub OEM_SearchFormular(ByVal Titel As String, ByVal Container As Object, ByVal LoadFormIcons As Boolean, ByVal Progress As ToolStripItem)
        ShowDoc(New WinDocumentSearch With {._Container = Container, .FormularMode = True, .LoadFormIcons = LoadFormIcons, .MnuItemProgress = Progress}, Titel, Container)
    End Sub

    Public Sub OEM_SearchDocument(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowDoc(New WinDocumentSearch With {._Container = Container, .FormularMode = False, .MnuItemProgress = Progress}, Titel, Container)
    End Sub

    Public Sub OEM_Warenkatalog(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem, ByVal DemoMode As Boolean)
        ShowDoc(New WinWarenkatalog With {._Container = Container, .MnuItemProgress = Progress, .DemoMode = DemoMode}, Titel, Container)
    End Sub

    Public Sub OEM_TerminKalender(ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowDoc(New SYRIROTermine With {._Container = Container, .MnuItemProgress = Progress}, "Termine", Container)
    End Sub

    Public Sub OEM_SQLAbfragen(ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowDoc(New FAWSQLAbfragen With {._Container = Container, .MnuItemProgress = Progress}, "Abfragen", Container)
    End Sub

    Public Sub OEM_CodelistVerwaltung(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowDoc(New SYRIROCodelisten With {._Container = Container, .MnuItemProgress = Progress}, Titel, Container)
    End Sub

    Public Sub OEM_OpenCompliance(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowDoc(New WinCompliance With {._Container = Container, .MnuItemProgress = Progress}, Titel, Container)
    End Sub

    Public Sub OEM_OpenMessenger(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem, ByVal Msg As Messenger, ByVal ShowMode As Boolean)
        ShowDoc(New WinMessenger(Msg) With {._Container = Container, .MnuItemProgress = Progress, .ShowMode = ShowMode}, Titel, Container)
    End Sub

    ''' <summary>Tree of the forms and their stored documents.</summary>
    Public Sub OEM_Explorer(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowDoc(New WINExplorer With {._Container = Container, .MnuItemProgress = Progress}, Titel, Container)
    End Sub

    ''' <summary>Refreshes every explorer window in the container.</summary>
    Public Sub Explorers_Refresh(ByVal Container As Object)
        For Each w As WINExplorer In Docs(Container).OfType(Of WINExplorer)()
            w.Explorer_Refresh()
        Next
    End Sub

    Private Sub ShowTable(ByVal Titel As String, ByVal Container As Object, ByVal DBHandle As Integer, ByVal TblName As String, ByVal Filter As String)
        Dim conn As New Type_Conn, q As New WinQuery With {._Container = Container}
        ' The query window keeps the connection for its filters and closes it with itself.
        DB_Open(DBHandle, True, conn)
        q.Execute(conn, TblName, True, "*", Filter, "", "", -1, Nothing, False)
        ShowDoc(q, Titel, Container)
    End Sub

    ''' <summary>Database configuration: the configuration table (paths) of the data database in the query window.</summary>
    Public Sub OEM_AdminTool(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowTable(Titel, Container, 0, W(100000003), "")
    End Sub

    ''' <summary>INTRASTAT dispatches or arrivals (table INTRASTAT, column Versendung) in the query window.</summary>
    Public Sub OEM_OpenINTRAList(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem, ByVal Versendung As Boolean)
        ShowTable(Titel, Container, 0, "INTRASTAT", "Versendung = " & If(Versendung, "1", "0"))
    End Sub

    ''' <summary>INTRASTAT declaration: all movements of table INTRASTAT, to be exported from the query window.</summary>
    Public Sub OEM_MakeINTRAFiles(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        ShowTable(Titel, Container, 0, "INTRASTAT", "")
    End Sub

    ''' <summary>Shows the rows of a resource for selection and returns the fields of the chosen row.</summary>
    Public Function OEM_ShowCodes(ByVal RessCode As String, Optional ByVal Mehrfach As Boolean = False, Optional ByVal Titel As String = "",
                                  Optional ByVal wh() As Type_FldVal = Nothing, Optional ByVal ord() As Type_FldVal = Nothing) As Type_RessourceFelder()
        Return New WinDialog().dgv_Dialog(New COMRessource() {New COMRessource(RessCode, wh, ord, False)}, Titel, Mehrfach)
    End Function

    ''' <summary>Asks for a process number; "0" when cancelled or not a number.</summary>
    Public Function OEM_GetVorgangsNummer() As String
        Dim s As String = ""
        If New WinInput().Ok("Vorgangsnummer:", False, s, 12) AndAlso IsNumeric(s) Then Return CLng(s).ToString
        Return "0"
    End Function

    ''' <summary>The partner whose number the serial number begins with, or "".</summary>
    Public Function OEM_GetPartnerNr(ByVal SerienNr As String, ByVal dtPartner As DataTable) As String
        If dtPartner Is Nothing Then Return ""
        Dim s As String = CString(SerienNr).Trim.ToUpper
        Return dtPartner.Rows.Cast(Of DataRow).Select(Function(r) CString(r(W(2095))).Trim).Where(Function(p) p <> "" AndAlso s.StartsWith(p.ToUpper)).OrderByDescending(Function(p) p.Length).FirstOrDefault & ""
    End Function

    Public Sub OEM_SetUserKennungen(ByRef FirmenNr As String, ByRef Kennung As String, ByRef PartnerNr As String)
        FirmenNr = glb_Par.Firmen_Nummer : Kennung = glb_Par.UserKennung : PartnerNr = glb_Par.PartnerNr
    End Sub
#End Region

#Region "PDF"
    ''' <summary>Shows PATH_DB\Dir\File; closing offers to archive it under FormName unless Gespeichert (the archive keeps Dir\File, below PATH_DB).</summary>
    Public Sub OEM_ShowPDF(ByVal Dir As String, ByVal File As String, ByVal Container As Object, ByVal Titel As String,
                           Optional ByVal DokumentName As String = "", Optional ByVal Gespeichert As Boolean = False, Optional ByVal FormName As String = "",
                           Optional ByVal Bezugsnummer1 As String = "", Optional ByVal Bezugsnummer2 As String = "", Optional ByVal Bezugsnummer As String = "",
                           Optional ByVal VorlagenName As String = "")
        Dim p As String = IO.Path.Combine(PATH_DB, Dir)
        ShowDoc(New WinPDF With {.PathName = Dir, .FileName = File, .FullPath = IO.Path.Combine(p, File), ._Container = Container, .DokumentName = DokumentName,
                .Gespeichert = Gespeichert, .FormName = If(FormName = "", Titel, FormName), .Bezugsnummer1 = Bezugsnummer1, .Bezugsnummer2 = Bezugsnummer2,
                .Bezugsnummer = Bezugsnummer, .VorlagenName = VorlagenName}, Titel, Container)
    End Sub

    ''' <summary>Shows a PDF file (absolute folder) as part of group Kapitel (OEM_DocumentsClose closes the group).</summary>
    Public Sub OEM_DisplayPDF(ByVal Dir As String, ByVal File As String, ByVal Container As Object, ByVal Titel As String, ByVal Kapitel As String)
        ShowDoc(New WinPDF With {.PathName = Dir, .FileName = File, .FullPath = IO.Path.Combine(Dir, File), ._Container = Container, .Gespeichert = True, .Bezugsnummer = Kapitel}, Titel, Container)
    End Sub
#End Region

#Region "Export"
    ''' <summary>Writes a DataTable or the rows of a DataGridView as CSV (header line, Sep between values).</summary>
    Public Sub OEM_RecsExportCSV(ByVal FileName As String, ByVal Daten As Object, ByVal Sep As String, ByVal Quote As String, Optional ByVal Progress As ToolStripItem = Nothing)
        Dim dt As DataTable = If(TypeOf Daten Is DataGridView, DataTable_FromDataGridView(CType(Daten, DataGridView), False), CType(Daten, DataTable))
        If dt Is Nothing Then Exit Sub
        If IO.Path.GetFileName(FileName) = FileName Then ' a bare name (Mono roots no "c:\...")
            Using d As New SaveFileDialog With {.FileName = FileName, .Filter = "CSV-Dateien|*.csv"}
                If d.ShowDialog <> DialogResult.OK Then Exit Sub
                FileName = d.FileName
            End Using
        End If
        Dim q = Function(o As Object) If(Quote = "", CString(o), Quote & CString(o).Replace(Quote, Quote & Quote) & Quote)
        Dim sb As New Text.StringBuilder
        sb.AppendLine(String.Join(Sep, dt.Columns.Cast(Of DataColumn).Select(Function(c) q(c.ColumnName))))
        For Each r As DataRow In dt.Rows
            sb.AppendLine(String.Join(Sep, r.ItemArray.Select(Function(o) q(o))))
        Next
        IO.File.WriteAllText(FileName, sb.ToString, Text.Encoding.Default)
    End Sub

    ''' <summary>
    ''' Lays out the rows of dt as a list (columns as Items; SumField columns summed) into the PDF
    ''' Pfad (FileName empty: Pfad is the full name) and shows it.
    ''' </summary>
    Public Sub OEM_RecsExportPDF(ByVal Pfad As String, ByVal FileName As String, ByVal dt As DataTable, ByVal Items As List(Of Type_PDFListItem),
                                 ByVal Container As Object, ByVal Dir As String, ByVal Bereich As String, ByVal Titel As String)
        If dt Is Nothing Then Exit Sub
        Dim PDF As New List(Of Type_PDFObj), y As Double = 15, Sum(Items.Count - 1) As Double
        Const Fnt As String = DefaultFontName, H As Double = 4
        Dim Zelle = Function(it As Type_PDFListItem, v As Object) As String
                        Dim s As String = If(CString(it.ValueFormat) <> "" AndAlso IsNumeric(v), CDouble(v).ToString(it.ValueFormat), CString(v))
                        Dim n As Integer = Math.Max(it.ValueLength, 1)
                        If s.Length > n Then s = s.Substring(0, n)
                        Return If(it.ValueAlign = 1, s.PadLeft(n), s.PadRight(n))
                    End Function
        Dim Spalte = Function(it As Type_PDFListItem) As Object
                         Return If(IsNumeric(it.FieldName) AndAlso Not dt.Columns.Contains(it.FieldName), CObj(CInt(it.FieldName)), it.FieldName)
                     End Function
        Dim Kopf() As Type_PDFObj = {New Type_PDFObj With {.x1 = 15, .Txt = String.Join(" ", Items.Select(Function(it) Zelle(New Type_PDFListItem With {.ValueLength = it.ValueLength}, dt.Columns(Spalte(it)).ColumnName))), .FntName = Fnt, .FntHgt = 8, .FntSchnitt = 1}}
        pdfImportItemText(PDF, 15, y, Titel & "  (" & GetSystemTime.ToString("g") & ")", Fnt, 10, 1, True) : y += 2 * H
        pdfImportItemText(PDF, 15, y, Kopf(0).Txt, Fnt, 8, 1, True) : pdfAddYPos(y, H, 15, 270, H, PDF, Kopf)
        For Each r As DataRow In dt.Rows
            pdfImportItemText(PDF, 15, y, String.Join(" ", Items.Select(Function(it) Zelle(it, r(Spalte(it))))), Fnt, 8, 0, True)
            For i As Integer = 0 To Items.Count - 1
                If Items(i).SumField Then Sum(i) += CDouble(r(Spalte(Items(i))))
            Next
            pdfAddYPos(y, H, 15, 270, H, PDF, Kopf)
        Next
        If Items.Any(Function(it) it.SumField) Then
            pdfImportItemText(PDF, 15, y, String.Join(" ", Items.Select(Function(it, i) Zelle(it, If(it.SumField, CObj(Sum(i)), "")))), Fnt, 8, 1, True)
        End If
        If FileName = "" Then FileName = IO.Path.GetFileName(Pfad)
        Dim Voll As String = If(IO.Path.IsPathRooted(Pfad), Pfad, IO.Path.Combine(PATH_DB, Dir, FileName))
        Dir_Make(IO.Path.GetDirectoryName(Voll))
        Dim doc As New BrabevexPrintDocument(PDF, 217, 308.7, True, Voll)
        OEM_DisplayPDF(IO.Path.GetDirectoryName(Voll), IO.Path.GetFileName(Voll), Container, Bereich, "")
    End Sub
#End Region

#Region "Tabellen"
    ''' <summary>Creates the tables of form Name (main table and grid tables) where they are missing.</summary>
    Public Sub OEM_MakeTable(ByVal Name As String, ByVal DBHandle As Integer, ByVal LocalHost As Boolean)
        Dim conn As New Type_Conn
        Using DB_Open(DBHandle, LocalHost, conn)
            OEM_MakeTable(conn, Name)
        End Using
    End Sub

    Public Sub OEM_MakeTable(ByVal conn As Type_Conn, ByVal Name As String)
        If Table_Exists(conn, Name) Then Exit Sub
        Dim f As COMFormProps = Load_f(Name)
        If f IsNot Nothing Then DB_MakeTable(conn, f)
    End Sub

    ''' <summary>Creates the document tables (header and details) where they are missing, from the table definitions (TableDefs holds those of DATA).</summary>
    Public Sub MakeDocumentTable(ByVal Progress As ToolStripItem)
        ' With database 0 and a table handle DB_MakeTables_Alt makes nothing; without a handle it makes every definition.
        DB_MakeTables_Alt(0, 0)
    End Sub
#End Region

#Region "Formulare und Dokumente"
    ''' <summary>The windows shown in the container (the MDI children of its form).</summary>
    Private Function Docs(ByVal Container As Object) As DockContent()
        Dim p As DockPanel = TryCast(Container, DockPanel)
        If p Is Nothing Then Return New DockContent() {}
        Dim f As Form = p.FindForm
        If f IsNot Nothing AndAlso f.IsMdiContainer Then Return f.MdiChildren.OfType(Of DockContent).ToArray
        Return p.Documents
    End Function

    Private Function Bezug(ByVal w As DockContent) As String
        If TypeOf w Is WinFormular Then Return CType(w, WinFormular).Bezugsnummer
        If TypeOf w Is WinPDF Then Return CType(w, WinPDF).Bezugsnummer
        If TypeOf w Is WinInfo Then Return CType(w, WinInfo).Bezugsnummer
        Return Nothing
    End Function

    ''' <summary>Number of open form windows of this form name.</summary>
    Public Function OEM_FormularCount(ByVal Container As Object, ByVal FrmName As String) As Integer
        Return Docs(Container).OfType(Of WinFormular).Count(Function(w) w.F IsNot Nothing AndAlso w.F.FrmName = FrmName)
    End Function

    ''' <summary>Number of open info windows; InfoWin returns the first.</summary>
    Public Function OEM_WinInfoCount(ByVal Container As Object, ByRef InfoWin As WinInfo) As Integer
        Dim l As List(Of WinInfo) = Docs(Container).OfType(Of WinInfo).ToList
        If l.Count > 0 Then InfoWin = l(0)
        Return l.Count
    End Function

    Public Function OEM_DocumentsOpenCount(ByVal Container As Object, ByVal Bezugsnummer As String) As Integer
        Return Docs(Container).Count(Function(w) Bezug(w) = Bezugsnummer)
    End Function

    Public Sub OEM_DocumentsClose(ByVal Container As Object, ByVal Bezugsnummer As String)
        For Each w As DockContent In Docs(Container).Where(Function(d) Bezug(d) = Bezugsnummer).ToList
            w.Close()
        Next
    End Sub

    Public Sub OEM_DocumentActivate(ByVal Container As Object, ByVal Bezugsnummer As String)
        Dim w As DockContent = Docs(Container).FirstOrDefault(Function(d) TypeOf d Is WinFormular AndAlso Bezug(d) = Bezugsnummer)
        If w IsNot Nothing Then w.Activate()
    End Sub

    Private Function FormDefine(ByVal MaskenName As String) As Type_FormDefine
        Return New Type_FormDefine With {.FirmenNr = glb_Par.Firmen_Nummer, .User = glb_Par.User, .MaskenName = MaskenName,
            .DBHandle_Maske = DB_HDL_OBJECTS, .LocalHost_Maske = True, .DBType_Maske = glb_connform.DBType,
            .DBHandle_Daten = 0, .LocalHost_Daten = True, .DBType_Daten = glb_connform.DBType, .DocType = DATATYPE.FORMULAR_NORMAL, .IDType = IDS.TEXTSET}
    End Function

    ''' <summary>Opens a new (empty) document of the form in the container; with XMLPath it takes the data of that XML file.</summary>
    Public Sub OEM_FormularOpenLocal(ByVal FormName As String, ByVal Container As Object, ByVal DokumentName As String, ByVal Bezugsnummer As String,
                                     ByVal LocalHost As Boolean, ByVal FirmenNr As String, ByVal User As String, ByVal Progress As ToolStripItem, ByVal ModeContentPanel As Boolean,
                                     Optional ByVal XMLPath As String = "")
        Dim fd As Type_FormDefine = FormDefine(FormName)
        fd.FirmenNr = FirmenNr : fd.User = User : fd.LocalHost_Daten = LocalHost : fd.XMLPath = XMLPath
        OEM_DocumentOpen(FormName, Nothing, fd, Nothing, Container, Bezugsnummer, DATATYPE.FORMULAR_NORMAL, DokumentName, Progress, ModeContentPanel)
    End Sub

    ''' <summary>Opens the record ID (or a new record) of the form FormName in a form window.</summary>
    Public Sub OEM_DocumentOpen(ByVal FormName As String, ByVal ID As Object, ByVal FormDef As Type_FormDefine, ByVal aRecs() As Type_RecDefine, ByVal Container As Object,
                                ByVal Bezugsnummer As String, ByVal DocType As DATATYPE, ByVal DokumentName As String, ByVal Progress As ToolStripItem, ByVal ModeContentPanel As Boolean)
        FormDef.MaskenName = FormName : FormDef.DocType = DocType
        If aRecs Is Nothing Then
            aRecs = {New Type_RecDefine With {.LocalHost = FormDef.LocalHost_Daten, .DBHandle = FormDef.DBHandle_Daten, .DBType = FormDef.DBType_Daten,
                     .MaskenName = FormName, .DokumentName = CString(DokumentName), .IDRec = If(ID, ID_Init(FormDef.IDType)), .Gespeichert = Not ID_IsValid(ID)}}
        End If
        Dim f As COMFormProps = OEM_COMFormPropsGet(FormName, 0, FormDef, aRecs, DocType)
        If f Is Nothing Then Exit Sub
        Dim w As New WinFormular With {.F = f, ._Container = Container, .Bezugsnummer = Bezugsnummer, .ModeContentPanel = ModeContentPanel}
        ShowDoc(w, If(CString(DokumentName) = "", FormName, FormName & " - " & DokumentName), Container)
        If DocType = DATATYPE.FORMULAR_PRINT Then w.Call_Fkt(FKT.FORMULAR_DRUCKEN, "") : w.Close()
    End Sub

    ''' <summary>Opens each document of the list (see the module summary); the protocol gets one entry per document.</summary>
    Public Function OEM_DocumentsMake(ByVal Liste As ArrayList, ByVal Container As Object, ByVal Bezugsnummer As String, ByVal Modus As DATATYPE,
                                      ByVal FirmenNr As String, ByVal User As String, ByVal StatusFldVal() As Type_FldVal, ByVal Progress As ToolStripProgressBar,
                                      ByRef Prot As List(Of Type_SaveProt), ByVal RegelName As String) As Boolean
        If Liste Is Nothing Then Return False
        If Prot Is Nothing Then Prot = New List(Of Type_SaveProt)
        If Progress IsNot Nothing Then Progress.Maximum = Liste.Count : Progress.Value = 0 : Progress.Visible = True
        Dim ok As Boolean = True
        For Each e As Object In Liste
            Dim s As String = CString(e), Feld = Function(i As Integer) ExtractItem(i, s, ";", True)
            Dim p As New Type_SaveProt With {.ID = Feld(1), .Ok = True, .Message = ""}
            Try
                Dim fd As Type_FormDefine = FormDefine(Feld(0))
                If FirmenNr IsNot Nothing Then fd.FirmenNr = FirmenNr
                If User IsNot Nothing Then fd.User = User
                If IsNumeric(Feld(5)) Then fd.DBHandle_Daten = CInt(Feld(5)) : fd.LocalHost_Daten = (Feld(6) = "1") : fd.DBType_Daten = CInteger(Feld(7))
                If Modus = DATATYPE.SEND Or Modus = DATATYPE.Status_Liste Then ' declarations (the AES list): sent to the server, or their protocol made (Message: its file)
                    p.Message = ATLAS.AES_AMSendenOderProtokoll(Modus = DATATYPE.SEND, Feld(1), Feld(6) = "1", StatusFldVal)
                    p.Ok = Modus <> DATATYPE.SEND OrElse p.Message = "" : ok = ok And p.Ok
                Else
                    OEM_DocumentOpen(Feld(0), If(Feld(1) = "", Nothing, CObj(Feld(1))), fd, Nothing, Container, Bezugsnummer, Modus, Feld(11), Nothing, False)
                End If
            Catch ex As Exception
                p.Ok = False : p.Message = ex.Message : ok = False
            End Try
            Prot.Add(p)
            If Progress IsNot Nothing Then Progress.PerformStep()
        Next
        If Progress IsNot Nothing Then Progress.Visible = False
        Return ok
    End Function

    ''' <summary>Prints each document of the list into a PDF (shown) through its form window.</summary>
    Public Sub OEM_DocumentsPrint(ByVal Liste As ArrayList, ByVal Container As Object)
        OEM_DocumentsMake(Liste, Container, "", DATATYPE.FORMULAR_PRINT, Nothing, Nothing, Nothing, Nothing, Nothing, "")
    End Sub

    ''' <summary>Deletes the listed records (with their detail rows) from TblName after confirmation.</summary>
    Public Function OEM_DocumentsDelete(ByVal Liste As ArrayList, ByVal TblName As String) As Boolean
        If Liste Is Nothing OrElse Liste.Count = 0 Then Return False
        If GetYesNoStorno("Löschbestätigung", Liste.Count & " Datensätze löschen, sind Sie sicher ?") <> MsgBoxResult.Yes Then Return False
        For Each e As Object In Liste
            Dim s As String = CString(e), conn As New Type_Conn, wh() As Type_FldVal = Nothing, whd() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(2006), ExtractItem(1, s, ";", True))
            TypeFldVal_Set(whd, W(2078), ExtractItem(1, s, ";", True))
            Using DB_Open(CInteger(ExtractItem(5, s, ";", True)), ExtractItem(6, s, ";", True) <> "0", conn) ' the data's database (2 and 3: the forms')
                If TblName = "Document" Then Table_RecDelete(conn, "DocumentDetails", whd)
                If TblName = W(1044) Then ' a declaration's positions with their lines, its seals and errors
                    For Each t As String In New String() {"AMPositionen", "AMPositionenPackstuecke", "AMPositionenUnterlagen", "AMPositionenVorpapier", "AMPositionenContainer", "AMVerschluesse", "AMFehlerprotokoll"}
                        Table_RecDelete(conn, t, whd)
                    Next
                End If
                Table_RecDelete(conn, TblName, wh)
            End Using
        Next
        Return True
    End Function

    ''' <summary>Writes the listed records of TblName as XML files into a chosen folder.</summary>
    Public Sub OEM_DocumentsExport(ByVal Liste As ArrayList, ByVal TblName As String)
        If Liste Is Nothing Then Exit Sub
        Using d As New FolderBrowserDialog
            If d.ShowDialog <> DialogResult.OK Then Exit Sub
            For Each e As Object In Liste
                Dim s As String = CString(e), conn As New Type_Conn, wh() As Type_FldVal = Nothing, dt As DataTable
                TypeFldVal_Set(wh, W(2006), ExtractItem(1, s, ";", True))
                Using DB_Open(CInteger(ExtractItem(2, s, ";", True)), ExtractItem(3, s, ";", True) <> "0", conn)
                    dt = Table_Select(conn, TblName, False, Nothing, wh, Nothing, Nothing)
                End Using
                If dt Is Nothing Then Continue For
                dt.TableName = TblName
                dt.WriteXml(IO.Path.Combine(d.SelectedPath, TblName & "_" & ExtractItem(1, s, ";", True) & ".XML"), XmlWriteMode.WriteSchema)
            Next
        End Using
        ShowMessage("Export beendet.")
    End Sub

    ''' <summary>Reads XML files written by OEM_DocumentsExport (chosen below Pfad) into TblName of the local data database.</summary>
    Public Sub OEM_DocumentsImport(ByVal Pfad As String, ByVal TblName As String)
        Using d As New OpenFileDialog With {.InitialDirectory = Pfad, .Multiselect = True, .Filter = "XML-Dateien|*.xml"}
            If d.ShowDialog <> DialogResult.OK Then Exit Sub
            Dim conn As New Type_Conn
            Using DB_Open(0, True, conn)
                For Each f As String In d.FileNames
                    Dim dt As New DataTable
                    dt.ReadXml(f)
                    For Each r As DataRow In dt.Rows
                        Dim fl() As Type_FldVal = Nothing
                        For Each c As DataColumn In dt.Columns
                            TypeFldVal_Set(fl, c.ColumnName, r(c))
                        Next
                        Table_RecInsert(conn, TblName, fl, False, False, Nothing)
                    Next
                Next
            End Using
        End Using
        ShowMessage("Import beendet.")
    End Sub

    ''' <summary>Copies the listed declarations (with their detail tables) under new IDs; Basis sets fields of the copies. Prot gets the new IDs.</summary>
    Public Sub OEM_DocumentsCopy(ByVal Liste As ArrayList, ByVal Progress As ToolStripProgressBar, ByVal Basis() As Type_FldVal, ByRef Prot As List(Of Type_SaveProt), ByVal LocalHost As Boolean)
        If Liste Is Nothing Then Exit Sub
        Dim f As COMFormProps = Load_f(W(1044))
        For Each e As Object In Liste
            Dim s As String = CString(e), p As New Type_SaveProt With {.Message = ""}
            Try
                Dim rd As New Type_RecDefine With {.LocalHost = LocalHost, .DBHandle = 0, .MaskenName = W(1044), .IDRec = ExtractItem(1, s, ";", True)}
                Dim Tag As DataTable = Nothing
                f.Data_LoadRecord(rd, Tag, "")
                If Basis IsNot Nothing Then
                    For Each b As Type_FldVal In Basis
                        f.List_Details.Tables(0).Rows(0)(b.Name) = If(b.Value IsNot Nothing, b.Value, If(b.AsAlias IsNot Nothing, CObj(b.AsAlias), DBNull.Value))
                    Next
                End If
                Dim conn As New Type_Conn
                Using DB_Open(0, LocalHost, conn)
                    Dim std As Type_DBStandardValues = glb_Par.RecMarkDefault
                    std.UserTimeInsert = GetSystemTime() : std.UserTimeLastChange = std.UserTimeInsert
                    p.ID = f.Data_SaveDataSet(conn, Nothing, True, std, 0)
                End Using
            Catch ex As Exception
                p.Message = ex.Message
            End Try
            Prot.Add(p)
            If Progress IsNot Nothing Then Progress.PerformStep()
        Next
    End Sub

    ''' <summary>Opens the autosaved documents (XML, header table PriraLioHeader) of a folder again; the assistant's draft (AM 0.XML) is no form window's and stays.</summary>
    Public Sub OEM_DocumentsOpenXML(ByVal Dir As String, ByVal Container As Object, ByVal Lokal As Boolean)
        If Not IO.Directory.Exists(Dir) Then Exit Sub
        For Each f As String In IO.Directory.GetFiles(Dir, "*.XML").OrderBy(Function(x) x)
            Dim n As String = XMLFormName(f)
            If n <> "" AndAlso IO.Path.GetFileName(f) <> W(1044) & " 0.XML" Then OEM_FormularOpenLocal(n, Container, "", "", Lokal, glb_Par.Firmen_Nummer, glb_Par.User, Nothing, False, f)
        Next
    End Sub

    ''' <summary>Opens a document saved as XML (File empty: chosen in a dialog); its data are taken over as the form's draft.</summary>
    Public Sub OEM_DocumentOpenXML(ByVal File As String, ByVal Container As Object, ByVal Bezugsnummer As String, ByVal ModeContentPanel As Boolean)
        If File = "" Then
            Using d As New OpenFileDialog With {.Filter = "PriraLio-Textdateien|*.xml"}
                If d.ShowDialog <> DialogResult.OK Then Exit Sub
                File = d.FileName
            End Using
        End If
        Dim n As String = XMLFormName(File)
        If n = "" Then ShowMessage("Die Datei enthält kein Formular.") : Exit Sub
        Dir_Make(glb_AutoSaveDir)
        IO.File.Copy(File, IO.Path.Combine(glb_AutoSaveDir, n & " " & (OEM_FormularCount(Container, n) + 1).ToString & ".XML"), True)
        OEM_FormularOpenLocal(n, Container, "", Bezugsnummer, True, glb_Par.Firmen_Nummer, glb_Par.User, Nothing, ModeContentPanel, File)
    End Sub

    Private Function XMLFormName(ByVal File As String) As String
        Try
            Dim ds As New DataSet
            ds.ReadXml(File)
            Return CString(ds.Tables("PriraLioHeader").Rows(0)(W(2056)))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>Adds an icon per form (table Formular, Typ 0) to the toolbar; a click opens the form (Call_Fkt 100000 + n, parameter form name).</summary>
    Public Sub OEM_LoadFormIcons(ByVal mnu As WINMenu)
        Dim conn As New Type_Conn, dt As DataTable, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Typ", 0, W(7001))
        Using DB_Open(1, True, conn)
            dt = Table_Select(conn, W(1003), False, Nothing, wh, Nothing, Nothing)
        End Using
        If dt Is Nothing Then Exit Sub
        Dim IL As ImageList = GetImageList(False)
        For i As Integer = 0 To Math.Min(dt.Rows.Count, 101) - 1
            Dim r As DataRow = dt.Rows(i), img As Integer = If(dt.Columns.Contains("ImageIndex"), CInteger(r("ImageIndex")), 0)
            mnu.AddToolItem(100000 + i, CString(r(W(2016))), If(img > 0 AndAlso img < IL.Images.Count, IL.Images(img), Nothing), CString(r(W(2007))))
        Next
    End Sub
#End Region

#Region "Datenimport"
    ''' <summary>Reads the import files of form f (import configuration IMPORT_&lt;form&gt;) into its tables; the IDs of the new records, or Nothing.</summary>
    Public Function OEM_DatenImport(ByVal f As COMFormProps, ByVal Pfad As Object, ByVal RecDef As Type_RecDefine, ByVal DirektErsetzen As Boolean) As List(Of Object)
        Dim Idx As Integer = 0, FirmenNr As String = glb_Par.Firmen_Nummer, Backup As New List(Of String)
        Dim imp As New COMImport("IMPORT_" & f.FrmName, False, CString(Pfad), True, DirektErsetzen, Idx, FirmenNr, 0, Backup)
        If Not imp.Exists Then Return Nothing
        imp.Import_WriteData(f, f.IDType)
        If imp.IDList Is Nothing OrElse imp.IDList.Count = 0 Then Return Nothing
        Return imp.IDList
    End Function

    ''' <summary>Source (path with file mask) of the import configuration of form f; Typ returns its file type.</summary>
    Public Function OEM_DatenImportPfad(ByVal f As COMFormProps, ByRef Typ As Integer) As String
        Dim dt As DataTable = GetFormImportData("IMPORT_" & f.FrmName, False, glb_Par.Firmen_Nummer)
        If DataTable_IsEmpty(dt) Then Return ""
        Typ = CInteger(dt.Rows(0)("Typ"))
        Return CString(dt.Rows(0)("Schema"))
    End Function

    ''' <summary>Number of files waiting at an import source (file types only).</summary>
    Public Function OEM_DatenImportCountFiles(ByVal Pfad As String, ByVal Typ As Integer) As Integer
        If CString(Pfad) = "" OrElse Typ = COMImport.FILETYPE_DB Then Return 0
        Dim Dir As String = IO.Path.GetDirectoryName(Pfad), Maske As String = IO.Path.GetFileName(Pfad)
        If Not IO.Directory.Exists(Dir) Then Return 0
        Return IO.Directory.GetFiles(Dir, If(Maske.Contains("*") OrElse Maske.Contains("?"), Maske, "*")).Length
    End Function

    ''' <summary>Takes an export declaration on paper forms (one 0733 with its 0734 sheets) over as declaration data.</summary>
    Public Function OEM_AM0733_0734ToDataTable(ByVal Spec As String, ByVal DokListe As ArrayList) As DataTable
        If DokListe Is Nothing Then Return Nothing
        Dim imp As New COMImport(Spec, DokListe)
        If Not imp.Exists Then Return Nothing
        Dim f As COMFormProps = Load_f(W(1044))
        imp.Import_WriteData(f, f.IDType)
        ShowMessage(If(imp.IDList Is Nothing, 0, imp.IDList.Count) & " Ausfuhranmeldung(en) übernommen.")
        Return imp.ImportDef(0).data
    End Function
#End Region

#Region "AES"
    ''' <summary>
    ''' Hands a checked declaration to the server: its head and the declaration as XML become a row of the server's table
    ''' glb_AMTblName with the next process number (Vorgangsnummer) and status "01" (sent). Returns its ID, "" when that failed.
    ''' </summary>
    Public Function OEM_SendAMasXML(ByVal ds As DataSet, ByVal Xml As String, ByRef Vorgangsnummer As Long) As String
        Dim srv As New Type_Conn, am As DataRow = ds.Tables("AM").Rows(0), ID As String = CString(am(W(2006)))
        Using DB_Open(0, False, srv)
            Vorgangsnummer = CLng(Field_GetNextRecID(srv, glb_AMTblName, "Vorgangsnummer", IDS.LONGSET, 1, 0))
            Dim fl() As Type_FldVal = Nothing
            TypeFldVal_Set(fl, W(2006), ID)
            TypeFldVal_Set(fl, "Vorgangsnummer", Vorgangsnummer, W(7001))
            For Each c As String In {"Username", "Bezugsnummer", "EmpfaengerName", "AnmelderName"}
                TypeFldVal_Set(fl, c, CString(am(c)))
            Next
            TypeFldVal_Set(fl, "Zollstatus", "01")
            TypeFldVal_Set(fl, "Positionen", ds.Tables("AMPositionen").Rows.Count, W(7001))
            TypeFldVal_Set(fl, "XML", Xml)
            Dim std As Type_DBStandardValues = glb_Par.RecMarkDefault
            std.FirmenNummer = glb_Par.Firmen_Nummer : std.UserTimeInsert = GetSystemTime() : std.UserTimeLastChange = std.UserTimeInsert
            If CString(Table_RecInsert(srv, glb_AMTblName, fl, False, True, std)) <> ID Then Return ""
        End Using
        Return ID
    End Function

    ''' <summary>Writes one line per entry into the send protocol of the declarations (AMProtokoll, the list's protocol): green when sent, red when not.</summary>
    Public Sub OEM_SendungsProtokollUpdate(ByVal Prot As List(Of Type_SaveProt), ByVal LocalHost As Boolean, ByVal Ok As Boolean)
        If Prot Is Nothing Then Exit Sub
        Dim conn As New Type_Conn
        Using DB_Open(0, LocalHost, conn)
            For Each p As Type_SaveProt In Prot
                Dim wh() As Type_FldVal = Nothing, f() As Type_FldVal = Nothing
                TypeFldVal_Set(wh, W(2006), p.ID)
                Dim am As DataTable = Table_Select(conn, W(1044), False, Nothing, wh, Nothing, Nothing)
                TypeFldVal_Set(f, W(2078), CString(p.ID))
                If Not DataTable_IsEmpty(am) Then
                    TypeFldVal_Set(f, "Vorgangsnummer", CLong(am.Rows(0)("Vorgangsnummer")), W(7001))
                    For Each c As String In {"Bezugsnummer", "MRN", "Zollstatus", "EmpfaengerName", "AnmelderName"}
                        TypeFldVal_Set(f, c, CString(am.Rows(0)(c)))
                    Next
                    TypeFldVal_Set(f, "Empfänger", CString(am.Rows(0)("EmpfaengerName")))
                End If
                TypeFldVal_Set(f, "Username", glb_Par.UserKennung)
                TypeFldVal_Set(f, "Meldung", (If(Ok AndAlso p.Ok, "Die Anmeldung wurde versendet.", "Die Anmeldung konnte nicht versendet werden.") & " " & CString(p.Message)).Trim)
                TypeFldVal_Set(f, W(2099), If(Ok AndAlso p.Ok, MELDUNG_GREEN, MELDUNG_RED), W(7001))
                Dim std As Type_DBStandardValues = glb_Par.RecMarkDefault
                std.UserTimeInsert = GetSystemTime() : std.UserTimeLastChange = std.UserTimeInsert
                Table_RecInsert(conn, "AMProtokoll", f, False, True, std)
            Next
        End Using
    End Sub
#End Region

#Region "Formularliste"
    ''' <summary>
    ''' Reads the form list (table Formular) into glb_Par.dtform with FormIndex (1, 2, ...) and, where the
    ''' form names a module in "Freischaltung durch", whether that module is licensed.
    ''' </summary>
    Public Sub GetForms()
        Dim conn As New Type_Conn, ord() As Type_FldVal = Nothing
        TypeFldVal_Set(ord, W(2007))
        Using DB_Open(1, True, conn)
            glb_Par.dtform = Table_Select(conn, W(1003), False, Nothing, Nothing, ord, Nothing)
        End Using
        If glb_Par.dtform Is Nothing Then Exit Sub
        Dim dt As DataTable = glb_Par.dtform, Frei As Boolean = dt.Columns.Contains("Freischaltung durch")
        If Not dt.Columns.Contains("FormIndex") Then dt.Columns.Add("FormIndex", GetType(Integer))
        If Not dt.Columns.Contains("Freigeschaltet") Then dt.Columns.Add("Freigeschaltet", GetType(Boolean))
        For i As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(i)("FormIndex") = i + 1
            Dim m As String = If(Frei, CString(dt.Rows(i)("Freischaltung durch")).Trim, "")
            dt.Rows(i)("Freigeschaltet") = (m = "") OrElse Modul_Freigeschaltet(m)
        Next
    End Sub
#End Region

End Module
