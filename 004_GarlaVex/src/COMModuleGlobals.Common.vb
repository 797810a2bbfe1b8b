' Shared helpers for building a DataGridView from a layout row and the form's field list,
' filtering drawable objects by page and counter, classifying field types, manipulating STATUS bit
' flags, scoring fuzzy string matches, and storing options records as XML. The scoring path runs
' String_Distances to String_Distance to String_DistanceNorm, which picks between the two
' Levenshtein variants. Options_Write serializes its options object with Convert_StructureToText,
' and Objects_Equal compares two objects through the same serialization. Each options routine
' opens its own connection per call. The options routines also share filter values taken from
' glb_Par.RecMarkDefault and glb_Par.User, so those globals must be set before the calls.
Option Strict Off
Option Explicit On
Partial Public Module COMModuleGlobals

#Region "3.1 PARAMETER"
#Region "3.1.1 Konstanten"
    'Feldtypen IDs
#End Region

#Region "3.1.2 Struktur"

    '***********************************************************************************
    'Programm-Parameter
    '***********************************************************************************

#End Region
#End Region


#Region "3.2 COMMON - Standard Funktionen"
    ''' <summary>
    ''' Builds an unbound-column grid for the layout row r. The bounds come from X1/Y1/Länge/Höhe,
    ''' converted with the form's zoom and unit. The fonts come from f.Fonts, and the columns come
    ''' from every List_Fields row whose GridVerweis names this grid. TblName is returned
    ''' upper-cased to the caller. For SEARCH and ERROR tables no columns are defined at all, so the
    ''' grid comes back with zero columns and AutoGenerateColumns off.
    ''' </summary>
    Public Function dgv_Load(ByVal g As Graphics, ByVal f As COMFormProps, ByVal r As DataRow, ByRef TblName As String) As DataGridView
        Dim FeldName As String
        Dim MaxPos As Integer
        Dim FldVal() As Type_FldVal
        Dim Pos As Integer
        Dim Len As Integer
        Dim Breite As Integer
        Dim FontNr As Long
        Dim FldLen() As String
        Dim TypeStr As String
        Dim FldTyp As String
        Dim dgv As DataGridView
        Dim Hoehe As Integer
        Dim Top As Integer

        Dim ColDef As Type_FieldAttr
        Dim h As Single


        '10.02.2006
        Dim dgvc_Text As DataGridViewTextBoxColumn
        Dim dgvcc_Bool As DataGridViewCheckBoxColumn
        Dim dgvc_ID As DataGridViewColumn

        Dim FontItem As Object

        '====================================================================================================
        '1. INITIALISIERUNG

        FeldName = r.Item(FNam_ID)
        ' The header font falls back to the standard font like the cell font below.
        FontNr = CInteger(r.Item("SchriftartHeader"))
        If Not f.Fonts.ContainsKey(FontNr) Then FontNr = DefaultFontHandle    'Standardfont
        ' Upper-casing here makes the SEARCH/ERROR check below case-insensitive.
        TblName = CString(r.Item(FNam_Tabellenname)).ToUpper

        FontItem = f.Fonts.Item(FontNr)
        Dim Font_H As COMFormProps.Type_Font = CType(FontItem, COMFormProps.Type_Font)

        '-----------------------------------------------------------------------------------------------
        '2. SCHRIFT
        FontNr = CInteger(r.Item("Schriftart"))
        ' A cell font handle missing from f.Fonts falls back to the standard handle, so the
        ' f.Fonts.Item lookup below finds an entry as long as DefaultFontHandle is present in
        ' f.Fonts.
        If Not f.Fonts.ContainsKey(FontNr) Then FontNr = DefaultFontHandle    'Standardfont

        FontItem = f.Fonts.Item(FontNr)


        Dim Font As COMFormProps.Type_Font = CType(FontItem, COMFormProps.Type_Font)

        '====================================================================================================

        With r
            '-----------------------------------------------------------------------------------------------
            '4. POSITION / GROESSE DEFINIEREN
            Pos = wToPixX(CSng(.Item("X1")), g, f.Zoom, f.Einheit)
            ' The top edge is raised by 2 pixels after conversion.
            Top = wToPixY(CSng(.Item("Y1")), g, f.Zoom, f.Einheit) - 2 'kleiner Abstand von der Überschrift
            Len = wToPixX(CSng(.Item("Länge")), g, f.Zoom, f.Einheit)
            Hoehe = wToPixY(CSng(.Item("Höhe")), g, f.Zoom, f.Einheit)
        End With
        '-----------------------------------------------------------------------------------------------
        '5. ERSTELLEN
        dgv = New DataGridView
        ' Bounds are applied now because Pos and Len are reused as loop variables further down;
        ' their original pixel values are no longer needed after this call.
        dgv.SetBounds(Pos, Top, Len, Hoehe)

        dgv.Tag = r
        dgv.Name = r.Item("Tabellenname").ToString
        dgv.ColumnCount = 0
        dgv.AutoGenerateColumns = False
        dgv.BackgroundColor = Color.White
        dgv.BorderStyle = BorderStyle.None

        '-----------------------------------------------------------------------------------------------
        'Style der Zellen
        h = Font.Groesse / 100 * f.Zoom
        ' Point size is Groesse/100 scaled by zoom, e.g. Groesse 1000 at Zoom 1.5 gives 15 pt.
        dgv.DefaultCellStyle.Font = New Font(Font.Name, h, FontStyle_FromHandle(Font.Schnitt), GraphicsUnit.Point)
        '-----------------------------------------------------------------------------------------------

        'Höhe des Eintrags ist vom verwendeten Font abhängian
        dgv.RowTemplate.Height = CInt(dgv.DefaultCellStyle.Font.Height * 1.2)

        '-----------------------------------------------------------------------------------------------
        'Style der Spaltenköpfe
        dgv.ColumnHeadersDefaultCellStyle.Font = New Font(Font_H.Name, Font_H.Groesse / 100 * f.Zoom, FontStyle_FromHandle(Font_H.Schnitt), GraphicsUnit.Point)

        'Höhe des Spaltenkopfes ist vom verwendeten Font abhängian
        dgv.ColumnHeadersHeight = CInteger(dgv.ColumnHeadersDefaultCellStyle.Font.Height * 1.5)


        'Ausgewählte Zelle hervorheben
        dgv.DefaultCellStyle.SelectionBackColor = Color.Yellow
        ' Row height (font height × 1.2) and header height (× 1.5) follow the zoomed fonts, so
        ' rows scale together with the text.
        dgv.DefaultCellStyle.SelectionForeColor = Color.Black

        '=========================================================================================
        If TblName <> "SEARCH" And TblName <> "ERROR" Then

            ' FldVal is indexed by column position. Index holds the List_Fields row number and
            ' Value holds the pixel width.
            FldVal = {}
            MaxPos = 0

            ' GridVerweis has the form "grid;position[;width]". Only rows whose first item equals
            ' this grid's ID field are taken. The second item must be present because it is read
            ' unconditionally.
            For Pos = 0 To f.List_Fields.Rows.Count - 1
                TypeStr = CString(f.List_Fields.Rows(Pos).Item("GridVerweis"))

                If TypeStr <> "" Then
                    FldLen = TypeStr.Split(";")
                    If FldLen(0) = FeldName Then
                        Len = CInteger(FldLen(1))

                        If Len > MaxPos Then
                            MaxPos = Len
                        End If

                        ' The array grows to the highest position seen, so positions may arrive in
                        ' any order. For example, positions 2 then 0 give an array of length 3.
                        ReDim Preserve FldVal(MaxPos)
                        FldVal(Len).Index = Pos


                        ' Width defaults to 100 layout units. An explicit width of 0 also falls
                        ' back to 100, and any other width is clamped to at least 15 pixels. For
                        ' example, "GRID;1;40" puts this field in column 1 with width wToPixY(40)
                        ' and a minimum of 15.
                        Breite = wToPixY(100, g, f.Zoom, f.Einheit)
                        If FldLen.Length >= 3 Then Breite = wToPixY(CInteger(FldLen(2)), g, f.Zoom, f.Einheit)

                        If Breite = 0 Then
                            Breite = wToPixY(100, g, f.Zoom, f.Einheit)
                        Else
                            Breite = Math.Max(15, Breite)
                        End If

                        FldVal(Len).Value = Breite
                    End If

                End If
            Next

            ' Columns are created in position order, so column index Len matches the position
            ' given in GridVerweis.
            For Len = 0 To FldVal.Length - 1
                Pos = FldVal(Len).Index
                FldTyp = CString(f.List_Fields.Rows(Pos).Item(FNam_FeldTyp))

                ' Boolean fields get a checkbox column; every other type gets a text column.
                Select Case FldTyp.ToUpper
                    Case FTYP_BOOLEAN
                        dgvcc_Bool = New DataGridViewCheckBoxColumn
                        dgv.Columns.Add(dgvcc_Bool)
                    Case Else
                        dgvc_Text = New DataGridViewTextBoxColumn
                        dgv.Columns.Add(dgvc_Text)
                End Select

                dgv.Columns(Len).Name = CString(f.List_Fields.Rows(Pos).Item("FeldName"))
                ' DataPropertyName equals the field name, so a bound source must expose columns
                ' with exactly these names.
                dgv.Columns(Len).DataPropertyName = dgv.Columns(Len).Name
                dgv.Columns(Len).Width = CDouble(FldVal(Len).Value) 'Breite individuell setzen
                ' The field's definition row is kept in the column Tag for later lookups.
                dgv.Columns(Len).Tag = f.List_Fields.Rows(Pos)

                'Überschriftenblock in der Tabelle
                dgv.Columns(Len).HeaderText = dgv.Columns(Len).Name

                Dim strÜberschrift As String = CString(f.List_Fields.Rows(Pos).Item("FeldBeschreibung"))
                ' The description replaces the field name as header only when it is not empty.
                If strÜberschrift <> "" Then
                    'Wenn eine Beschreibung eingegeben wurde
                    dgv.Columns(Len).HeaderText = strÜberschrift
                End If


                'Formatstring abholen
                Dim FormatStr As String = CString(f.List_Fields.Rows(Pos).Item(FNam_Formatierung))

                'Alignment abholen
                Dim fld_Schriftart As Long = CLong(f.List_Fields.Rows(Pos).Item("Schriftart"))

                'Datentyp ist wichtig!
                ColDef = Nothing
                ' Format_GetAttr fills ColDef from the format string, the field font and the field
                ' type. Alignment and display format are taken from ColDef.
                Format_GetAttr(f, FormatStr, fld_Schriftart, FldTyp, ColDef)
                If Not FldTyp = "" Then
                    FldTyp = ColDef.FeldTyp
                End If

                ' TextAlignment 0 means left-aligned; any other value right-aligns the column.
                If ColDef.TextAlignment = 0 Then
                    dgv.Columns(Len).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Else
                    dgv.Columns(Len).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

                'Das System ist ein Kombörsystem -> für CHF und EUR wird es kompliziert!
                dgv.Columns(Len).DefaultCellStyle.Format = ColDef.Formatierung

            Next

            'ID IMMER AM END
            '==================================================================================================
            'ID in einer Versteckten Spalte anhängen
            'Wird für Drilldown benötigt
            dgvc_Text = New DataGridViewTextBoxColumn
            ' The hidden ID column is added after all field columns, so it is always the last
            ' column, at index ColumnCount - 1.
            dgv.Columns.Add(dgvc_Text)

            dgv.Columns(dgv.ColumnCount - 1).Name = FNam_ID
            dgv.Columns(dgv.ColumnCount - 1).DataPropertyName = dgv.Columns(dgv.ColumnCount - 1).Name
            dgv.Columns(dgv.ColumnCount - 1).Visible = False
        End If

        Return dgv

    End Function

    ''' <summary>
    ''' Entscheidet, ob das Objekt vom Typ ObjTyp in R ausgegeben werden soll
    ''' FILTER LÖST FKT DBRowToBand_DrawObjekt AUS
    ''' </summary>
    ''' <param name="Obj_Typ"></param>
    ''' <param name="R"></param>
    ''' <param name="Ctr"></param>
    ''' <returns></returns>
    ''' <remarks>Filterfunktion</remarks>
    Public Function Form_ObjectToDraw(ByVal Obj_Typ As OBJTYP, ByVal r As DataRow, ByVal Ctr As Integer, ByVal f As COMFormProps) As Boolean
        ' Returns True only if the row is on the requested page (when f.PageNumber > 0) and its
        ' running number equals Ctr. A negative Ctr accepts every running number. For example,
        ' PageNumber 2, Seitennummer 2, Lfd_Nr 5 and Ctr 5 gives True. With Ctr 7 it gives False,
        ' and with Ctr -1 it gives True.
        Dim Page_Nr As Integer

        '1.14.1
        Page_Nr = CInteger(r.Item("Seitennummer"))
        If f.PageNumber > 0 Then
            If f.PageNumber <> Page_Nr Then Return False
        End If

        Dim iLfnr As Integer
        Dim FldName As String

        '(Display_Nr)
        '3.7.6      - Alle flexiblen Elemente, die dem Ctr Index entsprechen (Ctr<0 -> Alle)

        iLfnr = CInteger(r.Item(FNam_Lfd_Nr))
        FldName = ExtractItem(0, CString(r.Item("GridVerweis")), ";", True)

        ' Or here evaluates both sides, which has no effect because neither side has side effects.
        Return (iLfnr = Ctr Or Ctr < 0)

    End Function



    ''' <summary>
    ''' gibt als String zurück, wie das Feld RtfFldDef (XML) später ausgewertet werden kann
    ''' </summary>
    ''' <param name="r">DataRow; aus DBMreldef</param>
    ''' <returns>Feldtyp</returns>
    ''' <remarks></remarks>
    Public Function Field_GetType(ByVal r As DataRow, Optional ByRef Len As Integer = 0) As String
        ' Maps the stored field type to one of three evaluation types: DOUBLE for
        ' integer/long/double, DATE for datetime/date, TEXT otherwise. It also returns a length
        ' through Len. The length comes from a "(n)" suffix on the type, or, for text without a
        ' suffix, from the field's size. The type match is case-sensitive.
        Dim Pos As Single
        Dim Len_H As Single
        Dim FldType As String
        Dim fldtyp_len() As String
        Dim fldtyp_str As String

        Len_H = CSng(r.Item("Länge"))
        ' Pos holds the field height here, not a position.
        Pos = CSng(r.Item("Höhe"))

        FldType = CString(r.Item(FNam_FeldTyp))

        fldtyp_len = FldType.Split("(")
        fldtyp_str = fldtyp_len(0)
        Len = 0
        ' Only a type string with exactly one "(" yields a length from the bracket part; otherwise
        ' Len stays 0.
        If fldtyp_len.Length = 2 Then Len = CInteger(ExtractItem(1, FldType, "()", True))

        Select Case fldtyp_str
            Case FTYP_INTEGER, FTYP_LONG, FTYP_DOUBLE
                Return FTYP_DOUBLE
            Case FTYP_DATETIME, FTYP_DATE
                Return FTYP_DATE
            Case Else
                If Len = 0 Then
                    ' The length estimate is rounded length/2.54 times rounded height/2.54. For
                    ' example, Länge 10.16 and Höhe 5.08 give 4 × 2 = 8.
                    Len = CInt(Len_H / 2.54) * CInt(Pos / 2.54)
                End If
                Return FTYP_TEXT
        End Select
    End Function

    ''' <summary>
    ''' True when every bit of NewStat is present in Stat.
    ''' </summary>
    Public Function Status_IsSet(ByVal Stat As STATUS, ByVal NewStat As STATUS) As Boolean
        Return (Stat And NewStat) = NewStat
    End Function

    ''' <summary>
    ''' Adds the flag by arithmetic, so the IsSet check prevents adding the same bit twice. For
    ''' example, Stat = 4 with NewStat = 4 stays 4 instead of becoming 8.
    ''' </summary>
    Public Sub Status_Set(ByRef Stat As STATUS, ByVal NewStat As STATUS)
        '30.07.2011 Doppelte Verweise beseitigen
        If Status_IsSet(Stat, NewStat) Then Exit Sub

        Stat = Stat + NewStat
    End Sub

    ''' <summary>
    ''' Subtracts only when the flag is fully set, so clearing an absent flag leaves Stat unchanged.
    ''' </summary>
    Public Sub Status_ReSet(ByRef Stat As STATUS, ByVal NewStat As STATUS)
        If Status_IsSet(Stat, NewStat) Then
            Stat = Stat - NewStat
        End If
    End Sub

    Public Sub Status_Init(ByRef Stat As STATUS)
        Stat = STATUS.NULL
    End Sub


    ''' <summary>
    ''' Distance Damerau–Levenshtein String-Vergleich
    ''' </summary>
    ''' <param name="src">Quellvergleichswort</param>
    ''' <param name="dest">Gesuchtes Wort</param>
    ''' <returns>Distanzmaß</returns>
    ''' <remarks></remarks>
    Public Function String_DistanceDamerauLevenshtein(ByVal src As String, ByVal dest As String) As Integer
        ' Edit distance that also counts a swap of two adjacent characters as one step. For
        ' example, "ab" against "ba" gives 1, where plain Levenshtein gives 2. The matrix d has
        ' (len+1)×(len+1) cells, with row 0 and column 0 holding the cost of inserting or deleting
        ' the whole prefix.
        Dim d(,) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim cost As Integer
        Dim chars() As Char = src.ToCharArray()
        Dim chars1() As Char = dest.ToCharArray()

        ReDim d(src.Length, dest.Length)

        For i = 0 To chars.Length
            d(i, 0) = i
        Next i
        For j = 0 To chars1.Length
            d(0, j) = j
        Next j

        For i = 1 To chars.Length
            For j = 1 To chars1.Length
                If chars(i - 1) = chars1(j - 1) Then
                    cost = 0
                Else
                    cost = 1
                End If
                ' Each cell is the cheapest of deleting, inserting, or substituting/keeping a
                ' character.
                d(i, j) = System.Math.Min(d(i - 1, j) + 1, System.Math.Min(d(i, j - 1) + 1, d(i - 1, j - 1) + cost))
                ' When the last two characters are swapped between the strings, the cell may
                ' instead come from two rows and columns back plus the swap cost.
                If i > 1 AndAlso j > 1 AndAlso chars(i - 1) = chars1(j - 2) AndAlso chars(i - 2) = chars1(j - 1) Then
                    d(i, j) = System.Math.Min(d(i, j), d(i - 2, j - 2) + cost)
                End If
            Next j
        Next i

        Return d(chars.Length, chars1.Length)
    End Function

    ''' <summary>
    ''' Classic edit distance counting insertions, deletions and substitutions. For example,
    ''' "kitten" against "sitting" gives 3. An empty string returns the other string's length
    ''' without building the matrix.
    ''' </summary>
    Public Function String_DistanceLevenshtein(ByVal s As String, ByVal t As String) As Integer
        Dim m As Integer = s.Length
        Dim n As Integer = t.Length
        If m = 0 Then
            Return n
        End If
        If n = 0 Then
            Return m
        End If
        Dim d(m, n) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim s_i As String
        Dim t_j As String
        Dim cost As Integer
        For i = 0 To m
            d(i, 0) = i
        Next
        For j = 0 To n
            d(0, j) = j
        Next
        For i = 1 To m
            s_i = s.Substring(i - 1, 1)
            For j = 1 To n
                t_j = t.Substring(j - 1, 1)
                If (s_i = t_j) Then
                    cost = 0
                Else
                    cost = 1
                End If
                d(i, j) = Math.Min(Math.Min(d(i - 1, j) + 1, d(i, j - 1) + 1), d(i - 1, j - 1) + cost)
            Next
        Next
        Return d(m, n)
    End Function

    ''' <summary>
    ''' Normalizes the edit distance by the search word length. For example, distance 1 on a
    ''' 4-letter word gives 0.25. Algorithmus 0 uses Levenshtein and 1 uses Damerau–Levenshtein. Any
    ''' other value reaches the end without a Return, so the Double default 0 is returned.
    ''' </summary>
    Public Function String_DistanceNorm(ByVal Suchwort As String, ByVal TestWort As String, ByVal Algorithmus As Integer) As Double
        Select Case Algorithmus
            Case 0
                Return CDouble(String_DistanceLevenshtein(Suchwort, TestWort)) / Suchwort.Length
            Case 1
                Return CDouble(String_DistanceDamerauLevenshtein(Suchwort, TestWort)) / Suchwort.Length
        End Select
    End Function

    ''' <summary>
    ''' Scores several search words against one text, with lower values meaning a better match.
    ''' Per-word results go into Erg, one entry per search word. The average of the per-word scores
    ''' is then adjusted for length mismatch and for whether any word appears verbatim.
    ''' </summary>
    Public Function String_Distances(ByVal Suchwoerter() As String, ByVal Testwort As String, ByVal TestWortOriginal As String, ByVal Algorithmus As Integer, ByRef Erg() As Type_StringDistances) As Double
        'Suchwort   =   String, der Toleranzbehaftet korrekt ist
        'TestWort   =   String, bei dem gesucht wird

        Dim i As Integer

        Erg = Nothing
        ' Without search words (none or Nothing, e.g. a text of digits only) the result is 1, meaning no
        ' match, and Erg stays Nothing.
        If Suchwoerter Is Nothing OrElse Suchwoerter.Length = 0 Then Return 1

        ReDim Erg(Suchwoerter.Length - 1)

        Dim bestnorm = 0.0

        Dim Stringlen As Integer 'Anzahl der Übereinstimmenden Buchstaben
        Dim MinLen As Double

        Dim Ratio As Double

        Dim ein_wort_enthalten As Boolean

        Dim iWort As Integer
        Dim strWort As String


        bestnorm = 0
        Stringlen = 0
        ein_wort_enthalten = False

        For iWort = 0 To Suchwoerter.Length - 1
            ' Norm is stored as text in Erg and converted back with CDbl when summed below.
            Erg(iWort).Norm = CStr(String_Distance(Suchwoerter(iWort), Testwort, TestWortOriginal, Algorithmus, Erg(iWort).Pos))

            ' Sets the flag once any search word equals a space-separated word of the original
            ' text. After that, later comparisons cannot clear it.
            For i = 0 To ItemCount(TestWortOriginal, " ")
                strWort = ExtractItem(i, TestWortOriginal, " ", True)
                If ein_wort_enthalten = False Then
                    ein_wort_enthalten = (strWort = Suchwoerter(iWort))
                End If
            Next

            Erg(iWort).Name = Suchwoerter(iWort)
            bestnorm += CDbl(Erg(iWort).Norm)
            ' Stringlen counts the letters of all search words together and is used for the length
            ' ratio below.
            Stringlen += String_CountLetters(Suchwoerter(iWort))

        Next

        bestnorm = bestnorm / Suchwoerter.Length

        ' The allowed length ratio narrows as the search words get longer. For example, 10 letters
        ' give MinLen 0.3, so the ratio must lie between 0.3 and about 3.33.
        MinLen = 0.4 - (Stringlen * 0.01)

        Ratio = CDouble(Stringlen) / CDouble(Testwort.Length)

        ' Outside the ratio band the result is forced to 1.0, which means no match. Inside it,
        ' each character of length difference adds 0.005. For example, a 20-character text against
        ' 10 letters adds 0.05.
        If (Ratio > (1.0 / MinLen)) Or (Ratio < MinLen) Then
            bestnorm = 1.0
        Else
            bestnorm += Math.Abs(Testwort.Length - Stringlen) * 0.005
        End If

        ' A text that contains none of the search words as a whole word is penalized by 0.1.
        If ein_wort_enthalten = False Then bestnorm += 0.1

        Return bestnorm

    End Function

    ''' <summary>
    ''' Liefert die kleinste Levenshtein norm
    ''' </summary>
    ''' <param name="Suchwort">Suchwort (Ziel)</param>
    ''' <param name="TestWort">String, bei dem gesucht wird</param>
    ''' <param name="TestWortOriginal">Wird übergeben, wenn TestWort aufzubereiten war</param>
    ''' <param name="Algorithmus"></param>
    ''' <param name="Pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function String_Distance(ByVal Suchwort As String, ByVal TestWort As String, ByVal TestWortOriginal As String, ByVal Algorithmus As Integer, ByRef Pos As Integer) As Double
        'Suchwort   =   String, der Toleranzbehaftet korrekt ist
        'TestWort   =   String, bei dem gesucht wird

        Dim i As Integer
        Dim l As Integer
        Dim norm As Double
        Dim bestnorm As Double

        Dim b As Boolean
        Dim PosLen As Integer

        ' Starts from 100 as "worse than any real score", with Pos = -1 meaning no window found.
        ' Equal lengths compare directly. A longer search word is compared by its prefix, plus 0.1
        ' per extra character. A shorter search word slides over the text, and the best window
        ' position is stored in Pos.
        bestnorm = 100
        Pos = -1
        If Suchwort.Length = TestWort.Length Then
            bestnorm = String_DistanceNorm(Suchwort, TestWort, Algorithmus)

        ElseIf Suchwort.Length > TestWort.Length Then
            ' Normalization here divides by the test word length because the arguments are
            ' swapped.
            bestnorm = String_DistanceNorm(TestWort, Suchwort.Substring(0, TestWort.Length), Algorithmus)
            bestnorm += (Suchwort.Length - TestWort.Length) * 0.1

        Else
            ' Every window of search-word length is tried; the first best one wins because only a
            ' strictly smaller norm replaces it.
            For i = 0 To TestWort.Length - Suchwort.Length
                norm = String_DistanceNorm(Suchwort, TestWort.Substring(i, Suchwort.Length), Algorithmus)
                If norm < bestnorm Then
                    Pos = i
                    bestnorm = norm
                End If
            Next

            ' When a prepared text and a different original are both given, the search word is
            ' also located in the original. Uppercase letters directly touching the match there
            ' add a small penalty each.
            If Not TestWortOriginal Is Nothing Then
                '-----------------------------------------------------------------------------
                'Weitere Options-Prüfungen
                If TestWort = TestWortOriginal Then Return bestnorm


                '-----------------------------------------------------------------------------
                'Suchwort kann innerhalb eines Kleinbuchstabenblockes stehen, wenn grossbuchstabenblock vor und nach dem Such-Kleinbuchstabenblock ein weiterer als
                'dazugehörig definiert wird über die Deklaration:
                '12345\MusterFirma\GF MusterMann M.\ Seltene Münzen  EURO/T
                '-> MusterMann als Input

                'Suchwort muss innerhalb eines Grossbuchstabenblock stehen
                'MusterMann befindet sich in einem Grossbuchstabenblock
                '12345\MusterFirma\GF MusterMann M.\ Seltene Münzen  EURO/T
                '-> MusterMann als Input

                'Suchwort muss zwischen zwei Grossbuchstabenblöcken stehen
                '12345\MusterFirma\GF MusterMann M.\ Seltene Münzen  EURO/T
                '-> MUSTERMANN als Input

                PosLen = -1
                ' The recursive call passes Nothing as original, so it goes no further than one
                ' level.
                norm = String_Distance(Suchwort, TestWortOriginal, Nothing, Algorithmus, PosLen)
                ' PosLen stays -1 when the original is not longer than the search word, because
                ' only the sliding branch sets a position.
                If PosLen < 0 Then
                    bestnorm += (TestWortOriginal.Length - Suchwort.Length) * 0.007
                Else
                    ' An exact hit in the prepared text gets 0.01 added when the original differs
                    ' by more than that.
                    If norm > 0.01 And bestnorm = 0 Then
                        'Suchwort ist im Originaltext genau gefunden worden, aber der Text wurde verändert. Deshalb wird eine Minimale Toleranz eingesetzt
                        bestnorm += 0.01
                    End If


                    If PosLen <> 0 Then
                        '----------------------------------------------------------------------------
                        'Links testen
                        b = False
                        ' Walks left from the match start. Each adjacent A–Z letter adds 0.005,
                        ' and the walk stops at the first other character or at index 0. For
                        ' example, "XYZabc" with a match at 3 adds 0.015.
                        i = PosLen
                        Do
                            i -= 1
                            Select Case TestWortOriginal(i)
                                Case "A"c To "Z"c
                                    bestnorm += 0.005
                                Case Else
                                    b = True
                            End Select
                            If i = 0 Then b = True
                        Loop Until b
                    End If

                    '----------------------------------------------------------------------------
                    'Rechts testen
                    If PosLen + Suchwort.Length >= TestWortOriginal.Length Then
                        ' A match reaching the end of the original has no right neighbour to
                        ' check.
                        Return bestnorm
                    End If

                    b = False
                    ' Walks right from the match end in the same way, stopping at the first
                    ' non-uppercase character or at the last index.
                    l = PosLen + Suchwort.Length - 1
                    Do
                        l += 1
                        Select Case TestWortOriginal(l)
                            Case "A"c To "Z"c
                                bestnorm += 0.005
                            Case Else
                                b = True
                        End Select
                        If l = TestWortOriginal.Length - 1 Then b = True
                    Loop Until b

                End If
            End If
        End If
        Return bestnorm
    End Function

