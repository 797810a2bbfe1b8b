<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinZollAmpel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WinZollAmpel))
        Me.picGreen = New System.Windows.Forms.PictureBox
        Me.picYellow = New System.Windows.Forms.PictureBox
        Me.picRed = New System.Windows.Forms.PictureBox
        Me.txtErklaerung = New System.Windows.Forms.TextBox
        Me.txtTicket = New System.Windows.Forms.TextBox
        Me.lblTicket = New System.Windows.Forms.Label
        Me.lblGueltigBis = New System.Windows.Forms.Label
        Me.txtGueltigBis = New System.Windows.Forms.TextBox
        CType(Me.picGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYellow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picGreen
        '
        Me.picGreen.BackgroundImage = CType(resources.GetObject("picGreen.BackgroundImage"), System.Drawing.Image)
        Me.picGreen.Location = New System.Drawing.Point(10, 10)
        Me.picGreen.Name = "picGreen"
        Me.picGreen.Size = New System.Drawing.Size(85, 100)
        Me.picGreen.TabIndex = 0
        Me.picGreen.TabStop = False
        Me.picGreen.Visible = False
        '
        'picYellow
        '
        Me.picYellow.BackgroundImage = CType(resources.GetObject("picYellow.BackgroundImage"), System.Drawing.Image)
        Me.picYellow.Location = New System.Drawing.Point(10, 10)
        Me.picYellow.Name = "picYellow"
        Me.picYellow.Size = New System.Drawing.Size(85, 100)
        Me.picYellow.TabIndex = 1
        Me.picYellow.TabStop = False
        Me.picYellow.Visible = False
        '
        'picRed
        '
        Me.picRed.BackgroundImage = CType(resources.GetObject("picRed.BackgroundImage"), System.Drawing.Image)
        Me.picRed.Location = New System.Drawing.Point(10, 10)
        Me.picRed.Name = "picRed"
        Me.picRed.Size = New System.Drawing.Size(85, 100)
        Me.picRed.TabIndex = 2
        Me.picRed.TabStop = False
        Me.picRed.Visible = False
        '
        'txtErklaerung
        '
        Me.txtErklaerung.BackColor = System.Drawing.Color.White
        Me.txtErklaerung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtErklaerung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErklaerung.Location = New System.Drawing.Point(114, 17)
        Me.txtErklaerung.Multiline = True
        Me.txtErklaerung.Name = "txtErklaerung"
        Me.txtErklaerung.ReadOnly = True
        Me.txtErklaerung.Size = New System.Drawing.Size(252, 194)
        Me.txtErklaerung.TabIndex = 3
        Me.txtErklaerung.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTicket
        '
        Me.txtTicket.BackColor = System.Drawing.Color.White
        Me.txtTicket.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTicket.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicket.Location = New System.Drawing.Point(128, 217)
        Me.txtTicket.Name = "txtTicket"
        Me.txtTicket.ReadOnly = True
        Me.txtTicket.Size = New System.Drawing.Size(238, 23)
        Me.txtTicket.TabIndex = 4
        Me.txtTicket.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTicket
        '
        Me.lblTicket.AutoSize = True
        Me.lblTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicket.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTicket.Location = New System.Drawing.Point(7, 221)
        Me.lblTicket.Name = "lblTicket"
        Me.lblTicket.Size = New System.Drawing.Size(101, 16)
        Me.lblTicket.TabIndex = 5
        Me.lblTicket.Text = "Masterticket-Nr."
        Me.lblTicket.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGueltigBis
        '
        Me.lblGueltigBis.AutoSize = True
        Me.lblGueltigBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGueltigBis.Location = New System.Drawing.Point(7, 246)
        Me.lblGueltigBis.Name = "lblGueltigBis"
        Me.lblGueltigBis.Size = New System.Drawing.Size(63, 16)
        Me.lblGueltigBis.TabIndex = 6
        Me.lblGueltigBis.Text = "Gültig bis"
        Me.lblGueltigBis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGueltigBis
        '
        Me.txtGueltigBis.BackColor = System.Drawing.Color.White
        Me.txtGueltigBis.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtGueltigBis.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGueltigBis.Location = New System.Drawing.Point(128, 241)
        Me.txtGueltigBis.Name = "txtGueltigBis"
        Me.txtGueltigBis.ReadOnly = True
        Me.txtGueltigBis.Size = New System.Drawing.Size(238, 23)
        Me.txtGueltigBis.TabIndex = 7
        Me.txtGueltigBis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WinZollAmpel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(378, 276)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtGueltigBis)
        Me.Controls.Add(Me.lblGueltigBis)
        Me.Controls.Add(Me.lblTicket)
        Me.Controls.Add(Me.txtTicket)
        Me.Controls.Add(Me.txtErklaerung)
        Me.Controls.Add(Me.picRed)
        Me.Controls.Add(Me.picYellow)
        Me.Controls.Add(Me.picGreen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WinZollAmpel"
        CType(Me.picGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYellow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picGreen As System.Windows.Forms.PictureBox
    Friend WithEvents picYellow As System.Windows.Forms.PictureBox
    Friend WithEvents picRed As System.Windows.Forms.PictureBox
    Friend WithEvents txtErklaerung As System.Windows.Forms.TextBox
    Friend WithEvents txtTicket As System.Windows.Forms.TextBox
    Friend WithEvents lblTicket As System.Windows.Forms.Label
    Friend WithEvents lblGueltigBis As System.Windows.Forms.Label
    Friend WithEvents txtGueltigBis As System.Windows.Forms.TextBox
End Class
