' Normalizes export declarations read from XML files, stores them in the database and hands them
' to a send partner, then records a status row for each one that was sent. AES_SendDataToPartner
' drives the flow: it lists the matching files, reads each into a DataSet and picks the message
' type. It then runs the matching edit routine, such as AESdsEdit_EXP_DAT, saves the result and
' calls AES_SentToPartner. Finally it moves the file to the save folder and adds it to
' Verarbeitet. A failure on one file is logged and the loop goes on with the next file. Two
' service routines do bulk jobs: one copies a fixed PDF for every matching MRN, and one re-applies
' status messages gathered from status files.
Imports System.Windows.Forms
Imports System.Data
Imports System.Math
Imports System.IO
Imports System.Text.Encoding
Imports Brabevex.CashControl
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.COMDataToServer


Partial Public Module COMDataToServer
    ''' <summary>
    ''' Normalizes an EXP_DAT declaration in place before it is stored and sent, and reads row 0 of
    ''' AM throughout. Any exception is logged to ProtPath and then passed on to the caller.
    ''' </summary>
    Public Sub AESdsEdit_EXP_DAT(ByRef ds As DataSet, ByVal TestMode As Boolean, ByVal ProtPath As String)
        Try
            ' Only Container is guarded; the next five Columns.Add calls throw
            ' DuplicateNameException if their column already exists, so the dataset must not have
            ' been through this method before.
            If Not ds.Tables("AM").Columns.Contains("Container") Then
                ds.Tables("AM").Columns.Add("Container")
            End If
            ds.Tables("AM").Columns.Add("BIN")
            ds.Tables("AM").Columns.Add("Dezentraler Kommunikationspartner")
            ds.Tables("AM").Columns.Add("AusgangszollstelleTats")
            ds.Tables("AMPositionen").Columns.Add("AnzPosBeendigungZL")
            ds.Tables("AMPositionen").Columns.Add("AnzPosBeendigungAVUV")
            ' The route rows must carry 1, 2, 3 … in row order in column W(2071); any zero,
            ' negative, gapped or out-of-order value renumbers every row. Example: 1, 2, 4 fails
            ' at the third row (4 ≠ 2+1), so the rows become 1, 2, 3. An empty table leaves the
            ' flag True and changes nothing.
            Dim iBefInSequence As Boolean = True
            Dim ivorher As Integer = 0
            Dim KonstellationSum As String = CString(ds.Tables("AM").Rows(0)("Konstellation"))
            Dim FirmennummerExp As String = CString(ds.Tables("AM").Rows(0)("Firmennummer"))
            Dim dtTempDat As DataTable = ds.Tables("AMBefoerderungsroute")
            For i As Integer = 0 To dtTempDat.Rows.Count - 1
                Dim iNext As Integer = CInteger(dtTempDat.Rows(i)(W(2071)))
                iBefInSequence = iBefInSequence And iNext > 0 And iNext = ivorher + 1
                If Not iBefInSequence Then Exit For
                ivorher = iNext
            Next
            If Not iBefInSequence Then
                For i As Integer = 0 To dtTempDat.Rows.Count - 1
                    dtTempDat.Rows(i)(W(2071)) = i + 1
                Next
            End If
            ' This only drops the local reference; the renumbered table stays in ds.
            dtTempDat = Nothing
            ' Test mode overwrites the office and permit fields with fixed test values. Which TIN
            ' field gets the test number depends on Konstellation: a second character of "0" sets
            ' AnmelderTIN and "1" sets AnmelderVertreterTIN. This holds only for the eight listed
            ' codes, all ending in "0"; a code such as "0001" gets neither.
            If TestMode Then
                Dim d As String = CString(ds.Tables("AM").Rows(0)("Anmeldeart Ueberfuehrung"))
                If d = "e" Or d = "f" Then
                    ds.Tables("AM").Rows(0)("Bewilligung") = "DE5864ZA0199"
                    ds.Tables("AM").Rows(0)("Ladeort") = "AA01"
                End If
                ds.Tables("AM").Rows(0)("Ausgangszollstelle") = "DE005872"
                ds.Tables("AM").Rows(0)("Ausfuhrzollstelle") = "DE005866"
                Select Case KonstellationSum
                    Case "0000", "0010", "1000", "1010"
                        ds.Tables("AM").Rows(0)("AnmelderTIN") = "9000968"
                    Case "0100", "0110", "1100", "1110"
                        ds.Tables("AM").Rows(0)("AnmelderVertreterTIN") = "9000968"
                End Select
            End If
            ' The container count is clamped to a 0/1 flag, so three container rows still give 1.
            Dim icont As Integer = ds.Tables("AMPositionenContainer").Rows.Count
            If icont > 0 Then
                icont = 1
            End If
            ds.Tables("AM").Rows(0)("Container") = icont
            ' BIN is always sent as an empty string.
            ds.Tables("AM").Rows(0)("BIN") = ""
            ' This is read after the test-mode block, so in test mode with a listed Konstellation
            ' ending "0" whose second character is "0", TINok sees the test number.
            Dim AnmelderTIN As String = CString(ds.Tables("AM").Rows(0)("AnmelderTIN"))
            Dim StringBestimmungsland As String = CString(ds.Tables("AM").Rows(0)("Bestimmungsland"))
            Dim StringAnmelderNiederlassung As String = CString(ds.Tables("AM").Rows(0)("AnmelderNiederlassung"))
            ' Destination "TR" forces Anmeldeart Ausfuhr to "EU", whatever the file carried.
            If StringBestimmungsland = "TR" Then
                ds.Tables("AM").Rows(0)("Anmeldeart Ausfuhr") = "EU"
            End If
            ' These columns are added only when absent, so this step works whether or not the
            ' incoming XML had them. Later steps write EmpfaengerIdentifikationsart and
            ' EndverwenderIdentifikationsart into row 0, and that would fail without the column.
            If Not ds.Tables("AM").Columns.Contains("AnmelderIdentifikationsart") Then ds.Tables("AM").Columns.Add("AnmelderIdentifikationsart")
            If Not ds.Tables("AM").Columns.Contains("AusfuehrerIdentifikationsart") Then ds.Tables("AM").Columns.Add("AusfuehrerIdentifikationsart")
            If Not ds.Tables("AM").Columns.Contains("SubunternehmerIdentifikationsart") Then ds.Tables("AM").Columns.Add("SubunternehmerIdentifikationsart")
            If Not ds.Tables("AM").Columns.Contains("AnmeldervertreterIdentifikationsart") Then ds.Tables("AM").Columns.Add("AnmeldervertreterIdentifikationsart")
            If Not ds.Tables("AM").Columns.Contains("EmpfaengerIdentifikationsart") Then ds.Tables("AM").Columns.Add("EmpfaengerIdentifikationsart")
            If Not ds.Tables("AM").Columns.Contains("EndverwenderIdentifikationsart") Then ds.Tables("AM").Columns.Add("EndverwenderIdentifikationsart")
            If Not ds.Tables("AM").Columns.Contains("EndverwenderNiederlassung") Then ds.Tables("AM").Columns.Add("EndverwenderNiederlassung")
            ' When TINok accepts the declarant's TIN, the declarant's name and address fields are
            ' set to empty strings (not DBNull).
            If TINok(AnmelderTIN) Then
                ds.Tables("AM").Rows(0)("AnmelderOrt") = ""
                ds.Tables("AM").Rows(0)("AnmelderLand") = ""
                ds.Tables("AM").Rows(0)("AnmelderPLZ") = ""
                ds.Tables("AM").Rows(0)("AnmelderStrasse") = ""
                ds.Tables("AM").Rows(0)("AnmelderName") = ""
            End If
            Dim BAusfuehrerTeilnehmer As Boolean
            Dim BAnmeldevertreter1Teilnehmer As Boolean
            Dim BAnmeldevertreter2Teilnehmer As Boolean
            ' Konstellation positions 0, 1 and 2 flag the exporter, the first representative and
            ' the subcontractor; the declarant is always passed True. Example: "1010" gives True,
            ' False, True. A value shorter than three characters makes Substring throw, which is
            ' logged and rethrown.
            BAusfuehrerTeilnehmer = (KonstellationSum.Substring(0, 1) = "1")
            BAnmeldevertreter1Teilnehmer = (KonstellationSum.Substring(1, 1) = "1")
            BAnmeldevertreter2Teilnehmer = (KonstellationSum.Substring(2, 1) = "1")
            CheckTeilnehmer(ds, "Anmelder", True)
            CheckTeilnehmer(ds, "Ausfuehrer", BAusfuehrerTeilnehmer)
            CheckTeilnehmer(ds, "Anmeldervertreter", BAnmeldevertreter1Teilnehmer)
            CheckTeilnehmer(ds, "Subunternehmer", BAnmeldevertreter2Teilnehmer)
            ' For each position, its W(2006) value is put unquoted into a filter on W(2065), and
            ' the matching termination rows are counted. Example: a position with id 7, two ZL
            ' rows and no AVUV rows stores 2 and 0. The position-level Adressaten-Konstellation is
            ' always cleared.
            For i As Integer = 0 To ds.Tables("AMPositionen").Rows.Count - 1
                Dim L_SatzID As String = CString(ds.Tables("AMPositionen").Rows(i)(W(2006)))
                Dim dtTempDatB As DataRow() = ds.Tables("AMPositionenBeendigungZL").Select(W(2065) & " = " & L_SatzID)
                Dim dtTempDatC As DataRow() = ds.Tables("AMPositionenBeendigungAVUV").Select(W(2065) & " = " & L_SatzID)
                ds.Tables("AMPositionen").Rows(i)("AnzPosBeendigungZL") = dtTempDatB.Length
                ds.Tables("AMPositionen").Rows(i)("AnzPosBeendigungAVUV") = dtTempDatC.Length
                ds.Tables("AMPositionen").Rows(i)("Ware Adressaten-Konstellation") = DBNull.Value
            Next
            SetzeGesamtSummen(ds)
            ' The container flag is derived again here, after SetzeGesamtSummen, from the same
            ' container row count as before.
            If ds.Tables("AMPositionenContainer").Rows.Count > 0 Then
                ds.Tables("AM").Rows(0)("Container") = 1
            Else
                ds.Tables("AM").Rows(0)("Container") = 0
            End If
            ' An empty value is stored as 0 and leaves iadresskonst at 0; otherwise the text is
            ' converted. iadresskonst is not updated by the rewrite to 2 below, so the end-user
            ' branch sees the original value. Example: empty value with destination "US" gives
            ' column 0, then 2, but iadresskonst 0, so the end-user fields are cleared.
            Dim StringAdressaten_Konstellation As String = CString(ds.Tables("AM").Rows(0)("Adressaten-Konstellation"))
            Dim iadresskonst As Integer = 0
            If StringAdressaten_Konstellation = "" Then
                ds.Tables("AM").Rows(0)("Adressaten-Konstellation") = 0
            Else
                iadresskonst = CInteger(StringAdressaten_Konstellation)
            End If
            Dim StringBestimmungslandDat As String = CString(ds.Tables("AM").Rows(0)("Bestimmungsland"))
            If StringBestimmungslandDat <> "IR" Then
                ' For every destination except "IR", a value that reads as "0" is replaced by 2.
                If CString(ds.Tables("AM").Rows(0)("Adressaten-Konstellation")) = "0" Then
                    ds.Tables("AM").Rows(0)("Adressaten-Konstellation") = 2
                End If
            End If
            Dim StringEmpfaengerName As String = CString(ds.Tables("AM").Rows(0)("EmpfaengerName"))
            Dim StringEmpfaengerOrt As String = CString(ds.Tables("AM").Rows(0)("EmpfaengerOrt"))
            ' The consignee gets identification type 0 only when both name and place are filled;
            ' one or both missing gives 2.
            If StringEmpfaengerName <> "" And StringEmpfaengerOrt <> "" Then
                ds.Tables("AM").Rows(0)("EmpfaengerIdentifikationsart") = 0
            Else
                ds.Tables("AM").Rows(0)("EmpfaengerIdentifikationsart") = 2
            End If
            ' When AllePosAusgefuellt returns True, this block overrides the choice above and
            ' nulls every consignee field together with Adressaten-Konstellation.
            If AllePosAusgefuellt(ds) Then
                ds.Tables("AM").Rows(0)("EmpfaengerIdentifikationsart") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerNiederlassung") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerTIN") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerName") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerStrasse") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerOrt") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerPLZ") = DBNull.Value
                ds.Tables("AM").Rows(0)("EmpfaengerLand") = DBNull.Value
                ds.Tables("AM").Rows(0)("Adressaten-Konstellation") = DBNull.Value
            End If
            ' Only an original Adressaten-Konstellation of 1 keeps end-user data. Type 2 is used
            ' only when name and place are both empty, so one filled field already gives 0, unlike
            ' the consignee rule. Any other value nulls all end-user fields.
            If iadresskonst = 1 Then
                Dim NameEndv As String = CString(ds.Tables("AM").Rows(0)("EndverwenderName"))
                Dim OrtEndv As String = CString(ds.Tables("AM").Rows(0)("EndverwenderOrt"))
                If NameEndv = "" And OrtEndv = "" Then
                    ds.Tables("AM").Rows(0)("EndverwenderIdentifikationsart") = 2
                Else
                    ds.Tables("AM").Rows(0)("EndverwenderIdentifikationsart") = 0
                End If
            Else
                ds.Tables("AM").Rows(0)("EndverwenderIdentifikationsart") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderNiederlassung") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderTIN") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderName") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderStrasse") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderOrt") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderPLZ") = DBNull.Value
                ds.Tables("AM").Rows(0)("EndverwenderLand") = DBNull.Value
            End If
            Dim AnmeldeartUeberfuehrung As String = CString(ds.Tables("AM").Rows(0)("Anmeldeart Ueberfuehrung"))
            Dim AnmeldeartVerf As String = CString(ds.Tables("AM").Rows(0)("Anmeldeart Verfahren"))
            Dim AnmeldeartAusfuhr As String = CString(ds.Tables("AM").Rows(0)("Anmeldeart Ausfuhr"))
            ' The presentation start and end times are kept only when MitGestellung accepts this
            ' pair of procedure and transfer kinds.
            If Not MitGestellung(AnmeldeartVerf, AnmeldeartUeberfuehrung) Then
                ds.Tables("AM").Rows(0)("Gestellung Anfang") = DBNull.Value
                ds.Tables("AM").Rows(0)("Gestellung Ende") = DBNull.Value
            End If
            ' For a subsequent declaration the exit office moves into AusgangszollstelleTats and
            ' then the original field is nulled; the copy must come first or the value is lost.
            ' Otherwise the exit and relevant dates are cleared.
            If IstNachtraeglicheAnmeldung(AnmeldeartVerf) Then
                ds.Tables("AM").Rows(0)("AusgangszollstelleTats") = ds.Tables("AM").Rows(0)("Ausgangszollstelle")
                ds.Tables("AM").Rows(0)("Ausgangszollstelle") = DBNull.Value
            Else
                ds.Tables("AM").Rows(0)("Datum Ausgang") = DBNull.Value
                ds.Tables("AM").Rows(0)("Datum Massgeblich") = DBNull.Value
            End If
            ' Commits all edits, so every row reads as Unchanged with the edited values as both
            ' its current and original versions.
            ds.AcceptChanges()
        Catch ex As Exception
            ' The error is logged here and rethrown unchanged; the per-file catch in
            ' AES_SendDataToPartner logs it again and skips the file.
            File_WriteAppend(ProtPath, "Fehler: AESdsEdit_EXP_DAT....." & ex.Message, True)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the "-FIRMENNUMMER-" placeholder in each of the nine configured server paths with
    ''' the company number and creates each directory.
    ''' </summary>
    Private Sub MakeAllDirectories(ByVal Firmennummer As String, ByVal opt As Type_OptsServerTasks)
        Dir_Make(opt.PathABDServer.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathAVMServer.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathFollowUpServer.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathFehlermeldungServer.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathLogbuchServer.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathStatusmeldungServer.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathXMLOut_Save.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathReceive_Save.Replace("-FIRMENNUMMER-", Firmennummer))
        Dir_Make(opt.PathSaveStornoServer.Replace("-FIRMENNUMMER-", Firmennummer))
    End Sub

    ''' <summary>
    ''' Returns sRet, which is only ever filled by the AES_SentToPartner calls it is handed to;
    ''' Verarbeitet collects the files handled by the save helpers across the whole run.
    ''' </summary>
    Public Function AES_SendDataToPartner(ByVal conn As Type_Conn, ByVal Partner As String, ByVal TblName As String, ByVal dtConf() As DataSet, ByVal Pattern As String, ByVal opt As Type_OptsServerTasks, ByVal ProtPath As String, ByVal TestMode As Boolean, ByVal AutomatischSenden As Boolean, ByRef Verarbeitet As List(Of String)) As List(Of String)
        Dim FileName As String
        Dim lstFiles As List(Of String)
        Dim sRet As New List(Of String)
        ' Files are taken in ascending alphabetical order, so the order of processing is fixed for
        ' a given folder listing.
        lstFiles = Dir_GetFileNames(opt.PathXMLOut, Pattern, SORTMODE.ALPHABETICALASC)
        ' s first holds the summary line; inside the loop it is reused as the numbered label
        ' written after each file is handled.
        Dim s As String = "Senden von " & lstFiles.Count.ToString & " Dateien ............................................................."
        Console.WriteLine(s)
        If lstFiles.Count > 0 Then
            File_WriteAppend(ProtPath, s, True)
        End If
        For i As Integer = 0 To lstFiles.Count - 1
            s = (i + 1).ToString & ") " & lstFiles(i)
            FileName = lstFiles(CInteger(i))
            Dim ds As New DataSet
            Try
                ' The timestamp starts at 0 for every file and is passed to the save, send,
                ' timestamp and file-move calls.
                Dim iFileTimestamp As Integer = 0
                ds.ReadXml(FileName, XmlReadMode.Auto)
                Dim NeueNachricht As AES_MSG = AES_GetMsgType(ds)
                Dim Firmennummer As String = ""
                ' A file without an AM row throws here; the catch below skips it without moving
                ' it, so it stays in the outgoing folder for the next run.
                Dim LL_VorgangsnummerStr As String = CString(ds.Tables("AM").Rows(0)(W(2006)))
                If NeueNachricht = AES_MSG.EXP_DAT Then
                    ' A declaration with no AnmelderNiederlassung column is stored with status
                    ' "02" and gets plausibility message 1000. The file is copied to the error
                    ' folder under a timestamped name, and the original is deleted only when
                    ' File_Copy returns "ok". The file is then skipped.
                    If Not ds.Tables("AM").Columns.Contains("AnmelderNiederlassung") Then
                        Dim LL_LastInsertID As Long = AES_SaveAM_TIA(conn, ds, TblName, NeueNachricht, iFileTimestamp, 0, "02", 0, 0, False, False, ProtPath)
                        AES_ResetPlausi(conn, TblName, LL_VorgangsnummerStr, ProtPath)
                        AES_SavePlausi(conn, TblName, LL_VorgangsnummerStr, "1000", "Falsche Programmversion. Bitte spielen Sie den aktuellen Patch ein.", "", ProtPath)
                        Dim ZielDatei As String = Path.Combine(opt.PathXMLErr, "FehlerVersion_" & DateTime_ToString2(Now()))
                        If File_Copy(FileName, ZielDatei, True) = "ok" Then
                            File_Delete(FileName)
                            Protokoll_File(FileName, False)
                        End If
                        Continue For
                    End If
                End If
                ' For declarations and entries, the company number comes from W(2058). Directories
                ' are created before the length check, so they exist even for a number that is
                ' then rejected. Anything but exactly five characters, e.g. "1234", sends the file
                ' to the error folder and skips it.
                Select Case NeueNachricht
                    Case AES_MSG.EXP_DAT, AES_MSG.EXP_ENT
                        Firmennummer = CString(ds.Tables("AM").Rows(0)(W(2058)))
                        ' ---------------------------------------------------------------
                        ' Verzeichnisse anlegen, falls nicht vorhanden.
                        ' ---------------------------------------------------------------
                        MakeAllDirectories(Firmennummer, opt)
                        If Firmennummer.Length <> 5 Then
                            AES_SaveNotSentFile(lstFiles(CInteger(i)), opt.PathXMLErr, True, ProtPath, Verarbeitet)
                            Protokoll_Files(Verarbeitet, False)
                            Continue For
                        End If
                End Select

                ' The Autoversand column is added unconditionally and set to 1 or 0 from
                ' AutomatischSenden.
                ds.Tables("AM").Columns.Add("Autoversand")
                If AutomatischSenden Then
                    ds.Tables("AM").Rows(0)("Autoversand") = 1
                Else
                    ds.Tables("AM").Rows(0)("Autoversand") = 0
                End If
                Dim Sent As Boolean = False
                ' AES_ResetPlausi runs for every file that reaches this point, before the
                ' type-specific edit and send.
                AES_ResetPlausi(conn, TblName, LL_VorgangsnummerStr, ProtPath)
                Select Case NeueNachricht
                    Case AES_MSG.EXP_EXT
                        ' For EXP_EXT and EXP_CAN the edit call returns the company number. When
                        ' lngMRN is below 200000 afterwards, the file is neither sent nor moved
                        ' and stays in the outgoing folder.
                        Dim lngMRN As Long = 0
                        Dim strMRN As String = ""
                        Firmennummer = AESdsEdit_EXP_EXT(conn, TblName, LL_VorgangsnummerStr, ds, lngMRN, strMRN)
                        If lngMRN < 200000 Then Continue For
                        Sent = AES_SentToPartner(Partner, NeueNachricht, LL_VorgangsnummerStr, ds, dtConf, lngMRN, iFileTimestamp, opt, sRet)

                    Case AES_MSG.EXP_CAN
                        Dim lngMRN As Long = 0
                        Dim strMRN As String = ""
                        Firmennummer = AESdsEdit_EXP_CAN(conn, TblName, LL_VorgangsnummerStr, ds, lngMRN, strMRN)
                        If lngMRN < 200000 Then Continue For
                        Sent = AES_SentToPartner(Partner, NeueNachricht, LL_VorgangsnummerStr, ds, dtConf, lngMRN, iFileTimestamp, opt, sRet)

                    ' Declarations are normalized first, then saved with status "00"; the returned
                    ' insert id is what AES_SentToPartner receives, whereas the extension and
                    ' cancellation cases pass lngMRN.
                    Case AES_MSG.EXP_DAT
                        AESdsEdit_EXP_DAT(ds, TestMode, ProtPath)
                        ' Datei annehmen und Statusmeldung erzeugen und versenden
                        Dim LL_LastInsertID As Long = AES_SaveAM_TIA(conn, ds, TblName, NeueNachricht, iFileTimestamp, 0, "00", 0, 0, False, False, ProtPath)
                        Sent = AES_SentToPartner(Partner, NeueNachricht, LL_VorgangsnummerStr, ds, dtConf, LL_LastInsertID, iFileTimestamp, opt, sRet)

                    Case AES_MSG.EXP_ENT
                        AESdsEdit_EXP_ENT(ds, AutomatischSenden)
                        Dim LL_LastInsertID As Long = AES_SaveAM_TIA(conn, ds, TblName, NeueNachricht, iFileTimestamp, 0, "00", 0, 0, False, False, ProtPath)
                        Sent = AES_SentToPartner(Partner, NeueNachricht, LL_VorgangsnummerStr, ds, dtConf, LL_LastInsertID, iFileTimestamp, opt, sRet)

                End Select
                ' Only after a successful send is a synthetic status written: customs status 0
                ' with the MRN from AM for declarations and entries, and 7 with an empty MRN for
                ' cancellations. All six JA processing states are set to 0. EXP_EXT writes no
                ' status and no log line here.
                Select Case NeueNachricht
                    Case AES_MSG.EXP_DAT, AES_MSG.EXP_ENT
                        If Sent Then
                            Dim sm As New Type_TIA_Statusmeldungen
                            sm.Abholzeit = Now
                            sm.Details = New List(Of Type_TIA_Statusmeldung)
                            Dim smd As New Type_TIA_Statusmeldung
                            smd.VO01_REFNR_VORSYSTEM = LL_VorgangsnummerStr
                            smd.VO01_ZOLLSTATUS = CInteger("00")
                            smd.VO01_MRN = CString(ds.Tables("AM").Rows(0)("MRN"))
                            smd.EX07_CREATE_DATE = Now
                            smd.FileTimeStamp = MakeTimeStamp(Now, iFileTimestamp)
                            smd.JA10_BEARB_STATUS = 0
                            smd.JA17_BEARB_STATUS = 0
                            smd.JA20_BEARB_STATUS = 0
                            smd.JA25_BEARB_STATUS = 0
                            smd.JA28_BEARB_STATUS = 0
                            smd.JA30_BEARB_STATUS = 0
                            sm.Details.Add(smd)
                            AES_SaveStates(conn, sm, TblName, ProtPath, NeueNachricht, True)
                        End If
                        Console.WriteLine(s)
                        File_WriteAppend(ProtPath, s, True)
                    Case AES_MSG.EXP_CAN
                        If Sent Then
                            Dim sm As New Type_TIA_Statusmeldungen
                            sm.Abholzeit = Now
                            sm.Details = New List(Of Type_TIA_Statusmeldung)
                            Dim smd As New Type_TIA_Statusmeldung
                            smd.VO01_REFNR_VORSYSTEM = LL_VorgangsnummerStr
                            smd.VO01_ZOLLSTATUS = CInteger("07")
                            smd.VO01_MRN = ""
                            smd.EX07_CREATE_DATE = Now
                            smd.FileTimeStamp = MakeTimeStamp(Now, iFileTimestamp)
                            smd.JA10_BEARB_STATUS = 0
                            smd.JA17_BEARB_STATUS = 0
                            smd.JA20_BEARB_STATUS = 0
                            smd.JA25_BEARB_STATUS = 0
                            smd.JA28_BEARB_STATUS = 0
                            smd.JA30_BEARB_STATUS = 0
                            sm.Details.Add(smd)
                            AES_SaveStates(conn, sm, TblName, ProtPath, NeueNachricht, True)
                        End If
                        ' The cancellation record is saved whether or not Sent is True.
                        AES_SaveAMStorno_TIA(conn, ds, TblName)
                        Console.WriteLine(s)
                        File_WriteAppend(ProtPath, s, True)
                End Select

                ' Every file that got past all Continue For checks is moved to the save folder and
                ' registered, whether or not Sent is True.
                AES_SaveSentFile(lstFiles(CInteger(i)), opt.PathXMLOut_Save, True, ProtPath, Firmennummer, iFileTimestamp, Verarbeitet)
                Protokoll_Files(Verarbeitet, True)

            Catch ex As Exception
                ' Any exception for one file is logged with the file name, and the loop goes on;
                ' the file is not moved, so it is picked up again next run.
                Dim str As String = "Senden: Fehler ..................................................................." & lstFiles(i) & "..." & ex.Message
                Console.WriteLine(str)
                File_WriteAppend(ProtPath, str, True)
                Continue For
            End Try
        Next
        Console.WriteLine("Senden: Ende ...................................................................")
        Return sRet
    End Function

    ''' <summary>
    ''' Selects every row with Zollstatus '40i' and Vorgangsnummer above 200000. For each, it
    ''' creates a per-company follow-up folder and copies one fixed PDF into it as
    ''' MRN_Nachverfolgung.PDF.
    ''' </summary>
    Public Sub AES_SonderDienst2(ByVal ProtPath As String)
        Dim conn As New Type_Conn
        Using conncm As Common.DbConnection = DB_Open(0, glb_Server, conn)
            Dim dt As DataTable = Table_Select(conn, "SELECT MRN, Firmennummer From ASP_AES_TIA WHERE Zollstatus = '40i' AND Vorgangsnummer > 200000")
            For i As Integer = 0 To dt.Rows.Count - 1
                Dim MRN As String = CString(dt.Rows(i)("MRN"))
                Dim Firmennummer As String = CString(dt.Rows(i)("Firmennummer"))
                Dim FName As String = "D:\sybeLix\AES\" & Firmennummer & "\Nachverfolgung"
                Dir_Make(FName)
                FileCopy("D:\sybeLix\AES\FollowUp.PDF", Path.Combine(FName, MRN & "_Nachverfolgung.PDF"))
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Gathers status files named STATUSMELDUNG*.* under the base folder that contain the search
    ''' text. Each file is parsed into one shared Statusmeldungen list. A single connection is then
    ''' opened and the whole list is saved as EXP_DAT states with the last flag False.
    ''' </summary>
    Public Sub AES_SonderDienst1(ByVal ProtPath As String)
        Dim conn As New Type_Conn
        File_WriteAppend(ProtPath, "Sonderdienst starten ..........................", True)
        Dim sPathFrom As String = "D:\sybeLix\AES"
        Dim fileTypes As String() = {sPathFrom}
        Dim dsListFiles As DataSet
        dsListFiles = New DataSet()
        Dim sSuchText As String = "Wiedervorlage zur Ausfuhr gefordert"
        Dim statusCat() As String
        ' ReDim with upper bound 0 makes a one-element array holding the single search text.
        ReDim statusCat(0)
        statusCat(0) = sSuchText
        dsListFiles = File_GetNames22(fileTypes, "STATUSMELDUNG*.*", statusCat, ProtPath)
        Dim Statusmeldungen As New Type_TIA_Statusmeldungen
        Statusmeldungen.Details = New List(Of Type_TIA_Statusmeldung)
        File_WriteAppend(ProtPath, "Status ändern ..........................", True)
        ' Column 0 of each result row is passed to GetStatusList as the file to parse; every call
        ' appends to the same Statusmeldungen.Details list, and the per-file Meldung is not kept.
        For i As Integer = 0 To dsListFiles.Tables(0).Rows.Count - 1
            Dim Meldung As String = ""
            GetStatusList(conn, "", Statusmeldungen, CString(dsListFiles.Tables(0).Rows(i)(0)), Meldung)
        Next
        Dim conn2 As New Type_Conn
        Using conncm2 As Common.DbConnection = DB_Open(0, glb_Server, conn2)
            AES_SaveStates(conn2, Statusmeldungen, "ASP_AES_TIA", ProtPath, AES_MSG.EXP_DAT, False)
        End Using
        File_WriteAppend(ProtPath, "Sonderdienst beenden ..........................", True)
    End Sub

End Module
