' Lets a user list, add, change and delete extra charges for one record, and keeps a running total
' both here and on the form that opened it. OpenForCharge stores the caller's ids and date window,
' then shows the form modally. Load builds chargesDAL and calls FillForm and LoadChargesGrid with
' aszmLoading False, so cascading control events do nothing until setup ends. Every edit to rate,
' quantity, tax flag or date passes through CalculateAmounts. The shared flags aszmIsOverrideRate,
' aszmIsRowLoading and aszmLoadDesc stop programmatic text writes from recalculating again. Add,
' Update, Delete and posting write through chargesDAL and reload the grid, and FormClosed picks
' its follow-up steps from ClosingAction.
Imports ComponentFactory.Krypton.Toolkit
Imports zaldetiaMessageBox
Imports Resources2

Public Class OtherChargesForm
    ''' <summary>
    ''' Each HandleError call in this form puts this value in front of its own context string.
    ''' </summary>
    Private aszmChildFormName As String = StringTable.GetString2(192548)
    ''' <summary>
    ''' Set by the caller before the form closes. FormClosed compares it with fixed strings to
    ''' choose its follow-up steps, then resets it to Nothing.
    ''' </summary>
    Public ClosingAction As String
    ''' <summary>
    ''' Created fresh in Load and set to Nothing in FormClosed. Between those points it is filled
    ''' property by property and then saved, updated or deleted through, so its properties carry
    ''' over from one save to the next.
    ''' </summary>
    Private chargesDAL As SalesEntry
    ''' <summary>
    ''' First argument of OpenForCharge. It is passed as the key to LoadGrid, BuildSchedule,
    ''' DeleteRecord and the closing calls, and is stored as Comment on each saved charge.
    ''' </summary>
    Private aszmMessage As String
    Private aszmOutletName As String
    ''' <summary>
    ''' Stays False for the whole of Load. While it is False, CalculateAmounts, the combo handlers,
    ''' CellClick, SelectionChanged and the date handler return at once. The total-amount handlers
    ''' also clear it for a moment so their own writes do not recalculate.
    ''' </summary>
    Private aszmLoading As Boolean
    Private aszmChargeID As Integer
    ''' <summary>
    ''' OpenForCharge fills only one of aszmFolioId, aszmResId and aszmTrasId, chosen by
    ''' aszmInterLockType. SetDateRange may fill the other two from the folio through LoadIdPair.
    ''' </summary>
    Private aszmFolioId As Integer
    Private aszmResId As Integer
    Private aszmTrasId As Integer
    Private aszmSplitId As Integer
    ''' <summary>
    ''' Tax percentage for the charge date, set by LoadTaxRate. Amounts are multiplied by it and
    ''' divided by 100, so 10 means ten percent.
    ''' </summary>
    Private aszmTaxInfo As Double
    ''' <summary>
    ''' Charge-type table filled in FillForm. LoadChargeTypeDetails looks rows up with Rows.Find,
    ''' which needs the table to have a primary key.
    ''' </summary>
    Private chargesDt As DataTable
    ''' <summary>
    ''' True while CalculateAmounts writes to the text boxes. The TextChanged handlers of rate,
    ''' quantity, amount and total return while it is set, so one recalculation does not start
    ''' another.
    ''' </summary>
    Private aszmIsOverrideRate As Boolean
    ''' <summary>
    ''' Set only around single CalculateAmounts calls. It makes CalculateAmounts keep the typed rate
    ''' instead of asking BuildSchedule for one.
    ''' </summary>
    Private aszmIsRateChangedManually As Boolean
    ''' <summary>
    ''' True while SelectionChanged copies a grid row into the editors. It blocks recalculation so
    ''' the stored row values are shown as they are.
    ''' </summary>
    Private aszmIsRowLoading As Boolean
    ''' <summary>
    ''' Starts from ReservationForm.ChargesPosted and turns True after any add, update, delete or
    ''' posting. FormClosed uses it to decide whether to create or amend entries, and writes it
    ''' back.
    ''' </summary>
    Private aszmIsChargesChanged As Boolean
    Private aszmRoomId As Integer
    Private aszmRoomTypeId As Integer
    Private aszmIsChecking As Boolean
    ''' <summary>
    ''' aszmFirstDate and aszmLastDate are stored as dates only. They bound the charge-date picker
    ''' and the recurrence end date.
    ''' </summary>
    Private aszmFirstDate As Date
    Private aszmLastDate As Date
    ''' <summary>
    ''' Mode number from the caller. Types 0, 1 and 4 work on the folio, 2 on the reservation and 3
    ''' on the transaction. It also selects which caller form gets the total and what happens on
    ''' close.
    ''' </summary>
    Private aszmInterLockType As Integer
    ''' <summary>
    ''' Recurrence unit read from the charge type. In btnAdd_Click, 1 counts days, 2 counts months
    ''' and 3 counts years. It is 1 when the charge type is not flagged to recur.
    ''' </summary>
    Private aszmReoccurRow As Integer
    ''' <summary>
    ''' Any nonzero value makes chkAll_CheckedChanged return. CellClick can then tick or clear
    ''' chkAll without changing every row's check box.
    ''' </summary>
    Private aszmCurrentSortRow As Integer
    Private aszmCurrentRow As Integer = 0
    ''' <summary>
    ''' True when BuildSchedule reports a schedule. The rate box then becomes read-only, and Add
    ''' saves one record for each schedule row.
    ''' </summary>
    Private aszmIsRateValid As Boolean = False
    ''' <summary>
    ''' Schedule rows from BuildSchedule. Both save branches of btnAdd_Click read from it, so
    ''' BuildSchedule must have run for the current charge before Add.
    ''' </summary>
    Private aszmReoccurDt As DataTable
    ''' <summary>
    ''' True after a saved grid row has been loaded for editing. CalculateAmounts then uses rate
    ''' times quantity, and Add recalculates and compares before saving.
    ''' </summary>
    Private aszmIsRateCalculate As Boolean = False
    ''' <summary>
    ''' Becomes True only after a charge-type row has been found. Until then CalculateAmounts and
    ''' the total back-calculation return without changing anything.
    ''' </summary>
    Private aszmLoadDesc As Boolean
    ''' <summary>
    ''' Remark text saved after each quantity change. Add compares it with the current remark to
    ''' choose between the schedule's remark and the user's own text.
    ''' </summary>
    Private aszmRemark As String
    Private aszmHideOnFolio As Boolean
    ''' <summary>
    ''' Table rate of the selected charge type. If the rate box differs from it, a quantity or
    ''' tax-flag change treats the rate as typed by hand.
    ''' </summary>
    Private aszmOldRate As Double = 0.0

    ''' <summary>
    ''' FillForm reads this flag during Load, so SetHideOnFolio must be called before OpenForCharge
    ''' shows the form.
    ''' </summary>
    Public Function GetHideOnFolio() As Boolean
        Return aszmHideOnFolio
    End Function

    Public Sub SetHideOnFolio(ByVal value As Boolean)
        aszmHideOnFolio = value
    End Sub

    ''' <summary>
    ''' Stores the caller's context and opens the form modally. Load, FillForm and the first grid
    ''' load all run inside the ShowDialog call, so every field they read must be set above it.
    ''' </summary>
    Public Sub OpenForCharge(ByVal szMain As String, ByVal nChargeType As Integer, ByVal nSourceID As Integer, ByVal nResId As Integer, ByVal nResRoomId As Integer, ByVal nRoomtypeId As Integer, ByVal szUserName As String, ByVal FirstDate As DateTime, ByVal LastDate As DateTime, ByVal isChecking As Boolean)
        Try
            aszmMessage = szMain
            aszmInterLockType = nChargeType
            ' Any charge type other than 0 to 4 sets none of the three ids. SetDateRange then sets
            ' the earliest date from the first date and the business date only.
            If aszmInterLockType = 1 Or aszmInterLockType = 4 Or aszmInterLockType = 0 Then
                aszmFolioId = nSourceID
            ElseIf aszmInterLockType = 2 Then
                aszmResId = nSourceID
            ElseIf aszmInterLockType = 3 Then
                aszmTrasId = nSourceID
            End If

            ' The value passed as nResId is stored in aszmSplitId, which later becomes EndNumber
            ' on saved charges and is passed to the closing and posting calls.
            aszmSplitId = nResId
            ' A user name equal to AppState.DeviceLocation, ignoring case, leaves the guest-name
            ' box blank.
            If UCase(szUserName) = UCase(AppState.DeviceLocation) Then
                aszmOutletName = ""
            Else
                aszmOutletName = szUserName
            End If
            aszmRoomId = nResRoomId
            aszmRoomTypeId = nRoomtypeId
            aszmIsChecking = isChecking
            ' Dropping the time part lets the date comparisons and the DateDiff counts in this
            ' form work in whole days.
            aszmFirstDate = FirstDate.Date
            aszmLastDate = LastDate.Date
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(192924), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the grid for aszmMessage, refreshes the row-count heading and the totals, and leaves
    ''' no row selected.
    ''' </summary>
    Private Sub LoadChargesGrid()
        Try
            chargesDAL.LoadGrid(aszmMessage, dgOtherCharges)
            gbMiddle.ValuesSecondary.Heading = dgOtherCharges.RowCount & MessageCatalog.GetMessage(105, StringTable.GetString2(192928))

            UpdateTotals()
            ' Unselecting the row raises SelectionChanged. That handler then finds no selected row
            ' and returns, so the editors keep what they hold.
            If dgOtherCharges.SelectedRows.Count > 0 Then
                dgOtherCharges.SelectedRows(0).Selected = False
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(192932), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the picker's earliest date, latest date and starting value. The earliest date comes
    ''' from the linked transaction or reservation when one exists.
    ''' </summary>
    Private Sub SetDateRange()
        Dim szMinDate As String
        Dim szMaxDate As String = ""
        szMinDate = ""
        If aszmFolioId > 0 Then 'From Charge Folio
            DatabaseModule.LoadIdPair(aszmFolioId, aszmResId, aszmTrasId)
            ' A transaction id takes priority over a reservation id when both are known for the
            ' folio.
            If aszmTrasId > 0 Then
                szMaxDate = DatabaseModule.GetStringById(aszmTrasId)
            ElseIf aszmResId > 0 Then
                szMaxDate = DatabaseModule.GetStringByIdWithFallback(aszmResId)
            End If
            ' An empty lookup result falls back to the stay's first date. Otherwise the returned
            ' string is formatted as a date before CDate reads it.
            If szMaxDate = "" Then
                szMinDate = CStr(aszmFirstDate.Date)
            Else
                szMinDate = DateFormatting.FormatDate(szMaxDate, True, True, True)
            End If
        ElseIf aszmResId > 0 Then 'From Client Folio or Reservation
            szMaxDate = DatabaseModule.GetStringByIdWithFallback(aszmResId)
            If szMaxDate = "" Then
                szMinDate = CStr(aszmFirstDate.Date)
            Else
                szMinDate = DateFormatting.FormatDate(szMaxDate, True, True, True)
            End If
        ElseIf aszmTrasId > 0 Then 'From Totals
            szMaxDate = DatabaseModule.GetStringById(aszmTrasId)
            If szMaxDate = "" Then
                szMinDate = CStr(aszmFirstDate.Date)
            Else
                szMinDate = DateFormatting.FormatDate(szMaxDate, True, True, True)
            End If
        ElseIf AppState.ReferenceDate.Date > aszmFirstDate.Date Then
            szMinDate = CStr(aszmFirstDate.Date)
        Else
            szMinDate = CStr(AppState.ReferenceDate.Date)
        End If
        With dtpChargeDate
            ' DateTimePicker throws ArgumentOutOfRangeException when MaxDate is set below MinDate
            ' or Value falls outside the range. MinDate is therefore set first, and the value
            ' chosen below stays inside the range.
            .MinDate = CDate(szMinDate)
            ' The latest date is the later of last date and business date. Last date 15 Mar with
            ' business date 10 Mar gives 15 Mar.
            If aszmLastDate.Date > AppState.ReferenceDate.Date Then
                .MaxDate = aszmLastDate
            Else
                .MaxDate = AppState.ReferenceDate.Date
            End If

            ' A one-day window starts on that day. A window holding the business date starts on
            ' the business date, and a future window starts on its first day. A window wholly in
            ' the past starts the day before its last date, so 1 to 5 Mar with business date 10
            ' Mar starts on 4 Mar.
            If aszmFirstDate.Date = aszmLastDate.Date Then
                .Value = aszmFirstDate.Date
            ElseIf aszmFirstDate.Date <= AppState.ReferenceDate.Date And aszmLastDate.Date >= AppState.ReferenceDate Then
                .Value = AppState.ReferenceDate.Date
            ElseIf aszmFirstDate.Date >= AppState.ReferenceDate.Date Then
                .Value = aszmFirstDate.Date
            Else
                .Value = aszmLastDate.Date.AddDays(-1)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Resets every editor, then fills rate, unit, tax flag and recurrence from the selected charge
    ''' type's row, recalculates, and reloads the tax percentage.
    ''' </summary>
    Private Sub LoadChargeTypeDetails()
        Try
            ' Clearing aszmLoadDesc first makes the text writes below, which raise TextChanged,
            ' pass through CalculateAmounts without effect until a row is found.
            aszmLoadDesc = False
            aszmIsRateValid = False
            txtRate.ReadOnly = aszmIsRateValid
            txtRate.TabStop = Not (txtRate.ReadOnly)
            ' With nothing selected, SelectedValue is Nothing and CInt gives 0, so the row lookup
            ' runs with 0.
            aszmChargeID = CInt(cboChargeType.SelectedValue)

            txtRate.Text = Format(0, StringTable.GetString2(192936))
            txtQty.Text = StringTable.GetString2(192940)
            txtAmount.Text = Format(0, StringTable.GetString2(192944))
            txtTaxAmount.Text = Format(0, StringTable.GetString2(192948))
            txtTotalAmount.Text = Format(0, AppState.AmountFormat)
            txtVoucherNo.Text = ""
            txtRemark.Text = ""
            chkReoccur.Checked = False
            chkTaxCount.Checked = True
            chkReoccur.Enabled = False

            Dim datalist As DataRow = chargesDt.Rows.Find(aszmChargeID)

            If Not datalist Is Nothing Then
                txtRate.Text = Format(datalist(StringTable.GetString2(192952)), AppState.AmountFormat)
                ' Reading back the formatted text makes later comparisons with Val of the rate box
                ' match while the user leaves the rate alone.
                aszmOldRate = CDbl(txtRate.Text)

                lblMeasure.Text = Mid(CStr(datalist(StringTable.GetString2(192956))), 1, 6)
                If datalist(StringTable.GetString2(192960)) = False Then
                    chkTaxCount.Checked = False
                End If
                ' The recurrence box can be used only when a charge-type row was found.
                chkReoccur.Enabled = True
                If datalist(StringTable.GetString2(192964)) = True Then
                    chkReoccur.Checked = True
                    aszmReoccurRow = CInt(datalist(StringTable.GetString2(192968)))
                Else
                    aszmReoccurRow = 1
                End If

                aszmLoadDesc = True
                ' This calculation uses the aszmTaxInfo already loaded. LoadTaxRate refreshes it
                ' just after.
                CalculateAmounts()
            End If

            LoadTaxRate()

        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(192972), ex.Message, "")
        End Try
    End Sub

    Private Sub LoadTaxRate()
        Try
            ' Sets aszmTaxInfo for the charge date: the business date gives OutputAmount01,
            ' later dates OutputAmount02, and earlier dates a value computed for that date.
            ' This runs from FillForm, LoadChargeTypeDetails and when the charge date
            ' changes.
            If DateFormatting.FormatDate(CStr(dtpChargeDate.Value), False, True, True) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then 'Current business date
                aszmTaxInfo = AppState.OutputAmount01
            ElseIf DateFormatting.FormatDate(CStr(dtpChargeDate.Value), False, True, True) > DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) Then
                aszmTaxInfo = AppState.OutputAmount02
            Else
                aszmTaxInfo = AppState.RunDailyTotalsProcedure(dtpChargeDate.Value)
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(192976), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form before the first grid load. Order matters: chargesDt is filled before
    ''' LoadChargeTypeDetails reads it, SetDateRange sets the date before LoadTaxRate and the rights
    ''' checks read it, and categories are bound before LoadChargeTypes filters on the chosen
    ''' category.
    ''' </summary>
    Private Sub FillForm()
        Dim szQuery As String = ""
        Dim szRoomName As String
        Try
            ' Starts from the caller's flag, so closing without edits writes the same value back.
            If Not My.Forms.ReservationForm.ChargesPosted Then
                aszmIsChargesChanged = False
            Else
                aszmIsChargesChanged = True
            End If
            chargesDt = New DataTable
            chargesDAL.LoadTable(chargesDt)
            With dtpChargeDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                SetDateRange()
            End With
            ' Places chkAll over the header of the check column, half the header height down less
            ' 5 pixels and 3 pixels in from the left.
            chkAll.Top = CInt(dgOtherCharges.Location.Y + dgOtherCharges.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = dgOtherCharges.Location.X + 3
            aszmCurrentSortRow = 0
            lblMeasure.Text = ""
            txtGuestName.Text = aszmOutletName
            txtAmount.Text = ""
            txtTaxAmount.Text = ""
            txtTotalAmount.Text = ""
            txtVoucherNo.Text = ""
            txtRemark.Text = ""
            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetMessage(106, StringTable.GetString2(192980)) & Format(0, AppState.AmountFormat)
            szRoomName = ""
            ' The heading's room name is looked up by room type when one is given, and by room id
            ' otherwise.
            If aszmRoomId > 0 Then
                If aszmRoomTypeId > 0 Then
                    szQuery = StringTable.GetString2(192984) & CStr(aszmRoomTypeId)
                Else
                    szQuery = StringTable.GetString2(192988) & CStr(aszmRoomId)
                End If
                szRoomName = DatabaseModule.QueryString(szQuery)
                gbTop.ValuesPrimary.Description = AppState.AppName & MessageCatalog.GetMessage(733, StringTable.GetString2(192992)) & szRoomName
            Else
                gbTop.ValuesPrimary.Description = ""
            End If
            LoadTaxRate()
            szQuery = StringTable.GetString2(192996)
            DatabaseModule.BindLookupControl(szQuery, cboCategory, False, False)
            LoadChargeTypes()
            ' Setting the index raises SelectedIndexChanged while aszmLoading is still False, so
            ' the handler returns. LoadChargeTypeDetails is called directly below for that reason.
            If cboChargeType.Items.Count > 0 Then
                cboChargeType.SelectedIndex = 0
            End If
            LoadChargeTypeDetails()
            btnUpdate.Enabled = False
            ' AddChargeRight, UpdateChargeRight and DeleteChargeRight switch add, update and delete
            ' on. Unless the matching BackDated right is 1, each is turned off when the charge date
            ' is before the business date.
            If AppState.AddChargeRight = 1 Then
                btnAdd.Enabled = True
                If AppState.AddBackDatedChargeRight <> 1 Then
                    If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                        btnAdd.Enabled = False
                    End If
                End If
            Else
                btnAdd.Enabled = False
            End If
            If AppState.UpdateChargeRight = 1 Then
                btnUpdate.Enabled = True
                If AppState.UpdateBackDatedChargeRight <> 1 Then
                    If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                        btnUpdate.Enabled = False
                    End If
                End If
            Else
                btnUpdate.Enabled = False
            End If
            If AppState.DeleteChargeRight = 1 Then
                btnDelete.Enabled = True
                If AppState.DeleteBackDatedChargeRight <> 1 Then
                    If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                        btnDelete.Enabled = False
                    End If
                End If
            Else
                btnDelete.Enabled = False
            End If
            ' The box shows the opposite of aszmHideOnFolio.
            chkIsDisplayOnFolio.Checked = Not aszmHideOnFolio
            ' The posting link shows only when AppState.IsUtc is set and the form works on a folio
            ' in charge type 1.
            If AppState.IsUtc Then
                If aszmInterLockType = 1 And aszmFolioId > 0 Then
                    lblUnpostedcall.Visible = True
                Else
                    lblUnpostedcall.Visible = False
                End If
            Else
                lblUnpostedcall.Visible = False
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193000), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds cboChargeType with three named values: the current date string, the business date
    ''' string and the chosen category. It picks one of two query strings by date.
    ''' </summary>
    Private Sub LoadChargeTypes()
        Dim aszmSearchOption As Dictionary(Of String, String)
        Try
            aszmSearchOption = New Dictionary(Of String, String)
            Dim aszmDateType As String
            ' Val reads the leading number of each date string, so the test is numeric. The first
            ' query is used only when the current date string is the larger number.
            If Val(AppState.CurrentDateStringFormat) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                aszmDateType = StringTable.GetString2(193004)
            Else
                aszmDateType = StringTable.GetString2(193008)
            End If
            aszmSearchOption.Add(StringTable.GetString2(193012), AppState.CurrentDateStringFormat)
            aszmSearchOption.Add(StringTable.GetString2(193016), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            aszmSearchOption.Add(StringTable.GetString2(193020), CStr(cboCategory.SelectedValue))

            ' Rebinding changes the selected item. Once aszmLoading is True, that reloads the
            ' charge details through cboChargeType_SelectedIndexChanged.
            DatabaseModule.BindLookupWithParameters(aszmDateType, cboChargeType, aszmSearchOption, False, False)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193024), ex.Message, "")
        Finally
            aszmSearchOption = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Works out rate, amount, tax and total from the editors. The rate comes from the first case
    ''' that applies: zero quantity, a rate typed by hand, a new schedule from BuildSchedule, or
    ''' rate times quantity for a loaded row. Tax then follows the date rule.
    ''' </summary>
    Private Sub CalculateAmounts()
        Dim aszmFinalAmt As Double
        Dim aszmAmount As Double
        Dim aszmTotal As Double = 0.0
        aszmFinalAmt = 0.0
        aszmAmount = 0.0
        Dim szRateRemark As String = ""
        Try
            ' Returns until the form has loaded, while a grid row is being copied in, and until a
            ' charge-type row has been found.
            If Not aszmLoading Or aszmIsRowLoading Or Not aszmLoadDesc Then Exit Sub
            ' Held True until the end so the text writes below do not re-enter through the
            ' TextChanged handlers.
            aszmIsOverrideRate = True
            aszmIsRateValid = False

            If Not aszmIsRateCalculate Then
                txtRate.ForeColor = Color.Black
            End If
            ' A quantity of zero, or text that Val reads as zero, takes priority over every other
            ' rate source.
            If Val(txtQty.Text) = 0 Then
                aszmFinalAmt = 0.0
            ElseIf aszmIsRateChangedManually Then
                aszmFinalAmt = Val(txtRate.Text)
            ElseIf Not aszmIsRowLoading And Not aszmIsRateCalculate Then
                ' After the call, the code reads aszmAmount, aszmIsRateValid, aszmReoccurDt and
                ' szRateRemark as its results. The two Boolean arguments say whether the charge
                ' type is 3 and whether a room type was given.
                chargesDAL.BuildSchedule(aszmMessage, CInt(cboChargeType.SelectedValue), CInt(Val(txtQty.Text)), dtpChargeDate.Value.Date, chkTaxCount.Checked, aszmTaxInfo, CBool(IIf(aszmInterLockType = 3, True, False)), CBool(IIf(aszmRoomTypeId > 0, True, False)), aszmAmount, aszmFinalAmt, aszmIsRateValid, aszmReoccurDt, szRateRemark)
                ' A valid schedule puts a fixed text in the rate box and locks it. Otherwise the
                ' computed rate is shown, in red when BuildSchedule returned a remark.
                If aszmIsRateValid Then
                    txtRate.Text = StringTable.GetString2(193028)
                Else
                    txtRate.Text = Format(aszmAmount, StringTable.GetString2(193032))
                    If szRateRemark <> "" Then txtRate.ForeColor = Color.Red
                End If
                txtRate.ReadOnly = aszmIsRateValid
                txtRate.TabStop = Not (txtRate.ReadOnly)
                txtRemark.Text = szRateRemark
            Else
                aszmFinalAmt = Val(txtRate.Text) * Val(txtQty.Text)
            End If

            ' The amount is always rebuilt from the rate box times quantity, so an amount typed
            ' into txtAmount is replaced. Rate 120.50 with quantity 3 gives 361.50 before
            ' formatting.
            aszmAmount = Val(txtRate.Text)
            txtAmount.Text = Format(aszmAmount * Val(txtQty.Text), StringTable.GetString2(193036))
            txtTaxAmount.Text = Format(0, StringTable.GetString2(193040))

            aszmAmount = Val(txtAmount.Text)
            ' Tax uses OutputAmount01 on the business date, OutputAmount02 after it and
            ' aszmTaxInfo before it, the same split as LoadTaxRate. An amount of 361.50 at 10
            ' gives 36.15 tax and a 397.65 total, before formatting.
            If chkTaxCount.Checked Then
                If dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                    txtTaxAmount.Text = Format(aszmAmount * AppState.OutputAmount01 / 100, StringTable.GetString2(193044))
                ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                    txtTaxAmount.Text = Format(aszmAmount * AppState.OutputAmount02 / 100, StringTable.GetString2(193048))
                ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                    txtTaxAmount.Text = Format(aszmAmount * aszmTaxInfo / 100, StringTable.GetString2(193052))
                End If
            End If

            ' Rounding through Format and CDbl keeps the total at the precision of its format
            ' string.
            aszmTotal = CDbl(Format(Val(txtAmount.Text) + Val(txtTaxAmount.Text), StringTable.GetString2(193056)))

            txtTotalAmount.Text = Format(aszmTotal, AppState.AmountFormat)
            txtTaxAmount.Text = Format(Val(txtTaxAmount.Text), StringTable.GetString2(193060))
            aszmIsOverrideRate = False

        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193064), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds column 11 of every grid row, rounding to AmountFormat after each step. It shows the sum
    ''' and pushes it to the calling form chosen by charge type.
    ''' </summary>
    Private Sub UpdateTotals()
        Dim aszmTotalCharges As Double
        Dim nmi As Integer
        Try
            aszmTotalCharges = 0.0
            For nmi = 0 To dgOtherCharges.Rows.Count - 1
                ' Val reads an empty or non-numeric cell as 0, so such rows add nothing.
                aszmTotalCharges = CDbl(Format(aszmTotalCharges + Val(dgOtherCharges.Rows(nmi).Cells(11).Value), AppState.AmountFormat))
            Next
            gbMiddle.ValuesSecondary.Heading = dgOtherCharges.RowCount & MessageCatalog.GetMessage(105, StringTable.GetString2(193068))
            gbMiddle.ValuesSecondary.Description = MessageCatalog.GetMessage(106, StringTable.GetString2(193072)) & Format(aszmTotalCharges, AppState.AmountFormat)
            ' Types 0 to 3 update ReservationForm and type 4 updates CheckOutFolioForm. Other
            ' values, such as 5, change only this form's labels.
            If aszmInterLockType = 1 Or aszmInterLockType = 2 Or aszmInterLockType = 0 Or aszmInterLockType = 3 Then
                My.Forms.ReservationForm.txtTotalOtherChargesAmt.Text = Format(aszmTotalCharges, AppState.AmountFormat) ' To Update total charges textbox caption.
            ElseIf aszmInterLockType = 4 Then
                My.Forms.CheckOutFolioForm.SetOtherChargesAmount(CDbl(Format(aszmTotalCharges, AppState.AmountFormat)))
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193076), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Called once from Load. A second call would attach every handler twice. The grid's Click is
    ''' routed to the selection handler so clicking the already selected row loads it again.
    ''' </summary>
    Private Sub AttachHandlers()
        AddHandler txtRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtQty.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTaxAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTotalAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtVoucherNo.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtRemark.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler dgOtherCharges.Click, AddressOf dgOtherCharges_SelectionChanged
    End Sub

    Private Sub OtherChargesForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' The first ClosingAction value writes the change flag back to ReservationForm. Two other
    ''' values, when charges changed, create entries for types 1, 4 and 5 or amend them for type 2.
    ''' A separate case-insensitive test on two values runs LoadAndCalculateRecord.
    ''' </summary>
    Private Sub OtherChargesForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If ClosingAction = StringTable.GetString2(193080) Then
                My.Forms.ReservationForm.ChargesPosted = aszmIsChargesChanged
            ElseIf ClosingAction = StringTable.GetString2(193084) Or ClosingAction = StringTable.GetString2(193088) Then
                If aszmIsChargesChanged Then
                    If aszmInterLockType = 1 Or aszmInterLockType = 4 Or aszmInterLockType = 5 Then
                        chargesDAL.TryCreateEntry(aszmMessage, aszmFolioId, aszmRoomId, aszmSplitId, aszmLastDate, 0)
                    ElseIf aszmInterLockType = 2 Then
                        chargesDAL.TryAmendEntry(aszmMessage, aszmResId, aszmRoomId, aszmSplitId, aszmLastDate)
                    End If
                End If
            End If

            If UCase(ClosingAction) = UCase(StringTable.GetString2(193092)) Or UCase(ClosingAction) = UCase(StringTable.GetString2(193096)) Then
                DatabaseModule.LoadAndCalculateRecord(aszmFolioId, aszmResId, aszmTrasId)
            End If

            ' Clearing ClosingAction and releasing the table and chargesDAL leave nothing from
            ' this showing for the next one. Load and FillForm build both again.
            ClosingAction = Nothing
            chargesDt.Clear()
            chargesDt = Nothing
            chargesDAL = Nothing

        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193100), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps aszmLoading False while everything is built, so the cascading events are ignored. It
    ''' sets it True only at the end and then runs CalculateAmounts once, because the call inside
    ''' LoadChargeTypeDetails returned early during setup.
    ''' </summary>
    Private Sub OtherChargesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            aszmLoading = False

            Me.Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome
            ' Above 96 DPI the top header gets tighter padding.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If

            AttachHandlers()

            chargesDAL = New SalesEntry
            FillForm()
            btnUpdate.Enabled = False
            ReplaceCaptions()
            LoadChargesGrid()
            dtpChargeDate.Focus()
            aszmLoading = True
            CalculateAmounts()
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193104), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' CalculateAmounts writes txtAmount again from rate times quantity, so the amount box follows
    ''' those two fields.
    ''' </summary>
    Private Sub txtAmount_TextChanged(sender As Object, e As EventArgs) Handles txtAmount.TextChanged
        Try
            If aszmIsOverrideRate Or aszmIsRowLoading Then Exit Sub
            CalculateAmounts()
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193108), ex.Message, "")
        End Try
    End Sub

    Private Sub txtAmount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAmount.KeyPress
        Try
            ' The helper's result becomes e.Handled, and a True value throws the key away. Each
            ' numeric box passes its own pair of flags.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtAmount, True, False)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193112), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the entered charge. Before saving, an edited row is recalculated and confirmed.
    ''' Afterwards it may offer to generate the recurring entries that remain before the stay's last
    ''' night, then reloads the grid and resets the editors.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim ChargeData As Dictionary(Of String, String)
        Dim aszmreoccur As Boolean
        Dim amt As Double
        Dim enddate As Date
        Dim aszmOverrideRate As Double
        Dim drindex As Integer
        Dim reoccurFrequency As Integer
        Dim datediff As Integer
        Dim datediffInput As String
        Dim adding As CheckInInfoLoader
        Dim defaultColor As System.Drawing.Color

        Try
            ' Val reads an empty box as 0, so a blank quantity is refused the same way as zero.
            If Val(txtQty.Text) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(621, StringTable.GetString2(193116)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Information)
                txtQty.Focus()
                Exit Sub
            End If
            amt = Val(txtTotalAmount.Text)
            ChargeData = New Dictionary(Of String, String)
            ' Clearing the edit-mode flag before CalculateAmounts makes BuildSchedule run again. A
            ' loaded row at rate 100 that the schedule now prices at 110 therefore triggers the
            ' prompt.
            If aszmIsRateCalculate Then
                aszmIsRateCalculate = False
                aszmOverrideRate = Val(txtRate.Text)

                CalculateAmounts()

                ' Answering No restores the earlier rate, keeps edit mode and saves nothing.
                If aszmReoccurDt.Rows.Count > 1 Or aszmOverrideRate <> Val(txtRate.Text) Then
                    If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(622, StringTable.GetString2(193120)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Exclamation) = DialogResult.No Then
                        aszmIsRateCalculate = True
                        txtRate.ReadOnly = False
                        txtRate.Text = Format(aszmOverrideRate, StringTable.GetString2(193124))
                        Exit Sub
                    End If
                End If
            End If
            ' With a valid schedule, each schedule row is saved as its own charge. Quantity,
            ' price, discount, total, balance, remark and void flag come from the row's columns.
            If aszmIsRateValid Then
                For drindex = 0 To aszmReoccurDt.Rows.Count - 1
                    With chargesDAL
                        .Date = dtpChargeDate.Value.Date
                        .Reference = cboChargeType.Text
                        .Remarks = txtVoucherNo.Text
                        .Sequence = CInt(Val(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193128))))
                        .Price = CDbl(Format(Val(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193132))), StringTable.GetString2(193136)))
                        .Discount = CDbl(Format(Val(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193140))), StringTable.GetString2(193144)))
                        ' Tax is saved as the percentage, not an amount, chosen by the same date
                        ' rule as CalculateAmounts.
                        If dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                            .Tax = CDbl(Format(AppState.OutputAmount01, AppState.AmountFormat))
                        ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                            .Tax = CDbl(Format(AppState.OutputAmount02, AppState.AmountFormat))
                        ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                            .Tax = CDbl(Format(aszmTaxInfo, AppState.AmountFormat))
                        End If
                        .Total = CDbl(Format(Val(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193148))), StringTable.GetString2(193152)))

                        ' IsPaid follows the recurrence box, IsCredit is the reverse of the tax
                        ' box, and IsLocked follows the display-on-folio box.
                        .IsPaid = CBool(IIf(chkReoccur.CheckState = CheckState.Checked, True, False))
                        .IsCredit = CBool(IIf(chkTaxCount.CheckState = CheckState.Checked, False, True))
                        .Balance = CDbl(Format(Val(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193156))), AppState.AmountFormat))
                        ' A remark left as it was at the last quantity change takes the schedule's
                        ' remark. An edited remark is saved as typed.
                        If aszmRemark = txtRemark.Text Then
                            .Reason = CStr(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193160)))
                        Else
                            .Reason = txtRemark.Text
                        End If

                        .IsVoid = CBool(aszmReoccurDt.Rows(drindex)(StringTable.GetString2(193164)))

                        .Units = aszmChargeID

                        ' StartNumber uses the same id as OpenForCharge chose. Type 5 sets no
                        ' StartNumber here.
                        If aszmInterLockType = 1 Or aszmInterLockType = 4 Or aszmInterLockType = 0 Then
                            .StartNumber = aszmFolioId
                        ElseIf aszmInterLockType = 2 Then
                            .StartNumber = aszmResId
                        ElseIf aszmInterLockType = 3 Then
                            .StartNumber = aszmTrasId
                        End If

                        .EndNumber = aszmSplitId
                        .IsCancelled = False
                        .IsLocked = CBool(IIf(chkIsDisplayOnFolio.CheckState = CheckState.Checked, True, False))
                        .Comment = aszmMessage
                    End With
                    ' Save runs on each pass, after every property has been set again for that
                    ' schedule row.
                    chargesDAL.Save()
                Next
            Else
                ' Without a schedule, a single charge is saved from the editors. Quantity goes to
                ' Sequence, rate to Price, amount to Discount, tax amount to Total and total to
                ' Balance.
                With chargesDAL
                    .Date = dtpChargeDate.Value.Date
                    .Reference = cboChargeType.Text
                    .Remarks = txtVoucherNo.Text
                    .Sequence = CInt(Val(txtQty.Text))
                    .Price = CDbl(Format(Val(txtRate.Text), StringTable.GetString2(193168)))
                    .Discount = CDbl(Format(Val(txtAmount.Text), StringTable.GetString2(193172)))
                    If dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                        .Tax = CDbl(Format(AppState.OutputAmount01, AppState.AmountFormat))
                    ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                        .Tax = CDbl(Format(AppState.OutputAmount02, AppState.AmountFormat))
                    ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                        .Tax = CDbl(Format(aszmTaxInfo, AppState.AmountFormat))
                    End If
                    .Total = CDbl(Format(Val(txtTaxAmount.Text), StringTable.GetString2(193176)))

                    .IsPaid = CBool(IIf(chkReoccur.CheckState = CheckState.Checked, True, False))
                    .IsCredit = CBool(IIf(chkTaxCount.CheckState = CheckState.Checked, False, True))
                    .Balance = CDbl(Format(Val(txtTotalAmount.Text), AppState.AmountFormat))
                    If aszmRemark = txtRemark.Text Then
                        ' This branch also reads row 0 of aszmReoccurDt, so a schedule table must
                        ' exist.
                        .Reason = CStr(aszmReoccurDt.Rows(0)(StringTable.GetString2(193180)))
                    Else
                        .Reason = txtRemark.Text
                    End If

                    .IsVoid = CBool(aszmReoccurDt.Rows(0)(StringTable.GetString2(193184)))

                    .Units = aszmChargeID

                    If aszmInterLockType = 1 Or aszmInterLockType = 4 Or aszmInterLockType = 0 Then
                        .StartNumber = aszmFolioId
                    ElseIf aszmInterLockType = 2 Then
                        .StartNumber = aszmResId
                    ElseIf aszmInterLockType = 3 Then
                        .StartNumber = aszmTrasId
                    End If

                    .EndNumber = aszmSplitId
                    .IsCancelled = False
                    .IsLocked = CBool(IIf(chkIsDisplayOnFolio.CheckState = CheckState.Checked, True, False))
                    .Comment = aszmMessage
                End With
                chargesDAL.Save()
            End If
            aszmreoccur = False
            ' The recurrence window ends the night before the last date. The scalar query gets the
            ' day after the charge date, that end date, the charge id and aszmMessage.
            enddate = aszmLastDate.AddDays(-1)
            If chkReoccur.Checked = True Then
                reoccurFrequency = 0
                datediff = 0
                datediffInput = StringTable.GetString2(193188)

                ChargeData.Add(StringTable.GetString2(193192), DateFormatting.FormatDate(CStr(DateAdd(DateInterval.Day, 1, dtpChargeDate.Value)), False, True, True))
                ChargeData.Add(StringTable.GetString2(193196), DateFormatting.FormatDate(CStr(enddate), False, True, True))
                ChargeData.Add(StringTable.GetString2(193200), CStr(aszmChargeID))
                ChargeData.Add(StringTable.GetString2(193204), aszmMessage)
                reoccurFrequency = CInt(DatabaseModule.ExecuteScalarString(datediffInput, ChargeData))
                If aszmReoccurRow = 1 Then
                    ' Daily case: a charge on 10 Mar with last date 15 Mar ends on 14 Mar, giving
                    ' 4 days. A scalar result below 4 offers generation.
                    datediff = CInt(Microsoft.VisualBasic.DateDiff(DateInterval.Day, dtpChargeDate.Value, enddate))
                    If reoccurFrequency < datediff Then
                        aszmreoccur = True
                    End If
                ElseIf aszmReoccurRow = 2 Then
                    ' DateDiff counts month boundaries crossed. One is taken off when the end day
                    ' comes before the charge day, and month ends count as equal. 15 Jan to 10 Apr
                    ' gives 3 less 1, so 2; 31 Jan to 30 Apr stays 3.
                    datediff = CInt(Microsoft.VisualBasic.DateDiff(DateInterval.Month, dtpChargeDate.Value, enddate))
                    If Microsoft.VisualBasic.DateDiff(DateInterval.Month, dtpChargeDate.Value, enddate) > 1 Then
                        aszmreoccur = True
                        If dtpChargeDate.Value.Day = DateTime.DaysInMonth(dtpChargeDate.Value.Year, dtpChargeDate.Value.Month) Then
                            If enddate.Day <> DateTime.DaysInMonth(enddate.Year, enddate.Month) Then
                                datediff = datediff - 1
                            End If
                        Else
                            If enddate.Day < dtpChargeDate.Value.Day Then
                                datediff = datediff - 1
                            End If
                        End If
                    ElseIf Microsoft.VisualBasic.DateDiff(DateInterval.Month, dtpChargeDate.Value, enddate) = 1 Then
                        If dtpChargeDate.Value.Day = DateTime.DaysInMonth(dtpChargeDate.Value.Year, dtpChargeDate.Value.Month) Then
                            If enddate.Day = DateTime.DaysInMonth(enddate.Year, enddate.Month) Then
                                aszmreoccur = True
                            Else
                                datediff = datediff - 1
                            End If
                        Else
                            If enddate.Day >= dtpChargeDate.Value.Day Then
                                aszmreoccur = True
                            Else
                                datediff = datediff - 1
                            End If
                        End If
                    End If
                ElseIf aszmReoccurRow = 3 Then
                    ' Years use the same boundary counting as months, cut by one when the end
                    ' month and day come before the charge month and day.
                    datediff = CInt(Microsoft.VisualBasic.DateDiff(DateInterval.Year, dtpChargeDate.Value, enddate))
                    If Microsoft.VisualBasic.DateDiff(DateInterval.Year, dtpChargeDate.Value, enddate) > 1 Then
                        aszmreoccur = True
                        If enddate.Month < dtpChargeDate.Value.Month OrElse (enddate.Month = dtpChargeDate.Value.Month AndAlso enddate.Day < dtpChargeDate.Value.Day) Then
                            datediff = datediff - 1
                        End If
                    ElseIf Microsoft.VisualBasic.DateDiff(DateInterval.Year, dtpChargeDate.Value, enddate) = 1 Then
                        ' With one year boundary, a later end month recurs at once and an earlier
                        ' one never does. In the same month, February treats month ends as equal:
                        ' a charge on 29 Feb 2024 with end 28 Feb 2025 recurs.
                        If enddate.Month > dtpChargeDate.Value.Month Then
                            aszmreoccur = True
                        ElseIf enddate.Month = dtpChargeDate.Value.Month Then
                            If enddate.Month = 2 Then
                                If dtpChargeDate.Value.Day = DateTime.DaysInMonth(dtpChargeDate.Value.Year, dtpChargeDate.Value.Month) Then
                                    If enddate.Day <> DateTime.DaysInMonth(enddate.Year, enddate.Month) Then
                                        datediff = datediff - 1
                                    Else
                                        aszmreoccur = True
                                    End If
                                Else
                                    If enddate.Day >= dtpChargeDate.Value.Day Then
                                        aszmreoccur = True
                                    Else
                                        datediff = datediff - 1
                                    End If
                                End If
                            Else
                                If enddate.Day >= dtpChargeDate.Value.Day Then
                                    aszmreoccur = True
                                Else
                                    datediff = datediff - 1
                                End If
                            End If
                        End If
                    End If
                End If
                ' Final check: the number of whole periods must still exceed the scalar result.
                ' Two periods with a result of 2 offer nothing.
                If aszmreoccur Then
                    If reoccurFrequency < datediff Then
                        aszmreoccur = True
                    Else
                        aszmreoccur = False
                    End If
                End If
            End If

            If aszmreoccur = True Then
                ' On Yes, the remaining entries are generated from the day after the charge date
                ' up to the formatted last date, for this charge id and aszmMessage.
                If zaldetiaMsgBox.Show(MessageCatalog.GetMessage(623, StringTable.GetString2(193208)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    adding = New CheckInInfoLoader
                    adding.GenerateDailyEntries(aszmMessage, DateFormatting.FormatDate(CStr(aszmLastDate), False, True, True), dtpChargeDate.Value.Date, aszmChargeID, "", -1)
                    adding = Nothing
                End If
            End If
            ' After saving, the grid is reloaded and the editors reset. Writing quantity 1 and
            ' rate 0 raises their TextChanged handlers, which recalculate.
            aszmCurrentRow = -1
            LoadChargesGrid()
            aszmIsChargesChanged = True
            btnUpdate.Enabled = False
            aszmCurrentRow = 0
            txtQty.Text = CStr(1)
            txtRate.Text = Format(0, StringTable.GetString2(193212))
            txtRemark.Text = ""
            txtRate.StateCommon.Content.Color1 = defaultColor
            dtpChargeDate.Focus()

        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193216), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the checked rows once the user confirms. If any checked row has a value in column 27
    ''' or 28, it unticks those rows, reports, and deletes nothing.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim found As Boolean = False
        Dim Tax As String
        Dim i As Integer

        Try
            If SalesHelpers.CountCheckedRows(dgOtherCharges) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, StringTable.GetString2(193220)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Information)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(StringTable.GetString2(193224), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Exclamation) = DialogResult.No Then
                Exit Sub
            End If

            For i = 0 To dgOtherCharges.RowCount - 1
                ' Columns 27 and 28 mark rows that cannot be changed. SelectionChanged uses the
                ' same test to disable Update and Delete.
                If (Val(dgOtherCharges.Rows(i).Cells(27).Value) > 0 Or Val(dgOtherCharges.Rows(i).Cells(28).Value) > 0) And dgOtherCharges.Rows(i).Cells(0).Value = True Then
                    dgOtherCharges.Rows(i).Cells(0).Value = False
                    found = True
                End If
            Next
            Tax = SalesHelpers.JoinCheckedValues(dgOtherCharges, 22, 0, True)
            If found Then
                zaldetiaMsgBox.Show(StringTable.GetString2(193228), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Information)
                Exit Sub
            End If
            ' An empty joined string skips the delete call.
            If Tax <> "" Then chargesDAL.DeleteRecord(Tax, aszmMessage)
            chkAll.Checked = False
            LoadChargesGrid()
            If dgOtherCharges.Rows.Count = 0 Then chkAll.Checked = False
            btnUpdate.Enabled = False
            aszmIsChargesChanged = True
            aszmIsRateCalculate = False
            txtQty.Text = CStr(1)
            txtRate.Text = Format(0, StringTable.GetString2(193232))
            txtRemark.Text = ""
            ' Moving to -1 and back to 0 forces SelectedIndexChanged even when index 0 is already
            ' chosen, so the charge details reload.
            If cboChargeType.SelectedIndex = 0 Then
                cboChargeType.SelectedIndex = -1
                cboChargeType.SelectedIndex = 0
            Else
                cboChargeType.SelectedIndex = 0
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193236), ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps chkAll in step with clicks in the check column. aszmCurrentSortRow is -1 while chkAll
    ''' is set, so every row's box keeps its state.
    ''' </summary>
    Private Sub dgOtherCharges_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgOtherCharges.CellClick
        Try
            If Not aszmLoading Or e.RowIndex = -1 Then Exit Sub

            If e.ColumnIndex = 0 Then
                aszmCurrentSortRow = -1
                If dgOtherCharges(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                ElseIf SalesHelpers.CountCheckedRows(dgOtherCharges) + 1 >= dgOtherCharges.Rows.Count Then
                    chkAll.Checked = True
                Else
                    chkAll.Checked = False
                End If
                aszmCurrentSortRow = 0
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193240), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected row into the editors and refreshes Update and Delete rights. It sets the
    ''' category and charge type first, because their handlers reset the editors. The row's own
    ''' values are written after that.
    ''' </summary>
    Private Sub dgOtherCharges_SelectionChanged(sender As Object, e As EventArgs) Handles dgOtherCharges.SelectionChanged
        Dim ChargeRow As DataGridViewRow
        Dim defaultColor As System.Drawing.Color
        Try
            If Not aszmLoading Or AppState.IsNoneSelected Or dgOtherCharges.Rows.Count = 0 Then Exit Sub
            If dgOtherCharges.SelectedRows.Count = 0 Then Exit Sub
            If AppState.UpdateChargeRight = 1 Then 'Update charge
                btnUpdate.Enabled = True
                If AppState.UpdateBackDatedChargeRight <> 1 Then
                    If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                        btnUpdate.Enabled = False
                    End If
                End If
            Else
                btnUpdate.Enabled = False
            End If

            If AppState.DeleteChargeRight = 1 Then 'Delete charge
                btnDelete.Enabled = True
                If AppState.DeleteBackDatedChargeRight <> 1 Then
                    If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                        btnDelete.Enabled = False
                    End If
                End If
            Else
                btnDelete.Enabled = False
            End If
            ' aszmIsRateCalculate marks edit mode, so later recalculations use rate times quantity
            ' instead of a new schedule.
            aszmIsRowLoading = True
            aszmIsRateCalculate = True
            aszmIsRateValid = False
            txtRate.ForeColor = Color.Black
            txtRate.ReadOnly = aszmIsRateValid
            txtRate.TabStop = Not (txtRate.ReadOnly)

            ' Rows with a value in column 27 or 28 cannot be updated or deleted, and do not enter
            ' edit mode.
            If Val(dgOtherCharges.SelectedRows(0).Cells(27).Value) > 0 Or Val(dgOtherCharges.SelectedRows(0).Cells(28).Value) > 0 Then
                btnUpdate.Enabled = False
                btnDelete.Enabled = False
                aszmIsRateCalculate = False
            End If
            ChargeRow = dgOtherCharges.SelectedRows(0)
            cboCategory.SelectedValue = ChargeRow.Cells(23).Value
            cboChargeType.SelectedValue = ChargeRow.Cells(15).Value

            ' The inner Try means a stored date outside the picker's range is only reported, with
            ' the range and the value, and the rest of the row still loads.
            Try
                dtpChargeDate.Value = CDate(Format(ChargeRow.Cells(1).Value, AppState.dateFormat))
            Catch ex As Exception
                AppState.HandleError(aszmChildFormName + StringTable.GetString2(193244), ex.Message, StringTable.GetString2(193248) & CStr(dtpChargeDate.MinDate) & StringTable.GetString2(193252) & CStr(dtpChargeDate.MaxDate) & StringTable.GetString2(193256) & Format(ChargeRow.Cells(1).Value, AppState.dateFormat))
            End Try

            txtVoucherNo.Text = CStr(ChargeRow.Cells(3).Value)
            txtQty.Text = CStr(ChargeRow.Cells(4).Value)
            txtRate.Text = Format(ChargeRow.Cells(5).Value, StringTable.GetString2(193260))
            txtAmount.Text = Format(ChargeRow.Cells(6).Value, StringTable.GetString2(193264))
            txtTaxAmount.Text = Format(ChargeRow.Cells(8).Value, StringTable.GetString2(193268))
            ' Column 9 sets the recurrence box and column 10 clears the tax box when they match
            ' fixed strings.
            If ChargeRow.Cells(9).Value = StringTable.GetString2(193272) Then chkReoccur.Checked = True Else chkReoccur.Checked = False
            If ChargeRow.Cells(10).Value = StringTable.GetString2(193276) Then chkTaxCount.Checked = False Else chkTaxCount.Checked = True
            ' Column 14 turns the rate text and the selected cells red. defaultColor is never
            ' assigned, so the other branch sets Color.Empty.
            If ChargeRow.Cells(14).Value = StringTable.GetString2(193280) Then
                txtRate.StateCommon.Content.Color1 = Color.Red
            Else
                txtRate.StateCommon.Content.Color1 = defaultColor
            End If

            txtTotalAmount.Text = Format(ChargeRow.Cells(11).Value, AppState.AmountFormat)
            txtRemark.Text = CStr(ChargeRow.Cells(13).Value)
            chkIsDisplayOnFolio.Checked = CBool(ChargeRow.Cells(25).Value)
            If ChargeRow.Cells(14).Value = StringTable.GetString2(193284) Then
                dgOtherCharges.StateSelected.DataCell.Content.Color1 = Color.Red
            Else
                dgOtherCharges.StateSelected.DataCell.Content.Color1 = defaultColor
            End If
            ChargeRow = Nothing
            aszmIsRowLoading = False
        Catch ex As Exception
            ' Resetting the flag here as well means a failed row load does not leave recalculation
            ' blocked.
            aszmIsRowLoading = False
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193288), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the editors back over the selected saved charge. Slot1 to Slot4 come from columns 19
    ''' to 22, and the save call receives the charge type.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try
            If dgOtherCharges.RowCount = 0 Then Exit Sub
            With chargesDAL
                .Slot2 = CInt(dgOtherCharges.SelectedRows(0).Cells(20).Value)
                .Slot3 = CInt(dgOtherCharges.SelectedRows(0).Cells(21).Value)
                .Slot1 = CInt(dgOtherCharges.SelectedRows(0).Cells(19).Value)
                .Slot4 = CInt(dgOtherCharges.SelectedRows(0).Cells(22).Value)
                ' StartNumber is the folio id here for every charge type.
                .StartNumber = aszmFolioId
                .EndNumber = aszmSplitId
                .Units = aszmChargeID

                .Reference = cboChargeType.Text
                .Sequence = CInt(Val(txtQty.Text))
                .Price = CDbl(Format(Val(txtRate.Text), StringTable.GetString2(193292)))
                .Discount = CDbl(Format(Val(txtAmount.Text), StringTable.GetString2(193296)))
                ' aszmTaxInfo already holds OutputAmount01 or OutputAmount02 for current or future
                ' dates through LoadTaxRate. It therefore matches the date rule Add uses.
                .Tax = CDbl(Format(aszmTaxInfo, AppState.AmountFormat))
                .Total = CDbl(Format(Val(txtTaxAmount.Text), StringTable.GetString2(193300)))
                .Date = dtpChargeDate.Value.Date
                .Remarks = txtVoucherNo.Text ' Invoice Number
                .IsPaid = CBool(IIf(chkReoccur.CheckState = CheckState.Checked, True, False))
                .IsCancelled = False
                .IsVoid = CBool(IIf(dgOtherCharges.SelectedRows(0).Cells(14).Value = StringTable.GetString2(193304), 1, 0))
                .IsCredit = CBool(IIf(chkTaxCount.CheckState = CheckState.Checked, False, True))
                .Balance = CDbl(Format(Val(txtTotalAmount.Text), AppState.AmountFormat))
                .Reason = txtRemark.Text
                .IsLocked = CBool(IIf(chkIsDisplayOnFolio.CheckState = CheckState.Checked, True, False))
                .Comment = aszmMessage
                chargesDAL.SaveSlotAssignment(aszmInterLockType)
            End With
            ' Leaving edit mode means the next calculation asks BuildSchedule again.
            aszmIsRateCalculate = False
            txtQty.Text = CStr(1)
            txtRate.Text = Format(0, StringTable.GetString2(193308))
            txtRemark.Text = ""
            LoadChargesGrid()
            btnUpdate.Enabled = False
            aszmIsChargesChanged = True
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193312), ex.Message, "")
        End Try
    End Sub

    Private Sub cboChargeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboChargeType.SelectedIndexChanged
        Try
            If Not aszmLoading Then Exit Sub
            LoadChargeTypeDetails()
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193316), ex.Message, "")
        End Try
    End Sub

    Private Sub chkTaxCount_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxCount.CheckedChanged
        Try
            If aszmIsRowLoading Then Exit Sub
            ' If the rate box differs from the table rate, it is treated as typed by hand and
            ' kept. With a table rate of 100 and 90 typed, the tax change keeps 90. The flag is
            ' cleared right after so it does not carry over.
            If aszmOldRate <> Val(txtRate.Text) Then aszmIsRateChangedManually = True
            CalculateAmounts()
            aszmIsRateChangedManually = False
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193320), ex.Message, "")
        End Try
    End Sub

    Private Sub txtTaxAmount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTaxAmount.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtTaxAmount, True, False)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193324), ex.Message, "")
        End Try
    End Sub

    Private Sub txtAmount_Validated(sender As Object, e As EventArgs) Handles txtAmount.Validated
        Try
            ' Reformats the amount when it is left.
            txtAmount.Text = Format(Val(txtAmount.Text), StringTable.GetString2(193328))
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193332), ex.Message, "")
        End Try
    End Sub

    Private Sub txtTaxAmount_Validated(sender As Object, e As EventArgs) Handles txtTaxAmount.Validated
        Try
            txtTaxAmount.Text = Format(Val(txtTaxAmount.Text), StringTable.GetString2(193336))
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193340), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Where a BackDated charge right is 1, the matching button is left as it is, so past dates do
    ''' not disable it.
    ''' </summary>
    Private Sub SetButtonState()
        If AppState.AddBackDatedChargeRight <> 1 Then
            If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                btnAdd.Enabled = False
            ElseIf AppState.AddChargeRight = 1 Then
                btnAdd.Enabled = True
            Else
                btnAdd.Enabled = False
            End If
        End If
        If AppState.UpdateBackDatedChargeRight <> 1 Then
            If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                btnUpdate.Enabled = False
            ElseIf AppState.UpdateChargeRight = 1 Then
                btnUpdate.Enabled = True
            Else
                btnUpdate.Enabled = False
            End If
        End If
        If AppState.DeleteBackDatedChargeRight <> 1 Then
            If Date.Compare(dtpChargeDate.Value, AppState.ReferenceDate) < 0 Then
                btnDelete.Enabled = False
            ElseIf AppState.DeleteChargeRight = 1 Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If
        End If
    End Sub

    Private Sub dtpChargeDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpChargeDate.ValueChanged
        Try
            ' SetButtonState runs before the loading guard, so date changes made by SetDateRange
            ' also refresh the buttons. FillForm's rights checks run after and set the final
            ' state.
            SetButtonState()
            If Not aszmLoading Then Exit Sub
            ' A date change reloads the tax percent for the new date and recalculates.
            LoadTaxRate()
            CalculateAmounts()
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193344), ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        Try
            If aszmCurrentSortRow <> 0 Then Exit Sub
            ' CheckState converts to 0 for Unchecked, 1 for Checked and 2 for Indeterminate, and
            ' that number is applied to the check column 0.
            SalesHelpers.SetColumnChecked(dgOtherCharges, CInt(chkAll.CheckState), 0)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193348), ex.Message, "")
        End Try
    End Sub

    Private Sub txtRate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtRate.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtRate, True, True)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193352), ex.Message, "")
        End Try
    End Sub

    Private Sub txtRate_Leave(sender As Object, e As EventArgs) Handles txtRate.Leave
        Try
            ' Non-numeric text is cleared and focus returned. The clearing raises TextChanged,
            ' which recalculates with a rate of 0.
            If txtRate.Text = "" Then Exit Sub
            If Not IsNumeric(txtRate.Text) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(303, StringTable.GetString2(193356)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Information)
                txtRate.Text = ""
                txtRate.Focus()
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193360), ex.Message, "")
        End Try
    End Sub

    Private Sub txtRate_TextChanged(sender As Object, e As EventArgs) Handles txtRate.TextChanged
        Try
            If aszmIsOverrideRate Or aszmIsRowLoading Then Exit Sub
            ' A rate typed by hand is kept, and amount, tax and total follow from it times
            ' quantity.
            aszmIsRateChangedManually = True
            CalculateAmounts()
            aszmIsRateChangedManually = False
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193364), ex.Message, "")
        End Try
    End Sub

    Private Sub txtQty_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtQty.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtQty, False, False)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193368), ex.Message, "")
        End Try
    End Sub

    Private Sub txtQty_TextChanged(sender As Object, e As EventArgs) Handles txtQty.TextChanged
        Try
            If aszmIsOverrideRate Or aszmIsRowLoading Then Exit Sub
            ' The remark is saved after recalculating because CalculateAmounts may put
            ' BuildSchedule's remark in txtRemark. Add can then tell whether the user changed it
            ' later.
            If aszmOldRate <> Val(txtRate.Text) Then aszmIsRateChangedManually = True
            CalculateAmounts()
            aszmIsRateChangedManually = False
            aszmRemark = txtRemark.Text
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193372), ex.Message, "")
        End Try
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
        Try
            ' A new category rebinds the charge types that belong to it.
            If Not aszmLoading Then Exit Sub
            LoadChargeTypes()
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193376), ex.Message, "")
        End Try
    End Sub

    Private Sub ReplaceCaptions()
        Try
            ' Replaces placeholder tokens in the guest-name label and the top heading after
            ' FillForm has set them.
            lblGuestName.Text = Replace(lblGuestName.Text, StringTable.GetString2(193380), AppState.MessageTokenOne)
            gbTop.ValuesPrimary.Description = Replace(gbTop.ValuesPrimary.Description, StringTable.GetString2(193384), AppState.AppName)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193388), ex.Message, "")
        End Try
    End Sub

    Private Sub dgOtherCharges_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgOtherCharges.ColumnHeaderMouseClick
        Dim nmi As Integer
        ' A header click sorts the grid by default. This loop then colours red the rows whose
        ' named column holds the given value.
        For nmi = 0 To dgOtherCharges.Rows.Count - 1
            If dgOtherCharges.Rows(nmi).Cells(StringTable.GetString2(193392)).Value = StringTable.GetString2(193396) Then
                dgOtherCharges.Rows(nmi).DefaultCellStyle.ForeColor = Color.Red
            End If
        Next
    End Sub

    Private Sub txtTotalAmount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTotalAmount.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtTotalAmount, True, False)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193400), ex.Message, "")
        End Try
    End Sub

    Private Sub txtTotalAmount_Leave(sender As Object, e As EventArgs) Handles txtTotalAmount.Leave
        Try
            ' Non-numeric text is cleared and focus returned.
            If txtTotalAmount.Text = "" Then Exit Sub
            If Not IsNumeric(txtTotalAmount.Text) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(303, StringTable.GetString2(193404)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Information)
                txtTotalAmount.Text = ""
                txtTotalAmount.Focus()
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193408), ex.Message, "")
        End Try
    End Sub

    Private Sub txtTotalAmount_LostFocus(sender As Object, e As EventArgs) Handles txtTotalAmount.LostFocus
        Dim bLoading As Boolean = aszmLoading
        Try
            ' aszmLoading is cleared so the back-calculation in TextChanged does not run on this
            ' formatting change. Finally restores it.
            aszmLoading = False
            txtTotalAmount.Text = Format(Val(txtTotalAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193412), ex.Message, "")
        Finally
            aszmLoading = bLoading
        End Try
    End Sub

    ''' <summary>
    ''' Works back from a typed total: rate is 100 times total divided by (percent plus 100), then
    ''' by quantity. A total of 110 at 10 percent with quantity 2 gives rate 50, amount 100 and tax
    ''' 10.
    ''' </summary>
    Private Sub txtTotalAmount_TextChanged(sender As Object, e As EventArgs) Handles txtTotalAmount.TextChanged
        Dim bLoading As Boolean = aszmLoading
        If Not aszmLoading Or aszmIsRowLoading Or Not aszmLoadDesc Or aszmIsOverrideRate Then Exit Sub

        Dim aszmChargeRate As Double
        Dim aszmOtherCharges As Double
        aszmChargeRate = 0.0
        aszmOtherCharges = 0.0

        Try
            ' Clearing aszmLoading keeps the writes below from calling CalculateAmounts. The early
            ' Exit Sub inside Try still runs Finally, which restores it.
            aszmLoading = False
            aszmOtherCharges = Val(txtTotalAmount.Text)
            If Not chkTaxCount.Checked Then
                aszmChargeRate = 0.0
            ElseIf dtpChargeDate.Value.Date = AppState.ReferenceDate Then
                aszmChargeRate = AppState.OutputAmount01
            ElseIf dtpChargeDate.Value.Date > AppState.ReferenceDate Then
                aszmChargeRate = AppState.OutputAmount02
            ElseIf dtpChargeDate.Value.Date < AppState.ReferenceDate Then
                aszmChargeRate = aszmTaxInfo
            End If

            ' With no tax, or the tax box unticked, the whole total becomes the amount and the
            ' rate is amount divided by quantity.
            If aszmChargeRate <= 0 Then
                txtAmount.Text = Format(Val(txtTotalAmount.Text), StringTable.GetString2(193416))
                txtRate.Text = Format(Val(txtAmount.Text) / Val(txtQty.Text), StringTable.GetString2(193420))
                Exit Sub
            End If
            aszmOtherCharges = CDbl(Format(Val(txtTotalAmount.Text), StringTable.GetString2(193424)))
            txtRate.Text = Format(100 * aszmOtherCharges / (aszmChargeRate + 100) / Val(txtQty.Text), StringTable.GetString2(193428))

            txtAmount.Text = Format(Val(txtRate.Text) * Val(txtQty.Text), StringTable.GetString2(193432))
            txtTaxAmount.Text = Format(aszmOtherCharges - Val(txtAmount.Text), StringTable.GetString2(193436))

        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193440), ex.Message, "")
        Finally
            aszmLoading = bLoading
        End Try
    End Sub

    Private Sub lblUnpostedcall_LinkClicked(sender As Object, e As EventArgs) Handles lblUnpostedcall.LinkClicked
        Try
            ' A True result from the posting dialog reloads the grid and marks charges as changed.
            If My.Forms.PostingDialog.ShowForPosting(aszmFolioId, aszmSplitId, aszmRoomId, aszmMessage) Then
                LoadChargesGrid()
                aszmIsChargesChanged = True
            End If
        Catch ex As Exception
            AppState.HandleError(aszmChildFormName + StringTable.GetString2(193444), ex.ToString, "")
        Finally
            ' Setting the My.Forms instance to Nothing disposes it, so the next click gets a new
            ' dialog.
            My.Forms.PostingDialog = Nothing
        End Try
    End Sub
End Class
