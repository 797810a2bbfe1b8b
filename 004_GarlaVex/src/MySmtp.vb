' Sends e-mails with SMTP settings stored in MAILCONNECTIONS and can record each sent mail in the
' database. Mail_Send reads host, port, login and display name for a named connection, then sends
' a plain-text message with any file attachments. Only after a successful send does it call
' Mail_Save. Mail_Save either stamps the recipient in ASP_Verteiler or logs the mail in
' ASP_MailAusgang, storing its attachments in ASP_MailAusgangAnlage. SendAsync and
' SmtpClient_OnCompleted form a separate pair: the message travels to the handler as the async
' user state, so the handler can report the outcome and dispose it.
Imports System.Net
Imports System.Net.Mail
Imports System.ComponentModel
Imports System.data
Imports System.xml


Public Class MySmtp

    ''' <summary>
    ''' With TableNameSource "ASP_Verteiler", only the recipient row is marked and the other
    ''' arguments are not read. Any other value writes a full log entry.
    ''' </summary>
    Private Shared Sub Mail_Save(ByVal LocalHost As Boolean, _
                           ByVal UserName As String, _
                           ByVal FirmenNummer As String, _
                           ByVal EMailFromAddress As String, _
                           ByVal EMailToAddress As String, _
                           ByVal FirmenName As String, _
                           ByVal Name As String, _
                           ByVal Betreff As String, _
                           ByVal Inhalt As String, _
                           ByVal InhaltHTML As String, _
                           ByVal Typ As GarlaVex.MAILTYP, _
                           ByVal Bezugsnummer As String, _
                           ByVal Anlagen() As String, _
                           ByVal TableNameSource As String)

        Dim m_Conn32 As GarlaVex.Type_Conn = New GarlaVex.Type_Conn
        Dim str_IDAnlage As String = ""

        If TableNameSource = "ASP_Verteiler" Then
            ' This branch always opens handle 0 with LocalHost False and sets Markierung to the
            ' current time text on the rows selected by EMail.
            Using conn As Common.DbConnection = COMDB.DB_Open(0, False, m_Conn32)
                Dim FldVal() As Type_FldVal
                Dim selVal() As Type_FldVal
                selVal = Nothing
                COMDB.TypeFldVal_Set(selVal, "EMail", EMailToAddress)
                FldVal = Nothing
                COMDB.TypeFldVal_Set(FldVal, "Markierung", Now.ToString)
                COMDB.Table_RecUpdate(m_Conn32, "ASP_Verteiler", FldVal, selVal)
            End Using
        Else
            Using conn As Common.DbConnection = COMDB.DB_Open(0, LocalHost, m_Conn32)
                ' These audit fields on the shared glb_Par.RecMarkDefault are overwritten on each
                ' call and passed to both inserts below.
                glb_Par.RecMarkDefault.UserInsert = glb_Par.User
                glb_Par.RecMarkDefault.UserTimeInsert = GetSystemTime()
                glb_Par.RecMarkDefault.UserLastChange = glb_Par.User
                glb_Par.RecMarkDefault.UserTimeLastChange = GetSystemTime()

                'Entfernte Dateien speichern und IDs bilden
                If Anlagen IsNot Nothing Then
                    ' LastID is the value from Field_GetNextRecID, lowered by one when positive.
                    ' The search below matches only attachment rows with an ID above it, so 50
                    ' gives LastID 49 and rows from 50 up.
                    Dim LastID As Long = CLng(COMDB.Field_GetNextRecID(m_Conn32, "ASP_MailAusgangAnlage", W(FLD.ID), IDS.LONGSET, 0, 0L))
                    If LastID > 0 Then LastID = LastID - 1

                    For Anzahl = 0 To Anlagen.Length - 1

                        Dim ret As DataTable

                        Dim FldValAnlage() As Type_FldVal
                        FldValAnlage = Nothing
                        COMDB.TypeFldVal_Set(FldValAnlage, "PathAttachment", Anlagen(Anzahl))
                        COMDB.TypeFldVal_Set(FldValAnlage, "Username", UserName)
                        COMDB.TypeFldVal_Set(FldValAnlage, W(FLD.ID), LastID, W(CONSTTYPES.LongSet), " > ")
                        ' A row with the same path and user name is reused, so the file content is
                        ' uploaded only when no row matches.
                        ret = COMDB.Table_Select(m_Conn32, "ASP_MailAusgangAnlage", False, Nothing, FldValAnlage, Nothing, Nothing)

                        Dim ID As Long
                        Dim isempty As Boolean
                        isempty = DataTable_IsEmpty(ret)
                        If isempty = True Then
                            FldValAnlage = Nothing
                            COMDB.TypeFldVal_Set(FldValAnlage, "PathAttachment", Anlagen(Anzahl))
                            COMDB.TypeFldVal_Set(FldValAnlage, "Username", UserName)
                            COMDB.TypeFldVal_Set(FldValAnlage, W(FLD.ID), -1, W(CONSTTYPES.LongSet))
                            ' The value Table_RecInsert returns is taken as the new row's ID and
                            ' keys the upload of the file's stream into the Inhalt column.
                            ID = CLng(COMDB.Table_RecInsert(m_Conn32, "ASP_MailAusgangAnlage", FldValAnlage, True, True, glb_Par.RecMarkDefault))
                            COMDB.Table_RecInsertBinarySQLServer(m_Conn32, "ASP_MailAusgangAnlage", "Inhalt", CStr(ID), File_GetStream(Anlagen(Anzahl)))
                        Else
                            ' A matching row supplies its ID, and its stored content is left as it
                            ' is.
                            ID = CLng(ret.Rows(0)(W(FLD.ID)))
                        End If

                        If str_IDAnlage <> "" Then str_IDAnlage = str_IDAnlage & ","
                        ' The attachment IDs form a comma list in order, so 12 and 15 give
                        ' "12,15"; with no attachments IDAnlage stays empty.
                        str_IDAnlage = str_IDAnlage & ID.ToString
                    Next

                End If
                Dim FldVal() As Type_FldVal
                FldVal = Nothing
                ' Firm name, firm number, name, HTML body and reference are added only when not
                ' Nothing, so omitted ones are left out of the insert.
                If FirmenName IsNot Nothing Then COMDB.TypeFldVal_Set(FldVal, "Firmenname", FirmenName)
                If FirmenNummer IsNot Nothing Then COMDB.TypeFldVal_Set(FldVal, W(FLD.FIRMENNUMMER), FirmenNummer)
                COMDB.TypeFldVal_Set(FldVal, "EMailToAddress", EMailToAddress)
                COMDB.TypeFldVal_Set(FldVal, "EMailFromAddress", EMailFromAddress)
                COMDB.TypeFldVal_Set(FldVal, "Username", UserName)
                If Name IsNot Nothing Then COMDB.TypeFldVal_Set(FldVal, W(FLD.NAME), Name)
                COMDB.TypeFldVal_Set(FldVal, "Betreff", Betreff)
                COMDB.TypeFldVal_Set(FldVal, W(FLD.INHALT), Inhalt)
                If InhaltHTML IsNot Nothing Then COMDB.TypeFldVal_Set(FldVal, "InhaltHTML", InhaltHTML)

                COMDB.TypeFldVal_Set(FldVal, W(FLD.TYP), CInteger(Typ), W(CONSTTYPES.LongSet))
                If Bezugsnummer IsNot Nothing Then COMDB.TypeFldVal_Set(FldVal, W(FLD.BEZUGSNUMMER), Bezugsnummer)
                COMDB.TypeFldVal_Set(FldVal, W(FLD.ID), -1, W(CONSTTYPES.LongSet))
                COMDB.TypeFldVal_Set(FldVal, "IDAnlage", str_IDAnlage)

                Call COMDB.Table_RecInsert(m_Conn32, "ASP_MailAusgang", FldVal, True, True, glb_Par.RecMarkDefault)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the connection row is found, the send succeeds and, with SaveMode,
    ''' Mail_Save returns. toName and msgBodyHTML reach only the saved record, not the message.
    ''' </summary>
    Public Shared Function Mail_Send(ByVal ConnectionName As String, _
                                ByVal LocalHost As Boolean, _
                                ByVal UserName As String, _
                                ByVal FirmenNummer As String, _
                                ByVal FirmenName As String, _
                                ByVal Bezugsnummer As String, _
                                ByRef Protokoll As DataTable, _
                               ByVal toAddress As String, _
                               ByVal toName As String, _
                               ByVal msgSubject As String, _
                               ByVal msgBodyHTML As String, _
                               ByVal msgBody As String, _
                               ByVal Typ As GarlaVex.MAILTYP, _
                               ByVal PathAttachments() As String, _
                               ByVal SaveMode As Boolean, _
                               ByVal TableNameSource As String) As Boolean

        Dim m_Conn32 As GarlaVex.Type_Conn = New GarlaVex.Type_Conn
        Dim tbl_Con As DataTable
        Dim str_FromAddress As String = ""

        Using conn As Common.DbConnection = COMDB.DB_Open(0, LocalHost, m_Conn32)
            Dim selVal() As Type_FldVal
            selVal = Nothing
            COMDB.TypeFldVal_Set(selVal, W(FLD.CONNECTIONNAME), ConnectionName)
            tbl_Con = COMDB.Table_Select(m_Conn32, TBL.MAILCONNECTIONS, False, Nothing, selVal, Nothing, Nothing)
        End Using

        ' Exactly one connection row must match ConnectionName; none or several end in False
        ' without sending.
        If tbl_Con IsNot Nothing AndAlso tbl_Con.Rows.Count = 1 Then
            Dim dataval As String = CString(tbl_Con.Rows(0)(W(FLD.CONNECTIONDATA)))
            Dim connParts() As String
            ' CONNECTIONDATA holds host, port, user, password and display name separated by
            ' semicolons and read by position.
            connParts = dataval.Split(";"c)

            Dim nc As New NetworkCredential
            Dim client As New SmtpClient
            Dim str_DisplayName As String

            ' --- Connection and sending
            client.Host = connParts(0)
            ' These reads lie outside the Try, so a value with fewer than five parts raises an
            ' exception instead of returning False.
            client.Port = CInteger(connParts(1))
            nc.UserName = connParts(2)
            nc.Password = connParts(3)
            str_DisplayName = connParts(4)

            ' The SMTP login doubles as the sender address, and Mail_Save records it as
            ' EMailFromAddress.
            str_FromAddress = nc.UserName


            Try
                Dim fromAddress As New MailAddress(nc.UserName, str_DisplayName)
                ' The recipient's display name is FirmenName, not toName.
                Dim toAdresse As New MailAddress(toAddress, FirmenName)

                client.Credentials = nc
                Using msg As New MailMessage(fromAddress, toAdresse)

                ' Each path is opened as an attachment; a missing file throws and is caught below
                ' as a failed send.
                If Not PathAttachments Is Nothing Then
                    For Anz = 0 To PathAttachments.Length - 1
                        Dim attFile As New System.Net.Mail.Attachment(PathAttachments(Anz))
                        msg.Attachments.Add(attFile)
                    Next
                End If

                msg.Subject = msgSubject
                msg.Body = msgBody
                ' Only the plain-text msgBody goes into the message.
                client.Send(msg)
                End Using
            Catch ex As SmtpException
                ' Any failure, SMTP or otherwise, returns False with nothing saved, and the
                ' Finally disposes the client in every case.
                Return False
            Catch ex As Exception
                Return False
            Finally
                client.Dispose()
            End Try

        Else
            Return False
        End If

        ' Saving happens only after a successful send, so a failed send leaves no record.
        If SaveMode Then Mail_Save(LocalHost, UserName, FirmenNummer, str_FromAddress, toAddress, FirmenName, toName, msgSubject, msgBody, msgBodyHTML, Typ, Bezugsnummer, PathAttachments, TableNameSource)

        Return True

    End Function


    ''' <summary>
    ''' Starts a send that returns before the mail is delivered. The message is passed as userState
    ''' so SmtpClient_OnCompleted can read and dispose it.
    ''' </summary>
    Public Shared Sub SendAsync()
        Dim msgMail As New MailMessage()

        msgMail.From = New MailAddress("sender@mail.example")
        msgMail.To.Add("sender@mail.example")
        msgMail.Subject = "Async sent email"
        msgMail.Body = "this is the body content of the async sent email."

        Dim myClient As New SmtpClient("smtp.lycos.de", 25)
        Dim BasicAuthenticationInfo As New NetworkCredential("sender@mail.example", "<password>")

        myClient.Credentials = BasicAuthenticationInfo

        Dim state As Object = msgMail

        AddHandler myClient.SendCompleted, AddressOf SmtpClient_OnCompleted

        myClient.SendAsync(msgMail, state)
    End Sub

    ''' <summary>
    ''' Runs when the async send ends and writes one of three outcomes to the console: cancelled,
    ''' failed with the error, or sent.
    ''' </summary>
    Public Shared Sub SmtpClient_OnCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        Dim msgMail As MailMessage = DirectCast(e.UserState, MailMessage)

        Dim SubjectOfMail As String = msgMail.Subject

        If e.Cancelled Then
            Console.WriteLine("Send canceled for mail with subject [{0}].", SubjectOfMail)
        ElseIf e.Error IsNot Nothing Then
            Console.WriteLine("Error {1} occurred when sending mail [{0}] ", SubjectOfMail, e.Error.ToString())
        Else
            Console.WriteLine("Message [{0}] sent.", SubjectOfMail)
        End If
        ' Message and client are disposed here rather than in SendAsync, which returns while the
        ' send is still running.
        msgMail.Dispose()
        DirectCast(sender, SmtpClient).Dispose()
    End Sub
End Class
