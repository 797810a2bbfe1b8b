Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.IO

Imports LumiSoft.Net
Imports LumiSoft.Net.FTP.Client

Imports GarlaVex.COMModuleGlobals

Partial Public Module COMDataToServer

    Public Enum AES_MSG
        EXP_DAT = 0
        EXP_ENT = 1
        EXP_CAN = 2
        EXP_EXT = 3
    End Enum

    ''' <summary>
    ''' Because this is a structure, AES_Tasks receives its own copy, and changes made to opt inside
    ''' it do not reach the caller.
    ''' </summary>
    Structure Type_OptsServerTasks
        Public PathABDLocal As String
        Public PathAVMLocal As String
        Public PathXMLLocal As String
        Public PathFollowUpLocal As String
        Public PathLogbuchLocal As String
        Public PathFehlermeldungLocal As String
        Public PathStatusmeldungLocal As String
        Public PathArchivFilesServer As String
        Public PathArchivSQLServer As String
        Public PathABDServer As String
        Public PathAVMServer As String
        Public PathFollowUpServer As String
        Public PathLogbuchServer As String
        Public PathFehlermeldungServer As String
        Public PathStatusmeldungServer As String
        Public PathSaveStornoServer As String
        Public PathSaveRestoreServer As String
        Public PathXMLOut As String
        Public PathXMLErr As String
        Public PathXMLIn As String
        Public PathXMLOut_Save As String
        Public PathSend As String
        Public PathReceive As String
        Public PathReceive_Save As String
        Public ServerHandleAES As Integer
    End Structure

    ''' <summary>Statusmeldungen TIA</summary>
    Structure Type_TIA_Statusmeldung

        Public ERROR_ As Integer                'FEHLER
        Public SD02_FIRMENNR As String          'FIRMENNR
        Public VO01_REFNR_VORSYSTEM As String   'REF Vorsystem
        Public VO01_BEZUG_NR As String          'REF TC-Vorgang
        Public VO01_MRN As String               'MRN
        Public EX07_STATUS_DATE As Date         'DATUM
        Public VO01_MSGIN_STATUS As Integer     'EINGANGSSTATUS
        Public VO01_MSGIN_STATUS_TXT As String  'EINGANGSSTATUS TEXT
        Public VO01_MSGOUT_STATUS As String     'AUSGANGSSTATUS
        Public VO01_MSGOUT_STATUS_TXT As String 'AUSGANGSSTATUS TEXT
        Public VO01_ZOLLSTATUS As Integer       'ZOLLSTATUS
        Public VO01_ZOLLSTATUS_TXT As String    'ZOLLSTATUS TEXT
        Public VO01_ZOLLSTATUS_MELD As String   'ZOLLSTATUS MELDUNG
        Public JA10_BEARB_STATUS As Integer     'BEARBEITUNGSSTATUS
        Public JA10_BEARB_STATUS_TXT As String  'BEARBEITUNGSSTATUS TEXT
        Public JA10_BEARB_STATUS_MELD As String 'BEARBEITUNGSSTATUS MELDUNG
        Public JA17_BEARB_STATUS As Integer     'BEARBEITUNGSSTATUS
        Public JA17_BEARB_STATUS_TXT As String  'BEARBEITUNGSSTATUS TEXT
        Public JA17_BEARB_STATUS_MELD As String 'BEARBEITUNGSSTATUS MELDUNG
        Public JA20_BEARB_STATUS As Integer     'BEARBEITUNGSSTATUS
        Public JA20_BEARB_STATUS_TXT As String  'BEARBEITUNGSSTATUS TEXT
        Public JA20_BEARB_STATUS_MELD As String 'BEARBEITUNGSSTATUS MELDUNG
        Public JA25_BEARB_STATUS As Integer     'BEARBEITUNGSSTATUS
        Public JA25_BEARB_STATUS_TXT As String  'BEARBEITUNGSSTATUS TEXT
        Public JA25_BEARB_STATUS_MELD As String 'BEARBEITUNGSSTATUS MELDUNG
        Public JA28_BEARB_STATUS As Integer     'BEARBEITUNGSSTATUS
        Public JA28_BEARB_STATUS_TXT As String  'BEARBEITUNGSSTATUS TEXT
        Public JA28_BEARB_STATUS_MELD As String 'BEARBEITUNGSSTATUS MELDUNG
        Public JA30_BEARB_STATUS As Integer     'BEARBEITUNGSSTATUS
        Public JA30_BEARB_STATUS_TXT As String  'BEARBEITUNGSSTATUS TEXT
        Public JA30_BEARB_STATUS_MELD As String 'BEARBEITUNGSSTATUS MELDUNG
        Public EX07_FILENAME_ABD As String      'ABD
        Public EX07_FILENAME_AVM As String      'AVM
        Public EX07_FILENAME_LOGBUCH As String  'LOGBUCH
        Public EX07_CREATE_DATE As Date         'CREATEDATE
        Public FileTimeStamp As String          'Filetimestamp
    End Structure
    Structure Type_TIA_Statusmeldungen
        Public Abholzeit As Date
        Public Details As List(Of Type_TIA_Statusmeldung)
    End Structure

    ''' <summary>Feldindizes der TIA-Statusmeldung</summary>
    Public Enum AES_TIA_STATUSMELDUNG
        ERROR_                  'FEHLER
        SD02_FIRMENNR           'FIRMENNR
        VO01_REFNR_VORSYSTEM    'REF Vorsystem
        VO01_BEZUG_NR           'REF TC-Vorgang
        VO01_MRN                'MRN
        EX07_STATUS_DATE        'DATUM
        VO01_MSGIN_STATUS       'EINGANGSSTATUS
        VO01_MSGIN_STATUS_TXT   'EINGANGSSTATUS TEXT
        VO01_MSGOUT_STATUS      'AUSGANGSSTATUS
        VO01_MSGOUT_STATUS_TXT  'AUSGANGSSTATUS TEXT
        VO01_ZOLLSTATUS         'ZOLLSTATUS
        VO01_ZOLLSTATUS_TXT     'ZOLLSTATUS TEXT
        VO01_ZOLLSTATUS_MELD    'ZOLLSTATUS MELDUNG
        JA10_BEARB_STATUS       'BEARBEITUNGSSTATUS
        JA10_BEARB_STATUS_TXT   'BEARBEITUNGSSTATUS TEXT
        JA10_BEARB_STATUS_MELD  'BEARBEITUNGSSTATUS MELDUNG
        JA17_BEARB_STATUS       'BEARBEITUNGSSTATUS
        JA17_BEARB_STATUS_TXT   'BEARBEITUNGSSTATUS TEXT
        JA17_BEARB_STATUS_MELD  'BEARBEITUNGSSTATUS MELDUNG
        JA20_BEARB_STATUS       'BEARBEITUNGSSTATUS
        JA20_BEARB_STATUS_TXT   'BEARBEITUNGSSTATUS TEXT
        JA20_BEARB_STATUS_MELD  'BEARBEITUNGSSTATUS MELDUNG
        JA25_BEARB_STATUS       'BEARBEITUNGSSTATUS
        JA25_BEARB_STATUS_TXT   'BEARBEITUNGSSTATUS TEXT
        JA25_BEARB_STATUS_MELD  'BEARBEITUNGSSTATUS MELDUNG
        JA28_BEARB_STATUS       'BEARBEITUNGSSTATUS
        JA28_BEARB_STATUS_TXT   'BEARBEITUNGSSTATUS TEXT
        JA28_BEARB_STATUS_MELD  'BEARBEITUNGSSTATUS MELDUNG
        JA30_BEARB_STATUS       'BEARBEITUNGSSTATUS
        JA30_BEARB_STATUS_TXT   'BEARBEITUNGSSTATUS TEXT
        JA30_BEARB_STATUS_MELD  'BEARBEITUNGSSTATUS MELDUNG
        EX07_FILENAME_ABD       'ABD
        EX07_FILENAME_AVM       'AVM
        EX07_FILENAME_LOGBUCH   'LOGBUCH
        EX07_CREATE_DATE        'CREATEDATE
    End Enum

    ''' <summary>InternettradingServer: Datentransfer eines Partners AES</summary>
    Public Sub AES_Tasks(ByVal Partner As String, ByVal TblName As String, ByVal dtConf() As System.Data.DataSet, ByVal opt As Type_OptsServerTasks, ByVal ServerHandle As Integer, ByVal Send As Boolean, ByVal Receive As Boolean, ByVal AutomatischSenden As Boolean, ByVal ProtPath As String, ByVal TestMode As Boolean)
        ' This list is passed to both the send and the receive routine, and every path in it is
        ' deleted after the cycle.
        Dim ALLFILES As New Collections.Generic.List(Of String) 'Liste aller XML-Dateien des dtActual bzw. *.ENT des dtInsert

        File_WriteAppend(ProtPath, "Zyklus starten ..........................", True)
        ' This gives 14 digits, year first, so the archive folder names sort by time. Two cycles
        ' started within the same second get the same folder names.
        Dim ProtPathNameZyklus As String = DateAndTime.Now.ToString("yyyyMMddHHmmss") 'aktuellen Zeitstempel erzeugen
        ' These are module fields rather than locals, so they always hold the paths of the most
        ' recent call, including a call that exits at the busy check.
        ProtPathNameFilesArchiv = IO.Path.Combine(opt.PathArchivFilesServer, ProtPathNameZyklus)
        ProtPathNameSQLArchiv = IO.Path.Combine(opt.PathArchivSQLServer, ProtPathNameZyklus)

        ' The busy check comes after the start entry and the archive paths are set, so a call that
        ' exits here has still logged a cycle start and replaced both module-level archive paths.
        If AES_Busy Then Exit Sub
        AES_Busy = True
        Try

            Dim ConnN As Type_Conn = Nothing
            Using Cmd_SQL As Data.Common.DbConnection = DB_Open(0, ServerHandle, ConnN)

                'Daten an den Partner senden
                If Send Then
                    AES_SendDataToPartner(ConnN, Partner, TblName, dtConf, "*.XML", opt, ProtPath, TestMode, AutomatischSenden, ALLFILES)
                End If

                'Daten vom Partner empfangen
                If Receive Then AES_ReceiveDataFromPartner(ConnN, Partner, TblName, opt, ProtPath, ALLFILES)

            End Using

            ' Deletion runs only after both send and receive have finished and the connection is
            ' disposed. A file that fails to delete is logged and the loop goes on with the next one;
            ' errMSG is reset for each file.
            For ifile As Integer = 0 To ALLFILES.Count - 1
                Dim errMSG As String = ""
                Call File_Delete(ALLFILES(ifile), errMSG)
                If errMSG <> "" Then
                    File_WriteAppend(ProtPath, "Fehler beim Löschen: " & ALLFILES(ifile), True)
                End If
            Next

            Console.WriteLine("Zyklus-Ende")

        Finally
            ' This reset runs in a Finally block, so the flag is cleared on normal completion and
            ' also when anything above throws.
            AES_Busy = False
        End Try
    End Sub

End Module
