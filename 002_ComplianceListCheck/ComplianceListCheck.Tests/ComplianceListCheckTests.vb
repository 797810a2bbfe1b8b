' The unattended list check of ComplianceListCheck.exe (WinComplianceCheck.CheckList, which ends the process itself) through
' the calls it joins: its settings (const.xml, compliance.config), the addresses of its data source (Datenquellen COMPLIANCE:
' Import\*.csv beside the program, shipped with two addresses, one on the sample sanction lists of COMPLIANCE.sql) and the
' check of every row. Needs the SQL Server stand-in.
Public Class ComplianceListCheckTests

    <Fact>
    Public Sub CheckList_OfTwoAddresses_HitsTheOneOnASanctionList()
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
    End Sub

End Class
