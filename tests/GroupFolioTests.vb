Imports Reports

''' <summary>
''' 008's group, folio and rate files: the stay allocation that the group transfer and the folio's
''' group check-in fill without showing it, the rate grid's layout, the group unit check and the guest list forms.
''' </summary>
Public Class GroupFolioTests

    ' Runs body while a timer closes the message boxes that the error paths open (no database
    ' here), so no modal box holds the test.
    Private Shared Sub WithBoxesClosed(ByVal body As Action)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If open.Modal Then open.Close()
                Next
            End Sub
        timer.Start()
        Try
            body()
        Finally
            timer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AStayAllocationNeedsItsKeyAUnitAndADepartureAfterTheArrival()
        Dim allocation As New StayAllocationForm
        allocation.SetUniqueId(Guid.NewGuid.ToString)
        allocation.SetUnitId(12)
        allocation.SetArrivalDate(#3/1/2026#)
        allocation.SetDepartureDate(#3/4/2026#)
        Assert.True(allocation.ValidateInput())
        Assert.Equal(12, allocation.GetUnitId())

        allocation.SetDepartureDate(#3/1/2026#)
        Assert.False(allocation.ValidateInput())
        allocation.SetDepartureDate(#3/4/2026#)
        allocation.SetUnitId(0)
        Assert.False(allocation.ValidateInput())
        allocation.SetUnitId(12)
        allocation.SetUniqueId("")
        Assert.False(allocation.ValidateInput())
    End Sub

    <Fact>
    Public Sub TheRateGridHasOneColumnPerHistoryValueInEachMode()
        Using grid As New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
            Dim builder As New GridBuilder
            builder.BuildColumns(grid, False)
            Assert.Equal(15, grid.Columns.Count)
            builder.BuildColumns(grid, True)
            Assert.Equal(11, grid.Columns.Count)
        End Using
    End Sub

    ' A seat grid as the allocation form keeps them: unit id, member, unit name.
    Private Shared Function SeatGrid() As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        Dim grid As New ComponentFactory.Krypton.Toolkit.KryptonDataGridView With {.AllowUserToAddRows = False}
        grid.Columns.Add("id", "") : grid.Columns.Add("member", "") : grid.Columns.Add("unit", "")
        Return grid
    End Function

    <Fact>
    Public Sub AUnitLeftOverWhenSpreadOverTheSeatGroupsKeepsItsTag()
        ' One unit over two seat groups is the leftover row for group 1; it carries the unit's
        ' tag like the rows of the equal share.
        Dim sync As New GridDataSync
        Dim colours = CType(GetType(GridDataSync).GetField("cat_forecolor_sql", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(sync), Dictionary(Of Integer, Integer))
        colours(5) = Color.Red.ToArgb()
        Dim units = SeatGrid()
        units.Rows.Add(5, "", "Room 5")
        Dim seats = {SeatGrid(), SeatGrid(), SeatGrid()}
        sync.SplitRowsAcrossGrids(units, SeatGrid(), seats, 2, 2, "U5")
        Assert.Equal(1, seats(1).RowCount)
        Assert.Equal("U5", seats(1).Rows(0).Cells(2).Tag)
        Assert.Equal(0, seats(2).RowCount)
    End Sub

    <Fact>
    Public Sub AGroupUnitIsOnlyTakenWhenARowIsSelected()
        Using grid As New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
            grid.Columns.Add("unit", "")
            Assert.False(New RateImporter().ConfirmSelection(grid))
        End Using
    End Sub

    <Fact>
    Public Sub TheGuestDatabaseListOpensWithItsTickAllBox()
        WithBoxesClosed(
            Sub()
                Using list As New GuestListForm2
                    list.Show()
                    Application.DoEvents()
                    Assert.True(list.Visible)
                    Assert.Same(list.gbMiddle.Panel, list.chkAll.Parent)
                    list.Close()
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintComesBackWhenASearchFindsGuestsAfterAnEmptyOne()
        ' The load's search finds nobody (no database here), which turns Print off; once the
        ' bound list has a guest, the print right turns it back on.
        Dim right As Integer = AppState.PrintGuestDataRight
        AppState.PrintGuestDataRight = 1
        Try
            WithBoxesClosed(
                Sub()
                    Using list As New GuestListForm2
                        list.Show()
                        Application.DoEvents()
                        Assert.False(list.btnPrint.Enabled)
                        CType(list.dgList.DataSource, DataTable).Rows.Add()
                        GetType(GuestListForm2).GetMethod("ControlButtons", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(list, Nothing)
                        Assert.True(list.btnPrint.Enabled)
                        list.Close()
                    End Using
                End Sub)
        Finally
            AppState.PrintGuestDataRight = right
        End Try
    End Sub

    <Fact>
    Public Sub CancelOnTheDefaultRatePromptLeavesTheStayUnsaved()
        ' The prompt offers Yes, No and Cancel; Cancel, like No, ends the click before the save
        ' (whose attempt here, with no database, opens a box of its own).
        Dim boxes As Integer = 0
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not open.Modal OrElse Not open.Visible OrElse "seen".Equals(open.Tag) Then Continue For
                    open.Tag = "seen"
                    boxes += 1
                    open.DialogResult = DialogResult.Cancel
                Next
            End Sub
        timer.Start()
        Try
            Using allocation As New StayAllocationForm
                GetType(StayAllocationForm).GetMethod("btnOkDefaultRate_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(allocation, {allocation, EventArgs.Empty})
                Assert.False(allocation.DialogAccepted)
            End Using
        Finally
            timer.Stop()
        End Try
        Assert.Equal(1, boxes)
    End Sub

    <Fact>
    Public Sub ConfirmedTaxExemptionListsEndWithoutASeparator()
        ' The folio's tax remark link (GuestFolioForm2.BookingRules.vb) opens TaxExemptForm with the stay's tax
        ' ids and passes the lists it hands back on to the folio's saved queries. Ticking the row
        ' of tax 102 and saving leaves 101 unticked: each list keeps its items, joined by ", ",
        ' with no separator left at the end.
        Dim exempt As New TaxExemptForm
        Dim ids As New ArrayList From {101, 102}
        Dim saved As Boolean = False, pressed As Boolean = False
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If Not open.Visible Then Continue For
                    If open Is exempt Then
                        If pressed Then Continue For
                        pressed = True
                        exempt.BeginInvoke(
                            Sub()
                                exempt.dgTax.Columns.Clear()
                                For column As Integer = 0 To 3
                                    exempt.dgTax.Columns.Add(New DataGridViewTextBoxColumn())
                                Next
                                exempt.dgTax.Rows.Add("", 102, "", True)
                                exempt.btnOK.PerformClick()
                            End Sub)
                    Else
                        ' Yes to "save to the database?"; the error boxes (no database) close.
                        Dim yes As Button = NewDayTests.AnswerButton(open, DialogResult.Yes)
                        If yes IsNot Nothing Then open.BeginInvoke(Sub() yes.PerformClick()) Else open.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            saved = exempt.ShowTaxExemptDialog(New DataTable, "", "STATE", 7, ids, New ArrayList)
        Finally
            timer.Stop()
            exempt.Dispose()
        End Try
        Assert.True(saved)
        Assert.Equal("101", exempt.GetExemptIdList())
        Assert.Equal("102", exempt.GetNewExemptIdList())
    End Sub

End Class
