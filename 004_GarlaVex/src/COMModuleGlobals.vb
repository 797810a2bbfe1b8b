' Holds the program-wide shared state and constant tables, and exports form definitions from the
' database to XML files. Formular_WriteXml selects a form's main record and nine related table
' kinds through COMDB, collects them in one DataSet and writes it with its schema. The OEM_
' publish routines open a connection, build a file name and local and server folders, call
' Formular_WriteXml or write a given DataSet, and then hand the file to File_Upload. tblSave
' copies DataTable rows into a database table one insert per row, and Zip_File unpacks an archive
' into a folder. The public fields are module-level, so any part of the program can read or
' replace them.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Xml
Imports ICSharpCode
Imports Microsoft.Win32
Imports System.Reflection
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums
Imports System.ComponentModel
Partial Public Module COMModuleGlobals
    ''' <summary>
    ''' ANSI entry points that add or remove a font file in the system font table; Win32 expects a
    ''' WM_FONTCHANGE broadcast after either call, which is what HWND_BROADCAST and WM_FONTCHAGE
    ''' further down name.
    ''' </summary>
    Private Declare Function AddFontResource Lib "gdi32" Alias "AddFontResourceA" (ByVal lpFileName As String) As Long
    Private Declare Function RemoveFontResource Lib "gdi32" Alias "RemoveFontResourceA" (ByVal lpFileName As String) As Long
    ''' <summary>
    ''' SendMessageA variant whose lParam is an IntPtr, for messages that pass a pointer or buffer
    ''' instead of a number.
    ''' </summary>
    Private Declare Function SendMessageINT Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer



    ''' <summary>
    ''' Shared log writer; it stays Nothing until some caller opens it, so any writer must check it
    ''' first, and the mode flag starts False.
    ''' </summary>
    Public fw_protokoll As System.IO.StreamWriter
    Public fw_protokoll_mode As Boolean = False
    ''' <summary>
    ''' These two Auto overloads are chosen by the type of lParam: a String for messages that carry
    ''' text, an Integer for numeric arguments; Auto lets the runtime pick the ANSI or Unicode
    ''' entry.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Text tables filled at runtime; each array is Nothing until assigned, so indexing one before
    ''' it is loaded throws NullReferenceException.
    ''' </summary>
    Public ERRTexts As String()
    Public SQLTexts As String()
    Public DBTexts As String()
    Public HLPTexts As String()
    Public FLDTexts As String()
    Public TBLTexts As String()
    Public MSGTexts As String()
    Public CONTexts As String()
    Public AESTexts As String()
    Public IDTexts As String()

    Public PATH_Configs As String()
    Public PATH_DB As String
    Public glb_CountTableSelect As Integer
    Public glb_UserIDName As String
    Public Const PDFITEM_FIELD = "#FIELD"

    ''' <summary>
    ''' Selector values for the two edit-distance variants; the Damerau variant also counts a swap
    ''' of two adjacent characters as a single edit.
    ''' </summary>
    Public Const STRING_DISTANCE_LEVENSHTEIN = 0
    Public Const STRING_DISTANCE_DAMERAULEVENSHTEIN = 1
    Public LastError As ErrObject

    Public glb_Messenger As Messenger
    Public glb_DBopenList As Collections.Hashtable
    Public Const MODUS_SHOW = 0
    Public Const MODUS_EDIT = 1

    Public Const NAME_DOKNAMEAUTOSAVE As String = "AUTOSAVE"
    Public glb_AutoSaveDir As String

    ''' <summary>
    ''' Defaults for new fields; DefaultFontSize is the string "12" while the other defaults are
    ''' numbers or Booleans, so users of it treat it as text or convert it.
    ''' </summary>
    Public Const DefaultFontHandle = 4
    Public Const DefaultFontSize = "12"
    Public Const DefaultFontSchnitt = 0
    Public Const DefaultSperr = 0
    Public Const DefaultAlign = 0
    Public Const DefaultFeldSperre = False
    Public Const DefaultDruckerSperre = False
    Public Const DefaultNullanzeige = True
    Public Const DefaultErhalten = False
    Public Const DefaultMarkieren = False
    ''' <summary>
    ''' A String constant set to Nothing stays Nothing rather than empty, and an Integer constant
    ''' set to Nothing compiles to 0.
    ''' </summary>
    Public Const DefaultFormatierung As String = Nothing
    Public Const DefaultFormatHandle As Integer = Nothing
    Public Const FILETYPE_HTML = 0
    ''' <summary>
    ''' Nothing until a ReDim sizes it, so its length cannot be read before then.
    ''' </summary>
    Public glb_f() As COMFormProps

    Public Const SYN_NONE = 0 'kein Syntaxcheck
    Public Const SYN_LOADALWAYS = 1 'Syntaxcheck immer nach Laden des Datensatzes
    Public Const SYN_LOADIFEXISTS = 2 'Syntaxcheck nach Laden des Datensatzes, falls Daten vorhanden

    ''' <summary>
    ''' Three choices, the last meaning both of the first two together.
    ''' </summary>
    Public Const WARENBEZ_EIGEN = 0
    Public Const WARENBEZ_SOVA = 1
    Public Const WARENBEZ_EIGEN_SOVA = 2
    ''' <summary>
    ''' Win32 edit-control messages: EM_GETLINECOUNT returns the line count of a multiline edit,
    ''' EM_GETLINE copies one line into a buffer whose first word must hold the buffer size.
    ''' </summary>
    Private Const EM_GETLINECOUNT As Integer = &HBA
    Private Const EM_GETLINE As Integer = &HC4

    ''' <summary>
    ''' Declared As Long, which is 64-bit in VB.NET, so passing them to the Integer or IntPtr
    ''' parameters above needs a conversion.
    ''' </summary>
    Private Const HWND_BROADCAST As Long = &HFFFF
    Private Const WM_FONTCHAGE As Long = &H1D

    ''' <summary>
    ''' Scale factor that starts at 1, meaning unscaled.
    ''' </summary>
    Public glb_ZoomStufe As Single = 1


    'Datenbank: Formulare
    Public glb_DemoFormulare() As String = {"0733", "0734", "EUR1", "ATR", "UZ", "AM"}


    Private glb_DataBaseForm As Type_DataBase    'Variable für Datenbankaktivitäten für spezielle Formulare; zwischen Forms DB-Sammler und db-Manager

    Public glb_PriraLioVersion As String = "6.0"
    Public glb_PartnerVersion As Boolean = False
    Public glb_AESFreigeschaltet As Boolean = False
    Public glb_ComplianceFreigeschaltet As Boolean = False

    ''' <summary>
    ''' Declared in one statement, so all four share the type; each stays uninitialized until
    ''' assigned elsewhere.
    ''' </summary>
    Public glb_connform, glb_conndocs, glb_connams_lokalevorlagen, glb_connams_server As Type_Conn
    Public glb_dtdocs_alle, glb_dtdocs_strukturiert, glb_dtams_lokalevorlagen, _
            glb_dtams_ok, glb_dtams_inbearbeitung, _
            glb_dtams_lokalevorlagen_vorh, glb_dtams_ok_vorh, glb_dtams_inbeabeitung_vorh As DataTable
    'Globale Variablen für AES

    Public glb_OrderListAM(0) As String
    ''' <summary>
    ''' Starts True, so code reading it before any connection check assumes the connection works.
    ''' </summary>
    Public glb_VerbindungOK As Boolean = True

    'SAVEMODE

    Public Const SAVEMODE_DB = 0
    Public Const SAVEMODE_XML = 1

    'Konstanten für das AES-MODUL

    Public Const MAILSTATUS_NOTHING = 0
    Public Const MAILSTATUS_SENT = 1

    'PDF-TYPEN

    Public Const PDFTYP_LOGBUCH = 0
    Public Const PDFTYP_STATUSMELDUNG = 1
    Public Const PDFTYP_FACHLICHEFEHLER = 2
    Public Const PDFTYP_TECHNISCHEFEHLER = 3
    Public Const PDFTYP_AMNACHWEIS = 4
    Public Const PDFTYP_AMABD = 5

    Public Const NAME_STANDARDVORLAGE As String = "Standardvorlage"

    ''' <summary>
    ''' Values of this program's own, not System.Windows.Forms.DialogResult members.
    ''' </summary>
    Public Const DIALOGRESULT_CANCEL = 0
    Public Const DIALOGRESULT_SAVE = 1
    Public Const DIALOGRESULT_SAVEAS = 2
    'Konstanten für den Typ der Vergleiches
    Public Const EQUAL_NORMAL = 0
    ''' <summary>
    ''' Powers of two so they can be combined with Or, e.g. EQUAL_UCASE Or EQUAL_TRIM = 4 + 8 = 12;
    ''' EQUAL_NORMAL is 0, meaning no option set.
    ''' </summary>
    Public Const EQUAL_LTRIM = 1
    Public Const EQUAL_RTRIM = 2
    Public Const EQUAL_UCASE = 4
    Public Const EQUAL_TRIM = 8
    ''' <summary>
    ''' Bit flags like the EQUAL_ group: FONT_BOLD Or FONT_ITALIC = 3, and FONT_NORMAL 0 means no
    ''' style bit.
    ''' </summary>
    Public Const FONT_NORMAL = 0
    Public Const FONT_BOLD = 1
    Public Const FONT_ITALIC = 2
    Public Const FONT_UNDERLINE = 4

    ''' <summary>
    ''' Single values, not flags; 0 to 4 run in the same order as the first five members of
    ''' System.Drawing.Drawing2D.DashStyle.
    ''' </summary>
    Public Const LINE_SOLID = 0
    Public Const LINE_DASH = 1
    Public Const LINE_DOT = 2
    Public Const LINE_DASHDOT = 3
    Public Const LINE_DASHDOTDOT = 4

    Public Const DRAWMODE_STAT = 1
    Public Const DRAWMODE_VAR = 2

    Public Const FIELDATTR_STANDARD = 0

    Public Const ALIGN_LEFT = 0
    Public Const ALIGN_RIGHT = 1
    Public Const ALIGN_CENTER = 2

    Public Const FORMATNAME_STANDARD = "Standardformate"

    Public Const CHECK_NONE = 0
    Public Const CHECK_SYNTAX = 1
    Public Const CHECK_SEMANTIK = 2

    ''' <summary>
    ''' The three FIELDSTATUS_ groups reuse 0 and 1, so FIELDSTATUS_FORMEL, FIELDSTATUS_MARKED and
    ''' FIELDSTATUS_LOADED are all 1 and the meaning depends on which property holds the value.
    ''' </summary>
    Public Const FIELDSTATUS_NORMAL = 0
    Public Const FIELDSTATUS_FORMEL = 1
    Public Const FIELDSTATUS_RESULT = 2

    Public Const FIELDSTATUS_MARKED = 1
    Public Const FIELDSTATUS_NOTMARKED = 0

    Public Const FIELDSTATUS_LOADED = 1
    Public Const FIELDSTATUS_NOTLOADED = 0

    'Konstanten für Feldformate
    Public Const FTYP_INTEGER As String = "INTEGER"
    ''' <summary>
    ''' Type tags compared as strings; FTYP_SINGLETEXT's tag is "SINGLE128", not its constant name,
    ''' so code must compare against the constants.
    ''' </summary>
    Public Const FTYP_LONG As String = "LONG"
    Public Const FTYP_MEMO As String = "MEMO"
    Public Const FTYP_MTEXT As String = "MTEXT"
    Public Const FTYP_STEXT As String = "STEXT"
    Public Const FTYP_DOUBLE As String = "DOUBLE"
    Public Const FTYP_DATETIME As String = "DATETIME"
    Public Const FTYP_DATE As String = "DATE"
    Public Const FTYP_SINGLETEXT As String = "SINGLE128"
    Public Const FTYP_MULTITEXT As String = "MULTI"
    Public Const FTYP_BOOLEAN As String = "BOOLEAN"
    'Konstanten für Feldarten
    Public Const FELDART_NORMAL As String = ""
    ''' <summary>
    ''' One-letter codes; FELDART_NORMAL is the empty string, not Nothing, so a Nothing value does
    ''' not equal it under String.Equals.
    ''' </summary>
    Public Const FELDART_PFLICHT As String = "P"
    Public Const FELDART_GESPERRT As String = "X"
    Public Const FELDART_NOCHECK As String = "N"

    'Konstanten für das Einlesen eines Formulars in eine Variable der Klasse CoMForm 
    Public Const COMFORMPROPS_READNORMAL = 0
    ''' <summary>
    ''' Values 0 to 6 are not powers of two, so they select one read mode rather than combining.
    ''' </summary>
    Public Const COMFORMPROPS_READLINEAR = 1
    Public Const COMFORMPROPS_READTABTOPAGE = 2
    Public Const COMFORMPROPS_READPAGETOTAB = 3
    Public Const COMFORMPROPS_WITHPOPUPFIELDS = 4
    Public Const COMFORMPROPS_READOPUPFIELDSONLY = 5
    Public Const COMFORMPROPS_SHOWMAINDATAONLY = 6
    'Konstanten zur Belegung der Hintergrundfarben des Formulares
    Public Const TEXTURECOLOR_TRANSPARENT = -1
    ''' <summary>
    ''' Values are not contiguous and -1 lies outside the rest, so they cannot be treated as a
    ''' range.
    ''' </summary>
    Public Const TEXTURECOLOR_WHITE = 136
    Public Const TEXTURECOLOR_GREEN = 142
    Public Const TEXTURECOLOR_YELLOW = 146
    Public Const TEXTURECOLOR_RED_1 = 144
    Public Const TEXTURECOLOR_RED_2 = 145
    Public Const TEXTURECOLOR_ORANGE = 147
    Public Const TEXTURECOLOR_BLUE_1 = 158
    Public Const TEXTURECOLOR_BLUE_2 = 159
    Public Const TEXTURECOLOR_SYBELIX = 200
    Public Const TEXTURECOLOR_SYBELIX2 = 201

    'Variablen für den Akuellen Programmstatus
    Public Const PROGRAMMSTATUS_NORMAL = 0
    Public Const PROGRAMMSTATUS_GESPERRT = 1
    Public Const PROGRAMMSTATUS_FRISTENDE = 2
    Public Const PROGRAMMSTATUS_USERUNBEKANNT = 3
    Public Const PROGRAMMSTATUS_KEINEVERBINDUNG = 4
    Public Const PROGRAMMSTATUS_USERVERGEBEN = 5
    Public Const PROGRAMMSTATUS_NOTPLAN = 6

    Public Const VERSION_DATE As String = "11.2.2009"

    'FacheINFO 
    Public Const FileInfo_Version = 0
    ''' <summary>
    ''' Selectors for File_GetInfo; the publish routines below pass FileInfo_Version to get the text
    ''' that becomes a folder name.
    ''' </summary>
    Public Const FileInfo_CreationDate = 1
    Public Const FileInfo_Description = 2
    Public Const FileInfo_LastWriteDate = 3
    Public Const FileInfo_Size = 4

    'Konstanten für Identifizierung der COM-Objekter
    Public Const COMPLDB = 100000004

    'AES-VERVALTUNG
    Public AESRessources As String() = {"LAENDERCODES_ALLE", _
           "BEFOERDERUNGSMITTEL", _
           "GESCHAEFTSART", _
           "AUSFUHRZOLLSTELLEN", _
           "AUSGANGSZOLLSTELLEN", _
           "LAENDERCODES_DRITTLAND", _
           "INCOTERM", _
           "VERPACKUNGSCODE", _
           "UNTERLAGEN", _
           "BUNDESLAENDER_99", _
           "VERFAHREN", _
           "VERKEHRSZWEIGE", _
           "VERSCHLUSSART", _
           "VORPAPIER", _
           "WAEHRUNG", _
           "SOVA_AM"}

    ''' <summary>
    ''' Status sets hold codes as strings, including "--", "14a" and "14b", so membership must be
    ''' tested on the string; a number such as 14 matches none of them.
    ''' </summary>
    Public glb_StatusZollPruefung As String() = {"16", "30", "31", "32", "33", "35"}
    Public glb_StatusPendingServerSYRIRO As String() = {"00", "01", "03", "04"}
    Public glb_StatusBearbeitungMoeglich As String() = {"--", "04", "02", "05", "06"}
    Public glb_StatusValsSperren As String() = {"00", "01", "03", "11", "12", "13", "14a", "14b", "15", "16", "30", "31", "32", "33", "35", "36", "37", "38", "99", "07"}
    Public _ZollStatus_checkennachlogin As String() = {"16", "30", "31", "32", "33"}
    Public _ZollStatus_checkenimmer As String() = {"01", "03", "12", "14a", "14b", "00", "98", "07"}
    Public _ZollStatus_ABDVorhanden As String() = {"16", "30", "31", "32", "33", "35", "36"}
    ''' <summary>
    ''' Listed in a fixed order, not sorted by code.
    ''' </summary>
    Public _ZollStatus_historie As String() = {"07", "01", "31", "02", "06", "05", "11", "03", "00", "12", "13", "14a", "14b", "15", "16", "30", "31", "32", "33", "35", "36", "37", "38", "99", "04"}
    ''' <summary>
    ''' Holds only "--", the same code as ZOLLSTATUS_NEUERVORGANG.
    ''' </summary>
    Public _ZollStatus_unversendet As String() = {"--"}
    Public _ZollStatus_unerledigt As String() = {"00", "01", "04", "31", "02", "06", "05", "12", "14a", "14b", "16", "30", "31", "32", "33"}
    Public _ZollStatus_erledigt As String() = {"35"}
    Public _ZollStatus_storniert As String() = {"07", "38", "11", "13", "15", "99", "37", "36"}


    'Konstanten zur Einheitlichen Festlegung von Einheiten, die in Berichten 
    'verwendet werden
    Public Const TWIPS = 0


    'Konstante : Melung--> Farbe

    Public glb_KeyMode As Boolean = False
    Public glb_OfflineMode As Boolean = False
    Public glb_Vertriebspartner As String = ""
    Public glb_Par As Type_ProgramParameter
    Public glb_TestModus As Boolean = False
    Public glb_MessengerMemberID As Long = 0
    Public glb_Proxy As Type_Proxy
    Public glb_Anmeldung As Type_Anmeldedaten
    Public glb_PartnerNr As String = "SYRIRO"
    ''' <summary>
    ''' Public fields, not Const, so they can be reassigned at runtime, unlike the constant groups
    ''' around them.
    ''' </summary>
    Public MELDUNG_WHITE As Integer = 0
    Public MELDUNG_GREEN As Integer = 1
    Public MELDUNG_YELLOW As Integer = 2
    Public MELDUNG_RED As Integer = 3
    Public MELDUNG_BLUE As Integer = 4
    'ZOLLSTATUS-BESCHREIBUNG

    Public Const ZUSTELLUNG_ONLINE As Long = 1
    Public Const ZUSTELLUNG_POST As Long = 2
    Public Const ZOLLSTATUS_NEUERVORGANG As String = "--"

    'Stati
    'Client setzt den Status durch Belegung.
    Public Const ZOLLSTATUS_EMPFANGEN As String = "00"
    ''' <summary>
    ''' Two-character string codes, compared as text like the status arrays above.
    ''' </summary>
    Public Const ZOLLSTATUS_VORGANGGESENDETWARTEN As String = "01"
    Public Const ZOLLSTATUS_VORGANGFEHLERHAFTEINGREIFEN As String = "02"
    Public Const ZOLLSTATUS_VORGANG_GESENDET_WARTEN As String = "03"
    Public Const ZOLLSTATUS_INTERNERFEHLER As String = "04"
    ' Server setzt den Status bei empfang eines ALs.
    Public Const ZOLLSTATUS_VORGANGFEHLERHAFTEINGREIFEN_FACHLICH As String = "05"
    Public Const ZOLLSTATUS_VORGANGFEHLERHAFTEINGREIFEN_TECHNISCH As String = "06"
    Public Const ZOLLSTATUS_STORNOANTRAG As String = "07"
    ' Client setzt wieder Status durch Belegung
    Public Const ZOLLSTATUS_FEHLERSENDEN As String = "97"  'Reserviert: Verarbeitungs- oder Empfangsfehler
    Public Const ZOLLSTATUS_ENTGEGENGENOMMEN_ABGELEHNT As String = "11"
    Public Const ZOLLSTATUS_ENTGEGENGENOMMEN As String = "12"
    Public Const ZOLLSTATUS_NICHTANGENOMMEN As String = "13"
    Public Const ZOLLSTATUS_ANGENOMMEN As String = "14a"
    Public Const ZOLLSTATUS_ANGENOMMEN_AENDERUNG As String = "14b"
    Public Const ZOLLSTATUS_NICHTUEBERLASSEN As String = "15"
    Public Const ZOLLSTATUS_UEBERLASSEN_ABD_VORHANDEN As String = "16"
    Public Const ZOLLSTATUS_UEBERLASSEN_VOLLST_AM_ERW As String = "30"
    Public Const ZOLLSTATUS_UEBERLASSEN_VOLLST_AM_VORHANDEN As String = "31"
    Public Const ZOLLSTATUS_AUSGANG_BESTAETIGT1 As String = "32"
    Public Const ZOLLSTATUS_AUSGANG_BESTAETIGT2 As String = "33"
    'Client wieder setzt Status nach Rueckmeldung des Zolls
    Public Const ZOLLSTATUS_ERLEDIGT As String = "35"
    Public Const ZOLLSTATUS_AUSGANG_UNTERSAGT As String = "36"
    Public Const ZOLLSTATUS_BEARBEITUNG_AUSSERHALB_AES As String = "37"
    Public Const ZOLLSTATUS_STORNIERT As String = "38"
    Public Const ZOLLSTATUS_SYNCHRONISIEREN As String = "98" 'Reserviert: Transferstatus, nicht für AES-Bearbeitung möglich.
    Public Const ZOLLSTATUS_MANUELLBEENDET As String = "99"
    'Anpasssung Einheitliche Formatierung von Inhalten nach Art des Verwendungszwecks
    Public Const FORMAT_EMPTY As String = ""

    'Benutzerdefinierte Datumformate
    Public Const FORMAT_DATUM1 As String = "d"         'Kurzdatum "jjjj-MM-tt"
    ''' <summary>
    ''' Standard .NET format specifiers; the real output follows the current culture, so the
    ''' patterns in these comments are examples, and the letter case selects short or long form.
    ''' </summary>
    Public Const FORMAT_DATUM2 As String = "D"         'Langdatum "tt. MMMM jjjj"
    Public Const FORMAT_DATUM3 As String = "g"         'Kurzdatum, Kurzzeit "jjjj-MM-tt hh:mm"
    Public Const FORMAT_DATUM4 As String = "G"         'Kurzdatum, Langzeit "jjjj-MM-tt HH:mm:ss"
    Public Const FORMAT_DATUM5 As String = "f"         'Langdatum Kurzzeit "tt. MMMM jjjj HH:mm"
    Public Const FORMAT_DATUM6 As String = "F"         'Langdatum Langzeit "tt. MMMM jjjj HH:mm:ss"
    Public Const FORMAT_DATUM7 As String = "t"         'Kurzzeit "HH:mm"
    Public Const FORMAT_DATUM8 As String = "T"         'Langzeit "HH:mm:ss"

    'Hilfstabellen- zur  Ressource AESDokumentenstatus
    Public Const AMSTATUS_EMPFANGEN_SYRIRO As Integer = 0
    ''' <summary>
    ''' 0 to 8 run in sequence, then the codes jump to 100 and 200.
    ''' </summary>
    Public Const AMSTATUS_DATENFEHLER_SYRIRO As Integer = 1
    Public Const AMSTATUS_DATENOK_SYRIRO As Integer = 2
    Public Const AMSTATUS_GESENDET_SYRIRO As Integer = 3
    Public Const AMSTATUS_EMPFANGEN_AEB As Integer = 4
    Public Const AMSTATUS_DATENFEHLER_AEB As Integer = 5
    Public Const AMSTATUS_DATENFEHLER_ZOLL As Integer = 6
    Public Const AMSTATUS_AUSGANGSVERMERK As Integer = 7
    Public Const AMSTATUS_NICHTANGENOMMEN As Integer = 8
    Public Const AMSTATUS_ABD As Integer = 100
    Public Const AMSTATUS_ABDABGEHOLT As Integer = 200
    Public glb_DemoVersion As Boolean = False

    ''' <summary>
    ''' Const, so it is fixed at compile time and cannot be switched at runtime like the Boolean
    ''' fields around it.
    ''' </summary>
    Public Const glb_Kontrast As Boolean = False
    Public glb_ProgrammName As String = "PriraLio"
    Public glb_AMTblName As String = "AESDEMO"
    Public GLB_FONTNAME As String = "Verdana"
    Public GLB_FONTSIZE As Double = 8.25
    ''' <summary>
    ''' Created empty when the module is loaded, so callers can add to it without a Nothing check.
    ''' </summary>
    Public glb_RessList As New List(Of COMRessource)

    ''' <summary>
    ''' Returns the full path of the written file; the connection must already be open, since every
    ''' select here runs on conn.
    ''' </summary>
    Public Function Formular_WriteXml(ByVal conn As Type_Conn, ByVal FormPath As String, ByVal formularName As String, ByVal FileName As String) As String
        Dim ds As New DataSet()
        Dim dt As DataTable
        Dim xmlPfad As String
        Dim fv() As Type_FldVal = Nothing
        ' One-entry filter: the column named by W(2007) must equal the form name; it picks the
        ' main form record.
        COMDB.TypeFldVal_Set(fv, W(2007), formularName)
        dt = COMDB.Table_Select(conn, TBL.FORMULAR, False, Nothing, fv, Nothing, Nothing)
        ' Table names come from the W text lookup and become element names in the XML, so any
        ' reader must use the same names.
        dt.TableName = W(1003)
        ds.Tables.Add(dt)
        ' Only the column name changes and the value stays, so the nine child tables are filtered
        ' on the W(2014) column with the same form name.
        fv(0).Name = W(2014)
        dt = COMDB.Table_Select(conn, TBL.FORMULARFELDER, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1007)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARTEXTE, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1006)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARBOXEN, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1005)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARLINIEN, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1004)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARBILDER, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1009)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARFORMELN, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1008)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARGRIDS, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1026)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARTABCONTROLS, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1027)
        ds.Tables.Add(dt)
        dt = COMDB.Table_Select(conn, TBL.FORMULARTABPAGES, False, Nothing, fv, Nothing, Nothing)
        dt.TableName = W(1028)
        ds.Tables.Add(dt)
        ' An empty FormPath yields just the file name, e.g. Path.Combine("", "a.XML") = "a.XML",
        ' so the file lands in the current directory.
        xmlPfad = Path.Combine(FormPath, FileName)
        ' WriteSchema embeds the table structure, so column types and empty tables survive a later
        ' ReadXml.
        ds.WriteXml(xmlPfad, XmlWriteMode.WriteSchema)
        Return xmlPfad
    End Function

    Public Sub OEM_FormularPublish(ByVal MaskenName As String, ByVal FirmenNummer As String)
        ' A number shorter than five characters is replaced outright, not padded: "123" becomes
        ' "00000", while "123456" is kept.
        If CString(FirmenNummer).Length < 5 Then
            FirmenNummer = "00000"
        End If
        ' Lowercased before both the database lookup and the file name, so all published file
        ' names are lowercase.
        MaskenName = MaskenName.ToLower
        Dim conn As Type_Conn = Nothing
        Dim dateiName, xmlPfad, exePfad, lokalPfad, serverPfad As String
        ' The select, the write and the upload all run inside the Using block; the connection is
        ' disposed when it ends, even if an upload throws.
        Using dbc As DbConnection = COMDB.DB_Open(1, True, conn)
            exePfad = Path.Combine(Application.StartupPath, "LorleLio.exe")
            ' E.g. mask "Abc" gives the time stamp followed by "_11B_abc.XML"; the stamp keeps
            ' repeated publishes from overwriting each other.
            dateiName = GetTimeStamp() & "_11B_" & MaskenName & ".XML"
            ' The version read from the executable's file info becomes a folder level, so local
            ' and server folders follow the installed build.
            lokalPfad = Application.StartupPath & "\Verwaltung\" & File_GetInfo(exePfad, FileInfo_Version) & "\Updates\" & FirmenNummer & "\XML"
            ' Created first because DataSet.WriteXml does not create missing folders and throws
            ' DirectoryNotFoundException.
            File_MakeDirectory(lokalPfad)
            serverPfad = "C:\Inetpub\Www_root\App_Executables\" & File_GetInfo(exePfad, FileInfo_Version) & "\" & FirmenNummer & "\XML\"
            xmlPfad = Formular_WriteXml(conn, lokalPfad, MaskenName, dateiName)
            File_Upload(xmlPfad, Path.Combine(serverPfad, dateiName))
        End Using
    End Sub

    Public Sub OEM_XMLPublish(ByVal ds As DataSet, ByVal FileName As String, ByVal FirmenNummer As String, ByVal DBAttr As String, ByVal InclProgram As String)
        If CString(FirmenNummer).Length < 5 Then
            FirmenNummer = "00000"
        End If
        Dim conn As Type_Conn = Nothing
        Dim exePfad, lokalPfad, serverPfad, serverXmlPfad As String
        Using dbc As DbConnection = COMDB.DB_Open(1, True, conn)
            exePfad = Path.Combine(Application.StartupPath, "LorleLio.exe")
            ' E.g. DBAttr "X" and FileName "tab" give the time stamp followed by "_X_tab.XML"; the
            ' parameter is overwritten, so later lines use the full name.
            FileName = GetTimeStamp() & "_" & DBAttr & "_" & FileName & ".XML"
            lokalPfad = Application.StartupPath & "\Verwaltung\" & File_GetInfo(exePfad, FileInfo_Version) & "\Updates\" & FirmenNummer & "\XML"
            File_MakeDirectory(lokalPfad)
            serverPfad = "C:\Inetpub\Www_root\App_Executables\" & File_GetInfo(exePfad, FileInfo_Version) & "\" & FirmenNummer
            serverXmlPfad = serverPfad & "\XML"
            ' Written locally first; the upload then sends that same file to the server XML
            ' folder.
            ds.WriteXml(Path.Combine(lokalPfad, FileName), XmlWriteMode.WriteSchema)
            File_Upload(Path.Combine(lokalPfad, FileName), Path.Combine(serverXmlPfad, FileName))
            ' CBool accepts "True" or "False" in any case or a numeric string such as "1"; other
            ' text throws InvalidCastException.
            If CBool(InclProgram) Then
                ' The executable and both libraries go into the same server XML folder as the data
                ' file.
                File_Upload(Path.Combine(Application.StartupPath, "lorlelio.exe"), Path.Combine(serverXmlPfad, "lorlelio.exe"))
                File_Upload(Path.Combine(Application.StartupPath, "garlavex.dll"), Path.Combine(serverXmlPfad, "garlavex.dll"))
                File_Upload(Path.Combine(Application.StartupPath, "renrotor.dll"), Path.Combine(serverXmlPfad, "renrotor.dll"))
            End If
        End Using
    End Sub

    Public Sub OEM_FormularPublish(ByVal MaskenName As String)
        MaskenName = MaskenName.ToLower
        Dim conn As Type_Conn = Nothing
        Dim dateiName, xmlPfad As String
        Dim jetzt As Date
        Using dbc As DbConnection = COMDB.DB_Open(1, True, conn)
            jetzt = Now
            ' E.g. mask "abc" gives "abc_yyyyMMdd.XML" with today's date; two publishes on one day
            ' produce the same name, so the second overwrites the first.
            dateiName = MaskenName & "_" & Format(jetzt, "yyyyMMdd") & ".XML"
            ' Empty FormPath, so the XML is written relative to the current directory before it is
            ' uploaded.
            xmlPfad = Formular_WriteXml(conn, "", MaskenName, dateiName)
            File_Upload(xmlPfad, "C:\Inetpub\Www_root\Formulare\xml\" & dateiName)
        End Using
    End Sub

    ''' <summary>
    ''' Each row of dt becomes one insert into TblName; Art and Datum, when not Nothing, are added
    ''' to every row as list_code and date_string.
    ''' </summary>
    Private Sub tblSave(ByVal conn As Type_Conn, ByVal TblName As String, ByVal dt As DataTable, ByVal Datum As String, ByVal Art As String)
        Dim fv() As Type_FldVal = Nothing
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Reset per row so field values from the previous row are not carried into the next
            ' insert.
            fv = Nothing
            For j As Integer = 0 To dt.Columns.Count - 1
                Dim spalte As String = dt.Columns(j).ColumnName
                ' Compared in upper case, so "whole_id" in any case is left out of the insert.
                If spalte.ToUpper = "WHOLE_ID" Then
                    Continue For
                End If
                ' Columns named ID or starting with ENTITY_ID (e.g. ENTITY_ID2) are converted with
                ' CLong and passed with the extra W(7001) argument, so they must hold numeric
                ' values; all other columns go in as strings.
                If spalte.ToUpper = "ID" Or spalte.ToUpper.StartsWith("ENTITY_ID") Then
                    COMDB.TypeFldVal_Set(fv, spalte, CLong(dt.Rows(i).Item(spalte)), W(7001))

                Else
                    COMDB.TypeFldVal_Set(fv, spalte, CString(dt.Rows(i).Item(spalte)))
                End If
            Next
            ' Nothing omits the field, while an empty string is still added as a value.
            If Art IsNot Nothing Then
                COMDB.TypeFldVal_Set(fv, "list_code", Art)
            End If
            If Datum IsNot Nothing Then

                COMDB.TypeFldVal_Set(fv, "date_string", Datum)
            End If
            ' One insert call per row, in row order.
            COMDB.Table_RecInsert(conn, TblName, fv, False, False, Nothing)
        Next
    End Sub
    ''' <summary>
    ''' Extracts the archive at SourcePath into DestPath; FastZip.ExtractZip is given an empty file
    ''' filter.
    ''' </summary>
    Public Sub Zip_File(ByVal SourcePath As String, ByVal DestPath As String)
        Dim fz As New FastZip()
        fz.ExtractZip(SourcePath, DestPath, String.Empty)
    End Sub
End Module
