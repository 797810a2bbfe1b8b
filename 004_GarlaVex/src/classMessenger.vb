' Loads and updates a user's messenger messages held in the ASP_Messenger tables. Messenger
' resolves a MessengerUser by user name and builds MyMessages for that user's ID and the chosen
' priorities. MyMessages runs one joined query for the received messages, derives the new ones
' from it in memory and hands out MyCurrentMessage objects by ID. MyCurrentMessage.SetStatus
' writes status and read time back to the published row, and MessengerMessage.Publish inserts one
' published row per recipient for a stored message.
Imports System.Collections.Generic
Public Class MyCurrentMessage
    Private _Betreff As String
    Private _Text As String
    Private _Wichtigkeit As MESSAGEPRIORITAET
    Private _Status As MESSAGESTATUS
    Private _ID As Long
    Private _Typ As Integer
    ''' <summary>
    ''' Updates the ASP_MessengerMessagesPublished row whose ID came from the row given to the
    ''' constructor, and stamps WannGelesen with the current system time.
    ''' </summary>
    Public Sub SetStatus(Status As MESSAGESTATUS)
        Dim FldVal() As Type_FldVal
        TypeFldVal_Set(FldVal, W(2082), CInteger(Status))
        TypeFldVal_Set(FldVal, "WannGelesen", GetSystemTime(), W(7006))
        Call Messenger_SetValues("ASP_MessengerMessagesPublished", FldVal, _ID)
    End Sub
    ''' <summary>
    ''' Expects a row shaped like the MyMessages query; Wichtigkeit and Status are taken from it as
    ''' stored.
    ''' </summary>
    Public Sub New(ByVal r As DataRow, ByVal dtTypes As DataTable)
        Dim Id As Integer = CInteger(r(W(2043)))
        _Betreff = CString(r("Betreff"))
        _Text = CString(r("Text"))
        _Wichtigkeit = r("Wichtigkeit")
        _Status = r("Status")
        _ID = CLong(r(W(2006)))
        _Typ = CInteger(r(W(2043)))
    End Sub
End Class

