' Gathers contacts from several source tables (mail intake, users, companies joined with persons)
' into the distributor table ASP_Verteiler. Every source loop hands each row to
' Verwaltung_ZumVerteiler, which uses the e-mail address as the key and inserts a new row or, in
' update mode, overwrites the existing one; the two Markiere routines later set a status on
' distributor rows by company number. The file also imports compliance XML into the Compliance
' tables, exports CompliancePersonen as XML, caches resource objects in the shared glb_RessList,
' and offers small helpers for directories, dates, comparison, Roman numerals and timestamps.
' Protocol writing needs fw_protokoll_open before fw_protokoll_write while fw_protokoll_mode is
' True, and fw_protokoll_close turns the mode off again.
Imports GarlaVex.COMDB

Imports System.Net.Mail
Imports System.Security.Cryptography

Imports System.Xml

Imports System.Text

Partial Public Module COMModuleGlobals


#Region "Globale Datentypen"

   

#Region "Verwaltung von angeordneten Unternehmen"

    ''' <summary>
    ''' Returns False for a blank e-mail, or when the e-mail already exists and UpdateMode is False.
    ''' It returns True after updating an existing row, and after an insert only when the new id is
    ''' positive. All source loops funnel through here, so the same e-mail arriving from two sources
    ''' leads to one insert and, at most, later updates. The update's where clause matches by EMail,
    ''' so every row with that address is rewritten, although only the first row is inspected for
    ''' protected fields.
    ''' </summary>
    Private Function Verwaltung_ZumVerteiler(ByVal conn As Type_Conn, ByVal TableName As String,
                                          ByVal PartnerNr As String, ByVal FirmenNr As String,
                                          ByVal FirmenName As String,
                                          ByVal Name As String, ByVal Anrede As String,
                                          ByVal EMail As String, ByVal Telefon As String, ByVal Status As Int32,
                                          ByVal UpdateMode As Boolean) As Boolean
        Dim wert As Int32
        Dim tabelle As DataTable
        Dim fldval() As Type_FldVal

        Dim where() As Type_FldVal = Nothing

        ' The where clause uses the e-mail exactly as given, while the blank test below trims it.
        ' An input of "  " therefore returns False, but " a@b" is looked up with its leading space
        ' intact.
        TypeFldVal_Set(where, "EMail", EMail)

        If EMail.Trim = "" Then
            Return False
        End If

        '#############################
        ' wenn schon in Verteiler, dann beenden
        '#############################
        tabelle = Table_Select(conn, "ASP_Verteiler", False, Nothing, where, Nothing, Nothing)

        ' The number of distributor rows already holding this e-mail decides between insert (0)
        ' and update (greater than 0) further down.
        wert = tabelle.Rows.Count

        If (wert > 0) And (UpdateMode = False) Then
            Return False
        End If

        Dim tab As String
        Dim fna As String
        Dim tel As String

        Dim updateTel As Boolean = True
        Dim updateFna As Boolean = True


        ' Protection applies only when the existing row came from ASP_Anwender. A non-empty FANr
        ' there keeps the stored Firma, and a non-empty Telefon keeps the stored Telefon. Rows
        ' from other sources are overwritten in full.
        If UpdateMode = True And wert > 0 Then
            tab = CString(tabelle.Rows(0).Item("TableName"))
            If tab = "ASP_Anwender" Then
                fna = CString(tabelle.Rows(0).Item("FANr"))
                tel = CString(tabelle.Rows(0).Item("Telefon"))

                If fna <> "" Then
                    updateFna = False
                End If

                If tel <> "" Then
                    updateTel = False
                End If
            End If
        End If

        '#############################
        ' beim Import von CITAMIS werden nur fehlende Namen und EMails ergänzt, keine Telefonnummern
        '#############################
        fldval = Nothing
        Call TypeFldVal_Set(fldval, "TableName", TableName)
        Call TypeFldVal_Set(fldval, "Part_Nr", PartnerNr)
        Call TypeFldVal_Set(fldval, "FANr", FirmenNr)
        If updateFna Then
            Call TypeFldVal_Set(fldval, "Firma", FirmenName)
        End If

        Call TypeFldVal_Set(fldval, "Name", Name)
        Call TypeFldVal_Set(fldval, "Anrede", Anrede)
        Call TypeFldVal_Set(fldval, "EMail", EMail)
        If updateTel Then
            Call TypeFldVal_Set(fldval, "Telefon", Telefon)
        End If
        Call TypeFldVal_Set(fldval, "Status", Status, Type_FldVal.FLDTYPE.NUM)

        ' ToDelete is written only for new rows, as a NUM field with value Nothing; updates leave
        ' any existing ToDelete value unchanged.
        If wert = 0 Then
            Call TypeFldVal_Set(fldval, "ToDelete", Nothing, Type_FldVal.FLDTYPE.NUM)
        End If

        If wert > 0 Then
            ' Update
            Table_RecUpdate(conn, "ASP_Verteiler", fldval, where)
            Return True
        Else
            Dim tmpstd As Type_DBStandardValues ' Feld wird nicht gefüllt, da sonst die Systeminformation
            ' im Insert mit abgespeichert wird
            Dim id As Int64 = Table_RecInsert(conn, "ASP_Verteiler", fldval, True, False, tmpstd)
            If id < 0 Then
            End If
            ' An id of 0 or below counts as a failed insert.
            Return id > 0
        End If
    End Function


    ''' <summary>
    ''' Selects every company in ASP_LizenzModule with a license number exactly 10 characters long
    ''' and a Firmennummer below '04000', compared as text. GROUP BY yields one row per company, and
    ''' each row sets Status USER6_0 on all distributor rows with that FANr. Rows without a matching
    ''' FANr are untouched.
    ''' </summary>
    Public Sub Verwaltung_MarkiereFirmaUsing6_0(ByVal conn As Type_Conn)
        Dim tabelle As DataTable

        ' alle Unternehmen finden, die das alte 6.0 Programm verwenden
        Dim sql As String = "SELECT Firmennummer FROM ASP_LizenzModule WHERE ({ fn LENGTH(Lizenznummer) } = 10) AND (Firmennummer < '04000') GROUP BY Firmennummer ORDER BY Firmennummer"
        tabelle = Table_Select(conn, sql)

        For i As Integer = 0 To tabelle.Rows.Count - 1
            Dim nr As String = CString(tabelle.Rows(i).Item("Firmennummer"))


            Dim fldval() As Type_FldVal = Nothing
            Call TypeFldVal_Set(fldval, "Status", STATUSVERTEILER.USER6_0, Type_FldVal.FLDTYPE.NUM)

            Dim where2() As Type_FldVal = Nothing
            Call TypeFldVal_Set(where2, "FANr", nr)

            Call Table_RecUpdate(conn, "ASP_Verteiler", fldval, where2)
            Continue For
        Next
    End Sub
    ''' <summary>
    ''' Uses the same filter as the 6.0 routine, limited to module names AESNORMAL or AESEASY, and
    ''' writes STATUSVERTEILER.USERAES. A company in both result sets keeps whichever status was
    ''' written by the routine called last.
    ''' </summary>
    Public Sub Verwaltung_MarkiereFirmaUsingAES(ByVal conn As Type_Conn)
        Dim tabelle As DataTable

        ' alle Unternehmen finden, die das Programm verwenden
        Dim sql As String = "SELECT Firmennummer FROM ASP_LizenzModule WHERE ({ fn LENGTH(Lizenznummer) } = 10) AND (Firmennummer < '04000') AND ((ModulName = 'AESNORMAL') OR (ModulName = 'AESEASY')) GROUP BY Firmennummer ORDER BY Firmennummer"
        tabelle = Table_Select(conn, sql)

        For i As Integer = 0 To tabelle.Rows.Count - 1
            Dim nr As String = CString(tabelle.Rows(i).Item("Firmennummer"))


            Dim fldval() As Type_FldVal = Nothing
            Call TypeFldVal_Set(fldval, "Status", STATUSVERTEILER.USERAES, Type_FldVal.FLDTYPE.NUM)

            Dim where2() As Type_FldVal = Nothing
            Call TypeFldVal_Set(where2, "FANr", nr)

            Call Table_RecUpdate(conn, "ASP_Verteiler", fldval, where2)
            Continue For

        Next
    End Sub


#End Region

#End Region
    ''' <summary>
    ''' Both ByRef outputs are cleared first, so on a miss the caller sees empty strings and False.
    ''' On a hit, Part_Nr and Firma come from the first ASP_Firmen row with this FANr.
    ''' </summary>
    Public Function Verwaltung_FirmenDaten(ByVal conn As Type_Conn, ByVal FirmenNr As String, ByRef PartnerNr As String, ByRef FirmenName As String) As Boolean
        Dim fldval() As Type_FldVal = Nothing
        Call TypeFldVal_Set(fldval, "FANr", FirmenNr)
        PartnerNr = ""
        FirmenName = ""

        Dim tabelle As DataTable = Table_Select(conn, "ASP_Firmen", False, Nothing, fldval, Nothing, Nothing)
        If DataTable_IsEmpty(tabelle) Then
            Return False
        End If

        PartnerNr = CString(tabelle.Rows(0).Item("Part_Nr"))
        FirmenName = CString(tabelle.Rows(0).Item("Firma"))

        Return True



    End Function
#Region "Funktionen für das Mailentreckungsprojekt"
    ''' <summary>
    ''' Walks every ASP_MailEingang row and adds the sender as a distributor entry with status 0 and
    ''' UpdateMode False, so senders already in the list are skipped. "From" is bracketed in the
    ''' column list because FROM is an SQL keyword, while the row item is read by the plain name.
    ''' </summary>
    Public Sub Verwaltung_ZumVerteilerMailEingang(ByVal conn As Type_Conn)
        Dim FirmenNr As String
        Dim FirmenName As String
        Dim AnwenderName As String
        Dim AnwenderMail As String


        Dim tabelle As DataTable
        Dim fldval() As Type_FldVal = Nothing


        Call TypeFldVal_Set(fldval, "FANr")
        Call TypeFldVal_Set(fldval, "Firmenname")
        Call TypeFldVal_Set(fldval, "[From]")
        Call TypeFldVal_Set(fldval, "FromDisplayName")


        tabelle = Table_Select(conn, "ASP_MailEingang", False, fldval, Nothing, Nothing, Nothing)


        For i As Integer = 0 To tabelle.Rows.Count - 1

            ' The initializer resets PartnerNr on each pass, so a partner number found for one row
            ' cannot carry over to the next row, whose FANr may fail the lookup.
            Dim PartnerNr As String = ""

            FirmenNr = CString(tabelle.Rows(i).Item("FANr"))
            FirmenName = CString(tabelle.Rows(i).Item("Firmenname"))
            AnwenderName = CString(tabelle.Rows(i).Item("FromDisplayName"))
            AnwenderMail = CString(tabelle.Rows(i).Item("From"))

            '############################
            ' Daten ergänzen
            '############################
            If FirmenNr.Length = 5 Then
                ' Only a 5-character FANr is looked up. When the company is found, PartnerNr is
                ' filled and the mail's own company name is replaced by the master name; otherwise
                ' PartnerNr stays "" and the mail's name is kept.
                Dim gefundenerName As String = ""
                If Verwaltung_FirmenDaten(conn, FirmenNr, PartnerNr, gefundenerName) Then
                    FirmenName = gefundenerName
                End If
            End If

            Call Verwaltung_ZumVerteiler(conn, "ASP_MailEingang", PartnerNr, FirmenNr, FirmenName, AnwenderName, Nothing, AnwenderMail, Nothing, 0, False)

        Next

    End Sub

