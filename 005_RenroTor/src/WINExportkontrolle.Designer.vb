Imports WeifenLuo.WinFormsUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WINExportkontrolle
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
        Me.TabControlAusfuhrkontrolle = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.LabelWaffen = New System.Windows.Forms.Label
        Me.LabelAusfuhrverbot = New System.Windows.Forms.Label
        Me.LabelDualUse = New System.Windows.Forms.Label
        Me.LabelAusfuhrbeschraenkung = New System.Windows.Forms.Label
        Me.LabelKeine = New System.Windows.Forms.Label
        Me.btnShowInfo = New System.Windows.Forms.Button
        Me.btnGetWNr = New System.Windows.Forms.Button
        Me.btnGetLand = New System.Windows.Forms.Button
        Me.txtLand = New System.Windows.Forms.TextBox
        Me.LabelLand = New System.Windows.Forms.Label
        Me.LabelZeitpunkt = New System.Windows.Forms.Label
        Me.dtpZeitpunkt = New System.Windows.Forms.DateTimePicker
        Me.labelWarennummer = New System.Windows.Forms.Label
        Me.txtWNr = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.dgvMassnahmen = New System.Windows.Forms.DataGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.dgvAL = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PicAusfuhrbeschraenkung = New System.Windows.Forms.PictureBox
        Me.picDualUse = New System.Windows.Forms.PictureBox
        Me.PicAusfuhrverbot = New System.Windows.Forms.PictureBox
        Me.PicWaffen = New System.Windows.Forms.PictureBox
        Me.TabControlAusfuhrkontrolle.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvMassnahmen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PicAusfuhrbeschraenkung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDualUse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAusfuhrverbot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicWaffen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControlAusfuhrkontrolle
        '
        Me.TabControlAusfuhrkontrolle.Controls.Add(Me.TabPage1)
        Me.TabControlAusfuhrkontrolle.Controls.Add(Me.TabPage2)
        Me.TabControlAusfuhrkontrolle.Controls.Add(Me.TabPage3)
        Me.TabControlAusfuhrkontrolle.Controls.Add(Me.TabPage4)
        Me.TabControlAusfuhrkontrolle.Location = New System.Drawing.Point(1, 1)
        Me.TabControlAusfuhrkontrolle.Name = "TabControlAusfuhrkontrolle"
        Me.TabControlAusfuhrkontrolle.SelectedIndex = 0
        Me.TabControlAusfuhrkontrolle.Size = New System.Drawing.Size(1297, 548)
        Me.TabControlAusfuhrkontrolle.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PicWaffen)
        Me.TabPage1.Controls.Add(Me.PicAusfuhrverbot)
        Me.TabPage1.Controls.Add(Me.picDualUse)
        Me.TabPage1.Controls.Add(Me.PicAusfuhrbeschraenkung)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Controls.Add(Me.LabelWaffen)
        Me.TabPage1.Controls.Add(Me.LabelAusfuhrverbot)
        Me.TabPage1.Controls.Add(Me.LabelDualUse)
        Me.TabPage1.Controls.Add(Me.LabelAusfuhrbeschraenkung)
        Me.TabPage1.Controls.Add(Me.LabelKeine)
        Me.TabPage1.Controls.Add(Me.btnShowInfo)
        Me.TabPage1.Controls.Add(Me.btnGetWNr)
        Me.TabPage1.Controls.Add(Me.btnGetLand)
        Me.TabPage1.Controls.Add(Me.txtLand)
        Me.TabPage1.Controls.Add(Me.LabelLand)
        Me.TabPage1.Controls.Add(Me.LabelZeitpunkt)
        Me.TabPage1.Controls.Add(Me.dtpZeitpunkt)
        Me.TabPage1.Controls.Add(Me.labelWarennummer)
        Me.TabPage1.Controls.Add(Me.txtWNr)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1289, 522)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(27, 203)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(1138, 316)
        Me.WebBrowser1.TabIndex = 15
        '
        'LabelWaffen
        '
        Me.LabelWaffen.AutoSize = True
        Me.LabelWaffen.Location = New System.Drawing.Point(492, 142)
        Me.LabelWaffen.Name = "LabelWaffen"
        Me.LabelWaffen.Size = New System.Drawing.Size(156, 13)
        Me.LabelWaffen.TabIndex = 13
        Me.LabelWaffen.Text = "Waffen, Munition, Rüstung"
        '
        'LabelAusfuhrverbot
        '
        Me.LabelAusfuhrverbot.AutoSize = True
        Me.LabelAusfuhrverbot.Location = New System.Drawing.Point(492, 116)
        Me.LabelAusfuhrverbot.Name = "LabelAusfuhrverbot"
        Me.LabelAusfuhrverbot.Size = New System.Drawing.Size(88, 13)
        Me.LabelAusfuhrverbot.TabIndex = 12
        Me.LabelAusfuhrverbot.Text = "Ausfuhrverbot"
        '
        'LabelDualUse
        '
        Me.LabelDualUse.AutoSize = True
        Me.LabelDualUse.Location = New System.Drawing.Point(492, 90)
        Me.LabelDualUse.Name = "LabelDualUse"
        Me.LabelDualUse.Size = New System.Drawing.Size(80, 13)
        Me.LabelDualUse.TabIndex = 11
        Me.LabelDualUse.Text = "EG-Dual-Use"
        '
        'LabelAusfuhrbeschraenkung
        '
        Me.LabelAusfuhrbeschraenkung.AutoSize = True
        Me.LabelAusfuhrbeschraenkung.Location = New System.Drawing.Point(492, 64)
        Me.LabelAusfuhrbeschraenkung.Name = "LabelAusfuhrbeschraenkung"
        Me.LabelAusfuhrbeschraenkung.Size = New System.Drawing.Size(262, 13)
        Me.LabelAusfuhrbeschraenkung.TabIndex = 10
        Me.LabelAusfuhrbeschraenkung.Text = "Ausfuhrbeschränkung (Exportbeschränkung)"
        '
        'LabelKeine
        '
        Me.LabelKeine.AutoSize = True
        Me.LabelKeine.Location = New System.Drawing.Point(492, 38)
        Me.LabelKeine.Name = "LabelKeine"
        Me.LabelKeine.Size = New System.Drawing.Size(183, 13)
        Me.LabelKeine.TabIndex = 9
        Me.LabelKeine.Text = "Keine besonderen Maßnahmen"
        '
        'btnShowInfo
        '
        Me.btnShowInfo.Location = New System.Drawing.Point(27, 157)
        Me.btnShowInfo.Name = "btnShowInfo"
        Me.btnShowInfo.Size = New System.Drawing.Size(214, 23)
        Me.btnShowInfo.TabIndex = 8
        Me.btnShowInfo.Text = "Detailinformation anzeigen"
        Me.btnShowInfo.UseVisualStyleBackColor = True
        '
        'btnGetWNr
        '
        Me.btnGetWNr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGetWNr.Location = New System.Drawing.Point(276, 35)
        Me.btnGetWNr.Name = "btnGetWNr"
        Me.btnGetWNr.Size = New System.Drawing.Size(30, 21)
        Me.btnGetWNr.TabIndex = 7
        Me.btnGetWNr.Text = "..."
        Me.btnGetWNr.UseVisualStyleBackColor = True
        '
        'btnGetLand
        '
        Me.btnGetLand.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGetLand.Location = New System.Drawing.Point(211, 85)
        Me.btnGetLand.Name = "btnGetLand"
        Me.btnGetLand.Size = New System.Drawing.Size(30, 21)
        Me.btnGetLand.TabIndex = 6
        Me.btnGetLand.Text = "..."
        Me.btnGetLand.UseVisualStyleBackColor = True
        '
        'txtLand
        '
        Me.txtLand.Location = New System.Drawing.Point(170, 85)
        Me.txtLand.Name = "txtLand"
        Me.txtLand.Size = New System.Drawing.Size(34, 21)
        Me.txtLand.TabIndex = 5
        '
        'LabelLand
        '
        Me.LabelLand.AutoSize = True
        Me.LabelLand.Location = New System.Drawing.Point(24, 90)
        Me.LabelLand.Name = "LabelLand"
        Me.LabelLand.Size = New System.Drawing.Size(108, 13)
        Me.LabelLand.TabIndex = 4
        Me.LabelLand.Text = "Bestimmungsland"
        '
        'LabelZeitpunkt
        '
        Me.LabelZeitpunkt.AutoSize = True
        Me.LabelZeitpunkt.Location = New System.Drawing.Point(24, 64)
        Me.LabelZeitpunkt.Name = "LabelZeitpunkt"
        Me.LabelZeitpunkt.Size = New System.Drawing.Size(140, 13)
        Me.LabelZeitpunkt.TabIndex = 3
        Me.LabelZeitpunkt.Text = "Maßgeblicher Zeitpunkt"
        '
        'dtpZeitpunkt
        '
        Me.dtpZeitpunkt.Location = New System.Drawing.Point(170, 60)
        Me.dtpZeitpunkt.Name = "dtpZeitpunkt"
        Me.dtpZeitpunkt.Size = New System.Drawing.Size(235, 21)
        Me.dtpZeitpunkt.TabIndex = 2
        '
        'labelWarennummer
        '
        Me.labelWarennummer.AutoSize = True
        Me.labelWarennummer.Location = New System.Drawing.Point(24, 38)
        Me.labelWarennummer.Name = "labelWarennummer"
        Me.labelWarennummer.Size = New System.Drawing.Size(92, 13)
        Me.labelWarennummer.TabIndex = 1
        Me.labelWarennummer.Text = "Warennummer"
        '
        'txtWNr
        '
        Me.txtWNr.Location = New System.Drawing.Point(170, 35)
        Me.txtWNr.Name = "txtWNr"
        Me.txtWNr.Size = New System.Drawing.Size(100, 21)
        Me.txtWNr.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dgvMassnahmen)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1289, 522)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'dgvMassnahmen
        '
        Me.dgvMassnahmen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMassnahmen.Location = New System.Drawing.Point(21, 53)
        Me.dgvMassnahmen.Name = "dgvMassnahmen"
        Me.dgvMassnahmen.Size = New System.Drawing.Size(1165, 150)
        Me.dgvMassnahmen.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1289, 522)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.dgvAL)
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1289, 522)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'dgvAL
        '
        Me.dgvAL.BackgroundColor = System.Drawing.Color.White
        Me.dgvAL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAL.Location = New System.Drawing.Point(8, 70)
        Me.dgvAL.Name = "dgvAL"
        Me.dgvAL.Size = New System.Drawing.Size(1253, 244)
        Me.dgvAL.TabIndex = 52
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(857, 51)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Suchen nach"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(559, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "und"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(264, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "und"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(598, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(248, 21)
        Me.TextBox3.TabIndex = 2
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(303, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(248, 21)
        Me.TextBox2.TabIndex = 1
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(248, 21)
        Me.TextBox1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Export-Sensibilität"
        '
        'PicAusfuhrbeschraenkung
        '
        Me.PicAusfuhrbeschraenkung.BackColor = System.Drawing.Color.DarkGray
        Me.PicAusfuhrbeschraenkung.Location = New System.Drawing.Point(170, 116)
        Me.PicAusfuhrbeschraenkung.Name = "PicAusfuhrbeschraenkung"
        Me.PicAusfuhrbeschraenkung.Size = New System.Drawing.Size(12, 12)
        Me.PicAusfuhrbeschraenkung.TabIndex = 17
        Me.PicAusfuhrbeschraenkung.TabStop = False
        '
        'picDualUse
        '
        Me.picDualUse.BackColor = System.Drawing.Color.DarkGray
        Me.picDualUse.Location = New System.Drawing.Point(184, 116)
        Me.picDualUse.Name = "picDualUse"
        Me.picDualUse.Size = New System.Drawing.Size(12, 12)
        Me.picDualUse.TabIndex = 18
        Me.picDualUse.TabStop = False
        '
        'PicAusfuhrverbot
        '
        Me.PicAusfuhrverbot.BackColor = System.Drawing.Color.DarkGray
        Me.PicAusfuhrverbot.Location = New System.Drawing.Point(198, 116)
        Me.PicAusfuhrverbot.Name = "PicAusfuhrverbot"
        Me.PicAusfuhrverbot.Size = New System.Drawing.Size(12, 12)
        Me.PicAusfuhrverbot.TabIndex = 19
        Me.PicAusfuhrverbot.TabStop = False
        '
        'PicWaffen
        '
        Me.PicWaffen.BackColor = System.Drawing.Color.DarkGray
        Me.PicWaffen.Location = New System.Drawing.Point(212, 116)
        Me.PicWaffen.Name = "PicWaffen"
        Me.PicWaffen.Size = New System.Drawing.Size(12, 12)
        Me.PicWaffen.TabIndex = 20
        Me.PicWaffen.TabStop = False
        '
        'WINExportkontrolle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1301, 549)
        Me.Controls.Add(Me.TabControlAusfuhrkontrolle)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WINExportkontrolle"
        Me.TabText = "WINExportkontrolle"
        Me.Text = "WINExportkontrolle"
        Me.TabControlAusfuhrkontrolle.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgvMassnahmen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.dgvAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PicAusfuhrbeschraenkung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDualUse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAusfuhrverbot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicWaffen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControlAusfuhrkontrolle As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents dgvAL As System.Windows.Forms.DataGridView
    Friend WithEvents dgvMassnahmen As System.Windows.Forms.DataGridView
    Friend WithEvents LabelZeitpunkt As System.Windows.Forms.Label
    Friend WithEvents dtpZeitpunkt As System.Windows.Forms.DateTimePicker
    Friend WithEvents labelWarennummer As System.Windows.Forms.Label
    Friend WithEvents txtWNr As System.Windows.Forms.TextBox
    Friend WithEvents btnShowInfo As System.Windows.Forms.Button
    Friend WithEvents btnGetWNr As System.Windows.Forms.Button
    Friend WithEvents btnGetLand As System.Windows.Forms.Button
    Friend WithEvents txtLand As System.Windows.Forms.TextBox
    Friend WithEvents LabelLand As System.Windows.Forms.Label
    Friend WithEvents LabelKeine As System.Windows.Forms.Label
    Friend WithEvents LabelWaffen As System.Windows.Forms.Label
    Friend WithEvents LabelAusfuhrverbot As System.Windows.Forms.Label
    Friend WithEvents LabelDualUse As System.Windows.Forms.Label
    Friend WithEvents LabelAusfuhrbeschraenkung As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents PicAusfuhrbeschraenkung As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PicWaffen As System.Windows.Forms.PictureBox
    Friend WithEvents PicAusfuhrverbot As System.Windows.Forms.PictureBox
    Friend WithEvents picDualUse As System.Windows.Forms.PictureBox
End Class
