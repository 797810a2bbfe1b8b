' Copies AES export records from a source database to a destination database and edits the XML
' data sets of these records before they are sent again. The upload routine selects rows from the
' source "AES" table and rebuilds each row's stored XML as a DataSet. It saves that set to the
' destination through AES_SaveAM_TIA and, when SuchStatus is 0, writes the XML and the ABD and AVM
' PDF blobs to local folders and uploads them to the destination server. The edit routines add or
' reset header columns in a caller-supplied DataSet's "AM" table, using values read back from the
' database, and finish with AcceptChanges so no row changes stay pending. Small helpers check TIN
' format, fill participant fields, total the position masses and classify procedure codes.
Imports System.Data.Common

Partial Public Module COMDataToServer


#Region "AES"

#Region "Upload"
    ''' <summary>
    ''' Rows are handled in descending order of the W(2069) column. A failure on one row is shown in
    ''' a message box with that row's ID, and the loop goes on with the next row, so one bad record
    ''' does not stop the others. Both connections stay open for the whole loop.
    ''' </summary>
    Public Sub AES_UploadAMServer_TIA(ByVal ServerHandleSource As Integer, _
                                      ByVal ServerHandleDest As Integer, _
                                      ByVal TblName As String, _
                                      ByVal CancelIfExists As Boolean, _
                                      ByVal wh() As COMModuleGlobals.Type_FldVal, _
                                      ByVal SuchStatus As Integer, _
                                      ByVal PathXMLServer As String, _
                                      ByVal PathABDServer As String, _
                                      ByVal PathAVMServer As String, _
                                      ByVal PathXMLLocal As String, _
                                      ByVal PathABDLocal As String, _
                                      ByVal PathAVMLocal As String)
        'Liest aus wartender und sendebereiter Vorgänge (Status10 und 20)
        'Parallel wird aber auch die lokale Tabelle beschrieben,
        'da gesendetet Daten nicht überschrieben werden dürfen

        Dim ConnDest As New Type_Conn()
        Dim ConnSource As New Type_Conn()

        ' The local folders are created first because every file is written locally before
        ' File_Upload copies it to the server, and that local write needs the folder to exist.
        Dir_Make(PathXMLLocal)
        Dir_Make(PathABDLocal)
        Dir_Make(PathAVMLocal)

        ' ConnDest and ConnSource are handed to DB_Open and later passed to Table_Select and
        ' AES_SaveAM_TIA. The Using blocks dispose both connections when the loop ends, even if an
        ' exception is thrown outside the per-row Try.
        Using db_dest As DbConnection = DB_Open(0, ServerHandleDest, ConnDest)
            Using db_source As DbConnection = DB_Open(0, ServerHandleSource, ConnSource)
                'Wartende Vorgänge uplaoden in diesen Server
                '**********************************************
                Dim Flds() As COMModuleGlobals.Type_FldVal = Nothing
                ' Flds names the columns the selection returns; the caller's wh array supplies the
                ' filter.
                TypeFldVal_Set(Flds, W(2069))
                TypeFldVal_Set(Flds, W(2058))
                TypeFldVal_Set(Flds, "Zollstatus")
                TypeFldVal_Set(Flds, "IDKopfDat_RZ")
                TypeFldVal_Set(Flds, "IDVorgang_RZ")
                TypeFldVal_Set(Flds, W(2006))
                TypeFldVal_Set(Flds, W(2080))
                TypeFldVal_Set(Flds, W(2081))
                TypeFldVal_Set(Flds, "EmpfaengerName")
                TypeFldVal_Set(Flds, "Username")
                TypeFldVal_Set(Flds, W(2012))
                TypeFldVal_Set(Flds, W(2013))
                TypeFldVal_Set(Flds, W(2010))
                TypeFldVal_Set(Flds, W(2011))
                Dim Sort() As COMModuleGlobals.Type_FldVal = Nothing
                TypeFldVal_Set(Sort, W(2069) & " DESC")
                Dim tbl As DataTable = Table_Select(ConnSource, "AES", False, Flds, wh, Sort, Nothing)

                Dim ID As Long
                Dim ATV As String
                Dim FirmJahrNr As String

                Dim Lok As Integer



                ' On an empty selection the loop body never runs, so no database writes or files
                ' are produced.
                For i As Integer = 0 To tbl.Rows.Count - 1
                    ID = CLong(tbl.Rows(i)(W(2069)))
                    ATV = CString(tbl.Rows(i)(W(2006)))
                    FirmJahrNr = CString(tbl.Rows(i)(W(2058)))
                    Try
                        'DB übertragen
                        '*************
                        Dim flds2() As COMModuleGlobals.Type_FldVal = Nothing
                        ' flds2 filters on the current row's W(2006) value. Each of the following
                        ' OEM_GetDBValue calls is a separate lookup of one column of that record
                        ' through ServerHandleSource.
                        TypeFldVal_Set(flds2, W(2006), ATV)

                        Dim XMLString As String = CString(OEM_GetDBValue(ServerHandleSource, "AES", flds2, "XML"))
                        Dim AmZollreferenz As String = CString(OEM_GetDBValue(ServerHandleSource, "AES", flds2, "Zollstatus"))
                        Dim MRN As String = CString(OEM_GetDBValue(ServerHandleSource, "AES", flds2, "MRN"))
                        Dim IDVorgangRZ As Integer = CInteger(OEM_GetDBValue(ServerHandleSource, "AES", flds2, "IDVorgang_RZ"))
                        Dim IDKopfDatRZ As Integer = CInteger(OEM_GetDBValue(ServerHandleSource, "AES", flds2, "IDKopfDat_RZ"))
                        Dim ds As New System.Data.DataSet
                        ' The XML is read with ReadSchema, so the schema stored in the XML defines
                        ' the tables; the code below relies on this when it addresses "AM" by
                        ' name.
                        DataSet_FromXmlString(ds, XMLString, XmlReadMode.ReadSchema)
                        Dim MsgType As AES_MSG = AES_GetMsgType(ds)

                        ' Lok is reset for every row before it is passed to AES_SaveAM_TIA.
                        Lok = 0


                        ' The MRN from the database column replaces the one in the first AM row.
                        ' AcceptChanges then commits that edit inside the DataSet before the set
                        ' is saved to the destination table.
                        ds.Tables("AM").Rows(0)(W(2080)) = MRN
                        ds.AcceptChanges()
                        Dim RetVorgangsnummer As Long = AES_SaveAM_TIA(ConnDest, ds, TblName, MsgType, Lok, ID, AmZollreferenz, IDVorgangRZ, IDKopfDatRZ, False, CancelIfExists, "")

                        ' Only a SuchStatus of 0 produces files; any other value stops after the
                        ' database write.
                        If SuchStatus = 0 Then
                            'Hier senden wir noch in das XML-Verzeichnis für den Server, der nach sent (Status 21) abholt,
                            'sobald dies vom 2GW zurückgemeldet wurde
                            '******************************************************************************************
                            Dim NameXML As String = FileName_FromID(CString(ds.Tables(0).Rows(0)(W(2006)))) & "_" & "1"
                            ' An empty server path skips the XML entirely, with neither a local
                            ' write nor an upload.
                            If PathXMLServer <> "" Then
                                ' The target folder is built from the destination handle, the base
                                ' path and the row's W(2058) value, so records with different
                                ' values land in different server folders.
                                Dim ServerFile As String = IO.Path.Combine(MakeServerPathFirmenNr(ServerHandleDest, PathXMLServer, FirmJahrNr), NameXML & ".XML")
                                Dim LocalFile As String = IO.Path.Combine(PathXMLLocal, NameXML & ".XML")
                                ' The file is written with WriteSchema, so it carries the same
                                ' inline schema that the source XML is read with above.
                                ds.WriteXml(LocalFile, XmlWriteMode.WriteSchema)
                                File_Upload(ServerHandleDest, LocalFile, ServerFile)
                            End If

                            '****
                            'ABD
                            '****
                            Dim flds3() As COMModuleGlobals.Type_FldVal = Nothing
                            ' flds3 matches the same record as flds2, since both take the current
                            ' row's W(2006) value.
                            TypeFldVal_Set(flds3, W(2006), CString(tbl.Rows(i)(W(2006))))
                            'File holen und in Dir schreiben und ab dort uploaden
                            '*****************************************************
                            If PathABDServer <> "" Then
                                Dim valsABD As Object = Table_GetFieldValue(ConnSource, "AES", flds3, "[ABD]")
                                Dim bytes() As Byte = Nothing
                                ' A DBNull column leaves bytes as Nothing, so a record without a
                                ' stored PDF produces no file and no upload.
                                If Not valsABD Is DBNull.Value Then
                                    bytes = CType(valsABD, Byte())
                                End If
                                If Not bytes Is Nothing Then
                                    ' PDF names come from the MRN, so an MRN value M gives
                                    ' "M_ABD.PDF" both locally and on the server.
                                    Dim ServerFile As String = IO.Path.Combine(MakeServerPathFirmenNr(ServerHandleDest, PathABDServer, FirmJahrNr), MRN & "_" & "ABD" & ".PDF")
                                    Dim LocalFile As String = IO.Path.Combine(PathABDLocal, MRN & "_" & "ABD" & ".PDF")
                                    File_WriteBinary(LocalFile, bytes)
                                    File_Upload(ServerHandleDest, LocalFile, ServerFile)
                                End If
                            End If
                            If PathAVMServer <> "" Then

                                ' Same pattern as the ABD block, reading the Ausfuhrnachweis blob
                                ' and naming the file "M_AVM.PDF".
                                Dim valsAVM As Object = Table_GetFieldValue(ConnSource, "AES", flds3, "[Ausfuhrnachweis]")
                                Dim bytesAVM() As Byte = Nothing
                                If Not valsAVM Is DBNull.Value Then
                                    bytesAVM = CType(valsAVM, Byte())
                                End If
                                If Not bytesAVM Is Nothing Then
                                    Dim ServerFile As String = IO.Path.Combine(MakeServerPathFirmenNr(ServerHandleDest, PathAVMServer, FirmJahrNr), MRN & "_" & "AVM" & ".PDF")
                                    Dim LocalFile As String = IO.Path.Combine(PathAVMLocal, MRN & "_" & "AVM" & ".PDF")
                                    File_WriteBinary(LocalFile, bytesAVM)
                                    File_Upload(ServerHandleDest, LocalFile, ServerFile)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' This catch covers both the database save and the file steps, so a row
                        ' can be saved and still report an error from a later upload.
                        MsgBox(CLng(ID) & ":" & ex.Message)
                    End Try
                Next i
            End Using
        End Using
    End Sub

#End Region
#Region " Edit "

#Region "ENT"

    ''' <summary>
    ''' Summen richtig setzen (aus dem Staende kindern)
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Private Sub SetzeGesamtSummen(ByRef ds As System.Data.DataSet)
        ' Totals the position masses and statistical values into the first AM row. An empty
        ' AMPositionen table writes zero totals.
        If ds Is Nothing Then Exit Sub
        Dim Brutto As Double = Nothing
        Dim Netto As Double = Nothing
        Dim Wert As Double = Nothing
        ' Each mass is multiplied by 1000 and rounded to a whole number before it is added, so
        ' every position counts to three decimals. For example, Rohmasse values 2.5 and 1.2346
        ' give 2500 + 1235 = 3735, stored as 3.735.
        For i As Integer = 0 To ds.Tables("AMPositionen").Rows.Count - 1
            Brutto += CLong(CDouble(CString(ds.Tables("AMPositionen").Rows(i)("Rohmasse"))) * 1000)
            Netto += CLong(CDouble(CString(ds.Tables("AMPositionen").Rows(i)("Eigenmasse"))) * 1000)
            ' Statistischer Wert is rounded to a whole number per position before summing.
            Wert += CLong(CString(ds.Tables("AMPositionen").Rows(i)("Statistischer Wert")))
        Next i
        Dim tmpd2 As Double = CDouble(Brutto) / 1000
        ds.Tables("AM").Rows(0)("Gesamtrohmasse") = tmpd2
        tmpd2 = CDouble(Netto) / 1000
        ds.Tables("AM").Rows(0)("GesamtEigenmasse") = tmpd2
        ds.Tables("AM").Rows(0)("GesamtStatWert") = Wert
        ds.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Returns 1 for a numeric TIN, a TIN starting with "DE" in any case, or an empty TIN, and 0
    ''' otherwise. For example, "de123" gives 1 and "AT123" gives 0.
    ''' </summary>
    Private Function MakeZollNr(ByVal TIN As String) As Integer
        If IsNumeric(TIN) Then Return 1
        If TIN.ToUpper.StartsWith("DE") Then Return 1
        If TIN = "" Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Returns the W(2058) value, or "" when there is no matching record, when W(2069) is below
    ''' 200000, or when the W(2058) value is shorter than 5 characters. In those cases ds is left
    ''' untouched. Vorgangsnummer is assigned before the 200000 check and MRN before the length
    ''' check, so the caller may receive them even when "" is returned.
    ''' </summary>
    Public Function AESdsEdit_EXP_EXT(ByVal conn As Type_Conn, _
                                      ByVal TblName As String, _
                                      ByVal ID As String, _
                                      ByRef ds As System.Data.DataSet, _
                                      ByRef Vorgangsnummer As Long, _
                                      ByRef MRN As String) As String

        Dim flds() As COMModuleGlobals.Type_FldVal = Nothing
        TypeFldVal_Set(flds, W(2006), ID)

        Dim FldsSelect() As COMModuleGlobals.Type_FldVal = Nothing
        TypeFldVal_Set(FldsSelect, W(2058))
        TypeFldVal_Set(FldsSelect, "Ausfuhrzollstelle")
        TypeFldVal_Set(FldsSelect, "AnmelderTIN")
        TypeFldVal_Set(FldsSelect, "AnmelderVertreterTIN")
        TypeFldVal_Set(FldsSelect, W(2069))
        TypeFldVal_Set(FldsSelect, W(2081))
        TypeFldVal_Set(FldsSelect, W(2080))


        Dim tbl As DataTable = Table_Select(conn, TblName, False, FldsSelect, flds, Nothing, Nothing)
        If DataTable_IsEmpty(tbl) Then Return ""
        Vorgangsnummer = CLong(tbl.Rows(0)(W(2069)))
        ' Kinder haben keine Vorgangsnummer!
        '***********************************
        If Vorgangsnummer < 200000 Then Return ""
        Dim Zollstelle As String = CString(tbl.Rows(0)("Ausfuhrzollstelle"))
        Dim Anmelder As String = CString(tbl.Rows(0)("AnmelderTIN"))
        Dim Vertreter As String = CString(tbl.Rows(0)("AnmelderVertreterTIN"))
        'Hier den Topmost nehmen!
        '************************
        Dim ZollNr As Integer = MakeZollNr(Anmelder)
        Dim VertreterZollNr As Integer = MakeZollNr(Vertreter)
        Dim Dok As String = CString(tbl.Rows(0)(W(2058)))
        Dim MRNP3 As String = CString(tbl.Rows(0)(W(2081)))
        MRN = CString(tbl.Rows(0)(W(2080)))

        If Dok.Length < 5 Then Return ""

        Dim flds2() As COMModuleGlobals.Type_FldVal = Nothing
        TypeFldVal_Set(flds2, "EXT", "X")
        ' EXT is set to "X" on the matched database record before ds is edited, so the flag is
        ' stored even if a later step on ds throws.
        Table_RecUpdate(conn, TblName, flds2, flds)


        ' The AM table must not already contain the W(2058) column here, because it is added
        ' without the Contains check used for the other columns.
        ds.Tables("AM").Columns.Add(W(2058))
        If Not ds.Tables("AM").Columns.Contains("AnmelderNiederlassung") Then
            ds.Tables("AM").Columns.Add("AnmelderNiederlassung")
        End If
        If Not ds.Tables("AM").Columns.Contains("AnmelderIdentifikationsart") Then
            ds.Tables("AM").Columns.Add("AnmelderIdentifikationsart")
        End If
        If Not ds.Tables("AM").Columns.Contains("AnmeldervertreterNiederlassung") Then
            ds.Tables("AM").Columns.Add("AnmeldervertreterNiederlassung")
        End If
        If Not ds.Tables("AM").Columns.Contains("AnmeldervertreterIdentifikationsart") Then
            ds.Tables("AM").Columns.Add("AnmeldervertreterIdentifikationsart")
        End If
        If Not ds.Tables("AM").Columns.Contains(W(2069)) Then
            ds.Tables("AM").Columns.Add(W(2069))
        End If
        ds.Tables("AM").Rows(0)(W(2058)) = Dok
        ds.Tables("AM").Rows(0)(W(2069)) = Vorgangsnummer

        ' Order matters here: a non-empty Vertreter first clears the Anmelder fields, and a
        ' non-empty Anmelder then sets "0000" and 2 again. With both TINs present, the Anmelder
        ' values therefore remain set.
        If Vertreter <> "" Then
            ds.Tables("AM").Rows(0)("AnmelderNiederlassung") = DBNull.Value
            ds.Tables("AM").Rows(0)("AnmelderIdentifikationsart") = DBNull.Value
            ds.Tables("AM").Rows(0)("AnmelderVertreterZollNr") = DBNull.Value
        End If
        If Anmelder <> "" Then
            ds.Tables("AM").Rows(0)("AnmelderNiederlassung") = "0000"
            ds.Tables("AM").Rows(0)("AnmelderIdentifikationsart") = 2
        End If
        ' AnmelderVertreterZollNr is nulled in every case, so the AM table must already have that
        ' column; it is not added here.
        ds.Tables("AM").Rows(0)("AnmelderVertreterZollNr") = DBNull.Value
        ds.AcceptChanges()

        Return Dok
    End Function

    ''' <summary>
    ''' Uses the same lookup and early returns as the EXT routine but does not update the database
    ''' record.
    ''' </summary>
    Public Function AESdsEdit_EXP_CAN(ByVal conn As Type_Conn, _
                                      ByVal TblName As String, _
                                      ByVal ID As String, _
                                      ByRef ds As System.Data.DataSet, _
                                      ByRef Vorgangsnummer As Long, _
                                      ByRef MRN As String) As String

        Dim flds() As COMModuleGlobals.Type_FldVal = Nothing
        TypeFldVal_Set(flds, W(2006), ID)

        Dim FldsSelect() As COMModuleGlobals.Type_FldVal = Nothing
        TypeFldVal_Set(FldsSelect, W(2058))
        TypeFldVal_Set(FldsSelect, "Ausfuhrzollstelle")
        TypeFldVal_Set(FldsSelect, "AnmelderTIN")
        TypeFldVal_Set(FldsSelect, "AnmelderVertreterTIN")
        TypeFldVal_Set(FldsSelect, W(2069))
        TypeFldVal_Set(FldsSelect, W(2081))
        TypeFldVal_Set(FldsSelect, W(2080))


        Dim tbl As DataTable = Table_Select(conn, TblName, False, FldsSelect, flds, Nothing, Nothing)
        If DataTable_IsEmpty(tbl) Then Return ""
        Vorgangsnummer = CLong(tbl.Rows(0)(W(2069)))
        ' Kinder haben keine Vorgangsnummer!
        '***********************************
        If Vorgangsnummer < 200000 Then Return ""
        Dim Zollstelle As String = CString(tbl.Rows(0)("Ausfuhrzollstelle"))
        Dim Anmelder As String = CString(tbl.Rows(0)("AnmelderTIN"))
        Dim Vertreter As String = CString(tbl.Rows(0)("AnmelderVertreterTIN"))
        'Hier den Topmost nehmen!
        '************************
        Dim ZollNr As Integer = MakeZollNr(Anmelder)
        Dim VertreterZollNr As Integer = MakeZollNr(Vertreter)
        Dim Dok As String = CString(tbl.Rows(0)(W(2058)))
        Dim MRNP3 As String = CString(tbl.Rows(0)(W(2081)))
        MRN = CString(tbl.Rows(0)(W(2080)))

        If Dok.Length < 5 Then Return ""

        ' These eight columns are added without a Contains check, so the AM table must not already
        ' have any of them.
        ds.Tables("AM").Columns.Add(W(2058))
        ds.Tables("AM").Columns.Add("Ausfuhrzollstelle")
        ds.Tables("AM").Columns.Add("AnmelderTIN")
        ds.Tables("AM").Columns.Add("AnmelderVertreterTIN")
        ds.Tables("AM").Columns.Add("AnmelderZollNr")
        ds.Tables("AM").Columns.Add("AnmelderVertreterZollNr")
        ds.Tables("AM").Columns.Add(W(2069))
        ds.Tables("AM").Columns.Add(W(2081))

        ' A Vertreter TIN longer than 5 characters blanks the Anmelder. For example, Anmelder
        ' "DE1" with Vertreter "DE123456" stores an empty AnmelderTIN and a null AnmelderZollNr,
        ' while AnmelderVertreterZollNr stays 1. ZollNr was computed before this blanking.
        If Vertreter.Length > 5 Then Anmelder = ""

        ds.Tables("AM").Rows(0)(W(2058)) = Dok
        ds.Tables("AM").Rows(0)(W(2069)) = Vorgangsnummer
        ds.Tables("AM").Rows(0)(W(2081)) = MRNP3
        ds.Tables("AM").Rows(0)("Ausfuhrzollstelle") = Zollstelle
        ds.Tables("AM").Rows(0)("AnmelderTIN") = Anmelder
        ds.Tables("AM").Rows(0)("AnmelderVertreterTIN") = Vertreter
        ds.Tables("AM").Rows(0)("AnmelderZollNr") = ZollNr
        ds.Tables("AM").Rows(0)("AnmelderVertreterZollNr") = VertreterZollNr
        ' Empty TINs get a null ZollNr instead of the 1 that MakeZollNr returns for an empty
        ' string.
        If Vertreter = "" Then ds.Tables("AM").Rows(0)("AnmelderVertreterZollNr") = DBNull.Value
        If Anmelder = "" Then ds.Tables("AM").Rows(0)("AnmelderZollNr") = DBNull.Value
        ds.AcceptChanges()

        Return Dok
    End Function
    ''' <summary>
    ''' Marks every position for automatic sending (1) or not (0). It then empties all tables except
    ''' AM, AMPositionen and AMPositionenVorpapier, comparing names case-insensitively; the table
    ''' definitions are kept and only their rows are removed.
    ''' </summary>
    Public Sub AESdsEdit_EXP_ENT(ByRef ds As System.Data.DataSet, ByVal AutomatischSenden As Boolean)
        If Not ds.Tables("AMPositionen").Columns.Contains("Autoversand") Then
            ds.Tables("AMPositionen").Columns.Add("Autoversand")
        End If
        For i As Integer = 0 To ds.Tables("AMPositionen").Rows.Count - 1
            If AutomatischSenden Then
                ds.Tables("AMPositionen").Rows(i)("Autoversand") = 1
            Else
                ds.Tables("AMPositionen").Rows(i)("Autoversand") = 0
            End If
        Next i
        For i As Integer = 0 To ds.Tables.Count - 1
            Dim Table As String = ds.Tables(i).TableName.ToUpper
            If Table <> "AM" And _
                Table <> "AMPOSITIONEN" And _
                Table <> "AMPOSITIONENVORPAPIER" Then
                ds.Tables(i).Clear()
            End If
        Next

        If Not ds.Tables("AM").Columns.Contains("AnmelderIdentifikationsart") Then
            ds.Tables("AM").Columns.Add("AnmelderIdentifikationsart")
        End If
        If Not ds.Tables("AM").Columns.Contains("EmpfaengerIdentifikationsart") Then
            ds.Tables("AM").Columns.Add("EmpfaengerIdentifikationsart")
        End If
        If Not ds.Tables("AM").Columns.Contains("Adressaten-Konstellation") Then
            ds.Tables("AM").Columns.Add("Adressaten-Konstellation")
        End If

        ds.Tables("AM").Rows(0)("AnmelderIdentifikationsart") = 2
        ' The AM table must contain an EmpfaengerName column. An empty name nulls both recipient
        ' fields, and a filled name sets both to 0.
        Dim Empfaenger As String = CString(ds.Tables("AM").Rows(0)("EmpfaengerName"))

        If Empfaenger = "" Then
            ds.Tables("AM").Rows(0)("EmpfaengerIdentifikationsart") = DBNull.Value
            ds.Tables("AM").Rows(0)("Adressaten-Konstellation") = DBNull.Value
        Else
            ds.Tables("AM").Rows(0)("EmpfaengerIdentifikationsart") = 0
            ds.Tables("AM").Rows(0)("Adressaten-Konstellation") = 0
        End If
        ds.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Requires at least 9 characters with uppercase A to Z in the first two positions.
    ''' "DE123456789" passes, while "de123456789" and "DE12" fail.
    ''' </summary>
    Private Function TINok(ByVal TIN As String) As Boolean
        If TIN.Length < 9 Then Return False
        Dim c1 As Char = TIN.Substring(0, 1)
        Dim c2 As Char = TIN.Substring(1, 1)
        Return c1 >= "A"c And c1 <= "Z"c And c2 >= "A"c And c2 <= "Z"c
    End Function
    ''' <summary>
    ''' Art is a column prefix: for example, "Anmelder" reads AnmelderTIN and writes
    ''' AnmelderNiederlassung and AnmelderIdentifikationsart. A valid TIN sets kind 2 and defaults
    ''' the branch to "0000", an invalid TIN sets kind 0 with an empty branch, and MitBeteil False
    ''' sets a null kind.
    ''' </summary>
    Private Sub CheckTeilnehmer(ByRef ds As System.Data.DataSet, ByVal Art As String, ByVal MitBeteil As Boolean)
        Dim TIN As String = CString(ds.Tables("AM").Rows(0)(Art & "TIN"))
        If MitBeteil Then
            If TINok(TIN) Then
                Dim Lief As String = CString(ds.Tables("AM").Rows(0)(Art & "Niederlassung"))
                If Lief = "" Then ds.Tables("AM").Rows(0)(Art & "Niederlassung") = "0000"
                ds.Tables("AM").Rows(0)(Art & "Identifikationsart") = 2
            Else
                ds.Tables("AM").Rows(0)(Art & "Identifikationsart") = 0
                ds.Tables("AM").Rows(0)(Art & "Niederlassung") = ""
            End If
        Else
            ds.Tables("AM").Rows(0)(Art & "Identifikationsart") = DBNull.Value
            ds.Tables("AM").Rows(0)(Art & "Niederlassung") = ""
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when every position has both a recipient name and a place; an empty table
    ''' returns True. The non-short-circuit And keeps the loop going after a failure, so complete
    ''' positions later in the table still get their two fields set to 0.
    ''' </summary>
    Private Function AllePosAusgefuellt(ByRef ds As System.Data.DataSet) As Boolean
        Dim ok As Boolean = True
        For i As Integer = 0 To ds.Tables("AMPositionen").Rows.Count - 1
            Dim EmpfaengerName As String = CString(ds.Tables("AMPositionen").Rows(i)("Ware EmpfaengerName"))
            Dim EmpfaengerOrt As String = CString(ds.Tables("AMPositionen").Rows(i)("Ware EmpfaengerOrt"))
            Dim tmpb As Boolean = EmpfaengerName <> "" And EmpfaengerOrt <> ""
            If tmpb Then
                ds.Tables("AMPositionen").Rows(i)("Ware EmpfaengerIdentifikationsart") = 0
                ds.Tables("AMPositionen").Rows(i)("Ware Adressaten-Konstellation") = 0

            End If
            ok = ok And tmpb
        Next i
        Return ok
    End Function

    ''' <summary>
    ''' Uses a case-sensitive exact match against four codes, so "na" returns False.
    ''' IstNachtraeglicheAnmeldung checks the same list and gives the same result.
    ''' </summary>
    Public Function AusfuhrNachtr(ByVal ArtVerfahren As String) As Boolean
        Dim Arten() As String = {"nA", "nB", "nK", "nN"}
        Return Array.IndexOf(Arten, ArtVerfahren) >= 0
    End Function

    Public Function IstNachtraeglicheAnmeldung(ByVal ArtVerfahren As String) As Boolean
        Dim Arten() As String = {"nA", "nB", "nK", "nN"}
        Return Array.IndexOf(Arten, ArtVerfahren) >= 0
    End Function

    ''' <summary>
    ''' The two codes are joined before lookup, so only the combined string matters. For example,
    ''' "AE" with "o" matches "AEo", while "AE" with "x" does not.
    ''' </summary>
    Public Function MitGestellung(ByVal ArtVerfahren As String, ByVal ArtUeberfuehrung As String) As Boolean
        Dim Arten() As String = {"AEo", "AEp", "AEs", "AMc", "AMd", _
                                 "wPo", "wPp", "wPu", "wPv", _
                                 "zPc", "zPd", "zPo", "zPp", "zPu", "zPv"}
        Return Array.IndexOf(Arten, ArtVerfahren & ArtUeberfuehrung) >= 0
    End Function

#End Region
#End Region

#End Region
End Module
