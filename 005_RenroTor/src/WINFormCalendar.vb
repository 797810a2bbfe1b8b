''' <summary>Date picker dialog for form fields (mode "DATETIME" also asks for the time).</summary>
Public Class WINFormCalendar
    Inherits Form

    ''' <summary>Returns the chosen date in Format (or the short date/time form), or Wert when cancelled.</summary>
    Public Function GetDate(ByVal Modus As String, ByVal x As Integer, ByVal y As Integer, ByVal Wert As String, ByVal Format As String) As String
        Dim dtp As New DateTimePicker With {.Dock = DockStyle.Top, .Format = DateTimePickerFormat.Custom,
            .CustomFormat = If(Modus = "DATETIME", "dd.MM.yyyy HH:mm", "dd.MM.yyyy")}
        If IsDate(Wert) Then dtp.Value = CDate(Wert)
        Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
        Controls.AddRange(New Control() {dtp, ok})
        AcceptButton = ok : FormBorderStyle = FormBorderStyle.FixedToolWindow : Text = "Datum"
        StartPosition = FormStartPosition.Manual : Location = New Point(x, y) : ClientSize = New Size(200, 56)
        If ShowDialog() <> DialogResult.OK Then Return Wert
        If Format <> "" Then Return dtp.Value.ToString(Format)
        Return If(Modus = "DATETIME", dtp.Value.ToString("g"), dtp.Value.ToShortDateString)
    End Function

    ''' <summary>Index of the weekday, Sunday = 0 ... Saturday = 6.</summary>
    Public Function GetDayIdx(ByVal d As Date) As Integer
        Return CInt(d.DayOfWeek)
    End Function
End Class
