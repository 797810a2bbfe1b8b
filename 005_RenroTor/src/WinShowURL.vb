' Shows the page at URL in an embedded browser once the form loads. URL must hold an absolute
' address before showing, since a null or relative value makes the Uri constructor throw.
Imports System.Windows.Forms

Public Class WinShowURL

    Public _Container As Object
    Public URL As String = Nothing

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    Private Sub WinShowURL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Url = New System.Uri(URL)
    End Sub
End Class