#End Region

    ''' <summary>
    ''' Copies every ASP_Anwender row into the distributor in insert-only mode with status 0. The
    ''' rows are tagged "ASP_Anwender", which later lets Verwaltung_ZumVerteiler protect their
    ''' FANr-based Firma and Telefon during updates.
    ''' </summary>
    Public Sub Verwaltung_ZumVerteilerAnwender(ByVal conn As Type_Conn)
        Dim FirmenNr As String
        Dim FirmenName As String
        Dim AnwenderName As String
        Dim AnwenderMail As String
        Dim AnwenderAnrede As String
        Dim AnwenderTel As String

        Dim tabelle As DataTable
        Dim fldval() As Type_FldVal = Nothing


        Call TypeFldVal_Set(fldval, "Part_Nr")
        Call TypeFldVal_Set(fldval, "FANr")
        Call TypeFldVal_Set(fldval, "Firma_Name")
        Call TypeFldVal_Set(fldval, "EMail")
        Call TypeFldVal_Set(fldval, "Telefon")
        Call TypeFldVal_Set(fldval, "Name")
        Call TypeFldVal_Set(fldval, "Anrede")


        tabelle = Table_Select(conn, "ASP_Anwender", False, fldval, Nothing, Nothing, Nothing)


        For i As Integer = 0 To tabelle.Rows.Count - 1

            Dim PartnerNr As String

            PartnerNr = CString(tabelle.Rows(i).Item("Part_Nr"))
            FirmenNr = CString(tabelle.Rows(i).Item("FANr"))
            FirmenName = CString(tabelle.Rows(i).Item("Firma_Name"))
            AnwenderName = CString(tabelle.Rows(i).Item("Name"))
            AnwenderMail = CString(tabelle.Rows(i).Item("EMail"))
            AnwenderAnrede = CString(tabelle.Rows(i).Item("Anrede"))
            AnwenderTel = CString(tabelle.Rows(i).Item("Telefon"))

            Call Verwaltung_ZumVerteiler(conn, "ASP_Anwender", PartnerNr, FirmenNr, FirmenName, AnwenderName, AnwenderAnrede, AnwenderMail, AnwenderTel, 0, False)

        Next
    End Sub

    ''' <summary>
    ''' Joins companies with their persons and sends each pair with UpdateMode True, so existing
    ''' e-mails are overwritten except for the fields protected on ASP_Anwender rows. These rows are
    ''' also tagged "ASP_Anwender", so they gain the same protection in later runs. Firma comes from
    ''' the company side; FANr and TelefonNr are read from the joined row.
    ''' </summary>
    Public Sub Verwaltung_ZumVerteilerKunden(ByVal conn As Type_Conn)
        Dim sql As String
        sql = "SELECT * FROM ASP_Firmen INNER JOIN ASP_Personen ON ASP_Firmen.FirmenNummer = ASP_Personen.FANr"
        Dim tabelle As DataTable = Table_Select(conn, sql)


        For i As Integer = 0 To tabelle.Rows.Count - 1
           
            Dim PartnerNr As String
            PartnerNr = CString(tabelle.Rows(i).Item("Part_Nr"))

            Dim FirmenNr As String
            FirmenNr = CString(tabelle.Rows(i).Item("FANr"))

            Dim FirmenName As String
            FirmenName = CString(tabelle.Rows(i).Item("Firma"))

            Dim AnwenderName As String
            AnwenderName = CString(tabelle.Rows(i).Item("Name"))

            Dim AnwenderMail As String
            AnwenderMail = CString(tabelle.Rows(i).Item("EMail"))

            Dim AnwenderAnrede As String
            AnwenderAnrede = CString(tabelle.Rows(i).Item("Anrede"))

            Dim AnwenderTel As String
            AnwenderTel = CString(tabelle.Rows(i).Item("TelefonNr"))


            Call Verwaltung_ZumVerteiler(conn, "ASP_Anwender", PartnerNr, FirmenNr, FirmenName, AnwenderName, AnwenderAnrede, AnwenderMail, AnwenderTel, 0, True)
        Next
    End Sub

    Public Sub Verwaltung_ZumVerteilerHinzufuegen()
        Dim conn As Type_Conn
        Using dbo As System.Data.Common.DbConnection = DB_Open(0, False, conn)
        End Using

    End Sub
#Region "XML File am Upload bereitstellen "

    ''' <summary>
    ''' Loads all CompliancePersonen rows, writes them as XML to a file beside the executable, then
    ''' passes that file to File_Upload with a target path built from glb_Par.Firmen_Nummer. The
    ''' connection is closed before writing, because the DataTable already holds the data.
    ''' </summary>
    Public Sub Compliance_Request()
        Dim fNa As String = "test.xml"
        Dim NewFNa As String = "C:\Inetpub\Www_root\Firmen\" & glb_Par.Firmen_Nummer & "\Compliance\" & fNa
        Dim BaseFNa As String = Application.StartupPath & "\" & fNa


        Dim ds As DataSet = New DataSet()

        Dim conn As New Type_Conn
        Using dbo As System.Data.Common.DbConnection = DB_Open(0, True, conn)
            Dim tabelle As DataTable = Table_Select(conn, "SELECT * FROM CompliancePersonen")
            ' DataSet.WriteXml names each row element after its table, so every person is written
            ' as a Request element.
            tabelle.TableName = "Request"
            ds.Tables.Add(tabelle)
        End Using


        ds.WriteXml(BaseFNa)
        File_Upload(BaseFNa, NewFNa)
    End Sub

