' Submits the checked rows of dgGroupMembers as bookings, reservations or check-ins. The mode is
' whichever of btnBooking, btnReservation and btnCheckIn reports Unchecked, tested in that order.
' After the date and selection checks, each eligible row's cells are copied into a 218-slot
' dictionary and saved through CheckInInfoLoader or CheckInProcessor. Rows skipped as duplicates,
' or rejected by the rate test, are collected into text lists that shape the closing message. Then
' the grid, floor view and title are refreshed, and the Finally block sends the loader's notices
' once it exists and updates the guest code.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries
Imports ZALDETIA.Components.Windows.Forms
Imports Reports.ResourceStrings

Partial Public Class GuestFolioForm2
	Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Private Sub SubmitBookings "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Runs the selected operation for the checked group members.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Sub SubmitBookings(ByVal sender As Object, ByVal e As EventArgs) Handles btnOperation.Click
		' Filled only when no row is checked. One of three message texts is picked by mode, and
		' the application name is substituted into it.
		Dim strErrMsg As String = ""
		' Gathers one cell value from each checked row that fails the main eligibility test with a
		' nonzero rate while UseRateRange is on. It is reported only in the btnCheckIn-Unchecked
		' branch at the end.
		Dim strCheckMinStay As String = ""
		' Reused for every processed row. It is cleared and refilled before each save, so no value
		' leaks from one row into the next.
		Dim m_dicRsvInfo As New Dictionary(Of Integer, String)
		Dim o_CheckIn As CheckInProcessor = Nothing
		Dim o_Rsv As CheckInInfoLoader = Nothing
		' Set to False when a reservation-mode row starts after the reference date. The final
		' message then switches to the one built from catalog id 578.
		Dim blnIsContinue As Boolean = True
		' Counts reservation-mode rows that passed ConfirmProceed. The reservation summary is
		' shown only when this is above zero.
		Dim intCountReS As Integer = 0
		' Accumulates one entry per row that CheckDuplicateRecord flagged. An empty list picks the
		' plain success message at the end.
		Dim strNotRsvedList As String = ""
		' Passed to CheckDuplicateRecord on each duplicate check, and its value after the call is
		' written into the skipped-row entry.
		Dim strErrContinueNum As String = ""

		' Moving focus to chkAll and pumping pending messages lets a grid cell that is still being
		' edited settle before the row values are read.
		chkAll.Focus()
		Application.DoEvents()

		Try
			' Used only when AppSettings.ShowParameters is on, to build offset timestamps for
			' items 130, 136 and 148.
			Dim dtmOut, dtmRef, dtmSet As Date

			'Check checkout date
			If dtpOutDate.Value.Date < AppState.ReferenceDate Then
				zaldetiaMsgBox.Show(MessageCatalog.GetMessage(498, StringTable.GetString2(145960)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Exit Sub
			End If
			'Check checkin date
			If btnReservation.Checked = ButtonCheckState.Unchecked Then
				If dtpInDate.Value.Date > AppState.ReferenceDate Then
					zaldetiaMsgBox.Show(MessageCatalog.GetMessage(504, StringTable.GetString2(145964)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					Exit Sub
				End If
			End If

			'Check exist
			o_Rsv = New CheckInInfoLoader
			' Nothing is checked in the grid, so a mode-specific message is shown and the method
			' returns. If none of the three buttons reports Unchecked, strErrMsg stays as
			' initialised.
			If SalesHelpers.CountCheckedRows(dgGroupMembers) = 0 Then
				If btnBooking.Checked = ButtonCheckState.Unchecked Then
					strErrMsg = MessageCatalog.GetMessage(505, StringTable.GetString2(145968))
				ElseIf btnReservation.Checked = ButtonCheckState.Unchecked Then
					strErrMsg = MessageCatalog.GetMessage(506, StringTable.GetString2(145972))
				ElseIf btnCheckIn.Checked = ButtonCheckState.Unchecked Then
					strErrMsg = MessageCatalog.GetMessage(507, StringTable.GetString2(145976))
				End If
				' The token returned by StringTable.GetString2(145980) is replaced with the
				' application name.
				strErrMsg = Replace(strErrMsg, StringTable.GetString2(145980), AppState.AppName)

				zaldetiaMsgBox.Show(strErrMsg, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Exit Sub
			End If

			' Booking mode only: the joined values of the checked rows are passed to MinStayForm.
			' If it reports a mismatch, the form instance is dropped and the submission is
			' abandoned before any row is saved.
			If btnBooking.Checked = ButtonCheckState.Unchecked Then
				Dim strCheckMinStayGrpName As String = SalesHelpers.JoinCheckedValues(Me.dgGroupMembers, Me.dgGroupMembers.Columns(StringTable.GetString2(145984)).Index, 0, True)
				If My.Forms.MinStayForm.IsCheckMinStayMember(_bookingId, strCheckMinStayGrpName) Then
					' Maps keys taken from one grid column to replacement values. These are
					' written back into the checked rows so the save loop below reads the adjusted
					' values.
					Dim dicRate As Dictionary(Of Integer, Integer) = My.Forms.MinStayForm.GetMinStayDateByGroup()
					For intRowIdx As Integer = 0 To Me.dgGroupMembers.RowCount - 1
						' Cells(0) is the row's check box. Both operands of And are always
						' evaluated, so the key cell is parsed even for unchecked rows.
						If Me.dgGroupMembers.Rows(intRowIdx).Cells(0).Value = True _
								 And dicRate.ContainsKey(CInt(Val(Me.dgGroupMembers.Rows(intRowIdx).Cells(StringTable.GetString2(145988)).Value))) Then

							Me.dgGroupMembers.Rows(intRowIdx).Cells(StringTable.GetString2(145992)).Value = dicRate(CInt(Val(Me.dgGroupMembers.Rows(intRowIdx).Cells(StringTable.GetString2(145996)).Value)))

						End If
					Next
					' Assigning Nothing to a My.Forms default instance disposes it. The next
					' access therefore creates a fresh MinStayForm, on both the success and the
					' abort paths.
					My.Forms.MinStayForm = Nothing

				Else
					My.Forms.MinStayForm = Nothing
					Exit Sub
				End If
			End If

			' Walks all rows, not only checked ones. Unchecked rows fall through both branches and
			' are ignored, apart from the rate computation.
			For i As Integer = 0 To Me.dgGroupMembers.Rows.Count - 1
				Dim dblActualRate As Double
				' Computed for every row, checked or not. Val turns blank or non-numeric cells
				' into 0, so four columns are added and two subtracted, e.g. 100 + 20 + 0 + 5
				' - 10 - 0 = 115. The result is rounded through the format pattern in
				' AppState.AmountFormat and converted back to Double.
				dblActualRate = CDbl(Format(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146000)).Value) + Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146004)).Value) + Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146008)).Value) + Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146012)).Value) - Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146016)).Value) - Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146020)).Value), AppState.AmountFormat))

				' By VB precedence this reads: checked, and a positive value in the tested column,
				' and (UseRateRange off, or rate within MinValue..MaxValue while btnCheckIn is
				' Unchecked, or btnCheckIn not Unchecked). With a range of 50..200 and btnCheckIn
				' Unchecked, 115 passes and 250 falls to the ElseIf below.
				If Me.dgGroupMembers.Rows(i).Cells(0).Value = True And _
				Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146024)).Value) > 0 And _
				(Not AppState.UseRateRange Or AppState.MinValue <= dblActualRate And AppState.MaxValue >= dblActualRate And AppState.UseRateRange And btnCheckIn.Checked = ButtonCheckState.Unchecked Or Not (btnCheckIn.Checked = ButtonCheckState.Unchecked)) Then

					' The duplicate check takes the row id in its second argument in booking mode
					' and in its first argument in reservation mode. The other argument is -1. A
					' True result skips the row and lists it.
					If btnBooking.Checked = ButtonCheckState.Unchecked Then
						If SalesHelpers.CheckDuplicateRecord(-1, CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146028)).Value)), False, strErrContinueNum) Then
							' The separator is added only between entries, so the list never
							' starts with one.
							If strNotRsvedList <> "" Then
								strNotRsvedList += StringTable.GetString2(146032)
							End If
							strNotRsvedList = strNotRsvedList & StringTable.GetString2(146036) & Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146040)).Value) & _
										StringTable.GetString2(146044) & strErrContinueNum & StringTable.GetString2(146048)
							Continue For
						End If
					ElseIf btnReservation.Checked = ButtonCheckState.Unchecked AndAlso SalesHelpers.CheckDuplicateRecord(CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146052)).Value)), -1, False, strErrContinueNum) Then
						If strNotRsvedList <> "" Then
							strNotRsvedList += StringTable.GetString2(146056)
						End If
						strNotRsvedList = strNotRsvedList & StringTable.GetString2(146060) & Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146064)).Value) & _
									StringTable.GetString2(146068) & strErrContinueNum & StringTable.GetString2(146072)
						Continue For
					End If

					' Reservation mode: a row that ConfirmProceed declines is skipped without
					' being counted. A counted row can still be skipped by the overlap test that
					' follows.
					If btnReservation.Checked = ButtonCheckState.Unchecked Then
						If Not _planCalculator.ConfirmProceed(CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146076)).Value)), CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146080)).Value)) Then
							Continue For
						End If
						intCountReS += 1
						' The dates are compared as strings produced by FormatDate. The overlap
						' check runs only for rows whose date is earlier than the reference date,
						' and a False result skips the row.
						If DateFormatting.FormatDate(CStr(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146084)).Value), False, True, True) < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) AndAlso _
							Not o_Rsv.ValidateNoOverlap(CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146088)).Value)), _
														-1, _
														CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146092)).Value), _
														CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146096)).Value)) Then
							Continue For
						End If
					End If

					' Pre-adding keys 0 to 217 with "" means every index the save methods read
					' exists. Indexes that are not assigned below reach them as empty strings.
					m_dicRsvInfo.Clear()
					For iwStepCounter As Integer = 0 To 217
						m_dicRsvInfo.Add(iwStepCounter, "")
					Next iwStepCounter

					With m_dicRsvInfo
						' Values are stored in a Dictionary(Of Integer, String), so numbers, dates
						' and Booleans assigned here are converted to text. Later code reads them
						' back with CInt, CDate or Val.
						.Item(1) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146100)).Value)
						' A DBNull cell becomes -1. Items 89 and 90 are later passed through CInt,
						' so a numeric value is needed here rather than an empty string.
						.Item(89) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146104)).Value Is DBNull.Value, -1, Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146108)).Value)
						.Item(90) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146112)).Value Is DBNull.Value, -1, Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146116)).Value)
						.Item(91) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146120)).Value
						.Item(92) = AppState.ClientModuleId
						.Item(93) = AppState.ClientModuleId
						.Item(94) = -1
						.Item(95) = SalesHelpers.BuildDateCode(dtpInDate.Value)
						.Item(96) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146124)).Value
						.Item(161) = DateFormatting.FormatTime(CStr(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146128)).Value), False)
						.Item(97) = ""
						.Item(98) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146132)).Value
						.Item(162) = DateFormatting.FormatTime(CStr(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146136)).Value), False)
						.Item(99) = ""
						.Item(100) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146140)).Value
						.Item(101) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146144)).Value
						' A DBNull cell falls back to 1. Otherwise Val turns the cell into a
						' number, with 0 for text that is not numeric.
						If IsDBNull(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146148)).Value) Then
							.Item(200) = 1
						Else
							.Item(200) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146152)).Value)
						End If
						' Reads items 1, 89 and 90, so it must stay after they are assigned.
						' Moving it higher would pass empty strings, which Val turns into 0.
						o_Rsv.NotifyCategory(CInt(Val(.Item(1))), CInt(Val(.Item(89))), CInt(Val(.Item(90))), GuestId)
						If Not IsDBNull(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146156)).Value) Then
							.Item(212) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146160)).Value
						Else
							.Item(212) = ""
						End If
						If Not IsDBNull(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146164)).Value) Then
							.Item(213) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146168)).Value
						Else
							.Item(213) = 1
						End If
						.Item(107) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146172)).Value)
						.Item(108) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146176)).Value)
						.Item(109) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146180)).Value)
						.Item(110) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146184)).Value)
						.Item(156) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146188)).Value
						.Item(111) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146192)).Value)
						' Boolean cells are stored as 1 or 0. Item 115 below uses the opposite
						' mapping, with True stored as 0.
						.Item(157) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146196)).Value = True, 1, 0)
						.Item(158) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146200)).Value
						.Item(112) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146204)).Value)
						.Item(113) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146208)).Value)
						' In booking mode items 163 and 164 are forced to 0. Other modes copy them
						' from the row.
						If btnBooking.Checked = ButtonCheckState.Unchecked Then
							.Item(163) = 0
							.Item(164) = 0
						Else
							.Item(163) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146212)).Value = True, 1, 0)
							.Item(164) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146216)).Value
						End If
						.Item(115) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146220)).Value = True, 0, 1)
						.Item(116) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146224)).Value Is DBNull.Value, -1, Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146228)).Value)
						.Item(117) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146232)).Value Is DBNull.Value, 0, Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146236)).Value)
						.Item(180) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146240)).Value = True, 1, 0)
						.Item(120) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146244)).Value = True, 1, 0)
						.Item(102) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146248)).Value
						.Item(103) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146252)).Value
						.Item(104) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146256)).Value
						.Item(105) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146260)).Value
						.Item(106) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146264)).Value
						.Item(3) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146268)).Value
						.Item(4) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146272)).Value
						.Item(5) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146276)).Value
						.Item(6) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146280)).Value
						.Item(7) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146284)).Value
						.Item(8) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146288)).Value
						.Item(79) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146292)).Value Is DBNull.Value, "", Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146296)).Value)
						.Item(9) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146300)).Value
						.Item(10) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146304)).Value
						.Item(11) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146308)).Value
						.Item(12) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146312)).Value
						.Item(13) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146316)).Value
						.Item(15) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146320)).Value
						.Item(16) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146324)).Value
						.Item(17) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146328)).Value
						.Item(18) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146332)).Value
						.Item(20) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146336)).Value
						.Item(21) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146340)).Value
						.Item(22) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146344)).Value
						.Item(23) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146348)).Value
						.Item(25) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146352)).Value
						.Item(26) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146356)).Value
						.Item(27) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146360)).Value
						.Item(28) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146364)).Value
						.Item(29) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146368)).Value
						.Item(30) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146372)).Value
						.Item(31) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146376)).Value
						.Item(32) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146380)).Value
						.Item(33) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146384)).Value
						.Item(35) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146388)).Value
						.Item(36) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146392)).Value
						.Item(37) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146396)).Value
						.Item(38) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146400)).Value
						.Item(40) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146404)).Value
						.Item(41) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146408)).Value
						.Item(42) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146412)).Value
						.Item(43) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146416)).Value
						.Item(50) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146420)).Value
						.Item(51) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146424)).Value
						.Item(52) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146428)).Value
						.Item(53) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146432)).Value
						.Item(45) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146436)).Value
						.Item(46) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146440)).Value
						.Item(47) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146444)).Value
						.Item(48) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146448)).Value
						.Item(54) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146452)).Value
						.Item(55) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146456)).Value
						.Item(56) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146460)).Value
						.Item(57) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146464)).Value
						.Item(58) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146468)).Value
						.Item(60) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146472)).Value
						.Item(61) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146476)).Value
						.Item(62) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146480)).Value
						.Item(63) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146484)).Value
						.Item(65) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146488)).Value
						.Item(66) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146492)).Value
						.Item(67) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146496)).Value
						.Item(68) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146500)).Value
						.Item(71) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146504)).Value
						.Item(72) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146508)).Value
						.Item(73) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146512)).Value
						.Item(75) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146516)).Value
						.Item(76) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146520)).Value
						.Item(77) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146524)).Value
						.Item(74) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146528)).Value
						.Item(69) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146532)).Value
						.Item(70) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146536)).Value
						.Item(82) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146540)).Value
						.Item(83) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146544)).Value
						.Item(85) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146548)).Value
						.Item(86) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146552)).Value
						.Item(78) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146556)).Value
						.Item(80) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146560)).Value Is DBNull.Value, "", Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146564)).Value)
						.Item(81) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146568)).Value
						.Item(121) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146572)).Value
						.Item(122) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146576)).Value
						.Item(123) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146580)).Value
						.Item(124) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146584)).Value
						.Item(125) = 0
						.Item(127) = 0
						' A fresh code is generated for each saved row, so rows in one submission
						' do not share it.
						.Item(129) = AppState.GenerateUniqueCode()
						.Item(88) = ""
						.Item(211) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146588)).Value
						' With ShowParameters on, the current date and time are formatted,
						' re-parsed with CDate and passed through ApplyTimeOffset. Without it, the
						' raw DateTime.Now is stored.
						If AppSettings.ShowParameters Then
							dtmOut = CDate(Format(Now, AppState.dateFormat) & StringTable.GetString2(146592) & Format(Now, AppState.ShortTimePattern))
							dtmOut = AppState.ApplyTimeOffset(dtmOut)
							.Item(130) = dtmOut
						Else
							.Item(130) = DateTime.Now
						End If
						.Item(131) = AppState.ReferenceDate
						.Item(134) = AppState.ClientModuleId
						.Item(135) = AppState.ClientModuleId
						If AppSettings.ShowParameters Then
							' Combines the last business date with the current clock time, applies
							' the offset, and stores the result as formatted date text plus
							' TimeDisplayFormat time.
							dtmRef = CDate(AppState.LastBusinessDate & StringTable.GetString2(146596) & Format(Now, AppState.ShortTimePattern))
							dtmRef = AppState.ApplyTimeOffset(dtmRef)
							.Item(136) = DateFormatting.FormatDate(CStr(dtmRef), False, True, True) & StringTable.GetString2(146600) & Format(dtmRef, AppState.TimeDisplayFormat)
						Else
							.Item(136) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
						End If
						.Item(137) = False
						' Item 142 is 1 for bookings and read from the row for reservations. In
						' check-in mode it keeps the empty prefilled value.
						If btnBooking.Checked = ButtonCheckState.Unchecked Then
							.Item(142) = 1
						ElseIf btnReservation.Checked = ButtonCheckState.Unchecked Then
							.Item(142) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146604)).Value)
						End If
						If btnBooking.Checked = ButtonCheckState.Unchecked Then
							.Item(146) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146608)).Value
						Else
							.Item(146) = ""
						End If
						.Item(144) = 0
						.Item(143) = 0
						.Item(145) = AppState.ClientModuleId
						If AppSettings.ShowParameters Then
							' Same pattern as item 136, but anchored on ReferenceDate. The
							' fallback branch appends the current time in a fixed pattern from
							' StringTable.
							dtmSet = CDate(AppState.ReferenceDate & StringTable.GetString2(146612) & Format(Now, AppState.ShortTimePattern))
							dtmSet = AppState.ApplyTimeOffset(dtmSet)
							.Item(148) = DateFormatting.FormatDate(CStr(dtmSet), False, True, True) & StringTable.GetString2(146616) & Format(dtmSet, AppState.TimeDisplayFormat)
						Else
							.Item(148) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(146620) & Format(Now, StringTable.GetString2(146624))
						End If
						.Item(149) = False
						.Item(153) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146628)).Value
						.Item(151) = 0
						.Item(152) = 0
						.Item(84) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146632)).Value
						' Item 159 is filled only outside booking mode. Bookings keep the
						' prefilled empty string.
						If btnBooking.Checked <> ButtonCheckState.Unchecked Then
							.Item(159) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146636)).Value Is DBNull.Value, -1, Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146640)).Value)
						End If
						' True only when ActiveRequestCount is 1, 2, 5 or 6. Every other count
						' stores False.
						.Item(160) = IIf(AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5, True, False)
						If btnBooking.Checked = ButtonCheckState.Unchecked Then
							.Item(165) = 0
						Else
							.Item(165) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146644)).Value Is DBNull.Value, -1, Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146648)).Value)
						End If
						' Items 166 and 167 each combine two date cells through FormatDateRange. A
						' cell that CDate cannot convert raises an error, which the Catch block
						' handles.
						.Item(166) = DateFormatting.FormatDateRange(CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146652)).Value), CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146656)).Value))
						.Item(167) = DateFormatting.FormatDateRange(CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146660)).Value), CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146664)).Value))
						.Item(168) = Format(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146668)).Value, StringTable.GetString2(146672))
						.Item(169) = Format(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146676)).Value, StringTable.GetString2(146680))
						.Item(2) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146684)).Value
						.Item(179) = StringTable.GetString2(146688)
						.Item(170) = 0
						.Item(173) = AppState.ClientModuleId
						.Item(174) = 0
						.Item(175) = GuestId
						.Item(176) = AppState.LastBusinessDate
						.Item(177) = False
						.Item(126) = 0
						' Booking mode passes two ids from the row, reservation mode passes one id
						' with 0, and check-in mode makes no call.
						If btnBooking.Checked = ButtonCheckState.Unchecked Then
							SaveBookingSelection(CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146692)).Value)), CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146696)).Value)))
						ElseIf btnReservation.Checked = ButtonCheckState.Unchecked Then
							SaveBookingSelection(CInt(Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146700)).Value)), 0)
						End If
						' Depends on items 1, 89, 90 and 96 already being set. CDate on item 96
						' fails if that cell held no date.
						SendAlert(CInt(.Item(1)), CInt(.Item(89)), CInt(.Item(90)), CDate(.Item(96)), GuestId)
						.Item(181) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146704)).Value = True, 1, 0)
						.Item(118) = Val(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146708)).Value)
						.Item(182) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146712)).Value
						' A DBNull cell leaves item 119 empty. Otherwise the cell text is
						' normalised through FormatDate.
						If IsDBNull(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146716)).Value) Then
							.Item(119) = ""
						Else
							.Item(119) = DateFormatting.FormatDate(CStr(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146720)).Value), False, True, True)
						End If
						.Item(184) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146724)).Value
						.Item(185) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146728)).Value
						.Item(186) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146732)).Value
						.Item(187) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146736)).Value
						.Item(183) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146740)).Value
						.Item(214) = Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146744)).Value
						' SortOrder is taken from item 101 before the room record is saved below,
						' and reservation mode overwrites it again before its second save.
						o_Rsv.SortOrder = CInt(.Item(101))
						.Item(216) = IIf(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146748)).Value = True, 1, 0)
						' Runs in every mode for each row that reaches this point. It uses id -1
						' and the row's own dates and times from items 96, 98, 161 and 162, before
						' the mode-specific save.
						o_Rsv.SaveRoomRecord(-1, GuestId, 2, False, CDate(.Item(96)), CDate(.Item(98)), False, CDate(.Item(161)), CDate(.Item(162)), True)
					End With

					' A failed save exits at once. Later rows and the summary message are skipped,
					' while the Finally block still sends the loader's notices.
					If btnBooking.Checked = ButtonCheckState.Unchecked Then
						If Not o_Rsv.SaveCheckInRecord(m_dicRsvInfo, GuestId, 1) Then
							Exit Sub
						End If
					ElseIf btnReservation.Checked = ButtonCheckState.Unchecked Then
						' A reservation row starting after the reference date is skipped at this
						' point, after the room record above was already saved for it, and it
						' changes the final message.
						If DateFormatting.FormatDate(m_dicRsvInfo.Item(96), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
							blnIsContinue = False
							Continue For
						End If

						' This second room save uses the row's id but the form's date and time
						' pickers rather than the row's own dates. SortOrder and HoverIndex are
						' set first for it.
						o_Rsv.SortOrder = CInt(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146752)).Value)
						o_Rsv.HoverIndex = CInt(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146756)).Value)
						o_Rsv.SaveRoomRecord(CInt(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146760)).Value), GuestId, 2, False, dtpInDate.Value, dtpOutDate.Value, False, dtpInTime.Value, dtpOutTime.Value, True)
						If Not o_Rsv.SaveRecord(m_dicRsvInfo, GuestId, 2) Then
							Exit Sub
						End If
					ElseIf btnCheckIn.Checked = ButtonCheckState.Unchecked Then
						' A new processor is created for each check-in row. Its from-date may be
						' at most one day past LastBusinessDate: with a last business date of the
						' 10th, the 11th passes and the 12th stops the submission.
						o_CheckIn = New CheckInProcessor
						Dim dtmFdate As Date
						Dim dtmTdate As Date
						Dim blnChangSR As Boolean

						dtmFdate = CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146764)).Value)
						dtmTdate = CDate(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146768)).Value)
						blnChangSR = CBool(Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146772)).Value)
						If DateFormatting.FormatDate(CStr(dtmFdate), False, True, True) > DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, 1, AppState.LastBusinessDate)), False, True, True) Then
							zaldetiaMsgBox.Show(MessageCatalog.GetMessage(297, StringTable.GetString2(146776)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
							Exit Sub
						End If
						' CalcCode is set before SaveReservation. A False result ends the method
						' with any remaining rows left unsaved.
						o_CheckIn.CalcCode = StringTable.GetString2(146780)
						If Not o_CheckIn.SaveReservation(m_dicRsvInfo, dtmFdate, dtmTdate, False, False) Then
							Exit Sub
						End If
					End If

					' The failure notice goes out per row for booking and reservation modes.
					' SubmitRequest runs for each row that reaches this point in any mode.
					If btnBooking.Checked = ButtonCheckState.Unchecked Or btnReservation.Checked = ButtonCheckState.Unchecked Then
						o_Rsv.SendFailureNotice(GuestId)
					End If
					o_Rsv.SubmitRequest(GuestId)

				ElseIf Not dblActualRate = 0 And AppState.UseRateRange And Me.dgGroupMembers.Rows(i).Cells(0).Value = True Then
					If strCheckMinStay <> "" Then strCheckMinStay += StringTable.GetString2(146784)
					strCheckMinStay = strCheckMinStay & Me.dgGroupMembers.Rows(i).Cells(StringTable.GetString2(146788)).Value
				End If
			Next

			'Booking
			If btnBooking.Checked = ButtonCheckState.Unchecked Then
				' The booking summary uses the details overload when duplicates were skipped,
				' passing the collected list as extra text.
				If strNotRsvedList = "" Then
					zaldetiaMsgBox.Show(MessageCatalog.GetMessage(177, StringTable.GetString2(146792)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Else
					zaldetiaMsgBox.Show(StringTable.GetString2(146796) & MessageCatalog.GetMessage(2317, StringTable.GetString2(146800)),
						AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation,
						StringTable.GetString2(146804) & AppState.AppName, strNotRsvedList)
				End If
			ElseIf btnReservation.Checked = ButtonCheckState.Unchecked Then
				' The reservation summary appears only if at least one row was counted. A single
				' future-dated row switches it to the other message, even if other rows were
				' saved.
				If intCountReS > 0 Then
					If blnIsContinue = True Then
						If strNotRsvedList = "" Then
							zaldetiaMsgBox.Show(MessageCatalog.GetMessage(577, StringTable.GetString2(146808)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						Else
							zaldetiaMsgBox.Show(StringTable.GetString2(146812) & MessageCatalog.GetMessage(577, StringTable.GetString2(146816)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, StringTable.GetString2(146820) & AppState.AppName, strNotRsvedList)
						End If
					Else
						zaldetiaMsgBox.Show(MessageCatalog.GetMessage(578, StringTable.GetString2(146824)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
					End If
				End If

			ElseIf btnCheckIn.Checked = ButtonCheckState.Unchecked Then
				' The check-in summary lists the values collected in strCheckMinStay, or shows the
				' success message when none were gathered.
				If Len(strCheckMinStay) > 0 Then
					zaldetiaMsgBox.Show(StringTable.GetString2(146828) & AppState.AppName & StringTable.GetString2(146832) & strCheckMinStay, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Else
					zaldetiaMsgBox.Show(MessageCatalog.GetMessage(579, StringTable.GetString2(146836)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				End If
			End If

			' The grid and the floor view are reloaded so that rows just saved show their new
			' state.
			RefreshGroupMembers()
			My.Forms.TapeChartForm.RefreshFloorView()

			' When the value at ContactData(201) is above zero, DisableSaveWhenBooked is called.
			' CDbl raises an error here if that value is not numeric.
			If CDbl(ContactData(201)) > 0 Then
				DisableSaveWhenBooked()
			End If
			UpdateWindowTitle()

		Catch ex As Exception
			' An error stops the loop at the row where it happens. Rows saved before it stay
			' saved, and only the message is reported.
			AppState.HandleError(_errorPrefix & StringTable.GetString2(146840), ex.Message, "")
		Finally
			' The loader is Nothing only when the method left through one of the first two date
			' checks. In that case no notices are sent.
			If o_Rsv Is Nothing = False Then
				o_Rsv.SendFailureNotice(GuestId)
				o_Rsv.SendStatusRequest(GuestId, False)
			End If
			' Runs on every exit path, including the early date-check exits and failed saves.
			UpdateGuestCode(GuestId)
			o_CheckIn = Nothing
			o_Rsv = Nothing
		End Try

	End Sub

#End Region

End Class
