' Posts room and other charges for the reservation shown on this form, handles its check-in and
' check-out toolbar buttons, and keeps the guest-count inputs in step with FieldValues. The
' express and complimentary check-in buttons set _hasDeposit and _hasDiscount before handing off
' to OnCheckInClicked, and PostRoomCharges reads _hasDeposit to decide whether it may post. Both
' posting functions scan dgDocumentType for rows whose third column matches a catalog text. When
' several rows match they let the user pick one through ItemSelectionForm, then write a
' PaymentRecord7 log entry. PostRoomCharges also needs a batch id, which it keeps in
' ConflictCount, plus a recorded and queued charge before it writes that entry. The guest dialog
' writes FieldValues 102–106, and ComputeGuestDeltas turns these into per-category increases in
' AppState.ColumnWidths.
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.Web
Imports System.Data.OleDb

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' The flags must be set before PostRoomCharges runs, because it branches on _hasDeposit; the
    ''' charge is posted with isCheckIn False, so no surcharge is added, and check-in then follows
    ''' the normal path.
    ''' </summary>
    Private Sub tsExpressCheckIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsExpressCheckIn.Click
        Try
            _hasDeposit = True
            _hasDiscount = False
            PostRoomCharges(False)
            OnCheckInClicked(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tsExpressCheckIn_Click", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when posting finishes, when the reservation is not eligible, or when no row
    ''' matches. The early Exit Function paths that assign nothing (no batch, failed record, failed
    ''' queueing) return the Boolean default False, as does a caught exception.
    ''' </summary>
    Public Function PostRoomCharges(Optional ByVal isCheckIn As Boolean = False) As Boolean
        Dim bl2 As Boolean
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim dblTranAmount As Double
        Dim Temp As Integer = 0
        Dim RoomtBlockID As Integer
        Dim SqlTran As String = "", strTranSubject As String = "", strSqlDes As String = "", strTranNumber As String = ""
        Dim intTranID As Integer, intLogId As Integer
        Dim NewTran As PaymentRecord7
        Dim strDateReceived As String = "", strNotes As String = ""
        bl2 = False
        Try
            ' With a deposit, posting needs only the lock and a positive balance. Without one, the
            ' balance must also equal the total and nothing may be authorized or paid. For
            ' example, balance 200, total 200, paid 0 qualifies, while balance 150 after 50 paid
            ' does not.
            If _hasDeposit Then
                If AppState.IsLocked = True And Val(txtBalanceAmt.Text) > 0 Then
                    bl2 = True
                End If
            Else
                If AppState.IsLocked = True And AppState.IsCodeMapped = True And Val(txtBalanceAmt.Text) > 0 And Val(txtBalanceAmt.Text) = Val(txtTotalAmt.Text) And Val(txtAuthorizePayment.Text) = 0 And Val(txtTotalAmtPaid.Text) = 0 Then
                    bl2 = True
                End If
            End If
            If bl2 = True Then
                ' Temp counts the matching rows and RoomtBlockID keeps column 8 of the last match.
                ' Each match looks up its journal GuestID, so intLogId ends with the value from
                ' the last matched row that has a journal row, or stays 0.
                For rowIndex As Integer = 0 To dgDocumentType.RowCount - 1
                    Select Case UCase(dgDocumentType(2, rowIndex).Value)
                        Case UCase(MessageCatalog.GetText(766, Resources2.StringTable.GetString2(214812)))
                            Temp += 1
                            RoomtBlockID = dgDocumentType.Rows(rowIndex).Cells(8).Value
                            SqlTran = "Select JnlTranID,GuestID from tblJournalTran Where RoomtBlockID=@RoomtBlockID"
                            cmd = New SqlCommand
                            With cmd
                                .CommandText = SqlTran
                                .CommandType = CommandType.Text
                                .Connection = AppState.DbConnection
                                .Parameters.Clear()
                                .Parameters.AddWithValue("@RoomtBlockID", RoomtBlockID)
                                .Parameters.AddWithValue("@GuestName", _reservationNo)
                                dr = .ExecuteReader()
                            End With
                            ' When the block has no journal row, intLogId keeps whatever an
                            ' earlier matched row set.
                            If dr.HasRows Then
                                dr.Read()
                                intLogId = dr("GuestID")
                            End If
                            dr.Close()

                    End Select
                Next
                ' In deposit mode, posting stops and reports success unless the GuestID found
                ' equals AppState.CodeSequence. A search that found nothing leaves intLogId at 0.
                If _hasDeposit Then
                    If intLogId <> AppState.CodeSequence Then
                        PostRoomCharges = True
                        Exit Function
                    End If
                End If
                ' With no matching row nothing is posted and the function falls through to Return
                ' True.
                If Temp > 0 Then
                    Dim itemSelection As ItemSelectionForm
                    ' With more than one match the user chooses the room block. Setting the
                    ' My.Forms default instance to Nothing makes the next access create a fresh
                    ' form.
                    If Temp <> 1 Then
                        itemSelection = My.Forms.ItemSelectionForm
                        itemSelection.ShowItems(dgDocumentType)
                        RoomtBlockID = itemSelection.GetSelectedId()
                        itemSelection = Nothing
                        My.Forms.ItemSelectionForm = Nothing
                    End If
                    ' At check-in a surcharge is added: CodeWeight is a flat amount when
                    ' CodeOffset is 0, otherwise a percentage. For a balance of 200 and a weight
                    ' of 10 this gives 210 flat or 200 + 200*10/100 = 220. The result is also
                    ' stored in FieldValues(199).
                    If isCheckIn = True Then
                        If AppState.CodeOffset = 0 Then
                            dblTranAmount = Val(txtBalanceAmt.Text) + Val(AppState.CodeWeight)
                        Else
                            dblTranAmount = Val(txtBalanceAmt.Text) + (Val(txtBalanceAmt.Text) * AppState.CodeWeight / 100)
                        End If
                        FieldValues(199) = CStr(dblTranAmount)
                    Else
                        dblTranAmount = Val(txtBalanceAmt.Text)
                    End If

                    ' A batch is opened only when none is held yet. ConflictCount keeps the batch
                    ' id and ConflictFound marks it open, so later postings on this form reuse the
                    ' same batch.
                    If ConflictFound = False And ConflictCount <= 0 Then
                        ConflictCount = PaymentOperations.OpenBatch()
                        If ConflictCount > 0 Then
                            ConflictFound = True
                        End If
                    End If

                    ' Without a positive batch id nothing can be recorded, so the function exits
                    ' returning False.
                    If ConflictCount <= 0 Then
                        Exit Function
                    End If
                    ' The two calls differ only in the fourth argument, 3 for check-in and 0
                    ' otherwise. Arrival and departure come from FieldValues 96 and 98, and the
                    ' times in 161 and 162 are formatted day-month-year with a 24-hour clock.
                    If isCheckIn = True Then
                        intTranID = PaymentOperations.RecordRoomCharge(ConflictCount, RoomtBlockID, dblTranAmount, 3, DateFormatting.FormatDate(FieldValues(96), False, True, True), DateFormatting.FormatDate(FieldValues(98), False, True, True), CInt(FieldValues(100)), FieldValues(178), Val(FieldValues(107)), Val(FieldValues(108)), (Val(FieldValues(107)) + Val(FieldValues(107))), Val(FieldValues(109)), Format(CDate(FieldValues(161)), "dd-MM-yyyy HH:mm:ss"), Format(CDate(FieldValues(162)), "dd-MM-yyyy HH:mm:ss"), 0.0, False, 0, False)
                    Else
                        intTranID = PaymentOperations.RecordRoomCharge(ConflictCount, RoomtBlockID, dblTranAmount, 0, DateFormatting.FormatDate(FieldValues(96), False, True, True), DateFormatting.FormatDate(FieldValues(98), False, True, True), CInt(FieldValues(100)), FieldValues(178), Val(FieldValues(107)), Val(FieldValues(108)), (Val(FieldValues(107)) + Val(FieldValues(107))), Val(FieldValues(109)), Format(CDate(FieldValues(161)), "dd-MM-yyyy HH:mm:ss"), Format(CDate(FieldValues(162)), "dd-MM-yyyy HH:mm:ss"), 0.0, False, 0, False)
                    End If
                    ' A non-positive transaction id means the charge was not recorded, so no log
                    ' entry is written.
                    If intTranID <= 0 Then
                        Exit Function
                    End If
                    ' The recorded transaction must be queued into the batch before its log entry
                    ' is inserted; if queueing fails, the function exits returning False.
                    If PaymentOperations.QueueBatchProcess(ConflictCount, intTranID, True, Nothing) = False Then
                        Exit Function
                    End If
                    ' The log record mirrors the posted charge: quantity 1 and a unit price equal
                    ' to the amount, with the check-in status following isCheckIn.
                    NewTran = New PaymentRecord7
                    With NewTran
                        'set table values
                        .SetGuestId(_reservationNo)
                        .SetCompanyId(-1)
                        .SetTranDate(dtpInDate.Value)
                        .SetDateReceived(strDateReceived)
                        .SetDescription("")
                        .SetTrackingId("")
                        ' Formatting and converting back rounds to the precision of AmountFormat;
                        ' with a two-decimal format, 105.456 becomes 105.46.
                        .SetTranAmount(CDbl(Format(dblTranAmount, AppState.AmountFormat)))
                        .SetQuantity(1)
                        .SetUnitMeasure(CDbl(Format(1, "#########0.00")))
                        .SetUnitPrice(CDbl(Format(dblTranAmount, AppState.AmountFormat)))
                        .SetTaxCode("")
                        .SetNotes(strNotes)
                        If isCheckIn = True Then
                            .SetCheckInStatus(1)
                        Else
                            .SetCheckInStatus(0)
                        End If
                        .SetAccountId(-1)
                        .SetTransactionEntityId(intLogId)
                        .SetJobId(-1)
                        .SetProductId(-1)
                        .SetReservationNumber("")
                        .SetGuestCount(GuestCount2)
                        ' The booking type decides which id is attached: 0, 1 or 4 attach the
                        ' primary rate, 2 the reservation, and 3 the tertiary rate. Any other
                        ' value attaches none of them.
                        If _bookingType = 1 Or _bookingType = 4 Or _bookingType = 0 Then
                            .SetPrimaryRateId(_primaryRateId)
                        ElseIf _bookingType = 2 Then
                            .SetReservationId(_reservationId)
                        ElseIf _bookingType = 3 Then
                            .SetTertiaryRateId(_tertiaryRateId)
                        End If
                        .SetIsActive(True)
                        .BatchId = ConflictCount
                        .SetRoomBlockId(RoomtBlockID)
                        .SetTranId(intTranID)
                        ' The late check-out flag is set when the GuestID found is a key in
                        ' AppState.CodeNames.
                        If AppState.CodeNames.ContainsKey(intLogId) = True Then
                            .SetIsLateCheckOut(True)
                        Else
                            .SetIsLateCheckOut(False)
                        End If

                        .InsertLogEntry()
                    End With

                End If
            End If
            Return True
        Catch ex As Exception
            ' The reader may still be open if the exception came after ExecuteReader, so it is
            ' closed before the error is reported.
            If dr IsNot Nothing Then dr.Close()
            AppState.HandleError(_errorPrefix & ".Check_In", ex.Message, "")
            Return False
        Finally
            dr = Nothing
            cmd = Nothing
        End Try
    End Function
    ''' <summary>
    ''' This handler does not reset _hasDeposit or _hasDiscount, so they keep whatever an express or
    ''' complimentary click last set.
    ''' </summary>
    Private Sub tsCheckIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCheckIn.Click
        Try
            OnCheckInClicked(sender, e)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tsCheckIn_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Scans rows that match a second catalog text, counting them and keeping the transaction
    ''' number (column 7) and date (column 5) of the last match. It posts a log entry only for
    ''' booking type 0, when the form is locked, no journal row is linked and the journal lookup
    ''' returns 3. It returns True unless an exception is caught.
    ''' </summary>
    Public Function PostOtherCharges() As Boolean
        Dim dblTempAmt As Double
        Dim dctClass As Dictionary(Of String, String)
        Dim intTemp1 As Integer = 0, intTemp As Integer
        Dim TranRecID As Integer
        Dim NewTran As PaymentRecord7
        Dim clsCipher As SymmetricCipher
        Dim strSQL As String = ""
        Dim strNewTranNo As String = "", strTranNumber As String = "", StrTranDate As String = ""
        intTemp1 = 0
        Try
            dctClass = New Dictionary(Of String, String)
            For rowIndex As Integer = 0 To dgDocumentType.RowCount - 1
                Select Case UCase(dgDocumentType(2, rowIndex).Value)
                    Case UCase(MessageCatalog.GetText(766, Resources2.StringTable.GetString2(214864)))
                        intTemp1 += 1
                        strTranNumber = dgDocumentType.Rows(rowIndex).Cells(7).Value.ToString
                        StrTranDate = dgDocumentType.Rows(rowIndex).Cells(5).Value.ToString
                End Select
            Next
            ' With no matching row strTranNumber stays empty and nothing is posted, but the
            ' function still returns True.
            If Trim(strTranNumber) <> "" Then
                dctClass.Add("@TransId", strTranNumber)
                dctClass.Add("@Date", _reservationNo)
                strSQL = "Usp_QeTranId"
                ' The stored procedure maps the transaction number to an id. CInt throws on a null
                ' or non-numeric result, and the Catch then returns False.
                intTemp = CInt(DatabaseModule.ExecuteScalarString(strSQL, dctClass))
                strSQL = "Select JnlTranID from tblJournalTran Where RoomNumberID=" & intTemp & Resources2.StringTable.GetString2(214884)
                ' Val turns an empty or non-numeric result into 0, so a missing journal row leaves
                ' TranRecID at 0 and nothing is posted.
                TranRecID = CInt(Val(DatabaseModule.QueryString(strSQL)))
                If _bookingType = 0 And AppState.IsLocked = True And Trim(strTranNumber.Length) > 0 And IsPaymentLinked() = False And TranRecID = 3 Then
                    clsCipher = New SymmetricCipher("")

                    If intTemp1 > 0 Then
                        ' With a single match, the stored number is decrypted and the date becomes
                        ' the month, formatted with a string-table pattern, then a slash and the
                        ' year.
                        If intTemp1 = 1 Then
                            strNewTranNo = clsCipher.Decrypt(strTranNumber)
                            If StrTranDate <> "" Then
                                StrTranDate = Format(DatePart(DateInterval.Month, CDate(StrTranDate), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), Resources2.StringTable.GetString2(214888)) & "/" & DatePart(DateInterval.Year, CDate(StrTranDate), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            End If
                        Else
                            ' With several matches, the user's selection supplies both the code
                            ' and the name, and these replace the number and the date from the
                            ' grid.
                            Dim itemSelection As ItemSelectionForm
                            itemSelection = My.Forms.ItemSelectionForm
                            itemSelection.ShowItems(dgDocumentType)
                            strNewTranNo = itemSelection.GetSelectedCode()
                            StrTranDate = itemSelection.GetSelectedName()
                            itemSelection = Nothing
                            My.Forms.ItemSelectionForm = Nothing
                        End If
                        ' The surcharge rule is the same as in PostRoomCharges but applies to the
                        ' total amount rather than the balance: a flat CodeWeight when CodeOffset
                        ' is 0, otherwise a percentage.
                        If AppState.CodeOffset = 0 Then
                            dblTempAmt = Val(txtTotalAmt.Text) + Val(AppState.CodeWeight)
                        Else
                            dblTempAmt = Val(txtTotalAmt.Text) + (Val(txtTotalAmt.Text) * AppState.CodeWeight / 100)
                        End If
                        NewTran = New PaymentRecord7
                        With NewTran
                            'set table values
                            .SetGuestId(_reservationNo)
                            .SetCompanyId(-1)
                            .SetTranDate(dtpInDate.Value)
                            .SetDateReceived(strNewTranNo)
                            .SetDescription("")
                            .SetTrackingId("")
                            .SetTranAmount(CDbl(Format(dblTempAmt, AppState.AmountFormat)))
                            .SetQuantity(1)
                            .SetUnitMeasure(CDbl(Format(1, "#########0.00")))
                            .SetUnitPrice(CDbl(Format(dblTempAmt, AppState.AmountFormat)))
                            .SetTaxCode("")
                            .SetNotes(StrTranDate)
                            .SetCheckInStatus(1)
                            .SetAccountId(-1)

                            ' The entity id comes from a scalar query assembled from string-table
                            ' fragments around the room number and reservation number. Both values
                            ' are also passed as parameters after the dictionary is cleared of the
                            ' earlier keys.
                            strSQL = Resources2.StringTable.GetString2(214900) & strTranNumber & Resources2.StringTable.GetString2(214904) & _reservationNo & Resources2.StringTable.GetString2(214908)
                            dctClass.Clear()
                            dctClass.Add("@RoomNo", strTranNumber)
                            dctClass.Add("@GuestID", _reservationNo)
                            .SetTransactionEntityId(CInt(DatabaseModule.ExecuteScalarString(strSQL, dctClass)))
                            .SetJobId(-1)
                            .SetProductId(-1)
                            .SetReservationNumber("")
                            .SetGuestCount(GuestCount2)
                            If _bookingType = 1 Or _bookingType = 4 Or _bookingType = 0 Then
                                .SetPrimaryRateId(_primaryRateId)
                            ElseIf _bookingType = 2 Then
                                .SetReservationId(_reservationId)
                            ElseIf _bookingType = 3 Then
                                .SetTertiaryRateId(_tertiaryRateId)
                            End If
                            .SetIsActive(True)
                            .InsertLogEntry()
                        End With
                    End If
                End If

            End If
            PostOtherCharges = True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".AddKeyChangeTran", ex.Message, "")
            PostOtherCharges = False
        Finally
            dctClass = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Counts journal rows whose RoomNumberID, with null read as 0, equals _reservationNo, and
    ''' returns True when the count is positive. The Using blocks dispose the reader and the command
    ''' on every path. After a caught exception the function returns the default False.
    ''' </summary>
    Public Function IsPaymentLinked() As Boolean
        Try
            Dim strSQLtemp As String = "select count(*) from tblJournalTran Where isnull(tblJournalTran.RoomNumberID,0)=@RoomNumberID"
            Using cmdTemp As SqlCommand = New SqlCommand(strSQLtemp, AppState.DbConnection)
                cmdTemp.CommandType = CommandType.Text
                cmdTemp.Parameters.AddWithValue("@RoomNumberID", _reservationNo)
                Using drTemp As SqlDataReader = cmdTemp.ExecuteReader()
                    If drTemp.Read() AndAlso Convert.ToInt32(drTemp(0)) > 0 Then
                        Return True
                    End If
                End Using
            End Using
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".AddKeyChangeTran", ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Only the flags change here; no charge is posted before OnCheckInClicked runs.
    ''' </summary>
    Private Sub tsComplimentaryCheckIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsComplimentaryCheckIn.Click
        Try
            _hasDeposit = False
            _hasDiscount = True
            OnCheckInClicked(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tsPreviousCheckIn_Click", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Needs the past-dates right. The picked checked-out unit replaces _primaryRateId only when it
    ''' is positive, but the reload also runs when the pick returns 0 and an earlier _primaryRateId
    ''' is still positive.
    ''' </summary>
    Private Sub tsPreviousCheckIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPreviousCheckIn.Click, tsPreviousCheckIn_Checkout.Click
        Try
            If AppState.AccessPastDatesRight = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(1029, "Show checked-out rooms icon is unchecked"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim CheckedOutRoomID As Integer = My.Forms.PreCheckinListForm.PickUnit(ChargeCodeA, ChargeCodeB)
            If CheckedOutRoomID > 0 Then
                If Not IsNothing(picGuestPicture.Image) Then
                    picGuestPicture.Image = Nothing
                End If
                _primaryRateId = CheckedOutRoomID
            End If
            If _primaryRateId > 0 Then
                ' UseDateFormat tells the Finally block to restore AppState.CurrentDate, even if
                ' LoadFormData throws.
                SavedDateFormat = AppState.CurrentDate
                UseDateFormat = True
                _isLoaded = False
                _bookingType = 1
                _bookingStatus = 4
                LoadFormData()
                SavedDateFormat = AppState.CurrentDate
                ' CurrentDate is switched to the departure date for the duration of
                ' ValidateAccessDate, so the other-charges link is enabled against that date, and
                ' it is then restored.
                AppState.CurrentDate = DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True)
                lnkOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()
                AppState.CurrentDate = SavedDateFormat
                Me.Text = GetTitleText()
                LoadFolioDetails()
            End If

            ' Clearing the default instance makes the next PickUnit call start with a new list
            ' form.
            My.Forms.PreCheckinListForm = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tsPreviousCheckIn_Click", ex.Message, "")
        Finally
            If UseDateFormat Then
                AppState.CurrentDate = SavedDateFormat
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Check-out shares the same OnCheckInClicked path as check-in.
    ''' </summary>
    Private Sub tsCheckOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCheckOut.Click
        Try
            OnCheckInClicked(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tsCheckOut_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pending changes are saved through the update handler when ConfirmPendingChanges returns 1;
    ''' otherwise the control tags are snapshotted. Only booking type 1 goes further: it sets
    ''' _dayCount to 10 and rebuilds FieldValues. When FieldValues(91) is positive, guest validation
    ''' is skipped.
    ''' </summary>
    Private Sub tsExpressCheckOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsExpressCheckOut.Click
        Try
            Dim ReservationListprintstatus As Integer
            Dim Checkpoutobj As New CheckInProcessor
            ReservationListprintstatus = ConfirmPendingChanges()
            If ReservationListprintstatus = 1 Then
                btnUpdate_Click(sender, e)
            Else
                SnapshotControlTags()
            End If
            _hasSaved = True
            If _bookingType = 1 Then
                _dayCount = 10
                BuildReservationValues()
                If Val(FieldValues(91)) > 0 Then

                ElseIf Not ValidateGuestInfo(FieldValues) Then
                    Exit Sub
                End If
                ' AndAlso skips SaveReservation when authorization fails. The form closes only
                ' when both succeed, and the hourly-rental argument is True when that button is
                ' unchecked.
                If TryAuthorizePayment() AndAlso Checkpoutobj.SaveReservation(FieldValues, dtpOutDate.Value, dtpOutTime.Value, IIf(btnHourlyRental.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked, True, False), False) Then
                    Me.Close()
                End If
            End If
            Checkpoutobj = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".tsExpressCheckOut_Click", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A Delete keystroke sets SuppressRecalc.
    ''' </summary>
    Private Sub HandleKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRatePeriod.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                SuppressRecalc = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtRatePeriod_KeyDown", ex.Message, "")
        End Try
    End Sub

    Private Sub HandleRatePeriodKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRatePeriod.KeyPress
        Try
            ' Handled is True when the helper rejects the key, so SuppressRecalc is set exactly
            ' when the key is accepted into the box.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtRatePeriod, True, False)
            SuppressRecalc = Not e.Handled
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".txtRatePeriod_KeyPress", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The counts map as adults 102, children 103, infants 104, extra adults 105 and extra children
    ''' 106. Cancelling the dialog leaves FieldValues and the spinner unchanged.
    ''' </summary>
    Private Sub SyncGuestCountsFromDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkNoOfGuest.LinkClicked
        Try
            My.Forms.GuestCountDetails.SetAdults(CInt(Val(FieldValues(102))))
            My.Forms.GuestCountDetails.SetInfants(CInt(Val(FieldValues(104))))
            My.Forms.GuestCountDetails.SetExtraAdults(CInt(Val(FieldValues(105))))
            My.Forms.GuestCountDetails.SetChildren(CInt(Val(FieldValues(103))))
            My.Forms.GuestCountDetails.SetExtraChildren(CInt(Val(FieldValues(106))))
            If My.Forms.GuestCountDetails.ShowCountsDialog() Then
                FieldValues(102) = CStr(My.Forms.GuestCountDetails.GetAdults())
                FieldValues(104) = CStr(My.Forms.GuestCountDetails.GetInfants())
                FieldValues(105) = CStr(My.Forms.GuestCountDetails.GetExtraAdults())
                FieldValues(103) = CStr(My.Forms.GuestCountDetails.GetChildren())
                FieldValues(106) = CStr(My.Forms.GuestCountDetails.GetExtraChildren())
                ComputeGuestDeltas(False)
                ' The spinner shows the total but is disabled whenever any non-adult category is
                ' nonzero, so that total can then only change through the dialog. For example, 2
                ' adults and 1 child show 3 with the spinner disabled.
                Dim TempNumberOfGuests As Integer = My.Forms.GuestCountDetails.GetInfants() + My.Forms.GuestCountDetails.GetExtraAdults() + My.Forms.GuestCountDetails.GetChildren() + My.Forms.GuestCountDetails.GetExtraChildren()
                If TempNumberOfGuests > 0 Then
                    nduNoofGuest.Enabled = False
                Else
                    nduNoofGuest.Enabled = True
                End If
                nduNoofGuest.Value = My.Forms.GuestCountDetails.GetAdults() + TempNumberOfGuests
                CommitRateChanges()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".lnkNoOfGuest_LinkClicked", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The change is ignored until the form has loaded and while the spinner is disabled. When
    ''' enabled, the spinner holds only adults, so its value is written straight to
    ''' FieldValues(102).
    ''' </summary>
    Private Sub HandleGuestCountChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nduNoofGuest.ValueChanged
        Try
            If _isLoaded Then
                If nduNoofGuest.Enabled Then
                    FieldValues(102) = CStr(nduNoofGuest.Value)
                    CommitRateChanges()
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".nduNoofGuest_ValueChanged", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores in AppState.ColumnWidths(0..4) how far each category exceeds its base count, read
    ''' from FieldValues or from the cached values when useCached is True. For example,
    ''' FieldValues(102) of 4 against _baseAdults of 2 gives ColumnWidths(0) = 2, while an equal or
    ''' lower count leaves 0.
    ''' </summary>
    Private Sub ComputeGuestDeltas(Optional ByVal useCached As Boolean = False)
        Dim i As Integer
        Try
            ' Every entry is cleared first so that a category now at or below its base does not
            ' keep an increase from an earlier call.
            For i = LBound(AppState.ColumnWidths) To UBound(AppState.ColumnWidths)
                AppState.ColumnWidths(i) = 0
            Next

            If useCached = False Then
                If Val(FieldValues(102)) > _baseAdults Then
                    AppState.ColumnWidths(0) = CInt(Val(FieldValues(102)) - _baseAdults)
                End If

                If Val(FieldValues(103)) > _baseChildren Then
                    AppState.ColumnWidths(1) = CInt(Val(FieldValues(103)) - _baseChildren)
                End If

                If Val(FieldValues(104)) > _baseInfants Then
                    AppState.ColumnWidths(2) = CInt(Val(FieldValues(104)) - _baseInfants)
                End If

                If Val(FieldValues(105)) > _baseExtraAdults Then
                    AppState.ColumnWidths(3) = CInt(Val(FieldValues(105)) - _baseExtraAdults)
                End If

                If Val(FieldValues(106)) > _baseExtraChildren Then
                    AppState.ColumnWidths(4) = CInt(Val(FieldValues(106)) - _baseExtraChildren)
                End If
            Else
                ' The cached values are used directly, with no Val parsing of FieldValues.
                If _cachedValue102 > _baseAdults Then
                    AppState.ColumnWidths(0) = _cachedValue102 - _baseAdults
                End If

                If _cachedValue103 > _baseChildren Then
                    AppState.ColumnWidths(1) = _cachedValue103 - _baseChildren
                End If

                If _cachedValue104 > _baseInfants Then
                    AppState.ColumnWidths(2) = _cachedValue104 - _baseInfants
                End If


                If _cachedValue105 > _baseExtraAdults Then
                    AppState.ColumnWidths(3) = _cachedValue105 - _baseExtraAdults
                End If

                If _cachedValue106 > _baseExtraChildren Then
                    AppState.ColumnWidths(4) = _cachedValue106 - _baseExtraChildren
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".SetGuestCountArray", ex.Message, "")
        End Try
    End Sub

End Class
