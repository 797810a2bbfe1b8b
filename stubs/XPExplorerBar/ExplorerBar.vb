' Stand-in for the XPExplorerBar library, written from its callers only: a TaskPane stacks its
' Expandos; an Expando draws a header and stacks its TaskItems below it; a header click collapses it.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>Controls added here also become child controls of the owner, which then lays out again.</summary>
Public Class ControlList(Of T As Control)
    Inherits Collection(Of T)
    Private ReadOnly owner As Control

    Public Sub New(owner As Control)
        Me.owner = owner
    End Sub

    Public Sub AddRange(items As T())
        For Each i In items : Add(i) : Next
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As T)
        MyBase.InsertItem(index, item)
        owner.Controls.Add(item)
        owner.PerformLayout()
    End Sub
End Class

Public Class TaskPaneInfo
    Public Property BackImage As Image
End Class

Public Class ExpandoInfo
    Public Property NormalBackColor As Color = Color.FromArgb(214, 223, 247)
    Public Property SpecialBackColor As Color = Color.FromArgb(239, 243, 255)
End Class

Public Class HeaderInfo
    Public Property NormalGradientStartColor As Color = Color.White
    Public Property NormalGradientEndColor As Color = Color.FromArgb(199, 211, 247)
    Public Property SpecialBackColor As Color = Color.FromArgb(33, 93, 198)
    Public Property NormalTitleColor As Color = Color.FromArgb(33, 93, 198)
    Public Property TitleGradient As Boolean = True
    Public Property GradientOffset As Single
    ''' <summary>
    ''' OnPaint never reads GradientOffset or TitleRadius, so headers here have square corners,
    ''' whereas XPExplorerBar rounds the title's top corners by TitleRadius.
    ''' </summary>
    Public Property TitleRadius As Integer
End Class

Public Class ExplorerBarInfo
    Public Property ClassicTheme As Boolean
End Class

Public Class ThemeManager
    ''' <summary>Classic when the system draws no visual styles.</summary>
    Public Shared Function GetSystemExplorerBarSettings() As ExplorerBarInfo
        Return New ExplorerBarInfo With {.ClassicTheme = Not Application.RenderWithVisualStyles}
    End Function
End Class

Public Class ExpandoEventArgs
    Inherits EventArgs
End Class

''' <summary>A link in an Expando.</summary>
Public Class TaskItem
    Inherits Button

    Public Sub New()
        FlatStyle = FlatStyle.Flat
        FlatAppearance.BorderSize = 0
        ImageAlign = ContentAlignment.MiddleLeft
        TextImageRelation = TextImageRelation.ImageBeforeText
        BackColor = Color.Transparent
        ForeColor = Color.FromArgb(33, 93, 198)
        Cursor = Cursors.Hand
    End Sub
End Class

Public Class TaskPane
    Inherits Panel
    Implements ISupportInitialize

    Public ReadOnly Property Expandos As ControlList(Of Expando)
    Public ReadOnly Property CustomSettings As New TaskPaneInfo

    Public Sub New()
        Expandos = New ControlList(Of Expando)(Me)
        AutoScroll = True
        BackColor = Color.FromArgb(123, 162, 231)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        SuspendLayout()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        ResumeLayout()
    End Sub

    Public Sub UseClassicTheme()
        BackColor = SystemColors.Control
        CustomSettings.BackImage = Nothing
    End Sub

    Public Sub CollapseAllButOne(expando As Expando)
        For Each e In Expandos
            If e IsNot expando Then e.Collapsed = True
        Next
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        Dim m = AutoScrollMargin, y = m.Height + AutoScrollPosition.Y
        For Each e In Expandos.Where(Function(x) x.Visible)
            e.SetBounds(m.Width, y, ClientSize.Width - 2 * m.Width, e.Height)
            y += e.Height + m.Height
        Next
        AutoScrollMinSize = New Size(0, y - AutoScrollPosition.Y)
    End Sub

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        If CustomSettings.BackImage IsNot Nothing Then e.Graphics.DrawImage(CustomSettings.BackImage, 0, 0)
    End Sub
End Class

''' <summary>A group with a header and its Items stacked below.</summary>
Public Class Expando
    Inherits Control
    Implements ISupportInitialize

    Public Event StateChanged(sender As Object, e As ExpandoEventArgs)
    Public ReadOnly Property Items As ControlList(Of Control)
    Public ReadOnly Property CustomSettings As New ExpandoInfo
    Public ReadOnly Property CustomHeaderSettings As New HeaderInfo
    ''' <summary>
    ''' Animate is only stored in this stub, so a header click changes the height at once, whereas
    ''' XPExplorerBar slides the Expando open or shut when Animate is true.
    ''' </summary>
    Public Property Animate As Boolean
    Public Property AutoLayout As Boolean
    Public Property SpecialGroup As Boolean
    Public Property ExpandedHeight As Integer
    Public Property TitleImage As Image
    Public Property Watermark As Image
    Private _collapsed As Boolean

    Public Sub New()
        Items = New ControlList(Of Control)(Me)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        SuspendLayout()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        ResumeLayout()
    End Sub

    Private ReadOnly Property HeaderHeight As Integer
        Get
            Return Math.Max(25, If(TitleImage?.Height, 0))
        End Get
    End Property

    Public Property Collapsed As Boolean
        Get
            Return _collapsed
        End Get
        Set(value As Boolean)
            If value = _collapsed Then Return
            _collapsed = value
            PerformLayout()
            RaiseEvent StateChanged(Me, New ExpandoEventArgs)
        End Set
    End Property

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        Dim y = HeaderHeight + 4
        For Each i In Items.Where(Function(x) x.Visible)
            i.SetBounds(8, y, Width - 16, Math.Max(20, i.Font.Height + 6))
            y += i.Height + 2
        Next
        ' Each layout overwrites ExpandedHeight with the stacked items' height, whatever
        ' AutoLayout holds; in XPExplorerBar a height set with AutoLayout off is kept.
        ExpandedHeight = y + 4
        Height = If(_collapsed, HeaderHeight, ExpandedHeight)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        If e.Y < HeaderHeight Then Collapsed = Not Collapsed
        MyBase.OnMouseClick(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim h = CustomHeaderSettings, hr = New Rectangle(0, 0, Width, HeaderHeight)
        Using body As New SolidBrush(If(SpecialGroup, CustomSettings.SpecialBackColor, CustomSettings.NormalBackColor)),
              head As Brush = If(SpecialGroup, New SolidBrush(h.SpecialBackColor), If(h.TitleGradient,
                      New LinearGradientBrush(hr, h.NormalGradientStartColor, h.NormalGradientEndColor, LinearGradientMode.Horizontal), New SolidBrush(h.NormalGradientEndColor)))
            e.Graphics.FillRectangle(body, 0, hr.Bottom, Width, Height - hr.Bottom)
            e.Graphics.FillRectangle(head, hr)
        End Using
        If Watermark IsNot Nothing AndAlso Not _collapsed Then e.Graphics.DrawImage(Watermark, Width - Watermark.Width, Height - Watermark.Height)
        Dim x = 6
        If TitleImage IsNot Nothing Then e.Graphics.DrawImage(TitleImage, 2, 0) : x += TitleImage.Width
        Using f As New Font(Font, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, If(_collapsed, "▸ ", "▾ ") & Text, f, New Rectangle(x, 0, Width - x, hr.Height),
                                  If(SpecialGroup, Color.White, h.NormalTitleColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Using
    End Sub
End Class
