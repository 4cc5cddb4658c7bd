Imports ComponentFactory.Krypton.Ribbon
Imports Reports

''' <summary>
''' 008's main window: TapeChartForm shows its ribbon with its tabs, and a button of each tab opens
''' its form through the accessors. With no SQL Server here, the load's error paths put up their
''' messages; the tests answer each other form as it comes up (posted, not inside the timer's Tick,
''' which a modal box would block under Mono) and note which ones came. The chart's handlers and the
''' booking form's room move hand their values to the booking form (ReservationForm's default
''' instance, which the chart opens).
''' </summary>
Public Class TapeChartTests

    ' Shows the main form (the accessors' instance, which the other forms take their icon from); once it is on screen, runs check on it and closes it. Returns the types
    ' of the other forms that came up meanwhile (all answered No).
    Private Shared Function WhileShown(check As Action(Of TapeChartForm)) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 200}
        Dim started As Boolean, form As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open IsNot form Then
                        seen.Add(open.GetType().Name)
                        Dim other As Form = open
                        other.BeginInvoke(Sub() If other.Modal Then other.DialogResult = DialogResult.No Else other.Close())
                    End If
                Next
                If Not started AndAlso form.Visible Then
                    started = True
                    form.BeginInvoke(Sub()
                                         check(form)
                                         form.Close()
                                     End Sub)
                End If
            End Sub
        timer.Start()
        form.ShowDialog()
        timer.Stop()
        ' Disposing the form stops its timers (the network timer runs the seat check).
        Reports.My.MyProject.Forms.TapeChartForm = Nothing
        Return seen
    End Function

    <Fact>
    Public Sub TapeChartFormShowsItsRibbonWithItsTabs()
        Dim tabs As String() = Nothing, visible As Boolean
        WhileShown(Sub(form)
                       visible = form.ribbonFD.Visible
                       tabs = form.ribbonFD.RibbonTabs.Select(Function(t) t.Text).ToArray()
                   End Sub)
        Assert.True(visible)
        Assert.Equal(7, tabs.Length)
    End Sub

    ' A button of the Front Desk, CRM, Report, Charts and Help tabs. The House Keeping and Tools
    ' buttons run the seat check (AppState.EnforceLicense) first, which with no database here ends
    ' the program, as it should; so does nearly every other button.
    <Theory>
    <InlineData("btnBadDebtAssignment", "BadDebtsForm")>
    <InlineData("btnWakeupCall", "WakeupCallForm")>
    <InlineData("btnMBRRepoprt", "BabyBirthReportForm")>
    <InlineData("btnADRChart", "ChartReportForm")>
    <InlineData("btnTechnicalSupport", "SupportForm")>
    Public Sub RibbonButtonOpensItsForm(button As String, opened As String)
        Dim seen = WhileShown(Sub(form) CType(GetType(TapeChartForm).GetProperty(button, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(form), KryptonRibbonGroupButton).PerformClick())
        Assert.Contains(opened, seen)
    End Sub

    ' A private field or method of a form.
    Private Shared Function Member(type As Type, name As String) As Reflection.MemberInfo
        Return type.GetMember(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)(0)
    End Function

    <Fact>
    Public Sub DoubleClickingAGroupsCellPutsTheGroupAndUnitOnTheBookingForm()
        ' The lease view's cell double-click in group mode (IsPrinterReady): a row whose column 2
        ' holds a group hands the group and the unit to the booking form first; with no database
        ' here the group's availability check then stops it with its message, before any booking opens.
        Dim printerReady As Boolean = AppState.IsPrinterReady, backup As Date = AppState.LastBackupDate
        Dim business As Date = AppState.LastBusinessDate, businessText As String = AppState.BusinessDateText, reference As Date = AppState.ReferenceDate
        Dim chart As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        Try
            AppState.IsPrinterReady = True
            AppState.LastBackupDate = Date.MaxValue
            AppState.ReferenceDate = Date.Today
            Dim grid As New FlexCell.Grid With {.Rows = 4, .Cols = 6}
            grid.Cell(0, 4).Tag = Date.Today.ToString("yyyyMMdd")
            grid.Cell(2, 1).Tag = "12"
            grid.Cell(2, 2).Tag = "5"
            grid.Cell(2, 4).Tag = "7"
            CType(Member(GetType(TapeChartForm), "_flexGrid"), Reflection.FieldInfo).SetValue(chart, grid)
            CType(Member(GetType(TapeChartForm), "_activeRow"), Reflection.FieldInfo).SetValue(chart, 2)
            CType(Member(GetType(TapeChartForm), "_activeCol"), Reflection.FieldInfo).SetValue(chart, 4)
            chart.btnLock.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            chart.ActiveDay = 12
            NewDayTests.FormsOpenedBy(Sub() CType(Member(GetType(TapeChartForm), "ValidateAndCommitCell"), Reflection.MethodInfo).Invoke(chart, {grid, EventArgs.Empty}))
            Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
            Assert.Equal(5, booking.GetInt2())
            Assert.True(booking.GetFlag1())
            Assert.Equal(12, booking.GetInt1())
        Finally
            AppState.IsPrinterReady = printerReady
            AppState.LastBackupDate = backup
            AppState.LastBusinessDate = business
            AppState.BusinessDateText = businessText
            AppState.ReferenceDate = reference
            Reports.My.MyProject.Forms.TapeChartForm = Nothing
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub TheDiscountMenuHandsTheStaysLastDiscountToTheBookingForm()
        ' The unit menu's Discount (kcmDiscount) loads the stay from the database and then hands its
        ' last discount (slots 156, 111, 157, 158) to the booking form (RecalculateTotals). No
        ' database is reachable here, so this runs that step on a loaded stay.
        Dim chart As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        Try
            Dim stay = CType(CType(Member(GetType(TapeChartForm), "_fieldValues"), Reflection.FieldInfo).GetValue(chart), Dictionary(Of Integer, String))
            For Each slot As Integer In {107, 108, 109, 110, 112}
                stay(slot) = "0"
            Next
            stay(156) = "R---"
            stay(111) = "10"
            stay(157) = "True"
            stay(158) = "Returning guest"
            NewDayTests.FormsOpenedBy(Sub() CType(Member(GetType(TapeChartForm), "RecalculateTotals"), Reflection.MethodInfo).Invoke(chart, Nothing))
            Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
            Assert.Equal("R---", booking.GetText1())
            Assert.Equal(10.0, booking.GetAmount1())
            Assert.True(booking.GetFlag2())
            Assert.Equal("Returning guest", booking.GetText2())
        Finally
            Reports.My.MyProject.Forms.TapeChartForm = Nothing
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub PickingATimeFrameInTheUnitMenuChecksThatEntryAndPutsItOnTheButton()
        ' The unit menu's time frames carry their number in Tag (LoadMenus); a click on the third one
        ' checks it and puts its caption on the unit button, whatever its caption reads. With no
        ' database here the loading after that fails with its message.
        Dim chart As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        Try
            CType(Member(GetType(TapeChartForm), "_isInitialized"), Reflection.FieldInfo).SetValue(chart, True)
            Dim frames = CType(CType(Member(GetType(TapeChartForm), "_folioMenuItems"), Reflection.FieldInfo).GetValue(chart), ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems)
            For Each caption As String In {"All", "Arrivals", "Departures", "In House"}
                frames.Items.Add(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem(caption) With {.Tag = frames.Items.Count})
            Next
            Dim third = CType(frames.Items(2), ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem)
            NewDayTests.FormsOpenedBy(Sub() chart.HandleUnitItemClick(third, EventArgs.Empty))
            Assert.True(third.Checked)
            Assert.False(CType(frames.Items(0), ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem).Checked)
            Assert.Equal("Departures", chart.btnTapChartViewUnit.Text)
        Finally
            Reports.My.MyProject.Forms.TapeChartForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ChangingTheUnitPutsTheNewUnitOnTheBookingForm()
        ' The booking form's room move (UnitChangeForm): picking a unit and pressing Change Unit
        ' gives the booking form the new unit, its customer and its unit type before the lease is
        ' saved; with no database here the save's steps then fail.
        Dim unitTypes As Dictionary(Of Integer, Integer) = AppState.IndexMap
        Try
            AppState.IndexMap = New Dictionary(Of Integer, Integer) From {{21, 3}}
            Dim change As New UnitChangeForm
            change.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            change.dgSelectUnits.Columns.Clear()
            For column As Integer = 0 To 10
                change.dgSelectUnits.Columns.Add("c" & column, "c" & column)
            Next
            change.dgSelectUnits.Rows.Add(21, "", "", 1, 0, 0, "", "", "", 7, 0)
            change.dgSelectUnits.Rows(0).Selected = True
            NewDayTests.FormsOpenedBy(Sub() CType(Member(GetType(UnitChangeForm), "btnChangeUnit_Click"), Reflection.MethodInfo).Invoke(change, {change.btnChangeUnit, EventArgs.Empty}))
            Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
            Assert.Equal(21, booking.GetInt1())
            Assert.Equal(7, booking.GetInt2())
            Assert.Equal(3, booking.GetInt6())
        Finally
            AppState.IndexMap = unitTypes
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub AnErrorInTheRuleGridsAllRowLeavesTheGridRedrawing()
        ' A click on the "all" row of the booking control rule grid turns redraw off for the bulk
        ' update; a day header that is no stored date ends it in the handler's Catch, which must
        ' turn redraw back on, or the grid never paints again.
        Dim chart As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        Dim host As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0), .Size = New Size(500, 300)}
        Dim grid As New FlexCell.Grid With {.Dock = DockStyle.Fill, .Rows = 5, .Cols = 5, .Tag = 1}
        Try
            host.Controls.Add(grid)
            host.Show()
            Application.DoEvents()
            Dim x As Integer = grid.Column(0).Width + grid.Column(1).Width + grid.Column(2).Width + 5
            Dim y As Integer = grid.Row(0).Height + grid.Row(1).Height + grid.Row(2).Height + 3
            Cursor.Position = grid.PointToScreen(New Point(x, y))
            NewDayTests.FormsOpenedBy(Sub() chart.HandleGridClick(grid, EventArgs.Empty))
            Assert.True(grid.AutoRedraw)
        Finally
            host.Close()
            Reports.My.MyProject.Forms.TapeChartForm = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ChangingTheUnitWithNoUnitPickedLeavesTheBookingFormsUnit()
        ' Pressing Change Unit in the room move (UnitChangeForm) while no unit row is selected
        ' changes nothing: the booking form keeps its unit, customer and unit type.
        Dim booking As ReservationForm = Reports.My.MyProject.Forms.ReservationForm
        Try
            booking.SetInt1(21) : booking.SetInt2(7) : booking.SetInt6(3)
            Dim change As New UnitChangeForm
            change.optChangeUnit.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            change.dgSelectUnits.Columns.Clear()
            For column As Integer = 0 To 10
                change.dgSelectUnits.Columns.Add("c" & column, "c" & column)
            Next
            NewDayTests.FormsOpenedBy(Sub() CType(Member(GetType(UnitChangeForm), "btnChangeUnit_Click"), Reflection.MethodInfo).Invoke(change, {change.btnChangeUnit, EventArgs.Empty}))
            Assert.Equal(21, booking.GetInt1())
            Assert.Equal(7, booking.GetInt2())
            Assert.Equal(3, booking.GetInt6())
        Finally
            Reports.My.MyProject.Forms.ReservationForm = Nothing
        End Try
    End Sub

End Class
