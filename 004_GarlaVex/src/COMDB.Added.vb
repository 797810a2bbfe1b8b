' Members of COMDB that the code calls and no file declared.
Imports System.Data.Common

Partial Public Class COMDB

    ''' <summary>Opens DBHandle on a server: 0 is this machine (as DB_Open(DBHandle, True, conn)), others are reached through their web service.</summary>
    Public Shared Function DB_Open(ByVal DBHandle As Integer, ByVal ServerHandle As Integer, ByRef conn As Type_Conn) As DbConnection
        conn.ServerHandle = ServerHandle
        If ServerHandle = 0 Then Return DB_Open(DBHandle, True, conn)
        Return DB_Open(DBHandle, False, conn)
    End Function

    Public Shared Function DB_Open(ByRef conn As Type_Conn, ByVal ConnStr As String, ByVal dbTyp As DB_TYP, ByVal ServerHandle As Integer, ByVal DBHandle As Integer) As DbConnection
        conn.ServerHandle = ServerHandle
        If ServerHandle <> 0 Then Return DB_Open(DBHandle, False, conn)
        Dim c As DbConnection = DB_Open(conn, ConnStr, dbTyp, True)
        conn.DBHandle = DBHandle
        Return c
    End Function

    ''' <summary>A record ID as part of a file name: every character but letters and digits becomes "_".</summary>
    Public Shared Function FileName_FromID(ByVal ID As Object) As String
        Return New String(CString(ID).Trim.Select(Function(c) If(Char.IsLetterOrDigit(c), c, "_"c)).ToArray)
    End Function

    Shared Function OEM_GetDBValue(ByVal ServerHandle As Integer, ByVal TblDef As Object, ByVal wh() As Type_FldVal, ByVal FieldNameReq As String) As Object
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, ServerHandle, conn)
            Return Table_GetFieldValue(conn, TblDef, wh, FieldNameReq)
        End Using
    End Function

    ''' <summary>Writes the fields vals into the record ID of TblDef on a server (0 = this machine).</summary>
    Shared Sub OEM_SetDBValues(ByVal ServerHandle As Integer, ByVal TblDef As Object, ByVal ID As Object, ByVal vals() As Type_FldVal)
        Dim wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, W(DBF_ID), ID)
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, ServerHandle, conn)
            Table_RecUpdate(conn, TblDef, vals, wh)
        End Using
    End Sub

    ''' <summary>Database handles by name: GLB is the global database (ASP_Firmen ...).</summary>
    Public Class DBNames
        Public Enum DBName
            GLB = COMModuleGlobals.DB.ADMINISTRATION
        End Enum
    End Class

End Class
