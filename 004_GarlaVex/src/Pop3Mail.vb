Imports MailKit.Net.Pop3

''' <summary>POP3 access of Pop3Receive, done by MailKit's Pop3Client; message numbers count from 1.</summary>
Public Class MyPop3
    Public Host As String
    ''' <summary>
    ''' The one Pop3Client behind every method: Connect must run before Login, and both must run
    ''' before GetAccountStat or GetMessage. Disconnect(True) sends QUIT first.
    ''' </summary>
    Public Port As Integer = 110
    Public Username As String
    Public Password As String
    Public MessageCount As Integer
    Private ReadOnly client As New Pop3Client

    Public Sub Connect()
        client.Connect(Host, Port, MailKit.Security.SecureSocketOptions.Auto)
    End Sub

    Public Sub Login()
        client.Authenticate(Username, Password)
    End Sub

    Public Sub GetAccountStat()
        ' MessageCount keeps its last value until this runs again, because nothing else updates
        ' it.
        MessageCount = client.GetMessageCount
    End Sub

    Public Sub Disconnect()
        client.Disconnect(True)
    End Sub

    Public Function GetMessage(ByVal Number As Integer) As Pop3Message
        ' Callers count from 1 as POP3 does and MailKit counts from 0, so Number 1 fetches index 0
        ' and Number MessageCount fetches the last message.
        Dim m As MimeKit.MimeMessage = client.GetMessage(Number - 1)
        ' Body takes the plain-text part and falls back to the HTML part only when there is no
        ' plain-text part.
        Return New Pop3Message With {.FromAddress = m.From.ToString, .ToAddress = m.To.ToString, .Timestamp = m.Date.LocalDateTime,
                                     .Subject = m.Subject, .Body = If(m.TextBody, m.HtmlBody)}
    End Function
End Class

Public Class Pop3Message
    Public FromAddress As String
    Public ToAddress As String
    Public Timestamp As Date
    Public Subject As String
    Public Body As String
End Class
