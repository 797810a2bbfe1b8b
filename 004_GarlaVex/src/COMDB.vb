Option Explicit On

#Region " Imports "

Imports GarlaVex.COMModuleGlobals
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.IO
Imports System.Xml.Xsl
Imports System.Configuration

#End Region

''' <summary>
''' Shared data-access helpers built around a Type_Conn value. Handles are mapped to named entries
''' of the executable's connectionStrings section and opened as OleDb or SqlClient connections.
''' Statements are assembled as text from Type_FldVal arrays (name, value, type, operator) before
''' they run. A SQL Server conn whose LocalHost is False holds no open connection, and the execute
''' helpers then forward its statements to the service object from ws_Get. The class also holds
''' document header and detail routines, fixed-width and EDI export writers, and numeric or
''' time-based ID generation.
''' </summary>
Public Class COMDB

#Region " Error functions... "

    ' ************************************************************************************************
    ' Description: Fehler wird zentral gehandled 
    ' 
    ' Parameters:	NIL
    '
    ' Returns:	    NIL
    '
    ' Remarks:      NIL
    '
    ' Created:	    31.10.2006 
    ' 
    ' ************************************************************************************************
    Public Shared Sub CallErrHandler(ByVal Err As ErrObject, ByVal Msg As String)
        ' Error number 5 returns before anything is logged, so failures that surface with that
        ' number leave no protocol entry.
        If (Err.Number = 5) Then Return ' IGNORE UNSPECIFIED ERRORS

        ' LastError carries the error only while the log line is built and is set back to Nothing
        ' right after, so no other code sees a stale error between calls.
        LastError = Err
        ' The log line has the form context...number...message, e.g. context "Table_Select" with
        ' number 91 gives "Table_Select...91..." followed by the exception text.
        fw_protokoll_write(Msg & "..." & LastError.Number & "..." & LastError.GetException.Message)
        LastError = Nothing
    End Sub

#End Region

#Region " Connectionstring functions "
    ' ************************************************************************************************
    ' Description: retrieve db path from config-file
    ' =================================================================================================
    ' 25.04.2016    init
    ' ************************************************************************************************
    Private Shared Function GetConnStrFromConfig(csName As String) As String
        ' The built-in strings cover only the names DATA, OBJECTS and COMPLIANCE, matched
        ' upper-cased; any other name starts as an empty string. The Try block below overwrites
        ' the value whenever the config file has an entry named csName. These defaults therefore
        ' apply only when that entry is missing or the file cannot be read.
        Dim connStr As String = String.Empty

        Select Case csName.ToUpper
            Case "DATA"
                ' The |DataDirectory| token stays in the string and is left for the provider to
                ' expand when opening; DB_GetDBPath replaces it with the startup path when it
                ' needs the file location.
                connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='|DataDirectory|\data.mdb';Persist Security Info=True"
            Case "OBJECTS"
                connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='|DataDirectory|\TELOSNET.mdb';Persist Security Info=True"
            Case "COMPLIANCE"
                connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='|DataDirectory|\COMPLIANCE.mdb';Persist Security Info=True"
        End Select

        Try
            ' The configuration is reopened on every call and nothing is cached, so a change
            ' written by SaveConnStrToConfig is picked up by the next lookup.
            Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            Dim section As ConnectionStringsSection = config.ConnectionStrings
            ' For a name without an entry the indexer yields Nothing and reading ConnectionString
            ' throws; the empty Catch swallows that and keeps the default from the Select above.
            ' The lookup uses csName as passed, while the Select compared it upper-cased.
            Dim connStrSett As ConnectionStringSettings = section.ConnectionStrings(csName)
            connStr = connStrSett.ConnectionString

        Catch ex As Exception

        End Try

        Return connStr
    End Function

    ''' <summary>
    ''' Returns the folder that holds the database file of dbHdl, as a String typed As Object.
    ''' SqlClient databases have no local file, so the startup folder is returned. For OleDb the
    ''' ';'-separated items of the connection string are scanned for 'Data Source'. Its value loses
    ''' its first and last characters (the quotes), and a value not starting with '|' gives its
    ''' directory. A |DataDirectory| value is skipped, and when no usable item is found the startup
    ''' folder is returned as well.
    ''' </summary>
    Shared Function GetDataPath(ByVal dbHdl As Integer) As Object
        Dim csStr As String
        Dim item As String
        Dim dp As String
        Dim ret As String
        Dim exePath As String
        Dim provider As String

        csStr = GetConnStr(dbHdl)
        provider = GetProviderName(dbHdl)
        exePath = System.Windows.Forms.Application.StartupPath

        If (provider.ToLower = "system.data.sqlclient") Then
            Return exePath
        Else
            For i As Integer = 0 To ItemCount(csStr, ";") - 1
                item = ExtractItem(i, csStr, ";", True)
                dp = ExtractItem(0, item, "=", True)
                If (dp = "Data Source") Then
                    ret = ExtractItem(1, item, "=", True)
                    ' Example: "Data Source='D:\Daten\data.mdb'" gives ret "'D:\Daten\data.mdb'",
                    ' then "D:\Daten\data.mdb", and the method returns "D:\Daten". With the
                    ' default "'|DataDirectory|\data.mdb'" the check below fails on '|' and the
                    ' scan continues.
                    ret = ret.Substring(1, ret.Length - 2)
                    If (ret.Substring(0, 1) <> "|") Then
                        Return Path.GetDirectoryName(ret)
                    End If
                End If
            Next
        End If
        Return exePath
    End Function


    ''' <summary>
    ''' Full path of the database file of DBHandle (|DataDirectory| is StartUpPath); "" for a database on a server.
    ''' Ok tells whether the file exists.
    ''' </summary>
    Public Shared Function DB_GetDBPath(ByVal StartUpPath As String, ByVal DBHandle As Integer, ByVal LocalHost As Boolean, ByRef Ok As Boolean) As String
        Ok = False
        ' Only OleDb databases are files here; the comparison ignores case, and a SqlClient or
        ' unknown provider returns "" with Ok False.
        If GetProviderName(DBHandle).ToLower <> "system.data.oledb" Then Return ""
        For Each item As String In GetConnStr(DBHandle).Split(";"c)
            If ExtractItem(0, item, "=", True).Trim = "Data Source" Then
                ' Spaces and single quotes around the value are trimmed and the token is expanded,
                ' so " Data Source='|DataDirectory|\data.mdb'" with StartUpPath "C:\App" returns
                ' "C:\App\data.mdb". Ok then tells whether that file exists, and only the first
                ' Data Source item is used.
                Dim p As String = ExtractItem(1, item, "=", True).Trim.Trim("'"c).Replace("|DataDirectory|", StartUpPath)
                Ok = File_Exists(p)
                Return p
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Maps a handle to the config entry whose providerName decides between OleDb and SqlClient in
    ''' DB_Open. The literal handles 100000002 and 100000000 share the entries of DB_HDL_DATA and
    ''' DB_HDL_OBJECTS. 100000004 has no case here, so it, like any unlisted handle, gets the OleDb
    ''' default; DB_Open treats 100000004 as COMPLIANCE for the connection string.
    ''' </summary>
    Private Shared Function GetProviderName(ByVal dbHdl As Integer) As String
        Dim dn As String = "System.Data.OleDb"
        Select Case dbHdl
            Case DB_HDL_DATA, 100000002
                Return GetProviderNameFromConfig("DATA")
            Case DB_HDL_DATASQL
                Return GetProviderNameFromConfig("DATASQL")
            Case DB_HDL_CUSTOMS
                Return GetProviderNameFromConfig("CUSTOMS")
            Case DB_HDL_OBJECTS, 100000000
                Return GetProviderNameFromConfig("OBJECTS")
            Case DB_HDL_COMPLIANCE
                Return GetProviderNameFromConfig("COMPLIANCE")
            Case DB_HDL_ADMIN
                Return GetProviderNameFromConfig("ADMINISTRATION")
        End Select
        Return dn
    End Function

    ''' <summary>
    ''' Starts with "System.Data.OleDb" so that a missing entry or an unreadable file, which throws
    ''' into the empty Catch, still yields a provider name DB_Open understands.
    ''' </summary>
    Private Shared Function GetProviderNameFromConfig(ByVal csName As String) As String
        Dim providerName As String = String.Empty
        providerName = "System.Data.OleDb"

        Try
            Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            Dim section As ConnectionStringsSection = config.ConnectionStrings
            Dim connStrSett As ConnectionStringSettings = section.ConnectionStrings(csName)
            providerName = connStrSett.ProviderName

        Catch ex As Exception

        End Try

        Return providerName
    End Function


    ' ************************************************************************************************
    ' Description: Returns the connection string associated with a database 
    ' 
    ' Parameters:	db-handle     handle of the database  
    '
    ' Returns:	    the connection string 
    '
    ' Remarks:      
    '
    ' Created:	    25.04.2016
    ' 
    ' ************************************************************************************************
    Private Shared Function GetConnStr(ByVal dbHdl As Integer) As String
        Dim dataPath As String = System.Windows.Forms.Application.StartupPath

        ' Each handle reads exactly one named config entry. An unknown handle returns an empty
        ' string, which the DB_Open overloads treat as "no database" (Nothing or
        ' ERRCODE.DB_NOTFOUND).
        Select Case dbHdl
            Case DB_HDL_ADMIN
                Return GetConnStrFromConfig("ADMINISTRATION")
            Case DB_HDL_DATA
                Return GetConnStrFromConfig("DATA")
            Case DB_HDL_DATASQL
                Return GetConnStrFromConfig("DATASQL")
            Case DB_HDL_COMPLIANCE
                ' For COMPLIANCE and OBJECTS a Jet database-password clause is appended. This
                ' happens only when the provider string equals "System.Data.OleDb" exactly; the
                ' check is case-sensitive here, while other checks lower-case the name. With
                ' SqlClient the configured string is returned unchanged.
                Return GetConnStrFromConfig("COMPLIANCE") & If(GetProviderName(dbHdl) = "System.Data.OleDb", ";Jet OLEDB:Database Password = <DB_PASSWORD>;", "")
            Case DB_HDL_CUSTOMS
                Return GetConnStrFromConfig("CUSTOMS")
            Case DB_HDL_OBJECTS
                Return GetConnStrFromConfig("OBJECTS") & If(GetProviderName(dbHdl) = "System.Data.OleDb", ";Jet OLEDB:Database Password = <DB_PASSWORD>;", "")
            Case Else
                Return String.Empty
        End Select
    End Function


#End Region

#Region " Table functions "

    ''' <summary>
    ''' Instance method that stores one detail row (ID, Feldname, Feldinhalt, Typ, Position, Ctr) in
    ''' TblHandle. The row ID comes from the ID argument and is not generated, because SetAutoID is
    ''' False. SetAutoFields True lets TypeFldVal_SetStandard add the audit and tenant columns the
    ''' table has, taken from glb_Par.RecMarkDefault. The result is Table_RecInsert's value as Long:
    ''' the ID on success, a negative error code on failure.
    ''' </summary>
    Public Function Data_AddDetail(ByVal conn As COMModuleGlobals.Type_Conn, ByVal TblHandle As Integer, _
                                  ByVal ID As Long, ByVal Ctr As Integer, ByVal Pos As Long, _
                                  ByVal FeldName As String, ByVal FeldInhalt As String, ByVal Typ As Integer) As Long

        ' Whitespace-only content is not stored; -1 is returned without touching the database.
        If FeldInhalt.Trim = "" Then Return -1

        Dim fl(5) As Type_FldVal

        fl(0).Name = "ID"
        fl(1).Name = "Feldname"
        fl(2).Name = "Feldinhalt"
        fl(3).Name = "Typ"
        fl(4).Name = "Position"
        fl(5).Name = "Ctr"

        fl(0).Value = ID
        fl(1).Value = FeldName
        fl(2).Value = FeldInhalt
        fl(3).Value = Typ
        fl(4).Value = Pos
        fl(5).Value = Ctr

        ' Only the four numeric fields get a type code. Feldname and Feldinhalt keep a Nothing
        ' type, for which SQL_GetSepChar returns a quote, so they go into the INSERT as quoted
        ' text with apostrophes doubled.
        fl(0).Typ = W(7001)
        fl(3).Typ = W(7001)
        fl(4).Typ = W(7001)
        fl(5).Typ = W(7001)

        Return CLng(Table_RecInsert(conn, TblHandle, fl, False, True, glb_Par.RecMarkDefault))

    End Function

    ' ************************************************************************************************
    ' Description: Select-Statement ausführen
    ' 
    ' Parameters:	conn
    '              SQL         Das SQL-Statement
    '
    ' Returns:	    skalarer Wert
    '
    ' Remarks:      
    '
    ' Created:	    18.08.2006
    ' 
    ' ************************************************************************************************
    Public Shared Function Table_ExecuteScalar(ByRef conn As Type_Conn, ByVal SQL As String, ByVal MsgStr As String, ByVal ShowErrMsg As Boolean, ByRef ok As Boolean) As Object
        ' The statement is written into the last slot of conn.SQLString after SetDim, the same
        ' append pattern TypeFldVal_Set uses. conn thus carries every statement run through it
        ' since a DB_Open call reset the list to Nothing.
        SetDim(conn.SQLString)
        conn.SQLString(conn.SQLString.GetUpperBound(0)) = SQL
        Dim cmd As OleDbCommand
        Dim cmdSQL As SqlCommand
        ' ErrorMessage is cleared and ok set before running, so both reflect only this call.
        conn.ErrorMessage = ""
        ok = True

        Try
            ' SQL Server with LocalHost runs on conn.connSQL. SQL Server without LocalHost sends
            ' the handle, the text and MsgStr to the service. Access runs on conn.connAccess. Any
            ' other DBType falls through to Return Nothing with ok still True.
            Select Case conn.DBType
                Case DB_SQLSERVER
                    If conn.LocalHost = True Then
                        cmdSQL = New SqlCommand(SQL, conn.connSQL)
                        Return cmdSQL.ExecuteScalar
                    Else
                        Dim Service_obj As de.sybelix.www.wsGetData = ws_Get()
                        Return Service_obj.WsExecuteScalar(conn.DBHandle, SQL, MsgStr)
                    End If
                Case DB_ACCESS
                    cmd = New OleDbCommand(SQL, conn.connAccess)
                    Return cmd.ExecuteScalar
            End Select
        Catch ex As Exception
            ' Inside Catch the VB Err object carries the caught exception, so CallErrHandler logs
            ' this failure. Logging depends on ShowErrMsg, while ErrorMessage and ok are set in
            ' every case.
            If ShowErrMsg Then CallErrHandler(Err, MsgStr)
            conn.ErrorMessage = ex.Message
            ok = False
        End Try

        ' Reached after a failure or for an unknown DBType. ExecuteScalar itself gives Nothing
        ' when there is no row and DBNull.Value for a NULL column, so callers must use ok, not the
        ' result, to detect errors.
        Return Nothing
    End Function

#End Region

