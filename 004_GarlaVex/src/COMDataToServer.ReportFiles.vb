' Builds PDF reports for one record: error reports, a logbook and a status report, each written
' into SaveDir and returned as a file path. Each public report function opens a global database
' connection and loads the record from the table named by TblName. It stops early with "" when the
' record is missing, or with "BEX" when its IDVorgang_RZ is greater than zero. Related detail
' tables are found by appending fixed suffixes such as Control, Reject_Pos, FollowUp or Logbuch to
' TblName, so each table family must share that prefix. The loaded tables go to document builders,
' and the resulting object list is passed to BrabevexPrintDocument together with the target path.
Imports System.Data
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Data.Common
Imports System.Web.Mail
Imports System.Collections.Generic
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB


Partial Public Module COMDataToServer

    ''' <summary>
    ''' Liefert das Zustandsdatum aus dem angegebenen Feld der ersten Zeile als Text
    ''' </summary>
    Private Function GetStateDate(ByVal dt As DataTable, ByVal FieldName As String) As String
        Dim obj As Object

        ' Only the first row is read, so an empty table makes Rows(0) throw; callers check for
        ' rows before calling. A DBNull field gives an empty string. Any other value must convert
        ' with CDate and is printed as day.month.year hours:minutes in 24-hour form.
        obj = dt.Rows(0)(FieldName)
        If obj Is DBNull.Value Then
            Return ""
        Else
            Return CDate(obj).ToString("dd.MM.yyyy HH:mm")
        End If
    End Function

    'Nachrrichten --------------------------------------------------------------------
    Public Function AES_MakeControl(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String) As DataTable
        ' Reads every row of TblName & "Control" whose field given by W(2065) equals ID.
        ' AES_MakeReject does the same on the "Reject" suffix.
        Dim dtControl As DataTable
        Dim FldValWhere As Type_FldVal() = Nothing

        COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2065), ID)
        dtControl = COMDB.Table_Select(conn, TblName & "Control", False, Nothing, FldValWhere, Nothing, Nothing)
        Return dtControl
    End Function

    Public Function AES_MakeReject(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String) As DataTable
        Dim dtReject As DataTable
        Dim FldValWhere As Type_FldVal() = Nothing

        COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2065), ID)
        dtReject = COMDB.Table_Select(conn, TblName & "Reject", False, Nothing, FldValWhere, Nothing, Nothing)
        Return dtReject
    End Function

    ''' <summary>
    ''' Position tables are linked through MainID rather than the W(2065) field. The status report
    ''' passes the same ID here as to the header tables.
    ''' </summary>
    Public Function AES_MakeControlPos(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String) As DataTable
        Dim dtControlPos As DataTable
        Dim FldValWhere As Type_FldVal() = Nothing

        COMDB.TypeFldVal_Set(FldValWhere, "MainID", ID)
        dtControlPos = COMDB.Table_Select(conn, TblName & "Control_Pos", False, Nothing, FldValWhere, Nothing, Nothing)
        Return dtControlPos
    End Function

    Public Function AES_MakeRejectPos(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String) As DataTable
        Dim dtRejectPos As DataTable
        Dim FldValWhere As Type_FldVal() = Nothing

        COMDB.TypeFldVal_Set(FldValWhere, "MainID", ID)
        dtRejectPos = COMDB.Table_Select(conn, TblName & "Reject_Pos", False, Nothing, FldValWhere, Nothing, Nothing)
        Return dtRejectPos
    End Function

    ''' <summary>
    ''' Selects a fixed column list from TblName &amp; "FollowUp" for the records whose W(2065)
    ''' field matches the ID array passed as the filter value.
    ''' </summary>
    Public Function AES_MakeFollowUp_NachrList(ByVal conn As Type_Conn, ByVal TblName As String, ByVal IDList() As String) As DataTable
        Dim FldValOrder As Type_FldVal()
        Dim FldValWhere As Type_FldVal()
        Dim FldVal As Type_FldVal()
        Dim dt As DataTable

        COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2065), IDList)
        ' FldVal is reset before the column list is built. Each call with only a name adds one
        ' column, and the calls set the order in which the columns are requested.
        FldVal = Nothing
        COMDB.TypeFldVal_Set(FldVal, "Abfragedatum")
        COMDB.TypeFldVal_Set(FldVal, "Bezugsnummer")
        COMDB.TypeFldVal_Set(FldVal, "Timestamp")
        COMDB.TypeFldVal_Set(FldVal, "DTM_ANTWORT_BIS")
        COMDB.TypeFldVal_Set(FldVal, "DTM_NACHFORSCHUNG")
        COMDB.TypeFldVal_Set(FldVal, "BETEILIGTEN_KONSTELL")
        COMDB.TypeFldVal_Set(FldVal, "AFZ_DIENSTSTELLEN_NR")
        COMDB.TypeFldVal_Set(FldVal, "ART_WIEDERVORLAGE")
        COMDB.TypeFldVal_Set(FldVal, "DTM_VORLAGE_BIS")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_TIN")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_NIEDERLASSUNG_NR")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_NAME")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_STRASSE_HAUS_NR")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_ORT")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_PLZ_ORT")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_LAND")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_TIN")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_NLG_NR")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_NAME")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_STRASSE_HAUS_NR")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_ORT")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_PLZ_ORT")
        COMDB.TypeFldVal_Set(FldVal, "ANMELD_LAND")
        COMDB.TypeFldVal_Set(FldVal, "VA_TIN")
        COMDB.TypeFldVal_Set(FldVal, "VA_NLG_NR")
        COMDB.TypeFldVal_Set(FldVal, "VA_NAME")
        COMDB.TypeFldVal_Set(FldVal, "VA_STRASSE_HAUS_NR")
        COMDB.TypeFldVal_Set(FldVal, "VA_ORT")
        COMDB.TypeFldVal_Set(FldVal, "AUSF_NAME")
        COMDB.TypeFldVal_Set(FldVal, "VA_PLZ_ORT")
        COMDB.TypeFldVal_Set(FldVal, "VA_LAND")
        COMDB.TypeFldVal_Set(FldVal, "SU_TIN")
        COMDB.TypeFldVal_Set(FldVal, "SU_NIEDERLASSUNG_NR")
        COMDB.TypeFldVal_Set(FldVal, "SU_NAME")
        COMDB.TypeFldVal_Set(FldVal, "SU_STRASSE_HAUS_NR")
        COMDB.TypeFldVal_Set(FldVal, "SU_ORT")
        COMDB.TypeFldVal_Set(FldVal, "SU_PLZ_ORT")
        COMDB.TypeFldVal_Set(FldVal, "SU_LAND")
        COMDB.TypeFldVal_Set(FldVal, "ERSTELLT_AM")

        ' Sorting by ERSTELLT_AM returns the follow-up entries in creation order.
        FldValOrder = Nothing
        COMDB.TypeFldVal_Set(FldValOrder, "ERSTELLT_AM")

        dt = COMDB.Table_Select(conn, TblName & "FollowUp", True, FldVal, FldValWhere, FldValOrder, Nothing)
        Return dt
    End Function
    Public Function AES_MakeLogbuch_NachrList(ByVal conn As Type_Conn, ByVal TblName As String, ByVal IDList() As String) As DataTable
        Dim FldValOrder As Type_FldVal()
        Dim FldValWhere As Type_FldVal()
        Dim FldVal As Type_FldVal()
        Dim dt As DataTable

        COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2065), IDList)
        ' This second condition compares Benutzer against the literal text "NULL" using " IS NOT "
        ' as the operator, and is combined with the ID-array condition above.
        COMDB.TypeFldVal_Set(FldValWhere, "Benutzer", "NULL", COMModuleGlobals.W(7001), " IS NOT ") 'nur Logbuchmeldungen ausgeben

        FldVal = Nothing
        COMDB.TypeFldVal_Set(FldVal, "Nachrichtentyp")
        COMDB.TypeFldVal_Set(FldVal, "EDIFACT_NachrNr")
        COMDB.TypeFldVal_Set(FldVal, "Zeitpunkt")
        COMDB.TypeFldVal_Set(FldVal, "MRN")

        COMDB.TypeFldVal_Set(FldVal, "Benutzer")

        ' Ordering by Zeitpunkt returns the log entries in time order.
        FldValOrder = Nothing
        COMDB.TypeFldVal_Set(FldValOrder, "Zeitpunkt")

        dt = COMDB.Table_Select(conn, TblName & "Logbuch", True, FldVal, FldValWhere, FldValOrder, Nothing)
        Return dt
    End Function

    ''' <summary>
    ''' Loads everything an error report needs over one connection: the field and table name lookup
    ''' tables, the firm number and reference number of the record, the firm name, and the error
    ''' rows from TblName &amp; TabellenNameFehler. All results except the error table come back
    ''' through the ByRef parameters. FaName keeps the value passed in when ASP_Firmen has no row
    ''' for the firm number.
    ''' </summary>
    Public Function AES_HoleFehlerListe(ByVal TblName As String,
                                        ByVal ID As String,
                                        ByRef FaNr As String,
                                        ByRef FaName As String,
                                        ByRef BezNr As String,
                                        ByRef dtFeldnamen As DataTable,
                                        ByRef dtTabellennamen As DataTable,
                                        ByVal TabellenNameFehler As String) As DataTable
        Dim dt, dtData, dtFirma As DataTable
        Dim conn As Type_Conn
        Dim FldValOrder, FldValWhere, FldVal As Type_FldVal()
        Dim DBC As DbConnection

        conn = New Type_Conn
        DBC = COMDB.DB_Open(ConnType_enm.GLOBAL, COMModuleGlobals.glb_Server, conn)
        Try
            dtFeldnamen = COMDB.Table_Select(conn, "ASP_FeldnamenTIA", False, Nothing, Nothing, Nothing, Nothing)
            dtTabellennamen = COMDB.Table_Select(conn, "ASP_AMTabellennamen", False, Nothing, Nothing, Nothing, Nothing)

            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2006), ID)
            dtData = COMDB.Table_Select(conn, TblName, False, Nothing, FldValWhere, Nothing, Nothing)
            ' Rows(0) is read without an emptiness check, so a missing record raises an exception
            ' here. The Finally block still disposes the connection.
            FaNr = CString(dtData.Rows(0)(COMModuleGlobals.W(2058)))
            BezNr = CString(dtData.Rows(0)(COMModuleGlobals.W(2081)))

            FldValWhere = Nothing
            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2058), FaNr)
            FldVal = Nothing
            COMDB.TypeFldVal_Set(FldValWhere, "Firma")
            dtFirma = COMDB.Table_Select(conn, "ASP_Firmen", False, FldVal, FldValWhere, Nothing, Nothing)
            If Not DataTable_IsEmpty(dtFirma) Then FaName = CString(dtFirma.Rows(0)("Firma"))

            FldValWhere = Nothing
            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2065), ID)
            ' The record was found by the W(2006) field, while its error rows are keyed by the
            ' W(2065) field; both use the same ID.
            dt = COMDB.Table_Select(conn, TblName & TabellenNameFehler, False, Nothing, FldValWhere, Nothing, Nothing)

        Finally
            If Not DBC Is Nothing Then
                DBC.Dispose()
            End If
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Returns "" when no record matches ID, "BEX" when IDVorgang_RZ is greater than zero, and
    ''' otherwise the full path of the error report.
    ''' </summary>
    Public Function AES_FehlerBerichtE_EXP_DAT(ByVal SaveDir As String, ByVal TblName As String, ByVal ID As String) As String
        Dim dt, dtFehler As DataTable, dtFeldnamen As DataTable, dtTabellennamen As DataTable
        Dim FaNr As String = "", FaName As String = "", BezNr As String = ""
        Dim conn As Type_Conn
        Dim DBC As DbConnection
        Dim MsgDoc As List(Of Type_PDFObj)
        Dim FileNamePDF As String
        Dim fs As BrabevexPrintDocument

        conn = New Type_Conn
        DBC = COMDB.DB_Open(ConnType_enm.GLOBAL, COMModuleGlobals.glb_Server, conn)
        Try
            Dim dtData, dtNachr As DataTable
            Dim lngIDVorgangRZ As Long
            Dim FldValWhere As Type_FldVal()
            Dim strID() As String
            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2006), ID)
            dtData = COMDB.Table_Select(conn, TblName, False, Nothing, FldValWhere, Nothing, Nothing)
            ' A Return inside Try still runs the Finally block, so the connection is disposed on
            ' every exit path.
            If DataTable_IsEmpty(dtData) Then Return ""

            lngIDVorgangRZ = CLong(dtData.Rows(0)("IDVorgang_RZ"))
            If lngIDVorgangRZ > 0 Then
                Return "BEX"
            End If

        Finally
            If Not DBC Is Nothing Then
                DBC.Dispose()
            End If
        End Try

        ' The first connection is already disposed here. AES_HoleFehlerListe opens and disposes a
        ' separate global connection of its own.
        dt = AES_HoleFehlerListe(TblName, ID, FaNr, FaName, BezNr, dtFeldnamen, dtTabellennamen, "Fehlermeldungen")

        MsgDoc = AES_MakeFehlerBerichtE_EXP_DAT(FaNr, FaName, BezNr, dt, dtFeldnamen, dtTabellennamen)

        ' The file name is the stem from FileName_FromID(ID) followed by "_Fehlermeldung.PDF",
        ' combined with SaveDir.
        FileNamePDF = Path.Combine(SaveDir, COMDB.FileName_FromID(ID) & "_Fehlermeldung.PDF")
        ' The builder output and target path are handed to the BrabevexPrintDocument constructor.
        ' The dimensions are given as 308.7 then 217.0, the same order the logbook report uses.
        fs = New BrabevexPrintDocument(MsgDoc, 308.7, 217.0, True, FileNamePDF)

        AES_FehlerBerichtE_EXP_DAT = FileNamePDF
    End Function

    ''' <summary>
    ''' Follows the same flow as AES_FehlerBerichtE_EXP_DAT, but Art sets both the error table
    ''' suffix and part of the file name. With Art = "Fehlermeldungen", the rows come from TblName
    ''' &amp; "Fehlermeldungen" and the file is named stem_Fehlermeldungen.PDF.
    ''' </summary>
    Public Function AES_FehlerBerichtE_Fehler(ByVal SaveDir As String, ByVal TblName As String, ByVal ID As String, ByVal Art As String) As String
        Dim dt, dtFehler As DataTable, dtFeldnamen As DataTable, dtTabellennamen As DataTable
        Dim FaNr As String = "", FaName As String = "", BezNr As String = ""
        Dim conn As Type_Conn
        Dim DBC As DbConnection
        Dim MsgDoc As List(Of Type_PDFObj)
        Dim FileNamePDF As String
        Dim fs As BrabevexPrintDocument

        conn = New Type_Conn
        DBC = COMDB.DB_Open(ConnType_enm.GLOBAL, COMModuleGlobals.glb_Server, conn)
        Try
            Dim dtData, dtNachr As DataTable
            Dim lngIDVorgangRZ As Long
            Dim FldValWhere As Type_FldVal()
            Dim strID() As String

            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2006), ID)
            dtData = COMDB.Table_Select(conn, TblName, False, Nothing, FldValWhere, Nothing, Nothing)
            If DataTable_IsEmpty(dtData) Then Return ""

            lngIDVorgangRZ = CLong(dtData.Rows(0)("IDVorgang_RZ"))
            If lngIDVorgangRZ > 0 Then
                Return "BEX"
            End If
        Finally
            If Not DBC Is Nothing Then
                DBC.Dispose()
            End If
        End Try

        dt = AES_HoleFehlerListe(TblName, ID, FaNr, FaName, BezNr, dtFeldnamen, dtTabellennamen, Art)
        ' The same builder as the other error report lays out the page, so only the data source
        ' and the file name differ.
        MsgDoc = AES_MakeFehlerBerichtE_EXP_DAT(FaNr, FaName, BezNr, dt, dtFeldnamen, dtTabellennamen)

        FileNamePDF = Path.Combine(SaveDir, COMDB.FileName_FromID(ID) & "_" & Art & ".PDF")
        fs = New BrabevexPrintDocument(MsgDoc, 308.7, 217.0, True, FileNamePDF)

        AES_FehlerBerichtE_Fehler = FileNamePDF
    End Function

    ''' <summary>
    ''' Uses the same early-exit rules as the error reports, returning "", "BEX" or the logbook PDF
    ''' path. It keeps one connection open for the whole run and passes it on to
    ''' AES_MakeLogbuch_NachrList.
    ''' </summary>
    Public Function AES_LogbuchE_EXP_DAT(ByVal SaveDir As String, ByVal TblName As String, ByVal ID As String) As String
        Dim dtData, dtFirma, dtNachr As DataTable
        Dim conn As Type_Conn
        Dim DBC As DbConnection
        Dim MRN As String, FaNr As String, FaName As String, BezNr As String
        Dim UserFirma As String, IDListe() As String
        Dim MsgDoc As List(Of Type_PDFObj)
        Dim FieldVal, FldValWhere As Type_FldVal()
        Dim FileNamePDF As String
        Dim fs As GarlaVex.BrabevexPrintDocument
        Dim lngIDVorgangRZ As Long

        conn = New Type_Conn
        DBC = COMDB.DB_Open(ConnType_enm.GLOBAL, COMModuleGlobals.glb_Server, conn)
        Try
            ' Logbuch erstellen
            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2006), ID)
            dtData = COMDB.Table_Select(conn, TblName, False, Nothing, FldValWhere, Nothing, Nothing)
            If DataTable_IsEmpty(dtData) Then Return ""

            ' Logbuch erstellen nur wenn es RZ-Vorgang ist
            lngIDVorgangRZ = CLong(dtData.Rows(0)("IDVorgang_RZ"))
            If lngIDVorgangRZ > 0 Then
                Return "BEX"
            End If
            FaNr = CString(dtData.Rows(0)(COMModuleGlobals.W(2058)))
            FldValWhere = Nothing
            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2058), FaNr)
            FieldVal = Nothing
            COMDB.TypeFldVal_Set(FldValWhere, "Firma")
            dtFirma = COMDB.Table_Select(conn, "ASP_Firmen", False, FieldVal, FldValWhere, Nothing, Nothing)
            ' UserFirma stays empty when the firm number has no row in ASP_Firmen.
            UserFirma = ""
            If Not DataTable_IsEmpty(dtFirma) Then
                UserFirma = CString(dtFirma.Rows(0)("Firma"))
            End If
            BezNr = CString(dtData.Rows(0)(COMModuleGlobals.W(2081)))
            MRN = CString(dtData.Rows(0)("MRN"))

            ' A one-element array is built because the logbook list query takes an array of IDs.
            ReDim IDListe(0)
            IDListe(0) = ID
            dtNachr = AES_MakeLogbuch_NachrList(conn, TblName, IDListe)
            MsgDoc = AES_MakeLogbuchE_EXP_DAT(ID, FaNr, UserFirma, BezNr, MRN, dtNachr)
            FileNamePDF = Path.Combine(SaveDir, COMDB.FileName_FromID(ID) & "_Logbuch.PDF")
            fs = New GarlaVex.BrabevexPrintDocument(MsgDoc, 308.7, 217.0, True, FileNamePDF)
            ' The path is returned from inside Try, and the Finally block then disposes the
            ' connection.
            Return FileNamePDF
        Finally
            If Not DBC Is Nothing Then
                DBC.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Gathers over one connection the record's header fields, ten state timestamps and six related
    ''' tables (logbook, follow-up, control, control positions, reject and reject positions). It
    ''' builds a status report from them, using the same "" and "BEX" early exits as the other
    ''' reports.
    ''' </summary>
    Public Function AES_StatusBerichtE_EXP_DAT(ByVal SaveDir As String, ByVal TblName As String, ByVal ID As String) As String

        Const lngZahlZustaende As Integer = 10

        ' With lngZahlZustaende = 10, the array gets upper bound 9, giving slots 0 to 9, one for
        ' each timestamp column filled below. Adding a state means raising the constant and adding
        ' one assignment line.
        Dim zustand_date(lngZahlZustaende - 1) As String
        Dim conn As Type_Conn
        Dim DBC As DbConnection
        Dim FaNr As String, FaName As String, BezNr As String
        Dim UserFirma As String, IDListe() As String
        Dim dtData As DataTable
        Dim dtFirma As DataTable
        Dim MsgDoc As List(Of Type_PDFObj)
        Dim FileNamePDF As String
        Dim fs As GarlaVex.BrabevexPrintDocument
        Dim MRN As String, Anmelder_TIN As String, Anmelder_vertrt_TIN As String, Ausf_TIN As String, Zollstatus As String
        Dim Subunternehmer As String, dt As DataTable, dtControl As DataTable, dtReject As DataTable
        Dim dtControlPos As DataTable, dtRejectPos As DataTable
        Dim dtLogbuch As DataTable
        Dim dtFollowUp As DataTable
        Dim Ablehnungstext As String, Fehlerliste As String, Ausf_ZSt As String, AESAusf_ZSt As String
        Dim FldValWhere1 As Type_FldVal()
        Dim FldVal As Type_FldVal()
        Dim lngIDVorgangRZ As Long
        Dim strID() As String
        Dim DBC1 As DbConnection
        Dim FldValWhere As Type_FldVal()

        conn = New Type_Conn
        DBC = COMDB.DB_Open(ConnType_enm.GLOBAL, COMModuleGlobals.glb_Server, conn)
        Try
            ' Statusmeldung erstellen
            COMDB.TypeFldVal_Set(FldValWhere, COMModuleGlobals.W(2006), ID)
            dtData = COMDB.Table_Select(conn, TblName, False, Nothing, FldValWhere, Nothing, Nothing)
            If DataTable_IsEmpty(dtData) Then Return ""

            ' Statusmeldung erstellen nur wenn es RZ-Vorgang ist
            lngIDVorgangRZ = CLong(dtData.Rows(0)("IDVorgang_RZ"))
            If lngIDVorgangRZ > 0 Then
                Return "BEX"
            End If
            FaNr = CString(dtData.Rows(0)(COMModuleGlobals.W(2058)))

            BezNr = CString(dtData.Rows(0)(COMModuleGlobals.W(2081)))

            MRN = CString(dtData.Rows(0)("MRN"))
            Zollstatus = CString(dtData.Rows(0)("Zollstatus"))
            Ausf_ZSt = CString(dtData.Rows(0)("Ausfuhrzollstelle"))
            AESAusf_ZSt = CString(dtData.Rows(0)("Ausfuhrzollstelle eAM"))
            Ablehnungstext = CString(dtData.Rows(0)("GRUND_ABLEHNUNG"))
            Fehlerliste = CString(dtData.Rows(0)("EXP_STA_FEHLERLIST"))
            Anmelder_TIN = CString(dtData.Rows(0)("AnmelderTIN"))
            Anmelder_vertrt_TIN = CString(dtData.Rows(0)("AnmelderVertreterTIN"))
            Ausf_TIN = CString(dtData.Rows(0)("AusfuehrerTIN"))
            Subunternehmer = CString(dtData.Rows(0)("SubunternehmerTIN"))

            ' FldValWhere1 is a list separate from FldValWhere, so the firm lookup does not pick
            ' up the W(2006) record condition still held there.
            COMDB.TypeFldVal_Set(FldValWhere1, COMModuleGlobals.W(2058), FaNr)
            COMDB.TypeFldVal_Set(FldValWhere1, "Firma")
            dtFirma = COMDB.Table_Select(conn, "ASP_Firmen", False, FldVal, FldValWhere1, Nothing, Nothing)

            UserFirma = ""
            If Not DataTable_IsEmpty(dtFirma) Then
                UserFirma = CString(dtFirma.Rows(0)("Firma"))
            End If

            ' Each state column becomes formatted text, or "" when its value is null. The builder
            ' therefore always receives all ten slots in this fixed order.
            zustand_date(0) = GetStateDate(dtData, "ZP_ENTGEGENNAHME")
            zustand_date(1) = GetStateDate(dtData, "ZP_ENT_ANNAHME")
            zustand_date(2) = GetStateDate(dtData, "ZP_VORANKUEND")
            zustand_date(3) = GetStateDate(dtData, "ZP_ENT_UEBERL")
            zustand_date(4) = GetStateDate(dtData, "ZP_ABLEHNUNG")
            zustand_date(5) = GetStateDate(dtData, "ZP_BEG_WEITERV")
            zustand_date(6) = GetStateDate(dtData, "ZP_ANF_VERPACK")
            zustand_date(7) = GetStateDate(dtData, "ZP_ENDE_VERPACK")
            zustand_date(8) = GetStateDate(dtData, "ZP_STORNO")
            zustand_date(9) = GetStateDate(dtData, "ZP_ERLEDIGUNG")

            ReDim strID(0)
            strID(0) = ID

            ' Alle Daten aus Logbuch selektieren
            dtLogbuch = AES_MakeLogbuch_NachrList(conn, TblName, strID)

            dtFollowUp = AES_MakeFollowUp_NachrList(conn, TblName, strID)
            ' The control and reject queries take the single ID, while the two list queries above
            ' take the one-element array.
            dtControl = AES_MakeControl(conn, TblName, ID)
            dtControlPos = AES_MakeControlPos(conn, TblName, ID)
            dtReject = AES_MakeReject(conn, TblName, ID)
            dtRejectPos = AES_MakeRejectPos(conn, TblName, ID)

            ' Statusmeldung erstellen -----------------

            MsgDoc = AES_MakeStatusBerichtE_EXP_DAT(ID,
                                                    FaNr, UserFirma, BezNr, MRN, Zollstatus,
                                                    dtLogbuch, dtFollowUp, dtControl, dtControlPos,
                                                    dtReject, dtRejectPos,
                                                    zustand_date, Ablehnungstext, Fehlerliste,
                                                    Ausf_ZSt, AESAusf_ZSt,
                                                    Anmelder_TIN, Anmelder_vertrt_TIN, Ausf_TIN, Subunternehmer)

            FileNamePDF = System.IO.Path.Combine(SaveDir, MRN & "_Statusmeldung.PDF")
            ' The path passed on and returned is the one built from FileName_FromID(ID) and
            ' "_Statusmeldung.PDF".
            FileNamePDF = System.IO.Path.Combine(SaveDir, COMDB.FileName_FromID(ID) & "_Statusmeldung.PDF")
            ' Dimensions are passed as 217 then 308.7, the reverse of the order used by the error
            ' and logbook reports.
            fs = New GarlaVex.BrabevexPrintDocument(MsgDoc, 217, 308.7, True, FileNamePDF)
            Return FileNamePDF
        Finally
            If Not DBC Is Nothing Then
                DBC.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Looks up NachrTyp by technical name in ASP_AES_Nachrichtentypen and reports whether its
    ''' Modus equals "OUT". The comparison runs after ToUpper, so "out" and "Out" also match. A type
    ''' with no row found counts as outgoing and returns True.
    ''' </summary>
    Private Function IsAESOutMsg(ByVal conn As Type_Conn, ByVal NachrTyp As String) As Boolean
        Dim dtNT As DataTable
        Dim FldVal As Type_FldVal()
        Dim FldValWhere As Type_FldVal()
        COMDB.TypeFldVal_Set(FldValWhere, "Nachrichtenname_technisch", NachrTyp)
        COMDB.TypeFldVal_Set(FldVal, "Modus")
        dtNT = COMDB.Table_Select(conn, "ASP_AES_Nachrichtentypen", False, FldVal, FldValWhere, Nothing, Nothing)

        If DataTable_IsEmpty(dtNT) Then Return True
        Return (CString(dtNT.Rows(0)("Modus")).ToUpper = "OUT")
    End Function

End Module
