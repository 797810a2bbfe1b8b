' Stand-in for Microsoft SQL Server, which does not run here: a small TDS server on 127.0.0.1 (see Session.vb) that
' answers the program's SqlClient connections and hands the statements on to SQLite (Mono.Data.Sqlite), one database
' file per catalog, <dataFolder>/<catalog>.db. A database that holds no table yet is first filled from
' <schemaFolder>/<catalog>.sql. Only the T-SQL the program sends and SQLite lacks is translated (Translate below).
' Start: mono SqlServerStandIn.exe <port> <dataFolder> [<schemaFolder>]
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Module Program
    Friend DataDir, SchemaDir As String
    ReadOnly OpenLock As New Object
    Const IC As RegexOptions = RegexOptions.IgnoreCase
    ' String literals and comments, so that neither a split nor a translation looks inside them.
    Const Tok = "'(?:[^']|'')*'?|--[^\n]*|/\*[\s\S]*?(?:\*/|$)"
    ' The INFORMATION_SCHEMA views the program queries, made from SQLite's catalog (constraints named PK_t and FK_t_n).
    Const Views = "CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT '{0}' TABLE_CATALOG, 'dbo' TABLE_SCHEMA, name TABLE_NAME, " &
        "CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END TABLE_TYPE FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%';" &
        "CREATE TEMP VIEW INFORMATION_SCHEMA_KEY_COLUMN_USAGE AS SELECT 'PK_' || m.name CONSTRAINT_NAME, m.name TABLE_NAME, p.name COLUMN_NAME, p.pk ORDINAL_POSITION " &
        "FROM main.sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table' AND p.pk > 0 UNION ALL " &
        "SELECT 'FK_' || m.name || '_' || f.id, m.name, f.""from"", f.seq + 1 FROM main.sqlite_master m, pragma_foreign_key_list(m.name) f WHERE m.type = 'table';" &
        "CREATE TEMP VIEW INFORMATION_SCHEMA_TABLE_CONSTRAINTS AS SELECT DISTINCT CONSTRAINT_NAME, TABLE_NAME, " &
        "CASE WHEN substr(CONSTRAINT_NAME, 1, 3) = 'PK_' THEN 'PRIMARY KEY' ELSE 'FOREIGN KEY' END CONSTRAINT_TYPE FROM INFORMATION_SCHEMA_KEY_COLUMN_USAGE;" &
        "CREATE TEMP VIEW INFORMATION_SCHEMA_REFERENTIAL_CONSTRAINTS AS SELECT DISTINCT 'FK_' || m.name || '_' || f.id CONSTRAINT_NAME, " &
        "'PK_' || f.""table"" UNIQUE_CONSTRAINT_NAME FROM main.sqlite_master m, pragma_foreign_key_list(m.name) f WHERE m.type = 'table'"

    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: mono SqlServerStandIn.exe <port> <dataFolder> [<schemaFolder>]")
            Environment.Exit(2)
        End If
        DataDir = args(1)
        If args.Length > 2 Then SchemaDir = args(2)
        Directory.CreateDirectory(DataDir)
        SqliteFunction.RegisterFunction(GetType(YearFunction))
        SqliteFunction.RegisterFunction(GetType(MonthFunction))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & args(0) & ", databases in " & Path.GetFullPath(DataDir))
        Do
            Dim s As New Session(listener.AcceptTcpClient())
            Call New Threading.Thread(AddressOf s.Run) With {.IsBackground = True}.Start()
        Loop
    End Sub

    ' Opens the database of a catalog; one without tables is first filled from the catalog's schema file.
    Friend Function OpenDatabase(catalog As String) As SqliteConnection
        SyncLock OpenLock
            ' Mono.Data.Sqlite sets the journal mode at each open (its default, Delete, waits for all other connections).
            Dim db As New SqliteConnection("Data Source=" & FindFile(DataDir, catalog & ".db") & ";Version=3;Journal Mode=WAL;Synchronous=Normal")
            db.Open()
            Run(db, "PRAGMA busy_timeout = 10000")
            Dim script = If(SchemaDir Is Nothing, Nothing, FindFile(SchemaDir, catalog & ".sql"))
            If File.Exists(script) AndAlso CLng(New SqliteCommand("SELECT count(*) FROM sqlite_master", db).ExecuteScalar()) = 0 Then
                Using tx = db.BeginTransaction()
                    For Each st In SplitBatch(File.ReadAllText(script))
                        If st.Trim <> "" Then Run(db, Translate(st))
                    Next
                    tx.Commit()
                End Using
            End If
            Run(db, String.Format(Views, catalog.Replace("'", "''")))
            Return db
        End SyncLock
    End Function

    Private Sub Run(db As SqliteConnection, sql As String)
        Using c As New SqliteCommand(sql, db)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ' The file of that name in the folder, whatever the case of its letters (catalog names come from the connection strings).
    Private Function FindFile(folder As String, name As String) As String
        If Directory.Exists(folder) Then
            For Each f In Directory.GetFiles(folder)
                If String.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
        End If
        Return Path.Combine(folder, name)
    End Function

    ' Splits a batch at the semicolons (and GO lines) outside literals and comments.
    Friend Function SplitBatch(sql As String) As List(Of String)
        Dim parts As New List(Of String), start = 0
        For Each m As Match In Regex.Matches(sql, Tok & "|;|^[ \t]*GO[ \t]*\r?$", IC Or RegexOptions.Multiline)
            If m.Value = ";" OrElse m.Value.Trim.ToUpper = "GO" Then
                parts.Add(sql.Substring(start, m.Index - start))
                start = m.Index + m.Length
            End If
        Next
        parts.Add(sql.Substring(start))
        Return parts
    End Function

    ' T-SQL that the program sends and SQLite lacks: N'..', CONVERT(DATETIME, '..', 102), 'yyyyMMdd HH:mm:ss' date
    ' literals, 'True'/'False' for bit columns, SELECT TOP n / TOP(n), dbo. prefixes, (max) sizes, INFORMATION_SCHEMA
    ' views and exec sp_rename. YEAR() and MONTH() are functions registered below.
    Friend Function Translate(sql As String) As String
        Dim lits As New List(Of String)
        Dim code = Regex.Replace(sql, Tok, Function(x)
                                               lits.Add(x.Value)
                                               Return ChrW(1) & (lits.Count - 1) & ChrW(2)
                                           End Function)
        code = Regex.Replace(code, "\bN(?=\x01)", "")
        code = Regex.Replace(code, "\bCONVERT\s*\(\s*DATETIME\s*,\s*(\x01\d+\x02)\s*(,\s*\d+\s*)?\)", "$1", IC)
        code = Regex.Replace(code, "(\[dbo\]|\bdbo)\.", "", IC)
        code = Regex.Replace(code, "\bINFORMATION_SCHEMA\.", "INFORMATION_SCHEMA_", IC)
        code = Regex.Replace(code, "\(\s*MAX\s*\)", "(2147483647)", IC)
        Dim m = Regex.Match(code, "^(\s*SELECT\s+(DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?", IC)
        If m.Success Then code = m.Groups(1).Value & code.Substring(m.Length) & " LIMIT " & m.Groups(3).Value
        ' Access column types in DDL (the program's schema upgrade writes them): TEXT(n), MEMO, LONG, DOUBLE, DATE after a column name.
        If Regex.IsMatch(code, "^\s*(CREATE|ALTER)\s+TABLE\b", IC) Then
            code = Regex.Replace(code, "(?<=[\w\]]\s+)TEXT\s*\((\d+)\)", "NVARCHAR($1)", IC)
            code = Regex.Replace(code, "(?<=[\w\]]\s+)(MEMO|LONG|DOUBLE|DATE)\b", Function(x) New Dictionary(Of String, String) From {{"MEMO", "NTEXT"}, {"LONG", "INTEGER"}, {"DOUBLE", "FLOAT"}, {"DATE", "DATETIME"}}(x.Value.ToUpperInvariant()), IC)
        End If
        m = Regex.Match(code, "^\s*EXEC(UTE)?\s+sp_rename\s+\x01(\d+)\x02\s*,\s*\x01(\d+)\x02\s*$", IC)
        If m.Success Then code = "ALTER TABLE " & Ident(lits(CInt(m.Groups(2).Value))) & " RENAME TO " & Ident(lits(CInt(m.Groups(3).Value)))
        Return Regex.Replace(code, "\x01(\d+)\x02", Function(x) Literal(lits(CInt(x.Groups(1).Value))))
    End Function

    Private Function Ident(lit As String) As String
        Return "[" & lit.Substring(1, lit.Length - 2).Replace("''", "'") & "]"
    End Function

    Private Function Literal(s As String) As String
        Dim m = Regex.Match(s, "^'(\d{4})(\d\d)(\d\d) (\d\d:\d\d:\d\d)'$")
        If m.Success Then Return String.Format("'{0}-{1}-{2} {3}'", m.Groups(1), m.Groups(2), m.Groups(3), m.Groups(4))
        If s.Equals("'True'", StringComparison.OrdinalIgnoreCase) Then Return "1"
        If s.Equals("'False'", StringComparison.OrdinalIgnoreCase) Then Return "0"
        Return s
    End Function

    ' Dates are kept as text yyyy-MM-dd HH:mm:ss[.fff], so that they sort and compare as SQL Server's do.
    Friend Function DateText(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.FFF", CultureInfo.InvariantCulture)
    End Function

    Friend Function ParseDate(s As String) As Object
        Dim d As DateTime
        If DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
           DateTime.TryParseExact(s, {"yyyyMMdd HH:mm:ss", "dd.MM.yyyy HH:mm:ss", "dd.MM.yyyy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function

    Friend Function DatePart(v As Object, month As Boolean) As Object
        Dim d = If(TypeOf v Is DateTime, v, ParseDate(Convert.ToString(v, CultureInfo.InvariantCulture)))
        If d Is Nothing Then Return DBNull.Value
        Return If(month, CDate(d).Month, CDate(d).Year)
    End Function
End Module

<SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class YearFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return DatePart(args(0), False)
    End Function
End Class

<SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class MonthFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args As Object()) As Object
        Return DatePart(args(0), True)
    End Function
End Class
