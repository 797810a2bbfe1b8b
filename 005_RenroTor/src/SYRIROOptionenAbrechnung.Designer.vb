<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROOptionenAbrechnung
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
        Me.txtZeitraum = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRGNr = New System.Windows.Forms.TextBox
        Me.chkErzeugeRG = New System.Windows.Forms.CheckBox
        Me.chkErzeugeDruckDatei = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtZeitraum
        '
        Me.txtZeitraum.Location = New System.Drawing.Point(185, 27)
        Me.txtZeitraum.Name = "txtZeitraum"
        Me.txtZeitraum.Size = New System.Drawing.Size(100, 21)
        Me.txtZeitraum.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Abrechnungszeitraum"
        '
        'Label2
        '
        Me.Label2.AllowDrop = True
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Beginnend mit RG-Nr."
        '
        'txtRGNr
        '
        Me.txtRGNr.Location = New System.Drawing.Point(185, 57)
        Me.txtRGNr.Name = "txtRGNr"
        Me.txtRGNr.Size = New System.Drawing.Size(100, 21)
        Me.txtRGNr.TabIndex = 2
        '
        'chkErzeugeRG
        '
        Me.chkErzeugeRG.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkErzeugeRG.Checked = True
        Me.chkErzeugeRG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkErzeugeRG.Location = New System.Drawing.Point(20, 90)
        Me.chkErzeugeRG.Name = "chkErzeugeRG"
        Me.chkErzeugeRG.Size = New System.Drawing.Size(180, 17)
        Me.chkErzeugeRG.TabIndex = 4
        Me.chkErzeugeRG.Text = "Rechnungen erzeugen"
        Me.chkErzeugeRG.UseVisualStyleBackColor = True
        '
        'chkErzeugeDruckDatei
        '
        Me.chkErzeugeDruckDatei.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkErzeugeDruckDatei.Checked = True
        Me.chkErzeugeDruckDatei.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkErzeugeDruckDatei.Location = New System.Drawing.Point(20, 120)
        Me.chkErzeugeDruckDatei.Name = "chkErzeugeDruckDatei"
        Me.chkErzeugeDruckDatei.Size = New System.Drawing.Size(180, 17)
        Me.chkErzeugeDruckDatei.TabIndex = 5
        Me.chkErzeugeDruckDatei.Text = "PDF-Druckdatei erzeugen"
        Me.chkErzeugeDruckDatei.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(23, 174)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "&Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(104, 174)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "&Abbruch"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SYRIROOptionenAbrechnung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(309, 208)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.chkErzeugeDruckDatei)
        Me.Controls.Add(Me.chkErzeugeRG)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtRGNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtZeitraum)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SYRIROOptionenAbrechnung"
        Me.Text = "SYRIROOptionenAbrechnung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtZeitraum As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRGNr As System.Windows.Forms.TextBox
    Friend WithEvents chkErzeugeRG As System.Windows.Forms.CheckBox
    Friend WithEvents chkErzeugeDruckDatei As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
