' Helper routines for an export-declaration application. They open a docked query window for
' managing a table's records, convert between formatted decimal text and scaled whole numbers, and
' wrap text into lines of a maximum length. They also turn a party's address columns into PDF text
' items. The xAES region builds texts for form fields (origin-country lines, net weight, filler
' lines sized to a text box) and maps customs status codes to their display texts and back.
' Database lookups go through a Type_Conn filled by DB_Open, and FindError compares against the
' module-level err* fields, which all callers of the module share.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Data
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMFormProps
Imports GarlaVex.COMDB
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports WeifenLuo.WinFormsUI
Imports System.Windows.Forms
Imports System.Drawing.Font
Imports System.Drawing
Imports System.Drawing.Graphics
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Module ATLAS
    ''' <summary>
    ''' Module-wide match criteria read by FindError. FindError calls ToUpper on each of these
    ''' strings, so they need values before it runs.
    ''' </summary>
    Private errTableName As String
    Private errFieldName As String
    Private errFieldCont As String
    Private errIndex As Int32

    ''' <summary>
    ''' Öffnet eine Datasheetview der Tabelle zum Verwalten der Daten.
    ''' Eine Suchabfrage kann vorab gestartet werden.
    ''' </summary>
    ''' <param name="ShowOpen">Wenn True, wird die Spalte "Öffnen" angezeigt</param>
    ''' <param name="ShowDelete">Wenn True, wird die Spalte "Löschen" angezeigt</param>
    ''' <param name="HeaderLine">Wird als TabText im DockForm angezeigt</param>
    Public Sub SucheDatensatz(ByVal TableName As String, ByVal ShowOpen As Boolean, ByVal ShowDelete As Boolean, ByVal HeaderLine As String, ByVal LocalHost As Boolean, ByVal MDIContainer As Object)

        Dim Conn As Type_Conn
        Dim dt As DataTable
        Dim OldPosition As Long
        Dim DoQuery As String = ""
        Dim frm As WinQuery
        Dim OrderNr As DataTable = Nothing

        ' A new query form and a new connection are created on each call, so every call opens its
        ' own window.
        frm = New WinQuery
        Conn = New Type_Conn

        ' Connection slot 0, on the local or the remote database as LocalHost selects; the filled
        ' Conn is handed to the form's Execute.
        DB_Open(0, LocalHost, Conn)

        frm.ShowOpen = ShowOpen
        frm.ShowDelete = ShowDelete
        frm.TabText = HeaderLine & " (Verwaltung)"
        frm.Name = "Demos"
        frm.ShowHint = DockState.Document
        frm._Container = MDIContainer
        ' Loads all columns ("*") of TableName with no filter or sort text; the form must be
        ' configured by the preceding lines before Execute runs.
        dt = frm.Execute(Conn, TableName, True, "*", "", "", DoQuery, OldPosition, OrderNr, False)
        ' Shown as a document tab inside the given MDI container, matching the DockState set
        ' above.
        frm.Show(MDIContainer)
    End Sub

    ''' <summary>
    ''' Scales a whole number down by 10^Stellen and formats it with Stellen decimals, e.g. 1250
    ''' with Stellen 2 becomes 12.5 before formatting.
    ''' </summary>
    Public Function MakeNumberStringFromLong(ByVal s As Long, ByVal Stellen As Integer) As String
        Dim Val As Double
        Dim i As Integer

        ' Converted to Double first so the repeated division keeps the fraction instead of
        ' truncating.
        Val = CDouble(s)
        For i = 1 To Stellen
            Val /= 10
        Next i

        Return Double_FormatString(Val, Stellen)

    End Function

    ''' <summary>
    ''' Returns the value formatted with Stellen decimals and, through GanzWert, the same digits as
    ''' one whole number.
    ''' </summary>
    Public Function MakeNumberString(ByVal s As String, ByVal Stellen As Integer, ByRef GanzWert As Long) As String
        Dim t() As String
        Dim i As Integer
        Dim k As Boolean
        Dim v As Double
        Dim Res As String
        Dim Ganz As String

        ' Text that Field_ToDouble cannot parse is treated as 0, so the result is then 0 with
        ' Stellen decimals.
        v = Field_ToDouble(s, k)
        If Not k Then v = 0
        Res = Double_FormatString(v, Stellen)

        ' Joining the comma-separated parts removes the decimal comma, e.g. a formatted "12,50"
        ' yields GanzWert 1250.
        t = Res.Split(","c)
        Ganz = ""
        For i = 0 To t.Length - 1
            Ganz &= t(i)
        Next i
        GanzWert = CLong(Ganz)

        Return Res

    End Function

    ''' <summary>
    ''' Word-wraps s into lines of at most MaxLen characters, breaking at single spaces and cutting
    ''' any word longer than MaxLen into MaxLen-sized pieces.
    ''' </summary>
    Public Function SplitText(ByVal s As String, ByVal MaxLen As Integer) As List(Of String)

        Dim t() As String
        Dim ix As Integer
        Dim Tst As String = ""
        Dim Akt As String = ""
        Dim Start As String = ""
        Dim Hilf As Integer = -1
        Dim sArray As New List(Of String)
        Dim TrimText As String

        ' Split on single spaces only; two spaces in a row give an empty word that still adds a
        ' space to the current line.
        t = s.Split(" "c)

        Akt = ""
        Start = ""
        Hilf = -1

        sArray = New List(Of String)
        For ix = 0 To t.Length - 1
            ' Trace for "aa bbb cc" with MaxLen 6: "aa", then "aa bbb" (6 fits), then "aa bbb cc"
            ' (9) overflows, so the result is "aa bbb" and "cc".
            Tst = Akt & " " & t(ix)
            If Tst.Length <= MaxLen Then
                If ix > 0 Then Akt &= " "
                Akt &= t(ix)
            Else
                ' The current line is only stored if it holds more than blanks, so an overflow on
                ' the first word adds no empty line.
                TrimText = Akt.Trim
                If TrimText <> "" Then sArray.Add(Akt)
                Akt = t(ix)
                ''Prüfe ob einzelnes Wort zu lang
                If Akt.Length > MaxLen Then
                    ' For a word "abcdefghij" with MaxLen 4, "abcd" and "efgh" are stored and "ij"
                    ' stays as the start of the next line; MaxLen must be at least 1 for this loop
                    ' to shorten Akt.
                    Do
                        sArray.Add(Akt.Substring(0, MaxLen))
                        Akt = Akt.Substring(MaxLen)
                    Loop While Akt.Length > MaxLen
                End If
            End If
        Next ix
        ' The last partial line is added here. Empty or blank input therefore returns an empty
        ' list.
        TrimText = Akt.Trim
        If TrimText <> "" Then
            sArray.Add(Akt)
        End If

        If sArray Is Nothing Then
            sArray.Add("")
        End If
        Return sArray
    End Function

    ''' <summary>
    ''' True when Err matches all four module-level criteria. Table and field names are compared
    ''' case-insensitively, and FeldInhalt is compared against the upper-cased stored content.
    ''' </summary>
    Private Function FindError(ByVal Err As Type_Error) As Boolean
        Dim b As Boolean
        ' VB's And does not short-circuit, so every comparison runs even after one fails.
        b = (Err.FeldInhalt = errFieldCont.ToUpper _
             And Err.TableName.ToUpper = errTableName.ToUpper _
              And errFieldName.ToUpper = Err.FieldName.ToUpper _
               And errIndex = Err.Index)
        Return b
    End Function

    ''' <summary>
    ''' Writes one labelled party line into Items. The data comes from the first row of table "AM",
    ''' in the columns named Beteiligter plus a suffix. Advances y by LineHgt so the caller's cursor
    ''' moves to the next line.
    ''' </summary>
    Private Sub ImportBeteiligtenString(ByVal ds As DataSet, _
                                        ByRef Items As List(Of Type_PDFObj), _
                                        ByVal Kennung As String, _
                                        ByVal Beteiligter As String, _
                                        ByRef x As Double, _
                                        ByRef y As Double, _
                                        ByRef LineHgt As Double)

        Dim s As String
        Dim Font As String = "Courier New"
        Dim FontSize As Single = 8
        Dim Len As Integer
        Dim IsLong As Boolean
        Dim diff As Integer

        ''Check for emptyness
        s = CString(ds.Tables("AM").Rows(0).Item(Beteiligter)).Trim
        ''Länder-Kennzeichen
        Dim Land As String = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "Land")).Trim
        ''Name
        Dim Name As String = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "Name")).Trim
        ''Ort
        Dim Ort As String = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "Ort")).Trim
        ''PLZ
        Dim PLZ As String = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "PLZ")).Trim
        ''Straße
        Dim Str As String = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "Strasse")).Trim
        ''Zollnummer
        Dim Zoll As String = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "TIN")).Trim
        ''Zollnummer 2  Zusatz für Zollnummer 2
        Dim Zoll2 As String = ""
        ' Only non-recipient parties read the ZollNr column and are skipped when every part is
        ' blank; an "Empfaenger" line is always written, even if empty.
        If Beteiligter <> "Empfaenger" Then
            Zoll2 = CString(ds.Tables("AM").Rows(0).Item(Beteiligter & "ZollNr")).Trim
            If s = "" And Land = "" And Name = "" And Ort = "" And PLZ = "" And Str = "" And Zoll = "" And Zoll2 = "" Then Exit Sub
        End If

        ''Check for too long addresses -> 128 chars only
        Len = s.Length + Land.Length + Name.Length + Ort.Length + PLZ.Length + Str.Length + Zoll.Length + 24
        ' The 24 covers the separators and label text added below; the total is held to 128
        ' characters by shortening street first and name second.
        IsLong = Len > 128
        diff = Len - 128

        If IsLong Then

            ''Straße kürzen, ggf. danach den Namen
            Dim OldLen As Integer = Str.Length

            ' Trace: Len 140 gives diff 12, and a 20-char street is cut to 8 chars plus "..."
            ' (11). Len becomes 140 - 20 + 11 = 131, which is still over.
            Dim MinLen As Integer = Math.Max(1, Str.Length - diff)
            If Str.Length >= MinLen Then
                Str = Str.Substring(0, MinLen)
                Str &= "..."
            End If

            ' The limit is rechecked after adding "..." because the ellipsis can keep the length
            ' above 128.
            Len = Len - OldLen + Str.Length
            If Len > 128 Then
                diff = Len - 128
                ' Continuing the trace: 131 gives diff 3, and a 30-char name is cut to 30 - 3 - 3
                ' = 24 chars plus "...", bringing the total to 128.
                Dim MinLen2 As Integer = Math.Max(1, Name.Length - diff - 3)
                If Name.Length >= MinLen2 Then
                    Name = Name.Substring(0, MinLen2)
                    Name &= "..."
                End If
            End If

        End If

        ' Assembled as "<base> <Name>, <Land>-<PLZ> <Ort>, <Str>(Zollnummer: <TIN>)", with each
        ' part only present when not blank.
        If Name <> "" Then s &= " " & Name
        If Land <> "" Then s &= ", " & Land
        If PLZ <> "" Then s &= "-" & PLZ
        If Ort <> "" Then s &= " " & Ort
        If Str <> "" Then s &= ", " & Str
        If Zoll <> "" Then s &= "(Zollnummer: " & Zoll & ")"
        s = s.Trim

        ' Only the declarant line gets the authorisation number appended, and it is not counted in
        ' the 128-character limit.
        If Beteiligter = "Anmelder" Then
            Dim Bewil As String = CString(ds.Tables("AM").Rows(0).Item("Bewilligung")).Trim
            If Bewil <> "" Then
                s &= ", Bewilligung Nr.: " & Bewil
            End If
        End If

        ' Label and text are placed as separate items, the text 34 units right of the label on the
        ' same y.
        pdfImportItemText(Items, x, y, Kennung & ":", Font, FontSize, 1, True)
        pdfImportItemText(Items, x + 34, y, s, Font, FontSize, 0, True)

        ' y is ByRef, so the next call for another party starts one line lower.
        y += LineHgt   'Abstand nach oben um Abstand der Zeilen

    End Sub

