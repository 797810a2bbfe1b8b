' GarlaVex's web-service proxies against the stand-in that build.sh starts on http://127.0.0.1:8088/ (URLs in App.config).
Public Class StandInWebServiceTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Prepare runs before every test.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    <Fact>
    Public Sub SetSystemTimeWS_TakesTheServersTime()
        ' Starts True so the assertion below fails unless SetSystemTimeWS clears it.
        Dim err As Boolean = True
        SetSystemTimeWS(err)
        Assert.False(err)
        ' The server's time passes only when it lies within one minute of the local clock.
        Assert.InRange(glb_Par.Systemzeit, Now.AddMinutes(-1), Now.AddMinutes(1))
        ' GetSystemTime is expected to return exactly the value SetSystemTimeWS stored.
        Assert.Equal(glb_Par.Systemzeit, GetSystemTime())
    End Sub

    <Fact>
    Public Sub ServerRecord_RoundTripsThroughWsExecuteNonQueryAndSelect()
        ' A GUID user name in "N" format (32 hex digits) keeps this run's record apart from
        ' records left by earlier runs, so the where clause matches only it.
        Dim conn As New Type_Conn, user As String = Guid.NewGuid.ToString("N"), t As New Date(2024, 3, 1, 8, 30, 0)
        DB_Open(GetDbType.ASPCONFIG, False, conn)
        Dim fl() As Type_FldVal = Nothing, wh() As Type_FldVal = Nothing, upd() As Type_FldVal = Nothing
        TypeFldVal_Set(fl, W(2102), "0123456789")
        TypeFldVal_Set(fl, "Username", user)
        TypeFldVal_Set(fl, "LogInTime", t, W(7006))
        Table_RecInsert(conn, "ASP_LogIn", fl, False)
        Assert.Equal(ERR_SUCCESS, conn.ErrorCode)
        TypeFldVal_Set(wh, "Username", user)
        TypeFldVal_Set(upd, W(2058), "05000")
        Assert.Equal(ERR_SUCCESS, Table_RecUpdate(conn, "ASP_LogIn", upd, wh))
        ' The update is checked by reading the row back through the same where clause.
        Dim dt = Table_Select(conn, "ASP_LogIn", False, Nothing, wh)
        Assert.Equal("05000", dt.Rows(0)(W(2058)))
        ' The time read back must equal t to the second.
        Assert.Equal(t, dt.Rows(0)("LogInTime"))
    End Sub

    <Fact>
    Public Sub FileUpload_ThenDownload_GivesTheSameContent()
        ' The GUID file name keeps each run's server file distinct.
        Dim local As String = IO.Path.GetTempFileName(), server As String = "C:\Inetpub\Upload\" & Guid.NewGuid.ToString("N") & ".txt"
        IO.File.WriteAllText(local, "Ausfuhranmeldung")
        ' An empty string from File_Upload and File_DownLoad counts as success.
        Assert.Equal("", File_Upload(2, local, server))
        Assert.Equal("", File_DownLoad(2, server, local & ".zurueck"))
        Assert.Equal("Ausfuhranmeldung", IO.File.ReadAllText(local & ".zurueck"))
        IO.File.Delete(local) : IO.File.Delete(local & ".zurueck")
    End Sub

    <Fact>
    Public Sub LizenzVorhanden_FindsNoLicence()
        Dim demo, locked, expired As Boolean, firm As String = "", partner As String = "", limit As Date, partners As System.Data.DataTable = Nothing
        ' The server refuses to create a licence for this number (see the next test), so the
        ' lookup must report the key as both locked and demo.
        Assert.False(LizenzVorhanden("0123456789", demo, locked, expired, firm, limit, partner, partners))
        Assert.True(locked)
        Assert.True(demo)
    End Sub

    <Fact>
    Public Sub Licence_CannotBeCreatedOnTheServer()
        Dim conn As New Type_Conn, fl() As Type_FldVal = Nothing
        DB_Open(GetDbType.ASPCONFIG, False, conn)
        TypeFldVal_Set(fl, W(2102), "0123456789")
        TypeFldVal_Set(fl, W(2104), 0, W(7001))
        Table_RecInsert(conn, TBL.ASP_LIZENZEN, fl, False)
        ' Both checks are needed: the insert must report an error, and no matching record may
        ' exist afterwards.
        Assert.NotEqual(ERR_SUCCESS, conn.ErrorCode)
        Assert.Equal(0, Table_GetRecCount(conn, TBL.ASP_LIZENZEN, fl))
    End Sub

    <Fact>
    Public Sub FileUpload_KeepsTheLocalFilesTime()
        Dim local As String = IO.Path.GetTempFileName(), server As String = "C:\Inetpub\Upload\" & Guid.NewGuid.ToString("N") & ".txt"
        Dim Stand As New Date(2024, 3, 1, 8, 30, 0), Angelegt, Geaendert As Date, Bytes As Long
        IO.File.WriteAllText(local, "Ausfuhranmeldung")
        ' A fixed past time fails the check if the server stamps the file with the upload moment.
        IO.File.SetLastWriteTime(local, Stand)
        Assert.Equal("", File_Upload(2, local, server))
        ' The server file's times and size come back through the ByRef arguments.
        WebService_FileInfo(2, server, Angelegt, Geaendert, Bytes)
        Assert.Equal(Stand, Geaendert)
        IO.File.Delete(local)
    End Sub

    <Fact>
    Public Sub DirRead_WithPattern_GivesOnlyTheMatchingFiles()
        Dim local As String = IO.Path.GetTempFileName(), server As String = "C:\Inetpub\Upload\" & Guid.NewGuid.ToString("N") & "\"
        Assert.Equal("", File_Upload(2, local, server & "AES1.xml"))
        Assert.Equal("", File_Upload(2, local, server & "AES1.pdf"))
        ' The upper-case pattern must still match "AES1.xml" but not "AES1.pdf". Names come back
        ' with a leading backslash and are compared in order.
        Assert.Equal({"\AES1.xml"}, WebService_DirRead(2, server, "*.XML").Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r("FileName"))))
        IO.File.Delete(local)
    End Sub

End Class
