<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROWinInfo
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYRIROWinInfo))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.dgvLizenzen = New System.Windows.Forms.DataGridView()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.cmbDay = New System.Windows.Forms.ComboBox()
        Me.cmbJahr = New System.Windows.Forms.ComboBox()
        Me.cmbMonat = New System.Windows.Forms.ComboBox()
        Me.cmbTyp = New System.Windows.Forms.ComboBox()
        Me.dgvSendungsprotokoll = New System.Windows.Forms.DataGridView()
        Me.lblAnzAnmeldungen = New System.Windows.Forms.Label()
        Me.dgvAESMeldungen = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDatenbank = New System.Windows.Forms.ComboBox()
        Me.dgvAESAnmeldungen = New System.Windows.Forms.DataGridView()
        Me.TabPageRechnungen = New System.Windows.Forms.TabPage()
        Me.dgvRechnungenPos = New System.Windows.Forms.DataGridView()
        Me.dgvRechnungen = New System.Windows.Forms.DataGridView()
        Me.TabPageMailEingang = New System.Windows.Forms.TabPage()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.cmbMarkierung = New System.Windows.Forms.ComboBox()
        Me.cmbArt = New System.Windows.Forms.ComboBox()
        Me.lblAnzMails = New System.Windows.Forms.Label()
        Me.txtBody = New System.Windows.Forms.TextBox()
        Me.dgvMailEingang = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPageMailVerteiler = New System.Windows.Forms.TabPage()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.lblPartner = New System.Windows.Forms.Label()
        Me.txtPartner = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFilterEMail = New System.Windows.Forms.TextBox()
        Me.txtFilterName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilterFirma = New System.Windows.Forms.TextBox()
        Me.CheckBoxNichtAnschreiben = New System.Windows.Forms.CheckBox()
        Me.CheckBoxKeinInteresseAES = New System.Windows.Forms.CheckBox()
        Me.CheckBoxKeinInteresse = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUserAES = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUser6_0 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNormal = New System.Windows.Forms.CheckBox()
        Me.dgvMailVerteiler = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.dgvImportConfig = New System.Windows.Forms.DataGridView()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvLizenzen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.dgvSendungsprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAESMeldungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAESAnmeldungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageRechnungen.SuspendLayout()
        CType(Me.dgvRechnungenPos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRechnungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageMailEingang.SuspendLayout()
        CType(Me.dgvMailEingang, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageMailVerteiler.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        CType(Me.dgvMailVerteiler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.dgvImportConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPageRechnungen)
        Me.TabControl1.Controls.Add(Me.TabPageMailEingang)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPageMailVerteiler)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 15)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1468, 478)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dgvLizenzen)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1460, 448)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Lizenzen"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'dgvLizenzen
        '
        Me.dgvLizenzen.AllowUserToAddRows = False
        Me.dgvLizenzen.AllowUserToDeleteRows = False
        Me.dgvLizenzen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvLizenzen.BackgroundColor = System.Drawing.SystemColors.ActiveBorder
        Me.dgvLizenzen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLizenzen.Location = New System.Drawing.Point(8, 7)
        Me.dgvLizenzen.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvLizenzen.Name = "dgvLizenzen"
        Me.dgvLizenzen.RowTemplate.Height = 24
        Me.dgvLizenzen.Size = New System.Drawing.Size(1391, 250)
        Me.dgvLizenzen.TabIndex = 1
        '
        'TabPage8
        '
        Me.TabPage8.BackgroundImage = CType(resources.GetObject("TabPage8.BackgroundImage"), System.Drawing.Image)
        Me.TabPage8.Controls.Add(Me.cmbDay)
        Me.TabPage8.Controls.Add(Me.cmbJahr)
        Me.TabPage8.Controls.Add(Me.cmbMonat)
        Me.TabPage8.Controls.Add(Me.cmbTyp)
        Me.TabPage8.Controls.Add(Me.dgvSendungsprotokoll)
        Me.TabPage8.Controls.Add(Me.lblAnzAnmeldungen)
        Me.TabPage8.Controls.Add(Me.dgvAESMeldungen)
        Me.TabPage8.Controls.Add(Me.Label2)
        Me.TabPage8.Controls.Add(Me.cmbDatenbank)
        Me.TabPage8.Controls.Add(Me.dgvAESAnmeldungen)
        Me.TabPage8.Location = New System.Drawing.Point(4, 26)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(1460, 448)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "ATLAS Anmeldungen"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'cmbDay
        '
        Me.cmbDay.FormattingEnabled = True
        Me.cmbDay.Location = New System.Drawing.Point(632, 20)
        Me.cmbDay.Name = "cmbDay"
        Me.cmbDay.Size = New System.Drawing.Size(59, 25)
        Me.cmbDay.TabIndex = 9
        '
        'cmbJahr
        '
        Me.cmbJahr.FormattingEnabled = True
        Me.cmbJahr.Location = New System.Drawing.Point(760, 20)
        Me.cmbJahr.Name = "cmbJahr"
        Me.cmbJahr.Size = New System.Drawing.Size(68, 25)
        Me.cmbJahr.TabIndex = 8
        '
        'cmbMonat
        '
        Me.cmbMonat.FormattingEnabled = True
        Me.cmbMonat.Location = New System.Drawing.Point(697, 20)
        Me.cmbMonat.Name = "cmbMonat"
        Me.cmbMonat.Size = New System.Drawing.Size(59, 25)
        Me.cmbMonat.TabIndex = 7
        '
        'cmbTyp
        '
        Me.cmbTyp.FormattingEnabled = True
        Me.cmbTyp.Location = New System.Drawing.Point(16, 20)
        Me.cmbTyp.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTyp.Name = "cmbTyp"
        Me.cmbTyp.Size = New System.Drawing.Size(204, 25)
        Me.cmbTyp.TabIndex = 6
        '
        'dgvSendungsprotokoll
        '
        Me.dgvSendungsprotokoll.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSendungsprotokoll.Location = New System.Drawing.Point(16, 60)
        Me.dgvSendungsprotokoll.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvSendungsprotokoll.Name = "dgvSendungsprotokoll"
        Me.dgvSendungsprotokoll.RowTemplate.Height = 24
        Me.dgvSendungsprotokoll.Size = New System.Drawing.Size(976, 118)
        Me.dgvSendungsprotokoll.TabIndex = 5
        '
        'lblAnzAnmeldungen
        '
        Me.lblAnzAnmeldungen.AutoSize = True
        Me.lblAnzAnmeldungen.Location = New System.Drawing.Point(835, 23)
        Me.lblAnzAnmeldungen.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzAnmeldungen.Name = "lblAnzAnmeldungen"
        Me.lblAnzAnmeldungen.Size = New System.Drawing.Size(53, 17)
        Me.lblAnzAnmeldungen.TabIndex = 4
        Me.lblAnzAnmeldungen.Text = "Label1"
        '
        'dgvAESMeldungen
        '
        Me.dgvAESMeldungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESMeldungen.Location = New System.Drawing.Point(344, 186)
        Me.dgvAESMeldungen.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvAESMeldungen.Name = "dgvAESMeldungen"
        Me.dgvAESMeldungen.RowTemplate.Height = 24
        Me.dgvAESMeldungen.Size = New System.Drawing.Size(648, 185)
        Me.dgvAESMeldungen.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(233, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Datenbank"
        '
        'cmbDatenbank
        '
        Me.cmbDatenbank.FormattingEnabled = True
        Me.cmbDatenbank.Location = New System.Drawing.Point(333, 20)
        Me.cmbDatenbank.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDatenbank.Name = "cmbDatenbank"
        Me.cmbDatenbank.Size = New System.Drawing.Size(292, 25)
        Me.cmbDatenbank.TabIndex = 1
        '
        'dgvAESAnmeldungen
        '
        Me.dgvAESAnmeldungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESAnmeldungen.Location = New System.Drawing.Point(16, 186)
        Me.dgvAESAnmeldungen.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvAESAnmeldungen.Name = "dgvAESAnmeldungen"
        Me.dgvAESAnmeldungen.RowTemplate.Height = 24
        Me.dgvAESAnmeldungen.Size = New System.Drawing.Size(320, 185)
        Me.dgvAESAnmeldungen.TabIndex = 0
        '
        'TabPageRechnungen
        '
        Me.TabPageRechnungen.Controls.Add(Me.dgvRechnungenPos)
        Me.TabPageRechnungen.Controls.Add(Me.dgvRechnungen)
        Me.TabPageRechnungen.Location = New System.Drawing.Point(4, 26)
        Me.TabPageRechnungen.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPageRechnungen.Name = "TabPageRechnungen"
        Me.TabPageRechnungen.Size = New System.Drawing.Size(1460, 448)
        Me.TabPageRechnungen.TabIndex = 2
        Me.TabPageRechnungen.Text = "Rechnungen"
        Me.TabPageRechnungen.UseVisualStyleBackColor = True
        '
        'dgvRechnungenPos
        '
        Me.dgvRechnungenPos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRechnungenPos.Location = New System.Drawing.Point(1000, 42)
        Me.dgvRechnungenPos.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvRechnungenPos.Name = "dgvRechnungenPos"
        Me.dgvRechnungenPos.RowTemplate.Height = 24
        Me.dgvRechnungenPos.Size = New System.Drawing.Size(453, 252)
        Me.dgvRechnungenPos.TabIndex = 1
        '
        'dgvRechnungen
        '
        Me.dgvRechnungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRechnungen.Location = New System.Drawing.Point(8, 42)
        Me.dgvRechnungen.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvRechnungen.Name = "dgvRechnungen"
        Me.dgvRechnungen.RowTemplate.Height = 24
        Me.dgvRechnungen.Size = New System.Drawing.Size(984, 252)
        Me.dgvRechnungen.TabIndex = 0
        '
        'TabPageMailEingang
        '
        Me.TabPageMailEingang.Controls.Add(Me.cmbStatus)
        Me.TabPageMailEingang.Controls.Add(Me.cmbMarkierung)
        Me.TabPageMailEingang.Controls.Add(Me.cmbArt)
        Me.TabPageMailEingang.Controls.Add(Me.lblAnzMails)
        Me.TabPageMailEingang.Controls.Add(Me.txtBody)
        Me.TabPageMailEingang.Controls.Add(Me.dgvMailEingang)
        Me.TabPageMailEingang.Location = New System.Drawing.Point(4, 26)
        Me.TabPageMailEingang.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPageMailEingang.Name = "TabPageMailEingang"
        Me.TabPageMailEingang.Size = New System.Drawing.Size(1460, 448)
        Me.TabPageMailEingang.TabIndex = 8
        Me.TabPageMailEingang.Text = "Maileingang"
        Me.TabPageMailEingang.UseVisualStyleBackColor = True
        '
        'cmbStatus
        '
        Me.cmbStatus.AutoCompleteCustomSource.AddRange(New String() {"Ungelesen", "Gelesen", "Erledigt"})
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Items.AddRange(New Object() {"Ungelegen", "Gelesen", "Erledigt"})
        Me.cmbStatus.Location = New System.Drawing.Point(1096, 110)
        Me.cmbStatus.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(320, 25)
        Me.cmbStatus.TabIndex = 5
        '
        'cmbMarkierung
        '
        Me.cmbMarkierung.FormattingEnabled = True
        Me.cmbMarkierung.Items.AddRange(New Object() {"Keine Markierung", "ATLAS-Verteiler", "ATLAS-Kunde"})
        Me.cmbMarkierung.Location = New System.Drawing.Point(1096, 75)
        Me.cmbMarkierung.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbMarkierung.Name = "cmbMarkierung"
        Me.cmbMarkierung.Size = New System.Drawing.Size(320, 25)
        Me.cmbMarkierung.TabIndex = 4
        '
        'cmbArt
        '
        Me.cmbArt.FormattingEnabled = True
        Me.cmbArt.Items.AddRange(New Object() {"Allg. Anfrage", "Bestellung", "Angebotsanfrage", "Schlüsselanforderung"})
        Me.cmbArt.Location = New System.Drawing.Point(1096, 41)
        Me.cmbArt.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbArt.Name = "cmbArt"
        Me.cmbArt.Size = New System.Drawing.Size(320, 25)
        Me.cmbArt.TabIndex = 3
        '
        'lblAnzMails
        '
        Me.lblAnzMails.AutoSize = True
        Me.lblAnzMails.Location = New System.Drawing.Point(5, 187)
        Me.lblAnzMails.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzMails.Name = "lblAnzMails"
        Me.lblAnzMails.Size = New System.Drawing.Size(0, 17)
        Me.lblAnzMails.TabIndex = 2
        '
        'txtBody
        '
        Me.txtBody.Location = New System.Drawing.Point(4, 41)
        Me.txtBody.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBody.Multiline = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.Size = New System.Drawing.Size(1035, 127)
        Me.txtBody.TabIndex = 1
        '
        'dgvMailEingang
        '
        Me.dgvMailEingang.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMailEingang.Location = New System.Drawing.Point(4, 210)
        Me.dgvMailEingang.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvMailEingang.Name = "dgvMailEingang"
        Me.dgvMailEingang.RowTemplate.Height = 24
        Me.dgvMailEingang.Size = New System.Drawing.Size(1036, 185)
        Me.dgvMailEingang.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 26)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1460, 448)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Mailausgang"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPageMailVerteiler
        '
        Me.TabPageMailVerteiler.Controls.Add(Me.grpFilter)
        Me.TabPageMailVerteiler.Controls.Add(Me.dgvMailVerteiler)
        Me.TabPageMailVerteiler.Location = New System.Drawing.Point(4, 26)
        Me.TabPageMailVerteiler.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPageMailVerteiler.Name = "TabPageMailVerteiler"
        Me.TabPageMailVerteiler.Size = New System.Drawing.Size(1460, 448)
        Me.TabPageMailVerteiler.TabIndex = 9
        Me.TabPageMailVerteiler.Text = "Mailverteiler"
        Me.TabPageMailVerteiler.UseVisualStyleBackColor = True
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.lblPartner)
        Me.grpFilter.Controls.Add(Me.txtPartner)
        Me.grpFilter.Controls.Add(Me.Label4)
        Me.grpFilter.Controls.Add(Me.Label3)
        Me.grpFilter.Controls.Add(Me.txtFilterEMail)
        Me.grpFilter.Controls.Add(Me.txtFilterName)
        Me.grpFilter.Controls.Add(Me.Label1)
        Me.grpFilter.Controls.Add(Me.txtFilterFirma)
        Me.grpFilter.Controls.Add(Me.CheckBoxNichtAnschreiben)
        Me.grpFilter.Controls.Add(Me.CheckBoxKeinInteresseAES)
        Me.grpFilter.Controls.Add(Me.CheckBoxKeinInteresse)
        Me.grpFilter.Controls.Add(Me.CheckBoxUserAES)
        Me.grpFilter.Controls.Add(Me.CheckBoxUser6_0)
        Me.grpFilter.Controls.Add(Me.CheckBoxNormal)
        Me.grpFilter.Location = New System.Drawing.Point(12, 37)
        Me.grpFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Padding = New System.Windows.Forms.Padding(4)
        Me.grpFilter.Size = New System.Drawing.Size(267, 374)
        Me.grpFilter.TabIndex = 28
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        '
        'lblPartner
        '
        Me.lblPartner.AutoSize = True
        Me.lblPartner.Location = New System.Drawing.Point(13, 236)
        Me.lblPartner.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPartner.Name = "lblPartner"
        Me.lblPartner.Size = New System.Drawing.Size(59, 17)
        Me.lblPartner.TabIndex = 41
        Me.lblPartner.Text = "Partner"
        '
        'txtPartner
        '
        Me.txtPartner.Location = New System.Drawing.Point(87, 233)
        Me.txtPartner.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPartner.Name = "txtPartner"
        Me.txtPartner.Size = New System.Drawing.Size(48, 24)
        Me.txtPartner.TabIndex = 40
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 337)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 17)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "E-Mail"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 304)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 17)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Name"
        '
        'txtFilterEMail
        '
        Me.txtFilterEMail.Location = New System.Drawing.Point(87, 334)
        Me.txtFilterEMail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFilterEMail.Name = "txtFilterEMail"
        Me.txtFilterEMail.Size = New System.Drawing.Size(159, 24)
        Me.txtFilterEMail.TabIndex = 37
        '
        'txtFilterName
        '
        Me.txtFilterName.Location = New System.Drawing.Point(87, 300)
        Me.txtFilterName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFilterName.Name = "txtFilterName"
        Me.txtFilterName.Size = New System.Drawing.Size(159, 24)
        Me.txtFilterName.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 270)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 17)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Firma"
        '
        'txtFilterFirma
        '
        Me.txtFilterFirma.Location = New System.Drawing.Point(87, 266)
        Me.txtFilterFirma.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFilterFirma.Name = "txtFilterFirma"
        Me.txtFilterFirma.Size = New System.Drawing.Size(159, 24)
        Me.txtFilterFirma.TabIndex = 34
        '
        'CheckBoxNichtAnschreiben
        '
        Me.CheckBoxNichtAnschreiben.AutoSize = True
        Me.CheckBoxNichtAnschreiben.Location = New System.Drawing.Point(25, 182)
        Me.CheckBoxNichtAnschreiben.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxNichtAnschreiben.Name = "CheckBoxNichtAnschreiben"
        Me.CheckBoxNichtAnschreiben.Size = New System.Drawing.Size(163, 21)
        Me.CheckBoxNichtAnschreiben.TabIndex = 33
        Me.CheckBoxNichtAnschreiben.Text = "NICHT anschreiben"
        Me.CheckBoxNichtAnschreiben.UseVisualStyleBackColor = True
        '
        'CheckBoxKeinInteresseAES
        '
        Me.CheckBoxKeinInteresseAES.AutoSize = True
        Me.CheckBoxKeinInteresseAES.Location = New System.Drawing.Point(25, 154)
        Me.CheckBoxKeinInteresseAES.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxKeinInteresseAES.Name = "CheckBoxKeinInteresseAES"
        Me.CheckBoxKeinInteresseAES.Size = New System.Drawing.Size(187, 21)
        Me.CheckBoxKeinInteresseAES.TabIndex = 32
        Me.CheckBoxKeinInteresseAES.Text = "Kein Interesse an AES"
        Me.CheckBoxKeinInteresseAES.UseVisualStyleBackColor = True
        '
        'CheckBoxKeinInteresse
        '
        Me.CheckBoxKeinInteresse.AutoSize = True
        Me.CheckBoxKeinInteresse.Location = New System.Drawing.Point(25, 126)
        Me.CheckBoxKeinInteresse.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxKeinInteresse.Name = "CheckBoxKeinInteresse"
        Me.CheckBoxKeinInteresse.Size = New System.Drawing.Size(172, 21)
        Me.CheckBoxKeinInteresse.TabIndex = 31
        Me.CheckBoxKeinInteresse.Text = "Kein Interesse mehr"
        Me.CheckBoxKeinInteresse.UseVisualStyleBackColor = True
        '
        'CheckBoxUserAES
        '
        Me.CheckBoxUserAES.AutoSize = True
        Me.CheckBoxUserAES.Location = New System.Drawing.Point(25, 97)
        Me.CheckBoxUserAES.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxUserAES.Name = "CheckBoxUserAES"
        Me.CheckBoxUserAES.Size = New System.Drawing.Size(148, 21)
        Me.CheckBoxUserAES.TabIndex = 30
        Me.CheckBoxUserAES.Text = "6.0 - User (AES)"
        Me.CheckBoxUserAES.UseVisualStyleBackColor = True
        '
        'CheckBoxUser6_0
        '
        Me.CheckBoxUser6_0.AutoSize = True
        Me.CheckBoxUser6_0.Location = New System.Drawing.Point(25, 69)
        Me.CheckBoxUser6_0.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxUser6_0.Name = "CheckBoxUser6_0"
        Me.CheckBoxUser6_0.Size = New System.Drawing.Size(102, 21)
        Me.CheckBoxUser6_0.TabIndex = 29
        Me.CheckBoxUser6_0.Text = "6.0 - User"
        Me.CheckBoxUser6_0.UseVisualStyleBackColor = True
        '
        'CheckBoxNormal
        '
        Me.CheckBoxNormal.AutoSize = True
        Me.CheckBoxNormal.Location = New System.Drawing.Point(25, 41)
        Me.CheckBoxNormal.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxNormal.Name = "CheckBoxNormal"
        Me.CheckBoxNormal.Size = New System.Drawing.Size(128, 21)
        Me.CheckBoxNormal.TabIndex = 28
        Me.CheckBoxNormal.Text = "Interessenten"
        Me.CheckBoxNormal.UseVisualStyleBackColor = True
        '
        'dgvMailVerteiler
        '
        Me.dgvMailVerteiler.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMailVerteiler.Location = New System.Drawing.Point(287, 37)
        Me.dgvMailVerteiler.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvMailVerteiler.Name = "dgvMailVerteiler"
        Me.dgvMailVerteiler.RowTemplate.Height = 24
        Me.dgvMailVerteiler.Size = New System.Drawing.Size(559, 374)
        Me.dgvMailVerteiler.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 26)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1460, 448)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Nachrichten"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 26)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1460, 448)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Telefonkontakte"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.dgvImportConfig)
        Me.TabPage7.Location = New System.Drawing.Point(4, 26)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(1460, 448)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Konfiguration"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'BackgroundWorker1
        '
        '
        'dgvImportConfig
        '
        Me.dgvImportConfig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportConfig.Location = New System.Drawing.Point(3, 58)
        Me.dgvImportConfig.Name = "dgvImportConfig"
        Me.dgvImportConfig.RowTemplate.Height = 24
        Me.dgvImportConfig.Size = New System.Drawing.Size(779, 314)
        Me.dgvImportConfig.TabIndex = 0
        '
        'SYRIROWinInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 507)
        Me.Controls.Add(Me.TabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "SYRIROWinInfo"
        Me.TabText = "Kunden-Info"
        Me.Text = "SYRIROWinInfo"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dgvLizenzen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        CType(Me.dgvSendungsprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAESMeldungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAESAnmeldungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageRechnungen.ResumeLayout(False)
        CType(Me.dgvRechnungenPos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRechnungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageMailEingang.ResumeLayout(False)
        Me.TabPageMailEingang.PerformLayout()
        CType(Me.dgvMailEingang, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageMailVerteiler.ResumeLayout(False)
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        CType(Me.dgvMailVerteiler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.dgvImportConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents dgvLizenzen As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageRechnungen As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents dgvAESAnmeldungen As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDatenbank As System.Windows.Forms.ComboBox
    Friend WithEvents dgvAESMeldungen As System.Windows.Forms.DataGridView
    Friend WithEvents lblAnzAnmeldungen As System.Windows.Forms.Label
    Friend WithEvents dgvSendungsprotokoll As System.Windows.Forms.DataGridView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmbTyp As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageMailEingang As System.Windows.Forms.TabPage
    Friend WithEvents dgvMailEingang As System.Windows.Forms.DataGridView
    Friend WithEvents txtBody As System.Windows.Forms.TextBox
    Friend WithEvents lblAnzMails As System.Windows.Forms.Label
    Friend WithEvents cmbArt As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMarkierung As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageMailVerteiler As System.Windows.Forms.TabPage
    Friend WithEvents dgvMailVerteiler As System.Windows.Forms.DataGridView
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents lblPartner As System.Windows.Forms.Label
    Friend WithEvents txtPartner As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFilterEMail As System.Windows.Forms.TextBox
    Friend WithEvents txtFilterName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFilterFirma As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxNichtAnschreiben As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxKeinInteresseAES As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxKeinInteresse As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUserAES As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUser6_0 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxNormal As System.Windows.Forms.CheckBox
    Friend WithEvents dgvRechnungen As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRechnungenPos As System.Windows.Forms.DataGridView
    Friend WithEvents cmbJahr As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonat As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDay As System.Windows.Forms.ComboBox
    Friend WithEvents dgvImportConfig As System.Windows.Forms.DataGridView
End Class
