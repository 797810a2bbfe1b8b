' Wraps one configured data resource and its rows. A normal constructor calls ReadConfig first,
' which opens DB_Open(1, …) and runs Read_Ressources, Read_RessourcesSearchfields and
' Read_RessourcesFields in that order. ReadRess then opens the database and table that this
' configuration names and fills dt, keeping the SQL text and connection so that Ressource_Update
' can write dt back. The codes SPUR and ALL_ENTRIES skip that data read; their constructors fill
' dt from the SPUR table or from stored form field values instead. One more constructor wraps a
' DataTable that already exists, with no configuration read.
#Region "COMRessource"
Public Class COMRessource

    ''' <summary>
    ''' Configuration connection shared by ReadConfig and the three Read_* methods; it is separate
    ''' from the public connection field that ReadRess fills.
    ''' </summary>
    Dim Conn As Type_Conn = Nothing

    'CC-Attribute (werden in F1010 gefüllt - bzw aus der Datenbank gelsen)
    Private _code As String
    Private _gruppe As String
    Private _distinct As String
    Private _databaseHandle As Integer
    Private _table As String
    Private _description As String

    'Datenbankfelder
    Private ID, IDSuche As String
    Public ord() As Type_FldVal = Nothing

    'Eigenschaften, die sich die Ressource selbst merkt
    Private _ressourcefields() As Type_RessourceFelder
    Private _searchfields() As Type_RessourceSuchfelder
    ''' <summary>
    ''' Starts as True and is overwritten from the configuration row when exactly one row is found;
    ''' ReadRess passes it on to DB_Open.
    ''' </summary>
    Public LocalHost As Boolean = True
    Public dt_ressourcefields As DataTable
    Public dt_searchfields As DataTable
    Public dt_select As DataTable
    Public dt As DataTable

    'Datenbankaufbereitungsfelder
    Public FirmenNr As String
    Public User As String

    'Transaktionsmechanismus
    'Speichert ein Datenset, bei dem SQL-Felder, die einen '-Wert haben, explizit ein ""-Wert erhalten
    Public SQLString As String
    ''' <summary>
    ''' Set by either ReadRess overload after a successful read and used, together with SQLString
    ''' and dt, by Ressource_Update.
    ''' </summary>
    Public connection As Type_Conn

    ''' <summary>
    ''' Stays False unless Read_Ressources finds a configuration row and evaluates its release
    ''' condition.
    ''' </summary>
    Public Freigeschaltet As Boolean = False

#Region "CC-Properites (only get)"
    Public ReadOnly Property DatenbankHandle() As Integer
        Get
            Return _databaseHandle
        End Get
    End Property
    Public ReadOnly Property Tabelle() As String
        Get
            Return _table
        End Get
    End Property
    Public ReadOnly Property Beschreibung() As String
        Get
            Return _description
        End Get
    End Property
    ''' <summary>
    ''' Returns the internal array itself, so GetRessourceFieldList and callers that write
    ''' FeldInhalt change the resource's own entries.
    ''' </summary>
    Public ReadOnly Property ResFelder() As Type_RessourceFelder()
        Get
            Return _ressourcefields
        End Get
    End Property
    Public ReadOnly Property ResSuchfelder() As Type_RessourceSuchfelder()
        Get
            Return _searchfields
        End Get
    End Property

#End Region


