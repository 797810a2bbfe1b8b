' Form class that keeps a DockPanel from the WeifenLuo docking library, an untyped menu item and a
' string in public, writable fields.
Imports WeifenLuo.WinFormsUI

Public Class WinDesign

    Public _Container As DockPanel
    Public MnuItemProgress As Object
    Public Bezugsnummer As String

    Private Sub WinDesign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub
End Class