#End Region

#Region "Compliance"

    ''' <summary>
    ''' A Nothing path switches to the fixed server file and opens database 0 instead of database 1.
    ''' With DTD processing ignored and no XmlResolver, reading the file fetches no external
    ''' resources. ReadXml infers one table per repeated element; the code expects the tables WHOLE,
    ''' ENTITY, NAME, ADDRESS, BIRTH, PASSPORT and CITIZEN to be present.
    ''' </summary>
    Public Sub Compliance_Import_EU_CFSP(ByVal Path As String)
        Dim Local As Integer = 1


        If Path Is Nothing Then
            Path = "c:\InetPub\www_root\compliance\global\global.xml"
            Local = 0
        End If

        Dim ds As DataSet = New DataSet()
        Dim settings As New XmlReaderSettings()
        settings.DtdProcessing = DtdProcessing.Ignore
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(Path, settings)
            ds.ReadXml(reader)
        End Using


        Dim dt As String
        dt = CString(ds.Tables("WHOLE").Rows(0).Item("Date"))


        ' The Date of the first WHOLE row is split on "/" and parts 2, 1 and 0, as ExtractItem
        ' numbers them, are joined without separators. A "dd/mm/yyyy" value would become
        ' "yyyymmdd" if the numbering starts at 0.
        Dim datum As String = ExtractItem(2, dt, "/", True) & ExtractItem(1, dt, "/", True) & ExtractItem(0, dt, "/", True)

        Dim conn As New Type_Conn

        Using dbo As System.Data.Common.DbConnection = DB_Open(Local, True, conn)
            Dim tmp As Type_FldVal() = Nothing
            Call TypeFldVal_Set(tmp, "list_code", "EU_CFSP")
            ' Only the EU_CFSP rows of ComplianceENTITY are removed before saving, so entries from
            ' other lists stay. Only the ENTITY table is passed the list date and the list code.
            Call Table_RecDelete(conn, "ComplianceENTITY", tmp)

            tblSave(conn, "ComplianceENTITY", ds.Tables("ENTITY"), datum, "EU_CFSP")
            tblSave(conn, "ComplianceNAME", ds.Tables("NAME"), Nothing, Nothing)
            tblSave(conn, "ComplianceADDRESS", ds.Tables("ADDRESS"), Nothing, Nothing)
            tblSave(conn, "ComplianceBIRTH", ds.Tables("BIRTH"), Nothing, Nothing)
            tblSave(conn, "CompliancePASSPORT", ds.Tables("PASSPORT"), Nothing, Nothing)
            tblSave(conn, "ComplianceCITIZEN", ds.Tables("CITIZEN"), Nothing, Nothing)
        End Using
    End Sub
