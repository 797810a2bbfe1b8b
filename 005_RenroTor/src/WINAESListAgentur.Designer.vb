<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WINAESListAgentur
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
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageAnmeldungen = New System.Windows.Forms.TabPage()
        Me.cmbAESListTyp = New System.Windows.Forms.ComboBox()
        Me.dgvAESList1 = New System.Windows.Forms.DataGridView()
        Me.TabPageErrmeld = New System.Windows.Forms.TabPage()
        Me.dgvAESList2 = New System.Windows.Forms.DataGridView()
        Me.TabPageAnmelder = New System.Windows.Forms.TabPage()
        Me.dgvAnmelder = New System.Windows.Forms.DataGridView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtVorgang = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPageAnmeldungen.SuspendLayout()
        CType(Me.dgvAESList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageErrmeld.SuspendLayout()
        CType(Me.dgvAESList2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAnmelder.SuspendLayout()
        CType(Me.dgvAnmelder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageAnmeldungen)
        Me.TabControl1.Controls.Add(Me.TabPageErrmeld)
        Me.TabControl1.Controls.Add(Me.TabPageAnmelder)
        Me.TabControl1.Location = New System.Drawing.Point(1, 52)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1126, 563)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageAnmeldungen
        '
        Me.TabPageAnmeldungen.Controls.Add(Me.cmbAESListTyp)
        Me.TabPageAnmeldungen.Controls.Add(Me.dgvAESList1)
        Me.TabPageAnmeldungen.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAnmeldungen.Name = "TabPageAnmeldungen"
        Me.TabPageAnmeldungen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAnmeldungen.Size = New System.Drawing.Size(1118, 537)
        Me.TabPageAnmeldungen.TabIndex = 0
        Me.TabPageAnmeldungen.Text = "Anmeldungen"
        Me.TabPageAnmeldungen.UseVisualStyleBackColor = True
        '
        'cmbAESListTyp
        '
        Me.cmbAESListTyp.FormattingEnabled = True
        Me.cmbAESListTyp.Location = New System.Drawing.Point(7, 7)
        Me.cmbAESListTyp.Name = "cmbAESListTyp"
        Me.cmbAESListTyp.Size = New System.Drawing.Size(356, 21)
        Me.cmbAESListTyp.TabIndex = 1
        '
        'dgvAESList1
        '
        Me.dgvAESList1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESList1.Location = New System.Drawing.Point(7, 48)
        Me.dgvAESList1.Name = "dgvAESList1"
        Me.dgvAESList1.Size = New System.Drawing.Size(1105, 483)
        Me.dgvAESList1.TabIndex = 0
        '
        'TabPageErrmeld
        '
        Me.TabPageErrmeld.Controls.Add(Me.dgvAESList2)
        Me.TabPageErrmeld.Location = New System.Drawing.Point(4, 22)
        Me.TabPageErrmeld.Name = "TabPageErrmeld"
        Me.TabPageErrmeld.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageErrmeld.Size = New System.Drawing.Size(1118, 537)
        Me.TabPageErrmeld.TabIndex = 1
        Me.TabPageErrmeld.Text = "Fehlermeldungen"
        Me.TabPageErrmeld.UseVisualStyleBackColor = True
        '
        'dgvAESList2
        '
        Me.dgvAESList2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAESList2.Location = New System.Drawing.Point(7, 6)
        Me.dgvAESList2.Name = "dgvAESList2"
        Me.dgvAESList2.Size = New System.Drawing.Size(1105, 525)
        Me.dgvAESList2.TabIndex = 1
        '
        'TabPageAnmelder
        '
        Me.TabPageAnmelder.Controls.Add(Me.dgvAnmelder)
        Me.TabPageAnmelder.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAnmelder.Name = "TabPageAnmelder"
        Me.TabPageAnmelder.Size = New System.Drawing.Size(1118, 537)
        Me.TabPageAnmelder.TabIndex = 2
        Me.TabPageAnmelder.Text = "Anmelder/User"
        Me.TabPageAnmelder.UseVisualStyleBackColor = True
        '
        'dgvAnmelder
        '
        Me.dgvAnmelder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAnmelder.Location = New System.Drawing.Point(7, 6)
        Me.dgvAnmelder.Name = "dgvAnmelder"
        Me.dgvAnmelder.Size = New System.Drawing.Size(1105, 525)
        Me.dgvAnmelder.TabIndex = 2
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'txtVorgang
        '
        Me.txtVorgang.Location = New System.Drawing.Point(5, 26)
        Me.txtVorgang.Name = "txtVorgang"
        Me.txtVorgang.Size = New System.Drawing.Size(100, 21)
        Me.txtVorgang.TabIndex = 1
        Me.txtVorgang.Text = "1360"
        '
        'WINAESListAgentur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1154, 603)
        Me.Controls.Add(Me.txtVorgang)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WINAESListAgentur"
        Me.TabText = "WINAESImportManager"
        Me.Text = "WINAESListAgentur"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageAnmeldungen.ResumeLayout(False)
        CType(Me.dgvAESList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageErrmeld.ResumeLayout(False)
        CType(Me.dgvAESList2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAnmelder.ResumeLayout(False)
        CType(Me.dgvAnmelder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageAnmeldungen As System.Windows.Forms.TabPage
    Friend WithEvents dgvAESList1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageErrmeld As System.Windows.Forms.TabPage
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents dgvAESList2 As System.Windows.Forms.DataGridView
    Friend WithEvents cmbAESListTyp As System.Windows.Forms.ComboBox
    Friend WithEvents txtVorgang As System.Windows.Forms.TextBox
    Friend WithEvents TabPageAnmelder As System.Windows.Forms.TabPage
    Friend WithEvents dgvAnmelder As System.Windows.Forms.DataGridView
End Class
