' Turns a set of form records into one PDF document. Each record is loaded into a single shared
' form object and passed to AES_AMProt, together with one open database connection and a shared
' object list. That list is then handed to a print document along with the target path.
Imports System.Data.SqlClient
Imports System.IO
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports Brabevex.BrabevexUnits
Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMFormProps
Imports GarlaVex.COMDB
Imports System.Net.Mail
Imports System.Collections.Generic
Imports System.Data

Partial Public Module ATLAS

#Region "AES"
    Public Sub AES_AMDataSetToPDF(ByVal FormDef As Type_FormDefine, ByVal RecDef() As Type_RecDefine, ByVal Path As String, ByVal CheckSemantik As Boolean)
        Dim Conn As Type_Conn = Nothing
        Dim X As Integer
        Dim ObjList As New List(Of Type_PDFObj)
        Dim Form As GarlaVex.COMFormProps
        Dim Table As DataTable
        Dim PrintDocument As BrabevexPrintDocument
        Dim IDRec As String
        ' A Nothing or empty record array ends the sub early, so no connection is opened and no
        ' document is made.
        If RecDef Is Nothing Then Exit Sub
        If RecDef.Length = 0 Then Exit Sub
        Table = Nothing
        Form = New GarlaVex.COMFormProps("AM", 0, FormDef, RecDef, DATATYPE.DataSet)
        ' One connection serves every record in the loop.
        Using OConn = DB_Open(1, True, Conn)
            For X = 0 To RecDef.Length - 1
                Form.Data_LoadRecord(RecDef(X), Table, "")
                IDRec = CStr(RecDef(X).IDRec)
                ' The last argument is False only for the first record and True for every later
                ' one.
                AES_AMProt(Conn, Form.List_Details, IDRec, Form, Path, CheckSemantik, ObjList, X > 0)
            Next
        End Using
        ' The print document is built after the connection is closed, from the object list shared
        ' by all records.
        PrintDocument = New BrabevexPrintDocument(ObjList, 308.7, 217, True, Path)
    End Sub
#End Region

End Module
