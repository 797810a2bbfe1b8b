Imports System.ComponentModel
Imports System.Data.Common
Imports System.Drawing
Imports System.IO

Partial Public Module COMModuleGlobals

    '
    '*********************************************************************************************************
    '******* Funktionsname....: Textbaustein_Get
    '******* Aufgabe..........: Holt einen Textbaustein aus der DB
    '*
    '******* Version..........: 1.0
    '******* Datum............: 06.01.2004
    '******* Parameterliste..: Kuerzel
    '******* Returnwert......: Text
    '*********************************************************************************************************
    Public Function Textbaustein_Get(ByVal Kuerzel As String) As String
        Dim DB As Type_Conn = New Type_Conn
        With DB
            Dim dt As DataTable
            ' The Using disposes the object returned by DB_Open when the lookup ends, including on
            ' the early return.
            Using TransAct = COMDB.DB_Open(0, True, DB)
                Dim FldVal_Where() As Type_FldVal = Nothing
                COMDB.TypeFldVal_Set(FldVal_Where, TBTB_KURZTEXT, Kuerzel)
                dt = COMDB.Table_Select(DB, TBL.TEXTBAUSTEINE, False, Nothing, FldVal_Where)
                ' With several rows for the same abbreviation, the first row wins. With none, the
                ' function returns "".
                If Not DataTable_IsEmpty(dt) Then
                    Return CString(dt.Rows(0).Item(TBTB_TEXT))
                End If
            End Using
        End With
        Return ""
    End Function

