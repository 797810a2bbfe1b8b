Imports System
Imports System.Data
Imports System.Configuration
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
Imports ICSharpCode
Imports ICSharpCode.SharpZipLib
Imports System.Net

Namespace PriraLio
Public Module COMPriraLio
#Region "general"
    ''' <summary>
    ''' Alternative handles accepted alongside the DB enum values in DB_Open and GetProviderName.
    ''' </summary>
    Public Const OBJDB As Integer = 100000000
    Public Const OBJTEXTS As Integer = 100000001
    Public Const DATADB As Integer = 100000002
    Public Const DATACONFIGS As Integer = 100000003

    Public Const COMPLDB As Integer = 100000004

    ''' <summary>
    ''' Selectors for File_GetInfo.
    ''' </summary>
    Public Const FileInfo_Version As Integer = 0
    Public Const FileInfo_CreationDate As Integer = 1
    Public Const FileInfo_Description As Integer = 2
    Public Const FileInfo_LastWriteDate As Integer = 3
    Public Const FileInfo_Size As Integer = 4

    Public Const SERVER_LOCALHOST As Integer = 0
    Public Const SERVER_SYBELIX As Integer = 1
    Public Const SERVER_PRIRALIO As Integer = 2

    Public Enum DB As Integer
        DATA = 0
        OBJECTS = 1
        ADMINISTRATION = 2
        CUSTOMS = 3
        COMPLIANCE = 4
        DATASQL = 5
        TESTDATA = 6
        HANDBUCH = 7
        COMPLIANCESQL = 8
    End Enum

    Public Enum DB_TYP As Integer
        DATATABLE = -1
        ACCESS = 0
        SQLSERVER = 1
        MYSQL = 3
        DATATABLE_NONE = 4
    End Enum

#End Region

#Region "connections"

    Public Structure Type_Conn
        Public ServerHandle As Integer
        Public DBHandle As Integer
        Public connStr As String
        Public connAccess As System.Data.OleDb.OleDbConnection
        Public connSQL As System.Data.SqlClient.SqlConnection
        Public drAccess As System.Data.OleDb.OleDbDataReader
        Public drSQL As System.Data.SqlClient.SqlDataReader
        Public DBType As Integer
        Public Index As Integer
        Public ErrorCode As Long
        Public LastOpError As Boolean
        Public LastErrorMessage As String
        Public ErrorMessages As Generic.List(Of String) 'global cumulated
        Public SQLString As Generic.List(Of String) 'per database
        Public SendErrorMessageToServer As Boolean
        Public DBIsOpen As Boolean
        Public DataSource As String
        Public ProviderName As String
        Public Target As String
    End Structure

#End Region

