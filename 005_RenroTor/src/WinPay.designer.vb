<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinPay
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WinPay))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbBetrag = New System.Windows.Forms.ComboBox
        Me.lblKontostand = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtUserKenn = New System.Windows.Forms.TextBox
        Me.txtPassWd = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblKtoVorh = New System.Windows.Forms.Label
        Me.lblKtoNach = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial Black", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(4, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 90)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "€"
        '
        'cmbBetrag
        '
        Me.cmbBetrag.FormattingEnabled = True
        Me.cmbBetrag.Location = New System.Drawing.Point(164, 103)
        Me.cmbBetrag.MaxLength = 7
        Me.cmbBetrag.Name = "cmbBetrag"
        Me.cmbBetrag.Size = New System.Drawing.Size(140, 21)
        Me.cmbBetrag.TabIndex = 1
        '
        'lblKontostand
        '
        Me.lblKontostand.AutoSize = True
        Me.lblKontostand.BackColor = System.Drawing.Color.Transparent
        Me.lblKontostand.Location = New System.Drawing.Point(100, 30)
        Me.lblKontostand.Name = "lblKontostand"
        Me.lblKontostand.Size = New System.Drawing.Size(118, 13)
        Me.lblKontostand.TabIndex = 2
        Me.lblKontostand.Text = "Kontostand aktuell:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Zu buchender Betrag"
        '
        'txtUserKenn
        '
        Me.txtUserKenn.Enabled = False
        Me.txtUserKenn.Location = New System.Drawing.Point(164, 131)
        Me.txtUserKenn.Name = "txtUserKenn"
        Me.txtUserKenn.Size = New System.Drawing.Size(140, 21)
        Me.txtUserKenn.TabIndex = 4
        '
        'txtPassWd
        '
        Me.txtPassWd.Location = New System.Drawing.Point(164, 159)
        Me.txtPassWd.Name = "txtPassWd"
        Me.txtPassWd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassWd.Size = New System.Drawing.Size(140, 21)
        Me.txtPassWd.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(16, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "User-Kennung"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(16, 162)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Passwort"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(100, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Kontostand nachher:"
        '
        'lblKtoVorh
        '
        Me.lblKtoVorh.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKtoVorh.Location = New System.Drawing.Point(234, 29)
        Me.lblKtoVorh.Name = "lblKtoVorh"
        Me.lblKtoVorh.Size = New System.Drawing.Size(70, 13)
        Me.lblKtoVorh.TabIndex = 9
        Me.lblKtoVorh.Text = "100 €"
        Me.lblKtoVorh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKtoNach
        '
        Me.lblKtoNach.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKtoNach.Location = New System.Drawing.Point(234, 57)
        Me.lblKtoNach.Name = "lblKtoNach"
        Me.lblKtoNach.Size = New System.Drawing.Size(70, 13)
        Me.lblKtoNach.TabIndex = 10
        Me.lblKtoNach.Text = "100 €"
        Me.lblKtoNach.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(19, 194)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Betrag &buchen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(136, 194)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(111, 23)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "&abbrechen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'WinPay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(329, 224)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblKtoNach)
        Me.Controls.Add(Me.lblKtoVorh)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtPassWd)
        Me.Controls.Add(Me.txtUserKenn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblKontostand)
        Me.Controls.Add(Me.cmbBetrag)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinPay"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBetrag As System.Windows.Forms.ComboBox
    Friend WithEvents lblKontostand As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUserKenn As System.Windows.Forms.TextBox
    Friend WithEvents txtPassWd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblKtoVorh As System.Windows.Forms.Label
    Friend WithEvents lblKtoNach As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
