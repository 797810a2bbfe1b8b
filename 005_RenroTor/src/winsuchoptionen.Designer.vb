<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WINSuchOptionen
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkGanzesWort = New System.Windows.Forms.CheckBox
        Me.chkGrossKlein = New System.Windows.Forms.CheckBox
        Me.grpSuchen = New System.Windows.Forms.GroupBox
        Me.cmbSuchenNach = New System.Windows.Forms.ComboBox
        Me.grpErsetzen = New System.Windows.Forms.GroupBox
        Me.cmbErsetzenDurch = New System.Windows.Forms.ComboBox
        Me.grpErsetzenIn = New System.Windows.Forms.GroupBox
        Me.cmbSuchbereich = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.grpSuchen.SuspendLayout()
        Me.grpErsetzen.SuspendLayout()
        Me.grpErsetzenIn.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkGrossKlein)
        Me.GroupBox1.Controls.Add(Me.chkGanzesWort)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 81)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optionen"
        '
        'chkGanzesWort
        '
        Me.chkGanzesWort.AutoSize = True
        Me.chkGanzesWort.Location = New System.Drawing.Point(25, 32)
        Me.chkGanzesWort.Name = "chkGanzesWort"
        Me.chkGanzesWort.Size = New System.Drawing.Size(148, 17)
        Me.chkGanzesWort.TabIndex = 0
        Me.chkGanzesWort.Text = "Nur ganze Wörter suchen"
        Me.chkGanzesWort.UseVisualStyleBackColor = True
        '
        'chkGrossKlein
        '
        Me.chkGrossKlein.AutoSize = True
        Me.chkGrossKlein.Location = New System.Drawing.Point(25, 55)
        Me.chkGrossKlein.Name = "chkGrossKlein"
        Me.chkGrossKlein.Size = New System.Drawing.Size(180, 17)
        Me.chkGrossKlein.TabIndex = 1
        Me.chkGrossKlein.Text = "Groß-/Kleinschreibung beachten"
        Me.chkGrossKlein.UseVisualStyleBackColor = True
        '
        'grpSuchen
        '
        Me.grpSuchen.Controls.Add(Me.cmbSuchenNach)
        Me.grpSuchen.Location = New System.Drawing.Point(10, 38)
        Me.grpSuchen.Name = "grpSuchen"
        Me.grpSuchen.Size = New System.Drawing.Size(259, 50)
        Me.grpSuchen.TabIndex = 1
        Me.grpSuchen.TabStop = False
        Me.grpSuchen.Text = "Suchen nach"
        '
        'cmbSuchenNach
        '
        Me.cmbSuchenNach.FormattingEnabled = True
        Me.cmbSuchenNach.Location = New System.Drawing.Point(6, 19)
        Me.cmbSuchenNach.Name = "cmbSuchenNach"
        Me.cmbSuchenNach.Size = New System.Drawing.Size(247, 21)
        Me.cmbSuchenNach.TabIndex = 0
        '
        'grpErsetzen
        '
        Me.grpErsetzen.Controls.Add(Me.cmbErsetzenDurch)
        Me.grpErsetzen.Location = New System.Drawing.Point(10, 94)
        Me.grpErsetzen.Name = "grpErsetzen"
        Me.grpErsetzen.Size = New System.Drawing.Size(259, 50)
        Me.grpErsetzen.TabIndex = 2
        Me.grpErsetzen.TabStop = False
        Me.grpErsetzen.Text = "Ersetzen durch"
        '
        'cmbErsetzenDurch
        '
        Me.cmbErsetzenDurch.FormattingEnabled = True
        Me.cmbErsetzenDurch.Location = New System.Drawing.Point(6, 19)
        Me.cmbErsetzenDurch.Name = "cmbErsetzenDurch"
        Me.cmbErsetzenDurch.Size = New System.Drawing.Size(247, 21)
        Me.cmbErsetzenDurch.TabIndex = 0
        '
        'grpErsetzenIn
        '
        Me.grpErsetzenIn.Controls.Add(Me.cmbSuchbereich)
        Me.grpErsetzenIn.Location = New System.Drawing.Point(10, 150)
        Me.grpErsetzenIn.Name = "grpErsetzenIn"
        Me.grpErsetzenIn.Size = New System.Drawing.Size(259, 50)
        Me.grpErsetzenIn.TabIndex = 3
        Me.grpErsetzenIn.TabStop = False
        Me.grpErsetzenIn.Text = "Ersetzen in"
        '
        'cmbSuchbereich
        '
        Me.cmbSuchbereich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSuchbereich.FormattingEnabled = True
        Me.cmbSuchbereich.Location = New System.Drawing.Point(6, 19)
        Me.cmbSuchbereich.Name = "cmbSuchbereich"
        Me.cmbSuchbereich.Size = New System.Drawing.Size(247, 21)
        Me.cmbSuchbereich.TabIndex = 0
        '
        'WINSuchOptionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(281, 299)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpErsetzenIn)
        Me.Controls.Add(Me.grpErsetzen)
        Me.Controls.Add(Me.grpSuchen)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WINSuchOptionen"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpSuchen.ResumeLayout(False)
        Me.grpErsetzen.ResumeLayout(False)
        Me.grpErsetzenIn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGrossKlein As System.Windows.Forms.CheckBox
    Friend WithEvents chkGanzesWort As System.Windows.Forms.CheckBox
    Friend WithEvents grpSuchen As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSuchenNach As System.Windows.Forms.ComboBox
    Friend WithEvents grpErsetzen As System.Windows.Forms.GroupBox
    Friend WithEvents cmbErsetzenDurch As System.Windows.Forms.ComboBox
    Friend WithEvents grpErsetzenIn As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSuchbereich As System.Windows.Forms.ComboBox
End Class
