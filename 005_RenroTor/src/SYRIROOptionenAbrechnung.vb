''' <summary>
''' Lets the user edit run options in a modal dialog: GetOptions puts the caller's period, first
''' number and two flags into the controls, shows the form, and writes the edited values back
''' through the ByRef parameters only on OK. The Load handler gives Button1 and Button2 their OK and
''' Cancel results, which ShowDialog then returns.
''' </summary>
Public Class SYRIROOptionenAbrechnung

    'wird vom aufrufenden Programm mit Standardwerten gefüllt
    'Rückgabe erfolgt über die übergeben ByRef-Variablen
    Public Function GetOptions(ByRef Zeitraum As String, ByRef ErsteRGNr As String, _
                               ByRef RGErzeugen As Boolean, _
                               ByRef DruckDateiErzeugen As Boolean) As Boolean

        Me.txtZeitraum.Text = Zeitraum
        Me.txtRGNr.Text = ErsteRGNr
        Me.chkErzeugeDruckDatei.Checked = DruckDateiErzeugen
        Me.chkErzeugeRG.Checked = RGErzeugen

        ' Any result other than OK returns False and leaves all four caller variables holding the
        ' values they were passed with.
        If Me.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return False
        End If

        Zeitraum = Me.txtZeitraum.Text
        ErsteRGNr = Me.txtRGNr.Text
        RGErzeugen = Me.chkErzeugeRG.Checked
        DruckDateiErzeugen = Me.chkErzeugeDruckDatei.Checked
        Return True

    End Function

    Private Sub SYRIROOptionenAbrechnung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ok und Abbruch schließen den Dialog mit ihrem Ergebnis.
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub
End Class
