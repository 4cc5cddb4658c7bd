' Loads a reservation's registration card into the form's controls and into FieldValues, then
' writes it to the database with one parameterized command, refreshes the document list and
' applies the card rate. The rest of the code works on the same shared state: FieldValues,
' _reservationNo, the three ids _primaryRateId, _reservationId and _tertiaryRateId, and
' _bookingService. The prepaid toggle asks for confirmation, logs a booking event at most once
' while RatesApplied stays True, and then runs one of two sets of three or four statements. Guest
' document validation finds guests matching FieldValues(4) to (6), checks their documents against
' the document-type grid, may ask the user to pick a guest, and then links that guest to the
' reservation. The three folio menus share one pattern: confirm check-in, run the action for the
' chosen index, then clear the selection.
Imports System.Data.SqlClient
Imports System.IO
Imports ZALDETIA.Libraries.Printing
Imports ZALDETIA.DataEntryControls
Imports ZALDETIA.Languages
Imports Microsoft.Win32
Imports ZALDETIAPaymentGateway
Imports ZALDETIA.Common
Imports FlexCell
Imports CrystalDecisions.CrystalReports.Engine
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits KryptonForm

    ''' <summary>
    ''' The code here only sets this to True, when the photo file for the reservation number exists.
    ''' Nothing here sets it back to False.
    ''' </summary>
    Private _hasGuestPhoto As Boolean

