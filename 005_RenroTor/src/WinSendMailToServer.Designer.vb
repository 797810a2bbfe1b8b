<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinSendMailToServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WinSendMailToServer))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.txtMitteilung = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.picMail = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtBetreff = New System.Windows.Forms.TextBox()
        Me.picBetreff = New System.Windows.Forms.PictureBox()
        Me.picMitteilung = New System.Windows.Forms.PictureBox()
        Me.picName = New System.Windows.Forms.PictureBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        CType(Me.picMail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBetreff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMitteilung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.BackgroundImage = CType(resources.GetObject("ListView1.BackgroundImage"), System.Drawing.Image)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Location = New System.Drawing.Point(5, 268)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(529, 101)
        Me.ListView1.TabIndex = 0
        Me.ListView1.TabStop = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'txtEMail
        '
        Me.txtEMail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEMail.Location = New System.Drawing.Point(279, 33)
        Me.txtEMail.MaxLength = 60
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(235, 14)
        Me.txtEMail.TabIndex = 1
        '
        'txtMitteilung
        '
        Me.txtMitteilung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMitteilung.Location = New System.Drawing.Point(5, 112)
        Me.txtMitteilung.Multiline = True
        Me.txtMitteilung.Name = "txtMitteilung"
        Me.txtMitteilung.Size = New System.Drawing.Size(529, 125)
        Me.txtMitteilung.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtName.Location = New System.Drawing.Point(68, 33)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(87, 14)
        Me.txtName.TabIndex = 0
        '
        'picMail
        '
        Me.picMail.BackColor = System.Drawing.Color.Transparent
        Me.picMail.Location = New System.Drawing.Point(515, 31)
        Me.picMail.Name = "picMail"
        Me.picMail.Size = New System.Drawing.Size(19, 17)
        Me.picMail.TabIndex = 5
        Me.picMail.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(181, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "E-Mail-Adresse"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Mitteilung"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 249)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Anlagen"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(5, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Betreff"
        '
        'txtBetreff
        '
        Me.txtBetreff.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBetreff.Location = New System.Drawing.Point(68, 53)
        Me.txtBetreff.MaxLength = 100
        Me.txtBetreff.Name = "txtBetreff"
        Me.txtBetreff.Size = New System.Drawing.Size(446, 14)
        Me.txtBetreff.TabIndex = 2
        '
        'picBetreff
        '
        Me.picBetreff.BackColor = System.Drawing.Color.Transparent
        Me.picBetreff.Location = New System.Drawing.Point(515, 51)
        Me.picBetreff.Name = "picBetreff"
        Me.picBetreff.Size = New System.Drawing.Size(19, 17)
        Me.picBetreff.TabIndex = 12
        Me.picBetreff.TabStop = False
        '
        'picMitteilung
        '
        Me.picMitteilung.BackColor = System.Drawing.Color.Transparent
        Me.picMitteilung.Location = New System.Drawing.Point(515, 94)
        Me.picMitteilung.Name = "picMitteilung"
        Me.picMitteilung.Size = New System.Drawing.Size(19, 17)
        Me.picMitteilung.TabIndex = 13
        Me.picMitteilung.TabStop = False
        '
        'picName
        '
        Me.picName.BackColor = System.Drawing.Color.Transparent
        Me.picName.Location = New System.Drawing.Point(156, 31)
        Me.picName.Name = "picName"
        Me.picName.Size = New System.Drawing.Size(19, 17)
        Me.picName.TabIndex = 14
        Me.picName.TabStop = False
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(5, 74)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(61, 13)
        Me.lblPassword.TabIndex = 16
        Me.lblPassword.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPassword.Location = New System.Drawing.Point(68, 73)
        Me.txtPassword.MaxLength = 100
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(87, 14)
        Me.txtPassword.TabIndex = 15
        '
        'WinSendMailToServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 374)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.picName)
        Me.Controls.Add(Me.picMitteilung)
        Me.Controls.Add(Me.picBetreff)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtBetreff)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picMail)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtMitteilung)
        Me.Controls.Add(Me.txtEMail)
        Me.Controls.Add(Me.ListView1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WinSendMailToServer"
        CType(Me.picMail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBetreff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMitteilung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents txtMitteilung As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents picMail As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBetreff As System.Windows.Forms.TextBox
    Friend WithEvents picBetreff As System.Windows.Forms.PictureBox
    Friend WithEvents picMitteilung As System.Windows.Forms.PictureBox
    Friend WithEvents picName As System.Windows.Forms.PictureBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
End Class
