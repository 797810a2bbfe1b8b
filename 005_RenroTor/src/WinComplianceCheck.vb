' Shows found entries in a grid. Selecting a row loads every compliance record matching that row's
' name, street, zip code, place and reference number, merges their protocols into one PDF and
' displays it in the browser control. The user then picks OK or not OK, and Button1 saves that
' result for all matching records and reloads the grid with the still unchecked items. dtFinds
' must be assigned before Load binds it. Idx, set on selection, is what ties the selection handler
' to Button1.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex
Imports GarlaVex.COMForm

Public Class WinComplianceCheck
    Public dtFinds As DataTable
    Public MnuItemProgress As ToolStripItem
    Public _Container As Object                 ' Container
    Public DBHandle As Integer                  ' Aktive DB
    Public ServerHandle As Integer              ' Aktiver Server
    Private IDAktuell As String = ""
    Private Idx As Integer


    ''' <summary>
    ''' Each row appends its checklist protocol to t_PDFList, and the combined list is written as
    ''' one PDF after the loop.
    ''' </summary>
    Private Sub Compliance_ZeigeAlleProtokolle(ByVal dt As DataTable)
        ' Haut die ganzen Protokolle raus

        Dim t_PDFList As New List(Of GarlaVex.COMModuleGlobals.Type_PDFObj)
        Dim sPdfName As String = ""
        Dim LastID As String = ""

        Dim frmProps As COMFormProps = Load_f("Compliance_CheckList")

        Dir_Make(PATH_DB & "\COMPLIANCE\Protokoll")

        For i = 0 To dt.Rows.Count - 1
            Dim ID As String = CString(dt.Rows(i)(W(2006))) ' Compliance_ID
            Dim Pruefung_ID As String = CString(dt.Rows(i)(W(2078))) ' Compliance_CheckList_ID
            ' Only the first row sets the file name, so the PDF is named after the first
            ' compliance ID even when several records follow.
            If sPdfName = "" Then
                sPdfName = COMDB.FileName_FromID(ID) & ".PDF"
                LastID = PATH_DB & "\COMPLIANCE\Protokoll\" & sPdfName
            End If

            Dim lst As New List(Of Object)
            lst.Add(Pruefung_ID)
            ComCompliance.Compliance_GenerateProtokollMulti(frmProps, ServerHandle, DBHandle, lst, ID, t_PDFList, True)
        Next

        ' The size arguments evaluate to 275.6 and 202.
        Dim WordDoc As New BrabevexPrintDocument(t_PDFList, 297 - 2 * 10.7, 210 - 2 * 4, True, LastID)
        ' Shows the PDF that was just written to the path in LastID.
        Me.WebBrowser1.Url = New System.Uri(LastID)


    End Sub

    Public Sub Call_Fkt(ByVal ID As Long)

    End Sub

    Private Sub WinComplianceCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Turning off generation keeps only the grid's predefined columns, even though dtFinds
        ' holds more fields.
        Me.dgvListe.AutoGenerateColumns = False
        Me.dgvListe.DataSource = Me.dtFinds

        dgv_Config(dgvListe, Nothing, Nothing, True, False)
        ' Stays disabled until a row is selected, so the rating controls cannot be used before Idx
        ' points at a valid row.
        GroupBox1.Enabled = False

    End Sub

    Private Sub dgvListe_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvListe.CellContentClick

    End Sub

    Private Sub dgvListe_SelectionChanged(sender As Object, e As EventArgs) Handles dgvListe.SelectionChanged
        If Me.dgvListe.SelectedRows.Count = 0 Then Exit Sub
        ' Idx is kept for Button1_Click, which reads the same row of dtFinds by this table index.
        Dim drv As DataRowView = TryCast(Me.dgvListe.SelectedRows(0).DataBoundItem, DataRowView)
        If drv Is Nothing Then Exit Sub
        Idx = dtFinds.Rows.IndexOf(drv.Row)
        If Idx < 0 Then Exit Sub

        GroupBox1.Enabled = True
        Dim Index = Idx
        Dim dt As DataTable
        ' The five address and reference fields of the selected row are the lookup key for the
        ' related compliance records.
        dt = WinCompliance.Compliance_GetIDList(DBHandle, ServerHandle, _
                                        CString(dtFinds.Rows(Index)("Name")), _
                                        CString(dtFinds.Rows(Index)("Strasse")), _
                                        CString(dtFinds.Rows(Index)("ZipCode")), _
                                        CString(dtFinds.Rows(Index)("Ort")), _
                                        CString(dtFinds.Rows(Index)("Referenznummer")))
        Compliance_ZeigeAlleProtokolle(dt)

    End Sub

    Private Sub WinComplianceCheck_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Me.WebBrowser1.Height = Me.Height - 20
        Me.WebBrowser1.Width = Me.Width - 380
        Me.dgvListe.Height = Me.Height - 100
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        ' Status gut oder schlecht wird gesetzt
        Dim dt As DataTable
        ' Re-queries with the same key as the selection handler, so the saved records match those
        ' whose protocols were shown.
        dt = WinCompliance.Compliance_GetIDList(DBHandle, ServerHandle, _
                                                CString(dtFinds.Rows(Idx)("Name")), _
                                                CString(dtFinds.Rows(Idx)("Strasse")), _
                                                CString(dtFinds.Rows(Idx)("ZipCode")), _
                                                CString(dtFinds.Rows(Idx)("Ort")), _
                                                CString(dtFinds.Rows(Idx)("Referenznummer")))
        If rbOK.Checked = False And rbNotOk.Checked = False Then
            ' Nix ist gesetzt. Nichts machen
            Exit Sub
        End If
        ' Only the first SaveCheckErg call gets True. With three matching records, the calls
        ' receive True, False, False.
        Dim bIsUpdate As Boolean = True
        For i = 0 To dt.Rows.Count - 1
            Dim Checklist_ID As String = CString(dt.Rows(i)(W(2078)))
            Dim Compliance_ID As String = CString(dt.Rows(i)(W(2006)))
            Dim Erg As Integer = 0
            ' OK is stored as 10, not OK as 3.
            If rbOK.Checked Then Erg = 10
            If rbNotOk.Checked Then Erg = 3
            If Erg = 0 Then Continue For ' Keine Änderung
            ' Address and reference come from the selected grid row, while the inspector and
            ' country come from each matching record.
            Dim CheckErg As Integer = WinCompliance.SaveCheckErg(DBHandle, ServerHandle, Compliance_ID, Erg, CString(dt.Rows(i)("Prüfer")), GetSystemTime(), CString(dtFinds.Rows(Idx)("Referenznummer")), CString(dtFinds.Rows(Idx)("Name")), CString(dtFinds.Rows(Idx)("Strasse")), CString(dtFinds.Rows(Idx)("ZipCode")), CString(dtFinds.Rows(Idx)("Ort")), CString(dt.Rows(i)("Land")), CString(dt.Rows(i)("LandISO")), Checklist_ID, bIsUpdate)
            bIsUpdate = False
        Next
        rbOK.Checked = False
        rbNotOk.Checked = False
        ' Reloads the unchecked items and rebinds the grid, so rated entries drop out of the list.
        dtFinds = WinCompliance.GetListUncheckedItems(DBHandle, ServerHandle)
        Me.dgvListe.DataSource = dtFinds
    End Sub
End Class
