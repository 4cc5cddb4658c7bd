' Adapts the tape chart form's visible wording and wires its reporting and view-switching
' commands. ApplyReportCaptions rewrites designer captions by replacing literal words such as
' "Unit", "Guest" and "Block" with values held in AppState, and gives the status legend labels
' their text. The legend link handlers, the view buttons and ApplyGridColors share
' AppState.ConfigValue102 as the current view code: the view handlers set it to 1, 2 or 4, and the
' other handlers branch on it. Most report menu handlers show a My.Forms default instance modally
' and then set it to Nothing, so the next click builds a new form.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator

Partial Public Class TapeChartForm
    Inherits KryptonForm

    ''' <summary>
    ''' Edits captions in place, so each Replace only changes something if the caption still holds
    ''' the literal search word; if a replacement value itself contains that word, a second call
    ''' would replace it again. An exception stops the method at that line, leaves every later
    ''' caption unchanged, and is reported through HandleError.
    ''' </summary>
    Private Sub ApplyReportCaptions()
        Dim strMsg As String = ""
        Try
            'Main
            If AppState.g_blnHasCRMModule = False Then
                btnReservation.TextLine1 = MessageCatalog.ST(ASISTMSG.gmiMsgReservation)
            End If
            ' Replace swaps every occurrence and is case-sensitive by default, so "Block Unit"
            ' with AppName "Room" becomes "Block Room", while "unit" in lower case is left as it
            ' is.
            btnBlockUnits.TextLine2 = Replace(btnBlockUnits.TextLine2, "Unit", AppState.AppName)
            rtabCRM.Text = Replace(rtabCRM.Text, "Guest", AppState.MessageTokenOne)

            btnGuestMessage.TextLine1 = Replace(btnGuestMessage.TextLine1, "Guest", AppState.MessageTokenOne)
            rGroupUnitReport.TextLine1 = Replace(rGroupUnitReport.TextLine1, "Unit", AppState.AppName)

            rGroupUnit.TextLine1 = Replace(rGroupUnit.TextLine1, "Unit", AppState.AppName)
            btnHouseKeepingUnitAssignment.TextLine1 = Replace(btnHouseKeepingUnitAssignment.TextLine1, "Unit", AppState.AppName)
            rGroupCRMGuest.TextLine1 = Replace(rGroupCRMGuest.TextLine1, "Guest", AppState.MessageTokenOne)
            rGroupGuestReport.TextLine1 = Replace(rGroupGuestReport.TextLine1, "Guest", AppState.MessageTokenOne)
            rGroupGuest.TextLine1 = Replace(rGroupGuest.TextLine1, "Guest", AppState.MessageTokenOne)
            btnUnitPlanTypeReport.TextLine1 = Replace(btnUnitPlanTypeReport.TextLine1, "Unit", AppState.AppName)
            ' The second caption line of this button swaps "Type" for ContactEmail, while its
            ' first line swaps "Unit" for AppName, so each line of one button can use a different
            ' token.
            btnUnitPlanTypeReport.TextLine2 = Replace(btnUnitPlanTypeReport.TextLine2, "Type", AppState.ContactEmail)
            btnBlockUnits.TextLine1 = Replace(btnBlockUnits.TextLine1, "Block", AppState.ContactState)
            kcmUnitOperation.Text = Replace(kcmUnitOperation.Text, "Unit", AppState.AppName)
            kcmMakeUnitBlock.Text = Replace(kcmMakeUnitBlock.Text, "Block", AppState.ContactState)
            kcmMakeUnitUnblock.Text = Replace(kcmMakeUnitUnblock.Text, "Block", AppState.ContactState)
            kcmMakeVacantDirty.Text = Replace(kcmMakeVacantDirty.Text, "CleanSts", AppState.ContactAddress)
            kcmUnitProperties.Text = Replace(kcmUnitProperties.Text, "Unit", AppState.AppName)
            btnUnitChangeReport.TextLine2 = Replace(btnUnitChangeReport.TextLine2, "Unit", AppState.AppName)
            mnuUnitView.Text = Replace(mnuUnitView.Text, "Unit", AppState.AppName)
            lnkOpenUnit.Text = Replace(lnkOpenUnit.Text, "Unit", AppState.AppName)
            chkShowRate.Text = Replace(chkShowRate.Text, "Unit", AppState.AppName)
            ' The toggle button's check state is the inverse of IsSearchRegex: True gives
            ' Unchecked and False gives Checked.
            If AppState.IsSearchRegex = True Then
                btnUnitToolTip.Checked = ButtonCheckState.Unchecked
            Else
                btnUnitToolTip.Checked = ButtonCheckState.Checked
            End If
            ' The sync routine is called directly with the toggle button as sender, so the work
            ' done for its current check state also happens at load, without a click.
            SyncToolTipButtons(btnUnitToolTip, New EventArgs)
            ' Runs after the sync call, so the second tooltip button receives whatever image the
            ' first one holds at that point.
            btnBCRTootip.Image = btnUnitToolTip.Image

            ' Whole phrases such as "Unit Type" are searched for, so the two words are swapped
            ' together for a single AppName value.
            lblFlashUnitType.Text = Replace(lblFlashUnitType.Text, "Unit Type", AppState.AppName)
            lblFlashTotalUnit.Text = Replace(lblFlashTotalUnit.Text, "Total Unit", AppState.AppName)
            ' The caption is built from ContactPhone plus the catalog unit word, and the next line
            ' then swaps "Unit" across the combined text. With ContactPhone "X " and a catalog
            ' word of "Unit", the result is "X " followed by AppName. The same two-step pattern
            ' repeats for the reserve and booked labels below.
            lblFlashCheckInUnit.Text = AppState.ContactPhone & MessageCatalog.ST(ASISTMSG.gmiMsgUnit)
            lblFlashCheckInUnit.Text = Replace(lblFlashCheckInUnit.Text, "Unit", AppState.AppName)
            lblFlashReserveUnit.Text = AppState.ContactZip & MessageCatalog.ST(ASISTMSG.gmiMsgUnit)
            lblFlashReserveUnit.Text = Replace(lblFlashReserveUnit.Text, "Unit", AppState.AppName)
            lblFlashBookedUnit.Text = AppState.ContactCountry & MessageCatalog.ST(ASISTMSG.gmiMsgUnit)
            lblFlashBookedUnit.Text = Replace(lblFlashBookedUnit.Text, "Unit", AppState.AppName)
            lblFlashWebUploadUnit.Text = Replace(lblFlashWebUploadUnit.Text, "Unit", AppState.AppName)

            ' Concatenated from ContactState and AppName. The Replace that follows changes the
            ' text only if one of those values contains "Unit".
            lblFlashBlockUnit.Text = AppState.ContactState & AppState.AppName
            lblFlashBlockUnit.Text = Replace(lblFlashBlockUnit.Text, "Unit", AppState.AppName)
            lblFlashTotalAvailableUnit.Text = Replace(lblFlashTotalAvailableUnit.Text, "Available Unit", AppState.AppName)
            lblFlashUnitTypePlan.Text = Replace(lblFlashUnitTypePlan.Text, "Type Room", AppState.AppName)
            lblFlashPlanType.Text = Replace(lblFlashPlanType.Text, "Type Plan", AppState.ContactEmail)
            tbpUnitTypeInventory.Text = Replace(tbpUnitTypeInventory.Text, "Unit", AppState.AppName)
            ' A Krypton header group keeps its title in ValuesPrimary.Heading rather than in Text,
            ' so that property is rewritten here.
            hgFlashUnitTypePlanDetail.ValuesPrimary.Heading = Replace(hgFlashUnitTypePlanDetail.ValuesPrimary.Heading, "Plan Type", AppState.ContactEmail)
            lblFlashASUnitType.Text = Replace(lblFlashASUnitType.Text, "Unit Type", AppState.AppName)
            btnUnitTurnDownReport.TextLine1 = Replace(btnUnitTurnDownReport.TextLine1, "Unit", AppState.AppName)
            mnuBlockUnitReport.Text = Replace(mnuBlockUnitReport.Text, "Unit", AppState.AppName)

            'Main TapeChart

            lblVacant.Text = AppState.VACANT_CLN
            lblCheckIn.Text = AppState.ContactPhone
            lblOccupiedDirty.Text = AppState.ContactFaxNumber
            lblDirty.Text = AppState.ContactAddress
            lblCleaned.Text = AppState.VACANT_CLEANED
            lblBlocked.Text = AppState.ContactState
            lblReserved.Text = AppState.ContactZip
            lblBooking.Text = AppState.ContactCountry


            lblTapeChartVacant.Text = AppState.VACANT_CLN
            lblTapeChartCheckIn.Text = AppState.ContactPhone
            lblTapeChartOccupiedDirty.Text = AppState.ContactFaxNumber
            lblTapeChartDirty.Text = AppState.ContactAddress
            lblTapeChartCleaned.Text = AppState.VACANT_CLEANED
            lblTapeChartBlocked.Text = AppState.ContactState
            lblTapeChartReserved.Text = AppState.ContactZip
            lblTapChartBooking.Text = AppState.ContactCountry

            mnuRemainingGuestCheckOutReport.Text = Replace(mnuRemainingGuestCheckOutReport.Text, "Guest", AppState.MessageTokenOne)
            mnuGuestClassificationReport.Text = Replace(mnuGuestClassificationReport.Text, "Guest", AppState.MessageTokenOne)
            mnuGuestListReport.Text = Replace(mnuGuestListReport.Text, "Guest", AppState.MessageTokenOne)
            mnuUnitsSoldReport.Text = Replace(mnuUnitsSoldReport.Text, "Unit", AppState.AppName)
            tbpRate.Text = Replace(tbpRate.Text, "Unit", AppState.AppName)
            ' This tab is the only one here that swaps "Room" rather than "Unit", and it uses
            ' PrinterQueue as the replacement.
            tbpMicroUnitRate.Text = Replace(tbpMicroUnitRate.Text, "Room", AppState.PrinterQueue)
            btnCancelledResReport.TextLine1 = MessageCatalog.ST(ASISTMSG.gmiMsgCancelledReservation)
            btnCancelledResReport.TextLine2 = MessageCatalog.ST(ASISTMSG.gmiMsgListReport)
            mnuGuestStaySummaryReport.Text = Replace(mnuGuestStaySummaryReport.Text, "Guest", AppState.MessageTokenOne)
            mnuUnitHistoryReport.Text = Replace(mnuUnitHistoryReport.Text, "Unit", AppState.AppName)
            btnMultiUnitSelection.TextLine2 = Replace(btnMultiUnitSelection.TextLine2, "Unit", AppState.AppName)
            btnRevPARChart.TextLine1 = Replace(btnRevPARChart.TextLine1, "Unit", AppState.AppName)
            mnuPlanTypeReport.Text = Replace(mnuPlanTypeReport.Text, "Type", AppState.ContactEmail)
            ' Sets a form field as a side effect of caption setup: any code that reads
            ' _minZoomStep after this method has run sees the total that CalculateTotal returns
            ' for ReferenceDate. That total is also shown in the unposting button caption on the
            ' next line.
            _minZoomStep = _chartRenderer.CalculateTotal(AppState.ReferenceDate)

            btnUnPostingBooking.Text = MessageCatalog.ST(ASISTMSG.gmiMsgUnpostingBooking) & CStr(_minZoomStep) & ""
            mnuMonthlyUnitSoldReport.Text = Replace(mnuMonthlyUnitSoldReport.Text, "Unit", AppState.AppName)
            mnuGuestComplementaryReport.Text = Replace(mnuGuestComplementaryReport.Text, "Guest", AppState.MessageTokenOne)
            mnuDailyUnitStatusReport.Text = Replace(mnuDailyUnitStatusReport.Text, "Unit", AppState.AppName)
            mnuGuestVehicleReport.Text = Replace(mnuGuestVehicleReport.Text, "Guest", AppState.MessageTokenOne)

        Catch ex As Exception
            ' The error prefix and catalog text form the message, and the exception's own message
            ' is passed as a separate argument.
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLoadLanguageCaptionsError), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each cell added to the dockable workspace is cast to KryptonNavigator and switched to
    ''' OutlookMini mode before it is shown.
    ''' </summary>
    Private Sub ConfigureNavigatorCell(ByVal sender As Object, ByVal e As ComponentFactory.Krypton.Workspace.WorkspaceCellEventArgs) Handles kryptonDockableWorkspace1.WorkspaceCellAdding
        CType(e.Cell, KryptonNavigator).NavigatorMode = NavigatorMode.OutlookMini
    End Sub
    ''' <summary>
    ''' The legend link handlers do nothing while ConfigValue102 is 1, the value ActivateUnitView
    ''' sets. Otherwise they clear the menu checks, store a status code in _flashStep and refresh
    ''' the floor grid with it: vacant 1, check-in 2, occupied dirty 3, dirty 4, cleaned 5, blocked
    ''' 6, reserved 7. Keeping the code in a field lets it outlast the click.
    ''' </summary>
    Private Sub lblOccupiedDirty_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblOccupiedDirty.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 3
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblOccupiedDirtyClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub lblVacant_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblVacant.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 1
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblVacantClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub lblCheckIn_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCheckIn.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 2
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblCheckInClickError), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the report form closes. Assigning Nothing to a My.Forms property
    ''' disposes the default instance, so the next click opens a freshly built form instead of one
    ''' with old state.
    ''' </summary>
    Private Sub mnuTaxDetailReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTaxDetailReport.Click
        My.Forms.MonthlyReportForm2.ShowDialog()
        My.Forms.MonthlyReportForm2 = Nothing
    End Sub
    Private Sub lblDirty_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblDirty.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 4
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblDirtyClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub lblBlocked_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblBlocked.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 6
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblBlockClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub lblCleaned_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCleaned.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 5
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblCleanClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub lblReserved_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblReserved.LinkClicked
        Try
            If AppState.ConfigValue102 = 1 Then Exit Sub
            ResetMenuChecks()
            _flashStep = 7
            RefreshFloorGrid(_flashStep)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgLnklblReserveClickError), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Picks the grid to colour from ConfigValue102: 3 colours _flexGrid's fixed cells, grid lines,
    ''' borders and first column; 6 colours only _flashGrid's fixed cells; any other value colours
    ''' flxFlashView's fixed cells.
    ''' </summary>
    Public Sub ApplyGridColors()
        Try
            If AppState.ConfigValue102 = 3 Then
                _flexGrid.BackColorFixed = AppState.BackColorPrimary
                _flexGrid.BackColorFixedSel = AppState.BackColorSecondary
                _flexGrid.GridColor = AppState.BorderColorPrimary
                _flexGrid.CellBorderColorFixed = AppState.BorderColorSecondary
                Dim lngEndRow As Integer
                ' The last row comes from the availability table, so the grid rows are expected to
                ' line up with the table rows. With 10 table rows, column 0 is coloured from grid
                ' row 2 to row 9.
                lngEndRow = _availabilityTable.Rows.Count - 1
                _flexGrid.Range(2, 0, lngEndRow, 0).BackColor = AppState.BackColorPrimary
            ElseIf AppState.ConfigValue102 = 6 Then
                _flashGrid.BackColorFixed = AppState.BackColorPrimary
            Else
                flxFlashView.BackColorFixed = AppState.BackColorPrimary
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgColorTableProfessionalColorsSegmentColorsChangedError), ex.Message, "")
        End Try

    End Sub
    Private Sub mnuMonthlyTaxExemptClaimReport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyTaxExemptClaimReport1.Click
        My.Forms.frmMonthlyTaxExemptClaim.ShowDialog()
        My.Forms.frmMonthlyTaxExemptClaim = Nothing
    End Sub
    ''' <summary>
    ''' Creates a new report form for each click, rather than using a My.Forms default instance, and
    ''' releases the reference in Finally whether or not ShowReport throws.
    ''' </summary>
    Private Sub mnuMonthlyTaxExemptReport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyTaxExemptReport1.Click
        Dim objFrmReport As ReportForm5
        Try
            objFrmReport = New ReportForm5
            objFrmReport.ShowReport(2)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportMonthlyTaxExemptReportClickError), ex.Message, "")
        Finally
            objFrmReport = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing until _isInitialized is True, which keeps designer or programmatic index
    ''' changes from reloading data. The business date is reset to ReferenceDate and reformatted
    ''' before the grids reload.
    ''' </summary>
    Private Sub OnSortOptionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSortByUnitAndUnitType.SelectedIndexChanged
        If _isInitialized = False Then Exit Sub
        Try
            AppState.LastBusinessDate = AppState.ReferenceDate
            AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            ' Index 0 or 1 becomes the service's DisplayMode, and the floor grid is reloaded
            ' before the rates are refreshed. Any other index, such as -1 when nothing is
            ' selected, skips both reloads.
            If cboSortByUnitAndUnitType.SelectedIndex = 0 Then
                _flashUnitService.DisplayMode = 0
                LoadFloorGrid()
                RefreshRates(sender, e)
            ElseIf cboSortByUnitAndUnitType.SelectedIndex = 1 Then
                _flashUnitService.DisplayMode = 1
                LoadFloorGrid()
                RefreshRates(sender, e)
            End If
            ' Runs after either branch, or after neither of them: the command text is built from
            ' catalog fragments, the selected index and ClientModuleId, so it is executed even
            ' when no reload happened.
            DatabaseModule.ExecuteCommand(MessageCatalog.ST(ASISTMSG.gmiMsgSort) & CStr(cboSortByUnitAndUnitType.SelectedIndex) & MessageCatalog.ST(ASISTMSG.gmiMsgHotel) & CStr(AppState.ClientModuleId) & "")
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgComboBoxSortByPropertiskySelectedIndexChanged), ex.Message, "")
        End Try
    End Sub
    Private Sub mnuMonthlyHotelStatatisticsReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMonthlyHotelStatatisticsReport.Click
        ' Loads the report through a method on the default instance, with LastBusinessDate as the
        ' date argument, and then disposes that instance as the other report handlers do.
        My.Forms.frmGuestReport.LoadGuestReport(False, AppState.LastBusinessDate, False)
        My.Forms.frmGuestReport = Nothing
    End Sub
    Private Sub mnuYearlyMTDYTDReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuYearlyMTDYTDReport.Click
        My.Forms.frmReportScheduleType.ShowDialog()
        My.Forms.frmReportScheduleType = Nothing
    End Sub
    Private Sub mnuMonthlyRefundReport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyRefundReport1.Click
        Try
            My.Forms.frmMonthlyRefunds.ShowDialog()
            My.Forms.frmMonthlyRefunds = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportMonthlyRefundClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub mnuDailyCreditCardCollectionReport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDailyCreditCardCollectionReport1.Click
        Try
            My.Forms.DailyPaymentReportForm.ShowDialog()
            My.Forms.DailyPaymentReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportDailyCreditCardCollectionClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub btnCancelledResReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelledResReport.Click
        Try
            My.Forms.frmVoidBookingDetailReport.ShowDialog()
            My.Forms.frmVoidBookingDetailReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportCancelledResaervationReportError), ex.Message, "")
        End Try
    End Sub
    Private Sub mnuMonthlyCreditCardReport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthlyCreditCardReport1.Click
        My.Forms.MonthlyCreditCardForm.ShowDialog()
        My.Forms.MonthlyCreditCardForm = Nothing
    End Sub
    Private Sub mnuAdultChildDetailReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdultChildDetailReport.Click
        Try
            My.Forms.frmAdultChildDetailReport.ShowDialog()
            My.Forms.frmAdultChildDetailReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportAdultChildDetailReportError), ex.Message, "")
        End Try
    End Sub
    Private Sub mnuMonthltBadDebtsReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonthltBadDebtsReport.Click
        Try
            My.Forms.BadDebtsReportForm.ShowDialog()
            My.Forms.BadDebtsReportForm = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportBadDebtsReportClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub mnuDailyOtherChargeSummaryReport1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDailyOtherChargeSummaryReport1.Click
        Try
            My.Forms.frmOtherChargeSummaryReport.ShowDialog()
            My.Forms.frmOtherChargeSummaryReport = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgReportDailyOtherChargeSummaryClickError), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each view handler disables only its own button and enables the other five, so the disabled
    ''' button marks the active view. This one sets view code 1, which also makes the legend link
    ''' handlers return early.
    ''' </summary>
    Private Sub ActivateUnitView(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnitView.Click, mnuUnitView.Click
        Try
            btnUnitView.Enabled = False
            btnListView.Enabled = True
            btnTapeChartView.Enabled = True
            btnFlashView.Enabled = True
            btnRateView.Enabled = True
            btnBookingControlRule.Enabled = True
            AppState.ConfigValue102 = 1
            ' The floor view is refreshed only after the form has finished initialising, but
            ' ApplyViewState runs in every case.
            If _isInitialized = True Then
                RefreshFloorView()
            End If
            ApplyViewState()
            ' Val returns 0 for a tag that does not start with a number, so the flash refresh runs
            ' only for a positive numeric tag. The tag is copied onto the sender first, so
            ' RefreshFlashUnits reads the same value whether the button or the menu item raised
            ' the event.
            If Val(btnflashUnit.Tag) > 0 Then
                sender.Tag = btnflashUnit.Tag
                RefreshFlashUnits(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgMnuUnitViewClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub ActivateListView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListView.Click, mnuListView.Click
        Try
            btnUnitView.Enabled = True
            btnListView.Enabled = False
            btnTapeChartView.Enabled = True
            btnFlashView.Enabled = True
            btnRateView.Enabled = True
            btnBookingControlRule.Enabled = True
            ' View code 2. The tree flag is cleared before the refresh, so code that checks it
            ' treats the tree as not loaded, and LoadUnitGrid runs after the view state has been
            ' applied.
            AppState.ConfigValue102 = 2
            _isTreeLoaded = False
            If _isInitialized = True Then
                RefreshFloorView()
            End If
            ApplyViewState()
            LoadUnitGrid()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgMnuListViewClickError), ex.Message, "")
        End Try
    End Sub
    Private Sub ActivateFlashView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlashView.Click, mnuFlashVIew.Click
        Dim objEventArgs As System.Windows.Forms.MouseEventArgs
        Try
            btnUnitView.Enabled = True
            btnListView.Enabled = True
            btnTapeChartView.Enabled = True
            btnFlashView.Enabled = False
            btnRateView.Enabled = True
            btnBookingControlRule.Enabled = True
            ' View code 4. _isLoaded stays False while the date picker is set to ReferenceDate, so
            ' handlers that check the flag can tell this setup change apart from a user change.
            AppState.ConfigValue102 = 4
            _isLoaded = False

            dtpFlashUnitTypeInvDate.Value = AppState.ReferenceDate
            _isLoaded = True
            ' Resets the status filter to its first item with _isInitialized cleared, so handlers
            ' guarded by that flag ignore the change. The flag is set back to True straight
            ' afterwards.
            If cboFlashViewTranStatus.SelectedIndex > 0 Then
                _isInitialized = False
                cboFlashViewTranStatus.SelectedIndex = 0
                chkCurrentStatusInventory.Enabled = True
                _isInitialized = True
            End If
            ' The date handler is called explicitly, so the flash data is loaded once even if the
            ' picker value did not change and raised no event.
            OnFlashDateChanged(sender, e)
            ApplyViewState()
            ' On the first inventory tab, cell (2,2) receives focus, and a right-click at that
            ' cell's bounds is simulated so the details panel opens without user input.
            If tabFlashViewInventory.SelectedIndex = 0 Then
                flxFlashView.Cell(2, 2).SetFocus()
                objEventArgs = New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Right, 1, Me.flxFlashView.ActiveCell.Bounds.X, Me.flxFlashView.ActiveCell.Bounds.Y, 0)
                ShowCellDetails(sender, objEventArgs)
            End If
            If tabFlashViewInventory.SelectedIndex = 1 Then
                ' DoEvents processes pending window messages, such as the tab repaint, before the
                ' summary load begins.
                System.Windows.Forms.Application.DoEvents()
                LoadAvailabilitySummary(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & MessageCatalog.ST(ASISTMSG.gmiMsgMnuFlashViewClickError), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The Apps (context menu) key is turned into a simulated right-click at the active cell of
    ''' _flexGrid. _contextMenuOpen is set before ConfigureContextMenu runs, so that routine and
    ''' later handlers can see that a menu is being opened.
    ''' </summary>
    Private Sub OnGridKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim objEventArgs As System.Windows.Forms.MouseEventArgs
        If e.KeyCode = Windows.Forms.Keys.Apps Then
            _contextMenuOpen = True
            objEventArgs = New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Right, 1, Me._flexGrid.ActiveCell.Bounds.X, Me._flexGrid.ActiveCell.Bounds.Y, 0)
            ConfigureContextMenu(sender, objEventArgs)
        End If
    End Sub

End Class
