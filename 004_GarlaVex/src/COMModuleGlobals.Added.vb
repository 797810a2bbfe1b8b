' Helpers of COMModuleGlobals that the code calls and no file declared.
Imports System.IO
Imports System.Data.Common

Partial Public Module COMModuleGlobals

    Public Sub File_WriteAppend(ByVal Path As String, ByVal Text As String, Optional ByVal NewLine As Boolean = True)
        If CString(Path).Trim = "" Then Return
        File.AppendAllText(Path, Text & If(NewLine, vbCrLf, ""), System.Text.Encoding.Default)
    End Sub

    Public Sub Dir_Make(ByVal Path As String)

        If My.Computer.FileSystem.DirectoryExists(Path) Then Exit Sub
        My.Computer.FileSystem.CreateDirectory(Path)

    End Sub

    Public Function Dir_Exists(ByVal Path As String) As Boolean
        Return CString(Path).Trim <> "" AndAlso Directory.Exists(Path)
    End Function

    ''' <summary>Full paths of the files in Path that match Pattern, in the given order.</summary>
    Public Function Dir_GetFileNames(ByVal Path As String, ByVal Pattern As String, ByVal SortModus As SORTMODE) As List(Of String)
        If Not Dir_Exists(Path) Then Return New List(Of String)
        Dim fis As IEnumerable(Of FileInfo) = New DirectoryInfo(Path).GetFiles(Pattern)
        Select Case SortModus
            Case SORTMODE.DATEASC : fis = fis.OrderBy(Function(f) f.LastWriteTime)
            Case SORTMODE.DATEDESC : fis = fis.OrderByDescending(Function(f) f.LastWriteTime)
            Case SORTMODE.ALPHABETICALASC : fis = fis.OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase)
            Case SORTMODE.ALPHABETICALDESC : fis = fis.OrderByDescending(Function(f) f.Name, StringComparer.OrdinalIgnoreCase)
        End Select
        Return fis.Select(Function(f) f.FullName).ToList
    End Function

    ''' <summary>
    ''' Files of all folders in Verz that match Pattern: table 0 has the full path in "Name" and the
    ''' write time in "TIME". With SearchTexts, only files whose text holds one of them are listed.
    ''' </summary>
    Public Function File_GetNames22(ByVal Verz() As String, ByVal Pattern As String, ByVal SearchTexts() As String, ByVal ProtPath As String) As DataSet
        Dim dt As New DataTable("Files")
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("TIME", GetType(Date))
        For Each d As String In If(Verz, New String() {})
            For Each f As String In Dir_GetFileNames(d, Pattern, SORTMODE.NONE)
                If SearchTexts IsNot Nothing Then
                    Dim txt As String = File_ReadString(f)
                    If Not SearchTexts.Any(Function(s) s <> "" AndAlso txt.Contains(s)) Then Continue For
                End If
                dt.Rows.Add(f, File.GetLastWriteTime(f))
            Next
        Next
        If CString(ProtPath) <> "" Then File_WriteAppend(ProtPath, dt.Rows.Count.ToString & " Dateien (" & Pattern & ")")
        Dim ds As New DataSet
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>Copies a file; returns "ok" or the error text.</summary>
    Public Function File_Copy(ByVal PathVon As String, ByVal PathNach As String, ByVal Overwrite As Boolean) As String
        Try
            File.Copy(PathVon, PathNach, Overwrite)
            Return "ok"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Sub File_Delete(ByVal Path As String, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            File_Delete(Path)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    Public Function File_BaseName(ByVal Path As String) As String
        Return File_BaseName(New FileInfo(Path))
    End Function

    ''' <summary>Appends the lines of a file to Lines; returns False with ErrMsg set when it cannot be read.</summary>
    Public Function File_ReadStringList(ByVal Path As String, ByVal Enc As System.Text.Encoding, ByVal SkipEmpty As Boolean, ByRef Lines As List(Of String), ByRef ErrMsg As String) As Boolean
        Try
            Lines.AddRange(File.ReadAllLines(Path, Enc).Where(Function(l) Not SkipEmpty OrElse l.Trim <> ""))
            Return True
        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    Public Function File_ReadStringList(ByVal Path As String, ByVal Enc As System.Text.Encoding) As List(Of String)
        Return File.ReadAllLines(Path, Enc).ToList
    End Function

    ''' <summary>The lines of all files in folder Dir that match Pattern.</summary>
    Public Function File_ReadStringList(ByVal Dir As String, ByVal Pattern As String, ByVal Enc As System.Text.Encoding) As List(Of String)
        Return Dir_GetFileNames(Dir, Pattern, SORTMODE.ALPHABETICALASC).SelectMany(Function(f) File.ReadAllLines(f, Enc)).ToList
    End Function

    ''' <summary>Server 0 is this machine: the file is copied; others go through the web service.</summary>
    Public Function File_Upload(ByVal ServerHandle As Integer, ByVal LocalPath As String, ByVal ServerPath As String) As String
        If ServerHandle = 0 Then Return If(File_Copy(LocalPath, ServerPath, True) = "ok", "", "Fehler beim Kopieren: " & LocalPath)
        Return WebService_FileUpload(ServerHandle, ServerPath, File_ReadBinary(LocalPath), File.GetLastWriteTime(LocalPath))
    End Function

    ''' <summary>Fetches a file of the server; returns "" when it is stored at LocalPath, else the error text.</summary>
    Public Function File_DownLoad(ByVal ServerHandle As Integer, ByVal ServerPath As String, ByVal LocalPath As String) As String
        If ServerHandle = 0 Then
            Dim r As String = File_Copy(ServerPath, LocalPath, True)
            Return If(r = "ok", "", r)
        End If
        Dim ErrMsg As String = ""
        If WebService_FileDownload(ServerHandle, ServerPath, LocalPath, ErrMsg) AndAlso ErrMsg = "" AndAlso File_Exists(LocalPath) Then Return ""
        Return If(ErrMsg = "", "Datei nicht geladen: " & ServerPath, ErrMsg)
    End Function

    ''' <summary>Fetches ServerPath when the server's copy is newer than LocalPath; True when a new version was stored.</summary>
    Public Function File_DownloadNewVersion(ByVal ServerHandle As Integer, ByVal ServerPath As String, ByVal LocalPath As String) As Boolean
        Dim Angelegt, Geaendert As Date, AnzBytes As Long
        If ServerHandle = 0 Then
            If Not File_Exists(ServerPath) Then Return False
            Geaendert = File.GetLastWriteTime(ServerPath)
        Else
            WebService_FileInfo(ServerHandle, ServerPath, Angelegt, Geaendert, AnzBytes)
        End If
        If File_Exists(LocalPath) AndAlso File.GetLastWriteTime(LocalPath) >= Geaendert Then Return False
        Return File_DownLoad(ServerHandle, ServerPath, LocalPath) = ""
    End Function

    ''' <summary>Hands the status check of the declarations (ds; Nothing at program start) for table glb_AMTblName to the server; returns its answer.</summary>
    Public Function SetStatusCheck(ByVal ds As DataSet) As String
        Using ws As de.sybelix.www.wsGetData = ws_Get()
            Return ws.wsSetStatusCheck(ds, glb_AMTblName)
        End Using
    End Function

    Public Sub Diagnose_Write(ByVal Text As String)
        File_WriteAppend(Path.Combine(Application.StartupPath, "diagnose.txt"), Text)
    End Sub

    Public Function HashTable_GetValue(ByVal ht As Hashtable, ByVal Key As Object) As Object
        If ht Is Nothing OrElse Key Is Nothing OrElse Not ht.ContainsKey(Key) Then Return Nothing
        Return ht(Key)
    End Function

    ''' <summary>Time stamp of file names and records, e.g. 20240131235959.</summary>
    Public Function DateTime_ToString2(ByVal dt As Date) As String
        Return dt.ToString("yyyyMMddHHmmss")
    End Function

    ''' <summary>Date of a text; an empty or invalid text gives Date.MinValue (as CInteger gives 0).</summary>
    Public Function CDatum(ByVal s As Object) As Date
        If s Is Nothing OrElse s Is DBNull.Value OrElse Not IsDate(s) Then Return Date.MinValue
        Return CDate(s)
    End Function

    ''' <summary>Wraps s into lines of at most MaxLen characters, breaking at blanks when AtWords.</summary>
    Public Function String_Split(ByVal s As String, ByVal MaxLen As Integer, ByVal AtWords As Boolean) As List(Of String)
        Dim ret As New List(Of String)
        s = CString(s).Trim
        Do While s.Length > MaxLen
            Dim cut As Integer = If(AtWords, s.LastIndexOf(" "c, MaxLen), -1)
            If cut <= 0 Then cut = MaxLen
            ret.Add(s.Substring(0, cut).TrimEnd)
            s = s.Substring(cut).TrimStart
        Loop
        If s <> "" Then ret.Add(s)
        Return ret
    End Function

    ''' <summary>Adds a text column unless the table has it; True when added.</summary>
    Public Function Datatable_ColumnAdd(ByVal dt As DataTable, ByVal ColumnName As String) As Boolean
        If dt.Columns.Contains(ColumnName) Then Return False
        dt.Columns.Add(ColumnName, GetType(String))
        Return True
    End Function

    ''' <summary>Packs one file into a new zip archive under EntryName.</summary>
    Public Sub Zip_MakeSingleFile(ByVal SourcePath As String, ByVal ZipPath As String, ByVal EntryName As String)
        Using zs As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(ZipPath))
            zs.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry(EntryName) With {.DateTime = File.GetLastWriteTime(SourcePath)})
            Dim b() As Byte = File.ReadAllBytes(SourcePath)
            zs.Write(b, 0, b.Length)
        End Using
    End Sub

    ''' <summary>Logs a message of a service run (IDService below 0: no service, nothing is written).</summary>
    Public Sub Service_SaveMessage(ByVal IDService As Long, ByVal Titel As String, ByVal Meldung As String, ByVal IDGruppe As String)
        If IDService < 0 Then Return
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim fl() As Type_FldVal = Nothing
            TypeFldVal_Set(fl, W(DBF_ID), 0, W(7001))
            TypeFldVal_Set(fl, "IDService", IDService, W(7001))
            TypeFldVal_Set(fl, "IDGruppe", IDGruppe)
            TypeFldVal_Set(fl, "Titel", Titel)
            TypeFldVal_Set(fl, "Meldung", Meldung)
            TypeFldVal_Set(fl, "Zeit", Now, W(7006))
            Table_RecInsert(conn, "ServiceMeldungen", fl, True, False)
        End Using
    End Sub

    ''' <summary>
    ''' Checks the imported rows of GridName against the field types of the form fields of that
    ''' table: every cell that fails goes into ErrList and CheckResult, fields with a resource code into RessList.
    ''' </summary>
    Public Sub Table_Check(ByVal GridName As String, ByVal Data As DataTable, ByVal ErrList As List(Of Type_GridErr), ByVal RessList As List(Of Type_RessItem), ByVal DirektErsetzen As Boolean, Optional ByRef CheckResult As DataTable = Nothing, Optional ByRef CheckResultString As String = "")
        CheckResult = New DataTable
        CheckResult.Columns.Add("Zeile", GetType(Integer))
        CheckResult.Columns.Add("Feldname")
        CheckResult.Columns.Add("Wert")
        CheckResult.Columns.Add("Fehler")
        Dim defs As DataTable
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_OBJECTS, True, conn)
            Dim wh() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(DBF_TBL), GridName)
            defs = Table_Select(conn, TBL.FORMULARFELDER, False, Nothing, wh)
        End Using
        If Data Is Nothing OrElse DataTable_IsEmpty(defs) Then Return
        For Each d As DataRow In defs.Rows
            Dim fn As String = CString(d(W(DBF_FELDNAME)))
            If Not Data.Columns.Contains(fn) Then Continue For
            Dim ress As String = CString(d(W(FLD.RESSOURCECODE)))
            If ress <> "" AndAlso RessList IsNot Nothing Then RessList.Add(New Type_RessItem With {.RessCode = ress, .FieldName = fn, .Verweis = GridName})
            For i As Integer = 0 To Data.Rows.Count - 1
                Dim val As String = CString(Data.Rows(i)(fn))
                Dim code As String = COMDB.Item_CheckSyntax(GridName, 1, fn, val, CString(d(W(FLD.FELDTYP))))
                If code = "0" Then Continue For
                If ErrList IsNot Nothing Then ErrList.Add(New Type_GridErr With {.Zeile = i, .SpaltenName = fn})
                CheckResult.Rows.Add(i, fn, val, code)
            Next
        Next
        CheckResultString = CheckResult.Rows.Count.ToString & " Fehler"
    End Sub

    Public Function OEM_COMFormPropsGet(ByVal FrmName As String, ByVal Index As Integer, ByVal FormDef As Type_FormDefine, ByVal RecDef() As Type_RecDefine, ByVal DocType As DATATYPE) As COMFormProps
        Return New COMFormProps(FrmName, Index, FormDef, RecDef, DocType)
    End Function

    ''' <summary>Folder of the const.xml that ImportSOVA loads (Const_LoadXML): the program's folder.</summary>
    Public glb_CodelistenPath As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>Folders of the server tasks (as GetOptsServerTasks makes them).</summary>
    Public glb_ServerOpts As Type_OptsServerTasks
    ''' <summary>Emergency mode: WinAESControl checks nothing.</summary>
    Public glb_Notfall As Boolean
    ''' <summary>Balance of the AES account (cents) as WinPay read it last.</summary>
    Public glb_Kontostand As Long

    ''' <summary>A string of "0" and "1" read as a binary number ("" is 0).</summary>
    Public Function BinToInt(ByVal Bin As String) As Integer
        Return If(CString(Bin).Trim = "", 0, Convert.ToInt32(CString(Bin).Trim, 2))
    End Function

    ''' <summary>Column FieldName of the first row of dt that fits Where ("" when none does).</summary>
    Public Function DataTable_GetValue(ByVal dt As DataTable, ByVal FieldName As String, ByVal Where() As Type_FldVal) As String
        Dim sel As DataTable = DataTable_Select(dt, Nothing, Where)
        If DataTable_IsEmpty(sel) Then Return ""
        Return CString(sel.Rows(0)(FieldName))
    End Function

    ''' <summary>The file the user picks to write (Filter as "CSV-Dateien|*.CSV"); Nothing when cancelled.</summary>
    Public Function Path_GetFullName(ByVal Filter As String) As String
        Using d As New SaveFileDialog With {.Filter = Filter}
            Return If(d.ShowDialog = DialogResult.OK, d.FileName, Nothing)
        End Using
    End Function

    ''' <summary>The existing file the user picks (Filter as "Key-Dateien|*.KEY"); Nothing when cancelled.</summary>
    Public Function Path_GetFullNameOpen(ByVal Filter As String) As String
        Using d As New OpenFileDialog With {.Filter = Filter}
            Return If(d.ShowDialog = DialogResult.OK, d.FileName, Nothing)
        End Using
    End Function

    ''' <summary>True when Address has the form name@domain.tld.</summary>
    Public Function Check_MailAddress(ByVal Address As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(CString(Address).Trim, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function

    ''' <summary>Form FrmName of this machine's form database, with one new record of the data database.</summary>
    Public Function Load_f(ByVal FrmName As String) As COMFormProps
        Dim fd As New Type_FormDefine With {.MaskenName = FrmName, .DBHandle_Maske = DB_HDL_OBJECTS, .LocalHost_Maske = True,
                                            .DBHandle_Daten = DB_HDL_DATA, .LocalHost_Daten = True, .IDType = IDS.LONGSET}
        Dim rd() As Type_RecDefine = {New Type_RecDefine With {.MaskenName = FrmName, .DBHandle = DB_HDL_DATA, .LocalHost = True, .IDRec = ID_Init(IDS.LONGSET)}}
        Return New COMFormProps(FrmName, 0, fd, rd, DATATYPE.FORMULAR_NORMAL)
    End Function

    ''' <summary>
    ''' The import definitions (the data sources TBL_COM_CONFIG, VorgangsID) named NameSchema for company FirmenNr, else the
    ''' general ones; CfgIdx is 0 for the company's own, 1 for the general definitions.
    ''' </summary>
    Public Function GetFormImportData(ByVal NameSchema As String, ByVal UserOff As Boolean, ByVal FirmenNr As String, Optional ByRef CfgIdx As Integer = 0) As DataTable
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim wh() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, "VorgangsID", NameSchema)
            Dim whF() As Type_FldVal = wh.Clone
            TypeFldVal_Set(whF, W(DBF_FIRMENNUMMER), FirmenNr)
            If UserOff Then TypeFldVal_Set(whF, "User", glb_Par.User)
            Dim dt As DataTable = Table_Select(conn, TBL.TBL_COM_CONFIG, False, Nothing, whF)
            CfgIdx = 0
            If Not DataTable_IsEmpty(dt) Then Return dt
            CfgIdx = 1
            Return Table_Select(conn, TBL.TBL_COM_CONFIG, False, Nothing, wh)
        End Using
    End Function

End Module
