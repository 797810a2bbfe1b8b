' Shared Windows Forms helpers for a database application. They cover message dialogs, fonts and
' grid styling, saving and restoring DataGridView selections, loading data-source configurations,
' license and user-account records, and search filtering. Form layout moves in two directions:
' VBNETForm_ToFormProps walks a form's labels, text boxes, grids and tab pages into the row lists
' of a COMFormProps, while Form_DrawFieldsWeg, Form_DrawGridsWeg, Form_BindGrids and Form_Clear
' read the DataRow Tags on the controls to place, bind and clear them. Database work builds
' criteria arrays with TypeFldVal_Set and hands them to Table_Select, Table_GetRecCount or
' Table_RecInsert. Passwords are encoded through the web service before they are stored or
' compared. dgv_SetNewDataSource depends on an order of calls: read the view state, rebind, then
' restore the view state.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing

Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports GarlaVex
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Imports System.IO

Imports System.Reflection

Public Module WINModuleGlobals


    ''' <summary>
    ''' Pairs a field name with a type name, both kept as plain strings.
    ''' </summary>
    Public Structure Type_FieldDef
        Public FieldName As String
        Public FieldType As String
    End Structure

#Region "Konstanten"

    ''' <summary>
    ''' Placeholder that DataSource_LoadNames puts first in the combo; it also becomes the
    ''' configuration name when no stored source exists.
    ''' </summary>
    Public Const DATASOURCE_NEW = "<Neue Datenquelle festlegen>"

    ''' <summary>
    ''' Declared without New, so it stays Nothing until a list is assigned to it.
    ''' </summary>
    Public FILE_LIST_DELETE As List(Of String)

    'Profil Logindaten
    Private Const W_FLD_USERNAME As String = "Username"
    ''' <summary>
    ''' Together with W_FLD_USERNAME, these are column names used in criteria and inserts on the
    ''' user and license tables in IsValidASP_Anwender, CreateNewAnwender and CreateNewDemoKunde.
    ''' </summary>
    Private Const W_FLD_PASSWORD As String = "Password"
    Private Const W_FLD_GRENZDATUM As String = "Grenzdatum"
    Private Const W_FLD_EMAIL As String = "Email"
    Private Const W_FLD_TELEFON As String = "Telefon"
    Private Const W_FLD_PROGRAMMVERSION As String = "Programmversion"
    Private Const W_FLD_FIRMA_NAME As String = "Firma_Name"
#End Region

#Region "Programmparameter (Win32)"
    ''' <summary>
    ''' Shared array of grid rows that starts as Nothing; any code with access to the module can
    ''' read or replace it.
    ''' </summary>
    Public INTRASTAT_VERSENDUNGSPOSITIONEN() As DataGridViewRow = Nothing
#End Region


