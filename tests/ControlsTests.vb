' Tests the Calender date picker and the TrackBar from the controls library. Calender tests that
' need the day grid host the control on a shown form, click header and day cells by feeding the
' control's MouseDown handler the cell's centre, and find a date's cell by its Tag. The other
' Calender tests only set properties and read them back. Each hosted test disposes the host form
' in Finally, reaching it through FindForm.
Imports ZALDETIA.Controls

Public Class ControlsTests

    ' Shows a Calender on a form, so its Load fills the day grid.
    Private Shared Function ShowCalender(Optional ByVal setUp As Action(Of Calender) = Nothing) As Calender
        Dim frm As New Form With {.ShowInTaskbar = False}
        Dim cal As New Calender With {.Size = New Size(250, 250)}
        ' setUp runs before the control joins the form and the form is shown, so range and value
        ' settings are already in place when Load builds the grid.
        If setUp IsNot Nothing Then setUp(cal)
        frm.Controls.Add(cal)
        frm.Show()
        Return cal
    End Function

    ' Clicks the middle of a grid cell through the Calender's own MouseDown handler.
    Private Shared Sub ClickCell(ByVal cal As Calender, ByVal row As Integer, ByVal col As Integer)
        Dim b As Rectangle = cal.flxCalender.Cell(row, col).Bounds
        ' The handler is called directly with the cell's centre in grid coordinates, so no real
        ' mouse input or focus is needed.
        cal.flxCalender_MouseDown(cal.flxCalender, New MouseEventArgs(MouseButtons.Left, 1, b.X + b.Width \ 2, b.Y + b.Height \ 2, 0))
    End Sub

    Private Shared Function FindDay(ByVal cal As Calender, ByVal day As Date) As Point
        ' Rows 3 to 8 and columns 1 to 7 are searched, and a day cell matches when its Tag is the
        ' date as yyyyMMdd, so 29 February 2024 matches "20240229". The point carries the column
        ' in X and the row in Y, so callers pass p.Y, p.X to ClickCell.
        For r As Integer = 3 To 8
            For c As Integer = 1 To 7
                If cal.flxCalender.Cell(r, c).Tag = day.ToString("yyyyMMdd") Then Return New Point(c, r)
            Next
        Next
        ' Failing here names the missing date instead of returning a point that would click the
        ' wrong cell.
        Throw New Xunit.Sdk.XunitException("day not shown: " & day)
    End Function

    <Fact>
    Public Sub CalenderReturnsTheDayPickedInTheNextMonth()
        Dim cal As Calender = ShowCalender()
        Try
            ClickCell(cal, 1, 7)
            ' Today.AddDays(1 - Today.Day) is the first of this month: on 20 May it subtracts 19
            ' days to 1 May, the month step gives 1 June, and pick is 15 June.
            Dim nextMonth As Date = Today.AddDays(1 - Today.Day).AddMonths(1)
            Dim pick As Date = nextMonth.AddDays(14)
            Dim p As Point = FindDay(cal, pick)
            ClickCell(cal, p.Y, p.X)
            Assert.Equal(pick, cal.Value)
            Assert.Equal(MonthName(nextMonth.Month) & ", " & nextMonth.Year, cal.flxCalender.Cell(1, 2).Text)
        Finally
            cal.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CalenderNextMonthStopsAtTheMaxDateMonth()
        ' The first of next month minus one day is this month's last day, such as 30 April; with
        ' that as MaxDate, the next-month click must leave both caption and Value on this month.
        Dim lastDay As Date = Today.AddDays(1 - Today.Day).AddMonths(1).AddDays(-1)
        Dim cal As Calender = ShowCalender(Sub(c) c.MaxDate = lastDay)
        Try
            ClickCell(cal, 1, 7)
            Assert.Equal(MonthName(Today.Month) & ", " & Today.Year, cal.flxCalender.Cell(1, 2).Text)
            Assert.Equal(Today, cal.Value)
        Finally
            cal.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CalenderPreviousMonthClampsTheDayToTheMonthsLength()
        Dim cal As Calender = ShowCalender()
        Try
            cal.Value = New Date(2024, 3, 31)
            ' Row 1, column 1 goes back a month; March 31 has no match in February, so the day is
            ' cut to the month's last, the 29th in leap year 2024. Yellow is the day's colour when
            ' no selection colour is set.
            ClickCell(cal, 1, 1)
            Assert.Equal(New Date(2024, 2, 29), cal.Value)
            Dim p As Point = FindDay(cal, New Date(2024, 2, 29))
            Assert.Equal(Color.Yellow, cal.flxCalender.Cell(p.Y, p.X).BackColor)
        Finally
            cal.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CalenderMonthViewIgnoresMonthsBeforeMinDate()
        Dim cal As Calender = ShowCalender(Sub(c)
                                               c.MinDate = New Date(Today.Year, 6, 10)
                                               c.MaxDate = New Date(Today.Year + 1, 12, 31)
                                               c.Value = New Date(Today.Year, 7, 1)
                                           End Sub)
        Try
            ' Row 1, column 3 switches to the month view, where the caption holds only the year
            ' and the months sit four to a row from row 2.
            ClickCell(cal, 1, 3)
            ' Row 2 holds January to April: April is before the minimum and stays ignored.
            ClickCell(cal, 2, 4)
            Assert.Equal(CStr(Today.Year), cal.flxCalender.Cell(1, 2).Text)
            ' June, in row 3, opens its month.
            ClickCell(cal, 3, 2)
            Assert.Equal(MonthName(6) & ", " & Today.Year, cal.flxCalender.Cell(1, 2).Text)
        Finally
            cal.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CalenderMonthViewKeepsTheSelectedDate()
        Dim cal As Calender = ShowCalender()
        Try
            cal.Value = New Date(2024, 7, 2)
            ClickCell(cal, 1, 3)
            Assert.Equal(New Date(2024, 7, 2), cal.Value)
            ' September is the first month of row 4.
            ClickCell(cal, 4, 1)
            ' Picking a month keeps the selected day, so 2 July becomes 2 September.
            Assert.Equal(New Date(2024, 9, 2), cal.Value)
        Finally
            cal.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CalenderSelectionColorSetInTheMonthViewShowsOnTheDay()
        Dim cal As Calender = ShowCalender()
        Try
            cal.Value = New Date(2024, 7, 2)
            ClickCell(cal, 1, 3)
            ' Set while the month view is up, the colour still shows once the day grid is drawn
            ' for September.
            cal.SelectionDateColor = Color.Red
            ClickCell(cal, 4, 1)
            Dim p As Point = FindDay(cal, New Date(2024, 9, 2))
            Assert.Equal(Color.Red, cal.flxCalender.Cell(p.Y, p.X).BackColor)
        Finally
            cal.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CalenderValueOutsideTheRangeSelectsMinDate()
        Dim cal As New Calender With {.MinDate = New Date(2020, 1, 1), .MaxDate = New Date(2020, 12, 31)}
        ' A value past MaxDate falls back to MinDate, not to the nearer bound; raising MinDate
        ' past MaxDate drags MaxDate up with it.
        cal.Value = New Date(2021, 5, 5)
        Assert.Equal(New Date(2020, 1, 1), cal.Value)
        cal.MinDate = New Date(2022, 1, 1)
        Assert.Equal(New Date(2022, 1, 1), cal.MaxDate)
    End Sub

    <Fact>
    Public Sub CalenderCurrentMonthAndYearAreClamped()
        ' Month 13 is cut to 12 and 0 raised to 1, while year 2000 becomes the current year rather
        ' than being kept.
        Dim cal As New Calender With {.CurrentMonth = 13, .CurrentYear = 2000}
        Assert.Equal(12, cal.CurrentMonth)
        Assert.Equal(Today.Year, cal.CurrentYear)
        cal.CurrentMonth = 0
        Assert.Equal(1, cal.CurrentMonth)
    End Sub

    <Fact>
    Public Sub CalenderStringDatesTakeNothingAndKeepARealDate()
        Dim cal As New Calender With {.MinDate = New Date(2020, 1, 1), .Value = New Date(2020, 5, 5)}
        ' Nothing through the string setters leaves the dates as they were; WeekEnds instead falls
        ' back to a seven-character flag string with only the first flag set.
        cal.StringMinDate = Nothing
        cal.StringValue = Nothing
        cal.WeekEnds = Nothing
        Assert.Equal(New Date(2020, 1, 1), cal.MinDate)
        Assert.Equal(New Date(2020, 5, 5), cal.Value)
        Assert.Equal("1000000", cal.WeekEnds)
        cal.StringValue = "20210303"
        Assert.Equal(New Date(2021, 3, 3), cal.Value)
    End Sub

    ' Their designers read combo items from blank placeholder .resx files, give the date pickers
    ' New Date(0) and the new-day calendar Nothing for its string dates.
    <Fact>
    Public Sub FormsWithBlankResourcesAndDesignerDatesOpen()
        ' Constructing each form runs its designer code, so the test passes when no constructor
        ' throws.
        Dim forms As Form() = {New Reports.BusinessSourceForm, New Reports.MaskedInputDialog, New Reports.PhoneNumberForm,
                               New Reports.DateRangeReportForm6, New Reports.GuestLedgerForm2}
        For Each f As Form In forms
            f.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub TrackBarRaisesValueChangedWithTheNewValue()
        Dim bar As New TrackBar With {.Minimum = 1, .Maximum = 5, .Steps = 1}
        Dim seen As New List(Of Integer)
        AddHandler bar.ValueChanged, Sub(sender As Track, e As Track.SliderEventArgs) seen.Add(sender.Value)
        ' Setting the same value a second time raises no event, so the list holds a single 3, and
        ' the bar's own Value follows its tracker.
        bar.Tracker.Value = 3
        bar.Tracker.Value = 3
        Assert.Equal(New Integer() {3}, seen.ToArray)
        Assert.Equal(3, bar.Value)
    End Sub

    <Fact>
    Public Sub TrackBarValueStaysBetweenMinimumAndMaximum()
        Dim bar As New TrackBar With {.Minimum = 1, .Maximum = 5}
        ' Out-of-range values are clamped to the nearer bound.
        bar.Value = 9
        Assert.Equal(5, bar.Value)
        bar.Value = -2
        Assert.Equal(1, bar.Value)
        ' A Maximum below Minimum pulls Minimum down to it, and the value follows to 0.
        bar.Maximum = 0
        Assert.Equal(0, bar.Minimum)
        Assert.Equal(0, bar.Value)
    End Sub
End Class
