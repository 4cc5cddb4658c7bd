' Handles the tape chart form's report menu items, its booking control rule view, and its
' context-menu actions that change a unit's status. Report items open a form's My.Forms default
' instance modally, then set it to Nothing so the next open builds a new one. The rule view uses
' one grid, _flashGrid, for all rule tab pages: activating the view or switching page moves that
' grid and refills it through RefreshRuleGrid, which also rewrites the shared business date. The
' status handlers branch on AppState.ConfigValue102. When it is 1 or 2 they read the unit's status
' from _guestCollection, sometimes replaced by a database lookup for _groupId, act through
' CheckInInfoLoader or StatusGridLoader only for the status values each accepts, and call
' RefreshFloorView; when it is 3 they read the status from _cellValues, redraw the grid and call
' LoadFloorStatusCounts. _bookingStatus and _groupId are form fields whose values carry over
' between these handlers.
Imports ComponentFactory.Krypton.Navigator
Imports ZALDETIA.Controls
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries.Enumerations

Partial Public Class TapeChartForm
	Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

	''' <summary>
	''' Setting the My.Forms default instance to Nothing after the modal dialog closes disposes it,
	''' so the next click opens a fresh form with no leftover state.
	''' </summary>
	Private Sub mnuMonthlyBusinessSourceSummaryReport_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles mnuMonthlyBusinessSourceSummaryReport.Click
		Try

			My.Forms.BusinessSourceReportForm.ShowDialog()
			My.Forms.BusinessSourceReportForm = Nothing
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "mnuMonthlyBusinessSourceSummary_Click: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Handles both the menu item and the toolbar button. Every other view button is enabled and
	''' this one disabled, so the active view cannot be chosen again. While ConfigValue102 is 6, the
	''' unit-status handlers below skip both of their branches, since those test only for 1, 2 or 3.
	''' </summary>
	Private Sub ActivateRuleView(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles mnuBookingControlRuleView.Click, btnBookingControlRule.Click
		Try
			btnUnitView.Enabled = True : btnListView.Enabled = True : btnTapeChartView.Enabled = True : btnFlashView.Enabled = True : btnRateView.Enabled = True
			btnBookingControlRule.Enabled = False
			AppState.ConfigValue102 = 6
			Me.ApplyViewState()
			mnuBookingControlRuleView.Checked = True
			Me.RefreshRuleGrid(e, as1)			'Re-populate the grid (e.g. if new classes imported)
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "mnuBookingControlRuleView_Click: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Also bound to the Show button. It refills _flashGrid for the rule type stored in the
	''' selected tab page's Tag.
	''' </summary>
	Private Sub RefreshRuleGrid(ByVal e As Object, ByVal as1 As System.EventArgs) Handles btnBCRShow.Click
		Try
			Dim row As Integer
			' Only the date parts are compared, so a from date later on the same day as the to
			' date still passes. From 5 March with to 4 March shows the message and leaves the
			' grid untouched.
			If Me.dtpBCRFromDate.Value.Date > Me.dtpBCRToDate.Value.Date Then
				zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(186420), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)		 : Exit Sub
			End If

			' CInt throws if the page Tag is not numeric, and the Catch block reports it. The same
			' value is kept in the grid's Tag and passed to RefreshGrid.
			row = CInt(Me.tabBookingControlRule.SelectedPage.Tag)
			With Me._flashGrid
				' Clearing starts at column 3 but unlocking starts at column 2, so column 2
				' becomes editable and keeps its contents; cells before row 2 are neither cleared
				' nor unlocked.
				.Range(2, 3, Me._flashGrid.Rows - 1, Me._flashGrid.Cols - 1).ClearAll()
				.Range(2, 2, Me._flashGrid.Rows - 1, Me._flashGrid.Cols - 1).Locked = False
				.BackColorFixed = AppState.BackColorPrimary : .BackColorFixedSel = AppState.BackColorSecondary : .GridColor = AppState.BorderColorPrimary : .CellBorderColorFixed = AppState.BorderColorSecondary
				.AllowUserResizing = CType(2, FlexCell.ResizeEnum)
				.Tag = row		'Keep track of what type it is -- exact, minimum, etc
			End With

			' This overwrites the shared business date with the rule grid's from date. The status
			' handlers build _cellValues keys and query parameters from BusinessDateText, so
			' after this they work against the from date.
			AppState.LastBusinessDate = Me.dtpBCRFromDate.Value : AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
			Me.Cursor = Cursors.WaitCursor : Me._flashGrid.Focus()
			Me._floorPlan.RefreshGrid(Me._flashGrid, Me.dtpBCRFromDate.Value, row)
			' A narrower width of 10 is used only while the notice panel is visible and its button
			' shows the up arrow; in every other state columns are sized to 22.
			If Me.hgBookingControlRuleNotice.Visible = True And Me.btnBookingControlRuleNotice.Type = PaletteButtonSpecStyle.ArrowUp Then
				Me._floorPlan.AutoSizeColumns(Me._flashGrid, 10)
			Else
				Me._floorPlan.AutoSizeColumns(Me._flashGrid, 22)
			End If

			Me.Cursor = Cursors.Default
			'Now go through and make all the non-viewable panels invisible
			Me.tabBookingControlRule.Pages(Me.tbpExactNights.Name).Visible = False
			Me.tabBookingControlRule.Pages(Me.tbpMinimumNightsStayThrough.Name).Visible = False
			Me.tabBookingControlRule.Pages(Me.tbpMaximumNightsStayThrough.Name).Visible = False
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "btnShow_Click: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Page changes raised while the form is still being set up are ignored until _isInitialized is
	''' True. Adding the one grid to the new page takes it off the page it was on, because a control
	''' has one parent. DoEvents lets that move paint before the refill reads the new page's Tag.
	''' </summary>
	Private Sub AttachRuleGrid(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles tabBookingControlRule.SelectedPageChanged
		Try
			If Not (Me._isInitialized) Then Exit Sub
			Me.tabBookingControlRule.SelectedPage.Controls.Add(Me._flashGrid)
			System.Windows.Forms.Application.DoEvents()
			Me.RefreshRuleGrid(e, as1)
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "tabRateChart_SelectedPageChanged: ", ex.Message, "")
		End Try
	End Sub

	Private Sub btnBCRBulkOperation_Click(ByVal e As Object, ByVal as1 As System.EventArgs) Handles btnBCRBulkOperation.Click
		Try
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "btnBCRBulkOperation_Click: ", ex.Message, "")
		Finally
			My.Forms.BookingControlRuleBulkOperationForm = Nothing
		End Try
	End Sub

	''' <summary>
	''' Here e is the sender, the grid, and as1 is the event data. Keys are filtered only while the
	''' selected page is one of the five night-count rule types; on other pages every key passes.
	''' </summary>
	Private Sub HandleRuleKeyPress(ByVal e As Object, ByVal as1 As System.Windows.Forms.KeyPressEventArgs) Handles _flashGrid.KeyPress
		Try
			If Me.tabBookingControlRule.SelectedPage.Tag = gEnumBookingControlRule.MinimumNights Or Me.tabBookingControlRule.SelectedPage.Tag = gEnumBookingControlRule.ExactNights Or Me.tabBookingControlRule.SelectedPage.Tag = gEnumBookingControlRule.MaximumNights Or Me.tabBookingControlRule.SelectedPage.Tag = gEnumBookingControlRule.MaximumNightsStayThrough Or Me.tabBookingControlRule.SelectedPage.Tag = gEnumBookingControlRule.MinimumNightsStayThrough Then
				' Visible and Format are read late-bound on the sender. Digits are accepted at
				' once when the sender is not visible. Any other key goes to
				' AppState.IsRejectedKey, which is given a property of the sender's Format looked
				' up by name through CallByName.
				If e.Visible = False And IsNumeric(as1.KeyChar) Then
					as1.Handled = False
				Else
					as1.Handled = AppState.IsRejectedKey(as1.KeyChar, CStr(CallByName(e.Format, Resources2.StringTable.GetString2(186444), CallType.Get)), True, True, True)
				End If
			End If
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "dtpBCRStayThrough: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Keeps the rule range to AppState.DefaultViewMode days, counting both ends. With 14 and a
	''' from date of 1 March, the to date becomes 14 March. Because of this, the range check in
	''' RefreshRuleGrid passes after any from-date change when that setting is at least 1.
	''' </summary>
	Private Sub UpdateToDateFromNights(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles dtpBCRFromDate.ValueChanged
		Try
			Me.dtpBCRToDate.Value = Me.dtpBCRFromDate.Value.AddDays(AppState.DefaultViewMode).AddDays(-1).Date

		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "dtpBCRStayThrough_ValueChanged: ", ex.Message, "")
		End Try
	End Sub

	Private Sub mnuMonthlySalesReport_Click(ByVal e As Object, ByVal as1 As EventArgs) Handles mnuMonthlySalesReport.Click
		Try

			My.Forms.MonthlySalesReportForm.ShowDialog()
			My.Forms.MonthlySalesReportForm = Nothing
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "btnMonthlySalesReport_Click: ", ex.Message, "")
		End Try
	End Sub
	Private Sub mnuRevenueReport_Click(ByVal e As Object, ByVal as1 As EventArgs) Handles mnuRevenueReport.Click
		Try

			My.Forms.RevenueReportForm.ShowDialog()
			My.Forms.RevenueReportForm = Nothing
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "btnRevenueForecast_Click: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Clicking the shift balance amount opens the payment report the same way the report menu
	''' items do.
	''' </summary>
	Private Sub lblShiftBalanceAmt_Click(ByVal e As Object, ByVal as1 As System.EventArgs) Handles lblShiftBalanceAmt.Click
		Try

			My.Forms.PaymentReportForm3.ShowDialog()
			My.Forms.PaymentReportForm3 = Nothing
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "mnuCurrentShiftSummary_Click: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' When ConfigValue102 is 1 or 2, a True result from ValidateUnitChange stops the click. The
	''' menu item's Tag is set to ActiveDay before it is passed as sender to ApplyFloorSelection.
	''' </summary>
	Private Sub kcmUnitOperation_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles kcmUnitOperation.Click
		Try
			If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
				If ValidateUnitChange() Then Exit Sub
				e.Tag = Me.ActiveDay
				' Only when ConfigValue102 is 2, IsPrinterReady is True and a group is set. A unit
				' status of 0 or 1 triggers QueryReportValue, and the handler goes on only if that
				' returns 1. Any other status skips the query and goes straight to the
				' ReservationForm setters.
				If AppState.IsPrinterReady = True AndAlso AppState.ConfigValue102 = 2 Then
					If Me._groupId > 0 Then
						Select Case Me.GetUnitStatus(Me.ActiveDay)
							Case 0, 1
								Me._bookingStatus = Me.QueryReportValue(Me.ActiveDay, 2)
								If Me._bookingStatus <> 1 Then Exit Sub
						End Select
						My.Forms.ReservationForm.SetInt2(Me._groupId)
						My.Forms.ReservationForm.SetFlag1(True)
						My.Forms.ReservationForm.SetInt1(Me.ActiveDay)
					End If
				End If
				Me.ApplyFloorSelection(e, as1)
				Me.RefreshCountLabels()
			ElseIf AppState.ConfigValue102 = 3 Then
				' When ConfigValue102 is 3, the click is handed to the link handler with the flex
				' grid as sender.
				Me.lnkOpenUnit_LinkClicked(Me._flexGrid, as1)
			End If
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "tknCOD_Click: ", ex.Message, "")
		End Try
	End Sub

	''' <summary>
	''' Acts only when the unit's status is 3, saving it with target value 2.
	''' </summary>
	Private Sub kcmMakeOccupiedClean_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles kcmMakeOccupiedClean.Click
		Dim loader As CheckInInfoLoader = Nothing
		Dim params As Dictionary(Of String, String) = Nothing
		Try
			If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
				If ValidateUnitChange() Then Exit Sub
				loader = New CheckInInfoLoader
				' The collection is keyed by ActiveDay as a string. If the key is missing, Item
				' throws and the Catch block reports it.
				Me._bookingStatus = Me._guestCollection.Item(CStr(Me.ActiveDay))
				If AppState.IsPrinterReady = True AndAlso AppState.ConfigValue102 = 2 Then
					If Me._groupId > 0 Then
						params = New Dictionary(Of String, String)
						params.Add(Resources2.StringTable.GetString2(186476), AppState.BusinessDateText)
						' The dictionary holds strings, so _groupId is converted to text when it
						' is added.
						params.Add(Resources2.StringTable.GetString2(186480), Me._groupId)
						Me._bookingStatus = DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(186484), params)
					End If
				End If
				Select Case Me._bookingStatus
					Case 3
						If AppState.IsPrinterReady Then
							' The group id goes to SaveRecord only when ConfigValue102 is 2,
							' IsPrinterReady is True and _groupId is above 0. In every other case
							' -1 is passed.
							If AppState.ConfigValue102 = 2 And Me._groupId > 0 Then
								loader.SaveRecord(Me.ActiveDay, 2, False, Me._groupId)
							Else
								loader.SaveRecord(Me.ActiveDay, 2, False, -1)
							End If
						Else
							loader.SaveRecord(Me.ActiveDay, 2, False, -1)
						End If
				End Select

				loader = Nothing
				Me.RefreshFloorView()
			ElseIf AppState.ConfigValue102 = 3 Then
				loader = New CheckInInfoLoader
				' Skipped when the printer is ready and a group is set, so _bookingStatus keeps
				' the value left by an earlier handler and that value decides the case below.
				' Otherwise the key is ActiveDay followed by BusinessDateText.
				If (AppState.IsPrinterReady And Me._groupId > 0) Then
					'	Nothing
				Else
					'Normal
					Me._bookingStatus = Me._cellValues.Item(Me.ActiveDay & AppState.BusinessDateText)
				End If
				Select Case Me._bookingStatus
					Case 3
						' In this branch _groupId is passed as it stands, so 0 reaches SaveRecord
						' when no group is set, instead of -1.
						loader.SaveRecord(Me.ActiveDay, 2, False, Me._groupId)
						If AppState.IsAutoNumber = False Then AppState.StatusUnitText = Me.ActiveDay
						' FilteredView(True) and FilteredView(False) bracket the redraw, and
						' StatusUnitText is set to ActiveDay only for the redraw and then cleared.
						' The active cell's Tag is blanked before RenderGrid repaints from
						' _cellValues for the dtpStay date.
						Me._flashUnitService.FilteredView(True)
						Me._flexGrid.Cell(Me._activeRow, Me._activeCol).Tag = ""			 'Don't worry about fg color
						Me._flashUnitService.RenderGrid(Me._flexGrid, Me.dtpStay.Value, Me._cellValues, Me._cellKeys, Me._availabilityTable, Me._gridSortField, Me.chkShowRate.Checked, Me._activeRow, Me._activeCol)
						Me._flashUnitService.FilteredView(False)
						AppState.StatusUnitText = ""
				End Select
				' The counts are reloaded after every click in this branch, even when the status
				' did not match and nothing was saved.
				Me.LoadFloorStatusCounts()
			End If
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "tknOccupiedClean_Click: ", ex.Message, "")
		Finally
			params = Nothing : loader = Nothing
		End Try
	End Sub

	''' <summary>
	''' Acts only when the unit's status is 2, passing it to ProcessCancellation with target value
	''' 3. The group id rules match the occupied-clean handler: -1 in the first branch unless
	''' ConfigValue102 is 2, IsPrinterReady is True and a group is set, and _groupId as it stands in
	''' the ConfigValue102 = 3 branch.
	''' </summary>
	Private Sub kcmMakeOccupiedDirty_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles kcmMakeOccupiedDirty.Click
		Dim loader As CheckInInfoLoader = Nothing
		Try
			If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
				If ValidateUnitChange() Then Exit Sub
				loader = New CheckInInfoLoader
				Me._bookingStatus = Me._guestCollection.Item(CStr(Me.ActiveDay))
				If AppState.IsPrinterReady = True AndAlso AppState.ConfigValue102 = 2 AndAlso Me._groupId > 0 Then
					' The business date text is inserted between quotes in the SQL, so the query
					' matches only if that text is in a form the database reads as a date.
					Me._bookingStatus = DatabaseModule.QueryString("Select Lookupid from Unit Where UnitRecordID=" & Me._groupId & " and UnitDate='" & AppState.BusinessDateText & "' and CleanStatusID < 3;")
				End If
				Select Case Me._bookingStatus
					Case 2
						If AppState.IsPrinterReady Then
							If AppState.ConfigValue102 = 2 And Me._groupId > 0 Then
								loader.ProcessCancellation(Me.ActiveDay, 3, False, Me._groupId)
							Else
								loader.ProcessCancellation(Me.ActiveDay, 3, False, -1)
							End If
						Else
							loader.ProcessCancellation(Me.ActiveDay, 3, False, -1)
						End If
				End Select
				loader = Nothing
				Me.RefreshFloorView()
			ElseIf AppState.ConfigValue102 = 3 Then
				loader = New CheckInInfoLoader
				If (AppState.IsPrinterReady And Me._groupId > 0) Then
					' nothing
				Else
					Me._bookingStatus = Me._cellValues.Item(Me.ActiveDay & AppState.BusinessDateText)
				End If

				Select Case Me._bookingStatus
					Case 2
						loader.ProcessCancellation(Me.ActiveDay, 3, False, Me._groupId)
						If AppState.IsAutoNumber = False Then AppState.StatusUnitText = Me.ActiveDay
						Me._flashUnitService.FilteredView(True)
						Me._flexGrid.Cell(Me._activeRow, Me._activeCol).Tag = "" 	 'Don't worry about fg color
						Me._flashUnitService.RenderGrid(Me._flexGrid, Me.dtpStay.Value, Me._cellValues, Me._cellKeys, Me._availabilityTable, Me._gridSortField, Me.chkShowRate.Checked, Me._activeRow, Me._activeCol)
						Me._flashUnitService.FilteredView(False)
						AppState.StatusUnitText = ""
				End Select
				Me.LoadFloorStatusCounts()
			End If
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "tknOccupiedDirty_Click: ", ex.Message, "")
		Finally
			loader = Nothing
		End Try
	End Sub

	''' <summary>
	''' Acts only when the unit's status is 4, calling ProcessCheckIn with target value 5, no dates
	''' and class 0. In the ConfigValue102 = 3 branch the view is redrawn through RefreshRates
	''' rather than RenderGrid.
	''' </summary>
	Private Sub kcmMakeClean_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles kcmMakeClean.Click
		Dim loader As CheckInInfoLoader = Nothing
		Dim params As Dictionary(Of String, String) = Nothing
		Try
			If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
				If ValidateUnitChange() Then Exit Sub
				loader = New CheckInInfoLoader
				Me._bookingStatus = Me._guestCollection.Item(CStr(Me.ActiveDay))
				If AppState.IsPrinterReady = True AndAlso AppState.ConfigValue102 = 2 Then
					If Me._groupId > 0 Then
						params = New Dictionary(Of String, String)
						params.Add(Resources2.StringTable.GetString2(186508), AppState.BusinessDateText)
						' The business date goes in as parameter @d1 through the dictionary, while
						' the group id is joined into the SQL text.
						Me._bookingStatus = DatabaseModule.ExecuteScalarString("SELECT     U.UnitClassID FROM         Unit AS U WHERE  (U.LookupID = " & Me._groupId & ") AND (U.UnitCleanID = 2) AND (U.UnitDate = @d1)", params)
					End If
				End If
				Select Case Me._bookingStatus
					Case 4
						If AppState.IsPrinterReady = True Then
							If AppState.ConfigValue102 = 2 And Me._groupId > 0 Then
								loader.ProcessCheckIn(Me.ActiveDay, 5, False, Me._groupId, Nothing, Nothing, 0)
							Else
								loader.ProcessCheckIn(Me.ActiveDay, 5, False, -1, Nothing, Nothing, 0)
							End If
						Else
							loader.ProcessCheckIn(Me.ActiveDay, 5, False, -1, Nothing, Nothing, 0)
						End If
				End Select
				loader = Nothing
				Me.RefreshFloorView()
			ElseIf AppState.ConfigValue102 = 3 Then
				loader = New CheckInInfoLoader
				If (AppState.IsPrinterReady And Me._groupId > 0) Then
					'Nothing
				Else
					Me._bookingStatus = Me._cellValues.Item(Me.ActiveDay & AppState.BusinessDateText)
				End If

				Select Case Me._bookingStatus
					Case 4
						loader.ProcessCheckIn(Me.ActiveDay, 5, False, Me._groupId, Nothing, Nothing, 0)
						If AppState.IsAutoNumber = False Then AppState.StatusUnitText = Me.ActiveDay
						Me._flashUnitService.FilteredView(True)
						Me.RefreshRates(e, as1)
						Me._flashUnitService.FilteredView(False)
						AppState.StatusUnitText = ""
				End Select
				Me.LoadFloorStatusCounts()
			End If
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "tknClean_Click: ", ex.Message, "")
		Finally
			params = Nothing : loader = Nothing
		End Try
	End Sub

	''' <summary>
	''' Acts when the unit's status is 4 or 5, calling ProcessCheckIn with target value 1. The stay
	''' dates and unit class handed to it come from the ledger lookup at the top, which runs before
	''' the ConfigValue102 check whatever that value is.
	''' </summary>
	Private Sub kcmMakeVacant_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles kcmMakeVacant.Click
		Dim cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand
		Dim reader As System.Data.SqlClient.SqlDataReader
		Dim params As Dictionary(Of String, String) = Nothing
		Dim checkInLoader As CheckInInfoLoader = Nothing
		Dim sql As String = ""
		Dim arrivalDate As Date = Nothing
		Dim departureDate As Date = Nothing
		Dim unitClassId As Integer = 0
		Dim lookupId As Integer = 0
		Try
			params = New Dictionary(Of String, String)
			If AppState.IsCrsLicensed = True Then
				' The two constants are joined into the text, giving UnitClassID <> 5 and
				' UnitClassID <> 4. The row must cover the business date between its UnitDate and
				' DepartureDate, and it must belong to ActiveDay.
				sql = "SELECT LookupID FROM UnitLedger WHERE UnitClassID <> " & 5 & " and UnitClassID <> " & 4 & " AND (@d1 BETWEEN UnitDate AND DepartureDate) AND LookupID = @i1"
				params.Add(Resources2.StringTable.GetString2(186536), AppState.BusinessDateText)
				params.Add(Resources2.StringTable.GetString2(186540), Me.ActiveDay)
				' Val turns an empty or non-numeric result into 0, so a unit with no matching
				' ledger row skips the detail read.
				lookupId = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
				If lookupId > 0 Then
					With cmd
						sql = "SELECT UnitDate as D, DepartureDate as DD, UnitClassID as C FROM UnitLedger WHERE LookupID = " & lookupId & " and IsResponsible = 1"
						.CommandText = sql : .Connection = AppState.DbConnection : .CommandType = CommandType.Text : reader = .ExecuteReader()
					End With
					' Every statement after Then on this line belongs to the If. With no rows,
					' arrivalDate and departureDate keep the default Date and unitClassId stays 0,
					' and those values are still passed to ProcessCheckIn. Only the first row is
					' read.
					If reader.HasRows Then reader.Read() : arrivalDate = reader.Item(Resources2.StringTable.GetString2(186552)) : departureDate = reader.Item(Resources2.StringTable.GetString2(186556)) : unitClassId = reader.Item(Resources2.StringTable.GetString2(186560))
					reader.Close()
				End If
			End If
			If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
				If ValidateUnitChange() Then Exit Sub
				checkInLoader = New CheckInInfoLoader
				Me._bookingStatus = Me._guestCollection.Item(CStr(Me.ActiveDay))
				If AppState.IsPrinterReady = True AndAlso AppState.ConfigValue102 = 2 Then
					If Me._groupId > 0 Then
						' The dictionary is cleared first so the two ledger parameters are not
						' sent with the status query.
						params.Clear() : params.Add(Resources2.StringTable.GetString2(186564), AppState.BusinessDateText)
						params.Add(Resources2.StringTable.GetString2(186568), Me._groupId)
						Me._bookingStatus = DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(186572), params)
					End If
				End If
				Select Case Me._bookingStatus
					Case 4, 5
						If AppState.IsPrinterReady = True Then
							If AppState.ConfigValue102 = 2 And Me._groupId > 0 Then
								checkInLoader.ProcessCheckIn(Me.ActiveDay, 1, False, Me._groupId, arrivalDate, departureDate, unitClassId)
							Else
								checkInLoader.ProcessCheckIn(Me.ActiveDay, 1, False, -1, arrivalDate, departureDate, unitClassId)
							End If
						Else
							checkInLoader.ProcessCheckIn(Me.ActiveDay, 1, False, -1, arrivalDate, departureDate, unitClassId)
						End If
				End Select
				checkInLoader = Nothing
				Me.RefreshFloorView()
			ElseIf AppState.ConfigValue102 = 3 Then
				checkInLoader = New CheckInInfoLoader
				If (AppState.IsPrinterReady And Me._groupId > 0) Then
					'Nothing
				Else
					Me._bookingStatus = Me._cellValues.Item(Me.ActiveDay & AppState.BusinessDateText)
				End If
				Select Case Me._bookingStatus
					Case 4, 5
						' Unlike the other handlers' ConfigValue102 = 3 branches, this one passes
						' -1 unless IsPrinterReady is True and a group is set.
						If (AppState.IsPrinterReady And Me._groupId > 0) Then
							checkInLoader.ProcessCheckIn(Me.ActiveDay, 1, False, Me._groupId, arrivalDate, departureDate, unitClassId)
						Else
							checkInLoader.ProcessCheckIn(Me.ActiveDay, 1, False, -1, arrivalDate, departureDate, unitClassId)
						End If
						If AppState.IsAutoNumber = False Then AppState.StatusUnitText = Me.ActiveDay
						Me._flashUnitService.FilteredView(True)
						Me.RefreshRates(e, as1)
						Me._flashUnitService.FilteredView(False)
						AppState.StatusUnitText = ""
				End Select
				Me.LoadFloorStatusCounts()
			End If
			' The group selection is used for one action and then reset to 0 after either branch.
			' An early exit through ValidateUnitChange skips this line, so _groupId keeps its
			' value.
			Me._groupId = 0
		Catch ex As Exception
			' The reader is closed here so an error after ExecuteReader does not leave it open on
			' the shared AppState.DbConnection.
			If reader IsNot Nothing Then reader.Close()
			AppState.HandleError(Me._errorPrefix & "tknVacantOrphan_Click: ", ex.Message, "")
		Finally
			params = Nothing : checkInLoader = Nothing
			If reader IsNot Nothing Then reader = Nothing
			If cmd IsNot Nothing Then cmd = Nothing
		End Try
	End Sub

	''' <summary>
	''' Acts only when the unit's status is 1, running ExecuteUnitUpdate with only its sixth flag
	''' set to True.
	''' </summary>
	Private Sub kcmMakeVacantDirty_Click(ByVal e As System.Object, ByVal as1 As System.EventArgs) Handles kcmMakeVacantDirty.Click
		Dim loader As CheckInInfoLoader = Nothing
		Try
			If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
				If ValidateUnitChange() Then Exit Sub
				loader = New CheckInInfoLoader
				Me._bookingStatus = Me._guestCollection.Item(CStr(Me.ActiveDay))
				If AppState.IsPrinterReady = True AndAlso AppState.ConfigValue102 = 2 AndAlso Me._groupId > 0 Then
					Me._bookingStatus = DatabaseModule.QueryString("Select Lookupid from Unit Where UnitRecordID=" & Me._groupId & " and UnitDate='" & AppState.BusinessDateText & "' and CleanStatusID <  3;")
				End If
				Select Case Me._bookingStatus
					Case 1
						' This test does not check ConfigValue102, so when it is 1 with
						' IsPrinterReady True and a group set, the group id is still passed.
						' Otherwise 0 is passed, where the other handlers pass -1.
						If AppState.IsPrinterReady And Me._groupId > 0 Then
							Dim unitUpdater As StatusGridLoader = New StatusGridLoader : unitUpdater.ExecuteUnitUpdate(Me.ActiveDay, False, False, False, False, False, True, Me._groupId) : unitUpdater = Nothing
						Else
							Dim unitUpdater As StatusGridLoader = New StatusGridLoader : unitUpdater.ExecuteUnitUpdate(Me.ActiveDay, False, False, False, False, False, True, 0) : unitUpdater = Nothing
						End If
				End Select
				loader = Nothing
				Me.RefreshFloorView()
			ElseIf AppState.ConfigValue102 = 3 Then
				loader = New CheckInInfoLoader
				If (AppState.IsPrinterReady And Me._groupId > 0) Then
					'Nothing
				Else
					Me._bookingStatus = Me._cellValues.Item(Me.ActiveDay & AppState.BusinessDateText)
				End If
				Select Case Me._bookingStatus
					Case 1
						' In this branch _groupId is passed as it stands. After the update the
						' view is redrawn through RefreshRates.
						Dim unitUpdater As StatusGridLoader = New StatusGridLoader : unitUpdater.ExecuteUnitUpdate(Me.ActiveDay, False, False, False, False, False, True, Me._groupId) : unitUpdater = Nothing
						If AppState.IsAutoNumber = False Then AppState.StatusUnitText = Me.ActiveDay
						Me._flashUnitService.FilteredView(True)
						Me.RefreshRates(e, as1)
						Me._flashUnitService.FilteredView(False)
						AppState.StatusUnitText = ""
				End Select
				Me.LoadFloorStatusCounts()
			End If
			' As in the vacant handler, the group id is cleared after one use, except when
			' ValidateUnitChange ends the click early.
			Me._groupId = 0
		Catch ex As Exception
			AppState.HandleError(Me._errorPrefix & "tknVacantDirtyOrphan_Click: ", ex.Message, "")
		Finally
			loader = Nothing
		End Try
	End Sub
End Class
