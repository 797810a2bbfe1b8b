<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
    Inherits RenroTor.frmChildForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.Expando1 = New XPExplorerBar.Expando
        Me.TaskPane1 = New XPExplorerBar.TaskPane
        Me.Expando2 = New XPExplorerBar.Expando
        Me.Expando3 = New XPExplorerBar.Expando
        Me.Expando4 = New XPExplorerBar.Expando
        Me.Expando5 = New XPExplorerBar.Expando
        Me.Expando6 = New XPExplorerBar.Expando
        Me.Expando7 = New XPExplorerBar.Expando
        CType(Me.Expando1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TaskPane1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TaskPane1.SuspendLayout()
        CType(Me.Expando2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Expando3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Expando4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Expando5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Expando6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Expando7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Expando2
        '
        Me.Expando2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando2.Animate = True
        Me.Expando2.AutoLayout = True
        Me.Expando2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Expando2.CustomSettings.NormalBackColor = System.Drawing.Color.White
        Me.Expando2.CustomSettings.SpecialBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Expando2.ExpandedHeight = 46
        Me.Expando2.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando2.Location = New System.Drawing.Point(12, 12)
        Me.Expando2.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando2.Name = "Expando2"
        Me.Expando2.Size = New System.Drawing.Size(373, 46)
        Me.Expando2.SpecialGroup = True
        Me.Expando2.TabIndex = 0
        Me.Expando2.Text = "Formularwesen"
        Me.Expando2.TitleImage = Me.ILLarge.Images(1)
        Me.Expando2.Watermark = CType(resources.GetObject("Expando2.Watermark"), System.Drawing.Image)
        '
        'TaskPane1
        '
        Me.TaskPane1.AutoScrollMargin = New System.Drawing.Size(12, 12)
        Me.TaskPane1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TaskPane1.CustomSettings.BackImage = CType(resources.GetObject("resource.BackImage"), System.Drawing.Image)
        Me.TaskPane1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaskPane1.Expandos.AddRange(New XPExplorerBar.Expando() {Me.Expando1, Me.Expando2, Me.Expando3, Me.Expando4, Me.Expando5, Me.Expando6, Me.Expando7})
        Me.TaskPane1.Location = New System.Drawing.Point(0, 0)
        Me.TaskPane1.Margin = New System.Windows.Forms.Padding(2)
        Me.TaskPane1.Name = "TaskPane1"
        Me.TaskPane1.Size = New System.Drawing.Size(397, 266)
        Me.TaskPane1.TabIndex = 1
        Me.TaskPane1.Text = "TaskPane1"
        '
        'Expando3
        '
        Me.Expando3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando3.Animate = True
        Me.Expando3.AutoLayout = True
        Me.Expando3.ExpandedHeight = 46
        Me.Expando3.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando3.Location = New System.Drawing.Point(12, 70)
        Me.Expando3.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando3.Name = "Expando3"
        Me.Expando3.Size = New System.Drawing.Size(373, 46)
        Me.Expando3.TitleImage = Me.ILLarge.Images(6)
        Me.Expando3.SpecialGroup = True
        Me.Expando3.TabIndex = 1
        Me.Expando3.Text = "INTRASTAT"
        '
        'Expando5
        '
        Me.Expando5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando5.Animate = True
        Me.Expando5.AutoLayout = True
        Me.Expando5.ExpandedHeight = 46
        Me.Expando5.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando5.Location = New System.Drawing.Point(12, 70)
        Me.Expando5.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando5.Name = "Expando5"
        Me.Expando5.Size = New System.Drawing.Size(373, 46)
        Me.Expando5.TitleImage = Me.ILLarge.Images(3)
        Me.Expando5.SpecialGroup = True
        Me.Expando5.TabIndex = 1
        Me.Expando5.Text = "Stammdaten"
        '
        'Expando1
        '
        Me.Expando1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando1.Animate = True
        Me.Expando1.AutoLayout = True
        Me.Expando1.ExpandedHeight = 46
        Me.Expando1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Expando1.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando1.Location = New System.Drawing.Point(12, 128)
        Me.Expando1.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando1.Name = "Expando1"
        Me.Expando1.Size = New System.Drawing.Size(373, 46)
        Me.Expando1.SpecialGroup = True
        Me.Expando1.TitleImage = Me.ILLarge.Images(7)
        Me.Expando1.TabIndex = 1
        Me.Expando1.Text = "ATLAS Ausfuhr"
        '
        'Expando4
        '
        Me.Expando4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando4.Animate = True
        Me.Expando4.AutoLayout = True
        Me.Expando4.ExpandedHeight = 46
        Me.Expando4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Expando4.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando4.Location = New System.Drawing.Point(12, 128)
        Me.Expando4.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando4.Name = "Expando4"
        Me.Expando4.Size = New System.Drawing.Size(373, 46)
        Me.Expando4.SpecialGroup = True
        Me.Expando4.TitleImage = Me.ILLarge.Images(9)
        Me.Expando4.TabIndex = 1
        Me.Expando4.Text = "Compliance"
        '
        'Expando6
        '
        Me.Expando6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando6.Animate = True
        Me.Expando6.AutoLayout = True
        Me.Expando6.ExpandedHeight = 46
        Me.Expando6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Expando6.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando6.Location = New System.Drawing.Point(12, 128)
        Me.Expando6.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando6.Name = "Expando6"
        Me.Expando6.Size = New System.Drawing.Size(373, 46)
        Me.Expando6.SpecialGroup = True
        Me.Expando6.TitleImage = Me.ILLarge.Images(4)
        Me.Expando6.TabIndex = 1
        Me.Expando6.Text = "Service"
        '
        'Expando7
        '
        Me.Expando7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Expando7.Animate = True
        Me.Expando7.AutoLayout = True
        Me.Expando7.ExpandedHeight = 46
        Me.Expando7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Expando7.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.Expando7.Location = New System.Drawing.Point(12, 128)
        Me.Expando7.Margin = New System.Windows.Forms.Padding(2)
        Me.Expando7.Name = "Expando7"
        Me.Expando7.Size = New System.Drawing.Size(373, 46)
        Me.Expando7.SpecialGroup = True
        Me.Expando7.TitleImage = Me.ILLarge.Images(5)
        Me.Expando7.TabIndex = 1
        Me.Expando7.Text = "Verwaltung"
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 266)
        Me.Controls.Add(Me.TaskPane1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "main"
        Me.TabText = "Hauptmenü"
        Me.Text = "Hauptmenü"
        CType(Me.Expando1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TaskPane1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TaskPane1.ResumeLayout(False)
        CType(Me.Expando2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Expando3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Expando4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Expando5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Expando6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Expando7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Expando1 As XPExplorerBar.Expando
    Friend WithEvents TaskPane1 As XPExplorerBar.TaskPane
    Friend WithEvents Expando2 As XPExplorerBar.Expando
    Friend WithEvents Expando3 As XPExplorerBar.Expando
    Friend WithEvents Expando4 As XPExplorerBar.Expando
    Friend WithEvents Expando5 As XPExplorerBar.Expando
    Friend WithEvents Expando6 As XPExplorerBar.Expando
    Friend WithEvents Expando7 As XPExplorerBar.Expando
End Class
