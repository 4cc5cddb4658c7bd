''' <summary>
''' Value pairing a text label with an integer count, set only by the constructor and read through
''' getters; a default instance returns Nothing and 0.
''' </summary>
Public Structure LabeledValue
    Private str As String
    Private at As Integer

    Public Sub New(ByVal label As String, ByVal count As Integer)
        str = label
        at = count
    End Sub

    Public Function GetLabel() As String
        Return Me.str
    End Function

    Public Function GetCount() As Integer
        Return Me.at
    End Function
End Structure
