' Shows the PDF at FullPath in a WebBrowser control and, when the form closes, offers to archive
' it. Each activation loads the file into the browser. Closing calls SaveDocument, which asks the
' user, gets a document name from WinDocumentSave, stores the file at PathName and FileName
' through Data_SaveDocumentPDF and refreshes the explorers held in _Container. Unless Gespeichert
' is set, the browser is always released and FullPath is queued in FILE_LIST_DELETE.
Imports GarlaVex

Public Class WinPDF
    Public FormName As String
    Public DokumentName As String
    Public PathName As String
    Public FileName As String
    Public Bezugsnummer As String
    Public Bezugsnummer1 As String
    Public Bezugsnummer2 As String
    Public VorlagenName As String
    ''' <summary>
    ''' When True, closing skips both the archive prompt and the cleanup.
    ''' </summary>
    Public Gespeichert As Boolean = False
    Public _Container As Object
    Public FullPath As String

    Private Sub SaveDocument()
        If Gespeichert Then
            Exit Sub
        End If

        Dim blnAbort As Boolean = False
        Dim DocName As String
        If MessageBox.Show("Das Dokument wurde noch nicht archiviert, jetzt archivieren ?", "Dokument archivieren", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim FORMSave As New WinDocumentSave
            Dim ActDataTable As DataTable = Nothing
            DocName = ""
            ' DokumentName is checked right after this call; if it is still empty, the user is
            ' asked whether to cancel.
            FORMSave.GetDocumentName(FormName, DATATYPE.DOCUMENT, ActDataTable, DokumentName, Bezugsnummer1, Bezugsnummer2, DocName, TBL.Dokumente)
            If DokumentName = "" Then
                blnAbort = GetYesNoStorno("Speichern des aktuellen Dokuments", "Vorgang abbrechen, sind Sie sicher ?") = MsgBoxResult.Yes
            End If
            If Not blnAbort Then
                ' A set template name replaces the name returned in DocName.
                If VorlagenName <> "" Then
                    DocName = VorlagenName
                End If
                Data_SaveDocumentPDF(FormName, DokumentName, Bezugsnummer1, Bezugsnummer2, DocName, PathName + "\" + FileName)

                'Ist geänderte Dokumentenbezeichnung für Rückgabe
                Explorers_Refresh(_Container)
                WebBrowser1.Dispose()

            End If
        End If
        ' Runs whether or not the user archived, so the browser may already be disposed; the empty
        ' Catch absorbs that.
        Try
            WebBrowser1.Url = Nothing
            WebBrowser1.Dispose()
        Catch ex As Exception
        End Try
        FILE_LIST_DELETE.Add(FullPath)

    End Sub

    Private Sub WinPDF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Reloaded on every activation; any error is ignored.
            WebBrowser1.Url = New System.Uri(FullPath)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WinPDF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveDocument()
    End Sub
    Private Sub WinPDF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
    End Sub

End Class
