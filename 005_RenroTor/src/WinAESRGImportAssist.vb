' Declares the designer half of a dockable window that works on invoices, their positions,
' consolidated positions, and pack and document models, and holds the state the rest of the class
' shares. The toolbar buttons, grids, split containers and text box are fields raised with
' WithEvents so that handlers can bind to them. The state fields start empty, at Nothing or at -1
' before any data loads. Dispose frees the component container and then the base window.
Imports GarlaVex.COMModuleGlobals
Imports System.Data.SqlClient
Imports WeifenLuo.WinFormsUI.Docking
Imports GarlaVex.IH_DataGlobals
Imports GarlaVex.com.tia.z3

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WinAESRGImportAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base dock window is always disposed, even if freeing the
        ' components throws.
        Try
            ' Components are freed only on an explicit dispose and only when the container exists;
            ' on the finalizer path, disposing is False and they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripButtonSaveTabelle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDeleteTabelle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSelectPack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonDeleteAllModelle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDeleteModell As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonNewModell As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCopyValueAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer17 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvInvoices As System.Windows.Forms.DataGridView
    Friend WithEvents dgvBelegPos As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer18 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvInvoicePosVerd As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer19 As System.Windows.Forms.SplitContainer
    Friend WithEvents txtWBezVerd As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripButtonMakeUZ As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMakeEUR1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMakeUZVerd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMakeEUR1Verd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonMakeAMVerd As System.Windows.Forms.ToolStripButton

    Public MnuItemProgress As System.Windows.Forms.ToolStripItem
    Private mnu As WINMenu
    Private IL As ImageList
    Public ServerHandle As Integer = 0
    Private KDNrAkt As String = ""
    ''' <summary>
    ''' Comma-separated list of six column names in a fixed order: Reihenfolge, Warennummer,
    ''' Ursprungsregion, StatVerfahren, Pack-Modell and Unterlagen-Modell.
    ''' </summary>
    Private VerdichtenNach As String = "Reihenfolge,Warennummer,Ursprungsregion,StatVerfahren,Pack-Modell,Unterlagen-Modell"
    ''' <summary>
    ''' Same as VerdichtenNach, but with Geschaeftsart inserted after Warennummer, which makes seven
    ''' columns.
    ''' </summary>
    Private VerdichtenNachMitAdG As String = "Reihenfolge,Warennummer,Geschaeftsart,Ursprungsregion,StatVerfahren,Pack-Modell,Unterlagen-Modell"
    Private SortierenNachReihenfolge As String = "Reihenfolge"
    Private dtInvoice As DataTable = Nothing
    Private dtInvoiceCopy As DataTable = Nothing
    Private dtInvoicePos As DataTable = Nothing
    Private dtInvoicePosSort As DataTable = Nothing
    Private dtInvoicePosVerd As DataTable = Nothing
    Private dsAM As DataSet
    Private Lizenznummer As String = "<LIZENZNUMMER>"
    Private Firmennummer As String = "<FIRMENNUMMER>"
    Private Partnernummer As String = "<PARTNERNUMMER>"
    Private UserNr As String = "01"
    Private MainID As String = ""
    Private PackModelle() As DataTable
    Private UnterlagenModelle() As DataTable
    Private SendungVerdichten As Boolean = False
    Private RessCodeAkt As String = ""
    ''' <summary>
    ''' The six current-cell trackers for the position, pack and document grids start at -1, a value
    ''' that no grid row or column index can take.
    ''' </summary>
    Private dgvPosCurrentColumn As Integer = -1
    Private dgvPosCurrentRow As Integer = -1
    Private dgvPackCurrentColumn As Integer = -1
    Private dgvPackCurrentRow As Integer = -1
    Private dgvUnterlagenCurrentColumn As Integer = -1
    Private dgvUnterlagenCurrentRow As Integer = -1
    Private dgvAkt As DataGridView = Nothing
    Private dgvCurrentCell As DataGridViewCell = Nothing
    Private connsage As Type_Conn = New Type_Conn
    Private conndata As Type_Conn = New Type_Conn
    Private connobj As Type_Conn = New Type_Conn
    Private CountPosErr As Integer
    Private Schema As String = ""
    Private SQLSelectInvoices As String = ""
    Private SQLSelectInvoicePos As String = ""
    ''' <summary>
    ''' Starts at -1, which is below any valid row index.
    ''' </summary>
    Private InvoiceIndex As Integer = -1
    ''' <summary>
    ''' Three pack column names, kept in this order.
    ''' </summary>
    Private FieldNamesPack() As String = {"Pack-Anz", "Pack-Name", "Pack-Kennzeichen"}
    ''' <summary>
    ''' Ten document column names in a fixed order, from Typ through Abschreibungsmenge.
    ''' </summary>
    Private FieldNamesUnterlagen() As String = {"Typ", "Qualifizierung", _
          "Referenz", "Zusatz", "Detail", "Ausstellungsdatum", _
          "Gültigkeitsende", "Wert Unterlage", "Masseinheit Unterlage", _
          "Abschreibungsmenge"}
    ''' <summary>
    ''' One statement declares two String fields, and the trailing comma carries it onto the next
    ''' line. Both start as empty strings.
    ''' </summary>
    Private InvoiceNrList As String = "",
    InvoiceNrListVorh As String = ""
    Private LastTabIndex As Integer = -1
    ''' <summary>
    ''' Constant length limit of 250, fixed at compile time.
    ''' </summary>
    Private Const BEZMAXLEN As Integer = 250
    Private OkVerd As Boolean = True

    ''' <summary>
    ''' Builds the child controls through InitializeComponent, so the WithEvents control fields are
    ''' set only after this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