#Region "xAES-Checks"
    ''' <summary>
    ''' Builds the heading "Ursprungsland &lt;name&gt;: " plus a line break for an origin category.
    ''' "_A" and "_B" are fixed texts; any other value is looked up as an ISO code.
    ''' </summary>
    Private Function AES_GetKatline(ByVal conn As Type_Conn, ByVal kat As String) As String
        'Ursprungskategorie:
        'A   Bundesrepublik Deutschland
        'B   Europäische Gemeinschaft
        Dim s As String = "Ursprungsland "

        Select Case kat
            Case "_A"
                s &= "Bundesrepublik Deutschland: " & vbCrLf
            Case "_B"
                s &= "Europäische Gemeinschaft: " & vbCrLf
            ' Looks up the row in "Länder" with ISO = kat and Default = True; only the first row's
            ' official name is used.
            Case Else
                Dim ff() As Type_FldVal = Nothing
                TypeFldVal_Set(ff, "ISO", kat)
                TypeFldVal_Set(ff, "Default", True, "Boolean")
                Dim dt As DataTable = Table_Select(conn, "Länder", False, Nothing, ff, Nothing, Nothing)
                Dim v As String = String.Empty
                If Not DataTable_IsEmpty(dt) Then
                    v = CString(dt.Rows(0).Item("Offizielle Bezeichnung"))
                End If
                ' When no country matches, the name is empty and the result is "Ursprungsland : "
                ' with the line break.
                s &= (v & ": " & vbCrLf)
        End Select
        Return s
    End Function


    ''' <summary>
    ''' Estimates how many characters fit on one line of tb by measuring ever longer runs of "X" in
    ''' the box's font against its width in pixels.
    ''' </summary>
    Private Function AES_TextBox_GetMaxCharsPerLine(ByVal tb As TextBox) As Int32
        Dim MaxChars As Int32
        Dim Tst As String
        Dim f As System.Drawing.Font
        Dim g As Graphics
        Dim Test As SizeF
        Dim MaxWidth As Single

        f = tb.Font
        MaxWidth = tb.Width
        ' The Graphics object is disposed on both return paths below.
        g = tb.CreateGraphics
        g.PageUnit = GraphicsUnit.Pixel

        Tst = "X"
        Test = g.MeasureString(Tst, f)
        MaxChars = 0
        ' MaxChars counts only the X added after the first one. If "XXX" fits and "XXXX" does not,
        ' the result is 2.
        While Test.Width < MaxWidth
            Tst &= "X"
            Test = g.MeasureString(Tst, f)
            If Test.Width <= MaxWidth Then
                MaxChars += 1
            Else
                ' The first run that is wider than the box ends the search with the count so far.
                g.Dispose()
                Return MaxChars
            End If
        End While

        g.Dispose()
        ' Reached only when a single "X" is not narrower than the box, so the result is 0.
        Return 0
    End Function

    ''' <summary>
    ''' Splits s into lines of at most MaxLen characters, preferring to break at a space, comma or
    ''' period. Returns Nothing for blank text and a single element when MaxLen is 0 or the text
    ''' already fits.
    ''' </summary>
    Private Function AES_SplitText(ByVal s As String, ByVal MaxLen As Int32) As String()
        Dim X As Int32
        Dim derText As String
        Dim t As Int32
        Dim Res() As String = Nothing

        s = s.TrimEnd
        If s.Trim = "" Then Return Nothing
        If MaxLen = 0 Then
            ReDim Preserve Res(0)
            Res(0) = s
            Return Res
        End If
        X = 0
        If s.Length <= MaxLen Then
            ReDim Preserve Res(0)
            Res(0) = s
            Return Res
        End If
        Do
            Dim ok As Boolean
            Dim Z As Char
            Z = " "c
            If s.Length <= MaxLen Then
                'S bildet bereits eine Zeile:
                derText = s
                s = ""
            Else
                ''String bildet zunächst eine Zeile
                Z = s.Chars(MaxLen)
                ' If the character just past the chunk is a separator, the chunk is cut there.
                ' Otherwise the code walks back to the last space, period or comma inside the
                ' chunk, as long as it contains a space.
                derText = s.Substring(0, MaxLen)
                ''Abschneiden der ersten Zeile von s
                t = MaxLen
                ' Trace: "Hallo Welt und mehr" with MaxLen 8 has 'l' at index 8. It walks back to
                ' the space at 5 and yields "Hallo", then "Welt und", then "mehr".
                If Not (Z = " "c) And Not (Z = ","c) And Not (Z = "."c) And derText.Contains(" ") Then
                    t = MaxLen
                    Do
                        t -= 1
                    Loop Until (derText.Chars(t) = " "c Or derText.Chars(t) = "."c Or derText.Chars(t) = ","c)
                    Z = " "c
                End If
                ' The separator found at t is excluded from the line, and Z is forced to space so
                ' the next step skips it.
                derText = s.Substring(0, t)
            End If
            ''Wenn abgeschnittenes Zeichen ein Space war...weg damit
            If Z = " "c Then
                ' Skips the break character itself. After a hard cut (no space in the chunk), t
                ' stays at MaxLen and no character is lost.
                t += 1
            End If
            ' Guarded because s may already have been emptied when the rest fit on one line.
            If t < s.Length Then s = s.Substring(t)
            ''Prüfen, ob die abgeschnittene Zeile mit einem Space begann:
            Do
                ' Leading spaces, commas and periods of the remainder are dropped, so punctuation
                ' at a break appears on neither line.
                ok = s.StartsWith(" ") Or s.StartsWith(",") Or s.StartsWith(".")
                If ok Then
                    s = s.Substring(1)
                End If
            Loop Until s = "" Or Not ok
            X += 1
            ' The array grows by one element per line, so its length equals the number of lines
            ' produced.
            ReDim Preserve Res(X - 1)
            Res(X - 1) = derText

        Loop Until s = ""

        Return Res
    End Function

    ''' <summary>
    ''' Pads derText with lines of "X" so the text fills the field's line count. It sizes an
    ''' off-screen TextBox to the field's width, height and font, then counts the wrapped lines it
    ''' produces.
    ''' </summary>
    Private Sub AES_MakeBuchhalterNase(ByVal f As GarlaVex.COMFormProps, _
                                   ByVal feldname As String, _
                                   ByRef derText As String)
        Dim a As Type_FieldAttr
        Dim H As Single
        Dim W As Single
        Dim tb As New TextBox
        Dim MaxCharsPerLine As Integer
        Dim lines() As String
        Dim Fuellzeile As String
        Dim nlines As Integer
        Dim lines_to_add As Integer
        Dim i As Integer
        Dim Zeichen As Int32
        Dim Zeilen As Int32

        a = Nothing

        f.Zoom = 1
        ''get field attributes
        f.Field_FindAttributes(feldname, Zeilen, Zeichen, W, H, a)
        lines = Nothing

        ' The box takes the field's size from Field_FindAttributes, so the line wrapping matches
        ' the field's area.
        tb.SetBounds(0, 0, CInt(W), CInt(H))
        tb.Text = derText
        tb.Multiline = True

        ''setdefaultfont
        tb.Font = New System.Drawing.Font(a.FontName, CSng(a.FontSize), GarlaVex.COMModuleGlobals.FontStyle_FromHandle(a.FontSchnitt), GraphicsUnit.Point)
        ''testtextbox
        MaxCharsPerLine = AES_TextBox_GetMaxCharsPerLine(tb)
        ''get all lines
        GarlaVex.COMModuleGlobals.TextBox_GetLines(tb, 0, 0, lines)
        ''get number of lines
        nlines = lines.Length
        ' Negative when the text already has more lines than the field, in which case the loop
        ' below does not run.
        lines_to_add = Zeilen - nlines
        ' Each filler line is as wide as AES_TextBox_GetMaxCharsPerLine reports for this box.
        Fuellzeile = StrDup(MaxCharsPerLine, "X")
        ' The loop bound is inclusive, so Zeilen - nlines + 1 filler lines are added, e.g. 4
        ' for Zeilen 5 and 2 text lines; none when the text already has more lines.
        For i = 0 To lines_to_add
            derText &= Fuellzeile & vbCrLf
        Next i
        ' The font is read before disposing the box so both objects created here are released.
        Dim tbFont As System.Drawing.Font = tb.Font
        tb.Dispose()
        tbFont.Dispose()

    End Sub

    ''' <summary>
    ''' Sums the "Eigenmasse" column and returns it as text in the current culture; non-numeric or
    ''' empty cells are skipped, and an empty table gives "0".
    ''' </summary>
    Private Function AES_GetNettoGewicht(ByVal dt As DataTable) As String
        Dim d As Double = 0
        For i As Integer = 0 To dt.Rows.Count - 1
            ' For rows 1.5, "" and 2 the sum is 3.5; the blank row is ignored instead of raising a
            ' conversion error.
            If IsNumeric(dt.Rows(i).Item("Eigenmasse")) Then
                d += CDbl(dt.Rows(i).Item("Eigenmasse"))
            End If
        Next i
        Return d.ToString

    End Function

    ''' <summary>
    ''' Returns the origin-country text for a form. Only "uz" produces one; "eur1", "atr" and any
    ''' other form name return an empty string.
    ''' </summary>
    Private Function AES_GetUrsprungsland(ByVal dt As DataTable, _
                                    ByVal formname As String) As String

        Dim land As String
        Dim s As String
        Dim fldname As String
        Dim old As String
        Dim i As Int32
        Dim count As Int32
        Dim ff() As Type_FldVal = Nothing
        Dim conn As New Type_Conn
        Dim dt1 As DataTable

        land = String.Empty
        ' An empty table yields an empty string for every form name.
        If DataTable_IsEmpty(dt) Then Return land
        ''Alle Zeilen auf gleiches Ursprungsland prüfen
        Select Case formname.ToLower
            Case "uz"
                land = "siehe Feld 6"
                fldname = "Ursprungsland"
                old = CString(dt.Rows(0).Item(fldname))
                count = 1
                ' Stops at the first row whose country differs from row 0, so count is only ever 1
                ' or 2.
                For i = 0 To dt.Rows.Count - 1
                    If Not CString(dt.Rows(i).Item(fldname)) = old Then
                        count += 1
                        Exit For
                    End If
                Next i
                ' Mixed origins give "siehe Feld 6" instead of a country name.
                If count > 1 Then Return land
                TypeFldVal_Set(ff, "ISO", old)
                ' An empty country in the first row ends the lookup with an empty string.
                If CString(ff(0).Value) = String.Empty Then Return String.Empty

                ' Connection slot 1 on the local database; Using disposes it on every return
                ' inside the block.
                Using db As System.Data.Common.DbConnection = DB_Open(1, True, conn)
                    ''Wenn es sich um eine Ursprungsland EG handelt, dann über die EG_Mitgliedsstaaten abhandeln
                    If Table_GetRecCount(conn, "Mitgliedstaat_EG", ff) >= 1 Then
                        ' EU member states are checked first and get their name plus a line with
                        ' the community suffix. Other countries fall back to the official name in
                        ' "Länder", or to an empty string when none is found.
                        s = Table_GetFieldValue(conn, "Mitgliedstaat_EG", ff, "Bezeichnung") & vbCrLf & "(Euopäische Gemeinschaft)"
                        Return s
                    End If
                    dt1 = Table_Select(conn, "Länder", False, Nothing, ff, Nothing, Nothing)
                    If Not DataTable_IsEmpty(dt1) Then
                        Return CString(dt1.Rows(0).Item("Offizielle Bezeichnung"))
                    End If
                End Using
            Case "eur1"
            Case "atr"
            Case Else
                Return String.Empty
        End Select
        Return String.Empty

    End Function

    ''' <summary>
    ''' Maps a status display text to its customs status code, e.g. "Angenommen" to "14a". Unknown
    ''' text gives "", and new entries must also be added to Zollstatus_GetText so both directions
    ''' stay inverse.
    ''' </summary>
    Public Function Zollstatus_Get(ByVal StatusText As String) As String
        Select Case StatusText
            Case "Senden fehlgeschlagen"
                Return "97"
            Case "Stornoantrag gestellt"
                Return "07"
            Case "Versendet, warten auf Antwort (04)"
                Return "04"
            Case "Zugestellt, warten auf Entgegennahme"
                Return "00"
            Case "Versendet, warten auf Antwort"
                Return "01"
            Case "Zum Zoll weitergeleitet, warten auf Antwort"
                Return "03"
            Case "Versendeter Vorgang fehlerhaft"
                Return "02"
            Case "Technische Fehler im versendeten Vorgang"
                Return "06"
            Case "Fachliche Fehler im versendeten Vorgang"
                Return "05"
            Case "Neuer Vorgang"
                Return "--"
            Case "Entgegengenommen, abgelehnt (§9 AWV)"
                Return "11"
            Case "Entgegengenommen"
                Return "12"
            Case "Nicht angenommen"
                Return "13"
            Case "Angenommen"
                Return "14a"
            Case "Angenommen/Änderung"
                Return "14b"
            Case "Nicht überlassen"
                Return "15"
            Case "Überlassen (ABD vorhanden)"
                Return "16"
            Case "Überlassen (erg./vollst. AM erwartet)"
                Return "30"
            Case "Überlassen (erg./vollst. AM liegt vor)"
                Return "31"
            Case "Ausgang ganz/teilweise bestätigt"
                Return "32"
            Case "Ausgang ganz/teilweise bestätigt (33)"
                Return "33"
            Case "Erledigt (Ausfuhrnachweis vorhanden)"
                Return "35"
            Case "Ausgang untersagt"
                Return "36"
            Case "Bearbeitung außerhalb AES"
                Return "37"
            Case "Ungültig/storniert"
                Return "38"
            Case "Vorgang manuell beendet"
                Return "99"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Inverse of Zollstatus_Get, turning a status code back into its display text. Codes are
    ''' strings, so "14a", "14b" and "--" are valid, and an unknown code gives "".
    ''' </summary>
    Public Function Zollstatus_GetText(ByVal Status As String) As String
        Select Case Status
            Case "97"
                Return "Senden fehlgeschlagen"
            Case "07"
                Return "Stornoantrag gestellt"
            Case "00"
                Return "Zugestellt, warten auf Entgegennahme"
            Case "03"
                Return "Zum Zoll weitergeleitet, warten auf Antwort"
            Case "01"
                Return "Versendet, warten auf Antwort"
            Case "04"
                Return "Versendet, warten auf Antwort (04)"
            Case "02"
                Return "Versendeter Vorgang fehlerhaft"
            Case "06"
                Return "Technische Fehler im versendeten Vorgang"
            Case "05"
                Return "Fachliche Fehler im versendeten Vorgang"
            Case "--"
                Return "Neuer Vorgang"
            Case "11"
                Return "Entgegengenommen, abgelehnt (§9 AWV)"
            Case "12"
                Return "Entgegengenommen"
            Case "13"
                Return "Nicht angenommen"
            Case "14a"
                Return "Angenommen"
            Case "14b"
                Return "Angenommen/Änderung"
            Case "15"
                Return "Nicht überlassen"
            Case "16"
                Return "Überlassen (ABD vorhanden)"
            Case "30"
                Return "Überlassen (erg./vollst. AM erwartet)"
            Case "31"
                Return "Überlassen (erg./vollst. AM liegt vor)"
            Case "32"
                Return "Ausgang ganz/teilweise bestätigt"
            Case "33"
                Return "Ausgang ganz/teilweise bestätigt (33)"
            Case "35"
                Return "Erledigt (Ausfuhrnachweis vorhanden)"
            Case "36"
                Return "Ausgang untersagt"
            Case "37"
                Return "Bearbeitung außerhalb AES"
            Case "38"
                Return "Ungültig/storniert"
            Case "99"
                Return "Vorgang manuell beendet"
            Case Else
                Return ""
        End Select
    End Function

#End Region

End Module
