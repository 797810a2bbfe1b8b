' Stand-in for the ADOX and ADODB COM libraries, with only the members the program calls.
' There is no Access engine (Jet/ACE) here: opening a connection throws, so the Access
' branches report the missing engine instead of touching a catalogue.
Namespace ADODB
    Public Class Connection
        Public Property ConnectionString As String
        Public Sub Open()
            Throw New NotSupportedException("ADODB: kein Access-Datenbankmodul (Jet/ACE) vorhanden: " & ConnectionString)
        End Sub
        Public Sub Close()
        End Sub
    End Class
End Namespace

Namespace ADOX
    Public Enum KeyTypeEnum
        adKeyPrimary = 1
        adKeyForeign = 2
        adKeyUnique = 3
    End Enum

    Public Class Column
        Public Property Name As String
        Public Property RelatedColumn As String
    End Class

    Public Class Key
        Public Property Name As String
        Public Property Type As KeyTypeEnum
        Public Property RelatedTable As String
        Public ReadOnly Property Columns As New List(Of Column)
    End Class

    Public Class Table
        Public Property Name As String
        Public Property Type As String
        Public ReadOnly Property Keys As New List(Of Key)
    End Class

    Public Class Tables
        Inherits List(Of Table)
        Default Public Overloads ReadOnly Property ByName(ByVal Item As Object) As Table
            Get
                Return Me.First(Function(t) t.Name = CStr(Item))
            End Get
        End Property
    End Class

    Public Class Catalog
        Private _conn As ADODB.Connection
        Public Property ActiveConnection As Object
            Get
                Return _conn
            End Get
            Set(value As Object)
                _conn = DirectCast(value, ADODB.Connection)
                _conn.Open()
            End Set
        End Property
        Public ReadOnly Property Tables As New Tables
    End Class
End Namespace