#Region "CC-Properites (get/set)"

    Public Property Distinct() As String
        Get
            Return _distinct
        End Get
        Set(ByVal Value As String)
            _distinct = Value
        End Set
    End Property

    Public Property Gruppe() As String
        Get
            Return _gruppe
        End Get
        Set(ByVal Value As String)
            _gruppe = Value
        End Set
    End Property

    ''' <summary>
    ''' Gibt den Code des Ressourcenkonfigurationsobjekts zurück
    ''' </summary>
    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property
#End Region
#Region "Private Fancy Functions"

    ''' <summary>
    ''' Builds the filter for a configuration lookup: the code, a company list that always holds
    ''' "00000" plus FirmenNr when set, and a user list that always holds "00" plus User when set.
    ''' For example, FirmenNr "123" gives {"00000","123"}.
    ''' </summary>
    Private Sub MakeRessFilter(ByRef fl() As Type_FldVal)
        Dim fva_ress() As String = {"00000"}
        Dim fva_user() As String = {"00"}

        If FirmenNr IsNot Nothing Then
            ReDim Preserve fva_ress(1)
            fva_ress(1) = FirmenNr
        End If
        If User IsNot Nothing Then
            ReDim Preserve fva_user(1)
            fva_user(1) = User
        End If

        TypeFldVal_Set(fl, W(2019), Code)
        TypeFldVal_Set(fl, W(2058), fva_ress)
        TypeFldVal_Set(fl, "User", fva_user)
    End Sub

    ''' <summary>
    ''' Doubles single quotes so that a value can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil; Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return Value
        Return Value.Replace("'", "''")
    End Function

