Imports System.IO
Imports System.Net
Imports System.Data.SqlClient
Imports System.Data
Imports System.Security.Cryptography
Imports System.Text
Imports System.Diagnostics

Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Checksums

Imports CalsaTec.de.sybelix.www
Imports CalsaTec.COMRefreshDatabases


Namespace CalsaTec
Public Class Update
    Public glb_PriraLioVersion As String = "6.0"

    ''' <summary>
    ''' Selector values passed to File_GetInfo to choose which property of a file is returned as a
    ''' string; the update logic compares files by FileInfo_LastWriteDate, not by FileInfo_Version.
    ''' </summary>
    Public Const FileInfo_Version As Integer = 0            'Datei-Version der physischen Datei
    Public Const FileInfo_CreationDate As Integer = 1       'Erzeugungsdatum
    Public Const FileInfo_Description As Integer = 2       'Beschreibung
    Public Const FileInfo_LastWriteDate As Integer = 3      'Letztes Schreibdatum, diesen Wert Verwenden wir als Datei-Version
    Public Const FileInfo_Size As Integer = 4

    ''' <summary>
    ''' Set by CheckFremdDlls and GetFiles_CurrentVersion when a newer file exists but the company
    ''' is not registered for automatic updates; CheckForPatch may reset it to False. Update_Load
    ''' reads it after the update pass to choose the final status text.
    ''' </summary>
    Public Msg_NoAutoUpdate As Boolean = False      'Ist dieser Flag TRUE, gibt es mindestens eine neue Version und die Firma ist nicht für automatisches Update registriert. PriraLio wird TROTZDEM gestartet

    ''' <summary>
    ''' One piece of a file fetched in parts; nr is the piece index and b holds its bytes, filled by
    ''' wsGetChunk from the file at source.
    ''' </summary>
    Public Structure chunk
        Dim nr As Integer
        Dim b() As Byte
        Public Sub New(ByVal size As Long, ByVal idx As Long, ByVal source As String, islastchunk As Boolean)
            ' The array from ReDim is replaced on the next line by the array wsGetChunk returns,
            ' whose length is exactly size.
            ReDim b(size)
            nr = idx
            b = wsGetChunk(idx, source, size, islastchunk)
        End Sub
    End Structure

    ''' <summary>
    ''' Downloads every file listed in the server folder whose file name does not yet exist in the
    ''' startup folder; files that already exist are never replaced, whatever their age.
    ''' </summary>
    Private Sub DownloadDemoFiles()
        Dim dt As DataTable = GetAllFilesFromDir("C:\Inetpub\Www_root\DemoFiles")

        For Idx As Integer = 0 To dt.Rows.Count - 1
            Dim source As String = dt.Rows(Idx).Item(0)
            ' Keeps only the text after the last backslash; if there is none, LastIndexOf returns
            ' -1 and the whole source string is used.
            Dim dest As String = source.Substring(source.LastIndexOf("\") + 1)
            dest = Path.Combine(Application.StartupPath, dest)

            If Not File.Exists(dest) Then
                DownloadFile(source, dest)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The empty file filter extracts every entry into the startup folder; folder paths inside the
    ''' archive become subfolders there.
    ''' </summary>
    Private Sub CSharp_Unzip(ByVal zipFile As String)
        Dim UnZipper As New FastZip

        'targetPath wird als Root path verwendet
        UnZipper.ExtractZip(zipFile, Application.StartupPath, "")
    End Sub

    Public Structure MeinHilfsobject
        Dim filename As String
        Dim ws As wsGetData
        Dim rs As FileDownload_ResultDTO
        Dim aktuelleVersion As String
        Dim serverPath As String
    End Structure


    ''' <summary>
    ''' Runs the update in a fixed order: company-specific DLLs, then a possible patch, then three
    ''' passes over the server's file list (mark outdated or missing files, download each into a
    ''' temporary "_" copy, then copy each temporary file over the real one). Nothing is overwritten
    ''' until every download has finished and the company's auto-update flag has been checked.
    ''' </summary>
    Private Sub GetFiles_CurrentVersion()
        Dim Firmennummer As String = GetFirmennummerByLicenceNumber(GetLicenseNumber)
        Dim anzAutodownloads As Integer
        Dim dtServer As DataTable = Nothing
        Dim FileVersion_Client As String

        'Client Version aus der ausgeführten Datei ermitteln (Dateiattribute)
        FileVersion_Client = File_GetInfo(Path.Combine(Application.StartupPath, "LorleLio.exe"), FileInfo_Version)

        Using ws As wsGetData = ws_Get()

            '************************************************
            '1. Schritt: Ermitteln, welche Schablonen die Firma akutell hat 
            CheckFremdDlls(ws, Firmennummer)

            '************************************************
            '2. Schritt: Prüfen, ob die Firma ein PATCH-Release bereitgestellt bekommt
            CheckForPatch(ws, FileVersion_Client, Firmennummer)


            '************************************************
            '2. Schritt: Die aktuelle Datei-Version vom Server ermitteln 
            Dim dsFileInfoServer As DataSetAndMessage

            ' The client's file version is sent to the server and, in the download pass, also used
            ' as a folder name in the server path. The returned table must provide the columns
            ' FileName, FileVersion and FileSize.
            dsFileInfoServer = ws.GetFileInfos2(FileVersion_Client, Firmennummer)

            If dsFileInfoServer.ds Is Nothing Then
                'einfach beenden
                Exit Sub
            End If

            If dsFileInfoServer.ds.Tables(0) Is Nothing Then
                'einfach beenden
                Exit Sub
            End If

            dtServer = dsFileInfoServer.ds.Tables(0)
            ' Columns added by name only are String columns, so True and False are stored as text
            ' and converted back to Boolean when tested in the If statements below.
            dtServer.Columns.Add("DownLoad")
            dtServer.Columns.Add("FileVersionLocal")
            dtServer.Columns.Add("DownLoaded")
            ' Must run before the loops, because the file names are split on "\" and combined into
            ' server paths below.
            _CleanFilenames(dtServer)               'löschen von '\' am Anfang eines Filenamens, falls vorhanden

            For Idx As Integer = 0 To dtServer.Rows.Count - 1
                Dim lokalerFilename As String
                Dim lokalerFullname As String
                Dim lokalerFileInfo As FileInfo


                ' Every row gets these defaults before any Continue For. Otherwise rows that are
                ' skipped would keep DBNull, and the later Boolean tests on DownLoad and
                ' DownLoaded would fail.
                dtServer.Rows(Idx).Item("DownLoad") = False
                dtServer.Rows(Idx).Item("DownLoaded") = False
                dtServer.Rows(Idx).Item("FileVersionLocal") = ""


                lokalerFilename = dtServer.Rows(Idx).Item("FileName")

                ' erkennen, welche Datein auszutauschen sind - wobei auch Neuanschaffungen ersetzt werden sollen
                lokalerFilename = lokalerFilename.Split("\")(lokalerFilename.Split("\").Length - 1)
                lokalerFullname = Path.Combine(Application.StartupPath, lokalerFilename)
                lokalerFileInfo = New FileInfo(lokalerFullname)

                If lokalerFileInfo.Name.ToLower = "thumbs.db" Then
                    ' Für diese Datei, generiert der Explorer den Inhalt automatisch
                    Continue For
                End If

                ' A missing local file is always marked for download, and anzAutodownloads counts
                ' it so the progress bar gets the right maximum.
                If Not File.Exists(lokalerFullname) Then
                    'neue Dateien
                    dtServer.Rows(Idx).Item("DownLoad") = True
                    anzAutodownloads += 1
                Else
                    Try
                        Dim iFileInfoVersion As Integer = FileInfo_LastWriteDate
                        Dim strFileVersionLocal As String
                        Dim strFileVersionServer As String

                        ' This equality matches only when ReadOnly is the sole attribute; a file
                        ' that is also marked Archive, for example, is still compared and may be
                        ' replaced.
                        If lokalerFileInfo.Attributes = FileAttributes.ReadOnly Then
                            'Infodatei des EXE wird nicht vom Server überschrieben
                            Continue For
                        End If


                        'Dll/EXEs: Die Dateiversion des Datei-Attributs wird verwendet
                        strFileVersionLocal = File_GetInfo(lokalerFullname, iFileInfoVersion)
                        strFileVersionServer = dtServer.Rows(Idx).Item("FileVersion")
                        ' A download is triggered only when both values parse as dates and the
                        ' local last-write time is strictly earlier. If the times are equal, the
                        ' local file is newer, or either value is not a date, nothing is
                        ' downloaded.
                        If IsDate(strFileVersionLocal) AndAlso IsDate(strFileVersionServer) Then
                            If CDate(strFileVersionLocal) < CDate(strFileVersionServer) Then
                                dtServer.Rows(Idx).Item("DownLoad") = True
                                anzAutodownloads += 1
                            End If

                        End If

                        '5.4: Immer die aktuelle Lokalversion einfügen
                        dtServer.Rows(Idx).Item("FileVersionLocal") = strFileVersionLocal
                    Catch ex As Exception
                        ' Any exception ends the whole method, so the download and replace passes
                        ' are skipped for all files.
                        Exit Sub
                    End Try
                End If

            Next

            '************************************************************************************************
            ' Balkengrafik-Initialisierung, wenn mindestens ein Download/update vorgenommen wird
            If anzAutodownloads > 0 Then
                ' Shown only when something will be downloaded; the progress bar advances once per
                ' successfully downloaded file, up to anzAutodownloads.
                lblStartBrabevex.Visible = True
                lblStartBrabevex.Text = "PriraLio.NET 6.0 wird aktualisiert..."
                Me.Refresh()
                StatusStrip1.Visible = True
                ToolStripProgressBar1.Minimum = 0
                ToolStripProgressBar1.Maximum = anzAutodownloads
            End If


            '************************************************************************************************
            ' nachfolgend erfolgt der eigentliche Download Vorgang
            Dim anzLoadedFiles As Integer = 0
            For Idx As Integer = 0 To dtServer.Rows.Count - 1
                If dtServer.Rows(Idx).Item("DownLoad") Then
                    Try

                        Dim Teile() As String
                        Dim FNameServer, fsizeServer As String

                        '1. Download

                        'Files-Namen aus dem DataSet lesen
                        FNameServer = CString(dtServer.Rows(Idx).Item("FileName"))
                        fsizeServer = CString(dtServer.Rows(Idx).Item("FileSize"))

                        Teile = FNameServer.Split("\")
                        ' The size is shown in bytes and in megabytes; for example, 3145728 bytes
                        ' / 1024 / 1024 gives "3.00" MB.
                        lblStartBrabevex.Text = Teile(Teile.Length - 1) & " wird heruntergeladen. Größe: " & CLng(fsizeServer) & " Bytes (" & Format(CLng(fsizeServer) / 1024 / 1024, "0.00") & " MB)"
                        Me.Refresh()

                        Dim rs As FileDownload_ResultDTO = ws.File_Download(Path.Combine(Path.Combine("C:\InetPub\Www_root\App_Executables\", FileVersion_Client), FNameServer))

                        ' If the service reports an error, nothing is written, DownLoaded stays
                        ' False, and the replace pass leaves that file alone.
                        If rs.errorMsg = String.Empty Then
                            'Datei zwischenlagern, bis sicher ist, ob die compliance-exe richtig geladen wurde, sonst EXCEPTION!!!
                            Dim strFullname As String
                            strFullname = Path.Combine(Application.StartupPath, Teile(Teile.Length - 1))
                            ' The bytes go to the target name with a "_" suffix, so the real file
                            ' stays untouched until the replace pass copies over it.
                            Dim fs As New FileStream(strFullname & "_", FileMode.Create, FileAccess.Write)
                            Dim bw As New BinaryWriter(fs)

                            bw.Write(rs.b)
                            bw.Close()
                            fs.Close()


                            dtServer.Rows(Idx).Item("DownLoaded") = True

                            'Label für Status des Updates in der Taskbar anzeigen
                            ToolStripStatusLabel1.Text = "PriraLio 6.0 (.NET) - AutoUpdate: Ersetzen von " & Teile(Teile.Length - 1)
                            anzLoadedFiles += 1
                            ToolStripProgressBar1.Value = anzLoadedFiles
                            StatusStrip1.Refresh()
                        End If


                    Catch ex As Exception
                        'einfach beenden
                        Exit Sub
                    End Try


                End If
            Next

            Dim blnFirmaAn As Boolean


            'Nun die Dateien ersetzen/hinzufügen
            blnFirmaAn = GetIsAutoUpdateFirma(Firmennummer)
            For Idx As Integer = 0 To dtServer.Rows.Count - 1
                Dim lokalerFilename As String
                Dim ersetzen As Boolean

                ' The condition does not depend on Idx, so when it holds it fires on the first
                ' row. It applies only when at least one file was marked for download.
                If Not blnFirmaAn AndAlso anzAutodownloads > 0 Then
                    'Aktuelle Version liegt zwar vor, aber ein automatischer Download wird nicht vorgenommen
                    lblStartBrabevex.Text = "Neue Dateiversionen liegen vor. Ihre Firma ist aber nicht für das automatische Update registriert." & vbCrLf
                    lblStartBrabevex.Text &= "Laden Sie bitte den aktuellen Patch für die Software manuell herunter!"
                    Me.Refresh()
                    Msg_NoAutoUpdate = True
                    Exit Sub
                End If

                If dtServer.Rows(Idx).Item("DownLoaded") Then
                    ' erkennen, welche Datein auszutauschen sind - wobei auch Neuanschaffungen ersetzt werden sollen
                    lokalerFilename = CString(dtServer.Rows(Idx).Item("FileName"))
                    lokalerFilename = lokalerFilename.Split("\")(lokalerFilename.Split("\").Length - 1)

                    ersetzen = True
                    If File.Exists(Path.Combine(Application.StartupPath, lokalerFilename)) Then
                        Dim fileInfo_Ziel As New FileInfo(Path.Combine(Application.StartupPath, lokalerFilename))
                        ' Same rule as in the marking pass: a file whose only attribute is
                        ' ReadOnly is never overwritten.
                        If fileInfo_Ziel.Attributes = FileAttributes.ReadOnly Then
                            ersetzen = False
                            'Infodatei des EXE wird nicht vom Server überschrieben
                        End If
                    End If

                    If ersetzen Then
                        Try
                            Dim strFileVersionServer As String
                            'Vorher gelesene und zwischengespeicherte Datei umkopieren
                            System.IO.File.Copy(Path.Combine(Application.StartupPath, lokalerFilename & "_"), Path.Combine(Application.StartupPath, lokalerFilename), True)

                            strFileVersionServer = CString(dtServer.Rows(Idx).Item("FileVersion"))
                            If IsDate(strFileVersionServer) Then
                                Dim fio As New FileInfo(Path.Combine(Application.StartupPath, lokalerFilename))
                                fio.LastWriteTime = CDate(strFileVersionServer)
                            End If

                            'Zwischenkopie löschen
                            System.IO.File.Delete(Path.Combine(Application.StartupPath, lokalerFilename & "_"))


                            'ZIP-Files direkt ausfüllen
                            Dim tmpFileInfo As New FileInfo(Path.Combine(Application.StartupPath, lokalerFilename))
                            ' Downloaded archives are extracted into the startup folder right
                            ' after being copied. compliance.zip is compared case-insensitively
                            ' and kept as a file without being extracted.
                            If tmpFileInfo.Extension.ToLower = ".zip" Then
                                If Not lokalerFilename.ToUpper = "compliance.zip".ToUpper Then
                                    CSharp_Unzip(tmpFileInfo.FullName)
                                End If
                            End If
                        Catch ex As Exception
                            ' Unlike the earlier passes, a failure here only shows a message box,
                            ' and the loop goes on with the next file.
                            MsgBox("Update-Ausnahme: " & ex.Message & vbCrLf & ex.StackTrace)
                        End Try
                    End If
                End If

            Next

        End Using
    End Sub

    ''' <summary>
    ''' Lists a fixed server folder of additional DLLs. Each entry gives a path with one leading
    ''' character in column 0 and a modification date in column 1. A DLL is downloaded when its
    ''' local copy is missing or older than that date, and its relative subpath is kept.
    ''' </summary>
    Private Sub CheckFremdDlls(ByVal ws As wsGetData, ByVal firmenummer As String)
        Dim strPhysicalPath As String
        Dim dtsFremdDLL_Server As DataSetAndMessage
        Dim blnFirmaAn As Boolean

        'Liste der Fremd-Dlls der Firma wird zurückgegeben
        strPhysicalPath = "C:\Inetpub\Www_root\App_Executables\FremdDlls"
        dtsFremdDLL_Server = ws.wsGetFileInfos(strPhysicalPath)

        blnFirmaAn = GetIsAutoUpdateFirma(firmenummer)
        ' Quietly skips the check when there is no result, when the result does not hold exactly
        ' one table, or when that table is empty.
        If dtsFremdDLL_Server Is Nothing OrElse dtsFremdDLL_Server.ds Is Nothing OrElse dtsFremdDLL_Server.ds.Tables.Count <> 1 OrElse dtsFremdDLL_Server.ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dtCurrFremdDll_Server As DataTable
        dtCurrFremdDll_Server = dtsFremdDLL_Server.ds.Tables(0)

        For Idx As Integer = 0 To dtCurrFremdDll_Server.Rows.Count - 1
            Dim relativePath As String
            Dim serverModDate As Date

            ' Substring(1) drops the first character, which is the leading separator of the listed
            ' path, so the result can be combined under the startup folder.
            relativePath = CString(dtCurrFremdDll_Server.Rows(Idx).Item(0)).Substring(1)
            serverModDate = CDate(dtCurrFremdDll_Server.Rows(Idx).Item(1))

            Dim lokalerPath As String = Application.StartupPath
            Dim lokalerFullname As Object = Path.Combine(lokalerPath, relativePath)

            If File.Exists(lokalerFullname) Then
                Dim lokaleFileInfo As DateTime
                lokaleFileInfo = CDate(File_GetInfo(lokalerFullname, FileInfo_LastWriteDate))

                If serverModDate > lokaleFileInfo Then

                    ' For a company not registered for auto-update, the first outdated or missing
                    ' DLL sets the flag and stops the check; the remaining DLLs are not examined.
                    If Not blnFirmaAn Then
                        lblStartBrabevex.Text = "Neue Dateiversionen liegen vor. Ihre Firma ist aber nicht für das automatische Update registriert." & vbCrLf
                        lblStartBrabevex.Text &= "Laden Sie bitte den aktuellen Patch für die Software manuell herunter!"
                        Me.Refresh()
                        Msg_NoAutoUpdate = True
                        Exit Sub
                    End If

                    lblStartBrabevex.Text = "Dll " & relativePath & " ist veraltet ... wird heruntergeladen"
                    Me.Refresh()

                    CopyFileRemoteToLocal(ws, strPhysicalPath, lokalerPath, relativePath, serverModDate)
                Else
                    'Version OK
                    lblStartBrabevex.Text = "Dll " & relativePath & " ist aktuell"
                    Me.Refresh()
                End If
            Else
                If Not blnFirmaAn Then
                    lblStartBrabevex.Text = "Neue Dateiversionen liegen vor. Ihre Firma ist aber nicht für das automatische Update registriert." & vbCrLf
                    lblStartBrabevex.Text &= "Laden Sie bitte den aktuellen Patch für die Software manuell herunter!"
                    Me.Refresh()
                    Msg_NoAutoUpdate = True
                    Exit Sub
                End If
                'Dll fehlt, aktuelle Version herunterladen
                lblStartBrabevex.Text = "Dll " & relativePath & " nicht vorhanden ... wird heruntergeladen"
                Me.Refresh()
                CopyFileRemoteToLocal(ws, strPhysicalPath, lokalerPath, relativePath, serverModDate)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Downloads one file into a "_" temporary copy, copies it over the local file, stamps it with
    ''' the server's date, then deletes the temporary copy. If the service reports an error, the
    ''' method returns before the local file is touched.
    ''' </summary>
    Private Sub CopyFileRemoteToLocal(ByVal ws As wsGetData, ByVal pathRemote As String, ByVal pathLocal As String, ByVal filename As String, ByVal version As Date)
        Dim rs As FileDownload_ResultDTO = ws.File_Download(System.IO.Path.Combine(pathRemote, filename))
        Dim lokStrFullname As Object = Path.Combine(pathLocal, filename)

        If rs.errorMsg = String.Empty Then
            Dim fs As New FileStream(lokStrFullname & "_", FileMode.Create, FileAccess.Write)
            Dim bw As New BinaryWriter(fs)

            bw.Write(rs.b)
            bw.Close()
            fs.Close()
        Else
            Exit Sub
        End If


        'Vorher gelesene und zwischengespeicherte Datei umkopieren
        System.IO.File.Copy(lokStrFullname & "_", lokStrFullname, True)

        'File-Modify Attribut updaten
        If IsDate(version) Then
            Dim fio As New FileInfo(lokStrFullname)
            fio.LastWriteTime = version
        End If

        'Zwischenkopie löschen
        System.IO.File.Delete(lokStrFullname & "_")

    End Sub

    'löschen von '\' am Anfang eines Filenamens, falls vorhanden
    Private Sub _CleanFilenames(ByRef dt As DataTable)
        ' Removes at most one leading backslash per name. "filename" still finds the FileName
        ' column because DataTable column lookup falls back to ignoring case when no exact-case
        ' column exists.
        Dim myFilename As String

        For idx As Integer = 0 To dt.Rows.Count - 1
            myFilename = CString(dt.Rows(idx).Item("filename"))

            If myFilename.StartsWith("\") Then
                dt.Rows(idx).Item("filename") = CString(dt.Rows(idx).Item("filename")).Substring(1)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Asks the service for a listing of a server folder and returns the first table of the result;
    ''' DownloadDemoFiles reads the file path from column 0 of each row.
    ''' </summary>
    Public Function GetAllFilesFromDir(ByVal pfad) As DataTable
        Dim dt As DataTable
        Using ws As wsGetData = ws_Get()
            dt = ws.GetFileInfosDataTable(pfad).Tables(0)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Writes the downloaded bytes straight to dest, without a temporary copy. If the service
    ''' returns an error message, no file is created.
    ''' </summary>
    Public Sub DownloadFile(ByVal source As String, ByVal dest As String)

        Using ws As wsGetData = ws_Get()
            Dim rs As FileDownload_ResultDTO = ws.File_Download(source)

            If rs.errorMsg = String.Empty Then
                Dim fs As New FileStream(dest, FileMode.Create, FileAccess.Write)
                Dim bw As New BinaryWriter(fs)

                bw.Write(rs.b)
                bw.Close()
                fs.Close()
            End If
        End Using


    End Sub


    ''' <summary>
    ''' Builds both a FileVersionInfo and a FileInfo for the path and returns the selected property
    ''' as text. LastWriteTime is turned into a string with the current culture's format, which
    ''' IsDate and CDate in the callers parse back under the same culture. A selector not listed
    ''' returns an empty string.
    ''' </summary>
    Public Function File_GetInfo(ByVal path As String, ByVal FileInfo As Integer) As String
        Dim strReturnValue As String = String.Empty
        Dim fvi As FileVersionInfo
        Dim FileInfo2 As FileInfo


        fvi = FileVersionInfo.GetVersionInfo(path)
        FileInfo2 = New FileInfo(path)

        Select Case FileInfo
            Case FileInfo_Version
                strReturnValue = fvi.FileVersion
            Case FileInfo_CreationDate
                strReturnValue = FileInfo2.CreationTime.ToShortDateString
            Case FileInfo_Description
                strReturnValue = fvi.FileDescription
            Case FileInfo_Size
                strReturnValue = FileInfo2.Length
            Case FileInfo_LastWriteDate
                strReturnValue = FileInfo2.LastWriteTime
        End Select

        Return strReturnValue
    End Function

    ''' <summary>
    ''' Compares two values as dates when both parse as dates; otherwise it compares them as strings
    ''' after CString conversion.
    ''' </summary>
    Private Function Version_IsEqual(ByVal V1, ByVal V2) As Boolean
        If IsDate(V1) And IsDate(V2) Then
            Return CDate(V1) = CDate(V2)
        End If
        Return CString(V1) = CString(V2)
    End Function


    ''' <summary>
    ''' Turns any value into text. Nothing and DBNull give "". A Byte array gives its decimal values
    ''' separated by commas, for example {1, 20} gives "1,20". Other arrays are converted element by
    ''' element with commas, recursing into nested arrays. Anything else goes through CStr.
    ''' </summary>
    Public Shared Function CString(ByVal s) As String
        Dim strWrk_s As String
        Dim idxConv As Integer


        If s Is Nothing Then
            Return ""
        End If

        If s Is System.DBNull.Value Then
            Return ""
        ElseIf TypeOf s Is Byte() Then
            Dim out As String = ""
            Dim b() As Byte = DirectCast(s, Byte())
            For idx As Integer = 0 To b.Length - 1
                If idx <> 0 Then
                    out &= ","
                End If
                out &= CString(b(idx))
            Next

            Return out
        ElseIf TypeOf s Is Array Then
            strWrk_s = ""

            Dim arr_in As Array = s
            For idxConv = 0 To arr_in.Length - 1
                If idxConv <> 0 Then
                    strWrk_s &= ","
                End If

                strWrk_s &= CString(arr_in(idxConv))
            Next
            Return strWrk_s
        Else
            Return CStr(s)
        End If

    End Function
    Public Function GetIsAutoUpdateFirma(ByVal firmennummer As String) As Boolean
        Dim strSQL As String
        Dim dbresult As Object
        Dim blnResult As Boolean

        ' Single quotes in the number are doubled so the value stays inside the SQL string
        ' literal.
        strSQL = "select AutoUpdate from ASP_Firmen where firmennummer = '" & CString(firmennummer).Replace("'", "''") & "'"
        Using ws As wsGetData = ws_Get()
            Dim strMsg As String = ""
            dbresult = ws.WsExecuteScalar(0, strSQL, strMsg)
            ' When no row matches, the scalar is Nothing and CBool gives False; a DBNull in the
            ' AutoUpdate column makes CBool throw instead.
            blnResult = CBool(dbresult)
        End Using

        Return blnResult

    End Function
    Public Function GetFirmennummerByLicenceNumber(ByVal Lizenznummer As String) As String
        Dim strFirma As String
        Dim strSQL As String

        strSQL = "select firmennummer from ASP_Lizenzen where lizenznummer='" & CString(Lizenznummer).Replace("'", "''") & "'"
        Using ws As wsGetData = ws_Get()
            Dim strMsg As String = ""
            ' Returns "" when no license row matches, because CString maps Nothing to an empty
            ' string.
            strFirma = CString(ws.WsExecuteScalar(0, strSQL, strMsg))
        End Using

        Return strFirma
    End Function
    ''' <summary>
    ''' Looks for the license number in two places. A file in the startup folder wins and is
    ''' returned decoded, without a check. Otherwise a file in the system directory is used; it is
    ''' deleted if it does not hold ten digits. If no file is left, a new random number is created,
    ''' stored encoded, and returned.
    ''' </summary>
    Public Function GetLicenseNumber() As String
        Dim WinCleint60exe As String
        Dim WinCleint60ini As String
        Dim result As String
        Dim strdec, strenc As String

        WinCleint60exe = System.Environment.SystemDirectory & "\WinClt60.ini"
        WinCleint60ini = Application.StartupPath & "\WinClt60CN.ini"

        Dim rdr As StreamReader
        Const LizenzEmpty As String = "??????????"
        result = LizenzEmpty

        '************ alte versionen
        If File.Exists(WinCleint60ini) Then
            'Datei existiert, Lesen
            rdr = New StreamReader(WinCleint60ini, System.Text.Encoding.UTF8)

            ' Only the first line of the file is used; CString turns a missing line (Nothing) into
            ' "", so Trim cannot fail on an empty file.
            strenc = CString(rdr.ReadLine).Trim

            strdec = Umkehren(strenc)

            rdr.Close()
            Return strdec
        End If

        '******************** neue versionen

        If File.Exists(WinCleint60exe) Then
            'Datei existiert, Lesen
            rdr = New StreamReader(WinCleint60exe)


            strdec = Umkehren(CString(rdr.ReadLine).Trim)
            rdr.Close()

            ' The decoded value must be exactly ten characters and numeric. Otherwise the file is
            ' deleted, and the next block then creates a new number.
            If strdec.Length <> 10 Or Not IsNumeric(strdec) Then
                Try
                    File.Delete(WinCleint60exe)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Reached again after a possible deletion. If deleting failed, the same invalid value is
        ' read and returned here.
        If File.Exists(WinCleint60exe) Then
            'Datei existiert, Lesen
            rdr = New StreamReader(WinCleint60exe)
            strdec = Umkehren(CString(rdr.ReadLine).Trim)
            rdr.Close()

            If strdec.Length <> 10 Or Not IsNumeric(strdec) Then
                result = LizenzEmpty
            End If
            Return strdec
        Else
            ' ********************************** vollständig neu anmelden.
            Randomize()
            Dim WinCltwriter As New StreamWriter(WinCleint60exe)
            result = MakeLicenseNumber()
            ' The number is stored through Umkehren, and the read paths above pass it through
            ' Umkehren again to get the plain number back.
            WinCltwriter.WriteLine(Umkehren(result))
            WinCltwriter.Close()
            Return result
        End If

    End Function

    Public Function MakeLicenseNumber() As String
        ' The format pads to ten digits, for example 123 becomes "0000000123", which matches the
        ' length check in GetLicenseNumber.
        Return GetRandomNum(1, 9999999999).ToString("0000000000")
    End Function

    ''' <summary>
    ''' Replaces each character whose code is 36 or higher by the character with code 291 minus that
    ''' code; lower codes are kept. For example, '5' (53) becomes Chr(238). Because 291 minus any
    ''' code from 36 to 255 is again in that range, applying the function twice returns the input,
    ''' so the same function both encodes and decodes.
    ''' </summary>
    Public Function Umkehren(ByVal s As String) As String
        Dim cwrk As Char
        Dim out As Integer
        Dim out_char As String

        out_char = ""

        For idx As Integer = 0 To s.Length - 1
            cwrk = s.Chars(idx)

            out = Asc(s.Chars(idx))
            If Asc(cwrk) >= 36 Then
                cwrk = Chr(291 - out)
            End If
            out_char &= cwrk
        Next
        Return out_char
    End Function

    Public Function GetRandomNum(ByVal Min As Long, ByVal Max As Long) As Long
        ' Rnd returns a value from 0 up to but not including 1, which is scaled to the width Max -
        ' Min + 1 and shifted by Min. CLong rounds instead of truncating; for example, Min 1, Max
        ' 9 and Rnd 0.5 give 5.5, which rounds to 6.
        Return CLong(Rnd() * (Max - Min + 1) + Min)
    End Function

    ''' <summary>
    ''' Shows the splash form. If the license's .KEY file exists or the service cannot be reached,
    ''' it starts the client without updating. Otherwise it runs the update, downloads the demo
    ''' files, starts the client, and lets Timer1 close the form after seven seconds so the last
    ''' message can be read.
    ''' </summary>
    Private Sub Update_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim pathClient As String
        Dim lizstr As String
        Dim Versionstr = File_GetInfo(Application.StartupPath & "\LorleLio.exe", FileInfo_Version)

        Dim pathKeyFile As String

        Me.Show()
        lblStartBrabevex.Text = "PriraLio 6.0(.NET) wird initialisiert..."
        lblStartBrabevex.Visible = True
        Me.Refresh()
        System.Threading.Thread.Sleep(500)

        Me.Cursor = Cursors.WaitCursor

        pathClient = Path.Combine(Application.StartupPath, "LorleLio.exe")
        lizstr = GetLicenseNumber()
        ' The key file is named after the license number, so GetLicenseNumber must run first and
        ' may create a new number on a first start.
        pathKeyFile = Application.StartupPath & "\" & lizstr & ".KEY"

        'Falls diese Datei vorhanden ist, wurde erfolgreich eine Anmeldung gegen den Server durchgeführt:
        'somit keine Notwendigkeit den Update-Prozess durchzuführen! => Brabevex Alpha6 starten
        If System.IO.File.Exists(pathKeyFile) Then
            Process.Start(pathClient)
            Me.Close()
            Exit Sub
        End If

        'PROXY-Klasse abrufen, damit man Proxy-fähig Webservices aufrufen kann
        glb_Proxy.ProxyOn = False
        ' The proxy settings must be loaded before any service call, including the availability
        ' check right below.
        Dim ProxyXML As String = GetProxyXml()
        Convert_TextToStructure(ProxyXML, glb_Proxy)

        If Not IsInetAvailable() Then
            lblStartBrabevex.Text = "Es konnte keine Verbindung zum PriraLio-Server hergestellt werden."
            lblStartBrabevex.Text &= vbCrLf & "PriraLio 6.0(.NET) wird nun im offline-Modus gestartet..."
            lblStartBrabevex.Visible = True

            Timer1.Interval = 7000
            Timer1.Start()
            Process.Start(pathClient)
            Me.Close()
            Exit Sub
        End If

        Timer1.Stop()

        lblStartBrabevex.Text = "Es wird nach Updates für PriraLio 6.0(.NET) gesucht..."
        Me.Refresh()
        System.Threading.Thread.Sleep(500)


        ' GetFiles_CurrentVersion must finish before Msg_NoAutoUpdate is read below, because it
        ' and its helpers set the flag.
        GetFiles_CurrentVersion()
        DownloadDemoFiles()

        If Msg_NoAutoUpdate Then
            lblStartBrabevex.Text = "HINWEIS: PriraLio 6.0(.NET) wird nun gestartet." & vbCrLf & _
            "Vor dem nächsten Start sollte der aktuelle Patch für das Programm installiert werden."
        Else
            lblStartBrabevex.Text = "PriraLio 6.0(.NET) befindet sich auf dem aktuellen Stand" & vbCrLf & "und wird nun gestartet..."
        End If


        Timer1.Interval = 7000
        Timer1.Start()
        Process.Start(pathClient)
    End Sub

    Public Sub CheckForPatch(ByVal ws As wsGetData, ByVal aktuelleVersion As String, ByVal Firmennummer As String)
        Try
            'letze Stelle als Patch annehmen, aber als long auswerten
            Dim dsServerPatch As DataSet
            Dim strPatchDirectory As String
            Dim filenameServer As String
            Const physicalBasePath = "C:\Inetpub\Www_root\App_Executables\"
            Dim StartDirectory As String = physicalBasePath
            Dim SubDirectory As String = ""

            Dim aktuellerPatch_Local As String = aktuelleVersion.Substring(aktuelleVersion.LastIndexOf(".") + 1)
            ' Starts equal to the local number, so when no patch file is found the comparison
            ' below is false and nothing is installed.
            Dim aktuellerPatch_Server As String = aktuellerPatch_Local

            SubDirectory = "aktuellerPatch\" & Firmennummer
            filenameServer = String.Empty
            strPatchDirectory = Path.Combine(StartDirectory, SubDirectory)
            If ws.wsDirExists(strPatchDirectory) Then
                dsServerPatch = ws.GetFileInfos(SubDirectory)
                If dsServerPatch.Tables(0).Rows.Count = 1 Then
                    '<aktuellerPatch>
                    'Nun die neue compliance.zip
                    filenameServer = dsServerPatch.Tables(0).Rows(0).Item(0).Substring(1)
                    ' The patch number is the two characters after the leading separator of the
                    ' listed name; for example, "\13x.zip" gives file name "13x.zip" and patch
                    ' "13".
                    aktuellerPatch_Server = dsServerPatch.Tables(0).Rows(0).Item(0).Substring(1, 2)
                End If
            Else
                'Einheitliches Verzeichnis als Gemeinschaftliches Package, Kontrolle, ob überhaupt vorhanden
                SubDirectory = "aktuellerPatch\00000"
                strPatchDirectory = Path.Combine(StartDirectory, SubDirectory)
                If ws.wsDirExists(strPatchDirectory) Then
                    dsServerPatch = ws.GetFileInfos(SubDirectory)
                    If dsServerPatch.Tables(0).Rows.Count = 1 Then
                        '<aktuellerPatch>
                        'Nun die neue compliance.zip
                        filenameServer = dsServerPatch.Tables(0).Rows(0).Item(0).Substring(1)
                        aktuellerPatch_Server = dsServerPatch.Tables(0).Rows(0).Item(0).Substring(1, 2)
                    End If
                End If
            End If

            ' The download below happens whether or not the company is registered; the company
            ' flag only decides whether Msg_NoAutoUpdate is cleared.
            If CLong(aktuellerPatch_Server) > CDbl(aktuellerPatch_Local) Then
                Dim blnFirmaAn As Boolean

                blnFirmaAn = GetIsAutoUpdateFirma(Firmennummer)

                Dim dsFileInfoServer As DataSetAndMessage = ws_Get.wsGetFileInfos(Path.Combine(StartDirectory, SubDirectory))
                ' The size comes from column 2 of the first row of the folder listing and is used
                ' only for the displayed size in KB (integer division by 1024).
                Dim filesizeServer As Long = CLong(dsFileInfoServer.ds.Tables(0).Rows(0).Item(2))
                If blnFirmaAn Then
                    Msg_NoAutoUpdate = False
                End If

                lblStartBrabevex.Text = "Einen Augenblick Geduld, bitte!" & vbCrLf & "Ein neuer Patch wird geladen und installiert - Größe: " & Format(filesizeServer \ 1024, "###0,000") & " KB" & vbCrLf & "Dieser Vorgang kann einige Minuten dauern."
                Me.Refresh()

                strPatchDirectory = Path.Combine(StartDirectory, Path.Combine(SubDirectory, filenameServer))


                '1. Server-Zip sichern und anschließend entpacken
                Me.lblInfo.Visible = True
                Me.pbar1.Visible = True
                ' A chunk size of 0 lets GetFileInChunks choose one. The downloaded archive is
                ' then extracted in full into the startup folder.
                GetFileInChunks(strPatchDirectory, Path.Combine(Application.StartupPath, filenameServer), 0)
                Dim UnZipper As New FastZip
                UnZipper.ExtractZip(Path.Combine(Application.StartupPath, filenameServer), Application.StartupPath, String.Empty)
                Me.lblInfo.Visible = False
                Me.pbar1.Visible = False
            End If
        Catch ex As Exception
            ' Any failure is shown for three seconds, and the update then continues with the main
            ' file list.
            lblStartBrabevex.Text = "Ein Problem ist beim Einspielen eines neuen Patch aufgetreten." & vbCrLf & ex.Message
            Me.Refresh()
            System.Threading.Thread.Sleep(3000)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file at source on every call and copies one piece. A normal piece starts at
    ''' idx * size; the last piece is the final size bytes. For example, with a 25-byte file and
    ''' size 10, idx 1 gives bytes 10 to 19, and a last piece of size 5 gives bytes 20 to 24.
    ''' </summary>
    Public Shared Function wsGetChunk(ByVal idx As Integer, ByVal source As String, ByVal size As Long, ByVal IsLastChunk As Boolean) As Byte()
        Dim b As Byte()
        Dim fs As New System.IO.FileStream(source, IO.FileMode.Open, IO.FileAccess.Read)
        Dim r As New System.IO.BinaryReader(fs)

        'daten lesen
        b = r.ReadBytes(fs.Length)
        Dim outbuffer(size - 1) As Byte

        If Not IsLastChunk Then
            System.Array.Copy(b, idx * size, outbuffer, 0, size)
        Else
            System.Array.Copy(b, b.Length - size, outbuffer, 0, size)
        End If


        Return outbuffer
    End Function

    ''' <summary>
    ''' Fetches a server file as one service call per piece and joins the pieces into dest. For
    ''' chunkSize 0 the size depends on the total: under 2000 bytes one piece, under 10000 halves,
    ''' under 100000 tenths, under 5000000 twentieths, otherwise hundredths. Any exception,
    ''' including a division by zero when the file is empty, ends in a message box.
    ''' </summary>
    Public Sub GetFileInChunks(ByVal source As String, ByVal dest As String, ByVal chunkSize As Long)
        'wenn chunkSize = 0, dann nimm einen default-wert, der gut ist!
        lblInfo.Text = "Download wird initialisiert"
        Me.Refresh()
        Try
            Dim chunks() As CalsaTec.de.sybelix.www.chunk
            Dim totalsize As Long
            Dim restchunk As Long

            'wieviele teilen müssen gemacht werden? chunkSize ist die größe einer einzelnen datei
            Using wsGetData As New wsGetData

                totalsize = wsGetData.wsGetFileSize(source)
                If chunkSize = 0 Then
                    Select Case totalsize
                        Case Is < 2000
                            chunkSize = totalsize
                        Case Is < 10000
                            chunkSize = totalsize \ 2
                        Case Is < 100000
                            chunkSize = totalsize \ 10
                        Case Is < 5000000
                            chunkSize = totalsize \ 20
                        Case Else
                            chunkSize = totalsize \ 100
                    End Select
                End If

                If chunkSize > totalsize Then
                    chunkSize = totalsize
                End If

                txtChunkGroesse.Text = chunkSize
                Me.Refresh()

                'wieviele vollständige teile des chunkSize gibt es?
                'wie gross ist der rest?

                pbar1.Minimum = 0
                Dim b(totalsize - 1) As Byte

                ' For example, 25003 bytes give chunkSize 2500, ten complete pieces and a rest
                ' piece of 3 bytes. The chunks array has one slot more than the number of complete
                ' pieces, for the rest piece.
                Dim AnzahlKompletteChunks As Long = totalsize \ chunkSize
                pbar1.Maximum = CInt(totalsize)
                pbar1.Step = chunkSize
                restchunk = totalsize - (chunkSize * AnzahlKompletteChunks)

                ReDim chunks(AnzahlKompletteChunks)

                Dim idxchunk As Integer

                For idxchunk = 0 To AnzahlKompletteChunks - 1
                    chunks(idxchunk) = wsGetData.CreateNewChunk(idxchunk, source, chunkSize, False)
                    pbar1.PerformStep()
                    lblInfo.Text = ((idxchunk + 1) * chunkSize).ToString & " Bytes von insgesamt " & totalsize.ToString & " Bytes geladen"
                    Me.Refresh()
                Next
                ' The rest piece is always requested, even with length 0, so the array's last slot
                ' is never left empty.
                chunks(AnzahlKompletteChunks) = wsGetData.CreateNewChunk(AnzahlKompletteChunks, source, restchunk, True)
            End Using
            pbar1.PerformStep()
            lblInfo.Text = totalsize.ToString & " Bytes geladen"
            Me.Refresh()

            'downloaden der einzelnen chunks, idx 0...n
            '2. phase, die "compliance.zip" zusammensetzen
            Dim fileBytes() As Byte

            ReDim fileBytes(totalsize - 1)

            'die kompletten
            Dim joinIdx As Integer
            Dim arrIdx As Integer

            For joinIdx = 0 To chunks.Length - 2
                For arrIdx = 0 To chunks(joinIdx).b.Length - 1
                    ' Each complete piece lands at its index times its length, which assumes every
                    ' complete piece has chunkSize bytes.
                    Dim ergebnisIDX As Integer = joinIdx * chunks(joinIdx).b.Length + arrIdx
                    fileBytes(ergebnisIDX) = chunks(joinIdx).b(arrIdx)
                Next
            Next

            'der restchunk
            Dim idxRestChunk As Integer = totalsize - restchunk
            Dim chkChunk As CalsaTec.de.sybelix.www.chunk = chunks(chunks.Length - 1)

            For idxRestChunkByte As Integer = 0 To restchunk - 1
                fileBytes(idxRestChunk) = chkChunk.b(idxRestChunkByte)
                idxRestChunk += 1
            Next

            'File zusammenbauen
            Dim bw As New BinaryWriter(File.Open(dest, FileMode.Create))
            bw.Write(fileBytes)
            bw.Close()

            lblInfo.Text = " fertig...."
            Me.Refresh()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Ausnahme")
        End Try

    End Sub


    ''' <summary>
    ''' One-shot: stops itself so the tick does not repeat, restores the cursor and closes the
    ''' splash form.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub


    ''' <summary>
    ''' Sends a request to a fixed web address; any exception, whether from the network or from the
    ''' response, gives False.
    ''' </summary>
    Public Function IsInetAvailable2() As Boolean
        Dim myWebClient As WebRequest
        Dim uri As New Uri("http://www.sybelix.de")
        Dim myWebresponse As WebResponse
        ' Create a 'WebRequest' object with the specified url 
        myWebClient = WebRequest.Create(uri)
        ' Send the 'WebRequest' and wait for response. 
        Try
            myWebresponse = myWebClient.GetResponse()
            myWebresponse.Close()
            ' Release the resources held by response object. 
            myWebClient = Nothing
            IsInetAvailable2 = True
        Catch ex As Exception
            If (Not (myWebresponse) Is Nothing) Then
                myWebresponse.Close()
                ' Release the resources held by response object. 
            End If
            myWebClient = Nothing
            IsInetAvailable2 = False
        End Try

    End Function


    ''' <summary>
    ''' Reachability is judged by calling the service's time method through the configured proxy.
    ''' Only a WebException gives False; other exceptions reach the caller.
    ''' </summary>
    Public Function IsInetAvailable() As Boolean
        'Bei Verwendung von Proxy-Servern muss der entsprechende Host-WebService als Webreference gelöscht und neu eingefügt werden.
        'So wird gewährleistet, dass dieser neu eingebunden wird ==> Funktionsfähigkeit via Proxy gegeben!
        Dim p As DateTime

        Try
            Using ws As wsGetData = ws_Get()
                p = ws.wsNow
            End Using
            Return True
        Catch ex As System.Net.WebException
            Return False
        End Try
    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Uses the chunk size typed into txtChunkGroesse, which GetFileInChunks also fills with
        ' the size it last used; entering 0 lets it choose a size itself.
        GetFileInChunks("D:\tmp\compliance.mdb", "C:\tmp\compliance.mdb", CLong(txtChunkGroesse.Text))
    End Sub
End Class
End Namespace
