Partial Class WinCompliance
    Inherits WeifenLuo.WinFormsUI.DockContent

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageEinzelpruefung = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblNameListe2 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtReferenzNummer = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboBoxArt = New System.Windows.Forms.ComboBox
        Me.txtLand = New System.Windows.Forms.TextBox
        Me.txtOrt = New System.Windows.Forms.TextBox
        Me.lblSuchoptionen = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLandISO = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.txtZipcode = New System.Windows.Forms.TextBox
        Me.txtStrasse = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.TabPageListenpruefung = New System.Windows.Forms.TabPage
        Me.grpDataSourceSearch = New System.Windows.Forms.GroupBox
        Me.dgvDataSource = New System.Windows.Forms.DataGridView
        Me.grpTreffer = New System.Windows.Forms.GroupBox
        Me.dgvErgebnisListe = New System.Windows.Forms.DataGridView
        Me.grpSuchBed = New System.Windows.Forms.GroupBox
        Me.lblSuchoptionenListe = New System.Windows.Forms.Label
        Me.lblNameListe = New System.Windows.Forms.Label
        Me.TabPageListe = New System.Windows.Forms.TabPage
        Me.grpPruefListe = New System.Windows.Forms.GroupBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBoxKommentar = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBoxPruefDaten = New System.Windows.Forms.TextBox
        Me.CheckBoxSucheNachGruppen = New System.Windows.Forms.CheckBox
        Me.chkSucheNachPersonen = New System.Windows.Forms.CheckBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.RadioButtonCLT = New System.Windows.Forms.RadioButton
        Me.RadioButtonSDN = New System.Windows.Forms.RadioButton
        Me.RadioButtonDPL = New System.Windows.Forms.RadioButton
        Me.RadioButtonCSFP = New System.Windows.Forms.RadioButton
        Me.RadioButtonAll = New System.Windows.Forms.RadioButton
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.cmbAllUsers = New System.Windows.Forms.ComboBox
        Me.lblAngelegtVon = New System.Windows.Forms.Label
        Me.chkStatus4 = New System.Windows.Forms.CheckBox
        Me.chkStatus3 = New System.Windows.Forms.CheckBox
        Me.chkStatus2 = New System.Windows.Forms.CheckBox
        Me.chkStatus1 = New System.Windows.Forms.CheckBox
        Me.grpAngelegt = New System.Windows.Forms.GroupBox
        Me.chkDatum = New System.Windows.Forms.CheckBox
        Me.chkAnzTage = New System.Windows.Forms.CheckBox
        Me.lblDays2 = New System.Windows.Forms.Label
        Me.cmbDays = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkMonat = New System.Windows.Forms.CheckBox
        Me.cmbMonat = New System.Windows.Forms.ComboBox
        Me.cmbJahr = New System.Windows.Forms.ComboBox
        Me.lblBisAngelegt = New System.Windows.Forms.Label
        Me.dtpAngelegtBis = New System.Windows.Forms.DateTimePicker
        Me.dtpAngelegtVon = New System.Windows.Forms.DateTimePicker
        Me.Compliance_CheckList = New System.Windows.Forms.DataGridView
        Me.grpPruefErgebnis = New System.Windows.Forms.GroupBox
        Me.Compliance_CheckListHitsFindsAddress = New System.Windows.Forms.DataGridView
        Me.Compliance_CheckListHitsFindsName = New System.Windows.Forms.DataGridView
        Me.Compliance_CheckListHits = New System.Windows.Forms.DataGridView
        Me.TabPageGoodGuys = New System.Windows.Forms.TabPage
        Me.dgvGoodGuys = New System.Windows.Forms.DataGridView
        Me.TabPageBadGuys = New System.Windows.Forms.TabPage
        Me.dgvBadGuys = New System.Windows.Forms.DataGridView
        Me.TabPageOptions = New System.Windows.Forms.TabPage
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.grpDataSourceSelect = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbDataSourceSelect = New System.Windows.Forms.ComboBox
        Me.grpAusschlusswoerter = New System.Windows.Forms.GroupBox
        Me.dgvAusschluss = New System.Windows.Forms.DataGridView
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.grpSuchbereich = New System.Windows.Forms.GroupBox
        Me.chkPerson = New System.Windows.Forms.CheckBox
        Me.chkOrganisation = New System.Windows.Forms.CheckBox
        Me.grpSuchListen = New System.Windows.Forms.GroupBox
        Me.chkCLT = New System.Windows.Forms.CheckBox
        Me.chkSDN = New System.Windows.Forms.CheckBox
        Me.chkDPL = New System.Windows.Forms.CheckBox
        Me.chkCFSP = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPageEinzelpruefung.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPageListenpruefung.SuspendLayout()
        Me.grpDataSourceSearch.SuspendLayout()
        CType(Me.dgvDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTreffer.SuspendLayout()
        CType(Me.dgvErgebnisListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSuchBed.SuspendLayout()
        Me.TabPageListe.SuspendLayout()
        Me.grpPruefListe.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.grpAngelegt.SuspendLayout()
        CType(Me.Compliance_CheckList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPruefErgebnis.SuspendLayout()
        CType(Me.Compliance_CheckListHitsFindsAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Compliance_CheckListHitsFindsName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Compliance_CheckListHits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGoodGuys.SuspendLayout()
        CType(Me.dgvGoodGuys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageBadGuys.SuspendLayout()
        CType(Me.dgvBadGuys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOptions.SuspendLayout()
        Me.grpDataSourceSelect.SuspendLayout()
        Me.grpAusschlusswoerter.SuspendLayout()
        CType(Me.dgvAusschluss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSuchbereich.SuspendLayout()
        Me.grpSuchListen.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageEinzelpruefung)
        Me.TabControl1.Controls.Add(Me.TabPageListenpruefung)
        Me.TabControl1.Controls.Add(Me.TabPageListe)
        Me.TabControl1.Controls.Add(Me.TabPageGoodGuys)
        Me.TabControl1.Controls.Add(Me.TabPageBadGuys)
        Me.TabControl1.Controls.Add(Me.TabPageOptions)
        Me.TabControl1.Location = New System.Drawing.Point(1, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1239, 609)
        Me.TabControl1.TabIndex = 23
        '
        'TabPageEinzelpruefung
        '
        Me.TabPageEinzelpruefung.Controls.Add(Me.GroupBox2)
        Me.TabPageEinzelpruefung.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEinzelpruefung.Name = "TabPageEinzelpruefung"
        Me.TabPageEinzelpruefung.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageEinzelpruefung.Size = New System.Drawing.Size(1231, 583)
        Me.TabPageEinzelpruefung.TabIndex = 1
        Me.TabPageEinzelpruefung.Text = "Einzelprüfung"
        Me.TabPageEinzelpruefung.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblNameListe2)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtReferenzNummer)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.ComboBoxArt)
        Me.GroupBox2.Controls.Add(Me.txtLand)
        Me.GroupBox2.Controls.Add(Me.txtOrt)
        Me.GroupBox2.Controls.Add(Me.lblSuchoptionen)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtLandISO)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblName)
        Me.GroupBox2.Controls.Add(Me.txtZipcode)
        Me.GroupBox2.Controls.Add(Me.txtStrasse)
        Me.GroupBox2.Controls.Add(Me.txtName)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(474, 314)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Suchlisten"
        '
        'lblNameListe2
        '
        Me.lblNameListe2.AutoSize = True
        Me.lblNameListe2.Location = New System.Drawing.Point(12, 122)
        Me.lblNameListe2.Name = "lblNameListe2"
        Me.lblNameListe2.Size = New System.Drawing.Size(40, 13)
        Me.lblNameListe2.TabIndex = 52
        Me.lblNameListe2.Text = "Name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(171, 164)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 51
        Me.Label9.Text = "Referenz-Nr."
        '
        'txtReferenzNummer
        '
        Me.txtReferenzNummer.Location = New System.Drawing.Point(257, 161)
        Me.txtReferenzNummer.Name = "txtReferenzNummer"
        Me.txtReferenzNummer.Size = New System.Drawing.Size(205, 21)
        Me.txtReferenzNummer.TabIndex = 50
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 164)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 13)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "Art"
        '
        'ComboBoxArt
        '
        Me.ComboBoxArt.FormattingEnabled = True
        Me.ComboBoxArt.Items.AddRange(New Object() {"unbestimmt", "Gruppe", "Person"})
        Me.ComboBoxArt.Location = New System.Drawing.Point(72, 161)
        Me.ComboBoxArt.Name = "ComboBoxArt"
        Me.ComboBoxArt.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxArt.TabIndex = 48
        '
        'txtLand
        '
        Me.txtLand.Location = New System.Drawing.Point(112, 281)
        Me.txtLand.Name = "txtLand"
        Me.txtLand.Size = New System.Drawing.Size(350, 21)
        Me.txtLand.TabIndex = 47
        '
        'txtOrt
        '
        Me.txtOrt.Location = New System.Drawing.Point(174, 251)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(288, 21)
        Me.txtOrt.TabIndex = 45
        '
        'lblSuchoptionen
        '
        Me.lblSuchoptionen.AutoSize = True
        Me.lblSuchoptionen.Location = New System.Drawing.Point(12, 48)
        Me.lblSuchoptionen.Name = "lblSuchoptionen"
        Me.lblSuchoptionen.Size = New System.Drawing.Size(0, 13)
        Me.lblSuchoptionen.TabIndex = 44
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 284)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Land"
        '
        'txtLandISO
        '
        Me.txtLandISO.Location = New System.Drawing.Point(72, 281)
        Me.txtLandISO.Name = "txtLandISO"
        Me.txtLandISO.Size = New System.Drawing.Size(34, 21)
        Me.txtLandISO.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 254)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "PLZ, Ort"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Straße"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 194)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 13)
        Me.lblName.TabIndex = 38
        Me.lblName.Text = "Name"
        '
        'txtZipcode
        '
        Me.txtZipcode.Location = New System.Drawing.Point(72, 251)
        Me.txtZipcode.Name = "txtZipcode"
        Me.txtZipcode.Size = New System.Drawing.Size(96, 21)
        Me.txtZipcode.TabIndex = 36
        '
        'txtStrasse
        '
        Me.txtStrasse.Location = New System.Drawing.Point(72, 221)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(390, 21)
        Me.txtStrasse.TabIndex = 35
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(72, 191)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(390, 21)
        Me.txtName.TabIndex = 34
        '
        'TabPageListenpruefung
        '
        Me.TabPageListenpruefung.Controls.Add(Me.grpDataSourceSearch)
        Me.TabPageListenpruefung.Controls.Add(Me.grpTreffer)
        Me.TabPageListenpruefung.Controls.Add(Me.grpSuchBed)
        Me.TabPageListenpruefung.Location = New System.Drawing.Point(4, 22)
        Me.TabPageListenpruefung.Name = "TabPageListenpruefung"
        Me.TabPageListenpruefung.Size = New System.Drawing.Size(1231, 583)
        Me.TabPageListenpruefung.TabIndex = 2
        Me.TabPageListenpruefung.Text = "Listenprüfung"
        Me.TabPageListenpruefung.UseVisualStyleBackColor = True
        '
        'grpDataSourceSearch
        '
        Me.grpDataSourceSearch.Controls.Add(Me.dgvDataSource)
        Me.grpDataSourceSearch.Location = New System.Drawing.Point(3, 159)
        Me.grpDataSourceSearch.Name = "grpDataSourceSearch"
        Me.grpDataSourceSearch.Size = New System.Drawing.Size(1127, 340)
        Me.grpDataSourceSearch.TabIndex = 50
        Me.grpDataSourceSearch.TabStop = False
        Me.grpDataSourceSearch.Text = "Datenquelle"
        '
        'dgvDataSource
        '
        Me.dgvDataSource.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDataSource.Location = New System.Drawing.Point(6, 31)
        Me.dgvDataSource.Name = "dgvDataSource"
        Me.dgvDataSource.Size = New System.Drawing.Size(988, 208)
        Me.dgvDataSource.TabIndex = 49
        '
        'grpTreffer
        '
        Me.grpTreffer.Controls.Add(Me.dgvErgebnisListe)
        Me.grpTreffer.Location = New System.Drawing.Point(456, 6)
        Me.grpTreffer.Name = "grpTreffer"
        Me.grpTreffer.Size = New System.Drawing.Size(499, 150)
        Me.grpTreffer.TabIndex = 49
        Me.grpTreffer.TabStop = False
        Me.grpTreffer.Text = "Treffer"
        '
        'dgvErgebnisListe
        '
        Me.dgvErgebnisListe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvErgebnisListe.Location = New System.Drawing.Point(6, 16)
        Me.dgvErgebnisListe.Name = "dgvErgebnisListe"
        Me.dgvErgebnisListe.Size = New System.Drawing.Size(487, 128)
        Me.dgvErgebnisListe.TabIndex = 48
        '
        'grpSuchBed
        '
        Me.grpSuchBed.Controls.Add(Me.lblSuchoptionenListe)
        Me.grpSuchBed.Controls.Add(Me.lblNameListe)
        Me.grpSuchBed.Location = New System.Drawing.Point(6, 6)
        Me.grpSuchBed.Name = "grpSuchBed"
        Me.grpSuchBed.Size = New System.Drawing.Size(443, 150)
        Me.grpSuchBed.TabIndex = 46
        Me.grpSuchBed.TabStop = False
        Me.grpSuchBed.Text = "Suchbereich"
        '
        'lblSuchoptionenListe
        '
        Me.lblSuchoptionenListe.AutoSize = True
        Me.lblSuchoptionenListe.Location = New System.Drawing.Point(12, 48)
        Me.lblSuchoptionenListe.Name = "lblSuchoptionenListe"
        Me.lblSuchoptionenListe.Size = New System.Drawing.Size(0, 13)
        Me.lblSuchoptionenListe.TabIndex = 44
        '
        'lblNameListe
        '
        Me.lblNameListe.AutoSize = True
        Me.lblNameListe.Location = New System.Drawing.Point(12, 122)
        Me.lblNameListe.Name = "lblNameListe"
        Me.lblNameListe.Size = New System.Drawing.Size(40, 13)
        Me.lblNameListe.TabIndex = 38
        Me.lblNameListe.Text = "Name"
        '
        'TabPageListe
        '
        Me.TabPageListe.Controls.Add(Me.grpPruefListe)
        Me.TabPageListe.Controls.Add(Me.grpPruefErgebnis)
        Me.TabPageListe.Location = New System.Drawing.Point(4, 22)
        Me.TabPageListe.Name = "TabPageListe"
        Me.TabPageListe.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageListe.Size = New System.Drawing.Size(1231, 583)
        Me.TabPageListe.TabIndex = 0
        Me.TabPageListe.Text = "Übersicht"
        Me.TabPageListe.UseVisualStyleBackColor = True
        '
        'grpPruefListe
        '
        Me.grpPruefListe.Controls.Add(Me.GroupBox8)
        Me.grpPruefListe.Controls.Add(Me.GroupBox7)
        Me.grpPruefListe.Controls.Add(Me.GroupBox6)
        Me.grpPruefListe.Controls.Add(Me.grpAngelegt)
        Me.grpPruefListe.Controls.Add(Me.Compliance_CheckList)
        Me.grpPruefListe.Location = New System.Drawing.Point(6, 242)
        Me.grpPruefListe.Name = "grpPruefListe"
        Me.grpPruefListe.Size = New System.Drawing.Size(990, 323)
        Me.grpPruefListe.TabIndex = 5
        Me.grpPruefListe.TabStop = False
        Me.grpPruefListe.Text = "Liste der Überprüfungen"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label6)
        Me.GroupBox8.Controls.Add(Me.TextBoxKommentar)
        Me.GroupBox8.Controls.Add(Me.Label5)
        Me.GroupBox8.Controls.Add(Me.TextBoxPruefDaten)
        Me.GroupBox8.Controls.Add(Me.CheckBoxSucheNachGruppen)
        Me.GroupBox8.Controls.Add(Me.chkSucheNachPersonen)
        Me.GroupBox8.Location = New System.Drawing.Point(811, 47)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(173, 131)
        Me.GroupBox8.TabIndex = 55
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Filter Sonstiges"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 13)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "Kommentar"
        '
        'TextBoxKommentar
        '
        Me.TextBoxKommentar.Location = New System.Drawing.Point(80, 104)
        Me.TextBoxKommentar.Name = "TextBoxKommentar"
        Me.TextBoxKommentar.Size = New System.Drawing.Size(87, 21)
        Me.TextBoxKommentar.TabIndex = 52
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(6, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Prüfdaten"
        '
        'TextBoxPruefDaten
        '
        Me.TextBoxPruefDaten.Location = New System.Drawing.Point(80, 79)
        Me.TextBoxPruefDaten.Name = "TextBoxPruefDaten"
        Me.TextBoxPruefDaten.Size = New System.Drawing.Size(87, 21)
        Me.TextBoxPruefDaten.TabIndex = 3
        '
        'CheckBoxSucheNachGruppen
        '
        Me.CheckBoxSucheNachGruppen.AutoSize = True
        Me.CheckBoxSucheNachGruppen.Location = New System.Drawing.Point(9, 23)
        Me.CheckBoxSucheNachGruppen.Name = "CheckBoxSucheNachGruppen"
        Me.CheckBoxSucheNachGruppen.Size = New System.Drawing.Size(75, 17)
        Me.CheckBoxSucheNachGruppen.TabIndex = 2
        Me.CheckBoxSucheNachGruppen.Text = "Gruppen"
        Me.CheckBoxSucheNachGruppen.UseVisualStyleBackColor = True
        '
        'chkSucheNachPersonen
        '
        Me.chkSucheNachPersonen.AutoSize = True
        Me.chkSucheNachPersonen.Location = New System.Drawing.Point(9, 41)
        Me.chkSucheNachPersonen.Name = "chkSucheNachPersonen"
        Me.chkSucheNachPersonen.Size = New System.Drawing.Size(79, 17)
        Me.chkSucheNachPersonen.TabIndex = 1
        Me.chkSucheNachPersonen.Text = "Personen"
        Me.chkSucheNachPersonen.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RadioButtonCLT)
        Me.GroupBox7.Controls.Add(Me.RadioButtonSDN)
        Me.GroupBox7.Controls.Add(Me.RadioButtonDPL)
        Me.GroupBox7.Controls.Add(Me.RadioButtonCSFP)
        Me.GroupBox7.Controls.Add(Me.RadioButtonAll)
        Me.GroupBox7.Location = New System.Drawing.Point(204, 47)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(420, 131)
        Me.GroupBox7.TabIndex = 53
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Suchbereich-Filter"
        '
        'RadioButtonCLT
        '
        Me.RadioButtonCLT.AutoSize = True
        Me.RadioButtonCLT.Location = New System.Drawing.Point(7, 103)
        Me.RadioButtonCLT.Name = "RadioButtonCLT"
        Me.RadioButtonCLT.Size = New System.Drawing.Size(83, 17)
        Me.RadioButtonCLT.TabIndex = 4
        Me.RadioButtonCLT.TabStop = True
        Me.RadioButtonCLT.Text = "Alle Listen"
        Me.RadioButtonCLT.UseVisualStyleBackColor = True
        '
        'RadioButtonSDN
        '
        Me.RadioButtonSDN.AutoSize = True
        Me.RadioButtonSDN.Location = New System.Drawing.Point(7, 84)
        Me.RadioButtonSDN.Name = "RadioButtonSDN"
        Me.RadioButtonSDN.Size = New System.Drawing.Size(83, 17)
        Me.RadioButtonSDN.TabIndex = 3
        Me.RadioButtonSDN.TabStop = True
        Me.RadioButtonSDN.Text = "Alle Listen"
        Me.RadioButtonSDN.UseVisualStyleBackColor = True
        '
        'RadioButtonDPL
        '
        Me.RadioButtonDPL.AutoSize = True
        Me.RadioButtonDPL.Location = New System.Drawing.Point(6, 64)
        Me.RadioButtonDPL.Name = "RadioButtonDPL"
        Me.RadioButtonDPL.Size = New System.Drawing.Size(83, 17)
        Me.RadioButtonDPL.TabIndex = 2
        Me.RadioButtonDPL.TabStop = True
        Me.RadioButtonDPL.Text = "Alle Listen"
        Me.RadioButtonDPL.UseVisualStyleBackColor = True
        '
        'RadioButtonCSFP
        '
        Me.RadioButtonCSFP.AutoSize = True
        Me.RadioButtonCSFP.Location = New System.Drawing.Point(6, 44)
        Me.RadioButtonCSFP.Name = "RadioButtonCSFP"
        Me.RadioButtonCSFP.Size = New System.Drawing.Size(83, 17)
        Me.RadioButtonCSFP.TabIndex = 1
        Me.RadioButtonCSFP.TabStop = True
        Me.RadioButtonCSFP.Text = "Alle Listen"
        Me.RadioButtonCSFP.UseVisualStyleBackColor = True
        '
        'RadioButtonAll
        '
        Me.RadioButtonAll.AutoSize = True
        Me.RadioButtonAll.Location = New System.Drawing.Point(6, 24)
        Me.RadioButtonAll.Name = "RadioButtonAll"
        Me.RadioButtonAll.Size = New System.Drawing.Size(83, 17)
        Me.RadioButtonAll.TabIndex = 0
        Me.RadioButtonAll.TabStop = True
        Me.RadioButtonAll.Text = "Alle Listen"
        Me.RadioButtonAll.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmbAllUsers)
        Me.GroupBox6.Controls.Add(Me.lblAngelegtVon)
        Me.GroupBox6.Controls.Add(Me.chkStatus4)
        Me.GroupBox6.Controls.Add(Me.chkStatus3)
        Me.GroupBox6.Controls.Add(Me.chkStatus2)
        Me.GroupBox6.Controls.Add(Me.chkStatus1)
        Me.GroupBox6.Location = New System.Drawing.Point(624, 47)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(187, 131)
        Me.GroupBox6.TabIndex = 54
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Bearbeitungsstatus-Filter"
        '
        'cmbAllUsers
        '
        Me.cmbAllUsers.FormattingEnabled = True
        Me.cmbAllUsers.Location = New System.Drawing.Point(51, 106)
        Me.cmbAllUsers.Name = "cmbAllUsers"
        Me.cmbAllUsers.Size = New System.Drawing.Size(130, 21)
        Me.cmbAllUsers.Sorted = True
        Me.cmbAllUsers.TabIndex = 54
        '
        'lblAngelegtVon
        '
        Me.lblAngelegtVon.AutoSize = True
        Me.lblAngelegtVon.BackColor = System.Drawing.Color.Transparent
        Me.lblAngelegtVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngelegtVon.ForeColor = System.Drawing.Color.Black
        Me.lblAngelegtVon.Location = New System.Drawing.Point(6, 109)
        Me.lblAngelegtVon.Name = "lblAngelegtVon"
        Me.lblAngelegtVon.Size = New System.Drawing.Size(39, 13)
        Me.lblAngelegtVon.TabIndex = 53
        Me.lblAngelegtVon.Text = "durch"
        '
        'chkStatus4
        '
        Me.chkStatus4.AutoSize = True
        Me.chkStatus4.Location = New System.Drawing.Point(9, 77)
        Me.chkStatus4.Name = "chkStatus4"
        Me.chkStatus4.Size = New System.Drawing.Size(73, 17)
        Me.chkStatus4.TabIndex = 3
        Me.chkStatus4.Text = "Status 4"
        Me.chkStatus4.UseVisualStyleBackColor = True
        '
        'chkStatus3
        '
        Me.chkStatus3.AutoSize = True
        Me.chkStatus3.Location = New System.Drawing.Point(9, 59)
        Me.chkStatus3.Name = "chkStatus3"
        Me.chkStatus3.Size = New System.Drawing.Size(73, 17)
        Me.chkStatus3.TabIndex = 2
        Me.chkStatus3.Text = "Status 3"
        Me.chkStatus3.UseVisualStyleBackColor = True
        '
        'chkStatus2
        '
        Me.chkStatus2.AutoSize = True
        Me.chkStatus2.Location = New System.Drawing.Point(9, 41)
        Me.chkStatus2.Name = "chkStatus2"
        Me.chkStatus2.Size = New System.Drawing.Size(73, 17)
        Me.chkStatus2.TabIndex = 1
        Me.chkStatus2.Text = "Status 2"
        Me.chkStatus2.UseVisualStyleBackColor = True
        '
        'chkStatus1
        '
        Me.chkStatus1.AutoSize = True
        Me.chkStatus1.Location = New System.Drawing.Point(9, 23)
        Me.chkStatus1.Name = "chkStatus1"
        Me.chkStatus1.Size = New System.Drawing.Size(73, 17)
        Me.chkStatus1.TabIndex = 0
        Me.chkStatus1.Text = "Status 1"
        Me.chkStatus1.UseVisualStyleBackColor = True
        '
        'grpAngelegt
        '
        Me.grpAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.grpAngelegt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpAngelegt.Controls.Add(Me.chkDatum)
        Me.grpAngelegt.Controls.Add(Me.chkAnzTage)
        Me.grpAngelegt.Controls.Add(Me.lblDays2)
        Me.grpAngelegt.Controls.Add(Me.cmbDays)
        Me.grpAngelegt.Controls.Add(Me.Label3)
        Me.grpAngelegt.Controls.Add(Me.chkMonat)
        Me.grpAngelegt.Controls.Add(Me.cmbMonat)
        Me.grpAngelegt.Controls.Add(Me.cmbJahr)
        Me.grpAngelegt.Controls.Add(Me.lblBisAngelegt)
        Me.grpAngelegt.Controls.Add(Me.dtpAngelegtBis)
        Me.grpAngelegt.Controls.Add(Me.dtpAngelegtVon)
        Me.grpAngelegt.Location = New System.Drawing.Point(5, 47)
        Me.grpAngelegt.Name = "grpAngelegt"
        Me.grpAngelegt.Size = New System.Drawing.Size(200, 131)
        Me.grpAngelegt.TabIndex = 51
        Me.grpAngelegt.TabStop = False
        Me.grpAngelegt.Text = "Sachbearbeiter-Filter"
        '
        'chkDatum
        '
        Me.chkDatum.AutoSize = True
        Me.chkDatum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDatum.Location = New System.Drawing.Point(7, 51)
        Me.chkDatum.Name = "chkDatum"
        Me.chkDatum.Size = New System.Drawing.Size(45, 17)
        Me.chkDatum.TabIndex = 93
        Me.chkDatum.Text = "Von"
        Me.chkDatum.UseVisualStyleBackColor = True
        '
        'chkAnzTage
        '
        Me.chkAnzTage.AutoSize = True
        Me.chkAnzTage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAnzTage.Location = New System.Drawing.Point(7, 27)
        Me.chkAnzTage.Name = "chkAnzTage"
        Me.chkAnzTage.Size = New System.Drawing.Size(12, 11)
        Me.chkAnzTage.TabIndex = 92
        Me.chkAnzTage.UseVisualStyleBackColor = True
        '
        'lblDays2
        '
        Me.lblDays2.AutoSize = True
        Me.lblDays2.BackColor = System.Drawing.Color.Transparent
        Me.lblDays2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDays2.ForeColor = System.Drawing.Color.Black
        Me.lblDays2.Location = New System.Drawing.Point(111, 26)
        Me.lblDays2.Name = "lblDays2"
        Me.lblDays2.Size = New System.Drawing.Size(77, 13)
        Me.lblDays2.TabIndex = 91
        Me.lblDays2.Text = "Tage zurück"
        '
        'cmbDays
        '
        Me.cmbDays.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDays.FormattingEnabled = True
        Me.cmbDays.Location = New System.Drawing.Point(53, 23)
        Me.cmbDays.Name = "cmbDays"
        Me.cmbDays.Size = New System.Drawing.Size(47, 21)
        Me.cmbDays.TabIndex = 90
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(109, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 88
        Me.Label3.Text = "Monat"
        '
        'chkMonat
        '
        Me.chkMonat.AutoSize = True
        Me.chkMonat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMonat.Location = New System.Drawing.Point(7, 107)
        Me.chkMonat.Name = "chkMonat"
        Me.chkMonat.Size = New System.Drawing.Size(47, 17)
        Me.chkMonat.TabIndex = 87
        Me.chkMonat.Text = "Jahr"
        Me.chkMonat.UseVisualStyleBackColor = True
        '
        'cmbMonat
        '
        Me.cmbMonat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMonat.FormattingEnabled = True
        Me.cmbMonat.Location = New System.Drawing.Point(158, 103)
        Me.cmbMonat.Name = "cmbMonat"
        Me.cmbMonat.Size = New System.Drawing.Size(38, 21)
        Me.cmbMonat.TabIndex = 86
        '
        'cmbJahr
        '
        Me.cmbJahr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbJahr.FormattingEnabled = True
        Me.cmbJahr.Location = New System.Drawing.Point(53, 104)
        Me.cmbJahr.Name = "cmbJahr"
        Me.cmbJahr.Size = New System.Drawing.Size(50, 21)
        Me.cmbJahr.TabIndex = 85
        '
        'lblBisAngelegt
        '
        Me.lblBisAngelegt.AutoSize = True
        Me.lblBisAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblBisAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBisAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblBisAngelegt.Location = New System.Drawing.Point(24, 79)
        Me.lblBisAngelegt.Name = "lblBisAngelegt"
        Me.lblBisAngelegt.Size = New System.Drawing.Size(23, 13)
        Me.lblBisAngelegt.TabIndex = 51
        Me.lblBisAngelegt.Text = "bis"
        '
        'dtpAngelegtBis
        '
        Me.dtpAngelegtBis.Location = New System.Drawing.Point(53, 76)
        Me.dtpAngelegtBis.Name = "dtpAngelegtBis"
        Me.dtpAngelegtBis.Size = New System.Drawing.Size(143, 21)
        Me.dtpAngelegtBis.TabIndex = 48
        '
        'dtpAngelegtVon
        '
        Me.dtpAngelegtVon.Location = New System.Drawing.Point(53, 49)
        Me.dtpAngelegtVon.Name = "dtpAngelegtVon"
        Me.dtpAngelegtVon.Size = New System.Drawing.Size(143, 21)
        Me.dtpAngelegtVon.TabIndex = 46
        '
        'Compliance_CheckList
        '
        Me.Compliance_CheckList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Compliance_CheckList.Location = New System.Drawing.Point(6, 184)
        Me.Compliance_CheckList.Name = "Compliance_CheckList"
        Me.Compliance_CheckList.Size = New System.Drawing.Size(978, 133)
        Me.Compliance_CheckList.TabIndex = 1
        '
        'grpPruefErgebnis
        '
        Me.grpPruefErgebnis.Controls.Add(Me.Compliance_CheckListHitsFindsAddress)
        Me.grpPruefErgebnis.Controls.Add(Me.Compliance_CheckListHitsFindsName)
        Me.grpPruefErgebnis.Controls.Add(Me.Compliance_CheckListHits)
        Me.grpPruefErgebnis.Location = New System.Drawing.Point(6, 3)
        Me.grpPruefErgebnis.Name = "grpPruefErgebnis"
        Me.grpPruefErgebnis.Size = New System.Drawing.Size(990, 233)
        Me.grpPruefErgebnis.TabIndex = 4
        Me.grpPruefErgebnis.TabStop = False
        '
        'Compliance_CheckListHitsFindsAddress
        '
        Me.Compliance_CheckListHitsFindsAddress.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Compliance_CheckListHitsFindsAddress.Location = New System.Drawing.Point(413, 141)
        Me.Compliance_CheckListHitsFindsAddress.Name = "Compliance_CheckListHitsFindsAddress"
        Me.Compliance_CheckListHitsFindsAddress.Size = New System.Drawing.Size(571, 86)
        Me.Compliance_CheckListHitsFindsAddress.TabIndex = 4
        '
        'Compliance_CheckListHitsFindsName
        '
        Me.Compliance_CheckListHitsFindsName.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Compliance_CheckListHitsFindsName.Location = New System.Drawing.Point(6, 141)
        Me.Compliance_CheckListHitsFindsName.Name = "Compliance_CheckListHitsFindsName"
        Me.Compliance_CheckListHitsFindsName.Size = New System.Drawing.Size(401, 86)
        Me.Compliance_CheckListHitsFindsName.TabIndex = 3
        '
        'Compliance_CheckListHits
        '
        Me.Compliance_CheckListHits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Compliance_CheckListHits.Location = New System.Drawing.Point(6, 30)
        Me.Compliance_CheckListHits.Name = "Compliance_CheckListHits"
        Me.Compliance_CheckListHits.Size = New System.Drawing.Size(978, 105)
        Me.Compliance_CheckListHits.TabIndex = 2
        '
        'TabPageGoodGuys
        '
        Me.TabPageGoodGuys.Controls.Add(Me.dgvGoodGuys)
        Me.TabPageGoodGuys.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGoodGuys.Name = "TabPageGoodGuys"
        Me.TabPageGoodGuys.Size = New System.Drawing.Size(1231, 583)
        Me.TabPageGoodGuys.TabIndex = 4
        Me.TabPageGoodGuys.Text = "Good Guys"
        Me.TabPageGoodGuys.UseVisualStyleBackColor = True
        '
        'dgvGoodGuys
        '
        Me.dgvGoodGuys.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGoodGuys.Location = New System.Drawing.Point(4, 35)
        Me.dgvGoodGuys.Name = "dgvGoodGuys"
        Me.dgvGoodGuys.Size = New System.Drawing.Size(1020, 457)
        Me.dgvGoodGuys.TabIndex = 0
        '
        'TabPageBadGuys
        '
        Me.TabPageBadGuys.Controls.Add(Me.dgvBadGuys)
        Me.TabPageBadGuys.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBadGuys.Name = "TabPageBadGuys"
        Me.TabPageBadGuys.Size = New System.Drawing.Size(1231, 583)
        Me.TabPageBadGuys.TabIndex = 5
        Me.TabPageBadGuys.Text = "Bad Guys"
        Me.TabPageBadGuys.UseVisualStyleBackColor = True
        '
        'dgvBadGuys
        '
        Me.dgvBadGuys.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBadGuys.Location = New System.Drawing.Point(4, 41)
        Me.dgvBadGuys.Name = "dgvBadGuys"
        Me.dgvBadGuys.Size = New System.Drawing.Size(1137, 408)
        Me.dgvBadGuys.TabIndex = 0
        '
        'TabPageOptions
        '
        Me.TabPageOptions.Controls.Add(Me.TextBox2)
        Me.TabPageOptions.Controls.Add(Me.Button1)
        Me.TabPageOptions.Controls.Add(Me.TextBox1)
        Me.TabPageOptions.Controls.Add(Me.grpDataSourceSelect)
        Me.TabPageOptions.Controls.Add(Me.grpAusschlusswoerter)
        Me.TabPageOptions.Controls.Add(Me.TreeView1)
        Me.TabPageOptions.Controls.Add(Me.grpSuchbereich)
        Me.TabPageOptions.Controls.Add(Me.grpSuchListen)
        Me.TabPageOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOptions.Name = "TabPageOptions"
        Me.TabPageOptions.Size = New System.Drawing.Size(1231, 583)
        Me.TabPageOptions.TabIndex = 3
        Me.TabPageOptions.Text = "Einstellungen"
        Me.TabPageOptions.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(229, 445)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(549, 93)
        Me.TextBox2.TabIndex = 40
        Me.TextBox2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(229, 557)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(229, 418)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(549, 21)
        Me.TextBox1.TabIndex = 37
        Me.TextBox1.Visible = False
        '
        'grpDataSourceSelect
        '
        Me.grpDataSourceSelect.Controls.Add(Me.Label7)
        Me.grpDataSourceSelect.Controls.Add(Me.cmbDataSourceSelect)
        Me.grpDataSourceSelect.Location = New System.Drawing.Point(213, 278)
        Me.grpDataSourceSelect.Name = "grpDataSourceSelect"
        Me.grpDataSourceSelect.Size = New System.Drawing.Size(525, 90)
        Me.grpDataSourceSelect.TabIndex = 36
        Me.grpDataSourceSelect.TabStop = False
        Me.grpDataSourceSelect.Text = "Datenquelle auswählen"
        Me.grpDataSourceSelect.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Name / Bezeichnung "
        '
        'cmbDataSourceSelect
        '
        Me.cmbDataSourceSelect.FormattingEnabled = True
        Me.cmbDataSourceSelect.Location = New System.Drawing.Point(16, 53)
        Me.cmbDataSourceSelect.Name = "cmbDataSourceSelect"
        Me.cmbDataSourceSelect.Size = New System.Drawing.Size(495, 21)
        Me.cmbDataSourceSelect.TabIndex = 0
        '
        'grpAusschlusswoerter
        '
        Me.grpAusschlusswoerter.Controls.Add(Me.dgvAusschluss)
        Me.grpAusschlusswoerter.Location = New System.Drawing.Point(793, 16)
        Me.grpAusschlusswoerter.Name = "grpAusschlusswoerter"
        Me.grpAusschlusswoerter.Size = New System.Drawing.Size(268, 241)
        Me.grpAusschlusswoerter.TabIndex = 35
        Me.grpAusschlusswoerter.TabStop = False
        Me.grpAusschlusswoerter.Text = "Ausschlusswörter für Listenprüfung"
        Me.grpAusschlusswoerter.Visible = False
        '
        'dgvAusschluss
        '
        Me.dgvAusschluss.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAusschluss.Location = New System.Drawing.Point(6, 34)
        Me.dgvAusschluss.Name = "dgvAusschluss"
        Me.dgvAusschluss.Size = New System.Drawing.Size(256, 191)
        Me.dgvAusschluss.TabIndex = 35
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(206, 583)
        Me.TreeView1.TabIndex = 33
        '
        'grpSuchbereich
        '
        Me.grpSuchbereich.Controls.Add(Me.chkPerson)
        Me.grpSuchbereich.Controls.Add(Me.chkOrganisation)
        Me.grpSuchbereich.Location = New System.Drawing.Point(212, 158)
        Me.grpSuchbereich.Name = "grpSuchbereich"
        Me.grpSuchbereich.Size = New System.Drawing.Size(168, 83)
        Me.grpSuchbereich.TabIndex = 30
        Me.grpSuchbereich.TabStop = False
        Me.grpSuchbereich.Text = "Suche nach"
        Me.grpSuchbereich.Visible = False
        '
        'chkPerson
        '
        Me.chkPerson.AutoSize = True
        Me.chkPerson.Location = New System.Drawing.Point(17, 51)
        Me.chkPerson.Name = "chkPerson"
        Me.chkPerson.Size = New System.Drawing.Size(79, 17)
        Me.chkPerson.TabIndex = 30
        Me.chkPerson.Text = "Personen"
        Me.chkPerson.UseVisualStyleBackColor = True
        '
        'chkOrganisation
        '
        Me.chkOrganisation.AutoSize = True
        Me.chkOrganisation.Location = New System.Drawing.Point(17, 28)
        Me.chkOrganisation.Name = "chkOrganisation"
        Me.chkOrganisation.Size = New System.Drawing.Size(112, 17)
        Me.chkOrganisation.TabIndex = 29
        Me.chkOrganisation.Text = "Organisationen"
        Me.chkOrganisation.UseVisualStyleBackColor = True
        '
        'grpSuchListen
        '
        Me.grpSuchListen.Controls.Add(Me.chkCLT)
        Me.grpSuchListen.Controls.Add(Me.chkSDN)
        Me.grpSuchListen.Controls.Add(Me.chkDPL)
        Me.grpSuchListen.Controls.Add(Me.chkCFSP)
        Me.grpSuchListen.Location = New System.Drawing.Point(212, 16)
        Me.grpSuchListen.Name = "grpSuchListen"
        Me.grpSuchListen.Size = New System.Drawing.Size(484, 126)
        Me.grpSuchListen.TabIndex = 18
        Me.grpSuchListen.TabStop = False
        Me.grpSuchListen.Text = "Zu beachtende Suchlisten"
        Me.grpSuchListen.Visible = False
        '
        'chkCLT
        '
        Me.chkCLT.AutoSize = True
        Me.chkCLT.Location = New System.Drawing.Point(17, 97)
        Me.chkCLT.Name = "chkCLT"
        Me.chkCLT.Size = New System.Drawing.Size(413, 17)
        Me.chkCLT.TabIndex = 3
        Me.chkCLT.Text = "Consolidated List of Financial Sanctions Targets in the UK (GB_CLT)"
        Me.chkCLT.UseVisualStyleBackColor = True
        '
        'chkSDN
        '
        Me.chkSDN.AutoSize = True
        Me.chkSDN.Location = New System.Drawing.Point(17, 74)
        Me.chkSDN.Name = "chkSDN"
        Me.chkSDN.Size = New System.Drawing.Size(286, 17)
        Me.chkSDN.TabIndex = 2
        Me.chkSDN.Text = "Specially Designated Nationals List (US_SDN)"
        Me.chkSDN.UseVisualStyleBackColor = True
        '
        'chkDPL
        '
        Me.chkDPL.AutoSize = True
        Me.chkDPL.Location = New System.Drawing.Point(17, 51)
        Me.chkDPL.Name = "chkDPL"
        Me.chkDPL.Size = New System.Drawing.Size(197, 17)
        Me.chkDPL.TabIndex = 1
        Me.chkDPL.Text = "Denied Persons List (US_DPL)"
        Me.chkDPL.UseVisualStyleBackColor = True
        '
        'chkCFSP
        '
        Me.chkCFSP.AutoSize = True
        Me.chkCFSP.Location = New System.Drawing.Point(17, 28)
        Me.chkCFSP.Name = "chkCFSP"
        Me.chkCFSP.Size = New System.Drawing.Size(372, 17)
        Me.chkCFSP.TabIndex = 0
        Me.chkCFSP.Text = "Consolidated List of Persons, Groups and Entities (EU_CSFP)"
        Me.chkCFSP.UseVisualStyleBackColor = True
        '
        'WinCompliance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1256, 697)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinCompliance"
        Me.TabText = "Compliance"
        Me.Text = "Compliance"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageEinzelpruefung.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPageListenpruefung.ResumeLayout(False)
        Me.grpDataSourceSearch.ResumeLayout(False)
        CType(Me.dgvDataSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTreffer.ResumeLayout(False)
        CType(Me.dgvErgebnisListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSuchBed.ResumeLayout(False)
        Me.grpSuchBed.PerformLayout()
        Me.TabPageListe.ResumeLayout(False)
        Me.grpPruefListe.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.grpAngelegt.ResumeLayout(False)
        Me.grpAngelegt.PerformLayout()
        CType(Me.Compliance_CheckList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPruefErgebnis.ResumeLayout(False)
        CType(Me.Compliance_CheckListHitsFindsAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Compliance_CheckListHitsFindsName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Compliance_CheckListHits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGoodGuys.ResumeLayout(False)
        CType(Me.dgvGoodGuys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageBadGuys.ResumeLayout(False)
        CType(Me.dgvBadGuys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOptions.ResumeLayout(False)
        Me.TabPageOptions.PerformLayout()
        Me.grpDataSourceSelect.ResumeLayout(False)
        Me.grpDataSourceSelect.PerformLayout()
        Me.grpAusschlusswoerter.ResumeLayout(False)
        CType(Me.dgvAusschluss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSuchbereich.ResumeLayout(False)
        Me.grpSuchbereich.PerformLayout()
        Me.grpSuchListen.ResumeLayout(False)
        Me.grpSuchListen.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