#End Region

    'Liest alle Felder des Ressourcencodes ein
    Private Sub Read_Ressources(ByVal TryOnline As Boolean)

        Dim f(0) As Type_FldVal
        ' This local declaration hides the public field dt_select, so the lookup result stays
        ' local and the field is not filled here.
        Dim dt_select As DataTable

        dt_select = New DataTable
        f(0).Name = W(2019)
        f(0).Value = Code
        f(0).Typ = W(7000) 'text
        ' Looks up the configuration row whose code column equals Code; only a result of exactly
        ' one row counts as a configured resource.
        dt_select = Table_Select(Conn, TBL.RESSOURCE, False, Nothing, f, Nothing, Nothing)

        'Aus irgendwelchen Gründen kann es sein, dass bei Aufrufen von 
        'Dokumenten über die Ressource diese in der Formularcodetabelle
        'nicht existieren => Workaround mit einem "leeren" Ressourcenobjekt
        If dt_select.Rows.Count = 1 Then

            'Alle Attribute bekommen per Default-Wert "-1" zugeteilt
            Call InitializeMe()

            _databaseHandle = CInt(CString(dt_select.Rows(0).Item(W(2034))))
            _table = CString(dt_select.Rows(0).Item(W(2021)))
            _description = CString(dt_select.Rows(0).Item("BeschreibungTabelle"))
            Gruppe = CString(dt_select.Rows(0).Item("Gruppe"))
            Distinct = CString(dt_select.Rows(0).Item("Distinct"))
            ID = CString(dt_select.Rows(0).Item(W(2019)))
            IDSuche = CString(dt_select.Rows(0).Item("IDSuchFelder"))
            LocalHost = CBoolean(dt_select.Rows(0).Item(W(2105)))

            Dim freischaltung As String
            ' A leading "-" reverses the test: "-X" releases the resource only when module X is
            ' not released, "X" releases it only when X is released, and an empty value releases
            ' it.
            freischaltung = CString(dt_select.Rows(0).Item("Freischaltung durch")).Trim
            If freischaltung.StartsWith("-") Then
                Freigeschaltet = (freischaltung = "") Or (Not Modul_Freigeschaltet(freischaltung.Substring(1)))
            Else
                Freigeschaltet = (freischaltung = "") Or (Modul_Freigeschaltet(freischaltung))
            End If
        Else
            ' Fallback with no configuration: field mappings are then searched under the code
            ' itself, and the empty IDSuche makes Read_RessourcesSearchfields skip its query.
            ID = Code
            IDSuche = ""
            Gruppe = ""
        End If

    End Sub

    ''' <summary>
    ''' Initialize-Methode für die Ressource
    ''' </summary>
    Private Sub InitializeMe()
        _databaseHandle = 0
        _table = String.Empty
        _description = String.Empty
        ID = CStr(-1)
    End Sub

    ''' <summary>
    ''' Wenn der im Datensatz die Werte geändert werden, so überträgt diese 
    ''' Methode nochmals den Wert - Vorteil: keine Variablenweitergabe
    ''' </summary>
    ''' <remarks>
    ''' D.h.: setzt bei vorhandenem vollständigen Dataset (connection,sqlstring,dataset)
    ''' bei . einem Update den aktuellen Wert (z.B.: nach Formulardaten in die Ressource)
    ''' </remarks>
    Public Sub Ressource_Update()
        ' Needs the connection, SQLString and dt that ReadRess left behind; if no read has
        ' succeeded, both connection and SQLString are still Nothing.
        Table_Insert(connection, SQLString, dt)
    End Sub

    ''' <summary>
    ''' Compares case-insensitively through ToUpper and returns the description of the first match
    ''' in FBeschr, or an empty string when nothing matches. SuchFelder must not be Nothing, because
    ''' its Length is read.
    ''' </summary>
    Public Function IstSuchFeld(ByVal FName As String, ByVal SuchFelder() As Type_RessourceSuchfelder, ByRef FBeschr As String) As Boolean
        Dim i As Integer
        Dim j As Integer

        FBeschr = String.Empty

        j = SuchFelder.Length - 1
        For i = 0 To j
            If FName.ToUpper = SuchFelder(i).Suchfeld.ToUpper Then
                FBeschr = SuchFelder(i).Beschreibung
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub Read_RessourcesSearchfields()
        Dim f(0) As Type_FldVal
        Dim ord() As Type_FldVal = Nothing
        Dim i As Integer

        ' With no search-field ID, dt_searchfields is cleared and _searchfields keeps whatever it
        ' held before, which is Nothing on a fresh object.
        If IDSuche = "" Then
            dt_searchfields = Nothing
            Exit Sub
        End If
        f(0).Name = W(2006)
        f(0).Value = IDSuche
        f(0).Typ = W(7000) 'text
        TypeFldVal_Set(ord, W(2023)) 'ID
        ' Rows are ordered by the number column, so the array index follows the configured
        ' numbering.
        dt_searchfields = Table_Select(Conn, TBL.RESSOURCESUCHFELDER, False, Nothing, f, ord, Nothing)

        ' Zero rows give ReDim to -1, which is an empty array rather than Nothing.
        ReDim _searchfields(dt_searchfields.Rows.Count - 1)

        For i = 0 To dt_searchfields.Rows.Count - 1
            Call Me.InitializeSearchfields(_searchfields(i))
            With _searchfields(i)
                .Nummer = CInt(dt_searchfields.Rows(i).Item(W(2023)))
                .Suchfeld = CString(dt_searchfields.Rows(i).Item(W(2024)))
                .Defaultfeld = CString(dt_searchfields.Rows(i).Item(W(2025)))
                .Beschreibung = CString(dt_searchfields.Rows(i).Item(W(2016)))
                .Sortierung = CString(dt_searchfields.Rows(i).Item("Sortierung"))
                .Suchmethode = CInteger(dt_searchfields.Rows(i).Item("Suchmethode"))
                .FeldLaenge = CInteger(dt_searchfields.Rows(i).Item("Feldlaenge"))
                .Verweis = CString(dt_searchfields.Rows(i).Item("Verweis"))
                .FeldnameWert = CString(dt_searchfields.Rows(i).Item("FeldnameWert"))
            End With
        Next

    End Sub

    Private Sub InitializeSearchfields(ByRef s As Type_RessourceSuchfelder)
        s.Beschreibung = String.Empty
        s.Defaultfeld = String.Empty
        s.Suchfeld = String.Empty
        s.Nummer = -1
    End Sub

    Private Sub Read_RessourcesFields()
        Dim f(0) As Type_FldVal
        Dim i As Integer

        f(0).Name = W(2006)
        ' ID holds the configured key, or the code itself when Read_Ressources found no row.
        f(0).Value = ID
        f(0).Typ = W(7000) 'text
        dt_ressourcefields = Table_Select(Conn, TBL.RESSOURCEFELDER, False, Nothing, f, Nothing, Nothing)

        ReDim _ressourcefields(dt_ressourcefields.Rows.Count - 1)
        For i = 0 To dt_ressourcefields.Rows.Count - 1
            Call Me.InitializeRessourcefields(_ressourcefields(i))
            With _ressourcefields(i)
                .FeldnameFormular = CString(dt_ressourcefields.Rows(i).Item(W(2026)))
                .FeldnameTabelle = CString(dt_ressourcefields.Rows(i).Item(W(2027)))
            End With
        Next

    End Sub

    Public Function GetRessourceFieldList(ByRef Found As Boolean) As Type_RessourceFelder()
        Dim ResFieldCount As Integer = 0

        Found = False
        If Code = "ALL_ENTRIES" Then
            Return Nothing 'Nichts füllen
        End If
        ' When dt has rows but dt_select is empty, FeldInhalt is left as it was and Found stays
        ' False. Only non-empty values from the first row of dt_select are counted.
        For i As Integer = 0 To ResFelder.Length - 1
            With ResFelder(i)
                If dt.Rows.Count = 0 Then
                    .FeldInhalt = ""
                ElseIf Not DataTable_IsEmpty(dt_select) Then
                    Found = True
                    .FeldInhalt = CString(dt_select.Rows(0)(.FeldnameTabelle)).TrimEnd
                    If .FeldInhalt <> "" Then ResFieldCount += 1
                End If
            End With
        Next
        ' A list where every value is empty is reported as Nothing, for example two fields read as
        ' "" and "  ", the second becoming "" after TrimEnd.
        If ResFieldCount = 0 Then Return Nothing
        Return ResFelder
    End Function

    Public Shared Function Ressource_GetSpurEntries(ByVal Code As String) As DataTable
        Dim Conn51 As Type_Conn = Nothing
        Dim DenyEmpty() As Type_FldVal = Nothing
        Dim DataTable_1 As DataTable = Nothing
        Dim s As String
        Dim ord() As Type_FldVal
        Dim wh() As Type_FldVal = Nothing

        TypeFldVal_Set(wh, W(2019), Code)
        ' "Eintrag" is passed in the deny-empty list of Table_Select, next to the code filter in
        ' wh.
        TypeFldVal_Set(DenyEmpty, "Eintrag")

        ' The SPUR table is queried only if it exists in database handle 0; otherwise DataTable_1
        ' stays Nothing and the function returns Nothing.
        Using DB_Open(0, True, Conn51)
            If Table_Exists(Conn51, "SPUR") Then
                s = "SPUR"
                DataTable_1 = Table_Select(Conn51, s, False, DenyEmpty, wh, Nothing, Nothing)
            End If

        End Using
        If DataTable_IsEmpty(DataTable_1) Then Return Nothing

        ord = Nothing
        TypeFldVal_Set(ord, "Eintrag")
        ' Sorts the found entries by the Eintrag column through DataTable_Select.
        Return DataTable_Select(DataTable_1, Nothing, Nothing, ord, True)
    End Function

    Public Shared Function Ressource_GetFavoritesFld(ByVal TblName As String,
           ByVal MaskenTyp As FORMULARTYP, ByVal FieldName As String,
           ByVal Firmennummer As String, ByVal Mandantennummer As String, ByVal KonfigurationsUebernahme As String) As DataTable
        If TblName = "" Then Return Nothing

        Dim Conn52 As Type_Conn = Nothing
        Dim dt As DataTable
        Dim i_complexfilter As Boolean
        Dim ord() As Type_FldVal
        Dim sel As String = ""
        Dim Filter As String = ""
        Dim form1, form2 As String
        Dim Tables() As String

        ' A "#" marks a field that repeats; only the part before the first "#" is used, and stored
        ' names are matched by prefix. For example, "Pos#3" matches "Pos#1", "Pos#2" and so on.
        i_complexfilter = FieldName.Contains("#")

        Conn52 = Nothing
        If DB_Open(0, Conn52) <> ERR_SUCCESS Then Return Nothing

        Select Case MaskenTyp
            Case FORMULARTYP.FORMULAR, FORMULARTYP.ENDLOSFORMULAR
                If KonfigurationsUebernahme = "" Then
                    If i_complexfilter = True Then
                        FieldName = ExtractItem(0, FieldName, "#", True)
                        Filter = "(" &
                                 "Maskenname = '" & SqlText(TblName) & "') AND (" &
                                 "Feldname LIKE '" & SqlText(FieldName) & "#%')"
                    Else
                        Filter = "(" &
                                 "Maskenname = '" & SqlText(TblName) & "') AND (" &
                                 "Feldname = '" & SqlText(FieldName) & "')"
                    End If
                Else
                    ' A takeover value such as "A_B" splits into form1 "A" and form2 "B".
                    form1 = ExtractItem(0, KonfigurationsUebernahme, "_", True)
                    form2 = ExtractItem(1, KonfigurationsUebernahme, "_", True)

                    If i_complexfilter = True Then
                        FieldName = ExtractItem(0, FieldName, "#", True)
                    End If

                    ' AND binds tighter than OR in SQL, so this reads as (form1 with the exact
                    ' field) OR (form2 with any field name#…). The whole expression is later
                    ' wrapped in parentheses so that the company and client conditions apply to
                    ' both branches.
                    Filter = "(" &
                       "Maskenname = '" & SqlText(form1) & "') AND (" &
                       "Feldname = '" & SqlText(FieldName) & "') OR (" &
                       "Maskenname = '" & SqlText(form2) & "') AND (" &
                       "FeldName LIKE '" & SqlText(FieldName) & "#%')"
                End If

                sel = "SELECT Feldinhalt FROM Document " &
                 "INNER JOIN DocumentDetails ON Document.ID = DocumentDetails.ParentID " &
                 "WHERE (" & Filter & ")"

                If Firmennummer IsNot Nothing Then
                    sel += " AND Firmennummer = '" & SqlText(Firmennummer) & "'"
                End If
                If Mandantennummer IsNot Nothing Then
                    sel += " AND Mandantennummer = '" & SqlText(Mandantennummer) & "'"
                End If

                FieldName = "Feldinhalt"

            Case FORMULARTYP.TABELLE   'only Tablename with Fields!
                ' "A;B" becomes A INNER JOIN B on A.ID = B.ParentID; a single name is used
                ' unchanged, and three or more names close the connection and return Nothing.
                Tables = TblName.Split(";"c)
                Select Case Tables.Length

                    Case 1
                        'nichts

                    Case 2
                        TblName = Tables(0) & " INNER JOIN " & Tables(1) & _
                                  " ON " & Tables(0) & ".ID = " & Tables(1) & ".ParentID"
                    Case Else
                        DB_Close(Conn52)
                        Return Nothing

                End Select
                If Firmennummer IsNot Nothing Then
                    Filter += "(Firmennummer = '" & SqlText(Firmennummer) & "')"
                End If
                If Mandantennummer IsNot Nothing Then
                    If Filter <> "" Then Filter += " AND "
                    Filter += "(Mandantennummer = '" & SqlText(Mandantennummer) & "')"
                End If
                If Filter <> "" Then Filter = " WHERE " & Filter

                ' The field name is wrapped in brackets with "]" doubled, and GROUP BY makes each
                ' value appear only once under the alias Feldinhalt.
                sel = "SELECT [" & FieldName.Replace("]", "]]") & "] as Feldinhalt " &
                           "FROM " & TblName &
                                 Filter & " GROUP BY [" & FieldName.Replace("]", "]]") & "]"
                FieldName = "Feldinhalt"

        End Select
        dt = Table_Select(Conn52, sel)
        DB_Close(Conn52)

        If dt Is Nothing Then Return Nothing

        ' An extra row with an empty value is added before sorting, so the result always offers an
        ' empty choice.
        dt.Rows.Add(New Object() {""})
        ord = Nothing
        TypeFldVal_Set(ord, FieldName)
        Return DataTable_Select(dt, Nothing, Nothing, ord, True)

    End Function

    Public Sub ReadRess(ByVal RessCode As String)
        Dim Conn As Type_Conn = New Type_Conn

        Try
            ' Reads every row of the configured table; an exception is caught silently and leaves
            ' dt, SQLString and connection as they were.
            Using C As System.Data.Common.DbConnection = DB_Open(DatenbankHandle, LocalHost, Conn)
                dt = Table_Select(Conn, Tabelle)
                SQLString = Conn.SQLString(0)
                connection = Conn
            End Using
        Catch ex As Exception
        End Try

    End Sub

    Public Sub ReadRess(ByVal RessCode As String, ByVal wh() As Type_FldVal, ByVal ord() As Type_FldVal)

        '"SPUR" ausfiltern und extra Funktion "Ressource_GetSpurEntries()"

        'ALL_ENTRIES Wird als Sonderwert verwendet und mit "Ressource_GetFavoritesFld" in FormularCC.vb aufgefüllt

        If ((RessCode = "ALL_ENTRIES") Or (RessCode = "SPUR")) Then Exit Sub

        Dim Conn As New Type_Conn
        Dim hgh_ord, ord_no As Integer
        Dim i As Integer
        Dim z As String

        '### Daten einlesen
        Try
            Using C As System.Data.Common.DbConnection = DB_Open(DatenbankHandle, LocalHost, Conn)

                'Sort-Order in ord übertragen (erst ermitteln, dann generieren)
                'für das rs.Open muss später ein Array übergeben werden
                hgh_ord = -1
                ' Each search field with a numeric Sortierung is placed at that index in ord, and
                ' ord grows to the highest index seen. With Sortierung "1" and "3", for example,
                ' ord gets four slots and slots 0 and 2 keep whatever they held.
                For i = 0 To If(ResSuchfelder Is Nothing, -1, ResSuchfelder.Length - 1)
                    z = ResSuchfelder(i).Sortierung
                    If z <> String.Empty AndAlso IsNumeric(z) Then
                        ord_no = CInt(z)
                        If ord_no > hgh_ord Then
                            hgh_ord = ord_no
                            ReDim Preserve ord(ord_no)
                        End If
                        ord(ord_no).Name = ResSuchfelder(i).Suchfeld
                    End If
                Next

                ' Distinct comes from the configuration row and must be convertible by CBool; if
                ' it is not, the exception is caught and dt stays unchanged.
                dt = Table_Select(Conn, Tabelle, CBool(Distinct), Nothing, wh, ord, Nothing)
                SQLString = Conn.SQLString(0)
                connection = Conn
            End Using
        Catch ex As Exception
        End Try

    End Sub