#Region "Initialize Reservation Card"
    ''' <summary>
    ''' Load reservation info, to edit or view
    ''' </summary>
    Private Function LoadRegistrationCard() As Boolean
        ' cardValues is passed to ApplyCardRate at the end. All sixteen keys, 0 to 15, are
        ' pre-filled with empty strings, so every key exists even though this method assigns only
        ' keys 0, 8, 9, 10, 11, 14 and 15. The Try returns True only after every step has run; any
        ' exception reports the error and returns False.
        Dim cardValues As Dictionary(Of Integer, String) = Nothing
        Dim sql As String = ""
        Dim folioHeaderKey, folioRateKey As String
        Dim command As SqlCommand = Nothing
        Try
            cardValues = New Dictionary(Of Integer, String)
            With cardValues
                .Clear()
                .Add(0, "")
                .Add(1, "")
                .Add(2, "")
                .Add(3, "")
                .Add(4, "")
                .Add(5, "")
                .Add(6, "")
                .Add(7, "")
                .Add(8, "")
                .Add(9, "")
                .Add(10, "")
                .Add(11, "")
                .Add(12, "")
                .Add(13, "")
                .Add(14, "")
                .Add(15, "")
            End With
            folioHeaderKey = _reservationNo & ResourceStrings.StringTable.GetString2(218196)
            folioRateKey = _reservationNo & ResourceStrings.StringTable.GetString2(218200)
            ' The displayed name joins TextSlot11, TextSlot13 and TextSlot12 in that order, with
            ' two string-table separators between them. FieldValues(4), (5) and (6) get the same
            ' three slots further down.
            txtFullName.Text = TextSlot11 & ResourceStrings.StringTable.GetString2(218204) & TextSlot13 & ResourceStrings.StringTable.GetString2(218208) & TextSlot12
            ' FieldValues(79) keeps TextSlot04 only when it parses as a date and its formatted
            ' form differs from a string-table entry. In every other case it becomes an empty
            ' string.
            If IsDate(TextSlot04) Then
                If DateFormatting.FormatDate(TextSlot04, False, True, True) = ResourceStrings.StringTable.GetString2(218212) Then
                    FieldValues(79) = ""
                Else
                    FieldValues(79) = TextSlot04
                End If
            Else
                FieldValues(79) = ""
            End If
            ' A blank or non-numeric TextSlot05 becomes 0 before CInt, so those inputs cannot make
            ' the conversion throw. For example "abc" becomes 0, and "12.6" becomes 13.
            If TextSlot05.Trim = "" Then TextSlot05 = 0
            If IsNumeric(TextSlot05) = False Then TextSlot05 = 0
            FieldValues(78) = CInt(TextSlot05)
            ' The photo path is AppState.LastMessage, then the reservation number, then a
            ' string-table entry. ImageLocation is set, and the flag raised, only when that file
            ' exists.
            If File.Exists(AppState.LastMessage & _reservationNo & ResourceStrings.StringTable.GetString2(218216)) Then
                picGuestPicture.ImageLocation = AppState.LastMessage & _reservationNo & ResourceStrings.StringTable.GetString2(218220)
                _hasGuestPhoto = True
            End If
            txtStreet.Text = TextSlot06
            txtCity.Text = TextSlot07
            txtState.Text = TextSlot08
            txtZipCode.Text = TextSlot09
            txtCountry.Text = TextSlot10
            ' An empty country falls back to AppSettings.DefaultCountry. This runs before the
            ' command parameters read txtCountry.Text, so the database also gets the default.
            If txtCountry.Text = "" Then
                txtCountry.Text = AppSettings.DefaultCountry
            End If
            Call ApplyAddressHintColors()
            ' Of the two Focus calls, only the second decides where focus ends up, which is the
            ' full-name box.
            txtStreet.Focus()
            txtFullName.Focus()
            FieldValues(4) = TextSlot11
            FieldValues(6) = TextSlot12
            FieldValues(5) = TextSlot13
            cardValues(0) = TextSlot03
            cardValues(8) = TextSlot11
            cardValues(10) = TextSlot13
            cardValues(9) = TextSlot12
            cardValues(11) = TextSlot14
            ' The arrival date goes into cardValues(14) only for a parsable date with a year after
            ' 2000. A year of 1900, for example, leaves it empty. The same test is repeated for
            ' the matching SQL parameter below.
            If IsDate(TextSlot15) Then
                Dim arrivalDate As Date = TextSlot15
                If arrivalDate.Year > 2000 Then
                    cardValues(14) = DateFormatting.FormatDate(TextSlot15, False, True, True)
                End If
            End If
            cardValues(15) = TextSlot02
            ' The command runs on the shared AppState.DbConnection, and nothing here opens that
            ' connection. It must already be open, or ExecuteNonQuery throws and the method
            ' returns False.
            sql = ResourceStrings.StringTable.GetString2(218224)
            command = New SqlCommand
            With command
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218228), -1)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218232), _primaryRateId)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218236), _reservationId)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218240), _tertiaryRateId)
                    ' This parameter is 2 when TextSlot02 equals a string-table entry and 3
                    ' otherwise. TextSlot02 itself is also kept in cardValues(15).
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218244), IIf(TextSlot02 = ResourceStrings.StringTable.GetString2(218248), 2, 3))
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218252), TextSlot14)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218256), TextSlot03)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218260), DBNull.Value)
                    ' The date parameter has a different string-table name in each of the three
                    ' branches. Its value is the formatted date only for a parsable date after the
                    ' year 2000, and DBNull otherwise.
                    If IsDate(TextSlot15) Then
                        Dim arrivalDate As Date = TextSlot15
                        If arrivalDate.Year > 2000 Then
                            .AddWithValue(ResourceStrings.StringTable.GetString2(218264), DateFormatting.FormatDate(TextSlot15, False, True, True))
                        Else
                            .AddWithValue(ResourceStrings.StringTable.GetString2(218268), DBNull.Value)
                        End If
                    Else
                        .AddWithValue(ResourceStrings.StringTable.GetString2(218272), DBNull.Value)
                    End If
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218276), "")
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218280), txtCity.Text)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218284), txtCountry.Text)
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218288), "")
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218292), "")
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218296), ResourceStrings.StringTable.GetString2(218300))
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218304), _reservationNo)
                    ' An empty TextSlot16 is sent as DBNull rather than as an empty string.
                    .AddWithValue(ResourceStrings.StringTable.GetString2(218308), IIf(TextSlot16 = "", DBNull.Value, TextSlot16))
                End With
                .ExecuteNonQuery()
            End With
            ' These steps run only after the write succeeds. If ExecuteNonQuery throws, the
            ' document list is not refreshed, ChargesPosted is not set and the rate is not
            ' applied.
            Call RefreshDocumentList(False)
            ChargesPosted = True
            Call ApplyCardRate(cardValues, False)
            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218312), ex.Message, "")
            Return False
        Finally
            ' Runs on both success and failure. It empties the command's parameter collection and
            ' drops the local references.
            If Not command Is Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
            If Not cardValues Is Nothing Then
                cardValues = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' The same parameter dictionary feeds every statement below. The Yes/No prompt appears only
    ''' when at least one of the three ids is positive. With no positive id, the code runs the
    ''' unconfirmed branch without asking.
    ''' </summary>
    Private Sub btnPrepaid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrepaid.Click
        Dim sql As String = ""
        Dim parameters As Dictionary(Of String, String) = Nothing
        Dim message As String = ""
        Dim confirmed As Boolean = False
        Try


            parameters = New Dictionary(Of String, String)
            With parameters
                .Clear()
                .Add(ResourceStrings.StringTable.GetString2(218316), _reservationNo)
                ' The prepaid parameter is 0 when the button is unchecked and 1 otherwise.
                ' FieldValues(216) at the end stores the opposite value.
                .Add(ResourceStrings.StringTable.GetString2(218320), IIf(btnPrepaid.Checked = ButtonCheckState.Unchecked, 0, 1))
                .Add(ResourceStrings.StringTable.GetString2(218324), ResourceStrings.StringTable.GetString2(218328))
                .Add(ResourceStrings.StringTable.GetString2(218332), DateFormatting.FormatDate(_checkOutDate, False, True, True))
            End With
            If _tertiaryRateId > 0 Or _reservationId > 0 Or _primaryRateId > 0 Then
                If btnPrepaid.Checked = ButtonCheckState.Unchecked Then
                    message = ResourceStrings.StringTable.GetString2(218336)
                Else
                    message = ResourceStrings.StringTable.GetString2(218340)
                End If
                ' Only Yes confirms. No, or closing the box, sends control to the Else branch,
                ' which runs a different set of statements.
                If zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    confirmed = True
                Else
                    confirmed = False
                End If
            Else
                confirmed = False
            End If
            If confirmed Then
                ' RatesApplied makes the booking event log at most once. After the first
                ' confirmation it stays True, so later confirmations skip logging.
                If RatesApplied = False Then
                    ' Booking types 0 and 1 log the primary id with the booking type itself. For
                    ' type 2 the tertiary id and code 3 are used only when the tertiary id is
                    ' positive and the reservation id is negative. For example, type 2 with
                    ' tertiary 5 and reservation -1 logs (no, 5, 3); otherwise it logs the
                    ' reservation id with code 2. Type 3 mirrors this. Any other type logs
                    ' nothing, but RatesApplied still becomes True.
                    If _bookingType = 1 Or _bookingType = 0 Then
                        _bookingService.LogEvent(_reservationNo, _primaryRateId, _bookingType)
                    ElseIf _bookingType = 2 Then
                        If _tertiaryRateId > 0 And _reservationId < 0 Then
                            _bookingService.LogEvent(_reservationNo, _tertiaryRateId, 3)
                        Else
                            _bookingService.LogEvent(_reservationNo, _reservationId, 2)
                        End If
                    ElseIf _bookingType = 3 Then
                        If _reservationId > 0 And _tertiaryRateId < 0 Then
                            _bookingService.LogEvent(_reservationNo, _reservationId, 2)
                        Else
                            _bookingService.LogEvent(_reservationNo, _tertiaryRateId, 3)
                        End If
                    End If
                    RatesApplied = True
                End If
                ' The statements run one after another without a shared transaction. If a later
                ' one throws, the earlier ones stay applied, and the SqlException handler reports
                ' the text of the statement that failed.
                sql = ResourceStrings.StringTable.GetString2(218344)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                sql = ResourceStrings.StringTable.GetString2(218348)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                sql = ResourceStrings.StringTable.GetString2(218352)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                ' The fourth statement runs only when hourly rental is off. The same rule applies
                ' in the unconfirmed branch.
                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    sql = ResourceStrings.StringTable.GetString2(218356)
                    DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                End If
                ChargesPosted = True
                IsMember = True
            Else
                sql = ResourceStrings.StringTable.GetString2(218360)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                sql = ResourceStrings.StringTable.GetString2(218364)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                sql = ResourceStrings.StringTable.GetString2(218368)
                DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)

                If btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
                    sql = ResourceStrings.StringTable.GetString2(218372)
                    DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
                End If

            End If
            ' The stored value is the inverse of the prepaid parameter: a checked button stores 0
            ' and an unchecked one stores 1. This line is skipped if any statement throws.
            FieldValues(216) = IIf(btnPrepaid.Checked = ButtonCheckState.Unchecked, 1, 0)
        Catch sqlEx As SqlException
            ' Database errors are reported together with the SQL text being run. Other exceptions
            ' are reported without it.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218376), sqlEx.Message, sql)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218380), ex.Message, "")
        Finally
            If Not parameters Is Nothing Then
                parameters.Clear()
                parameters = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Check the guest's registration documents
    ''' </summary>
    Private Function ValidateGuestDocuments() As Boolean
        ' Returns False only when the guest dialog is cancelled or an exception is caught. Every
        ' other path returns True, including the one that leaves no guest linked.
        Dim guestId As Integer = 0
        Dim guestIndex, gridRow, docIndex As Integer
        Dim needsLookup As Boolean = False
        Dim documentMatched As Boolean = False
        Dim sql As String = ""
        Dim command As SqlCommand = Nothing
        Dim adapter As SqlDataAdapter = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim guests As DataTable
        Dim documents As DataTable
        Dim gatewayResult As ASIPG.Result
        ' The gateway object is created outside the Try. If its constructor throws, the exception
        ' reaches the caller instead of being reported here.
        Dim paymentGateway As ASIPG = New ASIPG(AppState.BranchName, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
        Try
            ' Guests are searched by FieldValues(4), (5) and (6), which LoadRegistrationCard fills
            ' from TextSlot11, TextSlot13 and TextSlot12.
            sql = ResourceStrings.StringTable.GetString2(218384)
            guests = New DataTable
            adapter = New SqlDataAdapter
            With adapter
                .SelectCommand = New SqlCommand(sql, AppState.DbConnection)
                With .SelectCommand
                    With .Parameters
                        .Clear()
                        .AddWithValue(ResourceStrings.StringTable.GetString2(218388), FieldValues(4))
                        .AddWithValue(ResourceStrings.StringTable.GetString2(218392), FieldValues(5))
                        .AddWithValue(ResourceStrings.StringTable.GetString2(218396), FieldValues(6))
                    End With
                End With
                .Fill(guests)
            End With

            ' With no matching guest, no dialog is shown and guestId stays 0, so the method takes
            ' the unlinked path further down. With guests found but an empty document-type grid,
            ' the dialog is always shown.
            If guests.Rows.Count = 0 Then
                needsLookup = False
            ElseIf dgDocumentType.Rows.Count = 0 Then
                needsLookup = True
            Else
                needsLookup = True
                ' Each guest's id is concatenated into the document query as an integer. guestId
                ' keeps the id of the last guest examined, and that id is what reaches the dialog
                ' when no guest matches.
                For guestIndex = 0 To guests.Rows.Count - 1
                    guestId = guests.Rows(guestIndex).Item(ResourceStrings.StringTable.GetString2(218400))
                    sql = ResourceStrings.StringTable.GetString2(218404) & guestId & ResourceStrings.StringTable.GetString2(218408)
                    documents = New DataTable
                    adapter = New SqlDataAdapter(sql, AppState.DbConnection)
                    adapter.Fill(documents)
                    For gridRow = 0 To dgDocumentType.Rows.Count - 1
                        ' Grid rows whose column 6 is 1 match a flagged document when the gateway
                        ' member, named by a string-table entry, returns ErrorCode 0 for the
                        ' grid's column 8 and the document's value. All other grid rows match an
                        ' unflagged document whose two columns equal the grid's columns 6 and 3.
                        If dgDocumentType.Rows(gridRow).Cells(6).Value = 1 Then
                            For docIndex = 0 To documents.Rows.Count - 1
                                If documents.Rows(docIndex).Item(ResourceStrings.StringTable.GetString2(218412)) = 1 Then
                                    gatewayResult = CallByName(paymentGateway, ResourceStrings.StringTable.GetString2(218416), CallType.Get, dgDocumentType.Rows(gridRow).Cells(8).Value, documents.Rows(docIndex).Item(ResourceStrings.StringTable.GetString2(218420)))
                                    If gatewayResult.ErrorCode = 0 Then
                                        documentMatched = True
                                    End If
                                End If
                            Next
                        Else
                            For docIndex = 0 To documents.Rows.Count - 1
                                If documents.Rows(docIndex).Item(ResourceStrings.StringTable.GetString2(218424)) <> 1 Then
                                    If documents.Rows(docIndex).Item(ResourceStrings.StringTable.GetString2(218428)) = dgDocumentType.Rows(gridRow).Cells(6).Value And documents.Rows(docIndex).Item(ResourceStrings.StringTable.GetString2(218432)) = dgDocumentType.Rows(gridRow).Cells(3).Value Then
                                        documentMatched = True
                                    End If
                                End If
                            Next
                        End If
                        ' The first grid row with any match clears needsLookup and leaves the grid
                        ' loop. The check below then leaves the guest loop too, so guestId stays
                        ' on that matching guest.
                        If documentMatched = True Then
                            needsLookup = False
                            Exit For
                        Else
                            needsLookup = True
                        End If
                        ' The match flag is reset for each grid row, so a match on one row does
                        ' not carry over to the next.
                        documentMatched = False
                    Next
                    If needsLookup = False Then
                        Exit For
                    End If
                Next
            End If

            If needsLookup Then
                Dim cancelled As Boolean = False
                ' cancelled is read back after the dialog. When it comes back True, the method
                ' returns False before anything is written. guestId is tested again afterwards, so
                ' its value at this point decides whether a guest gets linked.
                My.Forms.GuestListDialog.ShowGuestDialog(FieldValues(4), FieldValues(5), FieldValues(6), guestId, cancelled)

                ' Clearing the default instance makes the next call create a new dialog form.
                My.Forms.GuestListDialog = Nothing
                If cancelled = True Then
                    Return False
                End If
            End If
            If guestId > 0 Then
                Dim matchedDocuments As String = ""
                ' For each grid row, the first document that passes the gateway check adds that
                ' row's column 8 text, with single quotes doubled, to the list. Items are joined
                ' by a string-table separator; for example "A" and "O'B" give "A", separator,
                ' "O''B". Exit For leaves only the document loop, so every grid row is tried.
                If dgDocumentType.Rows.Count > 0 Then
                    sql = ResourceStrings.StringTable.GetString2(218436) & guestId & ResourceStrings.StringTable.GetString2(218440)
                    documents = New DataTable
                    adapter = New SqlDataAdapter(sql, AppState.DbConnection)
                    adapter.Fill(documents)
                    For gridRow = 0 To dgDocumentType.Rows.Count - 1
                        For docIndex = 0 To documents.Rows.Count - 1
                            gatewayResult = CallByName(paymentGateway, ResourceStrings.StringTable.GetString2(218444), CallType.Get, dgDocumentType.Rows(gridRow).Cells(8).Value, documents.Rows(docIndex).Item(ResourceStrings.StringTable.GetString2(218448)))
                            If gatewayResult.ErrorCode = 0 Then
                                If matchedDocuments = "" Then
                                    matchedDocuments = CStr(dgDocumentType.Rows(gridRow).Cells(8).Value).Replace("'", "''")
                                    Exit For
                                Else
                                    matchedDocuments = matchedDocuments & ResourceStrings.StringTable.GetString2(218452) & CStr(dgDocumentType.Rows(gridRow).Cells(8).Value).Replace("'", "''")
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                    ' The update runs only when at least one document type matched. The
                    ' reservation number is quote-escaped in the same way.
                    If matchedDocuments <> "" Then
                        sql = ResourceStrings.StringTable.GetString2(218456) & matchedDocuments & ResourceStrings.StringTable.GetString2(218460) & CStr(_reservationNo).Replace("'", "''") & ResourceStrings.StringTable.GetString2(218464)
                        DatabaseModule.ExecuteCommand(sql)
                    End If
                End If
                ' This links the guest to the reservation. The statement text uses the reservation
                ' number and the guest id twice each.
                sql = ResourceStrings.StringTable.GetString2(218468) & _reservationNo & ResourceStrings.StringTable.GetString2(218472) & guestId & ResourceStrings.StringTable.GetString2(218476) & guestId & ResourceStrings.StringTable.GetString2(218480) & _reservationNo & ResourceStrings.StringTable.GetString2(218484)
                DatabaseModule.ExecuteCommand(sql)
                sql = ResourceStrings.StringTable.GetString2(218488) & AppState.TempFolder & ResourceStrings.StringTable.GetString2(218492) & guestId & ""
                ' An open reader is closed before a new one is executed on the shared connection.
                ' SqlClient allows only one open reader per connection unless multiple active
                ' result sets are enabled.
                If reader IsNot Nothing Then
                    reader.Close()
                End If
                command = New SqlCommand
                With command
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    reader = .ExecuteReader
                End With
                ' Only the first row is copied into FieldValues. With no rows, FieldValues is left
                ' as it was except for FieldValues(2), set below.
                If reader.HasRows Then
                    reader.Read()
                    SalesHelpers.FillRowFields(FieldValues, reader, False, False)
                End If
                reader.Close()
                ' A linked guest unlocks the booking service and stores the guest id in
                ' FieldValues(2). With no guest, the service is locked and FieldValues(2) is
                ' emptied.
                _bookingService.IsLocked = False
                FieldValues(2) = guestId
            Else
                _bookingService.IsLocked = True
                FieldValues(2) = ""
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218496), ex.Message, "")
            Return False
        Finally
            ' Also closes the reader when an exception interrupts the method between executing it
            ' and the normal close.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            reader = Nothing
            command = Nothing
        End Try
    End Function
#End Region

    ''' <summary>
    ''' ConfirmCheckIn runs for every real selection, including indexes above 2, which then do
    ''' nothing else. Indexes 0 and 1 differ only in the fourth argument, True or False. Index 2
    ''' sends the reservation email with code 3.
    ''' </summary>
    Private Sub kcmBusinessSourceFolio_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmBusinessSourceFolio.SelectedIndexChanged
        Try
            If kcmBusinessSourceFolio.SelectedIndex > -1 Then
                Call ConfirmCheckIn(sender, e)
            End If
            If kcmBusinessSourceFolio.SelectedIndex = 0 Then
                _dataAccess.SubmitSingleItem(_primaryRateId, _reservationId, _tertiaryRateId, True, False, 1)
            ElseIf kcmBusinessSourceFolio.SelectedIndex = 1 Then
                _dataAccess.SubmitSingleItem(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)
            ElseIf kcmBusinessSourceFolio.SelectedIndex = 2 Then
                SendReservationEmail(3, False)
            End If
            ' Resetting to -1 raises this handler again. On that pass every index test fails, so
            ' nothing runs, and the same item can be picked again next time.
            kcmBusinessSourceFolio.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218500), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the first folio menu, but it calls SubmitItemWithFlag and uses email code 4.
    ''' </summary>
    Private Sub kcmBusinessSourceFolio1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmBusinessSourceFolio1.SelectedIndexChanged
        Try
            If kcmBusinessSourceFolio1.SelectedIndex > -1 Then
                Call ConfirmCheckIn(sender, e)
            End If
            If kcmBusinessSourceFolio1.SelectedIndex = 0 Then
                _dataAccess.SubmitItemWithFlag(_primaryRateId, _reservationId, _tertiaryRateId, True, False, 1)
            ElseIf kcmBusinessSourceFolio1.SelectedIndex = 1 Then
                _dataAccess.SubmitItemWithFlag(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)
            ElseIf kcmBusinessSourceFolio1.SelectedIndex = 2 Then
                SendReservationEmail(4, False)
            End If
            kcmBusinessSourceFolio1.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218504), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern again, calling InvokeExternalTertiary and using email code 5.
    ''' </summary>
    Private Sub kcmBusinessSourceFolio2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles kcmBusinessSourceFolio2.SelectedIndexChanged
        Try
            If kcmBusinessSourceFolio2.SelectedIndex > -1 Then
                Call ConfirmCheckIn(sender, e)
            End If
            If kcmBusinessSourceFolio2.SelectedIndex = 0 Then
                _dataAccess.InvokeExternalTertiary(_primaryRateId, _reservationId, _tertiaryRateId, True, False, 1)
            ElseIf kcmBusinessSourceFolio2.SelectedIndex = 1 Then
                _dataAccess.InvokeExternalTertiary(_primaryRateId, _reservationId, _tertiaryRateId, False, False, 1)
            ElseIf kcmBusinessSourceFolio2.SelectedIndex = 2 Then
                SendReservationEmail(5, False)
            End If
            kcmBusinessSourceFolio2.SelectedIndex = -1
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218508), ex.ToString(), "")
        End Try
    End Sub

    ''' <summary>
    ''' sourceId goes into both _maxValue and the category box, and categoryId goes into
    ''' FieldValues(117). The dependent FieldValues entries are zeroed, with 119 emptied. The
    ''' booking service's flags, amounts and quantities are cleared, and ChangeCount is set to -1.
    ''' </summary>
    Private Sub SetBusinessSource(ByVal sourceId As Integer, ByVal categoryId As Integer)
        Try
            _maxValue = sourceId
            cboBusinessSourceCategory.SelectedValue = sourceId
            FieldValues(117) = categoryId
            FieldValues(180) = 0
            FieldValues(182) = 0
            FieldValues(118) = 0
            FieldValues(184) = 0
            FieldValues(185) = 0
            FieldValues(183) = 0
            FieldValues(181) = 0
            FieldValues(119) = ""
            FieldValues(186) = 0
            FieldValues(187) = 0
            _bookingService.IsActive = False
            _bookingService.ChangeCount = -1
            _bookingService.IsBlocked = False
            _bookingService.Amounts = Nothing
            _bookingService.Quantities = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString2(218512), ex.Message, "")
        End Try
    End Sub

    Private Sub btnLock_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLock.Click
        ' Like the prepaid flag, this stores the inverse of the button: 1 when unchecked and 0
        ' when checked.
        FieldValues(202) = IIf(btnLock.Checked = ButtonCheckState.Unchecked, 1, 0)
    End Sub

End Class
