''' <summary>
''' Modal dialog that asks for text or a password. Ok sets up the label and text box, blocks in
''' ShowDialog, then returns the typed text through Txt and whether the user confirmed. In password
''' mode, confirming succeeds only when the entry matches _pw.
''' </summary>
Public Class WinInput
    Dim _Ok As Boolean = False
    Dim _pw As String = "<PASSWORD>"
    Dim _pwmode As Boolean = False
    Dim _txt As String

    Public Function Ok(ByVal Bez As String, ByVal pwmode As Boolean, ByRef Txt As String, ByVal MaxLen As Integer, Optional ByVal MultiLine As Boolean = False) As Boolean
        Label1.Text = Bez
        TextBox1.Multiline = MultiLine
        TextBox1.Text = Txt
        If MaxLen > 0 Then TextBox1.MaxLength = MaxLen
        _pwmode = pwmode
        If pwmode = True Then TextBox1.PasswordChar = "*"c
        Me.ShowDialog()
        ' TextChanged keeps _txt current, so Txt receives the last text even after a cancel.
        Txt = _txt
        Me.Dispose() ' ist wichtig, sonst bleibt Execl hängen und lässt sich nicht mehr beenden!
        Return _Ok
    End Function

    Private Sub WinInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the primary screen using integer division, e.g. a 1080-pixel screen
        ' and a 200-pixel form give Top 440.
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If _pwmode = True Then
            _Ok = (TextBox1.Text = _pw)
            ' A wrong password keeps the dialog open, with the box cleared and focused for another
            ' try.
            If _Ok = False Then
                ShowMessage("Unkorrektes Passwort")
                TextBox1.Text = ""
                TextBox1.Focus()
            End If
        Else
            _Ok = True
        End If
        If _Ok = True Then Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        _Ok = False
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        _txt = TextBox1.Text
    End Sub
End Class
