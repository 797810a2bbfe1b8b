' Saves an export declaration dataset, with its head row in table "AM" and its items in
' "AMPositionen", into a database table and its companion "Positionen" table. It also copies such
' declarations from a source server database to a target database. AES_SaveAM_TIA looks up the ID
' to choose between insert and update, assigns the procedure number, writes the head record and
' then replaces every position row. AES_DownloadAM_TIA selects the source rows, downloads the XML
' written for each send, loads the last one into the form's dataset, overlays the stored head
' fields through AES_LoadVorgDaten, saves the result to the target and then fetches the related
' PDF documents. The remaining functions read selected head fields for an ID and turn an ID into a
' string usable as a file name.
Partial Public Module COMDataToServer

#Region "Öffentliche Funktionen und Subs"
    ''' <summary>
    ''' Speichert die Ausfuhrmeldung mit ihren Positionen in der angegebenen Tabelle
    ''' </summary>
    ''' <param name="conn">Datenbank Verbindung</param>
    ''' <param name="ds">Im COMFmProps geladenes Dataset des zu sichernden Vorgangs</param>
    ''' <param name="TblName">zu schreibende Tabelle z.B. "TblAM"</param>
    ''' <param name="MsgType">Nachrichtenart</param>
    ''' <param name="Gesendet">Anzahl der Versendungen des Vorgangs</param>
    ''' <param name="VorgangsNrUpload">Vorgangsnummer für den Upload aus dem Vorgangsreiter von AM</param>
    ''' <param name="Zollstatus">Zollstatus</param>
    ''' <returns>VorgangsNr, 0 wenn der Vorgang bereits existiert und CancelIfExists gesetzt ist</returns>
    Public Function AES_SaveAM_TIA(ByVal conn As COMModuleGlobals.Type_Conn, ByRef ds As DataSet, ByVal TblName As String, ByVal MsgType As AES_MSG, _
                                   ByRef Gesendet As Integer, ByVal VorgangsNrUpload As Long, ByVal Zollstatus As String,
                                   ByVal IDVorgang_RZ As Long, ByVal IDKopfDat_RZ As Long,
                                   ByVal Recover As Boolean, ByVal CancelIfExists As Boolean, ByVal ProtPath As String) As Long

        Dim ID As String
        Dim i As Integer
        Dim XMLName As String
        Dim vals() As Type_FldVal
        Dim sel() As Type_FldVal
        Dim KeyFelder() As Type_FldVal
        Dim tStdVals As Type_DBStandardValues
        Dim dt As DataTable
        Dim New_VorgangsNr As Long
        Dim IsInsert As Boolean
        Dim EMA_ID As String
        Dim Key() As Type_FldVal
        Dim vals1() As Type_FldVal
        Dim tmp As String
        Dim statVal As Double
        Dim GesamtRohMasse As Double
        Dim GesamtEigenMasse As Double
        Dim PosCount As Integer
        Dim Bestimmungsland As String
        Dim Fehlermeldung As String

        ' Clearing the messages first means that errors recorded on conn during this save belong
        ' to this call alone.
        conn.ErrorMessages.Clear()
        ' The head is always read from the first row of table AM, so an empty AM table fails here
        ' before anything is written.
        ID = CString(ds.Tables("AM").Rows(0)(W(2006)))

        XMLName = CString(ds.Tables("AM").Rows(0)(W(2081)))

        KeyFelder = Nothing
        ' The lookup key is only the W(2006) value of the head row, and the select reads back the
        ' stored procedure number, XML name and send counter.
        TypeFldVal_Set(KeyFelder, W(2006), ID)
        sel = Nothing
        TypeFldVal_Set(sel, W(2069))
        TypeFldVal_Set(sel, W(2081))
        TypeFldVal_Set(sel, "Gesendet")

        dt = Table_Select(conn, TblName, False, sel, KeyFelder)

        ' Three cases set the number, the counter and insert or update. With an upload number,
        ' that number is used as it is, and an existing row forces an update. With no upload
        ' number and no row found, a new number is drawn. Otherwise the stored number is kept and
        ' the counter is incremented, so a stored Gesendet of 2 becomes 3.
        IsInsert = True
        New_VorgangsNr = 0
        EMA_ID = ""
        Gesendet = 0
        If VorgangsNrUpload > 0 Then
            New_VorgangsNr = VorgangsNrUpload
            IsInsert = DataTable_IsEmpty(dt)
            Gesendet = 1
        ElseIf DataTable_IsEmpty(dt) = True Then
            New_VorgangsNr = AES_GetVorgangsnummer(conn, TblName, XMLName, EMA_ID, 200000)
            Gesendet = 1
        Else
            New_VorgangsNr = CLong(dt.Rows(0)(W(2069)))
            Gesendet = CInteger(dt.Rows(0)("Gesendet")) + 1
            IsInsert = False
        End If
        ' This returns 0 before any write and before the dataset is touched, so an existing record
        ' is left unchanged.
        If IsInsert = False And CancelIfExists = True Then
            Return 0
        End If
        ' The number is written into the dataset and the changes are accepted, so the in-memory
        ' row matches the record about to be saved and carries no pending edits.
        ds.Tables("AM").Rows(0)(W(2069)) = New_VorgangsNr
        ds.AcceptChanges()

        vals = Nothing
        ' tmp is kept because the same W(2058) value is passed to AES_SaveErrMeld if the insert
        ' fails.
        tmp = CString(ds.Tables("AM").Rows(0)(W(2058)))
        ' The single vals list is used for both the insert and the update below, so any field
        ' added here is written in both cases.
        TypeFldVal_Set(vals, W(2069), New_VorgangsNr, W(7001))
        TypeFldVal_Set(vals, W(2058), tmp)
        TypeFldVal_Set(vals, "Zollstatus", Zollstatus)
        TypeFldVal_Set(vals, W(2006), ID)
        TypeFldVal_Set(vals, W(2080), CString(ds.Tables("AM").Rows(0)(W(2080))))
        TypeFldVal_Set(vals, W(2081), XMLName)

        TypeFldVal_Set(vals, "EmpfaengerName", CString(ds.Tables("AM").Rows(0)("EmpfaengerName")))
        TypeFldVal_Set(vals, "Username", CString(ds.Tables("AM").Rows(0)("Username")))
        TypeFldVal_Set(vals, "Gesendet", Gesendet, W(7001))
        TypeFldVal_Set(vals, "Ausfuhrzollstelle", CString(ds.Tables("AM").Rows(0)("Ausfuhrzollstelle")))
        TypeFldVal_Set(vals, "Ausfuhrzollstelle eAM", CString(ds.Tables("AM").Rows(0)("Ausfuhrzollstelle eAM")))
        TypeFldVal_Set(vals, "Nachrichtenart", MsgType, W(7001))
        TypeFldVal_Set(vals, "AnmelderZollNr", CString(ds.Tables("AM").Rows(0)("AnmelderZollNr")))
        TypeFldVal_Set(vals, "AnmelderTIN", CString(ds.Tables("AM").Rows(0)("AnmelderTIN")))
        TypeFldVal_Set(vals, "AnmelderVertreterTIN", CString(ds.Tables("AM").Rows(0)("AnmelderVertreterTIN")))
        TypeFldVal_Set(vals, "AusfuehrerTIN", CString(ds.Tables("AM").Rows(0)("AusfuehrerTIN")))
        TypeFldVal_Set(vals, "SubunternehmerTIN", CString(ds.Tables("AM").Rows(0)("SubunternehmerTIN")))
        TypeFldVal_Set(vals, "IDVorgang_RZ", IDVorgang_RZ, W(7001))
        TypeFldVal_Set(vals, "IDKopfDat_RZ", IDKopfDat_RZ, W(7001))
        TypeFldVal_Set(vals, "Recover", Recover, W(7008))

        GesamtEigenMasse = 0
        GesamtRohMasse = 0
        statVal = 0
        PosCount = 0
        Bestimmungsland = ""
        ' calcStatVals fills the totals, the position count and the destination country from the
        ' dataset through its ByRef arguments, and these are stored on the head record.
        calcStatVals(ds, statVal, GesamtRohMasse, GesamtEigenMasse, PosCount, Bestimmungsland)

        TypeFldVal_Set(vals, "GesamtRohmasse", GesamtRohMasse, W(7007))
        TypeFldVal_Set(vals, "GesamtEigenmasse", GesamtEigenMasse, W(7007))
        TypeFldVal_Set(vals, "GesamtStatWert", statVal, W(7007))
        TypeFldVal_Set(vals, "AnzahlPositionen", PosCount, W(7001))
        TypeFldVal_Set(vals, "Bestimmungsland", Bestimmungsland)

        ' Suchstatus is reset to 0 on every save, whether it inserts or updates.
        TypeFldVal_Set(vals, "Suchstatus", 0, W(7001))

        TypeFldVal_Set(vals, W(2012), CString(ds.Tables("AM").Rows(0)(W(2012))))
        TypeFldVal_Set(vals, W(2013), CString(ds.Tables("AM").Rows(0)(W(2013))))
        ' Without an upload number the last-change time is now. With one, the dataset's value is
        ' carried over only when it is not DBNull; otherwise the field is not written at all.
        If VorgangsNrUpload = 0 Then
            TypeFldVal_Set(vals, W(2011), Now(), W(7006))
        ElseIf ds.Tables("AM").Rows(0)(W(2011)) IsNot System.DBNull.Value Then
            TypeFldVal_Set(vals, W(2011), CString(ds.Tables("AM").Rows(0)(W(2011))), W(7006))
        End If
        ' The creation time is written only on insert and follows the same now-or-carried-over
        ' rule, so an update keeps the stored creation time.
        If IsInsert = True Then
            If VorgangsNrUpload = 0 Then
                TypeFldVal_Set(vals, W(2010), Now(), W(7006))
            ElseIf ds.Tables("AM").Rows(0)(W(2010)) IsNot System.DBNull.Value Then
                TypeFldVal_Set(vals, W(2010), CString(ds.Tables("AM").Rows(0)(W(2010))), W(7006))
            End If
            ' The insert result is converted to a string, and any result whose length is not 34 is
            ' handled as a failure.
            Fehlermeldung = CString(Table_RecInsert(conn, TblName, vals, False, False, tStdVals))
            ' Protokoll_SQL logs the last entry of conn.SQLString, so it must come directly after
            ' the statement it is meant to log.
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
            If Fehlermeldung.Length <> 34 Then
                'Protokolleinträge für Fehlermeldung

                AES_SaveErrMeld(conn, New_VorgangsNr, tmp, ID, conn.LastErrorMessage)

                ' The error is appended to the protocol file only when a path is given. Processing
                ' goes on with the positions even after a failed insert.
                If ProtPath <> "" Then
                    File_WriteAppend(ProtPath, conn.LastErrorMessage, True)
                End If
            End If

        Else
            ' The update uses the same W(2006) key as the lookup above.
            Table_RecUpdate(conn, TblName, vals, KeyFelder)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        End If
        ' Positions are replaced rather than merged. Every row carrying this ID in W(2065) is
        ' deleted, and then each dataset position is inserted again, so a position removed in the
        ' dataset also disappears from the database.
        Key = Nothing
        TypeFldVal_Set(Key, W(2065), ID)
        Table_RecDelete(conn, TblName & "Positionen", Key)
        Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))
        For i = 0 To ds.Tables("AMPositionen").Rows.Count - 1
            vals1 = Nothing
            TypeFldVal_Set(vals1, "Warennummer", CString(ds.Tables("AMPositionen").Rows(i)("Warennummer")))

            TypeFldVal_Set(vals1, "Ursprungsbundesland", CString(ds.Tables("AMPositionen").Rows(i)("Ursprungsbundesland")))
            TypeFldVal_Set(vals1, "Verfahren 1", CString(ds.Tables("AMPositionen").Rows(i)("Verfahren 1")))
            TypeFldVal_Set(vals1, "Verfahren 2", CString(ds.Tables("AMPositionen").Rows(i)("Verfahren 2")))
            ' Nettopreis is optional and is written only when the dataset's position table has
            ' that column.
            If ds.Tables("AMPositionen").Columns.Contains("Nettopreis") = True Then
                TypeFldVal_Set(vals1, "Nettopreis", CDouble(ds.Tables("AMPositionen").Rows(i)("Nettopreis")), W(7007))
            End If
            ' Statistischer Wert is converted to an integer, while the quantity and both masses
            ' are stored as doubles.
            TypeFldVal_Set(vals1, "Statistischer Wert", CInteger(ds.Tables("AMPositionen").Rows(i)("Statistischer Wert")), W(7001))
            TypeFldVal_Set(vals1, "Statistische Menge", CDouble(ds.Tables("AMPositionen").Rows(i)("Statistische Menge")), W(7007))
            TypeFldVal_Set(vals1, "Eigenmasse", CDouble(ds.Tables("AMPositionen").Rows(i)("Eigenmasse")), W(7007))
            TypeFldVal_Set(vals1, "Rohmasse", CDouble(ds.Tables("AMPositionen").Rows(i)("Rohmasse")), W(7007))
            TypeFldVal_Set(vals1, "Position", CInteger(ds.Tables("AMPositionen").Rows(i)("Position")), W(7001))

            ' Each position is linked to the head through W(2065) set to ID. Its W(2006) value is
            ' passed as Nothing, and this insert is called with True as its first flag, unlike the
            ' head insert.
            TypeFldVal_Set(vals1, W(2065), ID)
            TypeFldVal_Set(vals1, W(2006), Nothing, W(7001))
            Table_RecInsert(conn, TblName & "Positionen", vals1, True, False, tStdVals)
            Protokoll_SQL(conn.SQLString(conn.SQLString.Count - 1))

        Next
        ' The procedure number used is returned in both the insert and the update case.
        Return New_VorgangsNr
    End Function

    ''' <summary>
    ''' Lädt die Vorgangsdaten für eine Ausfuhrmeldung anhand der ID
    ''' </summary>
    ''' <param name="conn">Datenbankverbindung</param>
    ''' <param name="tblName">Tabelle in der die Daten gelesen werden sollen</param>
    ''' <param name="ID">ID des Datensatzes</param>
    ''' <param name="ds">Dataset in das die Daten eingehängt werden sollen</param>
    ''' <param name="StdVals">Rückgabe der DB Standardwerte</param>
    ''' <remarks>Es werden nur die notwendigen Daten des Datensatzes in das Dataset geladen.</remarks>
    Private Sub AES_LoadVorgDaten(ByVal conn As Type_Conn, ByVal tblName As String, ByVal ID As String, ByRef ds As DataSet, ByRef StdVals As Type_DBStandardValues)
        Dim sel() As Type_FldVal
        Dim vals() As Type_FldVal
        Dim dt As DataTable
        Dim XMLName As String

        ' The head fields of the record with this ID are read and laid over the first row of the
        ' dataset's first table. Nothing changes if no record is found.
        sel = Nothing
        TypeFldVal_Set(sel, W(2006), ID)

        vals = Nothing
        TypeFldVal_Set(vals, W(2069))
        TypeFldVal_Set(vals, W(2081))
        TypeFldVal_Set(vals, W(2080))
        TypeFldVal_Set(vals, "Zollstatus")
        TypeFldVal_Set(vals, W(2012))
        TypeFldVal_Set(vals, W(2013))
        TypeFldVal_Set(vals, W(2010))
        TypeFldVal_Set(vals, W(2011))
        dt = Table_Select(conn, tblName, False, vals, sel, Nothing)
        If DataTable_IsEmpty(dt) = False Then
            ' The dataset's first table must already contain a row, and the stored values replace
            ' those that came from the XML.
            ds.Tables(0).Rows(0)(W(2069)) = CLong(dt.Rows(0)(W(2069)))
            XMLName = CString(dt.Rows(0)(W(2081)))
            ' An XML name made of exactly two '|'-separated items is reduced to the single item
            ' that ExtractItem returns for index 1. Any other name is kept unchanged.
            If ItemCount(XMLName, "|") = 2 Then
                XMLName = ExtractItem(1, XMLName, "|", True)
            End If
            ds.Tables(0).Rows(0)(W(2081)) = XMLName
            ds.Tables(0).Rows(0)(W(2080)) = CString(dt.Rows(0)(W(2080)))
            ds.Tables(0).Rows(0)("Zollstatus") = CString(dt.Rows(0)("Zollstatus"))
            ' The users go into StdVals by reference. The times are set only when the stored value
            ' is not DBNull; otherwise StdVals keeps the value it already held.
            StdVals.UserInsert = CString(dt.Rows(0)(W(2012)))
            StdVals.UserLastChange = CString(dt.Rows(0)(W(2013)))
            If dt.Rows(0)(W(2010)) IsNot System.DBNull.Value Then
                StdVals.UserTimeInsert = CDate(dt.Rows(0)(W(2010)))
            End If
            If dt.Rows(0)(W(2011)) IsNot System.DBNull.Value Then
                StdVals.UserTimeLastChange = CDate(dt.Rows(0)(W(2011)))
            End If
            ' AcceptChanges marks the overlaid values as unchanged, so they do not appear as
            ' pending edits.
            ds.AcceptChanges()
        End If

    End Sub

    ''' <summary>
    ''' Liest die Werte der in sel angegebenen Felder für einen Vorgang
    ''' </summary>
    ''' <param name="conn">Datenbankverbindung</param>
    ''' <param name="TblName">Tabelle in der die Felder gelesen werden sollen</param>
    ''' <param name="ID">Id für den spezifischen Vorgang</param>
    ''' <param name="sel">Zu lesende Felder, erhalten die gelesenen Werte</param>
    ''' <returns>true bei Erfolg, false wenn der Vorgang nicht gefunden wurde</returns>
    Public Function AES_GetInfoVorgang_TIA(ByVal conn As Type_Conn, ByVal TblName As String, ByVal ID As String, ByRef sel() As Type_FldVal) As Boolean
        Dim dt As DataTable
        Dim i As Integer
        Dim key() As Type_FldVal = Nothing

        ' sel serves as the list of fields to select and, on success, as the output carrying the
        ' values read.
        TypeFldVal_Set(key, W(2006), ID)
        dt = Table_Select(conn, TblName, False, sel, key)
        If DataTable_IsEmpty(dt) = True Then
            Return False
        Else
            ' Only the first matching row is used. Each sel entry takes the column named by its
            ' Name, so every name must be a column of the selected result.
            For i = 0 To sel.Length - 1
                sel(i).Value = dt.Rows(0)(sel(i).Name)

            Next
            Return True
        End If
    End Function


    ''' <summary>
    ''' Die Routine baut aus der ID den PDF-Namen zusammen
    ''' </summary>
    ''' <param name="ID">ID aus dem Dataset</param>
    ''' <returns>PDF-Name</returns>
    Public Function AES_GetPDFName(ByVal ID As String) As String
        Dim f As String
        ' Slash, dot, colon and space each become a hyphen and all other characters stay, so
        ' "AB/12.3 4:5" becomes "AB-12-3-4-5".
        f = ID.Replace("/", "-")
        f = f.Replace(".", "-")
        f = f.Replace(":", "-")
        f = f.Replace(" ", "-")
        Return f
    End Function

    ''' <summary>
    ''' Route kopiert die Zeilen aus einer Ausfuhr-Tabelle ETIA
    ''' </summary>
    ''' <param name="ServerHandleSource">Handle Nummer der Quelldatenbank (0 für Hauptbank)</param>
    ''' <param name="ServerHandleDest">Handle Nummer der Zieldatenbank (0 für Hauptbank)</param>
    ''' <param name="TblName">Tabellenname der abzugleichenden Datenbank (z.B. "TBLAMEins")</param>
    ''' <param name="CancelIfExists">Überspringen, wenn Datensatz bereits in der Zieldatenbank existiert</param>
    ''' <param name="wh">Bedingung, nach der der Datenbestand durchsucht werden soll</param>
    ''' <param name="f">Formulardatenbank, falls Datenbank-Sync stattfindet (Konvertierung XML->DB bei ETIA-Datensatz)</param>
    ''' <param name="opt">Optionsstruktur mit Infos zur Datenintegration, z.B. Dateipfade XML, etc.</param>
    ''' <param name="ModeBex">Page Modus BEX</param>
    ''' <returns>True bei Erfolg, False wenn keine Datensätze gefunden wurden</returns>
    Public Function AES_DownloadAM_TIA(ByVal ServerHandleSource As Integer, ByVal ServerHandleDest As Integer, _
                                       ByVal TblName As String, ByVal CancelIfExists As Boolean, _
                                       ByVal wh() As Type_FldVal, ByVal f As COMFormProps, _
                                       ByVal opt As Type_OptsServerTasks, ByVal ModeBex As Boolean) As Boolean

        Dim PathXMLFirm As String
        Dim PathABDServer As String
        Dim PathAVMServer As String
        Dim PathXMLLocal As String
        Dim PathABDLocal As String
        Dim PathAVMLocal As String
        Dim connTarget As Type_Conn
        Dim connSource As Type_Conn
        Dim tblSource As DataTable
        Dim sel() As Type_FldVal
        Dim i As Integer
        Dim sv As Integer
        Dim nr As Integer
        Dim ID As String
        Dim Count As Long
        Dim vals() As Type_FldVal
        Dim XMLName As String
        Dim REMOTEFileXML As String
        Dim LOCALFileXML As String
        Dim res As String
        Dim ds2 As DataSet
        Dim MRN As String
        Dim EmpfaengerName As String
        Dim IDPDF As String
        Dim key() As Type_FldVal

        ' The server folders are made company-specific for the source handle through
        ' MakeServerPathFirmenNr, while the local folders are taken from opt as they are.
        PathXMLFirm = MakeServerPathFirmenNr(ServerHandleSource, opt.PathXMLOut_Save, glb_Par.Firmen_Nummer)
        PathABDServer = MakeServerPathFirmenNr(ServerHandleSource, opt.PathABDServer, glb_Par.Firmen_Nummer)
        PathAVMServer = MakeServerPathFirmenNr(ServerHandleSource, opt.PathAVMServer, glb_Par.Firmen_Nummer)
        PathXMLLocal = opt.PathXMLLocal
        PathABDLocal = opt.PathABDLocal
        PathAVMLocal = opt.PathAVMLocal
        connTarget = New Type_Conn
        connSource = New Type_Conn

        ' Both connections are opened in Using blocks, so they are disposed on every return path,
        ' including the early return when nothing matches.
        Using dbTarget = DB_Open(0, ServerHandleDest, connTarget)
            Using dbsource = DB_Open(0, ServerHandleSource, connSource)

                ' For every source row matching wh, this reads the ID, status, customs status,
                ' send count and MRN.
                sel = Nothing
                TypeFldVal_Set(sel, W(2006))
                TypeFldVal_Set(sel, W(2080))
                TypeFldVal_Set(sel, "Zollstatus")
                TypeFldVal_Set(sel, "Gesendet")
                TypeFldVal_Set(sel, "MRN")
                tblSource = Table_Select(connSource, TblName, False, sel, wh)

                If DataTable_IsEmpty(tblSource) = True Then
                    Return False

                End If
                For i = 0 To tblSource.Rows.Count - 1
                    ' sv is the stored send count and sets how many numbered XML files are fetched
                    ' below.
                    sv = CInteger(tblSource.Rows(i)("Gesendet"))
                    key = Nothing
                    ID = CString(tblSource.Rows(i)(W(2006)))
                    TypeFldVal_Set(key, W(2006), ID)
                    ' Existence is checked in the target's TBL.AM table, not in TblName. With
                    ' CancelIfExists, an existing record skips the whole row, including its PDFs.
                    Count = Table_GetRecCount(connTarget, TBL.AM, key)
                    If Count > 0 And CancelIfExists = True Then
                        Continue For
                    End If

                    ' Without a company XML folder the row is skipped completely, and this applies
                    ' in BEX mode as well.
                    If PathXMLFirm = "" Then
                        Continue For
                    End If

                    Dim RemoteStatus As String = CString(tblSource.Rows(i)(W(2080)))
                    Dim ZollStatus As String = CString(tblSource.Rows(i)("Zollstatus"))

                    MRN = ""
                    EmpfaengerName = ""
                    IDPDF = ""

                    ' In BEX mode no XML is loaded; only the customs status and the status are
                    ' written to TBL.AM for this ID.
                    If ModeBex = True Then
                        ' Zollstatus und Status in der AM-Tabelle setzen
                        vals = Nothing
                        TypeFldVal_Set(vals, "Zollstatus", ZollStatus)
                        TypeFldVal_Set(vals, W(2080), RemoteStatus)
                        OEM_SetDBValues(0, TBL.AM, ID, vals)


                    Else
                        ' File names combine the ID with the send number, so sv = 3 downloads the
                        ' files ending in _1, _2 and _3. With sv = 0 the loop does not run and
                        ' nothing is saved.
                        For nr = 1 To sv

                            XMLName = FileName_FromID(CString(tblSource.Rows(i)(W(2006)))) & "_" & nr.ToString()
                            REMOTEFileXML = IO.Path.Combine(PathXMLFirm, XMLName & ".XML")
                            LOCALFileXML = IO.Path.Combine(PathXMLLocal, XMLName & ".XML")

                            res = File_DownLoad(ServerHandleSource, REMOTEFileXML, LOCALFileXML)

                            ' Only the last file is read and saved, and only if its download
                            ' returned an empty result. The earlier files are only copied locally.
                            If nr = sv And res = "" Then

                                ds2 = New DataSet()
                                ' The XML carries its own schema, and the dataset becomes the
                                ' form's List_Details, so the calls below all work on this same
                                ' object.
                                ds2.ReadXml(LOCALFileXML, XmlReadMode.ReadSchema)
                                f.List_Details = ds2

                                IDPDF = CString(f.List_Details.Tables("AM").Rows(0)(W(2006)))
                                ' From here on, RemoteStatus holds the source's MRN column, which
                                ' names the PDF files below, while MRN holds the dataset's
                                ' Bezugsnummer.
                                RemoteStatus = CString(tblSource.Rows(i)("MRN"))
                                MRN = CString(f.List_Details.Tables("AM").Rows(0)("Bezugsnummer"))
                                EmpfaengerName = CString(f.List_Details.Tables("AM").Rows(0)("EmpfaengerName"))

                                If ds2 IsNot Nothing Then

                                    'Save DataSet at DB
                                    If Count > 0 Then
                                        ' An existing target record with this ID is deleted before
                                        ' the save.
                                        sel = Nothing
                                        TypeFldVal_Set(sel, W(2006), CString(tblSource.Rows(i)(W(2006))))
                                        COMDB.Table_RecDelete(connTarget, TBL.AM, sel)
                                    End If

                                    Dim stdVals As Type_DBStandardValues = Nothing

                                    ' The head fields stored in the source table are laid over the
                                    ' loaded XML data, and the creation and change users and times
                                    ' are fetched and then passed to the save.
                                    AES_LoadVorgDaten(connSource, TblName, CString(tblSource.Rows(i)(W(2006))), f.List_Details, stdVals)

                                    'Save Data

                                    f.Data_SaveDataSet(connTarget, tblSource.Rows(i)(W(2006)), True, stdVals, 0)

                                End If

                            End If
                        Next

                    End If

                    If ModeBex = True Then
                        ' In BEX mode a PDF is fetched only when the web service reports it on the
                        ' server and no local copy named after the ID exists yet. Because no XML
                        ' is read in this mode, MRN, EmpfaengerName and IDPDF are passed on as
                        ' empty strings.
                        If WebService_FileExists(glb_Server, PathAVMServer & "\" & RemoteStatus & "_AVM.PDF") = "ok" Then
                            ' The local name comes from AES_GetPDFName, so the ID "A/1" gives
                            ' "A-1.PDF" in this folder, and the folder is created if it is
                            ' missing.
                            Dim work As String = IO.Path.Combine(PATH_DB, "AES\Ausfuhrnachweis")

                            If Dir_Exists(work) = False Then
                                Dir_Make(work)
                            End If

                            Dim FileNameLocal As String = IO.Path.Combine(work, AES_GetPDFName(ID) & ".PDF")

                            'Check if file exists in local DIR

                            If File_Exists(FileNameLocal) = False Then

                                If File_DownLoad(ServerHandleSource, PathAVMServer & "\" & RemoteStatus & "_AVM.PDF", FileNameLocal) = "" Then 'Ausfuhrnachweis

                                    'Save PDF at DBtrg

                                    COMDB.Data_SaveDocumentPDF("Ausfuhrnachweis", MRN, EmpfaengerName, RemoteStatus, IDPDF, FileNameLocal, True)

                                Else
                                    MsgBox("???")
                                End If
                            End If
                        End If

                        ' The ABD document goes through the same steps in its own folder, and a
                        ' failed download is passed over without notice.
                        If WebService_FileExists(glb_Server, PathABDServer & "\" & RemoteStatus & "_ABD.PDF") = "ok" Then
                            Dim work As String = IO.Path.Combine(PATH_DB, "AES\ABD")

                            If Dir_Exists(work) = False Then
                                Dir_Make(work)
                            End If

                            Dim FileNameLocal As String = IO.Path.Combine(work, AES_GetPDFName(ID) & ".PDF")

                            'Check if file exists in local DIR

                            If File_Exists(FileNameLocal) = False Then

                                If File_DownLoad(ServerHandleSource, PathABDServer & "\" & RemoteStatus & "_ABD.PDF", FileNameLocal) = "" Then 'Entlastung

                                    'Save PDF at DBtrg

                                    COMDB.Data_SaveDocumentPDF("ABD", MRN, EmpfaengerName, RemoteStatus, IDPDF, FileNameLocal, True)

                                End If
                            End If
                        End If
                    Else
                        ' Outside BEX mode both PDFs are downloaded under their server names into
                        ' the local folders from opt whenever RemoteStatus is not empty, with no
                        ' existence check. Each successful download is then saved as a document.
                        If RemoteStatus <> "" Then
                            If File_DownLoad(ServerHandleSource, PathAVMServer & "\" & RemoteStatus & "_AVM.PDF", PathAVMLocal & "\" & RemoteStatus & "_AVM.PDF") = "" Then 'Ausfuhrnachweis
                                COMDB.Data_SaveDocumentPDF("Ausfuhrnachweis", MRN, EmpfaengerName, RemoteStatus, IDPDF, PathAVMLocal & "\" & RemoteStatus & "_AVM.PDF", True)
                            End If
                        End If

                        If RemoteStatus <> "" Then
                            If File_DownLoad(ServerHandleSource, PathABDServer & "\" & RemoteStatus & "_ABD.PDF", PathABDLocal & "\" & RemoteStatus & "_ABD.PDF") = "" Then 'Entlastung
                                COMDB.Data_SaveDocumentPDF("ABD", MRN, EmpfaengerName, RemoteStatus, IDPDF, PathABDLocal & "\" & RemoteStatus & "_ABD.PDF", True)
                            End If
                        End If
                    End If

                Next

                ' True is returned once any source row matched, even if every row was then
                ' skipped.
                Return True
            End Using
        End Using
    End Function

#End Region

End Module