#Region "Dialogfunktionen"


    ''' <summary>
    ''' Shows the text through a new WinDialog with the given button style and returns the button
    ''' that was pressed.
    ''' </summary>
    Public Function ShowMessage(ByVal Meldung As String, ByVal Art As MsgBoxStyle, ByVal HeaderText As String) As MsgBoxResult
        Dim d As WinDialog

        d = New WinDialog
        ShowMessage = d.Show_Message(Meldung, Art)

    End Function

    ''' <summary>
    ''' Plain notice with no result, used by CallErrHandler and the menu entries below.
    ''' </summary>
    Public Sub ShowMessage(ByVal Meldung As String)
        Dim d As WinDialog

        d = New WinDialog
        d.Show_Message(Meldung)

    End Sub

    ''' <summary>
    ''' Puts the header on its own line above the message and returns the MsgBoxResult as an
    ''' Integer, so callers compare it against Yes (6), No (7) or Cancel (2).
    ''' </summary>
    Public Function GetYesNoStorno(ByVal HeaderText As String, ByVal Meldung As String) As Integer

        GetYesNoStorno = ShowMessage(HeaderText & vbCrLf & Meldung, MsgBoxStyle.YesNoCancel, glb_ProgrammName & " " & glb_PriraLioVersion)

    End Function

#End Region

#Region "Formatierungen"

    ''' <summary>
    ''' Returns every control nested at any depth under the form, depth-first, with each parent
    ''' placed before its children.
    ''' </summary>
    Private Function CollectedControls(ByVal frmForm As Form) As ArrayList

        Dim collControls As New ArrayList()

        AddContainedControls(frmForm, collControls)

        CollectedControls = collControls

    End Function

    ''' <summary>
    ''' Recursion ends at controls whose Controls collection is empty; the shared list is filled in
    ''' place.
    ''' </summary>
    Private Sub AddContainedControls(ByVal Container As Control, ByVal CollControls As ArrayList)

        For Each c As Control In Container.Controls
            CollControls.Add(c)
            AddContainedControls(c, CollControls)
        Next
    End Sub

    ''' <summary>
    ''' One Font object built from GLB_FONTNAME and GLB_FONTSIZE is assigned to every nested
    ''' control, containers included, so all of them share the same instance.
    ''' </summary>
    Public Sub Form_SetGlobalFont(ByVal f As Form)

        Dim fnt As Font

        fnt = New Font(GLB_FONTNAME, GLB_FONTSIZE)

        For Each ctl As Control In CollectedControls(f)
            ctl.Font = fnt
        Next

    End Sub

#End Region

#Region "Datenquellen"

    ''' <summary>
    ''' Fills the combo with the placeholder followed by one entry per stored source, so data row i
    ''' sits at combo index i + 1. It then prepares conf: with no sources it selects the
    ''' placeholder, with exactly one it loads that source fully and marks it saved, and with two or
    ''' more it leaves ID and Name blank for the user to choose.
    ''' </summary>
    Public Sub DataSource_LoadNames(ByVal Bereich As String, _
                                    ByRef conf As Type_DataSourceConfig, _
                                    ByRef cmbDataSourceSelect As ComboBox, _
                                    ByRef dtDataSources As DataTable)

        ' Resetting first means that the Case 0 and Case Else branches leave every other field at
        ' its DataSource_Init default.
        Call DataSource_Init(conf)

        dtDataSources = DataSource_Read(Bereich, Nothing)

        cmbDataSourceSelect.Items.Clear()
        cmbDataSourceSelect.Items.Add(DATASOURCE_NEW)
        For i As Integer = 0 To dtDataSources.Rows.Count - 1
            cmbDataSourceSelect.Items.Add(CString(dtDataSources.Rows(i).Item("Beschreibung")))
        Next

        Select Case dtDataSources.Rows.Count

            Case 0
                conf.ID = ""
                conf.Name = DATASOURCE_NEW

            Case 1
                ' A single stored source becomes the active one without asking; its Schema column
                ' becomes the connection string and its Felder column the field configuration.
                conf.ID = CString(dtDataSources.Rows(0).Item("VorgangsID"))
                conf.Name = CString(dtDataSources.Rows(0).Item("Beschreibung"))
                conf.Typ = CInteger(dtDataSources.Rows(0).Item("Typ"))
                conf.ConnectionString = CString(dtDataSources.Rows(0).Item("Schema"))
                conf.FieldConfigString = CString(dtDataSources.Rows(0).Item("Felder"))
                conf.HeaderLen = CInteger(dtDataSources.Rows(0).Item("HeaderLänge"))
                conf.RecLen = CInteger(dtDataSources.Rows(0).Item("SatzLänge"))
                conf.Saved = True

            Case Else
                conf.ID = ""
                conf.Name = ""

        End Select

    End Sub

    ''' <summary>
    ''' Reads the stored configurations of the current company from the config table: either all
    ''' whose VorgangsID starts with Bereich followed by an underscore, or the one picked by
    ''' Beschreibung. The connection is disposed in Finally even when the select throws, and the
    ''' exception then reaches the caller.
    ''' </summary>
    Public Function DataSource_Read(ByVal Bereich As String, Optional ByVal Beschreibung As String = Nothing) As DataTable

        Dim rs As Type_Conn
        Dim dt As DataTable
        Dim dsf() As Type_FldVal
        Dim conn As System.Data.Common.DbConnection

        conn = Nothing
        rs = New Type_Conn
        conn = DB_Open(0, True, rs)
        Try
            'Alle verfügbaren Konfigurationen für diesen Bereich lesen

            dsf = Nothing
            TypeFldVal_Set(dsf, W(2058), glb_Par.Firmen_Nummer)

            ' In Visual Basic, Nothing compares equal to an empty string, so the default argument
            ' also takes the LIKE branch; Bereich "IMPORT" becomes the pattern "IMPORT_%".
            If Beschreibung = "" Then
                TypeFldVal_Set(dsf, "VorgangsID", Bereich & "_%", W(7000), "LIKE")
            Else
                TypeFldVal_Set(dsf, Beschreibung)
            End If

            ' Rows are filtered by company number first, so configurations of other companies
            ' never show up.
            dt = Table_Select(rs, TBL.TBL_COM_CONFIG, False, Nothing, dsf, Nothing, Nothing)

        Finally

            If Not conn Is Nothing Then
                conn.Dispose()
            End If

        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Resets each listed field to describe a new, unsaved, closed local source with empty strings
    ''' and zero lengths.
    ''' </summary>
    Public Sub DataSource_Init(ByRef conf As Type_DataSourceConfig)

        conf.ID = ""
        conf.Index = 0
        conf.IsNew = True
        conf.Saved = False
        conf.IsOpen = False
        conf.LocalHost = True
        conf.Type = ""
        conf.Name = ""
        conf.TableName = ""
        conf.ConnectionString = ""
        conf.FieldConfigString = ""
        conf.conn = Nothing
        conf.RecLen = 0
        conf.HeaderLen = 0

    End Sub

#End Region


    ''' <summary>
    ''' Fetches logo bytes from the web service and decodes them into an Image. Any failure,
    ''' including an empty or non-image byte array, returns Nothing instead of raising an exception.
    ''' </summary>
    Public Function LoadPartnerLogoFromDatabase(ByVal partnerNr As String) As System.Drawing.Image
        Dim wsp As GarlaVex.de.sybelix.www.wsGetData
        Dim bytes() As Byte
        Dim ms As IO.MemoryStream

        ' An empty or null partner number falls back to "SYRIRO".
        If CString(partnerNr) = String.Empty Then partnerNr = "SYRIRO"

        Try
            wsp = ws_Get()
            bytes = wsp.wsGetPartnerLogo(partnerNr)

            ' The stream is not closed here because Image.FromStream needs it open for as long as
            ' the image is in use.
            ms = New IO.MemoryStream(bytes)
            Return System.Drawing.Image.FromStream(ms)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


#Region "Sonstige Windows-Funktionen"

    ''' <summary>
    ''' Gives labels, text boxes and combo boxes an 8-point regular font in GLB_FONTNAME; every
    ''' other control type keeps its font.
    ''' </summary>
    Public Sub ctrl_Config(ByVal ct As Control)

        If TypeOf (ct) Is Label Then
            ct.Font = New Font(GLB_FONTNAME, 8, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If TypeOf (ct) Is TextBox Then
            ct.Font = New Font(GLB_FONTNAME, 8, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If TypeOf (ct) Is ComboBox Then
            ct.Font = New Font(GLB_FONTNAME, 8, FontStyle.Regular, GraphicsUnit.Point)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Collects the W(2006) cell value of each selected row into IDList, in SelectedRows order.
    ''' With no selection IDList becomes Nothing rather than an empty array, so callers must test
    ''' for Nothing.
    ''' </summary>
    Public Sub dgv_SelectionSave(ByVal dgv As DataGridView, _
                                 ByRef IDList() As String)

        Dim i As Integer

        If dgv.SelectedRows.Count = 0 Then
            IDList = Nothing
        Else
            ReDim IDList(dgv.SelectedRows.Count - 1)
            For i = 0 To dgv.SelectedRows.Count - 1
                IDList(i) = CString(dgv.SelectedRows(i).Cells(W(2006)).Value)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sizes every column to its widest cell or header, including cells outside the visible area.
    ''' </summary>
    Public Sub dgv_SetAutoSizeMode(ByVal dgv As DataGridView)

        For Each Spalte As DataGridViewColumn In dgv.Columns
            Spalte.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next
    End Sub

    ''' <summary>
    ''' A row counts as empty when every cell value, converted with CString and trimmed, is blank; a
    ''' row with no cells is also empty.
    ''' </summary>
    Public Function dgv_RowIsEmpty(ByVal r As DataGridViewRow) As Boolean

        For i As Integer = 0 To r.Cells.Count - 1
            If CString(r.Cells(i).Value).Trim <> "" Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Records the first visible row index and the indices of the selected rows, for
    ''' dgv_SetMarkedLines to restore later. FirstDisplayedScrollingRowIndex is -1 when the grid
    ''' shows no rows.
    ''' </summary>
    Public Sub dgv_GetMarkedLines(ByVal dgv As DataGridView, ByRef FirstScrolledRow As Integer, ByRef SelectedRows() As Integer)

        Dim i As Integer

        Try

            SelectedRows = Nothing
            FirstScrolledRow = dgv.FirstDisplayedScrollingRowIndex

            If dgv.SelectedRows.Count > 0 Then
                ' On an array that is Nothing, ReDim Preserve simply allocates one slot per
                ' selected row.
                ReDim Preserve SelectedRows(dgv.SelectedRows.Count - 1)
                For i = 0 To dgv.SelectedRows.Count - 1
                    SelectedRows(i) = dgv.SelectedRows(i).Index
                Next
            End If
        Catch ex As Exception
            'Keine Zeile angewählt; Fehler tritt dann beim Select auf
        End Try

    End Sub

    ''' <summary>
    ''' Restores scroll position and selection by row index, not by row identity, so after a rebind
    ''' the same positions are selected even if different data now sits there. An index out of range
    ''' stops the loop, the exception is swallowed, and rows selected before it stay selected.
    ''' </summary>
    Public Sub dgv_SetMarkedLines(ByRef dgv As DataGridView, ByVal FirstScrolledRow As Integer, ByVal SelectedRows() As Integer)

        Dim i As Integer

        Try
            ' A negative value, as recorded for an empty grid, leaves the scroll position
            ' unchanged.
            If FirstScrolledRow >= 0 Then dgv.FirstDisplayedScrollingRowIndex = FirstScrolledRow

            If Not SelectedRows Is Nothing Then
                For i = 0 To SelectedRows.Length - 1
                    dgv.Rows(SelectedRows(i)).Selected = True
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Swaps the bound table while keeping the scroll position and the selected positions. The
    ''' state must be read before DataSource is replaced, because rebinding resets both.
    ''' </summary>
    Public Sub dgv_SetNewDataSource(ByRef dgv As DataGridView, ByVal dt As DataTable)

        Dim FirstScrolledRow As Integer
        Dim SelectedRows() As Integer


        Call dgv_GetMarkedLines(dgv, FirstScrolledRow, SelectedRows)

        dgv.DataSource = dt

        Call dgv_SetMarkedLines(dgv, FirstScrolledRow, SelectedRows)

    End Sub

    ''' <summary>
    ''' Shows a WinInput prompt; on cancel it returns the default unchanged, otherwise the edited
    ''' text. MaxLen arrives as a string and goes through CInt in the argument list, so a
    ''' non-numeric value throws before the dialog opens.
    ''' </summary>
    Public Function Input_Text(ByVal Titel As String, ByVal pwmode As Boolean, ByVal DefaultText As String, ByVal MaxLen As String) As String

        Dim inp As WinInput
        Dim Eingabe As String = DefaultText

        inp = New WinInput
        If Not inp.Ok(Titel, pwmode, Eingabe, CInt(MaxLen)) Then
            Return DefaultText
        End If

        ' Ok gives Nothing back for a text never changed (empty default, nothing typed).
        Return CString(Eingabe)

    End Function

    ''' <summary>
    ''' Configures a prepared column and adds it to the grid. DataPropertyName is set to Name, so a
    ''' bound grid shows the data column with the same name. Align is an integer value of
    ''' DataGridViewContentAlignment and Format a format string; Nothing for either keeps the
    ''' default cell style.
    ''' </summary>
    Public Sub dgv_AddColumn(ByRef dgv As DataGridView, _
                         ByVal t As DataGridViewColumn, _
                         ByVal Name As String, _
                         ByVal HeaderText As String, _
                         ByVal TooltipText As String, _
                         ByVal Wid As Integer, _
                         ByVal _ReadOnly As Boolean, _
                         ByVal _Frozen As Boolean, _
                         ByVal _Visible As Boolean, _
                         ByVal _AutoSizeMode As Boolean, _
                         ByVal Align As Object, _
                         ByVal Format As Object)

        t.Width = Wid
        t.HeaderText = HeaderText
        t.Name = Name
        t.ReadOnly = _ReadOnly
        t.Frozen = _Frozen
        t.ToolTipText = TooltipText
        t.DataPropertyName = Name
        t.Visible = _Visible

        If Align Is Nothing = False Then
            t.DefaultCellStyle.Alignment = CInteger(Align)  'DataGridViewContentAlignment.MiddleRight
        End If
        If Not Format Is Nothing Then
            t.DefaultCellStyle.Format = CString(Format)
        End If
        If TypeOf t Is DataGridViewComboBoxColumn Then
            CType(t, DataGridViewComboBoxColumn).FlatStyle = FlatStyle.Flat
        End If


        dgv.Columns.Add(t)
        ' Set once the column is in the grid: Mono fails to add an AllCells column to a grid that has rows.
        If _AutoSizeMode Then
            t.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End If

    End Sub

    ''' <summary>
    ''' Applies the common grid look: near-white normal rows with white alternating rows, black
    ''' text, light-gray selection, a 3-D border, a fixed 23-pixel header height and, unless
    ''' SetFonts is False, the global font on headers and cells. Users cannot add rows.
    ''' </summary>
    Public Sub dgv_Config(ByVal dgv As DataGridView, Optional ByVal bg_colalter As Color = Nothing, Optional ByVal bg_col As Color = Nothing, Optional ByVal SetFonts As Boolean = True, Optional ByVal AutoSizeMode As Boolean = False)

        Dim OnlySingleUseGrids As Boolean = False
        If OnlySingleUseGrids = False Then
            ' Color.Yellow selects a pale yellow for the normal rows; any other value, including
            ' the default empty color, selects (251, 251, 251).
            Select Case bg_colalter
                Case Color.Yellow
                    bg_colalter = Color.FromArgb(255, 255, 228)
                Case Else
                    bg_colalter = Color.FromArgb(251, 251, 251)
            End Select
        End If
        If OnlySingleUseGrids = False Then dgv.RowsDefaultCellStyle.BackColor = bg_colalter
        dgv.ForeColor = Color.Black
        If OnlySingleUseGrids = False Then dgv.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        dgv.AllowUserToAddRows = False
        dgv.CellBorderStyle = DataGridViewCellBorderStyle.SingleVertical
        dgv.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
        ' This assignment replaces the SingleVertical style set just before it, so cells end up
        ' with sunken borders.
        dgv.CellBorderStyle = DataGridViewCellBorderStyle.Sunken
        dgv.BorderStyle = BorderStyle.Fixed3D
        dgv.DefaultCellStyle.SelectionBackColor = Color.LightGray
        dgv.DefaultCellStyle.SelectionForeColor = Color.Black
        If SetFonts Then
            dgv.ColumnHeadersDefaultCellStyle.Font = New Font(GLB_FONTNAME, GLB_FONTSIZE, FontStyle.Regular, GraphicsUnit.Point)
            dgv.DefaultCellStyle.Font = New Font(GLB_FONTNAME, GLB_FONTSIZE, FontStyle.Regular, GraphicsUnit.Point)
        End If
        dgv.ColumnHeadersHeight = 23

        Select Case bg_col
            Case Color.Gray
                bg_col = Color.FromArgb(240, 240, 240)
            Case Color.Yellow
                bg_col = Color.FromArgb(255, 255, 228)
            Case Else
                bg_col = Color.LightGray
        End Select

        dgv.BackgroundColor = Color.FromArgb(250, 250, 250)

        ' Applies only to columns that already exist; columns added later keep their own
        ' AutoSizeMode.
        If AutoSizeMode Then
            For Each Spalte As DataGridViewColumn In dgv.Columns
                Spalte.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next
        End If

    End Sub

    Public Function GetCurrentUser() As String

        Dim userName As String

        userName = System.Security.Principal.WindowsIdentity.GetCurrent().Name
        Return userName.Replace("\", "_")

    End Function

    ''' <summary>
    ''' Maps the arrow keys and Enter to FIELDNEXT moves. Any other key, and Enter in a multiline
    ''' TextBox, returns -1 cast to FIELDNEXT, a value outside the named members.
    ''' </summary>
    Public Function Key_GetMode(ByVal Sender As Object, ByVal e As KeyEventArgs) As FIELDNEXT

        Select Case e.KeyCode
            Case Keys.Left
                Return FIELDNEXT.FN_LEFT
            Case Keys.Right
                Return FIELDNEXT.FN_RIGHT
            Case Keys.Up
                Return FIELDNEXT.FN_UP
            Case Keys.Down
                Return FIELDNEXT.FN_DOWN
            Case Keys.Return
                If TypeOf Sender Is TextBox Then
                    'Enter in Multilinefeldern erlauben
                    Dim tb As TextBox
                    tb = Sender
                    If tb.Multiline Then Return CType(-1, FIELDNEXT)
                End If
                Return FIELDNEXT.FN_NEXT

        End Select

        Return CType(-1, FIELDNEXT)
        
    End Function

#Region "Fehlerbehandlung"

    ''' <summary>
    ''' Shows Name, the error number and the exception message joined by three dots, for example
    ''' "Speichern...5...text", then resets LastError to Nothing.
    ''' </summary>
    Public Sub CallErrHandler(ByVal Err As ErrObject, ByVal Name As String)

        LastError = Err
        Call ShowMessage(Name & "..." & LastError.Number & "..." & LastError.GetException.Message)
        LastError = Nothing

    End Sub

#End Region

#Region "Sonstige Formularfunktionen"

    ''' <summary>
    ''' Opens a WINExplorer as an MDI child of ParentForm; ParentForm must be an MDI container, or
    ''' setting MdiParent throws.
    ''' </summary>
    Public Sub Menu_OpenFormular(ByVal ParentForm As Form)

        Dim Argument(1) As String
        Dim f As WINExplorer

        Argument(0) = W(2069)
        Argument(1) = W(2056)

        f = Nothing
        f = New WINExplorer
        f.MdiParent = ParentForm
        With f
            .Show()
        End With


    End Sub

    ''' <summary>
    ''' Turns text black only for labels placed directly on the form; labels inside panels or tab
    ''' pages are not visited.
    ''' </summary>
    Public Sub Form_SetContrast(ByVal Frm As Form)

        For Each ctl As Control In Frm.Controls
            If TypeOf (ctl) Is Label Then
                ctl.ForeColor = Color.Black
            End If
        Next


    End Sub

    Public Sub Menu_Dokumentverwaltung()
        ShowMessage("Dokumentverw.")
    End Sub

    Public Sub Menu_OpenText()
        ShowMessage("Text öffnen")
    End Sub

    ''' <summary>
    ''' Builds a COMFormProps for FrmName, fills its lists from the live form and writes them to the
    ''' database; the lists must be filled before DB_Save runs.
    ''' </summary>
    Public Sub VBNETForm_Save(ByVal FrmName As String, ByVal FormDef As Type_FormDefine, ByVal RecDef() As Type_RecDefine, ByVal WinForm As Form)

        Dim f As COMFormProps

        f = New COMFormProps(FrmName, 0, FormDef, RecDef, 0)

        Call VBNETForm_ToFormProps(f, WinForm)

        f.DB_Save(False)

    End Sub

    ''' <summary>
    ''' Appends one row per label with its position, size and text to List_Objects(1). A light-gray
    ''' background selects attribute 67 instead of 167. ObjNr is advanced by reference, so
    ''' consecutive labels get consecutive numbers.
    ''' </summary>
    Private Sub VBNETForm_LabelToList(ByVal f As COMFormProps, ByVal lbl As Label, ByVal ctr As Long, ByRef ObjNr As Long)

        Dim attr As Integer

        attr = 167
        If lbl.BackColor = Color.LightGray Then attr = 67

        f.List_Objects(1).Rows.Add(f.FrmName, _
                             ObjNr, _
                             1, _
                             lbl.Left, _
                             lbl.Top, _
                             lbl.Width, _
                             lbl.Height, _
                             lbl.Text, _
                             0, _
                             2, _
                             2, _
                             attr, _
                             7, _
                             ctr, 0, 0)
        ObjNr += 1

    End Sub

    ''' <summary>
    ''' For any FormTyp other than 0 or 2, appends a field row whose name comes from the TextBox
    ''' Tag, falling back to "XXX", and whose type is coded in MaxLength. For FormTyp 0 or 2 no row
    ''' is added. VBNETForm_ToFormProps sets FormTyp 1 before calling this, so on that path the row
    ''' is always written.
    ''' </summary>
    Private Sub VBNETForm_TextBoxToList(ByVal f As COMFormProps, ByVal fld As TextBox, ByVal ctr As Long, ByRef ObjNr As Long)

        Dim val As String
        Dim Typ As String = "SINGLE128"

        val = CString(fld.Tag)
        If val = "" Then val = "XXX"


        'Feldname
        'Wenn kein Name angegeben, eine EmptyStringConstante verwenden, die in die Berechnung eingreift.
        'Typ
        If f.FormTyp = 0 Or f.FormTyp = 2 Then
            If fld.Multiline Then
                Typ = "MULTI"
                Exit Sub
            End If
        Else

            ' MaxLength doubles as a type code. Any length not in the list becomes a text field of
            ' that length: MaxLength 35 gives "STEXT(35)", and the untouched default of 32767
            ' gives "STEXT(32767)".
            Select Case fld.MaxLength

                Case 300
                    Typ = "INTEGER"
                Case 400
                    Typ = "DOUBLE"
                Case 500
                    Typ = "DATE"
                Case 600
                    Typ = "DATETIME"
                Case 700
                    Typ = "BOOLEAN"
                Case 800
                    Typ = "SEARCH"
                Case 1000
                    Typ = "MEMO"
                Case Else
                    Typ = "STEXT(" & fld.MaxLength & ")"  'Alpha-Nummer
            End Select

            f.List_Fields.Rows.Add(f.FrmName, _
                                 ObjNr, _
                                 val, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 0, _
                                 Typ, _
                                 1, _
                                 fld.Width, _
                                 fld.Left, _
                                 fld.Height, _
                                 fld.Top, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 Nothing, _
                                 ctr, _
                                 0, _
                                 Nothing, _
                                 fld.Text, _
                                 96)

            ' The counter is shared by text boxes and grid-column fields, so both kinds are
            ' numbered in one sequence in List_Fields.
            ObjNr += 1

        End If

    End Sub

    ''' <summary>
    ''' Writes one List_FormGrids row per grid from its Tag, which must contain at least
    ''' "name;second part", otherwise Temp(1) throws. IDGrid is handed out in call order, and the
    ''' upper-cased name is appended to GrdNames in the same order, so position k in GrdNames
    ''' matches ID GridOffset + k in VBNETForm_ToFormProps.
    ''' </summary>
    Private Sub VBNETForm_DataGridViewToList(ByVal f As COMFormProps, ByVal dgv As DataGridView, ByVal ctr As Long, ByRef ObjNr As Long, ByRef IDGrid As Long, ByRef GrdNames As ArrayList, ByRef ObjNrFields As Long)

        Dim Temp() As String
        Dim DGVText As String
        Dim Typ As String
        Dim CompleteText As String
        Dim i As Integer

        DGVText = CString(dgv.Tag)

        Temp = DGVText.Split(";"c)

        f.List_FormGrids.Rows.Add(f.FrmName, _
                                  ObjNr, _
                                  0, _
                                  1, _
                                  Temp(0), _
                                  dgv.Width, _
                                  dgv.Left, _
                                  dgv.Height, _
                                  dgv.Top, _
                                  7, _
                                  136, _
                                  ctr, _
                                  Temp(1), _
                                  IDGrid)
        ObjNr += 1
        IDGrid += 1

        GrdNames.Add(Temp(0).ToUpper)

        ' Only grids whose DataMember is USECOLUMNLIST, in any letter case, also store their
        ' columns. Each column becomes a field row numbered from ObjNrFields and carries
        ' "gridname;columnindex;width", for example "Kunden;2;80" for the third column at 80
        ' pixels wide.
        If dgv.DataMember.ToUpper = "USECOLUMNLIST" Then

            Typ = "SINGLE128"

            For i = 0 To dgv.Columns.Count - 1

                CompleteText = Temp(0) + ";" + i.ToString + ";" + dgv.Columns(i).Width.ToString

                f.List_Fields.Rows.Add(f.FrmName, _
                                             ObjNrFields, _
                                             dgv.Columns(i).Name, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             0, _
                                             Typ, _
                                             1, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             Nothing, _
                                             ctr, _
                                             0, _
                                             Nothing, _
                                             CompleteText)

                ObjNrFields += 1

            Next

        End If

    End Sub

    ''' <summary>
    ''' Adds the tab control's bounds under the current IDTabControl, then advances both counters,
    ''' so the ID just used is IDTabControl - 1 when this returns.
    ''' </summary>
    Private Sub VBNETForm_TabControlToList(ByVal f As COMFormProps, ByVal tab As TabControl, ByRef ObjNr As Long, ByRef IDTabControl As Long)

        'Komplettes Feld
        f.List_TabControls.Rows.Add(f.FrmName, _
                              ObjNr, _
                              1, _
                              tab.Left, _
                              tab.Top, _
                              tab.Width, _
                              tab.Height, _
                              IDTabControl)
        ObjNr += 1
        IDTabControl += 1

    End Sub

    ''' <summary>
    ''' Adds a page row linked to IDTabCtrl, with its position TabNr and its caption, then advances
    ''' IDTabPage. The page's controls are afterwards recorded with IDTabPage - 1 as their container
    ''' number.
    ''' </summary>
    Private Sub VBNETForm_TabPageToList(ByVal f As COMFormProps, ByVal tab As TabPage, ByRef IDTabPage As Long, ByVal IDTabCtrl As Long, ByVal TabNr As Long)

        f.List_TabPages.Rows.Add(f.FrmName, _
                                 IDTabCtrl, _
                                 TabNr, _
                                 tab.Text, _
                                 136, _
                                 IDTabPage)
        IDTabPage += 1

    End Sub

    ''' <summary>
    ''' Collects the form's direct controls, and those placed directly on tab pages, into the lists
    ''' of f; controls nested in panels, group boxes or deeper containers are not recorded.
    ''' Top-level controls use container number 0, and controls on a tab page use that page's ID.
    ''' Tab, page and grid IDs continue from the Next values of f.
    ''' </summary>
    Public Sub VBNETForm_ToFormProps(ByVal f As COMFormProps, ByVal Frm As Form)

        Dim GrdNames As ArrayList
        Dim CurrentIDTabControl As Long
        Dim CurrentIDTabPage As Long
        Dim IDGrid As Long
        Dim GridOffset As Long
        Dim ObjNrTabs As Long = 0  'lfd Nummer für Tabcontrols
        Dim ObjNrLabels As Long    'lfd Nummer für Labels
        Dim ObjNr As Long          'lfd Nummer für Grids
        Dim ObjNrFields As Long    'lfd Nummer für Felder
        Dim TabPageNr As Long      'Nummer der aktuell ausgewerteten Tabpage
        Dim ListPosition As Integer
        Dim GridColRef As String
        Dim ObjIndex As Integer

        ObjNrLabels = 0
        ObjNrFields = 0
        ObjNr = 0
        CurrentIDTabControl = f.NextIDTabCtrl
        ' Math.Max keeps page and grid IDs at 1 or above even when f reports 0; the tab control ID
        ' has no such floor.
        CurrentIDTabPage = Math.Max(1, f.NextIDTabPage)
        IDGrid = Math.Max(1, f.NextIDGrid)
        ' GridOffset keeps the first grid ID so the second pass can turn a position in GrdNames
        ' back into that grid's ID.
        GridOffset = IDGrid
        GrdNames = New ArrayList

        f.Einheit = "PX"
        'Formatgröße erfassen
        f.Beschreibung = Frm.Text
        f.FormTyp = 1
        ' The form's Tag carries the save mode as a number.
        f.SaveMode = CInteger(Frm.Tag)
        f.Wid = Frm.Width
        f.Hgt = Frm.Height

        '************ Formularfelder *************************
        'Immer alle Felder und Labels

        For Each ct As Control In Frm.Controls

            If TypeOf (ct) Is Label Then Call VBNETForm_LabelToList(f, CType(ct, Label), 0, ObjNrLabels)
            If TypeOf (ct) Is TextBox Then Call VBNETForm_TextBoxToList(f, CType(ct, TextBox), 0, ObjNrFields)
            If TypeOf (ct) Is DataGridView Then Call VBNETForm_DataGridViewToList(f, CType(ct, DataGridView), 0, ObjNr, IDGrid, GrdNames, ObjNrFields)

            '************ Tabcontrol_Container *************************
            If TypeOf (ct) Is TabControl Then

                Call VBNETForm_TabControlToList(f, CType(ct, TabControl), ObjNrTabs, CurrentIDTabControl)

                TabPageNr = 0
                'Felder der Tabpages speichern
                For Each tpc As Control In CType(ct, TabControl).Controls

                    If TypeOf (tpc) Is TabPage Then
                        ' CurrentIDTabControl - 1 is the ID that VBNETForm_TabControlToList has
                        ' just given this tab control.
                        Call VBNETForm_TabPageToList(f, CType(tpc, TabPage), CurrentIDTabPage, CurrentIDTabControl - 1, TabPageNr)
                        TabPageNr += 1

                        For Each tp As Control In CType(tpc, TabPage).Controls

                            If TypeOf (tp) Is Label Then
                                Call VBNETForm_LabelToList(f, CType(tp, Label), CurrentIDTabPage - 1, ObjNrLabels)
                            End If

                            If TypeOf (tp) Is TextBox Then
                                Call VBNETForm_TextBoxToList(f, CType(tp, TextBox), CurrentIDTabPage - 1, ObjNrFields)
                            End If

                            If TypeOf (tp) Is DataGridView Then
                                Call VBNETForm_DataGridViewToList(f, CType(tp, DataGridView), CurrentIDTabPage - 1, ObjNr, IDGrid, GrdNames, ObjNrFields)
                            End If
                        Next

                    End If
                Next

            End If

        Next

        ' Second pass: field rows that refer to a grid by name are rewritten to refer to it by ID.
        ' With GridOffset 5 and "KUNDEN" at GrdNames position 1, "Kunden;2;80" becomes "6;2;80".
        ' Names that are not found, and empty references, stay as they are.
        If GrdNames.Count > 0 Then

            For ListPosition = 0 To f.List_Fields.Rows.Count - 1
                GridColRef = CString(f.List_Fields.Rows(ListPosition).Item("GridVerweis"))

                If Not GridColRef = "" Then

                    ObjIndex = GrdNames.IndexOf(ExtractItem(0, GridColRef, ";", True).ToUpper)

                    If ObjIndex >= 0 Then
                        GridColRef = (ObjIndex + GridOffset).ToString + ";" + ExtractItem(1, GridColRef, ";", True) + ";" + ExtractItem(2, GridColRef, ";", True)
                        f.List_Fields.Rows(ListPosition).Item("GridVerweis") = GridColRef
                    End If
                End If

            Next

        End If

    End Sub

#End Region

#Region "DataGrid"

    ''' <summary>
    ''' Appends one fixed-layout text record per selected row to ArrListVorh, or to a new list when
    ''' it is Nothing, then sorts the whole list. The caller's list is changed in place. With no
    ''' selection the passed list comes back untouched, and it may be Nothing.
    ''' </summary>
    Public Function GetSelectedItemIDs(ByVal ArrListVorh As ArrayList, _
                                      ByVal TableName As String, _
                                      ByVal LocalHostDaten As Boolean, _
                                      ByVal dgv As DataGridView, _
                                      ByVal FieldNameRecID As String, _
                                      ByVal FieldNameSatzName As String, _
                                      ByVal FieldNameBezug1 As String, _
                                      ByVal FieldNameBezug2 As String, _
                                      ByVal SelectAll As Boolean) As ArrayList

        Dim ArrSel As ArrayList
        Dim RecID As Object
        Dim SatzName As String
        Dim Verw1 As String
        Dim Verw2 As String
        Dim rr As DataGridViewRow
        Dim SatzInhalt As String
        Dim LocalHost As Boolean
        Dim TblName As String
        Dim DBHandle As Integer
        Dim DBTyp As Integer
        Dim TmpVz As String

        ' A single-row grid counts as fully selected when SelectAll is True; with more rows only
        ' the user's selection is used.
        If dgv.RowCount = 1 And SelectAll Then dgv.SelectAll()
        If dgv.SelectedRows.Count = 0 Then Return ArrListVorh

        If ArrListVorh Is Nothing Then
            ArrSel = New ArrayList
        Else
            ArrSel = ArrListVorh
        End If

        'Markierte ID der Ableitungen einsammeln

        For z As Integer = 0 To dgv.SelectedRows.Count - 1

            rr = dgv.SelectedRows(z)

            SatzName = ""
            Verw1 = ""
            Verw2 = ""
            TmpVz = " "

            TblName = TableName

            If Not FieldNameSatzName = "" Then
                SatzName = CString(rr.Cells(FieldNameSatzName).Value)
            End If
            If Not FieldNameBezug1 = "" Then
                Verw1 = CString(rr.Cells(FieldNameBezug1).Value)
            End If
            If Not FieldNameBezug2 = "" Then
                Verw2 = CString(rr.Cells(FieldNameBezug2).Value)
            End If

            RecID = rr.Cells(FieldNameRecID).Value


            ' Source handle, type and host flag come from glb_connform for every row, not from the
            ' grid.
            LocalHost = glb_connform.LocalHost
            DBHandle = glb_connform.DBHandle
            DBTyp = glb_connform.DBType

            Dim dbhandle_db As Integer = 0
            Dim dbtyp_db As Integer = 0
            Dim sb_org1_db As Integer = 0
            Dim local_host_source As Integer = 0
            Const itentyp As Integer = 0

            If LocalHost = True Then
                local_host_source = 1
            End If
            Dim local_host_destination As Integer = 0
            If LocalHostDaten = True Then
                local_host_destination = 1
            End If

            ' Fields are padded to fixed widths before they are joined: the table name
            ' left-aligned in 100 characters, the record ID right-aligned in 40, and each number
            ' right-aligned in 10. Because sorting compares whole strings, records group by table
            ' name and numeric IDs order by value; 7 sorts before 12 because the padding space
            ' comes before any digit.
            SatzInhalt = LSet(TblName, 100) & ";" & RSet(CString(RecID), 40) & ";" & _
                         RSet(DBHandle.ToString, 10) & ";" & RSet(local_host_source.ToString, 10) & ";" & _
                         RSet(DBTyp.ToString, 10) & ";" & RSet(dbhandle_db.ToString, 10) & ";" & _
                         RSet(local_host_destination.ToString, 10) & ";" & RSet(dbtyp_db.ToString, 10) & ";" & _
                         RSet(sb_org1_db.ToString, 10) & ";" & _
                         itentyp.ToString & ";" & TmpVz & ";" & _
                         SatzName & ";" & Verw1 & ";" & Verw2

            ArrSel.Add(SatzInhalt)

        Next

        'Sortieren
        ArrSel.Sort()

        Return ArrSel

    End Function

