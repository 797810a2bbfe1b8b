' Saves the text of the HTML box as a record in the Kapiteltexte table, keyed by the ID box: it
' inserts when no record matches and updates otherwise. The button click runs it, and the
' connection opened first is disposed in Finally whatever happens.
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB
Public Class WinUpLoad

    Private Sub Upload()

        Dim lp As Type_Conn
        lp = New Type_Conn

        Dim dbC As Data.Common.DbConnection
        dbC = DB_Open(1, False, lp)

        Try
            Dim Val() As Type_FldVal = Nothing
            Dim Where() As Type_FldVal = Nothing
            Dim dbsv As Type_DBStandardValues

            ' The same ID goes into both the filter and the values, so an insert also stores the
            ' key; a non-numeric ID makes CLong throw before any table call.
            TypeFldVal_Set(Where, W(2006), CLong(txtID.Text), W(7001)) '--> Kapiteltexte
            TypeFldVal_Set(Val, W(2006), CLong(txtID.Text))
            TypeFldVal_Set(Val, "HtmlText", txtHTML.Text)

            ' Counting first decides between insert and update, so one ID never gets a second row
            ' from this method.
            If Table_GetRecCount(lp, "Kapiteltexte", Where) = 0 Then
                Call Table_RecInsert(lp, "Kapiteltexte", Val, False, False, dbsv)
            Else
                Call Table_RecUpdate(lp, "Kapiteltexte", Val, Where)
            End If
        Finally
            If Not dbC Is Nothing Then dbC.Dispose()
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Upload()
    End Sub
End Class