#Region "Global part of ressource/package initialization"

    ''' <summary>
    ''' Öffnet alle geeigneten Datenbanken und prüft, ob der übergebene 
    ''' Ressourcencode ein Kürzel für ein Ressourcenobjekt ist und trägt 
    ''' Feld- und Primärdatenbanknamen ein
    ''' </summary>
    ''' <param name="RessCode"></param>
    ''' <param name="TryOnline"></param>
    Public Sub ReadConfig(ByVal RessCode As String, ByVal TryOnline As Boolean)
        '-- Codetabelle lesen und Felder aufbereiten
        Try
            ' The three reads below must run in this order, because Read_Ressources sets ID and
            ' IDSuche, which the other two use as filters.
            If DB_Open(1, Conn) = ERR_SUCCESS Then

                Code = RessCode
                Call Read_Ressources(TryOnline)
                Call Read_RessourcesSearchfields()
                Call Read_RessourcesFields()

            End If
        Catch ex As Exception

        Finally
            ' Closes the configuration connection in every case, whether the open failed or one of
            ' the reads threw.
            DB_Close(Conn)
        End Try
    End Sub

#End Region

    Private Sub InitializeRessourcefields(ByRef s As Type_RessourceFelder)
        s.FeldnameFormular = String.Empty
        s.FeldnameTabelle = String.Empty
    End Sub

    Public Sub New(ByVal FieldName As String, ByVal RessCode51 As String)
        ' Runs the full "SPUR" configuration; its data read is skipped, so dt is filled only on
        ' the next line.
        MyClass.New("SPUR", Nothing, Nothing, False)
        dt = Ressource_GetSpurEntries(RessCode51)
        ' Needs the SPUR configuration to provide at least one field row, because row 0 of
        ' dt_ressourcefields is written directly.
        dt_ressourcefields.Rows(0).Item("FeldnameFormular") = FieldName
        ' Replaces the configured mappings with a single entry that carries only the form field
        ' name.
        ReDim _ressourcefields(0)
        _ressourcefields(0).FeldnameFormular = FieldName
    End Sub

    Public Sub New(ByVal Maskenname As String, ByVal MaskenTyp As FORMULARTYP,
           ByVal FieldName As String, ByVal Firmennummer As String, ByVal Mandantennummer As String, ByVal KonfigUebernahme As String)
        ' Same pattern as the SPUR constructor: the "ALL_ENTRIES" configuration is read, and dt
        ' then comes from the stored form field values.
        MyClass.New("ALL_ENTRIES", Nothing, Nothing, False)
        dt = Ressource_GetFavoritesFld(Maskenname, MaskenTyp, FieldName, Firmennummer, Mandantennummer, KonfigUebernahme)
        dt_ressourcefields.Rows(0).Item("FeldnameFormular") = FieldName
        ReDim _ressourcefields(0)
        _ressourcefields(0).FeldnameFormular = FieldName
    End Sub

    Public Sub New(ByVal RessCode As String)
        ' Reads the configuration and then every row of the configured table, without a filter or
        ' sort order.
        ReadConfig(RessCode, False)
        ReadRess(RessCode)
    End Sub

    Public Sub New(ByVal RessCode As String, ByVal wh() As Type_FldVal, ByVal ord() As Type_FldVal, ByVal TryOnline As Boolean)
        ReadConfig(RessCode, TryOnline)
        ReadRess(RessCode, wh, ord)
    End Sub

    ''' <summary>As New(RessCode, wh, ord, TryOnline): read where the configuration says (the callers pass ServerHandle -1 for that).</summary>
    Public Sub New(ByVal RessCode As String, ByVal wh() As Type_FldVal, ByVal ord() As Type_FldVal, ByVal TryOnline As Boolean, ByVal ServerHandle As Integer)
        ' ServerHandle is not used; the call is the same as the four-argument constructor.
        MyClass.New(RessCode, wh, ord, TryOnline)
    End Sub

    ''' <summary>
    ''' A resource over the given rows dt, without configuration: titled Beschreibung, its search fields
    ''' are dt's columns with the widths Breiten, and the row taken over fills FeldnameFormular from
    ''' column FeldnameTabelle.
    ''' </summary>
    Public Sub New(ByVal Beschreibung As String, ByVal dt As DataTable, ByVal Breiten() As Integer, ByVal FeldnameFormular As String, ByVal FeldnameTabelle As String)
        _description = Beschreibung
        Me.dt = dt
        _ressourcefields = {New Type_RessourceFelder With {.FeldnameFormular = FeldnameFormular, .FeldnameTabelle = FeldnameTabelle}}
        ' Search fields are numbered by column position; widths missing from Breiten become 0. For
        ' example, three columns with Breiten {100,50} give widths 100, 50 and 0.
        _searchfields = dt.Columns.Cast(Of DataColumn).Select(Function(c, i) New Type_RessourceSuchfelder With {
            .Nummer = i, .Suchfeld = c.ColumnName, .Beschreibung = c.ColumnName,
            .FeldLaenge = If(Breiten IsNot Nothing AndAlso i < Breiten.Length, Breiten(i), 0)}).ToArray
    End Sub

End Class
''' <summary>
''' Friend limits this exception type to its own assembly; its constructor passes nothing to the
''' base Exception, so the default message is used.
''' </summary>
Friend Class RessourceException : Inherits System.Exception

    Public Sub New(ByVal ErrNo As Integer)
        Select Case ErrNo
            Case 0
        End Select
    End Sub

End Class

#End Region
