' Handles the commands of the export declaration editor. Call_Fkt maps a numeric function ID to
' saving, sending, topic navigation, position editing, printing forms and code-list lookup. All
' saving and sending goes through Send_AM: Modus 0 saves only, 1 saves and then sends the checked
' data as XML, and 2 saves and writes an XML copy to the Ausgelagert folder. Failures feed the
' error protocol through LoadErrors, and ShowErrProt builds the error grid from the
' AMFehlerprotokoll table that Send_AM clears before each save. The checkbox handlers keep fixed
' values (Festwert) and the sanctions-list check state in step with the panel colouring set by
' Pan_SetBackgroundImage.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMFormProps
Imports GarlaVex.COMDB
Imports GarlaVex.COMErr
Imports GarlaVex.COMType
Imports GarlaVex.COMModule
Imports GarlaVex.COMConst
Imports System.Xml
Imports System.Data
Imports System.Data.SqlDataAdapter
Imports System.Math
Imports System.Runtime.InteropServices

Imports System.Collections.Generic
Imports WeifenLuo.WinFormsUI

Partial Public Class WinAESAssist
    Inherits WeifenLuo.WinFormsUI.DockContent

    ''' <summary>
    ''' Returns False on any early exit: unlicensed user, failed save, short saved ID, failed
    ''' getChecked_AM or a failed send. It returns True in test mode, and otherwise AuswertungOK,
    ''' which only a failed send in Modus 1 sets to False.
    ''' </summary>
    Private Function Send_AM(ByVal Modus As Integer) As Boolean 'AM an Zollserver senden

        Dim xConn As Type_Conn
        Dim dsAM As DataSet
        Dim Protokoll As List(Of COMModuleGlobals.Type_Error)
        Dim errNumber As Long
        Dim OldFirma, ErrNr, SavedID As String
        Dim MainIDRec As Type_RecDefine
        Dim EditRecord, FirstRec, ErrorsRead, AuswertungOK As Boolean
        Dim FldValConstellation() As Type_FldVal = Nothing

        'Keine Arbeitsliste & User muss lizenziert sein
        If COMModuleGlobals.glb_Par.ProgrammStatus <> 0 Then
            ShowMessage("Speichern und Senden zum Zollserver ist nur für lizenzierte User möglich.")
            Return False
        End If

        ' The company number is remembered so that glb_Par.Firmen_Nummer can be written back on
        ' the test-mode return, after a failed send and at the normal end.
        OldFirma = COMModuleGlobals.glb_Par.Firmen_Nummer

        ' These constellation values come from the AM row plus a fixed Zollstatus of "--", and
        ' they are passed to Data_SaveRecord with the record.
        TypeFldVal_Set(FldValConstellation, "Username", GetValue("AM", 0, "Username"))
        TypeFldVal_Set(FldValConstellation, "Firmennummer", GetValue("AM", 0, "Firmennummer"))
        TypeFldVal_Set(FldValConstellation, "Zollstatus", "--")

        ' Only AM_EDIT saves as an existing record; new, copied and other modes go to
        ' Data_SaveRecord with EditRecord False.
        EditRecord = (AMSearchMode = MODE.AM_EDIT) 'Editiertest

        MainIDRec = New Type_RecDefine
        MainIDRec.LocalHost = True

        ' A declaration that has never been saved gets a fresh AES ID here, so Data_SaveRecord
        ' always receives a non-empty IDRec.
        If MainID = "" Then
            MainID = CStr(ID_Init(COMModuleGlobals.IDS.AES))
        End If
        MainIDRec.IDRec = MainID
        ErrorsRead = False
        FirstRec = False 'Festwert Rec
        Protokoll = New List(Of COMModuleGlobals.Type_Error)
        ErrNr = ""
        xConn = New Type_Conn
        ' An IDRec of -4012 is not kept: a fresh ID is drawn and EditRecord is cleared, so the record goes
        ' to Data_SaveRecord as not being edited.
        If MainIDRec.IDRec = "-4012" Then
            MainIDRec.IDRec = ID_Init(COMModuleGlobals.IDS.AES)
            EditRecord = False
        End If

        ' Old fatal field errors and the AMFehlerprotokoll rows are cleared before saving, so the
        ' protocol afterwards holds only this save's errors.
        Field_RemoveFatalErrors()
        Me.Cursor = Cursors.WaitCursor

        f.List_Details.Tables("AMFehlerprotokoll").Rows.Clear()
        dsAM = f.Data_SaveRecord(COMModuleGlobals.FKT.FORMULAR_SPEICHERN, MainIDRec, 0, 1, EditRecord, 0, ErrorsRead, FirstRec, Protokoll, errNumber, ErrNr, Nothing, Nothing, FldValConstellation, "", False, xConn, True)

        If dsAM Is Nothing Then
            ' A Nothing result means the save failed; the errors gathered in Protokoll are shown
            ' in the protocol and ErrNr is shown as the message.
            LoadErrors(Protokoll)

            Me.Cursor = Cursors.Default
            ShowMessage(ErrNr)
            Return False
        End If

        SavedID = CString(MainIDRec.IDRec)
        ' The ID after the save is judged by its length alone. One shorter than 30 characters stops
        ' here with the connection's error text, even though Data_SaveRecord returned a dataset.
        If SavedID.Length < 30 Then
            Me.Cursor = Cursors.Default
            ShowMessage(xConn.ErrorMessage)
            Return False
        End If

        ' After a plain save or a save to file, a new or copied declaration becomes the edited one,
        ' so the next save updates this record instead of storing another; stored, it counts as
        ' loaded (LadeAM) and may be sent.
        If (Modus = 0 Or Modus = 2) And (AMSearchMode = MODE.AM_COPY Or AMSearchMode = MODE.AM_NEW) Then
            AMSearchMode = MODE.AM_EDIT
        End If
        RecLoaded = True
        f.ZuSpeichern = False
        ControlMenuItems()

        ' MainID takes the ID the save left in MainIDRec, which differs from the old one when it
        ' was replaced because it was -4012.
        MainID = MainIDRec.IDRec
        AuswertungOK = True

        ' Sending works only on the dataset from getChecked_AM; if that check fails, nothing is
        ' sent and the company number is not written back here.
        If Modus = 1 Then
            Dim dsCheck As DataSet
            Dim xmlString As String
            dsCheck = Nothing
            If Not getChecked_AM(dsCheck) Then
                Me.Cursor = Cursors.Default
                Return False
            End If
            xmlString = DataSet_ToXmlString(dsCheck, XmlWriteMode.WriteSchema)

            ' In test mode the XML is handed to OEM_AESEditor and nothing is sent or logged, but
            ' the call still counts as a success.
            If glb_TestModus Then
                OEM_AESEditor("Test der Ausfuhranmeldung", _Container, MnuItemProgress, xmlString)
                Me.Cursor = Cursors.Default
                glb_Par.Firmen_Nummer = OldFirma
                Return True
            End If

            ' MainID is stamped into row 0 of AM in the checked dataset before sending, and the
            ' record is marked as no longer local.
            SetValue(dsCheck, "AM", 0, W(2006), MainID)
            MainIDRec.LocalHost = False

            Dim RetID As String = OEM_SendAMasXML(dsCheck, xmlString, Vorgangsnummer)
            DisplayVorgangsNr()
            ' A send counts as accepted only when OEM_SendAMasXML returns the same ID. Then the
            ' status becomes "01", the declaration is locked and the timer is started with 5000.
            ' Any other result unlocks it, stops the timer and reports failure.
            If RetID = MainID Then
                aktZollstatus = "01"
                DisplayZollStatus()

                LastSendMessage = "Die Anmeldung wurde versendet ..."
                LastSendMessageColor = Color.DarkGreen
                DisplaySendMessage()

                AMLocked = True
                EnableAM()
                Timer_Start(5000)

            Else
                AMLocked = False
                EnableAM()

                LastSendMessage = "Die Anmeldung konnte nicht versendet werden ..."
                LastSendMessageColor = Color.Red
                DisplaySendMessage()

                Timer_Stop()
                AuswertungOK = False
                glb_Par.Firmen_Nummer = OldFirma

                ShowMessage(LastSendMessage)
            End If

            ' Each send attempt, successful or not, produces exactly one protocol entry with the
            ' ID, ErrNr and the outcome.
            Dim lstProt As New List(Of COMModuleGlobals.Type_SaveProt)
            Dim typProt As New COMModuleGlobals.Type_SaveProt

            typProt.ID = MainID
            typProt.Message = ErrNr
            typProt.Ok = AuswertungOK

            lstProt.Add(typProt)
            OEM_SendungsProtokollUpdate(lstProt, True, AuswertungOK)

        End If

        ' The saved dataset, with its schema, goes to PATH_DB\AES\Ausgelagert under the name
        ' AES_GetPDFName gives for SavedID plus ".XML". Dir_Make is called on the folder before
        ' writing.
        If Modus = 2 Then
            Dim PathAusgelagert As String
            Dim fileName As String

            PathAusgelagert = PATH_DB & "\AES\Ausgelagert"
            Dir_Make(PathAusgelagert)

            fileName = COMDataToServer.AES_GetPDFName(SavedID)
            dsAM.WriteXml(System.IO.Path.Combine(PathAusgelagert, fileName & ".XML"), XmlWriteMode.WriteSchema)

        End If

        Me.Cursor = Cursors.Default
        glb_Par.Firmen_Nummer = OldFirma

        Return AuswertungOK

    End Function

    ''' <summary>
    ''' Copies the last value to every position. If LastFieldName is set, that field's value is
    ''' written into each AMPositionen row. Otherwise the values from the LastdgvName grid are added
    ''' as a new sub-table row for each position. After each position, its tree node is renamed with
    ''' the CheckPos2 result. Nothing happens when SelectedPos is 0 or when the field has no
    ''' definition in List_Fields.
    ''' </summary>
    Public Sub CopyPosValue()

        If SelectedPos = 0 Then Exit Sub
        Dim dr() As DataRow
        Dim i, dgv_i As Integer

        If LastFieldName <> "" Then
            dr = f.List_Fields.Select(W(2032) & " = '" & LastFieldName & "'")
            If dr.Length = 0 Then Exit Sub
            Dim AktFldType As String
            Dim fldLen As Integer = 0
            AktFldType = Field_GetType(dr(0), fldLen)

            Me.Cursor = Cursors.WaitCursor

            For i = 0 To f.List_Details.Tables("AMPositionen").Rows.Count - 1
                ' Positions are numbered from 1 for SetValue and the node helpers, so row i is
                ' position i + 1. The value is cut by CutDBVal before it is written.
                SetValue("AMPositionen", LastFieldName, i + 1, CutDBVal(LastFieldName, LastValueField), AktFldType)
                RenameNodePosition2(i + 1, CheckPos2(i + 1, "AMPositionen", True))
            Next

            RenameNodeWare()
            Me.Cursor = Cursors.Default

        ElseIf LastdgvName <> "" Then

            Dim dgvName As String = LastdgvName
            Dim posID As Long
            Dim dr_a As DataRow

            Me.Cursor = Cursors.WaitCursor

            For i = 0 To f.List_Details.Tables("AMPositionen").Rows.Count - 1
                posID = CLong(f.List_Details.Tables("AMPositionen").Rows(i).Item(W(2006)))
                ' A new row is built for each position and filled column by column from
                ' LastValuesGrid, so that array needs at least as many entries as the sub-table
                ' has columns.
                dr_a = f.List_Details.Tables(dgvName).NewRow

                For dgv_i = 0 To f.List_Details.Tables(dgvName).Columns.Count - 1
                    dr_a.Item(dgv_i) = LastValuesGrid(dgv_i)
                Next

                CopyRowToSubTable(dgvName, dr_a, posID)
                RenameNodePosition2(i + 1, CheckPos2(i + 1, "AMPositionen", True))

            Next

            RenameNodeWare()
            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Only a Konstellation beginning with "0" copies the six Anmelder address fields (TIN, name,
    ''' postcode, town, street, country) into the Ausfuehrer fields. Any other value, including an
    ''' empty one, leaves them unchanged.
    ''' </summary>
    Private Sub CopyAusfuehrerAdresseFromAnmelder(ByVal Konstellation As String)
        If Konstellation.StartsWith("0") Then
            SetValue("AM", 0, "AusfuehrerTIN", GetValue("AM", 0, "AnmelderTIN"))
            SetValue("AM", 0, "AusfuehrerName", GetValue("AM", 0, "AnmelderName"))
            SetValue("AM", 0, "AusfuehrerPLZ", GetValue("AM", 0, "AnmelderPLZ"))
            SetValue("AM", 0, "AusfuehrerOrt", GetValue("AM", 0, "AnmelderOrt"))
            SetValue("AM", 0, "AusfuehrerStrasse", GetValue("AM", 0, "AnmelderStrasse"))
            SetValue("AM", 0, "AusfuehrerLand", GetValue("AM", 0, "AnmelderLand"))

        End If
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only Bezugsnummer makes the function return False for Yes, No and
    ''' Cancel alike. Yes also jumps to the field through OpenErrorField, so the save is never
    ''' started from this path.
    ''' </summary>
    Public Function InputBezugsnummer() As Boolean
        Dim Bez As String = GetValue("AM", 0, "Bezugsnummer").Trim
        If Bez = "" Then
            Select Case GetYesNoStorno("Sie müssen vor dem Speichern eine Bezugsnummer eingeben", "jetzt eingeben ?")
                Case MsgBoxResult.Yes
                    errSelectedFieldName = "Bezugsnummer"
                    errSelectedTablePos = 0
                    OpenErrorField()
                    Return False
                Case MsgBoxResult.No, MsgBoxResult.Cancel
                    Return False
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' Works only for new declarations and AM_ERGAUSSERHALB. It moves past the leading topics whose
    ''' values are fixed: Konstellation to topic 1, a fixed non-"c" Ueberfuehrung to topic 2, a
    ''' fixed AnmelderTIN to topic 3, and in AM_ERGAUSSERHALB on to topic 6. It then steps once with
    ''' SelectNextThema. Example: with Konstellation shown and fixed, Ueberfuehrung hidden,
    ''' AnmelderTIN fixed and a new declaration, AktThema goes 1, then 3, then the step after 3.
    ''' </summary>
    Public Sub SelectFirstThema()

        If AMSearchMode <> MODE.AM_NEW And AMSearchMode <> MODE.AM_ERGAUSSERHALB Then
            Exit Sub
        End If

        ' When Konstellation is shown but not fixed, the method leaves without selecting anything,
        ' so the user starts at the current topic.
        If ShowKonstellation Then
            If Not Festwert_Is("Konstellation") Then
                Exit Sub
            Else
                AktThema = 1
            End If
        End If

        If ShowUeberfuehrung Then
            ' If the Ueberfuehrung type is not fixed or equals "c", the selection steps once from
            ' the current topic and stops there, renaming only the Konstellation node.
            Dim Ueberfuehrung As Boolean = (GetValue("AM", 0, "Anmeldeart Ueberfuehrung") = "c")
            If Festwert_Is("Anmeldeart Ueberfuehrung") And Not Ueberfuehrung Then
                AktThema = 2
            Else
                SelectNextThema(AktThema, 1)
                RenameNodeKonstellation2()
                Exit Sub
            End If
        End If

        If Festwert_Is("AnmelderTIN") Then
            AktThema = 3
        Else
            SelectNextThema(AktThema, 1)
            RenameNodeKonstellation2()
            RenameNodeUeberfuehrung2()
            Exit Sub
        End If

        If AMSearchMode = MODE.AM_ERGAUSSERHALB Then
            AktThema = 6
        End If

        SelectNextThema(AktThema, 1)
        RenameNodeKonstellation2()
        RenameNodeUeberfuehrung2()
        RenameNodeBeteiligter2("Anmelder", ThemaIndexAnmelder, "Anmelder", CheckBeteiligter("Anmelder"))
    End Sub

    ''' <summary>
    ''' Dispatches a menu function ID to its action; an ID not listed here does nothing.
    ''' </summary>
    Public Sub Call_Fkt(ByVal FktID As Long, ByVal Par As String)

        Dim Step_ As Integer = 0

        Select Case FktID

            Case 60207
                Festwert_Verwaltung(Par)

            Case 60300
                ' The code-list lookup is skipped for DATE and DATETIME fields. FieldListMode is
                ' True only around GetValidCodeField and the move to the next field, and
                ' SonderRegeln then runs on the field that was left.
                If CursorInField Then
                    Dim ctl As Control = AktField
                    Dim dr() As DataRow
                    Dim FldType As String

                    dr = f.List_Fields.Select(W(2032) & " = '" & ctl.Name & "'")
                    If dr.Length > 0 Then
                        FldType = CString(dr(0).Item(W(2077))).ToUpper
                        If FldType = "DATE" Or FldType = "DATETIME" Then
                            Exit Sub
                        End If
                    End If

                    FieldListMode = True
                    EditMode = True
                    GetValidCodeField(AktField, False, Nothing)

                    GotoNextField(ctl)
                    FieldListMode = False
                    SonderRegeln(ctl, AktPos)

                    Dim FoundControl As Control = FindField("RessID")
                    If FoundControl IsNot Nothing Then
                        If FoundControl.Tag <> "" Then
                            Select Case AktField.Name
                                Case "AnmelderTIN"
                                Case "AusfuehrerTIN"
                                Case "SubunternehmerTIN"
                                Case "AnmeldervertreterTIN"
                            End Select
                        End If
                    End If


                Else
                    GetValidCodeGrid()
                End If

            Case 60201
                errSelectedTableName = ""
                errSelectedFieldName = ""
                errSelectedTablePos = ""

                ' Topic 0 loads the declaration and picks its first topic. On the last position
                ' topic, or when there are no positions, moving forward adds a new position
                ' through 60000. Otherwise the step is 1, or 2 when the next topic is "Waren", so
                ' that node is passed over.
                If AktThema = 0 Then
                    LadeAM()
                    SelectFirstThema()

                ElseIf ((AktPos = AnzPos Or AnzPos = 0) And Thema(AktThema).StartsWith("Pos.")) Then
                    Call_Fkt(60000, Par)
                Else
                    Step_ = 1
                    If Thema(AktThema + 1) = "Waren" Then
                        Step_ = 2
                    End If
                    SelectNextThema(AktThema, Step_)
                End If

            Case 60200
                ' Going back from topic 1 opens the declaration-opening node. From "Pos. 1" the
                ' step is -2, so "Waren" is also skipped in this direction.
                If AktThema = 1 Then
                    NodeSelect("Öffnen einer Ausfuhranmeldung")
                Else
                    Step_ = -1
                    If Thema(AktThema) = "Pos. 1" Then
                        Step_ = -2
                    End If
                    SelectNextThema(AktThema, Step_)
                End If

            ' The three save commands differ only in gate and mode. 60008 runs Check and then
            ' Send_AM(2), 60007 needs a Bezugsnummer and then runs Send_AM(0), and 60006 runs
            ' Check and then Send_AM(1). Lost_Focus runs on the current field before either gate.
            Case 60008
                Lost_Focus(AktField)
                If Check("") Then
                    Send_AM(2)
                Else
                    ControlMenuItems()
                End If

            Case 60007
                If InputBezugsnummer() Then
                    Lost_Focus(AktField)
                    Send_AM(0)
                End If

            Case 60006
                Lost_Focus(AktField)
                If Check("") Then
                    Send_AM(1)
                Else
                    ControlMenuItems()
                End If

            Case 60406
                Merkblatt()

            Case 60005
                ControlMenuItemsFormulare()


            Case 60022

                ' The destination-country test ignores case, so "tr" also produces the ATR form;
                ' every other country gets EUR1.
                If GetValue("AM", 0, "Bestimmungsland").ToUpper = "TR" Then
                    MakeFormulare(New String() {"ATR"}, Bezugsnummer1, EmpfaengerName)
                Else
                    MakeFormulare(New String() {"EUR1"}, Bezugsnummer1, EmpfaengerName)
                End If

            ' VollstAnmeldung chooses the form pair. The Anmelder address is copied into the
            ' Ausfuehrer fields before the forms are made.
            Case 60020
                Dim Formulare As String = "0761_0734"
                If VollstAnmeldung Then
                    Formulare = "0733_0734"
                End If

                'Hier die Addresse des Anmelder in den Ausführer, bei Hilfs-Konstellation
                CopyAusfuehrerAdresseFromAnmelder(GetValue("AM", 0, "Konstellation"))

                MakeFormulare(New String() {Formulare}, Bezugsnummer1, "")

            Case 60021
                MakeFormulare(New String() {"UZ"}, Bezugsnummer1, "")

            Case 60004
                Protokoll()

            ' All six IDs take the same call; FktID is passed through to ATLAS.AES_PDFAnfordern,
            ' which receives it as a parameter.
            Case 60404, 60405, 60402, _
                60401, 60403, 60400

                ATLAS.AES_PDFAnfordern(glb_AMTblName, FktID, _Container, MainID, Bezugsnummer1, EmpfaengerName, MRN, True, True)

            Case 60001
                ClearMask()

            Case 60000
                AddPos(-1)

            ' 60000 calls AddPos with -1 and 60002 with the current position. Inserting or
            ' deleting a position is followed by recomputing the totals.
            Case 60002
                AddPos(AktPos)
                SetzeGesamtSummen()

            Case 60003
                DeletePos()
                SetzeGesamtSummen()
                ControlMenuItems()

            Case 60010
                CopyPosValue()

            Case 60011
                CumulateMass()

            ' Merges position rows through dgv_CumulateRows and then shrinks the topic arrays by
            ' the number of rows that went away. Example: 5 positions merged into 3 removes the
            ' error markers "001" to "005", cuts Thema by 2 trailing entries, resizes
            ' ThemaKorrekt3 and ThemaFullname to match, and rechecks positions 1 to 3 at
            ' ThemaIndexPos1 onward.
            Case 60009
                Dim LastRowNr As Integer
                Dim posNr As Integer
                Dim FirstRowNr As Integer

                LastRowNr = f.List_Details.Tables("AMPositionen").Rows.Count

                dgv_CumulateRows(dgvPositionen)

                For posNr = 0 To LastRowNr - 1
                    ' ToString("000") gives the three-digit keys, for example position 1 becomes
                    ' "001".
                    Me.Field_RemoveError((posNr + 1).ToString("000"))
                Next

                FirstRowNr = f.List_Details.Tables("AMPositionen").Rows.Count
                ReDim Preserve Thema(0 To Thema.Length - 1 - (LastRowNr - FirstRowNr))
                ReDim Preserve ThemaKorrekt3(0 To Thema.Length - 1)
                ReDim Preserve ThemaFullname(0 To Thema.Length - 1)

                For posNr = 0 To FirstRowNr - 1
                    ThemaKorrekt3(ThemaIndexPos1 + posNr) = CheckPos2(posNr + 1, "AMPositionen", True)

                Next

                ControlMenuItems()

                MaxThema = Thema.Length - 1
                TreeView_Show(AktThema, True)
                SetzeGesamtSummen()

        End Select

    End Sub

    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowMessage("details")
    End Sub

    ''' <summary>
    ''' Chooses texture and checkbox caption from Col. Green shows the white texture with no message
    ''' when ModeCompliance is off, and the green texture with "keine Ähnlichkeit gefunden" in dark
    ''' green when it is on. Yellow shows the yellow texture with "Ähnlichkeit gefunden" in red. Any
    ''' other colour shows the white texture with the plain black caption.
    ''' </summary>
    Private Sub Pan_SetBackgroundImage(ByVal Col As Color, ByVal chkCompliance As CheckBox, ByVal ModeCompliance As Boolean)
        Dim Positive As Boolean = True
        Dim ErrorMessage As String = "keine Ähnlichkeit gefunden"
        Dim OldImage As Global.System.Drawing.Image = Pan.BackgroundImage

        If chkCompliance IsNot Nothing Then chkCompliance.ForeColor = Color.DarkGreen

        Select Case Col

            Case Color.Green
                If Not ModeCompliance Then
                    Pan.BackgroundImage = Global.System.Drawing.Image.FromFile(Application.StartupPath & "/images/textures/texture_white2.jpg")
                    ErrorMessage = ""
                Else
                    Pan.BackgroundImage = Global.System.Drawing.Image.FromFile(Application.StartupPath & "/images/textures/texture_green2.jpg")
                End If

            Case Color.Yellow
                Pan.BackgroundImage = Global.System.Drawing.Image.FromFile(Application.StartupPath & "/images/textures/texture_yellow2.jpg")
                ErrorMessage = "Ähnlichkeit gefunden"
                Positive = False

            Case Else
                Pan.BackgroundImage = Global.System.Drawing.Image.FromFile(Application.StartupPath & "/images/textures/texture_white2.jpg")
                ErrorMessage = ""

        End Select

        ' Image.FromFile creates a new image on every call, so the replaced background is disposed
        ' unless it is the same object.
        If OldImage IsNot Nothing AndAlso OldImage IsNot Pan.BackgroundImage Then OldImage.Dispose()

        If chkCompliance IsNot Nothing Then
            If ErrorMessage = "" Then
                chkCompliance.ForeColor = Color.Black
            ElseIf Positive Then
                chkCompliance.ForeColor = Color.DarkGreen
            Else
                chkCompliance.ForeColor = Color.Red
            End If

            chkCompliance.Text = "Sanktionslistenprüfung"

            If ErrorMessage <> "" Then
                chkCompliance.Text &= ": " & ErrorMessage
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each collected error goes to the protocol with its table, field, content, index and code,
    ''' but with no description text.
    ''' </summary>
    Private Sub LoadErrors(ByVal ErrList As List(Of COMModuleGlobals.Type_Error))
        If ErrList.Count = 0 Then
            Exit Sub
        End If

        For i As Integer = 0 To ErrList.Count - 1
            Me.Field_UpdateErrorProtokoll(ErrList(i).TableName, ErrList(i).FieldName, ErrList(i).FeldInhalt, _
                               ErrList(i).Index, 0, ErrList(i).Code, "")
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds protocol entries from a table with the columns Tabellenname, Feldname, Zeile, Code
    ''' and Fehlerbeschreibung; a Nothing table is ignored.
    ''' </summary>
    Private Sub LoadErrors(ByVal dt As DataTable)
        If dt Is Nothing Then Exit Sub

        For i As Integer = 0 To dt.Rows.Count - 1
            Field_UpdateErrorProtokoll(CString(dt.Rows(i).Item("Tabellenname")), _
                                       CString(dt.Rows(i).Item("Feldname")), _
                                       "", _
                                       CInteger(dt.Rows(i).Item("Zeile")), _
                                       0, _
                                       CString(dt.Rows(i).Item("Code")), _
                                       CString(dt.Rows(i).Item("Fehlerbeschreibung")))
        Next
    End Sub

    ''' <summary>
    ''' Runs once, until ErrProtOpen is reset elsewhere. A locked declaration that is not
    ''' supplementary gets no error grid, only a tree stretched to the primary screen height minus
    ''' 100. In every other case the grid is built and filled from AMFehlerprotokoll.
    ''' </summary>
    Private Sub ShowErrProt()
        If ErrProtOpen Then Exit Sub
        lblError.Visible = Not AMLocked
        lblErrorAkt.Visible = Not AMLocked

        ErrProtOpen = True
        If AMLocked And Not ErgaenzendeAnmeldung Then
            TreeView1.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 100
            Exit Sub
        End If

        If (Not AMLocked Or ErgaenzendeAnmeldung) Then
            Dim i As Integer

            ' The grid's table has the FeldNamenFehler columns followed by Sortierung,
            ' Feldbezeichnung and Fehler.
            dtFehler = New System.Data.DataTable

            For i = 0 To FeldNamenFehler.Length - 1
                dtFehler.Columns.Add(FeldNamenFehler(i))
            Next
            dtFehler.Columns.Add("Sortierung")
            dtFehler.Columns.Add("Feldbezeichnung")
            dtFehler.Columns.Add("Fehler")

            dgvFehler = InsertDataGrid(Me.PanTree, "AMFehlerprotokoll", FeldNamenFehler, FeldBezFehler, FeldWidFehler, 0, 330, 340, 250, 1, dtFehler, False, False, Color.Yellow, 20)

            ' Only grid columns 6 and 7 stay visible, at widths of 160 and 120, so the grid must
            ' have at least eight columns.
            dgvFehler.Columns.Item(0).Visible = False
            dgvFehler.Columns.Item(1).Visible = False
            dgvFehler.Columns.Item(2).Visible = False
            dgvFehler.Columns.Item(3).Visible = False 'AMPosition
            dgvFehler.Columns.Item(4).Visible = False
            dgvFehler.Columns.Item(5).Visible = False
            dgvFehler.Columns.Item(6).Visible = True
            dgvFehler.Columns.Item(7).Visible = True

            dgvFehler.Columns(6).Width = 160
            dgvFehler.Columns(7).Width = 120

            LoadErrors(f.List_Details.Tables("AMFehlerprotokoll"))
        End If

        ShowAnzError()

    End Sub

    Private Sub RemoveControls()
        'Remove Panel Controls
        Pan.Controls.Clear()

    End Sub

    ''' <summary>
    ''' Sets the flag that CheckBox_CheckedChanged reads and clears before it saves or deletes a
    ''' fixed value.
    ''' </summary>
    Private Sub CheckBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        chkClicked = True
    End Sub

    ''' <summary>
    ''' The boxes named Pflichtfelder, the two sanctions-list boxes and Suchmodus are handled by
    ''' name and return early. Every other box is a fixed-value box and is acted on only while
    ''' chkClicked is set.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim chk As CheckBox = sender
        If chk.Name = "Pflichtfelder" Then
            ShowFieldOptional = Not chkPflichtfelder.Checked
            Exit Sub
        End If

        If chk.Name = "SanktionslistenprüfungSubunternehmer" Then
            ' The box state becomes the check mode, the company is checked again, and a result of
            ' 0 colours the panel green while any other result colours it yellow.
            ModeComplianceSubunternehmer = chk.Checked
            If txtBeteiligterName IsNot Nothing Then
                SubunternehmerIsOk = CheckFirmaCompliance(chkComplianceSubUnternehmer, ComplianceStatusSubunternehmer, txtBeteiligterName.Text, SubunternehmerIsOk, ModeComplianceSubunternehmer)
                If SubunternehmerIsOk = 0 Then
                    Pan_SetBackgroundImage(Color.Green, chkComplianceSubUnternehmer, ModeComplianceSubunternehmer)
                Else
                    Pan_SetBackgroundImage(Color.Yellow, chkComplianceSubUnternehmer, ModeComplianceSubunternehmer)
                End If
            End If
            Exit Sub
        End If

        If chk.Name = "SanktionslistenprüfungEmpfänger" Then
            ModeComplianceEmpfaenger = chk.Checked
            If txtEmpfaengerName IsNot Nothing Then
                EmpfaengerIsOk = CheckFirmaCompliance(chkComplianceEmpfaenger, ComplianceStatusEmpfaenger, txtEmpfaengerName.Text, EmpfaengerIsOk, ModeComplianceEmpfaenger)
                If EmpfaengerIsOk = 0 Then
                    Pan_SetBackgroundImage(Color.Green, chkComplianceEmpfaenger, ModeComplianceEmpfaenger)
                Else
                    Pan_SetBackgroundImage(Color.Yellow, chkComplianceEmpfaenger, ModeComplianceEmpfaenger)
                End If
            End If
            Exit Sub
        End If

        If chk.Name = "Suchmodus" Then
            SuchmodeBeteiligter = chk.Checked
            Exit Sub
        End If

        If Not chkClicked Then Exit Sub
        chkClicked = False

        ' The field name is the first ";"-separated item of the box's Tag.
        Dim fldName As String = ExtractItem(0, CStr(chk.Tag), ";", True)

        If chk.Checked = True Then

            Dim dr() As DataRow
            Dim TblName As String
            Dim PosCnt As Integer
            Dim FldVal As String

            dr = f.List_Fields.Select(W(2032) & " = '" & fldName & "'")

            ' A value is saved only when exactly one field definition matches. AM fields read row
            ' 0, and position fields read row SelectedPos - 1 with a minimum of 0; for example,
            ' SelectedPos 3 reads row 2 and SelectedPos 0 reads row 0.
            If dr.Length = 1 Then
                TblName = CString(dr(0).Item(W(2088)))
                PosCnt = SelectedPos - 1
                If PosCnt < 0 Then
                    PosCnt = 0
                End If
                If TblName = "AM" Then
                    PosCnt = 0
                End If

                FldVal = CString(f.List_Details.Tables(TblName).Rows(PosCnt).Item(fldName))

                Festwert_Save(fldName, FldVal)

            End If
        Else
            ' Unticking the box removes the field's fixed value.
            Festwert_Delete(fldName)
        End If

    End Sub

    Private Sub NodeDeleteErgaenzendeAM_Ausserhalb()
        Dim TNoWares() As String = {"Ausfuhranmeldung", "Empfänger", "Anmeldung", "Geschäftsvorgang", "Transportweg", "Waren", "Pos. 1"}

        Dim TEinf() As String = {"Ausfuhranmeldung", "Empfänger", "Anmeldung", "Geschäftsvorgang", "Transportweg", "Waren", "Pos. 1"}

    End Sub

End Class
