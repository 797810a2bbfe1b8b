Imports System.Data.Common
Imports System.Reflection
Imports System.Net.Mail
Imports LumiSoft.Net
Imports LumiSoft.Net.Mail
Imports LumiSoft.Net.MIME

Partial Public Module COMModuleGlobals

#Region "Zugriffsschlüssel für die ""Usernamen-Datei"" (Sites\..\App_Data\USERNAMEN.mdb)"
    ''' <summary>
    ''' Used as the key for COMCrypto.Decrypt in GetProgramParameter when a licence key string is
    ''' read without a database lookup.
    ''' </summary>
    Public Const PartnerCodeGarant As String = "<PARTNER-CODE>"
#End Region
#Region "Datentypes für the COMFormProps-Class"
#End Region

#Region "API-Funktionen zum lesen des Textes einer Textbox oder Memo-Box"
    Private Const EM_LINELENGTH As Integer = &HC1
    Private Const EM_LINEINDEX As Integer = &HBB
#End Region

#Region "Methods to manage the Document_Positions (auch serienbriieftauglich)"
    ''' <summary>
    ''' Writes one document position by walking the field configuration rows in dtconf and handing
    ''' each selected field to Document_WriteField, together with the row's Spezifikation and the
    ''' unchanged form, page and ID arguments.
    ''' </summary>
    Public Sub Document_WritePos(ByVal conndata As Type_Conn, ByVal connobj As Type_Conn, ByVal dtconf As DataTable, ByVal Daten As DataTable, ByVal Index As Integer, ByVal ID As Object, ByVal IDType As COMModuleGlobals.IDS, ByVal Pos As Integer, ByVal IsMainForm As Boolean, ByVal FormName As String, ByVal PageCount As Integer, ByVal PageAnz As Integer)
        Dim j As Integer
        Dim FieldName As String
        Dim Options As String
        Dim Any As Boolean
        Dim spez As String

        For j = 0 To dtconf.Rows.Count - 1
            ' Passing False removes the square brackets but keeps the name's letter case, so
            ' "[Name]" becomes "Name".
            FieldName = FieldName_Normal(CString(dtconf.Rows(j)("FeldNameFormular")), False)
            spez = CString(dtconf.Rows(j)("Spezifikation"))
            Options = CString(dtconf.Rows(j)("Optionen"))
            ' An empty option string selects the field for every form. Otherwise "M" selects it
            ' only on the main form and "S" only on sub-forms, so "MS" selects it on both and "X"
            ' on neither.
            Any = Options = ""
            If Not Any Then
                If Options.Contains("M") And IsMainForm Then
                    Any = True
                End If
                If Options.Contains("S") And Not IsMainForm Then
                    Any = True
                End If
            End If
            If Any Then
                Document_WriteField(conndata, connobj, spez, Daten, Index, ID, IDType, Pos, IsMainForm, FormName, FieldName, "", PageCount, PageAnz)
            End If
        Next

    End Sub

#End Region

#Region "Methods to manage the ASP-Configuration-Database"
    ''' <summary>
    ''' Reads the licence row matching LizNr from ASP_LIZENZEN and fills the ByRef outputs from it.
    ''' The return value is True only when exactly one row matched.
    ''' </summary>
    Public Function LizenzVorhanden(ByVal LizNr As String, ByRef DemoKunde As Boolean, ByRef Gesperrt As Boolean, ByRef Fristende As Boolean, ByRef FirmenNummer As String, ByRef GrenzDatum As Date, ByRef PartnerNummer As String, ByRef dtpartner As DataTable) As Boolean
        Dim conn As Type_Conn
        Dim dt As DataTable
        Dim fv(0) As Type_FldVal
        Dim s As String
        Dim fva() As Type_FldVal
        Dim ex As Exception
        Dim i As Integer

        conn = New Type_Conn
        fv(0).Name = W(2102) 'Lizenz'Nummer
        fv(0).Value = LizNr
        ' These defaults (demo, locked, not expired) stay in place on every early False return.
        ' FirmenNummer and GrenzDatum are not touched on those paths and keep the caller's values.
        DemoKunde = True
        Gesperrt = True
        Fristende = False
        PartnerNummer = ""
        Try
            Using dbconn As DbConnection = COMDB.DB_Open(GetDbType.ASPCONFIG, False, conn)
                fva = Nothing
                COMDB.TypeFldVal_Set(fva, W(2095)) 'Partner'Nummer
                ' dtpartner is read before the licence lookup, so the caller receives it even when
                ' no licence row matches.
                dtpartner = COMDB.Table_Select(conn, TBL.ASP_PARTNER, False, fva)
                dt = COMDB.Table_Select(conn, TBL.ASP_LIZENZEN, False, Nothing, fv)
                If DataTable_IsEmpty(dt) Then Return False
                FirmenNummer = CString(dt.Rows(0)(W(2058))) 'Firmen'Nummer
                PartnerNummer = CString(dt.Rows(0)(W(2095))) 'Partner'Nummer
                ' The date column is first read as text so that an empty value can leave
                ' GrenzDatum as Nothing, which is the default Date value, instead of converting
                ' it.
                s = CString(dt.Rows(0)("Grenzdatum"))
                If s = "" Then
                    GrenzDatum = Nothing
                Else
                    GrenzDatum = dt.Rows(0)("Grenzdatum")
                End If
                Gesperrt = CBoolean(dt.Rows(0)(W(2104))) 'Gesperrt'
                ' Only a five-character company number clears the demo flag: "12345" gives False,
                ' while "1234" keeps True. "-1" and an empty number force True again.
                If FirmenNummer.Length = 5 Then DemoKunde = False
                If FirmenNummer = "-1" Or FirmenNummer = String.Empty Then DemoKunde = True
                ' Fristende is decided by IsTimedOutASP_Lizenz against the current system time and
                ' the GrenzDatum read above.
                If IsTimedOutASP_Lizenz(conn, LizNr, GetSystemTime(), GrenzDatum) Then
                    Fristende = True
                End If
                ' With several matching rows, the outputs come from the first row but False is
                ' returned.
                Return dt.Rows.Count = 1
            End Using
        Catch ex
            ' On an exception, every SQL statement held in conn.SQLString is logged with the
            ' exception message. Outputs set before the failure keep their values.
            For i = 0 To conn.SQLString.Length - 1
                fw_protokoll_write(conn.SQLString(i) & "###" & ex.Message)
            Next
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the partner fields with fixed sample values first. They are overwritten only when
    ''' ASP_PARTNER has a row for PartnerNr, so an unknown number leaves the sample data in Par.
    ''' </summary>
    Private Sub GetPartnerDaten(ByVal conn As Type_Conn, ByVal PartnerNr As String, ByRef Par As Type_ProgramParameter)
        Dim dt As DataTable
        Dim fv() As Type_FldVal = Nothing

        ' Begin Initialisierung der Partnerdaten für das DEMO-Formular --------------------------------------------
        Par.Partner_Firma = "Beispiel Software GmbH"
        Par.Partner_Strasse = "Musterstraße 1"
        Par.Partner_Plz = "12345"
        Par.Partner_Ort = "Musterstadt"
        Par.Partner_Ansprechpartner = "Herr Mustermann"
        Par.Partner_EMail = "info@beispielsoftware.example"
        Par.Partner_Tel = "0000 / 000000"
        Par.Partner_Fax = "0000 / 000001"
        Par.AktuelleInfos = ""
        ' End Initialisierung der Partnerdaten für das DEMO-Formular --------------------------------------------

        COMDB.TypeFldVal_Set(fv, W(2095), PartnerNr) 'Partner'Nummer

        dt = COMDB.Table_Select(conn, TBL.ASP_PARTNER, False, Nothing, fv)
        If DataTable_IsEmpty(dt) Then
            Exit Sub
        End If

        ' Only the first matching row is used.
        Par.Partner_Firma = CString(dt.Rows(0)(COMModuleGlobals.W(2007)))
        Par.Partner_Strasse = CString(dt.Rows(0)("Strasse"))
        Par.Partner_Plz = CString(dt.Rows(0)("PLZ"))
        Par.Partner_Ort = CString(dt.Rows(0)("Ort"))
        Par.Partner_Ansprechpartner = CString(dt.Rows(0)("Ansprechpartner"))
        Par.Partner_EMail = CString(dt.Rows(0)("EMail"))
        Par.Partner_Tel = CString(dt.Rows(0)("Telefon"))
        Par.Partner_Fax = CString(dt.Rows(0)("Fax"))
        Par.AktuelleInfos = CString(dt.Rows(0)("Information"))
    End Sub

#End Region

#Region "Authentifizierung von Usern über eine E-Mail"
    ''' <summary>
    ''' The code is the decimal text of the sum of the character codes of the trimmed, lowercased
    ''' address. For example "ab" gives 97 + 98 = "195", and " AB " gives the same.
    ''' </summary>
    Public Function Authentifizierung_CodeFromMailAddress(ByVal EMail As String) As String
        Dim s As String

        s = EMail.Trim.ToLower
        Dim ci As Long = 0
        For i As Integer = 0 To s.Length - 1
            ci += Asc(s.Chars(i))
        Next
        Return ci.ToString()
    End Function

    ''' <summary>
    ''' Mails the code derived from the address, then prompts until the code is typed or the input
    ''' is blank. EMailAuth, passed ByRef, remembers the address last mailed so that repeated calls
    ''' do not send again.
    ''' </summary>
    Public Function AuthentifizierungOk(ByRef ConnectionName As String, ByRef PartnerMailImpressum As String, ByRef EMailAuth As String, ByVal EMail As String, ByVal Anrede As String, ByVal Name As String) As Boolean
        Dim ci As String
        Dim r As String
        Dim s As String
        Dim mailtext As String
        Dim subject As String

        s = EMail.Trim.ToLower
        ci = Authentifizierung_CodeFromMailAddress(EMail)

        subject = "Authentifizierungscode für PriraLio"
        mailtext = ""
        mailtext = "Sehr geehrte"
        ' Appends "r" only for "HERR" in any case, giving "Sehr geehrter Herr …" and otherwise
        ' "Sehr geehrte Frau …".
        If Anrede.ToUpper = "HERR" Then mailtext &= "r"
        mailtext &= " " & Anrede & " " & Name & "," & vbCrLf
        mailtext &= "Ihr Authentifizierungscode lautet: " & ci & vbCrLf & vbCrLf
        mailtext &= PartnerMailImpressum
        r = "Ihr Authentifizierungscode wurde Ihnen soeben per E-Mail zugeschickt. Bitte geben Sie diesen ein:"
        ' The comparison uses the trimmed, lowercased address, so the same address in different
        ' case or spacing is not mailed a second time; only the prompt text changes.
        If s <> EMailAuth Then
            Using ws11_getdaten As de.sybelix.www.wsGetData = COMDB.ws_Get
                If ws11_getdaten.SendMailFromInfo(ConnectionName, s, Name, subject, mailtext, Nothing).ToUpper <> "OK" Then
                    Return True
                End If
            End Using
            ' EMailAuth is updated only after the web service answered "OK".
            EMailAuth = s
        Else
            r = "Ihr Authentifizierungscode wurde Ihnen bereits per E-Mail zugeschickt. Bitte geben Sie diesen ein:"
        End If
        ' Cancelling InputBox returns "", which ends the loop. Input is compared untrimmed, so "
        ' 195" does not match "195" and prompts again.
        Do
            s = InputBox(r)
        Loop Until s = ci Or s.Trim = ""
        Return s = ci

    End Function


