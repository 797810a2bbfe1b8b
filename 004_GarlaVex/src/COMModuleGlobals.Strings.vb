' Supplies shared helpers for number formats, DataTable and DataSet handling, string splitting,
' comparing and padding, and unit rounding. The field-list overload of DataTable_Select turns its
' lists into a filter and a sort string and hands them to the string overload, which does the
' copying and the Distinct check. String_Equal uses String_Filter as its last step. SplitEx
' depends on TrimEx and SubstringBetween. String_SetSperrChar and String_DeleteSperrChar undo each
' other when given the same Sp. Format_Get maps integer handles onto the FORMAT_ constants and a
' few single-letter specifiers.
Imports System.Text.RegularExpressions
Imports System.IO
Partial Public Module COMModuleGlobals
#Region "Konstanten"

    ''' <summary>
    ''' The plain variants print no group separator, while the _T variants add "#,##0" grouping. The
    ''' digit after DOUBLE fixes how many decimals are shown. Format_Get hands these out for handles
    ''' 1 to 14 in the order they are declared here.
    ''' </summary>
    Public Const FORMAT_INTEGER As String = "###0"
    Public Const FORMAT_INTEGER_T As String = "#,##0"
    Public Const FORMAT_DOUBLE_1 As String = "###0.0"
    Public Const FORMAT_DOUBLE_T1 As String = "#,##0.0"
    Public Const FORMAT_DOUBLE_2 As String = "###0.00"
    Public Const FORMAT_DOUBLE_T2 As String = "#,##0.00"
    Public Const FORMAT_DOUBLE_3 As String = "###0.000"
    Public Const FORMAT_DOUBLE_T3 As String = "#,##0.000"
    Public Const FORMAT_DOUBLE_4 As String = "###0.0000"
    Public Const FORMAT_DOUBLE_T4 As String = "#,##0.0000"
    Public Const FORMAT_DOUBLE_5 As String = "###0.00000"
    Public Const FORMAT_DOUBLE_T5 As String = "#,##0.00000"
    Public Const FORMAT_DOUBLE_6 As String = "###0.000000"
    Public Const FORMAT_DOUBLE_T6 As String = "#,##0.000000"

    ''' <summary>
    ''' These are option bits for String_Equal, so callers OR them with the trim and case bits 1, 2,
    ''' 4 and 8.
    ''' </summary>
    Public Const EQUAL_MAXLEN As Int32 = 16 '0x10
    Public Const EQUAL_PARTSTRING As Int32 = 32 '0x20

    ''' <summary>
    ''' FldVal_GetValue compares this against the upper-cased Typ, so a Typ of "text" in any casing
    ''' also gets its value quoted.
    ''' </summary>
    Public Const FTYP_TEXT As String = "TEXT"

#End Region


#Region "DataTable"

    ''' <summary>
    ''' Filtern und Sortieren einer DataTable
    ''' und liefert eine neue DataTable in der nur die Auswahl aufgenommen ist
    ''' </summary>
    ''' <param name="dt">Eingangs-DatenTable</param>
    ''' <param name="flselect">Liste mit Spalten, die in die Ergebnistable aufzunehmen sind, wenn null, dann alle Spalten werden aufgenommen</param>
    ''' <param name="Filter">Bedingung</param>
    ''' <param name="Order">Sortierung, Feldliste durch Komma getrennt</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function DataTable_Select(ByVal dt As DataTable, ByRef flselect() As Type_FldVal, ByVal Filter As String, ByVal Order As String, Optional ByVal Distinct As Boolean = False) As DataTable
        Dim resdt As DataTable
        Dim iSpal, Idx As Int32
        Dim dtRows() As DataRow
        Dim fldName As String
        Dim newRow, oldRow As DataRow

        Dim ResultMatch As Boolean
        Const Proc As String = "DataTable_Select"

        ' If Filter or Order cannot be parsed, the catch returns the input table object itself,
        ' unfiltered, and not a new table.
        Try
            dtRows = dt.Select(Filter, Order)
        Catch ex As Exception
            Return dt
        End Try

        resdt = New DataTable
        ' With no field list, Clone copies the full schema without rows. Otherwise only the listed
        ' names that exist in dt become columns, in list order, and unknown names are dropped
        ' silently.
        If flselect Is Nothing Then
            resdt = dt.Clone
        Else
            For iSpal = 0 To flselect.Length - 1
                fldName = flselect(iSpal).Name
                If dt.Columns.Contains(fldName) Then
                    resdt.Columns.Add(fldName)
                    ' DataType is set right after Add, while the column is still empty, because
                    ' DataType can no longer be changed once the column holds data.
                    resdt.Columns(fldName).DataType = dt.Columns(fldName).DataType
                End If
            Next iSpal
        End If

        ' Each selected row is copied value by value into a new row of resdt, so the result never
        ' shares DataRow objects with dt.
        For Idx = 0 To dtRows.Length - 1
            newRow = resdt.NewRow
            If flselect Is Nothing Then
                For iSpal = 0 To dt.Columns.Count - 1
                    newRow(dt.Columns(iSpal).ColumnName) = dtRows(Idx).Item(dt.Columns(iSpal).ColumnName)
                Next
            Else
                For iSpal = 0 To flselect.Length - 1
                    If resdt.Columns.Contains(flselect(iSpal).Name) Then newRow(flselect(iSpal).Name) = dtRows(Idx).Item(flselect(iSpal).Name)
                Next
            End If
            ResultMatch = True
            ' Distinct only compares the new row with the last row already kept, and adds it only
            ' when DataRow_Compare reports DTCOMP.CONTENTCHANGED. Only neighbouring duplicates are
            ' removed this way: an order A, A, B, A gives A, B, A. The other overload therefore
            ' sorts by every selected column first.
            If Distinct Then
                If resdt Is Nothing Then
                    ResultMatch = True
                Else
                    If resdt.Rows.Count = 0 Then
                        ResultMatch = True
                    Else
                        oldRow = resdt.Rows(resdt.Rows.Count - 1)
                        ResultMatch = DataRow_Compare(Nothing, oldRow, newRow, False) = DTCOMP.CONTENTCHANGED
                    End If
                End If

            End If

            If ResultMatch Then resdt.Rows.Add(newRow)

        Next Idx
        DataTable_Select = resdt
    End Function

    ''' <summary>
    ''' Builds the filter and sort expressions from field lists and then delegates to the string
    ''' overload, so both overloads share one copying and Distinct path.
    ''' </summary>
    Public Function DataTable_Select(ByVal dt As DataTable, Optional ByRef flselect() As Type_FldVal = Nothing, Optional ByRef flwhere() As Type_FldVal = Nothing, Optional ByRef florder() As Type_FldVal = Nothing, Optional ByVal Distinct As Boolean = False) As DataTable
        Dim dbConn As Type_Conn
        Dim WHERECLAUSE, oderstr As String
        dbConn = Nothing
        dbConn.DBType = -1

        ' A Nothing table is returned as Nothing before any SQL helper is called.
        If dt Is Nothing Then Return dt
        ' Distinct only compares each new row with the last row kept, so every selected column
        ' becomes a sort key here to place identical rows next to each other.
        If Distinct AndAlso florder Is Nothing Then
            If flselect IsNot Nothing Then
                For Idx1 As Int32 = 0 To flselect.Length - 1
                    ' Only names that exist in dt go into the sort list, because an unknown sort
                    ' column would make dt.Select throw, and the string overload would then return
                    ' dt unfiltered.
                    If dt.Columns.Contains(flselect(Idx1).Name) Then Call TypeFldVal_Set(florder, flselect(Idx1).Name)
                Next
            Else
                For Idx1 As Int32 = 0 To dt.Columns.Count - 1
                    Call TypeFldVal_Set(florder, dt.Columns(Idx1).ColumnName)
                Next
            End If
        End If
        ' Both strings go straight into DataTable.Select, so whatever these builders produce must
        ' be valid DataColumn expression syntax.
        WHERECLAUSE = SQL_MakeWhereClause(dbConn, Nothing, flwhere, CStr(False))
        oderstr = SQL_MakeFieldList(dbConn, Nothing, florder)
        DataTable_Select = DataTable_Select(dt, flselect, WHERECLAUSE, oderstr, Distinct)
    End Function

    ''' <summary>
    ''' Extrahiert Spalte als ArrayList
    ''' </summary>
    ''' <param name="dt">DatenTable</param>
    ''' <param name="FieldID">Name oder Index Feld</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataTable_ColumnToArrayList(ByVal dt As DataTable, ByVal FieldID As Object) As System.Collections.ArrayList
        ' Returns Nothing when dt is Nothing or has no rows, when a numeric FieldID is beyond the
        ' last column, or when the name is not a column. Otherwise every cell of the column is
        ' converted by CString.
        Dim FieldName As String
        DataTable_ColumnToArrayList = Nothing
        If dt Is Nothing Then Return Nothing
        If dt.Rows.Count = 0 Then Return Nothing
        ' IsNumeric also accepts numeric text, so a FieldID of "2" selects the third column and
        ' not a column named "2".
        If IsNumeric(FieldID) Then
            Dim ColIdx As Int32 = CInt(FieldID)
            If ColIdx > dt.Columns.Count - 1 Then Exit Function
            FieldName = dt.Columns(ColIdx).ColumnName
        Else
            FieldName = CStr(FieldID)
        End If
        If Not dt.Columns.Contains(FieldName) Then Exit Function

        Dim newList As New ArrayList
        For Rowidx As Int32 = 0 To dt.Rows.Count - 1
            newList.Add(CString(dt.Rows(Rowidx).Item(FieldName)))
        Next
        DataTable_ColumnToArrayList = newList
    End Function

