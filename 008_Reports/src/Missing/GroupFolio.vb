' Missing members of classes outside the group, folio and rate files that those files call,
' written in the plainest form their callers imply.

Partial Public Class GuestListForm
    ''' <summary>The tick-all box that EntryEditor.ConfigureResultsGrid places over the grid's first column.</summary>
    Friend chkAll As New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
End Class

Partial Public Class BusinessSourceForm
    Private _reservationId As Integer

    ''' <summary>The stay's fields (keys as in the reservation's field list) that the group transfer hands on.</summary>
    Public Property SelectedBusinessSources As Dictionary(Of Integer, String)

    ''' <summary>Sets the record the form lists, as ShowForSelection does.</summary>
    Public Sub SelectBusinessSource(ByVal id As Integer)
        _agentId = id
    End Sub

    Public Sub SelectReservation(ByVal id As Integer)
        _reservationId = id
    End Sub

    Public Sub RefreshDisplay()
        RefreshGrid()
    End Sub
End Class
