' Copies customs export (AES) records and their stored PDFs from a source database to a
' destination database, loads the TIA configuration tables for each message kind, takes in PDF
' files received from TIA, and lays out an error report as a list of PDF drawing objects.
' AES_MoveData picks the changed source records and hands each one whose Zollstatus differs from
' the destination to AES_SaveData, which rereads the full record, writes it and then copies the
' binary documents. Processed files are logged through the Protokoll_ routines into two archive
' files. The lookup helpers for table and field descriptions feed the error report builder.
Partial Public Module COMDataToServer

    Public Const NEWRELEASE As Boolean = False
    Public Const PARTNER_TIA As String = "TIA"
    Public Const PARTNER_TIAMANDANT As String = "SYRIRO"
    ''' <summary>
    ''' Separator between the "+" or "-" status and the path in each file-protocol line.
    ''' </summary>
    Public Const TIA_SEPCHAR_STATUSMELDUNG As Char = ";"c
    Public Const TIA_DELIMITER_STATUSMELDUNG As String = """"
    Public Const TIA_SEPCHAR_ANMELDUNGEN As String = ";"
    Public Const TIA_DELIMITER_MELDUNGEN As String = "^"

    Public Test_IDList As List(Of String) = Nothing

    ''' <summary>
    ''' Strips the surrounding quote delimiters: "\"abc\"" starts with a quote, so Substring(1, 5 -
    ''' 2) gives "abc" and the EndsWith test no longer matches. A lone quote makes the Substring
    ''' length negative; the exception is caught and an empty string is returned.
    ''' </summary>
    Private Function wTIA(ByVal w As String) As String
        If w = "" Then Return w
        Try
            If w.StartsWith(TIA_DELIMITER_STATUSMELDUNG) Then w = w.Substring(1, w.Length - 2)
            If w.EndsWith(TIA_DELIMITER_STATUSMELDUNG) Then w = w.Substring(0, w.Length - 1)
        Catch ex As Exception
            w = ""
        End Try
        Return w
    End Function

    ''' <summary>
    ''' Target file paths for the SQL and file protocols; File_WriteAppend receives whatever value
    ''' they hold when a Protokoll_ routine runs.
    ''' </summary>
    Private ProtPathNameFilesArchiv As String
    Private ProtPathNameSQLArchiv As String

    Public Sub Protokoll_SQL(ByVal SQLString As String)
        File_WriteAppend(ProtPathNameSQLArchiv, SQLString, True)
    End Sub

    Public Sub Protokoll_File(ByVal PathName As String, ByVal Ok As Boolean)
        Dim Status As String = "+"
        If Not Ok Then Status = "-"
        ' Each entry is one line such as "+;C:\in\x.pdf" for success or "-;C:\in\x.pdf" for
        ' failure.
        File_WriteAppend(ProtPathNameFilesArchiv, Status & TIA_SEPCHAR_STATUSMELDUNG & PathName, True)
    End Sub

    Public Sub Protokoll_Files(ByVal Pathnames As List(Of String), ByVal Ok As Boolean)
        If Pathnames Is Nothing Then Exit Sub
        For i As Integer = 0 To Pathnames.Count - 1
            Protokoll_File(Pathnames(i), Ok)
        Next
    End Sub

    ''' <summary>
    ''' Takes only the key of each row in dt and rereads the complete record from the source table
    ''' by that key, so dt may carry just the key column. Rows(0) below requires that reread to
    ''' return at least one row.
    ''' </summary>
    Public Sub AES_SaveData(ByVal s_conn As Type_Conn, ByVal d_conn As Type_Conn, ByVal TblDefSource As Object, ByVal TblDefDest As Object, ByVal dt As DataTable, ByVal UpdateErlaubt As Boolean)
        Dim StandardValue As Type_DBStandardValues
        If dt Is Nothing Then Exit Sub
        For i As Integer = 0 To dt.Rows.Count - 1
            'Sätze übernehmen
            Dim IdIdent As String = CString(dt.Rows(i)(W(2006)))
            Dim KeyFldValSQL() As Type_FldVal = Nothing
            TypeFldVal_Set(KeyFldValSQL, W(2006), IdIdent)
            Dim dtSingle As DataTable = Table_Select(s_conn, TblDefSource, False, Nothing, KeyFldValSQL, Nothing, Nothing)
            Dim FldVal() As Type_FldVal = Nothing
            For FldNr As Integer = 0 To dtSingle.Columns.Count - 1
                ' Values are converted by column type: booleans are passed with an extra argument,
                ' strings lose trailing blanks, and doubles go as text with a decimal point ("3,5"
                ' becomes "3.5"). Columns of any type not listed, for example decimal or binary,
                ' are left out of FldVal.
                Select Case dtSingle.Columns(FldNr).DataType.Name.ToLower
                    Case "boolean"
                        TypeFldVal_Set(FldVal, dtSingle.Columns(FldNr).ColumnName, CBoolean(dtSingle.Rows(0)(FldNr)), W(7008))
                    Case "string"
                        TypeFldVal_Set(FldVal, dtSingle.Columns(FldNr).ColumnName, CString(dtSingle.Rows(0)(FldNr)).TrimEnd)
                    Case "date", "datetime", "integer", "int32", "int16", "int64"
                        TypeFldVal_Set(FldVal, dtSingle.Columns(FldNr).ColumnName, dtSingle.Rows(0)(FldNr))
                    Case "double"
                        Dim wert As String = CString(dtSingle.Rows(0)(FldNr)).TrimEnd.Replace(",", ".")
                        TypeFldVal_Set(FldVal, dtSingle.Columns(FldNr).ColumnName, wert)
                End Select
            Next
            Dim ok As Boolean = False
            ' The destination record is updated only when exactly one row matches the key and
            ' updates are allowed. If no row matches, or more than one does, a new record is
            ' inserted.
            If Table_GetRecCount(d_conn, TblDefDest, KeyFldValSQL) = 1 Then
                If UpdateErlaubt Then
                    Table_RecUpdate(d_conn, TblDefDest, FldVal, KeyFldValSQL)
                    ok = True
                End If
            Else
                Table_RecInsert(d_conn, TblDefDest, FldVal, False, False, StandardValue)
                ok = True
            End If
            ' Documents are copied only when the record itself was written. With one existing
            ' match and UpdateErlaubt False, neither the record nor its PDFs are touched.
            If ok Then
                ' Walks every integer from PDFTYP_LOGBUCH to PDFTYP_AMABD. Any value in that range
                ' that matches no Case leaves Spaltenname empty.
                For PDFTyp As Integer = PDFTYP_LOGBUCH To PDFTYP_AMABD
                    Dim Spaltenname As String = ""
                    Select Case PDFTyp
                        Case PDFTYP_LOGBUCH : Spaltenname = "Logbuch"
                        Case PDFTYP_STATUSMELDUNG : Spaltenname = "Statusmeldung"
                        Case PDFTYP_FACHLICHEFEHLER : Spaltenname = "[Fachliche Fehler]"
                        Case PDFTYP_TECHNISCHEFEHLER : Spaltenname = "[Technische Fehler]"
                        Case PDFTYP_AMNACHWEIS : Spaltenname = "Ausfuhrnachweis"
                        Case PDFTYP_AMABD : Spaltenname = "ABD"
                    End Select
                    Dim daten() As Byte = GetAMPDFFile(s_conn, "AES", PDFTyp, IdIdent)
                    ' Document kinds with no stored data, whether Nothing or zero length, are
                    ' skipped, so the destination column for them is never written.
                    If daten Is Nothing Then Continue For
                    If daten.Length = 0 Then Continue For
                    Table_InsertBinary(d_conn, "AES", Spaltenname, IdIdent, daten)
                Next
            End If
        Next
    End Sub

    Private AES_Busy As Boolean = False
    ''' <summary>
    ''' Derives the message kind from TypAnmeldung in the first row of table "AM". Unknown codes,
    ''' and any exception such as a missing table, row or column, fall back to EXP_DAT.
    ''' </summary>
    Public Function AES_GetMsgType(ByVal ds As DataSet) As AES_MSG
        Try
            Dim typAnmeldung As String = CString(ds.Tables("AM").Rows(0)("TypAnmeldung"))
            Select Case typAnmeldung
                Case "EAM"
                    Return AES_MSG.EXP_ENT
                Case "EXT"
                    Return AES_MSG.EXP_EXT
                Case "CAN"
                    Return AES_MSG.EXP_CAN
                Case Else
                    Return AES_MSG.EXP_DAT
            End Select
        Catch ex As Exception
            Return AES_MSG.EXP_DAT
        End Try
    End Function

    ''' <summary>
    ''' Returns the key of every source record selected, whether or not it was copied. On return
    ''' GeaendertSeit holds the newest change time seen, so the next call continues from there.
    ''' </summary>
    Public Function AES_MoveData(ByVal ServerHandle_source As Integer, ByVal ServerHandle_dest As Integer, ByRef GeaendertSeit As Date, ByVal VorgangVon As Long, ByVal VorgangBis As Long, ByVal UpdateErlaubt As Boolean) As List(Of String)
        Dim conn_dest As Type_Conn = New Type_Conn
        Dim conn_source As Type_Conn = New Type_Conn
        Dim VerarbeiteteVorgangsnummern As New List(Of String)
        Using DB_Open(0, ServerHandle_dest, conn_dest)
            Using DB_Open(0, ServerHandle_source, conn_source)
                Dim KeyFldValSQL() As Type_FldVal = Nothing
                Dim SortByFldValSQL() As Type_FldVal = Nothing : TypeFldVal_Set(SortByFldValSQL, W(2011) & " ASC")
                'Sätze auslesen
                If GeaendertSeit <> Nothing Then TypeFldVal_Set(KeyFldValSQL, W(2011), GeaendertSeit, W(7006), ">=")
                If VorgangVon <> Nothing Then TypeFldVal_Set(KeyFldValSQL, W(2069), VorgangVon, W(7001), ">=")
                If VorgangBis <> Nothing Then TypeFldVal_Set(KeyFldValSQL, W(2069), VorgangBis, W(7001), "<=")
                Dim FilterFldValSQL() As Type_FldVal = Nothing
                TypeFldVal_Set(FilterFldValSQL, W(2006))
                TypeFldVal_Set(FilterFldValSQL, "Zollstatus")
                TypeFldVal_Set(FilterFldValSQL, W(2011))
                Dim dtAes As DataTable = Table_Select(conn_source, "AES", False, FilterFldValSQL, KeyFldValSQL, SortByFldValSQL, Nothing)
                ' When nothing matches, the function returns Nothing instead of an empty list, and
                ' GeaendertSeit is left unchanged.
                If DataTable_IsEmpty(dtAes) Then Return Nothing
                For i As Integer = 0 To dtAes.Rows.Count - 1
                    Dim ok As Boolean = True
                    Dim KeyFldValSQL2() As Type_FldVal = Nothing : TypeFldVal_Set(KeyFldValSQL2, W(2006), CString(dtAes.Rows(i)(W(2006))))
                    VerarbeiteteVorgangsnummern.Add(CString(dtAes.Rows(i)(W(2006))))
                    Dim zollstatus_source As String = CString(dtAes.Rows(i)("Zollstatus"))
                    Dim FilterFldValSQL2() As Type_FldVal = Nothing : TypeFldVal_Set(FilterFldValSQL2, "Zollstatus")
                    Dim dtAesDest As DataTable = Table_Select(conn_dest, "AES", False, FilterFldValSQL2, KeyFldValSQL2, Nothing, Nothing)
                    ' A record missing in the destination is always copied. An existing one is
                    ' copied only when its Zollstatus differs from the source.
                    If Not DataTable_IsEmpty(dtAesDest) Then
                        Dim zollstatus_dest As String = CString(dtAesDest.Rows(0)("Zollstatus"))
                        ok = zollstatus_source <> zollstatus_dest
                    End If
                    If ok Then
                        Dim dtAesAll As DataTable = Table_Select(conn_source, "AES", False, Nothing, KeyFldValSQL2, Nothing, Nothing)
                        AES_SaveData(conn_source, conn_dest, "AES", "AES", dtAesAll, UpdateErlaubt)
                    End If
                Next
                ' Rows are sorted ascending by the change column, so the last row carries the
                ' latest time. The filter uses ">=", so that record is read again on the next
                ' call, but it is skipped there unless its Zollstatus has changed.
                GeaendertSeit = CDate(dtAes.Rows(dtAes.Rows.Count - 1)(W(2011)))
            End Using
        End Using
        Return VerarbeiteteVorgangsnummern
    End Function

    ''' <summary>
    ''' Returns four slots. Each AES_MSG value, starting at EXP_DAT and counting up to numeric 3,
    ''' uses its numeric value as its index in ret. A slot stays Nothing when its kind has no
    ''' procedure, and every slot stays Nothing when Partner is not PARTNER_TIA.
    ''' </summary>
    Public Function AES_GetConfig(ByVal ProtPath As String, ByVal Partner As String, ByVal ServerHandle As Integer) As DataSet()
        Dim ret(3) As DataSet
        Dim Prozedur As String = ""
        Dim conn_source As Type_Conn = New Type_Conn

        Dim dtKennung As AES_MSG = AES_MSG.EXP_DAT
        Using DB_Open(0, ServerHandle, conn_source)
            Do
                Select Case Partner
                    Case PARTNER_TIA
                        Select Case dtKennung
                            Case AES_MSG.EXP_DAT : Prozedur = "ASP_TIA_EXP_DAT_21"
                            Case AES_MSG.EXP_ENT : Prozedur = "ASP_TIA_EXP_ENT"
                            Case AES_MSG.EXP_CAN : Prozedur = "ASP_TIA_EXP_CAN"
                            Case AES_MSG.EXP_EXT : Prozedur = "ASP_TIA_EXP_EXT"
                            Case Else : Prozedur = ""
                        End Select
                End Select
                If Prozedur <> "" Then
                    Dim ds_GetConfig As DataSet = New DataSet
                    ' Reads the distinct table names from the chosen source and builds one
                    ' DataTable per name: only that name's rows, three fields, ordered by
                    ' StreamPos, and named after the table so callers can find it in the DataSet.
                    Dim dt_tblNamen As DataTable = Table_Select(conn_source, "SELECT DISTINCT Tabellenname FROM " & Prozedur)
                    ' The "e", "g", "h" and "i" entries, together with the table index, record in
                    ' ProtPath how far the loading got.
                    File_WriteAppend(ProtPath, "e" & conn_source.LastErrorMessage)
                    For iTbl As Integer = 0 To dt_tblNamen.Rows.Count - 1
                        Dim dtZwischen As DataTable = New DataTable
                        Dim StrTab As String = CString(dt_tblNamen.Rows(iTbl).Item(0))
                        Dim FilterFldVal() As Type_FldVal = Nothing
                        Dim KeyFldVal() As Type_FldVal = Nothing
                        Dim sort() As Type_FldVal = Nothing
                        TypeFldVal_Set(FilterFldVal, W(2088))
                        TypeFldVal_Set(FilterFldVal, W(2032))
                        TypeFldVal_Set(FilterFldVal, "StreamPos")
                        TypeFldVal_Set(KeyFldVal, W(2088), StrTab)
                        TypeFldVal_Set(sort, "StreamPos")
                        dtZwischen = Table_Select(conn_source, Prozedur, False, FilterFldVal, KeyFldVal, sort, Nothing)
                        File_WriteAppend(ProtPath, "g" & iTbl)
                        dtZwischen.TableName = StrTab
                        File_WriteAppend(ProtPath, "h" & iTbl)
                        ds_GetConfig.Tables.Add(dtZwischen)
                        File_WriteAppend(ProtPath, "i" & iTbl)
                    Next
                    ret(dtKennung) = ds_GetConfig
                End If
                dtKennung += 1
            Loop While dtKennung <= 3
        End Using
        Return ret
    End Function

    ''' <summary>
    ''' Returns every file that matched Pattern, including those that could not be assigned.
    ''' Verarbeitet is filled by AES_SaveReceivedFile.
    ''' </summary>
    Public Function AES_ReceivePDFFromTIA(ByVal conn As Type_Conn, ByVal PathName As String, ByVal PathName_Save As String, ByVal TblName As String, ByVal Pattern As String, ByVal ProtPath As String, ByRef Verarbeitet As List(Of String)) As List(Of String)
        Dim Files As List(Of String) = Dir_GetFileNames(PathName, Pattern, SORTMODE.NONE)
        For i As Integer = 0 To Files.Count - 1
            Dim fi As New IO.FileInfo(Files(i))
            ' The process number is taken from item 0 of the file name split at "_". It is then
            ' used to look up the archive number in TblName.
            Dim VorgangsNr As String = ExtractItem(0, fi.Name, "_", True)

            Dim FilterFieldVal() As Type_FldVal = Nothing
            TypeFldVal_Set(FilterFieldVal, W(2080), VorgangsNr)
            Dim VorArchNr As String = CString(Table_GetFieldValue(conn, TblName, FilterFieldVal, W(2058)))
            If VorArchNr <> "" Then
                AES_SaveReceivedFile(Files(i), PathName_Save, VorArchNr, True, ProtPath, Verarbeitet)
                ' Logs the whole Verarbeitet list as successful after each assigned file.
                Protokoll_Files(Verarbeitet, True)
            Else
                ' A file with no matching archive number is left in place and reported on the
                ' console and in ProtPath.
                Dim msg As String = "Fehler in AES_ReceivePDFFromTIA: " & Files(i) & " (Zuordnungsfehler)"
                Console.WriteLine(msg)
                File_WriteAppend(ProtPath, msg, True)
            End If
        Next
        Return Files
    End Function


    ''' <summary>
    ''' Returns the last "_"-separated part of the file name, cut before its first ".":
    ''' "A_B_123456.pdf" yields "123456".
    ''' </summary>
    Public Function AES_GetTimeStamp(ByVal PathName As String) As String
        Dim fi As New IO.FileInfo(PathName)
        Dim FullArr() As String = fi.Name.Split("_"c)
        Dim LetztesItem As String = FullArr(FullArr.Length - 1)
        Return ExtractItem(0, LetztesItem, ".", True)
    End Function

    Public Function GetTimeStatus(ByVal dtStat As DataTable, ByVal Status As String) As String
        ' Quotes are doubled so that a status containing an apostrophe stays a valid
        ' DataTable.Select literal. Only the first matching row is used; no match returns "".
        Dim dr() As DataRow = dtStat.Select("Zollstatus = '" & Status.Replace("'", "''") & "'")
        If dr.Length = 0 Then Return ""
        Return CDate(dr(0)!Zeitpunkt).ToString("dd.MM.yyyy HH:mm")
    End Function

    Public Function AES_GetTableBez(ByVal dtTabellennamen As DataTable, ByVal Tabellenname As String) As String
        If DataTable_IsEmpty(dtTabellennamen) Then Return ""
        Dim dr() As DataRow = dtTabellennamen.Select("Tabellenname = '" & Tabellenname.Replace("'", "''") & "'")
        Dim bez As String = ""
        ' A description is returned only for exactly one match. Both no match and duplicate
        ' entries give "".
        If dr.Length = 1 Then
            bez = CString(dr(0)!Beschreibung)
        End If
        Return bez
    End Function

    ''' <summary>
    ''' Falls back to the technical name when the field is unknown or listed more than once. tblName
    ''' is set only for a single match and is "" otherwise.
    ''' </summary>
    Public Function AES_GetFeldBezTIA(ByVal dtFeldnamen As DataTable, ByVal FeldnameTIA As String, ByRef tblName As String) As String
        tblName = ""
        If DataTable_IsEmpty(dtFeldnamen) Then Return FeldnameTIA
        Dim dr() As DataRow = dtFeldnamen.Select("[Name TIA] = '" & FeldnameTIA.Replace("'", "''") & "'")
        Dim bez As String = FeldnameTIA
        If dr.Length = 1 Then
            bez = CString(dr(0)!Beschreibung)
            tblName = CString(dr(0)!Tabellenname)
        End If
        Return bez
    End Function

    Public Function AES_MakeFehlerBerichtE_EXP_DAT(ByVal FaNr As String, ByVal FaName As String, ByVal BezugsNr As String, ByVal dtFehler As DataTable, ByVal dtFeldnamen As DataTable, ByVal dtTabellennamen As DataTable) As List(Of Type_PDFObj)
        Dim YStart As Double
        Dim YPos As Double

        ' Layout coordinates are in page units. Y1, Y2 and X4 serve as the x positions of the
        ' three columns, and X5 is the right end of the rule lines.
        Dim Y1 As Double = 18
        Dim Y2 As Double = 60
        Dim X3 As Double = 96
        Dim X4 As Double = 131
        Dim X5 As Double = 270

        'der Cursor
        YPos = 0
        YStart = 25

        'Das Array
        Dim ControlArray As New List(Of Type_PDFObj)

        'Kopfdaten mit absoluten Y-Positionen (ohne Bedeutung für den Cursor)
        pdfImportItemText(ControlArray, Y1, 20, "ATLAS-Fehlermeldung zur Ausfuhr", "Arial", 14, 1, True)
        pdfImportItemLine(ControlArray, Y1, 27, X5, 27, 0.3, 0, 0, 0)

        pdfImportItemText(ControlArray, Y1, 33, "[" & FaNr & "] " & FaName, "Arial", 12, 0, True)
        ' The printed date is the current date at the time the report is built, not the error
        ' time.
        pdfImportItemText(ControlArray, 264.7, 20, Now.ToString("dd.MM.yyyy"), "Arial", 14, 0, True)
        pdfImportItemText(ControlArray, Y1, 40, "[" & BezugsNr & "]", "Arial", 12, 0, True)
        pdfImportItemLine(ControlArray, Y1, 52, X5, 52, 0.7, 0, 0, 0)

        pdfImportItemText(ControlArray, Y1, 53, "Fehlercode", "Arial", 10, 1, True)
        pdfImportItemText(ControlArray, Y2, 53, "Feldname (techn.)", "Arial", 10, 1, True)
        pdfImportItemText(ControlArray, X4, 53, "Feldbeschreibung", "Arial", 10, 1, True)

        pdfImportItemLine(ControlArray, Y1, 59, X5, 59, 0.4, 0, 0, 0)
        ' Error blocks start just below the rule under the column headers, which is drawn at 59.
        YPos = 60

        For iFehler As Integer = 0 To dtFehler.Rows.Count - 1

            Dim errCode As String = CString(dtFehler.Rows(iFehler)("ErrCode"))
            Dim errBez As String = CString(dtFehler.Rows(iFehler)("ErrBez"))

            Dim Zeitpunkt As Object = dtFehler.Rows(iFehler)("Zeitpunkt")
            Dim ZeitpunktStr As String = ""
            If Zeitpunkt IsNot System.DBNull.Value Then ZeitpunktStr = CDate(Zeitpunkt).ToString("G")


            Dim Feldname As String = CString(dtFehler.Rows(iFehler)("Feldname"))
            Dim tblName As String = ""
            Dim Feldbez As String = AES_GetFeldBezTIA(dtFeldnamen, Feldname, tblName)
            Dim tblBez As String = AES_GetTableBez(dtTabellennamen, tblName)

            ' Each piece of the split description takes one 5-unit line in the description column.
            Dim ArrErrBez As List(Of String) = String_Split(errBez, 105, True)

            pdfImportItemText(ControlArray, Y1, YPos, errCode, "Arial", 10, 0, True)
            pdfImportItemText(ControlArray, Y2, YPos, Feldname, "Arial", 10, 0, True)
            pdfImportItemText(ControlArray, X4, YPos, Feldbez, "Arial", 10, 0, True)
            YPos += 5
            pdfImportItemText(ControlArray, Y1, YPos, "Datenbereich:", "Arial", 10, 1, True)
            Dim kopf As String = tblName
            If tblBez <> "" Then
                kopf &= " (" & tblBez & ")"
            End If
            pdfImportItemText(ControlArray, Y2, YPos, kopf, "Arial", 10, 0, True)
            YPos += 5
            pdfImportItemText(ControlArray, Y1, YPos, "Fehlerbeschreibung:", "Arial", 10, 1, True)
            ' The first description piece shares the line with its label. With two pieces starting
            ' at YPos 60: code row at 60, data area at 65, pieces at 70 and 75, separator at 81,
            ' and the next block at 82.
            For i As Integer = 0 To ArrErrBez.Count - 1
                pdfImportItemText(ControlArray, Y2, YPos, ArrErrBez(i), "Arial", 10, 0, True)
                YPos += 5
            Next
            YPos += 1
            pdfImportItemLine(ControlArray, Y1, YPos, X5, YPos, 0.1, 0, 0, 0)
            YPos += 1
        Next
        Return ControlArray
    End Function

End Module
