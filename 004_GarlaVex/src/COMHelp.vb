' Keeps the HILFETEXTE help texts in memory and imports them from files. The constructor loads the
' whole table once through GetHelpTexts. After that, HelpText answers lookups by ID from the
' cached DataTable. HelpSave is shared and writes straight to the table, so an instance sees
' imported texts only once a new one is built or dthelp is replaced.
Imports System.IO


Public Class COMHelp
    Private _dthelp As DataTable

    Private Sub GetHelpTexts(ByVal LocalHost As Object)
        Dim m_Conn32 As GarlaVex.Type_Conn = New GarlaVex.Type_Conn
        ' Opens database handle 1; the select is the only work done while the connection is open.
        Using conn As Common.DbConnection = COMDB.DB_Open(1, CBool(LocalHost), m_Conn32)
            _dthelp = COMDB.Table_Select(m_Conn32, TBL.HILFETEXTE, False, Nothing, Nothing, Nothing, Nothing)
        End Using
    End Sub

    Public Shared Sub HelpSave(ByVal DBHandle As Integer, ByVal LocalHost As Boolean, ByVal HelpTextPath As String)
        Dim m_Conn32 As GarlaVex.Type_Conn = New GarlaVex.Type_Conn
        Using conn As Common.DbConnection = COMDB.DB_Open(DBHandle, LocalHost, m_Conn32)
            Dim HelpTextDirInfo As DirectoryInfo
            Dim Endung As String
            Dim filename As FileInfo
            Dim HilfeName As String
            Dim FldVal() As Type_FldVal
            Dim Format As Int32
            Dim Hilfetext As String

            HelpTextDirInfo = New DirectoryInfo(HelpTextPath)

            ' Every file in the directory is imported, whatever its extension, and its ID comes
            ' from ExtractItem on the base name with "." as separator.
            For Each filename In HelpTextDirInfo.GetFiles
                HilfeName = CString(ExtractItem(0, File_BaseName(filename), ".", True))
                Endung = filename.Extension
                ' Only .html and .htm set Format; any other extension keeps the previous file's
                ' value, which starts at 0.
                Select Case Endung.ToUpper
                    Case ".HTML", ".HTM"
                        Format = 0
                End Select
                Hilfetext = File_ReadString(filename.FullName)

                FldVal = Nothing
                COMDB.TypeFldVal_Set(FldVal, W(FLD.ID), HilfeName)
                ' The ID set for the delete stays in FldVal, so delete-then-insert replaces any
                ' existing text under that ID.
                Call COMDB.Table_RecDelete(m_Conn32, TBL.HILFETEXTE, FldVal)
                COMDB.TypeFldVal_Set(FldVal, "Hilfetext", Hilfetext)
                COMDB.TypeFldVal_Set(FldVal, "Format", Format, W(CONSTTYPES.LongSet))
                Call COMDB.Table_RecInsert(m_Conn32, TBL.HILFETEXTE, FldVal, False, False, Nothing)
            Next
        End Using
    End Sub

    Public Function HelpText(ByVal ID As Long) As String
        ' Exactly one matching row returns its text; no match or duplicate IDs give an empty
        ' string.
        Dim dr() As DataRow = _dthelp.Select("ID = " & ID.ToString)
        If dr.Length = 1 Then
            Return CStr(dr(0).Item("Hilfetext"))
        End If

        Return String.Empty
    End Function

    Public Sub New(ByVal LocalHost As Boolean)
        GetHelpTexts(LocalHost)
    End Sub

    Public Property dthelp() As DataTable
        Get
            Return _dthelp
        End Get
        Set(ByVal value As DataTable)
            _dthelp = value
        End Set
    End Property
End Class
