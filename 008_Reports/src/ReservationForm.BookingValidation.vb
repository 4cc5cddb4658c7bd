' Checks a reservation before it is accepted and provides helpers for rates, time pickers and
' stored files. ValidateBooking has the booking service load availability for the chosen dates,
' then reads the service properties filled at that point in a fixed order: two stop values, a
' closure, an event date, a hold and a primary flag. The first condition found shows a stop
' message and returns False. RateChanged also uses the service's shared keys, changing them for
' one calculation and then restoring them. ApplyRateType and ApplyRateLimits pick an id by
' _bookingType, and the other helpers build picker times, find a duplicate, or copy files.
Imports System.Data.SqlClient
Imports System.IO
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
  Inherits KryptonForm

#Region "Module Level Variables"

#End Region

#Region "Booking Functions"

  ''' --------------------------------------------------------------------------
  ''' <summary>
  '''  Loads the availability for the selected dates and checks the booking
  '''  against closures, blocked periods and events.
  ''' </summary>
  ''' <param name="e"></param>
  ''' --------------------------------------------------------------------------
  Public Function ValidateBooking(Optional ByVal e As Boolean = False, Optional ByVal dtDateIn As Date = Nothing) As Boolean
    Dim strHoldDate As String = ""
    Dim strHoldName As String = ""
    Dim strHoldReason As String = ""
    Dim strStartDateTime As String
    Dim strMsgText As String
    Dim strCloseDateTime As String = ""
    Dim strCloseName As String = ""
    Dim strCloseReason As String = ""
    Dim strEventDate As String = ""
    strMsgText = ""
    strStartDateTime = ""
    ' The closure, hold and event strings are copied out of service properties and later parsed
    ' with FormatDate and CDate, so a value that cannot be parsed as a date ends in the Catch and
    ' returns False.
    Dim strContactName As String, strSql As String, strReservedBy As String

    Try
      ' When e is True, the start date comes from a query keyed on _primaryRateId if that id is
      ' positive, or else from the in-date picker. When e is False, dtDateIn or the picker date is
      ' used instead.
      If (e) Then
        If Me._primaryRateId > 0 Then
          strStartDateTime = DatabaseModule.QueryString(Resources2.StringTable.GetString2(210972) & Me._primaryRateId & "")

          ' A blank or whitespace-only query result falls back to AppState.ReferenceDate, so the
          ' load always receives a start date.
          If Trim(strStartDateTime) = "" Then
            strStartDateTime = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
          End If
        Else
          strStartDateTime = DateFormatting.FormatDate(CStr(Me.dtpInDate.Value.Date), False, True, True)
        End If

        ' With logging on, a True result from TryShowErrorDetails for ChargeCodeA ends validation
        ' before any availability is loaded.
        If AppState.IsLogEnabled AndAlso Me._bookingService.TryShowErrorDetails(Me.ChargeCodeA) Then
          Return False
        End If

        ' The start string is run through FormatDate and CDate to hand the load a Date. The IIf
        ' passes True when btnHourlyRental is unchecked and False when it is checked.
        Me._bookingService.LoadUnitAvailability(Me.ChargeCodeA, Me.ChargeCodeC, CDate(DateFormatting.FormatDate(strStartDateTime, True, True, True)), Me.dtpOutDate.Value.Date, Me._tertiaryRateId, Me._reservationId, Me._primaryRateId, Me.ChargeCodeB, CBool(IIf(Me.btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), Me.dtpInTime.Value, Me.dtpOutTime.Value, e, True, Me._reservationNo)

      Else
        ' A Date parameter's Nothing is Date.MinValue, so an omitted dtDateIn, or MinValue passed
        ' in, is replaced by the in-date picker's date.
        If dtDateIn = Nothing Then
          dtDateIn = Me.dtpInDate.Value.Date
        End If

        ' HoverIndex and CompanyId are set on the service only in this branch, and before the
        ' load.
        Me._bookingService.HoverIndex = Me._reservationId
        Me._bookingService.CompanyId = Me._primaryRateId

        If AppState.IsLogEnabled AndAlso Me._bookingService.TryShowErrorDetails(Me.ChargeCodeA) Then
          Return False
        End If

        Me._bookingService.LoadUnitAvailability(Me.ChargeCodeA, Me.ChargeCodeC, dtDateIn.Date, Me.dtpOutDate.Value.Date, Me._tertiaryRateId, Me._reservationId, Me._primaryRateId, Me.ChargeCodeB, CBool(IIf(Me.btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False)), Me.dtpInTime.Value, Me.dtpOutTime.Value, False, True, Me._reservationNo)
      End If

      ' From here on, a non-blank service property means its condition was found. The first match
      ' returns False, so later checks are not reached. Reference and ExternalId are shown
      ' formatted as dates.
      If Me._bookingService.Reference <> "" Then
        zaldetiaMsgBox.Show(AppState.AppName & Resources2.StringTable.GetString2(210976) & AppState.AppName & Resources2.StringTable.GetString2(210980) & DateFormatting.FormatDate(Me._bookingService.Reference, True, True, True) & Resources2.StringTable.GetString2(210984), AppState.AppTitle, MessageBoxIcon.Stop)
        Return False
      End If

      If Me._bookingService.ExternalId <> "" Then
        zaldetiaMsgBox.Show(AppState.PrinterQueue & Resources2.StringTable.GetString2(210988) & AppState.PrinterQueue & Resources2.StringTable.GetString2(210992) & DateFormatting.FormatDate(Me._bookingService.ExternalId, True, True, True) & Resources2.StringTable.GetString2(210996), AppState.AppTitle, MessageBoxIcon.Stop)
        Return False
      End If

      ' A closure sets LastName, MiddleName and FirstName, used here as name, reason and date. An
      ' in-date on or before the closure date gets the first message, and otherwise an out-date on
      ' or after it gets the second. Example: closure on the 10th with a stay from the 12th to the
      ' 15th takes the second branch.
      If Me._bookingService.LastName <> "" Then
        strCloseName = Me._bookingService.LastName
        strCloseReason = Me._bookingService.MiddleName
        strCloseDateTime = Me._bookingService.FirstName

        If Me.dtpInDate.Value.Date <= CDate(DateFormatting.FormatDate(strCloseDateTime, True, True, True)) Then
          ' Text 1954 substitutes the hours count when the hourly button is unchecked. Text 1955
          ' substitutes the days count when it is checked.
          If Me.btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
            strMsgText = Localizer.GetText(1954, Resources2.StringTable.GetString2(211000))
            strMsgText = strMsgText.Replace(Resources2.StringTable.GetString2(211004), AppState.AppName)
            strMsgText = strMsgText.Replace(Resources2.StringTable.GetString2(211008), CStr(Me.nduNoOfHours.Value))
          Else
            strMsgText = Localizer.GetText(1955, Resources2.StringTable.GetString2(211012))
            strMsgText = strMsgText.Replace(Resources2.StringTable.GetString2(211016), AppState.AppName)
            strMsgText = strMsgText.Replace(Resources2.StringTable.GetString2(211020), CStr(Me.nduNoOfDays.Value))
          End If
          ' A second localized text is appended first, so the replacements below fill placeholders
          ' in both parts of the combined message.
          strMsgText = strMsgText & Resources2.StringTable.GetString2(211024) & Localizer.GetText(1956, Resources2.StringTable.GetString2(211028))
          ' IsVerified decides whether AppState.PrinterQueue or AppState.AppName fills the label
          ' placeholder.
          If Me._bookingService.IsVerified Then
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211032), AppState.PrinterQueue)
          Else
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211036), AppState.AppName)
          End If
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211040), strCloseName)
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211044), strCloseReason)
          zaldetiaMsgBox.Show(strMsgText, AppState.AppTitle, MessageBoxIcon.Stop)
        ElseIf Me.dtpOutDate.Value.Date >= CDate(DateFormatting.FormatDate(strCloseDateTime, True, True, True)) Then
          strMsgText = Localizer.GetText(1957, Resources2.StringTable.GetString2(211048))
          If Me._bookingService.IsVerified Then
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211052), AppState.PrinterQueue)
          Else
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211056), AppState.AppName)
          End If
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211060), strCloseName)
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211064), strCloseReason)
          zaldetiaMsgBox.Show(strMsgText, AppState.AppTitle, MessageBoxIcon.Stop)
        End If
        ' Any closure value fails validation, including the case where neither date comparison
        ' held and no message was shown.
        Return False
      End If

      ' An event date blocks only when it lies within the in and out dates inclusive and is not
      ' before ReferenceDate. Example: event on the 5th, stay from the 3rd to the 7th: blocked if
      ' the reference date is the 1st, but passed on if it is the 6th.
      If Me._bookingService.Email <> "" Then
        strEventDate = Me._bookingService.Email

        If Me.dtpInDate.Value.Date <= CDate(DateFormatting.FormatDate(strEventDate, True, True, True)) And Me.dtpOutDate.Value.Date >= CDate(DateFormatting.FormatDate(strEventDate, True, True, True)) And CDate(DateFormatting.FormatDate(strEventDate, True, True, True)) >= AppState.ReferenceDate Then
          ' With a positive ChargeCodeB, the message names the contact found by that code.
          ' Otherwise the name comes from a query on the event date and reservation number.
          If Me.ChargeCodeB > 0 Then
            strContactName = DatabaseModule.QueryString(Resources2.StringTable.GetString2(211068) & CStr(Me.ChargeCodeB))
            strMsgText = Localizer.GetText(1194, Resources2.StringTable.GetString2(211072))
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211076), LCase(AppState.PrinterQueue))
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211080), strContactName)
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211084), LCase(AppState.ContactState))
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211088), DateFormatting.FormatDate(strEventDate, True, True, True))
            zaldetiaMsgBox.Show(strMsgText, AppState.AppTitle, MessageBoxIcon.Stop)
            Return False
          End If

          ' Single quotes are doubled before the values are placed in the SQL text, so an
          ' apostrophe in them does not end the string literal.
          strSql = Resources2.StringTable.GetString2(211092) & Replace(strEventDate, "'", "''") & Resources2.StringTable.GetString2(211096) & Replace(Me._reservationNo, "'", "''") & Resources2.StringTable.GetString2(211100)
          strReservedBy = DatabaseModule.QueryString(strSql)
          strMsgText = Localizer.GetText(1195, Resources2.StringTable.GetString2(211104))
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211108), LCase(AppState.AppName))
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211112), strReservedBy)
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211116), LCase(AppState.ContactState))
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211120), DateFormatting.FormatDate(strEventDate, True, True, True))
          zaldetiaMsgBox.Show(strMsgText, AppState.AppTitle, MessageBoxIcon.Stop)
          Return False
        End If
      End If

      ' A hold sets City, State and Street, used as name, reason and date. The Or blocks when
      ' either comparison holds. Example: hold on the 10th with a stay from the 12th to the 14th:
      ' the in-date test fails, but the out-date is on or after the 10th, so it blocks.
      If Me._bookingService.City <> "" Then
        strHoldName = Me._bookingService.City
        strHoldReason = Me._bookingService.State
        strHoldDate = Me._bookingService.Street

        If Me.dtpInDate.Value.Date <= CDate(DateFormatting.FormatDate(strHoldDate, True, True, True)) Or Me.dtpOutDate.Value.Date >= CDate(DateFormatting.FormatDate(strHoldDate, True, True, True)) Then
          strMsgText = Localizer.GetText(1057, Resources2.StringTable.GetString2(211124))
          If Me._bookingService.IsVerified Then
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211128), AppState.PrinterQueue)
          Else
            strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211132), AppState.AppName)
          End If
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211136), strHoldName)
          strMsgText = Replace(strMsgText, Resources2.StringTable.GetString2(211140), strHoldReason)
          zaldetiaMsgBox.Show(strMsgText, AppState.AppTitle, MessageBoxIcon.Stop)
          Return False
        End If
      End If

      ' IsPrimary is checked last, after every date-based condition has passed.
      If Me._bookingService.IsPrimary Then
        zaldetiaMsgBox.Show(Localizer.GetText(20, Resources2.StringTable.GetString2(211144)) & Resources2.StringTable.GetString2(211148) & Localizer.GetText(1014, Resources2.StringTable.GetString2(211152)), AppState.AppTitle, MessageBoxIcon.Stop)
        Return False
      End If

      Return True
    Catch ex As System.Exception
      ' Any exception is reported through HandleError and counts as a failed validation.
      AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(211156), ex.Message, "")
      Return False
    End Try
  End Function


  ''' <summary>
  ''' The ByRef strPrompt is set only when a row matches, so on a False result the caller's value is
  ''' unchanged.
  ''' </summary>
  Private Function FindMatchingBooking(ByRef strPrompt As String) As Boolean
    Dim cmdCheck As SqlCommand
    Dim dtrCheck As SqlDataReader
    Dim strSql As String = ""

    cmdCheck = Nothing
    dtrCheck = Nothing
    Try
      'if both keys are blank then there is nothing to check
      If FieldValues.Item(4) = "" And FieldValues.Item(6) = "" Then
        Return False
      End If

      strSql = Resources2.StringTable.GetString2(211160)

      cmdCheck = New SqlCommand
      With cmdCheck
        .CommandText = strSql
        .CommandType = CommandType.Text
        .Connection = AppState.DbConnection
        dtrCheck = .ExecuteReader()

        'If a matching record already exists then the prompt text is returned
        While dtrCheck.Read

          ' Both field values must equal their columns. A single blank key is still compared, so
          ' item 4 "A" with a blank item 6 matches only a row whose second column is also blank.
          If FieldValues.Item(4) = dtrCheck(Resources2.StringTable.GetString2(211164)) And FieldValues.Item(6) = dtrCheck(Resources2.StringTable.GetString2(211168)) Then
            ' The prompt joins four column values with fixed texts and the application name.
            strPrompt = dtrCheck(Resources2.StringTable.GetString2(211172)) & Resources2.StringTable.GetString2(211176) & dtrCheck(Resources2.StringTable.GetString2(211180)) & Resources2.StringTable.GetString2(211184) & Resources2.StringTable.GetString2(211188) & Resources2.StringTable.GetString2(211192) & dtrCheck(Resources2.StringTable.GetString2(211196)) & Resources2.StringTable.GetString2(211200) & dtrCheck(Resources2.StringTable.GetString2(211204)) & Resources2.StringTable.GetString2(211208) & AppState.AppName & Resources2.StringTable.GetString2(211212)
            Return True
          End If
        End While
      End With

      Return False

    Catch ex As System.Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211216), ex.Message, "")
    Finally
      ' The Finally also runs after the Return inside the loop. It closes the reader because an
      ' open SqlDataReader occupies the shared AppState.DbConnection, and other commands on that
      ' connection fail unless multiple active result sets are enabled.
      If Not dtrCheck Is Nothing Then
        If Not dtrCheck.IsClosed Then dtrCheck.Close()
      End If
      If Not cmdCheck Is Nothing Then
        cmdCheck.Parameters.Clear()
        cmdCheck = Nothing
      End If
    End Try
  End Function

  ''' --------------------------------------------------------------------------
  ''' <summary>
  '''  Recalculates the total for the given values and compares it with the
  '''  entered or passed rate
  ''' </summary>
  ''' --------------------------------------------------------------------------
  Private Function RateChanged(ByVal intQBServiceIDPKey As Integer, ByVal intMasterServiceIDPKey As Integer, ByVal intPUIDPKey As Integer, ByVal intTransIDPK As Integer, Optional ByVal ratePassed As Double = -1.0) As Boolean
    ' The total for the passed keys is calculated on the shared booking service. Its Discount is
    ' compared with a rate, and True means the two differ once formatted.
    Dim dblOldRentalRate As Double = 0
    Try

      'In case, any saving is yielding into re-calculation, don't process the calculation
      If _isTurnDownSet Then
        Return False
      End If

      ' LoadStayRecords(True) here and LoadStayRecords(False) after the calculation bracket it, so
      ' both calls must stay paired.
      Me.LoadStayRecords(True)

      With Me._bookingService
        ' A positive service key sets only SortOrder. Otherwise StatusCode takes the master key
        ' and SortOrder the non-positive value. The restore below mirrors this, so StatusCode is
        ' reset only in its Else branch.
        If intQBServiceIDPKey > 0 Then
          .SortOrder = intQBServiceIDPKey
        Else
          .StatusCode = intMasterServiceIDPKey
          .SortOrder = intQBServiceIDPKey
        End If

        .GroupId = intTransIDPK

        .CalculateTotal(CStr(intPUIDPKey), Me.SelectedRoomIds, Me.dtpInDate.Value)
        dblOldRentalRate = .Discount
        If intQBServiceIDPKey > 0 Then
          ' The service keys go back to the form's charge codes, so later service calls see the
          ' form's own selection again.
          .SortOrder = Me.ChargeCodeA
        Else
          .SortOrder = Me.ChargeCodeA
          .StatusCode = Me.ChargeCodeC
        End If
        .GroupId = Me.ChargeCodeB
      End With

      ' If the calculation throws, this call and the key restore above are skipped and the
      ' function returns False.
      Me.LoadStayRecords(False)

      ' -1.0 marks that no rate was passed, so the entered rate text is read with Val. Val keeps
      ' the leading number, so "12.5x" gives 12.5 and non-numeric text gives 0.
      If ratePassed = -1.0 Then
        ' Comparing formatted strings ignores differences below the format's precision. With two
        ' decimals, 99.999 and 100.00 both format as "100.00" and count as unchanged.
        If Format(dblOldRentalRate, AppState.AmountFormat) = Format(Val(Me.txtRatePeriod.Text), AppState.AmountFormat) Then
          Return False
        Else
          Return True
        End If
      Else
        If Format(dblOldRentalRate, AppState.AmountFormat) = Format(ratePassed, AppState.AmountFormat) Then
          Return False
        Else
          Return True
        End If
      End If


    Catch ex As Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211220), ex.Message, "")
      Return False
    Finally
    End Try
  End Function

  ''' --------------------------------------------------------------------------
  ''' <summary>
  '''  Function sets the formated date in DateTimePicker control item
  ''' </summary>
  ''' --------------------------------------------------------------------------
  Private Sub RefreshInTime()
    ' The in-time text is built as a string, stored in _guestPhotoPath and parsed with CDate into
    ' the picker, so it depends on the current culture's date format.
    Dim dtAutoTime As Date
    Dim dtEndAutoTime As Date

    Try

      With Me.dtpInTime
        '- Block-Start - Date Time Picker format with Current Date time
        .Format = DateTimePickerFormat.Custom
        .CustomFormat = AppState.ShortTimePattern

        ' A future in-date or UseCurrentTime takes the current moment, offset when ShowParameters
        ' is on. Otherwise the time is put on AppState.LastBusinessDate.
        If Me.dtpInDate.Value > AppState.ReferenceDate Or My.Forms.TapeChartForm.UseCurrentTime Then
          If AppSettings.ShowParameters Then
            dtAutoTime = Date.Now
            dtAutoTime = AppState.ApplyTimeOffset(dtAutoTime)
            ' Remove(IndexOf(...)) keeps the text before the separator. If the separator is not
            ' found, IndexOf returns -1 and Remove throws, so the handler runs and the picker
            ' keeps its value.
            _guestPhotoPath = dtAutoTime.ToString.Remove(dtAutoTime.ToString.IndexOf(Resources2.StringTable.GetString2(211224)))
          Else
            _guestPhotoPath = DateTime.Now.ToString.Remove(DateTime.Now.ToString.IndexOf(Resources2.StringTable.GetString2(211228)))
          End If
          ' The part of LastBackupTime's text from its separator onward is appended to the current
          ' date part.
          _guestPhotoPath = _guestPhotoPath & Resources2.StringTable.GetString2(211232) & AppState.LastBackupTime.ToString.Substring(AppState.LastBackupTime.ToString.IndexOf(Resources2.StringTable.GetString2(211236)))
        ElseIf AppSettings.ShowParameters Then
          ' The business date and current time are parsed, offset, and then rebuilt from the date
          ' plus TimeDisplayFormat.
          dtEndAutoTime = CDate(AppState.LastBusinessDate & Resources2.StringTable.GetString2(211240) & Format(Now, AppState.ShortTimePattern))
          dtEndAutoTime = AppState.ApplyTimeOffset(dtEndAutoTime)
          _guestPhotoPath = CStr(dtEndAutoTime.Date) & Resources2.StringTable.GetString2(211244) & Format(dtEndAutoTime, AppState.TimeDisplayFormat)
        Else
          _guestPhotoPath = AppState.LastBusinessDate & Resources2.StringTable.GetString2(211248) & Format(DateTime.Now, AppState.ShortTimePattern) ' System Time
        End If
        .Value = CDate(_guestPhotoPath)
      End With

    Catch ex As Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211252), ex.Message, "")
    End Try
  End Sub

  ''' --------------------------------------------------------------------------
  ''' <summary>
  '''  Function sets the formated date in DateTimePicker control item
  ''' </summary>
  ''' --------------------------------------------------------------------------
  Private Sub RefreshOutTime()
    ' The out-time text is built in _idImagePath on today's date part and then parsed with CDate
    ' into the picker.
    Dim dtAutoTime As Date
    Dim dtEndAutoTime As Date

    Try

      With Me.dtpOutTime

        '- Block-Start - Date Time Picker format with Current Date time
        .Format = DateTimePickerFormat.Custom
        .CustomFormat = AppState.ShortTimePattern

        If Me.btnHourlyRental.Checked = ButtonCheckState.Unchecked Then
          'add hours to the in time
          If AppSettings.ShowParameters Then
            dtAutoTime = Date.Now
            dtAutoTime = AppState.ApplyTimeOffset(dtAutoTime)
            _idImagePath = dtAutoTime.ToString.Remove(dtAutoTime.ToString.IndexOf(Resources2.StringTable.GetString2(211256)))
          Else
            _idImagePath = DateTime.Now.ToString.Remove(DateTime.Now.ToString.IndexOf(Resources2.StringTable.GetString2(211260))) ' System Time
          End If
          ' Only the time of the shifted in-time is kept. Example: in-time 22:00 plus 3 hours
          ' gives 01:00, placed on today's date rather than the next day.
          _idImagePath = _idImagePath & Resources2.StringTable.GetString2(211264) & Format(Me.dtpInTime.Value.AddHours(Convert.ToDouble(Me.nduNoOfHours.Value)), AppState.ShortTimePattern)
        Else
          'add NoShowTime to the current date
          If AppSettings.ShowParameters Then
            dtEndAutoTime = DateTime.Now
            dtEndAutoTime = AppState.ApplyTimeOffset(dtEndAutoTime)
            _idImagePath = dtEndAutoTime.ToString.Remove(dtEndAutoTime.ToString.IndexOf(Resources2.StringTable.GetString2(211268)))
          Else
            _idImagePath = DateTime.Now.ToString.Remove(DateTime.Now.ToString.IndexOf(Resources2.StringTable.GetString2(211272)))
          End If
          ' When the hourly button is checked, the out-time is AppState.NoShowTime on today's
          ' date.
          _idImagePath = _idImagePath & Resources2.StringTable.GetString2(211276) & Format(AppState.NoShowTime, AppState.ShortTimePattern)
        End If

        ' If parsing fails, the exception goes to the handler and the picker keeps its previous
        ' value.
        .Value = CDate(_idImagePath)
      End With
    Catch ex As Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211280), ex.Message, "")
    End Try
  End Sub


  ''' --------------------------------------------------------------------------
  ''' <summary>
  '''  Copies the stored files of the reservation and updates their records
  ''' </summary>
  ''' --------------------------------------------------------------------------
  Private Sub CopyAttachedFiles()
    ' Each row of a query keyed on _reservationId names a stored file under GuestImageFolder. A
    ' file that exists is copied to a path built from _reservationNo and two columns, and a
    ' command keyed on a column then updates its record.
    Dim strFromFilePath As String
    Dim strToFilePath As String
    Dim strCmd As String = ""
    Dim cmdSUVRate As New SqlCommand
    Dim dtrVehicleRate As SqlDataReader = Nothing

    Try
      strCmd = Resources2.StringTable.GetString2(211284) & Me._reservationId & Resources2.StringTable.GetString2(211288)

      With cmdSUVRate
        .CommandText = strCmd
        .Connection = AppState.DbConnection
        .CommandType = CommandType.Text

        .Parameters.Clear()
        dtrVehicleRate = .ExecuteReader()
      End With

      If dtrVehicleRate.HasRows Then
        While dtrVehicleRate.Read

          strFromFilePath = AppState.GuestImageFolder & Resources2.StringTable.GetString2(211292) & Me._reservationId & Resources2.StringTable.GetString2(211296) & dtrVehicleRate(Resources2.StringTable.GetString2(211300)) & Resources2.StringTable.GetString2(211304)

          ' A missing source file is skipped silently, and no record update or flag change follows
          ' for it.
          If File.Exists(strFromFilePath) Then

            strToFilePath = AppState.GuestImageFolder & Resources2.StringTable.GetString2(211308) & Me._reservationNo _
                                            & Resources2.StringTable.GetString2(211312) & dtrVehicleRate(Resources2.StringTable.GetString2(211316)) _
                                            & Resources2.StringTable.GetString2(211320) & dtrVehicleRate(Resources2.StringTable.GetString2(211324)) & Resources2.StringTable.GetString2(211328)

            ' File.Copy without overwrite throws if the target exists. That ends the loop in the
            ' Catch, and copies and updates already made stay in place.
            File.Copy(strFromFilePath, strToFilePath)

            strCmd = Resources2.StringTable.GetString2(211332) & dtrVehicleRate(Resources2.StringTable.GetString2(211336)) & Resources2.StringTable.GetString2(211340)

            DatabaseModule.ExecuteCommand(strCmd)

            'Set modular level flag as true to track changes
            AppState.IsCodeEnabled = True
          End If
        End While
      End If

    Catch ex As Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211344), ex.Message, "")
    Finally
      ' The reader is closed even after an error, which frees the shared connection for later
      ' commands.
      If dtrVehicleRate IsNot Nothing Then dtrVehicleRate.Close()
      dtrVehicleRate = Nothing
      cmdSUVRate = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' The id is chosen by _bookingType. Types 0 and 1 use _primaryRateId, and CheckPeriodRule runs
  ''' only when that id is positive. Type 3 uses _tertiaryRateId, and other values do nothing.
  ''' </summary>
  Private Sub ApplyRateType()
    Try
      If Me._bookingType = 1 Or Me._bookingType = 0 Then
        If _primaryRateId > 0 Then
          Me._bookingService.CheckPeriodRule(Me._bookingType, Me._primaryRateId)
        End If
        Me._bookingService.WriteLogEntry(Me._bookingType, Me._primaryRateId, Me._reservationNo)

      ElseIf Me._bookingType = 2 Then
        ' Example: type 2 with tertiary id 7 and reservation id -1 calls CheckPeriodRule(2, 7) but
        ' WriteLogEntry(3, 7, ...). Otherwise both calls use the reservation id with 2.
        If Me._tertiaryRateId > 0 And Me._reservationId < 0 Then
          Me._bookingService.CheckPeriodRule(Me._bookingType, Me._tertiaryRateId)
          Me._bookingService.WriteLogEntry(3, Me._tertiaryRateId, Me._reservationNo)
        Else
          Me._bookingService.CheckPeriodRule(Me._bookingType, Me._reservationId)
          Me._bookingService.WriteLogEntry(2, Me._reservationId, Me._reservationNo)
        End If
      ElseIf Me._bookingType = 3 Then
        Me._bookingService.CheckPeriodRule(Me._bookingType, Me._tertiaryRateId)
        Me._bookingService.WriteLogEntry(Me._bookingType, Me._tertiaryRateId, Me._reservationNo)
      ElseIf Me._bookingType = 0 Then
        Me._bookingService.WriteLogEntry(Me._bookingType, -1, Me._reservationNo)
      End If

    Catch ex As Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211348), ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' The status log uses the same id choice as ApplyRateType but skips CheckPeriodRule. A type
  ''' outside 0 to 3 writes nothing.
  ''' </summary>
  Private Sub ApplyRateLimits()
    Try
      If Me._bookingType = 1 Or Me._bookingType = 0 Then
        Me._bookingService.WriteStatusLog(Me._bookingType, Me._primaryRateId, Me._reservationNo)

      ElseIf Me._bookingType = 2 Then
        ' A positive tertiary id with a negative reservation id is logged as type 3 under the
        ' tertiary id. Otherwise it is logged as type 2 under the reservation id.
        If Me._tertiaryRateId > 0 And Me._reservationId < 0 Then
          Me._bookingService.WriteStatusLog(3, Me._tertiaryRateId, Me._reservationNo)
        Else
          Me._bookingService.WriteStatusLog(2, Me._reservationId, Me._reservationNo)
        End If
      ElseIf Me._bookingType = 3 Then
        Me._bookingService.WriteStatusLog(Me._bookingType, Me._tertiaryRateId, Me._reservationNo)

      End If

    Catch ex As Exception
      AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(211352), ex.Message, "")
    End Try
  End Sub

#End Region

End Class
