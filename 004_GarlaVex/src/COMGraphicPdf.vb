' Draws form elements (multi-line text, images, lines and boxes) onto an iTextSharp
' PdfContentByte, with every position and size passed through mmToPoints. Each method takes fhgt,
' the page height in the caller's units, and turns a y counted from the top into fhgt - y, because
' PDF measures y upward from the lower-left corner. The shared methods do not call each other.
' They leave graphics state such as line width and colours on the content byte, and the next call
' may inherit it.
Imports iTextSharp.text.Image
Imports iTextSharp.text.Rectangle
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.data


Public Class COMGraphicPdf


    ''' <summary>
    ''' Writes s as one text object per line in a built-in Helvetica or Courier face, with CP1252
    ''' encoding and no embedding. FntSchnitt 0–3 selects normal, bold, italic or bold italic, and
    ''' 4–7 select the same faces with an underline added. orientierung 1 turns the text to run
    ''' upward; any other value writes it left to right.
    ''' </summary>
    Public Shared Sub Form_DrawTextPdf(ByVal contentByte As PdfContentByte, ByVal FntName As String, ByVal FntHgt As Single, ByVal FntSchnitt As Integer, ByVal s As String, ByVal x1 As Single, ByVal y1 As Single, _
                                           ByVal TextLen As Double, ByVal Col_R_F As Integer, ByVal Col_G_F As Integer, ByVal Col_B_F As Integer, ByVal orientierung As Integer, ByVal fhgt As Single)
        Dim Tokens() As String
        Dim Linie As Integer
        Dim bf As BaseFont = Nothing
        Dim blnVert As Boolean
        Dim w As Double

        blnVert = (orientierung = 1)

        ' Each CRLF-separated piece becomes its own line, one font height further down, or further
        ' right when vertical.
        Tokens = SplitEx(s, vbCrLf.ToString) 'Zeilenumbruch
        For Linie = 0 To Tokens.GetUpperBound(0)
            contentByte.BeginText()
            'Schrift festlegen und einbinden.
            Select Case FntName
                ' Only the exact name "Courier New" gives Courier; any other name falls back to
                ' Helvetica.
                Case "Courier New"
                    Select Case FntSchnitt
                        Case 0, 4 'normal
                            bf = BaseFont.CreateFont(BaseFont.COURIER, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                        Case 1, 5 'bold
                            bf = BaseFont.CreateFont(BaseFont.COURIER_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                        Case 2, 6 'italic
                            bf = BaseFont.CreateFont(BaseFont.COURIER_OBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                        Case 3, 7 'bolditalic
                            bf = BaseFont.CreateFont(BaseFont.COURIER_BOLDOBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                    End Select
                Case Else
                    Select Case FntSchnitt
                        Case 0, 4 'normal
                            bf = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                        Case 1, 5 'bold
                            bf = BaseFont.CreateFont(BaseFont.HELVETICA_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                        Case 2, 6 'italic
                            bf = BaseFont.CreateFont(BaseFont.HELVETICA_OBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                        Case 3, 7 'bolditalic
                            bf = BaseFont.CreateFont(BaseFont.HELVETICA_BOLDOBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
                    End Select
            End Select
            contentByte.SetFontAndSize(bf, FntHgt) ' Schriftart und Größe festlegen
            contentByte.SetRGBColorFill(Col_R_F, Col_G_F, Col_B_F) ' Farbe
            Select Case FntName
                Case "Courier New"
                    If Not blnVert Then
                        ' The baseline of line Linie sits (Linie + 1) font heights below the top,
                        ' in points. With FntHgt 10 the first baseline is 10 points down and the
                        ' third 30. Courier's anchor adds 1.5 to fhgt - y1, which places it 1.5
                        ' units higher than Helvetica's.
                        contentByte.SetTextMatrix(mmToPoints(x1), mmToPoints(fhgt - y1 + 1.5F) - (Linie + 1) * FntHgt)   'X- und Y-Koordinaten
                    Else
                        'dezimal 
                        ' 1,0,0,1,200,200 Anfang.
                        ' 0,1,-1,0,200,200 90° nach li (gegen UZS).
                        ' 0,-1,1,0,200,200 90° nach re (im UZS).
                        ' 1,0,0,1,100,200 Verschieben
                        ' 1.5,0,0,2,200,200 Vergrößern.
                        contentByte.SetTextMatrix(0, 1, -1, 0, mmToPoints(x1) + (Linie + 1) * FntHgt, mmToPoints(fhgt - y1 + 1.5F))   'X- und Y-Koordinaten
                    End If
                Case Else
                    If Not blnVert Then
                        contentByte.SetTextMatrix(mmToPoints(x1), mmToPoints(fhgt - y1) - (Linie + 1) * FntHgt)   'X- und Y-Koordinaten
                    Else
                        ' The matrix 0,1,-1,0 turns the text 90° counter-clockwise, so successive
                        ' lines step right from x1 by one font height instead of down.
                        contentByte.SetTextMatrix(0, 1, -1, 0, mmToPoints(x1) + (Linie + 1) * FntHgt, mmToPoints(fhgt - y1))   'X- und Y-Koordinaten
                    End If
            End Select

            contentByte.ShowText(Tokens(Linie)) 'Einzutragender Text
            ' The text object is closed before the underline is drawn, since PDF allows path
            ' drawing only outside BT/ET.
            contentByte.EndText()
            ' The underline is stroked with whatever stroke colour the content byte already has;
            ' only the fill colour is set for the text.
            If FntSchnitt >= 4 Then ' Unterstreichung
                w = bf.GetWidthPoint(Tokens(Linie), FntHgt)
                If FntSchnitt = 5 Or FntSchnitt = 7 Then
                    contentByte.SetLineWidth(mmToPoints(0.4F))
                Else
                    contentByte.SetLineWidth(mmToPoints(0.15F))
                End If
                Select Case FntName
                    Case "Courier New"
                        If Not blnVert Then
                            ' Scaling the baseline y by 0.998 drops the underline slightly below
                            ' the text, and the drop grows with height: a baseline at 700 points
                            ' moves down 1.4 points.
                            contentByte.MoveTo(mmToPoints(x1), 0.998 * (mmToPoints(fhgt - y1 + 1.5F) - (Linie + 1) * FntHgt))
                            contentByte.LineTo(mmToPoints(x1) + w, 0.998 * (mmToPoints(fhgt - y1 + 1.5F) - (Linie + 1) * FntHgt))
                        Else
                            ' When vertical, the underline lies on the rotated baseline and runs
                            ' upward for the text width w.
                            contentByte.MoveTo(mmToPoints(x1) + (Linie + 1) * FntHgt, mmToPoints(fhgt - y1 + 1.5F))
                            contentByte.LineTo(mmToPoints(x1) + (Linie + 1) * FntHgt, mmToPoints(fhgt - y1 + 1.5F) + w)
                        End If
                        contentByte.Stroke()
                    Case Else
                        If Not blnVert Then
                            contentByte.MoveTo(mmToPoints(x1), 0.998 * (mmToPoints(fhgt - y1) - (Linie + 1) * FntHgt))
                            contentByte.LineTo(mmToPoints(x1) + w, 0.998 * (mmToPoints(fhgt - y1) - (Linie + 1) * FntHgt))
                        Else
                            contentByte.MoveTo(mmToPoints(x1) + (Linie + 1) * FntHgt, mmToPoints(fhgt - y1))
                            contentByte.LineTo(mmToPoints(x1) + (Linie + 1) * FntHgt, mmToPoints(fhgt - y1) + w)
                        End If
                        contentByte.Stroke()
                End Select
            End If
        Next Linie

    End Sub
    ''' <summary>
    ''' Places the image with its top-left corner at X1, Y1, measured from the page top. Zoom 1.5
    ''' becomes ScalePercent(150). A box with zero or negative width or height falls back to Zoom.
    ''' </summary>
    Public Shared Sub Form_DrawImagePdf(ByVal contentByte As PdfContentByte, ByVal Path As String, ByVal X1 As Single, ByVal Y1 As Single, _
                                        ByVal X2 As Single, ByVal Y2 As Single, ByVal Zoom As Single, ByVal fhgt As Single)
        Dim picture As iTextSharp.text.Image

        picture = iTextSharp.text.Image.GetInstance(Path)
        ' The image fills the box up to the second corner X2, Y2; without a box it keeps its own size times Zoom.
        If X2 > X1 And Y2 > Y1 Then picture.ScaleAbsolute(mmToPoints(X2 - X1), mmToPoints(Y2 - Y1)) Else picture.ScalePercent(Zoom * 100)
        ' SetAbsolutePosition places the lower-left corner, so it lies one image height below Y1, the top.
        picture.SetAbsolutePosition(mmToPoints(X1), mmToPoints(fhgt - Y1) - picture.ScaledHeight)
        contentByte.AddImage(picture)
    End Sub

    ''' <summary>
    ''' Strokes a straight segment at thickness thickN. The stroke colour may be set after the path
    ''' is built because PDF applies it only when Stroke paints.
    ''' </summary>
    Public Shared Sub Form_DrawLinePdf(ByVal contentByte As PdfContentByte, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal thickN As Single, ByVal Stil As String, ByVal Col_R As Integer, ByVal Col_G As Integer, ByVal Col_B As Integer, ByVal fhgt As Single)
        contentByte.SetLineWidth(mmToPoints(thickN))
        contentByte.MoveTo(mmToPoints(x1), mmToPoints(fhgt - y1))    'Startpunkt
        contentByte.LineTo(mmToPoints(x2), mmToPoints(fhgt - y2))    'Endpunkt

        contentByte.SetRGBColorStroke(Col_R, Col_G, Col_B)     'Farb-Einstellungen
        contentByte.Stroke()
    End Sub

    ''' <summary>
    ''' The rectangle starts at its top-left corner x1, y1, and the negative height extends it
    ''' downward: y1 10 and Hgt 20 on a 297 page span 287 down to 267 before conversion.
    ''' </summary>
    Public Shared Sub Form_DrawBoxPdf(ByVal contentByte As PdfContentByte, ByVal x1 As Single, ByVal y1 As Single, ByVal Wid As Single, ByVal Hgt As Single, _
                        ByVal ThickN As Single, ByVal Stil As String, ByVal Col_R As Integer, ByVal Col_G As Integer, ByVal Col_B As Integer, ByVal Filled As Boolean, ByVal fhgt As Single)
        ' Filled boxes are painted in the fill colour with no outline; outlined boxes use the
        ' stroke colour at ThickN.
        If Filled Then
            contentByte.SetRGBColorFill(Col_R, Col_G, Col_B)     'Farb-Einstellungen
            contentByte.SetLineWidth(0)
        Else
            contentByte.SetRGBColorStroke(Col_R, Col_G, Col_B)     'Farb-Einstellungen
            contentByte.SetLineWidth(mmToPoints(ThickN))
        End If
        contentByte.Rectangle(mmToPoints(x1), mmToPoints(fhgt - y1), mmToPoints(Wid), -mmToPoints(Hgt))
        If Filled Then
            contentByte.Fill()
        Else
            contentByte.Stroke()
        End If
    End Sub
End Class
