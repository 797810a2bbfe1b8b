Partial Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WinAESRGImportAssist))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonMarkAllInvoices = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.txtSuche = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SplitContainer17 = New System.Windows.Forms.SplitContainer
        Me.dgvInvoices = New System.Windows.Forms.DataGridView
        Me.dgvBelegPos = New System.Windows.Forms.DataGridView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonSelect = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDeletePos = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonCopyValue = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonCopyValueAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonMakeAM = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonMakeUZ = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonMakeEUR1 = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer13 = New System.Windows.Forms.SplitContainer
        Me.dgvInvoicePos = New System.Windows.Forms.DataGridView
        Me.SplitContainer14 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer15 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer16 = New System.Windows.Forms.SplitContainer
        Me.txtBez1 = New System.Windows.Forms.TextBox
        Me.txtBez2 = New System.Windows.Forms.TextBox
        Me.txtWBez = New System.Windows.Forms.TextBox
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonNewModell = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDeleteAllModelle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDeleteModell = New System.Windows.Forms.ToolStripButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbPackModelle = New System.Windows.Forms.ComboBox
        Me.dgvPackstuecke = New System.Windows.Forms.DataGridView
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbUnterlagenModelle = New System.Windows.Forms.ComboBox
        Me.dgvUnterlagen = New System.Windows.Forms.DataGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonMakeAMVerd = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonMakeUZVerd = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonMakeEUR1Verd = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer18 = New System.Windows.Forms.SplitContainer
        Me.dgvInvoicePosVerd = New System.Windows.Forms.DataGridView
        Me.SplitContainer19 = New System.Windows.Forms.SplitContainer
        Me.txtWBezVerd = New System.Windows.Forms.TextBox
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer
        Me.cmbPackModelleVerd = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgvPackstueckeVerd = New System.Windows.Forms.DataGridView
        Me.SplitContainer11 = New System.Windows.Forms.SplitContainer
        Me.cmbUnterlagenModelleVerd = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dgvUnterlagenVerd = New System.Windows.Forms.DataGridView
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.SplitContainer12 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonSaveTabelle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDeleteTabelle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonSelectPack = New System.Windows.Forms.ToolStripButton
        Me.cmbTabellen = New System.Windows.Forms.ComboBox
        Me.dgvTabelle = New System.Windows.Forms.DataGridView
        Me.WsGetData1 = New GarlaVex.de.priralio.wsGetData
        Me.EcSoNomenklaturWebServiceEndpoint1 = New GarlaVex.com.tia.z3.ECSoNomenklaturWebServiceEndpoint
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer17.Panel1.SuspendLayout()
        Me.SplitContainer17.Panel2.SuspendLayout()
        Me.SplitContainer17.SuspendLayout()
        CType(Me.dgvInvoices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBelegPos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.SplitContainer13.Panel1.SuspendLayout()
        Me.SplitContainer13.Panel2.SuspendLayout()
        Me.SplitContainer13.SuspendLayout()
        CType(Me.dgvInvoicePos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer14.Panel2.SuspendLayout()
        Me.SplitContainer14.SuspendLayout()
        Me.SplitContainer15.Panel1.SuspendLayout()
        Me.SplitContainer15.Panel2.SuspendLayout()
        Me.SplitContainer15.SuspendLayout()
        Me.SplitContainer16.Panel1.SuspendLayout()
        Me.SplitContainer16.Panel2.SuspendLayout()
        Me.SplitContainer16.SuspendLayout()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        CType(Me.dgvPackstuecke, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        CType(Me.dgvUnterlagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SplitContainer18.Panel1.SuspendLayout()
        Me.SplitContainer18.Panel2.SuspendLayout()
        Me.SplitContainer18.SuspendLayout()
        CType(Me.dgvInvoicePosVerd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer19.Panel2.SuspendLayout()
        Me.SplitContainer19.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.dgvPackstueckeVerd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer11.Panel1.SuspendLayout()
        Me.SplitContainer11.Panel2.SuspendLayout()
        Me.SplitContainer11.SuspendLayout()
        CType(Me.dgvUnterlagenVerd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.SplitContainer12.Panel1.SuspendLayout()
        Me.SplitContainer12.Panel2.SuspendLayout()
        Me.SplitContainer12.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.dgvTabelle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1226, 599)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ToolStrip3)
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1218, 573)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Belege"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonMarkAllInvoices})
        Me.ToolStrip3.Location = New System.Drawing.Point(1, 4)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(35, 25)
        Me.ToolStrip3.TabIndex = 5
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButtonMarkAllInvoices
        '
        Me.ToolStripButtonMarkAllInvoices.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMarkAllInvoices.Image = CType(resources.GetObject("ToolStripButtonMarkAllInvoices.Image"), System.Drawing.Image)
        Me.ToolStripButtonMarkAllInvoices.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMarkAllInvoices.Name = "ToolStripButtonMarkAllInvoices"
        Me.ToolStripButtonMarkAllInvoices.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMarkAllInvoices.Text = "ToolStripButton1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtSuche)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer17)
        Me.SplitContainer1.Size = New System.Drawing.Size(1212, 567)
        Me.SplitContainer1.SplitterDistance = 28
        Me.SplitContainer1.TabIndex = 0
        '
        'txtSuche
        '
        Me.txtSuche.Location = New System.Drawing.Point(197, 3)
        Me.txtSuche.Name = "txtSuche"
        Me.txtSuche.Size = New System.Drawing.Size(168, 21)
        Me.txtSuche.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(84, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Beleg suchen"
        '
        'SplitContainer17
        '
        Me.SplitContainer17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer17.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer17.Name = "SplitContainer17"
        Me.SplitContainer17.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer17.Panel1
        '
        Me.SplitContainer17.Panel1.Controls.Add(Me.dgvInvoices)
        '
        'SplitContainer17.Panel2
        '
        Me.SplitContainer17.Panel2.Controls.Add(Me.dgvBelegPos)
        Me.SplitContainer17.Size = New System.Drawing.Size(1212, 535)
        Me.SplitContainer17.SplitterDistance = 267
        Me.SplitContainer17.TabIndex = 1
        '
        'dgvInvoices
        '
        Me.dgvInvoices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInvoices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInvoices.Location = New System.Drawing.Point(0, 0)
        Me.dgvInvoices.Name = "dgvInvoices"
        Me.dgvInvoices.Size = New System.Drawing.Size(1212, 267)
        Me.dgvInvoices.TabIndex = 1
        '
        'dgvBelegPos
        '
        Me.dgvBelegPos.AllowUserToAddRows = False
        Me.dgvBelegPos.AllowUserToDeleteRows = False
        Me.dgvBelegPos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBelegPos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBelegPos.Location = New System.Drawing.Point(0, 0)
        Me.dgvBelegPos.Name = "dgvBelegPos"
        Me.dgvBelegPos.Size = New System.Drawing.Size(1212, 264)
        Me.dgvBelegPos.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1218, 573)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Sendungsprotokoll"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer2.Size = New System.Drawing.Size(1212, 567)
        Me.SplitContainer2.SplitterDistance = 25
        Me.SplitContainer2.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonSelect, Me.ToolStripButtonDeletePos, Me.ToolStripButtonCopyValue, Me.ToolStripButtonCopyValueAll, Me.ToolStripButtonMakeAM, Me.ToolStripButtonMakeUZ, Me.ToolStripButtonMakeEUR1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1212, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonSelect
        '
        Me.ToolStripButtonSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSelect.Image = CType(resources.GetObject("ToolStripButtonSelect.Image"), System.Drawing.Image)
        Me.ToolStripButtonSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSelect.Name = "ToolStripButtonSelect"
        Me.ToolStripButtonSelect.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSelect.Text = "Codierung suchen"
        '
        'ToolStripButtonDeletePos
        '
        Me.ToolStripButtonDeletePos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDeletePos.Image = CType(resources.GetObject("ToolStripButtonDeletePos.Image"), System.Drawing.Image)
        Me.ToolStripButtonDeletePos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDeletePos.Name = "ToolStripButtonDeletePos"
        Me.ToolStripButtonDeletePos.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDeletePos.Text = "Rechnungspositionen löschen"
        '
        'ToolStripButtonCopyValue
        '
        Me.ToolStripButtonCopyValue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCopyValue.Image = CType(resources.GetObject("ToolStripButtonCopyValue.Image"), System.Drawing.Image)
        Me.ToolStripButtonCopyValue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCopyValue.Name = "ToolStripButtonCopyValue"
        Me.ToolStripButtonCopyValue.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonCopyValue.Text = "Aktuellen Zelleninhalt kopieren"
        '
        'ToolStripButtonCopyValueAll
        '
        Me.ToolStripButtonCopyValueAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonCopyValueAll.Image = CType(resources.GetObject("ToolStripButtonCopyValueAll.Image"), System.Drawing.Image)
        Me.ToolStripButtonCopyValueAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonCopyValueAll.Name = "ToolStripButtonCopyValueAll"
        Me.ToolStripButtonCopyValueAll.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonCopyValueAll.Text = "ToolStripButton1"
        '
        'ToolStripButtonMakeAM
        '
        Me.ToolStripButtonMakeAM.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMakeAM.Image = CType(resources.GetObject("ToolStripButtonMakeAM.Image"), System.Drawing.Image)
        Me.ToolStripButtonMakeAM.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMakeAM.Name = "ToolStripButtonMakeAM"
        Me.ToolStripButtonMakeAM.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMakeAM.Text = "Ausfuhranmeldung erstellen (unverdichtete Positionen)"
        '
        'ToolStripButtonMakeUZ
        '
        Me.ToolStripButtonMakeUZ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMakeUZ.Image = CType(resources.GetObject("ToolStripButtonMakeUZ.Image"), System.Drawing.Image)
        Me.ToolStripButtonMakeUZ.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMakeUZ.Name = "ToolStripButtonMakeUZ"
        Me.ToolStripButtonMakeUZ.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMakeUZ.Text = "ToolStripButton1"
        Me.ToolStripButtonMakeUZ.ToolTipText = "Ursprungszeugnis erstellen (unverdichtet)"
        '
        'ToolStripButtonMakeEUR1
        '
        Me.ToolStripButtonMakeEUR1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMakeEUR1.Image = CType(resources.GetObject("ToolStripButtonMakeEUR1.Image"), System.Drawing.Image)
        Me.ToolStripButtonMakeEUR1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMakeEUR1.Name = "ToolStripButtonMakeEUR1"
        Me.ToolStripButtonMakeEUR1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMakeEUR1.Text = "ToolStripButton2"
        Me.ToolStripButtonMakeEUR1.ToolTipText = "Warenverkehrsbescheinigung (EUR.1) erstellen (unverdichtet)"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.SplitContainer13)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.SplitContainer7)
        Me.SplitContainer6.Size = New System.Drawing.Size(1212, 538)
        Me.SplitContainer6.SplitterDistance = 381
        Me.SplitContainer6.TabIndex = 2
        '
        'SplitContainer13
        '
        Me.SplitContainer13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer13.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer13.Name = "SplitContainer13"
        Me.SplitContainer13.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer13.Panel1
        '
        Me.SplitContainer13.Panel1.Controls.Add(Me.dgvInvoicePos)
        '
        'SplitContainer13.Panel2
        '
        Me.SplitContainer13.Panel2.Controls.Add(Me.SplitContainer14)
        Me.SplitContainer13.Size = New System.Drawing.Size(1212, 381)
        Me.SplitContainer13.SplitterDistance = 190
        Me.SplitContainer13.TabIndex = 3
        '
        'dgvInvoicePos
        '
        Me.dgvInvoicePos.AllowUserToAddRows = False
        Me.dgvInvoicePos.AllowUserToDeleteRows = False
        Me.dgvInvoicePos.BackgroundColor = System.Drawing.Color.Maroon
        Me.dgvInvoicePos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInvoicePos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInvoicePos.Location = New System.Drawing.Point(0, 0)
        Me.dgvInvoicePos.Name = "dgvInvoicePos"
        Me.dgvInvoicePos.Size = New System.Drawing.Size(1212, 190)
        Me.dgvInvoicePos.TabIndex = 3
        '
        'SplitContainer14
        '
        Me.SplitContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer14.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer14.Name = "SplitContainer14"
        '
        'SplitContainer14.Panel2
        '
        Me.SplitContainer14.Panel2.Controls.Add(Me.SplitContainer15)
        Me.SplitContainer14.Size = New System.Drawing.Size(1212, 187)
        Me.SplitContainer14.SplitterDistance = 404
        Me.SplitContainer14.TabIndex = 0
        '
        'SplitContainer15
        '
        Me.SplitContainer15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer15.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer15.Name = "SplitContainer15"
        Me.SplitContainer15.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer15.Panel1
        '
        Me.SplitContainer15.Panel1.Controls.Add(Me.SplitContainer16)
        '
        'SplitContainer15.Panel2
        '
        Me.SplitContainer15.Panel2.Controls.Add(Me.txtWBez)
        Me.SplitContainer15.Size = New System.Drawing.Size(804, 187)
        Me.SplitContainer15.SplitterDistance = 60
        Me.SplitContainer15.TabIndex = 0
        '
        'SplitContainer16
        '
        Me.SplitContainer16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer16.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer16.Name = "SplitContainer16"
        Me.SplitContainer16.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer16.Panel1
        '
        Me.SplitContainer16.Panel1.Controls.Add(Me.txtBez1)
        '
        'SplitContainer16.Panel2
        '
        Me.SplitContainer16.Panel2.Controls.Add(Me.txtBez2)
        Me.SplitContainer16.Size = New System.Drawing.Size(804, 60)
        Me.SplitContainer16.SplitterDistance = 25
        Me.SplitContainer16.TabIndex = 0
        '
        'txtBez1
        '
        Me.txtBez1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBez1.Location = New System.Drawing.Point(0, 0)
        Me.txtBez1.Name = "txtBez1"
        Me.txtBez1.ReadOnly = True
        Me.txtBez1.Size = New System.Drawing.Size(804, 21)
        Me.txtBez1.TabIndex = 0
        '
        'txtBez2
        '
        Me.txtBez2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBez2.Location = New System.Drawing.Point(0, 0)
        Me.txtBez2.Name = "txtBez2"
        Me.txtBez2.ReadOnly = True
        Me.txtBez2.Size = New System.Drawing.Size(804, 21)
        Me.txtBez2.TabIndex = 1
        '
        'txtWBez
        '
        Me.txtWBez.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWBez.Location = New System.Drawing.Point(0, 0)
        Me.txtWBez.Multiline = True
        Me.txtWBez.Name = "txtWBez"
        Me.txtWBez.Size = New System.Drawing.Size(804, 123)
        Me.txtWBez.TabIndex = 0
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.SplitContainer8)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.SplitContainer9)
        Me.SplitContainer7.Size = New System.Drawing.Size(1212, 153)
        Me.SplitContainer7.SplitterDistance = 400
        Me.SplitContainer7.TabIndex = 0
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.ToolStrip5)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer8.Panel1.Controls.Add(Me.cmbPackModelle)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.dgvPackstuecke)
        Me.SplitContainer8.Size = New System.Drawing.Size(400, 153)
        Me.SplitContainer8.SplitterDistance = 29
        Me.SplitContainer8.TabIndex = 3
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewModell, Me.ToolStripButtonDeleteAllModelle, Me.ToolStripButtonDeleteModell})
        Me.ToolStrip5.Location = New System.Drawing.Point(6, 1)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(81, 25)
        Me.ToolStrip5.TabIndex = 6
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripButtonNewModell
        '
        Me.ToolStripButtonNewModell.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewModell.Image = CType(resources.GetObject("ToolStripButtonNewModell.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewModell.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewModell.Name = "ToolStripButtonNewModell"
        Me.ToolStripButtonNewModell.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNewModell.Text = "ToolStripButton1"
        '
        'ToolStripButtonDeleteAllModelle
        '
        Me.ToolStripButtonDeleteAllModelle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDeleteAllModelle.Image = CType(resources.GetObject("ToolStripButtonDeleteAllModelle.Image"), System.Drawing.Image)
        Me.ToolStripButtonDeleteAllModelle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDeleteAllModelle.Name = "ToolStripButtonDeleteAllModelle"
        Me.ToolStripButtonDeleteAllModelle.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDeleteAllModelle.Text = "ToolStripButton1"
        '
        'ToolStripButtonDeleteModell
        '
        Me.ToolStripButtonDeleteModell.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDeleteModell.Image = CType(resources.GetObject("ToolStripButtonDeleteModell.Image"), System.Drawing.Image)
        Me.ToolStripButtonDeleteModell.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDeleteModell.Name = "ToolStripButtonDeleteModell"
        Me.ToolStripButtonDeleteModell.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDeleteModell.Text = "ToolStripButton2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(104, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Pack-Modell"
        '
        'cmbPackModelle
        '
        Me.cmbPackModelle.FormattingEnabled = True
        Me.cmbPackModelle.Location = New System.Drawing.Point(184, 5)
        Me.cmbPackModelle.Name = "cmbPackModelle"
        Me.cmbPackModelle.Size = New System.Drawing.Size(121, 21)
        Me.cmbPackModelle.Sorted = True
        Me.cmbPackModelle.TabIndex = 0
        '
        'dgvPackstuecke
        '
        Me.dgvPackstuecke.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPackstuecke.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPackstuecke.Location = New System.Drawing.Point(0, 0)
        Me.dgvPackstuecke.Name = "dgvPackstuecke"
        Me.dgvPackstuecke.Size = New System.Drawing.Size(400, 120)
        Me.dgvPackstuecke.TabIndex = 3
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer9.Panel1.Controls.Add(Me.cmbUnterlagenModelle)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.dgvUnterlagen)
        Me.SplitContainer9.Size = New System.Drawing.Size(808, 153)
        Me.SplitContainer9.SplitterDistance = 29
        Me.SplitContainer9.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Unterlagen-Modell"
        '
        'cmbUnterlagenModelle
        '
        Me.cmbUnterlagenModelle.FormattingEnabled = True
        Me.cmbUnterlagenModelle.Location = New System.Drawing.Point(132, 4)
        Me.cmbUnterlagenModelle.Name = "cmbUnterlagenModelle"
        Me.cmbUnterlagenModelle.Size = New System.Drawing.Size(121, 21)
        Me.cmbUnterlagenModelle.Sorted = True
        Me.cmbUnterlagenModelle.TabIndex = 1
        '
        'dgvUnterlagen
        '
        Me.dgvUnterlagen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUnterlagen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUnterlagen.Location = New System.Drawing.Point(0, 0)
        Me.dgvUnterlagen.Name = "dgvUnterlagen"
        Me.dgvUnterlagen.Size = New System.Drawing.Size(808, 120)
        Me.dgvUnterlagen.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1218, 573)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Sendungsprotokoll (verdichtet)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(1218, 573)
        Me.SplitContainer3.SplitterDistance = 25
        Me.SplitContainer3.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonMakeAMVerd, Me.ToolStripButtonMakeUZVerd, Me.ToolStripButtonMakeEUR1Verd})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1218, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButtonMakeAMVerd
        '
        Me.ToolStripButtonMakeAMVerd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMakeAMVerd.Image = CType(resources.GetObject("ToolStripButtonMakeAMVerd.Image"), System.Drawing.Image)
        Me.ToolStripButtonMakeAMVerd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMakeAMVerd.Name = "ToolStripButtonMakeAMVerd"
        Me.ToolStripButtonMakeAMVerd.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMakeAMVerd.Text = "ToolStripButton1"
        Me.ToolStripButtonMakeAMVerd.ToolTipText = "Ausfuhranmeldung erstellen (verdichtet)"
        '
        'ToolStripButtonMakeUZVerd
        '
        Me.ToolStripButtonMakeUZVerd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMakeUZVerd.Image = CType(resources.GetObject("ToolStripButtonMakeUZVerd.Image"), System.Drawing.Image)
        Me.ToolStripButtonMakeUZVerd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMakeUZVerd.Name = "ToolStripButtonMakeUZVerd"
        Me.ToolStripButtonMakeUZVerd.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMakeUZVerd.Text = "ToolStripButton1"
        Me.ToolStripButtonMakeUZVerd.ToolTipText = "Ursprungszeugnis erstellen (verdichtet)"
        '
        'ToolStripButtonMakeEUR1Verd
        '
        Me.ToolStripButtonMakeEUR1Verd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMakeEUR1Verd.Image = CType(resources.GetObject("ToolStripButtonMakeEUR1Verd.Image"), System.Drawing.Image)
        Me.ToolStripButtonMakeEUR1Verd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMakeEUR1Verd.Name = "ToolStripButtonMakeEUR1Verd"
        Me.ToolStripButtonMakeEUR1Verd.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMakeEUR1Verd.Text = "ToolStripButton2"
        Me.ToolStripButtonMakeEUR1Verd.ToolTipText = "Warenverkehrsbescheinigung (EUR.1) erstellen (verdichtet)"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer18)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Size = New System.Drawing.Size(1218, 544)
        Me.SplitContainer4.SplitterDistance = 381
        Me.SplitContainer4.TabIndex = 2
        '
        'SplitContainer18
        '
        Me.SplitContainer18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer18.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer18.Name = "SplitContainer18"
        Me.SplitContainer18.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer18.Panel1
        '
        Me.SplitContainer18.Panel1.Controls.Add(Me.dgvInvoicePosVerd)
        '
        'SplitContainer18.Panel2
        '
        Me.SplitContainer18.Panel2.Controls.Add(Me.SplitContainer19)
        Me.SplitContainer18.Size = New System.Drawing.Size(1218, 381)
        Me.SplitContainer18.SplitterDistance = 190
        Me.SplitContainer18.TabIndex = 4
        '
        'dgvInvoicePosVerd
        '
        Me.dgvInvoicePosVerd.AllowUserToAddRows = False
        Me.dgvInvoicePosVerd.AllowUserToDeleteRows = False
        Me.dgvInvoicePosVerd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInvoicePosVerd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInvoicePosVerd.Location = New System.Drawing.Point(0, 0)
        Me.dgvInvoicePosVerd.Name = "dgvInvoicePosVerd"
        Me.dgvInvoicePosVerd.Size = New System.Drawing.Size(1218, 190)
        Me.dgvInvoicePosVerd.TabIndex = 3
        '
        'SplitContainer19
        '
        Me.SplitContainer19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer19.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer19.Name = "SplitContainer19"
        '
        'SplitContainer19.Panel2
        '
        Me.SplitContainer19.Panel2.Controls.Add(Me.txtWBezVerd)
        Me.SplitContainer19.Size = New System.Drawing.Size(1218, 187)
        Me.SplitContainer19.SplitterDistance = 406
        Me.SplitContainer19.TabIndex = 5
        '
        'txtWBezVerd
        '
        Me.txtWBezVerd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWBezVerd.Location = New System.Drawing.Point(0, 0)
        Me.txtWBezVerd.Multiline = True
        Me.txtWBezVerd.Name = "txtWBezVerd"
        Me.txtWBezVerd.Size = New System.Drawing.Size(808, 187)
        Me.txtWBezVerd.TabIndex = 5
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.SplitContainer10)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer11)
        Me.SplitContainer5.Size = New System.Drawing.Size(1218, 159)
        Me.SplitContainer5.SplitterDistance = 400
        Me.SplitContainer5.TabIndex = 0
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Name = "SplitContainer10"
        Me.SplitContainer10.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.cmbPackModelleVerd)
        Me.SplitContainer10.Panel1.Controls.Add(Me.Label4)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.dgvPackstueckeVerd)
        Me.SplitContainer10.Size = New System.Drawing.Size(400, 159)
        Me.SplitContainer10.SplitterDistance = 29
        Me.SplitContainer10.TabIndex = 0
        '
        'cmbPackModelleVerd
        '
        Me.cmbPackModelleVerd.FormattingEnabled = True
        Me.cmbPackModelleVerd.Location = New System.Drawing.Point(86, 4)
        Me.cmbPackModelleVerd.Name = "cmbPackModelleVerd"
        Me.cmbPackModelleVerd.Size = New System.Drawing.Size(121, 21)
        Me.cmbPackModelleVerd.Sorted = True
        Me.cmbPackModelleVerd.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Pack-Modell"
        '
        'dgvPackstueckeVerd
        '
        Me.dgvPackstueckeVerd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPackstueckeVerd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPackstueckeVerd.Location = New System.Drawing.Point(0, 0)
        Me.dgvPackstueckeVerd.Name = "dgvPackstueckeVerd"
        Me.dgvPackstueckeVerd.Size = New System.Drawing.Size(400, 126)
        Me.dgvPackstueckeVerd.TabIndex = 4
        '
        'SplitContainer11
        '
        Me.SplitContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer11.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer11.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer11.Name = "SplitContainer11"
        Me.SplitContainer11.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer11.Panel1
        '
        Me.SplitContainer11.Panel1.Controls.Add(Me.cmbUnterlagenModelleVerd)
        Me.SplitContainer11.Panel1.Controls.Add(Me.Label5)
        '
        'SplitContainer11.Panel2
        '
        Me.SplitContainer11.Panel2.Controls.Add(Me.dgvUnterlagenVerd)
        Me.SplitContainer11.Size = New System.Drawing.Size(814, 159)
        Me.SplitContainer11.SplitterDistance = 29
        Me.SplitContainer11.TabIndex = 0
        '
        'cmbUnterlagenModelleVerd
        '
        Me.cmbUnterlagenModelleVerd.FormattingEnabled = True
        Me.cmbUnterlagenModelleVerd.Location = New System.Drawing.Point(132, 4)
        Me.cmbUnterlagenModelleVerd.Name = "cmbUnterlagenModelleVerd"
        Me.cmbUnterlagenModelleVerd.Size = New System.Drawing.Size(121, 21)
        Me.cmbUnterlagenModelleVerd.Sorted = True
        Me.cmbUnterlagenModelleVerd.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Unterlagen-Modell"
        '
        'dgvUnterlagenVerd
        '
        Me.dgvUnterlagenVerd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUnterlagenVerd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUnterlagenVerd.Location = New System.Drawing.Point(0, 0)
        Me.dgvUnterlagenVerd.Name = "dgvUnterlagenVerd"
        Me.dgvUnterlagenVerd.Size = New System.Drawing.Size(814, 126)
        Me.dgvUnterlagenVerd.TabIndex = 5
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.SplitContainer12)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1218, 573)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Tabellen"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'SplitContainer12
        '
        Me.SplitContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer12.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer12.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer12.Name = "SplitContainer12"
        Me.SplitContainer12.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer12.Panel1
        '
        Me.SplitContainer12.Panel1.Controls.Add(Me.ToolStrip4)
        Me.SplitContainer12.Panel1.Controls.Add(Me.cmbTabellen)
        '
        'SplitContainer12.Panel2
        '
        Me.SplitContainer12.Panel2.Controls.Add(Me.dgvTabelle)
        Me.SplitContainer12.Size = New System.Drawing.Size(1218, 573)
        Me.SplitContainer12.SplitterDistance = 35
        Me.SplitContainer12.TabIndex = 0
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonSaveTabelle, Me.ToolStripButtonDeleteTabelle, Me.ToolStripButtonSelectPack})
        Me.ToolStrip4.Location = New System.Drawing.Point(13, 6)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(81, 25)
        Me.ToolStrip4.TabIndex = 2
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'ToolStripButtonSaveTabelle
        '
        Me.ToolStripButtonSaveTabelle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSaveTabelle.Image = CType(resources.GetObject("ToolStripButtonSaveTabelle.Image"), System.Drawing.Image)
        Me.ToolStripButtonSaveTabelle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSaveTabelle.Name = "ToolStripButtonSaveTabelle"
        Me.ToolStripButtonSaveTabelle.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSaveTabelle.Text = "ToolStripButton1"
        '
        'ToolStripButtonDeleteTabelle
        '
        Me.ToolStripButtonDeleteTabelle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDeleteTabelle.Image = CType(resources.GetObject("ToolStripButtonDeleteTabelle.Image"), System.Drawing.Image)
        Me.ToolStripButtonDeleteTabelle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDeleteTabelle.Name = "ToolStripButtonDeleteTabelle"
        Me.ToolStripButtonDeleteTabelle.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDeleteTabelle.Text = "ToolStripButton2"
        '
        'ToolStripButtonSelectPack
        '
        Me.ToolStripButtonSelectPack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSelectPack.Image = CType(resources.GetObject("ToolStripButtonSelectPack.Image"), System.Drawing.Image)
        Me.ToolStripButtonSelectPack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSelectPack.Name = "ToolStripButtonSelectPack"
        Me.ToolStripButtonSelectPack.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSelectPack.Text = "ToolStripButton1"
        '
        'cmbTabellen
        '
        Me.cmbTabellen.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbTabellen.FormattingEnabled = True
        Me.cmbTabellen.Location = New System.Drawing.Point(152, 8)
        Me.cmbTabellen.Name = "cmbTabellen"
        Me.cmbTabellen.Size = New System.Drawing.Size(191, 21)
        Me.cmbTabellen.TabIndex = 1
        '
        'dgvTabelle
        '
        Me.dgvTabelle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTabelle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTabelle.Location = New System.Drawing.Point(0, 0)
        Me.dgvTabelle.Name = "dgvTabelle"
        Me.dgvTabelle.Size = New System.Drawing.Size(1218, 534)
        Me.dgvTabelle.TabIndex = 0
        '
        'WsGetData1
        '
        Me.WsGetData1.Credentials = Nothing
        Me.WsGetData1.UseDefaultCredentials = False
        '
        'EcSoNomenklaturWebServiceEndpoint1
        '
        Me.EcSoNomenklaturWebServiceEndpoint1.Credentials = Nothing
        Me.EcSoNomenklaturWebServiceEndpoint1.UseDefaultCredentials = False
        '
        'WinAESRGImportAssist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1226, 599)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "WinAESRGImportAssist"
        Me.TabText = "WinAESRGImportAssist"
        Me.Text = "WinAESRGImportAssist"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer17.Panel1.ResumeLayout(False)
        Me.SplitContainer17.Panel2.ResumeLayout(False)
        Me.SplitContainer17.ResumeLayout(False)
        CType(Me.dgvInvoices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBelegPos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        Me.SplitContainer13.Panel1.ResumeLayout(False)
        Me.SplitContainer13.Panel2.ResumeLayout(False)
        Me.SplitContainer13.ResumeLayout(False)
        CType(Me.dgvInvoicePos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer14.Panel2.ResumeLayout(False)
        Me.SplitContainer14.ResumeLayout(False)
        Me.SplitContainer15.Panel1.ResumeLayout(False)
        Me.SplitContainer15.Panel2.ResumeLayout(False)
        Me.SplitContainer15.Panel2.PerformLayout()
        Me.SplitContainer15.ResumeLayout(False)
        Me.SplitContainer16.Panel1.ResumeLayout(False)
        Me.SplitContainer16.Panel1.PerformLayout()
        Me.SplitContainer16.Panel2.ResumeLayout(False)
        Me.SplitContainer16.Panel2.PerformLayout()
        Me.SplitContainer16.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        Me.SplitContainer7.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        Me.SplitContainer8.ResumeLayout(False)
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        CType(Me.dgvPackstuecke, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel1.PerformLayout()
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        Me.SplitContainer9.ResumeLayout(False)
        CType(Me.dgvUnterlagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer18.Panel1.ResumeLayout(False)
        Me.SplitContainer18.Panel2.ResumeLayout(False)
        Me.SplitContainer18.ResumeLayout(False)
        CType(Me.dgvInvoicePosVerd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer19.Panel2.ResumeLayout(False)
        Me.SplitContainer19.Panel2.PerformLayout()
        Me.SplitContainer19.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel1.PerformLayout()
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        Me.SplitContainer10.ResumeLayout(False)
        CType(Me.dgvPackstueckeVerd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.Panel1.ResumeLayout(False)
        Me.SplitContainer11.Panel1.PerformLayout()
        Me.SplitContainer11.Panel2.ResumeLayout(False)
        Me.SplitContainer11.ResumeLayout(False)
        CType(Me.dgvUnterlagenVerd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.SplitContainer12.Panel1.ResumeLayout(False)
        Me.SplitContainer12.Panel1.PerformLayout()
        Me.SplitContainer12.Panel2.ResumeLayout(False)
        Me.SplitContainer12.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        CType(Me.dgvTabelle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
