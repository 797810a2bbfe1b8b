' Provides a modal dialog for composing a mail that is written to the server's database rather
' than sent directly. SendToServer fills the fields and attachment list, locks the fields it was
' given, opens the dialog and returns whether sending succeeded. Every text change calls
' ControlMenuItems, which uses CanSend to decide which menu functions are enabled. Call_Fkt
' carries out those functions by ID. Sending inserts one mail row first, then one row per
' attachment that refers to the mail's key, then that attachment's file bytes. PassWordErf must be
' set before the dialog opens, because CanSend and DatenSenden both read it.
Imports GarlaVex
Imports GarlaVex.COMDB
Imports GarlaVex.COMModuleGlobals
Public Class WinSendMailToServer

    Private mnu As WINMenu
    Private IL As ImageList

    ''' <summary>
    ''' This is the dialog's result, read by SendToServer after ShowDialog returns. It stays False
    ''' unless Call_Fkt 14000 stores a successful DatenSenden.
    ''' </summary>
    Private Gesendet As Boolean = False
    Private PassWordErf As Boolean

    ''' <summary>
    ''' Clearing the text boxes raises their TextChanged handlers, so the menu state updates by
    ''' itself. Attachments and the password are left untouched, and fields locked by SendToServer
    ''' are cleared as well.
    ''' </summary>
    Private Sub FelderLeeren()
        txtEMail.Text = ""
        txtMitteilung.Text = ""
        txtName.Text = ""
        txtBetreff.Text = ""
    End Sub
    Private Function MailAddyOk() As Boolean
        Dim s As String = txtEMail.Text
        If s.Length < 6 Then Return False
        If s.Contains("@") = False Then Return False
        If s.Contains(".") = False Then Return False
        If ItemCount(s, ".@") < 3 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The message text may be blank as long as at least one attachment is listed. A password is
    ''' required only when PassWordErf was set by SendToServer.
    ''' </summary>
    Private Function CanSend() As Boolean
        If MailAddyOk() = False Then Return False
        If txtBetreff.Text.Trim = "" Then Return False
        If txtMitteilung.Text.Trim = "" And ListView1.Items.Count = 0 Then Return False
        If PassWordErf And txtPassword.Text = "" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Returns False when the password is rejected or the mail record is not written. Gesendet then stays False and the dialog
    ''' stays open for another try.
    ''' </summary>
    Private Function DatenSenden() As Boolean

        ' DB_Open fills Conn, and Conn is what every insert below uses. The Using block disposes
        ' the connection on every return path.
        Dim Conn As Type_Conn = Nothing

        Using cn As System.Data.Common.DbConnection = DB_Open(0, False, Conn)
            Dim ok As Boolean
            ' When no password is required, the check is skipped and ok starts as True.
            ok = Not PassWordErf
            If ok = False Then
                ok = IsValidASP_Anwender(Conn, glb_Par.UserKennung, txtPassword.Text, glb_Par.LizenzNummer)
                If ok = False Then
                    ShowMessage("Das Passwort ist nicht korrekt.")
                    txtPassword.Focus()
                    txtPassword.Text = ""
                    ' The yellow is set after clearing the text on purpose. Clearing raises
                    ' txtPassword_TextChanged, which resets the colour to white, so setting yellow
                    ' earlier would be undone.
                    txtPassword.BackColor = Color.Yellow
                End If
            End If
            If ok = True Then
                ''--- als ersten Datensatz in die Mail-Liste schreiben; wird gebraucht für Anlage (Foreign-Key)
                Dim fields() As Type_FldVal = Nothing
                TypeFldVal_Set(fields, W(2006), Nothing, W(7000))
                TypeFldVal_Set(fields, W(2095), glb_Par.PartnerNr)
                TypeFldVal_Set(fields, W(2058), glb_Par.Firmen_Nummer)
                TypeFldVal_Set(fields, "Betreff", txtBetreff.Text.TrimEnd())
                TypeFldVal_Set(fields, "PartnerAccount", "SYRIRO")
                TypeFldVal_Set(fields, W(2053), txtMitteilung.Text.TrimEnd())
                TypeFldVal_Set(fields, "MailAdresse", txtEMail.Text.TrimEnd())
                TypeFldVal_Set(fields, W(2007), txtName.Text.TrimEnd())
                Dim MailNr As Object = Table_RecInsert(Conn, "ASP_MailService", fields, True, False, Nothing)
                ' A key of length 34 counts as a successful insert. Otherwise no attachment
                ' records are written and False is returned.
                If CString(MailNr).Length = 34 Then
                    ''--- jetzt die Anlagen senden:
                    For n As Integer = 0 To ListView1.Items.Count - 1

                        ' The field array is reset on each pass so that values from the mail row
                        ' or the previous attachment are not carried over.
                        fields = Nothing
                        TypeFldVal_Set(fields, W(2006), Nothing, W(7000))
                        TypeFldVal_Set(fields, W(2065), CString(MailNr))
                        TypeFldVal_Set(fields, W(2078), CString(MailNr))
                        ' The position is 1-based, so the first list item is stored as 1.
                        TypeFldVal_Set(fields, W(2071), n + 1, W(7001))
                        TypeFldVal_Set(fields, W(2007), ListView1.Items(n).Tag)
                        Dim AnlageNr As Object = Table_RecInsert(Conn, "ASP_MailServiceAnlagen", fields, True, False, Nothing)
                        If CString(AnlageNr).Length = 34 Then
                            Dim source As String = ListView1.Items(n).ToolTipText
                            Dim buffer() As Byte = Nothing
                            ' The ToolTipText holds the file path set in SendToServer. The row is
                            ' inserted before the bytes are read, so a file that cannot be read
                            ' leaves an attachment row without content, and the loop continues.
                            buffer = File_ReadBinary(source)
                            If buffer IsNot Nothing Then
                                Table_RecInsertBinarySQLServer(Conn, "ASP_MailServiceAnlagen", "DateiInhalt", CString(AnlageNr), buffer)
                            End If

                        End If

                    Next
                Else
                    Return False
                End If
                ' This point is reached even if some attachment inserts failed, so True means that
                ' the mail row was written.
                ShowMessage("Vorgang beendet.")
                Return True
            End If
        End Using
        ' This is reached only when the password check rejected the input.
        Return False

    End Function

    ''' <summary>
    ''' Removing list items raises none of the text-change handlers, so the menu state is refreshed
    ''' explicitly afterwards.
    ''' </summary>
    Private Sub AnlagenEntfernen()
        For Each lviItem As ListViewItem In ListView1.SelectedItems
            lviItem.Remove()
        Next
        ControlMenuItems()
    End Sub

    ''' <summary>
    ''' The IDs match the ones ControlMenuItems switches: 14000 sends, 14001 clears the fields,
    ''' 14002 cancels, and 14003 removes the selected attachments.
    ''' </summary>
    Public Sub Call_Fkt(ByVal ID As Long)
        Select Case ID
            Case 14000 To 14003
                Select Case ID
                    Case 14000
                        Gesendet = DatenSenden()
                        ' After a failed send the dialog stays open so the user can correct the
                        ' input and try again.
                        If Gesendet = False Then Exit Sub
                        Me.Close()
                    Case 14001
                        FelderLeeren()
                    Case 14002
                        Gesendet = False
                        Me.Close()
                    Case 14003
                        AnlagenEntfernen()
                End Select
        End Select
    End Sub

    Private Sub ControlMenuItems()
        ' TextChanged already fires while SendToServer fills the fields, which happens before Load
        ' creates mnu, so this guard is needed.
        If mnu Is Nothing Then Exit Sub
        ' All three items are disabled first and then re-enabled conditionally. Each call
        ' therefore recomputes the state from scratch rather than depending on the previous one.
        mnu.Function_ToolStripItemsStatus(14003, MENUITEM_STATUS.Disabled, "", "", Nothing)  ''anlage löschen
        mnu.Function_ToolStripItemsStatus(14000, MENUITEM_STATUS.Disabled, "", "", Nothing)  ''senden
        mnu.Function_ToolStripItemsStatus(14001, MENUITEM_STATUS.Disabled, "", "", Nothing)  ''löschen
        If txtMitteilung.Text.Trim <> "" Or txtEMail.Text.Trim <> "" Or txtBetreff.Text.Trim <> "" Or txtName.Text.Trim <> "" Then _
            mnu.Function_ToolStripItemsStatus(14001, MENUITEM_STATUS.Enabled, "", "", Nothing)  ''löschen
        If ListView1.SelectedItems.Count > 0 Then mnu.Function_ToolStripItemsStatus(14003, MENUITEM_STATUS.Enabled, "", "", Nothing)  ''anlage löschen
        If CanSend() = True Then
            mnu.Function_ToolStripItemsStatus(14000, MENUITEM_STATUS.Enabled, "", "", Nothing)  ''senden
        End If
    End Sub

    Public Function SendToServer(ByVal dt_attach As DataTable,
                                 ByVal Adressat As String,
                                 ByVal MailAdresse As String,
                                 ByVal Betreff As String,
                                 ByVal Mitteilung As String,
                                 ByVal PassWordErf As Boolean) As Boolean

        ' This must be assigned before ShowDialog, since CanSend reads it from the first
        ' ControlMenuItems call in Load onwards.
        Me.PassWordErf = PassWordErf
        If PassWordErf = False Then
            txtPassword.Visible = False
            lblPassword.Visible = False
        End If
        If DataTable_IsEmpty(dt_attach) = False Then
            For n As Integer = 0 To dt_attach.Rows.Count - 1
                ' The display text and the Tag come from the same column, and the Tag is what
                ' DatenSenden stores as the attachment's name. The second column gives the image
                ' index in the ImageList set up in Load.
                Dim Item As New ListViewItem(CString(dt_attach.Rows(n)(W(2007))), CInteger(dt_attach.Rows(n)(W(2066))))
                Item.ToolTipText = CString(dt_attach.Rows(n)("Path"))
                Item.Tag = CString(dt_attach.Rows(n)(W(2007)))
                ListView1.Items.Add(Item)
            Next
        End If
        ' An empty argument leaves the field editable. A non-empty one is shown but locked,
        ' together with the picture box that opens its picker.
        If Adressat <> "" Then
            txtName.Text = Adressat
            txtName.Enabled = False
            picName.Enabled = False
        End If
        If Betreff <> "" Then
            txtBetreff.Text = Betreff
            txtBetreff.Enabled = False
            picBetreff.Enabled = False
        End If
        If MailAdresse <> "" Then
            txtEMail.Text = MailAdresse
            txtEMail.Enabled = False
            picMail.Enabled = False
        End If
        txtMitteilung.Text = Mitteilung
        ShowDialog()
        Mitteilung = txtMitteilung.Text
        ' If the window is closed without a successful send, the value from the last DatenSenden
        ' or cancel is returned, which is False by default.
        Return Gesendet
    End Function

    Private Sub WinSendMailToServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form on the primary screen. For example, a screen 1080 high
        ' and a form 400 high give Top = 340.
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2
        IL = GetImageList(False)
        picMail.Image = IL.Images.Item(85)
        picName.Image = IL.Images.Item(85)
        picBetreff.Image = IL.Images.Item(510)
        picMitteilung.Image = IL.Images.Item(510)

        ListView1.View = View.SmallIcon
        ListView1.SmallImageList = IL

        mnu = New WINMenu("MAILSERVER", Me, IL)
        ControlMenuItems()
    End Sub

    Private Sub picMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMail.Click
        ' From the lookup result, the first field is used as the mail address and the second as
        ' the name.
        Dim ret As Type_RessourceFelder() = OEM_ShowCodes("MANDANTENEMAIL", False, "", Nothing, Nothing)
        If ret Is Nothing Then Exit Sub
        If ret.Length > 0 Then
            txtName.Text = ret(1).FeldInhalt
            txtEMail.Text = ret(0).FeldInhalt
        End If
    End Sub

    Private Sub txtEMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEMail.TextChanged
        ControlMenuItems()
    End Sub

    Private Sub txtMitteilung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMitteilung.TextChanged
        ControlMenuItems()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ControlMenuItems()
    End Sub

    Private Sub txtBetreff_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBetreff.TextChanged
        ControlMenuItems()
    End Sub

    Private Sub picMitteilung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMitteilung.Click
        Dim ret As Type_RessourceFelder() = OEM_ShowCodes("TEXTBAUSTEINE", False, "", Nothing, Nothing)
        If ret Is Nothing Then Exit Sub
        If ret.Length > 0 Then
            txtMitteilung.Text = ret(0).FeldInhalt
        End If
    End Sub
    Private Sub picBetreff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBetreff.Click
        Dim ret As Type_RessourceFelder() = OEM_ShowCodes("TEXTBAUSTEINE", False, "", Nothing, Nothing)
        If ret Is Nothing Then Exit Sub
        If ret.Length > 0 Then
            txtBetreff.Text = ret(0).FeldInhalt
        End If
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ControlMenuItems()
        ' This undoes the yellow highlight from a rejected password as soon as the user types
        ' again.
        txtPassword.BackColor = Color.White
    End Sub

End Class
