<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinComplianceCheck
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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.dgvListe = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.rbNotOk = New System.Windows.Forms.RadioButton()
        Me.rbOK = New System.Windows.Forms.RadioButton()
        Me.colReferenznummer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(376, 12)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(23, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(498, 381)
        Me.WebBrowser1.TabIndex = 1
        '
        'dgvListe
        '
        Me.dgvListe.AllowUserToAddRows = False
        Me.dgvListe.AllowUserToDeleteRows = False
        Me.dgvListe.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvListe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvListe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colReferenznummer, Me.colName, Me.Ort})
        Me.dgvListe.Location = New System.Drawing.Point(6, 131)
        Me.dgvListe.Name = "dgvListe"
        Me.dgvListe.Size = New System.Drawing.Size(364, 262)
        Me.dgvListe.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.rbNotOk)
        Me.GroupBox1.Controls.Add(Me.rbOK)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(364, 118)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Prüfergebnis bewerten"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 91)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "speichern"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'rbNotOk
        '
        Me.rbNotOk.BackColor = System.Drawing.Color.Red
        Me.rbNotOk.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbNotOk.ForeColor = System.Drawing.Color.White
        Me.rbNotOk.Location = New System.Drawing.Point(6, 55)
        Me.rbNotOk.Name = "rbNotOk"
        Me.rbNotOk.Size = New System.Drawing.Size(352, 30)
        Me.rbNotOk.TabIndex = 1
        Me.rbNotOk.TabStop = True
        Me.rbNotOk.Text = "Treffer bestätigen und in BadGuy-Liste aufnehmen"
        Me.rbNotOk.UseVisualStyleBackColor = False
        '
        'rbOK
        '
        Me.rbOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rbOK.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbOK.ForeColor = System.Drawing.Color.White
        Me.rbOK.Location = New System.Drawing.Point(6, 19)
        Me.rbOK.Name = "rbOK"
        Me.rbOK.Size = New System.Drawing.Size(352, 30)
        Me.rbOK.TabIndex = 0
        Me.rbOK.TabStop = True
        Me.rbOK.Text = "Treffer als unbedenklich einstufen und in GoodGuy-Liste aufnehmen"
        Me.rbOK.UseVisualStyleBackColor = False
        '
        'colReferenznummer
        '
        Me.colReferenznummer.DataPropertyName = "Referenznummer"
        Me.colReferenznummer.HeaderText = "Referenz"
        Me.colReferenznummer.Name = "colReferenznummer"
        Me.colReferenznummer.Width = 70
        '
        'colName
        '
        Me.colName.DataPropertyName = "Name"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.Width = 130
        '
        'Ort
        '
        Me.Ort.DataPropertyName = "Ort"
        Me.Ort.HeaderText = "Ort"
        Me.Ort.Name = "Ort"
        '
        'WinComplianceCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(974, 466)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dgvListe)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinComplianceCheck"
        Me.TabText = "WinComplianceCheck"
        Me.Text = "WinComplianceCheck"
        CType(Me.dgvListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents dgvListe As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbNotOk As System.Windows.Forms.RadioButton
    Friend WithEvents rbOK As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents colReferenznummer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ort As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
