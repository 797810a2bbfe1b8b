' The unattended list check of ComplianceListCheck.exe (WinComplianceCheck.CheckList, which ends the process itself) through
' the calls it joins: its settings (const.xml, compliance.config), the addresses of its data source (Datenquellen COMPLIANCE:
' Import\*.csv beside the program, shipped with two addresses, one on the sample sanction lists of COMPLIANCE.sql) and the
' check of every row, the session and its hits stored in DATA. Needs the SQL Server stand-in.
Public Class ComplianceListCheckTests

    <Fact>
    Public Sub CheckList_OfTwoAddresses_HitsTheOneOnASanctionList_AndStoresEachHitWithItsFinds()
        Dim AppPath As String = AppDomain.CurrentDomain.BaseDirectory
        Environment.CurrentDirectory = AppPath
        Dim Firma = "", Lizenz = "", User = "", SchemaName = "", ProgVers = "", DBHandle, ServerHandle As Integer
        Assert.True(Const_LoadXML(AppPath))
        Assert.True(Compliance_ReadConfig(AppPath, Firma, Lizenz, User, SchemaName, DBHandle, ServerHandle, ProgVers))
        glb_Par.Firmen_Nummer = Firma
        Dim a() As String = SchemaName.Split(";"c)
        Dim ci As New COMImport(a(1), True, "", True, False, CInteger(a(2)), glb_Par.Firmen_Nummer, -1, New List(Of String))
        Dim Treffer As List(Of Type_ComplianceSingleCheckErg) = Nothing
        Compliance_CheckEntityList(4, ServerHandle, Nothing, ci.ImportDef(0).data, 0, ci.ImportDef(0).DatenVerweis, SchemaName, "", Nothing, Treffer)
        Assert.Equal(2, ci.ImportDef(0).data.Rows.Count)
        Assert.Equal({"Boris Beispielow", "K-1001"}, {Treffer.Single.Name, Treffer.Single.RefNr})
        ' Two listed addresses: both hits stored under the run's session, each with its finds. The text IDs come from the
        ' clock to the millisecond, yet none is handed out twice (a repeated key fails the insert, -4012).
        Dim t As Date = Now
        Assert.NotEqual(Field_GetTextAutoID(t, 0), Field_GetTextAutoID(t, 0))
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "ComplianceListCheckTests", "Import")).Parent.FullName
        IO.File.WriteAllLines("Import/Adressen.csv", {"Felix Fantasio;Traumallee 3;;Traumstadt;Utopien;;K-2001", "Exempla Trading Ltd;Hafenstrasse 99;;Port Fiktiv;Utopien;;K-2002"})
        ci = New COMImport(a(1), True, "", True, False, CInteger(a(2)), glb_Par.Firmen_Nummer, -1, New List(Of String))
        Compliance_CheckEntityList(4, ServerHandle, Nothing, ci.ImportDef(0).data, 0, ci.ImportDef(0).DatenVerweis, SchemaName, "", Nothing, Treffer)
        Dim conn As New Type_Conn
        Using DB_Open(DB_HDL_DATA, True, conn)
            Dim Main As String = CStr(Table_Select(conn, "SELECT ID FROM Compliance_CheckList ORDER BY ID DESC").Rows(0)(0))
            Assert.Equal({"K-2001|1", "K-2002|1"}, Table_Select(conn, "SELECT Referenznummer, (SELECT COUNT(*) FROM Compliance_CheckListHitsFindsName f WHERE f.IDMain = h.ID) FROM Compliance_CheckListHits h WHERE IDMain = '" & Main & "' ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1)))
        End Using
    End Sub

End Class
