<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WINGetMonths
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cbAlleWaren = New System.Windows.Forms.CheckBox
        Me.cbAlleLaender = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpBis = New System.Windows.Forms.DateTimePicker
        Me.dtpVon = New System.Windows.Forms.DateTimePicker
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.dgvLaender = New System.Windows.Forms.DataGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.dgvWarennummern = New System.Windows.Forms.DataGridView
        Me.cmbAnmelderTIN = New System.Windows.Forms.ComboBox
        Me.lblAnmelder = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvLaender, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvWarennummern, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 329)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(115, 329)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(97, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Abbrechen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(538, 319)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblAnmelder)
        Me.TabPage1.Controls.Add(Me.cmbAnmelderTIN)
        Me.TabPage1.Controls.Add(Me.cbAlleWaren)
        Me.TabPage1.Controls.Add(Me.cbAlleLaender)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.dtpBis)
        Me.TabPage1.Controls.Add(Me.dtpVon)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(530, 293)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Zeitraum"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cbAlleWaren
        '
        Me.cbAlleWaren.AutoSize = True
        Me.cbAlleWaren.Location = New System.Drawing.Point(56, 161)
        Me.cbAlleWaren.Name = "cbAlleWaren"
        Me.cbAlleWaren.Size = New System.Drawing.Size(272, 17)
        Me.cbAlleWaren.TabIndex = 11
        Me.cbAlleWaren.Text = "Statistik für ALLE Warennummern erstellen"
        Me.cbAlleWaren.UseVisualStyleBackColor = True
        '
        'cbAlleLaender
        '
        Me.cbAlleLaender.AutoSize = True
        Me.cbAlleLaender.Location = New System.Drawing.Point(56, 127)
        Me.cbAlleLaender.Name = "cbAlleLaender"
        Me.cbAlleLaender.Size = New System.Drawing.Size(293, 17)
        Me.cbAlleLaender.TabIndex = 10
        Me.cbAlleLaender.Text = "Statistik für ALLE Bestimmungsländer erstellen"
        Me.cbAlleLaender.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(53, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Bis Monat / Jahr"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(53, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Von Monat / Jahr"
        '
        'dtpBis
        '
        Me.dtpBis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpBis.Location = New System.Drawing.Point(183, 67)
        Me.dtpBis.Name = "dtpBis"
        Me.dtpBis.Size = New System.Drawing.Size(153, 21)
        Me.dtpBis.TabIndex = 7
        '
        'dtpVon
        '
        Me.dtpVon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVon.Location = New System.Drawing.Point(183, 34)
        Me.dtpVon.Name = "dtpVon"
        Me.dtpVon.Size = New System.Drawing.Size(153, 21)
        Me.dtpVon.TabIndex = 6
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dgvLaender)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(530, 293)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Bestimmungsländer"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'dgvLaender
        '
        Me.dgvLaender.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLaender.Location = New System.Drawing.Point(3, 3)
        Me.dgvLaender.Name = "dgvLaender"
        Me.dgvLaender.Size = New System.Drawing.Size(524, 287)
        Me.dgvLaender.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgvWarennummern)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(530, 293)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Warennummern"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgvWarennummern
        '
        Me.dgvWarennummern.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWarennummern.Location = New System.Drawing.Point(3, 3)
        Me.dgvWarennummern.Name = "dgvWarennummern"
        Me.dgvWarennummern.Size = New System.Drawing.Size(524, 287)
        Me.dgvWarennummern.TabIndex = 1
        '
        'cmbAnmelderTIN
        '
        Me.cmbAnmelderTIN.FormattingEnabled = True
        Me.cmbAnmelderTIN.Location = New System.Drawing.Point(223, 211)
        Me.cmbAnmelderTIN.Name = "cmbAnmelderTIN"
        Me.cmbAnmelderTIN.Size = New System.Drawing.Size(113, 21)
        Me.cmbAnmelderTIN.TabIndex = 12
        '
        'lblAnmelder
        '
        Me.lblAnmelder.AutoSize = True
        Me.lblAnmelder.Location = New System.Drawing.Point(53, 214)
        Me.lblAnmelder.Name = "lblAnmelder"
        Me.lblAnmelder.Size = New System.Drawing.Size(149, 13)
        Me.lblAnmelder.TabIndex = 13
        Me.lblAnmelder.Text = "Erstellen für Zollnummer"
        '
        'WINGetMonths
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 358)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WINGetMonths"
        Me.Text = "Filterkriterien festlegen"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvLaender, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgvWarennummern, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvLaender As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents dgvWarennummern As System.Windows.Forms.DataGridView
    Friend WithEvents cbAlleWaren As System.Windows.Forms.CheckBox
    Friend WithEvents cbAlleLaender As System.Windows.Forms.CheckBox
    Friend WithEvents lblAnmelder As System.Windows.Forms.Label
    Friend WithEvents cmbAnmelderTIN As System.Windows.Forms.ComboBox
End Class
