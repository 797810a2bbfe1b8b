<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinDocumentSearch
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.grpAngelegt = New System.Windows.Forms.GroupBox()
        Me.lblBisAngelegt = New System.Windows.Forms.Label()
        Me.lblZeitVonAngelegt = New System.Windows.Forms.Label()
        Me.lblAngelegtVon = New System.Windows.Forms.Label()
        Me.dtpAngelegtBis = New System.Windows.Forms.DateTimePicker()
        Me.dtpAngelegtVon = New System.Windows.Forms.DateTimePicker()
        Me.txtUserAngelegt = New System.Windows.Forms.TextBox()
        Me.grpGeaendert = New System.Windows.Forms.GroupBox()
        Me.dtpGeaendertBis = New System.Windows.Forms.DateTimePicker()
        Me.lblBisGeaendert = New System.Windows.Forms.Label()
        Me.dtpGeaendertVon = New System.Windows.Forms.DateTimePicker()
        Me.lblZeitVonGeaendert = New System.Windows.Forms.Label()
        Me.txtUserGeaendert = New System.Windows.Forms.TextBox()
        Me.lblGeandertVon = New System.Windows.Forms.Label()
        Me.grpSuche = New System.Windows.Forms.GroupBox()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.chkOpt = New System.Windows.Forms.CheckBox()
        Me.txtSuchwort3 = New System.Windows.Forms.TextBox()
        Me.txtSuchwort2 = New System.Windows.Forms.TextBox()
        Me.txtSuchwort1 = New System.Windows.Forms.TextBox()
        Me.lblBezug2 = New System.Windows.Forms.Label()
        Me.lblBezug1 = New System.Windows.Forms.Label()
        Me.txtBezugsnummer2 = New System.Windows.Forms.TextBox()
        Me.txtBezugsnummer1 = New System.Windows.Forms.TextBox()
        Me.grpDokument = New System.Windows.Forms.GroupBox()
        Me.cmbFormular = New System.Windows.Forms.ComboBox()
        Me.cmbDokTyp = New System.Windows.Forms.ComboBox()
        Me.lblDokTyp = New System.Windows.Forms.Label()
        Me.lblDokumentname = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDokumentName = New System.Windows.Forms.TextBox()
        Me.lblMandant = New System.Windows.Forms.Label()
        Me.txtMandant = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAngelegt.SuspendLayout()
        Me.grpGeaendert.SuspendLayout()
        Me.grpSuche.SuspendLayout()
        Me.grpDokument.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(6, 127)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGridView1.RowHeadersWidth = 20
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(604, 138)
        Me.DataGridView1.TabIndex = 10
        '
        'grpAngelegt
        '
        Me.grpAngelegt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpAngelegt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpAngelegt.Controls.Add(Me.lblBisAngelegt)
        Me.grpAngelegt.Controls.Add(Me.lblZeitVonAngelegt)
        Me.grpAngelegt.Controls.Add(Me.lblAngelegtVon)
        Me.grpAngelegt.Controls.Add(Me.dtpAngelegtBis)
        Me.grpAngelegt.Controls.Add(Me.dtpAngelegtVon)
        Me.grpAngelegt.Controls.Add(Me.txtUserAngelegt)
        Me.grpAngelegt.Location = New System.Drawing.Point(378, 29)
        Me.grpAngelegt.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpAngelegt.Name = "grpAngelegt"
        Me.grpAngelegt.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpAngelegt.Size = New System.Drawing.Size(174, 94)
        Me.grpAngelegt.TabIndex = 50
        Me.grpAngelegt.TabStop = False
        Me.grpAngelegt.Text = "Angelegt"
        '
        'lblBisAngelegt
        '
        Me.lblBisAngelegt.AutoSize = True
        Me.lblBisAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblBisAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBisAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblBisAngelegt.Location = New System.Drawing.Point(6, 49)
        Me.lblBisAngelegt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBisAngelegt.Name = "lblBisAngelegt"
        Me.lblBisAngelegt.Size = New System.Drawing.Size(28, 17)
        Me.lblBisAngelegt.TabIndex = 51
        Me.lblBisAngelegt.Text = "bis"
        '
        'lblZeitVonAngelegt
        '
        Me.lblZeitVonAngelegt.AutoSize = True
        Me.lblZeitVonAngelegt.BackColor = System.Drawing.Color.Transparent
        Me.lblZeitVonAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitVonAngelegt.ForeColor = System.Drawing.Color.Black
        Me.lblZeitVonAngelegt.Location = New System.Drawing.Point(6, 26)
        Me.lblZeitVonAngelegt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZeitVonAngelegt.Name = "lblZeitVonAngelegt"
        Me.lblZeitVonAngelegt.Size = New System.Drawing.Size(34, 17)
        Me.lblZeitVonAngelegt.TabIndex = 50
        Me.lblZeitVonAngelegt.Text = "von"
        '
        'lblAngelegtVon
        '
        Me.lblAngelegtVon.AutoSize = True
        Me.lblAngelegtVon.BackColor = System.Drawing.Color.Transparent
        Me.lblAngelegtVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngelegtVon.ForeColor = System.Drawing.Color.Black
        Me.lblAngelegtVon.Location = New System.Drawing.Point(6, 72)
        Me.lblAngelegtVon.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAngelegtVon.Name = "lblAngelegtVon"
        Me.lblAngelegtVon.Size = New System.Drawing.Size(48, 17)
        Me.lblAngelegtVon.TabIndex = 49
        Me.lblAngelegtVon.Text = "durch"
        '
        'dtpAngelegtBis
        '
        Me.dtpAngelegtBis.Location = New System.Drawing.Point(42, 45)
        Me.dtpAngelegtBis.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.dtpAngelegtBis.Name = "dtpAngelegtBis"
        Me.dtpAngelegtBis.Size = New System.Drawing.Size(128, 23)
        Me.dtpAngelegtBis.TabIndex = 48
        '
        'dtpAngelegtVon
        '
        Me.dtpAngelegtVon.Location = New System.Drawing.Point(42, 22)
        Me.dtpAngelegtVon.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.dtpAngelegtVon.Name = "dtpAngelegtVon"
        Me.dtpAngelegtVon.Size = New System.Drawing.Size(128, 23)
        Me.dtpAngelegtVon.TabIndex = 46
        '
        'txtUserAngelegt
        '
        Me.txtUserAngelegt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserAngelegt.Location = New System.Drawing.Point(42, 68)
        Me.txtUserAngelegt.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtUserAngelegt.Name = "txtUserAngelegt"
        Me.txtUserAngelegt.Size = New System.Drawing.Size(128, 24)
        Me.txtUserAngelegt.TabIndex = 7
        '
        'grpGeaendert
        '
        Me.grpGeaendert.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpGeaendert.Controls.Add(Me.dtpGeaendertBis)
        Me.grpGeaendert.Controls.Add(Me.lblBisGeaendert)
        Me.grpGeaendert.Controls.Add(Me.dtpGeaendertVon)
        Me.grpGeaendert.Controls.Add(Me.lblZeitVonGeaendert)
        Me.grpGeaendert.Controls.Add(Me.txtUserGeaendert)
        Me.grpGeaendert.Controls.Add(Me.lblGeandertVon)
        Me.grpGeaendert.Location = New System.Drawing.Point(554, 29)
        Me.grpGeaendert.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpGeaendert.Name = "grpGeaendert"
        Me.grpGeaendert.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpGeaendert.Size = New System.Drawing.Size(174, 94)
        Me.grpGeaendert.TabIndex = 51
        Me.grpGeaendert.TabStop = False
        Me.grpGeaendert.Text = "Geändert"
        '
        'dtpGeaendertBis
        '
        Me.dtpGeaendertBis.Location = New System.Drawing.Point(42, 45)
        Me.dtpGeaendertBis.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.dtpGeaendertBis.Name = "dtpGeaendertBis"
        Me.dtpGeaendertBis.Size = New System.Drawing.Size(128, 23)
        Me.dtpGeaendertBis.TabIndex = 50
        '
        'lblBisGeaendert
        '
        Me.lblBisGeaendert.AutoSize = True
        Me.lblBisGeaendert.BackColor = System.Drawing.Color.Transparent
        Me.lblBisGeaendert.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBisGeaendert.ForeColor = System.Drawing.Color.Black
        Me.lblBisGeaendert.Location = New System.Drawing.Point(6, 49)
        Me.lblBisGeaendert.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBisGeaendert.Name = "lblBisGeaendert"
        Me.lblBisGeaendert.Size = New System.Drawing.Size(28, 17)
        Me.lblBisGeaendert.TabIndex = 49
        Me.lblBisGeaendert.Text = "bis"
        '
        'dtpGeaendertVon
        '
        Me.dtpGeaendertVon.Location = New System.Drawing.Point(42, 22)
        Me.dtpGeaendertVon.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.dtpGeaendertVon.Name = "dtpGeaendertVon"
        Me.dtpGeaendertVon.Size = New System.Drawing.Size(128, 23)
        Me.dtpGeaendertVon.TabIndex = 48
        '
        'lblZeitVonGeaendert
        '
        Me.lblZeitVonGeaendert.AutoSize = True
        Me.lblZeitVonGeaendert.BackColor = System.Drawing.Color.Transparent
        Me.lblZeitVonGeaendert.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeitVonGeaendert.ForeColor = System.Drawing.Color.Black
        Me.lblZeitVonGeaendert.Location = New System.Drawing.Point(6, 26)
        Me.lblZeitVonGeaendert.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZeitVonGeaendert.Name = "lblZeitVonGeaendert"
        Me.lblZeitVonGeaendert.Size = New System.Drawing.Size(34, 17)
        Me.lblZeitVonGeaendert.TabIndex = 47
        Me.lblZeitVonGeaendert.Text = "von"
        '
        'txtUserGeaendert
        '
        Me.txtUserGeaendert.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserGeaendert.Location = New System.Drawing.Point(42, 68)
        Me.txtUserGeaendert.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtUserGeaendert.Name = "txtUserGeaendert"
        Me.txtUserGeaendert.Size = New System.Drawing.Size(128, 24)
        Me.txtUserGeaendert.TabIndex = 15
        '
        'lblGeandertVon
        '
        Me.lblGeandertVon.AutoSize = True
        Me.lblGeandertVon.BackColor = System.Drawing.Color.Transparent
        Me.lblGeandertVon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeandertVon.ForeColor = System.Drawing.Color.Black
        Me.lblGeandertVon.Location = New System.Drawing.Point(6, 72)
        Me.lblGeandertVon.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGeandertVon.Name = "lblGeandertVon"
        Me.lblGeandertVon.Size = New System.Drawing.Size(48, 17)
        Me.lblGeandertVon.TabIndex = 16
        Me.lblGeandertVon.Text = "durch"
        '
        'grpSuche
        '
        Me.grpSuche.BackColor = System.Drawing.Color.WhiteSmoke
        Me.grpSuche.Controls.Add(Me.lbl3)
        Me.grpSuche.Controls.Add(Me.lbl2)
        Me.grpSuche.Controls.Add(Me.lbl1)
        Me.grpSuche.Controls.Add(Me.chkOpt)
        Me.grpSuche.Controls.Add(Me.txtSuchwort3)
        Me.grpSuche.Controls.Add(Me.txtSuchwort2)
        Me.grpSuche.Controls.Add(Me.txtSuchwort1)
        Me.grpSuche.Location = New System.Drawing.Point(730, 29)
        Me.grpSuche.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpSuche.Name = "grpSuche"
        Me.grpSuche.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpSuche.Size = New System.Drawing.Size(148, 94)
        Me.grpSuche.TabIndex = 52
        Me.grpSuche.TabStop = False
        Me.grpSuche.Text = "Suchwörter"
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.BackColor = System.Drawing.Color.Transparent
        Me.lbl3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3.ForeColor = System.Drawing.Color.Black
        Me.lbl3.Location = New System.Drawing.Point(6, 72)
        Me.lbl3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(28, 17)
        Me.lbl3.TabIndex = 39
        Me.lbl3.Text = "#3"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.BackColor = System.Drawing.Color.Transparent
        Me.lbl2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.Color.Black
        Me.lbl2.Location = New System.Drawing.Point(6, 49)
        Me.lbl2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(28, 17)
        Me.lbl2.TabIndex = 37
        Me.lbl2.Text = "#2"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.ForeColor = System.Drawing.Color.Black
        Me.lbl1.Location = New System.Drawing.Point(6, 26)
        Me.lbl1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(28, 17)
        Me.lbl1.TabIndex = 35
        Me.lbl1.Text = "#1"
        '
        'chkOpt
        '
        Me.chkOpt.AutoSize = True
        Me.chkOpt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.chkOpt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkOpt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOpt.ForeColor = System.Drawing.Color.Black
        Me.chkOpt.Location = New System.Drawing.Point(74, -3)
        Me.chkOpt.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkOpt.Name = "chkOpt"
        Me.chkOpt.Size = New System.Drawing.Size(88, 21)
        Me.chkOpt.TabIndex = 34
        Me.chkOpt.Text = "alle enth."
        Me.chkOpt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOpt.UseVisualStyleBackColor = False
        '
        'txtSuchwort3
        '
        Me.txtSuchwort3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuchwort3.Location = New System.Drawing.Point(31, 68)
        Me.txtSuchwort3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtSuchwort3.Name = "txtSuchwort3"
        Me.txtSuchwort3.Size = New System.Drawing.Size(110, 24)
        Me.txtSuchwort3.TabIndex = 6
        '
        'txtSuchwort2
        '
        Me.txtSuchwort2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuchwort2.Location = New System.Drawing.Point(31, 45)
        Me.txtSuchwort2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtSuchwort2.Name = "txtSuchwort2"
        Me.txtSuchwort2.Size = New System.Drawing.Size(110, 23)
        Me.txtSuchwort2.TabIndex = 5
        '
        'txtSuchwort1
        '
        Me.txtSuchwort1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuchwort1.Location = New System.Drawing.Point(31, 22)
        Me.txtSuchwort1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtSuchwort1.Name = "txtSuchwort1"
        Me.txtSuchwort1.Size = New System.Drawing.Size(110, 24)
        Me.txtSuchwort1.TabIndex = 4
        '
        'lblBezug2
        '
        Me.lblBezug2.AutoSize = True
        Me.lblBezug2.BackColor = System.Drawing.Color.Transparent
        Me.lblBezug2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBezug2.ForeColor = System.Drawing.Color.Black
        Me.lblBezug2.Location = New System.Drawing.Point(228, 70)
        Me.lblBezug2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBezug2.Name = "lblBezug2"
        Me.lblBezug2.Size = New System.Drawing.Size(28, 17)
        Me.lblBezug2.TabIndex = 32
        Me.lblBezug2.Text = "#2"
        '
        'lblBezug1
        '
        Me.lblBezug1.AutoSize = True
        Me.lblBezug1.BackColor = System.Drawing.Color.Transparent
        Me.lblBezug1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBezug1.ForeColor = System.Drawing.Color.Black
        Me.lblBezug1.Location = New System.Drawing.Point(6, 70)
        Me.lblBezug1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBezug1.Name = "lblBezug1"
        Me.lblBezug1.Size = New System.Drawing.Size(102, 17)
        Me.lblBezug1.TabIndex = 31
        Me.lblBezug1.Text = "Bezugs-Nr. 1"
        '
        'txtBezugsnummer2
        '
        Me.txtBezugsnummer2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBezugsnummer2.Location = New System.Drawing.Point(254, 68)
        Me.txtBezugsnummer2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtBezugsnummer2.Name = "txtBezugsnummer2"
        Me.txtBezugsnummer2.Size = New System.Drawing.Size(112, 24)
        Me.txtBezugsnummer2.TabIndex = 14
        '
        'txtBezugsnummer1
        '
        Me.txtBezugsnummer1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBezugsnummer1.Location = New System.Drawing.Point(82, 68)
        Me.txtBezugsnummer1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtBezugsnummer1.Name = "txtBezugsnummer1"
        Me.txtBezugsnummer1.Size = New System.Drawing.Size(146, 24)
        Me.txtBezugsnummer1.TabIndex = 13
        '
        'grpDokument
        '
        Me.grpDokument.Controls.Add(Me.lblBezug2)
        Me.grpDokument.Controls.Add(Me.cmbFormular)
        Me.grpDokument.Controls.Add(Me.cmbDokTyp)
        Me.grpDokument.Controls.Add(Me.lblBezug1)
        Me.grpDokument.Controls.Add(Me.lblDokTyp)
        Me.grpDokument.Controls.Add(Me.lblDokumentname)
        Me.grpDokument.Controls.Add(Me.txtBezugsnummer2)
        Me.grpDokument.Controls.Add(Me.Label1)
        Me.grpDokument.Controls.Add(Me.txtBezugsnummer1)
        Me.grpDokument.Controls.Add(Me.txtDokumentName)
        Me.grpDokument.Location = New System.Drawing.Point(6, 29)
        Me.grpDokument.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpDokument.Name = "grpDokument"
        Me.grpDokument.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.grpDokument.Size = New System.Drawing.Size(372, 94)
        Me.grpDokument.TabIndex = 54
        Me.grpDokument.TabStop = False
        Me.grpDokument.Text = "Name"
        '
        'cmbFormular
        '
        Me.cmbFormular.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFormular.FormattingEnabled = True
        Me.cmbFormular.Location = New System.Drawing.Point(82, 22)
        Me.cmbFormular.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmbFormular.Name = "cmbFormular"
        Me.cmbFormular.Size = New System.Drawing.Size(285, 25)
        Me.cmbFormular.TabIndex = 55
        '
        'cmbDokTyp
        '
        Me.cmbDokTyp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDokTyp.FormattingEnabled = True
        Me.cmbDokTyp.Location = New System.Drawing.Point(254, 45)
        Me.cmbDokTyp.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmbDokTyp.Name = "cmbDokTyp"
        Me.cmbDokTyp.Size = New System.Drawing.Size(114, 25)
        Me.cmbDokTyp.TabIndex = 54
        '
        'lblDokTyp
        '
        Me.lblDokTyp.AutoSize = True
        Me.lblDokTyp.BackColor = System.Drawing.Color.Transparent
        Me.lblDokTyp.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDokTyp.ForeColor = System.Drawing.Color.Black
        Me.lblDokTyp.Location = New System.Drawing.Point(228, 48)
        Me.lblDokTyp.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDokTyp.Name = "lblDokTyp"
        Me.lblDokTyp.Size = New System.Drawing.Size(38, 17)
        Me.lblDokTyp.TabIndex = 53
        Me.lblDokTyp.Text = "-typ"
        '
        'lblDokumentname
        '
        Me.lblDokumentname.AutoSize = True
        Me.lblDokumentname.BackColor = System.Drawing.Color.Transparent
        Me.lblDokumentname.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDokumentname.ForeColor = System.Drawing.Color.Black
        Me.lblDokumentname.Location = New System.Drawing.Point(6, 48)
        Me.lblDokumentname.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDokumentname.Name = "lblDokumentname"
        Me.lblDokumentname.Size = New System.Drawing.Size(81, 17)
        Me.lblDokumentname.TabIndex = 52
        Me.lblDokumentname.Text = "Dokument"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 17)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Formular"
        '
        'txtDokumentName
        '
        Me.txtDokumentName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDokumentName.Location = New System.Drawing.Point(82, 45)
        Me.txtDokumentName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtDokumentName.Name = "txtDokumentName"
        Me.txtDokumentName.Size = New System.Drawing.Size(146, 24)
        Me.txtDokumentName.TabIndex = 50
        '
        'lblMandant
        '
        Me.lblMandant.AutoSize = True
        Me.lblMandant.BackColor = System.Drawing.Color.Transparent
        Me.lblMandant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandant.ForeColor = System.Drawing.Color.Black
        Me.lblMandant.Location = New System.Drawing.Point(452, 8)
        Me.lblMandant.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMandant.Name = "lblMandant"
        Me.lblMandant.Size = New System.Drawing.Size(68, 17)
        Me.lblMandant.TabIndex = 57
        Me.lblMandant.Text = "Mandant"
        '
        'txtMandant
        '
        Me.txtMandant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMandant.Location = New System.Drawing.Point(506, 1)
        Me.txtMandant.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtMandant.Name = "txtMandant"
        Me.txtMandant.Size = New System.Drawing.Size(46, 24)
        Me.txtMandant.TabIndex = 56
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'WinDocumentSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(906, 404)
        Me.Controls.Add(Me.lblMandant)
        Me.Controls.Add(Me.grpDokument)
        Me.Controls.Add(Me.txtMandant)
        Me.Controls.Add(Me.grpSuche)
        Me.Controls.Add(Me.grpGeaendert)
        Me.Controls.Add(Me.grpAngelegt)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "WinDocumentSearch"
        Me.TabText = "WinDocumentSearch"
        Me.Text = "WinDocumentSearch"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAngelegt.ResumeLayout(False)
        Me.grpAngelegt.PerformLayout()
        Me.grpGeaendert.ResumeLayout(False)
        Me.grpGeaendert.PerformLayout()
        Me.grpSuche.ResumeLayout(False)
        Me.grpSuche.PerformLayout()
        Me.grpDokument.ResumeLayout(False)
        Me.grpDokument.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents grpAngelegt As System.Windows.Forms.GroupBox
    Friend WithEvents txtUserAngelegt As System.Windows.Forms.TextBox
    Friend WithEvents dtpAngelegtVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpAngelegtBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblBisAngelegt As System.Windows.Forms.Label
    Friend WithEvents lblZeitVonAngelegt As System.Windows.Forms.Label
    Friend WithEvents lblAngelegtVon As System.Windows.Forms.Label
    Friend WithEvents grpGeaendert As System.Windows.Forms.GroupBox
    Friend WithEvents lblBisGeaendert As System.Windows.Forms.Label
    Friend WithEvents dtpGeaendertVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblZeitVonGeaendert As System.Windows.Forms.Label
    Friend WithEvents txtUserGeaendert As System.Windows.Forms.TextBox
    Friend WithEvents lblGeandertVon As System.Windows.Forms.Label
    Friend WithEvents dtpGeaendertBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpSuche As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuchwort1 As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchwort2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSuchwort3 As System.Windows.Forms.TextBox
    Friend WithEvents chkOpt As System.Windows.Forms.CheckBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lblBezug1 As System.Windows.Forms.Label
    Friend WithEvents txtBezugsnummer2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBezugsnummer1 As System.Windows.Forms.TextBox
    Friend WithEvents lblBezug2 As System.Windows.Forms.Label
    Friend WithEvents grpDokument As System.Windows.Forms.GroupBox
    Friend WithEvents lblMandant As System.Windows.Forms.Label
    Friend WithEvents txtMandant As System.Windows.Forms.TextBox
    Friend WithEvents cmbFormular As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDokTyp As System.Windows.Forms.ComboBox
    Friend WithEvents lblDokTyp As System.Windows.Forms.Label
    Friend WithEvents lblDokumentname As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDokumentName As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
