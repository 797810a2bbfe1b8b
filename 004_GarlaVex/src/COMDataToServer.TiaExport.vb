' Turns AES export data into TIA partner CSV files and feeds the partner's returned files back
' into the database. GetOptsServerTasks builds the folder layout that the send and receive
' routines share through Type_OptsServerTasks. To send, AES_SentToPartner hands off to
' AES_SentToTIA, which writes one CSV file per DataSet table through AES_MakeFile_TIA.
' AES_FileNameTIA picks each file's name and record level, and MakeCSVLine builds the lines from
' configuration rows using MakeCSVItem2 and MakeCSVItem. To receive, AES_ReceiveDataFromPartner
' reads the FTP_IN folder in a fixed order. Other helpers assign procedure and reference numbers
' and map partner states to customs status codes.
Imports System.IO
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip


Partial Public Module COMDataToServer

#Region "Strukturen & Konstanten"

#End Region

#Region "Daten auswerten und als CSV, XML und PDF erzeugen"

    ''' <summary>
    ''' Builds every server and local path from two roots: server folders under ServerPath and local
    ''' folders under PATH_DB\AES. Paths containing the literal segment "-FIRMENNUMMER-" are
    ''' returned with that segment unchanged.
    ''' </summary>
    Public Function GetOptsServerTasks(ByVal ServerPath As String) As Type_OptsServerTasks
        Dim Opts As Type_OptsServerTasks = Nothing

        Opts.PathXMLOut = Path.Combine(ServerPath, "XML_OUT")
        Opts.PathXMLErr = Path.Combine(ServerPath, "XML_ERR")
        Opts.PathArchivFilesServer = Path.Combine(ServerPath, "Dienst-Protokolle-Files")
        Opts.PathArchivSQLServer = Path.Combine(ServerPath, "Dienst-Protokolle-SQL")
        ' From here on, the server paths sit one level below the "-FIRMENNUMMER-" segment; the
        ' XML_OUT, XML_ERR, protocol and FTP folders above do not.
        Opts.PathXMLIn = Path.Combine(ServerPath, "-FIRMENNUMMER-\XML_IN")
        Opts.PathXMLOut_Save = Path.Combine(ServerPath, "-FIRMENNUMMER-\XML_Out")
        Opts.PathFollowUpServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\Nachverfolgung")
        Opts.PathSaveStornoServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\Storno")
        Opts.PathSaveRestoreServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\XML_Restore")
        Opts.PathSend = Path.Combine(ServerPath, "FTP_OUT")
        Opts.PathReceive = Path.Combine(ServerPath, "FTP_IN")
        Opts.PathABDServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\ABD")
        Opts.PathAVMServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\AVM")
        Opts.PathStatusmeldungServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\Statusmeldung")
        Opts.PathReceive_Save = Path.Combine(ServerPath, "-FIRMENNUMMER-\FTP_IN")
        Opts.PathFehlermeldungServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\Fehlermeldung")
        Opts.PathLogbuchServer = Path.Combine(ServerPath, "-FIRMENNUMMER-\Logbuch")

        Opts.PathABDLocal = Path.Combine(PATH_DB, "AES\ABD")
        Opts.PathAVMLocal = Path.Combine(PATH_DB, "AES\AVM")
        Opts.PathFollowUpLocal = Path.Combine(PATH_DB, "AES\Nachverfolgung")
        Opts.PathStatusmeldungLocal = Path.Combine(PATH_DB, "AES\Statusmeldung")
        Opts.PathFehlermeldungLocal = Path.Combine(PATH_DB, "AES\Fehlermeldung")
        Opts.PathLogbuchLocal = Path.Combine(PATH_DB, "AES\Logbuch")
        Opts.PathXMLLocal = Path.Combine(PATH_DB, "AES\XML")


        ' Only the local folders passed to Dir_Make are created here. The server folders and the
        ' local Nachverfolgung folder are only computed.
        Dir_Make(Opts.PathABDLocal)
        Dir_Make(Opts.PathAVMLocal)

        Dir_Make(Opts.PathXMLLocal)
        Dir_Make(Opts.PathLogbuchLocal)

        Dir_Make(Opts.PathFehlermeldungLocal)
        Dir_Make(Opts.PathStatusmeldungLocal)

        Return Opts

    End Function


    ''' <summary>
    ''' Selects the rows of TblName whose Zollstatus matches the values in ZollStatus. It passes the
    ''' filter and the W(2010) value set to COMDB.Table_Select.
    ''' </summary>
    Private Function GetAESData(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ZollStatus() As String) As DataTable
        Dim Filter(), FldVals() As Type_FldVal

        Filter = Nothing : FldVals = Nothing
        COMDB.TypeFldVal_Set(Filter, "Zollstatus", ZollStatus)
        COMDB.TypeFldVal_Set(FldVals, W(2010))

        Return COMDB.Table_Select(conn, TblName, False, Nothing, Filter, FldVals, Nothing)
    End Function

    ''' <summary>
    ''' Reads the XML column of each AES row with Zollstatus '01' and writes it out again as an XML
    ''' file with its schema.
    ''' </summary>
    Private Sub Test_ErzeugeXML()
        Dim DB As Type_Conn = Nothing
        Dim con As System.Data.Common.DbConnection = DB_Open(0, 1, DB)
        Dim ID As String
        Dim i As Integer
        Try
            Dim dtStatus As DataTable = Table_Select(DB, "SELECT XML FROM AES WHERE Zollstatus = '01'")
            If (DataTable_IsEmpty(dtStatus) = False) Then

                For i = 0 To (dtStatus.Rows.Count - 1)
                    ID = CString(dtStatus.Rows(i)("xml"))
                    ' The ID here is the XML text itself, so Test_IDList skips a row only when
                    ' identical XML was already written during this process.
                    If Not (Test_IDList.Contains(ID)) Then
                        Test_IDList.Add(ID)
                        Dim dsXML As New DataSet
                        DataSet_FromXmlString(dsXML, CString(dtStatus.Rows(i)("xml")), XmlReadMode.Auto)
                        dsXML.WriteXml("d:\sybelix\AES\XML_OUT\" & FileName_FromID(CString(dsXML.Tables(0).Rows(0)(W(2006)))) & "_1.XML", XmlWriteMode.WriteSchema)
                    End If
                Next

            End If
        Finally
            ' Disposes the connection in the Finally block, so it is released even when reading or
            ' writing throws.
            If (con IsNot Nothing) Then
                con.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Erstellt eine Referenznummer mit Vorgangsnummer und Bezugsnummer
    ''' </summary>
    ''' <param name="VorgangsNr">Vorgangsnummer</param>
    ''' <param name="BezugsNummer">Bezugsnummer</param>
    ''' <returns>neue Referenznummer</returns>
    Private Function MakeRefNummer(ByVal VorgangsNr As Long, ByVal BezugsNummer As String) As String
        ' Keeps only the text after the last "|" of BezugsNummer and prefixes the procedure
        ' number. For example, 1501 and "A|REF123" give "1501|REF123". A value without "|" is kept
        ' whole.
        Dim arr() As String

        arr = BezugsNummer.Split("|"c)
        BezugsNummer = arr(arr.Length - 1)
        BezugsNummer = CString(VorgangsNr) & "|" & BezugsNummer
        ' The result is cut to 22 characters, so a long procedure number leaves less room for the
        ' reference.
        If BezugsNummer.Length > 22 Then
            BezugsNummer = BezugsNummer.Substring(0, 22)
        End If
        Return BezugsNummer
    End Function

    ''' <summary>
    ''' Liefert einen eindeutigen Vorgangsnummern-Index für die Tabelle TblName
    ''' </summary>
    ''' <param name="conn">Connection zur Datenbank</param>
    ''' <param name="TblName">Tabelle, für die eindeutiger Index ermittelt wird</param>
    ''' <returns>eindeutiger Index</returns>
    Private Function AES_GetVorgangsnummer(ByVal conn As Type_Conn, ByVal TblName As String, ByVal Bezugsnummer As String,
                                            ByRef BezugsnummerLang As String, ByVal MinVorgangsNr As Long) As Long
        Dim VorgangsNr As Long = 0

        Try
            Dim dt As DataTable = Table_Select(conn, "SELECT MAX(Vorgangsnummer) FROM " & TblName)
            ' An empty table gives NULL for MAX, which falls back to
            ' MinVorgangsNr. For example, a max of 499 with a minimum of 1000 gives 1000, and a
            ' max of 1500 gives 1501.
            If (dt.Rows(0)(0) Is System.DBNull.Value) Then
                VorgangsNr = MinVorgangsNr
            Else
                VorgangsNr = CLong(dt.Rows(0)(0)) + 1
                If (VorgangsNr < MinVorgangsNr) Then
                    VorgangsNr = MinVorgangsNr
                End If
            End If
        Catch ex As Exception
            ' Any failure of the query is passed on to the caller.
            Throw
        End Try

        ' BezugsnummerLang is assigned only after a successful query, because a failed query is
        ' rethrown before this point.
        BezugsnummerLang = MakeRefNummer(VorgangsNr, Bezugsnummer)
        Return VorgangsNr
    End Function

    ''' <summary>
    ''' Returns the CSV file name and sets the record level through Ebene: 0 for the header table
    ''' AM, 1 for tables directly below it, and 2 for all other tables. For example, EXP_DAT,
    ''' "AMPositionen", 1501 and Gesendet 2 give "E_EXP_DAT_POS_1501-2.CSV" with Ebene 1.
    ''' </summary>
    Private Function AES_FileNameTIA(ByVal MsgType As AES_MSG, ByVal TblName As String, ByVal Vorgangsnummer As Long, ByVal Gesendet As Integer, ByRef Ebene As Integer) As String
        Dim Satzart, TableID As String

        Satzart = ""

        Select Case MsgType
            Case AES_MSG.EXP_CAN : Satzart = "E_EXP_CAN"
            Case AES_MSG.EXP_DAT : Satzart = "E_EXP_DAT"
            Case AES_MSG.EXP_ENT : Satzart = "E_EXP_ENT"
            Case AES_MSG.EXP_EXT : Satzart = "E_EXP_EXT"
        End Select

        TableID = ""
        Ebene = 2

        ' The table name is upper-cased, so matching ignores case. A table not listed here keeps
        ' Ebene 2 and an empty TableID, which gives names such as "E_EXP_DAT__1501-2.CSV".
        Select Case (TblName.ToUpper)
            Case "AM" : TableID = "KOPF" : Ebene = 0
            Case "AMPOSITIONEN" : TableID = "POS" : Ebene = 1
            Case "AMVERSCHLUESSE" : TableID = "AMVERSCHLUSS" : Ebene = 1
            Case "AMBEFOERDERUNGSROUTE" : TableID = "ROUTE" : Ebene = 1
            ' The prior-document table gets a different ID for EXP_DAT and EXP_ENT; for any other
            ' message type its TableID stays empty.
            Case "AMPOSITIONENVORPAPIER"
                If (MsgType = AES_MSG.EXP_DAT) Then
                    TableID = "VORPAPIER"
                End If
                If (MsgType = AES_MSG.EXP_ENT) Then
                    TableID = "VORP"
                End If

            Case "AMPOSITIONENPACKSTUECKE" : TableID = "PACKSTUECK"
            Case "AMPOSITIONENCONTAINER" : TableID = "CONTAINER"
            Case "AMPOSITIONENUNTERLAGEN" : TableID = "UNTERLAGE"
            Case "AMPOSITIONENINHALTSSTOFFEAE" : TableID = "INHALTSSTOFF"
            Case "AMPOSITIONENBEENDIGUNGZL" : TableID = "BE_ZL"
            Case "AMPOSITIONENBEENDIGUNGAVUV" : TableID = "BE_AVUV"

        End Select

        Return Satzart & "_" & TableID & "_" & Vorgangsnummer.ToString & "-" & Gesendet.ToString & ".CSV"
    End Function

    Private Sub CheckDs(ByRef ds As DataSet)

    End Sub

    ''' <summary>
    ''' Formats a value by column name. Dates become "yyyyMMdd", presentation times become
    ''' "yyyyMMddHHmm", and a completion count of "0" becomes empty. Null or blank date values give
    ''' an empty string, and every other field is passed through CString.
    ''' </summary>
    Private Function MakeCSVItem2(ByVal Val As Object, ByVal FeldName As String) As String
        Select Case FeldName
            Case "Datum Ausgang", "Datum Massgeblich"
                If (Val Is System.DBNull.Value) Then
                    Return ""
                End If
                If (CString(Val).Trim = "") Then
                    Return ""
                End If

                ' CDate parses the text using the current culture, so a date string in another
                ' format can throw here.
                Dim dDat As Date = CDate(Val)
                Return dDat.ToString("yyyyMMdd")

            Case "Gestellung Anfang", "Gestellung Ende"
                If Val Is System.DBNull.Value Then
                    Return ""
                End If
                If (CString(Val).Trim = "") Then
                    Return ""
                End If

                Dim dDat As Date = CDate(Val)
                Return dDat.ToString("yyyyMMddHHmm")

            Case "AnzPosBeendigungZL", "AnzPosBeendigungAVUV"
                If (CString(Val) = "0") Then
                    Return ""
                End If
                Return CString(Val)

        End Select

        ' Every field not named above is passed through as text.
        Return CString(Val)

    End Function

    ''' <summary>
    ''' Flattens line breaks to spaces and collapses double spaces. It turns the typographic
    ''' apostrophe into a plain one, trims only the right end and wraps the text in "^", so "ab "
    ''' becomes "^ab^".
    ''' </summary>
    Private Function MakeCSVItem(ByVal Val As Object) As String
        Dim Text As String

        Text = CString(Val)
        Text = String_Replace(Text, vbCrLf, " ")
        Text = String_Replace(Text, "  ", " ")
        Text = String_Replace(Text, "’", "'")
        Return "^" & Text.TrimEnd & "^"
    End Function

    ''' <summary>
    ''' For a level-2 row, reads the parent key from the W(2065) column and looks up the
    ''' AMPositionen row whose W(2006) column holds that value. It returns that row's position
    ''' number. If no position matches, rows(0) throws IndexOutOfRangeException.
    ''' </summary>
    Private Function FindPosNr(ByVal ds As DataSet, ByVal tblName As String, ByVal RowIdx As Integer) As Long
        Dim VorgangsNr As Long = CLong(ds.Tables(tblName).Rows(RowIdx)(W(2065)))
        Dim rows() As DataRow = ds.Tables("AMPositionen").Select(W(2006) & " = " & VorgangsNr.ToString)
        Dim PosNr As Long = CLong(rows(0)(W(2071)))
        Return PosNr
    End Function

    ''' <summary>
    ''' Reads the position number from the row itself, which is how level-1 rows and the own-number
    ''' part of level-2 rows are keyed.
    ''' </summary>
    Private Function GetPosNr(ByVal ds As DataSet, ByVal tblName As String, ByVal RowIdx As Integer) As Long
        Return CLong(ds.Tables(tblName).Rows(RowIdx)(W(2071)))
    End Function

    ''' <summary>
    ''' Builds one CSV line: the TIA client and the ID, then key fields chosen by Ebene, then one
    ''' field per configuration row in the order of conf.
    ''' </summary>
    Private Function MakeCSVLine(ByVal ID As String, ByVal ds As DataSet, ByVal tblName As String,
                                 ByVal RowIdx As Integer, ByVal conf As DataTable, ByVal Ebene As Integer, ByVal MsgType As AES_MSG) As String
        Dim Text As String = MakeCSVItem(PARTNER_TIAMANDANT) & ";" & MakeCSVItem(ID) & ";"
        Dim i, StrmPos As Integer
        Dim FeldName As String
        Dim arrFeldName() As String
        Dim hasStart As Boolean

        Select Case Ebene
            Case 0
                ' At level 0 the reference is always taken from the table's first row, not from
                ' RowIdx. EXP_DAT writes the ID and the reference, EXP_ENT writes only the
                ' reference, EXP_CAN writes only the ID, and EXP_EXT writes no key field.
                Dim RefNummer As String = MakeRefNummer(CLong(ds.Tables(tblName).Rows(0)(W(2069))), CString(ds.Tables(tblName).Rows(0)(W(2081))))
                If (MsgType = AES_MSG.EXP_DAT) Then Text &= MakeCSVItem(ID) & ";" & MakeCSVItem(RefNummer)
                If (MsgType = AES_MSG.EXP_ENT) Then Text &= MakeCSVItem(RefNummer)
                If (MsgType = AES_MSG.EXP_CAN) Then Text &= MakeCSVItem(ID)
            Case 1
                Text &= MakeCSVItem(GetPosNr(ds, tblName, RowIdx))
            Case 2
                ' Level 2 writes the parent position number, found through AMPositionen, before
                ' the row's own number.
                Text &= MakeCSVItem(FindPosNr(ds, tblName, RowIdx)) & ";" & MakeCSVItem(GetPosNr(ds, tblName, RowIdx))
        End Select


        For i = 0 To (conf.Rows.Count - 1)
            StrmPos = CInteger(conf.Rows(i)("StreamPos"))
            FeldName = CString(conf.Rows(i)(W(2032)))

            ' A configured name such as "Feld|0,5" means: take 5 characters of Feld starting at
            ' index 0. So "ABCDEFG" becomes "ABCDE". If the value is shorter than start plus
            ' length, it is kept whole.
            arrFeldName = FeldName.Split("|"c)
            hasStart = False
            If (arrFeldName.Length = 2) Then
                FeldName = arrFeldName(0)
                hasStart = True
            End If

            Dim Val As String = ""
            ' A configured column that the table lacks gives an empty field, so the column count
            ' of the line stays fixed by conf.
            If (ds.Tables(tblName).Columns.Contains(FeldName)) Then
                Val = CString(ds.Tables(tblName).Rows(RowIdx)(FeldName)).Trim
                If (hasStart) Then
                    Dim start As Integer = CInteger(ExtractItem(0, arrFeldName(1), ",", True))
                    Dim Laenge As Integer = CInteger(ExtractItem(1, arrFeldName(1), ",", True))
                    If (start + Laenge) <= Val.Length Then
                        Val = Val.Substring(start, Laenge)
                    End If

                End If

            End If

            ' The date and count formatting sees the bare column name without the "|start,length"
            ' suffix, and quoting comes last.
            Val = MakeCSVItem2(Val, FeldName)
            Val = MakeCSVItem(Val)

            ' Text already holds the leading fields, so a separator is always written before each
            ' configured value.
            If (Text <> "") Then Text &= ";"
            Text &= Val


        Next
        Return Text

    End Function


    ''' <summary>
    ''' Writes one CSV line per row of tblName into the send folder and returns the file's full
    ''' path. It returns "" and writes nothing when the table is empty or has no configuration.
    ''' </summary>
    Private Function AES_MakeFile_TIA(ByVal MsgType As AES_MSG, ByVal tblName As String, ByVal ID As String,
                                   ByVal ds As DataSet, ByVal VorgangsNr As Long, ByVal Gesendet As Integer,
                                   ByVal opt As Type_OptsServerTasks, ByVal conf As DataTable) As String
        Dim Ebene As Integer
        Dim FileName, SendFullName, Zeile As String
        Dim sw As System.IO.StreamWriter
        Dim i As Integer

        If (ds.Tables(tblName).Rows.Count = 0) Then Return ""
        If (conf Is Nothing) Then Return ""

        Ebene = 0
        ' Ebene is set through the ByRef parameter, so the file name call must come before the
        ' lines are built.
        FileName = AES_FileNameTIA(MsgType, tblName, VorgangsNr, Gesendet, Ebene)
        SendFullName = Path.Combine(opt.PathSend, FileName)

        sw = File_OpenSW(SendFullName)

        ' The writer is closed in Finally, so the file handle is released even when building a
        ' line throws.
        Try
            For i = 0 To (ds.Tables(tblName).Rows.Count - 1)
                Zeile = MakeCSVLine(ID, ds, tblName, i, conf, Ebene, MsgType)
                sw.WriteLine(Zeile)
            Next
        Finally
            sw.Close()
        End Try

        Return SendFullName

    End Function


    ''' <summary>
    ''' Alle Daten im Dataset für TIA an FTP-Server versenden
    ''' </summary>
    ''' <param name="ID">ID der Nachverfolgungsdatei</param>
    ''' <param name="ds">Dataset mit Daten aus der Nachverfolgungsdatei</param>
    ''' <param name="dtConf">Datatable mit den Konfigurationsdaten</param>
    ''' <param name="VorgangsNr">Vorgangsnummer</param>
    ''' <param name="Gesendet">Gesendet-Nr. (An Partner ist den Satz bereits einma versendet)</param>
    ''' <param name="opt">Options-Format</param>
    ''' <returns>True, wenn Daten versendet wurden</returns>
    Private Function AES_SentToTIA(ByVal MsgType As AES_MSG, ByVal ID As String, ByVal ds As DataSet, ByVal dtConf() As DataSet,
                                   ByVal VorgangsNr As Long, ByVal Gesendet As Integer,
                                   ByVal opt As Type_OptsServerTasks, ByRef SentFiles As List(Of String)) As Boolean
        ' Walks all tables of ds and records the path of each file written in SentFiles.
        Dim FileCreated, tblName As String
        Dim i As Integer

        For i = 0 To (ds.Tables.Count - 1)
            tblName = CString(ds.Tables(i).TableName)
            ' The configuration is picked by message type as an index into dtConf and then by
            ' table name. A table without a matching configuration table gets Nothing and so
            ' produces no file.
            FileCreated = AES_MakeFile_TIA(MsgType, tblName, ID, ds, VorgangsNr, Gesendet, opt, dtConf(MsgType).Tables(ds.Tables(i).TableName))
            If (FileCreated <> "") Then
                SentFiles.Add(FileCreated)
                Console.WriteLine("FTP-Datei erstellt: " & FileCreated)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Alle Daten im Dataset für Partner Versenden
    ''' </summary>
    ''' <param name="Partner">Partner-String</param>
    ''' <param name="ID">ID der Nachverfolgungsdatei</param>
    ''' <param name="ds">dataset mit Daten aus der Nachverfolgungsdatei</param>
    ''' <param name="dtConf">Datatable mit den Konfigurationsdaten</param>
    ''' <param name="VorgangsNr">Vorgangsnummer</param>
    ''' <param name="Gesendet">Gesendet-Nr. (An Partner ist den Satz bereits einmal versendet)</param>
    ''' <param name="opt">Options-Format</param>
    ''' <returns>True, wenn Daten versendet wurden</returns>
    Private Function AES_SentToPartner(ByVal Partner As String, ByVal MsgType As AES_MSG, ByVal ID As String, ByVal ds As DataSet, ByVal dtConf() As DataSet,
                                      ByVal VorgangsNr As Long, ByVal Gesendet As Integer,
                                      ByVal opt As Type_OptsServerTasks, ByVal SentFiles As List(Of String)) As Boolean
        ' Compares the upper-cased partner name with PARTNER_TIA. Any other partner returns False
        ' without writing files. SentFiles is a reference type, so additions made by AES_SentToTIA
        ' are visible to the caller.
        Select Case Partner.ToUpper
            Case PARTNER_TIA
                Return AES_SentToTIA(MsgType, ID, ds, dtConf, VorgangsNr, Gesendet, opt, SentFiles)
        End Select
        Return False
    End Function


    ''' <summary>
    ''' Processes incoming partner files from opt.PathReceive in a fixed order. Status CSVs come
    ''' first and are stored both as states and as technical errors. Then come XML files, then ABD
    ''' PDFs, then AVM PDFs. Each receiving step gets the same Verarbeitet list.
    ''' </summary>
    Private Sub AES_ReceiveDataFromPartner(ByVal conn As Type_Conn, ByVal Partner As String, ByVal TblName As String, ByVal opt As Type_OptsServerTasks, ByVal ProtPath As String,
                                             ByRef Verarbeitet As List(Of String))

        Dim ABD_notfound, AVM_notfound As List(Of String)
        Dim STATUS_notfound As New List(Of String)
        Dim XML_notfound As List(Of String)

        ''---------------------- Empfangen und Sichern von Statusmeldungen (CSV) ------------------
        Dim Statusmeldungen As Type_TIA_Statusmeldungen = AES_ReceiveDataCSVFromTIA(conn, TblName, opt.PathReceive, opt.PathStatusmeldungServer, "STATUSMELDUNG_*.CSV", STATUS_notfound, ProtPath, Verarbeitet)
        ''---------------------- Abspeichern von Statusmeldungen in Fehlermeldungen und in AES --------------------
        AES_SaveStates(conn, Statusmeldungen, TblName, ProtPath, AES_MSG.EXP_DAT, False)
        ' Runs on the same Statusmeldungen as the state update above, so both work from one read
        ' of the status files.
        AES_SaveTechnischeFehler(conn, Statusmeldungen, TblName, ProtPath)

        ''---------------------- Empfangen von XML-Dateien und Sichern (XML) ---------------------------
        XML_notfound = AES_ReceiveDataXMLFromTIA(conn, opt.PathReceive, opt.PathXMLIn, TblName, "*.XML", ProtPath, Verarbeitet)

        ''---------------------- Empfangen von ABD-Dateien und Sichern -----------------------------
        ABD_notfound = AES_ReceivePDFFromTIA(conn, opt.PathReceive, opt.PathABDServer, TblName, "*ABD.PDF", ProtPath, Verarbeitet)


        ''---------------------- Empfangen von AVM-Dateien und Sichern -----------------------------
        AVM_notfound = AES_ReceivePDFFromTIA(conn, opt.PathReceive, opt.PathAVMServer, TblName, "*AVM.PDF", ProtPath, Verarbeitet)

    End Sub

#End Region

#Region "Partner-Meldungen auswerten und in Datenbank eintragen"


    ''' <summary>
    ''' Liefert den AES-Zollstatus-Code entsprechend dem Message-Typ und den Status
    ''' </summary>
    ''' <param name="Status">Status aus der Statusmeldung</param>
    ''' <param name="MsgType">Message-Typ</param>
    ''' <returns>AES-Zollstatus-Code</returns>
    Private Function MakeZollStatus(ByVal Status As Type_TIA_Statusmeldung, ByVal MsgType As AES_MSG) As String
        ' The rules are checked top to bottom and the first match wins. For example, MSGIN status
        ' 55 gives "40i" for any message type. A plain customs status 5 that matches no rule is
        ' formatted as "05".
        If (Status.VO01_MSGIN_STATUS = 55) Then Return "40i"                                                       'Freigabeanfrage ZL
        If (MsgType = AES_MSG.EXP_CAN) Then Return "07"                                                            'Nacht(LCO) abgelehnt
        If (MsgType = AES_MSG.EXP_DAT) And (Status.VO01_ZOLLSTATUS = 31) Then Return "19i"                         'freigegeben
        If (MsgType = AES_MSG.EXP_DAT) And (Status.VO01_ZOLLSTATUS = 30) Then Return "19i"                         'freigegeben
        If (Status.VO01_MSGOUT_STATUS = "20") Then Return "06"                                                     'Nacht eingegangen
        If (Status.VO01_ZOLLSTATUS = 16) Then Return "16a"
        If (Status.VO01_ZOLLSTATUS = 17) Then Return "17a"
        Return Status.VO01_ZOLLSTATUS.ToString("00")
    End Function

    ''' <summary>
    ''' Appends the send count to a 14-digit local time stamp; for example, Gesendet 3 gives the
    ''' suffix "_o3".
    ''' </summary>
    Private Function MakeTimeStamp(ByVal dt As Date, ByVal Gesendet As Integer) As String
        Return dt.ToString("yyyyMMddHHmmss") & "_o" & Gesendet.ToString
    End Function

    ''' <summary>
    ''' Returns True when a change from StatusBisher to StatusNeu must be dropped. Codes are
    ''' compared as strings. For example, "11" to "07" is ignored, while "07" to "38" is accepted.
    ''' </summary>
    Private Function AES_StatuswechselIgnorieren(ByVal StatusBisher As String, ByVal StatusNeu As String) As Boolean
        ' As a string comparison, codes with a suffix such as "19i" or "40i" also count as at
        ' least "10".
        If (StatusBisher >= "10") Then
            If (StatusNeu = "02") Or (StatusNeu = "05") Then Return True
        End If
        If (StatusBisher = "11") Or (StatusBisher = "13") Or (StatusBisher = "15") Or (StatusBisher = "38") Then
            If (StatusNeu = "07") Then Return True
        End If
        ' From "07", only a change to "38", "13" or "15" is accepted; every other new status is
        ' ignored.
        If (StatusBisher = "07") Then
            If (StatusNeu <> "38") And (StatusNeu <> "13") And (StatusNeu <> "15") Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes the rejection reason into GRUND_ABLEHNUNG of the rows of TblName whose W(2006) column
    ''' equals ID.
    ''' </summary>
    Public Sub SaveGrundAblehnung(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String,
                                  ByVal Grund As String)
        Dim Filter(), FldVals() As Type_FldVal

        ' An empty reason leaves the stored value untouched instead of clearing it.
        If (Grund = "") Then Exit Sub

        FldVals = Nothing : Filter = Nothing
        COMDB.TypeFldVal_Set(Filter, W(2006), ID)
        COMDB.TypeFldVal_Set(FldVals, "GRUND_ABLEHNUNG", Grund)
        COMDB.Table_RecUpdate(conn, TblName, FldVals, Filter)
        ' Logs the last entry of conn.SQLString. This relies on Table_RecUpdate having appended
        ' its statement there.
        Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
    End Sub

#End Region


End Module
