''' <summary>
''' Declares the public class COMQuery, which has no members.
''' </summary>
Public Class COMQuery

End Class