#Region "webservice"
    ''' <summary>
    ''' With ProxyOn false the web service client keeps its own default proxy. With an explicit
    ''' proxy, local addresses bypass it. An empty user means the process's default credentials, and
    ''' the domain is passed only when it is set.
    ''' </summary>
    Public Function ws_Get() As de.sybelix.www.wsGetData
        Dim ws As New de.sybelix.www.wsGetData
        If glb_Proxy.ProxyOn Then
            If glb_Proxy.UseDefault Then
                Dim defproxy As IWebProxy = WebRequest.DefaultWebProxy
                WebRequest.DefaultWebProxy = defproxy
                ws.Proxy = defproxy
            Else
                Dim proxy As New WebProxy(glb_Proxy.Proxy, glb_Proxy.Port)
                proxy.BypassProxyOnLocal = True
                If CString(glb_Proxy.User) = String.Empty Then
                    proxy.Credentials = System.Net.CredentialCache.DefaultCredentials
                Else
                    If CString(glb_Proxy.Domain) = String.Empty Then
                        proxy.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password)
                    Else
                        proxy.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password, glb_Proxy.Domain)
                    End If
                End If
                ws.Proxy = proxy
            End If

        End If
        Return ws
    End Function
#End Region

#Region "toolbox"
    ''' <summary>
    ''' Nothing and DBNull become "". Arrays are joined with commas, each element converted the same
    ''' way, for example bytes {1, 2, 3} give "1,2,3".
    ''' </summary>
    Public Function CString(ByVal s As Object) As String
        Dim value As String
        Dim ByteArray() As Byte
        Dim objArray As Array
        Dim i As Integer
        If s Is Nothing Then
            Return ""
        ElseIf s Is DBNull.Value Then
            Return ""
        ElseIf TypeOf s Is Byte() Then
            value = ""
            ByteArray = s
            For i = 0 To ByteArray.Length - 1
                If i <> 0 Then value &= ","
                value &= CString(ByteArray(i))
            Next
            Return value
        ElseIf TypeOf s Is System.Array Then
            value = ""
            objArray = s
            For i = 0 To objArray.Length - 1
                If i <> 0 Then value &= ","
                value &= CString(objArray(i))
            Next
            Return value
        Else
            Return CStr(s)
        End If
    End Function

    Public Function GetFirmennummerByLicenceNumber(ByVal Lizenznummer As String) As String
        Dim ret As Object
        Using mws As de.sybelix.www.wsGetData = ws_Get()
            Dim SQL As String
            Dim nData As String
            ' Single quotes are doubled so the licence number stays inside the SQL string literal.
            SQL = "select firmennummer from ASP_Lizenzen where lizenznummer='" & CString(Lizenznummer).Replace("'", "''") & "'"
            nData = ""
            ret = mws.ExecuteScalar("DATA", SQL, nData, "")
            Return CString(ret)
        End Using
    End Function

    ''' <summary>
    ''' Size and last write time are converted to strings implicitly. Any failure, such as a missing
    ''' file, gives "".
    ''' </summary>
    Function File_GetInfo(ByVal path As String, ByVal FileInfo As Integer) As String
        Dim fvi As System.Diagnostics.FileVersionInfo
        Dim fi As System.IO.FileInfo
        Dim sResult As String
        Try
            sResult = String.Empty
            fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(path)
            fi = New System.IO.FileInfo(path)
            Select Case FileInfo
                Case COMPriraLio.FileInfo_Version
                    Return fvi.FileVersion
                Case COMPriraLio.FileInfo_CreationDate
                    Return fi.CreationTime.ToShortDateString
                Case COMPriraLio.FileInfo_Description
                    Return fvi.FileDescription
                Case COMPriraLio.FileInfo_Size
                    Return fi.Length
                Case COMPriraLio.FileInfo_LastWriteDate
                    Return fi.LastWriteTime
                Case Else
                    Return sResult
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function FileExists(ByVal Path As String) As String
        Try
            Dim mws As de.sybelix.www.wsGetData = ws_Get()
            Return mws.File_Exists(Path)
        Catch ex As Exception
            ' On failure the exception text is returned in place of the service result.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' The UTF-8 file in the startup folder wins and is returned without any check. Otherwise the
    ''' file in the system directory is used, and a new number is made when that file is missing.
    ''' The stored line is always in Umkehren form.
    ''' </summary>
    Public Function GetLicenseNumber() As String
        Dim s As String
        Dim iniPath As String = System.Environment.SystemDirectory & "\" & "WinClt60.ini"
        Dim iniPathNew As String = Application.StartupPath & "\" & "WinClt60CN.ini"
        Dim Regvalue As String
        Dim lic As String = "??????????"
        If System.IO.File.Exists(iniPathNew) Then
            Dim mStr As New StreamReader(iniPathNew, System.Text.Encoding.UTF8)
            s = COMPriraLio.CString(mStr.ReadLine).Trim
            Regvalue = Umkehren(s)
            mStr.Close()
            Return Regvalue
        End If
        If System.IO.File.Exists(iniPath) Then
            Dim mStr As New StreamReader(iniPath)
            Regvalue = Umkehren(COMPriraLio.CString(mStr.ReadLine).Trim)
            mStr.Close()
            ' A value that is not exactly 10 numeric characters is deleted here, so the next block
            ' writes a fresh number in its place. If the delete fails, the invalid value is
            ' returned below.
            If Regvalue.Length <> 10 Or Not IsNumeric(Regvalue) Then
                Try
                    System.IO.File.Delete(iniPath)
                Catch ex As Exception
                End Try
            End If
        End If
        If System.IO.File.Exists(iniPath) Then
            Dim mStr As New StreamReader(iniPath)
            Regvalue = Umkehren(COMPriraLio.CString(mStr.ReadLine).Trim)
            mStr.Close()
            If Regvalue.Length <> 10 Or Not IsNumeric(Regvalue) Then lic = "??????????"
            Return Regvalue
        Else
            ' Randomize seeds Rnd from the timer first, so separate runs make different numbers. A
            ' failed write in the system directory throws to the caller.
            Dim mStr As StreamWriter
            Randomize()
            mStr = New StreamWriter(iniPath)
            lic = MakeLicenseNumber()
            mStr.WriteLine(Umkehren(lic))
            mStr.Close()
            Return lic
        End If
    End Function

    Public Function MakeLicenseNumber() As String
        ' The random value is padded to ten digits, for example 42 becomes "0000000042".
        Return GetRandomNum(1, 9999999999).ToString("0000000000")
    End Function

    ''' <summary>
    ''' Characters with code 36 or more map to 36 + (255 - code); the rest stay as they are. For
    ''' codes 36 to 255 the map is its own inverse, so this one function both encodes on write and
    ''' decodes on read. Example: "0" (48) becomes 243, and 243 maps back to 48.
    ''' </summary>
    Public Function Umkehren(ByVal s As String) As String
        Dim tChar As Char
        Dim sResult As String
        Dim iAsc As Integer
        Dim i As Integer
        sResult = ""
        For i = 0 To s.Length - 1
            tChar = s(i)
            iAsc = Asc(s(i))
            If Asc(tChar) >= 36 Then
                tChar = Chr(36 + (255 - iAsc))
            End If
            sResult &= tChar
        Next
        Return sResult
    End Function

    Public Function CLong(ByVal s As Object) As Long
        Try
            Return CLng(s)
        Catch ex As Exception
            ' Nothing as a Long is 0, so a value that fails to convert is indistinguishable from a
            ' real zero.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rnd is in [0, 1), so with Min 1 and Max 9999999999 the product spans 9999999999 values,
    ''' offset by Min. CLong then rounds the result to a whole number.
    ''' </summary>
    Public Function GetRandomNum(ByVal Min As Long, ByVal Max As Long) As Long
        Return CLong((Rnd() * (Max - Min + 1) + Min))
    End Function
#End Region

#Region "File_Plus"

    ''' <summary>
    ''' Only a WebException counts as unreachable; other exceptions reach the caller. The password
    ''' is written to the log only as a mask.
    ''' </summary>
    Public Function IsInetAvailable(ByVal ProtPath As String) As Boolean
        Dim webTime As DateTime
        Try
            File_WriteAppend(ProtPath, "Proxy ? .......... " & glb_Proxy.ProxyOn.ToString)
            File_WriteAppend(ProtPath, "Proxy User ....... " & glb_Proxy.User)
            File_WriteAppend(ProtPath, "Proxy Password ... " & If(CString(glb_Proxy.Password) = String.Empty, "", "********"))
            File_WriteAppend(ProtPath, "Proxy Domain ..... " & glb_Proxy.Domain)
            File_WriteAppend(ProtPath, "Proxy URL ........ " & glb_Proxy.Proxy)
            File_WriteAppend(ProtPath, "Proxy Port ....... " & CStr(glb_Proxy.Port))
            Using mws As de.sybelix.www.wsGetData = ws_Get()
                webTime = mws.wsNow()
                File_WriteAppend(ProtPath, "WebServer ok ... ")
                Return True
            End Using
        Catch ex As Net.WebException
            File_WriteAppend(ProtPath, "WebServer nicht erreichbar ... " & ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' t must hold an instance on entry because its runtime type picks the serializer. Empty text,
    ''' a Nothing t or invalid XML all leave t as Nothing.
    ''' </summary>
    Public Sub Convert_TextToStructure(ByVal xmlstr As String, ByRef t As Object)
        Dim strRead As StringReader
        Dim xmlsr As XmlSerializer
        If xmlstr = String.Empty Then
            t = Nothing
        Else
            Try
                strRead = New StringReader(xmlstr)
                xmlsr = New XmlSerializer(t.GetType())
                t = xmlsr.Deserialize(strRead)
            Catch ex As Exception
                t = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Built-in Jet strings exist only for DATA, OBJECTS and COMPLIANCE. A matching entry in the
    ''' exe configuration replaces them. A missing entry throws inside the Try and keeps the
    ''' default, or an empty string when no default exists.
    ''' </summary>
    Private Function GetConnStrFromConfig(ByVal csName As String) As String
        Dim s As String = String.Empty
        Select Case csName.ToUpper
            Case "DATA"
                s = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='|DataDirectory|\data.mdb';Persist Security Info=True"
            Case "OBJECTS"
                s = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='|DataDirectory|\TELOSNET.mdb';Persist Security Info=True"
            Case "COMPLIANCE"
                s = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='|DataDirectory|\COMPLIANCE.mdb';Persist Security Info=True"
        End Select
        Try
            Dim config As System.Configuration.Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            Dim csColl As ConnectionStringsSection = config.ConnectionStrings
            Dim cs As ConnectionStringSettings = csColl.ConnectionStrings(csName)
            s = cs.ConnectionString
        Catch ex As Exception
        End Try
        Return s
    End Function

    Public Function GetConnStr(ByVal dbHdl As Integer, ByVal provName As String) As String
        Dim Path As String = Application.StartupPath

        Select Case dbHdl
            ' Case numbers match the DB enum values. ADMINISTRATION is read directly and throws
            ' when the entry is missing.
            Case 2
                Return ConfigurationManager.ConnectionStrings("ADMINISTRATION").ConnectionString
            Case 0
                Return GetConnStrFromConfig("DATA")
            Case 6
                Return GetConnStrFromConfig("TESTDATA")
            Case 5
                Return GetConnStrFromConfig("DATASQL")
            Case 8
                Return GetConnStrFromConfig("COMPLIANCESQL")
            Case 4
                ' The database password is appended only for the OleDb provider. The SqlClient
                ' form of the same configuration entry is returned unchanged.
                If provName.ToLower = "system.data.oledb" Then
                    Return GetConnStrFromConfig("COMPLIANCE") & ";Jet OLEDB:Database Password = <DB_PASSWORD>;"
                Else
                    Return GetConnStrFromConfig("COMPLIANCE")
                End If

            Case 3
                Return GetConnStrFromConfig("CUSTOMS")
            Case 1
                Return GetConnStrFromConfig("OBJECTS") & ";Jet OLEDB:Database Password = <DB_PASSWORD>;"
            Case Else
                Return String.Empty
        End Select
    End Function

    Private Function GetProviderNameFromConfig(ByVal csName As String) As String
        Dim pName As String = String.Empty
        pName = "System.Data.OleDb"
        Try
            pName = ConfigurationManager.ConnectionStrings(csName).ProviderName
        Catch ex As Exception
            pName = "?????"
        End Try
        Return pName
    End Function

    ''' <summary>
    ''' DATA and OBJECTS accept both the enum value and the 1000000xx handle. Any handle not listed,
    ''' including COMPLDB, gets "System.Data.OleDb".
    ''' </summary>
    Private Function GetProviderName(ByVal dbHdl As Integer) As String
        Dim pName As String = "System.Data.OleDb"
        Select Case dbHdl
            Case 0, DATADB
                Return GetProviderNameFromConfig("DATA")
            Case DB.DATASQL
                Return GetProviderNameFromConfig("DATASQL")
            Case DB.HANDBUCH
                Return GetProviderNameFromConfig("HANDBUCH")
            Case 3
                Return GetProviderNameFromConfig("CUSTOMS")
            Case 1, OBJDB
                Return GetProviderNameFromConfig("OBJECTS")
            Case 4
                Return GetProviderNameFromConfig("COMPLIANCE")
            Case DB.COMPLIANCESQL
                Return GetProviderNameFromConfig("COMPLIANCESQL")
            Case Else
                Return pName
        End Select
    End Function

