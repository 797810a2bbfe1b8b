Imports GarlaVex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROPartnerTool
    Inherits WeifenLuo.WinFormsUI.DockContent
#Region "Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.dgvLizenzen = New System.Windows.Forms.DataGridView
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Button1 = New System.Windows.Forms.Button
        Me.dgvUser = New System.Windows.Forms.DataGridView
        Me.Username = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Passwort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.User = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvLizenz = New System.Windows.Forms.DataGridView
        Me.Lizenznummer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvModule = New System.Windows.Forms.DataGridView
        Me.Modulname = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.dgvUserList = New System.Windows.Forms.DataGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.dgvAnmeldungen = New System.Windows.Forms.DataGridView
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.dgvKundenliste = New System.Windows.Forms.DataGridView
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.dgvDemoListe = New System.Windows.Forms.DataGridView
        Me.TabPageToDo = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbWichtigkeit = New System.Windows.Forms.ComboBox
        Me.cmbArtAufgabe = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtpErledigenBis = New System.Windows.Forms.DateTimePicker
        Me.cmbErledigenDurch = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKommentar = New System.Windows.Forms.TextBox
        Me.txtToDo = New System.Windows.Forms.TextBox
        Me.dgvToDo = New System.Windows.Forms.DataGridView
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbFVN = New System.Windows.Forms.CheckBox
        Me.cbCHD = New System.Windows.Forms.CheckBox
        Me.cbSYRIRO = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbDays = New System.Windows.Forms.ComboBox
        Me.lblAnz = New System.Windows.Forms.Label
        Me.rbAtlas = New System.Windows.Forms.RadioButton
        Me.rb60 = New System.Windows.Forms.RadioButton
        Me.rbAll = New System.Windows.Forms.RadioButton
        Me.cmbKunden = New System.Windows.Forms.ComboBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvLizenzen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.dgvUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLizenz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvModule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvAnmeldungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvKundenliste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.dgvDemoListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageToDo.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvToDo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPageToDo)
        Me.TabControl1.Location = New System.Drawing.Point(8, 130)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(966, 388)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dgvLizenzen)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(958, 362)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Lizenzen (6.0)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'dgvLizenzen
        '
        Me.dgvLizenzen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLizenzen.Location = New System.Drawing.Point(3, 3)
        Me.dgvLizenzen.Name = "dgvLizenzen"
        Me.dgvLizenzen.Size = New System.Drawing.Size(619, 113)
        Me.dgvLizenzen.TabIndex = 4
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Button1)
        Me.TabPage6.Controls.Add(Me.dgvUser)
        Me.TabPage6.Controls.Add(Me.dgvLizenz)
        Me.TabPage6.Controls.Add(Me.dgvModule)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(958, 362)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Lizenzdatei generieren"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(5, 200)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(166, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Schlüssel importieren"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dgvUser
        '
        Me.dgvUser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUser.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Username, Me.Passwort, Me.User})
        Me.dgvUser.Location = New System.Drawing.Point(388, 28)
        Me.dgvUser.Name = "dgvUser"
        Me.dgvUser.Size = New System.Drawing.Size(363, 150)
        Me.dgvUser.TabIndex = 2
        '
        'Username
        '
        Me.Username.HeaderText = "Username"
        Me.Username.Name = "Username"
        '
        'Passwort
        '
        Me.Passwort.HeaderText = "Passwort"
        Me.Passwort.Name = "Passwort"
        '
        'User
        '
        Me.User.HeaderText = "User"
        Me.User.Name = "User"
        '
        'dgvLizenz
        '
        Me.dgvLizenz.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLizenz.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Lizenznummer})
        Me.dgvLizenz.Location = New System.Drawing.Point(187, 28)
        Me.dgvLizenz.Name = "dgvLizenz"
        Me.dgvLizenz.Size = New System.Drawing.Size(157, 150)
        Me.dgvLizenz.TabIndex = 1
        '
        'Lizenznummer
        '
        Me.Lizenznummer.HeaderText = "Lizenznummer"
        Me.Lizenznummer.Name = "Lizenznummer"
        '
        'dgvModule
        '
        Me.dgvModule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvModule.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Modulname})
        Me.dgvModule.Location = New System.Drawing.Point(5, 28)
        Me.dgvModule.Name = "dgvModule"
        Me.dgvModule.Size = New System.Drawing.Size(166, 150)
        Me.dgvModule.TabIndex = 0
        '
        'Modulname
        '
        Me.Modulname.HeaderText = "Modulname"
        Me.Modulname.Name = "Modulname"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dgvUserList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(958, 362)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "User"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'dgvUserList
        '
        Me.dgvUserList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserList.Location = New System.Drawing.Point(3, 3)
        Me.dgvUserList.Name = "dgvUserList"
        Me.dgvUserList.Size = New System.Drawing.Size(619, 113)
        Me.dgvUserList.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgvAnmeldungen)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(958, 362)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Atlas-Anmeldungen"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgvAnmeldungen
        '
        Me.dgvAnmeldungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAnmeldungen.Location = New System.Drawing.Point(3, 3)
        Me.dgvAnmeldungen.Name = "dgvAnmeldungen"
        Me.dgvAnmeldungen.Size = New System.Drawing.Size(240, 112)
        Me.dgvAnmeldungen.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.dgvKundenliste)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(958, 362)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Kundenliste"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'dgvKundenliste
        '
        Me.dgvKundenliste.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvKundenliste.Location = New System.Drawing.Point(3, 3)
        Me.dgvKundenliste.Name = "dgvKundenliste"
        Me.dgvKundenliste.Size = New System.Drawing.Size(240, 112)
        Me.dgvKundenliste.TabIndex = 1
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.dgvDemoListe)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(958, 362)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Demo-Liste"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'dgvDemoListe
        '
        Me.dgvDemoListe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDemoListe.Location = New System.Drawing.Point(3, 3)
        Me.dgvDemoListe.Name = "dgvDemoListe"
        Me.dgvDemoListe.Size = New System.Drawing.Size(619, 113)
        Me.dgvDemoListe.TabIndex = 5
        '
        'TabPageToDo
        '
        Me.TabPageToDo.Controls.Add(Me.GroupBox3)
        Me.TabPageToDo.Controls.Add(Me.GroupBox2)
        Me.TabPageToDo.Controls.Add(Me.dgvToDo)
        Me.TabPageToDo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageToDo.Name = "TabPageToDo"
        Me.TabPageToDo.Size = New System.Drawing.Size(958, 362)
        Me.TabPageToDo.TabIndex = 6
        Me.TabPageToDo.Text = "To Do"
        Me.TabPageToDo.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Location = New System.Drawing.Point(757, 34)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(184, 100)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filter"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmbWichtigkeit)
        Me.GroupBox2.Controls.Add(Me.cmbArtAufgabe)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.dtpErledigenBis)
        Me.GroupBox2.Controls.Add(Me.cmbErledigenDurch)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtKommentar)
        Me.GroupBox2.Controls.Add(Me.txtToDo)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 34)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(750, 148)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Zu erledigen"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(587, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Priorität"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(386, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Aufgabe"
        '
        'cmbWichtigkeit
        '
        Me.cmbWichtigkeit.FormattingEnabled = True
        Me.cmbWichtigkeit.Location = New System.Drawing.Point(645, 25)
        Me.cmbWichtigkeit.Name = "cmbWichtigkeit"
        Me.cmbWichtigkeit.Size = New System.Drawing.Size(95, 21)
        Me.cmbWichtigkeit.TabIndex = 26
        '
        'cmbArtAufgabe
        '
        Me.cmbArtAufgabe.FormattingEnabled = True
        Me.cmbArtAufgabe.Location = New System.Drawing.Point(446, 25)
        Me.cmbArtAufgabe.Name = "cmbArtAufgabe"
        Me.cmbArtAufgabe.Size = New System.Drawing.Size(135, 21)
        Me.cmbArtAufgabe.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(193, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "bis zum"
        '
        'dtpErledigenBis
        '
        Me.dtpErledigenBis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpErledigenBis.Location = New System.Drawing.Point(250, 26)
        Me.dtpErledigenBis.Name = "dtpErledigenBis"
        Me.dtpErledigenBis.Size = New System.Drawing.Size(127, 21)
        Me.dtpErledigenBis.TabIndex = 23
        '
        'cmbErledigenDurch
        '
        Me.cmbErledigenDurch.FormattingEnabled = True
        Me.cmbErledigenDurch.Location = New System.Drawing.Point(61, 26)
        Me.cmbErledigenDurch.Name = "cmbErledigenDurch"
        Me.cmbErledigenDurch.Size = New System.Drawing.Size(126, 21)
        Me.cmbErledigenDurch.Sorted = True
        Me.cmbErledigenDurch.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Kommentar"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "durch"
        '
        'txtKommentar
        '
        Me.txtKommentar.Location = New System.Drawing.Point(6, 118)
        Me.txtKommentar.Name = "txtKommentar"
        Me.txtKommentar.Size = New System.Drawing.Size(734, 21)
        Me.txtKommentar.TabIndex = 19
        '
        'txtToDo
        '
        Me.txtToDo.Location = New System.Drawing.Point(6, 52)
        Me.txtToDo.Multiline = True
        Me.txtToDo.Name = "txtToDo"
        Me.txtToDo.Size = New System.Drawing.Size(734, 46)
        Me.txtToDo.TabIndex = 18
        '
        'dgvToDo
        '
        Me.dgvToDo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvToDo.Location = New System.Drawing.Point(5, 188)
        Me.dgvToDo.Name = "dgvToDo"
        Me.dgvToDo.Size = New System.Drawing.Size(946, 171)
        Me.dgvToDo.TabIndex = 5
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbFVN)
        Me.GroupBox1.Controls.Add(Me.cbCHD)
        Me.GroupBox1.Controls.Add(Me.cbSYRIRO)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbDays)
        Me.GroupBox1.Controls.Add(Me.lblAnz)
        Me.GroupBox1.Controls.Add(Me.rbAtlas)
        Me.GroupBox1.Controls.Add(Me.rb60)
        Me.GroupBox1.Controls.Add(Me.rbAll)
        Me.GroupBox1.Controls.Add(Me.cmbKunden)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 31)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(759, 93)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auswahl des Kunden"
        '
        'cbFVN
        '
        Me.cbFVN.AutoSize = True
        Me.cbFVN.Location = New System.Drawing.Point(9, 47)
        Me.cbFVN.Name = "cbFVN"
        Me.cbFVN.Size = New System.Drawing.Size(48, 17)
        Me.cbFVN.TabIndex = 13
        Me.cbFVN.Text = "FVN"
        Me.cbFVN.UseVisualStyleBackColor = True
        '
        'cbCHD
        '
        Me.cbCHD.AutoSize = True
        Me.cbCHD.Location = New System.Drawing.Point(9, 28)
        Me.cbCHD.Name = "cbCHD"
        Me.cbCHD.Size = New System.Drawing.Size(52, 17)
        Me.cbCHD.TabIndex = 12
        Me.cbCHD.Text = "CHD"
        Me.cbCHD.UseVisualStyleBackColor = True
        '
        'cbSYRIRO
        '
        Me.cbSYRIRO.AutoSize = True
        Me.cbSYRIRO.Location = New System.Drawing.Point(9, 66)
        Me.cbSYRIRO.Name = "cbSYRIRO"
        Me.cbSYRIRO.Size = New System.Drawing.Size(51, 17)
        Me.cbSYRIRO.TabIndex = 11
        Me.cbSYRIRO.Text = "SYRIRO"
        Me.cbSYRIRO.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(488, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Tage"
        '
        'cmbDays
        '
        Me.cmbDays.FormattingEnabled = True
        Me.cmbDays.Location = New System.Drawing.Point(439, 27)
        Me.cmbDays.Name = "cmbDays"
        Me.cmbDays.Size = New System.Drawing.Size(43, 21)
        Me.cmbDays.TabIndex = 9
        '
        'lblAnz
        '
        Me.lblAnz.AutoSize = True
        Me.lblAnz.ForeColor = System.Drawing.Color.Blue
        Me.lblAnz.Location = New System.Drawing.Point(535, 29)
        Me.lblAnz.Name = "lblAnz"
        Me.lblAnz.Size = New System.Drawing.Size(0, 13)
        Me.lblAnz.TabIndex = 8
        '
        'rbAtlas
        '
        Me.rbAtlas.AutoSize = True
        Me.rbAtlas.Location = New System.Drawing.Point(326, 27)
        Me.rbAtlas.Name = "rbAtlas"
        Me.rbAtlas.Size = New System.Drawing.Size(101, 17)
        Me.rbAtlas.TabIndex = 7
        Me.rbAtlas.TabStop = True
        Me.rbAtlas.Text = "Atlas-Kunden"
        Me.rbAtlas.UseVisualStyleBackColor = True
        '
        'rb60
        '
        Me.rb60.AutoSize = True
        Me.rb60.Location = New System.Drawing.Point(170, 27)
        Me.rb60.Name = "rb60"
        Me.rb60.Size = New System.Drawing.Size(146, 17)
        Me.rb60.TabIndex = 6
        Me.rb60.TabStop = True
        Me.rb60.Text = "Kunden mit Vers. 6.0"
        Me.rb60.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Location = New System.Drawing.Point(73, 27)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(93, 17)
        Me.rbAll.TabIndex = 5
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "Alle Kunden"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'cmbKunden
        '
        Me.cmbKunden.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbKunden.FormattingEnabled = True
        Me.cmbKunden.Location = New System.Drawing.Point(73, 62)
        Me.cmbKunden.Name = "cmbKunden"
        Me.cmbKunden.Size = New System.Drawing.Size(676, 21)
        Me.cmbKunden.Sorted = True
        Me.cmbKunden.TabIndex = 4
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(769, 26)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(450, 109)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'SYRIROPartnerTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 530)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SYRIROPartnerTool"
        Me.TabText = "SYRIROPat"
        Me.Text = "SYRIROPat"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dgvLizenzen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.dgvUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLizenz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvModule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvUserList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgvAnmeldungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.dgvKundenliste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.dgvDemoListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageToDo.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgvToDo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents dgvLizenzen As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvUserList As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents cmbKunden As System.Windows.Forms.ComboBox
    Friend WithEvents rbAtlas As System.Windows.Forms.RadioButton
    Friend WithEvents rb60 As System.Windows.Forms.RadioButton
    Friend WithEvents dgvAnmeldungen As System.Windows.Forms.DataGridView
    Friend WithEvents lblAnz As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDays As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents dgvKundenliste As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents dgvDemoListe As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cbFVN As System.Windows.Forms.CheckBox
    Friend WithEvents cbCHD As System.Windows.Forms.CheckBox
    Friend WithEvents cbSYRIRO As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents dgvModule As System.Windows.Forms.DataGridView
    Friend WithEvents dgvUser As System.Windows.Forms.DataGridView
    Friend WithEvents dgvLizenz As System.Windows.Forms.DataGridView
    Friend WithEvents Modulname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lizenznummer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPageToDo As System.Windows.Forms.TabPage
    Friend WithEvents dgvToDo As System.Windows.Forms.DataGridView
    Friend WithEvents Username As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Passwort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents User As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbWichtigkeit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbArtAufgabe As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpErledigenBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbErledigenDurch As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKommentar As System.Windows.Forms.TextBox
    Friend WithEvents txtToDo As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox

#End Region
End Class
