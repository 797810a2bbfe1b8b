' Pulls mail from POP3 accounts into a DataTable and matches each sender to a company record.
' Mail_Receive looks up each account's connection string in the database and reads every message
' through MyPop3. It adds one row per message with sender, recipients, date, subject and body,
' after Mail_FilterBody has trimmed trailing NUL characters from the body. Mail_Identification
' then walks that table: it cuts the address out of angle brackets, drops senders whose address or
' domain is on the exclusion list, and fills Firmennummer from Mail_FindFromAddress. MDI_Mailer
' drives Mail_Receive and copies each mail into a label/value detail table.
Imports System.Data
Public Class Pop3Receive

    ''' <summary>
    ''' Removes characters with code 0 from the end of the body in place, one per pass, and stops at
    ''' the first nonzero character or when the string is empty; CR and other control characters
    ''' stay. Example: "Hi" followed by two NULs becomes "Hi". Nothing is left as it is.
    ''' </summary>
    Private Shared Sub Mail_FilterBody(ByRef sBody As String)
        Dim bEnde As Boolean = False
        Dim Body() As Char

        If sBody Is Nothing Then
            Exit Sub
        End If
        Do
            Body = sBody.Substring(sBody.Length - 1, 1).ToCharArray
            bEnde = (Asc(Body(0)) <> 0)
            If Not bEnde Then
                sBody = sBody.Substring(0, sBody.Length - 1)
            End If
        Loop Until bEnde Or sBody = ""
    End Sub

    Public Shared Function Mail_GetFromAddress(ByVal MailAddy As String) As String
        Dim KlammerAuf As Boolean = False
        Dim KlammerZu As Boolean = False
        Dim i As Integer
        Dim newMailAddress As String
        newMailAddress = ""
        For i = 0 To MailAddy.Length - 1
            If MailAddy.Chars(i) = "<" Then
                KlammerAuf = True
            ElseIf MailAddy.Chars(i) = ">" Then
                Exit For
            Else
                If KlammerAuf = True Then
                    newMailAddress = newMailAddress & MailAddy.Chars(i)
                End If
            End If
        Next i
        Return newMailAddress
    End Function

    ''' <summary>
    ''' True when at least one row of ASP_MailEingangAusschlussListe has EMailFromAddress equal to
    ''' the given value. Mail_Identification calls it with both the full address and the
    ''' '@'-prefixed domain, so either one can block a sender.
    ''' </summary>
    Public Shared Function Mail_FromAddressDirty(ByVal conn As Type_Conn, ByVal MailAddy As String) As Boolean
        Dim FldVal() As Type_FldVal
        TypeFldVal_Set(FldVal, "EMailFromAddress", MailAddy)
        Dim x As Long = Table_GetRecCount(conn, "ASP_MailEingangAusschlussListe", FldVal)
        Return (x > 0)
    End Function

    Public Shared Function Mail_FindFromAddress(ByVal conn As Type_Conn, _
                                                ByVal TblName As String, _
                                                ByVal FieldNameFirmenNummer As String, _
                                                ByVal MailAddyToFind As String, _
                                                ByVal FieldNameMailAddress As String) As Object
        Dim FldVal() As Type_FldVal
        ' These domains are matched case-insensitively and short-circuit to "*", the same value as
        ' no match, so senders from them never get a company number.
        Select Case MailAddyToFind.ToUpper
            Case "@T-ONLINE.DE", "@WEB.DE", "@AOL.COM", "@LYCOS.COM", "@HOTMAIL.COM"
                Return "*"
        End Select
        TypeFldVal_Set(FldVal, FieldNameMailAddress, "%" & MailAddyToFind, W(7000), "LIKE")
        Dim dt As DataTable = Table_Select(conn, TblName, False, Nothing, FldVal, Nothing, Nothing)
        If DataTable_IsEmpty(dt) Then
            Return "*"
        End If
        Return dt.Rows(0)(FieldNameFirmenNummer)
    End Function
    Public Shared Sub Mail_Identification(ByRef dt_mails As DataTable, ByVal LocalHost As Boolean)
        ' The columns are added before the empty check so callers always get them; a table that
        ' already has them makes Columns.Add throw, so each table goes through this once.
        dt_mails.Columns.Add("Firmennummer")
        dt_mails.Columns.Add("Bezugstabelle")

        If DataTable_IsEmpty(dt_mails) Then Return

        Dim Conn As Type_Conn = Nothing
        Dim i As Integer, MailAddy As String, MailDomain As String, FNr As String
        Dim cn As Data.Common.DbConnection = DB_Open(0, LocalHost, Conn)

        Using cn
            For i = 0 To dt_mails.Rows.Count - 1
                MailAddy = CString(dt_mails.Rows(i)("Sender"))

                ' Senders without '@' are blanked and skip every lookup below.
                If Not MailAddy.Contains("@") Then
                    MailAddy = ""
                End If

                If MailAddy.Contains("<") Then
                    MailAddy = Mail_GetFromAddress(MailAddy)
                End If
                If MailAddy <> "" Then
                    MailDomain = "@" & ExtractItem(1, MailAddy, "@", True)
                    ' The full address is checked first, then its domain; a hit on either blanks
                    ' MailAddy, so no company lookup runs and Sender ends up empty.
                    If Mail_FromAddressDirty(Conn, MailAddy) Then
                        MailAddy = ""
                    ElseIf Mail_FromAddressDirty(Conn, MailDomain) Then
                        MailAddy = ""
                    End If

                    If MailAddy <> "" Then
                        FNr = CStr(Mail_FindFromAddress(Conn, "ASP_Personen", "FANr", MailDomain, "EMail"))
                        ' "*" is the no-match result, which leaves both new columns empty for this
                        ' row.
                        If FNr <> "*" Then
                            dt_mails.Rows(i)("Firmennummer") = FNr
                            dt_mails.Rows(i)("Bezugstabelle") = "ASP_Firmen"
                        Else
                            'Sender nicht in der Firma -> Absender muss auf dem Server angelegt werden, keine Firmennummer
                        End If
                    End If
                End If
                ' Sender is always rewritten: with the bare address, or with "" when the sender
                ' had no '@' or was excluded.
                dt_mails.Rows(i)("Sender") = MailAddy
            Next i
        End Using
    End Sub

    ''' <summary>
    ''' Returns Nothing only for a null list. Otherwise it returns a table with one row per message
    ''' read, which is empty when every account fails; connection errors go into Protokoll as text
    ''' rather than being raised.
    ''' </summary>
    Public Shared Function Mail_Receive(ByVal ReceiveMailList As Type_MailReceive(), ByVal Protokoll As ArrayList, ByVal PathAttachments As String, ByVal LocalHost As Boolean) As DataTable
        If ReceiveMailList Is Nothing Then
            Return Nothing
        End If

        Dim Conn As Type_Conn = Nothing
        Dim cn As Data.Common.DbConnection = DB_Open(0, LocalHost, Conn)

        Using cn
            Dim dt_maildata As New DataTable
            Dim intervall As Integer
            dt_maildata.Columns.Add("Sender")
            dt_maildata.Columns.Add("Empfänger")
            dt_maildata.Columns.Add("MailEmpfänger")
            dt_maildata.Columns.Add("Datum")
            dt_maildata.Columns.Add("Betreff")
            dt_maildata.Columns.Add("Nachricht")
            dt_maildata.Columns.Add("Anlagen")

            Dim ConnectionName As String
            Dim dt_conn As DataTable
            Dim a As Integer
            Dim sqlVals() As Type_FldVal
            Dim con_par() As String
            Dim con_string As String
            Dim newMail As MyPop3

            For a = 0 To ReceiveMailList.Length - 1
                ConnectionName = ReceiveMailList(a).ConnectionName
                intervall = ReceiveMailList(a).Intervall
                sqlVals = Nothing
                TypeFldVal_Set(sqlVals, W(2073), ConnectionName)
                dt_conn = Table_Select(Conn, TBL.MAILCONNECTIONS, False, Nothing, sqlVals, Nothing, Nothing)
                If Not (dt_conn Is Nothing) Then
                    ' Only a name that matches exactly one connection row is read; zero or several
                    ' matches skip the entry without a log line.
                    If dt_conn.Rows.Count = 1 Then
                        con_string = CString(dt_conn.Rows(0)(W(2075)))
                        ' The stored string is split on ';' and its first four fields are used by
                        ' position as host, port, user name and password. With fewer than four
                        ' fields, the indexing throws.
                        con_par = con_string.Split(";"c)
                        newMail = New MyPop3
                        newMail.Host = con_par(0).ToString
                        newMail.Port = CInteger(con_par(1))
                        newMail.Username = con_par(2).ToString
                        newMail.Password = con_par(3).ToString


                        Try
                            newMail.Connect()
                        Catch ex As Exception
                            Protokoll.Add(ex.Message)
                            Continue For
                        End Try
                        ' Each failure after a successful Connect disconnects before skipping to
                        ' the next account, so a failed step does not leave the connection open.
                        Try
                            newMail.Login()
                        Catch ex As Exception
                            Protokoll.Add(ex.Message)
                            newMail.Disconnect()
                            Continue For
                        End Try
                        Try
                            newMail.GetAccountStat()
                        Catch ex As Exception
                            Protokoll.Add(ex.Message)
                            newMail.Disconnect()
                            Continue For
                        End Try
                        Dim i As Integer
                        Dim MailMessage As Pop3Message
                        ' Reads every message the account holds. Errors here are not caught, so
                        ' they end the whole receive.
                        For i = 1 To newMail.MessageCount
                            ' POP3 message numbers start at 1, hence the loop from 1 to
                            ' MessageCount.
                            MailMessage = newMail.GetMessage(i)
                            'Cr, NULL und andere Steuerzeichen am Ende des BodyText wegfiltern
                            Mail_FilterBody(MailMessage.Body)
                            ' MailEmpfänger gets the account's user name from the connection
                            ' string rather than a header value, and Anlagen is always empty here.
                            dt_maildata.Rows.Add(MailMessage.FromAddress, _
                                                 MailMessage.ToAddress, _
                                                 con_par(2).ToString, _
                                                 MailMessage.Timestamp, _
                                                 MailMessage.Subject, _
                                                 MailMessage.Body, _
                                                 "")
                            MailMessage = Nothing
                        Next i
                        newMail.Disconnect()
                    End If
                End If
            Next a
            ' Returning inside Using still disposes the database connection.
            Return dt_maildata
        End Using
    End Function

    ''' <summary>
    ''' Receives with LocalHost set to True and a fixed attachment path, and returns early when
    ''' nothing arrived. It then refills the detail table with six label/value rows for each mail;
    ''' the table is cleared at the top of each pass, so it only ever holds the current mail.
    ''' </summary>
    Public Shared Sub MDI_Mailer(ByVal TicksCount As Long, ByVal ReceiveMailList As Type_MailReceive())
        If ReceiveMailList Is Nothing Then
            Exit Sub
        End If

        Dim Protokoll As New ArrayList
        Dim dt_maildata As DataTable, dt_temp As DataTable

        dt_maildata = Mail_Receive(ReceiveMailList, Protokoll, "C:\ATT", True)
        If dt_maildata Is Nothing Then
            Return
        End If

        If dt_maildata.Rows.Count = 0 Then
            Return
        End If

        dt_temp = Data_MakeDetailTable()

        Dim i As Integer
        Dim MailGutFeld As String = "XXXXXXX"
        Dim MailSchlechtFeld As String = "YYYYY"

        For i = 0 To dt_maildata.Rows.Count - 1
            dt_temp.Rows.Clear()
            dt_temp.Rows.Add("Sender", dt_maildata.Rows(i)("Sender"), "", "0", "0")
            dt_temp.Rows.Add("Empfänger", dt_maildata.Rows(i)("Empfänger"), "", "0", "0")
            dt_temp.Rows.Add("Datum", dt_maildata.Rows(i)("Datum"), "", "0", "0")
            dt_temp.Rows.Add("Betreff", dt_maildata.Rows(i)("Betreff"), "", "0", "0")
            dt_temp.Rows.Add("Nachricht", dt_maildata.Rows(i)("Nachricht"), "", "0", "0")
            dt_temp.Rows.Add("Anlagen", dt_maildata.Rows(i)("Anlagen"), "", "0", "0")
        Next

    End Sub
End Class
