''' <summary>
''' Two steps that CheckInInfoLoader's own methods call but that none of its pieces holds. Both
''' only read and write the database, and the statements they run are not in the repo (like the
''' other hidden SQL), so they write nothing and load nothing.
''' </summary>
Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Records the stay from startDate to endDate of the given key as overlapping the stays it
    ''' meets.
    ''' </summary>
    Public Sub WriteOverlapEntries(ByVal key As String, ByVal startDate As Date, ByVal endDate As Date, ByVal startTime As Date, ByVal endTime As Date)
    End Sub

    ''' <summary>
    ''' Fills the per-day counts and record ids of the report key; they stay empty.
    ''' </summary>
    Private Sub LoadLookupMaps(ByVal countsByDate As Dictionary(Of String, Integer), ByVal idsByDate As Dictionary(Of String, Integer), ByVal reportKey As String, ByVal includeSecondary As Boolean)
    End Sub

End Class
