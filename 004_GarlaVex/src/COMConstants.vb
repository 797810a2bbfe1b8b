' Constants, globals and small types that the code reads and no file declared.
' Field constants (DBF_*) are the codes of Enum FLD, whose W() text is the column name.
Partial Public Module COMModuleGlobals

    Public Const ERR_SUCCESS As Integer = ERRCODE.DB_OK
    Public Const DB_ACCESS As Integer = DB_TYP.ACCESS
    Public Const DB_SQLSERVER As Integer = DB_TYP.SQLEXPRESS

    Public Const DB_HDL_DATA As Integer = DB.DATA
    Public Const DB_HDL_OBJECTS As Integer = DB.OBJECTS
    Public Const DB_HDL_ADMIN As Integer = DB.ADMINISTRATION
    Public Const DB_HDL_CUSTOMS As Integer = DB.CUSTOMS
    Public Const DB_HDL_COMPLIANCE As Integer = DB.COMPLIANCE
    Public Const DB_HDL_DATASQL As Integer = DB.DATASQL
    Public Const DB_IDX_HEADER As Integer = TBL.DOCUMENT
    Public Const DB_IDX_DETAIL As Integer = TBL.DOCUMENTDETAILS

    Public Const DBF_WSCODE As Integer = FLD.DBNAME
    Public Const DBF_TBLNAME As Integer = FLD.TBLNAME
    Public Const DBF_FLDNAME As Integer = FLD.FIELDNAME
    Public Const DBF_ID As Integer = FLD.ID
    Public Const DBF_CFGCOLOR As Integer = FLD.NAMEDEFAULT
    Public Const DBF_ZEIT_ANGELEGT As Integer = FLD.TIMEINSERT
    Public Const DBF_ZEIT_LETZTEAENDERUNG As Integer = FLD.TIMEUPDATE
    Public Const DBF_USERNAME As Integer = FLD.USERINSERT
    Public Const DBF_USERNAME_GEAENDERT As Integer = FLD.USERUPDATE
    Public Const DBF_FELDNAME As Integer = FLD.FELDNAME
    Public Const DBF_FORMATVORLAGE As Integer = FLD.VORLAGENNAME
    Public Const DBF_FONTNAME As Integer = FLD.FONTNAME
    Public Const DBF_FONTGROESSE As Integer = FLD.FONTGROESSE
    Public Const DBF_MANDANT As Integer = FLD.MANDANTENNUMMER
    Public Const DBF_MASKENNAME As Integer = FLD.MASKENNAME
    Public Const DBF_SATZNAME As Integer = FLD.SATZNAME
    Public Const DBF_FIRMENNUMMER As Integer = FLD.FIRMENNUMMER
    Public Const DBF_PARENTID As Integer = FLD.PARENTID
    Public Const DBF_SATZTYP As Integer = FLD.DATENTYP
    Public Const DBF_CTR As Integer = FLD.CTR
    Public Const DBF_STATUS As Integer = FLD.STATUS
    Public Const DBF_BEZUGSNUMMER1 As Integer = FLD.BEZUGSNUMMER1
    Public Const DBF_BEZUGSNUMMER2 As Integer = FLD.BEZUGSNUMMER2
    Public Const DBF_TBL As Integer = FLD.TABELLENNAME
    Public Const DBF_SCHEMA As Integer = FLD.SCHEMANAME
    Public Const DBF_PARTNERNUMMER As Integer = FLD.PARTNERNR
    Public Const DBF_FREMDID As Integer = FLD.IDFREMD

    ' Field types as the type texts (the part before "(") that SQL_GetSepChar and Field_CheckValue read.
    Public Const TYP_TEXT As String = "TEXT"
    Public Const TYP_LONGTEXT As String = "LONGTEXT"
    Public Const TYP_STEXT As String = FTYP_STEXT
    Public Const TYP_MTEXT As String = FTYP_MTEXT
    Public Const TYP_MEMO As String = FTYP_MEMO
    Public Const TYP_MULTI As String = FTYP_MULTITEXT
    Public Const TYP_SINGLE128 As String = FTYP_SINGLETEXT
    Public Const TYP_LONG As String = FTYP_LONG
    Public Const TYP_INTEGER As String = FTYP_INTEGER
    Public Const TYP_DOUBLE As String = FTYP_DOUBLE
    Public Const TYP_DATE As String = FTYP_DATE
    Public Const TYP_DATETIME As String = FTYP_DATETIME
    Public Const TYP_BOOLEAN As String = "BOOLEAN"
    Public Const TYP_HTMLFILE As String = "HTMLFILE"

    ' Column names of the options table (the ones Options_Write fills: the options text, and the standard values of
    ' Table_RecInsert for client, company and user) and of the form field lists.
    Public Const FNam_ID As String = "ID"
    Public Const FNam_Typ As String = "Typ"
    Public Const FNam_Bereich As String = "Bereich"
    Public Const FNam_Beschreibung As String = "Beschreibung"
    Public Const FNam_ListDef As String = "Optionen"
    Public Const FNam_MandantNr As String = "Mandantennummer"
    Public Const FNam_FirmenNummer As String = "Firmennummer"
    Public Const FNam_UserNummer As String = "User_angelegt"
    Public Const FNam_Tabellenname As String = "Tabellenname"
    Public Const FNam_FeldTyp As String = "Feldtyp"
    Public Const FNam_Formatierung As String = "Formatierung"
    Public Const FNam_Lfd_Nr As String = "Lfd_Nr"
    Public Const TBLF_NAME As String = "Feldname"
    Public Const TBLF_FIELDTYPES As String = "Feldtyp"
    Public Const TBLF_FCLASSEN As String = "Formatierung"
    Public Const TBTB_KURZTEXT As String = "Kuerzel"
    Public Const TBTB_TEXT As String = "Text"

    ''' <summary>Server of the AES data: 0 = this machine's databases, 1/2 = the cloud services, else a URL from glb_ServerURLs.</summary>
    Public glb_Server As Integer
    Public glb_ServerURLs As New Hashtable
    Public glb_DiagnoseMode As Boolean
    Public glb_DiagnoseCount As Long
    ''' <summary>Server of the unattended sanction-list check (002 sets it from glb_Server).</summary>
    Public glb_ServerMode As Integer

    ''' <summary>Option types (Optionen.Typ) of the proxy and the sign-in data that the login saves.</summary>
    Public Enum ENUM_TYPE_MODULE
        Proxy = OPTIONS.PROXY
        Anmeldedaten = OPTIONS.ANMELDUNG
    End Enum

    ''' <summary>
    ''' glb_Par.ProgrammMode: the AES module the licence holds (AESEASY runs as AESULTRA). Mode 3 (Mandant) offers the
    ''' local/external choice, modes 1 and 5 leave out the declarant, mode 5 shows only the history.
    ''' </summary>
    Public Enum Type_PROGRAMM_MODE
        AESNORMAL = 1
        AESAGENTUR = 2
        AESMANDANT = 3
        AESPARTNER = 4
        AESULTRA = 5
    End Enum

    ''' <summary>Further values of glb_Par.ProgrammMode, apart from the AES modes of Type_PROGRAMM_MODE.</summary>
    Public Enum ProgrammModeEnum
        Demo = 10
        Admin = 11
        Developer = 12
    End Enum

    ''' <summary>Counts of the export declarations (AM), in total and per day of the last days.</summary>
    Public Structure Type_AESStatistik
        Public AnzAMReal As Integer
        Public AnzPosAMReal As Integer
        Public LetzteTage() As Type_AESStatistikTag
    End Structure

    Public Structure Type_AESStatistikTag
        Public Datum As String
        Public VorgangVon As Long
        Public VorgangBis As Long
        Public AnzAMReal As Integer
        Public dtVorgaenge As DataTable
        Public dtVorgaengeVorh As DataTable
    End Structure

End Module

Public Enum PROGSTATE
    KEYOK = 0
    APPCONFIGKEYERROR = 7
End Enum

''' <summary>Database handles by purpose (values of Enum DB).</summary>
Public Enum ConnType_enm
    [GLOBAL] = COMModuleGlobals.DB.ADMINISTRATION
