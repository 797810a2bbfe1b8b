' COMDB against the SQL Server stand-in that build.sh starts (127.0.0.1,14330; connection strings in App.config).
' The tests share the module's texts (W) with the other classes, so the assembly's tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs COMDB functions against a live SQL Server and leaves the records it writes in place; fresh
''' IDs and tick-based names keep runs apart.
''' </summary>
Public Class StandInDatabaseTests

    ''' <summary>
    ''' Whole seconds survive a DATETIME round trip exactly, because that type only rounds fractions
    ''' of a second, so the equality checks below can hold.
    ''' </summary>
    Private ReadOnly Made As New Date(2024, 2, 29, 13, 45, 10)

    Public Sub New()
        ' xunit builds an instance per test, so texts and settings are loaded before each one.
        Prepare()
    End Sub

    ' A new Document record of company 05000 with its own ID, written through Table_RecInsert.
    Private Function NewDocument(ByRef conn As Type_Conn) As String
        ' Format "N" gives 32 hex digits without hyphens, a new ID for every document of every
        ' run.
        Dim id As String = Guid.NewGuid.ToString("N"), fl() As Type_FldVal = Nothing
        TypeFldVal_Set(fl, W(DBF_ID), id)
        TypeFldVal_Set(fl, W(DBF_FIRMENNUMMER), "05000")
        TypeFldVal_Set(fl, W(DBF_MASKENNAME), "AES")
        TypeFldVal_Set(fl, W(DBF_ZEIT_ANGELEGT), Made, W(7006))
        ' Table_RecInsert returns the ID of the inserted record, which must be the one supplied.
        Assert.Equal(id, Table_RecInsert(conn, TBL.DOCUMENT, fl, False))
        Return id
    End Function

    ''' <summary>
    ''' Takes name/value pairs. Dates are typed DATETIME (W(7006)) and every other value TEXT
    ''' (W(7000)). An odd count of arguments throws an IndexOutOfRangeException.
    ''' </summary>
    Private Function Where(ByVal ParamArray nameValue() As Object) As Type_FldVal()
        Dim wh() As Type_FldVal = Nothing
        For i = 0 To nameValue.Length - 1 Step 2
            TypeFldVal_Set(wh, CStr(nameValue(i)), nameValue(i + 1), If(TypeOf nameValue(i + 1) Is Date, W(7006), W(7000)))
        Next
        Return wh
    End Function

    <Theory>
    <InlineData(DB_HDL_DATA)>
    <InlineData(DB_HDL_OBJECTS)>
    <InlineData(DB_HDL_COMPLIANCE)>
    <InlineData(DB_HDL_DATASQL)>
    <InlineData(DB_HDL_CUSTOMS)>
    <InlineData(DB_HDL_ADMIN)>
    Public Sub DBOpen_OpensEachConfiguredDatabase(handle As Integer)
        Dim conn As New Type_Conn
        ' DB_Open returns the opened connection and fills conn, including DBType; Using closes it
        ' after the checks.
        Using c = DB_Open(handle, True, conn)
            Assert.Equal(System.Data.ConnectionState.Open, c.State)
            Assert.Equal(DB_SQLSERVER, conn.DBType)
        End Using
    End Sub

    <Fact>
    Public Sub ConstLoad_ReadsTextsAndPaths()
        Assert.Equal("ID", W(DBF_ID))
        Assert.Equal("DATETIME", W(7006))
        Assert.Equal("Document", Table_NameFromHandle(TBL.DOCUMENT))
        Assert.Equal("Archiv", W(8000))
    End Sub

    <Fact>
    Public Sub TableSelect_MatchesAllFieldsOfTheWhere()
        Dim conn As New Type_Conn
        ' The returned connection has no name; Using only ensures it is closed at End Using.
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim id = NewDocument(conn)
            Assert.Equal(1, Table_Select(conn, TBL.DOCUMENT, False, Nothing, Where("ID", id, "Firmennummer", "05000", "Maskenname", "AES")).Rows.Count)
            ' All where fields must match, so one differing Maskenname gives no row.
            Assert.Equal(0, Table_Select(conn, TBL.DOCUMENT, False, Nothing, Where("ID", id, "Firmennummer", "05000", "Maskenname", "ZOLL")).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TableRecUpdate_ChangesOnlyTheRecordsOfTheWhere()
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim a = NewDocument(conn), b = NewDocument(conn), fl() As Type_FldVal = Nothing
            TypeFldVal_Set(fl, W(DBF_SATZNAME), "O'Neill")
            Assert.Equal(ERR_SUCCESS, Table_RecUpdate(conn, TBL.DOCUMENT, fl, Where("ID", a)))
            Assert.Equal("O'Neill", Table_Select(conn, TBL.DOCUMENT, False, Nothing, Where("ID", a)).Rows(0)("Satzname"))
            ' NewDocument never sets Satzname, so record b keeps DBNull.
            Assert.Equal(DBNull.Value, Table_Select(conn, TBL.DOCUMENT, False, Nothing, Where("ID", b)).Rows(0)("Satzname"))
        End Using
    End Sub

    <Fact>
    Public Sub DateColumn_IsWrittenAndReadBack()
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim id = NewDocument(conn)
            ' The date joins the where list, so its conversion must find the stored value exactly.
            Dim dt = Table_Select(conn, TBL.DOCUMENT, False, Nothing, Where("ID", id, W(DBF_ZEIT_ANGELEGT), Made))
            Assert.Equal(Made, dt.Rows(0)(W(DBF_ZEIT_ANGELEGT)))
        End Using
    End Sub

    <Fact>
    Public Sub WrongTableName_GivesNothingAndTheServersMessage()
        Dim conn As New Type_Conn, srv As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            conn.SendErrorMessageToServer = True ' as the AES list does: the failed statement is reported to the server
            ' A failing statement makes Table_Select return Nothing and leave the server's message
            ' in conn.ErrorMessage.
            Assert.Null(Table_Select(conn, "Dokumentx", False, Nothing, Where("ID", "1")))
            Assert.Contains("Dokumentx", conn.ErrorMessage)
        End Using
        Using DB_Open(DB_HDL_DATA, False, srv)
            ' The failed statement is read back from the SQL column of ASP_ErrorMsg over a second
            ' connection.
            Assert.Contains("Dokumentx", CString(Table_Select(srv, "ASP_ErrorMsg", False, Nothing, Nothing).Rows(0)("SQL")))
        End Using
    End Sub

    <Fact>
    Public Sub Import_Cumulated_ARowWithoutKeyBeforeTheOthers_AddsNoRow()
        Dim Ordner As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "Kumulieren" & Now.Ticks)).FullName
        ' Lines are 36 characters long. The first line's 18 leading blanks empty Kundennummer
        ' through Ursprungsbundesland. Lines two and three agree in those five fields but differ
        ' in price, masses and article number. Their Menge values, 1 at positions 21 and 22 and 2
        ' there in the next line, must sum to 3.
        IO.File.WriteAllLines(IO.Path.Combine(Ordner, "1.txt"), {Space(18) & " 0 0 0 0SuSumme   ", "K1847130001000DE0810 1 2 3A1Notebook", "K1847130001000DE08 5 2 1 1A2Notebook"})
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        ' ChrW(228) yields the umlaut of the column name however the source file is saved.
        TypeFldVal_Set(fl, "VorgangsID", "ZKUMUL") : TypeFldVal_Set(fl, "Typ", 0, W(7001)) : TypeFldVal_Set(fl, "Satzl" & ChrW(228) & "nge", 36, W(7001)) : TypeFldVal_Set(fl, "Schema", Ordner & "/*.txt")
        TypeFldVal_Set(fl, "Felder", "Kundennummer(1,2);Warennummer(3,8);Verfahren(11,4);Ursprungsland(15,2);Ursprungsbundesland(17,2);Einzelpreis(19,2);Menge(21,2);Eigenmasse(23,2);Rohmasse(25,2);Artikelnummer(27,2);Warenbezeichnung(29,8)")
        TypeFldVal_Set(fl, "Kumulieren", 1, W(7001)) : TypeFldVal_Set(fl, "BackUpPath", "NONE") : TypeFldVal_Set(fl, "Firmennummer", "05000")
        Using DB_Open(DB_HDL_DATA, True, conn)
            ' COMImport reads this definition from Datenquellen by its VorgangsID ZKUMUL.
            Table_RecInsert(conn, "Datenquellen", fl, False)
        End Using
        ' The row with all five keys empty sorts first; the two equal ones are merged into one and nothing else.
        Dim ci As New COMImport("ZKUMUL", True, "", True, False, 0, "05000", -1, New List(Of String))
        ' Only the merged row may remain; the row with empty keys must add none.
        Assert.Equal({"K1 3"}, ci.ImportDef(0).data.Rows.Cast(Of Data.DataRow).Select(Function(r) CString(r("Kundennummer")) & " " & CString(r("Menge"))))
    End Sub

    <Fact>
    Public Sub DataAddDoc50_TakesOverAnOldDocumentAndKeepsTheUser()
        Dim src As New Type_Conn, dst As New Type_Conn, Satz As String = "Alt" & Now.Ticks
        ' Sets the user so that the later check shows the take-over put it back.
        glb_Par.User = "ANWENDER"
        Using DB_Open(DB_HDL_COMPLIANCE, True, src)
            Table_ExecuteNonQuery(src, "CREATE TABLE Dokument (Formularname NVARCHAR(60), Dokumentname NVARCHAR(60), Angelegt NVARCHAR(20), Wann_Angelegt DATETIME, Stichwort NVARCHAR(60))")
            Table_ExecuteNonQuery(src, "CREATE TABLE AltFormular (Nr INTEGER, Dokumentname NVARCHAR(60), Ware NVARCHAR(60))")
            ' One old document pointing to the AltFormular table, named with the tick-based value
            ' that the check below looks for.
            Table_ExecuteNonQuery(src, "INSERT INTO Dokument VALUES ('AltFormular', '" & Satz & "', 'ALT', '2007-03-01', '')")
        End Using
        Using DB_Open(DB_HDL_DATA, True, dst)
            Table_ExecuteNonQuery(dst, "DELETE FROM Document") ' the take-over numbers its documents on from the highest ID, which must be a number
            Assert.True(Data_AddDoc50(CStr(DB_HDL_COMPLIANCE)))
            Assert.Equal("ANWENDER", glb_Par.User)
            ' The old Dokumentname must reappear as Satzname in exactly one new record.
            Assert.Equal(1, Table_Select(dst, TBL.DOCUMENT, False, Nothing, Where("Satzname", Satz)).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TableCopyData_BitAndDecimalColumns_AreCopied()
        Dim conn As New Type_Conn, Tbl As String = "Kopie" & Now.Ticks
        Using DB_Open(DB_HDL_DATA, True, conn)
            For Each t In {Tbl & "A", Tbl & "B"}
                Table_ExecuteNonQuery(conn, "CREATE TABLE " & t & " (Nr INTEGER, Aktiv BIT NOT NULL, Betrag DECIMAL(10,2))")
            Next
            Table_ExecuteNonQuery(conn, "INSERT INTO " & Tbl & "A VALUES (1, 1, 12.5)")
            ' One connection serves as source and target; the copy reads table A and writes table
            ' B.
            COMDBSchema.Table_CopyData(conn, conn, Tbl & "A", Tbl & "B")
            Dim r As Data.DataRow = Table_Select(conn, Tbl & "B", False, Nothing, Nothing).Rows(0)
            ' BIT comes back as the Boolean True. DECIMAL(10,2) keeps two decimals, which
            ' invariant formatting prints as 12.50.
            Assert.Equal("1 True 12.50", r("Nr") & " " & r("Aktiv") & " " & CDec(r("Betrag")).ToString(Globalization.CultureInfo.InvariantCulture))
        End Using
    End Sub

    <Fact>
    Public Sub DBMakeTablesAlt_AllDefinitions_ReportsSuccess()
        Assert.True(COMDBSchema.DB_MakeTables_Alt(0, 0))
    End Sub

    <Fact>
    Public Sub DBGetTables_SqlServerConnection_ListsItsTables()
        Dim conn As New Type_Conn
        ' DB_GetTables opens conn itself from the connection string, so it is closed here before
        ' asserting.
        Dim dt = DB_GetTables(Configuration.ConfigurationManager.ConnectionStrings("DATA").ConnectionString, DB_TYP.SQLEXPRESS, conn)
        DB_Close(conn)
        Assert.Contains("Document", dt.Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub DgvLoad_GridThatNoFieldNamesAndAHeaderFontTheFormLacks_GetsOnlyTheIDColumnInTheStandardFont()
        Dim f As COMFormProps = Load_f("OhneFelder"), TblName As String = ""
        Dim r As Data.DataRow = f.List_FormGrids.NewRow
        ' Header font 99 is not among the form's fonts and no field names are given, so only the
        ' ID column and the cell font may result.
        r("ID") = 1 : r("Tabellenname") = "Positionen" : r("Schriftart") = 4 : r("SchriftartHeader") = 99
        r("X1") = 10 : r("Y1") = 10 : r("Länge") = 100 : r("Höhe") = 50
        Using b As New Drawing.Bitmap(10, 10), g = Drawing.Graphics.FromImage(b)
            Dim dgv = dgv_Load(g, f, r, TblName)
            Assert.Equal({"ID"}, dgv.Columns.Cast(Of Windows.Forms.DataGridViewColumn).Select(Function(c) c.Name))
            ' The header takes the same font family as the cells.
            Assert.Equal(dgv.DefaultCellStyle.Font.Name, dgv.ColumnHeadersDefaultCellStyle.Font.Name)
        End Using
    End Sub

    <Fact>
    Public Sub MailReceive_TwoMessages_ReadsBothAndQuits()
        ' Port 0 lets the system choose a free port, which is read back when the connection data
        ' is written.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0), conn As New Type_Conn, fl() As Type_FldVal = Nothing, Befehle As New List(Of String)
        l.Start()
        ' A POP3 server on loopback holding two messages: it answers RETR 1 and 2 only and notes what it is sent.
        Dim Server = Threading.Tasks.Task.Run(
            Sub()
                ' AutoFlush sends each reply at once, and CRLF line ends are what POP3 requires.
                Using c = l.AcceptTcpClient, rd As New IO.StreamReader(c.GetStream), wr As New IO.StreamWriter(c.GetStream) With {.AutoFlush = True, .NewLine = vbCrLf}
                    wr.WriteLine("+OK bereit")
                    Dim z As String = rd.ReadLine
                    Do Until z Is Nothing
                        Befehle.Add(z)
                        Select Case z
                            Case "STAT" : wr.WriteLine("+OK 2 200")
                            ' A RETR reply spans several lines and ends with a line holding a
                            ' single dot; the subject repeats the message number from the command.
                            Case "RETR 1", "RETR 2" : wr.WriteLine("+OK" & vbCrLf & "From: a@b.example" & vbCrLf & "Date: Fri, 1 Mar 2024 08:30:00 +0100" & vbCrLf & "Subject: Nr " & z.Substring(5) & vbCrLf & vbCrLf & "Text" & vbCrLf & ".")
                            Case "USER a", "PASS b", "QUIT" : wr.WriteLine("+OK")
                            ' Any other command gets -ERR.
                            Case Else : wr.WriteLine("-ERR")
                        End Select
                        ' Leaving after QUIT closes the connection and ends the task that the wait
                        ' below checks.
                        If z = "QUIT" Then Exit Do
                        z = rd.ReadLine
                    Loop
                End Using
            End Sub)
        Using DB_Open(DB_HDL_DATA, True, conn)
            Table_ExecuteNonQuery(conn, "CREATE TABLE MailConnections (Connectionname NVARCHAR(60), Connectiondata NVARCHAR(255))")
            ' Connection data is host, port, user and password separated by semicolons; user a and
            ' password b match the server's accepted commands.
            TypeFldVal_Set(fl, W(FLD.CONNECTIONNAME), "Eingang") : TypeFldVal_Set(fl, W(FLD.CONNECTIONDATA), "127.0.0.1;" & CType(l.LocalEndpoint, Net.IPEndPoint).Port & ";a;b")
            Table_RecInsert(conn, TBL.MAILCONNECTIONS, fl, False)
        End Using
        Dim dt = Pop3Receive.Mail_Receive({New Type_MailReceive With {.ConnectionName = "Eingang"}}, New ArrayList, "", True)
        ' Both messages must be read, in server order, with their subjects in Betreff.
        Assert.Equal({"Nr 1", "Nr 2"}, dt.Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r("Betreff"))))
        ' Returns True only if the server task ended within 5000 ms, which happens after QUIT or
        ' when the client closes the stream.
        Assert.True(Server.Wait(5000))
        Assert.Contains("QUIT", Befehle)
    End Sub

End Class
