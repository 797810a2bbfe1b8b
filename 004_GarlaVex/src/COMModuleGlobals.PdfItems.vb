' Turns form layouts and report data into PDF drawing items, imports form definitions into
' database tables, and supplies small helpers for server time, licence expiry, messages and value
' conversion. The pdfImportItem routines each append one Type_PDFObj to a caller-owned list, with
' millimetre units and a marker or literal text in Txt. pdfAddYPos advances a running y position
' and, on overflow, appends a page break and redraws header items. Formular_Import5x reads a
' FormObjects definition and writes the form, field, box, line and text rows, reusing or creating
' colour and font records as it goes. SetSystemTimeWS fills the shared server time that
' GetSystemTime later returns.
Imports System.Data.Common

Partial Public Module COMModuleGlobals


    ''' <summary>
    ''' Marker values stored in Type_PDFObj.Txt to tell layout items apart from plain text;
    ''' pdfAddYPos checks for the line marker when it redraws headers.
    ''' </summary>
    Public Const PDFITEM_NEWPAGE As String = "#NEWPAGE"
    Public Const PDFITEM_LINE As String = "#LINE"
    Public Const PDFITEM_BOX As String = "#BOX"
    Public Const PDFITEM_IMAGE As String = "#IMAGE"

    Public Const DefaultFontName As String = "Courier New"




    ''' <summary>
    ''' Loads the document with RecDef.IDRec joined to its detail rows and returns the trimmed value
    ''' of column W(2059) from the first joined row. Single quotes in the ID are doubled so the
    ''' value stays inside the SQL string literal. When no row matches, the empty PDFHeader is
    ''' returned.
    ''' </summary>
    Public Function Data_GetPDFPath(ByRef RecDef As Type_RecDefine) As String

        Dim s As String
        Dim Sql As String = "SELECT * FROM Document INNER JOIN DocumentDetails ON Document.ID = DocumentDetails.ParentID WHERE Document.ID = '" & CString(RecDef.IDRec).Replace("'", "''") & "'"
        Dim PDFHeader As String = ""

        Dim dt As DataTable
        Dim c As Type_Conn = Nothing
        Using MyConnection As DbConnection = DB_Open(RecDef.DBHandle, RecDef.LocalHost, c)
            dt = Table_Select(c, Sql)
            If Not (DataTable_IsEmpty(dt)) Then
                s = CString(dt.Rows(0).Item(W(2059))).Trim
            Else
                Return PDFHeader
            End If
        End Using
        Return s
    End Function

    ''' <summary>
    ''' Appends an unfilled black rectangle from (x1, y1) to (x2, y2) with border thickness d, in
    ''' millimetres.
    ''' </summary>
    Public Sub pdfImportItemBox(ByRef Items As List(Of Type_PDFObj), x1 As Double, y1 As Double, x2 As Double, y2 As Double, d As Double)

        Dim Item As New Type_PDFObj
        Item.Einh = "MM"
        Item.Zoom = "1.0"
        Item.x1 = x1
        Item.y1 = y1
        Item.x2 = x2
        Item.y2 = y2
        Item.ThickN = d
        Item.Txt = PDFITEM_BOX
        Item.Col_R = 0
        Item.Col_G = 0
        Item.Col_B = 0
        Item.Gefuellt = False
        Items.Add(Item)

    End Sub

    ''' <summary>
    ''' Appends an image item whose Txt carries the image marker and whose Parameter carries the
    ''' file path. The default zoom is set first and then replaced by the caller's Zoom.
    ''' </summary>
    Public Sub pdfImportItemImage(ByRef Items As List(Of Type_PDFObj), Path As String, x1 As Double, y1 As Double, Zoom As Double)

        Dim Item As New Type_PDFObj
        Item.Einh = "MM"
        Item.Zoom = "1.0"
        Item.x1 = x1
        Item.y1 = y1
        ' Overwrites the "1.0" default two lines above, so the item always uses the Zoom argument.
        Item.Zoom = Zoom
        Item.Txt = PDFITEM_IMAGE
        Item.Parameter = Path
        Items.Add(Item)

    End Sub

    ''' <summary>
    ''' Appends a line from (x1, y1) to (x1 + Len, y2). Only the end x is derived from a length, so
    ''' the line is horizontal only when y2 equals y1. For example, x1 = 20 and Len = 50 give x2 =
    ''' 70. The colour defaults to black.
    ''' </summary>
    Public Sub pdfImportItemLine(ByRef Items As List(Of Type_PDFObj), x1 As Double, y1 As Double, Len As Double, y2 As Double, d As Double, Optional R As Integer = 0, Optional G As Integer = 0, Optional B As Integer = 0)

        Dim Item As New Type_PDFObj
        Item.Einh = "MM"
        Item.Zoom = "1.0"
        Item.x1 = x1
        Item.y1 = y1
        Item.x2 = x1 + Len
        Item.y2 = y2
        Item.ThickN = d
        Item.Txt = PDFITEM_LINE
        Item.Col_R = R
        Item.Col_G = G
        Item.Col_B = B
        Items.Add(Item)

    End Sub

    ''' <summary>
    ''' Appends a page-break marker with only Txt set. Position, font and colour fields keep their
    ''' defaults.
    ''' </summary>
    Public Sub pdfImportItemNewPage(ByRef Items As List(Of Type_PDFObj))
        Dim Item As New Type_PDFObj
        Item.Txt = PDFITEM_NEWPAGE
        Items.Add(Item)
    End Sub

    ''' <summary>
    ''' Advances y by yAdd while the result stays within yHgt, and returns False. Otherwise it
    ''' starts a new page: y resets to yMin, a page break is appended, and any header items are
    ''' redrawn, each one moving y down by LineHgt. It then returns True. With yHgt = 280, y = 270
    ''' and yAdd = 5 gives y = 275 and False. With y = 278, the page breaks and, with two header
    ''' items and LineHgt = 5, y ends at yMin + 10. After a break yAdd itself is not applied.
    ''' </summary>
    Public Function pdfAddYPos(ByRef y As Double, yAdd As Double, yMin As Double, yHgt As Double, LineHgt As Double, ByRef PDFItems As List(Of Type_PDFObj), Optional HeaderItems() As Type_PDFObj = Nothing) As Boolean

        ' The comparison is inclusive, so a step that lands exactly on yHgt still fits on the
        ' current page.
        If y + yAdd <= yHgt Then
            y = y + yAdd
            Return False
        Else
            y = yMin
            pdfImportItemNewPage(PDFItems)
            If Not HeaderItems Is Nothing Then
                For i As Integer = 0 To HeaderItems.Length - 1
                    Select Case HeaderItems(i).Txt
                        Case PDFITEM_LINE
                            ' Header lines keep their original x extent but are moved to the
                            ' current y, made horizontal and drawn at a fixed thickness of 0.2.
                            pdfImportItemLine(PDFItems, HeaderItems(i).x1, y, HeaderItems(i).x2 - HeaderItems(i).x1, y, 0.2)
                        Case Else
                            ' Any other header item is re-emitted as text at its x and the current
                            ' y, with its own font settings and Ok = True, so it is black.
                            pdfImportItemText(PDFItems, HeaderItems(i).x1, y, HeaderItems(i).Txt, HeaderItems(i).FntName, HeaderItems(i).FntHgt, HeaderItems(i).FntSchnitt, True)
                    End Select
                    y = y + LineHgt
                Next
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Appends a text item at (x, y) with the given font name, height and style. The text is black
    ''' unless Ok is False.
    ''' </summary>
    Public Sub pdfImportItemText(ByRef Items As List(Of Type_PDFObj), x As Double, y As Double, Txt As String, FntName As String, FntHgt As Double, FntSchnitt As Integer, Optional Ok As Boolean = True)

        Dim Item As New Type_PDFObj
        Item.FntName = FntName
        Item.FntHgt = FntHgt
        Item.FntSchnitt = FntSchnitt
        Item.x1 = x
        Item.y1 = y
        Item.Col_R = 0
        Item.Col_G = 0
        Item.Col_B = 0
        Item.Einh = "MM"
        Item.Zoom = "1.0"
        Item.Txt = Txt

        ' A False Ok only sets the red component to 255, which makes the text pure red as a
        ' visible flag.
        If Not Ok Then
            Item.Col_R = 255
        End If

        Items.Add(Item)

    End Sub

    ''' <summary>
    ''' Truncates s to at most MaxLen characters after passing it through CString. A MaxLen below
    ''' zero makes Substring throw.
    ''' </summary>
    Public Function String_Cut(ByVal s As String, ByVal MaxLen As Integer) As String

        s = CString(s)

        If s.Length <= MaxLen Then
            Return s
        Else
            Return s.Substring(0, MaxLen)
        End If

    End Function

    ''' <summary>
    ''' Maps line-style codes 0 to 4 to short text patterns that sketch the style. Any other code
    ''' gives an empty string.
    ''' </summary>
    Public Function GetSolidStr(ByVal Code As Integer) As String

        Select Case Code
            Case 0 : Return "_______"
            Case 1 : Return "_ _ _ _ _"
            Case 2 : Return "..............."
            Case 3 : Return "_ . _ . _ ."
            Case 4 : Return "_ .._.._.."
            Case Else : Return ""
        End Select

    End Function

    ''' <summary>
    ''' Strips at most one leading and one trailing double quote, each checked on its own, so
    ''' unbalanced quotes are removed too. A lone quote character becomes an empty string.
    ''' </summary>
    Public Function RemoveQuotes(ByVal s As String)

        If s.StartsWith("""") Then
            s = s.Substring(1)
        End If
        If s.EndsWith("""") Then
            s = s.Substring(0, s.Length - 1)
        End If
        Return s

    End Function

    ''' <summary>
    ''' Only code 5 yields Courier New. Every other code, 31 included, yields Arial.
    ''' </summary>
    Public Function getFontname5x(ByVal t As Integer) As String

        If t = 31 Then   'Schriftart
            Return "Arial"
        ElseIf t = 5 Then
            Return "Courier New"
        Else
            Return "Arial"
        End If

    End Function

    ''' <summary>
    ''' Codes 129 and 160 become the multi-line field type. Any other code is encoded as "SINGLE"
    ''' followed by the number, so 12 becomes "SINGLE12".
    ''' </summary>
    Public Function GetFeldTyp5x(ByVal t As Integer) As String

        If t = 129 Or t = 160 Then
            Return FTYP_MULTITEXT
        Else
            Return "SINGLE" & t.ToString
        End If

    End Function

    ''' <summary>
    ''' Looks the form up by name in the in-memory form table and returns its FormIndex. It returns
    ''' 0 when no row matches, and the first row when several match. Quotes are doubled to keep the
    ''' DataTable.Select filter valid.
    ''' </summary>
    Public Function GetFormIndex(ByVal FormName) As Integer

        Dim rows() As DataRow
        Dim NewVal As Integer = 0
        rows = glb_Par.dtform.Select("Name = '" & CString(FormName).Replace("'", "''") & "'")
        If rows.Length > 0 Then
            NewVal = CInteger(rows(0)("FormIndex"))
        End If
        GetFormIndex = NewVal

    End Function

    ''' <summary>
    ''' Builds a negative number by concatenating the first three characters of the licence number,
    ''' the user number, the form index passed through String_Fill with "0" and 3, and the instance
    ''' number capped at 9. A non-numeric user is replaced by ZOLLSTATUS_EMPFANGEN before
    ''' concatenation. CLong throws if the combined text is not numeric.
    ''' </summary>
    Public Function MakeAutoSaveNr(ByVal FormIndex As Integer, ByVal InstanzNr As Integer) As Long
        Dim sW As String = glb_Par.User
        If Not IsNumeric(sW) Then sW = ZOLLSTATUS_EMPFANGEN
        Return CLong(glb_Par.LizenzNummer.Substring(0, 3) & sW & String_Fill(FormIndex.ToString, "0"c, 3, 0) & Math.Min(9, InstanzNr).ToString) * -1
    End Function

    ''' <summary>
    ''' Imports one form definition read from Path and writes it into the form tables over
    ''' connection handle 1. The form header is written first, then one row per field, box, line and
    ''' non-blank text. Before each row FldVal is reset to Nothing so that values from the previous
    ''' record do not carry over.
    ''' </summary>
    Public Sub Formular_Import5x(ByVal Path As String, ByVal FormName As String)

        Dim FldVal() As Type_FldVal
        Dim ColIDX As Long
        Dim dataDir As New IO.DirectoryInfo(Path)
        Dim Dat As New Type_DBStandardValues()
        Dim Obj As New FormObjects(Path, FormName)
        Dim Field5x As String
        Dim Conn As New Type_Conn
        Dim IDX As Long = 0
        Dim FontIDX As Long
        Dim FontColorIDX As Long
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim i1 As Integer

        Using MyConnection As DbConnection = DB_Open(1, True, Conn)

            TypeFldVal_Set(FldVal, "Name", Obj.DateiName)
            ' The old header row is deleted only when exactly one row with this name exists. Zero
            ' or several matches leave the table unchanged before the insert.
            If Table_GetRecCount(Conn, TBL.FORMULAR, FldVal) = 1 Then Table_RecDelete(Conn, TBL.FORMULAR, FldVal)
            TypeFldVal_Set(FldVal, "Seiten", Obj.maxPage, W(7001))
            TypeFldVal_Set(FldVal, "Beschreibung", Obj.Beschreibung)
            TypeFldVal_Set(FldVal, "Höhe", mm(0, Obj.Hoehe, 2), W(7007))
            TypeFldVal_Set(FldVal, "Breite", mm(0, Obj.Breite, 2), W(7007))
            TypeFldVal_Set(FldVal, "Einheit", "MM")
            ' Colours are stored as records. An existing RGB match is reused, and a negative ID
            ' means none exists, so a new one is saved. The same pattern recurs for every box,
            ' line and text colour below.
            ColIDX = Color_GetID(Conn, 1001, Obj.BGCol_R, Obj.BGCol_G, Obj.BGCol_B)
            If ColIDX < 0 Then ColIDX = Color_Save(Conn, 1001, Obj.BGCol_R, Obj.BGCol_G, Obj.BGCol_B)
            TypeFldVal_Set(FldVal, "BGCol", ColIDX, W(7001))
            Table_RecInsert(Conn, TBL.FORMULAR, FldVal, False, False, Dat)

            ' Field rows use their list index as Objektnummer, and each is written with a fixed
            ' company number and user.
            For i = 0 To Obj.FieldList.Count - 1

                FldVal = Nothing
                TypeFldVal_Set(FldVal, "Formularname", Obj.DateiName)
                TypeFldVal_Set(FldVal, "Firmennummer", "00000")
                TypeFldVal_Set(FldVal, "User", ZOLLSTATUS_EMPFANGEN)
                TypeFldVal_Set(FldVal, "Objektnummer", i, W(7001))
                TypeFldVal_Set(FldVal, "Seitennummer", Obj.FieldList(i).pagenumber, W(7001))
                TypeFldVal_Set(FldVal, "x1", mm(0, Obj.FieldList(i).x1, 2), W(7007))
                TypeFldVal_Set(FldVal, "y1", mm(0, Obj.FieldList(i).y1, 2), W(7007))
                TypeFldVal_Set(FldVal, "Länge", mm(0, Obj.FieldList(i).xLen, 2), W(7007))
                TypeFldVal_Set(FldVal, "Höhe", mm(0, Obj.FieldList(i).yHgt, 2), W(7007))
                TypeFldVal_Set(FldVal, "FeldTyp", GetFeldTyp5x(Obj.FieldList(i).Typ))
                TypeFldVal_Set(FldVal, "Hilfecode1", Obj.FieldList(i).HelpCode1)
                TypeFldVal_Set(FldVal, "Hilfecode2", Obj.FieldList(i).HelpCode2)
                Field5x = Obj.FieldList(i).FldBez
                ' Field names may come wrapped in double quotes. The stripped name is stored both
                ' as the field name and in Feldname5_1.
                Field5x = RemoveQuotes(Field5x)
                TypeFldVal_Set(FldVal, "Feldname", Field5x)
                TypeFldVal_Set(FldVal, "Feldname5_1", Field5x)
                Table_RecInsert(Conn, TBL.FORMULARFELDER, FldVal, False, False, Dat)

            Next

            ' Box numbering restarts at 0 and then runs on across all pages instead of restarting
            ' for each page. The line and text loops below do the same with their own counters.
            IDX = 0

            For i1 = 0 To Obj.page.GetUpperBound(0)

                ' Pages without boxes have a Nothing list and are skipped.
                If Not (Obj.page(i1).BoxList Is Nothing) Then

                    For i = 0 To Obj.page(i1).BoxList.Count - 1

                        FldVal = Nothing

                        TypeFldVal_Set(FldVal, "Formularname", Obj.DateiName)
                        TypeFldVal_Set(FldVal, "Firmennummer", "00000")
                        TypeFldVal_Set(FldVal, "User", ZOLLSTATUS_EMPFANGEN)
                        TypeFldVal_Set(FldVal, "Objektnummer", IDX, W(7001))
                        TypeFldVal_Set(FldVal, "Seitennummer", Obj.page(i1).BoxList(i).pagenumber, W(7001))
                        TypeFldVal_Set(FldVal, "x1", mm(0, Obj.page(i1).BoxList(i).x1, 2), W(7007))
                        TypeFldVal_Set(FldVal, "y1", mm(0, Obj.page(i1).BoxList(i).y1, 2), W(7007))
                        TypeFldVal_Set(FldVal, "x2", mm(0, Obj.page(i1).BoxList(i).x2, 2), W(7007))
                        TypeFldVal_Set(FldVal, "y2", mm(0, Obj.page(i1).BoxList(i).y2, 2), W(7007))
                        TypeFldVal_Set(FldVal, "d", mm(0, Obj.page(i1).BoxList(i).ThickN, 2), W(7007))
                        TypeFldVal_Set(FldVal, "Stil", Obj.page(i1).BoxList(i).Style, W(7001))
                        TypeFldVal_Set(FldVal, "Gefüllt", Obj.page(i1).BoxList(i).Fill, W(7008))
                        ColIDX = Color_GetID(Conn, 1001, Obj.page(i1).BoxList(i).Col_R, Obj.page(i1).BoxList(i).Col_G, Obj.page(i1).BoxList(i).Col_B)
                        If ColIDX < 0 Then ColIDX = Color_Save(Conn, 1001, Obj.page(i1).BoxList(i).Col_R, _
                                                               Obj.page(i1).BoxList(i).Col_G, Obj.page(i1).BoxList(i).Col_B)
                        TypeFldVal_Set(FldVal, "BGCol", ColIDX, W(7001))
                        Table_RecInsert(Conn, TBL.FORMULARBOXEN, FldVal, False, False, Dat)
                        IDX = IDX + 1
                    Next

                End If
            Next

            IDX = 0

            For j = 0 To Obj.page.GetUpperBound(0)

                If Not (Obj.page(j).LineList Is Nothing) Then

                    For i = 0 To Obj.page(j).LineList.Count - 1

                        FldVal = Nothing

                        TypeFldVal_Set(FldVal, "Formularname", Obj.DateiName)
                        TypeFldVal_Set(FldVal, "Objektnummer", IDX, W(7001))
                        TypeFldVal_Set(FldVal, "Firmennummer", "00000")
                        TypeFldVal_Set(FldVal, "User", ZOLLSTATUS_EMPFANGEN)
                        TypeFldVal_Set(FldVal, "Seitennummer", Obj.page(j).LineList(i).pagenumber, W(7001))
                        TypeFldVal_Set(FldVal, "x1", mm(0, Obj.page(j).LineList(i).x1, 2), W(7007))
                        TypeFldVal_Set(FldVal, "y1", mm(0, Obj.page(j).LineList(i).y1, 2), W(7007))
                        TypeFldVal_Set(FldVal, "x2", mm(0, Obj.page(j).LineList(i).x2, 2), W(7007))
                        TypeFldVal_Set(FldVal, "y2", mm(0, Obj.page(j).LineList(i).y2, 2), W(7007))
                        TypeFldVal_Set(FldVal, "d", mm(0, Obj.page(j).LineList(i).ThickN, 2), W(7007))
                        TypeFldVal_Set(FldVal, "Stil", Obj.page(j).LineList(i).Style)
                        ColIDX = Color_GetID(Conn, 1001, Obj.page(j).LineList(i).Col_R, Obj.page(j).LineList(i).Col_G, Obj.page(j).LineList(i).Col_B)
                        If ColIDX < 0 Then ColIDX = Color_Save(Conn, 1001, Obj.page(j).LineList(i).Col_R, Obj.page(j).LineList(i).Col_G, Obj.page(j).LineList(i).Col_B)
                        TypeFldVal_Set(FldVal, "Col", ColIDX, W(7001))
                        Table_RecInsert(Conn, TBL.FORMULARLINIEN, FldVal, False, False, Dat)
                        IDX = IDX + 1

                    Next
                End If
            Next

            IDX = 0

            For k = 0 To Obj.page.GetUpperBound(0)

                If Not (Obj.page(k).TextList Is Nothing) Then

                    For i = 0 To Obj.page(k).TextList.Count - 1

                        ' Blank text lines are skipped before IDX is incremented, so they use up
                        ' no object number.
                        FldVal = Nothing

                        If Obj.page(k).TextList(i).Zeile.Trim = "" Then Continue For
                        TypeFldVal_Set(FldVal, "Formularname", Obj.DateiName)
                        TypeFldVal_Set(FldVal, "Firmennummer", "00000")
                        TypeFldVal_Set(FldVal, "User", ZOLLSTATUS_EMPFANGEN)
                        TypeFldVal_Set(FldVal, "Objektnummer", IDX, W(7001))
                        TypeFldVal_Set(FldVal, "Seitennummer", Obj.page(k).TextList(i).pagenumber)
                        TypeFldVal_Set(FldVal, "x1", mm(0, Obj.page(k).TextList(i).x1, 2), W(7007))
                        TypeFldVal_Set(FldVal, "y1", mm(0, Obj.page(k).TextList(i).y1, 2), W(7007))
                        TypeFldVal_Set(FldVal, "x2", mm(0, Obj.page(k).TextList(i).x2, 2), W(7007))
                        TypeFldVal_Set(FldVal, "y2", mm(0, Obj.page(k).TextList(i).y2, 2), W(7007))
                        TypeFldVal_Set(FldVal, "Format", Obj.page(k).TextList(i).Fmt, W(7001))
                        ' Fonts are reused by name, height and style when they exist, and saved
                        ' otherwise. The font name comes from the numeric font code via
                        ' getFontname5x.
                        FontIDX = Font_GetID(Conn, getFontname5x(Obj.page(k).TextList(i).FntNr), _
                                             Obj.page(k).TextList(i).FntHgt, CInt(Obj.page(k).TextList(i).FntSchnitt))

                        If FontIDX < 0 Then FontIDX = Font_Save(Conn, 1002, getFontname5x(Obj.page(k).TextList(i).FntNr), _
                                                                Obj.page(k).TextList(i).FntHgt, CByte(Obj.page(k).TextList(i).FntSchnitt))

                        TypeFldVal_Set(FldVal, "Orientierung", 0)
                        TypeFldVal_Set(FldVal, "Schriftart", FontIDX, W(7001))
                        ' Text rows carry two colours: the background (the _B fields) goes to
                        ' BGCol and the foreground (the _F fields) goes to FOCol.
                        ColIDX = Color_GetID(Conn, 1001, Obj.page(k).TextList(i).Col_R_B, Obj.page(k).TextList(i).Col_G_B, Obj.page(k).TextList(i).Col_B_B)

                        If ColIDX < 0 Then ColIDX = Color_Save(Conn, 1001, _
                                                               Obj.page(k).TextList(i).Col_R_B, Obj.page(k).TextList(i).Col_G_B, Obj.page(k).TextList(i).Col_B_B)

                        FontColorIDX = Color_GetID(Conn, 1001, Obj.page(k).TextList(i).Col_R_F, Obj.page(k).TextList(i).Col_G_F, Obj.page(k).TextList(i).Col_B_F)

                        If FontColorIDX < 0 Then FontColorIDX = Color_Save(Conn, 1001, _
                                                                           Obj.page(k).TextList(i).Col_R_F, Obj.page(k).TextList(i).Col_G_F, Obj.page(k).TextList(i).Col_B_F)

                        TypeFldVal_Set(FldVal, "BGCol", ColIDX, W(7001))
                        TypeFldVal_Set(FldVal, "FOCol", FontColorIDX, W(7001))
                        TypeFldVal_Set(FldVal, "Zeile", Obj.page(k).TextList(i).Zeile)
                        Table_RecInsert(Conn, TBL.FORMULARTEXTE, FldVal, False, False, Dat)
                        IDX = IDX + 1

                    Next

                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Returns the local clock when offline or when an external licence key is set. Otherwise it
    ''' returns the server time stored by SetSystemTimeWS.
    ''' </summary>
    Public Function GetSystemTime() As Date

        If glb_OfflineMode Then
            Return Now
        End If

        If CString(glb_Par.LizenzKeyExtern) <> "" Then
            Return Now
        Else
            Return glb_Par.Systemzeit
        End If
    End Function

    ''' <summary>
    ''' Fetches the current time from the web service and stores it along with its offset from the
    ''' local clock in seconds. A server 30 seconds ahead gives SystemzeitDiff = 30. When offline or
    ''' on any exception, Err is True and the offset is reset to 0.
    ''' </summary>
    Public Sub SetSystemTimeWS(ByRef Err As Boolean)

        If glb_OfflineMode Then
            Err = True
            glb_Par.SystemzeitDiff = 0
            Exit Sub
        End If

        Try
            Dim wsGD As de.sybelix.www.wsGetData = ws_Get()
            glb_Par.Systemzeit = wsGD.wsNow()
            glb_Par.SystemzeitDiff = DateDiff(DateInterval.Second, Now, glb_Par.Systemzeit)
            Err = False
        Catch ex As Exception
            Err = True
            glb_Par.SystemzeitDiff = 0
        End Try

    End Sub

    ''' <summary>
    ''' Builds a four-line message: partner number; company and licence number with company name;
    ''' salutation, surname and first name; phone and e-mail. It is sent with text and message type
    ''' 0 and the given time. The LocalHost string parameter is not passed on.
    ''' </summary>
    Public Sub Message_GenerateNeueDemo(ByVal VonFirma As String, ByVal LocalHost As String, ByVal rs As Type_ProgramParameter, ByVal SystemTime As Date)

        Dim Meldung As String
        Meldung = rs.PartnerNr & vbNewLine & _
        rs.Firmen_Nummer & "/" & rs.LizenzNummer & " " & rs.Firmen_Name & vbNewLine & _
        rs.Sachbearbeiter_Anrede & " " & rs.Sachbearbeiter_Name & ", " & rs.Sachbearbeiter_Vorname & vbNewLine & _
        rs.Sachbearbeiter_Telefon & ", " & rs.Sachbearbeiter_EMail
        ' Always sent with LocalHost False, from user "01" to company "SYRIRO" and any user "*".
        Message_Generate(VonFirma, ZOLLSTATUS_VORGANGGESENDETWARTEN, "SYRIRO", "*", Meldung, 0, 0, False, SystemTime)

    End Sub

    ''' <summary>
    ''' Inserts one message row over connection handle 0, holding sender and recipient company and
    ''' user, the text, the time, the two type codes, and 0 in field W(2006).
    ''' </summary>
    Public Sub Message_Generate(ByVal VonFirma As String, ByVal VonUser As String, ByVal AnFirma As String, ByVal AnUser As String, _
    ByVal Meldung As String, ByVal TypText As Integer, ByVal TypMeldung As Integer, ByVal LocalHost As Boolean, ByVal SystemTime As Date)

        Dim conn As New Type_Conn
        Dim FldVal() As Type_FldVal
        Dim Dat As New Type_DBStandardValues

        Using MyConnection As DbConnection = DB_Open(0, LocalHost, conn)

            FldVal = Nothing
            TypeFldVal_Set(FldVal, "FirmennummerVon", VonFirma)
            TypeFldVal_Set(FldVal, "UserNrVon", VonUser)
            TypeFldVal_Set(FldVal, "FirmennummerAn", AnFirma)
            TypeFldVal_Set(FldVal, "UserNrAn", AnUser)
            TypeFldVal_Set(FldVal, "Meldung", Meldung)
            TypeFldVal_Set(FldVal, "Zeit", SystemTime, W(7006))
            TypeFldVal_Set(FldVal, "TextTyp", TypText, W(7001))
            TypeFldVal_Set(FldVal, "Meldungsart", TypMeldung, W(7001))
            TypeFldVal_Set(FldVal, W(2006), 0, W(7001))
            Table_RecInsert(conn, "ASP_Meldungen", FldVal, True, False, Dat)

        End Using


    End Sub

    ''' <summary>
    ''' Turns a ProgrammStatus code into the German login message shown to the user. Code 0 greets
    ''' the clerk by salutation and name, code 2 includes the expiry date, and unknown codes give an
    ''' empty string.
    ''' </summary>
    Public Function GetStatusText(ByVal rs As Type_ProgramParameter) As String
        Select Case rs.ProgrammStatus
            Case 5 : Return "Username ungültig / vergeben"
            Case 0 : Return ("Guten Tag, " & rs.Sachbearbeiter_Anrede & " " & rs.Sachbearbeiter_Name & ", Sie wurden erfolgreich angemeldet.")
            Case 1 : Return "Das Programm ist gesperrt"
            Case 2 : Return "Die befristete Lizenz ist abgelaufen (" & rs.GrenzDatum & ")"
            Case 3 : Return "User und/oder Passwort unbekannt"
            Case 4 : Return "Eine Vebindung zum Server konnte nicht hergestellt werden"
            Case Else : Return ""
        End Select

    End Function

#Region "ASP_Lizenzen"

    ''' <summary>
    ''' A licence with no stored expiry date never counts as expired, and grenzdatum is then left
    ''' unchanged. Otherwise grenzdatum receives the date, and the licence counts as expired from
    ''' that exact moment onward, because the comparison is &lt;=.
    ''' </summary>
    Public Function IsTimedOutASP_Lizenz(ByVal conn As Type_Conn, ByVal lizenzNummer As String, ByVal TimeNow As Date, ByRef grenzdatum As Date) As Boolean

        Dim jo As Object

        jo = GetGrenzDatum(conn, lizenzNummer)

        If CString(jo) = String.Empty Then
            Return False
        Else
            grenzdatum = CDate(jo)
            Return CDate(jo) <= TimeNow
        End If


    End Function

    ''' <summary>
    ''' Reads the Grenzdatum field of the licence record selected by W(2102). The value is returned
    ''' as Object so that callers can tell a missing date apart before converting it.
    ''' </summary>
    Public Function GetGrenzDatum(ByVal conn As Type_Conn, ByVal lizenzNummer As String) As Object

        Dim FldVal() As Type_FldVal
        TypeFldVal_Set(FldVal, W(2102), lizenzNummer, W(7000))
        Return COMDB.Table_GetFieldValue(conn, TBL.ASP_LIZENZEN, FldVal, "Grenzdatum")

    End Function


#End Region
    ''' <summary>
    ''' Works out a field value and stores it as a document detail only if the target form field
    ''' exists. A non-empty default wins. Otherwise an empty Spec gives nothing, and any other Spec
    ''' is evaluated by FormelWerte. Values that trim to empty are never written.
    ''' </summary>
    Public Sub Document_WriteField(ByVal conndata As Type_Conn, ByVal connobj As Type_Conn, ByVal Spec As String, ByVal Daten As System.Data.DataTable, _
            ByVal Index As Integer, ByVal ID As Object, ByVal IDType As IDS, ByVal Pos As Integer, ByVal IsMainForm As Boolean, _
            ByVal FormName As String, ByVal FeldNameImFormular As String, ByVal FeldInhaltDefault As String, _
            ByVal PageCount As Integer, ByVal PageAnz As Integer)

        Dim R As Long
        Dim FldVal() As Type_FldVal
        Dim erg As String
        Dim FeldExist As Boolean

        If FeldInhaltDefault <> "" Then
            erg = FeldInhaltDefault
        ElseIf Spec = "" Then
            erg = ""
        Else
            erg = FormelWerte(Daten, Index, Spec, False, PageCount, PageAnz, Nothing)
        End If

        If erg.Trim = "" Then Exit Sub

        TypeFldVal_Set(FldVal, W(2014), FormName)
        TypeFldVal_Set(FldVal, W(2032), FeldNameImFormular)
        FeldExist = Table_GetRecCount(connobj, TBL.FORMULARFELDER, FldVal) = 1
        ' On a sub-form, a field name not found as-is gets the position appended, so "Menge" at
        ' Pos 3 is looked up as "Menge#3".
        If Not IsMainForm And Not FeldExist Then FeldNameImFormular = FeldNameImFormular & "#" & Pos.ToString
        ' Relies on the field name being the second entry added to FldVal above, so the lookup
        ' reuses the form-name filter.
        FldVal(1).Value = FeldNameImFormular
        If Not FeldExist Then FeldExist = Table_GetRecCount(connobj, TBL.FORMULARFELDER, FldVal) = 1
        If FeldExist Then
            R = Data_AddDetailDokument(conndata, 1036, ID, IDType, FeldNameImFormular, erg, "")
        End If

    End Sub

    ''' <summary>
    ''' Maps English and German yes/no words, plus "1" and "0", to 1 or 0, ignoring case and
    ''' surrounding spaces. Any unrecognised text counts as 0.
    ''' </summary>
    Public Function BoolStringtoBit(ByVal boolStr As String) As Integer

        Select Case boolStr.Trim.ToLower

            Case "false", "no", "falsch", "nein", "0" : Return 0

            Case "true", "yes", "wahr", "ja", "1" : Return 1

            Case Else : Return 0

        End Select

    End Function

End Module