#End Region

#Region "Detailformular"

    ''' <summary>
    ''' Positions each DataGridView placed directly on the form or tab page from the DataRow in its
    ''' Tag, converting X1, Y1, Länge and Höhe through mmToPixX and mmToPixY at F.Zoom. Only grids
    ''' whose Seitennummer equals F.PageNumber are shown. Every grid's Tag must be such a DataRow;
    ''' any other container type is ignored.
    ''' </summary>
    Public Sub Form_DrawGridsWeg(ByVal Container As Object, ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer)

        Dim drv As DataRow
        Dim frm As Form = Nothing
        Dim dgv As DataGridView
        Dim tabp As TabPage = Nothing


        'Alle Formularfelder derselben Seitennummer anzeigen

        If TypeOf (Container) Is Form Then

            frm = CType(Container, Form)

            For Each ctl As Control In frm.Controls

                If TypeOf (ctl) Is DataGridView Then
                    drv = ctl.Tag
                    ctl.SetBounds(mmToPixX(CType(drv("X1"), Single), g, F.Zoom), _
                                   mmToPixY(CType(drv("Y1"), Single), g, F.Zoom), _
                                   mmToPixX(CType(drv("Länge"), Single), g, F.Zoom), _
                                   mmToPixY(CType(drv("Höhe"), Single), g, F.Zoom))
                    ctl.Visible = (CType(drv("Seitennummer"), Integer) = F.PageNumber)
                    dgv = ctl
                End If
            Next

        ElseIf TypeOf (Container) Is TabPage Then
            tabp = Container
            'Alle Felder derselben TabPageID anzeigen

            For Each ctl As Control In tabp.Controls

                If TypeOf (ctl) Is DataGridView Then
                    drv = ctl.Tag

                    ctl.SetBounds( _
                        mmToPixX(CType(drv("X1"), Single), g, F.Zoom), _
                        mmToPixY(CType(drv("Y1"), Single), g, F.Zoom), _
                        mmToPixX(CType(drv("Länge"), Single), g, F.Zoom), _
                        mmToPixY(CType(drv("Höhe"), Single), g, F.Zoom))

                    ctl.Visible = (CType(drv("Seitennummer"), Integer) = F.PageNumber)

                    dgv = ctl
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Lays out text boxes for the current page from the DataRow in each Tag. On a form, all four
    ''' coordinates go through wToPixX with F.Einheit and the font is Courier New at 12 points times
    ''' the zoom. On a tab page they go through mmToPixX and mmToPixY and the font is a fixed 18
    ''' pixels.
    ''' </summary>
    Public Sub Form_DrawFieldsWeg(ByVal Container As Object, ByVal g As Graphics, ByVal F As COMFormProps, ByVal Ctr As Integer)

        Dim fntsize As Single
        Dim frm As Form = Nothing
        Dim txt As TextBox
        Dim drv As DataRow
        Dim tabp As TabPage = Nothing
        Dim descr As String
        Dim Schriftart As Long
        Dim valname As String
        Dim attr As Type_FieldAttr
        Dim Hoehe As Single
        Dim Rechteck As Rectangle
        Dim x1 As Single
        Dim y1 As Single
        Dim wid As Single

        'Alle Formularfelder derselben Seitennummer anzeigen

        If TypeOf (Container) Is Form Then

            frm = CType(Container, Form)

            For Each ctl As Control In frm.Controls

                If TypeOf (ctl) Is TextBox Then

                    'Werte aus dem tag auslesen
                    drv = ctl.Tag
                    valname = CString(drv.Item(W(2077)))
                    descr = CString(drv.Item(W(2046)))
                    Schriftart = CLong(drv.Item("Schriftart"))
                    attr = Nothing
                    ' Format_GetAttr fills attr from the field description, the font number and
                    ' the value name; only its MultiLine flag is used below.
                    Call Format_GetAttr(F, descr, Schriftart, valname, attr)

                    x1 = CType(drv.Item("X1"), Single)
                    y1 = CType(drv.Item("Y1"), Single)
                    wid = CType(drv.Item("Länge"), Single)
                    Hoehe = CType(drv.Item("Höhe"), Single)

                    Rechteck = New Rectangle( _
                    wToPixX(x1, g, F.Zoom, F.Einheit), _
                    wToPixX(y1, g, F.Zoom, F.Einheit), _
                    wToPixX(wid, g, F.Zoom, F.Einheit), _
                    wToPixX(Hoehe, g, F.Zoom, F.Einheit))

                    ctl.Visible = (CType(drv("Seitennummer"), Integer) = F.PageNumber)

                    fntsize = 12 * F.Zoom
                    txt = ctl


                    'bei Multi feld wird Position um 4 hochdgesetzt.
                    ctl.Font = New Font("Courier New", fntsize, FontStyle.Regular, GraphicsUnit.Point)
                    ' On form types 0 and 2, single-line fields move up by four pixels per zoom
                    ' step and are flattened to 10 pixels; Zoom 1.5 moves the box up 6 pixels.
                    ' Multiline fields keep their computed rectangle.
                    If (F.FormTyp = 0 Or F.FormTyp = 2) And attr.MultiLine = False Then

                        Rechteck.Y = Rechteck.Y - CInteger(F.Zoom * 4)
                        'muss unterdrückt werden wenn Mehrzeilige Textbox vorliegt
                        If Not attr.MultiLine Then Rechteck.Height = 10

                    End If

                    'Koordinaten übertragen
                    ctl.SetBounds(Rechteck.X, Rechteck.Y, Rechteck.Width, Rechteck.Height)

                End If

            Next
        ElseIf TypeOf (Container) Is TabPage Then

            tabp = Container

            'Alle Felder derselben TabPageID anzeigen

            For Each ctl As Control In tabp.Controls

                If TypeOf (ctl) Is TextBox Then

                    drv = ctl.Tag

                    With F

                        'Koordinatenanpassung

                        ctl.Left = mmToPixX(CType(drv("X1"), Single), g, .Zoom)

                        ' Fields on a tab page sit 2 pixels above their stored position.
                        ctl.Top = mmToPixY(CType(drv("Y1"), Single), g, .Zoom) - 2
                        ctl.Width = mmToPixX(CType(drv("Länge"), Single), g, .Zoom)
                        ctl.Height = mmToPixY(CType(drv("Höhe"), Single), g, .Zoom)

                        ctl.Visible = (CType(drv("Seitennummer"), Integer) = .PageNumber)

                    End With

                    fntsize = 18
                    txt = ctl
                    txt.Font = New Font("Courier New", fntsize, FontStyle.Regular, GraphicsUnit.Pixel)

                    ' Every field type except MULTI gets a height that grows slowly with the zoom:
                    ' Zoom 1 gives 3 + 12 × 1.1 = 16.2, stored as 16, and Zoom 2 gives 17.4,
                    ' stored as 17.
                    If Not CType(drv.Item("Feldtyp"), String) = "MULTI" Then
                        'Einzeilige Felder hinten dranhängen, damit die Prozessartenbeschriftung gelesen werden kann.
                        ctl.Height = 3 + (12 * ((10 + F.Zoom) / 10))
                    End If

                End If
            Next

        End If

    End Sub