#End Region

    Public Structure Type_Proxy
        Public Port As Integer
        Public ProxyOn As Boolean
        Public UseDefault As Boolean
        Public Proxy As String
        Public Domain As String
        Public User As String
        Public Password As String
    End Structure

    Public Const PartnerCodeGarant As String = "<DB_PASSWORD>"
    Public glb_Proxy As Type_Proxy
    Public glb_PriraLioVersion As String = "8.0"

#Region "Utilities within String trees"

    Public Sub File_WriteAppend(ByVal PathName As String, ByVal s As String)
    End Sub

    Public Function File_Exists(ByVal Path As String) As Boolean
        ' A blank path returns False here, before FileInfo is built from it.
        If CString(Path).Trim = "" Then Return False
        Dim t As New FileInfo(Path)
        Return t.Exists
    End Function

    ''' <summary>
    ''' True also when there was no file to delete.
    ''' </summary>
    Public Function File_Delete(ByVal Path As String) As Boolean
        Try
            If File_Exists(Path) Then
                Dim fi As New FileInfo(Path)
                fi.Delete()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function DataTable_IsEmpty(ByVal dt As System.Data.DataTable) As Boolean
        If dt Is Nothing Then Return True
        If dt.Rows.Count = 0 Then Return True
        Return False
    End Function

#End Region

#Region "Table Connections"

    ''' <summary>
    ''' Every call resets the SQL log and the error fields. Type_Conn is a structure, so the caller
    ''' must pass a variable for these changes to stay visible.
    ''' </summary>
    Public Function DB_Open(ByVal DBHandle As Integer, ByVal ServerHandle As Integer, ByRef conn As Type_Conn) As System.Data.Common.DbConnection

        conn.SQLString = New Generic.List(Of String)
        conn.DBIsOpen = False
        conn.ErrorMessages = New Generic.List(Of String)
        conn.LastOpError = False
        conn.LastErrorMessage = ""

        If ServerHandle = SERVER_LOCALHOST Then

            Dim cn As String = ""
            Dim dbh As Integer
            Dim provNameLower As String
            Dim provName As String

            conn.Target = ""

            provName = GetProviderName(DBHandle)
            conn.ProviderName = provName

            Select Case DBHandle
                Case DB.OBJECTS, OBJDB
                    cn = GetConnStr(DB.OBJECTS, provName)
                    dbh = DB.OBJECTS
                Case DB.COMPLIANCE, COMPLDB
                    cn = GetConnStr(DB.COMPLIANCE, provName)
                    dbh = DB.COMPLIANCE
                Case DB.DATA, DATADB
                    cn = GetConnStr(DB.DATA, provName)
                    dbh = DB.DATA
                Case DB.TESTDATA
                    cn = GetConnStr(DB.TESTDATA, provName)
                    dbh = DB.TESTDATA
                ' The SQL variants store the logical handle (DATA or COMPLIANCE), not the SQL one,
                ' so later code sees the same database either way.
                Case DB.DATASQL
                    cn = GetConnStr(DB.DATASQL, provName)
                    dbh = DB.DATA
                Case DB.COMPLIANCESQL
                    cn = GetConnStr(DB.COMPLIANCESQL, provName)
                    dbh = DB.COMPLIANCE
                Case Else
                    dbh = DBHandle
                    cn = GetConnStr(DBHandle, provName)
            End Select

            If cn = "" Then Return Nothing

            provNameLower = provName.ToLower
            If provNameLower = "system.data.sqlclient" Then
                Try
                    Dim sqlconx As New System.Data.SqlClient.SqlConnection(cn)
                    sqlconx.Open()
                    conn.DataSource = sqlconx.DataSource
                    conn.DBIsOpen = True
                    conn.connSQL = sqlconx
                    conn.DBType = DB_TYP.SQLSERVER
                    conn.DBHandle = dbh
                    conn.ServerHandle = ServerHandle
                    Return conn.connSQL
                Catch e As System.Exception
                    conn.Target = e.Message
                    conn.LastOpError = True
                    conn.LastErrorMessage = e.Message
                    conn.ErrorMessages.Add(e.Message)
                    Return Nothing
                End Try

            ElseIf provNameLower = "system.data.oledb" Then
                ' An OleDb open failure is not caught here and throws to the caller.
                Dim accx As New System.Data.OleDb.OleDbConnection(cn)
                accx.Open()
                conn.DataSource = accx.DataSource
                conn.DBIsOpen = True
                conn.connAccess = accx
                conn.DBType = DB_TYP.ACCESS
                conn.DBHandle = dbh
                conn.ServerHandle = ServerHandle
                Return conn.connAccess
            Else
                Return Nothing
            End If

        End If

        ' When the server is not localhost no connection is opened. Table_ExecuteScalar then
        ' returns Nothing for this conn.
        conn.DBType = DB_TYP.SQLSERVER
        conn.ServerHandle = ServerHandle
        conn.DBHandle = DBHandle
        conn.SendErrorMessageToServer = False
        Return Nothing

    End Function

    Public Function Table_ExecuteScalar(ByRef conn As Type_Conn, ByVal SQL As String) As Object

        ' This call needs DB_Open first, because SQLString is created there and this line runs
        ' outside the Try.
        conn.SQLString.Add(SQL)
        conn.LastOpError = False
        conn.LastErrorMessage = ""

        Try

            Select Case conn.DBType
                Case DB_TYP.ACCESS
                    Dim a As New System.Data.OleDb.OleDbCommand(SQL, conn.connAccess)
                    Table_ExecuteScalar = a.ExecuteScalar
                Case DB_TYP.SQLSERVER

                    If conn.ServerHandle = SERVER_LOCALHOST Then
                        Dim b As New System.Data.SqlClient.SqlCommand(SQL, conn.connSQL)
                        Table_ExecuteScalar = b.ExecuteScalar
                    Else
                        Table_ExecuteScalar = Nothing
                    End If

                Case Else
                    Table_ExecuteScalar = Nothing
            End Select

        Catch ex As Exception
            conn.LastErrorMessage = ex.Message
            conn.ErrorMessages.Add(ex.Message)
            conn.LastOpError = True
            Table_ExecuteScalar = Nothing
        End Try

    End Function
#End Region

#Region "Files"

    Public Function DirRead(ByVal StartPath As String, ByVal ProtPath As String) As System.Data.DataTable
        Try
            Dim mws As de.sybelix.www.wsGetData = ws_Get()
            Dim s As de.sybelix.www.DataSetAndMessage = mws.wsGetFileInfos(StartPath)
            File_WriteAppend(ProtPath, s.ds.Tables(0).Rows.Count.ToString & " Dateien gefunden in " & StartPath)
            Return s.ds.Tables(0)
        Catch ex As Exception
            File_WriteAppend(ProtPath, "Fehler in DirRead ... " & ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function FileDownload(ByVal ServerPath As String, ByVal LocalPath As String, ByRef ErrMsg As String) As Boolean
        Dim r As Boolean = False
        Dim l() As Byte = Nothing
        Dim fd As de.sybelix.www.FileDownload_ResultDTO
        ErrMsg = ""
        Try
            Dim mws As de.sybelix.www.wsGetData = ws_Get()
            fd = mws.File_Download(ServerPath)
            ' True is returned whenever no exception occurs, even when the server reported an
            ' error, so callers must check ErrMsg. The local file is overwritten.
            r = (fd.errorMsg = String.Empty)
            If r Then l = fd.b
            ErrMsg = fd.errorMsg
            If r Then
                Using inStream As New System.IO.FileStream(LocalPath, FileMode.Create, FileAccess.Write)
                    Dim binaryWriter As New BinaryWriter(inStream)
                    binaryWriter.Write(l)
                    binaryWriter.Close()
                    inStream.Close()
                End Using
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' When DB_Open returns Nothing, the query fails inside Table_ExecuteScalar and an empty string
    ''' comes back.
    ''' </summary>
    Public Function GetProxyXml(ByVal Lizenznummer As String) As String
        Dim conn As New Type_Conn
        Using dbx As System.Data.Common.DbConnection = DB_Open(DB.DATA, SERVER_LOCALHOST, conn)
            Dim SQL As String
            SQL = "select Optionen from Optionen where Typ=19 and bereich = '" & CString(Lizenznummer).Replace("'", "''") & "'"
            Return CString(Table_ExecuteScalar(conn, SQL))
        End Using
    End Function

#End Region


#Region "ZIP-"
    ''' <summary>
    ''' The loop test comes after the body, so one attempt always runs even when Attempts is zero or
    ''' less. Success sets Trial to Attempts to stop the loop. Each failure shows a blocking message
    ''' box.
    ''' </summary>
    Public Function CSharp_Unzip(ByVal zipFile As String, ByVal Attempts As Integer) As Boolean
        Dim Trial As Integer = 0
        Dim Result As Boolean = False
        Do
            Try
                Dim z As New ICSharpCode.SharpZipLib.Zip.FastZip()
                ' An empty filter extracts every entry into the startup folder.
                z.ExtractZip(zipFile, Application.StartupPath, "")
                Trial = Attempts
                Result = True
            Catch x As Exception
                MsgBox(x.Message)
                Trial += 1
            End Try
        Loop While Trial < Attempts
        Return Result
    End Function
#End Region

    Public Function GetFiles(ByVal Path As String, ByVal Pattern As String) As String()
        Try
            Return System.IO.Directory.GetFiles(Path, Pattern)
        Catch x As Exception
            ' A bad path gives Nothing, not an empty array.
            Return Nothing
        End Try
    End Function

End Module
End Namespace
