' Handles a settings form's interactive behaviour: it enables or clears groups of controls when
' options are switched, converts the week-off check boxes to and from a seven-character Y/N
' string, browses for folders, and puts year and call-logging changes behind a password prompt.
' The longest path is GenerateRateSchedule. When the selected year value is above the stored
' financial year, it adds per-day rows, clears a date range through InsertDateRange, and builds a
' quarter-amount table with FillRateTable. It then inserts those rows and runs several follow-up
' statements, all tied to one batch GUID. cboNoOfYear.Tag holds the baseline year, and _isActive
' stops OnNoOfYearChanged from reacting to its own reverts. Most handlers catch exceptions and log
' them through GlobalState.LogError instead of showing them.
Imports System.IO
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports ELTETIX.Libraries

Partial Public Class GeneralSettingsForm
    Inherits KryptonForm

#Region "Mail"

    ''' <summary>
    ''' Enable the email details only when the email option is switched on
    ''' </summary>
    Private Sub OnEmailToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmailOn.Click
        ' The checked branch enables the mail fields and the verification button, and the else
        ' branch disables the same seven controls, so a new mail control must be added to both
        ' lists. Disabling leaves the text alone, so values survive switching off and on again.
        If btnEmailOn.Checked = ButtonCheckState.Checked Then
            txtMailServerName.Enabled = True
            txtMailPortNumber.Enabled = True
            txtMailDomain.Enabled = True
            txtMailUserName.Enabled = True
            txtMailPassword.Enabled = True
            chkMailSSL.Enabled = True
            btnEmailVerification.Enabled = True

            ' Only fields that are blank after trimming get placeholder text, so values already
            ' entered are kept.
            If (Trim(txtMailServerName.Text) = "") Then
                txtMailServerName.Text = "MailServer"

            End If

            'Get port number if  it is empty
            If (Trim(txtMailPortNumber.Text) = "") Then
                txtMailPortNumber.Text = "MailPort"
            End If

            'Get user name if empty
            If (Trim(txtMailUserName.Text) = "") Then
                txtMailUserName.Text = "EmailAddress"
            End If

            ' SSL is turned on each time the option is switched on, which overwrites any earlier
            ' choice.
            chkMailSSL.Checked = True
            ' Focus goes to the server name first. It moves to the user name below only while that
            ' field still holds the placeholder.
            txtMailServerName.Focus()

            If (Trim(txtMailUserName.Text) = "EmailAddress") Then
                txtMailUserName.Focus()
                ' "EmailAddress" is 12 characters, so the whole placeholder is selected and the
                ' first keystroke replaces it.
                txtMailUserName.Select(0, 12)
            End If
            ' In read-only mode this runs after the placeholder and SSL steps and overrides them:
            ' the server gets a fixed value, the other fields are blanked and SSL is cleared.
            ' Moving this block above those steps would let the placeholders win.
            If AppSettings.IsReadOnly Then
                txtMailServerName.Text = "mail.hotelgroup.example"
                txtMailPortNumber.Text = ""
                txtMailDomain.Text = ""
                txtMailUserName.Text = ""
                txtMailPassword.Text = ""
                chkMailSSL.Checked = False
            End If

        Else
            txtMailServerName.Enabled = False
            txtMailPortNumber.Enabled = False
            txtMailDomain.Enabled = False
            txtMailUserName.Enabled = False
            txtMailPassword.Enabled = False
            chkMailSSL.Enabled = False
            btnEmailVerification.Enabled = False

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Get week off days from the settings
    ''' </summary>
    Private Sub LoadWeekdayChecks()
        ' The stored value holds one character per day, with Sunday at index 0 and Saturday at
        ' index 6. "N" leaves a box unchecked and any other character checks it, so "NYYYYYN"
        ' checks Monday through Friday.
        Dim oWeekOffs As String = ""
        Try
            oWeekOffs = CStr(_settingsData.Setting(InfoWeekOffDays))
            ' A value shorter than seven characters makes Substring throw. The boxes set before
            ' the failing index keep their new state, later ones keep their old state, and the
            ' exception is only logged.
            chkSunday.CheckState = IIf(oWeekOffs.Substring(0, 1) = "N", CheckState.Unchecked, CheckState.Checked)
            chkMonday.CheckState = IIf(oWeekOffs.Substring(1, 1) = "N", CheckState.Unchecked, CheckState.Checked)
            chkTuesDay.CheckState = IIf(oWeekOffs.Substring(2, 1) = "N", CheckState.Unchecked, CheckState.Checked)
            chkWednesday.CheckState = IIf(oWeekOffs.Substring(3, 1) = "N", CheckState.Unchecked, CheckState.Checked)
            chkThrusday.CheckState = IIf(oWeekOffs.Substring(4, 1) = "N", CheckState.Unchecked, CheckState.Checked)
            chkFriday.CheckState = IIf(oWeekOffs.Substring(5, 1) = "N", CheckState.Unchecked, CheckState.Checked)
            chkSaturday.CheckState = IIf(oWeekOffs.Substring(6, 1) = "N", CheckState.Unchecked, CheckState.Checked)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Create the week off days string and save it to the settings
    ''' </summary>
    Private Sub SaveWeekdayChecks()
        ' Builds the same layout that LoadWeekdayChecks reads, so the order of these lines must
        ' match the Substring indexes there. Any state other than Unchecked, including
        ' Indeterminate, gives "Y", so all seven checked gives "YYYYYYY".
        Dim oWeekOffs As String = ""
        Try
            oWeekOffs = oWeekOffs & IIf(chkSunday.CheckState = CheckState.Unchecked, "N", "Y")
            oWeekOffs = oWeekOffs & IIf(chkMonday.CheckState = CheckState.Unchecked, "N", "Y")
            oWeekOffs = oWeekOffs & IIf(chkTuesDay.CheckState = CheckState.Unchecked, "N", "Y")
            oWeekOffs = oWeekOffs & IIf(chkWednesday.CheckState = CheckState.Unchecked, "N", "Y")
            oWeekOffs = oWeekOffs & IIf(chkThrusday.CheckState = CheckState.Unchecked, "N", "Y")
            oWeekOffs = oWeekOffs & IIf(chkFriday.CheckState = CheckState.Unchecked, "N", "Y")
            oWeekOffs = oWeekOffs & IIf(chkSaturday.CheckState = CheckState.Unchecked, "N", "Y")

            _settingsData.Setting(InfoWeekOffDays) = oWeekOffs

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#Region "Call logging"
    ''' <summary>
    ''' Switching on needs the password prompt for RIGHT_CALL_LOGGING_ON. If it is refused, the
    ''' button goes back to unchecked and the combo stays disabled, so the option can't be switched
    ''' on without the right.
    ''' </summary>
    Private Sub OnCallLoggingToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCallLoggingOn.Click
        If btnCallLoggingOn.Checked = ButtonCheckState.Checked Then
            If My.Forms.PasswordForm.ShowPrompt(RIGHT_CALL_LOGGING_ON) Then
                cboCallLogging.Enabled = True
            Else
                btnCallLoggingOn.Checked = ButtonCheckState.Unchecked
                cboCallLogging.Enabled = False
            End If
            ' Setting the My.Forms default instance to Nothing disposes it, so the next access
            ' creates a fresh prompt.
            My.Forms.PasswordForm = Nothing
        Else
            btnCallLoggingOn.Checked = ButtonCheckState.Unchecked
            cboCallLogging.Enabled = False
        End If
    End Sub

