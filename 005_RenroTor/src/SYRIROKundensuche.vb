' Declares a partial form class that docks into a WeifenLuo DockContent host and holds the
' controls and working state of a customer search screen. Text boxes, check boxes, picture boxes,
' a combo box and three grids are declared WithEvents, so handlers in this class bound with
' Handles fire on their events. Below them are DataTable fields, change and load flags, counters,
' and var-prefixed strings and booleans whose names pair with the input controls. The constructor
' calls InitializeComponent, and Dispose releases the component container before the base
' DockContent.
Imports RenroTor.basTools.clsTools
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports RenroTor.windowSYRIROTable
Imports RenroTor.Macro_Definitionen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Nothing check covers a form whose container was never assigned. With disposing
        ' False, as on the finalizer path, only the base cleanup runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whatever the disposing flag is, and only after the container is
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtKundennummer As System.Windows.Forms.TextBox
    Friend WithEvents txtFirma As System.Windows.Forms.TextBox

    Friend WithEvents lblDokumentname As System.Windows.Forms.Label
    Friend WithEvents lblZeitVonGeaendert As System.Windows.Forms.Label
    Friend WithEvents txtUserGeaendert As System.Windows.Forms.TextBox
    Friend WithEvents lblBisGeaendert As System.Windows.Forms.Label
    Friend WithEvents txtGeaendertBis As System.Windows.Forms.TextBox
    Friend WithEvents picGeaendertVon As System.Windows.Forms.PictureBox
    Friend WithEvents txtGeaendertVon As System.Windows.Forms.TextBox
    Friend WithEvents lblZeitVonAngelegt As System.Windows.Forms.Label

    Friend WithEvents txtUserAngelegt As System.Windows.Forms.TextBox
    Friend WithEvents lblGeandertVon As System.Windows.Forms.Label
    Friend WithEvents lblBisAngelegt As System.Windows.Forms.Label

    Friend WithEvents lblAngelegtVon As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' dgvFirmen, dgvPersonen and dgvUser are the three grids. The DataTable fields dt_personen and
    ''' dt_user below pair by name with the last two.
    ''' </summary>
    Friend WithEvents dgvFirmen As System.Windows.Forms.DataGridView
    Friend WithEvents txtAngelegtBis As System.Windows.Forms.TextBox
    Friend WithEvents picAngelegtVon As System.Windows.Forms.PictureBox
    Friend WithEvents txtAngelegtVon As System.Windows.Forms.TextBox
    Friend WithEvents picFormular As System.Windows.Forms.PictureBox


    Friend WithEvents txtPartner As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtZusatz As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPLZ As System.Windows.Forms.TextBox
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dgvPersonen As System.Windows.Forms.DataGridView
    Friend WithEvents chkInaktiv As System.Windows.Forms.CheckBox
    Friend WithEvents chkGesperrt As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents chkWartungsvertrag As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtRechenzentrum As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtPreismodell As System.Windows.Forms.TextBox
    Friend WithEvents chkNewsletter As System.Windows.Forms.CheckBox
    Friend WithEvents picGeaendertBis As System.Windows.Forms.PictureBox
    Friend WithEvents picAngelegtBis As System.Windows.Forms.PictureBox
    Friend WithEvents dgvUser As System.Windows.Forms.DataGridView
    Friend WithEvents chkSuchmodus As System.Windows.Forms.CheckBox
    Friend WithEvents lblNaechsteFirma As System.Windows.Forms.Label
    Friend WithEvents txtFirmenNummer As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLizenzNr As System.Windows.Forms.TextBox
    Friend WithEvents lblListe As System.Windows.Forms.Label
    Friend WithEvents cmbPreismodelle As System.Windows.Forms.ComboBox
    Friend WithEvents txtRabatt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMailSuche As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label

    ''' <summary>
    ''' Typed as ToolStripItem, so any strip item can be stored here, not only a progress bar.
    ''' </summary>
    Public ProgressBar As ToolStripItem
    ''' <summary>
    ''' Typed as Object, so callers must cast it before using members of the actual host.
    ''' </summary>
    Public _Container As Object

    ''' <summary>
    ''' These have no initializer, so they start as Nothing and readers must expect that until they
    ''' are assigned.
    ''' </summary>
    Public InfoFensterKunden As SYRIROWinInfo
    Public TableName As String

    ''' <summary>
    ''' At class level Dim means Private. With no initializer, both tables are Nothing until
    ''' assigned.
    ''' </summary>
    Dim dt_user As System.Data.DataTable
    Dim dt_personen As System.Data.DataTable

    ''' <summary>
    ''' All three flags start False, so a new form reports no person or user edits and no loaded
    ''' company.
    ''' </summary>
    Dim PersonenGeaendert As Boolean = False
    Dim UserGeaendert As Boolean = False
    Dim FirmaGeladen As Boolean = False

    Dim Mnu As WINMenu

    ''' <summary>
    ''' Starting as Nothing keeps a list that was never assigned distinct from an assigned DataTable
    ''' with zero rows.
    ''' </summary>
    Dim dtfirmen_alle As System.Data.DataTable = Nothing
    Dim dtlizenzen_alle As System.Data.DataTable = Nothing
    Dim dtemails_alle As System.Data.DataTable = Nothing


    ''' <summary>
    ''' Unlike the var fields below, these start as empty strings, so string operations on them need
    ''' no Nothing check.
    ''' </summary>
    Private varAnredeAngebot As String = ""
    Private varNameAngebot As String = ""
    Private varEMailAngebot As String = ""

    ''' <summary>
    ''' Strings without an initializer start as Nothing, while the Boolean fields start False.
    ''' </summary>
    Private varPartnerNr As String
    Private varKundenNr As String
    Private varFirmenNr As String
    Private varFirma As String
    Private varZusatz As String
    Private varStrasse As String
    Private varPLZ As String
    Private varOrt As String
    Private varEMail As String
    Private varTelefon As String
    Private varTelefax As String
    Private varInternet As String
    Private varVersion As String
    Private varRechenzentrum As String
    Private varModell As String
    Private varUserAngelegt As String
    ''' <summary>
    ''' Time bounds are stored as String, not Date, so they must be converted before being compared
    ''' as times.
    ''' </summary>
    Private varZeitAngelegtVon As String
    Private varZeitAngelegtBis As String
    Private varUserLetzteAenderung As String
    Private varZeitLetzteAenderungVon As String
    Private varZeitLetzteAenderungBis As String
    Private varWartung As Boolean
    Private varNewsletter As Boolean
    Private varInaktiv As Boolean
    Private varSperre As Boolean

    ''' <summary>
    ''' Long counters starting at zero. A count that passes the Int32 maximum still fits.
    ''' </summary>
    Dim TimeCount As Long = 0
    Dim CountRecs As Long = 0
    Dim FilteredRecs As Long = 0
    Dim SelectedRecs As Long = 0

    ''' <summary>
    ''' Unlike the change flags above, these four start True.
    ''' </summary>
    Dim ShowAll As Boolean = True
    Dim Selektieren As Boolean = True
    Dim Laden As Boolean = True
    Dim NeuKundeEingeben As Boolean = True

    ''' <summary>
    ''' These start as True and an empty string, which matches FirmaGeladen starting False.
    ''' </summary>
    Dim KundenMaskeLeer As Boolean = True
    Dim strGeladeneFirma As String = ""

    ''' <summary>
    ''' Starts False, the opposite default to the four flags above.
    ''' </summary>
    Dim ModeLeeren As Boolean = False

    ''' <summary>
    ''' The constructor does nothing but call InitializeComponent, so at this point every other
    ''' field still holds its declared initial value.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
