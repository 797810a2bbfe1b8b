<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYRIROLizenzverwaltung
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvModule = New System.Windows.Forms.DataGridView()
        Me.colX = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colTage = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgvAlleLizenzen = New System.Windows.Forms.DataGridView()
        Me.LizenzNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Version = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Action = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Ok = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Lizenzmodule = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvAnsprechpartner = New System.Windows.Forms.DataGridView()
        Me.txtModulNr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtModulCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtModulName = New System.Windows.Forms.TextBox()
        CType(Me.dgvModule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAlleLizenzen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAnsprechpartner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvModule
        '
        Me.dgvModule.AllowUserToAddRows = False
        Me.dgvModule.AllowUserToDeleteRows = False
        Me.dgvModule.AllowUserToResizeColumns = False
        Me.dgvModule.AllowUserToResizeRows = False
        Me.dgvModule.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvModule.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvModule.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvModule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvModule.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colX, Me.colTage})
        Me.dgvModule.Location = New System.Drawing.Point(5, 214)
        Me.dgvModule.Name = "dgvModule"
        Me.dgvModule.RowHeadersWidth = 20
        Me.dgvModule.Size = New System.Drawing.Size(778, 228)
        Me.dgvModule.TabIndex = 0
        '
        'colX
        '
        Me.colX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colX.HeaderText = "x"
        Me.colX.Name = "colX"
        Me.colX.Width = 20
        '
        'colTage
        '
        Me.colTage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colTage.HeaderText = "Tage"
        Me.colTage.Items.AddRange(New Object() {"", "30", "29", "28", "27", "26", "25", "24", "23", "22", "21", "20", "19", "18", "17", "16", "15", "14", "13", "12", "11", "10", "9", "8", "7", "6", "5", "4", "3", "2", "1"})
        Me.colTage.Name = "colTage"
        Me.colTage.Width = 40
        '
        'dgvAlleLizenzen
        '
        Me.dgvAlleLizenzen.AllowUserToAddRows = False
        Me.dgvAlleLizenzen.AllowUserToDeleteRows = False
        Me.dgvAlleLizenzen.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvAlleLizenzen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAlleLizenzen.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvAlleLizenzen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlleLizenzen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LizenzNr, Me.Version, Me.Action, Me.Ok, Me.Lizenzmodule})
        Me.dgvAlleLizenzen.Location = New System.Drawing.Point(5, 117)
        Me.dgvAlleLizenzen.MultiSelect = False
        Me.dgvAlleLizenzen.Name = "dgvAlleLizenzen"
        Me.dgvAlleLizenzen.RowHeadersWidth = 20
        Me.dgvAlleLizenzen.Size = New System.Drawing.Size(778, 91)
        Me.dgvAlleLizenzen.TabIndex = 1
        '
        'LizenzNr
        '
        Me.LizenzNr.HeaderText = "Lizenz-Nr."
        Me.LizenzNr.Name = "LizenzNr"
        Me.LizenzNr.Width = 70
        '
        'Version
        '
        Me.Version.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Version.HeaderText = "Vers."
        Me.Version.Items.AddRange(New Object() {"4.3", "4.4", "5.0", "5.1", "6.0"})
        Me.Version.Name = "Version"
        Me.Version.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Version.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Version.Width = 60
        '
        'Action
        '
        Me.Action.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Action.HeaderText = "zu tun"
        Me.Action.Items.AddRange(New Object() {"", "löschen", "ändern", "sperren", "speichern"})
        Me.Action.Name = "Action"
        Me.Action.Width = 75
        '
        'Ok
        '
        Me.Ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Ok.HeaderText = "ok"
        Me.Ok.Name = "Ok"
        Me.Ok.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Ok.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Ok.Width = 20
        '
        'Lizenzmodule
        '
        Me.Lizenzmodule.HeaderText = "Freigeschaltete Formulare und Module"
        Me.Lizenzmodule.Name = "Lizenzmodule"
        Me.Lizenzmodule.Width = 250
        '
        'dgvAnsprechpartner
        '
        Me.dgvAnsprechpartner.AllowUserToAddRows = False
        Me.dgvAnsprechpartner.AllowUserToDeleteRows = False
        Me.dgvAnsprechpartner.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvAnsprechpartner.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAnsprechpartner.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvAnsprechpartner.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAnsprechpartner.Location = New System.Drawing.Point(5, 26)
        Me.dgvAnsprechpartner.Name = "dgvAnsprechpartner"
        Me.dgvAnsprechpartner.RowHeadersWidth = 20
        Me.dgvAnsprechpartner.Size = New System.Drawing.Size(778, 86)
        Me.dgvAnsprechpartner.TabIndex = 4
        '
        'txtModulNr
        '
        Me.txtModulNr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtModulNr.Location = New System.Drawing.Point(148, 448)
        Me.txtModulNr.Name = "txtModulNr"
        Me.txtModulNr.Size = New System.Drawing.Size(40, 14)
        Me.txtModulNr.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 448)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Filtern nach Modul-Nr."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(210, 448)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Modul-Code"
        '
        'txtModulCode
        '
        Me.txtModulCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtModulCode.Location = New System.Drawing.Point(292, 448)
        Me.txtModulCode.Name = "txtModulCode"
        Me.txtModulCode.Size = New System.Drawing.Size(40, 14)
        Me.txtModulCode.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(348, 448)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Modul-Name"
        '
        'txtModulName
        '
        Me.txtModulName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtModulName.Location = New System.Drawing.Point(436, 448)
        Me.txtModulName.Name = "txtModulName"
        Me.txtModulName.Size = New System.Drawing.Size(346, 14)
        Me.txtModulName.TabIndex = 10
        '
        'SYRIROLizenzverwaltung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(789, 469)
        Me.Controls.Add(Me.txtModulName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtModulCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtModulNr)
        Me.Controls.Add(Me.dgvAnsprechpartner)
        Me.Controls.Add(Me.dgvAlleLizenzen)
        Me.Controls.Add(Me.dgvModule)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SYRIROLizenzverwaltung"
        Me.TabText = "SYRIROMakeLizenz4x5x"
        Me.Text = "SYRIROMakeLizenz4x5x"
        CType(Me.dgvModule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAlleLizenzen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAnsprechpartner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvModule As System.Windows.Forms.DataGridView
    Friend WithEvents dgvAlleLizenzen As System.Windows.Forms.DataGridView
    Friend WithEvents dgvAnsprechpartner As System.Windows.Forms.DataGridView
    Friend WithEvents txtModulNr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtModulCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtModulName As System.Windows.Forms.TextBox
    Friend WithEvents colX As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colTage As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents LizenzNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Version As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Action As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Ok As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Lizenzmodule As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
