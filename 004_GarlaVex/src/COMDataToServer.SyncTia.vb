' Synchronises export records in the AM table between a source server and a destination database,
' and moves their XML and PDF files into folders specific to each company number. AES_UpdateAM_TIA
' copies the dates, MRN, version, customs status and Email_ID of one source row into AM after
' fetching its AVM and ABD PDFs. The two synchronising routines collect record IDs and hand each
' one to AES_DownloadAM_TIA with a form-properties object that is loaded once and reused.
' AES_UploadAMLocal_TIA saves AM records into the destination and exports each record's details as
' XML. MakeServerPathFirmenNr turns the company number into a path, and the upload and move
' routines rely on it, with glb_Server as the server handle and handle 0 as the local database.
Imports System.IO

Partial Public Module COMDataToServer

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    'AES / TIA 
    Public Sub AES_UpdateAM_TIA(ServerHandleSource As Integer, ServerHandleDest As Integer,
                             TblName As String, ZollStatusServer As String, ZollStatusLocal As String,
                             wh() As Type_FldVal,
                             f As COMFormProps,
                             opt As Type_OptsServerTasks)

        'Es werden die beiden PDFs fuer AVM und ABD (für Anzeigeliste) heruntergeladen
        'und der Datensatz in AM aktualisiert

        Dim PathABDServer As String = opt.PathABDServer
        ' Server paths may contain the -FIRMENNUMMER- placeholder, which MakeServerPathFirmenNr
        ' replaces for each record before download.
        Dim PathAVMServer As String = opt.PathAVMServer

        Dim PathXMLLocal As String = opt.PathXMLLocal
        Dim PathABDLocal As String = opt.PathABDLocal
        Dim PathAVMLocal As String = opt.PathAVMLocal

        Dim ConnDest As Type_Conn = Nothing
        Dim ConnSource As Type_Conn = Nothing

        Dim MRN As String
        Dim MRNServer As String
        Dim IDFirma As String
        Dim Empfaenger As String
        Dim EA As String

        Dim DateStart As Date
        Dim DateStart_New As Date

        Dim tblISource As DataTable
        Dim Email_ID As Long

        Dim wh_Dest() As Type_FldVal
        Dim FldVals_Upd() As Type_FldVal
        Dim FldVals_Det() As Type_FldVal

        ' The Using blocks dispose both databases on every way out, including the early Exit Sub
        ' when the source has no matching row. The Type_Conn variables passed to DB_Open are the
        ' ones later given to Table_Select and Table_RecUpdate.
        Using dbDest = COMDB.DB_Open(0, ServerHandleDest, ConnDest)

            Using dbSource = COMDB.DB_Open(0, ServerHandleSource, ConnSource)

                'Source mit Status
                FldVals_Det = Nothing
                TypeFldVal_Set(FldVals_Det, W(COMFelder.ID))
                TypeFldVal_Set(FldVals_Det, W(COMFelder.ID_MRN))
                TypeFldVal_Set(FldVals_Det, W(COMFelder.WID))
                TypeFldVal_Set(FldVals_Det, W(COMFelder.Version))
                TypeFldVal_Set(FldVals_Det, "EmpfaengerName")
                TypeFldVal_Set(FldVals_Det, W(COMFelder.Email_ID))
                TypeFldVal_Set(FldVals_Det, W(COMFelder.EventDatum))
                TypeFldVal_Set(FldVals_Det, W(COMFelder.JobDatum))

                ' The source query gets no sort order, so if wh matches several rows only the
                ' first row returned is used below.
                tblISource = Table_Select(ConnSource, TblName, False, FldVals_Det, wh, Nothing, Nothing)

                If DataTable_IsEmpty(tblISource) Then Exit Sub

                ' The source ID becomes the key of the destination AM row, while ID_MRN
                ' (MRNServer) is what names the PDF files.
                MRN = CString(tblISource.Rows(0)(W(COMFelder.ID)))
                MRNServer = CString(tblISource.Rows(0)(W(COMFelder.ID_MRN)))
                EA = CString(tblISource.Rows(0)(W(COMFelder.Version)))
                IDFirma = CString(tblISource.Rows(0)(W(COMFelder.WID)))
                Empfaenger = CString(tblISource.Rows(0)("EmpfaengerName"))
                Email_ID = CLong(tblISource.Rows(0)(W(COMFelder.Email_ID)))

                ' A missing EventDatum is filled from JobDatum, so both update dates are then
                ' equal. The change is made only in the in-memory DataTable, not in the source
                ' table.
                If tblISource.Rows(0)(W(COMFelder.EventDatum)) Is DBNull.Value Then tblISource.Rows(0)(W(COMFelder.EventDatum)) = tblISource.Rows(0)(W(COMFelder.JobDatum))
                DateStart = CDate(tblISource.Rows(0)(W(COMFelder.EventDatum)))
                DateStart_New = CDate(tblISource.Rows(0)(W(COMFelder.JobDatum)))

                ' The destination update matches the AM row whose ID equals the source ID.
                wh_Dest = Nothing
                TypeFldVal_Set(wh_Dest, W(COMFelder.ID), MRN)

                FldVals_Upd = Nothing

                'PDF AVM und ABD herunterladen (für Anzeigeliste)
                ' 1) avm
                If Not File_Exists(PathAVMLocal & "\" & MRNServer & "_AVM.PDF") Then
                    '-----------------------------------------------------------------------------------------------------------------
                    Dim strPathServer As String = MakeServerPathFirmenNr(ServerHandleSource, PathAVMServer & "\" & MRNServer & "_AVM.PDF", IDFirma)
                    ' An empty return string from File_DownLoad counts as success, and only then
                    ' is the PDF stored as an "Ausfuhrnachweis" document.
                    If File_DownLoad(ServerHandleSource, strPathServer, PathAVMLocal & "\" & MRNServer & "_AVM.PDF") = "" Then
                        '-----------------------------------------------------------------------------------------------------------------

                        COMDB.Data_SaveDocumentPDF("Ausfuhrnachweis", EA, Empfaenger, MRNServer, MRN, PathAVMLocal & "\" & MRNServer & "_AVM.PDF", True)
                    End If
                End If

                ' 2) abd
                If Not File_Exists(PathABDLocal & "\" & MRNServer & "_ABD.PDF") Then
                    '-----------------------------------------------------------------------------------------------------------------------
                    Dim strPathServer As String = MakeServerPathFirmenNr(ServerHandleSource, PathABDServer & "\" & MRNServer & "_ABD.PDF", IDFirma)
                    ' Same pattern as AVM. After a successful download the file is stored as an
                    ' "ABD" document.
                    If File_DownLoad(ServerHandleSource, strPathServer, PathABDLocal & "\" & MRNServer & "_ABD.PDF") = "" Then
                        '-----------------------------------------------------------------------------------------------------------------

                        COMDB.Data_SaveDocumentPDF("ABD", EA, Empfaenger, MRNServer, MRN, PathABDLocal & "\" & MRNServer & "_ABD.PDF", True)
                    End If
                End If

                ' The AM update runs whether or not either download succeeded. Dates are tagged
                ' with TypDatum so they are written as date values.
                TypeFldVal_Set(FldVals_Upd, W(COMFelder.EventDatum), DateStart, W(COMFelder.TypDatum))
                TypeFldVal_Set(FldVals_Upd, W(COMFelder.JobDatum), DateStart_New, W(COMFelder.TypDatum))
                ' A blank server MRN leaves the ID_MRN already in AM unchanged rather than
                ' clearing it.
                If MRNServer.Trim <> "" Then TypeFldVal_Set(FldVals_Upd, W(COMFelder.ID_MRN), MRNServer)
                TypeFldVal_Set(FldVals_Upd, W(COMFelder.Version), EA)
                ' Zollstatus is taken from the caller's parameter, not from the source row.
                TypeFldVal_Set(FldVals_Upd, "Zollstatus", ZollStatusServer)
                ' Email_ID is tagged TypNum so it is written as a number.
                TypeFldVal_Set(FldVals_Upd, W(COMFelder.Email_ID), Email_ID, W(COMFelder.TypNum))
                Table_RecUpdate(ConnDest, TBL.AM, FldVals_Upd, wh_Dest)
            End Using
        End Using

    End Sub

    Public Sub AES_Synchronisieren_TIA_Fehlend(tblName As String, opt As Type_OptsServerTasks)

        Return

    End Sub

    ''' <summary>
    ''' Runs AES_DownloadAM_TIA from glb_Server into the local database (handle 0) once for each ID
    ''' currently in the local AM table.
    ''' </summary>
    Public Sub AES_Synchronisieren_TIA2(tblName As String, opt As Type_OptsServerTasks)

        Dim ConnTIA As Type_Conn = Nothing
        Dim ConnLocal As Type_Conn = Nothing

        Dim tblAMLocal As DataTable
        Dim i As Integer
        Dim ID As String
        Dim wh() As Type_FldVal
        Dim f As COMFormProps = Nothing
        Dim fLoaded As Boolean = False

        Using dbTIA = COMDB.DB_Open(0, glb_Server, ConnTIA),
            dbLocal = COMDB.DB_Open(0, 0, ConnLocal)


            ' Every local AM row is selected without a filter, so the run time grows with the size
            ' of the local table.
            tblAMLocal = COMDB.Table_Select(ConnLocal, "SELECT ID FROM AM")

            For i = 0 To tblAMLocal.Rows.Count - 1
                ID = CString(tblAMLocal.Rows(i)(0))
                wh = Nothing
                TypeFldVal_Set(wh, W(COMFelder.ID), ID)
                ' The "AM" form properties are loaded on the first row only and shared by all
                ' later calls. With an empty table they are never loaded.
                If Not fLoaded Then
                    f = Load_f("AM")
                    fLoaded = True
                End If

                AES_DownloadAM_TIA(glb_Server, 0, tblName, False, wh, f, opt, True)

            Next


        End Using

    End Sub

    ''' <summary>
    ''' Uses the same per-record download as AES_Synchronisieren_TIA2, but takes its IDs from the
    ''' server table tblName for one company number. It passes BexMode through and returns how many
    ''' IDs were processed.
    ''' </summary>
    Public Function AES_Synchronisieren_TIA3(FirmenNr As String, tblName As String, opt As Type_OptsServerTasks, BexMode As Boolean) As Integer

        Dim ConnTIA As Type_Conn = Nothing
        Dim ConnLocal As Type_Conn = Nothing

        Dim tblAMLocal As DataTable
        Dim i As Integer
        Dim ID As String
        Dim wh() As Type_FldVal
        Dim f As COMFormProps = Nothing
        Dim fLoaded As Boolean = False
        Dim CntRowsTIA As Integer

        Using dbTIA = COMDB.DB_Open(0, glb_Server, ConnTIA),
            dbLocal = COMDB.DB_Open(0, 0, ConnLocal)

            ' The IDs are read over the server connection despite the variable's name. Single
            ' quotes in FirmenNr are doubled, so a value like A'B is matched as the literal text
            ' A'B.
            tblAMLocal = COMDB.Table_Select(ConnTIA, "SELECT ID FROM " & tblName & " WHERE Firmennummer = '" & Replace(FirmenNr, "'", "''") & "'")
            ' No matching rows returns 0 before any message or download.
            If DataTable_IsEmpty(tblAMLocal) Then Return 0

            CntRowsTIA = tblAMLocal.Rows.Count
            ' A blocking message box shows the row count before processing starts, so the loop
            ' waits until the user dismisses it.
            MsgBox(CntRowsTIA.ToString & " Datensätze.")

            For i = 0 To tblAMLocal.Rows.Count - 1
                ID = CString(tblAMLocal.Rows(i)(0))
                wh = Nothing
                TypeFldVal_Set(wh, W(COMFelder.ID), ID)
                If Not fLoaded Then
                    f = Load_f("AM")
                    fLoaded = True
                End If

                AES_DownloadAM_TIA(glb_Server, 0, tblName, False, wh, f, opt, BexMode)

            Next

            ' The count is of rows attempted; it does not reflect the outcome of each
            ' AES_DownloadAM_TIA call.
            Return tblAMLocal.Rows.Count

        End Using

    End Function

    Public Sub AES_HoleFehlendeMRN_TIA(tblName As String)

        Dim MRNs() As String = Nothing
        Dim cnt As Integer = 0

        Return

    End Sub

    ''' <summary>
    ''' For each source AM row matching wh, this loads the record into f, derives its message type,
    ''' and saves it into TblName on the destination. It then writes the record details as XML
    ''' locally and uploads that file to PathXMLServer.
    ''' </summary>
    Public Sub AES_UploadAMLocal_TIA(ServerHandleSource As Integer, ServerHandleDest As Integer,
                                     TblName As String, CancelIfExists As Boolean,
                                     wh() As Type_FldVal,
                                     f As COMFormProps, PathXMLServer As String, PathXMLLocal As String)

        Dim ConnDest As Type_Conn = Nothing
        Dim ConnSource As Type_Conn = Nothing
        Dim msg As AES_MSG
        Dim tblStatus As DataTable
        Dim FileName As String
        Dim PathFileServer As String
        Dim PathFileLocal As String
        Dim RecDef As Type_RecDefine
        Dim IDRec As String
        Dim rc As Integer
        Dim SaveResult As Long
        Dim FldVals_Det() As Type_FldVal
        Dim ZollStatusServer As String
        Dim IDKopfDat_RZ As Long
        Dim IDVorgang_RZ As Long
        Dim Job_BEx As Long

        ' The local XML folder must exist before WriteXml writes into it below.
        Dir_Make(PathXMLLocal)

        Dim FldValsWH_Det() As Type_FldVal
        Dim tblAM As DataTable

        Using dbDest = DB_Open(0, ServerHandleDest, ConnDest),
              dbSource = DB_Open(0, ServerHandleSource, ConnSource)

            'Select fields: Status Table
            FldVals_Det = Nothing
            TypeFldVal_Set(FldVals_Det, W(COMFelder.Email_ID))
            TypeFldVal_Set(FldVals_Det, W(COMFelder.WID))
            TypeFldVal_Set(FldVals_Det, "Zollstatus")
            TypeFldVal_Set(FldVals_Det, "IDKopfDat_RZ")
            TypeFldVal_Set(FldVals_Det, "IDVorgang_RZ")
            TypeFldVal_Set(FldVals_Det, W(COMFelder.ID))
            TypeFldVal_Set(FldVals_Det, W(COMFelder.ID_MRN))
            TypeFldVal_Set(FldVals_Det, W(COMFelder.Version))
            TypeFldVal_Set(FldVals_Det, "EmpfaengerName")
            TypeFldVal_Set(FldVals_Det, "Username")
            TypeFldVal_Set(FldVals_Det, W(COMFelder.Vereb))
            TypeFldVal_Set(FldVals_Det, W(COMFelder.Num))
            TypeFldVal_Set(FldVals_Det, W(COMFelder.EventDatum))
            TypeFldVal_Set(FldVals_Det, W(COMFelder.JobDatum))

            FldValsWH_Det = Nothing
            ' Rows are processed from the highest Email_ID down.
            TypeFldVal_Set(FldValsWH_Det, W(COMFelder.Email_ID) & " DESC")

            tblAM = Table_Select(ConnSource, TBL.AM, False, FldVals_Det, wh, FldValsWH_Det, Nothing)

            For i As Integer = 0 To tblAM.Rows.Count - 1
                IDRec = CString(tblAM.Rows(i)(W(COMFelder.ID)))
                ' The row's Email_ID is passed to AES_SaveAM_TIA as the job number.
                Job_BEx = CLong(tblAM.Rows(i)(W(COMFelder.Email_ID)))
                ZollStatusServer = CString(tblAM.Rows(i)("Zollstatus"))
                IDKopfDat_RZ = CLong(tblAM.Rows(i)("IDKopfDat_RZ"))
                IDVorgang_RZ = CLong(tblAM.Rows(i)("IDVorgang_RZ"))
                ' RecDef is reset for each row so nothing from the previous record carries over.
                ' Only IDRec, the source server handle and DBHandle 0 are set.
                RecDef = Nothing
                RecDef.IDRec = IDRec
                RecDef.ServerHandle = ServerHandleSource

                RecDef.DBHandle = 0
                tblStatus = Nothing
                ' Data_LoadRecord fills f.List_Details, which AES_GetMsgType, AES_SaveAM_TIA and
                ' WriteXml all read. That is why loading must come first.
                f.Data_LoadRecord(RecDef, tblStatus, "")

                'Get MsgType values
                msg = AES_GetMsgType(f.List_Details)

                ' rc starts at 0 for every record before it is handed to AES_SaveAM_TIA.
                rc = 0

                SaveResult = AES_SaveAM_TIA(ConnDest, f.List_Details, TblName, msg, rc, Job_BEx, ZollStatusServer, IDVorgang_RZ, IDKopfDat_RZ, True, CancelIfExists, "")

                'kopieren zum Server
                FileName = FileName_FromID(IDRec) & "_1"
                PathFileServer = Path.Combine(PathXMLServer, FileName & ".XML")
                PathFileLocal = Path.Combine(PathXMLLocal, FileName & ".XML")
                ' WriteSchema stores the column types with the data, so the file can be read back
                ' into a DataTable with its original types.
                f.List_Details.WriteXml(PathFileLocal, XmlWriteMode.WriteSchema)
                ' PathXMLServer is used as given here, with no company-number substitution.
                File_Upload(ServerHandleDest, PathFileLocal, PathFileServer)

            Next

        End Using

    End Sub

    ''' <summary>
    ''' FirmenNummer must not be Nothing, since .Length is read. Any value that is not exactly 5
    ''' characters becomes "XXXXX". For example, "\\srv\-FIRMENNUMMER-\AVM" with "12345" gives
    ''' "\\srv\12345\AVM", and with "123" gives "\\srv\XXXXX\AVM".
    ''' </summary>
    Public Function MakeServerPathFirmenNr(ServerHandle As Integer, ServerPath As String, FirmenNummer As String) As String

        If FirmenNummer.Length <> 5 Then FirmenNummer = "XXXXX"
        ' Replace substitutes every occurrence of the placeholder, and a path without it is
        ' returned unchanged.
        If ServerPath.Contains("-FIRMENNUMMER-") Then ServerPath = ServerPath.Replace("-FIRMENNUMMER-", FirmenNummer)
        Return ServerPath

    End Function

    ''' <summary>
    ''' For each ASP_AES_TIA row matching wh, in ascending Email_ID order, this moves the XML file
    ''' and four PDFs (ABD, AVM, Logbuch, Statusmeldung) from fixed folders on glb_Server into the
    ''' company-specific server folders. All file checks and moves go through the web service.
    ''' </summary>
    Public Sub AES_MoveABD_AVM_TIA_weg(wh() As Type_FldVal, PathXMLServer As String, PathABDServer As String, PathAVMServer As String, PathLogbuchServer As String, PathStatusmeldungServer As String)

        Dim PathXMLLocalSave = "D:\sybeLix\AES\XML_OUT\Save"

        Dim PathBackupABD = "D:\sybeLix\AES\ABD"
        Dim PathBackupAVM = "D:\sybeLix\AES\AVM"
        Dim PathBackupLogbuch = "D:\sybeLix\AES\Logbuch"
        Dim PathBackupStatusmeldung = "D:\sybeLix\AES\Statusmeldung"

        Dim ConnSource As Type_Conn = Nothing

        Dim tblFiles As DataTable = WebService_DirRead(glb_Server, PathXMLLocalSave)

        Dim tbl As DataTable
        Dim fVals_Det(), FldValsWH_Det() As Type_FldVal

        Dim IDFirma, ID_AVM As String
        Dim strPathAbdBackup, strPathAvmBackup, strPathLogbuchBackup, strPathStatusmeldungBackup As String
        Dim strPathAVM, strPathABD, strPathStatusmeldung, strPathLogbuch As String
        Dim XML_FileName, strPathXMLServer As String
        Dim strPathXMLBackup As String


        Using dbSource = DB_Open(0, glb_Server, ConnSource)

            'Select fields: Status Table
            fVals_Det = Nothing
            TypeFldVal_Set(fVals_Det, W(COMFelder.Email_ID))
            TypeFldVal_Set(fVals_Det, W(COMFelder.WID))
            TypeFldVal_Set(fVals_Det, "Zollstatus")
            TypeFldVal_Set(fVals_Det, "IDKopfDat_RZ")
            TypeFldVal_Set(fVals_Det, "IDVorgang_RZ")
            TypeFldVal_Set(fVals_Det, W(COMFelder.ID))
            TypeFldVal_Set(fVals_Det, W(COMFelder.ID_MRN))
            TypeFldVal_Set(fVals_Det, W(COMFelder.Version))
            TypeFldVal_Set(fVals_Det, "EmpfaengerName")
            TypeFldVal_Set(fVals_Det, "Username")
            TypeFldVal_Set(fVals_Det, W(COMFelder.Vereb))
            TypeFldVal_Set(fVals_Det, W(COMFelder.Num))
            TypeFldVal_Set(fVals_Det, W(COMFelder.EventDatum))
            TypeFldVal_Set(fVals_Det, W(COMFelder.JobDatum))

            FldValsWH_Det = Nothing
            TypeFldVal_Set(FldValsWH_Det, W(COMFelder.Email_ID) & " ASC")

            ' This uses the same field list as the upload routine but reads ASP_AES_TIA in
            ' ascending Email_ID order.
            tbl = Table_Select(ConnSource, "ASP_AES_TIA", False, fVals_Det, wh, FldValsWH_Det, Nothing)


            For i As Integer = 0 To tbl.Rows.Count - 1

                ' The XML name is derived from the record ID as in AES_UploadAMLocal_TIA, while
                ' the PDFs below are named by ID_MRN.
                XML_FileName = FileName_FromID(CString(tbl.Rows(i)(W(COMFelder.ID)))) & "_1"
                IDFirma = CString(tbl.Rows(i)(W(COMFelder.WID)))

                'move XML
                strPathXMLServer = Path.Combine(MakeServerPathFirmenNr(glb_Server, PathXMLServer, IDFirma), XML_FileName & ".XML")
                strPathXMLBackup = Path.Combine(PathXMLLocalSave, XML_FileName & ".XML")
                ' A file is moved only when the web service answers exactly "ok"; any other answer
                ' leaves it in place, and the loop goes on.
                If COMWebServices.WebService_FileExists(glb_Server, strPathXMLBackup) = "ok" Then
                    WebService_FileMove(glb_Server, strPathXMLBackup, strPathXMLServer)
                End If

                'move ABD
                ID_AVM = CString(tbl.Rows(i)(W(COMFelder.ID_MRN)))

                strPathABD = Path.Combine(MakeServerPathFirmenNr(glb_Server, PathABDServer, IDFirma), ID_AVM & "_ABD.PDF")
                strPathAbdBackup = Path.Combine(PathBackupABD, ID_AVM & "_ABD.PDF")
                If COMWebServices.WebService_FileExists(glb_Server, strPathAbdBackup) = "ok" Then
                    WebService_FileMove(glb_Server, strPathAbdBackup, strPathABD)
                End If

                'move AVM
                strPathAVM = Path.Combine(MakeServerPathFirmenNr(glb_Server, PathAVMServer, IDFirma), ID_AVM & "_AVM.PDF")
                strPathAvmBackup = Path.Combine(PathBackupAVM, ID_AVM & "_AVM.PDF")
                If COMWebServices.WebService_FileExists(glb_Server, strPathAvmBackup) = "ok" Then
                    WebService_FileMove(glb_Server, strPathAvmBackup, strPathAVM)
                End If

                'move Logbuch
                strPathLogbuch = Path.Combine(MakeServerPathFirmenNr(glb_Server, PathLogbuchServer, IDFirma), ID_AVM & "_Logbuch.PDF")
                strPathLogbuchBackup = Path.Combine(PathBackupLogbuch, ID_AVM & "_Logbuch.PDF")
                If COMWebServices.WebService_FileExists(glb_Server, strPathLogbuchBackup) = "ok" Then
                    WebService_FileMove(glb_Server, strPathLogbuchBackup, strPathLogbuch)
                End If

                'move Statusmeldung
                strPathStatusmeldung = Path.Combine(MakeServerPathFirmenNr(glb_Server, PathStatusmeldungServer, IDFirma), ID_AVM & "_Statusmeldung.PDF")
                strPathStatusmeldungBackup = Path.Combine(PathBackupStatusmeldung, ID_AVM & "_Statusmeldung.PDF")
                If COMWebServices.WebService_FileExists(glb_Server, strPathStatusmeldungBackup) = "ok" Then
                    WebService_FileMove(glb_Server, strPathStatusmeldungBackup, strPathStatusmeldung)
                End If

            Next

        End Using

    End Sub

End Module
