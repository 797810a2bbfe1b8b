Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

''' <summary>
''' The members of ATLAS its callers use that no part held: protocol and forms of an export
''' declaration (AM) from its DataSet, the PDFs of the customs' answers, company, goods and customs
''' office data, statistics of the server and the prepaid account.
''' </summary>
Partial Public Module ATLAS

#Region "Protokoll and forms of an AM"
    ''' <summary>
    ''' Writes the protocol of one declaration into ObjList (a new page first when NeueSeite): head,
    ''' parties, the header fields of the form's field list, the positions and, with CheckSemantik,
    ''' the errors the form's conditions find.
    ''' </summary>
    Public Sub AES_AMProt(ByVal Conn As Type_Conn, ByVal ds As DataSet, ByVal IDRec As String, ByVal Form As GarlaVex.COMFormProps, ByVal Path As String,
                          ByVal CheckSemantik As Boolean, ByVal ObjList As List(Of Type_PDFObj), ByVal NeueSeite As Boolean)
        ' x is the left margin and y the current drawing position, which grows after every item.
        ' LineHgt is the step used for header lines.
        Const Fnt As String = "Courier New"
        Dim x As Double = 18, y As Double = 20, LineHgt As Double = 4
        ' Only callers that append a further declaration to an ObjList already holding one need
        ' NeueSeite. AES_AMSendenOderProtokoll starts an empty list and passes False.
        If NeueSeite Then pdfImportItemNewPage(ObjList)
        ' Only the first AM row is read, so the DataSet is expected to hold one declaration, with
        ' its positions in AMPositionen.
        Dim am As DataRow = ds.Tables("AM").Rows(0)
        Dim ErrList As New List(Of Type_Error)
        ' The errors are collected once, before any drawing, so that ProtZeile can mark every
        ' listed field. Without CheckSemantik the list stays empty and no field is marked.
        If CheckSemantik Then Form.Field_CheckBedingungen(ErrList)

        pdfImportItemText(ObjList, x, y, "Protokoll der Ausfuhranmeldung", "Arial", 14, 1, True)
        ' The print time goes at x 250 on the same line as the title.
        pdfImportItemText(ObjList, 250, y, Now.ToString("dd.MM.yyyy HH:mm"), "Arial", 10, 0, True)
        y += 7
        pdfImportItemText(ObjList, x, y, "Bezugsnummer: " & CString(am("Bezugsnummer")) & "   MRN: " & CString(am("MRN")) & "   Zollstatus: " & Zollstatus_GetText(CString(am("Zollstatus"))), Fnt, 9, 0, True)
        y += LineHgt
        pdfImportItemLine(ObjList, x, y, 270, y, 0.3, 0, 0, 0)
        y += 2
        ' Each pair is (printed label, column prefix). A party is printed only when the AM table
        ' has both its Name and Land columns; for example "Vertreter" needs AnmelderVertreterName
        ' and AnmelderVertreterLand.
        For Each b() As String In New String()() {New String() {"Anmelder", "Anmelder"}, New String() {"Vertreter", "AnmelderVertreter"}, New String() {"Ausführer", "Ausfuehrer"}, New String() {"Subunternehmer", "Subunternehmer"}, New String() {"Empfänger", "Empfaenger"}}
            If ds.Tables("AM").Columns.Contains(b(1) & "Name") AndAlso ds.Tables("AM").Columns.Contains(b(1) & "Land") Then ImportBeteiligtenString(ds, ObjList, b(0), b(1), x, y, LineHgt)
        Next
        y += 2
        ' The header fields are the rows of the form's field list whose W(2088) column equals
        ' 'AM'. Each row's W(2032) value is used as the AM column name.
        For Each r As DataRow In Form.List_Fields.Select(W(2088) & " = 'AM'")
            Dim fn As String = CString(r(W(2032)))
            ' Fields missing from the AM table, or blank after Trim, are skipped, so the protocol
            ' lists only filled fields.
            If Not ds.Tables("AM").Columns.Contains(fn) OrElse CString(am(fn)).Trim = "" Then Continue For
            ' ProtZeile returns the y below the lines it drew, and that value becomes the start of
            ' the next field.
            y = ProtZeile(ObjList, x, y, fn, CString(am(fn)), "AM", fn, 0, ErrList)
        Next
        For p As Integer = 0 To ds.Tables("AMPositionen").Rows.Count - 1
            Dim pos As DataRow = ds.Tables("AMPositionen").Rows(p)
            ' A page break is checked only before each position, not between header fields or
            ' inside one position. Once y is above 190, a new page begins and y restarts at 20.
            If y > 190 Then pdfImportItemNewPage(ObjList) : y = 20
            y += 2
            pdfImportItemText(ObjList, x, y, "Position " & (p + 1).ToString, Fnt, 9, 1, True)
            y += LineHgt
            For Each fn As String In New String() {"Warennummer", "Warenbezeichnung", "Verfahren 1", "Ursprungsbundesland", "Rohmasse", "Eigenmasse", "Statistischer Wert", "Statistische Menge"}
                ' p + 1 is passed as the index, so position errors are matched per position
                ' counting from 1. Header fields use index 0.
                If pos.Table.Columns.Contains(fn) AndAlso CString(pos(fn)).Trim <> "" Then y = ProtZeile(ObjList, x, y, fn, CString(pos(fn)), "AMPositionen", fn, p + 1, ErrList)
            Next
        Next
        ' Only the number of errors is printed here; the fields themselves already carry the
        ' marker.
        If ErrList.Count > 0 Then
            y += 2
            pdfImportItemText(ObjList, x, y, "Fehler: " & ErrList.Count.ToString, Fnt, 9, 1, True)
        End If
    End Sub

    ''' <summary>One "name: value" line (long values wrapped), marked when the error list holds the field.</summary>
    Private Function ProtZeile(ByVal ObjList As List(Of Type_PDFObj), ByVal x As Double, ByVal y As Double, ByVal Bez As String, ByVal Wert As String,
                               ByVal Tbl As String, ByVal Feld As String, ByVal Index As Integer, ByVal ErrList As List(Of Type_Error)) As Double
        ' These module-level fields are set before ErrList.Exists calls FindError for each error,
        ' and they keep these values after the call.
        errTableName = Tbl : errFieldName = Feld : errFieldCont = Wert : errIndex = Index
        Dim Fehler As Boolean = ErrList.Exists(AddressOf FindError)
        pdfImportItemText(ObjList, x, y, Bez & ":", "Courier New", 8, 1, True)
        ' The value is wrapped at 90 characters. Each piece gets its own line, 4 units lower, in
        ' the value column at x + 60, and every piece of a faulty field carries the marker.
        For Each z As String In AES_SplitText(Wert, 90)
            pdfImportItemText(ObjList, x + 60, y, z & If(Fehler, "  <-- Fehler", ""), "Courier New", 8, 0, True)
            y += 4
        Next
        Return y
    End Function

    ''' <summary>The forms of a declaration: UZ, EUR1 and ATR are filled field by field, all others from their import spec.</summary>
    Public Function AES_Document_Make(ByVal Spec As String, ByVal ds As DataSet, ByVal DocumentBasename As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String,
                                      ByVal FremdID As String, ByVal TextBoxMode As Boolean, ByVal FormDef As Type_FormDefine) As ArrayList
        ' The comparison ignores case, so "uz" or "Eur1" also take the field-by-field path.
        Select Case Spec.ToUpper
            Case "UZ", "EUR1", "ATR"
                Return AES_Document_MakeWVB_UZ(ds, Spec, DocumentBasename, Bezugsnummer1, Bezugsnummer2, FremdID, TextBoxMode, FormDef)
        End Select
        Dim connobj As New Type_Conn, wh() As Type_FldVal = Nothing
        ' Spec serves both as the form name and as the key into the two import spec tables.
        TypeFldVal_Set(wh, "Name", Spec)
        Using DB_Open(1, True, connobj)
            Dim conf As DataTable = Table_Select(connobj, TBL.FORMULARIMPORTSPEC, False, Nothing, wh, Nothing, Nothing)
            Dim confPos As DataTable = Table_Select(connobj, TBL.FORMULARIMPORTSPECPOSITIONEN, False, Nothing, wh, Nothing, Nothing)
            ' The defaults of 1 for Modus, AnzMain and AnzSub apply when no spec row exists for
            ' Spec. confPos may be empty in that case.
            Dim Modus As Integer = 1, AnzMain As Integer = 1, AnzSub As Integer = 1
            If Not DataTable_IsEmpty(conf) Then
                ' Only the first spec row is used.
                Modus = CInteger(conf.Rows(0)("Modus")) : AnzMain = CInteger(conf.Rows(0)("AnzPosMain")) : AnzSub = CInteger(conf.Rows(0)("AnzPosSub"))
            End If
            ' The form data is the flat table from AM_Flach: one row per position, with the header
            ' values repeated in each row.
            Return GarlaVex.COMBrabevexDataTransfer.Document_FromList(connobj, DocumentBasename, Bezugsnummer1, Bezugsnummer2, FremdID, Spec, Modus, AM_Flach(ds), AnzMain, AnzSub, confPos, FormDef)
        End Using
    End Function

    ''' <summary>One row per position with the fields of the AM beside its own (the data of the forms); the position keeps its own where both have one.</summary>
    Private Function AM_Flach(ByVal ds As DataSet) As DataTable
        ' The copy keeps the position rows and their columns. An AM column is added only when no
        ' column of that name exists yet, so the position's value wins. For example, a Warennummer
        ' column in both tables keeps the position value, while an AM-only column such as MRN is
        ' added and filled in every row.
        Dim dt As DataTable = ds.Tables("AMPositionen").Copy
        For Each c As DataColumn In ds.Tables("AM").Columns
            If dt.Columns.Contains(c.ColumnName) Then Continue For
            dt.Columns.Add(c.ColumnName, c.DataType)
            For Each r As DataRow In dt.Rows
                ' Every position row gets the same value, taken from the first AM row.
                r(c.ColumnName) = ds.Tables("AM").Rows(0)(c.ColumnName)
            Next
        Next
        ' Without positions, the result is an empty table that still has every column.
        Return dt
    End Function

    ''' <summary>A UZ, EUR.1 or A.TR form from the declaration ds: addresses, goods list (an attachment for what does not fit), origin, masses.</summary>
    Public Function AES_Document_MakeWVB_UZ(ByVal ds As DataSet, ByVal Spec As String, ByVal DocumentBasename As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String,
                                            ByVal FremdID As String, ByVal TextBoxMode As Boolean, ByVal FormDef As Type_FormDefine) As ArrayList
        Dim conn As New Type_Conn, connlsg As New Type_Conn
        Dim Daten As DataTable = AM_Flach(ds)
        ' With no positions, no form is made and Nothing is returned; AES_DocumentsFromAM then
        ' skips the display.
        If Daten.Rows.Count = 0 Then Return Nothing
        Dim DocList As New ArrayList
        ' Both connections stay open for the whole fill: handle 1 as conn and handle 0 as connlsg.
        ' The document is opened on connlsg, heading lines are read on conn, and each field write
        ' receives both.
        Using c1 = DB_Open(1, True, conn), c2 = DB_Open(0, True, connlsg)
            Dim LokDocFormDef As New GarlaVex.COMFormProps(Spec, 0, FormDef, Nothing, DATATYPE.FORMULAR_EXTERN)
            Dim DocID As Object = GarlaVex.COMBrabevexDataTransfer.Document_Open(connlsg, Spec, DocumentBasename, Bezugsnummer1, Bezugsnummer2, "Standardformate", FremdID, FormDef.IDType)
            ' For a party prefix, this builds a FormelWerte expression over row 0. For example,
            ' "Ausfuehrer" reads AusfuehrerName, AusfuehrerStrasse, AusfuehrerLand, AusfuehrerPLZ
            ' and AusfuehrerOrt.
            Dim Adresse As Func(Of String, String) = Function(b) FormelWerte(Daten, 0, "%[" & b & "Name]\[" & b & "Strasse]\[" & b & "Land]{-}[" & b & "PLZ]{ }[" & b & "Ort]%")
            Dim Ausfuehrer As String = Adresse("Ausfuehrer"), Empfaenger As String = Adresse("Empfaenger")
            Dim Bestimmung As String = FormelWerte(Daten, 0, "=1|Länder|[Bezeichnung]|ISO([Bestimmungsland];'),Default(1)")
            Dim Befoerderung As String = CString(Daten.Rows(0)("Verkehrszweig Grenze"))
            ' The gross mass is the sum of Rohmasse over all positions; for example, 10 and 5 give
            ' "15 KG".
            Dim Roh As Double = 0
            For Each r As DataRow In Daten.Rows
                Roh += CDouble(r("Rohmasse"))
            Next
            Dim Rohmasse As String = Roh.ToString & " KG"
            ' Signature and place come from the exporter fields of the first row, and the date is
            ' today's date from GetSystemTime.
            Dim Unterschrift As String = CString(Daten.Rows(0)("AusfuehrerName"))
            Dim OrtDatum As String = CString(Daten.Rows(0)("AusfuehrerOrt")) & ", " & GetSystemTime().ToShortDateString
            Dim Ursprung As String = AES_GetUrsprungsland(Daten, Spec)
            ' The goods, grouped by origin (a heading per origin for the UZ), numbered for the A.TR.
            Dim Liste As String = "", Nummern As String = ""
            ' An empty filter returns all rows, sorted by Ursprungsland so that goods of the same
            ' origin are next to each other. The UZ headings depend on this, because a heading
            ' starts whenever the origin changes.
            Dim Sortiert() As DataRow = Daten.Select("", "Ursprungsland")
            ' Kat starts as Nothing, which VB compares like an empty string. So the first row gets
            ' a heading unless its own origin is empty.
            Dim Kat As String = Nothing
            For i As Integer = 0 To Sortiert.Length - 1
                Dim UL As String = CString(Sortiert(i)("Ursprungsland"))
                ' The domestic origin DE is looked up under "_A"; every other origin is looked up
                ' under its own code.
                If Spec.ToUpper = "UZ" AndAlso UL <> Kat Then Liste &= AES_GetKatline(conn, If(UL = "DE", "_A", UL)) : Kat = UL
                ' Numbering follows the sorted order, not the original position order. Nummern
                ' collects the same numbers for the A.TR numbers field.
                Liste &= (i + 1).ToString & ". " & CString(Sortiert(i)("Warenbezeichnung")).Trim & vbCrLf
                Nummern &= (i + 1).ToString & vbCrLf
            Next
            ' The UZ has two copies of the goods field, and the size of the first copy decides for
            ' both.
            Dim Feld As String = If(Spec.ToUpper = "UZ", "Warenbeschreibung/1", "Warenbeschreibung")
            Dim Zeilen As Integer, Zeichen As Integer, Breite As Single, Hoehe As Single, Attr As New Type_FieldAttr
            LokDocFormDef.Field_FindAttributes(Feld, Zeilen, Zeichen, Breite, Hoehe, Attr)
            Dim Anhang As String = ""
            ' Every entry ends in vbCrLf, so splitting on LF gives one piece more than there are
            ' lines. For example, 5 entries in a field with room for 4 lines give 6 - 1 = 5 > 4,
            ' and the list moves to the attachment. When Zeilen is 0, the list never moves.
            If Zeilen > 0 AndAlso Liste.Split(CChar(vbLf)).Length - 1 > Zeilen Then
                Anhang = Liste
                Liste = "siehe Anhangsliste"
            End If
            ' W writes one field of document DocID from row 0 of Daten. Inside this method, the
            ' local W hides the module's W.
            Dim W As Action(Of String, String) = Sub(fld, val) Document_WriteField(connlsg, conn, "", Daten, 0, DocID, FormDef.IDType, 0, True, Spec, fld, val, 0, 0)
            Select Case Spec.ToUpper
                Case "UZ"
                    ' The two UZ copies, with suffixes /1 and /2, are filled alike; only the
                    ' second copy gets place and date.
                    For Each n As String In New String() {"/1", "/2"}
                        W("Warenbeschreibung" & n, Liste) : W("Ursprungsland" & n, Ursprung) : W("Empfänger" & n, Empfaenger) : W("Absender" & n, Ausfuehrer)
                        W("Angaben über die Beförderung" & n, Befoerderung)
                        ' The net weight comes from AES_GetNettoGewicht with " KG" appended; the
                        ' gross weight is the sum computed above.
                        W("Menge" & n, "Bruttogewicht:" & vbNewLine & Rohmasse & vbNewLine & "Nettogewicht:" & vbNewLine & AES_GetNettoGewicht(Daten) & " KG")
                    Next
                    W("Ort und Datum/2", OrtDatum)
                Case "ATR"
                    W("Ausführer", Ausfuehrer) : W("Empfänger", Empfaenger) : W("Warenbeschreibung", Liste) : W("Laufende Nummern", Nummern)
                    W("Bestimmungsstaat", Bestimmung) : W("Angaben über die Beförderung", Befoerderung) : W("Rohgewicht (kg)", Rohmasse)
                    W("Staat/Gruppe/Gebiet", "Europäische Gemeinschaft") : W("Erklärung Unterschrift", Unterschrift) : W("Erklärung Ort und Datum", OrtDatum)
                Case "EUR1"
                    W("Ausführer", Ausfuehrer) : W("Empfänger", Empfaenger) : W("Warenbeschreibung", Liste) : W("Staaten/Gebiete 1", "Europäische Gemeinschaft")
                    W("Staaten/Gebiete 2", Bestimmung) : W("Bestimmungsstaat/Gebiet", Bestimmung) : W("Angaben über die Beförderung", Befoerderung)
                    W("Menge oder Rohgewichte", Rohmasse) : W("Staat/Gruppe/Gebiet", "Europäische Gemeinschaft") : W("Erklärung Unterschrift", Unterschrift)
                    W("Erklärung Ort und Datum", OrtDatum) : W("Ort und Datum", OrtDatum)
            End Select
            ' The attachment is prepared on the local form definition first and written as its own
            ' field afterwards, while the goods field keeps only the reference text.
            If Anhang <> "" Then
                AES_MakeBuchhalterNase(LokDocFormDef, "Anhangsliste", Anhang)
                W("Anhangsliste", Anhang)
            End If
            ' The finished document is added to DocList under the upper-case spec, and DocList is
            ' what the method returns.
            GarlaVex.COMBrabevexDataTransfer.DocIDListAdd(Spec.ToUpper, DocumentBasename, DocID, FormDef, DocList)
        End Using
        Return DocList
    End Function

    ''' <summary>Makes the forms DocArt of declaration ID and opens them in Container; Dokumente gets the list of the last form.</summary>
    Public Sub AES_DocumentsFromAM(ByVal ID As Object, ByVal DocArt() As String, ByVal Bezugsnummer1 As String, ByVal Bezugsnummer2 As String, ByVal FremdID As String,
                                   ByVal TextBoxMode As Boolean, ByVal Container As Object, ByRef Dokumente As ArrayList, ByVal FormDef As Object, ByVal ds As DataSet, ByVal Progress As ToolStripItem)
        ' The form definition takes company, user and form-database settings from the globals,
        ' uses data handle 0 on the local host, and uses IDs of type AES.
        Dim fd As New Type_FormDefine With {.FirmenNr = glb_Par.Firmen_Nummer, .User = glb_Par.User, .DBHandle_Maske = glb_connform.DBHandle, .LocalHost_Maske = glb_connform.LocalHost,
                                            .DBType_Maske = glb_connform.DBType, .DBHandle_Daten = 0, .LocalHost_Daten = True, .IDType = IDS.AES}
        ' A DataSet from the caller is used as it is. Only when none is given is declaration ID
        ' loaded from the local AM table.
        If ds Is Nothing Then
            Dim rd() As Type_RecDefine = {New Type_RecDefine With {.MaskenName = "AM", .IDRec = ID, .LocalHost = True}}
            Dim Form As New GarlaVex.COMFormProps("AM", 0, fd, rd, DATATYPE.DataSet)
            Form.Data_LoadRecord(rd(0), Nothing, "")
            ds = Form.List_Details
        End If
        Dim Prot As New List(Of Type_SaveProt)
        For Each Spec As String In DocArt
            ' fd is shared across the loop, so MaskenName is set to each spec before that form is
            ' made.
            fd.MaskenName = Spec
            ' Bezugsnummer1 serves as the document base name as well as the first reference
            ' number, and Bezugsnummer2 as the second.
            Dokumente = AES_Document_Make(Spec, ds, Bezugsnummer1, Bezugsnummer1, Bezugsnummer2, CString(ID), TextBoxMode, fd)
            ' Progress is used only when it is a ToolStripProgressBar; TryCast passes Nothing for
            ' any other item.
            If Dokumente IsNot Nothing Then WinFunctions.OEM_DocumentsMake(Dokumente, Container, CString(ID), DATATYPE.ArrayList, Nothing, glb_Par.UserKennung, Nothing, TryCast(Progress, ToolStripProgressBar), Prot, "")
        Next
    End Sub

    ''' <summary>
    ''' The AES list's jobs on stored declaration ID (OEM_DocumentsMake): Senden hands it to the server as the assistant does
    ''' (OEM_SendAMasXML; "" when sent, else why not: its status is one of Sperren, sent already or locked), else it prints
    ''' its protocol into PATH_DB\AES\Protokoll and returns the file's name.
    ''' </summary>
    Public Function AES_AMSendenOderProtokoll(ByVal Senden As Boolean, ByVal ID As String, ByVal LocalHost As Boolean, ByVal Sperren() As Type_FldVal) As String
        Dim f As GarlaVex.COMFormProps = Load_f(W(1044)), conn As New Type_Conn
        ' LocalHost decides whether the record is loaded from the local database or from the
        ' server.
        f.Data_LoadRecord(New Type_RecDefine With {.MaskenName = W(1044), .IDRec = ID, .LocalHost = LocalHost}, Nothing, "")
        Dim am As DataRow = f.List_Details.Tables(W(1044)).Rows(0), Status As String = CString(am("Zollstatus"))
        ' The first entry of Sperren carries an array of blocked status codes. Sending is refused
        ' only when Sperren is given and the current status is in it; the returned reason then
        ' names the code and its text.
        If Senden AndAlso Sperren IsNot Nothing AndAlso CType(Sperren(0).Value, String()).Contains(Status) Then Return "Zollstatus " & Status & " (" & Zollstatus_GetText(Status) & ")"
        If Senden Then
            ' The current user's ID is written into the loaded DataSet before it is serialized
            ' together with its schema.
            am("Username") = glb_Par.UserKennung
            ' Success means the send call returns the same ID; any other return value gives the
            ' rejection message.
            Return If(WinFunctions.OEM_SendAMasXML(f.List_Details, DataSet_ToXmlString(f.List_Details, XmlWriteMode.WriteSchema), 0L) = ID, "", "Der Server hat die Anmeldung nicht angenommen.")
        End If
        ' Protocol path: the file name comes from AES_GetPDFName plus ".PDF", and the folder under
        ' PATH_DB is created when it is missing.
        Dim Datei As String = COMDataToServer.AES_GetPDFName(ID) & ".PDF", Pfad As String = IO.Path.Combine(PATH_DB, "AES\Protokoll")
        Dir_Make(Pfad)
        Dim Obj As New List(Of Type_PDFObj)
        Using DB_Open(0, LocalHost, conn)
            ' CheckSemantik is True, so form errors are marked. NeueSeite is False because this
            ' object list starts empty.
            AES_AMProt(conn, f.List_Details, ID, f, IO.Path.Combine(Pfad, Datei), True, Obj, False)
        End Using
        ' The print document is given the collected objects, the page size values and the full
        ' target path; the caller receives only the file name.
        Dim pd As New GarlaVex.BrabevexPrintDocument(Obj, 308.7, 217, True, IO.Path.Combine(Pfad, Datei))
        Return Datei
    End Function
