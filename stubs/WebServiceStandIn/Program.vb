' Stand-in for the vendor's web services, which cannot be reached from here: a small SOAP server on 127.0.0.1 that answers
' the calls the program's proxies make (document/literal, http://tempuri.org/, and the TIA ECS services) and does the work
' on this machine: SQL runs against its own SQLite database (made from server.sql), file calls work in its folder files\,
' code tables, forms and schemas come from files there, mail is queued into its database, the TIA answers come from
' files\tia\wn.xml. It holds no licence, no login user and no partner (the serial numbers' prefixes), and refuses to create
' one; the vendor's administration data (customers, prospects, their contacts and users) are data like any other.
' Start: mono WebServiceStandIn.exe [port, default 8088] [folder with server.sql and files\, default the program's folder]
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Mono.Data.Sqlite

Public Class FileDownload_ResultDTO
    Public b As Byte()
    Public errorMsg As String
End Class

Public Class DataSetAndMessage
    Public ds As DataSet
    Public msg As String
End Class

Public Class DataSetDTO
    Public ds As DataSet
    Public errorMsg As String
End Class

Public Class chunk
    Public nr As Integer
    Public b As Byte()
End Class

Public Class FormularVersionDTO
    Public Formularname As String
    Public Version As Long
End Class

Public Module Program
    Const TiaNs = "http://endpoint.ws.ecs.server.tia/"
    Const AppEx = "C:\Inetpub\Www_root\App_Executables\"
    ' What the login finds (licences, modules, login users, the partners its serial check needs): a statement that names one of
    ' these tables (or the schema) and writes anything is refused, whatever its form (quotes, triggers, views, CTEs, temp tables).
    ReadOnly Guard As New Regex("^(?=.*\b(INSERT|UPDATE|REPLACE(?!\s*\()|ALTER|DROP|CREATE)\b)(?=.*(ASP_USER|ASP_Lizenz|ASP_PARTNER|GARANT|sqlite_master|sqlite_schema))", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    ReadOnly Sers As New Dictionary(Of String, XmlSerializer)
    Dim Root As String, Db As SqliteConnection, Req As XElement, Op As String, Outs As List(Of Object())

    Sub Main(args() As String)
        Root = If(args.Length > 1, args(1), AppDomain.CurrentDomain.BaseDirectory)
        Dim dbFile = Path.Combine(Root, "server.db"), isNew = Not File.Exists(dbFile)
        Db = New SqliteConnection("Data Source=" & dbFile)
        Db.Open()
        If isNew Then Call New SqliteCommand(File.ReadAllText(Path.Combine(Root, "server.sql")), Db).ExecuteNonQuery()
        Directory.CreateDirectory(MapPath("Formulare"))
        Dim l As New HttpListener
        l.Prefixes.Add("http://127.0.0.1:" & If(args.Length > 0, args(0), "8088") & "/")
        l.Start()
        Console.WriteLine("Web-service stand-in listening on " & l.Prefixes.First())
        Do
            Dim c = l.GetContext()
            Try
                Handle(c)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            c.Response.Close()
        Loop
    End Sub

    Sub Handle(c As HttpListenerContext)
        Dim ms As New MemoryStream, err As String = Nothing
        c.Response.ContentType = "text/xml; charset=utf-8"
        If c.Request.HttpMethod <> "POST" Then
            Dim b = Encoding.UTF8.GetBytes("<standin>web-service stand-in</standin>")
            ms.Write(b, 0, b.Length)
        Else
            Dim env = XDocument.Load(c.Request.InputStream).Root
            Req = env.Element(env.Name.Namespace + "Body").Elements().First()
            Op = Req.Name.LocalName
            Outs = New List(Of Object())
            Try
                Run()
            Catch ex As Exception
                err = If(ex.InnerException, ex).Message
            End Try
            Console.WriteLine(Now.ToString("HH:mm:ss ") & Op & If(err Is Nothing, "", " -> " & err))
            Using w = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                w.WriteStartElement("soap", "Envelope", env.Name.NamespaceName)
                w.WriteStartElement("soap", "Body", env.Name.NamespaceName)
                If err IsNot Nothing Then
                    c.Response.StatusCode = 500
                    w.WriteStartElement("soap", "Fault", env.Name.NamespaceName)
                    w.WriteElementString("faultcode", "soap:Server")
                    w.WriteElementString("faultstring", err)
                Else
                    w.WriteStartElement("m", Op & "Response", Req.Name.NamespaceName)
                    For Each o In Outs
                        Put(w, CStr(o(0)), If(Req.Name.NamespaceName = TiaNs, "", Req.Name.NamespaceName), o(1), CType(o(2), Type))
                    Next
                End If
                w.WriteEndDocument()
            End Using
        End If
        c.Response.OutputStream.Write(ms.ToArray(), 0, CInt(ms.Length))
    End Sub

    ' Writes one part of the answer as the client's XmlSerializer expects it (a DataSet as schema and diffgram).
    Sub Put(w As XmlWriter, name As String, ns As String, value As Object, t As Type)
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return
        t = If(t, value.GetType())
        Dim key = t.FullName & "|" & name & "|" & ns, s As XmlSerializer = Nothing
        If Not Sers.TryGetValue(key, s) Then
            s = New XmlSerializer(t, Nothing, Type.EmptyTypes, New XmlRootAttribute(name) With {.Namespace = ns}, ns)
            Sers(key) = s
        End If
        s.Serialize(w, value)
    End Sub

    Sub R(v As Object, Optional t As Type = Nothing)
        Outs.Add({If(Req.Name.NamespaceName = TiaNs, "return", Op & "Result"), v, t})
    End Sub

    Function E(n As String) As XElement
        Return Req.Elements().FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, n, StringComparison.OrdinalIgnoreCase))
    End Function

    Function P(n As String) As String
        Dim x = E(n)
        If x Is Nothing OrElse CStr(x.Attribute(XName.Get("nil", XmlSchema.InstanceNamespace))) = "true" Then Return Nothing
        Return x.Value
    End Function

    Function PDate(n As String) As Date
        Return XmlConvert.ToDateTime(P(n), XmlDateTimeSerializationMode.Local)
    End Function

    Function PArr(n As String) As String()
        Return E(n)?.Elements().Select(Function(x) x.Value).ToArray()
    End Function

    Function PBytes(n As String) As Byte()
        Return If(P(n) Is Nothing, Nothing, Convert.FromBase64String(P(n)))
    End Function

    Function PDs(n As String) As DataSet
        Dim x = E(n)
        Return CType(New XmlSerializer(GetType(DataSet), New XmlRootAttribute(x.Name.LocalName) With {.Namespace = x.Name.NamespaceName}).Deserialize(x.CreateReader()), DataSet)
    End Function

    Sub Run()
        Select Case Op
            Case "wsNow"
                R(Now)
            Case "wsSetStatusCheck" ' the program calls it only at its start, without declarations: nothing to check
                R("OK")
            Case "WsExecuteSelect", "ExecuteSelect"
                R(Sel(Tr(P("sql"))))
            Case "WsExecuteNonQuery", "ExecuteNonQuery"
                Exec(Tr(P("sql")))
                R(4000) ' the program's ERR_SUCCESS, which its Table_ExecuteNonQuery hands on to the callers
                Outs.Add({"msg", P("msg"), Nothing})
            Case "WsExecuteScalar", "ExecuteScalar"
                R(Scal(Tr(P("sql"))), GetType(Object))
            Case "GetEncodedPassword"
                Using h = SHA256.Create()
                    R(Convert.ToBase64String(h.ComputeHash(Encoding.UTF8.GetBytes(If(P("password"), "")))))
                End Using
            Case "SendMailFromInfo"
                Dim id = NewId(), n = 0
                Exec("INSERT INTO ASP_MailService (ID, PartnerAccount, MailAdresse, Name, Betreff, Text, Zeit_Angelegt) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                     id, P("infoSend"), P("toAddress"), P("toName"), P("subject"), P("body"), Stamp(Now))
                For Each a In If(PArr("attachments"), {})
                    n += 1
                    Dim f = MapPath(a)
                    Exec("INSERT INTO ASP_MailServiceAnlagen (ID, VerweisKopfID, Sortierung, Name, DateiInhalt) VALUES (@p0, @p1, @p2, @p3, @p4)",
                         NewId(), id, n, a.Split("\"c, "/"c).Last(), If(File.Exists(f), File.ReadAllBytes(f), Nothing))
                Next
                R("OK")
            Case "wsGetPartnerLogo"
                R(Scal("SELECT Logo FROM ASP_PARTNER WHERE PartnerNr = @p0", P("PartnerNr")), GetType(Byte()))
            Case "wsDownloadPDF"
                Dim col = If(P("pdfTyp") = "5", "ABD", If(P("pdfTyp") = "4", "Ausfuhrnachweis", Nothing))
                If col Is Nothing Then Throw New ArgumentException("pdfTyp " & P("pdfTyp"))
                R(Scal("SELECT [" & col & "] FROM " & Q("tblname") & " WHERE ID = @p0", P("id")), GetType(Byte()))
            Case "WsUpdateByteStream", "UpdateByteStream"
                Exec("UPDATE " & Q("TableName") & " SET " & Q("FieldName") & " = @p0 WHERE ID = @p1", PBytes("data"), P("ID"))
            Case "wsBulkCopyToSqlServer", "BulkCopyToSqlServer"
                Dim t = PDs("ds").Tables(0), cols = t.Columns.Cast(Of DataColumn)()
                For Each row As DataRow In t.Rows
                    Exec("INSERT INTO " & Q("tblDef") & " (" & String.Join(", ", cols.Select(Function(x) "[" & x.ColumnName & "]")) & ") VALUES (" &
                         String.Join(", ", cols.Select(Function(x, i) "@p" & i)) & ")", row.ItemArray)
                Next
                R("")
            Case "wsGetSchema"
                Dim ds As New DataSet
                If String.Equals(P("item"), "Tables", StringComparison.OrdinalIgnoreCase) Then
                    ds = Sel("SELECT 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table'")
                Else
                    ds.Tables.Add(Db.GetSchema(P("item")))
                End If
                R(ds)
            Case "wsSchemaGetSchemaAndKeyInfo", "SchemaGetSchemaAndKeyInfo"
                Using cmd = Sql("SELECT * FROM " & Q("tblDef")), rd = cmd.ExecuteReader(CommandBehavior.SchemaOnly Or CommandBehavior.KeyInfo)
                    Dim ds As New DataSet
                    ds.Tables.Add(rd.GetSchemaTable())
                    R(ds)
                End Using
            Case "File_Upload"
                Dim f = MapPath(P("dest"))
                Directory.CreateDirectory(Path.GetDirectoryName(f))
                File.WriteAllBytes(f, If(PBytes("b"), {}))
                If P("LastWriteTime") IsNot Nothing Then File.SetLastWriteTime(f, PDate("LastWriteTime"))
                Dim pub = Regex.Match(Path.GetFileName(f), "_\d*0A_(\w+)\.XML$", RegexOptions.IgnoreCase)
                If pub.Success AndAlso Scal("SELECT name FROM sqlite_master WHERE type = 'table' AND name = @p0", pub.Groups(1).Value) IsNot Nothing Then Publish(f, pub.Groups(1).Value)
                R("")
            Case "File_Download"
                Dim f = MapPath(P("path"))
                R(If(File.Exists(f), New FileDownload_ResultDTO With {.b = File.ReadAllBytes(f), .errorMsg = ""},
                                     New FileDownload_ResultDTO With {.errorMsg = "Datei nicht gefunden: " & P("path")}))
            Case "File_Exists"
                R(If(File.Exists(MapPath(P("Path"))), "ok", ""))
            Case "File_Rename"
                File.Move(MapPath(P("VonPath")), MapPath(P("NachPath")))
                R("")
            Case "Dir_Create"
                Directory.CreateDirectory(MapPath(P("Path")))
                R("")
            Case "wsFile_Delete"
                File.Delete(MapPath(P("Path")))
                R("")
            Case "wsDirExists"
                R(Directory.Exists(MapPath(P("path"))), GetType(Object))
            Case "wsGetFileSize"
                R(New FileInfo(MapPath(P("FullPath"))).Length)
            Case "wsGetDates"
                Dim f As New FileInfo(MapPath(P("FullPath")))
                Outs.Add({"TimeCreated", f.CreationTime, Nothing})
                Outs.Add({"TimeLastChanged", f.LastWriteTime, Nothing})
            Case "CreateNewChunk"
                Dim b = File.ReadAllBytes(MapPath(P("source"))), size = CLng(P("size")), idx = CInt(P("idx"))
                Dim o(CInt(size) - 1) As Byte
                Array.Copy(b, If(XmlConvert.ToBoolean(P("IsLastChunk")), b.Length - size, idx * size), o, 0, size)
                R(New chunk With {.nr = idx, .b = o})
            Case "wsGetFileInfos"
                R(New DataSetAndMessage With {.ds = Files({P("pfad")}, "*", Nothing, False), .msg = ""})
            Case "GetFileInfos"
                R(Files({AppEx & P("version")}, "*", Nothing, False))
            Case "GetFileInfos2"
                R(New DataSetAndMessage With {.ds = Files({AppEx & P("version")}, "*", Nothing, False), .msg = ""})
            Case "GetFileInfosDataTable"
                R(Files({P("pfad")}, "*", Nothing, True))
            Case "File_GetNames"
                R(Files(PArr("Verzeichnisse"), If(P("Pattern"), "*"), PArr("Suchwort"), True))
            Case "wsGetVersionedCodeTablesExt"
                Dim t As New DataTable("CodeTabellen")
                t.Columns.Add("Name")
                t.Columns.Add("Pfad")
                For Each d In {AppEx & P("ProgrammVersion") & "\CodeTabellen", AppEx & P("ProgrammVersion") & "\CodeTabellen\" & P("Firmennummer")}
                    If Directory.Exists(MapPath(d)) Then
                        For Each f In Directory.GetFiles(MapPath(d), "*_???_*.xml")
                            t.Rows.Add(Path.GetFileName(f), d)
                        Next
                    End If
                Next
                Dim ds As New DataSet
                ds.Tables.Add(t)
                R(ds)
            Case "wsReadXML"
                Dim d As New DataSetDTO With {.ds = New DataSet, .errorMsg = ""}
                Try
                    d.ds.ReadXml(MapPath(P("fullPath")), CType([Enum].Parse(GetType(XmlReadMode), P("ReadMode")), XmlReadMode))
                Catch ex As Exception
                    d = New DataSetDTO With {.errorMsg = ex.Message}
                End Try
                R(d)
            Case "wsFormular_ReadXml"
                Dim ds As New DataSet
                ds.ReadXml(MapPath("Formulare\" & P("filename")))
                R(ds)
            Case "wsGetChangedFormulare"
                R((From f In Directory.GetFiles(MapPath("Formulare"), "*_*.xml") Let n = Path.GetFileNameWithoutExtension(f), i = n.LastIndexOf("_")
                   Where IsNumeric(n.Substring(i + 1)) Select New FormularVersionDTO With {.Formularname = n.Substring(0, i), .Version = CLng(n.Substring(i + 1))}).ToArray())
            Case "wsGetAesIds"
                Dim stati = If(PArr("stati"), {}), ps As New List(Of Object) From {P("firmennummer"), Stamp(PDate("vondatum")), Stamp(PDate("bisdatum"))}
                ps.AddRange(stati)
                R(New DataSetAndMessage With {.msg = "", .ds = Sel("SELECT * FROM ASP_AES_TIA WHERE Firmennummer = @p0 AND Zeit_Angelegt BETWEEN @p1 AND @p2" &
                    If(stati.Length = 0, "", " AND Zollstatus IN (" & String.Join(", ", stati.Select(Function(x, i) "@p" & (i + 3))) & ")"), ps.ToArray())})
            Case "checkExportSensibility", "findMeasureByWnId", "findFootNotesByTipId"
                Tia()
            Case Else
                Throw New NotSupportedException("Der Stand-in bietet " & Op & " nicht an.")
        End Select
        If E("ErrMsg") IsNot Nothing Then Outs.Add({"ErrMsg", "", Nothing})
    End Sub

    ' A code list published for one of the server's own tables (database attribute "<handle>0A", as the code list window
    ' uploads it): its deleted rows (matched on every column) leave the table, its new rows (the grid's text, in the
    ' server's culture) join it.
    Sub Publish(f As String, table As String)
        Dim ds As New DataSet, t = Sel("SELECT * FROM [" & table & "] WHERE 0").Tables(0)
        ds.ReadXml(f)
        For Each row As DataRow In ds.Tables("RowsToDelete").Rows
            Dim cols = row.Table.Columns.Cast(Of DataColumn)().Where(Function(c) Not IsDBNull(row(c))).ToArray()
            Exec("DELETE FROM [" & table & "] WHERE " & String.Join(" AND ", cols.Select(Function(c, i) "[" & c.ColumnName & "] = @p" & i)),
                 cols.Select(Function(c) Inv(row(c))).ToArray())
        Next
        For Each row As DataRow In ds.Tables("RowsToInsert").Rows
            Dim n = t.NewRow(), cols = row.Table.Columns.Cast(Of DataColumn)().ToArray()
            For Each c In cols
                n(c.ColumnName) = If(CStr(If(IsDBNull(row(c)), "", row(c))) = "", DBNull.Value, row(c))
            Next
            Exec("INSERT INTO [" & table & "] (" & String.Join(", ", cols.Select(Function(c) "[" & c.ColumnName & "]")) & ") VALUES (" &
                 String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")", cols.Select(Function(c) Inv(n(c.ColumnName))).ToArray())
        Next
    End Sub

    ' A value as SQLite's column affinity reads it (a number in invariant form: the data set's REAL columns are Single).
    Function Inv(v As Object) As Object
        Return If(IsDBNull(v), v, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))
    End Function

    ' TIA: the entry of the goods number in files\tia\wn.xml, or the empty answer ("0000" = no sensitivity, "" = no measure).
    Sub Tia()
        Dim wn = Regex.Replace(If(P("wnid"), ""), "\D", "")
        Dim entry = XDocument.Load(MapPath("tia\wn.xml")).Root.Elements("entry").FirstOrDefault(Function(x) Regex.Replace(CStr(x.Attribute("wnid")), "\D", "") = wn)
        Select Case Op
            Case "checkExportSensibility"
                R(If(entry Is Nothing, "0000", CStr(entry.Attribute("sensibility"))))
            Case "findMeasureByWnId"
                Dim land = P("land"), d = If(P("datum") Is Nothing, Nothing, PDate("datum").ToString("yyyy-MM-dd"))
                Dim found = New XElement("measures", If(entry?.Element("measures")?.Elements(), {}).Where(Function(m) _
                    (land Is Nothing OrElse CStr(m.Element("idGeo")) = land OrElse IsNumeric(CStr(m.Element("idGeo")))) AndAlso
                    (d Is Nothing OrElse (CStr(m.Element("start")) <= d AndAlso (CStr(m.Element("ende")) = "" OrElse CStr(m.Element("ende")) >= d)))))
                R(If(found.HasElements, found.ToString(), ""))
            Case Else
                Dim f = entry?.Elements("footnotes").FirstOrDefault(Function(x) CStr(x.Attribute("tipid")) = P("tipid"))
                R(If(f Is Nothing, "", String.Concat(f.Nodes())))
        End Select
    End Sub

    ' The SQL Server forms the code writes that SQLite lacks: CONVERT(DATETIME, '...', 102), 'yyyyMMdd HH:mm:ss' dates, LIKE '[0-9]...',
    ' YEAR/MONTH/DAY(column) and a number run into a following AND/OR ("= 2026AND").
    Function Tr(s As String) As String
        s = Regex.Replace(s, "\b(\d+)(AND|OR)\b", "$1 $2", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\b(YEAR|MONTH|DAY)\s*\(\s*([\w.\[\]]+)\s*\)", Function(m) "CAST(strftime('%" & "Ymd"("YMD".IndexOf(Char.ToUpper(m.Value(0)))) & "', " & m.Groups(2).Value & ") AS INTEGER)", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "CONVERT\s*\(\s*DATETIME\s*,\s*('[^']*')\s*,\s*\d+\s*\)", "$1", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bLIKE\s+'([^']*\[[^']*)'", Function(m) "GLOB '" & m.Groups(1).Value.Replace("%", "*").Replace("_", "?") & "'", RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "\bLEN\s*\(", "LENGTH(", RegexOptions.IgnoreCase)
        Dim top = Regex.Match(s, "^(\s*SELECT\s+(DISTINCT\s+)?)TOP\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
        If top.Success Then s = top.Groups(1).Value & s.Substring(top.Length) & " LIMIT " & top.Groups(3).Value
        Return Regex.Replace(s, "'(\d{4})(\d{2})(\d{2}) (\d{2}:\d{2}:\d{2})'", "'$1-$2-$3 $4'")
    End Function

    Function Sql(s As String, ParamArray ps() As Object) As SqliteCommand
        If Guard.IsMatch(s) Then Throw New UnauthorizedAccessException("Der Server legt keine Lizenz, keinen Anwender und keinen Partner an.")
        Dim c As New SqliteCommand(s, Db)
        For i = 0 To ps.Length - 1
            c.Parameters.AddWithValue("@p" & i, If(ps(i), DBNull.Value))
        Next
        Return c
    End Function

    Function Sel(s As String, ParamArray ps() As Object) As DataSet
        Dim ds As New DataSet
        Using c = Sql(s, ps), a As New SqliteDataAdapter(c)
            a.Fill(ds)
        End Using
        Return ds
    End Function

    Function Scal(s As String, ParamArray ps() As Object) As Object
        Using c = Sql(s, ps)
            Dim o = c.ExecuteScalar()
            Return If(TypeOf o Is DBNull, Nothing, o)
        End Using
    End Function

    Sub Exec(s As String, ParamArray ps() As Object)
        Using c = Sql(s, ps)
            c.ExecuteNonQuery()
        End Using
    End Sub

    Function Q(n As String) As String
        Return "[" & P(n).Replace("]", "") & "]"
    End Function

    Function Stamp(d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    Function NewId() As String
        Return "{" & Guid.NewGuid().ToString("N").ToUpper() & "}"
    End Function

    ' A server path (C:\Inetpub\..., \\x\y, relative) inside files\, matched without regard to case.
    Function MapPath(p As String) As String
        Dim cur = Path.Combine(Root, "files")
        For Each seg In Regex.Replace(If(p, ""), "^[A-Za-z]:", "").Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(x) x <> "." AndAlso x <> "..")
            cur = If(If(Directory.Exists(cur), Directory.GetFileSystemEntries(cur).FirstOrDefault(Function(x) String.Equals(Path.GetFileName(x), seg, StringComparison.OrdinalIgnoreCase)), Nothing), Path.Combine(cur, seg))
        Next
        Return cur
    End Function

    ' FileName (the client's path, or "\name" below the folder asked for), FileVersion (last write), FileSize.
    Function Files(dirs() As String, pattern As String, words() As String, full As Boolean) As DataSet
        Dim t As New DataTable("Files"), ds As New DataSet
        t.Columns.Add("FileName")
        t.Columns.Add("FileVersion", GetType(Date))
        t.Columns.Add("FileSize", GetType(Long))
        For Each d In If(dirs, {})
            If Not Directory.Exists(MapPath(d)) Then Continue For
            For Each f In New DirectoryInfo(MapPath(d)).GetFiles(pattern)
                If words Is Nothing OrElse words.Length = 0 OrElse words.Any(Function(w) File.ReadAllText(f.FullName).Contains(w)) Then
                    t.Rows.Add(If(full, d.TrimEnd("\"c) & "\", "\") & f.Name, f.LastWriteTime, f.Length)
                End If
            Next
        Next
        ds.Tables.Add(t)
        Return ds
    End Function
End Module
