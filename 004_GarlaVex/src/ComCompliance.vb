''' <summary>
''' Screens names and addresses against sanction lists kept in database tables and records the
''' outcome. Lists come in through two steps. Compliance_DownLoadListFiles stores the list files in
''' a fixed folder. Compliance_Import then clears a list's tables, loads the XML or delimited text,
''' and has Compliance_ImportToIndexList rebuild the name and address index rows, with ASCII and
''' normalised spellings taken from the special-character table. A check runs through
''' Compliance_SingleCheck: the name is split into search words, Compliance_GetCheckNamen selects
''' candidates, String_Distances scores them, the closest under a threshold are grouped per list and
''' entity, and Compliance_SetResult adds list versions and scored addresses.
''' Compliance_CheckEntityList repeats this for table rows and saves a session with
''' Compliance_SaveSession and Compliance_SaveHits, whose rows Compliance_GenerateProtokollMulti
''' reads back to lay out report pages through Compliance_GenerateProtokoll.
''' </summary>
Public Module ComCompliance

    ''***Logische Konstanten
    Public Const COMPLIANCE_STATUS_OK = 0
    ''' <summary>
    ''' Status of a saved session or hit. Compliance_SaveSession stores ERR when the run had at
    ''' least one hit and OK (0) otherwise. The two CHECKED values are reached only through the
    ''' status-text mappings further down, where ERR reads as unchecked.
    ''' </summary>
    Public Const COMPLIANCE_STATUS_ERR = 1
    Public Const COMPLIANCE_STATUS_CHECKED_OK = 2
    Public Const COMPLIANCE_STATUS_CHECKED_NOTOK = 3

    ''' <summary>
    ''' Kind of check. Compliance_GenerateProtokoll prints any value above SINGLE as a list check,
    ''' and Compliance_CheckEntityList saves its runs as MULTI.
    ''' </summary>
    Public Const COMPLIANCE_CHECK_SINGLE = 0
    Public Const COMPLIANCE_CHECK_MULTI = 1

    ''' <summary>
    ''' List flags are distinct powers of two, so a selection is their Or.
    ''' Compliance_GetListsChecked tests each bit: 1 Or 4 = 5 selects the CFSP and SDN lists, and
    ''' all four together give 15.
    ''' </summary>
    Public Const COMPLIANCE_LIST_CSFP = 1
    Public Const COMPLIANCE_LIST_DPL = 2
    Public Const COMPLIANCE_LIST_SDN = 4
    Public Const COMPLIANCE_LIST_CLT = 8

    ''' <summary>
    ''' Subject flags are combined the same way and decoded by Compliance_GetBereichChecked: 1
    ''' persons, 2 groups, 3 both.
    ''' </summary>
    Public Const COMPLIANCE_CHECK_PERSON = 1
    Public Const COMPLIANCE_CHECK_GROUP = 2

    ''' <summary>
    ''' Results of Compliance_SingleCheck. OK means no candidate fell under the threshold and NOTOK
    ''' means at least one did. The two guy codes are returned when the input's hash is in the good
    ''' or bad table, which is tested before any search.
    ''' </summary>
    Public Const COMPLIANCE_CHECKERG_OK = 0
    Public Const COMPLIANCE_CHECKERG_NOTOK = 1
    Public Const COMPLIANCE_CHECKERG_ISGOODGUY = 2
    Public Const COMPLIANCE_CHECKERG_ISBADGUY = 3

    ''' <summary>
    ''' One matched name of a find. Norm is a similarity percentage, 100 - 100 * distance, so a
    ''' distance of 0.1 is stored as 90.
    ''' </summary>
    Public Structure Type_ComplianceNameMatch
        Dim Norm As Double
        Dim Name As String
    End Structure

    ''' <summary>
    ''' Outcome of checking one input: the checked fields as they were given, plus the finds grouped
    ''' by list and entity.
    ''' </summary>
    Public Structure Type_ComplianceSingleCheckErg
        Dim ErwartungsWert0 As Double
        ''' <summary>
        ''' Number of candidate rows scored, not the number of hits.
        ''' </summary>
        Dim Anzahl As Integer
        Dim Name As String
        Dim Art As String
        Dim Strasse As String
        Dim ZipCode As String
        Dim Ort As String
        Dim RefNr As String
        Dim LandName As String
        Dim LandISO As String
        ''' <summary>
        ''' One entry per distinct pair of List_Code and Entity_Id, ordered by each find's best name
        ''' distance. It is reset to Nothing at the start of scoring and stays Nothing when no
        ''' candidate falls under the threshold.
        ''' </summary>
        Dim BestFinds() As Type_ComplianceMatches
    End Structure

    ''' <summary>
    ''' Returns "Liste: ..." and "Stand: dd.MM.yyyy", built from the list's first version row, on two lines
    ''' or joined by Trenner. Returns "" when the list has no version row.
    ''' </summary>
    Public Function Compliance_GetListName(conn As Type_Conn, ByVal List_Code As String, Optional ByVal Trenner As String = vbNewLine) As String
        Dim Param() As Type_FldVal = Nothing
        TypeFldVal_Set(Param, "List_Code", List_Code)

        Dim dt As DataTable = Table_Select(conn, "Compliance_Versionen", False, Nothing, Param, Nothing, Nothing)
        If DataTable_IsEmpty(dt) Then Return ""

        ' Only the first returned row is used, so when a list has several version rows, the row
        ' order of the selection decides which name and date are shown.
        Dim ListenName As String = "Liste: " & CString(dt.Rows(0)(W(2007)))
        Dim VersionsDatum As String = "Stand: " & CDate(dt.Rows(0)("OffizielleVersionVom")).ToString("dd.MM.yyyy")

        Return ListenName & Trenner & VersionsDatum
    End Function

    ''' <summary>
    ''' Builds the display name of an entity from its first ComplianceName row. WHOLENAME is used
    ''' when it has text; otherwise the last name, then ", " and the first name, then a space and
    ''' the middle name, each only when present. Last, First and Mid give "Last, First Mid", and
    ''' Last with only Mid gives "Last Mid". Returns an empty string when no row matches.
    ''' </summary>
    Public Function Compliance_GetEntityNameEU_CFSP(conn As Type_Conn, ByVal Entity_ID As String) As String
        ' Single quotes inside the id are doubled so they stay part of the string literal. The
        ' query filters by Entity_ID alone.
        Dim sql As String = "SELECT * FROM ComplianceName WHERE Entity_ID = '" & Replace(Entity_ID, "'", "''") & "'"
        Dim dt As DataTable = Table_Select(conn, sql)
        If DataTable_IsEmpty(dt) Then Return ""

        Dim WholeName As String = CString(dt.Rows(0)("WHOLENAME")).Trim
        If WholeName <> "" Then Return WholeName

        Dim Name As String = CString(dt.Rows(0)("LASTNAME")).Trim
        Dim Vorname As String = CString(dt.Rows(0)("FIRSTNAME")).Trim
        Dim Mittelname As String = CString(dt.Rows(0)("MIDDLENAME")).Trim

        If Vorname <> "" Then Name = Name & ", " & Vorname
        If Mittelname <> "" Then Name = Name & " " & Mittelname

        Return Name
    End Function
    ''' <summary>
    ''' Builds a display name from one row of the consolidated text list. NAME 6 comes first, a
    ''' comma follows when NAME 1 has text, then each non-empty NAME 1 to NAME 5 is added after a
    ''' space. NAME 6 "Six", NAME 1 "One" and NAME 3 "Three" give "Six, One Three"; with NAME 1
    ''' empty there is no comma.
    ''' </summary>
    Public Function Compliance_GetEntityNameGB_CLT(conn As Type_Conn, ByVal Entity_ID As String) As String
        ' Val reads the leading number of the id, so text without one turns into 0. The value goes
        ' into the SQL as a plain number, not a quoted literal.
        Dim sql As String = "SELECT * FROM Compliance_Sanctionsconlist WHERE [Group ID] = " & CLng(Val(Entity_ID)).ToString
        Dim dt As DataTable = Table_Select(conn, sql)
        If DataTable_IsEmpty(dt) Then Return ""

        Dim Bezeichnung As String = CString(dt.Rows(0)("NAME 6")).Trim
        For i As Integer = 1 To 5
            Dim val As String = CString(dt.Rows(0)("NAME " & i.ToString)).Trim
            If val <> "" And i = 1 Then Bezeichnung &= ","
            If val <> "" Then Bezeichnung &= " " & val
        Next

        Return Bezeichnung
    End Function

    ''' <summary>
    ''' Sets AddressPartNorm to the distance between the words of one checked address part and the
    ''' matching part of a list address, using both its normalised and its original spelling in
    ''' upper case. The value 10 means one side was empty, and Compliance_GenerateProtokoll leaves
    ''' parts at 10 out of its average.
    ''' </summary>
    Private Sub Compliance_SetNormAddressPart(ByVal AddressPartSearch As String, ByVal AddressPartFindNorm As String, ByVal AddressPartFindOrig As String, ByRef AddressPartNorm As String, ByVal Algorithmus As Integer)

        Dim StringDist() As Type_StringDistances = Nothing
        If AddressPartFindNorm <> "" And AddressPartSearch <> "" Then

            ' The address part is split into words by the same rules as names, with no exclusion
            ' list.
            Dim Suchwoerter() As String = Compliance_GetSuchwoerter(AddressPartSearch, Nothing)
            AddressPartNorm = String_Distances(Suchwoerter, AddressPartFindNorm.ToUpper, AddressPartFindOrig.ToUpper, Algorithmus, StringDist)

        Else

            AddressPartNorm = 10.0

        End If

    End Sub

    ''' <summary>
    ''' Loads every index address of the find at Index, matched by its trimmed list code and entity
    ''' id, and copies its fields. It scores street, city, zip code, country name and ISO code
    ''' against the checked address in Ergebnis, then stores the updated find back.
    ''' </summary>
    Public Sub Compliance_SetAdress(conn As Type_Conn, ByRef Ergebnis As Type_ComplianceSingleCheckErg, ByVal Index As Integer, ByVal Algorithmus As Integer)
        ''***Adressdaten, mit Status [lp] aus der EU-CFSP-Liste (leider) nicht befüllt
        Dim Match As Type_ComplianceMatches = Ergebnis.BestFinds(Index)

        Dim Param() As Type_FldVal = Nothing
        TypeFldVal_Set(Param, "List_Code", Match.List_Code.Trim)
        TypeFldVal_Set(Param, "Entity_Id", Match.Entity_Id.Trim, W(7001))

        Dim dt As DataTable = Table_Select(conn, "Compliance_IndexAddress", False, Nothing, Param, Nothing, Nothing)
        If Not DataTable_IsEmpty(dt) Then

            ' The address array is replaced as a whole. When the index has no address for the
            ' find, Addresses stays as it was, which for finds built by Compliance_SingleCheck is
            ' Nothing.
            ReDim Match.Addresses(dt.Rows.Count - 1)
            For i As Integer = 0 To dt.Rows.Count - 1

                Match.Addresses(i).Street = CString(dt.Rows(i)("Street"))
                Match.Addresses(i).City = CString(dt.Rows(i)("City"))
                Match.Addresses(i).ZipCode = CString(dt.Rows(i)("ZipCode"))
                Match.Addresses(i).Country = CString(dt.Rows(i)("Country"))
                Match.Addresses(i).ISOCountry = CString(dt.Rows(i)("CountryIso2"))

                Match.Addresses(i).NormCity = CString(dt.Rows(i)("CityNorm"))
                Match.Addresses(i).NormStreet = CString(dt.Rows(i)("StreetNorm"))

                ' City and street are compared with the normalised text stored in the index as
                ' well as with the original text.
                Compliance_SetNormAddressPart(Ergebnis.Ort, Match.Addresses(i).NormCity, Match.Addresses(i).City, Match.Addresses(i).Norm_City, Algorithmus)
                Compliance_SetNormAddressPart(Ergebnis.Strasse, Match.Addresses(i).NormStreet, Match.Addresses(i).Street, Match.Addresses(i).Norm_Street, Algorithmus)

                ' Zip code, country name and ISO code have no normalised column in the index, so
                ' the raw value serves as both forms.
                Compliance_SetNormAddressPart(Ergebnis.ZipCode, Match.Addresses(i).ZipCode, Match.Addresses(i).ZipCode, Match.Addresses(i).Norm_ZipCode, Algorithmus)

                Compliance_SetNormAddressPart(Ergebnis.LandName, Match.Addresses(i).Country, Match.Addresses(i).Country, Match.Addresses(i).Norm_Country, Algorithmus)
                Compliance_SetNormAddressPart(Ergebnis.LandISO, Match.Addresses(i).ISOCountry, Match.Addresses(i).ISOCountry, Match.Addresses(i).Norm_ISOCountry, Algorithmus)

            Next
        End If

        Ergebnis.BestFinds(Index) = Match

    End Sub

    ''' <summary>
    ''' Completes every find of a result. Its List_Name becomes the two-part "Liste:/Stand:" text of
    ''' Compliance_GetListName, and its addresses are loaded and scored. BestFinds must be set;
    ''' Compliance_SingleCheck calls this only after at least one find was added.
    ''' </summary>
    Public Sub Compliance_SetResult(conn As Type_Conn, ByRef Ergebnis As Type_ComplianceSingleCheckErg, ByVal Algorithmus As Integer)
        For n As Integer = 0 To Ergebnis.BestFinds.Length - 1
            Ergebnis.BestFinds(n).List_Name = Compliance_GetListName(conn, Ergebnis.BestFinds(n).List_Code)
            Compliance_SetAdress(conn, Ergebnis, n, Algorithmus)
        Next

    End Sub

    ''' <summary>
    ''' Copies every row of dt into TblName field by field. Id columns are stored as Long, and
    ''' list_code and date_string are added to each row when Art and Datum are given.
    ''' </summary>
    Private Sub Compliance_tblSave(conn As Type_Conn, ByVal TblName As String, dt As DataTable, Datum As String, Art As String)

        Dim Param() As Type_FldVal = Nothing
        Dim colName As String
        For n As Integer = 0 To dt.Rows.Count - 1

            ' Param is cleared for each row so fields from the previous row are not carried into
            ' the next insert.
            Param = Nothing

            For spalte As Integer = 0 To dt.Columns.Count - 1
                colName = dt.Columns(spalte).ColumnName
                If colName.ToUpper <> "WHOLE_ID" Then  'WHOLE_ID  gibts in der Access-Datei, wird aber in der Sql-Tabelle nicht abgebildet
                    ' Column names are compared in upper case, so ID, Id and any name beginning
                    ' with ENTITY_ID are converted with CLong. All other columns go in as text.
                    If colName.ToUpper = "ID" Or colName.ToUpper.StartsWith("ENTITY_ID") Then
                        TypeFldVal_Set(Param, colName, CLong(dt.Rows(n)(colName)), W(7001))
                    Else
                        TypeFldVal_Set(Param, colName, CString(dt.Rows(n)(colName)))
                    End If
                End If

            Next
            ' Nothing leaves the field out of the insert. Compliance_Import_EU_CFSP passes a date
            ' only for the entity table.
            If Art IsNot Nothing Then TypeFldVal_Set(Param, "list_code", Art)
            If Datum IsNot Nothing Then TypeFldVal_Set(Param, "date_string", Datum)

            Table_RecInsert(conn, TblName, Param, False, False, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Replaces the stored rows of one list with the files that Compliance_DownLoadListFiles saved,
    ''' then rebuilds that list's index rows. The deletes come before each import so a repeated
    ''' import does not duplicate rows. An unknown listCode changes no table here.
    ''' </summary>
    Public Sub Compliance_Import(ByVal localhost As Boolean, ByVal listCode As String)
        Dim conn As New Type_Conn
        Dim sqle As String = String.Empty
        ' The connection opened here serves all deletes and imports; the index rebuild below opens
        ' its own.
        Using DB_Open(0, localhost, conn)

            Select Case listCode
                Case "EU_CFSP"
                    Table_ExecuteNonQuery(conn, "delete from ComplianceENTITY where list_code='EU_CFSP'", sqle)
                    Table_ExecuteNonQuery(conn, "delete from ComplianceNAME where list_code='EU_CFSP'", sqle)
                    Table_ExecuteNonQuery(conn, "delete from ComplianceADDRESS where list_code='EU_CFSP'", sqle)
                    Table_ExecuteNonQuery(conn, "delete from ComplianceBIRTH where list_code='EU_CFSP'", sqle)
                    Table_ExecuteNonQuery(conn, "delete from CompliancePASSPORT where list_code='EU_CFSP'", sqle)
                    Table_ExecuteNonQuery(conn, "delete from ComplianceCITIZEN where list_code='EU_CFSP'", sqle)
                    Compliance_Import_EU_CFSP("c:\InetPub\www_root\compliance\EU_CFSP\global.xml", conn)
                Case "US_DPL"
                    Table_ExecuteNonQuery(conn, "delete from Compliance_DPL", sqle)
                    ' Tab separated, with double quotes as text qualifier; the file's first line
                    ' supplies the column names.
                    Compliance_Import_TextFile("c:\InetPub\www_root\compliance\US_DPL\dpl.txt", conn, "Compliance_DPL", vbTab, """")
                    ' Of the paths here, only EU_CFSP loads ComplianceENTITY; the other lists only
                    ' have their rows removed from it.
                    Table_ExecuteNonQuery(conn, "delete from ComplianceENTITY where list_code='US_DPL'", sqle)
                Case "US_SDN"
                    Table_ExecuteNonQuery(conn, "delete from Compliance_SDN_sdn", sqle)
                    Table_ExecuteNonQuery(conn, "delete from Compliance_SDN_add", sqle)
                    Table_ExecuteNonQuery(conn, "delete from Compliance_SDN_alt", sqle)
                    ' The three pipe-separated files get fixed column names from
                    ' Compliance_GetFeldnamen, so every line of them is read as data.
                    Compliance_Import_TextFile("c:\InetPub\www_root\compliance\US_SDN\sdn.pip", conn, "Compliance_SDN_sdn", "|", """")
                    Compliance_Import_TextFile("c:\InetPub\www_root\compliance\US_SDN\add.pip", conn, "Compliance_SDN_add", "|", """")
                    Compliance_Import_TextFile("c:\InetPub\www_root\compliance\US_SDN\alt.pip", conn, "Compliance_SDN_alt", "|", """")
                    Table_ExecuteNonQuery(conn, "delete from ComplianceENTITY where list_code='US_SDN'", sqle)
                Case "GB_CLT"
                    Table_ExecuteNonQuery(conn, "delete from Compliance_Sanctionsconlist", sqle)
                    ' Semicolon separated without a text qualifier. The first line is skipped and
                    ' the second holds the column names.
                    Compliance_Import_TextFile("c:\InetPub\www_root\compliance\GB_CLT\sanctionsconlist.txt", conn, "Compliance_Sanctionsconlist", ";", String.Empty)
                    Table_ExecuteNonQuery(conn, "delete from ComplianceENTITY where list_code='GB_CLT'", sqle)
            End Select

            ' Daten auch in Indexliste hinzufügen
            Compliance_ImportToIndexList(localhost, listCode)

        End Using

    End Sub

    ''' <summary>
    ''' Opens its own connection on handle 0 and delegates to the overload that takes a connection.
    ''' </summary>
    Public Sub Compliance_ImportToIndexList(ByVal localhost As Boolean, ByVal listCode As String)

        'Array Const_L() muss geladen sein,
        'wenn Funktion ausserhalb von MAP aufgerufen wird
        Call Const_Load
        Dim conn As New Type_Conn
        Using DB_Open(0, localhost, conn)

            Compliance_ImportToIndexList(conn, localhost, listCode)

        End Using

    End Sub

    ''' <summary>
    ''' Prepares the column lists for the name index and the address index; the list-specific
    ''' routine then fills their values row by row. Only EU_CFSP and US_DPL are routed to a filler.
    ''' </summary>
    Public Sub Compliance_ImportToIndexList(ByVal Conn As Type_Conn, ByVal localhost As Boolean, ByVal listCode As String)

        Dim fl1() As Type_FldVal = Nothing
        Dim fl2() As Type_FldVal = Nothing
        ' The fillers write by position, so this order is binding: 0 List_Code, 1 Entity_Id, 2
        ' WholeName, 3 Id (left empty), 4 typ, 5 form, 6 WholeNameAscii, 7 WholeNameNorm. The
        ' trailing comments count from 1.
        TypeFldVal_Set(fl1, "List_Code", listCode) '1
        TypeFldVal_Set(fl1, "Entity_Id") '2
        TypeFldVal_Set(fl1, "WholeName")   '3
        TypeFldVal_Set(fl1, "Id", Nothing, W(7001)) '4
        TypeFldVal_Set(fl1, "typ") '5
        TypeFldVal_Set(fl1, "form") '6
        TypeFldVal_Set(fl1, "WholeNameAscii") '7
        TypeFldVal_Set(fl1, "WholeNameNorm") '8

        ' Positions used by the fillers: 1 Entity_Id, 2 Street, 3 ZipCode, 4 City, 5 Country, 6 Id
        ' (left empty), 7 StreetAscii, 8 StreetNorm, 9 CityAscii, 10 CityNorm.
        TypeFldVal_Set(fl2, "List_Code", listCode)
        TypeFldVal_Set(fl2, "Entity_Id")
        TypeFldVal_Set(fl2, "Street")
        TypeFldVal_Set(fl2, "ZipCode")
        TypeFldVal_Set(fl2, "City")
        TypeFldVal_Set(fl2, "Country")
        TypeFldVal_Set(fl2, "Id", Nothing, W(7001))
        TypeFldVal_Set(fl2, "StreetAscii")
        TypeFldVal_Set(fl2, "StreetNorm")
        TypeFldVal_Set(fl2, "CityAscii")
        TypeFldVal_Set(fl2, "CityNorm")

        Select Case listCode
            Case "EU_CFSP"
                Compliance_ImportToIndexListEU_CFSP(fl1, fl2, Conn)
            Case "US_DPL"
                Compliance_ImportToIndexListUS_DPL(fl1, fl2, Conn)
            Case "US_SDN"
            Case "GB_CLT"
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the US_DPL index. Each row of Compliance_DPL becomes a name row and an address row,
    ''' both keyed by the row's position, so name i and address i share Entity_Id i and
    ''' Compliance_SetAdress can pair them. These ids follow the row order returned from
    ''' Compliance_DPL, so a new import can give an entry a different id.
    ''' </summary>
    Private Sub Compliance_ImportToIndexListUS_DPL(ByVal fl1() As Type_FldVal, ByVal fl2() As Type_FldVal, ByVal Conn As Type_Conn)
        Dim dt As DataTable
        Dim boolNA As Boolean
        Dim strEntityNA As String
        Dim tblName As String = "Compliance_IndexName"
        Dim tblAddressName As String = "Compliance_IndexAddress"
        Dim sqle As String = ""

        boolNA = True
        strEntityNA = ""
        ' Old index rows of this list are removed first, so a rebuild replaces them instead of
        ' adding to them.
        Table_ExecuteNonQuery(Conn, "delete from " & tblName & " where list_code='US_DPL'", sqle)
        Table_ExecuteNonQuery(Conn, "delete from " & tblAddressName & " where list_code='US_DPL'", sqle)

        dt = Table_Select(Conn, "Compliance_DPL", False, Nothing, Nothing, Nothing, Nothing)
        For i As Integer = 0 To dt.Rows.Count - 1
            fl1(1).Value = i
            fl1(2).Value = CString(dt.Rows(i)("Name")).Trim
            Dim strTyp As String
            strTyp = "U"  'Unternehmen US_DPL
            Dim strForm As String
            strForm = "B"
            ' U is the type letter that Compliance_GetCheckNamen admits in both its person-only
            ' and its organisation-only filter.
            fl1(4).Value = strTyp
            fl1(5).Value = strForm
            ' The Ascii form keeps characters whose mapping is "#" and the Norm form deletes them
            ' (see ReplaceNonAscii). Each call reads the whole special-character table again.
            fl1(6).Value = ReplaceNonAscii(Conn, fl1(2).Value, False)
            fl1(7).Value = ReplaceNonAscii(Conn, fl1(2).Value, True)
            Table_RecInsert(Conn, tblName, fl1, True, False, Nothing)
            'Sonderzeichen
            Compliance_SonderzeichenTabelleAdd(Conn, fl1(2).Value)
        Next
        ' A second pass over the same rows writes the addresses, reusing the row position as
        ' Entity_Id.
        For i As Integer = 0 To dt.Rows.Count - 1

            fl2(1).Value = i
            fl2(2).Value = CString(dt.Rows(i)("Street_Address")).Trim
            fl2(3).Value = CString(dt.Rows(i)("Postal_Code")).Trim
            fl2(4).Value = CString(dt.Rows(i)("City")).Trim
            fl2(5).Value = CString(dt.Rows(i)("Country")).Trim
            'Sonderzeichen
            Compliance_SonderzeichenTabelleAdd(Conn, fl2(2).Value)
            Compliance_SonderzeichenTabelleAdd(Conn, fl2(4).Value)

            fl2(7).Value = ReplaceNonAscii(Conn, fl2(2).Value, False)
            fl2(8).Value = ReplaceNonAscii(Conn, fl2(2).Value, True)
            fl2(9).Value = ReplaceNonAscii(Conn, fl2(4).Value, False)
            fl2(10).Value = ReplaceNonAscii(Conn, fl2(4).Value, True)
            Table_RecInsert(Conn, tblAddressName, fl2, True, False, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the EU_CFSP index from ComplianceNAME and ComplianceADDRESS. It writes one name row
    ''' per distinct pair of entity id and composed name, typed from the entity table, and one
    ''' address row per address.
    ''' </summary>
    Private Sub Compliance_ImportToIndexListEU_CFSP(ByVal fl1() As Type_FldVal, ByVal fl2() As Type_FldVal, ByVal Conn As Type_Conn)
        Dim dt As DataTable
        Dim boolNA As Boolean
        Dim strEntityNA As String
        Dim tblName As String = "Compliance_IndexName"
        Dim tblAddressName As String = "Compliance_IndexAddress"
        Dim sqle As String = ""

        boolNA = True
        strEntityNA = ""

        Table_ExecuteNonQuery(Conn, "delete from " & tblName & " where list_code='EU_CFSP'", sqle)
        Table_ExecuteNonQuery(Conn, "delete from " & tblAddressName & " where list_code='EU_CFSP'", sqle)

        ' All rows of ComplianceNAME are read, without a list_code filter.
        dt = Table_Select(Conn, "ComplianceNAME", False, Nothing, Nothing, Nothing, Nothing)

        For i As Integer = 0 To dt.Rows.Count - 1

            fl1(1).Value = CString(dt.Rows(i)("ENTITY_ID"))
            fl1(2).Value = CString(dt.Rows(i)("WHOLENAME")).Trim

            ' Without a whole name, the index gets "LAST, FIRST" or just LAST. Unlike
            ' Compliance_GetEntityNameEU_CFSP, the middle name is left out.
            If fl1(2).Value = String.Empty Then
                fl1(2).Value = CString(dt.Rows(i)("LASTNAME")).Trim
                Dim listFirstName As String = CString(dt.Rows(i)("FIRSTNAME")).Trim
                If listFirstName <> String.Empty Then fl1(2).Value &= ", " & listFirstName
            End If

            Dim strTyp As String
            Dim strForm As String

            Compliance_SonderzeichenTabelleAdd(Conn, fl1(2).Value)
            Dim paramFldKey() As Type_FldVal = Nothing
            TypeFldVal_Set(paramFldKey, "Entity_Id", fl1(1).Value)
            TypeFldVal_Set(paramFldKey, "WholeName", fl1(2).Value)
            ' A name already present for this entity is not inserted again, so aliases that
            ' compose to the same text give one index row.
            If Table_GetRecCount(Conn, tblName, paramFldKey) <= 0 Then

                Dim paramFldKey2() As Type_FldVal = Nothing
                TypeFldVal_Set(paramFldKey2, "ID", fl1(1).Value)
                ' The type comes from the entity row whose ID equals the name row's ENTITY_ID. E
                ' is stored as O, so persons are P and organisations O in the index.
                strTyp = CString(Table_GetFieldValue(Conn, "complianceENTITY", paramFldKey2, "Type")) 'P = Person, E = Organisation
                If strTyp = "E" Then strTyp = "O"  'O = Organisation

                strForm = "B"
                ' Form A is given to person names that contain a comma; all other names get B.
                If strTyp = "P" And fl1(2).Value.ToString.Contains(",") Then strForm = "A" 'A = Same Assonance

                fl1(4).Value = strTyp
                fl1(5).Value = strForm
                fl1(6).Value = ReplaceNonAscii(Conn, fl1(2).Value, False)
                fl1(7).Value = ReplaceNonAscii(Conn, fl1(2).Value, True)
                Table_RecInsert(Conn, tblName, fl1, True, False, Nothing)

            End If
        Next

        ' Every address row is indexed; unlike the names, there is no duplicate check.
        dt = Table_Select(Conn, "ComplianceADDRESS", False, Nothing, Nothing, Nothing, Nothing)

        For i As Integer = 0 To dt.Rows.Count - 1

            fl2(1).Value = CString(dt.Rows(i)("ENTITY_ID")).Trim
            fl2(2).Value = CString(dt.Rows(i)("STREET")).Trim
            fl2(3).Value = CString(dt.Rows(i)("ZIPCODE")).Trim
            fl2(4).Value = CString(dt.Rows(i)("CITY")).Trim
            fl2(5).Value = CString(dt.Rows(i)("COUNTRY")).Trim

            Compliance_SonderzeichenTabelleAdd(Conn, fl2(2).Value)
            Compliance_SonderzeichenTabelleAdd(Conn, fl2(4).Value)

            fl2(7).Value = ReplaceNonAscii(Conn, fl2(2).Value, False)
            fl2(8).Value = ReplaceNonAscii(Conn, fl2(2).Value, True)
            fl2(9).Value = ReplaceNonAscii(Conn, fl2(4).Value, False)
            fl2(10).Value = ReplaceNonAscii(Conn, fl2(4).Value, True)

            Table_RecInsert(Conn, tblAddressName, fl2, True, False, Nothing)
        Next
    End Sub
    ''' <summary>
    ''' Records each character with an Asc code of 128 or more in Compliance_SonderzeichenTabelle,
    ''' together with that code. Rows are inserted per occurrence without looking for an existing
    ''' entry, so whether repeats are stored is up to the table and Table_RecInsert.
    ''' </summary>
    Private Sub Compliance_SonderzeichenTabelleAdd(ByVal conn As Type_Conn, ByVal s As String)
        Dim ch As Char
        Dim c As Integer
        Dim fl() As Type_FldVal
        For i As Integer = 0 To s.Length - 1
            ch = CChar(s(i))
            c = Asc(ch)
            ' Asc uses the system's ANSI code page, so which characters reach 128 or more depends
            ' on that page.
            If c >= 128 Then
                fl = Nothing
                TypeFldVal_Set(fl, "code", c, W(7001))
                TypeFldVal_Set(fl, "Sonderzeichen", ch)

                Table_RecInsert(conn, "Compliance_SonderzeichenTabelle", fl, False, False, Nothing)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces each special character listed in Compliance_SonderzeichenTabelle by its Zeichen
    ''' value, row by row in table order. A Zeichen of "#" keeps the character when
    ''' SonderZeichenLoeschen is False (the Ascii form) and removes it when True (the Norm form).
    ''' Any other Zeichen replaces the character in both forms.
    ''' </summary>
    Private Function ReplaceNonAscii(conn As Type_Conn, ByVal wort As String, ByVal SonderZeichenLoeschen As Boolean) As String
        Dim Umlaut As String
        Dim i As Integer
        Dim dt As DataTable

        dt = Table_Select(conn, "Compliance_SonderzeichenTabelle", False, Nothing, Nothing, Nothing, Nothing)
        For i = 0 To dt.Rows.Count - 1
            Umlaut = CString(dt.Rows(i)("Zeichen"))
            If Not SonderZeichenLoeschen And Umlaut = "#" Then Continue For
            If SonderZeichenLoeschen And Umlaut = "#" Then
                Umlaut = String.Empty
            End If
            ' Later rows work on the output of earlier ones, so a replacement text that itself
            ' contains a listed character is replaced again.
            wort = wort.Replace(CStr(dt.Rows(i)("Sonderzeichen")), Umlaut)
        Next

        Return wort
    End Function

    ''' <summary>
    ''' Loads one delimited text file into tabellenname. Column names come from
    ''' Compliance_GetFeldnamen, then each following line becomes one insert, with its fields
    ''' assigned to the columns by position.
    ''' </summary>
    Private Sub Compliance_Import_TextFile(ByVal datei As String,
                                           conn As Type_Conn,
                                           ByVal tabellenname As String,
                                           ByVal feldtrennzeichen As String,
                                           ByVal textbegrenzer As String)

        Dim sr As New System.IO.StreamReader(datei)
        Try
        Dim ZZeile As String = String.Empty
        Dim arrZZeile As String()
        Dim i As Integer
        Dim result
        Dim fl() As Type_FldVal = Nothing

        ' For Compliance_Sanctionsconlist, one line before the header is read and dropped.
        Select Case tabellenname.ToUpper
            Case "Compliance_Sanctionsconlist".ToUpper 'ohne Feldnamen
                ZZeile = sr.ReadLine   'erste Datenzeile lesen ohne Feldnamen
        End Select

        ' The reader is shared, so for tables whose names come from the file, the header line is
        ' consumed here and the loop starts on data.
        fl = Compliance_GetFeldnamen(tabellenname, sr, feldtrennzeichen, textbegrenzer)

        ZZeile = sr.ReadLine

        Do

            ' The qualifier is removed everywhere in the line, not only around fields, so a
            ' separator inside quoted text still splits there.
            If textbegrenzer <> String.Empty Then
                ZZeile = ZZeile.Replace(textbegrenzer, String.Empty)
            End If

            ' Only the first character of feldtrennzeichen is used as the separator.
            arrZZeile = ZZeile.Split(CChar(feldtrennzeichen))
            ' fl is reused for every line, and only the positions present on the current line are
            ' overwritten.
            For i = 0 To arrZZeile.Length - 1
                fl(i).Value = arrZZeile(i)
            Next

            result = Table_RecInsert(conn, tabellenname, fl, False, False, Nothing)

            ZZeile = sr.ReadLine

        Loop Until ZZeile Is Nothing

        Finally
            ' The reader is closed even when an insert throws part way through the file.
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the empty field list for the target table's columns, comparing table names in upper
    ''' case. For the consolidated list and the DPL table, the names are the next line of the shared
    ''' reader, with qualifiers removed and split on the separator. The three SDN tables get fixed
    ''' names and no line is read.
    ''' </summary>
    Private Function Compliance_GetFeldnamen(ByVal tabellenname As String, _
                                             ByRef sr As System.IO.StreamReader, _
                                             ByVal feldtrennzeichen As String, _
                                             ByVal textbegrenzer As String) As Type_FldVal()

        Dim fl() As Type_FldVal = Nothing
        Dim arrFeldnamen() As String = Nothing

        Select Case tabellenname.ToUpper

            Case "Compliance_Sanctionsconlist".ToUpper, _
                    "Compliance_DPL".ToUpper

                Dim ZZeile As String = String.Empty
                ZZeile = sr.ReadLine
                If textbegrenzer <> String.Empty Then
                    ZZeile = ZZeile.Replace(textbegrenzer, String.Empty)
                End If
                arrFeldnamen = ZZeile.Split(CChar(feldtrennzeichen))

            ' Fixed column names for the address file; the import assigns each line's fields to
            ' them by position.
            Case "compliance_SDN_Add".ToUpper
                Dim Ent_num As String
                Dim Add_num As String
                Dim Address As String
                Dim City As String
                Dim Country As String
                Dim Add_remarks As String
                Dim arrFeldAdd() As String

                Ent_num = "Ent_num"
                Add_num = "Add_num"
                Address = "Address"
                City = "City"
                Country = "Country"
                Add_remarks = "Add_remarks"
                arrFeldAdd = {Ent_num, Add_num, Address, City, Country, Add_remarks}
                arrFeldnamen = arrFeldAdd

            Case "compliance_SDN_Alt".ToUpper
                Dim ent_num As String
                Dim alt_num As String
                Dim alt_type As String
                Dim alt_name As String
                Dim alt_remarks As String
                Dim arrFeldAlt() As String

                ent_num = "ent_num"
                alt_num = "alt_num"
                alt_type = "alt_type"
                alt_name = "alt_name"
                alt_remarks = "alt_remarks"
                arrFeldAlt = {ent_num, alt_num, alt_type, alt_name, alt_remarks}
                arrFeldnamen = arrFeldAlt

            Case "compliance_SDN_Sdn".ToUpper
                Dim ent_num As String
                Dim SDN_Name As String
                Dim SDN_Type As String
                Dim Program As String
                Dim Title As String
                Dim Call_Sign As String
                Dim Vess_type As String
                Dim Tonnage As String
                Dim GRT As String
                Dim Vess_flag As String
                Dim Vess_owner As String
                Dim remarks As String
                Dim arrFeldSdn() As String

                ent_num = "ent_num"
                SDN_Name = "SDN_Name"
                SDN_Type = "SDN_Type"
                Program = "Program"
                Title = "Title"
                Call_Sign = "Call_Sign"
                Vess_type = "Vess_type"
                Tonnage = "Tonnage"
                GRT = "GRT"
                Vess_flag = "Vess_flag"
                Vess_owner = "Vess_owner"
                remarks = "remarks"
                arrFeldSdn = {ent_num, SDN_Name, SDN_Type, Program, Title, Call_Sign, Vess_type, Tonnage, GRT, Vess_flag, Vess_owner, remarks}
                arrFeldnamen = arrFeldSdn

        End Select

        ' Each name becomes a field with no value yet; Compliance_Import_TextFile fills the values
        ' per line.
        For i As Integer = 0 To arrFeldnamen.Length - 1
            TypeFldVal_Set(fl, arrFeldnamen(i))
        Next

        Return fl

    End Function

    ''' <summary>
    ''' Reads the EU_CFSP XML into a DataSet, whose tables are inferred from the element names. It
    ''' saves the ENTITY, NAME, ADDRESS, BIRTH, PASSPORT and CITIZEN tables into the matching
    ''' Compliance tables with list_code EU_CFSP.
    ''' </summary>
    Public Sub Compliance_Import_EU_CFSP(ByVal Path As String, ByVal conn As Type_Conn)

        Dim strAddDate As String
        Dim wholenr As Integer = 1
        Dim ds As New DataSet
        Dim settings As New Xml.XmlReaderSettings
        ' With no resolver, external resources referenced by the document are not fetched, while
        ' the DTD itself is still parsed.
        settings.XmlResolver = Nothing
        settings.DtdProcessing = Xml.DtdProcessing.Parse
        Using reader As Xml.XmlReader = Xml.XmlReader.Create(Path, settings)
            ds.ReadXml(reader)
        End Using

        Dim sd As String = CString(ds.Tables("WHOLE").Rows(0)("Date"))
        ' The Date value of the first WHOLE row is split at "/" and its parts 2, 1 and 0 are
        ' joined in that order. Only the entity rows receive this value as date_string.
        strAddDate = ExtractItem(2, sd, "/", True) & ExtractItem(1, sd, "/", True) & ExtractItem(0, sd, "/", True)


        Dim param() As Type_FldVal = Nothing
        TypeFldVal_Set(param, "list_code", "EU_CFSP")
        Compliance_tblSave(conn, "ComplianceENTITY", ds.Tables("ENTITY"), strAddDate, "EU_CFSP")
        Compliance_tblSave(conn, "ComplianceNAME", ds.Tables("NAME"), Nothing, "EU_CFSP")
        Compliance_tblSave(conn, "ComplianceADDRESS", ds.Tables("ADDRESS"), Nothing, "EU_CFSP")
        Compliance_tblSave(conn, "ComplianceBIRTH", ds.Tables("BIRTH"), Nothing, "EU_CFSP")
        Compliance_tblSave(conn, "CompliancePASSPORT", ds.Tables("PASSPORT"), Nothing, "EU_CFSP")
        Compliance_tblSave(conn, "ComplianceCITIZEN", ds.Tables("CITIZEN"), Nothing, "EU_CFSP")

    End Sub

    ''' <summary>
    ''' Saves the current files of one list into its subfolder of the fixed compliance folder, under
    ''' the file names Compliance_Import reads, replacing files already there. An unknown code does
    ''' nothing.
    ''' </summary>
    Public Sub Compliance_DownLoadListFiles(ByVal listCode As String)
        Dim zielPfad As String = "c:\InetPub\www_root\compliance\"
        Select Case listCode
            Case "EU_CFSP"
                Dim docGlobalsXML As Xml.XmlDocument
                docGlobalsXML = New Xml.XmlDocument
                ' The XML is loaded without a resolver and saved again, so the stored file is this
                ' document written out anew rather than the raw download.
                docGlobalsXML.XmlResolver = Nothing
                Dim urlGlobalXML As String = "http://ec.europa.eu/external_relations/cfsp/sanctions/list/version4/global/global.xml"
                docGlobalsXML.Load(urlGlobalXML)
                docGlobalsXML.Save(zielPfad & listCode & "\global.xml")
            Case "US_DPL"
                'US_DPL
                Dim trDPLUrl As String = "http://www.bis.doc.gov/dpl/dpl.txt"
                Dim WebClient_dpl As Net.WebClient = New Net.WebClient
                ' WebClient.DownloadFile writes the response to the target path and throws when
                ' the request fails.
                WebClient_dpl.DownloadFile(trDPLUrl, zielPfad & listCode & "\dpl.txt")
            Case "US_SDN"
                'US_SDN
                Dim WebClient_sdn As Net.WebClient = New Net.WebClient
                Dim urlSDN As String = "http://www.ustreas.gov/offices/enforcement/ofac/sdn/delimit/"
                Dim strSDN As String = "sdn.pip"
                Dim strADD As String = "add.pip"
                Dim strALT As String = "alt.pip"
                WebClient_sdn.DownloadFile(urlSDN & strSDN, zielPfad & listCode & "\" & strSDN)
                WebClient_sdn.DownloadFile(urlSDN & strADD, zielPfad & listCode & "\" & strADD)
                WebClient_sdn.DownloadFile(urlSDN & strALT, zielPfad & listCode & "\" & strALT)
            Case "GB_CLT"
                'GB_CLT
                Dim urlGB_CLT As String = "http://documents.treasury.gov.uk/financialsanctions/sanctionsconlist.txt"
                Dim WebClient_clt As Net.WebClient = New Net.WebClient
                WebClient_clt.DownloadFile(urlGB_CLT, zielPfad & listCode & "\sanctionsconlist.txt")
        End Select


    End Sub

    ''' <summary>
    ''' Builds and runs the candidate query for Compliance_SingleCheck. With search words, it joins
    ''' the word index to the name index and keeps names with a word that shares the search word's
    ''' two- or three-letter start; without words, it selects everything from TableName. Both modes
    ''' apply the person/organisation and list filters. Returns Nothing when no kind or no list is
    ''' chosen.
    ''' </summary>
    Private Function Compliance_GetCheckNamen(ByVal conn As Type_Conn, ByVal TableName As String, ByVal Suchwoerter() As String, _
                                              ByVal chkPerson As Boolean, ByVal chkOrganisation As Boolean, _
                                              ByVal chkCFSP As Boolean, ByVal chkDPL As Boolean, ByVal chkSDN As Boolean, ByVal chkCLT As Boolean) As DataTable
        Dim WhereListen As String
        Dim Where As String
        Dim SqlSelect As String
        Dim SqlFrom As String
        Dim SqlWhere As String
        Dim IndexMode As Boolean
        ''***Wenn keine Suchwörter: Nur alle Namen in gewählten Listen zurückgeben
        IndexMode = Not Suchwoerter Is Nothing
        ''***Wenn weder Personen noch Organisationen gesucht werden, gibt es kein Ergebnis, dh. Nothing wird zurückgegeben
        If Not chkPerson And Not chkOrganisation Then Return Nothing
        ''***Wenn kein Suchlisten aktiviert sind, gibt es kein Ergebnis zurück, dh. Nothing wird zurückgegeben
        If Not chkCFSP And Not chkDPL And Not chkSDN And Not chkCLT Then Return Nothing

        ' The same column list is reused in GROUP BY, so a name matched by several search words
        ' comes back once.
        SqlSelect = "Compliance_IndexWord.List_Code, Compliance_IndexWord.TabellenName, Compliance_IndexWord.IndexInUrsprungstabelle, " & _
                "Compliance_IndexWord.Typ, Compliance_IndexName.WholeName, Compliance_IndexName.WholeNameNorm, Compliance_IndexName.WholeNameAscii, " & _
                "Compliance_IndexName.Id, Compliance_IndexName.Entity_Id"
        SqlFrom = "Compliance_IndexName RIGHT JOIN Compliance_IndexWord ON Compliance_IndexName.List_Code = Compliance_IndexWord.List_Code AND " & _
                "Compliance_IndexName.Id = Compliance_IndexWord.IndexInUrsprungstabelle"
        SqlWhere = "Compliance_IndexWord.TabellenName = 'Compliance_IndexName'"

        ''***Check Personen/Organisationen
        Where = ""

        ' Without search words, the query reads TableName directly, and the Where clause is later
        ' rewritten to unqualified column names.
        If Not IndexMode Then
            SqlSelect = "*"
            SqlFrom = TableName
            SqlWhere = ""
        End If

        ' With both kinds chosen there is no type filter; a single kind admits its own letter (P
        ' or O) plus U.
        If chkPerson And chkOrganisation Then
            Where = ""
        ElseIf chkPerson Then
            Where = "((Compliance_IndexWord.Typ = 'U') or (Compliance_IndexWord.Typ = 'P'))"
        Else
            Where = "((Compliance_IndexWord.Typ = 'U') or (Compliance_IndexWord.Typ = 'O'))"
        End If

        ''***Prüf Listen
        WhereListen = ""
        ' The list filter is added only when at least one list is left out. With CFSP and SDN
        ' chosen it reads ((...List_Code = 'EU_CFSP') OR (...List_Code = 'US_SDN')).
        If Not chkCFSP Or Not chkDPL Or Not chkSDN Or Not chkCLT Then
            If chkCFSP Then
                If WhereListen <> "" Then WhereListen &= " OR "
                WhereListen &= "(Compliance_IndexName.List_Code = 'EU_CFSP')"
            End If
            If chkDPL Then
                If WhereListen <> "" Then WhereListen &= " OR "
                WhereListen &= "(Compliance_IndexName.List_Code = 'US_DPL')"
            End If
            If chkSDN Then
                If WhereListen <> "" Then WhereListen &= " OR "
                WhereListen &= "(Compliance_IndexName.List_Code = 'US_SDN')"
            End If
            If chkCLT Then
                If WhereListen <> "" Then WhereListen &= " OR "
                WhereListen &= "(Compliance_IndexName.List_Code = 'GB_CLT')"
            End If
            WhereListen = "(" & WhereListen & ")"
        End If

        If WhereListen <> "" Then
            If Where <> "" Then
                Where &= " AND "
            End If
            Where &= WhereListen
        End If

        ''***Suchwörter auswerten
        If IndexMode Then
            Dim Worte As String = ""
            ' Each word of two or more letters adds a LIKE on its first three letters, or on both
            ' letters of a two-letter word. {Ab, Cdef, G} gives Wort LIKE 'Ab%' OR Wort LIKE
            ' 'Cde%', and G is ignored. If no word qualifies, there is no word filter and all
            ' names of the chosen lists are returned.
            For i As Integer = 0 To Suchwoerter.Length - 1
                If Suchwoerter(i).Length >= 2 Then
                    Dim pos As Integer = 2
                    If Suchwoerter(i).Length > 2 Then pos = 3
                    If Worte <> "" Then Worte &= " OR "
                    ' The prefixes contain no apostrophe, because Compliance_GetSuchwoerter splits
                    ' words at it.
                    Dim wrd As String = "(Compliance_IndexWord.Wort LIKE '" & Suchwoerter(i).Substring(0, pos) & "%')"
                    Worte &= wrd
                End If
            Next
            If Worte <> "" Then
                If Where <> "" Then Where &= " AND "
                Where &= "(" & Worte & ")"
            End If

        End If

        Dim sql As String
        ' Maps the qualified names to bare Typ and List_Code, which TableName must then contain.
        If Not IndexMode Then Where = Where.Replace("Compliance_IndexWord.Typ", "Typ").Replace("Compliance_IndexName.List_Code", "List_Code")
        sql = "SELECT " & SqlSelect & " FROM " & SqlFrom
        If Where <> "" Then sql &= " WHERE " & Where

        If IndexMode Then
            ' HAVING keeps only grouped rows whose word-index entry points into
            ' Compliance_IndexName.
            sql = sql & " GROUP BY " & SqlSelect & " HAVING " & SqlWhere
        End If

        Return Table_Select(conn, sql)

    End Function

    ''' <summary>
    ''' Identifies an input item for the good and bad guy tables. The trimmed fields are
    ''' concatenated without separators, upper-cased and hashed to an Integer. Case and outer spaces
    ''' therefore do not matter, while text shifted between neighbouring fields (AB + C versus A +
    ''' BC) gives the same key.
    ''' </summary>
    Public Function Compliance_MakeItemHashCode(ByVal Nummer As String, _
                                                ByVal Name As String, _
                                                ByVal Strasse As String, _
                                                ByVal Ort As String, _
                                                ByVal ZipCode As String, _
                                                ByVal Land As String, _
                                                ByVal LandISO As String) As Integer
        Dim HashStr As String
        HashStr = Nummer.Trim & Name.Trim & Strasse.Trim & Ort.Trim & ZipCode.Trim & Land.Trim & LandISO.Trim
        Return HashStr.ToUpper.GetHashCode
    End Function

    ''' <summary>
    ''' Splits a name into search words. It trims the name, keeps letters through
    ''' String_FilterOnlyLetters, splits at space, comma, hyphen and apostrophe, and drops empty
    ''' pieces and words whose upper-case form is in AusschlussWoerter, so that list must hold
    ''' upper-case entries. Duplicates are kept. Returns Nothing for a blank name or when no word
    ''' remains.
    ''' </summary>
    Public Function Compliance_GetSuchwoerter(ByVal Name As String, ByVal AusschlussWoerter As ArrayList) As String()
        ''***Wortzwischenräume
        ''***Zeichen die kein Wort bilden sollen, werden durch Zwischenraume ersetzt

        If Name.Trim = "" Then Return Nothing

        Name = Name.Trim

        ''***Nur Buchstaben
        Name = String_FilterOnlyLetters(Name, True)

        ''***Zeichen, welche ein Wort formen, bleiben stehen, alle anderen Zeichen werden durch Zwischenraum ersetzt
        Dim Zeichen() As Char = New Char() {CChar(" "), CChar(","), CChar("-"), CChar("'")}

        ' A filtered name "Ab Cd,Ef" yields Ab, Cd and Ef; with AusschlussWoerter holding CD, only
        ' Ab and Ef remain.
        Dim saWoerter() As String = Name.Split(Zeichen)
        Dim DistinctWorte() As String = Nothing
        Dim AnzWoerter As Integer = 0
        For j As Integer = 0 To saWoerter.Length - 1
            Dim Wort As String = saWoerter(j).Trim
            If Wort <> "" Then
                Dim FildeWolkeNormal As Boolean = AusschlussWoerter Is Nothing
                If Not FildeWolkeNormal Then FildeWolkeNormal = Not AusschlussWoerter.Contains(Wort.ToUpper)
                If FildeWolkeNormal Then
                    AnzWoerter = AnzWoerter + 1
                    ' The array grows by one per accepted word and keeps the words in their
                    ' original order.
                    ReDim Preserve DistinctWorte(AnzWoerter - 1)
                    DistinctWorte(AnzWoerter - 1) = Wort
                End If
            End If
        Next

        Return DistinctWorte


    End Function

    ''' <summary>
    ''' Finds the position in List of the find with the given entity id and list code, comparing
    ''' both trimmed and the entity ids as text. Returns -1 when List is Nothing, is empty or has no
    ''' such find.
    ''' </summary>
    Private Function GetFindIndex(ByVal List() As Type_ComplianceMatches, ByVal Entity_Id As Object, ByVal List_Code As String) As Integer

        Dim Index As Integer = -1

        If List Is Nothing Then Return Index
        If List.Length = 0 Then Return Index

        For h As Integer = 0 To List.Length - 1
            If CString(List(h).Entity_Id).ToString.Trim = CString(Entity_Id).ToString.Trim And List(h).List_Code.Trim = List_Code.Trim Then
                Return h
            End If
        Next

        Return Index

    End Function

    ''' <summary>
    ''' Adds one report page per result in Erg to PDFItems. A page holds a header with date, user
    ''' and page number, the check type, the data source and the titles of the checked lists. It
    ''' then shows the checked address, the numbered name hits with percentages, and the distinct
    ''' addresses of all finds with their average match, followed by the disclaimer footer.
    ''' </summary>
    Public Sub Compliance_GenerateProtokoll(ByVal DatenQuelle As String, _
                                            ByVal CheckType As Integer, _
                                            ByVal PruefListen As Integer, _
                                            ByVal PruefBereich As Integer, _
                                            ByVal PruefDaten As String, _
                                            ByVal Erg() As Type_ComplianceSingleCheckErg, _
                                            ByVal Schwellenwert As Double, _
                                            ByRef PDFItems As List(Of Type_PDFObj))

        ' Left margin and text width; labels are placed at BLeft and values at BLeft + 18.
        Dim BLeft As Double = 15
        Dim BWidth As Double = 170

        Dim i As Integer
        Dim j As Integer
        Dim x1 As String
        Dim x1Fnt As String
        Dim x1Size As Single
        Dim item As New Type_PDFObj
        Dim itemHead As New Type_PDFObj
        Dim anzSeitenSubProt As Integer
        Dim seitenNr As Integer = 0

        ''***Header und Footer
        x1Fnt = "Courier New"
        x1Size = 8

        Dim ypos As Double
        Dim YBLock As Double = 25
        Dim YLine As Double = 270
        Dim YLineHgt As Double = 3.5

        Dim bListeCSFP As Boolean
        Dim bListeDPL As Boolean
        Dim bListeSDN As Boolean
        Dim bListeCLT As Boolean
        Dim ListNameCSFP As String
        Dim ListNameDPL As String
        Dim ListNameSDN As String
        Dim ListNameCLT As String

        ' The ByRef order is CSFP, CLT, DPL, SDN, matching the signature of
        ' Compliance_GetListsChecked, not the order of the flag values.
        Compliance_GetListsChecked(PruefListen, bListeCSFP, bListeCLT, bListeDPL, bListeSDN)
        ' The Integer overload returns fixed list titles, not the version text stored in the
        ' database.
        ListNameCSFP = Compliance_GetListName(COMPLIANCE_LIST_CSFP)
        ListNameCLT = Compliance_GetListName(COMPLIANCE_LIST_CLT)
        ListNameDPL = Compliance_GetListName(COMPLIANCE_LIST_DPL)
        ListNameSDN = Compliance_GetListName(COMPLIANCE_LIST_SDN)

        itemHead.Txt = "#LINE"

        itemHead.x1 = BLeft
        itemHead.x2 = BLeft + BWidth

        anzSeitenSubProt = Erg.Length

        Dim anzUebereinstimmungenInsg As Integer = 66

        For n As Integer = 0 To anzSeitenSubProt - 1

            ypos = YLine
            seitenNr = seitenNr + 1

            item.FntSchnitt = Type_FontAttrib.Fett
            item.FntName = "Courier New"
            item.FntHgt = 10
            ' Pages are numbered by result, one page each, e.g. "Seite 2 von 3" for the second of
            ' three results.
            item.Txt = "Prüfbericht zum Sanktionslistenabgleich " & _
                                Now.ToString("d") & _
                                " (" & COMModuleGlobals.glb_Par.UserKennung & "), Seite " & (n + 1).ToString & " von " & Erg.Length.ToString
            item.x1 = BLeft

            'header

            pdfAddYPos(ypos, YLineHgt, YBLock, YLine, YLineHgt, PDFItems, {item, itemHead})
            ypos += YLineHgt


            pdfImportItemText(PDFItems, BLeft, ypos, "Prüfart:", x1Fnt, x1Size, Type_FontAttrib.Fett, True)

            Dim PruefArten As String = "Einzelprüfung"
            If CheckType > COMPLIANCE_CHECK_SINGLE Then PruefArten = "Listenprüfung"
            pdfImportItemText(PDFItems, BLeft + 18, ypos, PruefArten, x1Fnt, x1Size, Type_FontAttrib.Normal, True)

            ' Compliance_GenerateProtokollMulti passes an empty source, so its pages have no
            ' source line.
            If DatenQuelle <> "" Then
                ypos += YLineHgt * 2
                pdfImportItemText(PDFItems, BLeft, ypos, "Datenquelle:", x1Fnt, x1Size, Type_FontAttrib.Fett, True)
                pdfImportItemText(PDFItems, BLeft + 18, ypos, DatenQuelle, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
            End If

            ypos += YLineHgt * 2
            pdfImportItemText(PDFItems, BLeft, ypos, "Listen:", x1Fnt, x1Size, Type_FontAttrib.Fett, True)

            If bListeCSFP Then
                pdfImportItemText(PDFItems, BLeft + 18, ypos, ListNameCSFP, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                ypos += YLineHgt
            End If

            If bListeCLT Then
                pdfImportItemText(PDFItems, BLeft + 18, ypos, ListNameCLT, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                ypos += YLineHgt
            End If

            If bListeDPL Then
                pdfImportItemText(PDFItems, BLeft + 18, ypos, ListNameDPL, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                ypos += YLineHgt
            End If

            If bListeSDN Then
                pdfImportItemText(PDFItems, BLeft + 18, ypos, ListNameSDN, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                ypos += YLineHgt
            End If

            ypos += YLineHgt

            ''***Adresse
            With Erg(n)
                Dim s As String
                i = n

                'Adresse
                pdfImportItemText(PDFItems, BLeft, ypos, "Adresse:", x1Fnt, x1Size, Type_FontAttrib.Fett, True)
                If .RefNr <> "" Then
                    pdfImportItemText(PDFItems, BLeft + 18, ypos, .RefNr, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                    ypos += YLineHgt
                End If
                If .Name <> "" Then
                    pdfImportItemText(PDFItems, BLeft + 18, ypos, .Name, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                    ypos += YLineHgt
                End If
                If .Strasse <> "" Then
                    pdfImportItemText(PDFItems, BLeft + 18, ypos, .Strasse, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                    ypos += YLineHgt
                End If
                ' Zip code and city share one line, with a space between them only when a zip code
                ' is present.
                If .ZipCode <> "" Or .Ort <> "" Then
                    s = .ZipCode
                    If s <> "" Then s &= " "
                    s &= .Ort
                    pdfImportItemText(PDFItems, BLeft + 18, ypos, s, x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                    ypos += YLineHgt
                End If
                If .LandName <> "" Or .LandISO <> "" Then
                    ' The country name is printed directly followed by the upper-case ISO code in
                    ' brackets; without an ISO code the brackets are empty.
                    pdfImportItemText(PDFItems, BLeft + 18, ypos, .LandName & "(" & .LandISO.ToUpper & ")", x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                    ypos += YLineHgt
                End If

                ypos += YLineHgt

                'Ergebnis
                pdfImportItemText(PDFItems, BLeft, ypos, "Ergebnis:", x1Fnt, x1Size, Type_FontAttrib.Fett, True)

                ' Hits are numbered across all finds of this result with two digits, so 1 becomes
                ' "01". Each line shows the list code and the name with its percentage, e.g. a
                ' Norm of 87.5 as "87.50 %".
                Dim PosHit As Integer = 0
                For j = 0 To .BestFinds.Length - 1
                    Dim strList As String = .BestFinds(j).List_Code
                    ' Every find has at least one name. Compliance_SingleCheck creates each find
                    ' with its first name, and Compliance_GenerateProtokollMulti builds finds from
                    ' non-empty groups.
                    For k As Integer = 0 To .BestFinds(j).Names.Length - 1
                        PosHit = PosHit + 1
                        pdfImportItemText(PDFItems, BLeft + 18, ypos, PosHit.ToString("00") & ") " & strList, x1Fnt, x1Size, Type_FontAttrib.Fett, True)
                        pdfImportItemText(PDFItems, BLeft + 18 + 20, ypos, .BestFinds(j).Names(k).Name & " (" & .BestFinds(j).Names(k).Norm.ToString("###0.00") & " %)", x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                        ypos += YLineHgt
                    Next
                Next

                '--->Adresses Print
                ypos += YLineHgt
                Dim Address As New Generic.List(Of String)
                Dim Norm_CountESum As Double = 0
                Dim Norm_CounyAnz As Integer = 0
                For j = 0 To .BestFinds.Length - 1

                    ' Finds without addresses are skipped, such as those whose entity has no index
                    ' address.
                    If .BestFinds(j).Addresses Is Nothing = False Then

                        For k As Integer = 0 To .BestFinds(j).Addresses.Length - 1

                            ' Only parts below 10 enter the average, since 10 is what
                            ' Compliance_SetNormAddressPart sets when one side is empty.
                            If .BestFinds(j).Addresses(k).Norm_City < 10 Then
                                Norm_CounyAnz = Norm_CounyAnz + 1
                                Norm_CountESum = Norm_CountESum + .BestFinds(j).Addresses(k).Norm_City
                            End If
                            If .BestFinds(j).Addresses(k).Norm_Country < 10 Then
                                Norm_CounyAnz = Norm_CounyAnz + 1
                                Norm_CountESum = Norm_CountESum + .BestFinds(j).Addresses(k).Norm_Country
                            End If
                            If .BestFinds(j).Addresses(k).Norm_ISOCountry < 10 Then
                                Norm_CounyAnz = Norm_CounyAnz + 1
                                Norm_CountESum = Norm_CountESum + .BestFinds(j).Addresses(k).Norm_ISOCountry
                            End If
                            If .BestFinds(j).Addresses(k).Norm_ZipCode < 10 Then
                                Norm_CounyAnz = Norm_CounyAnz + 1
                                Norm_CountESum = Norm_CountESum + .BestFinds(j).Addresses(k).Norm_ZipCode
                            End If
                            If .BestFinds(j).Addresses(k).Norm_Street < 10 Then
                                Norm_CounyAnz = Norm_CounyAnz + 1
                                Norm_CountESum = Norm_CountESum + .BestFinds(j).Addresses(k).Norm_Street
                            End If

                            ' Builds "Street, Zip City, Country (ISO)" from the parts that are
                            ' present. Main 1, 123, Town, Land and xx give "Main 1, 123 Town, Land
                            ' (XX)".
                            Dim FullAdress As String = ""
                            If .BestFinds(j).Addresses(k).Street <> "" Then
                                If FullAdress <> "" Then FullAdress &= ", "
                                FullAdress &= .BestFinds(j).Addresses(k).Street
                            End If

                            Dim ost1 As String = .BestFinds(j).Addresses(k).ZipCode.Trim
                            If .BestFinds(j).Addresses(k).City <> "" Then
                                ost1 = ost1 & " " & .BestFinds(j).Addresses(k).City
                            End If
                            ost1 = ost1.Trim

                            If ost1 <> "" Then
                                If FullAdress <> "" Then FullAdress &= ", "
                                FullAdress &= ost1
                            End If
                            Dim land As String = .BestFinds(j).Addresses(k).Country.Trim
                            If .BestFinds(j).Addresses(k).ISOCountry.Trim <> "" Then
                                land = land & " (" & .BestFinds(j).Addresses(k).ISOCountry.Trim.ToUpper & ")"
                            End If


                            If land <> "" Then
                                If FullAdress <> "" Then FullAdress &= ", "
                                FullAdress &= land
                            End If

                            FullAdress = FullAdress.Trim

                            ' Identical address texts from different finds are printed once.
                            If Not Address.Contains(FullAdress) Then Address.Add(FullAdress)
                        Next
                    End If
                Next

                ' Empty texts are not printed and do not use up a number.
                Dim l As Integer = 0
                For k As Integer = 0 To Address.Count - 1
                    If Address(k) <> "" Then
                        l = l + 1
                        pdfImportItemText(PDFItems, BLeft + 18, ypos, l.ToString("00") & ") " & Address(k), x1Fnt, x1Size, Type_FontAttrib.Normal, True)
                        ypos += YLineHgt
                    End If
                Next

                If Norm_CounyAnz > 0 Then
                    ypos += YLineHgt
                    ' The average distance becomes a percentage like the name scores: distances
                    ' 0.1 and 0.3 average 0.2 and print as 80.00 %.
                    Dim Norm_CounyDurchschn As Double = Norm_CountESum / Norm_CounyAnz
                    Dim PrzText As String = "Übereinstimmung Adressdaten: " & (100 - 100 * Norm_CounyDurchschn) _
                                .ToString("###0.00") & " %"
                    pdfImportItemText(PDFItems, BLeft, ypos, PrzText, x1Fnt, x1Size, Type_FontAttrib.Fett, True)
                End If

                ''<---Adresses Print

            End With

            ' The footer always starts at YLine with font size 7, after the body of the page.
            ypos = YLine
            x1Size = 7

            ' The first disclaimer line continues to the right of the bold label; the following
            ' lines start at the margin, 3 units apart.
            Dim ajust As Double
            ajust = 61

            'begin ---> Footer
            pdfImportItemText(PDFItems, BLeft, ypos, "Rechlicher Hinweis / Haftungsausschluss:", x1Fnt, x1Size, Type_FontAttrib.Fett, True)

            pdfImportItemText(PDFItems, BLeft + ajust, ypos, "Dieser Prüfbericht wurde nach bestem Wissen und Gewissen erstellt. Er erhebt keinen", x1Fnt, x1Size, Type_FontAttrib.Normal, True)

            ypos += 3
            pdfImportItemText(PDFItems, BLeft, ypos, "Anspruch auf Vollständigkeit und erfolgt OHNE GEWÄHR. Das Protokoll zeigt lediglich eine Namensähnlichkeit an. Rückschlüsse", x1Fnt, x1Size, Type_FontAttrib.Normal, True)
            ypos += 3
            pdfImportItemText(PDFItems, BLeft, ypos, "auf Personen und/oder Gruppen obliegen allein dem zuständigen Sachbearbeiter. Aufgrund nicht auszuschließender Namensgleich-", x1Fnt, x1Size, Type_FontAttrib.Normal, True)
            ypos += 3
            pdfImportItemText(PDFItems, BLeft, ypos, "heiten oder -ähnlickeiten wird eine sorgfältige Überprüfung des Ergebnisses empfohlen.", x1Fnt, x1Size, Type_FontAttrib.Normal, True)

            ''<--- Footer

        Next

    End Sub

    ''' <summary>
    ''' Adds to PDFItems the protocol (Compliance_GenerateProtokoll) of each saved check of IDList
    ''' (Compliance_CheckList), made from its stored hits and their finds; with NurTreffer only hit
    ''' HitID. Each hit's stored addresses go with its first find.
    ''' </summary>
    Public Sub Compliance_GenerateProtokollMulti(ByVal f As COMFormProps, ByVal ServerHandle As Integer, ByVal DBHandle As Integer, ByVal IDList As List(Of Object),
                                                 ByVal HitID As String, ByRef PDFItems As List(Of Type_PDFObj), ByVal NurTreffer As Boolean)
        Dim conn As New Type_Conn
        Using DB_Open(DBHandle, ServerHandle, conn)
            For Each ID As Object In IDList
                Dim wh() As Type_FldVal = Nothing
                TypeFldVal_Set(wh, W(2006), ID)
                ' The session row is looked up by its key; IDs without one are skipped.
                Dim cl As DataTable = Table_Select(conn, "Compliance_CheckList", False, Nothing, wh)
                If DataTable_IsEmpty(cl) Then Continue For
                wh = Nothing
                ' Hits belong to the session through the parent field, which Compliance_SaveHits
                ' fills with the session key MainID.
                TypeFldVal_Set(wh, W(2078), ID)
                ' With NurTreffer, the key filter narrows the hits to the single hit HitID.
                If NurTreffer Then TypeFldVal_Set(wh, W(2006), HitID)
                Dim Erg As New List(Of Type_ComplianceSingleCheckErg)
                ' If(..., New DataTable) turns a Nothing result into an empty table, so the loop
                ' simply does nothing.
                For Each h As DataRow In If(Table_Select(conn, "Compliance_CheckListHits", False, Nothing, wh), New DataTable).Rows
                    Dim e As New Type_ComplianceSingleCheckErg With {.Name = CString(h("Name")), .Art = CString(h("Art")), .Strasse = CString(h("Strasse")),
                        .ZipCode = CString(h("ZipCode")), .Ort = CString(h("Ort")), .LandName = CString(h("Land")), .LandISO = CString(h("LandISO")), .RefNr = CString(h("Referenznummer"))}
                    Dim whf() As Type_FldVal = Nothing
                    ' Compliance_SaveHits saved the name and address finds with the hit's key (its
                    ' SubKey) as parent, so the hit row's key selects them.
                    TypeFldVal_Set(whf, W(2078), h(W(2006)))
                    Dim names As DataTable = If(Table_Select(conn, "Compliance_CheckListHitsFindsName", False, Nothing, whf), New DataTable)
                    Dim addr As DataTable = If(Table_Select(conn, "Compliance_CheckListHitsFindsAddress", False, Nothing, whf), New DataTable)
                    ' Name rows are grouped by list code and entity id, joined by a tab, into one
                    ' find each. GroupBy keeps the order in which keys first appear and the order
                    ' of rows within a group.
                    e.BestFinds = names.Rows.Cast(Of DataRow).GroupBy(Function(r) CString(r("List_Code")) & vbTab & CString(r("Entity_ID"))).Select(
                        Function(g) New Type_ComplianceMatches With {.Entity_Id = g.First()("Entity_ID"), .List_Code = CString(g.First()("List_Code")),
                            .Names = g.Select(Function(r) New Type_ComplianceNameMatch With {.Name = CString(r("Name")), .Norm = CDouble(r("Norm"))}).ToArray}).ToArray
                    ' Addresses are stored per hit, not per find, so all of them go to the first
                    ' find; the report merges the addresses of all finds anyway.
                    If e.BestFinds.Length > 0 Then
                        e.BestFinds(0).Addresses = addr.Rows.Cast(Of DataRow).Select(Function(r) New Type_ComplianceAddressMatch With {
                            .Street = CString(r("Street")), .ZipCode = CString(r("ZipCode")), .City = CString(r("City")), .Country = CString(r("Country")),
                            .ISOCountry = CString(r("ISOCountry")), .Norm_Street = CDouble(r("Norm_Street")), .Norm_ZipCode = CDouble(r("Norm_ZipCode")),
                            .Norm_City = CDouble(r("Norm_City")), .Norm_Country = CDouble(r("Norm_Country")), .Norm_ISOCountry = CDouble(r("Norm_CountryISO"))}).ToArray
                    End If
                    Erg.Add(e)
                Next
                Dim c As DataRow = cl.Rows(0)
                ' The session's stored check type, lists, area, data and threshold are passed on,
                ' so all results of a session share them.
                Compliance_GenerateProtokoll("", CInteger(c("Prüfart")), CInteger(c("Prüflisten")), CInteger(c("Prüfbereich")), CString(c("Prüfdaten")),
                                             Erg.ToArray, CDouble(c("Schwellenwert")), PDFItems)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Inserts one Compliance_CheckList row describing a check run and returns the new row's key as
    ''' text, which Compliance_SaveHits uses as MainID. The row holds status ERR when AnzTreffer is
    ''' positive and OK otherwise, plus the user id and audit values.
    ''' </summary>
    Public Function Compliance_SaveSession(ByVal conn As Type_Conn, _
                                    ByVal CheckType As Integer, _
                                    ByVal PruefListen As Integer, _
                                    ByVal PruefBereich As Integer, _
                                    ByVal PruefDaten As String, _
                                    ByVal AnzTreffer As Integer, _
                                    ByVal Schwellenwert As Double) As String
        Dim FL() As Type_FldVal
        Dim RecMark As Type_DBStandardValues
        Dim SessionStatus As Integer

        SessionStatus = COMPLIANCE_STATUS_OK
        If AnzTreffer > 0 Then SessionStatus = COMPLIANCE_STATUS_ERR

        FL = Nothing
        TypeFldVal_Set(FL, W(2006), Nothing, W(7000))
        TypeFldVal_Set(FL, W(2082), SessionStatus, W(7001))
        TypeFldVal_Set(FL, "Prüfart", CheckType, W(7001))
        TypeFldVal_Set(FL, "Prüflisten", PruefListen, W(7001))
        TypeFldVal_Set(FL, "Prüfbereich", PruefBereich, W(7001))
        TypeFldVal_Set(FL, "Prüfdaten", PruefDaten)
        TypeFldVal_Set(FL, "Anzahl Treffer", AnzTreffer, W(7001))
        TypeFldVal_Set(FL, "Schwellenwert", Schwellenwert, W(7007))
        TypeFldVal_Set(FL, "Sachbearbeiter", glb_Par.UserKennung)

        ' Insert and last-change user and time are both set to the current user and the time from
        ' GetSystemTime; the company number comes from the global parameters.
        RecMark = glb_Par.RecMarkDefault
        RecMark.UserInsert = glb_Par.User
        RecMark.UserTimeInsert = GetSystemTime()
        RecMark.UserLastChange = glb_Par.User
        RecMark.UserTimeLastChange = GetSystemTime()
        RecMark.FirmenNummer = glb_Par.Firmen_Nummer

        Return CString(Table_RecInsert(conn, "Compliance_CheckList", FL, True, True, RecMark))

    End Function

    ''' <summary>
    ''' Saves one result under session MainID. It writes one hit row with the checked data, and
    ''' below it one row per matched name and one per address across all finds. Returns True only
    ''' when the hit row was written.
    ''' </summary>
    Public Function Compliance_SaveHits(ByVal conn As Type_Conn, ByVal Erg As Type_ComplianceSingleCheckErg, ByVal MainID As String, ByVal Schwellenwert As Double) As Boolean
        Dim FL() As Type_FldVal
        Dim RecMark As Type_DBStandardValues
        Dim SubKey As String
        Dim SubCount As Integer = 0


        '*** Main
        If Erg.BestFinds Is Nothing = False AndAlso _
            Erg.BestFinds.Length > 0 AndAlso _
            Erg.BestFinds(0).Names(0).Norm > Schwellenwert Then
            ' The test above reads the first name of the first find, which is the closest match
            ' because Compliance_SingleCheck fills finds in order of increasing distance.
            ' Schwellenwert is in the same percent units, so the 0 used by
            ' Compliance_CheckEntityList passes every result with a find: under Schranke 0.225 its
            ' best name is above 77.5.
            SubCount = SubCount + 1
            FL = Nothing
            TypeFldVal_Set(FL, W(2078), MainID)
            TypeFldVal_Set(FL, W(2065), MainID)
            TypeFldVal_Set(FL, W(2071), SubCount, W(7001))
            TypeFldVal_Set(FL, W(2006), Nothing, W(7000))

            TypeFldVal_Set(FL, "Name", Erg.Name)
            TypeFldVal_Set(FL, "Art", Erg.Art)
            TypeFldVal_Set(FL, "Strasse", Erg.Strasse)
            TypeFldVal_Set(FL, "ZipCode", Erg.ZipCode)
            TypeFldVal_Set(FL, "Ort", Erg.Ort)
            TypeFldVal_Set(FL, "Land", Erg.LandName)
            TypeFldVal_Set(FL, "LandISO", Erg.LandISO)
            TypeFldVal_Set(FL, "Referenznummer", Erg.RefNr)
            TypeFldVal_Set(FL, W(2082), COMPLIANCE_STATUS_ERR, W(7001))

            ' The key of the new hit row becomes the parent of all its name and address rows.
            SubKey = CStr(Table_RecInsert(conn, "Compliance_CheckListHits", FL, True, False, RecMark))

            '*** FindsName und FindsAddress
            Dim SubCountAddress As Integer = 0
            Dim SubCountName As Integer = 0
            For n As Integer = 0 To Erg.BestFinds.Length - 1
                'FindsName
                If Erg.BestFinds(n).Names Is Nothing = False Then
                    For i As Integer = 0 To Erg.BestFinds(n).Names.Length - 1
                        FL = Nothing
                        ' Positions run on across finds, so two finds with two names each give
                        ' positions 1 to 4.
                        SubCountName = SubCountName + 1
                        TypeFldVal_Set(FL, W(2078), SubKey)
                        TypeFldVal_Set(FL, W(2065), SubKey)
                        TypeFldVal_Set(FL, W(2071), SubCountName, W(7001))
                        TypeFldVal_Set(FL, W(2006), Nothing, W(7000))

                        ' Each name row carries its find's entity id and list code, so
                        ' Compliance_GenerateProtokollMulti can rebuild the finds.
                        TypeFldVal_Set(FL, "Entity_ID", Erg.BestFinds(n).Entity_Id)
                        TypeFldVal_Set(FL, "List_Code", Erg.BestFinds(n).List_Code)
                        TypeFldVal_Set(FL, "Name", Erg.BestFinds(n).Names(i).Name)
                        TypeFldVal_Set(FL, "Norm", Erg.BestFinds(n).Names(i).Norm, W(7007))

                        Table_RecInsert(conn, "Compliance_CheckListHitsFindsName", FL, True, False, RecMark)

                    Next
                End If
                'FindsAddress
                If Erg.BestFinds(n).Addresses Is Nothing = False Then
                    For i As Integer = 0 To Erg.BestFinds(n).Addresses.Length - 1
                        FL = Nothing
                        SubCountAddress = SubCountAddress + 1
                        TypeFldVal_Set(FL, W(2078), SubKey)     'ParentID
                        TypeFldVal_Set(FL, W(2065), SubKey)     'ID
                        TypeFldVal_Set(FL, W(2071), SubCountAddress, W(7001))   'Position
                        TypeFldVal_Set(FL, W(2006), Nothing, W(7000))             'Key

                        TypeFldVal_Set(FL, "Street", Erg.BestFinds(n).Addresses(i).Street)
                        TypeFldVal_Set(FL, "ZipCode", Erg.BestFinds(n).Addresses(i).ZipCode)
                        TypeFldVal_Set(FL, "City", Erg.BestFinds(n).Addresses(i).City)
                        TypeFldVal_Set(FL, "Country", Erg.BestFinds(n).Addresses(i).Country)
                        TypeFldVal_Set(FL, "ISOCountry", Erg.BestFinds(n).Addresses(i).ISOCountry)

                        TypeFldVal_Set(FL, "Norm_Street", Erg.BestFinds(n).Addresses(i).Norm_Street, W(7007))
                        TypeFldVal_Set(FL, "Norm_ZipCode", Erg.BestFinds(n).Addresses(i).Norm_ZipCode, W(7007))
                        TypeFldVal_Set(FL, "Norm_City", Erg.BestFinds(n).Addresses(i).Norm_City, W(7007))
                        TypeFldVal_Set(FL, "Norm_Country", Erg.BestFinds(n).Addresses(i).Norm_Country, W(7007))
                        TypeFldVal_Set(FL, "Norm_CountryISO", Erg.BestFinds(n).Addresses(i).Norm_ISOCountry, W(7007))
                        Table_RecInsert(conn, "Compliance_CheckListHitsFindsAddress", FL, True, False, RecMark)
                    Next
                End If
            Next
        End If
        Return SubCount > 0
    End Function

    ''' <summary>
    ''' Decodes subject flags: Bereich 3 sets both outputs, 2 sets only Gruppen.
    ''' </summary>
    Public Sub Compliance_GetBereichChecked(ByVal Bereich As Integer, ByRef Personen As Boolean, ByRef Gruppen As Boolean)
        Personen = (CShort(Bereich) And COMPLIANCE_CHECK_PERSON) = COMPLIANCE_CHECK_PERSON
        Gruppen = (CShort(Bereich) And COMPLIANCE_CHECK_GROUP) = COMPLIANCE_CHECK_GROUP
    End Sub

    ''' <summary>
    ''' Decodes list flags: Listen 9 sets CSFP and CLT and clears DPL and SDN.
    ''' </summary>
    Public Sub Compliance_GetListsChecked(ByVal Listen As Integer, _
                                          ByRef CSFP As Boolean, _
                                          ByRef CLT As Boolean, _
                                          ByRef DPL As Boolean, _
                                          ByRef SDN As Boolean)
        CSFP = (CShort(Listen) And COMPLIANCE_LIST_CSFP) = COMPLIANCE_LIST_CSFP
        CLT = (CShort(Listen) And COMPLIANCE_LIST_CLT) = COMPLIANCE_LIST_CLT
        DPL = (CShort(Listen) And COMPLIANCE_LIST_DPL) = COMPLIANCE_LIST_DPL
        SDN = (CShort(Listen) And COMPLIANCE_LIST_SDN) = COMPLIANCE_LIST_SDN
    End Sub

    Public Function Compliance_GetCheckListNames(ByVal Listen As Integer) As String

        Dim sTmp As String
        Dim CSFP, DPL, SDN, CLT As Boolean

        Compliance_GetListsChecked(Listen, CSFP, CLT, DPL, SDN)
        sTmp = ""


        Return sTmp
    End Function

    ''' <summary>
    ''' Returns the fixed title of a single list flag. Combined flags such as 3, and unknown values,
    ''' give an empty string.
    ''' </summary>
    Public Function Compliance_GetListName(ByVal ListCode As Integer) As String

        Select Case ListCode
            Case COMPLIANCE_LIST_CSFP
                Return "Consolidated List of Persons, Groups and Entities (EU_CSFP)"
            Case COMPLIANCE_LIST_CLT
                Return "Consolidated List of Financial Sanctions Targets in the UK (GB_CLT)"
            Case COMPLIANCE_LIST_DPL
                Return "Denied Persons List (US_DPL)"
            Case COMPLIANCE_LIST_SDN
                Return "Specially Designated Nationals List (US_SDN)"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Maps a hit status text back to its status and image index, reversing
    ''' Compliance_GetStatusText2. Any other text gives CHECKED_OK with image index 0.
    ''' </summary>
    Public Function Compliance_GetStatusFromText2(ByVal StatusText As String, ByRef ImageIdx As Integer) As Integer
        ImageIdx = 0

        Select Case StatusText
            Case "ungeprüft"
                ImageIdx = BrabevexE_Images.BW_48
                Return COMPLIANCE_STATUS_ERR

            Case "geprüft/ok"
                ImageIdx = BrabevexE_Images.BW_51
                Return COMPLIANCE_STATUS_CHECKED_OK

            Case "bestätigt"
                ImageIdx = BrabevexE_Images.BW_50
                Return COMPLIANCE_STATUS_CHECKED_NOTOK

        End Select
        Return COMPLIANCE_STATUS_CHECKED_OK

    End Function

    ''' <summary>
    ''' Gives the status text and image index of a single hit. OK and unknown values give an empty
    ''' text and index 0.
    ''' </summary>
    Public Function Compliance_GetStatusText2(ByVal Status As Integer, ByRef ImageIdx As Integer) As String

        ImageIdx = 0
        Select Case Status
            Case COMPLIANCE_STATUS_ERR
                ImageIdx = BrabevexE_Images.BW_48
                Return "ungeprüft"

            Case COMPLIANCE_STATUS_CHECKED_OK
                ImageIdx = BrabevexE_Images.BW_51
                Return "geprüft/ok"

            Case COMPLIANCE_STATUS_CHECKED_NOTOK
                ImageIdx = BrabevexE_Images.BW_50
                Return "bestätigt"

        End Select
        Return ""

    End Function

    ''' <summary>
    ''' Gives the session status text and image index. Unlike the hit texts, OK has its own text
    ''' "ohne Treffer"; unknown values give an empty text and index 0.
    ''' </summary>
    Public Function Compliance_GetStatusText(ByVal Status As Integer, ByRef ImageIdx As Integer) As String

        Dim ErrText As String = ""

        ImageIdx = 0
        Select Case Status
            Case COMPLIANCE_STATUS_OK
                ImageIdx = BrabevexE_Images.FF_41
                Return "ohne Treffer"

            Case COMPLIANCE_STATUS_ERR
                ImageIdx = BrabevexE_Images.BW_298
                ErrText = "mit Treffern, ungeprüft"

            Case COMPLIANCE_STATUS_CHECKED_OK
                ImageIdx = BrabevexE_Images.BW_89
                ErrText = "mit Treffern, Prüfung ok"

            Case COMPLIANCE_STATUS_CHECKED_NOTOK
                ImageIdx = BrabevexE_Images.BW_269
                ErrText = "mit Treffern, bestätigt"

        End Select

        Return ErrText

    End Function

    ''' <summary>
    ''' Deletes the row for each ID of IDList from TableName, one delete per ID; each ID must
    ''' convert to Long.
    ''' </summary>
    Public Sub Compliance_DeleteGuys(ByVal conn As Type_Conn, ByVal IDList As List(Of Object), ByVal TableName As String)
        Dim Param() As Type_FldVal
        If IDList Is Nothing Then Exit Sub
        For i As Integer = 0 To IDList.Count - 1
            Param = Nothing
            TypeFldVal_Set(Param, W(2006), CLong(IDList(i)))
            Table_RecDelete(conn, TableName, Param)
        Next
    End Sub

    ''' <summary>
    ''' Returns every row of TblName; Compliance_SingleCheck looks up item hashes in its ID column.
    ''' </summary>
    Public Function Compliance_GetGuys(ByVal conn As Type_Conn, ByVal TblName As String) As DataTable
        Return Table_Select(conn, "SELECT * FROM " & TblName)
    End Function



    ''' <summary>
    ''' Checks one name and address against the sanction lists and returns one of the
    ''' COMPLIANCE_CHECKERG codes. After the length and good/bad guy tests, it scores every
    ''' candidate name and keeps the MaxErg closest in a sorted array. Those under Schranke become
    ''' finds grouped by list and entity, and Ergebnis is filled. Ergebnis is filled only when
    ''' candidates were scored.
    ''' </summary>
    Public Function Compliance_SingleCheck(ByVal conn As Type_Conn, _
                                           ByVal TableName As String, _
                                           ByVal Algorithmus As Integer, _
                                           ByVal RefNr As String, _
                                           ByVal Name As String, _
                                           ByVal Art As String, _
                                           ByVal AusschlussWoerter As ArrayList, _
                                           ByVal Street As String, _
                                           ByVal ZipCode As String, _
                                           ByVal City As String, _
                                           ByVal Country As String, _
                                           ByVal CountryISO As String, _
                                           ByVal IndexMode As Boolean, _
                                           ByVal chkPerson As Boolean, _
                                           ByVal chkOrganisation As Boolean, _
                                           ByVal chkCFSP As Boolean, _
                                           ByVal chkDPL As Boolean, _
                                           ByVal chkSDN As Boolean, _
                                           ByVal chkCLT As Boolean, _
                                           ByVal MaxErg As Integer, ByVal Schranke As Double, _
                                           ByRef Ergebnis As Type_ComplianceSingleCheckErg, _
                                           ByVal sw As Stopwatch, _
                                           ByVal dtGoodGuys As DataTable, _
                                           ByVal dtBadGuys As DataTable) As Integer


        Dim StrDists() As Type_StringDistances
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim s As String
        Dim dti As DataTable
        Dim AnzTreffer As Integer
        Dim IdxOfLeast As Integer = -1
        Dim des As String
        ' Search words are taken with the exclusion list. A blank name, or one whose words are all
        ' excluded, gives Nothing, and Compliance_GetCheckNamen then reads the whole table as in
        ' non-index mode.
        Dim Wrter As String() = Compliance_GetSuchwoerter(Name, AusschlussWoerter)
        Dim CtKey As Double
        Dim LowestKey As Double
        Dim isChecked As Boolean
        Dim dist As String
        '*** "GoodGuys" / "BadGuys"
        Dim ItemID As Integer
        Dim ItemIDGoodGuys As Integer
        Dim ItemIDBadGuys As Integer

        '*** Mindestlänge überprüfen
        AnzTreffer = 0
        LowestKey = 1000
        ' Length includes spaces, so a name under two characters ends the check at once with OK
        ' and leaves Ergebnis untouched.
        If Name.Length < 2 Then Return COMPLIANCE_CHECKERG_OK

        ' Good guys are tested first, so an item whose hash is in both tables counts as good; both
        ' lookups use the same hash.
        ItemIDGoodGuys = Compliance_MakeItemHashCode(RefNr, Name, Street, City, ZipCode, Country, CountryISO)
        If Not DataTable_IsEmpty(dtGoodGuys) Then
            ' The Integer is written into the filter text; a negative hash gives e.g. "ID = -42".
            Dim dr() As System.Data.DataRow = dtGoodGuys.Select("ID = " & ItemIDGoodGuys.ToString)
            If dr.Length > 0 Then
                Return COMPLIANCE_CHECKERG_ISGOODGUY
            End If
        End If

        ItemIDBadGuys = Compliance_MakeItemHashCode(RefNr, Name, Street, City, ZipCode, Country, CountryISO)
        If Not DataTable_IsEmpty(dtBadGuys) Then
            Dim dr() As System.Data.DataRow = dtBadGuys.Select("ID = " & ItemIDBadGuys.ToString)
            If dr.Length > 0 Then
                Return COMPLIANCE_CHECKERG_ISBADGUY
            End If
        End If

        ''***Ergebnisfeld vorbereiten
        ReDim StrDists(MaxErg - 1)
        For i = 0 To MaxErg - 1
            With StrDists(i)
                .Norm = CStr(LowestKey)
                .Name = ""
                .Pos = -1
                .ID = -1
                .Ref = ""
            End With
        Next

        ' Without index mode, the words are dropped so Compliance_GetCheckNamen reads all names of
        ' TableName.
        If Not IndexMode Then
            'Alle Namen aus Liste untersuchen
            Wrter = Nothing
        End If

        dti = Compliance_GetCheckNamen(conn, TableName, Wrter, chkPerson, chkOrganisation, chkCFSP, chkDPL, chkSDN, chkCLT)
        ' No candidates ends the check with OK before any Ergebnis field is set.
        If DataTable_IsEmpty(dti) Then Return COMPLIANCE_CHECKERG_OK

        ' The stopwatch runs only around the scoring loop. Start resumes a stopwatch, so one
        ' passed to several calls adds their times up.
        If sw Is Nothing = False Then sw.Start()


        For n As Integer = 0 To dti.Rows.Count - 1

            Dim Find_WholeNameNorm As String = CString(dti.Rows(n)("WholeNameNorm")).Trim
            Dim Find_WholeNameAscii As String = CString(dti.Rows(n)("WholeNameAscii")).Trim

            Dim stringdist() As Type_StringDistances = Nothing
            ' A smaller distance means a closer match; the words are compared with the normalised
            ' and the ASCII form of the candidate.
            CtKey = String_Distances(Wrter, Find_WholeNameNorm, Find_WholeNameAscii, Algorithmus, stringdist)
            Dim Find_WholeName As String = CString(dti.Rows(n)("WholeName")).Trim

            Dim arguments() As Object = {CtKey, Name}
            ''***Liste aktuallisieren
            If CtKey > StrDists(MaxErg - 1).Norm Then Continue For
            ' The insertion point is the first slot with a larger distance, or else the last slot.
            ' With kept distances 0.1, 0.3, 1000 and MaxErg 3, a new 0.2 lands at index 1 and the
            ' list becomes 0.1, 0.2, 0.3. Equal distances go behind the ones already kept.
            Dim idx As Integer = -1
            Dim isNewFind As Boolean = False
            Do
                idx = idx + 1
            Loop Until idx = MaxErg - 1 Or CtKey < StrDists(idx).Norm

            ' Shifts the tail down one place; the former last entry falls out.
            For i = (MaxErg - 1) To (idx + 1) Step -1
                StrDists(i) = StrDists(i - 1)
            Next

            With StrDists(idx)
                .Norm = CtKey
                .Name = Find_WholeName
                .Pos = -1
                ' ID holds the entity id and Ref the list code; the grouping below reads them back
                ' under those names.
                .ID = CString(dti.Rows(n)("Entity_ID"))
                .Ref = CString(dti.Rows(n)("List_Code"))
            End With
        Next n

        If sw Is Nothing = False Then sw.Stop()

        ''*** Ergebnisse schreiben und finger zählen
        Dim ErwartungsWert0 As Double = 0
        Dim ErwartungsWert0Erweitert As Double = 0
        Dim AnzErgebnisse As Integer = 0
        Dim Anzahl As Integer = 0
        Dim AnzOk As Integer = 0
        Dim IsOutOfRange As Boolean = True
        ' BestFinds is reset so a reused Ergebnis starts without earlier finds.
        Ergebnis.BestFinds = Nothing
        ' Walks the sorted slots and stops at the first distance not under Schranke, since all
        ' later ones are at least as large; unused slots stop the walk through their 1000.
        For i = 0 To MaxErg - 1
            With StrDists(i)

                If CDbl(.Norm) < Schranke Then
                    IsOutOfRange = False
                    Dim FoundPardon As Boolean = True
                    Dim ListIndex As Integer
                    Dim NamesEntry As Integer
                    ' FoundPardon True means a new find is opened. The first passing slot creates
                    ' BestFinds, and a later one with an unseen pair of entity id and list code
                    ' appends a find. A known pair adds the name to its existing find.
                    If Ergebnis.BestFinds Is Nothing Then
                        ReDim Ergebnis.BestFinds(0)
                        ListIndex = 0
                    Else
                        ListIndex = GetFindIndex(Ergebnis.BestFinds, .ID, .Ref)

                        If ListIndex < 0 Then
                            'Neues Find in BestFinds: Entity_ID + List_Code
                            ReDim Preserve Ergebnis.BestFinds(Ergebnis.BestFinds.Length)
                            ListIndex = Ergebnis.BestFinds.Length - 1
                        Else
                            'Liste(List_Code) hat bereits Treffer im Sinne von Entity_ID
                            FoundPardon = False
                        End If
                    End If

                    ' A new find starts its Names with this name, and an existing one grows its
                    ' Names by one, so each find's names stay in order of increasing distance.
                    If FoundPardon Then
                        'Erster Namen in diesem Find
                        ReDim Ergebnis.BestFinds(ListIndex).Names(0)
                        NamesEntry = 0
                    Else
                        'Zusätzlicher Namen in diesem Find
                        ReDim Preserve Ergebnis.BestFinds(ListIndex).Names(Ergebnis.BestFinds(ListIndex).Names.Length)
                        NamesEntry = Ergebnis.BestFinds(ListIndex).Names.Length - 1
                    End If
                    Ergebnis.BestFinds(ListIndex).Names(NamesEntry).Name = .Name
                    ' A distance of 0.1 gives 90; with the Schranke 0.225 of
                    ' Compliance_CheckEntityList, every stored name is above 77.5.
                    Dim prz As Double = 100 - 100 * .Norm
                    Ergebnis.BestFinds(ListIndex).Names(NamesEntry).Norm = prz
                    Ergebnis.BestFinds(ListIndex).List_Code = CString(.Ref).Trim
                    Ergebnis.BestFinds(ListIndex).Entity_Id = CString(.ID).Trim
                Else
                    Exit For
                End If
            End With
        Next i

        ' Result fields are filled whether or not a find passed; Anzahl is the number of
        ' candidates scored.
        Ergebnis.Anzahl = dti.Rows.Count
        Ergebnis.ErwartungsWert0 = ErwartungsWert0 - 10 * (ErwartungsWert0Erweitert - ErwartungsWert0) / (CDouble(AnzOk) - 10)
        Ergebnis.Name = Name
        Ergebnis.Strasse = Street
        Ergebnis.ZipCode = ZipCode
        Ergebnis.Ort = City
        Ergebnis.LandISO = CountryISO
        Ergebnis.LandName = Country
        Ergebnis.RefNr = RefNr

        Ergebnis.Art = Art
        ' Only when at least one slot passed Schranke are list names and addresses added and NOTOK
        ' returned.
        If IsOutOfRange = False Then
            Compliance_SetResult(conn, Ergebnis, Algorithmus)
        Else
            Return COMPLIANCE_CHECKERG_OK
        End If
        Return COMPLIANCE_CHECKERG_NOTOK

    End Function

    ''' <summary>Reads the settings of the unattended list check from compliance.config in Path; False when the file is missing.</summary>
    Public Function Compliance_ReadConfig(ByVal Path As String, ByRef Firmennummer As String, ByRef Lizenznummer As String, ByRef UserKennung As String, _
                                          ByRef SchemaName As String, ByRef DBHandle As Integer, ByRef ServerHandle As Integer, ByRef ProgVers As String) As Boolean
        Dim FileName As String = IO.Path.Combine(CString(Path), "compliance.config")
        If Not File_Exists(FileName) Then Return False
        ' Each of the seven elements must exist directly under the root: for a missing one,
        ' Element returns Nothing and .Value throws. The two handles must be integer text for
        ' CInt.
        Dim c As XElement = XDocument.Load(FileName).Root
        Firmennummer = c.Element("Firmennummer").Value
        Lizenznummer = c.Element("Lizenznummer").Value
        UserKennung = c.Element("UserKennung").Value
        SchemaName = c.Element("SchemaName").Value
        DBHandle = CInt(c.Element("DBHandle").Value)
        ServerHandle = CInt(c.Element("ServerHandle").Value)
        ProgVers = c.Element("ProgVers").Value
        Return True
    End Function

    ''' <summary>The official date (OffizielleVersionVom) of each sanction list in Compliance_Versionen; "" for a list without one.</summary>
    Public Sub Compliance_GetListsVersionDate(ByVal DBHandle As Integer, ByVal LocalHost As Boolean, ByRef EU_CFSP As String, ByRef GB_CLT As String, _
                                              ByRef US_DPL As String, ByRef US_SDN As String, ByRef UN_1267 As String)
        Dim conn As New Type_Conn
        Using DB_Open(DBHandle, LocalHost, conn)
            Dim dt As DataTable = Table_Select(conn, "Compliance_Versionen", False, Nothing, Nothing, Nothing, Nothing)
            ' Looks up the first row of the given list code in the table loaded once above; an
            ' empty table or a code without a row gives "".
            Dim Stand = Function(ListCode As String) As String
                            If DataTable_IsEmpty(dt) Then Return ""
                            Dim r() As DataRow = dt.Select("List_Code = '" & ListCode & "'")
                            Return If(r.Length = 0, "", CString(r(0)("OffizielleVersionVom")))
                        End Function
            EU_CFSP = Stand("EU_CFSP") : GB_CLT = Stand("GB_CLT") : US_DPL = Stand("US_DPL") : US_SDN = Stand("US_SDN") : UN_1267 = Stand("UN_1267")
        End Using
    End Sub

    ''' <summary>
    ''' Checks the rows of Data that Filter selects ("" = all; columns Name, Art, Strasse, ZipCode, Ort, Land, LandISO,
    ''' Referenznummer where present) against every sanction list of database DBHandle (on this machine when
    ''' ServerHandle is not 0), saves the run as one session of Compliance_CheckList with its hits, and returns the
    ''' results of the rows with hits in Erg.
    ''' </summary>
    Public Sub Compliance_CheckEntityList(ByVal DBHandle As Integer, ByVal ServerHandle As Integer, ByVal Progress As ToolStripProgressBar, _
                                          ByVal Data As DataTable, ByVal Algorithmus As Integer, ByVal DatenQuelle As String, ByVal SchemaName As String, _
                                          ByVal Filter As String, ByVal BackupFiles As List(Of String), ByRef Erg As List(Of Type_ComplianceSingleCheckErg))
        ' Distance threshold for all rows: names at distance 0.225 or more are ignored, so a hit
        ' needs more than 77.5 % similarity.
        Const Schranke As Double = 0.225
        Dim conn As New Type_Conn, connData As New Type_Conn
        Erg = New List(Of Type_ComplianceSingleCheckErg)
        ' The good/bad guy tables and the saved session use the data database, while the lists are
        ' searched through DBHandle. Both opens are told whether ServerHandle is non-zero.
        Using DB_Open(DB_HDL_DATA, ServerHandle <> 0, connData)
            Dim GoodGuys As DataTable = Compliance_GetGuys(connData, "Compliance_GoodGuys")
            Dim BadGuys As DataTable = Compliance_GetGuys(connData, "Compliance_BadGuys")
            ' DataTable.Select with an empty filter returns every row.
            Dim Rows() As DataRow = Data.Select(Filter)
            If Progress IsNot Nothing Then Progress.Maximum = Rows.Length
            Using DB_Open(DBHandle, ServerHandle <> 0, conn)
                For i As Integer = 0 To Rows.Length - 1
                    Dim r As DataRow = Rows(i)
                    ' Reads a trimmed column value, or an empty string for a column Data does not
                    ' have, so any of the expected columns may be absent.
                    Dim Wert = Function(Spalte As String) If(Data.Columns.Contains(Spalte), CString(r(Spalte)).Trim, "")
                    Dim Ergebnis As New Type_ComplianceSingleCheckErg
                    ' Runs in index mode over persons and organisations and all four lists,
                    ' keeping the 100 closest candidates, with no exclusion words and no
                    ' stopwatch.
                    Dim Status As Integer = Compliance_SingleCheck(conn, "Compliance_IndexName", Algorithmus, Wert("Referenznummer"), Wert("Name"), Wert("Art"), Nothing, _
                        Wert("Strasse"), Wert("ZipCode"), Wert("Ort"), Wert("Land"), Wert("LandISO"), True, True, True, True, True, True, True, 100, Schranke, _
                        Ergebnis, Nothing, GoodGuys, BadGuys)
                    ' For a bad guy, Compliance_SingleCheck returns before filling Ergebnis, so
                    ' the added entry has empty fields and no finds. Compliance_SaveHits then
                    ' writes nothing for it, while Erg.Count still includes it.
                    If Status = COMPLIANCE_CHECKERG_NOTOK Or Status = COMPLIANCE_CHECKERG_ISBADGUY Then Erg.Add(Ergebnis)
                    If Progress IsNot Nothing Then Progress.Value = i + 1
                Next
            End Using
            SetSystemTimeWS(False) ' the session's time (GetSystemTime) is the server's, which no login has fetched in an unattended run
            ' PruefDaten reads "Schema: Source", followed by the backup file names in brackets
            ' when there are any, e.g. "S: Q (a.bak, b.bak)".
            Dim PruefDaten As String = SchemaName & ": " & DatenQuelle & If(BackupFiles Is Nothing OrElse BackupFiles.Count = 0, "", " (" & String.Join(", ", BackupFiles) & ")")
            ' Saved as a list check over all lists (flags 15) and both subject kinds (3), with the
            ' number of collected results as hit count and threshold 0.
            Dim MainID As String = Compliance_SaveSession(connData, COMPLIANCE_CHECK_MULTI, COMPLIANCE_LIST_CSFP Or COMPLIANCE_LIST_DPL Or COMPLIANCE_LIST_SDN Or COMPLIANCE_LIST_CLT, _
                                                          COMPLIANCE_CHECK_PERSON Or COMPLIANCE_CHECK_GROUP, PruefDaten, Erg.Count, 0)
            For Each e As Type_ComplianceSingleCheckErg In Erg
                ' A threshold of 0 against the percentage stores every result that has a find.
                Compliance_SaveHits(connData, e, MainID, 0)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Builds a four-character sound code. The first character is kept as given, the following
    ''' consonant groups become digits, vowels and other letters add nothing, and repeats of the
    ''' last digit are skipped. The result is padded with zeros and upper-cased. "Rupert" gives R163
    ''' and "Loo" gives L000; Nothing or an empty string gives 0000.
    ''' </summary>
    Public Function SoundexCode(ByVal data As String) As String

        Dim sb As New System.Text.StringBuilder

        If (Not (data) Is Nothing) AndAlso (data.Length > 0) Then

            Dim lastDigit As String = ""
            Dim memdigit As String = ""
            Dim digit As String = ""

            sb.Append(data.Substring(0, 1))

            ' The first letter's own digit is not remembered, so in "Pfab" the f after P still
            ' adds 1, giving P100.
            For i As Integer = 1 To data.Length - 1

                'check code for current character
                digit = data.Substring(i, 1).ToLower()
                memdigit = ""

                If "bfpv".IndexOf(digit) > -1 Then
                    memdigit = "1"
                ElseIf "cgjkqsxz".IndexOf(digit) > -1 Then
                    memdigit = "2"
                ElseIf "dt".IndexOf(digit) > -1 Then
                    memdigit = "3"
                ElseIf digit = "l" Then
                    memdigit = "4"
                ElseIf "mn".IndexOf(digit) > -1 Then
                    memdigit = "5"
                ElseIf digit = "r" Then
                    memdigit = "6"
                End If

                'check next digit and skip duplicates
                If memdigit <> lastDigit Then
                    sb.Append(memdigit)
                End If

                'exit if the Soundex code is four characters
                If sb.Length = 4 Then
                    Exit For
                End If

                'we found something
                If memdigit <> "" Then
                    ' lastDigit changes only on coded letters, so a vowel between two equal digits
                    ' does not separate them: "Bobob" gives B100.
                    lastDigit = memdigit
                End If

            Next

        End If

        'did we get a short value?
        If sb.Length < 4 Then
            sb.Append(New String("0"c, 4 - sb.Length))
        End If

        Return sb.ToString.ToUpper
    End Function

    'Vergleicht 2 Soundexcodes und gibt eine Zahl(für gutes Ergebnis 4, danach nach abnehmendem Wert)(miserables Ergebnis 1) 
    Public Function SoundExDifference(ByVal data1 As String, ByVal data2 As String) As Integer

        ' Compares the two sound codes. Equal codes score 4. Otherwise the score is 3 when the
        ' last three digits of the first code appear in the second, 2 for its digits 2-3 or 1-2,
        ' and else one point per single digit 1, 2 or 3 found anywhere in the second. The same
        ' first letter adds a point, and 0 becomes 1. R163 against R150 finds only "1" for 1, and
        ' the shared R makes 2.
        Dim retValue As Integer = 0
        Dim sndx1 As String = SoundexCode(data1)
        Dim sndx2 As String = SoundexCode(data2)

        If sndx1 = sndx2 Then
            retValue = 4
        Else
            ' SoundexCode always returns exactly four characters, so these substrings are in
            ' range.
            Dim dif1 As String = sndx1.Substring(1, 3)
            Dim dif2 As String = sndx1.Substring(2, 2)
            Dim dif3 As String = sndx1.Substring(1, 2)
            Dim dif4 As String = sndx1.Substring(1, 1)
            Dim dif5 As String = sndx1.Substring(2, 1)
            Dim dif6 As String = sndx1.Substring(3, 1)

            If sndx2.IndexOf(dif1) > -1 Then
                retValue = 3
            ElseIf sndx2.IndexOf(dif2) > -1 Then
                retValue = 2
            ElseIf sndx2.IndexOf(dif3) > -1 Then
                retValue = 2
            Else
                If sndx2.IndexOf(dif4) > -1 Then
                    retValue += 1
                End If
                If sndx2.IndexOf(dif5) > -1 Then
                    retValue += 1
                End If
                If sndx2.IndexOf(dif6) > -1 Then
                    retValue += 1
                End If
            End If

            If (sndx1.Substring(0, 1) = sndx2.Substring(0, 1)) Then
                retValue += 1
            End If

        End If

        Return CInt(IIf(retValue = 0, 1, retValue))

    End Function
    ''' <summary>
    ''' A second sound code variant. It upper-cases the name, writes ß as SS and keeps the first
    ''' letter, then adds one digit per coded letter unless it equals the last digit written.
    ''' Uncoded letters keep the previous digit. It stops at four characters and adds no zero
    ''' padding: "RUPERT" gives R163 and "LOO" gives just L.
    ''' </summary>
    Public Function GetSoundEx(ByVal sName As String) As String
        Dim sReturn As String
        Dim sLast As String
        Dim sCurr As String
        Dim l As Integer
        If sName.Length = 0 Then Return ""

        sName = sName.ToUpper.Replace("ß", "SS")
        sReturn = sName.Substring(0, 1)
        sLast = ""

        For l = 1 To sName.Length - 1
            sCurr = sName.Substring(l, 1)
            Select Case sCurr
                Case "B", "F", "P", "V"
                    sLast = "1"
                Case "C", "G", "J", "K", "Q", "S", "X", "Z"
                    sLast = "2"
                Case "D", "T"
                    sLast = "3"
                Case "L"
                    sLast = "4"
                Case "M", "N"
                    sLast = "5"
                Case "R"
                    sLast = "6"
                Case Else

            End Select

            ' While only the first letter is written, any digit is added, even one equal to the
            ' first letter's own code. After that, an uncoded letter leaves sLast unchanged, so
            ' EndsWith blocks the repeat and a vowel between equal digits does not separate them.
            If sReturn.Length = 1 OrElse Not sReturn.EndsWith(sLast) Then

                sReturn &= sLast
                If sReturn.Length = 4 Then Exit For

            End If

        Next l

        Return sReturn

    End Function

''' <summary>
''' One find: a list entry identified by List_Code and Entity_Id, with its matched names (closest
''' first) and its scored addresses. List_Name is the Liste/Stand text set by Compliance_SetResult.
''' </summary>
Public Structure Type_ComplianceMatches
    ''' <summary>
    ''' Compliance_SingleCheck stores a trimmed string here, and Compliance_GenerateProtokollMulti
    ''' the raw database value; GetFindIndex compares it as text.
    ''' </summary>
    Dim Entity_Id As Object
    Dim List_Code As String
    Dim List_Name As String
    Dim Names() As Type_ComplianceNameMatch
    Dim Addresses() As Type_ComplianceAddressMatch
    Dim Bemerkung As String
    Dim NormStreet As Double
    Dim NormZipCode As Double
    Dim NormCity As Double
    Dim NormCountry As Double
End Structure

''' <summary>
''' An address from the index, with its distance to the checked address for each part.
''' </summary>
Public Structure Type_ComplianceAddressMatch
    Dim Street As String
    Dim ZipCode As String
    Dim City As String
    Dim Country As String
    Dim ISOCountry As String

    ''' <summary>
    ''' Normalised street and city text from the index, used only for scoring.
    ''' </summary>
    Dim NormStreet As String
    Dim NormCity As String

    ''' <summary>
    ''' Distances per part; 10 marks a part that could not be compared because one side was empty.
    ''' </summary>
    Dim Norm_Street As Double
    Dim Norm_ZipCode As Double
    Dim Norm_City As Double
    Dim Norm_Country As Double
    Dim Norm_ISOCountry As Double
End Structure

Public Structure Type_ComplianceMatch
    Dim Entity_Id As Object
    Dim List_Code As String
    Dim List_Name As String
    Dim Name As Type_ComplianceNameMatch
    Dim Address As Type_ComplianceAddressMatch
    Dim Bemerkung As String
End Structure

End Module