#End Region

#Region "Funktionen des Wizza Projektes"
#Region "Suche nach Dateien eines Ornderbaumes"
    ''' <summary>
    ''' Depth-first walk: a folder's files are appended to the shared list before its subfolders are
    ''' visited, so every file of a parent precedes those of its children. Any error aborts the
    ''' whole walk and reaches the caller.
    ''' </summary>
    Public Sub ProcessDirectory(ByVal objDirectoryInfo As System.IO.DirectoryInfo, ByRef objArrayList As System.Collections.ArrayList)
        Try
            ' iterate through current directory
            If objDirectoryInfo.GetFiles().Length > 0 Then
                For Each objFileInfo As System.IO.FileInfo In objDirectoryInfo.GetFiles()
                    objArrayList.Add(objFileInfo)
                Next
            End If
            ' recurse
            If objDirectoryInfo.GetDirectories.Length > 0 Then
                For Each objADirectoryInfo As System.IO.DirectoryInfo In objDirectoryInfo.GetDirectories()
                    ProcessDirectory(objADirectoryInfo, objArrayList)
                Next
            End If
        Catch objException As Exception
            Throw objException

        End Try
    End Sub

    ''' <summary>
    ''' Wraps a path string in a DirectoryInfo and starts ProcessDirectory on it; the results
    ''' accumulate in the caller's list.
    ''' </summary>
    Public Sub ProcessAllDirectories(ByVal strPath As String, ByRef objArrayList As System.Collections.ArrayList)
        Try
            ' build the DirectoryInfo object
            ' from the give path
            Dim objDirectoryInfo As _
              New System.IO.DirectoryInfo(strPath)
            ' process the current folder
            ProcessDirectory(objDirectoryInfo, objArrayList)
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Collects files ending in ".eml", in any case, from the subfolders of sDir and their
    ''' descendants. Files lying directly in the top-level sDir are not added, because only d's
    ''' files are listed. An exception ends the scan at that level silently, and files already added
    ''' stay in the list.
    ''' </summary>
    Sub Files_GetList(ByVal sDir As String, ByRef l As List(Of String), ByVal Pattern As String)
        Try
            For Each d As String In System.IO.Directory.GetDirectories(sDir)
                For Each f As String In System.IO.Directory.GetFiles(d, "*.*")
                    If f.ToLower.EndsWith(".eml") Then
                        l.Add(f)
                    End If
                Next
                Files_GetList(d, l, "*.*")
            Next
        Catch excpt As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Registers the font file through AddFontResource, then sends a message to HWND_BROADCAST
    ''' through SendMessageINT.
    ''' </summary>
    Public Sub Font_Install(ByVal FontPath As String)
        Dim nRes As Long

        nRes = AddFontResource(FontPath)
        nRes = SendMessageINT(HWND_BROADCAST, &H1D, 0, IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Opens database 1 and returns Gruppe from the first RESSOURCE row with this Code, or "" if
    ''' none matches. The Using block disposes the connection on both return paths.
    ''' </summary>
    Public Function GetRessourceGruppe(ByVal Code As String) As String
        Dim conn As New Type_Conn

        Using dbo As System.Data.Common.DbConnection = DB_Open(1, True, conn)


            Dim where() As Type_FldVal = Nothing
            Call TypeFldVal_Set(where, "Code", Code)

            Dim tabelle As DataTable = Table_Select(conn, TBL.RESSOURCE, False, Nothing, where, Nothing, Nothing)
            If Not DataTable_IsEmpty(tabelle) Then
                Return CString(tabelle.Rows(0).Item("Gruppe"))
            End If

            Return ""
        End Using


    End Function

    ''' <summary>
    ''' Returns the first table of the web-service reply, or Nothing when the reply, its DataSet or
    ''' its tables are missing. Any exception sets glb_VerbindungOK to False and also returns
    ''' Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Function GetAESIDs(ByVal Firmennummer As String, ByVal VonDatum As Date, ByVal BisDatum As Date,
                              ByVal ZollStati() As String) As DataTable
        Try
            Dim ws As de.sybelix.www.wsGetData = ws_Get()
            Dim msg As de.sybelix.www.DataSetAndMessage =
                ws.wsGetAesIds(Firmennummer, VonDatum, BisDatum, ZollStati)

            If (msg Is Nothing) Then Return Nothing
            If (msg.ds Is Nothing) Then Return Nothing
            If (msg.ds.Tables.Count = 0) Then Return Nothing
            Return msg.ds.Tables(0)
        Catch ex As Exception
            glb_VerbindungOK = False
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Loads each name in AESRessources. "SOVA_AM" is never tried online, whatever OnLineMode says.
    ''' </summary>
    Public Sub GetAESRessources(ByVal OnLineMode As Boolean)

        For i As Integer = 0 To AESRessources.Length - 1
            GetRessource(AESRessources(i), (AESRessources(i) <> "SOVA_AM") And OnLineMode)
        Next
    End Sub
    ''' <summary>
    ''' Works as a cache over glb_RessList. The first call creates the list and adds the new
    ''' resource without consulting its group. Later calls with no group match by Code, ignoring
    ''' case. With a group, the first entry of that group is reused and reconfigured for Name, so
    ''' all resources of one group share a single object. Entries with DatenbankHandle 0 are reread;
    ''' if nothing matches, a new resource is appended. Each call queries the database for the
    ''' group.
    ''' </summary>
    Public Function GetRessource(ByVal Name As String, ByVal TryOnline As Boolean) As COMRessource
        Dim gruppe As String = GetRessourceGruppe(Name)


        If glb_RessList Is Nothing Then
            glb_RessList = New List(Of COMRessource)
            Dim r As New COMRessource(Name, Nothing, Nothing, TryOnline)
            glb_RessList.Add(r)
            Return r
        End If

        For i As Integer = 0 To glb_RessList.Count - 1
            If gruppe = "" Then
                If glb_RessList(i).Code.ToLower = Name.ToLower Then
                    If glb_RessList(i).DatenbankHandle = 0 Then
                        glb_RessList(i).ReadRess(Name, Nothing, Nothing)
                    End If

                    Return glb_RessList(i)
                End If
            Else
                If glb_RessList(i).Gruppe.ToLower = gruppe.ToLower Then
                    glb_RessList(i).ReadConfig(Name, TryOnline)
                    If glb_RessList(i).DatenbankHandle = 0 Then
                        glb_RessList(i).ReadRess(Name, Nothing, Nothing)
                    End If


                    Return glb_RessList(i)
                End If

            End If

        Next

        Dim rs As New COMRessource(Name, Nothing, Nothing, TryOnline)
        glb_RessList.Add(rs)

        Return rs

    End Function

    ''' <summary>
    ''' Maps 1 to 12 to German month names; any other index yields "???".
    ''' </summary>
    Function Date_MonthName(ByVal MonatIndex As Integer) As String
        Select Case MonatIndex
            Case 1
                Return "Januar"
            Case 2
                Return "Februar"
            Case 3
                Return "März"
            Case 4
                Return "April"
            Case 5
                Return "Mai"
            Case 6
                Return "Juni"
            Case 7
                Return "Juli"
            Case 8
                Return "August"
            Case 9
                Return "September"
            Case 10
                Return "Oktober"
            Case 11
                Return "November"
            Case 12
                Return "Dezember"
            Case Else
                Return "???"
        End Select
    End Function

    ''' <summary>
    ''' Monday is 1, and both 0 and 7 map to Sonntag, so Sunday-as-0 and Sunday-as-7 numberings both
    ''' work. Other values give "".
    ''' </summary>
    Function Date_DayName(ByVal TagIndex As Integer) As String
        Select Case TagIndex
            Case 1
                Return "Montag"
            Case 2
                Return "Dienstag"
            Case 3
                Return "Mittwoch"
            Case 4
                Return "Donnerstag"
            Case 5
                Return "Freitag"
            Case 6
                Return "Samstag"
            Case 0, 7
                Return "Sonntag"
            Case Else
                Return ""
        End Select
    End Function


#Region "Codetafel"

    ''' <summary>
    ''' Uses late-bound comparison on Object. When both values are numeric, they are compared as
    ''' numbers, so "9" against "10" gives LESS, while a text comparison would give GREATER. Two
    ''' dates are compared as formatted strings; anything else falls back to comparing CString
    ''' results.
    ''' </summary>
    Function Values_Compare(ByVal v1 As Object, ByVal v2 As Object) As VALS
        If v1 = v2 Then Return VALS.EQUAL

        If IsNumeric(v1) And IsNumeric(v2) Then
            If v1 < v2 Then
                Return VALS.LESS
            Else
                Return VALS.GREATER
            End If
        End If

        Dim v_1 As String = ""
        Dim v_2 As String = ""

        If IsDate(v1) And IsDate(v2) Then

            ' Putting the year first in a fixed-width pattern makes string order match
            ' chronological order.
            v_1 = CDate(v1).ToString("yyyy-MM-dd HH-mm-ss")
            v_2 = CDate(v2).ToString("yyyy-MM-dd HH-mm-ss")
        Else
            v_1 = CString(v1)
            v_2 = CString(v2)
        End If

        If v_1 = v_2 Then Return VALS.EQUAL
        If v_1 < v_2 Then Return VALS.LESS

        Return VALS.GREATER

    End Function

    Function Romanum2Dec(ByVal sRomZahl As String) As Long

        Dim ZifferVorher As String
        Dim Ziffer As String
        Dim wert As Long


        If Len(sRomZahl) >= 1 Then
            For stelle As Long = 1 To Len(sRomZahl)
                Ziffer = UCase(Mid$(sRomZahl, stelle, 1))

                Select Case ZifferVorher
                    Case "I"
                        ' InStr returns a position above 0 when the symbol is found, and that
                        ' counts as True here.
                        If (InStr("VXLCDM", Ziffer)) Then wert = wert - 2
                    Case "V"
                        If (InStr("XLCDM", Ziffer)) Then wert = wert - 10
                    Case "X"
                        If (InStr("LCDM", Ziffer)) Then wert = wert - 20

                    Case "L"
                        If (InStr("CDM", Ziffer)) Then wert = wert - 100
                    Case "C"
                        If (InStr("DM", Ziffer)) Then wert = wert - 200
                    Case "D"
                        Select Case Ziffer
                            Case "M"
                                wert = wert - 1000
                        End Select
                End Select
                Select Case UCase(Ziffer)
                    Case "I"
                        wert = wert + 1
                    Case "V"
                        wert = wert + 5
                    Case "X"
                        wert = wert + 10
                    Case "L"
                        wert = wert + 50
                    Case "C"
                        wert = wert + 100
                    Case "D"
                        wert = wert + 500
                    Case "M"
                        wert = wert + 1000
                    Case Else
                        Exit Function
                End Select
                ZifferVorher = Ziffer
            Next
            Romanum2Dec = wert
        End If
    End Function


#End Region

#Region "Rechnungswesen"
    ''' <summary>
    ''' After String_Filter, returns True only if every remaining character is '0'. "000" gives True
    ''' and "010" gives False; an empty remainder also gives True.
    ''' </summary>
    Public Function IstNullWert(ByVal w As String) As Boolean
        w = String_Filter(w, ".")

        IstNullWert = True

        For i = 0 To w.Length - 1
            IstNullWert = IstNullWert And (w(i) = "0")
            If IstNullWert = False Then
                Exit For
            End If
        Next
    End Function


#End Region

    ''' <summary>
    ''' Frame 0 is this method itself, so fw_protokoll_write passes 2 to reach its own caller. Any
    ''' failure, such as a depth beyond the stack or a frame whose method is not a MethodInfo,
    ''' returns an empty string.
    ''' </summary>
    Public Function GetCallingMethodName(ByVal StackDepth As Integer) As String
        Try
            ' Get the Stack for our current posisiton in code
            Dim objStackTrace As New Diagnostics.StackTrace()

            ' The Stack Frame desires is down one position from this method, so get it.
            Dim objMethodCalled As Diagnostics.StackFrame = objStackTrace.GetFrame(StackDepth)

            ' Get the MethodBase object from the Stack Frame.
            Dim objMethodBaseCalled As System.Reflection.MethodInfo = _
                  CType(objMethodCalled.GetMethod(), System.Reflection.MethodInfo)
            Return objMethodBaseCalled.Name
        Catch objException As Exception
            Return String.Empty
        End Try
    End Function
