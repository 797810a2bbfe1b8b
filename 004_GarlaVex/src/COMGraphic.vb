''' <summary>
''' Renders the objects of a COMFormProps page onto either a GDI+ Graphics or an iTextSharp
''' PdfContentByte: lines, boxes, texts, images, data grids and data fields. The collection routines
''' read DataTables from the form and keep the rows that Form_ObjectToDraw accepts or whose page
''' number matches. For each row they add the current page's offset, subtract the printer offset
''' and, with a watermark, pass colours through SetColor_Watermark. They then call the single-shape
''' routines. Form_DrawImage, Form_DrawLine, Form_DrawBox and Form_DrawText test the target's type
''' first and hand PDF targets to COMGraphicPdf. Otherwise they convert form units to pixels through
''' wToPixX/wToPixY with the form's zoom and unit.
''' </summary>
Public Class COMGraphic

    'Wasserzeichen: 0=keines, 1=hell, 2=ziemlich hell

    Public Const COL_WATERMARK_R_1 As Integer = 240
    ''' <summary>
    ''' Level 1 grey, applied to every colour when SetColor_Watermark receives level 1.
    ''' </summary>
    Public Const COL_WATERMARK_G_1 As Integer = 240
    Public Const COL_WATERMARK_B_1 As Integer = 240

    ''' <summary>
    ''' Level 2 grey: 252 is paler than level 1's 240, so level 2 is nearly white.
    ''' </summary>
    Public Const COL_WATERMARK_R_2 As Integer = 252
    Public Const COL_WATERMARK_G_2 As Integer = 252
    Public Const COL_WATERMARK_B_2 As Integer = 252


    'Diese Funktion ändert für alle Gitternetz-Farben die Farben wenn Wasserzeichen markiert ist
    'da alle Farben immer dieselben sind, z.B. rot = 255 0 0, so wird auch nur erkannt, welche Farbe es ist
    Shared Sub SetColor_Watermark(ColCode As Integer, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer, Watermark As Integer)

        'Farben im GN, wenn Hauptfarben umgestellt werden
        If Watermark = 1 Then R = COL_WATERMARK_R_1 : G = COL_WATERMARK_G_1 : B = COL_WATERMARK_B_1
        ' Levels 1 and 2 overwrite the colour with a fixed grey regardless of ColCode. Any level
        ' other than 1, 2 or 3 leaves R, G and B exactly as passed, which is how callers passing 0
        ' keep the stored colours.
        If Watermark = 2 Then R = COL_WATERMARK_R_2 : G = COL_WATERMARK_G_2 : B = COL_WATERMARK_B_2

        ' Level 3 is the only level the Draw routines here pass. ColCode alone decides the result,
        ' not the incoming R/G/B; e.g. code 142 yields 240 255 240.
        If Watermark = 3 Then

            Select Case ColCode

                Case 95 : R = 235 : G = 255 : B = 255 '   Hellzyan        235 255 255
                Case 148, 158 : R = 240 : G = 255 : B = 255 '   Zyan           240 255 255
                Case 149 : R = 245 : G = 255 : B = 255 '   Zyan abgedunkelt        245 255 255
                Case 7 : R = 240 : G = 240 : B = 240 '   Hellgrau                240 240 240
                Case 50 : R = 246 : G = 246 : B = 246 '   Hellgrau  246 246 246
                Case 122 : R = 252 : G = 252 : B = 252 '   Sehr hellgrau          252 252 252
                Case 150 : R = 255 : G = 235 : B = 235 '   Hellrot           255 235 235
                Case 113 : R = 255 : G = 240 : B = 240 '   Rot schwach          255 240 240
                Case 145 : R = 255 : G = 245 : B = 245 '   Rot   255 245 245
                Case 157 : R = 255 : G = 255 : B = 235 '   Hellgelb       255 255 235
                Case 138 : R = 255 : G = 255 : B = 240 '   Gelb                255 255 240
                Case 146 : R = 255 : G = 255 : B = 245 '   Gelb      255 255 245   
                Case 147 : R = 255 : G = 240 : B = 220 '   Orange                255 240 220
                Case 141 : R = 235 : G = 255 : B = 235 '   Hellgrün          235 255 235
                Case 142 : R = 240 : G = 255 : B = 240 '   Grün                 240 255 240
                Case 140 : R = 245 : G = 255 : B = 245 '   Grün              245 255 245

                ' Any code not listed, such as -1 or 0, becomes white, so an unrecognised colour
                ' vanishes under the watermark.
                Case Else : R = 255 : G = 255 : B = 255 'Weiß
            End Select

        End If


    End Sub

    'Zeilenlänge bestimmen
    Shared Function Field_CountLines(f As COMFormProps, g As Graphics, Wid As Single, Hgt As Single, Fnt As Font, ByRef CountChars As Integer) As Integer
        ' Estimates how many text lines and characters fit in a field of Wid by Hgt form units
        ' with font Fnt. Both sizes are converted to pixels with zoom 1 and the form's unit before
        ' being divided by font metrics.
        Dim m As Single, mChars As Single

        Dim StrTest As String

        Dim zHgt As Single = Font_GetHeight(Fnt, g)

        ' The line count is the field height over one line height, plus 10%; e.g. a height of 110
        ' px and a line of 20 px give 1.1 * 110 / 20 = 6.05.
        m = 1.1F * wToPixX(Hgt, g, 1, f.Einheit) / zHgt

        StrTest = "Dies ist eine Zeile der Testen der Anzahl Zeichen, die in eine Zeile passen"

        ' The average character width is the measured width of a fixed sentence divided by its
        ' length. Characters per line are then the field width in pixels over that average, e.g.
        ' 300 px / 6 px = 50.
        mChars = wToPixX(Wid, g, 1, f.Einheit) / (g.MeasureString(StrTest, Fnt).Width / StrTest.Length)

        ' The Single is converted implicitly to Integer, which rounds to the nearest whole number
        ' (halves to even) rather than truncating.
        CountChars = mChars

        ' At least one line is reported even for a tiny or zero height; 6.05 becomes 6 on
        ' conversion to the Integer return.
        Return Math.Max(1, m)

    End Function

    'Höhe der Zeile bestimmen
    Shared Function Font_GetHeight(Fnt As Font, ByRef g As Graphics) As Single

        ' The line height is the measured height of one capital W, which includes the font's line
        ' spacing and the GDI+ measuring padding.
        Return g.MeasureString("W", Fnt).Height

    End Function

    'Graphic funktionen


    Public Shared Sub Form_DrawImage(ByVal GraphicContent As Object, ByVal Path As String, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Zoom As Single, ByVal Einh As String, ByVal FHgt As Single)

        ' Draws an image file at X1,Y1. X2 and Y2 go to DrawImage as width and height, not as a
        ' second corner.
        Dim PdfContent As iTextSharp.text.pdf.PdfContentByte
        Dim g As Graphics
        Dim img As Image

        ' PDF output is delegated entirely, so the file check below applies only to the Graphics
        ' path.
        If TypeOf GraphicContent Is iTextSharp.text.pdf.PdfContentByte Then
            PdfContent = GraphicContent
            Call COMGraphicPdf.Form_DrawImagePdf(PdfContent, Path, X1, Y1, X2, Y2, Zoom, FHgt)
            Exit Sub
        End If

        g = GraphicContent
        img = Nothing

        ' A missing file is skipped without drawing anything in its place.
        If Not File_Exists(Path) Then Exit Sub

        img = Image.FromFile(Path)


        ' All four values, the vertical ones included, are scaled with wToPixX.
        g.DrawImage(img, wToPixX(X1, g, Zoom, Einh), wToPixX(Y1, g, Zoom, Einh), wToPixX(X2, g, Zoom, Einh), wToPixX(Y2, g, Zoom, Einh))

    End Sub

    ''' <summary>
    ''' Draws each line object in List_Objects(0) that Form_ObjectToDraw accepts for Ctr. The
    ''' position is the stored coordinate plus the page offset minus the printer offset. PageNumber
    ''' is 1-based, hence PageNumber - 1; e.g. X1 = 20, X_OffSet = 5, prtoffs_x = 3 gives 22.
    ''' </summary>
    Public Shared Sub Form_DrawLines(ByVal g As Object, ByVal F As COMFormProps, ByVal Ctr As Integer, Watermark As Boolean)


        Dim R As Integer
        Dim B As Integer
        Dim G_1 As Integer

        Dim Type As Integer = 0

        Dim dt As DataTable = F.List_Objects(0)

        If dt Is Nothing Then Exit Sub

        For z As Integer = 0 To dt.Rows.Count - 1

            With dt.Rows(z)

                If Form_ObjectToDraw(OBJTYP.FORMLINES, dt.Rows(z), Ctr, F) Then

                    R = CInt(.Item("R"))
                    G_1 = CInt(.Item("G"))
                    B = CInt(.Item("B"))

                    ' Type starts at 0, which leaves the row's R/G/B unchanged. With a watermark
                    ' it becomes 3, and the row's Col code alone chooses the pale colour.
                    If Watermark = True Then Type = 3

                    SetColor_Watermark(CInt(.Item("Col")), R, G_1, B, Type)

                    ' The row's d and Stil columns supply thickness and dash style.
                    Call Form_DrawLine(g, CSng(.Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, _
                                            CSng(.Item("X2")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y2")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, _
                                            CSng(.Item("d")), CLng(.Item("Stil")), R, G_1, B, F.Zoom, F.Einheit, F.Hgt)

                End If

            End With

        Next

    End Sub

    ''' <summary>
    ''' Draws one line between two points given in form units, with thickness ThickN and an RGB
    ''' colour.
    ''' </summary>
    Public Shared Sub Form_DrawLine(ByVal GraphicContent As Object, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal ThickN As Single, ByVal Stil As String, ByVal Col_R As Integer, ByVal Col_G As Integer, ByVal Col_B As Integer, ByVal Zoom As Single, ByVal Einh As String, ByVal FHgt As Single)

        Dim PdfContent As iTextSharp.text.pdf.PdfContentByte
        Dim g As Graphics
        Dim p As Pen

        If TypeOf GraphicContent Is iTextSharp.text.pdf.PdfContentByte Then
            PdfContent = GraphicContent
            Call COMGraphicPdf.Form_DrawLinePdf(PdfContent, x1, y1, x2, y2, ThickN, Stil, Col_R, Col_G, Col_B, FHgt)
            Exit Sub
        End If


        g = GraphicContent
        p = New Pen(Color.Black)
        p.Color = Color.FromArgb(Col_R, Col_G, Col_B)

        ' Stil codes 0 to 4 choose the dash pattern; any other value keeps the pen's default solid
        ' style.
        Select Case Stil
            Case 0 : p.DashStyle = Drawing2D.DashStyle.Solid
            Case 1 : p.DashStyle = Drawing2D.DashStyle.Dash
            Case 2 : p.DashStyle = Drawing2D.DashStyle.Dot
            Case 3 : p.DashStyle = Drawing2D.DashStyle.DashDot
            Case 4 : p.DashStyle = Drawing2D.DashStyle.DashDotDot

        End Select

        ' Vertical lines (equal x) take their width from the horizontal scale, all others from the
        ' vertical scale. This measures the thickness across vertical and horizontal lines.
        If x1 = x2 Then p.Width = wToPixX(ThickN, g, Zoom, Einh) Else p.Width = wToPixY(ThickN, g, Zoom, Einh)

        g.DrawLine(p, wToPixX(x1, g, Zoom, Einh), wToPixY(y1, g, Zoom, Einh), wToPixX(x2, g, Zoom, Einh), wToPixY(y2, g, Zoom, Einh))

    End Sub

    'Zeichnen einer Box
    Public Shared Sub Form_DrawBox(ByVal GraphicContent As Object, ByVal x1 As Single, ByVal y1 As Single, ByVal Wid As Single, ByVal Hgt As Single, ByVal ThickN As Single, ByVal Stil As Integer, ByVal Col_R As Integer, ByVal Col_G As Integer, ByVal Col_B As Integer, ByVal Gefuellt As Boolean, ByVal Zoom As Single, ByVal Einh As String, ByVal FHgt As Single)

        ' Draws a rectangle of Wid by Hgt at x1,y1. When Gefuellt is true it is filled with a
        ' solid colour or a gradient; otherwise it is an outline whose dash pattern comes from
        ' Stil.
        Dim PdfContent As iTextSharp.text.pdf.PdfContentByte
        Dim g As Graphics
        Dim p As Pen
        Dim b As Brush
        Dim r As Rectangle

        If TypeOf GraphicContent Is iTextSharp.text.pdf.PdfContentByte Then
            PdfContent = GraphicContent
            Call COMGraphicPdf.Form_DrawBoxPdf(PdfContent, x1, y1, Wid, Hgt, ThickN, Stil, Col_R, Col_G, Col_B, Gefuellt, FHgt)
            Exit Sub
        End If


        Dim ColorDefault As Color = Color.FromArgb(Col_R, Col_G, Col_B)

        g = GraphicContent

        ' Position and size all use the horizontal scale, and Rectangle holds integers, so the
        ' pixel values become whole numbers.
        r = New Rectangle(wToPixX(x1, g, Zoom, Einh), wToPixX(y1, g, Zoom, Einh), wToPixX(Wid, g, Zoom, Einh), wToPixX(Hgt, g, Zoom, Einh))

        Dim Color1, Color2 As Color

        If Gefuellt Then

            'Verlauf
            Select Case Stil

                ' Stil codes 1000 to 1003 select fixed gradient pairs and ignore the passed
                ' colour. Color1 lies at the left edge and Color2 at the right.
                Case 1000 '173  0 71 - 213 143 178
                    Color1 = Color.FromArgb(173, 0, 71)
                    Color2 = Color.FromArgb(213, 143, 178)

                Case 1001 'Schwarz / Hellgrau
                    Color1 = Color.FromArgb(96, 96, 96)
                    Color2 = Color.FromArgb(228, 228, 228)

                Case 1002 'Dunkelgrau / Hellgrau
                    Color1 = Color.FromArgb(210, 210, 210)
                    Color2 = Color.FromArgb(250, 250, 250)

                Case 1003 'Gelb
                    Color1 = Color.FromArgb(255, 255, 220)
                    Color2 = Color.FromArgb(255, 255, 240)

                Case Else
                    'Einfarbig
                    b = New SolidBrush(ColorDefault)
                    ' Other Stil values fill with the passed colour.
                    g.FillRectangle(b, r)

            End Select

            ' For the four gradient codes this horizontal gradient is the only fill drawn.
            If Stil > 0 Then
                Dim aBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color1, Color2, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
                g.FillRectangle(aBrush, r)

            End If

        Else

            'Umrandung
            p = New Pen(Color.Black)

            p.Color = ColorDefault
            ' Outline thickness is scaled horizontally whatever the edge direction.
            p.Width = wToPixX(ThickN, g, Zoom, Einh)


            Select Case Stil
                Case 0 : p.DashStyle = Drawing2D.DashStyle.Solid
                Case 1 : p.DashStyle = Drawing2D.DashStyle.Dash
                Case 2 : p.DashStyle = Drawing2D.DashStyle.Dot
                Case 3 : p.DashStyle = Drawing2D.DashStyle.DashDot
                Case 4 : p.DashStyle = Drawing2D.DashStyle.DashDotDot

            End Select

            g.DrawRectangle(p, r)

        End If


    End Sub


    ''' <summary>
    ''' Draws one string at x1,y1 in font FntName of FntHgt points, rotated by Orientierung degrees
    ''' around that point.
    ''' </summary>
    Public Shared Sub Form_DrawText(ByVal GraphicContent As Object, ByVal FntName As String, ByVal FntHgt As Single, ByVal FntSchnitt As Integer, ByVal s As String, ByVal x1 As Single, ByVal y1 As Single, ByVal TextLen As Double, ByVal Col_R_F As Integer, ByVal Col_G_F As Integer, ByVal Col_B_F As Integer, ByVal Orientierung As Integer, ByVal Zoom As Single, ByVal Einh As String, ByVal FHgt As Single, ByVal Vorschau As Boolean)

        Dim PdfContent As iTextSharp.text.pdf.PdfContentByte
        Dim g As Graphics, font As Font, font2 As Font, Brush As Brush, ColorText As Color

        If TypeOf GraphicContent Is iTextSharp.text.pdf.PdfContentByte Then
            PdfContent = GraphicContent
            COMGraphicPdf.Form_DrawTextPdf(PdfContent, FntName, FntHgt, FntSchnitt, s, x1, y1, TextLen, Col_R_F, Col_G_F, Col_B_F, Orientierung, FHgt)
            Exit Sub
        End If

        g = GraphicContent

        Dim z As Double = 1
        ' Outside the preview the point size is multiplied by 96 over the device's vertical DPI;
        ' e.g. at 600 dpi, 10 pt at zoom 1 becomes 10 * 96 / 600 = 1.6 pt.
        If Vorschau = False Then z = 96 / CDouble(g.DpiY)

        font = New Font(FntName, FntHgt * Zoom * 1 * z, FontStyle_FromHandle(FntSchnitt), GraphicsUnit.Point)


        TextLen = 0

        Dim state As System.Drawing.Drawing2D.GraphicsState = g.Save()
        Dim fnt2 As Font
        fnt2 = New Font(font.Name, font.Size, font.Style, GraphicsUnit.Point)
        Dim Text As SizeF = g.MeasureString(s, fnt2)
        Brush = Nothing


        ' The rendering hint and contrast are set on g itself and stay in effect for later drawing
        ' on the same Graphics.
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.TextContrast = 0 '0-12
        ColorText = Color.FromArgb(Col_R_F, Col_G_F, Col_B_F)

        ' The origin moves to the text position before rotating, so the string drawn at 0,0 turns
        ' around its own top-left corner. The y coordinate is also scaled with wToPixX.
        g.TranslateTransform(wToPixX(x1, g, Zoom, Einh), wToPixX(y1, g, Zoom, Einh))
        g.RotateTransform(Orientierung)
        g.DrawString(s, font, New SolidBrush(ColorText), 0, 0)
        ' ResetTransform clears every transform on g, including any the caller had set before this
        ' call.
        g.ResetTransform()

    End Sub

    ''' <summary>
    ''' Draws box objects from List_Objects(2) in two passes: filled boxes first, then outlines.
    ''' Every frame therefore lies on top of every fill, whatever the row order.
    ''' </summary>
    Public Shared Sub Form_DrawBoxes(ByVal g As Object, ByVal F As COMFormProps, ByVal Ctr As Integer, Watermark As Boolean)

        Dim dt As DataTable = F.List_Objects(2)
        Dim r As Integer, G_1 As Integer, B As Integer
        Dim Type As Integer = 0

        If dt Is Nothing Then Exit Sub

        'Erst nach gefüllt 1 - 1 zeichnen
        For z As Integer = 0 To dt.Rows.Count - 1

            With dt.Rows(z)

                If Form_ObjectToDraw(OBJTYP.FORMBOXES, dt.Rows(z), Ctr, F) Then

                    ' Any non-zero Gefüllt value counts as filled in this pass.
                    If CInteger(.Item("Gefüllt")) Then


                        r = CInteger(dt.Rows(z).Item("R"))
                        G_1 = CInteger(dt.Rows(z).Item("G"))
                        B = CInteger(dt.Rows(z).Item("B"))

                        Dim Style As Integer = CInteger(dt.Rows(z).Item("Stil"))

                        If Watermark = True Then Type = 3

                        ' For boxes, the watermark colour is chosen by the BGCol code.
                        SetColor_Watermark(CInteger(dt.Rows(z).Item("BGCol")), r, G_1, B, Type)

                        ' Width and height are X2 - X1 and Y2 - Y1; e.g. X1 = 10 and X2 = 60 give
                        ' a box 50 units wide. The d value is passed as thickness, which the GDI+
                        ' fill does not use.
                        Call Form_DrawBox(g, CSng(dt.Rows(z).Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(dt.Rows(z).Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, CSng(dt.Rows(z).Item("X2")) - CSng(dt.Rows(z).Item("X1")), CSng(dt.Rows(z).Item("Y2")) - CSng(dt.Rows(z).Item("Y1")), CSng(.Item("d")), Style, r, G_1, B, True, F.Zoom, F.Einheit, F.Hgt)

                    End If
                End If

            End With

        Next

        'Dann nach gefüllt 0 - 0 zeichnen
        For z As Integer = 0 To dt.Rows.Count - 1

            With dt.Rows(z)

                If Form_ObjectToDraw(OBJTYP.FORMBOXES, dt.Rows(z), Ctr, F) Then

                    ' Only rows whose Gefüllt is exactly 0 are outlined here.
                    If CInteger(.Item("Gefüllt")) = 0 Then

                        r = CInteger(.Item("R"))
                        G_1 = CInteger(.Item("G"))
                        B = CInteger(.Item("B"))

                        Dim Style As Integer = CInteger(.Item("Stil"))


                        If Watermark = True Then Type = 3

                        SetColor_Watermark(CInteger(.Item("BGCol")), r, G_1, B, Type)

                        Call Form_DrawBox(g, CSng(.Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, CSng(.Item("X2")) - CSng(.Item("X1")), CSng(.Item("Y2")) - CSng(.Item("Y1")), CSng(.Item("d")), Style, r, G_1, B, False, F.Zoom, F.Einheit, F.Hgt)
                    End If
                End If
            End With

        Next


    End Sub

    ''' <summary>
    ''' Above 96 dpi on either axis, the global font becomes Arial 7.75. At 96 dpi or below the
    ''' globals keep their current values.
    ''' </summary>
    Shared Sub Form_SetGlobalFonts(f As Form)

        Dim G As Graphics = f.CreateGraphics
        If G.DpiX > 96! Or G.DpiY > 96! Then
            GLB_FONTNAME = "Arial" : GLB_FONTSIZE = 7.75
        End If

    End Sub


    ''' <summary>
    ''' Draws text objects from List_Objects(1): first an optional background box, then the text, so
    ''' the text always lies over its own background.
    ''' </summary>
    Public Shared Sub Form_DrawTexts(ByVal g As Object, ByVal F As COMFormProps, ByVal Ctr As Integer, Watermark As Boolean, Vorschau As Boolean)

        Dim dt As DataTable = F.List_Objects(1)
        Dim r As Integer
        Dim B As Integer
        Dim G_1 As Integer
        Dim Type As Integer = 0

        If dt Is Nothing Then Exit Sub

        For z As Integer = 0 To dt.Rows.Count - 1

            With dt.Rows(z)

                If Form_ObjectToDraw(OBJTYP.FORMTEXTS, dt.Rows(z), Ctr, F) Then

                    Dim ImagePath As String = ""

                    ' BGCol -1 means no background, and 201 only sets a texture path. Every other
                    ' code draws a filled box behind the text.
                    Select Case CInt(.Item("BGCol"))

                        Case -1 'Nichts

                        Case 201 : ImagePath = Application.StartupPath & "/images/textures/texture_sybelix2.jpg"

                        Case Else


                            r = CInteger(.Item("BG_R"))
                            G_1 = CInteger(.Item("BG_G"))
                            B = CInteger(.Item("BG_B"))

                            Dim BGCol As Integer = CInteger(.Item("BGCol"))
                            Dim BgStyle As Integer = 0

                            ' A negative code other than -1 becomes a box style, e.g. -1001 gives
                            ' style 1001, the grey gradient in Form_DrawBox. Codes of 0 and above
                            ' give style 0, a plain fill.
                            If BGCol < 0 Then BgStyle = 0 - BGCol

                            If Watermark = True Then Type = 3

                            SetColor_Watermark(.Item("BGCol"), r, G_1, B, Type)
                            Call Form_DrawBox(g, CSng(.Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, CSng(.Item("X2")) - CSng(.Item("X1")), CSng(.Item("Y2")) - CSng(.Item("Y1")), 0, BgStyle, r, G_1, B, True, F.Zoom, F.Einheit, F.Hgt)

                    End Select

                    ' Text colour comes from Fo_R/G/B, or, with a watermark, from the FoCol code.
                    r = .Item("Fo_R")
                    G_1 = .Item("Fo_G")
                    B = .Item("Fo_B")

                    If Watermark = True Then Type = 3
                    SetColor_Watermark(.Item("FoCol"), r, G_1, B, Type)

                    ' Fontgröße is stored in hundredths of a point, e.g. 1050 gives 10.5; the
                    ' division is floating, so fractions survive. X2 is handed over as TextLen.
                    Call Form_DrawText(g, CString(.Item("Fontname")), CInt(.Item("Fontgröße")) / 100, CInt(.Item("Fontschnitt")), CString(.Item("Zeile")), CSng(.Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, CSng(.Item("X2")), r, G_1, B, CInt(.Item("Orientierung")), F.Zoom, F.Einheit, F.Hgt, Vorschau)

                End If

            End With

        Next


    End Sub
    'Bilder hinzufügen
    Shared Sub Form_DrawImages(ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer)

        ' Draws image objects from List_Objects(3), loading each from the images folder under the
        ' startup path. X2 and Y2 are passed unchanged as width and height.
        Dim dt As DataTable = F.List_Objects(3)

        If dt Is Nothing Then Exit Sub

        For z As Integer = 0 To dt.Rows.Count - 1

            With dt.Rows(z)

                If Form_ObjectToDraw(OBJTYP.FORMBOXES, dt.Rows(z), Ctr, F) Then

                    Form_DrawImage(g, Application.StartupPath & "\images\" & CString(.Item("Name")), CSng(.Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, CSng(.Item("X2")), CSng(.Item("Y2")), F.Zoom, F.Einheit, F.Hgt)

                End If

            End With

        Next

    End Sub



    'Gitternetz ausdrucken
    Shared Sub Form_DrawGrid(ByVal GraphicContent As Object, ByVal dgv As DataGridView, ByVal dt As DataTable, ByVal x1 As Single, ByVal y1 As Single, ByVal wid As Single, ByVal Col_R As Integer, ByVal Col_G As Integer, ByVal Col_B As Integer, ByVal Zoom As Single, ByVal Einh As String, ByVal FHgt As Single, ByVal Vorschau As Boolean)

        ' Prints a table laid out from a DataGridView's columns: a header box 5 units high, a
        ' 'Pos.' column 7 units wide, then one column per grid column and one row 4 units high per
        ' DataTable row.
        Dim g As Graphics = GraphicContent
        Dim ZeilePos As Integer, SpalPos As Integer
        Dim ColWidth As Single
        Dim ColName As String

        Form_DrawBox(GraphicContent, x1, y1, wid, 5, 0.1, 0, Col_R, Col_G, Col_B, False, Zoom, Einh, FHgt)


        'Zuerst Bezeichnungen

        Dim Fn As Font = dgv.DefaultCellStyle.Font

        ' ColWidth is a running x position, not a width: it starts at the left edge and advances
        ' after each column.
        ColWidth = x1
        Form_DrawText(GraphicContent, Fn.Name, Fn.Size, FontStyle_FromAttrINT(Fn.Bold, Fn.Italic, Fn.Underline), "Pos.", ColWidth, y1 + 1, 0, Col_R, Col_G, Col_B, 0, Zoom, Einh, FHgt, Vorschau)
        ColWidth += 7

        ' Columns whose name equals the text W(2006), ignoring case, are left out of both header
        ' and rows, so the two stay aligned.
        For SpalPos = 0 To dgv.Columns.Count - 1
            'Wert finden
            If dgv.Columns(SpalPos).Name.ToUpper <> W(2006).ToUpper Then 'Beschreibung weglassen
                Form_DrawText(GraphicContent, Fn.Name, Fn.Size, FontStyle_FromAttrINT(Fn.Bold, Fn.Italic, Fn.Underline), CString(dgv.Columns(SpalPos).HeaderCell.Value), ColWidth, y1 + 1, 0, Col_R, Col_G, Col_B, 0, Zoom, Einh, FHgt, Vorschau)
                ' The on-screen column width in pixels is divided by 4, so a 100 px column takes 25
                ' units. A left-out column takes none, as in the data rows.
                ColWidth += dgv.Columns(SpalPos).Width / 4
            End If
        Next

        ' Rows begin 6 units below the header top, one unit under the 5-unit header box.
        y1 += 6

        For ZeilePos = 0 To dt.Rows.Count - 1

            ColWidth = x1

            ' Each row starts with a rule from 1 unit above to 3 units below its text. It is black
            ' regardless of the passed colour.
            Form_DrawLine(GraphicContent, ColWidth, y1 - 1, ColWidth, y1 + 3, 0.1, 0, 0, 0, 0, Zoom, Einh, FHgt)
            ' Row numbers are 1-based.
            Form_DrawText(GraphicContent, Fn.Name, Fn.Size, FontStyle_FromAttrINT(Fn.Bold, Fn.Italic, Fn.Underline), CStr(ZeilePos + 1), ColWidth, y1, 0, Col_R, Col_G, Col_B, 0, Zoom, Einh, FHgt, Vorschau)
            ColWidth += 7

            For SpalPos = 0 To dgv.Columns.Count - 1
                ColName = dgv.Columns(SpalPos).Name
                If dgv.Columns(SpalPos).Name.ToUpper <> W(2006).ToUpper Then 'Hier: Bezeichnung weglassen
                    Form_DrawText(GraphicContent, Fn.Name, Fn.Size, FontStyle_FromAttrINT(Fn.Bold, Fn.Italic, Fn.Underline), CString(dt.Rows(ZeilePos).Item(ColName)), ColWidth, y1, 0, Col_R, Col_G, Col_B, 0, Zoom, Einh, FHgt, Vorschau)
                    ' The separator sits half a unit left of each cell's text.
                    Form_DrawLine(GraphicContent, ColWidth - 0.5, y1 - 1, ColWidth - 0.5, y1 + 3, 0.1, 0, 0, 0, 0, Zoom, Einh, FHgt)
                    ColWidth += dgv.Columns(ColName).Width / 4

                End If
                ' The right border at x1 + wid is drawn once per grid column, skipped ones
                ' included, always at the same place.
                Form_DrawLine(GraphicContent, x1 + wid, y1 - 1, x1 + wid, y1 + 3, 0.1, 0, 0, 0, 0, Zoom, Einh, FHgt)

            Next
            ' Each data row is 4 units high.
            y1 += 4

        Next

    End Sub

    ''' <summary>
    ''' Draws the current page's data fields. Each text is wrapped into lines by a hidden TextBox,
    ''' and each line is aligned inside the field width. The text comes from List_Fields itself or
    ''' from the first row of the first details table. Progress goes to the protocol, which is
    ''' closed at the end.
    ''' </summary>
    Public Shared Sub Form_DrawFieldContents(ByVal GraphicContent As Object, ByVal F As COMFormProps, Ctr As Integer, SendToPrinter As Boolean, UseListFields As Boolean, Vorschau As Boolean)

        Dim g As Graphics, dt As DataTable, r As Rectangle


        ' The protocol is opened only when it is not already active; the close at the end runs in
        ' either case.
        If fw_protokoll_mode = False Then
            fw_protokoll_mode = True
            fw_protokoll_open()
        End If

        Dim Pdf As Boolean = False

        dt = F.List_Fields

        ' The TextBox is never shown; it only lets TextBox_GetLines wrap text with the field's
        ' font and width.
        Dim TextB As New TextBox
        g = Nothing


        If dt Is Nothing Then Exit Sub


        If TypeOf GraphicContent Is iTextSharp.text.pdf.PdfContentByte Then
            Pdf = True
            ' A PdfContentByte cannot measure text, so the screen's Graphics is used for all
            ' measurements and line breaks.
            g = Graphics.FromHwnd(IntPtr.Zero) ' SCHRAFF (not TextB's: that one is never disposed, outlives the TextBox and breaks GDI+ under X11)
        Else
            g = GraphicContent
        End If


        fw_protokoll_write("nach g setzen")

        For z As Integer = 0 To dt.Rows.Count - 1


            ' Fields are selected by their page number rather than by Form_ObjectToDraw, so Ctr
            ' plays no part here.
            If F.PageNumber = CInt(dt.Rows(z).Item("Seitennummer")) Then

                Dim Ausrichtung As String = CString(dt.Rows(z).Item(W(2046)))
                Dim Alignment As String = CString(dt.Rows(z).Item(W(2077)))
                ' The font handle is read as a Long and held in a String before Format_GetAttr
                ' resolves the attributes.
                Dim Ordner As String = CLong(dt.Rows(z).Item("Schriftart"))

                Dim Attr As New Type_FieldAttr

                Format_GetAttr(F, Ausrichtung, Ordner, Alignment, Attr)

                Dim Hgt As Single = CSng(dt.Rows(z).Item("Höhe"))
                Dim Field As String = CString(dt.Rows(z).Item("Feldname"))
                Dim X_1 As Single = CSng(dt.Rows(z).Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x
                Dim Y_1 As Single = CSng(dt.Rows(z).Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y
                Dim X_2 As Single = CSng(dt.Rows(z).Item("Länge"))


                Dim sText As String = ""

                ' Details come from row 0 of table 0 only, so one record fills the form.
                If UseListFields Then sText = CString(dt.Rows(z).Item("Text")) Else sText = CString(F.List_Details.Tables(0).Rows(0).Item(Field))

                fw_protokoll_write(z.ToString & ".." & UseListFields.ToString & "..." & sText)

                ' When printing a form whose module is not enabled, the first field's text is
                ' replaced by a notice and every other field's text by X.
                If Modul_Freigeschaltet(F.FrmName) = False And SendToPrinter = True Then
                    If z = 0 Then
                        sText = "nicht freigeschaltet"
                    Else
                        sText = "X"
                    End If
                End If

                ' Blank text is skipped. Fields marked DruckerSperre are skipped only when
                ' printing, so the preview still shows them.
                If sText.Trim <> "" And (Attr.DruckerSperre = False Or SendToPrinter = False) Then


                    ' A height of 10000 units keeps the TextBox tall enough that it never cuts
                    ' lines off by height.
                    r = New Rectangle(wToPixX(X_1, g, F.Zoom, F.Einheit), wToPixX(Y_1, g, F.Zoom, F.Einheit), wToPixX(X_2, g, F.Zoom, F.Einheit), wToPixX(10000, g, F.Zoom, F.Einheit))
                    TextB.SetBounds(r.X, r.Y, r.Width, r.Height)
                    fw_protokoll_write("drucken von: " & sText)

                    Dim fnt As New Font(Attr.FontName, CSng(Attr.FontSize) * F.Zoom, FontStyle_FromHandle(Attr.FontSchnitt), GraphicsUnit.Point)
                    TextB.Multiline = Attr.MultiLine
                    TextB.Text = sText
                    TextB.Font = fnt
                    Dim Zeilen() As String = Nothing
                    Dim ChrCount As Double, LineCount As Integer
                    TextBox_GetLines(TextB, ChrCount, LineCount, Zeilen)
                    fw_protokoll_write("nach TextBox_GetLines " & LineCount.ToString)
                    Dim Y_Off As Single = 0
                    ' On the Graphics path the start is raised by a sixth of the font's line
                    ' height, converted to millimetres.
                    If Pdf = False Then Y_1 -= PixelsToMillimeterY((g.MeasureString("Y", fnt).Height / 6), g)

                    Dim Color As Color = Color.Black

                    For t As Integer = 0 To Zeilen.Length - 1

                        ' Free space d is the box width minus the line width in pixels; e.g. 400 -
                        ' 300 = 100 gives 100 px right-aligned or 50 px centred. The result is
                        ' converted to millimetres and divided by zoom.
                        Dim d = r.Width - g.MeasureString(Zeilen(t), fnt).Width

                        Dim Add_X As Single = 0

                        Select Case Attr.TextAlignment
                            Case 1 : Add_X = d     'Rechtsbündig
                            Case 2 : Add_X = d / 2 'Zentriert
                            Case Else : Add_X = 0  'Linksbündig
                        End Select
                        Add_X = PixelsToMillimeterX(Add_X, g) / F.Zoom

                        Dim dX_1 As Single = X_1

                        If Pdf = True Then
                            ' PDF text gets the unzoomed font size and black, and every line is
                            ' passed, empty ones included.
                            Call COMGraphicPdf.Form_DrawTextPdf(GraphicContent, Attr.FontName, CSng(Attr.FontSize), FontStyle_FromHandle(Attr.FontSchnitt), Zeilen(t), dX_1 + Add_X, Y_Off + Y_1, X_2, 0, 0, 0, 0, F.Hgt)

                        Else

                            Dim ColR As Integer = 0
                            Dim ColG As Integer = 0
                            Dim ColB As Integer = 0
                            ' Print-locked fields are drawn grey; since printing skips them above,
                            ' the grey appears only in the preview.
                            If Attr.DruckerSperre = True Then
                                ColR = 192
                                ColG = 192
                                ColB = 192
                            End If

                            ' Empty lines draw nothing but still advance Y_Off below.
                            If Zeilen(t) <> "" Then
                                fw_protokoll_write("vor Form_DrawText " & Zeilen(t))
                                Form_DrawText(g, Attr.FontName, CSng(Attr.FontSize), FontStyle_FromHandle(Attr.FontSchnitt), Zeilen(t), dX_1 + Add_X, Y_Off + Y_1, X_2, ColR, ColG, ColB, 0, F.Zoom, F.Einheit, F.Hgt, Vorschau)
                                fw_protokoll_write("nach Druck")
                            End If

                        End If


                        ' The line advance is the height of XXX in millimetres, divided by zoom
                        ' and by 1.1, i.e. slightly under one full line height.
                        Y_Off = Y_Off + PixelsToMillimeterX((g.MeasureString("XXX", fnt).Height), g) / F.Zoom / 1.1

                    Next

                End If

            End If

        Next
        fw_protokoll_write("Ducken beendet")
        fw_protokoll_close()

    End Sub


    'Gitternetze ausdrucken
    Public Shared Sub Form_DrawGrids(ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer, Vorschau As Boolean)


        ' dgv_Load builds each grid object's DataGridView and returns the name of the details
        ' table to print. The Nothing colours reach Form_DrawGrid as 0, 0, 0, so the table text is
        ' black.
        Dim dt As DataTable = F.List_FormGrids
        If dt Is Nothing Then Exit Sub

        For z As Integer = 0 To dt.Rows.Count - 1

            With dt.Rows(z)

                If Form_ObjectToDraw(OBJTYP.FORMGRIDS, dt.Rows(z), Ctr, F) Then

                    Dim TableName As String = ""
                    Dim dgv1 As DataGridView = dgv_Load(g, F, dt.Rows(z), TableName)

                    Form_DrawGrid(g, dgv1, F.List_Details.Tables(TableName), CSng(.Item("X1")) + F.page(F.PageNumber - 1).X_OffSet - F.prtoffs_x, CSng(.Item("Y1")) + F.page(F.PageNumber - 1).Y_OffSet - F.prtoffs_y, CSng(.Item("Länge")), Nothing, Nothing, Nothing, F.Zoom, F.Einheit, F.Hgt, Vorschau)


                End If

            End With

        Next
    End Sub

    Public Shared Sub Form_DrawBGMillimeterPapier(F As COMFormProps, ByRef g As Graphics)

        '47 = 0.341 mm Rasterhöhe
        Dim Row As Integer
        Dim mm As Integer

        ' pz is the pixel count of one millimetre at the form's zoom, converted to a whole number,
        ' so the grid step is an integer; e.g. 3.78 would become 4.
        Dim pz As Integer = mmToPixX(1, g, F.Zoom)
        Dim px As Integer

        Dim p As New Pen(Color.Black)

        ' One vertical line per millimetre of form width, from 0 to Wid inclusive. Every tenth is
        ' darkest (200), lines whose pixel position is divisible by 5 are medium (220), and the
        ' rest are light (240).
        For px = 0 To F.Wid

            mm = px * pz

            If px Mod 10 = 0 Then
                p.Color = Color.FromArgb(200, 200, 200)
            ElseIf mm Mod 5 = 0 Then
                p.Color = Color.FromArgb(220, 220, 220)
            Else
                p.Color = Color.FromArgb(240, 240, 240)
            End If

            g.DrawLine(p, mm, 0, mm, mmToPixX(F.Hgt, g, F.Zoom))

        Next

        ' Horizontal lines use the same shades, but the medium shade is chosen by the millimetre
        ' index, so it falls on every fifth line.
        For px = 0 To F.Hgt

            Row = px * pz

            If px Mod 10 = 0 Then
                p.Color = Color.FromArgb(200, 200, 200)
            ElseIf px Mod 5 = 0 Then
                p.Color = Color.FromArgb(220, 220, 220)
            Else
                p.Color = Color.FromArgb(240, 240, 240)
            End If

            g.DrawLine(p, 0, Row, mmToPixX(F.Wid, g, F.Zoom), Row)

        Next

    End Sub

End Class
