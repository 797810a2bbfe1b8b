' Declares the fields of a dockable form derived from DockContent. These include four combo boxes,
' a label and a BackgroundWorker as event-bound controls; tab-page and status index numbers; one
' DataTable per tab plus a second set suffixed _vorh; per-tab first-row counters and ID arrays;
' and date-range settings. Only the constructor and Dispose carry logic here: the constructor runs
' InitializeComponent, and Dispose frees the components container before the base class cleans up.
Imports System.Data.SqlClient
Imports Brabevex.ZollClasses
Imports Brabevex.SystemManagement
Imports Brabevex.Classes
Imports Brabevex.Security
Imports Brabevex.CommonTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WinAESList
    Inherits WeifenLuo.WinFormsUI.DockContent

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents, assigning a new object to one of them moves any Handles-clause
    ''' handlers to that object, and they stay Nothing until assigned.
    ''' </summary>
    Friend WithEvents cmbUserKennung As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEmpfaenger As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMRN As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMandant As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

    Public LocalHost As Boolean = True

    ''' <summary>
    ''' These tab indices are public mutable fields, not constants, so other code can change them;
    ''' they start at 0 through 4 in declaration order.
    ''' </summary>
    Public TABPAGE_UNERLEDIGT As Integer = 0
    Public TABPAGE_ERLEDIGT As Integer = 1
    Public TABPAGE_STORNIERT As Integer = 2
    Public TABPAGE_UNVERSENDET As Integer = 3
    Public TABPAGE_HISTORIE As Integer = 4

    ''' <summary>
    ''' Unlike the tab indices, the status indices are compile-time constants numbered 1 to 4.
    ''' </summary>
    Private Const STATINDEX_ANNAHME As Integer = 1
    Private Const STATINDEX_UEBERLASSUNG As Integer = 2
    Private Const STATINDEX_AUSGANG As Integer = 3
    Private Const STATINDEX_ERLEDIGUNG As Integer = 4

    Private StatusAbgefragt As Boolean = False

    Private dt_all As DataTable = Nothing
    Private dt_erl As DataTable = Nothing
    Private dt_unerl As DataTable = Nothing
    Private dt_storno As DataTable = Nothing
    Private dt_unvers As DataTable = Nothing
    Private dt_historie As DataTable = Nothing

    Private dt_erl_vorh As DataTable = Nothing
    Private dt_unerl_vorh As DataTable = Nothing
    Private dt_storno_vorh As DataTable = Nothing
    Private dt_unvers_vorh As DataTable = Nothing
    Private dt_historie_vorh As DataTable = Nothing

    Private dt_protokoll As DataTable = Nothing

    Private AnzEmpfaengerVerschieden As Integer = 0
    Private IDsEmpfaenger As String() = Nothing
    Private ComprRGs As String() = Nothing
    Private ComprEmpfaenger As String = ""

    Private SortField As String = ""
    Private SortFieldOrder As String = ""
    Private dt_erl_firstrow As Integer = 0
    Private dt_unerl_firstrow As Integer = 0
    Private dt_storno_firstrow As Integer = 0
    Private dt_unvers_firstrow As Integer = 0
    Private dt_historie_firstrow As Integer = 0

    Private Progress As ToolStripProgressBar = Nothing

    ''' <summary>
    ''' Field initializers run in declaration order, so AMArt takes the value 4 here; moving this
    ''' line above the TABPAGE_HISTORIE declaration would give it 0 instead.
    ''' </summary>
    Private AMArt As Integer = TABPAGE_HISTORIE

    Private mnu As WINMenu

    Private ProtokollZeilen As Integer = 0

    Private TimerCount As Long = -3
    Private NextTime As Integer = 0
    Private IDs_erl As String()
    Private IDs_unerl As String()
    Private IDs_storno As String()
    Private IDs_unvers As String()
    Private IDs_historie As String()

    Private AnzahlTage As Integer = 0
    Private UebersichtJahr As Integer = 0
    Private UebersichtMonat As Integer = 0
    Private bZeitraumVon As Boolean = False
    Private bZeitraumBis As Boolean = False
    ''' <summary>
    ''' A Date cannot hold Nothing, so both fields start as 01/01/0001 00:00:00.
    ''' </summary>
    Private ZeitraumVon As Date = Nothing
    Private ZeitraumBis As Date = Nothing

    Public MnuItemProgress As ToolStripItem
    Public _Container As Object
    Public FormularMode As Boolean

    Private FormLoaded As Boolean = False

    Private UserKennung As String = ""
    Private Bezugsnummer As String = ""
    Private Empfaenger As String = ""
    ''' <summary>
    ''' Mandant has no initializer and so starts as Nothing, unlike the three strings above it.
    ''' </summary>
    Private Mandant As String

    Private IDVorgangSelected As Long = -1

    Private IL As ImageList

    Private Counter As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally guarantees MyBase.Dispose runs even if disposing the components throws.
        Try
            ' When disposing is False, the components container is left alone and only the base
            ' class runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
