Imports System.Text
Imports System.Net
Imports System.Net.Security

''' <summary>
''' Routes database, file and utility requests to one of several remote back ends, chosen by a
''' numeric server handle. Handles 1 and 2 use generated SOAP client classes. Two builder functions
''' create a fresh client for every call and apply the shared glb_Proxy settings to it. In routines
''' that have an HTTP branch, other handles go through CallWebservice. It POSTs a hand-built JSON
''' body to a base URL looked up in glb_ServerURLs and loads the XML reply into a DataSet. Callers
''' then check that reply for an ExceptionTable, which marks a failed request, and otherwise read a
''' typed result table such as INTEGER_RESULT or STRING_RESULT. Database routines turn the
''' connection's DBHandle into a database name with MakeDBName and log their elapsed time through
''' DB_Diagnose.
''' </summary>
Public Module COMWebServices

    ' web Server zugriffe
#Region "Definitionen"                             ' Definitionen


#End Region
#Region "Initialisierungen"                        ' Initialisierungen

#End Region
#Region "Routinen"                                 ' Routinen

    ''' <summary>
    ''' Logs one timed database call and adds its milliseconds to the running total
    ''' glb_DiagnoseCount, so two calls of 40 and 15 ms raise the total by 55. It does nothing
    ''' unless glb_DiagnoseMode is on.
    ''' </summary>
    Private Sub DB_Diagnose(ByVal conn As Type_Conn, ByVal SQL As String, ByVal MilliSeconds As Long, ByVal FktName As String)
        If glb_DiagnoseMode = False Then Return

        glb_DiagnoseCount += MilliSeconds
        ' The line holds the calling routine's name, the current time, the elapsed milliseconds
        ' and the statement text, in that order.
        Diagnose_Write(FktName & ": " & Now.ToString & "..." & MilliSeconds.ToString & "     " & SQL)
        ' An error text left on the connection is written on its own framed line directly under
        ' the timing line it belongs to.
        If conn.LastErrorMessage <> "" Then Diagnose_Write("----- " & conn.LastErrorMessage & " -----")
    End Sub



    ''' <summary>
    ''' Overload for a bare error text, used by CallWebservice when a request throws; it is also
    ''' gated by glb_DiagnoseMode.
    ''' </summary>
    Private Sub DB_Diagnose(ByVal ErrText As String)
        If glb_DiagnoseMode = False Then Return

        Diagnose_Write(ErrText)
    End Sub

    Private Sub Protokoll(ByVal s As String)
        Return
    End Sub

    ' Text fuer einen JSON-String aufbereiten
    Private Function JsonEscape(ByVal s As String) As String
        ' Nothing becomes an empty string, so the JSON field is sent as "" instead of failing on
        ' Replace.
        If s Is Nothing Then Return ""
        ' Backslashes are doubled first; if this came after the quote step, the backslash just
        ' added before each quote would be doubled again. Example: C:\a"b becomes C:\\a\"b, and a
        ' CR LF pair becomes \r\n. Other control characters pass through unchanged.
        Return s.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t")
    End Function

    ''' <summary>
    ''' Any DBHandle not listed, for example 7, yields an empty name. Callers send that empty name
    ''' to the service unchanged instead of stopping.
    ''' </summary>
    Private Function MakeDBName(ByVal DBHandle As Integer) As String
        Select Case DBHandle
            Case 1 ' OBJECTS
                Return "OBJECTS"
            Case 10 ' OBJECTS_NEW
                Return "OBJECTS_NEW"
            Case 0 ' DATA
                Return "DATA"
            Case 4 ' Compliance
                Return "COMPLIANCE"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Builds a new handle-1 SOAP client on every call without caching it, so a change to glb_Proxy
    ''' takes effect at the next request. When ProxyOn is off, the client keeps its own default
    ''' connection settings.
    ''' </summary>
    Private Function ws_GetFromCloudSybelix() As CloudSybelix.wsGetData
        Dim ws As New CloudSybelix.wsGetData

        ' Proxy
        If glb_Proxy.ProxyOn = True Then
            ' UseDefault hands the process-wide WebRequest.DefaultWebProxy object to the client.
            If glb_Proxy.UseDefault Then
                Dim d As System.Net.IWebProxy
                d = System.Net.WebRequest.DefaultWebProxy
                System.Net.WebRequest.DefaultWebProxy = d
                ws.Proxy = d
            Else
                ' An explicit proxy is built from the host and port in glb_Proxy, and local
                ' addresses bypass it.
                Dim d As New System.Net.WebProxy(glb_Proxy.Proxy, glb_Proxy.Port)
                d.BypassProxyOnLocal = True
                ' Credential choice: an empty user name sends the current process's default
                ' credentials. A user without a domain gives a two-part NetworkCredential, and a
                ' user with a domain gives the three-part form.
                If CString(glb_Proxy.User) = String.Empty Then
                    d.Credentials = CredentialCache.DefaultCredentials
                Else
                    If (CString(glb_Proxy.Domain) = String.Empty) Then
                        d.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password)
                    Else

                        d.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password, glb_Proxy.Domain)
                    End If
                End If

                ws.Proxy = d

            End If

        End If
        Return ws
    End Function

    ''' <summary>
    ''' The export-check endpoint is constructed directly, so glb_Proxy settings are not applied to
    ''' it. Its string answer for goods number WNr on Datum is returned unchanged.
    ''' </summary>
    Public Function Exportlist_GetSensibility(ByVal Datum As Date, ByVal CheckDate As Boolean, ByVal WNr As String) As String
        Dim com13 As New GarlaVex.com.tia.z31.ECSCheckUpWebServiceEndpoint()
        Return com13.checkExportSensibility(Datum, CheckDate, WNr)
    End Function

    ''' <summary>
    ''' Same direct endpoint style as above, returning the nomenclature service's footnote text for
    ''' one tip ID.
    ''' </summary>
    Public Function Exportlist_GetFoot(ByVal SprachCode As String, ByVal Datum As Date, ByVal CheckDate As Boolean, ByVal WNr As String, ByVal TipID As String) As String
        Dim com3 As New GarlaVex.com.tia.z3.ECSoNomenklaturWebServiceEndpoint()
        Return com3.findFootNotesByTipId(SprachCode, Datum, CheckDate, WNr, TipID)
    End Function

    ''' <summary>
    ''' An empty answer from the nomenclature service returns Nothing. Otherwise the answer is XML
    ''' and is parsed into a new DataSet with XmlReadMode.Auto by DataSet_FromXmlString.
    ''' </summary>
    Public Function Exportlist_GetMeasure(ByVal SprachCode As String, ByVal Datum As Date, ByVal CheckDate As Boolean, ByVal WNr As String, ByVal LaenderCode As String) As DataSet
        Dim com3 As New GarlaVex.com.tia.z3.ECSoNomenklaturWebServiceEndpoint()

        Dim ds As New DataSet
        Dim strMeasure As String = com3.findMeasureByWnId(SprachCode, Datum, CheckDate, WNr, LaenderCode)
        If strMeasure = "" Then Return Nothing
        Call DataSet_FromXmlString(ds, strMeasure, XmlReadMode.Auto)

        Dim r2 As String = Exportlist_GetFoot(SprachCode, Datum, CheckDate, WNr, "0")

        Return ds

    End Function


    ''' <summary>
    ''' Same proxy setup as the handle-1 builder above, but for the handle-2 client. Because this
    ''' one is Public, other code can obtain a configured client directly.
    ''' </summary>
    Public Function ws_GetFromCloudPriraLio() As de.priralio.wsGetData
        Dim ws As New de.priralio.wsGetData

        ' Proxy
        If glb_Proxy.ProxyOn = True Then
            If glb_Proxy.UseDefault Then
                Dim d As System.Net.IWebProxy
                d = System.Net.WebRequest.DefaultWebProxy
                System.Net.WebRequest.DefaultWebProxy = d
                ws.Proxy = d
            Else
                Dim d As New System.Net.WebProxy(glb_Proxy.Proxy, glb_Proxy.Port)
                d.BypassProxyOnLocal = True
                If CString(glb_Proxy.User) = String.Empty Then
                    d.Credentials = CredentialCache.DefaultCredentials
                Else
                    If (CString(glb_Proxy.Domain) = String.Empty) Then
                        d.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password)
                    Else

                        d.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password, glb_Proxy.Domain)
                    End If
                End If

                ws.Proxy = d

            End If

        End If
        Return ws
    End Function

    ' Hilfsroutine zur bestimmung des Webservice in der HashTable
    Private Function GetServerURL(ByVal ServerHandle As Integer) As String
        ' The base URL is looked up under the handle's string form, so handle 3 is stored under
        ' key "3", and surrounding blanks are trimmed.
        Dim strRet As String
        strRet = CString(HashTable_GetValue(glb_ServerURLs, CString(ServerHandle))).Trim
        ' A missing or blank entry falls back to a fixed default address, so an unregistered
        ' handle still reaches a server instead of failing here.
        If strRet = "" Then
            strRet = "https://appserver.example/API"
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Returns the integer the back end reports for SQL, or 0 when the HTTP route reports an
    ''' exception. ErrMsg is cleared before each remote call and carries the back end's error text
    ''' back to the caller.
    ''' </summary>
    Public Function WebService_ExecuteNonQuery(ByVal conn As Type_Conn, ByVal SQL As String, ByVal MsgStr As String, ByRef ErrMsg As String) As Integer
        Protokoll("WebService_ExecuteNonQuery")
        Dim i As Integer
        Dim stw As New Stopwatch
        stw.Start()

        i = 0

        ' ServerHandle picks the transport. Handles 2 and 1 are SOAP clients that fill ErrMsg
        ' through their ByRef parameter; any other handle takes the JSON/HTTP route.
        Select Case conn.ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                ErrMsg = ""
                i = ws.ExecuteNonQuery(MakeDBName(conn.DBHandle), SQL, MsgStr, ErrMsg)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                ErrMsg = ""
                i = ws.ExecuteNonQuery(MakeDBName(conn.DBHandle), SQL, MsgStr, ErrMsg)
            Case Else
                Dim serverPath As String = GetServerURL(conn.ServerHandle)
                Dim URLfunctionName As String = "/DB/ExecuteNonQuery"
                Dim httpContent As String
                ' The body carries the fields DBName, SQL and MsgStr. SQL is escaped through
                ' JsonEscape, while DBName and MsgStr are inserted verbatim.
                httpContent = "{" &
                              """DBName"":""" & MakeDBName(conn.DBHandle) & ""","
                httpContent &=
                              """SQL"":""" & JsonEscape(SQL) & ""","
                httpContent &=
                              """MsgStr"":""" & MsgStr & """" &
                              "}"

                ' ErrMsg is passed ByRef, so it receives any ErrMsg_Ref text that the server
                ' returned.
                Dim ds As DataSet = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                ' An ExceptionTable means the request failed. Its first cell, the exception
                ' message, overwrites ErrMsg and the result is forced to 0.
                If ds IsNot Nothing And ds.Tables.Contains("ExceptionTable") Then
                    ErrMsg = CString(ds.Tables("ExceptionTable").Rows(0)(0))
                    i = 0
                Else
                    ' A successful reply carries the number in the first cell of INTEGER_RESULT.
                    ' Without that table, i keeps its initial 0.
                    If ds IsNot Nothing And ds.Tables.Contains("INTEGER_RESULT") Then
                        i = CInt(ds.Tables("INTEGER_RESULT").Rows(0).ItemArray(0))
                    End If
                End If

        End Select
        ' The measured time covers client creation, the remote call and reply parsing.
        Call DB_Diagnose(conn, SQL, stw.ElapsedMilliseconds, "WebService_ExecuteNonQuery")

        Return i

    End Function


    ''' <summary>
    ''' Returns a detached copy of the first result table, or Nothing when the HTTP route reports an
    ''' exception. In the SOAP branches ErrMsg is a local variable, so their error text does not
    ''' reach the caller.
    ''' </summary>
    Public Function WebService_ExecuteSelect(ByVal conn As Type_Conn, ByVal SQL As String, ByVal MsgStr As String) As DataTable
        Dim stw As New Stopwatch
        stw.Start()


        Dim ds As New DataSet
        Dim dt As New DataTable
        Protokoll("WebService_ExecuteSelect")

        Select Case conn.ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Dim ErrMsg As String = ""
                ds = ws.ExecuteSelect(MakeDBName(conn.DBHandle), SQL, MsgStr, ErrMsg)

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Dim ErrMsg As String = ""
                ds = ws.ExecuteSelect(MakeDBName(conn.DBHandle), SQL, MsgStr, ErrMsg)

            Case Else
                Dim ErrMsg As String = ""
                Dim serverPath As String = GetServerURL(conn.ServerHandle)
                Dim URLfunctionName As String = "/DB/ExecuteSelect"
                Dim httpContent As String
                httpContent = "{" &
                              """DBName"":""" & MakeDBName(conn.DBHandle) & ""","
                httpContent &=
                              """SQL"":""" & JsonEscape(SQL) & ""","
                httpContent &=
                              """MsgStr"":""" & MsgStr & """" &
                              "}"

                Dim dsResponse As DataSet = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                ' A reply containing an ExceptionTable yields Nothing; any other reply becomes the
                ' result set.
                If dsResponse IsNot Nothing And dsResponse.Tables.Contains("ExceptionTable") Then
                    ds = Nothing
                Else
                    If dsResponse IsNot Nothing Then
                        ds = dsResponse
                    End If
                End If


        End Select

        ' Copy detaches the table from the reply DataSet, so callers can add it to a DataSet of
        ' their own. Tables(0) requires the reply to hold at least one table.
        If ds IsNot Nothing Then
            dt = ds.Tables(0).Copy
        Else
            dt = Nothing
        End If

        Call DB_Diagnose(conn, SQL, stw.ElapsedMilliseconds, "WebService_ExecuteSelect")

        Return dt

    End Function

    ''' <summary>
    ''' Returns the single value the back end computes for SQL as an Object, or Nothing when the
    ''' HTTP route fails or has no result table.
    ''' </summary>
    Public Function WebService_ExecuteScalar(ByVal conn As Type_Conn, ByVal SQL As String, ByVal MsgStr As String) As Object
        Protokoll("WebService_ExecuteScalar")
        Dim strError As String

        Dim stw As New Stopwatch
        stw.Start()


        Dim o As Object = Nothing
        strError = ""
        Select Case conn.ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Dim ErrMsg As String = ""
                o = ws.ExecuteScalar(MakeDBName(conn.DBHandle), SQL, MsgStr, ErrMsg)

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Dim ErrMsg As String = ""
                o = ws.ExecuteScalar(MakeDBName(conn.DBHandle), SQL, MsgStr, ErrMsg)

            Case Else
                Dim serverPath As String = GetServerURL(conn.ServerHandle)
                Dim URLfunctionName As String = "/DB/ExecuteScalar"

                Dim httpContent As String
                httpContent = "{" &
                              """DBName"":""" & MakeDBName(conn.DBHandle) & ""","
                httpContent &=
                              """SQL"":""" & JsonEscape(SQL) & ""","
                httpContent &=
                              """MsgStr"":""" & MsgStr & """" &
                              "}"

                Dim dsResponse As DataSet = CallWebservice(serverPath, URLfunctionName, httpContent, strError)
                If dsResponse IsNot Nothing And dsResponse.Tables.Contains("ExceptionTable") Then
                    o = Nothing
                Else
                    ' The HTTP service sends scalars in a table named INTEGER_RESULT. The raw cell
                    ' is returned without conversion, so its .NET type is whatever ReadXml
                    ' produced for that column.
                    If dsResponse IsNot Nothing And dsResponse.Tables.Contains("INTEGER_RESULT") Then
                        o = dsResponse.Tables("INTEGER_RESULT").Rows(0).ItemArray(0)
                    End If
                End If

        End Select

        Call DB_Diagnose(conn, SQL, stw.ElapsedMilliseconds, "WebService_ExecuteScalar")


        Return o

    End Function

    Private Function test() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Writes byte array b into field Feldname of row ID in table TblName. Only handles 1 and 2
    ''' support this and any other handle throws. ProtText is logged in place of an SQL text.
    ''' </summary>
    Public Sub WebService_UpdateByteStream(ByVal conn As Type_Conn, ByVal TblName As String, ByVal Feldname As String, ByVal ID As String, ByVal b() As Byte, ByVal ProtText As String)
        Dim stw As New Stopwatch
        stw.Start()
        Protokoll("WebService_UpdateByteStream")
        ' Hier kreuzen sich die Wege
        Select Case conn.ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                ws.UpdateByteStream(MakeDBName(conn.DBHandle), TblName, Feldname, ID, b)

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                ws.UpdateByteStream(MakeDBName(conn.DBHandle), TblName, Feldname, ID, b)

            Case Else
                Throw New Exception("WebService_UpdateByteStream fehlt")

        End Select

        Call DB_Diagnose(conn, ProtText, stw.ElapsedMilliseconds, "WebService_UpdateByteStream")
    End Sub


    ''' <summary>
    ''' Fills the three ByRef outputs. The creation and change dates come from one service call and
    ''' the byte count from a second. Handles other than 1 and 2 throw.
    ''' </summary>
    Public Sub WebService_FileInfo(ByVal ServerHandle As Integer, ByVal Path As String, ByRef DatumAngelegt As Date, ByRef DatumGeaendert As Date, ByRef AnzBytes As Long)
        Protokoll("WebService_FileInfo")

        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                ws.wsGetDates(Path, DatumAngelegt, DatumGeaendert)
                AnzBytes = ws.wsGetFileSize(Path)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                ws.wsGetDates(Path, DatumAngelegt, DatumGeaendert)
                AnzBytes = ws.wsGetFileSize(Path)
            Case Else
                Throw New Exception("WebService_FileInfo fehlt")
        End Select

    End Sub

    ''' <summary>
    ''' Always answers with a string. It returns the service's reply, an empty string when the HTTP
    ''' reply holds an exception, or the message of any exception thrown here.
    ''' </summary>
    Public Function WebService_FileExists(ByVal ServerHandle As Integer, ByVal Path As String) As String
        Protokoll("WebService_FileExists")

        Try
            Select Case ServerHandle
                Case 2
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Return ws.File_Exists(Path)
                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Return ws.File_Exists(Path)
                Case Else
                    Dim ErrMsg As String = ""
                    Dim ds As DataSet
                    Dim strRet As String = ""
                    Dim serverPath As String = GetServerURL(ServerHandle)
                    Dim URLfunctionName As String = "/IO/File-Exists"
                    Dim httpContent As String

                    ' Only backslashes are escaped, so C:\x.txt becomes C:\\x.txt inside the JSON.
                    httpContent = "{""Path"":""" & Path.Replace("\", "\\") & """}"

                    ds = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                    If ds IsNot Nothing And ds.Tables.Contains("ExceptionTable") Then
                        Return ""
                    End If


                    ' The answer is the first cell of the STRING_RESULT table, converted to text.
                    Return ds.Tables("STRING_RESULT").Rows(0).ItemArray(0).ToString

            End Select
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    Public Function WebService_FileMove(ByVal ServerHandle As Integer, ByVal VonPath As String, ByVal NachPath As String) As String
        Try
            Select Case ServerHandle
                Case 2
                Case 1

            End Select
            Return "ok"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Errors, including the exception thrown for handles other than 1 and 2, come back as message
    ''' text instead of being raised.
    ''' </summary>
    Public Function WebService_FileRename(ByVal ServerHandle As Integer, ByVal VonPath As String, ByVal NachPath As String) As String
        Protokoll("WebService_FileRename")

        Try
            Select Case ServerHandle
                Case 2
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Return ws.File_Rename(VonPath, NachPath)
                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Return ws.File_Rename(VonPath, NachPath)
                Case Else
                    Throw New Exception("WebService_FileRename fehlt")
            End Select
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function


    ''' <summary>
    ''' Returns "" after a local create for handle 0, the service's reply for handles 1 and 2, or an
    ''' exception message. The Throw in Case Else is caught here and returned as its text.
    ''' </summary>
    Public Function WebService_DirCreate(ByVal ServerHandle As Integer, ByVal Path As String) As String
        Protokoll("WebService_DirCreate")
        Try
            Select Case ServerHandle
                Case 0 ' Lokal oder LAN
                    Dir_Make(Path)
                Case 2
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Return ws.Dir_Create(Path)
                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Return ws.Dir_Create(Path)
                Case Else
                    Throw New Exception("WebService_DirCreate fehlt")
            End Select
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Returns the first table of the service's file listing for StartPath. Any error, including an
    ''' unsupported handle, gives Nothing.
    ''' </summary>
    Public Function WebService_DirRead(ByVal ServerHandle As Integer, ByVal StartPath As String) As DataTable
        Protokoll("WebService_DirRead")
        Try
            Select Case ServerHandle
                Case 2
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Dim ds As de.priralio.DataSetAndMessage = ws.wsGetFileInfos(StartPath)
                    Return ds.ds.Tables(0)

                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Dim ds As CloudSybelix.DataSetAndMessage = ws.wsGetFileInfos(StartPath)
                    Return ds.ds.Tables(0)
                Case Else
                    Throw New Exception("WebService_DirRead fehlt")

            End Select
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Overload that keeps only listing rows whose file name matches Pattern2 with VB Like,
    ''' ignoring case.
    ''' </summary>
    Public Function WebService_DirRead(ByVal ServerHandle As Integer, ByVal StartPath As String, ByVal Pattern2 As String) As DataTable
        Protokoll("WebService_DirRead2")
        Try
            Select Case ServerHandle
                Case 2
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Dim ds As de.priralio.DataSetAndMessage = ws.wsGetFileInfos(StartPath)
                    ' Only the files whose name (after the last "\") matches Pattern2 stay, in any case.
                    For Each r As DataRow In ds.ds.Tables(0).Select
                        ' Select() returns a snapshot array of rows, so removing rows inside the
                        ' loop does not disturb the enumeration. Example: for FileName
                        ' D:\x\Report.PDF and Pattern2 *.pdf, the test is REPORT.PDF Like *.PDF,
                        ' which matches, so the row stays.
                        If Not Mid(CString(r("FileName")), InStrRev(CString(r("FileName")), "\") + 1).ToUpper Like CString(Pattern2).ToUpper Then ds.ds.Tables(0).Rows.Remove(r)
                    Next
                    Return ds.ds.Tables(0)

                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Dim ds As CloudSybelix.DataSetAndMessage = ws.wsGetFileInfos(StartPath)
                    ' Only the files whose name (after the last "\") matches Pattern2 stay, in any case.
                    For Each r As DataRow In ds.ds.Tables(0).Select
                        ' If FileName has no backslash, InStrRev returns 0 and Mid starts at
                        ' position 1, so the whole name is tested.
                        If Not Mid(CString(r("FileName")), InStrRev(CString(r("FileName")), "\") + 1).ToUpper Like CString(Pattern2).ToUpper Then ds.ds.Tables(0).Rows.Remove(r)
                    Next
                    Return ds.ds.Tables(0)
                Case Else
                    Throw New Exception("WebService_DirRead2 fehlt")

            End Select
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Sends a file search to the HTTP service. Matching files come back through ByRef dt as the
    ''' DATATABLE_RESULT table. The return value is an empty DataSet on success, or the reply itself
    ''' when it carries an ExceptionTable, which is where callers look for errors.
    ''' </summary>
    Public Function WebService_ReadDir(ByVal ServerHandle As Integer, ByVal Directories() As String, ByVal FilterExt() As String, ByVal ExtExceptions() As String, ByVal TimeStart As Date, ByVal TimeEnd As Date, ByVal MaxCount As Integer, ByVal SuchWort() As String, ByVal Recursive As Boolean, ByRef dt As DataTable) As DataSet
        Dim ds As New DataSet
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
            Case 1

            Case Else
                ' Each directory has its backslashes escaped before the list is joined with "|"
                ' into one JSON string. For example, C:\a and D:\b become C:\\a|D:\\b.
                Dim dirstr(Directories.Length - 1) As String
                For i As Integer = 0 To Directories.Length - 1
                    dirstr(i) = Directories(i).Replace("\", "\\")
                Next
                Dim serverPath As String = GetServerURL(ServerHandle)
                Dim ErrMsg As String = ""
                Dim URLfunctionName As String = "/IO/File-ReadDir"
                ' Dates left at their default value widen the search range. The start becomes the
                ' date parsed from "1.1.1800" and the end becomes the current time.
                If TimeStart = Nothing Then TimeStart = CDate("1.1.1800")
                If TimeEnd = Nothing Then TimeEnd = Now

                Dim httpContent As String = "{""Directories"":""" & String.Join("|", dirstr) & ""","
                httpContent &=
                              """FilterExt"":""" & String.Join("|", FilterExt) & ""","
                httpContent &=
                              """ExtException"":""" & String.Join("|", ExtExceptions) & ""","
                ' A fixed yyyy-MM-dd HH:mm:ss format keeps the date text independent of the
                ' client's culture settings.
                httpContent &=
                              """TimeStart"":""" & TimeStart.ToString("yyyy-MM-dd HH:mm:ss") & ""","
                httpContent &=
                              """TimeEnd"":""" & TimeEnd.ToString("yyyy-MM-dd HH:mm:ss") & ""","
                httpContent &=
                              """MaxCount"":""" & MaxCount.ToString.Replace(",", ".") & ""","
                ' SuchWort may be Nothing and is then sent as an empty field; FilterExt and
                ' ExtExceptions are joined directly.
                httpContent &=
                              """SuchWort"":""" & If(SuchWort Is Nothing, "", String.Join("|", SuchWort)) & ""","
                httpContent &=
                              """Recursive"":""" & Recursive.ToString & """}"


                Dim dsResponse As DataSet = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                If dsResponse IsNot Nothing And dsResponse.Tables.Contains("ExceptionTable") Then
                    Return dsResponse
                End If
                If dsResponse IsNot Nothing And dsResponse.Tables.Contains("DATATABLE_RESULT") Then
                    dt = dsResponse.Tables("DATATABLE_RESULT")
                End If

        End Select
        Return ds
    End Function

    ''' <summary>
    ''' Uploads b to destPath together with the source timestamp. It returns the service's text
    ''' answer, "" when the HTTP reply has neither result table, or an exception message.
    ''' </summary>
    Public Function WebService_FileUpload(ByVal ServerHandle As Integer, ByVal destPath As String, ByVal b() As Byte, ByVal datetimeSource As Date) As String
        Protokoll("WebService_FileUpload")
        Try
            Select Case ServerHandle
                Case 2 'Default
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Return ws.File_Upload(destPath, b, datetimeSource)
                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Return ws.File_Upload(destPath, b, datetimeSource)

                Case Else
                    Dim ErrMsg As String = ""
                    Dim strError As String = ""
                    Dim ds As DataSet
                    Dim serverPath As String = GetServerURL(ServerHandle)
                    Dim URLfunctionName As String = "/IO/File-Upload"
                    Dim httpContent As String
                    ' The file content travels Base64-encoded in field B. LastWriteTime uses the
                    ' current culture's default date format, and only Dest has its backslashes
                    ' escaped.
                    httpContent = "{""LastWriteTime"":""" & datetimeSource.ToString & """,""B"":""" & Convert.ToBase64String(b) & """,""Dest"":""" & destPath.Replace("\", "\\") & """}"
                    ds = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                    If ds IsNot Nothing And ds.Tables.Contains("ExceptionTable") Then
                        strError = CString(ds.Tables("ExceptionTable").Rows(0)(0))
                        Return strError
                    End If
                    If ds IsNot Nothing And ds.Tables.Contains("STRING_RESULT") Then
                        strError = ds.Tables("STRING_RESULT").Rows(0).ItemArray(0).ToString
                        Return strError
                    End If
                    Return ""
            End Select


        Catch ex As Exception
            Return ex.Message
        End Try

    End Function


    ''' <summary>
    ''' Downloads ServerPath and writes it to LocalPath. It returns True only when the server
    ''' reported an empty error text and the local file was written. ErrMsg carries the server's
    ''' text or the local exception's message.
    ''' </summary>
    Public Function WebService_FileDownload(ByVal ServerHandle As Integer, ByVal ServerPath As String, ByVal LocalPath As String, ByRef ErrMsg As String) As Boolean
        Protokoll("WebService_FileDownload")

        Dim ret As Boolean = False
        Dim b() As Byte = Nothing
        ErrMsg = ""
        Try
            Select Case ServerHandle
                Case 2 'Default
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Dim r As de.priralio.FileDownload_ResultDTO = ws.File_Download(ServerPath)
                    ' Success means an empty errorMsg, and only then are the bytes taken.
                    ret = r.errorMsg = String.Empty
                    If ret Then
                        b = r.b
                    End If
                    ErrMsg = r.errorMsg

                Case 1
                    Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                    Dim r As CloudSybelix.FileDownload_ResultDTO = ws.File_Download(ServerPath)
                    ret = r.errorMsg = String.Empty
                    If ret Then
                        b = r.b
                    End If
                    ErrMsg = r.errorMsg

                Case Else
                    Dim URLfunctionName As String = "/IO/File-Download"
                    Dim serverUrl As String = GetServerURL(ServerHandle)
                    Dim httpContent As String
                    httpContent = "{""ServerPath"":""" & ServerPath.Replace("\", "\\") & """}"
                    Dim ds As DataSet = CallWebservice(serverUrl, URLfunctionName, httpContent, ErrMsg)
                    If ds IsNot Nothing And ds.Tables.Contains("ExceptionTable") Then
                        ErrMsg = CString(ds.Tables("ExceptionTable").Rows(0)(0))
                    Else
                        ' In the HTTP reply, column 0 holds the Base64 file data and column 1 the
                        ' error text. An empty error text marks success.
                        If ds IsNot Nothing And ds.Tables.Contains("FileDownload_ResultDTO_RESULT") Then
                            ErrMsg = CString(ds.Tables("FileDownload_ResultDTO_RESULT").Rows(0).ItemArray(1))
                            ret = ErrMsg = ""

                            If ret Then
                                Dim strB As String = CString(ds.Tables("FileDownload_ResultDTO_RESULT").Rows(0).ItemArray(0))
                                b = Convert.FromBase64String(strB)
                            End If

                        End If
                    End If

            End Select

            ' FileMode.Create replaces an existing local file. Any I/O error here lands in the
            ' Catch, which puts its message into ErrMsg and returns False.
            If ret Then
                'Speichere das Feld auf den lokalen Datenträger ab
                Dim fs As New System.IO.FileStream(LocalPath, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Dim bw As New System.IO.BinaryWriter(fs)
                bw.Write(b)
                bw.Close()
                fs.Close()
            End If

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
        Return ret

    End Function


    ''' <summary>
    ''' Sends a whole DataTable to the service for a bulk insert into TblName. Only handles 1 and 2
    ''' are supported; other handles throw.
    ''' </summary>
    Public Sub WebService_BulkCopyToSqlServer(ByVal conn As Type_Conn, ByVal TblName As String, ByVal dt As DataTable)
        Protokoll("WebService_BulkCopyToSqlServer")
        Dim ds As New DataSet
        ' The services take a DataSet, so the table is wrapped in a new one. A DataTable can
        ' belong to only one DataSet, so Add throws if dt is already in another DataSet.
        ds.Tables.Add(dt)

        ' Hier kreuzen sich die Wege
        Select Case conn.ServerHandle

            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                ws.BulkCopyToSqlServer(MakeDBName(conn.DBHandle), TblName, ds)

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                ws.BulkCopyToSqlServer(MakeDBName(conn.DBHandle), TblName, ds)

            Case Else
                Throw New Exception("WebService_BulkCopyToSqlServer fehlt")

        End Select
    End Sub

    ''' <summary>
    ''' Returns the first table of the schema snapshot of kind Art, or Nothing when the service
    ''' returns no DataSet. Handles other than 1 and 2 throw.
    ''' </summary>
    Public Function WebService_GetSchema(ByVal conn As Type_Conn, ByVal Art As String) As DataTable
        'Funktion liefert einen Schnappschluss, nachdem auch DB mit ADOX erzeugt werden soll:
        Protokoll("WebService_GetSchema")
        Dim ds As New DataSet
        Select Case conn.ServerHandle

            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                ds = ws.wsGetSchema(MakeDBName(conn.DBHandle), Art)

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                ds = ws.wsGetSchema(MakeDBName(conn.DBHandle), Art)

            Case Else
                Throw New Exception("WebService_GetSchema fehlt")

        End Select
        If ds Is Nothing Then Return Nothing
        Return ds.Tables(0)

    End Function


    ''' <summary>
    ''' Returns the server's clock. For the SOAP handles, the logged value and the returned value
    ''' come from two separate wsNow calls.
    ''' </summary>
    Public Function WebService_Now(ByVal ServerHandle As Integer) As Date
        Protokoll("WebService_Now")

        Select Case ServerHandle

            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Diagnose_Write("WebService_Now: " & CString(ws.wsNow))
                Return ws.wsNow

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Diagnose_Write("WebService_Now: " & CString(ws.wsNow))
                Return ws.wsNow

            Case Else
                Dim ErrMsg As String = ""
                Dim ds As DataSet
                Dim strRet As String = ""
                Dim serverPath As String = GetServerURL(ServerHandle)
                Dim URLfunctionName As String = "/IO/Now"
                Dim httpContent As String = ""

                ds = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                ' When the HTTP call fails, the local clock is returned as a fallback value.
                If ds IsNot Nothing And ds.Tables.Contains("ExceptionTable") Then
                    strRet = ""
                    Return Now()
                End If

                ' The date arrives as text in DATETIME_RESULT and is parsed with CDate, which
                ' follows the current culture.
                strRet = ds.Tables("DATETIME_RESULT").Rows(0).ItemArray(0).ToString
                Return CDate(strRet)

        End Select

    End Function

    ' Holt alle Files mit Pattern
    Public Function WebService_File_GetNames(ByVal ServerHandle As Integer, ByVal Verz() As String, ByVal Pattern As String) As DataTable
        Protokoll("WebService_File_GetNames")
        ' Handle 0 reads the local file system through File_GetNames22, handles 1 and 2 ask the
        ' service, and other handles throw. Each path returns the first table of its DataSet.
        Select Case ServerHandle
            Case 0
                Dim ds As DataSet = Nothing

                ds = File_GetNames22(Verz, Pattern, Nothing, Nothing)
                Return ds.Tables(0)

            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Dim ds As DataSet = Nothing

                ds = ws.File_GetNames(Verz, Pattern, Nothing)
                Return ds.Tables(0)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Dim ds As DataSet = Nothing

                ds = ws.File_GetNames(Verz, Pattern, Nothing)
                Return ds.Tables(0)
            Case Else
                Throw New Exception("WebService_File_GetNames fehlt")
        End Select

    End Function


    ' Nur die Files einlesen
    Public Function WebService_GetDirFileNames(ByVal ServerHandle As Integer, ByVal Path As String, ByVal Pattern As String, ByVal SortModus As SORTMODE) As List(Of String)
        Protokoll("WebService_GetDirFileNames")

        Dim ds As DataSet = Nothing
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Return Nothing

        End Select
        If ds Is Nothing Then Return Nothing
        Dim rows() As DataRow = Nothing
        Dim dt As DataTable = ds.Tables(0)
        Dim ret As New List(Of String)
        ' SortModus 1 and 2 sort by Datum ascending or descending, and 3 and 4 sort by Name
        ' ascending or descending. Any other value keeps the table's order. DataTable_Select
        ' returns the sorted table, which replaces dt.
        Select Case SortModus
            Case 1
                dt = DataTable_Select(dt, Nothing, "", "Datum ASC", False)
            Case 2
                dt = DataTable_Select(dt, Nothing, "", "Datum DESC", False)
            Case 3
                dt = DataTable_Select(dt, Nothing, "", "Name ASC", False)
            Case 4
                dt = DataTable_Select(dt, Nothing, "", "Name DESC", False)
        End Select


        ' Only the Name column is returned, one string per row in the chosen order.
        For i As Integer = 0 To dt.Rows.Count - 1
            ret.Add(CString(dt.Rows(i).Item("Name")))
        Next
        Return ret

    End Function


    ''' <summary>
    ''' Funktion liefert einen Schnappschluss, nachdem auch DB mit ADOX erzeugt werden soll:
    ''' </summary>
    ''' <param name="conn"></param>
    ''' <param name="tblDef"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WebService_SchemaGetSchemaAndKeyInfo(ByVal conn As Type_Conn, ByVal tblDef As Object) As DataTable
        Protokoll("WebService_SchemaGetSchemaAndKeyInfo")
        Dim ds As New DataSet
        Select Case conn.ServerHandle

            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                ds = ws.SchemaGetSchemaAndKeyInfo(MakeDBName(conn.DBHandle), tblDef)

            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                ds = ws.SchemaGetSchemaAndKeyInfo(MakeDBName(conn.DBHandle), tblDef)

            Case Else
                Throw New Exception("WebService_SchemaGetSchemaAndKeyInfo fehlt")
        End Select
        ' Copy detaches the first table from the service's DataSet before it is returned.
        If ds IsNot Nothing Then Return ds.Tables(0).Copy
        Return Nothing
    End Function


    Public Function WebService_FileDelete(ByVal ServerHandle As Integer, ByVal Path As String) As String
        Protokoll("WebService_FileDelete")
        ' Only handle 2 has a branch. For other handles the function reaches its end without a
        ' Return, which in VB yields Nothing. Exceptions come back as message text.
        Try
            Select Case ServerHandle
                Case 2
                    Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                    Return ws.wsFile_Delete(Path)

            End Select
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function


    Public Function WebService_GetAesIDs(ByVal ServerHandle As Integer, ByVal Firmennummer As String, ByVal VonDatum As Date, ByVal BisDatum As Date, ByVal ZollStati() As String) As DataTable
        Protokoll("WebService_GetAesIDs")
        ' Returns the first table from the AES ID query for one company number, date range and set
        ' of customs states. It gives Nothing when the reply, its DataSet or its tables are
        ' missing. Handles other than 1 and 2 leave the Select and reach the Throw below.
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Dim v As de.priralio.DataSetAndMessage = ws.wsGetAesIds(Firmennummer, VonDatum, BisDatum, ZollStati)
                If v Is Nothing Then Return Nothing
                If v.ds Is Nothing Then Return Nothing
                If v.ds.Tables.Count = 0 Then Return Nothing
                Return v.ds.Tables(0)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Dim v As CloudSybelix.DataSetAndMessage = ws.wsGetAesIds(Firmennummer, VonDatum, BisDatum, ZollStati)
                If v Is Nothing Then Return Nothing
                If v.ds Is Nothing Then Return Nothing
                If v.ds.Tables.Count = 0 Then Return Nothing
                Return v.ds.Tables(0)
        End Select
        Throw New Exception("WebService_GetAesIDs fehlt")
    End Function

    ' holt das Logo zur Partnernummer
    Public Function WebService_GetPartnerLogo(ByVal ServerHandle As Integer, ByVal PartnerNr As String) As Byte()
        Protokoll("WebService_GetPartnerLogo")
        ' The logo bytes are returned exactly as the service sends them; other handles throw.
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Return ws.wsGetPartnerLogo(PartnerNr)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Return ws.wsGetPartnerLogo(PartnerNr)
            Case Else
                Throw New Exception("WebService_GetPartnerLogo fehlt")
        End Select

    End Function

    Public Function WebService_GetEncodedPassword(ByVal ServerHandle As Integer, ByVal pw As String) As String
        ' Funktion zur verschlüsselung des Kennworts für alle Macros, die die DB konvertieren, Kennworte testen, Kennworte setzen etc.machen
        Protokoll("WebService_GetEncodedPassword")
        ' The encoding is done on the server: pw is sent as given and the encoded string is
        ' returned.
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Return ws.GetEncodedPassword(pw)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Return ws.GetEncodedPassword(pw)
            Case Else
                Throw New Exception("WebService_GetEncodedPassword fehlt")
        End Select


    End Function

    Public Function WebService_SendMailFromInfo(ByVal ServerHandle As Integer, ByVal infoSend As String, ByVal toAddress As String, ByVal toName As String, ByVal subject As String, ByVal body As String, ByVal attachments() As String) As String
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
        End Select

        Return ""

    End Function


    Public Function WebService_GetFileInfosDataTable(ByVal ServerHandle As Integer, ByVal Path As String) As DataSet
        Protokoll("WebService_GetFileInfosDataTable")
        ' Pass-through of the service's file-info DataSet for Path; other handles throw.
        Select Case ServerHandle
            Case 2
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Return ws.GetFileInfosDataTable(Path)
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Return ws.GetFileInfosDataTable(Path)
            Case Else
                Throw New Exception("WebService_GetFileInfosDataTable fehlt")
        End Select


    End Function


    Public Function WebService_DownloadPDF(ByVal conn As Type_Conn, ByVal TableName As String, ByVal PDFTyp As Integer, ByVal ID As String) As Byte()
        Select Case conn.ServerHandle
            Case 2
            Case 1
            Case Else
                Throw New Exception("WebService_DownloadPDF fehlt")
        End Select
        Return Nothing
    End Function


    Public Function WebService_wsGetVersionedCodeTablesExt(ByVal ServerHandle As Integer, ByVal progVers As String, ByVal firmennummer As String) As DataSet

        ' Only handle 1 queries the service. Handle 2 leaves the Select and returns Nothing, and
        ' other handles throw.
        Select Case ServerHandle
            Case 2
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Return ws.wsGetVersionedCodeTablesExt(progVers, firmennummer)
            Case Else
                Throw New Exception("WebService_wsGetVersionedCodeTablesExt fehlt")
        End Select
        Return Nothing
    End Function

    Public Function WebService_ReadXML(ByVal ServerHandle As Integer, ByVal FullPath As String) As DataSet
        Protokoll("WebService_ReadXML")
        ' The SOAP branches ask the service to read the XML file with automatic schema inference
        ' and return the DataSet it sends back. The HTTP branch returns the whole reply DataSet,
        ' or Nothing on an exception.
        Select Case ServerHandle
            Case 2 ' Default
                Dim ws As de.priralio.wsGetData = ws_GetFromCloudPriraLio()
                Dim d As New de.priralio.DataSetDTO
                d = ws.wsReadXML(FullPath, de.priralio.XmlReadMode.Auto)
                Return d.ds
            Case 1
                Dim ws As CloudSybelix.wsGetData = ws_GetFromCloudSybelix()
                Dim d As New CloudSybelix.DataSetDTO
                d = ws.wsReadXML(FullPath, CloudSybelix.XmlReadMode.Auto)
                Return d.ds
            Case Else

                Dim ds As DataSet
                Dim serverPath As String = GetServerURL(ServerHandle)
                Dim ErrMsg As String = ""
                Dim URLfunctionName As String = "/IO/Read-XML"
                Dim httpContent As String
                httpContent = "{""ServerPath"":""" & FullPath.Replace("\", "\\") & """}"

                ds = CallWebservice(serverPath, URLfunctionName, httpContent, ErrMsg)
                If ds IsNot Nothing And ds.Tables.Contains("ExceptionTable") Then
                    Return Nothing
                End If

                If ds IsNot Nothing Then
                    Return ds
                End If
                Return Nothing
        End Select

    End Function

    ' WebService aufrufen via HTTP
    Public Function CallWebservice(ByVal url As String, ByVal functionName As String, ByVal httpContent As String, ByRef ErrMsg As String) As DataSet
        ' Shared HTTP route: POSTs httpContent as JSON to url & functionName, asks for XML and
        ' loads the reply into a DataSet. Exceptions raised while sending or reading are caught
        ' and turned into a DataSet holding an ExceptionTable, which the callers test for.
        Dim ds As New DataSet
        Dim strAdr As String = ""
        ErrMsg = ""
        Try
            ' This sets the allowed TLS versions process-wide through ServicePointManager, so it
            ' affects every later request in the process, not just this one.
            ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
            ' strAdr keeps the full address so that the Catch can log which endpoint failed.
            strAdr = url & functionName
            Dim appServerRequest As HttpWebRequest = CType(WebRequest.Create(url & functionName), HttpWebRequest)
            appServerRequest.Method = "POST"
            appServerRequest.ContentType = "application/json"
            appServerRequest.Accept = "application/xml"
            appServerRequest.AllowAutoRedirect = True

            ' turn our request string into a byte stream
            Dim postBuffer() As Byte = Encoding.UTF8.GetBytes(httpContent)

            ' this is important - make sure you specify type this way
            appServerRequest.ContentLength = postBuffer.Length

            ' Get the request stream.
            Dim postStream As IO.Stream = appServerRequest.GetRequestStream

            ' The bytes written must match the ContentLength taken from the UTF-8 buffer, which is
            ' not the character count: ten characters including one ä are 11 bytes. The Finally
            ' disposes the stream even when Write fails.
            Try
                ' Write the data to the request stream.
                postStream.Write(postBuffer, 0, postBuffer.Length)

            Finally
                ' Close the Stream object.
                If Not (postStream Is Nothing) Then
                    postStream.Dispose()
                End If
            End Try

            ' get the response
            Dim response As WebResponse = appServerRequest.GetResponse()

            Dim appServerResponse As HttpWebResponse = CType(appServerRequest.GetResponse, HttpWebResponse)

            Dim reader As New IO.StreamReader(appServerResponse.GetResponseStream)

            Try
                ' XmlReadMode.Auto reads an inline schema when the reply has one and otherwise
                ' infers tables from the elements. The Finally closes the reader and the response
                ' even if parsing throws.
                ds.ReadXml(reader, XmlReadMode.Auto)
            Finally
                reader.Close()
                response.Close()
            End Try
            ' A server-side error message delivered in table ErrMsg_Ref is copied to ErrMsg, and
            ' the DataSet is still returned to the caller.
            If ds IsNot Nothing And ds.Tables.Contains("ErrMsg_Ref") Then
                ErrMsg = ds.Tables("ErrMsg_Ref").Rows(0).ItemArray(0).ToString
            End If

        Catch ex As Exception
            DB_Diagnose("Err: " & strAdr & " " & ex.Message)

            ' The ExceptionTable built here has the message in column 0, which callers read
            ' through Rows(0)(0). The inner exception and the stack trace fill the other two
            ' columns.
            Dim dtEx As New DataTable("ExceptionTable")
            dtEx.Columns.Add(New DataColumn("ExceptionMessage"))
            dtEx.Columns.Add(New DataColumn("InnerException"))
            dtEx.Columns.Add(New DataColumn("ExceptionStackTrace"))
            dtEx.Rows.Add(ex.Message, ex.InnerException, ex.StackTrace)
            ds.Tables.Add(dtEx)

            Return ds
        End Try

        Return ds

    End Function

#End Region

End Module
