' Sends a rental's dates, rate period and stored field values to one of three `_dataAccess`
' routines, picking the routine from `AppState` settings. The id it sends is chosen by priority:
' first the primary rate id (unless verification is skipped), then the reservation id, then the
' tertiary rate id. Each call fills exactly one of the three id positions and passes zero in the
' other two. The first matching id ends the method, and any exception is reported through
' `AppState.HandleError` instead of reaching the caller.
Imports CrystalDecisions.CrystalReports.Engine
Imports ComponentFactory.Krypton.Toolkit


Partial Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Class Data Members "
#End Region

#Region " Methods "
	''' <summary>
	''' Calculates the rental charges based on the in Date, out Date, Rate Period and Rental Rate 
	''' that are provided by the user.
	''' </summary>
	''' <remarks></remarks>
	Private Sub ApplyRentalCharges(Optional ByVal bskipverify As Boolean = False)
		' Every exception is caught here, including a failed `CBool` on a non-boolean
		' `FieldValues(157)` entry, so a caller never sees a failure.
		Try
			' Passing `bskipverify` as `True` bypasses this branch even when a primary rate id
			' exists, so control falls through to the reservation check.
			If _primaryRateId > 0 And (Not bskipverify) Then
				' Only values 1 and 3 lead to a call. Values 2, 4 and any other value make no call
				' here.
				Select Case AppState.AutoFolioPrint
					Case 1, 3
						Select Case AppState.CheckInFolio
							Case 0
								_dataAccess.InvokeExternalSecondary(_primaryRateId, 0, 0, True, False, AppState.CheckInFolioCopies)
							Case 1
								_dataAccess.InvokeExternalPrimary(_primaryRateId, 0, 0, True, False, AppState.CheckInFolioCopies)
							Case 2
								' An hourly rental sends date-only values with the times truncated
								' to midnight. Otherwise the date and time pickers are merged
								' through `FormatDateRange` and parsed back with `CDate`.
								If btnHourlyRental.Checked = ButtonCheckState.Checked Then
									' The `IIf` argument is always `False` in this branch, because
									' `Checked` was just confirmed. `Val` reads leading digits, so
									' "3x" gives 3 and an empty box gives 0.
									_dataAccess.InvokeExternalWithDates(_primaryRateId, 0, 0,
																			dtpInDate.Value.Date,
																			dtpOutDate.Value.Date, Val(txtRatePeriod.Text),
																			Val(FieldValues(112)),
																			Val(FieldValues(111)),
																			CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)),
																			False, CBool(FieldValues(157)),
																			True, False, AppState.CheckInFolioCopies)
								Else
									' Here the `IIf` argument is `True` only when the button is
									' `Unchecked`.
									_dataAccess.InvokeExternalWithDates(_primaryRateId, 0, 0,
																			CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)),
																			CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text),
																						Val(FieldValues(112)),
																						Val(FieldValues(111)),
																						CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), False, CBool(FieldValues(157)), True, False, AppState.CheckInFolioCopies)
								End If
								' Focus is moved only after a date-based call, not after case 0 or
								' 1.
								My.Forms.SelectNextControlOnActiveChild(Nothing)
						End Select
					Case 2
					Case 4
				End Select
				' Runs for every AutoFolioPrint value, including 2 and 4, which compute no charges.
				If AppState.IsTrialActive Then
					' The printer queue setting is passed as the text argument, with the primary
					' rate id and zeros for the other ids.
					_dataAccess.RunExternalWithText(_primaryRateId, 0, 0, AppState.PrinterQueue, True, False)
				End If
				Exit Sub
			End If
			' Exits even when PrintOnReservationAdd or ReservationPrintFolio match no case, so the tertiary path
			' never runs while a reservation id is set.
			If _reservationId > 0 Then
				' Only value 1 triggers a call. The `ReservationPrintFolio` cases follow the same
				' 0/1/2 mapping as the check-in branch.
				Select Case AppState.PrintOnReservationAdd
					Case 1
						Select Case AppState.ReservationPrintFolio
							Case 0
								_dataAccess.InvokeExternalSecondary(0, _reservationId, 0, True, False, AppState.WarningDays)
							Case 1
								_dataAccess.InvokeExternalPrimary(0, _reservationId, 0, True, False, AppState.WarningDays)
							Case 2
								If btnHourlyRental.Checked = ButtonCheckState.Checked Then
									_dataAccess.InvokeExternalWithDates(0, _reservationId, 0,
																			dtpInDate.Value.Date, dtpOutDate.Value.Date,
																			Val(txtRatePeriod.Text),
																			Val(FieldValues(112)),
																			Val(FieldValues(111)), CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)),
																			False, CBool(FieldValues(157)), True, False, AppState.WarningDays)
								Else
									_dataAccess.InvokeExternalWithDates(0, _reservationId, 0,
																			CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)),
																			CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)),
																			Val(txtRatePeriod.Text),
																			Val(FieldValues(112)),
																			Val(FieldValues(111)),
																			CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)),
																			False,
																			CBool(FieldValues(157)), True, False, AppState.WarningDays)
								End If
								My.Forms.SelectNextControlOnActiveChild(Nothing)
						End Select
				End Select
				Exit Sub
			End If
			' This is the last path, so no `Exit Sub` follows. A negative `RowIndex` also passes
			' this check, since only zero is excluded.
			If _tertiaryRateId > 0 AndAlso AppState.RowIndex <> 0 Then
				' The copy count comes from `BookingCopies`. The id goes in the third position.
				Select Case AppState.BookingPrintFolio
					Case 0
						_dataAccess.InvokeExternalSecondary(0, 0, _tertiaryRateId, True, False, AppState.BookingCopies)
					Case 1
						_dataAccess.InvokeExternalPrimary(0, 0, _tertiaryRateId, True, False, AppState.BookingCopies)
					Case 2
						If btnHourlyRental.Checked = ButtonCheckState.Checked Then
							_dataAccess.InvokeExternalWithDates(0, 0, _tertiaryRateId,
																dtpInDate.Value.Date, dtpOutDate.Value.Date,
																Val(txtRatePeriod.Text),
																Val(FieldValues(112)),
																Val(FieldValues(111)), CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)),
																False, CBool(FieldValues(157)),
																True, False, AppState.BookingCopies)

						Else
							_dataAccess.InvokeExternalWithDates(0, 0, _tertiaryRateId,
																CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)),
																CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)),
																Val(txtRatePeriod.Text),
																Val(FieldValues(112)),
																Val(FieldValues(111)),
																CBool(IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), False, CBool(FieldValues(157)),
																True, False, AppState.BookingCopies)
						End If
						My.Forms.SelectNextControlOnActiveChild(Nothing)
				End Select
			End If

		Catch ex As Exception
			' The message joins `_errorPrefix` with a string-table entry and passes `ex.Message`
			' as the detail. Execution then returns normally to the caller.
			AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(213648), ex.Message, "")
		End Try
	End Sub
#End Region

End Class