#End Region
#Region "Extract String and Split etc."

    ''' <summary>
    ''' Joins the values with SepStr. The separator is only written once the result is non-empty, so
    ''' {"", "a", "b"} with "," gives "a,b", while {"a", "", "b"} gives "a,,b".
    ''' </summary>
    Public Function String_FromField(ByVal Values() As Object, ByVal SepStr As String) As String
        String_FromField = ""
        If Values Is Nothing Then Exit Function
        For iSpal As Int32 = 0 To Values.Length - 1
            If String_FromField <> "" Then String_FromField += SepStr
            String_FromField += CString(Values(iSpal))
        Next
    End Function

    ''' <summary>
    ''' Splits s at sepChar and treats text between two termChar characters as one field, even if it
    ''' contains sepChar.
    ''' </summary>
    Public Function String_Split(ByVal s As String, ByVal sepChar As String, ByVal termChar As String) As String()
        Dim lsp, i, k, j As Int32
        Dim al As New Generic.List(Of String)
        Dim Items As String
        Dim rest As String = ""
        lsp = 0
        For i = 0 To s.Length - 1
            If s(i) = termChar Then lsp += 1
        Next
        ' An odd number of termChar characters means an unclosed quote, and the function then
        ' returns Nothing instead of an array.
        If lsp Mod 2 <> 0 Then Return Nothing

        Items = ""
        ' Trace for a,"b,c",d with sep "," and term '"': at j=2 the quote is found, k=3 and
        ' Items="b,c". Then j becomes 7, and Next moves it to 8. This skips the closing quote and
        ' the separator after it, and the result is {"a","b,c","d"}.
        For j = 0 To s.Length - 1
            If s(j) = sepChar Then
                al.Add(Items)
                Items = ""
                Continue For
            End If
            If s(j) <> termChar Then
                Items += System.Char.ToString(s(j))
                Continue For
            End If

            rest = s.Substring(j + 1)
            k = rest.IndexOf(termChar)
            Items = s.Substring(j + 1, k)
            j = j + k + 2
            al.Add(Items)
            Items = ""
        Next j
        ' A trailing empty field is not added, so "a,b," gives {"a","b"}, while "a,,b" keeps its
        ' middle empty field.
        If Items <> "" Then al.Add(Items)
        Return al.ToArray
    End Function

    ''' <summary>
    ''' Die Listen sind in der Reihenfolge wenn jeder Wert in 
    ''' der einen Liste vorkommt 
    ''' </summary>
    ''' <param name="al1">1.Liste</param>
    ''' <param name="al2">2.Liste</param>
    ''' <returns>TRUE/FLASE</returns>
    ''' <remarks></remarks>
    Public Function ArrayList_Equal(ByVal al1 As ArrayList, ByVal al2 As ArrayList) As Boolean
        ' Two Nothing lists count as equal, and exactly one Nothing makes the lists unequal.
        ' Elements are then compared position by position, so order matters.
        If al1 Is Nothing And al2 Is Nothing Then Return True
        If al1 Is Nothing Then Return False
        If al2 Is Nothing Then Return False
        If al1.Count <> al2.Count Then Return False

        ArrayList_Equal = True
        For Idx As Int32 = 0 To al1.Count - 1
            ' Comparing ToString results makes the Int32 1 equal to the string "1".
            ArrayList_Equal = ArrayList_Equal And al1(Idx).ToString = al2(Idx).ToString
            If Not ArrayList_Equal Then Exit For
        Next Idx
    End Function