#End Region

    ''' <summary>
    ''' Returns the PDF stored for record ID. PDFTyp 5 and 4 are read from the local columns ABD and
    ''' Ausfuhrnachweis. When that gives nothing, or for any other type, the file is downloaded
    ''' through the web service, and an exception there gives Nothing.
    ''' </summary>
    Public Function GetAMPDFFile(ByVal connserver As Type_Conn, ByVal TblDef As Object, ByVal PDFTyp As Integer, ByVal ID As String) As Byte()
        Dim BLOBName As String, s As String
        Dim PDFBlob() As Byte = Nothing
        Dim FldVal() As Type_FldVal = Nothing

        COMDB.TypeFldVal_Set(FldVal, W(2006), ID) 'ID
        s = ""
        Select Case PDFTyp
            Case 5
                s = "ABD"
            Case 4
                s = "Ausfuhrnachweis"
        End Select

        ' For PDFTyp values other than 4 and 5, s stays "" and the local read is skipped.
        If s <> "" Then
            PDFBlob = COMDB.Table_GetFieldValue(connserver, TblDef, FldVal, "[" & s & "]")
        End If
        If Not PDFBlob Is Nothing Then Return PDFBlob
        Try
            Dim ws11_getdaten As de.sybelix.www.wsGetData = COMDB.ws_Get
            Return ws11_getdaten.wsDownloadPDF(COMDB.Table_NameFromHandle(TblDef), PDFTyp, ID)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "General: PROGRAM - ParameterObject"
    ''' <summary>
    ''' Fills Par either from a licence key string alone or from the configuration database. The
    ''' database path reads Par.LizenzNummer, Firmen_Nummer, UserKennung, ProgrammStatus and
    ''' GrenzDatum without setting them, so the caller must fill these first.
    ''' </summary>
    Public Sub GetProgramParameter(ByVal LizenzKey As String, ByRef Par As Type_ProgramParameter)
        Dim str() As String
        Dim dt As DataTable
        Dim dt_lizenz As DataTable
        Dim i As Integer
        Dim conn As Type_Conn
        Dim FldValues4LizenzModule() As Type_FldVal
        Dim FldValues4Anwender() As Type_FldVal
        Dim FldValues4Firmen() As Type_FldVal
        Dim dt_anwender As DataTable
        Dim dt_firmen As DataTable
        Dim ScriptDir As String
        Dim DefaultOrdner() As DataRow
        Dim IsDemoOnly As Boolean
        conn = New Type_Conn

        ' These resets run on both paths, so values from an earlier call never survive into the
        ' result.
        Par.ProgrammModule = Nothing
        Par.Rechenzentrum = "BEX"
        Par.ModeAutoSave = AUTOSAVEMODE.NONE
        Par.Ueberschrift = glb_ProgrammName & " " & glb_PriraLioVersion
        Par.ProgrammName = Par.Ueberschrift
        Par.Sachbearbeiter_UsernameFremd = ""
        Par.Sachbearbeiter_UserPasswordFremd = ""
        Par.Sachbearbeiter_Name = ""
        Par.Sachbearbeiter_Anrede = ""
        Par.Sachbearbeiter_Vorname = ""
        Par.Sachbearbeiter_Telefon = ""
        Par.Sachbearbeiter_EMail = ""
        Par.Firmen_Name = ""
        Par.User = ""
        Par.HostRechenzentrum = ""
        Par.Impressum = ""

        ' A non-empty key skips the database entirely. The Sachbearbeiter, partner and Impressum
        ' fields then stay at the empty values set above.
        If CString(LizenzKey) <> "" Then 'For Application to Application intergration without authentification ...
            ' Der gesamte Zugriff erfolgt mit dem PartnerConnectString durch die Software des ausgelieferten Dienstes
            ' Das Anwendungsprogramm nutzt diese Kennung der EntwicklerSoftware also nur zur gefahrlosen Identifikation des APP-Systems
            str = COMCrypto.Decrypt(LizenzKey, PartnerCodeGarant).Split(";")
            Par.Firmen_Nummer = str(0).Trim
            Par.Firmen_Name = str(1).Trim
            Par.Firmen_Zusatz = str(2).Trim
            Par.Firmen_PLZ = str(3).Trim
            Par.Firmen_Ort = str(4).Trim
            Par.Firmen_Strasse = str(5).Trim
            dt = New DataTable
            dt.Columns.Add(W(2058)) 'Firmen'Nummer
            dt.Columns.Add(W(2102)) 'Lizenz'Nummer
            dt.Columns.Add(W(2100)) 'Modulname
            dt.Columns.Add("Aktivierungsdatum")
            dt.Columns.Add("Grenzdatum")
            ' The module table uses the column names that Modul_Freigeschaltet filters on. The
            ' rows carry no Grenzdatum, so Modul_Freigeschaltet treats these modules as having no
            ' end date.
            For i = 6 To str.Length - 1
                dt.Rows.Add(Par.Firmen_Nummer, Nothing, str(i), Nothing, Nothing)
            Next
            Par.ProgrammStatus = PROGSTATE.KEYOK
            ' An empty company name marks the key as faulty. ProgrammModule is still assigned
            ' below.
            If Par.Firmen_Name = String.Empty Then
                Par.Firmen_Name = "<Schlüssel fehlerhaft !>"
                Par.ProgrammStatus = PROGSTATE.APPCONFIGKEYERROR
            End If
            Par.ProgrammModule = dt
            Exit Sub 'If Application to Application intergration without authentification ...
        End If

        Using dbconn As DbConnection = COMDB.DB_Open(GetDbType.ASPCONFIG, False, conn) 'Für die Lizenz'Config-Datei
            IsDemoOnly = False
            FldValues4Anwender = Nothing
            ' Demo users are looked up by licence number in the company number column. Other users
            ' are looked up by company number and user name together.
            If glb_Par.DemoOnly Then
                COMDB.TypeFldVal_Set(FldValues4Anwender, W(2058), Par.LizenzNummer, W(7000)) 'FirmenNummer, "Lizenz'Nummer, And-WHERE-Verknüpfung) Für Das Anmelden mit Demo-Key
                ' Status 0 shows the end date in the heading; any other status shows the expired
                ' text.
                If Par.ProgrammStatus = 0 Then
                    Par.Ueberschrift = Par.Ueberschrift & " (Demo - Befristet lizensiert bis " & CString(Par.GrenzDatum) & ")"
                Else
                    Par.Ueberschrift = Par.Ueberschrift & " (Demo - Die befristete Lizenz ist abgelaufen)"
                End If
            Else
                COMDB.TypeFldVal_Set(FldValues4Anwender, W(2058), Par.Firmen_Nummer, W(7000)) 'FirmenNummer
                COMDB.TypeFldVal_Set(FldValues4Anwender, "Username", Par.UserKennung, W(7000)) 'User an der FirmenNr. (Q_ADMIN)
            End If
            dt_anwender = COMDB.Table_Select(conn, TBL.ASP_ANWENDER, False, Nothing, FldValues4Anwender, Nothing)
            ' Without a user row the method returns before partner data and Impressum are set,
            ' leaving them empty.
            If DataTable_IsEmpty(dt_anwender) Then Exit Sub

            Par.Sachbearbeiter_UsernameFremd = CString(CString(dt_anwender.Rows(0)("UsernameFremd")))
            Par.Sachbearbeiter_UserPasswordFremd = CString(CString(dt_anwender.Rows(0)("UserPasswordFremd")))
            Par.Sachbearbeiter_Name = CString(CString(dt_anwender.Rows(0)(W(2007))))
            Par.Sachbearbeiter_Anrede = CString(dt_anwender.Rows(0)("Anrede"))
            Par.Sachbearbeiter_Vorname = CString(dt_anwender.Rows(0)("Vorname"))
            Par.Sachbearbeiter_Telefon = CString(dt_anwender.Rows(0)("Telefon"))
            Par.Sachbearbeiter_EMail = CString(dt_anwender.Rows(0)("EMail"))
            Par.Firmen_Name = CString(dt_anwender.Rows(0)("Firma_Name"))
            Par.User = CString(CString(dt_anwender.Rows(0)(W(2101))))
            Par.MandantAES = CString(dt_anwender.Rows(0)("MandantAES")).Trim
            Dim FldValues4Rechenzentrum() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(FldValues4Rechenzentrum, W(2006), Par.Rechenzentrum)
            ' The URL is looked up with the Rechenzentrum value Par holds at this point, that is,
            ' before the company row is read.
            Par.HostRechenzentrum = COMDB.Table_GetFieldValue(conn, "ASP_Rechenzentrum", FldValues4Rechenzentrum, "Url")
            ' An empty MandantAES falls back to the company number.
            If Par.MandantAES = "" Then Par.MandantAES = Par.Firmen_Nummer
            If Not glb_Par.DemoOnly Then
                FldValues4Firmen = Nothing
                COMDB.TypeFldVal_Set(FldValues4Firmen, W(2058), Par.Firmen_Nummer, W(7000)) 'FirmenNummer
                dt_firmen = COMDB.Table_Select(conn, TBL.ASP_FIRMEN, False, Nothing, FldValues4Firmen, Nothing, Nothing)
                If Par.Rechenzentrum = "" Then Par.Rechenzentrum = CString(dt_firmen.Rows(0)("Rechenzentrum")).Trim
                If Par.Rechenzentrum = "" Then Par.Rechenzentrum = "BEX"
                Par.Firmen_Name = CString(dt_firmen.Rows(0)("Firma"))
                Par.BIN = CString(dt_firmen.Rows(0)("BIN"))
                Par.Zollnummer = CString(dt_firmen.Rows(0)("Zollnummer"))
                ' Any non-zero integer counts as a maintenance contract.
                Par.Wartungsvertrag = CInteger(dt_firmen.Rows(0)("Wartungsvertrag")) <> 0
                Par.Firmen_EMailZentral = CString(dt_firmen.Rows(0)("E-Mail1"))
                Par.Firmen_FaxZentral = CString(dt_firmen.Rows(0)("Telefax"))
                Par.Firmen_Internet = CString(dt_firmen.Rows(0)("Internet"))
                Par.Firmen_Ort = CString(dt_firmen.Rows(0)("Ort"))
                Par.Firmen_PLZ = CString(dt_firmen.Rows(0)("PLZ"))
                Par.Firmen_Strasse = CString(dt_firmen.Rows(0)("Strasse"))
                Par.Firmen_TelZentral = CString(dt_firmen.Rows(0)("Telefon"))
                Par.Firmen_Zusatz = CString(dt_firmen.Rows(0)("Zusatz"))
                FldValues4LizenzModule = Nothing
                COMDB.TypeFldVal_Set(FldValues4LizenzModule, W(2100)) 'Modulname
                ' The licence number is added to the company filter list, so the module query
                ' matches both the company number and the licence number.
                COMDB.TypeFldVal_Set(FldValues4Firmen, W(2102), Par.LizenzNummer, W(7000)) 'Lizenz Nummer
                Par.ProgrammModule = COMDB.Table_Select(conn, TBL.ASP_LIZENZMODULE, False, Nothing, FldValues4Firmen, FldValues4LizenzModule)
                ' This builds a heading such as "Name Version - Lizensiert für Fa. X, Ort, (Lizenz
                ' Nr. 7)". The ", Ort" part is left out when the town is blank.
                Par.Ueberschrift &= " - Lizensiert für Fa. " & Par.Firmen_Name
                If Par.Firmen_Ort.Trim <> "" Then Par.Ueberschrift &= ", " & Par.Firmen_Ort
                Par.Ueberschrift &= ", (Lizenz Nr. " & Par.LizenzNummer & ")"
            End If

            ' Partner data comes from the global partner number, not from Par, on both the demo
            ' and the licensed path.
            GetPartnerDaten(conn, COMModuleGlobals.glb_PartnerNr, Par)

            Par.Impressum = Par.Partner_Firma & vbCrLf & Par.Partner_Strasse & vbCrLf & Par.Partner_Plz & " " & Par.Partner_Ort _
            & vbCrLf & vbCrLf & "Tel.: " & Par.Partner_Tel & vbCrLf & "Fax: " & Par.Partner_Fax & vbCrLf & "E-Mail: " & Par.Partner_EMail & vbCrLf & "Ansprechpartner: " & Par.Partner_Ansprechpartner

        End Using
    End Sub

    ''' <summary>
    ''' True when any one of the five names is enabled. In demo mode this is always True as long as
    ''' ProgrammStatus is 0, because Modul_Freigeschaltet returns True for "AESEASY".
    ''' </summary>
    Public Function Modul_AESFreigeschaltet() As Boolean
        Return Modul_Freigeschaltet("AESEASY") Or Modul_Freigeschaltet("AESNORMAL") Or Modul_Freigeschaltet("AESAGENTUR") Or Modul_Freigeschaltet("AESMANDANT") Or Modul_Freigeschaltet("VERWALTUNG")
    End Function
    Public Function Modul_ComplianceFreigeschaltet() As Boolean
        Return Modul_Freigeschaltet("COMPLIANCE")
    End Function
    ''' <summary>
    ''' The checks run in order: any non-zero ProgrammStatus disables everything, then the demo
    ''' rules apply, then the module table and its end date decide.
    ''' </summary>
    Public Function Modul_Freigeschaltet(ByVal ModulName As String) As Boolean
        Dim refdate As Date, dr() As DataRow

        If glb_Par.ProgrammStatus <> 0 Then Return False
        ' "AES" is matched in any case, whereas "VERWALTUNG" on the next line is matched only in
        ' upper case.
        If glb_Par.DemoOnly And ModulName.ToUpper = "AES" Then Return False
        ' In demo mode, "VERWALTUNG" is the only name that still goes through the module table.
        If glb_Par.DemoOnly And Not ModulName = "VERWALTUNG" Then Return True

        'Alle Module außer AES und VERWALTUNG sind bei einem echten Kunden nicht käuflich
        'Es ist also einfacher hier TRUE zurückzugeben, als die Kaufmodule im SUPPORT zu verwalten.

        If IsNothing(glb_Par.ProgrammModule) Then 'Sollte eigentlich nie passieren
            Return False
        End If

        dr = glb_Par.ProgrammModule.Select("Modulname = '" & ModulName & "'")
        If IsNothing(dr) Then Return False
        If dr.Length = 0 Then Return False
        ' An empty end date means the module has no time limit.
        If CString(dr(0)("Grenzdatum")) = "" Then Return True
        refdate = dr(0)("Grenzdatum")
        ' The module is enabled only while its end date is strictly later than the system time; an
        ' equal time gives False.
        Return Date.Compare(refdate, GetSystemTime()) > 0
    End Function
