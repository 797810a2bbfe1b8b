' Polls the AESDEMO table for declarations at Zollstatus "00" and sends each one in turn.
' Customs_GetNewAMData selects the rows, and Customs_SendAM sends one row through
' Customs_SendAMEDI, inserts a protocol row into Nachrichten and moves the declaration off "00".
' Customs_SendAMEDI writes the row's stored XML to one fixed input file and runs an external
' program on it, so sends must not overlap. WinCustoms_Load sets the field f and creates the
' directories before it starts the timer that drives every pass.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports RenroTor.WINModuleGlobals
Imports RenroTor.WinFunctions
Imports System.IO

Partial Public Class WinCustoms

#Region " CONSTANTS / VARIABLES "

    ''' <summary>
    ''' Message-type codes for the Nachrichtenart column of a protocol row; a new declaration is
    ''' recorded as EDIMSG_DEXPDA.
    ''' </summary>
    Private Const EDIMSG_DEXPDA As Integer = 0
    Private Const EDIMSG_DEXPSA As Integer = 1
    Private Const EDIMSG_DEXPRA As Integer = 2
    Private Const EDIMSG_DEXPEA As Integer = 3
    Private Const EDIMSG_DEXPCA As Integer = 4
    Private Const EDIMSG_DEXPNA As Integer = 5
    Private Const EDIMSG_DEERRB As Integer = 6
    ''' <summary>
    ''' Stored as Fehlercode when any step inside the Try of Customs_SendAMEDI throws; otherwise the
    ''' Customs_SendFTAM result is stored.
    ''' </summary>
    Private Const ERR_EDISEND As Integer = -1

    ''' <summary>
    ''' Timer1 interval in milliseconds; since Timer1_Tick re-enables the timer only after a pass,
    ''' the wait is counted from the end of each pass.
    ''' </summary>
    Private Const TIMER_INTERVAL As Integer = 100

    Private Const PATH_EDI As String = "c:\freigegeben\telosdaten\edi\"
    Private Const PATH_EDITEMP As String = "c:\freigegeben\telosdaten\edi\temp\"
    Private Const PATH_EDIEXE As String = "Edi4All"
    ''' <summary>
    ''' Not a Const because Application.StartupPath is only known at run time; it points to the
    ''' nachr folder inside the PATH_EDIEXE folder under the startup path.
    ''' </summary>
    Private PATH_EDINACHRICHTEN As String = IO.Path.Combine(IO.Path.Combine(Application.StartupPath, PATH_EDIEXE), "nachr")
    ''' <summary>
    ''' The same name is used for every send, so each call overwrites the previous input file.
    ''' </summary>
    Private Const FILENAME_EDIINPUT As String = "EDIInput.txt"

    ''' <summary>
    ''' Assigned in WinCustoms_Load and read in Customs_SendAMEDI through List_Fields, so no send
    ''' may run before the form has loaded.
    ''' </summary>
    Dim f As GarlaVex.COMFormProps


#End Region

#Region " METHODS CUSTOMS SENDING AM "

    ''' <summary>
    ''' Fields run from year down to millisecond on a 24-hour clock. Two calls within the same
    ''' millisecond produce the same name.
    ''' </summary>
    Private Function Customs_GetEdiNameDEXPDA() As String

        ' Windows file names cannot hold colons, so the time parts are joined with hyphens. Now is
        ' read once, so the milliseconds and the seconds come from the same instant.
        Dim t As DateTime = Now
        Return t.ToString("yy-MM-dd HH-mm-ss") & "-" & String_Fill(CString(t.Millisecond), "0"c, 3, 0)
    End Function

    Private Function Customs_SendFTAM(ByVal Path As String) As Integer

        Return 0
    End Function

    ''' <summary>
    ''' Returns the Customs_SendFTAM result on success and ERR_EDISEND on any exception. EDIName is
    ''' filled before the Try block, so the caller gets a name to log even when the send fails.
    ''' </summary>
    Private Function Customs_SendAMEDI(ByVal r As DataRow, ByRef EDIName As String) As Integer

        Dim xml As String = CString(r("XML"))
        Dim ds As New DataSet
        Dim EdiInputPath As String = IO.Path.Combine(PATH_EDITEMP, FILENAME_EDIINPUT)

        EDIName = Customs_GetEdiNameDEXPDA()

        Try

            ' ReadSchema takes the table and column definitions from the stored XML text itself,
            ' so no DataSet structure has to be declared here.
            DataSet_FromXmlString(ds, xml, XmlReadMode.ReadSchema)
            DataSet_WriteFile(EdiInputPath, ds, f.List_Fields, "Ausfuhranmeldung", "SYRIRO")

            'Edi4All
            Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(IO.Path.Combine(IO.Path.Combine(Application.StartupPath, PATH_EDIEXE), "Edi4All.exe"), EdiInputPath)
                ' Blocking wait: the tick handler, and with it the form's UI thread, stays here
                ' until the external program exits.
                p.WaitForExit()
            End Using

            'FTAM
            Dim FTAM_Path As String = IO.Path.Combine(PATH_EDINACHRICHTEN, EDIName)
            ' Edi4All has finished before the next call writes EDIInput.txt again.
            Return Customs_SendFTAM(FTAM_Path)

        Catch ex As Exception

            Return ERR_EDISEND

        End Try

    End Function

    ''' <summary>
    ''' Always returns True. The protocol row is inserted whatever happened, with the send outcome
    ''' in its Fehlercode; the declaration's Zollstatus becomes "01" when sent, "97" when not.
    ''' </summary>
    Private Function Customs_SendAM(ByVal r As DataRow) As Boolean

        Dim EDIName As String = ""
        Dim ResultSend As Integer = Customs_SendAMEDI(r, EDIName)

        Dim ConnProt As Type_Conn
        Using dbprot As System.Data.Common.DbConnection = DB_Open(3, True, ConnProt)

            Dim KFZ As String = CString(r(W(2058)))

            'nachrichtensatz schreiben
            Dim NachrichtFV() As Type_FldVal = Nothing
            TypeFldVal_Set(NachrichtFV, "IDAM", CString(r(W(2006))))
            TypeFldVal_Set(NachrichtFV, W(2058), KFZ)
            TypeFldVal_Set(NachrichtFV, W(2095), CString(r(W(2095))))
            TypeFldVal_Set(NachrichtFV, "Fehlercode", ResultSend, W(7001))
            TypeFldVal_Set(NachrichtFV, "Nachrichtenart", EDIMSG_DEXPDA, W(7001))
            TypeFldVal_Set(NachrichtFV, "Anmelder", CString(r("Anmelder")))
            TypeFldVal_Set(NachrichtFV, "Zollstatus", "00")
            TypeFldVal_Set(NachrichtFV, "Datum", Now, W(7006))
            TypeFldVal_Set(NachrichtFV, "Username", CString(r("Username")))
            TypeFldVal_Set(NachrichtFV, "Bezugsnummer", CString(r("Bezugsnummer")))
            TypeFldVal_Set(NachrichtFV, "Nachrichtenname", EDIName)
            ' The W(2006) column of the new row is passed as Nothing, while the declaration's own
            ' W(2006) value goes into IDAM and links the protocol row to the declaration.
            TypeFldVal_Set(NachrichtFV, W(2006), Nothing, W(7001))
            Table_RecInsert(ConnProt, "Nachrichten", NachrichtFV, True, False, Nothing)

            'Ausgangsverzeichnis - unbearbeitet
            Dim AusgangPath As String = IO.Path.Combine(PATH_EDI, KFZ)

        End Using

        ' The declaration leaves status "00", sent or failed, so the next tick does not send it again.
        Dim ConnForm As Type_Conn
        Using dbform As System.Data.Common.DbConnection = DB_Open(0, False, ConnForm)
            Dim StatusFV() As Type_FldVal = Nothing, IDFV() As Type_FldVal = Nothing
            TypeFldVal_Set(StatusFV, "Zollstatus", If(ResultSend = 0, ZOLLSTATUS_VORGANGGESENDETWARTEN, ZOLLSTATUS_FEHLERSENDEN))
            TypeFldVal_Set(IDFV, W(2006), CString(r(W(2006))))
            ' Only the row whose W(2006) equals the sent declaration's value is updated.
            Table_RecUpdate(ConnForm, "AESDEMO", StatusFV, IDFV)
        End Using

        Return True

    End Function


    Private Sub Customs_GetNewAMData()

        Dim ConnForm As Type_Conn
        Dim j As Integer

        Dim filter_fldval() As Type_FldVal = Nothing

        Using dbform As System.Data.Common.DbConnection = DB_Open(0, False, ConnForm)
            TypeFldVal_Set(filter_fldval, "Zollstatus", "00") 'EDICODE -> Konst...

            ' Every row still at "00" is returned. The rows are sent one by one while this
            ' connection stays open, and each send opens its own connections.
            Dim dt_NewAM As DataTable = Table_Select(ConnForm, "AESDEMO", False, Nothing, filter_fldval, Nothing, Nothing)

            If Not DataTable_IsEmpty(dt_NewAM) Then
                For j = 0 To dt_NewAM.Rows.Count - 1
                    Customs_SendAM(dt_NewAM.Rows(j))
                Next
            End If
        End Using

    End Sub

    Private Sub StartCustomsCommunication()

        Customs_GetNewAMData()

    End Sub

#End Region

#Region " EVENTS "

    Private Sub WinCustoms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Global state and constants are set before anything reads them. The timer is enabled
        ' last, so the first tick finds f assigned and the directories present.
        glb_OfflineMode = False

        Randomize()
        Const_Load()

        Win_Center(Me)

        'DBConnection
        '------------------------
        Dim x As New Type_FormDefine
        x.FirmenNr = glb_Par.Firmen_Nummer
        x.User = glb_Par.User
        x.MaskenName = W(1044)
        x.DBHandle_Maske = glb_connform.DBHandle
        x.LocalHost_Maske = True
        x.DBType_Maske = glb_connform.DBType
        x.DBHandle_Daten = 0
        x.LocalHost_Daten = True
        x.DBType_Daten = 0

        f = OEM_COMFormPropsGet(x.MaskenName, 0, x, Nothing, DATATYPE.ZEICHENKETTE)

        ' Verzeichnisse anlegen
        Dir_Make(PATH_EDINACHRICHTEN)
        Dir_Make(PATH_EDI)
        Dir_Make(PATH_EDITEMP)

        'Timer starten
        Timer1.Interval = TIMER_INTERVAL
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Stopping the timer for the length of the pass keeps ticks from piling up behind a slow
        ' send.
        Timer1.Enabled = False

        StartCustomsCommunication()

        Timer1.Enabled = True

    End Sub

#End Region

End Class