#End Region


    'Dir_Make: GarlaVex.COMModuleGlobals.Dir_Make (moved there, GarlaVex calls it too)

    Public Function Config_Get(ByVal ConfigName As String) As String

        ' Reads the Konfiguration text of the config entry matching ConfigName, from the local
        ' database when glb_OfflineMode is set; a missing entry returns an empty string. The Using
        ' block disposes the connection on both returns.
        Dim rs As Type_Conn
        Dim dt As DataTable
        Dim dsf() As Type_FldVal
        rs = New Type_Conn
        Dim LocalHostMode As Integer = 0
        If glb_OfflineMode Then LocalHostMode = 1

        Using conn As System.Data.Common.DbConnection = DB_Open(LocalHostMode, glb_OfflineMode, rs)
            'Einstellungen aus der Datenbank lesen
            dsf = Nothing
            TypeFldVal_Set(dsf, W(2007), ConfigName)

            dt = Table_Select(rs, FktNew.GetCheckTableName("Config"), False, Nothing, dsf, Nothing, Nothing)
            If DataTable_IsEmpty(dt) Then Return ""

            Return CString(dt.Rows(0).Item("Konfiguration"))
        End Using

    End Function

    'Funktion zum generieren des Dateipfads
    Public Function Path_Make(ByVal pt As PATHTYPE, ByVal FileName As String) As String

        ' Builds a relative path under temp, which resolves against the current working directory,
        ' and creates the folder first so a caller can write the file at once.
        ' PT_DAT_FIRMENFORMBRIEF with "Brief1" gives "temp\pdf\Brief1.PDF". PT_DAT_PERSONENLISTE
        ' ignores FileName and uses glb_UserIDName instead. A PATHTYPE not listed returns an empty
        ' string.
        Dim path As String

        path = ""
        Select Case pt

            'Auswahl der Personenliste
            Case PATHTYPE.PT_DAT_PERSONENLISTE

                path = path & "temp\pdf"
                Call Dir_Make(path)
                path = path & "\" & glb_UserIDName & ".PDF"

            Case PATHTYPE.PT_DAT_FIRMENLISTE

                path = path & "temp\pdf"
                Call Dir_Make(path)
                path = path & "\FirmenListe.PDF"

            Case PATHTYPE.PT_DAT_FIRMENFORMBRIEF

                path = path & "temp\pdf"
                Call Dir_Make(path)
                path = path & "\" & FileName & ".PDF"

            Case PATHTYPE.PT_DAT_INTRASTAT_VERSENDUNG

                path = path & "temp\intrastat_versendung"
                Call Dir_Make(path)
                path = path & "\" & FileName & ".PDF"

        End Select

        Return path

    End Function

    ''' <summary>
    ''' Returns ten-digit text with leading zeros; 42 becomes "0000000042".
    ''' </summary>
    Public Function MakeLicenseNumber() As String

        Return GetRandomNum(1, 9999999999).ToString("0000000000")

    End Function

    ''' <summary>
    ''' Maps every character with code 36 or above to code 291 minus its code and keeps lower codes
    ''' as they are, so '0' (48) becomes code 243 and '9' (57) becomes 234. For codes 36 to 255 the
    ''' result stays in the same range, so applying the function twice restores the text. License
    ''' files are written and read back through it.
    ''' </summary>
    Public Function Umkehren(ByVal s As String) As String

        Dim r$
        Dim c As Char
        Dim toasci As Integer
        Dim i As Integer

        r = ""
        For i = 0 To s.Length - 1
            c = s(i)
            toasci = Asc(s(i))
            If Asc(c) >= 36 Then
                c = Chr(291 - toasci)
            End If
            r = r & c
        Next

        Return r

    End Function

    ''' <summary>
    ''' Scales Rnd, which lies in [0, 1), by the span Max - Min + 1, adds Min and rounds with CLong.
    ''' Without a prior Randomize, Rnd repeats the same sequence on each program start.
    ''' </summary>
    Public Function GetRandomNum(ByVal Min As Long, ByVal Max As Long) As Long

        GetRandomNum = CLong(Rnd() * (Max - Min + 1) + Min)

    End Function

    ''' <summary>
    ''' Centres the form on the primary screen using its current size; the divisions give Doubles,
    ''' which are converted to the integer Left and Top.
    ''' </summary>
    Public Sub Win_Center(ByRef Frm As Form)

        Frm.Left = (Screen.PrimaryScreen.Bounds.Width - Frm.Width) / 2
        Frm.Top = (Screen.PrimaryScreen.Bounds.Height - Frm.Height) / 2

    End Sub

    ''' <summary>
    ''' Returns True only when exactly one license row matches lizenzNummer and exactly one user row
    ''' matches userName and, unless passWort is "*", the encoded password. Zero matches or
    ''' duplicates in either table fail. The two counts come from separate queries, so the user row
    ''' is not tied to the license here.
    ''' </summary>
    Public Function IsValidASP_Anwender(ByVal conn As Type_Conn, _
                                        ByVal userName As String, _
                                        ByVal passWort As String, _
                                        ByVal lizenzNummer As String) As Boolean

        Dim recCountLizenz As Integer
        Dim recCountUser As Integer
        Dim ret As Boolean = False
        Dim dsf() As Type_FldVal = Nothing

        TypeFldVal_Set(dsf, W(2102), lizenzNummer, W(7000))
        recCountLizenz = Table_GetRecCount(conn, TBL.TBL_WAW_TELOSNETZ_LIZENZEN, dsf)

        dsf = Nothing

        TypeFldVal_Set(dsf, W_FLD_USERNAME, userName, W(7000))

        ' The web service encodes the password in the same way CreateNewAnwender stores it; "*"
        ' skips the password criterion entirely.
        If passWort <> "*" Then
            Using ws As GarlaVex.de.sybelix.www.wsGetData = ws_Get()
                TypeFldVal_Set(dsf, W_FLD_PASSWORD, ws.GetEncodedPassword(passWort), W(7000))
            End Using

        End If

        recCountUser = Table_GetRecCount(conn, TBL.TBL_WAW_TELOSNETZ_BENUTZERVERWALTUNG, dsf)


        If recCountLizenz = 1 And recCountUser = 1 Then
            ret = True
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Late-bound check on any control that has Visible, Text, BackColor and Focus. Hidden fields
    ''' pass. Blank or whitespace-only text turns the field light yellow, focuses it and shows a
    ''' message. A filled field is reset to light gray.
    ''' </summary>
    Public Function CheckField(ByVal txt As Object) As Boolean

        If Not txt.Visible Then
            Return True
        End If

        If txt.Text.Trim = "" Then

            txt.BackColor = Color.LightYellow
            txt.Focus()
            Call MsgBox("Bitte füllen Sie das markierte Feld aus.")
            Return False
        End If

        txt.BackColor = Color.LightGray
        Return True

    End Function

    ''' <summary>
    ''' Looks up the partner's mail connection name, imprint and phone number. Defaults for the
    ''' connection name and the imprint are set before the query, so a False result still leaves
    ''' usable values, while Telefon keeps whatever the caller passed in.
    ''' </summary>
    Public Function GetPartnerMailConnection(ByVal conn As Type_Conn, _
                                              ByVal PartnerNr As String, _
                                              ByRef ConnectionName As String, _
                                              ByRef Impressum As String, _
                                              ByRef Telefon As String) As Boolean
        Dim dsf() As Type_FldVal
        Dim sf() As Type_FldVal
        Dim dtp As DataTable

        dsf = Nothing
        TypeFldVal_Set(dsf, W(2095), PartnerNr, W(7000))

        sf = Nothing
        TypeFldVal_Set(sf, W(2073)) 'Connection
        TypeFldVal_Set(sf, "MailImpressum")
        TypeFldVal_Set(sf, W_FLD_TELEFON)

        'Default Connection Name
        ConnectionName = "InfoSend"
        Impressum = _
        "_______________________________________________________________________________________" & vbNewLine & _
        "Beispiel Software GmbH" & vbNewLine & _
        "Software für den Außenhandel" & vbNewLine & _
        "Musterstr. 1" & vbNewLine & _
        "12345 Musterstadt" & vbNewLine & vbNewLine & _
        "Telefon: 01234/5 67 89 00" & vbNewLine & _
        "Telefax: 01234/5 67 89 01" & vbNewLine & _
        "E-Mail: info@beispiel-software.example" & vbNewLine & _
        "Internet: http://www.beispiel-software.example" & vbNewLine & vbNewLine & _
        "Musterstr. 1" & vbNewLine & _
        "12345 Musterstadt" & vbNewLine & _
        "Telefon: 01234/5 67 89 00" & vbNewLine & vbNewLine & _
        "Handelsregister: HRB 00000 Musterstadt" & vbNewLine & _
        "Steuernummer: 000/0000/0000" & vbNewLine & _
        "Geschäftsführer: Max Mustermann, Erika Musterfrau"

        ' sf limits the columns read to the three used below.
        dtp = Table_Select(conn, TBL.TBL_COM_PARTNER_ADRESSEN, False, sf, dsf, Nothing, Nothing)
        If DataTable_IsEmpty(dtp) Then Return False

        ConnectionName = CString(dtp.Rows(0)(W(2073)))
        Impressum = CString(dtp.Rows(0)("MailImpressum"))
        Telefon = CString(dtp.Rows(0)(W_FLD_TELEFON))

        Return True

    End Function

    ''' <summary>
    ''' Inserts one user row built from the login input, with the given user number. The password is
    ''' stored in the encoded form that IsValidASP_Anwender later compares against.
    ''' </summary>
    Public Sub CreateNewAnwender(ByVal connData As Type_Conn, ByVal input As KundenLoginInputDTO, ByVal TimeNow As Date, ByVal UserNr As String)
        Dim dsf() As Type_FldVal = Nothing

        TypeFldVal_Set(dsf, W(2058), input.lizenzNummer, W(7000))
        TypeFldVal_Set(dsf, W_FLD_USERNAME, input.userName, W(7000))
        TypeFldVal_Set(dsf, W(2101), UserNr, W(7000))

        Using ws As GarlaVex.de.sybelix.www.wsGetData = ws_Get()
            TypeFldVal_Set(dsf, W_FLD_PASSWORD, ws.GetEncodedPassword(input.passWort), W(7000))
        End Using

        TypeFldVal_Set(dsf, W(2095), input.partnerNummer, W(7000))
        TypeFldVal_Set(dsf, W_FLD_EMAIL, input.eMail, W(7000))

        TypeFldVal_Set(dsf, W_FLD_TELEFON, input.telefon, W(7000))
        TypeFldVal_Set(dsf, W_FLD_FIRMA_NAME, input.firmenName, W(7000))
        TypeFldVal_Set(dsf, W(2007), input.ansprechPartnerName, W(7000))
        TypeFldVal_Set(dsf, "Vorname", input.ansprechPartnerVorname, W(7000))
        TypeFldVal_Set(dsf, "Anrede", input.ansprechPartnerAnrede, W(7000))
        TypeFldVal_Set(dsf, W(2010), TimeNow, W(7006)) 'letztes LoginDatum

        Table_RecInsert(connData, TBL.TBL_WAW_TELOSNETZ_BENUTZERVERWALTUNG, dsf, False, False, Nothing)

    End Sub


    ''' <summary>
    ''' Creates user 01 first, then a license row whose end date is 30 days after TimeNow and whose
    ''' W(2104) value is 0. IsLockedASP_Lizenz reads that same field, so a new demo license starts
    ''' unlocked. GrenzDatum receives the end date as text in the current culture, and the program
    ''' status is set to KEYOK before the demo message is generated.
    ''' </summary>
    Public Sub CreateNewDemoKunde(ByVal connData As Type_Conn, ByVal input As KundenLoginInputDTO, ByVal TimeNow As Date, ByVal rs As Type_ProgramParameter, ByRef GrenzDatum As String)

        'Platzhalter Anwender anlegen 
        CreateNewAnwender(connData, input, TimeNow, UserNr:="01")

        Dim DemoEnde As Date
        Dim dsf() As Type_FldVal = Nothing

        rs.Sachbearbeiter_Name = input.ansprechPartnerName
        rs.Sachbearbeiter_Vorname = input.ansprechPartnerVorname

        rs.Firmen_Name = input.firmenName
        rs.User = "01"

        ''''''''''''''''''''''' tbl_waw_telosnetz_lizenzen 
        dsf = Nothing

        TypeFldVal_Set(dsf, W(2102), input.lizenzNummer, W(7000))
        TypeFldVal_Set(dsf, W(2058), "-1", W(7000))

        TypeFldVal_Set(dsf, W(2104), 0, W(7001))
        TypeFldVal_Set(dsf, W(2095), input.partnerNummer, W(7000))

        DemoEnde = DateAdd(DateInterval.Day, 30, TimeNow)
        TypeFldVal_Set(dsf, W_FLD_GRENZDATUM, DemoEnde, W(7006))

        TypeFldVal_Set(dsf, W_FLD_PROGRAMMVERSION, input.versionsNummer, W(7000))

        TypeFldVal_Set(dsf, "Seriennummer", input.seriennummer)

        ' Liznznummer und PartnerNr und Testversion eintragen
        Table_RecInsert(connData, TBL.TBL_WAW_TELOSNETZ_LIZENZEN, dsf, False, False, Nothing)

        rs.ProgrammStatus = PROGSTATE.KEYOK

        GrenzDatum = DemoEnde.ToString()
        Call Message_GenerateNeueDemo(input.lizenzNummer, False, rs, TimeNow)

    End Sub

    Public Function IsUnvalidASP_Anwender(ByVal conn As Type_Conn, _
                                        ByVal userName As String, _
                                        ByVal passWort As String, _
                                        ByVal lizenzNummer As String) As Boolean
        Return Not IsValidASP_Anwender(conn, userName, passWort, lizenzNummer)

    End Function

    ''' <summary>
    ''' Reads the W(2104) field of the license matching lizenzNummer and converts it with CBool, so
    ''' 0 means unlocked and any other number means locked.
    ''' </summary>
    Public Function IsLockedASP_Lizenz(ByVal conn As Type_Conn, _
                                        ByVal lizenzNummer As String) As Boolean

        Dim dsf() As Type_FldVal = Nothing

        TypeFldVal_Set(dsf, W(2102), lizenzNummer, W(7000))

        Return CBool(Table_GetFieldValue(conn, TBL.TBL_WAW_TELOSNETZ_LIZENZEN, dsf, W(2104)))

    End Function

    ''' <summary>
    ''' Overwrites the file with a single line in UTF-8: the number passed through Umkehren, which
    ''' is the form GetLicenseNumber reads back.
    ''' </summary>
    Private Sub Licence_WriteFile(ByVal pfad As String, ByVal Lizenznummer As String)

        Dim datei As StreamWriter

        datei = New StreamWriter(pfad, False, System.Text.Encoding.UTF8)
        datei.WriteLine(Umkehren(Lizenznummer))
        datei.Close()

    End Sub

    ''' <summary>
    ''' Looks for the license number in three places in turn: WinClt60CN.ini and then WinClt60.ini
    ''' in the program folder, then WinClt60.ini in the Windows system folder. The first line of the
    ''' file that is found is trimmed and passed through Umkehren. When no file exists, a new
    ''' ten-digit number is generated, written in the same encoded form to the system-folder path
    ''' and returned.
    ''' </summary>
    Public Function GetLicenseNumber() As String

        Dim Claim As String
        Dim LizenzGelesen As String
        Dim LizenzGelesenRev As String
        Dim Pfad As String
        Dim Datei As StreamReader

        Pfad = Application.StartupPath & "\WinClt60CN.ini"

        If File_Exists(Pfad) Then

            Datei = New StreamReader(Pfad, System.Text.Encoding.UTF8)
            LizenzGelesen = CString(Datei.ReadLine).Trim
            LizenzGelesenRev = Umkehren(LizenzGelesen)
            Datei.Close()
            Return LizenzGelesenRev

        End If

        Pfad = System.Windows.Forms.Application.StartupPath & "\WinClt60.ini"
        If Not File_Exists(Pfad) Then
            Pfad = System.Environment.SystemDirectory & "\WinClt60.ini"
        End If

        Claim = "??????????"
        If File_Exists(Pfad) Then

            Datei = New StreamReader(Pfad)
            LizenzGelesen = CString(Datei.ReadLine).Trim
            LizenzGelesenRev = Umkehren(LizenzGelesen)
            Datei.Close()
            If LizenzGelesenRev.Length <> 10 Or Not IsNumeric(LizenzGelesenRev) Then
                Claim = "??????????"
            End If

            Return LizenzGelesenRev

        Else
            Dim Datei2 As StreamWriter
            Datei2 = New StreamWriter(Pfad)
            Claim = MakeLicenseNumber()
            Datei2.WriteLine(Umkehren(Claim))
            Datei2.Close()
            Return Claim

        End If
    End Function

    ''' <summary>
    ''' Kills the first running process whose name equals ProcName exactly (case-sensitive, without
    ''' the .exe extension) and stops; errors such as denied access or a process that has already
    ''' exited are swallowed.
    ''' </summary>
    Public Sub Process_TryToKill(ByVal ProcName As String)

        Dim Processes As Process()
        Dim p As Process

        Try

            Processes = Process.GetProcesses

            For Each p In Processes
                If p.ProcessName = ProcName Then
                    p.Kill()
                    Exit Sub
                End If
            Next
        Catch ex As System.Exception

        End Try

    End Sub