#End Region

#Region "General: Data_Properties & Data_Methods"
    ''' <summary>
    ''' Looks up FormName in glb_Par.dtform and returns that row's Freigeschaltet value. Any
    ''' exception, such as a missing table or a value that cannot convert to Boolean, gives False.
    ''' </summary>
    Public Function Formular_IstFreigeschaltet(ByVal FormName As String) As Boolean
        Dim dr() As DataRow
        Dim rc As Boolean

        Try
            dr = glb_Par.dtform.Select(W(2007) & " = '" & FormName & "'") ' Formularname
            If dr Is Nothing Then Return False
            If dr.Length = 0 Then Return False
            rc = dr(0)("Freigeschaltet")
            Return rc
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function Date_FormatOk(ByVal dt As String) As Boolean
        Dim i As Integer, s As String

        ' More than three items split on ".", " " and ":" means a date with a time part, and then
        ' IsDate alone decides.
        i = ItemCount(dt, ". :")
        If i > 3 Then Return IsDate(dt)
        ' Otherwise exactly three dot-separated parts are required, and the part at index 2 must
        ' have two or four characters. "1.2.24" and "01.02.2024" pass this test; "1.2.124" does
        ' not.
        If ItemCount(dt, ".") <> 3 Then Return False
        s = ExtractItem(2, dt, ".", False)
        If s.Length <> 2 And s.Length <> 4 Then Return False
        Return IsDate(dt)
    End Function

    ''' <summary>
    ''' Builds a single record definition from the form's data connection settings and loads record
    ''' ID through a new COMFormProps. The loaded List_Details data set is returned.
    ''' </summary>
    Public Function Data_GetRecord(ByVal FormDef As Type_FormDefine, ByVal ID As Long) As DataSet
        Dim frm As COMFormProps
        Dim RecDef(0) As Type_RecDefine

        RecDef(0).IDRec = ID
        RecDef(0).DBHandle = FormDef.DBHandle_Daten
        RecDef(0).LocalHost = FormDef.LocalHost_Daten
        RecDef(0).DBType = FormDef.DBType_Daten
        frm = New COMFormProps(FormDef.MaskenName, 0, FormDef, RecDef, DATATYPE.FORMULAR_NORMAL)
        If Not RecDef Is Nothing AndAlso RecDef.Length > 0 Then
            frm.Data_Load(RecDef(0), frm.RecStatus, "", 0)
        End If
        If frm Is Nothing Then Return Nothing
        Return frm.List_Details
    End Function

    ''' <summary>
    ''' Tries the date type first and then date-time. The type and parameter outputs of the
    ''' four-argument overload are discarded.
    ''' </summary>
    Public Function DateTime_Ok(ByVal dt As String) As Boolean
        Dim Datatype As String = ""
        'Ermittelt den Typ und liefert das Ergebnis auch als Zusatzinfo zurück
        Dim ParamValues() As String = Nothing
        If DateTime_Ok(dt, FTYP_DATE, Datatype, ParamValues) Then
            Return True
        Else
            Return DateTime_Ok(dt, FTYP_DATETIME, Datatype, ParamValues)
        End If
    End Function
