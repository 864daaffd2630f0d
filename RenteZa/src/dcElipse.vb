''' <summary>
''' Declares a class with no members.
''' </summary>
Public Class dcElipse

End Class