#Region " Document functions "
    ''' <summary>
    ''' Records a PDF by its file path in the Document and DocumentDetails tables of the DATA
    ''' database. If a detail row already holds PathName as content, the owning header gets the new
    ''' name, both reference numbers, the current user and the change time. Otherwise a new header
    ''' with a text ID is inserted, plus one detail row that stores the path under it. The
    ''' connection is opened locally and closed by the Using block.
    ''' </summary>
    Shared Sub Data_SaveDocumentPDF(ByVal FormName As String, ByVal DokumentName As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal Vorlagenname As String, ByVal PathName As String, Optional ByVal AktualisiereHeader As Boolean = True)
        Dim conn As Type_Conn
        Dim DocumentSaved As Boolean = False
        ' std starts from glb_Par.RecMarkDefault with creator and last changer both set to the
        ' current user and time; it is only passed on when a new header is inserted.
        Dim std As Type_DBStandardValues = glb_Par.RecMarkDefault
        std.UserInsert = glb_Par.User
        std.UserTimeInsert = GetSystemTime()
        std.UserLastChange = glb_Par.User
        std.UserTimeLastChange = GetSystemTime()

        conn = New Type_Conn
        ' With LocalHost True, DB_Open returns the opened DbConnection, and End Using disposes it,
        ' which closes it. When no connection string is found it returns Nothing, and VB's Using
        ' then disposes nothing.
        Using DB_Open(DB_HDL_DATA, True, conn)

            ' The path is compared literally, with single quotes doubled, so a path such as
            ' C:\Docs\it's.pdf stays inside the SQL literal.
            Dim sqlStr As String = "SELECT Document.ID, DocumentDetails.FeldInhalt FROM Document INNER JOIN DocumentDetails ON Document.ID = DocumentDetails.ParentID WHERE DocumentDetails.FeldInhalt = '" & CString(PathName).Replace("'", "''") & "'"
            Dim doctb As DataTable
            doctb = Table_Select(conn, sqlStr)

            ' Only the first matching row is used; if several headers share the path, just that
            ' one is updated.
            If Not DataTable_IsEmpty(doctb) Then
                Dim ID As String = CString(doctb.Rows(0).Item(W(DBF_ID)))

                Dim whfl() As Type_FldVal = Nothing
                Dim flds() As Type_FldVal = Nothing

                ' Where-Clause erzeugen
                TypeFldVal_Set(whfl, W(DBF_ID), ID)

                ' neue Feldinhalte bestimmen
                TypeFldVal_Set(flds, W(DBF_SATZNAME), DokumentName)                                 'DokumentName
                TypeFldVal_Set(flds, W(DBF_BEZUGSNUMMER1), Bezugsnummer1)                           'Bezugsnummer1
                TypeFldVal_Set(flds, W(DBF_BEZUGSNUMMER2), Bezugsnummer2)                           'Bezugsnummer2
                TypeFldVal_Set(flds, W(DBF_USERNAME_GEAENDERT), glb_Par.User)                       'User
                ' The change time carries the type code W(7006), which SQL_MakeUpdateString
                ' formats through DateTime_GetDBStringInsert; the other values are written as
                ' quoted text.
                TypeFldVal_Set(flds, W(DBF_ZEIT_LETZTEAENDERUNG), GetSystemTime(), W(7006))         'Changetime

                Table_RecUpdate(conn, TBL.DOCUMENT, flds, whfl)

                DocumentSaved = True
            End If

            ' A new header gets a text ID (IDS.TEXTSET) from Data_AddHeaderDokument, which also
            ' fills the audit fields from std. The returned ID, or negative error code, becomes
            ' the parent of the detail row holding PathName, with an empty Feldname and no RTF
            ' row.
            If DocumentSaved = False Then
                Dim MainID As Object

                MainID = Data_AddHeaderDokument(conn, DB_IDX_HEADER, FormName, DokumentTypen.PDF,
                                  DokumentName, Bezugsnummer1, Bezugsnummer2, Vorlagenname, "", std, Nothing, IDS.TEXTSET)

                Data_AddDetailDokument(conn, DB_IDX_DETAIL, MainID, IDS.TEXTSET, "", PathName, "")
            End If
        End Using
    End Sub
#End Region

    ''' <summary>
    ''' Common SELECT runner behind the Table_Select(conn, Sql) overloads. It records the statement
    ''' in conn.SQLString and counts calls in glb_CountTableSelect. It fills a new DataTable from
    ''' SQL Server, from the service (a copy of the first table of the returned DataSet) or from
    ''' Access. ErrCode is 0 on success and Err.Number on an exception. A DataSet of Nothing from
    ''' the service also returns Nothing but leaves ErrCode at 0, so callers must test the table
    ''' itself.
    ''' </summary>
    Shared Function Table_ExecuteSelect(ByRef conn As Type_Conn, ByVal SQL As String, ByVal MsgStr As String, ByRef ErrCode As Long) As DataTable
        Dim tb As DataTable = New DataTable
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim dasql As SqlDataAdapter
        Dim cmdsql As SqlCommand

        ErrCode = 0
        conn.ErrorMessage = ""

        SetDim(conn.SQLString)
        conn.SQLString(conn.SQLString.GetUpperBound(0)) = SQL

        ' Log...
        glb_CountTableSelect += 1

        Try
            Select Case conn.DBType
                Case DB_SQLSERVER
                    If conn.LocalHost = True Then
                        dasql = New SqlDataAdapter()
                        cmdsql = New SqlCommand(SQL, conn.connSQL)
                        dasql.SelectCommand = cmdsql
                        dasql.Fill(tb)
                    Else
                        Dim Service_obj As de.sybelix.www.wsGetData = ws_Get()
                        Dim SelectDs As DataSet
                        SelectDs = New DataSet
                        ' The empty DataSet created above is replaced by the service result; Copy
                        ' hands the caller a table that does not belong to that DataSet.
                        SelectDs = Service_obj.WsExecuteSelect(conn.DBHandle, SQL, MsgStr)
                        If SelectDs Is Nothing Then
                            tb = Nothing
                        Else
                            tb = SelectDs.Tables(0).Copy
                        End If
                    End If
                Case DB_ACCESS
                    da = New OleDbDataAdapter
                    cmd = New OleDbCommand(SQL, conn.connAccess)
                    da.SelectCommand = cmd
                    da.Fill(tb)
            End Select
        Catch ex As Exception
            ' Failures are reported in up to three ways. Error_Send writes the SQL and message to
            ' the server table when the conn requests it. The protocol gets
            ' SQL###message###context. CallErrHandler logs the context with Err's number.
            If conn.SendErrorMessageToServer Then Error_Send(SQL, ex.Message)
            fw_protokoll_write(SQL & "###" & ex.Message & "###" & MsgStr)
            CallErrHandler(Err, MsgStr)
            ErrCode = Err.Number
            conn.ErrorMessage = ex.Message
            Return Nothing
        End Try

        Return tb
    End Function

    ''' <summary>
    ''' Creates a new service proxy on each call and applies glb_Proxy. Nothing is applied when
    ''' ProxyOn is False, and the system default proxy is used when UseDefault is set. Otherwise a
    ''' WebProxy for Proxy and Port bypasses local addresses. It authenticates with the default
    ''' credentials if no user is set, or with user and password, plus the domain when one is given.
    ''' </summary>
    Public Shared Function ws_Get() As de.sybelix.www.wsGetData
        Dim Service_obj As de.sybelix.www.wsGetData

        'Neues Web-Service-Objekt erzeugen
        Service_obj = New de.sybelix.www.wsGetData()

        If glb_Proxy.ProxyOn = True Then

            If glb_Proxy.UseDefault Then
                Dim p As System.Net.IWebProxy
                ' The default proxy is read and assigned back unchanged before the service object
                ' receives it.
                p = System.Net.WebRequest.DefaultWebProxy
                System.Net.WebRequest.DefaultWebProxy = p
                Service_obj.Proxy = p
            Else

                Dim proxy As System.Net.WebProxy
                proxy = New System.Net.WebProxy(glb_Proxy.Proxy, glb_Proxy.Port)
                proxy.BypassProxyOnLocal = True


                ' An unset (Nothing) user also equals String.Empty in VB's string comparison, so
                ' it takes the default-credential branch; the same holds for the domain below.
                If CString(glb_Proxy.User) = String.Empty Then

                    proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                Else
                    If CString(glb_Proxy.Domain) = String.Empty Then
                        proxy.Credentials = New System.Net.NetworkCredential(glb_Proxy.User, glb_Proxy.Password)
                    Else
                        proxy.Credentials = New System.Net.NetworkCredential(glb_Proxy.User, glb_Proxy.Password, glb_Proxy.Domain)
                    End If
                End If

                Service_obj.Proxy = proxy
            End If

        End If

        Return Service_obj
    End Function

#Region " NonQuery functions "

    ' ************************************************************************************************
    ' Description: SQL-Nonquery-Statement ausführen
    ' 
    ' Parameters:	conn        
    '              SQL         Das SQL-Statement
    '              MsgStr      das Kontext-Textstring
    '              
    ' Returns:	    Status-Flag
    '
    ' Remarks:      
    '
    ' Created:	    18.08.2006
    ' 
    ' ************************************************************************************************
    Public Shared Function Table_ExecuteNonQuery(ByRef conn As Type_Conn, ByVal SQL As String, Optional ByVal MsgStr As String = "") As Integer
        ' Runs a statement that returns no rows and gives back ERR_SUCCESS or ERRCODE.DB_EXECUTE.
        ' The affected-row count is discarded, so an UPDATE or DELETE matching no rows still
        ' reports success. For a remote SQL Server conn the service's return value is passed back
        ' as is. On an exception, the context and SQL are logged through CallErrHandler and the
        ' protocol, and the message is kept in conn.ErrorMessage.
        Dim cmd As OleDbCommand
        Dim cmdSQL As SqlCommand
        conn.ErrorMessage = ""
        SetDim(conn.SQLString)
        conn.SQLString(conn.SQLString.GetUpperBound(0)) = SQL
        Try
            Select Case conn.DBType
                Case DB_SQLSERVER
                    If conn.LocalHost = True Then
                        cmdSQL = New SqlCommand(SQL, conn.connSQL)
                        cmdSQL.ExecuteNonQuery()
                        Return ERR_SUCCESS
                    Else
                        Dim Service_obj As de.sybelix.www.wsGetData
                        'Neues Web-Service-Objekt erzeugen
                        Service_obj = ws_Get()

                        Return Service_obj.WsExecuteNonQuery(conn.DBHandle, SQL, MsgStr)
                    End If

                Case DB_ACCESS

                    cmd = New OleDbCommand(SQL, conn.connAccess)
                    cmd.ExecuteNonQuery()

                    Return ERR_SUCCESS
            End Select
        Catch ex As Exception
            CallErrHandler(Err, MsgStr & "..." & SQL)
            fw_protokoll_write(ex.Message & "###" & SQL & "###" & MsgStr)
            conn.ErrorMessage = ex.Message
            Return ERRCODE.DB_EXECUTE
        End Try

        ' Reached only when DBType is neither SQL Server nor Access: nothing runs and success is
        ' reported.
        Return ERR_SUCCESS
    End Function

#End Region


    ''' <summary>
    ''' Overwrites the connection string of an existing config entry csName with pfad, so pfad must
    ''' be a complete connection string, not only a path. The file is saved in Minimal mode, which
    ''' writes changed values only, and the section is refreshed so ConfigurationManager readers see
    ''' the new value. A name without an entry makes csSection Nothing and the assignment throws; no
    ''' entry is created.
    ''' </summary>
    Public Shared Sub SaveConnStrToConfig(ByVal csName As String, ByVal pfad As String)

        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)

        Dim csSection As ConnectionStringSettings = config.ConnectionStrings.ConnectionStrings(csName)

        csSection.ConnectionString = pfad

        config.Save(ConfigurationSaveMode.Minimal)
        ConfigurationManager.RefreshSection("connectionStrings")

    End Sub

    ''' <summary>
    ''' Saves a failed statement and its message in the table ASP_ErrorMsg, with company number,
    ''' user identifier and the current time. DB_Open with LocalHost False opens nothing; it sets
    ''' the SQL Server type and SendErrorMessageToServer False. The insert therefore goes through
    ''' the service, and a failing insert here does not call Error_Send again. std stays unset
    ''' because SetAutoFields is False.
    ''' </summary>
    Shared Sub Error_Send(ByVal SQL As String, ByVal Msg As String)
        Dim Conn As Type_Conn
        Dim fl() As Type_FldVal
        Dim std As Type_DBStandardValues

        Conn = New Type_Conn
        Using DB_Open(DB_HDL_DATA, False, Conn)

            fl = Nothing
            TypeFldVal_Set(fl, W(DBF_FIRMENNUMMER), CString(glb_Par.Firmen_Nummer).Trim)
            TypeFldVal_Set(fl, "Username", CString(glb_Par.UserKennung).Trim)
            TypeFldVal_Set(fl, "SQL", SQL)
            TypeFldVal_Set(fl, "Message", Msg)
            TypeFldVal_Set(fl, W(DBF_ZEIT_ANGELEGT), Now)
            ' ASP_ErrorMsg is passed as a name, which Table_NameFromHandle returns unchanged.
            ' SetAutoID False with no ID entry makes the insert return 0 on success.
            Table_RecInsert(Conn, "ASP_ErrorMsg", fl, False, False, std)

        End Using

    End Sub


#Region " Insert and open functions "

    ' ************************************************************************************************
    ' Description: Datensatz einfügen 
    ' 
    ' Parameters:	conn           Connection-Type  
    '              TblDef         Table-Handle oder Tablename
    '              fl             Feldnamen und Werte, welche Eingefügt werden
    '              SetAutoID      True = Autoid setzen / False = Default (Bezeichner ID) 
    '              SetAutoFields  True = Werte (User, Password, Clientnr ...) automatisch füllen / FALSE 
    '              AutoValues     Wert der automatisch gefüllt wird 
    ' Returns:	    Fehlercode der Funktion
    '
    ' Remarks:      Config, Table, FIELD  und CTL haben eigene Insert-Functions, da eheblich weniger Felder 
    '               an die Function übergeben werden.
    '
    ' Created:	    18.08.2006
    ' 
    ' ************************************************************************************************
    Public Shared Function Table_RecInsert(ByRef Conn As Type_Conn, ByVal TblDef As Object, ByRef fl As Type_FldVal(), _
                                           Optional ByVal SetAutoID As Boolean = True, Optional ByVal SetAutoFields As Boolean = False, Optional ByVal AutoValues As Type_DBStandardValues = Nothing) As Object
        ' Builds and runs INSERT INTO for fl and returns the record ID on success or the negated
        ' error code on failure; ERRCODE.DB_EXECUTE from Table_ExecuteNonQuery comes back as its
        ' negative. With SetAutoID, the ID entry is filled by Field_SetNextRecID (MAX+1 or a
        ' time-based text ID). Without it, the value of the first entry named like W(DBF_ID),
        ' compared ignoring case, is returned, or 0 if there is none.
        Dim Success As Boolean = True
        Dim id As Object
        Dim ok As Long
        Dim StrSQL As String

        id = 0

        If SetAutoID Then
            id = Field_SetNextRecID(Conn, TblDef, fl)
        Else
            For i As Integer = 0 To fl.Length - 1
                If fl(i).Name.ToUpper = W(DBF_ID).ToUpper Then
                    id = fl(i).Value
                    Exit For
                End If
            Next
        End If

        ' TypeFldVal_SetStandard appends the audit and tenant entries to fl. Because fl is ByRef,
        ' the caller's array grows, and calling again with the same array adds them a second time.
        If SetAutoFields Then TypeFldVal_SetStandard(fl, Conn, TblDef, AutoValues)

        ' Insert-String
        StrSQL = "INSERT INTO " & Table_NameFromHandle(TblDef) & SQL_MakeInsertString(Conn, TblDef, fl)
        ok = Table_ExecuteNonQuery(Conn, StrSQL, "Table_RecInsert")
        ' Conn.ErrorCode keeps the raw result of the statement, while the return value is negated
        ' on failure.
        Conn.ErrorCode = ok

        If ok = ERR_SUCCESS Then
            Return id
        Else
            ' Only connections with SendErrorMessageToServer report to the server. At this point
            ' Conn.ErrorMessage still holds the provider's text from Table_ExecuteNonQuery; the
            ' next lines replace it with a generic message that contains the SQL.
            If Conn.SendErrorMessageToServer Then Error_Send(StrSQL, Conn.ErrorMessage)

            fw_protokoll_write("Nach Insert:" & ok.ToString & "..." & StrSQL)
            Conn.ErrorMessage = "Fehler beim Einfügen (" & StrSQL & ")"
            Return -ok
        End If
    End Function

    ''' <summary>
    ''' Opens through the (DBHandle, conn) overload and then marks conn non-local, so SQL Server
    ''' statements on it are forwarded to the service even though a connection was opened.
    ''' </summary>
    Public Function DB_OpenServer(ByVal DBHandle As Integer, ByRef conn As Type_Conn) As Integer
        Dim result As Integer

        result = DB_Open(DBHandle, conn)
        conn.LocalHost = False
        Return result
    End Function

    ' ************************************************************************************************
    ' Description:
    ' =================================================================================================
    ' 30.07.2013    init
    ' ************************************************************************************************
    Public Shared Function DB_Open(ByRef conn As Type_Conn, ByVal ConnStr As String, ByVal dbTyp As DB_TYP, ByVal LocalHost As Boolean) As DbConnection
        ' Opens from an explicit connection string and returns the connection for a Using block,
        ' or Nothing on failure with the message in conn.ErrorMessage. conn.DBType receives the
        ' DB_TYP value as given, and DBHandle -1 marks a connection that belongs to no configured
        ' handle. Unlike DB_Open(ConnStr, DBTyp, conn), it neither stores connStr nor calls
        ' DB_OpenListIncr.
        conn.SQLString = Nothing
        conn.SendErrorMessageToServer = False
        conn.DBIsOpen = False

        Try
            Select Case dbTyp
                Case DB_TYP.ACCESS
                    Dim connObj As OleDbConnection

                    connObj = New OleDbConnection(ConnStr)
                    connObj.Open()
                    conn.DBIsOpen = True
                    conn.connAccess = connObj
                    conn.DBType = dbTyp
                    conn.DBHandle = -1
                    conn.LocalHost = LocalHost
                    Return conn.connAccess

                Case DB_TYP.SQLEXPRESS
                    Dim connObj As SqlConnection

                    connObj = New SqlConnection(ConnStr)
                    connObj.Open()
                    conn.DBIsOpen = True
                    conn.connSQL = connObj
                    conn.DBType = dbTyp
                    conn.DBHandle = -1
                    conn.LocalHost = LocalHost
                    Return conn.connSQL

            End Select

        Catch ex As Exception
            conn.ErrorMessage = ex.Message
        End Try

        Return Nothing
    End Function


    ' ************************************************************************************************
    ' Description: Ein Data-Objekt öffnen
    ' 
    ' Parameters:	db-handle     handle of the database  
    '              conn          database struct of the connection, which will be opened
    ' Returns:	    das erzeugte Connection-Struct
    '
    ' Remarks:      
    '               Data_Open MUSS sofort mit Data_Open(conn) geschlossen werden (FIFO-handling)
    '
    ' Created:	    02.08.2006
    '               29.10.2007  server kz - wert 
    ' ************************************************************************************************
    Public Shared Function DB_Open(ByVal DBHandle As Integer, ByVal LocalHost As Boolean, ByRef conn As Type_Conn) As DbConnection
        ' Main overload used with Using. With LocalHost it maps the handle to a config entry,
        ' aliases 100000000, 100000004 and 100000002 included. It then opens an SqlConnection or
        ' OleDbConnection and returns it. An empty connection string, or a provider name other
        ' than the two exact spellings, returns Nothing. Without LocalHost it opens nothing and
        ' only sets the SQL Server type and the handle, so the execute helpers forward statements
        ' to the service. Exceptions from Open are not caught here.
        conn.SQLString = Nothing
        conn.DBIsOpen = False

        If LocalHost Then

            Dim strDBPath As String = ""
            Dim dbhdlName As Integer
            Dim providerName As String = String.Empty

            Select Case DBHandle
                Case DB_HDL_OBJECTS, 100000000
                    strDBPath = GetConnStr(DB_HDL_OBJECTS)
                    dbhdlName = DB_HDL_OBJECTS
                Case DB_HDL_COMPLIANCE, 100000004
                    strDBPath = GetConnStr(DB_HDL_COMPLIANCE)
                    dbhdlName = DB_HDL_COMPLIANCE
                Case DB_HDL_DATA, 100000002
                    strDBPath = GetConnStr(DB_HDL_DATA)
                    dbhdlName = DB_HDL_DATA
                ' DATASQL reads its own entry but records DB_HDL_DATA as the handle, so service
                ' calls and later handle checks treat it as the DATA database.
                Case DB_HDL_DATASQL
                    strDBPath = GetConnStr(DB_HDL_DATASQL)
                    dbhdlName = DB_HDL_DATA
                Case Else
                    dbhdlName = DBHandle
                    strDBPath = GetConnStr(DBHandle)
            End Select

            If (strDBPath = "") Then Return Nothing

            providerName = GetProviderName(DBHandle)

            Dim connSQL As SqlConnection
            Dim connAccess As OleDbConnection

            Select Case providerName
                Case "System.Data.SqlClient"
                    connSQL = New SqlConnection(strDBPath)
                    connSQL.Open()

                    conn.DBIsOpen = True
                    conn.connSQL = connSQL
                    conn.DBType = DB_SQLSERVER
                    conn.DBHandle = dbhdlName
                    conn.LocalHost = LocalHost

                    Return conn.connSQL

                Case "System.Data.OleDb"
                    connAccess = New OleDbConnection(strDBPath)
                    connAccess.Open()
                    conn.DBIsOpen = True
                    conn.connAccess = connAccess
                    conn.DBType = DB_ACCESS
                    conn.DBHandle = dbhdlName
                    conn.LocalHost = LocalHost

                    Return conn.connAccess
            End Select

            Return Nothing
        End If

        conn.DBType = DB_SQLSERVER
        conn.LocalHost = False
        conn.DBHandle = DBHandle
        conn.SendErrorMessageToServer = False

        Return Nothing

    End Function

    Public Shared Function DB_Open(ByVal DBHandle As Integer, ByRef conn As Type_Conn) As Integer
        Dim strDBPath, strProviderName As String

        conn.SQLString = Nothing
        conn.DBIsOpen = False

        strDBPath = ""
        conn.SendErrorMessageToServer = False
        conn.LocalHost = True

        Dim dbTyp As Integer

        Select Case DBHandle
            Case DB_HDL_ADMIN
                dbTyp = DB_HDL_ADMIN
            Case DB_HDL_OBJECTS, 100000000
                dbTyp = DB_HDL_OBJECTS
            Case DB_HDL_DATA, 100000002
                dbTyp = DB_HDL_DATA
            Case DB_HDL_COMPLIANCE, 100000004
                dbTyp = DB_HDL_COMPLIANCE
        End Select

        strDBPath = GetConnStr(dbTyp)
        strProviderName = GetProviderName(dbTyp)

        If (strDBPath = "") Then
            Return ERRCODE.DB_NOTFOUND
        End If

        Dim newConnection As SqlConnection
        Dim newConnectionAccess As OleDbConnection

        Select Case strProviderName.ToLower
            Case "system.data.sqlclient"

                newConnection = New SqlConnection(strDBPath)
                newConnection.Open()

                conn.connSQL = newConnection
                conn.DBType = DB_SQLSERVER

            Case "system.data.oledb"

                newConnectionAccess = New OleDbConnection(strDBPath)
                newConnectionAccess.Open()
                conn.connAccess = newConnectionAccess
                conn.DBType = DB_ACCESS

        End Select

        ' Einklinken in Open-Kette
        DB_OpenListIncr(conn)

        conn.DBIsOpen = True
        conn.DBHandle = dbTyp      ' Instanz, mit der dieses Verzeichnis geöffnet wurde
        conn.connStr = strDBPath
        Return ERR_SUCCESS
    End Function

    ' ************************************************************************************************
    ' Description: Ein Access-Datenverzeichnis öffnen
    ' 
    ' Parameters:	ConnStr       Connection zur Datenbank
    '              conn          database struct of the connection, which will be opened
    ' Returns:	    das erzeugte Connection-Struct
    '
    ' Remarks:      
    '
    '
    ' Created:	    26.02.2007
    ' ************************************************************************************************
    Public Shared Function DB_Open(ByVal ConnStr As String, ByVal DBTyp As DB_TYP, ByRef conn As Type_Conn) As Integer
        Try
            conn.SQLString = Nothing
            conn.DBIsOpen = False
            conn.SendErrorMessageToServer = False

            Select Case DBTyp
                Case DB_TYP.SQLEXPRESS
                    Dim connObj As SqlConnection

                    connObj = New SqlConnection(ConnStr)
                    connObj.Open()

                    conn.DBIsOpen = True
                    conn.connSQL = connObj
                    conn.DBType = DB_SQLSERVER
                    conn.connStr = ConnStr

                Case DB_TYP.ACCESS

                    Dim connObj As OleDbConnection

                    connObj = New OleDbConnection(ConnStr)
                    connObj.Open()

                    conn.DBIsOpen = True
                    conn.connAccess = connObj
                    conn.DBType = DB_ACCESS
                    conn.connStr = ConnStr

            End Select

            ' Einklinken in Open-Kette
            DB_OpenListIncr(conn)
            Return ERR_SUCCESS
        Catch ex As Exception
            Return 4001
        End Try
    End Function

#End Region

#Region " Export helper functions "


    ' ************************************************************************************************
    ' Description:  generates a table with fields 
    '
    ' Parameters:	
    ' Returns:	    
    '
    ' Remarks:      
    '
    ' Created:	    09.02.2008
    ' 
    ' ************************************************************************************************
    Shared Function Data_MakeDetailTable() As DataTable
        Dim dt As DataTable

        dt = New DataTable
        dt.Columns.Add("Feldname")
        dt.Columns.Add("Text")
        dt.Columns.Add("RTFText")
        dt.Columns.Add("Format")
        dt.Columns.Add("RessCode")
        dt.Columns.Add("Datentyp")
        dt.Columns.Add(W(DBF_CTR))

        Return dt
    End Function

#End Region


#Region " Make more Select statements... "
    ' ************************************************************************************************
    ' Description:  Textrecherche
    '               
    ' Parameters:	TblHandleHeader     ..
    '               TblHandleDetails    ..
    '               SatzTypen()         Array mit den einzulesenden Satztypen
    '               SuchBed()           The searching parameters
    ' Returns:	    Array mit den IDs
    '
    ' Remarks:      Dürfte nur auf dem Server laufen
    '
    '
    ' Created:	    05.02.2008
    ' ************************************************************************************************

#End Region

    Shared Function Data_TextRecherche( _
                                ByVal TblHandleHeader As Integer, _
                                ByVal TblHandleDetails As Integer, _
                                ByVal SatzTypen() As Integer, _
                                ByVal SuchBed() As Type_FldVal _
                                 ) As Integer()

        Dim Result() As Integer = Nothing

        Dim Keys() As Integer = {TblHandleHeader, TblHandleDetails}

        Dim vanderfelder() As Integer = {2006, 2006}
        Dim Vergleich(0) As Type_FldVal

        Return Result


    End Function

    ' ************************************************************************************************
    ' Description: Daten für die Master-Tabelle einfügen
    ' 
    ' Parameters:	conn
    '               TblHandleHeader     Tablename oder handle der Hauptdatentabelle
    '               MaskenName          Formularname
    '               DokumentTyp         Texttyp: e-Mail, Word..
    '               Dokumentname        Caption 
    '               Bezugsnummer        bezugsnummer für die spätere suche
    '               FormatVorlage       Speicherort der Originalvorlage
    '               FremdID             ID aus der Fremddatenbank
    '               AutoVals            automatische Werte
    '               ID
    '               IDType              ID or TextID
    ' Returns:	    ID des erzeugten Datensätze
    '
    ' Remarks:      
    '
    ' Created:	    06.03.2008
    '               11.01.2010  AutoVals hinzu
    ' ************************************************************************************************
    Shared Function Data_AddHeaderDokument(ByVal conn As Type_Conn, ByVal TblHandleHeader As Integer, _
                                           ByVal MaskenName As String, ByVal DokumentTyp As Long, _
                                           ByVal DokumentName As String, ByVal Bezugsnummer1 As String, _
                                           ByVal Bezugsnummer2 As String, ByVal FormatVorlage As String, _
                                           ByVal FremdID As String, ByVal AutoVals As Type_DBStandardValues, _
                                           ByVal ID As Object, ByVal IDType As IDS) As Object
        Dim fle() As Type_FldVal = Nothing

        TypeFldVal_Set(fle, W(DBF_USERNAME_GEAENDERT), String.Empty, W(7000))
        TypeFldVal_Set(fle, W(DBF_MASKENNAME), String_Cut(MaskenName, 60), W(7000))
        TypeFldVal_Set(fle, W(DBF_SATZNAME), String_Cut(DokumentName, 60), W(7000))
        TypeFldVal_Set(fle, W(DBF_BEZUGSNUMMER1), String_Cut(Bezugsnummer1, 60), W(7000))
        TypeFldVal_Set(fle, W(DBF_BEZUGSNUMMER2), String_Cut(Bezugsnummer2, 60), W(7000))
        TypeFldVal_Set(fle, W(DBF_FREMDID), FremdID, W(7000))
        TypeFldVal_Set(fle, W(DBF_ID), ID, ID_GetType(CStr(IDType)))
        TypeFldVal_Set(fle, W(DBF_SATZTYP), DokumentTyp, W(7001))
        TypeFldVal_Set(fle, W(DBF_FORMATVORLAGE), FormatVorlage, W(7000))

        ' record einfügen
        Return Table_RecInsert(conn, TblHandleHeader, fle, True, True, AutoVals)

    End Function

    Public Shared Function Data_ChangeHeaderDokument(ByVal conn As Type_Conn, ByVal TblHandleHeader As Integer, _
                                                     ByVal ID As String, ByVal FremdID As String, _
                                                     ByVal SatzName As String, ByVal Bezugsnummer1 As String, _
                                                     ByVal Bezugsnummer2 As String, ByVal VorlagenName As String) As Integer
        Dim vals() As Type_FldVal = Nothing
        Dim wh() As Type_FldVal = Nothing

        TypeFldVal_Set(wh, W(DBF_ID), ID)

        If Not SatzName Is Nothing Then TypeFldVal_Set(vals, W(DBF_SATZNAME), SatzName, W(7000))
        If Not Bezugsnummer1 Is Nothing Then TypeFldVal_Set(vals, W(DBF_BEZUGSNUMMER1), String_Cut(Bezugsnummer1, 60), W(7000))
        If Not Bezugsnummer2 Is Nothing Then TypeFldVal_Set(vals, W(DBF_BEZUGSNUMMER2), String_Cut(Bezugsnummer2, 60), W(7000))
        If Not FremdID Is Nothing Then TypeFldVal_Set(vals, W(DBF_FREMDID), FremdID, W(7000))
        If Not VorlagenName Is Nothing Then TypeFldVal_Set(vals, W(DBF_FORMATVORLAGE), VorlagenName, W(7000))

        Return Table_RecUpdate(conn, TblHandleHeader, vals, wh)

    End Function

    ' ************************************************************************************************
    ' Description: Update a document entity.
    ' 
    ' Parameters:	fieldName       The field to update
    '              val             The new value
    '              id              Selects the entity
    '
    ' Returns:	    NIL
    '
    ' Remarks:      
    '
    ' Created:	    21.04.2010 
    ' ************************************************************************************************
    Public Shared Sub Data_ChangeHeaderDokument(ByVal FieldName As String, _
                                                ByVal Val As String, _
                                                ByVal ID As String)

        ' empty Searchtracking-string is NOT allowed!
        If Val.Trim = "" And FieldName = W(DBF_SATZNAME) Then Exit Sub

        Dim conn As New Type_Conn

        Using DB_Open(DB_HDL_DATA, True, conn)
            OEM_SetDBValue(conn, TBL.DOCUMENT, ID, FieldName, Val, "")
        End Using

    End Sub

    ' ************************************************************************************************
    ' Description: Daten den Details-Tabelle einfügen
    ' 
    ' Parameters:	conn
    '               TblHandleDetails    Tablename oder handle des Detailtabelle 
    '               MainID              ID des Hauptdateneintrags zu dem die Details kommen
    '               MainIdType          TypeId or TextId
    '               FeldName            Feldname
    '               FeldInhalt          Text welcher Gespeichert werden soll
    '               FeldInhaltRTF       der selbe Inhalt nur im RTF format
    ' Returns:	    
    '
    ' Remarks:      Layout FeldInhaltRTF noch unklar
    '                .. Text oder Variable-Namen; derzeit nur Text werte
    '               
    '
    ' Created:	    06.03.2008
    ' ************************************************************************************************
    Shared Function Data_AddDetailDokument(ByVal conn As Type_Conn, ByVal TblHandleDetails As Integer, _
                                           ByVal MainID As Object, ByVal MainIDType As IDS, _
                                           ByVal FeldName As String, ByVal FeldInhalt As String, _
                                           ByVal FeldInhaltRTF As String) As Integer
        Dim id As Object = Nothing
        Dim fle() As Type_FldVal = Nothing

        TypeFldVal_Set(fle, W(2078), MainID, ID_GetType(CStr(MainIDType)))
        TypeFldVal_Set(fle, W(DBF_PARENTID), MainID, ID_GetType(CStr(MainIDType)))
        TypeFldVal_Set(fle, W(DBF_FELDNAME), FeldName, W(7000))

        TypeFldVal_Set(fle, W(2059), Nothing, W(7000))
        TypeFldVal_Set(fle, W(2043), Nothing, W(7001))
        TypeFldVal_Set(fle, W(DBF_CTR), 0, W(7001))
        TypeFldVal_Set(fle, W(DBF_ID), Nothing, W(7001))

        Dim dframeneu As Type_DBStandardValues

        If FeldInhalt.Trim <> "" Then
            fle(3).Value = FeldInhalt
            fle(4).Value = 0
            id = Table_RecInsert(conn, TblHandleDetails, fle, True, False, dframeneu)                     ' ID - Handler = Dimension
            If TypeOf id Is String Then
            ElseIf CLong(id) < 0 Then
                Return ERRCODE.DB_SAVE
            End If
        End If

        If FeldInhaltRTF.Trim <> "" Then
            fle(3).Value = FeldInhaltRTF
            fle(4).Value = 1
            id = Table_RecInsert(conn, TblHandleDetails, fle, True, False, dframeneu)                     ' ID - Handler = Dimension
            If TypeOf id Is String Then
            ElseIf CLong(id) < 0 Then
                Return ERRCODE.DB_SAVE
            End If
        End If

        Return ERR_SUCCESS


    End Function

    Shared Function Table_GetFields(ByVal conn As Type_Conn, ByVal Tbl As Object, ByRef IDFieldExists As Boolean) As DataTable
        Dim dt As DataTable
        Dim fl() As Type_FldVal = Nothing
        Dim dt2 As DataTable
        Dim name As String
        Dim tp, typ As String
        Dim Ctr As Integer

        dt2 = New DataTable
        dt = Nothing
        IDFieldExists = False


        dt2.Columns.Add("Feldname")
        dt2.Columns.Add("Feldtyp")

        TypeFldVal_Set(fl, W(DBF_ID), 100, W(7001))

        If TypeOf Tbl Is Integer Then
            dt = Table_Select(conn, CInt(Tbl), False, Nothing, Nothing, Nothing, Nothing)
        ElseIf TypeOf Tbl Is String Then
            dt = Table_Select(conn, CStr(Tbl), False, Nothing, Nothing, Nothing, Nothing)
        Else
            DB_Close(conn)
            Return Nothing
        End If

        If Not dt Is Nothing Then
            For Ctr = 0 To dt.Columns.Count - 1
                name = dt.Columns(Ctr).ColumnName
                tp = dt.Columns(Ctr).DataType.ToString
                typ = ""

                Select Case tp
                    Case "System.Int16"
                        typ = "INTEGER"
                        If name.ToUpper = W(DBF_ID).ToUpper Then IDFieldExists = True
                    Case "System.Int32"
                        typ = "DOUBLE"
                        If name.ToUpper = W(DBF_ID).ToUpper Then IDFieldExists = True
                    Case "System.DateTime"
                        typ = "DATETIME"
                    Case "System.String"
                        typ = "TEXT"
                    Case Else
                        typ = "TEXT"
                End Select
                dt2.Rows.Add(name, typ)
            Next
        End If

        DB_Close(conn)

        Return dt2

    End Function

#Region " Database functions..^. "

    ' ************************************************************************************************
    ' Description:  Result-Table der Tabellen der DB 
    '
    ' Parameters:	
    ' Returns:	    
    '
    ' Remarks:      
    '
    ' Created:	    14.09.2007
    ' 
    ' ************************************************************************************************
    Public Shared Function DB_GetTables(ByVal DBPath As String, ByVal DBTyp As DB_TYP, ByRef conn As Type_Conn) As DataTable
        Dim dt2, st As DataTable
        Dim Rowidx As Integer

        If DB_Open(DBPath, DBTyp, conn) <> ERR_SUCCESS Then Return Nothing

        If DBTyp = DB_TYP.ACCESS Then
            st = conn.connAccess.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, _
                                                  New Object() {Nothing, Nothing, Nothing, "TABLE"})
        Else
            st = conn.connSQL.GetSchema("Tables", New String() {Nothing, Nothing, Nothing, "BASE TABLE"})
        End If


        dt2 = New DataTable
        dt2.Columns.Add(W(DBF_TBL))
        For Rowidx = 0 To st.Rows.Count - 1
            dt2.Rows.Add(st.Rows(Rowidx)("TABLE_NAME").ToString)
        Next

        Return dt2

    End Function

    ' ************************************************************************************************
    ' Description: Returnt eine Liste mit den Feldnamen
    ' 
    ' Parameters:	KeyVerweis
    '               FeldName
    ' Returns:	    Namen
    '
    ' Remarks:      Muster: <   Punkt1,PrimaryKeys; Punkt 2; a1,Word1; a2, word2; a1,word3
    '
    ' Created:	    04.08.2006
    ' ************************************************************************************************
    Public Shared Sub Keys_GetFieldNames(ByVal KeyVerweis As String, ByVal FeldName As String, ByRef keys() As Type_KeyDef)
        If KeyVerweis = "" Then Exit Sub

        Dim idxset As Integer
        Dim idxfld As Integer
        Dim ItemStr() As String
        Dim feldstr() As Char
        Dim ItemCtr As Integer
        Dim SetName As String
        Dim ii As Object

        ItemStr = KeyVerweis.Split(","c)
        For ItemCtr = 0 To ItemStr.Length - 1
            ii = ItemStr(ItemCtr)
            If IsNumeric(ii) Then
                idxset = 0
                idxfld = CInteger(ii)
                SetName = "PRIMARY"
            Else
                feldstr = CString(ii).Substring(0, 1).ToCharArray
                idxset = Asc(feldstr(0)) - 97 + 1
                idxfld = CInteger(CString(ii).Substring(1, 1))
                SetName = "SECONDARY" & idxset.ToString
            End If

            If keys Is Nothing Then
                ReDim keys(idxset)
            ElseIf idxset > keys.Length - 1 Then
                ReDim Preserve keys(idxset)
            End If

            If keys(idxset).fl Is Nothing Then
                ReDim keys(idxset).fl(0)
            End If

            If idxfld > keys(idxset).fl.Length - 1 Then
                ReDim Preserve keys(idxset).fl(idxfld)
            End If

            keys(idxset).fl(idxfld) = FeldName              ' Feldname einsetzen
            keys(idxset).Name = SetName                     ' Schlüsselsatzname

        Next

    End Sub


#Region " Data Definition "
#Region " MAKE Data-DEFINITION... "

    ' ************************************************************************************************
    ' Description: MS-Access-Tabelle erzeugen
    ' 
    ' Parameters:	dbHandle        Das Handle für das Verzeichnis
    '              ParTblName      Name der Vatertabelle, für die Maskengenerierung
    '              TblName         Name der Tabelle, von der die Schlüsseldefinitionen mitgeteilt werden in der Maske
    '              FieldDefs       die Felddefinitionen, wie sie in der Maske stehen
    '              HauptTabelle    Wenn false, dann kein Feld für Eltern-Teil
    '
    '           
    ' Returns:	    Rückgabewert gemäss der Konstanten
    '
    ' Remarks:      
    '
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function Data_MakeTable_alt(ByVal DBHandle As Integer, ByVal ParTblName As String, ByVal TblName As String, ByVal FieldDefs As ArrayList, ByVal HauptTabelle As Boolean) As Integer
        ' Rückgabewert
        Dim ok As Integer
        Dim conn As Type_Conn
        Dim keys() As Type_KeyDef = Nothing   'Primary Keys und Secundary Keys
        Dim fls() As Integer
        Dim flUse() As Type_FldVal
        Dim ctr As Integer
        Dim fl() As Type_FldVal = Nothing
        Dim ItemVals() As String
        Dim FldInf As DataRow
        Dim ft As String
        Dim kv As String
        Dim ctr1 As Integer
        Dim flCnt As Integer
        Dim StrCreate() As String
        Dim IndexName As String

        ReDim fls(0)
        ReDim StrCreate(0)

        ok = 0
        IndexName = ""
        conn = New Type_Conn

        If DB_Open(DBHandle, conn) <> ERR_SUCCESS Then
            Return ERRCODE.DB_OPEN
        End If

        If Table_Exists(conn, TblName) Then
            Return ERRCODE.DB_TBLEXISTS
        End If

        ' Feldliste durch gehen und definieren; Ausserdem füllen der Schlüsseldefinitionen
        For ctr = 0 To FieldDefs.Count - 1
            FldInf = CType(FieldDefs(ctr), DataRow)

            ItemVals = (FldInf("Feldtyp").ToString).Split("("c)
            ft = ItemVals(0)
            Select Case ItemVals(0).ToUpper
                Case "TEXT", "STEXT", "MTEXT"
                    ft = "TEXT(" & ItemVals(1)
            End Select

            TypeFldVal_Set(fl, FldInf("Feldname").ToString, "", ft)

            ' Schlüsselzugehörigkeit ermitteln....
            kv = CString(FldInf("KeyVerweise").ToString).Trim
            Keys_GetFieldNames(kv, CString(FldInf("Feldname")), keys)    ' Referenz füllen
        Next

        If HauptTabelle = False Then
            TypeFldVal_Set(fl, W(DBF_PARENTID), "", TYP_LONG, "", "", ParTblName & "(" & W(DBF_ID) & ")")
            TypeFldVal_Set(fl, W(DBF_CTR), "", TYP_LONG)
        End If

        TypeFldVal_Set(fl, W(DBF_ID), "", TYP_LONG)
        StrCreate(0) = "CREATE TABLE " & TblName & "(" & SQL_MakeFieldList(conn, TBL.NOTBL, fl)

        If HauptTabelle AndAlso Not keys Is Nothing Then            ' Definieren der Inhalte der Index-Felder
            For ctr = 0 To keys.GetUpperBound(0)
                If Not keys(ctr).fl Is Nothing Then
                    ' Mapping auf Typ-Feld
                    flCnt = keys(ctr).fl.GetUpperBound(0)
                    ReDim flUse(flCnt)
                    For ctr1 = 0 To flCnt
                        flUse(ctr1).Name = keys(ctr).fl(ctr1)
                        flUse(ctr1).Typ = ""
                    Next
                    If ctr = 0 Then
                        StrCreate(0) &= ", PRIMARY KEY(" & SQL_MakeFieldList(conn, TBL.NOTBL, flUse) & ")" ' Primary Key
                    Else
                        ok += 1
                        ReDim Preserve StrCreate(ok)
                        ReDim Preserve fls(ok)
                        StrCreate(ok) = "CREATE INDEX " & keys(ctr).Name & " ON " & TblName & " (" & SQL_MakeFieldList(conn, TBL.NOTBL, flUse) & ")"
                        fls(ok) = ERRCODE.DB_CREATEINDEX
                    End If
                End If
            Next
        End If

        ' Secundary Key...
        ok += 1
        ReDim Preserve StrCreate(ok)
        ReDim Preserve fls(ok)
        StrCreate(ok) = "CREATE UNIQUE INDEX SECONDARYKEY_ID ON " & TblName & " (" & W(DBF_ID) & ")"
        fls(ok) = ERRCODE.DB_CREATEINDEX

        StrCreate(0) &= ")"
        fls(0) = ERRCODE.DB_CREATETABLE


        ' SQL-Kommandos ausführen
        Return DB_ExecuteSQLCommands(conn, StrCreate, fls)

    End Function

    ' ************************************************************************************************
    ' Description: Kopie einer Tabellen-Struktur-Defintion, wird im Pad empfangen (usually with 
    '              array for the comdtl)
    '
    ' Parameters:	DBHandle   # Handle des Verzeichnisses
    '              ID         # ID
    '              Tables     # Tabellendefinitionen
    '
    ' Returns:	    
    '
    ' Remarks:      
    '
    '
    ' Created:	    30.07.2003
    ' ************************************************************************************************
    Public Shared Function Data_MakeTables_alt(ByVal DBHandle As Integer, ByVal ID As Long, ByVal Tables() As Type_TblDef) As Integer
        If Not Tables Is Nothing Then
            For i As Integer = 0 To Tables.Length - 1
                Data_MakeTable_alt(DBHandle, Tables(i).ParentTableName, Tables(i).TableName, Tables(i).Definition, i = 0)
            Next
        End If
    End Function

    ' ************************************************************************************************
    ' Description: Alte Dokumentationsdaten auf den neuen Standart umarbeiten 
    ' 
    ' Parameters:	
    ' Returns:	    
    '
    ' Remarks:    Function wird nicht mehr benötigt!! , da die Connector.dll (ADO)
    '             nicht mehr verfügbar ist.
    '
    '
    ' Created:	    01.03.2007
    ' 
    ' ************************************************************************************************
    Public Shared Function Data_AddDoc50(ByVal DokPath As String) As Boolean
        Dim ConnDest, ConnObj As Type_Conn
        Dim sd As DataTable = Nothing
        Dim sdDetail As DataTable = Nothing
        Dim ColName, ColValue As String
        Dim HdrFlds(8), DetailFlds(5) As Type_FldVal
        Dim ID As Object
        Dim UserOld As String

        Dim Sql_Doc As String = "SELECT * FROM Dokument"

        UserOld = glb_Par.User

        'Connection auf Data für Daten einfügen-------------------------------
        ConnDest = New Type_Conn
        If DB_Open(DB_HDL_DATA, ConnDest) <> ERR_SUCCESS Then
            Return False
        End If

        'Connection auf das Source-Doc
        ConnObj = New Type_Conn
        If DB_Open(CInt(DokPath), ConnObj) <> ERR_SUCCESS Then
            Return False
        End If

        HdrFlds(0).Name = "User_Angelegt"
        HdrFlds(1).Name = "Zeit_Angelegt"
        HdrFlds(2).Name = "User_Geaendert"
        HdrFlds(3).Name = "Zeit_Geaendert"
        HdrFlds(4).Name = "Maskenname"
        HdrFlds(5).Name = "Satzname"
        HdrFlds(6).Name = "ID"
        HdrFlds(7).Name = "Datentyp"
        HdrFlds(8).Name = "Stichwort"

        HdrFlds(1).Typ = "DATETIME"
        HdrFlds(6).Typ = W(7001)
        HdrFlds(7).Typ = W(7001)
        HdrFlds(1).Typ = "DATETIME"
        HdrFlds(3).Typ = "DATETIME"


        DetailFlds(0).Name = "ID"
        DetailFlds(1).Name = "Ctr"
        DetailFlds(2).Name = "Position"
        DetailFlds(3).Name = "Feldname"
        DetailFlds(4).Name = "Feldinhalt"
        DetailFlds(5).Name = "Typ"

        DetailFlds(4).Typ = W(7000)

        sd = Table_Select(ConnObj, Sql_Doc)

        ' Loop over Dokumente
        Dim i As Integer
        Dim Dokumentname As String
        Dim Formname As String
        Dim wh() As Type_FldVal
        Dim j As Integer

        For i = 0 To sd.Rows.Count - 1
            Formname = sd.Rows(i).Item(W(2014)).ToString
            Dokumentname = sd.Rows(i).Item(W(2015)).ToString

            ReDim wh(1)
            wh(0).Name = W(DBF_MASKENNAME)
            wh(0).Value = Formname
            wh(0).Typ = TYP_TEXT

            wh(1).Name = W(DBF_SATZNAME)
            wh(1).Value = Dokumentname
            wh(1).Typ = TYP_TEXT

            ' hier schauen, ob das dokument schon da ist
            If Table_GetRecCount(ConnDest, TBL.DOCUMENT, wh) = 0 Then
                ' Ist noch nicht da
                HdrFlds(0).Value = sd.Rows(i).Item("Angelegt")
                HdrFlds(1).Value = sd.Rows(i).Item("Wann_Angelegt")
                HdrFlds(2).Value = sd.Rows(i).Item("Angelegt")
                HdrFlds(3).Value = sd.Rows(i).Item("Wann_Angelegt")
                HdrFlds(4).Value = sd.Rows(i).Item("Formularname")
                HdrFlds(5).Value = sd.Rows(i).Item("Dokumentname")
                HdrFlds(7).Value = 0
                HdrFlds(8).Value = sd.Rows(i).Item("Stichwort")

                glb_Par.User = HdrFlds(0).Value.ToString

                ID = Table_RecInsert(ConnDest, TBL.DOCUMENT, HdrFlds, True, True, glb_Par.RecMarkDefault)
                sdDetail = Table_Select(ConnObj, "SELECT * FROM " & Formname & " WHERE Dokumentname = '" & Dokumentname.Replace("'", "''") & "'")

                If Not sdDetail Is Nothing Then
                    If sdDetail.Rows.Count = 1 Then
                        ' Felder abfüllen
                        For j = 2 To sdDetail.Columns.Count - 1

                            ColName = sdDetail.Columns(j).ColumnName
                            ColValue = sdDetail.Rows(0).Item(ColName).ToString.Trim


                            If ColValue <> "" Then
                                DetailFlds(0).Value = ID
                                DetailFlds(1).Value = 0
                                DetailFlds(2).Value = 0
                                DetailFlds(3).Value = ColName
                                DetailFlds(4).Value = ColValue
                                DetailFlds(5).Value = 0

                                glb_Par.User = HdrFlds(0).Value.ToString

                                Table_RecInsert(ConnDest, TBL.DOCUMENTDETAILS, DetailFlds, False, False, Nothing)
                                glb_Par.User = UserOld
                            End If
                        Next
                    End If
                End If

            End If

        Next
        glb_Par.User = UserOld

        Return True


    End Function

#End Region

    Shared Function IsExpression(ByVal s As String) As Boolean
        If s Is Nothing Then Return False
        Return (s.Contains("%"))
    End Function

#End Region


#Region " Data-Import Export "

    Public Shared Function DataSet_ReadXML(ByVal Path As String, ByVal Mode As System.Data.XmlReadMode) As DataSet
        Dim ds As DataSet

        ds = New DataSet
        ds.ReadXml(Path, Mode)

        Return ds

    End Function

    Shared Sub DataRec_WriteFile(ByVal sw As StreamWriter, ByVal ParID As Long, ByVal TblName As String, _
                          ByVal dt As DataTable, ByVal FieldList As DataTable, ByVal rIdx As Integer, _
                          ByVal RecDef As String, ByVal TermString As String, ByVal SepString As String)
        Dim recVals() As String
        Dim act As Boolean

        act = (ParID = -1)

        If ParID >= 0 Then
            If CLong(dt.Rows(rIdx).Item(W(DBF_PARENTID))) = ParID Then act = True
        End If


        If act Then
            recVals = DataRec_MakeExportLine(TblName, dt, FieldList, rIdx, TermString, SepString, RecDef, Nothing, True)
            If Not recVals Is Nothing Then
                For ctr As Integer = 0 To recVals.Length - 1
                    sw.WriteLine(recVals(ctr))
                Next
            End If
        End If
    End Sub

    Public Shared Function DataRec_MakeExportItem(ByVal Wert As String, ByVal Fmt As String, ByVal TermString As String, ByVal Abschneiden As Boolean) As String()
        Dim fmts() As String
        Dim ret() As String
        Dim dtWert As Date
        Dim numWert As Double
        Dim Value As String
        Dim ZeichenLen As Integer
        Dim PadChr As Char
        Dim Slen As Integer
        Dim SLenCtr As Integer

        Value = ""
        PadChr = " "c
        ret = Nothing

        ' Format erkennen / splitten auf "|"
        If Fmt = "" Then
            ReDim Preserve ret(0)
            ret(0) = TermString & Wert & TermString
            Return ret
        End If

        fmts = Fmt.Split("|"c)

        ' Falls der Wert ein Datum, oder Zahl bzw. String ist => ToString(Fmtstring)
        If IsNumeric(Wert) Then
            numWert = CDbl(Wert)
            If fmts(0) <> " " Then Value = numWert.ToString(fmts(0))
        ElseIf IsDate(Wert) Then
            dtWert = CDate(Wert)
            If fmts(0) <> " " Then Value = dtWert.ToString(fmts(0))
        Else
            Value = Wert
        End If

        ZeichenLen = CInt(fmts(1))

        If Abschneiden Then
            If Value.Length > ZeichenLen Then Value = Value.Substring(0, ZeichenLen)
            ReDim Preserve ret(0)
            ret(0) = TermString & Value & TermString
        Else
            Dim rcnt As Integer = 0
            Dim NeueZeileFlag As Boolean = False
            Dim StrEnde As Integer = 0
            Dim SpaceChr As Char

            ' auflisten, Zeile für Zeile
            Do
                SpaceChr = "x"c
                If (Value.Length <= ZeichenLen) Then
                    NeueZeileFlag = True
                    StrEnde = Value.Length
                Else
                    SpaceChr = Value.Chars(ZeichenLen)
                    If SpaceChr = " "c Then
                        StrEnde = ZeichenLen
                        NeueZeileFlag = True
                    Else
                        Dim testString As String
                        testString = Value.Substring(0, ZeichenLen)
                        NeueZeileFlag = True
                        StrEnde = ZeichenLen

                        If (testString.Contains(" ")) Then
                            Do
                                StrEnde -= 1
                            Loop Until Value.Chars(StrEnde) = " "c
                            SpaceChr = " "c
                        End If
                    End If
                End If

                If NeueZeileFlag Then
                    ReDim Preserve ret(rcnt)
                    ret(rcnt) = Value.Substring(0, StrEnde).TrimEnd()
                    If SpaceChr = " "c Then StrEnde += 1
                    Value = Value.Substring(StrEnde)
                    rcnt += 1
                End If
            Loop Until (Value.Trim = "")
        End If

        ' Alignment etc....
        For FormatierungsFlag As Integer = 0 To ret.Length - 1
            Slen = ret(FormatierungsFlag).Length + 1
            For SLenCtr = Slen To ZeichenLen
                If fmts(2).Length = 2 Then PadChr = CChar(fmts(2).Substring(1, 1))
                If fmts(2).ToUpper.StartsWith("R") Then
                    ret(FormatierungsFlag) = PadChr & ret(FormatierungsFlag)
                Else
                    ret(FormatierungsFlag) = ret(FormatierungsFlag) & PadChr
                End If
            Next
        Next
        Return ret
    End Function

    Shared Sub Table_Insert(ByVal Conn As Type_Conn, ByVal tblHandle As Long, ByVal t As DataTable)
        Dim dainsert As OleDbDataAdapter
        Dim sqlStr As String
        Dim buildSQL As OleDbCommandBuilder
        sqlStr = "SELECT * FROM " & W(tblHandle)

        dainsert = New OleDbDataAdapter(sqlStr, Conn.connAccess)
        buildSQL = New OleDbCommandBuilder(dainsert)

        dainsert.Update(t)

        dainsert.Dispose()

    End Sub

    Shared Sub Table_Insert(ByVal Conn As Type_Conn, ByVal selectString As String, ByVal t As DataTable)
        Dim dainsert As OleDbDataAdapter
        Dim buildSQL As OleDbCommandBuilder

        dainsert = New OleDbDataAdapter(selectString, Conn.connAccess)
        buildSQL = New OleDbCommandBuilder(dainsert)

        dainsert.Update(t)

        dainsert.Dispose()
        buildSQL.Dispose()
    End Sub

    ' ************************************************************************************************
    ' Description: Daten binär einfügen
    ' 
    ' Parameters:	TblDef         Tabelle 
    '               FeldName       Feld, in der Tabelle
    '               ID             ID des Vorgangs
    '               b              die Binärdaten
    ' Returns:	    
    '
    ' Remarks:      
    '
    '
    ' Created:	    11.03.2009
    ' ************************************************************************************************
    Shared Sub Table_InsertBinary(ByVal conn As Type_Conn, ByVal TblDef As Object, ByVal Feldname As String, ByVal ID As Object, ByVal b() As Byte)
        Dim cmd As SqlCommand
        Dim str As String
        Dim tbl As String
        Dim cmdOledb As OleDbCommand

        'Die zu setzenden Parameter aufbereiten...
        tbl = Table_NameFromHandle(TblDef)
        str = "update " & tbl & " set " & Feldname & " = @Data where IDVorgang_RZ=" & (CString(ID))
        Select Case conn.DBType
            Case DB_SQLSERVER
                If conn.LocalHost = True Then
                    cmd = New SqlCommand(str, conn.connSQL)
                    cmd.Parameters.Add(New SqlParameter("@Data", SqlDbType.Image)).Value = b
                    cmd.ExecuteNonQuery()
                Else
                    Dim service As de.sybelix.www.wsGetData = ws_Get()
                    service.WsUpdateByteStream(conn.DBHandle, tbl, Feldname, CStr(ID), b)
                End If
            Case DB_ACCESS
                cmdOledb = New OleDbCommand(str, conn.connAccess)
                cmdOledb.Parameters.Add(New OleDbParameter("@Data", OleDbType.Binary)).Value = b
                cmdOledb.ExecuteNonQuery()
        End Select

    End Sub

    Shared Function DataRec_MakeExportLineEDI(ByVal TblName As String, ByVal dt As DataTable, ByVal FieldList As DataTable, _
                                          ByVal dtrow As Integer, ByVal SepString As String) As String()
        Dim tbl As DataTable
        Dim fl(), fl2(), fl3() As Type_FldVal
        Dim RetVal() As String
        Dim RetWert() As String
        Dim rowCnt As Integer
        Dim EDIFactNumber As String
        Dim NameItem As String
        Dim SubItem As String
        Dim Wert As String
        Dim PosCount As Integer
        Dim NumberCount As Integer

        fl = Nothing
        fl2 = Nothing
        fl3 = Nothing

        TypeFldVal_Set(fl, W(DBF_TBL), TblName)
        TypeFldVal_Set(fl2, "EDIFACT-Nummer")
        TypeFldVal_Set(fl3, W(DBF_TBL))
        TypeFldVal_Set(fl3, W(DBF_FELDNAME))
        TypeFldVal_Set(fl3, "EDIFACT-Nummer")
        TypeFldVal_Set(fl3, "EDIFACT-Format")

        tbl = DataTable_Select(FieldList, fl3, fl, fl2, False)

        RetWert = Nothing
        RetVal = Nothing
        NameItem = ""

        If TblName.ToUpper = "AM" Then
            ReDim RetWert(0)
            RetWert(0) = "001Ausfuhranmeldung"
        End If

        If Not tbl Is Nothing Then


            For rowCnt = 0 To tbl.Rows.Count - 1
                EDIFactNumber = CString(tbl.Rows(rowCnt).Item("EDIFACT-Nummer")).Trim

                ' wenn EDI-Nummer vorhanden (also wenn das Feld zum exportieren hergenommen wird...
                If EDIFactNumber <> "" Then

                    Dim FeldItem As String = CString(tbl.Rows(rowCnt).Item(W(DBF_FELDNAME)))
                    Wert = CString(dt.Rows(dtrow).Item(FeldItem)).TrimEnd
                    ' ------------------------------------------------------------------					
                    ' EDIFAKT-Nummernformat :			-XXX	die ersten 3 Stellen sind Tabellenabhängig, eventuell soll ein Trenner in der Export-Datei geschrieben werden
                    '													wenn die durchnummerierten Schlüsselfelder abgelöst werden
                    ' -----------------------
                    ' LEERZEICHEN	= leer							xx	addieren, da mehrere Werte in einem zu übergebenden Feld sind
                    ' ------------------------------------------------------------------
                    NameItem = ExtractItem(0, EDIFactNumber, "-", True)
                    NumberCount = CInteger(NameItem)
                    ReDim Preserve RetVal(NumberCount)
                    SubItem = ExtractItem(1, EDIFactNumber, "-", True)
                    If SubItem = "" Then
                        RetVal(NumberCount) = NameItem & Wert
                    Else
                        If CString(RetVal(NumberCount)) = "" Then
                            RetVal(NumberCount) = NameItem
                        End If
                        If RetVal(NumberCount) <> NameItem Then RetVal(NumberCount) &= SepString
                        RetVal(NumberCount) &= Wert
                    End If
                End If
            Next
        End If

        ' Die Liste ins RetWert-Array kopieren			
        If Not RetVal Is Nothing Then
            For PosCount = 1 To RetVal.Length - 1
                If CString(RetVal(PosCount)).Trim <> "" Then
                    If RetWert Is Nothing Then
                        ReDim RetWert(0)
                    Else
                        ReDim Preserve RetWert(RetWert.Length)
                    End If
                    RetWert(RetWert.Length - 1) = RetVal(PosCount).Trim
                End If
            Next
        End If


        Return RetWert
    End Function


    Shared Function DataRec_MakeExportLine(ByVal TblName As String, ByVal dt As DataTable, ByVal FieldList As DataTable, ByVal dtrow As Integer, ByVal TermString As String, ByVal SepString As String, ByVal Fmts As String, ByVal Var() As String, ByVal Abschneiden As Boolean) As String()
        Dim ListenCount As Integer
        Dim posInStr As Integer
        Dim Formate() As String
        Dim ValList() As String = Nothing
        Dim ItemVal As String
        Dim ItemWert As String
        Dim FmtName As String
        Dim tmp() As String
        Dim tmpVal As String
        Dim a1, tmpAdd As Integer
        Dim a2 As Long
        Dim ueberlauflaenge As Integer
        Dim ueberlaufwert As String
        Dim fuellenZeichen As String
        Dim zeilenIndex As Integer

        ' Sonder-Export
        If TermString = "EDI" Then Return DataRec_MakeExportLineEDI(TblName, dt, FieldList, dtrow, SepString)

        ' Muster: "Firmenname();5000.5|N0;1;72000;19|L0;3;"
        Formate = Fmts.Split(";"c)

        ReDim Preserve ValList(0)

        ' ItemList enthält die zu ziehenden Werte
        For ListenCount = 0 To Formate.GetUpperBound(0)
            ItemVal = Formate(ListenCount)
            ItemWert = ExtractItem(0, ItemVal, "()", True)
            FmtName = ""

            If ItemWert.StartsWith("[") Then ' Spaltenname aus der Datenbank
                ItemWert = FieldName_Normal(ItemWert, True)
                If dt.Columns.Contains(ItemWert) Then
                    FmtName = CString(dt.Rows(dtrow).Item(ItemWert))
                Else
                    FmtName = ItemWert & "???" ' Fehlerdefinition
                End If

            ElseIf ItemWert.StartsWith("<") Then  ' Gibt Konstante aus
                FmtName = ItemWert.Substring(1, ItemWert.Length - 2)

            ElseIf ItemWert.StartsWith("%") Then
                tmpVal = ItemWert.Substring(1, ItemWert.Length - 1)
                If IsNumeric(tmpVal) Then
                    a1 = CInt(tmpVal)
                Else
                    a1 = -1
                End If
                If Var Is Nothing Then
                    FmtName = ""
                ElseIf a1 >= Var.GetLowerBound(0) And a1 <= Var.GetUpperBound(0) Then
                    FmtName = Var(a1)
                Else
                    FmtName = ""
                End If

            ElseIf ItemWert.StartsWith("*") Then
                tmp = ItemWert.Substring(1, ItemWert.Length - 1).Split("_"c)
                tmpAdd = 1
                If tmp.GetUpperBound(0) = 1 Then
                    If IsNumeric(tmp(1)) Then tmpAdd = CInt(tmp(1))
                End If
                tmpAdd *= dtrow
                If IsNumeric(tmp(0)) Then
                    a2 = CInt(tmp(0))
                Else
                    a2 = 0
                End If
                a2 += tmpAdd
                FmtName = a2.ToString

            Else
                FmtName = ""
            End If

            tmp = DataRec_MakeExportItem(FmtName, ExtractItem(1, ItemVal, "()", True), TermString, Abschneiden)
            posInStr = 0
            ueberlauflaenge = 0
            fuellenZeichen = New String(" "c, tmp(0).Length)

            If Not ValList Is Nothing Then posInStr = ValList.Length
            If tmp.Length > ValList.Length Then
                ReDim Preserve ValList(tmp.Length - 1)
            End If

            For zeilenIndex = 0 To Math.Max(tmp.Length, ValList.Length) - 1
                If zeilenIndex > tmp.Length - 1 Then
                    ValList(zeilenIndex) = ValList(zeilenIndex) & fuellenZeichen
                ElseIf zeilenIndex < posInStr Then
                    ueberlauflaenge = CString(ValList(zeilenIndex)).Length
                    ValList(zeilenIndex) = ValList(zeilenIndex) & tmp(zeilenIndex)
                Else
                    ueberlaufwert = New String(" "c, ueberlauflaenge)
                    ValList(zeilenIndex) = ueberlaufwert & tmp(zeilenIndex)
                End If
            Next
        Next

        Return ValList
    End Function


#End Region


#Region " datatable helper for direct field access... "

    ' ************************************************************************************************
    ' Description: Returnt den Wert des Record aus dem Dataset  
    ' 
    ' Parameters:	dt      dataset  
    ' Returns:	    Result-Value
    '
    ' Remarks:      
    '
    ' Created:	    21.01.2008
    ' ************************************************************************************************
    Shared Function DataTable_GetFieldValue(ByVal dt As DataTable, ByVal RowIdx As Long, ByVal FieldName As String, ByVal DefaultVal As Object) As Object
        Dim result As Object

        Try
            result = dt.Rows(CInt(RowIdx)).Item(FieldName)
            If result Is DBNull.Value Then result = DefaultVal
            Return result
        Catch ex As Exception
            Return DefaultVal
        End Try
    End Function


#End Region

#Region " check syntax... "
    Shared Function Item_CheckSyntax(ByVal FormName As String, ByVal FormTyp As Integer, ByVal FeldName As String, ByVal FeldInhalt As String, ByVal FeldTyp As String) As String
        Dim Wert As String
        Dim FeldNeedsText As Boolean
        Dim FeldNeedsNumber As Boolean
        Dim FeldTypMaxLen As Integer
        Dim FeldTyp_ML As Boolean
        Dim FeldTyp_ISTEXT As Boolean
        Dim FeldTyp_Stel As Integer

        If FormTyp = 0 Or FormTyp = 2 Then Return "0"

        ' Feldtyp checken
        Wert = ExtractItem(0, FeldTyp, "(", True).ToUpper

        Select Case Wert
            Case TYP_DATETIME, TYP_DATE
                If FeldInhalt.Trim = "" Then Return "0"
                If Not IsDate(FeldInhalt) Then Return "8005"
            Case TYP_LONG, TYP_INTEGER
            Case TYP_MEMO, TYP_MTEXT, TYP_MULTI, TYP_SINGLE128, TYP_STEXT, TYP_TEXT
                Field_GetDBType(FeldTyp, FeldTyp_ML, FeldTypMaxLen, FeldTyp_ISTEXT, FeldNeedsText, FeldNeedsNumber, FeldTyp_Stel)
                If FeldTypMaxLen > 0 And FeldInhalt.Length > FeldTypMaxLen And Not Wert = TYP_MEMO Then Return "8009"
            Case TYP_DOUBLE     ' keine Checks führen wir nach der Art "9012,33" maximal mit max. Stellen durch
            Case TYP_BOOLEAN
        End Select

        Return "0"

    End Function

#End Region

#Region " Boxes... "

    Shared Sub DataSet_WriteFile2(ByVal sw As StreamWriter, ByVal ParID As Long, ByVal ds As DataSet, ByVal FieldList As DataTable, ByVal TblName As String, ByVal cfglist As DataTable, ByVal TermString As String, ByVal SepString As String)
        Dim Ctr, j As Integer
        Dim ParID2 As Long
        Dim tblID As Long
        Dim rowstb() As DataRow
        Dim RecDef As String

        tblID = -1
        RecDef = ""

        rowstb = cfglist.Select(W(DBF_TBL) & " = '" & TblName & "'")
        If rowstb.Length = 1 Then
            tblID = CLong(rowstb(0).Item(W(DBF_ID)))
            RecDef = CString(rowstb(0).Item("RecConfig"))
        End If

        ' Ober-loop
        For Ctr = 0 To ds.Tables(TblName).Rows.Count - 1
            DataRec_WriteFile(sw, ParID, TblName, ds.Tables(TblName), FieldList, Ctr, RecDef, TermString, SepString)

            ParID2 = CLong(ds.Tables(TblName).Rows(Ctr).Item(W(DBF_ID)))

            ' Unter-loop
            For j = 0 To cfglist.Rows.Count - 1
                ' Kindelinks (weitermachen + neuen Tabellenname)
                If CLong(cfglist.Rows(j).Item(W(DBF_PARENTID))) = tblID Then
                    Dim TblName2 As String
                    TblName2 = CString(cfglist.Rows(j).Item(W(DBF_TBL)))
                    If ds.Tables.Contains(TblName2) Then
                        DataSet_WriteFile2(sw, ParID2, ds, FieldList, TblName2, cfglist, TermString, SepString)
                    End If
                End If
            Next
        Next
    End Sub

    Public Shared Sub DataSet_WriteFile(ByVal Path As String, ByVal ds As DataSet, ByVal FieldList As DataTable, ByVal Schema As String, ByVal Mandant As String)
        Dim ParID As Long
        Dim conn As Type_Conn
        Dim terms As DataTable
        Dim fl1() As Type_FldVal = Nothing
        Dim ok As Integer = ERR_SUCCESS
        Dim sw As StreamWriter

        conn = New Type_Conn
        sw = New StreamWriter(Path)

        ' Lade Termstrings usw....
        TypeFldVal_Set(fl1, W(DBF_SCHEMA), Schema)
        TypeFldVal_Set(fl1, W(2036), Mandant)

        If DB_Open(DB_HDL_OBJECTS, conn) <> ERR_SUCCESS Then Exit Sub

        terms = Table_Select(conn, TBL.EXPORTCONFIG, True, Nothing, fl1, Nothing, Nothing)

        If Not terms Is Nothing Then
            If terms.Rows.Count = 1 Then
                ParID = CLong(terms.Rows(0).Item(W(DBF_ID)))
                Dim fl2() As Type_FldVal = Nothing

                TypeFldVal_Set(fl2, W(DBF_PARENTID), ParID, W(7001))

                Dim recCfgTable As DataTable
                Dim ExportCfg As DataTable

                recCfgTable = Table_Select(conn, TBL.EXPORTRECORDCONFIG, False, Nothing, fl2, Nothing, Nothing)

                If Not recCfgTable Is Nothing Then
                    If recCfgTable.Rows.Count > 0 Then
                        ExportCfg = Export_ReadConfig(CString(terms.Rows(0).Item("Schema")), recCfgTable)
                        DataSet_WriteFile2(sw, -1, ds, FieldList, ds.Tables(0).TableName, ExportCfg, CString(terms.Rows(0).Item("FieldTermString")), CString(terms.Rows(0).Item("FieldSepString")))
                    End If
                End If

            End If
        End If

        sw.Close()

        DB_Close(conn)
    End Sub

    Public Shared Function Export_ReadConfig(ByVal Schema As String, ByVal reccfg As DataTable) As DataTable
        Dim ctr As Integer
        Dim item As String
        Dim cfgList As DataTable
        Dim parentStak As Stack
        Dim tiefe As Integer

        item = ""
        parentStak = New Stack
        ctr = 0
        tiefe = 0

        cfgList = New DataTable
        cfgList.Columns.Add(W(DBF_ID))
        cfgList.Columns.Add("Satztyp")
        cfgList.Columns.Add(W(DBF_TBL))
        cfgList.Columns.Add(W(DBF_PARENTID))
        cfgList.Columns.Add("RecConfig")
        cfgList.Columns.Add("TermString")
        cfgList.Columns.Add("SepString")
        cfgList.Columns.Add("Schachtelungstiefe")

        parentStak.Push(-1)

        For i As Integer = 0 To Schema.Length - 1
            Select Case Schema(i)
                Case "("c, ")"c, ","c
                    If item <> "" Then
                        Export_ConfigAdd(item, ctr, CInteger(parentStak.Peek), cfgList, reccfg, tiefe)
                        item = ""

                        If Schema(i) = "("c Then
                            parentStak.Push(ctr)
                            tiefe += 1
                        End If

                        If Schema(i) = ")"c Then
                            parentStak.Pop()
                            tiefe -= 1
                        End If
                        ctr += 1
                    ElseIf Schema(i) = ")"c Then
                        parentStak.Pop()
                        tiefe -= 1
                    End If
                Case Else
                    item &= Schema(i)
            End Select
        Next

        Export_ConfigAdd(item, ctr, CInteger(parentStak.Peek), cfgList, reccfg, tiefe)
        Return cfgList
    End Function

    Private Shared Sub Export_ConfigAdd(ByVal SatzTyp As String, ByVal ID As Integer, ByVal ParID As Integer, ByRef cfglist As DataTable, ByVal reccfg As DataTable, ByVal Tiefe As Integer)
        Dim st As DataRow()
        st = reccfg.Select(W(2007) & " = '" & SatzTyp & "'")

        If Not st Is Nothing AndAlso st.Length = 1 Then
            cfglist.Rows.Add(ID, SatzTyp, CString(st(0).Item(W(DBF_TBL))), ParID, CString(st(0).Item("RecDef")), "", "", Tiefe)
        End If
    End Sub

#End Region
    Public Shared Sub SQL_MakeWherePartStringText(ByRef WhereBed As String, ByVal FeldName As String, ByVal FeldWert As String)
        Dim Condition As String

        If Not FeldName Is Nothing AndAlso Not FeldWert Is Nothing Then
            If IsExpression(FeldWert) Then
                Condition = "(" & FeldName & " LIKE '" & FeldWert.Replace("'", "''") & "')"
            Else
                Condition = "(" & FeldName & " = '" & FeldWert.Replace("'", "''") & "')"
            End If

            If WhereBed <> "" Then WhereBed = WhereBed & " AND "
            WhereBed = WhereBed & Condition
        End If

    End Sub

    Public Shared Function SQL_MakeWherePartStringDateInterval(ByRef WhereBed As String, ByVal FeldName As String, ByVal FeldWert As String, ByVal Op As String, ByVal conn As Type_Conn) As Boolean
        Dim WertDT As Date

        If Not FeldName Is Nothing AndAlso Not FeldWert Is Nothing Then
            If IsDate(FeldWert) Then
                WertDT = CDate(FeldWert)
                If WhereBed <> "" Then WhereBed = WhereBed & " AND "
                WhereBed &= "(" & FeldName & Op & DateTime_GetDBStringWhere(WertDT, CType(conn.DBType, DB_TYP)) & ")"
                Return True
            Else    ' can not live with that....
                Return False
            End If
        End If

        Return True
    End Function

    Shared Function DataTable_DT1_AND_DT2(ByVal dt1 As DataTable, ByVal dt2 As DataTable, ByVal FeldName As String) As DataTable
        Dim dtRet As DataTable
        Dim Wert As Object
        Dim ctr As Integer
        Dim dr() As DataRow
        Dim newRow As DataRow

        If DataTable_IsEmpty(dt1) Then Return dt1
        If DataTable_IsEmpty(dt2) Then Return dt2

        dtRet = New DataTable
        dtRet = dt1.Clone    ' Nur strukturen einfügen
        For ctr = 0 To dt1.Rows.Count - 1
            Wert = dt1.Rows(ctr).Item(FeldName)
            dr = dt2.Select(W(DBF_ID) & " = " & Wert.ToString)

            If dr.Length = 1 Then
                newRow = dtRet.NewRow
                newRow.ItemArray = dt1.Rows(ctr).ItemArray
                dtRet.Rows.Add(newRow)
            End If
        Next

        Return dtRet

    End Function

    ' Update Schnellsuche Dokumente
    Shared Function Data_GetSearchTextIDs(ByVal ShowAll As Boolean, ByVal DBStandardValues As Type_DBStandardValues, _
                                              ByVal FormularName As String, ByVal DokumentName As String, _
                                              ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, _
                                              ByVal Suchwoerter() As String, ByVal MandantenNummer As String, _
                                              ByVal DokumentTyp As Integer, ByVal FirmenNummer As String, _
                                              ByVal UserAngelegt As String, ByVal ZeitAngelegtVon As String, _
                                              ByVal ZeitAngelegtBis As String, ByVal UserLetzteAenderung As String, _
                                              ByVal ZeitLetzteAenderungVon As String, ByVal ZeitLetzteAenderungBis As String, _
                                              ByRef SQL As String) As DataTable
        Dim FilterString As String = ""
        Dim WhereBedDetails As String = ""
        Dim u As Integer
        Dim DokumentenSuche As DataTable

        Dim FirstCondition As String = "(Satzname <> 'AUTOSAVE') AND (Document.ID <> '-')"
        Dim SearchString As String
        Dim SelectFields As String
        Dim OrderFields As String

        Dim d_true As Boolean = True

        Dim conn As Type_Conn
        conn = New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)

            ' Feldinhalte zusammensetzen
            If Not ShowAll Then

                If Not Suchwoerter Is Nothing Then

                    For u = 0 To Suchwoerter.Length - 1
                        SearchString = Suchwoerter(u)
                        If Not SearchString Is Nothing Then
                            If IsExpression(SearchString) Then
                                FilterString = "(Feldinhalt LIKE '" & SearchString.Replace("'", "''") & "')"
                            Else
                                FilterString = "(Feldinhalt = '" & SearchString.Replace("'", "''") & "')"
                            End If

                            If WhereBedDetails <> "" Then WhereBedDetails &= " OR "
                            WhereBedDetails &= FilterString
                        End If
                    Next
                End If

                If WhereBedDetails <> "" Then
                    FirstCondition &= " AND (" & WhereBedDetails & ")"
                End If

                SQL_MakeWherePartStringText(FirstCondition, W(DBF_MANDANT), MandantenNummer)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_FIRMENNUMMER), FirmenNummer)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_USERNAME), UserAngelegt)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_USERNAME_GEAENDERT), UserLetzteAenderung)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_MASKENNAME), FormularName)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_SATZNAME), DokumentName)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_BEZUGSNUMMER1), Bezugsnummer1)
                SQL_MakeWherePartStringText(FirstCondition, W(DBF_BEZUGSNUMMER2), Bezugsnummer2)

                d_true = d_true And SQL_MakeWherePartStringDateInterval(FirstCondition, W(DBF_ZEIT_ANGELEGT), ZeitAngelegtVon, " >= ", conn)
                d_true = d_true And SQL_MakeWherePartStringDateInterval(FirstCondition, W(DBF_ZEIT_ANGELEGT), ZeitAngelegtBis, " <= ", conn)
                d_true = d_true And SQL_MakeWherePartStringDateInterval(FirstCondition, W(DBF_ZEIT_LETZTEAENDERUNG), ZeitLetzteAenderungVon, " >= ", conn)
                d_true = d_true And SQL_MakeWherePartStringDateInterval(FirstCondition, W(DBF_ZEIT_LETZTEAENDERUNG), ZeitLetzteAenderungBis, " <= ", conn)

                ' Dokumententyp
                If DokumentTyp > 0 Then
                    If FirstCondition <> "" Then FirstCondition &= " AND "
                    FirstCondition &= "(Datentyp = " & (DokumentTyp - 1).ToString & ")"
                End If
            End If

            SelectFields = "Document.ID," & W(DBF_MANDANT) & "," & W(DBF_FIRMENNUMMER) & "," & W(DBF_MASKENNAME) & "," & W(DBF_SATZNAME) & "," & W(DBF_BEZUGSNUMMER1) & "," & W(DBF_BEZUGSNUMMER2) & "," & W(DBF_FORMATVORLAGE) & "," & W(DBF_USERNAME) & "," & W(DBF_ZEIT_ANGELEGT) & "," & W(DBF_USERNAME_GEAENDERT) & "," & W(DBF_ZEIT_LETZTEAENDERUNG) & "," & W(DBF_SATZTYP)

            OrderFields = W(DBF_MASKENNAME) & "," & W(DBF_SATZNAME) & "," & W(DBF_BEZUGSNUMMER1) & "," & W(DBF_BEZUGSNUMMER2)


            If d_true Then

                SQL = "SELECT " & SelectFields & " FROM Document LEFT JOIN DocumentDetails ON Document.ID = DocumentDetails.ParentID"

                If FirstCondition <> "" Then SQL &= " WHERE " & FirstCondition

                SQL &= " GROUP BY " & SelectFields & " ORDER BY " & OrderFields
                DokumentenSuche = Table_Select(conn, SQL)
            Else
                DokumentenSuche = Nothing
            End If
        End Using

        Return DokumentenSuche
    End Function

#Region " Zusatz-Functions... "
    Public Shared Sub DB_OpenListDecr(ByVal conn As Type_Conn)
        ' unused fn.. 
    End Sub

    Public Shared Sub DB_OpenListIncr(ByVal conn As Type_Conn)
        ' unused fn.. 
    End Sub
#End Region

    Public Shared Function SQL_MakeFieldName(ByVal conn As Type_Conn, ByVal TblDef As Object, ByVal Name As String) As String
        Dim result, add As String
        Dim tblName As String
        Dim tblHandle As Long = 0

        tblName = Table_NameFromHandle(TblDef)

        add = ""
        If IsNumeric(TblDef) Then tblHandle = CLong(TblDef)
        If Name.ToLower.EndsWith(" desc") Then
            Name = Name.Substring(0, Name.Length - 5)
            add = " desc"
        End If
        If Name.ToLower.EndsWith(" asc") Then
            Name = Name.Substring(0, Name.Length - 4)
            add = " asc"
        End If

        ' Feldnamen auf Klammern checken
        result = Name
        If Not Name.EndsWith("]") Then result &= "]"
        If Not Name.StartsWith("[") Then result = "[" & result
        result &= add

        If TblDef Is Nothing Then Return result
        Select Case conn.DBType
            Case -1                      ' Exportdefinition
                Return tblName & "." & result

            Case DB_ACCESS

                If Not tblName.EndsWith("]") Then tblName &= "]"
                If Not tblName.StartsWith("[") Then tblName = "[" & tblName

        End Select

        If tblHandle <> -1 Then result = tblName & "." & result

        Return result
    End Function

    Public Shared Sub TypeFldVal_SetTypeByName(ByRef fl() As Type_FldVal, ByVal name As String, ByVal typ As String)
        For i As Integer = 0 To fl.Length - 1
            If fl(i).Name.ToUpper = name.ToUpper Then
                fl(i).Typ = typ
            End If
        Next
    End Sub

    <DebuggerStepThrough()> _
    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String)
        Dim idx As Integer
        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name

    End Sub

    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String, ByVal val As Object)
        Dim idx As Integer
        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name
        fl(idx).Value = val
    End Sub

    Public Shared Sub TypeFldVal_SetValueByName(ByRef fl() As Type_FldVal, ByVal name As String, ByVal value As Object)
        For i As Integer = 0 To fl.Length - 1
            If fl(i).Name.ToUpper = name.ToUpper Then
                fl(i).Value = value
            End If
        Next
    End Sub

    <DebuggerStepThrough()> _
    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String, _
                                               Optional ByVal val As Object = Nothing, Optional ByVal typ As String = Nothing)
        Dim idx As Integer

        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name

        If typ = TYP_HTMLFILE Then
            val = File_ReadString(CString(val))
        End If

        fl(idx).Value = val
        fl(idx).Typ = typ
    End Sub

    <DebuggerStepThrough()> _
    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String, _
                                               ByVal val As Object, ByVal typ As String, ByVal op As String)
        Dim idx As Integer

        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name
        fl(idx).Value = val
        fl(idx).Typ = typ
        fl(idx).Op = op
    End Sub

    <DebuggerStepThrough()> _
    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String, _
                                               ByVal val As Object, ByVal typ As String, ByVal op As String, ByVal asalias As String)
        Dim idx As Integer

        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name
        fl(idx).Value = val
        fl(idx).Typ = typ
        fl(idx).Op = op
        fl(idx).AsAlias = asalias
    End Sub

    <DebuggerStepThrough()> _
    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String, _
                                               ByVal val As Object, ByVal typ As String, ByVal op As String, ByVal asalias As String, ByVal ref As String)
        Dim idx As Integer

        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name
        fl(idx).Value = val
        fl(idx).Typ = typ
        fl(idx).Op = op
        fl(idx).Ref = ref
    End Sub
    <DebuggerStepThrough()> _
    Public Overloads Shared Sub TypeFldVal_Set(ByRef fl() As Type_FldVal, ByVal name As String, _
                                               ByVal val As Object, ByVal typ As String, ByVal op As String, ByVal asalias As String, ByVal ref As String, ByVal conop As String)
        Dim idx As Integer

        SetDim(fl)
        idx = fl.GetUpperBound(0)
        fl(idx).Name = name
        fl(idx).Value = val
        fl(idx).Typ = typ
        fl(idx).Op = op
        fl(idx).Ref = ref
        fl(idx).ConOp = conop
    End Sub

    Public Shared Sub TypeFldVal_SetStandard(ByRef fl() As Type_FldVal, ByVal conn As Type_Conn, ByVal TblDef As Object, ByVal AutoValues As Type_DBStandardValues)
        ' Beim Insert fehlende Felder (pflicht: date/time angelegt/geaendert, user angelegt/geaendert) automatisch einfuegen
        If Field_Exists(conn, TblDef, W(DBF_PARTNERNUMMER)) Then
            TypeFldVal_Set(fl, W(DBF_PARTNERNUMMER), AutoValues.PartnerNr)
        End If
        If Field_Exists(conn, TblDef, W(DBF_MANDANT)) Then
            TypeFldVal_Set(fl, W(DBF_MANDANT), AutoValues.MandantenNr)
        End If
        Dim Firmennummer As String = AutoValues.FirmenNummer
        If CInteger(Firmennummer) < 0 Then Firmennummer = "05000"
        If Field_Exists(conn, TblDef, W(DBF_FIRMENNUMMER)) Then
            TypeFldVal_Set(fl, W(DBF_FIRMENNUMMER), Firmennummer)
        End If
        If Field_Exists(conn, TblDef, W(DBF_USERNAME)) Then
            TypeFldVal_Set(fl, W(DBF_USERNAME), AutoValues.UserInsert)
        End If
        If Field_Exists(conn, TblDef, W(DBF_USERNAME_GEAENDERT)) Then
            TypeFldVal_Set(fl, W(DBF_USERNAME_GEAENDERT), AutoValues.UserLastChange)
        End If
        If Field_Exists(conn, TblDef, W(DBF_ZEIT_ANGELEGT)) Then
            TypeFldVal_Set(fl, W(DBF_ZEIT_ANGELEGT), AutoValues.UserTimeInsert, W(7006))
        End If
        If Field_Exists(conn, TblDef, W(DBF_ZEIT_LETZTEAENDERUNG)) Then
            TypeFldVal_Set(fl, W(DBF_ZEIT_LETZTEAENDERUNG), AutoValues.UserTimeLastChange, W(7006))
        End If
    End Sub

    Public Overloads Shared Function TypeFldVal_SetWhenExists(ByRef fl() As Type_FldVal, ByVal name As String, ByVal val As Object, ByVal typ As String) As Boolean
        Dim i As Integer
        Dim Found As Boolean = TypeFldVal_Exists(fl, name)
        If (Found) Then

            For i = 0 To fl.Length - 1
                If fl(i).Name.ToUpper = name.ToUpper Then
                    fl(i).Value = val
                    fl(i).Typ = typ

                    Exit For
                End If
            Next
        End If
        Return Found

    End Function

    Public Shared Function TypeFldVal_Exists(ByRef fl() As Type_FldVal, ByVal name As String) As Boolean
        Dim i As Integer
        If fl Is Nothing Then Return False
        For i = 0 To fl.Length - 1
            If fl(i).Name.ToUpper = name.ToUpper Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Sub TestSQLServer()
        Dim conn As Type_Conn
        conn = New Type_Conn

        Using DB_Open(DB_HDL_DATA, True, conn)
        End Using
    End Sub

#Region " where defintion... "

    ' ************************************************************************************************
    ' Description: SQL-where expression bestimmen
    ' 
    ' Parameters:	conn            Databse selection
    '               TblDef          Table Definition (name or handle)
    '               FL()            Definition des Datenfilters (Flds + Vals + Ops)
    '               WidthWhereClause    Mit/Ohne Where-Clause
    ' Returns:	    SQL-Zeichenkette
    '
    ' Remarks:  
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function SQL_MakeWhereClause(ByVal conn As Type_Conn, ByVal TblDef As Object, ByVal fl() As Type_FldVal, ByVal WidthWhereClause As String) As String
        Dim sepchr, Where, wh As String
        Dim idx As Integer
        Dim dt() As DateTime
        Dim dtctr As Integer


        ' sql-string erzeugen
        Where = ""

        ' keine filter angegeben....
        If fl Is Nothing Then Return ""

        For idx = 0 To fl.GetUpperBound(0)
            If CString(fl(idx).Value) <> "" Then

                If fl(idx).Typ = "" Then fl(idx).Typ = TYP_TEXT            ' Default...

                If TypeOf fl(idx).Value Is Array Then
                    fl(idx).Op = "IN"
                End If

                If Where <> "" Then
                    If fl(idx).ConOp Is Nothing Then fl(idx).ConOp = String.Empty
                    If fl(idx).ConOp = String.Empty Then
                        Where &= " AND "
                    Else
                        Where &= " " & fl(idx).ConOp & " "
                    End If
                End If

                Where &= "(" & SQL_MakeFieldName(conn, TblDef, fl(idx).Name)  ' sonst Tablename ohne Punkt vorn angehaengt
                sepchr = SQL_GetSepChar(False, fl(idx).Typ, DB_TYP.ACCESS)

                If fl(idx).Op = "" Then fl(idx).Op = " = "

                If TypeOf fl(idx).Value Is Array Then   ' Use IN - Notation
                    wh = ""
                    Select Case fl(idx).Typ
                        Case W(7006)
                            dt = CType(fl(idx).Value, DateTime())
                            For dtctr = 0 To dt.Length - 1
                                If wh <> "" Then wh &= ","
                                wh &= sepchr & DateTime_GetDBStringWhere(dt(dtctr), CType(conn.DBType, DB_TYP)) & sepchr
                            Next
                        Case W(7001)
                            Dim l As Long()
                            l = CType(fl(idx).Value, Long())
                            For dtctr = 0 To l.Length - 1
                                If wh <> "" Then wh &= ","
                                wh &= sepchr & CString(l(dtctr)) & sepchr
                            Next
                        Case W(7000)
                            Dim str() As String
                            str = CType(fl(idx).Value, String())
                            For dtctr = 0 To str.Length - 1
                                If wh <> "" Then wh &= ","
                                If sepchr = "'" Then
                                    wh &= sepchr & CString(str(dtctr)).Replace("'", "''") & sepchr
                                Else
                                    wh &= sepchr & str(dtctr) & sepchr
                                End If
                            Next
                    End Select
                    Where &= " " & fl(idx).Op & " (" & wh & "))"
                Else
                    Select Case fl(idx).Typ
                        Case W(7006)
                            wh = CStr(DateTime_GetDBStringWhere(CDate(fl(idx).Value), CType(conn.DBType, DB_TYP)))
                        Case Else
                            wh = CString(fl(idx).Value)
                            If sepchr = "'" Then wh = wh.Replace("'", "''")
                    End Select
                    Where &= " " & fl(idx).Op & " " & sepchr & wh & sepchr & ")"
                End If
            End If
        Next

        ' zuaetzlich WHERE anhaengen, wenn gewollt
        If WidthWhereClause AndAlso Where <> "" Then
            Where = " WHERE " & Where
        End If

        Return Where
    End Function

    Public Shared Function SQL_GetSepChar(ByVal Insert As Boolean, ByVal FldType As String, ByVal DBTyp As DB_TYP) As String
        Dim name() As String

        If FldType Is Nothing Then Return "'"
        name = FldType.Split("("c)

        If Insert Then
            Select Case UCase(name(0))
                Case "TEXT", "LONGTEXT", "SINGLE", "DOUBLE", "HTMLFILE"
                    Return "'"
                Case "BOOLEAN"
                    If DBTyp = DB_TYP.SQLEXPRESS Then
                        Return "'"
                    Else
                        Return ""
                    End If
                Case "DATETIME"
                    If DBTyp = DB_TYP.SQLEXPRESS Then
                        Return "'"
                    Else
                        Return ""
                    End If
                Case "AS_IS"
                    Return ""       ' Felder ohne Typumwandlung draufklatschen....
                Case Else
                    Return ""
            End Select

        Else        ' ab 02.08.06 haben alle 5 Schnittstellen "'" als Sep-Zeichen
            Select Case UCase(name(0))
                Case TYP_TEXT, TYP_LONGTEXT
                    Return "'"
                Case TYP_DATETIME
                    Return ""
                Case Else
                    Return ""
            End Select
        End If

    End Function

#End Region

#Region " Helper Funktionen... "

    ' ************************************************************************************************
    ' Description: Feststellen ob Datensatz existiert 
    ' 
    ' Parameters:	conn            datenbank-Handle  
    '               TblDef          Tabellen-Def (Dimension, TblName)
    '               QueryFlds       Filterung der Werte
    ' Returns:	    Anzahl der gefundenen Record
    '
    ' Remarks:      
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function Table_GetRecCount(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal QueryFlds() As Type_FldVal) As Integer
        Dim qrySql As String
        Dim retVal As Object
        Dim RetVal2 As Boolean = True

        ' 31.08.2007, NEW, WidthWhereClause= TRUE 
        qrySql = "SELECT COUNT(*) FROM " & Table_NameFromHandle(TblDef) & SQL_MakeWhereClause(Conn, TblDef, QueryFlds, True)
        retVal = Table_ExecuteScalar(Conn, qrySql, "Table_GetRecCount", False, RetVal2)

        If RetVal2 Then
            If retVal Is Nothing Then
                Return -1
            Else
                Return CInt(retVal)
            End If
        Else
            Return -1
        End If
    End Function

    ' ************************************************************************************************
    ' Description: Ermittelt die Eigenschaften eines Feldtyps
    ' 
    ' Parameters:	FieldType       Feldtyp, z.B. "STEXT(20)"
    ' Returns:	    der Feldtyp ohne Längenangabe
    '
    ' Remarks:      
    '
    ' Created:	    02.08.2006
    ' change:       15.10.2015  Zr exp/imp-Feldgröße (Feldlänge, Feldtyp)
    ' ************************************************************************************************
    Public Shared Function Field_GetDBType(ByVal FieldType As String, ByRef MultiLine As Boolean, _
                                           ByRef MaxLen As Integer, ByRef TXFeld As Boolean, _
                                           ByRef IstTextFeld As Boolean, ByRef AlignLeft As Boolean, _
                                           ByRef Stellen As Integer) As String
        Dim FldType As String
        FldType = ExtractItem(0, FieldType, "(", True).ToUpper

        MultiLine = False
        MaxLen = 0
        TXFeld = False
        IstTextFeld = False
        AlignLeft = True
        Stellen = 0

        Select Case FldType
            Case TYP_LONG, TYP_INTEGER
                AlignLeft = False
            Case TYP_SINGLE128 ' Kann verschwinden
                IstTextFeld = True
            Case TYP_MEMO, TYP_MULTI
                MultiLine = True
                IstTextFeld = True
                TXFeld = True
                If ItemCount(FieldType, "()") = 0 Then
                    MaxLen = 99999999
                Else
                    MaxLen = CInteger(ExtractItem(1, FieldType, "()", True))
                End If
                If FldType = TYP_MULTI Then MaxLen = 99999999 ' longtext
            Case TYP_MTEXT
                MultiLine = True
                IstTextFeld = True
                MaxLen = CInteger(ExtractItem(1, FieldType, "()", True))
            Case TYP_STEXT
                IstTextFeld = True
                MaxLen = CInteger(ExtractItem(1, FieldType, "()", True))
            Case TYP_DOUBLE
                AlignLeft = False
                Stellen = CInteger(ExtractItem(1, FieldType, "()", True))
            Case TYP_DATETIME
                MaxLen = 19
            Case TYP_DATE
                MaxLen = 10
        End Select

        Return FldType
    End Function

    Public Shared Function Field_GetTypeGroup(ByVal Typ As String, ByRef Len As Integer) As String
        Dim itemstr() As String

        itemstr = Typ.Split("("c)

        Len = 0
        If itemstr.Length = 1 Then Typ = itemstr(0)
        If itemstr.Length = 2 Then
            Len = CInteger(ExtractItem(1, Typ, "()", True))
            Typ = ExtractItem(0, Typ, "()", True)
        End If

        Select Case Typ
            Case TYP_MEMO, TYP_MTEXT, TYP_STEXT, TYP_TEXT, TYP_SINGLE128, TYP_MULTI
                Return TYP_TEXT
            Case Else
                Return Typ
        End Select

    End Function

    ' ************************************************************************************************
    ' Description: Prüft, ob ein Feld existiert
    '
    ' Parameters:	FieldName       Feldname
    '               TblDef          table Definition Handle / Name
    ' ************************************************************************************************
    Public Shared Function Field_Exists(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal FieldName As String) As Boolean
        Dim StrSQL As String
        Dim ret As Object
        Dim RetVal As Boolean

        StrSQL = "SELECT " & FieldName & " FROM " & Table_NameFromHandle(TblDef)
        RetVal = True
        ret = Table_ExecuteScalar(Conn, StrSQL, "Field_Exists", False, RetVal)

        Return RetVal
    End Function

    ' ************************************************************************************************
    ' Description: Liefert einen Filenamen für INSERTs abhängig von der Zeit
    '
    ' Parameters:	Zeit        Zeit-Daten
    '               Extension   File-Extension (ohne Punkt!)
    '
    ' Returns:	    name.ext
    '
    ' Remarks:      
    '
    ' Created:	    18.08.2006
    '               18.09.2011  milliseconds addieren
    '
    ' ************************************************************************************************
    Shared Function FileName_Auto(ByVal TimeAkt As DateTime, ByVal Extension As String) As String
        Dim FilePart As String
        Dim mon, day, hour, min, sec, ms As Integer
        sec = TimeAkt.Second
        min = TimeAkt.Minute
        hour = TimeAkt.Hour
        day = TimeAkt.Day
        mon = TimeAkt.Month
        ms = TimeAkt.Millisecond

        FilePart = glb_Par.LizenzNummer & _
                   String_Fill(TimeAkt.Year.ToString, "0"c, 4, 0) & _
                   String_Fill(mon.ToString, "0"c, 2, 0) & _
                   String_Fill(day.ToString, "0"c, 2, 0) & _
                   String_Fill(hour.ToString, "0"c, 2, 0) & _
                   String_Fill(min.ToString, "0"c, 2, 0) & _
                   String_Fill(sec.ToString, "0"c, 2, 0) & _
                   String_Fill(ms.ToString, "0"c, 3, 0)
        If Extension <> "" Then FilePart &= "." & Extension
        Return FilePart
    End Function


    Private Shared LastTextAutoID As DateTime ' the time of the last text ID handed out: no ID twice in one process

    Shared Function Field_GetTextAutoID(ByVal TimeAkt As DateTime, ByVal Pos As Integer) As String
        Dim refms As Integer
        TimeAkt = TimeAkt.AddMilliseconds(Pos)
        If TimeAkt.Ticks \ TimeSpan.TicksPerMillisecond <= LastTextAutoID.Ticks \ TimeSpan.TicksPerMillisecond Then TimeAkt = LastTextAutoID.AddMilliseconds(1)
        LastTextAutoID = TimeAkt
        refms = TimeAkt.Millisecond
        Return glb_Par.LizenzNummer & "/" & _
               TimeAkt.ToString("yyyy.MM.dd HH:mm:ss") & " " & _
               String_Fill(refms.ToString, "0"c, 3, 0)
    End Function

    Shared Function Field_GetNextRecID(ByVal Conn As Type_Conn, ByVal TblDef As Object, _
                                       ByVal FieldName As String, ByVal IDType As IDS, _
                                       ByVal MinID As Object, ByVal Counter As Long) As Object
        Dim qrySql As String
        Dim retVal As Object
        Dim Qry() As Type_FldVal
        Dim ok As Boolean

        If IDType = IDS.TEXTSET Then
            Return Field_GetTextAutoID(Now, CInt(Counter))
        End If

        qrySql = "SELECT MAX(" & FieldName & ") FROM " & Table_NameFromHandle(TblDef)
        ReDim Qry(0)
        ok = True

        If Table_GetRecCount(Conn, TblDef, Nothing) = 0 Then
            Return Math.Max(0, CLong(MinID))
        End If
        retVal = Table_ExecuteScalar(Conn, qrySql, "Field_GetNextRecID", False, ok)

        If retVal Is DBNull.Value Then Return MinID
        If retVal Is Nothing Then Return MinID
        If CLong(MinID) < -1000 Then Return MinID
        ' MinID = -10000 BEDEUTET: nicht überschreiben....
        Return CLng(retVal) + 1
    End Function

#End Region


#Region " OEM Specific functions..."

    Shared Function OEM_GetDBValue(ByVal LocalHost As Boolean, ByVal TblDef As Object, ByVal wh() As Type_FldVal, ByVal FieldNameReq As String) As Object
        Dim ret As Object = Nothing
        Dim conn As Type_Conn

        conn = New Type_Conn
        Using DB_Open(DB_HDL_DATA, LocalHost, conn)
            ret = Table_GetFieldValue(conn, TblDef, wh, FieldNameReq)
        End Using

        Return ret
    End Function

    Shared Sub OEM_SetDBValue(ByVal conn As Type_Conn, ByVal TblDef As Object, _
                              ByVal ID As String, ByVal FieldName As String, ByVal FieldVal As Object, Optional ByVal FieldType As String = "")
        Dim UpdateFields() As Type_FldVal = Nothing
        Dim UpdateFields2() As Type_FldVal = Nothing

        TypeFldVal_Set(UpdateFields2, W(DBF_ID), ID)
        If FieldType = "" Then FieldType = W(7000)
        TypeFldVal_Set(UpdateFields, FieldName, FieldVal, FieldType)
        Table_RecUpdate(conn, TblDef, UpdateFields, UpdateFields2)

    End Sub

    Shared Sub OEM_SetDBValue(ByVal LocalHost As Boolean, ByVal TblDef As Object, _
                            ByVal ID As String, ByVal FieldName As String, ByVal FieldVal As Object, Optional ByVal FieldType As String = "")
        Dim UpdateFields() As Type_FldVal = Nothing
        Dim UpdateFields2() As Type_FldVal = Nothing
        Dim conn As Type_Conn

        TypeFldVal_Set(UpdateFields2, W(DBF_ID), ID)
        If FieldType = "" Then FieldType = W(7000)
        TypeFldVal_Set(UpdateFields, FieldName, FieldVal, FieldType)
        conn = New Type_Conn
        Using DB_Open(DB_HDL_DATA, LocalHost, conn)
            Table_RecUpdate(conn, TblDef, UpdateFields, UpdateFields2)
        End Using

    End Sub
    ' ************************************************************************************************
    ' Description: Liefert einen Wert aus irgendeiner Tabelle, wenn er nicht überschrieben ist.....
    '
    ' Parameters:	Conn            database struct of the connection, which will be opened
    '               TblDef          Table-Def to apply on
    '               QueryFlds       query fields (replace the FL-names)
    '               FieldNameQuery  the fieldname to get
    ' Returns:	    
    '
    ' Remarks:      
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Overloads Shared Function Table_GetFieldValue(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal QueryFlds() As Type_FldVal, ByVal FieldNameQuery As String) As Object
        Dim qrySql As String
        Dim retVal As Object
        Dim recCount As Integer
        Dim RetVal2 As Boolean = True

        recCount = Table_GetRecCount(Conn, TblDef, QueryFlds)
        If recCount = -1 Then Return Nothing
        If recCount > 0 Then
            qrySql = "SELECT " & FieldNameQuery & " FROM " & Table_NameFromHandle(TblDef) & SQL_MakeWhereClause(Conn, TblDef, QueryFlds, True)
            retVal = Table_ExecuteScalar(Conn, qrySql, "Table_GetFieldValue", False, RetVal2)

            Return retVal
        Else
            Return Nothing
        End If
    End Function

    Public Shared Sub UpdateTable_LongIdToTextId(ByVal conn As Type_Conn, ByVal tabelle As Object)
        Dim fieldTyp As String = COMDBSchema.Schema_GetColumnInfoText(conn, tabelle, W(DBF_ID), DB_TYP.ACCESS)

        If fieldTyp.ToLower.StartsWith("char") Then Exit Sub

        ' idspalte löschen und neu anlegen
        COMDBSchema.Table_ModifyColumnType(conn, tabelle, W(DBF_ID), "char(34)")

    End Sub

#End Region

#Region " global helper... "

    ' ************************************************************************************************
    ' Description: DateTime-Daten für die suchstring der ODBC driver  auswerten 
    ' 
    ' Parameters:	Time 
    '               DBTyp
    ' Returns:	    
    '
    ' Remarks:      [http://www.akadia.com/services/ora_oci_convert_date_time.html.]
    '
    ' Created:	    06.03.2008
    ' ************************************************************************************************
    Public Shared Function DateTime_GetDBStringWhere(ByVal Time As Date, ByVal DBTyp As DB_TYP) As Object
        If DBTyp = DB_TYP.SQLEXPRESS Then
            Dim s As String
            s = "'" & Format(Time, "yyyy-MM-dd HH:mm:ss") & "'"
            Return "CONVERT(DATETIME, " & s & " , 102)"
        Else
            Return DateTime_GetDBStringInsert(Time, DBTyp)
        End If
    End Function

    Public Shared Function DateTime_GetDBStringInsert(ByVal Time As Object, ByVal DBTyp As DB_TYP) As String
        If DBTyp = DB_TYP.SQLEXPRESS Then
            If Time Is Nothing Then Return "NULL"
            If Time.Equals(DBNull.Value) Then Return "NULL"

            Dim s As Date = CDate(Time)
            Return Format(s, "yyyyMMdd HH:mm:ss")
        Else
            If Time Is Nothing Then Return "NULL"
            If Time.Equals(DBNull.Value) Then Return "NULL"

            Dim s As Date = CDate(Time)
            Return "#" & Format(s, "MM\/dd\/yyyy HH:mm:ss") & "#"
        End If
    End Function

#End Region

    Shared Function DB_ExecuteSQLCommands(ByVal conn As Type_Conn, ByVal SQL() As String, ByVal Errs() As Integer) As Integer
        Dim cmd As OleDbCommand
        Dim cmdsql As SqlCommand
        Dim idx As Integer

        For idx = 0 To SQL.GetUpperBound(0)
            Try
                Select Case conn.DBType
                    Case DB_ACCESS
                        cmd = New OleDbCommand(SQL(idx), conn.connAccess)
                        cmd.ExecuteNonQuery()
                    Case DB_SQLSERVER
                        cmdsql = New SqlCommand(SQL(idx), conn.connSQL)
                        cmdsql.ExecuteNonQuery()
                End Select
            Catch ex As Exception
                CallErrHandler(Err, "DB_ExecuteSQLCommands")
                If Errs Is Nothing Then Return -1

                Return Errs(idx)
            End Try

        Next
        Return ERR_SUCCESS
    End Function

    ' ***************************************************************************************************************
    '                            Name-Functions
    ' ***************************************************************************************************************

#Region " Name-Functions.. "
#Region " Low-Level Name-Functions.. "

    Shared Function SQL_GetName(ByVal NameSymb As String, ByVal Idx As Integer) As String
        Dim nm As String
        Select Case NameSymb
            Case "TBL"
                nm = TBLTexts(Idx).ToUpper
            Case "FLD"
                nm = FLDTexts(Idx).ToUpper
            Case Else
                nm = "NOTFOUND"
        End Select

        If Not nm.StartsWith("[") Then nm = "[" & nm & "]"
        Return nm

    End Function

    ' ************************************************************************************************
    ' Description: Field- und Tabellen-Data formatieren
    ' 
    ' Parameters:	SQl     Ausgangs-SQL-Zeichenkette
    '               fl(0)   Das Liste der Felder mit Feldtypen
    ' Returns:	    Anderung...
    '
    ' Remarks:        Tabellen und Feldreferenzierung geändert, Tabellennamen werden neu ueber Tabellen- und 
    '               Feldhandle erzeugt
    '               TBL (NameTab, 002)    -> Name  z.B.  "RecTable"
    '               FLD (NameTab, 002002) -> Feldnamen  z.B.  "Description"
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
#End Region


    Shared Function SQL_AddValues(ByVal SQL As String, ByVal fl() As Type_FldVal) As String
        Dim Ctr As Integer
        Dim item As String
        Dim frage As Boolean
        Dim field, val3, NameTab As String
        Dim push As Boolean
        Dim flds As String
        Dim ParLof As Integer
        Dim Name As String

        val3 = ""
        flds = ""
        frage = False
        ParLof = 0
        NameTab = ""
        field = ""
        push = False
        Name = ""

        ' bis zu @-zeichen durchsuchen, Befehl: FLD( ...., TBL( .....     AND  !!!!!!!!!!!!!!!
        For Ctr = 0 To SQL.Length - 1
            item = SQL.Substring(Ctr, 1)
            val3 &= item
            val3 = val3.ToUpper

            If val3.EndsWith("FLD(") Then frage = True : ParLof = 3 : NameTab = "FLD" : field = ""
            If val3.EndsWith("TBL(") Then frage = True : ParLof = 3 : NameTab = "TBL" : field = ""

            If frage Then
                ParLof += 1
                If item = ")" Then
                    frage = False
                    flds = val3.Substring(val3.Length - ParLof, ParLof)
                    val3 = val3.Substring(0, val3.Length - ParLof) & SQL_GetName(NameTab, CInt(field) Mod 1000)
                    flds = ""
                    ParLof = 0
                ElseIf item <> "(" Then
                    field &= item
                End If
            End If
        Next

        ' Replacement of PARAMETER to VALUES
        SQL = ""
        For Ctr = 0 To val3.Length - 1
            item = val3.Substring(Ctr, 1)
            If item <> "@" Then SQL &= item

            If SQL.EndsWith(" WHERE ") Or SQL.EndsWith(" AND ") Or SQL.EndsWith(" OR ") Then
                push = True : Name = ""
            End If

            If push Then
                Name &= item
                If Name.EndsWith(" <") Or Name.EndsWith(" =") Or Name.EndsWith(" >") Then
                    push = False
                    Name = Name.Substring(1, Name.Length - 3)
                End If
                If Name.EndsWith(" LIKE") Then push = False : Name = Name.Substring(1, Name.Length - 6)
                If Name.EndsWith(" NOT IN") Then push = False : Name = Name.Substring(1, Name.Length - 8)
            End If

            If item = "@" Then
                ' Where-Code einsetzen
                SQL &= FldVal_GetValue(Name, fl)
                Name = ""
            End If

        Next
        Return SQL

    End Function

    Public Shared Function SQL_MakeFieldList(ByVal conn As Type_Conn, ByVal TblHandle As Object, ByVal fl() As Type_FldVal) As String
        Dim strFld As String

        strFld = ""
        If fl Is Nothing Then Return ""
        For i As Integer = 0 To fl.GetUpperBound(0)
            If i > 0 Then strFld &= ","     ' multiple field-types
            strFld &= SQL_MakeFieldName(conn, TblHandle, fl(i).Name) & " " & fl(i).Typ
            If fl(i).AsAlias <> "" Then strFld &= " AS " & fl(i).AsAlias
            If fl(i).Ref <> "" Then strFld &= " REFERENCES " & fl(i).Ref & " ON DELETE CASCADE ON UPDATE CASCADE"
        Next
        Return strFld
    End Function

    Public Shared Function Color_GetID(ByVal conn As Type_Conn, ByVal TblHandle As Integer, ByVal ColR As Integer, ByVal ColG As Integer, ByVal ColB As Integer) As Long
        Dim dt As DataTable
        Dim fl() As Type_FldVal = Nothing

        TypeFldVal_Set(fl, "R", ColR, W(7001))
        TypeFldVal_Set(fl, "G", ColG, W(7001))
        TypeFldVal_Set(fl, "B", ColB, W(7001))

        dt = Table_Select(conn, TblHandle, False, Nothing, fl, Nothing, Nothing)
        If DataTable_IsEmpty(dt) Then Return -1

        Return CLong(dt.Rows(0).Item(W(DBF_ID)))

    End Function

    Public Shared Function Color_Save(ByVal Conn As Type_Conn, ByVal TblHandle As Integer, ByVal ColR As Integer, ByVal ColG As Integer, ByVal ColB As Integer) As Long
        Dim fl(2) As Type_FldVal

        fl(0).Name = "R" : fl(0).Value = ColR : fl(0).Typ = TYP_INTEGER
        fl(1).Name = "G" : fl(1).Value = ColG : fl(1).Typ = TYP_INTEGER
        fl(2).Name = "B" : fl(2).Value = ColB : fl(2).Typ = TYP_INTEGER
        Dim aa As Object = Table_GetFieldValue(Conn, TblHandle, fl, "ID")

        If aa Is Nothing Then
            ReDim Preserve fl(4)
            fl(3).Name = W(2007) : fl(3).Value = W(DBF_CFGCOLOR) : fl(3).Typ = W(7000)
            fl(4).Name = W(DBF_ID) : fl(4).Value = 0 : fl(4).Typ = W(7001)
            Table_RecInsert(Conn, TblHandle, fl, True, False, Nothing)
            Return CLng(fl(4).Value)
        Else
            Return CLng(aa)
        End If
    End Function

#Region " Table Functions... "
#Region " SELECT functions... "
    ' ************************************************************************************************
    ' Description: Execute Join-Anweisung, new version 
    '
    ' Parameters:	Conn        Database struct
    '               sql     sql-expression
    '               params  array of parameter (value-pairs) Key-value(s)
    ' Returns:	    die Zieltabelle, als DataSet
    '
    ' Remarks:      
    '
    ' Created:	    10.10.2006
    ' ************************************************************************************************
    Public Overloads Shared Function Table_Select(ByVal Conn As Type_Conn, ByVal Sql As String, ByVal params As System.Collections.Specialized.NameValueCollection) As DataTable
        Dim tb As DataTable
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim daSql As SqlDataAdapter
        Dim cmdSql As SqlCommand
        Dim idx As Integer

        tb = New DataTable

        Try
            Select Case Conn.DBType
                Case DB_ACCESS

                    da = New OleDbDataAdapter

                    cmd = New OleDbCommand(Sql, Conn.connAccess)

                    For idx = 0 To params.Count - 1
                        cmd.Parameters.AddWithValue(params.Keys(idx), params.Item(idx))
                    Next

                    da.SelectCommand = cmd
                    da.Fill(tb)

                Case DB_SQLSERVER
                    daSql = New SqlDataAdapter
                    cmdSql = New SqlCommand(Sql, Conn.connSQL)

                    For idx = 0 To params.Count - 1
                        cmdSql.Parameters.AddWithValue(params.Keys(idx), params.Item(idx))
                    Next

                    daSql.SelectCommand = cmdSql
                    daSql.Fill(tb)

            End Select

        Catch ex As Exception
            CallErrHandler(Err, "Table_Select")
            Return Nothing
        End Try

        Return tb

    End Function

    ' ************************************************************************************************
    ' Description:  Datatable aus mehreren Queries 
    '
    ' Parameters:	conn        Database struct
    '               s           Feld der Strings
    ' Returns:	    die Zieltabelle, als DataSet
    '
    ' Remarks:      
    '
    ' Created:	    08.10.2007
    '               12.10.2007 neue implizite Connection-Klasse
    ' ************************************************************************************************
    Public Shared Function Table_SelectUnion(ByRef Conn As Type_Conn, ByVal s() As String) As DataTable
        Dim tb As DataTable
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim idx As Integer
        Dim str As String
        Dim dasql As SqlDataAdapter
        Dim cmdsql As SqlCommand

        tb = New DataTable
        str = s(0)
        ' daten sammeln...
        For idx = 1 To s.GetUpperBound(0)
            str &= " UNION " & s(idx)
        Next

        Try
            Select Case Conn.DBType
                Case DB_ACCESS
                    da = New OleDbDataAdapter
                    cmd = New OleDbCommand(str, Conn.connAccess)

                    da.SelectCommand = cmd
                    da.Fill(tb)

                Case DB_SQLSERVER
                    dasql = New SqlDataAdapter
                    cmdsql = New SqlCommand(str, Conn.connSQL)

                    dasql.SelectCommand = cmdsql
                    dasql.Fill(tb)

            End Select
        Catch ex As Exception
            CallErrHandler(Err, "Table_SelectUnion")
            Return Nothing
        End Try
        Return tb

    End Function


    ' ************************************************************************************************
    ' Description: SELECT-Anweisung erzeugen
    '
    ' Parameters:	conn            Datenbankverbindung
    '               TblHandle       zum Handle gehörende Tabelle
    '               flselect        zu selektierende Felder
    '               flwhere         gewünschte Einschränkungen
    '               florder         Feld, nach dem sortiert werden soll
    '
    ' Returns:	    SQL-Anweisung
    '
    ' Remarks:      erweiterte Version, in welcher auch die Tabellen-Definition übergeben wird. (ZObj gebraucht das)
    '
    ' Created:	    23.02.2007
    ' ************************************************************************************************
    Public Shared Function Table_GetSelectString(ByVal conn As Type_Conn, ByVal TblHandle As Integer, _
                                                        ByVal Distinct As Boolean, ByRef flselect() As Type_FldVal, _
                                                        ByRef flwhere() As Type_FldVal, ByRef florder() As Type_FldVal, _
                                                        ByRef flgroupby() As Type_FldVal) As String
        Dim fieldStr As String
        Dim sqlstring As String
        Dim Add As String = ""
        Dim TabellenName As Boolean = False

        fieldStr = "*"
        If Not flselect Is Nothing Then fieldStr = SQL_MakeFieldList(conn, TBL.NOTBL, flselect)

        If TblHandle <> 100000001 Then
            If TblHandle \ 1000 = 3 Then TabellenName = True
        End If

        If TabellenName = True Then
            sqlstring = W(TblHandle) & SQL_MakeWhereClause(conn, TBL.NOTBL, flwhere, True)
        Else

            sqlstring = "SELECT "
            If Distinct = True Then sqlstring &= "DISTINCT "
            sqlstring &= fieldStr & " FROM " & W(TblHandle) & SQL_MakeWhereClause(conn, TblHandle, flwhere, True)
        End If

        If Not florder Is Nothing Then
            sqlstring &= " ORDER BY " & SQL_MakeFieldList(conn, TBL.NOTBL, florder)
        End If

        Return sqlstring

    End Function

    Public Shared Function Table_SelectList(ByVal DBHandle As Integer, ByVal TableName As String, ByVal FieldName1 As String, ByVal FieldName2 As String) As DataTable
        Dim conn As Type_Conn
        Dim selectColumns As String
        Dim tb_new, tb As DataTable
        Dim row As DataRow
        Dim fl() As Type_FldVal

        conn = New Type_Conn
        tb_new = Nothing

        selectColumns = FieldName1
        If FieldName2 <> "" Then selectColumns &= "," & FieldName2


        ' Verzeichnis öffnen
        If DB_Open(DBHandle, conn) <> ERR_SUCCESS Then Return Nothing
        tb = Table_Select(conn, "SELECT DISTINCT " & selectColumns & " FROM " & TableName)
        row = tb.NewRow      ' Leere Row einfügen!!
        tb.Rows.Add(row)

        ' select negativ auf NULL-value
        fl = Nothing
        TypeFldVal_Set(fl, selectColumns)

        tb_new = DataTable_Select(tb, Nothing, Nothing, fl, False)

        ' Verzeichnis schliessen
        DB_Close(conn)

        Return tb_new
    End Function

    ' ************************************************************************************************
    ' Description: Binärdaten über den Web-Service speichern
    ' 
    ' Parameters:	Conn
    '               TblDef
    '               FieldName
    '               ID
    '               DataStream
    ' Returns:	    
    '
    ' Remarks:      
    '
    ' ************************************************************************************************
    Public Shared Sub Table_RecInsertBinarySQLServer(ByRef Conn As Type_Conn, ByVal TblDef As Object, ByVal FieldName As String, ByVal ID As String, ByVal DataStream() As Byte)

        Dim Service_obj As de.sybelix.www.wsGetData = ws_Get()
        Service_obj.WsUpdateByteStream(0, Table_NameFromHandle(TblDef), FieldName, ID, DataStream)

    End Sub

#Region " Table select functions... "

    ' ************************************************************************************************
    ' Description: Select-Statement ausführen, als DataSet
    ' 
    ' Parameters:	conn        Datenbank-Connection
    '               Sql     SQL-Statement
    ' Returns:	    die Zieltabelle, als DataSet
    '
    ' Remarks:      Version II, multiple keys / Spaltenanzahlunabhängig
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Overloads Shared Function Table_Select(ByRef Conn As Type_Conn, ByVal Sql As String) As DataTable
        Dim dummy As Long
        Return Table_ExecuteSelect(Conn, Sql, "Table_Select:" & Sql, dummy)

    End Function

    Public Overloads Shared Function Table_Select(ByRef Conn As Type_Conn, ByVal Sql As String, ByRef ErrCode As Long) As DataTable
        Return Table_ExecuteSelect(Conn, Sql, "Table_Select:" & Sql, ErrCode)

    End Function

    ' ************************************************************************************************
    ' Description: SQL-Statement erzeugen
    ' 
    ' Parameters:	conn        Datenbank-Connection
    '               TblHandle     Tabellen-Handle
    '               flselect    zu selektierende Felder ( Struct fl)
    '               flwhere     gewünschte Einschränkungen (Array fl)
    '               florder     Sortierung (Struct fld)
    ' Returns:	    sql-syntax-Zeichenkette
    '
    ' Remarks:      VERSION II, Where-Clause ist array of fl, order ist array of fld .. 
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Overloads Shared Function Table_Select(ByRef Conn As Type_Conn, ByVal TblDef As Object, _
                                                  Optional ByVal Distinct As Boolean = False, Optional ByRef flselect() As Type_FldVal = Nothing, Optional ByRef flwhere() As Type_FldVal = Nothing, _
                                                  Optional ByRef florder() As Type_FldVal = Nothing, Optional ByRef flgroupby() As Type_FldVal = Nothing) As DataTable

        Dim dt As New DataTable
        Dim sel As String
        Dim fieldStr As String
        Dim sqlstring As String
        Dim dummy As Long

        ' VERSION I...
        sel = "*"
        fieldStr = Table_NameFromHandle(TblDef)

        Dim TabellenName As Boolean = False
        If Not flselect Is Nothing Then sel = SQL_MakeFieldList(Conn, TBL.NOTBL, flselect)


        If IsNumeric(TblDef) Then
            If CLong(TblDef) <> 100000001 And CLong(TblDef) <> 100000003 Then
                If CLong(TblDef) \ 1000 = 3 Then TabellenName = True
            End If
        End If

        If TabellenName = True Then
            sqlstring = fieldStr & SQL_MakeWhereClause(Conn, TBL.NOTBL, flwhere, True)
        Else
            sqlstring = "SELECT "
            If Distinct = True Then sqlstring &= "DISTINCT "

            If fieldStr.IndexOf("LEFT JOIN") < 0 Then
                sqlstring &= sel & " FROM " & fieldStr & SQL_MakeWhereClause(Conn, TblDef, flwhere, True)
            Else
                sqlstring &= sel & " FROM " & fieldStr & SQL_MakeWhereClause(Conn, Nothing, flwhere, True)
            End If
        End If


        If Not flgroupby Is Nothing Then
            sqlstring &= " GROUP BY " & SQL_MakeFieldList(Conn, TBL.NOTBL, flgroupby)
        End If

        If Not florder Is Nothing Then
            sqlstring &= " ORDER BY " & SQL_MakeFieldList(Conn, TBL.NOTBL, florder)
        End If


        dt = Table_Select(Conn, sqlstring, dummy)
        Conn.ErrorCode = dummy
        Return dt

    End Function

    Public Shared Function Table_Select2(ByVal DBHandles() As Integer, ByVal TblHandle As Integer, _
                               ByRef flselect() As Type_FldVal, _
                               ByRef flwhere() As Type_FldVal, _
                               ByRef florder() As Type_FldVal, _
                               ByRef flgroupby() As Type_FldVal) As DataTable
        Dim idx As Integer = 0
        Dim conn As Type_Conn
        Dim dt As DataTable = Nothing
        Dim HasData As Boolean = False

        conn = New Type_Conn
        Do
            If DB_Open(DBHandles(idx), conn) = ERR_SUCCESS Then
                If Table_Exists(conn, TblHandle) Then
                    dt = Table_Select(conn, TblHandle, False, flselect, flwhere, florder, flgroupby)

                    If Not dt Is Nothing Then
                        If dt.Rows.Count > 0 Then HasData = True
                    End If
                End If
                DB_Close(conn)
            End If
            idx = idx + 1
        Loop Until HasData Or idx > DBHandles.GetUpperBound(0)

        Return dt

    End Function

#Region " Table_SelectJoin... "

    ' ************************************************************************************************
    ' Description: SQL-Join-Statement erzeugen und ausführen
    '
    ' Parameters:	Conn        datenbank conn
    '               distinct    True = Nur einzelnde Werte / False = Viele mögliche Werte
    '               Art         Join-Typ: LEFt, RIGHT, INNER
    '               TblHandle   Tabellen-Handle
    '               FldHandle   Feld-Handler für die Verbindungs-Relations
    '                           Sonst werden die Felder benötigt
    '               flselect1
    '               flselect2   zu selektierende Felder
    '               flwhere1
    '               flwhere2    gewünschte Einschränkungen
    '               florder1    Orderdefinition (Felder)
    '               florder2    Order Dimension
    ' Returns:	    Zieltabelle, als DataSet
    ' Remarks:      31.10.2006 
    ' Created:	    22.01.2006
    ' ************************************************************************************************
    Public Overloads Shared Function Table_SelectJoin(ByRef Conn As Type_Conn, ByVal distinct As Boolean, ByVal Art As String, ByVal TblHandle() As Integer, ByVal FldHandle() As Integer, _
                    ByRef flselect1() As Type_FldVal, ByRef flselect2() As Type_FldVal, _
                    ByRef flwhere1() As Type_FldVal, ByRef flwhere2() As Type_FldVal, _
                    ByRef florder1() As Type_FldVal, ByRef florder2() As Type_FldVal _
                     ) As DataTable
        Dim dt As DataTable
        Dim fieldStr As String
        Dim sqlstring As String
        Dim J As String
        Dim dsel As String
        Dim ordersql As String
        Dim where1, where2 As String


        dt = New DataTable


        ' SELECT
        fieldStr = "*"
        ordersql = ""
        J = ""
        dsel = COMModuleGlobals.StrIf(" DISTINCT ", String.Empty, distinct)

        ' Table-JOIN - Bedingungen
        If Not flselect1 Is Nothing Or Not flselect2 Is Nothing Then
            fieldStr = _
                  SQL_MakeFieldList(Conn, TblHandle(0), flselect1) & _
                  COMModuleGlobals.StrIf(",", String.Empty, Not flselect1 Is Nothing And Not flselect2 Is Nothing) & _
                  SQL_MakeFieldList(Conn, TblHandle(1), flselect2)
            'replacen von [*] mit * zulassen, da sonnt der select nicht funktioniert


            fieldStr = fieldStr.Replace("[*]", "*")
        End If

        ' WHERE-Klausel bestimmen
        If Not flwhere1 Is Nothing Or Not flwhere2 Is Nothing Then
            where1 = String.Empty
            where2 = String.Empty

            If Not flwhere2 Is Nothing Then where2 = SQL_MakeWhereClause(Conn, TblHandle(1), flwhere2, True)
            If Not flwhere1 Is Nothing Then where1 = SQL_MakeWhereClause(Conn, TblHandle(0), flwhere1, True)

            If Not flwhere2 Is Nothing And Not flwhere1 Is Nothing Then
                ' Where entfernen
                where2 = where2.Remove(0, 6)
            End If


            J = where1 & COMModuleGlobals.StrIf(" AND ", String.Empty, Not flwhere1 Is Nothing And Not flwhere2 Is Nothing) & where2
        End If


        ' Order-By-Bedingungen
        If Not florder1 Is Nothing Or Not florder2 Is Nothing Then
            ordersql = _
                   SQL_MakeFieldList(Conn, TblHandle(0), florder1) & _
                   COMModuleGlobals.StrIf(String.Empty, ",", florder1 Is Nothing) & _
                   SQL_MakeFieldList(Conn, TblHandle(1), florder2)
            ordersql = ordersql.Trim
            If ordersql.EndsWith(",") Then ordersql = ordersql.Substring(0, ordersql.Length - 1)
        End If


        ' Join-String bestimmen
        sqlstring = Table_Join(Art, TblHandle(0), TblHandle(1), FldHandle(0), FldHandle(1))

        ' String
        J = "SELECT " & _
            dsel & _
            fieldStr & _
            " FROM " & sqlstring & J

        ' Order-String
        If ordersql <> "" Then J &= " ORDER BY " & ordersql

        ' Feld mit Werte ausfüllen
        Try
            Select Case Conn.DBType
                Case DB_ACCESS

                    Dim da As OleDbDataAdapter
                    Dim cmd As OleDbCommand

                    da = New OleDbDataAdapter
                    cmd = New OleDbCommand(J, Conn.connAccess)

                    da.SelectCommand = cmd
                    da.Fill(dt)

                Case DB_SQLSERVER

                    J = J.Replace("#", "'")

                    Dim da As SqlDataAdapter
                    Dim cmd As SqlCommand

                    da = New SqlDataAdapter
                    cmd = New SqlCommand(J, Conn.connSQL)

                    da.SelectCommand = cmd
                    da.Fill(dt)

            End Select
        Catch ex As Exception
            CallErrHandler(Err, "Table_SelectJoin")
            Return Nothing
        End Try
        Return dt

    End Function
#End Region

#End Region
#End Region


#End Region

    Public Shared Function TableDef_FieldExists(ByVal Conn As Type_Conn, ByVal TblHandle As Integer, ByVal FldHandle As Integer) As Boolean
        Dim fl(2) As Type_FldVal

        fl(0).Name = W(DBF_WSCODE) : fl(0).Typ = TYP_TEXT : fl(0).Value = W(Conn.DBHandle)
        fl(1).Name = W(DBF_TBLNAME) : fl(1).Value = W(TblHandle) : fl(1).Typ = TYP_TEXT
        fl(2).Name = W(DBF_FLDNAME) : fl(2).Value = W(FldHandle) : fl(2).Typ = TYP_TEXT

        Return (Table_GetRecCount(Conn, TBL.TABLEDEFS, fl) >= 1)
    End Function

    ' ************************************************************************************************
    ' Description: Update von Master-Table-Records
    '
    ' Parameters:	conn
    '               TblHandleHeader     Tablename oder handle der Hauptdatentabelle
    '               ID                  ID des Record, der geändert werden soll
    '               StandardValues      Die Standardwerte (pn, mn, user..)
    '               DokumentName        Caption 
    '               Bezügnummer         bezugsnummer für die spätere suche
    '               FormatVorlage       Speicherort der Originalvorlage
    ' Returns:	    Fehlercode
    '
    ' Remarks:      
    '
    ' Created:	    27.01.2011
    ' ************************************************************************************************
    Public Shared Function Data_UpdateHeader(ByVal conn As Type_Conn, ByVal TblHandleHeader As Integer, ByVal ID As Object, ByVal StandardValues As Type_DBStandardValues, _
                                              ByVal DokumentName As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal FormatVorlage As String) As Integer
        Dim fle() As Type_FldVal = Nothing
        Dim wh() As Type_FldVal = Nothing

        If DokumentName <> String.Empty Then TypeFldVal_Set(fle, W(DBF_SATZNAME), DokumentName)
        If Bezugsnummer1 <> String.Empty Then TypeFldVal_Set(fle, W(DBF_BEZUGSNUMMER1), Bezugsnummer1)
        If Bezugsnummer2 <> String.Empty Then TypeFldVal_Set(fle, W(DBF_BEZUGSNUMMER2), Bezugsnummer2)
        If FormatVorlage <> String.Empty Then TypeFldVal_Set(fle, W(DBF_FORMATVORLAGE), FormatVorlage)

        TypeFldVal_Set(fle, W(DBF_USERNAME_GEAENDERT), StandardValues.UserLastChange, W(7000))
        TypeFldVal_Set(fle, W(DBF_ZEIT_LETZTEAENDERUNG), StandardValues.UserTimeLastChange, TYP_DATETIME)

        If TypeOf ID Is String Then
            TypeFldVal_Set(wh, W(DBF_ID), ID, W(7000))
        Else
            TypeFldVal_Set(wh, W(DBF_ID), ID, W(7001))
        End If


        ' record aktualisieren
        Return Table_RecUpdate(conn, TblHandleHeader, fle, wh)
    End Function

#Region " Delete .. "
    ' ************************************************************************************************
    ' Description: Datenlösch-Optionen 
    ' 
    ' Parameters:	DBHandle            Handle des Verzeichnisses
    '               TblDef              Daten-(Tabellen-)Name!
    '               LocalHost
    '               ID
    ' Returns:	    -
    '
    ' Remarks:      - Diese Funktion sollte auf die TakeOff... Methoden umgestellt werden, damit 
    '               dort das gleiche gelöst werden kann: "gesteuertes Recorddelete" 18.08.2006
    '
    ' Created:	    30.06.2006
    '               26.09.2007  new conn str
    ' ************************************************************************************************
    Public Shared Sub Data_DeleteRecord(ByVal DBHandle As Integer, ByVal TblDef As Object, ByVal LocalHost As Boolean, ByVal ID As Object)
        Dim wh() As Type_FldVal
        Dim conn As Type_Conn

        wh = Nothing
        If TypeOf ID Is String Then
            TypeFldVal_Set(wh, W(DBF_ID), ID, W(7000))
        Else
            TypeFldVal_Set(wh, W(DBF_ID), ID, W(7001))
        End If

        conn = New Type_Conn
        Using DB_Open(DBHandle, LocalHost, conn)
            Table_RecDelete(conn, TblDef, wh)
        End Using


    End Sub

    ' ************************************************************************************************
    ' Description: Alle Dokumente mit IDFremd löschen
    ' 
    ' Parameters:	IDFremd             Fremd-ID der Dokumente
    ' Returns:	    -
    '
    ' Remarks:      - 
    '               
    ' Created:	    27.01.2011
    ' ************************************************************************************************
    Public Shared Sub Data_DeleteHeaderVorgang(ByVal IDFremd As String)
        Dim wh() As Type_FldVal
        Dim conn As Type_Conn

        wh = Nothing
        TypeFldVal_Set(wh, W(DBF_FREMDID), IDFremd)

        conn = New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim dt As DataTable

            dt = Table_Select(conn, TBL.DOCUMENT, False, Nothing, wh, Nothing, Nothing)

            If Not DataTable_IsEmpty(dt) Then
                For ctr As Integer = 0 To dt.Rows.Count - 1
                    Data_DeleteHeader(conn, DB_IDX_HEADER, CString(dt.Rows(ctr).Item(W(DBF_ID))))
                Next
            End If
        End Using
    End Sub

    ' ************************************************************************************************
    ' Description: HeaderTable Datenlöschung
    ' 
    ' Parameters:	TblHandleHeader     Tablename oder handle der Hauptdatentabelle
    '               ID                  ID des Record der gelöscht werden soll
    ' Returns:	    Fehlercode der Function
    '
    ' Remarks:      
    '
    ' Created:	    27.02.2008
    ' ************************************************************************************************
    Public Shared Function Data_DeleteHeader(ByVal conn As Type_Conn, ByVal TblHandleHeader As Integer, ByVal ID As Object) As Integer
        Dim wh() As Type_FldVal = Nothing

        TypeFldVal_Set(wh, W(DBF_ID), ID, ID_GetTypeFromValue(ID))
        Return Table_RecDelete(conn, TblHandleHeader, wh)
    End Function


    ' ************************************************************************************************
    ' Description: Datenlöschung Detailtable
    ' 
    ' Parameters:	conn
    '               TblHandleDetails        Tablename oder handle des Detailtabelle
    '               Parent                  ID des Hauptdateneintrags zu dem die Details kommen
    ' Returns:	    Fehlercode der Function
    '
    ' Remarks:      
    '
    ' Created:	    01.03.2008
    ' ************************************************************************************************
    Shared Function Data_DeleteDetails(ByVal conn As Type_Conn, ByVal TblHandleDetails As Integer, ByVal ParentID As Object) As Integer
        Dim wh() As Type_FldVal = Nothing

        TypeFldVal_Set(wh, W(DBF_PARENTID), ParentID, ID_GetTypeFromValue(ParentID))
        Return Table_RecDelete(conn, TblHandleDetails, wh)
    End Function

#End Region

    Public Shared Function TableDef_Load(ByVal Conn As Type_Conn, ByVal TblHandle As Integer, ByRef fl() As Type_FldVal) As Boolean
        Dim dta() As Type_FldVal

        ReDim dta(2)
        dta(0).Name = W(DBF_WSCODE) : dta(0).Typ = TYP_TEXT : dta(0).Value = W(Conn.DBHandle)
        dta(1).Name = W(DBF_TBLNAME) : dta(1).Value = W(TblHandle) : dta(1).Typ = TYP_TEXT
        dta(2).Name = W(DBF_FLDNAME) : dta(2).Typ = TYP_TEXT

        Dim ok As Boolean
        Dim ctr As Integer

        For ctr = 0 To fl.GetUpperBound(0)
            dta(2).Value = fl(ctr).Name
            fl(ctr).Typ = CStr(Table_GetFieldValue(Conn, TBL.TABLEDEFS, dta, "FieldTypeSQL"))
        Next

        Return ok
    End Function

    ' ***************************************************************************************************************
    '                                FONT
    ' ***************************************************************************************************************

    Public Shared Function Font_GetID(ByVal conn As Type_Conn, ByVal fname As String, ByVal fgroesse As Integer, ByVal fschnitt As Integer) As Long
        Dim dt As DataTable
        Dim fl() As Type_FldVal = Nothing

        TypeFldVal_Set(fl, W(DBF_FONTNAME), fname)
        TypeFldVal_Set(fl, W(DBF_FONTGROESSE), fgroesse, W(7001))
        TypeFldVal_Set(fl, "Fontschnitt", fschnitt, W(7001))

        dt = Table_Select(conn, TBL.FONTS, False, Nothing, fl, Nothing, Nothing)
        If DataTable_IsEmpty(dt) Then Return -1

        Return CLong(dt.Rows(0).Item(W(DBF_ID)))

    End Function

    Public Shared Sub Font_Get(ByVal conn As Type_Conn, ByVal idx As Integer, ByRef fname As String, ByRef fgroesse As Integer, ByRef fschnitt As Integer)
        Dim fl(0) As Type_FldVal
        Dim dt As DataTable

        dt = New DataTable

        fl(0).Name = W(DBF_ID)
        fl(0).Value = idx
        fl(0).Typ = W(7001)

        dt = Table_Select(conn, TBL.FONTS, False, Nothing, fl, Nothing, Nothing)

        fname = "Courier New"
        fgroesse = CInt(CDbl("12") * 100)
        fschnitt = 0

        If Not dt Is Nothing Then
            If dt.Rows.Count = 1 Then
                fname = CStr(dt.Rows(0).Item("Fontname"))
                fgroesse = CInt(dt.Rows(0).Item("Fontgröße"))
                fschnitt = CInt(dt.Rows(0).Item("Fontschnitt"))
            End If
        End If


    End Sub


    Public Shared Function Font_Save(ByVal Conn As Type_Conn, ByVal TblHandle As Integer, ByVal FontName As String, ByVal FontSize As Integer, ByVal FontSchnitt As Byte) As Long
        Dim fl(2) As Type_FldVal
        Dim aa As Object
        Dim FontID As Long = -1

        fl(0).Name = "FontName" : fl(0).Value = FontName
        fl(1).Name = "Fontgröße" : fl(1).Value = FontSize : fl(1).Typ = W(7001)
        fl(2).Name = "Fontschnitt" : fl(2).Value = FontSchnitt : fl(2).Typ = W(7001)

        aa = Table_GetFieldValue(Conn, TblHandle, fl, "ID")
        If Not aa Is Nothing Then Return CLong(aa)

        ReDim Preserve fl(3)
        fl(3).Name = "ID"
        If Conn.DBHandle = DB_HDL_DATA Then        ' lokale Zeitid
            fl(3).Value = 1000
        Else
            fl(3).Value = 0
        End If
        fl(3).Typ = W(7001)

        Return CLng(Table_RecInsert(Conn, TblHandle, fl, True, False, Nothing))
    End Function

    Public Shared Function Font_SaveAlt(ByVal Conn As Type_Conn, ByVal TblHandle As Integer, ByVal FontName As String, ByVal FontSize As Integer, ByVal FontSchnitt As Byte) As Long
        Dim fl(2) As Type_FldVal
        Dim aa As Object

        fl(0).Name = "FontName" : fl(0).Value = FontName
        fl(1).Name = "Fontgröße" : fl(1).Value = FontSize
        fl(2).Name = "Fontschnitt" : fl(2).Value = FontSchnitt

        TableDef_Load(Conn, 1002, fl)

        aa = Table_GetFieldValue(Conn, TblHandle, fl, "ID")

        If aa Is Nothing Then
            ReDim Preserve fl(3)
            fl(3).Name = "ID" : fl(3).Value = 0 : fl(3).Typ = W(7001)
            Table_RecInsert(Conn, TblHandle, fl, True, False, Nothing)
            Return CLng(fl(3).Value)
        Else
            Return CLng(aa)
        End If

    End Function

#Region " ID ..."

    Public Shared Function ID_GetIDSTypeFromValue(ByVal ID As Object) As IDS
        If TypeOf ID Is String Then Return IDS.TEXTSET
        Return IDS.LONGSET
    End Function

    Public Shared Function ID_GetTypeFromValue(ByVal ID As Object) As String
        If TypeOf ID Is String Then Return W(7000)
        Return W(7001)
    End Function
    Public Shared Function ID_GetType(ByVal IDTyp As String) As String
        If CDbl(IDTyp) = IDS.TEXTSET Then Return W(7000)
        Return W(7001)
    End Function

    ' ************************************************************************************************
    ' ID_Dummy
    ' 
    ' Parameters:	IDType      LONGSET (Handles die Auto-Start-ID aus
    '                           TEXTSET   (wenn ID = "-" ist, wird nur übergeben, wenn ID übergeben wurde
    ' Returns:	    ein Start-ID
    '
    ' Remarks:      
    '
    ' Created:	    24.08.2006
    ' ************************************************************************************************
    Public Shared Function ID_Dummy(ByVal IDType As IDS) As Object
        If IDType = IDS.LONGSET Then Return -10000
        If IDType = IDS.TEXTSET Then Return "------"    ' NICHT in DB eingeschrieben..)
        Return Nothing
    End Function


    ' ************************************************************************************************
    '                    DAS Nulldokument-TEXT-ID-Datum (reversed): 
    ' ************************************************************************************************

    Public Shared Function ID_Init(ByVal IDType As IDS) As Object
        If IDType = IDS.LONGSET Then Return -1
        If IDType = IDS.TEXTSET Then Return "-"
        Return Nothing
    End Function

    Public Shared Function ID_IsValid(ByVal ID As Object) As Boolean
        If TypeOf ID Is Integer Then Return CInteger(ID) >= 0
        If TypeOf ID Is Long Then Return CLong(ID) >= 0
        If TypeOf ID Is String Then Return Not CString(ID) = "-"
        Return Nothing
    End Function

#End Region

#Region " Next Record/Field functions "

    Public Shared Function Field_SetNextRecID(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal fl() As Type_FldVal) As Object
        Dim idx As Integer
        Dim key As String
        Dim ishashed As IDS


        For idx = 0 To fl.GetUpperBound(0)
            key = UCase(fl(idx).Name)
            If key = W(DBF_ID) Then
                ishashed = IDS.LONGSET

                If fl(idx).Typ = TYP_TEXT Then ishashed = IDS.TEXTSET
                fl(idx).Value = Field_GetNextRecID(Conn, TblDef, fl(idx).Name, ishashed, fl(idx).Value, CInteger(fl(idx).Index))

                Return fl(idx).Value
            End If
        Next
        Return Nothing
    End Function

#Region " A-DELETE record from a table... "

    ' ************************************************************************************************
    ' Description:  Delete a record from the table
    ' 
    ' Parameters:	Conn            connection struc
    '               TblDef          tabel definition / for the moment, only the name....
    '               wherePart       where-statement for the delete (fl-Array oder string)
    ' Returns:	    Error-Codes
    '
    ' Remarks:      This function is equal to the delete from operation out of the testfield
    '
    ' Created:	    03.09.2006
    '               31.01.2007  neuer Parameter statt fl-Array wherePart: string-Where Statement
    ' ************************************************************************************************
    Public Shared Function Table_RecDelete(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal wherePart As Object) As Integer
        Dim SqlCmds() As String
        Dim errs() As Integer

        ReDim SqlCmds(0)
        ReDim errs(0)

        Select Case Conn.DBType
            Case DB_ACCESS
                SqlCmds(0) = "DELETE * FROM "
            Case DB_SQLSERVER
                SqlCmds(0) = "DELETE FROM "
        End Select

        If TypeOf wherePart Is Type_FldVal() Then
            SqlCmds(0) &= Table_NameFromHandle(TblDef) & SQL_MakeWhereClause(Conn, TblDef, CType(wherePart, Type_FldVal()), True)
        ElseIf TypeOf wherePart Is String Then
            SqlCmds(0) &= Table_NameFromHandle(TblDef) & " WHERE " & CString(wherePart)
        End If

        errs(0) = ERRCODE.DB_DELETE
        Return DB_ExecuteSQLCommands(Conn, SqlCmds, errs)

    End Function


    Public Shared Function Table_RecDelete(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal fl() As Type_FldVal) As Integer
        Dim SqlCmd As String = ""
        Dim errs() As Integer

        ReDim errs(0)
        Select Case Conn.DBType
            Case DB_ACCESS
                SqlCmd = "DELETE * FROM " & Table_NameFromHandle(TblDef) & SQL_MakeWhereClause(Conn, TblDef, fl, True)
            Case DB_SQLSERVER
                SqlCmd = "DELETE  FROM " & Table_NameFromHandle(TblDef) & SQL_MakeWhereClause(Conn, TblDef, fl, True)
        End Select

        Return Table_ExecuteNonQuery(Conn, SqlCmd, "")

    End Function

#End Region

#Region " A-UPDATE record on table... "
    ' ************************************************************************************************
    ' Description: Update  eines Records 
    ' 
    ' Parameters:	Conn    Connection
    '               TblDef  Name od. Handle der Tabelle
    '               fl      Array of fld with names and vals to insert....
    '               WHERE-Bedingung
    ' Returns:	    Fehlercode
    '
    ' Remarks:      
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function Table_RecUpdate(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal fl() As Type_FldVal, ByVal wh() As Type_FldVal) As Integer
        Dim ok As Object
        Dim StrSQL, tblName As String

        Dim ReducedHashKey As Boolean = True

        ' Tabelle unterscheiden zwischen Text und Zahlen..  (Microsoft SQL Server bzw. OleDB Driver)
        If IsNumeric(TblDef) Then
            tblName = W(CLong(TblDef))
        Else
            tblName = CStr(TblDef)
        End If

        StrSQL = "UPDATE " & tblName & " SET " & _
                 SQL_MakeUpdateString(Conn, fl) & SQL_MakeWhereClause(Conn, TblDef, wh, True)
        ok = Table_ExecuteNonQuery(Conn, StrSQL, "Table_RecUpdate")

        Return CInt(ok)

    End Function

    ' ************************************************************************************************
    ' Description: SetzeStatus, setzt Status des Records auf 
    '
    ' Parameters:
    ' Returns:	    Fehlercode
    ' Remarks:      
    ' Created:	    25.03.2010  init
    ' ************************************************************************************************
    Public Shared Function Table_RecSetState(ByVal Conn As Type_Conn, ByVal TblHandle As Integer, ByVal RecID As Long, ByVal Status As Integer) As Integer
        Dim fl() As Type_FldVal = Nothing
        Dim whfl() As Type_FldVal = Nothing

        TypeFldVal_Set(whfl, W(DBF_ID), RecID, W(7001))
        TypeFldVal_Set(fl, W(DBF_STATUS), Status, W(7001))

        Return Table_RecUpdate(Conn, TblHandle, fl, whfl)

    End Function

    ' ************************************************************************************************
    ' Description: SQL-Update-Zeichenkette 
    ' 
    ' Parameters:	conn Verbindung
    '               fl()    Feldinhalt
    ' Returns:	SQL-string
    '
    ' Remarks:      Update on FL-Array
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function SQL_MakeUpdateString(ByVal Conn As Type_Conn, ByVal fl() As Type_FldVal) As String
        Dim sepchr As String
        Dim SetStr As String
        Dim SqlIdx As Integer
        Dim ValItem As String

        SetStr = String.Empty

        For SqlIdx = 0 To fl.GetUpperBound(0)

            Select Case fl(SqlIdx).Typ
                Case W(7006)
                    ValItem = DateTime_GetDBStringInsert(fl(SqlIdx).Value, CType(Conn.DBType, DB_TYP))
                Case Else
                    ValItem = CString(fl(SqlIdx).Value)
            End Select

            sepchr = SQL_GetSepChar(True, fl(SqlIdx).Typ, CType(Conn.DBType, DB_TYP))

            If Conn.DBType = DB_SQLSERVER Then

                If fl(SqlIdx).Typ = W(7008) Then
                    sepchr = "'"
                End If
                If fl(SqlIdx).Value Is Nothing Then
                    sepchr = ""
                End If
            End If

            SetStr &= "[" & fl(SqlIdx).Name & "] = " & sepchr & ValItem.Replace("'", "''") & sepchr
            If SqlIdx < fl.GetUpperBound(0) Then SetStr &= ","
        Next

        Return SetStr

    End Function
#End Region

#Region " Insert Table Dataset... from Fieldlist to sql string.. "

    ' ************************************************************************************************
    ' Description: SQL-INSERT-Befehl erzeugen
    ' 
    ' Parameters:	conn    Verbindung
    '               TblDef  Tablle für die das Insert gelten soll
    '               fl()    Felder einer (Gerüst-, Kopf-, Detail-..) Tabelle
    ' Returns:	SQL-string
    '
    ' Remarks:      
    '
    ' Created:	    02.08.2006
    ' change:       10.01.2010  konstante.typ hinzugefügt
    ' ************************************************************************************************
    Public Shared Function SQL_MakeInsertString(ByVal Conn As Type_Conn, ByVal TblDef As Object, ByVal fl() As Type_FldVal) As String
        Dim insVals As String
        Dim insStrs As String
        Dim Err As String
        Dim sepchr As String
        Dim getfld As String
        Dim idx As Integer
        Dim ValItem As String

        insVals = ""
        insStrs = ""
        getfld = ""

        'Feldnumerierung
        For idx = 0 To fl.GetUpperBound(0)

            Select Case fl(idx).Typ
                Case W(7006)
                    ValItem = DateTime_GetDBStringInsert(fl(idx).Value, CType(Conn.DBType, DB_TYP))
                Case W(7001)
                    ValItem = CStr(CLong(Math.Round(CDbl(fl(idx).Value))))
                Case W(7007) 'We had trouble with english decimal seperator here
                    If Conn.DBType = DB_SQLSERVER Then
                        ValItem = CString(fl(idx).Value).Replace(",", ".")
                    Else
                        ValItem = CString(fl(idx).Value)
                    End If
                Case Else
                    ValItem = CString(fl(idx).Value)
            End Select

            sepchr = SQL_GetSepChar(True, fl(idx).Typ, CType(Conn.DBType, DB_TYP))

            If Not ValItem = "" Then        ' Hat einen Inhalt
                If insStrs <> "" Then       ' Hat schon 1 (+)Feld
                    insStrs &= ","
                    insVals &= ","
                End If

                insStrs &= "[" & fl(idx).Name & "]"
                insVals &= sepchr & ValItem.Replace("'", "''") & sepchr
            End If
        Next

        ' nach allen Teilen der Verbindung alle drin?.....
        If insStrs = "" Then
            Err = ""
        Else
            Err = "(" & insStrs & ") VALUES (" & insVals & ")"
        End If

        Return Err

    End Function

#End Region

#End Region


#Region " Database functions "
    ' ************************************************************************************************
    ' Description: Ein Data-Objekt schliessen
    ' 
    ' Parameters:	conn Datenbank-Handler
    '
    ' Returns:	    NIL
    '
    ' Remarks:      
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Sub DB_Close(ByVal Conn As Type_Conn)
        Try
            Select Case Conn.DBType
                Case DB_ACCESS
                    If Not Conn.connAccess Is Nothing Then Conn.connAccess.Close()
                Case DB_SQLSERVER
                    If Not Conn.connSQL Is Nothing Then Conn.connSQL.Close()
            End Select
            DB_OpenListDecr(Conn)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Joins (SQL-Strings)... "

    ' ************************************************************************************************
    ' Description: SQL-Join-Statement erzeugen
    ' 
    ' Parameters:	Art             LEFt, RIGHT, INNER
    '               TblHandle1        Table-Handler 1       (Source)
    '               TblHandle2        Table-Handler 2       (Destination)
    '               FldHandle1        Key-Handler 1
    '               FldHandle2        Key-Handler 2
    ' Returns:	    SQL-String, für die Verbindung
    '
    ' Remarks:      tbl1 LEFT JOIN tbl2 ON Tbl1.FIELD1 = TBL2.Field2
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function Table_Join(ByVal Art As String, ByVal TblHandle1 As Integer, ByVal TblHandle2 As Integer, ByVal FldHandle1 As Integer, ByVal FldHandle2 As Integer) As String
        Dim k As String
        Dim f1, f2 As String

        Dim tbl1 As String = W(TblHandle1)
        Dim tbl2 As String = W(TblHandle2)

        f1 = W(FldHandle1)
        f2 = W(FldHandle2)

        k = tbl1 & " " & Art & " JOIN " & tbl2 & " ON " & tbl1 & "." & f1 & " = " & tbl2 & "." & f2

        Return k
    End Function

    Public Shared Function Table_NameFromHandle(ByVal TblDef As Object) As String
        ' Unterscheiden zwischen OleDb (MS-Access oder Excel) und Microsoft SQL Server: Tabelle ist entweder unterschiedlich 
        ' geklammert, oder halt gar nicht!

        If TypeOf TblDef Is String Then
            Return CStr(TblDef)
        ElseIf IsNumeric(TblDef) Then
            Return W(CLong(TblDef))
        Else
            Return CStr(TblDef)
        End If
    End Function

#End Region


#Region " Table generic functions (NO join or SELECT type)... "

    ' ************************************************************************************************
    ' Description: Prüft, ob eine Tabelle (eine Dimension) in der Datenbank existiert.
    '
    ' Parameters:	Conn        Datenbank-Handle
    '               TblDef      Table-Definiton or Table-Handle (Name)
    ' Returns:	    True, wenn Tabelle exisitert, False sonnst
    '
    ' Remarks:      !!!!!!! Vorsicht: Schnittstelle, Sub-Table.....  21.09.2005
    '
    ' Created:	    02.08.2006
    ' ************************************************************************************************
    Public Shared Function Table_Exists(ByVal Conn As Type_Conn, ByVal TblDef As Object) As Boolean

        Dim qrysql As String
        Dim Esistente As Boolean

        qrysql = "SELECT * FROM " & Table_NameFromHandle(TblDef)

        Select Case Conn.DBType
            Case DB_ACCESS
                Dim dacmd As New OleDbCommand()

                dacmd.CommandText = qrysql
                dacmd.Connection = Conn.connAccess

                Try
                    dacmd.ExecuteReader().Close()
                    Esistente = True
                Catch
                    Esistente = False
                End Try

            Case DB_SQLSERVER
                Dim dacmd As New SqlCommand()

                dacmd.CommandText = qrysql
                dacmd.Connection = Conn.connSQL

                Try
                    dacmd.ExecuteReader().Close()
                    Esistente = True
                Catch
                    Esistente = False
                End Try

        End Select

        Return Esistente

    End Function

#End Region

#End Region
#End Region

End Class
