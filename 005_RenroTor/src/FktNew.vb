Imports GarlaVex.COMModuleGlobals

''' <summary>Names of the configuration and check tables.</summary>
Public Class FktNew
    ''' <summary>"Config" is the configuration table, "Texte" the text table, any other name the check table Check&lt;Name&gt;.</summary>
    Public Shared Function GetCheckTableName(ByVal Name As String) As String
        Select Case Name.ToUpper
            Case "CONFIG" : Return W(100000003)
            Case "TEXTE" : Return W(100000001)
            Case Else : Return "Check" & Name
        End Select
    End Function
End Class
