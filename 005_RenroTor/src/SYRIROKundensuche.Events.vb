Option Strict Off
Imports GarlaVex.COMDB
Imports GarlaVex.COMCrypto
Imports GarlaVex.COMModuleGlobals

Imports WeifenLuo.WinFormsUI
Imports GarlaVex.Brabevex
Imports RenroTor.Brabevex

Partial Public Class SYRIROKundensuche
    Inherits DockContent

#Region "Formularvariable"

    Public Structure type_FirmenDublette
        Dim Firma1 As String
        Dim Firma2 As String
    End Structure

#End Region


#Region "================  Sausschlüsse ==============="

    ''' <summary>
    ''' Every filter text box handler follows this pattern. While Selektieren is True, each
    ''' keystroke re-runs SelectFirmen with the current ShowAll value. ShowAll is then cleared, so a
    ''' True value affects only the first selection after it was set.
    ''' </summary>
    Private Sub txtEMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ' The reset also runs when Selektieren is False, so ShowAll does not survive a text change
        ' made while selection is switched off.
        ShowAll = False
    End Sub

    Private Sub txtFirma_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirma.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtInternet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtZusatz_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZusatz.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtVersion_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVersion.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtRechenzentrum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRechenzentrum.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtPreismodell_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPreismodell.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtStrasse_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStrasse.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtTelefon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtTelefax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtPLZ_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPLZ.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtOrt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOrt.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtUserAngelegt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserAngelegt.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtAngelegtVon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAngelegtVon.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtAngelegtBis_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAngelegtBis.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtUserGeaendert_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserGeaendert.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtGeaendertVon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGeaendertVon.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtGeaendertBis_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGeaendertBis.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub
#End Region

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Company details are loaded only when exactly one row is selected. With zero or several rows,
    ''' the detail fields keep their previous content, but the record count is still refreshed.
    ''' </summary>
    Private Sub dgvFirmen_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvFirmen.SelectionChanged
        ' While ModeLeeren is set, selection changes are ignored entirely: no company is loaded
        ' and the count is not updated.
        If ModeLeeren = True Then
            Return
        End If

        ' The selected row count is kept in the form field SelectedRecs, not just locally.
        SelectedRecs = dgvFirmen.SelectedRows.Count

        If SelectedRecs = 1 Then
            LadeFirma(dgvFirmen.SelectedRows.Item(0))
        End If

        ShowAnzRecs(True)
    End Sub

    Private Sub SYRIROKundensuche_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim intCnt As Integer
        Dim intSplit As Integer

        ' All grids take their width from the form, and the company grid takes the vertical space
        ' left after the user grid. For example, a 1125 x 700 form with a 150-high user grid gives
        ' a 1090-wide company grid that is 350 high.
        dgvFirmen.Width = Me.Width - 35
        dgvUser.Width = dgvFirmen.Width
        TextBox1.Width = dgvFirmen.Width
        ' The persons grid stays 491 narrower than the company grid.
        dgvPersonen.Width = dgvFirmen.Width - 491
        dgvFirmen.Height = Me.Height - 200 - dgvUser.Height

        ' The guard ensures columns 0 to 7 exist before their widths are set. Columns 8 and above
        ' are hidden again on every resize.
        If dgvFirmen.Columns.Count >= 8 Then
            ' The width beyond 690 is shared equally by the four stretchable name and city
            ' columns, and integer division drops the remainder. For example, a 1090-wide grid
            ' gives (1090 - 690) \ 4 = 100, so Name1 becomes 250 and Ort 170. A grid narrower than
            ' 690 makes intSplit negative and shrinks those four columns.
            intSplit = (dgvFirmen.Width - 690) \ 4
            dgvFirmen.Columns(0).Width = 40 '-- Knr
            dgvFirmen.Columns(1).Width = 50 '-- Status
            dgvFirmen.Columns(2).Width = 150 + intSplit '-- Name1
            dgvFirmen.Columns(3).Width = 80 + intSplit '-- Name2
            dgvFirmen.Columns(4).Width = 100 + intSplit '-- Name3
            dgvFirmen.Columns(5).Width = 55 '-- PLZ
            dgvFirmen.Columns(6).Width = 70 + intSplit '-- Ort
            dgvFirmen.Columns(7).Width = 100 '-- Geaendert
            For intCnt = 8 To dgvFirmen.Columns.Count - 1
                dgvFirmen.Columns(intCnt).Visible = False
            Next
        End If

    End Sub

    Private Sub dgvPersonen_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPersonen.CellValueChanged
        ' Any edit in the persons grid marks the persons as changed.
        PersonenGeaendert = True
    End Sub

    ''' <summary>
    ''' The stored password of the clicked row is decrypted first. Only a double-click in the pw
    ''' column opens the input dialog, and only a changed entry is written back. The new value is
    ''' encrypted into the cell and then stored in the user table at once.
    ''' </summary>
    Private Sub dgvUser_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUser.CellDoubleClick
        Dim varPasswort As String
        Dim varPW1 As String
        Dim varDGV As DataGridView

        varDGV = CType(sender, DataGridView)
        ' Header cells report -1 as their row or column index. They are skipped so that the Rows
        ' and Columns lookups do not fail.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        varPasswort = GarlaVex.COMCrypto.Decrypt(CString(varDGV.Rows(e.RowIndex).Cells("pw").Value), "<CRYPTO_KEY>")

        If varDGV.Columns(e.ColumnIndex).Name.ToLower = "pw" Then
            Dim varDigi As New WinInput
            varPW1 = varPasswort
            ' Ok returns False when the dialog is cancelled. On confirm, the entered text is
            ' returned in varPasswort, which is then compared with the copy in varPW1.
            If varDigi.Ok("Passwort", False, varPasswort, 0) Then
                If varPasswort <> varPW1 Then
                    ' Setting the cell value raises CellValueChanged, which also sets
                    ' UserGeaendert.
                    varDGV.Rows(e.RowIndex).Cells("pw").Value = GarlaVex.COMCrypto.Encrypt(varPasswort, "<CRYPTO_KEY>")

                    Dim varConn As GarlaVex.COMModuleGlobals.Type_Conn
                    Dim varUser As String
                    'Speichern des Passworts der Ausgewählten Person
                    varUser = CType(varDGV.Rows(e.RowIndex).Cells("Username").Value, String)
                    varConn = New GarlaVex.COMModuleGlobals.Type_Conn

                    ' The connection opened here is closed by the Using block once the update has
                    ' run.
                    Using varCN As Data.Common.DbConnection = DB_Open(0, False, varConn)
                        Dim varWhere() As GarlaVex.COMModuleGlobals.Type_FldVal
                        Dim varFelder() As GarlaVex.COMModuleGlobals.Type_FldVal

                        ' The update is matched on both Username and the company number from
                        ' txtFirmenNummer, so a user with the same name in another company is not
                        ' touched.
                        TypeFldVal_Set(varWhere, "Username", varUser)
                        TypeFldVal_Set(varWhere, W(2058), txtFirmenNummer.Text)

                        ' Two columns are written: pw gets the encrypted text now in the cell, and
                        ' password gets the form returned by the web service's GetEncodedPassword.
                        TypeFldVal_Set(varFelder, "pw", varDGV.Rows(e.RowIndex).Cells("pw").Value)
                        '-> Passwort setzen
                        Using varWS As GarlaVex.de.sybelix.www.wsGetData = ws_Get()
                            TypeFldVal_Set(varFelder, "password", varWS.GetEncodedPassword(varPasswort), W(7000))
                        End Using
                        Table_RecUpdate(varConn, TBL.FT_USER, varFelder, varWhere)
                    End Using
                End If
            End If
        End If


    End Sub

    Private Sub dgvUser_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUser.CellValueChanged
        ' Any edit in the user grid marks the users as changed.
        UserGeaendert = True
    End Sub

    ''' <summary>
    ''' Besides the usual filter refresh, the number is passed on to InfoFensterKunden when
    ''' TableName is "ASP_Firmen". This happens whether or not Selektieren is set.
    ''' </summary>
    Private Sub txtFirmenNummer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirmenNummer.TextChanged
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        If TableName = "ASP_Firmen" Then
            InfoFensterKunden.FirmaNr = txtFirmenNummer.Text
        End If

        ShowAll = False

    End Sub

    Private Sub dgvUser_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvUser.SelectionChanged
        ' CurrentRow is Nothing when the grid is empty or has no current cell. Returning here
        ' keeps the previous contact values.
        If dgvUser.CurrentRow Is Nothing Then Return
        ' The salutation, name and e-mail are trimmed and kept in the shared varAnredeAngebot,
        ' varNameAngebot and varEMailAngebot fields.
        varAnredeAngebot = (CString(dgvUser.CurrentRow.Cells("Anrede").Value)).Trim
        varNameAngebot = (CString(dgvUser.CurrentRow.Cells("Name").Value)).Trim
        varEMailAngebot = (CString(dgvUser.CurrentRow.Cells("EMail").Value)).Trim
    End Sub

    Private Sub dgvPersonen_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvPersonen.SelectionChanged
        If dgvPersonen.CurrentRow Is Nothing Then Return

        ' This fills the same three fields as the user grid, so whichever grid changed its
        ' selection last decides the contact.
        varAnredeAngebot = (CString(dgvPersonen.CurrentRow.Cells("Anrede").Value)).Trim
        varNameAngebot = (CString(dgvPersonen.CurrentRow.Cells("Name").Value)).Trim
        varEMailAngebot = (CString(dgvPersonen.CurrentRow.Cells("EMail").Value)).Trim
    End Sub
    Private Sub txtLizenzNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLizenzNr.TextChanged
        ' The licence number search runs on every text change, independent of Selektieren, and
        ' leaves ShowAll unchanged.
        SucheFirmaNachLizenznr(txtLizenzNr.Text)
    End Sub

    Private Sub dgvUser_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvUser.CellContentClick

    End Sub

    Private Sub txtRabatt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRabatt.TextChanged
        ' Same pattern as the other filter boxes: the list is re-selected only while Selektieren
        ' is True, and ShowAll is cleared afterwards.
        If Selektieren = True Then
            SelectFirmen(ShowAll, False, True)
        End If
        ShowAll = False
    End Sub

    Private Sub txtMailSuche_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMailSuche.TextChanged
        ' Like the licence search, the mail search runs on every change and does not depend on
        ' Selektieren.
        SucheFirmaNachMailAddy(txtMailSuche.Text)
    End Sub

    Private Sub dgvFirmen_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFirmen.CellContentClick

    End Sub
End Class
