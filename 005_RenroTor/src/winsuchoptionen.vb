' A search dialog that finds text in a form's textbox and selects the first match. TextSuche sets
' up the dialog, keeps the form and box in fields, shows it modally, then searches with the
' options left in its controls. Call_Fkt starts a search or closes the dialog by function ID.
' TextErsetzung only sets replace mode and fills the scope list.
Imports System.Windows.Forms
Imports System.Data.Common
Imports System

Imports GarlaVex.ComMure
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals

Public Class WINSuchOptionen

  Private ModeReplace As Boolean = False

  Private mnu As WINMenu 'Menü
  Private FeldAkt As TextBox 'Suchtextbox (der Autotext-box)
  Private Frm As WinFormular 'Suchform

  Public Sub Call_Fkt(ByVal FktID As FKT)
    Dim FldName As String = Nothing     '-> Gefundener Feldname
    Dim Index As Integer

    Select Case FktID
      Case FKT.SuchenStart
        Call Suchen(cmbSuchenNach.Text, chkGanzesWort.Checked, chkGrossKlein.Checked, FldName, Index)
      Case FKT.SuchenStop
        Me.Close()
    End Select
  End Sub

  ''' <summary>
  ''' The match position comes back through Index, -1 if none; with no box set, Index stays
  ''' unchanged.
  ''' </summary>
  Private Function Suchen(ByVal Text As String, ByVal GanzeWoerter As Boolean, ByVal GrossKleinUnterscheiden As Boolean, ByRef FeldName As String, ByRef Index As Integer) As Boolean
    If FeldAkt Is Nothing Then Exit Function

    Dim ss() As Control
    Dim s As String

    s = FeldAkt.Text
    Dim Vergleich As StringComparison = If(GrossKleinUnterscheiden, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase)
    Index = s.IndexOf(Text, 0, Vergleich)
    If GanzeWoerter Then
      ' Example: searching "ab" in "Xab ab" first hits 1, rejected after X, then 4, accepted.
      Do While Index >= 0 AndAlso Not IstGanzesWort(s, Index, Text.Length)
        Index = If(Index < s.Length, s.IndexOf(Text, Index + 1, Vergleich), -1)
      Loop
    End If
    If Index >= 0 Then
      ' Looks up the box by name through nested containers; selects only when exactly one control
      ' matches.
      ss = Frm.Controls.Find(FeldAkt.Name, True)
      If ss.Length = 1 Then
        DirectCast(ss(0), TextBox).SelectionStart = Index
        DirectCast(ss(0), TextBox).SelectionLength = Text.Length
      End If
    End If
  End Function

  Private Function IstGanzesWort(ByVal s As String, ByVal Pos As Integer, ByVal Laenge As Integer) As Boolean
    ' A letter or digit right before or after the hit rejects it; string edges count as
    ' boundaries.
    If Pos > 0 AndAlso Char.IsLetterOrDigit(s(Pos - 1)) Then Return False
    If Pos + Laenge < s.Length AndAlso Char.IsLetterOrDigit(s(Pos + Laenge)) Then Return False
    Return True
  End Function

  Sub TextSuche(ByVal Frm As WinFormular, ByVal ct As TextBox)

    grpErsetzen.Visible = False
    grpErsetzenIn.Text = "Suchen in"

    ModeReplace = False

    cmbSuchbereich.Items.Add("Nur aktuelles Feld durchsuchen")
    cmbSuchbereich.Items.Add("Gesamtes Formular durchsuchen")

    ' Moves the scope group into the place of the hidden replace group.
    grpErsetzenIn.Top = grpErsetzen.Top

    mnu = New WINMenu("TEXTSUCHE", Me, GetImageList(False))

    Me.Frm = Frm
    FeldAkt = ct

    ShowDialog()

    Dim FldNam As String = Nothing
    Dim Index As Integer

    Call Suchen(cmbSuchenNach.Text, chkGanzesWort.Checked, chkGrossKlein.Checked, FldNam, Index)
  End Sub

  Sub TextErsetzung(ByVal Frm As WinFormular, ByVal ct As TextBox)
    ModeReplace = True

    cmbSuchbereich.Items.Add("Nur aktuelles Feld durchsuchen")
    cmbSuchbereich.Items.Add("Gesamtes Formular durchsuchen")
    cmbSuchbereich.Items.Add("Gespeicherte Dokumente durchsuchen")
  End Sub



  Private Sub WINSuchOptionen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If CString(glb_Par.LizenzKeyExtern) <> "" Then
      Me.BackgroundImage = Nothing
    End If

    ' Centers the dialog on the primary screen using integer division.
    Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2
    Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2
  End Sub

End Class
