<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAWAESVorgaenge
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
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tvVorgaenge = New System.Windows.Forms.TreeView
        Me.tvRequests = New System.Windows.Forms.TreeView
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvVorgaenge)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tvRequests)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Size = New System.Drawing.Size(662, 342)
        Me.SplitContainer1.SplitterDistance = 171
        Me.SplitContainer1.TabIndex = 1
        '
        'tvVorgaenge
        '
        Me.tvVorgaenge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvVorgaenge.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvVorgaenge.Location = New System.Drawing.Point(0, 0)
        Me.tvVorgaenge.Name = "tvVorgaenge"
        Me.tvVorgaenge.Size = New System.Drawing.Size(662, 171)
        Me.tvVorgaenge.TabIndex = 1
        '
        'tvRequests
        '
        Me.tvRequests.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRequests.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvRequests.Location = New System.Drawing.Point(0, 0)
        Me.tvRequests.Name = "tvRequests"
        Me.tvRequests.Size = New System.Drawing.Size(662, 167)
        Me.tvRequests.TabIndex = 2
        '
        'FAWAESVorgaenge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 342)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "FAWAESVorgaenge"
        Me.TabText = "FAWAESVorgaenge"
        Me.Text = "FAWAESVorgaenge"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvVorgaenge As System.Windows.Forms.TreeView
    Friend WithEvents tvRequests As System.Windows.Forms.TreeView
End Class
