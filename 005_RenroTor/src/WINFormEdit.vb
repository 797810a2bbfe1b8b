' Edits a form layout made of four kinds of objects: lines, boxes, texts and fields. Each kind is
' held as rows of its own DataGridView and drawn onto one bitmap shown in a PictureBox inside
' Panel1. On load, dgvInit builds the grid columns and DrawForm creates the bitmap and its
' Graphics g, which every Draw method then paints on; ShowObjects clears the bitmap and repaints
' the grid paper and all objects of the current page, and selection changes repaint before marking
' selected rows in red. Laden reads the four tables from an XML file with schema into ds and binds
' the grids to them, while Speichern rebuilds tables from the grids and writes them back. Font and
' colour tables come from the database on the first tab change, and Copy methods duplicate
' selected rows at a fixed offset.
Imports GarlaVex.COMFile
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.Drawing.Imaging
Imports GarlaVex.COMGraphic

Public Class WINFormEdit

    Public _Container As Object
    ''' <summary>
    ''' Set at the end of the Load handler; until then the Resize handler returns at once, so it
    ''' never sizes controls before the grids and the picture exist.
    ''' </summary>
    Private FormLoaded As Boolean = False
    ''' <summary>
    ''' Becomes True after the first tab change has loaded the font and colour tables, so later tab
    ''' changes do not query the database again.
    ''' </summary>
    Private InitDone As Boolean = False
    ''' <summary>
    ''' Graphics of the bitmap shown in bg, created in DrawForm and shared by every Draw method, so
    ''' none of them may run before DrawForm.
    ''' </summary>
    Private g As Graphics
    ''' <summary>
    ''' PictureBox that displays the bitmap g paints on; each Draw method calls its Refresh so the
    ''' new strokes appear.
    ''' </summary>
    Private bg As PictureBox
    ''' <summary>
    ''' Page whose objects get drawn; rows with another Pg value are skipped, and new rows get this
    ''' page as default. txtPage_TextChanged keeps it at 1 or more.
    ''' </summary>
    Private PageAkt As Integer = 1
    ''' <summary>
    ''' Default Stil for new line and box rows; it equals the first entry of the Stil combo lists
    ''' built in dgvInit.
    ''' </summary>
    Private StilAkt As String = "_______"
    ''' <summary>
    ''' Default colour ID written into the Col cell of new line, box and text rows.
    ''' </summary>
    Private ColLineAkt As Integer = 7
    ''' <summary>
    ''' Fallback font for DrawText when a row's font ID finds no single match; replaced whenever a
    ''' row is picked in dgvFontIDs.
    ''' </summary>
    Private Fontname As String = "Arial"
    ''' <summary>
    ''' Font height as used for drawing, that is the database font size divided by 100.
    ''' </summary>
    Private FontHgt As Double = 9
    Private Fontschnitt As Integer = 0
    ''' <summary>
    ''' Font ID put into new text rows; follows the row picked in dgvFontIDs.
    ''' </summary>
    Private FontID As Integer = 2
    Private OrientText As Integer = 0
    ''' <summary>
    ''' Set by DrawLine from the Orient cell of the row it draws, so after a full repaint it holds
    ''' the orientation of the last line drawn.
    ''' </summary>
    Private WaagLinie As Boolean = True
    ''' <summary>
    ''' Filled by LoadFontIDs; stays Nothing until the first tab change, and DrawText then falls
    ''' back to the font fields.
    ''' </summary>
    Private dtFonts As DataTable
    ''' <summary>
    ''' Filled by LoadColorIDs; while Nothing, SetColor leaves colours at the caller's defaults.
    ''' </summary>
    Private dtColors As DataTable

    ''' <summary>
    ''' Size of the drawing area in the unit passed as "MM" to the drawing helpers; DrawForm derives
    ''' the bitmap size from it and MillimeterPapier draws its grid over it.
    ''' </summary>
    Private FormHgt As Integer = 420
    Private FormWid As Integer = 297

    ''' <summary>
    ''' Grid whose selection changed last; CopyObjects decides by its name which kind of object to
    ''' copy.
    ''' </summary>
    Private dgvAktuell As DataGridView = Nothing

    Private ds As DataSet ' With DataTables Felder, Texte, Linien, Boxen

    ''' <summary>
    ''' Scale passed to every drawing call. DrawForm uses it once to size the bitmap, so later
    ''' changes from txtZoom alter the drawing scale but not the bitmap size.
    ''' </summary>
    Private ZoomFak As Double = 2.0

    ''' <summary>
    ''' Replaces ds with the content of the XML file, reading the stored schema so column types come
    ''' back as saved, and binds each grid to the table of the same name. The columns made in
    ''' dgvInit carry matching DataPropertyName values, so they show those table columns. Afterwards
    ''' the whole page is redrawn.
    ''' </summary>
    Public Sub Laden(ByVal PathXML As String)
        ds = New DataSet
        ds.ReadXml(PathXML, XmlReadMode.ReadSchema)

        ' The table names must match those Speichern writes; a table missing from the file makes
        ' the lookup return Nothing and leaves that grid unbound.
        dgvTexte.DataSource = ds.Tables("Texte")
        dgvLinien.DataSource = ds.Tables("Linien")
        dgvBoxen.DataSource = ds.Tables("Boxen")
        dgvFelder.DataSource = ds.Tables("Felder")
        ShowObjects()
    End Sub

    ''' <summary>
    ''' Builds a new local DataSet from what the grids show rather than from the field ds, so rows
    ''' typed into grids without a loaded file are saved as well. Each table gets the name Laden
    ''' looks up, and WriteSchema stores column types so Laden's ReadSchema can restore them.
    ''' </summary>
    Public Sub Speichern(ByVal PathXML As String)
        Dim ds As New DataSet
        ' get datatable 
        Dim dtTexte As DataTable = DataTable_FromDataGridView(dgvTexte, False) ' To use datatypes from DS
        dtTexte.TableName = "Texte"
        dtTexte.Rows.RemoveAt(dtTexte.Rows.Count - 1) ' remove last row with ""
        Dim dtLinien As DataTable = DataTable_FromDataGridView(dgvLinien, False) ' To use datatypes from DS
        dtLinien.TableName = "Linien"
        dtLinien.Rows.RemoveAt(dtLinien.Rows.Count - 1) ' remove last row with ""
        Dim dtBoxen As DataTable = DataTable_FromDataGridView(dgvBoxen, False) ' To use datatypes from DS
        dtBoxen.TableName = "Boxen"
        dtBoxen.Rows.RemoveAt(dtBoxen.Rows.Count - 1) ' remove last row with ""
        Dim dtFelder As DataTable = DataTable_FromDataGridView(dgvFelder, False) ' To use datatypes from DS
        dtFelder.TableName = "Felder"
        dtFelder.Rows.RemoveAt(dtFelder.Rows.Count - 1) ' remove last row with ""

        ds.Tables.Add(dtTexte)
        ds.Tables.Add(dtLinien)
        ds.Tables.Add(dtBoxen)
        ds.Tables.Add(dtFelder)

        ' Writes all four tables and their schema into one file, replacing any existing file at
        ' that path.
        ds.WriteXml(PathXML, XmlWriteMode.WriteSchema)

    End Sub

    ''' <summary>
    ''' Reads the Schriften table through a connection that lives only for the Using block and shows
    ''' it in dgvFontIDs; DrawText and dgvFontIDs_SelectionChanged take the name, size and style
    ''' columns from it.
    ''' </summary>
    Public Sub LoadFontIDs()
        Dim conn As New Type_Conn
        Using DB_Open(1, 0, conn)

            dtFonts = Table_Select(conn, "Schriften", False, Nothing, Nothing, Nothing, Nothing)
            dgvFontIDs.DataSource = dtFonts
        End Using

    End Sub
    ''' <summary>
    ''' Reads the Farben table into dtColors and the colour grid, then paints the first cell of each
    ''' grid row in the colour given by that row's R, G and B columns.
    ''' </summary>
    Public Sub LoadColorIDs()
        Dim conn As New Type_Conn
        Using DB_Open(1, 0, conn)

            dtColors = Table_Select(conn, "Farben", False, Nothing, Nothing, Nothing, Nothing)
            dgvColorIDs.DataSource = dtColors
        End Using

        ' dgvColorIDs: BackColor
        Dim addRed As Integer
        Dim addGreen As Integer
        Dim addBlue As Integer

        ' Indexes grid rows by table row position, so it relies on the grid showing dtColors rows
        ' in table order, as it does right after binding.
        For i As Integer = 0 To dtColors.Rows.Count - 1
            addRed = CInteger(dtColors.Rows(i).Item("R"))
            addGreen = CInteger(dtColors.Rows(i).Item("G"))
            addBlue = CInteger(dtColors.Rows(i).Item("B"))
            dgvColorIDs.Rows(i).Cells(0).Style.BackColor = Color.FromArgb(addRed, addGreen, addBlue)
        Next

        dgvColorIDs.Refresh()
    End Sub
    ''' <summary>
    ''' Looks up a colour ID in dtColors and writes its R, G and B into the ByRef arguments. Only a
    ''' single exact match changes them; with no table, no row or several rows, the caller's values
    ''' stay, which for all shown callers is 0, 0, 0. For example, ID 7 with a row holding R=0, G=0,
    ''' B=255 sets the three arguments to 0, 0, 255.
    ''' </summary>
    Public Sub SetColor(ByVal ID As Integer, ByRef col_R As Integer, ByRef col_G As Integer, ByRef col_B As Integer)
        If dtColors Is Nothing Then Exit Sub
        Dim dr() As DataRow = dtColors.Select("ID = " & ID)
        If dr.Length = 1 Then
            col_R = dr(0).Item("R")
            col_G = dr(0).Item("G")
            col_B = dr(0).Item("B")
        End If
    End Sub
    ''' <summary>
    ''' Paints one field row as a filled light grey box of its len width and a fixed height of 2.54,
    ''' with the field name in small dark grey Courier New at its corner; Markieren paints the box
    ''' red instead. Rows on other pages are skipped, and any exception ends the call without a
    ''' message, drawing nothing more for that row.
    ''' </summary>
    Public Sub DrawField(ByVal Idx As Integer, ByVal Markieren As Boolean)
        Try
            ' The last grid row is the one Speichern drops as empty, so it is not drawn.
            If Idx = dgvFelder.Rows.Count - 1 Then Exit Sub

            Dim Page As Integer = CInteger(dgvFelder.Rows(Idx).Cells("Pg").Value)
            If Page <> PageAkt Then Exit Sub

            Dim x1 As Double = CDouble(dgvFelder.Rows(Idx).Cells("X1").Value)
            Dim y1 As Double = CDouble(dgvFelder.Rows(Idx).Cells("Y1").Value)
            Dim Feldname As String = CString(dgvFelder.Rows(Idx).Cells("Feldname").Value)
            Dim x2 As Double
            Dim y2 As Double

            x2 = x1
            y2 = y1

            Dim len As Double = CDouble(dgvFelder.Rows(Idx).Cells("len").Value)
            Dim hgt As Double = 2.54
            Dim col_R As Integer = 228
            Dim col_G As Integer = 228
            Dim col_B As Integer = 228
            If Markieren = True Then
                col_R = 255
                col_G = 0
                col_B = 0
            End If
            ' The argument after hgt is the one DrawBox fills with d; here it is 0 and the fill
            ' flag is True, so the box is solid.
            Call Form_DrawBox(g, x1, y1, len, hgt, 0, 5, col_R, col_G, col_B, True, ZoomFak, "MM", 0)
            Call Form_DrawText(g, "Courier New", 8, 0, Feldname, x1, y1, 0, 64, 64, 64, 0, ZoomFak, "MM", 0, False)

            bg.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws one text row in the font its Font ID names and the colour its col ID names, or in red
    ''' when Markieren is set. Orient decides the direction: a value starting with w, as in waag.,
    ''' gives 0 and anything else gives 1. An empty Orient makes Substring throw, the exception is
    ''' caught, and the row is not drawn.
    ''' </summary>
    Public Sub DrawText(ByVal Idx As Integer, ByVal Markieren As Boolean)
        Try
            If Idx = dgvTexte.Rows.Count - 1 Then Exit Sub

            Dim Page As Integer = CInteger(dgvTexte.Rows(Idx).Cells("Pg").Value)
            If Page <> PageAkt Then Exit Sub

            Dim x1 As Double = CDouble(dgvTexte.Rows(Idx).Cells("X1").Value)
            Dim y1 As Double = CDouble(dgvTexte.Rows(Idx).Cells("Y1").Value)
            Dim Textzeile As String = CString(dgvTexte.Rows(Idx).Cells("Textzeile").Value)
            Dim FontUsedID As Integer = CInteger(dgvTexte.Rows(Idx).Cells("Font").Value)
            Dim Col_ID As Integer = CInteger(dgvTexte.Rows(Idx).Cells("col").Value)
            Dim OrientText As Integer = 0
            ' This local OrientText hides the field of the same name, so the field keeps its
            ' value.
            If Not CString(dgvTexte.Rows(Idx).Cells("Orient").Value).Substring(0, 1).ToLower = "w" Then OrientText = 1


            ' If the ID matches no row, or more than one, the font last picked in dgvFontIDs is
            ' used. dtFonts is filled only on the first tab change; until then
            ' that font is used as well.
            Dim dr() As DataRow = {}
            If dtFonts IsNot Nothing Then dr = dtFonts.Select("ID = " & FontUsedID.ToString)
            Dim Fontname As String = Me.Fontname
            Dim FontHgt As Double = Me.FontHgt
            Dim Fontschnitt As Integer = Me.Fontschnitt
            If dr.Length = 1 Then
                Fontname = CString(dr(0).Item("Fontname"))
                ' Divides the stored size by 100, the same scaling dgvFontIDs_SelectionChanged
                ' uses: a FontGröße of 1000 gives height 10.
                FontHgt = CDouble(dr(0).Item("FontGröße")) / 100.0
                Fontschnitt = CInteger(dr(0).Item("Fontschnitt"))
            End If

            Dim col_R As Integer = 0
            Dim col_G As Integer = 0
            Dim col_B As Integer = 0
            ' The highlight is pure red (255, 0, 0); otherwise the colour comes from the col ID
            ' and stays black when SetColor finds no single match.
            If Markieren = True Then
                col_R = 255
            Else
                SetColor(Col_ID, col_R, col_G, col_B)
            End If

            Call Form_DrawText(g, Fontname, FontHgt, Fontschnitt, Textzeile, x1, y1, 0, col_R, col_G, col_B, OrientText, ZoomFak, "MM", 0, False)
            bg.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds count copies of line row Idx, with copy i shifted from the original by i times the
    ''' offset, keeping length, orientation, width, style, colour and page. With x1 = 10, xDiff = 5
    ''' and count = 2 the copies sit at x 15 and 20, so together with the original there are three
    ''' lines. The object array is positional, so its order must match the column order of the
    ''' target table or grid.
    ''' </summary>
    Public Sub CopyLine(ByVal Idx As Integer, ByVal xDiff As Double, ByVal yDiff As Double, ByVal count As Integer)
        Dim x1 As Double = CDouble(dgvLinien.Rows(Idx).Cells("X1").Value)
        Dim y1 As Double = CDouble(dgvLinien.Rows(Idx).Cells("Y1").Value)
        Dim d As String = CString(dgvLinien.Rows(Idx).Cells("d").Value)
        Dim col As Integer = CInteger(dgvLinien.Rows(Idx).Cells("col").Value)

        Dim x2 As Double
        Dim y2 As Double

        x2 = x1
        y2 = y1

        Dim len As String = CString(dgvLinien.Rows(Idx).Cells("len").Value)
        Dim Orient As String = CString(dgvLinien.Rows(Idx).Cells("Orient").Value)
        Dim Stil As String = CString(dgvLinien.Rows(Idx).Cells("Stil").Value)

        Dim waag As Boolean = Orient.Substring(0, 1).ToLower = "w"
        Dim Page As Integer = CInteger(dgvLinien.Rows(Idx).Cells("Pg").Value)
        For i As Integer = 1 To count ' Einmal kopieren, ist Zwei Exemplare!
            Dim row() As Object = {x1 + i * xDiff, y1 + i * yDiff, len, Orient, d, Stil, col, Page} ' schreibe source
            ' Copies go into ds once Laden has run, and the grid shows the new rows through its
            ' binding. Without a loaded ds the copies go straight into the grid.
            If ds Is Nothing Then
                dgvLinien.Rows.Add(row)
            Else
                ds.Tables("Linien").Rows.Add(row)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same scheme as CopyLine for box rows, also carrying the height; len and hgt are copied as
    ''' the text the cells hold.
    ''' </summary>
    Public Sub CopyBox(ByVal Idx As Integer, ByVal xDiff As Double, ByVal yDiff As Double, ByVal count As Integer)
        Dim x1 As Double = CDouble(dgvBoxen.Rows(Idx).Cells("X1").Value)
        Dim y1 As Double = CDouble(dgvBoxen.Rows(Idx).Cells("Y1").Value)
        Dim d As String = CString(dgvBoxen.Rows(Idx).Cells("d").Value)
        Dim col As Integer = CInteger(dgvBoxen.Rows(Idx).Cells("col").Value)

        Dim x2 As Double
        Dim y2 As Double

        x2 = x1
        y2 = y1

        Dim len As String = CString(dgvBoxen.Rows(Idx).Cells("len").Value)
        Dim hgt As String = CString(dgvBoxen.Rows(Idx).Cells("hgt").Value)
        Dim Stil As String = CString(dgvBoxen.Rows(Idx).Cells("Stil").Value)
        Dim Page As Integer = CInteger(dgvBoxen.Rows(Idx).Cells("Pg").Value)
        For i As Integer = 1 To count ' Einmal kopieren, ist Zwei Exemplare!
            Dim row() As Object = {x1 + i * xDiff, y1 + i * yDiff, len, hgt, d, Stil, col, Page} ' schreibe source
            If ds Is Nothing Then
                dgvBoxen.Rows.Add(row)
            Else
                ds.Tables("Boxen").Rows.Add(row)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same scheme for text rows; the copies keep font ID, orientation, colour, page and the text
    ''' itself.
    ''' </summary>
    Public Sub CopyText(ByVal Idx As Integer, ByVal xDiff As Double, ByVal yDiff As Double, ByVal count As Integer)
        Dim x1 As Double = CDouble(dgvTexte.Rows(Idx).Cells("X1").Value)
        Dim y1 As Double = CDouble(dgvTexte.Rows(Idx).Cells("Y1").Value)
        Dim FontUsedID As Integer = CInteger(dgvTexte.Rows(Idx).Cells("Font").Value)
        Dim col2 As Integer = CInteger(dgvTexte.Rows(Idx).Cells("col").Value)
        Dim Orient As String = CString(dgvTexte.Rows(Idx).Cells("Orient").Value)
        Dim Page As Integer = CInteger(dgvTexte.Rows(Idx).Cells("Pg").Value)
        Dim Textzeile As String = CString(dgvTexte.Rows(Idx).Cells("Textzeile").Value)
        For i As Integer = 1 To count ' Einmal kopieren, ist Zwei Exemplare!
            Dim row() As Object = {x1 + i * xDiff, y1 + i * yDiff, FontUsedID, Orient, col2, Page, Textzeile} ' schreibe source
            If ds Is Nothing Then
                dgvTexte.Rows.Add(row)
            Else
                ds.Tables("Texte").Rows.Add(row)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same scheme for field rows; each copy keeps the field name, so several rows then share one
    ''' name.
    ''' </summary>
    Public Sub CopyField(ByVal Idx As Integer, ByVal xDiff As Double, ByVal yDiff As Double, ByVal count As Integer)
        Dim x1 As Double = CDouble(dgvFelder.Rows(Idx).Cells("X1").Value)
        Dim y1 As Double = CDouble(dgvFelder.Rows(Idx).Cells("Y1").Value)
        Dim len As Double = CDouble(dgvFelder.Rows(Idx).Cells("len").Value)
        Dim Page As Integer = CInteger(dgvFelder.Rows(Idx).Cells("Pg").Value)
        Dim Feldname As String = CString(dgvFelder.Rows(Idx).Cells("Feldname").Value)
        For i As Integer = 1 To count ' Einmal kopieren, ist Zwei Exemplare!
            Dim row() As Object = {x1 + i * xDiff, y1 + i * yDiff, len, Page, Feldname} ' schreibe source
            If ds Is Nothing Then
                dgvFelder.Rows.Add(row)
            Else
                ds.Tables("Felder").Rows.Add(row)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws one line row from (X1, Y1) along len: horizontally when Orient starts with w,
    ''' otherwise vertically. Width d goes to the drawing helper, and the colour comes from the col
    ''' ID, or red when Markieren is set. Rows on other pages and the last grid row are skipped, and
    ''' any exception ends the call quietly.
    ''' </summary>
    Public Sub DrawLine(ByVal Idx As Integer, ByVal Markieren As Boolean)
        Try
            If Idx = dgvLinien.Rows.Count - 1 Then Exit Sub

            Dim Page As Integer = CInteger(dgvLinien.Rows(Idx).Cells("Pg").Value)
            If Page <> PageAkt Then Exit Sub

            Dim x1 As Double = CDouble(dgvLinien.Rows(Idx).Cells("X1").Value)
            Dim y1 As Double = CDouble(dgvLinien.Rows(Idx).Cells("Y1").Value)
            Dim d As Double = CDouble(dgvLinien.Rows(Idx).Cells("d").Value)
            Dim col_ID As Integer = CInteger(dgvLinien.Rows(Idx).Cells("col").Value)

            Dim x2 As Double
            Dim y2 As Double

            x2 = x1
            y2 = y1

            Dim len As Double = CDouble(dgvLinien.Rows(Idx).Cells("len").Value)
            WaagLinie = CString(dgvLinien.Rows(Idx).Cells("Orient").Value).Substring(0, 1).ToLower = "w"
            ' Example: X1 = 20, Y1 = 30 and len = 50 give (20, 30) to (70, 30) for waag. and (20,
            ' 30) to (20, 80) for senkr.
            If WaagLinie Then
                x2 += len
            Else
                y2 += len
            End If

            Dim col_R As Integer = 0
            Dim col_G As Integer = 0
            Dim col_B As Integer = 0
            If Markieren = True Then
                col_R = 255
            Else
                SetColor(col_ID, col_R, col_G, col_B)
            End If


            Call Form_DrawLine(g, x1, y1, x2, y2, d, 5, col_R, col_G, col_B, ZoomFak, "MM", 0)
            bg.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws one box row with its corner at (X1, Y1) and a size of len by hgt, in the colour of its
    ''' col ID or in red when marked; the page, last-row and exception handling match DrawLine.
    ''' </summary>
    Public Sub DrawBox(ByVal Idx As Integer, ByVal Markieren As Boolean)
        Try
            If Idx = dgvBoxen.Rows.Count - 1 Then Exit Sub

            Dim Page As Integer = CInteger(dgvBoxen.Rows(Idx).Cells("Pg").Value)
            If Page <> PageAkt Then Exit Sub

            Dim x1 As Double = CDouble(dgvBoxen.Rows(Idx).Cells("X1").Value)
            Dim y1 As Double = CDouble(dgvBoxen.Rows(Idx).Cells("Y1").Value)
            Dim d As Double = CDouble(dgvBoxen.Rows(Idx).Cells("d").Value)
            Dim col_ID As Integer = CInteger(dgvBoxen.Rows(Idx).Cells("col").Value)

            Dim x2 As Double
            Dim y2 As Double

            x2 = x1
            y2 = y1

            Dim len As Double = CDouble(dgvBoxen.Rows(Idx).Cells("len").Value)
            Dim hgt As Double = CDouble(dgvBoxen.Rows(Idx).Cells("hgt").Value)

            Dim col_R As Integer = 0
            Dim col_G As Integer = 0
            Dim col_B As Integer = 0
            If Markieren = True Then
                col_R = 255
            Else
                SetColor(col_ID, col_R, col_G, col_B)
            End If

            Dim bFilled As Boolean = False
            ' A width d of 0.001 or less gives a solid box instead of an outline, so d = 0 fills
            ' the box and d = 0.1 draws a frame.
            If d <= 0.001 Then bFilled = True
            Call Form_DrawBox(g, x1, y1, len, hgt, d, 5, col_R, col_G, col_B, bFilled, ZoomFak, "MM", 0)
            bg.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Walks every grid row, including the last; DrawLine itself skips the last row and rows of
    ''' other pages.
    ''' </summary>
    Public Sub DrawLines()
        For i As Integer = 0 To dgvLinien.Rows.Count - 1
            DrawLine(i, False)
        Next
    End Sub
    ''' <summary>
    ''' Same loop for boxes; the page and last-row checks sit in DrawBox.
    ''' </summary>
    Public Sub DrawBoxes()
        For i As Integer = 0 To dgvBoxen.Rows.Count - 1
            DrawBox(i, False)
        Next
    End Sub
    ''' <summary>
    ''' Redraws each selected line row in red over the current picture. Callers run ShowObjects
    ''' first, so marks from an earlier selection have already been painted over.
    ''' </summary>
    Public Sub DrawLinesSelected()
        For i As Integer = 0 To dgvLinien.SelectedRows.Count - 1
            DrawLine(dgvLinien.SelectedRows.Item(i).Index, True)
        Next
    End Sub
    ''' <summary>
    ''' Same marking for the selected box rows.
    ''' </summary>
    Public Sub DrawBoxesSelected()
        For i As Integer = 0 To dgvBoxen.SelectedRows.Count - 1
            DrawBox(dgvBoxen.SelectedRows.Item(i).Index, True)
        Next
    End Sub
    ''' <summary>
    ''' Copies each selected line row; the Single offsets widen to Double in CopyLine.
    ''' </summary>
    Public Sub CopyLinesSelected(ByVal xDiff As Single, ByVal yDiff As Single, ByVal count As Integer)
        For i As Integer = 0 To dgvLinien.SelectedRows.Count - 1
            CopyLine(dgvLinien.SelectedRows.Item(i).Index, xDiff, yDiff, count)
        Next
    End Sub
    ''' <summary>
    ''' Copies each selected box row with the given offset and count.
    ''' </summary>
    Public Sub CopyBoxesSelected(ByVal xDiff As Single, ByVal yDiff As Single, ByVal count As Integer)
        For i As Integer = 0 To dgvBoxen.SelectedRows.Count - 1
            CopyBox(dgvBoxen.SelectedRows.Item(i).Index, xDiff, yDiff, count)
        Next
    End Sub
    ''' <summary>
    ''' Copies each selected text row with the given offset and count.
    ''' </summary>
    Public Sub CopyTextsSelected(ByVal xDiff As Single, ByVal yDiff As Single, ByVal count As Integer)
        For i As Integer = 0 To dgvTexte.SelectedRows.Count - 1
            CopyText(dgvTexte.SelectedRows.Item(i).Index, xDiff, yDiff, count)
        Next
    End Sub
    ''' <summary>
    ''' Copies each selected field row with the given offset and count.
    ''' </summary>
    Public Sub CopyFieldsSelected(ByVal xDiff As Single, ByVal yDiff As Single, ByVal count As Integer)
        For i As Integer = 0 To dgvFelder.SelectedRows.Count - 1
            CopyField(dgvFelder.SelectedRows.Item(i).Index, xDiff, yDiff, count)
        Next
    End Sub
    ''' <summary>
    ''' Draws every text row; DrawText skips the last row and rows of other pages.
    ''' </summary>
    Public Sub DrawTexts()
        For i As Integer = 0 To dgvTexte.Rows.Count - 1
            DrawText(i, False)
        Next

    End Sub
    ''' <summary>
    ''' Draws every field row; DrawField skips the last row and rows of other pages.
    ''' </summary>
    Public Sub DrawFields()
        For i As Integer = 0 To dgvFelder.Rows.Count - 1
            DrawField(i, False)
        Next

    End Sub
    ''' <summary>
    ''' Redraws the selected text rows in red.
    ''' </summary>
    Public Sub DrawTextsSelected()
        For i As Integer = 0 To dgvTexte.SelectedRows.Count - 1
            DrawText(dgvTexte.SelectedRows.Item(i).Index, True)
        Next
    End Sub
    ''' <summary>
    ''' Redraws the selected field rows as red boxes.
    ''' </summary>
    Public Sub DrawFieldsSelected()
        For i As Integer = 0 To dgvFelder.SelectedRows.Count - 1
            DrawField(dgvFelder.SelectedRows.Item(i).Index, True)
        Next
    End Sub
    ''' <summary>
    ''' Draws thin lines at every whole coordinate inside the form area: first horizontal lines for
    ''' y = 1 to FormHgt - 1, then vertical lines for x = 1 to FormWid - 1. Plain lines are grey
    ''' 228, every fifth is 200 and every tenth is 128, and every tenth line also gets its value as
    ''' a small red label.
    ''' </summary>
    Public Sub MillimeterPapier()
        Dim col_R As Integer
        Dim col_G As Integer
        Dim col_B As Integer
        For i As Integer = 1 To FormHgt - 1
            col_R = 228
            col_G = 228
            col_B = 228
            ' The tenth-line check comes after the fifth, so it wins: i = 7 stays 228, i = 15
            ' stays 200, and i = 20 ends at 128.
            If i Mod 5 = 0 Then
                col_R = 200
                col_G = 200
                col_B = 200
            End If
            If i Mod 10 = 0 Then
                col_R = 128
                col_G = 128
                col_B = 128
            End If
            Call Form_DrawLine(g, 0, i, FormWid, i, 0.1, 0, col_R, col_G, col_B, ZoomFak, "MM", 0)
            If i Mod 10 = 0 Then
                ' The label sits just above its line at the left edge: for i = 30 it is written at
                ' (1, 29).
                Call Form_DrawText(g, "Courier New", 6, 0, i.ToString, 1, i - 1, 0, 255, 0, 0, 0, ZoomFak, "MM", 0, False)
            End If
        Next

        For i As Integer = 1 To FormWid - 1
            col_R = 228
            col_G = 228
            col_B = 228
            If i Mod 5 = 0 Then
                col_R = 200
                col_G = 200
                col_B = 200
            End If
            If i Mod 10 = 0 Then
                col_R = 128
                col_G = 128
                col_B = 128
            End If
            Call Form_DrawLine(g, i, 0, i, FormHgt, 0.1, 0, col_R, col_G, col_B, ZoomFak, "MM", 0)
            If i Mod 10 = 0 Then
                ' Vertical labels sit at the top edge just left of their line: for i = 30 at (29,
                ' 1).
                Call Form_DrawText(g, "Courier New", 6, 0, i.ToString, i - 1, 1, 0, 255, 0, 0, 0, ZoomFak, "MM", 0, False)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates the drawing surface: a bitmap sized from FormWid and FormHgt at the current ZoomFak,
    ''' its Graphics in g, and a beige bordered PictureBox at the panel's top-left corner showing
    ''' it. It must run before any Draw method, since those paint on g and refresh bg; the Load
    ''' handler calls it once, after dgvInit.
    ''' </summary>
    Public Sub DrawForm()

        Dim bm_src As New Bitmap(100, 100) ' Must be created, otherwise error in Graphic.FromImage
        g = Graphics.FromImage(bm_src)

        ' The temporary Graphics only serves this pixel conversion; g is replaced by the Graphics
        ' of the real bitmap right after.
        Dim PicWid As Integer = wToPixX(FormWid, g, ZoomFak, "MM")
        Dim PicHgt As Integer = wToPixY(FormHgt, g, ZoomFak, "MM")

        ' In 32-bit ARGB format the new bitmap starts transparent, so bg's beige BackColor shows
        ' through until ShowObjects clears it to beige.
        Dim img As New Bitmap(PicWid, PicHgt, PixelFormat.Format32bppArgb)

        g = Graphics.FromImage(img)
        bg = New PictureBox
        bg.Image = img
        bg.Width = img.Width
        bg.Height = img.Height
        bg.BackColor = Color.Beige
        bg.BorderStyle = BorderStyle.FixedSingle
        bg.Left = 0
        bg.Top = 0
        Me.Panel1.Controls.Add(bg)
    End Sub

    ''' <summary>
    ''' Full repaint of the current page: clear to beige, then draw the grid paper, lines, boxes,
    ''' texts and fields in that order, so later kinds paint over earlier ones. Selection marks are
    ''' not drawn here; the selection handlers call MarkiereObjekte afterwards.
    ''' </summary>
    Public Sub ShowObjects()
        g.Clear(Color.Beige)
        Call MillimeterPapier()
        Call DrawLines()
        Call DrawBoxes()
        Call DrawTexts()
        Call DrawFields()
        bg.Refresh()
    End Sub
    ''' <summary>
    ''' Asks for an offset as two numbers separated by a semicolon, then for a repeat count, and
    ''' copies the selected rows of the grid whose selection changed last. With input 10;-5 and
    ''' count 3, every selected row gets copies offset by (10, -5), (20, -10) and (30, -15).
    ''' Cancelling either dialog copies nothing.
    ''' </summary>
    Public Sub CopyObjects()
        Dim di As New WinInput
        Dim dist As String = ";"
        If di.Ok("Abstand (rechts;oben):", False, dist, 0, False) = False Then Exit Sub

        Dim x_dist As Double = CDouble(ExtractItem(0, dist, ";", True))
        Dim y_dist As Double = CDouble(ExtractItem(1, dist, ";", True))

        Dim di2 As New WinInput
        Dim s2 As String = "1"
        If di2.Ok("Wiederholungen:", False, s2, 0, False) = True Then
            Dim count As Integer = CInteger(s2)
            ' A count below 1 is raised to 1, so confirming makes at least one copy of each
            ' selected row.
            If count < 1 Then count = 1

            ' Matches by control name in upper case; a grid with any other name falls through and
            ' nothing is copied.
            Select Case dgvAktuell.Name.ToUpper
                Case "DGVLINIEN"
                    Call CopyLinesSelected(x_dist, y_dist, count)
                Case "DGVBOXEN"
                    Call CopyBoxesSelected(x_dist, y_dist, count)
                Case "DGVTEXTE"
                    Call CopyTextsSelected(x_dist, y_dist, count)
                Case "DGVFELDER"
                    Call CopyFieldsSelected(x_dist, y_dist, count)
            End Select
            ShowObjects()
        End If

    End Sub
    ''' <summary>
    ''' Marks the selected rows of all four grids in red, whichever grid is passed in.
    ''' </summary>
    Public Sub MarkiereObjekte(ByVal dgv As DataGridView)
        Call DrawLinesSelected()
        Call DrawBoxesSelected()
        Call DrawTextsSelected()
        Call DrawFieldsSelected()
    End Sub
    ''' <summary>
    ''' Adds the columns of the four object grids. Each column's DataPropertyName equals its Name,
    ''' so grids bound by Laden show the table columns of those names, and the Draw, Copy and
    ''' RowsAdded code finds cells by the same names. Each call adds another set of columns, so it
    ''' runs once, from the Load handler.
    ''' </summary>
    Public Sub dgvInit()
#Region "Linien"
        ' Line grid: start point, length, orientation, width d, style, colour ID and page.
        Dim dgvtc_X As New DataGridViewTextBoxColumn
        Dim dgvtc_Y As New DataGridViewTextBoxColumn
        Dim dgvtc_L As New DataGridViewTextBoxColumn
        Dim dgvcbc_Orient As DataGridViewComboBoxColumn
        Dim dgvcbc_d As DataGridViewComboBoxColumn
        Dim dgvcbc_Stil As DataGridViewComboBoxColumn
        Dim dgvtc_Col As DataGridViewTextBoxColumn
        Dim dgvtc_Pg As DataGridViewTextBoxColumn

        dgvtc_X.Name = "X1"
        dgvtc_X.Width = 32
        dgvtc_X.DataPropertyName = dgvtc_X.Name
        dgvLinien.Columns.Add(dgvtc_X)

        dgvtc_Y.Name = "y1"
        dgvtc_Y.Width = 32
        dgvtc_Y.DataPropertyName = dgvtc_Y.Name
        dgvLinien.Columns.Add(dgvtc_Y)

        dgvtc_L = New DataGridViewTextBoxColumn
        dgvtc_L.Name = "len"
        dgvtc_L.Width = 32
        dgvtc_L.DataPropertyName = dgvtc_L.Name
        dgvLinien.Columns.Add(dgvtc_L)

        dgvcbc_Orient = New DataGridViewComboBoxColumn
        dgvcbc_Orient.Items.Add("waag.")
        dgvcbc_Orient.Items.Add("senkr.")

        dgvcbc_Orient.Name = "Orient"
        dgvcbc_Orient.Width = 70
        dgvcbc_Orient.DataPropertyName = dgvcbc_Orient.Name
        dgvLinien.Columns.Add(dgvcbc_Orient)

        ' The width choices are text written with a comma as the decimal mark; DrawLine and
        ' DrawBox turn d into a number only when drawing.
        dgvcbc_d = New DataGridViewComboBoxColumn
        dgvcbc_d.Items.Add("0,0")
        dgvcbc_d.Items.Add("0,1")
        dgvcbc_d.Items.Add("0,3")
        dgvcbc_d.Items.Add("0,5")
        dgvcbc_d.Items.Add("0,7")
        dgvcbc_d.Items.Add("1,0")
        dgvcbc_d.Items.Add("3,0")
        dgvcbc_d.Name = "d"
        dgvcbc_d.Width = 70
        dgvcbc_d.DataPropertyName = dgvcbc_d.Name
        dgvLinien.Columns.Add(dgvcbc_d)
        dgvcbc_Stil = New DataGridViewComboBoxColumn
        dgvcbc_Stil.Items.Add("_______")
        dgvcbc_Stil.Items.Add("- - - - - - -")
        dgvcbc_Stil.Items.Add(". . . . . . .")
        dgvcbc_Stil.Items.Add("- . - . - . - . -")
        dgvcbc_Stil.Items.Add("- . . - . . - . . -")
        dgvcbc_Stil.Name = "Stil"
        dgvcbc_Stil.Width = 70
        dgvcbc_Stil.DataPropertyName = dgvcbc_Stil.Name
        dgvLinien.Columns.Add(dgvcbc_Stil)

        dgvtc_Col = New DataGridViewTextBoxColumn
        dgvtc_Col.Name = "Col"
        dgvtc_Col.Width = 32
        dgvtc_Col.DataPropertyName = dgvtc_Col.Name
        dgvLinien.Columns.Add(dgvtc_Col)

        dgvtc_Pg = New DataGridViewTextBoxColumn
        dgvtc_Pg.Name = "Pg"
        dgvtc_Pg.Width = 32
        dgvtc_Pg.DataPropertyName = dgvtc_Pg.Name
        dgvLinien.Columns.Add(dgvtc_Pg)
#End Region
#Region "Boxen"
        ' Box grid: like the line grid, but with a height column in place of orientation.
        Dim dgvtc_BoxX As New DataGridViewTextBoxColumn
        Dim dgvtc_BoxY As New DataGridViewTextBoxColumn
        Dim dgvtc_BoxL As New DataGridViewTextBoxColumn
        Dim dgvtc_BoxH As New DataGridViewTextBoxColumn
        Dim dgvcbc_Boxd As DataGridViewComboBoxColumn
        Dim dgvcbc_BoxStil As DataGridViewComboBoxColumn
        Dim dgvtc_BoxCol As DataGridViewTextBoxColumn
        Dim dgvtc_BoxPg As DataGridViewTextBoxColumn

        dgvtc_BoxX.Name = "X1"
        dgvtc_BoxX.Width = 32
        dgvtc_BoxX.DataPropertyName = dgvtc_BoxX.Name
        dgvBoxen.Columns.Add(dgvtc_BoxX)

        dgvtc_BoxY.Name = "y1"
        dgvtc_BoxY.Width = 32
        dgvtc_BoxY.DataPropertyName = dgvtc_BoxY.Name
        dgvBoxen.Columns.Add(dgvtc_BoxY)

        dgvtc_BoxL = New DataGridViewTextBoxColumn
        dgvtc_BoxL.Name = "len"
        dgvtc_BoxL.Width = 32
        dgvtc_BoxL.DataPropertyName = dgvtc_BoxL.Name
        dgvBoxen.Columns.Add(dgvtc_BoxL)

        dgvtc_BoxH = New DataGridViewTextBoxColumn
        dgvtc_BoxH.Name = "hgt"
        dgvtc_BoxH.Width = 32
        dgvtc_BoxH.DataPropertyName = dgvtc_BoxH.Name
        dgvBoxen.Columns.Add(dgvtc_BoxH)

        dgvcbc_Boxd = New DataGridViewComboBoxColumn
        dgvcbc_Boxd.Items.Add("0,0")
        dgvcbc_Boxd.Items.Add("0,1")
        dgvcbc_Boxd.Items.Add("0,3")
        dgvcbc_Boxd.Items.Add("0,5")
        dgvcbc_Boxd.Items.Add("0,7")
        dgvcbc_Boxd.Items.Add("1,0")
        dgvcbc_Boxd.Items.Add("3,0")
        dgvcbc_Boxd.Name = "d"
        dgvcbc_Boxd.Width = 70
        dgvcbc_Boxd.DataPropertyName = dgvcbc_Boxd.Name
        dgvBoxen.Columns.Add(dgvcbc_Boxd)

        dgvcbc_BoxStil = New DataGridViewComboBoxColumn
        dgvcbc_BoxStil.Items.Add("_______")
        dgvcbc_BoxStil.Items.Add("- - - - - - -")
        dgvcbc_BoxStil.Items.Add(". . . . . . .")
        dgvcbc_BoxStil.Items.Add("- . - . - . - . -")
        dgvcbc_BoxStil.Items.Add("- . . - . . - . . -")
        dgvcbc_BoxStil.Name = "Stil"
        dgvcbc_BoxStil.Width = 70
        dgvcbc_BoxStil.DataPropertyName = dgvcbc_BoxStil.Name
        dgvBoxen.Columns.Add(dgvcbc_BoxStil)

        dgvtc_BoxCol = New DataGridViewTextBoxColumn
        dgvtc_BoxCol.Name = "Col"
        dgvtc_BoxCol.Width = 32
        dgvtc_BoxCol.DataPropertyName = dgvtc_BoxCol.Name
        dgvBoxen.Columns.Add(dgvtc_BoxCol)

        dgvtc_BoxPg = New DataGridViewTextBoxColumn
        dgvtc_BoxPg.Name = "Pg"
        dgvtc_BoxPg.Width = 32
        dgvtc_BoxPg.DataPropertyName = dgvtc_BoxPg.Name
        dgvBoxen.Columns.Add(dgvtc_BoxPg)
#End Region
#Region "Texte"
        ' Text grid: position, font ID, orientation, colour ID, page and the text itself, with the
        ' last column the widest.
        Dim dgvtc_TextX As New DataGridViewTextBoxColumn
        Dim dgvtc_TextY As New DataGridViewTextBoxColumn
        Dim dgvtc_TextFont As DataGridViewTextBoxColumn
        Dim dgvtc_TextOrient As DataGridViewComboBoxColumn
        Dim dgvtc_TextCol As DataGridViewTextBoxColumn
        Dim dgvtc_TextPg As DataGridViewTextBoxColumn
        Dim dgvtc_TextZeile As DataGridViewTextBoxColumn


        dgvtc_TextX.Name = "X1"
        dgvtc_TextX.Width = 32
        dgvtc_TextX.DataPropertyName = dgvtc_TextX.Name
        dgvTexte.Columns.Add(dgvtc_TextX)

        dgvtc_TextY.Name = "y1"
        dgvtc_TextY.Width = 32
        dgvtc_TextY.DataPropertyName = dgvtc_TextY.Name
        dgvTexte.Columns.Add(dgvtc_TextY)

        dgvtc_TextFont = New DataGridViewTextBoxColumn
        dgvtc_TextFont.Name = "Font"
        dgvtc_TextFont.Width = 32
        dgvtc_TextFont.DataPropertyName = dgvtc_TextFont.Name
        dgvTexte.Columns.Add(dgvtc_TextFont)

        dgvtc_TextOrient = New DataGridViewComboBoxColumn
        dgvtc_TextOrient.Items.Add("waag.")
        dgvtc_TextOrient.Items.Add("senkr.")
        dgvtc_TextOrient.Name = "Orient"
        dgvtc_TextOrient.DataPropertyName = dgvtc_TextOrient.Name

        dgvtc_TextOrient.Width = 70
        dgvTexte.Columns.Add(dgvtc_TextOrient)

        dgvtc_TextCol = New DataGridViewTextBoxColumn
        dgvtc_TextCol.Name = "Col"
        dgvtc_TextCol.Width = 16
        dgvtc_TextCol.DataPropertyName = dgvtc_TextCol.Name
        dgvTexte.Columns.Add(dgvtc_TextCol)

        dgvtc_TextPg = New DataGridViewTextBoxColumn
        dgvtc_TextPg.Name = "Pg"
        dgvtc_TextPg.Width = 32
        dgvtc_TextPg.DataPropertyName = dgvtc_TextPg.Name
        dgvTexte.Columns.Add(dgvtc_TextPg)

        dgvtc_TextZeile = New DataGridViewTextBoxColumn
        dgvtc_TextZeile.Name = "Textzeile"
        dgvtc_TextZeile.DataPropertyName = dgvtc_TextZeile.Name
        dgvtc_TextZeile.Width = 500
        dgvTexte.Columns.Add(dgvtc_TextZeile)

#End Region
#Region "Felder"
        ' Field grid: position, length, page and field name.
        Dim dgvtc_FX As New DataGridViewTextBoxColumn
        Dim dgvtc_FY As New DataGridViewTextBoxColumn
        Dim dgvtc_FLen As New DataGridViewTextBoxColumn
        Dim dgvtc_FPg As New DataGridViewTextBoxColumn
        Dim dgvtc_FName As New DataGridViewTextBoxColumn

        dgvtc_FX.Name = "X1"
        dgvtc_FX.Width = 32
        dgvtc_FX.DataPropertyName = dgvtc_FX.Name
        dgvFelder.Columns.Add(dgvtc_FX)

        dgvtc_FY.Name = "y1"
        dgvtc_FY.Width = 32
        dgvtc_FY.DataPropertyName = dgvtc_FY.Name
        dgvFelder.Columns.Add(dgvtc_FY)

        dgvtc_FLen.Name = "len"
        dgvtc_FLen.Width = 32
        dgvtc_FLen.DataPropertyName = dgvtc_FLen.Name
        dgvFelder.Columns.Add(dgvtc_FLen)

        dgvtc_FPg.Name = "Pg"
        dgvtc_FPg.Width = 32
        dgvtc_FPg.DataPropertyName = dgvtc_FPg.Name
        dgvFelder.Columns.Add(dgvtc_FPg)

        dgvtc_FName.Name = "Feldname"
        dgvtc_FName.DataPropertyName = dgvtc_FName.Name
        dgvtc_FName.Width = 200
        dgvFelder.Columns.Add(dgvtc_FName)
#End Region
    End Sub

    ''' <summary>
    ''' Builds the grid columns first, then the drawing surface, and only then lets Resize lay out
    ''' the controls.
    ''' </summary>
    Private Sub WINFormEdit_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call dgvInit()
        Call DrawForm()
        FormLoaded = True
    End Sub

    ''' <summary>
    ''' Keeps the tab control, the four grids and the drawing panel in step with the window size;
    ''' the panel gets the window width minus 530 pixels.
    ''' </summary>
    Private Sub WINFormEdit_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If Not FormLoaded Then Exit Sub
        TabControl1.Height = Me.Height - 15
        dgvLinien.Height = TabControl1.Height - 30
        dgvTexte.Height = dgvLinien.Height
        dgvBoxen.Height = dgvLinien.Height
        dgvFelder.Height = dgvLinien.Height
        Panel1.Width = Me.Width - 530
        Panel1.Height = Me.Height - 20
    End Sub

    Private Sub dgvLinien_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLinien.CellContentClick

    End Sub

    ''' <summary>
    ''' Redraws the grid's current row when a row is left, so edits made in it appear on the picture
    ''' without a full repaint.
    ''' </summary>
    Private Sub dgvLinien_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLinien.RowLeave
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Idx As Integer = dgv.CurrentRow.Index
        Call DrawLine(Idx, False)
    End Sub

    Private Sub dgvTexte_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTexte.CellContentClick

    End Sub

    ''' <summary>
    ''' Redraws the current text row when a row is left.
    ''' </summary>
    Private Sub dgvTexte_RowLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvTexte.RowLeave
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Idx As Integer = dgv.CurrentRow.Index
        Call DrawText(Idx, False)
    End Sub

    Private Sub dgvFontIDs_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFontIDs.CellContentClick

    End Sub
    ''' <summary>
    ''' Makes the picked font the default: its name, height (size divided by 100) and style become
    ''' the DrawText fallback, and its ID goes into new text rows. Any exception, such as having no
    ''' current row, leaves the previous values in place.
    ''' </summary>
    Private Sub dgvFontIDs_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvFontIDs.SelectionChanged
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim Idx As Integer = dgv.CurrentRow.Index
            Fontname = CString(dgv.Rows(Idx).Cells("Fontname").Value)
            FontHgt = CDouble(dgv.Rows(Idx).Cells("Fontgröße").Value) / 100
            Fontschnitt = CInteger(dgv.Rows(Idx).Cells("Fontschnitt").Value)
            FontID = CInteger(dgv.Rows(Idx).Cells("ID").Value)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills empty cells of the current row with defaults when rows are added: the picked font ID,
    ''' waag., the default colour ID and the current page. Exceptions, such as having no current
    ''' row, are swallowed.
    ''' </summary>
    Private Sub dgvTexte_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs) Handles dgvTexte.RowsAdded
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim idx As Integer = dgv.CurrentRow.Index

            If CString(dgv.Rows(idx).Cells("Font").Value) = "" Then dgv.Rows(idx).Cells("Font").Value = FontID
            If CString(dgv.Rows(idx).Cells("Orient").Value) = "" Then dgv.Rows(idx).Cells("Orient").Value = "waag."
            If CString(dgv.Rows(idx).Cells("Col").Value) = "" Then dgv.Rows(idx).Cells("Col").Value = ColLineAkt
            If CString(dgv.Rows(idx).Cells("Pg").Value) = "" Then dgv.Rows(idx).Cells("Pg").Value = PageAkt

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Repaints, then saves the grids to form.xml in the current working directory, the same file
    ''' Button2 reads back.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Call ShowObjects()
        Call Speichern("form.xml")
    End Sub

    ''' <summary>
    ''' The first tab change loads the font and colour tables from the database; after that InitDone
    ''' makes every later change return at once.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If InitDone Then Exit Sub
        Call LoadFontIDs()
        Call LoadColorIDs()
        InitDone = True
    End Sub

    ''' <summary>
    ''' Loads form.xml, so the grids show the file's tables from then on.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Call Laden("form.xml")
    End Sub

    ''' <summary>
    ''' The same defaults as for texts, plus StilAkt for the style; no default width or font is set
    ''' here.
    ''' </summary>
    Private Sub dgvLinien_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvLinien.RowsAdded
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim idx As Integer = dgv.CurrentRow.Index

            If CString(dgv.Rows(idx).Cells("Orient").Value) = "" Then dgv.Rows(idx).Cells("Orient").Value = "waag."
            If CString(dgv.Rows(idx).Cells("Stil").Value) = "" Then dgv.Rows(idx).Cells("Stil").Value = StilAkt
            If CString(dgv.Rows(idx).Cells("Col").Value) = "" Then dgv.Rows(idx).Cells("Col").Value = ColLineAkt
            If CString(dgv.Rows(idx).Cells("Pg").Value) = "" Then dgv.Rows(idx).Cells("Pg").Value = PageAkt

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Records this grid for CopyObjects, repaints the page and then marks the selected rows.
    ''' </summary>
    Private Sub dgvLinien_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvLinien.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        dgvAktuell = dgv
        Call ShowObjects()
        MarkiereObjekte(dgv)
    End Sub
    ''' <summary>
    ''' CopyObjects already repaints after copying; this second repaint also runs when the dialogs
    ''' are cancelled.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Call CopyObjects()
        Call ShowObjects()
    End Sub
    ''' <summary>
    ''' Changes only which page later repaints draw; nothing is redrawn here. Values below 1 become
    ''' 1.
    ''' </summary>
    Private Sub txtPage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPage.TextChanged
        PageAkt = CInteger(txtPage.Text)
        If PageAkt < 1 Then PageAkt = 1
    End Sub
    Private Sub dgvBoxen_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBoxen.CellContentClick

    End Sub

    ''' <summary>
    ''' Redraws the current box row when a row is left.
    ''' </summary>
    Private Sub dgvBoxen_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBoxen.RowLeave
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Idx As Integer = dgv.CurrentRow.Index
        Call DrawBox(Idx, False)
    End Sub

    ''' <summary>
    ''' Defaults for new box rows: style, colour ID and page.
    ''' </summary>
    Private Sub dgvBoxen_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvBoxen.RowsAdded
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim idx As Integer = dgv.CurrentRow.Index

            If CString(dgv.Rows(idx).Cells("Stil").Value) = "" Then dgv.Rows(idx).Cells("Stil").Value = StilAkt
            If CString(dgv.Rows(idx).Cells("Col").Value) = "" Then dgv.Rows(idx).Cells("Col").Value = ColLineAkt
            If CString(dgv.Rows(idx).Cells("Pg").Value) = "" Then dgv.Rows(idx).Cells("Pg").Value = PageAkt

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as for lines: remember the grid, repaint and mark the selection.
    ''' </summary>
    Private Sub dgvBoxen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvBoxen.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        dgvAktuell = dgv
        Call ShowObjects()
        MarkiereObjekte(dgv)
    End Sub

    ''' <summary>
    ''' Same as for lines: remember the grid, repaint and mark the selection.
    ''' </summary>
    Private Sub dgvTexte_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvTexte.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        dgvAktuell = dgv
        Call ShowObjects()
        MarkiereObjekte(dgv)
    End Sub

    Private Sub dgvFelder_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFelder.CellContentClick

    End Sub

    ''' <summary>
    ''' Redraws the current field row when a row is left.
    ''' </summary>
    Private Sub dgvFelder_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFelder.RowLeave
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim Idx As Integer = dgv.CurrentRow.Index
        Call DrawField(Idx, False)
    End Sub

    ''' <summary>
    ''' New field rows get only the current page as a default.
    ''' </summary>
    Private Sub dgvFelder_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvFelder.RowsAdded
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim idx As Integer = dgv.CurrentRow.Index
            If CString(dgv.Rows(idx).Cells("Pg").Value) = "" Then dgv.Rows(idx).Cells("Pg").Value = PageAkt
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as for lines: remember the grid, repaint and mark the selection.
    ''' </summary>
    Private Sub dgvFelder_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvFelder.SelectionChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        dgvAktuell = dgv
        Call ShowObjects()
        MarkiereObjekte(dgv)
    End Sub


    ''' <summary>
    ''' Sets the scale for later drawing calls and keeps it at 0.5 or more; if the conversion
    ''' throws, the old value stays. The bitmap keeps the size DrawForm gave it.
    ''' </summary>
    Private Sub txtZoom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZoom.TextChanged
        Try
            ZoomFak = CDouble(txtZoom.Text)
            If ZoomFak < 0.5 Then ZoomFak = 0.5
        Catch ex As Exception

        End Try
    End Sub
End Class
