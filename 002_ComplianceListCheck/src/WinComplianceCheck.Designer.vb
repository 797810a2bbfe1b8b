<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WinComplianceCheck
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
        Me.txtProtokoll = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtProtokoll
        '
        Me.txtProtokoll.Location = New System.Drawing.Point(6, 12)
        Me.txtProtokoll.Multiline = True
        Me.txtProtokoll.Name = "txtProtokoll"
        Me.txtProtokoll.Size = New System.Drawing.Size(758, 107)
        Me.txtProtokoll.TabIndex = 0
        '
        'WinComplianceCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 125)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtProtokoll)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WinComplianceCheck"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtProtokoll As System.Windows.Forms.TextBox

End Class