#End Region

#Region "Reservation"

    ''' <summary>
    ''' Booking availability applies only with reservation on. Turning reservation off also clears
    ''' the box so no checked value stays hidden behind a disabled control.
    ''' </summary>
    Private Sub OnReservationToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReservation.Click
        If chkReservation.Checked = True Then
            chkBookingAvailable.Enabled = True
        Else
            chkBookingAvailable.Checked = False
            chkBookingAvailable.Enabled = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' This handles Click, not CheckedChanged, so changing the other box through CheckState raises
    ''' no Click and the two handlers never trigger each other.
    ''' </summary>
    Private Sub ResetGuestNameProperCase(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCapitalizeGuestInfo.Click
        'Proper case for guest names and capitalizing all guest information
        'cannot be used together, so the other option is cleared
        chkGuestNameProperCase.CheckState = CheckState.Unchecked

    End Sub

    Private Sub ResetCapitalizeGuestInfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGuestNameProperCase.Click
        'Proper case for guest names and capitalizing all guest information
        'cannot be used together, so the other option is cleared
        chkCapitalizeGuestInfo.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Only unchecking is checked. If the count query for the business-source group returns more
    ''' than zero, a warning is shown and the box is re-checked. Re-checking raises CheckedChanged
    ''' again, but that pass sees Checked and does nothing.
    ''' </summary>
    Private Sub ValidateBusinessSource(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBusinessSource.CheckedChanged
        Dim oBusinessSrcId As String = ""
        Try

            If chkBusinessSource.CheckState = CheckState.Unchecked Then
                oBusinessSrcId = DBStringConst.BUSINESS_SRC_GROUP

                If DataAccess.GetIntScalar(BUSINESS_CODE_MODULE_SQL, oBusinessSrcId) > 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(782, MSG_WARNING_MSG) + ASCCONST_STR_NEW_LINE + ResourceHelper.GetLocalizedString(783, MSG_DELETE_SRC_CODE), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    chkBusinessSource.CheckState = CheckState.Checked
                End If
            End If
        Catch ex As Exception
            ' The log entry uses the form name and the method name as its source, unlike the
            ' handlers that log ex.Source.
            GlobalState.LogError(Me.Name + ASCCONST_DOT + System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
#Region "DataBackupSetup"

    Private Sub BrowseBackupPath(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrouser_BackupPath.Click
        Try
            ' The dialog starts at the current path only when it is non-blank and exists.
            ' Otherwise it keeps whatever SelectedPath it last had, and cancelling leaves the text
            ' unchanged.
            If Not (Trim(txtBackupPath.Text) = "") And Directory.Exists(txtBackupPath.Text) Then
                FolderBrowserDialog1.SelectedPath = txtBackupPath.Text
            End If


            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                txtBackupPath.Text = FolderBrowserDialog1.SelectedPath
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Manage Year-Yes/No per day"
    ''' <summary>
    ''' Returns True both when it finishes and when the selected year is not above the current one.
    ''' If an exception is caught and logged, no Return runs, so the function gives the Boolean
    ''' default, False.
    ''' </summary>
    Private Function GenerateRateSchedule() As Boolean
        Dim oEndDate As Date
        Dim oYearEndDate As Date
        Dim oRecordCollection As New Collection
        Dim oSqlCommand As SqlCommand = Nothing
        Dim oSqlDataReader As SqlDataReader = Nothing
        Dim oSql As String = ""
        Dim oParam As New Dictionary(Of String, String)
        Dim oIndex1 As Integer
        Dim oIndex2 As Integer
        Dim oIndex3 As Integer
        Dim oBatchID As String = ""
        Dim oYear As Integer = 0
        Dim oCurrentYear As Integer
        Dim oTmpStartDate As Date
        Try
            ' The current year comes from the stored setting through Val. The end date comes from
            ' a scalar query whose string result CDate converts using the current culture.
            oCurrentYear = Val(_settingsData.Setting(InfoFinancialYear))
            oEndDate = CDate(DataAccess.GetStringValue(SqlGetFinancialYearEndDate))
            ' SelectedItem is compared late-bound with an integer. With a current year of 1 and a
            ' selection of 3, the range runs from the day after the end date to the end date plus
            ' two years.
            If cboNoOfYear.SelectedItem > oCurrentYear Then

                oTmpStartDate = oEndDate.AddDays(1)
                oYearEndDate = DateAdd(DateInterval.Year, Val(cboNoOfYear.SelectedItem) - oCurrentYear, oEndDate)
                oSql = SqlHotelFindDefaultYesOrNoPerDayCurrentYear
                oSqlCommand = New SqlCommand
                With oSqlCommand
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .Connection = GlobalState.DatabaseConnection
                    .CommandText = oSql
                    oSqlDataReader = .ExecuteReader
                End With
                ' Each FLD_QUARTER_ID returned is collected, and the reader is closed before the
                ' insert loop begins.
                If oSqlDataReader.HasRows Then
                    Do While oSqlDataReader.Read
                        oRecordCollection.Add(oSqlDataReader(FLD_QUARTER_ID))
                    Loop
                End If
                oSqlDataReader.Close()

                ' For each day from the start date up to, but not including, oYearEndDate, one row
                ' is inserted per collected id, each as its own statement. For example, 730 days
                ' and 3 ids give 2190 executions.
                Do Until oTmpStartDate >= oYearEndDate
                    For oIndex2 = 1 To oRecordCollection.Count
                        oSql = SqlHotelInsertDefaultYesOrNoPerDayBySingle
                        oParam.Clear()
                        oParam.Add(FLD_END_DATE, RegionalFormats.FormatDisplayDate(CStr(oTmpStartDate.Date), False))
                        oParam.Add(FLD_QUARTER_ID, oRecordCollection(oIndex2))
                        DataAccess.ExecuteNonQueryWithParams(oSql, oParam)
                    Next
                    oTmpStartDate = DateAdd(DateInterval.Day, 1, oTmpStartDate)
                Loop
            End If
            ' oYear is the number of extra years. It is computed in every case but used only
            ' inside the block below.
            oYear = Val(cboNoOfYear.SelectedItem) - oCurrentYear
            If cboNoOfYear.SelectedItem > oCurrentYear Then
                ' One GUID ties together every row this run writes. It is also passed to
                ' InsertDateRange, which sends it in the FLD_QUARTER_ID parameter.
                oBatchID = System.Guid.NewGuid.ToString
                Dim oQuarterAmountTable As New Data.DataTable

                ' oEndDate is redefined here as GlobalState.StartDate plus oCurrentYear years, not
                ' the queried end date. The day before it, oEndDate.AddDays(-1), is used as the
                ' last day of the current period in the calls below.
                oEndDate = DateAdd(DateInterval.Year, oCurrentYear, GlobalState.StartDate)
                InsertDateRange(oBatchID, oEndDate, oYear)
                FillRateTable(oEndDate.AddDays(-1), oQuarterAmountTable)

                ' Inserts one default row per quarter-table row. It copies the quarter id, start
                ' year, ten quarter amounts and confirmation type, fixes the year count at 1, and
                ' stamps the batch id. Assigning through Item after Clear adds each key fresh.
                For oIndex1 = 0 To ((oQuarterAmountTable.Rows.Count) - 1)

                    oSql = SqlHotelInsertDefaultYRP
                    oParam.Clear()
                    With oParam
                        .Item(FLD_QUARTER_ID) = oQuarterAmountTable.Rows(oIndex1)(FLD_QUARTER_ID)
                        .Item(FLD_ALLOTMENT_NO_OF_YEARS) = 1
                        .Item(FLD_DEFAULT_START_YEAR) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_START_YEAR)
                        .Item(FLD_DEFAULT_QUARTER_1_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_1_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_2_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_2_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_3_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_3_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_4_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_4_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_5_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_5_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_6_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_6_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_7_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_7_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_8_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_8_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_9_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_9_AMOUNT)
                        .Item(FLD_DEFAULT_QUARTER_10_AMOUNT) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_QUARTER_10_AMOUNT)
                        .Item(FLD_BATCH_ID) = oBatchID
                        .Item(FLD_DEFAULT_CONF_TYPE_ID) = oQuarterAmountTable.Rows(oIndex1)(FLD_DEFAULT_CONF_TYPE_ID)
                    End With
                    DataAccess.ExecuteNonQueryWithParams(oSql, oParam)

                    ' With micro units enabled, the same parameter set plus @accessDateFrom is
                    ' reused for a second statement on each row.
                    If GlobalState.IsMicroUnitEnabled Then
                        oSql = sql_INSERT_CALL_PQMHR
                        oParam("@accessDateFrom") = RegionalFormats.FormatDisplayDate(CStr(oEndDate.AddDays(-1)), False)
                        DataAccess.ExecuteNonQueryWithParams(oSql, oParam)
                    End If

                Next

                ' Each record id from LoadDataTable is passed together with the batch id to
                ' UiHelpers.InsertRecords.
                Dim oRecordTable As New Data.DataTable
                LoadDataTable(oRecordTable)
                For oIndex3 = 0 To ((oRecordTable.Rows.Count) - 1)
                    UiHelpers.InsertRecords(CInt(oRecordTable.Rows(oIndex3)(FLD_RECORD_ID)), oBatchID)
                Next

                If GlobalState.IsMicroUnitEnabled Then
                    oSql = SqlHotelInsertYesOrNoPerDayBatchCoat
                    oParam.Clear()
                    oParam("@batchid") = oBatchID '(DateFrom - 1) Ok
                    oParam("@accessDateFrom") = RegionalFormats.FormatDisplayDate(CStr(oEndDate.AddDays(-1)), False)
                    DataAccess.ExecuteNonQueryWithParams(oSql, oParam)
                End If

                ' This batch-keyed statement runs on every path that reaches here, with the
                ' reservation date set to the last day of the current period.
                oSql = sql_call_expand_indirect_from_direct
                oParam.Clear()
                oParam("@allotm_batch_id") = oBatchID
                oParam("@reservationdate") = RegionalFormats.FormatDisplayDate(CStr(oEndDate.AddDays(-1)), False)
                DataAccess.ExecuteNonQueryWithParams(oSql, oParam)

                ' Only the second rate option (index 1) inserts yearly rate amounts, one full year
                ' per pass. With a start of 1 April Y and oYear = 2, the passes cover 1 April Y to
                ' 31 March Y+1, then 1 April Y+1 to 31 March Y+2.
                If cboRateApplyOption.SelectedIndex = 1 Then
                    oTmpStartDate = oEndDate

                    For oIndex2 = 1 To oYear
                        oSql = SqlHotelInsertRateAmount
                        oParam.Clear()
                        oParam(FLD_INPUT_DATE_FROM) = RegionalFormats.FormatDisplayDate(CStr(oTmpStartDate), False)
                        oParam(FLD_INPUT_DATE_TO) = RegionalFormats.FormatDisplayDate(CStr(oTmpStartDate.AddYears(1).AddDays(-1)), False)
                        DataAccess.ExecuteNonQueryWithParams(oSql, oParam)

                        If GlobalState.IsMicroUnitEnabled Then
                            oSql = SqlHotelInsertRateAmountToBackupTable
                            oParam.Clear()
                            oParam(FLD_INPUT_DATE_FROM) = RegionalFormats.FormatDisplayDate(CStr(oTmpStartDate), False)
                            oParam(FLD_INPUT_DATE_TO) = RegionalFormats.FormatDisplayDate(CStr(oTmpStartDate.AddYears(1).AddDays(-1)), False)
                            DataAccess.ExecuteNonQueryWithParams(oSql, oParam)
                        End If

                        oTmpStartDate = oTmpStartDate.AddYears(1)
                    Next
                End If
                ' Success is recorded through the error log, together with the batch id, so the
                ' run can be traced.
                GlobalState.LogError(_caption + MSG_START_ACTION_PREFIX, "Yearly insertion Batch Id: " + oBatchID + "Finished Successfully", "")
            End If

            Return True

        Catch ex As Exception
            If oSqlDataReader IsNot Nothing Then
                oSqlDataReader.Close()
            End If
            GlobalState.LogError(_caption + MSG_START_ACTION_PREFIX, ex.Message, "")
        Finally
            ' Finally closes the reader whether or not an exception occurred. This matters when
            ' the failure happens while the reader is still open on the shared connection.
            If Not oSqlDataReader Is Nothing Then
                oSqlDataReader.Close()
            End If
            oSqlDataReader = Nothing
            oSqlCommand = Nothing
            oParam = Nothing
        End Try
    End Function
    ''' <summary>
    ''' For each day from pEndDate up to, but not including, pEndDate plus pBatchAdd years, runs the
    ''' delete statement with that date and pGuid. A pBatchAdd of zero or less runs no statements.
    ''' If a failure occurs partway, the statements for earlier days have already run.
    ''' </summary>
    Private Sub InsertDateRange(ByVal pGuid As String, ByVal pEndDate As Date, ByVal pBatchAdd As Integer)
        Dim oDictionary As Dictionary(Of String, String)
        Dim oCurrentDate As Date
        Dim oEndia As Date
        Dim oSql As String = ""

        Try

            oDictionary = New Dictionary(Of String, String)
            oCurrentDate = pEndDate
            oEndia = DateAdd(DateInterval.Year, pBatchAdd, oCurrentDate)


            Do Until oCurrentDate >= oEndia

                oSql = SqlHotelDeleteDefaultYesOrNoPerDayCurrentYear

                oDictionary.Clear()
                oDictionary.Add(FLD_END_DATE, RegionalFormats.FormatDisplayDate(CStr(oCurrentDate), False))
                oDictionary.Add(FLD_QUARTER_ID, pGuid)

                DataAccess.ExecuteNonQueryWithParams(oSql, oDictionary)
                oCurrentDate = DateAdd(DateInterval.Day, 1, oCurrentDate)
            Loop
            Exit Sub
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            oDictionary = Nothing
        End Try
    End Sub
    Private Sub FillRateTable(ByVal pDateTo As Date, ByRef pDataTabel As DataTable)
        Dim oSql As String = ""
        Dim oRowIndex As Integer
        Dim oDataAdapter As SqlDataAdapter = Nothing
        Dim oDataTable As DataTable = Nothing
        Dim oSearchedStartRows() As DataRow
        Try

            oSql = SqlInitialSelectQuarterToProcess

            oDataAdapter = New SqlDataAdapter
            ' Rows.Clear keeps any existing columns, so Fill can add to a table that already has a
            ' schema.
            pDataTabel.Rows.Clear()
            oDataAdapter.SelectCommand = New SqlCommand
            With oDataAdapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = oSql
                .Connection = GlobalState.DatabaseConnection
                .Parameters.AddWithValue("@Quarter_id", RegionalFormats.FormatDisplayDate(CStr(pDateTo), False))
            End With
            oDataAdapter.Fill(pDataTabel)

            oSql = "Select * From Quarter"
            oDataAdapter = New SqlDataAdapter
            oDataAdapter.SelectCommand = New SqlCommand
            With oDataAdapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = oSql
                .Connection = GlobalState.DatabaseConnection
            End With
            oDataTable = New DataTable
            oDataTable.Rows.Clear()
            oDataAdapter.Fill(oDataTable)

            For oRowIndex = 0 To (pDataTabel.Rows.Count - 1)
                oSearchedStartRows = oDataTable.Select("default_start_year = '" & pDataTabel.Rows(oRowIndex)("default_start_year") & "'")
                If Not IsNothing(oSearchedStartRows) AndAlso oSearchedStartRows.Length > 0 Then
                    pDataTabel.Rows(oRowIndex)(FLD_DEFAULT_QUARTER_1_AMOUNT) = oSearchedStartRows(0)(FLD_DEFAULT_QUARTER_1_AMOUNT)
                    ' AcceptChanges marks the edited rows as unchanged. Callers read the values
                    ' directly and never push them back through an adapter.
                    pDataTabel.AcceptChanges()
                End If
            Next
            Exit Sub
        Catch ex As Exception
            GlobalState.LogError(MSG_START_ACTION_PREFIX + ex.Source, ex.Message, "")
        Finally
            ' Only the second adapter is still referenced here, so only its command parameters are
            ' cleared.
            If Not IsNothing(oDataAdapter) Then
                oDataAdapter.SelectCommand.Parameters.Clear()
                oDataAdapter = Nothing
            End If
        End Try

    End Sub

#End Region

#Region "Report Backup path"
    Private Sub BrowseReportExportPath(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReportExportPath.Click
        Dim oDefaultPath As String = ""
        Dim oSelectFolder As FolderBrowserDialog
        Try

            ' The dialog starts at the trimmed current text, or at GlobalState.DataFolderPath when
            ' that is blank. On cancel, the trimmed original is written back, so surrounding
            ' spaces are removed either way.
            oDefaultPath = txtReportExportPath.Text.Trim

            oSelectFolder = New FolderBrowserDialog

            If Not oDefaultPath = "" Then
                oSelectFolder.SelectedPath = oDefaultPath
            Else
                oSelectFolder.SelectedPath = GlobalState.DataFolderPath
            End If

            If oSelectFolder.ShowDialog = DialogResult.OK Then
                oDefaultPath = oSelectFolder.SelectedPath
            End If

            txtReportExportPath.Text = oDefaultPath

        Catch ex As Exception
            GlobalState.LogError(MSG_START_ACTION_PREFIX + ex.Source, ex.Message, "")
        Finally
            oSelectFolder = Nothing
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' When the trimmed address fails the Email check, cancelling the Validating event keeps focus
    ''' in the box until the address passes.
    ''' </summary>
    Private Sub ValidateReportEmail(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtReportEmailAddress.Validating

        Dim oEmail As New Email
        If Not oEmail.isEmailAddressValid(txtReportEmailAddress.Text.ToString.Trim) Then
            e.Cancel = True
        End If

        oEmail = Nothing
    End Sub

    ''' <summary>
    ''' Tag holds the baseline year. A lower selection is refused with a message, and any other
    ''' change needs the RIGHT_BACKDATED_INVOICE_ALLOWED password. With Tag 3, choosing 2 shows the
    ''' message and reverts to 3, while choosing 5 shows the prompt.
    ''' </summary>
    Private Sub OnNoOfYearChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNoOfYear.SelectedIndexChanged
        Try
            If Not _isActive Then Exit Sub

            If (Val(cboNoOfYear.Tag) > Val(cboNoOfYear.SelectedItem)) Then

                zaldetiaMsgBox.Show(MSG_NO_CHNAGE_YEAR, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                ' _isActive is cleared during the revert so the SelectedIndexChanged it raises
                ' exits at once instead of prompting again.
                _isActive = False
                cboNoOfYear.SelectedItem = cboNoOfYear.Tag
                _isActive = True
            ElseIf Not Val(cboNoOfYear.Tag) = Val(cboNoOfYear.SelectedItem) Then
                If Not My.Forms.PasswordForm.ShowPrompt(RIGHT_BACKDATED_INVOICE_ALLOWED) Then
                    _isActive = False
                    cboNoOfYear.SelectedItem = cboNoOfYear.Tag
                    _isActive = True
                End If

            End If
        Catch ex As Exception
            GlobalState.LogError(MSG_START_ACTION_PREFIX + ex.Source, ex.Message, "")
        Finally

            ' The prompt instance is discarded on every path, so the next prompt starts fresh.
            My.Forms.PasswordForm = Nothing
        End Try

    End Sub
#Region "Amount Design"

    ''' <summary>
    ''' The helper's result is used directly as Handled, and True discards the keystroke. Both
    ''' balance boxes apply the same rule with the same flags.
    ''' </summary>
    Private Sub FilterToBalanceKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToBalance.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtToBalance, True, True, False)
    End Sub

    Private Sub FilterFromBalanceKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFromBalance.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtFromBalance, True, True, False)
    End Sub

#End Region

End Class
