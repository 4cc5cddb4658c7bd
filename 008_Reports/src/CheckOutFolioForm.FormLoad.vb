' Runs a modal check-out folio dialog. The caller passes a status code and a dictionary of
' check-in values keyed by integer field numbers, and the form caches these in fields before it
' shows itself. On load it creates three helper objects, then fills the header, date pickers and
' cached amounts from either the open reservation form or the dictionary, choosing by status code,
' and then builds the grids. The Amounts accessors expose those cached totals, and
' PostFolioCharges passes the folio to _reportPrinter according to the auto-print settings.
' Closing runs a fixed series of calls on _authorizer for the folio number and then releases every
' helper.
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class CheckOutFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Context menu entries declared WithEvents so that Handles clauses in other parts of this
    ''' partial class can bind their events.
    ''' </summary>
    Friend WithEvents kcmSplitFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioRegistrationFormParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmFolioRegistrationFormHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmFolioRegistrationForm As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmSeparator2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents kcmPaymentReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmPaymentReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmPaymentReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmPaymentReceiptReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents kcmPaymentReceiptReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmOtherChargesReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmOtherChargesReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmOtherChargesReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmRentalChargesReportParent As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmRentalChargesReportHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmRentalChargesReport As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuItem1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents kcmBusinessSourceFolio As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmBusinessSourceFolioHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio1Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio1 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents kcmBusinessSourceFolio2Heading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents kcmBusinessSourceFolio2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect
    Friend WithEvents KryptonContextMenuImageSelect2 As ComponentFactory.Krypton.Toolkit.KryptonContextMenuImageSelect

