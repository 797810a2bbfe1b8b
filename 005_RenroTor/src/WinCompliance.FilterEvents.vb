Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

Partial Public Class WinCompliance
	Inherits WeifenLuo.WinFormsUI.DockContent

	#Region "Type"
	Public Structure Type_OptionsCompliance
	    Public chkPerson As Boolean
	    Public chkOrganisation As Boolean
	    Public chkCFSP As Boolean
	    Public chkDPL As Boolean
	    Public chkSDN As Boolean
	    Public chkCLT As Boolean
	    Public AusschlussWoerter As ArrayList
	End Structure
	#End Region

	#Region "Declarations"

	#End Region

	''' <summary>
	''' Editing either date bound switches the date mode on and restarts the filter countdown, so
	''' Filter is not called on every keystroke in the picker.
	''' </summary>
	Private Sub dtpAngelegtVon_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpAngelegtVon.ValueChanged
		chkDatum.Checked = True
		TimerCounter = -10
	End Sub

	Private Sub dtpAngelegtBis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpAngelegtBis.ValueChanged
		chkDatum.Checked = True
		TimerCounter = -10
	End Sub

	''' <summary>
	''' Makes the month mode exclusive: turning it on clears the day-count and date modes, and the
	''' year and month boxes are only editable while it is checked.
	''' </summary>
	Private Sub chkMonat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMonat.CheckedChanged
		Dim fg As Color = Color.Gray
		If chkMonat.Checked Then
			chkAnzTage.Checked = False
			chkDatum.Checked = False
			fg = Color.Black
			' Only empty boxes are filled; assigning Text raises the TextChanged handlers below,
			' which parse the value into UebersichtJahr or UebersichtMonat.
			If cmbJahr.Text = "" Then cmbJahr.Text = Now.Year.ToString
			If cmbMonat.Text = "" Then cmbMonat.Text = Now.Month.ToString
		End If
		cmbJahr.Enabled = chkMonat.Checked
		cmbMonat.Enabled = chkMonat.Checked
		' Keeps at least one period mode active: unchecking the month mode while the other two are
		' off falls back to chkAnzTage.
		If Not chkAnzTage.Checked And Not chkDatum.Checked And Not chkMonat.Checked Then
			chkAnzTage.Checked = True
		End If
		TimerCounter = -10
	End Sub

	''' <summary>
	''' Like most handlers here, this only sets TimerCounter to -10, deferring Filter until the
	''' input has been still for ten timer ticks.
	''' </summary>
	Private Sub cmbJahr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJahr.SelectedIndexChanged
		TimerCounter = -10
	End Sub

	Private Sub cmbMonat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMonat.SelectedIndexChanged
		TimerCounter = -10
	End Sub

	Private Sub RadioButtonAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAll.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub RadioButtonCSFP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCSFP.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub RadioButtonDPL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDPL.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub RadioButtonSDN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSDN.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub RadioButtonCLT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCLT.CheckedChanged
		TimerCounter = -10
	End Sub

	''' <summary>
	''' Debounces filtering: a change sets the counter to -10, each tick adds one, and the tenth
	''' tick reaches 0 and calls Filter once. Another change within those ticks resets it to -10, so
	''' a burst of edits yields a single Filter call.
	''' </summary>
	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		TimerCounter += 1
		If TimerCounter = 0 Then Filter()
		' After Filter the counter keeps rising; wrapping from 1000 to 1 keeps it positive, so it
		' never returns to 0 and re-runs Filter until a handler resets it.
		If TimerCounter = 1000 Then TimerCounter = 1
	End Sub

	Private Sub TextBoxKommentar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxKommentar.TextChanged
		TimerCounter = -10
	End Sub

	Private Sub TextBoxPruefDaten_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxPruefDaten.TextChanged
		TimerCounter = -10
	End Sub

	Private Sub CheckBoxSucheNachGruppen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSucheNachGruppen.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub chkSucheNachPersonen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSucheNachPersonen.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub chkStatus1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStatus1.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub chkStatus2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStatus2.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub chkStatus3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStatus3.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub chkStatus4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStatus4.CheckedChanged
		TimerCounter = -10
	End Sub

	Private Sub cmbAllUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAllUsers.SelectedIndexChanged
		TimerCounter = -10
	End Sub

	Private Sub cmbJahr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJahr.TextChanged
		' Any typing in the year box also selects the month mode, which disables the other two
		' modes through chkMonat_CheckedChanged.
		chkMonat.Checked = True
		UebersichtJahr = CInteger(cmbJahr.Text)
		' Values below 2000 become 0, so partial input typed digit by digit, such as 2, 20 or 202,
		' sets UebersichtJahr to 0.
		If UebersichtJahr < 2000 Then UebersichtJahr = 0
		TimerCounter = -10
	End Sub

	Private Sub cmbMonat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMonat.TextChanged
		chkMonat.Checked = True
		' Unlike the year, the month value is stored without a range check.
		UebersichtMonat = CInteger(cmbMonat.Text)
		TimerCounter = -10
	End Sub

	Private Sub Compliance_CheckListHits_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Compliance_CheckListHits.CellContentClick

	End Sub

	Private Sub Compliance_CheckList_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Compliance_CheckList.CellContentClick

	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Dim Conn As Type_Conn

		' Continues only when DB_Open returns 4000; any other result leaves the handler without a
		' message.
		If DB_Open(Me.TextBox1.Text, DB_TYP.SQLServer, Conn) <> 4000 Then
			Exit Sub
		Else
			MsgBox("Ok")
			' Each line of TextBox2 becomes one command, so a statement must not span several
			' lines.
			Dim Sql As String() = ExtractItems(Me.TextBox2.Text, vbNewLine, False)
			' One slot per command; the array has the same length as Sql and is passed to
			' DB_ExecuteSQLCommands.
			Dim RecordsAffected(Sql.Length - 1) As Integer
			DB_ExecuteSQLCommands(Conn, Sql, RecordsAffected)
		End If
	End Sub


End Class