Public Class MyMessages
    Private _FromMe As DataTable
    Private _ToMe As DataTable
    Private _ToMeNew As DataTable
    Private _ToMeInterest As DataTable
    Private _FromMeCount As Long
    Private _ToMeNewCount As Long
    Private _Message As MyCurrentMessage
    Private _Types As DataTable

    ''' <summary>
    ''' UserID is concatenated into the WHERE clause. A non-null Prios adds an IN filter on
    ''' Wichtigkeit, so {1, 3} gives "IN (1, 3)", while Nothing loads every priority.
    ''' </summary>
    Public Sub New(ByVal UserID As Long, ByVal Prios() As Long)
        Dim FldVal() As Type_FldVal
        Dim SQL As String = "SELECT ASP_MessengerMessages.Zeit_Angelegt, ASP_MessengerMessages.Betreff, ASP_MessengerMessages.Typ, ASP_MessengerMessagesPublished.Wichtigkeit, ASP_MessengerMessagesPublished.Status, ASP_MessengerMessagesPublished.WannGelesen, ASP_MessengerBody.Text, ASP_MessengerMessagesPublished.ID, ASP_MessengerMessagesPublished.Zeitpunkt FROM ASP_MessengerMessagesPublished INNER JOIN ASP_MessengerMessages ON ASP_MessengerMessagesPublished.ItemId = ASP_MessengerMessages.ID INNER JOIN ASP_MessengerBody ON ASP_MessengerMessages.BodyID = ASP_MessengerBody.TextId WHERE (ASP_MessengerMessagesPublished.UserID = " & UserID.ToString & ")"
        If Prios IsNot Nothing Then
            Dim PrioText As String = ""
            For i = 0 To Prios.Length - 1
                ' The separator goes in front of every value except the first, so the list has no
                ' trailing comma.
                If PrioText <> "" Then
                    PrioText &= ", "
                End If
                PrioText &= Prios(i).ToString
            Next
            SQL &= " AND (ASP_MessengerMessagesPublished.Wichtigkeit IN (" & PrioText & "))"
        End If
        _ToMe = Messenger_GetList(SQL)
        TypeFldVal_Set(FldVal, W(2082), MESSAGESTATUS.NEU, W(7001))
        Dim OrderBy() As Type_FldVal, none() As Type_FldVal
        TypeFldVal_Set(OrderBy, "Wichtigkeit")
        TypeFldVal_Set(OrderBy, "Zeitpunkt")
        ' ToMeNew is filtered from ToMe in memory, not by a second query: it keeps the rows
        ' matching MESSAGESTATUS.NEU, ordered by Wichtigkeit and then Zeitpunkt.
        _ToMeNew = DataTable_Select(_ToMe, none, FldVal, OrderBy, True)
        SQL = "SELECT * FROM ASP_MessengerMessageType"
        _Types = Messenger_GetList(SQL)
    End Sub
    ''' <summary>
    ''' Searches the loaded ToMe rows, not the database, and returns Nothing when the ID is absent;
    ''' each call builds a fresh MyCurrentMessage.
    ''' </summary>
    Default Public ReadOnly Property Message(ByVal ID As Long) As MyCurrentMessage
        Get
            Dim ar() As DataRow = ToMe.Select(W(2006) & " = '" & ID.ToString & "'")
            If ar.Length = 0 Then
                Return Nothing
            Else
                Return New MyCurrentMessage(ar(0), _Types)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns "" when the ID is not among the loaded rows.
    ''' </summary>
    Public ReadOnly Property MessageContent(ByVal ID As Long) As String
        Get
            Dim ar() As DataRow = ToMe.Select("ID = " & ID.ToString)
            If ar.Length = 0 Then
                Return ""
            Else
                Return CString(ar(0)(W(2053)))
            End If
        End Get
    End Property

    ''' <summary>
    ''' FromMe and ToMeInterest are not filled by the constructor, only through their setters.
    ''' </summary>
    Public Property FromMe() As DataTable
        Get
            Return _FromMe
        End Get
        Set(ByVal Value As DataTable)
            _FromMe = Value
        End Set
    End Property
    Public Property ToMe() As DataTable
        Get
            Return _ToMe
        End Get
        Set(ByVal Value As DataTable)
            _ToMe = Value
        End Set
    End Property
    Public Property ToMeInterest() As DataTable
        Get
            Return _ToMeInterest
        End Get
        Set(ByVal Value As DataTable)
            _ToMeInterest = Value
        End Set
    End Property
    Public Property ToMeNew() As DataTable
        Get
            Return _ToMeNew
        End Get
        Set(ByVal Value As DataTable)
            _ToMeNew = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports 0 while the table is Nothing, rather than throwing.
    ''' </summary>
    Public ReadOnly Property ToMeNewCount() As Long
        Get
            If ToMeNew Is Nothing Then
                Return 0
            End If
            Return ToMeNew.Rows.Count
        End Get
    End Property
    Public ReadOnly Property FromMeCount() As Long
        Get
            If FromMe Is Nothing Then
                Return 0
            End If
            Return FromMe.Rows.Count
        End Get
    End Property

End Class

Public Class MessengerMessage
    Private _UserID As Long
    Private _Typ As Integer
    Private _Firmennummer As String
    Private _Betreff As String
    Private _Body As String
    Private _ID As String
    Public Const ATLAS_AKTIVIERUNG As Long = 400
    ''' <summary>
    ''' An empty list returns before a database connection is opened. Otherwise each user gets one
    ''' inserted row that links ItemID to this message's _ID, with the given priority and status and
    ''' the current time in Zeitpunkt.
    ''' </summary>
    Public Sub Publish(ByVal ListUser As List(Of Long), Prioritaet As Integer, Status As Integer)
        If ListUser.Count = 0 Then
            Return
        End If
        Dim Conn As Type_Conn
        Dim cn As Data.Common.DbConnection = DB_Open(0, False, Conn)
        Dim FldVal() As Type_FldVal
        Using cn
            For i = 0 To ListUser.Count - 1
                FldVal = Nothing
                TypeFldVal_Set(FldVal, "ItemID", _ID)
                TypeFldVal_Set(FldVal, "UserID", ListUser(i), W(7001))
                TypeFldVal_Set(FldVal, W(2006), Nothing, W(7001))
                TypeFldVal_Set(FldVal, "Wichtigkeit", Prioritaet, W(7001)) : TypeFldVal_Set(FldVal, W(2082), Status, W(7001))
                TypeFldVal_Set(FldVal, "Zeitpunkt", GetSystemTime(), W(7006))
                Table_RecInsert(Conn, "ASP_MessengerMessagesPublished", FldVal, True, False)
            Next
            Dim OrderBy() As Type_FldVal
            TypeFldVal_Set(OrderBy, W(2006))

        End Using
    End Sub
    ''' <summary>
    ''' _ID is looked up in ASP_MessengerMessages by BodyID, so Publish needs a message already
    ''' stored for that body.
    ''' </summary>
    Public Sub New(BodyID As Long)
        Dim FldVal() As Type_FldVal
        TypeFldVal_Set(FldVal, "BodyID", BodyID)
        _ID = CString(OEM_GetDBValue(False, "ASP_MessengerMessages", FldVal, W(2006)))
    End Sub
    Public Property Id() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property
    Public Property UserId() As Long
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Long)
            _UserID = Value
        End Set
    End Property
