' Copies sections of a reply DataSet into side tables whose names are formed by adding a suffix to
' TblName: Control, FollowUp, Logbuch, FehlermeldungenFachlich and Fehlermeldungen. Each saver
' takes Referenznummer from the first row of the first DataTable. The Control, FollowUp and
' Logbuch savers first require a matching row in TblName. When a TimeStamp is given, each saver
' deletes the side-table rows that carry that TimeStamp, then inserts one row per source row
' stamped with it, so a repeated save replaces its own earlier rows. Every delete and insert is
' followed by Protokoll_SQL on the newest entry of conn.SQLString, and the error saver ends by
' posting a status change through AES_SaveStates.
Imports System
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports LumiSoft.Net.FTP.Client
Imports System.Xml.Serialization
Imports System.Security.Cryptography

Partial Public Module COMDataToServer


#Region "AES Saver"
    ''' <summary>
    ''' Stores the CTL_MASSNAHME rows of ds in TblName &amp; "Control" and returns True. It returns
    ''' False if no main record exists for the reference or if any step throws, because the Catch
    ''' swallows the exception; rows inserted before the failure stay in place.
    ''' </summary>
    Private Function AES_SaveExpCtl(ByVal conn As Type_Conn, ByVal ds As DataSet, ByVal TblName As String, ByVal TimeStamp As String) As Boolean
        Try
            Dim ReferenznummerBrabevex As String
            Dim BezugsnummerPrev As String
            Dim DataTable As DataTable


            ' Only row 0 of table 0 is read, so ds must have at least one table with one row. If
            ' it doesn't, the exception lands in the Catch and the method returns False.
            ReferenznummerBrabevex = CString(ds.Tables(0).Rows(0)("Referenznummer"))
            BezugsnummerPrev = CString(ds.Tables(0).Rows(0)("Bezugsnummer"))


            Dim FldValRead() As Type_FldVal = Nothing
            TypeFldVal_Set(FldValRead, W(2006), ReferenznummerBrabevex)
            Dim RetrFieldList() As Type_FldVal = Nothing
            TypeFldVal_Set(RetrFieldList, "Username")
            ' Only Username is fetched, and here it serves purely as an existence check on TblName
            ' for this reference. AES_SaveLogbuch reuses the same value as a fallback user.
            DataTable = Table_Select(conn, TblName, False, RetrFieldList, FldValRead)
            ' An unknown reference stops the save before anything is deleted, so existing Control
            ' rows are left untouched.
            If DataTable_IsEmpty(DataTable) Then
                Return False
            End If

            ' The delete filters on TimeStamp alone, not on the reference, so every Control row
            ' carrying this TimeStamp is removed. With an empty TimeStamp nothing is deleted, and
            ' the inserts below then store an empty TimeStamp.
            If TimeStamp <> "" Then
                Dim FldValDel_Old() As Type_FldVal = Nothing
                TypeFldVal_Set(FldValDel_Old, "TimeStamp", TimeStamp)
                Table_RecDelete(conn, TblName & "Control", FldValDel_Old)
                ' Logs the last entry of conn.SQLString immediately after the delete, before the
                ' inserts start.
                Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
                'Wg Datagrid, nur die letzten sichtbar machen...
            End If

            Dim i As Integer
            Dim FldValInsert() As Type_FldVal
            ' The loop runs from 0 to Count - 1, so 3 source rows give 3 inserts, and an empty
            ' CTL_MASSNAHME gives a bound of -1, no inserts and a result of True.
            For i = 0 To ds.Tables("CTL_MASSNAHME").Rows.Count - 1
                FldValInsert = Nothing
                TypeFldVal_Set(FldValInsert, W(2065), ReferenznummerBrabevex)
                ' Each insert in this region starts with the same pair: the reference under
                ' W(2065), then the W(2006) field, passed with no value argument and with W(7001).
                TypeFldVal_Set(FldValInsert, W(2006), , W(7001))
                TypeFldVal_Set(FldValInsert, "Bezugsnummer", BezugsnummerPrev)
                ' A blank or whitespace-only date leaves the column out of the insert instead of
                ' passing "" to CDate. A non-blank text that isn't a date makes CDate throw, which
                ' ends the save with False.
                Dim sDate As String = CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_DTM_ZP_KONTROLLMASSNAHME")).Trim
                If sDate <> "" Then
                    TypeFldVal_Set(FldValInsert, "DTM_ZP_KONTROLLMASSNAHME", CDate(sDate))
                End If
                TypeFldVal_Set(FldValInsert, "ART_DER_KONTROLLMASSNAHME", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_ART_DER_KONTROLLMASSNAHME")))
                TypeFldVal_Set(FldValInsert, "VERMERK", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_VERMERK")))
                TypeFldVal_Set(FldValInsert, "SACHBEARBEITER", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_SACHBEARBEITER")))
                TypeFldVal_Set(FldValInsert, "DIENSTSTELLEN_NR", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_DIENSTSTELLEN_NR")))
                TypeFldVal_Set(FldValInsert, "ANMELD_TIN", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_ANMELD_TIN")))
                TypeFldVal_Set(FldValInsert, "ANMELD_NLG_NR", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_ANMELD_NLG_NR")))
                TypeFldVal_Set(FldValInsert, "VA_TIN", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_VA_TIN")))
                TypeFldVal_Set(FldValInsert, "VA_NLG_NR", CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_VA_NLG_NR")))
                Dim erstelldatum As String = CString(ds.Tables("CTL_MASSNAHME").Rows(i).Item("RZ88_ERSTELLT_AM")).Trim
                If erstelldatum <> "" Then
                    TypeFldVal_Set(FldValInsert, "ERSTELLT_AM", CDate(erstelldatum))
                End If
                ' Every inserted row carries the TimeStamp, which is what lets the next save with
                ' the same stamp delete exactly these rows.
                TypeFldVal_Set(FldValInsert, "TimeStamp", TimeStamp)
                Table_RecInsert(conn, TblName & "Control", FldValInsert)
                Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            Next


        Catch ex As Exception
            ' Any exception from reading ds, CDate or the table helpers ends up here and is
            ' reported only as False.
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Follows the same steps as AES_SaveExpCtl, but reads FUP_FollowUp and writes to TblName &amp;
    ''' "FollowUp". That includes the reference check, the delete by TimeStamp and one insert per
    ''' row, with failures turned into False.
    ''' </summary>
    Private Function AES_SaveExpFup(ByVal conn As Type_Conn, ByVal ds As DataSet, ByVal TblName As String, ByVal TimeStamp As String) As Boolean
        Try
            Dim ReferenznummerBrabevex As String
            Dim BezugsnummerPrev As String
            Dim FldValInsert() As Type_FldVal

            Dim DataTable As DataTable
            ReferenznummerBrabevex = CString(ds.Tables(0).Rows(0)("Referenznummer"))
            BezugsnummerPrev = CString(ds.Tables(0).Rows(0)("Bezugsnummer"))

            Dim FldValRead() As Type_FldVal = Nothing
            TypeFldVal_Set(FldValRead, W(2006), ReferenznummerBrabevex)
            Dim RetrFieldList() As Type_FldVal = Nothing
            TypeFldVal_Set(RetrFieldList, "Username")
            DataTable = Table_Select(conn, TblName, False, RetrFieldList, FldValRead)
            If DataTable_IsEmpty(DataTable) Then
                Return False
            End If

            ' Works like the Control delete: rows are matched on TimeStamp alone, and nothing is
            ' deleted when TimeStamp is empty.
            If TimeStamp <> "" Then
                Dim FldValDel_Old() As Type_FldVal = Nothing
                TypeFldVal_Set(FldValDel_Old, "TimeStamp", TimeStamp)
                Table_RecDelete(conn, TblName & "FollowUp", FldValDel_Old)
                Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            End If

            Dim i As Integer
            Dim s As String
            Dim DateString As String
            For i = 0 To ds.Tables("FUP_FollowUp").Rows.Count - 1
                FldValInsert = Nothing
                TypeFldVal_Set(FldValInsert, W(2065), ReferenznummerBrabevex)
                TypeFldVal_Set(FldValInsert, W(2006), , W(7001))
                TypeFldVal_Set(FldValInsert, "Bezugsnummer", BezugsnummerPrev)
                ' Each of the three date columns in this loop (DTM_ANTWORT_BIS, DTM_NACHFORSCHUNG
                ' and ERSTELLT_AM) is added only when its trimmed text is non-blank.
                s = CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_DTM_ANTWORT_BIS")).Trim
                If s <> "" Then
                    TypeFldVal_Set(FldValInsert, "DTM_ANTWORT_BIS", CDate(s))
                End If
                DateString = CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_DTM_NACHFORSCHUNG")).Trim
                If DateString <> "" Then
                    TypeFldVal_Set(FldValInsert, "DTM_NACHFORSCHUNG", CDate(DateString))
                End If
                ' The remaining columns are copied as strings by dropping the RZ45_ prefix from
                ' the source column name, for example RZ45_AUSF_ORT becomes AUSF_ORT.
                TypeFldVal_Set(FldValInsert, "AFZ_DIENSTSTELLEN_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AFZ_DIENSTSTELLEN_NR")))
                TypeFldVal_Set(FldValInsert, "ART_WIEDERVORLAGE", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ART_WIEDERVORLAGE")))
                TypeFldVal_Set(FldValInsert, "AUSF_TIN", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_TIN")))
                TypeFldVal_Set(FldValInsert, "AUSF_NIEDERLASSUNG_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_NIEDERLASSUNG_NR")))
                TypeFldVal_Set(FldValInsert, "AUSF_NAME", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_NAME")))
                TypeFldVal_Set(FldValInsert, "AUSF_STRASSE_HAUS_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_STRASSE_HAUS_NR")))
                TypeFldVal_Set(FldValInsert, "AUSF_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_ORT")))
                TypeFldVal_Set(FldValInsert, "AUSF_PLZ_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_PLZ_ORT")))
                TypeFldVal_Set(FldValInsert, "AUSF_LAND", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_AUSF_LAND")))
                TypeFldVal_Set(FldValInsert, "ANMELD_TIN", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_TIN")))
                TypeFldVal_Set(FldValInsert, "ANMELD_NLG_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_NLG_NR")))
                TypeFldVal_Set(FldValInsert, "ANMELD_NAME", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_NAME")))
                TypeFldVal_Set(FldValInsert, "ANMELD_STRASSE_HAUS_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_STRASSE_HAUS_NR")))
                TypeFldVal_Set(FldValInsert, "ANMELD_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_ORT")))
                TypeFldVal_Set(FldValInsert, "ANMELD_PLZ_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_PLZ_ORT")))
                TypeFldVal_Set(FldValInsert, "ANMELD_LAND", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ANMELD_LAND")))
                TypeFldVal_Set(FldValInsert, "VA_TIN", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_TIN")))
                TypeFldVal_Set(FldValInsert, "VA_NLG_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_NLG_NR")))
                TypeFldVal_Set(FldValInsert, "VA_NAME", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_NAME")))
                TypeFldVal_Set(FldValInsert, "VA_STRASSE_HAUS_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_STRASSE_HAUS_NR")))
                TypeFldVal_Set(FldValInsert, "VA_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_ORT")))
                TypeFldVal_Set(FldValInsert, "VA_PLZ_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_PLZ_ORT")))
                TypeFldVal_Set(FldValInsert, "VA_LAND", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_VA_LAND")))
                TypeFldVal_Set(FldValInsert, "SU_TIN", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_TIN")))
                TypeFldVal_Set(FldValInsert, "SU_NIEDERLASSUNG_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_NIEDERLASSUNG_NR")))
                TypeFldVal_Set(FldValInsert, "SU_NAME", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_NAME")))
                TypeFldVal_Set(FldValInsert, "SU_STRASSE_HAUS_NR", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_STRASSE_HAUS_NR")))
                TypeFldVal_Set(FldValInsert, "SU_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_ORT")))
                TypeFldVal_Set(FldValInsert, "SU_PLZ_ORT", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_PLZ_ORT")))
                TypeFldVal_Set(FldValInsert, "SU_LAND", CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_SU_LAND")))
                Dim sDate As String = CString(ds.Tables("FUP_FollowUp").Rows(i).Item("RZ45_ERSTELLT_AM")).Trim
                If sDate <> "" Then
                    TypeFldVal_Set(FldValInsert, "ERSTELLT_AM", CDate(sDate))
                End If
                TypeFldVal_Set(FldValInsert, "TimeStamp", TimeStamp)
                Table_RecInsert(conn, TblName & "FollowUp", FldValInsert)
                Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            Next


        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Stores the LOGBUCH rows in TblName &amp; "Logbuch". Unlike the two savers above, it has no
    ''' Try, so any exception reaches the caller instead of becoming False.
    ''' </summary>
    Private Function AES_SaveLogbuch(ByVal conn As Type_Conn, ByVal ds As DataSet, ByVal TblName As String, ByVal TimeStamp As String) As Boolean
        Dim ReferenznummerBrabevex As String = CString(ds.Tables(0).Rows(0)("Referenznummer"))
        Dim FldValInsert() As Type_FldVal
        Dim DataTable As DataTable
        Dim FldValRead() As Type_FldVal = Nothing
        TypeFldVal_Set(FldValRead, W(2006), ReferenznummerBrabevex)
        Dim RetrFieldList() As Type_FldVal = Nothing
        TypeFldVal_Set(RetrFieldList, "Username")
        DataTable = Table_Select(conn, TblName, False, RetrFieldList, FldValRead)
        ' The Username row selected here is needed later as the replacement user, so the save must
        ' not go on without it.
        If DataTable_IsEmpty(DataTable) Then
            Return False
        End If

        If TimeStamp <> "" Then
            Dim FldValDel_Old() As Type_FldVal = Nothing
            TypeFldVal_Set(FldValDel_Old, "TimeStamp", TimeStamp)
            Table_RecDelete(conn, TblName & "Logbuch", FldValDel_Old)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            'Wg Datagrid, nur die letzten sichtbar machen...
        End If

        Dim i As Integer
        Dim Benutzer As String
        Dim Nachrtyp As String
        Dim Zeitpunkt As Date
        Dim AESOutMsg As Boolean

        ' Zero LOGBUCH rows means no inserts, and the method still returns True.
        For i = 0 To ds.Tables("LOGBUCH").Rows.Count - 1
            FldValInsert = Nothing
            TypeFldVal_Set(FldValInsert, W(2065), ReferenznummerBrabevex)
            TypeFldVal_Set(FldValInsert, W(2006), , W(7001))

            Nachrtyp = CString(ds.Tables("LOGBUCH").Rows(i).Item("ET20_TECHTYP"))
            ' IsAESOutMsg decides which timestamp describes the message. If it returns True,
            ' ET20_VERARBEITET_AM is used; otherwise ET20_EMPFANGEN_AM is used.
            AESOutMsg = IsAESOutMsg(conn, Nachrtyp)
            ' The later If and Else branches both overwrite this value, so it only applies if
            ' neither assignment runs.
            Zeitpunkt = #12:00:00 AM# ' Immer belegen, d.h. wenn keine Erhoebung nicht NULL
            If AESOutMsg Then
                Zeitpunkt = CDate(ds.Tables("LOGBUCH").Rows(i).Item("ET20_VERARBEITET_AM"))
            Else
                Zeitpunkt = CDate(ds.Tables("LOGBUCH").Rows(i).Item("ET20_EMPFANGEN_AM"))
            End If

            TypeFldVal_Set(FldValInsert, "Nachrichtentyp", Nachrtyp)
            ' Zeitpunkt is passed with W(7006) as the third argument, the same way
            ' AES_SaveE_Fehler passes its Zeitpunkt.
            TypeFldVal_Set(FldValInsert, "Zeitpunkt", Zeitpunkt, W(7006))
            TypeFldVal_Set(FldValInsert, "EDIFACT_NachrNr", CString(ds.Tables("LOGBUCH").Rows(i).Item("ET20_EDIFACT_NCHRTNR")))
            TypeFldVal_Set(FldValInsert, "EDIFACT_NachrNrTeiln", CString(ds.Tables("LOGBUCH").Rows(i).Item("ET20_EDIFAC_NCHRTNR_TEINM")))
            TypeFldVal_Set(FldValInsert, "RESPONSE_FILE_NAME", CString(ds.Tables("LOGBUCH").Rows(i).Item("ET10_RESPONSE_FILE_NAME")))
            TypeFldVal_Set(FldValInsert, "MRN", CString(ds.Tables("LOGBUCH").Rows(i).Item("ET_MRN"))) ' Logbuch als Weiterfuehrung
            Benutzer = CString(ds.Tables("LOGBUCH").Rows(i).Item("ET20_Benutzer"))
            ' A row whose user equals the literal compared here is credited to the Username of the
            ' main record, taken from column 0 of row 0 of the earlier select.
            If Benutzer = "Mustermann" Then
                Benutzer = CString(DataTable.Rows(0)(0))
                ' If that Username is empty too, a fixed fallback literal is stored, so Benutzer
                ' never ends up blank for these rows.
                If Benutzer = "" Then Benutzer = "sybeLix"
            End If
            TypeFldVal_Set(FldValInsert, "Benutzer", Benutzer)
            TypeFldVal_Set(FldValInsert, "TimeStamp", TimeStamp)
            Table_RecInsert(conn, TblName & "Logbuch", FldValInsert)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Stores the EXP_STA_FEHLER rows as content errors in TblName &amp; "FehlermeldungenFachlich"
    ''' and then posts one status change. Unlike the other savers, it does not check that the
    ''' reference exists in TblName, and it returns True whenever no exception is thrown.
    ''' </summary>
    Private Function AES_SaveE_Fehler(ByVal conn As Type_Conn, ByVal ds As DataSet, ByVal TblName As String, ByVal TimeStamp As String, ByVal ProtPath As String) As Boolean
        Dim FldValInsert() As Type_FldVal

        Dim ReferenznummerBrabevex As String = CString(ds.Tables(0).Rows(0)("Referenznummer"))
        ' Works like the other savers: rows are removed by TimeStamp alone, and only when a
        ' TimeStamp is given.
        If TimeStamp <> "" Then
            Dim FldValDel_Old() As Type_FldVal = Nothing
            TypeFldVal_Set(FldValDel_Old, "TimeStamp", TimeStamp)
            Table_RecDelete(conn, TblName & "FehlermeldungenFachlich", FldValDel_Old)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            'Wg Datagrid, nur die letzten sichtbar machen...
        End If

        Dim i As Integer
        ' With no error rows the loop does nothing, but the status change below still runs.
        For i = 0 To ds.Tables("EXP_STA_FEHLER").Rows.Count - 1
            FldValInsert = Nothing
            TypeFldVal_Set(FldValInsert, W(2065), ReferenznummerBrabevex)
            TypeFldVal_Set(FldValInsert, W(2006), , W(7001))
            TypeFldVal_Set(FldValInsert, "ErrCode", CString(ds.Tables("EXP_STA_FEHLER").Rows(i).Item("GG15_Code")))
            TypeFldVal_Set(FldValInsert, "ErrBez", CString(ds.Tables("EXP_STA_FEHLER").Rows(i).Item("GG15_Text")))
            ' Every error row gets the same Zeitpunkt, taken from Abfragedatum in row 0 of
            ' E_FEHLER_DATASET, so that table must have a row whenever EXP_STA_FEHLER has rows.
            TypeFldVal_Set(FldValInsert, "Zeitpunkt", CDate(ds.Tables("E_FEHLER_DATASET").Rows(0).Item("Abfragedatum")), W(7006))

            TypeFldVal_Set(FldValInsert, "TimeStamp", TimeStamp)
            Table_RecInsert(conn, TblName & "FehlermeldungenFachlich", FldValInsert)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        Next

        ' --- Statuswechsel
        ' Fehlerstatus hoechstens einmal aufrufen, da sich sonst der Status zu oft aendert

        Dim DSStatusmeldung As Type_TIA_Statusmeldungen
        Dim StatusmeldungDetail As Type_TIA_Statusmeldung

        ' One Statusmeldungen value is built with a single detail entry. Abholzeit and
        ' EX07_CREATE_DATE both come from Now at the time of this call.
        DSStatusmeldung = Nothing
        DSStatusmeldung.Abholzeit = Now
        DSStatusmeldung.Details = New List(Of Type_TIA_Statusmeldung)()

        StatusmeldungDetail = Nothing
        StatusmeldungDetail.VO01_REFNR_VORSYSTEM = ReferenznummerBrabevex
        ' CInteger("05") yields status 5. The MRN is left empty because only the reference
        ' identifies the record.
        StatusmeldungDetail.VO01_ZOLLSTATUS = CInteger("05")
        StatusmeldungDetail.VO01_MRN = ""

        StatusmeldungDetail.EX07_CREATE_DATE = Now
        ' FileTimeStamp is derived from the current time through MakeTimeStamp with 0 as the
        ' second argument.
        StatusmeldungDetail.FileTimeStamp = MakeTimeStamp(Now, 0)
        ' The six JA*_BEARB_STATUS fields are all set to 0 explicitly for this error status
        ' message.
        StatusmeldungDetail.JA10_BEARB_STATUS = 0
        StatusmeldungDetail.JA17_BEARB_STATUS = 0
        StatusmeldungDetail.JA20_BEARB_STATUS = 0
        StatusmeldungDetail.JA25_BEARB_STATUS = 0
        StatusmeldungDetail.JA28_BEARB_STATUS = 0
        StatusmeldungDetail.JA30_BEARB_STATUS = 0
        DSStatusmeldung.Details.Add(StatusmeldungDetail)


        ' The status call sits outside the row loop, so it runs exactly once per call no matter
        ' how many error rows there were. Its Boolean result is not checked.
        AES_SaveStates(conn, DSStatusmeldung, TblName, ProtPath, AES_MSG.EXP_DAT, True)
        Return True
    End Function

    ''' <summary>
    ''' Deletes every row in TblName &amp; "Fehlermeldungen" whose W(2065) field equals ID. It
    ''' matches on the ID rather than a TimeStamp, so all earlier error messages for that record go
    ''' at once.
    ''' </summary>
    Private Sub AES_ResetPlausi(ByVal Conn As Type_Conn, ByVal TblName As String, ByVal ID As String, ByVal ProtPath As String)
        ' The protocol line is appended to ProtPath before the delete runs, so it is written even
        ' if the delete fails.
        File_WriteAppend(ProtPath, "Fehlermeldungen löschen für " & ID, True)
        Dim FldValRead() As Type_FldVal = Nothing
        TypeFldVal_Set(FldValRead, W(2065), ID)
        Table_RecDelete(Conn, TblName & "Fehlermeldungen", FldValRead)
        Protokoll_SQL(Conn.SQLString(Conn.SQLString.Count - 1))
    End Sub

#End Region

End Module ' COMDataToServer
