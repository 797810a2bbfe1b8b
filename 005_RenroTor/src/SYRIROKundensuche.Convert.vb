' Partial class helper that turns a Boolean into the text "1" or "0".
Imports System.Data.SqlClient

Partial Public Class SYRIROKundensuche
  Inherits WeifenLuo.WinFormsUI.DockContent

#Region "CONVERT"

  ''' <summary>
  ''' The result is always a single character and never empty.
  ''' </summary>
  Private Function BStr(ByVal b As Boolean) As String
    If b Then Return "1" Else Return "0"
  End Function

#End Region

End Class
