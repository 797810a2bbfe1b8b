' Produces a license listing of version 6.0 modules as both a PDF and a text file, and holds the
' persistence logic of the customer form: clearing the search mask, saving company data by insert
' or update, turning a prospect into a customer, and writing changed contact persons and users.
' Company saving goes through SaveKundenDaten, which UebernehmeAlsKunde and SaveKundenAenderungen
' both call on a connection they open. After every save attempt it drops the cached company table
' and reloads it. Changes to persons and users are driven by action text in grid cells ("ändern",
' "löschen", "hinzufügen").
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports WinFunctions
Imports RenroTor.WINModuleGlobals
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System
Imports System.IO
Imports System.Data
Imports System.Text

Partial Public Class SYRIROKundensuche
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' For each company in FirmenListe whose license modules include rows with Version '6.0',
    ''' writes a company heading and one line per such module to Lizenzen.txt and to a list of PDF
    ''' objects. It then renders the PDF under a timestamp name in the Listen folder and shows it.
    ''' Companies without 6.0 modules are left out entirely.
    ''' </summary>
    Private Sub pdfKundenProtokoll(ByVal FirmenListe As DataTable)
        Dim my_Conn As Type_Conn, i_Row As Integer
        Dim strPath As String, strFile As String, bb As Boolean
        Dim d_xoffs As Double, d_yoffs As Double, lng_Ausgabe As Integer
        Dim FaceName As String, FontSize As Single
        Dim d_ypos As Double, d_xpos As Double, d_lefts As Double, d_height As Double, d_xoffs2 As Double, d_yoffs2 As Double
        Dim objPDF As New List(Of Type_PDFObj)
        Dim AktPath As String, objPDoc As BrabevexPrintDocument, LizenzenPath As String
        Dim Trennlinie As String, ausgabe As StreamWriter, tmpString As String
        ' The left margin is 15, and text columns are offsets from it using the line height: the
        ' license number goes at 15 + 3.5 + 1 = 19.5 and the texts at 15 + 3.5 + 14 = 32.5.
        d_xoffs2 = 15.0#
        d_xoffs = d_xoffs2

        d_yoffs = 15.0#
        d_lefts = 180.0#
        d_height = 3.5#
        d_xpos = d_xoffs + 70
        AktPath = Path_Make(PATHTYPE.PATH_DB, "")
        Trennlinie = "___________________________________________________________________________"

        LizenzenPath = PATH_DB & "\Listen\Lizenzen.txt"
        ' bb stays True until the first company is written, so separator lines appear only between
        ' companies and never before the first one.
        bb = True
        FaceName = "Courier New" : FontSize = 9
        strPath = AktPath & "\"
        lng_Ausgabe = 0
        Dim j As Integer = 0
        Dim s_user As String
        Dim dt_user As DataTable, s_Ausgabe As String, datum As String, post As Integer, int_lizenz As Integer = 0
        Dir_Make(PATH_DB & "\Listen")
        ' Opened with append False, so each run replaces the previous text file; with Nothing as
        ' input the file is left empty.
        ausgabe = New StreamWriter(LizenzenPath, False, System.Text.Encoding.Default)

        If FirmenListe Is Nothing Then
            ausgabe.Close()
            Exit Sub
        End If
        my_Conn = New Type_Conn

        Dim conn = DB_Open(DBA_AnwenderDaten, False, my_Conn)
        Try

            d_ypos = d_yoffs
            For i_Row = 0 To FirmenListe.Rows.Count - 1

                ' The company number is the key for GetLizenzModule, and its module rows are then
                ' filtered to Version '6.0'.
                s_user = (CString(FirmenListe.Rows(i_Row)(ASP_Firmen.Firmennummer))).Trim
                dt_user = GetLizenzModule(my_Conn, s_user, Nothing)
                If DataTable_IsEmpty(dt_user) = False Then
                    Dim rows As DataRow() = dt_user.Select("Version = '6.0'")
                    If rows.Length > 0 Then
                        Dim dt_version As String = CString(FirmenListe.Rows(i_Row)("Version")).Trim
                        Dim partnummer As String = CString(FirmenListe.Rows(i_Row)(ASP_Firmen.Partnernummer)).Trim
                        Dim kundenummer As String = CString(FirmenListe.Rows(i_Row)(ASP_Firmen.KundenNr)).Trim
                        Dim lizenznummer As String = CString(FirmenListe.Rows(i_Row)(ASP_Firmen.Firmennummer)).Trim
                        Dim firma As String = CString(FirmenListe.Rows(i_Row)("Firma")).Trim
                        Dim zusatz As String = CString(FirmenListe.Rows(i_Row)("Zusatz")).Trim
                        Dim street As String = CString(FirmenListe.Rows(i_Row)("Strasse")).Trim
                        Dim plz As String = CString(FirmenListe.Rows(i_Row)("PLZ")).Trim
                        Dim city As String = CString(FirmenListe.Rows(i_Row)("Ort")).Trim
                        Dim wartung As Boolean = CBoolean(FirmenListe.Rows(i_Row)("Wartungsvertrag"))
                        Dim inaktiv As Boolean = CBoolean(FirmenListe.Rows(i_Row)("Inaktiv"))
                        Dim gesperrt As Boolean = CBoolean(FirmenListe.Rows(i_Row)("Gesperrt"))
                        Dim newsletter As Boolean = CBoolean(FirmenListe.Rows(i_Row)("Newsletter"))
                        int_lizenz += 1
                        s_Ausgabe = String_Fill(int_lizenz.ToString, "0", 4) & " " & firma
                        If zusatz <> "" Then s_Ausgabe = s_Ausgabe & ", " & zusatz
                        If street <> "" Then s_Ausgabe = s_Ausgabe & ", " & street
                        If plz <> "" Then s_Ausgabe = s_Ausgabe & ", " & plz
                        If city <> "" Then s_Ausgabe = s_Ausgabe & " " & city

                        ' The license number goes in the narrow left column with style 1 and the
                        ' heading text in the wider column with style 0, both at the current
                        ' d_ypos before it is advanced.
                        pdfImportItemText(objPDF, d_xoffs2 + d_height + 1, d_ypos, lizenznummer, FaceName, FontSize, 1)
                        pdfImportItemText(objPDF, d_xoffs2 + d_height + 14, d_ypos, s_Ausgabe, FaceName, FontSize, 0)
                        If bb = False Then
                            ausgabe.WriteLine(Trennlinie)
                            ausgabe.WriteLine("")
                            ausgabe.WriteLine(Trennlinie)
                            ausgabe.WriteLine("")
                        End If

                        ausgabe.WriteLine(s_Ausgabe)
                        bb = False
                        ' Every vertical step goes through pdfAddYPos with the same top offset,
                        ' the 180 limit, the line height and objPDF, so all positioning of the
                        ' listing is handled there.
                        pdfAddYPos(d_ypos, d_height + 1, d_yoffs, d_lefts, d_height, objPDF)
                        For i_Item As Integer = 0 To rows.Length - 1
                            lng_Ausgabe += 1
                            s_Ausgabe = String_Fill(lng_Ausgabe.ToString, "0", 4) & " " & CString(rows(i_Item)("Lizenznummer")) & "(6.0)"
                            ' Fills the date with spaces to 20, so with the fixed-width Courier
                            ' New font the module text starts in the same column on every line.
                            s_Ausgabe = s_Ausgabe & String_Fill(CString(rows(i_Item)("Datum")), " ", 20, 1)
                            s_Ausgabe = s_Ausgabe & CString(rows(i_Item)("Module"))
                            ' Bold falls AES enthalten
                            post = 0
                            ' The test runs on the whole module line, so "AES" anywhere in the
                            ' number, date or module names selects style 1.
                            If s_Ausgabe.Contains("AES") = True Then
                                post = 1
                            End If

                            pdfImportItemText(objPDF, d_xoffs2 + d_height + 14, d_ypos, s_Ausgabe, FaceName, FontSize, post)
                            pdfAddYPos(d_ypos, d_height, d_yoffs, d_lefts, d_height, objPDF)
                            ausgabe.WriteLine(s_Ausgabe)
                        Next
                        ' After a company's modules comes a gap of 1, then a thin 0.1 rule from x
                        ' 15 to 285, then a gap of 3 before the next heading.
                        pdfAddYPos(d_ypos, 1, d_yoffs, d_lefts, d_height, objPDF)
                        pdfImportItemLine(objPDF, d_xoffs2, d_ypos, d_xoffs2 + 270, d_ypos, 0.1)
                        pdfAddYPos(d_ypos, 3, d_yoffs, d_lefts, d_height, objPDF)
                    End If
                End If
            Next
        Finally
            ' Only the connection is released here; the text writer stays open until the PDF has
            ' been built and shown.
            If conn IsNot Nothing Then conn.Dispose()
        End Try

        Dim Path As String = PATH_DB & "\Listen"
        Dir_Make(Path)
        ' A timestamp file name keeps each PDF run separate, whereas the text file is overwritten.
        strFile = GetTimeStamp & ".PDF"

        ' Receives all collected objects, the page size 308.7 by 217.0 and the target path;
        ' OEM_ShowPDF then opens the file from the Listen folder by name.
        objPDoc = New BrabevexPrintDocument(objPDF, 308.7, 217.0, True, Path & "\" & strFile)

        OEM_ShowPDF("Listen", strFile, _Container, "Listen")
        ausgabe.Close()

    End Sub
    ''' <summary>
    ''' Concatenates the mask's text fields and checkbox states in a fixed order;
    ''' SaveKundenAenderungen stores the result in strGeladeneFirma after a successful save.
    ''' </summary>
    Private Function MakeFirmenString() As String
        Dim s_tmp As String
        'Firmendaten

        s_tmp = txtVersion.Text
        s_tmp = s_tmp & txtPartner.Text
        s_tmp = s_tmp & txtKundennummer.Text
        s_tmp = s_tmp & txtFirmenNummer.Text
        s_tmp = s_tmp & txtRabatt.Text
        s_tmp = s_tmp & txtPreismodell.Text

        s_tmp = s_tmp & txtFirma.Text
        s_tmp = s_tmp & txtZusatz.Text
        s_tmp = s_tmp & txtStrasse.Text
        s_tmp = s_tmp & txtPLZ.Text
        s_tmp = s_tmp & txtOrt.Text
        s_tmp = s_tmp & BStr(chkWartungsvertrag.Checked)
        s_tmp = s_tmp & BStr(chkInaktiv.Checked)
        s_tmp = s_tmp & BStr(chkGesperrt.Checked)
        s_tmp = s_tmp & BStr(chkNewsletter.Checked)

        Return s_tmp

    End Function

    ''' <summary>
    ''' Empties and enables only the TextBoxes directly in the form's Controls collection, not those
    ''' nested in containers. It then switches on search mode, drops the cached company table, and
    ''' lets Init and SetPartnerField rebuild the mask.
    ''' </summary>
    Private Sub LeereSuchMaske()
        For Each ctr As Control In Controls
            If TypeOf ctr Is TextBox Then
                'leere Maske und setzen
                With DirectCast(ctr, TextBox)
                    .Text = ""
                    .Enabled = True

                End With
            End If
        Next
        chkSuchmodus.Checked = True
        ShowAll = True
        dtfirmen_alle = Nothing

        Init()
        SetPartnerField()
    End Sub
    Private Sub ASE_SelectMessages(ByVal PartnerNr As String, ByVal FirmenNr As String)


    End Sub

    ''' <summary>
    ''' Writes the mask's company fields to TblName, keyed by the company number, as an update or an
    ''' insert. Returns whether the database call succeeded, and in every case drops dtfirmen_alle
    ''' and reloads through SelectFirmen.
    ''' </summary>
    Private Function SaveKundenDaten(ByVal conn As Type_Conn, ByVal TblName As String, ByVal Update As Boolean) As Boolean
        Dim CustomeChanged As Boolean = False

        ' When the mask holds the number shown as the next company, an insert is forced regardless
        ' of the caller's Update flag.
        If lblNaechsteFirma.Text = txtFirmenNummer.Text Then
            CustomeChanged = True
            'wenn Firma nicht geändert (direkt aus der Maske)
            Update = False
        End If

        Dim ok As Boolean = True
        ' Company numbers must be exactly 5 characters after trimming; otherwise nothing is
        ' written and False is returned, though the list is still reloaded.
        If txtFirmenNummer.Text.Trim.Length <> 5 Then
            ok = False
        End If
        If ok Then
            Dim fldval As Type_FldVal()
            Dim fldkey As Type_FldVal()
            fldkey = Nothing
            fldval = Nothing
            TypeFldVal_Set(fldkey, ASP_Firmen.Firmennummer, txtFirmenNummer.Text.Trim)

            TypeFldVal_Set(fldval, ASP_Firmen.Partnernummer, txtPartner.Text.Trim)

            TypeFldVal_Set(fldval, ASP_Firmen.Firmennummer, txtFirmenNummer.Text.Trim)
            TypeFldVal_Set(fldval, ASP_Firmen.KundenNr, txtKundennummer.Text.Trim)
            TypeFldVal_Set(fldval, "PreismodellAES", txtPreismodell.Text)
            ' RabattAES is converted with CLong, so txtRabatt must hold a number or the conversion
            ' throws before any write.
            TypeFldVal_Set(fldval, "RabattAES", CLong(txtRabatt.Text), DBDataType.CLng)
            TypeFldVal_Set(fldval, "Firma", txtFirma.Text.Trim)
            TypeFldVal_Set(fldval, "Zusatz", txtZusatz.Text.Trim)
            TypeFldVal_Set(fldval, "Strasse", txtStrasse.Text.Trim)
            TypeFldVal_Set(fldval, "PLZ", txtPLZ.Text.Trim)
            TypeFldVal_Set(fldval, "Ort", txtOrt.Text.Trim)
            TypeFldVal_Set(fldval, "Version", txtVersion.Text.Trim)

            ' The global record-mark defaults are set to the current user and to GetSystemTime for
            ' both insert and last change on every save.
            glb_Par.RecMarkDefault.UserInsert = glb_Par.User
            glb_Par.RecMarkDefault.UserTimeInsert = GetSystemTime()
            glb_Par.RecMarkDefault.UserLastChange = glb_Par.User
            glb_Par.RecMarkDefault.UserTimeLastChange = GetSystemTime()

            If Update Then

                ' Updates record the user in slmte and the time in ssgte, taking the time from
                ' UserTimeInsert, which was set from GetSystemTime just above.
                TypeFldVal_Set(fldval, "slmte", glb_Par.RecMarkDefault.UserLastChange)
                TypeFldVal_Set(fldval, "ssgte", glb_Par.RecMarkDefault.UserTimeInsert, DBDataType.CLng)

                Dim i_res As Integer

                ' Success only when the result equals DBError.E_OK.
                i_res = Table_RecUpdate(conn, TblName, fldval, fldkey)
                ok = (i_res = DBError.E_OK)
            Else

                ' Inserts set suser and ssgtk instead, and any non-negative result of
                ' Table_RecInsert counts as success.
                TypeFldVal_Set(fldval, "suser", glb_Par.RecMarkDefault.UserInsert)

                TypeFldVal_Set(fldval, "ssgtk", glb_Par.RecMarkDefault.UserTimeInsert, DBDataType.CLng)
                Dim errCode As Object
                Dim strdefault As Type_DBStandardValues
                errCode = Table_RecInsert(conn, TblName, fldval, False, False, strdefault)
                ok = CLong(errCode) >= 0
                If CustomeChanged And ok Then
                    txtFirmenNummer.Text = lblNaechsteFirma.Text
                End If


            End If


        End If
        ' Runs even when validation or the write failed, so the company list is reloaded after
        ' every attempt.
        dtfirmen_alle = Nothing
        SelectFirmen(True, True, True)

        Return ok
    End Function

    ''' <summary>
    ''' Removes the ASP_Interessent record whose Firmennummer is InterNr; the result of
    ''' Table_RecDelete is not checked.
    ''' </summary>
    Private Sub LoescheInteressent(ByVal conn As Type_Conn, ByVal InterNr As String)
        Dim Fldkey As Type_FldVal() = Nothing
        TypeFldVal_Set(Fldkey, ASP_Interessent.Firmennummer, InterNr)
        Table_RecDelete(conn, "ASP_Interessent", Fldkey)

    End Sub

    ''' <summary>
    ''' Assigns the next customer number to the mask, inserts into ASP_Firmen, and deletes the
    ''' prospect record only after a successful insert, so a failed insert leaves the prospect in
    ''' place. The old number is kept in InteressentenNr because txtFirmenNummer is overwritten
    ''' first.
    ''' </summary>
    Private Sub UebernehmeAlsKunde()
        Dim InteressentenNr As String = txtFirmenNummer.Text

        Dim my_Conn As Type_Conn = New Type_Conn
        Using conn = DB_Open(DBA_AnwenderDaten, False, my_Conn)
            'Neue Kundennummer
            txtFirmenNummer.Text = GetNextKundenNr(my_Conn, "ASP_Firmen")
            If SaveKundenDaten(my_Conn, "ASP_Firmen", False) = True Then
                LoescheInteressent(my_Conn, InteressentenNr)
            End If

        End Using
    End Sub

    ''' <summary>
    ''' Does nothing in search mode. Otherwise it saves the company, then applies the action markers
    ''' of the persons grid to ASP_Personen and those of the user table to ASP_Anwender, all on one
    ''' connection.
    ''' </summary>
    Private Sub SaveKundenAenderungen()
        If chkSuchmodus.Checked = True Then Exit Sub
        Dim my_Conn As Type_Conn = New Type_Conn

        Dim fldkey As Type_FldVal(), fldval As Type_FldVal()
        Dim i_row As Integer, rslt As Boolean, s_tuntext As String, i As Integer, s_checklizenz As String
        Dim i_User As Integer, user_changed As String, s_such_user As String, splitkeys() As String
        Dim fldkey2 As Type_FldVal()
        Dim fldval2 As Type_FldVal()
        Dim UserInput As KundenLoginInputDTO
        Using conn = DB_Open(DBA_AnwenderDaten, False, my_Conn)

            ' Taken before saving because SaveKundenDaten reloads the company list; it is kept
            ' only if the save succeeded.
            Dim firmendaten As String = MakeFirmenString()

            ' An empty mask means a new company, so Update is False and an insert is attempted.
            rslt = SaveKundenDaten(my_Conn, TableName, Not KundenMaskeLeer)

            If rslt = True Then
                strGeladeneFirma = firmendaten
            End If
            ' The last grid row is skipped: with 3 rows i_row is 2 and rows 0 and 1 are processed,
            ' and with a single row nothing is.
            i_row = dgvPersonen.Rows.Count() - 1
            If i_row > 0 And PersonenGeaendert Then
                For i = 0 To i_row - 1
                    s_tuntext = (CString(dgvPersonen.Rows(i).Cells("zu tun").Value))
                    fldkey = Nothing
                    fldval = Nothing

                    ' The row's Personalnummer serves as both key and value, and FANr ties the
                    ' person to the company in the mask.
                    TypeFldVal_Set(fldkey, "Personalnummer", CLong(dgvPersonen.Rows(i).Cells("Personalnummer").Value), DBDataType.CLng)
                    TypeFldVal_Set(fldval, "Personalnummer", CLong(dgvPersonen.Rows(i).Cells("Personalnummer").Value), DBDataType.CLng)

                    TypeFldVal_Set(fldval, "Anrede", CString(dgvPersonen.Rows(i).Cells("Anrede").Value))
                    TypeFldVal_Set(fldval, "Name", CString(dgvPersonen.Rows(i).Cells("Name").Value))
                    TypeFldVal_Set(fldval, "Vorname", CString(dgvPersonen.Rows(i).Cells("Vorname").Value))
                    TypeFldVal_Set(fldval, "EMail", CString(dgvPersonen.Rows(i).Cells("EMail").Value))
                    TypeFldVal_Set(fldval, "TelefonNr", CString(dgvPersonen.Rows(i).Cells("TelefonNr").Value))
                    TypeFldVal_Set(fldval, "FaxNr", CString(dgvPersonen.Rows(i).Cells("FaxNr").Value))
                    TypeFldVal_Set(fldval, "FANr", txtFirmenNummer.Text.Trim)

                    ' Rows whose "zu tun" text is empty or anything else are left alone; results
                    ' of the database calls are not checked.
                    Select Case s_tuntext
                        Case "ändern"
                            Table_RecUpdate(my_Conn, "ASP_Personen", fldval, fldkey)
                        Case "löschen"
                            Table_RecDelete(my_Conn, "ASP_Personen", fldkey)
                        Case "hinzufügen"
                            TypeFldVal_Set(fldval, "Personalnummer")
                            Table_RecInsert(my_Conn, "ASP_Personen", fldval, True)
                    End Select

                Next
            End If
            ' dt_user is the form-level user table. Its row i_User is paired with row i_User of
            ' dgvUser, whose first cell holds the action, so both must be in the same order.
            If dt_user IsNot Nothing And UserGeaendert Then
                For i_User = 0 To dt_user.Rows.Count - 1

                    s_such_user = CString(dt_user.Rows(i_User)("Keys"))
                    ' Keys holds the company number and user number separated by ';'. They become
                    ' the key for update and delete, while added users get no key.
                    splitkeys = s_such_user.Split(";"c)


                    user_changed = CString(dgvUser.Rows(i_User).Cells(0).Value)


                    fldkey = Nothing
                    If user_changed <> "hinzufügen" Then
                        TypeFldVal_Set(fldkey, "Firmennummer", splitkeys(0))
                        TypeFldVal_Set(fldkey, "UserNr", splitkeys(1))
                    End If
                    ' The row's UserNr, passed to CreateNewAnwender when a user is added.
                    s_checklizenz = CString(dt_user.Rows(i_User)("UserNr"))
                    Select Case user_changed
                        Case "ändern"
                            fldval = Nothing
                            TypeFldVal_Set(fldval, "Anrede", (CString(dt_user.Rows(i_User)("Anrede"))))
                            TypeFldVal_Set(fldval, "Name", (CString(dt_user.Rows(i_User)("Name"))))
                            TypeFldVal_Set(fldval, "Vorname", (CString(dt_user.Rows(i_User)("Vorname"))))
                            TypeFldVal_Set(fldval, "EMail", (CString(dt_user.Rows(i_User)("EMail"))))
                            TypeFldVal_Set(fldval, "Telefon", (CString(dt_user.Rows(i_User)("Telefon"))))
                            TypeFldVal_Set(fldval, "UserNr", (CString(dt_user.Rows(i_User)("UserNr"))))
                            TypeFldVal_Set(fldval, "Firmennummer", CString(dt_user.Rows(i_User)("Firmennummer")))
                            TypeFldVal_Set(fldval, "UserName", (CString(dt_user.Rows(i_User)("UserName"))))
                            TypeFldVal_Set(fldval, "Zollnummer", (CString(dt_user.Rows(i_User)("Zollnummer"))))
                            Table_RecUpdate(my_Conn, "ASP_Anwender", fldval, fldkey)
                        Case "löschen"
                            Table_RecDelete(my_Conn, "ASP_Anwender", fldkey)
                        Case "hinzufügen"
                            ' New users are not inserted directly. They are built as a
                            ' KundenLoginInputDTO with password and the mask's partner number,
                            ' then handed to CreateNewAnwender with the current time.
                            UserInput = New KundenLoginInputDTO()
                            UserInput.ansprechPartnerAnrede = CString(dt_user.Rows(i_User)("Anrede"))
                            UserInput.ansprechPartnerName = CString(dt_user.Rows(i_User)("Name"))

                            UserInput.ansprechPartnerVorname = CString(dt_user.Rows(i_User)("Vorname"))


                            UserInput.eMail = CString(dt_user.Rows(i_User)("EMail"))
                            UserInput.telefon = CString(dt_user.Rows(i_User)("Telefon"))
                            UserInput.passWort = CString(dt_user.Rows(i_User)("Password"))


                            UserInput.lizenzNummer = CString(dt_user.Rows(i_User)("Firmennummer"))
                            UserInput.partnerNummer = txtPartner.Text
                            UserInput.userName = CString(dt_user.Rows(i_User)("UserName"))


                            WINModuleGlobals.CreateNewAnwender(my_Conn, UserInput, GetSystemTime(), s_checklizenz)
                    End Select
                Next


            End If


        End Using
    End Sub
End Class
