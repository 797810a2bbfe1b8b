<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROExternerVorgang
    Inherits System.Windows.Forms.Form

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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtMRN = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbKunden = New System.Windows.Forms.ComboBox
        Me.dgvKunden = New System.Windows.Forms.DataGridView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmbAnzTage = New System.Windows.Forms.ComboBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.dgvVorgaenge = New System.Windows.Forms.DataGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.dgvDateien = New System.Windows.Forms.DataGridView
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvKunden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvVorgaenge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvDateien, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(14, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1045, 334)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtMRN)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cmbKunden)
        Me.TabPage1.Controls.Add(Me.dgvKunden)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1037, 308)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Firmenauswahl"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtMRN
        '
        Me.txtMRN.Location = New System.Drawing.Point(145, 272)
        Me.txtMRN.Name = "txtMRN"
        Me.txtMRN.Size = New System.Drawing.Size(198, 21)
        Me.txtMRN.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 272)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Suche über MRN"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 239)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Name der Firma:"
        '
        'cmbKunden
        '
        Me.cmbKunden.FormattingEnabled = True
        Me.cmbKunden.Location = New System.Drawing.Point(145, 236)
        Me.cmbKunden.Name = "cmbKunden"
        Me.cmbKunden.Size = New System.Drawing.Size(884, 21)
        Me.cmbKunden.TabIndex = 1
        '
        'dgvKunden
        '
        Me.dgvKunden.AllowUserToAddRows = False
        Me.dgvKunden.AllowUserToDeleteRows = False
        Me.dgvKunden.AllowUserToResizeColumns = False
        Me.dgvKunden.AllowUserToResizeRows = False
        Me.dgvKunden.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvKunden.Location = New System.Drawing.Point(6, 6)
        Me.dgvKunden.Name = "dgvKunden"
        Me.dgvKunden.Size = New System.Drawing.Size(1023, 224)
        Me.dgvKunden.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmbAnzTage)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.dgvVorgaenge)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1037, 308)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Atlas-Vorgänge"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmbAnzTage
        '
        Me.cmbAnzTage.FormattingEnabled = True
        Me.cmbAnzTage.Location = New System.Drawing.Point(55, 4)
        Me.cmbAnzTage.Name = "cmbAnzTage"
        Me.cmbAnzTage.Size = New System.Drawing.Size(121, 21)
        Me.cmbAnzTage.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(198, 282)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 279)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(156, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Vorgang öffnen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dgvVorgaenge
        '
        Me.dgvVorgaenge.AllowUserToAddRows = False
        Me.dgvVorgaenge.AllowUserToDeleteRows = False
        Me.dgvVorgaenge.AllowUserToResizeColumns = False
        Me.dgvVorgaenge.AllowUserToResizeRows = False
        Me.dgvVorgaenge.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVorgaenge.Location = New System.Drawing.Point(6, 31)
        Me.dgvVorgaenge.MultiSelect = False
        Me.dgvVorgaenge.Name = "dgvVorgaenge"
        Me.dgvVorgaenge.ReadOnly = True
        Me.dgvVorgaenge.Size = New System.Drawing.Size(1025, 243)
        Me.dgvVorgaenge.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgvDateien)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1037, 308)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Historie"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgvDateien
        '
        Me.dgvDateien.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDateien.Location = New System.Drawing.Point(6, 3)
        Me.dgvDateien.Name = "dgvDateien"
        Me.dgvDateien.Size = New System.Drawing.Size(1028, 302)
        Me.dgvDateien.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(24, 348)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Beenden"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(162, 348)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'SYRIROExternerVorgang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1067, 378)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SYRIROExternerVorgang"
        Me.Text = "SYRIROExternerVorgang"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgvKunden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvVorgaenge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgvDateien, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvKunden As System.Windows.Forms.DataGridView
    Friend WithEvents cmbKunden As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvVorgaenge As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents dgvDateien As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMRN As System.Windows.Forms.TextBox
    Friend WithEvents cmbAnzTage As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