#Region "Formate"

    '
    '*********************************************************************************************************
    '******* Funktionsname....: Format_GetText
    '******* Aufgabe..........: Ermittelt den Formatstring 
    '*                          zu einem numerischen Format Code
    '******* Version..........: 1.0
    '******* Datum............: 06.01.2004
    '******* Parameterliste..: Hdl  ; Format Code
    '******* Returnwert......: Format String
    '*********************************************************************************************************
    '
    Public Function Format_GetText(ByVal Hdl As Integer) As String

        Dim txt As String
        Dim DateStringS As String
        Dim DateStringL As String
        Dim DateTimeStringS As String
        Dim DateTimeStringL As String
        Dim DateTimeString As String
        Dim DateTimeStringF As String
        Dim TimeStringS As String
        Dim TimeStringL As String

        txt = ""

        ' Date and time samples are built at each call from GetSystemTime in the current culture,
        ' so their text changes between calls.
        Dim jetzt As System.DateTime = GetSystemTime()
        DateStringS = jetzt.ToString("d")
        DateStringL = jetzt.ToString("D")
        DateTimeStringS = jetzt.ToString("g")
        DateTimeStringL = jetzt.ToString("G")
        DateTimeString = jetzt.ToString("f")
        DateTimeStringF = jetzt.ToString("F")
        TimeStringS = jetzt.ToString("t")
        TimeStringL = jetzt.ToString("T")

        ' Codes 1-14 come in pairs: odd codes are without a thousands separator, even codes with
        ' one, and the decimals grow from 0 to 6. Codes 15-22 are samples of the current time.
        Select Case Hdl
            Case 0
                txt = ""
            Case 1
                txt = "1000"
            Case 2
                txt = "1.000"
            Case 3
                txt = "1000,1"
            Case 4
                txt = "1.000,1"
            Case 5
                txt = "1000,12"
            Case 6
                txt = "1.000,12"
            Case 7
                txt = "1000,123"
            Case 8
                txt = "1.000,123"
            Case 9
                txt = "1000,1234"
            Case 10
                txt = "1.000,1234"
            Case 11
                txt = "1000,12345"
            Case 12
                txt = "1.000,12345"
            Case 13
                txt = "1000,123456"
            Case 14
                txt = "1.000,123456"
            Case 15
                txt = DateStringS
            Case 16
                txt = DateStringL
            Case 17
                txt = DateTimeStringS
            Case 18
                txt = DateTimeStringL
            Case 19
                txt = DateTimeString
            Case 20
                txt = DateTimeStringF
            Case 21
                txt = TimeStringS
            Case 22
                txt = TimeStringL
        End Select
        ' The code is prefixed, for example Hdl 4 gives "4) 1.000,1". Codes above 22 give only the
        ' prefix, and 0 or negative codes give "".
        If Hdl > 0 Then
            txt = Hdl.ToString & ") " & txt
        End If

        Return txt

    End Function


    Public Function ConvBool(ByVal b As Boolean) As String
        '
        '*********************************************************************************************************
        '******* Funktionsname....: ConvBool
        '******* Aufgabe..........: konvertiert einen Boolean-Wert in eine Zeichendarstellung
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: b   ; Boolean Wert
        '******* Returnwert......: true --> 1
        '******* Bemerkungen.....: -
        '*********************************************************************************************************
        '
        If b Then
            ' One character per flag keeps the positions in the format string fixed.
            Return "1"
        Else
            Return "0"
        End If
    End Function


    Public Function ConvStr(ByVal b As String) As Boolean
        '
        '*********************************************************************************************************
        '******* Funktionsname....: ConvStr
        '******* Aufgabe..........: konvertiert eine Zeichendarstellung in einen Boolean-Wert
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: b   ; "1" = true
        '******* Returnwert......: Boolean Wert
        '*********************************************************************************************************
        '
        If b = "1" Then Return True
        Return False
    End Function


    Public Function Format_GetFontHandle(ByVal Fmt As String) As Integer
        '
        '*********************************************************************************************************
        '******* Funktionsname....: Format_GetFontHandle
        '******* Aufgabe..........: extrahiert den Font-Hdl aus der Formatierungsangabe 
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Fmt     ; Formatierungsangabe
        '******* Returnwert......: Hdl
        '*********************************************************************************************************
        '
        If CString(Fmt).Length >= 4 Then
            Return CInteger(Fmt.Substring(0, 4))
        End If
        Return 4
    End Function


    Public Function Format_MakeAttr(ByVal FieldAttr As COMModuleGlobals.Type_FieldAttr) As String
        '
        '*********************************************************************************************************
        '******* Funktionsname....: Format_MakeAttr
        '******* Aufgabe..........: baut alle Attribute in den Format-String ein. Dieser wird benötigt bei AMS-Erstellung
        '******* Version..........: 1.0
        '******* Datum............: 06.04.2006
        '******* Parameterliste..: FieldAttr    Attr-Datensatz Enthält alle Formatierungen für ein Feld
        '******* Bemerkung.......: bei der Verwendung von Fonts die Eigenschaft SET_FONT_ID verwenden!
        '*********************************************************************************************************
        '
        Dim Fmt As String
        Dim FormatHdl As String

        ' The format string has fixed positions. 0-3 are the font handle, 4 is the alignment, 5-6
        ' the format handle of Formatierung, 7 AnzSperrZeichen, 8-12 five flags of "0"/"1", and
        ' 13-14 FormatHandle. Example: font 3, alignment 1, format 6, AnzSperrZeichen 0,
        ' NullAnzeigen only, FormatHandle 2 gives "000310601000002", which is 15 characters.
        Fmt = FieldAttr.FontHandle.ToString("0000")
        ' ZOLLSTATUS_EMPFANGEN is "00" and is used here as a numeric format, so the value is
        ' padded to two digits. Positions hold only while FontHandle is at most 9999, the
        ' two-digit handles at most 99, and the alignment and AnzSperrZeichen single digits.
        FormatHdl = FieldAttr.FormatHandle.ToString(ZOLLSTATUS_EMPFANGEN)
        Fmt &= FieldAttr.TextAlignment.ToString
        Fmt &= Format_GetHandle(FieldAttr.Formatierung).ToString(ZOLLSTATUS_EMPFANGEN)
        Fmt = Fmt & _
            FieldAttr.AnzSperrZeichen.ToString & _
             ConvBool(FieldAttr.NullAnzeigen) & _
             ConvBool(FieldAttr.DruckerSperre) & _
             ConvBool(FieldAttr.FeldSperre) & _
             ConvBool(FieldAttr.Erhalten) & _
             ConvBool(FieldAttr.Markieren) & _
             FormatHdl

        Return Fmt

    End Function


    Public Sub FontStyle_ToAttr(ByVal FontSchnitt As Integer, ByRef FontBold As Boolean, ByRef FontItalic As Boolean, ByRef FontUnderL As Boolean)
        '
        '*********************************************************************************************************
        '******* Funktionsname....: FontStyle_ToAttr
        '******* Aufgabe..........: Ausschlüsseln der Font-Schnitte
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: FontSchnitt  ; enum : FontStyle
        '*                          By ref: FontBold = Boolean
        '*                                  FontItalic = Boolean
        '*                                  FontUnderl = Boolean
        '*********************************************************************************************************
        '
        FontBold = (CShort(FontSchnitt) And FontStyle.Bold) = FontStyle.Bold '1
        FontItalic = (CShort(FontSchnitt) And FontStyle.Italic) = FontStyle.Italic '2
        FontUnderL = (CShort(FontSchnitt) And FontStyle.Underline) = FontStyle.Underline '4
    End Sub

    Public Function FontStyle_FromAttrINT(ByVal Bold As Boolean, ByVal Italic As Boolean, ByVal UnderLine As Boolean) As Integer
        '
        '*********************************************************************************************************
        '******* Funktionsname....: FontStyle_FromAttrINT
        '******* Aufgabe..........: Ermittelt den FontStyleHdl 
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Bold, Italic, Underline
        '******* Returnwert......: FontStyleHdl für Fonts(Formatstring)
        '*********************************************************************************************************
        '
        Dim fontSchnitt As Integer = 0

        ' Gives the same bit values as FontStyle, so bold plus underline is 5, and
        ' FontStyle_FromHandle reads it back.
        If Bold Then fontSchnitt += 1
        If Italic Then fontSchnitt += 2
        If UnderLine Then fontSchnitt += 4
        Return fontSchnitt 'werden in BitPosition gespeichert 1=bold 2=Italic 4=Underline
    End Function

    Public Sub SetPropertyByName(ByVal propName As String, ByRef obj As Object, ByVal val As Object)
        '
        '*********************************************************************************************************
        '******* Funktionsname....: SetPropertyByName
        '******* Aufgabe..........: setzt eine benannte Eigenschaft in einem bel. Objekt
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: propName  : Name der Eigenschaft 
        '*                          obj : Name des Objekts
        '*                          val : Wert der Eigenschaft als Object-Typ
        '******* Bemerkungen.....: -
        '*********************************************************************************************************
        '
        Dim propertyCollection As PropertyDescriptorCollection
        Dim curProperty As PropertyDescriptor
        Dim propType As String
        propertyCollection = TypeDescriptor.GetProperties(obj)
        ' The name is matched without regard to case.
        curProperty = propertyCollection.Find(propName, True)
        If curProperty Is Nothing = False Then
            propType = curProperty.PropertyType.Name.ToUpper
            ' Only String, Int32 and Double properties are set. Any other type shows a message box
            ' and leaves the property unchanged.
            Select Case propType
                Case "STRING"
                    curProperty.SetValue(obj, CString(val))
                Case "INT32"
                    curProperty.SetValue(obj, CInteger(val))
                Case FTYP_DOUBLE
                    curProperty.SetValue(obj, CDouble(val))
                Case Else
                    MsgBox(propType & "..." & propName)

            End Select
        End If
    End Sub

    Public Function GetPropertyByName(ByVal propName As String, ByVal obj As Object) As Object
        '
        '*********************************************************************************************************
        '******* Funktionsname....: GetPropertyByName
        '******* Aufgabe..........: gibt den Wert einer bel. Eigenschaft eines Objektes
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: propName  : Name der Eigenschaft 
        '*                          obj : Name des Objekts
        '******* Bemerkungen.....: -
        '*********************************************************************************************************
        '
        Dim propertyCollection As PropertyDescriptorCollection
        Dim curProperty As PropertyDescriptor
        propertyCollection = TypeDescriptor.GetProperties(obj)
        curProperty = propertyCollection.Find(propName, True)
        ' Nothing is returned both for an unknown property and for a property whose value is
        ' Nothing.
        If curProperty Is Nothing Then Return Nothing
        Return curProperty.GetValue(obj)
    End Function


    Public Function FontStyle_FromAttr(ByVal Bold As Boolean, ByVal Italic As Boolean, ByVal UnderLine As Boolean) As FontStyle
        '
        '*********************************************************************************************************
        '******* Funktionsname....: FontStyle_FromAttr
        '******* Aufgabe..........: konvertiert Attr. in Font-Style
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Bold = Boolean
        '*                          Italic = Boolean
        '*                          UnderLine = Boolean
        '*                         
        '******* Returnwert......: FontStyle
        '******* Bemerkungen.....: -
        '*********************************************************************************************************
        '
        Dim fontSchnitt As FontStyle = FontStyle.Regular

        If Bold Then fontSchnitt = fontSchnitt Or FontStyle.Bold
        If Italic Then fontSchnitt = fontSchnitt Or FontStyle.Italic
        If UnderLine Then fontSchnitt = fontSchnitt Or FontStyle.Underline
        Return fontSchnitt
    End Function


    Public Function FontStyle_FromHandle(ByVal Hdl As Integer) As FontStyle
        '
        '*********************************************************************************************************
        '******* Funktionsname....: FontStyle_FromHandle
        '******* Aufgabe..........: konvertiert den FontStyle Hdl in einen FontStyleEnum
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Hdl  ; FontStyle Hdl
        '*                         
        '******* Returnwert......: FontStyle
        '******* Bemerkungen.....: FontStyleHdls sind Bitweise codiert
        '*********************************************************************************************************
        '

        Dim Bold As Boolean = (CShort(Hdl) And FontStyle.Bold) = FontStyle.Bold
        Dim Italic As Boolean = (CShort(Hdl) And FontStyle.Italic) = FontStyle.Italic
        Dim UnderLine As Boolean = (CShort(Hdl) And FontStyle.Underline) = FontStyle.Underline

        Return FontStyle_FromAttr(Bold, Italic, UnderLine)

    End Function


    Public Sub Format_ResetAttr(ByRef Attr As COMModuleGlobals.Type_FieldAttr)
        '
        '*********************************************************************************************************
        '******* Funktionsname....: Format_ResetAttr
        '******* Aufgabe..........: setzt alle Formatattribute auf Standardwerte zurück
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Atttr   : Struktur Attr: enthält alle Attribute
        '*                         
        '*********************************************************************************************************
        '
        Attr.FontHandle = 0
        Attr.FontName = DefaultFontName
        Attr.FontSize = "12"
        Attr.FontSchnitt = 0
        Attr.AnzSperrZeichen = 0
        Attr.TextAlignment = 0
        Attr.FeldSperre = False
        Attr.DruckerSperre = False
        ' The only flag that defaults to True.
        Attr.NullAnzeigen = True
        Attr.Erhalten = False
        Attr.Markieren = False
        Attr.Formatierung = Nothing
        Attr.FormatHandle = 0
        Attr.MultiLine = False
        Attr.MaxLen = 0
        Attr.TxFeld = False
        Attr.IstTextFeld = True
        Attr.Stellen = 0
        Attr.FeldTyp = FTYP_TEXT
    End Sub


    Public Sub Format_GetAttr(ByVal Fmt As String, ByRef Attr As COMModuleGlobals.Type_FieldAttr)
        '
        '*********************************************************************************************************
        '******* Funktionsname....: Format_GetAttr
        '******* Aufgabe..........: ermittelt alle Formatattribute aus der Formatangabe FMT
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Fmt    : enthält alle Formatattribute
        '*                          Attr   : Struktur Attr: enthält alle Attribute
        '*                         
        '*********************************************************************************************************
        '
        If Fmt.Length > 0 Then
            ' A string of 1-3 characters sets the font handle to 4, the fallback of
            ' Format_GetFontHandle.
            Attr.FontHandle = Format_GetFontHandle(Fmt)
        End If

        If Fmt.Length > 4 Then
            Attr.TextAlignment = CInteger(Fmt.Substring(4, 1))
        End If

        If Fmt.Length > 6 Then
            Attr.Formatierung = Format_Get(CInteger(Fmt.Substring(5, 2)))
        End If

        If Fmt.Length > 7 Then
            Attr.AnzSperrZeichen = CInteger(Fmt.Substring(7, 1))
        End If

        If Fmt.Length > 8 Then
            Attr.NullAnzeigen = ConvStr(Fmt.Substring(8, 1))
        End If

        If Fmt.Length > 9 Then
            Attr.DruckerSperre = ConvStr(Fmt.Substring(9, 1))
        End If

        If Fmt.Length > 10 Then
            Attr.FeldSperre = ConvStr(Fmt.Substring(10, 1))
        End If

        If Fmt.Length > 11 Then
            Attr.Erhalten = ConvStr(Fmt.Substring(11, 1))
        End If

        If Fmt.Length > 12 Then
            Attr.Markieren = ConvStr(Fmt.Substring(12, 1))
        End If

        If Fmt.Length > 14 Then
            Attr.FormatHandle = CInteger(Fmt.Substring(13, 2))
        End If

    End Sub


    Public Sub Format_GetAttr(ByRef f As COMFormProps, ByVal Fmt As String, ByVal FontHandleDefault As Long, ByVal FldType As String, ByRef Attr As COMModuleGlobals.Type_FieldAttr)
        '
        '*********************************************************************************************************
        '******* Funktionsname....: Format_GetAttr
        '******* Aufgabe..........: ermittelt alle Formatattribute aus der Formatangabe FMT
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: Attr   : Struktur Attr: enthält alle Attribute
        '*                          
        '*                         
        '*********************************************************************************************************
        '

        Format_ResetAttr(Attr)
        Dim LinksBuendig As Boolean
        COMDB.Field_GetDBType(FldType, Attr.MultiLine, Attr.MaxLen, Attr.TxFeld, Attr.IstTextFeld, LinksBuendig, Attr.Stellen)
        Attr.FeldTyp = FldType
        If LinksBuendig Then
            Attr.TextAlignment = 0
        Else
            Attr.TextAlignment = 1
        End If
        ' A negative default keeps FontHandle 0 from Format_ResetAttr.
        If FontHandleDefault >= 0 Then 'sonst immer 0 da Defaultfont dann
            Attr.FontHandle = FontHandleDefault
        End If
        If Fmt.Trim <> "" Then
            Format_GetAttr(Fmt, Attr)
        Else
            'kein Fmt vorhanden --> Wir können uns noch auf den Feldtyp beziehen
            Select Case FldType.ToUpper
                Case "DOUBLE(1)"
                    Attr.Formatierung = "N1"
                Case "DOUBLE(2)"
                    Attr.Formatierung = "N2"
                Case "DOUBLE(3)"
                    Attr.Formatierung = "N3"
                Case "DOUBLE(4)"
                    Attr.Formatierung = "N4"
                Case "DOUBLE(5)"
                    Attr.Formatierung = "N5"
                Case "DOUBLE(6)"
                    Attr.Formatierung = "N6"
                Case FTYP_INTEGER
                    Attr.Formatierung = "N0"
                Case FTYP_DATE
                    Attr.Formatierung = "d"
                Case FTYP_DATETIME
                    Attr.Formatierung = "D"
            End Select
        End If
        Dim o As Object
        o = f.Fonts(Attr.FontHandle)
        Dim fnt As COMFormProps.Type_Font
        ' If no font is stored under the handle, the default font name, size "12" and style 0 from
        ' the reset remain.
        If o Is Nothing = False Then
            fnt = o
            Attr.FontName = fnt.Name
            ' Integer division by AMSTATUS_ABD (100): a stored Groesse of 1250 gives "12".
            Attr.FontSize = CString(fnt.Groesse \ AMSTATUS_ABD)
            Attr.FontSchnitt = fnt.Schnitt
        End If
    End Sub

    Public Sub Field_GetAttributes(ByVal f As COMFormProps, ByVal FieldName As String, ByRef FieldAttr As COMModuleGlobals.Type_FieldAttr)
        '
        '*********************************************************************************************************
        '******* Funktionsname....: Field_GetAttributes
        '******* Aufgabe..........: ermittelt alle wesentlichen Attribute zum Feldnamen mit Zusatatzattributen (z.B. ohne Prüfung Rechtschreibung)
        '******* Version..........: 1.0
        '******* Datum............: 06.01.2004
        '******* Parameterliste..: f   : Formshand
        '*                          FieldName   : Name des Feldes
        '*                          By ref
        '*                          FieldAttr   : Struktur Attr: enthält alle Attribute
        '******* Bemerkungen.....: -
        '*********************************************************************************************************
        '
        Dim dr() As DataRow
        Dim Fmt As String

        Format_ResetAttr(FieldAttr)
        Dim FieldType As String = FTYP_TEXT
        Dim FontName As String
        Fmt = ""
        FieldType = FTYP_TEXT
        If DataTable_IsEmpty(f.List_Fields) Then Exit Sub
        ' Single quotes are doubled so that a field name containing "'" does not break the
        ' DataTable.Select filter.
        dr = f.List_Fields.Select(TBLF_NAME & " = '" & Replace(FieldName, "'", "''") & "'")
        ' Attributes are applied only for exactly one matching row. No match or a duplicate name
        ' leaves the reset defaults.
        If dr.Length = 1 Then
            ' The trimmed value of this column is used as the format string, despite the variable
            ' name.
            FontName = CString(dr(0).Item(TBLF_FCLASSEN)).Trim
            FieldType = CString(dr(0).Item(TBLF_FIELDTYPES)).Trim
            ' Format_GetAttr below starts with Format_ResetAttr, so MultiLine and FeldTyp end up
            ' as Field_GetDBType and FieldType set them there.
            If FieldType.ToUpper = FTYP_MULTITEXT Then
                FieldAttr.MultiLine = True
            End If
            FieldAttr.FeldTyp = FieldType
            If FontName <> "" Then
                Fmt = FontName
            End If
            Format_GetAttr(f, Fmt.Trim, CLong(dr(0).Item("Schriftart")), FieldType, FieldAttr)
        End If
    End Sub
