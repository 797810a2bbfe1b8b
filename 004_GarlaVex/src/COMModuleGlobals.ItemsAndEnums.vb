' Gathers general helpers: splitting text into items, growing arrays by one slot, picking between
' two strings, finding a table column, and converting between strings and bytes, plus the enums
' shared across the program. The helpers keep no state and can be called in any order. Several
' enums give more than one name to the same value, so a value tells only which number was stored,
' not which name was used.
Option Explicit On 

Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
Imports System.Data.SqlClient

Partial Public Module COMModuleGlobals
    Public Function ExtractItems(ByVal s As String, Optional ByVal sep As String = vbCrLf) As String()
        Dim answer() As String
        Dim actChar, lastChar As String
        Dim sepStart As Boolean
        Dim top As Integer
        Dim item As String

        ' The result always has at least one slot, so callers can read element 0 even for empty
        ' input.
        ReDim answer(0)
        If s = "" Then
            ' --- LEERE LISTE!
            answer(0) = s
            Return answer
        End If

        top = 0
        ' Starting with a space means the first character can never complete a CR LF pair.
        lastChar = " "
        sepStart = False
        item = ""
        Dim i As Integer
        For i = 0 To s.Length - 1
            actChar = s.Substring(i, 1)
            ' Items end only at a CR directly followed by LF. "a" CR LF CR LF "b" gives "a", ""
            ' and "b"; a lone CR or LF ends nothing and is dropped by the test below.
            If lastChar & actChar = vbCrLf Then
                top += 1
                ReDim Preserve answer(top - 1)
                answer(top - 1) = item
                item = ""
            Else
                If actChar <> vbCr And actChar <> vbLf Then
                    item &= actChar
                End If
            End If
            lastChar = actChar
        Next
        ' A trailing CR LF adds no empty last item: "a" CR LF "b" CR LF gives "a" and "b".
        If item <> "" Then
            top += 1
            ReDim Preserve answer(top - 1)
            answer(top - 1) = item
        End If
        Return answer
    End Function

    Public Function ExtractItem(ByVal idx As Integer, ByVal s As String, Optional ByVal sep As String = " ", Optional ByVal toTrim As Boolean = False) As String
        Dim answer As String = ""

        If s = "" Then
            Return answer
        End If

        ' Every character of sep is its own separator, and neighbouring separators give empty
        ' items: ExtractItem(2, "a  b") returns "b", because item 1 is empty.
        Dim tmp() As String = s.Split(sep.ToCharArray)
        ' An index past the last item returns "" rather than throwing.
        If idx < tmp.Length Then
            answer = tmp(idx)
            If toTrim Then
                answer = Trim(answer)
            End If
        End If

        Return answer
    End Function

    Public Function ExtractItemList(ByVal s As String, ByVal sep As String, ByVal toTrim As Boolean) As String()

        If toTrim Then
            ' The whole string is trimmed before splitting, and each item again afterwards, so " a
            ' , b " with sep "," gives "a" and "b".
            s = Trim(s)
        End If
        Dim tmp() As String = s.Split(sep.ToCharArray)
        If toTrim Then
            For i As Integer = 0 To tmp.GetUpperBound(0)
                tmp(i) = Trim(tmp(i))
            Next
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Each SetDim overload adds one slot and keeps the contents, or makes a one-slot array from
    ''' Nothing. Callers then fill the new slot at GetUpperBound(0). Since every call copies the
    ''' array, building n items costs n copies.
    ''' </summary>
    Public Sub SetDim(ByRef i() As Integer)
        If i Is Nothing Then
            ReDim i(0)
        Else
            ReDim Preserve i(i.GetUpperBound(0) + 1)
        End If
    End Sub

    Public Sub SetDim(ByRef s() As String)
        If s Is Nothing Then
            ReDim s(0)
        Else
            ReDim Preserve s(s.GetUpperBound(0) + 1)
        End If
    End Sub

    Public Sub SetDim(ByRef fl() As Type_FldVal)
        If fl Is Nothing Then
            ReDim fl(0)
        Else
            ReDim Preserve fl(fl.GetUpperBound(0) + 1)
        End If
    End Sub

    Public Sub SetDim(ByRef r() As DataRow)
        If r Is Nothing Then
            ReDim r(0)
        Else
            ReDim Preserve r(r.GetUpperBound(0) + 1)
        End If
    End Sub

    ''' <summary>
    ''' Both strings are evaluated by the caller before the choice is made, unlike the If operator,
    ''' which evaluates only the chosen branch.
    ''' </summary>
    Public Function StrIf(ByVal i As String, ByVal e As String, ByVal condition As Boolean) As String
        If condition Then
            Return i
        Else
            Return e
        End If
    End Function

    Public Function Table_ColumnExists(ByVal t As DataTable, ByVal colName As String) As Boolean
        Dim answer As Boolean = False
        For i As Integer = 0 To t.Columns.Count - 1
            ' Names are compared without regard to case by upper-casing both sides, so "id" finds
            ' a column named "ID".
            If t.Columns(i).ColumnName.ToUpper = colName.ToUpper Then
                answer = True
                Exit For
            End If
        Next

        Return answer
    End Function

    Public Function GetByteArray(ByVal s As String) As Byte()
        ' Uses the platform's default encoding. GetString gives back the original text only for
        ' bytes made with that same encoding.
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        Return enc.GetBytes(s)
    End Function

    Public Function GetString(ByVal data() As Byte) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        Return enc.GetString(data)
    End Function
    Public Function Change(ByVal text As String, ByVal charset As String) As String
        ' A charset of Nothing or "" returns the text unchanged. Otherwise the text becomes bytes
        ' in the default encoding, and those bytes are read back as the named charset. An unknown
        ' charset name makes GetEncoding throw.
        If (Not charset Is Nothing) And (charset <> "") Then
            Dim bdata() As Byte = System.Text.Encoding.Default.GetBytes(text)
            Return New String(System.Text.Encoding.GetEncoding(charset).GetChars(bdata))
        End If

        Return text

    End Function

    Public Enum AUTOSAVEMODE
        NONE = 0
        DB = 1
        FILE = 2
        ' The names the windows use: drafts off, into the database, into an XML file.
        Off = NONE
        DB2DB = DB
        DB2XML = FILE
    End Enum

    Public Enum C
        DB = 0
        TBL = 1
        FLD = 2
        SQL = 3
        ERR = 4
        HLP = 5
        MSG = 6
        CON = 7
        PTH = 8
        IDS = 9
    End Enum

    ''' <summary>
    ''' Values start at 7000, so they cannot be mistaken for C or DATATYPE values.
    ''' </summary>
    Public Enum CON
        TEXT = 7000
        TLONG = 7001
        STANDARDVORLAGE = 7002
        VORLAGE = 7003
        AS_IS = 7004
        HTMLFILE = 7005
        DATETIME = 7006
        TDOUBLE = 7007
        TBOOLEAN = 7008
    End Enum

    Public Enum DATATYPE
        FORMULAR_NORMAL = 0
        FORMULAR_EXTERN = 1
        FORMULAR_PDF = 2
        TEXT = 3
        BAUSTEIN = 4
        WORD = 5
        TIFF = 6
        FORMULAR_DESIGN = 7
        FORMULAR_AM_XML = 8
        FORMULAR_AM_AES = 9
        FORMULAR_NORMAL_EXTERN = 10
        FORMULAR_FROMAM = 11
        FORMULAR_AM_AM = 12
        FORMULAR_PROTOKOLL = 13
        FORMULAR_PRINT = 14
        FORMULAR_PUBLISH = 15
        ' The other names the windows pass: document types of table Document (Datentyp) and the
        ' modes of OEM_DocumentsMake.
        KEIN = FORMULAR_NORMAL
        unknown = FORMULAR_NORMAL
        DOKUMENT = FORMULAR_EXTERN
        DOCUMENT = FORMULAR_EXTERN
        PDF = FORMULAR_PDF
        ZEICHENKETTE = TEXT
        DataSet = FORMULAR_AM_AES
        AM0734 = FORMULAR_AM_AM
        ArrayList = FORMULAR_FROMAM
        Status_Liste = FORMULAR_PROTOKOLL
        OFFER = Status_Liste
        Druckjob1 = FORMULAR_AM_XML
        Druckjob2 = FORMULAR_PRINT
        SEND = Druckjob1
        Publish = FORMULAR_PUBLISH
    End Enum

    Public Enum DB
        DATA = 0
        OBJECTS = 1
        ADMINISTRATION = 2
        CUSTOMS = 3
        COMPLIANCE = 4
        DATASQL = 5
    End Enum

    Public Enum DB_TYP
        DATATABLE = -1
        ACCESS = 0
        SQLEXPRESS = 1
        ''' <summary>
        ''' SQLEXPRESS, SQLSERVER and ADO_Sql2000 all equal 1, so code cannot tell these three apart
        ''' once a value is stored.
        ''' </summary>
        SQLSERVER = 1
        ADO_Sql2000 = 1
        MYSQL = 2
    End Enum

    Public Enum DIALOGMODE
        NONE = 0
        SELECTCOMBO = 1
        YES_NO_STORNO = 2
        SELECTDATAGRID = 3
        OK_STORNO = 4
        SELECTRESSOURCE = 5
    End Enum

    Public Enum DOC
        DOKUMENT = 0
        TEXT = 1
        BAUSTEIN = 2
        WORDFILE = 3
        TIFFFILE = 4
        FAWARTIKEL = 100
        FAWKUNDE = 101
        FAWANGEBOT = 1000
        FAWRECHNUNG = 1001
        FAWTEXT = 1002
        FAWLIZENZ = 1003
        FAWTIFF = 1004
        FAWEMAILALLG = 1100
    End Enum

    Public Enum DTCOMP
        EQUAL = 0
        CONTENTCHANGED = 1
        STRUCTURECHANGED = 2
        ' DataTable_Compare: rows added change the row count, rows modified the contents.
        ADDED = STRUCTURECHANGED
        MODIFIED = CONTENTCHANGED
    End Enum

    Public Enum ED_STATUS
        ''' <summary>
        ''' Each value after NORMAL is a separate bit, so states can be combined with Or: HILFE Or
        ''' LISTBOX is 5, and a state is tested with And.
        ''' </summary>
        NORMAL = 0
        HILFE = 1
        BAUSTEINE = 2
        LISTBOX = 4
        RESSOURCE = 8
        RECHNER = 16
        KALENDER = 32
        FONTSELECT = 64
    End Enum

    Public Enum ERRCODE
        ''' <summary>
        ''' Codes run from 4000 to 4013, with DB_OK as the success value.
        ''' </summary>
        DB_OK = 4000
        DB_NOTFOUND = 4001
        DB_TBLEXISTS = 4002
        DB_DELETE = 4003
        DB_CREATEINDEX = 4004
        DB_CREATETABLE = 4005
        FILE_NOTFOUND = 4006
        DB_OPEN = 4007
        DB_UPDATE = 4008
        DB_SAVE = 4009
        DB_RECNOTFOUND = 4010
        DB_RECEXISTS = 4011
        DB_EXECUTE = 4012
        DB_DOUBLEKEY = 4013
    End Enum

    Public Enum FIELDNEXT
        ''' <summary>
        ''' NONE is -1, outside the range 0 to 5 used by the real directions.
        ''' </summary>
        NONE = -1
        LEFT = 0
        RIGHT = 1
        UP = 2
        DOWN = 3
        TAB = 4
        ' The directions of WinFormular.Field_Find (Key_GetMode returns the FN_ names).
        PreviousChar = LEFT
        NextChar = RIGHT
        PreviousLine = UP
        NextLine = DOWN
        NextField = TAB
        FN_LEFT = LEFT
        FN_RIGHT = RIGHT
        FN_UP = UP
        FN_DOWN = DOWN
        FN_NEXT = TAB
        ' Moves into the open pick list.
        LISTSEARCH = 5
    End Enum

End Module
