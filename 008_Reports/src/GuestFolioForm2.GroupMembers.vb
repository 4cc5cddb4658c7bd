' Loads and manages the group-member grid of the folio form. A status button (booking,
' reservation, check-in or check-out) decides which query fills the grid, which columns show and
' which action buttons are enabled. OnStatusChanged makes the clicked button the only checked one
' and then calls RefreshGroupMembers, which binds the grid, calls CalculateTotals and
' UpdateButtonStates, and reloads the per-booking flags. CalculateTotals zeroes shared running
' totals, lets SumChargesFromQuery add into them from three queries, and writes them to the amount
' boxes with _isLocked set so OnAmountChanged does not recalculate midway.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GuestFolioForm2
    Inherits KryptonForm

    ''' <summary>
    ''' Rebuilds the grid for the checked status and reloads booking state. _isCheckedIn is True
    ''' while this runs and is reset both at the end and in the Catch, so a failure does not leave
    ''' it set.
    ''' </summary>
    Private Sub RefreshGroupMembers()
        Dim s As String = ""
        Dim n As String
        Try
            _isCheckedIn = True
            ' n is a fragment placed between the status-specific prefix and the booking id in each
            ' of the four query branches below.
            n = ResourceStrings.StringTable.GetString2(144476)
            ' Each status wraps n and _bookingId in its own resource strings. If no status button
            ' is checked, s stays empty and only the tail added below is sent.
            If btnBooking.Checked = ButtonCheckState.Checked Then
                s = ResourceStrings.StringTable.GetString2(144480) & n & ResourceStrings.StringTable.GetString2(144484) & _bookingId & ResourceStrings.StringTable.GetString2(144488)
            ElseIf btnReservation.Checked = ButtonCheckState.Checked Then
                s = ResourceStrings.StringTable.GetString2(144492) & n & ResourceStrings.StringTable.GetString2(144496) & _bookingId & ResourceStrings.StringTable.GetString2(144500)
            ElseIf btnCheckIn.Checked = ButtonCheckState.Checked Then
                s = ResourceStrings.StringTable.GetString2(144504) & n & ResourceStrings.StringTable.GetString2(144508) & _bookingId & ResourceStrings.StringTable.GetString2(144512)
            ElseIf btnCheckOut.Checked = ButtonCheckState.Checked Then
                s = ResourceStrings.StringTable.GetString2(144516) & n & ResourceStrings.StringTable.GetString2(144520) & _bookingId & ResourceStrings.StringTable.GetString2(144524)
            End If

            ' The booking status gets one query tail and every other status gets another, matching
            ' the column shown at the Booking check further down.
            If btnBooking.Checked = ButtonCheckState.Checked Then
                s = s & ResourceStrings.StringTable.GetString2(144528)
            Else
                s = s & ResourceStrings.StringTable.GetString2(144532)
            End If
            DatabaseModule.BindGridFromQuery(s, dgGroupMembers, True)
            ' The sort is re-applied only when _childCount exceeds 1. _childCount is used as the
            ' column index, and _adultCount, cast to ListSortDirection, is the direction (0
            ' ascending, 1 descending).
            If _childCount > 1 Then
                dgGroupMembers.Sort(dgGroupMembers.Columns(_childCount), CType(_adultCount, ListSortDirection))
            End If
            With dgGroupMembers
                Dim i As Integer
                ' Hides every column from index 1 on; column 0 keeps its bound state. The lines
                ' below re-show a chosen set, so any new column must be made visible here
                ' explicitly.
                For i = 1 To .ColumnCount - 1
                    .Columns(i).Visible = False
                Next
                ' Which of the two columns appears depends on booking versus the other statuses,
                ' in step with the query tail chosen above.
                If btnBooking.Checked = ButtonCheckState.Checked Then
                    .Columns(ResourceStrings.StringTable.GetString2(144536)).Visible = True
                Else
                    .Columns(ResourceStrings.StringTable.GetString2(144540)).Visible = True
                End If
                .Columns(ResourceStrings.StringTable.GetString2(144544)).Visible = True
                ' These two columns show only while the min/max button is not in FormMax style.
                If btnGroupMembersMinMax.Type <> PaletteButtonSpecStyle.FormMax Then
                    .Columns(ResourceStrings.StringTable.GetString2(144548)).Visible = True
                    .Columns(ResourceStrings.StringTable.GetString2(144552)).Visible = True
                End If
                ' The header is a template in which a placeholder is replaced by AppState.AppName.
                ' With start 1 and count -1, Replace substitutes every occurrence.
                .Columns(ResourceStrings.StringTable.GetString2(144556)).HeaderText = Replace(ResourceStrings.StringTable.GetString2(144560), ResourceStrings.StringTable.GetString2(144564), AppState.AppName, 1, -1)
                .Columns(ResourceStrings.StringTable.GetString2(144568)).HeaderText = Replace(ResourceStrings.StringTable.GetString2(144572), ResourceStrings.StringTable.GetString2(144576), AppState.AppName, 1, -1)
                .Columns(ResourceStrings.StringTable.GetString2(144580)).HeaderText = AppState.PrinterQueue
                .Columns(ResourceStrings.StringTable.GetString2(144584)).HeaderText = ResourceStrings.StringTable.GetString2(144588)
                ' These headers come from MessageCatalog by numeric id, with a resource string
                ' passed alongside the id.
                .Columns(ResourceStrings.StringTable.GetString2(144592)).HeaderText = MessageCatalog.GetText(44, ResourceStrings.StringTable.GetString2(144596))
                .Columns(ResourceStrings.StringTable.GetString2(144600)).HeaderText = MessageCatalog.GetText(485, ResourceStrings.StringTable.GetString2(144604))

                .Columns(ResourceStrings.StringTable.GetString2(144608)).Width = 100

                ' The amount column's cells and header are right-aligned, and cells use
                ' AppState.AmountFormat so they match the total boxes.
                With .Columns(ResourceStrings.StringTable.GetString2(144612))
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                ' The width is computed from the target column's index and 8. This runs after the
                ' visibility and width changes above, so those are in place when it measures.
                .Columns(ResourceStrings.StringTable.GetString2(144616)).Width = SalesHelpers.CalculateGridRemainingWidth(dgGroupMembers, .Columns(ResourceStrings.StringTable.GetString2(144620)).Index, 8)
            End With
            ' The select-all box can be used only when the grid has rows, and it is unchecked
            ' after every refresh.
            If dgGroupMembers.Rows.Count = 0 Then
                chkAll.Enabled = False
            Else
                chkAll.Enabled = True
            End If

            chkAll.Checked = False
            ' UpdateButtonStates reads the row count, so it must run after the grid is bound.
            CalculateTotals()
            UpdateButtonStates()
            ' For a saved booking, the flags below come from _discountPercent and _taxPercent
            ' after ExecuteSaveProcedure runs: zero gives False and any other value gives True,
            ' e.g. _taxPercent 8 makes _isTaxExempt True.
            If _bookingId > 0 Then
                SalesHelpers.ExecuteSaveProcedure(_bookingId, ContactData, _taxPercent, _discountPercent)
                If _discountPercent = 0 Then
                    _hasDeposit = False
                Else
                    _hasDeposit = True
                End If
                If _taxPercent = 0 Then
                    _isTaxExempt = False
                Else
                    _isTaxExempt = True
                End If
                ' When _discountPercent is not 2 and ContactData item 116 is positive, that value
                ' selects the category. AppState.SuppressEvents is raised around the assignment
                ' and lowered right after it.
                If _discountPercent <> 2 Then
                    If Val(ContactData.Item(116)) > 0 Then
                        AppState.SuppressEvents = True
                        cboBusinessSourceCategory.SelectedValue = Val(ContactData.Item(116))
                        AppState.SuppressEvents = False
                    End If
                End If
                ' RunStatusProcedure's result decides whether the occupancy-tax box is editable.
                ' On every path here the box ends checked; only its Enabled state varies.
                _isGroupBooking = SalesHelpers.RunStatusProcedure(_bookingId, _isLinked, _stayDays)
                If _isGroupBooking Then
                    chkOccupancyTaxCount.Enabled = True
                    If _stayDays = 2 Then
                        chkOccupancyTaxCount.Checked = True
                    Else
                        chkOccupancyTaxCount.Checked = True
                    End If
                Else
                    chkOccupancyTaxCount.Checked = True
                    chkOccupancyTaxCount.Enabled = False
                End If
            Else
                ' With no booking yet, the percents and stay days are reset and the box stays
                ' editable.
                _discountPercent = 0
                _taxPercent = 0
                _stayDays = 0
                chkOccupancyTaxCount.Enabled = True
                chkOccupancyTaxCount.Checked = True
            End If
            ' ApplyStayDateLimits runs before _isCheckedIn is cleared, so it still sees the
            ' refresh in progress.
            ApplyStayDateLimits()
            _isCheckedIn = False
            If btnCheckOut.Checked = ButtonCheckState.Checked Then 'if in Check out tab,disable the edit button.
                btnEdit.Enabled = ButtonEnabled.False
            Else
                btnEdit.Enabled = ButtonEnabled.True
            End If

            '100746 if no room number is assigned to the member group and the company info is not deleted, then the plan can be deleted
            '100644 For on-the-fly business source: When room types inventory of one group is rejected with error message, you should not be able to change the plan type on the member tab at all.
            If _bookingId > 0 Then
                ' The query repeats _bookingId three times. Any row returned disables cboPlanType;
                ' with no booking, the plan type stays editable.
                s = ResourceStrings.StringTable.GetString2(144624) & _bookingId & ResourceStrings.StringTable.GetString2(144628) & _bookingId & ResourceStrings.StringTable.GetString2(144632) & _bookingId & ResourceStrings.StringTable.GetString2(144636)
                If DatabaseModule.QueryHasRows(s) Then
                    cboPlanType.Enabled = False
                Else
                    cboPlanType.Enabled = True
                End If
            Else
                cboPlanType.Enabled = True
            End If
        Catch ex As Exception
            _isCheckedIn = False
            ' Errors are reported through AppState.HandleError with the form's prefix and are not
            ' rethrown.
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144640), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all four status buttons and tells them apart by the sender.
    ''' </summary>
    Private Sub OnStatusChanged(sender As Object, e As EventArgs) Handles btnCheckOut.Click, btnCheckIn.Click, btnReservation.Click, btnBooking.Click
        ' All four are cleared, and then the sender's property is set by late binding, which
        ' leaves the sender as the single checked status.
        btnBooking.Checked = ButtonCheckState.Unchecked
        btnReservation.Checked = ButtonCheckState.Unchecked
        btnCheckIn.Checked = ButtonCheckState.Unchecked
        btnCheckOut.Checked = ButtonCheckState.Unchecked
        CallByName(sender, ResourceStrings.StringTable.GetString2(144644), CallType.Set, ButtonCheckState.Checked)
        btnOperation.Text = ""
        btnOperation.Visible = True
        ' Stay information is enabled only when logging is on; the booking and check-out cases
        ' then disable it again.
        If AppState.IsLogEnabled Then
            btnStayInformation.Enabled = ButtonEnabled.True
        End If
        ' The sender's name property is read by late binding and compared with each button's
        ' UniqueName to choose the case.
        Select Case CallByName(sender, ResourceStrings.StringTable.GetString2(144648), CallType.Get)
            Case btnBooking.UniqueName
                btnOperation.Text = MessageCatalog.GetText(486, ResourceStrings.StringTable.GetString2(144652))
                btnStayInformation.Enabled = ButtonEnabled.False
            Case btnReservation.UniqueName
                btnOperation.Text = MessageCatalog.GetText(95, ResourceStrings.StringTable.GetString2(144656))
            Case btnCheckIn.UniqueName
                btnOperation.Text = MessageCatalog.GetText(487, ResourceStrings.StringTable.GetString2(144660))
                btnCancel.Enabled = ButtonEnabled.False
            Case btnCheckOut.UniqueName
                btnOperation.Visible = False
                btnAdd.Enabled = ButtonEnabled.False
                btnRemove.Enabled = ButtonEnabled.False
                btnCancel.Enabled = ButtonEnabled.False
                btnStayInformation.Enabled = ButtonEnabled.False
        End Select
        ' The refresh runs last so it sees the new check state. Its call to UpdateButtonStates
        ' recomputes Add, Remove and Cancel, which replaces the values set for those buttons
        ' above.
        RefreshGroupMembers()
    End Sub

    '100703. need to disable the buttons on the member tab when generate group code.
    Private Sub UpdateButtonStates()
        ' Starts with every action enabled and then narrows: check-in disables Cancel, and
        ' check-out disables Add, Remove and Cancel.
        btnAdd.Enabled = ButtonEnabled.True
        btnEdit.Enabled = ButtonEnabled.True
        btnRemove.Enabled = ButtonEnabled.True
        btnCancel.Enabled = ButtonEnabled.True
        btnPrint.Enabled = True
        If btnBooking.Checked <> ButtonCheckState.Checked Then

            If btnReservation.Checked <> ButtonCheckState.Checked Then
                If btnCheckIn.Checked = ButtonCheckState.Checked Then
                    btnCancel.Enabled = ButtonEnabled.False
                ElseIf btnCheckOut.Checked = ButtonCheckState.Checked Then
                    btnAdd.Enabled = ButtonEnabled.False
                    btnRemove.Enabled = ButtonEnabled.False
                    btnCancel.Enabled = ButtonEnabled.False
                End If
            End If

        End If
        ' Edit, Remove, Cancel and Print stay enabled only if they are still enabled and the grid
        ' has at least one row.
        If btnEdit.Enabled = ButtonEnabled.True Then
            btnEdit.Enabled = IIf(dgGroupMembers.RowCount > 0, ButtonEnabled.True, ButtonEnabled.False)
        End If
        If btnRemove.Enabled = ButtonEnabled.True Then
            btnRemove.Enabled = IIf(dgGroupMembers.RowCount > 0, ButtonEnabled.True, ButtonEnabled.False)
        End If

        If btnCancel.Enabled = ButtonEnabled.True Then
            btnCancel.Enabled = IIf(dgGroupMembers.RowCount > 0, ButtonEnabled.True, ButtonEnabled.False)
        End If
        If btnPrint.Enabled = True Then
            btnPrint.Enabled = IIf(dgGroupMembers.RowCount > 0, True, False)
        End If
        ' Cancel gets a final override. Under reservation it follows CancelReservationRight = 1.
        ' Otherwise it becomes enabled whenever check-in is unchecked; for example, with check-out
        ' checked and an empty grid, Cancel ends enabled.
        If btnReservation.Checked = ButtonCheckState.Checked Then
            If AppState.CancelReservationRight = 1 Then
                btnCancel.Enabled = ButtonEnabled.True
            Else
                btnCancel.Enabled = ButtonEnabled.False
            End If
        ElseIf btnCheckIn.Checked = ButtonCheckState.Unchecked Then
            btnCancel.Enabled = ButtonEnabled.True
        End If
    End Sub


    ''' <summary>
    ''' Each call adds another subscription, so calling this twice would run every handler twice per
    ''' event.
    ''' </summary>
    Private Sub WireEventHandlers()
        Try
            AddHandler txtRatePeriod.TextChanged, AddressOf OnAmountChanged
            AddHandler txtTotalOccupancyChargeAmt.TextChanged, AddressOf OnAmountChanged
            AddHandler txtTotalOccupancyTaxAmt.TextChanged, AddressOf OnAmountChanged
            AddHandler txtTotalRentAmt.TextChanged, AddressOf OnAmountChanged
            AddHandler txtTotalOtherChargesAmt.TextChanged, AddressOf OnAmountChanged
            AddHandler txtDiscountAmount.TextChanged, AddressOf OnAmountChanged
            AddHandler txtTotalAmt.TextChanged, AddressOf OnAmountChanged
            AddHandler txtTotalAmtPaid.TextChanged, AddressOf OnAmountChanged

            AddHandler txtTotalOccupancyChargeAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalOccupancyTaxAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalRentAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalOtherChargesAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtDiscountAmount.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalAmt.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
            AddHandler txtTotalAmtPaid.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress


            AddHandler txtBalanceAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtDiscountAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtFullName.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtStreet.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCity.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtState.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtZipCode.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtCountry.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtPhoneNumber.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtEmail.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtRatePeriod.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalAmtPaid.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalOccupancyChargeAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalOccupancyTaxAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalOtherChargesAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
            AddHandler txtTotalRentAmt.GotFocus, AddressOf SalesHelpers.SelectAllText


            ' A double-click on the grid and a click on Cancel both go to EditGroupMember.
            AddHandler dgGroupMembers.DoubleClick, AddressOf EditGroupMember
            AddHandler btnCancel.Click, AddressOf EditGroupMember

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144664), ex.Message, "")
        End Try
    End Sub

    Private Sub OnAmountChanged(sender As Object, e As EventArgs)
        Try
            ' CalculateTotals sets _isLocked while it writes the amount boxes, so those writes do
            ' not each trigger a recalculation. It then calls RecalculateTotals once itself.
            If _isLocked Then
                Exit Sub
            End If
            RecalculateTotals()


        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144668), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Fills cboBusinessSourceCategory from a lookup query; failures go to HandleError.
    ''' </summary>
    Private Sub LoadBusinessSourceCategories()
        Try
            Dim s As String
            s = ResourceStrings.StringTable.GetString2(144672)

            DatabaseModule.BindLookupControl(s, Me.cboBusinessSourceCategory, True, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144676), ex.Message, "")
        End Try
    End Sub

    Private Sub CalculateTotals()
        Dim whereclause1 As String = ""
        Dim whereclause2 As String = ""
        Dim whereclause3 As String = ""
        Dim sqlParams As Dictionary(Of String, String) = Nothing
        Try
            ' The running totals are zeroed here because SumChargesFromQuery only adds to them,
            ' and three queries below accumulate into the same fields.
            _occupancyChargeTotal = 0
            _rentalTotal = 0
            FixedSurcharge = 0
            FixedFee = 0
            _balance = 0
            _discount = 0
            ReservationType = 0
            _taxTotal = 0
            sqlParams = New Dictionary(Of String, String)

            ' This parameter holds the booking id as text for the tax query at the second step.
            sqlParams.Add(ResourceStrings.StringTable.GetString2(144680), CStr(_bookingId))

            whereclause3 = ResourceStrings.StringTable.GetString2(144684)
            whereclause2 = ResourceStrings.StringTable.GetString2(144688)
            ' Each charge query is whereclause2 + a middle piece + whereclause3. The second and
            ' third queries use different middle pieces and add a trailing piece.
            whereclause1 = whereclause2 + ResourceStrings.StringTable.GetString2(144692) + whereclause3

            SumChargesFromQuery(whereclause1)
            whereclause1 = ResourceStrings.StringTable.GetString2(144696)
            ' Val turns a non-numeric result into 0, so a missing result leaves the tax total at
            ' 0.
            _taxTotal = Val(DatabaseModule.QueryStringWithParameters(whereclause1, sqlParams))

            whereclause1 = whereclause2 + ResourceStrings.StringTable.GetString2(144700) + whereclause3 + ResourceStrings.StringTable.GetString2(144704)
            SumChargesFromQuery(whereclause1)

            whereclause1 = whereclause2 + ResourceStrings.StringTable.GetString2(144708) + whereclause3 + ResourceStrings.StringTable.GetString2(144712)
            SumChargesFromQuery(whereclause1)

            _isLocked = True
            ' The tax box shows _rentalTotal and the paid box shows _balance. Other charges are
            ' FixedSurcharge + FixedFee; for example, 15 and 5 display as 20 in AmountFormat.
            txtTotalOccupancyChargeAmt.Text = Format(_occupancyChargeTotal, AppState.AmountFormat)
            txtTotalOccupancyTaxAmt.Text = Format(_rentalTotal, AppState.AmountFormat)
            txtTotalOtherChargesAmt.Text = Format(FixedSurcharge + FixedFee, AppState.AmountFormat)
            txtTotalAmtPaid.Text = Format(_balance, AppState.AmountFormat)
            txtDiscountAmount.Text = Format(_discount, AppState.AmountFormat)
            ' A negative total is clamped before display; for example, -12.5 shows as 0 in the
            ' authorized box.
            If _taxTotal < 0 Then
                _taxTotal = 0
            End If
            txtTotalAmtPaid_Authorized.Text = Format(_taxTotal, AppState.AmountFormat)
            _isLocked = False

            ' One recalculation runs after the lock is released and covers all the writes above.
            RecalculateTotals()

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144716), ex.Message, "")
        Finally
            ' The parameter dictionary is emptied and released whether or not the queries
            ' succeeded.
            If Not sqlParams Is Nothing Then
                sqlParams.Clear()
                sqlParams = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the given SQL on the shared AppState.DbConnection with the booking id as parameter and
    ''' adds each row's columns into the form's totals. It never resets them, so callers zero them
    ''' first.
    ''' </summary>
    Private Sub SumChargesFromQuery(sql As String)
        'Total amount = sum of the (Total Background Charges + Total - deposit paid + Total other charges + occupancy tax)
        Dim sqlCommand As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Try
            sqlCommand = New SqlCommand
            With sqlCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Any SQL passed in must use this parameter name for the booking id.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(144720), _bookingId)
                dr = .ExecuteReader
                While dr.Read()
                    ' Each sum uses late-bound addition on reader values. A NULL column raises an
                    ' exception that goes to the Catch, and the totals keep what earlier rows
                    ' added.
                    ReservationType += dr(ResourceStrings.StringTable.GetString2(144724))
                    _occupancyChargeTotal += dr(ResourceStrings.StringTable.GetString2(144728))
                    _rentalTotal += dr(ResourceStrings.StringTable.GetString2(144732))
                    FixedSurcharge = FixedSurcharge + dr(ResourceStrings.StringTable.GetString2(144736))
                    FixedFee = FixedFee + dr(ResourceStrings.StringTable.GetString2(144740))
                    _balance += dr(ResourceStrings.StringTable.GetString2(144744))
                    _discount += dr(ResourceStrings.StringTable.GetString2(144748))
                End While
            End With
            ' The reader must be closed before returning because the next query runs on the same
            ' connection.
            dr.Close()
            dr = Nothing
        Catch ex As SqlException
            ' A SqlException also logs the SQL text and the booking id, while other exceptions log
            ' only the message. Neither is rethrown, so CalculateTotals goes on with whatever was
            ' summed.
            If dr IsNot Nothing Then dr.Close()
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144752), ex.Message, sql + ResourceStrings.StringTable.GetString2(144756) & _bookingId)
        Catch ex As Exception
            If dr IsNot Nothing Then dr.Close()
            AppState.HandleError(_errorPrefix + ResourceStrings.StringTable.GetString2(144760), ex.Message, "")
        End Try
    End Sub
End Class