#End Region

#Region "DateiOperationen"

    '********************************************************************
    '**** Funktionsname.: File_ReadStringListUnicode()
    '**** Aufgabe......: Liest die Datei als Unicode in eine Stringliste bis EOF
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: Liste der Stringliste bis EOF
    '********************************************************************
    Public Function File_ReadStringListUnicode(ByVal Path As String) As List(Of String)
        Dim sr As StreamReader = File_OpenUnicode(Path)
        Dim Lines As New List(Of String)
        Dim s As String
        ' Stops at the first Nothing, which is end of file. Empty lines are kept as "", and an
        ' empty file gives an empty list.
        Do
            s = sr.ReadLine
            If s IsNot Nothing Then
                Lines.Add(s)
            End If
            If s Is Nothing Then Exit Do
        Loop
        File_CloseSR(sr)
        Return Lines
    End Function


    '********************************************************************
    '**** Funktionsname.: File_ReadStringList()
    '**** Aufgabe......: Liest die Datei in eine Stringliste bis EOF
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: Liste der Stringliste bis EOF
    '********************************************************************
    Public Function File_ReadStringList(ByVal Path As String) As List(Of String)
        Dim sr As StreamReader = File_OpenSR(Path)
        Dim Lines As New List(Of String)
        Dim s As String
        Do
            s = sr.ReadLine
            If s IsNot Nothing Then
                Lines.Add(s)
            End If
            If s Is Nothing Then Exit Do
        Loop
        File_CloseSR(sr)
        Return Lines
    End Function

    '********************************************************************
    '**** Funktionsname.: File_ReadString()
    '**** Aufgabe......: Liest die Datei
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: Stringreihe mit Inhalt der Datei
    '********************************************************************
    Public Function File_ReadString(ByVal Path As String) As String
        Dim sr As StreamReader = File_OpenSR(Path)
        Dim s As String = sr.ReadToEnd
        File_CloseSR(sr)
        Return s
    End Function


    '********************************************************************
    '**** Funktionsname.: File_IsCorrectPath()
    '**** Aufgabe......: überprüft auf Pfadexistenz
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: true/false
    '********************************************************************
    '
    Public Function File_IsCorrectPath(ByVal Path As String) As Boolean

        ' The path is accepted when its directory exists and it names a file. The file itself need
        ' not exist, and a path ending in a separator is rejected.
        If Path.Trim = "" Then Return False
        Dim fi As FileInfo = New FileInfo(Path)
        Dim t As String = fi.Name
        Dim di As DirectoryInfo = New DirectoryInfo(fi.DirectoryName)
        Return di.Exists And fi.Name <> ""
    End Function

    '
    '********************************************************************
    '**** Funktionsname.: File_GetInfo
    '**** Aufgabe......: Liest die angeforderte INFo für den Pfadnamen
    '**** Parameter....: Path : Pfadname der Datei
    '****                FileInfo: Gewünschte Info-Angabe
    '****                   0 = Version
    '****                   1 = Erstelldatum kurz
    '****                   2 = Description
    '****                   3 = Changedate
    '****                   4 = Filesize
    '**** Returnwerte.: => string-Wert der Angabe
    '********************************************************************

    Public Function File_GetInfo(ByVal path As String, ByVal FileInfo As Integer) As String
        Dim ret As String = String.Empty

        Dim myFileVersionInfo As System.Diagnostics.FileVersionInfo
        ' GetVersionInfo raises FileNotFoundException for a missing file, before any code is
        ' checked.
        myFileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(path)
        Dim myFileInfo As System.IO.FileInfo
        myFileInfo = New System.IO.FileInfo(path)
        ' Codes 0-4 are supported, and any other code returns an empty string. Code 3 is formatted
        ' in the current culture.
        Select Case FileInfo
            Case 0 'Version
                Return myFileVersionInfo.FileVersion
            Case 1 'Erstelldatum kurz
                Return myFileInfo.CreationTime.ToShortDateString
            Case 2 'Description
                Return myFileVersionInfo.FileDescription
            Case 4 'Filesize
                Return CStr(myFileInfo.Length)
            Case 3 'Changedate
                Return CStr(myFileInfo.LastWriteTime)
            Case Else
                Return ret
        End Select

    End Function

    '********************************************************************
    '**** Funktionsname.: File_OpenUnicode()
    '**** Aufgabe......: Öffnet die Datei zum Lesen als Unicode
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: StreamReader
    '********************************************************************
    Public Function File_OpenUnicode(ByVal Path As String) As StreamReader
        ' Reads UTF-16 LE. A byte order mark at the start still switches the StreamReader to the
        ' encoding it names.
        Return New StreamReader(Path, System.Text.Encoding.Unicode)
    End Function

    '********************************************************************
    '**** Funktionsname.: File_OpenSR()
    '**** Aufgabe......: Öffnet die Datei zum Lesen
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: StreamReader
    '********************************************************************
    Public Function File_OpenSR(ByVal Path As String) As StreamReader
        ' Encoding.Default is the ANSI code page of the system under .NET Framework.
        Return New StreamReader(Path, System.Text.Encoding.Default)
    End Function

    '********************************************************************
    '**** Funktionsname.: File_OpenSW()
    '**** Aufgabe......: Öffnet die Datei zum Schreiben (überschreibt)
    '**** Parameter...: Path: Pfadname der Datei
    '**** Returnwerte.: StreamWriter
    '********************************************************************
    Public Function File_OpenSW(ByVal Path As String) As StreamWriter
        ' False means overwrite, not append.
        Return New StreamWriter(Path, False, System.Text.Encoding.Default)
    End Function

    '********************************************************************
    '**** Funktionsname.: File_Read()
    '**** Aufgabe......: Liest eine Zeile
    '********************************************************************
    Public Function File_Read(ByVal sr As StreamReader) As String
        Return sr.ReadLine
    End Function

    '********************************************************************
    '**** Funktionsname.: File_Write()
    '**** Aufgabe......: Schreibt eine Zeile
    '********************************************************************
    Public Sub File_Write(ByVal sw As StreamWriter, ByVal Line As String)
        sw.WriteLine(Line)
    End Sub

    Public Sub File_CloseSR(ByVal sr As StreamReader)
        sr.Close()
    End Sub

    Public Sub File_CloseSW(ByVal sw As StreamWriter)
        sw.Close()
    End Sub

    '********************************************************************
    '**** Funktionsname.: File_ReadBinary()
    '**** Aufgabe......: Liest die Datei binär ein
    '**** Parameter...: FilePath: Pfadname der Datei
    '**** Returnwerte.: Inhalt der Datei, Nothing bei Fehler
    '********************************************************************
    Public Function File_ReadBinary(ByVal FilePath As String) As Byte()
        Try
            Dim Bytes() As Byte
            Dim Laenge As Long
            Dim fi As FileInfo = New FileInfo(FilePath)
            Dim fs As FileStream = fi.OpenRead
            Laenge = fs.Length
            ' A zero-length file gives an empty array, not Nothing. Files over 2 GB fail in CInt
            ' and return Nothing through the Catch.
            ReDim Bytes(CInt(Laenge) - 1)
            fs.Read(Bytes, 0, CInt(Laenge))
            fs.Close()
            Return Bytes
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '********************************************************************
    '**** Funktionsname.: File_WriteBinary()
    '**** Aufgabe......: Schreibt die Bytes in die Datei (überschreibt)
    '********************************************************************
    Public Sub File_WriteBinary(ByVal FilePath As String, ByVal Bytes() As Byte)
        ' FileMode.Create replaces an existing file completely.
        Dim fs As FileStream = New FileStream(FilePath, FileMode.Create, FileAccess.Write)
        fs.Write(Bytes, 0, Bytes.Length)
        fs.Close()
    End Sub

    '********************************************************************
    '**** Funktionsname.: File_MakeDirectory()
    '**** Aufgabe......: Legt das Verzeichnis an, falls es nicht existiert
    '********************************************************************
    Public Sub File_MakeDirectory(ByVal Path As String)
        Dim di As DirectoryInfo = New DirectoryInfo(Path)
        If Not di.Exists Then
            ' Create also creates any missing parent directories.
            di.Create()
        End If
    End Sub

    '********************************************************************
    '**** Funktionsname.: File_DataSetHeaderToCSV()
    '**** Aufgabe......: Schreibt die Spaltennamen der Tabelle als CSV-Zeile
    '**** Parameter...: FieldTerm : Begrenzer um jedes Feld
    '****               FieldSep  : Trennzeichen zwischen den Feldern
    '********************************************************************
    Public Sub File_DataSetHeaderToCSV(ByVal sw As StreamWriter, ByVal dt As DataTable, ByVal FieldTerm As String, ByVal FieldSep As String)
        Dim Zeile As String = ""
        Dim Spalte As String
        For Lp As Integer = 0 To dt.Columns.Count - 1
            ' FieldTerm and FieldSep are written around and between names as given. No characters
            ' inside names are escaped.
            Spalte = FieldTerm & dt.Columns(Lp).ColumnName & FieldTerm
            If Zeile <> "" Then
                Zeile &= FieldSep
            End If
            Zeile &= Spalte
        Next
        File_Write(sw, Zeile)
    End Sub

    '********************************************************************
    '**** Funktionsname.: File_DataSetToCSV()
    '**** Aufgabe......: Schreibt alle Datensätze der Tabelle als CSV-Zeilen
    '**** Parameter...: FieldTerm : Begrenzer um jedes Feld
    '****               FieldSep  : Trennzeichen zwischen den Feldern
    '********************************************************************
    Public Sub File_DataSetToCSV(ByVal sw As StreamWriter, ByVal dt As DataTable, ByVal FieldTerm As String, ByVal FieldSep As String)
        If Not DataTable_IsEmpty(dt) Then
            For Rec As Integer = 0 To dt.Rows.Count - 1
                Dim Zeile As String = ""
                Dim Wert As String
                For Lp As Integer = 0 To dt.Columns.Count - 1
                    Wert = CString(dt.Rows(Rec).Item(Lp))
                    ' An empty value becomes a single space, so every field is non-empty. The
                    ' Zeile <> "" test therefore adds the separator before every later field, even
                    ' with an empty FieldTerm.
                    If Wert = "" Then
                        Wert = " "
                    End If
                    Wert = FieldTerm & Wert & FieldTerm
                    If Zeile <> "" Then
                        Zeile &= FieldSep
                    End If
                    Zeile &= Wert
                Next
                File_Write(sw, Zeile)
            Next
        End If
    End Sub

