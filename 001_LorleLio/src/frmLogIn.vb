Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Text
Imports System.Net
Imports System.IO
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports GarlaVex.COMCrypto
Imports RenroTor
Imports RenroTor.WinFunctions
Imports RenroTor.WINModuleGlobals

''' <summary>
''' Runs the program's start-up login and licence check, in one of two modes chosen in the Load
''' handler. If a key file named after the licence number sits in the start-up folder, the form
''' reads users and modules from that decrypted file and checks the login locally without the
''' database. Otherwise it opens connData, reaches a time web service through up to three proxy
''' settings (CheckWS), and asks LizenzVorhanden whether the licence is known, which sets NeuUser.
''' btnOk then either validates the local user list, or runs CheckEingabe, WebLogIn and KundenLogin
''' to register a new demo customer or check an existing one. The outcome is a numeric
''' glb_Par.ProgrammStatus that decides whether the main form opens. The globals glb_Par and
''' glb_Proxy, and the fields NeuUser, connData, anm, UserList and ModulList, are shared by all
''' these steps, so their order in Load and btnOk matters.
''' </summary>
Public Class frmLogIn
    ' data: parameter to transfer parameters
    <Serializable()> _
    Public Class Parameter
    '    ; Version: 1.0.0.3
    '    ; Datum:   26.08.2006
    '    ; Modul:   Folgende Felder muessen fuer Brabevex5 vorhanden sein:
    ' --------------------------------------
    ' Pfadangaben
    ' --------------------------------------
        Public telosnetPath As String
        ''' <summary>
        ''' SerializeParameter sets dataPath, GarlaVexPath and RenroTorPath all to the same start-up
        ''' folder path, ending in a backslash.
        ''' </summary>
        Public dataPath As String
        Public GarlaVexPath As String
        Public RenroTorPath As String
        '  Lizenzdaten
        Public BrabevexLicence As String
        ' --------------------------------------
        ' Optionale Felder
        ' --------------------------------------
        '--------------------------------------
        'Partner-Daten
        '--------------------------------------
        Public BrabevexPartnerNr As String
        Public Url As String
        Public PartnerNr As String
        ' ---------------------------------------
        '  Proxy-Daten
        '--------------------------------------
        Public ProxyYesNo As Integer = 0
        ''' <summary>
        ''' Holds 0 or 1, because SerializeParameter applies Math.Abs to the converted proxy flag,
        ''' so a boolean that converts to -1 is written as 1.
        ''' </summary>
        Public ProxyName As String
        Public ProxyPort As Integer
        Public ProxyDomain As String
        Public ProxyUser As String
        Public ProxyPassword As String
        '--------------------------------------
        'Kunden-Daten
        '--------------------------------------
        Public KundenNr As String
        Public KundenName As String
        Public KundenStrasse As String
        Public KundenPLZ As String
        Public KundenOrt As String
        ' --------------------------------------
        ' User-Daten
        ' --------------------------------------
        Public UserName As String
        Public UserFullname As String
        ''' <summary>
        ''' SerializeParameter fills UserPassword with the user login name (UserKennung), the same
        ''' value as UserName.
        ''' </summary>
        Public UserPassword As String
        Public UserEmail As String
        Public UserTel As String
        Public UserStellung As String
        Public UserAbteilung As String
    End Class

    ''' <summary>
    ''' Fills a Parameter object from glb_Par and glb_Proxy and writes it as XML to aesPath. Any
    ''' exception is shown in a message box and swallowed, so a caller cannot tell whether the file
    ''' was written. The licence field is an encrypted, semicolon-joined list: six company fields,
    ''' then one entry per program module.
    ''' </summary>
    Public Sub SerializeParameter(ByVal aesPath As String)
        Try
            Dim p As New Parameter
            ' The trailing backslash lets other code append file names to the path directly.
            p.telosnetPath = Application.StartupPath & "\"
            p.dataPath = p.telosnetPath
            p.GarlaVexPath = p.telosnetPath
            p.RenroTorPath = p.telosnetPath
            ' Lizenzdaten
            p.BrabevexLicence = ""

            ' Programmmodule
            Dim sb As New System.Text.StringBuilder
            sb.Append(COMModuleGlobals.glb_Par.Firmen_Nummer)
            ' The ArrayList keeps insertion order, and that order fixes the field positions in the
            ' licence string: number, name, suffix, postcode, town, street.
            Dim m As New ArrayList()

            m.Add(COMModuleGlobals.glb_Par.Firmen_Nummer)
            m.Add(COMModuleGlobals.glb_Par.Firmen_Name)
            m.Add(COMModuleGlobals.glb_Par.Firmen_Zusatz)
            m.Add(COMModuleGlobals.glb_Par.Firmen_PLZ)
            m.Add(COMModuleGlobals.glb_Par.Firmen_Ort)
            m.Add(COMModuleGlobals.glb_Par.Firmen_Strasse)

            ' Module names follow the six company fields in the row order of ProgrammModule. With
            ' two modules the joined text has eight items and seven semicolons.
            For i As Integer = 0 To COMModuleGlobals.glb_Par.ProgrammModule.Rows.Count - 1
                m.Add(COMModuleGlobals.glb_Par.ProgrammModule.Rows(i).Item("Modulname"))
            Next

            ' ToArray with the String type builds a typed array for String.Join. If any collected
            ' item is not a String, such as a DBNull module name, ArrayList.ToArray throws
            ' InvalidCastException and the Catch below shows it.
            p.BrabevexLicence = COMCrypto.Encrypt(String.Join(";", DirectCast(m.ToArray(System.Type.GetType("System.String")), String())), "CRYPTO_KEY_PLACEHOLDER")

            ' Partner-Daten
            p.BrabevexPartnerNr = COMModuleGlobals.glb_Par.PartnerNr
            ' Url and PartnerNr are fixed literals and do not depend on glb_Par, unlike
            ' BrabevexPartnerNr on the line above.
            p.Url = "aes.example"
            ' Partner-Nummer leer = invalid
            p.PartnerNr = "102501"
            ' Proxy-Daten
            p.ProxyYesNo = Math.Abs(CInteger(glb_Proxy.ProxyOn))
            p.ProxyName = glb_Proxy.Proxy
            p.ProxyPort = glb_Proxy.Port
            p.ProxyDomain = glb_Proxy.Domain
            p.ProxyUser = glb_Proxy.User
            p.ProxyPassword = glb_Proxy.Password
            ' Kunden-Daten
            p.KundenNr = COMModuleGlobals.glb_Par.Firmen_Nummer
            p.KundenName = COMModuleGlobals.glb_Par.Firmen_Name
            p.KundenStrasse = COMModuleGlobals.glb_Par.Firmen_Strasse
            p.KundenPLZ = COMModuleGlobals.glb_Par.Firmen_PLZ
            p.KundenOrt = COMModuleGlobals.glb_Par.Firmen_Ort
            ' User-Daten
            p.UserName = COMModuleGlobals.glb_Par.UserKennung
            ' First name, a space, then surname; if both are empty the result is a single space,
            ' not an empty string.
            p.UserFullname = COMModuleGlobals.glb_Par.Sachbearbeiter_Vorname & " " & COMModuleGlobals.glb_Par.Sachbearbeiter_Name
            p.UserPassword = COMModuleGlobals.glb_Par.UserKennung
            p.UserEmail = COMModuleGlobals.glb_Par.Sachbearbeiter_EMail
            p.UserTel = COMModuleGlobals.glb_Par.Sachbearbeiter_Telefon
            p.UserStellung = ""
            p.UserAbteilung = ""

            ' Exceptions from serialising or writing the file reach the Catch of this method.
            xml_serialize(p, aesPath)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' XmlSerializer is built for the runtime type of obj, so the object's type and the fields to
    ''' be written must be public. The StreamWriter(path) constructor creates or overwrites the file
    ''' rather than appending.
    ''' </summary>
    Private Sub xml_serialize(ByVal obj As Object, ByVal datei As String)
        Dim mySerializer As XmlSerializer = New XmlSerializer(obj.GetType())
        Dim myWriter As New StreamWriter(datei)
        mySerializer.Serialize(myWriter, obj)
        myWriter.Close()
    End Sub

    ''' <summary>
    ''' Pairs a DataSet with an error text so a caller can receive both as one value.
    ''' </summary>
    Public Structure DataSetDTO
        Public ds As DataSet
        Public errorMsg As String
    End Structure

    ''' <summary>
    ''' Opens its own connection and calls Partner_AddItemLicence for the current company and
    ''' licence number with the item name "AES" and the value 30. It does not use the form's
    ''' connData.
    ''' </summary>
    Public Sub StartAESDemofrist()
        Dim conn As Type_Conn
        conn = Nothing
        ' The Using block disposes what DB_Open returns when the call ends, including when
        ' Partner_AddItemLicence throws.
        Using DB_Open(0, False, conn)
            Verwaltungstools.Partner_AddItemLicence(conn, glb_Par.Firmen_Nummer, glb_Par.LizenzNummer, "AES", 30)
        End Using
    End Sub

    ''' <summary>
    ''' Uses late-bound COM (WScript.Shell): CreateShortcut on the path of an existing .lnk file
    ''' loads that shortcut, and TargetPath is the path it points to. Late binding needs Option
    ''' Strict Off in this file.
    ''' </summary>
    Private Function shortcutTarget(ByVal p As String) As String
        Dim p2 As Object
        Dim WshShell = CreateObject("WScript.Shell")
        p2 = WshShell.CreateShortcut(p)
        shortcutTarget = p2.TargetPath
    End Function

    ''' <summary>
    ''' Copies a remote resource into a newly created local file and returns the number of bytes
    ''' written. On any error it shows a message box and returns the count reached so far, leaving a
    ''' partial file on disk.
    ''' </summary>
    Public Shared Function DownloadFile( _
      ByVal remoteFilename As String, _
      ByVal localFilename As String) As Integer
        ' Function will return the number of bytes processed
        ' to the caller. Initialize to 0 here.
        Dim bytesProcessed As Integer = 0
        ' Assign values to these object here so that they can
        ' be referenced in the finally block
        Dim remoteStream As Stream = Nothing
        Dim localStream As Stream = Nothing
        Dim response As WebResponse = Nothing
        ' Use a try/catch/finally block as both the WebRequest and Stream
        ' classes throw exceptions upon error
        Try
            ' Create a request for the specified remote file name
            Dim request As WebRequest = WebRequest.Create(remoteFilename)
            ' WebRequest.Create picks the request class from the URI scheme. An unsupported scheme
            ' throws, and the Catch below handles it.
            If Not request Is Nothing Then
                ' Send the request to the server and retrieve the
                ' WebResponse object 
                response = request.GetResponse()
                If Not response Is Nothing Then
                    ' Once the WebResponse object has been retrieved,
                    ' get the stream object associated with the response's data
                    remoteStream = response.GetResponseStream()
                    ' Create the local file
                    localStream = File.Create(localFilename)
                    ' Allocate a 1k buffer
                    Dim buffer(1024) As Byte
                    ' bytesRead is the count actually returned by Read, which can be less than the
                    ' buffer size on any pass, so only that many bytes are written.
                    Dim bytesRead As Integer
                    ' Simple do/while loop to read from stream until
                    ' no bytes are returned
                    Do
                        ' Read data (up to 1k) from the stream
                        bytesRead = remoteStream.Read(buffer, 0, buffer.Length)
                        ' The last pass reads 0 bytes, writes nothing and then ends the loop. For
                        ' 2500 bytes delivered in full 1025-byte reads, the passes write 1025,
                        ' 1025, 450 and then 0.
                        localStream.Write(buffer, 0, bytesRead)
                        ' Increment total bytes processed
                        bytesProcessed += bytesRead
                    Loop While bytesRead > 0
                End If
            End If
        Catch e As Exception
            ' The error is only displayed, not rethrown. The return value is then the only hint
            ' that the download is incomplete.
            MsgBox(e.Message)
        Finally
            ' All three objects are closed in the Finally block whether the copy succeeded or
            ' failed; each one is closed only if it was actually created.
            If Not response Is Nothing Then response.Close()
            If Not remoteStream Is Nothing Then remoteStream.Close()
            If Not localStream Is Nothing Then localStream.Close()
        End Try
        ' Returns 0 when the request could not be created or sent.
        Return bytesProcessed
    End Function

    Private Function Version_IsEqual(ByVal V1 As Object, ByVal V2 As Object) As Boolean
        If IsDate(V1) And IsDate(V2) Then
            Return (CDate(V1) = CDate(V2))
        Else
            Return (CString(V1) = CString(V2))
        End If
    End Function

    ''' <summary>
    ''' The constant values starting with "D" and "0" are not referenced by any method in this form.
    ''' </summary>
    Private Const DEMOKUNDE_NEU As String = "00000"
    Private Const DEMOKUNDE_STARTNUMMER As String = "D0001"
    ''' <summary>
    ''' The W_FLD_ constants are column names passed into Type_FldVal lists for the table helper
    ''' functions.
    ''' </summary>
    Private Const W_FLD_USERNAME As String = "Username"
    Private Const W_FLD_PASSWORD As String = "Password"
    Private Const W_FLD_FIRMENNUMMER_NEU As String = "Firmennummer_Neu"
    Private Const W_FLD_GRENZDATUM As String = "Grenzdatum"
    Private Const W_FLD_EMAIL As String = "Email"
    Private Const W_FLD_TELEFON As String = "Telefon"
    Private Const W_FLD_PROGRAMMVERSION As String = "Programmversion"
