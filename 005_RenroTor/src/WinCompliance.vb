' Declares the controls and the private state of a dockable window based on the WeifenLuo docking
' library's DockContent, and releases its designer component container on disposal. The control
' fields use WithEvents, so event handlers elsewhere in the partial class can bind to them. The
' constructor calls InitializeComponent before doing anything else.
Imports System.Data.SqlClient
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Threading
Imports System.Windows.Forms
Imports RenroTor.WINModuleGlobals
Imports RenroTor.WinFormGlobals

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WinCompliance
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class bind to these controls through Handles clauses.
    ''' Assigning a new control to one of these fields detaches the handlers from the old control
    ''' and attaches them to the new one.
    ''' </summary>
    Friend WithEvents grpDataSourceSelect As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbDataSourceSelect As System.Windows.Forms.ComboBox
    Friend WithEvents grpTreffer As System.Windows.Forms.GroupBox
    Friend WithEvents dgvErgebnisListe As System.Windows.Forms.DataGridView
    Friend WithEvents grpDataSourceSearch As System.Windows.Forms.GroupBox
    Friend WithEvents dgvDataSource As System.Windows.Forms.DataGridView
    Friend WithEvents txtLand As System.Windows.Forms.TextBox
    Friend WithEvents dgvGoodGuys As System.Windows.Forms.DataGridView
    Friend WithEvents dgvBadGuys As System.Windows.Forms.DataGridView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtReferenzNummer As System.Windows.Forms.TextBox
    Friend WithEvents lblNameListe2 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCSFP As System.Windows.Forms.RadioButton
    Friend WithEvents cmbAllUsers As System.Windows.Forms.ComboBox
    Friend WithEvents lblAngelegtVon As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkMonat As System.Windows.Forms.CheckBox
    Friend WithEvents cmbMonat As System.Windows.Forms.ComboBox
    Friend WithEvents cmbJahr As System.Windows.Forms.ComboBox
    Friend WithEvents chkDatum As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnzTage As System.Windows.Forms.CheckBox
    Friend WithEvents lblDays2 As System.Windows.Forms.Label
    Friend WithEvents cmbDays As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonDPL As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCLT As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSDN As System.Windows.Forms.RadioButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox

    Private dtAll As DataTable
    Private dtSonderzeichenDel As DataTable
    Private IL As ImageList

    Private MnuCheck1 As WINMenu
    Private CheckTool1 As ToolStrip
    Private MnuCheckN As WINMenu
    Private CheckToolN As ToolStrip
    Private MnuSuche As WINMenu
    Private CheckSuche As ToolStrip

    Private MnuGoodGuy As WINMenu
    Private CheckGoodGuy As ToolStrip
    Private MnuBadGuy As WINMenu
    Private CheckBadGuy As ToolStrip

    Private IDCompliance As Long
    Private par As Type_OptionsCompliance

    Private dtAusschluss As DataTable

    Private wds As WINDataSource
    ''' <summary>
    ''' This starts as Nothing, so any code that reads it before assigning it must check for Nothing
    ''' first.
    ''' </summary>
    Private grpDatenquelle As GroupBox = Nothing


    ''' <summary>
    ''' Both tables start as Nothing rather than as empty DataTables, so reading a row or a count
    ''' before they are assigned would throw.
    ''' </summary>
    Private dtDataSources As DataTable = Nothing
    Private dtSessionList As DataTable = Nothing


    ''' <summary>
    ''' This starts as False, and so do FirstFilterSet and FormLoaded.
    ''' </summary>
    Private DataSourceOk As Boolean = False
    Private Progress As System.Windows.Forms.ToolStripProgressBar

    Public Schwellenwert As Double
    Private FirstFilterSet As Boolean = False
    Private MinDate As Date
    Private MaxDate As Date
    Private AnzahlTage As Integer = 0
    ''' <summary>
    ''' This starts at -1, while the other counters around it start at 0.
    ''' </summary>
    Private TimerCounter As Integer = -1
    Private UebersichtJahr As Integer = 0
    Private UebersichtMonat As Integer = 0

    ''' <summary>
    ''' VB declares arrays by their upper bound, so this array holds 8 elements, indexed 0 through
    ''' 7.
    ''' </summary>
    Private SanktionsFeldDef(7) As RenroTor.WINModuleGlobals.Type_FieldDef


    ''' <summary>
    ''' These fields have no initializer and take the language defaults of 0 and False. The DATA
    ''' pair below is set explicitly to 0 and True.
    ''' </summary>
    Private DBHandleCOMP As Integer
    Private LocalHostCOMP As Boolean
    Private DBHandleDATA As Integer = 0
    Private LocalHostDATA As Boolean = True

    Public MnuItemProgress As ToolStripItem


    Public _Container As Object

    ''' <summary>
    ''' ChangeDone starts as True and FormLoaded as False.
    ''' </summary>
    Private ChangeDone As Boolean = True
    Private FormLoaded As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs if disposing the components
        ' throws.
        Try
            ' AndAlso stops early, so the component container is touched only on an explicit
            ' Dispose call and only if it was created. When disposing is False, only the base
            ' Dispose runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
