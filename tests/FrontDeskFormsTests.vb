Imports Reports

''' <summary>
''' 008's front-desk forms brought into the build: housekeeping unit moves, the room-status filter,
''' the room rate form's date range and the restore of archived receipts; and jobs that reach their
''' forms under the callers' other names. No database is reachable, so the error paths' message
''' boxes are closed from a timer.
''' </summary>
Public Class FrontDeskFormsTests

    ' Runs show while a timer closes every open form but the one of type keep; once keep is
    ' visible, act runs on it once, posted outside the tick so the timer goes on closing the
    ' message boxes act raises (act may close keep).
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
    Public Sub HousekeepingMovesOnlyTheSelectedUnitsToOccupiedDirty()
        Dim form As New HousekeepingForm
        Dim checkIn As Object() = Nothing, occupiedDirty As Object() = Nothing
        ' The grids are read before the close: closing reloads them from the database.
        RunWithForm(Sub() form.ShowDialog(), GetType(HousekeepingForm),
            Sub(f)
                Dim loader As New StatusGridLoader
                form.dgCheckIn.Columns.Clear() : form.dgOccpiedDirty.Columns.Clear()
                loader.SetupColumns(form.dgCheckIn)
                loader.SetupColumns(form.dgOccpiedDirty)
                form.dgCheckIn.Rows.Add(11, "101", 1, 0, Color.White.ToArgb())
                form.dgCheckIn.Rows.Add(12, "102", 1, 0, Color.White.ToArgb())
                form.dgCheckIn.ClearSelection()
                form.dgCheckIn.Rows(1).Selected = True
                form.btnOccupiedDirty.PerformClick()
                checkIn = form.dgCheckIn.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value).ToArray()
                occupiedDirty = form.dgOccpiedDirty.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value).ToArray()
                f.Close()
            End Sub)
        Assert.Equal(New Object() {"101"}, checkIn)
        Assert.Equal(New Object() {12}, occupiedDirty)
    End Sub

    ' Double-clicking the vacant grid moves the selected units not yet ready (status 4) to clean,
    ' and takes them out of vacant, whichever selected row comes first; a ready one (status 1)
    ' stays.
    <Fact>
    Public Sub DoubleClickingVacantMovesEachSelectedUnitNotReadyOnce()
        Dim form As New HousekeepingForm
        Dim vacant As Object() = Nothing, clean As Object() = Nothing
        RunWithForm(Sub() form.ShowDialog(), GetType(HousekeepingForm),
            Sub(f)
                Dim loader As New StatusGridLoader
                form.dgVacant.Columns.Clear() : form.dgClean.Columns.Clear()
                loader.SetupColumns(form.dgVacant)
                loader.SetupColumns(form.dgClean)
                form.dgVacant.Rows.Add(21, "201", 1, 0, Color.White.ToArgb())
                form.dgVacant.Rows.Add(22, "202", 4, 0, Color.White.ToArgb())
                form.dgVacant.Rows.Add(23, "203", 4, 0, Color.White.ToArgb())
                form.dgVacant.ClearSelection()
                form.dgVacant.Rows(2).Selected = True
                form.dgVacant.Rows(1).Selected = True
                form.dgVacant.Rows(0).Selected = True
                GetType(HousekeepingForm).GetMethod("dgVacant_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form.dgVacant, EventArgs.Empty})
                vacant = form.dgVacant.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value).ToArray()
                clean = form.dgClean.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value).ToArray()
                f.Close()
            End Sub)
        Assert.Equal(New Object() {"201"}, vacant)
        Assert.Equal(New Object() {"202", "203"}, clean)
    End Sub

    ' The presentation picker (booking charges) hands back the ticked row once OK is pressed.
    <Fact>
    Public Sub ThePresentationPickerHandsBackTheTickedRowOnOk()
        Dim source As New ComponentFactory.Krypton.Toolkit.KryptonDataGridView
        For c As Integer = 0 To 8
            source.Columns.Add("c" & c, "")
        Next
        source.Rows.Add(False, False, "Presentation Name", "Lobby", "T1", "10", "", "", "4")
        Dim picker As New ItemSelectionForm
        RunWithForm(Sub() picker.ShowItems(source), GetType(ItemSelectionForm),
            Sub(f)
                picker.dgList.Item(0, 0).Value = True
                picker.btnOk.PerformClick()
                f.Close()
            End Sub)
        Assert.Equal("Lobby", picker.GetSelectedCode())
        Assert.Equal(4, picker.GetSelectedId())
    End Sub

    <Fact>
    Public Sub ClosingTheRoomStatusDialogGivesNoFilterAndNoOk()
        Dim ok As Boolean = True, reservation As Boolean = True
        Dim filter As String = "unset"
        RunWithForm(Sub() filter = New RoomStatusDialog().ShowStatusDialog(ok, reservation),
                    GetType(RoomStatusDialog), Sub(f) CType(f, RoomStatusDialog).btnClose.PerformClick())
        Assert.Equal("", filter)
        Assert.False(ok)
        Assert.False(reservation)
    End Sub

    ' The business source list's Add opens the business source form for a new record.
    <Fact>
    Public Sub TheBusinessSourceListsAddOpensTheBusinessSourceForm()
        Dim right As Integer = AppState.AddBusinessSourceRight
        AppState.AddBusinessSourceRight = 1
        Try
            Dim seen = AppSettingsTests.WhileShown(Function() New BusinessSourceListForm, Sub(list) list.btnAdd.PerformClick())
            Assert.Contains("BusinessSourceForm", seen)
        Finally
            AppState.AddBusinessSourceRight = right
        End Try
    End Sub

    ' The folio's report menu puts its notice (a hidden string, so "") on the main window's
    ' status bar before it reads the stay; the index reset to -1 that re-enters it reads nothing,
    ' so no error box comes of the query.
    <Fact>
    Public Sub TheFolioReportMenuPutsItsNoticeOnTheMainWindowAndItsResetRunsNoQuery()
        Dim chart As TapeChartForm = Reports.My.MyProject.Forms.TapeChartForm
        chart.lblBlankArea.Text = "unset"
        Dim folio As New GuestFolioForm
        Dim seen = NewDayTests.FormsOpenedBy(Sub() GetType(GuestFolioForm).GetMethod("OnFolioMenuThreeSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(folio, {folio.kcmFolio2, EventArgs.Empty}))
        Dim status As String = chart.lblBlankArea.Text
        Reports.My.MyProject.Forms.TapeChartForm = Nothing
        Assert.Equal("", status)
        Assert.Empty(seen)
    End Sub

    <Fact>
    Public Sub RestoringFromAMissingBackupFileCopiesNothing()
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".mdb")
        ' Mono has no OLE DB provider; the file check comes before the connection is used.
        Assert.False(New ComboBoxLoader().CopyRecord(5, Nothing, missing))
    End Sub

    ' With an unsaved change, Cancel at the business source form's close prompt keeps the form
    ' open and in use; the clean-up of a close (the editing flag among it) waits for the close
    ' that goes ahead.
    <Fact>
    Public Sub CancelAtTheBusinessSourceFormsClosePromptKeepsItInUse()
        Dim editing As Boolean = AppState.IsEditing
        Dim form As New BusinessSourceForm
        Dim answer As DialogResult = DialogResult.Cancel
        ' Answers every box but the form: the error boxes of a run without the server, and the prompt.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form AndAlso f.Visible AndAlso f.Modal).ToList()
                    open.DialogResult = answer
                Next
            End Sub
        timer.Start()
        Try
            form.Show()
            AppState.IsEditing = True
            form.txtName.Text = "Harbour Tours"
            form.Close()
            Assert.True(form.Visible)
            Assert.True(AppState.IsEditing)
            answer = DialogResult.No
            form.Close()
            Assert.False(AppState.IsEditing)
        Finally
            timer.Stop()
            AppState.IsEditing = editing
        End Try
    End Sub

    ' A user name with two spaces in a row still lets a password that holds none of its words
    ' through the password rules, with no warning.
    <Fact>
    Public Sub ChangingThePasswordOfAUserNameWithTwoSpacesInARowIsAllowed()
        Dim form As New ChangePasswordForm
        form.txtUserName.Text = "SALES  ADMIN"
        form.txtNewPassword.Text = "night2024"
        Dim valid As Boolean = False
        Dim seen = NewDayTests.FormsOpenedBy(Sub() valid = CBool(GetType(ChangePasswordForm).GetMethod("ValidateData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)))
        form.Dispose()
        Assert.Empty(seen)
        Assert.True(valid)
    End Sub

    ' Unticking one document row while every row is ticked clears the select-all box only; the
    ' other rows keep their ticks.
    <Fact>
    Public Sub UntickingOneDocumentRowKeepsTheOtherRowsTicked()
        Dim guest As New GuestDetailsForm3
        guest.dgDocumentType.Columns.Add(New DataGridViewCheckBoxColumn())
        guest.dgDocumentType.Rows.Add(False)
        guest.dgDocumentType.Rows.Add(False)
        guest.dgDocumentType.Rows.Add(False)
        guest.chkAll.Checked = True
        GetType(GuestDetailsForm3).GetMethod("OnDocumentTypeCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(guest, {guest.dgDocumentType, New DataGridViewCellEventArgs(0, 0)})
        Dim ticks = guest.dgDocumentType.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells(0).Value)).ToArray()
        guest.Dispose()
        Assert.Equal(New Boolean() {True, True, True}, ticks)
    End Sub

    ' Save and close whose contact save fails keeps the guest form open with what was entered.
    <Fact>
    Public Sub AFailedSaveAndCloseKeepsTheGuestFormOpen()
        Dim guest As New GuestDetailsForm3
        Dim open As Boolean = False
        RunWithForm(Sub() guest.ShowGuestDialog("Edit", 0, 0), GetType(GuestDetailsForm3),
            Sub(f)
                guest.txtFullName.Text = "Ana Cruz"
                guest.btnSaveClose.PerformClick()
                open = guest.Visible
                f.Close()
            End Sub)
        Assert.True(open)
    End Sub

    ' A changed remark on a document that is no card counts as an unsaved change: closing asks
    ' first, and No keeps the form.
    <Fact>
    Public Sub AnEditedDocumentRemarkIsAskedAboutBeforeClosing()
        Dim document As New GuestDocumentForm
        ' The baselines as the form takes them on load: the empty boxes match their empty tags,
        ' the date pickers get theirs here.
        For Each picker In {document.dtpIssueDate, document.dtpExpireDate, document.dtpValidFrom, document.dtpValidTill}
            picker.Tag = Trim(picker.Value)
        Next
        document.txtRemark.Text = "Copy kept at the desk"
        Dim asked As Boolean = False, keep As Boolean = False
        ' The prompt has Yes and No only, so it closes through its No button.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot document AndAlso f.Visible).ToList()
                    Dim no As Button = NewDayTests.AnswerButton(open, DialogResult.No)
                    If no IsNot Nothing Then asked = True : no.PerformClick()
                Next
            End Sub
        timer.Start()
        Try
            keep = CBool(GetType(GuestDocumentForm).GetMethod("ConfirmDiscardChanges", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(document, Nothing))
        Finally
            timer.Stop()
            document.Dispose()
        End Try
        Assert.True(asked)
        Assert.True(keep)
    End Sub

    ' On a month's last day the room rate form's This Month runs the range to the end of the next
    ' month, whether or not another date button was pressed first.
    <Fact>
    Public Sub ThisMonthOnAMonthsLastDayRunsToTheEndOfTheNextMonth()
        Dim saved As Object() = {AppState.ReferenceDate, AppState.LastBackupDate}
        AppState.ReferenceDate = #4/30/2026# : AppState.LastBackupDate = #12/31/2027#
        Dim toDate As Date
        Try
            Dim form As New RoomRateForm
            RunWithForm(Sub() form.ShowDialog(), GetType(RoomRateForm),
                Sub(f)
                    form.btnThisMonth.PerformClick()
                    toDate = form.dtpToDate.Value.Date
                    f.Close()
                End Sub)
        Finally
            AppState.ReferenceDate = CDate(saved(0)) : AppState.LastBackupDate = CDate(saved(1))
        End Try
        Assert.Equal(#5/31/2026#, toDate)
    End Sub

    <Fact>
    Public Sub RightClickingARowWhileNoRowIsSelectedSelectsItAndGivesTheMenu()
        ' The reservation search grid's MouseDown (ReservationSearchForm) moves the selection to
        ' the right-clicked row and hands the grid the row menu, also when no row was selected.
        Dim search As New ReservationSearchForm
        Dim host As New Form With {.ShowInTaskbar = False, .Size = New Size(400, 300)}
        Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AllowUserToAddRows = False}
        grid.Columns.Add("c", "c")
        grid.Rows.Add(3)
        host.Controls.Add(grid)
        Try
            host.Show()
            grid.ClearSelection()
            Dim cell As Rectangle = grid.GetCellDisplayRectangle(0, 1, False)
            search.GetType().GetMethod("dgReservation_MouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(search, {grid, New MouseEventArgs(MouseButtons.Right, 1, cell.X + 2, cell.Y + 2, 0)})
            Assert.True(grid.Rows(1).Selected)
            Assert.Same(search.cmsCheckIn, grid.ContextMenuStrip)
        Finally
            host.Dispose()
            search.Dispose()
        End Try
    End Sub

End Class
