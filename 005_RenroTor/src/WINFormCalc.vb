''' <summary>Small calculator for number fields: the input is an arithmetic expression.</summary>
Public Class WINFormCalc
    Inherits Form

    ''' <summary>Returns the result rounded to Stellen decimals, or "" when cancelled or not computable.</summary>
    Public Function GetNumber(ByVal Wert As Double, ByVal Stellen As Integer, ByVal x As Integer, ByVal y As Integer) As String
        Dim txt As New TextBox With {.Dock = DockStyle.Top, .Text = Wert.ToString(Globalization.CultureInfo.InvariantCulture)}
        Dim ok As New Button With {.Text = "=", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        Controls.AddRange(New Control() {txt, ok})
        AcceptButton = ok : FormBorderStyle = FormBorderStyle.FixedToolWindow : Text = "Rechner"
        StartPosition = FormStartPosition.Manual : Location = New Point(x, y) : ClientSize = New Size(200, 52)
        If ShowDialog() <> DialogResult.OK Then Return ""
        Try
            Return Math.Round(Convert.ToDouble(New DataTable().Compute(txt.Text.Replace(",", "."), "")), Stellen).ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