#End Region

#Region "Answers of the customs"
    ''' <summary>
    ''' Shows a document of declaration ID: the error, status and log reports made from the server's
    ''' tables, or the ABD / export proof the customs sent (stored with the declaration on the server).
    ''' </summary>
    Public Sub AES_PDFAnfordern(ByVal TblName As String, ByVal FktID As Long, ByVal Container As Object, ByVal ID As String, ByVal Bezugsnummer As String,
                                ByVal EmpfaengerName As String, ByVal MRN As String, ByVal Anzeigen As Boolean, ByVal Melden As Boolean)
        ' Files go to an AES folder under the user's temp path, which is created when it is
        ' missing.
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "AES")
        Dir_Make(Dir)
        Dim Datei As String = ""
        ' The assistant's and the list's function IDs for the same report share a case. Datei
        ' receives whatever the report function returns.
        Select Case CType(FktID, FKT)
            Case FKT.AESASSIST_TECHNISCHEFEHLER, FKT.AESLISTE_TECHNISCHEFEHLER : Datei = AES_FehlerBerichtE_Fehler(Dir, TblName, ID, "TechnischeFehler")
            Case FKT.AESASSIST_FACHLICHEFEHLER, FKT.AESLISTE_FACHLICHEFEHLER : Datei = AES_FehlerBerichtE_EXP_DAT(Dir, TblName, ID)
            Case FKT.AESASSIST_STATUSMELDUNG, FKT.AESLISTE_STATUSMELDUNG : Datei = AES_StatusBerichtE_EXP_DAT(Dir, TblName, ID)
            Case FKT.AESASSIST_LOGBUCH, FKT.AESLISTE_LOGBUCH : Datei = AES_LogbuchE_EXP_DAT(Dir, TblName, ID)
            Case Else
                ' Any other function ID fetches a stored PDF. The two proof IDs choose
                ' "Ausfuhrnachweis" and everything else "ABD"; the 4 or 5 passed to GetAMPDFFile
                ' follows that same choice.
                Dim Spalte As String = If(FktID = FKT.AESASSIST_AUSFUHRNACHWEIS OrElse FktID = FKT.AESLISTE_AMNACHWEIS, "Ausfuhrnachweis", "ABD")
                Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
                TypeFldVal_Set(wh, W(2006), ID)
                Using DB_Open(0, False, conn) ' the server's declarations (OEM_SendAMasXML), where its job stores the customs' PDFs
                    Dim b As Object = GetAMPDFFile(conn, TblName, If(Spalte = "ABD", 5, 4), ID)
                    ' Only a byte array is written to disk. Any other result leaves Datei empty,
                    ' which leads to the message when Melden is set.
                    If TypeOf b Is Byte() Then
                        ' The file name becomes, for example, the PDF name of the declaration
                        ' followed by "_ABD.PDF".
                        Datei = IO.Path.Combine(Dir, COMDataToServer.AES_GetPDFName(ID) & "_" & Spalte & ".PDF")
                        IO.File.WriteAllBytes(Datei, CType(b, Byte()))
                    End If
                End Using
        End Select
        ' A returned path that does not exist on disk also counts as missing. The PDF is shown
        ' only when Anzeigen is set, and the message only when Melden is set.
        If Datei <> "" AndAlso File_Exists(Datei) Then
            If Anzeigen Then WinFunctions.OEM_DisplayPDF(IO.Path.GetDirectoryName(Datei), IO.Path.GetFileName(Datei), Container, Bezugsnummer & " " & EmpfaengerName, "")
        ElseIf Melden Then
            ShowMessage("Für die Anmeldung " & Bezugsnummer & " (" & MRN & ") liegt dieses Dokument nicht vor.")
        End If
    End Sub

    ''' <summary>
    ''' Takes the customs answers to the company's declarations whose status on the server (srv, table glb_AMTblName) is in
    ''' StatusListe into the local declarations (table AM): status, MRN, process number, status text; ANr counts the changed ones.
    ''' </summary>
    Public Sub AES_DownLoadServer(ByVal srv As Type_Conn, ByVal StatusListe() As String, ByVal Progress As ToolStripItem, ByVal Container As Object, ByRef ANr As Long)
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2058), glb_Par.Firmen_Nummer)
        ' Without StatusListe, every declaration of the company is read from the server.
        If StatusListe IsNot Nothing Then TypeFldVal_Set(wh, "Zollstatus", StatusListe)
        Dim dt As DataTable = Table_Select(srv, glb_AMTblName, False, Nothing, wh, Nothing, Nothing)
        ' When the server returns no table, ANr is left unchanged.
        If dt Is Nothing Then Exit Sub
        Dim conn As New Type_Conn
        Using DB_Open(0, True, conn)
            For Each r As DataRow In dt.Rows
                Dim k() As Type_FldVal = Nothing, v() As Type_FldVal = Nothing
                TypeFldVal_Set(k, W(2006), CString(r(W(2006))))
                ' Declarations whose local status already equals the server's are skipped, so only
                ' real changes are written and counted.
                If CString(Table_GetFieldValue(conn, W(1044), k, "Zollstatus")) = CString(r("Zollstatus")) Then Continue For
                For Each c As String In {"Zollstatus", "MRN", "Statustext"}
                    TypeFldVal_Set(v, c, CString(r(c)))
                Next
                ' Vorgangsnummer is written as a Long with the type flag W(7001); the other three
                ' fields are written as strings.
                TypeFldVal_Set(v, "Vorgangsnummer", CLng(r("Vorgangsnummer")), W(7001))
                ' ANr is ByRef and only increased, so repeated calls add up; AES_SynchronisiereAES
                ' starts it at 0.
                If Table_RecUpdate(conn, W(1044), v, k) = ERR_SUCCESS Then ANr += 1
            Next
        End Using
    End Sub

    ''' <summary>
    ''' At program start: takes the server's customs status of the signed-in company's (FirmenNr) declarations whose
    ''' status is in StatusListe into the local table (AES_DownLoadServer); returns how many changed.
    ''' </summary>
    Public Function AES_SynchronisiereAES(ByVal FirmenNr As String, ByVal Progress As ToolStripItem, ByVal conn As Type_Conn, ByVal StatusListe() As String, ByVal Container As Object) As Long
        Dim ANr As Long = 0
        ' The caller's conn is opened on the server side, because LocalHost is False, for the
        ' duration of the download.
        Using DB_Open(0, False, conn)
            AES_DownLoadServer(conn, StatusListe, Progress, Container, ANr)
        End Using
        Return ANr
    End Function

    ''' <summary>Name of the office (Info) and its note (Oeff) from ZollstellenInfo; red when the code is unknown or, for EXT, no exit office.</summary>
    Public Sub Customs_GetInfo(ByVal Art As String, ByVal Code As String, ByRef Info As String, ByRef Oeff As String, ByRef OeffColor As Color)
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Code", Code)
        ' The defaults are empty texts and green; only an unknown code or a non-exit office turns
        ' the colour red.
        Info = "" : Oeff = "" : OeffColor = Color.LightGreen
        Using DB_Open(1, True, conn)
            Dim dt As DataTable = Table_Select(conn, "ZollstellenInfo", False, Nothing, wh, Nothing, Nothing)
            If DataTable_IsEmpty(dt) Then
                ' An empty Code with no matching row leaves both texts empty and the colour green,
                ' without any message.
                If Code <> "" Then Info = "Zollstelle " & Code & " unbekannt" : OeffColor = Color.Red
                Exit Sub
            End If
            Dim r As DataRow = dt.Rows(0)
            For Each c As String In New String() {"Bezeichnung", "Ort"}
                ' Info joins whichever of Bezeichnung and Ort exist, separated by a comma; for
                ' example "Hafen" and "Nord" give "Hafen, Nord".
                If dt.Columns.Contains(c) Then Info &= If(Info = "", "", ", ") & CString(r(c))
            Next
            If dt.Columns.Contains("Oeffnungszeiten") Then Oeff = CString(r("Oeffnungszeiten"))
            ' For Art "EXT", an office that is not flagged as an exit office replaces the
            ' opening-hours text with a red note.
            If Art = "EXT" AndAlso dt.Columns.Contains("IstAusgangsZollstelle") AndAlso Not CBoolean(r("IstAusgangsZollstelle")) Then
                Oeff = "keine Ausgangszollstelle" : OeffColor = Color.Red
            End If
        End Using
    End Sub
#End Region

#Region "Goods"
    ''' <summary>The official description of a commodity code (table Warenbezeichnung of database DBHandle); none without a code.</summary>
    Public Function GetWarennummerBezeichnung(ByVal Warennummer As String, ByVal DBHandle As Integer) As String
        If Warennummer = "" Then Return "" ' an empty condition is dropped, so any row would match
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Code", Warennummer)
        Using DB_Open(DBHandle, True, conn)
            Return CString(Table_GetFieldValue(conn, "Warenbezeichnung", wh, "Bezeichnung"))
        End Using
    End Function

    Public Function GetWarennummerMasseinheit(ByVal connobj As Type_Conn, ByVal Warennummer As String) As String
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Code", Warennummer)
        ' The unit is read through the caller's already open connection, from the same table that
        ' holds the descriptions.
        Return CString(Table_GetFieldValue(connobj, "Warenbezeichnung", wh, "Masseinheit"))
    End Function

    ''' <summary>Keeps the user's own description of a commodity code (Warenbezeichnungen, key Kürzel).</summary>
    Public Sub SaveWareOberbegriff(ByVal conn As Type_Conn, ByVal connobj As Type_Conn, ByVal Warennummer As String, ByVal Text As String)
        ' Blank codes are ignored, so no row is ever written under an empty Kürzel.
        If Warennummer.Trim = "" Then Exit Sub
        Dim wh() As Type_FldVal = Nothing, v() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Kürzel", Warennummer)
        TypeFldVal_Set(v, "Text", Text)
        ' When a row with this Kürzel exists, it is updated and only Text changes; otherwise a
        ' full row is inserted.
        If Table_GetRecCount(conn, "Warenbezeichnungen", wh) > 0 Then
            Table_RecUpdate(conn, "Warenbezeichnungen", v, wh)
        Else
            TypeFldVal_Set(v, "Kürzel", Warennummer)
            TypeFldVal_Set(v, "Warennummer", Warennummer)
            ' A new row gets its ID from Field_GetTextAutoID, based on the current time.
            TypeFldVal_Set(v, W(2006), Field_GetTextAutoID(Now, 0))
            Table_RecInsert(conn, "Warenbezeichnungen", v, False, False, Nothing)
        End If
    End Sub
#End Region

#Region "Companies and billing"
    ''' <summary>Company data for the bill: name, Zusatz, street, post code and place, price models (Referenz), discount (Art).</summary>
    Public Sub GetFirmenDaten(ByVal conn As Type_Conn, ByVal Firmennummer As String, ByRef Firmenname As String, ByRef Adresse4 As String, ByRef Adresse3 As String,
                              ByRef Adresse2 As String, ByRef PostPfad As String, ByRef Referenz As String, ByRef Firmenart As Integer, ByRef Test As Integer)
        ' With an empty partner, only the company number filters the rows. An unknown company
        ' leaves every ByRef argument as the caller passed it.
        Dim r As DataRow = Firma(conn, Firmennummer, "")
        If r Is Nothing Then Exit Sub
        ' Col gives "" for missing columns, so missing address parts do not fail. The
        ' postcode-and-place line is trimmed when either part is empty.
        Firmenname = Col(r, "Firma") : Adresse4 = Col(r, "Zusatz") : Adresse3 = Col(r, "Strasse") : Adresse2 = (Col(r, "Plz") & " " & Col(r, "Ort")).Trim
        PostPfad = Col(r, "EMail") : Referenz = Col(r, "Preismodelle") : Firmenart = CInteger(Col(r, "Rabatt")) : Test = CInteger(Col(r, "Test"))
    End Sub

    ''' <summary>Company FirmenNr of partner PartnerNr (the first of the partner when FirmenNr is empty).</summary>
    Public Sub GetFirmenDaten(ByVal conn As Type_Conn, ByVal PartnerNr As String, ByRef FirmenNr As String, ByRef FirmenName As String, ByRef Zusatz As String, ByRef Strasse As String,
                              ByRef PLZ As String, ByRef Ort As String, ByRef Kundenname As String, ByRef Security As Integer, ByVal Test As Integer)
        ' With FirmenNr empty, only PartnerNr filters, and the first row found sets FirmenNr. With
        ' both given, both must match.
        Dim r As DataRow = Firma(conn, FirmenNr, PartnerNr)
        If r Is Nothing Then Exit Sub
        FirmenNr = Col(r, "Firmennummer") : FirmenName = Col(r, "Firma") : Zusatz = Col(r, "Zusatz") : Strasse = Col(r, "Strasse")
        PLZ = Col(r, "Plz") : Ort = Col(r, "Ort") : Kundenname = Col(r, "CustomerAES") : Security = CInteger(Col(r, "Security"))
    End Sub

    Private Function Firma(ByVal conn As Type_Conn, ByVal Firmennummer As String, ByVal PartnerNr As String) As DataRow
        Dim wh() As Type_FldVal = Nothing
        ' Empty arguments add no condition, so with both empty every company row is selected and
        ' the first one is used.
        If Firmennummer <> "" Then TypeFldVal_Set(wh, W(2058), Firmennummer)
        If PartnerNr <> "" Then TypeFldVal_Set(wh, "PartnerNr", PartnerNr)
        Dim dt As DataTable = Table_Select(conn, TBL.ASP_FIRMEN, False, Nothing, wh, Nothing, Nothing)
        Return If(DataTable_IsEmpty(dt), Nothing, dt.Rows(0))
    End Function

    Private Function Col(ByVal r As DataRow, ByVal Name As String) As String
        ' A missing column reads as "" instead of raising an error.
        Return If(r.Table.Columns.Contains(Name), CString(r(Name)), "")
    End Function

    ''' <summary>The list of the billed declarations (dtPosition) behind a bill, one line each.</summary>
    Public Sub AES_PrintAbrechnungsProtokoll(ByVal conn As Type_Conn, ByVal Jahr As Integer, ByVal Monat As Integer, ByVal Firmennummer As String, ByVal Firmenname As String,
                                             ByVal Adresse3 As String, ByVal Adresse2 As String, ByVal PostPfad As String, ByVal Abrechnungsnummer As String,
                                             ByVal dtPosition As DataTable, ByVal Sammel As Boolean, ByVal Items As List(Of Type_PDFObj))
        Dim x As Double = 18, y As Double = 20
        pdfImportItemText(Items, x, y, If(Sammel, "Sammelabrechnung ", "Abrechnung ") & Abrechnungsnummer & " - Protokoll " & Monat.ToString("00") & "/" & Jahr.ToString, "Arial", 12, 1, True)
        y += 6
        pdfImportItemText(Items, x, y, "[" & Firmennummer & "] " & Firmenname & ", " & Adresse3 & ", " & Adresse2, "Arial", 9, 0, True)
        y += 5
        pdfImportItemLine(Items, x, y, 195, y, 0.3, 0, 0, 0)
        y += 2
        For Each r As DataRow In dtPosition.Rows
            ' After y 280 a new page begins at y 20; each declaration takes one line, 4 units
            ' high.
            If y > 280 Then pdfImportItemNewPage(Items) : y = 20
            ' Zeit_Angelegt goes through CDate, so every row must hold a date there. The other
            ' columns go through Col and may be missing.
            pdfImportItemText(Items, x, y, CDate(r("Zeit_Angelegt")).ToString("dd.MM.yyyy HH:mm") & "  " & Col(r, "Bezugsnummer") & "  " & Col(r, "MRN") & "  " & Col(r, "Zollstatus") & "  " & Col(r, "EmpfaengerName"), "Courier New", 8, 0, True)
            y += 4
        Next
        ' The count is drawn 2 units below the last line.
        pdfImportItemText(Items, x, y + 2, "Anzahl Anmeldungen: " & dtPosition.Rows.Count.ToString, "Arial", 9, 1, True)
    End Sub

    ''' <summary>Balance in cents of the company's prepaid account (ASP_Firmen.Kontostand); Sperre when it is locked or the company unknown.</summary>
    Public Function AES_AboKontostand(ByRef Sperre As Boolean) As Long
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2058), glb_Par.Firmen_Nummer)
        ' The balance is read from the global connection on glb_Server, not from the local data.
        Using DB_Open(ConnType_enm.GLOBAL, glb_Server, conn)
            Dim dt As DataTable = Table_Select(conn, TBL.ASP_FIRMEN, False, Nothing, wh, Nothing, Nothing)
            ' An unknown company counts as locked, with a balance of 0.
            If DataTable_IsEmpty(dt) Then Sperre = True : Return 0
            Sperre = CBoolean(dt.Rows(0)("Gesperrt"))
            Return CLng(dt.Rows(0)("Kontostand"))
        End Using
    End Function

    ''' <summary>Books Betrag (cents) on the prepaid account, leaving it at KontostandNeu; the booking is kept when Protokoll.</summary>
    Public Function AES_AboBucheAufKonto(ByVal conn As Type_Conn, ByVal KontostandNeu As Integer, ByVal Betrag As Integer, ByVal Protokoll As Boolean) As Boolean
        Dim wh() As Type_FldVal = Nothing, v() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2058), glb_Par.Firmen_Nummer)
        ' The caller computes the new balance; Betrag is used only for the booking row.
        TypeFldVal_Set(v, "Kontostand", KontostandNeu)
        ' When the update fails, the method returns False before any booking row is written or
        ' glb_Kontostand changes.
        If Table_RecUpdate(conn, TBL.ASP_FIRMEN, v, wh) <> ERR_SUCCESS Then Return False
        If Protokoll Then
            Dim b() As Type_FldVal = Nothing
            TypeFldVal_Set(b, W(2058), glb_Par.Firmen_Nummer)
            TypeFldVal_Set(b, "Betrag", Betrag)
            TypeFldVal_Set(b, "User", glb_Par.UserKennung)
            ' The booking time is written with the type flag W(7006).
            TypeFldVal_Set(b, "Zeit_Angelegt", GetSystemTime(), W(7006))
            Table_RecInsert(conn, "ASP_AboBuchungen", b, False, False, Nothing)
        End If
        ' The cached balance follows every successful update, even without Protokoll.
        glb_Kontostand = KontostandNeu
        Return True
    End Function
