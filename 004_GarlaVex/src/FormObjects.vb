' Loads a multi-page form definition from a set of text files that share one base name in a
' directory, and also provides helpers for a font list. The constructor calls Form_Read50, which
' asks GetMaxPage how many pages to allocate and then handles each file according to its
' extension. The .GLB file fills the form-wide size, unit, background colour and description.
' Three-character extensions, whose last character is the page digit, feed the per-page line, box
' and text lists or the shared field list. Running counters passed by reference number lines,
' boxes and texts across all pages, while the shared font helpers build, compare, save and reload
' an array of distinct font descriptions on their own.
Imports System
Imports System.IO
Imports System.Drawing

Public Class FormObjects

    'Formobjekte
    Public DateiName As String
    Public Beschreibung As String
    Public maxPage As Integer   'maximale Anzahl der Seiten
    Public Einheit As String
    ''' <summary>
    ''' Width, height and background colour come from the .GLB file; when that file has several
    ''' lines, the last line wins.
    ''' </summary>
    Public Breite As Integer
    Public Hoehe As Integer
    Public BGCol_R As Integer
    Public BGCol_G As Integer
    Public BGCol_B As Integer
    Public aktPage As Integer
    ''' <summary>
    ''' Fields of every page are collected here; each entry's pagenumber tells the pages apart.
    ''' </summary>
    Public FieldList As List(Of Type_Field)
    Public FormelList As List(Of String)
    ''' <summary>
    ''' Indexed by page number minus one and sized in Form_Read50 from GetMaxPage; a page's lists
    ''' stay Nothing when no file of that kind exists for it.
    ''' </summary>
    Public page() As Type_Page
    Public PfadName As String


    ''' <summary>
    ''' One distinct font description; Count is set to 1 when added and is saved and reloaded with
    ''' the list.
    ''' </summary>
    Public Structure Type_FontListItem
        Dim FontName As String
        Dim FontSize As Single
        Dim FontBold As Boolean
        Dim FontItalic As Boolean
        Dim FontUnderL As Boolean
        Dim Count As Int64
    End Structure

    Public Structure Type_Line
        Dim ObjNr As Int64
        Dim pagenumber As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim ThickN As Integer
        Dim Style As Integer
        Dim Col_R As Integer
        Dim Col_G As Integer
        Dim Col_B As Integer
        ''' <summary>
        ''' Packed colour as returned by RGB from the three Col_ components.
        ''' </summary>
        Dim RgbColor As Int64
    End Structure

    Public Structure Type_Box
        Dim ObjNr As Int64
        Dim pagenumber As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim ThickN As Integer
        Dim Style As Integer
        Dim Fill As Boolean
        Dim Col_R As Integer
        Dim Col_G As Integer
        Dim Col_B As Integer
        Dim RgbColor As Int64
    End Structure

    Public Structure Type_Text
        Dim ObjNr As Int64
        Dim pagenumber As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer
        Dim Fmt As Integer
        Dim FntNr As Integer
        Dim FntHgt As Integer
        Dim FntSchnitt As Integer   'Bold=1 Italic=2 UnderL=4
        Dim FntOrient As Integer
        Dim Col_R_B As Integer
        Dim Col_G_B As Integer
        Dim Col_B_B As Integer
        Dim Col_R_F As Integer
        Dim Col_G_F As Integer
        Dim Col_B_F As Integer
        Dim RgbForeColor As Int64
        Dim Style As Integer    'Shaded=1 Tablecol=2 Tablerow=4
        Dim RgbBackColor As Int64
        Dim ssTabNr As Integer
        ''' <summary>
        ''' Text content, with the surrounding quote characters removed by Form_ReadTexts.
        ''' </summary>
        Dim Zeile As String
    End Structure

    Public Structure Type_Page
        Dim gelesen As Boolean
        Dim LineList As List(Of Type_Line)
        Dim BoxList As List(Of Type_Box)
        Dim TextList As List(Of Type_Text)
    End Structure

    Public Structure Type_Field
        Dim ObjNr As Int64
        Dim pagenumber As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim xLen As Integer
        Dim yHgt As Integer
        Dim Typ As Integer      'Quer=5 Firma=1 Perso=2 Aufträge=0 Kopf=4
        Dim RCode As Int64
        Dim Style As Integer    'Shaded=1 | Tablecol=2 | bold=4 | italic=8
        Dim RgbForeColor As Int64
        Dim RgbBackColor As Int64
        Dim HelpCode1 As Int64
        Dim HelpCode2 As Int64     'ErsetzFN|vPosition|vIndex |vUserNr
        ''' <summary>
        ''' Built from the middle words of a field record; RtfText is not filled by Form_ReadFields.
        ''' </summary>
        Dim FldBez As String
        Dim RtfText As String
    End Structure


    Public Shared Sub Obj_FontAdd2(ByRef Ctl As Object, ByVal FontName As String, ByVal FontSize As String, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderL As Boolean)
        'Ab VB.Net-Version eine neue Font im Control-ListBox-Font-Array aufnehmen
        Dim SchnittX As Integer
        Dim Fnt As Font
        Dim kb As Boolean

        kb = True
        SchnittX = 0
        ' The bits 1, 2 and 4 match the System.Drawing FontStyle values Bold, Italic and
        ' Underline, so the sum can be passed as the style; for example, bold plus underline gives
        ' 5.
        If FontBold Then SchnittX = SchnittX + 1
        If FontItalic Then SchnittX = SchnittX + 2
        If FontUnderL Then SchnittX = SchnittX + 4
        Fnt = New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Pixel)


        Try
            ' FontSize arrives as a string and is converted implicitly; the size is in pixels, and
            ' a bad name, size or style throws, which clears kb so that no font is added.
            Fnt = New Font(FontName, FontSize, SchnittX, GraphicsUnit.Pixel)
        Catch ex As Exception
            kb = False
        End Try
        ' Ctl is late-bound, so any object with an Items collection, such as a ListBox, can
        ' receive the font.
        If kb Then Ctl.Items.Add(Fnt)    'neue Font aufnehmen
    End Sub

    Public Shared Function Font_IsNew(ByVal FontList() As Type_FontListItem, ByVal FontName As String, ByVal FontSize As String, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderL As Boolean) _
            As Boolean
        'prüft ob der Schrifttye neu ist
        Dim kb As Boolean, ix As Integer

        kb = False
        If FontList IsNot Nothing Then
            ' Stops at the first entry matching all five attributes; a Nothing or empty list makes
            ' the font count as new.
            For ix = 0 To FontList.GetUpperBound(0)
                kb = (FontList(ix).FontName = FontName) And (FontList(ix).FontSize = FontSize) And (FontList(ix).FontBold = FontBold) And (FontList(ix).FontItalic = FontItalic) And _
                       (FontList(ix).FontUnderL = FontUnderL)
                If kb Then Exit For
            Next
        End If
        Return Not kb
    End Function

    Public Shared Function Font_ListAdd(ByRef FontList() As Type_FontListItem, ByVal FontName As String, ByVal FontSize As String, ByVal FontBold As Boolean, ByVal FontItalic As Boolean, ByVal FontUnderL As Boolean) _
            As Boolean
        'fügt in die Fontliste eine neue Schriftart ein, wenn diese nicht vorhanden ist
        'Rückgabe: Schriftart wurde neu eingefügt
        Dim Idx As Integer
        ' Blank or whitespace-only names are never added.
        If FontName.Trim = "" Then Return False
        If Font_IsNew(FontList, FontName, FontSize, FontBold, FontItalic, FontUnderL) Then
            If FontList Is Nothing Then
                Idx = 0
            Else
                Idx = FontList.GetUpperBound(0) + 1
            End If
            ' Grows the array by one element per new font; ByRef lets a Nothing array be created
            ' here and handed back.
            ReDim Preserve FontList(Idx)
            With FontList(Idx)
                .FontName = FontName
                .FontSize = FontSize
                .FontBold = FontBold
                .FontItalic = FontItalic
                .FontUnderL = FontUnderL
                .Count = 1
            End With
            Return True
        Else
            Return False
        End If
    End Function



    'Formobjekt Stream-Basisfunktionen****************************************************************************
    Public Shared Sub Font_WriteList(ByVal Path As String, ByVal FntList() As Type_FontListItem)
        'die FontList in in eine Textdatei schreiben
        Dim SW As StreamWriter, Tx As String, Idx As Integer

        ' Overwrites any existing file; each line holds six semicolon-separated values, with
        ' booleans written as True or False, which Font_ReadList parses back in the same order.
        SW = New StreamWriter(Path)
        If FntList IsNot Nothing Then
            For Idx = 0 To FntList.GetUpperBound(0)
                Tx = FntList(Idx).FontName & ";" & FntList(Idx).FontSize & ";" & FntList(Idx).FontBold & ";" & FntList(Idx).FontItalic & ";" & FntList(Idx).FontUnderL & ";" & FntList(Idx).Count
                SW.WriteLine(Tx)
            Next
        End If
        SW.Close()
    End Sub

    Public Shared Sub Font_ReadList(ByVal Path As String, ByRef FntList() As Type_FontListItem)
        'die FontList aus einer Tetdatei laden
        Dim SR As StreamReader, Tx As String, SpB() As String, Idx As Integer
        Idx = 0

        ' A missing file leaves FntList untouched.
        If File.Exists(Path) = False Then Exit Sub
        SR = New StreamReader(Path)
        Do
            Tx = SR.ReadLine()
            If Tx Is Nothing Then Exit Do Else Idx += 1
            ' Refills from index 0 and resizes to the number of lines read, so earlier entries are
            ' replaced; an empty file leaves the array as it was.
            ReDim Preserve FntList(Idx - 1)
            SpB = Tx.Split(";")
            With FntList(Idx - 1)
                .FontName = SpB(0)
                ' The text pieces convert implicitly to Single, Boolean and Int64; a line with
                ' fewer than six pieces throws.
                .FontSize = SpB(1)
                .FontBold = SpB(2)
                .FontItalic = SpB(3)
                .FontUnderL = SpB(4)
                .Count = SpB(5)
            End With
        Loop Until Tx Is Nothing
        SR.Close()
    End Sub


    Private Sub Form_ReadLines(ByVal path As String, ByRef cntobj As Integer)
        'Seite einlesen
        Dim SR As StreamReader, Tx As String, ix As Integer, pg As Integer, lI As Type_Line, SpB() As String
        SR = New StreamReader(path)
        ' The page number is the last character of the file name, so FORM.L2 gives page 2 and the
        ' slot page(1); only single digits fit.
        pg = CInt(path.Substring(path.Length - 1, 1))
        ' A new list replaces any earlier one for this page.
        page(pg - 1).LineList = New List(Of Type_Line)
        Do
            Tx = SR.ReadLine()
            If Tx Is Nothing Then Exit Do
            SpB = Tx.Split(" ")
            With lI
                .pagenumber = pg
                ' cntobj is shared with the other line files through Form_Read50, so ObjNr keeps
                ' counting across pages.
                cntobj += 1
                .ObjNr = cntobj
                ' The record layout is x1 y1 x2 y2 thickness style colour, separated by single
                ' spaces.
                .x1 = SpB(0)
                .y1 = SpB(1)
                .x2 = SpB(2)
                .y2 = SpB(3)
                .ThickN = SpB(4)
                .Style = SpB(5)
                .RgbColor = GetRgbFromString(SpB(6), .Col_R, .Col_G, .Col_B)
            End With
            ' lI is a structure, so Add stores a copy, and reusing the variable for the next
            ' record does not alter stored entries.
            page(pg - 1).LineList.Add(lI)
        Loop Until Tx Is Nothing
        SR.Close()
    End Sub

    Private Shared Function GetRgbFromString(ByVal s As String, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer) As Int64
        Dim SpB() As String

        ' Pieces 1 to 3 after splitting on ';', ',' or ')' are the components, and whatever
        ' precedes the first separator is ignored; for example, "x,10,20,30)" gives R=10, G=20,
        ' B=30, and RGB returns 10 + 20*256 + 30*65536 = 1971210.
        SpB = s.Split(";"c, ","c, ")"c)
        R = SpB(1)
        G = SpB(2)
        B = SpB(3)
        Return RGB(R, G, B)
    End Function


    Private Sub Form_ReadBoxes(ByVal path As String, ByRef cnt As Integer)
        'Seite einlesen
        Dim SR As StreamReader, Tx As String, ix As Integer, pg As Integer, bX As Type_Box, SpB() As String

        SR = New StreamReader(path)
        pg = CInt(path.Substring(path.Length - 1, 1))
        page(pg - 1).BoxList = New List(Of Type_Box)
        Do
            Tx = SR.ReadLine()
            If Tx Is Nothing Then Exit Do
            ' The layout is the same as for lines plus a fill flag before the colour, and ObjNr
            ' continues the box counter across pages.
            SpB = Tx.Split(" ")
            With bX
                .pagenumber = pg
                cnt += 1
                bX.ObjNr = cnt
                .x1 = SpB(0)
                .y1 = SpB(1)
                .x2 = SpB(2)
                .y2 = SpB(3)
                .ThickN = SpB(4)
                .Style = SpB(5)
                ' Converted implicitly from text, so the piece must read as True/False or as a
                ' number.
                .Fill = SpB(6)
                .RgbColor = GetRgbFromString(SpB(7), .Col_R, .Col_G, .Col_B)
            End With
            page(pg - 1).BoxList.Add(bX)
        Loop Until Tx Is Nothing
        SR.Close()
    End Sub

    Private Sub Form_ReadFormulas(ByVal path As String)
        'Formelobjekt einlesen
        Dim SR As StreamReader, pg As Integer

        SR = New StreamReader(path)
        pg = 0
    End Sub


    Private Sub Form_ReadFields(ByVal path As String)
        ' Felder einlesen
        Dim SR As StreamReader, Tx As String, ix As Integer, fi As Type_Field, SpB() As String, cnt As Integer, Fldl As List(Of Type_Field), pg As Integer

        SR = New StreamReader(path, System.Text.Encoding.Default)
        fi = New Type_Field()
        cnt = 0
        Fldl = New List(Of Type_Field)
        pg = CInt(path.Substring(path.Length - 1, 1))

        Do
            Tx = SR.ReadLine()
            If Tx Is Nothing Then Exit Do
            SpB = Tx.Split(" ")
            With fi
                .pagenumber = pg
                ' cnt is local, so field ObjNr restarts at 1 for every field file.
                cnt += 1
                .ObjNr = cnt
                .x1 = CInt(SpB(0))
                .y1 = CInt(SpB(1))
                .xLen = CInt(SpB(2))
                .yHgt = CInt(SpB(3))
                .Typ = CInt(SpB(4))
                .RCode = CLng(SpB(5))
                .Style = CInt(SpB(6))
                ' Colours are fixed to black on white, and pieces 7 and 8 are not read.
                .RgbBackColor = RGB(255, 255, 255)
                .RgbForeColor = RGB(0, 0, 0)
                .HelpCode1 = CLng(SpB(9))
                .HelpCode2 = CLng(SpB(10))
                .FldBez = ""
                ' Joins pieces 11 up to the fourth-last, leaving out the last three; for example,
                ' with pieces 0 to 16 the name is pieces 11, 12 and 13.
                For ix = 11 To SpB.GetUpperBound(0) - 3
                    .FldBez = .FldBez & SpB(ix) & " "
                Next
                .FldBez = Trim(.FldBez)
            End With
            FieldList.Add(fi)
        Loop Until Tx Is Nothing
        SR.Close()
    End Sub

    Private Sub Form_ReadGlobals(ByVal path As String)
        ' Infos aus globaler Datei einlesen
        Dim SR As StreamReader, Tx As String, ix As Integer, R As Integer, G As Integer, B As Integer, SpB() As String

        SR = New StreamReader(path, System.Text.Encoding.Default)
        ' Every line overwrites the same properties, so the last line decides the result.
        Do
            Tx = SR.ReadLine()
            If Tx Is Nothing Then Exit Do
            SpB = Tx.Split(" ")
            ' Pieces 1, 2, 4 and 5 are width, height, unit and background colour; pieces 0 and 3
            ' are skipped.
            Me.Breite = SpB(1)
            Me.Hoehe = SpB(2)
            Me.Einheit = SpB(4)
            GetRgbFromString(SpB(5), R, G, B)
            Me.BGCol_R = R
            Me.BGCol_G = G
            Me.BGCol_B = B
            Me.Beschreibung = ""
            ' The description runs from piece 12 to the second-last piece, each piece followed by
            ' a space.
            For ix = 12 To SpB.GetUpperBound(0) - 1
                Me.Beschreibung = Me.Beschreibung & SpB(ix) & " "
            Next
            ' Worked case: pieces "Rechnung (with a leading quote) and Neu" (with a trailing
            ' quote) join to "Rechnung Neu" plus a space; the leading quote is stripped here, then
            ' the space and the closing quote below, leaving Rechnung Neu.
            Do While Me.Beschreibung.StartsWith("""")
                Me.Beschreibung = Me.Beschreibung.Substring(1)
            Loop
            ' A result of at most one character, such as the lone trailing space from an empty
            ' description, becomes <ohne>.
            If Me.Beschreibung.Length <= 1 Then
                Me.Beschreibung = "<ohne>"
            Else
                ' Removes the trailing space left by the join, then at most one closing quote.
                Me.Beschreibung = Me.Beschreibung.Substring(0, (Me.Beschreibung.Length - 1))
                If Me.Beschreibung.EndsWith("""") Then Me.Beschreibung = Me.Beschreibung.Substring(0, (Me.Beschreibung.Length - 1))
            End If
        Loop
        SR.Close()
    End Sub

    Private Sub Form_ReadTexts(ByVal path As String, ByRef cnt As Integer)
        ' Texte einlesen
        Dim SR As StreamReader, Tx As String, ix As Integer, TxObj As Type_Text, SpB() As String, pg As Integer, s As String

        SR = New StreamReader(path, System.Text.Encoding.Default)
        pg = CInt(path.Substring(path.Length - 1, 1))
        page(pg - 1).TextList = New List(Of Type_Text)
        Do
            Tx = SR.ReadLine()
            If Tx Is Nothing Then Exit Do
            SpB = Tx.Split(" ")
            With TxObj
                .pagenumber = pg
                cnt += 1
                .ObjNr = cnt
                ' The layout is x1 y1 x2 y2 format, font number, height, style bits, orientation,
                ' fore colour, style, back colour and table number, followed by the words of the
                ' text from piece 13.
                .x1 = CInt(SpB(0))
                .y1 = CInt(SpB(1))
                .x2 = CInt(SpB(2))
                .y2 = CInt(SpB(3))
                .Fmt = CInt(SpB(4))
                .FntNr = CInt(SpB(5))
                .FntHgt = CInt(SpB(6))
                .FntSchnitt = CInt(SpB(7))
                .FntOrient = CInt(SpB(8))
                .RgbForeColor = GetRgbFromString(SpB(9), .Col_R_F, .Col_G_F, .Col_B_F)
                .Style = CInt(SpB(10))
                .RgbBackColor = GetRgbFromString(SpB(11), .Col_R_B, .Col_G_B, .Col_B_B)
                .ssTabNr = CInt(SpB(12))
                .Zeile = ""
                ' Each piece is prefixed with a space, so the joined string starts with a space.
                For ix = 13 To SpB.GetUpperBound(0)
                    .Zeile = .Zeile & " " & SpB(ix)
                Next

                ' Drops that space, the opening quote and the last character, the closing quote;
                ' for example, pieces "Hallo and Welt" give a string of length 13, and
                ' Substring(2, 10) yields Hallo Welt.
                s = .Zeile.Substring(2, (.Zeile.Length - 3))
                ' An empty text is stored as a single space.
                If s = "" Then
                    .Zeile = " "
                Else
                    .Zeile = s
                End If
                If s.Length > 254 Then
                    s = s.Substring(0, 254)
                End If
            End With
            page(pg - 1).TextList.Add(TxObj)
        Loop Until Tx Is Nothing
        SR.Close()
    End Sub

    Public Sub New(ByVal path As String, ByVal filename As String)
        'Konstruktor
        MyBase.New()
        Me.PfadName = path
        Me.DateiName = filename
        ' Reading happens immediately, so a missing directory or a malformed file makes
        ' construction throw.
        Me.Form_Read50(path, filename)

    End Sub

    Public Shared Sub Form_SaveToDb50(ByVal Fo As FormObjects)
        Beep()

    End Sub

    Public Sub Form_Read50(ByVal path As String, ByVal filename As String)
        Dim DirI As DirectoryInfo, FilI As FileInfo,
            FullN As String, Ext As String, ExtType As String, N(3) As Integer,
            ix As Integer, filArr() As FileInfo

        DirI = New DirectoryInfo(path)
        ReDim N(3)
        ' The page count must be known before any reader indexes page(pg - 1).
        Me.maxPage = GetMaxPage(path, filename)
        ReDim Me.page(maxPage - 1)
        Me.FieldList = New List(Of Type_Field)

        'Zähler auf Null setzen
        For ix = 0 To 3
            ' N(0), N(1) and N(3) carry the running object numbers of lines, boxes and texts
            ' across all their files; fields are counted separately inside Form_ReadFields.
            N(ix) = 0
        Next

        ' Matches every file with the base name and any extension, in the order the directory
        ' returns them.
        For Each FilI In DirI.GetFiles(filename & ".*")
            'Dateinamen und Erweiterung bauen
            FullN = FilI.FullName
            Ext = FilI.Extension
            ExtType = Ext.Substring(0, 2)

            'Global
            If Ext.ToUpper = ".GLB" Then
                Me.Form_ReadGlobals(FullN)
            End If

            'andere Datei, etwas lesen
            If Ext.Length = 3 Then
                Select Case ExtType.ToUpper
                    Case ".L" : Me.Form_ReadLines(FullN, N(0))
                    Case ".B" : Me.Form_ReadBoxes(FullN, N(1))
                    Case ".F" : Me.Form_ReadFields(FullN)
                    Case ".T" : Me.Form_ReadTexts(FullN, N(3))
                End Select
            End If
        Next
    End Sub

    Private Function GetMaxPage(ByVal Path As String, ByVal filename As String) As Integer
        Dim DirI As DirectoryInfo, FilI As FileInfo,
        FullN As String, Ext As String, ExtType As String, N(3) As Integer,
        ix As Integer, filArr() As FileInfo, kb As Boolean

        DirI = New DirectoryInfo(Path)
        ReDim N(3)

        'Zähler auf Null setzen
        For ix = 0 To 3
            N(ix) = 0
        Next

        For Each FilI In DirI.GetFiles(filename & ".*")
            kb = False
            'Dateinamen und Erweiterung bauen
            FullN = FilI.FullName
            Ext = FilI.Extension
            ExtType = Ext.Substring(0, 2)

            ' Files are counted with the same three-character rule that Form_Read50 uses for
            ' dispatch.
            If Ext.Length = 3 Then
                Select Case ExtType.ToUpper
                    Case ".L" : N(0) += 1
                    Case ".B" : N(1) += 1
                    Case ".F" : N(2) += 1
                    Case ".T" : N(3) += 1
                End Select
            End If
        Next
        ' The page count is the largest number of files of any one kind; for example, L1, L2, B1,
        ' T1, T2 and T3 give max(2, 1, 0, 3) = 3.
        Return Math.Max(Math.Max(N(0), N(1)), Math.Max(N(2), N(3)))
    End Function

End Class
