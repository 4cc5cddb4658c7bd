' Handles the rate-view screens of the tape chart and the two unit-filter context menus. Each menu
' click handler gathers the Tag values of the checked items into a delimited string. LoadRatePages
' turns that string into a dictionary of QueueID to unit name, which then feeds either
' _flashUnitService or a grid filter. The date-picker handlers keep each "to" date derived from
' its "from" date, VisibleColumns and LastBackupDate, and the grids are loaded through
' _availabilityLoader. Each edited rate cell is saved through _availabilityLoader when the cursor
' leaves it.
Imports System.Data.SqlClient

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Menu items arrive as a late-bound Object, so sender.Tag and sender.Checked are resolved at
    ''' run time. An item whose Tag is 0 means "no unit filter". Any other tag toggles that item and
    ''' rebuilds the comma list from every checked item; for example, checked tags 3 then 7 give
    ''' "7,3", because each new tag is prepended.
    ''' </summary>
    Public Sub TapChartUnitItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Dim ti As String = ""
        Dim msg As String = ""
        Dim i As Integer, j As Integer
        Try

            btnTapChartViewUnit.Text = Me.Name

            ' Clears the checks on the two other menus so that only this menu's selection shows as
            ' active.
            For i = 0 To _folioMenuItems.Items.Count - 1
                mnuItem = _folioMenuItems.Items(i)
                mnuItem.Checked = False
            Next
            For j = 0 To _reportMenuItems.Items.Count - 1
                mnuItem = _reportMenuItems.Items(j)
                mnuItem.Checked = False
            Next

            If Val(sender.Tag) = 0 Then

                ' Starts at index 1, so item 0 is left untouched here; the sender is then checked
                ' explicitly below.
                For i = 1 To _helpMenuItems.Items.Count - 1
                    mnuItem = _helpMenuItems.Items(i)
                    mnuItem.Checked = False
                Next

                sender.Checked = True
                btnTapChartViewUnit.Tag = Val(sender.Tag)
                _flashUnitService.UseSelectedUnits(False)
                RefreshByViewMode(sender, e)

                Exit Sub
            Else
                ' Toggles the clicked item itself; the loop below reads the state after this flip.
                If sender.Checked = False Then
                    sender.Checked = True
                Else
                    sender.Checked = False
                End If
                For i = 0 To _helpMenuItems.Items.Count - 1
                    mnuItem = _helpMenuItems.Items(i)
                    If mnuItem.Checked Then
                        ' A still-checked item tagged 0 is cleared and skipped, so the "no filter"
                        ' item and individual units never stay checked together.
                        If mnuItem.Tag = 0 Then
                            mnuItem.Checked = False
                            Continue For
                        End If
                        If ti = "" Then

                            ti = mnuItem.Tag
                        Else
                            ti = mnuItem.Tag & "," & ti
                        End If
                    End If

                Next
                ' When nothing remains checked, neither the service nor the view is refreshed, so
                ' the previous selection stays in effect.
                If Not ti = "" Then
                    _helpLabels = New Dictionary(Of Integer, String)

                    ' The selected floor page's Tag is the floor passed in; a value of 0 or less
                    ' drops the floor condition from the query.
                    LoadRatePages(_helpLabels, ti, _chartIndex, tabFloor.SelectedPage.Tag)

                    _flashUnitService.SelectedUnits(_helpLabels)
                    _flashUnitService.UseSelectedUnits(True)

                    RefreshByViewMode(sender, e)
                End If
            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub TapChartUnitItemClick error", ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' TryCast yields Nothing for a sender that is not a KryptonContextMenuItem. The resulting
    ''' exception from AddHandler is reported through HandleError instead of being raised.
    ''' </summary>
    Private Sub AttachTapChartUnitClick(ByVal sender As System.Object)
        Try
            AddHandler TryCast(sender, ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem).Click, AddressOf Me.TapChartUnitItemClick
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub AttachTapChartUnitClick error", ex.Message, "")
        End Try
    End Sub

    Public Sub LoadRatePages(ByRef mnu As Dictionary(Of Integer, String), ByVal mnutag As String, ByVal pmf_Foh As Integer, ByVal pmf_Floor As Integer)
        Dim strSQL As String = ""
        Dim oReader As SqlDataReader = Nothing
        Dim myCommand As SqlCommand = Nothing
        Try
            mnu.Clear()
            ' Appending "" turns a Nothing argument into an empty string. RemoveEmptyEntries drops
            ' blanks, so "7,,3" still yields two ids. An empty list would produce "in ()", which
            ' the server rejects; that error goes to HandleError and mnu stays empty.
            Dim queueIds() As String = (mnutag & "").Split(New String() {",", "||"}, StringSplitOptions.RemoveEmptyEntries)
            Dim queueParams As New List(Of String)
            For k As Integer = 0 To queueIds.Length - 1
                queueParams.Add("@q" & k)
            Next
            ' The derived table keeps, for each MainFloor/Floor/QueueId group with bFilter=1 and
            ' the requested Foh, the highest SortKey. The outer join then picks the master row
            ' carrying that SortKey on the same MainFloor and Floor to read its QueueID and
            ' Unit_Name.
            strSQL = "select f1.SortKey,f1.QueueID,MainFloor as MainBlock, Floor, pm.Foh, Unit_Name " & _
                     "From PFC_MasterList f1 INNER JOIN (select max(SortKey) as ASortKey,MainFloor,Floor,QueueID,pm1.Foh as Foh " & _
                     "From PFC_MasterList pl1 INNER JOIN PM_Floor pm1 on " & _
                     "pl1.Qid=pm1.QueueId where pl1.Qid in (" & String.Join(",", queueParams) & ") AND pl1.bFilter=1 AND pm1.Foh= @Foh " & _
                     " GROUP BY pl1.MainFloor,pl1.Floor,pl1.QueueId,pm1.Foh) AS TEMP ON " & _
                     "f1.SortKey=TEMP.ASortKey and f1.MainFloor=TEMP.MainFloor AND f1.Floor=TEMP.Floor " & _
                     " INNER JOIN PM_Floor pm ON f1.Qid=pm.QueueId "
            If pmf_Floor > 0 Then
                strSQL = strSQL & " WHERE f1.Floor=@v1 "
            End If

            myCommand = New SqlCommand
            With myCommand
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue("@Foh", pmf_Foh)
                ' @v1 is always bound, even when the floor condition was not appended.
                .Parameters.AddWithValue("@v1", pmf_Floor)
                For k As Integer = 0 To queueIds.Length - 1
                    ' Val reads the leading number of each trimmed id, so a non-numeric id binds
                    ' as 0.
                    .Parameters.AddWithValue("@q" & k, CInt(Val(queueIds(k).Trim())))
                Next
                oReader = .ExecuteReader
                While oReader.Read
                    ' Dictionary.Add throws on a QueueID that was already added. That exception
                    ' ends the read, goes to HandleError, and leaves the entries added up to that
                    ' point.
                    mnu.Add(Val(oReader("QueueID")), oReader("Unit_Name"))
                End While
            End With
            ' Exit Sub still runs the Finally block, so the reader is closed on success as well.
            Exit Sub
        Catch ex As Exception
            If Not (oReader Is Nothing) Then oReader.Close()
            AppState.HandleError(_errorPrefix & " sub LoadRatePages error", ex.Message, "")
        Finally
            ' The reader must be closed because the shared connection cannot run the next command
            ' while a reader is still open on it.
            If Not (oReader Is Nothing) Then
                oReader.Close()
                oReader = Nothing
            End If
            If Not (myCommand Is Nothing) Then
                myCommand = Nothing
            End If
        End Try
    End Sub

    Private Sub AttachFlashUnitClick(ByVal sender As System.Object)
        Try
            AddHandler TryCast(sender, ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem).Click, AddressOf Me.FlashUnitItemClick
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub AttachFlashUnitClick error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors TapChartUnitItemClick for the flash-unit menu, with four differences. Tags are
    ''' joined with "||" instead of ",". A multi-unit pick sets btnflashUnit.Tag to
    ''' UnitFilter.Multiple. The "no filter" choice stops timerFlashUnits. The loaded units either
    ''' redraw the floor grid with the timer started, or filter the visible grid directly.
    ''' </summary>
    Public Sub FlashUnitItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
        Dim ti As String = ""
        Dim msg As String = ""
        Dim i As Integer, j As Integer
        Try

            btnflashUnit.Text = Me.Name

            For i = 0 To _fileMenuItems.Items.Count - 1
                mnuItem = _fileMenuItems.Items(i)
                mnuItem.Checked = False
            Next
            For j = 0 To _editMenuItems.Items.Count - 1
                mnuItem = _editMenuItems.Items(j)
                mnuItem.Checked = False
            Next

            ' A Tag of 0 clears items from index 1 onward, checks the sender, and stops the
            ' flashing timer before refreshing the view.
            If Val(sender.Tag) = 0 Then
                For i = 1 To _contextMenuItems.Items.Count - 1
                    mnuItem = _contextMenuItems.Items(i)
                    mnuItem.Checked = False
                Next
                sender.Checked = True
                timerFlashUnits.Enabled = False
                btnflashUnit.Tag = Val(sender.Tag)
                RefreshByViewMode(sender, e)
                Exit Sub
            Else
                ' This is set before toggling, so it stays Multiple even if the toggle leaves no
                ' unit checked.
                btnflashUnit.Tag = UnitFilter.Multiple
                If sender.Checked = False Then

                    sender.Checked = True
                Else
                    sender.Checked = False
                End If

                For i = 0 To _contextMenuItems.Items.Count - 1
                    mnuItem = _contextMenuItems.Items(i)
                    If mnuItem.Checked Then
                        If mnuItem.Tag = 0 Then
                            mnuItem.Checked = False
                            Continue For
                        End If
                        If ti = "" Then

                            ti = mnuItem.Tag
                        Else
                            ti = mnuItem.Tag & "||" & ti
                        End If
                    End If

                Next
                If Not ti = "" Then
                    _contextLabels = New Dictionary(Of Integer, String)
                    LoadRatePages(_contextLabels, ti, _chartIndex, tabFloor.SelectedPage.Tag)
                    ' RateViewButtonClick sets ConfigValue102 to 5, so after the rate view has
                    ' been opened this takes the grid-filter branch until something else sets the
                    ' value to 1.
                    If AppState.ConfigValue102 = 1 Then
                        RefreshFloorGrid(0)
                        timerFlashUnits.Enabled = True
                    Else
                        Dim mygrid1 As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
                        ' The grid is looked up by control name, using the selected floor page's
                        ' Tag as the key.
                        mygrid1 = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.FilterGridRows(_contextLabels, mygrid1)
                    End If


                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub FlashUnitItemClick error", ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' A past date is rejected unless the user holds AccessPastDatesRight. Resetting the value to
    ''' ReferenceDate raises this event again with a valid date. Before initialisation the "to" date
    ''' is left alone. Otherwise "to" becomes from + VisibleColumns − 1, capped at LastBackupDate,
    ''' with the span limited to 21 days.
    ''' </summary>
    Friend Sub FlashRateFromDateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFlashRateFromDate.ValueChanged
        Try

            If dtpFlashRateFromDate.Value < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1029, String.Concat(Me.Name, ", From Date")), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dtpFlashRateFromDate.Value = AppState.ReferenceDate
                Exit Sub
            End If
            If _isInitialized = False Then
                Exit Sub
            End If
            ' The LastBackupDate test runs before the 21-day cap. For example, with VisibleColumns
            ' 30 and day D, if D+29 reaches LastBackupDate the end becomes LastBackupDate, even
            ' when D+20 would be earlier. Otherwise the end is D+20; with VisibleColumns 14 it
            ' would be D+13.
            If dtpFlashRateFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1) >= AppState.LastBackupDate Then
                dtpFlashRateToDate.Value = AppState.LastBackupDate
            ElseIf AppState.VisibleColumns > 21 Then
                dtpFlashRateToDate.Value = dtpFlashRateFromDate.Value.Date.AddDays(21).AddDays(-1)
            Else
                dtpFlashRateToDate.Value = dtpFlashRateFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub FlashRateFromDateChanged error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switching tabs resets the page's "from" date to ReferenceDate, which raises that picker's
    ''' ValueChanged handler. It also limits the latest "from" date to LastBackupDate minus
    ''' VisibleColumns, then reloads the grid for that page.
    ''' </summary>
    Private Sub RateViewIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabRateView.SelectedPageChanged
        Try
            If _isInitialized = False Then
                Exit Sub
            End If
            If tabRateView.SelectedIndex = 0 Then
                dtpFlashRateFromDate.Value = AppState.ReferenceDate.Date
                dtpFlashRateFromDate.MaxDate = AppState.LastBackupDate.Date.AddDays(AppState.VisibleColumns * -1)
                dtpFlashASToDate.MaxDate = AppState.LastBackupDate
                RefreshFlashRateGrid(sender, e)
            ElseIf tabRateView.SelectedIndex = 1 Then
                dtpMicroFromDate.Value = AppState.ReferenceDate.Date
                dtpMicroFromDate.MaxDate = AppState.LastBackupDate.Date.AddDays(AppState.VisibleColumns * -1)
                ' This overwrites the "to" date already set by MicroFromDateChanged, applying the
                ' 21-day cap without the LastBackupDate test.
                If AppState.VisibleColumns > 21 Then
                    dtpMicroToDate.Value = dtpMicroFromDate.Value.AddDays(21).AddDays(-1)
                Else
                    dtpMicroToDate.Value = dtpMicroFromDate.Value.AddDays(AppState.VisibleColumns).AddDays(-1)
                End If
                dtpMicroToDate.MaxDate = AppState.LastBackupDate
                RefreshMicroRateGrid(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub RateViewIndexChanged error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The "to" date is recomputed with the same rules as FlashRateFromDateChanged before loading.
    ''' The loader receives the day after the chosen "to" date as its end.
    ''' </summary>
    Public Sub RefreshFlashRateGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRateShow.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If dtpFlashRateFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1) >= AppState.LastBackupDate Then
                dtpFlashRateToDate.Value = AppState.LastBackupDate
            ElseIf AppState.VisibleColumns > 21 Then
                dtpFlashRateToDate.Value = dtpFlashRateFromDate.Value.Date.AddDays(21).AddDays(-1)
            Else
                dtpFlashRateToDate.Value = dtpFlashRateFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1)
            End If
            _availabilityLoader.LoadGrid(flxRate, cboRatePlanType.SelectedValue, dtpFlashRateFromDate.Value.Date, dtpFlashRateToDate.Value.Date.AddDays(1))
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub RefreshFlashRateGrid error", ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the flash grid, the "to" date is not recomputed here; the current picker values are
    ''' used, again with one day added to the end.
    ''' </summary>
    Public Sub RefreshMicroRateGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMicroUnitRateShow.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            _availabilityLoader.LoadGrid2(flxMicroRate, cboMicroPlanType.SelectedValue, dtpMicroFromDate.Value.Date, dtpMicroToDate.Value.Date.AddDays(1))
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub RefreshMicroRateGrid error", ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Enables every other view button, disables this one, and records view mode 5 in
    ''' ConfigValue102. It then reloads the current tab's grid and applies the view state. Column
    ''' widths are fitted with AutoRedraw off so the grid repaints once at the end rather than per
    ''' column.
    ''' </summary>
    Private Sub RateViewButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRateView.Click, mnuRateView.Click
        Try

            btnUnitView.Enabled = True
            btnListView.Enabled = True
            btnTapeChartView.Enabled = True
            btnFlashView.Enabled = True
            btnRateView.Enabled = False
            mnuRateView.Checked = True
            btnBookingControlRule.Enabled = True
            AppState.ConfigValue102 = 5
            If tabRateView.SelectedIndex = 0 Then
                RefreshFlashRateGrid(sender, e)
            ElseIf tabRateView.SelectedIndex = 1 Then

                ' This recalculation uses only the LastBackupDate limit, with no 21-day cap.
                If dtpMicroFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1) >= AppState.LastBackupDate Then
                    dtpMicroToDate.Value = AppState.LastBackupDate
                Else
                    dtpMicroToDate.Value = dtpMicroFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1)
                End If
                RefreshMicroRateGrid(sender, e)
            End If

            ApplyViewState()

            If tabRateView.SelectedIndex = 0 Then
                flxRate.AutoRedraw = False

                _availabilityLoader.FitColumnWidths(flxRate)
                flxRate.AutoRedraw = True
                flxRate.Refresh()
            Else
                flxMicroRate.AutoRedraw = False
                _availabilityLoader.FitColumnWidths(flxMicroRate)
                flxMicroRate.AutoRedraw = True
                flxMicroRate.Refresh()
            End If


        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub RateViewButtonClick error", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same guard and ordering as FlashRateFromDateChanged, but the "to" date is limited only by
    ''' LastBackupDate; VisibleColumns 30 gives from + 29 days.
    ''' </summary>
    Friend Sub MicroFromDateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpMicroFromDate.ValueChanged
        Try

            If dtpMicroFromDate.Value < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1029, String.Concat(Me.Name, ", From Date")), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dtpMicroFromDate.Value = AppState.ReferenceDate
                Exit Sub
            End If
            If _isInitialized = False Then
                Exit Sub
            End If
            If dtpMicroFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1) >= AppState.LastBackupDate Then
                dtpMicroToDate.Value = AppState.LastBackupDate
            Else
                dtpMicroToDate.Value = dtpMicroFromDate.Value.Date.AddDays(AppState.VisibleColumns).AddDays(-1)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub MicroFromDateChanged error", ex.Message, "")
        End Try
    End Sub

    Private Sub MicroRateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxMicroRate.KeyPress
        Try
            ' Assigning the helper's result to Handled means a True return discards the typed
            ' character; ActiveCell must exist when a key is pressed.
            e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, flxMicroRate.ActiveCell.Text, True, False, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub MicroRateKeyPress error", ex.Message, "")
        End Try
    End Sub

    Private Sub MicroRateLeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxMicroRate.LeaveCell
        Try

            ' Only cells from row 2 and column 2 onward are saved; the first two rows and columns
            ' are skipped. The raw text is saved before it is reformatted. Formatting with "0.##"
            ' turns "12.345" into "12.35" and non-numeric text into "0". The Tag then mirrors the
            ' displayed value.
            If e.Row > 1 And e.Col > 1 Then

                _availabilityLoader.SaveCellValue2(flxMicroRate, cboMicroPlanType.SelectedValue, e.Row, e.Col)
                flxMicroRate.Cell(e.Row, e.Col).Text = Format(Val(flxMicroRate.Cell(e.Row, e.Col).Text), "0.##")
                flxMicroRate.Cell(e.Row, e.Col).Tag = flxMicroRate.Cell(e.Row, e.Col).Text
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub MicroRateLeaveCell error", ex.Message, "")
        End Try
    End Sub

    Private Sub RateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxRate.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, flxRate.ActiveCell.Text, True, False, False)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub RateKeyPress error", ex.Message, "")
        End Try
    End Sub

    Private Sub RateLeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxRate.LeaveCell
        Try

            ' Same rule as the micro grid, but the cell is saved through SaveCellValue against the
            ' rate plan chosen in cboRatePlanType.
            If e.Row > 1 And e.Col > 1 Then

                _availabilityLoader.SaveCellValue(flxRate, cboRatePlanType.SelectedValue, e.Row, e.Col)
                flxRate.Cell(e.Row, e.Col).Text = Format(Val(flxRate.Cell(e.Row, e.Col).Text), "0.##")
                flxRate.Cell(e.Row, e.Col).Tag = flxRate.Cell(e.Row, e.Col).Text
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & " sub RateLeaveCell error", ex.Message, "")
        End Try
    End Sub

End Class
