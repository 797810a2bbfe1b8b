' Loads the program's text and path tables into module-level arrays and supplies the file,
' conversion, formatting, unit and string helpers built around them. Const_Load (from the
' databases) or Const_LoadXML (from a file) fills one array per RESSTYPE, using the row ID Mod
' 1000 as the index. W and Const_GetID then read those arrays through a combined number Typ * 1000
' + index, so one of the loaders must run before any lookup. The file helpers build on
' File_Exists, and File_Copy uses File_Rename so that it never overwrites a target. Many helpers
' rely on CString, CInteger and CDouble to turn Nothing and DBNull into "" or 0.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Drawing
Imports System.IO
Imports GarlaVex.de.sybelix.www

Imports System.Math


Partial Public Module COMModuleGlobals




    ''' <summary>
    ''' Database and table IDs passed to COMDB.DB_Open and Table_Select. W maps OBJTEXTS and
    ''' DATACONFIGS to the table names "TEXTE" and "KONFIGURATION" before it splits an ID into type
    ''' and index.
    ''' </summary>
    Public Const OBJDB As Integer = 100000000
    Public Const OBJTEXTS As Integer = 100000001
    Public Const DATADB As Integer = 100000002
    Public Const DATACONFIGS As Integer = 100000003



    ''' <summary>
    ''' Runs two passes. The first reads DATACONFIGS from DATADB and keeps only PATH rows. The
    ''' second reads OBJTEXTS from OBJDB and sorts each row into the array for its RESSTYPE. A row's
    ''' slot is its ID Mod 1000: for example, IDs 4012 and 12 both land at index 12 of whichever
    ''' array their type selects.
    ''' </summary>
    Public Function Const_Load() As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Konstanten aus der Datenbank eine in die Textarrays
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−


        Dim DbConn As COMModuleGlobals.Type_Conn
        Dim FldVals() As COMModuleGlobals.Type_FldVal
        Dim tb As DataTable
        Dim i As Integer
        Dim iID As Integer
        Dim s As String
        Dim FTyp As String


        ' A single field entry named "ID", built once and passed to both Table_Select calls.
        ReDim FldVals(0)
        FldVals(0).Name = "ID"


        PATH_DB = COMDB.GetDataPath(0)
        ' The form definitions the windows open through glb_connform lie in the local object database.
        glb_connform.DBHandle = DB_HDL_OBJECTS : glb_connform.LocalHost = True : glb_connform.DBType = DB_SQLSERVER

        DbConn = Nothing
        Using COMDB.DB_Open(DATADB, True, DbConn)
            tb = COMDB.Table_Select(DbConn, DATACONFIGS, False, Nothing, Nothing, FldVals, Nothing)


            With tb
                For i = 0 To .Rows.Count - 1
                    ' Only the last three digits of the ID are kept. The type comes from RESSTYPE,
                    ' not from the thousands part of the ID.
                    iID = CInt(.Rows(i).Item("ID")) Mod 1000
                    s = .Rows(i).Item(FTYP_TEXT)
                    FTyp = .Rows(i).Item("RESSTYPE").ToString.ToUpper
                    ' RESSTYPE values other than "PATH" are ignored in this first pass. Matching
                    ' is case-insensitive because the value is upper-cased first.
                    Select Case FTyp
                        Case "PATH"
                            ' ReDim Preserve resizes the array to exactly iID. A row with a lower
                            ' ID than an earlier row of the same type therefore shortens the array
                            ' and drops the higher entries, so each type's entries all survive
                            ' only when its rows arrive in ascending ID order.
                            ReDim Preserve PATH_Configs(iID)
                            PATH_Configs(iID) = s

                    End Select
                Next i
            End With
        End Using


        ' The connection variable is reset so that DB_Open fills a fresh one for the second
        ' database.
        DbConn = Nothing
        Using COMDB.DB_Open(OBJDB, True, DbConn)
            tb = COMDB.Table_Select(DbConn, OBJTEXTS, False, Nothing, Nothing, FldVals, Nothing)
        End Using

        ' The rows are read after the Using block has closed the connection; the returned
        ' DataTable still holds them in memory.
        With tb
            For i = 0 To .Rows.Count - 1
                iID = CInt(.Rows(i).Item("ID")) Mod 1000
                s = .Rows(i).Item(FTYP_TEXT)
                Select Case .Rows(i).Item("RESSTYPE").ToString.ToUpper
                    Case "TBL"
                        ReDim Preserve TBLTexts(iID)
                        TBLTexts(iID) = s
                    Case "DB"
                        ReDim Preserve DBTexts(iID)
                        DBTexts(iID) = s
                    Case "SQL"
                        ReDim Preserve SQLTexts(iID)
                        SQLTexts(iID) = s
                    Case "ERR"
                        ReDim Preserve ERRTexts(iID)
                        ERRTexts(iID) = s
                    Case "HLP"
                        ReDim Preserve HLPTexts(iID)
                        HLPTexts(iID) = s
                    Case "MSG"
                        ReDim Preserve MSGTexts(iID)
                        MSGTexts(iID) = s
                    Case "FLD"
                        ReDim Preserve FLDTexts(iID)
                        FLDTexts(iID) = s
                    Case "CON"
                        ReDim Preserve CONTexts(iID)
                        CONTexts(iID) = s
                    Case "IDS"
                        ReDim Preserve IDTexts(iID)
                        IDTexts(iID) = s
                    Case "AES"
                        ReDim Preserve AESTexts(iID)
                        AESTexts(iID) = s
                End Select
            Next i
        End With
    End Function


    ''' <summary>
    ''' Loads the texts that Const_Load reads from the databases (rows ID, TEXT, RESSTYPE of TEXTE and
    ''' KONFIGURATION) from the file const.xml in Path. False when the file is missing.
    ''' </summary>
    Public Function Const_LoadXML(ByVal Path As String) As Boolean
        ' CString turns a Nothing path into "", so the file is then looked for relative to the
        ' current directory.
        Dim FileName As String = System.IO.Path.Combine(CString(Path), "const.xml")
        If Not File_Exists(FileName) Then Return False
        Dim ds As New DataSet
        ds.ReadXml(FileName)
        ' Every table in the file goes through the same switch, so PATH rows and text rows can
        ' share one table or sit in several. The same ReDim Preserve ordering rule as in
        ' Const_Load applies.
        For Each tb As DataTable In ds.Tables
            For Each r As DataRow In tb.Rows
                Dim iID As Integer = CInt(r("ID")) Mod 1000
                Dim s As String = CStr(r(FTYP_TEXT))
                Select Case r("RESSTYPE").ToString.ToUpper
                    Case "PATH" : ReDim Preserve PATH_Configs(iID) : PATH_Configs(iID) = s
                    Case "TBL" : ReDim Preserve TBLTexts(iID) : TBLTexts(iID) = s
                    Case "DB" : ReDim Preserve DBTexts(iID) : DBTexts(iID) = s
                    Case "SQL" : ReDim Preserve SQLTexts(iID) : SQLTexts(iID) = s
                    Case "ERR" : ReDim Preserve ERRTexts(iID) : ERRTexts(iID) = s
                    Case "HLP" : ReDim Preserve HLPTexts(iID) : HLPTexts(iID) = s
                    Case "MSG" : ReDim Preserve MSGTexts(iID) : MSGTexts(iID) = s
                    Case "FLD" : ReDim Preserve FLDTexts(iID) : FLDTexts(iID) = s
                    Case "CON" : ReDim Preserve CONTexts(iID) : CONTexts(iID) = s
                    Case "IDS" : ReDim Preserve IDTexts(iID) : IDTexts(iID) = s
                    Case "AES" : ReDim Preserve AESTexts(iID) : AESTexts(iID) = s
                End Select
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the whole file as a byte array, or Nothing when File_Exists is False. An empty file
    ''' gives an array of length 0, because ReDim Ret(-1) creates no elements.
    ''' </summary>
    Public Function File_GetStream(ByVal Path As String) As Byte()

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Stream aus Datei lesen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim fstr As FileStream
        Dim Ret() As Byte

        ' This covers an empty path as well as a missing file, because File_Exists returns False
        ' for both.
        If Not File_Exists(Path) Then
            Return Nothing
        End If

        '-- Filestream erzeugen
        fstr = New FileStream(Path, FileMode.Open, FileAccess.Read)

        '-- Ausgabearray dimensionieren
        ReDim Ret(CInt(fstr.Length - 1))

        '-- Datei komplett in den Ausgabestream übernehmen
        fstr.Read(Ret, 0, CInt(fstr.Length))


        '-- Dateistream schliessen
        fstr.Close()


        Return Ret

    End Function


    ''' <summary>
    ''' Deletes every listed path that exists. A failure on one file is caught and ignored, and the
    ''' loop moves on to the next path.
    ''' </summary>
    Public Sub File_DeleteList(ByVal Pathes As List(Of String))

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Dateienliste löschen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim i As Integer
        Dim ExtracteInfo As IO.FileInfo
        Dim ex As Exception

        For i = 0 To Pathes.Count - 1
            If File_Exists(Pathes(i)) Then
                Try
                    ExtracteInfo = New System.IO.FileInfo(Pathes(i))
                    ExtracteInfo.Delete()
                Catch ex
                End Try
            End If
        Next i

    End Sub


    ''' <summary>
    ''' Returns a path that does not yet exist. A free path comes back unchanged. For a taken path
    ''' the code tries BaseName_1, BaseName_2 and so on, keeping the extension: if report.pdf and
    ''' report_1.pdf both exist, the result is report_2.pdf in the same directory.
    ''' </summary>
    Public Function File_Rename(ByVal FilePath) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: RenameFunktion
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim fiExisting As FileInfo
        Dim DestDir As String
        Dim BaseName As String
        Dim LaufIndex As Integer
        Dim NewPath As String

        ' Get a FileInfo object for this file.
        fiExisting = New System.IO.FileInfo(CString(FilePath))

        If Not fiExisting.Exists Then
            ' Die Datei, die umbenannt werden soll ist einzigartig
            ' und stellt daher kein Risiko dar.
            Return CString(FilePath)
        Else

            ' Das Ausgabeverzeichnis und den Dateinamen ohne Erweiterung aufnehmen.
            DestDir = fiExisting.DirectoryName
            ' The base name is the file name minus its last extension: "a.tar.gz" gives "a.tar".
            BaseName = fiExisting.Name.Substring(0, fiExisting.Name.Length - fiExisting.Extension.Length)

            ' Variable, um das Ergebnis zu testen
            NewPath = ""

            ' Laufen lassen und die Datei testen, die den kleinsten, nicht
            ' existierenden Index benutzten.
            LaufIndex = 0

                ' The counter starts at 1 and stops at the first index whose path File_Exists
                ' reports missing. Nothing is created, so another writer could take the name
                ' before the caller uses it.
                Do
                    LaufIndex += 1
                    NewPath = Path.Combine(DestDir, BaseName & "_" & LaufIndex.ToString()) & fiExisting.Extension
                Loop While (File_Exists(NewPath))

                Return NewPath

        End If

    End Function


    ''' <summary>
    ''' Copies only when the source exists; otherwise the method does nothing and raises no error.
    ''' The target goes through File_Rename, so an existing file at PathNach is left alone and the
    ''' copy gets a numbered name instead.
    ''' </summary>
    Public Sub File_Copy(ByVal PathVon As String, ByVal PathNach As String)

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Datei kopieren
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim fi As FileInfo

        If File_Exists(PathVon) Then
            fi = New FileInfo(PathVon)
            fi.CopyTo(File_Rename(PathNach))
        End If

    End Sub


    Public Sub File_Delete(ByVal Path As String)

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Datei löschen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim fi As FileInfo

        If File_Exists(Path) Then
            fi = New FileInfo(Path)
            fi.Delete()
        End If

    End Sub


    ''' <summary>
    ''' Nothing, "" and all-blank paths return False before FileInfo is built. CString maps Nothing
    ''' to "" so that Trim can run on it.
    ''' </summary>
    Public Function File_Exists(ByVal Path As String) As Boolean

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Gibt es die Datei ?
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim fi As FileInfo

        '-- Leerer Path keine Datei.
        If CString(Path).Trim = "" Then
            Return False
        End If

        fi = New FileInfo(Path)

        Return fi.Exists

    End Function


    ''' <summary>
    ''' Same base-name rule as in File_Rename: only the last extension is removed.
    ''' </summary>
    Public Function File_BaseName(ByVal f As FileInfo) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Basis-Dateiname zurückgeben
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Return f.Name.Substring(0, f.Name.Length - f.Extension.Length)

    End Function


    ''' <summary>
    ''' Reads the source file into memory and passes it, with destPath, to File_Upload on the web
    ''' service proxy from COMDB.ws_Get, which the Using block disposes. On success the method
    ''' returns the service's string. On any exception it returns the exception message instead, so
    ''' both results arrive as plain strings.
    ''' </summary>
    Public Function File_Upload(ByVal sourcePath As String, ByVal destPath As String) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Datei an den Web-Server senden.
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim dat() As Byte
        Dim lstr As Long

        Try

            '-- Herstellen einer Verbindung zu den Web-Services.
            Using ws As wsGetData = COMDB.ws_Get

                Dim fi As New IO.FileInfo(sourcePath)
                Dim s As IO.FileStream = fi.OpenRead

                '-- Holen der Dateigröße.
                lstr = s.Length

                '-- Dimensionieren des Arrays.
                ReDim dat(CInt(lstr) - 1)

                '-- Stream einlesen.
                s.Read(dat, 0, CInt(lstr))
                s.Close()

                '-- Datei an Server weiterleiten.
                Return ws.File_Upload(destPath, dat)

            End Using


        Catch ex As Exception
            Return ex.Message
        End Try


    End Function


    ''' <summary>
    ''' Returns the distinct values of s, followed by those values of t not already present, keeping
    ''' first-seen order. For example, {"a","b","a"} and {"b","c"} give {"a","b","c"}. List.Contains
    ''' uses default string equality, so "A" and "a" stay separate. A Nothing array throws when its
    ''' Length is read.
    ''' </summary>
    Public Function StringArray_Union(ByVal s() As String, ByVal t() As String) As String()

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Vereinigungsmenge berechnen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim p As New List(Of String)
        Dim i As Integer

        For i = 0 To s.Length - 1
            If Not p.Contains(s(i)) Then
                p.Add(s(i))
            End If
        Next

        For i = 0 To t.Length - 1
            If Not p.Contains(t(i)) Then
                p.Add(t(i))
            End If
        Next

        Return p.ToArray

    End Function


    ''' <summary>
    ''' Removes duplicates from each input, then keeps the values of s that also occur in t, in s's
    ''' order. For example, {"b","a","b"} and {"a","b"} give {"b","a"}.
    ''' </summary>
    Public Function StringArray_Intersection(ByVal s() As String, ByVal t() As String) As String()

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Schnittmenge berechnen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim p As New List(Of String)
        Dim p1 As New List(Of String)
        Dim p2 As New List(Of String)
        Dim i As Integer
        Dim sVal As String

        For i = 0 To s.Length - 1
            If Not p1.Contains(s(i)) Then
                p1.Add(s(i))
            End If
        Next i

        For i = 0 To t.Length - 1
            If Not p2.Contains(t(i)) Then
                p2.Add(t(i))
            End If
        Next

        For Each sVal In p1
            If p2.Contains(sVal) Then
                p.Add(sVal)
            End If
        Next

        Return p.ToArray

    End Function


    ''' <summary>
    ''' Splits the ID into a type (thousands part) and an index (last three digits), then returns
    ''' that entry of the matching text array. For example, 4012 gives ERRTexts(12) and 8003 gives
    ''' PATH_Configs(3). Unknown types and negative indexes return "". The index must lie within the
    ''' array the loader sized.
    ''' </summary>
    Public Function W(ByVal WertID As Long) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Session-Variable
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim s As String = ""
        Dim Typ As Long
        Dim index As Integer


        ' The two table IDs are checked first because 100000001 \ 1000 would otherwise give type
        ' 100000 and fall through to Case Else.
        If WertID = 100000001 Then
            Return "TEXTE"
        End If


        If WertID = 100000003 Then
            Return "KONFIGURATION"
        End If


        Typ = WertID \ 1000
        index = WertID Mod 1000

        If index < 0 Then Return s


        Select Case Typ
            Case 0 ' DB
                s = DBTexts(index)
            Case 1 ' TB
                s = TBLTexts(index)
            Case 4 ' ERR
                s = ERRTexts(index)
            Case 2 ' FLD 
                s = FLDTexts(index)
            Case 5 ' HLP
                s = HLPTexts(index)
            Case 6 ' MSG
                s = MSGTexts(index)
            Case 3 ' SQL 
                s = SQLTexts(index)
            Case 7 ' CON 
                s = CONTexts(index)
            Case 8 ' PATHS 
                s = PATH_Configs(index)
            Case 9 ' IDTexts 
                s = IDTexts(index)
            Case Else
                Return s
        End Select


        W = s

    End Function


    ''' <summary>
    ''' Reverse of W: searches the array for type Typ and returns Typ * 1000 + index of the first
    ''' entry whose text matches t case-insensitively, or -1. For example, if SQLTexts(5) is
    ''' "Select" and t is "SELECT", the result is 3005. Type 8 (paths) has no case here.
    ''' </summary>
    Public Function Const_GetID(ByVal Typ As Integer, ByVal t As String) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: ID zu Text ermitteln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim a() As String = Nothing
        Dim i As Integer


        '-- Referenz-Array eruieren..
        Select Case Typ
            Case 0 ' DB
                a = DBTexts
            Case 1 ' TB
                a = TBLTexts
            Case 4 ' ERR
                a = ERRTexts
            Case 2 ' FLD 
                a = FLDTexts
            Case 5 ' HLP
                a = HLPTexts
            Case 6 ' MSG
                a = MSGTexts
            Case 3 ' SQL 
                a = SQLTexts
            Case 7 ' CON 
                a = CONTexts
            Case 9 ' ItenIDs 
                a = IDTexts
        End Select


        '-- Referenz-Array durchsuchen..
        For i = 0 To a.GetUpperBound(0)
            ' Empty slots left by ReDim Preserve hold Nothing, so they are skipped before ToUpper
            ' is called.
            If a(i) IsNot Nothing AndAlso t.ToUpper = a(i).ToUpper Then
                Return Typ * 1000 + i
            End If
        Next


        Return -1

    End Function


    ''' <summary>
    ''' Any value that CLng cannot convert, including Nothing-free failures such as the string
    ''' "abc", gives 0 instead of an exception. CLng rounds halves to even, so 2.5 gives 2.
    ''' </summary>
    Public Function CLong(ByVal s As Object) As Long

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Null Handler
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Try
            Return CLng(s)
        Catch ex As Exception
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Nothing and DBNull give "". A byte array becomes its decimal values joined by commas, so {1,
    ''' 2, 255} gives "1,2,255". Other arrays are joined the same way, with each element converted
    ''' recursively, so nested arrays are flattened into one comma list. Any other value is
    ''' converted with CType, which throws for types that have no string conversion.
    ''' </summary>
    Public Function CString(ByVal s As Object) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Null Handler
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim i As Integer
        Dim b() As Byte
        Dim sb, st As String
        Dim a As Array


        If s Is Nothing Then Return ""

        If s Is DBNull.Value Then
            Return ""

        ElseIf TypeOf s Is Byte() Then

            '-- Tramsformation in Komma-Separierten Byte-Strom
            sb = ""
            b = CType(s, Byte())
            For i = 0 To b.Length - 1
                If i <> 0 Then sb &= ","
                sb &= CString(b(i))
            Next i


            Return sb

        ElseIf TypeOf s Is Array Then

            '-- Tramsformation Array in Komma-Separierten Strom
            st = ""
            a = CType(s, Array)
            For i = 0 To a.Length - 1
                If i <> 0 Then st &= ","
                st &= CString(a(i))
            Next i


            Return st


        Else
            Return CType(s, String)
        End If

    End Function


    ''' <summary>
    ''' Nothing and DBNull give False. Any other value goes through CType, which throws for text
    ''' that is not a Boolean.
    ''' </summary>
    Public Function CBoolean(ByVal s As Object) As Boolean

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Null Handler
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        If s Is Nothing Then Return False

        If s Is DBNull.Value Then
            Return False
        Else
            Return CType(s, Boolean)
        End If
    End Function


    ''' <summary>
    ''' Nothing, DBNull and anything IsNumeric rejects give 0, so CType only ever sees numeric
    ''' input.
    ''' </summary>
    Public Function CDouble(ByVal s As Object) As Double

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Numerischen Wert zurückgeben
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        If s Is Nothing Then Return 0
        If s Is DBNull.Value Then
            Return 0
        Else
            If Not IsNumeric(s) Then
                Return 0
            End If

            Return CType(s, Double)
        End If
    End Function


    ''' <summary>
    ''' Same guards as CDouble. CType to Integer rounds halves to even, so "2.5" gives 2 and "3.5"
    ''' gives 4.
    ''' </summary>
    Public Function CInteger(ByVal s As Object) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Integerwert zurückgeben
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        If s Is Nothing Then Return 0
        If s Is DBNull.Value Then
            Return 0
        Else
            If Not IsNumeric(s) Then
                Return 0
            End If

            Return CType(s, Integer)
        End If
    End Function


    ''' <summary>
    ''' Left-pads the hexadecimal digits with zeros up to Len and never truncates. For example,
    ''' CHex(10, 4) gives "000A" and CHex(300, 2) gives "12C".
    ''' </summary>
    Public Function CHex(ByVal w As Integer, ByVal Len As Integer) As String
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Hexwert mit führenden Nullen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim s As String
        Dim i As Integer

        s = Hex(w)
        For i = s.Length + 1 To Len
            s = "0" & s
        Next i

        Return s

    End Function


    Public Function RGBToHex(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As String
        ' Each channel is written as two hex digits, so (255, 128, 0) gives "#FF8000". A channel
        ' above 255 adds extra digits.
        RGBToHex = "#" & CHex(R, 2) & CHex(G, 2) & CHex(B, 2)
    End Function


    ''' <summary>
    ''' Builds a string from the current date and FANr and returns it in lowercase hex. The day,
    ''' taken Mod 4 plus 1, picks the order of the four parts. For example, day 13 gives 13 Mod 4 +
    ''' 1 = 2 and the sequence "1302", so the parts are joined as month, FANr, year, day, behind a
    ''' leading "2". The result depends on the date of the call.
    ''' </summary>
    Public Function Password_Make(ByVal FANr As String) As String
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Abgabe..: Passwort generieren
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim ZE(3) As String
        Dim iDummy As Integer
        Dim sFolge As String


        ZE(0) = Now.Year.ToString("0000")
        ZE(1) = Now.Month.ToString(ZOLLSTATUS_EMPFANGEN)
        ZE(2) = Now.Day.ToString(ZOLLSTATUS_EMPFANGEN)
        ZE(3) = FANr


        ' iDummy is always between 1 and 4 here, and it is also written as the first character of
        ' the result.
        iDummy = CInteger(ZE(2)) Mod 4 + 1

        sFolge = "0123"

        Select Case iDummy

            Case 1
                sFolge = "1230"

            Case 2
                sFolge = "1302"

            Case 3
                sFolge = "3210"

            Case 4
                sFolge = "0132"

            Case 5
                sFolge = "3012"

        End Select


        Password_Make = iDummy.ToString


        For iDummy = 0 To 3
            ' Each digit of sFolge selects one of ZE(0) to ZE(3).
            Password_Make &= ZE(CInteger(sFolge.Chars(iDummy).ToString))
        Next


        ' The assembled string is passed to Hex as an Object, so it goes through numeric
        ' conversion before the hex digits are produced.
        Password_Make = Hex(Password_Make).ToLower

    End Function


    ''' <summary>
    ''' Returns True when no entry matches all three of name, size and FontSchnitt, and also when
    ''' FontList is Nothing. The loop stops at the first full match, which sets bNonExisting to True
    ''' and so makes the result False.
    ''' </summary>
    Public Function Font_IsNew(ByVal FontList() As Type_FontListItem, ByVal FontName As String, ByVal FontSize As Integer, ByVal FontSchnitt As Byte) As Boolean

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Gibtes den Font schon in der Liste ?
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim bNonExisting As Boolean
        Dim iDummy As Integer


        bNonExisting = False

        If Not FontList Is Nothing Then

            For iDummy = 0 To FontList.GetUpperBound(0)
                With FontList(iDummy)
                    bNonExisting = (.FontName = FontName _
                                   And .FontSize = FontSize _
                                   And .FontSchnitt = FontSchnitt)
                End With
                If bNonExisting Then Exit For
            Next iDummy

        End If

        Font_IsNew = Not bNonExisting

    End Function


    ''' <summary>
    ''' Checks a date written as day.month.year (two- or four-digit year), optionally followed by
    ''' one space and a time of the form hh:mm or hh:mm:ss. On success, dNew receives the normalized
    ''' text and d receives its parts. On failure, dNew keeps s and d stays Nothing.
    ''' </summary>
    Public Function DateTime_Ok(ByVal s As String, ByVal Typ As String, ByRef dNew As String, ByRef d() As String) As Boolean

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Datum / Zeit prüfen und normalisieren
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim ts() As String
        Dim ds(), TimeS() As String
        Dim b As Boolean


        ' A string with more than one space yields three or more parts. The time check is then
        ' skipped and only ts(0) is parsed as the date.
        ts = s.Split(New Char() {" "c}) ' Datum und Zeit


        '-- Zeit zerlegen und Differenzieren..
        TimeS = Nothing
        ds = Nothing
        d = Nothing

        '-- Normalisierung.
        dNew = s


        '-- Datum und Uhrzeit ?
        If ts.Length = 2 Then

            '-- Datum
            If Typ = FTYP_DATE Then

                '-- Zeit!
                Return False

            End If

            '-- Zeitteil..
            TimeS = ts(1).Split(New Char() {":"c})
            If TimeS.Length < 2 Then Return False
            ' Hours and minutes must have exactly two characters, so "9:05" fails where "09:05"
            ' passes.
            If TimeS(0).Length <> 2 Or TimeS(1).Length <> 2 Then Return False

        End If


        '-- Datum zerlegen und Differenzieren..
        ds = ts(0).Split(New Char() {"."c})
        If ds.Length <> 3 Then Return False
        If ds(2).Length <> 2 And ds(2).Length <> 4 Then Return False


        '-- Typkonvertierung
        b = IsDate(s)
        If b Then

            '-- Normalisierung.
            If ds(2).Length = 2 Then ds(2) = "20" & ds(2)
            dNew = ds(0) & "." & ds(1) & "." & ds(2)
            If ts.Length = 2 Then
                dNew &= " " & TimeS(0) & ":" & TimeS(1)
                If TimeS.Length = 3 Then dNew &= ":" & TimeS(2)
            End If

            '-- Feldvariable füllen.
            ReDim d(5)
            d(0) = ds(0)
            d(1) = ds(1)
            d(2) = ds(2)
            If Typ = FTYP_DATETIME Then

                '-- Zeit !!
                If TimeS Is Nothing Then
                    d(3) = ""
                    d(4) = ""
                    d(5) = ""
                Else

                    '-- Minuten.
                    d(3) = TimeS(0)
                    d(4) = TimeS(1)
                    If TimeS.Length = 3 Then
                        d(5) = TimeS(2)
                    Else
                        d(5) = ""
                    End If

                End If

            End If
        End If


        Return b

    End Function


    ''' <summary>
    ''' Joins year, month, day, hour and minute with underscores. Seconds and milliseconds are
    ''' appended to the minutes without a separator. All parts except the year use the
    ''' ZOLLSTATUS_EMPFANGEN format.
    ''' </summary>
    Public Function DateTime_ToString(ByVal dt As DateTime) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Formatierung
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Return Format(dt.Year, "0000") & _
             "_" & Format(dt.Month, ZOLLSTATUS_EMPFANGEN) & _
             "_" & Format(dt.Day, ZOLLSTATUS_EMPFANGEN) & _
             "_" & Format(dt.Hour, ZOLLSTATUS_EMPFANGEN) & _
             "_" & Format(dt.Minute, ZOLLSTATUS_EMPFANGEN) & _
             Format(dt.Second, ZOLLSTATUS_EMPFANGEN) & _
             Format(dt.Millisecond, ZOLLSTATUS_EMPFANGEN)

    End Function


    ''' <summary>
    ''' Produces day.month.year with a four-digit year. Day and month use the ZOLLSTATUS_EMPFANGEN
    ''' format.
    ''' </summary>
    Public Function Date_ToString(ByVal dt As DateTime) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Formatierung
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Return Format(dt.Day, ZOLLSTATUS_EMPFANGEN) & _
               "." & Format(dt.Month, ZOLLSTATUS_EMPFANGEN) & _
               "." & Format(dt.Year, "0000")

    End Function


    ''' <summary>
    ''' The text goes through String_Filter with a blank before IsNumeric checks it. Ok reports
    ''' whether a number was found; a failure returns 0 with Ok set to False.
    ''' </summary>
    Public Function Field_ToDouble(ByVal s As String, ByRef Ok As Boolean) As Double

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: In Double umwandeln.
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        s = String_Filter(s, " ")
        If IsNumeric(s) Then
            Field_ToDouble = CType(s, Double)
            Ok = True
            Return Field_ToDouble
        Else
            Ok = False
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Rounds halves upward. The value is scaled by 10 once per place, floored with Int, raised by
    ''' 1 when the dropped fraction is at least 0.5, then scaled back. For example, 1.25 with one
    ''' place gives 12.5, then 12, then 13, then 1.3. For a negative value, Int floors, so -1.25
    ''' gives -1.2.
    ''' </summary>
    Public Function Double_Round(ByVal Wert As Double, ByVal Stellen As Integer) As Double

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Runden
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim s As String
        Dim i As Integer
        Dim Obergrenze As Double


        s = New String("0", Stellen)

        Double_Round = CDouble(Wert)
        For i = 1 To Stellen
            Double_Round *= 10
        Next i

        '-- Obergrenze exakt sichern..
        Obergrenze = Double_Round


        Double_Round = Int(Double_Round)
        ' Obergrenze keeps the scaled value from before flooring, so the difference is exactly the
        ' fraction that Int removed.
        If Obergrenze - Double_Round >= 0.5 Then
            Double_Round += 1
        End If

        For i = 1 To Stellen
            Double_Round /= 10
        Next i

    End Function


    ''' <summary>
    ''' Uses the same half-up rounding as Double_Round, then formats the result with exactly Stellen
    ''' decimals, or with FORMAT_INTEGER when Stellen is 0. For example, 1234.5678 with two places
    ''' gives 123456.78, rounded to 123457, which becomes "1234.57". The decimal separator follows
    ''' the current culture.
    ''' </summary>
    Public Function Double_FormatString(ByVal Wert As Double, ByVal Stellen As Integer) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Formatieren
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim s As String
        Dim i As Integer
        Dim f, Obergrenze As Double


        s = New String("0", Stellen)

        f = CDouble(Wert)
        For i = 1 To Stellen
            f *= 10
        Next i

        '-- Obergrenze exakt sichern..
        Obergrenze = f

        f = Int(f)
        If Obergrenze - f >= 0.5 Then
            f += 1
        End If

        For i = 1 To Stellen
            f /= 10
        Next i


        If Stellen = 0 Then
            Return Format(f, FORMAT_INTEGER)
        Else
            Return Format(f, "###0." & s)
        End If

    End Function


    ''' <summary>
    ''' Splits at the last "/" only when the part after it is numeric or exactly one character long.
    ''' In that case FldNameB keeps the slash: "Price/2" gives "Price" and "/2". Otherwise the whole
    ''' name stays in FldNameA: "Kunde/Name" gives "Kunde/Name" and "", and so does "abc/".
    ''' </summary>
    Public Sub FieldName_Split(ByVal FldName As String, ByRef FldNameA As String, ByRef FldNameB As String)

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Feldnamen aufspalten
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim i As Integer
        Dim Sepfound As Boolean = False


        If Not FldName.Contains("/") Then
            FldNameA = FldName
            FldNameB = ""
            Exit Sub
        End If

        ' The backward scan always stops, because the Contains check has already guaranteed that a
        ' slash exists.
        i = FldName.Length
        Do
            i -= 1
            Sepfound = (FldName.Chars(i) = "/")
        Loop Until Sepfound

        FldNameB = FldName.Substring(i + 1)

        If IsNumeric(FldNameB) Or (FldNameB.Length = 1) Then
            FldNameA = FldName.Substring(0, i)
            FldNameB = FldName.Substring(i)
        Else
            FldNameA = FldName
            FldNameB = ""
        End If

    End Sub


    ''' <summary>
    ''' Only DataRow values are handled; any other object gives "". The values are joined with
    ''' CString. A separator is added only once the result is non-empty, so leading empty values
    ''' vanish, while later ones still leave their separator. For example, with ";" the values
    ''' DBNull, "x", "", "y" give "x;;y".
    ''' </summary>
    Public Function Object_ToString(ByVal Obj As Object, ByVal SepStr As String) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: String (und Objekt durch Separator getrennt)
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim iDummy As Integer
        Dim Row As DataRow
        Object_ToString = ""

        If TypeOf (Obj) Is DataRow Then

            Row = DirectCast(Obj, DataRow)

            For iDummy = 0 To Row.ItemArray.Length - 1
                If Object_ToString <> "" Then Object_ToString &= SepStr
                Object_ToString &= CString(Row.ItemArray(iDummy))
            Next iDummy
        End If

    End Function


    ''' <summary>
    ''' Appends a new entry with Count 1 and returns True only when FontName is not blank and
    ''' Font_IsNew finds no entry with the same name, size and FontSchnitt. A duplicate leaves the
    ''' list, including its Count, unchanged and returns False. A Nothing list is created with one
    ''' element.
    ''' </summary>
    Public Function Font_ListAdd(ByRef FontList() As Type_FontListItem, ByVal FontName As String, ByVal FontSize As Integer, ByVal FontSchnitt As Byte) As Boolean

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Aktuellen Font hinzufügen
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim i, ne As Integer


        '-- Font nicht gesetzt.
        If FontName.Trim = "" Then
            Return False
        End If


        '-- Wenn der Font bereits existiert, dann abgehen
        If Font_IsNew(FontList, FontName, FontSize, FontSchnitt) Then

            '-- Elementanzahl eruieren..
            If FontList Is Nothing Then
                ne = 0
            Else
                ne = FontList.GetUpperBound(0) + 1
            End If

            '-- Inkrementierung um eines..
            ReDim Preserve FontList(ne)
            i = ne

            '-- Füllung
            With FontList(i)
                .FontName = FontName
                .FontSize = FontSize
                .FontSchnitt = FontSchnitt
                .Count = 1
            End With

            Return True

        End If


        Return False

    End Function


    ''' <summary>
    ''' Assumes a fixed 100 pixels per inch: 100 pixels give 25.4 mm. Only the pixel value affects
    ''' the result.
    ''' </summary>
    Public Function PixelsToMillimeterX(ByVal pixels As Single, ByRef g As Graphics) As Single

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        PixelsToMillimeterX = CSng(pixels * 25.4 / 100)

    End Function


    Public Function PixelsToMillimeterY(ByVal pixels As Single, ByRef g As Graphics) As Single

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        PixelsToMillimeterY = CSng(pixels * 25.4 / 100)

    End Function


    ''' <summary>
    ''' Uses 1440 twips per inch, so 25.4 mm gives 1440. The Double result is converted to Long
    ''' implicitly, which rounds halves to even.
    ''' </summary>
    Public Function mmToTwips(ByVal mm As Single) As Long

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        mmToTwips = (mm * 14400 / 254)

    End Function


    Public Function mmToTwipsStr(ByVal mm As Single) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        mmToTwipsStr = CLng(mm * 14400 / 254).ToString

    End Function


    ''' <summary>
    ''' Same formula as mmToTwipsStr, but the input is text parsed with CDbl, so the current
    ''' culture's decimal separator applies.
    ''' </summary>
    Public Function mmToTwipsStr2(ByVal mm As String) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim d As Double


        d = CDbl(mm)
        d *= 14400
        d /= 254

        Return CLng(d).ToString

    End Function


    ''' <summary>
    ''' Assumes 100 pixels per inch at Zoom 1: 25.4 mm gives 100 pixels, and 200 at Zoom 2. CInt
    ''' rounds to the nearest integer.
    ''' </summary>
    Public Function mmToPixX(ByVal mm As Single, ByRef g As Graphics, ByVal Zoom As Single) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        mmToPixX = CInt(mm * 100 * Zoom / 25.4F)       ' Year 2004 Fehler 100 => 96

    End Function


    Public Function mmToPixY(ByVal mm As Single, ByRef g As Graphics, ByVal Zoom As Single) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        mmToPixY = CInt(mm * 100 * Zoom / 25.4F)       ' Year 2004 Fehler 100 => 96

    End Function


    ''' <summary>
    ''' Einheit is matched case-insensitively. "MM" converts through mmToPixX, and "PX" only scales
    ''' by Zoom. Any other unit leaves the function without a Return, so it yields the Integer
    ''' default 0.
    ''' </summary>
    Public Function wToPixX(ByVal mm As Single, ByRef g As Graphics, ByVal Zoom As Single, ByVal Einheit As String) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Select Case Einheit.ToUpper
            Case "MM"
                Return mmToPixX(mm, g, Zoom)
            Case "PX"
                Return CInt(mm * Zoom)
        End Select

    End Function


    ''' <summary>
    ''' Same unit handling as wToPixX, but millimetres go through mmToPixY.
    ''' </summary>
    Public Function wToPixY(ByVal mm As Single, ByRef g As Graphics, ByVal Zoom As Single, ByVal Einheit As String) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Select Case Einheit.ToUpper
            Case "MM"
                Return mmToPixY(mm, g, Zoom)
            Case "PX"
                Return CInt(mm * Zoom)
        End Select

    End Function


    Public Function mmToPoints(ByVal mm As Single) As Single

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Umwandeln
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        mmToPoints = CLng(mm / 25.4 * 72)

    End Function


    ''' <summary>
    ''' Replaces each "@" in s, in order, with the next entry of v. For example, "File @ in @" with
    ''' {"a", "b"} gives "File a in b". When the count of "@" differs from the length of v, s is
    ''' returned unchanged.
    ''' </summary>
    Public Function Msg_AddValues(ByVal s As String, ByVal v() As String) As String

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Msg gem. Vorlage erzeugen.
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim iAt As Integer
        Dim iVal As Integer
        Dim ss As String


        ss = ""

        '-- Zählen, wie viele At's im String vorhanden sind.
        For iVal = 0 To s.Length - 1
            If s.Substring(iVal, 1) = "@" Then iAt += 1
        Next iVal


        '-- Sind die Anzahl der At's ident mit den zu trennenden Anhängen.
        If iAt <> v.GetUpperBound(0) + 1 Then
            Return s
        End If


        iAt = 0
        For iVal = 0 To s.Length - 1

            '-- At's durch Text ersetzen, alles andere gleich zurücksetzen.
            If s.Substring(iVal, 1) = "@" Then
                ss &= v(iAt)
                iAt += 1
            Else
                ss &= s.Substring(iVal, 1)
            End If

        Next iVal


        '-- Zurückgeben..
        Return ss

    End Function


    ''' <summary>
    ''' Each character of sep acts as its own separator, unlike ExtractItems, which matches the
    ''' whole string. For example, "a,,b" with "," counts 3 because the empty middle item is
    ''' included. An empty s returns 0, not 1.
    ''' </summary>
    Public Function ItemCount(ByVal s As String, ByVal sep As String) As Integer

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Anzahl der Elemente ermitteln.
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim ca() As Char
        Dim a() As String


        If s = "" Then Return 0

        ca = sep.ToCharArray
        a = s.Split(ca)

        Return a.GetUpperBound(0) + 1

    End Function


    ''' <summary>
    ''' Cuts s at each occurrence of the whole sep string and always returns at least one element:
    ''' "" gives {""}, and "a;b;" with ";" gives {"a", "b", ""}. With toTrim set, each part is
    ''' trimmed.
    ''' </summary>
    Public Function ExtractItems(ByVal s As String, ByVal sep As String, ByVal toTrim As Boolean) As String()

        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−
        ' Aufgabe..: Array aus String aufbauen.
        '−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−−

        Dim iSep As Integer
        Dim iCount As Integer
        Dim ret() As String = Nothing
        Dim Part As String = ""

        iCount = 0
        Do

            ' s is shortened after each cut, so every IndexOf search starts just past the previous
            ' separator.
            iSep = s.IndexOf(sep)
            If iSep >= 0 Then
                Part = s.Substring(0, iSep)
                s = s.Substring(iSep + sep.Length)
            Else
                Part = s

            End If


            If toTrim Then Part = Part.Trim

            iCount += 1
            ReDim Preserve ret(iCount - 1)
            ret(iCount - 1) = Part

        Loop Until iSep < 0


        '-- Rückgabe.
        Return ret


    End Function


End Module
