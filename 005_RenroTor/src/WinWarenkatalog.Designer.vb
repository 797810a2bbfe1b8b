<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinWarenKatalog
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtWarennummer = New System.Windows.Forms.TextBox()
        Me.cmbMasseinheit = New System.Windows.Forms.ComboBox()
        Me.txtWarenbezeichnung = New System.Windows.Forms.TextBox()
        Me.lblMandant = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSprache = New System.Windows.Forms.ComboBox()
        Me.txtWBez2 = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dgvSOVA = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.dgvWBez = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.dgvAL = New System.Windows.Forms.DataGridView()
        Me.txtWBez3 = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvSOVA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvWBez, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtWarennummer
        '
        Me.txtWarennummer.Enabled = False
        Me.txtWarennummer.Location = New System.Drawing.Point(80, 64)
        Me.txtWarennummer.Name = "txtWarennummer"
        Me.txtWarennummer.Size = New System.Drawing.Size(65, 21)
        Me.txtWarennummer.TabIndex = 2
        '
        'cmbMasseinheit
        '
        Me.cmbMasseinheit.Enabled = False
        Me.cmbMasseinheit.FormattingEnabled = True
        Me.cmbMasseinheit.Location = New System.Drawing.Point(235, 64)
        Me.cmbMasseinheit.Name = "cmbMasseinheit"
        Me.cmbMasseinheit.Size = New System.Drawing.Size(150, 21)
        Me.cmbMasseinheit.TabIndex = 3
        '
        'txtWarenbezeichnung
        '
        Me.txtWarenbezeichnung.Enabled = False
        Me.txtWarenbezeichnung.Location = New System.Drawing.Point(80, 89)
        Me.txtWarenbezeichnung.Multiline = True
        Me.txtWarenbezeichnung.Name = "txtWarenbezeichnung"
        Me.txtWarenbezeichnung.Size = New System.Drawing.Size(305, 109)
        Me.txtWarenbezeichnung.TabIndex = 4
        '
        'lblMandant
        '
        Me.lblMandant.AutoSize = True
        Me.lblMandant.BackColor = System.Drawing.Color.Transparent
        Me.lblMandant.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandant.ForeColor = System.Drawing.Color.DimGray
        Me.lblMandant.Location = New System.Drawing.Point(21, 67)
        Me.lblMandant.Name = "lblMandant"
        Me.lblMandant.Size = New System.Drawing.Size(37, 13)
        Me.lblMandant.TabIndex = 40
        Me.lblMandant.Text = "Code"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(161, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Maßeinheit"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(21, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Ware"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(21, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Sprache"
        '
        'cmbSprache
        '
        Me.cmbSprache.FormattingEnabled = True
        Me.cmbSprache.Location = New System.Drawing.Point(80, 39)
        Me.cmbSprache.Name = "cmbSprache"
        Me.cmbSprache.Size = New System.Drawing.Size(125, 21)
        Me.cmbSprache.TabIndex = 43
        '
        'txtWBez2
        '
        Me.txtWBez2.Location = New System.Drawing.Point(391, 39)
        Me.txtWBez2.Multiline = True
        Me.txtWBez2.Name = "txtWBez2"
        Me.txtWBez2.Size = New System.Drawing.Size(808, 100)
        Me.txtWBez2.TabIndex = 45
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(2, 204)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1197, 372)
        Me.TabControl1.TabIndex = 46
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1189, 346)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Warenkatalog nach Kapiteln (I - XXI)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(1177, 334)
        Me.TreeView1.TabIndex = 48
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dgvSOVA)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1189, 346)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "SOVA-Katalog"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'dgvSOVA
        '
        Me.dgvSOVA.BackgroundColor = System.Drawing.Color.White
        Me.dgvSOVA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSOVA.Location = New System.Drawing.Point(1, 0)
        Me.dgvSOVA.Name = "dgvSOVA"
        Me.dgvSOVA.Size = New System.Drawing.Size(1177, 334)
        Me.dgvSOVA.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgvWBez)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1189, 346)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Eigene Warenbezeichnungen"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgvWBez
        '
        Me.dgvWBez.BackgroundColor = System.Drawing.Color.White
        Me.dgvWBez.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWBez.Location = New System.Drawing.Point(1, 0)
        Me.dgvWBez.Name = "dgvWBez"
        Me.dgvWBez.Size = New System.Drawing.Size(1177, 334)
        Me.dgvWBez.TabIndex = 3
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Controls.Add(Me.dgvAL)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1189, 346)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Ausfuhrliste"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(735, 51)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Suchen nach"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(479, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "und"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(226, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "und"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(513, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(213, 21)
        Me.TextBox3.TabIndex = 2
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(260, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(213, 21)
        Me.TextBox2.TabIndex = 1
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(7, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(213, 21)
        Me.TextBox1.TabIndex = 0
        '
        'dgvAL
        '
        Me.dgvAL.BackgroundColor = System.Drawing.Color.White
        Me.dgvAL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAL.Location = New System.Drawing.Point(0, 60)
        Me.dgvAL.Name = "dgvAL"
        Me.dgvAL.Size = New System.Drawing.Size(1177, 244)
        Me.dgvAL.TabIndex = 3
        '
        'txtWBez3
        '
        Me.txtWBez3.Location = New System.Drawing.Point(391, 145)
        Me.txtWBez3.Multiline = True
        Me.txtWBez3.Name = "txtWBez3"
        Me.txtWBez3.Size = New System.Drawing.Size(808, 53)
        Me.txtWBez3.TabIndex = 47
        '
        'WinWarenKatalog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1437, 704)
        Me.Controls.Add(Me.txtWBez3)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txtWBez2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbSprache)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMandant)
        Me.Controls.Add(Me.txtWarenbezeichnung)
        Me.Controls.Add(Me.cmbMasseinheit)
        Me.Controls.Add(Me.txtWarennummer)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinWarenKatalog"
        Me.TabText = "WinWarenKatalog"
        Me.Text = "WinWarenKatalog"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvSOVA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgvWBez, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtWarennummer As System.Windows.Forms.TextBox
    Friend WithEvents cmbMasseinheit As System.Windows.Forms.ComboBox
    Friend WithEvents txtWarenbezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents lblMandant As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSprache As System.Windows.Forms.ComboBox
    Friend WithEvents txtWBez2 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvSOVA As System.Windows.Forms.DataGridView
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents dgvWBez As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents dgvAL As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtWBez3 As System.Windows.Forms.TextBox
End Class