#End Region

#Region "Protokoll"
    Public Sub fw_protokoll_open()
        If fw_protokoll_mode = False Then Exit Sub
        ' Creates protocol.txt beside the executable, overwriting any earlier file, and writes
        ' with the system default encoding.
        fw_protokoll = New System.IO.StreamWriter(Application.StartupPath & "\protokoll.txt", False, System.Text.Encoding.Default)
    End Sub

    Public Sub fw_protokoll_write(ByVal Msg As String)
        Dim Header As String = ""


        If fw_protokoll_mode = False Then Exit Sub

        ' Each line has the form "(CallerName): message".
        fw_protokoll.WriteLine(Header & "(" & GetCallingMethodName(2) & "): " & Msg)
    End Sub

    Public Sub fw_protokoll_close()
        If fw_protokoll_mode = False Then Exit Sub
        fw_protokoll.Close()
        ' Turning the mode off after Close makes later write and close calls no-ops instead of
        ' touching the closed writer.
        fw_protokoll_mode = False
    End Sub
#End Region

    Function GetTimeStamp() As String
        Dim tempDate As DateTime = GetSystemTime()

        ' The hyphen-separated pattern contains no colons or slashes. The milliseconds come from a
        ' separate Now reading, not from tempDate, and are passed through String_Fill with '0' and
        ' width 3.
        Return tempDate.ToString("yy-MM-dd HH-mm-ss") & "-" & String_Fill(CString(Now.Millisecond), "0"c, 3, 0)
    End Function

End Module
