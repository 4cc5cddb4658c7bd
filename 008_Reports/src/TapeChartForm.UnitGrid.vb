' Refreshes the tape chart's room-status display for the form's selected floor page.
' RefreshCountLabels copies the form's count fields into two parallel sets of value labels.
' RefreshFloorView re-triggers the day tree's current selection and then calls
' LoadFloorStatusCounts. LoadUnitGrid reads booked unit IDs from database views and then walks the
' selected page's grid. For each row it sets the status colour and icon in cell 0 and a status
' overlay icon in cell 1, using collections that AppState fills at the start of the same call.
Imports System.Data.SqlClient
Imports ELTETIX.Libraries.Enumerations

Partial Public Class TapeChartForm
	Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Module Level Variables"
	'Rooms Variables


#End Region

#Region " Default Queries "

	''' <summary>
	''' Displays the room status counts
	''' </summary>
	Public Sub RefreshCountLabels()
		Try
			' The method returns without touching any label unless _isLoadingData is True.
			If _isLoadingData = False Then Exit Sub
			' Every block tests the same condition, and VB's non-short-circuit And evaluates both
			' operands. When it holds, each label shows its count, a Chr(1) separator, then a
			' second field; otherwise only the first field is shown.
			If AppState.IsPrinterReady And _isBcrDirty Then
				lblAllValue.Text = _allCount & Chr(1) & _allDetailCount
				lblVacantValue.Text = _selectedFloorId & Chr(1) & _minNights
				lblCheckInValue.Text = _checkInCount & Chr(1) & _checkInDetailCount
			Else
				lblAllValue.Text = _allCount
				lblVacantValue.Text = _selectedFloorId
				lblCheckInValue.Text = _checkInCount
			End If
			'================================================================
			If AppState.IsPrinterReady And _isBcrDirty Then
				lblOccupiedDirtyValue.Text = _occupiedDirtyCount & Chr(1) & _lastSelectedColumn
			Else
				lblOccupiedDirtyValue.Text = _occupiedDirtyCount
			End If
			'================================================================
			If AppState.IsPrinterReady And _isBcrDirty Then
				lblDirtyValue.Text = _dirtyCount & Chr(1) & _dirtyDetailCount
				lblBlockedValue.Text = _blockedCount & Chr(1) & _blockedDetailCount
				lblCleanedValue.Text = _cleanedCount & Chr(1) & _cleanedDetailCount
				lblReservedValue.Text = _cellWidth & Chr(1) & _bcrRowIndex
			Else
				lblDirtyValue.Text = _dirtyCount
				lblBlockedValue.Text = _blockedCount
				lblCleanedValue.Text = _cleanedCount
				lblReservedValue.Text = _cellWidth
			End If
			'================================================================
			If AppState.IsPrinterReady And _isBcrDirty Then
				lblAvailableValue.Text = _availableCount & Chr(1) & _availableDetailCount
				lblBookingValue.Text = _bookingCount & Chr(1) & _bcrDays
				' Both branches assign the same single value to this label, so the condition has
				' no effect on it.
				lblWebInventoryValue.Text = _dragStartRow
			Else
				lblAvailableValue.Text = _availableCount
				lblBookingValue.Text = _bookingCount
				lblWebInventoryValue.Text = _dragStartRow
			End If
			'======================

			If AppState.IsPrinterReady And _isBcrDirty Then
				lblTapeChartAllValue.Text = _allCount & Chr(1) & _allDetailCount
				lblTapeChartVacantValue.Text = _selectedFloorId & Chr(1) & _minNights
				lblTapeChartCheckInValue.Text = _checkInCount & Chr(1) & _checkInDetailCount
				lblTapeChartDirtyValue.Text = _dirtyCount & Chr(1) & _dirtyDetailCount
			Else
				lblTapeChartAllValue.Text = _allCount
				lblTapeChartVacantValue.Text = _selectedFloorId
				lblTapeChartCheckInValue.Text = _checkInCount
				lblTapeChartDirtyValue.Text = _dirtyCount
			End If
			'================================================================
			If AppState.IsPrinterReady And _isBcrDirty Then
				lblTapeChartOccupiedDirtyValue.Text = _occupiedDirtyCount & Chr(1) & _lastSelectedColumn
				lblTapeChartBlockedValue.Text = _blockedCount & Chr(1) & _blockedDetailCount
				lblTapeChartCleanedValue.Text = _cleanedCount & Chr(1) & _cleanedDetailCount
				lblTapeChartReservedValue.Text = _cellWidth & Chr(1) & _bcrRowIndex
			Else
				lblTapeChartOccupiedDirtyValue.Text = _occupiedDirtyCount
				lblTapeChartBlockedValue.Text = _blockedCount
				lblTapeChartCleanedValue.Text = _cleanedCount
				lblTapeChartReservedValue.Text = _cellWidth
			End If
			'================================================================
			If AppState.IsPrinterReady And _isBcrDirty Then
				lblTapChartAvailableValue.Text = _availableCount & Chr(1) & _availableDetailCount
				lblTapChartBookingValue.Text = _bookingCount & Chr(1) & _bcrDays
				lblTapcChartWebInventoryValue.Text = _dragStartRow
			Else
				lblTapChartAvailableValue.Text = _availableCount
				lblTapChartBookingValue.Text = _bookingCount
				lblTapcChartWebInventoryValue.Text = _dragStartRow
			End If
			' ReleaseResources runs only after every label has been written; an exception in any
			' assignment skips it and goes to the handler.
			Call ReleaseResources()
		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ":RefreshCountLabels: Problem Retrieving Rooms Available....", ex.Message, "")
			Exit Sub
		End Try
	End Sub


#End Region

#Region " Tape Chart Display "
	''' <summary>
	''' Changes Page and Resets timer
	''' </summary>
	Public Sub RefreshFloorView()
		Try
			' The method does nothing unless loading is active and the tab control has at least
			' one page.
			If _isLoadingData = False Or tabFloor.Pages.Count = 0 Then Exit Sub
			AppState.EnforceLicense(0)
			' The network timer is stopped while the view is rebuilt. On success,
			' RefreshNetworkTimer follows; on failure, the Catch block re-enables the timer
			' directly.
			timerNetwork.Enabled = False
			' When stale records are found, the tree view is shown instead, and no reselection or
			' count reload takes place.
			If AppState.CheckStaleRecords() Then
				AppState.ShowTreeView()
			ElseIf Not trDisplayDays.SelectedNode Is Nothing Then
				Dim objNode As New TreeNode
				objNode = trDisplayDays.SelectedNode
				' Clearing the selection and then assigning the same node makes this an actual
				' change of SelectedNode. Assigning the node that is already selected would not
				' count as a change.
				trDisplayDays.SelectedNode = Nothing
				trDisplayDays.SelectedNode = objNode
				' The counts are reloaded only on this branch, after the node has been reselected.
				LoadFloorStatusCounts()
			End If
			RefreshNetworkTimer()
		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ":RefreshFloorView: Prob Changing Page", ex.Message, "")
			timerNetwork.Enabled = True
		End Try
	End Sub

	''' <summary>
	''' Change the datagridview cell colors. Also handles when the unit is reserved by another user
	''' </summary>
	Private Sub LoadUnitGrid()
		Dim bookedUnits As New Collection
		Dim WebCrawlerUnits As New Collection
		Dim dR As SqlDataReader = Nothing
		Dim mCmd As SqlCommand = Nothing
		Dim iCount As Integer = 0
		Dim cSql As String = ""
		Dim IsReservedByAnother As Boolean
		Try
			' Each AppState collection is loaded only when its flag is set. The grid pass below
			' checks the same flags before it queries these collections. A failure here is logged,
			' and the method still goes on to query bookings and paint the grid.
			If AppState.IsCodeVisible Then AppState.LoadAnoCollection()
			If AppState.IsCodeValid Then AppState.LoadAnpCollection()
			If AppState.IsContactListActive Then AppState.LoadApmCollection()
			If AppState.IsContactActive Then AppState.LoadApnCollection()
		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ":Update Detailed Housekeeping Status:", ex.ToString, "")
		End Try

		Try
			' Each call starts from empty lookups, so a unit no longer returned by the view stops
			' being marked as reserved.
			bookedUnits.Clear()
			mCmd = New SqlCommand
			With mCmd
				cSql = "SELECT UnitID, DataElement FROM vuView02TapeChartBookings"
				.Connection = AppState.DbConnection
				.CommandType = CommandType.Text
				.CommandText = cSql
				dR = .ExecuteReader
			End With
			If dR.HasRows Then
				Do While dR.Read
					' Keys are UnitID strings, which lets the grid pass test membership with the
					' text of column 30. A UnitID repeated in the view raises an error, and the
					' rest of the rows are not read.
					bookedUnits.Add(dR.Item("UnitID"), CStr(dR.Item("UnitID")))
				Loop
			End If
			dR.Close()
			' The crawler view is queried only when IsPrinterReady is set; otherwise
			' WebCrawlerUnits stays empty and no row is matched through it.
			If AppState.IsPrinterReady Then
				WebCrawlerUnits.Clear()
				With mCmd
					cSql = "SELECT UnitID, DataElement FROM vuView02CrawlerBookings"
					.CommandText = cSql
					.Connection = AppState.DbConnection
					.CommandType = CommandType.Text
					dR = .ExecuteReader
				End With
				If dR.HasRows Then
					Do While dR.Read
						' Unlike the booking lookup, this collection is keyed by DataElement, not
						' UnitID. The grid later tests it with the column 30 value.
						WebCrawlerUnits.Add(dR.Item("UnitID"), CStr(dR.Item("DataElement")))
					Loop
				End If
				dR.Close()
			End If
		Catch ex As Exception
			' If a query fails, the reader is closed and the error is logged. The grid pass still
			' runs with whatever keys were collected before the failure.
			If Not dR Is Nothing Then dR.Close()
			AppState.HandleError(_errorPrefix & ":Add Image To Tape Chart:", ex.ToString, "")
		End Try

		Try
			Dim dGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
			' The grid is found by name among the selected page's controls. Each page's Tag must
			' therefore hold its grid's control name, or the lookup fails and control goes to the
			' generic handler.
			dGrid = CType(tabFloor.SelectedPage.Controls.Item(tabFloor.SelectedPage.Tag.ToString()), ComponentFactory.Krypton.Toolkit.KryptonDataGridView)
			With dGrid
				For iCount = 0 To .RowCount - 1
					IsReservedByAnother = False
					' Column 33 decides which lookup applies. A value above 0 (Val gives 0 for
					' non-numeric text) checks the crawler keys; otherwise the booking keys are
					' checked.
					If Val(.Item(33, iCount).Value) > 0 Then
						If WebCrawlerUnits.Contains(CStr(.Item(30, iCount).Value)) Then
							IsReservedByAnother = True
						End If
					ElseIf bookedUnits.Contains(CStr(.Item(30, iCount).Value)) Then
						IsReservedByAnother = True
					End If

					' For a row reserved by another, only the icon in cell 0 is replaced, and the
					' row's fore colour is left as it was. The status switch is skipped for that
					' row.
					If IsReservedByAnother Then
						.Rows(iCount).Cells(0).Value = _blankIcon
					Else
						' Column 29 holds the unit status. Each case takes its row colour from the
						' LinkColor of the matching legend label. A status outside these cases
						' leaves the row's colour and icon unchanged.
						Select Case .Item(29, iCount).Value
							Case gEnumUnitStatus.Vacant
								.Rows(iCount).DefaultCellStyle.ForeColor = lblVacant.LinkColor
								.Rows(iCount).Cells(0).Value = _iconBitmap16
							Case gEnumUnitStatus.CheckIn
								.Rows(iCount).DefaultCellStyle.ForeColor = lblCheckIn.LinkColor
								.Rows(iCount).Cells(0).Value = _checkInIcon
							Case gEnumUnitStatus.OccupiedDirty
								.Rows(iCount).DefaultCellStyle.ForeColor = lblOccupiedDirty.LinkColor
								.Rows(iCount).Cells(0).Value = _checkInIcon
							Case gEnumUnitStatus.Dirty
								.Rows(iCount).DefaultCellStyle.ForeColor = lblDirty.LinkColor
								.Rows(iCount).Cells(0).Value = _dirtyIcon
							Case gEnumUnitStatus.Blocked
								.Rows(iCount).DefaultCellStyle.ForeColor = lblBlocked.LinkColor
								.Rows(iCount).Cells(0).Value = _blockedIcon
							Case gEnumUnitStatus.Cleaned
								.Rows(iCount).DefaultCellStyle.ForeColor = lblCleaned.LinkColor
								.Rows(iCount).Cells(0).Value = _cleanedIcon
							Case gEnumUnitStatus.Reserved
								.Rows(iCount).DefaultCellStyle.ForeColor = lblReserved.LinkColor
								.Rows(iCount).Cells(0).Value = _iconBitmap20
							' IsNotAvailable resets the colour but sets no icon, so cell 0 keeps
							' its previous value.
							Case gEnumUnitStatus.IsNotAvailable
								.Rows(iCount).DefaultCellStyle.ForeColor = _defaultForeColor
						End Select
					End If
					' Cell 1 is reset to a blank 1x1 bitmap before the overlay checks. A unit that
					' no longer matches any collection therefore loses its old icon.
					.Rows(iCount).Cells(1).Value = New Bitmap(1, 1)
					.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
					'=========================================================================================
					'Displays the unit icon if the unit needs maintenance
					'if the maintenance is disabled in the user settings then the user does not need to see
					'the images
					If AppState.IsCodeVisible AndAlso AppState.PendingItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap03
					End If
					If AppState.IsCodeValid AndAlso AppState.CompletedItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap04
					End If
					If AppState.IsContactListActive AndAlso AppState.ContactList.Contains(CStr(.Rows(iCount).Cells(2).Value)) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap05
					End If
					If AppState.IsContactActive AndAlso AppState.ContactHistory.Contains(CStr(.Rows(iCount).Cells(2).Value)) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap06
					End If
					'=========================================================================================
					If AppState.IsCodeVisible And AppState.IsContactListActive AndAlso _
						(AppState.PendingItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
						AppState.ContactList.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap07
					End If
							'=========================================================================================
					If AppState.IsCodeValid And AppState.IsContactListActive AndAlso _
						(AppState.CompletedItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
						AppState.ContactList.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap09
					End If
							'=========================================================================================
					If AppState.IsCodeVisible And AppState.IsContactActive AndAlso _
						(AppState.PendingItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
						AppState.ContactHistory.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap08
					End If
							'=========================================================================================
					If AppState.IsCodeValid And AppState.IsContactActive AndAlso _
						(AppState.CompletedItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
						AppState.ContactHistory.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap10
					End If

					'=========================================================================================
					If AppState.IsContactActive And AppState.IsContactListActive AndAlso _
							(AppState.ContactHistory.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
							AppState.ContactList.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap11
					End If
					'=========================================================================================
					If AppState.IsCodeVisible And AppState.IsContactListActive And _
							AppState.IsContactActive AndAlso _
							(AppState.PendingItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
							AppState.ContactList.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
							AppState.ContactHistory.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap12
					End If
					'================================================================================================
					If AppState.IsCodeValid And AppState.IsContactListActive And _
							AppState.IsContactActive AndAlso _
							(AppState.CompletedItems.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
							AppState.ContactList.Contains(CStr(.Rows(iCount).Cells(2).Value)) And _
							AppState.ContactHistory.Contains(CStr(.Rows(iCount).Cells(2).Value))) Then
						.Rows(iCount).Cells(1).Value = _iconBitmap13
					End If

				Next
			End With

		Catch ex As SqlException
			AppState.HandleError(_errorPrefix & ":Change Picture Into Tape Chart:", ex.ToString, cSql)
		Catch ex As Exception
			AppState.HandleError(_errorPrefix & ":Changing the Color in Tape Chart:", ex.ToString, cSql)
		Finally
			' The reader was closed in the query block; here the local references and both lookups
			' are only set to Nothing.
			If Not dR Is Nothing Then dR = Nothing
			If Not mCmd Is Nothing Then mCmd = Nothing
			WebCrawlerUnits = Nothing
			bookedUnits = Nothing
		End Try
	End Sub

#End Region


End Class