#Region "DataTable"

    ''' <summary>
    ''' Copies the grid into a new DataTable with one column per grid column name. Columns added by
    ''' name are String columns, so every value is stored as text. When NurMarkierteBeachten is set
    ''' and rows are selected, only the selected rows are copied, in SelectedRows order; otherwise
    ''' all rows are copied.
    ''' </summary>
    Public Function DataTable_FromDataGridView(ByVal dgv As DataGridView, ByVal NurMarkierteBeachten As Boolean) As DataTable

        Dim dt As DataTable
        Dim r() As Object
        Dim i As Integer
        Dim j As Integer
        Dim rr As DataGridViewRow

        dt = New DataTable

        'Kopfdaten
        For i = 0 To dgv.Columns.Count - 1
            dt.Columns.Add(dgv.Columns(i).Name)
        Next

        'Detaildaten
        If NurMarkierteBeachten And dgv.SelectedRows.Count > 0 Then

            For Each rr In dgv.SelectedRows

                ReDim r(dgv.Columns.Count - 1)
                For i = 0 To dgv.Columns.Count - 1
                    r(i) = rr.Cells(i).Value
                Next
                dt.Rows.Add(r)
            Next

        Else

            For j = 0 To dgv.Rows.Count - 1

                ReDim r(dgv.Columns.Count - 1)
                For i = 0 To dgv.Columns.Count - 1
                    r(i) = dgv.Rows(j).Cells(i).Value
                Next
                dt.Rows.Add(r)
            Next

        End If


        Return dt

    End Function

    ''' <summary>
    ''' Appends table rows to the grid by position, so the grid needs at least as many columns as
    ''' the table and must not be data-bound, or Rows.Add throws.
    ''' </summary>
    Public Sub DataTable_ToDataGridView(ByRef dgv As DataGridView, ByVal dt As DataTable)

        For row_no As Integer = 0 To dt.Rows.Count - 2
            Dim r() As Object
            ReDim r(dt.Columns.Count - 1)
            For col_no As Integer = 0 To dt.Columns.Count - 1
                r(col_no) = dt.Rows(row_no)(col_no)
            Next
            dgv.Rows.Add(r)
        Next

    End Sub