End Enum

Public Enum GetDbType
    ASPCONFIG = COMModuleGlobals.DB.ADMINISTRATION
End Enum

Public Enum ErrReporting
    Report_Error = COMModuleGlobals.DB.DATA
End Enum

''' <summary>CON codes of the type texts.</summary>
Public Enum CONSTTYPES
    LongSet = COMModuleGlobals.CON.TLONG
End Enum

Public Enum DokumentTypen
    PDF = COMModuleGlobals.DATATYPE.FORMULAR_PDF
End Enum

''' <summary>FLD codes of the TIA status columns; codes FLD lacks continue its block at 2111.</summary>
Public Enum COMFelder
    ID = COMModuleGlobals.FLD.ID
    ID_MRN = COMModuleGlobals.FLD.MRN
    WID = COMModuleGlobals.FLD.FIRMENNUMMER
    Num = COMModuleGlobals.FLD.NUMMER
    EventDatum = COMModuleGlobals.FLD.DATUM
    Version = 2111
    Email_ID = 2112
    JobDatum = 2113
    Vereb = 2114
    TypNum = COMModuleGlobals.CON.TLONG
    TypDatum = COMModuleGlobals.CON.DATETIME
End Enum

''' <summary>Font style bits of Type_PDFObj.FntSchnitt (bold = 1).</summary>
Public Enum Type_FontAttrib
    Normal = 0
    Fett = 1
End Enum

''' <summary>Passed as the font style of the PDF logbook texts: its headings (rightOriented) are bold.</summary>
Public Enum eT_PDF_Align
    Default_ = 0
    rightOriented = 1
End Enum

''' <summary>Indexes of the status images in the program's image list.</summary>
Public Enum BrabevexE_Images
    FF_41
    BW_48
    BW_50
    BW_51
    BW_89
    BW_269
    BW_298
End Enum

''' <summary>Order of a directory listing (WebService_GetDirFileNames: 1/2 by date, 3/4 by name).</summary>
Public Enum SORTMODE
    NONE = 0
    DATEASC = 1
    DATEDESC = 2
    ALPHABETICALASC = 3
    ALPHABETICALDESC = 4
End Enum

''' <summary>Visible layers of the CAD view, one bit per layer.</summary>
<Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> Public Structure TLayerVisibility
    Dim Layers As Integer
End Structure
