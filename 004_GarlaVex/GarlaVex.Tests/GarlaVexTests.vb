''' <summary>
''' Tests the module-level helpers without opening a database: W text lookup, SQL text building,
''' string splitting and matching, encryption, and PDF or bitmap drawing. W reads the module arrays
''' FLDTexts and CONTexts, which the constructor fills by hand. xunit builds a new instance for each
''' test, so every test starts from the same 11-slot FLDTexts. A test that needs more slots enlarges
''' the array with ReDim Preserve. Drawing tests read back the PDF content stream or bitmap pixels
''' and compare them in millimetres converted to points or pixels.
''' </summary>
Public Class GarlaVexTests

    Public Sub New()
        ' What Const_Load would have read from the text table: ID type * 1000 + slot.
        FLDTexts = New String(10) {}
        ' Slot 6 of ID type 2 serves W(2006).
        FLDTexts(6) = "ID"
        ' Type 7 reads this array. W(7000) gives TEXT, W(7001) LONG and W(7006) DATETIME; the
        ' later tests pass these as field types.
        CONTexts = {"TEXT", "LONG", "", "", "", "", "DATETIME", "DOUBLE", "BOOLEAN"}
    End Sub

    <Fact>
    Public Sub W_SplitsIdIntoTypeAndSlot()
        Assert.Equal("ID", W(2006))
        Assert.Equal("DATETIME", W(7006))
        Assert.Equal("TEXTE", W(100000001))
        ' 12345 splits into type 12 and slot 345, which neither array here covers, so the empty
        ' string is expected.
        Assert.Equal("", W(12345))
    End Sub

    <Fact>
    Public Sub TableSelect_SqlServer_QuotesTextAndConvertsDates()
        Dim conn As New Type_Conn With {.DBType = DB_SQLSERVER, .LocalHost = True}
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Name", "O'Brien")
        TypeFldVal_Set(wh, "Datum", New Date(2024, 1, 31, 12, 0, 0), W(7006))
        Table_Select(conn, "Kunden", False, Nothing, wh)
        ' Table_Select appends each statement it builds to conn.SQLString, so the last entry is
        ' the one just made.
        Dim sql As String = conn.SQLString(conn.SQLString.Length - 1)
        Assert.StartsWith("SELECT * FROM Kunden WHERE (Kunden.[Name]", sql)
        Assert.Contains("'O''Brien')", sql)
        ' In a SELECT, SQL Server dates are wrapped in CONVERT style 102, unlike the plain literal
        ' used in the UPDATE test below.
        Assert.Contains("CONVERT(DATETIME, '2024-01-31 12:00:00' , 102)", sql)
    End Sub

    <Fact>
    Public Sub RecUpdate_SqlServer_BracketsNamesAndQuotesValues()
        Dim conn As New Type_Conn With {.DBType = DB_SQLSERVER}
        Dim fl() As Type_FldVal = Nothing
        TypeFldVal_Set(fl, "Name", "O'Brien", W(7000))
        TypeFldVal_Set(fl, "Datum", New Date(2024, 1, 31, 12, 0, 0), W(7006))
        TypeFldVal_Set(fl, "Anzahl", 3, W(7001))
        ' Names are bracketed and pairs are joined by a comma without a blank. The TEXT value is
        ' quoted with its apostrophe doubled, the date is written as yyyyMMdd HH:mm:ss and the
        ' LONG value is left unquoted.
        Assert.Equal("[Name] = 'O''Brien',[Datum] = '20240131 12:00:00',[Anzahl] = 3", SQL_MakeUpdateString(conn, fl))
    End Sub

    <Fact>
    Public Sub ExtractItem_DefaultsToBlankSeparator()
        ' Items count from zero, so index 1 of "12 kg" is "kg".
        Assert.Equal("kg", ExtractItem(1, "12 kg"))
        ' The fourth argument trims blanks around the item.
        Assert.Equal("b", ExtractItem(1, "a; b ;c", ";", True))
        ' An index past the last item gives the empty string, not an exception.
        Assert.Equal("", ExtractItem(5, "a;b", ";"))
        ' ExtractItems splits on CRLF and keeps the empty line as an empty item.
        Assert.Equal({"a", "", "b"}, ExtractItems("a" & vbCrLf & vbCrLf & "b"))
    End Sub

    <Fact>
    Public Sub ItemCheckSyntax_PlainTextField_HasNoLengthLimit()
        Assert.Equal("0", Item_CheckSyntax("F", 1, "Bemerkung", "Ware", "TEXT"))
        ' "0" means accepted; a three-character value against STEXT(2) gives the code "8009".
        Assert.Equal("8009", Item_CheckSyntax("F", 1, "Land", "DEU", "STEXT(2)"))
    End Sub

    <Fact>
    Public Sub ExportReadConfig_SiblingAfterNestedChildren_HangsUnderTheTop()
        ' Grows FLDTexts to 89 slots while keeping slot 6. It fills slots 7, 65 and 88 with the
        ' column names that the configuration and its result use.
        ReDim Preserve FLDTexts(88) : FLDTexts(7) = "Name" : FLDTexts(65) = "ParentID" : FLDTexts(88) = "Tabellenname"
        Dim cfg As New DataTable
        cfg.Columns.Add("Name") : cfg.Columns.Add("Tabellenname") : cfg.Columns.Add("RecDef")
        For Each s In {"A", "B", "C", "E"} : cfg.Rows.Add(s, "T" & s, "") : Next
        ' Row 3 is E. After "A(B(C))" closes both levels, E stands at the top, so no parent (-1)
        ' and depth 0 are expected.
        Dim r As DataRow = Export_ReadConfig("A(B(C)),E", cfg).Rows(3)
        Assert.Equal("E -1 0", r("Satztyp") & " " & r("ParentID") & " " & r("Schachtelungstiefe"))
    End Sub

    <Fact>
    Public Sub AppConfigChangeConnectionString_ExistingEntry_TakesTheServerAndTheUser()
        ' The test rewrites the real exe config file, so its text is kept here and written back in
        ' Finally even when the assertion fails.
        Dim Pfad As String = Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).FilePath, Alt As String = IO.File.ReadAllText(Pfad)
        Try
            COMDBSchema.AppConfig_ChangeConnectionString(DB.DATA, "127.0.0.1,14330", "DATASQL", "", "sa", "sa")
            ' The configuration is reopened from the file because ConfigurationManager caches the
            ' sections it has already read.
            Assert.Equal("Data Source=127.0.0.1,14330;Initial Catalog=DATASQL;User ID=sa;Password=sa;", Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).ConnectionStrings.ConnectionStrings("DATASQL").ConnectionString)
        Finally
            IO.File.WriteAllText(Pfad, Alt)
        End Try
    End Sub

    <Fact>
    Public Sub StringSplit_WrapsAtBlanks()
        ' "Ware nicht" has 10 characters; adding " gestellt" would pass 12, so the text breaks at
        ' the blank.
        Assert.Equal({"Ware nicht", "gestellt"}, String_Split("Ware nicht gestellt", 12, True).ToArray)
        ' Without a blank, the text is cut hard at the width of 5.
        Assert.Equal({"abcde", "fgh"}, String_Split("abcdefgh", 5, True).ToArray)
    End Sub

    <Fact>
    Public Sub StringDistance_HitAtTheEndOfAShorterOriginal()
        ' The spelled-out umlaut makes the second string one character longer than the third, so a
        ' hit at its end lies past the end of the third. Distance 0.0 must still come back.
        Assert.Equal(0.0, String_Distance("MEIER", "MUELLER MEIER", "MÜLLER MEIER", 0, 0))
    End Sub

    <Fact>
    Public Sub COMCrypto_RoundTripNeedsTheKey()
        Dim c As String = COMCrypto.Encrypt("00001;Firma;;12345;Ort;Str;AES", "schluessel")
        Assert.NotEqual("00001;Firma;;12345;Ort;Str;AES", c)
        Assert.Equal("00001;Firma;;12345;Ort;Str;AES", COMCrypto.Decrypt(c, "schluessel"))
        ' Only some exception is required for the wrong key, not a particular type.
        Assert.ThrowsAny(Of Exception)(Function() COMCrypto.Decrypt(c, "falsch"))
    End Sub

    <Fact>
    Public Sub BinToInt_DataTableGetValue_MailAddress()
        ' Binary 1010 is 8 + 2 = 10, and the empty string gives 0 rather than an error.
        Assert.Equal(10, BinToInt("1010"))
        Assert.Equal(0, BinToInt(""))
        Dim dt As New DataTable
        dt.Columns.Add("Belegnummer") : dt.Columns.Add("Geschaeftsart")
        dt.Rows.Add("R1", "11") : dt.Rows.Add("R2", "21")
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Belegnummer", "R2")
        ' The row whose Belegnummer matches the where list supplies Geschaeftsart.
        Assert.Equal("21", DataTable_GetValue(dt, "Geschaeftsart", wh))
        Assert.True(Check_MailAddress("info@beispiel.example"))
        Assert.False(Check_MailAddress("info.beispiel.example"))
    End Sub

    <Fact>
    Public Sub DrawTextPdf_VerticalCourierLines_StandSideBySide()
        Dim doc As New iTextSharp.text.Document, w = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New IO.MemoryStream)
        doc.Open()
        COMGraphicPdf.Form_DrawTextPdf(w.DirectContent, "Courier New", 10, 0, "eins" & vbCrLf & "zwei", 20, 20, 0, 0, 0, 0, 1, 297)
        ' Each line's "0 1 -1 0 x y Tm": the second one a line height (10 pt) to the right, not along the first.
        Dim Tm = w.DirectContent.ToString.Split({vbLf}, StringSplitOptions.None).Where(Function(z) z.EndsWith(" Tm")).Select(Function(z) z.Split(" "c)).ToArray
        Assert.Equal(2, Tm.Length)
        ' The two x values must differ by one line height of 10 points, compared to three
        ' decimals.
        Assert.Equal(10.0, Double.Parse(Tm(1)(4), Globalization.CultureInfo.InvariantCulture) - Double.Parse(Tm(0)(4), Globalization.CultureInfo.InvariantCulture), 3)
        Assert.Equal(Tm(0)(5), Tm(1)(5))
    End Sub

    <Fact>
    Public Sub PrintDocument_ImageThatIsMissing_IsReportedAndThePdfFileReleased()
        Dim Pfad As String = IO.Path.Combine(IO.Path.GetTempPath, "Druck" & Now.Ticks & ".pdf")
        ' The image path points to a file that does not exist, so building the printout must fail.
        Dim Bild As New Type_PDFObj With {.Txt = "#IMAGE", .Parameter = Pfad & ".png"}
        Assert.ThrowsAny(Of Exception)(Function() New BrabevexPrintDocument(New List(Of Type_PDFObj) From {Bild}, 217, 308.7, True, Pfad))
        ' WriteAllText would throw an IOException if the failed printout still held the PDF file
        ' open.
        IO.File.WriteAllText(Pfad, "") ' no stream of the printout holds the file any more
        IO.File.Delete(Pfad)
    End Sub

    <Fact>
    Public Sub DrawFieldContents_DetailValueNull_PrintsTheOtherFields()
        ' Slots 46 and 77 give the column names that W(2046) and W(2077) return at the column
        ' setup below.
        ReDim Preserve FLDTexts(77) : FLDTexts(46) = "Format" : FLDTexts(77) = "Feldtyp"
        ' What the form's constructor would have loaded from the form database.
        Dim F = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(COMFormProps)), COMFormProps)
        ' GetUninitializedObject runs no constructor, so every field the drawing reads is set by
        ' hand, including a one-entry page array.
        F.FrmName = "TEST" : F.PageNumber = 1 : F.Zoom = 1 : F.Einheit = "MM" : F.Fonts = New Hashtable : F.page = New COMFormProps.Type_PageProps(0) {}
        F.List_Fields = New DataTable : F.List_Details = New DataSet
        For Each c In {"Seitennummer", W(2046), W(2077), "Schriftart", "Höhe", "Feldname", "X1", "Y1", "Länge"} : F.List_Fields.Columns.Add(c) : Next
        F.List_Fields.Rows.Add(1, "", "", 0, 5, "Leer", 10, 10, 50) : F.List_Fields.Rows.Add(1, "", "", 0, 5, "Name", 10, 20, 50)
        ' The first field's detail value is DBNull and the second's is "Muster".
        F.List_Details.Tables.Add.Columns.Add("Leer") : F.List_Details.Tables(0).Columns.Add("Name") : F.List_Details.Tables(0).Rows.Add(DBNull.Value, "Muster")
        Dim doc As New iTextSharp.text.Document, Pdf = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New IO.MemoryStream)
        doc.Open()
        COMGraphic.Form_DrawFieldContents(Pdf.DirectContent, F, -1, False, False, True)
        ' Text strings appear in parentheses in a PDF content stream, so "(Muster)" shows that the
        ' field after the null one was drawn.
        Assert.Contains("(Muster)", Pdf.DirectContent.ToString)
    End Sub

    <Fact>
    Public Sub DrawGrid_SkippedIdColumn_HeaderStandsOverItsData()
        Dim dgv As New DataGridView, dt As New DataTable, bmp As New Bitmap(400, 60)
        dgv.Columns.Add("ID", "ID") : dgv.Columns(0).Width = 200 : dgv.Columns.Add("Name", "WWWWW")
        dt.Columns.Add("ID") : dt.Columns.Add("Name") : dt.Rows.Add(1, "WWWWW")
        COMGraphic.Form_DrawGrid(Graphics.FromImage(bmp), dgv, dt, 0, 0, 100, 0, 0, 0, 1, "MM", 297, True)
        ' The ID column is left out, so the data of "Name" begin 7 mm (26 px) in: its header must stand there too.
        Assert.True(Enumerable.Range(35, 40).Any(Function(x) Enumerable.Range(5, 12).Any(Function(y) bmp.GetPixel(x, y).A > 0)))
    End Sub

    <Fact>
    Public Sub DrawGrid_SeveralColumns_DrawsNothingRightOfTheGrid()
        Dim dgv As New DataGridView, dt As New DataTable, bmp As New Bitmap(500, 40)
        dgv.Columns.Add("A", "A") : dgv.Columns.Add("B", "B") : dt.Columns.Add("A") : dt.Columns.Add("B") : dt.Rows.Add("x", "y")
        COMGraphic.Form_DrawGrid(Graphics.FromImage(bmp), dgv, dt, 0, 0, 50, 0, 0, 0, 1, "MM", 297, True)
        ' The grid is 50 mm (189 px) wide; its data row (5 to 9 mm, 19 to 34 px) shows nothing beyond.
        Assert.False(Enumerable.Range(200, 300).Any(Function(x) Enumerable.Range(19, 16).Any(Function(y) bmp.GetPixel(x, y).A > 0)))
    End Sub

    <Fact>
    Public Sub FieldCountLines_CharsFollowTheWidthNotTheHeight()
        Dim F = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(COMFormProps)), COMFormProps), n As Integer
        ' With unit PX, the width of 400 is taken in pixels; n is filled through its ByRef
        ' parameter.
        F.Einheit = "PX"
        COMGraphic.Field_CountLines(F, Graphics.FromImage(New Bitmap(10, 10)), 400, 1000, New Font("Arial", 10), n)
        ' A 10 point character is 3 to 15 px wide on average, so 400 px hold 26 to 133 of them.
        Assert.InRange(n, 26, 133)
    End Sub

    <Fact>
    Public Sub DrawImagePdf_BoxUpToTheSecondCorner_ImageFillsIt()
        Dim Pfad As String = IO.Path.Combine(IO.Path.GetTempPath, "Bild" & Now.Ticks & ".png")
        Using b As New Bitmap(10, 10) : b.Save(Pfad, Imaging.ImageFormat.Png) : End Using
        Dim doc As New iTextSharp.text.Document, w = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New IO.MemoryStream)
        doc.Open()
        COMGraphicPdf.Form_DrawImagePdf(w.DirectContent, Pfad, 10, 20, 60, 40, 1, 297)
        ' The image's "a 0 0 d e f cm" in whole mm: 50 wide, 20 high, lower left corner at 10 and 297 - 40.
        Dim t = w.DirectContent.ToString.Split({" "c, vbLf(0)}, StringSplitOptions.RemoveEmptyEntries), i = Array.IndexOf(t, "cm")
        ' Points convert to millimetres by 25.4 / 72; for example, 141.73 pt rounds to 50 mm. The
        ' expected y of 257 is 297 - 40.
        Assert.Equal({50.0, 0, 0, 20, 10, 257}, t.Skip(i - 6).Take(6).Select(Function(v) Math.Round(Double.Parse(v, Globalization.CultureInfo.InvariantCulture) * 25.4 / 72)))
        IO.File.Delete(Pfad)
    End Sub

    <Fact>
    Public Sub PdfAddYPos_PageBreak_RedrawsTheHeaderLineAtItsOwnLength()
        Dim Kopf As New Collections.Generic.List(Of Type_PDFObj), Seite As New Collections.Generic.List(Of Type_PDFObj), y As Double = 270
        pdfImportItemLine(Kopf, 20, 10, 150, 10, 0.2)
        ' The call is expected to report a page break (True) and to put the header's objects onto
        ' Seite.
        Assert.True(pdfAddYPos(y, 10, 15, 275, 5, Seite, Kopf.ToArray))
        ' x2 of 170 = 20 + 150 shows that the third argument of pdfImportItemLine is a length, not
        ' an end x.
        Assert.Equal({20.0F, 170.0F}, {Seite(Seite.Count - 1).x1, Seite(Seite.Count - 1).x2})
    End Sub

End Class
