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
    Public Sub AVehicleWhoseSaveFailsIsNotReportedAsAdded()
        ' The booking's vehicle dialog: Save & Close whose save fails (no server here) leaves the
        ' dialog open, and closing it then tells the booking that no vehicle was added, so the
        ' booking neither reloads its vehicles nor counts a change.
        Dim dialog As New VehicleDetailsForm
        Dim added As Boolean = True
        RunWithForm(Sub() added = dialog.ShowVehicleDialog("", "", 0, -1, 1, 0), GetType(VehicleDetailsForm),
            Sub(f)
                dialog.btnSaveClose.PerformClick()
                dialog.Close()
            End Sub)
        Assert.False(added)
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
    Public Sub APastStaysRatePeriodStaysEditableWithTheRateEditRight()
        ' The hourly-rental button's handler (ReservationForm.HourlyRental.vb) locks the rate period of a stay
        ' already past unless EditPastRateRight, the right to edit a past stay's rates, is 1.
        ' ItemCount (the default hours) comes from the start-up's settings file, the plan's days
        ' from the database.
        Dim saved As Object() = {AppState.EditRateRight, AppState.EditPastRateRight, AppState.ReferenceDate, AppState.ItemCount}
        AppState.EditRateRight = 1 : AppState.EditPastRateRight = 1 : AppState.ReferenceDate = #12/10/2026# : AppState.ItemCount = 3
        Dim editable As Boolean = False
        Try
            Dim form As New ReservationForm
            RunWithForm(Sub() form.OpenWithVisitDate(#12/1/2026#, 7), GetType(ReservationForm),
                Sub(f)
                    form.dtpInDate.Value = #12/1/2026#
                    form.lblPlanDays.Text = "1"
                    form.btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
                    form.GetType().GetMethod("OnHourlyRentalChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form.btnHourlyRental, EventArgs.Empty})
                    editable = form.txtRatePeriod.Enabled
                    f.Close()
                End Sub)
            Assert.True(editable)
        Finally
            AppState.EditRateRight = CInt(saved(0)) : AppState.EditPastRateRight = CInt(saved(1))
            AppState.ReferenceDate = CDate(saved(2)) : AppState.ItemCount = CInt(saved(3))
        End Try
    End Sub

    <Fact>
    Public Sub SwitchingHourlyRentalOffPutsTheConfiguredCheckOutTimeInTheOutTime()
        ' Switched to daily (Checked), the hourly-rental button's handler takes the out time's
        ' time from the check-out time that the start-up's settings loader (AppState.ReportConfiguration.vb) sets
        ' from the option's value, here its text.
        Dim saved As Date = AppState.DefaultCheckOutTime
        AppState.DefaultCheckOutTime = "11:30"
        Dim outTime As TimeSpan
        Try
            Dim form As New ReservationForm
            RunWithForm(Sub() form.OpenWithVisitDate(#12/1/2026#, 7), GetType(ReservationForm),
                Sub(f)
                    form.btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                    form.GetType().GetMethod("OnHourlyRentalChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form.btnHourlyRental, EventArgs.Empty})
                    outTime = form.dtpOutTime.Value.TimeOfDay
                    f.Close()
                End Sub)
            Assert.Equal(New TimeSpan(11, 30, 0), outTime)
        Finally
            AppState.DefaultCheckOutTime = saved
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyAmountBoxStillAsksAboutUnsavedChanges()
        ' ConfirmPendingChanges (ReservationForm.PendingChanges.vb) compares the amount boxes with CDbl; an
        ' empty one throws. The check-in screen must then still ask (1 Yes, 2 No) rather than
        ' answer 0, "nothing changed", and let the edits go unsaved. The question has no close
        ' box, so its No button is pressed.
        Dim answer As Integer = -1
        Dim form As New ReservationForm
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim status As Reflection.FieldInfo = GetType(ReservationForm).GetField("_bookingStatus", flags)
        RunWithForm(Sub() form.OpenWithVisitDate(#12/1/2026#, 7), GetType(ReservationForm),
            Sub(f)
                Dim saved As Object = status.GetValue(form)
                status.SetValue(form, 2)
                form.txtDiscountAmount.Text = ""
                NewDayTests.FormsOpenedBy(Sub() answer = CInt(GetType(ReservationForm).GetMethod("ConfirmPendingChanges", flags).Invoke(form, Nothing)))
                status.SetValue(form, saved)
                f.Close()
            End Sub)
        Assert.Equal(2, answer)
    End Sub

    <Fact>
    Public Sub TheBusinessSourceDialogsOkAnswersTrueWithTheChosenSource()
        ' The booking, guest details and folio open CommissionForm's default instance and read
        ' the source back from it once OpenForEdit answers True.
        Dim dialog As CommissionForm = Reports.My.MyProject.Forms.CommissionForm
        Dim ok As Boolean
        Try
            dialog.SetBusinessSourceId(5)
            RunWithForm(Sub() ok = dialog.OpenForEdit(0, 0, 0, #12/1/2026#, #12/3/2026#), GetType(CommissionForm),
                Sub(f)
                    dialog.btnOk.PerformClick()
                    f.Close()
                End Sub)
            Assert.True(ok)
            Assert.Equal(5, dialog.GetBusinessSourceId())
        Finally
            Reports.My.MyProject.Forms.CommissionForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheTaxExemptionDialogFromItsTitleBarIsNoApproval()
        ' The booking's tax remark link (ReservationForm.HourlyRental.vb) recalculates the stay only when the
        ' authorization dialog answers True; closed without OK, nothing was saved, so it answers
        ' False.
        Dim dialog As New TaxExemptForm2
        Dim approved As Boolean = True
        Try
            RunWithForm(Sub() approved = dialog.PromptForExemption("", "STATE"), GetType(TaxExemptForm2), Sub(f) f.Close())
        Finally
            dialog.Dispose()
        End Try
        Assert.False(approved)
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
