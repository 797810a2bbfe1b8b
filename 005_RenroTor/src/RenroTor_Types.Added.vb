' Types and members that RenroTor code uses and no file declared; values follow GarlaVex's DB, FLD, CON and ERRCODE.

''' <summary>Database handles for DB_Open(handle, ServerHandle, conn): KEINER is the handle 0 (DB.DATA) that the other windows read ASP_Firmen, ASP_Anwender and ASP_LizenzModule through.</summary>
Public Enum E_USER
    KEINER = COMModuleGlobals.DB.DATA
End Enum

''' <summary>Database handles of the invoice import: its own data, the objects (Warenbezeichnung, Masseinheiten) and the invoices of the Sage system, which live in the DATASQL database.</summary>
Public Enum DB_CONN_TYPE
    CONN_DB_DATA = COMModuleGlobals.DB.DATA
    CONN_DB_SQLSERVER = COMModuleGlobals.DB.OBJECTS
    CONN_DB_SAGE = COMModuleGlobals.DB.DATASQL
End Enum

''' <summary>Database type of a form definition; unknown is the 0 a new Type_FormDefine holds.</summary>
Public Enum Type_DB
    unknown = 0
End Enum

''' <summary>Return codes of the Table_* functions.</summary>
Public Enum DBError
    E_OK = COMModuleGlobals.ERRCODE.DB_OK
End Enum

''' <summary>Field types (Type_FldVal.Typ) by the conversion the value had; CLng marks both numbers and the time stamps
''' (ssgtk, ssgte) of ASP_Firmen, so it leaves the type open and the value goes in as it stands.</summary>
Public NotInheritable Class DBDataType
    Public Shared ReadOnly Property [CLng] As String
        Get
            Return Nothing
        End Get
    End Property
End Class

''' <summary>Column names of the customer table ASP_Firmen.</summary>
Public Class ASP_Firmen
    Public Shared ReadOnly Property Firmennummer As String
        Get
            Return W(COMModuleGlobals.FLD.FIRMENNUMMER)
        End Get
    End Property
    Public Shared ReadOnly Property Partnernummer As String
        Get
            Return W(COMModuleGlobals.FLD.PARTNERNR)
        End Get
    End Property
    Public Shared ReadOnly Property KundenNr As String
        Get
            Return W(COMModuleGlobals.FLD.KUNDENNUMMER)
        End Get
    End Property
End Class

''' <summary>Column names of the prospect table ASP_Interessent, which has the columns of ASP_Firmen.</summary>
Public Class ASP_Interessent
    Inherits ASP_Firmen
End Class

Partial Public Module WINModuleGlobals
    ''' <summary>Database of the customers and their users (ASP_Firmen, ASP_Anwender), as the other customer windows open it.</summary>
    Public Const DBA_AnwenderDaten As Integer = COMModuleGlobals.DB.DATA
End Module

