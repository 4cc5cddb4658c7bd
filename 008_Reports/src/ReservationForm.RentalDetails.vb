' Holds the rental-detail part of the reservation form: one check of the product's rate effective
' date, the saving of per-room charge rows, discount recalculation and two checks that gate
' check-in. Each method runs its own SQL through the shared AppState.DbConnection or
' DatabaseModule and routes any exception to AppState.HandleError with _errorPrefix.
' SaveRentalDetails picks a rate query and tries up to three AllocateRows calls, one after
' another, then writes the allocated rows and runs the booking service's post-processing,
' statistics and export for _reservationNo. RecalculateDiscount reads the totals saved under
' _reservationNo and keeps the discount amount and _balanceValue consistent with each other.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ' Function     : Check Rate For Change Rate Effective Date
    Private Function ValidateBookingConflict(ByVal companyId As String, ByVal buildingCode As String, ByVal productId As String) As Boolean
        ' Reads effectiveStatus only after GetNamesByGroup has run; before that call it keeps its
        ' default of 0.
        Dim effectiveStatus As Integer
        ' Stays 0 when the query returns no rows, and then the effective-date check is skipped and
        ' the function returns True.
        Dim rateItemId As Integer
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim ex As Exception
        Dim sqlText As String = ""
        Dim effectiveDate As String = ""
        Dim message As String = ""
        Try
            sqlText = ResourceStrings.StringTable.GetString(209392)
            cmd = New SqlCommand
            With cmd
                .CommandText = sqlText
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(209396), companyId)
                    .AddWithValue(ResourceStrings.StringTable.GetString(209400), buildingCode)
                    .AddWithValue(ResourceStrings.StringTable.GetString(209404), productId)
                End With
                ' Only the first column of the first row is used; any further rows are ignored.
                reader = .ExecuteReader

                ' Check whether there is any record.
                If reader.HasRows Then
                    reader.Read()
                    rateItemId = reader.Item(0)
                End If
                reader.Close()
            End With

            ' Check rate effective date
            If rateItemId > 0 Then
                ' Branches on two results of this call: the returned string and effectiveStatus as
                ' that call leaves it. An empty string means no pending date, and the function
                ' then returns True.
                effectiveDate = _bookingService.GetNamesByGroup(rateItemId, effectiveStatus)
                If effectiveDate <> "" Then
                    ' Status 2 blocks the booking outright with a warning, and status 1 asks the
                    ' user whether to go on; any other status falls through to True.
                    If effectiveStatus = 2 Then
                        message = MessageCatalog.GetMessage(1070, ResourceStrings.StringTable.GetString(209408))
                        message += ResourceStrings.StringTable.GetString(209412)
                        message += MessageCatalog.GetMessage(1071, ResourceStrings.StringTable.GetString(209416))
                        ' The placeholders are replaced only after all catalog pieces are joined,
                        ' so a token that appears in any piece gets filled.
                        message = Replace(message, ResourceStrings.StringTable.GetString(209420), AppState.MessageTokenOne)
                        message = Replace(message, ResourceStrings.StringTable.GetString(209424), effectiveDate)
                        zaldetiaMsgBox.Show(message, AppState.AppTitle, _
                           MessageBoxIcon.Warning)
                        Return (False)
                    ElseIf effectiveStatus = 1 Then
                        message = MessageCatalog.GetMessage(1974, ResourceStrings.StringTable.GetString(209428))
                        message += ResourceStrings.StringTable.GetString(209432)
                        message += MessageCatalog.GetMessage(1975, ResourceStrings.StringTable.GetString(209436))
                        message += ResourceStrings.StringTable.GetString(209440)
                        message += MessageCatalog.GetMessage(1072, ResourceStrings.StringTable.GetString(209444))
                        message = Replace(message, ResourceStrings.StringTable.GetString(209448), AppState.MessageTokenOne)
                        message = Replace(message, ResourceStrings.StringTable.GetString(209452), effectiveDate)
                        ' Answering No cancels the booking; answering Yes falls through to Return
                        ' True.
                        If zaldetiaMsgBox.Show(message, AppState.AppTitle, _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Return (False)
                        End If
                    End If
                End If
            End If
            ' No Return is reached in the Catch block, so after an exception the function gives
            ' back its default value, False, and the caller treats the check as failed.
            Return (True)
        Catch ex
            ' The reader is closed first; the error log insert uses the same connection.
            If reader IsNot Nothing Then reader.Close()
            ' Copy Error Messages
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(209456), ex.Message, "")

            '** Cleanup
            cmd = Nothing
            reader = Nothing
        End Try
    End Function

    ' Function     : Insert Cash Collection Detail
    Private Sub SaveRentalDetails(ByVal roomNo As Integer, ByVal controlDate As Date, ByVal productId As Integer, ByVal planId As Integer, ByVal buildingId As Integer, ByVal lineNo As Integer, _
       ByVal remarks As String, ByVal isUpdate As Boolean)
        ' Stays 0 when none of _primaryRateId, _reservationId or _tertiaryRateId is positive. The
        ' first positive one wins in that order, so primary 0, reservation 7 and tertiary 9 gives
        ' 7.
        Dim rateItemType As Integer
        Dim rateAmount As Double
        Dim parameters As Dictionary(Of String, String)
        ' Starts as Nothing and is only read by the save loop, which runs after an AllocateRows
        ' call in the chosen cascade has returned True.
        Dim rateTable As DataTable = Nothing

        Dim controlQty As Integer
        Dim quantity As Integer
        Dim packageId As Integer
        Dim rowIndex As Integer
        Dim buildingRateSql As String = ""
        Dim firstItemSql As String = ""
        Dim message As String = ""
        Dim sql As String = ""

        Dim dailyRateSql As String = ""
        Dim secondItemSql As String = ""
        Dim quantityRateSql As String = ""
        Dim thirdItemSql As String = ""
        Try
            ' Initializa Variable

            ' Get First Occupancy Rate Item Scenario Type (If not 0)
            parameters = New Dictionary(Of String, String)
            If _primaryRateId > 0 Then
                rateItemType = _primaryRateId
            ElseIf _reservationId > 0 Then
                rateItemType = _reservationId
            Else
                If _tertiaryRateId > 0 Then
                    rateItemType = _tertiaryRateId
                End If
            End If

            ' Check Detail Record Type
            If SelectedRoomIds(0) = 0 Then
                ' No Detail Record
            ElseIf SelectedRoomIds(0) = 1 Then
                ' Detailed Record
                ' Check whether Room Number = 0
                If Val(roomNo) = 0 Then
                    ' Returning here skips the post-processing, statistics and export calls as
                    ' well, not just the detail rows.
                    Return
                End If

                ' Building Cd
                buildingRateSql = ResourceStrings.StringTable.GetString(209460) + (buildingId).ToString + ResourceStrings.StringTable.GetString(209464)

                ' Daily Occupancy Rate Item
                dailyRateSql = ResourceStrings.StringTable.GetString(209468) + (productId).ToString + ResourceStrings.StringTable.GetString(209472)

                ' Daily Based on Quantity MultipLy factor
                quantityRateSql = ResourceStrings.StringTable.GetString(209476) + (productId).ToString + ResourceStrings.StringTable.GetString(209480)

                ' Control Date
                parameters.Add(ResourceStrings.StringTable.GetString(209484), DateFormatting.FormatDate(CStr(controlDate), False, True, True))

                ' Initialize Quantity
                If btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    ' With the hourly button unchecked, the quantity comes from the hours spinner;
                    ' otherwise it comes from the days spinner.
                    quantity = Convert.ToInt32(nduNoOfHours.Value)
                Else
                    quantity = Convert.ToInt32(nduNoOfDays.Value)
                End If

                ' When a primary rate or reservation id is set, the quantity must exceed
                ' _cardReaderPort. For example, quantity 5 with _cardReaderPort 3 gives controlQty
                ' 3, but quantity 3 returns without saving or post-processing.
                If _primaryRateId > 0 Or _reservationId > 0 Then

                    ' Check whether quantity > control quantity
                    If quantity > _cardReaderPort Then

                        ' Minus of Actual Quantity
                        controlQty = _cardReaderPort
                    Else
                        ' Control Occupancy is higher than Actual Occupancy
                        ' Abort Processing
                        Return
                    End If
                Else

                    ' Assign Zero Quantity
                    controlQty = 0
                End If

                ' Check Package Id
                sql = ResourceStrings.StringTable.GetString(209488) + roomNo.ToString + ResourceStrings.StringTable.GetString(209492)
                ' A room number with no match warns the user, clears and focuses the PIN box, and
                ' stops before any charge rows are written.
                If Not DatabaseModule.QueryHasRows(sql) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(1073, ResourceStrings.StringTable.GetString(209496)), AppState.AppTitle, _
                       MessageBoxIcon.Warning)
                    txtPINnumberUsed.Text = ""
                    txtPINnumberUsed.Focus()
                    Return
                End If

                ' Get Package Id
                sql = ResourceStrings.StringTable.GetString(209500) + roomNo.ToString + ResourceStrings.StringTable.GetString(209504)
                ' Val turns an empty or non-numeric result into 0, and that 0 is then spliced into
                ' all three item queries.
                packageId = Val(DatabaseModule.QueryString(sql))

                'Initialize Variable
                firstItemSql = ResourceStrings.StringTable.GetString(209508) + (productId).ToString + ResourceStrings.StringTable.GetString(209512) + _
                   packageId.ToString + ResourceStrings.StringTable.GetString(209516) + (planId).ToString + ResourceStrings.StringTable.GetString(209520) + _
                   (buildingId).ToString + ResourceStrings.StringTable.GetString(209524)
                ' Each later item query drops more filters: the first uses product, package, plan
                ' and building, the second drops building, and the third keeps only product and
                ' package.
                secondItemSql = ResourceStrings.StringTable.GetString(209528) + (productId).ToString + ResourceStrings.StringTable.GetString(209532) + _
                   packageId.ToString + ResourceStrings.StringTable.GetString(209536) + (planId).ToString + ResourceStrings.StringTable.GetString(209540)
                thirdItemSql = ResourceStrings.StringTable.GetString(209544) + (productId).ToString + ResourceStrings.StringTable.GetString(209548) + _
                   packageId.ToString + ResourceStrings.StringTable.GetString(209552)

                ' Check whether Room is Revn Commission Condition
                If buildingId > 0 Then

                    ' Get Room Occupancy Rate for Room Revenue and Apply Value
                    rateAmount = Val(DatabaseModule.ExecuteScalarString(buildingRateSql, parameters))

                    ' Process Cash Collection Detail
                    If Not _bookingService.AllocateRows(roomNo, rateTable, firstItemSql, quantity, rateAmount, _
                       controlDate, 0, ChargeCodeB, _
                       IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False), _
                       controlQty, _bookingType, rateItemType) Then
                        ' Each AllocateRows call runs only when the previous one returned False,
                        ' so the first item query that succeeds supplies the rows. The same
                        ' rateAmount is used whichever query succeeds.
                        If Not _bookingService.AllocateRows(roomNo, rateTable, secondItemSql, quantity, rateAmount, _
                           controlDate, 1, ChargeCodeA, _
                           IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False), _
                           controlQty, _bookingType, rateItemType) Then
                            If Not _bookingService.AllocateRows(roomNo, rateTable, thirdItemSql, quantity, rateAmount, _
                               controlDate, 2, ChargeCodeC, _
                               IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False), _
                               controlQty, _bookingType, rateItemType) Then
                                ' All three items failed, so the user is warned and the method
                                ' returns before any rows are saved or post-processing runs.
                                message = MessageCatalog.GetMessage(1074, ResourceStrings.StringTable.GetString(209556))
                                message = Replace(message, ResourceStrings.StringTable.GetString(209560), AppState.PrinterQueue)
                                zaldetiaMsgBox.Show(message, AppState.AppTitle, _
                                   MessageBoxIcon.Warning)
                                txtPINnumberUsed.Text = ""
                                Return
                            End If
                        End If
                    End If
                ElseIf ChargeCodeA > 0 Then

                    ' Get Room Revenue and Apply Value
                    rateAmount = Val(DatabaseModule.ExecuteScalarString(dailyRateSql, parameters))

                    ' Process Cash Collection Detail
                    If Not _bookingService.AllocateRows(roomNo, rateTable, secondItemSql, quantity, rateAmount, _
                       controlDate, 1, ChargeCodeA, _
                       IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False), _
                       controlQty, _bookingType, rateItemType) Then
                        ' Same fallback as the building branch, but starting at the second item,
                        ' with the rate taken from the daily query.
                        If Not _bookingService.AllocateRows(roomNo, rateTable, thirdItemSql, quantity, rateAmount, _
                           controlDate, 2, ChargeCodeC, _
                           IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False), _
                           controlQty, _bookingType, rateItemType) Then
                            message = MessageCatalog.GetMessage(1075, ResourceStrings.StringTable.GetString(209564))
                            message = Replace(message, ResourceStrings.StringTable.GetString(209568), AppState.AppName)
                            zaldetiaMsgBox.Show(message, AppState.AppTitle, _
                               MessageBoxIcon.Warning)
                            txtPINnumberUsed.Text = ""
                            Return
                        End If
                    End If
                Else

                    ' Get Room Revenue and Apply Value
                    rateAmount = Val(DatabaseModule.ExecuteScalarString(quantityRateSql, parameters))

                    ' Process Cash Collection Detail
                    If Not _bookingService.AllocateRows(roomNo, rateTable, thirdItemSql, quantity, rateAmount, _
                       controlDate, 2, ChargeCodeC, _
                       IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False), _
                       controlQty, _bookingType, rateItemType) Then
                        ' With only the third item left, a failure here ends the method the same
                        ' way as the other branches.
                        message = MessageCatalog.GetMessage(1076, ResourceStrings.StringTable.GetString(209572))
                        message = Replace(message, ResourceStrings.StringTable.GetString(209576), AppState.AppName)
                        zaldetiaMsgBox.Show(message, AppState.AppTitle, _
                           MessageBoxIcon.Warning)
                        txtPINnumberUsed.Text = ""
                        Return
                    End If
                End If

                ' Save Allocated Detail Rows
                For rowIndex = 0 To rateTable.Rows.Count - 1
                    ' The dictionary is reused for every row, so it is cleared to drop the
                    ' previous row's keys; Add would throw on a duplicate key.
                    parameters.Clear()
                    ' In the unchecked (non-hourly) mode, one column value is split by position.
                    ' For a 10-character value, characters 1 to 8 go into one parameter and
                    ' characters 9 to 10 into another. The hourly mode passes the same column as
                    ' one formatted date.
                    If btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                        sql = ResourceStrings.StringTable.GetString(209580)
                        parameters.Add(ResourceStrings.StringTable.GetString(209584), Mid(CStr(rateTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(209588))), 1, 8))
                        parameters.Add(ResourceStrings.StringTable.GetString(209592), Mid(CStr(rateTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(209596))), 9, 2))
                    Else
                        sql = ResourceStrings.StringTable.GetString(209600)
                        parameters.Add(ResourceStrings.StringTable.GetString(209604), DateFormatting.FormatDate(CStr(rateTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(209608))), False, True, True))
                    End If
                    parameters.Add(ResourceStrings.StringTable.GetString(209612), CStr(rateTable.Rows(rowIndex)(ResourceStrings.StringTable.GetString(209616))))
                    parameters.Add(ResourceStrings.StringTable.GetString(209620), _reservationNo)
                    DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                Next
            End If

            ' Runs for every path that reaches here, including when no detail record is needed.
            ' The early returns above skip these three calls.
            _bookingService.RunPostProcessing(_reservationNo, IIf((btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked), True, False))
            _bookingService.BuildStatistics(_reservationNo, Val(txtRatePeriod.Text), dtpInDate.Value.Date, dtpInTime.Value, _
                    dtpOutDate.Value.Date, dtpOutTime.Value, chkOccupancyTaxCount.Checked, _
                    IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), _
                    True, "", -1, False, Date.MinValue)
            _bookingService.ExportReport(_reservationNo, chkOccupancyTaxCount.Checked, _
                IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), "", -1, False, Date.MinValue)
            Return
        Catch ex As Exception
            ' Copy Error Messages
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(209624), ex.Message, "")
            Return

            '** Cleanup
        Finally
            ' Runs on success, early return and exception alike; only the local reference is
            ' released.
            parameters = Nothing
        End Try
    End Sub

    ' Function     : Show/Calculate Discount Amount and Percent
    Private Sub RecalculateDiscount(Optional ByVal validateAmount As Boolean = True)
        ' Built only from the parts whose flag position in _chargeFlags matches its resource
        ' value. Positions 1 and 3 read the on-screen charge and tax boxes; positions 2 and 4 read
        ' the totals just queried.
        Dim totalAmount As Double
        Dim sql As String = ""
        Try
            ' Initialize Global Variable
            SaveReservationType(False)
            AppState.IsRecalculating = True

            ' Get Total Occupancy Charge
            sql = ResourceStrings.StringTable.GetString(209628) + _reservationNo + ResourceStrings.StringTable.GetString(209632)
            ' Val yields 0 when the query returns nothing, so a reservation with no saved charges
            ' adds nothing to the total.
            _chargeAmount = Val(DatabaseModule.QueryString(sql))

            ' Get Total Occupancy Tax
            sql = ResourceStrings.StringTable.GetString(209636) + _reservationNo + ResourceStrings.StringTable.GetString(209640)
            _extraChargeAmount = Val(DatabaseModule.QueryString(sql))

            ' Initialize Variables for Computation
            totalAmount = 0
            If Mid(_chargeFlags, 1, 1) = ResourceStrings.StringTable.GetString(209644) Then
                totalAmount += Val(txtTotalOccupancyChargeAmt.Text)
            End If

            If Mid(_chargeFlags, 2, 1) = ResourceStrings.StringTable.GetString(209648) Then
                totalAmount += _chargeAmount
            End If

            If Mid(_chargeFlags, 3, 1) = ResourceStrings.StringTable.GetString(209652) Then
                totalAmount += Val(txtTotalOccupancyTaxAmt.Text)
            End If

            If Mid(_chargeFlags, 4, 1) = ResourceStrings.StringTable.GetString(209656) Then
                totalAmount += _extraChargeAmount
            End If

            ' Check if Discount is > entered Checkout Total Amount
            If validateAmount Then
                ' A discount above the flagged total is reset to a formatted zero, and the method
                ' returns before _balanceValue is recalculated.
                If Val(txtDiscountAmount.Text) > totalAmount Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(717, ResourceStrings.StringTable.GetString(209660)), AppState.AppTitle, _
                       MessageBoxIcon.Warning)
                    txtDiscountAmount.Text = Format(0, AppState.AmountFormat)
                    Return
                End If
            End If

            ' Check wheter Percent field is to be calculated
            If _isTaxExempt Then
                txtDiscountAmount.Text = Format((totalAmount * _balanceValue) / 100, AppState.AmountFormat)
            ElseIf totalAmount = 0 Then
                ' A zero total forces the percentage to zero, which avoids dividing by zero below.
                _balanceValue = Format(0, AppState.AmountFormat)
            Else
                _balanceValue = Format((100 * Val(txtDiscountAmount.Text)) / totalAmount, AppState.AmountFormat)
            End If
        Catch ex As Exception
            ' Copy Error Messages
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(209664), ex.Message, "")
        End Try
    End Sub

    ' Function     : Check Mandatory Fields
    Private Function ValidateCheckIn() As Boolean
        ' Names of each missing field are added to this text, which is then shown in one warning.
        Dim message As String = ""
        ' Keeps only the first missing field found, so focus goes to the earliest one in check
        ' order.
        Dim focusField As String = ""
        Dim paymentRef As String
        Dim ex As Exception
        Try
            ' Check Unit Room
            If chkUnitCheckIn.CheckState = CheckState.Checked And Trim(cboUnit.Text) = "" Then
                message = AppState.AppName
                focusField = ResourceStrings.StringTable.GetString(209668)
            End If

            ' Check Plan Type Code
            If Trim(cboPlanType.Text) = "" Then
                message = IIf(message = "", AppState.ContactEmail, message + ResourceStrings.StringTable.GetString(209672) + AppState.ContactEmail)
                If focusField = "" Then
                    focusField = ResourceStrings.StringTable.GetString(209676)
                End If
            End If

            ' A name that matches AppState.DeviceLocation after trimming and ignoring case counts
            ' as missing. This check warns and returns at once, so its warning also lists any
            ' fields already found missing, and the days check below is skipped.
            If Trim(txtFullName.Text) = "" Or UCase(Trim(txtFullName.Text)) = UCase(AppState.DeviceLocation) Then
                message = IIf(message = "", ResourceStrings.StringTable.GetString(209680), message + ResourceStrings.StringTable.GetString(209684))
                If focusField = "" Then
                    focusField = ResourceStrings.StringTable.GetString(209688)
                End If
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(642, ResourceStrings.StringTable.GetString(209692)) + ResourceStrings.StringTable.GetString(209696) + message, AppState.AppTitle, _
                   MessageBoxIcon.Warning)
                Return (False)
            End If

            ' Check No. of Occupancy
            If nduNoOfDays.Value = 0 Then
                message = IIf(message = "", ResourceStrings.StringTable.GetString(209700), message + ResourceStrings.StringTable.GetString(209704))
                If focusField = "" Then
                    focusField = ResourceStrings.StringTable.GetString(209708)
                End If
            End If

            If message <> "" Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(643, ResourceStrings.StringTable.GetString(209712)) + ResourceStrings.StringTable.GetString(209716) + message, AppState.AppTitle, _
                  MessageBoxIcon.Warning)
                ' Moves focus by the key saved in focusField; a key with no matching case leaves
                ' focus where it is.
                Select Case focusField
                    Case ResourceStrings.StringTable.GetString(209720)
                        cboUnit.Focus()
                    Case ResourceStrings.StringTable.GetString(209724)
                        txtFullName.Focus()
                    Case ResourceStrings.StringTable.GetString(209728)
                        txtStreet.Focus()
                    Case ResourceStrings.StringTable.GetString(209732)
                        txtPhoneNumber.Focus()
                    Case ResourceStrings.StringTable.GetString(209736)
                        nduNoOfDays.Focus()
                End Select
                Return (False)
            End If

            ' Check Checkout Date
            paymentRef = _bookingService.LookupPaymentReference(FieldValues.Item(4), FieldValues.Item(6), dtpInDate.Value, _reservationId, _tertiaryRateId)
            If paymentRef <> "" Then
                message = MessageCatalog.GetMessage(1077, ResourceStrings.StringTable.GetString(209740))
                message += ResourceStrings.StringTable.GetString(209744)
                message += MessageCatalog.GetMessage(1078, ResourceStrings.StringTable.GetString(209748))
                message += ResourceStrings.StringTable.GetString(209752)
                message += MessageCatalog.GetMessage(1079, ResourceStrings.StringTable.GetString(209756))
                message = Replace(message, ResourceStrings.StringTable.GetString(209760), txtFullName.Text)
                message = Replace(message, ResourceStrings.StringTable.GetString(209764), paymentRef)
                If zaldetiaMsgBox.Show(message, AppState.AppTitle, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Return (True)
                Else
                    Return (False)
                End If
            End If
            Return (True)
        Catch ex
            ' Copy Error Messages
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(209768), ex.Message, "")
            ' Any exception fails the check, so check-in stops instead of going ahead unchecked.
            Return (False)
        End Try
    End Function

    ' Function     : Check whether Unit selection is required
    Private Function IsUnitSelectionRequired() As Boolean
        Try
            ' In print preview with a positive floor selected, both field values 154 and 155 must
            ' be non-zero; without a floor, 154 alone decides. Outside preview, both must be
            ' non-zero.
            If AppState.IsPrintPreview Then
                If cboFloor.SelectedValue > 0 Then
                    If Not FieldValues.Item(154) = 0 And Not FieldValues.Item(155) = 0 Then
                        Return (True)
                    End If
                Else
                    If FieldValues.Item(154) <> 0 Then
                        Return (True)
                    End If
                End If
            Else
                If Not FieldValues.Item(154) = 0 And Not FieldValues.Item(155) = 0 Then
                    Return (True)
                End If
            End If
        Catch ex As Exception
            ' An error makes unit selection required, which is the stricter answer. When no
            ' condition matches, the function falls through and returns its default, False.
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString(209772), ex.Message, "")
            Return (True)
        End Try
    End Function

End Class
