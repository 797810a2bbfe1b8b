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
            If Not DataTable_IsEmpty(hdr) Then
                Dim h As DataRow = hdr.Rows(0)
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

    ''' <summary>Name of the record's main table: the grid without parent table, else the form name.</summary>
    Private Function MainTableName() As String
        If Not DataTable_IsEmpty(List_FormGrids) Then
            For Each r As DataRow In List_FormGrids.Rows
                If CString(r(W(FLD.PARENTTBL))) = "" Then Return CString(r(W(FLD.TABELLENNAME)))
            Next
        End If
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
                    If tn = "" OrElse List_Details.Tables.Contains(tn) Then Continue For
                    Dim dt As DataTable = Table_Select(conn, tn, False, Nothing, wh, ord)
                    dt.TableName = tn
                    List_Details.Tables.Add(dt)
                Next
            End Using
            For Each g As DataRow In If(List_FormGrids, New DataTable).Rows
                Dim tn As String = CString(g(W(FLD.TABELLENNAME))), pt As String = CString(g(W(FLD.PARENTTBL)))
                If pt = "" OrElse Not List_Details.Tables.Contains(pt) OrElse Not List_Details.Tables.Contains(tn) Then Continue For
                If List_Details.Tables(tn).Columns.Contains(W(FLD.PARENTID)) Then
                    List_Details.Relations.Add(pt & "_" & tn, List_Details.Tables(pt).Columns(W(DBF_ID)), List_Details.Tables(tn).Columns(W(FLD.PARENTID)), False)
                End If
            Next
        End If
        Table = If(List_Details.Tables.Contains(MainTableName), List_Details.Tables(MainTableName), Nothing)
    End Sub

    Public Sub Data_Load(ByVal RecDef As Type_RecDefine, ByVal Status As RECSTAT, Optional ByVal XMLPath As String = "", Optional ByVal AutoSaveID As Long = 0)
        RecStatus = Status
        Data_LoadRecord(RecDef, Nothing, XMLPath)
    End Sub

    ''' <summary>Saves List_Details as record MainID: the main table first, then each grid table row by row (Data_SaveRow).</summary>
    Public Function Data_SaveDataSet(ByRef conn As Type_Conn, ByVal MainID As Object, ByVal NewIDs As Boolean, ByVal StandardValues As Type_DBStandardValues, ByVal AnzErrSemantik As Integer) As Object
        If NewIDs Then MainID = Nothing
        Dim ParID As Object = Nothing
        Dim mt As String = MainTableName()
        For Each dt As DataTable In List_Details.Tables.Cast(Of DataTable).OrderBy(Function(t) If(t.TableName = mt, 0, 1)).ToList
            Dim Position As Integer = 0
            Dim ParVorh As Object = Nothing
            For i As Integer = 0 To dt.Rows.Count - 1
                Data_SaveRow(conn, FrmName, dt.TableName = mt, i, Position, dt, MainID, ParID, ParVorh, StandardValues, AnzErrSemantik)
                ParVorh = ParID
            Next
        Next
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

End Class
