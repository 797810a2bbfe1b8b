' Modal dialog that books one of three fixed amounts onto an account. AES_AboBucheBetrag reads the
' balance, stops with a message if it is locked, fills the amount list and shows the dialog.
' ZeigeStand turns the chosen amount into cents and shows the balance before and after.
' EnableBuchenButton allows booking only with the matching password and a valid amount. The OK
' button books over a fresh database connection, Cancel sets Abbr, and the caller gets Not Abbr.
Imports System.Windows.Forms
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Public Class WinPay

    ''' <summary>
    ''' Both balances are in cents; KontoStandNachher is the current balance plus the accepted
    ''' amount and is what gets booked.
    ''' </summary>
    Public KontoStandAktuell As Long
    Public KontoStandNachher As Long
    Dim BetragNeueBuchung As Long
    ''' <summary>
    ''' True after Cancel or a failed booking.
    ''' </summary>
    Dim Abbr As Boolean = False

    Private Sub ZeigeStand()
        Dim Sperre As Boolean = False
        KontoStandAktuell = AES_AboKontostand(Sperre)
        ' Cents from the first comma-separated item: "190,- €" gives 190, times 100 is 19000.
        BetragNeueBuchung = CLong(ExtractItem(0, cmbBetrag.Text, ",", True)) * 100
        Dim isToShort As Boolean
        ' Only 90, 190 or 290 euros count; any other text yields 0, so both balances shown match.
        isToShort = If((BetragNeueBuchung = 9000) Or (BetragNeueBuchung = 19000) Or (BetragNeueBuchung = 29000), False, True)
        If isToShort Then BetragNeueBuchung = 0
        KontoStandNachher = KontoStandAktuell + BetragNeueBuchung
        ' Divides cents by 100 for euro display, e.g. 19000 shows as 190 with two decimals.
        lblKtoVorh.Text = (KontoStandAktuell / 100).ToString("#,##0.00") + " €"
        lblKtoNach.Text = (KontoStandNachher / 100).ToString("#,##0.00") + " €"
        EnableBuchenButton()
    End Sub

    Private Sub EnableBuchenButton()
        ' Prüfen, ob Betrag OK
        Dim BetragNeueBuchung As Long
        BetragNeueBuchung = CLong(ExtractItem(0, CString(cmbBetrag.Text), ",", True)) * 100
        Dim isToShort As Boolean
        isToShort = If((BetragNeueBuchung = 9000) Or (BetragNeueBuchung = 19000) Or (BetragNeueBuchung = 29000), False, True)

        ' Called from ZeigeStand and on every password keystroke.
        Button1.Enabled = If((txtPassWd.Text = glb_Par.Password) And (Not isToShort), True, False)
    End Sub
    Public Function AES_AboBucheBetrag() As Boolean
        Dim Sperre As Boolean = False
        KontoStandAktuell = AES_AboKontostand(Sperre)
        ' A locked account returns False without showing the dialog.
        If Sperre Then
            ShowMessage("Zurzeit kann kein Betrag auf das Konto gebucht werden.")
            Return False
        End If
        cmbBetrag.Items.Add("90,- €")
        cmbBetrag.Items.Add("190,- €")
        cmbBetrag.Items.Add("290,- €")
        cmbBetrag.Text = "90,- €"
        txtUserKenn.Text = glb_Par.UserKennung
        ZeigeStand()
        ' Blocks until a button closes the form, so Abbr then holds the outcome.
        ShowDialog()
        Return Not Abbr
    End Function

    Private Sub WinPay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Win_Center(Me)
    End Sub


    Private Sub cmbBetrag_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBetrag.SelectedIndexChanged
        ZeigeStand()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Abbr = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Abbr = False
        Dim Sperre As Boolean = False
        glb_Kontostand = AES_AboKontostand(Sperre)
        Dim Conn As New Type_Conn
        Using DB_BRABEVEX As System.Data.Common.DbConnection = DB_Open(0, glb_Server, Conn)
            ' Uses the values from the last ZeigeStand, narrowed to Integer cents.
            If AES_AboBucheAufKonto(Conn, CInt(KontoStandNachher), CInt(BetragNeueBuchung), True) Then
                Abbr = False
            Else
                Abbr = True
            End If
        End Using
        Me.Close()
    End Sub

    Private Sub txtPassWd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassWd.TextChanged
        EnableBuchenButton()
    End Sub

    Private Sub cmbBetrag_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBetrag.TextChanged
        ZeigeStand()
    End Sub
End Class
