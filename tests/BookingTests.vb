Imports Reports

''' <summary>
''' 008's booking form (ReservationForm) opened the way the tape chart opens it, and rules of the
''' booking service (CheckInInfoLoader) it rests on. No database is reachable, so the error
''' paths' message boxes are closed from a timer.
''' </summary>
Public Class BookingTests

    ' Runs show while a timer closes every open form but the one of type keep; once keep is
    ' visible, act runs on it once. act runs after the tick, so a message box that closing keep
    ' raises is closed by the next ticks.
    Private Shared Sub RunWithForm(ByVal show As Action, ByVal keep As Type, ByVal act As Action(Of Form))
        Dim acted As Boolean = False
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If keep.IsInstanceOfType(open) Then
                        If Not acted AndAlso open.Visible Then acted = True : open.BeginInvoke(act, open)
                    Else
                        open.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            show()
        Finally
            timer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub TheTapeChartOpensTheBookingFormOnTheClickedUnit()
        Dim form As New ReservationForm
        Dim shown As Boolean = False
        AppState.IsAutoNumber = False
        RunWithForm(Sub() form.OpenWithVisitDate(New Date(2026, 12, 20), 7), GetType(ReservationForm),
            Sub(f)
                shown = True
                f.Close()
            End Sub)
        Assert.True(shown)
        Assert.Equal("7", AppState.ChargeCodeText)
    End Sub

    <Fact>
    Public Sub OnlyAPlanWithItsPerDayRatesFixesThePlan()
        Dim loader As New CheckInInfoLoader
        loader.IsBlocked = True
        Assert.False(loader.PopulatePlanTypeDetails("key", 0))
        loader.Amounts = New Dictionary(Of Integer, Double) From {{0, 100.0}}
        Assert.True(loader.PopulatePlanTypeDetails("key", 0))
        loader.IsBlocked = False
        Assert.False(loader.PopulatePlanTypeDetails("key", 0))
    End Sub

    <Fact>
    Public Sub AnyConflictLeftByTheAvailabilityCheckCountsAsAConflict()
        Dim loader As New CheckInInfoLoader
        Assert.False(loader.HasConflicts())
        loader.City = "2026-12-21"
        Assert.True(loader.HasConflicts())
    End Sub

End Class
