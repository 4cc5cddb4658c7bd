' Runs check-in work against the shared database connection: it fills a grid from a parameterized
' query, compares two daily totals, runs one of two item-action stored procedures, saves a
' check-in record, and sends a notification e-mail. The save and notification paths read one
' dictionary keyed by integer field numbers, so both depend on the same keys being present (1, 96,
' 98, 111, 112, 163 and others). SendNotification relies on LocateEmailAddress to choose a
' recipient before it sends a template file. Failures are reported through AppState.HandleError
' with the fln prefix instead of being rethrown, and the caller learns of them only through the
' Boolean results.
Imports System.Data.SqlClient
Imports System.IO
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit

Public Class CheckInRecorder

    ''' <summary>
    ''' Prefix from the string table, put in front of every error location passed to
    ''' AppState.HandleError so reports can be traced to this class.
    ''' </summary>
    Dim fln As String = Resources2.StringTable.GetString2(40628)

#Region "Functions"

    ''' <summary>
    ''' Builds the query text from two or three string-table fragments and binds it to the grid with
    ''' a single date-range parameter. A failure is logged along with the command text, and the grid
    ''' keeps whatever BindGridWithParameters left in it.
    ''' </summary>
    Public Sub ExportCheckInGrid(ByRef dgvBarScanInfo As KryptonDataGridView)

        Dim dicParameters As Dictionary(Of String, String)
        ' Starts as an empty string so the Catch block can report it even when the failure happens
        ' before any text is assembled.
        Dim strCommand As String = ""

        Try
            dicParameters = New Dictionary(Of String, String)
            strCommand = Resources2.StringTable.GetString2(40632)

            ' The middle fragment is added only when the printer is ready, so the query differs
            ' between the two states.
            If AppState.IsPrinterReady Then
                strCommand &= Resources2.StringTable.GetString2(40636)
            End If

            strCommand &= Resources2.StringTable.GetString2(40640)

            ' The parameter covers the span from AppState.ReferenceDate up to the current moment.
            dicParameters.Add(Resources2.StringTable.GetString2(40644), DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))

            DatabaseModule.BindGridWithParameters(strCommand, dgvBarScanInfo, dicParameters, True)
        Catch ex As Exception
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40648), ex.Message, strCommand)
        End Try

    End Sub

    ''' <summary>
    ''' The result has the reverse sense of its name: True means a problem. Both queries take the
    ''' same two parameters, and the first row of each result is compared. For example, totals of 12
    ''' and -12 match after Abs and return False, while 12 and 11 show a warning and return True. An
    ''' empty result from either query also returns True, and so does any exception, which is logged
    ''' without the warning box.
    ''' </summary>
    Public Function VerifyDailyTotals(ByVal lAction As Integer) As Boolean

        Dim adtItems, adtBarScan As DataTable
        Dim adpAdapter As SqlDataAdapter = Nothing

        Dim strMessage As String = ""
        Dim dItemName As Double, dBarScan As Double
        Dim bError As Boolean = False

        Try
            adtItems = New DataTable()
            adtBarScan = New DataTable()

            strMessage = Resources2.StringTable.GetString2(40652)
            adpAdapter = New SqlClient.SqlDataAdapter(strMessage, AppState.DbConnection)
            With adpAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40656), gEnumAuthorizeStatus.Current)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40660), lAction)
            End With
            ' Each adapter is disposed right after its Fill, before the variable is reused for the
            ' second query.
            adpAdapter.Fill(adtItems)
            adpAdapter.Dispose()

            strMessage = Resources2.StringTable.GetString2(40664)
            adpAdapter = New SqlClient.SqlDataAdapter(strMessage, AppState.DbConnection)
            With adpAdapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40668), gEnumAuthorizeStatus.Current)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(40672), lAction)
            End With
            adpAdapter.Fill(adtBarScan)
            adpAdapter.Dispose()

            ' Both tables must contain at least one row; otherwise the check fails outright.
            If adtItems.Rows.Count > 0 And adtBarScan.Rows.Count > 0 Then

                ' A NULL total counts as 0, so two NULL totals compare equal and pass.
                If IsDBNull(adtItems.Rows(0).Item(Resources2.StringTable.GetString2(40676))) Then
                    dItemName = 0
                Else
                    ' Val reads the leading numeric part of the cell, so non-numeric text becomes
                    ' 0 rather than throwing.
                    dItemName = Val(adtItems.Rows(0).Item(Resources2.StringTable.GetString2(40680)))
                End If


                If IsDBNull(adtBarScan.Rows(0).Item(Resources2.StringTable.GetString2(40684))) Then
                    dBarScan = 0
                Else
                    ' The sign of the bar-scan total is dropped, so a negative total can match a
                    ' positive item total.
                    dBarScan = System.Math.Abs(Val(adtBarScan.Rows(0).Item(Resources2.StringTable.GetString2(40688))))
                End If

                ' This is an exact Double comparison with no tolerance.
                If dItemName = dBarScan Then
                    bError = False
                Else
                    bError = True
                End If

            Else
                bError = True

            End If

            ' The warning joins two localized texts with a separator. It appears only on the
            ' mismatch or empty path, not on exceptions.
            If bError Then
                zaldetiaMsgBox.Show(Localizer.GetText(299, Resources2.StringTable.GetString2(40692)) & Resources2.StringTable.GetString2(40696) & Localizer.GetText(300, Resources2.StringTable.GetString2(40700)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Return bError

        Catch ex As SqlException
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40704), ex.Message, "")

            Return True
        Catch ex As Exception
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40708), ex.Message, "")

            Return True

        Finally
            ' The Finally block only clears references. On the normal path the adapters have
            ' already been disposed.
            If adtItems IsNot Nothing Then
                adtItems = Nothing
            End If
            If adtBarScan IsNot Nothing Then
                adtBarScan = Nothing
            End If

            If adpAdapter IsNot Nothing Then
                adpAdapter = Nothing
            End If

        End Try

    End Function

    ' Returns True if successful, False otherwise.
    Public Function RunCheckInProcedure(ByVal lItemActionID As Integer, ByVal lActionTypeID As Integer, ByVal dtRemoveDate As DateTime, Optional ByVal bIsMissing As Boolean = False, Optional ByVal lItemID As Integer = -1) As Boolean

        ' lActionTypeID picks the stored procedure: 5 and 1 each have one. Any other value leaves
        ' CommandText empty, so execution throws and the Catch path is taken. Neither Catch branch
        ' has a Return, so the function then returns its default value of False.
        Dim aCmd As SqlClient.SqlCommand = Nothing

        Try
            aCmd = New SqlClient.SqlCommand()

            With aCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection

                Select Case lActionTypeID
                    Case 5
                        .CommandText = Resources2.StringTable.GetString2(40712)
                    Case 1
                        .CommandText = Resources2.StringTable.GetString2(40716)
                End Select

                With .Parameters
                    .Clear()

                    ' The removal date is passed through CStr and then DateFormatting.FormatDate,
                    ' so the procedure receives formatted text rather than a DateTime value.
                    .AddWithValue(Resources2.StringTable.GetString2(40720), DateFormatting.FormatDate(CStr(dtRemoveDate), False, True, True))
                    .AddWithValue(Resources2.StringTable.GetString2(40724), lItemActionID)
                    ' When the caller omits lItemID, its default of -1 is sent unchanged.
                    .AddWithValue(Resources2.StringTable.GetString2(40728), lItemID)
                    ' The Boolean flag is sent as the integers 1 and 0.
                    .AddWithValue(Resources2.StringTable.GetString2(40732), IIf(bIsMissing, 1, 0))
                    ' The output parameter starts at 0 and is read back by name after
                    ' ExecuteNonQuery.
                    .AddWithValue(Resources2.StringTable.GetString2(40736), 0).Direction = ParameterDirection.Output
                End With
            End With

            aCmd.ExecuteNonQuery()

            'Check retval for errors.
            Dim iRetval As Integer = CType(aCmd.Parameters(Resources2.StringTable.GetString2(40740)).Value, Integer)

            ' Any non-zero code is logged and makes the function return False. Codes 100, 200 and
            ' 300 share one message; other codes use a message that embeds the code between two
            ' text pieces.
            If Not (iRetval = 0) Then
                Select Case iRetval
                    Case 100, 200, 300
                        AppState.HandleError(fln & Resources2.StringTable.GetString2(40744), Resources2.StringTable.GetString2(40748) & iRetval, "")
                    Case Else
                        AppState.HandleError(fln & Resources2.StringTable.GetString2(40752), Resources2.StringTable.GetString2(40756) & iRetval & Resources2.StringTable.GetString2(40760), "")
                End Select

                RunCheckInProcedure = False
                Exit Function
            End If

            Return True
        Catch ex As SqlClient.SqlException
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40764), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40768), ex.Message, "")

        Finally
            If aCmd IsNot Nothing Then
                aCmd = Nothing
            End If
        End Try


    End Function


    ''' <summary>
    ''' Reads keys 1, 2, 91, 96, 98, 101, 111, 112, 126, 159 and 163 from the dictionary, plus key
    ''' 161 when key 163 is false. A missing key throws KeyNotFoundException, which is caught and
    ''' yields False. The text of every parameter is captured before execution and attached to each
    ''' error report.
    ''' </summary>
    Public Function SaveCheckInRecord(ByVal dicCheckInInfo As Dictionary(Of Integer, String)) As Boolean

        Dim aCmd As SqlClient.SqlCommand
        Dim lRetVal As Integer
        Dim strErrorText As String = ""


        Dim CheckinDate As DateTime
        Dim ActionRecordedDateTime As DateTime
        Dim EventStartDateTime As DateTime

        aCmd = Nothing

        Try
            aCmd = New SqlClient.SqlCommand()

            With aCmd
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = Resources2.StringTable.GetString2(40772)

                With .Parameters
                    .Clear()

                    ' AppSettings.ShowParameters is sent as a parameter and also decides how every
                    ' timestamp below is built.
                    .AddWithValue(Resources2.StringTable.GetString2(40776), AppSettings.ShowParameters)
                    .AddWithValue(Resources2.StringTable.GetString2(40780), dicCheckInInfo(1))
                    .AddWithValue(Resources2.StringTable.GetString2(40784), dicCheckInInfo(2))
                    .AddWithValue(Resources2.StringTable.GetString2(40788), dicCheckInInfo(91))

                    ' CBool accepts "True"/"False" or numeric text, and any other text throws into
                    ' the Catch. When the flag is false, the first date parameter is the range
                    ' from key 96 to key 161. When it is true, the raw text of key 96 is sent
                    ' instead.
                    If Not CBool(dicCheckInInfo(163)) Then
                        .AddWithValue(Resources2.StringTable.GetString2(40792), DateFormatting.FormatDateRange(CDate(dicCheckInInfo(96)), CDate(dicCheckInInfo(161))))
                        If AppSettings.ShowParameters Then
                            ' The date from key 98 is formatted by AppState.DateFormat, joined
                            ' with the current time of day, parsed back with CDate and shifted by
                            ' the application's time offset. The range below then starts and ends
                            ' at that same moment.
                            CheckinDate = CDate(Format(dicCheckInInfo(98), AppState.DateFormat) & Resources2.StringTable.GetString2(40796) & Format(Now, AppState.ShortTimePattern))
                            CheckinDate = AppState.ApplyTimeOffset(CheckinDate)

                            .AddWithValue(Resources2.StringTable.GetString2(40800), DateFormatting.FormatDateRange(CheckinDate, CheckinDate))
                        Else

                            ' Without ShowParameters, the range runs from the key 98 date to the
                            ' unshifted current moment.
                            .AddWithValue(Resources2.StringTable.GetString2(40804), DateFormatting.FormatDateRange(CDate(dicCheckInInfo(98)), Now))
                        End If

                    Else
                        .AddWithValue(Resources2.StringTable.GetString2(40808), dicCheckInInfo(96))
                        .AddWithValue(Resources2.StringTable.GetString2(40812), DateFormatting.FormatDateRange(CDate(dicCheckInInfo(98)), Now))
                    End If


                    .AddWithValue(Resources2.StringTable.GetString2(40816), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                    ' CInt(Val(...)) turns text into an integer without throwing: "12abc" becomes
                    ' 12 and non-numeric text becomes 0.
                    .AddWithValue(Resources2.StringTable.GetString2(40820), CInt(Val(dicCheckInInfo(101))))
                    .AddWithValue(Resources2.StringTable.GetString2(40824), CInt(Val(dicCheckInInfo(159))))
                    .AddWithValue(Resources2.StringTable.GetString2(40828), AppState.ClientModuleId)
                    .AddWithValue(Resources2.StringTable.GetString2(40832), CInt(Val(dicCheckInInfo(126))))


                    If AppSettings.ShowParameters Then
                        ' The recorded time is today's date plus the current time, shifted by the
                        ' offset. The end of its range is the same moment, formatted with
                        ' TimeDisplayFormat and parsed back.
                        ActionRecordedDateTime = CDate(Format(Now, AppState.DateFormat) & Resources2.StringTable.GetString2(40836) & Format(Now, AppState.ShortTimePattern))
                        ActionRecordedDateTime = AppState.ApplyTimeOffset(ActionRecordedDateTime)


                        .AddWithValue(Resources2.StringTable.GetString2(40840), DateFormatting.FormatDateRange(ActionRecordedDateTime, CDate(Format(ActionRecordedDateTime, AppState.TimeDisplayFormat))))

                        ' The event start joins AppState.ReferenceDate with the current time of
                        ' day, then applies the offset.
                        EventStartDateTime = CDate(AppState.ReferenceDate & Resources2.StringTable.GetString2(40844) & Format(Now, AppState.ShortTimePattern))
                        EventStartDateTime = AppState.ApplyTimeOffset(EventStartDateTime)

                        .AddWithValue(Resources2.StringTable.GetString2(40848), DateFormatting.FormatDateRange(AppState.ReferenceDate, CDate(Format(EventStartDateTime, AppState.TimeDisplayFormat))))
                    Else

                        ' Without ShowParameters, both ranges use DateTime.Now directly with no
                        ' offset.
                        .AddWithValue(Resources2.StringTable.GetString2(40852), DateFormatting.FormatDateRange(DateTime.Now, DateTime.Now))
                        .AddWithValue(Resources2.StringTable.GetString2(40856), DateFormatting.FormatDateRange(AppState.ReferenceDate, DateTime.Now))
                    End If

                    .AddWithValue(Resources2.StringTable.GetString2(40860), dicCheckInInfo(112))
                    .AddWithValue(Resources2.StringTable.GetString2(40864), dicCheckInInfo(111))

                    ' The two values are compared as strings, so the result follows their
                    ' character order under the active Option Compare and not date order. The
                    ' parameter is 1 when the stored text sorts first, otherwise 0.
                    .AddWithValue(Resources2.StringTable.GetString2(40868), CInt(Val(IIf(AppState.ReferenceDateText < DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True), 1, 0))))

                    .AddWithValue(Resources2.StringTable.GetString2(40872), AppState.ShiftId)

                    .AddWithValue(Resources2.StringTable.GetString2(40876), 0).Direction = ParameterDirection.Output
                End With
            End With

            ' Parameter text is captured before execution so that every error path below can
            ' report exactly what was sent.
            Dim oCommon As New Common
            strErrorText = oCommon.GetCommandParameters(aCmd)

            oCommon = Nothing

            aCmd.ExecuteNonQuery()

            'Check retval for errors.
            lRetVal = CType(aCmd.Parameters(Resources2.StringTable.GetString2(40880)).Value, Integer)
            ' Return codes 200 and 300 share one message, 400 has its own, and any other non-zero
            ' code gets a generic message. All of them return False.
            If Not lRetVal = 0 Then

                Select Case lRetVal
                    Case 200, 300
                        AppState.HandleError(fln & Resources2.StringTable.GetString2(40884), Resources2.StringTable.GetString2(40888) & lRetVal, Resources2.StringTable.GetString2(40892) & strErrorText)
                    Case 400
                        AppState.HandleError(fln & Resources2.StringTable.GetString2(40896), Resources2.StringTable.GetString2(40900) & lRetVal, Resources2.StringTable.GetString2(40904) & strErrorText)
                    Case Else
                        AppState.HandleError(fln & Resources2.StringTable.GetString2(40908), Resources2.StringTable.GetString2(40912) & lRetVal & Resources2.StringTable.GetString2(40916), Resources2.StringTable.GetString2(40920) & strErrorText)
                End Select

                Return False
            End If

            Return True
        Catch exSql As SqlException
            ' ToString is used here, so the report includes the exception type and stack trace,
            ' not only the message.
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40924), exSql.ToString, Resources2.StringTable.GetString2(40928) & strErrorText)
            Return False
        Catch ex As Exception
            AppState.HandleError(fln & Resources2.StringTable.GetString2(40932), ex.ToString, Resources2.StringTable.GetString2(40936) & strErrorText)
            Return False
        Finally
            If aCmd IsNot Nothing Then
                aCmd = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Exits at once unless both AppState.MailOnCheckOut and AppState.IsPageBreak are set. It then
    ''' needs a recipient from LocateEmailAddress, runs a SchedulerHost action chosen by
    ''' AppState.CheckOutMailFolio, and finally sends the template file named after key 1, if that
    ''' file exists.
    ''' </summary>
    Private Sub SendNotification(ByVal dicCheckInInfo As Dictionary(Of Integer, String), ByVal bShowHTML As Boolean, ByVal dtTimeWentOut As DateTime, ByVal dtTimeGone As DateTime, ByVal dtTimeCame As DateTime, ByVal dtTimeBack As DateTime)

        Dim lTemplateUse As Integer
        Dim strBody, strTo As String
        Dim omEmail As Email

        ' The template number comes from key 1 through Val, so non-numeric text gives template 0.
        lTemplateUse = CInt(Val(dicCheckInInfo(1)))
        strBody = ""

        Try

            ' Or does not short-circuit, so both settings are read. The method exits if either one
            ' is false.
            If Not AppState.MailOnCheckOut Or Not AppState.IsPageBreak Then Exit Sub

            Dim omRechState As New SchedulerHost()

            If LocateEmailAddress(strTo, dicCheckInInfo) Then

                ' Each non-empty header or address line is appended with its own separator, so an
                ' empty field leaves no blank entry.
                If AppState.HeaderText1 <> "" Then
                    strBody = AppState.HeaderText1 & Resources2.StringTable.GetString2(40940)
                End If
                If AppState.AddressLine1 <> "" Then
                    strBody = strBody & AppState.AddressLine1 & Resources2.StringTable.GetString2(40944)
                End If
                If AppState.AddressLine2 <> "" Then
                    strBody = strBody & AppState.AddressLine2 & Resources2.StringTable.GetString2(40948)
                End If
                If AppState.City <> "" Then
                    strBody = strBody & AppState.City & Resources2.StringTable.GetString2(40952)
                End If
                If AppState.PostalCode <> "" Then
                    strBody = strBody & AppState.PostalCode & Resources2.StringTable.GetString2(40956)
                End If
                If AppState.Email <> "" Then
                    strBody = strBody & Resources2.StringTable.GetString2(40960) & AppState.Email & Resources2.StringTable.GetString2(40964)
                End If

                If AppState.CultureName <> "" Then
                    strBody = strBody & Resources2.StringTable.GetString2(40968) & AppState.CultureName
                End If

                ' If key 163 equals the stored marker text, bShowHTML is forced to True whatever
                ' the caller passed.
                If dicCheckInInfo(163) = Resources2.StringTable.GetString2(40972) Then
                    bShowHTML = True
                End If

                ' The incoming values of all four date parameters are replaced here. The out and
                ' in times come from keys 96 and 98, and the gone and back times are copies of
                ' them.
                dtTimeWentOut = CDate(dicCheckInInfo(96))
                dtTimeCame = CDate(dicCheckInInfo(98))

                dtTimeGone = dtTimeWentOut
                dtTimeBack = dtTimeCame

                ' A CheckOutMailFolio other than 0, 1 or 2 invokes nothing, but the e-mail step below
                ' still runs.
                Select Case AppState.CheckOutMailFolio
                    Case 0
                        ' Case 0 converts with CInt directly, so non-numeric key text throws into
                        ' the Catch. Cases 1 and 2 go through Val first and get 0 instead.
                        omRechState.InvokeExternalSecondary(CInt(dicCheckInInfo(1)), CInt(dicCheckInInfo(89)), CInt(dicCheckInInfo(90)), False, True, 1)
                    Case 1
                        omRechState.InvokeExternalPrimary(CInt(Val(dicCheckInInfo(1))), CInt(Val(dicCheckInInfo(89))), CInt(Val(dicCheckInInfo(90))), False, True, 1)
                    Case 2
                        If bShowHTML = False Then
                            omRechState.InvokeExternalWithDates(CInt(Val(dicCheckInInfo(1))), CInt(Val(dicCheckInInfo(89))), CInt(Val(dicCheckInInfo(90))), dtTimeWentOut.Date, dtTimeCame.Date, 0, Val(dicCheckInInfo(112)), Val(dicCheckInInfo(111)), bShowHTML, False, CBool(dicCheckInInfo(157)), False, True, 1)
                        Else
                            ' In HTML mode, each date is rebuilt as a range from its date part to
                            ' the full timestamp and parsed back with CDate. The other branch
                            ' passes only the date parts.
                            omRechState.InvokeExternalWithDates(CInt(Val(dicCheckInInfo(1))), CInt(Val(dicCheckInInfo(89))), CInt(Val(dicCheckInInfo(90))), CDate(DateFormatting.FormatDateRange(dtTimeWentOut.Date, dtTimeGone)), CDate(DateFormatting.FormatDateRange(dtTimeCame.Date, dtTimeBack)), 0, Val(dicCheckInInfo(112)), Val(dicCheckInInfo(111)), bShowHTML, False, CBool(dicCheckInInfo(157)), False, True, 1)
                        End If
                        omRechState = Nothing
                End Select

                ' Sending happens only when the template file built from ServerHost and the
                ' template number exists. Without it, no e-mail is sent and nothing is reported.
                If File.Exists(AppState.ServerHost & Resources2.StringTable.GetString2(40976) & lTemplateUse & Resources2.StringTable.GetString2(40980)) Then
                    omEmail = New Email()

                    With omEmail
                        .ApplicationName = AppState.AppTitle
                        .DatabaseConnection = AppState.DbConnection
                        .FromAddress = AppState.Email
                        .strDisplayName = AppState.HeaderText1
                        .ToAddress = strTo

                        .CC = AppState.CheckInCcAddress
                        .Subject = AppState.HeaderText1 & Resources2.StringTable.GetString2(40984) & dicCheckInInfo(4) & Resources2.StringTable.GetString2(40988) & dicCheckInInfo(6)

                        ' After a successful send, the template file is deleted, pending UI
                        ' messages are processed, and the user sees a notice that includes the
                        ' recipient. A failed send keeps the file and shows nothing.
                        If .SendEmail(AppState.ServerHost & Resources2.StringTable.GetString2(40992) & lTemplateUse & Resources2.StringTable.GetString2(40996), Nothing) Then
                            File.Delete(AppState.ServerHost & Resources2.StringTable.GetString2(41000) & lTemplateUse & Resources2.StringTable.GetString2(41004))
                            Application.DoEvents()

                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(41008) & strTo & Resources2.StringTable.GetString2(41012), AppState.AppTitle, MessageBoxIcon.Exclamation)
                        End If

                    End With
                End If
            End If


        Catch ex As Exception
            AppState.HandleError(fln & Resources2.StringTable.GetString2(41016), ex.ToString, "")
        Finally
            omEmail = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Puts the chosen recipient in strSenderAddress and returns True only when one was found and a
    ''' sender address is configured. Key 74 picks the preferred address among keys 71, 72 and 73,
    ''' and any other value falls back to 72. For example, if key 74 is "3", key 73 is empty and
    ''' keys 71 and 72 are filled, the preference is empty, gets filled from key 71, and the count
    ''' of 2 opens the selection form.
    ''' </summary>
    Private Function LocateEmailAddress(ByRef strSenderAddress As String, ByVal dicCheckInInfo As Dictionary(Of Integer, String)) As Boolean

        Dim strDesiredAddress As String
        Dim lNumAddresses As Integer

        Try

            If Not AppState.IsPageBreak Then
                Return False
            End If

            strDesiredAddress = dicCheckInInfo(74)
            ' Key 74 is compared as text, so only the exact strings "1", "2" and "3" select an
            ' address.
            If strDesiredAddress = CStr(1) Then
                strSenderAddress = dicCheckInInfo(71).ToString()
            ElseIf strDesiredAddress = CStr(2) Then
                strSenderAddress = dicCheckInInfo(72).ToString
            ElseIf strDesiredAddress = CStr(3) Then
                strSenderAddress = dicCheckInInfo(73).ToString
            Else
                strSenderAddress = dicCheckInInfo(72).ToString
            End If

            ' If there's more than one address, let the user choose.
            lNumAddresses = 0
            ' The keys are checked in the order 71, 72, 73. The first non-empty one fills an empty
            ' preference, and each non-empty one adds to the count.
            If dicCheckInInfo(71).ToString <> "" Then
                If strSenderAddress = "" Then
                    strSenderAddress = dicCheckInInfo(71).ToString
                End If

                lNumAddresses += 1
            End If

            If dicCheckInInfo(72).ToString <> "" Then
                If strSenderAddress = "" Then
                    strSenderAddress = dicCheckInInfo(72).ToString
                End If

                lNumAddresses += 1
            End If

            If dicCheckInInfo(73).ToString <> "" Then
                If strSenderAddress = "" Then
                    strSenderAddress = dicCheckInInfo(73).ToString
                End If

                lNumAddresses += 1
            End If

            ' With two or more addresses, the automatic choice is discarded and the user picks in
            ' the selection form, which writes the result back into strSenderAddress.
            If lNumAddresses > 1 Then
                strSenderAddress = ""
                Call My.Forms.EmailSelectionForm.SelectEmails(strSenderAddress, dicCheckInInfo)
                ' Assigning Nothing discards the default form instance, so the next call gets a
                ' fresh form.
                My.Forms.EmailSelectionForm = Nothing
            End If

            If strSenderAddress = "" Then
                Return False
            End If

            ' A sender address is also required. It is checked only after the recipient has been
            ' settled, and its absence shows a localized warning.
            If AppState.Email = "" Then
                zaldetiaMsgBox.Show(Localizer.GetText(1088, Resources2.StringTable.GetString2(41020)), AppState.AppTitle, MessageBoxIcon.Exclamation)

                Return False
            End If

            Return True
        Catch ex As Exception
            AppState.HandleError(fln & Resources2.StringTable.GetString2(41024), ex.Message, "")

            Return False
        End Try

    End Function

#End Region

End Class
