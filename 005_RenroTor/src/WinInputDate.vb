''' <summary>
''' Shows a modal date picker through Ok, with caption Bez, start value Datum and optional bounds; a
''' bound equal to Nothing leaves the picker's limit unchanged. ValueChanged copies each picked date
''' into _Datum, and the two buttons set _Ok to true or false before closing. Once the dialog
''' returns, the form is disposed, Datum receives _Datum whichever button was pressed, and _Ok is
''' returned.
''' </summary>
Public Class WinInputDate
    Inherits System.Windows.Forms.Form
#Region "Deklarationen"
    Private _Ok As Boolean = False
    Private _Datum As Date
#End Region
#Region "Eigenschaften"
    Public Function Ok(ByVal Bez As String, ByRef Datum As Date, ByVal MinDatum As Date, ByVal MaxDatum As Date) As Boolean
        Label1.Text = Bez
        DateTimePicker1.Value = Datum
        If MinDatum <> Nothing Then DateTimePicker1.MinDate = MinDatum
        If MaxDatum <> Nothing Then DateTimePicker1.MaxDate = MaxDatum
        Me.ShowDialog()
        Me.Dispose()
        Datum = _Datum
        Return _Ok
    End Function
#End Region
#Region "Steuerelementereignisse"
    Private Sub WinInputDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WIN_Center(Me)
    End Sub
#End Region
#Region "Datumsfeldereignisse"
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        _Datum = DateTimePicker1.Value
    End Sub
#End Region
#Region "Button"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        _Ok = True
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        _Ok = False
        Me.Close()
    End Sub
#End Region
End Class
