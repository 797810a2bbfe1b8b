' Stand-in for SQL Server (see Program.vb): one client connection, spoken in TDS 7.4 as Mono's SqlClient speaks it.
' PRELOGIN is answered with "encryption not supported", LOGIN7 opens the catalog's SQLite database, SQL batches and
' sp_executesql RPCs run there, and results go back as TDS tokens (COLMETADATA, ROW, DONE, ERROR; TABNAME and COLINFO
' under SET NO_BROWSETABLE ON, which CommandBehavior.KeyInfo and SqlCommandBuilder use).
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Class Session
    ' One result column: its TDS type, size (0 = max) and decimal precision and scale.
    Private Class Col
        Public T As Byte, Size, Prec, Scale As Integer
    End Class

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Shared ReadOnly Base As New DateTime(1900, 1, 1)
    Private ReadOnly Client As TcpClient, Net As NetworkStream
    Private ReadOnly Buf As New MemoryStream
    Private Db As SqliteConnection, FmtOnly, Browse As Boolean, PacketId As Byte

    Sub New(c As TcpClient)
        Client = c
        c.NoDelay = True
        Net = c.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Byte, msg = Receive(type)
                If msg Is Nothing Then Exit Do
                Try
                    Select Case type
                        Case &H12 ' PRELOGIN: VERSION, ENCRYPTION = not supported, INSTOPT, THREADID, MARS = off
                            Bytes(0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF, 11, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0)
                        Case &H10 : Login(msg)
                        Case 1 : Exec(Encoding.Unicode.GetString(msg, BitConverter.ToInt32(msg, 0), msg.Length - BitConverter.ToInt32(msg, 0)), Nothing, False)
                        Case 3 : Rpc(New BinaryReader(New MemoryStream(msg)))
                        Case 6 : Done(&H20, 0, 0, &HFD) ' attention: nothing runs on, so only acknowledge it
                        ' Transaction manager and bulk load requests are rejected here with error
                        ' 50000 through the catch below, where SQL Server would carry them out.
                        Case Else : Throw New NotSupportedException("Request type " & type & " (transactions, bulk load) is not supported by the stand-in.")
                    End Select
                Catch ex As Exception When Not TypeOf ex Is IOException
                    Buf.SetLength(0)
                    Fail(ex.Message, 50000, &HFD)
                End Try
                Flush(True)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            Client.Close()
            If Db IsNot Nothing Then Db.Dispose()
        End Try
    End Sub

    ' One request: the packets up to the one marked end-of-message.
    Private Function Receive(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte
        Do
            If Not ReadFull(h) Then Return Nothing
            type = h(0)
            Dim data((CInt(h(2)) << 8 Or h(3)) - 9) As Byte
            If Not ReadFull(data) Then Return Nothing
            ms.Write(data, 0, data.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Private Function ReadFull(b As Byte()) As Boolean
        Dim n = 0
        While n < b.Length
            Dim k = Net.Read(b, n, b.Length - n)
            If k <= 0 Then Return False
            n += k
        End While
        Return True
    End Function

    ' Sends what is buffered as response packets of at most 4096 bytes; the last one ends the message when final.
    Private Sub Flush(final As Boolean)
        Dim data = Buf.ToArray(), p = 0
        Do While data.Length - p > 4088 OrElse final
            Dim n = Math.Min(4088, data.Length - p), last = final AndAlso p + n = data.Length
            Dim packet = New Byte() {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, PacketId, 0}.Concat(data.Skip(p).Take(n)).ToArray()
            Net.Write(packet, 0, packet.Length)
            p += n
            PacketId = CByte((PacketId + 1) And 255)
            If last Then Exit Do
        Loop
        Buf.SetLength(0)
        Buf.Write(data, p, data.Length - p)
    End Sub

    Private Sub Bytes(ParamArray b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub
    Private Sub U16(v As Integer)
        Bytes(CByte(v And 255), CByte((v >> 8) And 255))
    End Sub
    Private Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Private Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Private Sub BStr(s As String) ' B_VARCHAR
        Bytes(CByte(s.Length))
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Private Sub UStr(s As String) ' US_VARCHAR
        U16(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Private Sub Collation()
        Bytes(9, 4, &HD0, 0, 0) ' Latin1_General_CI_AS
    End Sub

    ' A token with a two-byte length before its body.
    Private Sub Token(tok As Byte, body As Action)
        Dim p = Buf.Position
        Bytes(tok, 0, 0)
        body()
        Dim n = Buf.Position - p - 3, b = Buf.GetBuffer()
        b(CInt(p) + 1) = CByte(n And 255)
        b(CInt(p) + 2) = CByte(n >> 8)
    End Sub

    Private Sub Done(status As Integer, curCmd As Integer, count As Long, tok As Byte)
        Bytes(tok)
        U16(status)
        U16(curCmd)
        I64(count)
    End Sub

    Private Sub Fail(message As String, number As Integer, doneTok As Byte)
        Token(&HAA, Sub()
                        I32(number)
                        Bytes(1, 16)
                        UStr(message)
                        BStr("SqlServerStandIn")
                        BStr("")
                        I32(1)
                    End Sub)
        Done(2, 0, 0, doneTok)
    End Sub

    ' LOGIN7: the catalog (Initial Catalog) is all the stand-in takes from it; user and password are not checked.
    Private Sub Login(msg As Byte())
        Dim catalog = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2)
        ' An empty Initial Catalog opens the database file named master here, where SQL Server
        ' would use the login's default database instead.
        If catalog = "" Then catalog = "master"
        Try
            Db = OpenDatabase(catalog)
        Catch ex As Exception
            Fail("Cannot open database """ & catalog & """ requested by the login. " & ex.Message, 4060, &HFD)
            Return
        End Try
        Token(&HE3, Sub()
                        Bytes(1)
                        BStr(catalog)
                        BStr("master")
                    End Sub)
        Token(&HE3, Sub()
                        Bytes(7, 5)
                        Collation()
                        Bytes(0)
                    End Sub)
        Token(&HAD, Sub()
                        Bytes(1, &H74, 0, 0, 4)
                        BStr("SqlServerStandIn")
                        Bytes(11, 0, 0, 0)
                    End Sub)
        Done(0, 0, 0, &HFD)
    End Sub

    ' RPC: sp_executesql (procedure id 10 or by name) with its statement, parameter list and values.
    Private Sub Rpc(r As BinaryReader)
        r.BaseStream.Position = r.ReadInt32()
        Dim n = r.ReadUInt16(), name = If(n = &HFFFF, "#" & r.ReadUInt16(), Encoding.Unicode.GetString(r.ReadBytes(n * 2)))
        r.ReadUInt16()
        Dim pars As New List(Of KeyValuePair(Of String, Object))
        While r.BaseStream.Position < r.BaseStream.Length
            Dim pn = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            pars.Add(New KeyValuePair(Of String, Object)(pn, ReadValue(r)))
        End While
        If name = "#10" OrElse name.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Exec(CStr(pars(0).Value), pars.Skip(2).ToList(), True)
        Else
            ' Only sp_executesql is run. Every other procedure, sp_prepare and sp_execute
            ' included, gets error 2812 here even though SQL Server has them.
            Fail("Could not find stored procedure '" & name & "'.", 2812, &HFE)
        End If
    End Sub

    ' A parameter value (TYPE_INFO and data) as SQLite takes it.
    Private Function ReadValue(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24 ' INTN BITN FLTN DATETIMN MONEYN GUID
                r.ReadByte()
                Dim n = r.ReadByte(), b = r.ReadBytes(n)
                If n = 0 Then Return DBNull.Value
                Select Case t
                    Case &H26 : Return If(n = 1, b(0), If(n = 2, BitConverter.ToInt16(b, 0), If(n = 4, BitConverter.ToInt32(b, 0), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return If(b(0) = 0, 0L, 1L)
                    Case &H6D : Return If(n = 4, BitConverter.ToSingle(b, 0), BitConverter.ToDouble(b, 0))
                    Case &H6F : Return DateText(If(n = 4, Base.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2)),
                                                   Base.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToInt32(b, 4) / 0.3))))
                    Case &H6E : Return If(n = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) + BitConverter.ToUInt32(b, 4)) / 10000.0
                    Case Else : Return New Guid(b).ToString()
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                r.ReadBytes(2)
                Dim scale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return DBNull.Value
                Dim sign = r.ReadByte(), b(15) As Byte
                r.ReadBytes(n - 1).CopyTo(b, 0)
                Return CDbl(New Decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), sign = 0, scale))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD, &H63, &H23, &H22 ' (N)VARCHAR (N)CHAR VARBINARY BINARY NTEXT TEXT IMAGE
                Dim longType = t = &H63 OrElse t = &H23 OrElse t = &H22, max = If(longType, r.ReadInt32(), r.ReadUInt16())
                If t <> &HA5 AndAlso t <> &HAD AndAlso t <> &H22 Then r.ReadBytes(5)
                Dim b As Byte()
                If longType Then
                    Dim n = r.ReadInt32()
                    b = If(n = -1, Nothing, r.ReadBytes(n))
                ElseIf max = &HFFFF Then ' PLP
                    If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then
                        b = Nothing
                    Else
                        Dim ms As New MemoryStream
                        Do
                            Dim n = r.ReadInt32()
                            If n = 0 Then Exit Do
                            ms.Write(r.ReadBytes(n), 0, n)
                        Loop
                        b = ms.ToArray()
                    End If
                Else
                    Dim n = r.ReadUInt16()
                    b = If(n = &HFFFF, Nothing, r.ReadBytes(n))
                End If
                If b Is Nothing Then Return DBNull.Value
                If t = &HA5 OrElse t = &HAD OrElse t = &H22 Then Return b
                Return If(t = &HE7 OrElse t = &HEF OrElse t = &H63, Encoding.Unicode, Encoding.GetEncoding(28591)).GetString(b)
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & Hex(t) & " is not supported by the stand-in.")
        End Select
    End Function

    ' Runs a batch statement by statement; SET FMTONLY and SET NO_BROWSETABLE switch result modes (inside sp_executesql
    ' only until it ends), other SETs are ignored.
    Private Sub Exec(sql As String, pars As List(Of KeyValuePair(Of String, Object)), rpc As Boolean)
        Dim doneTok As Byte = If(rpc, &HFF, &HFD), modes = {FmtOnly, Browse}
        For Each part In SplitBatch(sql)
            Dim m = Regex.Match(part, "^\s*SET\s+(\w+)\s+(ON|OFF)\b", RegexOptions.IgnoreCase)
            While m.Success
                SetOption(m)
                part = part.Substring(m.Length)
                m = Regex.Match(part, "^\s*SET\s+(\w+)\s+(ON|OFF)\b", RegexOptions.IgnoreCase)
            End While
            Dim after = Regex.Match(part, "\bSET\s+(\w+)\s+(ON|OFF)\s*$", RegexOptions.IgnoreCase)
            If after.Success Then part = part.Substring(0, after.Index)
            Try
                Dim q = AddPrimaryKey(Translate(part))
                If q.Trim <> "" AndAlso Not Regex.IsMatch(q, "^\s*SET\s", RegexOptions.IgnoreCase) AndAlso
                   Not (FmtOnly AndAlso Not Regex.IsMatch(q, "^\s*SELECT\b", RegexOptions.IgnoreCase)) Then
                    Using cmd As New SqliteCommand(q, Db)
                        If pars IsNot Nothing Then
                            For Each p In pars
                                cmd.Parameters.Add(New SqliteParameter(p.Key, p.Value))
                            Next
                        End If
                        Using r = cmd.ExecuteReader()
                            If r.FieldCount > 0 Then
                                SendRows(r, doneTok)
                            ElseIf Regex.IsMatch(q, "^\s*(INSERT|UPDATE|DELETE)\b", RegexOptions.IgnoreCase) Then
                                Done(&H11, &HC3, Math.Max(0, r.RecordsAffected), doneTok)
                            Else
                                Done(1, 0, 0, doneTok)
                            End If
                        End Using
                    End Using
                End If
            Catch ex As Exception
                Dim msg = Regex.Replace(ex.Message, "^SQLite error\s*", "")
                ' Error numbers are guessed from SQLite's message text, and any other failure
                ' becomes 50000. Every constraint failure, a NOT NULL one included, becomes 2627,
                ' where SQL Server reports a NULL insert as 515.
                Fail(msg, If(msg.Contains("no such table"), 208, If(msg.Contains("no such column"), 207, If(msg.Contains("constraint failed"), 2627, 50000))), doneTok)
                ' The first failing statement ends the whole batch here. SQL Server goes on to the
                ' next statement after many statement-level errors, such as a duplicate key.
                Exit For
            End Try
            If after.Success Then SetOption(after)
        Next
        If rpc Then
            FmtOnly = modes(0)
            Browse = modes(1)
            Bytes(&H79)
            I32(0)
        End If
        Done(0, 0, 0, If(rpc, &HFE, &HFD))
    End Sub

    ' SQLite has no ALTER TABLE .. ADD PRIMARY KEY (the program's table builder sends it): the table is made anew with the key.
    Private Function AddPrimaryKey(q As String) As String
        Dim m = Regex.Match(q, "^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ADD\s+PRIMARY\s+KEY\s*(\(.+\))\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Return q
        Dim t = m.Groups(1).Value, def As String
        Using c As New SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE", Db)
            c.Parameters.Add(New SqliteParameter("@t", t))
            def = CStr(c.ExecuteScalar())
        End Using
        def = Regex.Replace(def, "^\s*CREATE\s+TABLE\s+(\[[^\]]+\]|""[^""]+""|\w+)", "CREATE TABLE [" & t & "_pk]", RegexOptions.IgnoreCase)
        def = def.Substring(0, def.LastIndexOf(")")) & ", PRIMARY KEY " & m.Groups(2).Value & ")"
        ' In SQLite, dropping the old table also drops its indexes and triggers, and nothing here
        ' makes them again, whereas SQL Server keeps them when a primary key is added.
        Return def & "; INSERT INTO [" & t & "_pk] SELECT * FROM [" & t & "]; DROP TABLE [" & t & "]; ALTER TABLE [" & t & "_pk] RENAME TO [" & t & "]"
    End Function

    Private Sub SetOption(m As Match)
        Dim x = m.Groups(2).Value.ToUpper = "ON"
        Select Case m.Groups(1).Value.ToUpper
            Case "FMTONLY" : FmtOnly = x
            Case "NO_BROWSETABLE" : Browse = x
        End Select
    End Sub

    ' A result set: COLMETADATA (types from the declared column types, else from the first row), TABNAME and COLINFO
    ' in browse mode, the rows (none under FMTONLY) and DONE with their count.
    Private Sub SendRows(r As SqliteDataReader, doneTok As Byte)
        Dim n = r.FieldCount, has = Not FmtOnly AndAlso r.Read(), cols(n - 1) As Col
        Dim sch = If(Browse OrElse FmtOnly, r.GetSchemaTable(), Nothing), tables As New List(Of String)
        For i = 0 To n - 1
            cols(i) = MapType(r.GetDataTypeName(i), If(has, Raw(r, i), Nothing))
            If sch IsNot Nothing AndAlso Not IsDBNull(sch.Rows(i)("BaseTableName")) AndAlso Not tables.Contains(CStr(sch.Rows(i)("BaseTableName"))) Then tables.Add(CStr(sch.Rows(i)("BaseTableName")))
        Next
        Bytes(&H81)
        U16(n)
        For i = 0 To n - 1
            Dim c = cols(i), key = sch IsNot Nothing AndAlso CBool(sch.Rows(i)("IsKey"))
            I32(0)
            U16(If(key OrElse (sch IsNot Nothing AndAlso Not CBool(sch.Rows(i)("AllowDBNull"))), 0, 1) Or 8) ' nullable, updatable
            Select Case c.T
                Case &H26, &H6D, &H68, &H6F : Bytes(c.T, CByte(c.Size))
                Case &H6A : Bytes(c.T, 17, CByte(c.Prec), CByte(c.Scale))
                Case &HE7, &HA5
                    Bytes(c.T)
                    U16(If(c.Size = 0, &HFFFF, c.Size * If(c.T = &HE7, 2, 1)))
                    If c.T = &HE7 Then Collation()
                Case Else ' NTEXT, IMAGE
                    Bytes(c.T)
                    I32(&H7FFFFFFF)
                    If c.T = &H63 Then Collation()
                    Bytes(1)
                    UStr(If(tables.Count > 0, tables(0), "t"))
            End Select
            BStr(Left(r.GetName(i), 128))
        Next
        If Browse AndAlso sch IsNot Nothing Then
            Token(&HA4, Sub()
                            For Each t In tables
                                Bytes(1)
                                UStr(t)
                            Next
                        End Sub)
            Token(&HA5, Sub()
                            For i = 0 To n - 1
                                Dim row = sch.Rows(i), baseCol = If(IsDBNull(row("BaseColumnName")), "", CStr(row("BaseColumnName")))
                                Dim t = If(IsDBNull(row("BaseTableName")), 0, tables.IndexOf(CStr(row("BaseTableName"))) + 1)
                                Dim differs = t > 0 AndAlso baseCol <> r.GetName(i)
                                Bytes(CByte(i + 1), CByte(t), CByte(If(t = 0, 4, 0) Or If(CBool(row("IsKey")), 8, 0) Or If(differs, &H20, 0)))
                                If differs Then BStr(baseCol)
                            Next
                        End Sub)
        End If
        Dim count = 0L
        While has
            Bytes(&HD1)
            For i = 0 To n - 1
                WriteValue(cols(i), Convert(cols(i), Raw(r, i)))
            Next
            count += 1
            If Buf.Length > 65536 Then Flush(False)
            has = r.Read()
        End While
        Done(&H11, &HC1, count, doneTok)
    End Sub

    ' The TDS type of a column from its declared SQLite type, or for an expression from its first value (whole numbers go
    ' as int when they fit, as COUNT's would; text in the stored date form as datetime, as MIN() of a date column gives).
    Private Shared Function MapType(decl As String, sample As Object) As Col
        Dim d = decl.ToUpperInvariant()
        ' An expression column has no declared type, so its type comes from the first row alone. A
        ' NULL or plain-text first value, or no row at all as under FMTONLY, makes it
        ' nvarchar(max) whatever later rows hold, while SQL Server gives the expression's own
        ' type.
        If d = "" AndAlso TypeOf sample Is Long Then d = If(CLng(sample) > Integer.MaxValue OrElse CLng(sample) < Integer.MinValue, "BIGINT", "INT")
        If d = "" AndAlso TypeOf sample Is Double Then d = "FLOAT"
        If d = "" AndAlso TypeOf sample Is Byte() Then d = "BLOB"
        If d = "" AndAlso TypeOf sample Is String AndAlso Regex.IsMatch(CStr(sample), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$") Then d = "DATETIME"
        Dim m = Regex.Match(d, "\(\s*(\d+)\s*(,\s*(\d+))?"), size = If(m.Success, CLng(m.Groups(1).Value), 0L)
        If d.Contains("BIGINT") Then Return New Col With {.T = &H26, .Size = 8}
        If d.Contains("INT") Then Return New Col With {.T = &H26, .Size = 4}
        If d.Contains("BIT") OrElse d.Contains("BOOL") Then Return New Col With {.T = &H68, .Size = 1}
        If d.Contains("DEC") OrElse d.Contains("NUMERIC") OrElse d.Contains("MONEY") Then
            Return New Col With {.T = &H6A, .Prec = If(m.Success, CInt(size), If(d.Contains("MONEY"), 19, 18)), .Scale = If(m.Groups(3).Success, CInt(m.Groups(3).Value), If(d.Contains("MONEY"), 4, 0))}
        End If
        If d.Contains("FLOA") OrElse d.Contains("REAL") OrElse d.Contains("DOUB") OrElse d.Contains("SINGLE") Then Return New Col With {.T = &H6D, .Size = 8}
        If d.Contains("DATE") OrElse d.Contains("TIME") Then Return New Col With {.T = &H6F, .Size = 8}
        If d.StartsWith("IMAGE") Then Return New Col With {.T = &H22}
        If d.Contains("BLOB") OrElse d.Contains("BINARY") OrElse d.Contains("BYTE[]") Then Return New Col With {.T = &HA5, .Size = If(size > 8000, 0, CInt(size))}
        If d.StartsWith("NTEXT") Then Return New Col With {.T = &H63}
        Return New Col With {.T = &HE7, .Size = If(size > 4000, 0, CInt(size))}
    End Function

    Private Shared Function Raw(r As SqliteDataReader, i As Integer) As Object
        If r.IsDBNull(i) Then Return Nothing
        Try
            Return r.GetValue(i)
        Catch
            Try
                Return r.GetString(i)
            Catch
                Return Nothing
            End Try
        End Try
    End Function

    ' The stored value as the column's type wants it; Nothing (NULL) where it does not convert.
    Private Shared Function Convert(c As Col, v As Object) As Object
        ' A value that does not convert to the column's type goes out as NULL without an error.
        ' SQL Server stores each value in its column's type, so it never sends such a silent NULL.
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        Try
            Select Case c.T
                Case &H26 : Return If(c.Size = 4, CObj(System.Convert.ToInt32(v, Inv)), System.Convert.ToInt64(v, Inv))
                Case &H6D : Return System.Convert.ToDouble(v, Inv)
                Case &H68 : Return If(TypeOf v Is String, CStr(v) = "1" OrElse CStr(v).Equals("true", StringComparison.OrdinalIgnoreCase), System.Convert.ToBoolean(v, Inv))
                Case &H6A : Return System.Convert.ToDecimal(v, Inv)
                Case &H6F : Return If(TypeOf v Is DateTime, v, ParseDate(System.Convert.ToString(v, Inv)))
                Case &HA5, &H22 : Return If(TypeOf v Is Byte(), v, Encoding.Unicode.GetBytes(System.Convert.ToString(v, Inv)))
                Case Else : Return If(TypeOf v Is DateTime, DateText(CDate(v)), If(TypeOf v Is Byte(), Encoding.Unicode.GetString(CType(v, Byte())), System.Convert.ToString(v, Inv)))
            End Select
        Catch
            Return Nothing
        End Try
    End Function

    Private Sub WriteValue(c As Col, v As Object)
        If v Is Nothing Then
            If c.Size = 0 AndAlso (c.T = &HE7 OrElse c.T = &HA5) Then
                I64(-1)
            ElseIf c.T = &HE7 OrElse c.T = &HA5 Then
                U16(&HFFFF)
            Else
                Bytes(0)
            End If
            Return
        End If
        Select Case c.T
            Case &H26
                Bytes(CByte(c.Size))
                If c.Size = 4 Then I32(CInt(v)) Else I64(CLng(v))
            Case &H6D
                Bytes(8)
                Bytes(BitConverter.GetBytes(CDbl(v)))
            Case &H68 : Bytes(1, CByte(If(CBool(v), 1, 0)))
            Case &H6F
                Dim d = CDate(v), ticks = CInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                Bytes(8)
                I32((d.Date - Base).Days)
                I32(ticks)
            Case &H6A
                Dim x = Decimal.Round(CDec(v), c.Scale)
                Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(x) * CDec(Math.Pow(10, c.Scale))))
                Bytes(17, CByte(If(x < 0, 0, 1)))
                I32(bits(0))
                I32(bits(1))
                I32(bits(2))
                I32(0)
            Case Else
                Dim b = If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v)))
                If c.T = &H63 OrElse c.T = &H22 Then ' text pointer, timestamp, length, data
                    Bytes(16)
                    Bytes(New Byte(23) {})
                    I32(b.Length)
                ElseIf c.Size = 0 Then ' PLP: total length, one chunk, terminator
                    I64(b.Length)
                    If b.Length > 0 Then I32(b.Length)
                    Bytes(b)
                    I32(0)
                    Return
                Else
                    If b.Length > 8000 Then ReDim Preserve b(7999) ' more than the column holds
                    U16(b.Length)
                End If
                Bytes(b)
        End Select
    End Sub
End Class