End Class


Public Class MessengerUser
    Private _Username As String
    Private _PartnerNr As String
    Private _Firmennummer As String
    Private _Email As String
    Private _Name As String
    Private _Vorname As String
    Private _Telefon As String
    Private _UserTyp As Integer  ' 0=Mitarbeiter der Firma | 10=Gesicht | 20=Mitarbeiter | 30=Partner Firma | 40=Partner Mitarbeiter
    Private _ID As Long
    Private _Aktiv As Boolean
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal Value As String)
            _Username = Value
        End Set
    End Property
    Public Property ID() As Long
        Get
            Return _ID
        End Get
        Set(ByVal Value As Long)
            _ID = Value
        End Set
    End Property
    Public Property PartnerNr() As String
        Get
            Return _PartnerNr
        End Get
        Set(ByVal Value As String)
            _PartnerNr = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property Vorname() As String
        Get
            Return _Vorname
        End Get
        Set(ByVal Value As String)
            _Vorname = Value
        End Set
    End Property

    ''' <summary>
    ''' Each field comes from a separate database lookup on ASP_MessengerUserName by user name.
    ''' </summary>
    Public Sub New(ByVal UserName As String)
        Dim GeneralValue As Long = 0
        Dim FldVal() As Type_FldVal
        TypeFldVal_Set(FldVal, "UserName", UserName)
        _Username = UserName
        _ID = CLong(OEM_GetDBValue(False, "ASP_MessengerUserName", FldVal, W(2006)))
        _Name = CString(OEM_GetDBValue(False, "ASP_MessengerUserName", FldVal, W(2007)))
        _Vorname = CString(OEM_GetDBValue(False, "ASP_MessengerUserName", FldVal, "Vorname"))
    End Sub

End Class

Public Class Messenger
    ''' <summary>Priorities (Wichtigkeit) of the messages to load.</summary>
    Public Enum eMessageType
        mDefault = 0
    End Enum
    Private ID As Long
    Private _User As MessengerUser
    Private _Prios() As Long
    Private _Messages As MyMessages
    ''' <summary>
    ''' Every read builds a new MyMessages and so re-runs its queries; keep the returned object when
    ''' several values must come from one snapshot.
    ''' </summary>
    Public ReadOnly Property Messages() As MyMessages
        Get
            _Messages = New MyMessages(User.ID, _Prios)
            Return _Messages
        End Get
    End Property
    Public ReadOnly Property User() As MessengerUser
        Get
            Return _User
        End Get
    End Property

    ''' <summary>
    ''' The user lookup has to come first, because MyMessages needs its ID.
    ''' </summary>
    Public Sub New(ByVal UserName As String, ByVal Prios() As Long)
        _User = New MessengerUser(UserName)
        _Prios = Prios
        _Messages = New MyMessages(_User.ID, Prios)
    End Sub

End Class
