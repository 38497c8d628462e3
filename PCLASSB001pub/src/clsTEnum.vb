''' <summary>
''' Declares an empty public class with no members in this namespace.
''' </summary>
Public Class clsTEnum

End Class