#End Region


#Region "Pfad"
    ''' <summary>
    ''' Adds a backslash only when DirName lacks one, so "dir" and "dir\" with "a.txt" both give
    ''' "dir\a.txt".
    ''' </summary>
    Public Function Path_MakeFullName(ByVal DirName As String, ByVal FileName As String) As String
        If DirName.EndsWith("\") = False Then
            Path_MakeFullName = DirName & "\" & FileName
        Else
            Path_MakeFullName = DirName & FileName
        End If
    End Function

#End Region


    ''' <summary>
    ''' Strips square brackets and can upper-case the name, so "[Name]" with Upper gives "NAME".
    ''' </summary>
    Public Function FieldName_Normal(ByVal FieldName As String, ByVal Upper As Boolean) As String
        FieldName_Normal = FieldName.Replace("[", "")
        If Upper Then FieldName_Normal = FieldName_Normal.ToUpper
        FieldName_Normal = FieldName_Normal.Replace("]", "")
    End Function

    ''' <summary>
    ''' Looks up a field case-insensitively and without brackets, and returns "" when no entry
    ''' matches. Only the searched name is trimmed, not the names in the list.
    ''' </summary>
    Public Function FldVal_GetValue(ByVal FieldName As String, ByVal fl() As Type_FldVal) As String
        Dim Idx As Integer
        Dim flName, tmpStr As String
        FldVal_GetValue = ""
        '-----------> Bereinigen
        FieldName = COMModuleGlobals.FieldName_Normal(FieldName, True)
        FieldName = Trim(FieldName)
        ' The loop does not stop at a match, so when names repeat, the last matching entry decides
        ' the result.
        For Idx = 0 To fl.GetUpperBound(0)
            flName = fl(Idx).Name
            flName = flName.Replace("[", "")
            flName = flName.Replace("]", "").ToUpper

            If flName = FieldName Then
                tmpStr = fl(Idx).Value.ToString
                ' A TEXT entry has its value wrapped in single quotes exactly as stored, so the
                ' value abc gives 'abc'.
                If fl(Idx).Typ.ToUpper = FTYP_TEXT Then
                    tmpStr = "'" & tmpStr & "'"
                End If
                FldVal_GetValue = tmpStr
            End If
        Next Idx
    End Function

    ''' <summary>
    ''' Vergleicht zwei Strings, manipulieren durch Optionen
    ''' </summary>
    ''' <param name="Name1">String 1</param>
    ''' <param name="Name2">String 2</param>
    ''' <param name="FilterChar">Zeichen die vorhanden sein müssen</param>
    ''' <param name="Options">Optionsbits</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_Equal(ByVal Name1 As String, ByVal Name2 As String, _
                                 ByVal FilterChar As String, ByVal Options As Integer) As Boolean

        'folgende Optionen
        '    1 = mit TrimStart 
        '    2 = mit TrimEnd 
        '    4 = mit UCase
        '    8 = mit Trim 
        '    16= maxlen = Minlen
        '    32= maxlen = name2len
        '    1+4 = TrimLeft+Ucase
        Dim maxLen As Int32

        ' Steps run in a fixed order: trim bits, then upper-casing, then the part-string cut, then
        ' the common-length cut, and the filter last. The cuts therefore count characters that the
        ' filter later removes.
        If (Options And 8) = 8 Then
            Name1 = Name1.Trim
            Name2 = Name2.Trim
        End If
        If (Options And 1) = 1 Then
            Name1 = Name1.TrimStart
            Name2 = Name2.TrimStart
        End If
        If (Options And 2) = 2 Then
            Name1 = Name1.TrimEnd
            Name2 = Name2.TrimEnd
        End If
        If (Options And 4) = 4 Then
            Name1 = Name1.ToUpper
            Name2 = Name2.ToUpper
            ' FilterChar is upper-cased as well, so its characters still match the upper-cased
            ' names.
            FilterChar = FilterChar.ToUpper
        End If
        ' Option 32 tests whether Name1 starts with Name2: "ABCDE" and "ABC" are both cut to 3
        ' characters and compare equal, while "AB" against "ABC" returns False at once.
        If (Options And EQUAL_PARTSTRING) = EQUAL_PARTSTRING Then
            If Name2.Length > Name1.Length Then
                Return False
            End If

            maxLen = Name2.Length
            Name1 = Name1.Substring(0, maxLen)
            Name2 = Name2.Substring(0, maxLen)
        End If

        ' Option 16 compares only the shorter length. An empty string on either side returns
        ' False, even when both are empty.
        If (Options And EQUAL_MAXLEN) = EQUAL_MAXLEN Then
            maxLen = Name1.Length
            If Name2.Length < maxLen Then
                maxLen = Name2.Length
            End If
            If maxLen = 0 Then Return False
            Name1 = Name1.Substring(0, maxLen)
            Name2 = Name2.Substring(0, maxLen)
        End If

        ' String_Filter removes the listed characters from both names, so "A-B" and "AB" with
        ' FilterChar "-" compare equal.
        If FilterChar <> "" Then
            Name1 = COMModuleGlobals.String_Filter(Name1, FilterChar)
            Name2 = COMModuleGlobals.String_Filter(Name2, FilterChar)
        End If
        Return (Name1 = Name2)
    End Function

#Region "String_..."
    ''' <summary>
    ''' baut einen String in dem hinter jedem Zeichen n Sperrzeichen sind
    ''' </summary>
    ''' <param name="s">String</param>
    ''' <param name="chr">einzufügende-Zeichen</param>
    ''' <param name="Sp">Sperrzeichen</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_SetSperrChar(ByVal s As String, ByVal chr As Char, _
                                        ByVal Sp As Int32) As String
        ' Inserts Sp copies of chr between neighbouring characters within each line, so "abc" with
        ' '.' and 1 gives "a.b.c". Lines are split on NewLine by ExtractItems and joined again
        ' with NewLine.
        Dim es1, es2, s2, res As String
        ' A blank string or Sp of 0 returns s unchanged without splitting lines.
        If s.TrimEnd = "" Or Sp = 0 Then Return s
        res = ""
        es2 = New String(chr, Sp)
        Dim sLines() As String = ExtractItems(s, ControlChars.NewLine, False)
        For iz As Int32 = 0 To sLines.Length - 1
            s2 = ""
            For i As Int32 = 0 To sLines(iz).Length - 1
                es1 = sLines(iz).Substring(i, 1)
                If i > 0 Then es1 = es2 & es1
                s2 &= es1
            Next i
            If res <> "" Then res &= ControlChars.NewLine
            res &= s2
        Next
        String_SetSperrChar = res
    End Function
    ''' <summary>
    ''' wertet aus, ob im String zwischen den Zeichen n Sperrzeichen sind und liefert
    ''' den String ohne diese
    ''' </summary>
    ''' <param name="s">Eingabestring</param>
    ''' <param name="sp">Sperrzeichenanzahl</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_DeleteSperrChar(ByVal s As String, ByVal Sp As Int32) As String
        ' Keeps only the characters at positions 0, Sp+1, 2(Sp+1) and so on of each line, so
        ' "a.b.c" with 1 gives "abc". What the dropped characters are is never checked.
        Dim es1, es2 As String
        If s.TrimEnd = "" Or Sp = 0 Then Return s
        es1 = ""
        Dim sLines() As String = ExtractItems(s, ControlChars.NewLine, False)
        For iz As Int32 = 0 To sLines.Length - 1
            es2 = ""
            For i As Int32 = 0 To sLines(iz).Length - 1
                If i Mod (Sp + 1) = 0 Then
                    es2 &= sLines(iz).Substring(i, 1)
                End If
            Next
            If es1 <> "" Then es1 &= ControlChars.NewLine
            es1 &= es2
        Next
        String_DeleteSperrChar = es1
    End Function

    ''' <summary>
    ''' ausgehend vom Substringingen
    '''</summary>
    ''' <param name="s">zu ändernder String</param>
    ''' <param name="FindStr">Substring der gesucht wird</param>
    ''' <param name="ReplaceStr">einzuschiebender String</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_Replace(ByVal s As String, ByVal FindStr As String, _
                                   ByVal ReplaceStr As String) As String
        Dim pos As Int32
        Dim ready As Boolean
        ' Each pass searches from the start of the already changed string and rebuilds it around
        ' the first hit, and the loop ends once IndexOf finds nothing.
        If s.Contains(FindStr) = False Then Return s
        ready = False
        Do
            pos = s.IndexOf(FindStr)
            ready = pos < 0
            If Not ready Then
                s = s.Substring(0, pos) & ReplaceStr & _
                    s.Substring(pos + FindStr.Length, _
                                s.Length - pos - FindStr.Length)
            End If
        Loop Until ready = True
        String_Replace = s
    End Function

    ''' <summary>
    ''' Liefert die Anzahl der Buchstaben
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_CountLetters(ByVal s As String) As Int32
        ' Counts only the characters in the Case list: ASCII letters, the German umlauts and ß.
        ' Digits, spaces and punctuation are not counted.
        Dim res As Int32 = 0
        Dim c As String

        For i = 0 To s.Length - 1
            c = CString(s(i))
            Select Case c
                Case "a" To "z", "A" To "Z", "Ü", "ü", "Ä", "ä", "Ö", "ö", "ß"
                    res += 1
            End Select
        Next
        String_CountLetters = res
    End Function

    ''' <summary>
    ''' liefert den String aus Buchstaben
    ''' </summary>
    ''' <param name="s">Eingabestring</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_FilterOnlyLetters(ByVal s As String, ByVal Ucase As Boolean) As String
        ' Also keeps space, hyphen, apostrophe and comma, so "Anne-Marie 2." gives "Anne-Marie "
        ' with the trailing space. Upper-casing happens after filtering.
        Dim res As String = ""
        Dim c As String
        For i = 0 To s.Length - 1
            c = CString(s(i))
            Select Case c
                Case "a" To "z", "A" To "Z", "Ü", "ü", "Ä", "ä", "Ö", "ö", "ß", " ", "-", "'", ","
                    res &= c
            End Select
        Next
        If Ucase Then res = res.ToUpper
        Return res
    End Function
    ''' <summary>
    ''' Writes every character found in CharStr twice, so "it's" with "'" gives "it''s".
    ''' </summary>
    Public Function String_DoubleChars(ByVal s As String, ByVal CharStr As String) As String
        Dim res As String
        Dim c As String
        res = ""
        For i = 0 To s.Length - 1
            c = s.Substring(i, 1)
            res &= c
            If CharStr.Contains(c) Then res &= c
        Next
        String_DoubleChars = res
    End Function

    ''' <summary>
    ''' Removes every character of s that occurs in FltChr, because InStr returns 0 when the
    ''' character is absent. An empty FltChr keeps everything, so "12-34" with "-" gives "1234".
    ''' </summary>
    Public Function String_Filter(ByVal s As String, ByVal FltChr As String) As String
        Dim res As String
        Dim c As String
        res = ""
        For i As Int32 = 0 To s.Length - 1
            c = s.Substring(i, 1)
            If InStr(FltChr, c) <= 0 Then res &= c
        Next
        String_Filter = res
    End Function

    ''' <summary>
    ''' füllt einen String auf die gewünschte Länge mit dem vorgesehenden Füllzeichen
    ''' </summary>
    ''' <param name="s">Eingabestring</param>
    ''' <param name="c">Füllzeichen</param>
    ''' <param name="Length">Gesammtlänge</param>
    ''' <param name="Mode">Füllmodus=1 rechts, =2 links</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_Fill(ByVal s As String, ByVal c As Char, _
                                ByVal Length As Int32, Optional ByVal Mode As Int32 = 0) As String
        ' Input longer than Length is cut to its first Length characters. Mode 1 pads on the
        ' right, and any other Mode, including the default 0, pads on the left, so "7" with '0'
        ' and 3 gives "007".
        Dim sr, fs As String
        sr = ""
        If s.Length > Length Then Return s.Substring(0, Length)
        sr = s
        fs = New String(c, Length - sr.Length)
        If Mode = 1 Then
            sr &= fs
        Else
            sr = fs & sr
        End If
        String_Fill = sr
    End Function
#End Region
#Region "Format_..."

    ''' <summary>
    ''' liefert den Formatstring
    ''' </summary>
    ''' <param name="Hdl">das Handle des Formates</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Format_Get(ByVal Hdl As Int32) As String
        ' Handle 0 and any handle outside 0 to 22 give "". Handles 15 to 22 are .NET standard
        ' single-letter format specifiers, whose meaning depends on the type of the value being
        ' formatted.
        Format_Get = ""
        Select Case Hdl
            Case 0 : Format_Get = ""
            Case 1 : Format_Get = FORMAT_INTEGER
            Case 2 : Format_Get = FORMAT_INTEGER_T
            Case 3 : Format_Get = FORMAT_DOUBLE_1
            Case 4 : Format_Get = FORMAT_DOUBLE_T1
            Case 5 : Format_Get = FORMAT_DOUBLE_2
            Case 6 : Format_Get = FORMAT_DOUBLE_T2
            Case 7 : Format_Get = FORMAT_DOUBLE_3
            Case 8 : Format_Get = FORMAT_DOUBLE_T3
            Case 9 : Format_Get = FORMAT_DOUBLE_4
            Case 10 : Format_Get = FORMAT_DOUBLE_T4
            Case 11 : Format_Get = FORMAT_DOUBLE_5
            Case 12 : Format_Get = FORMAT_DOUBLE_T5
            Case 13 : Format_Get = FORMAT_DOUBLE_6
            Case 14 : Format_Get = FORMAT_DOUBLE_T6
            Case 15 : Format_Get = "d"
            Case 16 : Format_Get = "D"
            Case 17 : Format_Get = "g"
            Case 18 : Format_Get = "G"
            Case 19 : Format_Get = "f"
            Case 20 : Format_Get = "F"
            Case 21 : Format_Get = "t"
            Case 22 : Format_Get = "T"
        End Select
    End Function

    ''' <summary>
    ''' liefert die Formatnummer
    ''' </summary>
    ''' <param name="Fmt">der Formatstring</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Format_GetHandle(ByVal Fmt As String) As Int32
        ' The handle is item 0 of Fmt split at "|", converted by CInteger, so it matches the
        ' numbering used by Format_Get.
        Return CInteger(ExtractItem(0, Fmt, "|", True))
    End Function

    Public Function Format_GetFieldAttr(ByVal FmtString As String, ByVal FldAttr As Int32, ByVal MaxWert As Int32) As Int32
        ' A blank format string gives 0. Otherwise the item FldAttr of the ";"-separated list is
        ' converted to Int32 and capped at MaxWert, so an item of 40 with MaxWert 30 gives 30.
        If FmtString.Trim = "" Then Return 0
        Return Math.Min(MaxWert, CType(ExtractItem(FldAttr, FmtString, ";", True), Int32))
    End Function


#End Region

    ''' <summary>
    ''' prüft die Ziffern eines Strings auf Type-Long
    ''' </summary>
    ''' <param name="val">zu prüfender String</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsLong(ByVal val As Object) As Boolean
        Dim s As String
        Dim l As Int64

        ' Accepts only the digits 0 to 9, so a sign, spaces or a decimal point all give False.
        s = CString(val)
        If String.IsNullOrEmpty(s) Then Return False
        For i As Int32 = 0 To s.Length - 1
            If s(i) > "9" Or s(i) < "0" Then Return False
        Next

        ' "0" is accepted directly. Any other string must parse into Int64 and be non-zero, so
        ' "00" and values above Int64.MaxValue give False.
        If s = "0" Then Return True
        If Not Int64.TryParse(s, l) Then Return False
        Return l <> 0
    End Function

#Region "Einheiten"

    ''' <summary>
    ''' liefert die gewünschte Längeneinheit
    ''' </summary>
    ''' <param name="Einh">zu liefernde Einheit: 0=cm</param>
    ''' <param name="Wert">Eingangswert (Längeneinheiten)</param>
    ''' <param name="Stellen">Nachkommastellen</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function mm(ByVal Einh As Int32, ByVal Wert As Double, ByVal Stellen As Int32) As Double
        Dim i As Int32
        Dim x As Double
        ' Only Einh 0 is handled. Any other Einh leaves x at 0, so the result is 0.
        Select Case Einh

            Case 0
                x = Wert * 254 / 14400 '* cm

        End Select
        ' Rounds to Stellen decimals by shifting left, rounding and shifting back. Wert 1440 gives
        ' 25.4, which becomes 25 with Stellen 0 and stays 25.4 with Stellen 1. Math.Round rounds
        ' halves to the even neighbour, and a negative Stellen rounds to whole numbers.
        For i = 1 To Stellen 'alles bis Stellen -1 hoch
            x = x * 10
        Next
        x = Math.Round(x)
        For i = 1 To Stellen 'wieder bis Stellen -1 runter
            x = x / 10
        Next
        mm = x
    End Function

#End Region

    ''' <summary>
    ''' Removes whole repeated occurrences of trim from both ends, so "--a--" with "-" gives "a".
    ''' </summary>
    Public Function TrimEx(ByVal s As String, ByVal trim As String) As String
        TrimEx = s
        Do While TrimEx.StartsWith(trim)
            TrimEx = TrimEx.Substring(trim.Length)
        Loop

        Do While TrimEx.EndsWith(trim)
            TrimEx = TrimEx.Substring(0, TrimEx.Length - trim.Length)
        Loop

    End Function


    ''' <summary>
    ''' Splits s at every literal occurrence of sep after stripping sep from both ends, so ",a,,b,"
    ''' with "," gives {"a", "", "b"}.
    ''' </summary>
    Public Function SplitEx(ByVal s As String, ByVal sep As String) As String()
        Dim c As Integer
        Dim r As String()
        Dim m As System.Text.RegularExpressions.MatchCollection
        Dim i As Integer
        SplitEx = Nothing
        r = Nothing
        '-----> entferne führende und nachfolgende sep
        s = TrimEx(s, sep)
        '-----> "Blöde Regex"
        Dim Reg As New Regex(Regex.Escape(sep))

        m = Reg.Matches(s)
        ' ReDim r(m.Count) creates m.Count+1 slots, one more than there are separators, for the
        ' final part.
        ReDim r(m.Count)
        i = 0
        For c = 0 To m.Count - 1
            ' Each part runs from the end of the previous match to the character before this one.
            ' For two adjacent separators i passes j, and SubstringBetween returns "" for that
            ' part.
            r(c) = SubstringBetween(s, i, (m.Item(c).Index - 1), True)
            i = m.Item(c).Index + m.Item(c).Length
        Next c
        ' The final slot takes the rest after the last match. When s is empty after trimming, this
        ' gives a single "" element.
        r(r.GetUpperBound(0)) = SubstringBetween(s, i, s.Length - 1, True)
        SplitEx = r
    End Function


    Public Function SubstringBetween(ByVal s As String, ByVal i As Integer, _
                                     ByVal j As Integer, ByVal incl As Boolean) As String
        'liefert den Substring von i bis j (inklusive i und j wenn incl=true;
        '                                  exklusive i und j wenn incl=false)
        If (i >= 0) And (i <= j) And (j < s.Length) Then
            If incl Then
                Return s.Substring(i, j - i + 1)
            Else
                Return s.Substring(i + 1, Math.Max(j - i - 1, 0))
            End If
        Else : Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' A Nothing table and a table without rows are both treated as empty.
    ''' </summary>
    Public Function DataTable_IsEmpty(ByVal dt As DataTable) As Boolean
        If dt Is Nothing Then Return True
        If dt.Rows.Count = 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' übernimmt die DataTable in ein DataSet
    ''' </summary>
    ''' <param name="ds">Das Dataset</param>
    ''' <param name="str">Quelle</param>
    ''' <param name="Mode">XmlReadMode (Commom:InferSchema)</param>
    ''' <returns>Ergebnis True/False</returns>
    ''' <remarks></remarks>
    Public Function DataSet_FromXmlString(ByRef ds As DataSet, ByVal str As String, _
                                          ByVal Mode As System.Data.XmlReadMode) As Boolean

        Dim strReader As StringReader
        Try
            ' Because ds is ByRef, a caller passing Nothing gets a new, empty DataSet back, even
            ' when the function returns False.
            If ds Is Nothing Then ds = New DataSet
            If CString(str) = "" Then Return False
            ' Strings shorter than 10 characters are rejected before any parsing.
            If str.Length < 10 Then Return False
            strReader = New StringReader(str)
            ' Clear runs before ReadXml, so if reading fails afterwards, the data ds held before
            ' is already gone.
            ds.Clear()
            Dim settings As New System.Xml.XmlReaderSettings
            ' Prohibit makes any DOCTYPE raise an exception, which the catch turns into False.
            ' With no XmlResolver, external resources are not fetched.
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            ds.ReadXml(System.Xml.XmlReader.Create(strReader, settings), Mode)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' xml is set to "" first, so it stays empty whenever the function returns False, including for
    ''' exceptions thrown by WriteXml.
    ''' </summary>
    Public Function DataSet_ToXmlString(ByVal ds As DataSet, ByVal Mode As System.Data.XmlWriteMode, ByRef xml As String) As Boolean
        xml = ""
        Try
            If ds Is Nothing Then Return False
            Dim strWriter As New StringWriter
            ds.WriteXml(strWriter, Mode)
            xml = strWriter.ToString
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Concatenates every cell of every table with trailing spaces trimmed and no separator, so
    ''' cells "ab","c" and "a","bc" give the same text.
    ''' </summary>
    Public Function DataSet_ToString(ByVal ds As DataSet) As String
        If ds Is Nothing Then Return ""
        Dim result As String = ""
        For Tabelle As Int32 = 0 To ds.Tables.Count - 1
            For Row As Int32 = 0 To ds.Tables(Tabelle).Rows.Count - 1
                For col As Int32 = 0 To ds.Tables(Tabelle).Columns.Count - 1
                    result &= CString(ds.Tables(Tabelle).Rows(Row).Item(col)).TrimEnd
                Next col
            Next Row
        Next Tabelle
        Return result
    End Function

    ''' <summary>
    ''' Unlike the ByRef overload, exceptions from WriteXml are not caught here and reach the
    ''' caller.
    ''' </summary>
    Public Function DataSet_ToXmlString(ByVal ds As DataSet, ByVal Mode As System.Data.XmlWriteMode) As String
        Dim strWriter As StringWriter
        If ds Is Nothing Then Return ""
        strWriter = New StringWriter
        ds.WriteXml(strWriter, Mode)
        Return strWriter.ToString
    End Function

    ''' <summary>
    ''' vergleich 2 Tables feldweise hinsichtlich struktur und Inhalt
    ''' </summary>
    ''' <param name="StructureIdx">Liste mit Indizees die Strukturelle Veränderung betreffen oder null</param>
    ''' <param name="dt1">DT1</param>
    ''' <param name="dt2">dT2</param>
    ''' <param name="StartColIdx">Startfeldindex im Datensatz (bei Spiegelung auch 1 sonst 0)</param>
    ''' <param name="AusserSpalten">Liste von Spalten welche nicht verglichen sind - kann NOTHING sein</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataTable_Compare(ByVal StructureIdx As ArrayList, ByVal dt1 As DataTable, _
                                      ByVal dt2 As DataTable, ByVal StartColIdx As Int32, _
                                      ByVal AusserSpalten() As String) As DTCOMP
        ' Nothing on either side, or different row or column counts, counts as a structural
        ' change. Column names and types are never compared.
        Dim changeCount As Int32 = 0
        '-----> Strukturen bleibt immer gleich
        If dt1 Is Nothing Then Return DTCOMP.STRUCTURECHANGED
        If dt2 Is Nothing Then Return DTCOMP.STRUCTURECHANGED
        If dt1.Rows.Count <> dt2.Rows.Count Then Return DTCOMP.STRUCTURECHANGED
        If dt1.Columns.Count <> dt2.Columns.Count Then Return DTCOMP.STRUCTURECHANGED
        For i As Int32 = 0 To dt1.Rows.Count - 1
            ' Cells are compared by position as ToString text, so equal rows in a different order
            ' count as changed. Columns before StartColIdx and columns named in AusserSpalten,
            ' matched exactly, are skipped.
            For j As Int32 = StartColIdx To dt1.Columns.Count - 1
                Dim found As Boolean = False
                If AusserSpalten Is Nothing Then
                    found = True
                Else
                    found = Array.IndexOf(AusserSpalten, dt1.Columns(j).ColumnName) < 0
                End If

                If found Then
                    If dt1.Rows(i)(j).ToString <> dt2.Rows(i)(j).ToString Then
                        changeCount += 1
                        If StructureIdx IsNot Nothing Then
                            ' ArrayList.Contains uses Equals, so StructureIdx entries must be
                            ' Int32 to match j. A difference in such a column ends the comparison
                            ' at once.
                            If StructureIdx.Contains(j) Then Return DTCOMP.STRUCTURECHANGED
                        End If
                    End If

                End If
            Next
        Next i
        ' Differences only in columns outside StructureIdx give CONTENTCHANGED, and no differences
        ' give EQUAL.
        If changeCount = 0 Then Return DTCOMP.EQUAL
        Return DTCOMP.CONTENTCHANGED
    End Function


End Module