#Region "globale Deklarationen/Konstanten"
    'Statische Konstanten
    Private Const W_FLD_FIRMA_NAME As String = "Firma_Name"

    ''' <summary>
    ''' Stays True unless InitOk fails to reach the service; when False, CheckEingabe switches to
    ''' its offline password check.
    ''' </summary>
    Private RZErreicht As Boolean = True
    ''' <summary>
    ''' Guards the one-time move of the user and password fields, because both InitOk and
    ''' InitLogInMaske may run more than once, for example after Button3_Click.
    ''' </summary>
    Private FelderVerschoben As Boolean = False
    ''' <summary>
    ''' Passed to CreateNewDemoKunde and IsTimedOutASP_Lizenz, copied into glb_Par for new users,
    ''' and appended to the success message in Button1_Click.
    ''' </summary>
    Private GrenzDatum As Date
    ''' <summary>
    ''' Set in InitOk as the negation of LizenzVorhanden. It decides which fields are shown and
    ''' whether KundenLogin registers a new demo customer or checks an existing login.
    ''' </summary>
    Private NeuUser As Boolean = True
    Private LizenzString As String = ""
    Private FirmenNrVorh As String = ""
    Private FirmenName As String
    Private FirmenNummer As String
    Private LizenzNummer As String
    Private MessageAES As String
    ''' <summary>
    ''' Filled by LizenzVorhanden in InitOk. WebLogIn copies the registration fields into its input
    ''' only while this is True.
    ''' </summary>
    Private IstDemoKunde As Boolean = True
    ''' <summary>
    ''' Overwritten by WebLogIn with the submitted user name, then copied into glb_Par.UserKennung
    ''' in Button1_Click.
    ''' </summary>
    Private UserKennung As String = "XXX"
    Private EMailAuth As String = "***"
    ''' <summary>
    ''' Reference time read by GetSystemTime after each web-service attempt in CheckWS; used for
    ''' licence expiry and exchange records instead of the local clock.
    ''' </summary>
    Private NowSave As Date
    Private TimeCount As Integer = 0
    Private ConnectionName As String
    Private PartnerMailImpressum As String = ""
    Private PartnerTelefon As String = ""
    ''' <summary>
    ''' Opened in the database-mode branch of the Load handler and closed in FormClosing; most
    ''' database helpers in this form use it instead of their own connection.
    ''' </summary>
    Private connData As Type_Conn = Nothing
    Private Err As Boolean = False
    ''' <summary>
    ''' -1 marks that no stored options record was loaded; Options_Write receives it together with
    ''' the record type and licence number.
    ''' </summary>
    Private proxyIDaktuell As Integer = -1
    Private anmIDaktuell As Integer = -1
    Private dtpartner As DataTable
    ''' <summary>
    ''' Filled only in key-file mode by GetGarantFile; EintragGefunden and the licence string in
    ''' Button1_Click read them.
    ''' </summary>
    Private UserList() As Type_User
    Private ModulList() As String
