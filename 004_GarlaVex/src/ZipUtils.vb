''' <summary>
''' Declares three Unicode entry points in Scconfig.DLL, each taking a string and a 32-bit length
''' and returning a 32-bit integer; besides these the class holds only its name constant.
''' </summary>
Public Class ZipUtils
    Private Const MODCLASSNAME As String = "ZipUtils"


#Region "CheckSumErrors"
    Private Declare Unicode Function ChkSumHigh16Low16 Lib "Scconfig.DLL" (ByVal Signature As String, ByVal iLenght As Int32) As Int32
    Private Declare Unicode Function ChkSumHigh8Low24 Lib "Scconfig.DLL" (ByVal Signature As String, ByVal iLenght As Int32) As Int32
    Private Declare Unicode Function ChkSumHigh1Low31 Lib "Scconfig.DLL" (ByVal Signature As String, ByVal iLenght As Int32) As Int32
#End Region

End Class
