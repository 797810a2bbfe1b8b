' Shows a customs status light with a ticket number, an explanation text and an optional validity
' date. SetAmpel stores its arguments and updates the controls, and every activation of the window
' replays the stored values and then centers the window.
Option Explicit On 
Option Strict On

Imports GarlaVex

Public Class WinZollAmpel


    ''' <summary>
    ''' These hold the last SetAmpel arguments as passed, before any special-ticket override, so the
    ''' Activated handler can replay them.
    ''' </summary>
    Dim ZollStatus As String
    Dim TicketNummer As String
    Dim Anweisung As String
    Dim SonderTicket As Boolean
    Dim GueltigBis As Date

    Public Sub SetAmpel(ByVal Status As String, ByVal TicketNr As String, ByVal Anw As String, ByVal STicket As Boolean, ByVal GueltBis As Date)
        ZollStatus = Status
        TicketNummer = TicketNr
        Anweisung = Anw
        SonderTicket = STicket
        GueltigBis = GueltBis
        ' A special ticket turns any status except red "99" into yellow "!!". For example, "00"
        ' with STicket True shows yellow with the delay text. Only the parameter changes, not the
        ' stored field.
        If Status <> "99" Then
            If STicket Then Status = "!!"
        End If

        picGreen.Visible = Status = "00"
        picRed.Visible = Status = "99"
        If Status = "!!" Or Status = "??" Then
            picYellow.Visible = True
        Else
            picYellow.Visible = False
        End If
        ' All three pictures share one position, so whichever is visible fills the light's spot.
        picGreen.Top = 10 : picGreen.Left = 10
        picRed.Top = 10 : picRed.Left = 10
        picYellow.Top = 10 : picYellow.Left = 10

        ' Any status other than these four leaves both text boxes unchanged.
        Select Case Status
            Case "99"
                txtTicket.Text = TicketNr
                txtErklaerung.Text = Anw
            Case "!!", "??"
                txtTicket.Text = TicketNr
                txtErklaerung.Text = "Beim Nachrichtenaustausch mit den Zollbehörden ist mit kleineren Verzögerungen zu rechnen.  Für die rechtzeitige Überlassung aller Waren kann keine Garantie übernommen werden."""
            Case "00"
                txtTicket.Text = ""
                txtErklaerung.Text = "Der Nachrichtenverkehr mit den Zollbehörden ist ohne Einschränkung möglich. Für die rechtzeitige Überlassung aller Waren kann dennoch keine Garantie übernommen werden."
        End Select

        If STicket Then
            txtGueltigBis.Text = GueltBis.ToString("D")
            lblGueltigBis.Visible = True
            txtGueltigBis.Visible = True
        Else
            txtGueltigBis.Text = ""
            lblGueltigBis.Visible = False
            txtGueltigBis.Visible = False
        End If
        lblTicket.Visible = Not TicketNr = ""
        lblGueltigBis.Visible = COMModuleGlobals.CString(GueltBis).Length > 5
        txtTicket.Focus()
    End Sub

    Private Sub WinZollAmpel_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The state is reapplied on every activation.
        SetAmpel(ZollStatus, TicketNummer, Anweisung, SonderTicket, GueltigBis)
        WINModuleGlobals.Win_Center(Me)
    End Sub

    Private Sub WinZollAmpel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
