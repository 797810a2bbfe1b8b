' The members of COMFormProps that the code calls and no file declared: loading a form's
' definition (header, objects, fields, grids, fonts) and its records.
Imports System.Data.Common

Partial Public Class COMFormProps

    Public Structure Type_Font
        Public Name As String
        Public Groesse As Integer   ' Punkt * 100
        Public Schnitt As Integer   ' Bold=1 Italic=2 UnderL=4
    End Structure

    Public Structure Type_PageProps
        Public X_OffSet As Single
        Public Y_OffSet As Single
        Public BGCol As Integer
        Public BGCol_R As Integer
        Public BGCol_G As Integer
        Public BGCol_B As Integer
    End Structure

    Public FormDef As Type_FormDefine
    Public RecDef() As Type_RecDefine
    Public RecPtr As Integer
    Public RecStatus As RECSTAT
    Public DrawMode As Integer
    Public Zoom As Single = 1
    Public Einheit As String = "MM"
    Public Wid As Single
    Public Hgt As Single
    Public MaxWidth As Integer
    Public MaxHeight As Integer
    Public prtoffs_x As Single
    Public prtoffs_y As Single
    Public maxPage As Integer = 1
    Public maxPageLayouts As Integer = 1
    Public PageNumber As Integer = 1
    Public PageNumberLayout As Integer = 1
    Public page() As Type_PageProps
    ''' <summary>Lines, texts, boxes and images of the form (OBJTYP order), with their colours and fonts resolved.</summary>
    Public List_Objects(3) As DataTable
    ''' <summary>Type_Font by font number; Integer and Long numbers find the same entry.</summary>
    Public Fonts As New Hashtable(New NumberKeyComparer)

    Private Class NumberKeyComparer
        Implements IEqualityComparer
        Public Shadows Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer.Equals
            Return CLng(x) = CLng(y)
        End Function
        Public Shadows Function GetHashCode(o As Object) As Integer Implements IEqualityComparer.GetHashCode
            Return CLng(o).GetHashCode
        End Function
    End Class

    ''' <summary>Loads the definition of form FrmName from the form database of FormDef.</summary>
    Public Sub New(ByVal FrmName As String, ByVal Index As Integer, ByVal FormDef As Type_FormDefine, ByVal RecDef() As Type_RecDefine, ByVal DocType As DATATYPE)
        Me.FrmName = FrmName
        Me.FormDef = FormDef
        Me.RecDef = RecDef
        Me.IDType = FormDef.IDType
        Me.FormTyp = DocType
        Me.XMLPath = CString(FormDef.XMLPath)
        Dim conn As New Type_Conn
        Using DB_Open(FormDef.DBHandle_Maske, FormDef.ServerHandle_Maske, conn)
            Dim fv() As Type_FldVal = Nothing
            TypeFldVal_Set(fv, W(FLD.NAME), FrmName)
            Dim hdr As DataTable = Table_Select(conn, TBL.FORMULAR, False, Nothing, fv)
            fv(0).Name = W(FLD.FORMULARNAME)
            Dim colors As DataTable = Table_Select(conn, TBL.COLORS, False)
            For Each r As DataRow In If(Table_Select(conn, TBL.FONTS, False), New DataTable).Rows
                Fonts(CLng(r(W(DBF_ID)))) = New Type_Font With {.Name = CString(r("Fontname")), .Groesse = CInteger(r("Fontgröße")), .Schnitt = CInteger(r("Fontschnitt"))}
            Next
            List_Objects(OBJTYP.FORMLINES) = LoadObjects(conn, TBL.FORMULARLINIEN, fv, colors, "Col", "")
            List_Objects(OBJTYP.FORMTEXTS) = LoadObjects(conn, TBL.FORMULARTEXTE, fv, colors, "BGCol", "BG_")
            AddColors(List_Objects(OBJTYP.FORMTEXTS), colors, "FOCol", "Fo_")
            List_Objects(OBJTYP.FORMBOXES) = LoadObjects(conn, TBL.FORMULARBOXEN, fv, colors, "BGCol", "")
            List_Objects(OBJTYP.FORMPICS) = LoadObjects(conn, TBL.FORMULARBILDER, fv, colors, "", "")
            With List_Objects(OBJTYP.FORMTEXTS)
                .Columns.Add("Fontname") : .Columns.Add("Fontgröße", GetType(Integer)) : .Columns.Add("Fontschnitt", GetType(Integer))
                For Each r As DataRow In .Rows
                    Dim fnt As Object = If(.Columns.Contains("Schriftart"), Fonts(CLng(CInteger(r("Schriftart")))), Nothing)
                    Dim ft As Type_Font = If(fnt Is Nothing, New Type_Font With {.Name = DefaultFontName, .Groesse = 1200}, CType(fnt, Type_Font))
                    r("Fontname") = ft.Name : r("Fontgröße") = ft.Groesse : r("Fontschnitt") = ft.Schnitt
                Next
            End With
            List_Fields = Table_Select(conn, TBL.FORMULARFELDER, False, Nothing, fv)
            List_Formulas = Table_Select(conn, TBL.FORMULARFORMELN, False, Nothing, fv)
            List_FormGrids = Table_Select(conn, TBL.FORMULARGRIDS, False, Nothing, fv)
            ' A grid row naming the form itself gives the ID type of the main table (the export declaration's text IDs).
            If List_FormGrids IsNot Nothing AndAlso List_FormGrids.Columns.Contains("IDTyp") Then
                For Each g As DataRow In List_FormGrids.Select(W(FLD.TABELLENNAME) & " = '" & FrmName.Replace("'", "''") & "'") : IDType = CType(CInteger(g("IDTyp")), IDS) : Next
            End If
            ' Tab controls and pages in the column order VBNETForm_ToFormProps adds its rows in.
            List_TabControls = LoadList(Table_Select(conn, TBL.FORMULARTABCONTROLS, False, Nothing, fv), "Formularname", "Objektnummer", "Seitennummer", "X1", "Y1", "Länge", "Höhe", "ID")
            List_TabPages = LoadList(Table_Select(conn, TBL.FORMULARTABPAGES, False, Nothing, fv), "Formularname", "TabID", "Objektnummer", "Beschriftung", "ImageID", "ID")
            ' The columns the windows keep per field: check result, format change, previous format group, changed, checked, blocked
            ' spacing set, and the field's row index.
            If List_Fields IsNot Nothing Then
                For Each c As DataColumn In {New DataColumn("ok", GetType(Boolean)) With {.DefaultValue = True}, New DataColumn("FormatAendern", GetType(Integer)) With {.DefaultValue = 0},
                                             New DataColumn("Format_vorh") With {.DefaultValue = ""}, New DataColumn("Changed", GetType(Integer)) With {.DefaultValue = 0}, New DataColumn("Feldart") With {.DefaultValue = ""},
                                             New DataColumn("Checked", GetType(Boolean)) With {.DefaultValue = False}, New DataColumn("SperrschriftGesetzt", GetType(Integer)) With {.DefaultValue = 0}, New DataColumn("FieldIndex", GetType(Integer)), New DataColumn("Fehlerhinweis") With {.DefaultValue = ""}}
                    If Not List_Fields.Columns.Contains(c.ColumnName) Then List_Fields.Columns.Add(c)
                Next
                For i As Integer = 0 To List_Fields.Rows.Count - 1 : List_Fields.Rows(i)("FieldIndex") = i : Next
            End If
            If Not DataTable_IsEmpty(hdr) Then
                Dim h As DataRow = hdr.Rows(0)
                Beschreibung = CString(h(W(FLD.BESCHREIBUNG))) : FormTyp = CInteger(h(FNam_Typ)) : Dokument = FormTyp <> FORMULARTYP.TABELLE
                Wid = CSng(CDouble(h("Breite"))) : Hgt = CSng(CDouble(h("Höhe")))
                If CString(h("Einheit")) <> "" Then Einheit = CString(h("Einheit"))
                maxPage = Math.Max(1, CInteger(h("Seiten")))
                Dim bg As New Type_PageProps With {.BGCol = CInteger(h("BGCol"))}
                Dim c() As DataRow = If(colors Is Nothing, New DataRow() {}, colors.Select(W(DBF_ID) & " = " & bg.BGCol))
                If c.Length > 0 Then bg.BGCol_R = CInteger(c(0)("R")) : bg.BGCol_G = CInteger(c(0)("G")) : bg.BGCol_B = CInteger(c(0)("B"))
                ReDim page(maxPage - 1)
                For i As Integer = 0 To maxPage - 1 : page(i) = bg : Next
            Else
                ReDim page(0)
            End If
            For Each dt As DataTable In List_Objects
                For Each r As DataRow In dt.Rows
                    maxPageLayouts = Math.Max(maxPageLayouts, CInteger(r("Seitennummer")))
                Next
            Next
        End Using
        LoadStandardwerte()
    End Sub

    Private Function LoadObjects(ByRef conn As Type_Conn, ByVal Tbl As TBL, ByVal fv() As Type_FldVal, ByVal colors As DataTable, ByVal ColField As String, ByVal Prefix As String) As DataTable
        Dim dt As DataTable = If(Table_Select(conn, Tbl, False, Nothing, fv), New DataTable)
        If Not dt.Columns.Contains("Seitennummer") Then dt.Columns.Add("Seitennummer", GetType(Integer)).DefaultValue = 1
        If Not dt.Columns.Contains(FNam_Lfd_Nr) Then dt.Columns.Add(FNam_Lfd_Nr, GetType(Integer)).DefaultValue = 0
        If Not dt.Columns.Contains("GridVerweis") Then dt.Columns.Add("GridVerweis").DefaultValue = ""
        For Each r As DataRow In dt.Rows
            If r("Seitennummer") Is DBNull.Value Then r("Seitennummer") = 1
            If r(FNam_Lfd_Nr) Is DBNull.Value Then r(FNam_Lfd_Nr) = 0
        Next
        If ColField <> "" Then AddColors(dt, colors, ColField, Prefix)
        Return dt
    End Function

    ''' <summary>Adds the columns Prefix R/G/B with the colour whose ID stands in ColField.</summary>
    Private Shared Sub AddColors(ByVal dt As DataTable, ByVal colors As DataTable, ByVal ColField As String, ByVal Prefix As String)
        For Each c As String In {"R", "G", "B"}
            If Not dt.Columns.Contains(Prefix & c) Then dt.Columns.Add(Prefix & c, GetType(Integer)).DefaultValue = 0
        Next
        If colors Is Nothing OrElse Not dt.Columns.Contains(ColField) Then Return
        For Each r As DataRow In dt.Rows
            Dim c() As DataRow = colors.Select(W(DBF_ID) & " = " & CInteger(r(ColField)))
            If c.Length = 0 Then Continue For
            r(Prefix & "R") = CInteger(c(0)("R")) : r(Prefix & "G") = CInteger(c(0)("G")) : r(Prefix & "B") = CInteger(c(0)("B"))
        Next
    End Sub

    ''' <summary>Name of the record's main table: the form's name (its grids name it as their parent table).</summary>
    Private Function MainTableName() As String
        Return FrmName
    End Function

    ''' <summary>
    ''' Loads record RecDef into List_Details (from XMLPath when that file exists): the main table by
    ''' ID and each grid table by its main ID, related to its parent table; Table is the main table.
    ''' </summary>
    Public Sub Data_LoadRecord(ByVal RecDef As Type_RecDefine, ByRef Table As DataTable, ByVal XMLPath As String)
        List_Details = New DataSet
        If CString(XMLPath) <> "" AndAlso File_Exists(XMLPath) Then
            List_Details.ReadXml(XMLPath)
            ' A document's XML (Form_WriteXML: the header PriraLioHeader, then its detail rows) holds the fields as rows.
            If List_Details.Tables.Contains("PriraLioHeader") Then List_Details = DocumentSet(List_Details.Tables(1))
        ElseIf Dokument Then
            ' A form of the form list other than a table keeps its records as documents: the fields are rows of DocumentDetails.
            Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(FLD.IDMAIN), RecDef.IDRec, ID_GetTypeFromValue(RecDef.IDRec))
            Using DB_Open(RecDef.DBHandle, If(RecDef.LocalHost, 0, RecDef.ServerHandle), conn)
                List_Details = DocumentSet(Table_Select(conn, TBL.DOCUMENTDETAILS, False, Nothing, wh))
            End Using
        Else
            Dim conn As New Type_Conn
            Using DB_Open(RecDef.DBHandle, If(RecDef.LocalHost, 0, RecDef.ServerHandle), conn)
                Dim wh() As Type_FldVal = Nothing
                TypeFldVal_Set(wh, W(DBF_ID), RecDef.IDRec, ID_GetTypeFromValue(RecDef.IDRec))
                Dim main As DataTable = Table_Select(conn, MainTableName, False, Nothing, wh)
                main.TableName = MainTableName()
                List_Details.Tables.Add(main)
                wh(0).Name = W(FLD.IDMAIN)
                Dim ord() As Type_FldVal = Nothing
                TypeFldVal_Set(ord, W(FLD.POSITION))
                For Each g As DataRow In If(List_FormGrids, New DataTable).Rows
                    Dim tn As String = CString(g(W(FLD.TABELLENNAME)))
                    If tn = "" OrElse List_Details.Tables.Contains(tn) OrElse {"SEARCH", "ERROR", "DETAILS"}.Contains(tn.ToUpper) Then Continue For
                    Dim dt As DataTable = Table_Select(conn, tn, False, Nothing, wh, ord)
                    dt.TableName = tn
                    List_Details.Tables.Add(dt)
                Next
            End Using
            For Each g As DataRow In If(List_FormGrids, New DataTable).Rows
                Dim tn As String = CString(g(W(FLD.TABELLENNAME))), pt As String = CString(g(W(FLD.PARENTTBL)))
                If pt = "" OrElse Not List_Details.Tables.Contains(pt) OrElse Not List_Details.Tables.Contains(tn) Then Continue For
                ' With its constraint the relation hands the new ID a parent row gets on saving (Data_SaveRow) on to its lines.
                If List_Details.Tables(tn).Columns.Contains(W(FLD.PARENTID)) Then
                    List_Details.Relations.Add(pt & "_" & tn, List_Details.Tables(pt).Columns(W(DBF_ID)), List_Details.Tables(tn).Columns(W(FLD.PARENTID)), True)
                End If
            Next
        End If
        Table = If(List_Details.Tables.Contains(MainTableName), List_Details.Tables(MainTableName), Nothing)
    End Sub

    ''' <summary>The text rows (Typ 0) of a document's details (Feldname, Feldinhalt) as the one row of the main table, a column per field.</summary>
    Private Function DocumentSet(ByVal Details As DataTable) As DataSet
        Dim main As New DataTable(MainTableName())
        For Each r As DataRow In List_Fields.Rows
            If Not main.Columns.Contains(CString(r(W(DBF_FELDNAME)))) Then main.Columns.Add(CString(r(W(DBF_FELDNAME))))
        Next
        Dim row As DataRow = main.Rows.Add()
        For Each d As DataRow In If(Details, New DataTable).Rows
            If CInteger(d(W(2043))) = 0 AndAlso main.Columns.Contains(CString(d(W(2032)))) Then row(CString(d(W(2032)))) = d(W(2059))
        Next
        DocumentSet = New DataSet : DocumentSet.Tables.Add(main)
    End Function

    Public Sub Data_Load(ByVal RecDef As Type_RecDefine, ByVal Status As RECSTAT, Optional ByVal XMLPath As String = "", Optional ByVal AutoSaveID As Long = 0)
        RecStatus = Status
        Dim main As DataTable = Nothing
        Data_LoadRecord(RecDef, main, XMLPath)
        If main Is Nothing Then Return
        ' A new record gets an empty row to take the input; the fields of the main table show the record's values.
        If main.Rows.Count = 0 Then main.Rows.Add(main.NewRow)
        For Each r As DataRow In If(List_Fields, New DataTable).Rows
            Dim fn As String = CString(r(W(DBF_FELDNAME))), tn As String = CString(r(W(FLD.TABELLENNAME)))
            If (tn = "" OrElse tn.ToUpper = FrmName.ToUpper) AndAlso main.Columns.Contains(fn) Then r("Text") = CString(main.Rows(0)(fn))
        Next
    End Sub

    ''' <summary>Saves List_Details as record MainID: the main table first, then each grid table row by row (Data_SaveRow).</summary>
    Public Function Data_SaveDataSet(ByRef conn As Type_Conn, ByVal MainID As Object, ByVal NewIDs As Boolean, ByVal StandardValues As Type_DBStandardValues, ByVal AnzErrSemantik As Integer) As Object
        If NewIDs Then MainID = Nothing
        Dim ParID As Object = Nothing
        Dim mt As String = MainTableName()
        ' The lines first take IDs no stored row has (the relations carry them on to their own lines), so that none of those
        ' the database gives them on saving is still held by another.
        List_Details.EnforceConstraints = False
        For Each t As DataTable In List_Details.Tables
            If t.TableName = mt OrElse Not t.Columns.Contains(W(DBF_ID)) Then Continue For
            For i As Integer = 0 To t.Rows.Count - 1 : t.Rows(i)(W(DBF_ID)) = -(i + 1) : Next
        Next
        For Each dt As DataTable In List_Details.Tables.Cast(Of DataTable).OrderBy(Function(t) If(t.TableName = mt, 0, 1)).ToList
            Dim Position As Integer = 0
            Dim ParVorh As Object = "" ' no parent before the first row (Objects_Equal takes no Nothing)
            For i As Integer = 0 To dt.Rows.Count - 1
                Data_SaveRow(conn, FrmName, dt.TableName = mt, i, Position, dt, MainID, ParID, ParVorh, StandardValues, AnzErrSemantik)
                ParVorh = ParID
            Next
        Next
        List_Details.EnforceConstraints = True
        Return MainID
    End Function

    ''' <summary>
    ''' The rules of this form for event Ereignis (table FORMULARREGELN): Name = field, Value, Typ and
    ''' Op = table the rule is for. With Anwenden the values are also written into List_Details.
    ''' </summary>
    Public Function BeachteRegeln(ByVal Ereignis As String, ByVal Anwenden As Boolean) As Type_FldVal()
        Dim rs() As Type_FldVal = Nothing
        Dim conn As New Type_Conn
        Dim dt As DataTable
        Using DB_Open(FormDef.DBHandle_Maske, FormDef.ServerHandle_Maske, conn)
            Dim wh() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(FLD.FORMULARNAME), FrmName)
            TypeFldVal_Set(wh, "Ereignis", Ereignis)
            dt = Table_Select(conn, TBL.FORMULARREGELN, False, Nothing, wh)
        End Using
        If DataTable_IsEmpty(dt) Then Return Nothing
        For Each r As DataRow In dt.Rows
            TypeFldVal_Set(rs, CString(r(W(FLD.FELDNAME))), r(W(FLD.WERT)), CString(r(W(FLD.FELDTYP))), CString(r(W(FLD.TABELLENNAME))))
            If Anwenden AndAlso List_Details IsNot Nothing AndAlso List_Details.Tables.Contains(rs.Last.Op) Then
                For Each d As DataRow In List_Details.Tables(rs.Last.Op).Rows
                    d(rs.Last.Name) = rs.Last.Value
                Next
            End If
        Next
        Return rs
    End Function

    ''' <summary>Size of field FieldName in pixels at Zoom, its lines and characters per line, and its attributes.</summary>
    Public Sub Field_FindAttributes(ByVal FieldName As String, ByRef Zeilen As Integer, ByRef Zeichen As Integer, ByRef Breite As Single, ByRef Hoehe As Single, ByRef Attr As Type_FieldAttr)
        Field_GetAttributes(Me, FieldName, Attr)
        Zeilen = 0 : Zeichen = 0 : Breite = 0 : Hoehe = 0
        If DataTable_IsEmpty(List_Fields) Then Return
        Dim dr() As DataRow = List_Fields.Select(W(DBF_FELDNAME) & " = '" & Replace(FieldName, "'", "''") & "'")
        If dr.Length = 0 Then Return
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            Breite = wToPixX(CSng(CDouble(dr(0)("Länge"))), g, Zoom, Einheit)
            Hoehe = wToPixY(CSng(CDouble(dr(0)("Höhe"))), g, Zoom, Einheit)
            Using fnt As New Font(CString(Attr.FontName), CSng(If(IsNumeric(Attr.FontSize), CDbl(Attr.FontSize), 10)) * Zoom, FontStyle_FromHandle(Attr.FontSchnitt), GraphicsUnit.Point)
                Dim sz As SizeF = g.MeasureString("X", fnt)
                Zeilen = Math.Max(1, CInt(Math.Floor(Hoehe / sz.Height)))
                Zeichen = Math.Max(1, CInt(Math.Floor(Breite / sz.Width)))
            End Using
        End Using
    End Sub

    ''' <summary>The resource codes (";"-separated) of field row r; the option flags keep the values the caller set.</summary>
    Public Function Field_GetRessCode(ByVal r As DataRow, ByRef WarnMultiple As Boolean, ByRef ScrBeforeDialog As Boolean, ByRef CheckEmpty As Boolean, ByRef SearchCheck As Boolean, ByRef RessOption As Boolean, ByRef FlsAnz As Integer) As String
        FlsAnz = 0
        If r Is Nothing OrElse Not r.Table.Columns.Contains(W(FLD.RESSOURCECODE)) Then Return ""
        Return CString(r(W(FLD.RESSOURCECODE))).Trim
    End Function

    ''' <summary>Value of the field "[Name]" in the first table of List_Details that has it (row 0).</summary>
    Public Function FieldValue_Get(ByVal Feld As String) As String
        Dim dt As DataTable = FieldTable(Feld)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return ""
        Return CString(dt.Rows(0)(Feld.Trim("["c, "]"c)))
    End Function

    Public Sub FieldValue_Set(ByVal Feld As String, ByVal Wert As Object, ByVal AddRow As Boolean)
        Dim dt As DataTable = FieldTable(Feld)
        If dt Is Nothing Then Return
        If dt.Rows.Count = 0 Then
            If Not AddRow Then Return
            dt.Rows.Add(dt.NewRow)
        End If
        dt.Rows(0)(Feld.Trim("["c, "]"c)) = Wert
    End Sub

    Private Function FieldTable(ByVal Feld As String) As DataTable
        If List_Details Is Nothing Then Return Nothing
        Return List_Details.Tables.Cast(Of DataTable).FirstOrDefault(Function(t) t.Columns.Contains(Feld.Trim("["c, "]"c)))
    End Function

    ' What the windows keep on the form they show.
    Public Beschreibung As String
    Public ZuSpeichern As Boolean
    Public XMLPath As String = ""
    Public XMLKill As Boolean
    ''' <summary>The reference numbers a new document is saved with.</summary>
    Public Bezugsnummer1, Bezugsnummer2 As String
    ''' <summary>The form keeps its records as documents (Document, DocumentDetails): a form of the form list other than a table.</summary>
    Private Dokument As Boolean
    Public IsLoaded As Boolean
    Public PageMode As Boolean
    Public ImportData As Boolean
    Public VollDruckErlaubt As Boolean
    Public FieldModeDefault As Integer
    Public SaveMode As Integer
    Public ContainerUebersichtIdx As Integer
    Public KonfigurationUebernahme As String
    Public FormatVorlageAkt As String = ""
    Public FormatVorlageVorher As String = ""
    Public StandardVorlageVorhanden As Boolean
    Public StandardFelderVorhanden As Boolean
    ''' <summary>Names of the format templates (column 0).</summary>
    Public List_FormatVorlagen As New DataTable
    Public List_TabControls As DataTable
    Public List_TabPages As DataTable
    ''' <summary>Grid cells of a record kept as document (Ctr = grid ID, Position, Feldname, Feldinhalt).</summary>
    Public List_GridDetails As DataTable

    ''' <summary>A table with the columns Cols (numbers as Double), then src's other columns, holding src's rows.</summary>
    Private Shared Function LoadList(ByVal src As DataTable, ByVal ParamArray Cols() As String) As DataTable
        Dim dt As New DataTable
        For Each c As String In Cols
            dt.Columns.Add(c, If(c = "Formularname" OrElse c = "Beschriftung", GetType(String), GetType(Double)))
        Next
        If src Is Nothing Then Return dt
        For Each c As DataColumn In src.Columns
            If Not dt.Columns.Contains(c.ColumnName) Then dt.Columns.Add(c.ColumnName, c.DataType)
        Next
        For Each r As DataRow In src.Rows
            Dim n As DataRow = dt.NewRow
            For Each c As DataColumn In src.Columns
                If r(c) IsNot DBNull.Value Then n(c.ColumnName) = r(c)
            Next
            dt.Rows.Add(n)
        Next
        Return dt
    End Function

    Private Shared Function NextID(ByVal dt As DataTable) As Long
        If DataTable_IsEmpty(dt) Then Return 1
        Return dt.Rows.Cast(Of DataRow).Max(Function(r) CLong(r(W(DBF_ID)))) + 1
    End Function

    ''' <summary>The next free IDs of the tab controls, tab pages and grids.</summary>
    Public Function NextIDTabCtrl() As Long
        Return NextID(List_TabControls)
    End Function
    Public Function NextIDTabPage() As Long
        Return NextID(List_TabPages)
    End Function
    Public Function NextIDGrid() As Long
        Return NextID(List_FormGrids)
    End Function

    ''' <summary>True when table Index of List_Details (-1: any table) holds a row.</summary>
    Public Function HasData(ByVal Index As Integer) As Boolean
        If List_Details Is Nothing Then Return False
        Return List_Details.Tables.Cast(Of DataTable).Where(Function(t, i) Index < 0 OrElse i = Index).Any(Function(t) t.Rows.Count > 0)
    End Function

    ' The user's own default entries of fields: table Personalisierungsdaten of the data database.
    Private Const STANDARDEINTRAG As String = "persönlicher Standardeintrag"

    ''' <summary>The user's default entries become the fields' Standardwert.</summary>
    Private Sub LoadStandardwerte()
        If DataTable_IsEmpty(List_Fields) Then Return
        Dim conn As New Type_Conn, dt As DataTable
        Using DB_Open(FormDef.DBHandle_Daten, FormDef.ServerHandle_Daten, conn)
            dt = Table_Select(conn, TBL.USERFELDFORMATE, False, Nothing, FormatKey("", ""))
        End Using
        If DataTable_IsEmpty(dt) OrElse Not dt.Columns.Contains(W(FLD.TABELLENNAME)) Then Return
        For Each s As DataRow In dt.Rows
            For Each r As DataRow In List_Fields.Select(W(DBF_FELDNAME) & " = '" & CString(s(W(DBF_FELDNAME))).Replace("'", "''") & "' AND " &
                                                        W(FLD.TABELLENNAME) & " = '" & CString(s(W(FLD.TABELLENNAME))).Replace("'", "''") & "'")
                r("Standardwert") = s(STANDARDEINTRAG) : r("StandardwertConfig") = s(STANDARDEINTRAG)
                StandardFelderVorhanden = True
            Next
        Next
    End Sub

    ''' <summary>The key of the user's entry for field FeldName ("" = all fields) of table Tabellenname ("" = all).</summary>
    Private Shared Function FormatKey(ByVal FeldName As String, ByVal Tabellenname As String) As Type_FldVal()
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(DBF_FIRMENNUMMER), glb_Par.Firmen_Nummer)
        TypeFldVal_Set(wh, W(FLD.USERINSERT), glb_Par.User)
        If CString(FeldName) <> "" Then TypeFldVal_Set(wh, W(DBF_FELDNAME), FeldName)
        If CString(Tabellenname) <> "" Then TypeFldVal_Set(wh, W(FLD.TABELLENNAME), Tabellenname)
        Return wh
    End Function

    ''' <summary>Deletes the user's entry Art ("STANDARDEINTRAG": the default value) of field FeldName of table Tabellenname.</summary>
    Public Sub DeleteFormat(ByVal conn As Type_Conn, ByVal Vorlage As String, ByVal f As COMFormProps, ByVal FeldName As String, ByVal Art As String, ByVal Tabellenname As String)
        Table_RecDelete(conn, TBL.USERFELDFORMATE, FormatKey(FeldName, Tabellenname))
    End Sub

    ''' <summary>Stores Wert as the user's entry Art ("STANDARDEINTRAG": the default value) of field FeldName of table Tabellenname.</summary>
    Public Sub SaveFormat(ByVal conn As Type_Conn, ByVal Vorlage As String, ByVal f As COMFormProps, ByVal FeldName As String, ByVal Art As String, ByVal Wert As String, ByVal Tabellenname As String)
        Dim fl() As Type_FldVal = FormatKey(FeldName, Tabellenname)
        TypeFldVal_Set(fl, STANDARDEINTRAG, Wert)
        TypeFldVal_Set(fl, W(FLD.TIMEINSERT), GetSystemTime(), W(7006))
        Table_RecInsert(conn, TBL.USERFELDFORMATE, fl, True, False)
    End Sub

    ''' <summary>Text as field type FeldTyp shows it: numbers and dates in the format FormatHandle (table Feldformate) or the type's own (N2, d ...); an empty one is no value (DBNull).</summary>
    Public Function Field_FormatText(ByVal Text As String, ByVal FormatHandle As Integer, ByVal MultiLine As Boolean, ByVal FeldTyp As String) As Object
        Dim attr As New Type_FieldAttr
        Format_GetAttr(Me, "", -1, CString(FeldTyp), attr)
        If Not attr.IstTextFeld AndAlso CString(Text).Trim = "" Then Return DBNull.Value
        Dim fmt As String = If(FormatHandle <> 0, FieldFormat_Get(FormatHandle), CString(attr.Formatierung))
        If fmt = "" OrElse CString(Text).Trim = "" Then Return Text
        If fmt.StartsWith("N") AndAlso IsNumeric(Text) Then Return CDbl(Text).ToString(fmt)
        If IsDate(Text) AndAlso Not IsNumeric(Text) Then Return CDate(Text).ToString(fmt)
        Return Text
    End Function

    ''' <summary>Gives control ctl the font (at Zoom), lock, alignment, length and lines of Attr.</summary>
    Public Sub Field_SetAttr(ByVal ctl As Control, ByVal Attr As Type_FieldAttr, ByVal g As Graphics)
        ctl.Font = New Font(CString(Attr.FontName), CSng(If(IsNumeric(Attr.FontSize), CDbl(Attr.FontSize), 10)) * Zoom, FontStyle_FromHandle(Attr.FontSchnitt), GraphicsUnit.Point)
        ctl.Enabled = Not Attr.FeldSperre
        If TypeOf ctl Is TextBox Then
            With CType(ctl, TextBox)
                .Multiline = Attr.MultiLine
                If Attr.MaxLen > 0 Then .MaxLength = Attr.MaxLen
                .TextAlign = If(Attr.TextAlignment = 1, HorizontalAlignment.Right, If(Attr.TextAlignment = 2, HorizontalAlignment.Center, HorizontalAlignment.Left))
            End With
        End If
    End Sub

    ''' <summary>
    ''' The items of field row r's resource menu: all entries (when asked), the value lookup, locating and
    ''' new entries for a field with a resource, context and branch help for its help codes, its properties.
    ''' </summary>
    Public Sub Field_GetMenuAttr(ByVal r As DataRow, ByRef x As Integer, ByRef y As Integer, ByVal ShowAllEntries As Boolean, ByRef AllEntriesVisible As Boolean,
                                 ByRef FieldValueLookup As Boolean, ByRef ShowKontext As Boolean, ByRef ShowZweig As Boolean, ByRef ShowEig As Boolean,
                                 ByRef ShowLocate As Boolean, ByRef ShowNeu As Boolean)
        Dim Ress As Boolean = Field_GetRessCode(r, False, False, False, False, False, 0) <> ""
        Dim Hilfe = Function(c As String) r.Table.Columns.Contains(c) AndAlso CString(r(c)).Trim <> ""
        AllEntriesVisible = ShowAllEntries And Ress
        FieldValueLookup = Ress : ShowLocate = Ress : ShowNeu = Ress
        ShowKontext = Hilfe("Hilfecode1") : ShowZweig = Hilfe("Hilfecode2") : ShowEig = True
    End Sub

    ''' <summary>
    ''' Checks the value (column Text) of every field (Field_CheckValue): each fault goes into ErrList, and
    ''' a field whose result changed gets ok set anew and FormatAendern = 1.
    ''' </summary>
    Public Sub Field_CheckBedingungen(ByRef ErrList As List(Of Type_Error))
        If DataTable_IsEmpty(List_Fields) Then Return
        For Each r As DataRow In List_Fields.Rows
            Dim Wert As String = CString(r("Text"))
            Dim Code As String = Field_CheckValue(Wert, r, False, CStr(False), Nothing)
            If CBoolean(r("ok")) <> (Code = "0") Then r("ok") = (Code = "0") : r("FormatAendern") = 1
            If Code <> "0" AndAlso ErrList IsNot Nothing Then
                ErrList.Add(New Type_Error With {.Code = Code, .FieldName = CString(r(W(DBF_FELDNAME))), .TableName = CString(r(W(FLD.TABELLENNAME))), .FeldInhalt = Wert})
            End If
        Next
    End Sub

    ''' <summary>The message to a result of Field_CheckValue ("" for "0").</summary>
    Public Function GetErrMessage(ByVal Wert As String, ByVal Code As String) As String
        Select Case CString(Code)
            Case "", "0" : Return ""
            Case "8001" : Return "Pflichtfeld ist nicht ausgefüllt"
            Case "8002" : Return "'" & Wert & "' entspricht nicht dem Format des Feldes"
            Case "8003" : Return "'" & Wert & "' ist in der Auswahlliste nicht vorhanden"
            Case "8005" : Return "'" & Wert & "' ist kein gültiges Datum"
            Case "8006" : Return "'" & Wert & "' ist keine gültige Zahl"
        End Select
        Return "Fehler " & Code & ": '" & Wert & "'"
    End Function

    ''' <summary>
    ''' Reads a grid's ShowFields "x;y;w;Container;Font;Column|Width;...": where its pick list of rows
    ''' stands, in which container and font, and the columns it shows. False when it names no column.
    ''' </summary>
    Public Function dgv_HasRelatedComboBox(ByVal Def As String, ByRef x As Integer, ByRef y As Integer, ByRef w As Integer, ByRef Ctr As Integer,
                                           ByRef FontHandle As Integer, ByRef ShowFields() As String) As Boolean
        Dim p() As String = CString(Def).Split(";"c)
        If p.Length < 6 Then Return False
        x = CInteger(p(0)) : y = CInteger(p(1)) : w = CInteger(p(2)) : Ctr = CInteger(p(3)) : FontHandle = CInteger(p(4))
        ShowFields = p.Skip(5).Where(Function(s) s.Trim <> "").ToArray
        Return ShowFields.Length > 0
    End Function

    ''' <summary>
    ''' Saves List_Details as record RecDef with conn (FldVals first set in every row of the main table):
    ''' in EditMode over the stored record, whose rows are replaced, else as a new record; RecDef.IDRec
    ''' gets its ID. With Pruefen the fields are checked first (Field_CheckBedingungen into Protokoll,
    ''' ErrorsRead when there were faults). Returns List_Details, or Nothing with ErrNumber and ErrNr.
    ''' </summary>
    Public Function Data_SaveRecord(ByVal Func As FKT, ByRef RecDef As Type_RecDefine, ByVal RecIdx As Integer, ByVal RecCount As Integer, ByVal EditMode As Boolean,
                                    ByVal AnzErrSemantik As Integer, ByRef ErrorsRead As Boolean, ByVal FirstRec As Boolean, ByRef Protokoll As List(Of Type_Error),
                                    ByRef ErrNumber As Long, ByRef ErrNr As String, ByVal StandardValues As Object, ByVal Progress As Object,
                                    ByVal FldVals() As Type_FldVal, ByVal Path As String, ByVal XMLMode As Boolean, ByRef conn As Type_Conn, ByVal Pruefen As Boolean) As DataSet
        If List_Details Is Nothing OrElse Not List_Details.Tables.Contains(MainTableName) Then ErrNr = "Keine Daten zum Speichern" : Return Nothing
        If Pruefen Then
            If Protokoll Is Nothing Then Protokoll = New List(Of Type_Error)
            Field_CheckBedingungen(Protokoll)
            ErrorsRead = Protokoll.Count > 0
        End If
        For Each v As Type_FldVal In If(FldVals, New Type_FldVal() {})
            For Each r As DataRow In List_Details.Tables(MainTableName).Rows
                If r.Table.Columns.Contains(v.Name) Then r(v.Name) = v.Value
            Next
        Next
        Dim Neu As Boolean = Not EditMode OrElse Not ID_IsValid(RecDef.IDRec)
        Dim std As Type_DBStandardValues = glb_Par.RecMarkDefault
        std.UserInsert = glb_Par.User : std.UserLastChange = glb_Par.User
        std.UserTimeInsert = GetSystemTime() : std.UserTimeLastChange = std.UserTimeInsert
        Dim ID As Object
        Using DB_Open(RecDef.DBHandle, If(RecDef.LocalHost, 0, RecDef.ServerHandle), conn)
            If Dokument Then
                ID = Data_SaveDocument(conn, RecDef, Neu, std)
            Else
                If Not Neu Then
                    For Each dt As DataTable In List_Details.Tables
                        Dim wh() As Type_FldVal = Nothing
                        TypeFldVal_Set(wh, W(If(dt.TableName = MainTableName(), DBF_ID, FLD.IDMAIN)), RecDef.IDRec, ID_GetTypeFromValue(RecDef.IDRec))
                        Table_RecDelete(conn, dt.TableName, wh)
                    Next
                End If
                ID = Data_SaveDataSet(conn, If(Neu, Nothing, RecDef.IDRec), Neu, std, AnzErrSemantik)
            End If
        End Using
        If Not ID_IsValid(ID) Then
            ErrNumber = conn.ErrorCode
            ErrNr = If(CString(conn.ErrorMessage) = "", "Fehler beim Speichern", conn.ErrorMessage)
            Return Nothing
        End If
        RecDef.IDRec = ID
        Return List_Details
    End Function

    ''' <summary>
    ''' Saves the main table's row as document RecDef, as Data_LoadRecord reads it: a new one gets its header in Document
    ''' (name, reference numbers, template), a stored one its change mark; each filled field becomes a text row of DocumentDetails.
    ''' </summary>
    Private Function Data_SaveDocument(ByVal conn As Type_Conn, ByVal RecDef As Type_RecDefine, ByVal Neu As Boolean, ByVal std As Type_DBStandardValues) As Object
        Dim ID As Object = RecDef.IDRec, wh() As Type_FldVal = Nothing
        If Neu Then
            ID = Data_AddHeaderDokument(conn, DB_IDX_HEADER, FrmName, DATATYPE.FORMULAR_NORMAL, CString(RecDef.DokumentName), CString(Bezugsnummer1), CString(Bezugsnummer2), FormatVorlageAkt, "", std, Nothing, IDS.TEXTSET)
            If Not ID_IsValid(ID) Then Return Nothing
        Else
            Dim fl() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(DBF_ID), ID)
            TypeFldVal_Set(fl, W(DBF_USERNAME_GEAENDERT), std.UserLastChange)
            TypeFldVal_Set(fl, W(DBF_ZEIT_LETZTEAENDERUNG), std.UserTimeLastChange, W(7006))
            Table_RecUpdate(conn, TBL.DOCUMENT, fl, wh)
            wh(0).Name = W(FLD.IDMAIN)
            Table_RecDelete(conn, TBL.DOCUMENTDETAILS, wh)
        End If
        Dim row As DataRow = List_Details.Tables(MainTableName).Rows(0)
        For Each c As DataColumn In row.Table.Columns
            If Data_AddDetailDokument(conn, DB_IDX_DETAIL, ID, IDS.TEXTSET, c.ColumnName, CString(row(c)), "") <> ERR_SUCCESS Then Return Nothing
        Next
        Return ID
    End Function

    ''' <summary>Saves the record shown (List_Details) as RecDef(RecPtr) (Data_SaveRecord); False, with a message unless Still, when that failed.</summary>
    Public Function DB_Save(ByVal Still As Boolean) As Boolean
        Dim conn As New Type_Conn, ErrNr As String = ""
        If RecDef Is Nothing OrElse RecPtr > RecDef.GetUpperBound(0) Then Return False
        If Data_SaveRecord(FKT.FORMULAR_SPEICHERN, RecDef(RecPtr), RecPtr, RecDef.Length, True, 0, False, False, Nothing, 0, ErrNr, Nothing, Nothing,
                           Nothing, "", False, conn, False) IsNot Nothing Then Return True
        If Not Still Then MsgBox(ErrNr, MsgBoxStyle.Exclamation)
        Return False
    End Function

End Class
