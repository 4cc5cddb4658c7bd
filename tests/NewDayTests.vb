Imports Reports

''' <summary>
''' 008's jobs that reach their forms under the callers' other names: the new day, the card details
''' from the payment lists, the checked-out rooms, the multi-currency report and the rental-charges
''' and cancellation letters. No database is reachable, so the error paths' message boxes come up
''' too; a timer notes and answers every form that comes up.
''' </summary>
Public Class NewDayTests

    ' Runs act while a timer notes the type of each form that comes up and answers it (No for a
    ' modal one, posted, not inside the Tick, which a modal box would block under Mono).
    Friend Shared Function FormsOpenedBy(ByVal act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().Except(before).ToList()
                    If Not open.Visible Then Continue For
                    seen.Add(open.GetType().Name)
                    Dim other As Form = open
                    Dim no As Button = AnswerButton(other, DialogResult.No)
                    other.BeginInvoke(Sub() If no IsNot Nothing Then no.PerformClick() Else If other.Modal Then other.DialogResult = DialogResult.No Else other.Close())
                Next
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Stop()
        End Try
        Return seen
    End Function

    ' The visible button giving answer, of a box that has one: a Yes/No question has no close
    ' box and refuses to close until one of its buttons is pressed.
    Friend Shared Function AnswerButton(ByVal parent As Control, ByVal answer As DialogResult) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Visible AndAlso DirectCast(c, Button).DialogResult = answer Then Return DirectCast(c, Button)
            Dim found As Button = AnswerButton(c, answer)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ' Raises a control's event as the user's mouse would.
    Private Shared Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub TheNewDayOpensTheNightAuditDialogAndClosingItMovesNoDay()
        ' btnNewDay runs the seat check (AppState.EnforceLicense) first, which with no database ends
        ' the program, as it should; this is the step under it: the dialog the handler opens. Closed
        ' without a new day it answers False, so the handler refreshes the view.
        Dim moved As Boolean = True
        Dim seen = FormsOpenedBy(Sub() moved = Reports.My.MyProject.Forms.GuestLedgerForm2.ShowLedgerDialog())
        Reports.My.MyProject.Forms.GuestLedgerForm2 = Nothing
        Assert.Contains("GuestLedgerForm2", seen)
        Assert.False(moved)
    End Sub

    <Fact>
    Public Sub TheMultiCurrencyMenuOpensItsReport()
        Dim chart As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        Dim seen = FormsOpenedBy(Sub() chart.mnuMultiCurrencyReport.PerformClick())
        Reports.My.MyProject.Forms.TapeChartForm = Nothing
        Assert.Contains("ReportForm6", seen)
    End Sub

    <Fact>
    Public Sub ThePreviousCheckInMenuListsTheUnitsStays()
        Dim shown As Integer = AppState.AccessPastDatesRight
        AppState.AccessPastDatesRight = 1
        Try
            Dim booking As New ReservationForm
            Dim seen = FormsOpenedBy(Sub() booking.tsPreviousCheckIn.PerformClick())
            Assert.Contains("PreCheckinListForm", seen)
        Finally
            AppState.AccessPastDatesRight = shown
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickingTheCardNumberOfAPaymentShowsTheCardsDetails()
        Dim cards As Integer = AppState.ConfigValue07
        AppState.ConfigValue07 = 1
        Try
            Dim payments As New CardPaymentForm
            payments.dgList.Columns.Clear()
            For column As Integer = 0 To 27
                payments.dgList.Columns.Add("c" & column, "c" & column)
            Next
            payments.dgList.Rows.Add()
            payments.dgList.Rows(0).Cells(25).Value = 7
            payments.dgList.Rows(0).Selected = True
            Dim seen = FormsOpenedBy(Sub() Raise(payments.txtCardNo, "OnDoubleClick", EventArgs.Empty))
            Assert.Contains("CardDetailsForm", seen)
        Finally
            AppState.ConfigValue07 = cards
        End Try
    End Sub

    <Fact>
    Public Sub ASecondClickOnThePaymentEntrysCardShowsTheCardsDetails()
        Dim cards As Integer = AppState.ConfigValue07
        AppState.ConfigValue07 = 1
        Try
            Dim entry As New PaymentEntryForm3
            entry.cboCreditCard.Tag = 7
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
            Raise(entry.cboCreditCard, "OnMouseClick", click)
            Dim seen = FormsOpenedBy(Sub() Raise(entry.cboCreditCard, "OnMouseClick", click))
            Assert.Contains("CardDetailsForm", seen)
        Finally
            AppState.ConfigValue07 = cards
        End Try
    End Sub

    <Fact>
    Public Sub TheRentalChargesPreviewOpensTheChargesReportForTheStaysKind()
        ' The booking form's rental-charges preview (ReservationForm.FolioDetails.vb) hands the stay and its kind
        ' to SchedulerHost; with no add-on library it opens the built-in report.
        Dim seen = FormsOpenedBy(Sub() Call New SchedulerHost().QueueRemoteCall(5, 2, False))
        Assert.Contains("ReportViewerForm15", seen)
    End Sub

    <Fact>
    Public Sub TheCancellationFolioOpensTheLetterForTheBooking()
        ' The booking form's cancellation menu (ReservationForm.HousekeepingSchedule.vb) hands the booking to
        ' SchedulerHost; with no add-on library it opens the built-in letter.
        Dim seen = FormsOpenedBy(Sub() Call New SchedulerHost().RequestCallback(5, 0, False))
        Assert.Contains("ReportViewerForm6", seen)
    End Sub

End Class