#End Region

#Region "3.3 COMMON - INTERN"


    ''' <summary>
    ''' Writes one options record keyed by ID and returns 4000, or 4007 when the database cannot be
    ''' opened. Any existing record with the same ID is deleted first, and then the record is
    ''' written with InsertMode False. The options object is stored as XML text.
    ''' </summary>
    Public Function Options_Write(ByVal ID As Long, ByVal MandantenNummer As String, ByVal FirmenNummer As String, ByVal UserNr As String, _
                         ByVal Typ As Integer, _
                         ByVal Beschreibung As String, ByVal Bereich As String, ByVal Optionen As Object) As Integer

        Dim Conn As Type_Conn
        Conn = New Type_Conn

        Options_Write = 4000

        Dim i As Integer
        Dim Ctr As Integer

        Dim FldVal() As Type_FldVal
        Dim FldCond() As Type_FldVal

        Dim Found As Boolean

        Dim InsertMode As Boolean
        Dim xmlstr As String


        FldVal = Nothing
        FldCond = Nothing

        InsertMode = True


        If DB_Open(ErrReporting.Report_Error, Conn) <> 4000 Then Return 4007

        '---------------------------------------------------
        'DEFAULT als Bereichsname
        '   - Es ist immer mindestens ein Eintrag unter dem Namen DEFAULT vorhanden
        '   - Unter diesem Namen kann nach dem letzten Eintrag gesucht werden
        If Beschreibung.Trim = "" Then
            ' An empty or blank description is stored as DEFAULT.
            Beschreibung = "DEFAULT"
        End If

        TypeFldVal_Set(FldVal, FNam_ID, ID, FTYP_LONG)

        ''==========================================================================================
        Ctr = Table_GetRecCount(Conn, TBL.OPTIONEN, FldVal)
        ' Existing rows with this ID are removed before writing, so the write replaces any earlier
        ' record under this ID.
        If Ctr > 0 Then
            Table_RecDelete(Conn, TBL.OPTIONEN, FldVal)
            InsertMode = False
        End If
        ''==========================================================================================


        '------------------------------
        'SCHREIBEN
        TypeFldVal_Set(FldCond, FNam_ID, ID, FTYP_LONG)

        TypeFldVal_Set(FldCond, FNam_Typ, Typ, FTYP_INTEGER)
        TypeFldVal_Set(FldCond, FNam_Beschreibung, Beschreibung, FTYP_TEXT)
        TypeFldVal_Set(FldCond, FNam_Bereich, Bereich, FTYP_TEXT)

        ' Optionen must be serializable by XmlSerializer, because its XML text is what gets
        ' stored.
        xmlstr = Convert_StructureToText(Optionen)

        TypeFldVal_Set(FldCond, FNam_ListDef, xmlstr, FTYP_TEXT)

        ' The record's times, as the other writers of the standard values set them.
        COMModuleGlobals.glb_Par.RecMarkDefault.UserTimeInsert = GetSystemTime() : COMModuleGlobals.glb_Par.RecMarkDefault.UserTimeLastChange = GetSystemTime()
        ' The record is written with the shared RecMarkDefault just updated, and the result is
        ' converted to the return code.
        Options_Write = CInteger(Table_RecInsert(Conn, TBL.OPTIONEN, FldCond, InsertMode, True, COMModuleGlobals.glb_Par.RecMarkDefault))
        DB_Close(Conn)
    End Function

    ''' <summary>
    ''' Deletes options records of the given type and area. The rows are limited to the current
    ''' client and company when these are set globally, and to the current user when UserAbh is
    ''' True.
    ''' </summary>
    Public Sub Options_Delete(ByVal Typ As Integer, ByVal Bereich As String, Optional ByVal UserAbh As Boolean = False)
        Dim Conn As Type_Conn
        Conn = New Type_Conn

        If DB_Open(ErrReporting.Report_Error, Conn) <> 4000 Then Exit Sub

        Dim FldName() As Type_FldVal
        Dim FldCond() As Type_FldVal

        FldName = Nothing
        FldCond = Nothing

        If COMModuleGlobals.glb_Par.RecMarkDefault.MandantenNr IsNot Nothing Then
            TypeFldVal_Set(FldCond, FNam_MandantNr, COMModuleGlobals.glb_Par.RecMarkDefault.MandantenNr)
        End If
        If COMModuleGlobals.glb_Par.RecMarkDefault.FirmenNummer IsNot Nothing Then
            TypeFldVal_Set(FldCond, FNam_FirmenNummer, COMModuleGlobals.glb_Par.RecMarkDefault.FirmenNummer)
        End If

        If UserAbh Then
            TypeFldVal_Set(FldCond, FNam_UserNummer, COMModuleGlobals.glb_Par.User)
        End If

        TypeFldVal_Set(FldCond, FNam_Typ, Typ, FTYP_INTEGER)
        ' A Bereich ending in "%" is matched with LIKE, so "ABC%" deletes every area starting with
        ' ABC. Without "%" the area must match exactly.
        If Bereich.EndsWith("%") Then
            TypeFldVal_Set(FldCond, FNam_Bereich, Bereich, FTYP_TEXT, "LIKE")
        Else
            TypeFldVal_Set(FldCond, FNam_Bereich, Bereich)
        End If

        Table_RecDelete(Conn, TBL.OPTIONEN, FldCond)

        DB_Close(Conn)
    End Sub

    ''' <summary>
    ''' Returns options rows whose area starts with Bereich, restricted by type and by the global
    ''' client, company and, optionally, user. Results are sorted by Bereich.
    ''' </summary>
    Public Function Options_ReadNames(ByVal Typ As Integer, ByVal Bereich As String, ByVal UserAbh As Boolean) As DataTable
        Dim Conn As Type_Conn
        Conn = New Type_Conn

        ' The Using block disposes the opened connection object even though the function returns
        ' from inside it.
        Using DBConn = DB_Open(ErrReporting.Report_Error, True, Conn)
            Dim FldVal() As Type_FldVal
            Dim FldCond() As Type_FldVal
            Dim FldSort() As Type_FldVal

            FldVal = Nothing
            FldCond = Nothing
            FldSort = Nothing

            TypeFldVal_Set(FldVal, FNam_Bereich, Bereich)
            TypeFldVal_Set(FldSort, FNam_Bereich)

            If glb_Par.RecMarkDefault.MandantenNr IsNot Nothing Then
                TypeFldVal_Set(FldCond, FNam_MandantNr, glb_Par.RecMarkDefault.MandantenNr)
            End If
            If glb_Par.RecMarkDefault.FirmenNummer IsNot Nothing Then
                TypeFldVal_Set(FldCond, FNam_FirmenNummer, glb_Par.RecMarkDefault.FirmenNummer)
            End If
            If UserAbh Then
                TypeFldVal_Set(FldCond, FNam_UserNummer, glb_Par.User)
            End If

            TypeFldVal_Set(FldCond, FNam_Typ, Typ, FTYP_INTEGER)
            ' The appended "%" turns the area into a prefix pattern, so "" would match every area.
            TypeFldVal_Set(FldCond, FNam_Bereich, Bereich & "%", FTYP_TEXT, "LIKE")


            Return Table_Select(Conn, TBL.OPTIONEN, False, FldVal, FldCond, FldSort, Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Reads options rows of one type whose area equals Bereich exactly, with the same client,
    ''' company and user restrictions as Options_ReadNames.
    ''' </summary>
    Public Function Options_Read(ByVal Typ As Integer, ByVal Bereich As String, Optional ByVal UserAbh As Boolean = False) As DataTable
        Dim Conn As Type_Conn
        Conn = New Type_Conn

        Using DBConn = DB_Open(ErrReporting.Report_Error, True, Conn)
            Dim FldCond() As Type_FldVal
            Dim FldAttr() As Type_FldVal

            FldCond = Nothing
            FldAttr = Nothing

            If glb_Par.RecMarkDefault.MandantenNr IsNot Nothing Then
                TypeFldVal_Set(FldAttr, FNam_MandantNr, glb_Par.RecMarkDefault.MandantenNr)
            End If
            If glb_Par.RecMarkDefault.FirmenNummer IsNot Nothing Then
                TypeFldVal_Set(FldAttr, FNam_FirmenNummer, glb_Par.RecMarkDefault.FirmenNummer)
            End If
            If UserAbh Then
                TypeFldVal_Set(FldAttr, FNam_UserNummer, glb_Par.User)
            End If

            TypeFldVal_Set(FldAttr, FNam_Typ, Typ, FTYP_INTEGER)
            TypeFldVal_Set(FldAttr, FNam_Bereich, Bereich)


            Options_Read = Table_Select(Conn, TBL.OPTIONEN, False, FldCond, FldAttr, Nothing, Nothing)
        End Using


    End Function

#End Region

#Region "3.3.1 COMMON"

    ''' <summary>
    ''' Two objects count as equal when their XML serializations are identical text. Both must be
    ''' XmlSerializer-serializable.
    ''' </summary>
    Public Function Objects_Equal(ByVal Obj1 As Object, ByVal Obj2 As Object) As Boolean
        Return Convert_StructureToText(Obj1) = Convert_StructureToText(Obj2)
    End Function

#End Region

#Region "3.3.2 COMMON - Konvertierungen"
    ''' <summary>
    ''' Serializes with an XmlSerializer built for the object's runtime type. obj must not be
    ''' Nothing, since GetType is called on it.
    ''' </summary>
    Public Function Convert_StructureToText(ByVal obj As Object) As String
        'Geht auch für globale Strukturen innerhalb von Klassen

        Dim sw As System.IO.StringWriter = New System.IO.StringWriter()
        Dim xmlSerial As New System.Xml.Serialization.XmlSerializer(obj.GetType)
        xmlSerial.Serialize(sw, obj)

        Return sw.ToString
    End Function

    ''' <summary>
    ''' t is used only for its type; a new object is returned and t is left unchanged. The reader
    ''' prohibits DTDs and resolves no external resources.
    ''' </summary>
    Public Function Convert_TextToStructure(ByVal xmlstr As String, ByVal t As Object) As Object
        'Geht auch für globale Strukturen innerhalb von Klassen

        Dim row As System.IO.TextReader
        row = New System.IO.StringReader(xmlstr)

        With t
            Dim xmlSerial As New System.Xml.Serialization.XmlSerializer(t.GetType)
            Dim settings As New System.Xml.XmlReaderSettings
            settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using xmlRead As System.Xml.XmlReader = System.Xml.XmlReader.Create(row, settings)
                Return xmlSerial.Deserialize(xmlRead)
            End Using
        End With

    End Function
#End Region

#Region "3.3.3 COMMON - DataRow"

    ''' <summary>
    ''' Compares two rows column by column as strings, optionally ignoring case. Missing rows or
    ''' differing column counts count as STRUCTURECHANGED. So does a differing value at any position
    ''' listed in StructureIdx. Otherwise the result is EQUAL or CONTENTCHANGED.
    ''' </summary>
    Public Function DataRow_Compare(ByVal StructureIdx As ArrayList, ByVal r1 As DataRow, ByVal r2 As DataRow, ByVal CaseSensitive As Boolean) As DTCOMP
        'Vergleich zweiter DataRow mit der gleichen Struktur

        Dim ChgContent As Integer = 0

        Dim v1 As String
        Dim v2 As String

        Dim Pos As Integer

        If r1 Is Nothing Then Return DTCOMP.STRUCTURECHANGED
        If r2 Is Nothing Then Return DTCOMP.STRUCTURECHANGED

        If r1.ItemArray.Length <> r2.ItemArray.Length Then Return DTCOMP.STRUCTURECHANGED

        For Pos = 0 To r1.ItemArray.Length - 1
            v1 = CString(r1.ItemArray(Pos))
            v2 = CString(r2.ItemArray(Pos))
            If Not CaseSensitive Then
                v1 = v1.ToUpper
                v2 = v2.ToUpper
            End If

            If v1 <> v2 Then
                ChgContent += 1

                '2015-03-20 TestCase 1053994
                If Not StructureIdx Is Nothing Then
                    ' ArrayList.Contains compares with Equals, so positions in StructureIdx must
                    ' be stored as Integer to match Pos.
                    If StructureIdx.Contains(Pos) Then
                        'Strukturfeld verändert
                        Return DTCOMP.STRUCTURECHANGED
                    End If
                End If
            End If
        Next

        If ChgContent = 0 Then Return DTCOMP.EQUAL

        Return DTCOMP.CONTENTCHANGED

    End Function

#End Region

#Region "3.3.4 COMMON - DataTable"

    ''' <summary>
    ''' Treats two DBNull values as equal and DBNull against a value as unequal; everything else
    ''' uses Equals.
    ''' </summary>
    Public Function DataTable_ColumnEqual(ByVal A As Object, ByVal B As Object) As Boolean
        If A Is DBNull.Value AndAlso B Is DBNull.Value Then 'both are DBNull.Value
            Return True
        End If
        If A Is DBNull.Value OrElse B Is DBNull.Value Then 'only one is DBNull.Value
            Return False
        End If

        Return (A.Equals(B))  'Value type standard comparison
    End Function  '======================================================================

    ''' <summary>
    ''' Returns a one-column table of the distinct values of FieldName. Select sorts by the field,
    ''' so equal values are adjacent, and each value is kept only where it differs from the previous
    ''' one. For example, A, B, A gives A, B.
    ''' </summary>
    Public Function DataTable_SelectDistinct(ByVal SourceTable As DataTable, ByVal FieldName As String) As DataTable
        'Gibt alle distinct Einträge in einer Tabelle zurück

        If SourceTable Is Nothing Then Return Nothing

        Dim lastValue As Object = Nothing
        Dim dt As DataTable = New DataTable()

        dt.Columns.Add(FieldName, SourceTable.Columns(FieldName).DataType)

        For Each dr As DataRow In SourceTable.[Select]("", FieldName)
            ' lastValue starts as Nothing, so the first sorted row is always added.
            If lastValue Is Nothing OrElse Not (DataTable_ColumnEqual(lastValue, dr(FieldName))) Then
                lastValue = dr(FieldName)
                dt.Rows.Add(New Object() {lastValue})
            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Returns the filter value unchanged.
    ''' </summary>
    Public Function DataTable_SelectFilterValue(ByVal s As String) As String
        Return s

    End Function


#End Region


End Module
