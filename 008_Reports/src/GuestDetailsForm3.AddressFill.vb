' Fills the guest form's name and address boxes from one of three sources: a keyed dictionary, a
' saved address block on the tape chart form, or a zip code lookup through
' SalesHelpers.GetDatabaseInfo. The two dictionary fillers set PrimaryAddressChoice to 2 and split
' the full name into FieldValues. They then write the address boxes and pass them to
' ShowGuestFields, and for the Action values they recognise they call CheckInInfoLoader or
' _addressQueue and then LoadDocuments. The link and zip handlers change only the address boxes.
' Every method with a Try sends exceptions to AppState.HandleError and does not rethrow them.
Imports System.Math
Imports FlexCell.Grid
Imports FlexCell.Form

Partial Public Class GuestDetailsForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " ----- User Defined Variables ----- "

#End Region
#Region " -----User Defined Methods ----- "

    ''' <summary>
    ''' Reads keys 0 to 5 and 9, plus 6, 10 and 13 or 11, 14 and 15 depending on Action. A missing
    ''' key throws and goes to HandleError. Here key 4 is the state and key 3 the zip, unlike the
    ''' layout in FillFromRecord. UpdatePayments runs before any box is filled.
    ''' </summary>
    Private Sub FillFromUserInfo(ByVal dicUserInfo As Dictionary(Of Integer, String))
        Dim oNewPattern As CheckInInfoLoader
        Try
            oNewPattern = New CheckInInfoLoader
            PrimaryAddressChoice = 2
            oNewPattern.UpdatePayments(GuestId, 0, Nothing, Nothing)
            txtFullName.Text = dicUserInfo(0)
            GuestFormModule.SplitNameField(FieldValues, txtFullName)
            btnAddress.Text = tsmHomeAdd.Text + " Address"
            txtStreet.Text = dicUserInfo(1)
            txtCity.Text = dicUserInfo(2)
            txtState.Text = dicUserInfo(4)
            txtZipCode.Text = dicUserInfo(3)
            txtCountry.Text = dicUserInfo(5)
            ' Val reads only the leading number and CInt rounds it, so "12abc" becomes "12", "2.5"
            ' becomes "2" (banker's rounding), and "" becomes "0".
            FieldValues(78) = CStr(CInt(Val(dicUserInfo(9))))
            ' Pumps queued window messages so the text just set is processed before
            ' ShowGuestFields runs, and again after it.
            System.Windows.Forms.Application.DoEvents()
            GuestFormModule.ShowGuestFields(FieldValues, PrimaryAddressChoice, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            System.Windows.Forms.Application.DoEvents()

            ' Release and Parole make the same call. Any other key 15 value leaves the Try with no
            ' call and no document reload.
            If Action = "CrimOffender" Then
                If dicUserInfo(15) = "Release" Then
                    oNewPattern.ProcessPaymentSimple(GuestId, dicUserInfo(11), dicUserInfo(14), dicUserInfo(15), txtFullName.Text, False)
                    LoadDocuments(False)
                    Exit Sub
                ElseIf dicUserInfo(15) = "Parole" Then
                    oNewPattern.ProcessPaymentSimple(GuestId, dicUserInfo(11), dicUserInfo(14), dicUserInfo(15), txtFullName.Text, False)
                    LoadDocuments(False)
                    Exit Sub
                End If
            Else
                ' Staff and CrimVictim read keys 6, 10 and 13, while the CrimOffender branch reads
                ' keys 11, 14 and 15.
                If Action = "Staff" Then
                    oNewPattern.ProcessPayment(GuestId, dicUserInfo(6), dicUserInfo(10), dicUserInfo(13), txtFullName.Text, False)
                    LoadDocuments(False)
                    Exit Sub
                ElseIf Action = "CrimVictim" Then
                    _addressQueue.LogContactEvent(GuestId, dicUserInfo(6), dicUserInfo(10), dicUserInfo(13), txtFullName.Text)
                    LoadDocuments(False)
                    Exit Sub
                End If
            End If

        Catch tryerror As Exception
            AppState.HandleError(CaptionPrefix & " --> ", tryerror.Message, "")
        Finally
            ' Finally also runs after each Exit Sub above, so the loader reference is always
            ' cleared.
            oNewPattern = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses a different key layout: city is key 3, state key 2, country key 4, zip key 5 and a date
    ''' at key 8. It never calls UpdatePayments and has no early exits, so UpdateAddressCheckboxes
    ''' runs for every Action unless an exception occurs first.
    ''' </summary>
    Private Sub FillFromRecord(ByVal dicval As Dictionary(Of Integer, String))
        Dim oNewPattern As CheckInInfoLoader
        Try
            oNewPattern = New CheckInInfoLoader
            PrimaryAddressChoice = 2
            txtFullName.Text = dicval(0)
            GuestFormModule.SplitNameField(FieldValues, txtFullName)
            btnAddress.Text = tsmHomeAdd.Text + " Address"
            txtStreet.Text = dicval(1)
            txtCity.Text = dicval(3)
            txtState.Text = dicval(2)
            txtZipCode.Text = dicval(5)
            ' A blank or whitespace-only country falls back to AppSettings.DefaultCountry.
            If Trim(dicval(4)) <> "" Then
                txtCountry.Text = dicval(4)
            Else
                txtCountry.Text = AppSettings.DefaultCountry
            End If
            ' FieldValues(79) becomes empty for a non-date, or for a date that formats to
            ' "01/01/1900" (for example "1/1/1900"). Otherwise it gets CStr of the parsed date, in
            ' the current culture's format.
            If IsDate(dicval(8)) Then
                If DateFormatting.FormatDate(dicval(8), False, True, True) = "01/01/1900" Then
                    FieldValues(79) = ""
                Else
                    FieldValues(79) = CStr(CDate(dicval(8)))
                End If
            Else
                FieldValues(79) = ""
            End If
            FieldValues(78) = CStr(CInt(Val(dicval(9))))
            System.Windows.Forms.Application.DoEvents()
            GuestFormModule.ShowGuestFields(FieldValues, PrimaryAddressChoice, txtStreet, txtCity, txtState, txtZipCode, txtCountry)
            System.Windows.Forms.Application.DoEvents()
            ' Here CrimOffender reads keys 6, 10 and 13, the same keys as Staff and CrimVictim.
            If Action = "CrimOffender" Then
                If dicval(13) = "Release" Then
                    oNewPattern.ProcessPaymentSimple(GuestId, dicval(6), dicval(10), dicval(13), txtFullName.Text, False)
                    LoadDocuments(False)
                ElseIf dicval(13) = "Parole" Then
                    oNewPattern.ProcessPaymentSimple(GuestId, dicval(6), dicval(10), dicval(13), txtFullName.Text, False)
                    LoadDocuments(False)
                End If
            ElseIf Action = "Staff" Then
                oNewPattern.ProcessPayment(GuestId, dicval(6), dicval(10), dicval(13), txtFullName.Text, False)
                LoadDocuments(False)
            ElseIf Action = "CrimVictim" Then
                _addressQueue.LogContactEvent(GuestId, dicval(6), dicval(10), dicval(13), txtFullName.Text)
                LoadDocuments(False)
            End If
            UpdateAddressCheckboxes()
        Catch tryerror As Exception
            AppState.HandleError(CaptionPrefix & " --> ", tryerror.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each link handler copies one saved address block and then re-runs HighlightAddressDefaults.
    ''' lnkCopyBusinessAddress selects block 1.
    ''' </summary>
    Private Sub OnMenuHomeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkCopyBusinessAddress.LinkClicked
        FillFromSavedAddress(1)
        HighlightAddressDefaults()
    End Sub

    Private Sub OnMenuWorkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkCopyHomeAddress.LinkClicked
        FillFromSavedAddress(2)
        HighlightAddressDefaults()
    End Sub

    Private Sub OnMenuOtherClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkCopyOtherAddress.LinkClicked
        FillFromSavedAddress(3)
        HighlightAddressDefaults()
    End Sub

    ''' <summary>
    ''' Block 1 is ProfileValues 9 to 13, block 2 is 29 to 33 and block 3 is 54 to 58. Each block is
    ''' in the order street, city, state, zip, country. Any other addressType changes nothing.
    ''' </summary>
    Private Sub FillFromSavedAddress(ByVal addressType As Integer)
        Try
            Select Case addressType
                Case 1
                    txtStreet.Text = My.Forms.TapeChartForm.ProfileValues(9)
                    txtCity.Text = My.Forms.TapeChartForm.ProfileValues(10)
                    txtState.Text = My.Forms.TapeChartForm.ProfileValues(11)
                    txtZipCode.Text = My.Forms.TapeChartForm.ProfileValues(12)
                    txtCountry.Text = My.Forms.TapeChartForm.ProfileValues(13)
                Case 2
                    txtStreet.Text = My.Forms.TapeChartForm.ProfileValues(29)
                    txtCity.Text = My.Forms.TapeChartForm.ProfileValues(30)
                    txtState.Text = My.Forms.TapeChartForm.ProfileValues(31)
                    txtZipCode.Text = My.Forms.TapeChartForm.ProfileValues(32)
                    txtCountry.Text = My.Forms.TapeChartForm.ProfileValues(33)
                Case 3
                    txtStreet.Text = My.Forms.TapeChartForm.ProfileValues(54)
                    txtCity.Text = My.Forms.TapeChartForm.ProfileValues(55)
                    txtState.Text = My.Forms.TapeChartForm.ProfileValues(56)
                    txtZipCode.Text = My.Forms.TapeChartForm.ProfileValues(57)
                    txtCountry.Text = My.Forms.TapeChartForm.ProfileValues(58)
            End Select
        Catch tryerror As Exception
            AppState.HandleError(CaptionPrefix & " --> ", tryerror.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the zip box's Validated event. It needs the database file, and it needs the city to
    ''' equal AppState.DeviceModel or the state to equal AppState.DeviceSerial, compared
    ''' case-insensitively. The boxes are overwritten only when the lookup returns both a city and a
    ''' state.
    ''' </summary>
    Private Sub AutoFillCityStateFromZip(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZipCode.Validated
        Dim strCity As String = ""
        Dim strState As String = ""
        Dim strCtry As String = ""
        Try
            If Not AppState.IsDatabaseFileFound Then Exit Sub
            If UCase(txtCity.Text) = UCase(AppState.DeviceModel) Or UCase(txtState.Text) = UCase(AppState.DeviceSerial) Then
                SalesHelpers.GetDatabaseInfo(txtZipCode.Text, strCity, strState, strCtry)
                If strState <> "" And strCity <> "" Then
                    txtCity.Text = strCity
                    txtState.Text = strState
                    ' The country is replaced only when the lookup returns something other than
                    ' the default country. A default-country result keeps whatever country is
                    ' already typed.
                    If strCtry <> AppSettings.DefaultCountry Then txtCountry.Text = strCtry
                    txtCity.StateCommon.Content.Color1 = Color.Black
                    txtState.StateCommon.Content.Color1 = Color.Black
                    txtCountry.StateCommon.Content.Color1 = Color.Black
                End If
            End If
        Catch tryerror As Exception
            AppState.HandleError(CaptionPrefix & " --> ", tryerror.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the button click. An empty box, or one holding only the mask
    ''' "_____-____", is skipped. Unlike the Validated handler, it has no database file check,
    ''' clears city and state first, and writes the lookup results even when they are empty.
    ''' </summary>
    Private Sub OnZipCodeLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetZipData.Click
        If txtZipCode.Text = "" Or txtZipCode.Text = "_____-____" Then Exit Sub
        Dim strCity As String = ""
        Dim strState As String = ""
        Dim strCtry As String = ""
        Try
            txtCity.Text = ""
            txtState.Text = ""
            SalesHelpers.GetDatabaseInfo(txtZipCode.Text, strCity, strState, strCtry)
            txtCity.Text = strCity
            txtState.Text = strState
            If strCtry <> AppSettings.DefaultCountry Then txtCountry.Text = strCtry
            txtCity.StateCommon.Content.Color1 = Color.Black
            txtState.StateCommon.Content.Color1 = Color.Black
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch tryerror As Exception
            AppState.HandleError(CaptionPrefix & " --> ", tryerror.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the header row has RowIndex -1 and is ignored. Any other row passes the
    ''' event on to SaveDocuments.
    ''' </summary>
    Private Sub OnGridCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDocumentType.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        SaveDocuments(sender, e)
    End Sub

#End Region

#Region " --- User Defined Property --- "

#End Region

#Region " --- User Defined Function --- "


#End Region

End Class
