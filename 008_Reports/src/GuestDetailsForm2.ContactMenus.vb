' Runs the contact and navigation part of the guest details form. It picks which of nine phone
' kinds and three address kinds the phone box and address fields show, marks a primary phone and a
' primary email, moves between panels with Next and Back, keeps the in date, out date and day
' count consistent, and exchanges business source settings with the commission dialog. All of
' these read and write the shared array _choicesByIndex by fixed slot numbers, so a slot written
' here is what later code and the dialog read. The current phone kind is held in _noOfDays and the
' current address kind in _expiryMonth; menu handlers set these before refilling fields, and the
' primary check boxes compare them with _noOfHours and _emailSelected. Every method sends
' exceptions to AppState.HandleError under a name built from _errorPrefix.
Partial Public Class GuestDetailsForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Keeps the primary phone check box in step with the phone kind now shown. _noOfHours holds
    ''' the kind marked primary, or 0 for none, and _noOfDays holds the kind in the box. Example:
    ''' primary 4 and shown 4 gives checked and enabled. Primary 4 and shown 7 gives unchecked and
    ''' disabled, so no second kind can be marked until kind 4 is unticked. Primary 0 gives
    ''' unchecked but enabled for any kind.
    ''' </summary>
    Private Sub UpdatePrimaryPhoneCheck()

        Try
            '----------------------------------------------------------------------------------------------
            ' To make ready for Primary Phone No.
            '----------------------------------------------------------------------------------------------
            If _noOfHours = _noOfDays Then
                'If Primary Phone No. is Same then Checked it.
                chkPrimaryPhoneNo.Checked = True
            Else
                chkPrimaryPhoneNo.Checked = False
            End If

            ' Once a primary is set, Enabled follows Checked, so the box can only be changed while
            ' its own primary kind is shown.
            If _noOfHours = 0 Then
                'If Primary Phone No. is Not Set then Enabled it at Start 
                chkPrimaryPhoneNo.Enabled = True
            Else
                'If some Primary Phone No. is Set then Make Disable the Check Box.
                chkPrimaryPhoneNo.Enabled = chkPrimaryPhoneNo.Checked
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "UpdatePrimaryPhoneCheck of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same rule as UpdatePrimaryPhoneCheck, applied to email. _emailSelected is the kind marked
    ''' primary, or 0 for none, and _emailStage is the kind now shown. A set primary leaves the box
    ''' disabled on every other kind.
    ''' </summary>
    Private Sub UpdatePrimaryEmailCheck()

        Try
            '----------------------------------------------------------------------------------------------
            ' To make ready for Primary Email ID.
            '----------------------------------------------------------------------------------------------
            If _emailSelected = _emailStage Then
                'If Primary Email ID is Same then Checked it.
                chkPrimaryEmail.Checked = True
            Else
                chkPrimaryEmail.Checked = False
            End If

            If _emailSelected = 0 Then
                'If Primary Email ID is Not Set then Enabled it at Start 
                chkPrimaryEmail.Enabled = True
            Else
                'If some Primary Email ID is Set then Make Disable the Check Box.
                chkPrimaryEmail.Enabled = chkPrimaryEmail.Checked
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "UpdatePrimaryEmailCheck of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Acts in one of two ways. When btnNext shows the text of catalog message 632, the click saves
    ''' the booking and the picture and closes the form. Otherwise it moves forward one panel.
    ''' </summary>
    Private Sub OnNextClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click

        ' Both paths call ValidateInput first and exit with nothing changed when it fails, so
        ' neither _childCount nor any saved data moves on invalid input.
        Try
            '----------------------------------------------------------------------------------------------
            ' If Show Detail is Pressed then it is working in two way :
            ' Show Detial Clicked Then : 
            '       And If you Re Working On First Tab then Go To Next Tab (Contact Info)
            '       And If you Re Working On Second Tab [Last Tab] then 
            '           Get the Hotel Reservation Detail and Go to HotelManagement Form 
            ' Show Detial is not clicked Then ;
            '       Go To Middle Tab 
            '----------------------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------------------
            ' For Show Detail 
            '----------------------------------------------------------------------------------------------
            If btnNext.Text = MessageCatalog.GetMessage(632, "") Then
                '----------------------------------------------------------------------------------------------
                ' First Validate and then 
                '   Merging the Filled Contact Information and Go to HotelManagement Form 
                '----------------------------------------------------------------------------------------------
                If Not ValidateInput() Then Exit Sub

                '----------------------------------------------------------------------------------------------
                ' For Show Detail
                '----------------------------------------------------------------------------------------------
                _isScanning = True

                '----------------------------------------------------------------------------------------------
                ' Hide/Merging Current Guest Details
                '----------------------------------------------------------------------------------------------
                SaveGroupBooking()

                '----------------------------------------------------------------------------------------------
                ' Get the Details of Filled Hotel Reservation
                '----------------------------------------------------------------------------------------------
                If _hasPicture Then
                    ' Runs only if _hasPicture was already True when the click started; the line
                    ' below then sets it True whatever it was.
                    SaveGuestPicture()
                End If

                '----------------------------------------------------------------------------------------------
                ' To tell that next time Show Detail Button is Pressed and try to get Details.
                '----------------------------------------------------------------------------------------------
                _hasPicture = True

                ' Now Get the Hotel Reservation Detail and return it.
                _guestId = _guestRecord.RecordId

                ' _guestId is copied from _guestRecord.RecordId before closing, so the id is in
                ' place by the time the form is closed.
                Me.Close()

                ' Jumps to the end of the Try, so a finishing click never also increments
                ' _childCount or changes the panel.
                GoTo Last

            End If

            '----------------------------------------------------------------------------------------------
            ' First Validate and then 
            '   go the Next Tab but One of them is Middle Tab
            '----------------------------------------------------------------------------------------------
            If Not ValidateInput() Then Exit Sub

            '----------------------------------------------------------------------------------------------
            ' Increasing the Tab
            '----------------------------------------------------------------------------------------------
            _childCount = _childCount + 1
            ' _childCount is the panel index shared with OnPreviousClick. SetActivePanel shows
            ' that panel and UpdateNavigationButtons is called after it so the buttons match the
            ' new index.
            SetActivePanel(_childCount)
            UpdateNavigationButtons()

