' Checks one company for recent ASP_AES_TIA rows that have control-measure records in
' ASP_AES_TIAControl with no acknowledgement yet, and makes the user sign them off. Check runs
' from the constructor, so creating the form queries the database and may show it modally before
' New returns. When an open record exists, the records are listed in a read-only grid and the user
' types a signature. Closing is possible once the signature is longer than five characters. After
' the dialog closes, each open record is stamped with that signature, the current time and the
' username.
Imports GarlaVex
Imports GarlaVex.COMModuleGlobals

Public Class WinAESControl

    Private _CompanyNumber As String
    Private _Username As String
    ''' <summary>
    ''' Set only by the text box handler, so it stays Nothing if the user never types anything.
    ''' </summary>
    Private _Signature As String

    ''' <summary>
    ''' Check sets this to True when any control record exists for the matched rows, whether or not
    ''' it is already acknowledged.
    ''' </summary>
    Private _IsControlMeasure As Boolean = False
    Public Property IsControlMeasure() As Boolean
        Get
            Return _IsControlMeasure
        End Get
        Set(ByVal value As Boolean)
            _IsControlMeasure = value
        End Set
    End Property

    Public Sub New(ByVal CompanyNumber As String, ByVal Username As String)
        InitializeComponent()

        _Username = Username
        _CompanyNumber = CompanyNumber

        ' Runs the whole query-and-sign flow during construction.
        Me.Check()
    End Sub

    Public Sub Check()
        ' When the global glb_Notfall flag is set, the check is skipped entirely and
        ' IsControlMeasure keeps its current value.
        If glb_Notfall = True Then Exit Sub
        ' The cutoff is Now minus 20 days. With the " >= " filter below, only rows created within
        ' the last 20 days, up to this exact moment, match.
        Dim dtAES As Date = DateAdd(DateInterval.Day, -20, Now())
        Dim ourConn As Type_Conn
        Dim tblAES As DataTable = Nothing
        Dim arrStati() As String = {"12", "16a", "17a"}

        Using MyConn As System.Data.Common.DbConnection = COMDB.DB_Open(0, glb_Server, ourConn)
            '### SELECT (fest) 
            Dim arrFilterValue() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(arrFilterValue, "Firmennummer", _CompanyNumber)
            ' The whole status array is passed as the filter value for Zollstatus.
            COMDB.TypeFldVal_Set(arrFilterValue, "Zollstatus", arrStati)
            COMDB.TypeFldVal_Set(arrFilterValue, "Zeit_angelegt", dtAES, W(7006), " >= ")

            Dim arrFilterDescription() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(arrFilterDescription, "ID")
            COMDB.TypeFldVal_Set(arrFilterDescription, "Zollstatus")
            COMDB.TypeFldVal_Set(arrFilterDescription, "Zeit_angelegt")

            Dim arrSort() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(arrSort, "Zeit_angelegt DESC")

            ' This returns ID, Zollstatus and Zeit_angelegt, newest first. The method exits when
            ' the result is Nothing or has no rows, so no dialog is shown.
            tblAES = COMDB.Table_Select(ourConn, "ASP_AES_TIA", False, arrFilterDescription, arrFilterValue, arrSort, Nothing)

            If tblAES Is Nothing Then
                Exit Sub
            End If

            If tblAES.Rows.Count = 0 Then
                Exit Sub
            End If

            ' ID is the first selected field, so Item(0) holds the key that later filters control
            ' records by ParentID.
            Dim arrKeyTIA(tblAES.Rows.Count - 1) As String
            For index As Integer = 0 To tblAES.Rows.Count - 1
                arrKeyTIA(index) = CString(tblAES.Rows(index).Item(0))
            Next

            '### SELECT (fest) 
            Dim arrKenntnisnahmeFilterDescription() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterDescription, "ParentID")
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterDescription, "DTM_ZP_KONTROLLMASSNAHME")
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterDescription, "Bezugsnummer")
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterDescription, "SACHBEARBEITER")
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterDescription, "Kenntnisnahme")
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterDescription, "Datum_Kenntnisnahme")

            Dim arrKenntnisnahmeFilterValue() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(arrKenntnisnahmeFilterValue, "ParentID", arrKeyTIA)

            Dim arrKenntnisnahmeSort() As Type_FldVal = Nothing
            COMDB.TypeFldVal_Set(arrKenntnisnahmeSort, "DTM_ZP_KONTROLLMASSNAHME DESC")

            Dim tblAESTIAControl As DataTable
            tblAESTIAControl = COMDB.Table_Select(ourConn, "ASP_AES_TIAControl", True, arrKenntnisnahmeFilterDescription, arrKenntnisnahmeFilterValue, arrKenntnisnahmeSort, Nothing)

            ' The flag is set before any acknowledgement test, so it reports that control records
            ' exist, not that any are open.
            _IsControlMeasure = (tblAESTIAControl.Rows.Count > 0)

            ' Kenntnisnahme offen?
            Dim IsParentNormal As Boolean = False
            ' An empty Kenntnisnahme marks an open record. One such row is enough to show the
            ' dialog, so the loop stops at the first.
            For i As Integer = 0 To tblAESTIAControl.Rows.Count - 1
                If CString(tblAESTIAControl.Rows(i).Item("Kenntnisnahme")) = "" Then
                    IsParentNormal = True : Exit For
                End If
            Next

            If IsParentNormal = True Then
                '### view
                dgvControls.DataSource = tblAESTIAControl

                '### disable gridview functionality and filler
                dgvControls.AllowUserToAddRows = False
                dgvControls.AllowUserToDeleteRows = False
                dgvControls.ReadOnly = True

                '### first column invisible
                dgvControls.Columns(0).Visible = False

                '### data columns size
                dgvControls.Columns("DTM_ZP_KONTROLLMASSNAHME").HeaderText = "Datum"
                dgvControls.Columns("DTM_ZP_KONTROLLMASSNAHME").Width = 120

                dgvControls.Columns("Bezugsnummer").Width = 180

                dgvControls.Columns("SACHBEARBEITER").HeaderText = "Sachbearbeiter"
                dgvControls.Columns("SACHBEARBEITER").Width = 120

                dgvControls.Columns("Datum_Kenntnisnahme").HeaderText = "vom"
                dgvControls.Columns("Datum_Kenntnisnahme").Width = 120

                '### show AES
                Me.ShowDialog()

                ' ShowDialog blocks until the form closes, so this loop only runs after the user
                ' has closed it.
                For i As Integer = 0 To tblAESTIAControl.Rows.Count - 1
                    Dim sKenntnisnahme As String = CString(tblAESTIAControl.Rows(i).Item("Kenntnisnahme"))
                    If sKenntnisnahme = "" Then
                        Dim sParentID As String = CString(tblAESTIAControl.Rows(i).Item("ParentID"))
                        Dim arrUpdate() As Type_FldVal = Nothing

                        '### Key zu ändernder Daten
                        Dim arrKeys() As Type_FldVal = Nothing
                        ' The update key is ParentID alone, so it applies to every control row
                        ' sharing that parent.
                        COMDB.TypeFldVal_Set(arrKeys, "ParentID", sParentID)

                        '### zu ändernde Daten
                        COMDB.TypeFldVal_Set(arrUpdate, "Kenntnisnahme", _Signature)
                        ' The timestamp uses the same W(7006) argument as the date filter in the
                        ' first query.
                        COMDB.TypeFldVal_Set(arrUpdate, "Datum_Kenntnisnahme", Now(), W(7006))
                        COMDB.TypeFldVal_Set(arrUpdate, "Username", _Username)

                        COMDB.Table_RecUpdate(ourConn, "ASP_AES_TIAControl", arrUpdate, arrKeys)
                    End If
                Next

            End If
        End Using
    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        _Signature = CType(sender, TextBox).Text
        ' The button is enabled only when the signature has six or more characters. For example,
        ' "abcde" leaves it disabled and "abcdef" enables it.
        btnClose.Enabled = (_Signature.Length > 5)
    End Sub

    ''' <summary>
    ''' Closing ends ShowDialog, which lets Check go on to write the acknowledgements.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ''### leaving and update
        Me.Close()

    End Sub

    Private Sub WinAESControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CenterToScreen()
    End Sub

End Class
