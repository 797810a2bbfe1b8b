<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinMessenger
    Inherits WeifenLuo.WinFormsUI.DockContent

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WinMessenger))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageMessages = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.dgvMyMessages = New System.Windows.Forms.DataGridView()
        Me.TabPageEditor = New System.Windows.Forms.TabPage()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TabPagePublish = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvUserTypes = New System.Windows.Forms.DataGridView()
        Me.dgvGroupMembers = New System.Windows.Forms.DataGridView()
        Me.dgvGroups = New System.Windows.Forms.DataGridView()
        Me.dgvPublished = New System.Windows.Forms.DataGridView()
        Me.dgvUser = New System.Windows.Forms.DataGridView()
        Me.TabControl1.SuspendLayout()
        Me.TabPageMessages.SuspendLayout()
        CType(Me.dgvMyMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageEditor.SuspendLayout()
        Me.TabPagePublish.SuspendLayout()
        CType(Me.dgvUserTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvGroupMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPublished, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageMessages)
        Me.TabControl1.Controls.Add(Me.TabPageEditor)
        Me.TabControl1.Controls.Add(Me.TabPagePublish)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1055, 757)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageMessages
        '
        Me.TabPageMessages.Controls.Add(Me.WebBrowser1)
        Me.TabPageMessages.Controls.Add(Me.Label2)
        Me.TabPageMessages.Controls.Add(Me.lblUser)
        Me.TabPageMessages.Controls.Add(Me.dgvMyMessages)
        Me.TabPageMessages.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMessages.Name = "TabPageMessages"
        Me.TabPageMessages.Size = New System.Drawing.Size(1047, 731)
        Me.TabPageMessages.TabIndex = 2
        Me.TabPageMessages.Text = "Nachrichten"
        Me.TabPageMessages.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(14, 395)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(774, 328)
        Me.WebBrowser1.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Sie haben neue Nachrichten"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.Location = New System.Drawing.Point(11, 15)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(62, 18)
        Me.lblUser.TabIndex = 2
        Me.lblUser.Text = "Label2"
        '
        'dgvMyMessages
        '
        Me.dgvMyMessages.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgvMyMessages.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMyMessages.Location = New System.Drawing.Point(14, 74)
        Me.dgvMyMessages.Name = "dgvMyMessages"
        Me.dgvMyMessages.Size = New System.Drawing.Size(781, 301)
        Me.dgvMyMessages.TabIndex = 0
        '
        'TabPageEditor
        '
        Me.TabPageEditor.Controls.Add(Me.ComboBox1)
        Me.TabPageEditor.Controls.Add(Me.TextBox1)
        Me.TabPageEditor.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEditor.Name = "TabPageEditor"
        Me.TabPageEditor.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageEditor.Size = New System.Drawing.Size(1047, 731)
        Me.TabPageEditor.TabIndex = 0
        Me.TabPageEditor.Text = "Editor"
        Me.TabPageEditor.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(9, 13)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(158, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 40)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(744, 150)
        Me.TextBox1.TabIndex = 0
        '
        'TabPagePublish
        '
        Me.TabPagePublish.Controls.Add(Me.Label1)
        Me.TabPagePublish.Controls.Add(Me.dgvUserTypes)
        Me.TabPagePublish.Controls.Add(Me.dgvGroupMembers)
        Me.TabPagePublish.Controls.Add(Me.dgvGroups)
        Me.TabPagePublish.Controls.Add(Me.dgvPublished)
        Me.TabPagePublish.Controls.Add(Me.dgvUser)
        Me.TabPagePublish.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePublish.Name = "TabPagePublish"
        Me.TabPagePublish.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePublish.Size = New System.Drawing.Size(1047, 731)
        Me.TabPagePublish.TabIndex = 1
        Me.TabPagePublish.Text = "Publizieren"
        Me.TabPagePublish.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        '
        'dgvUserTypes
        '
        Me.dgvUserTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserTypes.Location = New System.Drawing.Point(8, 42)
        Me.dgvUserTypes.Name = "dgvUserTypes"
        Me.dgvUserTypes.Size = New System.Drawing.Size(181, 150)
        Me.dgvUserTypes.TabIndex = 4
        '
        'dgvGroupMembers
        '
        Me.dgvGroupMembers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGroupMembers.Location = New System.Drawing.Point(455, 42)
        Me.dgvGroupMembers.Name = "dgvGroupMembers"
        Me.dgvGroupMembers.Size = New System.Drawing.Size(317, 150)
        Me.dgvGroupMembers.TabIndex = 3
        '
        'dgvGroups
        '
        Me.dgvGroups.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGroups.Location = New System.Drawing.Point(195, 42)
        Me.dgvGroups.Name = "dgvGroups"
        Me.dgvGroups.Size = New System.Drawing.Size(187, 150)
        Me.dgvGroups.TabIndex = 2
        '
        'dgvPublished
        '
        Me.dgvPublished.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPublished.Location = New System.Drawing.Point(8, 458)
        Me.dgvPublished.Name = "dgvPublished"
        Me.dgvPublished.Size = New System.Drawing.Size(450, 153)
        Me.dgvPublished.TabIndex = 1
        '
        'dgvUser
        '
        Me.dgvUser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUser.Location = New System.Drawing.Point(8, 231)
        Me.dgvUser.Name = "dgvUser"
        Me.dgvUser.Size = New System.Drawing.Size(450, 195)
        Me.dgvUser.TabIndex = 0
        '
        'WinMessenger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1055, 757)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WinMessenger"
        Me.TabText = "WinMessenger"
        Me.Text = "WinMessenger"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageMessages.ResumeLayout(False)
        Me.TabPageMessages.PerformLayout()
        CType(Me.dgvMyMessages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageEditor.ResumeLayout(False)
        Me.TabPageEditor.PerformLayout()
        Me.TabPagePublish.ResumeLayout(False)
        Me.TabPagePublish.PerformLayout()
        CType(Me.dgvUserTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvGroupMembers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPublished, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageEditor As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePublish As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents dgvUser As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPublished As System.Windows.Forms.DataGridView
    Friend WithEvents dgvGroups As System.Windows.Forms.DataGridView
    Friend WithEvents dgvGroupMembers As System.Windows.Forms.DataGridView
    Friend WithEvents dgvUserTypes As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPageMessages As System.Windows.Forms.TabPage
    Friend WithEvents dgvMyMessages As System.Windows.Forms.DataGridView
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
