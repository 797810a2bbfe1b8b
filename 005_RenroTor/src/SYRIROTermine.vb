' Shows a day-by-day appointment calendar in the dgv grid for the dates from MinDate to MaxDate.
' On load, Calendar_Generate builds the columns and walks through each date. It adds a gray month
' heading whenever a new month starts and calls Calendar_GetDates for each day. That function
' reads the day's ASP_Termine rows and draws each appointment as a text bar in a fixed-width
' string, six characters per half hour from 08:00. The Courier font makes the bar line up under
' the header of the Termine column.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports RenroTor.WINModuleGlobals
Public Class SYRIROTermine
    Public _Container As Object
    Public MnuItemProgress As ToolStripItem

    ''' <summary>
    ''' Both values are parsed by CDate in Calendar_Generate, so the day.month.year form depends on
    ''' the current culture. Both bounds are included in the calendar.
    ''' </summary>
    Public MinDate As String = "1.1.2009"
    Public MaxDate As String = "20.3.2009"

    Private Function Calendar_GetDates(ByVal Year As Integer, ByVal Month As Integer, ByVal Day As Integer) As String
        Dim Conn As Type_Conn = Nothing
        Using xConnDB As Common.DbConnection = DB_Open(Nothing, False, Conn)
            Dim FldValFltr() As Type_FldVal = Nothing
            TypeFldVal_Set(FldValFltr, "Jahr", Year, W(7001))
            TypeFldVal_Set(FldValFltr, "Monat", Month, W(7001))
            TypeFldVal_Set(FldValFltr, "Tag", Day, W(7001))
            Dim Tbl As DataTable = Table_Select(Conn, "ASP_Termine", False, Nothing, FldValFltr)
            If Tbl.Rows.Count = 0 Then
                Return ""
            End If


            ' The 121 characters cover positions 0 to 120, which is 08:00 up to 18:00 at six
            ' characters per half hour.
            Dim X(120) As Char
            For f As Integer = 0 To 120
                X(f) = " "c
            Next
            Dim cnt As Integer
            Dim TerminDauer As Integer
            Dim Beginn As String
            Dim Ende As String
            Dim sFirma As String
            Dim sPLZ As String
            Dim Klasse As Integer
            Dim Firma As String

            'Alle Termine durchlaufen
            For i As Integer = 0 To Tbl.Rows.Count - 1
                Beginn = CString(Tbl.Rows(i).Item("Beginn"))
                Ende = CString(Tbl.Rows(i).Item("Ende"))
                sPLZ = CString(Tbl.Rows(i).Item("PLZ"))
                sFirma = CString(Tbl.Rows(i).Item("Firma"))
                Firma = "(" & sPLZ & ") " & sFirma
                ' Klasse is the slot index in half hours: "09:30" gives 2*9+1 = 19. Any minute
                ' value other than "30" counts as the full hour.
                Klasse = 2 * CInteger(ExtractItem(0, Beginn, ":"))
                If ExtractItem(1, Beginn, ":") = "30" Then
                    Klasse += 1
                End If
                cnt = 2 * CInteger(ExtractItem(0, Ende, ":"))
                If ExtractItem(1, Ende, ":") = "30" Then
                    cnt += 1
                End If
                ' Multiplying by six and subtracting 96 (the 16 half hours before 08:00) gives the
                ' character offset. A 09:30 start becomes 19*6-96 = 18 and an 11:00 end becomes
                ' 22*6-96 = 36, so the bar is 18 characters long.
                Klasse = Klasse * 6
                cnt = cnt * 6
                Klasse = Klasse - (4 * 24)
                cnt = cnt - (4 * 24)
                Dim str As String = String_Fill(Firma, "."c, cnt - Klasse)
                ' Later rows overwrite positions that overlap earlier ones. An end time before the
                ' begin time writes nothing.
                For j As Integer = 0 To cnt - Klasse - 1
                    X(Klasse + j) = str(j)
                Next

            Next

            Return New String(X)

        End Using
    End Function
    Private Sub Calendar_Generate()
        On Error GoTo ErrorHandler
        Dim ColTerminArt As New System.Windows.Forms.DataGridViewTextBoxColumn
        Dim ColTermine As System.Windows.Forms.DataGridViewTextBoxColumn
        dgv_AddColumn(Me.dgv, New System.Windows.Forms.DataGridViewTextBoxColumn, "TagName", "Tag", "", 100, True, False, True, True, Nothing, Nothing)
        dgv_AddColumn(Me.dgv, New System.Windows.Forms.DataGridViewTextBoxColumn, "TagNr", "", "", 100, True, False, True, True, Nothing, Nothing)
        dgv_AddColumn(Me.dgv, ColTerminArt, "TerminArt", "Art", "", 100, True, False, True, True, Nothing, Nothing)
        ColTermine = New System.Windows.Forms.DataGridViewTextBoxColumn
        dgv_AddColumn(Me.dgv, ColTermine, "Termine", "08:00 08:30 09:00 09:30 10:00 10:30 11:00 11:30 12:00 12:30 13:00 13:30 14:00 14:30 15:00 15:30 16:00 16:30 17:00 17:30 18:00", "", 1100, False, False, True, False, Nothing, Nothing)
        Me.dgv.Columns("Termine").DefaultCellStyle.Font = New Font("Courier New", 9)
        Me.dgv.ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 9)

        Dim MinD As Date = CDate(Me.MinDate)
        Dim MaxD As Date = CDate(Me.MaxDate)
        Dim V(3) As Object
        Dim V2(3) As Object
        Dim TagName As String
        Dim DayNr As Integer
        V(0) = Date_MonthName(MinD.Month)
        V(1) = MinD.Year
        Me.dgv.Rows.Add(V)
        Me.dgv.Rows(0).DefaultCellStyle.BackColor = Color.LightGray
        Me.dgv.Rows(0).DefaultCellStyle.Font = New Font(GLB_FONTNAME, 10, FontStyle.Bold)
        Dim IsFirst As Boolean = True
        ' Do...Loop While runs at least once, so the MinDate day is shown even if MaxDate is
        ' earlier.
        Do
            V2 = New Object(3) {}
            DayNr = MinD.DayOfWeek
            TagName = Date_DayName(DayNr)
            ' IsFirst stops the first day of the starting month from getting a second heading
            ' right after row 0.
            If MinD.Day = 1 And IsFirst = False Then
                V(0) = Date_MonthName(MinD.Month)
                V(1) = MinD.Year
                Me.dgv.Rows.Add(V)
                ' Count - 2 points at the row just added as long as the grid keeps its trailing
                ' new-row entry.
                Me.dgv.Rows(Me.dgv.Rows.Count - 2).DefaultCellStyle.BackColor = Color.LightGray
                Me.dgv.Rows(Me.dgv.Rows.Count - 2).DefaultCellStyle.Font = New Font(GLB_FONTNAME, 10, FontStyle.Bold)
            End If
            V2(0) = TagName
            V2(1) = MinD.Day
            V2(2) = ""
            V2(3) = Calendar_GetDates(MinD.Year, MinD.Month, MinD.Day)
            Me.dgv.Rows.Add(V2)
            MinD = MinD.AddDays(1)
            ' DayOfWeek 6 is Saturday and 0 is Sunday. DayNr was read before AddDays, so the color
            ' applies to the day row just added.
            Select Case DayNr
                Case 6, 0 'Samstag, Sonntag=Urlaub
                    Me.dgv.Rows(Me.dgv.Rows.Count - 2).DefaultCellStyle.BackColor = Color.Yellow
                Case Else
                    Me.dgv.Rows(Me.dgv.Rows.Count - 2).DefaultCellStyle.BackColor = Color.White  'Arbeitstag=kein Extra-Farb
            End Select

            IsFirst = False
        Loop While MinD <= MaxD
        Exit Sub

ErrorHandler:
        ' Any error, such as a date string that CDate cannot parse, stops the build and leaves the
        ' rows added so far.
        ShowMessage(Err.Description)
    End Sub

    Private Sub SYRIROTermine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Calendar_Generate()
    End Sub
End Class
