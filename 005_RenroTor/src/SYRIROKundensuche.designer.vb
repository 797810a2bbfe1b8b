Partial Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYRIROKundensuche))
        Me.txtKundennummer = New System.Windows.Forms.TextBox
        Me.txtFirma = New System.Windows.Forms.TextBox
        Me.lblDokumentname = New System.Windows.Forms.Label
        Me.lblZeitVonGeaendert = New System.Windows.Forms.Label
        Me.txtUserGeaendert = New System.Windows.Forms.TextBox
        Me.lblBisGeaendert = New System.Windows.Forms.Label
        Me.txtGeaendertBis = New System.Windows.Forms.TextBox
        Me.txtGeaendertVon = New System.Windows.Forms.TextBox
        Me.lblZeitVonAngelegt = New System.Windows.Forms.Label
        Me.txtUserAngelegt = New System.Windows.Forms.TextBox
        Me.lblGeandertVon = New System.Windows.Forms.Label
        Me.lblBisAngelegt = New System.Windows.Forms.Label
        Me.lblAngelegtVon = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dgvFirmen = New System.Windows.Forms.DataGridView
        Me.txtAngelegtBis = New System.Windows.Forms.TextBox
        Me.txtAngelegtVon = New System.Windows.Forms.TextBox
        Me.txtPartner = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtZusatz = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtStrasse = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPLZ = New System.Windows.Forms.TextBox
        Me.txtOrt = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.picGeaendertVon = New System.Windows.Forms.PictureBox
        Me.picAngelegtVon = New System.Windows.Forms.PictureBox
        Me.picFormular = New System.Windows.Forms.PictureBox
        Me.dgvPersonen = New System.Windows.Forms.DataGridView
        Me.chkInaktiv = New System.Windows.Forms.CheckBox
        Me.chkGesperrt = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtVersion = New System.Windows.Forms.TextBox
        Me.chkWartungsvertrag = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtRechenzentrum = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtPreismodell = New System.Windows.Forms.TextBox
        Me.chkNewsletter = New System.Windows.Forms.CheckBox
        Me.picGeaendertBis = New System.Windows.Forms.PictureBox
        Me.picAngelegtBis = New System.Windows.Forms.PictureBox
        Me.dgvUser = New System.Windows.Forms.DataGridView
        Me.chkSuchmodus = New System.Windows.Forms.CheckBox
        Me.lblNaechsteFirma = New System.Windows.Forms.Label
        Me.txtFirmenNummer = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtLizenzNr = New System.Windows.Forms.TextBox
        Me.lblListe = New System.Windows.Forms.Label
        Me.cmbPreismodelle = New System.Windows.Forms.ComboBox
        Me.txtRabatt = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtMailSuche = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        CType(Me.dgvFirmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGeaendertVon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAngelegtVon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFormular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPersonen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGeaendertBis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAngelegtBis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtKundennummer
        '
        Me.txtKundennummer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtKundennummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKundennummer.Location = New System.Drawing.Point(813, 127)
        Me.txtKundennummer.MaxLength = 21
        Me.txtKundennummer.Name = "txtKundennummer"
        Me.txtKundennummer.Size = New System.Drawing.Size(41, 13)
        Me.txtKundennummer.TabIndex = 44
        '
        'txtFirma
        '
        Me.txtFirma.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirma.Location = New System.Drawing.Point(79, 59)
        Me.txtFirma.MaxLength = 50
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.Size = New System.Drawing.Size(223, 21)
        Me.txtFirma.TabIndex = 59
        '
        'lblDokumentname
        '
        Me.lblDokumentname.AutoSize = True
        Me.lblDokumentname.BackColor = System.Drawing.Color.Transparent
        Me.lblDokumentname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDokumentname.ForeColor = System.Drawing.Color.Black
        Me.lblDokumentname.Location = New System.Drawing.Point(140, 38)
        Me.lblDokumentname.Name = "lblDokumentname"
        Me.lblDokumentname.Size = New System.Drawing.Size(68, 13)
        Me.lblDokumentname.TabIndex = 67
        Me.lblDokumentname.Text = "Firmen-Nr."
        '
        'lblZeitVonGeaendert
        '
        Me.lblZeitVonGeaendert.AutoSize = True
        Me.lblZeitVonGeaendert.BackColor = System.Drawing.Color.Transparent
        Me.lblZeitVonGeaendert.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitVonGeaendert.ForeColor = System.Drawing.Color.Black
        Me.lblZeitVonGeaendert.Location = New System.Drawing.Point(112, 181)
        Me.lblZeitVonGeaendert.Name = "lblZeitVonGeaendert"
        Me.lblZeitVonGeaendert.Size = New System.Drawing.Size(54, 13)
        Me.lblZeitVonGeaendert.TabIndex = 66
        Me.lblZeitVonGeaendert.Text = "Zeit von"
        '
        'txtUserGeaendert
        '
        Me.txtUserGeaendert.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserGeaendert.Location = New System.Drawing.Point(79, 179)
        Me.txtUserGeaendert.Name = "txtUserGeaendert"
        Me.txtUserGeaendert.Size = New System.Drawing.Size(26, 21)
        Me.txtUserGeaendert.TabIndex = 53
        '
        'lblBisGeaendert
        '
        Me.lblBisGeaendert.AutoSize = True
        Me.lblBisGeaendert.BackColor = System.Drawing.Color.Transparent
        Me.lblBisGeaendert.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBisGeaendert.ForeColor = System.Drawing.Color.Black
        Me.lblBisGeaendert.Location = New System.Drawing.Point(308, 180)
        Me.lblBisGeaendert.Name = "lblBisGeaendert"
        Me.lblBisGeaendert.Size = New System.Drawing.Size(49, 13)
        Me.lblBisGeaendert.TabIndex = 65
        Me.lblBisGeaendert.Text = "Zeit bis"
        '
        'txtGeaendertBis
        '
        Me.txtGeaendertBis.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGeaendertBis.Location = New System.Drawing.Point(364, 179)
        Me.txtGeaendertBis.MaxLength = 19
        Me.txtGeaendertBis.Name = "txtGeaendertBis"
        Me.txtGeaendertBis.Size = New System.Drawing.Size(108, 21)
        Me.txtGeaendertBis.TabIndex = 56
        '
        'txtGeaendertVon
        '
        Me.txtGeaendertVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGeaendertVon.Location = New System.Drawing.Point(169, 179)
        Me.txtGeaendertVon.MaxLength = 19
        Me.txtGeaendertVon.Name = "txtGeaendertVon"
        Me.txtGeaendertVon.Size = New System.Drawing.Size(108, 21)
        Me.txtGeaendertVon.TabIndex = 55
        '
        'lblZeitVonAngelegt
        '
        Me.lblZeitVonAngelegt.AutoSize = True
        Me.lblZeitVonAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblZeitVonAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitVonAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblZeitVonAngelegt.Location = New System.Drawing.Point(112, 157)
        Me.lblZeitVonAngelegt.Name = "lblZeitVonAngelegt"
        Me.lblZeitVonAngelegt.Size = New System.Drawing.Size(54, 13)
        Me.lblZeitVonAngelegt.TabIndex = 63
        Me.lblZeitVonAngelegt.Text = "Zeit von"
        '
        'txtUserAngelegt
        '
        Me.txtUserAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserAngelegt.Location = New System.Drawing.Point(79, 155)
        Me.txtUserAngelegt.Name = "txtUserAngelegt"
        Me.txtUserAngelegt.Size = New System.Drawing.Size(26, 21)
        Me.txtUserAngelegt.TabIndex = 49
        '
        'lblGeandertVon
        '
        Me.lblGeandertVon.AutoSize = True
        Me.lblGeandertVon.BackColor = System.Drawing.Color.Transparent
        Me.lblGeandertVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeandertVon.ForeColor = System.Drawing.Color.Black
        Me.lblGeandertVon.Location = New System.Drawing.Point(14, 182)
        Me.lblGeandertVon.Name = "lblGeandertVon"
        Me.lblGeandertVon.Size = New System.Drawing.Size(61, 13)
        Me.lblGeandertVon.TabIndex = 62
        Me.lblGeandertVon.Text = "geänd. v."
        '
        'lblBisAngelegt
        '
        Me.lblBisAngelegt.AutoSize = True
        Me.lblBisAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblBisAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBisAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblBisAngelegt.Location = New System.Drawing.Point(308, 156)
        Me.lblBisAngelegt.Name = "lblBisAngelegt"
        Me.lblBisAngelegt.Size = New System.Drawing.Size(49, 13)
        Me.lblBisAngelegt.TabIndex = 61
        Me.lblBisAngelegt.Text = "Zeit bis"
        '
        'lblAngelegtVon
        '
        Me.lblAngelegtVon.AutoSize = True
        Me.lblAngelegtVon.BackColor = System.Drawing.Color.Transparent
        Me.lblAngelegtVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngelegtVon.ForeColor = System.Drawing.Color.Black
        Me.lblAngelegtVon.Location = New System.Drawing.Point(14, 158)
        Me.lblAngelegtVon.Name = "lblAngelegtVon"
        Me.lblAngelegtVon.Size = New System.Drawing.Size(57, 13)
        Me.lblAngelegtVon.TabIndex = 58
        Me.lblAngelegtVon.Text = "angel. v."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(14, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Partner"
        '
        'dgvFirmen
        '
        Me.dgvFirmen.AllowUserToAddRows = False
        Me.dgvFirmen.AllowUserToDeleteRows = False
        Me.dgvFirmen.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvFirmen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvFirmen.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.dgvFirmen.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFirmen.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFirmen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFirmen.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvFirmen.Location = New System.Drawing.Point(17, 362)
        Me.dgvFirmen.Name = "dgvFirmen"
        Me.dgvFirmen.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        Me.dgvFirmen.RowHeadersWidth = 20
        Me.dgvFirmen.Size = New System.Drawing.Size(668, 110)
        Me.dgvFirmen.TabIndex = 54
        '
        'txtAngelegtBis
        '
        Me.txtAngelegtBis.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAngelegtBis.Location = New System.Drawing.Point(364, 155)
        Me.txtAngelegtBis.MaxLength = 19
        Me.txtAngelegtBis.Name = "txtAngelegtBis"
        Me.txtAngelegtBis.Size = New System.Drawing.Size(108, 21)
        Me.txtAngelegtBis.TabIndex = 52
        '
        'txtAngelegtVon
        '
        Me.txtAngelegtVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAngelegtVon.Location = New System.Drawing.Point(169, 155)
        Me.txtAngelegtVon.MaxLength = 19
        Me.txtAngelegtVon.Name = "txtAngelegtVon"
        Me.txtAngelegtVon.Size = New System.Drawing.Size(108, 21)
        Me.txtAngelegtVon.TabIndex = 51
        '
        'txtPartner
        '
        Me.txtPartner.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPartner.Location = New System.Drawing.Point(79, 35)
        Me.txtPartner.MaxLength = 3
        Me.txtPartner.Name = "txtPartner"
        Me.txtPartner.Size = New System.Drawing.Size(36, 21)
        Me.txtPartner.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(14, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Firma"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(14, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 80
        Me.Label3.Text = "Zusatz"
        '
        'txtZusatz
        '
        Me.txtZusatz.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZusatz.Location = New System.Drawing.Point(79, 83)
        Me.txtZusatz.MaxLength = 50
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.Size = New System.Drawing.Size(223, 21)
        Me.txtZusatz.TabIndex = 79
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(14, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "Straße"
        '
        'txtStrasse
        '
        Me.txtStrasse.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrasse.Location = New System.Drawing.Point(79, 107)
        Me.txtStrasse.MaxLength = 50
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(223, 21)
        Me.txtStrasse.TabIndex = 81
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(14, 134)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 86
        Me.Label6.Text = "PLZ / Ort"
        '
        'txtPLZ
        '
        Me.txtPLZ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLZ.Location = New System.Drawing.Point(79, 131)
        Me.txtPLZ.MaxLength = 5
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New System.Drawing.Size(50, 21)
        Me.txtPLZ.TabIndex = 85
        '
        'txtOrt
        '
        Me.txtOrt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrt.Location = New System.Drawing.Point(135, 131)
        Me.txtOrt.MaxLength = 50
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(167, 21)
        Me.txtOrt.TabIndex = 87
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(757, 127)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 89
        Me.Label8.Text = "KD-Nr."
        '
        'picGeaendertVon
        '
        Me.picGeaendertVon.BackColor = System.Drawing.Color.Transparent
        Me.picGeaendertVon.Location = New System.Drawing.Point(280, 180)
        Me.picGeaendertVon.Name = "picGeaendertVon"
        Me.picGeaendertVon.Size = New System.Drawing.Size(22, 19)
        Me.picGeaendertVon.TabIndex = 64
        Me.picGeaendertVon.TabStop = False
        '
        'picAngelegtVon
        '
        Me.picAngelegtVon.BackColor = System.Drawing.Color.Transparent
        Me.picAngelegtVon.Location = New System.Drawing.Point(280, 156)
        Me.picAngelegtVon.Name = "picAngelegtVon"
        Me.picAngelegtVon.Size = New System.Drawing.Size(22, 19)
        Me.picAngelegtVon.TabIndex = 50
        Me.picAngelegtVon.TabStop = False
        '
        'picFormular
        '
        Me.picFormular.BackColor = System.Drawing.Color.Transparent
        Me.picFormular.Location = New System.Drawing.Point(118, 36)
        Me.picFormular.Name = "picFormular"
        Me.picFormular.Size = New System.Drawing.Size(22, 19)
        Me.picFormular.TabIndex = 47
        Me.picFormular.TabStop = False
        '
        'dgvPersonen
        '
        Me.dgvPersonen.AllowUserToAddRows = False
        Me.dgvPersonen.AllowUserToDeleteRows = False
        Me.dgvPersonen.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvPersonen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPersonen.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.dgvPersonen.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPersonen.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPersonen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPersonen.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvPersonen.Location = New System.Drawing.Point(508, 59)
        Me.dgvPersonen.Name = "dgvPersonen"
        Me.dgvPersonen.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        Me.dgvPersonen.RowHeadersWidth = 20
        Me.dgvPersonen.Size = New System.Drawing.Size(224, 104)
        Me.dgvPersonen.TabIndex = 90
        '
        'chkInaktiv
        '
        Me.chkInaktiv.AutoSize = True
        Me.chkInaktiv.BackColor = System.Drawing.Color.Transparent
        Me.chkInaktiv.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInaktiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkInaktiv.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInaktiv.ForeColor = System.Drawing.Color.Black
        Me.chkInaktiv.Location = New System.Drawing.Point(381, 130)
        Me.chkInaktiv.Name = "chkInaktiv"
        Me.chkInaktiv.Size = New System.Drawing.Size(61, 17)
        Me.chkInaktiv.TabIndex = 99
        Me.chkInaktiv.Text = "inaktiv"
        Me.chkInaktiv.UseVisualStyleBackColor = False
        '
        'chkGesperrt
        '
        Me.chkGesperrt.AutoSize = True
        Me.chkGesperrt.BackColor = System.Drawing.Color.Transparent
        Me.chkGesperrt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGesperrt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkGesperrt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGesperrt.ForeColor = System.Drawing.Color.Black
        Me.chkGesperrt.Location = New System.Drawing.Point(380, 108)
        Me.chkGesperrt.Name = "chkGesperrt"
        Me.chkGesperrt.Size = New System.Drawing.Size(62, 17)
        Me.chkGesperrt.TabIndex = 100
        Me.chkGesperrt.Text = "Sperre"
        Me.chkGesperrt.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(308, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(50, 13)
        Me.Label13.TabIndex = 102
        Me.Label13.Text = "Version"
        '
        'txtVersion
        '
        Me.txtVersion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.Location = New System.Drawing.Point(364, 59)
        Me.txtVersion.MaxLength = 3
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(30, 21)
        Me.txtVersion.TabIndex = 101
        '
        'chkWartungsvertrag
        '
        Me.chkWartungsvertrag.AutoSize = True
        Me.chkWartungsvertrag.BackColor = System.Drawing.Color.Transparent
        Me.chkWartungsvertrag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWartungsvertrag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkWartungsvertrag.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWartungsvertrag.ForeColor = System.Drawing.Color.Black
        Me.chkWartungsvertrag.Location = New System.Drawing.Point(306, 108)
        Me.chkWartungsvertrag.Name = "chkWartungsvertrag"
        Me.chkWartungsvertrag.Size = New System.Drawing.Size(71, 17)
        Me.chkWartungsvertrag.TabIndex = 103
        Me.chkWartungsvertrag.Text = "Wartung"
        Me.chkWartungsvertrag.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(395, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 13)
        Me.Label14.TabIndex = 105
        Me.Label14.Text = "RZ"
        '
        'txtRechenzentrum
        '
        Me.txtRechenzentrum.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRechenzentrum.Location = New System.Drawing.Point(419, 59)
        Me.txtRechenzentrum.MaxLength = 6
        Me.txtRechenzentrum.Name = "txtRechenzentrum"
        Me.txtRechenzentrum.Size = New System.Drawing.Size(30, 21)
        Me.txtRechenzentrum.TabIndex = 104
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(308, 86)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 13)
        Me.Label15.TabIndex = 107
        Me.Label15.Text = "Modell"
        '
        'txtPreismodell
        '
        Me.txtPreismodell.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreismodell.Location = New System.Drawing.Point(364, 83)
        Me.txtPreismodell.MaxLength = 1
        Me.txtPreismodell.Name = "txtPreismodell"
        Me.txtPreismodell.Size = New System.Drawing.Size(19, 21)
        Me.txtPreismodell.TabIndex = 106
        '
        'chkNewsletter
        '
        Me.chkNewsletter.AutoSize = True
        Me.chkNewsletter.BackColor = System.Drawing.Color.Transparent
        Me.chkNewsletter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNewsletter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkNewsletter.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewsletter.ForeColor = System.Drawing.Color.Black
        Me.chkNewsletter.Location = New System.Drawing.Point(306, 131)
        Me.chkNewsletter.Name = "chkNewsletter"
        Me.chkNewsletter.Size = New System.Drawing.Size(72, 17)
        Me.chkNewsletter.TabIndex = 108
        Me.chkNewsletter.Text = "Verteiler"
        Me.chkNewsletter.UseVisualStyleBackColor = False
        '
        'picGeaendertBis
        '
        Me.picGeaendertBis.BackColor = System.Drawing.Color.Transparent
        Me.picGeaendertBis.Location = New System.Drawing.Point(475, 180)
        Me.picGeaendertBis.Name = "picGeaendertBis"
        Me.picGeaendertBis.Size = New System.Drawing.Size(22, 19)
        Me.picGeaendertBis.TabIndex = 110
        Me.picGeaendertBis.TabStop = False
        '
        'picAngelegtBis
        '
        Me.picAngelegtBis.BackColor = System.Drawing.Color.Transparent
        Me.picAngelegtBis.Location = New System.Drawing.Point(475, 156)
        Me.picAngelegtBis.Name = "picAngelegtBis"
        Me.picAngelegtBis.Size = New System.Drawing.Size(22, 19)
        Me.picAngelegtBis.TabIndex = 109
        Me.picAngelegtBis.TabStop = False
        '
        'dgvUser
        '
        Me.dgvUser.BackgroundColor = System.Drawing.SystemColors.ControlLight
        Me.dgvUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvUser.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvUser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUser.Location = New System.Drawing.Point(17, 211)
        Me.dgvUser.Name = "dgvUser"
        Me.dgvUser.Size = New System.Drawing.Size(670, 130)
        Me.dgvUser.TabIndex = 111
        '
        'chkSuchmodus
        '
        Me.chkSuchmodus.AutoSize = True
        Me.chkSuchmodus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuchmodus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSuchmodus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuchmodus.ForeColor = System.Drawing.Color.Black
        Me.chkSuchmodus.Location = New System.Drawing.Point(444, 108)
        Me.chkSuchmodus.Name = "chkSuchmodus"
        Me.chkSuchmodus.Size = New System.Drawing.Size(58, 17)
        Me.chkSuchmodus.TabIndex = 112
        Me.chkSuchmodus.Text = "Suche"
        Me.chkSuchmodus.UseVisualStyleBackColor = True
        '
        'lblNaechsteFirma
        '
        Me.lblNaechsteFirma.AutoSize = True
        Me.lblNaechsteFirma.BackColor = System.Drawing.Color.Transparent
        Me.lblNaechsteFirma.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNaechsteFirma.ForeColor = System.Drawing.Color.Red
        Me.lblNaechsteFirma.Location = New System.Drawing.Point(259, 38)
        Me.lblNaechsteFirma.Name = "lblNaechsteFirma"
        Me.lblNaechsteFirma.Size = New System.Drawing.Size(18, 13)
        Me.lblNaechsteFirma.TabIndex = 113
        Me.lblNaechsteFirma.Text = " 0"
        '
        'txtFirmenNummer
        '
        Me.txtFirmenNummer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirmenNummer.Location = New System.Drawing.Point(212, 35)
        Me.txtFirmenNummer.MaxLength = 6
        Me.txtFirmenNummer.Name = "txtFirmenNummer"
        Me.txtFirmenNummer.Size = New System.Drawing.Size(47, 21)
        Me.txtFirmenNummer.TabIndex = 114
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(17, 211)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 130)
        Me.TextBox1.TabIndex = 115
        Me.TextBox1.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(308, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 116
        Me.Label5.Text = "Liz.-Nr."
        '
        'txtLizenzNr
        '
        Me.txtLizenzNr.AcceptsReturn = True
        Me.txtLizenzNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLizenzNr.Location = New System.Drawing.Point(364, 34)
        Me.txtLizenzNr.MaxLength = 10
        Me.txtLizenzNr.Name = "txtLizenzNr"
        Me.txtLizenzNr.Size = New System.Drawing.Size(138, 21)
        Me.txtLizenzNr.TabIndex = 117
        '
        'lblListe
        '
        Me.lblListe.AutoSize = True
        Me.lblListe.BackColor = System.Drawing.Color.Transparent
        Me.lblListe.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListe.ForeColor = System.Drawing.Color.Black
        Me.lblListe.Location = New System.Drawing.Point(14, 344)
        Me.lblListe.Name = "lblListe"
        Me.lblListe.Size = New System.Drawing.Size(33, 13)
        Me.lblListe.TabIndex = 118
        Me.lblListe.Text = "Liste"
        '
        'cmbPreismodelle
        '
        Me.cmbPreismodelle.FormattingEnabled = True
        Me.cmbPreismodelle.Location = New System.Drawing.Point(385, 83)
        Me.cmbPreismodelle.Name = "cmbPreismodelle"
        Me.cmbPreismodelle.Size = New System.Drawing.Size(117, 21)
        Me.cmbPreismodelle.TabIndex = 119
        '
        'txtRabatt
        '
        Me.txtRabatt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRabatt.Location = New System.Drawing.Point(481, 59)
        Me.txtRabatt.MaxLength = 6
        Me.txtRabatt.Name = "txtRabatt"
        Me.txtRabatt.Size = New System.Drawing.Size(21, 21)
        Me.txtRabatt.TabIndex = 120
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(449, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 121
        Me.Label7.Text = "Rab."
        '
        'txtMailSuche
        '
        Me.txtMailSuche.AcceptsReturn = True
        Me.txtMailSuche.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMailSuche.Location = New System.Drawing.Point(658, 34)
        Me.txtMailSuche.MaxLength = 10
        Me.txtMailSuche.Name = "txtMailSuche"
        Me.txtMailSuche.Size = New System.Drawing.Size(215, 21)
        Me.txtMailSuche.TabIndex = 123
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(511, 38)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 13)
        Me.Label9.TabIndex = 122
        Me.Label9.Text = "E-Mail-Adresse suchen"
        '
        'SYRIROKundensuche
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(996, 804)
        Me.Controls.Add(Me.txtMailSuche)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtRabatt)
        Me.Controls.Add(Me.cmbPreismodelle)
        Me.Controls.Add(Me.lblListe)
        Me.Controls.Add(Me.txtLizenzNr)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtFirmenNummer)
        Me.Controls.Add(Me.lblNaechsteFirma)
        Me.Controls.Add(Me.chkSuchmodus)
        Me.Controls.Add(Me.dgvUser)
        Me.Controls.Add(Me.picGeaendertBis)
        Me.Controls.Add(Me.picAngelegtBis)
        Me.Controls.Add(Me.chkNewsletter)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtPreismodell)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtRechenzentrum)
        Me.Controls.Add(Me.chkWartungsvertrag)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.chkGesperrt)
        Me.Controls.Add(Me.chkInaktiv)
        Me.Controls.Add(Me.dgvPersonen)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtOrt)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPLZ)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtStrasse)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtZusatz)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtKundennummer)
        Me.Controls.Add(Me.txtFirma)
        Me.Controls.Add(Me.lblDokumentname)
        Me.Controls.Add(Me.lblZeitVonGeaendert)
        Me.Controls.Add(Me.txtUserGeaendert)
        Me.Controls.Add(Me.lblBisGeaendert)
        Me.Controls.Add(Me.txtGeaendertBis)
        Me.Controls.Add(Me.picGeaendertVon)
        Me.Controls.Add(Me.txtGeaendertVon)
        Me.Controls.Add(Me.lblZeitVonAngelegt)
        Me.Controls.Add(Me.txtUserAngelegt)
        Me.Controls.Add(Me.lblGeandertVon)
        Me.Controls.Add(Me.lblBisAngelegt)
        Me.Controls.Add(Me.lblAngelegtVon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvFirmen)
        Me.Controls.Add(Me.txtAngelegtBis)
        Me.Controls.Add(Me.picAngelegtVon)
        Me.Controls.Add(Me.txtAngelegtVon)
        Me.Controls.Add(Me.picFormular)
        Me.Controls.Add(Me.txtPartner)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SYRIROKundensuche"
        Me.TabText = "SYRIROKundensuche"
        Me.Tag = "SYRIROKundensuche"
        Me.Text = "SYRIROKundensuche"
        CType(Me.dgvFirmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGeaendertVon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAngelegtVon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFormular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPersonen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGeaendertBis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAngelegtBis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
