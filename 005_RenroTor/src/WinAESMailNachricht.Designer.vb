<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinAESMailNachricht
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
        Me.dgvMailAdd = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.coleMailAdresse = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Button1 = New System.Windows.Forms.Button
        Me.cbAnmelder = New System.Windows.Forms.CheckBox
        Me.cbListe = New System.Windows.Forms.CheckBox
        CType(Me.dgvMailAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvMailAdd
        '
        Me.dgvMailAdd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMailAdd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMailAdd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.coleMailAdresse})
        Me.dgvMailAdd.Location = New System.Drawing.Point(12, 81)
        Me.dgvMailAdd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dgvMailAdd.Name = "dgvMailAdd"
        Me.dgvMailAdd.Size = New System.Drawing.Size(415, 107)
        Me.dgvMailAdd.TabIndex = 0
        '
        'colName
        '
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        '
        'coleMailAdresse
        '
        Me.coleMailAdresse.HeaderText = "E-Mail-Adresse"
        Me.coleMailAdresse.Name = "coleMailAdresse"
        Me.coleMailAdresse.Width = 250
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 193)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(66, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cbAnmelder
        '
        Me.cbAnmelder.AutoSize = True
        Me.cbAnmelder.Location = New System.Drawing.Point(12, 21)
        Me.cbAnmelder.Name = "cbAnmelder"
        Me.cbAnmelder.Size = New System.Drawing.Size(376, 17)
        Me.cbAnmelder.TabIndex = 3
        Me.cbAnmelder.Text = "ABD und Ausfuhrnachweis zusätzlich an Anmelder versenden"
        Me.cbAnmelder.UseVisualStyleBackColor = True
        '
        'cbListe
        '
        Me.cbListe.AutoSize = True
        Me.cbListe.Location = New System.Drawing.Point(12, 44)
        Me.cbListe.Name = "cbListe"
        Me.cbListe.Size = New System.Drawing.Size(337, 17)
        Me.cbListe.TabIndex = 4
        Me.cbListe.Text = "ABD und Ausfuhrnachweis zusätzlich versenden an ...."
        Me.cbListe.UseVisualStyleBackColor = True
        '
        'WinAESMailNachricht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 223)
        Me.Controls.Add(Me.cbListe)
        Me.Controls.Add(Me.cbAnmelder)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dgvMailAdd)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WinAESMailNachricht"
        Me.Text = "Benachrichtigungsliste"
        CType(Me.dgvMailAdd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvMailAdd As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coleMailAdresse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cbAnmelder As System.Windows.Forms.CheckBox
    Friend WithEvents cbListe As System.Windows.Forms.CheckBox
End Class
