' Records incoming customs status messages in a database and files received, sent and unsent
' message files into archive folders, logging each step to a protocol file at ProtPath.
' AES_SaveStates turns each status detail into a status code and filters it against the status
' already stored. It then updates the header row and inserts a history row into a companion table
' named TblName plus "Statusmeldungen". The file helpers copy a file with File_Copy and add the
' source path to the caller's Verarbeitet list only when the copy reports "ok". Further helpers
' write error messages, hand out sequence numbers, total position values and set cancellation
' fields.
Option Explicit On
Option Strict Off

Imports System.IO

Partial Public Module COMDataToServer

#Region "AES"

    ''' <summary>
    ''' Each detail is handled on its own: a failure is logged or skipped with Continue For, and the
    ''' loop goes on with the next message.
    ''' </summary>
    Public Sub AES_SaveStates(ByVal conn As Type_Conn _
                             , ByVal Statusmeldungen As Type_TIA_Statusmeldungen _
                             , ByVal TblName As String _
                             , ByVal ProtPath As String _
                             , ByVal MsgType As AES_MSG _
                             , ByVal StatusNullSetzen As Boolean)

        For i As Integer = 0 To Statusmeldungen.Details.Count - 1
            Dim MeldDetails As Type_TIA_Statusmeldung = Statusmeldungen.Details(i)

            Dim RefNr As String = MeldDetails.VO01_REFNR_VORSYSTEM
            Dim ZollStatus As String = MakeZollStatus(MeldDetails, MsgType)

            ' "-01" from MakeZollStatus is treated as a failed status, logged with the reference
            ' and skipped.
            If ZollStatus = "-01" Then
                File_WriteAppend(ProtPath, "Setzen von Zollstatus " & ZollStatus & " fehlgeschlagen (" & RefNr & ")", True)
                Continue For
            ElseIf CString(RefNr).Length < 20 Then
                File_WriteAppend(ProtPath, "Setzen von Zollstatus " & ZollStatus & " fehlgeschlagen (" & RefNr & ")", True)
                Continue For
            End If

            ' Status "00" is written only when StatusNullSetzen is True. Otherwise it is dropped
            ' without a log entry.
            If Not StatusNullSetzen And ZollStatus = "00" Then
                Continue For
            End If

            Dim MRN As String = MeldDetails.VO01_MRN
            Dim Zeitpunkt As DateTime = MeldDetails.EX07_CREATE_DATE

            Dim AktFldVal() As Type_FldVal = Nothing
            Dim KeyFldVal() As Type_FldVal = Nothing
            ' KeyFldVal finds the header row by RefNr in field W(2006). It is reused for the
            ' status lookup, the update and the header select below.
            TypeFldVal_Set(KeyFldVal, W(2006), RefNr)

            ' The stored status is read before anything is written, so the transition from old to
            ' new can be judged.
            Dim DBZollstatus As String = CString(Table_GetFieldValue(conn, TblName, KeyFldVal, "Zollstatus"))

            ' Sonderfall: Zollstatus 38, Formular VA: Hier können wir uns ersparen,
            ' Zollstatus 40 zu verarbeiten, da ZG40i evtl. an eine F5-Meldung gehängt wird,
            ' ansonsten landen wir aber in einer Endlosschleife zwischen Zollstatus 40 und 38.
            If (DBZollstatus = "38" Or DBZollstatus = "35") And ZollStatus = "40i" Then
                Continue For
            End If

            ' When AES_StatuswechselIgnorieren accepts the old and new pair, the message is logged
            ' as ignored, and neither the header nor the history table is touched.
            If AES_StatuswechselIgnorieren(DBZollstatus, ZollStatus) Then
                File_WriteAppend(ProtPath, "Alter Zollstatus: ignorieren " & ZollStatus & " (" & RefNr & ")", True)
                Continue For
            End If

            Dim FldVal() As Type_FldVal = Nothing

            ' FldVal is only the field set for the header select; it is never written.
            TypeFldVal_Set(FldVal, W(2006), RefNr)
            TypeFldVal_Set(FldVal, W(2058))

            ' The MRN is only included when it is longer than 10 characters, so a short or blank
            ' MRN leaves the stored one unchanged.
            If MRN.Length > 10 Then
                TypeFldVal_Set(AktFldVal, "MRN", MRN)
            End If

            TypeFldVal_Set(AktFldVal, "Zollstatus", ZollStatus)
            TypeFldVal_Set(AktFldVal, W(2011), Now(), W(7006))

            ' Any result other than 4000 is logged as a failure, but processing continues:
            ' ZollstatusTexte is still passed to SaveGrundAblehnung, and the history row is still
            ' inserted.
            If Table_RecUpdate(conn, TblName, AktFldVal, KeyFldVal) <> 4000 Then
                File_WriteAppend(ProtPath, "Setzen von Zollstatus " & ZollStatus & " fehlgeschlagen (" & RefNr & ")", True)
            Else
                File_WriteAppend(ProtPath, "Setzen von Zollstatus " & ZollStatus & " (" & RefNr & ")", True)
            End If
            ' The last entry of conn.SQLString, taken as the statement just issued, goes to the
            ' SQL protocol; the same pattern follows each write below.
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))

            Dim BEARB_STATUS_DAT As Integer = MeldDetails.JA10_BEARB_STATUS
            Dim BEARB_STATUS_ENT As Integer = MeldDetails.JA17_BEARB_STATUS
            Dim BEARB_STATUS_CAN As Integer = MeldDetails.JA20_BEARB_STATUS
            Dim BEARB_STATUS_VA As Integer = MeldDetails.JA25_BEARB_STATUS
            Dim BEARB_STATUS_NT As Integer = MeldDetails.JA28_BEARB_STATUS
            Dim BEARB_STATUS_FUB As Integer = MeldDetails.JA30_BEARB_STATUS

            Dim ZollstatusTexte As String = CString(MeldDetails.VO01_ZOLLSTATUS_MELD).Trim

            SaveGrundAblehnung(conn, TblName, RefNr, ZollstatusTexte)

            Dim NewFldValST() As Type_FldVal = Nothing 'Statusmeldungen
            TypeFldVal_Set(NewFldValST, W(2065), RefNr)
            TypeFldVal_Set(NewFldValST, W(2006), Nothing, W(7001))
            TypeFldVal_Set(NewFldValST, "Zeitpunkt", Zeitpunkt, W(7006))
            TypeFldVal_Set(NewFldValST, "Zollstatus", ZollStatus)
            TypeFldVal_Set(NewFldValST, "BEARB_STATUS_DAT", BEARB_STATUS_DAT, W(7001))
            TypeFldVal_Set(NewFldValST, "BEARB_STATUS_ENT", BEARB_STATUS_ENT, W(7001))
            TypeFldVal_Set(NewFldValST, "BEARB_STATUS_CAN", BEARB_STATUS_CAN, W(7001))
            TypeFldVal_Set(NewFldValST, "BEARB_STATUS_VA", BEARB_STATUS_VA, W(7001))
            TypeFldVal_Set(NewFldValST, "BEARB_STATUS_NT", BEARB_STATUS_NT, W(7001))
            TypeFldVal_Set(NewFldValST, "BEARB_STATUS_FUB", BEARB_STATUS_FUB, W(7001))
            ' FileTimeStamp marks the history row, and the delete before the insert matches on it.
            TypeFldVal_Set(NewFldValST, "TimeStamp", MeldDetails.FileTimeStamp)                'Eindeutigkeit durch Zeitstempel

            ' If no header row exists, history goes to a separate table. For example, TblName "X"
            ' gives "XStatusmeldungen" when a header row is found and "XStatusmeldungenOhneKopf"
            ' otherwise.
            Dim tblAMKopf As DataTable = Table_Select(conn, TblName, False, FldVal, KeyFldVal, Nothing, Nothing)
            Dim StatuslistTblname As String = TblName & "Statusmeldungen"
            If DataTable_IsEmpty(tblAMKopf) Then StatuslistTblname = StatuslistTblname & "OhneKopf"
            'Fehler 7709 'Statusänderung vor jedem Insert evtl. Doppelte TimeStampID löschen- Konsistenz der Daten erhalten
            If MeldDetails.FileTimeStamp.Trim <> "" Then
                Dim DelFldVal() As Type_FldVal = Nothing
                TypeFldVal_Set(DelFldVal, "TimeStamp", MeldDetails.FileTimeStamp)
                Table_RecDelete(conn, StatuslistTblname, DelFldVal)
                Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            End If
            ' Fehler 4008: Duplicate Key wegen UserId
            Dim StatInsertReslt As Object = Table_RecInsert(conn, StatuslistTblname, NewFldValST, True, False, Nothing)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            If CInteger(StatInsertReslt) = -4008 Then
                'Ignore Insert Satusmeldung
            End If

        Next

    End Sub

    ''' <summary>
    ''' The "-FIRMENNUMMER-" placeholder in SavePath is replaced only when FirmenNummer is
    ''' non-empty. Otherwise the path is used with the placeholder text as it stands.
    ''' </summary>
    Sub AES_SaveReceivedFile(ByVal FileName As String _
                            , ByVal SavePath As String _
                            , ByVal FirmenNummer As String _
                            , ByVal RenameIfExists As Boolean _
                            , ByVal ProtPath As String _
                            , ByRef Verarbeitet As List(Of String))

        If FirmenNummer <> "" Then
            If SavePath.Contains("-FIRMENNUMMER-") Then
                SavePath = SavePath.Replace("-FIRMENNUMMER-", FirmenNummer)
            End If
        End If

        ' A missing target folder is created, and its creation is logged first.
        If Not Dir_Exists(SavePath) Then
            File_WriteAppend(ProtPath, "DIR_MAKE in AES_SaveReceivedFile: " & SavePath, True)
            Dir_Make(SavePath)
        End If

        Dim MsgText As String = "Empfangen von " & FileName

        Dim fi As New FileInfo(FileName)
        ' The received file keeps its own name in the target folder.
        Dim destFileName As String = Path.Combine(SavePath, fi.Name)

        ' kopieren und vorhandene Datei umbenennen
        Dim res As String = File_Copy(FileName, destFileName, RenameIfExists)

        If res = "ok" Then
            ' Only successfully copied sources enter Verarbeitet, so the caller can tell handled
            ' files from failed ones.
            Verarbeitet.Add(FileName)
            MsgText = MsgText & " - zuordnen zu Fa. " & FirmenNummer
        Else
            MsgText = MsgText & " (Fehler beim Verschieben) " & res
        End If
        ' The message goes both to the console and to the protocol file, on success as well as on
        ' failure.
        Console.WriteLine(MsgText)
        File_WriteAppend(ProtPath, MsgText, True)

    End Sub

    ''' <summary>
    ''' Unlike the received and sent variants, no company placeholder is substituted here, and a
    ''' successful copy is not logged.
    ''' </summary>
    Private Sub AES_SaveNotSentFile(ByVal FileName As String _
                                    , ByVal SavePath As String _
                                    , ByVal RenameIfExists As Boolean _
                                    , ByVal ProtPath As String _
                                    , ByRef Verarbeitet As List(Of String))

        If Not Dir_Exists(SavePath) Then
            File_WriteAppend(ProtPath, "DIR_MAKE in AES_SaveNotSentFile: " & SavePath, True)
            Dir_Make(SavePath)
        End If

        Dim fi As New FileInfo(FileName)

        Dim MsgText As String = "AES_SaveNotSentFile: Fehler beim Senden: " & FileName

        ' kopieren und vorhandene Datei umbenennen
        Dim destFileName As String = Path.Combine(SavePath, fi.Name)
        ' The copy keeps the original file name; on failure the file is left out of Verarbeitet
        ' and only the error is written.
        If File_Copy(FileName, destFileName, RenameIfExists) = "ok" Then
            Verarbeitet.Add(FileName)
        Else
            MsgText = MsgText & " (Fehler beim Verschieben)"
            Console.WriteLine(MsgText)
            File_WriteAppend(ProtPath, MsgText, True)
        End If

    End Sub

    Private Sub AES_SaveSentFile(ByVal FileName As String _
                                 , ByVal SavePath As String _
                                 , ByVal RenameIfExists As Boolean _
                                 , ByVal ProtPath As String _
                                 , ByVal FirmenNummer As String _
                                 , ByVal Gesendet As Integer _
                                 , ByRef Verarbeitet As List(Of String))

        ' Any company number that is not exactly five characters becomes "XXXXX". For example,
        ' "123" files into the XXXXX folder.
        If Not FirmenNummer.Length = 5 Then FirmenNummer = "XXXXX"

        If SavePath.Contains("-FIRMENNUMMER-") Then
            SavePath = SavePath.Replace("-FIRMENNUMMER-", FirmenNummer)
        End If

        If Not Dir_Exists(SavePath) Then
            File_WriteAppend(ProtPath, "DIR_MAKE in AES_SaveSentFile: " & SavePath, True)
            Dir_Make(SavePath)
        End If

        Dim MsgText As String = "AES_SaveSentFile: Fehler beim Senden: " & FileName

        Dim fi As New FileInfo(FileName)
        ' The target name is built from item 0 of the base name split at "_", plus "_Storno" when
        ' the full path contains "Storno", plus "_" and Gesendet and the extension. For example,
        ' item "ABC", a Storno path, Gesendet 3 and ".xml" give "ABC_Storno_3.xml".
        Dim EigenerName As String = ExtractItem(0, File_BaseName(fi), "_", True)
        ' Contains checks the whole path, not just the file name, and is case-sensitive.
        If FileName.Contains("Storno") Then EigenerName = EigenerName & "_Storno"
        EigenerName = EigenerName & "_" & Gesendet.ToString & fi.Extension

        ' kopieren und vorhandene Datei umbenennen
        Dim destFileName As String = Path.Combine(SavePath, EigenerName)
        If File_Copy(FileName, destFileName, RenameIfExists) = "ok" Then
            Verarbeitet.Add(FileName)
        Else
            MsgText = MsgText & " (Fehler beim Verschieben)"
            Console.WriteLine(MsgText)
            File_WriteAppend(ProtPath, MsgText, True)
        End If

    End Sub

    ''' <summary>
    ''' The totals are reset to zero first, so a Nothing or table-less DataSet returns zeros.
    ''' Bestimmungsland is left as the caller passed it in those cases.
    ''' </summary>
    Private Sub calcStatVals(ByVal ds As DataSet _
                                 , ByRef StatWert As Double _
                                 , ByRef Rohmasse As Double _
                                 , ByRef Eigenmasse As Double _
                                 , ByRef AnzahlPos As Integer _
                                 , ByRef Bestimmungsland As String)

        StatWert = 0
        Rohmasse = 0
        Eigenmasse = 0
        AnzahlPos = 0

        If ds Is Nothing Then Exit Sub
        If ds.Tables.Count = 0 Then Exit Sub

        ' From here on, the tables AMPositionen and AM must exist, and AM must have at least one
        ' row.
        AnzahlPos = ds.Tables("AMPositionen").Rows.Count
        Bestimmungsland = CString(ds.Tables("AM").Rows(0).Item("Bestimmungsland"))

        For i As Integer = 0 To AnzahlPos - 1
            ' Each position adds its masses and value. For example, Rohmasse values of 10.5 and 4
            ' in two rows sum to 14.5.
            Rohmasse = Rohmasse + CDouble(ds.Tables("AMPositionen").Rows(i).Item("Rohmasse"))
            Eigenmasse = Eigenmasse + CDouble(ds.Tables("AMPositionen").Rows(i).Item("Eigenmasse"))
            StatWert = StatWert + CDouble(ds.Tables("AMPositionen").Rows(i).Item("Statistischer Wert"))
        Next

    End Sub

    ''' <summary>
    ''' Stores one error message as a new row in ASP_AES_Error, stamped with the current time and
    ''' tied to the process number, company and process ID.
    ''' </summary>
    Public Sub AES_SaveErrMeld(ByVal conn As Type_Conn _
                               , ByVal VorgangsNr As Long _
                               , ByVal FirmenNr As String _
                               , ByVal IDVorgang As String _
                               , ByVal errMeld As String)

        Dim FldVal() As Type_FldVal = Nothing
        TypeFldVal_Set(FldVal, W(2069), VorgangsNr, W(7001))
        TypeFldVal_Set(FldVal, W(2058), FirmenNr)
        TypeFldVal_Set(FldVal, "IDVorgang", IDVorgang)
        TypeFldVal_Set(FldVal, "Fehlermeldung", errMeld)
        TypeFldVal_Set(FldVal, "Zeitpunkt", Now(), W(7006))
        TypeFldVal_Set(FldVal, W(2006), Nothing, W(7001))

        Dim ID As Object = Table_RecInsert(conn, "ASP_AES_Error", FldVal, False, False, Nothing)
        Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))

    End Sub

    ''' <summary>
    ''' Assembles the position count, status "00", the DataSet as XML with schema and the current
    ''' time for the row with the given id. Any exception, such as a missing AMPositionen table, is
    ''' caught and produces no result.
    ''' </summary>
    Sub ATLAS_UpdateAMDat(ByVal conn As Type_Conn _
                         , ByVal tblname As String _
                         , ByVal id As String _
                         , ByVal ds As DataSet)

        Try
            Dim FldVal() As Type_FldVal = Nothing
            Dim KeyFldVal() As Type_FldVal = Nothing
            Dim FileOK As Boolean
            Dim myXML As String
            Dim Msg As String = String.Empty

            TypeFldVal_Set(KeyFldVal, W(2006), id)

            TypeFldVal_Set(FldVal, "Anzahl Positionen", CLong(ds.Tables("AMPositionen").Rows.Count), W(7001))
            TypeFldVal_Set(FldVal, "Zollstatus", "00")

            myXML = DataSet_ToXmlString(ds, XmlWriteMode.WriteSchema)
            TypeFldVal_Set(FldVal, "xml", myXML)

            TypeFldVal_Set(FldVal, "LetzteStatusAenderung", Now(), W(7006))

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When Zaehler is 0, the next number is the table's maximum Vorgangsnummer plus 1. It is
    ''' stored on row ID and returned through Zaehler, so later calls reuse it without touching the
    ''' database.
    ''' </summary>
    Function Atlas_CheckVorgangsnummer(ByVal conn As Type_Conn _
                                       , ByVal tblname As String _
                                       , ByVal bezugsnummer As String _
                                       , ByVal ID As String _
                                       , ByRef Zaehler As Long) As String
        Try
            If Zaehler = 0 Then

                Dim sqlstring As String
                Dim tbl As DataTable

                sqlstring = "select max(Vorgangsnummer) from " & tblname
                tbl = Table_Select(conn, sqlstring)
                Zaehler = CLong(tbl.Rows(0).Item(0)) + 1

                Dim value As String = Zaehler.ToString & "|"

                Dim KeyFldVal() As Type_FldVal = Nothing
                Dim FldVal() As Type_FldVal = Nothing
                TypeFldVal_Set(KeyFldVal, W(2006), ID)

                value = value & bezugsnummer
                ' The result is capped at 22 characters. For example, a maximum of 41 gives "42|"
                ' plus a 21-character reference, 24 characters cut to the first 22. The Else
                ' branch returns its string uncut.
                value = value.Substring(0, Math.Min(22, value.Length))

                TypeFldVal_Set(FldVal, "Vorgangsnummer", Zaehler, W(7001))
                Table_RecUpdate(conn, tblname, FldVal, KeyFldVal)

                Return value

            Else
                Return CString(Zaehler) & "|" & bezugsnummer
            End If

        Catch ex As Exception
            ' On any exception, only the reference is returned, without a number.
            Return CString(bezugsnummer)
        End Try

    End Function

