' Holds the module-wide enumerations and value structures shared by the rest of the program:
' numbered codes for tables, fields, SQL statements, messages, paths and ID kinds, status and
' option codes, and plain records for connections, forms, users, proxies and print objects. Many
' enums give one value several names, so code that uses different names for the same code still
' compares equal by number. Every structure is a value type with public fields and no constructor.
' A fresh instance therefore has Nothing in each reference field and zero, False or Date.MinValue
' elsewhere. Assigning one copies its fields, while referenced objects such as connections, lists
' and DataTables stay shared between the copies.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.IO
Imports System.String
Partial Public Module COMModuleGlobals
#Region "Globale Variablen"

    Public Enum HELPCODE
        HELP_TEC = 0
        HELP_LOG = 1
    End Enum
    ''' <summary>
    ''' Maps many spellings onto a few states: INVISIBLE -1, ENABLED 0, DISABLED 1, Checked 2 and
    ''' TEXT 3. Because aliases share a value, Enum.ToString or a debugger may show any of the names
    ''' for that value, for example frei or VISIBLE for 0. In a Select Case, a second Case naming an
    ''' alias of an earlier Case is never reached.
    ''' </summary>
    Public Enum MENUITEM_STATUS
        INVISIBLE = -1
        ENABLED = 0
        DISABLED = 1
        ' The other names the windows pass to WINMenu.Function_ToolStripItemsStatus.
        Hide = INVISIBLE
        None = INVISIBLE
        DontCare = INVISIBLE
        UNKNOWN = INVISIBLE
        frei = ENABLED
        active = ENABLED
        Normal = ENABLED
        VISIBLE = ENABLED
        MNU_STATUS_ENABLED = ENABLED
        _IU = ENABLED
        gesperrt = DISABLED
        grayed = DISABLED
        inactive = DISABLED
        MNU_STATUS_DISABLED = DISABLED
        _OFF = DISABLED
        ''' <summary>
        ''' Checked and sCHECK are the same state, 2. A new base state must avoid -1 to 3, or it
        ''' merges with an existing name.
        ''' </summary>
        Checked = 2
        sCHECK = 2
        TEXT = 3
    End Enum

    Public Enum FORMULARTYP
        FORMULAR = 0
        TABELLE = 1
        ENDLOSFORMULAR = 2
    End Enum

    ''' <summary>
    ''' The values are 0, 1 and 2, not the -1, 0 and 1 sign that String.Compare or CompareTo return,
    ''' so such a result must be mapped, not cast; for example, -1 has no member here.
    ''' </summary>
    Public Enum VALS
        EQUAL = 0
        LESS = 1
        GREATER = 2
    End Enum
    Public Enum TEXTTYPE
        TEXT = 0
        HTML = 1
        PDF = 2
    End Enum

    ''' <summary>
    ''' Two ID kinds: LONGSET 9000 and TEXTSET 9001. The three names below are aliases of 9001, so
    ''' Type_FormDefine.IDType holding any of them equals IDS.TEXTSET.
    ''' </summary>
    Public Enum IDS
        LONGSET = 9000
        TEXTSET = 9001
        ' The ID types the windows name after their records: text IDs.
        AES = TEXTSET
        Obj_Packstueck = TEXTSET
        Tabelle9001_RechnungsEingangsListe = TEXTSET
    End Enum
    ''' <summary>
    ''' Message codes form the 6000 block, 6000 to 6003, so the next free code is 6004.
    ''' </summary>
    Public Enum MSG
        CONFIRMDELETEDOC = 6000
        CONFIRMDELETEDOCS = 6001
        MSGTEST = 6002
        CONFIRMSAVECHANGES = 6003
    End Enum
    ''' <summary>
    ''' Statement codes run from 3000 to 3011 without gaps. FORMLINES, FORMTEXTS, FORMBOXES and
    ''' FORMFIELDS also exist in OBJTYP with other values; for example, SQL.FORMFIELDS is 3003 but
    ''' OBJTYP.FORMFIELDS is 100, so the enum name must be written out.
    ''' </summary>
    Public Enum SQL
        FORMLINES = 3000
        FORMTEXTS = 3001
        FORMBOXES = 3002
        FORMFIELDS = 3003
        FORMDESCRIPTIONS = 3004
        FORMADDITIONALFORMS = 3005
        FORMADDITIONALFORMSLIKEDESCRIPTION = 3006
        FORMADDITIONALFORMSLIKETEXT = 3007
        FORMADDITIONALFORMSLIKEDESCRIPTIONANDTEXT = 3008
        TEST = 3009
        FORMSWHEREBESCHREIBUNGORINFOTEXTLIKE = 3010
        DATENCHECKGETVERWEISE = 3011


    End Enum

    ''' <summary>
    ''' Single path code, 8000, the only member of the 8000 block.
    ''' </summary>
    Public Enum PTH
        ARCHIVE = 8000
    End Enum

    ''' <summary>
    ''' The values are distinct powers of two, so a combination such as MENUSTRIP Or TOOLSTRIP gives
    ''' 3. Each place can then be tested with And; a new place needs 8, not 3 or 5.
    ''' </summary>
    Public Enum SHOWWHERE
        MENUSTRIP = 1
        TOOLSTRIP = 2
        STATUSSTRIP = 4
    End Enum

    ''' <summary>
    ''' Unnumbered gaps do not occur here: the codes run from 0 to 5 in order.
    ''' </summary>
    Public Enum MESSAGETYPE
        MESSAGE_NEUEDEMO = 0
        MESSAGE_ERROR = 1
        MESSAGE_FORMUARAENDERUNG = 2
        MESSAGE_CODEAENDERUNG = 3
        MESSAGE_KUNDENDATENAENDERUNG = 4
        MESSAGE_MRNERZEUGT = 5
    End Enum

    ''' <summary>
    ''' Codes are 0 to 5, 10 to 19 and 21 to 26, leaving 6 to 9 and 20 unused. A new option that
    ''' reuses a taken value becomes an alias of that option, not a new one.
    ''' </summary>
    Public Enum OPTIONS
        EXPLORER_FILES = 0
        EXPLORER_BRABEVEX_DOCSFORMS = 1
        EXPLORER_BRABEVEX_FORMS = 2
        EXPLORER_BRABEVEX_DOCS = 3
        EXPLORER_WAWI = 4
        EXPLORER_VERWALTUNG_INTERN = 5
        REPORTER = 10
        SQL_GENERATOR = 11
        DATASOURCE = 12
        QUERY = 13
        PRINTPREVIEW = 14
        FORMOFFSET = 15
        PRINTOFFSET = 16
        FORMPRINTPROPS = 17
        MAINFORM = 18
        PROXY = 19
        FORMULARPARAMETER = 21
        DRAWMODE = 22
        SOVAKATALOG = 23
        INTRASTAT_MAKEFILES = 24
        ANMELDUNG = 25
        COMPLIANCE = 26
    End Enum

    Public Enum enum_Compliance_Options
        ''' <summary>
        ''' Takes its value from OPTIONS.COMPLIANCE, so REG_COMPLIANCE is 26 and follows any change
        ''' made to that member.
        ''' </summary>
        REG_COMPLIANCE = OPTIONS.COMPLIANCE
    End Enum

    ''' <summary>
    ''' Codes run from 2000 to 2110 without gaps, so the next free field code is 2111. The blocks of
    ''' TBL (1000 to 1075), FLD (2000s), SQL (3000s), MSG (6000s), PTH (8000) and IDS (9000s) do not
    ''' overlap. Keep new codes inside their own block so they stay apart.
    ''' </summary>
    Public Enum FLD
        DBNAME = 2000
        TBLNAME = 2001
        FIELDNAME = 2002
        FIELDTYPESQL = 2003
        PRIMARYKEY = 2004
        SECONDARYKEY = 2005
        ID = 2006
        NAME = 2007
        NAMEDEFAULT = 2008
        FOREIGNKEY = 2009
        TIMEINSERT = 2010 'Zeitpunkt der Aufzeichnung
        TIMEUPDATE = 2011
        USERINSERT = 2012
        USERUPDATE = 2013
        FORMULARNAME = 2014
        DOKUMENTNAME = 2015
        BESCHREIBUNG = 2016 'oder Name
        INHALT = 2017
        ZEILE = 2018
        CODE = 2019
        DATENBANK = 2020
        TABELLE = 2021
        ARCHIVTABELLE = 2022
        NUMMER = 2023
        SUCHFELD = 2024
        DEFAULTFELD = 2025
        FELDNAMEFORMULAR = 2026
        FELDNAMETABELLE = 2027
        NAVIGATEURL = 2028
        DETAILID = 2029
        INFOTEXT = 2030
        BEREICH = 2031
        ''' <summary>
        ''' FELDNAME 2032 and FIELDNAME 2002 are separate codes despite the similar names, as are
        ''' DATENBANKHANDLE 2034 and DBHANDLE 2090. A lookup by one never matches the other.
        ''' </summary>
        FELDNAME = 2032
        RESSOURCECODE = 2033
        DATENBANKHANDLE = 2034
        IDSYSTEM = 2035
        IDMANDANT = 2036
        KUNDENNUMMER = 2037
        ZIELTABELLE = 2038
        CONTAINERNUMMER = 2039
        TABORDER = 2040
        IDVERWEIS = 2041
        IDUSER = 2042
        TYP = 2043
        WERT = 2044
        VORLAGENNAME = 2045
        FORMAT = 2046
        FONTNAME = 2047
        FONTGROESSE = 2048
        MANDANTENNUMMER = 2049
        OBJEKTNUMMER = 2050
        FESTFELD = 2051
        KUERZEL = 2052
        TEXT = 2053
        MARKIERT = 2054
        FELDSTATUS = 2055
        MASKENNAME = 2056
        SATZNAME = 2057
        FIRMENNUMMER = 2058
        FELDINHALT = 2059
        FELDFORMAT = 2060
        IDFORMAT = 2061
        STICHWORT = 2062
        MENUNAME = 2063
        STRIPNAME = 2064
        PARENTID = 2065
        IMAGEID = 2066
        DETAIL = 2067
        DATENTYP = 2068
        VORGANGSNUMMER = 2069
        OPTIONEN = 2070
        POSITION = 2071
        CTR = 2072
        CONNECTIONNAME = 2073
        CONNECTIONTYP = 2074
        CONNECTIONDATA = 2075
        SAVEMODE = 2076
        FELDTYP = 2077
        IDMAIN = 2078
        PARAMETER = 2079
        MRN = 2080
        BEZUGSNUMMER = 2081
        STATUS = 2082
        BEMERKUNG = 2083
        ITEMID = 2084
        BEZUGSNUMMER1 = 2085
        BEZUGSNUMMER2 = 2086
        PARENTTBL = 2087
        TABELLENNAME = 2088
        FORMATIERUNG = 2089
        DBHANDLE = 2090
        SCHEMANAME = 2091
        CONNECTIONSTRING = 2092
        DATASOURCE = 2093
        ADDRESSFIELDNAME = 2094
        PARTNERNR = 2095
        PREIS = 2096
        ABGERECHNET = 2097
        DATUM = 2098
        ART = 2099
        MODULNAME = 2100
        USERNR = 2101
        LIZENZNUMMER = 2102
        LIZENZMODULE = 2103
        GESPERRT = 2104
        LOCALHOST = 2105
        DBTYPE = 2106
        ''' <summary>
        ''' DBHANDLE 2090, LOCALHOST 2105 and DBTYPE 2106 have data-side twins from 2107 to 2109.
        ''' This matches the _Maske and _Daten pairs in Type_FormDefine.
        ''' </summary>
        DBHANDLE_DATA = 2107
        LOCALHOST_DATA = 2108
        DBTYPE_DATA = 2109
        IDFREMD = 2110
    End Enum
    ''' <summary>
    ''' Unnumbered, so GETDATA is 0 and GETFIELDNAME is 1; a variable of this type that was never
    ''' set reads as GETDATA.
    ''' </summary>
    Public Enum MODEDATASOURCE
        GETDATA
        GETFIELDNAME
    End Enum
#End Region

#Region "Typen"

    ''' <summary>
    ''' ID and Ref are typed Object, so a boxed number or string stored in them needs a cast or
    ''' Equals to compare by value.
    ''' </summary>
    Public Structure Type_StringDistances
        Public ID As Object
        Public Pos As Integer
        Public Norm As String
        Public Name As String
        Public Ref As Object
    End Structure
    Public Structure Type_Error
        Public Code As String
        Public Index As Integer
        Public FieldName As String
        Public TableName As String
        Public FeldInhalt As String
    End Structure

    Public Structure Type_GridErr
        Public Zeile As Integer
        Public SpaltenName As String
    End Structure

    ''' <summary>
    ''' FontSize is a String here but an Integer in Type_FontListItem, so moving a size between the
    ''' two needs a conversion that fails on text that is not a number.
    ''' </summary>
    Public Structure Type_FieldAttr
        Public FontHandle As Long
        Public FontName As String
        Public FontSize As String
        Public FontSchnitt As Integer
        Public TextAlignment As Integer
        Public AnzSperrZeichen As Integer
        Public FeldSperre As Boolean
        Public DruckerSperre As Boolean
        Public NullAnzeigen As Boolean
        Public Erhalten As Boolean
        Public Markieren As Boolean
        Public Formatierung As String
        Public MultiLine As Boolean
        Public MaxLen As Integer
        Public TxFeld As Boolean
        Public IstTextFeld As Boolean
        Public Stellen As Integer
        Public FeldTyp As String
        Public FormatHandle As Integer
    End Structure

    ''' <summary>
    ''' FontSchnitt is a Byte here but an Integer in Type_FieldAttr and Type_PDFObj. With VB's
    ''' default checked conversion, copying a value above 255 into it raises an OverflowException.
    ''' </summary>
    Public Structure Type_FontListItem
        Public FontName As String
        Public FontSize As Integer
        Public FontSchnitt As Byte
        Public Count As Long
    End Structure

    ''' <summary>
    ''' A new instance starts with Ok False and ID Nothing, so a result counts as failed until the
    ''' code filling it sets Ok.
    ''' </summary>
    Public Structure Type_SaveProt
        Public ID As Object
        Public Ok As Boolean
        Public Message As String
        Public Parameter As String
    End Structure

    Public Structure Type_MailReceive
        Public ConnectionName As String
        Public Intervall As Integer
    End Structure

    Public Structure Type_RessItem
        Public RessCode As String
        Public FieldName As String
        Public Verweis As String
    End Structure

    Public Structure Type_UserFieldValue
        Public Wert As String
    End Structure
    ''' <summary>
    ''' Holds the program-wide settings in one value. Passing it ByVal or reading it through a
    ''' property gives a copy, so field changes on that copy do not reach the original. The
    ''' DataTable fields still point to the same tables in every copy.
    ''' </summary>
    Public Structure Type_ProgramParameter
        Public ProgrammName As String
        Public ProgrammModule As DataTable
        Public dtform As DataTable
        Public help As COMHelp
        Public User As String
        Public UserKennung As String
        Public Rechenzentrum As String
        Public HostRechenzentrum As String
        Public MandantAES As String
        Public BIN As String
        Public Zollnummer As String
        Public Partner_Firma As String
        Public Partner_Strasse As String
        Public Partner_Plz As String
        Public Partner_Ort As String
        Public Partner_Ansprechpartner As String
        Public Partner_EMail As String
        Public Partner_Fax As String
        Public Partner_Tel As String
        Public Firmen_Nummer As String
        Public Firmen_Name As String
        Public Firmen_Strasse As String
        Public Firmen_Zusatz As String
        Public Firmen_PLZ As String
        Public Firmen_Ort As String
        Public Firmen_TelZentral As String
        Public Firmen_FaxZentral As String
        Public Firmen_EMailZentral As String
        Public Firmen_Internet As String
        Public Sachbearbeiter_Anrede As String
        Public Sachbearbeiter_Name As String
        Public Sachbearbeiter_Vorname As String
        Public Sachbearbeiter_Telefon As String
        Public Sachbearbeiter_Fax As String
        Public Sachbearbeiter_EMail As String
        Public Sachbearbeiter_UsernameFremd As String
        Public Sachbearbeiter_UserPasswordFremd As String
        Public PartnerNr As String
        Public ProgrammStatus As Integer
        Public Impressum As String
        Public AktuelleInfos As String
        Public Ueberschrift As String
        ''' <summary>
        ''' GrenzDatum and Systemzeit are Date.MinValue in a new instance until set, and a
        ''' comparison against a real date treats that as earlier than any of them.
        ''' </summary>
        Public GrenzDatum As Date
        Public Wartungsvertrag As Boolean
        Public Systemzeit As Date
        Public SystemzeitDiff As Long
        Public Message As String
        Public LizenzNummer As String
        Public Gesperrt As Boolean
        ''' <summary>
        ''' RecMarkDefault is a nested structure, so it is copied whole together with its parent
        ''' rather than shared.
        ''' </summary>
        Public RecMarkDefault As Type_DBStandardValues
        Public ProgrammMode As Integer
        Public LizenzKeyExtern As String
        Public DemoOnly As Boolean
        Public ModeAutoSave As AUTOSAVEMODE
        Public Password As String
    End Structure

    ''' <summary>
    ''' The ws_config field is an embedded Type_Proxy, so copying this structure also copies the
    ''' proxy settings by value.
    ''' </summary>
    Public Structure Type_AnwenderOEM
        Public User As String
        Public Firmen_Nummer As String
        Public Firmen_Name As String
        Public Firmen_Strasse As String
        Public Firmen_Zusatz As String
        Public Firmen_PLZ As String
        Public Firmen_Ort As String
        Public Firmen_TelZentral As String
        Public Firmen_FaxZentral As String
        Public Firmen_EMailZentral As String
        Public Firmen_Internet As String
        Public Sachbearbeiter_Anrede As String
        Public Sachbearbeiter_Name As String
        Public Sachbearbeiter_Vorname As String
        Public Sachbearbeiter_Telefon As String
        Public Sachbearbeiter_Fax As String
        Public Sachbearbeiter_EMail As String
        Public PartnerNr As String
        Public LizenzNummer As String
        Public LizenzKey As String
        Public LocalHost As Boolean
        Public PassWord As String
        Public Ueberschrift As String
        Public ws_config As Type_Proxy
    End Structure

    ''' <summary>
    ''' Colour is kept as three Integer parts instead of a Color. Color.FromArgb(Col_R, Col_G,
    ''' Col_B) throws an ArgumentException for any part outside 0 to 255.
    ''' </summary>
    Public Structure Type_PDFObj
        Public Parameter As String
        Public Txt As String
        Public FntName As String
        Public FntHgt As Single
        Public FntSchnitt As Integer
        Public x1 As Single
        Public y1 As Single
        Public x2 As Single
        Public y2 As Single
        Public ThickN As Single
        Public Stil As String
        Public Col_R As Integer
        Public Col_G As Integer
        Public Col_B As Integer
        Public Zoom As Single
        Public Einh As String
        Public Gefuellt As Boolean
    End Structure

    Public Structure Type_PDFListItem
        Public FieldName As String
        Public ValueLength As Integer
        Public ValueAlign As Integer
        Public ValueFormat As String
        Public SumField As Boolean
    End Structure

    Public Structure Type_Modul
        Public Name As String
        Public Version As Integer
    End Structure

    ''' <summary>
    ''' Port is 0 and ProxyOn and UseDefault are False in a new instance.
    ''' </summary>
    Public Structure Type_Proxy
        Public Port As Integer
        Public ProxyOn As Boolean
        Public UseDefault As Boolean
        Public Proxy As String
        Public Domain As String
        Public User As String
        Public Password As String
    End Structure

    ''' <summary>
    ''' Carries two parallel sets of connection settings, suffixed _Maske and _Daten: LocalHost,
    ''' DBHandle, DBType and ServerHandle. This lets the two sides name different connections.
    ''' </summary>
    Public Structure Type_FormDefine
        Public FirmenNr As String
        Public User As String
        Public PicID As Integer
        Public LocalHost_Maske As Boolean
        Public DBHandle_Maske As Integer
        Public DBType_Maske As Integer
        Public LocalHost_Daten As Boolean
        Public DBHandle_Daten As Integer
        Public DBType_Daten As Integer
        Public MaskenName As String
        Public DocType As DATATYPE
        Public Version As String
        Public ModeAll As Boolean
        Public XMLPath As String
        Public IDType As IDS
        Public ServerHandle_Maske As Integer
        Public ServerHandle_Daten As Integer
    End Structure

    Public Structure Type_Anmeldedaten
        Public Username As String
        Public PassWd As String
        Public Speichern As Boolean
        Public Firmennummer As String
    End Structure

    ''' <summary>
    ''' IDRec is typed Object and is Nothing in a new instance, while Gespeichert and SaveOk start
    ''' False.
    ''' </summary>
    Public Structure Type_RecDefine
        Public LocalHost As Boolean
        Public DBHandle As Integer
        Public DBType As Integer
        Public MaskenName As String
        Public DokumentName As String
        Public Version As String
        Public Gespeichert As Boolean
        Public IDRec As Object
        Public ModeExtern As Boolean
        Public SaveOk As Boolean
        Public ServerHandle As Integer
    End Structure

    ''' <summary>
    ''' The fl array is Nothing until it is sized with ReDim or assigned, so Length or For Each on a
    ''' fresh instance raises a NullReferenceException.
    ''' </summary>
    Public Structure Type_KeyDef
        Public Name As String
        Public fl() As String
    End Structure

    Public Structure Type_User
        Public Kennung As String
        Public Password As String
        Public User As String
    End Structure

    Public Structure Type_TblDef
        Public ParentTableName As String
        Public TableName As String
        Public Definition As ArrayList
        Public Inhalte As DataTable
    End Structure

    ''' <summary>
    ''' Holds an OleDb connection and reader and a SqlClient connection and reader side by side,
    ''' with DBType, LocalHost and the handles stored next to them. Copying the structure copies
    ''' these references, so both copies use the same connection objects.
    ''' </summary>
    Public Structure Type_Conn
        Public LocalHost As Boolean
        Public DBHandle As Integer
        Public connStr As String
        Public connAccess As OleDbConnection
        Public connSQL As SqlConnection
        Public drAccess As OleDbDataReader
        Public drSQL As SqlDataReader
        Public DBType As Integer
        Public Index As Integer
        Public ErrorCode As Long
        Public ErrorMessage As String
        ''' <summary>
        ''' SQLString is Nothing until sized, like every array field in a structure.
        ''' </summary>
        Public SQLString() As String
        Public SendErrorMessageToServer As Boolean
        Public DBIsOpen As Boolean
        Public ServerHandle As Integer
        ''' <summary>
        ''' Created on first read of ErrorMessages, not at declaration, because a structure cannot
        ''' initialise an instance field.
        ''' </summary>
        Private _ErrorMessages As List(Of String)
        Public ReadOnly Property ErrorMessages As List(Of String)
            Get
                ' The getter assigns to the structure it runs on. When called on a copy, such as a
                ' List(Of Type_Conn) element or a function result, the new list is stored in the
                ' copy and lost, so each such read returns a fresh empty list. Reading through a
                ' variable, array element or field keeps it. Once created, every later copy shares
                ' the same List.
                If _ErrorMessages Is Nothing Then _ErrorMessages = New List(Of String)
                Return _ErrorMessages
            End Get
        End Property
        ''' <summary>
        ''' Returns the ErrorMessage field itself and does not read the ErrorMessages list.
        ''' </summary>
        Public ReadOnly Property LastErrorMessage As String
            Get
                Return ErrorMessage
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Keeps a type both as the String Type and as the Integer Typ. The embedded conn is a
    ''' Type_Conn copied by value, so changes made to a copy read out of this structure must be
    ''' assigned back.
    ''' </summary>
    Public Structure Type_DataSourceConfig
        Public ID As String
        Public Index As Integer
        Public IsNew As Boolean
        Public IsOpen As Boolean
        Public Saved As Boolean
        Public Type As String
        Public Typ As Integer
        Public Name As String
        Public TableName As String
        Public ConnectionString As String
        Public LocalHost As Boolean
        Public FieldConfigString As String
        Public conn As Type_Conn
        Public RecLen As Integer
        Public HeaderLen As Integer
    End Structure

    ''' <summary>
    ''' The DateTime fields are DateTime.MinValue in a new instance until they are stamped.
    ''' </summary>
    Public Structure Type_DBStandardValues
        Public PartnerNr As String
        Public MandantenNr As String
        Public FirmenNummer As String
        Public UserInsert As String
        Public UserTimeInsert As DateTime
        Public UserLastChange As String
        Public UserTimeLastChange As DateTime
    End Structure

    Public Structure Type_DataBase
        ''' <summary>
        ''' Inside a Structure, Dim declares a Public field, so Typ and LocalHost are as visible as
        ''' DBName.
        ''' </summary>
        Dim Typ As DB_TYP
        Dim LocalHost As Boolean

        Public DBName As String
    End Structure

    Public Structure Type_DocSpec
        Public MaskenName As String
        Public DocID As Long
    End Structure

    ''' <summary>
    ''' Value is typed Object so one condition record can hold any field type; Op and ConOp are free
    ''' strings, not enum values.
    ''' </summary>
    Public Structure Type_FldVal
        Public Name As String
        Public Value As Object
        Public Typ As String
        Public Ref As String
        Public Op As String
        Public AsAlias As String
        Public ConOp As String 'Verknüpfung mit Folgebedingung (und oder oder)!
        Public Index As Integer
        ''' <summary>
        ''' NUM takes its value from CON.TLONG, so FLDTYPE.NUM equals that constant wherever the two
        ''' are compared.
        ''' </summary>
        Public Enum FLDTYPE
            NUM = CON.TLONG
        End Enum
    End Structure
    ''' <summary>
    ''' Every field is a String, including the version number, so a new instance has every field
    ''' Nothing rather than empty.
    ''' </summary>
    Public Structure KundenLoginInputDTO
        Public partnerNummer As String
        Public lizenzNummer As String
        Public seriennummer As String
        Public userName As String
        Public eMail As String
        Public telefon As String
        Public passWort As String
        Public versionsNummer As String
        Public firmenName As String
        Public ansprechPartnerName As String
        Public ansprechPartnerVorname As String
        Public ansprechPartnerAnrede As String
    End Structure
    ''' <summary>
    ''' Unnumbered, so EDIT is 0 and is the value of a RECSTAT that was never set.
    ''' </summary>
    Public Enum RECSTAT
        EDIT
        LOCKED
    End Enum

    ''' <summary>
    ''' Members without a value count up from the one before, so TABLEDEFS = 1000 gives COLORS 1001,
    ''' FONTS 1002 and so on up to FORMULARREGELN 1072. NOTBL is -1, outside the block, to mark no
    ''' table.
    ''' </summary>
    Public Enum TBL
        NOTBL = -1
        TABLEDEFS = 1000
        COLORS
        FONTS
        FORMULAR
        FORMULARLINIEN
        FORMULARBOXEN
        FORMULARTEXTE
        FORMULARFELDER
        FORMULARFORMELN
        FORMULARBILDER
        RESSOURCE
        RESSOURCEFELDER
        RESSOURCESUCHFELDER
        DOKUMENTASP
        KAPITEL
        KAPITELTEXTE
        FORMULARBEREICHE
        DATENLESEN
        DATENCHECKEN
        DATENSCHREIBEN
        CHECKALIAS
        CHECKFORMATE
        CHECKVERWEISE
        CHECKAUSSCHLUESSE
        TABELLEVORSYSTEM
        IMPORTTBLSHOWFIELDS
        FORMULARGRIDS
        FORMULARTABCONTROLS
        FORMULARTABPAGES
        DATENANZEIGEN
        DATENANZEIGEFELDER
        SETTINGS
        FELDFORMATE
        FELDATTRIBUTE
        TEXTBAUSTEINE
        DOCUMENT
        DOCUMENTDETAILS
        MENU
        MENUITEMS
        OPTIONEN
        SYRIRO_DATENHEADER
        SYRIRO_DATENDETAILS
        MAILCONNECTIONS
        TABELLEN
        AM
        AMPOSITIONEN
        AMVERSCHLUESSE
        AMPOSITIONENCONTAINER
        AMPOSITIONENPACKSTUECKE
        AMPOSITIONENUNTERLAGEN
        AMPOSITIONENVORPAPIER
        EXPORTCONFIG
        EXPORTRECORDCONFIG
        INTERESSENT
        DATENQUELLEN
        MAILAUSGANG
        ASP_ANWENDER
        ASP_DIENSTLEISTER
        ASP_FIRMEN
        ASP_LEISTUNG
        ASP_LEISTUNGPOSITION
        ASP_MODUL
        ASP_PARTNER
        ASP_PERSONEN
        ASP_PREISE
        ASP_RABATTE
        USERFELDFORMATE
        FORMULARIMPORTSPEC
        FORMULARIMPORTSPECPOSITIONEN
        ASP_LIZENZEN
        ASP_LIZENZMODULE
        HILFETEXTE
        ''' <summary>
        ''' FORMULARREGELN is the last auto-numbered member, 1072. A new table added without a value
        ''' after one of the aliases below takes that alias's value plus one and collides. For
        ''' example, after GARANT_Programmmodule (1070) it would get 1071, the code of HILFETEXTE.
        ''' </summary>
        FORMULARREGELN
        ' The data sources (VorgangsID, Schema, Felder ...) of WINDataSource.
        TBL_COM_CONFIG = DATENQUELLEN
        ' The names other parts give the tables of TEXTE (type TBL).
        Tabelle1034_CodeTabelle = TEXTBAUSTEINE
        ''' <summary>
        ''' Each TabelleNNNN alias carries the number it resolves to: TEXTBAUSTEINE is 34 steps
        ''' after 1000, so 1034, and DOCUMENT is 1035, DOCUMENTDETAILS 1036, AMPOSITIONEN 1045 and
        ''' USERFELDFORMATE 1066. Inserting a member into the auto-numbered run shifts these and
        ''' breaks the match.
        ''' </summary>
        Tabelle1035_Dokumente = DOCUMENT
        Dokumente = DOCUMENT
        AES_Ausfuhr_Dokumente = DOCUMENT
        Tabelle1036_DokumentenContainer = DOCUMENTDETAILS
        AES_Übermittlung = AM
        Tabelle1045_Warenbezeichnungen = AMPOSITIONEN
        FT_USER = ASP_ANWENDER
        TBL_WAW_TELOSNETZ_BENUTZERVERWALTUNG = ASP_ANWENDER
        TBL_COM_PARTNER_ADRESSEN = ASP_PARTNER
        ASP_PERSON = ASP_PERSONEN
        TBL_BRABEVEX_Personen = ASP_PERSONEN
        Tabelle1066_Personalisierungsdaten = USERFELDFORMATE
        GARANT = ASP_LIZENZEN
        TBL_WAW_TELOSNETZ_LIZENZEN = ASP_LIZENZEN
        TBL_BRABEVEX_Lizenzen = ASP_LIZENZEN
        GARANT_Programmmodule = ASP_LIZENZMODULE
        ' TEXTE 1073 to 1075: the items of the AM, its export documents (ABD), the users.
        Ausfuhranmeldung = 1073
        AMABD = 1074
        ASP_USER = 1075

    End Enum

    ''' <summary>
    ''' The values are single bits with NULL as 0, so states combine with Or; for example, ZUSENDEN
    ''' Or ZUDRUCKEN is 5. A state is then tested with And, which for NULL always gives 0.
    ''' </summary>
    Public Enum STATUS
        NULL = 0
        ZUSENDEN = 1
        GESENDET = 2
        ZUDRUCKEN = 4
        GEDRUCKT = 8
        OK = 16
    End Enum
    ''' <summary>
    ''' Unnumbered, so the codes run from FORMNORMAL 0 to AESEASY 5; inserting a member in the
    ''' middle renumbers every later one.
    ''' </summary>
    Public Enum PROGRAMMVERSION
        FORMNORMAL
        AESNORMAL
        AESMANDANT
        AESAGENTUR
        VERWALTUNG
        AESEASY
    End Enum

    ''' <summary>
    ''' The base codes are 0 to 4, and each alias below takes one of them; for example, PATH_DB is
    ''' AKTIVIERUNGSLISTE, 4.
    ''' </summary>
    Public Enum PATHTYPE
        USERTEMPPDF
        FIRMENPROTOKOLL
        TABLEPROTOKOLL
        INTRAVERSPROTOKOLL
        AKTIVIERUNGSLISTE
        ' The names of WINModuleGlobals.Path_Make.
        PT_DAT_PERSONENLISTE = USERTEMPPDF
        PT_DAT_FIRMENLISTE = FIRMENPROTOKOLL
        PT_DAT_FIRMENFORMBRIEF = TABLEPROTOKOLL
        PT_DAT_INTRASTAT_VERSENDUNG = INTRAVERSPROTOKOLL
        PATH_DB = AKTIVIERUNGSLISTE

    End Enum

    ''' <summary>
    ''' Based on Long, with gaps: 0 to 2, 10, 11 and 99. The underscore names are aliases of the
    ''' same values.
    ''' </summary>
    Public Enum STATUSVERTEILER As Long
        INTERESSENT = 0
        USER6_0 = 1
        USERAES = 2
        KEININTERESSE = 10
        KEININTERESSEAES = 11
        NICHTANSCHREIBEN = 99
        USER6_0_AES = USERAES
        KEIN_INTERESSE = KEININTERESSE
        KEIN_INTERESSE_AES = KEININTERESSEAES
        NICHT_ANSCHREIBEN = NICHTANSCHREIBEN
    End Enum

    ''' <summary>
    ''' FORMLINES to FORMGRIDS count from 0 to 6. FORMFIELDS is set apart at 100, so new object
    ''' kinds numbered up to 99 never meet it.
    ''' </summary>
    Public Enum OBJTYP
        FORMLINES
        FORMTEXTS
        FORMBOXES
        FORMPICS
        FORMTABCTRLS
        FORMTABPAGES
        FORMGRIDS
        FORMFIELDS = 100
    End Enum
    ''' <summary>
    ''' MAILTYP.NEWKEY is 2 while MAILBETREFF.NEWKEY is 0 and MAILTEXT.NEWKEY is 100, so the three
    ''' enums cannot be converted into each other by value.
    ''' </summary>
    Public Enum MAILTYP
        BRIEF
        SERIENBRIEF
        NEWKEY

    End Enum
    Public Enum MAILBETREFF
        NEWKEY = 0
        DELKEY = 1

    End Enum
    ''' <summary>
    ''' Text codes are the MAILBETREFF codes plus 100: NEWKEY 0 becomes 100 and DELKEY 1 becomes
    ''' 101.
    ''' </summary>
    Public Enum MAILTEXT
        NEWKEY = 100
        DELKEY = 101

    End Enum

    ''' <summary>
    ''' VORLAGE is -1 and the next members count on from it, so TEXT is 0, RTFTEXT 1 and PATH 2. A
    ''' TYP_DETAIL that was never set therefore reads as TEXT, not VORLAGE.
    ''' </summary>
    Public Enum TYP_DETAIL
        VORLAGE = -1
        TEXT
        RTFTEXT
        PATH
    End Enum

    ''' <summary>
    ''' In a new instance ZoomStufe is 0, not 1.
    ''' </summary>
    Public Structure Type_FormularOptions
        Public ZoomStufe As Single 'Zoomstufe

    End Structure
#End Region

End Module
