Partial Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageUnerledigt = New System.Windows.Forms.TabPage
        Me.dgvAESListInBearbeitung = New System.Windows.Forms.DataGridView
        Me.TabPageErledigt = New System.Windows.Forms.TabPage
        Me.dgvAESListErledigt = New System.Windows.Forms.DataGridView
        Me.TabPageStorniert = New System.Windows.Forms.TabPage
        Me.dgvAESListStorniert = New System.Windows.Forms.DataGridView
        Me.TabPageUnversendet = New System.Windows.Forms.TabPage
        Me.dgvAESListUnversendet = New System.Windows.Forms.DataGridView
        Me.TabPageHistorie = New System.Windows.Forms.TabPage
        Me.dgvAESListHistorie = New System.Windows.Forms.DataGridView
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblMandant = New System.Windows.Forms.Label
        Me.lblEmpfaenger = New System.Windows.Forms.Label
        Me.lblBezugsnummer = New System.Windows.Forms.Label
        Me.cmbStatus = New System.Windows.Forms.ComboBox
        Me.lblZollstatus = New System.Windows.Forms.Label
        Me.cmbLocalHost = New System.Windows.Forms.ComboBox
        Me.lblDays1 = New System.Windows.Forms.Label
        Me.cmbDays = New System.Windows.Forms.ComboBox
        Me.lblDays2 = New System.Windows.Forms.Label
        Me.lblVonAngelegt = New System.Windows.Forms.Label
        Me.lblBisAngelegt = New System.Windows.Forms.Label
        Me.lblAngelegtVon = New System.Windows.Forms.Label
        Me.cmbJahr = New System.Windows.Forms.ComboBox
        Me.lblAngelegtImJahr = New System.Windows.Forms.Label
        Me.cmbMonat = New System.Windows.Forms.ComboBox
        Me.chkAnzTage = New System.Windows.Forms.CheckBox
        Me.chkZeitraum = New System.Windows.Forms.CheckBox
        Me.chkMonat = New System.Windows.Forms.CheckBox
        Me.lblMRN = New System.Windows.Forms.Label
        Me.lblLocalHost = New System.Windows.Forms.Label
        Me.dgvProtokoll = New System.Windows.Forms.DataGridView
        Me.dtpAngelegtVon = New System.Windows.Forms.DateTimePicker
        Me.dtpAngelegtBis = New System.Windows.Forms.DateTimePicker
        Me.cmbBezugsnummer = New System.Windows.Forms.ComboBox
        Me.cmbUserKennung = New System.Windows.Forms.ComboBox
        Me.cmbEmpfaenger = New System.Windows.Forms.ComboBox
        Me.cmbMRN = New System.Windows.Forms.ComboBox
        Me.cmbMandant = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.TabControl1.SuspendLayout()
        Me.TabPageUnerledigt.SuspendLayout()
        CType(Me.dgvAESListInBearbeitung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageErledigt.SuspendLayout()
        CType(Me.dgvAESListErledigt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageStorniert.SuspendLayout()
        CType(Me.dgvAESListStorniert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageUnversendet.SuspendLayout()
        CType(Me.dgvAESListUnversendet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageHistorie.SuspendLayout()
        CType(Me.dgvAESListHistorie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProtokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageUnerledigt)
        Me.TabControl1.Controls.Add(Me.TabPageErledigt)
        Me.TabControl1.Controls.Add(Me.TabPageStorniert)
        Me.TabControl1.Controls.Add(Me.TabPageUnversendet)
        Me.TabControl1.Controls.Add(Me.TabPageHistorie)
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 287)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(904, 156)
        Me.TabControl1.TabIndex = 1
        '
        'TabPageUnerledigt
        '
        Me.TabPageUnerledigt.Controls.Add(Me.dgvAESListInBearbeitung)
        Me.TabPageUnerledigt.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUnerledigt.Name = "TabPageUnerledigt"
        Me.TabPageUnerledigt.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUnerledigt.Size = New System.Drawing.Size(896, 130)
        Me.TabPageUnerledigt.TabIndex = 0
        Me.TabPageUnerledigt.Text = "In Bearbeitung"
        Me.TabPageUnerledigt.UseVisualStyleBackColor = True
        '
        'dgvAESListInBearbeitung
        '
        Me.dgvAESListInBearbeitung.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAESListInBearbeitung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESListInBearbeitung.Location = New System.Drawing.Point(3, 3)
        Me.dgvAESListInBearbeitung.Name = "dgvAESListInBearbeitung"
        Me.dgvAESListInBearbeitung.Size = New System.Drawing.Size(826, 93)
        Me.dgvAESListInBearbeitung.TabIndex = 1
        '
        'TabPageErledigt
        '
        Me.TabPageErledigt.Controls.Add(Me.dgvAESListErledigt)
        Me.TabPageErledigt.Location = New System.Drawing.Point(4, 22)
        Me.TabPageErledigt.Name = "TabPageErledigt"
        Me.TabPageErledigt.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageErledigt.Size = New System.Drawing.Size(896, 130)
        Me.TabPageErledigt.TabIndex = 1
        Me.TabPageErledigt.Text = "Erledigt"
        Me.TabPageErledigt.UseVisualStyleBackColor = True
        '
        'dgvAESListErledigt
        '
        Me.dgvAESListErledigt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAESListErledigt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESListErledigt.Location = New System.Drawing.Point(3, 3)
        Me.dgvAESListErledigt.Name = "dgvAESListErledigt"
        Me.dgvAESListErledigt.Size = New System.Drawing.Size(826, 93)
        Me.dgvAESListErledigt.TabIndex = 1
        '
        'TabPageStorniert
        '
        Me.TabPageStorniert.Controls.Add(Me.dgvAESListStorniert)
        Me.TabPageStorniert.Location = New System.Drawing.Point(4, 22)
        Me.TabPageStorniert.Name = "TabPageStorniert"
        Me.TabPageStorniert.Size = New System.Drawing.Size(896, 130)
        Me.TabPageStorniert.TabIndex = 2
        Me.TabPageStorniert.Text = "Storniert/ungültig/abgelehnt"
        Me.TabPageStorniert.UseVisualStyleBackColor = True
        '
        'dgvAESListStorniert
        '
        Me.dgvAESListStorniert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAESListStorniert.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESListStorniert.Location = New System.Drawing.Point(3, 3)
        Me.dgvAESListStorniert.Name = "dgvAESListStorniert"
        Me.dgvAESListStorniert.Size = New System.Drawing.Size(826, 93)
        Me.dgvAESListStorniert.TabIndex = 1
        '
        'TabPageUnversendet
        '
        Me.TabPageUnversendet.Controls.Add(Me.dgvAESListUnversendet)
        Me.TabPageUnversendet.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUnversendet.Name = "TabPageUnversendet"
        Me.TabPageUnversendet.Size = New System.Drawing.Size(896, 130)
        Me.TabPageUnversendet.TabIndex = 3
        Me.TabPageUnversendet.Text = "Neue Vorgänge/Vorlagen"
        Me.TabPageUnversendet.UseVisualStyleBackColor = True
        '
        'dgvAESListUnversendet
        '
        Me.dgvAESListUnversendet.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAESListUnversendet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESListUnversendet.Location = New System.Drawing.Point(3, 3)
        Me.dgvAESListUnversendet.Name = "dgvAESListUnversendet"
        Me.dgvAESListUnversendet.Size = New System.Drawing.Size(826, 93)
        Me.dgvAESListUnversendet.TabIndex = 2
        '
        'TabPageHistorie
        '
        Me.TabPageHistorie.Controls.Add(Me.dgvAESListHistorie)
        Me.TabPageHistorie.Location = New System.Drawing.Point(4, 22)
        Me.TabPageHistorie.Name = "TabPageHistorie"
        Me.TabPageHistorie.Size = New System.Drawing.Size(896, 130)
        Me.TabPageHistorie.TabIndex = 4
        Me.TabPageHistorie.Text = "Alle Vorgänge"
        Me.TabPageHistorie.UseVisualStyleBackColor = True
        '
        'dgvAESListHistorie
        '
        Me.dgvAESListHistorie.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAESListHistorie.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESListHistorie.Location = New System.Drawing.Point(3, 3)
        Me.dgvAESListHistorie.Name = "dgvAESListHistorie"
        Me.dgvAESListHistorie.Size = New System.Drawing.Size(826, 93)
        Me.dgvAESListHistorie.TabIndex = 3
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblMandant
        '
        Me.lblMandant.AutoSize = True
        Me.lblMandant.BackColor = System.Drawing.Color.Transparent
        Me.lblMandant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandant.ForeColor = System.Drawing.Color.Black
        Me.lblMandant.Location = New System.Drawing.Point(9, 91)
        Me.lblMandant.Name = "lblMandant"
        Me.lblMandant.Size = New System.Drawing.Size(99, 13)
        Me.lblMandant.TabIndex = 40
        Me.lblMandant.Text = "Name Anmelder"
        '
        'lblEmpfaenger
        '
        Me.lblEmpfaenger.AutoSize = True
        Me.lblEmpfaenger.BackColor = System.Drawing.Color.Transparent
        Me.lblEmpfaenger.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpfaenger.ForeColor = System.Drawing.Color.Black
        Me.lblEmpfaenger.Location = New System.Drawing.Point(327, 91)
        Me.lblEmpfaenger.Name = "lblEmpfaenger"
        Me.lblEmpfaenger.Size = New System.Drawing.Size(106, 13)
        Me.lblEmpfaenger.TabIndex = 44
        Me.lblEmpfaenger.Text = "Name Empfänger"
        '
        'lblBezugsnummer
        '
        Me.lblBezugsnummer.AutoSize = True
        Me.lblBezugsnummer.BackColor = System.Drawing.Color.Transparent
        Me.lblBezugsnummer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBezugsnummer.ForeColor = System.Drawing.Color.Black
        Me.lblBezugsnummer.Location = New System.Drawing.Point(327, 43)
        Me.lblBezugsnummer.Name = "lblBezugsnummer"
        Me.lblBezugsnummer.Size = New System.Drawing.Size(96, 13)
        Me.lblBezugsnummer.TabIndex = 46
        Me.lblBezugsnummer.Text = "Bezugsnummer"
        '
        'cmbStatus
        '
        Me.cmbStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(64, 40)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(248, 21)
        Me.cmbStatus.TabIndex = 0
        '
        'lblZollstatus
        '
        Me.lblZollstatus.AutoSize = True
        Me.lblZollstatus.BackColor = System.Drawing.Color.Transparent
        Me.lblZollstatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZollstatus.ForeColor = System.Drawing.Color.Black
        Me.lblZollstatus.Location = New System.Drawing.Point(9, 43)
        Me.lblZollstatus.Name = "lblZollstatus"
        Me.lblZollstatus.Size = New System.Drawing.Size(43, 13)
        Me.lblZollstatus.TabIndex = 49
        Me.lblZollstatus.Text = "Status"
        '
        'cmbLocalHost
        '
        Me.cmbLocalHost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLocalHost.FormattingEnabled = True
        Me.cmbLocalHost.Location = New System.Drawing.Point(124, 112)
        Me.cmbLocalHost.Name = "cmbLocalHost"
        Me.cmbLocalHost.Size = New System.Drawing.Size(188, 21)
        Me.cmbLocalHost.TabIndex = 50
        '
        'lblDays1
        '
        Me.lblDays1.AutoSize = True
        Me.lblDays1.BackColor = System.Drawing.Color.Transparent
        Me.lblDays1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDays1.ForeColor = System.Drawing.Color.Black
        Me.lblDays1.Location = New System.Drawing.Point(636, 43)
        Me.lblDays1.Name = "lblDays1"
        Me.lblDays1.Size = New System.Drawing.Size(41, 13)
        Me.lblDays1.TabIndex = 52
        Me.lblDays1.Text = "Letzte"
        '
        'cmbDays
        '
        Me.cmbDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDays.FormattingEnabled = True
        Me.cmbDays.Location = New System.Drawing.Point(713, 40)
        Me.cmbDays.Name = "cmbDays"
        Me.cmbDays.Size = New System.Drawing.Size(47, 21)
        Me.cmbDays.TabIndex = 53
        '
        'lblDays2
        '
        Me.lblDays2.AutoSize = True
        Me.lblDays2.BackColor = System.Drawing.Color.Transparent
        Me.lblDays2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDays2.ForeColor = System.Drawing.Color.Black
        Me.lblDays2.Location = New System.Drawing.Point(771, 43)
        Me.lblDays2.Name = "lblDays2"
        Me.lblDays2.Size = New System.Drawing.Size(77, 13)
        Me.lblDays2.TabIndex = 54
        Me.lblDays2.Text = "Tage zurück"
        '
        'lblVonAngelegt
        '
        Me.lblVonAngelegt.AutoSize = True
        Me.lblVonAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblVonAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVonAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblVonAngelegt.Location = New System.Drawing.Point(636, 67)
        Me.lblVonAngelegt.Name = "lblVonAngelegt"
        Me.lblVonAngelegt.Size = New System.Drawing.Size(71, 13)
        Me.lblVonAngelegt.TabIndex = 62
        Me.lblVonAngelegt.Text = "Von Datum"
        '
        'lblBisAngelegt
        '
        Me.lblBisAngelegt.AutoSize = True
        Me.lblBisAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblBisAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBisAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblBisAngelegt.Location = New System.Drawing.Point(636, 91)
        Me.lblBisAngelegt.Name = "lblBisAngelegt"
        Me.lblBisAngelegt.Size = New System.Drawing.Size(65, 13)
        Me.lblBisAngelegt.TabIndex = 61
        Me.lblBisAngelegt.Text = "bis Datum"
        '
        'lblAngelegtVon
        '
        Me.lblAngelegtVon.AutoSize = True
        Me.lblAngelegtVon.BackColor = System.Drawing.Color.Transparent
        Me.lblAngelegtVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngelegtVon.ForeColor = System.Drawing.Color.Black
        Me.lblAngelegtVon.Location = New System.Drawing.Point(9, 67)
        Me.lblAngelegtVon.Name = "lblAngelegtVon"
        Me.lblAngelegtVon.Size = New System.Drawing.Size(81, 13)
        Me.lblAngelegtVon.TabIndex = 60
        Me.lblAngelegtVon.Text = "angelegt von"
        '
        'cmbJahr
        '
        Me.cmbJahr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbJahr.FormattingEnabled = True
        Me.cmbJahr.Location = New System.Drawing.Point(713, 112)
        Me.cmbJahr.Name = "cmbJahr"
        Me.cmbJahr.Size = New System.Drawing.Size(50, 21)
        Me.cmbJahr.TabIndex = 65
        '
        'lblAngelegtImJahr
        '
        Me.lblAngelegtImJahr.AutoSize = True
        Me.lblAngelegtImJahr.BackColor = System.Drawing.Color.Transparent
        Me.lblAngelegtImJahr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngelegtImJahr.ForeColor = System.Drawing.Color.Black
        Me.lblAngelegtImJahr.Location = New System.Drawing.Point(636, 115)
        Me.lblAngelegtImJahr.Name = "lblAngelegtImJahr"
        Me.lblAngelegtImJahr.Size = New System.Drawing.Size(69, 13)
        Me.lblAngelegtImJahr.TabIndex = 64
        Me.lblAngelegtImJahr.Text = "Anlagejahr"
        '
        'cmbMonat
        '
        Me.cmbMonat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMonat.FormattingEnabled = True
        Me.cmbMonat.Location = New System.Drawing.Point(818, 112)
        Me.cmbMonat.Name = "cmbMonat"
        Me.cmbMonat.Size = New System.Drawing.Size(38, 21)
        Me.cmbMonat.TabIndex = 67
        '
        'chkAnzTage
        '
        Me.chkAnzTage.AutoSize = True
        Me.chkAnzTage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAnzTage.Location = New System.Drawing.Point(621, 44)
        Me.chkAnzTage.Name = "chkAnzTage"
        Me.chkAnzTage.Size = New System.Drawing.Size(12, 11)
        Me.chkAnzTage.TabIndex = 68
        Me.chkAnzTage.UseVisualStyleBackColor = True
        '
        'chkZeitraum
        '
        Me.chkZeitraum.AutoSize = True
        Me.chkZeitraum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkZeitraum.Location = New System.Drawing.Point(621, 68)
        Me.chkZeitraum.Name = "chkZeitraum"
        Me.chkZeitraum.Size = New System.Drawing.Size(12, 11)
        Me.chkZeitraum.TabIndex = 69
        Me.chkZeitraum.UseVisualStyleBackColor = True
        '
        'chkMonat
        '
        Me.chkMonat.AutoSize = True
        Me.chkMonat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMonat.Location = New System.Drawing.Point(621, 116)
        Me.chkMonat.Name = "chkMonat"
        Me.chkMonat.Size = New System.Drawing.Size(12, 11)
        Me.chkMonat.TabIndex = 70
        Me.chkMonat.UseVisualStyleBackColor = True
        '
        'lblMRN
        '
        Me.lblMRN.AutoSize = True
        Me.lblMRN.BackColor = System.Drawing.Color.Transparent
        Me.lblMRN.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMRN.ForeColor = System.Drawing.Color.Black
        Me.lblMRN.Location = New System.Drawing.Point(327, 67)
        Me.lblMRN.Name = "lblMRN"
        Me.lblMRN.Size = New System.Drawing.Size(32, 13)
        Me.lblMRN.TabIndex = 72
        Me.lblMRN.Text = "MRN"
        '
        'lblLocalHost
        '
        Me.lblLocalHost.AutoSize = True
        Me.lblLocalHost.BackColor = System.Drawing.Color.Transparent
        Me.lblLocalHost.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalHost.ForeColor = System.Drawing.Color.Black
        Me.lblLocalHost.Location = New System.Drawing.Point(9, 115)
        Me.lblLocalHost.Name = "lblLocalHost"
        Me.lblLocalHost.Size = New System.Drawing.Size(46, 13)
        Me.lblLocalHost.TabIndex = 73
        Me.lblLocalHost.Text = "Server"
        '
        'dgvProtokoll
        '
        Me.dgvProtokoll.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvProtokoll.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvProtokoll.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProtokoll.Location = New System.Drawing.Point(12, 139)
        Me.dgvProtokoll.Name = "dgvProtokoll"
        Me.dgvProtokoll.Size = New System.Drawing.Size(900, 142)
        Me.dgvProtokoll.TabIndex = 75
        '
        'dtpAngelegtVon
        '
        Me.dtpAngelegtVon.CalendarForeColor = System.Drawing.Color.Gray
        Me.dtpAngelegtVon.Enabled = False
        Me.dtpAngelegtVon.Location = New System.Drawing.Point(713, 64)
        Me.dtpAngelegtVon.Name = "dtpAngelegtVon"
        Me.dtpAngelegtVon.Size = New System.Drawing.Size(143, 21)
        Me.dtpAngelegtVon.TabIndex = 76
        '
        'dtpAngelegtBis
        '
        Me.dtpAngelegtBis.Location = New System.Drawing.Point(713, 88)
        Me.dtpAngelegtBis.Name = "dtpAngelegtBis"
        Me.dtpAngelegtBis.Size = New System.Drawing.Size(143, 21)
        Me.dtpAngelegtBis.TabIndex = 77
        '
        'cmbBezugsnummer
        '
        Me.cmbBezugsnummer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbBezugsnummer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbBezugsnummer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbBezugsnummer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBezugsnummer.FormattingEnabled = True
        Me.cmbBezugsnummer.Location = New System.Drawing.Point(439, 40)
        Me.cmbBezugsnummer.Name = "cmbBezugsnummer"
        Me.cmbBezugsnummer.Size = New System.Drawing.Size(165, 21)
        Me.cmbBezugsnummer.TabIndex = 78
        '
        'cmbUserKennung
        '
        Me.cmbUserKennung.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbUserKennung.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbUserKennung.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbUserKennung.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUserKennung.FormattingEnabled = True
        Me.cmbUserKennung.Location = New System.Drawing.Point(124, 64)
        Me.cmbUserKennung.Name = "cmbUserKennung"
        Me.cmbUserKennung.Size = New System.Drawing.Size(188, 21)
        Me.cmbUserKennung.TabIndex = 79
        '
        'cmbEmpfaenger
        '
        Me.cmbEmpfaenger.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbEmpfaenger.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbEmpfaenger.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbEmpfaenger.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEmpfaenger.FormattingEnabled = True
        Me.cmbEmpfaenger.Location = New System.Drawing.Point(439, 89)
        Me.cmbEmpfaenger.Name = "cmbEmpfaenger"
        Me.cmbEmpfaenger.Size = New System.Drawing.Size(165, 21)
        Me.cmbEmpfaenger.TabIndex = 80
        '
        'cmbMRN
        '
        Me.cmbMRN.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbMRN.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbMRN.BackColor = System.Drawing.Color.White
        Me.cmbMRN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbMRN.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMRN.FormattingEnabled = True
        Me.cmbMRN.Location = New System.Drawing.Point(439, 64)
        Me.cmbMRN.Name = "cmbMRN"
        Me.cmbMRN.Size = New System.Drawing.Size(165, 21)
        Me.cmbMRN.TabIndex = 81
        '
        'cmbMandant
        '
        Me.cmbMandant.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbMandant.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbMandant.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbMandant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMandant.FormattingEnabled = True
        Me.cmbMandant.Location = New System.Drawing.Point(124, 88)
        Me.cmbMandant.Name = "cmbMandant"
        Me.cmbMandant.Size = New System.Drawing.Size(188, 21)
        Me.cmbMandant.TabIndex = 82
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(765, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "-monat"
        '
        'WinAESList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 465)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbMandant)
        Me.Controls.Add(Me.cmbMRN)
        Me.Controls.Add(Me.cmbEmpfaenger)
        Me.Controls.Add(Me.cmbUserKennung)
        Me.Controls.Add(Me.cmbBezugsnummer)
        Me.Controls.Add(Me.dtpAngelegtBis)
        Me.Controls.Add(Me.dtpAngelegtVon)
        Me.Controls.Add(Me.dgvProtokoll)
        Me.Controls.Add(Me.lblLocalHost)
        Me.Controls.Add(Me.lblMRN)
        Me.Controls.Add(Me.chkMonat)
        Me.Controls.Add(Me.chkZeitraum)
        Me.Controls.Add(Me.chkAnzTage)
        Me.Controls.Add(Me.cmbMonat)
        Me.Controls.Add(Me.cmbJahr)
        Me.Controls.Add(Me.lblAngelegtImJahr)
        Me.Controls.Add(Me.lblVonAngelegt)
        Me.Controls.Add(Me.lblBisAngelegt)
        Me.Controls.Add(Me.lblAngelegtVon)
        Me.Controls.Add(Me.lblDays2)
        Me.Controls.Add(Me.cmbDays)
        Me.Controls.Add(Me.lblDays1)
        Me.Controls.Add(Me.cmbLocalHost)
        Me.Controls.Add(Me.lblZollstatus)
        Me.Controls.Add(Me.cmbStatus)
        Me.Controls.Add(Me.lblBezugsnummer)
        Me.Controls.Add(Me.lblEmpfaenger)
        Me.Controls.Add(Me.lblMandant)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinAESList"
        Me.TabText = "WinAESList"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageUnerledigt.ResumeLayout(False)
        CType(Me.dgvAESListInBearbeitung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageErledigt.ResumeLayout(False)
        CType(Me.dgvAESListErledigt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageStorniert.ResumeLayout(False)
        CType(Me.dgvAESListStorniert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageUnversendet.ResumeLayout(False)
        CType(Me.dgvAESListUnversendet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageHistorie.ResumeLayout(False)
        CType(Me.dgvAESListHistorie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProtokoll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