#End Region

#Region "Declarations on the server"
    Private Function TIA(ByVal FirmenNr As String) As DataTable
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        ' An empty FirmenNr adds no condition, so the rows of all companies in ASP_AES_TIA are
        ' returned.
        If FirmenNr <> "" Then TypeFldVal_Set(wh, W(2058), FirmenNr)
        Using DB_Open(ConnType_enm.GLOBAL, glb_Server, conn)
            Return Table_Select(conn, "ASP_AES_TIA", False, Nothing, wh, Nothing, Nothing)
        End Using
    End Function

    ''' <summary>Declarations of the last seven days on the server, per day with the first and last number.</summary>
    Public Function AES_GetStatistikDaten() As Type_AESStatistik
        Dim s As New Type_AESStatistik
        Dim dt As DataTable = TIA("")
        ' There are seven entries: index 0 is today and index 6 is six days ago. Datum is set even
        ' when no data arrives.
        ReDim s.LetzteTage(6)
        For i As Integer = 0 To 6
            Dim Tag As Date = Today.AddDays(-i)
            s.LetzteTage(i).Datum = Tag.ToString("dd.MM.yyyy")
            If dt Is Nothing Then Continue For
            For Each r As DataRow In dt.Rows
                ' Every day scans all rows again, so the table is read seven times.
                If CDate(r("Zeit_Angelegt")).Date <> Tag Then Continue For
                Dim n As Long = CLng(r("Vorgangsnummer"))
                ' The first row of a day sets VorgangVon whatever its number, because AnzAMReal is
                ' still 0; later rows can only lower it. For example, 40, 35 and 47 give Von 35,
                ' Bis 47 and a count of 3.
                If s.LetzteTage(i).AnzAMReal = 0 OrElse n < s.LetzteTage(i).VorgangVon Then s.LetzteTage(i).VorgangVon = n
                If n > s.LetzteTage(i).VorgangBis Then s.LetzteTage(i).VorgangBis = n
                s.LetzteTage(i).AnzAMReal += 1
            Next
        Next
        If dt IsNot Nothing Then
            ' The totals cover every row of the table, not only the last seven days.
            s.AnzAMReal = dt.Rows.Count
            For Each r As DataRow In dt.Rows
                s.AnzPosAMReal += CInteger(r("AnzahlPositionen"))
            Next
        End If
        Return s
    End Function

    ''' <summary>The inquiries to the service not yet answered (ASP_AES_Anfragen: ID, Anfragetext, Beantwortet).</summary>
    Public Function AES_GetAnfragenUnbeantwortet() As DataTable
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        ' Only rows with Beantwortet = 0 are selected; the value carries the type flag W(7001).
        TypeFldVal_Set(wh, "Beantwortet", 0, W(7001))
        Using DB_Open(ConnType_enm.GLOBAL, glb_Server, conn)
            Return Table_Select(conn, "ASP_AES_Anfragen", False, Nothing, wh, Nothing, Nothing)
        End Using
    End Function

    ''' <summary>Opens the list of all declarations (table AM) in Container.</summary>
    Public Sub AM_AlleAnmeldungen(ByVal Titel As String, ByVal Container As Object, ByVal Progress As ToolStripItem)
        SucheDatensatz(W(1044), True, False, Titel, True, Container)
    End Sub

    ''' <summary>First and last month with declarations of the company.</summary>
    Public Sub AES_GetAMDateMinMax(ByVal FirmenNr As String, ByRef MinDate As Date, ByRef MaxDate As Date)
        ' Without any declarations, both dates stay at today.
        MinDate = Today : MaxDate = Today
        Dim dt As DataTable = TIA(FirmenNr)
        If DataTable_IsEmpty(dt) Then Exit Sub
        ' The extremes start inverted, so the first row sets both of them.
        MinDate = Date.MaxValue : MaxDate = Date.MinValue
        For Each r As DataRow In dt.Rows
            Dim d As Date = CDate(r("Zeit_Angelegt"))
            If d < MinDate Then MinDate = d
            If d > MaxDate Then MaxDate = d
        Next
        ' The range widens to whole months. For example, rows from 14.03. to 02.05. give 01.03. to
        ' 31.05., the first of the following month minus one day.
        MinDate = New Date(MinDate.Year, MinDate.Month, 1) : MaxDate = New Date(MaxDate.Year, MaxDate.Month, 1).AddMonths(1).AddDays(-1)
    End Sub

    ''' <summary>The commodity codes (column Warennummer) and destinations (column Land) of the company's declarations.</summary>
    Public Sub AES_GetAMAlleWarennummernUndLaender(ByVal FirmenNr As String, ByRef dtWn As DataTable, ByRef dtLd As DataTable)
        Dim conn As New Type_Conn
        dtWn = New DataTable : dtWn.Columns.Add("Warennummer")
        dtLd = New DataTable : dtLd.Columns.Add("Land")
        ' SortedSet keeps each value once and in sorted order before the values are copied into
        ' the single-column tables.
        Dim Wn As New SortedSet(Of String), Ld As New SortedSet(Of String)
        Using DB_Open(0, True, conn)
            Dim wh() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(2058), FirmenNr)
            Dim am As DataTable = Table_Select(conn, W(1044), False, Nothing, wh, Nothing, Nothing)
            If Not DataTable_IsEmpty(am) Then
                For Each r As DataRow In am.Rows
                    If CString(r("Bestimmungsland")) <> "" Then Ld.Add(CString(r("Bestimmungsland")))
                    Dim p() As Type_FldVal = Nothing
                    ' Positions are read with one query per declaration, matching column W(2078)
                    ' to the declaration's W(2006) value.
                    TypeFldVal_Set(p, W(2078), r(W(2006)))
                    Dim pos As DataTable = Table_Select(conn, TBL.AMPOSITIONEN, False, Nothing, p, Nothing, Nothing)
                    If pos IsNot Nothing Then
                        For Each q As DataRow In pos.Rows
                            If CString(q("Warennummer")) <> "" Then Wn.Add(CString(q("Warennummer")))
                        Next
                    End If
                Next
            End If
        End Using
        For Each s As String In Wn
            dtWn.Rows.Add(s)
        Next
        For Each s As String In Ld
            dtLd.Rows.Add(s)
        Next
    End Sub

    ''' <summary>The customs numbers (TIN) of the declarants of the company's declarations.</summary>
    Public Function AES_GetAllAnmelderTINs(ByVal FirmenNr As String) As List(Of String)
        Dim l As New List(Of String), conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2058), FirmenNr)
        Using DB_Open(0, True, conn)
            Dim dt As DataTable = Table_Select(conn, W(1044), False, Nothing, wh, Nothing, Nothing)
            If dt IsNot Nothing Then
                For Each r As DataRow In dt.Rows
                    Dim t As String = CString(r("AnmelderTIN")).Trim
                    ' TINs are trimmed and blanks skipped; each TIN appears once, in order of
                    ' first appearance.
                    If t <> "" AndAlso Not l.Contains(t) Then l.Add(t)
                Next
            End If
        End Using
        Return l
    End Function

    ''' <summary>The data of declaration ID for the follow-up of its exit; False when it is not found.</summary>
    Public Function AES_LoadAMDataFromServer(ByVal ID As String, ByRef MRN As String, ByRef Bezugsnummer As String, ByRef AnmelderTIN As String, ByRef AusfuehrerTIN As String,
                                             ByRef AnmeldervertreterTIN As String, ByRef SubunternehmerTIN As String, ByRef Ausfuhrzollstelle As String, ByRef Empfaengername As String) As Boolean
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(2006), ID)
        Using DB_Open(0, True, conn)
            ' glb_AMTblName is read through handle 0 on the local host. Columns that are missing
            ' come back as "" through Col.
            Dim dt As DataTable = Table_Select(conn, glb_AMTblName, False, Nothing, wh, Nothing, Nothing)
            If DataTable_IsEmpty(dt) Then Return False
            Dim r As DataRow = dt.Rows(0)
            MRN = Col(r, "MRN") : Bezugsnummer = Col(r, "Bezugsnummer") : AnmelderTIN = Col(r, "AnmelderTIN") : AusfuehrerTIN = Col(r, "AusfuehrerTIN")
            AnmeldervertreterTIN = Col(r, "AnmelderVertreterTIN") : SubunternehmerTIN = Col(r, "SubunternehmerTIN") : Ausfuhrzollstelle = Col(r, "Ausfuhrzollstelle") : Empfaengername = Col(r, "EmpfaengerName")
        End Using
        ' When False is returned, all ByRef outputs keep the values the caller passed.
        Return True
    End Function
#End Region
End Module
