' Decodes MIME encoded-words as found in mail headers. Decode finds each "=?...?=" span, hands it
' to DecodeOne and keeps the text around it. DecodeOne splits the span into charset, encoding
' letter and payload, turns the payload into bytes with GetByteArray for Q or Base64 for B, and
' applies the named charset.
Option Strict Off
Imports System.Text
Imports System.Convert

Public MustInherit Class QuotedCoding

    ''' <summary>
    ''' The buffer has one slot more than the input length, because each input character yields at
    ''' most one byte; j counts the bytes written and the result is trimmed to j. Example: "a=3Db"
    ''' gives three bytes. An '=' with fewer than two characters after it is copied as is.
    ''' </summary>
    Public Shared Function GetByteArray(ByVal s As String) As Byte()
        Dim data(s.Length) As Byte
        Dim i As Integer, j As Integer

        ' Convert from "=XX" to byte
        For i = 0 To s.Length - 1
            If (s.Chars(i) = "=" AndAlso i + 2 < s.Length) Then
                If (s.Chars(i + 1) = ControlChars.Cr And s.Chars(i + 2) = ControlChars.Lf) Then
                    ' softline
                    ' The break is dropped and nothing is written.
                Else
                    data(j) = Convert.ToByte(s.Substring(i + 1, 2), 16)
                    j += 1
                End If
                ' Together with the loop step, this skips the two hex digits or the CR LF.
                i += 2
            ElseIf (s.Chars(i) = "_") Then
                data(j) = Convert.ToByte(Chr(32))
                j += 1
            Else
                ' ASCII as is
                data(j) = Convert.ToByte(s.Chars(i))
                j += 1
            End If
        Next

        ' Resize array
        Dim newdata(j - 1) As Byte
        Array.Copy(data, newdata, j)

        Return newdata
    End Function ' GetByteArray

    Public Shared Function DecodeOne(ByVal s As String) As String
        Dim data As Byte(), enc As System.Text.Encoding
        Dim ar As String() = s.Split(New Char() {"?"c})
        ' Example: "=?utf-8?Q?Hallo_Welt?=" splits into "=", "utf-8", "Q", "Hallo_Welt", "=". Q
        ' and B are compared case-sensitively, so lowercase forms come back undecoded, and an
        ' unknown charset name makes GetEncoding throw.
        If ar.Length >= 4 AndAlso ar(0).Equals("=") Then
            If ar(2) = "Q" Then
                data = GetByteArray(ar(3))
            ElseIf ar(2) = "B" Then
                data = FromBase64String(ar(3))
            Else
                Return s
            End If
            enc = Encoding.GetEncoding(ar(1))
            Return enc.GetString(data)
        End If
        Return s
    End Function ' DecodeOne

    Public Shared Function Decode(ByVal s As String) As String
        Dim sb As New StringBuilder

        Dim prev As Integer = 0
        Dim start As Integer = 0
        Dim [end] As Integer
        Do
            start = s.IndexOf("=?", start)
            If (start = -1) Then
                sb.Append(s, prev, s.Length - prev)
                Return sb.ToString
            End If
            ' Searching from past the charset and encoding separators keeps a "?" of the opening
            ' "=?" or of "?Q?" from being taken as a closing "?=".
            Dim q As Integer = s.IndexOf("?", start + 2)
            If (q <> -1) Then q = s.IndexOf("?", q + 1)
            [end] = s.IndexOf("?=", If(q = -1, start + 2, q + 1))
            ' Without a closing "?=", the whole input comes back unchanged and any words already
            ' decoded are dropped.
            If ([end] = -1) Then
                Return s
            End If
            ' Text between encoded words, whitespace included, is copied through, and the scan
            ' resumes just past the "?=".
            sb.Append(s, prev, start - prev)
            sb.Append(DecodeOne(s.Substring(start, [end] - start + 2)))
            start = [end] + 2
            prev = [end] + 2
        Loop
    End Function

End Class
