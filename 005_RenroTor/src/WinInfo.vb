' Shows an information window. When it closes, it passes the container and reference number stored
' in its public fields to OEM_DocumentActivate, so callers must set both before the form closes.
Imports GarlaVex
Public Class WinInfo
    Public _container As Object
    Public Bezugsnummer As String
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TextControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    Private Sub WinInfo_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        OEM_DocumentActivate(_container, Bezugsnummer)
    End Sub

End Class
