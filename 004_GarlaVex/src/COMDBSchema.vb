Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text
Imports GarlaVex.COMDB

''' <summary>
''' Shared helpers that read and build database schemas for Access (OleDb/ADOX) and SQL Server
''' connections. They copy tables and rows between two Type_Conn connections and apply versioned
''' change files. Most methods compose SQL text and pass it to Table_ExecuteNonQuery, Table_Select
''' or Table_RecInsert. Where a connection's LocalHost flag is False, SQL Server schema reads and
''' bulk copies go through the ws_Get() proxy instead of conn.connSQL.
''' </summary>
Public Class COMDBSchema

    ''' <summary>
    ''' Local program folder used by Update_LoginExe as the download target and by Table_Rename to
    ''' resolve |DataDirectory|. It must be set before either runs.
    ''' </summary>
    Public Shared AppStartUpPath As String

    ''' <summary>
    ''' GetImportData handles only Access, SqlServer and CsvFile. The other members fall through its
    ''' Select Case, so the caller gets the empty DataTable created at its start.
    ''' </summary>
    Public Enum DataSourceType
        Access
        SqlServer
        MySqlDatabase
        Oracle
        CsvFile             '' Wie der Name schon sagt
        XmlFile
        FixedLengthFile     '' Fixe Feldlängen, keine Trennzeichen (Ein klassischer Outdata Typ)
    End Enum

    ''' <summary>
    ''' For Access and SQL Server, connection is a connection string opened into conn for the length
    ''' of the Using block, and specification is passed to Table_Select. The query flag picks the
    ''' overload: False adds a trailing False argument, True uses the two-argument call. For
    ''' CsvFile, connection is the file path. Unhandled source types return an empty table with no
    ''' columns.
    ''' </summary>
    Public Shared Function GetImportData(connection As String, specification As String, query As Boolean, dsType As DataSourceType) As DataTable
        Dim dt As New DataTable
        Dim conn As New Type_Conn
        Dim error_message As String

        Select Case dsType
            Case DataSourceType.Access
                Using connection_database As DbConnection = DB_Open(conn, connection, DB_TYP.ACCESS, True)
                    If Not query Then
                        dt = Table_Select(conn, specification, False)
                    Else
                        dt = Table_Select(conn, specification)
                    End If
                End Using

            Case DataSourceType.SqlServer
                ' DB_Open gets False as its last argument for SQL Server and True for Access; the
                ' rest of the call is identical.
                Using connection_database As DbConnection = DB_Open(conn, connection, DB_TYP.SQLEXPRESS, False)
                    If Not query Then
                        dt = Table_Select(conn, specification, False)
                    Else
                        dt = Table_Select(conn, specification)
                    End If
                End Using

            Case DataSourceType.CsvFile
                ' specification is converted from String to Char here, so only its first character
                ' acts as the separator, e.g. ";" or "," . query becomes firstLineIsColumnName.
                dt = DataTable_GetFromCSV(connection, specification, query)
        End Select

        Return dt

    End Function
    ''' <summary>
    ''' Builds a make-table query that copies Tbl from the external source named by From into a new
    ''' table of the same name. Example: From = "Quelle", Tbl = "Orders" gives "SELECT * INTO Orders
    ''' FROM [Quelle].[Orders]". The target table must not exist yet. Exceptions are logged through
    ''' fw_protokoll_write and not rethrown, so the caller cannot tell success from failure.
    ''' </summary>
    Public Shared Sub BulkCopyToAccess(conn As Type_Conn, From As String, Tbl As String)
        Dim SqlString As String
        Try
            SqlString = "SELECT * INTO " &
                                    Tbl &
                                    " FROM [" & From & "].[" & Tbl & "]"
            Table_ExecuteNonQuery(conn, SqlString)
        Catch ex As Exception
            fw_protokoll_write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' With LocalHost set, SqlBulkCopy writes every row of dt straight to tbl over conn.connSQL.
    ''' With no column mappings, SqlBulkCopy maps columns by ordinal, so dt's column order must
    ''' match the destination table. Otherwise dt is wrapped in a DataSet and sent through the
    ''' ws_Get() proxy together with conn.DBHandle.
    ''' </summary>
    Public Shared Sub BulkCopyToSqlServer(conn As Type_Conn, dt As DataTable, tbl As String)

        If conn.LocalHost Then
            Dim bulkCopy As New SqlBulkCopy(conn.connSQL)
            bulkCopy.DestinationTableName = tbl
            bulkCopy.WriteToServer(dt)
        Else
            Dim ds As New DataSet()
            ' DataSet.Tables.Add throws if dt already belongs to another DataSet, so callers must
            ' pass a table that is not in one.
            ds.Tables.Add(dt)
            Dim ws = ws_Get()
            ws.wsBulkCopyToSqlServer(conn.DBHandle, tbl, ds)
        End If

    End Sub
    ''' <summary>
    ''' Returns "Segment=Value;" or an empty string when Value is empty, so optional
    ''' connection-string parts simply drop out. Example: ("User ID", "u1") gives "User ID=u1;",
    ''' while ("Password", "") gives "".
    ''' </summary>
    Shared Function GetDBOpenSegment(Segment As String, Value As String) As String
        If Value = "" Then Return ""
        Return (Segment & "=" & Value & ";")
    End Function
    ''' <summary>
    ''' Connects to master with Windows authentication on servername. It writes the connection
    ''' string it used into cs and returns whether sysdatabases holds the name. Exceptions from
    ''' opening or querying propagate to the caller after the connection is disposed.
    ''' </summary>
    Public Shared Function Schema_SqlServerDatabaseExists(servername As String, databasename As String, ByRef cs As String) As Boolean
        Dim conn As New Type_Conn
        Dim SELECTSTATEMENT As String
        Dim error_message As String


        ' Example: servername "srv1" gives "Integrated Security=SSPI;Initial Catalog=Master;Data
        ' Source=srv1;".
        cs = "Integrated Security=SSPI;" &
                      "Initial Catalog=Master;" &
                      "Data Source=" & servername & ";"
        Dim connection_database As DbConnection = DB_Open(conn, cs, DB_TYP.SQLEXPRESS, True)
        Try
            ' LocalHost is set after DB_Open so that helpers which check it use conn's own
            ' connection rather than the remote path.
            conn.LocalHost = True
            ' Single quotes are doubled so the name can sit inside a SQL string literal, e.g.
            ' O'Neil becomes 'O''Neil'.
            SELECTSTATEMENT = "select count(name) from sysdatabases where name = " &
                             "'" & Replace(databasename, "'", "''") & "'"
            Table_Select(conn, SELECTSTATEMENT)

            Dim fl() As Type_FldVal = Nothing
            ' The one-entry field list names the column given by W(2007) and holds databasename as
            ' its value. Table_GetRecCount uses it as the row filter, and the result is True only
            ' for a count of exactly 1.
            TypeFldVal_Set(fl, W(2007), databasename)
            Return (Table_GetRecCount(conn, "sysdatabases", fl) = 1)

        Finally
            ' The Finally releases the master connection whether the count succeeds or throws.
            If Not (connection_database Is Nothing) Then
                connection_database.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Creates databasename on servername through a connection to master built from whichever
    ''' credential parts are non-empty. With DeleteIfExists, an existing database is dropped first.
    ''' That drop always uses SSPI for its own connection, whatever IntegratedSecurity holds.
    ''' Example: IntegratedSecurity "", server "srv1", user "u1", password "p1" give "Initial
    ''' Catalog=Master;Data Source=srv1;User ID=u1;Password=p1;".
    ''' </summary>
    Public Shared Sub Schema_SqlServerDatabaseCreate(servername As String, databasename As String, IntegratedSecurity As String, DBUserIDDest As String, DBPasswdDest As String, DeleteIfExists As Boolean)
        Dim conn As New Type_Conn
        Dim CREATESTATEMENT As String
        Dim error_message As String
        Dim cs As String
        If DeleteIfExists Then
            Schema_SqlServerDatabaseDrop(servername, databasename, "SSPI")
        End If
        cs = GetDBOpenSegment("Integrated Security", IntegratedSecurity) &
                      "Initial Catalog=Master;" &
                      GetDBOpenSegment("Data Source", servername) & GetDBOpenSegment("User ID", DBUserIDDest) & GetDBOpenSegment("Password", DBPasswdDest)
        Dim connection_database As DbConnection = DB_Open(conn, cs, DB_TYP.SQLEXPRESS, True)
        Try
            conn.LocalHost = True
            ' The name goes into the statement without brackets, so it must be a plain identifier.
            CREATESTATEMENT = "CREATE DATABASE " & databasename
            error_message = String.Empty
            Table_ExecuteNonQuery(conn, CREATESTATEMENT, error_message)
        Finally
            If Not (connection_database Is Nothing) Then
                connection_database.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Drops databasename after checking that it exists, so calling it for a missing database does
    ''' nothing. The existence check always connects with Windows authentication. The drop
    ''' connection uses IntegratedSecurity and servername only, with no user or password.
    ''' </summary>
    Public Shared Sub Schema_SqlServerDatabaseDrop(servername As String, databasename As String, IntegratedSecurity As String)
        Dim conn As New Type_Conn
        Dim CREATESTATEMENT As String
        Dim error_message As String
        Dim cs As String

        If Not Schema_SqlServerDatabaseExists(servername, databasename, "") Then
            Exit Sub
        End If
        cs = GetDBOpenSegment("Integrated Security", IntegratedSecurity) &
                      "Initial Catalog=Master;" &
                      GetDBOpenSegment("Data Source", servername)
        Dim connection_database As DbConnection = DB_Open(conn, cs, DB_TYP.SQLEXPRESS, True)
        Try
            conn.LocalHost = True
            CREATESTATEMENT = "DROP DATABASE " & databasename
            error_message = String.Empty
            Table_ExecuteNonQuery(conn, CREATESTATEMENT, error_message)
        Finally
            If Not (connection_database Is Nothing) Then
                connection_database.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the "DATASQL" connection string in the running executable's .config file with one
    ''' built from the destination server, database and credential parts. The provider is set to
    ''' System.Data.SqlClient. Saving needs write access to that file. The running process keeps its
    ''' cached ConfigurationManager.ConnectionStrings until it restarts or calls
    ''' ConfigurationManager.RefreshSection.
    ''' </summary>
    Public Shared Sub AppConfig_ChangeConnectionString(DBHandleSource As DB,
                                                            ServerNameDest As String, DBNameDest As String,
                                                            DBSecurityDest As String, DBUserIDDest As String,
                                                            DBPasswdDest As String)
        ' open and import configure file

        Dim config As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)
        Dim n As Integer = System.Configuration.ConfigurationManager.ConnectionStrings.Count


        Dim ConnectionName As String = "DATASQL"
        Dim err_message As String
        Dim s As String
        ' Example: server "srv1", database "Daten", security "SSPI", empty user and password give
        ' "Data Source=srv1;Initial Catalog=Daten;Integrated Security=SSPI;".
        s = (GetDBOpenSegment("Data Source", ServerNameDest) &
                      GetDBOpenSegment("Initial Catalog", DBNameDest) & GetDBOpenSegment("Integrated Security", DBSecurityDest) &
                      GetDBOpenSegment("User ID", DBUserIDDest) & GetDBOpenSegment("Password", DBPasswdDest))

        ' create new connectionstring
        Dim n_con_str As System.Configuration.ConnectionStringSettings
        n_con_str = New System.Configuration.ConnectionStringSettings(ConnectionName,
                                                                         s,
                                                                         "System.Data.SqlClient")

        ' add new connection
        Dim s_sec As System.Configuration.ConnectionStringsSection
        s_sec = config.ConnectionStrings
        ' Removing a name that is not present does nothing, while adding a name that already
        ' exists is rejected. Remove followed by Add therefore works both for first creation and
        ' for replacement.
        s_sec.ConnectionStrings.Remove(ConnectionName)
        s_sec.ConnectionStrings.Add(n_con_str)

        ' Modified mode writes only the sections that changed, here the connectionStrings section.
        config.Save(System.Configuration.ConfigurationSaveMode.Modified)

    End Sub


    ''' <summary>
    ''' Migrates a source database (opened from DBHandleSource) into a freshly created SQL Server
    ''' database, replacing any database of that name. The work is done in three passes over the
    ''' table list: create every table, copy every table's rows, then add the foreign keys read from
    ''' the source. Keys come last so rows can be inserted in any table order and every referenced
    ''' table already exists. TableNames = Nothing means all source tables.
    ''' </summary>
    Public Shared Sub DataBase_GenerateSQLServerFromACCESS(DBHandleSource As DB,
                                                            ServerNameDest As String, DBNameDest As String,
                                                            DBSecurityDest As String, DBUserIDDest As String,
                                                            DBPasswdDest As String,
                                                            TableNames As String())

        ' create empty sql-server db
        Schema_SqlServerDatabaseCreate(ServerNameDest, DBNameDest, DBSecurityDest, DBUserIDDest, DBPasswdDest, True)

        Dim conn_src As New Type_Conn
        Dim conn_dest As New Type_Conn
        Dim s As String
        Dim i As Integer, j As Integer
        ' The destination connection string uses the same parts as the creation step plus Initial
        ' Catalog, so it opens the new database rather than master.
        s = (GetDBOpenSegment("Data Source", ServerNameDest) &
                      GetDBOpenSegment("Initial Catalog", DBNameDest) &
                        GetDBOpenSegment("Integrated Security", DBSecurityDest) & GetDBOpenSegment("User ID", DBUserIDDest) & GetDBOpenSegment("Password", DBPasswdDest))


        Dim connection_database As DbConnection = DB_Open(conn_dest, s, DB_TYP.SQLEXPRESS, True)
        Try
            ' The nested Try/Finally blocks dispose the source connection first and the
            ' destination connection second, even when a pass throws.
            Dim connection_srcdata As DbConnection = DB_Open(DBHandleSource, True, conn_src)
            Try
                ' create all tables
                If TableNames Is Nothing Then
                    TableNames = Schema_GetTableNames(conn_src)
                End If

                For i = 0 To TableNames.Length - 1
                    ' This is the four-argument Table_Create, which rebuilds the destination table
                    ' from the source's columns and primary key without copying data.
                    Table_Create(conn_src, conn_dest, TableNames(i), TableNames(i))
                Next

                ' copy table data
                For j = 0 To TableNames.Length - 1
                    ' Rows are copied only after all tables exist, one Table_RecInsert per source
                    ' row.
                    Table_CopyData(conn_src, conn_dest, TableNames(j), TableNames(j))
                Next

                ' insert all constraints 
                Dim fkTable As DataTable = Schema_GetDBRelations(conn_src)
                ' Schema_GetDBRelations returns Nothing when reading the relations throws, and a
                ' beep marks that case.
                If (fkTable Is Nothing) Then Beep()
                Table_AddConstraint(conn_dest, fkTable)

            Finally
                If Not (connection_srcdata Is Nothing) Then
                    connection_srcdata.Dispose()
                End If
            End Try
        Finally
            If Not (connection_database Is Nothing) Then
                connection_database.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds "CREATE [UNIQUE] INDEX name ON table (cols)", with idxCol inserted as is. It may
    ''' therefore be a comma-separated list. Example: unique, "ix_ab", table "T", "A, B" give
    ''' "CREATE UNIQUE INDEX ix_ab ON T (A, B)". Returns True only when Table_ExecuteNonQuery
    ''' reports ERR_SUCCESS. Any other code or an exception gives False.
    ''' </summary>
    Public Shared Function Table_CreateIndex(conn As Type_Conn, tblDef As Object, idxName As String, idxCol As String, unique As Boolean) As Boolean
        Dim SqlString As String

        Try
            If unique Then
                SqlString = "CREATE UNIQUE INDEX "
            Else
                SqlString = "CREATE INDEX "
            End If
            SqlString &= idxName &
                                " ON " &
                                Table_NameFromHandle(tblDef) &
                                " (" & idxCol & ")"

            If Table_ExecuteNonQuery(conn, SqlString) = ERR_SUCCESS Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The two dialects differ: Access uses "DROP INDEX idx ON table", SQL Server uses "DROP INDEX
    ''' table.idx". When neither connAccess nor connSQL is set, the empty statement is still passed
    ''' on. Returns True only on ERR_SUCCESS, and False on any other result or exception.
    ''' </summary>
    Public Shared Function Table_DropIndex(conn As Type_Conn, tblDef As Object, idxName As String) As Boolean
        Dim SqlString As String = String.Empty
        If Not conn.connAccess Is Nothing Then
            SqlString = "DROP INDEX " & idxName & " ON " &
                                Table_NameFromHandle(tblDef)
        ElseIf Not conn.connSQL Is Nothing Then
            SqlString = "DROP INDEX " & Table_NameFromHandle(tblDef) & "." & idxName
        End If

        Try
            If Table_ExecuteNonQuery(conn, SqlString) = ERR_SUCCESS Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Adds one column with an explicit nullability flag. On Access, types starting with "char" or
    ''' "memo" get WITH COMPRESSION, Jet's Unicode compression clause, while "text(...)" does not.
    ''' Example: Access, colTyp "char(10)", allowNull False give "ALTER TABLE [T]  add [C] char(10)
    ''' WITH COMPRESSION NOT NULL". The result of Table_ExecuteNonQuery is not checked.
    ''' </summary>
    Public Shared Sub Table_AddColumn(conn As Type_Conn, tblDef As Object, colName As String, colTyp As String, allowNull As Boolean)
        Dim SqlString As String
        Dim s As String = String.Empty
        If conn.DBType = DB_TYP.ACCESS Then
            If colTyp.ToLower.StartsWith("char") Or colTyp.ToLower.StartsWith("memo") Then
                s = " WITH COMPRESSION"
            End If
        End If

        SqlString = "ALTER TABLE [" & Table_NameFromHandle(tblDef) & "]  add [" & colName & "] " & colTyp & s
        If Not allowNull Then
            SqlString &= " NOT NULL"
        End If
        Table_ExecuteNonQuery(conn, SqlString)
    End Sub
    ''' <summary>
    ''' Same as the overload above but without adding NOT NULL. Nullability comes only from colTyp
    ''' itself, e.g. the " NOT NULL" that Schema_GetColumnInfoText can append. The callers that copy
    ''' or merge schemas use this overload.
    ''' </summary>
    Public Shared Sub Table_AddColumn(conn As Type_Conn, tblDef As Object, colName As String, colTyp As String)
        Dim SqlString As String
        Dim s As String = String.Empty
        If conn.DBType = DB_TYP.ACCESS Then
            If colTyp.ToLower.StartsWith("char") Or colTyp.ToLower.StartsWith("memo") Then
                s = " WITH COMPRESSION"
            End If
        End If
        SqlString = "ALTER TABLE [" & Table_NameFromHandle(tblDef) & "]  add [" & colName & "] " & colTyp & s
        Table_ExecuteNonQuery(conn, SqlString)
    End Sub
    ''' <summary>
    ''' Both names are bracketed, so names with spaces work. Whether the drop succeeded is not
    ''' checked.
    ''' </summary>
    Public Shared Sub Table_DeleteColumn(conn As Type_Conn, tblDef As Object, colName As String)
        Dim SqlString As String
        SqlString = "ALTER TABLE [" & Table_NameFromHandle(tblDef) & "]  DROP COLUMN [" & colName & "] "
        Table_ExecuteNonQuery(conn, SqlString)
    End Sub
    ''' <summary>
    ''' Any exception from building or running the DROP is swallowed. Dropping a missing table
    ''' therefore raises nothing here.
    ''' </summary>
    Public Shared Sub Table_Delete(conn As Type_Conn, tbl As Object)
        Dim s As String
        Try
            s = "DROP TABLE [" & Table_NameFromHandle(tbl) & "]"
            Table_ExecuteNonQuery(conn, s)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Guarded bulk drop. When chkfld is given and that field already exists in chktbl, nothing is
    ''' dropped. Otherwise every name in tblnames is dropped in list order. Passing Nothing for
    ''' chkfld skips the guard and drops them unconditionally.
    ''' </summary>
    Shared Sub Tables_Delete(conn As Type_Conn, chktbl As String, chkfld As String, tblnames As List(Of String))
        If (Not chkfld Is Nothing) AndAlso Field_Exists(conn, chktbl, chkfld) Then Return
        For Each tblname As String In tblnames
            Table_Delete(conn, tblname)
        Next
    End Sub
    ''' <summary>
    ''' Returns the foreign-key rows of the whole database whose FK_Table equals this table's name,
    ''' in a new table with the same five columns. The filter runs in memory with DataTable.Select.
    ''' That comparison is case-insensitive unless the table's CaseSensitive property is set. A
    ''' table name containing a single quote breaks the filter expression.
    ''' </summary>
    Public Shared Function Schema_GetTableRelations(conn As Type_Conn, TblDef As Object) As Object

        Dim fkTable As DataTable = Schema_GetDBRelations(conn)
        Dim foundedTables As DataTable
        Dim foundedRows() As DataRow
        Dim selString As String
        Dim i As Integer

        selString = "FK_Table='" & Table_NameFromHandle(TblDef) & "'"
        foundedRows = fkTable.Select(selString)
        foundedTables = New DataTable
        ' Clone copies only the column structure, and ImportRow then copies each matching row's
        ' values and row state.
        foundedTables = fkTable.Clone
        For i = 0 To foundedRows.Length - 1
            foundedTables.ImportRow(foundedRows(i))
        Next
        Return foundedTables
    End Function
    ''' <summary>
    ''' Returns the folder of the process's entry executable, which is not necessarily the folder of
    ''' this assembly. GetEntryAssembly returns Nothing when the process was started from unmanaged
    ''' code, and the Location call would then throw.
    ''' </summary>
    Private Shared Function GetDllPath() As String

        Dim currentAssembly As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        Dim fi As New IO.FileInfo(currentAssembly.Location)
        Return fi.DirectoryName
    End Function
    ''' <summary>
    ''' Lists foreign keys with one row per key column: FK_Table, FK_Column, PK_Table, PK_Column,
    ''' Constraint_Name. Access is read through an ADOX catalog, and SQL Server and SQL Express
    ''' through INFORMATION_SCHEMA views. Any other DBType leaves the result Nothing, and any
    ''' exception also returns Nothing.
    ''' </summary>
    Public Shared Function Schema_GetDBRelations(conn As Type_Conn) As DataTable
        Dim fkTable As DataTable = Nothing
        Dim row() As String
        Dim sqlString As String

        Try
            Select Case conn.DBType
                Case DB_TYP.ACCESS
                    fkTable = New DataTable
                    fkTable.Columns.Add("FK_Table")
                    fkTable.Columns.Add("FK_Column")
                    fkTable.Columns.Add("PK_Table")
                    fkTable.Columns.Add("PK_Column")
                    fkTable.Columns.Add("Constraint_Name")

                    Dim catalog As ADOX.Catalog
                    Dim cnn As New ADODB.Connection

                    'Open a connection - microsoft.jet.oledb.4.0 was changed to
                    'microsoft.ACE.oledb.12.0 in VS2008, Win7, Office 2010, etc. in order to open
                    'Access 2007 files - use microsoft.jet.oledb.4.0 for the older Access 2003.

                    'Build the connection string, then open the connection
                    cnn.ConnectionString = conn.connAccess.ConnectionString
                    ' |DataDirectory| is substituted by ADO.NET but not by classic ADO. The
                    ' placeholder is therefore replaced with the entry executable's folder before
                    ' ADODB sees the string.
                    cnn.ConnectionString = cnn.ConnectionString.Replace("|DataDirectory|", GetDllPath())
                    ' ADOX needs a classic ADO connection as ActiveConnection, so a second
                    ' connection to the same file is opened next to conn.connAccess.
                    cnn.Open()

                    'Open the catalog, iterate through the tables
                    catalog = New ADOX.Catalog
                    catalog.ActiveConnection = cnn
                    ' A single buffer array is reused. Rows.Add(Object()) copies the values into a
                    ' new DataRow, so overwriting the buffer on the next pass does not alter
                    ' earlier rows.
                    ReDim row(4)
                    For Each tbl As ADOX.Table In catalog.Tables
                        ' ADOX reports user tables as "TABLE". Views, system tables and "ACCESS
                        ' TABLE" entries are left out.
                        If tbl.Type.ToUpper = "TABLE" Then
                            For Each t As ADOX.Key In tbl.Keys
                                If t.Type = ADOX.KeyTypeEnum.adKeyForeign Then
                                    ' A multi-column foreign key yields one row per column, and
                                    ' all those rows share the same Constraint_Name.
                                    For Each col As ADOX.Column In t.Columns
                                        row(0) = tbl.Name
                                        row(1) = col.Name
                                        row(2) = t.RelatedTable
                                        row(3) = col.RelatedColumn
                                        row(4) = t.Name
                                        fkTable.Rows.Add(row)
                                    Next
                                End If
                            Next
                        End If
                    Next
                    cnn.Close()
                Case DB_TYP.SQLSERVER, DB_TYP.SQLEXPRESS
                    sqlString = String.Empty
                    ' REFERENTIAL_CONSTRAINTS is joined to TABLE_CONSTRAINTS twice: once for the
                    ' referencing table and once for the referenced unique constraint.
                    ' KEY_COLUMN_USAGE supplies the foreign-key columns. The subquery PT lists the
                    ' primary-key columns of each table and provides PK_Column for the referenced
                    ' table. The column aliases match the Access branch, so both feed
                    ' Table_AddConstraint the same way.
                    sqlString &= "SELECT     FK.TABLE_NAME AS FK_Table, CU.COLUMN_NAME AS FK_Column, PK.TABLE_NAME AS PK_Table, PT.COLUMN_NAME AS PK_Column, "
                    sqlString &= " C.CONSTRAINT_NAME AS Constraint_Name"
                    sqlString &= " FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS AS C INNER JOIN"
                    sqlString &= " INFORMATION_SCHEMA.TABLE_CONSTRAINTS AS FK ON C.CONSTRAINT_NAME = FK.CONSTRAINT_NAME INNER JOIN"
                    sqlString &= " INFORMATION_SCHEMA.TABLE_CONSTRAINTS AS PK ON C.UNIQUE_CONSTRAINT_NAME = PK.CONSTRAINT_NAME INNER JOIN"
                    sqlString &= " INFORMATION_SCHEMA.KEY_COLUMN_USAGE AS CU ON C.CONSTRAINT_NAME = CU.CONSTRAINT_NAME INNER JOIN"
                    sqlString &= " (SELECT i1.TABLE_NAME, i2.COLUMN_NAME"
                    sqlString &= " FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS AS i1 INNER JOIN"
                    sqlString &= " INFORMATION_SCHEMA.KEY_COLUMN_USAGE AS i2 ON i1.CONSTRAINT_NAME = i2.CONSTRAINT_NAME"
                    sqlString &= " WHERE (i1.CONSTRAINT_TYPE = 'PRIMARY KEY')) AS PT ON PT.TABLE_NAME = PK.TABLE_NAME"
                    sqlString &= " ORDER BY FK_Table, FK_Column, PK_Table, PK_Column"
                    fkTable = Table_Select(conn, sqlString)
            End Select
            Return fkTable
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Compares names after trimming and lower-casing both sides. For example, " Name " matches
    ''' "name". The column list comes from Schema_GetSchemaAndKeyInfo, so every call reads the
    ''' table's schema afresh.
    ''' </summary>
    Public Shared Function Schema_ColumnExists(Conn As Type_Conn, TblDef As Object, ColumnName As String) As Boolean
        Dim colNames() As String

        colNames = Schema_GetColumnNames(Conn, TblDef)

        For i = 0 To colNames.Length - 1
            If colNames(i).Trim.ToLower = ColumnName.Trim.ToLower Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Case-insensitive lookup in the list from Schema_GetTableNames. An empty list comes back as
    ''' Nothing and gives False.
    ''' </summary>
    Public Shared Function Schema_TableExists(Conn As Type_Conn, TblDef As Object) As Boolean
        Dim tblName As String
        Dim tblNames() As String
        Dim i As Integer

        tblName = Table_NameFromHandle(TblDef).ToLower
        tblNames = Schema_GetTableNames(Conn)
        If tblNames Is Nothing Then
            Return False
        End If
        For i = 0 To tblNames.Length - 1
            If tblNames(i).ToLower = tblName Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Runs one ALTER TABLE per row of a relation table in the Schema_GetDBRelations layout.
    ''' Example row (Orders, CustID, Customers, ID, FK_Ord) gives "ALTER TABLE [Orders] ADD
    ''' CONSTRAINT FK_Ord FOREIGN KEY (CustID) REFERENCES Customers (ID)". The referenced tables
    ''' must already exist in conn's database. Statement results are not checked.
    ''' </summary>
    Public Shared Sub Table_AddConstraint(conn As Type_Conn, fkTable As DataTable)
        Dim i As Integer
        Dim strSql As String

        For i = 0 To fkTable.Rows.Count - 1
            strSql = "ALTER TABLE [" & fkTable.Rows(i)("FK_Table") & "] ADD CONSTRAINT "
            strSql &= fkTable.Rows(i)("Constraint_Name")
            strSql &= " FOREIGN KEY (" & fkTable.Rows(i)("FK_Column") & ") REFERENCES "
            strSql &= fkTable.Rows(i)("PK_Table") & " (" & fkTable.Rows(i)("PK_Column") & ")"
            Table_ExecuteNonQuery(conn, strSql)
        Next
    End Sub
    ''' <summary>
    ''' Links a child table to its parent by the fixed convention child.PARENTID to parent.ID, with
    ''' cascading updates and deletes. Example: ("Auftrag", "Position") gives constraint
    ''' Auftrag_Position on [Position](PARENTID) referencing Auftrag (ID). Both columns must already
    ''' exist.
    ''' </summary>
    Public Shared Sub Table_AddConstraint(conn As Type_Conn, MainTableName As String, SubTableName As String)
        Dim strSql As String

        strSql = "ALTER TABLE [" & SubTableName & "] ADD CONSTRAINT "
        strSql &= MainTableName & "_" & SubTableName
        strSql &= " FOREIGN KEY (PARENTID) REFERENCES "
        strSql &= MainTableName & " (ID) ON UPDATE CASCADE ON DELETE CASCADE"
        Table_ExecuteNonQuery(conn, strSql)
    End Sub
    ''' <summary>
    ''' Builds a bracketed, comma-separated column list. Example: {"A", "B"} gives "ALTER TABLE T
    ''' ADD PRIMARY KEY ([A], [B])". With Nothing it returns without running anything. The key
    ''' columns must already be NOT NULL for SQL Server to accept the key.
    ''' </summary>
    Public Shared Sub Table_AddPrimaryKey(conn As Type_Conn, tblDef As Object, primKeyCols() As String)
        Dim i As Integer
        Dim strSql As String
        Dim colList As String

        If primKeyCols Is Nothing Then Exit Sub
        colList = String.Empty
        For i = 0 To primKeyCols.Length - 1
            colList &= "[" & primKeyCols(i) & "]"
            If i < primKeyCols.Length - 1 Then
                colList &= ", "
            End If
        Next
        strSql = "ALTER TABLE " & Table_NameFromHandle(tblDef) & " ADD PRIMARY KEY (" & colList & ")"
        Table_ExecuteNonQuery(conn, strSql)
    End Sub

    ''' <summary>
    ''' Creates a table from a list of name/type pairs, whose Value holds the SQL type text. Columns
    ''' named in primKeyList become NOT NULL and then form the primary key. An existing table is
    ''' dropped first when overWrite is True. The validation exceptions are thrown inside the Try
    ''' and caught by its empty Catch. A refused overwrite or an empty field list therefore ends
    ''' quietly with nothing changed, and so does any SQL failure.
    ''' </summary>
    Public Shared Sub Table_Create(conn As Type_Conn, TblDef As Object, fieldlist() As Type_FldVal, primKeyList() As String, overWrite As Boolean)
        Dim tblExists As Boolean
        Dim isNull As Boolean
        Dim i As Integer
        Dim s As String
        ' CREATE TABLE needs at least one column. The placeholder lets every real column go
        ' through Table_AddColumn's dialect handling and is dropped afterwards. Example: fields A,
        ' B give CREATE TABLE [T] (_123_abc char), then ADD A, ADD B, then DROP _123_abc.
        Dim dummyFld As String = "_123_abc"
        Dim tblAlreadyExists As New Exception("Tabelle kann bei overWrite=false nicht überschrieben werden")
        Dim tblHasNofields As New Exception("Mindestens ein Feld muss in der FieldList angegeben sein ")

        Try
            'Fehlerpruefung
            tblExists = Table_Exists(conn, TblDef)
            If tblExists And Not overWrite Then
                Throw tblAlreadyExists
            End If
            If fieldlist Is Nothing Then
                Throw tblHasNofields
            End If
            If fieldlist.Length = 0 Then
                Throw tblHasNofields
            End If

            'Tabelle kann nicht direkt mit allen erwuenschten Spalten erzeugt werden!
            'Begruendung: Bulk Insert von Spalten, die gleich anzulegen sind ist o.k.
            '             Falls Spalte als Primary Key vorgegeben wurde, so kann Zeilenzahl auf 1 begrenzt angelegt werden

            If tblExists Then
                Table_Delete(conn, TblDef)
            End If
            s = "CREATE TABLE [" & Table_NameFromHandle(TblDef) & "] " & "(" & dummyFld & " char)"
            Table_ExecuteNonQuery(conn, s)
            For i = 0 To fieldlist.Length - 1
                ' StringArrayContainsString returns -1 when the name is not a key, making isNull
                ' True. Key columns get False and thus NOT NULL, which SQL Server requires before
                ' ADD PRIMARY KEY.
                isNull = StringArrayContainsString(primKeyList, fieldlist(i).Name, isNull) < 0
                Table_AddColumn(conn, TblDef, fieldlist(i).Name, fieldlist(i).Value, isNull)
            Next
            ' The placeholder goes only after the real columns exist, so the table never has zero
            ' columns.
            Table_DeleteColumn(conn, TblDef, dummyFld)

            If Not primKeyList Is Nothing Then
                Table_AddPrimaryKey(conn, TblDef, primKeyList)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Reads every row of the source table and inserts it into the destination with one
    ''' Table_RecInsert per row. Each value is prepared by the .NET type of its column. Columns of
    ''' other types, such as Byte or Object, are left out of the field list for every row.
    ''' </summary>
    Public Shared Sub Table_CopyData(s_Conn As Type_Conn, d_Conn As Type_Conn, TblDefSource As Object, TblDefDest As Object)
        Dim stbl As DataTable
        Dim i As Integer, j As Integer
        Dim fl() As Type_FldVal
        Dim dblstr As String
        Dim changes As New Type_DBStandardValues
        stbl = Table_Select(s_Conn, TblDefSource)
        For i = 0 To stbl.Rows.Count - 1
            fl = Nothing
            For j = 0 To stbl.Columns.Count - 1
                ' Type names are matched in lower case, e.g. Int32 becomes "int32", DateTime
                ' "datetime" and Byte[] "byte[]".
                Select Case stbl.Columns(j).DataType.Name.ToLower
                    Case "string"
                        ' Trailing blanks are removed, so fixed-width char padding from the source
                        ' does not reach the destination.
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, CString(stbl.Rows(i)(j)).TrimEnd)
                    Case "date", "datetime", "integer", "int32", "int16", "int64"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, stbl.Rows(i)(j))
                    Case "double", "single", "decimal"
                        ' Numbers travel as text with commas turned into dots, so a value
                        ' formatted as "3,5" under a comma-decimal culture is sent as "3.5".
                        dblstr = CString(stbl.Rows(i)(j)).TrimEnd.Replace(",", ".")
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, dblstr)
                    Case "boolean"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, stbl.Rows(i)(j), "BOOLEAN")
                    Case "byte[]"
                        ' Binary values become a hex literal tagged AS_IS. For example, bytes {1,
                        ' 171} give BitConverter's "01-AB", which becomes "0x01AB". A DBNull
                        ' becomes an empty string.
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, If(IsDBNull(stbl.Rows(i)(j)), "", "0x" & BitConverter.ToString(stbl.Rows(i)(j)).Replace("-", "")), "AS_IS")
                    Case "guid"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, stbl.Rows(i)(j).ToString)
                End Select
            Next j
            Table_RecInsert(d_Conn, TblDefDest, fl, False, False, changes)
        Next i
    End Sub
    ''' <summary>
    ''' Reads the whole source table, then hands it to BulkCopyToSqlServer when BulkCopyType is
    ''' "SqlServer". Any other value reads the data and writes nothing. dTblDef is turned into a
    ''' string and used as the destination table name.
    ''' </summary>
    Public Shared Sub Table_BulkCopy(sConn As Type_Conn, dConn As Type_Conn, sTblDef As Object, dTblDef As Object, BulkCopyType As String)
        Dim stbl As DataTable

        stbl = Table_Select(sConn, sTblDef)
        Select Case BulkCopyType
            Case "SqlServer"
                ' Forcing LocalHost to False makes BulkCopyToSqlServer send the data through the
                ' ws_Get() proxy, not through SqlBulkCopy. The flag stays False on dConn
                ' afterwards.
                dConn.LocalHost = False
                BulkCopyToSqlServer(dConn, stbl, CString(dTblDef))
        End Select

    End Sub
    ''' <summary>
    ''' Opens handle 5 into conn_src and handle 0 into conn_dest. It then takes the table names from
    ''' conn_dest and rebuilds and fills each of those tables in conn_src. The data therefore flows
    ''' from the handle-0 database into the handle-5 database, and tables that already exist there
    ''' are dropped and recreated.
    ''' </summary>
    Public Shared Sub DB_CopyData()
        Dim conn_src As New Type_Conn
        Dim conn_dest As New Type_Conn
        Dim TblNames() As String
        Dim i As Integer
        Dim connection_src As DbConnection = DB_Open(5, True, conn_src)
        Try
            Dim connection_dest As DbConnection = DB_Open(0, True, conn_dest)
            Try
                TblNames = Schema_GetTableNames(conn_dest)
                For i = 0 To TblNames.Length - 1
                    Table_Create(conn_dest, conn_src, TblNames(i), TblNames(i))
                    Table_CopyData(conn_dest, conn_src, TblNames(i), TblNames(i))
                Next
            Finally
                If Not (connection_dest Is Nothing) Then
                    connection_dest.Dispose()
                End If
            End Try
        Finally
            If Not (connection_src Is Nothing) Then
                connection_src.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same row copy and type handling as the four-argument overload. In addition, when
    ''' SourceIsMainTable is set and the source has a primary key, the destination row with the same
    ''' key values is deleted before each insert. This makes the copy a replace-by-key. Example: key
    ''' ID = 7 deletes the destination's ID 7 row, then inserts the source's.
    ''' </summary>
    Public Shared Sub Table_CopyData(sConn As Type_Conn, dConn As Type_Conn, sTblDef As Object, dTblDef As Object, SourceIsMainTable As Boolean)
        Dim stbl As DataTable
        Dim pk() As String
        Dim i As Integer, j As Integer
        Dim fl() As Type_FldVal
        Dim dblstr As String
        Dim resetDel() As Type_FldVal
        Dim k As Integer
        Dim changes As New Type_DBStandardValues
        stbl = Table_Select(sConn, sTblDef)
        pk = Schema_GetPrimaryKeyColumnNames(sConn, sTblDef)
        For i = 0 To stbl.Rows.Count - 1
            fl = Nothing
            For j = 0 To stbl.Columns.Count - 1
                Select Case stbl.Columns(j).DataType.Name.ToLower
                    Case "string"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, CString(stbl.Rows(i)(j)).TrimEnd)
                    Case "date", "datetime", "integer", "int32", "int16", "int64"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, stbl.Rows(i)(j))
                    Case "double", "single", "decimal"
                        dblstr = CString(stbl.Rows(i)(j)).TrimEnd.Replace(",", ".")
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, dblstr)
                    Case "boolean"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, stbl.Rows(i)(j), "BOOLEAN")
                    Case "byte[]"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, If(IsDBNull(stbl.Rows(i)(j)), "", "0x" & BitConverter.ToString(stbl.Rows(i)(j)).Replace("-", "")), "AS_IS")
                    Case "guid"
                        TypeFldVal_Set(fl, stbl.Columns(j).ColumnName, stbl.Rows(i)(j).ToString)
                End Select
            Next j
            If SourceIsMainTable And Not IsNothing(pk) Then
                resetDel = Nothing
                For k = 0 To pk.Length - 1
                    ' Key values for the delete filter are taken raw from the source row, without
                    ' the trimming or number formatting used for the inserted values.
                    TypeFldVal_Set(resetDel, pk(k), stbl.Rows(i).Item(pk(k)))
                Next
                Table_RecDelete(dConn, dTblDef, resetDel)
            End If
            Table_RecInsert(dConn, dTblDef, fl, False, False, changes)
        Next i

    End Sub

    ''' <summary>
    ''' Shorthand for copying a table into a table of the same name.
    ''' </summary>
    Public Shared Sub Table_CopyData(s_Conn As Type_Conn, d_Conn As Type_Conn, TblDef As Object)
        Table_CopyData(s_Conn, d_Conn, TblDef, TblDef)
    End Sub
    ''' <summary>
    ''' Aligns only the destination's columns with the source's, without touching data. Source
    ''' columns missing in the destination are added. With SourceIsMainTable, columns present on
    ''' both sides whose type text differs are altered to the source's type. Columns that exist only
    ''' in the destination are kept.
    ''' </summary>
    Public Shared Sub Table_MergeTables(sConn As Type_Conn, dConn As Type_Conn, sTblDef As Object, dTblDef As Object, SourceIsMainTable As Boolean)
        Dim sFields() As String
        Dim dFields() As String
        Dim pk() As String
        Dim dpk() As String
        Dim i As Integer

        sFields = Schema_GetColumnNames(sConn, sTblDef)
        dFields = Schema_GetColumnNames(dConn, dTblDef)
        pk = Schema_GetPrimaryKeyColumnNames(sConn, sTblDef)
        dpk = Schema_GetPrimaryKeyColumnNames(dConn, dTblDef)
        For i = 0 To sFields.Length - 1
            ' Both type texts are produced in the destination's dialect, so the comparison is like
            ' with like. Example: source nvarchar(50) against destination nvarchar(20) gives ALTER
            ' COLUMN [col] nvarchar(50). The " NOT NULL" suffix also counts as a difference.
            Dim scolinfo As String = Schema_GetColumnInfoText(sConn, sTblDef, sFields(i), dConn.DBType)
            If Schema_ColumnExists(dConn, dTblDef, sFields(i)) Then

                If SourceIsMainTable Then
                    Dim dcolinfo As String = Schema_GetColumnInfoText(dConn, dTblDef, sFields(i), dConn.DBType)
                    If scolinfo <> dcolinfo Then
                        Table_ModifyColumnType(dConn, dTblDef, sFields(i), scolinfo)
                    End If

                End If
            Else
                Table_AddColumn(dConn, dTblDef, sFields(i), scolinfo)
            End If
        Next i


    End Sub
    ''' <summary>
    ''' Rebuilds the destination table from the source's schema without copying rows. Any existing
    ''' destination table is dropped first. Each source column is added with its type translated
    ''' into d_Conn's dialect, then the source's primary-key columns become the destination key. The
    ''' int placeholder column exists only so CREATE TABLE has a column, and it is dropped once the
    ''' real ones are in place.
    ''' </summary>
    Public Shared Sub Table_Create(s_Conn As Type_Conn, d_Conn As Type_Conn, TblDefSource As Object, TblDefDest As Object)
        Dim sourceFieldNames() As String
        Dim sourcePkFieldNames() As String
        Dim i As Integer
        Dim scolinfo As String

        If Schema_TableExists(d_Conn, TblDefDest) Then
            Table_Delete(d_Conn, TblDefDest)
        End If
        Table_ExecuteNonQuery(d_Conn, "CREATE TABLE [" & Table_NameFromHandle(TblDefDest) & "] (dummtuech int)")
        sourceFieldNames = Schema_GetColumnNames(s_Conn, TblDefSource)
        sourcePkFieldNames = Schema_GetPrimaryKeyColumnNames(s_Conn, TblDefSource)
        For i = 0 To sourceFieldNames.Length - 1
            scolinfo = Schema_GetColumnInfoText(s_Conn, TblDefSource, sourceFieldNames(i), d_Conn.DBType)
            Table_AddColumn(d_Conn, TblDefDest, sourceFieldNames(i), scolinfo)
        Next
        Table_DeleteColumn(d_Conn, TblDefDest, "dummtuech")
        Table_AddPrimaryKey(d_Conn, TblDefDest, sourcePkFieldNames)
    End Sub
    ''' <summary>
    ''' Returns the index of the first element equal to str after trimming both sides, ignoring case
    ''' unless caseSensitive is True. It returns -1 when ar is Nothing or nothing matches. Example:
    ''' {"ID ", " name"} with "Name" gives 1. ar must hold a String array, or the CType call throws.
    ''' </summary>
    Private Shared Function StringArrayContainsString(ar As Object, str As String, Optional caseSensitive As Boolean = False) As Integer
        Dim foundedIdx As Integer = -1
        If ar Is Nothing Then Return foundedIdx
        Dim i As Integer
        Dim ar_s() As String = CType(ar, String())
        For i = 0 To ar.Length - 1
            If caseSensitive Then
                If ar_s(i).Trim = str.Trim Then Return i
            Else
                If ar_s(i).Trim.ToLower = str.Trim.ToLower Then Return i
            End If
        Next
        Return foundedIdx
    End Function
    ''' <summary>
    ''' Writes one DataRow into the destination table. It first looks for a matching row, using
    ''' keycols taken from row or the ready-made filter sel when keycols is Nothing. A match leaves
    ''' the table alone unless overwrite is True, in which case the matched row is deleted before
    ''' the insert. Only destination columns that also exist in the source schema are filled.
    ''' </summary>
    Public Shared Sub Table_CopyDataRow(s_conn As Type_Conn, d_Conn As Type_Conn, tblDef As Object, row As DataRow, keycols() As String, sel() As Type_FldVal, overwrite As Boolean, ws_url As String)
        Dim i As Integer
        Dim ws As de.sybelix.www.wsGetData = ws_Get()
        ws.Url = ws_url
        Dim columnName As String
        Dim stbl As DataTable = Nothing
        Dim fl() As Type_FldVal = Nothing
        Dim where() As Type_FldVal = Nothing
        Dim rowExists As Boolean = False

        ' Daten aus db lesen
        If Not keycols Is Nothing Then
            For i = 0 To keycols.Length - 1
                TypeFldVal_Set(where, keycols(i), row(keycols(i)))
            Next
            stbl = Table_Select(d_Conn, tblDef, False, Nothing, where)
            ' Only a single match counts as existing. With zero or several matches, no delete
            ' happens and the row is inserted.
            rowExists = (stbl.Rows.Count = 1)
        Else
            where = sel
            stbl = Table_Select(d_Conn, tblDef, False, , where)
            rowExists = (stbl.Rows.Count = 1)
        End If

        If Not overwrite And rowExists Then
            Exit Sub
        End If
        Beep()

        If overwrite And rowExists Then
            Table_RecDelete(d_Conn, tblDef, where)
        End If

        ' The column list comes from the destination select, which carries its columns even when
        ' it returned no rows.
        For i = 0 To stbl.Columns.Count - 1
            columnName = stbl.Columns(i).ColumnName
            ' SQL Server generates rowversion/timestamp values itself and rejects explicit inserts
            ' into them, so such a column is never part of the field list.
            If columnName.ToLower = "upsize_ts" Then Continue For ' timestamp skip()

            ' Each column triggers a fresh schema read of the source table through
            ' Schema_ColumnExists.
            If Schema_ColumnExists(s_conn, tblDef, columnName) Then
                ' Booleans get the BOOLEAN tag as in Table_CopyData. A DBNull value has type
                ' DBNull, so it is passed untagged.
                If row.Item(columnName).GetType Is Type.GetType("System.Boolean") Then
                    TypeFldVal_Set(fl, columnName, row.Item(columnName), "BOOLEAN")
                Else
                    TypeFldVal_Set(fl, columnName, row.Item(columnName))
                End If
            End If
        Next
        Dim changes As New Type_DBStandardValues
        Table_RecInsert(d_Conn, tblDef, fl, False, False, changes)
    End Sub
    ''' <summary>
    ''' Applies Table_CopyDataRow to every row of dt, with the same key columns and overwrite rule
    ''' for each and no sel filter. Rows are handled one at a time, each with its own select and
    ''' insert.
    ''' </summary>
    Public Shared Sub Table_InsertTable(s_conn As Type_Conn, d_Conn As Type_Conn, tblDef As Object, dt As DataTable, keycols() As String, overwrite As Boolean, ws_url As String)
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            Table_CopyDataRow(s_conn, d_Conn, tblDef, dt.Rows(i), keycols, Nothing, overwrite, ws_url)
        Next
    End Sub
    ''' <summary>
    ''' Shorthand for rebuilding a table under the same name in the destination.
    ''' </summary>
    Public Shared Sub Table_Create(s_Conn As Type_Conn, d_Conn As Type_Conn, TblDef As Object)
        Table_Create(s_Conn, d_Conn, TblDef, TblDef)
    End Sub

    ''' <summary>
    ''' Creates the destination table from the source schema, then fills it through Table_BulkCopy's
    ''' SqlServer path. That path always goes through the ws_Get() proxy.
    ''' </summary>
    Public Shared Sub Table_CreateCopy(s_Conn As Type_Conn, d_Conn As Type_Conn, TblDefSource As Object, TblDefDest As Object, ws_url As String)

        Dim ws As de.sybelix.www.wsGetData = ws_Get()
        ws.Url = ws_url


        Table_Create(s_Conn, d_Conn, TblDefSource, TblDefDest)
        Table_BulkCopy(s_Conn, d_Conn, TblDefSource, TblDefDest, "SqlServer")


    End Sub

    Public Shared Sub Table_Alter(s_Conn As Type_Conn, d_Conn As Type_Conn, TblDef As Object, DataPreserve As Boolean)

    End Sub

    ''' <summary>
    ''' ACCESS and SQLSERVER get ALTER COLUMN, and every other DBType value gets MODIFY COLUMN. typ
    ''' is appended as is and may carry NOT NULL. Example: (T, Preis, "float") on Access gives
    ''' "ALTER TABLE [T] ALTER COLUMN [Preis] float".
    ''' </summary>
    Public Shared Sub Table_ModifyColumnType(conn As Type_Conn, tblDef As Object, columnName As String, typ As String)
        Dim SqlString As String
        SqlString = "ALTER TABLE [" & Table_NameFromHandle(tblDef) & "] "
        Select Case conn.DBType
            Case DB_TYP.ACCESS
                SqlString &= "ALTER COLUMN "
            Case DB_TYP.SQLSERVER
                SqlString &= "ALTER COLUMN "
            Case Else
                SqlString &= "MODIFY COLUMN "
        End Select
        SqlString &= "[" & columnName & "] " & typ
        Table_ExecuteNonQuery(conn, SqlString)
    End Sub
    ''' <summary>
    ''' Renames a column in three steps: add the new column with the old column's type text, copy
    ''' the values with an UPDATE, then drop the old column. The copy must come before the drop or
    ''' the data is lost. The renamed column ends up last in the table, and indexes or keys on the
    ''' old column are not recreated.
    ''' </summary>
    Public Shared Sub Table_ModifyColumnName(conn As Type_Conn, tblDef As Object, oldColumnName As String, newColumnName As String)
        Dim typ As String = Schema_GetColumnInfoText(conn, tblDef, oldColumnName, conn.DBType)
        Dim strSql As String

        Table_AddColumn(conn, tblDef, newColumnName, typ)

        ' Table and column names go into this UPDATE without brackets, so they must be plain
        ' identifiers.
        strSql = "UPDATE " & Table_NameFromHandle(tblDef) & " SET " & newColumnName & " = " & oldColumnName
        Table_ExecuteNonQuery(conn, strSql)
        Table_DeleteColumn(conn, tblDef, oldColumnName)

    End Sub
    ''' <summary>
    ''' Makes the destination table match the source table, then appends every source row.
    ''' Destination columns missing in the source are dropped, and source columns missing in the
    ''' destination are added. Columns whose Type or Size differ are dropped and re-added with the
    ''' source's type, so their existing values are lost. Rows already in the destination are not
    ''' removed.
    ''' </summary>
    Public Shared Sub Table_Copy(s_Conn As Type_Conn, d_Conn As Type_Conn, Tbl As Object)
        Dim s_stbl As DataTable
        Dim d_stbl As DataTable
        Dim i As Integer
        Dim sql As String
        Dim typ As String
        Dim schema, dschema As DataRow
        Dim j As Integer

        s_stbl = Table_Select(s_Conn, Tbl)
        d_stbl = Table_Select(d_Conn, Tbl)

        'Überflüssige Spalten löschen
        For i = 0 To d_stbl.Columns.Count - 1
            Dim k As String = d_stbl.Columns(i).ColumnName
            ' Each check runs against the column set of a select result, not a schema read.
            If Not Table_ColumnExists(s_stbl, k) Then
                sql = "ALTER TABLE " & Table_NameFromHandle(Tbl) & "  drop " & k
                Table_ExecuteNonQuery(d_Conn, sql)
            End If
        Next

        'Fehlende Spalten hinzufügen
        For i = 0 To s_stbl.Columns.Count - 1
            Dim k As String = s_stbl.Columns(i).ColumnName
            If Not Table_ColumnExists(d_stbl, k) Then
                typ = String.Empty
                typ = Schema_GetColumnInfoText(s_Conn, Tbl, k, d_Conn.DBType)
                Table_AddColumn(d_Conn, Tbl, k, typ)
            End If
        Next
        d_stbl = Table_Select(d_Conn, Tbl)
        ' This column list is read after the adds and drops above, so it reflects the reshaped
        ' destination.
        Dim columns() As String = Schema_GetColumnNames(d_Conn, Tbl)
        For i = 0 To columns.Length - 1
            ' Despite the names, schema is the destination column and dschema is the source
            ' column. Items 1 and 2 are Type and Size in Schema_GetColumnsInfos' layout.
            schema = Schema_GetColumnInfo(d_Conn, Tbl, columns(i))
            dschema = Schema_GetColumnInfo(s_Conn, Tbl, columns(i))
            ' falls unterschiedlich, drop und add
            If (schema.Item(1) <> dschema.Item(1)) Or (schema.Item(2) <> dschema.Item(2)) Then
                Dim dropSql As String = "ALTER TABLE [" & Table_NameFromHandle(Tbl) & "]  drop [" & columns(i) & "]"
                Table_ExecuteNonQuery(d_Conn, dropSql)
                typ = String.Empty
                typ = Schema_GetColumnInfoText(s_Conn, Tbl, columns(i), d_Conn.DBType)
                Dim strSql As String = "ALTER TABLE [" & Table_NameFromHandle(Tbl) & "]  add [" & columns(i) & "] " & typ
                Table_ExecuteNonQuery(d_Conn, strSql)
            End If
        Next

        For i = 0 To s_stbl.Rows.Count - 1
            Dim fl() As Type_FldVal = Nothing
            For j = 0 To s_stbl.Columns.Count - 1
                ' Values are copied raw by column name, without the trimming and number formatting
                ' Table_CopyData applies.
                TypeFldVal_Set(fl, s_stbl.Columns(j).ColumnName, s_stbl.Rows(i)(s_stbl.Columns(j).ColumnName))
            Next j
            Dim changes As New Type_DBStandardValues
            Table_RecInsert(d_Conn, Tbl, fl, False, False, changes)
        Next i
    End Sub

    ''' <summary>
    ''' Runs Table_Copy for each listed table, or for every source table when Tbls is Nothing.
    ''' </summary>
    Public Shared Sub DB_Copy(s_Conn As Type_Conn, d_Conn As Type_Conn, Tbls() As String)
        Dim i As Integer

        If Tbls Is Nothing Then
            Tbls = Schema_GetTableNames(s_Conn)
        End If
        For i = 0 To Tbls.Length - 1
            Table_Copy(s_Conn, d_Conn, Tbls(i))
        Next
    End Sub

    ''' <summary>
    ''' Returns user table names, or Nothing when none qualify. Access takes GetSchema("Tables")
    ''' rows whose TABLE_TYPE is "TABLE", in schema order. SQL Server reads the same collection,
    ''' directly or through ws_Get() depending on LocalHost, and keeps tables in schema DBO or
    ''' DB_OWNER sorted by name. Other DBType values also give Nothing.
    ''' </summary>
    Public Shared Function Schema_GetTableNames(conn As Type_Conn) As String()
        Dim i As Integer
        Dim stbl As DataTable
        Dim tblNames() As String = Nothing
        Dim dbOwner As Object

        stbl = Nothing
        Select Case conn.DBType
            Case DB_TYP.ACCESS
                stbl = conn.connAccess.GetSchema("Tables")
                For i = 0 To stbl.Rows.Count - 1
                    If CString(stbl.Rows(i).Item("TABLE_TYPE")).ToUpper() = "Table".ToUpper Then
                        If tblNames Is Nothing Then
                            ReDim tblNames(0)
                        Else
                            ' The array grows by one element per match. The last slot is then
                            ' filled, so names keep their loop order.
                            ReDim Preserve tblNames(tblNames.Length)
                        End If
                        tblNames(tblNames.Length - 1) = CStr(stbl.Rows(i).Item("TABLE_NAME"))
                    End If
                Next
            Case DB_TYP.SQLSERVER, DB_TYP.SQLEXPRESS
                Dim r() As DataRow
                Dim ds As DataSet
                Dim ws As de.sybelix.www.wsGetData
                If conn.LocalHost Then
                    stbl = conn.connSQL.GetSchema("Tables")
                Else
                    ds = New DataSet
                    ws = ws_Get()
                    ds = ws.wsGetSchema(conn.DBHandle, "Tables")
                    stbl = ds.Tables(0)
                End If
                r = stbl.Select("", "TABLE_NAME asc")
                For i = 0 To r.Length - 1
                    ' dbOwner is typed Object, so ToUpper and the comparisons below are resolved
                    ' late at run time.
                    dbOwner = r(i).Item("TABLE_SCHEMA").ToUpper

                    If dbOwner = "DBO".ToUpper Or dbOwner = "DB_OWNER" Then
                        If tblNames Is Nothing Then
                            ReDim tblNames(0)
                        Else
                            ReDim Preserve tblNames(tblNames.Length)
                        End If
                        tblNames(tblNames.Length - 1) = CStr(r(i).Item("TABLE_NAME"))
                    End If
                Next
        End Select

        Return tblNames
    End Function

    ''' <summary>
    ''' Returns one text row per column (name, .NET type full name, size, key flag, nullability), or
    ''' Nothing when the table does not exist. The columns are added without a type, so they are
    ''' String columns and the booleans are stored as "True" and "False". Schema_GetColumnInfoText
    ''' relies on that text form.
    ''' </summary>
    Public Shared Function Schema_GetColumnsInfos(conn As Type_Conn, tblDef As Object) As DataTable
        Dim i As Integer
        Dim colName As String
        Dim colType As String
        Dim allowNull As Boolean
        Dim isKey As Boolean
        Dim colSchema As DataTable
        Dim schemaText As DataTable
        Dim sizeText As String

        If Not Schema_TableExists(conn, tblDef) Then
            Return Nothing
        End If
        schemaText = New DataTable
        schemaText.Columns.Add("ColumnName")
        schemaText.Columns.Add("Type")
        schemaText.Columns.Add("Size")
        schemaText.Columns.Add("IsKey")
        schemaText.Columns.Add("AllowNull")

        colSchema = Schema_GetSchemaAndKeyInfo(conn, tblDef)
        For i = 0 To colSchema.Rows.Count - 1
            colName = CString(colSchema.Rows(i).Item("ColumnName"))
            sizeText = CString(colSchema.Rows(i).Item("ColumnSize"))
            colType = CType(colSchema.Rows(i).Item("DataType"), Type).ToString
            isKey = CBool(colSchema.Rows(i).Item("IsKey"))
            allowNull = CBool(colSchema.Rows(i).Item("AllowDbNull"))
            schemaText.Rows.Add(colName, colType, sizeText, isKey, allowNull)
        Next
        Return schemaText
    End Function
    ''' <summary>
    ''' Maps a .NET type name and column size to a column type for ACCESS or SQLEXPRESS. Strings of
    ''' size 1 to 255 keep their length. Larger sizes or an empty size become memo or nvarchar
    ''' (max). Examples: ("System.String", "50", Access) gives "text(50)", and ("System.Guid",
    ''' SQLEXPRESS) gives "uniqueidentifier". An unknown type beeps and returns "".
    ''' </summary>
    Private Shared Function Schema_GetDbType(ZielDbTyp As DB_TYP, typ As String, s As String) As String

        Dim ct As String
        ct = String.Empty

        Select Case typ.ToUpper
            Case "System.String".ToUpper
                Select Case ZielDbTyp
                    Case DB_TYP.ACCESS
                        ct = "text"
                    Case DB_TYP.SQLEXPRESS
                        ct = "nvarchar"
                End Select

                ' The boundary is inclusive: size 255 gives text(255) or nvarchar(255), while 256
                ' gives the unlimited type. A non-numeric size makes CLng throw.
                If s <> String.Empty AndAlso CLng(s) <= 255 Then
                    ct = ct & "(" & s & ")"
                Else
                    Select Case ZielDbTyp
                        Case DB_TYP.ACCESS
                            Return "memo"
                        Case DB_TYP.SQLEXPRESS
                            Return "nvarchar (max)"
                    End Select


                End If
                Return ct
            Case "System.Single".ToUpper
                Select Case ZielDbTyp
                    Case DB_TYP.ACCESS
                        Return "single"
                    Case DB_TYP.SQLEXPRESS
                        Return "float"
                End Select
            Case "System.Double".ToUpper
                Return "float"
            Case "System.Int64".ToUpper, "System.Int32".ToUpper, "System.Int16".ToUpper
                Return "integer"
            Case "System.Byte[]".ToUpper
                Select Case ZielDbTyp
                    Case DB_TYP.ACCESS
                        Return "memo"
                    Case DB_TYP.SQLEXPRESS
                        Return "image"
                End Select
            Case "System.Decimal".ToUpper
                Return "float"
            Case "System.DateTime".ToUpper
                Select Case ZielDbTyp
                    Case DB_TYP.ACCESS
                        Return "date"
                    Case DB_TYP.SQLEXPRESS
                        Return "datetime"
                End Select
            Case "System.Object".ToUpper
                Select Case ZielDbTyp
                    Case DB_TYP.ACCESS
                        Return "memo"
                    Case DB_TYP.SQLEXPRESS
                        Return "image"
                End Select
            Case "System.Byte".ToUpper
                Return "char"
            Case "System.Guid".ToUpper
                Select Case ZielDbTyp
                    Case DB_TYP.ACCESS
                        Return "guid"
                    Case DB_TYP.SQLEXPRESS
                        Return "uniqueidentifier"
                End Select
            Case "System.Boolean".ToUpper
                Return "bit"
            Case Else
                Beep()
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Returns the column names in the table's column order with trailing blanks removed, or
    ''' Nothing when the schema has no rows.
    ''' </summary>
    Public Shared Function Schema_GetColumnNames(Conn As Type_Conn, TblDef As Object) As String()
        Dim i As Integer
        Dim schemaText As DataTable
        Dim colNames() As String = Nothing


        schemaText = Schema_GetSchemaAndKeyInfo(Conn, TblDef)
        For i = 0 To schemaText.Rows.Count - 1
            If colNames Is Nothing Then
                ReDim colNames(0)
            Else
                ReDim Preserve colNames(colNames.Length)
            End If
            colNames(colNames.Length - 1) = CString(schemaText.Rows(i).Item("ColumnName")).TrimEnd
        Next
        Return colNames
    End Function
    ''' <summary>
    ''' Returns the column's type text in the dialect of zielDbTyp, plus " NOT NULL" when the column
    ''' does not allow nulls. Example: an Access text column of size 30 that is not nullable,
    ''' targeted at SQLEXPRESS, gives "nvarchar(30) NOT NULL". Zero or several matching rows give an
    ''' empty string. The whole table schema is read on every call.
    ''' </summary>
    Public Shared Function Schema_GetColumnInfoText(Conn As Type_Conn, TblDef As Object, colName As String, zielDbTyp As Object) As String
        Dim info As String
        Dim schemaText As DataTable
        Dim schemaRows() As DataRow
        Dim b As String

        info = String.Empty
        schemaText = Schema_GetColumnsInfos(Conn, TblDef)
        ' colName sits inside a filter literal, so a name containing a single quote breaks the
        ' expression.
        schemaRows = schemaText.Select("ColumnName='" & colName & "'")
        If schemaRows.Length <> 1 Then
            Return info
        End If
        Dim colType As String = schemaRows(0).Item("Type")
        Dim colSiz As String = schemaRows(0).Item("Size")
        info = Schema_GetDbType(zielDbTyp, colType, colSiz)
        b = CString(schemaRows(0).Item("AllowNull"))
        If (b.ToLower = "false") Then
            info &= " NOT NULL"
        End If
        Return info
    End Function
    ''' <summary>
    ''' Returns the schema row of one column in Schema_GetColumnsInfos' layout, or Nothing unless
    ''' exactly one row matches.
    ''' </summary>
    Public Shared Function Schema_GetColumnInfo(Conn As Type_Conn, TblDef As Object, colName As String) As DataRow
        Dim schemaText As DataTable
        Dim schemaRows() As DataRow

        schemaText = Schema_GetColumnsInfos(Conn, TblDef)
        schemaRows = schemaText.Select("ColumnName='" & colName & "'")
        If schemaRows.Length <> 1 Then
            Return Nothing
        End If
        Return schemaRows(0)
    End Function
    ''' <summary>
    ''' A column counts as a key column only when the schema marks it IsKey and it does not allow
    ''' nulls. Returns the names in schema order, or Nothing when there are none.
    ''' </summary>
    Public Shared Function Schema_GetPrimaryKeyColumnNames(conn As Type_Conn, tblDef As Object) As String()
        Dim i As Integer
        Dim colSchema As DataTable
        Dim colsName() As String = Nothing

        colSchema = Schema_GetSchemaAndKeyInfo(conn, tblDef)
        For i = 0 To colSchema.Rows.Count - 1
            If CBool(colSchema.Rows(i).Item("IsKey")) And Not CBool(colSchema.Rows(i).Item("AllowDBNull")) Then
                If colsName Is Nothing Then
                    ReDim colsName(0)
                Else
                    ReDim Preserve colsName(colsName.Length)
                End If
                colsName(colsName.Length - 1) = CString(colSchema.Rows(i).Item("ColumnName")).TrimEnd
            End If
        Next
        Return (colsName)

    End Function

    ''' <summary>
    ''' Runs "select * from &lt;table&gt;" with SchemaOnly and KeyInfo, so no rows are read. Each
    ''' column gets a row with ColumnName, ColumnSize, DataType, IsKey and AllowDBNull, filled by
    ''' the provider. Remote SQL Server connections get the same table from ws_Get(), copied out of
    ''' the returned DataSet, or Nothing when none comes back. Other DBType values return Nothing.
    ''' </summary>
    Public Shared Function Schema_GetSchemaAndKeyInfo(conn As Type_Conn, tblDef As Object) As DataTable
        Dim cmd As OleDbCommand
        Dim cmdSql As String
        Dim readerOle As OleDbDataReader
        Dim readerSql As SqlDataReader
        Dim tbl As DataTable = Nothing


        cmdSql = "select * from " & Table_NameFromHandle(tblDef)
        Select Case conn.DBType
            Case DB_TYP.ACCESS
                cmd = New OleDbCommand(cmdSql, conn.connAccess)
                readerOle = cmd.ExecuteReader(CommandBehavior.SchemaOnly Or CommandBehavior.KeyInfo)
                tbl = readerOle.GetSchemaTable
                readerOle.Close()
            Case DB_TYP.SQLSERVER, DB_TYP.SQLEXPRESS
                If conn.LocalHost Then
                    Dim cmdsq As New SqlCommand(cmdSql, conn.connSQL)
                    readerSql = cmdsq.ExecuteReader(CommandBehavior.SchemaOnly Or CommandBehavior.KeyInfo)
                    tbl = readerSql.GetSchemaTable
                    readerSql.Close()
                Else
                    Dim ws As de.sybelix.www.wsGetData = ws_Get()
                    Dim ds As New DataSet
                    ds = ws.wsSchemaGetSchemaAndKeyInfo(conn.DBHandle, tblDef)
                    If Not ds Is Nothing Then
                        Return ds.Tables(0).Copy()
                    Else
                        Return Nothing
                    End If
                End If
            Case Else
                tbl = Nothing
        End Select
        Return tbl
    End Function
    ''' <summary>
    ''' Creates one table from a field list and up to several key definitions. It returns
    ''' ERRCODE.DB_TBLEXISTS without changes when the table exists, and otherwise whatever
    ''' DB_ExecuteSQLCommands returns. keys(0) is put inline as PRIMARY KEY inside CREATE TABLE.
    ''' Every later key becomes its own CREATE INDEX statement named after the key. Each statement
    ''' is paired in il with the error code that applies to it.
    ''' </summary>
    Public Shared Function DB_MakeTable(Conn As Type_Conn, TblName As String, fl() As Type_FldVal, keys() As Type_KeyDef) As Integer
        Dim i_sl As Integer, i As Integer
        Dim sl(0) As String
        Dim fl_ind() As Type_FldVal
        Dim keyIndex As Integer
        Dim n As Integer
        Dim il(0) As Integer
        Dim jetdb As String

        i_sl = 0
        jetdb = ""
        If (Table_Exists(Conn, Const_GetID(1, TblName))) Then
            Return ERRCODE.DB_TBLEXISTS
        End If

        sl(0) = "CREATE TABLE " & TblName &
                       "(" & SQL_MakeFieldList(Conn, TBL.NOTBL, fl)
        ' Key entries whose field list is Nothing are skipped, so unused key slots produce no
        ' statement.
        For keyIndex = 0 To keys.GetUpperBound(0)
            If keys(keyIndex).fl IsNot Nothing Then
                n = keys(keyIndex).fl.GetUpperBound(0)
                ReDim fl_ind(n)
                For i = 0 To n
                    fl_ind(i).Name = keys(keyIndex).fl(i)
                    ' Key column lists carry names with an empty Typ, while the table's field list
                    ' carries full definitions.
                    fl_ind(i).Typ = ""
                Next
                If keyIndex = 0 Then '(1)Prim Key
                    sl(0) += ", PRIMARY KEY(" & SQL_MakeFieldList(Conn, TBL.NOTBL, fl_ind) & ")"
                Else
                    i_sl += 1
                    ReDim Preserve sl(i_sl)
                    ReDim Preserve il(i_sl)
                    sl(i_sl) = "CREATE INDEX " & keys(keyIndex).Name & " ON " & TblName &
                               " (" & SQL_MakeFieldList(Conn, TBL.NOTBL, fl_ind) & ")"
                    il(i_sl) = ERRCODE.DB_CREATEINDEX
                End If
            End If
        Next keyIndex
        ' The closing parenthesis is added after the optional PRIMARY KEY clause, so the key sits
        ' inside the CREATE TABLE statement.
        sl(0) += ")"
        il(0) = ERRCODE.DB_CREATETABLE

        DB_MakeTable = DB_ExecuteSQLCommands(Conn, sl, il)
    End Function

    '-----------------------------------------------------------------------------------------------------------------
    '
    ' Funktion: GetName 
    ' 
    ' Beschreibung: Liefert den Namen der Grid zu einer listBaseID
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function Grid_GetName(f As COMFormProps, ID As Long) As String
        Dim s As String = String.Empty

        ' The lookup matches the ID's text against the column named by W(2006). It returns the
        ' column named by W(2088) from the first match, or "" when no grid matches.
        Dim foundedRows() As DataRow =
                f.List_FormGrids.Select(W(2006) & " = '" & ID.ToString & "'")
        If foundedRows.Length = 0 Then Return s
        Return CStr(foundedRows(0).Item(W(2088)))
    End Function


    ''' <summary>
    ''' Creates the tables for a form: a main table named f.FrmName and one table per row of
    ''' f.List_FormGrids. Each field row of f.List_Fields goes to the table of its grid, or to the
    ''' main table when the grid is blank or unknown. Missing standard columns are added per table,
    ''' and each table is created with overWrite False. Every grid table is then linked to its
    ''' parent with a cascading PARENTID constraint. Tables named SEARCH or ERROR are skipped in
    ''' both steps.
    ''' </summary>
    Public Shared Sub DB_MakeTable(conn As Type_Conn, f As COMFormProps)
        ' VB sizes the array by upper bound, so it holds Rows.Count + 1 entries: index 0 is the
        ' main table and index i is grid row i - 1.
        Dim tds(f.List_FormGrids.Rows.Count) As TableDefCreate
        Dim s As String = ""
        Dim tableName As String
        Dim tableNameFound As Boolean
        Dim tableIndex As Integer = 0
        Dim gridIndex As Integer
        Dim fieldName As String
        Dim i As Integer
        Dim fieldType As String
        Dim keyVerweis As Integer
        Dim fieldSpec As String
        Dim defaultStext As String
        Dim primCol As String
        Dim pts As String
        Dim hd10 As String
        Dim s2 As String
        Dim textlength As String
        Dim s3 As String

        tds(0).TableName = f.FrmName
        tds(0).IDType = f.IDType     '(3) ID-Typ der Haupt-Form
        tds(0).ParentIDType = 0

        For i = 1 To tds.Length - 1
            tds(i).TableName = CString(f.List_FormGrids.Rows(i - 1).Item(W(2088)))
            tds(i).IDType = CInteger(f.List_FormGrids.Rows(i - 1).Item("IDTyp"))
            tds(i).ParentTableName = CString(f.List_FormGrids.Rows(i - 1).Item(W(2087)))
            ' A parent that is not itself a grid is taken to be the main form, so the child
            ' inherits the main table's ID type.
            Dim parentGrids = f.List_FormGrids.Select(W(2088) & " = '" & tds(i).ParentTableName & "'")
            If parentGrids.Length = 0 Then
                tds(i).ParentIDType = tds(0).IDType
            Else
                tds(i).ParentIDType = CInteger(parentGrids(0).Item("IDTyp"))
            End If
        Next i

        'Transfer Fields in the right table
        For i = 0 To f.List_Fields.Rows.Count - 1
            fieldName = CString(f.List_Fields.Rows(i).Item(W(2032)))          'Fieldname
            keyVerweis = CInteger(f.List_Fields.Rows(i).Item("KeyVerweise"))    'KeyVerweis?
            tableName = CString(f.List_Fields.Rows(i).Item(W(2088))).Trim     'Gridname
            If tableName = "" Then tableName = f.FrmName
            tableIndex = 0
            tableNameFound = False
            ' When no table name matches, tableIndex stays 0 and the field goes into the main
            ' table.
            For gridIndex = 0 To tds.Length - 1
                tableNameFound = tableName.ToUpper = tds(gridIndex).TableName.ToUpper
                If tableNameFound Then
                    tableIndex = gridIndex
                    Exit For
                End If
            Next
            ' Fields with an empty name, a name longer than 40 characters, an empty spec or the
            ' spec SEARCH get no column.
            If fieldName = "" Then Continue For
            If fieldName.Length > 40 Then Continue For

            fieldSpec = CString(f.List_Fields.Rows(i).Item(W(2077)))
            If fieldSpec = "" Then Continue For
            If fieldSpec.ToUpper = "SEARCH" Then Continue For
            fieldType = ExtractItem(0, fieldSpec.ToUpper, "(", True)
            ' The spec's leading type word selects the column type. INTEGER or LONG gives integer,
            ' MEMO gives memo or nvarchar (max), STEXT gives text or nvarchar with the spec's
            ' length, DOUBLE gives float, DATE or DATETIME gives date or datetime, and BOOLEAN
            ' gives bit. Any other word is skipped.
            Select Case fieldType
                Case "INTEGER", "LONG"
                    s = "integer"
                Case "MEMO"
                    Select Case conn.DBType
                        Case DB_TYP.ACCESS
                            s = "memo"
                        Case DB_TYP.SQLEXPRESS
                            s = "nvarchar (max)"
                        Case Else
                            s = "memo"
                    End Select


                Case "STEXT"
                    defaultStext = "nvarchar"
                    If conn.DBType = DB_TYP.ACCESS Then defaultStext = "text"
                    s = defaultStext & "(" & ExtractItem(1, fieldSpec.ToUpper, "(", True)
                Case "DOUBLE"
                    s = "float"
                Case "DATETIME", "DATE"
                    Select Case conn.DBType
                        Case DB_TYP.ACCESS
                            s = "date"
                        Case DB_TYP.SQLEXPRESS
                            s = "datetime"
                        Case Else
                            s = "date"
                    End Select
                Case "BOOLEAN"
                    s = "bit"
                Case Else
                    s = ""
                    Continue For
            End Select

            If s = "" Then
                Continue For
            End If

            TypeFldVal_Set(tds(tableIndex).fl, fieldName, s)
            ' A KeyVerweise value n places the field at position n - 1 of the table's key list,
            ' growing the list as needed. Example: a field with n = 2 seen first gives a two-slot
            ' list with slot 0 still Nothing until the n = 1 field arrives.
            If keyVerweis > 0 Then
                Dim pl() As String = tds(tableIndex).pl
                If pl Is Nothing OrElse pl.Length < keyVerweis Then
                    ReDim Preserve pl(keyVerweis - 1)
                End If
                pl(keyVerweis - 1) = fieldName
                tds(tableIndex).pl = pl
            End If
        Next

        ' Index 0 is processed first and sets pts to the main table's ID type. Every child table
        ' therefore gets that type for its W(2078) column.
        pts = "text(34)"

        If conn.DBType = DB_TYP.SQLEXPRESS Then
            pts = "nvarchar(34)"
        End If
        For i = 0 To tds.Length - 1
            If tds(i).TableName.ToUpper = "SEARCH" Then Continue For
            If tds(i).TableName.ToUpper = "ERROR" Then Continue For
            hd10 = "text(34)"
            If conn.DBType = DB_TYP.SQLEXPRESS Then
                hd10 = "nvarchar(34)"
            End If
            ' Tables with the LONGSET ID type get an integer ID column. All others get a
            ' 34-character text ID.
            If tds(i).IDType = IDS.LONGSET Then
                hd10 = "integer"
            End If
            ' Standard columns are added only when the form did not define a field of that name,
            ' so a form's own definition always wins.
            If Not TypeFldVal_Exists(tds(i).fl, W(2006)) Then
                TypeFldVal_Set(tds(i).fl, W(2006), hd10)
            End If

            ' The main table receives two 20-character text columns, a 3- and a 5-character text
            ' column, and two date columns. Child tables instead receive the main table's ID type,
            ' an integer column, and a column typed by their parent's ID type.
            If i = 0 Then
                pts = hd10
                s2 = "nvarchar(20)"
                If conn.DBType = DB_TYP.ACCESS Then
                    s2 = "text(20)"
                End If
                If Not TypeFldVal_Exists(tds(i).fl, W(2012)) Then
                    TypeFldVal_Set(tds(i).fl, W(2012), s2)
                End If
                If Not TypeFldVal_Exists(tds(i).fl, W(2013)) Then
                    TypeFldVal_Set(tds(i).fl, W(2013), s2)
                End If

                textlength = "text(3)"
                s3 = "text(5)"
                If conn.DBType = DB_TYP.SQLEXPRESS Then
                    textlength = "nvarchar(3)"
                    s3 = "nvarchar(5)"
                End If

                If Not TypeFldVal_Exists(tds(i).fl, W(2095)) Then
                    TypeFldVal_Set(tds(i).fl, W(2095), textlength)
                End If

                If Not TypeFldVal_Exists(tds(i).fl, W(2058)) Then
                    TypeFldVal_Set(tds(i).fl, W(2058), s3)
                End If

                Select Case conn.DBType
                    Case DB_TYP.ACCESS
                        s = "date"
                    Case DB_TYP.SQLEXPRESS
                        s = "datetime"
                    Case Else
                        s = "date"
                End Select

                If Not TypeFldVal_Exists(tds(i).fl, W(2010)) Then
                    TypeFldVal_Set(tds(i).fl, W(2010), s)
                End If

                If Not TypeFldVal_Exists(tds(i).fl, W(2011)) Then
                    TypeFldVal_Set(tds(i).fl, W(2011), s)
                End If

            Else
                If Not TypeFldVal_Exists(tds(i).fl, W(2078)) Then
                    TypeFldVal_Set(tds(i).fl, W(2078), pts)
                End If
                If Not TypeFldVal_Exists(tds(i).fl, W(2071)) Then
                    TypeFldVal_Set(tds(i).fl, W(2071), "integer")
                End If
                primCol = "text(34)"
                If conn.DBType = DB_TYP.SQLEXPRESS Then
                    primCol = "nvarchar(34)"
                End If
                If tds(i).ParentIDType = IDS.LONGSET Then
                    primCol = "integer"
                End If
                If Not TypeFldVal_Exists(tds(i).fl, W(2065)) Then
                    TypeFldVal_Set(tds(i).fl, W(2065), primCol)
                End If
            End If
            ' Without any KeyVerweise fields, the table's primary key is the W(2006) column alone.
            If tds(i).pl Is Nothing Then
                ReDim Preserve tds(i).pl(0)
                tds(i).pl(0) = W(2006)
            End If
            ' With overWrite False, a table that already exists is left as it is and keeps its old
            ' columns.
            Table_Create(conn, tds(i).TableName, tds(i).fl, tds(i).pl, False)

        Next

        ' Constraints are added only after all tables exist, so a grid listed before its parent
        ' still finds the parent table.
        For i = 1 To tds.Length - 1
            If tds(i).TableName.ToUpper = "SEARCH" Then Continue For
            If tds(i).TableName.ToUpper = "ERROR" Then Continue For
            Table_AddConstraint(conn, tds(i).ParentTableName, tds(i).TableName)
        Next

    End Sub
    ''' <summary>
    ''' Build data for one table in DB_MakeTable(conn, f): its name, its parent's name, both ID
    ''' types, the field list (name with SQL type text as value) and the primary-key column names in
    ''' key order.
    ''' </summary>
    Public Structure TableDefCreate
        Dim TableName As String
        Dim ParentTableName As String
        Dim IDType As IDS
        Dim ParentIDType As IDS
        Dim fl() As Type_FldVal
        Dim pl() As String
    End Structure
    ''' <summary>
    ''' Builds tables from rows of the TABLEDEFS table in the database opened with handle 1. Each
    ''' row describes one field and its position in up to six keys. Consecutive rows with the same
    ''' table name are collected into a field list and key lists. Each collection goes to
    ''' DB_MakeTable when the name changes, and once more for the final table. Returns True once the
    ''' definitions database opened. Returns False when it does not open or when only Tblhandle is
    ''' given.
    ''' </summary>
    Public Shared Function DB_MakeTables_Alt(DBHandle As Integer, Tblhandle As Integer) As Boolean
        Dim if_name As String = ""
        Dim tb_name As String = ""
        Dim hand() As Integer
        Dim i As Integer
        Dim n As Integer
        Dim keys() As Type_KeyDef
        Dim db As New Type_Conn
        Dim dbDefs As Type_Conn
        Dim tb As DataTable
        Dim i_fld As Integer
        Dim i_key As Integer
        Dim tblId As Integer
        Dim curr_tbl_def As String
        Dim curr_fld_name As String
        Dim curr_fld_typ As String
        Dim curr_fld_ref As String
        Dim index_sl As Integer
        Dim fl() As Type_FldVal
        Dim PureTablename As String
        Dim Tables_selstr As String
        Dim Tables_Selcol As String
        Dim Tables_OrderBy As String
        Dim Fields_selcol As String
        Dim Tables_where_and() As Type_FldVal
        Dim Tables_where() As Type_FldVal


        Tables_OrderBy = "SELECT * from TableDefs "
        Fields_selcol = "*"
        PureTablename = ""
        Tables_Selcol = "*"
        ' Six key slots with upper bound 5: slot 0 becomes the primary key, and slots 1 to 5
        ' become secondary indexes SecKey1 to SecKey5.
        keys = New Type_KeyDef(5) {}
        hand = New Integer(5) {}
        Tables_selstr = ""

        ReDim Tables_where_and(1)
        ReDim Tables_where(2)
        index_sl = 0
        Tables_where_and(0).Name = W(2000) '"DBHandle"
        Tables_where_and(0).Value = W(DBHandle)
        Tables_where_and(1).Name = W(2001) ' "TableDefHandle"
        Tables_where_and(1).Value = W(Tblhandle)
        ' Fields_AND_conditions
        Tables_where(0) = Tables_where_and(0)
        Tables_where(1) = Tables_where_and(1)
        Tables_where(2).Name = "Fieldnumber"

        dbDefs = New Type_Conn
        If (DB_Open(1, dbDefs) = ERR_SUCCESS) Then
            ' Both handles 0 drops the AND filter entirely. Tblhandle 0 keeps only its first
            ' condition, and DBHandle 0 with a positive Tblhandle stops with False.
            If (DBHandle = 0) And (Tblhandle = 0) Then
                Tables_where_and = Nothing
            ElseIf Tblhandle = 0 Then
                ReDim Preserve Tables_where_and(0)
            ElseIf (DBHandle = 0) And (Tblhandle > 0) Then
                Return False
            End If

            ' Grouping depends on a table's rows arriving consecutively. A table whose rows are
            ' split would be made twice, and the second attempt returns DB_TBLEXISTS and is
            ' logged.
            tb = Table_Select(dbDefs, TBL.TABLEDEFS, False, Nothing, Tables_where_and, Tables_where)

            fl = Nothing
            For i = 0 To keys.GetUpperBound(0)
                If i = 0 Then
                    keys(i).Name = "PrimKey"
                Else
                    keys(i).Name = "SecKey" & i.ToString
                End If
                keys(i).fl = Nothing
            Next

            For i_fld = 0 To tb.Rows.Count - 1
                PureTablename = tb.Rows(i_fld).Item(W(2001)).ToString
                curr_tbl_def = tb.Rows(i_fld).Item(W(2000)).ToString
                curr_fld_name = tb.Rows(i_fld).Item(W(2002)).ToString
                curr_fld_typ = tb.Rows(i_fld).Item(W(2003)).ToString
                curr_fld_ref = tb.Rows(i_fld).Item(W(2009)).ToString
                For i_key = 0 To keys.GetUpperBound(0)
                    If i_key = 0 Then
                        ' hand(k) is the field's 1-based position within key k, and 0 means the
                        ' field is not part of that key.
                        hand(0) = tb.Rows(i_fld).Item(W(2004))
                    Else
                        hand(i_key) = tb.Rows(i_fld).Item(W(2005) & i_key.ToString)
                    End If
                Next

                ' Fields_selcol and Tables_Selcol start as "*", so the first row opens db and the
                ' first name change finds no collected fields to flush.
                If curr_tbl_def <> Fields_selcol Then
                    If i_fld > 0 Then
                        DB_Close(db)
                    End If
                    tblId = Const_GetID(0, curr_tbl_def)
                    DB_Open(DBHandle, db)
                End If

                If PureTablename <> Tables_Selcol Then
                    If Not fl Is Nothing Then
                        n = DB_MakeTable(db, Tables_Selcol, fl, keys)
                        If n = ERRCODE.DB_TBLEXISTS Then
                            fw_protokoll_write(Tables_Selcol & " vorhanden")
                        End If
                    End If
                    fl = Nothing
                    For i_key = 0 To keys.GetUpperBound(0)
                        keys(i_key).fl = Nothing
                    Next
                    index_sl = 0
                End If
                index_sl += 1
                ReDim Preserve fl(index_sl - 1)
                fl(index_sl - 1).Name = curr_fld_name
                fl(index_sl - 1).Typ = curr_fld_typ
                fl(index_sl - 1).Ref = curr_fld_ref
                For i_key = 0 To keys.GetUpperBound(0)

                    ' A position n stores the field name at index n - 1 of that key's list.
                    If hand(i_key) > 0 Then
                        n = hand(i_key)
                        ReDim Preserve keys(i_key).fl(n - 1)
                        keys(i_key).fl(n - 1) = curr_fld_name
                    End If
                Next

                Fields_selcol = curr_tbl_def
                Tables_Selcol = PureTablename

            Next
            tb = Nothing
            If Not fl Is Nothing Then
                ' The last table is flushed after the loop, since no further name change triggers
                ' it.
                n = DB_MakeTable(db, Tables_Selcol, fl, keys)
                If n = ERRCODE.DB_TBLEXISTS Then
                    fw_protokoll_write(Tables_Selcol & " vorhanden")
                End If
            End If
            DB_Close(db)
            DB_MakeTables_Alt = True

        End If
        Return DB_MakeTables_Alt
    End Function

    ''' <summary>
    ''' Deletes all rows, but not the tables, of the listed tables, or of every table when tbls is
    ''' Nothing. Names are bracketed and passed with no filter to Table_RecDelete.
    ''' </summary>
    Public Shared Sub DB_ClearTables(conn As Type_Conn, tbls() As String)
        Dim i As Integer
        Dim s As String

        If tbls Is Nothing Then
            tbls = Schema_GetTableNames(conn)
        End If
        For i = 0 To tbls.Length - 1
            s = "[" & tbls(i) & "]"
            Table_RecDelete(conn, s, Nothing)
        Next i
    End Sub


    ''' <summary>
    ''' Acts only on a table named RowsToDelete that has rows. For each row it deletes the
    ''' destination row whose primary-key values match. The key columns come from the destination's
    ''' schema, so dt must contain columns of those names. A single filter list is built once, and
    ''' its values and types are overwritten for each row.
    ''' </summary>
    Private Shared Sub deleteRows(conn As Type_Conn, tabellenname As String, dt As DataTable)
        Dim pkColumnNames() As String
        Dim sel() As Type_FldVal
        Dim columnValue As Object
        Dim i As Integer
        Dim j As Integer
        If dt.TableName.ToUpper <> "RowsToDelete".ToUpper Then Exit Sub
        If DataTable_IsEmpty(dt) Then Exit Sub
        pkColumnNames = Schema_GetPrimaryKeyColumnNames(conn, tabellenname)
        sel = Nothing
        For i = 0 To pkColumnNames.Length - 1
            TypeFldVal_Set(sel, pkColumnNames(i))
        Next
        For i = 0 To dt.Rows.Count - 1
            For j = 0 To pkColumnNames.Length - 1
                columnValue = dt.Rows(i).Item(pkColumnNames(j))
                TypeFldVal_SetValueByName(sel, pkColumnNames(j), columnValue)
                TypeFldVal_SetTypeByName(sel, pkColumnNames(j), ID_GetTypeFromValue(columnValue))
            Next
            Table_RecDelete(conn, tabellenname, sel)
        Next


    End Sub
    ''' <summary>
    ''' Returns index columns in a fixed four-column layout: index name, primary-key flag, position
    ''' within the index and column name. Access reads the OleDb Indexes schema, whose fifth
    ''' restriction is the table name. SQL Server reads the IndexColumns collection and leaves
    ''' PRIMARY_KEY empty. Other DBType values return the empty four-column table.
    ''' </summary>
    Public Shared Function Schema_GetIndexInfo(conn As Type_Conn, tblDef As Object) As DataTable
        Dim i As Integer
        Dim filters() As String


        Dim dt As DataTable = Nothing
        Dim dt2 As New DataTable
        dt2.Columns.Add("INDEX_NAME")
        dt2.Columns.Add("PRIMARY_KEY")
        dt2.Columns.Add("ORDINAL_POSITION")
        dt2.Columns.Add("COLUMN_NAME")

        Select Case conn.DBType
            Case DB_TYP.ACCESS
                dt = conn.connAccess.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, Table_NameFromHandle(tblDef)})
                For i = 0 To dt.Rows.Count - 1
                    dt2.Rows.Add(dt.Rows(i).Item("INDEX_NAME"), dt.Rows(i).Item("PRIMARY_KEY"), dt.Rows(i).Item("ORDINAL_POSITION"), dt.Rows(i).Item("COLUMN_NAME"))
                Next
            Case DB_TYP.SQLSERVER, DB_TYP.SQLEXPRESS
                'http://msdn.microsoft.com/en-us/library/ms254934(VS.80).aspx
                filters = New String() {Nothing, Nothing, "AES", Nothing, Nothing, Nothing}
                dt = conn.connSQL.GetSchema("IndexColumns", filters)
                For i = 0 To dt.Rows.Count - 1
                    dt2.Rows.Add(dt.Rows(i).Item("INDEX_NAME"), "", dt.Rows(i).Item("ORDINAL_POSITION"), dt.Rows(i).Item("COLUMN_NAME"))
                Next
        End Select

        Return dt2
    End Function
    ''' <summary>
    ''' Updates local program files in three passes. First it marks files that are missing locally
    ''' or whose local version date is older than the server's FileVersion. Then it downloads each
    ''' marked file to "&lt;name&gt;_", and finally replaces the real file with that copy and stamps
    ''' it with the server's date. Any exception while marking or downloading ends the whole method
    ''' and leaves files already renamed in place.
    ''' </summary>
    Public Shared Sub Update_LoginExe(progVers As Object)


        Dim i As Integer
        Dim filesInDownload As DataTable = Nothing ' Nur die, die runtergeladen werden sollen
        Dim downLoadedNum As Integer = 0           ' Anzahl der runtergeladenen Files
        Dim downLoadNum As Integer = 0             ' Anzahl der runterzuladrendenFiles
        Using ws As de.sybelix.www.wsGetData = ws_Get()

            Dim directory As String
            Dim ds As DataSet


            ' Feststellen welche Files downgeloaded werden müssen
            directory = "C:\InetPub\Www_root\App_ExecutablesLogin\"
            ds = ws.GetFileInfosDataTable(directory)
            filesInDownload = ds.Tables(0)
            filesInDownload.Columns.Add("DownLoad")
            filesInDownload.Columns.Add("FileVersionLocal")
            filesInDownload.Columns.Add("DownLoaded")

            For i = 0 To filesInDownload.Rows.Count - 1
                filesInDownload.Rows(i)("DownLoad") = False
                filesInDownload.Rows(i)("DownLoaded") = False
                filesInDownload.Rows(i)("FileVersionLocal") = ""
                Dim fileName As String = CStr(filesInDownload.Rows(i).Item("FileName"))
                ' Server names include folders, and only the last path segment is used locally.
                Dim splits() As String = fileName.Split("\"c)
                fileName = splits(splits.Length - 1)
                Dim localFilePath As String = System.IO.Path.Combine(AppStartUpPath, fileName)
                Dim localFileInfo As New System.IO.FileInfo(localFilePath)
                ' Thumbs.db entries keep DownLoad False, so they are never fetched.
                If localFileInfo.Name.ToLower = "thumbs.db" Then
                    Continue For
                End If

                If Not System.IO.File.Exists(localFilePath) Then
                    filesInDownload.Rows(i)("DownLoad") = True
                    downLoadNum += 1
                Else
                    Try
                        Dim ft As Integer = 3
                        ' The test is exact equality, so it is True only when ReadOnly is the
                        ' file's sole attribute. ReadOnly together with Archive does not match. A
                        ' match ends the whole update at once.
                        If (localFileInfo.Attributes = System.IO.FileAttributes.ReadOnly) Then Return
                        '1 Read-only: Datei kann nur gelesen werden. 
                        '2 Hidden: Datei ist verborgen (Hidden) und wird standardmässig nicht angezeigt. 
                        '4 System: Es handelt sich um eine Systemdatei. 
                        '32 Archive: Diese Eigenschaft wird für Backups benötigt. Die Datei wurde verändert und muss gesichert werden. 
                        Dim localVers As String = File_GetInfo(localFilePath, ft)
                        Dim netVers As String = CStr(filesInDownload.Rows(i).Item("FileVersion"))
                        ' A newer server version counts only when both values parse as dates.
                        ' Otherwise an existing file is left alone.
                        If IsDate(localVers) AndAlso
                                 IsDate(netVers) AndAlso CDate(localVers) < CDate(netVers) Then
                            filesInDownload.Rows(i)("DownLoad") = True
                            downLoadNum += 1
                        End If
                        filesInDownload.Rows(i)("FileVersionLocal") = localVers
                    Catch ex As Exception
                        Return
                    End Try
                End If
            Next
            downLoadedNum = 0
            For i = 0 To filesInDownload.Rows.Count - 1
                If Not CBool(filesInDownload.Rows(i)("DownLoad")) Then Continue For
                Try
                    Dim fileName As String = CString(filesInDownload.Rows(i).Item("FileName"))
                    Dim file_download_result As de.sybelix.www.FileDownload_ResultDTO = ws.File_Download(fileName)

                    ' An empty errorMsg is the success signal. A file with an error message stays
                    ' unmarked and is not replaced.
                    If file_download_result.errorMsg = String.Empty Then

                        Dim splits() As String = fileName.Split("\"c)
                        fileName = splits(splits.Length - 1) ' Nur den Filenamen selbst ermitteln, nicht den Downloadpfad
                        Dim fileNameDest As String = System.IO.Path.Combine(AppStartUpPath, fileName)

                        ' The download goes to a side file first, so the real file is replaced
                        ' only after a complete write.
                        Dim fs As New System.IO.FileStream(fileNameDest & "_", IO.FileMode.Create, IO.FileAccess.Write)
                        Dim bw As System.IO.BinaryWriter = New System.IO.BinaryWriter(fs)

                        bw.Write(file_download_result.b)
                        bw.Close()
                        fs.Close()
                        filesInDownload.Rows(i)("DownLoaded") = True
                        downLoadedNum += 1

                    End If
                Catch ex As Exception
                    Return
                End Try
            Next
            Dim fileVers As String
            For i = 0 To filesInDownload.Rows.Count - 1

                If Not CBool(filesInDownload.Rows(i)("DownLoaded")) Then Continue For
                fileVers = CString(filesInDownload.Rows(i).Item("FileName"))
                Dim splits() As String = fileVers.Split("\"c)
                fileVers = splits(splits.Length - 1)
                Dim downloadOK As Boolean = True
                ' This check concatenates directly, so it finds the file only when AppStartUpPath
                ' ends with a directory separator. The calls below use Path.Combine instead.
                If IO.File.Exists(AppStartUpPath & fileVers) Then
                    Dim file As New System.IO.FileInfo(AppStartUpPath & fileVers)
                    If (file.Attributes = IO.FileAttributes.ReadOnly) Then
                        '' Verhindern, dass das letzte Backup überschrieben wird
                        downloadOK = False
                    End If
                End If
                If downloadOK Then
                    ' Overwrite is allowed, so the existing program file is replaced in place.
                    System.IO.File.Copy(System.IO.Path.Combine(AppStartUpPath, fileVers & "_"), System.IO.Path.Combine(AppStartUpPath, fileVers), True)
                    Dim datetimeStr As String = CString(filesInDownload.Rows(i).Item("FileVersion"))

                    If IsDate(datetimeStr) Then
                        Dim f As New System.IO.FileInfo(System.IO.Path.Combine(AppStartUpPath, fileVers))
                        ' The replaced file takes the server's version date as its last-write
                        ' time.
                        f.LastWriteTime = CDate(datetimeStr)
                    End If
                    ' The side file is deleted only after a successful copy. A skipped read-only
                    ' target leaves it on disk.
                    System.IO.File.Delete(System.IO.Path.Combine(AppStartUpPath, fileVers & "_"))
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Renames a table. On Access this is done by renaming the ADOX catalog entry over a classic
    ''' ADO connection, with |DataDirectory| resolved to AppStartUpPath. Otherwise sp_rename is used
    ''' with doubled quotes, e.g. ("Alt", "Neu") gives "exec sp_rename 'Alt', 'Neu'". Every
    ''' exception is swallowed, so a failed rename is silent.
    ''' </summary>
    Public Shared Sub Table_Rename(conn As Type_Conn, oldName As String, newName As String)

        Try
            If Not conn.connAccess Is Nothing Then
                Dim sopen As ADODB.Connection
                Dim connstr As String
                Dim cat As ADOX.Catalog
                sopen = New ADODB.Connection
                connstr = conn.connAccess.ConnectionString
                connstr = connstr.Replace("|DataDirectory|", AppStartUpPath)
                sopen.ConnectionString = connstr
                sopen.Open()
                cat = New ADOX.Catalog
                cat.ActiveConnection = sopen

                cat.Tables(Item:=oldName).Name = newName
                cat = Nothing 'ADOX is automatically closed when the procedure or function ends
                sopen = Nothing
            Else
                Dim strSql As String
                strSql = "exec sp_rename '" & Replace(oldName, "'", "''") & "', '" & Replace(newName, "'", "''") & "'"
                Table_ExecuteNonQuery(conn, strSql)

            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' ds nach Access hinter ds.Name_der_Tabellen. mappen und in Datenbank schreiben
    ''' </summary>
    ''' <param name="conn"></param>
    ''' <param name="ds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function DataSet_InsertIntoDB(conn As Type_Conn, ds As DataSet) As Boolean
        ' Each DataTable is written to the database table of the same name through Table_InsertDS.
        ' Table_InsertDS reports failure by returning False, not by throwing, so this result stays
        ' True even when individual tables were not written.
        Dim i As Integer
        Try
            For i = 0 To ds.Tables.Count - 1
                Table_InsertDS(conn, "select * from " & ds.Tables(i).TableName,
                                      ds.Tables(i))

            Next
            DataSet_InsertIntoDB = True
        Catch ex As Exception
            DataSet_InsertIntoDB = False
        End Try
    End Function
    ''' <summary>
    ''' Writes t's pending changes through a data adapter whose commands a command builder generates
    ''' from selectString. Update sends an INSERT for each Added row, an UPDATE for each Modified
    ''' row and a DELETE for each Deleted row, and skips Unchanged rows. UPDATE and DELETE can be
    ''' built only when the selected table has a primary key or unique column. Returns False on any
    ''' exception and for DB types other than Access and SQL Server.
    ''' </summary>
    Public Shared Function Table_InsertDS(conn As Type_Conn, selectString As String, t As DataTable) As Boolean
        Select Case conn.DBType
            Case DB_TYP.ACCESS
                Try
                    Dim adp As OleDbDataAdapter
                    Dim cb As OleDbCommandBuilder
                    Dim ic As OleDbCommand
                    Dim uc As OleDbCommand
                    adp = New OleDbDataAdapter(selectString, conn.connAccess)
                    cb = New OleDbCommandBuilder(adp)
                    ' Bracket quoting lets column and table names with spaces or reserved words
                    ' appear in the generated SQL.
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"
                    ic = cb.GetInsertCommand(True)
                    uc = cb.GetUpdateCommand(True)
                    adp.Update(t)
                    adp.Dispose()
                    cb.Dispose()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Case DB_TYP.SQLEXPRESS, DB_TYP.SQLSERVER
                Try
                    Dim adp As SqlDataAdapter
                    Dim cb As SqlCommandBuilder
                    Dim ic As SqlCommand
                    Dim uc As SqlCommand
                    adp = New SqlDataAdapter(selectString, conn.connSQL)
                    cb = New SqlCommandBuilder(adp)
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"
                    ic = cb.GetInsertCommand(True)
                    uc = cb.GetUpdateCommand(True)
                    adp.Update(t)
                    adp.Dispose()
                    cb.Dispose()

                    Return True
                Catch ex As Exception
                    Return False

                End Try
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Applies structure commands, but only from a table named ChangeStructure that has rows. Every
    ''' command acts on tabellenname, except table renames, which use the row's old and new names.
    ''' The German type names "ja/nein" and "Datum/Uhrzeit" are first mapped to yesno/bit and
    ''' datetime. CREATEPRIMARY, CREATESECONDARYKEY and unknown commands do nothing.
    ''' </summary>
    Private Shared Sub changeStructure(conn As Type_Conn, tabellenname As String, dt As DataTable)
        Dim i As Integer
        If dt.TableName.ToUpper <> "ChangeStructure".ToUpper Then Exit Sub
        If DataTable_IsEmpty(dt) Then Exit Sub
        For i = 0 To dt.Rows.Count - 1

            Dim befehl As String
            Dim alt As String
            Dim neu As String
            Dim typ As String


            befehl = CString(dt.Rows(i).Item("Befehl")).ToUpper
            alt = CString(dt.Rows(i).Item("Name_alt"))
            neu = CString(dt.Rows(i).Item("Name_neu"))
            typ = CString(dt.Rows(i).Item("Typ"))

            If conn.DBType = DB_TYP.ACCESS Then
                If typ.ToUpper = "ja/nein".ToUpper Then
                    typ = "yesno"
                End If
                If typ.ToUpper = "Datum/Uhrzeit".ToUpper Then
                    typ = "datetime"
                End If
            ElseIf conn.DBType = DB_TYP.SQLEXPRESS Then
                If typ.ToUpper = "ja/nein".ToUpper Then
                    typ = "bit"
                End If
                If typ.ToUpper = "Datum/Uhrzeit".ToUpper Then
                    typ = "datetime"
                End If
            End If
            Select Case befehl
                Case "CREATEPRIMARY"
                Case "CREATESECONDARYKEY"
                Case "NEW TABLE"
                    Dim fl() As Type_FldVal = Nothing
                    ' A new table starts with the single placeholder char column __xyz. overWrite
                    ' True replaces any table of that name.
                    TypeFldVal_Set(fl, "__xyz", "char")
                    Table_Create(conn, tabellenname, fl, Nothing, True)
                Case "ALTERNAME TABLE"
                    Table_Rename(conn, alt, neu)
                Case "DELETE TABLE"
                    Table_Delete(conn, tabellenname)
                Case "DELETE COLUMN"
                    Table_DeleteColumn(conn, tabellenname, alt)
                Case "NEW COLUMN"
                    Table_AddColumn(conn, tabellenname, alt, typ)
                Case "ALTERTYPE COLUMN"
                    Table_ModifyColumnType(conn, tabellenname, alt, typ)
                Case "ALTERNAME COLUMN"
                    Table_ModifyColumnName(conn, tabellenname, alt, neu)
            End Select

        Next i
    End Sub
    ''' <summary>
    ''' Inserts rows only from a table named RowsToInsert that has rows, through a select on the
    ''' destination table.
    ''' </summary>
    Private Shared Sub insertRows(conn As Type_Conn, tabellenname As String, dt As DataTable)
        If dt.TableName.ToUpper <> "RowsToInsert".ToUpper Then Exit Sub
        If DataTable_IsEmpty(dt) Then Exit Sub
        Table_InsertDS(conn, "select * from " & tabellenname, dt)
    End Sub
    ''' <summary>
    ''' For each table T in the source database, compares T with its counterpart "X" &amp; T using
    ''' EXCEPT. Rows only in T become RowsToDelete, and rows only in XT become RowsToInsert. Both
    ''' tables are passed in a DataSet to OEM_XMLPublish. EXCEPT needs both tables to have the same
    ''' number of columns with compatible types.
    ''' </summary>
    Public Shared Sub TableSQLServer_PublishChanges(DBHandleQuelle As Integer, LocalHostQuelle As Boolean, DBHandleZiel As Integer, LocalHostZiel As Boolean, FirmenNr As String, Tables As String())
        Dim conn As New Type_Conn
        Dim fileName As String
        Dim j As Integer
        Dim ds As DataSet
        Dim rowsToDelete As DataTable
        Dim rowsToInsert As DataTable
        Dim TblQuelle As String
        Dim TblZiel As String

        Using connection_database As DbConnection = DB_Open(DBHandleQuelle, LocalHostQuelle, conn)
            For j = 0 To Tables.Length - 1
                TblQuelle = Tables(j)
                TblZiel = "X" & TblQuelle
                rowsToDelete = Table_Select(conn, "SELECT * FROM " & TblQuelle & " EXCEPT SELECT * FROM " & TblZiel)
                rowsToInsert = Table_Select(conn, "SELECT * FROM " & TblZiel & " EXCEPT SELECT * FROM " & TblQuelle)
                rowsToDelete.TableName = "RowsToDelete"
                rowsToInsert.TableName = "RowsToInsert"
                ds = New DataSet
                ds.Tables.Add(rowsToDelete)
                ds.Tables.Add(rowsToInsert)


                ' The publish name is the target handle, then 1 or 0 for LocalHostZiel, then "A".
                ' Example: handle 3 with LocalHostZiel True gives "31A". For a single-digit handle
                ' this has the digit, flag, letter shape that Update_CodeTabellenUndFormulare
                ' reads after a file name's underscore.
                fileName = DBHandleZiel.ToString
                If LocalHostZiel Then
                    fileName &= "1"
                Else
                    fileName &= "0"
                End If
                fileName &= "A"

                OEM_XMLPublish(ds, TblQuelle, FirmenNr, fileName, False)
            Next
        End Using
    End Sub
    Public Shared Sub Update_CodeTabellenUndFormulare(progVers As Object, firmennummer As Object)
        ' Shorthand that uses glb_Server, DB_HDL_DATA and server handle 1 and collects no
        ' messages.
        Update_CodeTabellenUndFormulare(glb_Server, progVers, firmennummer, DB_HDL_DATA, 1, Nothing)
    End Sub

    ''' <summary>Applies the server's code-table and form files for progVers not yet applied; msg gets a line per file; True when one was.</summary>
    Public Shared Function Update_CodeTabellenUndFormulare(Server As Integer, progVers As Object, firmennummer As Object, DBHandle As Integer, ServerHandle As Integer, ByRef msg As List(Of String)) As Boolean
        Using ws As de.sybelix.www.wsGetData = ws_Get()
            Dim ds As DataSet
            ds = ws.wsGetVersionedCodeTablesExt(progVers, firmennummer)
            ' With no list from the server, the function ends with its default result, False.
            If ds Is Nothing Then Exit Function
            Dim dr() As DataRow
            ' Files are applied in ascending order of the column named by W(2007). Item(0) is the
            ' file name and Item(1) the server path.
            dr = ds.Tables(0).Select("", W(2007) & " asc")
            Dim i As Integer
            Dim filenameSplits() As String
            Dim tablename As String
            Dim typ As DB_TYP
            Dim isLocal As Boolean
            Dim schema As String
            Dim localPfad As String
            Dim filename As String
            Dim pureFilename As String
            Dim tabellenname As String
            Dim index_dot As Integer
            Dim index_xml As Integer
            Dim typUndLocal As String
            Dim k As Integer
            For i = 0 To dr.Length - 1
                filename = CStr(dr(i).Item(0))
                filenameSplits = CString(dr(i).Item(1)).Split("\"c)
                ' schauen welche Datenbank
                localPfad = "C:\Inetpub\Www_root\App_Executables\" & progVers & "\"
                ' Path segments from index 5 on are appended below the local root. Example:
                ' "a\b\c\d\e\f\g" contributes "f\g\".
                For k = 5 To filenameSplits.Length - 1
                    localPfad &= filenameSplits(k)
                    localPfad &= "\"
                Next

                ' File names follow "<table>_<d><f><s>_<name>.xml". Example:
                ' "Codes_10A_Artikel.xml" gives digit 1 as the handle argument, flag 0 so isLocal
                ' is False, schema "A", tablename "Codes", and tabellenname "Artikel". Index_dot +
                ' 5 skips the underscore, the three code characters and the second separator.
                index_dot = filename.IndexOf("_")
                index_xml = filename.ToUpper.IndexOf(".XML")
                typUndLocal = filename.Substring(index_dot + 1, 3)
                typ = CInt(typUndLocal.Substring(0, 1))
                isLocal = IIf(CInt(typUndLocal.Substring(1, 1)) = 0, False, True)
                schema = typUndLocal.Substring(2, 1)

                tablename = filename.Substring(0, index_dot)
                pureFilename = filename.Substring(index_dot + 5)
                tabellenname = pureFilename.Substring(0, pureFilename.Length - 4)
                Try
                    ' False means the file was applied earlier, so it is skipped without a
                    ' message.
                    If Not ExecuteChanges(typ, isLocal, Nothing, ws, tabellenname, filename, localPfad, schema) Then
                        Continue For
                    End If
                    If msg IsNot Nothing Then msg.Add(tabellenname & " aktualisiert (" & filename & ")")
                    ' The result becomes True as soon as one file is applied. Exceptions are
                    ' swallowed per file, so a failing file neither stops the rest nor appears in
                    ' msg.
                    Update_CodeTabellenUndFormulare = True
                Catch ex As Exception

                End Try

            Next
        End Using
    End Function

    ''' <summary>
    ''' Opens the database for one change file and returns False if DB_Aenderungen already records
    ''' this file name. Otherwise it reads the file's DataSet through ws and applies it according to
    ''' the schema letter. It then records the file name, creating DB_Aenderungen with a char(100)
    ''' Dateiname key if needed, and returns True. Unknown schema letters apply nothing but are
    ''' still recorded.
    ''' </summary>
    Private Shared Function ExecuteChanges(dbHandle As DB_TYP, localhost As Boolean, conn As Type_Conn, ws As de.sybelix.www.wsGetData, tabellenname As String, filename As String, pfad As String, schema As String) As Boolean
        Dim fl() As Type_FldVal
        Dim fldvals() As Type_FldVal
        Dim pl() As String
        Dim changes As New Type_DBStandardValues
        Using connection_database As DbConnection = DB_Open(dbHandle, localhost, conn)
            fl = Nothing
            TypeFldVal_Set(fl, "Dateiname", filename)
            Dim recCount As Integer = Table_GetRecCount(conn, "DB_Aenderungen", fl)
            If recCount > 0 Then
                Return False 'Die Datei fuer Update wurde bereits eingespielt, sie wird daher nicht ein zweites Mal in die DB geschrieben
            End If
            Dim ds As New de.sybelix.www.DataSetDTO
            ds = ws.wsReadXML(pfad & filename, 1)
            'filename |e|n|s => e)1=sql, 0=access n) 0=createonly 1= create+insert s) 0= L?(XMLPublishschema StrucUpdate) 1= FormDataUpdate
            '===> Tabelle neuanlegen|Feld anlegen|löschen, Daten löschen , Bulk Insert aller Daten
            Select Case schema
                Case "A"
                    ' Deletions run first, by the primary key of the current structure. Structure
                    ' changes follow, and inserts come last so new rows meet the changed columns.
                    deleteRows(conn, tabellenname, ds.ds.Tables(0)) ' RowsToDelete, Primary Key
                    changeStructure(conn, tabellenname, ds.ds.Tables(1))
                    insertRows(conn, tabellenname, ds.ds.Tables(2))
                Case "B"
                    Formular_Update(conn, tabellenname, ds.ds)
            End Select

            fldvals = Nothing

            TypeFldVal_Set(fldvals, "Dateiname", "char(100)")
            pl = New String() {"Dateiname"}
            If Table_Exists(conn, "DB_Aenderungen") = False Then
                Table_Create(conn, "DB_Aenderungen", fldvals, pl, True)
            End If
            ' The file name is recorded only after its changes ran. An exception during applying
            ' leaves it unrecorded, so the next run tries the file again.
            Table_RecInsert(conn, "DB_Aenderungen", fl, False, False, changes)

        End Using
        Return True
    End Function
    ''' <summary>
    ''' On Access, deletes the rows in the first DataSet table's database table whose W(2007) column
    ''' equals formularname. It then inserts every table of ds. SQL Server connections fall into an
    ''' empty branch and change nothing.
    ''' </summary>
    Private Shared Sub Formular_Update(conn As Type_Conn, formularname As String, ds As DataSet)
        Select Case conn.DBType
            Case DB_TYP.ACCESS
                Dim fl() As Type_FldVal = Nothing
                TypeFldVal_Set(fl, W(2007), formularname)

                Table_RecDelete(conn, ds.Tables(0).TableName, fl)
                DataSet_InsertIntoDB(conn, ds)
            Case DB_TYP.SQLEXPRESS, DB_TYP.SQLSERVER
        End Select
    End Sub
    ''' <summary>
    ''' Reads a separated text file into a table of string columns, using the system's default ANSI
    ''' encoding. The first line gives the column names, or Feld0, Feld1, ... while also being kept
    ''' as data. Fields are split on sep with no handling of quotes, so a quoted separator also
    ''' splits. A line with more fields than columns makes Rows.Add throw, while fewer fields leave
    ''' the remaining columns empty. Example: "A;B" then "1;2" with ';' and a header give columns A,
    ''' B and one row (1, 2).
    ''' </summary>
    Private Shared Function DataTable_GetFromCSV(path As String, sep As Char, firstLineIsColumnName As Boolean) As DataTable
        Dim ret As New DataTable
        Dim fr As System.IO.FileStream = New IO.FileStream(path, IO.FileMode.Open)
        Dim sr As IO.StreamReader = New IO.StreamReader(fr, System.Text.Encoding.Default)
        Dim line As String
        Dim columns() As String
        Dim cn As Integer

        Try
            line = sr.ReadLine
            columns = line.Split(sep)
            If firstLineIsColumnName Then
                For Each col As String In columns
                    ret.Columns.Add(col.Trim)
                Next
            Else
                cn = 0
                For Each col As String In columns
                    ret.Columns.Add("Feld" & cn)
                    cn += 1
                Next
                ret.Rows.Add(columns) ' erste zeile enthält bereits schon daten
            End If
            Dim dr As DataRow = ret.NewRow
            Do While sr.Peek > -1
                line = sr.ReadLine
                columns = line.Split(sep)
                ret.Rows.Add(columns)
            Loop
        Finally
            ' Closing the StreamReader also closes the underlying FileStream, so the file is
            ' released even when parsing throws.
            sr.Close()
        End Try
        Return ret
    End Function

End Class
