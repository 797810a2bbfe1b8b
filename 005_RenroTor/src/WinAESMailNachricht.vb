' Lets the user pick which mail recipients get a message and returns them as one
' semicolon-separated, lowercased address string. GetList loads options record 29 through Init,
' which fills the grid and the string from the stored addresses. In edit mode, GetList then shows
' the form as a modal dialog. On closing, the grid is checked and de-duplicated and written back
' with the two checkbox flags.
Imports GarlaVex.COMModuleGlobals
Imports RenroTor.WINModuleGlobals

Public Class WinAESMailNachricht

  Public Structure type_MailAddy
    Dim Name As String
    Dim Adresse As String
  End Structure

  Public Structure type_OptionsMailAddy
    Dim VersendenAnAnmelder As Boolean
    Dim VersendenAnListe As Boolean
    Dim l As List(Of type_MailAddy)
  End Structure

#Region "# Members #"
  ''' <summary>
  ''' Stays -1 when no stored record exists, and is handed to Options_Write as is.
  ''' </summary>
  Private ID As Long = -1
  Private EditMode As Boolean
  Private Liste As String = ""
  Private opt As New type_OptionsMailAddy
#End Region
#Region "# Sonstige Funktionen #"
  ''' <summary>
  ''' The two flags come back ByRef. Without edit mode the dialog is never shown, so the stored
  ''' values are returned untouched.
  ''' </summary>
  Public Function GetList(ByVal EditMode As Boolean, ByRef VersendenAnAnmelder As Boolean, ByRef VersendenAnListe As Boolean) As String
    Me.EditMode = EditMode
    Init()
    If EditMode = True Then
      cbAnmelder.Checked = opt.VersendenAnAnmelder
      cbListe.Checked = opt.VersendenAnListe
      dgvMailAdd.Visible = cbListe.Checked
      Me.ShowDialog()
    End If
    ' After ShowDialog, the field opt holds the final checkbox states, because both CheckedChanged
    ' handlers copy them into it.
    VersendenAnAnmelder = opt.VersendenAnAnmelder
    VersendenAnListe = opt.VersendenAnListe
    Return Liste.ToLower
  End Function
  Private Sub Init()
    Dim T As DataTable = Options_Read(29, "", False)
    Dim l As List(Of type_MailAddy) = Nothing
    opt.VersendenAnAnmelder = False
    opt.VersendenAnListe = False
    If DataTable_IsEmpty(T) = False Then
      ID = CLong(T.Rows(0)(W(2006)))
      ' The stored text replaces the False defaults set just above, including the address list.
      opt = Convert_TextToStructure(T.Rows(0)(W(2070)).ToString, opt)
      l = opt.l
    End If
    If l IsNot Nothing Then
      For Z As Integer = 0 To l.Count - 1
        dgvMailAdd.Rows.Add(New Object() {l.Item(Z).Name, l.Item(Z).Adresse})
        If Liste <> "" Then Liste &= ";"
        Liste &= l.Item(Z).Adresse
      Next
    End If
  End Sub
#End Region

#Region "# Steuerelement Methoden #"

  Private Sub WinAESMailNachricht_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    Dim l As List(Of type_MailAddy) = New List(Of type_MailAddy)
    Dim _Name As String
    Dim _Addy As String
    Liste = ""
    For Z As Integer = 0 To dgvMailAdd.Rows.Count - 1
      _Name = CString(dgvMailAdd.Rows(Z).Cells(0).Value).Trim
      _Addy = CString(dgvMailAdd.Rows(Z).Cells(1).Value).ToLower.Trim
      If (Check_MailAddress(_Addy) = True) And ((";" & Liste & ";").Contains(";" & _Addy & ";") = False) Then
        Dim mail As New type_MailAddy
        mail.Name = _Name
        mail.Adresse = _Addy
        If Liste <> "" Then Liste &= ";"
        Liste &= mail.Adresse
        l.Add(mail)
      End If
    Next
    ' This local shadows the field opt and is rebuilt from the grid and checkboxes alone.
    Dim opt As New type_OptionsMailAddy
    opt.l = l
    opt.VersendenAnAnmelder = cbAnmelder.Checked
    opt.VersendenAnListe = cbListe.Checked
    Options_Write(ID, glb_Par.RecMarkDefault.MandantenNr, glb_Par.RecMarkDefault.FirmenNummer, glb_Par.User, 29, "", "", opt)
  End Sub

  Private Sub WinAESMailNachricht_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Win_Center(Me)
  End Sub
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Me.Close()
  End Sub
  Private Sub cbAnmelder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbAnmelder.CheckedChanged
    opt.VersendenAnAnmelder = cbAnmelder.Checked
  End Sub
  Private Sub cbListe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbListe.CheckedChanged
    opt.VersendenAnListe = cbListe.Checked
    ' Keeps the grid shown only while sending to the list is selected, as GetList sets it
    ' initially.
    dgvMailAdd.Visible = cbListe.Checked
  End Sub
#End Region


End Class