#End Region

#Region "Forms"

    ''' <summary>
    ''' Takes the reason and kind from the first AM row, sets the given status on the row with that
    ''' ID, and returns the Table_RecUpdate result.
    ''' </summary>
    Function AES_SaveAMStorno_TIA(ByVal conn As Type_Conn _
                              , ByRef ds As DataSet _
                              , ByVal TblName As String _
                              , ByVal Zollstatus As String) As Integer

        Dim ID As String = CString(ds.Tables("AM").Rows(0)(W(2006)))
        Dim grund As String = CString(ds.Tables("AM").Rows(0).Item("Grund"))
        Dim Art As String = CString(ds.Tables("AM").Rows(0).Item("Art"))

        Dim KeyFldVal() As Type_FldVal = Nothing
        Dim FldVal() As Type_FldVal = Nothing
        TypeFldVal_Set(KeyFldVal, W(2006), ID)
        TypeFldVal_Set(FldVal, "Stornierungsgrund", grund)
        TypeFldVal_Set(FldVal, "Stornierungsart", Art)
        TypeFldVal_Set(FldVal, "Zollstatus", Zollstatus)

        AES_SaveAMStorno_TIA = Table_RecUpdate(conn, TblName, FldVal, KeyFldVal)
    End Function

    ''' <summary>
    ''' Same as the overload above, but the status is always "07".
    ''' </summary>
    Function AES_SaveAMStorno_TIA(ByVal conn As Type_Conn _
                                  , ByRef ds As DataSet _
                                  , ByVal TblName As String) As Integer

        Dim ID As String = CString(ds.Tables("AM").Rows(0)(W(2006)))
        Dim grund As String = CString(ds.Tables("AM").Rows(0).Item("Grund"))
        Dim art As String = CString(ds.Tables("AM").Rows(0).Item("Art"))

        Dim KeyFldVal() As Type_FldVal = Nothing
        Dim FldVal() As Type_FldVal = Nothing

        TypeFldVal_Set(KeyFldVal, W(2006), ID)
        TypeFldVal_Set(FldVal, "Stornierungsgrund", grund)
        TypeFldVal_Set(FldVal, "Stornierungsart", art)
        TypeFldVal_Set(FldVal, "Zollstatus", "07")

        AES_SaveAMStorno_TIA = Table_RecUpdate(conn, TblName, FldVal, KeyFldVal)
    End Function

#End Region

End Module
