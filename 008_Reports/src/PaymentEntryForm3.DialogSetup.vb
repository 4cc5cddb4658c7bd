' Sets up and runs a modal payment dialog, filling its amount grid, exchange-rate fields and
' payment-date picker. Callers set values through the Get/Set pairs, then call ShowPaymentDialog,
' which stores its arguments in form fields and shows the form modally. After the form closes, it
' copies two ByRef values back and updates other forms from fields the dialog left behind.
' ConfigureAmountGrid loads and lays out dgAmtPaid, then hands off to ColorizePaymentRows and
' UpdateAmountTotals. UpdateDatePickerRange bounds dtpPaymentDate using the record ids that
' ShowPaymentDialog stores, so those fields must be set before it runs.
Imports System.Data.SqlClient
Imports ZALDETIA.Libraries
Imports ZALDETIAPg
Imports Ionic.Zip
Imports System.Runtime.InteropServices
Imports ComponentFactory.Krypton.Toolkit
Imports m = ZALDETIA.Libraries.Resources.Strings

Partial Public Class PaymentEntryForm3
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Controls"
#End Region

#Region "Fields"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each Get/Set pair reads or writes one private field with no validation. The backing field
    ''' does not always match the accessor name: GetFirstLoad uses _displayOnFolioDefault and
    ''' GetReservationId uses _existingDepositCount, so check the field before changing a caller.
    ''' </summary>
    Public Function GetCodeMap() As Dictionary(Of Integer, String)
        Return _codeMap
    End Function

    Public Sub SetCodeMap(ByVal value As Dictionary(Of Integer, String))
        _codeMap = value
    End Sub

    Public Function GetFirstLoad() As Boolean
        Return _displayOnFolioDefault
    End Function

    Public Sub SetFirstLoad(ByVal value As Boolean)
        _displayOnFolioDefault = value
    End Sub

    Public Function GetSelectedRowId() As Integer
        Return _guestId
    End Function

    Public Sub SetSelectedRowId(ByVal value As Integer)
        _guestId = value
    End Sub

    Public Function GetAmountPaid() As Double
        Return _amountPaid
    End Function

    Public Sub SetAmountPaid(ByVal value As Double)
        _amountPaid = value
    End Sub

    Public Function GetSourceId() As Integer
        Return _sourceId
    End Function

    Public Sub SetSourceId(ByVal value As Integer)
        _sourceId = value
    End Sub

    Public Function GetRefUnitName() As String
        Return _refUnitName
    End Function

    Public Sub SetRefUnitName(ByVal value As String)
        _refUnitName = value
    End Sub

    Public Function GetRefGuestName() As String
        Return _cardNumber
    End Function

    Public Sub SetRefGuestName(ByVal value As String)
        _cardNumber = value
    End Sub

    Public Function GetSearchText() As String
        Return _refGuestCode
    End Function

    Public Sub SetSearchText(ByVal value As String)
        _refGuestCode = value
    End Sub

    Public Function GetCurrencyCode() As String
        Return _accountName
    End Function

    Public Sub SetCurrencyCode(ByVal value As String)
        _accountName = value
    End Sub

    Public Function GetCurrencyId() As Integer
        Return _currencyId2
    End Function

    Public Sub SetCurrencyId(ByVal value As Integer)
        _currencyId2 = value
    End Sub

    Public Function GetPaymentDate() As DateTime
        Return _defaultDate
    End Function

    Public Sub SetPaymentDate(ByVal value As DateTime)
        _defaultDate = value
    End Sub

    Public Function GetReservationId() As Integer
        Return _existingDepositCount
    End Function

    Public Sub SetReservationId(ByVal value As Integer)
        _existingDepositCount = value
    End Sub
#End Region

    ''' <summary>
    ''' The meaning of recordId depends on batchNo. For 0, 1 or 4 it goes to _creditsBalance, for 2
    ''' to _authCount, and for 3 to _refundsBalance, with lodgingKind also copied to _stageIndex.
    ''' Any other batchNo leaves all three untouched. For example, batchNo 3 with recordId 57 sets
    ''' _refundsBalance to 57. hasDefaultSet and calendarRow are copied in before the dialog and
    ''' written back after it, so the caller sees any change the dialog made.
    ''' </summary>
    Public Sub ShowPaymentDialog(ByVal refNumber As String, ByVal batchNo As Integer, ByVal recordId As Integer, ByVal userId As Integer, ByVal lodgingKind As Integer, ByVal paymentTypeId As Integer, ByVal authorizationCode As String, ByVal paymentDate As DateTime, ByRef hasDefaultSet As Boolean, ByRef calendarRow As Integer, Optional ByVal dtCheckInDate As DateTime = Nothing, Optional ByVal dtResDate As DateTime = Nothing, Optional ByVal dtBookingDate As DateTime = Nothing)
        Try
            _currencyCode = refNumber
            _batchNo = batchNo
            _hasDefaultSet = hasDefaultSet
            _calendarRow = calendarRow
            If _batchNo = 1 Or _batchNo = 4 Or _batchNo = 0 Then
                _creditsBalance = recordId
            ElseIf _batchNo = 2 Then
                _authCount = recordId
            ElseIf _batchNo = 3 Then
                _refundsBalance = recordId
                _stageIndex = lodgingKind
            End If
            _sessionUserId = userId
            ' The comparison ignores case, so an authorization code equal to
            ' AppState.DeviceLocation in any casing is stored as an empty string.
            If UCase(authorizationCode) = UCase(AppState.DeviceLocation) Then
                _authorizationCode = ""
            Else
                _authorizationCode = authorizationCode
            End If
            _lodgingKind = lodgingKind
            _paymentTypeId = paymentTypeId
            _paymentDate = paymentDate
            ' An optional date left out arrives as Nothing, which is DateTime.MinValue, and .Date
            ' leaves it unchanged.
            _checkInDate = dtCheckInDate.Date
            _endDate = dtResDate.Date
            _bookingDate = dtBookingDate.Date
            ' ShowDialog blocks until the form closes, so everything below runs only after the
            ' user is done with the dialog.
            Me.ShowDialog()
            ' If an exception is thrown before this point, the Catch skips these lines and the
            ' caller's ByRef variables keep their original values.
            hasDefaultSet = _hasDefaultSet
            calendarRow = _calendarRow
            Dim hasOutstanding As Boolean = HasOutstandingRows()
            ' Batch 4 is left out here, so for that batch the ReservationForm link state is not
            ' changed.
            If _batchNo = 1 Or _batchNo = 2 Or _batchNo = 3 Or _batchNo = 0 Then
                If hasOutstanding Then
                    My.Forms.ReservationForm.lnkAmountPaid.LinkVisited = True
                Else
                    My.Forms.ReservationForm.lnkAmountPaid.LinkVisited = False
                End If
            End If
            If AppState.IsPaymentSyncEnabled Then
                ' _guestName is matched against three string-table entries to pick which form
                ' receives _amountToApply. If none match, or payment sync is off, no other form is
                ' updated.
                If _guestName = ResourceStrings.StringTable.GetString2(109008) Then
                    My.Forms.ReservationForm.ApplyPaymentAmount(_amountToApply)
                ElseIf _guestName = ResourceStrings.StringTable.GetString2(109012) Then
                    My.Forms.GroupReservationForm.ApplyPaymentAmount(_amountToApply)
                ElseIf _guestName = ResourceStrings.StringTable.GetString2(109016) Then
                    My.Forms.TapeChartForm.SetScaleFactor(_amountToApply)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(109020), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the grid is loaded, laid out and the header is built. Any exception is
    ''' reported through AppState.HandleError and the function returns False.
    ''' </summary>
    Private Function ConfigureAmountGrid() As Boolean
        Dim intCol As Integer
        Try
            ' _gridLoaded becomes True only if LoadPaymentGrid returns without throwing; a failed
            ' load leaves it False.
            _gridLoaded = False
            _amountPaidLoader.LoadPaymentGrid(_currencyCode, dgAmtPaid)
            _gridLoaded = True
            With dgAmtPaid
                .ReadOnly = True
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = True
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List
                ' Column 0 and columns 13 to 39 are hidden, so the loaded grid needs at least 40
                ' columns. A smaller grid throws on the index and the function returns False.
                .Columns(0).Visible = False
                For intCol = 13 To 39
                    .Columns(intCol).Visible = False
                Next
                ' Each visible header is fetched from MessageCatalog by message number, with a
                ' string-table entry passed as the second argument.
                .Columns(1).HeaderText = MessageCatalog.GetMessage(5, ResourceStrings.StringTable.GetString2(109024))
                .Columns(2).HeaderText = MessageCatalog.GetMessage(121, ResourceStrings.StringTable.GetString2(109028))
                .Columns(3).HeaderText = MessageCatalog.GetMessage(122, ResourceStrings.StringTable.GetString2(109032))
                .Columns(4).HeaderText = MessageCatalog.GetMessage(98, ResourceStrings.StringTable.GetString2(109036))
                .Columns(5).HeaderText = MessageCatalog.GetMessage(123, ResourceStrings.StringTable.GetString2(109040))
                .Columns(6).HeaderText = MessageCatalog.GetMessage(124, ResourceStrings.StringTable.GetString2(109044))
                .Columns(7).HeaderText = MessageCatalog.GetMessage(26, ResourceStrings.StringTable.GetString2(109048))
                .Columns(8).HeaderText = MessageCatalog.GetMessage(125, ResourceStrings.StringTable.GetString2(109052))
                .Columns(9).HeaderText = MessageCatalog.GetMessage(126, ResourceStrings.StringTable.GetString2(109056))
                .Columns(10).HeaderText = MessageCatalog.GetMessage(31, ResourceStrings.StringTable.GetString2(109060))
                .Columns(11).HeaderText = MessageCatalog.GetMessage(127, ResourceStrings.StringTable.GetString2(109064))
                .Columns(12).HeaderText = MessageCatalog.GetMessage(32, ResourceStrings.StringTable.GetString2(109068))
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                ' Replaces a string-table token in the column 2 header with AppState.AppName.
                .Columns(2).HeaderText = Replace(.Columns(2).HeaderText, ResourceStrings.StringTable.GetString2(109072), AppState.AppName)
                .Columns(1).Width = 50
                .Columns(2).Width = 90
                .Columns(3).Width = 55
                .Columns(4).Width = 60
                .Columns(5).Width = 56
                .Columns(6).Width = 48
                .Columns(7).Width = 70
                .Columns(8).Width = 20
                .Columns(9).Width = 57
                .Columns(11).Width = 60
                .Columns(10).Width = 59
                ' Column 12 is sized last from the widths already set on the other columns. It is
                ' sized again below, with 12 instead of 6, if more columns get hidden.
                .Columns(12).Width = SalesHelpers.CalculateGridRemainingWidth(dgAmtPaid, 12, 6)
                ' The secondary heading is the row count followed by a catalog message, so 7 rows
                ' gives "7" followed by that text.
                gbMiddle.ValuesSecondary.Heading = CStr(.RowCount) & MessageCatalog.GetMessage(105, ResourceStrings.StringTable.GetString2(109076))
            End With
            ' When AppState.IsCodeHidden is False, columns 8 to 10 are also hidden and column 12
            ' is resized to take up the freed width.
            If Not AppState.IsCodeHidden Then
                With dgAmtPaid
                    .Columns(8).Visible = False
                    .Columns(9).Visible = False
                    .Columns(10).Visible = False
                    .Columns(12).Width = SalesHelpers.CalculateGridRemainingWidth(dgAmtPaid, 12, 12)
                End With
            End If
            ' Clears the initial selection so no row appears highlighted when the grid first
            ' shows.
            If dgAmtPaid.RowCount > 0 AndAlso dgAmtPaid.SelectedRows.Count > 0 Then
                dgAmtPaid.SelectedRows(0).Selected = False
            End If
            ColorizePaymentRows()
            UpdateAmountTotals()
            With gbTop.ValuesPrimary
                ' The description is message 37 plus _currencyLabel, with the token replaced by
                ' the app name, followed by the formatted amount and the base currency sign. Val
                ' turns non-numeric text into 0, so an empty amount box shows as zero.
                .Description = Replace(MessageCatalog.GetMessage(37, ResourceStrings.StringTable.GetString2(109080)) & _currencyLabel, ResourceStrings.StringTable.GetString2(109084), AppState.AppName) & ResourceStrings.StringTable.GetString2(109088) & Format(Val(txtCurrencyAmtPaid.Text), AppState.AmountFormat) & ResourceStrings.StringTable.GetString2(109092) & AppState.BaseCurrencySign
            End With
            ConfigureAmountGrid = True
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(109096), ex.Message, "")
            ConfigureAmountGrid = False
        End Try
    End Function

    ''' <summary>
    ''' Colours each row whose cell 31 is False by the value in cell 14. A value of 0 is green when
    ''' cell 19 maps to parent 3 in NodeParentMap and black otherwise; 1 is blue, 2 is dark green,
    ''' and anything else is black. Rows with cell 31 True keep their current colour.
    ''' </summary>
    Private Sub ColorizePaymentRows()
        Dim intRow As Integer, intKind As Integer
        Try
            With dgAmtPaid
                For intRow = 0 To .Rows.Count - 1
                    If Val(.Rows(intRow).Cells(14).Value) = 0 And .Rows(intRow).Cells(31).Value = False Then
                        intKind = AppState.NodeParentMap(CInt(Val(.Rows(intRow).Cells(19).Value)))
                        If intKind = 3 Then
                            .Rows(intRow).DefaultCellStyle.ForeColor = Color.FromArgb(45, 216, 35)
                            ' StateSelected applies to the whole grid, so after the loop it holds
                            ' the colour of the last row coloured. For example, rows of kind 1
                            ' then 2 leave dark green as the selected-text colour for every row.
                            .StateSelected.DataCell.Content.Color1 = Color.FromArgb(45, 216, 35)
                        Else
                            .Rows(intRow).DefaultCellStyle.ForeColor = Color.Black
                            .StateSelected.DataCell.Content.Color1 = Color.Black
                        End If
                    ElseIf Val(.Rows(intRow).Cells(14).Value) = 1 And .Rows(intRow).Cells(31).Value = False Then
                        .Rows(intRow).DefaultCellStyle.ForeColor = Color.Blue
                        .StateSelected.DataCell.Content.Color1 = Color.Blue
                    ElseIf Val(.Rows(intRow).Cells(14).Value) = 2 And .Rows(intRow).Cells(31).Value = False Then
                        .Rows(intRow).DefaultCellStyle.ForeColor = Color.FromArgb(20, 95, 16)
                        .StateSelected.DataCell.Content.Color1 = Color.FromArgb(20, 95, 16)
                    ElseIf .Rows(intRow).Cells(31).Value = False Then
                        .Rows(intRow).DefaultCellStyle.ForeColor = Color.Black
                        .StateSelected.DataCell.Content.Color1 = Color.Black
                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(109100), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the selected currency in _currencyTable by primary key, shows its rate, and
    ''' recomputes the converted amount. If no row is found, the rate shows as 0 and both amount
    ''' boxes are left as they were.
    ''' </summary>
    Private Sub RefreshExchangeRate()
        Try
            Dim drCurrency As DataRow
            ' CInt throws when nothing is selected in cboCurrencySign; the Catch below reports
            ' that error.
            Dim intCurrencyId As Integer = CInt(cboCurrencySign.SelectedValue)
            drCurrency = _currencyTable.Rows.Find(intCurrencyId)
            If drCurrency IsNot Nothing Then
                txtExchangeRate.Text = Format(drCurrency(ResourceStrings.StringTable.GetString2(109104)), ResourceStrings.StringTable.GetString2(109108))
                ' _isLoading is True only while this one text assignment runs and is reset before
                ' ComputeTotalAmountPaid is called.
                _isLoading = True
                ' The product uses the rate text as formatted on the line above, not the raw
                ' column value. A total of 100 with a displayed rate of 1.25 gives 125, formatted
                ' with AppState.AmountFormat.
                txtCurrencyAmtPaid.Text = Format(Val(txtTotalAmtPaid.Text) * Val(txtExchangeRate.Text), AppState.AmountFormat)
                _isLoading = False
                ComputeTotalAmountPaid()
                Return
            End If
            txtExchangeRate.Text = Format(0, ResourceStrings.StringTable.GetString2(109112))
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(109116), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the minimum, maximum and starting value of dtpPaymentDate. It checks _creditsBalance,
    ''' then _authCount, then _refundsBalance, and uses the first one that is positive. Every branch
    ''' caps MaxDate at AppState.ReferenceDate. MinDate is set before MaxDate, so a new minimum
    ''' beyond the current maximum, or a Value outside the range, throws and is reported by the
    ''' Catch.
    ''' </summary>
    Private Sub UpdateDatePickerRange()
        Dim intRelatedId As Integer, intLinkedId As Integer
        Dim strDate As String = ""
        Try
            With dtpPaymentDate
                If _creditsBalance > 0 Then
                    strDate = ""
                    ' LoadRangeByKey fills intLinkedId and intRelatedId from the credits id. They
                    ' then fill _refundsBalance and _authCount only when those are not already
                    ' positive.
                    SalesHelpers.LoadRangeByKey(_creditsBalance, intLinkedId, intRelatedId)
                    If _refundsBalance <= 0 And intRelatedId > 0 Then
                        _refundsBalance = intRelatedId
                    End If
                    If _authCount <= 0 And intLinkedId > 0 Then
                        _authCount = intLinkedId
                    End If
                    ' A date is looked up only when a linked id exists. Which query runs depends
                    ' on whether a related id was also found.
                    If intLinkedId > 0 Then
                        If intRelatedId > 0 Then
                            strDate = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(109120) & CStr(_creditsBalance) & ResourceStrings.StringTable.GetString2(109124))
                        Else
                            strDate = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(109128) & CStr(_creditsBalance) & ResourceStrings.StringTable.GetString2(109132))
                        End If
                    End If
                    ' With no date found, the range starts at the check-in date; otherwise it
                    ' starts at the parsed query result. In that case, a related id is fetched
                    ' again through _authCount and may fill _refundsBalance.
                    If strDate = "" Then
                        .MinDate = _checkInDate
                    Else
                        .MinDate = CDate(DateFormatting.FormatDate(strDate, True, True, True))
                        intRelatedId = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(109136) & CStr(_authCount) & ResourceStrings.StringTable.GetString2(109140))))
                        If _refundsBalance <= 0 And intRelatedId > 0 Then
                            _refundsBalance = intRelatedId
                        End If
                    End If
                    .MaxDate = AppState.ReferenceDate
                ElseIf _authCount > 0 Then
                    strDate = DatabaseModule.QueryString(ResourceStrings.StringTable.GetString2(109144) & CStr(_authCount) & ResourceStrings.StringTable.GetString2(109148))
                    If strDate = "" Then
                        ' With no date found for _authCount, the range starts at the reservation
                        ' end date passed as dtResDate.
                        .MinDate = _endDate
                    Else
                        .MinDate = CDate(DateFormatting.FormatDate(strDate, True, True, True))
                    End If
                    .MaxDate = AppState.ReferenceDate
                ElseIf _refundsBalance > 0 Then
                    .MinDate = _bookingDate
                    .MaxDate = AppState.ReferenceDate
                Else
                    ' With no positive id, the range starts at whichever is earlier of
                    ' LastBusinessDate and ReferenceDate.
                    If AppState.LastBusinessDate > AppState.ReferenceDate Then
                        .MinDate = AppState.ReferenceDate
                    Else
                        .MinDate = AppState.LastBusinessDate
                    End If
                    .MaxDate = AppState.ReferenceDate
                End If
                ' The starting value is ReferenceDate when LastBusinessDate is after it, or when
                ' LastBusinessDate lies between the booking date and ReferenceDate; otherwise it
                ' is the booking date. For example, booking on the 10th, last business date the
                ' 5th and reference the 12th gives the 10th.
                If AppState.LastBusinessDate > AppState.ReferenceDate Then
                    .Value = AppState.ReferenceDate
                ElseIf AppState.LastBusinessDate >= _bookingDate And AppState.LastBusinessDate <= AppState.ReferenceDate Then
                    .Value = AppState.ReferenceDate
                Else
                    .Value = _bookingDate
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_caption & ResourceStrings.StringTable.GetString2(109152), ex.Message, "")
        End Try
    End Sub

End Class
