<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinFindReplace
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
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.txtReplace = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFieldName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnReplace = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbReplaceOpt1 = New System.Windows.Forms.RadioButton
        Me.rbReplaceOpt2 = New System.Windows.Forms.RadioButton
        Me.rbReplaceOpt3 = New System.Windows.Forms.RadioButton
        Me.btnContinue = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(31, 94)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(439, 21)
        Me.txtSearch.TabIndex = 0
        '
        'txtReplace
        '
        Me.txtReplace.Location = New System.Drawing.Point(31, 144)
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.Size = New System.Drawing.Size(439, 21)
        Me.txtReplace.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Suchen/Ersetzen in Feld"
        '
        'txtFieldName
        '
        Me.txtFieldName.Location = New System.Drawing.Point(31, 44)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(439, 21)
        Me.txtFieldName.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Suchen von"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Ersetzen durch"
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(31, 323)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(124, 23)
        Me.btnReplace.TabIndex = 6
        Me.btnReplace.Text = "Ersetzen"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbReplaceOpt3)
        Me.GroupBox1.Controls.Add(Me.rbReplaceOpt2)
        Me.GroupBox1.Controls.Add(Me.rbReplaceOpt1)
        Me.GroupBox1.Location = New System.Drawing.Point(31, 186)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(439, 110)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ersetzen"
        '
        'rbReplaceOpt1
        '
        Me.rbReplaceOpt1.AutoSize = True
        Me.rbReplaceOpt1.Location = New System.Drawing.Point(23, 31)
        Me.rbReplaceOpt1.Name = "rbReplaceOpt1"
        Me.rbReplaceOpt1.Size = New System.Drawing.Size(101, 17)
        Me.rbReplaceOpt1.TabIndex = 0
        Me.rbReplaceOpt1.TabStop = True
        Me.rbReplaceOpt1.Text = "RadioButton1"
        Me.rbReplaceOpt1.UseVisualStyleBackColor = True
        '
        'rbReplaceOpt2
        '
        Me.rbReplaceOpt2.AutoSize = True
        Me.rbReplaceOpt2.Location = New System.Drawing.Point(23, 54)
        Me.rbReplaceOpt2.Name = "rbReplaceOpt2"
        Me.rbReplaceOpt2.Size = New System.Drawing.Size(101, 17)
        Me.rbReplaceOpt2.TabIndex = 1
        Me.rbReplaceOpt2.TabStop = True
        Me.rbReplaceOpt2.Text = "RadioButton2"
        Me.rbReplaceOpt2.UseVisualStyleBackColor = True
        '
        'rbReplaceOpt3
        '
        Me.rbReplaceOpt3.AutoSize = True
        Me.rbReplaceOpt3.Location = New System.Drawing.Point(23, 77)
        Me.rbReplaceOpt3.Name = "rbReplaceOpt3"
        Me.rbReplaceOpt3.Size = New System.Drawing.Size(101, 17)
        Me.rbReplaceOpt3.TabIndex = 2
        Me.rbReplaceOpt3.TabStop = True
        Me.rbReplaceOpt3.Text = "RadioButton3"
        Me.rbReplaceOpt3.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.Location = New System.Drawing.Point(161, 323)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(124, 23)
        Me.btnContinue.TabIndex = 9
        Me.btnContinue.Text = "Weitersuchen"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(346, 323)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(124, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Beenden"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'WinFindReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 358)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFieldName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtReplace)
        Me.Controls.Add(Me.txtSearch)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinFindReplace"
        Me.Text = "WinFindReplace"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents txtReplace As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFieldName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbReplaceOpt3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbReplaceOpt2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbReplaceOpt1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
