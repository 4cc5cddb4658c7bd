' Builds and saves folio figures for a group booking and drives the form's contact, sorting, zip
' and plan checks. LoadFolioDetails makes three passes over the booking's rows, tagged 3, 2 and 1.
' For each row it records history, rebuilds statistics and a report through one shared
' CheckInInfoLoader, and writes the row's period total back, while _rentalTotal sums every row; a
' stored procedure then runs over the whole booking. SaveGroupFolio stages a plan record, opens
' the charge editor, runs a stored procedure and reloads record lists, and the staged record is
' deleted on every path. The cboPrimary and chkPrimary handlers keep _planTypeIndex and
' _primaryChoice in step, so that only one contact type can be primary.
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports Resources2
Imports System.Data.SqlClient

Partial Public Class GuestFolioForm2
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Holds the group member grid's sort order minus one, set in SaveGridSortState.
    ''' </summary>
    Private _adultCount As Integer
    ''' <summary>
    ''' Holds the index of the column the group member grid was last sorted on.
    ''' </summary>
    Private _childCount As Integer
    ''' <summary>
    ''' Sum of the per-row totals from all three passes of LoadFolioDetails; it is reset at the
    ''' start of each call, so a repeated load does not add to the old sum.
    ''' </summary>
    Private _rentalTotal As Double
    ''' <summary>
    ''' 0 when no contact type is primary, otherwise the _planTypeIndex value (1, 2 or 3) that was
    ''' current when chkPrimary was checked.
    ''' </summary>
    Private _primaryChoice As Integer
    ''' <summary>
    ''' Contact type picked in cboPrimary: index 0 gives 1, index 1 gives 2, and any other index,
    ''' including -1, gives 3.
    ''' </summary>
    Private _planTypeIndex As Integer

    ''' <summary>
    ''' The optional currency and exchange codes go to every SaveEntryHistory call, but only the
    ''' currency code reaches the final stored procedure.
    ''' </summary>
    Public Sub LoadFolioDetails(ByVal psFormName As String, Optional ByVal psOutCurrencyCode As String = "", Optional ByVal psOutExhangeCode As String = "")
        Dim lsSQL As String = ""
        Dim loCmd As New SqlCommand
        Dim lnRate As Double
        Dim lnAmount As Double
        Dim lnTax As Double
        Dim lnGroupRefId As Integer
        Dim lnPoolRefId As Integer
        Dim lnReturnValue As Integer
        Dim lsParam As Dictionary(Of String, String)
        Dim loReader As SqlDataReader = Nothing
        ' Shared by every row of all three passes and by the Finally block, which sends its
        ' notices whatever happened.
        Dim loGroup As New CheckInInfoLoader
        Try
            _rentalTotal = 0

            lsParam = New Dictionary(Of String, String)

            With loGroup
                ' Loaded once, before any row, from the date parts of the in and out pickers, and
                ' not refreshed between rows.
                .LoadPaymentMaps(dtpInDate.Value.Date, dtpOutDate.Value.Date)
            End With

            ' First pass: the booking id is concatenated into the query text, and each row found
            ' is handled with the type number 3.
            lsSQL = StringTable.GetString2(147108) & _bookingId & StringTable.GetString2(147112)

            With loCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL

                loReader = .ExecuteReader()
            End With

            ' With no rows the pass is skipped, but the reader is still closed below.
            If loReader.HasRows = True Then
                While loReader.Read()

                    ' The row's id goes in the third id position with -1 in the other two; the
                    ' second pass uses the second position and the third pass the first.
                    _planCalculator.SaveEntryHistory(-1, -1, CInt(loReader.Item(StringTable.GetString2(147116))), CDate(loReader.Item(StringTable.GetString2(147120))), GuestId, psOutCurrencyCode, psOutExhangeCode)

                    lsSQL = StringTable.GetString2(147124) & GuestId & StringTable.GetString2(147128) & 3 & StringTable.GetString2(147132) & StringTable.GetString2(147136) & StringTable.GetString2(147140) & loReader.Item(StringTable.GetString2(147144)) & StringTable.GetString2(147148)
                    DatabaseModule.ExecuteCommand(lsSQL)

                    loGroup.CompanyId = CInt(loReader.Item(StringTable.GetString2(147152)))
                    ' In this pass the flag after True is always False, where the other two passes
                    ' read it from a row column; the same holds for ExportReport and
                    ' GetTotalForPeriod.
                    loGroup.BuildStatistics(GuestId, 0, CDate(loReader.Item(StringTable.GetString2(147156))), CDate(loReader.Item(StringTable.GetString2(147160))), CDate(loReader.Item(StringTable.GetString2(147164))), CDate(loReader.Item(StringTable.GetString2(147168))), True, False, False, StringTable.GetString2(147172), 3, False, Date.MinValue)
                    loGroup.ExportReport(GuestId, True, False, StringTable.GetString2(147176), 3, False, Date.MinValue)
                    ' The period total for this row is both added to _rentalTotal and written back
                    ' to the row by the parameterised command below.
                    lnAmount = loGroup.GetTotalForPeriod(GuestId, False, StringTable.GetString2(147180), 3)
                    _rentalTotal = _rentalTotal + lnAmount

                    lsSQL = StringTable.GetString2(147184)

                    lsParam.Clear()
                    lsParam.Add(StringTable.GetString2(147188), loReader.Item(StringTable.GetString2(147192)))
                    lsParam.Add(StringTable.GetString2(147196), lnAmount)
                    lsParam.Add(StringTable.GetString2(147200), GuestId)

                    Call DatabaseModule.ExecuteNonQueryWithParameters(lsSQL, lsParam)

                    lnAmount = 0
                End While
            End If
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled, so each reader is closed before loCmd runs the next query.
            loReader.Close()

            lnAmount = 0

            ' Second pass, with the type number 2.
            lsSQL = StringTable.GetString2(147204) & _bookingId & StringTable.GetString2(147208)

            With loCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL

                loReader = .ExecuteReader()
            End With

            If loReader.HasRows = True Then
                While loReader.Read()

                    _planCalculator.SaveEntryHistory(-1, CInt(loReader.Item(StringTable.GetString2(147212))), -1, CDate(loReader.Item(StringTable.GetString2(147216))), GuestId, psOutCurrencyCode, psOutExhangeCode)

                    lsSQL = StringTable.GetString2(147220) & GuestId & StringTable.GetString2(147224) & 2 & StringTable.GetString2(147228) & StringTable.GetString2(147232) & StringTable.GetString2(147236) & loReader.Item(StringTable.GetString2(147240)) & ""
                    DatabaseModule.ExecuteCommand(lsSQL)

                    ' Only when this row flag is True is a reference id looked up for the CHECKIN
                    ' process and written in a second update.
                    If loReader.Item(StringTable.GetString2(147244)) = True Then
                        ' Val turns an empty or non-numeric query result into 0, and 0 is then
                        ' written as the reference id.
                        lnGroupRefId = CInt(Val(DatabaseModule.QueryString(StringTable.GetString2(147248) & loReader.Item(StringTable.GetString2(147252)) & StringTable.GetString2(147256) & gEnumProcess.CHECKIN & StringTable.GetString2(147260) & GuestId & StringTable.GetString2(147264))))
                        lsSQL = StringTable.GetString2(147268) & GuestId & StringTable.GetString2(147272) & 2 & StringTable.GetString2(147276) & lnGroupRefId & ""
                        DatabaseModule.ExecuteCommand(lsSQL)
                    End If

                    loGroup.CompanyId = CInt(loReader.Item(StringTable.GetString2(147280)))
                    loGroup.BuildStatistics(GuestId, 0, CDate(loReader.Item(StringTable.GetString2(147284))), CDate(loReader.Item(StringTable.GetString2(147288))), CDate(loReader.Item(StringTable.GetString2(147292))), CDate(loReader.Item(StringTable.GetString2(147296))), True, CBool(loReader.Item(StringTable.GetString2(147300))), False, StringTable.GetString2(147304), 2, False, Date.MinValue)
                    loGroup.ExportReport(GuestId, True, CBool(loReader.Item(StringTable.GetString2(147308))), StringTable.GetString2(147312), 2, False, Date.MinValue)
                    lnAmount = loGroup.GetTotalForPeriod(GuestId, CBool(loReader.Item(StringTable.GetString2(147316))), StringTable.GetString2(147320), 2)
                    _rentalTotal = _rentalTotal + lnAmount

                    lsSQL = StringTable.GetString2(147324)

                    lsParam.Clear()
                    lsParam.Add(StringTable.GetString2(147328), loReader.Item(StringTable.GetString2(147332)))
                    lsParam.Add(StringTable.GetString2(147336), lnAmount)
                    lsParam.Add(StringTable.GetString2(147340), GuestId)

                    Call DatabaseModule.ExecuteNonQueryWithParameters(lsSQL, lsParam)

                    lnAmount = 0
                End While
            End If
            loReader.Close()

            ' Third pass, with the type number 1, which also works out a rate for each row.
            lsSQL = StringTable.GetString2(147344) & _bookingId & StringTable.GetString2(147348)

            With loCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQL

                loReader = .ExecuteReader()
            End With

            If loReader.HasRows = True Then
                While loReader.Read()

                    _planCalculator.SaveEntryHistory(CInt(loReader.Item(StringTable.GetString2(147352))), -1, -1, CDate(loReader.Item(StringTable.GetString2(147356))), GuestId, psOutCurrencyCode, psOutExhangeCode)

                    lsSQL = StringTable.GetString2(147360) & GuestId & StringTable.GetString2(147364) & 1 & StringTable.GetString2(147368) & StringTable.GetString2(147372) & StringTable.GetString2(147376) & loReader.Item(StringTable.GetString2(147380)) & ""
                    DatabaseModule.ExecuteCommand(lsSQL)

                    If loReader.Item(StringTable.GetString2(147384)) = True Then
                        ' The same lookup as in the second pass, but for the RESERVATION process.
                        lnPoolRefId = CInt(Val(DatabaseModule.QueryString(StringTable.GetString2(147388) & loReader.Item(StringTable.GetString2(147392)) & StringTable.GetString2(147396) & gEnumProcess.RESERVATION & StringTable.GetString2(147400) & GuestId & StringTable.GetString2(147404))))
                        lsSQL = StringTable.GetString2(147408) & GuestId & StringTable.GetString2(147412) & 1 & StringTable.GetString2(147416) & lnPoolRefId & ""
                        DatabaseModule.ExecuteCommand(lsSQL)
                    End If

                    loGroup.CompanyId = CInt(loReader.Item(StringTable.GetString2(147420)))
                    loGroup.BuildStatistics(GuestId, 0, CDate(loReader.Item(StringTable.GetString2(147424))), CDate(loReader.Item(StringTable.GetString2(147428))), CDate(loReader.Item(StringTable.GetString2(147432))), CDate(loReader.Item(StringTable.GetString2(147436))), True, CBool(loReader.Item(StringTable.GetString2(147440))), False, StringTable.GetString2(147444), 1, False, Date.MinValue)
                    loGroup.ExportReport(GuestId, True, CBool(loReader.Item(StringTable.GetString2(147448))), StringTable.GetString2(147452), 1, False, Date.MinValue)
                    lnAmount = loGroup.GetTotalForPeriod(GuestId, CBool(loReader.Item(StringTable.GetString2(147456))), StringTable.GetString2(147460), 1)
                    _rentalTotal = _rentalTotal + lnAmount

                    ' When this column is 0, the rate is read straight from the row; otherwise it
                    ' is the sum of up to four percentage charges, each added only when its own
                    ' column is above 0.
                    If loReader.Item(StringTable.GetString2(147464)) = 0 Then
                        lnRate = CDbl(loReader.Item(StringTable.GetString2(147468)))
                    Else
                        ' Reset for each row, so charges from an earlier row are not carried over.
                        lnTax = 0
                        If loReader.Item(StringTable.GetString2(147472)) > 0 Then
                            lnTax = lnTax + loReader.Item(StringTable.GetString2(147476)) * loReader.Item(StringTable.GetString2(147480)) / 100
                        End If
                        If loReader.Item(StringTable.GetString2(147484)) > 0 Then
                            ' Unlike the other three, this charge is a percentage of the row's
                            ' period total. Example: a total of 200 at 10 adds 20 to lnTax.
                            lnTax = lnTax + lnAmount * loReader.Item(StringTable.GetString2(147488)) / 100
                        End If
                        If loReader.Item(StringTable.GetString2(147492)) > 0 Then
                            lnTax = lnTax + loReader.Item(StringTable.GetString2(147496)) * loReader.Item(StringTable.GetString2(147500)) / 100
                        End If
                        If loReader.Item(StringTable.GetString2(147504)) > 0 Then
                            lnTax = lnTax + loReader.Item(StringTable.GetString2(147508)) * loReader.Item(StringTable.GetString2(147512)) / 100
                        End If
                        lnRate = lnTax
                    End If

                    lsSQL = StringTable.GetString2(147516)

                    lsParam.Clear()
                    lsParam.Add(StringTable.GetString2(147520), loReader.Item(StringTable.GetString2(147524)))
                    lsParam.Add(StringTable.GetString2(147528), lnRate)
                    lsParam.Add(StringTable.GetString2(147532), lnAmount)
                    lsParam.Add(StringTable.GetString2(147536), GuestId)

                    Call DatabaseModule.ExecuteNonQueryWithParameters(lsSQL, lsParam)

                    lnAmount = 0
                End While
            End If
            loReader.Close()

            ' After all three passes, a stored procedure receives the guest, booking, form name
            ' and currency code.
            With loCmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.StoredProcedure
                .CommandText = StringTable.GetString2(147540)

                With .Parameters
                    .AddWithValue(StringTable.GetString2(147544), GuestId)
                    .AddWithValue(StringTable.GetString2(147548), _bookingId)
                    .AddWithValue(StringTable.GetString2(147552), psFormName)
                    .AddWithValue(StringTable.GetString2(147556), psOutCurrencyCode)
                    .AddWithValue(StringTable.GetString2(147560), 0).Direction = ParameterDirection.Output
                End With
                .ExecuteNonQuery()
                ' The output parameter holds the procedure's status; 0 means no error is reported.
                lnReturnValue = .Parameters(StringTable.GetString2(147564)).Value

                ' A nonzero status is reported but does not throw, so the method continues to
                ' Finally as normal.
                If lnReturnValue <> 0 Then AppState.HandleError(StringTable.GetString2(147568) & Err.Source, StringTable.GetString2(147572) & lnReturnValue & StringTable.GetString2(147576), "")
            End With

        Catch ex As Exception
            ' A failure partway through a pass can leave the reader open; it is closed here so the
            ' shared connection is free again.
            If loReader IsNot Nothing AndAlso Not loReader.IsClosed Then loReader.Close()
            Call AppState.HandleError(Me.Name & StringTable.GetString2(147580), ex.Message, "")
        Finally
            ' Both notices are sent on every path, success or error, with the failure notice
            ' first.
            loGroup.SendFailureNotice(GuestId)
            loGroup.SendSuccessNotice(GuestId)
            loGroup = Nothing
            loCmd = Nothing
            loReader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Saves the group's charges only after the checks below pass, then refreshes the member list
    ''' from the reloaded record lists.
    ''' </summary>
    Private Sub SaveGroupFolio(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkOtherCharges.LinkClicked
        Dim loCmd As SqlCommand = Nothing
        Dim lnReturnValue As Integer
        Dim ldtGroupCheckInDate As DateTime
        Try
            ' A True result from ValidateSelection stops the save.
            If ValidateSelection() = True Then Exit Sub

            ' Val of a blank or non-numeric total is 0, which is refused here with message 503.
            If Val(txtTotalAmt.Text) <= 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(503, StringTable.GetString2(147584)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The save is refused while the in date or the number of days differs from
            ' _originalInDate or _originalNoOfDays.
            If _originalInDate.Date <> dtpInDate.Value.Date Or nduNoOfDays.Value <> _originalNoOfDays Then
                zaldetiaMsgBox.Show(StringTable.GetString2(147588), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The record staged here is removed by DeleteRecord in Finally on every path; that
            ' includes the early Exit Sub returns above, which run Finally before SaveRecord has
            ' been called.
            _planCalculator.SaveRecord(GuestId, _bookingId)
            ' The stored procedure and the reloads below run only when EditCharge returns True.
            If My.Forms.ChargeEditForm.EditCharge(GuestId, _bookingId, txtGroupName.Text, dtpInDate.Value.Date, dtpOutDate.Value.Date) Then

                loCmd = New SqlCommand

                With loCmd
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = StringTable.GetString2(147592)

                    With .Parameters
                        .AddWithValue(StringTable.GetString2(147596), AppSettings.ShowParameters)
                        ' The current time is rebuilt from formatted date and time text, so any
                        ' parts those formats drop are lost, and the text is converted back to a
                        ' DateTime before the offset is applied.
                        ldtGroupCheckInDate = Format(Now, AppState.dateFormat) & StringTable.GetString2(147600) & Format(Now, AppState.ShortTimePattern)
                        ldtGroupCheckInDate = AppState.ApplyTimeOffset(ldtGroupCheckInDate)
                        ' The adjusted time is sent as text again, with the date and display time
                        ' joined by a separator.
                        .AddWithValue(StringTable.GetString2(147604), DateFormatting.FormatDate(ldtGroupCheckInDate, False, True, True) & StringTable.GetString2(147608) & Format(ldtGroupCheckInDate, AppState.TimeDisplayFormat))
                        .AddWithValue(StringTable.GetString2(147612), _bookingId)
                        .AddWithValue(StringTable.GetString2(147616), GuestId)
                        .AddWithValue(StringTable.GetString2(147620), 0).Direction = ParameterDirection.Output
                    End With

                    .ExecuteNonQuery()
                    ' A nonzero status is reported, but the reloads below still run.
                    lnReturnValue = .Parameters(StringTable.GetString2(147624)).Value

                    If lnReturnValue <> 0 Then
                        AppState.HandleError(_errorPrefix & StringTable.GetString2(147628), StringTable.GetString2(147632) & lnReturnValue, "")
                    End If
                End With

                ' Lists 3 and 2 are always reloaded; list 1 is reloaded only when the in date is
                ' on or before AppState.ReferenceDate.
                Call DatabaseModule.LoadRecordList(_bookingId, 3)
                Call DatabaseModule.LoadRecordList(_bookingId, 2)

                If dtpInDate.Value.Date <= AppState.ReferenceDate.Date Then
                    Call DatabaseModule.LoadRecordList(_bookingId, 1)
                End If

                Call RefreshGroupMembers()
            End If

            ' Setting the My.Forms default instance to Nothing disposes it after either outcome of
            ' EditCharge.
            My.Forms.GroupCheckInForm = Nothing
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & StringTable.GetString2(147636), ex.Message, "")
        Finally
            If Not loCmd Is Nothing Then
                loCmd.Parameters.Clear()
                loCmd = Nothing
            End If

            _planCalculator.DeleteRecord(GuestId)
        End Try
    End Sub

    Private Sub HandleClosing(ByVal pobjSender As Object, ByVal pobjE As System.ComponentModel.CancelEventArgs) Handles dtpExpiryDate.Validating

    End Sub

    Private Sub PrimaryChoiceChanged(ByVal pobjSender As System.Object, ByVal pobjE As System.EventArgs) Handles cboPrimary.SelectedIndexChanged
        ' Ignored while _isLoaded is False, so setting the combo during loading does not switch
        ' contact fields.
        If _isLoaded = False Then Exit Sub

        If cboPrimary.SelectedIndex = 0 Then
            _planTypeIndex = 1
        ElseIf cboPrimary.SelectedIndex = 1 Then
            _planTypeIndex = 2
        Else
            _planTypeIndex = 3
        End If

        ' Loads the business, home or other phone, address and email matching the chosen type.
        If cboPrimary.SelectedIndex = 0 Then
            SelectBusinessPhone1(pobjSender, pobjE)
            SelectBusinessAddress(pobjSender, pobjE)
            SelectBusinessEmail(pobjSender, pobjE)
        ElseIf cboPrimary.SelectedIndex = 1 Then
            SelectHomePhone1(pobjSender, pobjE)
            SelectHomeAddress(pobjSender, pobjE)
            SelectHomeEmail(pobjSender, pobjE)
        Else
            SelectOtherPhone(pobjSender, pobjE)
            SelectOtherAddress(pobjSender, pobjE)
            SelectOtherEmail(pobjSender, pobjE)
        End If

        ' Example: with _primaryChoice 2, choosing index 1 gives _planTypeIndex 2, so chkPrimary
        ' is checked.
        If _primaryChoice = _planTypeIndex Then
            chkPrimary.Checked = True
        Else
            chkPrimary.Checked = False
        End If

        ' With no primary set, the box can be used for any type; once one is set, it stays enabled
        ' only on that type, so it can be unchecked there but not checked for another. Example:
        ' with _primaryChoice 2, choosing index 0 leaves it unchecked and disabled.
        If _primaryChoice = 0 Then
            chkPrimary.Enabled = True
        Else
            chkPrimary.Enabled = chkPrimary.Checked
        End If

        txtPhoneNumber.Focus()
    End Sub

    Private Sub PrimaryCheckChanged(ByVal pobjSender As System.Object, ByVal pobjE As System.EventArgs) Handles chkPrimary.Click
        ' Runs only after loading and only on an enabled box, so a disabled box cannot change
        ' _primaryChoice.
        If _isLoaded = False Or chkPrimary.Enabled = False Then Exit Sub

        ' The three primary flags follow chkPrimary, and each of their handlers is called directly
        ' so it acts on the new value.
        chkPrimaryPhoneNo.Checked = chkPrimary.Checked
        OnPrimaryPhoneCheckedChanged(pobjSender, pobjE)

        chkPrimaryAddress.Checked = chkPrimary.Checked
        UpdatePrimaryAddressFlag(pobjSender, pobjE)

        chkPrimaryEmail.Checked = chkPrimary.Checked
        UpdatePrimaryEmailFlag(pobjSender, pobjE)

        ' Records the type that is now primary, or 0 when unchecked, which PrimaryChoiceChanged
        ' uses to enable or disable the box.
        If chkPrimary.Checked = True Then
            _primaryChoice = _planTypeIndex
        Else
            _primaryChoice = 0
        End If

    End Sub

    ''' <summary>
    ''' Replace works on the text currently shown, so a token that has already been replaced is not
    ''' found again on a later call.
    ''' </summary>
    Private Sub ApplyTranslations()
        ' Side Headings
        lblPlanType.Text = Replace(lblPlanType.Text, StringTable.GetString2(147640), AppState.ContactEmail)
        ' Overwrites the label text entirely instead of replacing a token.
        lblFolioNumber.Text = AppState.ApiToken

        ' Context-Menu
        tsGuestInfo.Text = Replace(tsGuestInfo.Text, StringTable.GetString2(147644), AppState.MessageTokenOne)
        tsPrintGuestInfo.Text = Replace(tsPrintGuestInfo.Text, StringTable.GetString2(147648), AppState.MessageTokenOne)
        tsPreviewGuestInfo.Text = Replace(tsPreviewGuestInfo.Text, StringTable.GetString2(147652), AppState.MessageTokenOne)

        ' Buttons
        btnStayInformation.ToolTipBody = Replace(btnStayInformation.ToolTipBody, StringTable.GetString2(147656), AppState.AppName)
        btnStayInformation.ToolTipTitle = Replace(btnStayInformation.ToolTipTitle, StringTable.GetString2(147660), AppState.AppName)

        'Show Folio No.
        lblFranchiseFolio.Text = AppState.FranchiseFolioText
    End Sub

    Private Sub SaveGridSortState(ByVal pobjSender As Object, ByVal pobjE As System.EventArgs) Handles dgGroupMembers.Sorted
        Try
            ' After a sort, SortOrder is Ascending (1) or Descending (2), stored here as 0 or 1.
            _adultCount = (dgGroupMembers.SortOrder - 1)
            ' A Nothing SortedColumn throws here into the Catch, after _adultCount has already
            ' been updated.
            _childCount = dgGroupMembers.SortedColumn.Index
        Catch lpObjex As Exception
            Call AppState.HandleError(_errorPrefix & StringTable.GetString2(147664), lpObjex.Message, "")
        End Try
    End Sub

    Private Sub LookupZipCode(ByVal pobjSender As System.Object, ByVal pobjE As System.EventArgs) Handles btnGetZipData.Click
        ' Nothing is looked up for a blank zip code or one equal to this resource string.
        If txtZipCode.Text = "" Or txtZipCode.Text = StringTable.GetString2(147668) Then Exit Sub
        Dim lsCity As String = ""
        Dim lsState As String = ""
        Dim lsCountry As String = ""
        Try
            ' City and state are cleared first, so a lookup that throws leaves them blank.
            txtCity.Text = ""
            txtState.Text = ""
            SalesHelpers.GetDatabaseInfo(txtZipCode.Text, lsCity, lsState, lsCountry)
            txtCity.Text = lsCity
            txtState.Text = lsState
            ' Country is overwritten only when the city found is not AppSettings.UnknownCity.
            If lsCity <> AppSettings.UnknownCity Then txtCountry.Text = lsCountry
            ' The colours are reset only after a lookup that did not throw.
            txtCity.StateCommon.Content.Color1 = Color.Black
            txtState.StateCommon.Content.Color1 = Color.Black
            txtCountry.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & StringTable.GetString2(147672), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the query finds a row for the selected plan type and out date, and True
    ''' when it finds none; on an exception the error is reported and the function returns the
    ''' default False.
    ''' </summary>
    Public Function CheckPlanAvailability() As Boolean
        Dim loGCIDPlanTypeVal As Dictionary(Of String, String)
        Dim lsSQL As String = ""
        Try
            loGCIDPlanTypeVal = New Dictionary(Of String, String)

            lsSQL = StringTable.GetString2(147676)
            loGCIDPlanTypeVal.Add(StringTable.GetString2(147680), cboPlanType.SelectedValue)
            loGCIDPlanTypeVal.Add(StringTable.GetString2(147684), DateFormatting.FormatDate(dtpOutDate.Value, False, True, True))

            If DatabaseModule.QueryHasRowsWithParameters(lsSQL, loGCIDPlanTypeVal) = True Then Return False Else Return True

        Catch ex As Exception
            Call AppState.HandleError(_errorPrefix & StringTable.GetString2(147688), ex.Message(), "")
        Finally
            loGCIDPlanTypeVal = Nothing
        End Try
    End Function
End Class
