' Keeps locally stored form definitions in step with a remote web service and holds shared helpers
' for converting values. Formular_CheckVersion fetches the list of changed forms and compares each
' listed version with the one in the local Jet database. When the listed version is newer,
' Formular_Update downloads the form and swaps its rows, restoring the old rows if the insert
' fails. ws_Get builds every service client, applying the proxy settings from the shared
' glb_Proxy. CString, CLong and LD are general helpers used here and elsewhere.
Imports System.Data.OleDb
Imports System.Net
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.IO
namespace CalsaTec
Public Class COMRefreshDatabases

#Region " Fields "

    Public Const kd As String = "<db-password>"

#End Region


#Region " private db constants "
    Private Const DBDATA As Integer = 0
#End Region

#Region " private members "
    Dim cnObjectsLocal As OleDbConnection
    Dim cnDataRemote As Object ' ADODB.Connection
#End Region

#Region " global Variables (Note that we declared it 'Public')"
    Public Shared Systemzeit As Date
    Public Shared SystemzeitDiff As Long
#End Region

    ''' <summary>
    ''' Shared by all callers; ws_Get reads it each time it builds a client, so a change affects
    ''' only clients created afterwards.
    ''' </summary>
    Public Shared glb_Proxy As PriraLio.Type_Proxy = New PriraLio.Type_Proxy()


    ''' <summary>
    ''' Returns the Optionen text of the options row with Typ 19 from the "Data" SQL Server
    ''' database. CString turns a missing row (Nothing) or a NULL column into an empty string.
    ''' </summary>
    Public Shared Function GetProxyXml() As String
        Dim proxy As String = String.Empty

        Dim sql As String
        Dim sqlCommand As SqlClient.SqlCommand

        Dim sqlConnection As New System.Data.SqlClient.SqlConnection _
            (System.Configuration.ConfigurationManager.ConnectionStrings("Data").ConnectionString & ";")

        Using sqlConnection
            sqlConnection.Open()
            sql = "select Optionen from Optionen where Typ=19"
            sqlCommand = New SqlClient.SqlCommand(sql, sqlConnection)
            proxy = CString(sqlCommand.ExecuteScalar)
        End Using

        Return proxy
    End Function


    ' Convert_TextToStructure
    '
    ' given xmlstr, read it into container t (instance of an object)
    ' if fails, set t = Nothing
    Public Shared Sub Convert_TextToStructure(ByVal xmlstr As String, ByRef t As Object)
        ' On entry t must hold an instance, because its runtime type picks the serializer. A null
        ' t makes GetType throw, the Catch handles it, and t ends up Nothing.
        If xmlstr = String.Empty Then t = Nothing : Exit Sub
        Try

            Dim xmlreader As New StringReader(xmlstr)

            Dim x As New XmlSerializer(t.GetType)
            t = x.Deserialize(xmlreader)
        Catch ex As Exception
            t = Nothing
        End Try
    End Sub


    Public Shared Sub Formulare_CheckVersion()
        Dim fv As de.sybelix.www.FormularVersionDTO()
        Using webservice As de.sybelix.www.wsGetData = ws_Get()
            fv = webservice.wsGetChangedFormulare
        End Using
        Dim i As Integer
        Dim f_name As String
        Dim oldVersion As Long
        Dim newversion As Long
        ' For each changed form, the stored version is compared with the listed one. A form with
        ' no local row reads as version 0, so any positive listed version triggers an update.
        For i = 0 To fv.Length - 1
            f_name = fv(i).Formularname
            oldVersion = Formular_GetCurrentVersion(f_name)
            newversion = Formular_GetLatestVersion(fv, f_name)

            If newversion > oldVersion Then
                Formular_Update(f_name, newversion)
            End If
        Next
    End Sub

    Public Shared Function CString(ByVal s As Object) As String
        If s Is Nothing Then Return ""
        If s Is DBNull.Value Then Return ""
        ' Byte arrays become comma-separated decimal values, so {1,2,255} gives "1,2,255".
        If TypeOf s Is Byte() Then
            Dim b As String = ""
            For i As Integer = 0 To CType(s, Byte()).Length - 1
                If i <> 0 Then b &= ","
                b &= CString(CType(s, Byte())(i))
            Next
            Return b
        End If
        'Only Arrays! not collections, thats what IEnumerable should have been for!
        'Actually, only arrays or a collection that has a default property for indexing
        'Like our Strings.
        If TypeOf s Is Array Then
            Dim x As String = ""
            Dim a As Array = CType(s, Array)
            For i As Integer = 0 To a.Length - 1
                If i <> 0 Then x &= ","
                x &= CString((a(i)))
            Next
            Return x
        End If
        ' Any other value is returned through an implicit conversion to String.
        Return s
    End Function

    Private Shared Sub Formular_Update(ByVal formularname As String, ByVal version As Long)
        'Read formular from Webservice
        Dim sql As String
        Dim sqlCommand As OleDbCommand

        Dim ds As DataSet

        Using webservice As de.sybelix.www.wsGetData = ws_Get()
            ' The download name is built as name_version.xml, so form "Invoice" at version 3 asks
            ' for "Invoice_3.xml".
            ds = webservice.wsFormular_ReadXml(formularname & "_" & COMRefreshDatabases.CString(version) & ".xml")
        End Using
        Dim sqlConnectionObjects As New OleDbConnection _
            (System.Configuration.ConfigurationManager.ConnectionStrings("OBJECTS").ConnectionString _
            & ";" _
            & "Jet OLEDB:Database Password = <db-password>;")
        Using sqlConnectionObjects
            sqlConnectionObjects.Open()
            ' The delete and the backup select both target the first table of the downloaded set
            ' and filter on the form name. The old rows are read before they are deleted.
            sql = "delete * from " & QuoteTableName(ds.Tables(0).TableName) & " where Name=?"
            Dim backupAdapter As New OleDbDataAdapter("select * from " & QuoteTableName(ds.Tables(0).TableName) & " where Name=?", sqlConnectionObjects)
            backupAdapter.SelectCommand.Parameters.AddWithValue("@Name", CString(formularname))
            ' Without this setting the filled rows would be marked Unchanged. Keeping them Added
            ' lets Table_Insert write them back later as inserts.
            backupAdapter.AcceptChangesDuringFill = False
            Dim backup As New DataTable()
            backupAdapter.Fill(backup)
            backupAdapter.Dispose()
            sqlCommand = New OleDbCommand(sql, sqlConnectionObjects)
            sqlCommand.Parameters.AddWithValue("@Name", CString(formularname))
            sqlCommand.ExecuteNonQuery()
            ' On failure the delete runs again to clear any rows that were partly inserted under
            ' this name. The backed-up rows are then inserted again.
            If Not DataSet_InsertIntoDb(sqlConnectionObjects, ds) Then
                ' Put the previous definition back so the stored form stays usable.
                sqlCommand.ExecuteNonQuery()
                Table_Insert(sqlConnectionObjects, "select * from " & QuoteTableName(ds.Tables(0).TableName), backup)
            End If
        End Using
    End Sub

    Private Shared Function DataSet_InsertIntoDb(ByVal conn As OleDbConnection, ByVal ds As DataSet) As Boolean
        Try
            Dim tIndex As Integer


            ' Stops at the first table whose insert fails and returns False. Rows already written
            ' for earlier tables stay in the database.
            For tIndex = 0 To ds.Tables.Count - 1
                If Not Table_Insert(conn, _
                  "select * from " & QuoteTableName(ds.Tables(tIndex).TableName), _
                  ds.Tables(tIndex)) Then
                    Return False
                End If
            Next
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Shared Function QuoteTableName(ByVal name As String) As String
        ' Wraps the name in brackets and doubles any closing bracket, so "a]b" becomes "[a]]b]".
        Return "[" & CString(name).Replace("]", "]]") & "]"
    End Function

    Public Shared Function Table_Insert(ByVal Conn As OleDbConnection, ByVal selectString As String, ByVal t As DataTable) As Boolean
        Try
            ' copy...  
            Dim da As New OleDbDataAdapter(selectString, Conn)
            ' The command builder derives the INSERT and UPDATE statements from the select text.
            ' Its bracket quoting matches QuoteTableName. Update then writes only rows that carry
            ' a pending change state.
            Dim cb As New OleDbCommandBuilder(da)
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"
            Dim i As OleDbCommand = cb.GetInsertCommand(True)
            Dim u As OleDbCommand = cb.GetUpdateCommand(True)
            da.Update(t)
            da.Dispose()
            cb.Dispose()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Shared Function MakeDateStringFromLong(ByVal l As Long) As String
        ' Expects yyyymmdd digits. Any value whose text is not exactly eight characters, such as a
        ' seven-digit number, returns an empty string.
        If l.ToString.Length <> 8 Then Return String.Empty
        Dim year As Integer
        Dim month As Integer
        Dim day As Integer
        Dim s As String = l.ToString
        year = CInt(s.Substring(0, 4))
        month = CInt(s.Substring(4, 2))
        day = CInt(s.Substring(6, 2))
        Dim d As DateTime
        Dim result As String
        Try
            ' Out-of-range parts, such as a month of 13, make the DateTime constructor throw, and
            ' the result becomes empty.
            d = New DateTime(year, month, day)
            result = d.ToShortDateString
        Catch ex As Exception
            'the number was no valid dateformat.
            result = String.Empty
        End Try
        Return result

    End Function

    Private Shared Function Formular_GetLatestVersion(ByVal fv() As de.sybelix.www.FormularVersionDTO, ByVal formularName As String) As Long
        Dim i As Integer
        ' Names are compared after trimming and lowercasing, and the first match wins. When the
        ' list holds the same form twice, the earlier entry's version is used. The result is -1
        ' when no entry matches.
        For i = 0 To fv.Length - 1
            If CString(fv(i).Formularname).Trim.ToLower = CString(formularName).Trim.ToLower Then
                Return fv(i).Version
            End If
        Next
        Return -1
    End Function


    Private Shared Function Formular_GetCurrentVersion(ByVal formularName) As Long

        Dim ConnString As String = _
  System.Configuration.ConfigurationManager.ConnectionStrings("OBJECTS").ConnectionString _
  & ";" _
  & "Jet OLEDB:Database Password = <db-password>;"

        Using conn As New OleDbConnection(ConnString)

        ' OleDb binds parameters by position, so the name "@Name" has no effect. ExecuteScalar
        ' returns Nothing when no row exists, and CLong turns that into 0.
        Dim sql As String = "select Version from Formular where Name = ?"
        Dim comm As New OleDbCommand(sql, conn)
        comm.Parameters.AddWithValue("@Name", CString(formularName))
        conn.Open()
        Return CLong(comm.ExecuteScalar)
        End Using
    End Function


    Public Shared Function CLong(ByVal s As Object) As Long
        Try
            ' Any value CLng cannot convert gives 0. Fractions round to even, so 2.5 gives 2.
            Return CLng(s)
        Catch ex As Exception
            Return 0
        End Try
    End Function


    Public Shared Function ws_Get() As de.sybelix.www.wsGetData
        Dim result As de.sybelix.www.wsGetData
        result = New de.sybelix.www.wsGetData
        '1. set proxy:
        If glb_Proxy.ProxyOn Then
            If glb_Proxy.UseDefault Then
                Dim x As IWebProxy = System.Net.WebRequest.DefaultWebProxy
                System.Net.WebRequest.DefaultWebProxy = x
                result.Proxy = x
            Else
                Dim x As WebProxy = New WebProxy(glb_Proxy.Proxy, glb_Proxy.Port)
                x.BypassProxyOnLocal = True
                ' With no user name the current Windows credentials are used. A user without a
                ' domain gets a two-part credential, and a user with a domain gets a three-part
                ' one.
                If CString(glb_Proxy.User) = String.Empty Then
                    x.Credentials = CredentialCache.DefaultCredentials
                ElseIf CString(glb_Proxy.Domain) = String.Empty Then
                    x.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password)
                Else
                    x.Credentials = New NetworkCredential(glb_Proxy.User, glb_Proxy.Password, glb_Proxy.Domain)
                End If
                result.Proxy = x
            End If
        End If
        Return result


    End Function

    ' Compute the minimum of three numbers
    Public Shared Function min3(ByVal a As Integer, _
        ByVal b As Integer, _
        ByVal c As Integer) As Integer

        Return Math.Min(a, Math.Min(b, c))

    End Function

    ' Compute the Levenshtein Difference between two
    ' sptrings.
    Public Shared Function LD(ByVal s As String, _
    ByVal t As String) As Integer

        ' Step 1
        Dim k, i, j, cost As Integer
        ' Uppercasing both strings makes the distance case-insensitive. A null argument throws
        ' here.
        s = s.ToUpper
        t = t.ToUpper
        Dim n As Integer = s.Length
        Dim m As Integer = t.Length

        ' When either string is empty, the distance is the length of the other one.
        If n = 0 Then
            Return m
        ElseIf m = 0 Then
            Return n
        End If

        ' VB array bounds are inclusive, so this allocates (n+1) by (m+1) cells. Row 0 and column
        ' 0 hold the cost of building a prefix from nothing.
        Dim d(n, m) As Integer
        Dim strI As String
        Dim strJ As String

        For k = 0 To n
            d(k, 0) = k
        Next k

        For k = 0 To m
            d(0, k) = k
        Next k

        For i = 1 To n
            strI = Mid(s, i, 1)
            ' Step 4
            For j = 1 To m

                ' Step 5
                strJ = Mid(t, j, 1)

                ' Step 6
                If strI = strJ Then
                    cost = 0
                Else
                    cost = 1
                End If

                ' Step 7
                d(i, j) = min3(d(i - 1, j) + 1, d(i, _
                    j - 1) + 1, d(i - 1, j - 1) + cost)
            Next

        Next

        ' Step 8
        Return d(n, m)

    End Function

End Class
End Namespace
