<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROBelegVerwaltung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYRIROBelegVerwaltung))
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtOrt = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPLZ = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtStrasse = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtZusatz = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKundennummer = New System.Windows.Forms.TextBox
        Me.txtFirma = New System.Windows.Forms.TextBox
        Me.lblDokumentname = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPartner = New System.Windows.Forms.TextBox
        Me.txtFirmenNummer = New System.Windows.Forms.TextBox
        Me.txtBemerkungen = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblBelegArt = New System.Windows.Forms.Label
        Me.txtBelegNr = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtEMail = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtAnsprechPartnerName = New System.Windows.Forms.TextBox
        Me.txtLieferDatum = New System.Windows.Forms.DateTimePicker
        Me.txtBelegDatum = New System.Windows.Forms.DateTimePicker
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtGesBetr = New System.Windows.Forms.TextBox
        Me.txtBestellDatum = New System.Windows.Forms.DateTimePicker
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtBestellNr = New System.Windows.Forms.TextBox
        Me.txtBetreff = New System.Windows.Forms.TextBox
        Me.lblBetreff = New System.Windows.Forms.Label
        Me.cmbAnrede = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(239, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 121
        Me.Label8.Text = "KD-Nr."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(123, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 120
        Me.Label7.Text = "Ort"
        '
        'txtOrt
        '
        Me.txtOrt.Enabled = False
        Me.txtOrt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOrt.Location = New System.Drawing.Point(152, 132)
        Me.txtOrt.MaxLength = 5
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(221, 21)
        Me.txtOrt.TabIndex = 119
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(14, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 118
        Me.Label6.Text = "PLZ"
        '
        'txtPLZ
        '
        Me.txtPLZ.Enabled = False
        Me.txtPLZ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLZ.Location = New System.Drawing.Point(73, 132)
        Me.txtPLZ.MaxLength = 5
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New System.Drawing.Size(45, 21)
        Me.txtPLZ.TabIndex = 117
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(14, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 116
        Me.Label4.Text = "Straße"
        '
        'txtStrasse
        '
        Me.txtStrasse.Enabled = False
        Me.txtStrasse.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrasse.Location = New System.Drawing.Point(73, 108)
        Me.txtStrasse.MaxLength = 50
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(300, 21)
        Me.txtStrasse.TabIndex = 115
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(14, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 114
        Me.Label3.Text = "Zusatz"
        '
        'txtZusatz
        '
        Me.txtZusatz.Enabled = False
        Me.txtZusatz.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZusatz.Location = New System.Drawing.Point(73, 84)
        Me.txtZusatz.MaxLength = 50
        Me.txtZusatz.Name = "txtZusatz"
        Me.txtZusatz.Size = New System.Drawing.Size(300, 21)
        Me.txtZusatz.TabIndex = 113
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(14, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "Firma"
        '
        'txtKundennummer
        '
        Me.txtKundennummer.Enabled = False
        Me.txtKundennummer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKundennummer.Location = New System.Drawing.Point(288, 36)
        Me.txtKundennummer.MaxLength = 21
        Me.txtKundennummer.Name = "txtKundennummer"
        Me.txtKundennummer.Size = New System.Drawing.Size(85, 21)
        Me.txtKundennummer.TabIndex = 105
        '
        'txtFirma
        '
        Me.txtFirma.Enabled = False
        Me.txtFirma.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirma.Location = New System.Drawing.Point(73, 60)
        Me.txtFirma.MaxLength = 50
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.Size = New System.Drawing.Size(300, 21)
        Me.txtFirma.TabIndex = 109
        '
        'lblDokumentname
        '
        Me.lblDokumentname.AutoSize = True
        Me.lblDokumentname.BackColor = System.Drawing.Color.Transparent
        Me.lblDokumentname.ForeColor = System.Drawing.Color.Black
        Me.lblDokumentname.Location = New System.Drawing.Point(118, 39)
        Me.lblDokumentname.Name = "lblDokumentname"
        Me.lblDokumentname.Size = New System.Drawing.Size(68, 13)
        Me.lblDokumentname.TabIndex = 111
        Me.lblDokumentname.Text = "Firmen-Nr."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(14, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Partner"
        '
        'txtPartner
        '
        Me.txtPartner.Enabled = False
        Me.txtPartner.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPartner.Location = New System.Drawing.Point(73, 36)
        Me.txtPartner.MaxLength = 3
        Me.txtPartner.Name = "txtPartner"
        Me.txtPartner.Size = New System.Drawing.Size(38, 21)
        Me.txtPartner.TabIndex = 104
        '
        'txtFirmenNummer
        '
        Me.txtFirmenNummer.Enabled = False
        Me.txtFirmenNummer.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirmenNummer.Location = New System.Drawing.Point(190, 36)
        Me.txtFirmenNummer.MaxLength = 5
        Me.txtFirmenNummer.Name = "txtFirmenNummer"
        Me.txtFirmenNummer.Size = New System.Drawing.Size(45, 21)
        Me.txtFirmenNummer.TabIndex = 122
        '
        'txtBemerkungen
        '
        Me.txtBemerkungen.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBemerkungen.Location = New System.Drawing.Point(762, 63)
        Me.txtBemerkungen.MaxLength = 0
        Me.txtBemerkungen.Multiline = True
        Me.txtBemerkungen.Name = "txtBemerkungen"
        Me.txtBemerkungen.Size = New System.Drawing.Size(429, 90)
        Me.txtBemerkungen.TabIndex = 125
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(557, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 129
        Me.Label5.Text = "Liefer-Datum"
        '
        'lblBelegArt
        '
        Me.lblBelegArt.AutoSize = True
        Me.lblBelegArt.BackColor = System.Drawing.Color.Transparent
        Me.lblBelegArt.ForeColor = System.Drawing.Color.Black
        Me.lblBelegArt.Location = New System.Drawing.Point(382, 39)
        Me.lblBelegArt.Name = "lblBelegArt"
        Me.lblBelegArt.Size = New System.Drawing.Size(82, 13)
        Me.lblBelegArt.TabIndex = 127
        Me.lblBelegArt.Text = "Angebots-Nr."
        '
        'txtBelegNr
        '
        Me.txtBelegNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBelegNr.Location = New System.Drawing.Point(490, 36)
        Me.txtBelegNr.MaxLength = 5
        Me.txtBelegNr.Name = "txtBelegNr"
        Me.txtBelegNr.Size = New System.Drawing.Size(61, 21)
        Me.txtBelegNr.TabIndex = 126
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(382, 135)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 131
        Me.Label10.Text = "E-Mail-Adresse"
        '
        'txtEMail
        '
        Me.txtEMail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEMail.Location = New System.Drawing.Point(490, 132)
        Me.txtEMail.MaxLength = 50
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(256, 21)
        Me.txtEMail.TabIndex = 130
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(382, 111)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(102, 13)
        Me.Label11.TabIndex = 133
        Me.Label11.Text = "Ansprechpartner"
        '
        'txtAnsprechPartnerName
        '
        Me.txtAnsprechPartnerName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnsprechPartnerName.Location = New System.Drawing.Point(557, 108)
        Me.txtAnsprechPartnerName.MaxLength = 80
        Me.txtAnsprechPartnerName.Name = "txtAnsprechPartnerName"
        Me.txtAnsprechPartnerName.Size = New System.Drawing.Size(189, 21)
        Me.txtAnsprechPartnerName.TabIndex = 132
        '
        'txtLieferDatum
        '
        Me.txtLieferDatum.CustomFormat = ""
        Me.txtLieferDatum.Location = New System.Drawing.Point(642, 84)
        Me.txtLieferDatum.Name = "txtLieferDatum"
        Me.txtLieferDatum.Size = New System.Drawing.Size(104, 21)
        Me.txtLieferDatum.TabIndex = 134
        Me.txtLieferDatum.Value = New Date(2008, 5, 31, 0, 0, 0, 0)
        '
        'txtBelegDatum
        '
        Me.txtBelegDatum.CustomFormat = ""
        Me.txtBelegDatum.Location = New System.Drawing.Point(642, 36)
        Me.txtBelegDatum.Name = "txtBelegDatum"
        Me.txtBelegDatum.Size = New System.Drawing.Size(104, 21)
        Me.txtBelegDatum.TabIndex = 135
        Me.txtBelegDatum.Value = New Date(2008, 5, 31, 0, 0, 0, 0)
        '
        'dgv
        '
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Location = New System.Drawing.Point(12, 459)
        Me.dgv.Name = "dgv"
        Me.dgv.Size = New System.Drawing.Size(983, 150)
        Me.dgv.TabIndex = 137
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(382, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 139
        Me.Label9.Text = "Netto-Betrag (€)"
        '
        'txtGesBetr
        '
        Me.txtGesBetr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGesBetr.Location = New System.Drawing.Point(490, 84)
        Me.txtGesBetr.MaxLength = 80
        Me.txtGesBetr.Name = "txtGesBetr"
        Me.txtGesBetr.Size = New System.Drawing.Size(61, 21)
        Me.txtGesBetr.TabIndex = 140
        '
        'txtBestellDatum
        '
        Me.txtBestellDatum.CustomFormat = ""
        Me.txtBestellDatum.Location = New System.Drawing.Point(642, 60)
        Me.txtBestellDatum.Name = "txtBestellDatum"
        Me.txtBestellDatum.Size = New System.Drawing.Size(104, 21)
        Me.txtBestellDatum.TabIndex = 142
        Me.txtBestellDatum.Value = New Date(2008, 5, 31, 0, 0, 0, 0)
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(382, 63)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(93, 13)
        Me.Label13.TabIndex = 141
        Me.Label13.Text = "Bestellnummer"
        '
        'txtBestellNr
        '
        Me.txtBestellNr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBestellNr.Location = New System.Drawing.Point(490, 60)
        Me.txtBestellNr.MaxLength = 21
        Me.txtBestellNr.Name = "txtBestellNr"
        Me.txtBestellNr.Size = New System.Drawing.Size(61, 21)
        Me.txtBestellNr.TabIndex = 143
        '
        'txtBetreff
        '
        Me.txtBetreff.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBetreff.Location = New System.Drawing.Point(818, 36)
        Me.txtBetreff.Name = "txtBetreff"
        Me.txtBetreff.Size = New System.Drawing.Size(373, 21)
        Me.txtBetreff.TabIndex = 145
        '
        'lblBetreff
        '
        Me.lblBetreff.AutoSize = True
        Me.lblBetreff.BackColor = System.Drawing.Color.Transparent
        Me.lblBetreff.ForeColor = System.Drawing.Color.Black
        Me.lblBetreff.Location = New System.Drawing.Point(759, 39)
        Me.lblBetreff.Name = "lblBetreff"
        Me.lblBetreff.Size = New System.Drawing.Size(46, 13)
        Me.lblBetreff.TabIndex = 146
        Me.lblBetreff.Text = "Betreff"
        '
        'cmbAnrede
        '
        Me.cmbAnrede.FormattingEnabled = True
        Me.cmbAnrede.Items.AddRange(New Object() {"Herr", "Frau"})
        Me.cmbAnrede.Location = New System.Drawing.Point(490, 108)
        Me.cmbAnrede.Name = "cmbAnrede"
        Me.cmbAnrede.Size = New System.Drawing.Size(60, 21)
        Me.cmbAnrede.TabIndex = 147
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(557, 63)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 13)
        Me.Label12.TabIndex = 148
        Me.Label12.Text = "Bestelldatum"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(557, 39)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 149
        Me.Label14.Text = "Datum"
        '
        'SYRIROBelegVerwaltung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1350, 642)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmbAnrede)
        Me.Controls.Add(Me.lblBetreff)
        Me.Controls.Add(Me.txtBetreff)
        Me.Controls.Add(Me.txtBestellNr)
        Me.Controls.Add(Me.txtBestellDatum)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtGesBetr)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.dgv)
        Me.Controls.Add(Me.txtBelegDatum)
        Me.Controls.Add(Me.txtLieferDatum)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtAnsprechPartnerName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtEMail)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblBelegArt)
        Me.Controls.Add(Me.txtBelegNr)
        Me.Controls.Add(Me.txtBemerkungen)
        Me.Controls.Add(Me.txtFirmenNummer)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtOrt)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPLZ)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtStrasse)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtZusatz)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtKundennummer)
        Me.Controls.Add(Me.txtFirma)
        Me.Controls.Add(Me.lblDokumentname)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPartner)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Name = "SYRIROBelegVerwaltung"
        Me.TabText = "SYRIROBelegVerwaltung"
        Me.Text = "SYRIROBelegVerwaltung"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtZusatz As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKundennummer As System.Windows.Forms.TextBox
    Friend WithEvents txtFirma As System.Windows.Forms.TextBox
    Friend WithEvents lblDokumentname As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPartner As System.Windows.Forms.TextBox
    Friend WithEvents txtFirmenNummer As System.Windows.Forms.TextBox
    Friend WithEvents txtBemerkungen As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblBelegArt As System.Windows.Forms.Label
    Friend WithEvents txtBelegNr As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtAnsprechPartnerName As System.Windows.Forms.TextBox
    Friend WithEvents txtLieferDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtBelegDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtGesBetr As System.Windows.Forms.TextBox
    Friend WithEvents txtBestellDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtBestellNr As System.Windows.Forms.TextBox
    Friend WithEvents txtBetreff As System.Windows.Forms.TextBox
    Friend WithEvents lblBetreff As System.Windows.Forms.Label
    Friend WithEvents cmbAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
