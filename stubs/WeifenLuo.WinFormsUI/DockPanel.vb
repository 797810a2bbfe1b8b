' Stand-in for the old DockPanel Suite API (WeifenLuo.WinFormsUI), written from its callers only.
' Contents open as MDI children of the form that holds the DockPanel; docked states sit along that edge.

''' <summary>Where a content is shown. The first value is the default of ShowHint.</summary>
Public Enum DockState
    Document
    DockTop
    DockLeft
    DockBottom
    DockRight
End Enum

Public Interface IDockContent
End Interface

Public Delegate Function DeserializeDockContent(persistString As String) As IDockContent

''' <summary>A window the DockPanel shows.</summary>
Public Class DockContent
    Inherits Form
    Implements IDockContent

    Friend State As DockState
    Public Property ShowHint As DockState
    Public Property TabText As String

    Public Property CloseButton As Boolean
        Get
            Return ControlBox
        End Get
        Set(value As Boolean)
            ControlBox = value
        End Set
    End Property

    ''' <summary>The name SaveAsXml stores and LoadFromXml hands to the DeserializeDockContent delegate.</summary>
    Protected Friend Overridable Function GetPersistString() As String
        Return [GetType]().ToString()
    End Function

    ''' <summary>A content the panel already shows keeps its state (e.g. from LoadFromXml); ShowHint places a new one.</summary>
    Public Overloads Sub Show(panel As DockPanel)
        Show(panel, If(MdiParent IsNot Nothing, State, ShowHint))
    End Sub

    Public Overloads Sub Show(panel As DockPanel, dock As DockState)
        State = dock
        If TabText <> "" Then Text = TabText
        If panel Is Nothing Then Show() Else panel.Open(Me)
    End Sub
End Class

''' <summary>Holds the contents; stays hidden so it does not cover the MDI area of its form.</summary>
Public Class DockPanel
    Inherits Control

    Private ReadOnly list As New List(Of DockContent)
    Private client As MdiClient

    Public Sub New()
        Visible = False
    End Sub

    Public ReadOnly Property Documents As DockContent()
        Get
            Return list.Where(Function(c) c.State = DockState.Document).ToArray()
        End Get
    End Property

    Public ReadOnly Property ActiveDocument As DockContent
        Get
            Return Documents.FirstOrDefault(Function(c) c Is FindForm()?.ActiveMdiChild)
        End Get
    End Property

    Friend Sub Open(c As DockContent)
        Dim f = FindForm()
        If f Is Nothing OrElse Not f.IsMdiContainer Then c.Show() : Return
        If Not list.Contains(c) Then
            list.Add(c)
            AddHandler c.FormClosed, Sub() list.Remove(c)
        End If
        If client Is Nothing Then
            client = f.Controls.OfType(Of MdiClient)().First()
            AddHandler client.Resize, Sub() list.ForEach(AddressOf Place)
        End If
        c.MdiParent = f
        If c.State <> DockState.Document Then c.StartPosition = FormStartPosition.Manual
        c.Show()
        Place(c)
        c.Activate()
    End Sub

    Private Sub Place(c As DockContent)
        Dim s = client.ClientSize
        Select Case c.State
            Case DockState.DockLeft : c.SetBounds(0, 0, c.Width, s.Height)
            Case DockState.DockRight : c.SetBounds(s.Width - c.Width, 0, c.Width, s.Height)
            Case DockState.DockTop : c.SetBounds(0, 0, s.Width, c.Height)
            Case DockState.DockBottom : c.SetBounds(0, s.Height - c.Height, s.Width, c.Height)
        End Select
    End Sub

    ''' <summary>Writes each open content's persist string and state to the file.</summary>
    Public Sub SaveAsXml(fileName As String)
        Dim x = <DockPanel><%= From c In list Select <Content PersistString=<%= c.GetPersistString() %> DockState=<%= c.State.ToString() %>/> %></DockPanel>
        x.Save(fileName)
    End Sub

    ''' <summary>Shows, in its saved state, what the delegate returns for each persist string in the file.</summary>
    Public Sub LoadFromXml(fileName As String, deserializeContent As DeserializeDockContent)
        For Each e In XElement.Load(fileName).<Content>
            Dim c = TryCast(deserializeContent(e.@PersistString), DockContent)
            If c IsNot Nothing Then c.Show(Me, CType([Enum].Parse(GetType(DockState), e.@DockState), DockState))
        Next
    End Sub
End Class
