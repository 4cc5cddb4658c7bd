' Event handlers for TapeChartForm's menus, buttons, track bar, date pickers and two FlexCell
' grids. They open report and utility dialogs, store the track bar span in AppState, check picked
' dates against AppState.ReferenceDate, paint grid header cells and enable controls from
' permission and config values. Most menu handlers show a My.Forms default instance modally and
' then set that entry to Nothing, so the next click builds a new form with fresh state. Shared
' AppState values, mainly ConfigValue102, decide which refresh method runs after a change. Caught
' exceptions go to AppState.HandleError with _errorPrefix plus a string table label.
Imports ZALDETIA.Controls
Imports FlexCell
Imports ZALDETIA.Libraries
Imports zaldetiaMessageBox
Imports Resources2

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Turns the slider value into a span of whole weeks and stores it in AppState. The handler
    ''' does nothing until _isInitialized is set, so designer setup and form load cannot run
    ''' database commands. It only updates state when DatabaseModule.ExecuteCommand returns True.
    ''' </summary>
    Private Sub zaldetiaTrackBar1_ValueChanged(ByVal sender As ZALDETIA.Controls.Track, ByVal e As ZALDETIA.Controls.Track.SliderEventArgs) Handles zaldetiaTrackBar1.ValueChanged
        If _isInitialized = False Then
            Exit Sub
        End If

        Try
            Dim strErrMessage As String
            ' Val reads the leading number of the label text, so a label showing 4 plus its suffix
            ' gives 4. When the slider settles back on the value already shown, nothing is re-run.
            If Val(zaldetiaTrackBar1.Value) = Val(lblTrackBarValue.Text) Then Exit Sub

            '..Display selected Hotel Day,Week or Month Value
            strErrMessage = ""
            ' When ConfigValue102 is 6 the command is built from a different set of string table
            ' pieces. Both versions embed the slider value and AppState.ClientModuleId.
            If AppState.ConfigValue102 = 6 Then
                strErrMessage = StringTable.GetString2(186084) & Me.zaldetiaTrackBar1.Value & StringTable.GetString2(186088) & AppState.ClientModuleId & StringTable.GetString2(186092)
            Else
                strErrMessage = StringTable.GetString2(186096) & Me.zaldetiaTrackBar1.Value & StringTable.GetString2(186100) & AppState.ClientModuleId & StringTable.GetString2(186104)
            End If

            '..while moving Track Bar it will display Hotel Day Value
            If Me.zaldetiaTrackBar1.Value > 1 Then
                lblTrackBarValue.Text = Me.zaldetiaTrackBar1.Value & StringTable.GetString2(186108)
            Else
                lblTrackBarValue.Text = Me.zaldetiaTrackBar1.Value & StringTable.GetString2(186112)
            End If

            ' Every branch below multiplies the slider value by 7, so a value of 3 gives 21.
            ' ConfigValue102 = 6 stores the product in DefaultViewMode and resizes the date range
            ' pickers. Any other value stores it in VisibleColumns and refreshes the chart.
            If AppState.ConfigValue102 <> 6 Then
                If DatabaseModule.ExecuteCommand(strErrMessage) Then
                    AppState.FocusDay = ""
                    ' FocusDay is cleared before the refresh so the redrawn chart does not keep
                    ' focus on a day from the old span.
                    AppState.VisibleColumns = Me.zaldetiaTrackBar1.Value * 7
                    ' ConfigValue102 = 3 needs RefreshRates. Every other value except 6 goes
                    ' through OnFlashDateChanged.
                    If AppState.ConfigValue102 = 3 Then
                        RefreshRates(sender, e)
                    Else
                        OnFlashDateChanged(sender, e)
                    End If
                End If
            Else
                If DatabaseModule.ExecuteCommand(strErrMessage) Then
                    AppState.FocusDay = ""
                    AppState.DefaultViewMode = Me.zaldetiaTrackBar1.Value * 7

                    ' MaxDate is set first because a DateTimePicker moves its Value down to a new
                    ' MaxDate that is lower than it. For example, with a slider value of 2 the
                    ' span is 14 days, and the from date can be no later than LastBackupDate minus
                    ' 14 days.
                    Me.dtpBCRFromDate.MaxDate = AppState.LastBackupDate.AddDays(AppState.DefaultViewMode * -1)
                    ' The to date is the from date plus the span minus one day. A from date on the
                    ' 1st with a 14-day span gives the 14th, so the range holds exactly
                    ' DefaultViewMode days. It reads the from value after any clamping above.
                    Me.dtpBCRToDate.Value = Me.dtpBCRFromDate.Value.AddDays(AppState.DefaultViewMode).AddDays(-1).Date
                    RefreshRuleGrid(sender, e)
                End If
            End If

            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & "zaldetiaTrackBar1_ValueChanged" & " - " & ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Unlike most handlers here there is no Try, so an exception from the report form goes to the
    ''' caller of the Click event.
    ''' </summary>
    Private Sub ShowMonthlySheetRevenueReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlySheet_Revenue.Click
        My.Forms.MonthlyReportForm9.ShowDialog()
        My.Forms.MonthlyReportForm9 = Nothing
    End Sub


    ''' <summary>
    ''' A date before ReferenceDate is rejected only when AccessPastDatesRight is 0. Resetting Value
    ''' raises ValueChanged again, but ReferenceDate is not earlier than itself, so the second pass
    ''' exits quietly.
    ''' </summary>
    Private Sub dtpFlashASFromDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFlashASFromDate.ValueChanged
        '..Validate that Flash View Unit Availability Start Datefrom Info & it is not less than hotel date
        If Me.dtpFlashASFromDate.Value < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1029, StringTable.GetString2(186120)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            dtpFlashASFromDate.Value = AppState.ReferenceDate
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Same rule as the from date picker, with its own string table label in the message.
    ''' </summary>
    Private Sub dtpFlashASToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFlashASToDate.ValueChanged
        '..Validate that Flash View Unit Availability Start Date To Info & it is not less than hotel date
        If dtpFlashASToDate.Value < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1029, StringTable.GetString2(186124)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            dtpFlashASToDate.Value = AppState.ReferenceDate
            Exit Sub
        End If

    End Sub

    Private Sub mnuGuestListReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGuestListReport.Click
        Try
            My.Forms.frmGuestListReport.ShowDialog()
            My.Forms.frmGuestListReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186128), ex.Message, "")
        End Try
    End Sub

    Private Sub mnuMonthlyBusinessSourceReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyBusinessSourceReport.Click
        Try
            My.Forms.MonthlyReportForm4.ShowDialog()
            My.Forms.MonthlyReportForm4 = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186132), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The preview form is a local instance, not a My.Forms default, and it receives
    ''' AppState.LastBusinessDate. The error handler gets ex.ToString(), which includes the stack
    ''' trace, where several other handlers pass only ex.Message.
    ''' </summary>
    Private Sub mnuBusinessSourceAgingReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBusinessSourceAgingReport.Click
        Try
            Dim objReport As New ReportPreviewForm
            objReport.ShowReport(False, AppState.LastBusinessDate, False)
            If Not objReport Is Nothing Then
                objReport = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186136), ex.ToString(), "")
        End Try
    End Sub

    Private Sub btnUnPostedCalls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnPostedCalls.Click
        '..Event Handler is defined on designer
        '..Do not Fire Event
        Exit Sub
    End Sub


    ''' <summary>
    ''' Finally runs after either Return, so the default instance is dropped whether the dialog
    ''' closes normally or throws.
    ''' </summary>
    Private Sub mnuUnitHistoryReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnitHistoryReport.Click
        Try
            My.Forms.frmUnitHistoryReport.ShowDialog()
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186140), ex.ToString(), "")
            Return
        Finally
            My.Forms.frmUnitHistoryReport = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' FillGridValues fills flxFlashView first. FillReportGrid then receives that grid together
    ''' with flxChartGrid, so the two calls must keep this order. Both calls read the checkbox and
    ''' the date before the status combo is changed below.
    ''' </summary>
    Private Sub chkCurrentStatusInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCurrentStatusInventory.Click
        Try
            Cursor = Cursors.WaitCursor
            _availabilityLoader.FillGridValues(flxFlashView, dtpFlashUnitTypeInvDate.Value, chkCurrentStatusInventory.Checked, Me.cboFlashViewTranStatus.SelectedIndex)
            _availabilityLoader.FillReportGrid(flxChartGrid, flxFlashView, dtpFlashUnitTypeInvDate.Value, chkCurrentStatusInventory.Checked)

            ' While the checkbox is checked, the status combo is forced to its first entry and
            ' locked. Unchecking it makes the combo usable again.
            If chkCurrentStatusInventory.Checked Then
                If Me.cboFlashViewTranStatus.SelectedIndex > 0 Then Me.cboFlashViewTranStatus.SelectedIndex = 0
                Me.cboFlashViewTranStatus.Enabled = False
            Else
                Me.cboFlashViewTranStatus.Enabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186144), ex.ToString(), "")
        Finally
            ' The wait cursor is reset in Finally, so a failure while filling the grids does not
            ' leave it showing.
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Paints the background of header cells, then draws a status icon in row 0 for every column
    ''' except column 0. The icon is chosen from the rows of _flashData that match the column.
    ''' </summary>
    Private Sub flxFlashView_OwnerDrawCell(ByVal sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs) Handles flxFlashView.OwnerDrawCell
        Dim drvData As DataView
        Try
            ' Fixed rows are filled with the cell's own BackColor. The brush is disposed right
            ' away because this handler runs for every cell that is painted.
            If e.Row < flxFlashView.FixedRows Then
                Dim sbr As New SolidBrush(flxFlashView.Cell(e.Row, e.Col).BackColor)
                e.Graphics.FillRectangle(sbr, e.Bounds)
                sbr.Dispose()
            End If

            If e.Row < 1 And e.Col > 0 Then
                If Not _flashData Is Nothing AndAlso _flashData.Rows.Count > 0 Then
                    drvData = Nothing
                    ' RowFilter is set on the table's shared DefaultView, so this filter stays in
                    ' place for any other code that reads _flashData.DefaultView afterwards. The
                    ' filter value is fetched by late binding: a member of sender is read with
                    ' arguments 0 and e.Col, then a property of that result.
                    drvData = _flashData.DefaultView
                    drvData.RowFilter = StringTable.GetString2(186148) & _
                                        CallByName(CallByName(sender, StringTable.GetString2(186152), CallType.Get, 0, e.Col), StringTable.GetString2(186156), CallType.Get) & _
                                        StringTable.GetString2(186160)

                    ' When no rows match the filter, the cell keeps only its background.
                    If drvData.Count > 0 Then
                        Dim isOtherStatus As Boolean = False
                        Dim intFirstTranNo As Integer = CInt(drvData.Item(0).Item(StringTable.GetString2(186164)))

                        ' isOtherStatus becomes True as soon as one matching row's value differs
                        ' from the first row's value. Mixed rows then get _iconBitmap30 instead of
                        ' a specific icon.
                        For i As Integer = 0 To drvData.Count - 1
                            If CInt(drvData.Item(i).Item(StringTable.GetString2(186168))) <> intFirstTranNo Then
                                isOtherStatus = True
                                Exit For
                            End If
                        Next

                        ' When all matching rows agree, the first row's value picks the icon: 1 to
                        ' 5 map to _iconBitmap26 to 29 and 31, 7 maps to 32 and 8 maps to 33. Any
                        ' other value, such as 6, draws no icon. Each icon is 15 by 19 pixels with
                        ' its left edge 12 pixels in from the cell's right edge, so it overhangs
                        ' that edge by 3 pixels.
                        If isOtherStatus = False Then
                            If CInt(drvData.Item(0).Item(StringTable.GetString2(186172))) = 1 Then
                                e.Graphics.DrawImage(_iconBitmap26, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            ElseIf CInt(drvData.Item(0).Item(StringTable.GetString2(186176))) = 2 Then
                                e.Graphics.DrawImage(_iconBitmap27, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            ElseIf CInt(drvData.Item(0).Item(StringTable.GetString2(186180))) = 3 Then
                                e.Graphics.DrawImage(_iconBitmap28, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            ElseIf CInt(drvData.Item(0).Item(StringTable.GetString2(186184))) = 4 Then
                                e.Graphics.DrawImage(_iconBitmap29, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            ElseIf CInt(drvData.Item(0).Item(StringTable.GetString2(186188))) = 5 Then
                                e.Graphics.DrawImage(_iconBitmap31, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            ElseIf CInt(drvData.Item(0).Item(StringTable.GetString2(186192))) = 7 Then
                                e.Graphics.DrawImage(_iconBitmap32, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            ElseIf CInt(drvData.Item(0).Item(StringTable.GetString2(186196))) = 8 Then
                                e.Graphics.DrawImage(_iconBitmap33, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                            End If
                        Else
                            e.Graphics.DrawImage(_iconBitmap30, e.Bounds.Right - 12, e.Bounds.Top, 15, 19)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186200), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same header background fill as flxFlashView but with no icon and no Try block.
    ''' </summary>
    Private Sub flxRate_OwnerDrawCell(ByVal sender As Object, ByVal e As FlexCell.Grid.OwnerDrawCellEventArgs) Handles flxRate.OwnerDrawCell
        If e.Row < flxRate.FixedRows Then
            Dim sbr As New SolidBrush(flxRate.Cell(e.Row, e.Col).BackColor)
            e.Graphics.FillRectangle(sbr, e.Bounds)
            sbr.Dispose()
        End If
    End Sub

    Private Sub btnADRChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADRChart.Click
        Try
            My.Forms.ChartReportForm.ShowDialog()
            My.Forms.ChartReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186204), ex.ToString(), "")
        End Try
    End Sub

    Private Sub btnRevPARChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRevPARChart.Click
        Try
            My.Forms.RevParChartForm.ShowDialog()
            My.Forms.RevParChartForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186208), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' CanRead controls the ADR chart button and CanWrite controls the RevPAR chart button. The tab
    ''' is hidden only when both are 0. For example, CanRead = 1 and CanWrite = 0 shows the tab with
    ''' only the ADR button.
    ''' </summary>
    Private Sub ChartTabVisible()
        Try
            If AppState.CanRead = 0 Then
                btnADRChart.Visible = False
            Else
                btnADRChart.Visible = True
            End If

            If AppState.CanWrite = 0 Then
                btnRevPARChart.Visible = False
            Else
                btnRevPARChart.Visible = True
            End If

            If AppState.CanRead = 0 And AppState.CanWrite = 0 Then
                rTabCharts.Visible = False
            Else
                rTabCharts.Visible = True
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186212), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the next one differ only in the argument, 1 or 2, passed to
    ''' ShowPaymentTypeReport on the same default form.
    ''' </summary>
    Private Sub mnuDailyCollectionReportPaymentType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDailyCollectionReportPaymentType.Click
        Try
            My.Forms.frmCollectionReport.ShowPaymentTypeReport(1)
            My.Forms.frmCollectionReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186216), ex.ToString(), "")
        End Try

    End Sub

    Private Sub mnuMonthlyCollectionReportPaymentType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyCollectionReportPaymentType.Click
        Try
            My.Forms.frmCollectionReport.ShowPaymentTypeReport(2)
            My.Forms.frmCollectionReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186220), ex.ToString(), "")
        End Try

    End Sub

    Private Sub btnWakeupCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWakeupCall.Click
        Try
            My.Forms.WakeupCallForm.ShowDialog()
            My.Forms.WakeupCallForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186224), ex.ToString(), "")
        End Try
    End Sub
    ''' <summary>
    ''' HandleReportClick runs with the same sender and e before the dialog opens. An exception
    ''' there means the dialog is never shown.
    ''' </summary>
    Private Sub btnHouseKeepingSummaryReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHouseKeepingSummaryReport.Click
        Try
            HandleReportClick(sender, e)
            My.Forms.HouseKeepingSummaryForm.ShowDialog()
            My.Forms.HouseKeepingSummaryForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186228), ex.ToString(), "")
        End Try

    End Sub

    ''' <summary>
    ''' Micro unit mode is switched on only for this dialog and switched off once it returns. If
    ''' ShowDialog throws, the switch back is skipped, but Finally still discards that instance.
    ''' </summary>
    Private Sub btnMicroUnitRangeRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMicroUnitRangeRate.Click
        Try
            My.Forms.frmRangeRate.SetMicroUnitMode(True)
            My.Forms.frmRangeRate.ShowDialog()
            My.Forms.frmRangeRate.SetMicroUnitMode(False)

            ' The micro rate grid is refreshed only after a normal close. The next handler
            ' refreshes the flash rate grid instead.
            RefreshMicroRateGrid(sender, e)
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186232), ex.Message, "")
            Return
        Finally
            My.Forms.frmRangeRate = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' The mode is set to False explicitly before showing, so this dialog never opens in micro unit
    ''' mode.
    ''' </summary>
    Private Sub btnRangeRateOperation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRangeRateOperation.Click
        Try
            My.Forms.frmRangeRate.SetMicroUnitMode(False)
            My.Forms.frmRangeRate.ShowDialog()

            RefreshFlashRateGrid(sender, e)
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186236), ex.Message, "")
            Return
        Finally
            My.Forms.frmRangeRate = Nothing
        End Try

    End Sub
    Private Sub btnCRSBookingReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCRSBookingReport.Click
        Try
            My.Forms.EngineReportForm.ShowDialog()
            My.Forms.EngineReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186240), ex.ToString(), "")
        End Try
    End Sub

    Private Sub mnuGuestStaySummaryReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGuestStaySummaryReport.Click
        Try
            My.Forms.frmGuestStaySummary.ShowDialog()
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186244), ex.ToString(), "")
            Return
        Finally
            My.Forms.frmGuestStaySummary = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Selection changes are ignored before initialization or while AppState.IsLoadingScreen is
    ''' set, so filling the combo during load does not trigger a grid refresh. The next handler uses
    ''' the same guard for the micro grid.
    ''' </summary>
    Private Sub cboRatePlanType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRatePlanType.SelectedIndexChanged
        Try
            If _isInitialized = False Or AppState.IsLoadingScreen Then Exit Sub

            RefreshFlashRateGrid(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186248), ex.ToString(), "")
        End Try
    End Sub

    Private Sub cboMicroPlanType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMicroPlanType.SelectedIndexChanged
        Try
            If _isInitialized = False Or AppState.IsLoadingScreen Then Exit Sub

            RefreshMicroRateGrid(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186252), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs five commands in a fixed order. Each is built from string table text, some with
    ''' AppState.ReferenceDate formatted by DateFormatting.FormatDate and some with the literal 1, 2
    ''' or 7. ExecuteCommand's result is not checked, so a command that returns False does not stop
    ''' the later ones. An exception does stop them and goes to HandleError.
    ''' </summary>
    Private Sub ResetDailyStatus(ByVal dtmDate As Date)
        Dim strSQL As String = ""
        Try
            strSQL = StringTable.GetString2(186256) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(186260)
            DatabaseModule.ExecuteCommand(strSQL)
            strSQL = StringTable.GetString2(186264) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(186268)
            DatabaseModule.ExecuteCommand(strSQL)
            strSQL = StringTable.GetString2(186272) & 1 & StringTable.GetString2(186276)
            DatabaseModule.ExecuteCommand(strSQL)
            strSQL = StringTable.GetString2(186280) & 2 & StringTable.GetString2(186284) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(186288)
            DatabaseModule.ExecuteCommand(strSQL)
            strSQL = StringTable.GetString2(186292) & 7 & StringTable.GetString2(186296) & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(186300)
            DatabaseModule.ExecuteCommand(strSQL)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186304), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Joins labelled values from AppState and from form controls into one string. If a step
    ''' throws, the Catch returns whatever was built so far. For example, with no selected node in
    ''' trDisplayDays the text ends after the dtpStay value. Setting strInfo to Nothing in Finally
    ''' does not change a value that has already been returned.
    ''' </summary>
    Private Function GetScreenStateInfo() As String
        Dim strInfo As String = ""
        Try
            strInfo = StringTable.GetString2(186308) & AppState.LastBusinessDate
            strInfo = strInfo & StringTable.GetString2(186312) & AppState.ReferenceDate
            strInfo = strInfo & StringTable.GetString2(186316) & tsBuilding.Tag
            strInfo = strInfo & StringTable.GetString2(186320) & AppState.ConfigValue102
            strInfo = strInfo & StringTable.GetString2(186324) & ActiveDay
            strInfo = strInfo & StringTable.GetString2(186328) & _activeCol
            strInfo = strInfo & StringTable.GetString2(186332) & dtpStay.Value
            strInfo = strInfo & StringTable.GetString2(186336) & trDisplayDays.SelectedNode.Tag
            Return strInfo
        Catch ex As Exception
            Return strInfo
        Finally
            strInfo = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The form is a local instance rather than a My.Forms default, so it is disposed explicitly
    ''' after the dialog closes.
    ''' </summary>
    Private Sub btnMultiUnitSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiUnitSelection.Click
        Try

            Dim objForm As New UnitSelectionForm2
            objForm.ShowDialog()
            objForm.Dispose()
            objForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186340), ex.ToString(), "")
        End Try
    End Sub
    Private Sub mnuMonthlyBalanceDueReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyBalanceDueReport.Click
        Try
            My.Forms.frmMonthlyBalanceReport.ShowDialog()
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186344), ex.Message, "")
            Return
        Finally
            My.Forms.frmMonthlyBalanceReport = Nothing
        End Try
    End Sub

    Private Sub mnuDailyDepositReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDailyDepositReport.Click
        Try
            My.Forms.frmDailyDepositReport.ShowDialog()
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186348), ex.Message, "")
            Return
        Finally
            My.Forms.frmDailyDepositReport = Nothing
        End Try

    End Sub
    Private Sub mnuPlanTypeReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlanTypeReport.Click
        Try
            My.Forms.frmPlanTypeReport.ShowDialog()
            Return
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186352), ex.Message, "")
            Return
        Finally
            My.Forms.frmPlanTypeReport = Nothing
        End Try
    End Sub

    Private Sub mnuDeskUserActivityReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeskUserActivityReport.Click
        Try
            My.Forms.DeskUserReportForm3.ShowDialog()
            My.Forms.DeskUserReportForm3 = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186356), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The manual path is built under AppState.DataDirectory. When the file exists it is opened
    ''' with Process.Start, which uses the shell's file association.
    ''' </summary>
    Private Sub btnHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelpContents.Click
        Try
            Dim strHelpFile As String = ""
            strHelpFile = AppState.DataDirectory & "\Instructions\User_Manual.chm"

            If IO.File.Exists(strHelpFile) Then
                System.Diagnostics.Process.Start(strHelpFile)
                Return
            End If

            ' When CurrentMode differs from the string table value, the second message line is a
            ' template with CurrentMode replacing a placeholder taken from the string table.
            If AppState.CurrentMode = StringTable.GetString2(186364) Then
                zaldetiaMsgBox.Show("Help File Missing", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                zaldetiaMsgBox.Show("Help File Missing" & vbCr & StringTable.GetString2(186376).Replace(StringTable.GetString2(186380), AppState.CurrentMode), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186384), ex.Message, "")
        End Try

    End Sub

    Private Sub trDisplayDays_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles trDisplayDays.LostFocus
        '******************************************************************************************************
        'Delegate display days based on date change
        '******************************************************************************************************
        Try
            ' And binds tighter than Or, so the selection goes back to the root whenever
            ' _isTreeLoaded is True, or when the selected date is before ReferenceDate while
            ' AccessPastDatesRight is 0. Or does not short-circuit, so the node tag is parsed even
            ' when _isTreeLoaded is True; with no selected node this raises and goes to the handler
            ' below.
            If _isTreeLoaded Or CDate(DateFormatting.FormatDate(CStr(trDisplayDays.SelectedNode.Tag), True, True, True)) < AppState.ReferenceDate And AppState.AccessPastDatesRight = 0 Then
                trDisplayDays.SelectedNode = _rootNode
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186388), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Enables all six view buttons, then disables the one that matches ConfigValue102: 1 to
    ''' btnUnitView, 2 to btnListView, 3 to btnTapeChartView, 4 to btnFlashView, 5 to btnRateView
    ''' and 6 to btnBookingControlRule. Any other value leaves all six enabled.
    ''' </summary>
    Private Sub ScreenView()
        Try
            btnUnitView.Enabled = True
            btnListView.Enabled = True
            btnTapeChartView.Enabled = True
            btnFlashView.Enabled = True
            btnRateView.Enabled = True
            btnBookingControlRule.Enabled = True

            If AppState.ConfigValue102 = 1 Then
                btnUnitView.Enabled = False
            ElseIf AppState.ConfigValue102 = 2 Then
                btnListView.Enabled = False
            ElseIf AppState.ConfigValue102 = 3 Then
                btnTapeChartView.Enabled = False
            ElseIf AppState.ConfigValue102 = 4 Then
                btnFlashView.Enabled = False
            ElseIf AppState.ConfigValue102 = 5 Then
                btnRateView.Enabled = False
            ElseIf AppState.ConfigValue102 = 6 Then
                btnBookingControlRule.Enabled = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186392), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' After the posting dialog closes, the count is recomputed from ReferenceDate and stored in
    ''' _minZoomStep. The button caption then shows it, so a total of 5 reads "Post/UnPost
    ''' Bookings(5)". The chart is refreshed last so it shows the posting changes.
    ''' </summary>
    Private Sub btnUnPostingBooking_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnPostingBooking.Click
        Dim strPrevPost As String = ""
        Try
            My.Forms.frmPostingOperation.ShowDialog()
            My.Forms.frmPostingOperation = Nothing
            _minZoomStep = _chartRenderer.CalculateTotal(AppState.ReferenceDate)
            Me.btnUnPostingBooking.Text = "Post/UnPost Bookings(" & CStr(_minZoomStep) & ")"
            RefreshByViewMode(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186400), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same show-then-clear pattern as the other report menus. Failures are logged with ex.Message
    ''' only.
    ''' </summary>
    Private Sub mnuMonthlyUnitSoldReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyUnitSoldReport.Click
        Try
            My.Forms.frmMonthlyUnitSoldReport.ShowDialog()
            My.Forms.frmMonthlyUnitSoldReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(186404), ex.Message, "")
        End Try
    End Sub

End Class
