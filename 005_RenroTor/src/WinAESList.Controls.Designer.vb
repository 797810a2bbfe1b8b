Partial Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageUnerledigt As System.Windows.Forms.TabPage
    Friend WithEvents TabPageErledigt As System.Windows.Forms.TabPage
    Friend WithEvents TabPageStorniert As System.Windows.Forms.TabPage
    Friend WithEvents dgvAESListInBearbeitung As System.Windows.Forms.DataGridView
    Friend WithEvents dgvAESListErledigt As System.Windows.Forms.DataGridView
    Friend WithEvents dgvAESListStorniert As System.Windows.Forms.DataGridView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabPageUnversendet As System.Windows.Forms.TabPage
    Friend WithEvents dgvAESListUnversendet As System.Windows.Forms.DataGridView
    Friend WithEvents lblMandant As System.Windows.Forms.Label
    Friend WithEvents lblEmpfaenger As System.Windows.Forms.Label
    Friend WithEvents lblBezugsnummer As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblZollstatus As System.Windows.Forms.Label
    Friend WithEvents cmbLocalHost As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageHistorie As System.Windows.Forms.TabPage
    Friend WithEvents dgvAESListHistorie As System.Windows.Forms.DataGridView
    Friend WithEvents lblDays1 As System.Windows.Forms.Label
    Friend WithEvents cmbDays As System.Windows.Forms.ComboBox
    Friend WithEvents lblDays2 As System.Windows.Forms.Label
    Friend WithEvents lblVonAngelegt As System.Windows.Forms.Label
    Friend WithEvents lblBisAngelegt As System.Windows.Forms.Label
    Friend WithEvents lblAngelegtVon As System.Windows.Forms.Label
    Friend WithEvents cmbJahr As System.Windows.Forms.ComboBox
    Friend WithEvents lblAngelegtImJahr As System.Windows.Forms.Label
    Friend WithEvents cmbMonat As System.Windows.Forms.ComboBox
    Friend WithEvents chkAnzTage As System.Windows.Forms.CheckBox
    Friend WithEvents chkZeitraum As System.Windows.Forms.CheckBox
    Friend WithEvents chkMonat As System.Windows.Forms.CheckBox
    Friend WithEvents lblMRN As System.Windows.Forms.Label
    Friend WithEvents lblLocalHost As System.Windows.Forms.Label
    Friend WithEvents dgvProtokoll As System.Windows.Forms.DataGridView
    Friend WithEvents dtpAngelegtVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpAngelegtBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbBezugsnummer As System.Windows.Forms.ComboBox
End Class