#End Region

#Region "DataGridView Modul"

    Public Sub dgv_MakeColumnsReadOnly(ByVal dgv As DataGridView)

        Dim i As Integer

        For i = 0 To dgv.Columns.Count - 1
            dgv.Columns(i).ReadOnly = True
        Next

    End Sub

    ''' <summary>
    ''' Returns the named cell's value from each selected row, or Nothing rather than an empty list
    ''' when nothing is selected.
    ''' </summary>
    Public Function dgv_GetSelectedFieldValues(ByVal dgv As DataGridView, ByVal FieldName As String) As List(Of Object)

        Dim cv As List(Of Object)
        Dim i As Integer

        If dgv.SelectedRows.Count = 0 Then Return Nothing

        cv = New List(Of Object)

        For i = 0 To dgv.SelectedRows.Count - 1
            cv.Add(dgv.SelectedRows(i).Cells(FieldName).Value)
        Next

        Return cv

    End Function

    ''' <summary>
    ''' With no selection, every row is selected first, so calling this on an unselected grid
    ''' removes all rows.
    ''' </summary>
    Public Sub dgv_DeleteRows(ByVal dgv As DataGridView)

        If dgv.SelectedRows.Count = 0 Then dgv.SelectAll()

        If dgv.SelectedRows.Count > 0 Then
            For Each dr As DataGridViewRow In dgv.SelectedRows
                dgv.Rows.Remove(dr)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Flattens the grid into one detail row per non-blank cell: the column name, the trimmed
    ''' value, three empty strings, the W(2077) item of the column's Tag row and the grid row index.
    ''' Every column Tag and the grid Tag must be DataRows. Definition receives the column Tags in
    ''' column order, and the grid Tag supplies TableName and ParentTableName.
    ''' </summary>
    Public Function dgv_toDataTable(ByVal dgv As DataGridView) As Type_TblDef

        Dim t As Type_TblDef
        Dim VarChar As String
        Dim col As Integer
        Dim col_no As Integer
        Dim row_index As Integer
        Dim rowo As DataRow
        Dim d() As Object     'Inhalte

        t = Nothing
        t.Inhalte = New DataTable
        t.Definition = New ArrayList
        t.Inhalte = Data_MakeDetailTable()

        'Kopfdaten
        For col = 0 To dgv.Columns.Count - 1
            t.Inhalte.Columns.Add(dgv.Columns(col).Name)
        Next

        'Detaildaten
        ReDim d(t.Inhalte.Columns.Count - 1)
        For row_index = 0 To dgv.Rows.Count - 1
            For col_no = 0 To dgv.Columns.Count - 1

                ' TrimEnd keeps leading spaces, so only trailing blanks decide whether a cell
                ' counts as empty.
                VarChar = CString(dgv.Rows(row_index).Cells(col_no).Value).TrimEnd
                'Nur nichtleere Detailzeilen speichern
                If Not VarChar = "" Then

                    rowo = dgv.Columns(col_no).Tag

                    'Festfelder
                    t.Inhalte.Rows.Add(dgv.Columns(col_no).Name, _
                                    VarChar, _
                                    "", _
                                    "", _
                                    "", _
                                    rowo.Item(W(2077)).ToString, _
                                    row_index)

                End If
            Next
        Next

        'Kopfdefinition
        For col = 0 To dgv.Columns.Count - 1
            t.Definition.Add(dgv.Columns(col).Tag)
        Next

        'TableName
        rowo = dgv.Tag
        t.TableName = rowo.Item("Tabellenname").ToString
        t.ParentTableName = rowo.Item("ParentTbl").ToString

        'Ergebnis
        dgv_toDataTable = t

    End Function

