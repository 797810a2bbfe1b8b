<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogIn
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogIn))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chkSavePW = New System.Windows.Forms.CheckBox
        Me.lblArbeitsplatz = New System.Windows.Forms.Label
        Me.picKeys = New System.Windows.Forms.PictureBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblName = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblSerienNr = New System.Windows.Forms.Label
        Me.txtSerienNr = New System.Windows.Forms.TextBox
        Me.lblVorname = New System.Windows.Forms.Label
        Me.txtAnrede = New System.Windows.Forms.TextBox
        Me.txtAnsprechpartnerVorname = New System.Windows.Forms.TextBox
        Me.lblAnrede = New System.Windows.Forms.Label
        Me.txtAnsprechpartnerName = New System.Windows.Forms.TextBox
        Me.lblPasswortWdhl = New System.Windows.Forms.Label
        Me.txtPasswortWdhl = New System.Windows.Forms.TextBox
        Me.lblFirmenname = New System.Windows.Forms.Label
        Me.txtFirmenname = New System.Windows.Forms.TextBox
        Me.lblTelefon = New System.Windows.Forms.Label
        Me.txtTelefon = New System.Windows.Forms.TextBox
        Me.lblEMail = New System.Windows.Forms.Label
        Me.txtEMail = New System.Windows.Forms.TextBox
        Me.lblPasswort = New System.Windows.Forms.Label
        Me.lblUserKennung = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtPassWd = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chkProxyStandard = New System.Windows.Forms.CheckBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtProxyPort = New System.Windows.Forms.TextBox
        Me.chkProxy = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtProxyIP = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtProxyUser = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtProxyDomain = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblLizenzErsetzenAnleitung = New System.Windows.Forms.Label
        Me.btnLizenzWechsel = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtFirmenNummerExch = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtLizenzNummerExch = New System.Windows.Forms.TextBox
        Me.lblHelp = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(1, 109)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(415, 244)
        Me.TabControl1.TabIndex = 31
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage1.Controls.Add(Me.chkSavePW)
        Me.TabPage1.Controls.Add(Me.lblArbeitsplatz)
        Me.TabPage1.Controls.Add(Me.picKeys)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.lblName)
        Me.TabPage1.Controls.Add(Me.lblVersion)
        Me.TabPage1.Controls.Add(Me.btnCancel)
        Me.TabPage1.Controls.Add(Me.btnOk)
        Me.TabPage1.Controls.Add(Me.lblSerienNr)
        Me.TabPage1.Controls.Add(Me.txtSerienNr)
        Me.TabPage1.Controls.Add(Me.lblVorname)
        Me.TabPage1.Controls.Add(Me.txtAnrede)
        Me.TabPage1.Controls.Add(Me.txtAnsprechpartnerVorname)
        Me.TabPage1.Controls.Add(Me.lblAnrede)
        Me.TabPage1.Controls.Add(Me.txtAnsprechpartnerName)
        Me.TabPage1.Controls.Add(Me.lblPasswortWdhl)
        Me.TabPage1.Controls.Add(Me.txtPasswortWdhl)
        Me.TabPage1.Controls.Add(Me.lblFirmenname)
        Me.TabPage1.Controls.Add(Me.txtFirmenname)
        Me.TabPage1.Controls.Add(Me.lblTelefon)
        Me.TabPage1.Controls.Add(Me.txtTelefon)
        Me.TabPage1.Controls.Add(Me.lblEMail)
        Me.TabPage1.Controls.Add(Me.txtEMail)
        Me.TabPage1.Controls.Add(Me.lblPasswort)
        Me.TabPage1.Controls.Add(Me.lblUserKennung)
        Me.TabPage1.Controls.Add(Me.txtUserName)
        Me.TabPage1.Controls.Add(Me.txtPassWd)
        Me.TabPage1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(407, 218)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Anmeldung"
        '
        'chkSavePW
        '
        Me.chkSavePW.AutoSize = True
        Me.chkSavePW.Location = New System.Drawing.Point(101, 27)
        Me.chkSavePW.Name = "chkSavePW"
        Me.chkSavePW.Size = New System.Drawing.Size(201, 17)
        Me.chkSavePW.TabIndex = 66
        Me.chkSavePW.Text = "Kennung/Passwort speichern ?"
        Me.chkSavePW.UseVisualStyleBackColor = True
        '
        'lblArbeitsplatz
        '
        Me.lblArbeitsplatz.AutoSize = True
        Me.lblArbeitsplatz.BackColor = System.Drawing.Color.Transparent
        Me.lblArbeitsplatz.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArbeitsplatz.Location = New System.Drawing.Point(3, 85)
        Me.lblArbeitsplatz.Name = "lblArbeitsplatz"
        Me.lblArbeitsplatz.Size = New System.Drawing.Size(42, 13)
        Me.lblArbeitsplatz.TabIndex = 65
        Me.lblArbeitsplatz.Text = "00000"
        Me.lblArbeitsplatz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picKeys
        '
        Me.picKeys.BackgroundImage = CType(resources.GetObject("picKeys.BackgroundImage"), System.Drawing.Image)
        Me.picKeys.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picKeys.Location = New System.Drawing.Point(314, 6)
        Me.picKeys.Name = "picKeys"
        Me.picKeys.Size = New System.Drawing.Size(61, 55)
        Me.picKeys.TabIndex = 64
        Me.picKeys.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label10.Location = New System.Drawing.Point(3, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "PriraLio"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(88, 78)
        Me.PictureBox1.TabIndex = 61
        Me.PictureBox1.TabStop = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(58, 108)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 13)
        Me.lblName.TabIndex = 60
        Me.lblName.Text = "Name"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(144, 194)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(255, 17)
        Me.lblVersion.TabIndex = 58
        Me.lblVersion.Text = "Vers. 6.0 (.NET)/1.0.0.10 (14.05.2008)"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(73, 191)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 22)
        Me.btnCancel.TabIndex = 42
        Me.btnCancel.Text = "&beenden"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(6, 191)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(66, 22)
        Me.btnOk.TabIndex = 41
        Me.btnOk.Text = "&Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblSerienNr
        '
        Me.lblSerienNr.AutoSize = True
        Me.lblSerienNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerienNr.Location = New System.Drawing.Point(171, 11)
        Me.lblSerienNr.Name = "lblSerienNr"
        Me.lblSerienNr.Size = New System.Drawing.Size(92, 13)
        Me.lblSerienNr.TabIndex = 49
        Me.lblSerienNr.Text = "Seriennummer"
        '
        'txtSerienNr
        '
        Me.txtSerienNr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSerienNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerienNr.Location = New System.Drawing.Point(310, 8)
        Me.txtSerienNr.MaxLength = 7
        Me.txtSerienNr.Name = "txtSerienNr"
        Me.txtSerienNr.Size = New System.Drawing.Size(61, 21)
        Me.txtSerienNr.TabIndex = 31
        '
        'lblVorname
        '
        Me.lblVorname.AutoSize = True
        Me.lblVorname.BackColor = System.Drawing.Color.White
        Me.lblVorname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorname.Location = New System.Drawing.Point(262, 108)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.Size = New System.Drawing.Size(59, 13)
        Me.lblVorname.TabIndex = 48
        Me.lblVorname.Text = "Vorname"
        '
        'txtAnrede
        '
        Me.txtAnrede.AcceptsReturn = True
        Me.txtAnrede.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAnrede.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnrede.Location = New System.Drawing.Point(6, 123)
        Me.txtAnrede.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAnrede.MaxLength = 10
        Me.txtAnrede.Name = "txtAnrede"
        Me.txtAnrede.Size = New System.Drawing.Size(51, 21)
        Me.txtAnrede.TabIndex = 35
        '
        'txtAnsprechpartnerVorname
        '
        Me.txtAnsprechpartnerVorname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAnsprechpartnerVorname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnsprechpartnerVorname.Location = New System.Drawing.Point(265, 123)
        Me.txtAnsprechpartnerVorname.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAnsprechpartnerVorname.MaxLength = 50
        Me.txtAnsprechpartnerVorname.Name = "txtAnsprechpartnerVorname"
        Me.txtAnsprechpartnerVorname.Size = New System.Drawing.Size(134, 21)
        Me.txtAnsprechpartnerVorname.TabIndex = 37
        '
        'lblAnrede
        '
        Me.lblAnrede.AutoSize = True
        Me.lblAnrede.BackColor = System.Drawing.Color.Transparent
        Me.lblAnrede.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnrede.Location = New System.Drawing.Point(3, 108)
        Me.lblAnrede.Name = "lblAnrede"
        Me.lblAnrede.Size = New System.Drawing.Size(48, 13)
        Me.lblAnrede.TabIndex = 47
        Me.lblAnrede.Text = "Anrede"
        '
        'txtAnsprechpartnerName
        '
        Me.txtAnsprechpartnerName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAnsprechpartnerName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnsprechpartnerName.Location = New System.Drawing.Point(61, 123)
        Me.txtAnsprechpartnerName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtAnsprechpartnerName.MaxLength = 50
        Me.txtAnsprechpartnerName.Name = "txtAnsprechpartnerName"
        Me.txtAnsprechpartnerName.Size = New System.Drawing.Size(200, 21)
        Me.txtAnsprechpartnerName.TabIndex = 36
        '
        'lblPasswortWdhl
        '
        Me.lblPasswortWdhl.AutoSize = True
        Me.lblPasswortWdhl.BackColor = System.Drawing.Color.Transparent
        Me.lblPasswortWdhl.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswortWdhl.Location = New System.Drawing.Point(171, 80)
        Me.lblPasswortWdhl.Name = "lblPasswortWdhl"
        Me.lblPasswortWdhl.Size = New System.Drawing.Size(131, 13)
        Me.lblPasswortWdhl.TabIndex = 46
        Me.lblPasswortWdhl.Text = "Passwort wiederholen"
        '
        'txtPasswortWdhl
        '
        Me.txtPasswortWdhl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPasswortWdhl.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPasswortWdhl.Location = New System.Drawing.Point(310, 77)
        Me.txtPasswortWdhl.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPasswortWdhl.Name = "txtPasswortWdhl"
        Me.txtPasswortWdhl.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswortWdhl.Size = New System.Drawing.Size(89, 21)
        Me.txtPasswortWdhl.TabIndex = 34
        '
        'lblFirmenname
        '
        Me.lblFirmenname.AutoSize = True
        Me.lblFirmenname.BackColor = System.Drawing.Color.Transparent
        Me.lblFirmenname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmenname.Location = New System.Drawing.Point(3, 146)
        Me.lblFirmenname.Name = "lblFirmenname"
        Me.lblFirmenname.Size = New System.Drawing.Size(78, 13)
        Me.lblFirmenname.TabIndex = 45
        Me.lblFirmenname.Text = "Firmenname"
        '
        'txtFirmenname
        '
        Me.txtFirmenname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFirmenname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirmenname.Location = New System.Drawing.Point(6, 160)
        Me.txtFirmenname.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFirmenname.MaxLength = 50
        Me.txtFirmenname.Name = "txtFirmenname"
        Me.txtFirmenname.Size = New System.Drawing.Size(118, 21)
        Me.txtFirmenname.TabIndex = 38
        '
        'lblTelefon
        '
        Me.lblTelefon.AutoSize = True
        Me.lblTelefon.BackColor = System.Drawing.Color.Transparent
        Me.lblTelefon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefon.Location = New System.Drawing.Point(300, 146)
        Me.lblTelefon.Name = "lblTelefon"
        Me.lblTelefon.Size = New System.Drawing.Size(97, 13)
        Me.lblTelefon.TabIndex = 43
        Me.lblTelefon.Text = "Telefonnummer"
        '
        'txtTelefon
        '
        Me.txtTelefon.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTelefon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefon.Location = New System.Drawing.Point(301, 160)
        Me.txtTelefon.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTelefon.MaxLength = 50
        Me.txtTelefon.Name = "txtTelefon"
        Me.txtTelefon.Size = New System.Drawing.Size(98, 21)
        Me.txtTelefon.TabIndex = 40
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.BackColor = System.Drawing.Color.Transparent
        Me.lblEMail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEMail.Location = New System.Drawing.Point(125, 146)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.Size = New System.Drawing.Size(92, 13)
        Me.lblEMail.TabIndex = 40
        Me.lblEMail.Text = "E-Mail-Adresse"
        '
        'txtEMail
        '
        Me.txtEMail.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtEMail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEMail.Location = New System.Drawing.Point(128, 160)
        Me.txtEMail.Margin = New System.Windows.Forms.Padding(2)
        Me.txtEMail.MaxLength = 128
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(169, 21)
        Me.txtEMail.TabIndex = 39
        '
        'lblPasswort
        '
        Me.lblPasswort.AutoSize = True
        Me.lblPasswort.BackColor = System.Drawing.Color.Transparent
        Me.lblPasswort.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswort.Location = New System.Drawing.Point(171, 57)
        Me.lblPasswort.Name = "lblPasswort"
        Me.lblPasswort.Size = New System.Drawing.Size(137, 13)
        Me.lblPasswort.TabIndex = 37
        Me.lblPasswort.Text = "Gewünschtes Passwort"
        '
        'lblUserKennung
        '
        Me.lblUserKennung.AutoSize = True
        Me.lblUserKennung.BackColor = System.Drawing.Color.Transparent
        Me.lblUserKennung.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserKennung.Location = New System.Drawing.Point(171, 34)
        Me.lblUserKennung.Name = "lblUserKennung"
        Me.lblUserKennung.Size = New System.Drawing.Size(130, 13)
        Me.lblUserKennung.TabIndex = 35
        Me.lblUserKennung.Text = "Gewünschte Kennung"
        '
        'txtUserName
        '
        Me.txtUserName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtUserName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(310, 31)
        Me.txtUserName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUserName.MaxLength = 20
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(89, 21)
        Me.txtUserName.TabIndex = 32
        '
        'txtPassWd
        '
        Me.txtPassWd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPassWd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassWd.Location = New System.Drawing.Point(310, 54)
        Me.txtPassWd.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassWd.Name = "txtPassWd"
        Me.txtPassWd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassWd.Size = New System.Drawing.Size(89, 21)
        Me.txtPassWd.TabIndex = 33
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.chkProxyStandard)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.txtProxyPort)
        Me.TabPage2.Controls.Add(Me.chkProxy)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtProxyPassword)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.txtProxyIP)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtProxyUser)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txtProxyDomain)
        Me.TabPage2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(407, 218)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Verbindung"
        '
        'chkProxyStandard
        '
        Me.chkProxyStandard.AutoSize = True
        Me.chkProxyStandard.Location = New System.Drawing.Point(184, 8)
        Me.chkProxyStandard.Name = "chkProxyStandard"
        Me.chkProxyStandard.Size = New System.Drawing.Size(191, 17)
        Me.chkProxyStandard.TabIndex = 61
        Me.chkProxyStandard.Text = "Proxy-Standardeinstellungen"
        Me.chkProxyStandard.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(33, 132)
        Me.Button3.Margin = New System.Windows.Forms.Padding(2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(329, 22)
        Me.Button3.TabIndex = 60
        Me.Button3.Text = "Zugangsdaten testen und speichern"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(32, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "Port"
        '
        'txtProxyPort
        '
        Me.txtProxyPort.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtProxyPort.Location = New System.Drawing.Point(69, 55)
        Me.txtProxyPort.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProxyPort.MaxLength = 50
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(34, 21)
        Me.txtProxyPort.TabIndex = 58
        '
        'chkProxy
        '
        Me.chkProxy.AutoSize = True
        Me.chkProxy.Location = New System.Drawing.Point(34, 8)
        Me.chkProxy.Name = "chkProxy"
        Me.chkProxy.Size = New System.Drawing.Size(103, 17)
        Me.chkProxy.TabIndex = 57
        Me.chkProxy.Text = "Proxy-Server"
        Me.chkProxy.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(120, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Passwort"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtProxyPassword.Location = New System.Drawing.Point(183, 105)
        Me.txtProxyPassword.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(179, 21)
        Me.txtProxyPassword.TabIndex = 56
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(32, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 13)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Name Proxy-Server (IP)"
        '
        'txtProxyIP
        '
        Me.txtProxyIP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtProxyIP.Location = New System.Drawing.Point(184, 30)
        Me.txtProxyIP.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProxyIP.MaxLength = 50
        Me.txtProxyIP.Name = "txtProxyIP"
        Me.txtProxyIP.Size = New System.Drawing.Size(179, 21)
        Me.txtProxyIP.TabIndex = 50
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(120, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Benutzer"
        '
        'txtProxyUser
        '
        Me.txtProxyUser.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtProxyUser.Location = New System.Drawing.Point(183, 80)
        Me.txtProxyUser.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(179, 21)
        Me.txtProxyUser.TabIndex = 53
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(123, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Domäne"
        '
        'txtProxyDomain
        '
        Me.txtProxyDomain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtProxyDomain.Location = New System.Drawing.Point(183, 55)
        Me.txtProxyDomain.Margin = New System.Windows.Forms.Padding(2)
        Me.txtProxyDomain.Name = "txtProxyDomain"
        Me.txtProxyDomain.Size = New System.Drawing.Size(179, 21)
        Me.txtProxyDomain.TabIndex = 51
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.lblLizenzErsetzenAnleitung)
        Me.TabPage3.Controls.Add(Me.btnLizenzWechsel)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.txtFirmenNummerExch)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.txtLizenzNummerExch)
        Me.TabPage3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(407, 218)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Lizenzwechsel"
        '
        'lblLizenzErsetzenAnleitung
        '
        Me.lblLizenzErsetzenAnleitung.Location = New System.Drawing.Point(17, 11)
        Me.lblLizenzErsetzenAnleitung.Name = "lblLizenzErsetzenAnleitung"
        Me.lblLizenzErsetzenAnleitung.Size = New System.Drawing.Size(368, 91)
        Me.lblLizenzErsetzenAnleitung.TabIndex = 65
        '
        'btnLizenzWechsel
        '
        Me.btnLizenzWechsel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLizenzWechsel.Location = New System.Drawing.Point(20, 145)
        Me.btnLizenzWechsel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLizenzWechsel.Name = "btnLizenzWechsel"
        Me.btnLizenzWechsel.Size = New System.Drawing.Size(353, 22)
        Me.btnLizenzWechsel.TabIndex = 64
        Me.btnLizenzWechsel.Text = "Lizenznummer ersetzen"
        Me.btnLizenzWechsel.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(17, 114)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 13)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "Firmen-Nr."
        '
        'txtFirmenNummerExch
        '
        Me.txtFirmenNummerExch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFirmenNummerExch.Location = New System.Drawing.Point(88, 111)
        Me.txtFirmenNummerExch.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFirmenNummerExch.MaxLength = 50
        Me.txtFirmenNummerExch.Name = "txtFirmenNummerExch"
        Me.txtFirmenNummerExch.Size = New System.Drawing.Size(41, 21)
        Me.txtFirmenNummerExch.TabIndex = 62
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(134, 114)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(147, 13)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Bisherige Lizenznummer"
        '
        'txtLizenzNummerExch
        '
        Me.txtLizenzNummerExch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtLizenzNummerExch.Location = New System.Drawing.Point(295, 111)
        Me.txtLizenzNummerExch.Margin = New System.Windows.Forms.Padding(2)
        Me.txtLizenzNummerExch.Name = "txtLizenzNummerExch"
        Me.txtLizenzNummerExch.Size = New System.Drawing.Size(78, 21)
        Me.txtLizenzNummerExch.TabIndex = 61
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.ForeColor = System.Drawing.Color.Blue
        Me.lblHelp.Location = New System.Drawing.Point(178, 73)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(231, 33)
        Me.lblHelp.TabIndex = 32
        '
        'frmLogIn
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(418, 355)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogIn"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.picKeys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblSerienNr As System.Windows.Forms.Label
    Friend WithEvents txtSerienNr As System.Windows.Forms.TextBox
    Friend WithEvents lblVorname As System.Windows.Forms.Label
    Friend WithEvents txtAnrede As System.Windows.Forms.TextBox
    Friend WithEvents txtAnsprechpartnerVorname As System.Windows.Forms.TextBox
    Friend WithEvents lblAnrede As System.Windows.Forms.Label
    Friend WithEvents txtAnsprechpartnerName As System.Windows.Forms.TextBox
    Friend WithEvents lblPasswortWdhl As System.Windows.Forms.Label
    Friend WithEvents txtPasswortWdhl As System.Windows.Forms.TextBox
    Friend WithEvents lblFirmenname As System.Windows.Forms.Label
    Friend WithEvents txtFirmenname As System.Windows.Forms.TextBox
    Friend WithEvents lblTelefon As System.Windows.Forms.Label
    Friend WithEvents txtTelefon As System.Windows.Forms.TextBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents lblPasswort As System.Windows.Forms.Label
    Friend WithEvents lblUserKennung As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassWd As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProxyIP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtProxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents chkProxyStandard As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFirmenNummerExch As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLizenzNummerExch As System.Windows.Forms.TextBox
    Friend WithEvents btnLizenzWechsel As System.Windows.Forms.Button
    Friend WithEvents lblLizenzErsetzenAnleitung As System.Windows.Forms.Label
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents picKeys As System.Windows.Forms.PictureBox
    Friend WithEvents lblArbeitsplatz As System.Windows.Forms.Label
    Friend WithEvents chkSavePW As System.Windows.Forms.CheckBox

End Class
