' Runs an unattended compliance check as soon as the form loads, then ends the process. CheckList
' loads constants and the compliance config into the fields, sets global parameters and the proxy,
' and refreshes the database through Compliance_UpdateDB. That call either downloads a new
' database file and logs each list's version change through MakeChgLine, or updates code tables
' and returns messages. CheckList then imports records and passes them to
' Compliance_CheckEntityList, which fills CheckErgMulti. WriteToLogFile writes each step to the
' text box and, when asked, to the file in ProtFullPath, which CheckList sets before its first log
' call.
Imports GarlaVex
Imports GarlaVex.ComCompliance
Imports System.IO
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDBSchema
Imports System.Data.Common
Imports RenroTor

Public Class WinComplianceCheck
    Private TimeCount As Integer = 0
    ''' <summary>
    ''' Split on ';' in CheckList; parts 1 and 2 become the import source and its numeric argument,
    ''' so at least three parts are needed.
    ''' </summary>
    Private SchemaName As String = ""
    Private UserKennung As String = ""
    Private Lizenznummer As String = ""
    Private Firmennummer As String = ""
    Private DBHandle As Integer
    Private ServerHandle As Integer
    Private ProgVers As String = ""
    ''' <summary>
    ''' Directory of the running assembly, passed to the config loaders and used for Verlauf.log.
    ''' </summary>
    Private AppPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    Private DatenGeholt As Boolean = False
    Private ci As COMImport
    Private BackupFiles As New List(Of String)
    ''' <summary>
    ''' Stays Nothing until Compliance_CheckEntityList gets it as its result argument; CheckList
    ''' logs its Count as the number of hits.
    ''' </summary>
    Private CheckErgMulti As List(Of GarlaVex.ComCompliance.Type_ComplianceSingleCheckErg) = Nothing
    Private ProtFullPath As String = ""
    Private proxy As GarlaVex.COMModuleGlobals.Type_Proxy

    ''' <summary>
    ''' Opens a connection only to turn the list code into its display name. Equal times give "Name
    ''' (unverändert)"; "01.01" before and "02.01" after give "Name (vorh. Stand vom 01.01)".
    ''' </summary>
    Private Function MakeChgLine(ByVal ListCode As String, ByVal ZeitVorher As String, ByVal ZeitNachher As String) As String
        Dim conn As New GarlaVex.COMModuleGlobals.Type_Conn
        Using dbConn As DbConnection = DB_Open(DBHandle, 0, conn)
            MakeChgLine = Compliance_GetListName(conn, ListCode, " ")
            If ZeitVorher = ZeitNachher Then
                MakeChgLine = MakeChgLine & " (unverändert)"
            Else
                MakeChgLine = MakeChgLine & " (vorh. Stand vom " & ZeitVorher & ")"
            End If
        End Using
    End Function

    ''' <summary>
    ''' The refresh is needed because CheckList runs inside the Load handler, so the text box would
    ''' not repaint between steps.
    ''' </summary>
    Private Sub WriteToLogFile(ByVal FullPath As String, ByVal s As String, ByVal WriteToProtokoll As Boolean)
        s = Now.ToString & ": " & s
        If WriteToProtokoll Then
            File_WriteAppend(FullPath, s)
        End If
        txtProtokoll.Text = txtProtokoll.Text & vbCrLf & s
        txtProtokoll.Refresh()
    End Sub

    ''' <summary>
    ''' The DBHandle and ServerHandle parameters hide the fields of the same name. The result is the
    ''' download result or the code-table update result, depending on the branch.
    ''' </summary>
    Public Function Compliance_UpdateDB(ByVal DBHandle As Integer, ByVal StartUpPath As String, ByVal ServerHandle As Integer, ByRef msg As List(Of String)) _
       As Boolean
        Dim blnRet As Boolean
        Dim blnOk As Boolean = True
        Dim PathApplicationDB As String = DB_GetDBPath(StartUpPath, DBHandle, 0, blnOk)
        Dim EU_CFSP As String
        Dim GB_CLT As String
        Dim US_DPL As String
        Dim UN_1267 As String
        Dim US_SDN As String
        Dim UN_12672 As String
        Dim EU_CFSP2 As String
        Dim GB_CLT2 As String
        Dim US_DPL2 As String
        Dim US_SDN2 As String
        If PathApplicationDB <> "" Then
            EU_CFSP = ""
            GB_CLT = ""
            US_DPL = ""
            US_SDN = ""
            UN_1267 = ""
            ' The five version dates are read before the download so they can be compared with the
            ' dates read after the file is replaced.
            Compliance_GetListsVersionDate(DBHandle, 0, EU_CFSP, GB_CLT, US_DPL, US_SDN, UN_1267)
            blnRet = File_DownloadNewVersion(glb_Server, "D:\sybelix\AES\DB\Compliance.mdb", PathApplicationDB)
            If blnRet Then
                EU_CFSP2 = ""
                GB_CLT2 = ""
                US_DPL2 = ""
                US_SDN2 = ""
                UN_12672 = ""
                Compliance_GetListsVersionDate(DBHandle, 0, EU_CFSP2, GB_CLT2, US_DPL2, US_SDN2, UN_12672)
                WriteToLogFile(ProtFullPath, MakeChgLine("EU_CFSP", EU_CFSP, EU_CFSP2), True)
                WriteToLogFile(ProtFullPath, MakeChgLine("GB_CLT", GB_CLT, GB_CLT2), True)
                WriteToLogFile(ProtFullPath, MakeChgLine("US_DPL", US_DPL, US_DPL2), True)
                WriteToLogFile(ProtFullPath, MakeChgLine("US_SDN", US_SDN, US_SDN2), True)
                WriteToLogFile(ProtFullPath, MakeChgLine("UN_1267", UN_1267, UN_12672), True)
            End If
        Else
            ' msg is only created in this branch, so after a download it comes back as Nothing and
            ' CheckList logs no messages.
            msg = New List(Of String)
            blnRet = Update_CodeTabellenUndFormulare(glb_Server, ProgVers, glb_Par.Firmen_Nummer, DBHandle, ServerHandle, msg)
        End If
        Compliance_UpdateDB = blnRet
    End Function


    ''' <summary>
    ''' Every way out of this method ends the process with End, so Form1_Load never goes on after
    ''' it.
    ''' </summary>
    Private Sub CheckList()
        glb_ServerMode = glb_Server
        ProtFullPath = Path.Combine(AppPath, "Verlauf.log")
        WriteToLogFile(ProtFullPath, "----------------------------------------------------------------------------", True)
        WriteToLogFile(ProtFullPath, "Starten des Prozesses", True)
        If Const_LoadXML(AppPath) = False Then 'It is important that the const.xml is loaded because otherwise there are strings showing up at different places.
            WriteToLogFile(ProtFullPath, "Datei 'const.xml' nicht gefunden, Prozess abgebrochen", True)
            ' Close alone would not stop the remaining steps; End ends the process at once.
            Me.Close()
            End
        End If
        If Compliance_ReadConfig(AppPath, Firmennummer, Lizenznummer, UserKennung, SchemaName, DBHandle, ServerHandle, ProgVers) = False Then
            WriteToLogFile(ProtFullPath, "Datei 'compliance.config' nicht gefunden, Prozess abgebrochen", True)
            Me.Close()
            End
        End If
        Dim a() As String
        a = SchemaName.Split(";"c)

        glb_Par.LizenzNummer = Lizenznummer
        glb_Par.UserKennung = UserKennung
        glb_Par.Firmen_Nummer = Firmennummer

        ' The proxy is turned off first, so it stays off when no options row exists.
        glb_Proxy.ProxyOn = False
        Dim DT As DataTable
        DT = Options_Read(19, Lizenznummer, False)
        If DataTable_IsEmpty(DT) = False Then
            proxy = Convert_TextToStructure(DT.Rows(0).Item(W(2070)).ToString, glb_Proxy)
            glb_Proxy = proxy
        End If

        WriteToLogFile(ProtFullPath, "Beginn der Datenbank-Aktualisierung", True)

        DatenGeholt = True

        ' A blank program version skips the database refresh entirely, and only the start and end
        ' lines are logged.
        If ProgVers.Trim <> "" Then
            Dim msg As List(Of String) = Nothing
            Dim Decision As Boolean
            Decision = Compliance_UpdateDB(DBHandle, Application.StartupPath, ServerHandle, msg)
            If Decision = True Then
                If msg Is Nothing = False Then
                    For i As Integer = 0 To msg.Count - 1
                        WriteToLogFile(ProtFullPath, msg(i), True)
                    Next i
                End If
            Else
                ' A false result covers both a failed download and a failed or unneeded update,
                ' and both are logged with the same text.
                WriteToLogFile(ProtFullPath, "Es waren keine Änderungen erforderlich.", True)
            End If
        End If

        WriteToLogFile(ProtFullPath, "Ende der Datenbank-Aktualisierung", True)

        ' a(1) and a(2) throw if the schema string has fewer than three parts.
        ci = New GarlaVex.COMImport(a(1), True, "", True, False, CInteger(a(2)), glb_Par.Firmen_Nummer, -1, BackupFiles)
        Dim ImportedDS As DataTable
        Dim Msg1 As String = ""
        ImportedDS = ci.ImportDef(0).data
        ' With no imported table the process ends right after this log line, without closing the
        ' form.
        If ImportedDS Is Nothing Then
            WriteToLogFile(ProtFullPath, "Fehler bei der Datenübernahme", True)
            End
        End If
        WriteToLogFile(ProtFullPath, ImportedDS.Rows.Count.ToString & " Datensätze untersuchen ...", True)
        ' These two lines use false, so they show only on screen and not in the log file.
        WriteToLogFile(ProtFullPath, "", False)
        WriteToLogFile(ProtFullPath, "Start der Check-Funktion, das Fenster wird automatisch geschlossen ...", False)
        Me.Visible = False
        Compliance_CheckEntityList(DBHandle, ServerHandle, Nothing, ImportedDS, 0, ci.ImportDef(0).DatenVerweis, SchemaName, "", BackupFiles, CheckErgMulti)
        WriteToLogFile(ProtFullPath, CheckErgMulti.Count.ToString & " Treffer.", True)
        WriteToLogFile(ProtFullPath, "Ende des Prozesses", True)
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' The form is shown and centred before CheckList, so the log box is visible while the work
    ''' runs synchronously.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WINModuleGlobals.Win_Center(Me)
        Me.Visible = True
        CheckList()
    End Sub

    Private Sub txtProtokoll_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProtokoll.TextChanged

    End Sub
End Class
