<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinNachverfolgung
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
        Me.txtMRN = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtBezugsnummer = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbArtAusgang = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtNiederlassungsnummer = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTINAnmelder = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtAusgangszollstelle = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtAusfuhrzollstelle = New System.Windows.Forms.TextBox
        Me.grpSonstiges = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtVermerk = New System.Windows.Forms.TextBox
        Me.gbAlternativNachweis = New System.Windows.Forms.GroupBox
        Me.dgvAlternativNachweis = New System.Windows.Forms.DataGridView
        Me.ArtNachweis = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.ArtDokument = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Qualifikator = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Referenz = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dtpDatumAusgang = New System.Windows.Forms.DateTimePicker
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grpSonstiges.SuspendLayout()
        Me.gbAlternativNachweis.SuspendLayout()
        CType(Me.dgvAlternativNachweis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtpDatumAusgang)
        Me.GroupBox1.Controls.Add(Me.txtMRN)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtBezugsnummer)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbArtAusgang)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 73)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(796, 115)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vorgang"
        '
        'txtMRN
        '
        Me.txtMRN.Enabled = False
        Me.txtMRN.Location = New System.Drawing.Point(563, 28)
        Me.txtMRN.Name = "txtMRN"
        Me.txtMRN.Size = New System.Drawing.Size(221, 21)
        Me.txtMRN.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(518, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "MRN"
        '
        'txtBezugsnummer
        '
        Me.txtBezugsnummer.Enabled = False
        Me.txtBezugsnummer.Location = New System.Drawing.Point(220, 28)
        Me.txtBezugsnummer.Name = "txtBezugsnummer"
        Me.txtBezugsnummer.Size = New System.Drawing.Size(250, 21)
        Me.txtBezugsnummer.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Bezugsnummer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(166, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Datum Ausgang (tt.mm.jjjj)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Art des Ausgangs"
        '
        'cmbArtAusgang
        '
        Me.cmbArtAusgang.FormattingEnabled = True
        Me.cmbArtAusgang.Items.AddRange(New Object() {"2 | Ausfuhr verzögert (Gestellung an der Ausgangszollstelle ist bereits erfolgt)", "4 | Ausgang erfolgt. Alternativnachweis liegt vor"})
        Me.cmbArtAusgang.Location = New System.Drawing.Point(220, 55)
        Me.cmbArtAusgang.Name = "cmbArtAusgang"
        Me.cmbArtAusgang.Size = New System.Drawing.Size(564, 21)
        Me.cmbArtAusgang.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtNiederlassungsnummer)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtTINAnmelder)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(795, 54)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Anmelder"
        '
        'txtNiederlassungsnummer
        '
        Me.txtNiederlassungsnummer.Location = New System.Drawing.Point(725, 22)
        Me.txtNiederlassungsnummer.MaxLength = 4
        Me.txtNiederlassungsnummer.Name = "txtNiederlassungsnummer"
        Me.txtNiederlassungsnummer.Size = New System.Drawing.Size(58, 21)
        Me.txtNiederlassungsnummer.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(517, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Niederlassungs-Nr."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "EORI-TIN"
        '
        'txtTINAnmelder
        '
        Me.txtTINAnmelder.Location = New System.Drawing.Point(219, 18)
        Me.txtTINAnmelder.MaxLength = 17
        Me.txtTINAnmelder.Name = "txtTINAnmelder"
        Me.txtTINAnmelder.Size = New System.Drawing.Size(250, 21)
        Me.txtTINAnmelder.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(12, 505)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(206, 23)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "Eingabe ok und senden"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(224, 505)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(206, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Abbruch"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.txtAusgangszollstelle)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txtAusfuhrzollstelle)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(13, 193)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(795, 54)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dienststellen"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(366, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(184, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Tatsächliche Ausgangszollstelle"
        '
        'txtAusgangszollstelle
        '
        Me.txtAusgangszollstelle.Location = New System.Drawing.Point(683, 20)
        Me.txtAusgangszollstelle.Name = "txtAusgangszollstelle"
        Me.txtAusgangszollstelle.Size = New System.Drawing.Size(100, 21)
        Me.txtAusgangszollstelle.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Ausfuhrzollstelle"
        '
        'txtAusfuhrzollstelle
        '
        Me.txtAusfuhrzollstelle.Location = New System.Drawing.Point(219, 20)
        Me.txtAusfuhrzollstelle.Name = "txtAusfuhrzollstelle"
        Me.txtAusfuhrzollstelle.Size = New System.Drawing.Size(100, 21)
        Me.txtAusfuhrzollstelle.TabIndex = 0
        '
        'grpSonstiges
        '
        Me.grpSonstiges.Controls.Add(Me.Label12)
        Me.grpSonstiges.Controls.Add(Me.txtVermerk)
        Me.grpSonstiges.Location = New System.Drawing.Point(13, 253)
        Me.grpSonstiges.Name = "grpSonstiges"
        Me.grpSonstiges.Size = New System.Drawing.Size(795, 79)
        Me.grpSonstiges.TabIndex = 6
        Me.grpSonstiges.TabStop = False
        Me.grpSonstiges.Text = "Sonstiges"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(137, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Vermerk / Sachverhalt"
        '
        'txtVermerk
        '
        Me.txtVermerk.Location = New System.Drawing.Point(219, 20)
        Me.txtVermerk.MaxLength = 350
        Me.txtVermerk.Multiline = True
        Me.txtVermerk.Name = "txtVermerk"
        Me.txtVermerk.Size = New System.Drawing.Size(564, 53)
        Me.txtVermerk.TabIndex = 0
        '
        'gbAlternativNachweis
        '
        Me.gbAlternativNachweis.Controls.Add(Me.dgvAlternativNachweis)
        Me.gbAlternativNachweis.Location = New System.Drawing.Point(13, 337)
        Me.gbAlternativNachweis.Name = "gbAlternativNachweis"
        Me.gbAlternativNachweis.Size = New System.Drawing.Size(795, 162)
        Me.gbAlternativNachweis.TabIndex = 8
        Me.gbAlternativNachweis.TabStop = False
        Me.gbAlternativNachweis.Text = "Alternativnachweise (anpassen, ggf. weitere hinzufügen)"
        '
        'dgvAlternativNachweis
        '
        Me.dgvAlternativNachweis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlternativNachweis.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ArtNachweis, Me.ArtDokument, Me.Qualifikator, Me.Referenz})
        Me.dgvAlternativNachweis.Location = New System.Drawing.Point(10, 20)
        Me.dgvAlternativNachweis.Name = "dgvAlternativNachweis"
        Me.dgvAlternativNachweis.Size = New System.Drawing.Size(773, 136)
        Me.dgvAlternativNachweis.TabIndex = 8
        '
        'ArtNachweis
        '
        Me.ArtNachweis.DataPropertyName = "ArtNachweis"
        Me.ArtNachweis.HeaderText = "Art Nachweis"
        Me.ArtNachweis.Name = "ArtNachweis"
        Me.ArtNachweis.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ArtNachweis.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ArtNachweis.Width = 280
        '
        'ArtDokument
        '
        Me.ArtDokument.DataPropertyName = "ArtDokument"
        Me.ArtDokument.HeaderText = "Art Dokument"
        Me.ArtDokument.Name = "ArtDokument"
        Me.ArtDokument.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ArtDokument.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ArtDokument.Width = 280
        '
        'Qualifikator
        '
        Me.Qualifikator.DataPropertyName = "Qualifikator"
        Me.Qualifikator.HeaderText = "Qual."
        Me.Qualifikator.Name = "Qualifikator"
        Me.Qualifikator.Width = 40
        '
        'Referenz
        '
        Me.Referenz.DataPropertyName = "Referenz"
        Me.Referenz.HeaderText = "Referenz"
        Me.Referenz.Name = "Referenz"
        '
        'dtpDatumAusgang
        '
        Me.dtpDatumAusgang.Location = New System.Drawing.Point(220, 82)
        Me.dtpDatumAusgang.Name = "dtpDatumAusgang"
        Me.dtpDatumAusgang.Size = New System.Drawing.Size(200, 21)
        Me.dtpDatumAusgang.TabIndex = 11
        '
        'WinNachverfolgung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 534)
        Me.Controls.Add(Me.gbAlternativNachweis)
        Me.Controls.Add(Me.grpSonstiges)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinNachverfolgung"
        Me.Text = "Nachverfolgung"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grpSonstiges.ResumeLayout(False)
        Me.grpSonstiges.PerformLayout()
        Me.gbAlternativNachweis.ResumeLayout(False)
        CType(Me.dgvAlternativNachweis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbArtAusgang As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMRN As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBezugsnummer As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTINAnmelder As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAusfuhrzollstelle As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtAusgangszollstelle As System.Windows.Forms.TextBox
    Friend WithEvents grpSonstiges As System.Windows.Forms.GroupBox
    Friend WithEvents txtVermerk As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtNiederlassungsnummer As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gbAlternativNachweis As System.Windows.Forms.GroupBox
    Friend WithEvents dgvAlternativNachweis As System.Windows.Forms.DataGridView
    Friend WithEvents ArtNachweis As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ArtDokument As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Qualifikator As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Referenz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dtpDatumAusgang As System.Windows.Forms.DateTimePicker
End Class