#Region "Amounts"

    ''' <summary>
    ''' Returns _depositAmount, which no other line of this file assigns, so it holds only what
    ''' SetBaseRate last stored.
    ''' </summary>
    Public Function GetBaseRate() As Double
        Return _depositAmount
    End Function

    Public Sub SetBaseRate(value As Double)
        _depositAmount = value
    End Sub

    ''' <summary>
    ''' Returns _serviceCharge, which ConfigureDateTimePickers fills from the reservation's
    ''' other-charges text or from fields 109 plus 110.
    ''' </summary>
    Public Function GetOtherChargesAmount() As Double
        Return _serviceCharge
    End Function

    Public Sub SetOtherChargesAmount(value As Double)
        _serviceCharge = value
    End Sub

    ''' <summary>
    ''' Returns _discountRate, which is loaded from the reservation's rate-period text or field 172,
    ''' and which PostFolioCharges also passes to the report call.
    ''' </summary>
    Public Function GetRatePeriodAmount() As Double
        Return _discountRate
    End Function

    Public Sub SetRatePeriodAmount(value As Double)
        _discountRate = value
    End Sub

    ''' <summary>
    ''' Returns _otherAmount, loaded from the reservation's total-rent text or from fields 107 plus
    ''' 108.
    ''' </summary>
    Public Function GetTotalRentAmount() As Double
        Return _otherAmount
    End Function

    Public Sub SetTotalRentAmount(value As Double)
        _otherAmount = value
    End Sub

    ''' <summary>
    ''' Returns _chargeTotal after load has already reduced it by _amountPaid, so it is the paid
    ''' figure minus the amount that ReadAmount returns.
    ''' </summary>
    Public Function GetTotalAmountPaid() As Double
        Return _chargeTotal
    End Function

    Public Sub SetTotalAmountPaid(value As Double)
        _chargeTotal = value
    End Sub

    ''' <summary>
    ''' Returns _amountPaid, which is set at load from _folioData.ReadAmount for field 1.
    ''' </summary>
    Public Function GetAdjustmentAmount() As Double
        Return _amountPaid
    End Function

    Public Sub SetAdjustmentAmount(value As Double)
        _amountPaid = value
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Caches the caller's values and then blocks in ShowDialog until the form closes.
    ''' HandleFormLoad and ConfigureDateTimePickers read _fieldValues, _paymentStatus and
    ''' _isPaymentDue, so those must be assigned before ShowDialog runs.
    ''' </summary>
    Public Function ShowFolioDialog(
    ByVal statusCode As String,
    ByVal dicCheckInInfo As Dictionary(Of Integer, String),
    rowCounts As Integer()) As Boolean
        Try
            ' Indexing the dictionary throws KeyNotFoundException for any missing key. The Catch
            ' reports it and returns False without showing the form.
            _folioNumber = dicCheckInInfo(175)
            _paymentStatus = statusCode
            _fieldValues = dicCheckInInfo
            ' The stored strings are converted to Boolean implicitly, so a value that is neither a
            ' Boolean word nor a number throws InvalidCastException here.
            _isReadOnly = IIf(_fieldValues(126), 1, 0)
            _isPaymentDue = _fieldValues(157)
            _isDirty = IIf(_fieldValues(177), True, False)
            _selectedRow = _fieldValues(115)
            _isDateMode = _fieldValues(163)
            _isPrintPending = _fieldValues(114)

            _rowCounts = rowCounts
            ShowDialog()
            ' True means only that the dialog opened and closed without an exception; the
            ' DialogResult is discarded.
            Return True
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127196), ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub PostFolioCharges()
        Try
            ' Charges are posted only when AutoFolioPrint is 2 or 3 and CheckOutFolio is 0, 1 or 2. Case 4
            ' and every other value post nothing, and nothing reports it.
            Select Case AppState.AutoFolioPrint
                Case 2, 3

                    Select Case AppState.CheckOutFolio
                        Case 0
                            ' This case passes fields 1, 89 and 90 as the raw dictionary strings,
                            ' while cases 1 and 2 convert them with Val first.
                            _reportPrinter.InvokeExternalSecondary(_fieldValues(1), _fieldValues(89), _fieldValues(90), True, False,
                                     AppState.CheckOutFolioCopies)
                        Case 1
                            _reportPrinter.InvokeExternalPrimary(Val(_fieldValues(1)), Val(_fieldValues(89)), Val(_fieldValues(90)),
                                                           True, False,
                                     AppState.CheckOutFolioCopies)
                        Case 2
                            ' Outside date mode the report gets date-only values. In date mode
                            ' each bound is a formatted string built from the date picker and its
                            ' time picker.
                            If Not _isDateMode Then
                                _reportPrinter.InvokeExternalWithDates(Val(_fieldValues(1)), Val(_fieldValues(89)),
                                                           Val(_fieldValues(90)),
                                                           dtpInDate.Value.Date,
                                                           dtpOutDate.Value.Date,
                                                           _discountRate,
                                                           Val(_fieldValues(112)),
                                                           Val(_fieldValues(111)), _isDateMode, _includeEmpty, _fieldValues(157),
                                                           True, False, AppState.CheckOutFolioCopies)
                            Else
                                _reportPrinter.InvokeExternalWithDates(Val(_fieldValues(1)), Val(_fieldValues(89)),
                                                           Val(_fieldValues(90)),
                                                           DateFormatting.FormatDateRange(dtpInDate.Value,
                                                                  dtpInTime.Value),
                                                           DateFormatting.FormatDateRange(dtpOutDate.Value,
                                                                  dtpOutTime.Value),
                                                           _discountRate,
                                                           Val(_fieldValues(112)),
                                                           Val(_fieldValues(111)), _isDateMode, _includeEmpty, _fieldValues(157),
                                                           True, False, AppState.CheckOutFolioCopies)
                            End If
                    End Select
                Case 4
            End Select
        Catch ex As Exception

            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127200), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes ten calls on _authorizer for the current folio number, in a fixed order. It must run
    ''' before HandleFormClosed sets _authorizer to Nothing.
    ''' </summary>
    Private Sub ClearBindings()
        _authorizer.SendFailureNotice(_folioNumber)
        _authorizer.DeleteByCode(_folioNumber)
        _authorizer.RunStatement(_folioNumber)
        _authorizer.SendNotice(_folioNumber)
        _authorizer.UpdatePayments(_folioNumber, 0, Nothing, Nothing)
        _authorizer.SendSuccessNotice(_folioNumber)
        _authorizer.SendRequest(_folioNumber)
        _authorizer.RunNonQuery(_folioNumber)
        _authorizer.SubmitRequest(_folioNumber)
        _authorizer.SendStatusRequest(_folioNumber, False)
    End Sub

#End Region

