' Command handlers for a docked customer-search window. Call_Fkt maps numeric menu IDs to actions:
' PDF reports, the licence window, serial mail, document editing and resetting the search mask.
' Mail recipients are built from the companies selected in dgvFirmen and their persons, then
' handed to a WinMailSend window through SammelMail. Document searches go through SucheBeleg,
' which seeds a resource's search fields from same-named form controls, shows a dialog and returns
' the picked row's fields by position for SYRIROBelegVerwaltung.EditBeleg. The database helpers
' open a connection per call with DB_Open inside a Using block and query through the Type_Conn
' handed to it.
Option Strict Off
Option Explicit On
Imports System.Data.Common
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Imports WeifenLuo.WinFormsUI
Partial Public Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Builds the serial-mail recipient table from the companies selected in dgvFirmen. For each
    ''' company, all persons whose FANr equals the company number are loaded. Each person with an
    ''' e-mail address becomes a row, carrying the company's name and address copied from the grid.
    ''' Rows are added by position, so the value order in Rows.Add must match the nine columns
    ''' created here.
    ''' </summary>
    Private Function MakeMailList() As DataTable
        Dim conn As New Type_Conn
        Dim dt As New DataTable
        dt.Columns.Add(W(2006)) : dt.Columns.Add("colName") : dt.Columns.Add("colAnrede") : dt.Columns.Add("EMail")
        dt.Columns.Add(W(2058)) : dt.Columns.Add("Firmenname")
        dt.Columns.Add("Strasse") : dt.Columns.Add("Plz") : dt.Columns.Add("Ort")
        ' The connection opened here backs the Table_Select calls made through conn, and it is
        ' released when the Using block ends, also when a lookup throws.
        Using db As DbConnection = DB_Open(0, False, conn)
            Dim dtPersonen As DataTable
            Dim FirmenNr As String
            Dim FirmenName As String
            Dim i As Integer
            Dim Strasse As String
            Dim Plz As String
            Dim Ort As String
            Dim TfV() As Type_FldVal
            For i = 0 To Me.dgvFirmen.SelectedRows.Count - 1
                FirmenNr = CString(Me.dgvFirmen.SelectedRows(i).Cells(W(2058)).Value)
                FirmenName = CString(Me.dgvFirmen.SelectedRows(i).Cells(("Firma")).Value)
                Strasse = CString(Me.dgvFirmen.SelectedRows(i).Cells(("Strasse")).Value)
                Plz = CString(Me.dgvFirmen.SelectedRows(i).Cells(("Plz")).Value)
                Ort = CString(Me.dgvFirmen.SelectedRows(i).Cells(("Ort")).Value)
                ' TfV is reset to Nothing before each company, so every filter is built from
                ' scratch with just that company's FANr.
                TfV = Nothing
                TypeFldVal_Set(TfV, ("FANr"), FirmenNr)
                dtPersonen = Table_Select(conn, TBL.TBL_BRABEVEX_Personen, , , TfV)
                If Not DataTable_IsEmpty(dtPersonen) Then
                    Dim LastMail As String = "***"
                    Dim y As Integer
                    Dim Anrede As String
                    Dim EMail As String
                    Dim UserNr As Long
                    Dim UserName As String
                    For y = 0 To dtPersonen.Rows.Count - 1
                        If CString(dtPersonen.Rows(y)("EMail")) <> "" Then
                            UserNr = CLng(dtPersonen.Rows(y)(W(2006)))
                            UserName = CString(dtPersonen.Rows(y)(W(2007)))
                            Anrede = CString(dtPersonen.Rows(y)("Anrede"))
                            ' The address is lower-cased and trimmed before it is compared and
                            ' stored, so case and surrounding blanks do not count as a difference.
                            EMail = CString(dtPersonen.Rows(y)("EMail")).ToLower.Trim
                            If EMail <> LastMail Then
                                dt.Rows.Add(UserNr, UserName, Anrede, EMail, FirmenNr, FirmenName, Strasse, Plz, Ort)
                            End If
                            LastMail = EMail
                        End If
                    Next
                End If
            Next
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Opens the serial-mail window as a document tab in the same dock container as this form.
    ''' dt_empfaenger is bound to its recipient grid, and the given menu item is handed over as its
    ''' MnuItemProgress.
    ''' </summary>
    Public Sub SammelMail(ByVal dt_empfaenger As DataTable, ByVal MnuItemProgress As ToolStripItem)
        Dim SYRIROSammelmail As New WinMailSend
        SYRIROSammelmail.TabText = "Serien-Mail"
        SYRIROSammelmail.Name = "Kundenverwaltung"
        SYRIROSammelmail.TableNameSource = "ASP_Personen"
        SYRIROSammelmail.ShowHint = DockState.Document
        SYRIROSammelmail.dgvEmpfaenger.DataSource = dt_empfaenger
        SYRIROSammelmail._Container = Me._Container
        SYRIROSammelmail.MnuItemProgress = MnuItemProgress
        SYRIROSammelmail.Show(Me._Container)
    End Sub

    ''' <summary>
    ''' Copies the current text of form controls into the resource's search fields as default
    ''' values. For search field i, row i of dt_searchfields names the control in column
    ''' FeldnameWert, and that control is searched for among all descendants of Ctrls. Only the
    ''' first match is used, and only TextBox or ComboBox text is taken. The loop relies on both
    ''' collections having the same order, with at least as many rows as fields.
    ''' </summary>
    Private Sub Ress_FillDefaultVals(ByVal Ctrls As System.Windows.Forms.Control, ByRef Ress As COMRessource)
        If Ress Is Nothing Then Exit Sub
        If Ress.ResSuchfelder Is Nothing Then Exit Sub
        Dim i As Integer
        Dim F() As System.Windows.Forms.Control
        Dim FeldNam As String
        For i = 0 To Ress.ResSuchfelder.Length - 1
            FeldNam = CString(Ress.dt_searchfields.Rows(i)("FeldnameWert"))
            If FeldNam <> "" Then
                F = Ctrls.Controls.Find(FeldNam, True)
                If F.Length > 0 Then
                    If TypeOf F(0) Is TextBox Or TypeOf F(0) Is ComboBox Then
                        Ress.ResSuchfelder(i).FeldwertFormular = F(0).Text
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows a search dialog for resource type RessArt, pre-filled from this form's controls. It
    ''' returns field 0 of the picked result, or "" when nothing is picked. The other fields map by
    ''' position onto the ByRef parameters: 1 company number, 2 company, 3 addition, 4 street, 5
    ''' postcode, 6 city, 7 salutation, 8 contact, 9 e-mail, 10 amount. Any non-empty result must
    ''' therefore carry at least eleven fields.
    ''' </summary>
    Private Function SucheBeleg(ByVal RessArt As String, ByRef FirmenNr As String, ByRef Firma As String, _
                                ByRef Zusatz As String, ByRef Strasse As String, _
                                ByRef Plz As String, ByRef Ort As String, ByRef Anrede As String, _
                                ByRef Ansprechpartner As String, ByRef EMail As String, ByRef Betrag As Double, _
                                ByRef Bestellnummer As String, ByRef Bestelldatum As String) As String
        Dim Res As New COMRessource(RessArt)
        ' FirmenNr is cleared up front so it is empty after a cancelled search; the other ByRef
        ' values stay as the caller passed them.
        FirmenNr = ""
        Ress_FillDefaultVals(Me, Res)
        Dim Dialog As New WinDialog()
        Dim ResArr(0) As COMRessource
        ResArr(0) = Res
        ' The dialog receives a one-element resource array; a Nothing or empty answer means the
        ' user picked nothing.
        Dim rfv() As Type_RessourceFelder = Dialog.dgv_Dialog(ResArr, , False)
        If rfv IsNot Nothing Then
            If rfv.Length > 0 Then
                ' The function result is assigned here, and Exit Function leaves with it, skipping
                ' the Return "" below.
                SucheBeleg = rfv(0).FeldInhalt
                FirmenNr = rfv(1).FeldInhalt
                Firma = rfv(2).FeldInhalt
                Zusatz = rfv(3).FeldInhalt
                Strasse = rfv(4).FeldInhalt
                Plz = rfv(5).FeldInhalt
                Ort = rfv(6).FeldInhalt
                Anrede = rfv(7).FeldInhalt
                Ansprechpartner = rfv(8).FeldInhalt
                EMail = rfv(9).FeldInhalt
                Betrag = CDouble(rfv(10).FeldInhalt)
                ' Order number and order date are only filled when the search resource delivers
                ' them (more than eleven and more than twelve fields); otherwise the caller's
                ' values stay unchanged.
                If rfv.Length > 11 Then
                    Bestellnummer = CString(rfv(11).FeldInhalt)
                    ' The order date is reformatted to a two-digit year, e.g. 2024-03-05 becomes
                    ' "05.03.24"; a document without one keeps the caller's value.
                    If rfv.Length > 12 AndAlso IsDate(rfv(12).FeldInhalt) Then Bestelldatum = CDate(rfv(12).FeldInhalt).ToString("dd.MM.yy")
                End If
                Exit Function
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Dispatches a command ID to its action; IDs not listed do nothing. Related IDs share a case:
    ''' 6541, 6542 and 6506 pass the ID on to pdfAESAbrechnung, and 6511, 6514 and 6513 call
    ''' pdfAktivierungsListe with 2, 1 and 0.
    ''' </summary>
    Public Sub Call_Fkt(ByVal ID As Int64)
        Select Case ID
            Case 6541, 6542, 6506
                pdfAESAbrechnung(ID)
            Case 6511
                pdfAktivierungsListe(2)
            Case 6514
                pdfAktivierungsListe(1)
            Case 6513
                pdfAktivierungsListe(0)
            Case 6515
                pdfATLASUserListe()
            Case 6512
                Aktivierung()
            Case 6504
                ' The protocol report receives the content of dgvFirmen converted to a DataTable.
                pdfKundenProtokoll(DataTable_FromDataGridView(dgvFirmen, True))
            Case 6503
                SaveKundenAenderungen()
            Case 6540
                pdfKundenDubletten()
            Case 6581
                UebernehmeAlsKunde()
            Case 6500 'Neue Lizenz anlegen
                ' The licence window is filled from the company and partner currently shown. It is
                ' docked in the shared container before BearbeiteLizenzen runs, which receives the
                ' partner's e-mail, the address fields, the licences selected in the info window
                ' and the persons grid.
                Dim LizensWin As New SYRIROLizenzverwaltung
                LizensWin.FirmaNr = Me.txtFirmenNummer.Text
                LizensWin.Firma = Me.txtFirma.Text.Trim
                LizensWin.PartnerNr = Me.txtPartner.Text
                LizensWin.ShowHint = DockState.Document
                LizensWin.InfoFensterKunden = Me.InfoFensterKunden
                LizensWin._Container = Me._Container
                LizensWin.Show(Me._Container)
                LizensWin.TabText = Me.txtFirma.Text.Trim
                LizensWin.BearbeiteLizenzen( _
                    GetPartnerEMail(Me.txtPartner.Text), _
                    Me.txtFirmenNummer.Text, Me.txtFirma.Text, _
                    Me.txtZusatz.Text, Me.txtStrasse.Text, _
                    Me.txtPLZ.Text, Me.txtOrt.Text, Me.InfoFensterKunden.dgvLizenzen.SelectedRows, Me.dgvPersonen)
            Case 6501
                ' The mailing list is written to a CSV first. Then the serial-mail window opens
                ' with recipients built from the companies selected in dgvFirmen.
                Verwaltungstools.OEM_WriteMailList("'FVN'", "c:\freigegeben\mailing\FVN.CSV", 1)
                SammelMail(MakeMailList(), Me.ProgressBar)
            Case 4210
                'Suchmaske leeren
                Fields_SetStatus(True)
                ' Selektieren stays False and ModeLeeren True while the mask is cleared, the grids
                ' are emptied and the company list is reloaded. Selektieren returns to True after
                ' the reload, and ModeLeeren to False as the very last step.
                Me.Selektieren = False
                Me.ModeLeeren = True
                LeereSuchMaske()
                SetPartnerField()
                Me.dgvPersonen.DataSource = Nothing
                Me.dgvPersonen.Columns.Clear()
                Me.dgvPersonen.Rows.Clear()
                Me.dgvUser.DataSource = Nothing
                ' ShowAll is used for this reload and then reset, so a show-all request applies to
                ' one clearing only.
                SelectFirmen(ShowAll, False, False)
                ShowAll = False
                Me.Selektieren = True
                Me.FirmaGeladen = False
                ControlMenuItems()
                ' The info window's licence grid is only emptied when this form works on table
                ' ASP_Firmen.
                If TableName = "ASP_Firmen" Then InfoFensterKunden.dgvLizenzen.DataSource = Nothing
                KundenMaskeLeer = True
                Me.chkSuchmodus.Checked = True
                Me.ModeLeeren = False
            Case 6529 'Wartungsverträge
                Dim OffenePosten As New SYRIROOffenePosten
                OffenePosten.Wartungsvertraege(Me._Container, BelegDatenGetWartungsvertraege)
            Case 6528 'Offene Posten
                Dim OffenePosten As New SYRIROOffenePosten
                OffenePosten.EditOpos(Me._Container, BelegDatenGetOposList)
            Case 6522, 6508 'Angebot ausgeben
                Dim FirmenNummer As String = ""
                Dim Firma As String = ""
                Dim Zusatz As String = ""
                Dim Strasse As String = ""
                Dim Plz As String = ""
                Dim Ort As String = ""
                Dim Anrede As String = ""
                Dim Ansprechpartner As String = ""
                Dim EMail As String = ""
                Dim Betrag As Double = 0
                Dim Bestellnummer As String = ""
                Dim Bestelldatum As String = ""
                Dim BelegArt As String = "Angebot"
                Dim SYRIROBelege As SYRIROBelegVerwaltung
                Dim Result As String

                ' SucheBeleg fills the address and order values. Only a non-empty result opens the
                ' editor. IDs 6522 and 6508 differ only in the last EditBeleg argument, which is
                ' True for 6508.
                Result = SucheBeleg("ANGEBOTSUCHE", FirmenNummer, Firma, Zusatz, Strasse, Plz, Ort, Anrede, Ansprechpartner, EMail, Betrag, Bestellnummer, Bestelldatum)
                If Result <> "" Then
                    SYRIROBelege = New SYRIROBelegVerwaltung
                    SYRIROBelege.EditBeleg(Me.TableName, InfoFensterKunden, Me._Container, Me.txtPartner.Text, BelegArt, "", FirmenNummer, Firma, Zusatz, Strasse, Plz, Ort, Anrede, Ansprechpartner, EMail, Result, Betrag, Bestellnummer, Bestelldatum, ID = 6508)
                End If
            Case 6527 'Rechnung ausgeben
                Dim FirmenNummer As String = ""
                Dim Firma As String = ""
                Dim Zusatz As String = ""
                Dim Strasse As String = ""
                Dim Plz As String = ""
                Dim Ort As String = ""
                Dim Anrede As String = ""
                Dim Ansprechpartner As String = ""
                Dim EMail As String = ""
                Dim Betrag As Double = 0
                ' Bestellnummer and Bestelldatum start as Nothing here and stay so unless the
                ' invoice search result supplies them.
                Dim Bestellnummer As String
                Dim Bestelldatum As String
                Dim BelegArt As String = "Rechnung"

                Dim Result As String

                Result = SucheBeleg("RECHNUNGSUCHE", FirmenNummer, Firma, Zusatz, Strasse, Plz, Ort, Anrede, Ansprechpartner, EMail, Betrag, Bestellnummer, Bestelldatum)
                If Result <> "" Then
                    Dim SYRIROBelege As New SYRIROBelegVerwaltung
                    SYRIROBelege.EditBeleg(Me.TableName, InfoFensterKunden, Me._Container, Me.txtPartner.Text, BelegArt, "", FirmenNummer, Firma, Zusatz, Strasse, Plz, Ort, Anrede, Ansprechpartner, EMail, Result, Betrag, Bestellnummer, Bestelldatum, False)
                End If
            Case 6502, 6507, 6520 'Brief ausgeben
                Dim SYRIROBelege As New SYRIROBelegVerwaltung
                Dim BelegArt As String = "Angebot"
                ' The default is "Angebot" (6502); 6507 selects "Rechnung" and 6520 "Brief". The
                ' editor only opens when a company is loaded. It takes the address from the form
                ' fields and the salutation, contact and e-mail from varAnredeAngebot,
                ' varNameAngebot and varEMailAngebot.
                If ID = 6507 Then BelegArt = "Rechnung"
                If ID = 6520 Then BelegArt = "Brief"
                If Me.FirmaGeladen Then
                    SYRIROBelege.EditBeleg(Me.TableName, InfoFensterKunden, Me._Container, Me.txtPartner.Text, BelegArt, Me.txtKundennummer.Text, Me.txtFirmenNummer.Text, Me.txtFirma.Text, Me.txtZusatz.Text, Me.txtStrasse.Text, Me.txtPLZ.Text, Me.txtOrt.Text, Me.varAnredeAngebot, Me.varNameAngebot, Me.varEMailAngebot, "", 0, "", "", False)
                End If
            Case 6505
                Dim CodeMaxAbfragen As Boolean = False
                Dim Msg As String = ""
                ' Each entered text becomes the prompt of the next input box. An empty entry,
                ' which is also what cancelling returns, ends the loop. Every non-empty entry goes
                ' to Authentifizierung_CodeFromMailAddress, and its result is shown.
                Do
                    Msg = InputBox(Msg)
                    If Msg <> "" Then ShowMessage(Authentifizierung_CodeFromMailAddress(Msg))
                Loop While Msg <> ""
        End Select
    End Sub


    ''' <summary>
    ''' Builds the search pattern for one field and reports whether it changed. FeldVorher receives
    ''' LikeCharVorn &amp; FeldAktuell &amp; LikeCharHinten, or Nothing for an empty field.
    ''' Ausfuehren is only ever set, never cleared, so a caller can OR several fields together.
    ''' Example with "%" on both sides: previous "%Mei%" and current "Meier" give "%Meier%", which
    ''' sets Ausfuehren.
    ''' </summary>
    Public Sub SucheAusfuehren(ByRef Ausfuehren As Boolean, ByVal FeldAktuell As String, ByRef FeldVorher As String, ByVal LikeCharVorn As String, ByVal LikeCharHinten As String)
        Dim FeldOld As String = FeldVorher
        FeldVorher = LikeCharVorn & FeldAktuell & LikeCharHinten
        If FeldAktuell = "" Then FeldVorher = Nothing
        ' VB string comparison treats Nothing like "", so a field that was empty and stays empty
        ' does not trigger a search.
        Ausfuehren = Ausfuehren Or FeldOld <> FeldVorher
    End Sub

