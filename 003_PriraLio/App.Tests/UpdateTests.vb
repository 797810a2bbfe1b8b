Imports System
Imports System.IO
Imports System.Reflection
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit

' The updater's own code, called as its form does (private members through reflection).
Public Class UpdateTests

    Private Shared Function CallPrivate(ByVal f As CalsaTec.Update, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(CalsaTec.Update).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    <Fact>
    Public Sub LocalFileVersionIsComparedWithTheServerVersion()
        Dim p As String = Path.GetTempFileName()
        Try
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
        Dim name As String = "update_" & Guid.NewGuid().ToString("N") & ".txt"
        Dim zip As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(name) & ".zip")
        Dim ziel As String = Path.Combine(System.Windows.Forms.Application.StartupPath, name)
        Try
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
                CallPrivate(f, "CopyFileRemoteToLocal", CalsaTec.COMRefreshDatabases.ws_Get(), "C:\Inetpub\Www_root\App_Executables\FremdDlls", ordner, "fehlt.dll", Date.Today)
            End Using
            Assert.Empty(Directory.GetFiles(ordner))
        Finally
            Directory.Delete(ordner, True)
        End Try
    End Sub
End Class
