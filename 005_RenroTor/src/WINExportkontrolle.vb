' A dockable window for export control checks, with two paths. On load, the export-list index is
' read from the database into memory and shown in a grid, filtered by up to three search words.
' Selecting a row parses its comma-separated chapter codes and opens the matching section and
' category PDFs from the Ausfuhrliste folder in the shared container, after closing those opened
' for the previous row. The second path takes a goods number, a date and an optional country,
' colours four status pictures and five labels from a four-character sensitivity string, and
' renders the matching measures and certificate codes into a PDF protocol shown in the embedded
' browser. SuchMode and KapitelZuletztAngezeigt are the state shared between the filter, the grid
' events and the document opening.
Imports WeifenLuo.WinFormsUI

Imports GarlaVex
Imports GarlaVex.COMModuleGlobals

Public Class WINExportkontrolle
    Inherits DockContent

    Public MnuItemProgress As ToolStripItem
    ''' <summary>
    ''' Container handed to OEM_DisplayPDF and OEM_DocumentsClose; chapter documents are opened into
    ''' it and later closed from it.
    ''' </summary>
    Public _Container As Object
    ''' <summary>
    ''' Full, unfiltered export-list index loaded by LadeAusfuhrliste; Filtern always selects from
    ''' this table rather than from the grid's current view.
    ''' </summary>
    Private dtAL As DataTable
    ''' <summary>
    ''' True while the grid is refilled from a search; dgvAL_SelectionChanged ignores selection
    ''' changes until a click on the grid sets it back to False.
    ''' </summary>
    Private SuchMode As Boolean = False
    Private AusfuhrListeVorh As Boolean = False
    ''' <summary>
    ''' Gate in dgvAL_SelectionChanged: it starts True, and while it is False, selection changes
    ''' neither close nor open documents.
    ''' </summary>
    Private TabALClicked As Boolean = True

    ''' <summary>
    ''' How many PDFs OpenAusfuhrlisten opened for the current row.
    ''' </summary>
    Private AnzAusfuhrlisten As Integer = 0

    'Globale Variable wos Kaptitel zuletzt angezeigt wurde
    Private KapitelZuletztAngezeigt As String = ""

    ''' <summary>
    ''' Closes the documents of the chapter string last opened; the key is not cleared, so a later
    ''' call passes the same key again.
    ''' </summary>
    Private Sub CloseAllChapters()
        CloseAusfuhrlisten(KapitelZuletztAngezeigt)
    End Sub

    ''' <summary>
    ''' Adds four unbound columns (a flat checkbox "Aktiv" and text columns for goods number,
    ''' country and article number, widths in pixels), then applies the shared grid configuration.
    ''' Columns are appended, so a second call on the same grid duplicates them.
    ''' </summary>
    Private Sub dgvInit(ByRef dgv As DataGridView)
        Dim CBox As DataGridViewCheckBoxColumn
        Dim T As DataGridViewTextBoxColumn

        dgv.AllowUserToAddRows() = True
        dgv.AllowUserToDeleteRows() = True

        'Column Check
        CBox = New DataGridViewCheckBoxColumn
        CBox.Name = "Aktiv"
        CBox.Width = 30
        CBox.FlatStyle = FlatStyle.Flat
        CBox.HeaderText = "aktiv"
        dgv.Columns.Add(CBox)

        'Column Nummer
        T = New DataGridViewTextBoxColumn
        T.Name = "Warennummer"
        T.Width = 60
        dgv.Columns.Add(T)

        'Column Land
        T = New DataGridViewTextBoxColumn
        T.Name = "Land"
        T.Width = 30
        dgv.Columns.Add(T)

        'Column Title
        T = New DataGridViewTextBoxColumn
        T.Name = "Artikelnummer"
        T.Width = 200
        dgv.Columns.Add(T)

        Call dgv_Config(dgv, Nothing, Nothing, True, False)
    End Sub

    ''' <summary>
    ''' Returns False when al_abschnitt_a.pdf is absent from the Ausfuhrliste folder under the
    ''' startup path, leaving dgvAL unbound. Otherwise the whole AusfuhrlisteIndex table is read
    ''' into dtAL inside a Using block that disposes the connection, the grid is made read-only
    ''' single-selection, the search boxes are cleared and Filtern binds the first view.
    ''' </summary>
    Private Function LadeAusfuhrliste() As Boolean
        Dim pfad As String = System.IO.Path.Combine(Application.StartupPath, "Ausfuhrliste")

        If File_Exists(pfad & "\al_abschnitt_a.pdf") = False Then
            Return False
        End If
        Dim DB As Type_Conn, dbConn As System.Data.Common.DbConnection
        DB = Nothing
        dbConn = DB_Open(1, 0, DB)
        Using dbConn
            dtAL = Table_Select(DB, "SELECT * FROM AusfuhrlisteIndex")
        End Using

        Call dgv_Config(dgvAL, Nothing, Nothing, True, False)

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        dgvAL.ReadOnly = True
        dgvAL.MultiSelect = False

        Call Filtern()
        Return True
    End Function

    Private Sub CloseAusfuhrlisten(ByVal Kapitel As String)
        ' An empty key means nothing has been opened yet, so there is nothing to close.
        If Kapitel = "" Then Exit Sub
        Call OEM_DocumentsClose(_Container, Kapitel)
    End Sub

    ''' <summary>
    ''' Opens one PDF per document needed by a comma-separated list of chapter codes and returns the
    ''' count. Codes starting with 00 select Abschnitt A, codes starting with 5 select category 5,
    ''' and any other code selects the category of its first digit; a non-digit first character is
    ''' ignored. Each category opens once however many codes hit it. Example: "00,1A001,5A002" sets
    ''' Open05A, Cat(1) and Cat(5), so three PDFs open and 3 is returned. Kapitel is stored and used
    ''' as the key of the opened documents.
    ''' </summary>
    Private Function OpenAusfuhrlisten(ByVal Kapitel As String) As Integer
        Dim Cat() As Boolean = {False, False, False, False, False, False, False, False, False, False}
        Dim Open05A, Open05B2, Open05B6 As Boolean
        Open05A = False
        Open05B2 = False
        Open05B6 = False
        Dim AnzDoppelgetroffen As Integer = 0
        'Den globalen Status für den letzten akt. Kapitel setzen
        KapitelZuletztAngezeigt = Kapitel
        Dim x As Integer, k As String, kj As String
        For x = 1 To ItemCount(Kapitel, ",")
            k = ExtractItem(x - 1, Kapitel, ",", True)
            If k.StartsWith("00") Then
                Open05A = True
            ElseIf k.StartsWith("5") Then
                ' A code shorter than five characters, such as "5A", covers the whole category.
                ' Longer codes count only when their fifth character is 1 or 2: "5A002" sets
                ' Cat(5), while "5A003" leaves it unset.
                If k.Length < 5 Then
                    Open05B2 = True
                    Open05B6 = True
                    Cat(5) = True
                Else
                    If k.Chars(4) = "1"c Then
                        Cat(5) = True : Open05B2 = True
                    End If
                    If k.Chars(4) = "2"c Then
                        Cat(5) = True : Open05B6 = True
                    End If
                End If
            Else
                ' Nummernkoder < 000 wie "0_B3"
                kj = k.Substring(0, 1)
                ' A one-character string is matched against the range "0" to "9", so a leading
                ' digit is converted and used directly as the index into Cat, which has slots 0 to
                ' 9.
                Select Case kj
                    Case "0" To "9"
                        Cat(CInteger(kj)) = True
                    Case Else
                        'Anderer Code

                End Select
            End If
        Next

        ' Abschnitt A opens first, then the selected categories in ascending order.
        If Open05A Then
            AnzDoppelgetroffen += 1
            Call OEM_DisplayPDF(System.IO.Path.Combine(Application.StartupPath, "Ausfuhrliste"), "al_abschnitt_a.pdf", _Container, "Abschnitt A", Kapitel)
        End If

        For x = 0 To Cat.Length - 1
            If Cat(x) Then
                Select Case x
                    Case 0 To 9
                        AnzDoppelgetroffen += 1
                        Call OEM_DisplayPDF(System.IO.Path.Combine(Application.StartupPath, "Ausfuhrliste"), "al_abschnitt_c_kat_" & x.ToString & ".pdf", _Container, "Kategorie " & x.ToString, Kapitel)
                End Select

            End If
        Next
        ' 05B9 hat kein Dokument

        Return AnzDoppelgetroffen
    End Function

    ''' <summary>
    ''' Appends one measure to PDFItems. The first line holds the M-number, idGeo, the first piece
    ''' of the description split at 70 characters, and the start and end dates; further description
    ''' pieces and every certificate linked to the measure follow below. y is ByRef and moves only
    ''' through pdfAddYPos, which also gets the page bounds and Header, so the caller continues
    ''' where this leaves off.
    ''' </summary>
    Private Sub MakeProtLineMassnahme(ByVal ds As DataSet, ByRef PDFItems As List(Of Type_PDFObj), ByVal xleft As Double, ByRef y As Double, ByVal FontName As String, ByVal LineHgt As Double, ByVal yMin As Double, ByVal yHgt As Double, ByVal Header() As Type_PDFObj, ByVal NrMassnahme As Integer, ByVal idMeasure As String, ByVal idGeo As String, ByVal idMassnahme As String, ByVal mnDesc As String, ByVal start As String, ByVal ende As String)
        'M-1 10A 3.1.1.1 0100
        Dim mnDesc_Items As List(Of String) = String_Split(mnDesc, 70, True)

        pdfImportItemText(PDFItems, xleft, y, "M-" & NrMassnahme.ToString, FontName, 8, 0, True)
        pdfImportItemText(PDFItems, xleft + 10, y, idGeo, FontName, 8, 0, True)
        pdfImportItemText(PDFItems, xleft + 20, y, mnDesc_Items(0), FontName, 8, 0, True)

        ' Only the part before the first space is kept; its three dash-separated parts are then
        ' printed in reverse order, so a value shaped a-b-c becomes c.b.a.
        start = ExtractItem(0, start, " ", True)
        ende = ExtractItem(0, ende, " ", True)
        Dim p1, p2, p3, E1, E2, E3 As String

        p1 = ExtractItem(0, start, "-", True)
        p2 = ExtractItem(1, start, "-", True)
        p3 = ExtractItem(2, start, "-", True)
        E1 = ExtractItem(0, ende, "-", True)
        E2 = ExtractItem(1, ende, "-", True)
        E3 = ExtractItem(2, ende, "-", True)

        pdfImportItemText(PDFItems, xleft + 140, y, p3 & "." & p2 & "." & p1, FontName, 8, 0, True)
        ' The end date is left out when its first part equals "4000"; the start date is always
        ' printed.
        If E1 <> "4000" Then
            pdfImportItemText(PDFItems, xleft + 160, y, E3 & "." & E2 & "." & E1, FontName, 8, 0, True)
        End If

        Dim i As Integer
        For i = 1 To mnDesc_Items.Count - 1
            pdfAddYPos(y, LineHgt, yMin, yHgt, LineHgt, PDFItems, Header)
            pdfImportItemText(PDFItems, xleft + 20, y, mnDesc_Items(i), FontName, 8, 0, True)
        Next

        ' Atlas-code rows are linked to the measure through the Measure_id column, and certificate
        ' rows to each atlas code through mnAtlascodes_id.
        Dim arrRowsAtCodes() As DataRow = ds.Tables("mnAtlasCodes").Select("tia.server.ecs.ws.business.dto.Measure_id = '" & idMeasure & "'")
        Dim x As Integer
        Dim mnAtlasCodes_id, atlascode As String
        Dim arrRowsBeh() As DataRow
        For x = 0 To arrRowsAtCodes.Length - 1
            mnAtlasCodes_id = CString(arrRowsAtCodes(x)("mnAtlascodes_id"))
            arrRowsBeh = ds.Tables("tia.server.ecs.ws.business.dto.custcert").Select("mnAtlascodes_id = '" & mnAtlasCodes_id & "'")
            ' A 1-unit gap separates the measure text from the certificate block, added only when
            ' the atlas code has certificates.
            If arrRowsBeh.Length > 0 Then
                pdfAddYPos(y, 1, yMin, yHgt, LineHgt, PDFItems, Header)
            End If
            Dim j As Integer, content, bDescr As String
            For j = 0 To arrRowsBeh.Length - 1
                pdfAddYPos(y, LineHgt, yMin, yHgt, LineHgt, PDFItems, Header)
                atlascode = CString(arrRowsBeh(j)("atlascode"))
                content = CString(arrRowsBeh(j)("content"))
                bDescr = CString(arrRowsBeh(j)("bDescr"))
                ' Each certificate takes at least two lines: the B-number with its description,
                ' then the atlas code in style 1 with the content beside it.
                pdfImportItemText(PDFItems, xleft + 20, y, "B-" & (j + 1).ToString, FontName, 7, 0, True)
                pdfImportItemText(PDFItems, xleft + 30, y, bDescr, FontName, 7, 0, True)
                pdfAddYPos(y, LineHgt, yMin, yHgt, LineHgt, PDFItems, Header)
                pdfImportItemText(PDFItems, xleft + 30, y, atlascode, FontName, 7, 1, True)

                ' Content is split at 60 characters; y advances between pieces but not after the
                ' last, so the next certificate or the caller supplies the following line step.
                Dim content_Items As List(Of String) = String_Split(content, 60, True)
                Dim k As Integer
                For k = 0 To content_Items.Count - 1
                    pdfImportItemText(PDFItems, xleft + 40, y, content_Items(k), FontName, 7, 0, True)
                    If k < content_Items.Count - 1 Then
                        pdfAddYPos(y, LineHgt, yMin, yHgt, LineHgt, PDFItems, Header)
                    End If
                Next
            Next
        Next


    End Sub
    ''' <summary>
    ''' Builds the measures protocol PDF for ds and returns its path under PATH_DB\Ausfuhrkontrolle,
    ''' or an empty string on any exception; btnShowInfo_Click reports that as data not found. A
    ''' missing Measure table makes ds.Tables return Nothing, and the Rows access then throws, so
    ''' that case also ends in the empty string. A Measure table with no rows still reaches the
    ''' print step and returns the path.
    ''' </summary>
    Private Function Exportlist_MakeProtokollMassnahmen(ByVal ds As DataSet) As String
        Dim PDFItems As New List(Of Type_PDFObj)
        Dim tmpName As String = FileName_Auto(Now, "PDF")
        ' The file name comes from FileName_Auto on the current time; Dir_Make below runs before
        ' the print step writes to this path.
        Dim tmpPath As String = PATH_DB & "\Ausfuhrkontrolle\" & tmpName
        Dim i As Integer
        Dim idGeo, idMeasure As String, mnDesc, start, ende As String


        Call Dir_Make(PATH_DB & "\Ausfuhrkontrolle")

        '=================================================================
        'Variablen für das PDF initialisieren
        Dim y As Double = 0.0

        'Schriftart-Parameter
        Dim yMin As Double = 15 ' Format DIN A4 / erster Punkt der
        ' y starts at yHgt (285), and lines are laid out between yMin (15) and yHgt, in the same
        ' units as LineHgt (3.5).
        Dim yHgt As Double = 285 ' zweite Seite (im PDF gesehen oberen / unteren Seitenrand)  
        Dim LineHgt As Double = 3.5 ' 8-er Schrift = 3.0 mm Y-Abstand
        Dim xleft As Double = 20 ' Format DIN A4

        Dim FontName As String = "Courier New" ' Schriftart
        Dim FontHgt As Single = 10.0 ' 8-er Schrift 
        Dim FontSchnitt As Integer = 0 ' 0/1/2/3 für Normal/Bold/Italic/BoldItalic
        Dim FontColor As Single = 10.0 ' Color: grayScale 0-100% vom Hintergrund  
        Dim FontWidth As Double = 170.0 ' Textbreite (umbrechen über pdfAddYPos)
        Dim TmpItm, ItmDL, ItmLn As Type_PDFObj
        Dim Header() As Type_PDFObj
        Dim u As Integer

        'Linie drucken: TmpItem.X2 setzen!
        TmpItm = Nothing
        ItmDL = Nothing
        ItmLn = Nothing
        u = 0

        ItmLn.Txt = "#LINE"
        ' The separator line runs from xleft to xleft + FontWidth, that is from 20 to 190.
        ItmLn.x1 = xleft : ItmLn.x2 = xleft + FontWidth
        y = yHgt

        Try
            ' For each measure row, the header is rebuilt from the form fields and handed on, so
            ' pdfAddYPos has it whenever it lays out later lines. The header holds a line with
            ' goods number, date, country and user id, the goods description from ATLAS, and the
            ' separator line.
            For i = 0 To ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows.Count - 1

                ItmDL.FntSchnitt = 1
                ItmDL.FntName = "Courier New"
                ItmDL.FntHgt = 8
                Dim land As String = "Alle Länder"
                ' A blank country field prints "Alle Länder"; any other text is printed as typed.
                If txtLand.Text.Trim <> "" Then
                    land = txtLand.Text
                End If
                ItmDL.Txt = "Einzelprüfung (" & txtWNr.Text & " | " & dtpZeitpunkt.Value & " | " & land & " (" & glb_Par.UserKennung & ")"
                ItmDL.x1 = xleft

                TmpItm.FntSchnitt = 1
                TmpItm.FntName = "Courier New"
                TmpItm.FntHgt = 8
                TmpItm.Txt = CString(ATLAS.GetWarennummerBezeichnung(txtWNr.Text, 1))
                TmpItm.x1 = xleft

                Header = New Type_PDFObj(2) {ItmDL, TmpItm, ItmLn}
                ' Two line heights precede each measure to separate it from the previous one; one
                ' more follows after it.
                pdfAddYPos(y, LineHgt * 2, yMin, yHgt, LineHgt, PDFItems, Header)

                idGeo = CString(ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows(i)("idGeo"))
                idMeasure = CString(ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows(i)("tia.server.ecs.ws.business.dto.Measure_id"))
                mnDesc = CString(ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows(i)("mnDesc"))
                start = CString(ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows(i)("start"))
                ende = CString(ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows(i)("ende"))

                Dim idMassnahme As String = CString(ds.Tables("tia.server.ecs.ws.business.dto.Measure").Rows(i)("maid"))
                MakeProtLineMassnahme(ds, PDFItems, xleft, y, FontName, LineHgt, yMin, yHgt, Header, i + 1, idMeasure, idGeo, idMassnahme, mnDesc, start, ende)

                pdfAddYPos(y, LineHgt, yMin, yHgt, LineHgt, PDFItems, Header)
            Next

            'Dokument drucken
            Dim PrintDoc As New BrabevexPrintDocument(PDFItems, 217, 308.7, True, tmpPath)
            Return tmpPath
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Tells whether a sensitivity string contains every bit of Pattern. Nothing or empty gives
    ''' False, and pattern "0000" matches only the exact string "0000", since a zero mask would
    ''' match anything. Otherwise both strings go through BinToInt and are ANDed: with Sensibility
    ''' "0110", pattern "0100" gives 6 And 4 = 4 (True), while "1000" gives 6 And 8 = 0 (False).
    ''' </summary>
    Private Function Exportlist_GetSensibilitySingle(ByVal Sensibility As String, ByVal Pattern As String) As Boolean
        If Sensibility Is Nothing Then Return False
        If Sensibility.Length = 0 Then Return False
        If Pattern = "0000" Then
            Return (Sensibility = "0000")
        End If

        Return (GarlaVex.COMModuleGlobals.BinToInt(Sensibility) And GarlaVex.COMModuleGlobals.BinToInt(Pattern)) = GarlaVex.COMModuleGlobals.BinToInt(Pattern)
    End Function
    ''' <summary>
    ''' Colours the four status pictures. All are reset to light grey and turn green for "0000".
    ''' Otherwise, character positions 0 to 3 light the restriction, dual-use, prohibition and
    ''' weapons pictures: the prohibition picture red, the others yellow. Any value other than
    ''' "0000" needs at least four characters.
    ''' </summary>
    Private Sub MakeSensibility(ByVal Sensibility As String)

        PicAusfuhrbeschraenkung.BackColor = System.Drawing.Color.LightGray
        picDualUse.BackColor = System.Drawing.Color.LightGray
        PicAusfuhrverbot.BackColor = System.Drawing.Color.LightGray
        PicWaffen.BackColor = System.Drawing.Color.LightGray

        If Sensibility = "0000" Then
            PicAusfuhrbeschraenkung.BackColor = System.Drawing.Color.Green
            picDualUse.BackColor = System.Drawing.Color.Green
            PicAusfuhrverbot.BackColor = System.Drawing.Color.Green
            PicWaffen.BackColor = System.Drawing.Color.Green

        Else
            If Sensibility(0) = "1" Then
                PicAusfuhrbeschraenkung.BackColor = System.Drawing.Color.Yellow
            End If
            If Sensibility(1) = "1" Then
                picDualUse.BackColor = System.Drawing.Color.Yellow
            End If
            If Sensibility(2) = "1" Then
                PicAusfuhrverbot.BackColor = System.Drawing.Color.Red
            End If
            If Sensibility(3) = "1" Then
                PicWaffen.BackColor = System.Drawing.Color.Yellow
            End If

        End If

    End Sub
    ''' <summary>
    ''' Styles one label for one pattern: light grey regular Arial 10, bold when the pattern
    ''' matches, green only for LabelKeine on "0000". When matching, the single-bit patterns 1000,
    ''' 0100 and 0001 turn khaki and 0010 turns red.
    ''' </summary>
    Private Sub MakeLabel(ByVal lab As Label, ByVal Sensibility As String, ByVal Pattern As String)
        Dim bActive As Boolean
        bActive = Exportlist_GetSensibilitySingle(Sensibility, Pattern)

        lab.ForeColor = Drawing.Color.LightGray
        Dim altFont As Font = lab.Font
        lab.Font = New Font("Arial", 10, FontStyle_FromAttr(False, False, False), GraphicsUnit.Point)
        ' The old font is disposed only when it is not the parent's font object, because a label
        ' without its own font shares the parent's instance; with no parent it is left alone.
        If lab.Parent IsNot Nothing AndAlso altFont IsNot lab.Parent.Font Then altFont.Dispose()

        If bActive Then
            Dim normalFont As Font = lab.Font
            lab.Font = New Font("Arial", 10, FontStyle_FromAttr(True, False, False), GraphicsUnit.Point)
            ' The regular font created above is no longer referenced by the label and is disposed
            ' here.
            normalFont.Dispose()
        End If

        If Sensibility = "0000" Then
            If lab Is LabelKeine Then
                lab.ForeColor = Drawing.Color.Green
            Else
                lab.ForeColor = Drawing.Color.LightGray
            End If
        End If

        If bActive Then

            If Pattern = "1000" Or Pattern = "0100" Or Pattern = "0001" Then
                lab.ForeColor = Drawing.Color.Khaki
            End If

            If Pattern = "0010" Then
                lab.ForeColor = Drawing.Color.Red
            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds one LIKE condition on column Wort, wrapped in %, for each non-blank search box; with
    ''' all boxes blank, aFldVal stays Nothing and no condition is passed. Column 0 then gets 370
    ''' pixels and column 1 the remaining grid width minus 40.
    ''' </summary>
    Private Sub Filtern()
        Dim aFldVal() As Type_FldVal = Nothing

        If TextBox1.Text.Trim <> "" Then
            TypeFldVal_Set(aFldVal, "Wort", "%" & TextBox1.Text & "%", W(7000), " LIKE ")
        End If
        If TextBox2.Text.Trim <> "" Then
            TypeFldVal_Set(aFldVal, "Wort", "%" & TextBox2.Text & "%", W(7000), " LIKE ")
        End If
        If TextBox3.Text.Trim <> "" Then
            TypeFldVal_Set(aFldVal, "Wort", "%" & TextBox3.Text & "%", W(7000), " LIKE ")
        End If
        ' Set before rebinding so the SelectionChanged raised by the new DataSource is not taken
        ' for a user choice.
        SuchMode = True
        dgvAL.DataSource = DataTable_Select(dtAL, Nothing, aFldVal, Nothing, False)
        dgvAL.Columns(0).Width = 370
        dgvAL.Columns(1).Width = dgvAL.Width - dgvAL.Columns(0).Width - 40
    End Sub

    Private Sub WINExportkontrolle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The return value is ignored, so a missing export list only leaves dgvAL unbound.
        LadeAusfuhrliste()
        Call dgvInit(dgvMassnahmen)

        ' Keeps the check date from lying in the future.
        dtpZeitpunkt.MaxDate = Now
    End Sub

    ''' <summary>
    ''' The tab control fills the form; the browser and grid keep fixed margins of 50/200 and 30/250
    ''' pixels.
    ''' </summary>
    Private Sub WINExportkontrolle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TabControlAusfuhrkontrolle.Width = Me.Width
        TabControlAusfuhrkontrolle.Height = Me.Height

        WebBrowser1.Width = TabPage1.Width - 50
        WebBrowser1.Height = TabPage1.Height - 200

        dgvAL.Width = Me.Width - 30
        dgvAL.Height = Me.Height - 250

    End Sub

    ''' <summary>
    ''' Each keystroke refilters, and SuchMode keeps the rebinding from opening documents.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        SuchMode = True
        Call Filtern()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        SuchMode = True
        Call Filtern()
    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        SuchMode = True
        Call Filtern()
    End Sub


    Private Sub dgvAL_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAL.CellContentClick

    End Sub

    ''' <summary>
    ''' Clears search mode and calls the selection handler directly, so clicking the already
    ''' selected row, which raises no SelectionChanged, still opens its documents.
    ''' </summary>
    Private Sub dgvAL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAL.Click
        SuchMode = False
        Call dgvAL_SelectionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Ignored while SuchMode is set. Otherwise the previous chapter's documents are closed first,
    ''' even when no row is current, and the chapter list in the current row's second cell is
    ''' opened.
    ''' </summary>
    Private Sub dgvAL_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAL.SelectionChanged
        Dim dgv As DataGridView

        dgv = sender
        If dgv Is Nothing Then
            Exit Sub
        Else
            If SuchMode Then Exit Sub

            If TabALClicked Then
                ' Anzuzeigende Kapitel dem Kapitel im Grid zuordnen
                CloseAusfuhrlisten(KapitelZuletztAngezeigt)
                If dgv.CurrentRow Is Nothing Then Exit Sub
                ' Cells(1) is the second grid column, the one Filtern widens to fill the grid.
                AnzAusfuhrlisten = OpenAusfuhrlisten(CString(dgv.CurrentRow.Cells(1).Value))
            End If

        End If


    End Sub


    Private Sub TabPage4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage4.Click

    End Sub


    ''' <summary>
    ''' Runs the single check for goods number and date: the sensitivity string drives the pictures
    ''' and labels, then the DE measures are fetched, turned into the PDF protocol and shown in
    ''' WebBrowser1. A Nothing result, a DataSet without tables and a failed PDF build all end in
    ''' the same data-not-found message.
    ''' </summary>
    Private Sub btnShowInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowInfo.Click

        Dim Sensibility As String = Exportlist_GetSensibility(dtpZeitpunkt.Value, True, txtWNr.Text)

        MakeSensibility(Sensibility)

        MakeLabel(LabelKeine, Sensibility, "0000")
        MakeLabel(LabelAusfuhrbeschraenkung, Sensibility, "1000")
        MakeLabel(LabelDualUse, Sensibility, "0100")
        MakeLabel(LabelAusfuhrverbot, Sensibility, "0010")
        MakeLabel(LabelWaffen, Sensibility, "0001")

        Dim ds As DataSet

        Dim sCountryISOCode As String
        sCountryISOCode = Nothing
        ' Only a two-character entry is passed as a country code; anything else passes Nothing.
        If txtLand.Text.Length = 2 Then
            sCountryISOCode = txtLand.Text
        End If

        ds = Exportlist_GetMeasure("DE", dtpZeitpunkt.Value, True, txtWNr.Text, sCountryISOCode)
        If ds Is Nothing Then
            ShowMessage("Daten nicht gefunden.")
            Exit Sub
        End If

        If ds.Tables.Count = 0 Then
            ShowMessage("Daten nicht gefunden.")
            Exit Sub
        End If

        Dim PDFPath As String
        PDFPath = Exportlist_MakeProtokollMassnahmen(ds)


        If PDFPath = "" Then
            ShowMessage("Daten nicht gefunden.")

        Else
            WebBrowser1.Navigate(PDFPath)

        End If

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicAusfuhrverbot.Click

    End Sub

    ''' <summary>
    ''' Opens the code lookup for "SOVA". Nothing means no choice and leaves the field unchanged;
    ''' otherwise the first returned field's content becomes the goods number.
    ''' </summary>
    Private Sub btnGetWNr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWNr.Click
        Dim aFeld() As Type_RessourceFelder

        aFeld = OEM_ShowCodes("SOVA", False, "", Nothing, Nothing)

        If aFeld Is Nothing Then
            Exit Sub
        Else
            txtWNr.Text = aFeld(0).FeldInhalt
        End If
    End Sub
End Class