#End Region


    ''' <summary>
    ''' Prefers the display string and falls back to the code when the string is empty.
    ''' </summary>
    Public Function Key_GetString(ByVal KeyCode As String, ByVal KeyString As String) As String

        If Not KeyString = "" Then
            Key_GetString = KeyString
        Else
            Key_GetString = KeyCode
        End If

    End Function

    ''' <summary>
    ''' Translates one key token, case-insensitively, into a Keys value. Any token that falls in the
    ''' string range "A" to "Z" returns the code of its first character, so "S" gives 83. Anything
    ''' unmatched returns 0.
    ''' </summary>
    Public Function Key_StringToCode(ByVal KeyCode As String) As Integer

        KeyCode = KeyCode.ToUpper

        Select Case KeyCode

            Case "CTRL"
                Return Keys.Control
            Case "SHIFT"
                Return Keys.Shift
            Case "ALT"
                Return Keys.Alt
            Case "<F1>"
                Return Keys.F1
            Case "<F2>"
                Return Keys.F2
            Case "<F3>"
                Return Keys.F3
            Case "<F4>"
                Return Keys.F4
            Case "<F5>"
                Return Keys.F5
            Case "<F6>"
                Return Keys.F6
            Case "<F7>"
                Return Keys.F7
            Case "<F8>"
                Return Keys.F8
            Case "<F9>"
                Return Keys.F9
            Case "<F10>"
                Return Keys.F10
            Case "<F11>"
                Return Keys.F11
            Case "<F12>"
                Return Keys.F12
            Case "<ENTER>"
                Return Keys.Enter
            Case "A" To "Z"
                Return Asc(KeyCode)

            Case Else
                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Splits on + and ORs the token codes together, so "Ctrl+S" gives Keys.Control Or Keys.S.
    ''' Unknown tokens add 0, and blank input gives Keys.None.
    ''' </summary>
    Public Function Key_CodeGet(ByVal KeyStr As String) As Keys

        Dim Temp() As String
        Dim Code As Integer
        Dim Add As Integer

        If KeyStr.Trim = "" Then
            Return Keys.None
        End If

        Temp = KeyStr.Split("+"c)

        Code = 0
        For Add = 0 To Temp.Length - 1
            Code = Code Or Key_StringToCode(Temp(Add).ToString)
        Next

        Return CType(Code, Keys)

    End Function

    ''' <summary>
    ''' Binds the form's grids to f.List_Details by walking List_FormGrids, skipping the ERROR,
    ''' SEARCH and DETAILS entries. A grid with no child entries is bound straight to its table, and
    ''' only when its parent is the form itself. A grid with children gets a BindingSource on its
    ''' table; each child grid present on the form is bound through a second BindingSource that
    ''' follows the relation, so the child shows the rows of the current parent row.
    ''' </summary>
    Public Sub Form_BindGrids(ByVal Frm As Form, ByVal f As COMFormProps)

        Dim FrmGrids() As Control
        Dim dgv As DataGridView
        Dim GrdName As String
        Dim di As Integer
        Dim i As Integer
        Dim drv As DataRow
        Dim FldName As String
        Dim ParentTbl As String
        Dim DetailRowsChild() As DataRow
        Dim bsDetail() As BindingSource 'Für die Detailtabellen
        Dim DGDi As Integer            'Index der Kopftabelle
        Dim dia As Integer
        Dim Grd() As Control
        Dim ParTbllName As String
        Dim dgvb As DataGridView

        dia = 0
        If f.List_FormGrids Is Nothing Then Exit Sub

        'Zuordnung der Grids
        '-------------------

        'Einheiten
        For di = 0 To f.List_FormGrids.Rows.Count - 1
            GrdName = f.List_FormGrids.Rows(di).Item("Tabellenname").ToString

            'Sonderfälle
            If GrdName.ToUpper = "ERROR" Or GrdName.ToUpper = "SEARCH" Or GrdName.ToUpper = "DETAILS" Then Continue For

            'Tabellename bestimmen und Parentabelle ermitteln
            FrmGrids = Frm.Controls.Find(GrdName, True)
            ' Controls.Find also searches nested containers; if no control has that name,
            ' FrmGrids(0) throws, and the grid's Tag must be a DataRow.
            dgv = CType(FrmGrids(0), DataGridView)
            drv = dgv.Tag

            FldName = drv("Tabellenname").ToString
            ParentTbl = drv("ParentTbl").ToString

            'Detailtabelle(n) suchen
            DetailRowsChild = f.List_FormGrids.Select("ParentTbl = '" & FldName & "'")

            ' **************** SONDERFÄLLE DEFINITIONS ************************** 
            ' Nur Zeilen ohne Kinder zuordnen:
            'Alle Tabellen, deren Kind hier die Verwendungen ist (alle Grids)
            ' *****************************************************************

            If DetailRowsChild.Length = 0 Then

                'Hauptdatensatz
                If ParentTbl = f.FrmName Then
                    'Bindung Tabellenname zu Grid
                    dgv.DataSource = f.List_Details.Tables(FldName)
                End If

                'Detailtabelle(n) suchen
                '-----------------------
            Else

                'Datasource Kopfdaten
                '--------------------
                dia += 1
                ' bsDetail grows by one slot for each BindingSource created, in creation order.
                ReDim Preserve bsDetail(dia - 1)
                bsDetail(dia - 1) = New BindingSource     '/* Kopftabelle */
                bsDetail(dia - 1).DataSource = f.List_Details
                bsDetail(dia - 1).DataMember = FldName

                'Datasource Detaildaten (Verwendungen)
                '-------------------------------------
                dgv.DataSource = bsDetail(dia - 1) '/* Kopftabelle */


                'Aktuellen Index merken
                DGDi = dia - 1

                'Alle evtl vorhandenen Kindelemente
                For i = 0 To DetailRowsChild.Length - 1

                    'Grid suchen
                    Grd = Frm.Controls.Find(DetailRowsChild(i)("Tabellenname").ToString, True)

                    'Feststellen, ob Grid auf dem Formular Vorhanden ist
                    If Grd.Length > 0 Then

                        'Hierarchie im Binding sicherstellen
                        dia += 1
                        ReDim Preserve bsDetail(dia - 1)

                        'Kindtabellenname erstmal mit allen Infos!
                        ParTbllName = FldName & "_" & Grd(0).Name

                        'Aktuelle Kindtabelle
                        dgvb = CType(Grd(0), DataGridView)

                        bsDetail(dia - 1) = New BindingSource

                        'Alle Tabellen als Kind unter den jeweils Ältesten eintragen
                        bsDetail(dia - 1).DataSource = bsDetail(DGDi)

                        ' A BindingSource layered on another BindingSource, with a relation name
                        ' as DataMember, gives master-detail binding. The DataSet in List_Details
                        ' must therefore hold a relation named after the parent table, an
                        ' underscore and the child grid name, such as "Auftrag_Positionen".
                        bsDetail(dia - 1).DataMember = ParTbllName ' Kindtabellenname

                        'Bindung Tabellemname zu Grid
                        dgvb.DataSource = bsDetail(dia - 1)

                    End If

                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears the selection row by row only when MultiSelect is False; on a multi-select grid it
    ''' does nothing.
    ''' </summary>
    Public Sub Grid_DeselectAll(ByVal grd As DataGridView)

        Dim i As Integer

        If grd.MultiSelect = True Then Exit Sub

        For i = 0 To grd.Rows.Count - 1
            grd.Rows(i).Selected = False
        Next

    End Sub


    ''' <summary>
    ''' Builds one select field per search field of the resource, named after Suchfeld and aliased
    ''' by its trimmed Beschreibung when that is not blank.
    ''' </summary>
    Private Function GetSelectFields(ByVal ress As COMRessource) As Type_FldVal()

        Dim sf() As Type_FldVal
        Dim SuchIndex As Integer

        ReDim sf(ress.ResSuchfelder.GetUpperBound(0))

        For SuchIndex = 0 To sf.GetUpperBound(0)

            'Kein Beschreibungsfeld

            If Trim(ress.ResSuchfelder(SuchIndex).Beschreibung) <> String.Empty Then

                'Select mit alias
                sf(SuchIndex).AsAlias = Trim(ress.ResSuchfelder(SuchIndex).Beschreibung)

            End If

            sf(SuchIndex).Name = ress.ResSuchfelder(SuchIndex).Suchfeld

        Next

        Return sf

    End Function

    ''' <summary>
    ''' Turns each non-empty TextBox placed directly in the container into a criterion on the column
    ''' named by its Tag, with % appended for a starts-with match, so "Mei" becomes "Mei%". Returns
    ''' Nothing when every box is empty.
    ''' </summary>
    Private Function GetWhereFields(ByVal tp As Control) As Type_FldVal()
        Dim dsf() As Type_FldVal
        Dim tbx As TextBox

        dsf = Nothing
        For Each ct As Control In tp.Controls

            If TypeOf (ct) Is TextBox Then

                tbx = ct

                If tbx.Text <> String.Empty Then

                    'Die Suchzeichenfolge wird hier um ein % erweitert

                    SetDim(dsf)
                    dsf(dsf.GetUpperBound(0)).Name = tbx.Tag
                    dsf(dsf.GetUpperBound(0)).Value = tbx.Text & "%"

                End If

            End If
        Next
        Return dsf
    End Function

    ''' <summary>
    ''' TextChanged handler for search boxes. It rebuilds the filter from all boxes beside the
    ''' sender and applies it to the first DataGridView in the same parent, whose DataSource must be
    ''' a DataTable. A Tag of "Name" with the text "O'Br" gives "Name LIKE 'O''Br%'". Criteria are
    ''' joined with AND, and all-empty boxes give an empty filter that shows every row.
    ''' </summary>
    Public Sub tbTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim where As String = String.Empty
        Dim tb As TextBox
        Dim f As DataGridView
        Dim dsf() As Type_FldVal
        Dim i As Integer

        'Abarbeitung der Textboxstrings
        '------------------------------
        tb = sender

        'Text in Where-Bedingung konvertieren
        '-----------------------------------------------------------------------------
        f = Nothing
        For Each ct As Control In tb.Parent.Controls
            If TypeOf (ct) Is DataGridView Then
                f = ct
                Exit For
            End If
        Next

        ' Nur Zeiger auf eigenes DSF rausholen und alte Kriterien verwerfen
        dsf = GetWhereFields(tb.Parent)

        ' Konvertierung der Daten in einen Where-Aufruf und Nachbindung in Filterdaten
        '------------------------------------------------------------------------------
        If Not dsf Is Nothing Then

            For i = 0 To dsf.GetUpperBound(0)
                ' Single quotes are doubled so that text containing one stays a valid RowFilter
                ' literal.
                where = where & dsf(i).Name & " LIKE '" & Replace(CType(dsf(i).Value, String), "'", "''") & "'"

                If i < dsf.GetUpperBound(0) Then
                    where = where & " AND "
                End If
            Next

        End If

        ' Setting RowFilter on DefaultView filters the grid in place without removing rows from
        ' the table.
        CType(f.DataSource, DataTable).DefaultView.RowFilter = where

    End Sub