#End Region

    ''' <summary>
    ''' Returns the next free two-digit user number for a company. It selects the UserNr column of
    ''' ASP_USER filtered on the company field, takes the highest value and adds one. Rows 01, 07
    ''' and 03 give max 7 and the result "08"; an empty result or Nothing gives "01".
    ''' </summary>
    Private Function GetNextUserId(ByVal conn As Type_Conn, ByVal id As String) As String

        Dim idx As Integer
        Dim result As String = String.Empty

        ' fv names the one column to return; kv is the filter, a single condition comparing the
        ' company field with id.
        Dim fv(0) As Type_FldVal
        fv(0).Name = "UserNr"

        Dim kv(0) As Type_FldVal
        kv(0).Name = W(2058)
        kv(0).Value = id

        Dim dt = Table_Select(connData, TBL.ASP_USER, False, fv, kv)
        Dim max As Integer = 0

        If dt Is Nothing Then Return "01"

        For idx = 0 To dt.Rows.Count - 1
            ' CInt throws on a non-numeric UserNr, and the exception propagates to the caller.
            If CInt(dt.Rows(idx).Item("UserNr")) > max Then
                max = dt.Rows(idx).Item("UserNr")
            End If
        Next

        max = max + 1
        ' Format pads to at least two digits: 8 becomes "08", while 100 stays "100".
        result = Format(max, "00")

        Return (result)

    End Function

    ''' <summary>
    ''' Moves one licence from the old company number to firmennummerNeu in the tables GARANT,
    ''' GARANT_Programmmodule and ASP_USER. It then updates glb_Par so later code uses the new
    ''' number. Every step uses the given connection, and the updates run one after another with no
    ''' surrounding transaction in this method.
    ''' </summary>
    Private Sub ChangeNumber(ByVal conn As Type_Conn, ByVal firmenNummer As String, ByVal lizenzNummer As String, _
                      ByVal userName As String, ByVal password As String, ByVal ansprechpartner As String, _
                      ByVal firmenname As String, ByVal firmennummerNeu As String)
        'Nummer ändern!
        Dim kv(), fv() As Type_FldVal
        Dim userNr As String

        ' The key matches the row with the old company number and the licence number, and is
        ' reused unchanged for both GARANT updates.
        TypeFldVal_Set(kv, W(2058), firmenNummer, W(7000))
        TypeFldVal_Set(kv, W(2102), lizenzNummer, W(7000))

        TypeFldVal_Set(fv, W(2058), firmennummerNeu, W(7000))
        ' The same update that sets the new number also clears Firmennummer_Neu by writing DBNull.
        TypeFldVal_Set(fv, W_FLD_FIRMENNUMMER_NEU, DBNull.Value, W(7000))
        Table_RecUpdate(conn, TBL.GARANT, fv, kv)

        ' fv is reset so the modules table receives only the new company number, not the DBNull
        ' column.
        fv = Nothing
        TypeFldVal_Set(fv, W(2058), firmennummerNeu, W(7000))
        Table_RecUpdate(conn, TBL.GARANT_Programmmodule, fv, kv)

        ' Only kv is reset here; fv still holds the new company number, so the ASP_USER update at
        ' the end sets both the company number and the new UserNr.
        kv = Nothing
        ' The number is computed for the new company before the user rows are moved. If the new
        ' number has no users yet, the result is "01".
        userNr = GetNextUserId(conn, firmennummerNeu)
        'PK der Tabelle ASP_User = UserNr - keine Firmennummer!!!
        TypeFldVal_Set(fv, W(2101), userNr, W(7000))
        TypeFldVal_Set(kv, W(2058), firmenNummer, W(7000))
        Table_RecUpdate(conn, TBL.ASP_USER, fv, kv)

        ' Both globals are set only after all three table updates have returned.
        glb_Par.User = userNr
        'Firmennummer in den Programmparametern aktualisieren, damit nicht auf die alte 05000 zurückgegangen wird
        glb_Par.Firmen_Nummer = firmennummerNeu
    End Sub

    ''' <summary>
    ''' True when at least one ASP_USER row has this user name; duplicates also count as existing.
    ''' </summary>
    Private Function UserNameExists(ByVal conn As Type_Conn, ByVal userName As String) As Boolean
        Dim kv() As Type_FldVal

        TypeFldVal_Set(kv, W_FLD_USERNAME, userName, W(7000))
        Return (Table_GetRecCount(conn, TBL.ASP_USER, kv) > 0)
    End Function

    ''' <summary>
    ''' Copies the input into glb_Par and sets ProgrammStatus: 5 when the chosen name is taken, 3
    ''' for missing registration data or invalid credentials, 1 for a locked licence, 2 for a
    ''' timed-out one, and 0 otherwise. New users leave through the registration branch; existing
    ''' users pass the checks in a fixed order and stop at the first that applies.
    ''' </summary>
    Public Sub KundenLogin(ByVal input As KundenLoginInputDTO)

        Dim dv() As Type_FldVal

        glb_Par.LizenzNummer = input.lizenzNummer

        glb_Par.Sachbearbeiter_Name = input.ansprechPartnerName
        glb_Par.Sachbearbeiter_Telefon = input.telefon
        glb_Par.Sachbearbeiter_Anrede = input.ansprechPartnerAnrede
        glb_Par.Sachbearbeiter_Vorname = input.ansprechPartnerVorname
        glb_Par.Sachbearbeiter_EMail = input.eMail
        glb_Par.PartnerNr = input.partnerNummer

        ' Resets any status left from InitOk, where 1 or 2 may have been set, so the result
        ' reflects only this login attempt.
        glb_Par.ProgrammStatus = 0

        If (NeuUser) Then
            'Hier wurde die (guteSerienNr geprueft)
            If UserNameExists(connData, input.userName) Then
                ' Exits before any record is created, so a taken name never produces a second demo
                ' customer.
                glb_Par.ProgrammStatus = 5
                Exit Sub
            End If
            'hier nur Warnung ausgeben, aber noch nicht zum Abbruch führen
            If (CString(input.firmenName) = String.Empty Or CString(input.ansprechPartnerName) = String.Empty) Then
                ' Status 3 is set, but the code continues and still creates the demo customer, so
                ' a new user can end with status 3 and a created record.
                glb_Par.ProgrammStatus = 3
            End If

            ' CreateNewDemoKunde receives the reference time from the web service and GrenzDatum,
            ' which is copied into glb_Par afterwards.
            CreateNewDemoKunde(connData, input, NowSave, _
                               glb_Par, GrenzDatum)
            glb_Par.GrenzDatum = GrenzDatum
            Exit Sub
        End If

        ' Credentials are checked before SavePw, so a failed login neither stores the password nor
        ' writes a login history row.
        If (IsUnvalidASP_Anwender(connData, input.userName, input.passWort, input.lizenzNummer)) Then
            glb_Par.ProgrammStatus = 3
            Exit Sub
        End If

        ' save password
        SavePw(connData, input.userName, input.passWort)

        ' The password and history were already saved at this point, so a locked or expired
        ' licence still leaves a login record.
        If (IsLockedASP_Lizenz(connData, input.lizenzNummer)) Then
            glb_Par.ProgrammStatus = 1
            Exit Sub
        End If

        ' check, if license is still active or time out
        If IsTimedOutASP_Lizenz(connData, input.lizenzNummer, NowSave, GrenzDatum) Then
            ' The timeout test uses NowSave from CheckWS, and also receives GrenzDatum, as its
            ' reference values.
            glb_Par.ProgrammStatus = 2
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Performs three writes after a valid login. It stores the encrypted password and the last
    ''' activity time in ASP_USER, sets VersionsDatum in GARANT, and inserts a row into ASP_LogIn.
    ''' Every exception is swallowed, so a failure in one write also skips the writes after it,
    ''' while the login continues.
    ''' </summary>
    Private Sub SavePw(ByVal conn As Type_Conn, ByVal nm As String, ByVal pw As String)
        Dim fv(), kv(), fieldValues() As Type_FldVal
        Dim mDV As Type_DBStandardValues
        Try
            ' Both lists start empty because TypeFldVal_Set appends to the arrays it receives.
            fv = Nothing : kv = Nothing

            TypeFldVal_Set(fv, "pw", DirectCast(Encrypt(pw, "CRYPTO_KEY_PLACEHOLDER"), Object))
            TypeFldVal_Set(fv, "LastActivityDate", Now, W(7006))

            TypeFldVal_Set(kv, W_FLD_USERNAME, nm)
            ' The update runs only when exactly one row matches; zero or duplicate user names
            ' leave ASP_USER unchanged.
            If Table_GetRecCount(conn, TBL.ASP_USER, kv) = 1 Then Table_RecUpdate(conn, TBL.ASP_USER, fv, kv)

            'store Historie in ASP_Login
            fieldValues = Nothing
            fv = Nothing
            ' The key uses the form field LizenzNummer, read from GetLicenseNumber in Load, rather
            ' than the licence number passed to KundenLogin.
            TypeFldVal_Set(fieldValues, W(2102), LizenzNummer) 'KUNDEN_NR
            ' The fixed date text is parsed by CDate using the current culture's date order.
            TypeFldVal_Set(fv, "VersionsDatum", CDate("11.2.2009"), W(7006))
            If (Table_GetRecCount(conn, TBL.GARANT, fieldValues) = 1) Then
                Table_RecUpdate(conn, TBL.GARANT, fv, fieldValues)
            End If

            ' For the insert, kv2 holds all column values of the new history row, with the login
            ' time from Now.
            Dim kv2() As Type_FldVal
            TypeFldVal_Set(kv2, W(2102), LizenzNummer) ' "ClientLicenceNr"
            TypeFldVal_Set(kv2, W(2058), glb_Par.Firmen_Nummer)
            TypeFldVal_Set(kv2, W_FLD_USERNAME, nm)
            TypeFldVal_Set(kv2, "LogInTime", Now, W(7006))
            Table_RecInsert(conn, "ASP_LogIn", kv2, False, False, mDV)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reorders a date string of the form yyyyMMdd followed by a space and a time into dd.MM.yyyy
    ''' plus the time. For example, "12345678 x" gives day "78", month "56" and year "1234", so
    ''' "78.56.1234 x". An empty input returns "". A date part shorter than 8 characters makes
    ''' Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Function FormatiereDatum(ByVal Datum As String) As String
        ' Formatiert Datum in:
        '    11.02.2005 02:04:33
        Dim s As String, sD As String = ""
        Dim sT As String = ""

        If CString(Datum) = "" Then FormatiereDatum = "" : Exit Function

        sD = ExtractItem(0, Datum, " ")
        sT = ExtractItem(1, Datum, " ")

        s = sD.Substring(6, 2) & "." _
          & sD.Substring(4, 2) & "." _
          & sD.Substring(0, 4) & " " _
          & sT
        Return (s)

    End Function

    ''' <summary>
    ''' Validates the login form before WebLogIn is called. If the service was not reached, it only
    ''' compares the password with a fixed constant or with Password_Make of the stored company
    ''' number, and sets status 6 on a match. Otherwise it checks every field, and for new users it
    ''' also checks the repeated password, the e-mail format, partner authentication and the serial
    ''' number.
    ''' </summary>
    Private Function CheckEingabe() As Boolean
        'Eingabe prüfen und in DB speichern, falls Demo-Kunde

        If Not RZErreicht Then
            'eine erste Version ohne Funktion
            If (txtPassWd.Text = "CRYPTO_KEY_PLACEHOLDER" Or txtPassWd.Text = Password_Make(anm.Firmennummer)) Then
                ' The company number comes from the saved login data (anm) loaded in Load, because
                ' without the service no licence data was read.
                glb_Par.ProgrammStatus = 6
                glb_Par.Firmen_Nummer = anm.Firmennummer
                Return True
            Else
                ShowMessage("Das Passwort ist nicht bekannt.")
                Return False
            End If
        End If

        'kleiner check!
        If CheckField(txtSerienNr) = False Then Return False
        ' Fields are checked in screen order, and the first failure returns False, so later fields
        ' are not checked or marked.
        If CheckField(txtUserName) = False Then Return False
        If CheckField(txtPassWd) = False Then Return False
        If CheckField(txtPasswortWdhl) = False Then Return False
        If CheckField(txtFirmenname) = False Then Return False
        If CheckField(txtAnrede) = False Then Return False
        If CheckField(txtAnsprechpartnerName) = False Then Return False
        If CheckField(txtAnsprechpartnerVorname) = False Then Return False
        If CheckField(txtEMail) = False Then Return False
        If CheckField(txtTelefon) = False Then Return False

        ' These checks apply only to registration; existing users pass with just the CheckField
        ' tests above.
        If (NeuUser) Then
            If (txtPasswortWdhl.Text <> txtPassWd.Text) Then
                ' Both boxes are cleared on a mismatch so the user must type the password twice
                ' again.
                txtPasswortWdhl.Text = "" : txtPassWd.Text = ""
                txtPassWd.Focus()
                txtPassWd.BackColor = Color.LightYellow
                txtPasswortWdhl.BackColor = Color.LightYellow
                MsgBox("Das gewählte Passwort und die Eingabewiederholung stimmen nicht überein, bitte erneut eingeben.")
                Return False
            Else
                txtPassWd.BackColor = Color.LightGray
                txtPasswortWdhl.BackColor = Color.LightGray
            End If
            If Not txtEMail.Text.Contains("@") Or Not txtEMail.Text.Contains(".") Or txtEMail.Text.Length < 8 Then
                MsgBox("Fehlerhafte E-Mail-Adresse")
                txtEMail.BackColor = Color.LightYellow : Return False
            Else
                txtEMail.BackColor = Color.LightGray
            End If

            ' Uses the partner mail connection data fetched in InitLogInMaske or InitOk; if those
            ' are empty, the outcome depends on AuthentifizierungOk.
            If Not AuthentifizierungOk(ConnectionName, PartnerMailImpressum, EMailAuth, txtEMail.Text, txtAnrede.Text, txtAnsprechpartnerName.Text) Then
                MsgBox("Fehler bei der Authentifizierung.")
                Return False
            End If

            'Partnernummer anhand der Seriennummer holen!
            glb_PartnerNr = OEM_GetPartnerNr(txtSerienNr.Text, dtpartner)
            ' An empty partner number means the serial was not found in dtpartner; the serial box
            ' is cleared and focused for a new entry.
            If (glb_PartnerNr = "") Then
                txtSerienNr.Text = "" : txtSerienNr.Focus() : txtSerienNr.BackColor = Color.LightYellow
                MsgBox("Falsche Seriennummer")
                Return False
            End If
        End If
        ' Also reached for existing users after the field checks alone.
        Return True

    End Function

    '   Folgende Felder muessen für Brabevex5 vorhanden sein:
    '                    user
    '                    password
    '                    programversion
    '                    firmennummer
    '                    firmenname
    '                    firmennummer_neu
    '                    sachbearbeiteranrede (vorhandene Werte merken ?)
    '                    sachbearbeitervorname
    '                    sachbearbeitername
    '                    sachbearbeiteremail
    '                    sachbearbeitertelefon
    '    Überprüfen auf welcher Seite: neue Ansprechperson eintragen ?

    '    INPUT      SerienNummer    : Serien-Nummer
    '               ProgrammVersion : Version im Format: 03.50.00.025 (ist nach entpacken vorhanden)
    '               PartnerNr       : Firmen-Nummer der Firma, von der das Programmpaket kommt
    '                                 (Seriennummer muss die PartnerNummer uebergeben)

    Public Function WebLogIn(ByVal SerienNummer As String, ByVal PartnerNr As String, _
                             ByVal LizenzNummer As String, ByVal UserName As String, _
                             ByVal PassWd As String, ByVal EMail As String, _
                             ByVal FirmenName As String, _
                             ByVal VersionsNummer As String, ByVal Telefon As String, _
                             ByVal AnsprechpartnerName As String, ByVal AnsprechpartnerVorname As String, _
                             ByVal Anrede As String) As String

        ' WebLogIn packs the form values into the input passed to KundenLogin and returns the
        ' status text. Assigning Nothing gives a value-type input all-default fields, so values
        ' not set below stay empty.
        Dim input As KundenLoginInputDTO = Nothing
        Dim msg As String = ""

        ' These four values are set for every user; the registration fields below are added only
        ' for demo customers.
        input.partnerNummer = PartnerNr
        input.lizenzNummer = LizenzNummer
        input.passWort = PassWd
        input.userName = UserName

        ' For a customer who is not a demo customer, firmenName and the contact fields stay empty;
        ' KundenLogin reads them only in its new-user branch.
        If IstDemoKunde Then
            input.partnerNummer = PartnerNr
            input.eMail = EMail

            input.firmenName = FirmenName

            input.ansprechPartnerName = AnsprechpartnerName
            input.ansprechPartnerVorname = AnsprechpartnerVorname
            input.ansprechPartnerAnrede = Anrede

            input.telefon = Telefon
            input.eMail = EMail

            input.seriennummer = SerienNummer

            input.ansprechPartnerAnrede = Anrede
            input.userName = UserName
            input.versionsNummer = VersionsNummer
            input.telefon = Telefon

        End If
        Try
            ' Any exception from KundenLogin becomes status 4; the status text below is still
            ' built and returned.
            KundenLogin(input)
        Catch ex As Exception
            glb_Par.ProgrammStatus = 4
        End Try

        ' Set even when the login failed, so the field always holds the last submitted name.
        UserKennung = input.userName

        ' The text returned to Button1_Click is derived only from glb_Par, mainly ProgrammStatus.
        glb_Par.Message = GetStatusText(glb_Par)
        Return glb_Par.Message

    End Function

    ''' <summary>
    ''' When the form closes, writes LastLockedOutDate for the user name in the text box, using a
    ''' separate connection, only if exactly one ASP_USER row matches. Errors are ignored, and
    ''' connData, opened in Load, is closed afterwards in every case.
    ''' </summary>
    Private Sub frmLogIn_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim conn As Type_Conn = Nothing
            Dim kv(), fv() As Type_FldVal

            TypeFldVal_Set(kv, "username", txtUserName.Text)
            TypeFldVal_Set(fv, "LastLockedOutDate", Now, W(7006))
            Using DB_Open(0, False, conn)
                If Table_GetRecCount(conn, TBL.ASP_USER, kv) = 1 Then
                    Table_RecUpdate(conn, TBL.ASP_USER, fv, kv)
                End If
            End Using
        Catch ex As Exception
        End Try

        ' This runs after the Try block, so connData is closed even when the update failed.
        DB_Close(connData)

    End Sub

    'proxy
    Dim proxy As Type_Proxy = Nothing

    ''' <summary>
    ''' Saved login data: loaded from the options store in Load and written back in Button1_Click,
    ''' with the password kept in its Umkehren form.
    ''' </summary>
    Dim anm As Type_Anmeldedaten = Nothing

    ''' <summary>
    ''' Tries to reach the time service up to three times: direct without a proxy, then through the
    ''' system default proxy, then with the proxy options loaded in Load. Each attempt calls
    ''' SetSystemTimeWS, which reports failure through the form field Err, and refreshes NowSave. If
    ''' all attempts fail, the proxy controls are filled with the last settings tried so the user
    ''' can correct them.
    ''' </summary>
    Private Function CheckWS() As Boolean
        glb_Proxy.ProxyOn = False
        SetSystemTimeWS(Err)
        NowSave = GetSystemTime()

        'no Connection on first attemp, retry under proxy user
        If Not Err Then
            Return True
        Else
            glb_Proxy.ProxyOn = True
            glb_Proxy.UseDefault = True
            SetSystemTimeWS(Err)
            NowSave = GetSystemTime()
            If Not Err Then
                Return True
            End If
        End If


        'no Connection on second attemp, retry under own proxy user
        If Not proxy.Equals(Nothing) Then
            ' The whole structure is replaced, so ProxyOn and UseDefault also come from the stored
            ' record, not from the second attempt.
            glb_Proxy = proxy
            SetSystemTimeWS(Err)
            NowSave = GetSystemTime()
            If Not Err Then
                Return True
            End If
        End If

        'no Connection, enter Proxy-Setting
        If Err Then
            ' The controls show the settings of the last failed attempt, which is the stored
            ' record if one exists.
            chkProxy.Enabled = True
            chkProxyStandard.Enabled = True
            chkProxy.Checked = glb_Proxy.ProxyOn
            chkProxyStandard.Checked = glb_Proxy.UseDefault
            txtProxyPassword.Text = glb_Proxy.Password
            txtProxyIP.Text = glb_Proxy.Proxy
            txtProxyUser.Text = glb_Proxy.User
            txtProxyPort.Text = CString(glb_Proxy.Port)
            txtProxyDomain.Text = glb_Proxy.Domain
        End If

        ' True whenever one of the attempts returned without setting Err.
        Return Not Err

    End Function

    ''' <summary>
    ''' Moves a licence to this computer. The company number must be 5 numeric characters and the
    ''' licence to take over must be 10 numeric characters. The GARANT row with that company and
    ''' licence gets the replacing licence number, an ASP_Lizenzwechsel row is inserted with
    ''' NowSave, and the login form is set up again. The replacing licence number is not checked for
    ''' format.
    ''' </summary>
    Private Sub LizenzWechsel(ByVal FirmenNr As String, ByVal LizenzNrErsetzen As String, ByVal LizenzNrZuersetzen As String)
        'Seit 20090603 sind alle Lizenznummern, die einmal privat und einmal kommerziell vergeben wurden, unter dem gleichen Partner!!!
        'Den wiederholt sich ein Servicebase Import auf DB_ADMIN.Garant geht schief

        If CString(FirmenNr).Trim.Length <> 5 Then MsgBox("Falsches Format") : txtFirmenNummerExch.Focus() : Exit Sub
        If CString(LizenzNrZuersetzen).Trim.Length <> 10 Then MsgBox("Falsches Format") : txtLizenzNummerExch.Focus() : Exit Sub
        If Not IsNumeric(FirmenNr) Then MsgBox("Falsches Format") : txtFirmenNummerExch.Focus() : Exit Sub
        If Not IsNumeric(LizenzNrZuersetzen) Then MsgBox("Falsches Format") : txtLizenzNummerExch.Focus() : Exit Sub

        'jetzt prüfen, ob genau dieser LizenzWechsel schon mal vollzogen wurde.
        Dim kv(), fv() As Type_FldVal
        Dim dt As DataTable
        TypeFldVal_Set(kv, W(2058), FirmenNr) 'KundenNr
        TypeFldVal_Set(kv, "Lizenznummer_nachher", LizenzNrZuersetzen)
        TypeFldVal_Set(kv, "Lizenznummer_vorher", LizenzNrErsetzen)
        'Je nachdem, was du willst, kann die nachfolgende Abfrage rausfliegen
        If Table_GetRecCount(connData, "ASP_Lizenzwechsel", kv) > 0 Then
            ' Falls back to a fixed support number when no partner phone number was loaded.
            If PartnerTelefon = "" Then PartnerTelefon = "0123/4567890"
            ShowMessage("Ein Lizenzwechsel ist nicht möglich, bitte wenden Sie sich an unseren Support unter " & PartnerTelefon)
            Exit Sub
        End If

        kv = Nothing
        TypeFldVal_Set(kv, W(2058), FirmenNr) 'KundenNr
        TypeFldVal_Set(kv, W(2102), LizenzNrZuersetzen)
        dt = Table_Select(connData, TBL.GARANT, False, Nothing, kv)
        ' Exits before any write when the licence to take over does not exist for this company.
        If DataTable_IsEmpty(dt) Then MsgBox("Lizenz nicht gefunden") : Exit Sub

        Dim fieldValues() As Type_FldVal
        TypeFldVal_Set(fieldValues, W(2102), LizenzNrErsetzen)
        ' kv still holds the company and the old licence number, so exactly those GARANT rows
        ' receive the replacing number.
        Table_RecUpdate(connData, TBL.GARANT, fieldValues, kv)

        fv = Nothing
        TypeFldVal_Set(fv, W(2058), FirmenNr) 'KundenNr
        ' The history row stores the taken-over licence as before and the replacing one as after.
        TypeFldVal_Set(fv, "Lizenznummer_vorher", LizenzNrZuersetzen)
        TypeFldVal_Set(fv, "Lizenznummer_nachher", LizenzNrErsetzen)
        TypeFldVal_Set(fv, W(2098), NowSave, W(7006))
        Dim mDV As Type_DBStandardValues
        Table_RecInsert(connData, "ASP_Lizenzwechsel", fv, False, False, mDV)
        'dann soll der Kunde auch gleich die Start-Maske sehen
        Call InitLogInMaske()
        TabControl1.SelectedTab = TabPage1

    End Sub

    ''' <summary>
    ''' Mirrors glb_Proxy into the two check boxes. The manual proxy fields are editable only when a
    ''' proxy is on and the system default is not used; comparison binds tighter than And, so
    ''' ProxyOn=True with UseDefault=False enables them, and every other combination disables them.
    ''' </summary>
    Private Sub MarkiereProxy()
        chkProxy.Checked = glb_Proxy.ProxyOn
        chkProxyStandard.Checked = glb_Proxy.UseDefault
        txtProxyDomain.Enabled = glb_Proxy.ProxyOn And glb_Proxy.UseDefault = False
        txtProxyIP.Enabled = glb_Proxy.ProxyOn And glb_Proxy.UseDefault = False
        txtProxyPassword.Enabled = glb_Proxy.ProxyOn And glb_Proxy.UseDefault = False
        txtProxyPort.Enabled = glb_Proxy.ProxyOn And glb_Proxy.UseDefault = False
        txtProxyUser.Enabled = glb_Proxy.ProxyOn And glb_Proxy.UseDefault = False
    End Sub

    ''' <summary>
    ''' After a successful CheckWS, asks LizenzVorhanden whether the licence exists, which sets
    ''' NeuUser, the demo flag and status 1 or 2. It then loads the partner logo and contact data,
    ''' sets up the login fields and returns True. If the service cannot be reached, it marks the
    ''' form offline, shows only user and password with a red notice, and returns False.
    ''' </summary>
    Private Function InitOk() As Boolean
        fw_protokoll_write("Vor CheckWS")
        Dim abgelaufen As Boolean
        If CheckWS() Then
            abgelaufen = False
            fw_protokoll_write("Nach CheckWS (ok)")
            ' abgelaufen is reset to False before the call and read afterwards, together with the
            ' glb_Par fields passed to it.
            NeuUser = Not LizenzVorhanden(LizenzNummer, IstDemoKunde, glb_Par.Gesperrt, abgelaufen, glb_Par.Firmen_Nummer, _
                                          glb_Par.GrenzDatum, glb_Par.PartnerNr, dtpartner)
            fw_protokoll_write("Kein Neuuser, Lizenz gefunden:" & LizenzNummer)
            glb_PartnerNr = glb_Par.PartnerNr
            glb_Par.LizenzNummer = LizenzNummer
            glb_Par.DemoOnly = IstDemoKunde
            ' A locked licence takes precedence over an expired one; if neither applies, the
            ' status from earlier code is kept.
            If glb_Par.Gesperrt Then
                glb_Par.ProgrammStatus = 1
            ElseIf abgelaufen Then
                glb_Par.ProgrammStatus = 2
            End If
            ' Partner-Logo aufzeigen
            If CString(glb_PartnerNr) <> "" Then
                Me.BackgroundImage = LoadPartnerLogoFromDatabase(glb_Par.PartnerNr)
            End If
            ' For new users, InitLogInMaske fetches the partner mail data instead and sets status
            ' 4 if that fails.
            If Not NeuUser Then
                GetPartnerMailConnection(connData, glb_PartnerNr, ConnectionName, PartnerMailImpressum, PartnerTelefon)
            End If
            InitLogInMaske()
            TabControl1.SelectedTab = TabPage1
            Return True
        End If

        ' From here on, CheckEingabe uses only its offline password comparison.
        RZErreicht = False
        lblSerienNr.Visible = True
        'Verschieben der Felder; Registerkarte
        lblSerienNr.Left = 135
        lblSerienNr.AutoSize = False
        lblSerienNr.ForeColor = Color.Red
        lblSerienNr.Width = 380
        lblSerienNr.Height = 60

        lblUserKennung.Text = "Userkennung"
        lblPasswort.Text = "Passwort"
        lblUserKennung.Left = 220
        lblPasswort.Left = 220
        ' Without this flag, every further failed InitOk, for example after saving proxy settings,
        ' would push the fields down again.
        If Not FelderVerschoben Then
            lblUserKennung.Top += 40
            lblPasswort.Top += 45

            txtUserName.Top += 40
            txtPassWd.Top += 45
            FelderVerschoben = True
        End If
        txtUserName.Visible = True
        txtPassWd.Visible = True
        lblUserKennung.Visible = True
        lblPasswort.Visible = True

        TabControl1.SelectedTab = TabPage1

        lblSerienNr.Text = "Keine Verbindung zum Rechenzentrum, ändern Sie bitte die Zugangsdaten oder wenden Sie sich an unseren Support unter 0123 / 4567890"
        Return False


    End Function


    ''' <summary>
    ''' Reads the file named after the licence with the extension .KEY in the start-up folder, one
    ''' encrypted KEY=value line at a time, and fills the ByRef outputs. It returns True only if a
    ''' VERSION line equals Version, a LIZENZNUMMER line equals the licence number, and at least one
    ''' USER and one MODUL line exist. The checks are reported in that order, and only the first
    ''' failure is shown. A missing file makes the StreamReader throw; Load calls this only after
    ''' File_Exists.
    ''' </summary>
    Private Function GetGarantFile(ByVal LizenzNummer As String, ByVal Version As String, ByRef PartnerNr As String, ByRef FirmenNr As String, _
                                   ByRef FirmenName As String, ByRef FirmenZusatz As String, ByRef FirmenPLZ As String, ByRef FirmenOrt As String, _
                                   ByRef FirmenStrasse As String, ByRef UserList() As Type_User, ByRef ModulList() As String) As Boolean
        Dim DateiName As String
        Dim vErg As String
        Dim VersionsNummer As String
        Dim Nummer As String
        Dim UserZaehler As Integer, ModulZaehler As Integer
        Dim proceed As Boolean

        DateiName = Application.StartupPath & "\" & LizenzNummer & ".KEY"
        ' False turns off detection of the encoding from byte order marks.
        Dim e As New System.IO.StreamReader(DateiName, False)
        UserZaehler = 0
        ModulZaehler = 0
        Dim _line As String
        VersionsNummer = "" : Nummer = ""
        ' Authentifizierung
        proceed = False : Dim verified_Version As Boolean = False
        ' ReadLine returns Nothing at end of file. In VB, a string compared with Nothing also
        ' equals "", so blank lines are skipped while the loop continues.
        Do
            _line = e.ReadLine
            If _line <> Nothing Then
                ' A line that does not decrypt is no entry of the key, so the checks below refuse the key.
                Try : vErg = Decrypt(_line, "CRYPTO_KEY_PLACEHOLDER") : Catch ex As Exception : vErg = "" : End Try
                Dim col As String, InhVersionsNummer As String = ""
                ' The key is upper-cased before matching, so key names in the file are
                ' case-insensitive, while the values are used as written.
                col = ExtractItem(1, vErg, "=")
                Select Case ExtractItem(0, vErg, "=").ToUpper
                    Case "VERSION" : InhVersionsNummer = col
                        VersionsNummer = InhVersionsNummer
                        ' verified_Version stays True once any VERSION line matches, even if a
                        ' later one differs; proceed works the same way for LIZENZNUMMER.
                        If VersionsNummer = Version Then verified_Version = True

                    Case "LIZENZNUMMER" : Nummer = col : If Nummer = LizenzNummer Then proceed = True
                    Case "FIRMENNR" : FirmenNr = col
                    Case "FIRMENNAME" : FirmenName = col
                    Case "FIRMENZUSATZ" : FirmenZusatz = col
                    Case "FIRMENPLZ" : FirmenPLZ = col
                    Case "FIRMENORT" : FirmenOrt = col
                    Case "FIRMENSTRASSE" : FirmenStrasse = col
                    Case "PARTNER" : PartnerNr = col
                    ' The value must hold at least three semicolon-separated parts,
                    ' login;password;user number, for example "abc;xyz;01". Fewer parts throw
                    ' IndexOutOfRangeException, which is not caught here.
                    Case "USER"
                        Dim work() As String
                        work = col.Split(";"c)
                        UserZaehler += 1
                        ' The array grows by one for every USER line; the caller's array, here the
                        ' form field, is filled in place through ByRef.
                        ReDim Preserve UserList(UserZaehler - 1)
                        UserList(UserZaehler - 1).Kennung = work(0)
                        UserList(UserZaehler - 1).Password = work(1)
                        UserList(UserZaehler - 1).User = work(2)

                    Case "MODUL"
                        ModulZaehler += 1
                        ' Module names are kept in file order; Button1_Click appends them in this
                        ' order to the licence string.
                        ReDim Preserve ModulList(ModulZaehler - 1)
                        ModulList(ModulZaehler - 1) = col
                End Select
            End If
        Loop While Not _line Is Nothing
        ' The reader is closed only after the loop finishes normally; an exception inside the loop
        ' leaves this line unreached.
        e.Close()


        ' The version check comes first, so a key file for another program version is rejected
        ' even if its licence number matches.
        If Not verified_Version Then
            ShowMessage("Fehlerhafter Schlüssel " & LizenzNummer & " (falsche Versionsnummer).")
            GetGarantFile = False
            Exit Function
        End If

        If Not proceed Then
            ShowMessage("Fehlerhafter Schlüssel " & LizenzNummer & "  (Lizenznummer).")
            GetGarantFile = False
            Exit Function
        End If
        ' A key file without users would make every login fail, so it is rejected here.
        If (UserZaehler = 0) Then
            ShowMessage("Fehlerhafter Schlüssel  " & LizenzNummer & " (User).")
            GetGarantFile = False
            Exit Function

        End If
        If (ModulZaehler = 0) Then
            ShowMessage("Fehlerhafter Schlüssel (Module).")
            GetGarantFile = False
            Exit Function
        End If
        GetGarantFile = True

    End Function

    ''' <summary>
    ''' Linear search of UserList: the login name is compared case-insensitively through ToUpper,
    ''' and the password must match exactly. The first match wins and sets UserNr from its User
    ''' part, otherwise UserNr stays "". Load continues only when GetGarantFile succeeded, which
    ''' ensures at least one user is in the list.
    ''' </summary>
    Private Function EintragGefunden(ByVal UserKennung As String, ByVal passwd As String, ByRef UserNr As String) As Boolean
        Dim e As Integer
        UserNr = ""
        For e = 0 To UserList.Length - 1 'Zaehler
            If UserList(e).Kennung.ToUpper = UserKennung.ToUpper And UserList(e).Password = passwd Then
                EintragGefunden = True
                UserNr = UserList(e).User
                Exit Function
            End If
        Next
        EintragGefunden = False
    End Function

    ''' <summary>
    ''' Sets up the login fields for the current NeuUser value. New users see the registration
    ''' fields, and their partner mail connection is fetched first; if that fails, the status
    ''' becomes 4 and its text is stored. Existing users see only user name and password, moved down
    ''' once.
    ''' </summary>
    Private Sub InitLogInMaske()
        ' get instance of SMTP-Partner_Account
        If (NeuUser AndAlso Not GetPartnerMailConnection(connData, glb_PartnerNr, ConnectionName, PartnerMailImpressum, PartnerTelefon)) Then
            glb_Par.ProgrammStatus = 4
            glb_Par.Message = GetStatusText(glb_Par)
        End If

        lblHelp.Visible = NeuUser
        txtAnrede.Visible = NeuUser
        lblEMail.Visible = NeuUser
        txtEMail.Visible = NeuUser
        lblTelefon.Visible = NeuUser
        txtTelefon.Visible = NeuUser
        lblFirmenname.Visible = NeuUser
        txtFirmenname.Visible = NeuUser
        chkSavePW.Visible = Not NeuUser
        picKeys.Visible = Not NeuUser
        lblPasswortWdhl.Visible = NeuUser
        txtPasswortWdhl.Visible = NeuUser
        lblSerienNr.Visible = NeuUser
        txtSerienNr.Visible = NeuUser
        lblAnrede.Visible = NeuUser
        lblName.Visible = NeuUser
        txtAnsprechpartnerName.Visible = NeuUser
        lblVorname.Visible = NeuUser
        txtAnsprechpartnerVorname.Visible = NeuUser

        picKeys.Visible = Not NeuUser
        lblPasswort.Visible = True
        txtPassWd.Visible = True
        lblUserKennung.Visible = True
        txtUserName.Visible = True
        chkSavePW.Visible = Not NeuUser

        ' Removed for both kinds of user.
        TabControl1.TabPages.Remove(TabPage3)
        'Hier ist ein kleiner Fehler drin: für den neuen User wird folgender Quatsch angezeigt: Userkennung_Passwort
        If (Not NeuUser) Then
            lblUserKennung.Text = "Userkennung"
            lblPasswort.Text = "Passwort"
            lblUserKennung.Left = 220
            lblPasswort.Left = 220
            If Not FelderVerschoben Then
                lblUserKennung.Top += 40
                lblPasswort.Top += 45

                txtUserName.Top += 40
                txtPassWd.Top += 45
                FelderVerschoben = True
            End If
            txtUserName.Visible = True
            txtPassWd.Visible = True
            lblUserKennung.Visible = True
            lblPasswort.Visible = True
        End If
        'Focus auf die Texteingabefeld, je nachdem ob neuer User oder Update bzw. DemoVersion
        If (NeuUser) Then : txtSerienNr.Focus() : Else : txtUserName.Focus() : End If

    End Sub

    ''' <summary>
    ''' These fields are not read or written by any method in this form.
    ''' </summary>
    Dim PartnerNr As String = ""
    Dim PartnerLogoPath As String = ""

    ''' <summary>
    ''' Starts the form. It hides all login fields, reads the licence number and chooses the mode:
    ''' with a key file the login is checked locally, without one the database is opened and InitOk
    ''' runs. Saved login data fills the name and password when saving was chosen. At the end it
    ''' sets a default company number, shows company and licence in lblArbeitsplatz and shortens the
    ''' form for existing users.
    ''' </summary>
    Private Sub frmLogIn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim p As String

        'Falls LogIn falsch war und damit neu aufsetzen
        Randomize()
        Const_Load()

        p = Path.Combine(Application.StartupPath, "LorleLio.exe")
        lblVersion.Text = "Vers. 6.0 (.NET)/" & File_GetInfo(p, 0) & " 11.2.2009"
        ' Protocol writing is on only when protokoll.txt exists in the start-up folder.
        fw_protokoll_mode = File_Exists(Application.StartupPath & "\protokoll.txt")
        fw_protokoll_open()
        Win_Center(Me)

        lblHelp.Visible = False
        txtAnrede.Visible = False
        lblEMail.Visible = False
        txtEMail.Visible = False
        lblTelefon.Visible = False
        txtTelefon.Visible = False
        lblFirmenname.Visible = False
        txtFirmenname.Visible = False
        lblPasswort.Visible = False
        txtPassWd.Visible = False
        lblUserKennung.Visible = False
        txtUserName.Visible = False
        chkSavePW.Visible = False
        picKeys.Visible = False
        lblPasswortWdhl.Visible = False
        txtPasswortWdhl.Visible = False
        lblSerienNr.Visible = False
        txtSerienNr.Visible = False
        lblAnrede.Visible = False
        lblName.Visible = False
        txtAnsprechpartnerName.Visible = False
        lblVorname.Visible = False
        txtAnsprechpartnerVorname.Visible = False

        lblLizenzErsetzenAnleitung.Text = "PriraLio 6.0 ist bereits auf einem anderen Computer installiert. Dieser soll nun nicht mehr benutzt, das Programm deinstalliert werden. Hier können Sie den Lizenzwechsel vornehmen, indem Sie die Lizenznummer des Rechners eingeben, der nicht mehr benötigt wird. Beachten Sie, dass nach dem Wechsel ein Arbeiten auf dem bisherigen Rechner nicht mehr möglich ist."


        ' The key-file name and every Options_Read and Options_Write call below depend on this
        ' licence number.
        LizenzNummer = GetLicenseNumber()
        glb_KeyMode = File_Exists(Application.StartupPath & "\" & LizenzNummer & ".KEY")

        fw_protokoll_write("OFFLINE-Mode" & CString(glb_KeyMode))
        anm.PassWd = "" : anm.Username = "" : anm.Firmennummer = ""

        Dim OptionsDatenSpeichern As DataTable
        OptionsDatenSpeichern = Options_Read(ENUM_TYPE_MODULE.Anmeldedaten, LizenzNummer)
        If Not DataTable_IsEmpty(OptionsDatenSpeichern) Then
            ' The record id is kept so the later Options_Write in Button1_Click refers to the same
            ' stored record.
            anmIDaktuell = CInteger(OptionsDatenSpeichern.Rows(0).Item(W(2006)))
            anm = Convert_TextToStructure(OptionsDatenSpeichern.Rows(0).Item(W(2070)).ToString, glb_Anmeldung)
            ' Umkehren is applied here to the stored value and in Button1_Click to the typed value
            ' before saving, so the two calls pair up.
            anm.PassWd = Umkehren(anm.PassWd)
            If anm.Speichern Then txtUserName.Text = anm.Username : txtPassWd.Text = anm.PassWd
        End If


        ' Key-file mode uses only the decrypted key file and never opens connData.
        If glb_KeyMode Then
            'Key-File deserialisieren, kein Zugriff auf Datenbank!
            If Not GetGarantFile(LizenzNummer, glb_PriraLioVersion, glb_Par.PartnerNr, glb_Par.Firmen_Nummer, glb_Par.Firmen_Name, _
                glb_Par.Firmen_Zusatz, glb_Par.Firmen_PLZ, glb_Par.Firmen_Ort, glb_Par.Firmen_Strasse, UserList, ModulList) Then
                ' On an invalid key file the form closes before any field is shown.
                Me.Close() : Exit Sub
            End If
            lblPasswort.Visible = True
            txtPassWd.Visible = True
            lblUserKennung.Visible = True
            txtUserName.Visible = True
            chkSavePW.Visible = True
            picKeys.Visible = True
            chkSavePW.Checked = anm.Speichern

            lblUserKennung.Text = "User-Kennung"
            lblPasswort.Text = "Passwort"
            ' The same offsets as in InitOk and InitLogInMaske (40 and 45) are applied here
            ' without the FelderVerschoben flag.
            lblUserKennung.Top += 40
            lblPasswort.Top += 45

            txtUserName.Top += 40
            txtPassWd.Top += 45
            lblPasswort.Left += 10
            lblUserKennung.Left += 10

            ' Key-file mode leaves only TabPage1 in the tab control.
            TabControl1.TabPages.Remove(TabPage3)
            TabControl1.TabPages.Remove(TabPage2)

        Else
            ' connData stays open until FormClosing and is used by InitOk, KundenLogin, SavePw and
            ' LizenzWechsel.
            DB_Open(0, False, connData)
            ' The proxy starts switched off; CheckWS also sets this again before its first
            ' attempt.
            glb_Proxy.ProxyOn = False
            Dim OptionsProxy As DataTable
            OptionsProxy = Options_Read(ENUM_TYPE_MODULE.Proxy, LizenzNummer)

            If Not DataTable_IsEmpty(OptionsProxy) Then
                proxyIDaktuell = CInteger(OptionsProxy.Rows(0).Item(W(2006)))
                ' The stored proxy settings are kept in the form field, not in glb_Proxy, and are
                ' used only for the third attempt in CheckWS.
                proxy = Convert_TextToStructure(OptionsProxy.Rows(0).Item(W(2070)).ToString, glb_Proxy)
            End If

            ' On failure, TabPage2 stays in the tab control; CheckWS has already filled its proxy
            ' controls with the last settings tried.
            If InitOk() Then
                txtUserName.Focus()
                TabControl1.TabPages.Remove(TabPage2)
            End If

            If (lblArbeitsplatz.Text = "") Then lblArbeitsplatz.Text = "DEMO"
            If chkSavePW.Visible Then chkSavePW.Checked = anm.Speichern
            If anm.Speichern Then txtUserName.Text = anm.Username : txtPassWd.Text = anm.PassWd
        End If


        'Begrenzung des Alphatests
        If (glb_Par.Firmen_Nummer = "") Then glb_Par.Firmen_Nummer = "05000"
        ' Shows the company number, a slash and the licence number, for example
        ' "12345/0000000042". Button4_Click passes this text to LizenzWechsel.
        lblArbeitsplatz.Text = glb_Par.Firmen_Nummer & "/" & LizenzNummer

        ' Existing users see fewer fields, so the buttons, the version label and the form move up
        ' by 50 pixels.
        If Not NeuUser Then
            btnOk.Top -= 50
            btnCancel.Top -= 50
            lblVersion.Top -= 50
            Me.Height -= 50
        End If

        Me.Show()

    End Sub

    ''' <summary>
    ''' Copies the proxy tab into the form's proxy structure, replaces the stored proxy options for
    ''' this licence, and calls InitOk again so CheckWS retries with the new values on its third
    ''' attempt. CInteger converts the port text; what an empty or non-numeric port gives depends on
    ''' that helper.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        proxy.Password = txtProxyPassword.Text
        proxy.Proxy = txtProxyIP.Text
        proxy.User = txtProxyUser.Text
        proxy.Port = CInteger(txtProxyPort.Text)
        proxy.Domain = txtProxyDomain.Text
        proxy.UseDefault = chkProxyStandard.Checked
        proxy.ProxyOn = chkProxy.Checked

        ' Existing proxy options for this licence are deleted before the new record is written.
        Options_Delete(ENUM_TYPE_MODULE.Proxy, LizenzNummer)
        Options_Write(proxyIDaktuell, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, _
                      ENUM_TYPE_MODULE.Proxy, "", LizenzNummer, DirectCast(proxy, System.Object))

        InitOk()
    End Sub

    ''' <summary>
    ''' Close first runs FormClosing, which writes to the database and closes connData; the protocol
    ''' file is closed after that.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
        fw_protokoll_close()
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    ''' <summary>
    ''' The replacing licence argument is the trimmed lblArbeitsplatz text, and the licence to take
    ''' over is the typed text without trimming.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLizenzWechsel.Click
        LizenzWechsel(txtFirmenNummerExch.Text.Trim, lblArbeitsplatz.Text.Trim, txtLizenzNummerExch.Text)
    End Sub

    ''' <summary>
    ''' Saves the login data, then logs in according to the mode. In key-file mode the user is
    ''' checked against UserList, and the licence string is rebuilt from glb_Par and ModulList
    ''' before MainForm opens modally. In database mode CheckEingabe and WebLogIn run, and the main
    ''' form opens for status 0 and, marked as demo mode in the caption, for statuses 1, 2 and 4.
    ''' Statuses 3 and 5 show the message and keep the form open.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim ok1 As Boolean, mMessage As String

        anm.Username = txtUserName.Text
        anm.PassWd = Umkehren(txtPassWd.Text)
        ' 17.08.06
        anm.Firmennummer = glb_Par.Firmen_Nummer
        ' When the check box is hidden, Speichern keeps the value loaded in Load.
        If chkSavePW.Visible Then anm.Speichern = chkSavePW.Checked
        ' The password is stored only when saving was chosen; otherwise an empty password is
        ' written.
        If Not anm.Speichern Then anm.PassWd = ""
        ' The options are written before the login is checked, so even a failed attempt updates
        ' the stored user name.
        Options_Write(anmIDaktuell, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, _
                     ENUM_TYPE_MODULE.Anmeldedaten, "", LizenzNummer, DirectCast(anm, System.Object))


        If glb_KeyMode Then
            'there is some change concerning this "Hashing" code. 
            'mEncoding.hash is static and so the Decrypt Work without any special Parameters

            glb_Par.UserKennung = txtUserName.Text
            glb_Par.LizenzNummer = LizenzNummer.ToString

            'Hier kann nur die Userkennung hin. Die Userkennung ist eindeutig
            Dim UserKennung As String = "" 'Einzige Variable, die sonst noch in die Funktion kommt
            ' The local UserKennung hides the form field of the same name and receives the user
            ' number from the key file.
            If Not EintragGefunden(txtUserName.Text, txtPassWd.Text, UserKennung) Then
                ShowMessage("User und/oder Passwort unbekannt")
                'wenn User unbekannt ist, kann auch die Firmennummer nicht bekannt sein
                txtUserName.BackColor = Color.LightCyan
                txtUserName.Focus()

                Exit Sub
            Else
                ' Ohne User kein Zugriff
                ' globale Parameter neu init
                Dim _par As Type_ProgramParameter
                _par = glb_Par

                Me.Visible = False
                ' Programmparameter vorhanden, weitermachen
                Dim _lizenz = glb_Par.Firmen_Nummer & _
                      ";" & glb_Par.Firmen_Name & _
                      ";" & glb_Par.Firmen_Zusatz & _
                      ";" & glb_Par.Firmen_PLZ & _
                      ";" & glb_Par.Firmen_Ort & _
                      ";" & glb_Par.Firmen_Strasse

                ' Builds the same layout as SerializeParameter: six company fields and then the
                ' modules. With modules A and B the text reads
                ' number;name;suffix;postcode;town;street;A;B.
                Dim Nr As Integer
                For Nr = 0 To ModulList.Length - 1
                    _lizenz = _lizenz & ";" & ModulList(Nr)
                Next

                _lizenz = CStr(Encrypt(_lizenz, "CRYPTO_KEY_PLACEHOLDER"))

                ' Here GetProgramParameter receives the encrypted licence string, while database
                ' mode passes an empty string.
                GetProgramParameter(_lizenz, glb_Par)
                glb_Par.User = UserKennung
                ' The caption gets the company name, the town only when it is not blank, and the
                ' licence number, e.g. "… - Lizensiert für Fa. Name, Town, (Lizenz Nr.
                ' 0000000042)".
                glb_Par.Ueberschrift = (glb_Par.Ueberschrift & " - Lizensiert für Fa. " & glb_Par.Firmen_Name)
                If Not glb_Par.Firmen_Ort.Trim = "" Then
                    glb_Par.Ueberschrift = (glb_Par.Ueberschrift & ", " & glb_Par.Firmen_Ort)
                End If
                glb_Par.Ueberschrift = (glb_Par.Ueberschrift & ", (Lizenz Nr. " & glb_Par.LizenzNummer & ")")

                Me.Visible = False
                ' ShowDialog blocks until the main form closes; only then does the login form
                ' close.
                MainForm.ShowDialog()
                Me.Close()

            End If
            Exit Sub

        Else
            ' Single-Mode, nur Datenbank-Zugriff, kein Zugriff auf Key-Datei

            'Notwendig!
            ok1 = False
            If CheckEingabe() Then
                mMessage = WebLogIn(txtSerienNr.Text, _
                          glb_PartnerNr, _
                          LizenzNummer, _
                          txtUserName.Text, _
                          txtPassWd.Text, _
                          txtEMail.Text, _
                          txtFirmenname.Text, _
                          glb_PriraLioVersion, _
                          txtTelefon.Text, _
                          txtAnsprechpartnerName.Text, _
                          txtAnsprechpartnerVorname.Text, _
                          txtAnrede.Text)
                ' And evaluates both sides; the end of the trial period is added only for a newly
                ' registered user with status 0.
                If NeuUser And glb_Par.ProgrammStatus = 0 Then
                    mMessage = mMessage & " Ende der Testphase: " & GrenzDatum
                End If
                MessageAES = mMessage
                ' WebLogIn runs after every successful CheckEingabe, including the offline case,
                ' and KundenLogin starts by setting the status to 0. The status checked here is
                ' therefore the one KundenLogin or WebLogIn set.
                Select Case glb_Par.ProgrammStatus
                    Case 0
                        ok1 = True
                    Case 3, 5
                        MsgBox(MessageAES)
                        txtUserName.BackColor = Color.LightCyan
                    Case 1, 2, 4
                        glb_Par.Ueberschrift = (glb_Par.Ueberschrift & " Achtung: Demo-Modus (" & mMessage & ")")
                        ok1 = True
                End Select
            End If
            If ok1 Then
                ' Felder sperren/unsichtbar machen
                Dim item As Control
                ' Hides every control on the form so no more input is possible while the main form
                ' loads.
                For Each item In Me.Controls
                    item.Visible = False
                Next
                ' Hourglas anzeigen, dass etwas passiert
                Me.Cursor = Cursors.WaitCursor
                ' The form field UserKennung was set by WebLogIn to the submitted user name.
                glb_Par.UserKennung = UserKennung
                glb_Par.PartnerNr = glb_PartnerNr
                glb_Par.LizenzNummer = LizenzNummer.ToString
                Me.Visible = False

                Dim _par As Type_ProgramParameter
                ' An empty licence string is passed in database mode, unlike the encrypted string
                ' in key-file mode.
                GetProgramParameter("", glb_Par)
                _par = glb_Par

                ' Show is not modal, so this handler returns at once and the hidden login form
                ' stays open behind the main form.
                MainForm.Show()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Each input box shows its help text in lblHelp when it gets focus and clears it when focus
    ''' leaves.
    ''' </summary>
    Private Sub txtSerienNr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerienNr.GotFocus
        lblHelp.Text = "Bitte tragen Sie hier die 7-stellige Seriennummer ein, die Ihnen Ihr Vertriebspartner mitgeteilt hat."
    End Sub

    Private Sub txtSerienNr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerienNr.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtSerienNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerienNr.TextChanged

    End Sub

    ''' <summary>
    ''' The help text states that the user name must not belong to another user yet; KundenLogin
    ''' enforces this through UserNameExists, with status 5.
    ''' </summary>
    Private Sub txtUserName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.GotFocus
        lblHelp.Text = "Sie benötigen einen eindeutigen User-Namen, die Sie sich selbst geben. Einschränkung: diese Kennung darf noch nicht an einen anderen Teilnehmer vergeben sein."
    End Sub

    Private Sub txtUserName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged

    End Sub

    Private Sub txtPassWd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassWd.GotFocus
        lblHelp.Text = "Ebenso benötigen Sie zur Authentifizierung ein Passwort, das Sie sich bitte gut merken und geheim halten."
    End Sub

    Private Sub txtPasswortWdhl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPasswortWdhl.GotFocus
        lblHelp.Text = "Bitte wiederholen Sie aus Sicherheitsgründen das von Ihnen gewählte Passwort."
    End Sub

    Private Sub txtEMail_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEMail.GotFocus
        lblHelp.Text = "Sie benötigen zur Authentifizierung eine korrekte E-Mail-Adresse."
    End Sub

    Private Sub txtEMail_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEMail.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtEMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEMail.TextChanged

    End Sub

    Private Sub txtPassWd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassWd.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtPassWd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassWd.TextChanged

    End Sub

    Private Sub txtPasswortWdhl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPasswortWdhl.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtPasswortWdhl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPasswortWdhl.TextChanged

    End Sub

    Private Sub txtFirmenname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirmenname.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtFirmenname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirmenname.TextChanged

    End Sub

    Private Sub txtAnrede_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnrede.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtAnrede_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnrede.TextChanged

    End Sub

    Private Sub txtAnsprechpartnerName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnsprechpartnerName.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtAnsprechpartnerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnsprechpartnerName.TextChanged

    End Sub

    Private Sub txtAnsprechpartnerVorname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnsprechpartnerVorname.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtAnsprechpartnerVorname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnsprechpartnerVorname.TextChanged

    End Sub

    Private Sub txtTelefon_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTelefon.LostFocus
        lblHelp.Text = ""
    End Sub

    Private Sub txtTelefon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTelefon.TextChanged

    End Sub

    Private Sub lblHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp.Click

    End Sub


    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Click

    End Sub

    ''' <summary>
    ''' Changing the check boxes has no immediate effect; Button3_Click reads their state when the
    ''' proxy settings are saved.
    ''' </summary>
    Private Sub chkProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProxy.CheckedChanged

    End Sub

    Private Sub chkProxyStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProxyStandard.CheckedChanged

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersion.Click

    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub

    ''' <summary>
    ''' The handler is attached to the form's MouseWheel event but performs no action.
    ''' </summary>
    Private Sub frmLogIn_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel

    End Sub
End Class