#Region "Forms Handler"

    Private Sub BringFormToFront(sender As Object, e As EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    ''' <summary>
    ''' If load failed before _authorizer was created, ClearBindings throws here. The Catch then
    ''' skips the nulling and the AlertCounter reset below.
    ''' </summary>
    Private Sub HandleFormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ClearBindings()
            _fieldValues = Nothing
            _folioData = Nothing
            _authorizer = Nothing
            _reportPrinter = Nothing
            ' Resets the shared AlertCounter each time this form closes.
            AppState.AlertCounter = 0
        Catch ex As Exception

            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127204), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' _isLoaded stays False until every step has succeeded. If any step throws, the Catch leaves
    ''' it False for the rest of the form's life.
    ''' </summary>
    Private Sub HandleFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            _isLoaded = False
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            ' Above the standard 96 DPI the header padding is tightened by negative values.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hgTop.StateCommon.HeaderPrimary.Content.Padding =
                    New Padding(-1, -2, -1, -2)
            End If

            ' The helpers must exist before ConfigureDateTimePickers, which calls
            ' _folioData.ReadAmount.
            _folioData = New CheckInProcessor
            _authorizer = New CheckInInfoLoader
            _reportPrinter = New SchedulerHost
            _folioData.UsePercentage = _isPaymentDue
            _folioData.CalcCode = _paymentStatus
            ' Other-charges code reads this flag to tell an existing entry from a new one.
            _hasChanges = False 'used for other charges to know if existing or new
            _currencySymbol = DatabaseModule.GetStringValueById(_fieldValues(1))
            _adjustmentAmount = Val(_fieldValues(112)) 'Initial Value of Room Rate
            _discountAmount = Val(_fieldValues(111)) 'Initial Other Charges
            ' ConfigureDateTimePickers catches its own errors, so a failure there does not stop
            ' the context menus and grids from loading.
            ConfigureDateTimePickers() 'Initialize Date Format.
            ConfigureContextMenus()
            tsDirectBillingFolio.Enabled = True
            tbMain.SelectedIndex = 0
            ' Grids are loaded for tab indexes 0, 2, 3 and then 1, with tab 0 selected first.
            LoadGridForTab(dgMain, 0)
            LoadGridForTab(dgOtherCharge, 2)
            LoadGridForTab(dgAmountPaid, 3)
            LoadGridForTab(dgRentalGrid, 1)
            _isLoaded = True 'used as a flag

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127208), ex.Message, "")
        End Try
    End Sub

    Private Sub HandleCloseClick(sender As Object, e As EventArgs) Handles btnClose.Click
        Try
            Close()
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127212), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Besides the date formats, this fills the header and the cached amounts and then builds the
    ''' grids, so it acts as the main data load for the form.
    ''' </summary>
    Private Sub ConfigureDateTimePickers() 'Date Initialize Format

        Try
            With dtpInDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
            End With
            With dtpInTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = Resources2.StringTable.GetString2(127216)
            End With
            With dtpOutDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
            End With
            With dtpOutTime
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = Resources2.StringTable.GetString2(127220)
            End With
            ' NumericUpDown throws ArgumentOutOfRangeException when Value is set outside 1 to 24.
            ' A stored hour count outside that range therefore aborts this routine at the
            ' assignment.
            nduNoOfHours.Minimum = 1
            nduNoOfHours.Maximum = 24

            ' The status code chooses the data source: the open reservation form, the check-in
            ' dictionary, or, if it matches neither, nothing, leaving the pickers and amounts as
            ' they were.
            If _paymentStatus = Resources2.StringTable.GetString2(127224) Then

                ' My.Forms returns the default instance and creates one if none exists. Setting
                ' the local to Nothing later does not close or dispose that instance.
                Dim reservation = My.Forms.ReservationForm

                hgTop.ValuesPrimary.Description = AppState.AppName & Resources2.StringTable.GetString2(127228) &
                                                  AppState.GetLookupText(_fieldValues(1), -1, 0)
                hgTop.ValuesPrimary.Heading = AppState.MessageTokenOne & Resources2.StringTable.GetString2(127232) &
                                              reservation.txtFullName.Text
                _currencyCode = reservation.txtFullName.Text
                dtpInDate.Value = reservation.dtpInDate.Value
                dtpInTime.Value = reservation.dtpInTime.Value
                dtpOutDate.Value = reservation.dtpOutDate.Value
                dtpOutTime.Value = reservation.dtpOutTime.Value
                _discountRate = Format(Val(reservation.txtRatePeriod.Text), AppState.AmountFormat)
                _serviceCharge = Format(Val(reservation.txtTotalOtherChargesAmt.Text), AppState.AmountFormat)
                _chargeTotal = Format(Val(reservation.txtTotalAmtPaid.Text), AppState.AmountFormat)
                _otherAmount = Format(Val(reservation.txtTotalRentAmt.Text), AppState.AmountFormat)
                _checkInStamp = dtpOutDate.Value 'Get Guest Expiry Date
                ' The hour count is copied only in date mode, where the spinner is shown.
                If _isDateMode Then nduNoOfHours.Value = reservation.nduNoOfHours.Value
                reservation = Nothing
            ElseIf _paymentStatus = Resources2.StringTable.GetString2(127236) Then

                hgTop.ValuesPrimary.Description = AppState.AppName & Resources2.StringTable.GetString2(127240) &
                                                  AppState.GetLookupText(_fieldValues(1), -1, 0)
                hgTop.ValuesPrimary.Heading = AppState.MessageTokenOne & Resources2.StringTable.GetString2(127244) & _fieldValues(4) &
                                              Resources2.StringTable.GetString2(127248) & _fieldValues(6)
                _currencyCode = _fieldValues(4) & Resources2.StringTable.GetString2(127252) & _fieldValues(6)

                ' In date mode fields 166 and 167 feed both the date picker and the time picker,
                ' so each pair shows one stored timestamp.
                If Not _isDateMode Then
                    dtpInDate.Value = _fieldValues(96)
                    dtpInTime.Value = _fieldValues(166)
                    dtpOutDate.Value = _fieldValues(98)
                    dtpOutTime.Value = _fieldValues(167)
                Else
                    dtpInDate.Value = _fieldValues(166)
                    dtpInTime.Value = _fieldValues(166)
                    dtpOutDate.Value = _fieldValues(167)
                    dtpOutTime.Value = _fieldValues(167)
                    nduNoOfHours.Value = _fieldValues(164)
                End If

                ' Format rounds each amount to the pattern in AppState.AmountFormat. The resulting
                ' text is converted back to Double when it is stored.
                _discountRate = Format(Val(_fieldValues(172)), AppState.AmountFormat)
                _serviceCharge = Format(Val(_fieldValues(109)), AppState.AmountFormat)

                ' Each part is rounded before they are added, whereas _otherAmount below is
                ' rounded after adding. With a two-decimal format, 10.004 and 5.004 give 15.00
                ' here but would give 15.01 if summed first.
                _serviceCharge += Format(Val(_fieldValues(110)), AppState.AmountFormat)

                _chargeTotal = Format(Val(_fieldValues(113)), AppState.AmountFormat)
                _otherAmount = Format(Val(_fieldValues(107)) +
                             Val(_fieldValues(108)), AppState.AmountFormat)
                _checkInStamp = dtpOutDate.Value 'Get Guest Expiry Date
            End If

            If AppState.ConfigValue25 = 0 Then dtpOutDate.Enabled = False

            ' The amount from ReadAmount is rounded and then subtracted from _chargeTotal. For
            ' example, 500 minus 120 leaves 380.
            _amountPaid = Format(_folioData.ReadAmount(_fieldValues(1)), AppState.AmountFormat)
            _chargeTotal = Format(_chargeTotal - _amountPaid, AppState.AmountFormat)
            _isLoading = SalesHelpers.ValidateAccessDate()
            _lastPrintDate = dtpOutTime.Value 'Get Guest Expiry Time
            ' This overrides the ConfigValue25 check above with the same result, re-enabling the
            ' out-date picker whenever the setting is non-zero.
            dtpOutDate.Enabled = (AppState.ConfigValue25 <> 0)
            dtpOutTime.Enabled = True
            nduNoOfHours.Visible = False
            ' Check-out can move only between the check-in date and the loaded out date, never
            ' later. If the check-in date is after the out date, the MaxDate assignment throws and
            ' the Catch skips the grid loading.
            dtpOutDate.MinDate = dtpInDate.Value.Date
            dtpOutDate.MaxDate = dtpOutDate.Value.Date


            If _isDateMode Then
                dtpOutDate.Enabled = False
                dtpOutTime.Enabled = False
                nduNoOfHours.Visible = True
                ' Capping the spinner at its loaded value lets an hourly stay be shortened but not
                ' extended.
                nduNoOfHours.Maximum = nduNoOfHours.Value
            End If
            ' The label follows the spinner, so both appear only in date mode.
            lblNoofDays.Visible = nduNoOfHours.Visible
            LoadImages()
            BuildRentalGrid(_fieldValues(1))
            BuildMainGrid()

        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127256), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' No Try block here, so a failed string-to-Date conversion, or a picker value outside its
    ''' MinDate or MaxDate, propagates to the caller.
    ''' </summary>
    Private Sub SyncCheckOutTime()
        dtpOutTime.Value = dtpInTime.Value.AddHours(nduNoOfHours.Value)
        ' The check-in date and formatted time are joined as text and converted implicitly to
        ' Date, which drops any time part the date picker carries.
        Dim checkOutTime As Date = dtpInDate.Value.Date & Resources2.StringTable.GetString2(127260) &
                          Format(dtpInTime.Value, Resources2.StringTable.GetString2(127264))
        checkOutTime = checkOutTime.AddHours(nduNoOfHours.Value)
        ' Because the hours never exceed 24, the out date is either the check-in date or one day
        ' later. For example, 22:00 plus 5 hours gives 03:00, so the out date becomes the next
        ' day.
        If checkOutTime.Date > dtpInDate.Value.Date Then
            dtpOutDate.Value = dtpInDate.Value.AddDays(1).Date
        Else
            dtpOutDate.Value = dtpInDate.Value.Date
        End If
    End Sub

#End Region
End Class
