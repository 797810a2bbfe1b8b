' Takes files delivered by TIA, either XML files or semicolon-separated CSV status files, and
' writes their contents into tables whose names are built from a base table name.
' AES_ReceiveDataXMLFromTIA reads each XML file into a DataSet and picks a handler by file-name
' prefix. On success it looks up the company number for the file's reference number and passes the
' file to AES_SaveReceivedFile. AES_ReceiveDataCSVFromTIA parses each CSV file through
' GetStatusList into one status list, which it returns. After every insert or update, the last
' entry of conn.SQLString is logged as the statement just issued.
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports System.Xml

Partial Public Module COMDataToServer

    ''' <summary>
    ''' Records one plausibility error given directly as parameters, then writes a single status
    ''' message for the same reference through AES_SaveStates.
    ''' </summary>
    Private Function AES_SavePlausi(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String, ByVal ErrCode As String, ByVal ErrBez As String, ByVal FeldName As String, ByVal ProtPath As String) As Boolean

        Dim CommonSatusliste As Type_TIA_Statusmeldungen
        Dim CommonStatus As Type_TIA_Statusmeldung
        Dim Fehlermeldungen() As Type_FldVal = Nothing

        TypeFldVal_Set(Fehlermeldungen, W(2065), ID)
        ' The field named by W(2006) gets no value but W(7001) as a fourth argument; every error
        ' insert in this module uses this same pair.
        TypeFldVal_Set(Fehlermeldungen, W(2006), Nothing, W(7001))
        TypeFldVal_Set(Fehlermeldungen, "ErrCode", ErrCode)
        TypeFldVal_Set(Fehlermeldungen, "ErrBez", ErrBez)
        ' The reference number is stored empty here; the DataSet overload fills it per error row.
        TypeFldVal_Set(Fehlermeldungen, "Referenznummer", "")
        TypeFldVal_Set(Fehlermeldungen, "Zeitpunkt", Now, W(7006))
        TypeFldVal_Set(Fehlermeldungen, "Feldname", FeldName)
        ' Uses the current time as TimeStamp, whereas the DataSet overload uses the timestamp
        ' taken from the received file's name.
        TypeFldVal_Set(Fehlermeldungen, "TimeStamp", DateTime_ToString2(Now))
        ' The target table is the base name plus the suffix Fehlermeldungen, so TblName "AES_"
        ' gives "AES_Fehlermeldungen".
        Table_RecInsert(conn, TblName & "Fehlermeldungen", Fehlermeldungen, True, False, Nothing)
        ' Count - 1 indexes the newest entry, so conn.SQLString must not be empty at this point or
        ' the index -1 throws.
        Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))

        '--------- Statusmeldung
        CommonSatusliste = New Type_TIA_Statusmeldungen
        ' The list holds exactly one entry, built below with a fixed customs status and all six
        ' processing states set to zero.
        CommonSatusliste.Abholzeit = Now
        CommonSatusliste.Details = New System.Collections.Generic.List(Of Type_TIA_Statusmeldung)
        CommonStatus = New Type_TIA_Statusmeldung
        CommonStatus.VO01_REFNR_VORSYSTEM = ID
        CommonStatus.VO01_ZOLLSTATUS = CInteger("02")
        CommonStatus.VO01_MRN = ""
        CommonStatus.EX07_CREATE_DATE = Now
        ' FileTimeStamp is generated from the current time here, not from a received file.
        CommonStatus.FileTimeStamp = MakeTimeStamp(Now, 0)
        CommonStatus.JA10_BEARB_STATUS = 0
        CommonStatus.JA17_BEARB_STATUS = 0
        CommonStatus.JA20_BEARB_STATUS = 0
        CommonStatus.JA25_BEARB_STATUS = 0
        CommonStatus.JA28_BEARB_STATUS = 0
        CommonStatus.JA30_BEARB_STATUS = 0
        CommonSatusliste.Details.Add(CommonStatus)
        ' Routes the synthetic status through the same AES_SaveStates path used for received
        ' status messages, as message type EXP_DAT.
        AES_SaveStates(conn, CommonSatusliste, TblName, ProtPath, AES_MSG.EXP_DAT, True)

        ' There is no failure path; problems in the insert surface only as exceptions.
        Return True
    End Function

    ''' <summary>
    ''' Stores all rows of the PLAUSI_FEHLER table of a received file under the reference number of
    ''' the file's first table. It then adds one status message, built the same way as in the
    ''' parameter overload.
    ''' </summary>
    Private Function AES_SavePlausi(ByVal conn As Type_Conn, ByVal ds As DataSet, ByVal TblName As String, ByVal TimeStamp As String, ByVal ProtPath As String) As Boolean

        Dim ID As String
        Dim FehlerListe() As Type_FldVal
        Dim CommonSatusliste As Type_TIA_Statusmeldungen
        Dim CommonStatus As Type_TIA_Statusmeldung
        Dim i As Integer

        ' Assumes the first table has at least one row with a Referenznummer column; otherwise the
        ' exception is caught and logged as Fehler 3 by AES_ReceiveDataXMLFromTIA.
        ID = CString(ds.Tables(0).Rows(0).Item("Referenznummer"))


        ' If the DataSet has no table named PLAUSI_FEHLER, Tables returns Nothing and reading Rows
        ' throws.
        If ds.Tables("PLAUSI_FEHLER").Rows.Count > 0 Then
            ' AES_ResetPlausi runs only when there are new errors, and always before the first
            ' insert for this ID.
            AES_ResetPlausi(conn, TblName, ID, ProtPath)
            File_WriteAppend(ProtPath, "Speichern von " & ds.Tables("PLAUSI_FEHLER").Rows.Count.ToString & " Fehlermeldungen (" & ID & ")", True)
        Else
            ' A file with no error rows still counts as success, so the caller moves it on without
            ' writing anything.
            Return True
        End If

        '--------- Schlüsselfelder --------------
        For i = 0 To ds.Tables("PLAUSI_FEHLER").Rows.Count - 1
            ' Starts each row from an empty field list so that each insert carries only this row's
            ' values.
            FehlerListe = Nothing
            TypeFldVal_Set(FehlerListe, W(2065), ID)
            TypeFldVal_Set(FehlerListe, W(2006), Nothing, W(7001))
            TypeFldVal_Set(FehlerListe, "ErrCode", CString(ds.Tables("PLAUSI_FEHLER").Rows(i).Item("ErrCode")))
            TypeFldVal_Set(FehlerListe, "ErrBez", CString(ds.Tables("PLAUSI_FEHLER").Rows(i).Item("ErrBez")))
            TypeFldVal_Set(FehlerListe, "Referenznummer", CString(ds.Tables("PLAUSI_FEHLER").Rows(i).Item("Referenznummer")))
            ' CDate throws if Erstellt_am is DBNull or unparsable, which aborts the remaining rows
            ' of the file.
            TypeFldVal_Set(FehlerListe, "Zeitpunkt", CDate(ds.Tables("PLAUSI_FEHLER").Rows(i).Item("Erstellt_am")), W(7006))
            TypeFldVal_Set(FehlerListe, "Feldname", CString(ds.Tables("PLAUSI_FEHLER").Rows(i).Item("Field")))
            ' All rows of one file share the timestamp the caller derived from the file name.
            TypeFldVal_Set(FehlerListe, "TimeStamp", TimeStamp)
            Table_RecInsert(conn, TblName & "Fehlermeldungen", FehlerListe, True, False, Nothing)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        Next

        '--------- Statusmeldung
        CommonSatusliste = New Type_TIA_Statusmeldungen
        CommonSatusliste.Abholzeit = Now
        CommonSatusliste.Details = New System.Collections.Generic.List(Of Type_TIA_Statusmeldung)
        CommonStatus = New Type_TIA_Statusmeldung
        CommonStatus.VO01_REFNR_VORSYSTEM = ID
        CommonStatus.VO01_ZOLLSTATUS = CInteger("02")
        CommonStatus.VO01_MRN = ""
        CommonStatus.EX07_CREATE_DATE = Now
        CommonStatus.FileTimeStamp = MakeTimeStamp(Now, 0)
        CommonStatus.JA10_BEARB_STATUS = 0
        CommonStatus.JA17_BEARB_STATUS = 0
        CommonStatus.JA20_BEARB_STATUS = 0
        CommonStatus.JA25_BEARB_STATUS = 0
        CommonStatus.JA28_BEARB_STATUS = 0
        CommonStatus.JA30_BEARB_STATUS = 0
        CommonSatusliste.Details.Add(CommonStatus)
        AES_SaveStates(conn, CommonSatusliste, TblName, ProtPath, AES_MSG.EXP_DAT, True)

        Return True

    End Function

    ''' <summary>
    ''' Updates the existing record whose W(2006) field equals the file's reference number. It first
    ''' stores the optional error list as one string, then applies each status header row.
    ''' </summary>
    Private Function AES_SaveExpSta(ByVal conn As Type_Conn, ByVal ds As DataSet, ByVal TblName As String, ByVal TimeStamp As String) As Boolean

        Dim i As Integer
        Dim ID As String
        Dim Feld As String
        Dim FehlerListen As String
        Dim Felder() As Type_FldVal
        Dim Where() As Type_FldVal = Nothing

        '--------- Referenznummer --------------
        ID = CString(ds.Tables(0).Rows(0).Item("Referenznummer"))
        TypeFldVal_Set(Where, W(2006), ID)
        ' Returns False before any write when no record exists; the caller then logs Fehler 2.
        If Table_GetRecCount(conn, TblName, Where) = 0 Then Return False

        '--------- Fehlerlisten ----------------
        FehlerListen = ""
        ' The error table is optional; without it EXP_STA_FEHLERLIST is left untouched.
        If ds.Tables.Contains("EXP_STA_FEHLER") Then
            For i = 0 To ds.Tables("EXP_STA_FEHLER").Rows.Count - 1
                ' Builds rows from their first three columns by position, as "a|b|c" joined by
                ' "^"; two rows (E1,F1,T1) and (E2,F2,T2) give "E1|F1|T1^E2|F2|T2".
                If FehlerListen <> "" Then FehlerListen = FehlerListen & "^"
                Feld = CString(ds.Tables("EXP_STA_FEHLER").Rows(i).Item(0)) & "|" & CString(ds.Tables("EXP_STA_FEHLER").Rows(i).Item(1)) & "|" & CString(ds.Tables("EXP_STA_FEHLER").Rows(i).Item(2))
                FehlerListen = FehlerListen & Feld
            Next
            Felder = Nothing
            ' A present but empty EXP_STA_FEHLER table writes an empty string.
            TypeFldVal_Set(Felder, "EXP_STA_FEHLERLIST", FehlerListen)
            Table_RecUpdate(conn, TblName, Felder, Where)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        End If

        '--------- Statusliste -----------------
        For i = 0 To ds.Tables("EXP_STA_KOPF").Rows.Count - 1
            Dim STA_KOPF_RZ27_DTM_ZP_ENTGEGENNAHME As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ENTGEGENNAHME"))
            Dim STA_KOPF_RZ27_DTM_ZP_ENT_ANNAHME As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ENT_ANNAHME"))
            Dim STA_KOPF_RZ27_DTM_ZP_VORANKUEND As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_VORANKUEND"))
            Dim STA_KOPF_RZ27_DTM_ZP_ENT_UEBERL As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ENT_UEBERL"))
            Dim STA_KOPF_RZ27_DTM_ZP_ABLEHNUNG As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ABLEHNUNG"))
            Dim STA_KOPF_RZ27_DTM_ZP_BEG_WEITERV As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_BEG_WEITERV"))
            Dim STA_KOPF_RZ27_DTM_ZP_ANF_VERPACK As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ANF_VERPACK"))
            Dim STA_KOPF_RZ27_DTM_ZP_ENDE_VERPACK As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ENDE_VERPACK"))
            Dim STA_KOPF_RZ27_DTM_ZP_STORNO As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_STORNO"))
            Dim STA_KOPF_RZ27_DTM_ZP_ERLEDIGUNG As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_DTM_ZP_ERLEDIGUNG"))
            Dim STA_KOPF_RZ27_GRUND As String = CString(ds.Tables("EXP_STA_KOPF").Rows(i).Item("RZ27_GRUND"))

            ' Only non-empty values are added to Werte; if all eleven are empty, Werte stays
            ' Nothing and is still passed to Table_RecUpdate.
            Dim Werte() As Type_FldVal = Nothing
            ' A non-empty string that CDate cannot parse throws and ends processing of the file.
            If STA_KOPF_RZ27_DTM_ZP_ENTGEGENNAHME <> "" Then TypeFldVal_Set(Werte, "ZP_ENTGEGENNAHME", CDate(STA_KOPF_RZ27_DTM_ZP_ENTGEGENNAHME), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_ENT_ANNAHME <> "" Then TypeFldVal_Set(Werte, "ZP_ENT_ANNAHME", CDate(STA_KOPF_RZ27_DTM_ZP_ENT_ANNAHME), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_VORANKUEND <> "" Then TypeFldVal_Set(Werte, "ZP_VORANKUEND", CDate(STA_KOPF_RZ27_DTM_ZP_VORANKUEND), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_ENT_UEBERL <> "" Then TypeFldVal_Set(Werte, "ZP_ENT_UEBERL", CDate(STA_KOPF_RZ27_DTM_ZP_ENT_UEBERL), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_ABLEHNUNG <> "" Then TypeFldVal_Set(Werte, "ZP_ABLEHNUNG", CDate(STA_KOPF_RZ27_DTM_ZP_ABLEHNUNG), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_BEG_WEITERV <> "" Then TypeFldVal_Set(Werte, "ZP_BEG_WEITERV", CDate(STA_KOPF_RZ27_DTM_ZP_BEG_WEITERV), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_ANF_VERPACK <> "" Then TypeFldVal_Set(Werte, "ZP_ANF_VERPACK", CDate(STA_KOPF_RZ27_DTM_ZP_ANF_VERPACK), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_ENDE_VERPACK <> "" Then TypeFldVal_Set(Werte, "ZP_ENDE_VERPACK", CDate(STA_KOPF_RZ27_DTM_ZP_ENDE_VERPACK), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_STORNO <> "" Then TypeFldVal_Set(Werte, "ZP_STORNO", CDate(STA_KOPF_RZ27_DTM_ZP_STORNO), W(7006))
            If STA_KOPF_RZ27_DTM_ZP_ERLEDIGUNG <> "" Then TypeFldVal_Set(Werte, "ZP_ERLEDIGUNG", CDate(STA_KOPF_RZ27_DTM_ZP_ERLEDIGUNG), W(7006))
            ' The reason is stored as text, unconverted, in GRUND_ABLEHNUNG.
            If STA_KOPF_RZ27_GRUND <> "" Then TypeFldVal_Set(Werte, "GRUND_ABLEHNUNG", STA_KOPF_RZ27_GRUND)
            ' Every header row updates the same record, so a later row overwrites fields that an
            ' earlier row also set.
            Table_RecUpdate(conn, TblName, Werte, Where)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        Next

        Return True

    End Function

    '''<summary>Sichern der technischen Fehlermeldungen</summary>
    Public Sub AES_SaveTechnischeFehler(ByVal conn As Type_Conn, ByVal Statusmeldungen As Type_TIA_Statusmeldungen, ByVal TblName As String, ByVal ProtPath As String)

        ' Only status entries with VO01_MSGOUT_STATUS "20" produce a row. Each such row goes to
        ' TblName plus FehlermeldungenFachlich with ErrCode fixed to "20".
        Dim Status As Type_TIA_Statusmeldung
        Dim Fehlermeldungen() As Type_FldVal
        Dim ID As String

        For i As Integer = 0 To Statusmeldungen.Details.Count - 1
            Status = Statusmeldungen.Details(i)
            ID = Status.VO01_REFNR_VORSYSTEM
            If Status.VO01_MSGOUT_STATUS = "20" Then
                Fehlermeldungen = Nothing
                TypeFldVal_Set(Fehlermeldungen, W(2065), ID)
                TypeFldVal_Set(Fehlermeldungen, W(2006), Nothing, W(7001))
                TypeFldVal_Set(Fehlermeldungen, "ErrCode", "20")
                TypeFldVal_Set(Fehlermeldungen, "ErrBez", Status.VO01_MSGOUT_STATUS_TXT)
                ' Zeitpunkt is set without the W(7006) argument that the other error inserts pass
                ' with their dates.
                TypeFldVal_Set(Fehlermeldungen, "Zeitpunkt", Status.EX07_CREATE_DATE)
                ' FileTimeStamp from GetStatusList has the form timestamp_line, such as "T_3" for
                ' the third CSV line.
                TypeFldVal_Set(Fehlermeldungen, "TimeStamp", Status.FileTimeStamp)
                Table_RecInsert(conn, TblName & "FehlermeldungenFachlich", Fehlermeldungen, True, False, Nothing)
                Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            End If
        Next

    End Sub

    '''<summary>Sichern von FUB-Dateien</summary>
    Public Sub AES_SaveFub_Ctl(ByVal conn As Type_Conn, ByVal PathName As String, ByVal TblName As String, ByVal Pattern As String)

        ' Handles only files whose names start with EXPFUP or EXPCTL. It has no exception
        ' handling, so one failing file stops the loop, and it does not move the files.
        Dim CommonFiles As List(Of String) = Dir_GetFileNames(PathName, Pattern, SORTMODE.NONE)
        Dim CommonDateiname As String
        Dim CommonDataSet As DataSet
        Dim TimeStamp As String
        Dim Success As Boolean


        If CommonFiles.Count = 0 Then Exit Sub
        For i As Integer = 0 To CommonFiles.Count - 1

            CommonDateiname = ""
            Success = False

            ' Uppercasing makes the prefix test case-insensitive, so a file starting with expfup
            ' still matches.
            CommonDateiname = File_BaseName(CommonFiles(i)).ToUpper

            CommonDataSet = New DataSet
            CommonDataSet.ReadXml(CommonFiles(i), XmlReadMode.Auto)

            ' The timestamp is derived from the file path by AES_GetTimeStamp and handed to the
            ' handler.
            TimeStamp = AES_GetTimeStamp(CommonFiles(i))

            If CommonDateiname.StartsWith("EXPFUP") Then Success = AES_SaveExpFup(conn, CommonDataSet, TblName, TimeStamp)
            If CommonDateiname.StartsWith("EXPCTL") Then Success = AES_SaveExpCtl(conn, CommonDataSet, TblName, TimeStamp)

        Next

    End Sub

    '''<summary>Empfang von XML-Dateien von TIA </summary>
    Public Function AES_ReceiveDataXMLFromTIA(ByVal conn As Type_Conn, ByVal PathName As String, ByVal PathName_Save As String, ByVal TblName As String, ByVal Pattern As String, ByVal ProtPath As String, ByRef Verarbeitet As List(Of String)) As List(Of String)

        ' Returns the files whose handler reported success; every file, successful or not, gets
        ' exactly one log line.
        Dim CommonFiles As List(Of String) = Dir_GetFileNames(PathName, Pattern, SORTMODE.NONE)
        Dim Dateiliste As New List(Of String)
        Dim Protokoll As String = ""
        Dim CommonDateiname As String = ""
        Dim CommonDataSet As DataSet
        Dim Success As Boolean
        Dim TimeStamp As String
        Dim ID As String
        Dim Felder() As Type_FldVal

        ' With no files, the empty directory list is returned, which matches an empty Dateiliste.
        If CommonFiles.Count = 0 Then Return CommonFiles

        For i As Integer = 0 To CommonFiles.Count - 1

            ' Cleared first so that a failure before the name is read logs an empty name.
            CommonDateiname = ""
            Try
                Success = False
                CommonDateiname = File_BaseName(CommonFiles(i)).ToUpper
                ' This success text is logged unless one of the error branches below replaces it.
                Protokoll = "AES_ReceiveDataXMLFromTIA: Verarbeiten von " & CommonDateiname

                CommonDataSet = New DataSet
                CommonDataSet.ReadXml(CommonFiles(i), XmlReadMode.Auto)

                TimeStamp = AES_GetTimeStamp(CommonFiles(i))

                ' The prefixes are tested one after another without ElseIf; none is a prefix of
                ' another, so at most one handler runs. A name matching none leaves Success False
                ' and is logged as Fehler 2.
                If CommonDateiname.StartsWith("E_FEHLER") Then Success = AES_SaveE_Fehler(conn, CommonDataSet, TblName, TimeStamp, ProtPath)
                If CommonDateiname.StartsWith("EXPSTA") Then Success = AES_SaveExpSta(conn, CommonDataSet, TblName, TimeStamp)
                If CommonDateiname.StartsWith("LOGBUCH") Then Success = AES_SaveLogbuch(conn, CommonDataSet, TblName, TimeStamp)
                If CommonDateiname.StartsWith("PLAUSI") Then Success = AES_SavePlausi(conn, CommonDataSet, TblName, TimeStamp, ProtPath)
                If CommonDateiname.StartsWith("EXPFUP") Then Success = AES_SaveExpFup(conn, CommonDataSet, TblName, TimeStamp)
                If CommonDateiname.StartsWith("EXPCTL") Then Success = AES_SaveExpCtl(conn, CommonDataSet, TblName, TimeStamp)

                If Success Then
                    ' The file is listed as processed before the company lookup, so it stays in
                    ' the result even when that lookup fails as Fehler 1.
                    Dateiliste.Add(CommonFiles(i))
                    ' Assumes the first table's first row holds the reference number, as the
                    ' handlers also read it.
                    ID = CString(CommonDataSet.Tables(0).Rows(0).Item("REFERENZNUMMER"))
                    Felder = Nothing
                    TypeFldVal_Set(Felder, W(2006), ID)
                    ' Reads the W(2058) field of the record with this reference number; an empty
                    ' result means the file cannot be assigned.
                    Dim FirmenNr = CString(Table_GetFieldValue(conn, TblName, Felder, W(2058)))
                    If FirmenNr <> "" Then
                        ' Only files with a known company number reach AES_SaveReceivedFile; the
                        ' others remain in the input folder.
                        AES_SaveReceivedFile(CommonFiles(i), PathName_Save, FirmenNr, True, ProtPath, Verarbeitet)
                    Else
                        Protokoll = "Fehler 1 in AES_ReceiveDataXMLFromTIA: " & CommonDateiname & " (Zuordnungsfehler)"
                    End If
                Else
                    Protokoll = "Fehler 2 in AES_ReceiveDataXMLFromTIA: " & CommonDateiname & " (Sichern in Datenbank)"
                End If

            Catch ex As Exception
                ' Catches any exception from reading, handlers or lookup, so one bad file does not
                ' stop the loop.
                Protokoll = "Fehler 3 in AES_ReceiveDataXMLFromTIA: " & CommonDateiname & " (" & ex.Message & ")"
            End Try

            Console.WriteLine(Protokoll)
            File_WriteAppend(ProtPath, Protokoll, True)

        Next

        Return Dateiliste

    End Function

    '''<summary>Lesen einer CSV-Datei </summary>
    Public Sub GetStatusList(ByVal conn As Type_Conn, ByVal TableName As String, ByRef st As Type_TIA_Statusmeldungen, ByVal FileName As String, ByRef FirmenNr As String)

        ' Parses a CSV file into one status entry per line and appends each entry to st.Details,
        ' which the caller must have created. Each line is split on ";" and needs at least 35
        ' fields, indices 0 to 34, or indexing throws. Every field passes through wTIA before
        ' conversion.
        Dim St_List As Type_TIA_Statusmeldung
        Dim li() As String
        Dim TimeStamp As String = AES_GetTimeStamp(FileName)
        Dim CsvStList As List(Of String)
        Dim Where() As Type_FldVal

        '-----------------------------------------------
        ' Status-Saetze lesen
        '-----------------------------------------------
        CsvStList = File_ReadStringList(FileName)
        For i As Integer = 0 To CsvStList.Count - 1
            '----------------- Liste auspacken ----------------
            li = CsvStList(i).Split(";"c)
            St_List = New Type_TIA_Statusmeldung
            St_List.ERROR_ = CInteger(wTIA(li(0)))
            St_List.SD02_FIRMENNR = CString(wTIA(li(1)))
            St_List.VO01_REFNR_VORSYSTEM = CString(wTIA(li(2)))
            ' The company number is looked up only for the first line's reference number, and only
            ' when a table name is given; otherwise FirmenNr keeps the caller's value.
            If i = 0 And TableName <> "" Then
                Where = Nothing
                TypeFldVal_Set(Where, W(2006), St_List.VO01_REFNR_VORSYSTEM)
                FirmenNr = CString(Table_GetFieldValue(conn, TableName, Where, W(2058)))
            End If
            St_List.VO01_BEZUG_NR = CString(wTIA(li(3)))
            St_List.VO01_MRN = CString(wTIA(li(4)))
            St_List.EX07_STATUS_DATE = CDatum(wTIA(li(5)))
            St_List.VO01_MSGIN_STATUS = CInteger(wTIA(li(6)))
            St_List.VO01_MSGIN_STATUS_TXT = CString(wTIA(li(7)))
            St_List.VO01_MSGOUT_STATUS = CString(wTIA(li(8)))
            St_List.VO01_MSGOUT_STATUS_TXT = CString(wTIA(li(9)))
            St_List.VO01_ZOLLSTATUS = CInteger(wTIA(li(10)))
            St_List.VO01_ZOLLSTATUS_TXT = CString(wTIA(li(11)))
            St_List.VO01_ZOLLSTATUS_MELD = CString(wTIA(li(12)))
            St_List.JA10_BEARB_STATUS = CInteger(wTIA(li(13)))
            St_List.JA10_BEARB_STATUS_TXT = CString(wTIA(li(14)))
            St_List.JA10_BEARB_STATUS_MELD = CString(wTIA(li(15)))
            St_List.JA17_BEARB_STATUS = CInteger(wTIA(li(16)))
            St_List.JA17_BEARB_STATUS_TXT = CString(wTIA(li(17)))
            St_List.JA17_BEARB_STATUS_MELD = CString(wTIA(li(18)))
            St_List.JA20_BEARB_STATUS = CInteger(wTIA(li(19)))
            St_List.JA20_BEARB_STATUS_TXT = CString(wTIA(li(20)))
            St_List.JA20_BEARB_STATUS_MELD = CString(wTIA(li(21)))
            St_List.JA25_BEARB_STATUS = CInteger(wTIA(li(22)))
            St_List.JA25_BEARB_STATUS_TXT = CString(wTIA(li(23)))
            St_List.JA25_BEARB_STATUS_MELD = CString(wTIA(li(24)))
            St_List.JA28_BEARB_STATUS = CInteger(wTIA(li(25)))
            St_List.JA28_BEARB_STATUS_TXT = CString(wTIA(li(26)))
            St_List.JA28_BEARB_STATUS_MELD = CString(wTIA(li(27)))
            St_List.JA30_BEARB_STATUS = CInteger(wTIA(li(28)))
            St_List.JA30_BEARB_STATUS_TXT = CString(wTIA(li(29)))
            St_List.JA30_BEARB_STATUS_MELD = CString(wTIA(li(30)))
            St_List.EX07_FILENAME_ABD = CString(wTIA(li(31)))
            St_List.EX07_FILENAME_AVM = CString(wTIA(li(32)))
            St_List.EX07_FILENAME_LOGBUCH = CString(wTIA(li(33)))
            St_List.EX07_CREATE_DATE = CDatum(wTIA(li(34)))
            St_List.FileTimeStamp = TimeStamp & "_" & CStr(i + 1)
            st.Details.Add(St_List)
        Next

    End Sub

    '''<summary>Empfangen von CSV-Dateien von TIA</summary>
    Public Function AES_ReceiveDataCSVFromTIA(ByVal conn As Type_Conn, ByVal TableName As String, ByVal PathName As String, ByVal PathName_Save As String, ByVal Pattern As String, ByRef ReceivedFiles As List(Of String), ByVal ProtPath As String, ByRef Verarbeitet As List(Of String)) As Type_TIA_Statusmeldungen

        ' Files are read in ascending alphabetical order, so entries appear in the returned list
        ' in file-name order and then line order.
        Dim CommonStatusliste As List(Of String) = Dir_GetFileNames(PathName, Pattern, SORTMODE.ALPHABETICALASC)
        '-------- Ausgabe Anzahl
        Dim CommonText As String = "Empfangen von " & CommonStatusliste.Count.ToString & " Statusmeldungen"
        Console.WriteLine(CommonText)
        ' The count always goes to the console, but is written to the log file only when there is
        ' at least one file.
        If CommonStatusliste.Count > 0 Then File_WriteAppend(ProtPath, CommonText, True)

        Dim Statusliste As Type_TIA_Statusmeldungen
        Statusliste = New Type_TIA_Statusmeldungen
        Statusliste.Details = New System.Collections.Generic.List(Of Type_TIA_Statusmeldung)
        For i As Integer = 0 To CommonStatusliste.Count - 1

            '-------- Ausgabe Dateiname
            CommonText = CStr(i + 1) & ") " & CommonStatusliste(i)
            Console.WriteLine(CommonText)
            File_WriteAppend(ProtPath, CommonText, True)
            '------------ Übernahme Datei in Abarbeitungsliste
            ReceivedFiles.Add(CommonStatusliste(i))
            '------------ Einlesen Datei
            Dim FirmenNr As String = ""
            GetStatusList(conn, TableName, Statusliste, CommonStatusliste(i), FirmenNr)
            AES_SaveReceivedFile(CommonStatusliste(i), PathName_Save, FirmenNr, True, ProtPath, Verarbeitet)

        Next i

        ' Abholzeit is set once, after all files are read, and holds the same time for every entry
        ' in Details.
        Statusliste.Abholzeit = Now

        Console.WriteLine("Empfangen: Ende")

        Return Statusliste

    End Function

End Module
