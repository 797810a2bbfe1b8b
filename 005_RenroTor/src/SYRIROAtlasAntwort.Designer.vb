<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROAtlasAntwort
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
        Me.dgvAlleAnfragen = New System.Windows.Forms.DataGridView
        Me.txtAnfrage = New System.Windows.Forms.TextBox
        Me.txtAntwort = New System.Windows.Forms.TextBox
        CType(Me.dgvAlleAnfragen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAlleAnfragen
        '
        Me.dgvAlleAnfragen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlleAnfragen.Location = New System.Drawing.Point(6, 30)
        Me.dgvAlleAnfragen.Name = "dgvAlleAnfragen"
        Me.dgvAlleAnfragen.Size = New System.Drawing.Size(520, 106)
        Me.dgvAlleAnfragen.TabIndex = 0
        '
        'txtAnfrage
        '
        Me.txtAnfrage.Location = New System.Drawing.Point(7, 142)
        Me.txtAnfrage.Multiline = True
        Me.txtAnfrage.Name = "txtAnfrage"
        Me.txtAnfrage.ReadOnly = True
        Me.txtAnfrage.Size = New System.Drawing.Size(519, 81)
        Me.txtAnfrage.TabIndex = 1
        '
        'txtAntwort
        '
        Me.txtAntwort.Location = New System.Drawing.Point(7, 229)
        Me.txtAntwort.Multiline = True
        Me.txtAntwort.Name = "txtAntwort"
        Me.txtAntwort.Size = New System.Drawing.Size(519, 91)
        Me.txtAntwort.TabIndex = 2
        '
        'SYRIROAtlasAntwort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 332)
        Me.Controls.Add(Me.txtAntwort)
        Me.Controls.Add(Me.txtAnfrage)
        Me.Controls.Add(Me.dgvAlleAnfragen)
        Me.Name = "SYRIROAtlasAntwort"
        Me.TabText = "SYRIROAtlasAntwort"
        Me.Text = "SYRIROAtlasAntwort"
        CType(Me.dgvAlleAnfragen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#Region " Form Controls "

    Friend WithEvents dgvAlleAnfragen As System.Windows.Forms.DataGridView

    Friend WithEvents txtAnfrage As System.Windows.Forms.TextBox

    Friend WithEvents txtAntwort As System.Windows.Forms.TextBox
#End Region
End Class
