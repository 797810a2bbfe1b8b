' Shows a modal dialog that lets the user edit a search text, a replacement text and one of three
' replace options for a fixed field name, then reports which button ended it. GetReplaceOptions
' loads the controls from its arguments, shows the form and, once it closes, copies the control
' values back through its ByRef parameters. The button handlers only record their outcome in
' SearchMode and close the form. That shared field is what carries the user's choice back to
' GetReplaceOptions.
Imports GarlaVex.WINModuleGlobals
Imports GarlaVex.WINGlobals

Public Class WinFindReplace
    Public Enum SEARCH
        REPLACE
        CONTINUNESEARCH
        CANCEL
    End Enum
    ''' <summary>
    ''' Closing by the title bar sets nothing, so the caller gets CANCEL, which is set each time
    ''' before the dialog is shown.
    ''' </summary>
    Private SearchMode As SEARCH = SEARCH.CONTINUNESEARCH
    Public Enum REPLACEOPT
        OPT1
        OPT2
        OPT3
    End Enum
    ''' <summary>
    ''' ReplaceOptText must hold at least three entries (indices 0 to 2) or this throws before the
    ''' dialog appears.
    ''' </summary>
    Public Sub GetReplaceOptions(ByVal FieldName As String, _
                                 ByVal ReplaceOptText() As String, _
                                 ByRef ReplaceOpt As REPLACEOPT, _
                                 ByRef FindText As String, _
                                 ByRef ReplaceText As String, _
                                 ByRef WieWeiter As SEARCH)

        Win_Center(Me)
        Form_SetGlobalFont(Me)
        Select Case ReplaceOpt
            Case REPLACEOPT.OPT1
                rbReplaceOpt1.Checked = True
            Case REPLACEOPT.OPT2
                rbReplaceOpt2.Checked = True
            Case REPLACEOPT.OPT3
                rbReplaceOpt3.Checked = True
        End Select
        rbReplaceOpt1.Text = ReplaceOptText(0)
        rbReplaceOpt2.Text = ReplaceOptText(1)
        rbReplaceOpt3.Text = ReplaceOptText(2)

        txtSearch.Text = FindText
        txtReplace.Text = ReplaceText
        txtFieldName.Text = FieldName
        txtFieldName.Enabled = False

        txtReplace.Focus()
        ' Without this reset, a second call that is closed by the title bar would return the
        ' previous call's outcome, such as REPLACE.
        SearchMode = SEARCH.CANCEL
        ' Blocks until a button handler or the title bar closes the form, so the lines below read
        ' its final state.
        Me.ShowDialog()

        'Ausgabebereich
        If (rbReplaceOpt1.Checked = True) Then ReplaceOpt = REPLACEOPT.OPT1
        ' If no option is checked, ReplaceOpt keeps the value passed in.
        If (rbReplaceOpt2.Checked = True) Then ReplaceOpt = REPLACEOPT.OPT2
        If (rbReplaceOpt3.Checked = True) Then ReplaceOpt = REPLACEOPT.OPT3

        ' Both texts are returned whatever the outcome, so callers must check WieWeiter before
        ' using them.
        FindText = txtSearch.Text
        ReplaceText = txtReplace.Text
        WieWeiter = SearchMode

    End Sub
    Private Sub WinFindReplace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Win_Center(Me)
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        ' The outcome is stored before Close so it survives until GetReplaceOptions reads it after
        ' ShowDialog returns.
        SearchMode = SEARCH.REPLACE
        Me.Close()
    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        ' Weitersuchen
        SearchMode = SEARCH.CONTINUNESEARCH
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Beenden
        SearchMode = SEARCH.CANCEL
        Me.Close()
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbReplaceOpt3.CheckedChanged

    End Sub
End Class
