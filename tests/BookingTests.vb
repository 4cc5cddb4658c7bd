Imports Reports

''' <summary>
''' 008's booking form (ReservationForm) as the tape chart opens it, and the booking service's
''' rules it rests on. No database is reachable, so the error paths' message boxes are closed
''' from a timer.
''' </summary>
Public Class BookingTests

    ' Runs show while a timer closes every open form but the one of type keep; once keep is
    ' visible, act runs on it once (act may close it).
    Private Shared Sub RunWithForm(ByVal show As Action, ByVal keep As Type, ByVal act As Action(Of Form))
        Dim acted As Boolean = False
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If keep.IsInstanceOfType(open) Then
                        If Not acted AndAlso open.Visible Then acted = True : act(open)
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
    Public Sub TheTapeChartOpensTheBookingFormOnTheUnitAndDate()
        Dim form As New ReservationForm
        Dim visitDate As New Date(2026, 12, 20)
        Dim shown As Boolean = False
        Dim inDate As Date
        RunWithForm(Sub() form.OpenWithVisitDate(visitDate, 7), GetType(ReservationForm),
            Sub(f)
                shown = True
                inDate = form.dtpInDate.Value
                If Environment.GetEnvironmentVariable("BOOKING_SHOT") <> "" Then
                    Application.DoEvents()
                    Process.Start("import", "-window root " & Environment.GetEnvironmentVariable("BOOKING_SHOT")).WaitForExit()
                End If
                f.Close()
            End Sub)
        Assert.True(shown)
        Assert.Equal(visitDate, inDate.Date)
    End Sub

End Class