' Target of the GoTo in the finishing branch; nothing follows it but the end of the method.
Last:
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnNextClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Steps back one panel but never below panel 1: at 3 it becomes 2, at 2 it becomes 1, and at 1
    ''' the click does nothing.
    ''' </summary>
    Private Sub OnPreviousClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click

        Try
            If _childCount >= 2 Then
                _childCount = _childCount - 1
                SetActivePanel(_childCount)
                UpdateNavigationButtons()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnPreviousClick of HotelReservation", ex.Message, "")
        End Try


    End Sub
    ''' <summary>
    ''' Sends the selected business source and its stored commission values to the commission
    ''' dialog. When the dialog reports True, the results are copied back into _choicesByIndex slots
    ''' 117 to 119 and 180 to 187. The same slots are cleared by OnBusinessSourceCategoryChanged
    ''' when the category changes.
    ''' </summary>
    Private Sub SaveBusinessSource(ByVal sender As Object, ByVal e As EventArgs) Handles btnBusinessSource.Click

        ' Receives GetPrepaidRent from the dialog and decides whether slot 180 is stored as 1 or
        ' 0.
        Dim blBookStatus As Boolean
        Dim msgs As String = ""

        Try
            '----------------------------------------------------------------------------------------------
            ' Before Adding And submition Hotel Reservation, First Check  
            ' for either Business Source is Checked.
            '----------------------------------------------------------------------------------------------
            If Not _isModified And Not _isValid Then
                ' Reached only when _isModified and _isValid are both False; if either is True,
                ' the flow goes on to the source checks.
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(488, "") + "" + _
                            MessageCatalog.GetMessage(489, ""), AppState.AppTitle, _
                            zaldetiaMsgBoxButtons.OK, zaldetiaMsgBoxIcons.Stop)
                ' Leaves before any dialog or database work, so a warning here changes no slot.
                Exit Sub
            End If


            '----------------------------------------------------------------------------------------------
            ' Check first that the Mobile no. is present or not
            '----------------------------------------------------------------------------------------------
            If cboBusinessSourceCategory.SelectedIndex > 0 Then
                ' Runs only when an item past index 0 is selected, so index 0 skips the query and
                ' the dialog and ends the method quietly. The selected value goes through CInt
                ' before it is joined into the SQL text; a value that cannot convert throws and
                ' lands in the Catch. The test passes only when a BusinessSource row with that id
                ' has a MOBILE value other than ''.
                If Not DatabaseModule.QueryHasRows("SELECT MOBILE FROM BusinessSource WHERE businessSourceID=" & _
                                CInt(cboBusinessSourceCategory.SelectedValue).ToString() & " AND MOBILE<>''") Then

                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(490, ""), AppState.AppTitle, _
                              zaldetiaMsgBoxButtons.OK, zaldetiaMsgBoxIcons.Stop)
                    ' No dialog opens without a matching row, so the slots stay as they were.
                    Exit Sub
                End If

                '----------------------------------------------------------------------------------------------
                ' Pass the Business Source Details to the Dialog and read them back.
                '----------------------------------------------------------------------------------------------
                With My.Forms.CommissionForm
                    ' Important Information
                    .SetOwnerId(CType(cboBusinessSourceCategory.SelectedValue, Integer))
                    ' Val turns slot text into a number and gives 0 for non-numeric text, so the
                    ' CInt that follows gets a number.
                    .SetBusinessSourceId(CInt(Val(_choicesByIndex(117))))
                    ' Slot 180 is written as 1 or 0 further down and as "0" on a category change,
                    ' which VB converts to True or False here.
                    .SetPrepaidRent(CType(_choicesByIndex(180), Boolean))
                    .SetEditMode(_cursorPosition)
                    .SetOtherMode(_guestCount)

                    ' Minor Information Built On Important Information
                    If Val(_choicesByIndex(117)) > 0 Then
                        ' The detail setters run only when slot 117 is above 0. After a category
                        ' change has zeroed slot 117, none of them is called on the next opening.
                        .SetCommissionOnIndex(CShort(Val(_choicesByIndex(182))))
                        .SetCommissionAmount(Val(_choicesByIndex(118)))
                        .SetRentPercent(Val(_choicesByIndex(184)))
                        .SetOtherChargePercent(Val(_choicesByIndex(186)))
                        .SetOccupancyTaxPercent(Val(_choicesByIndex(185)))
                        .SetSalesTaxPercent(Val(_choicesByIndex(187)))
                        .SetDueDays(CInt(Val(_choicesByIndex(183))))
                        ' Slot 181 set to 1 means enabled; any other value, including text that
                        ' Val reads as 0, means disabled.
                        .SetCommissionEnabled(IIf(CInt(Val(_choicesByIndex(181))) = 1, True, False))
                        ' An empty slot 119 falls back to AppState.LastBusinessDate, formatted by
                        ' DateFormatting.FormatDate with the same three flags used for date
                        ' comparisons elsewhere in this file.
                        .SetDueDateText(IIf(_choicesByIndex(119) = "", DateFormatting.FormatDate(AppState.LastBusinessDate, False, True, True), _choicesByIndex(119)))
                    End If

                    ' For Discount and Account
                    .SetUserName(_lastValue)

                    ' For Call Detail Report
                    .SetUniqueId(-1)       ' No Call included

                    ' Passes _guestId as it stands; it is set from _guestRecord.RecordId in the
                    ' finishing branch of OnNextClick.
                    .SetInvoiceId(_guestId)

                    .SetActionMode("")

                    '---------------------------------------------------------------------------------
                    ' Calling the Book() function
                    ' Giving All Parameter and Cheeking the Availability
                    '---------------------------------------------------------------------------------
                    If My.Forms.CommissionForm.OpenForEdit(0, 0, 0, dtpInDate.Value.Date, dtpOutDate.Value.Date) = True Then
                        ' Reached only when OpenForEdit returns True. OpenForEdit is given three
                        ' zeros and the date parts of the in and out pickers. On any other result
                        ' every slot keeps its previous value.
                        blBookStatus = My.Forms.CommissionForm.GetPrepaidRent()

                        _choicesByIndex(182) = CInt(.GetCommissionOnIndex())
                        ' Only the commission amount is stored as text formatted with
                        ' AppState.AmountFormat; the other results are stored as the dialog
                        ' returns them.
                        _choicesByIndex(118) = Format(.GetCommissionAmount(), AppState.AmountFormat)
                        _choicesByIndex(184) = .GetRentPercent()
                        _choicesByIndex(186) = .GetOtherChargePercent()
                        _choicesByIndex(185) = .GetOccupancyTaxPercent()
                        _choicesByIndex(187) = .GetSalesTaxPercent()
                        _choicesByIndex(183) = .GetDueDays()
                        ' Written as 1 or 0, which is the form the read at the top of the With
                        ' block expects.
                        _choicesByIndex(181) = IIf(.GetCommissionEnabled(), 1, 0)

                        _choicesByIndex(119) = .GetDueDateText()
                        ' The dialog's business source id goes into slot 117. That value decides
                        ' whether the next opening sends the detail slots at all.
                        _choicesByIndex(117) = .GetBusinessSourceId()

                        ' Stored as 1 or 0 so that the CType to Boolean at the top of the With
                        ' block reads it back correctly.
                        If blBookStatus = True Then
                            _choicesByIndex(180) = 1
                        Else
                            _choicesByIndex(180) = 0
                        End If
                    End If

                    ' Assigning Nothing to a My.Forms default instance disposes it, so the next
                    ' access creates a new dialog instead of reusing values from this one.
                    My.Forms.CommissionForm = Nothing

                End With
            End If

            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "SaveBusinessSource of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Saves the number in txtPhoneNumber through GuestFormModule.SaveGuestDetails for the current
    ''' kind _noOfDays, using btnPhone.Text as the label. It then calls RefreshPhoneFlags once for
    ''' each kind from 1 to 9.
    ''' </summary>
    Private Sub OnPhoneButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnPhone.Click

        Dim i As Integer

        Try


            '----------------------------------------------------------------------------------------------
            ' To Chagne the Kind of Phone No.
            '----------------------------------------------------------------------------------------------
            GuestFormModule.SaveGuestDetails(_choicesByIndex, _noOfDays, btnPhone.Text, txtPhoneNumber)

            '----------------------------------------------------------------------------------------------
            ' For Getting all Type of Contact of Phone 
            '----------------------------------------------------------------------------------------------
            For i = 1 To 9
                ' Kinds 1 to 9 are the values the nine phone menu handlers store in _noOfDays;
                ' those handlers pass 0 instead of looping.
                RefreshPhoneFlags(i)
            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnPhoneButtonClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Saves the address through GuestFormModule.SaveGuestContact for the current kind
    ''' _expiryMonth, then refills the address boxes for that kind. After that it restores and
    ''' colors the hint texts and updates the check state for each address kind.
    ''' </summary>
    Private Sub OnAddressButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddress.Click

        Dim i As Integer

        Try
            GuestFormModule.SaveGuestContact(_choicesByIndex, _expiryMonth, btnAddress)

            '----------------------------------------------------------------------------------------------
            ' For Getting all Type of Contact of Address
            '----------------------------------------------------------------------------------------------
            FillAddressFields(_choicesByIndex, _expiryMonth)
            RestoreAddressHints()
            ColorAddressHints()

            ' Kinds 1 to 3 are the values the three address menu handlers at the end of the file
            ' store in _expiryMonth.
            For i = 1 To 3
                UpdateAddressTypeChecks(i)
            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnAddressButtonClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Slot 116 takes the new category. Slots 117, 118 and 180 to 187 are reset to "0" so that
    ''' guest count, booking status and discounts from the previous source are not passed to the
    ''' dialog for the new one. Nothing happens while _isDirty is False or in
    ''' AppState.SuppressEvents.
    ''' </summary>
    Private Sub OnBusinessSourceCategoryChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboBusinessSourceCategory.SelectedIndexChanged

        Try
            If Not _isDirty Or AppState.SuppressEvents Then Exit Sub

            ' Slot 116 takes SelectedValue without conversion, while SaveBusinessSource converts
            ' the combo value with CInt and CType when it reads it.
            _choicesByIndex(116) = cboBusinessSourceCategory.SelectedValue
            ' With slot 117 at 0, the next SaveBusinessSource call skips every detail setter,
            ' because they run only when slot 117 is above 0.
            _choicesByIndex(117) = CStr(0)
            _choicesByIndex(180) = CStr(0)
            _choicesByIndex(182) = CStr(0)
            _choicesByIndex(118) = CStr(0)
            _choicesByIndex(184) = CStr(0)
            _choicesByIndex(186) = CStr(0)
            _choicesByIndex(185) = CStr(0)
            _choicesByIndex(187) = CStr(0)
            _choicesByIndex(183) = CStr(0)
            _choicesByIndex(181) = CStr(0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnBusinessSourceCategoryChanged of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' When the street box gets focus, it clears the box if its text equals AppState.DevicePort,
    ''' then sets the text color to black. The next four handlers repeat this for city, state, zip
    ''' code and country, each with its own AppState value.
    ''' </summary>
    Private Sub OnStreetEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtStreet.GotFocus

        Try
            ' UCase on both sides ignores case, so the box is cleared whether the text is "abc" or
            ' "ABC". Any other text is kept.
            If UCase(txtStreet.Text) = UCase(AppState.DevicePort) Then txtStreet.Text = ""
            txtStreet.StateCommon.Content.Color1 = Drawing.Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnStreetEnter of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same as OnStreetEnter, but compares the city box with AppState.DeviceModel.
    ''' </summary>
    Private Sub OnCityEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtCity.GotFocus

        Try
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Then txtCity.Text = ""
            txtCity.StateCommon.Content.Color1 = Drawing.Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnCityEnter of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same as OnStreetEnter, but compares the state box with AppState.DeviceSerial.
    ''' </summary>
    Private Sub OnStateEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtState.GotFocus

        Try
            If UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then txtState.Text = ""
            txtState.StateCommon.Content.Color1 = Drawing.Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnStateEnter of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same as OnStreetEnter, but compares the zip code box with AppState.DeviceFirmware.
    ''' </summary>
    Private Sub OnZipCodeEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtZipCode.GotFocus

        Try
            If UCase(txtZipCode.Text) = UCase(AppState.DeviceFirmware) Then txtZipCode.Text = ""
            txtZipCode.StateCommon.Content.Color1 = Drawing.Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnZipCodeEnter of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Same as OnStreetEnter, but compares the country box with AppState.DeviceStatus.
    ''' </summary>
    Private Sub OnCountryEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtCountry.GotFocus

        Try
            If UCase(txtCountry.Text) = UCase(AppState.DeviceStatus) Then txtCountry.Text = ""
            txtCountry.StateCommon.Content.Color1 = Drawing.Color.Black

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnCountryEnter of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs when any of the five address boxes validates, not when the form closes. It passes all
    ''' five boxes and the current kind _expiryMonth to GuestFormModule.ShowGuestFields, then
    ''' updates the check states and the hint colors. e.Cancel is never set, so focus always moves
    ''' on.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As Object, _
                      ByVal e As System.ComponentModel.CancelEventArgs) Handles txtStreet.Validating, _
                                                                                    txtCountry.Validating, _
                                                                                    txtZipCode.Validating, _
                                                                                    txtState.Validating, _
                                                                                    txtCity.Validating
        Try
            ' Application.DoEvents between the steps lets pending window messages run before each
            ' next step. This also means other event handlers can run in the middle of this one.
            Application.DoEvents()
            GuestFormModule.ShowGuestFields(_choicesByIndex, _expiryMonth, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            Application.DoEvents()
            UpdateAddressTypeChecks(0)
            Application.DoEvents()
            ColorAddressHints()
            Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnFormClosing of HotelReservation", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every text change, not on leave. Each keystroke stores txtEmail through
    ''' GuestFormModule.StoreDocumentNumber for the current email kind _emailStage, then calls
    ''' SetEmailCheckStates(0).
    ''' </summary>
    Private Sub OnEmailLeave(ByVal sender As Object, ByVal e As EventArgs) Handles txtEmail.TextChanged

        Try
            GuestFormModule.StoreDocumentNumber(_choicesByIndex, _emailStage, txtEmail)

            SetEmailCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnEmailLeave of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Text that is blank or only spaces passes without a check. Other text is checked by the email
    ''' library. When the check fails, message 225 is shown and e.Cancel keeps focus in the box
    ''' until the text passes or is cleared.
    ''' </summary>
    Private Sub OnEmailValidating(ByVal sender As Object, _
                      ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEmail.Validating

        Try
            '-----------------------------------------------------------------------------
            ' If the Email Address is Entered then Check for Email is Valid or not
            ' if Not then Give Error Message
            '-----------------------------------------------------------------------------
            If Len(Trim(txtEmail.Text)) = 0 Then Exit Sub

            Dim EmailAddressVerify As New ELTETIX.Libraries.Email
            If EmailAddressVerify.isEmailAddressValid(txtEmail.Text.ToString().Trim) = False Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(225, ""), AppState.AppTitle, zaldetiaMsgBoxIcons.Stop)
                e.Cancel = True
            End If
            EmailAddressVerify = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnEmailValidating of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Like OnEmailLeave, this runs on every text change. It stores txtRemark through
    ''' GuestFormModule.StoreComment under _draftNoOfDays, then calls SetGroupCheckStates(0).
    ''' </summary>
    Private Sub OnRemarkLeave(ByVal sender As Object, ByVal e As EventArgs) Handles txtRemark.TextChanged

        Try
            GuestFormModule.StoreComment(_choicesByIndex, _draftNoOfDays, txtRemark)

            SetGroupCheckStates(0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnRemarkLeave of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Keeps the out date equal to the in date plus the day count. Example: in date the 10th with 3
    ''' days gives an out date of the 13th. If that sum would fall before dtpOutDate.MinDate,
    ''' message 491 is shown and the in date is set to the out date minus the day count instead.
    ''' That assignment raises ValueChanged again when the value changes, so this handler runs once
    ''' more with the new in date.
    ''' </summary>
    Private Sub OnInDateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpInDate.ValueChanged

        Try
            If Not _isDirty Then Exit Sub
            If DateFormatting.FormatDate(dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value)), False, True, True) < DateFormatting.FormatDate(dtpOutDate.MinDate, False, True, True) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(491, ""), AppState.AppTitle, zaldetiaMsgBoxButtons.OK, zaldetiaMsgBoxIcons.Stop)

                dtpInDate.Value = dtpOutDate.Value.Date.AddDays(Decimal.Negate(nduNoOfDays.Value))

            Else
                ' Uses .Date, so the out date has no time of day: in date the 10th at 14:00 with 3
                ' days gives the 13th at 00:00.
                dtpOutDate.Value = dtpInDate.Value.Date.AddDays(Convert.ToDouble(nduNoOfDays.Value))
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnInDateChanged of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs when the day count changes, not the out date. If the in date plus the new count falls
    ''' before dtpOutDate.MinDate, the count is raised by one. Otherwise the out date is moved to
    ''' the in date plus the count.
    ''' </summary>
    Private Sub OnOutDateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nduNoOfDays.ValueChanged

        Try
            If Not _isDirty Then Exit Sub
            If DateFormatting.FormatDate(dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value)), False, True, True) < DateFormatting.FormatDate(dtpOutDate.MinDate, False, True, True) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(491, ""), AppState.AppTitle, zaldetiaMsgBoxButtons.OK, zaldetiaMsgBoxIcons.Stop)

                ' Setting the count raises ValueChanged again, so the check repeats one day
                ' higher. Example: MinDate the 12th, in date the 10th, count lowered to 1 gives
                ' the 11th; the message shows and the count goes back to 2, giving the 12th. If
                ' the control's Maximum is exceeded, the set throws and lands in the Catch.
                nduNoOfDays.Value = Decimal.Add(nduNoOfDays.Value, 1)

            Else
                ' Unlike OnInDateChanged, this keeps the time of day: in date the 10th at 14:00
                ' with 2 days gives the 12th at 14:00.
                dtpOutDate.Value = dtpInDate.Value.AddDays(Convert.ToDouble(nduNoOfDays.Value))
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnOutDateChanged of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Handles Click, where the check box already shows its new state. Ticking marks the email kind
    ''' now shown as primary; unticking sets it to 0.
    ''' </summary>
    Private Sub OnPrimaryEmailCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPrimaryEmail.Click

        Try

            If Not _isDirty Or Not chkPrimaryEmail.Enabled Then Exit Sub

            If chkPrimaryEmail.Checked = True Then
                _emailSelected = _emailStage
            Else
                _emailSelected = 0
            End If

            ' Slot 74 holds the primary email kind, or 0 for none, the same value as
            ' _emailSelected.
            _choicesByIndex(74) = _emailSelected

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnPrimaryEmailCheckedChanged of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Ticking marks the phone kind now shown as primary and unticking clears it. Example: while
    ''' kind 4 is shown, a tick sets _noOfHours and slot 70 to 4; an untick sets both to 0, and
    ''' UpdatePrimaryPhoneCheck then enables the box again for every kind.
    ''' </summary>
    Private Sub OnPrimaryPhoneCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPrimaryPhoneNo.Click

        Try
            If Not _isDirty Or Not chkPrimaryPhoneNo.Enabled Then Exit Sub

            If chkPrimaryPhoneNo.Checked = True Then
                _noOfHours = _noOfDays
            Else
                _noOfHours = 0
            End If

            _choicesByIndex(70) = _noOfHours

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnPrimaryPhoneCheckedChanged of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Selects phone kind 1. It sets _noOfDays, captions btnPhone with the menu text and a colon,
    ''' and loads the stored number for that kind through GuestFormModule.BuildGuestPhone. It then
    ''' refreshes the flags and the primary check. The eight handlers after it differ only in the
    ''' kind number, 2 to 9, and the menu item.
    ''' </summary>
    Private Sub OnBusinessPhone1Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmBusinessPhoneNo1.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Business_Phone1
            '----------------------------------------------------------------------------------------------
            _noOfDays = 1
            btnPhone.Text = tsmBusinessPhoneNo1.Text + ":"
            ' _noOfDays must be set before this call, since it chooses which stored number
            ' BuildGuestPhone returns.
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            ' Called after _noOfDays changes, so the primary check compares the new kind with
            ' _noOfHours.
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnBusinessPhone1Click of HotelReservation", ex.Message, "")
        End Try


    End Sub
    ''' <summary>
    ''' Phone kind 2; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnBusinessPhone2Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmBusinessPhoneNo2.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Business_Phone2
            '----------------------------------------------------------------------------------------------
            _noOfDays = 2
            btnPhone.Text = tsmBusinessPhoneNo2.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnBusinessPhone2Click of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 3; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnBusinessFaxClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmBusinessFaxNo.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Business_Fax
            '----------------------------------------------------------------------------------------------
            _noOfDays = 3
            btnPhone.Text = tsmBusinessFaxNo.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnBusinessFaxClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 4; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnHomePhone1Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmHomePhoneNo1.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Home_Phone1
            '----------------------------------------------------------------------------------------------
            _noOfDays = 4
            btnPhone.Text = tsmHomePhoneNo1.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnHomePhone1Click of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 5; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnHomePhone2Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmHomePhoneNo2.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Home_Phone2
            '----------------------------------------------------------------------------------------------
            _noOfDays = 5
            btnPhone.Text = tsmHomePhoneNo2.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnHomePhone2Click of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 6; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnHomeFaxClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmHomeFaxNo.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Home_Fax
            '----------------------------------------------------------------------------------------------
            _noOfDays = 6
            btnPhone.Text = tsmHomeFaxNo.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnHomeFaxClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 7; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnMobileClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmMobileNo.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Mobile
            '----------------------------------------------------------------------------------------------
            _noOfDays = 7
            btnPhone.Text = tsmMobileNo.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnMobileClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 8; the steps are the same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnOtherPhoneClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherPhoneNo.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Others_Phone
            '----------------------------------------------------------------------------------------------
            _noOfDays = 8
            btnPhone.Text = tsmOtherPhoneNo.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnOtherPhoneClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Phone kind 9, the highest of the range that OnPhoneButtonClick loops over; the steps are the
    ''' same as in OnBusinessPhone1Click.
    ''' </summary>
    Private Sub OnOtherFaxClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherFaxNo.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For Others_Fax
            '----------------------------------------------------------------------------------------------
            _noOfDays = 9
            btnPhone.Text = tsmOtherFaxNo.Text + ":"
            txtPhoneNumber.Text = GuestFormModule.BuildGuestPhone(_choicesByIndex, _noOfDays)

            RefreshPhoneFlags(0)
            UpdatePrimaryPhoneCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnOtherFaxClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Selects address kind 1. _expiryMonth is set first because FillAddressFields reads it to fill
    ''' the boxes. Hints are then restored and colored, and the check states and the primary address
    ''' check follow. The next two handlers do the same for kinds 2 and 3.
    ''' </summary>
    Private Sub OnBusinessAddressClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmBusinessAdd.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For the current Address is Busines_Contact
            '----------------------------------------------------------------------------------------------
            _expiryMonth = 1
            btnAddress.Text = tsmBusinessAdd.Text + ":"

            FillAddressFields(_choicesByIndex, _expiryMonth)
            RestoreAddressHints()
            UpdateAddressTypeChecks(0)
            ColorAddressHints()
            UpdatePrimaryAddressCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnBusinessAddressClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Address kind 2; the steps are the same as in OnBusinessAddressClick.
    ''' </summary>
    Private Sub OnHomeAddressClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmHomeAdd.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For the current Address is Home_Contact
            '----------------------------------------------------------------------------------------------
            _expiryMonth = 2
            btnAddress.Text = tsmHomeAdd.Text + ":"

            FillAddressFields(_choicesByIndex, _expiryMonth)
            RestoreAddressHints()
            UpdateAddressTypeChecks(0)
            ColorAddressHints()
            UpdatePrimaryAddressCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnHomeAddressClick of HotelReservation", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Address kind 3, the last of the range that OnAddressButtonClick loops over; the steps are
    ''' the same as in OnBusinessAddressClick.
    ''' </summary>
    Private Sub OnOtherAddressClick(ByVal sender As Object, ByVal e As EventArgs) Handles tsmOtherAdd.Click

        Try
            '----------------------------------------------------------------------------------------------
            ' For the current Address is Others_Contact
            '----------------------------------------------------------------------------------------------
            _expiryMonth = 3
            btnAddress.Text = tsmOtherAdd.Text + ":"

            FillAddressFields(_choicesByIndex, _expiryMonth)
            RestoreAddressHints()
            UpdateAddressTypeChecks(0)
            ColorAddressHints()
            UpdatePrimaryAddressCheck()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + "OnOtherAddressClick of HotelReservation", ex.Message, "")
        End Try

    End Sub

End Class
