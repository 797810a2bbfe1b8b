' Windows form that reads goods-code data (codes, descriptions in several languages, units of
' measure) from text and CSV files and database tables and writes it into other tables, plus a
' small loop for editing descriptions by hand. Every routine opens its own connection with
' DB_Open(1, 0, Conn) inside a Using block and passes the filled Type_Conn to the table helpers.
' Field lists are built as Type_FldVal arrays: one holds the values to write, another the match
' criteria. The editing loop runs NaechsteWBez to load a row, the user edits TextBox1, and
' Speichern writes it back; Button2 chains save and next.
Imports System.Data.Common
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Public Class ImportSOVA
    ''' <summary>
    ''' Holds the ID of the SOVA2022 row currently shown in TextBox1. NaechsteWBez sets it and
    ''' Speichern uses it as the update key. Until NaechsteWBez has found a row it is 0, so an
    ''' earlier save matches ID 0.
    ''' </summary>
    Private ID As Long

    ''' <summary>
    ''' Applies a change list to Warenbezeichnung, deciding per line by its length. Exactly 8
    ''' characters is a bare code to delete. More than 15 characters is "code|description", which is
    ''' updated if the code exists and inserted otherwise. Every other length is skipped, so for
    ''' example "12345678|Ab" (11 characters) does nothing.
    ''' </summary>
    Private Sub ImportChanges()
        Dim changed As List(Of String) = GarlaVex.COMModuleGlobals.File_ReadStringList("C:\ENTWICKLUNG\SOVA2025", "changed.txt", System.Text.Encoding.Default)
        ' When the reader returns Nothing, no connection is opened and no table is touched.
        If changed IsNot Nothing Then
            Dim Conn As Type_Conn = New Type_Conn()
            Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
                For i As Integer = 0 To changed.Count - 1
                    Dim line As String = changed(i)
                    Dim Flds As Type_FldVal() = Nothing
                    ' The criterion is the first "|" item for long lines and the whole line
                    ' otherwise. The same Flds serves both as the delete key and as the update's
                    ' where-clause.
                    COMDB.TypeFldVal_Set(Flds, "code", If(line.Length > 15, COMModuleGlobals.ExtractItem(0, line, "|", True), line))
                    If line.Length = 8 Then
                        Table_RecDelete(Conn, "Warenbezeichnung", Flds)
                    ElseIf line.Length > 15 Then
                        ' A count of 0 selects insert; any other count, duplicates included,
                        ' selects update of all matching rows.
                        Dim cnt As Integer = COMDB.Table_GetRecCount(Conn, "Warenbezeichnung", Flds)
                        Dim NewFlds As Type_FldVal() = Nothing
                        COMDB.TypeFldVal_Set(NewFlds, "code", COMModuleGlobals.ExtractItem(0, line, "|", True))
                        COMDB.TypeFldVal_Set(NewFlds, "bezeichnung", COMModuleGlobals.ExtractItem(1, line, "|", True))
                        If cnt = 0 Then
                            COMDB.Table_RecInsert(Conn, "Warenbezeichnung", NewFlds, False, False, Nothing)
                        Else
                            ' The rows are matched by the code in Flds and rewritten with the same
                            ' code plus the new bezeichnung, so only the description actually
                            ' changes.
                            COMDB.Table_RecUpdate(Conn, "Warenbezeichnung", NewFlds, Flds)
                        End If
                    End If
                Next
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Fills the language columns of Warenkapitel-Neu from four CN_2015 tables. Rows are paired by
    ''' position i, not by looking up the code: row i of each language table is taken as the
    ''' translation of row i of Warenkapitel-Neu. This requires every table to have the same codes
    ''' in the same order, which is why each query sorts by Code. A language table with fewer rows
    ''' makes Rows(i) throw.
    ''' </summary>
    Private Sub RunTaskWarenkatalog()
        COMModuleGlobals.Const_LoadXML(COMModuleGlobals.glb_CodelistenPath)

        Dim dtWarenKapitel, dtCN_2015_IT, dtCN_2015_FR, dtCN_2015_EN, dtCN_2015_ES As DataTable
        Dim Indexes As List(Of String) = Nothing
        Dim ConnT As Type_Conn = New Type_Conn()

        Using DBK As DbConnection = COMDB.DB_Open(1, 0, ConnT)
            dtWarenKapitel = Table_Select(ConnT, "SELECT * FROM [Warenkapitel-Neu] ORDER BY Code")
            dtCN_2015_IT = Table_Select(ConnT, "SELECT * FROM CN_2015_IT ORDER BY Code")
            dtCN_2015_FR = Table_Select(ConnT, "SELECT * FROM CN_2015_FR ORDER BY Code")
            dtCN_2015_EN = Table_Select(ConnT, "SELECT * FROM CN_2015_EN ORDER BY Code")
            dtCN_2015_ES = Table_Select(ConnT, "SELECT * FROM CN_2015_ES ORDER BY Code")
            For i As Integer = 0 To dtWarenKapitel.Rows.Count - 1
                Dim FldsW As Type_FldVal() = Nothing
                Dim FldsS As Type_FldVal() = Nothing
                COMDB.TypeFldVal_Set(FldsS, "Code", COMModuleGlobals.CString(dtWarenKapitel.Rows(i).Item("Code")))
                COMDB.TypeFldVal_Set(FldsW, "IT", COMModuleGlobals.CString(dtCN_2015_IT.Rows(i).Item("Description")))
                COMDB.TypeFldVal_Set(FldsW, "FR", COMModuleGlobals.CString(dtCN_2015_FR.Rows(i).Item("Description")))
                COMDB.TypeFldVal_Set(FldsW, "GB", COMModuleGlobals.CString(dtCN_2015_EN.Rows(i).Item("Description")))
                ' GB2, FR2 and DE2 are all read from the EN table's row, not from the FR or other
                ' tables.
                COMDB.TypeFldVal_Set(FldsW, "GB2", COMModuleGlobals.CString(dtCN_2015_EN.Rows(i).Item("GB2")))
                COMDB.TypeFldVal_Set(FldsW, "FR2", COMModuleGlobals.CString(dtCN_2015_EN.Rows(i).Item("FR2")))
                COMDB.TypeFldVal_Set(FldsW, "DE2", COMModuleGlobals.CString(dtCN_2015_EN.Rows(i).Item("DE2")))
                COMDB.TypeFldVal_Set(FldsW, "ES", COMModuleGlobals.CString(dtCN_2015_ES.Rows(i).Item("Description")))
                ' The update is keyed only by Code from Warenkapitel-Neu; the description columns
                ' come from the position-matched rows above.
                COMDB.Table_RecUpdate(ConnT, "[Warenkapitel-neu]", FldsW, FldsS)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Inserts fixed-width text lines into SOVA2022. The local ID hides the form field of the same
    ''' name and counts lines from 0. Lines with index below 8040 only advance the counter. Each
    ''' later line is inserted with id equal to its line index, so line index 8040 gets id 8040.
    ''' </summary>
    Public Sub ImportTexts()
        Dim ID As Integer
        Dim baseFile As List(Of String)
        Dim Conn As New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            baseFile = File_ReadStringList("C:\ENTWICKLUNG\SOVA2022\SOVA2022", "*.txt", System.Text.Encoding.Default)
            ID = 0
            For i As Integer = 0 To baseFile.Count - 1
                If ID >= 8040 Then
                    ' Fixed column layout: 0–7 code, 10–119 feld3, 120–239 feld4, 240–257 feld5,
                    ' 258–273 measure. Each processed line must be at least 274 characters long,
                    ' otherwise Substring throws.
                    Dim Bezeichnung1 As String = baseFile(i).Substring(0, 8).Trim
                    Dim Bezeichnung2 As String = baseFile(i).Substring(10, 110).Trim
                    Dim Bezeichnung3 As String = baseFile(i).Substring(120, 120).Trim
                    Dim Comment As String = baseFile(i).Substring(240, 18).Trim
                    Dim Lev As String = baseFile(i).Substring(baseFile(i).Length - 2, 2)
                    Dim Measure As String = baseFile(i).Substring(258, 16).Trim
                    Dim FldsW As Type_FldVal() = Nothing
                    COMDB.TypeFldVal_Set(FldsW, "id", ID, "LONG")
                    COMDB.TypeFldVal_Set(FldsW, "code", Bezeichnung1)
                    COMDB.TypeFldVal_Set(FldsW, "feld3", Bezeichnung2)
                    COMDB.TypeFldVal_Set(FldsW, "feld4", Bezeichnung3)
                    COMDB.TypeFldVal_Set(FldsW, "feld5", Comment)
                    ' New rows start with ok = 0.
                    COMDB.TypeFldVal_Set(FldsW, "ok", 0, "LONG")
                    COMDB.Table_RecInsert(Conn, "SOVA2022", FldsW, False, False, Nothing)
                End If
                ID += 1
            Next i
        End Using

    End Sub

    ''' <summary>
    ''' Joins Feld3, Feld4 and Feld5 of every SOVA2024 row into Bezeichnung. When the preceding part
    ''' ends with a hyphen, the join uses "||" instead of a space to mark a word split across
    ''' fields. OK acts as a bit mask: 1 marks a split between Feld3 and Feld4, 2 a split between
    ''' Feld4 and Feld5. Example: F3 "Holz-", F4 "kohle", F5 "" gives "Holz-||kohle" with OK = 1.
    ''' </summary>
    Public Sub SOVA_Import1()
        Dim Conn As Type_Conn = New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim dtSOVA As DataTable = Table_Select(Conn, "SELECT * FROM SOVA2024")
            For k As Integer = 0 To dtSOVA.Rows.Count - 1
                Dim OK = 0
                Dim ID As Integer = COMModuleGlobals.CInteger(dtSOVA.Rows(k).Item("id"))
                Dim F3 As String = COMModuleGlobals.CString(dtSOVA.Rows(k).Item("Feld3")).Trim
                Dim F4 As String = COMModuleGlobals.CString(dtSOVA.Rows(k).Item("Feld4")).Trim
                Dim F5 As String = COMModuleGlobals.CString(dtSOVA.Rows(k).Item("Feld5")).Trim

                Dim Bez As String = F3
                If F4 <> "" Then
                    Dim trenner As String = " "
                    If F3.EndsWith("-") Then
                        OK += 1
                        trenner = "||"
                    End If
                    Bez &= trenner & F4
                End If
                If F5 <> "" Then
                    Dim trenner As String = " "
                    ' An empty Feld4 never ends with "-", so Feld5 is then appended with a space
                    ' even if Feld3 ended with a hyphen.
                    If F4.EndsWith("-") Then
                        OK += 2
                        trenner = "||"
                    End If
                    Bez &= trenner & F5
                End If
                Dim FldsW As Type_FldVal() = Nothing
                Dim FldsS As Type_FldVal() = Nothing
                COMDB.TypeFldVal_Set(FldsW, "Bezeichnung", Bez)
                COMDB.TypeFldVal_Set(FldsW, "Ok", OK, W(7001))
                COMDB.TypeFldVal_Set(FldsS, "id", ID, W(7001))
                COMDB.Table_RecUpdate(Conn, "SOVA2024", FldsW, FldsS)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Copies IDMasseinheit from Warenbezeichnung into SOVA2022 by matching Code. FldsS serves both
    ''' as the lookup key and as the update key. When the lookup yields Nothing, the row is left
    ''' unchanged. Rows sharing a code all receive the same value.
    ''' </summary>
    Public Sub SOVA_Import6()
        Dim Conn As Type_Conn = New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim dtSOVA As DataTable = Table_Select(Conn, "SELECT * FROM SOVA2022")
            For k As Integer = 0 To dtSOVA.Rows.Count - 1
                Dim code As String = COMModuleGlobals.CString(dtSOVA.Rows(k).Item("Code"))
                Dim FldsS As Type_FldVal() = Nothing
                COMDB.TypeFldVal_Set(FldsS, "Code", code)
                Dim IDMasseinheit As Object = COMDB.Table_GetFieldValue(Conn, "Warenbezeichnung", FldsS, "IDMasseinheit")
                If IDMasseinheit IsNot Nothing Then
                    Dim FldsW As Type_FldVal() = Nothing
                    COMDB.TypeFldVal_Set(FldsW, "IDMasseinheit", COMModuleGlobals.CInteger(IDMasseinheit), W(7001))
                    COMDB.Table_RecUpdate(Conn, "SOVA2022", FldsW, FldsS)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Fills the ES, GB, FR and IT columns of every Warenkapitel2 row with the Description found
    ''' under the same Code in W_ES, W_GB, W_FR and W_IT.
    ''' </summary>
    Public Sub SOVA_Import4()
        Dim Conn As Type_Conn = New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim dtSOVA As DataTable = Table_Select(Conn, "SELECT * FROM Warenkapitel2")
            For k As Integer = 0 To dtSOVA.Rows.Count - 1
                Dim code As String = COMModuleGlobals.CString(dtSOVA.Rows(k).Item("Code"))
                Dim FldsS As Type_FldVal() = Nothing
                COMDB.TypeFldVal_Set(FldsS, "Code", code)
                Dim SpanienBez As String = COMDB.Table_GetFieldValue(Conn, "W_ES", FldsS, "Description")
                Dim EnglandBez As String = COMDB.Table_GetFieldValue(Conn, "W_GB", FldsS, "Description")
                Dim FrankreichBez As String = COMDB.Table_GetFieldValue(Conn, "W_FR", FldsS, "Description")
                Dim ItalienBez As String = COMDB.Table_GetFieldValue(Conn, "W_IT", FldsS, "Description")

                Dim FldsW As Type_FldVal() = Nothing
                COMDB.TypeFldVal_Set(FldsW, "ES", SpanienBez)
                COMDB.TypeFldVal_Set(FldsW, "GB", EnglandBez)
                COMDB.TypeFldVal_Set(FldsW, "FR", FrankreichBez)
                COMDB.TypeFldVal_Set(FldsW, "IT", ItalienBez)
                Dim cnt As Integer = COMDB.Table_RecUpdate(Conn, "Warenkapitel2", FldsW, FldsS)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Imports CSV exports per language folder into Warenkapitel. Index 0 (DE) inserts new rows
    ''' with code, level, chapter and German text. The other languages update the row matched by
    ''' Code, so DE rows must exist before they run. With the lower bound 4, only the ES folder is
    ''' read.
    ''' </summary>
    Public Sub SOVA_Import3()
        Dim Conn As Type_Conn = New Type_Conn()
        Dim Langs As String() = {"DE", "IT", "FR", "GB", "ES"}
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            For j As Integer = 4 To Langs.Length - 1
                Dim changed As List(Of String) = GarlaVex.COMModuleGlobals.File_ReadStringList("F:\" & Langs(j), "*.csv", System.Text.Encoding.UTF8)
                For i As Integer = 0 To changed.Count - 1
                    Dim line As String = changed(i).Trim
                    If line <> "" Then
                        ' Empty lines, lines under 10 or over 2000 characters, and the header line
                        ' containing Level, Code and Description are skipped.
                        If ((line.Length < 10) OrElse (line.Length > 2000)) OrElse (line.Contains("Level") And line.Contains("Code") And line.Contains("Description")) Then
                            Continue For
                        End If
                        ' Replacing the "," between quoted fields with "|" keeps commas that fall
                        ' inside a quoted text in one token. After the split, the first token
                        ' still has its leading quote and the last its trailing one, and each
                        ' token is passed through String_Filter with the quote character.
                        line = COMModuleGlobals.String_Replace(line, """,""", "|")
                        Dim tokens As String() = line.Split("|"c)
                        For k = 0 To tokens.Length - 1
                            tokens(k) = COMModuleGlobals.String_Filter(tokens(k), """")
                        Next
                        Dim code, kapitel, bez, Masseinheit, bez2, zusatz As String
                        ' Token positions: 0 level, 1 code, 2 chapter, 3 description, 4 unit, 5
                        ' second description, 8 additional text. A line that yields fewer than
                        ' nine tokens throws at tokens(8).
                        Dim level As Integer = COMModuleGlobals.CInteger(tokens(0))
                        code = COMModuleGlobals.CString(tokens(1))
                        kapitel = COMModuleGlobals.CString(tokens(2))
                        bez = COMModuleGlobals.CString(tokens(3))
                        zusatz = ""
                        Masseinheit = COMModuleGlobals.CString(tokens(4))
                        bez2 = COMModuleGlobals.CString(tokens(5))
                        zusatz = COMModuleGlobals.CString(tokens(8))
                        Dim FldsS As Type_FldVal() = Nothing
                        COMDB.TypeFldVal_Set(FldsS, "Code", code)

                        If j = 0 Then
                            Dim FldsW As Type_FldVal() = Nothing
                            COMDB.TypeFldVal_Set(FldsW, "Code", code)
                            COMDB.TypeFldVal_Set(FldsW, "Lev", level, W(7001))
                            COMDB.TypeFldVal_Set(FldsW, "Kapitel", kapitel)
                            COMDB.TypeFldVal_Set(FldsW, Langs(j), bez)
                            Dim cnt As Integer = COMDB.Table_RecInsert(Conn, "Warenkapitel", FldsW, False, False, Nothing)
                        Else
                            Dim FldsW As Type_FldVal() = Nothing
                            COMDB.TypeFldVal_Set(FldsW, Langs(j), bez)
                            COMDB.Table_RecUpdate(Conn, "Warenkapitel", FldsW, FldsS)
                        End If
                    End If
                Next i
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads the fixed-width list of valid goods numbers and sets IDMasseinheit in SOVA2024 for
    ''' each code. The code is the first 8 characters and the unit text sits in columns 258–273, so
    ''' every line must have at least 274 characters.
    ''' </summary>
    Public Sub SOVA_Check()
        Dim Conn As Type_Conn = New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim SOVA As List(Of String) = GarlaVex.COMModuleGlobals.File_ReadStringList("C:\ENTWICKLUNG\SOVA2024\01_SOVA_alle_gueltigen_Warennummern_WA2024.txt", System.Text.Encoding.UTF8)
            For i As Integer = 0 To SOVA.Count - 1
                Dim Code As String = SOVA(i).Substring(0, 8)
                Dim Lev As String = SOVA(i).Substring(SOVA(i).Length - 2, 2)
                Dim Measure As String = SOVA(i).Substring(258, 16).Trim
                Dim MasseinheitID As Integer = 0
                ' Spelling variants map to one ID: "1 000 St" and "1000 St" both give 3, and "kgtr
                ' 90 %" and "kgtr 90%" both give 28. An empty or unlisted unit leaves
                ' MasseinheitID at 0, which is then written.
                Select Case Measure
                    Case "Paar" : MasseinheitID = 18
                    Case "" : MasseinheitID = 0
                    Case "1 000 kWh" : MasseinheitID = 11
                    Case "1 000 l" : MasseinheitID = 9
                    Case "1 000 m3" : MasseinheitID = 8
                    Case "1 000 St" : MasseinheitID = 3
                    Case "100 St" : MasseinheitID = 2
                    Case "1000 St" : MasseinheitID = 3
                    Case "AnzZel" : MasseinheitID = 43
                    Case "g" : MasseinheitID = 16
                    Case "g spaltb.Isotope" : MasseinheitID = 42
                    Case "Karat" : MasseinheitID = 31
                    Case "kg H2O2" : MasseinheitID = 37
                    Case "kg K2O" : MasseinheitID = 35
                    Case "kg KOH" : MasseinheitID = 32
                    Case "kg met.am." : MasseinheitID = 33
                    Case "kg N" : MasseinheitID = 38
                    Case "kg NaOH" : MasseinheitID = 39
                    Case "kg P2O5" : MasseinheitID = 40
                    Case "kg U" : MasseinheitID = 41
                    Case "kg/net eda" : MasseinheitID = 4
                    Case "kgtr 90 %" : MasseinheitID = 28
                    Case "kgtr 90%" : MasseinheitID = 28
                    Case "l" : MasseinheitID = 6
                    Case "Lade-t" : MasseinheitID = 27
                    Case "lAlk. 100%" : MasseinheitID = 34
                    Case "m" : MasseinheitID = 24
                    Case "m2" : MasseinheitID = 25
                    Case "m3" : MasseinheitID = 26
                    Case "Paar" : MasseinheitID = 18
                    Case "St" : MasseinheitID = 1
                    Case "TJ" : MasseinheitID = 10
                End Select
                Dim Flds As Type_FldVal() = Nothing
                Dim FldsW As Type_FldVal() = Nothing
                COMDB.TypeFldVal_Set(Flds, "Code", Code)
                COMDB.TypeFldVal_Set(FldsW, "IDMasseinheit", MasseinheitID, W(7001))
                ' Every SOVA2024 row with this Code gets the ID, whether or not it was 0.
                Dim i2 = COMDB.Table_RecUpdate(Conn, "SOVA2024", FldsW, Flds)
            Next
        End Using
    End Sub

    Public Sub SOVA_Import2()
        Dim Conn As Type_Conn = New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim DT As DataTable = Table_Select(Conn, "SELECT * FROM SOVA_2013 WHERE Ok > 0")
            DT = Table_Select(Conn, "SELECT * FROM Warenkapitel")
            Dim maxLen As Integer = 0
            ' Scans every Warenkapitel row and keeps the length of the longest trimmed DE text in
            ' maxLen.
            For i As Integer = 0 To DT.Rows.Count - 1
                Dim Bez As String = COMModuleGlobals.CString(DT.Rows(i).Item("DE")).Trim
                If Bez.Length > maxLen Then
                    maxLen = Bez.Length
                End If
            Next i
        End Using
    End Sub


    ''' <summary>
    ''' Saves the edited text for the row held in ID. Text that still contains the "-||" split
    ''' marker is refused with a message and False, so Button2 does not move on. Otherwise
    ''' Bezeichnung is written and ok is set to -1. A row saved this way no longer matches
    ''' NaechsteWBez's "OK &gt; 0" query.
    ''' </summary>
    Public Function Speichern() As Boolean
        Dim Conn As Type_Conn = New Type_Conn()
        If TextBox1.Text.Contains("-||") Then
            MsgBox("fehler")
            Return False
        End If

        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim FldsS As Type_FldVal() = Nothing
            Dim FldsW As Type_FldVal() = Nothing
            COMDB.TypeFldVal_Set(FldsS, "ID", ID, W(7001))
            COMDB.TypeFldVal_Set(FldsW, "Bezeichnung", TextBox1.Text)
            COMDB.TypeFldVal_Set(FldsW, "ok", -1, W(7001))
            COMDB.Table_RecUpdate(Conn, "SOVA2022", FldsW, FldsS)

            ' Returning inside Using still disposes the connection.
            Return True
        End Using


    End Function

    ''' <summary>
    ''' Loads the first SOVA2022 row with OK &gt; 0 into the form, with its ID in the title bar.
    ''' With no ORDER BY, which qualifying row comes first is left to the database. When no row is
    ''' left, it shows a message, and ID and TextBox1 keep their previous values.
    ''' </summary>
    Public Sub NaechsteWBez()
        Dim Conn As Type_Conn = New Type_Conn()
        Using DBK As DbConnection = COMDB.DB_Open(1, 0, Conn)
            Dim Table As DataTable = COMDB.Table_Select(Conn, "SELECT * FROM SOVA2022 WHERE OK > 0")
            If COMModuleGlobals.DataTable_IsEmpty(Table) = True Then
                MsgBox("fertig")
            Else
                ID = COMModuleGlobals.CLong(Table.Rows(0).Item("ID"))
                TextBox1.Text = COMModuleGlobals.CString(Table.Rows(0).Item("Bezeichnung"))
                Me.Text = ID.ToString
            End If
        End Using
    End Sub


    Private Sub Form3_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        NaechsteWBez()
    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Moves to the next row only after a successful save, so text with "-||" stays on screen
        ' for correction.
        If Speichern() = True Then
            NaechsteWBez()
        End If
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Removes every split marker together with its hyphen, so "Holz-||kohle" becomes
        ' "Holzkohle". A hyphen that belongs in the word has to be typed back in by hand before
        ' saving.
        TextBox1.Text = TextBox1.Text.Replace("-||", "")
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        SOVA_Check()
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        SOVA_Import1()
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        RunTaskWarenkatalog()
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ImportChanges()
    End Sub
End Class
