' Holds a progress item and a container reference that callers can assign, and loading the form
' does no setup.
Imports GarlaVex.COMModuleGlobals

Public Class SYRIROAtlasanmeldungen


    Public ProgressBar As ToolStripItem
    Public _Container As Object

    Private Sub SYRIROAtlasanmeldungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
