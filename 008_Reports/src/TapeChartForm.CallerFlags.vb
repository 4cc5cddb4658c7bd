' Missing members of the main form: names the other forms call on it that it holds
' under no name, in the plainest form the callers imply. The flags are read (and a few set) by
' their callers only; nothing else in the repo sets them, so they keep their defaults.
Partial Public Class TapeChartForm
    ' Read by the reservation and check-in forms; set by them where they set them.
    Public IsHistoryMode, IsEnabledMicroUnitRentalOnly, UseCurrentTime, IsReservationMode, IsCheckInOpen As Boolean
    ' Read by the booking engine (CheckInInfoLoader) when it saves; DeleteConfirmed and IsConfirmed
    ' hold the answer of its delete prompt, WordOpener is set when it queues a document.
    Public HasPendingChanges, IsRequestModeActive, UsesInventory, DeleteConfirmed, WordOpener As Boolean
    Public ChargeOption, CaseActivityOption, DocumentOption, GoalMasterOption, GoalTrackingOption As Boolean
    Public ReturnOption1, ReturnOption2, ReturnOption3, ReturnOption4 As Boolean
    Public IsConfirmed, IsPrinted, IsSigned, IsReviewed, IsClosed As Boolean

    ''' <summary>The check-out folio hands its status text to the main window's status bar.</summary>
    Friend Sub SetStatusText(ByVal text As String)
        lblBlankArea.Text = text
    End Sub

    ''' <summary>
    ''' The flash view selects the view index before it opens the floor selection; the index is
    ''' the one ApplyFloorSelection and the folio handlers read.
    ''' </summary>
    Friend Sub SelectTab(ByVal index As Integer)
        _currentIndex = index
    End Sub

    ''' <summary>
    ''' Called after a saved reservation, before the view refreshes. The notice to the other
    ''' workstations is not in the repo, so nothing is sent; the caller refreshes this view.
    ''' </summary>
    Friend Sub BroadcastChange(ByVal changeName As String, ByVal values As Dictionary(Of Integer, String), ByVal userName As String)
    End Sub
End Class
