Imports System
Imports System.IO
Imports System.Reflection
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit

' The updater's own code, called as its form does (private members through reflection).
Public Class UpdateTests

    ''' <summary>
    ''' Looks up a non-public instance method of the updater by name and invokes it on f. The result
    ''' comes back as Object, which callers convert, and exceptions arrive wrapped in
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Function CallPrivate(ByVal f As CalsaTec.Update, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(CalsaTec.Update).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    <Fact>
    Public Sub LocalFileVersionIsComparedWithTheServerVersion()
        Dim p As String = Path.GetTempFileName()
        Try
            ' A fixed write time is set on the temp file. The date File_GetInfo reports must equal
            ' stand.ToString() and differ from a date one day later. Plain version strings are
            ' compared as well.
            Dim stand As New DateTime(2020, 1, 2, 3, 4, 5)
            File.SetLastWriteTime(p, stand)
            Using f As New CalsaTec.Update()
                Dim lokal As String = f.File_GetInfo(p, CalsaTec.Update.FileInfo_LastWriteDate)
                Assert.True(CBool(CallPrivate(f, "Version_IsEqual", lokal, stand.ToString())))
                Assert.False(CBool(CallPrivate(f, "Version_IsEqual", lokal, stand.AddDays(1).ToString())))
                Assert.True(CBool(CallPrivate(f, "Version_IsEqual", "8.0.1.5", "8.0.1.5")))
                Assert.False(CBool(CallPrivate(f, "Version_IsEqual", "8.0.1.5", "8.0.1.6")))
            End Using
        Finally
            File.Delete(p)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateArchiveIsUnpackedBesideTheProgram()
        ' A GUID makes the entry name unique. The archive takes the same base name, and the target
        ' is the program's folder.
        Dim name As String = "update_" & Guid.NewGuid().ToString("N") & ".txt"
        Dim zip As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(name) & ".zip")
        Dim ziel As String = Path.Combine(System.Windows.Forms.Application.StartupPath, name)
        Try
            ' Disposing the ZipOutputStream finishes the archive and closes the file before
            ' CSharp_Unzip reads it.
            Using zs As New ZipOutputStream(File.Create(zip))
                zs.PutNextEntry(New ZipEntry(name))
                Dim b() As Byte = Text.Encoding.UTF8.GetBytes("neue Version")
                zs.Write(b, 0, b.Length)
            End Using
            Using f As New CalsaTec.Update()
                CallPrivate(f, "CSharp_Unzip", zip)
            End Using
            Assert.Equal("neue Version", File.ReadAllText(ziel))
        Finally
            File.Delete(zip)
            File.Delete(ziel)
        End Try
    End Sub

    <Fact>
    Public Sub LibraryTheServerCannotDeliverIsLeftAsItIs()
        Dim ordner As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Try
            Using f As New CalsaTec.Update()
                ' The server is asked for a DLL it does not have. Nothing may be written to the
                ' folder.
                CallPrivate(f, "CopyFileRemoteToLocal", CalsaTec.COMRefreshDatabases.ws_Get(), "C:\Inetpub\Www_root\App_Executables\FremdDlls", ordner, "fehlt.dll", Date.Today)
            End Using
            Assert.Empty(Directory.GetFiles(ordner))
        Finally
            Directory.Delete(ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub FilesTheServerLists_OnlyNewOnesAreReported_AReadOnlyOneIsSkipped()
        ' There are three unique names, and LorleLio.exe is added as a fourth local path, filled
        ' by copying App.exe.
        Dim namen() As String = {"aktuell", "schreibgeschuetzt", "neu"}.Select(Function(n) n & Guid.NewGuid().ToString("N") & ".txt").ToArray
        Dim lokal() As String = namen.Concat({"LorleLio.exe"}).Select(Function(n) Path.Combine(System.Windows.Forms.Application.StartupPath, n)).ToArray
        Try
            ' The updater stands beside the program, whose version names the server's folder.
            File.Copy(Path.Combine(System.Windows.Forms.Application.StartupPath, "App.exe"), lokal(3))
            Using f As New CalsaTec.Update()
                Dim ws As Object = CalsaTec.COMRefreshDatabases.ws_Get()
                ' The server folder is named by the version File_GetInfo reports for the copied
                ' LorleLio.exe.
                Dim ordner As String = "C:\Inetpub\Www_root\App_Executables\" & f.File_GetInfo(lokal(3), CalsaTec.Update.FileInfo_Version)
                ' A file as new as the server's: nothing to report to a company without automatic update.
                ws.File_Upload(Path.Combine(ordner, namen(0)), New Byte() {1})
                ' The local file is dated a day after the upload, so it counts as current and
                ' Msg_NoAutoUpdate stays False.
                File.WriteAllText(lokal(0), "") : File.SetLastWriteTime(lokal(0), Now.AddDays(1))
                CallPrivate(f, "GetFiles_CurrentVersion")
                Assert.False(f.Msg_NoAutoUpdate)
                ' An old read-only file is passed over, and the file the program lacks is still found.
                ws.File_Upload(Path.Combine(ordner, namen(1)), New Byte() {1})
                ws.File_Upload(Path.Combine(ordner, namen(2)), New Byte() {1})
                ' The first of these two files is a day old and read-only, while the second is
                ' absent locally. Finding the absent one sets Msg_NoAutoUpdate.
                File.WriteAllText(lokal(1), "") : File.SetLastWriteTime(lokal(1), Now.AddDays(-1)) : File.SetAttributes(lokal(1), FileAttributes.ReadOnly)
                CallPrivate(f, "GetFiles_CurrentVersion")
                Assert.True(f.Msg_NoAutoUpdate)
            End Using
        Finally
            ' Paths ending in "_" are removed as well. The ReadOnly attribute is cleared first,
            ' because File.Delete refuses read-only files.
            For Each d In lokal.Concat(lokal.Select(Function(l) l & "_"))
                If File.Exists(d) Then File.SetAttributes(d, FileAttributes.Normal) : File.Delete(d)
            Next
        End Try
    End Sub
End Class
