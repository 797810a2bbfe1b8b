''' <summary>
''' Plain value structures: one pairs a form field name and a table field name with a content
''' string, the other holds the numeric, text and length settings of a search field.
''' </summary>
Public Structure Type_RessourceFelder
    Public FeldnameFormular As String
    Public FeldnameTabelle As String
    Public FeldInhalt As String
End Structure

Public Structure Type_RessourceSuchfelder
    Public Nummer As Integer
    Public Suchfeld As String
    Public Defaultfeld As String
    Public Beschreibung As String
    Public Sortierung As String
    Public Suchmethode As Integer
    Public FeldLaenge As Integer
    Public Verweis As String
    Public FeldnameWert As String
    Public FeldwertFormular As String
End Structure
