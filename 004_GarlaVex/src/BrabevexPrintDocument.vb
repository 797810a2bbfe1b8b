' Builds a printable document whose constructors can also write a PDF with iTextSharp, sized from
' a width and height in millimetres. One constructor draws a flat list of items (text, lines,
' boxes, images and page breaks) in list order and writes a text line for each item. Another draws
' a COMFormProps form page by page, choosing what to draw from its draw mode. A third only stores
' lines of text. In both PDF constructors the output file stream is closed in the Finally block,
' whether drawing succeeds or throws.
Imports iTextSharp.text.pdf
Imports iTextSharp.text


Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrintDocument
Imports System.Drawing.Rectangle
Imports System.Windows.Forms
Imports System

Public Class BrabevexPrintDocument
    Inherits System.Drawing.Printing.PrintDocument

    Private _F As COMFormProps
    Private _DocumentNumber As Integer
    Private _PageNumber As Integer
    Private _text() As String
    Private _Offset As Integer
    Private _PDFStream As IO.MemoryStream

    Public Property PDFStream() As IO.MemoryStream
        Get
            Return _PDFStream
        End Get
        Set(ByVal Value As IO.MemoryStream)
            _PDFStream = Value
        End Set
    End Property
    Public Property F() As COMFormProps
        Get
            Return _F
        End Get
        Set(ByVal Value As COMFormProps)
            _F = Value
        End Set
    End Property
    Public Property Offset() As Integer
        Get
            Return _Offset
        End Get
        Set(ByVal Value As Integer)
            _Offset = Value
        End Set
    End Property

    Public Property DocumentNumber() As Integer
        Get
            Return _DocumentNumber
        End Get
        Set(ByVal Value As Integer)
            _DocumentNumber = Value
        End Set
    End Property
    Public Property PageNumber() As Integer
        Get
            Return _PageNumber
        End Get
        Set(ByVal Value As Integer)
            _PageNumber = Value
        End Set
    End Property
    Public Property Text() As String()
        Get
            Return _text
        End Get
        Set(ByVal Value As String())
            _text = Value
        End Set
    End Property

    ''' <summary>
    ''' Wid and Hgt are converted to points for the page size, and Hgt is also passed to every draw
    ''' call. When MakePDF is False the constructor does nothing, and neither F nor Text is set.
    ''' </summary>
    Public Sub New(ByVal Items As List(Of COMModuleGlobals.Type_PDFObj), ByVal Wid As Double, ByVal Hgt As Double, ByVal MakePDF As Boolean, ByVal Path As String)

        If MakePDF Then
            Dim rect As New iTextSharp.text.Rectangle(mmToPoints(Wid), mmToPoints(Hgt))
            Dim doc As New iTextSharp.text.Document(rect)
            Dim i As Integer
            ' Each item is also written to this text file: its Txt, then pipe-separated values.
            ' The file name comes from Path through ExtractItem on "." with ".txt" appended.
            Dim tmpPrintTxtFile As String = COMModuleGlobals.ExtractItem(0, Path, ".", True) & ".txt"
            Dim fs As System.IO.FileStream = Nothing
            Try
                ' FileMode.Create overwrites any existing file at Path.
                fs = New System.IO.FileStream(Path, IO.FileMode.Create)
                Dim writer As PdfWriter = PdfWriter.GetInstance(doc, fs)
                doc.Open()
                Dim cb As PdfContentByte = writer.DirectContent
                For i = 0 To Items.Count - 1
                    Dim PrintObj = Items(i)
                    ' Items are chosen by Txt: three markers select a shape and #NEWPAGE breaks
                    ' the page. Any other value is drawn as text at x1,y1, so a text item whose
                    ' content is exactly "#BOX" is drawn as a box, not printed.
                    Select Case PrintObj.Txt
                        ' Items before the first #NEWPAGE go on the page opened by doc.Open.
                        Case "#NEWPAGE" 'Newpage
                            doc.NewPage()
                            COMModuleGlobals.File_WriteAppend(tmpPrintTxtFile, PrintObj.Txt)
                        Case "#IMAGE"
                            COMGraphic.Form_DrawImage(cb, PrintObj.Parameter, PrintObj.x1, PrintObj.y1, PrintObj.x2, PrintObj.y2, PrintObj.Zoom, PrintObj.Einh, Hgt)
                            ' For example, x1=10, y1=20, x2=50, y2=60 gives the line
                            ' "#IMAGE|10|20|50|60|" followed by Parameter.
                            COMModuleGlobals.File_WriteAppend(tmpPrintTxtFile, PrintObj.Txt & "|" & PrintObj.x1.ToString & "|" & PrintObj.y1.ToString & "|" & PrintObj.x2.ToString & "|" & PrintObj.y2.ToString & "|" & PrintObj.Parameter)
                        Case "#LINE"
                            COMGraphic.Form_DrawLine(cb, PrintObj.x1, PrintObj.y1, PrintObj.x2, PrintObj.y2, PrintObj.ThickN, PrintObj.Stil, PrintObj.Col_R, PrintObj.Col_G, PrintObj.Col_B, PrintObj.Zoom, PrintObj.Einh, Hgt)
                            COMModuleGlobals.File_WriteAppend(tmpPrintTxtFile, PrintObj.Txt & "|" & PrintObj.x1.ToString & "|" & PrintObj.y1.ToString & "|" & PrintObj.x2.ToString & "|" & PrintObj.y2.ToString)
                        Case "#BOX"
                            COMGraphic.Form_DrawBox(cb, PrintObj.x1, PrintObj.y1, PrintObj.x2, PrintObj.y2, PrintObj.ThickN, CInt(PrintObj.Stil), PrintObj.Col_R, PrintObj.Col_G, PrintObj.Col_B, PrintObj.Gefuellt, PrintObj.Zoom, PrintObj.Einh, Hgt)
                            COMModuleGlobals.File_WriteAppend(tmpPrintTxtFile, PrintObj.Txt & "|" & PrintObj.x1.ToString & "|" & PrintObj.y1.ToString & "|" & PrintObj.x2.ToString & "|" & PrintObj.y2.ToString)
                        Case Else
                            COMGraphic.Form_DrawText(cb, PrintObj.FntName, PrintObj.FntHgt, PrintObj.FntSchnitt, PrintObj.Txt, PrintObj.x1, PrintObj.y1, 0, PrintObj.Col_R, PrintObj.Col_G, PrintObj.Col_B, 0, PrintObj.Zoom, PrintObj.Einh, Hgt, False)
                            COMModuleGlobals.File_WriteAppend(tmpPrintTxtFile, PrintObj.Txt & "|" & PrintObj.x1.ToString & "|" & PrintObj.y1.ToString)
                    End Select
                Next i
                ' Close writes out the PDF. Exceptions here are not raised to the caller; those of
                ' the loop or of opening the file are.
                Try
                    doc.Close()
                    writer.Flush()
                Catch ex As Exception
                End Try

            Catch de As Exception
                ' Rethrowing keeps the original stack trace, and the Finally block still runs.
                Throw
            Finally
                ' fs is Nothing only when the FileStream constructor itself failed.
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Draws every page of the form F into a PDF at Path. It changes F.PageNumber and
    ''' F.PageNumberLayout, which keep the values of the last page drawn.
    ''' </summary>
    Public Sub New(ByVal F As COMFormProps, ByVal MakePDF As Boolean, ByVal UseListFields As Boolean, ByVal Path As String)


        Me.F = F
        Me.Text = Nothing 'Otherwise we always get no page number
        If MakePDF Then
            Dim rect As New iTextSharp.text.Rectangle(mmToPoints(F.Wid), mmToPoints(F.Hgt))
            Dim doc As New iTextSharp.text.Document(rect)
            Dim i As Integer
            Dim bFeld, bObjekte As Boolean
            Dim fs As System.IO.FileStream = Nothing
            Try
                fs = New System.IO.FileStream(Path, IO.FileMode.Create)
                Dim writer As PdfWriter = PdfWriter.GetInstance(doc, fs)
                doc.Open()
                Dim cb As PdfContentByte = writer.DirectContent

                ' The page count is the larger of the two maxima. With maxPage=3 and
                ' maxPageLayouts=1 there are three pages, PageNumber 1..3 and layout 1. With
                ' maxPage=1 and maxPageLayouts=2, PageNumber stays 1 and the layout goes 1..2. If
                ' both are below 1, nothing is drawn.
                For i = 1 To Math.Max(F.maxPage, F.maxPageLayouts)
                    ' iTextSharp ignores NewPage on a page that is still empty, so the first pass
                    ' draws on the first page rather than leaving a blank page before it.
                    doc.NewPage()
                    ' Bit 1 of DrawMode draws the form layout and bit 2 draws the field contents.
                    ' For example, 3 draws both and 2 draws only the contents.
                    bFeld = (CShort(F.DrawMode) And 1) = 1
                    bObjekte = (CShort(F.DrawMode) And 2) = 2
                    ' The page numbers are set on F before any drawing, because the draw routines
                    ' receive F.
                    If F.maxPageLayouts > 1 Then
                        F.PageNumber = 1
                        F.PageNumberLayout = i
                    Else
                        F.PageNumber = i
                        F.PageNumberLayout = 1
                    End If
                    ' Order matters: boxes, lines and static texts come first, so field contents
                    ' drawn later sit on top of them.
                    If bFeld Then
                        COMGraphic.Form_DrawBoxes(cb, F, -1, False)
                        COMGraphic.Form_DrawLines(cb, F, -1, False)
                        COMGraphic.Form_DrawTexts(cb, F, -1, False, True)
                    End If
                    If bObjekte Then
                        COMGraphic.Form_DrawFieldContents(cb, F, -1, True, UseListFields, True)
                    End If
                Next i

                ' As in the list constructor, errors from closing the document are swallowed, so a
                ' PDF that fails to finalise does not raise an exception to the caller.
                Try
                    doc.Close()
                    writer.Flush()
                Catch ex As Exception
                End Try

            Catch de As Exception
                Throw
            Finally
                If fs IsNot Nothing Then fs.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates no PDF. F is cleared so that the document holds only the given text lines.
    ''' </summary>
    Sub New(ByVal text() As String)


        Me.Text = text 'Otherwise we always get no page number
        Me.F = Nothing
    End Sub

End Class
