<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinQuery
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
        Me.dgvQuery = New System.Windows.Forms.DataGridView
        Me.dgvBedingung = New System.Windows.Forms.DataGridView
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        CType(Me.dgvQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBedingung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvQuery
        '
        Me.dgvQuery.AllowUserToAddRows = False
        Me.dgvQuery.AllowUserToDeleteRows = False
        Me.dgvQuery.AllowUserToOrderColumns = True
        Me.dgvQuery.BackgroundColor = System.Drawing.Color.White
        Me.dgvQuery.Location = New System.Drawing.Point(5, 174)
        Me.dgvQuery.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvQuery.Name = "dgvQuery"
        Me.dgvQuery.ReadOnly = True
        Me.dgvQuery.RowTemplate.Height = 24
        Me.dgvQuery.Size = New System.Drawing.Size(542, 179)
        Me.dgvQuery.TabIndex = 3
        Me.dgvQuery.Text = "DataGridView2"
        '
        'dgvBedingung
        '
        Me.dgvBedingung.BackgroundColor = System.Drawing.Color.White
        Me.dgvBedingung.Location = New System.Drawing.Point(5, 50)
        Me.dgvBedingung.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvBedingung.Name = "dgvBedingung"
        Me.dgvBedingung.RowTemplate.Height = 24
        Me.dgvBedingung.Size = New System.Drawing.Size(542, 119)
        Me.dgvBedingung.TabIndex = 4
        Me.dgvBedingung.Text = "DataGridView1"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(5, 25)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(391, 21)
        Me.ComboBox1.Sorted = True
        Me.ComboBox1.TabIndex = 5
        Me.ComboBox1.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(429, 27)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(105, 69)
        Me.ListBox1.TabIndex = 6
        Me.ListBox1.Visible = False
        '
        'WinQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 358)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.dgvBedingung)
        Me.Controls.Add(Me.dgvQuery)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "WinQuery"
        Me.TabText = "Abfrage-Generator"
        Me.Text = "Abfrage-Generator"
        CType(Me.dgvQuery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBedingung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvQuery As System.Windows.Forms.DataGridView
    Friend WithEvents dgvBedingung As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