#End Region

#Region "Export"

    Public Function Export_MakeStringDB(ByVal dt As DataTable, ByVal Index As Integer, _
                                        ByVal DBString As String, ByVal Vals() As String) As String
        '
        '********************************************************************
        '**** Funktionsname.: Export_MakeStringDB()
        '**** Aufgabe......: Erzeugt einen Wert aus einem AdoDataset
        '**** Parameter...: => DBString: Beinhaltet die Tabellenanfoderung 
        '****                              zum Feld inkl. Text bei der Exportierung
        '****                  DBString(0) ; DbHdl
        '****                  DBString(1) ; Tabellenname
        '****                  DBString(2) ; Fieldname
        '****                  DBString(3) ; Keys
        '**** Returnwerte.: => string-Wert des Feldes
        '********************************************************************
        '
        Dim s_Vals() As String = DBString.Split("|"c)
        Dim DbHdl As Integer = CInteger(s_Vals(0))
        Dim ValOut As String = ""

        Dim DBConn As New Type_Conn
        ' Only when DB_Open returns 4000 is the lookup made and the connection closed. Any other
        ' result gives an empty string.
        If COMDB.DB_Open(DbHdl, DBConn) = 4000 Then
            Try
                Dim FldVals() As Type_FldVal = Nothing

                Dim KeyVals() As String = s_Vals(3).Split(","c)
                For Lp As Integer = 0 To KeyVals.Length - 1
                    Dim FName As String = ExtractItem(0, KeyVals(Lp), "()", True)
                    Dim Name As String = ExtractItem(1, KeyVals(Lp), "()", True)
                    Dim Text As String = ""
                    ' When the value part holds two ";" items, the first character of the second item
                    ' wraps the value on both sides.
                    If ItemCount(Name, ";") = 2 Then
                        Text = ExtractItem(1, Name, ";", True)(0)
                        Name = ExtractItem(0, Name, ";", True)
                    End If
                    Dim ValSql As String = ""
                    ' A "[...]" name is read from row Index of dt, and stays empty when dt is Nothing.
                    ' A "%" name only shows a message and contributes an empty value. Anything else is
                    ' used literally.
                    If Name.StartsWith("[") Then
                        Name = FieldName_Normal(Name, False) 'Feldwert aus der Tabelle;
                        If dt IsNot Nothing Then ValSql = CString(dt.Rows(Index).Item(Name)) 'aus Datenrecord
                    ElseIf Name.StartsWith("%") Then
                        MsgBox(Name)
                    Else
                        ValSql = Name 'direkter Wert soll übernommen werden
                    End If
                    COMDB.TypeFldVal_Set(FldVals, FName, Text & ValSql & Text)
                Next

                ValOut = CString(COMDB.Table_GetFieldValue(DBConn, s_Vals(1), FldVals, s_Vals(2)))
            Finally
                COMDB.DB_Close(DBConn)
            End Try
        End If

        Return ValOut

    End Function

    Public Function Export_MakeString(ByVal TblName As String, ByVal dt As DataTable, ByVal FieldList As DataTable, _
                           ByVal TermString As String, ByVal SepString As String, _
                           ByVal Fmts As String, ByVal Var() As String) As String
        '
        '********************************************************************
        '**** Funktionsname.: Export_MakeString
        '**** Aufgabe......: Es wird ein Exporttext aus der Datentabelle erzeugt
        '**** Parameter...: => Fmts (Formatbeschreibung)
        '****                  SEPSTRING ; Separator-Zeichen (»Termstring)  
        '****                  TermString ; jeder Datensatz wird damit abgeschlossen
        '****                               (\r enthält vorangehenden Text bis Spaltenende auf
        '****                                neue Zeile geschrieben)
        '****                                (\n Text wird umgebrochen)
        '**** Returnwerte.: => Exporttext, Zeilen durch vbCrLf getrennt
        '********************************************************************
        '
        Dim s() As String
        Dim ExportString As String = ""
        For Rec As Integer = 0 To dt.Rows.Count - 1  'Alle Datensätze der DT durchlaufen
            ' Truncation (Abschneiden) is always off here, unlike Export_MakeFile.
            s = COMDB.DataRec_MakeExportLine(TblName, dt, FieldList, Rec, TermString, SepString, Fmts, Var, False)
            For Lp As Integer = 0 To s.Length - 1
                ' Lines are joined by vbCrLf with no trailing line break. One record can give
                ' several lines, and an empty table gives "".
                If ExportString <> "" Then
                    ExportString &= vbCrLf 'bei den einzelnen Datensätzen immer vbcrlf einfügen
                End If
                ExportString &= s(Lp)
            Next
        Next
        Return ExportString

    End Function

    Public Sub Export_MakeFile(ByVal Path As String, ByVal TblName As String, _
                               ByVal dt As DataTable, ByVal FieldList As DataTable, _
                               ByVal TermString As String, ByVal SepString As String, _
                               ByVal Fmts As String, ByVal Var() As String, _
                               ByVal Abschneiden As Boolean)
        '
        '********************************************************************
        '**** Funktionsname.: Export_MakeFile
        '**** Aufgabe......: Es wird eine Datei erzeugt zum Export aus der Datentabelle
        '**** Parameter...: => Path : enthält den Dateipfadnamen
        '****                  DT : Tabelle mit den Daten
        '****                  FieldList : Tabelle mit Feldbeschreibung
        '****                  Fmts (Formatbeschreibung)
        '****                  SEPSTRING ; Separator-Zeichen (»Termstring)  
        '****                  TermString ; jeder Datensatz wird damit abgeschlossen
        '****                               (\r enthält vorangehenden Text bis Spaltenende auf
        '****                                neue Zeile geschrieben)
        '****                                (\n Text wird umgebrochen)
        '********************************************************************
        '
        If File_IsCorrectPath(Path) = False Then
            fw_protokoll_write("Unkorrekte Pfadangabe (" & Path & ")")
            Exit Sub
        End If
        Dim s() As String
        ' This StreamWriter overwrites the file in UTF-8, unlike File_OpenSW, which writes in the
        ' ANSI code page.
        Dim sw As New StreamWriter(Path)
        Try
            For Rec As Integer = 0 To dt.Rows.Count - 1  'Alle Datensätze der DT durchlaufen
                s = COMDB.DataRec_MakeExportLine(TblName, dt, FieldList, Rec, TermString, SepString, Fmts, Var, Abschneiden)
                For Lp As Integer = 0 To s.Length - 1
                    sw.WriteLine(s(Lp))
                Next
            Next
        Finally
            sw.Close()
        End Try

    End Sub

    '
    '********************************************************************
    '**** Funktionsname.: FormelWerte
    '**** Aufgabe......: S enthält den Feldnamen -> Es wird der Feldwert aus dem Datensatz 
    '****                der Daten zurückgegeben
    '**** Parameter....: Daten   : Daten-Tabelle
    '****                Index   : Index des Datensatzes
    '****                s   : String einer Formelvorschrift die den Namen, das Feld, aber
    '****                      auch eine Formel erwartet
    '****                Multi   : wird auf true gesetzt, wenn es ein Multifeld ist
    '****                ArgExtern: es können auch Externe Werte als Argument übergeben werden
    '**** Returnwerte.: => string-Wert des Feldes
    '********************************************************************
    '
    Public Function FormelWerte(ByVal Daten As DataTable, ByVal Index As Integer, ByVal s As String, _
                                Optional ByVal Multi As Boolean = False, Optional ByVal PageCount As Integer = 0, Optional ByVal PageAnz As Integer = 0, _
                                Optional ByVal ArgExtern() As String = Nothing) As String
        Dim i As Integer
        Dim tempText As String = ""

        ' An empty s, and also Nothing, is returned as it is before any parsing.
        If s = "" Then Return s
        ' From here on, any runtime error, such as an unknown column or an Index outside the rows,
        ' is returned as the value text instead of being raised. Callers cannot tell it apart from
        ' real field content.
        On Error GoTo HError

        Dim t As String
        Dim q As String
        Dim TextZeiger As String
        Dim InAnfSyntax As Boolean
        Dim inTextFeld As Boolean
        Dim tempstring As String

        ' The first character selects the mode. "=" is a database lookup, "*" is an export format,
        ' "#" is a special token, "%" is a formula, and anything else is a column name of row
        ' Index.
        Select Case s.Substring(0, 1)
            Case "="
                Return Export_MakeStringDB(Daten, Index, s.Substring(1, s.Length - 1), Nothing)
            Case "*"
                Return Export_MakeString("", Daten, Nothing, "", "", s.Substring(1, s.Length - 1), Nothing)
            Case "#" 'die Spezialbehandlung der Zeitstempel, Seitenzahlen etc..
                Select Case s
                    Case "#TIMESTAMP"
                        Return GetTimeStamp()
                    Case "#POS_NO"
                        ' The position is 1-based: Index 0 gives "1".
                        Return (Index + 1).ToString
                    Case "#POS_COUNT"
                        Return Daten.Rows.Count.ToString
                    Case "#PAGE_COUNT"
                        Return PageAnz.ToString
                    Case "#PAGE_NO"
                        Return PageCount.ToString
                    Case Else
                        ' The export line is built for row Index.
                        Return COMDB.DataRec_MakeExportLine("", Daten, Nothing, Index, _
                             "", "", s.Substring(1, s.Length - 1), Nothing, False)(0)
                End Select
            Case "%" 'komplizierte Sache
                tempText = ""
                t = ""
                q = ""
                TextZeiger = ""
                Multi = False
                InAnfSyntax = False
                inTextFeld = False
                tempstring = ""

                ' Scans from the second character, so the leading "%" is skipped. Plain characters
                ' build a field name in TextZeiger. "{...}" collects literal text, "=...="
                ' collects a lookup string for Export_MakeStringDB, "+" or "{" resolves the
                ' pending field name into q, and "%" or "\" moves q into the result t. Example
                ' with columns Name = "A" and Ort = "B": "%Name+{, }Ort%" gives "A, B".
                For i = 2 To Len(s)
                    Dim ch As String = Mid(s, i, 1)
                    Select Case ch
                        'kopiert die Formeln in die passenden Variablen und Merkt sich, wo man gerade ist
                        Case "[", "]"
                            If InAnfSyntax Then
                                tempText &= ch 'Bei anfangszeichen in Formel -> Übergabe
                            ElseIf inTextFeld Then
                                tempstring &= ch
                            End If
                        ' Outside braces, each "=" toggles the lookup mode. The closing "=" passes
                        ' everything collected in tempstring to Export_MakeStringDB and appends
                        ' the result to q.
                        Case "="
                            If InAnfSyntax Then
                                tempText &= ch 'Bei anfangszeichen in Formel -> Übergabe
                            Else
                                InAnfSyntax = False
                                inTextFeld = Not inTextFeld
                                If inTextFeld = False Then
                                    tempText = Export_MakeStringDB(Daten, Index, tempstring, Nothing)
                                    q &= tempText
                                End If
                            End If
                        Case "*", "&"
                            If InAnfSyntax Then
                                tempText &= ch 'Bei anfangszeichen in Formel -> Übergabe
                            Else
                                ' Only "*" or "&" as the very first character after "%" sets
                                ' Multi. Multi is passed ByVal, so the caller never sees this
                                ' value.
                                Multi = (i = 2)
                            End If
                        ' Ends a {...} block. The literal text is appended to q even when no "{"
                        ' opened a block.
                        Case "}"
                            InAnfSyntax = False
                            inTextFeld = False
                            TextZeiger = ""
                            q &= tempText
                        Case "%", "\"
                            If InAnfSyntax Then
                                tempText &= ch
                                Continue For
                            End If
                            ' A pending name starting with "#" is fetched as a text block, using
                            ' at most 40 characters after the "#". Any other name is read as a
                            ' column of row Index.
                            If TextZeiger <> "" Then
                                If Left(TextZeiger, 1) = "#" Then
                                    tempText = Textbaustein_Get(Mid(TextZeiger, 2, 40))
                                Else
                                    tempText = CString(Daten.Rows(Index).Item(TextZeiger))
                                End If
                                'Inhalt des Feldes zu tempText
                                q &= tempText 'inhalt des Feldes an die Bestimmung anhängen
                            End If
                            t &= q
                            'Zusätzlich bei "\" Zeilenumbruch
                            If ch = "\" Then
                                t &= vbCrLf
                            End If
                            TextZeiger = ""
                            q = ""
                        Case "+", "{"
                            ' Inside braces "+" is literal text, but "{" is not exempt: it
                            ' resolves any pending name and restarts the literal text.
                            If InAnfSyntax And ch = "+" Then
                                tempText &= ch
                                Continue For
                            End If
                            If TextZeiger <> "" Then
                                If Left(TextZeiger, 1) = "#" Then
                                    tempText = Textbaustein_Get(Mid(TextZeiger, 2, 40))
                                Else
                                    tempText = CString(Daten.Rows(Index).Item(TextZeiger))
                                End If
                                q &= tempText 'inhalt des Feldes an die Bestimmung anhängen
                            End If
                            TextZeiger = ""
                            ' Opening a brace block clears tempText, so literal text from an
                            ' unclosed earlier block is discarded.
                            If ch = "{" Then InAnfSyntax = True : inTextFeld = False : tempText = ""
                        Case Else
                            If InAnfSyntax Then
                                tempText &= ch
                            Else
                                If inTextFeld Then tempstring &= ch Else TextZeiger &= ch
                            End If
                    End Select
                Next
                ' Only segments closed by a "%" or "\" reach t. A field name or text after the
                ' last one is still in TextZeiger or q when the loop ends and is not returned.
                Return t
            Case Else
                Return CString(Daten.Rows(Index).Item(FieldName_Normal(s, False)))
        End Select

HError:
        ' TextZeiger is Nothing outside the "%" path. VB concatenation treats it as an empty
        ' string.
        Return Err.Description & "(" & TextZeiger & " in Zeile " & s & ")"
    End Function


#End Region


End Module