#Region "DB - Funktionen"

    ''' <summary>
    ''' Only controls placed directly on the form are affected; TextBoxes and CheckBoxes inside
    ''' containers such as panels keep their state.
    ''' </summary>
    Private Sub Fields_SetStatus(ByVal Enabled As Boolean)
        Dim c As Control
        For Each c In Me.Controls
            If TypeOf c Is TextBox Then CType(c, TextBox).Enabled = Enabled
            If TypeOf c Is CheckBox Then CType(c, CheckBox).Enabled = Enabled
        Next
    End Sub

    ''' <summary>
    ''' Looks up, inside an opened connection, the e-mail data of the partner shown in txtPartner
    ''' via Partner_GetEmailData and returns the address trimmed.
    ''' </summary>
    Private Function GetPartnerEMail(ByVal PartnerNr As String) As String
        Dim ParEmail As String = ""
        Dim conn As New Type_Conn
        Using db As DbConnection = DB_Open(0, False, conn)
            ' For partner "SYRIRO" no lookup is done and the result is an empty string.
            If Me.txtPartner.Text <> "SYRIRO" Then
                Dim Par As Type_LicenceEmailData
                Par = Partner_GetEmailData(conn, Me.txtPartner.Text, -1)
                ParEmail = Par.EMail
            End If
        End Using
        Return ParEmail.Trim
    End Function

    ''' <summary>
    ''' Loads users from ASP_Anwender with a fixed column set, filtered on Firmennummer by Krit plus
    ''' FirmenNr and sorted by UserNr. A Nothing Krit returns Nothing without a query. Otherwise
    ''' FirmenNr is appended: {"100","200"} with "300" becomes {"100","200","300"}, and an empty
    ''' array becomes {"300"}. Krit is ByVal and ReDim creates a new array, so the caller's array is
    ''' unchanged.
    ''' </summary>
    Private Function GetUserDaten(ByVal Krit() As String, ByVal FirmenNr As String) As DataTable
        If Krit Is Nothing Then Return Nothing
        If Krit.Length = 0 Then
            ReDim Krit(0)
            Krit(0) = FirmenNr
        Else
            ReDim Preserve Krit(Krit.Length)
            Krit(Krit.Length - 1) = FirmenNr
        End If

        Dim conn As New Type_Conn
        Dim TFV_Felder() As Type_FldVal
        Dim TFV_Where() As Type_FldVal
        Dim TFV_Sort() As Type_FldVal
        Dim dt As DataTable

        Using db As DbConnection = DB_Open(0, False, conn)
            TFV_Felder = Nothing
            TFV_Where = Nothing
            TFV_Sort = Nothing
            TypeFldVal_Set(TFV_Felder, "Username")
            TypeFldVal_Set(TFV_Felder, "UserNr")
            TypeFldVal_Set(TFV_Felder, "Firmennummer")
            TypeFldVal_Set(TFV_Felder, "MandantAES")
            TypeFldVal_Set(TFV_Felder, "UserNameAES")
            TypeFldVal_Set(TFV_Felder, "Name")
            TypeFldVal_Set(TFV_Felder, "Vorname")
            TypeFldVal_Set(TFV_Felder, "Anrede")
            TypeFldVal_Set(TFV_Felder, "EMail")
            TypeFldVal_Set(TFV_Felder, "Telefon")
            TypeFldVal_Set(TFV_Felder, "Zollnummer")
            TypeFldVal_Set(TFV_Felder, "Password")
            TypeFldVal_Set(TFV_Felder, "pw")
            ' The whole criteria array, including the appended FirmenNr, is given as the filter
            ' value for Firmennummer.
            TypeFldVal_Set(TFV_Where, "Firmennummer", Krit)
            TypeFldVal_Set(TFV_Sort, "UserNr")
            dt = Table_Select(conn, "ASP_Anwender", , TFV_Felder, TFV_Where, TFV_Sort)
            ' Keys is added before the emptiness check, so even an empty result has the column.
            ' Each row gets "Firmennummer;UserNr", e.g. "300;7".
            dt.Columns.Add("Keys")
            If Not DataTable_IsEmpty(dt) Then
                Dim i As Integer
                For i = 0 To dt.Rows.Count - 1
                    dt.Rows(i)("Keys") = CString(dt.Rows(i)("Firmennummer")) & ";" & CString(dt.Rows(i)("UserNr"))
                Next
            End If
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' When dt is Nothing, builds one row per licence whose W(2058) column matches the company.
    ''' Each row holds the licence number, the module text, program version, activation date and key
    ''' value, and the table is returned sorted by Version descending. VersionsDatum is created but
    ''' stays empty, because each added row supplies only five values.
    ''' </summary>
    Private Function GetLizenzModule(ByVal conn As Type_Conn, ByVal FirmenNummer As String, ByVal dt As DataTable) As DataTable


        Dim TFV_Where() As Type_FldVal

        TypeFldVal_Set(TFV_Where, W(2058), FirmenNummer)
        If dt Is Nothing Then
            Dim dt_res As DataTable
            dt_res = Table_Select(conn, TBL.TBL_BRABEVEX_Lizenzen, , , TFV_Where)
            Dim dtModule As New DataTable
            dtModule.Columns.Add("Lizenznummer")
            dtModule.Columns.Add("Module")
            dtModule.Columns.Add("Version")
            dtModule.Columns.Add("Datum")
            dtModule.Columns.Add("Schluesselwert")
            dtModule.Columns.Add("VersionsDatum")
            Dim i As Integer
            Dim LiDatum As String
            Dim lti As String
            For i = 0 To dt_res.Rows.Count - 1
                lti = ""
                LiDatum = CString(dt_res.Rows(i)("Aktivierungsdatum")).Trim
                ' lti is reset before each licence and passed to GetLizenzProp; its value after
                ' the call becomes that row's Module entry.
                Call GetLizenzProp(conn, FirmenNummer, CString(dt_res.Rows(i)(W(2102))).Trim, True, lti)
                dtModule.Rows.Add( _
                    CString(dt_res.Rows(i)(W(2102))).Trim, _
                    lti, _
                    CString(dt_res.Rows(i)("Programmversion")).Trim, _
                    LiDatum, _
                    CString(dt_res.Rows(i)("Schluesselwert")).Trim _
                )
            Next
            Dim TFV_Sort() As Type_FldVal = Nothing
            TypeFldVal_Set(TFV_Sort, "Version DESC")
            dtModule = DataTable_Select(dtModule, , , TFV_Sort)
            Return dtModule
        End If
    End Function

#End Region


End Class
