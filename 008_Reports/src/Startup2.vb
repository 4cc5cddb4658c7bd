''' <summary>
''' Declares an empty class that has no members and no behaviour.
''' </summary>
Public Class Startup2

End Class
