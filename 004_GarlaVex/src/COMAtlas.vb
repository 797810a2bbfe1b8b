''' <summary>
''' Converts AES customs status texts to short status codes and back, checks whether position rows
''' switch between two-character codes, and loads message log entries for a set of IDs. The two
''' status functions are near inverses: both use exact, case-sensitive matching and return an empty
''' string for unknown input. The code-to-text direction also accepts "16", which shares its text
''' with "19i". As a result, converting "16" to text and back yields "19i". The module keeps no
''' state, so the functions can be called in any order.
''' </summary>
Public Module COMAtlas

    ''' <summary>
    ''' Needs an exact text match, so any spelling or spacing variant returns "". For example,
    ''' "Angenommen" gives "16a", and "Angenommen-2" gives "17a".
    ''' </summary>
    Public Function AES_Zollstatus_Get(ByVal StatusText As String) As String
        Select Case StatusText
            Case "Senden fehlgeschlagen" : Return "97"
            Case "Stornoantrag gestellt" : Return "07"
            Case "Versendet, warten auf Antwort (04)" : Return "04"
            Case "Zugestellt, warten auf Entgegennahme" : Return "00"
            Case "Versendet, warten auf Antwort" : Return "01"
            Case "Zum Zoll weitergeleitet, warten auf Antwort" : Return "03"
            Case "Versendeter Vorgang fehlerhaft" : Return "02"
            Case "Technische Fehler im versendeten Vorgang" : Return "06"
            Case "Fachliche Fehler im versendeten Vorgang" : Return "05"
            Case "Neuer Vorgang" : Return "--"
            Case "Entgegengenommen, abgelehnt (§9 AWV)" : Return "11"
            Case "Entgegengenommen" : Return "12"
            Case "Nicht angenommen" : Return "13"
            Case "Angenommen-2" : Return "17a"
            Case "Angenommen/Änderung-2" : Return "17b"
            Case "Angenommen" : Return "16a"
            Case "Angenommen/Änderung" : Return "16b"
            Case "Nicht überlassen" : Return "15"
            Case "Überlassen (ABD vorhanden)" : Return "19i"
            Case "Überlassen (erg./vollst. AM erwartet)" : Return "30"
            Case "Überlassen (erg./vollst. AM liegt vor)" : Return "31"
            ' The "(33)" suffix keeps code 33 apart from 32, whose text is otherwise the same.
            Case "Ausgang ganz/teilweise bestätigt" : Return "32"
            Case "Ausgang ganz/teilweise bestätigt (33)" : Return "33"
            Case "Erledigt (Ausfuhrnachweis vorhanden)" : Return "35"
            Case "Ausgang untersagt" : Return "36"
            Case "Bearbeitung außerhalb AES" : Return "37"
            Case "Ungültig/storniert" : Return "38"
            Case "Vorgang manuell beendet" : Return "99"
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the display text for a status code, and "" for unknown codes. Both "16" and "19i"
    ''' give "Überlassen (ABD vorhanden)", so this mapping cannot be reversed exactly for "16".
    ''' </summary>
    Public Function AES_Zollstatus_GetText(ByVal Status As String) As String
        Select Case Status
            Case "97" : Return "Senden fehlgeschlagen"
            Case "07" : Return "Stornoantrag gestellt"
            Case "00" : Return "Zugestellt, warten auf Entgegennahme"
            Case "03" : Return "Zum Zoll weitergeleitet, warten auf Antwort"
            Case "01" : Return "Versendet, warten auf Antwort"
            Case "04" : Return "Versendet, warten auf Antwort (04)"
            Case "02" : Return "Versendeter Vorgang fehlerhaft"
            Case "06" : Return "Technische Fehler im versendeten Vorgang"
            Case "05" : Return "Fachliche Fehler im versendeten Vorgang"
            Case "--" : Return "Neuer Vorgang"
            Case "11" : Return "Entgegengenommen, abgelehnt (§9 AWV)"
            Case "12" : Return "Entgegengenommen"
            Case "13" : Return "Nicht angenommen"
            Case "16a" : Return "Angenommen"
            Case "16b" : Return "Angenommen/Änderung"
            Case "17a" : Return "Angenommen-2"
            Case "17b" : Return "Angenommen/Änderung-2"
            Case "15" : Return "Nicht überlassen"
            Case "16", "19i" : Return "Überlassen (ABD vorhanden)"
            Case "30" : Return "Überlassen (erg./vollst. AM erwartet)"
            Case "31" : Return "Überlassen (erg./vollst. AM liegt vor)"
            Case "32" : Return "Ausgang ganz/teilweise bestätigt"
            Case "33" : Return "Ausgang ganz/teilweise bestätigt (33)"
            Case "35" : Return "Erledigt (Ausfuhrnachweis vorhanden)"
            Case "36" : Return "Ausgang untersagt"
            Case "37" : Return "Bearbeitung außerhalb AES"
            Case "38" : Return "Ungültig/storniert"
            Case "99" : Return "Vorgang manuell beendet"
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns True only when every row's FieldName value is exactly two characters long and the
    ''' value changes at least once between neighbouring rows. It returns False for a missing table
    ''' or one with no rows.
    ''' </summary>
    Public Function AdGAufPosEbene(ByVal dtPos As DataTable, ByVal FieldName As String) As Boolean
        If dtPos Is Nothing Then Return False
        Dim OK As Boolean = True
        Dim LastCode As String = ""
        Dim VCnt As Integer = 0


        ' VCnt counts runs of equal adjacent values, not distinct values. For example,
        ' "10","10","20" gives VCnt 2, so the result is True. "10","10" gives VCnt 1, so the
        ' result is False. "10","20","10" gives VCnt 3.
        For i As Integer = 0 To dtPos.Rows.Count - 1
            Dim nCode As String = GarlaVex.COMModuleGlobals.CString(dtPos.Rows(i)(FieldName))
            ' A bad length clears OK but does not stop the loop, so the run count still covers
            ' every row.
            If nCode.Length <> 2 Then OK = False
            ' LastCode starts as "", so the first row adds a run unless its value is also empty.
            If nCode <> LastCode Then VCnt += 1
            LastCode = nCode
        Next
        Return OK And VCnt > 1
    End Function

    ''' <summary>
    ''' Reads from the table whose name is TblName with "Logbuch" appended. It returns five columns:
    ''' message type, the two EDIFACT message numbers, response file name and Zeitpunkt.
    ''' </summary>
    Public Function AES_MakeEDIFACT_NachrList(ByVal conn As COMModuleGlobals.Type_Conn, ByVal TblName As String, ByVal IDList As String()) As DataTable
        Dim dt As DataTable
        Dim Filter() As COMModuleGlobals.Type_FldVal = Nothing
        ' The whole IDList goes into one filter entry, and W(2065) supplies the field name it is
        ' matched against.
        Call COMDB.TypeFldVal_Set(Filter, W(2065), IDList)

        Dim Fields() As COMModuleGlobals.Type_FldVal = Nothing
        Call COMDB.TypeFldVal_Set(Fields, "Nachrichtentyp")
        Call COMDB.TypeFldVal_Set(Fields, "EDIFACT_NachrNr")
        Call COMDB.TypeFldVal_Set(Fields, "EDIFACT_NachrNrTeiln")
        Call COMDB.TypeFldVal_Set(Fields, "RESPONSE_FILE_NAME")
        Call COMDB.TypeFldVal_Set(Fields, "Zeitpunkt")

        Dim Sort() As COMModuleGlobals.Type_FldVal = Nothing
        ' Rows are ordered by Zeitpunkt, so callers receive the log entries in time order.
        Call COMDB.TypeFldVal_Set(Sort, "Zeitpunkt")

        dt = COMDB.Table_Select(conn, TblName & "Logbuch", False, Fields, Filter, Sort, Nothing)
        Return dt
    End Function
End Module
