Imports GarlaVex.COMModuleGlobals
Imports GarlaVex.COMDB

''' <summary>
''' What no part of WinCompliance held: the form definition f of the check list (set in Load), the
''' data source of the checks, and the shared helpers the review of open hits
''' (ComplianceListCheck's WinComplianceCheck) calls.
''' </summary>
Partial Public Class WinCompliance
    ''' <summary>Definition and data of the check list "Compliance_CheckList" (Load_f).</summary>
    Private f As COMFormProps
    ''' <summary>The data source whose addresses are checked (DataSource_LoadNames, WINDataSource).</summary>
    Private conf_datasource As Type_DataSourceConfig

    ''' <summary>The hits of the check lists (Compliance_CheckListHits) of one checked address.</summary>
    Public Shared Function Compliance_GetIDList(ByVal DBHandle As Integer, ByVal ServerHandle As Integer, ByVal Name As String, ByVal Strasse As String,
                                                ByVal ZipCode As String, ByVal Ort As String, ByVal Referenznummer As String) As DataTable
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Name", Name)
        TypeFldVal_Set(wh, "Strasse", Strasse)
        TypeFldVal_Set(wh, "ZipCode", ZipCode)
        TypeFldVal_Set(wh, "Ort", Ort)
        TypeFldVal_Set(wh, "Referenznummer", Referenznummer)
        Using DB_Open(DBHandle, ServerHandle, conn)
            Return Table_Select(conn, "Compliance_ChecklistHits", False, Nothing, wh, Nothing, Nothing)
        End Using
    End Function

    ''' <summary>The checked addresses with a hit not yet rated (Status 1), each once.</summary>
    Public Shared Function GetListUncheckedItems(ByVal DBHandle As Integer, ByVal ServerHandle As Integer) As DataTable
        Dim conn As New Type_Conn, wh() As Type_FldVal = Nothing
        TypeFldVal_Set(wh, "Status", 1, W(7001))
        Using DB_Open(DBHandle, ServerHandle, conn)
            Dim dt As DataTable = Table_Select(conn, "Compliance_ChecklistHits", False, Nothing, wh, Nothing, Nothing)
            If dt Is Nothing Then Return Nothing
            Return dt.DefaultView.ToTable(True, "Referenznummer", "Name", "Strasse", "ZipCode", "Ort")
        End Using
    End Function

    ''' <summary>
    ''' Rates hit ID (Status, examiner, date) and, when IsUpdate, keeps the address in the good (2)
    ''' or bad (3) list; returns the state of its check IDMain: 1 while a hit is open, else 3 when
    ''' one is confirmed, else 2.
    ''' </summary>
    Public Shared Function SaveCheckErg(ByVal DBHandle As Integer, ByVal ServerHandle As Integer, ByVal ID As String, ByVal Status As Integer, ByVal Pruefer As String,
                                        ByVal Pruefdatum As Date, ByVal Nummer As String, ByVal Name As String, ByVal Strasse As String, ByVal ZipCode As String,
                                        ByVal Ort As String, ByVal Land As String, ByVal LandISO As String, ByVal IDMain As String, ByVal IsUpdate As Boolean) As Integer
        Dim conn As New Type_Conn
        Using DB_Open(DBHandle, ServerHandle, conn)
            Dim wh() As Type_FldVal = Nothing, v() As Type_FldVal = Nothing
            TypeFldVal_Set(wh, W(2006), ID)
            TypeFldVal_Set(v, "Status", Status, W(7001))
            TypeFldVal_Set(v, "Prüfer", Pruefer)
            TypeFldVal_Set(v, "Prüfdatum", Pruefdatum, W(7006))
            Table_RecUpdate(conn, "Compliance_ChecklistHits", v, wh)
            Dim Liste As String = If(Status = COMPLIANCE_STATUS_CHECKED_OK, "Compliance_GoodGuys", If(Status = COMPLIANCE_STATUS_CHECKED_NOTOK, "Compliance_BadGuys", ""))
            If IsUpdate AndAlso Liste <> "" Then
                Dim p() As Type_FldVal = Nothing
                For Each nv() As String In New String()() {New String() {"Referenznummer", Nummer}, New String() {"Name", Name}, New String() {"Strasse", Strasse}, New String() {"Ort", Ort},
                                                           New String() {"ZipCode", ZipCode}, New String() {"Land", Land}, New String() {"LandISO", LandISO}}
                    TypeFldVal_Set(p, nv(0), nv(1))
                Next
                TypeFldVal_Set(p, W(2006), Compliance_MakeItemHashCode(Nummer, Name, Strasse, Ort, ZipCode, Land, LandISO).GetHashCode, W(7001))
                Table_RecInsert(conn, Liste, p, False, False, Nothing)
            End If
            Dim s() As Type_FldVal = Nothing
            TypeFldVal_Set(s, W(2078), IDMain)
            Dim dts As DataTable = Table_Select(conn, "Compliance_ChecklistHits", False, Nothing, s, Nothing, Nothing)
            Dim Stati As New List(Of Integer)
            If dts IsNot Nothing Then
                For Each r As DataRow In dts.Rows
                    Stati.Add(CInteger(r(W(2082))))
                Next
            End If
            Return If(Stati.Contains(1), 1, If(Stati.Contains(3), 3, 2))
        End Using
    End Function
End Class
