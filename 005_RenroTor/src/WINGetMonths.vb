' A modal dialog that asks for a month range, optional goods-number and destination-country
' filters, and a declarant TIN, then hands them back through the ByRef parameters of
' GetStatistikBereich. That function fills the TIN combo, the two grids and the date pickers from
' the AES_ helpers, then blocks in ShowDialog. Button1 copies the picked months into the shared
' fields; the grids and the "all" checkboxes keep WNrn and Ld in step through SetCheckBox and
' DelSelection. After the dialog closes, the fields are copied out, and zero months mean the user
' cancelled.
Imports GarlaVex.COMModuleGlobals

Public Class WINGetMonths
    ''' <summary>
    ''' The four month and year fields stay 0 unless Button1 runs, so GetStatistikBereich returns
    ''' False after Button2 or closing the window.
    ''' </summary>
    Dim VonM As Integer = 0
    Dim VonJ As Integer = 0
    Dim BisM As Integer = 0
    Dim BisJ As Integer = 0
    ''' <summary>
    ''' Nothing means no filter; otherwise these hold the column 1 values of the checked rows.
    ''' </summary>
    Dim WNrn() As String = Nothing
    Dim Ld() As String = Nothing

    ''' <summary>
    ''' Unticks the checkbox column (index 0) on every row, so an "all" choice discards any earlier
    ''' single selections.
    ''' </summary>
    Private Sub DelSelection(ByVal dgv As DataGridView)
        Dim i As Integer
        For i = 0 To dgv.Rows.Count - 1
            dgv.Rows(i).Cells(0).Value = False
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds Liste from rows whose column 0 is ticked, in row order, taking the column 1 value.
    ''' If rows 2 and 5 are ticked, Liste gets two entries and cb is unchecked; if none are ticked,
    ''' Liste stays Nothing and cb is checked.
    ''' </summary>
    Private Sub SetCheckBox(ByVal dgv As DataGridView, ByVal cb As CheckBox, ByRef Liste() As String)
        Dim z As Integer
        Dim AnzMarkiert As Integer

        Liste = Nothing
        AnzMarkiert = 0
        For z = 0 To dgv.Rows.Count - 1
            If CBool(dgv.Rows(z).Cells(0).Value) Then
                AnzMarkiert += 1
                ReDim Preserve Liste(AnzMarkiert - 1)
                Liste(AnzMarkiert - 1) = CString(dgv.Rows(z).Cells(1).Value)
            End If
        Next
        cb.Checked = AnzMarkiert = 0
    End Sub

    ''' <summary>
    ''' Columns are added by position, and DelSelection and SetCheckBox depend on that order: index
    ''' 0 is the checkbox and index 1 is the code. Because AutoGenerateColumns is off, only these
    ''' columns appear.
    ''' </summary>
    Private Sub GridsInit(ByVal dtLd As DataTable, ByVal dtWNr As DataTable)
        Dim TxtCol As DataGridViewTextBoxColumn
        Dim ChkCol As DataGridViewCheckBoxColumn
        Dim Colr As Drawing.Color

        dgvWarennummern.AutoGenerateColumns = False
        ChkCol = New DataGridViewCheckBoxColumn
        ChkCol.Width = 20
        ChkCol.Name = "x"
        ChkCol.Frozen = True
        dgvWarennummern.Columns.Add(ChkCol)
        TxtCol = New DataGridViewTextBoxColumn
        TxtCol.Width = 100
        TxtCol.Name = "TARIC"
        TxtCol.Frozen = True
        TxtCol.DataPropertyName = "Warennummer"
        TxtCol.ReadOnly = True
        dgvWarennummern.Columns.Add(TxtCol)
        TxtCol = New DataGridViewTextBoxColumn
        TxtCol.Name = "Warenbezeichnung"
        TxtCol.DataPropertyName = "Warenbezeichnung"
        TxtCol.ReadOnly = True
        dgvWarennummern.Columns.Add(TxtCol)
        dgvWarennummern.DataSource = dtWNr
        dgv_Config(dgvWarennummern, Colr, Colr, True, True)
        dgvWarennummern.AllowUserToAddRows = False
        dgvWarennummern.AllowUserToDeleteRows = False

        dgvLaender.AutoGenerateColumns = False
        ChkCol = New DataGridViewCheckBoxColumn
        ChkCol.Frozen = True
        ChkCol.Name = "x"
        dgvLaender.Columns.Add(ChkCol)
        TxtCol = New DataGridViewTextBoxColumn
        TxtCol.Name = "Ld."
        TxtCol.Frozen = True
        TxtCol.DataPropertyName = "Code"
        TxtCol.ReadOnly = True
        dgvLaender.Columns.Add(TxtCol)
        TxtCol = New DataGridViewTextBoxColumn
        TxtCol.Width = 400
        TxtCol.Name = "Bestimmungsland"
        TxtCol.DataPropertyName = "Bestimmungsland"
        TxtCol.ReadOnly = True
        dgvLaender.Columns.Add(TxtCol)
        dgvLaender.DataSource = dtLd
        dgv_Config(dgvLaender, Colr, Colr, True, True)
        dgvLaender.AllowUserToAddRows = False
        dgvLaender.AllowUserToDeleteRows = False

    End Sub


    ''' <summary>
    ''' Returns True only when all four month and year values are non-zero. Warennummern and Laender
    ''' come back as Nothing for "all", and TIN comes back as Nothing for "&lt;alle&gt;".
    ''' </summary>
    Public Function GetStatistikBereich(ByVal FirmenNr As String, _
                                        ByRef VonMonat As Integer, ByRef VonJahr As Integer, _
                                        ByRef BisMonat As Integer, ByRef BisJahr As Integer, _
                                        ByRef Warennummern() As String, ByRef Laender() As String, _
                                        ByRef TIN As String) As Boolean

        Dim MinDate As DateTime = Nothing
        Dim MaxDate As DateTime = Nothing
        Dim dtWn As DataTable = Nothing
        Dim dtLd As DataTable = Nothing
        Dim lstTINs As List(Of String)
        Dim i As Integer

        AES_GetAMDateMinMax(FirmenNr, MinDate, MaxDate)
        AES_GetAMAlleWarennummernUndLaender(FirmenNr, dtWn, dtLd)
        lstTINs = AES_GetAllAnmelderTINs(FirmenNr)
        For i = 0 To lstTINs.Count - 1
            cmbAnmelderTIN.Items.Add(lstTINs(i))
        Next
        ' The first TIN is preselected, and "<alle>" is offered only when there is more than one
        ' TIN to choose from.
        If lstTINs.Count > 0 Then
            cmbAnmelderTIN.Text = lstTINs(0)
        End If
        If lstTINs.Count > 1 Then
            cmbAnmelderTIN.Items.Add("<alle>")
        End If
        Me.GridsInit(dtLd, dtWn)

        dtpVon.Format = DateTimePickerFormat.Custom
        dtpVon.CustomFormat = "MMMM yyyy"
        dtpVon.MinDate = MinDate
        dtpVon.MaxDate = MaxDate
        dtpBis.Format = DateTimePickerFormat.Custom
        dtpBis.CustomFormat = "MMMM yyyy"
        dtpBis.MinDate = MinDate
        dtpBis.MaxDate = MaxDate
        ' Blocks until Button1 or Button2 closes the form, so the fields are read only after the
        ' user has finished.
        ShowDialog()
        VonMonat = VonM
        VonJahr = VonJ
        BisMonat = BisM
        BisJahr = BisJ
        Warennummern = WNrn
        Laender = Ld
        TIN = cmbAnmelderTIN.Text
        If TIN = "<alle>" Then
            TIN = Nothing
        End If
        GetStatistikBereich = (VonM <> 0) And (VonJ <> 0) And (BisM <> 0) And (BisJ <> 0)

    End Function


    Private Sub WINGetMonths_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Win_Center(Me)
        ' The form starts with "all countries" and "all goods", so no filter applies unless the
        ' user unticks these boxes.
        cbAlleLaender.Checked = True
        cbAlleWaren.Checked = True
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Z As Integer

        ' Only the year and month are used; the day in the picker is ignored.
        VonJ = dtpVon.Value.Year
        VonM = dtpVon.Value.Month
        BisJ = dtpBis.Value.Year
        BisM = dtpBis.Value.Month

        ' The zero-padded "yyyyMM" strings compare like numbers. For example, "202403" > "202311",
        ' so the values swap to give a range from 11/2023 to 03/2024.
        If (VonJ.ToString("0000") & VonM.ToString("00")) > (BisJ.ToString("0000") & BisM.ToString("00")) Then
            Z = 0
            Z = VonJ
            VonJ = BisJ
            BisJ = Z
            Z = VonM
            VonM = BisM
            BisM = Z
        End If

        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub dtpBis_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cbAlleLaender_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAlleLaender.CheckedChanged
        ' Unticking "all" switches TabControl1 to page index 1 so the user can pick single entries
        ' there.
        If cbAlleLaender.Checked = True Then
            Me.DelSelection(dgvLaender)
            Ld = Nothing
        Else
            Me.TabControl1.SelectedIndex = 1
        End If
    End Sub

    Private Sub cbAlleWaren_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAlleWaren.CheckedChanged
        If cbAlleWaren.Checked = True Then
            Me.DelSelection(Me.dgvWarennummern)
            WNrn = Nothing
        Else
            Me.TabControl1.SelectedIndex = 2
        End If
    End Sub

    ''' <summary>
    ''' CellValidated fires once the user leaves a cell, so a tick takes effect after focus moves
    ''' on. Then the list and the "all" box are recomputed.
    ''' </summary>
    Private Sub dgvLaender_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLaender.CellValidated
        Me.SetCheckBox(Me.dgvLaender, cbAlleLaender, Ld)
    End Sub

    Private Sub dgvWarennummern_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvWarennummern.CellValidated
        Me.SetCheckBox(Me.dgvWarennummern, cbAlleWaren, WNrn)
    End Sub
End Class