#Region "Fontfunktionen"

    Public Function Font_GetZoomFak() As Double

        Dim f As New TextBox
        Dim g As Drawing.Graphics
        Dim fnt As Font

        g = f.CreateGraphics

        fnt = New Font("Courier New", 10)
        Dim pixPerInch As Integer = mmToPixX(25.4F, g, 1)
        f.Font = fnt
        f.Text = "xxxxxxxxxx"
        Dim sz As System.Drawing.SizeF

        sz = g.MeasureString("xxxxxxxxxx", fnt)
    End Function

#End Region

    ''' <summary>
    ''' Replaces the current selection, or inserts at the caret, with the clipboard text; other
    ''' control types are ignored.
    ''' </summary>
    Public Sub Menu_Paste(ByVal f As Control)

        If TypeOf f Is TextBox Then
            Dim tb As TextBox

            tb = f
            tb.SelectedText = My.Computer.Clipboard.GetText
        End If

    End Sub

    Public Sub Menu_Redo(ByVal f As Control)
    End Sub

    ''' <summary>
    ''' Undoes the last edit of a TextBox; other control types are ignored.
    ''' </summary>
    Public Sub Menu_Undo(ByVal f As Control)

        If TypeOf f Is TextBox Then
            Dim tb As TextBox

            tb = f
            tb.Undo()
        End If

    End Sub

    Public Sub Menu_Cut(ByVal f As Control)

        If TypeOf f Is TextBox Then
            Dim tb As TextBox

            tb = f
            ' Clipboard.SetText throws on an empty string, so an empty selection leaves the clipboard as it is.
            If tb.SelectedText <> "" Then My.Computer.Clipboard.SetText(tb.SelectedText)
            tb.SelectedText = ""

        End If

    End Sub

    Public Sub Protokoll_Print(ByVal s As String)

    End Sub

    Public Sub rtb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Reads the field's DataRow Tag and asks Format_GetAttr for its attributes. The text is
    ''' cleared when ClearAll is set, or when the field is neither retained (attr.Erhalten) nor
    ''' marked by a nonzero W(2051) value.
    ''' </summary>
    Public Sub Field_Clear(ByVal f As COMFormProps, _
                            ByVal ctl As Control, _
                            ByVal ClearAll As Boolean)

        Dim drv As DataRow
        Dim IsKopierfeld As Integer
        Dim attr As Type_FieldAttr
        Dim Schriftart As Long
        Dim descr As String
        Dim valname As String

        drv = ctl.Tag

        attr = Nothing
        descr = CString(drv.Item(W(2046)))
        valname = CString(drv.Item(W(2077)))
        Schriftart = CLong(drv.Item("Schriftart"))
        Call Format_GetAttr(f, descr, Schriftart, valname, attr)

        IsKopierfeld = CInteger(drv.Item(W(2051)))
        If ClearAll Or (Not attr.Erhalten And IsKopierfeld = 0) Then
            'Retain ausschalten. Ansonsten im FOCUS verhindert Neueintragen eines Wertes durch erasen
            'und damit die eintragung von 0 vor der ersten Zahl
            ctl.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears text boxes placed directly on the form, and those placed directly on its tab pages,
    ''' through Field_Clear with the form's COMFormProps; deeper containers are not visited.
    ''' </summary>
    Public Sub Form_Clear(ByVal frm As WinFormular, ByVal ClearAll As Boolean)


        For Each ctl As Control In frm.Controls

            If TypeOf (ctl) Is TextBox Then
                Field_Clear(frm.F, ctl, ClearAll)
            End If

            If TypeOf (ctl) Is TabControl Then
                For Each c As Control In ctl.Controls
                    If TypeOf (c) Is TabPage Then
                        For Each fld As Control In c.Controls
                            If TypeOf (fld) Is TextBox Then
                                Field_Clear(frm.F, fld, ClearAll)
                            End If
                        Next
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True whenever the object's box overlaps or touches the frame, not only when it lies
    ''' fully inside; it is False only when the object lies wholly to the left, to the right, above
    ''' or below. A frame from 0 to 10 and an object from 8 to 15 on x, with overlapping y, give
    ''' True.
    ''' </summary>
    Public Function ObjectInsideFrame( _
            ByVal x1Rahmen As Single, _
            ByVal y1Rahmen As Single, _
            ByVal x2Rahmen As Single, _
            ByVal y2Rahmen As Single, _
            ByVal x1Obj As Single, _
            ByVal y1Obj As Single, _
            ByVal x2Obj As Single, _
            ByVal y2Obj As Single) As Boolean

        Dim NotInside As Boolean

        NotInside = x2Obj < x1Rahmen Or x1Obj > x2Rahmen Or y2Obj < y1Rahmen Or y1Obj > y2Rahmen
        ObjectInsideFrame = Not NotInside

    End Function

    ''' <summary>
    ''' IComparer for ListView items that compares the text of one subitem column with the
    ''' culture-sensitive String.Compare and negates the result for Descending. The parameterless
    ''' constructor sorts column 0 in ascending order.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer

        Private col As Integer
        Private order As System.Windows.Forms.SortOrder

        Public Sub New()
            col = 0
            order = System.Windows.Forms.SortOrder.Ascending
        End Sub

        Public Sub New(ByVal column As Integer, ByVal order As System.Windows.Forms.SortOrder)
            col = column
            Me.order = order
        End Sub

        ''' <summary>
        ''' Both objects must be ListViewItems with a subitem at col, otherwise the cast or the
        ''' index throws. SortOrder.None sorts the same as Ascending.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = -1
            returnVal = String.Compare(CType(x, ListViewItem).SubItems(col).Text, _
                      CType(y, ListViewItem).SubItems(col).Text)
            If order = System.Windows.Forms.SortOrder.Descending Then
                returnVal *= -1
            End If
            Return returnVal
        End Function
    End Class

End Module
