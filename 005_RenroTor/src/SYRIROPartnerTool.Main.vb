Imports GarlaVex.COMModuleGlobals

''' <summary>
''' What no part of SYRIROPartnerTool held: the bits of FillLists and the licence key files. No key
''' file is read or made here (the licence checks stay in force): both report that and return False.
''' </summary>
Partial Public Class SYRIROPartnerTool
    ''' <summary>The bits of FillLists' Show mask, the same as the REFRESH_ constants.</summary>
    Private Enum FillListeConst
        REFRESH_USER = 1
        REFRESH_LIZENZEN = 2
        REFRESH_ANMELDUNGEN = 4
    End Enum

    Private Function BrabevexKey_Read(ByVal Path As String, ByRef LizenzNr As String, ByVal Version As String, ByRef PartnerNr As String, ByRef FirmenNr As String, ByRef Firma As String,
                                      ByRef Strasse As String, ByRef PLZ As String, ByRef Ort As String, ByRef Module_ As String, ByRef User() As Type_User, ByRef Module_Arr() As String) As Boolean
        ShowMessage("Schlüsseldateien können hier nicht gelesen werden.")
        Return False
    End Function

    Private Function BrabevexKey_Write(ByVal Path As String, ByVal Lizenz As String, ByVal Version As String, ByVal PartnerNr As String, ByVal FirmenNr As String, ByVal Firma As String,
                                       ByVal Zusatz As String, ByVal PLZ As String, ByVal Ort As String, ByVal Strasse As String, ByVal User() As Type_User, ByVal Module_() As String) As Boolean
        ShowMessage("Schlüsseldateien können hier nicht erstellt werden.")
        Return False
    End Function
End Class
