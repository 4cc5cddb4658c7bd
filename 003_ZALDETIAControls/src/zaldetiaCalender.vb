''' <summary>
''' Declares an empty class that is visible only within its assembly.
''' </summary>
Friend Class zaldetiaCalender


End Class
