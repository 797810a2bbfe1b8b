' Builds a form with three grids: one of loading locations and two recipient lists, one for ABD
' and one for Ausfuhrnachweis. On load it sets the font, defines each grid's columns, configures
' the grids and creates the form's menu. Column setup must run before dgv_Config, and the file
' download runs last.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports RenroTor.GarlaVex.COMModuleGlobals
Imports RenroTor.WINModuleGlobals


Public Class WinAESBewilligungen

    Public _Container As Object, DemoMode As Boolean
    Public MnuItemProgress As ToolStripItem
    ''' <summary>
    ''' Menu for this form, created once in Load under the key BEWILLIGUNGEN.
    ''' </summary>
    Private mnu As WINMenu

    ''' <summary>
    ''' Adds seven text columns, each 100 wide. The first six are Ladeort fields whose data names
    ''' differ from their German headers.
    ''' </summary>
    Private Sub dgvGenerateLadeorte(ByRef dgv As DataGridView)

        Dim dgvCol As DataGridViewTextBoxColumn

        dgvCol = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvCol, "LadeortCode", "Code", "", 100, False, False, True, True, Nothing, Nothing)
        dgvCol = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvCol, "LadeortZusatz", "Zusatz", "", 100, False, False, True, True, Nothing, Nothing)
        dgvCol = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvCol, "LadeortStrasse", "Straße", "", 100, False, False, True, True, Nothing, Nothing)
        dgvCol = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvCol, "LadeortPLZ", "Plz", "", 100, False, False, True, True, Nothing, Nothing)
        dgvCol = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvCol, "LadeortOrt", "Ort", "", 100, False, False, True, True, Nothing, Nothing)
        dgvCol = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvCol, "Ladeort", "Ausfuhrzollstelle", "", 100, False, False, True, True, Nothing, Nothing)
        dgvCol = New DataGridViewTextBoxColumn
        ' This column's name comes from W(2006) and its header is empty. It passes False in the
        ' ninth argument, where every other column passes True.
        dgv_AddColumn(dgv, dgvCol, W(2006), "", "", 100, False, False, False, True, Nothing, Nothing)

        dgv_SetAutoSizeMode(dgv)
        ' Columns are turned off for automatic generation, so binding a data source adds no
        ' columns beyond those defined above.
        dgv.AutoGenerateColumns = False
    End Sub


    ''' <summary>
    ''' Art prefixes every column name, so one layout serves both recipient grids. For example, Art
    ''' "ABD" gives ABDAnrede, ABDName and ABDEMail.
    ''' </summary>
    Private Sub dgvGenerateABDSendenAn(ByVal Art As String, ByRef dgv As DataGridView)

        Dim dgvCol As DataGridViewComboBoxColumn
        Dim dgvColText As DataGridViewTextBoxColumn

        dgvCol = New DataGridViewComboBoxColumn
        dgvCol.Items.Add("Herr")
        dgvCol.Items.Add("Frau")
        ' The Anrede column is a combo box offering only Herr and Frau.
        dgv_AddColumn(dgv, dgvCol, Art & "Anrede", "Anrede", "", 50, False, False, True, True, Nothing, Nothing)
        dgvColText = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvColText, Art & "Name", "Name", "", 100, False, False, True, True, Nothing, Nothing)
        dgvColText = New DataGridViewTextBoxColumn
        dgv_AddColumn(dgv, dgvColText, Art & "EMail", "E-Mail-Adresse", "", 100, False, False, True, True, Nothing, Nothing)

        dgv_SetAutoSizeMode(dgv)
        dgv.AutoGenerateColumns = False
    End Sub

    Private Sub WinAESBewilligungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Form_SetGlobalFont(Me)

        Dim ImageList As ImageList = WinFunctions.GetImageList(False)

        dgvGenerateLadeorte(dgvLadeorte)
        dgvGenerateABDSendenAn("ABD", dgvABDSendenAn)
        dgvGenerateABDSendenAn("Ausfuhrnachweis", dgvAusfuhrnachweisSendenAn)

        dgv_Config(dgvLadeorte, Nothing, Nothing, True, False)
        dgv_Config(dgvABDSendenAn, Nothing, Nothing, True, False)
        dgv_Config(dgvAusfuhrnachweisSendenAn, Nothing, Nothing, True, False)
        ' Only the Ladeorte grid has adding and deleting rows set here. It comes after dgv_Config,
        ' so these are the last values applied.
        dgvLadeorte.AllowUserToAddRows = True
        dgvLadeorte.AllowUserToDeleteRows = True

        mnu = New WINMenu("BEWILLIGUNGEN", Me, ImageList)

        ' Passes the shared server from GarlaVex.COMModuleGlobals with two fixed .mdb paths, after
        ' the grids and menu already exist.
        File_DownLoad(GarlaVex.COMModuleGlobals.glb_Server, "C:\Program Files (x86)\ComplianceTask\Compliance_09-03-19 23-07-53-471 .mdb", "c:\freigegeben\compliance\compliance.mdb")

    End Sub
End Class
