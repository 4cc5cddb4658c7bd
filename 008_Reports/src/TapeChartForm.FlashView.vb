' Drives the flash view tab of the tape chart form. A date picker chooses the first date shown,
' and each change clears and refills the flash grid and the chart grid through the availability
' loader, then sets the navigation buttons against ReferenceDate (the lower bound) and
' LastBackupDate (the upper bound). The toolbar buttons only move the picker value, so every
' reload from them passes through the ValueChanged handler. Mouse down and key up on the grid
' store the active row and column in shared fields and fill the detail labels, and a double click
' reads those fields to switch tabs. Date checks and date posting run parameterized queries and
' stored procedures on AppState.DbConnection, and a timer re-checks the license and refreshes the
' floor view.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Flash View Tab Events"

    ''' <summary>
    ''' Runs on every picker change, including values set by the navigation buttons, and
    ''' ApplyPendingUpdates also calls it directly. While _isLoaded is False nothing reloads, so
    ''' values set during form setup are ignored.
    ''' </summary>
    Private Sub OnFlashDateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFlashUnitTypeInvDate.ValueChanged

        If Not _isLoaded Then Exit Sub

        Try
            ' Dates before ReferenceDate are blocked only when AccessPastDatesRight is 0. When
            ' blocked, the grids keep the previous date's data, and Exit Sub still passes through
            ' Finally.
            If dtpFlashUnitTypeInvDate.Value < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(1029, Resources2.StringTable.GetString2(179964)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If


            ' Clears from row 2 and column 2 onward. Header rows 0–1 and columns 0–1 survive
            ' because the click handlers read the date tags in row 0 and the unit type tags in
            ' column 0. The range is then unlocked so it can be refilled.
            flxFlashView.Range(2, 2, flxFlashView.Rows - 1, flxFlashView.Cols - 1).ClearAll()
            flxFlashView.Range(2, 2, flxFlashView.Rows - 1, flxFlashView.Cols - 1).Locked = False


            ' The picked date becomes the shared business date before loading, so the loaders and
            ' the cell handlers start from the same date.
            AppState.LastBusinessDate = dtpFlashUnitTypeInvDate.Value
            AppState.BusinessDateText = DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True)


            ' Theme colours are reapplied from AppState on each reload, and users may resize rows
            ' only.
            With flxFlashView
                .BackColorFixed = AppState.BackColorPrimary
                .BackColorFixedSel = AppState.BackColorSecondary
                .GridColor = AppState.BorderColorPrimary
                .CellBorderColorFixed = AppState.BorderColorSecondary
                .AllowUserResizing = FlexCell.ResizeEnum.Rows
            End With


            ' The Finally block resets the cursor again, so a loader exception does not leave the
            ' wait cursor showing.
            Me.Cursor = Cursors.WaitCursor

            'FC Data Population
            _flashUnitService.LoadDateRange(_flashData, dtpFlashUnitTypeInvDate.Value.Date)
            ' Order matters here. The flash data is loaded first, then the flash grid is filled,
            ' and the chart grid is built last because FillReportGrid takes the filled
            ' flxFlashView as an input.
            _availabilityLoader.FillGridValues(flxFlashView, dtpFlashUnitTypeInvDate.Value, chkCurrentStatusInventory.Checked, cboFlashViewTranStatus.SelectedIndex)
            'Chart Data Population
            _availabilityLoader.FillReportGrid(flxChartGrid, flxFlashView, dtpFlashUnitTypeInvDate.Value, chkCurrentStatusInventory.Checked)

            Me.Cursor = Cursors.Default

            ' On the first inner tab, the top-left data cell gets focus and a synthetic
            ' right-button click is sent at its bounds. ShowCellDetails then fills the detail
            ' labels as if the user had clicked that cell.
            If tabFlashViewInventory.SelectedIndex = 0 Then
                flxFlashView.Cell(2, 2).SetFocus()

                Dim mouseArgs As New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, flxFlashView.ActiveCell.Bounds.X, flxFlashView.ActiveCell.Bounds.Y, 0)
                ShowCellDetails(sender, mouseArgs)
            End If

            flxFlashView.Refresh()


            'Set MoveBackward/MoveFirst Button State
            If dtpFlashUnitTypeInvDate.Value = AppState.ReferenceDate Then
                tsbFlashViewMoveFirst.Enabled = False
                tsbFlashViewMovePrev.Enabled = False
            ElseIf ((AppState.ReferenceDate.AddDays(7)) > dtpFlashUnitTypeInvDate.Value) Then
                tsbFlashViewMoveFirst.Enabled = True
                tsbFlashViewMovePrev.Enabled = True
                tsbFlashViewMaxDate.Enabled = True
            ElseIf DateFormatting.FormatDate(dtpFlashUnitTypeInvDate.Value, False, True, True) > DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                tsbFlashViewMoveFirst.Enabled = True
                tsbFlashViewMovePrev.Enabled = True
                tsbFlashViewMaxDate.Enabled = True
            End If

            ' tsbFlashViewMoveFirst runs MovePreviousWeek, so it stays off until a full week lies
            ' between ReferenceDate and the shown date.
            If dtpFlashUnitTypeInvDate.Value < AppState.ReferenceDate.AddDays(7) Then
                tsbFlashViewMoveFirst.Enabled = False
            End If

            'Set MoveFoward/MoveLast Button State
            If dtpFlashUnitTypeInvDate.Value = AppState.LastBackupDate Then
                tsbFlashViewMoveNext.Enabled = False
                tsbFlashViewMoveLast.Enabled = False
            ElseIf ((dtpFlashUnitTypeInvDate.Value.AddDays(7)) > AppState.LastBackupDate) Then
                tsbFlashViewMoveLast.Enabled = False
                tsbFlashViewMoveNext.Enabled = True
            Else
                tsbFlashViewMoveNext.Enabled = True
                tsbFlashViewMoveLast.Enabled = True

            End If

        Catch ex As Exception
            ' After a failure the range cleared above is not restored, so the grid may stay empty
            ' or partly filled.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(179968), ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Steps back one week but never before ReferenceDate. For example, with ReferenceDate 1 Mar
    ''' and a value of 5 Mar, 26 Feb is too early, so the value becomes 1 Mar. Setting the value
    ''' raises ValueChanged, which reloads the grids.
    ''' </summary>
    Private Sub MovePreviousWeek(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFlashViewMoveFirst.Click
        If dtpFlashUnitTypeInvDate.Value.AddDays(-7).Date < AppState.ReferenceDate Then
            dtpFlashUnitTypeInvDate.Value = AppState.ReferenceDate.Date
        Else
            dtpFlashUnitTypeInvDate.Value = dtpFlashUnitTypeInvDate.Value.AddDays(-7)
        End If

    End Sub

    ''' <summary>
    ''' Steps forward one week, clamped to LastBackupDate. For example, with a bound of 31 Mar and a
    ''' value of 27 Mar, the value becomes 31 Mar rather than 3 Apr.
    ''' </summary>
    Private Sub MoveNextWeek(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFlashViewMoveLast.Click
        If dtpFlashUnitTypeInvDate.Value.AddDays(7).Date > AppState.LastBackupDate Then
            dtpFlashUnitTypeInvDate.Value = AppState.LastBackupDate.Date
        Else
            dtpFlashUnitTypeInvDate.Value = dtpFlashUnitTypeInvDate.Value.AddDays(7)
        End If


    End Sub

    ''' <summary>
    ''' Steps forward one day using the same clamp to LastBackupDate as the week step.
    ''' </summary>
    Private Sub MoveNextDay(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFlashViewMoveNext.Click
        If dtpFlashUnitTypeInvDate.Value.AddDays(1).Date > AppState.LastBackupDate Then
            dtpFlashUnitTypeInvDate.Value = AppState.LastBackupDate.Date
        Else
            dtpFlashUnitTypeInvDate.Value = dtpFlashUnitTypeInvDate.Value.AddDays(1)
        End If


    End Sub

    ''' <summary>
    ''' Steps back one day, clamped to ReferenceDate.
    ''' </summary>
    Private Sub MovePreviousDay(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFlashViewMovePrev.Click
        If dtpFlashUnitTypeInvDate.Value.AddDays(-1).Date < AppState.ReferenceDate Then
            dtpFlashUnitTypeInvDate.Value = AppState.ReferenceDate.Date
        Else
            dtpFlashUnitTypeInvDate.Value = dtpFlashUnitTypeInvDate.Value.AddDays(-1)
        End If
    End Sub

    ''' <summary>
    ''' Jumps straight to ReferenceDate, the same lower bound the back buttons clamp to.
    ''' </summary>
    Private Sub MoveToFirstDate(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFlashViewMaxDate.Click
        dtpFlashUnitTypeInvDate.Value = AppState.ReferenceDate
    End Sub

    ''' <summary>
    ''' Drill-down from a grid cell. It relies on _activeRow and _activeCol, which ShowCellDetails
    ''' stores on the MouseDown that comes before the double click.
    ''' </summary>
    Private Sub OnGridCellActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxFlashView.DoubleClick

        If Not AppState.AllowGridDrillDown Then Exit Sub
        Try

            ' Rejects the header rows and columns and the last row, which ShowCellDetails treats
            ' separately when it asks for balances.
            If _activeCol = flxFlashView.Cols Or _activeRow = flxFlashView.Rows - 1 Or _activeCol < 2 Or _activeRow < 2 Then Exit Sub
            If flxFlashView.ActiveCell.Row = 0 And flxFlashView.ActiveCell.Col = 0 Then Exit Sub

            ' From column 3 on, the business date is taken from the row 0 tag of the clicked
            ' column, and an empty tag cancels the drill-down. Column 2 keeps the date set on
            ' mouse down.
            If _activeRow >= 2 And _activeCol >= 3 Then

                If flxFlashView.Cell(0, _activeCol).Tag = "" Then Exit Sub
                AppState.LastBusinessDate = DateFormatting.FormatDate(flxFlashView.Cell(0, _activeCol).Tag, True, True, True)
                AppState.BusinessDateText = DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True)
            End If

            ' Val returns 0 for empty or non-numeric text, so such cells get the stop message just
            ' like zero counts do.
            If Val(flxFlashView.Cell(_activeRow, _activeCol).Text) <= 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(179972) & AppState.AppName & Resources2.StringTable.GetString2(179976), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            Else

                ' The unit type id comes from the column 0 tag. _currentIndex is set to the same
                ' index as the tab selected below.
                _lastVisibleRow = CInt(Val(flxFlashView.Cell(_activeRow, 0).Tag))
                _currentIndex = 3

                ' Sets a property on the sender, whose name comes from the string table, to -1
                ' through late binding.
                CallByName(sender, Resources2.StringTable.GetString2(179980), CallType.Let, -1)

                ' These calls go through the My.Forms default instance of TapeChartForm, not
                ' through Me.
                My.Forms.TapeChartForm.SelectTab(3)
                My.Forms.TapeChartForm.SetMaxRetries(_lastVisibleRow)

                ' ApplyPendingUpdates runs after the floor selection and reloads according to
                ' ConfigValue102.
                ApplyFloorSelection(sender, e)
                ApplyPendingUpdates()

            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(179984), ex.Message, "")
        Finally
            ' The status is cleared on every path, including the early Exit Sub returns inside the
            ' Try.
            My.Forms.SetStatus(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For every key except Apps, a right-button click is replayed at the active cell, so keyboard
    ''' moves also refresh the detail labels.
    ''' </summary>
    Private Sub flxFlashView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles flxFlashView.KeyUp

        If Not e.KeyCode = Keys.Apps Then
            _contextMenuOpen = True

            Dim mouseArgs As New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, flxFlashView.ActiveCell.Bounds.X, flxFlashView.ActiveCell.Bounds.Y, 0)
            ShowCellDetails(sender, mouseArgs)
        End If


    End Sub

    ''' <summary>
    ''' Fills the detail panel for the cell under the given point. Besides handling MouseDown, it is
    ''' called with synthetic arguments from the date handler and from KeyUp.
    ''' </summary>
    Private Sub ShowCellDetails(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles flxFlashView.MouseDown
        Dim counts As Dictionary(Of Integer, Integer)
        Dim unitTypeId As Integer
        Dim selectedDate As Date


        Dim hitCell As FlexCell.Cell

        Try

            hitCell = flxFlashView.HitTest(e.X, e.Y)

            ' A point outside any cell leaves the stored active row and column unchanged.
            If hitCell Is Nothing Then Exit Sub


            ' These fields carry the last hit cell to the double-click handler.
            _activeRow = hitCell.Row
            _activeCol = hitCell.Col

            ' Any column past 1 updates the business date from its row 0 tag, even when the click
            ' is on a header row.
            If hitCell.Col > 1 Then

                AppState.LastBusinessDate = DateFormatting.FormatDate(flxFlashView.Cell(0, hitCell.Col).Tag, True, True, True)
                AppState.BusinessDateText = DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True)
            End If


            ' The labels are filled only for data cells, that is, rows and columns 2 and above.
            If hitCell.Col > 1 And hitCell.Row > 1 Then

                SetFlashLabelsVisible(True)

                ' Val on the column 0 tag gives the unit type id, and a non-numeric tag yields 0.
                unitTypeId = Val(flxFlashView.Cell(hitCell.Row, 0).Tag)
                selectedDate = DateFormatting.FormatDate(flxFlashView.Cell(0, hitCell.Col).Tag, True, True, True)

                lblFlashUnitTypeValue.Text = flxFlashView.Cell(hitCell.Row, 0).Text
                lblFlashUnitTypeValue.ForeColor = flxFlashView.Cell(hitCell.Row, 0).ForeColor
                lblFlashUnitType.ForeColor = flxFlashView.Cell(hitCell.Row, 0).ForeColor
                lblFlashDateValue.Text = Format(selectedDate, AppState.dateFormat)

                ' The last grid row is passed as True and all other rows as False. The returned
                ' dictionary must hold keys 0 to 5. A missing key throws, the Catch below handles
                ' it, and the labels stay partly updated.
                counts = _availabilityLoader.GetElementBalance(unitTypeId, selectedDate, IIf(hitCell.Row = flxFlashView.Rows - 1, True, False))

                lblFlashTotalUnitValue.Text = counts(0)
                lblFlashCheckInUnitValue.Text = counts(1)
                lblFlashReservedUnitValuee.Text = counts(2)
                lblFlashBookedUnitValue.Text = counts(3)
                ' The web-uploaded count is always shown as 0 and is not read from counts.
                lblFlashWebUploadedUnitValue.Text = 0
                lblFlashBlockUnitValue.Text = counts(4)
                lblFlashTotalAvailableUnitValue.Text = counts(5)

                'Update Extra Plan Rate textbox
                Dim ratePlan As String = _availabilityLoader.GetElementPrices(unitTypeId, selectedDate)
                lblFlashUnitTypePlanValue.Text = flxFlashView.Cell(hitCell.Row, 0).Text
                lblFlashUnitTypePlanValue.ForeColor = flxFlashView.Cell(hitCell.Row, 0).ForeColor
                lblFlashUnitTypePlan.ForeColor = flxFlashView.Cell(hitCell.Row, 0).ForeColor

                ' A new Font is built on each click, using a face name from the string table at 9
                ' points.
                txtFlashPlanTypeRate.StateCommon.Content.Font = New Font(Resources2.StringTable.GetString2(179988), 9, FontStyle.Regular)
                txtFlashPlanTypeRate.Text = ratePlan

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(179992), ex.Message, "")
        Finally
            ' Only the local reference is dropped here.
            hitCell = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the date header and the chart grid for the current picker date without refilling
    ''' the flash values. It is guarded by _isInitialized, not by _isLoaded.
    ''' </summary>
    Private Sub ReloadFlashGrids(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not _isInitialized Then Exit Sub

            _availabilityLoader.BuildDateHeader(flxFlashView, dtpFlashUnitTypeInvDate.Value)
            _availabilityLoader.FillReportGrid(flxChartGrid, flxFlashView, dtpFlashUnitTypeInvDate.Value, chkCurrentStatusInventory.Checked)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(179996), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears PendingUpdateText, then reloads according to ConfigValue102. A value of 3 refreshes
    ''' rates, 4 reloads the flash view, and any other value does nothing further.
    ''' </summary>
    Public Sub ApplyPendingUpdates()

        Try

            AppState.PendingUpdateText = ""

            If AppState.ConfigValue102 = 3 Then

                _isLoaded = False
                _isLoaded = True
                RefreshRates(dtpStay, New System.EventArgs)

            ElseIf AppState.ConfigValue102 = 4 Then

                ' Calls the handler directly, so the grids reload even though the picker value has
                ' not changed.
                OnFlashDateChanged(dtpFlashUnitTypeInvDate, New EventArgs)

                If tabFlashViewInventory.SelectedIndex = 1 Then

                    'Perform search to populate DGVs
                    System.Windows.Forms.Application.DoEvents()
                    LoadAvailabilitySummary(btnFlashASShow, New EventArgs)
                End If

            End If



        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180000), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the icon bitmaps from embedded manifest resources named in the string table. If a name
    ''' is missing, the stream is Nothing and the Bitmap constructor throws. The single Catch then
    ''' skips every bitmap after that one, including the My.Resources ones.
    ''' </summary>
    Private Sub LoadIconResources()
        Try

            _iconBitmap01 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180004)))
            _blankIcon = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180008)))
            _iconBitmap03 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180012)))
            _iconBitmap04 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180016)))
            _iconBitmap16 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180020)))
            _checkInIcon = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180024)))
            _dirtyIcon = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180028)))
            _cleanedIcon = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180032)))
            _iconBitmap20 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180036)))
            _blockedIcon = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180040)))
            _iconBitmap22 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180044)))
            _iconBitmap23 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180048)))
            _iconBitmap24 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180052)))
            _iconBitmap25 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180056)))
            _iconBitmap05 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180060)))
            _iconBitmap06 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180064)))
            _iconBitmap07 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180068)))
            _iconBitmap08 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180072)))
            _iconBitmap09 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180076)))
            _iconBitmap10 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180080)))
            _iconBitmap11 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180084)))
            _iconBitmap12 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180088)))
            _iconBitmap13 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180092)))
            _iconBitmap14 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180096)))
            _iconBitmap15 = New System.Drawing.Bitmap(MyBase.GetType().Assembly.GetManifestResourceStream(Resources2.StringTable.GetString2(180100)))

            'smart rate button
            _iconBitmap26 = My.Resources.CloseToArrival
            ' These come from the project's typed My.Resources instead of manifest streams.
            _iconBitmap27 = My.Resources.CloseToDeparture
            _iconBitmap28 = My.Resources.SoldOut
            _iconBitmap29 = My.Resources.MinimumNights
            _iconBitmap30 = My.Resources.MixRule
            _iconBitmap31 = My.Resources.MaximumNights
            _iconBitmap32 = My.Resources.MinimumNightsStayThrough
            _iconBitmap33 = My.Resources.MaximumNightsStayThrough


        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180104), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Checks whether a date may be processed by running a series of existence queries. The first
    ''' stage collects every matching reason into one message. Each later stage stops at its first
    ''' query that returns rows. Any hit shows a stop message and returns False.
    ''' </summary>
    Private Function ValidateInventoryDate(ByVal inventoryDate As Date, ByVal mode As String) As Boolean
        Dim hasRows As Boolean

        Dim query As String = ""
        Dim prefix As String = ""
        Dim reasons As String = ""
        Dim parameters As Dictionary(Of String, String)

        Try

            parameters = New Dictionary(Of String, String)

            ' mode only chooses which localized prefix the later stage messages start with.
            If mode = Resources2.StringTable.GetString2(180108) Then
                prefix = Localizer.GetMessage(1035, Resources2.StringTable.GetString2(180112))
            Else
                prefix = Localizer.GetMessage(1036, Resources2.StringTable.GetString2(180116))
            End If

            query = Resources2.StringTable.GetString2(180120)

            ' The same two parameters, the formatted date and the value 3, are reused for every
            ' query below.
            parameters.Add(Resources2.StringTable.GetString2(180124), DateFormatting.FormatDate(inventoryDate, False, True, True))
            parameters.Add(Resources2.StringTable.GetString2(180128), 3)

            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            ' Each matching query appends its localized reason, so several reasons can collect
            ' before the combined message is shown.
            reasons &= IIf(hasRows, Localizer.GetMessage(182, Resources2.StringTable.GetString2(180132)), "")

            query = Resources2.StringTable.GetString2(180136)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            reasons &= IIf(hasRows, Localizer.GetMessage(183, Resources2.StringTable.GetString2(180140)), "")

            query = Resources2.StringTable.GetString2(180144)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            reasons &= IIf(hasRows, Localizer.GetMessage(184, Resources2.StringTable.GetString2(180148)), "")

            query = Resources2.StringTable.GetString2(180152)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            reasons &= IIf(hasRows, Localizer.GetMessage(186, Resources2.StringTable.GetString2(180156)), "")

            query = Resources2.StringTable.GetString2(180160)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            reasons &= IIf(hasRows, Localizer.GetMessage(1037, Resources2.StringTable.GetString2(180164)), "")

            query = Resources2.StringTable.GetString2(180168)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            reasons &= IIf(hasRows, Localizer.GetMessage(1038, Resources2.StringTable.GetString2(180172)), "")

            query = Resources2.StringTable.GetString2(180176)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
            reasons &= IIf(hasRows, Localizer.GetMessage(1039, Resources2.StringTable.GetString2(180180)), "")

            If Not reasons = "" Then

                ' Removes one character at the last occurrence of a string-table separator and
                ' appends a closing string. If the separator is absent, LastIndexOf returns -1,
                ' Remove throws, and the Catch returns False.
                reasons = reasons.Remove(reasons.LastIndexOf(Resources2.StringTable.GetString2(180184)), 1)
                reasons += Resources2.StringTable.GetString2(180188)

                zaldetiaMsgBox.Show(Localizer.GetMessage(1041, Resources2.StringTable.GetString2(180192)) & Resources2.StringTable.GetString2(180196) & reasons & Resources2.StringTable.GetString2(180200) & Localizer.GetMessage(1042, Resources2.StringTable.GetString2(180204)), AppState.AppTitle, MessageBoxIcon.Stop)
                Return (False)

            End If

            ' The second and third queries run only while the earlier ones found nothing, so
            ' hasRows reflects the first query that matched.
            query = Resources2.StringTable.GetString2(180208)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)

            If Not hasRows Then
                query = Resources2.StringTable.GetString2(180212)
                hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)

                If Not hasRows Then
                    query = Resources2.StringTable.GetString2(180216)
                    hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
                End If
            End If


            If hasRows Then

                zaldetiaMsgBox.Show(prefix & Resources2.StringTable.GetString2(180220) & Localizer.GetMessage(1043, Resources2.StringTable.GetString2(180224)) & Resources2.StringTable.GetString2(180228) & Localizer.GetMessage(1044, Resources2.StringTable.GetString2(180232)), AppState.AppTitle, MessageBoxIcon.Stop)
                Return (False)
            End If

            ' A single query forms this stage, and a hit stops validation with the same message
            ' pattern as above.
            query = Resources2.StringTable.GetString2(180236)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)

            If hasRows Then
                zaldetiaMsgBox.Show(prefix & Resources2.StringTable.GetString2(180240) & Localizer.GetMessage(1043, Resources2.StringTable.GetString2(180244)) & Resources2.StringTable.GetString2(180248) & Localizer.GetMessage(1044, Resources2.StringTable.GetString2(180252)), AppState.AppTitle, MessageBoxIcon.Stop)
                Return (False)
            End If

            ' Up to four queries are chained here, each run only if the previous one returned no
            ' rows.
            query = Resources2.StringTable.GetString2(180256)
            hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)

            If Not hasRows Then
                query = Resources2.StringTable.GetString2(180260)
                hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)

                If Not hasRows Then
                    query = Resources2.StringTable.GetString2(180264)
                    hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
                    If Not hasRows Then
                        query = Resources2.StringTable.GetString2(180268)
                        hasRows = DatabaseModule.QueryHasRowsWithParameters(query, parameters)
                    End If
                End If

            End If

            If hasRows Then
                zaldetiaMsgBox.Show(prefix & Resources2.StringTable.GetString2(180272) & Localizer.GetMessage(1043, Resources2.StringTable.GetString2(180276)) & Resources2.StringTable.GetString2(180280) & Localizer.GetMessage(1045, Resources2.StringTable.GetString2(180284)), AppState.AppTitle, MessageBoxIcon.Stop)
                Return (False)
            End If


            ' Reached only when no stage found rows.
            Return True

        Catch ex As Exception
            ' Any exception is treated as a failed validation.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180288), ex.Message, "")
            Return (False)

        Finally
            parameters = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Runs a stored procedure for AppState.ReferenceDate, captured at entry, with a flag of 1 and
    ''' an output status. A zero status triggers the reload chain below.
    ''' </summary>
    Public Function TryPostInventoryDate(ByVal inventoryDate As Date) As Boolean
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing


        Try

            Dim dtSystemDate As Date

            dtSystemDate = AppState.ReferenceDate

            cmd = New System.Data.SqlClient.SqlCommand()
            With cmd
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(180292)
                .CommandType = CommandType.StoredProcedure

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180296), DateFormatting.FormatDate(dtSystemDate, False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180300), 1)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180304), 0).Direction = ParameterDirection.Output

                .ExecuteNonQuery()
                ' A non-zero output status is reported and returns False without running the
                ' reload steps.
                If .Parameters(Resources2.StringTable.GetString2(180308)).Value <> 0 Then
                    AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180312), Resources2.StringTable.GetString2(180316) & .Parameters(Resources2.StringTable.GetString2(180320)).Value, "")
                    Return False

                Else
                    ' Date settings are reloaded first, so accruals and daily totals use the
                    ' reloaded ReferenceDate. TryRefreshInventoryDate gets the date captured
                    ' before the post.
                    AppState.LoadDateSettings()
                    AppState.CalculateAccruals(AppState.ReferenceDate)
                    RefreshFloorView()
                    AppState.RunDailyTotalsProcedure(AppState.ReferenceDate)
                    TryRefreshInventoryDate(dtSystemDate)

                End If

            End With
            Return True

        Catch ex As Exception
            ' Handle exception.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180324), ex.Message, "")
            Return False
        Finally

            If Not cmd Is Nothing Then
                cmd = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Runs a second stored procedure for the given date with a flag of 0 and an output status. On
    ''' a zero status it refreshes the floor view and returns True.
    ''' </summary>
    Public Function TryRefreshInventoryDate(ByVal inventoryDate As Date) As Boolean
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Try
            cmd = New System.Data.SqlClient.SqlCommand()
            With cmd
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(180328)
                .CommandType = CommandType.StoredProcedure

                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180332), DateFormatting.FormatDate(inventoryDate, False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180336), 0)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180340), 0).Direction = ParameterDirection.Output

                .ExecuteNonQuery()
                ' A non-zero status is passed to HandleError together with its value, and the
                ' floor view is not refreshed.
                If .Parameters(Resources2.StringTable.GetString2(180344)).Value <> 0 Then
                    AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180348), Resources2.StringTable.GetString2(180352) & .Parameters(Resources2.StringTable.GetString2(180356)).Value, "")
                    Return False
                Else
                    RefreshFloorView()
                End If
            End With

            Return True

        Catch ex As Exception
            ' Handle exception.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180360), ex.Message, "")

            Return False
        Finally

            If Not cmd Is Nothing Then
                cmd = Nothing
            End If

        End Try
    End Function

#End Region

#Region "Flash View Timer"

    ''' <summary>
    ''' The timer is disabled while the license check and floor refresh run, so ticks cannot
    ''' overlap. If either throws, the re-enable line is skipped and the timer stays off.
    ''' </summary>
    Private Sub OnNetworkTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerNetwork.Tick
        Try
            timerNetwork.Enabled = False
            AppState.EnforceLicense(0)
            RefreshFloorView()
            timerNetwork.Enabled = True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(180364), ex.Message, "")

        End Try
    End Sub
#End Region

End Class
