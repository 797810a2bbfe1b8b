' Reads and writes the messenger tables: users, user types, groups and their members, message
' types, and messages with their bodies and published copies. Readers build SQL text or
' Type_FldVal field lists with TypeFldVal_Set and hand them to one of the Messenger_GetList
' overloads, which open a connection with DB_Open and run Table_Select. Each public call opens its
' own connection inside a Using block, so no connection state is shared between calls.
' Messenger_ItemSave and Messenger_SetValues write through Table_RecUpdate and Table_RecInsert
' instead.
Imports System.Data
Imports System.Data.Common

''' <summary>
''' Functions, which are NOT Queries.
''' </summary>
Public Module COMModulMessenger
    ''' <summary>
    ''' DB_Open fills Conn by reference, and the Using block disposes the handle after Table_Select
    ''' has returned the table.
    ''' </summary>
    Public Function Messenger_GetList(ByVal SQL As String) As DataTable
        Dim Conn As COMModuleGlobals.Type_Conn = Nothing

        Using DB = DB_Open(0, False, Conn)
            Return Table_Select(Conn, SQL)
        End Using
    End Function

    ''' <summary>
    ''' Passes sel, wh and ord straight to Table_Select; Messenger_GetGroups passes Nothing for all
    ''' three.
    ''' </summary>
    Public Function Messenger_GetList(ByVal TblName As String, ByVal sel As COMModuleGlobals.Type_FldVal(), ByVal wh As COMModuleGlobals.Type_FldVal(), ByVal ord As COMModuleGlobals.Type_FldVal()) As DataTable
        Dim Conn As COMModuleGlobals.Type_Conn = Nothing

        Using DB = DB_Open(0, False, Conn)
            Return Table_Select(Conn, TblName, False, sel, wh, ord, Nothing)
        End Using
    End Function

    Public Function Messenger_GetUserTypes() As DataTable
        Dim SQL As String

        SQL = "SELECT * FROM ASP_MessengerUserType"

        Return Messenger_GetList(SQL)
    End Function

    ''' <summary>
    ''' Ermittelt ob bei einer Gruppe der User ANgezeigt wird oder nicht.
    ''' </summary>
    ''' <param name="UserTyp">Einzelner Usertyp.</param>
    ''' <param name="dtUserTypes">DataTable mit allen Usertypen und den dazugehörigen Bitwerten.</param>
    ''' <returns>Wenn = -1, dann überschreit nicht dt Bit des UserTyps des Users im GruppenUserTyp.</returns>
    Public Function Messenger_GetGroupImageIndex(ByVal UserTyp As Integer, ByVal dtUserTypes As DataTable) As Integer()
        Dim ImgIdx As Integer()
        Dim i As Integer
        Dim UsrTyp As Integer

        ' Callers must check for Nothing, because an empty user type table gives Nothing and not
        ' an empty array.
        If DataTable_IsEmpty(dtUserTypes) Then Return Nothing

        ' The array has one slot per row, in the same order as the rows.
        ReDim ImgIdx((dtUserTypes.Rows.Count - 1))
        For i = 0 To dtUserTypes.Rows.Count - 1
            UsrTyp = CInteger(dtUserTypes.Rows(i).Item(W(2006)))
            ' A row matches when all of its type bits are set in UserTyp: 4 And 6 = 4 matches, but
            ' 1 And 6 = 0 does not, so that slot gets -1. A row with type 0 always matches. CShort
            ' throws OverflowException for values outside -32768 to 32767.
            If (CShort(UsrTyp) And CShort(UserTyp)) = CShort(UsrTyp) Then
                ImgIdx(i) = CInteger(dtUserTypes.Rows(i).Item(W(2066)))
            Else
                ImgIdx(i) = -1
            End If
        Next
        Return ImgIdx
    End Function

    Public Function Messenger_GetGroupMembers(ByVal GroupNr As Integer) As DataTable
        Dim SQL As String

        ' GroupNr is written into the SQL text. Members are joined to user names by UserID and to
        ' groups by GruppenID, which gives one row per member of the group.
        SQL = "SELECT PartnerNr, Firmennummer, Username, Name, Vorname, UserTyp FROM ASP_MessengerGroups INNER JOIN ASP_MessengerGroupMembers INNER JOIN ASP_MessengerUserName ON ASP_MessengerGroupMembers.UserID = ASP_MessengerUserName.ID ON ASP_MessengerGroups.Gruppennummer = ASP_MessengerGroupMembers.GruppenID WHERE Gruppennummer = " & GroupNr.ToString
        Return Messenger_GetList(SQL)
    End Function

    Public Function Messenger_GetGroups() As DataTable
        Return Messenger_GetList("ASP_MessengerGroups", Nothing, Nothing, Nothing)
    End Function

    Public Function Messenger_GetUsers(ByVal Active As Boolean) As DataTable
        Dim sel() As COMModuleGlobals.Type_FldVal
        Dim wh() As COMModuleGlobals.Type_FldVal

        wh = Nothing
        ' Filters on the Aktiv column equal to Active, passing W(7001) as the fourth argument, as
        ' the other non-text values in this module do.
        TypeFldVal_Set(wh, "Aktiv", Active, W(7001))

        ' The same seven columns are also built in Messenger_GetAllUsers and Messenger_GetItems,
        ' so a column change has to be made in each list.
        sel = Nothing
        TypeFldVal_Set(sel, W(2095))
        TypeFldVal_Set(sel, W(2058))
        TypeFldVal_Set(sel, "Username")
        TypeFldVal_Set(sel, W(2007))
        TypeFldVal_Set(sel, "Vorname")
        TypeFldVal_Set(sel, "EMail")
        TypeFldVal_Set(sel, "Telefon")

        Return Messenger_GetList("ASP_MessengerUserName", sel, wh, Nothing)
    End Function

    ''' <summary>
    ''' Same selection as Messenger_GetUsers, but with no Aktiv filter, so every row is returned.
    ''' </summary>
    Public Function Messenger_GetAllUsers() As DataTable
        Dim sel As COMModuleGlobals.Type_FldVal()
        sel = Nothing
        TypeFldVal_Set(sel, W(2095))
        TypeFldVal_Set(sel, W(2058))
        TypeFldVal_Set(sel, "Username")
        TypeFldVal_Set(sel, W(2007))
        TypeFldVal_Set(sel, "Vorname")
        TypeFldVal_Set(sel, "EMail")
        TypeFldVal_Set(sel, "Telefon")
        Return Messenger_GetList("ASP_MessengerUserName", sel, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Ermittlet alle Nachrichten. (Gesendet und empfangen)
    ''' </summary>
    ''' <param name="PartnerNr">Partnernummer.</param>
    ''' <param name="FirmenNr">Firmennummer.</param>
    ''' <param name="Username">Login Name.</param>
    ''' <returns>DataTable mit den Nachrichten.</returns>
    Public Function Messenger_GetItems(ByVal PartnerNr As String, ByVal FirmenNr As String, ByVal Username As String) As DataTable
        Dim sel(), ord() As COMModuleGlobals.Type_FldVal
        Dim wh() As COMModuleGlobals.Type_FldVal
        Dim tbl As String

        ' The table expression joins each message to its body through BodyID = TextID, and to the
        ' user row named in its UserID column.
        tbl = "ASP_MessengerUserName INNER JOIN (ASP_MessengerMessages INNER JOIN ASP_MessengerBody ON ASP_MessengerMessages.BodyID = ASP_MessengerBody.TextID) ON ASP_MessengerUserName.ID = ASP_MessengerMessages.UserID"

        sel = Nothing
        TypeFldVal_Set(sel, W(2095))
        TypeFldVal_Set(sel, W(2058))
        TypeFldVal_Set(sel, "Username")
        TypeFldVal_Set(sel, W(2007))
        TypeFldVal_Set(sel, "Vorname")
        TypeFldVal_Set(sel, "EMail")
        TypeFldVal_Set(sel, "Telefon")
        TypeFldVal_Set(sel, "Betreff")
        TypeFldVal_Set(sel, "Text")
        TypeFldVal_Set(sel, W(2012))

        ' A filter is added only for an argument that is not Nothing, so an empty string still
        ' filters. With all three arguments Nothing, wh stays Nothing.
        wh = Nothing
        If PartnerNr IsNot Nothing Then TypeFldVal_Set(wh, W(2095), PartnerNr)
        If FirmenNr IsNot Nothing Then TypeFldVal_Set(wh, W(2058), FirmenNr)
        If Username IsNot Nothing Then TypeFldVal_Set(wh, "Username", Username)

        ord = Nothing
        ' Sorts by the same W(2012) column that is selected above.
        TypeFldVal_Set(ord, W(2012))

        Return Messenger_GetList(tbl, sel, wh, ord)
    End Function


    ''' <summary>
    ''' Recieved a list of the users messages
    ''' </summary>
    ''' <param name="UserID">Users ID</param>
    ''' <returns>User's messages</returns>
    Public Function Messenger_GetMyMessages(ByVal UserID As Long) As DataTable
        Dim SQL As String

        ' Starts from the published rows for this UserID and joins each to its message through
        ' ItemId and to its body through BodyID. This adds the importance, the read flag and the
        ' read time.
        SQL = "SELECT ASP_MessengerMessages.Betreff, ASP_MessengerBody.Text, ASP_MessengerMessagesPublished.Wichtigkeit, ASP_MessengerMessages.Zeit_Angelegt, ASP_MessengerMessagesPublished.Gelesen, ASP_MessengerMessagesPublished.WannGelesen" & _
        " FROM ASP_MessengerMessagesPublished INNER JOIN ASP_MessengerMessages ON ASP_MessengerMessagesPublished.ItemId = ASP_MessengerMessages.ID INNER JOIN ASP_MessengerBody ON ASP_MessengerMessages.BodyID = ASP_MessengerBody.TextId " & _
        "WHERE ASP_MessengerMessagesPublished.UserID = " & UserID.ToString

        Return Messenger_GetList(SQL)
    End Function

    Public Function Messenger_GetUserID(ByVal FirmenNr As String, ByVal UserName As String, ByRef Name As String, ByRef Vorname As String) As Long
        ' Assigning Nothing to a Long gives 0.
        Dim UserID As Long = Nothing
        Dim Sel As Type_FldVal()

        Sel = Nothing
        ' Sel holds the lookup criteria, company number and user name. Each of the three values
        ' below is read with its own OEM_GetDBValue query using these same criteria.
        TypeFldVal_Set(Sel, W(2058), FirmenNr)
        TypeFldVal_Set(Sel, "UserName", UserName)

        UserID = CLong(OEM_GetDBValue(False, "ASP_MessengerUserName", Sel, W(2006)))
        Name = CString(OEM_GetDBValue(False, "ASP_MessengerUserName", Sel, W(2007)))
        Vorname = CString(OEM_GetDBValue(False, "ASP_MessengerUserName", Sel, "Vorname"))
        Return UserID
    End Function

    ''' <summary>
    ''' Updates the rows of TblName whose W(2006) column equals ID. A String ID is compared as text
    ''' and anything else goes through CLong, so a Nothing ID becomes 0.
    ''' </summary>
    Public Sub Messenger_SetValues(ByVal TblName As String, ByVal ins As COMModuleGlobals.Type_FldVal(), ByVal ID As Object)
        Dim Conn As COMModuleGlobals.Type_Conn = Nothing
        Dim wh() As COMModuleGlobals.Type_FldVal

        Using DB = DB_Open(0, False, Conn)
            wh = Nothing
            If TypeOf ID Is String Then
                TypeFldVal_Set(wh, W(2006), CString(ID))
            Else
                TypeFldVal_Set(wh, W(2006), CLong(ID))
            End If
            Table_RecUpdate(Conn, TblName, ins, wh)
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the other readers, this opens its own connection and calls Table_Select directly. It
    ''' returns only column W(2016), ordered by TypID.
    ''' </summary>
    Public Function Messenger_GetTypeNames() As DataTable
        Dim Conn As COMModuleGlobals.Type_Conn = Nothing
        Dim sel(), ord() As COMModuleGlobals.Type_FldVal

        Using DB = DB_Open(0, False, Conn)
            ord = Nothing
            sel = Nothing
            TypeFldVal_Set(sel, W(2016))
            TypeFldVal_Set(ord, "TypID")
            Return Table_Select(Conn, "ASP_MessengerMessageType", False, sel, Nothing, ord, Nothing)
        End Using
    End Function

    ''' <summary>
    ''' Saves a new message
    ''' </summary>
    ''' <param name="ID">ID</param>
    ''' <param name="UserID">UserID</param>
    ''' <param name="txtID">Text's ID</param>
    ''' <param name="Betreff">Title</param>
    ''' <param name="txt">Text</param>
    ''' <param name="typ">Type of Message</param>
    ''' <returns>ID of the new record</returns>
    Public Function Messenger_ItemSave(ByVal ID As String, ByVal UserID As Long, ByVal txtID As Long, ByVal Betreff As String, ByVal txt As String, ByVal typ As Integer) As String
        Dim Conn As COMModuleGlobals.Type_Conn = Nothing
        Dim ins() As COMModuleGlobals.Type_FldVal
        Dim Chk As Boolean, CheckID As DataTable, wh() As COMModuleGlobals.Type_FldVal
        Dim RecMark As COMModuleGlobals.Type_DBStandardValues
        Dim newID As String

        ' With ID Nothing, no lookup runs and a new record is always inserted. An empty string
        ' still goes through the lookup.
        Using DB = DB_Open(0, False, Conn)
            wh = Nothing
            ins = Nothing
            Chk = False
            newID = ""
            ' RecMark is stamped with the current user, time and company, but it is passed only on
            ' the insert path.
            RecMark = glb_Par.RecMarkDefault

            ' UserID, BodyID, Typ and Betreff are written on both the update and the insert path.
            TypeFldVal_Set(ins, "UserID", UserID, W(7001))
            TypeFldVal_Set(ins, "BodyID", txtID, W(7001))
            TypeFldVal_Set(ins, "Typ", typ, W(7001))
            TypeFldVal_Set(ins, "Betreff", Betreff)

            RecMark.UserInsert = glb_Par.User
            RecMark.UserTimeInsert = GetSystemTime()
            RecMark.UserLastChange = glb_Par.User
            RecMark.UserTimeLastChange = GetSystemTime()
            RecMark.FirmenNummer = glb_Par.Firmen_Nummer


            If ID IsNot Nothing Then
                TypeFldVal_Set(wh, W(2006), ID)
                CheckID = Table_Select(Conn, "ASP_MessengerMessages", False, Nothing, wh, Nothing, Nothing)
                ' An update happens only when exactly one row has this ID. Zero or several matches
                ' lead to an insert.
                Chk = (CheckID.Rows.Count = 1)

                If Chk Then
                    ' The update path also sets W(2013) to the current user and W(2011) to the
                    ' current time.
                    TypeFldVal_Set(ins, W(2013), glb_Par.User)
                    TypeFldVal_Set(ins, W(2011), GetSystemTime(), W(7006))
                End If
            End If

            If Chk Then
                ' Reuses wh from the lookup so that the same row is updated, and returns the ID
                ' that was passed in.
                Table_RecUpdate(Conn, "ASP_MessengerMessages", ins, wh)
                newID = ID
            Else
                ' Adds W(2006) with Nothing and W(7000) before inserting. Table_RecInsert's
                ' result, converted with CString, becomes the returned ID.
                TypeFldVal_Set(ins, W(2006), Nothing, W(7000))
                newID = CString(Table_RecInsert(Conn, "ASP_MessengerMessages", ins, True, True, RecMark))
            End If

            Return newID
        End Using
    End Function
End Module
