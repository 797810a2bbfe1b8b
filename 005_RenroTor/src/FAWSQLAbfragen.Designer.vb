<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAWSQLAbfragen
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvAbfrage = New System.Windows.Forms.DataGridView()
        Me.cmbAbfrage = New System.Windows.Forms.ComboBox()
        CType(Me.dgvAbfrage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAbfrage
        '
        Me.dgvAbfrage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAbfrage.Location = New System.Drawing.Point(13, 61)
        Me.dgvAbfrage.Name = "dgvAbfrage"
        Me.dgvAbfrage.Size = New System.Drawing.Size(1083, 549)
        Me.dgvAbfrage.TabIndex = 0
        '
        'cmbAbfrage
        '
        Me.cmbAbfrage.FormattingEnabled = True
        Me.cmbAbfrage.Location = New System.Drawing.Point(13, 29)
        Me.cmbAbfrage.Name = "cmbAbfrage"
        Me.cmbAbfrage.Size = New System.Drawing.Size(540, 21)
        Me.cmbAbfrage.TabIndex = 1
        '
        'FAWSQLAbfragen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1108, 622)
        Me.Controls.Add(Me.cmbAbfrage)
        Me.Controls.Add(Me.dgvAbfrage)
        Me.Name = "FAWSQLAbfragen"
        Me.TabText = "FAWSQLAbfragen"
        Me.Text = "FAWSQLAbfragen"
        CType(Me.dgvAbfrage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvAbfrage As System.Windows.Forms.DataGridView
    Friend WithEvents cmbAbfrage As System.Windows.Forms.ComboBox
End Class