#End Region

#Region "GetLines()"
    ''' <summary>
    ''' The line ends where the next line begins. Past the last line GetFirstCharIndexFromLine
    ''' returns -1, and TextLength is used instead.
    ''' </summary>
    Private Function GetLine(ByVal TextBox As TextBoxBase, ByVal LineNumber As Integer) As String
        Dim LineIndex As Integer
        Dim LineLength As Integer
        Dim CharsCopied As Integer
        Dim strLine As String

        ' The shown (wrapped) line through the managed calls: the messages EM_LINEINDEX, EM_GETLINE need user32.
        LineIndex = TextBox.GetFirstCharIndexFromLine(LineNumber)
        LineLength = TextBox.GetFirstCharIndexFromLine(LineNumber + 1)
        strLine = TextBox.Text.Substring(LineIndex, If(LineLength < 0, TextBox.TextLength, LineLength) - LineIndex)
        Return strLine.TrimEnd(ControlChars.Cr, ControlChars.Lf)
    End Function

    Private Function GetTextBoxLines(ByVal TextBox As TextBoxBase, ByRef LineCount As Integer) As String()
        Dim Line() As String
        Dim i As Integer

        ' LineCount is always recounted from 0, so whatever the caller passed in is ignored.
        LineCount = 0 : Do While TextBox.GetFirstCharIndexFromLine(LineCount) >= 0 : LineCount += 1 : Loop ' as EM_GETLINECOUNT (user32)
        ReDim Line(LineCount - 1)
        For i = 0 To LineCount - 1
            Line(i) = GetLine(TextBox, i)
        Next
        Return Line
    End Function

    ''' <summary>
    ''' Returns True when the box is full, meaning one more line or character would not fit, and
    ''' False while there is room. TextWidth receives the measured width of the last line in a
    ''' multiline box, or of the whole text otherwise.
    ''' </summary>
    Public Function TextBox_GetLines(ByVal tb As System.Windows.Forms.TextBox, ByRef TextWidth As Double, ByRef MaxLines As Integer, ByRef Lines() As String) As Boolean
        Dim LineCount As Integer, GrLine As Integer = 0, sz As SizeF, g As Graphics, GrText As Double, sgr As String = ""
        Dim DefaultLen As SizeF, DefaultLineheight As SizeF, TextLineWidth As SizeF

        If Not tb.Multiline Then LineCount = 1
        Lines = GetTextBoxLines(tb, LineCount)

        g = Graphics.FromHwnd(IntPtr.Zero) ' the screen's: one of tb's window, never disposed, outlives it and breaks GDI+ under X11
        DefaultLen = g.MeasureString("eeeeeeeeee", tb.Font) 'Could be done faster
        DefaultLineheight = g.MeasureString("W", tb.Font)
        If tb.Multiline Then
            ' The margin is the width of "W" scaled by 1.2.
            GrText = DefaultLineheight.Width * 1.2F 'Faktor für die textbereichs 2 - tiefer gehangenen "S" - Zeichen
            TextLineWidth = g.MeasureString(Lines(LineCount - 1), tb.Font)
            TextWidth = TextLineWidth.Width
            ' Example: a height of 100 and a line height of 20 give 1.1 × 5 = 5.5, which
            ' Math.Round rounds to even, giving 6.
            MaxLines = CInt(Math.Round(1.1F * (tb.Height / DefaultLen.Height))) ' Faktor für die abgeschnittenen Zeilen in der unteren Kante
            ' Wenn die TextLines weniger als MaxLines sind, ist der Tesxt IMMER ok.
            ' Wenn die TextLines soviele sind, wie auch maximal darstellbar sind, so dürfte die letzte Zeile nicht breiter ausfallen,
            ' als die "GrText". Wäre diese nämlich breiter, so müsste eine weitere Zeile dargestellt werden, was aber in diesem
            ' Falle nicht mehr möglich ist. (Die Breite "GrText" ist dabei abhängig von den darunterliegenden Textzeichen.
            ' Auch, wenn die Höhe des Textfeldes für N+1 Zeilen ausreicht, wird  TextBault dabei - dummerweise nur N-Zeilen darstellen.
            If Lines.Length < MaxLines Then Return False
            ' With fewer lines than MaxLines the box is never full. With exactly MaxLines lines it
            ' is full only when the space left on the last line is no wider than GrText.
            If Lines.Length = MaxLines Then
                If (tb.Width - TextLineWidth.Width) > GrText Then Return False
            End If
        Else
            TextWidth = g.MeasureString(tb.Text, tb.Font).Width
            ' The single-line margin is 2% of the width of ten "e" characters: a width of 60 gives
            ' 1.2, so the box counts as full once less than 1.2 units remain free.
            GrText = DefaultLen.Width * 0.02F           'Faktor um etwas unter einer Zeichenbreite gefüllt zu sein
            MaxLines = 1
            If (tb.Width - TextWidth) > GrText Then Return False
        End If
        Return True
    End Function
#End Region

#Region "Wandelt FormName mit Version-String in einen neuen FormName um"

    ''' <summary>
    ''' A blank version returns the name unchanged. Otherwise the text before the first space gets
    ''' "_" and the version: "Rechnung A" with "2" gives "Rechnung_2".
    ''' </summary>
    Public Function Formular_GetName(ByVal FormName As String, ByVal Version As String) As String
        If Version.Trim = "" Then Return FormName
        Return ExtractItem(0, FormName, " ", True) & "_" & Version
    End Function

    ''' <summary>
    ''' Works in the other direction from Formular_GetName: the text before the first "_" gets the
    ''' version in brackets, so "Rechnung_2" with "2" gives "Rechnung (2)". An empty version returns
    ''' the name as passed.
    ''' </summary>
    Public Function Formular_MakeName(ByVal FormName As String, ByVal Version As String)
        Dim FormNameVers As String = FormName

        If Version <> "" Then
            FormName = ExtractItem(0, FormNameVers, "_", True)
            FormNameVers = FormName & " (" & Version & ")"
        End If
        Return FormNameVers
    End Function
#End Region

End Module
