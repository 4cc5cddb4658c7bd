' Fills, loads and saves the general settings form. PopulateComboBoxes fills the list controls
' from localized strings, resolved names and database queries, and OnFormLoad then loads stored
' values, sets captions, configures the report grid and adjusts controls for read-only mode,
' business type and CRS licensing. _settingsData is created as a new ValueTable on each load and
' set to Nothing on close, so SaveCountry, which writes into it, needs the form loaded and not yet
' closed. The From and To season combos share one layout where index 0 is a placeholder and index
' N is day or month N, and UpdateSeasonEnd relies on it. Each routine catches its own exceptions
' and passes them to GlobalState.LogError instead of raising them.
Imports App.Core
Imports App.Localization
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GeneralSettingsForm
    Inherits KryptonForm
#Region "Functions"

    ''' <summary>
    ''' Builds a five-part string from the adult, teen, child, infant and pet rate checkboxes, in
    ''' that fixed order. Each checkbox picks one of two resolved strings for its slot, so
    ''' reordering the checks or the concatenation shifts every later segment. If anything throws,
    ''' the error is logged and a separate resolved fallback string is returned instead of a partial
    ''' result.
    ''' </summary>
    Private Function BuildRateString() As String
        Dim RtnString As String = ""
        Dim strResult, strResult1, strResult2, strResult3 As String
        Dim strResult4 As String

        Try
            If chkAdultRate.Checked = True Then
                strResult = ProcessMemoryHelper.ResolveName(39864)
            Else
                strResult = ProcessMemoryHelper.ResolveName(39868)
            End If

            If chkTeenRate.Checked = True Then
                strResult1 = ProcessMemoryHelper.ResolveName(39872)
            Else
                strResult1 = ProcessMemoryHelper.ResolveName(39876)
            End If

            If chkChildRate.Checked = True Then
                strResult2 = ProcessMemoryHelper.ResolveName(39880)
            Else
                strResult2 = ProcessMemoryHelper.ResolveName(39884)
            End If

            If chkInfantRate.Checked = True Then
                strResult3 = ProcessMemoryHelper.ResolveName(39888)
            Else
                strResult3 = ProcessMemoryHelper.ResolveName(39892)
            End If

            If chkPetRate.Checked = True Then
                strResult4 = ProcessMemoryHelper.ResolveName(39896)
            Else
                strResult4 = ProcessMemoryHelper.ResolveName(39900)
            End If

            ' The order adult, teen, child, infant, pet sets each segment's position in the
            ' returned string.
            RtnString = strResult & strResult1 & strResult2 & strResult3 & strResult4
        Catch e As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(39904), e.Message, "")
            ' The fallback replaces the whole result, including segments that were already
            ' resolved.
            RtnString = ProcessMemoryHelper.ResolveName(39908)
        End Try
        Return RtnString
    End Function


    ''' <summary>
    ''' Saves the selected country only when it differs from the value kept in cboCountry.Tag and
    ''' the user confirms. The country key reaches every database call through m_Parameters. When no
    ''' row exists for that key, a row is inserted and one follow-up command runs. When a row
    ''' exists, the country, state, zip and currency texts are copied into _settingsData and
    ''' GlobalState, and three commands run with the key plus a measurement value. SQL and other
    ''' exceptions are logged, not rethrown, and m_Parameters is cleared in Finally on every path.
    ''' </summary>
    Private Sub SaveCountry()
        Dim m_SAString As String = ""
        Dim m_Parameters As Dictionary(Of String, String) = Nothing

        Try
            Dim m_CountryKey As Integer = 0

            ' An unchanged selection ends the method before any prompt or database work; the
            ' Finally block still runs but finds m_Parameters still Nothing.
            If cboCountry.SelectedValue = cboCountry.Tag Then
                Return
            End If

            m_Parameters = New Dictionary(Of String, String)
            ' Val reads the leading number of the selected value, so a key of 42 gives 42, while a
            ' non-numeric or empty value gives 0, which is then used like any other key.
            m_CountryKey = CInt(Val(cboCountry.SelectedValue))
            ' The key is stored as text under a resolved parameter name. The existing-row branch
            ' adds a second entry, so this dictionary holds one entry on the insert path and two
            ' on the update path.
            m_Parameters.Add(ProcessMemoryHelper.ResolveName(39912), CStr(m_CountryKey))

            ' DefaultButton2 makes No the default answer, so pressing Enter skips the save; only
            ' Yes continues.
            If MsgBox(ProcessMemoryHelper.ResolveName(39916) & cboCountry.Text & ProcessMemoryHelper.ResolveName(39920), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, GlobalState.MessageTitle) = MsgBoxResult.Yes Then
                m_SAString = ProcessMemoryHelper.ResolveName(39924) & CStr(m_CountryKey) & ""

                ' The resolved text with the key appended is checked with HasRows: no rows leads
                ' to the insert path, any row to the update path.
                If Not DataAccess.HasRows(m_SAString) Then
                    Dim cmd As SqlClient.SqlCommand = Nothing
                    m_SAString = ProcessMemoryHelper.ResolveName(39928)

                    ' Unlike the DataAccess calls below, this insert runs on a SqlCommand built
                    ' here against GlobalState.DatabaseConnection. It passes typed values: the
                    ' integer key, the trimmed currency text twice, and the integer 1 twice.
                    cmd = New SqlClient.SqlCommand
                    Try
                    With cmd
                        'Set connection
                        .Connection = GlobalState.DatabaseConnection
                        'Set SQL string
                        .CommandType = CommandType.Text
                        .CommandText = m_SAString
                        'Set parameters
                        .Parameters.Clear()
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(39932), m_CountryKey)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(39936), txtCurrency.Text.ToString.Trim)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(39940), txtCurrency.Text.ToString.Trim)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(39944), 1)
                        .Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(39948), 1)
                        'Execute
                        .ExecuteNonQuery()
                        .Parameters.Clear()
                    End With
                    Finally
                        ' Dispose runs even when ExecuteNonQuery throws; the exception then
                        ' reaches the outer Catch blocks and the follow-up command below is
                        ' skipped.
                        cmd.Dispose()
                    End Try

                    m_SAString = ProcessMemoryHelper.ResolveName(39952)
                    ' After the insert, one further command runs with only the country key; the
                    ' settings copy done in the other branch does not happen on this path.
                    DataAccess.ExecuteNonQueryWithParams(m_SAString, m_Parameters)
                Else
                    ' Each value is trimmed before storage. The country, state, zip and currency
                    ' texts are also copied into GlobalState fields, while the alias goes only to
                    ' _settingsData.
                    _settingsData.Setting(ProcessMemoryHelper.ResolveName(39956)) = cboCountry.Text.ToString.Trim
                    GlobalState.CountryName = cboCountry.Text.ToString.Trim
                    _settingsData.Setting(ProcessMemoryHelper.ResolveName(39960)) = txtCountryAlias.Text.ToString.Trim
                    _settingsData.Setting(ProcessMemoryHelper.ResolveName(39964)) = txtState.Text.ToString.Trim
                    GlobalState.StateCaption = txtState.Text.ToString.Trim
                    _settingsData.Setting(ProcessMemoryHelper.ResolveName(39968)) = ZipTextBox.Text.ToString.Trim
                    GlobalState.ZipCaption = ZipTextBox.Text.ToString.Trim
                    _settingsData.Setting(ProcessMemoryHelper.ResolveName(39972)) = txtCurrency.Text.ToString.Trim
                    GlobalState.CurrencySymbol = txtCurrency.Text.ToString.Trim

                    m_SAString = ProcessMemoryHelper.ResolveName(39976) & CStr(m_CountryKey) & ""
                    ' Val turns the looked-up text into a number: empty or non-numeric text
                    ' becomes 0, and text such as 12.5abc becomes 12.5. Format applies a resolved
                    ' format, CType turns the formatted text back into a Double, and that value is
                    ' added to the dictionary as a string.
                    Dim measurementC As Double = CType(Format(Val(DataAccess.GetStringValue(m_SAString)), ProcessMemoryHelper.ResolveName(39980)), Double)
                    m_Parameters.Add(ProcessMemoryHelper.ResolveName(39984), CStr(measurementC))

                    ' The same dictionary, now holding the key and the measurement value, goes to
                    ' three commands in turn; if one throws, the remaining ones do not run.
                    m_SAString = ProcessMemoryHelper.ResolveName(39988)
                    DataAccess.ExecuteNonQueryWithParams(m_SAString, m_Parameters)
                    m_SAString = ProcessMemoryHelper.ResolveName(39992)
                    DataAccess.ExecuteNonQueryWithParams(m_SAString, m_Parameters)
                    m_SAString = ProcessMemoryHelper.ResolveName(39996)
                    DataAccess.ExecuteNonQueryWithParams(m_SAString, m_Parameters)
                End If
            End If
        Catch sqlexp As SqlClient.SqlException
            ' SqlException is caught before the general Exception so database failures are logged
            ' under their own resolved source. Neither is rethrown, so the method gives its caller
            ' no sign of success or failure.
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(40000), sqlexp.Message, "")
        Catch ex As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(40004), ex.Message, "")
        Finally
            If (Not m_Parameters Is Nothing) Then
                m_Parameters.Clear()
                m_Parameters = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Derives the season end from the chosen From day and month. A date in the current year is
    ''' built, one year is added and one day subtracted, and the result goes to the To combos. For
    ''' example, day 1, month 3 becomes day 1, month 3 of the next year, then day 28 or 29 of month
    ''' 2. cboToDay therefore shows 28 or 29 and cboToMonth gets index 2, which matches because
    ''' index N in the month lists is month N.
    ''' </summary>
    Private Sub UpdateSeasonEnd()
        Try
            ' Index 0 in either From combo is the placeholder, so nothing is computed until both a
            ' day and a month are chosen, and the To combos stay as they are.
            If cboFromDay.SelectedIndex = 0 Or cboFromMonth.SelectedIndex = 0 Then
                Return
            End If

            Dim seasonEnd As Date
            If AppSettings.IsReadOnly Then
                ' In read-only mode the year comes from the current time after
                ' GlobalState.ApplyTimeOffset, so near the turn of the year the offset can place
                ' the season in a different year than the local clock. Only the year of that
                ' shifted time is used.
                Dim currentTime As Date = CDate(Format(Now, GlobalState.DateFormat) & ProcessMemoryHelper.ResolveName(40008) & Format(Now, GlobalState.TimeFormat))
                currentTime = GlobalState.ApplyTimeOffset(currentTime)
                ' The year, the month index and the day text are each formatted with a resolved
                ' format, concatenated, and passed to RegionalFormats.FormatDisplayDate before
                ' CDate converts the result.
                seasonEnd = CDate(RegionalFormats.FormatDisplayDate(CStr(Year(currentTime)) & Format(cboFromMonth.SelectedIndex, ProcessMemoryHelper.ResolveName(40012)) & Format(CInt(cboFromDay.Text), ProcessMemoryHelper.ResolveName(40016)), True))
            Else
                seasonEnd = CDate(RegionalFormats.FormatDisplayDate(CStr(Year(Now)) & Format(cboFromMonth.SelectedIndex, ProcessMemoryHelper.ResolveName(40020)) & Format(CInt(cboFromDay.Text), ProcessMemoryHelper.ResolveName(40024)), True))
            End If

            ' Adding the year before subtracting the day keeps the span at one year minus a day,
            ' ending the day before the same start day next year.
            seasonEnd = DateAdd(DateInterval.Year, 1, seasonEnd)
            seasonEnd = DateAdd(DateInterval.Day, -1, seasonEnd)
            cboToDay.Text = CStr(DatePart(DateInterval.Day, seasonEnd))
            cboToMonth.SelectedIndex = Month(seasonEnd)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Fills the form's list controls with fixed choices and default selections, mixing localized
    ''' strings, resolved strings and query-bound lists. The From day and month lists are built
    ''' first and copied item by item into the To lists, so all four share one index layout. An
    ''' exception stops the filling where it occurs and is logged, leaving later controls unfilled.
    ''' </summary>
    Private Sub PopulateComboBoxes()

        Try
            Dim fontSize As Integer

            cboFromDay.Items.Clear()
            With cboFromDay
                ' Index 0 is a localized placeholder and days 1 to 31 follow, so the selected
                ' index equals the day number.
                .Items.Add(ResourceHelper.GetLocalizedString(745, ProcessMemoryHelper.ResolveName(40028)))
                For c As Integer = 1 To 31 ' Start filling the list
                    .Items.Add(c)
                Next c
            End With

            cboFromMonth.Items.Clear()
            With cboFromMonth
                .Items.Add(ResourceHelper.GetLocalizedString(746, ProcessMemoryHelper.ResolveName(40032)))
                For c As Integer = 1 To 12 ' Start filling the list
                    ' MonthName with True gives abbreviated names; after the placeholder, index N
                    ' holds month N.
                    .Items.Add(MonthName(c, True))
                Next c
            End With

            cboToDay.Items.Clear()
            Dim i As Integer

            ' The To lists receive string copies of the From items, so cboToDay holds text where
            ' cboFromDay holds integers; UpdateSeasonEnd sets cboToDay through its Text.
            For i = 0 To cboFromDay.Items.Count - 1
                cboToDay.Items.Add(cboFromDay.Items(i).ToString)
            Next

            cboToMonth.Items.Clear()
            Dim j As Integer

            For j = 0 To cboFromMonth.Items.Count - 1
                cboToMonth.Items.Add(cboFromMonth.Items(j).ToString)
            Next

            cboFromDay.SelectedIndex = 0
            cboFromMonth.SelectedIndex = 0

            ' Both From combos were just set to the placeholder, so this call returns at its first
            ' check and no season end is computed here.
            UpdateSeasonEnd()

            With cboMeasurementUnit
                .Items.Clear()
                .Items.Add(ResourceHelper.GetLocalizedString(747, ProcessMemoryHelper.ResolveName(40036)))
                .Items.Add(ResourceHelper.GetLocalizedString(748, ProcessMemoryHelper.ResolveName(40040)))
                .SelectedIndex = 0
            End With

            With cboTypeofFolioNo
                .Items.Clear()
                ' Each of the six folio-number combos gets the same two items. The first is chosen
                ' by comparing GlobalState.OemName with a resolved name: either a resolved string
                ' alone, or the application title with a resolved suffix. The second is a
                ' localized item, and index 0 is selected.
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40044) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40048))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40052))
                End If
                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40056)))
                .SelectedIndex = 0
            End With

            With cboTypeofCompliFolioNo
                .Items.Clear()
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40060) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40064))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40068))
                End If

                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40072)))
                .SelectedIndex = 0
            End With

            With cboTypeofFolioNoRes
                .Items.Clear()
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40076) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40080))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40084))
                End If
                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40088)))
                .SelectedIndex = 0
            End With

            With cboTypeofCompliFolioNoRes
                .Items.Clear()
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40092) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40096))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40100))
                End If
                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40104)))
                .SelectedIndex = 0
            End With

            With cboTypeofFolioNoBooking
                .Items.Clear()
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40108) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40112))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40116))
                End If
                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40120)))
                .SelectedIndex = 0
            End With

            With cboTypeofCompliFolioNoBooking
                .Items.Clear()
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40124) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40128))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40132))
                End If
                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40136)))
                .SelectedIndex = 0
            End With

            With cboTypeofFolioNoGroup
                .Items.Clear()
                If GlobalState.OemName = ProcessMemoryHelper.ResolveName(40140) Then
                    .Items.Add(ProcessMemoryHelper.ResolveName(40144))
                Else
                    .Items.Add(GlobalState.ApplicationTitle & ProcessMemoryHelper.ResolveName(40148))
                End If
                .Items.Add(ResourceHelper.GetLocalizedString(750, ProcessMemoryHelper.ResolveName(40152)))
                .SelectedIndex = 0
            End With

            Dim strSQLString As String
            strSQLString = ProcessMemoryHelper.ResolveName(40156)
            ' The country choices come from a resolved query bound through
            ' DataAccess.BindDataGridView; SaveCountry later reads their SelectedValue as the
            ' country key.
            DataAccess.BindDataGridView(strSQLString, cboCountry, False, False)

            With cboReceiptType
                .Items.Clear()
                .Items.Add(ResourceHelper.GetLocalizedString(632, ProcessMemoryHelper.ResolveName(40160)))
                .Items.Add(ResourceHelper.GetLocalizedString(751, ProcessMemoryHelper.ResolveName(40164)))
                .SelectedIndex = 0
            End With

            With cboCreditCardService
                .Items.Clear()
                .Items.Add(ResourceHelper.GetLocalizedString(752, ProcessMemoryHelper.ResolveName(40168)))
                ' Only the first credit card option is localized; the other two are resolved
                ' strings shown as they are.
                .Items.Add(ProcessMemoryHelper.ResolveName(40172))
                .Items.Add(ProcessMemoryHelper.ResolveName(40176))
                .SelectedIndex = 0
            End With

            With cboBusinessSourceInvoiceNumber
                .Items.Clear()
                .Items.Add(ResourceHelper.GetLocalizedString(753, ProcessMemoryHelper.ResolveName(40180)))
                .Items.Add(ResourceHelper.GetLocalizedString(751, ProcessMemoryHelper.ResolveName(40184)))
                .SelectedIndex = 0
            End With


            'Font Color
            With cboTextColor
                ' Each color option is a localized string in which a resolved token is replaced by
                ' GlobalState.PropertyUnitText. Text color defaults to the first option and
                ' background color to the second.
                .Items.Add(Replace(ResourceHelper.GetLocalizedString(1468, ProcessMemoryHelper.ResolveName(40188)), ProcessMemoryHelper.ResolveName(40192), GlobalState.PropertyUnitText))
                .Items.Add(Replace(ResourceHelper.GetLocalizedString(1469, ProcessMemoryHelper.ResolveName(40196)), ProcessMemoryHelper.ResolveName(40200), GlobalState.PropertyUnitText))
                .SelectedIndex = 0
            End With

            'BackGround Color
            With cboBackGroundColor
                .Items.Add(Replace(ResourceHelper.GetLocalizedString(1468, ProcessMemoryHelper.ResolveName(40204)), ProcessMemoryHelper.ResolveName(40208), GlobalState.PropertyUnitText))
                .Items.Add(Replace(ResourceHelper.GetLocalizedString(1469, ProcessMemoryHelper.ResolveName(40212)), ProcessMemoryHelper.ResolveName(40216), GlobalState.PropertyUnitText))
                .SelectedIndex = 1
            End With

            ' The numbers 4 and 5 are inserted as text between resolved pieces of the query.
            strSQLString = ProcessMemoryHelper.ResolveName(40220) & CStr(4) & ProcessMemoryHelper.ResolveName(40224) & CStr(5) & ProcessMemoryHelper.ResolveName(40228)
            DataAccess.BindDataGridView(strSQLString, cboExpressPayment, False, False)
            ' The bound list may be empty, so index 0 is set only when an item exists; setting it
            ' on an empty list would throw.
            If cboExpressPayment.Items.Count > 0 Then
                cboExpressPayment.SelectedIndex = 0
            End If

            strSQLString = ProcessMemoryHelper.ResolveName(40232)
            DataAccess.BindDataGridView(strSQLString, cboDefaultPlanType, False, False)
            ' Index -1 leaves the plan type with no selection.
            cboDefaultPlanType.SelectedIndex = -1
            fontSize = 0
            ' fontSize is reset to 0 before TryGetUniqueId. Only when that returns True is the
            ' unit font list refilled with sizes 8 to 20 and its text set to fontSize; otherwise
            ' the combo is disabled and not refilled.
            If TryGetUniqueId(fontSize) = True Then
                cboUnitFontSize.Enabled = True
                cboUnitFontSize.Items.Clear()
                ' j is the Integer declared for the month copy loop above, reused here as the size
                ' counter.
                For j = 8 To 20
                    cboUnitFontSize.Items.Add(j)
                Next
                cboUnitFontSize.Text = CStr(fontSize)
            Else
                cboUnitFontSize.Enabled = False
            End If

            ' Report Font Size
            cboReportFontSize.Enabled = True
            cboReportFontSize.Items.Clear()
            ' Report font sizes 6 to 12 are offered whether or not TryGetUniqueId succeeded.
            For j = 6 To 12
                cboReportFontSize.Items.Add(j)
            Next


            With cboGuestInvoiceOption
                .Items.Clear()
                .Items.Add(ResourceHelper.GetLocalizedString(756, ProcessMemoryHelper.ResolveName(40236)))
                .Items.Add(ResourceHelper.GetLocalizedString(757, ProcessMemoryHelper.ResolveName(40240)))
                .SelectedIndex = 0
            End With

            With cboCallLogging
                .Items.Clear()
                ' The sixteen call-logging options are resolved strings, not localized ones, and
                ' index 0 is the default.
                .Items.Add(ProcessMemoryHelper.ResolveName(40244))
                .Items.Add(ProcessMemoryHelper.ResolveName(40248))
                .Items.Add(ProcessMemoryHelper.ResolveName(40252))
                .Items.Add(ProcessMemoryHelper.ResolveName(40256))
                .Items.Add(ProcessMemoryHelper.ResolveName(40260))
                .Items.Add(ProcessMemoryHelper.ResolveName(40264))
                .Items.Add(ProcessMemoryHelper.ResolveName(40268))
                .Items.Add(ProcessMemoryHelper.ResolveName(40272))
                .Items.Add(ProcessMemoryHelper.ResolveName(40276))
                .Items.Add(ProcessMemoryHelper.ResolveName(40280))
                .Items.Add(ProcessMemoryHelper.ResolveName(40284))
                .Items.Add(ProcessMemoryHelper.ResolveName(40288))
                .Items.Add(ProcessMemoryHelper.ResolveName(40292))
                .Items.Add(ProcessMemoryHelper.ResolveName(40296))
                .Items.Add(ProcessMemoryHelper.ResolveName(40300))
                .Items.Add(ProcessMemoryHelper.ResolveName(40304))
                .SelectedIndex = 0
            End With

            'Reservation Booking  Status 
            With cboResBookingStatus
                .Items.Clear()
                .Items.Add(ProcessMemoryHelper.ResolveName(40308))
                .Items.Add(ProcessMemoryHelper.ResolveName(40312))
                .Items.Add(ProcessMemoryHelper.ResolveName(40316))
                ' Three booking statuses are offered, and the second is the default.
                .SelectedIndex = 1
            End With

            With cboReportEmailFormat.Items
                .Clear()
                .Add(ProcessMemoryHelper.ResolveName(40320))
                .Add(ProcessMemoryHelper.ResolveName(40324))
            End With
            ' Only two formats are listed, so GlobalState.DisplayColumns must be 0 or 1. Any other
            ' value throws, jumps to the Catch, and leaves the controls below unfilled.
            cboReportEmailFormat.SelectedIndex = GlobalState.DisplayColumns

            With cboDownloadBookingOption.Items
                .Clear()
                .Add(ProcessMemoryHelper.ResolveName(40328))
                .Add(ProcessMemoryHelper.ResolveName(40332))
                .Add(ProcessMemoryHelper.ResolveName(40336))
                ' The fourth download option is added only when AppSettings.IsReadOnly is False,
                ' so index 3 exists only in that mode.
                If Not AppSettings.IsReadOnly Then
                    .Add(ProcessMemoryHelper.ResolveName(40340))
                End If
            End With
            cboDownloadBookingOption.SelectedIndex = 0

            With cboRateApplyOption
                .Items.Clear()
                .Items.Add(ProcessMemoryHelper.ResolveName(40344))
                .Items.Add(ProcessMemoryHelper.ResolveName(40348))
                .SelectedIndex = 0
            End With
            ' The cloud-time group and its time-difference items appear only in read-only mode,
            ' the same mode in which UpdateSeasonEnd applies the time offset.
            If AppSettings.IsReadOnly = True Then
                hgCloudTime.Visible = True
                InitTimeDifferenceItems()
            Else
                hgCloudTime.Visible = False
            End If
            ' Runs last, and only if nothing above threw.
            InitAuthCheckInChargeTypes()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Strips leading and trailing whitespace from the listed text boxes in place, so the trimmed
    ''' values are both what the user sees and what later reads of Text return. Controls not listed
    ''' here keep their text as typed.
    ''' </summary>
    Private Sub TrimTextInputs()

        txtSoundFileName.Text = txtSoundFileName.Text.Trim

        txtState.Text = txtState.Text.Trim

        txtOccupancyTaxText.Text = txtOccupancyTaxText.Text.Trim
        txtCurrency.Text = txtCurrency.Text.Trim
        txtCountryAlias.Text = txtCountryAlias.Text.Trim

        ZipTextBox.Text = ZipTextBox.Text.Trim
        txtsalesTaxText.Text = txtsalesTaxText.Text.Trim
        txtZipCodeFile.Text = txtZipCodeFile.Text.Trim

        txtMailServerName.Text = txtMailServerName.Text.Trim
        txtMailPortNumber.Text = txtMailPortNumber.Text.Trim
        txtMailDomain.Text = txtMailDomain.Text.Trim
        txtMailUserName.Text = txtMailUserName.Text.Trim

        txtFolioPrefix.Text = txtFolioPrefix.Text.Trim
        txtFolioPrefixRes.Text = txtFolioPrefixRes.Text.Trim
        txtFolioPrefixBooking.Text = txtFolioPrefixBooking.Text.Trim
        txtFolioPrefixGroup.Text = txtFolioPrefixGroup.Text.Trim
        txtPrefixBusinessSourceInvoice.Text = txtPrefixBusinessSourceInvoice.Text.Trim
        txtCompliFolioPrefix.Text = txtCompliFolioPrefix.Text.Trim
        txtCompliFolioPrefixRes.Text = txtCompliFolioPrefixRes.Text.Trim
        txtCompliFolioPrefixBooking.Text = txtCompliFolioPrefixBooking.Text.Trim
        txtPath.Text = txtPath.Text.Trim

        txtMsgCheckIn.Text = txtMsgCheckIn.Text.Trim
        txtMsgCheckInUpdate.Text = txtMsgCheckInUpdate.Text.Trim
        txtMsgReservation.Text = txtMsgReservation.Text.Trim
        txtMsgReservationUpdate.Text = txtMsgReservationUpdate.Text.Trim
        txtMsgCheckOut.Text = txtMsgCheckOut.Text.Trim

        txtGuestTitle.Text = txtGuestTitle.Text.Trim
        txtUnitTitle.Text = txtUnitTitle.Text.Trim
        txtPlanTypeTitle.Text = txtPlanTypeTitle.Text.Trim

        txtMicroUnitText.Text = txtMicroUnitText.Text.Trim

        txtSlimCDClientID.Text = txtSlimCDClientID.Text.Trim
        txtSlimCDKey.Text = txtSlimCDKey.Text.Trim
        txtSlimCDPassword.Text = txtSlimCDPassword.Text.Trim
        txtSlimCDPriceID.Text = txtSlimCDPriceID.Text.Trim
        txtSlimCDServerName.Text = txtSlimCDServerName.Text.Trim
        txtSlimCDSiteID.Text = txtSlimCDSiteID.Text.Trim
    End Sub

    ''' <summary>
    ''' Each time the form is activated, it is moved to the top of the z-order.
    ''' </summary>
    Private Sub OnBringToFront(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    ''' <summary>
    ''' On close, the floor plan form's button labels are refreshed and _settingsData is released.
    ''' The next load creates a fresh ValueTable, so values written into this one do not carry over.
    ''' </summary>
    Private Sub OnFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        My.Forms.FloorPlanForm.ReplaceButtonLabels()
        _settingsData = Nothing
    End Sub


    ''' <summary>
    ''' Prepares the form in a fixed order. Event handlers are wired, lists are filled by
    ''' PopulateComboBoxes, stored values are loaded, and captions and the report grid are set up.
    ''' Controls are then enabled, disabled or hidden to match the loaded values and the mode.
    ''' _isActive is False throughout and becomes True only at the end, so an exception anywhere
    ''' leaves it False; both cursors return to Default on success and on failure.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            _isActive = False
            Cursor = Cursors.WaitCursor
            Icon = My.Forms.FloorPlanForm.Icon
            ' Form chrome is allowed only once GlobalState reports the application as initialized.
            AllowFormChrome = GlobalState.IsInitialized

            InitializeEventHandlers()

            tbGeneralSetting.SelectedPage = tbpRental
            txtPlanDays.ReadOnly = True
            ' A new ValueTable is created before the combos are filled and settings loaded,
            ' replacing the one OnFormClosed set to Nothing.
            _settingsData = New ValueTable
            PopulateComboBoxes()


            ' Stored values are loaded only after the lists have their items and default
            ' selections.
            LoadSettingsControls()

            ApplyCaptionTitles()

            ConfigureReportGrid()
            ' Three characters allow at most a three-digit count, such as 999.
            txtLockDaysAfter.MaxLength = 3

            _isReadOnly = False

            ' This check runs after LoadSettingsControls, so chkBookingAvailable follows the
            ' loaded state of chkReservation.
            If chkReservation.Checked = True Then
                chkBookingAvailable.Enabled = True
            Else
                chkBookingAvailable.Enabled = False
            End If

            ' In read-only mode the browse buttons and the path, sound file and zip-code inputs
            ' are disabled, so those locations cannot be chosen or edited on this form.
            If AppSettings.IsReadOnly Then
                btnBrouser_BackupPath.Enabled = ButtonEnabled.False
                btnBrouser_BackupPath2.Enabled = ButtonEnabled.False
                btnSoundBrowse.Enabled = ButtonEnabled.False
                btnBrowse.Enabled = ButtonEnabled.False
                btnReportExportPath.Enabled = ButtonEnabled.False
                btnSelectFolder.Enabled = ButtonEnabled.False
                txtBackupPath.Enabled = False
                txtBackupPath2.Enabled = False
                txtSoundFileName.Enabled = False
                txtReportExportPath.Enabled = False
                chkZipCode.Enabled = False
                txtZipCodeFile.Enabled = False
            End If

            ' Virtual units and the measurement unit are shown only when BusinessType is 1 or 2;
            ' any other value hides all three controls.
            If GlobalState.BusinessType = 2 Or GlobalState.BusinessType = 1 Then
                chkVirtualUnit.Visible = True
                cboMeasurementUnit.Visible = True
                lblMeasurementUnit.Visible = True
            Else
                chkVirtualUnit.Visible = False
                cboMeasurementUnit.Visible = False
                lblMeasurementUnit.Visible = False
            End If

            ' The CRS settings page is shown only when GlobalState.IsCrsLicensed is True.
            tbpCRSSettings.Visible = GlobalState.IsCrsLicensed

            ' The cloud server time label is built from the local Now, formatted with a resolved
            ' format and wrapped in resolved text on each side.
            lblCloudServerTime.Text = ProcessMemoryHelper.ResolveName(40352) & Now.ToString(ProcessMemoryHelper.ResolveName(40356)) & ProcessMemoryHelper.ResolveName(40360)
            ' Set only after every step above has succeeded.
            _isActive = True
            My.Forms.FloorPlanForm.Cursor = Cursors.Default
            Cursor = Cursors.Default
        Catch eX As Exception
            My.Forms.FloorPlanForm.Cursor = Cursors.Default
            Cursor = Cursors.Default
            GlobalState.LogError(eX.Source, eX.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Fills dgReportList as a checked grid from a resolved query, hides columns 1 and 3, and gives
    ''' column 2 the width returned by UiHelpers.GetRemainingWidth. It then copies each row's hidden
    ''' column 3 value into column 0, so column 0 starts with that stored value.
    ''' </summary>
    Private Sub ConfigureReportGrid()
        Dim strsql As String = ""
        strsql = ProcessMemoryHelper.ResolveName(40364)
        DataAccess.FillCheckedGrid(strsql, dgReportList)
        With dgReportList
            .Columns(1).Visible = False
            .Columns(3).Visible = False
            .Columns(2).Width = UiHelpers.GetRemainingWidth(dgReportList, 2, 5, False)
            Dim i As Short
            For i = 0 To .RowCount - 1
                .Item(0, i).Value = .Item(3, i).Value
            Next
        End With
    End Sub
#End Region

End Class
