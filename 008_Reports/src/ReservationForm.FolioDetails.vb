' Handles folio actions on the reservation form and builds a summary of the transactions linked to
' the booking. Most handlers pick one of three ids in a fixed order: _primaryRateId, then
' _reservationId, then _tertiaryRateId. Each id is paired with a unit status value and passed to a
' report, a queued remote call or a receipt form. LoadFolioDetails looks up transactions by ids in
' FieldValues, appends a summary to the caption and shows it as a balloon tooltip on
' lblFolioNumber. The newspaper grid handlers share _isLateCheckOut, so that code-driven changes
' to the select-all box do not reapply it to every row.
Imports ELTETIX.Libraries

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Holds the tooltip made by LoadFolioDetails, so that the next load can dispose it before
    ''' making a new one; it stays Nothing until a summary is first built.
    ''' </summary>
    Private _folioTip As ToolTip

    ''' <summary>
    ''' Loads an executable assembly from disk at run time, finds a type by a concatenated name,
    ''' creates it with its parameterless constructor and invokes a named method with a nine-element
    ''' argument array. The first positive id in priority order decides the status and id passed; if
    ''' no id is positive, nothing runs.
    ''' </summary>
    Private Sub RunExternalReport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMBRInformation.Click
        Dim reportInstance As Object
        Dim exePath As String = ""
        Try
            ' The AppState.ActivationCode string is placed directly before the running assembly's
            ' name with no separator added, so a prefix "P" and an assembly named "App" give
            ' "PApp.exe".
            exePath = AppState.ActivationCode & Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString & ".exe"

            If _primaryRateId > 0 Then ''IN_HOUSE_GUESTS = 2
                ' Invoke matches arguments by position, so this order must match the target
                ' method's parameter list; the fourth argument is False in all three branches.
                Dim args() As Object = {AppState.DbConnection, _
                                       Enumerations.gEnumUnitStatus.IN_HOUSE_GUESTS, _
                                       _primaryRateId, _
                                       False, _
                                       AppState.ClientModuleId, _
                                       AppState.headerText1, _
                                       AppState.CurrentUser, _
                                       AppState.ContactInfo, _
                                       AppState.CurrentModule}

                ' A missing file skips the call without any message to the user.
                If IO.File.Exists(exePath) Then
                    Dim reportAssembly As Reflection.Assembly = Reflection.Assembly.LoadFile(exePath)
                    ' Assembly.GetType returns Nothing when the name is not found, and passing
                    ' Nothing to CreateInstance then throws, which ends in the Catch block.
                    Dim reportType As Type = reportAssembly.GetType(gChsFDModuleName & gSysUnitMBRClassName)
                    reportInstance = Activator.CreateInstance(reportType)
                    Dim reportMethod As Reflection.MethodInfo = reportType.GetMethod(gSysUnitMBRFunction)
                    ' Exceptions raised inside the invoked method arrive wrapped in a
                    ' TargetInvocationException, so the message reported below is the wrapper's
                    ' text.
                    reportMethod.Invoke(reportInstance, args)
                End If
            ElseIf _reservationId > 0 Then ''DUE_OUT = 7
                Dim args() As Object = {AppState.DbConnection, _
                                        Enumerations.gEnumUnitStatus.DUE_OUT, _
                                        _reservationId, _
                                        False, _
                                        AppState.ClientModuleId, _
                                        AppState.headerText1, _
                                        AppState.CurrentUser, _
                                        AppState.ContactInfo, _
                                        AppState.CurrentModule}

                If IO.File.Exists(exePath) Then
                    Dim reportAssembly As Reflection.Assembly = Reflection.Assembly.LoadFile(exePath)
                    Dim reportType As Type = reportAssembly.GetType(gChsFDModuleName & gSysUnitMBRClassName)
                    reportInstance = Activator.CreateInstance(reportType)
                    Dim reportMethod As Reflection.MethodInfo = reportType.GetMethod(gSysUnitMBRFunction)
                    reportMethod.Invoke(reportInstance, args)
                End If

            ElseIf _tertiaryRateId > 0 Then
                ' For the tertiary id this branch passes IMPORT_RESERVATION, whereas the preview
                ' and print handlers pass RESERVED for the same id.
                Dim args() As Object = {AppState.DbConnection, _
                                       Enumerations.gEnumUnitStatus.IMPORT_RESERVATION, _
                                       _tertiaryRateId, _
                                       False, _
                                       AppState.ClientModuleId, _
                                       AppState.headerText1, _
                                       AppState.CurrentUser, _
                                       AppState.ContactInfo, _
                                       AppState.CurrentModule}

                If IO.File.Exists(exePath) Then
                    Dim reportAssembly As Reflection.Assembly = Reflection.Assembly.LoadFile(exePath)
                    Dim reportType As Type = reportAssembly.GetType(gChsFDModuleName & gSysUnitMBRClassName)
                    reportInstance = Activator.CreateInstance(reportType)
                    Dim reportMethod As Reflection.MethodInfo = reportType.GetMethod(gSysUnitMBRFunction)
                    reportMethod.Invoke(reportInstance, args)
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the swipe-card timer only when there is text and the timer is not already running, so
    ''' further keystrokes during the wait do not restart it. The interval comes from
    ''' AppState.PollIntervalMs.
    ''' </summary>
    Private Sub RestartSwipeCardTimer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSwipeCard.TextChanged
        If txtSwipeCard.Text <> "" And timerSwipeCard.Enabled = False Then
            With timerSwipeCard
                .Dispose()
                .Interval = AppState.PollIntervalMs
                .Enabled = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same id order as the other handlers. The third argument is False here and True in
    ''' tsPrintRentalCharges_Click, which is the only difference between the two.
    ''' </summary>
    Private Sub tsPreviewRentalCharges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPreviewRentalCharges.Click
        If _primaryRateId > 0 Then
            _dataAccess.QueueRemoteCall(_primaryRateId, Enumerations.gEnumUnitStatus.IN_HOUSE_GUESTS, False, False)
        ElseIf _reservationId > 0 Then
            _dataAccess.QueueRemoteCall(_reservationId, Enumerations.gEnumUnitStatus.DUE_OUT, False, False)
        ElseIf _tertiaryRateId > 0 Then
            ' The fourth argument is False in every call made by this handler and by the print
            ' handler.
            _dataAccess.QueueRemoteCall(_tertiaryRateId, Enumerations.gEnumUnitStatus.RESERVED, False, False)
        End If
    End Sub

    Private Sub tsPrintRentalCharges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPrintRentalCharges.Click
        If _primaryRateId > 0 Then
            _dataAccess.QueueRemoteCall(_primaryRateId, Enumerations.gEnumUnitStatus.IN_HOUSE_GUESTS, True, False)
        ElseIf _reservationId > 0 Then
            _dataAccess.QueueRemoteCall(_reservationId, Enumerations.gEnumUnitStatus.DUE_OUT, True, False)
        ElseIf _tertiaryRateId > 0 Then
            _dataAccess.QueueRemoteCall(_tertiaryRateId, Enumerations.gEnumUnitStatus.RESERVED, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Shows the amount-paid receipt for the first positive id in priority order; with no positive
    ''' id, no receipt is shown.
    ''' </summary>
    Private Sub tsPreviewAmountPaidReceipt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPreviewAmountPaidReceipt.Click
        If _primaryRateId > 0 Then
            My.Forms.FolioReceiptForm.PreviewAmountPaidReceipt(_primaryRateId, Enumerations.gEnumUnitStatus.IN_HOUSE_GUESTS, False)
        ElseIf _reservationId > 0 Then
            My.Forms.FolioReceiptForm.PreviewAmountPaidReceipt(_reservationId, Enumerations.gEnumUnitStatus.DUE_OUT, False)
        ElseIf _tertiaryRateId > 0 Then
            My.Forms.FolioReceiptForm.PreviewAmountPaidReceipt(_tertiaryRateId, Enumerations.gEnumUnitStatus.RESERVED, False)
        End If
        ' Setting a My.Forms default instance to Nothing disposes it, so the next access builds a
        ' fresh form. This happens whichever branch ran.
        My.Forms.FolioReceiptForm = Nothing
    End Sub

    ''' <summary>
    ''' Opens the expiry dialog with the check-in date, the date stored in FieldValues(192) and a
    ''' reference date. The result is written back to FieldValues(192).
    ''' </summary>
    Private Sub UpdateInDate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkNoOfDays.Click
        Try
            ' An empty FieldValues(192) becomes Nothing, and CDate(Nothing) yields the default
            ' Date (1/1/0001) rather than failing.
            Dim turnDownDate As Date = CDate(IIf(FieldValues(192) = "", Nothing, FieldValues(192)))
            Dim dueOutDate As Date = Nothing
            ' Only a DUE_OUT booking uses FieldValues(136) as the reference date; both other
            ' branches use FieldValues(148).
            If _bookingStatus = Enumerations.gEnumUnitStatus.DUE_OUT Then
                dueOutDate = My.Forms.ExpireDateDialog.ShowExpireDate(dtpInDate.Value, turnDownDate, CDate(FieldValues(136)))
            ElseIf _bookingType = 3 And _tertiaryRateId > 0 Then
                dueOutDate = My.Forms.ExpireDateDialog.ShowExpireDate(dtpInDate.Value, turnDownDate, CDate(FieldValues(148)))
            Else
                dueOutDate = My.Forms.ExpireDateDialog.ShowExpireDate(dtpInDate.Value, turnDownDate, CDate(FieldValues(148)))
            End If
            ' Comparing a Date to Nothing tests for the default Date, so a dialog returning
            ' 1/1/0001 clears the stored value. Any other date is stored and resets cboConfirm to
            ' its first item.
            If dueOutDate = Nothing Then
                FieldValues(192) = ""
            Else
                FieldValues(192) = dueOutDate
                cboConfirm.SelectedIndex = 0
            End If
            My.Forms.ExpireDateDialog = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For each of FieldValues(90), (89) and (1) whose numeric value is positive, runs a reader
    ''' query for a transaction name, start and end, then a scalar query for service text. The text
    ''' from (90) goes to firstService, while (89) and (1) both write serviceDetail, so when both
    ''' are positive the (1) result replaces the (89) one.
    ''' </summary>
    Private Sub LoadFolioDetails()
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        Dim sql As String = ""
        Dim summary As String = ""
        Dim firstName As String = ""
        Dim firstStart As String = ""
        Dim firstEnd As String = ""
        Dim firstService As String = ""
        Dim secondName As String = ""
        Dim secondStart As String = ""
        Dim secondEnd As String = ""
        Dim thirdName As String = ""
        Dim thirdStart As String = ""
        Dim thirdEnd As String = ""
        Dim serviceDetail As String = ""
        Dim extraName As String = ""
        Dim extraStart As String = ""
        Dim extraEnd As String = ""
        Dim includeExtra As Boolean
        Dim tip As ToolTip
        ' Set up front so the Catch block can test whether a reader is still open.
        cmd = Nothing : reader = Nothing
        Try
            ' Val returns 0 for empty or non-numeric text, so such a field skips the whole lookup.
            If Val(FieldValues(90)) > 0 Then
                cmd = New SqlClient.SqlCommand
                With cmd
                    sql = CMD_DLXSRV_TXNAME
                    ' The id is concatenated into the SQL text; Val("12") gives 12, which is
                    ' appended as "12".
                    sql &= Val(FieldValues(90))
                    sql &= CMD_DLXSRV_TXNAMEVT
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()

                    reader = .ExecuteReader
                    ' Only the first row is read. With no rows the three values stay empty, which
                    ' keeps this transaction out of the summary.
                    If reader.HasRows Then
                        reader.Read()
                        firstName = CType(reader(gSysTxNameCOL), String)
                        firstStart = DateFormatting.FormatDate(CType(reader(gSysTxStartDateCOL), String), True, True, True)
                        ' Start dates use AppState.dateFormat, while end dates use
                        ' AppState.ShortTimePattern as their format string.
                        firstStart = Format(CDate(firstStart), AppState.dateFormat)
                        ' A null end-date column cannot be converted by CDate, so the exception
                        ' skips the rest of the summary and lands in the Catch block.
                        firstEnd = Format(CDate(reader(gSysTxEndDateCOL)), AppState.ShortTimePattern)
                    Else
                        firstName = ""
                        firstStart = ""
                        firstEnd = ""
                    End If
                    reader.Close()
                End With
                reader = Nothing
                cmd = Nothing

                sql = CMD_BRK_TXTNAME_PRDATE
                sql &= Val(FieldValues(90))
                sql &= CMD_BRK_TXTNAME_PRDATEVT
                firstService = DatabaseModule.QueryString(sql)
            End If

            If Val(FieldValues(89)) > 0 Then
                cmd = New SqlClient.SqlCommand
                With cmd
                    sql = CMD_DLXSRV_TXNAME
                    sql &= Val(FieldValues(89))
                    sql &= CMD_DLXSRV_TXNAMEVT
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    reader = .ExecuteReader
                    If reader.HasRows Then
                        reader.Read()
                        secondName = CType(reader(gSysTxNameCOL), String)
                        secondStart = DateFormatting.FormatDate(CType(reader(gSysTxStartDateCOL), String), True, True, True)
                        secondStart = Format(CDate(secondStart), AppState.dateFormat)
                        secondEnd = Format(CDate(reader(gSysTxEndDateCOL)), AppState.ShortTimePattern)
                    Else
                        secondName = ""
                        secondStart = ""
                        secondEnd = ""
                    End If
                    reader.Close()
                End With
                reader = Nothing
                cmd = Nothing

                sql = CMD_BRK_TXTNAME_PRDATE
                sql &= Val(FieldValues(89))
                sql &= CMD_BRK_TXTNAME_PRDATEVT
                serviceDetail = DatabaseModule.QueryString(sql)
            End If

            If Val(FieldValues(1)) > 0 Then
                cmd = New SqlClient.SqlCommand
                With cmd
                    sql = CMD_DLXSRV_TXNAME
                    sql &= Val(FieldValues(1))
                    sql &= CMD_DLXSRV_TXNAMEVT
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    reader = .ExecuteReader
                    If reader.HasRows Then
                        reader.Read()
                        thirdName = CType(reader(gSysTxNameCOL), String)
                        thirdStart = DateFormatting.FormatDate(CType(reader(gSysTxStartDateCOL), String), True, True, True)
                        thirdStart = Format(CDate(thirdStart), AppState.dateFormat)
                        thirdEnd = Format(CDate(reader(gSysTxEndDateCOL)), AppState.ShortTimePattern)
                    Else
                        thirdName = ""
                        thirdStart = ""
                        thirdEnd = ""
                    End If
                    reader.Close()
                End With
                reader = Nothing
                cmd = Nothing

                sql = CMD_BRK_TXTNAME_PRDATE
                sql &= Val(FieldValues(1))
                sql &= CMD_BRK_TXTNAME_PRDATEVT
                serviceDetail = DatabaseModule.QueryString(sql)

                ' A blank FieldValues(114) counts as False. Otherwise CBool accepts "True"/"False"
                ' or numeric text (nonzero is True), and any other text throws.
                If FieldValues(114).Trim = "" Then
                    includeExtra = False
                Else
                    includeExtra = CBool(FieldValues(114).Trim)
                End If

                ' The extra lookup runs only for the FieldValues(1) id, using a different query
                ' prefix but the same three columns.
                If includeExtra Then
                    cmd = New SqlClient.SqlCommand
                    With cmd
                        sql = gSysGetDailyServiceName
                        sql &= Val(FieldValues(1))
                        sql &= gSysGetDailyServiceNameVT
                        .CommandText = sql
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .Parameters.Clear()
                        reader = .ExecuteReader
                        If reader.HasRows Then
                            reader.Read()
                            extraName = CType(reader(gSysTxNameCOL), String)
                            extraStart = DateFormatting.FormatDate(CType(reader(gSysTxStartDateCOL), String), True, True, True)
                            extraStart = Format(CDate(extraStart), AppState.dateFormat)
                            extraEnd = Format(CDate(reader(gSysTxEndDateCOL)), AppState.ShortTimePattern)
                        Else
                            extraName = ""
                            extraStart = ""
                            extraEnd = ""
                        End If
                        reader.Close()
                    End With
                    reader = Nothing
                    cmd = Nothing
                End If
            End If

            ' The summary is built only when at least one lookup found something. Otherwise the
            ' caption is untouched and any earlier tooltip stays in place.
            If firstName <> "" Or secondName <> "" Or thirdName <> "" Or extraName <> "" Or serviceDetail <> "" Or firstService <> "" Then
                summary = CMD_DLXSRV_SRVNAME
                ' FieldValues(138) picks the HK or MT fragment pair for the tertiary id; an empty
                ' value adds neither, and text CBool cannot parse throws.
                If FieldValues(138) <> "" Then
                    If CBool(FieldValues(138)) Then
                        If _tertiaryRateId > 0 Then
                            summary &= CMD_DLXSRV_SRVNAME_HK_PRT & _tertiaryRateId & CMD_DLXSRV_SRVNAME_HK_SFX
                        End If
                    Else
                        If _tertiaryRateId > 0 Then
                            summary &= CMD_DLXSRV_SRVNAME_MT_PRT1 & _tertiaryRateId & CMD_DLXSRV_SRVNAME_MT_PRT2
                        End If
                    End If
                End If

                ' The pieces are appended in a fixed order: tertiary fragment, first transaction,
                ' reservation fragment, second, third, service text, extra, deposit.
                If firstName <> "" Then summary &= CMD_DLXSRV_SRVNAME_NM1 & firstName & CMD_DLXSRV_SRVNAME_NM2 & firstStart & CMD_DLXSRV_SRVNAME_NM3 & firstEnd & CMD_DLXSRV_SRVNAME_NM4
                If FieldValues(138) <> "" Then
                    If CBool(FieldValues(138)) Then
                        If _reservationId > 0 Then
                            summary &= CMD_DLXSRV_SRVNAME_HK_PRT & _reservationId & CMD_DLXSRV_SRVNAME_HK_SFX
                        End If
                    Else
                        If _reservationId > 0 Then
                            summary &= CMD_DLXSRV_SRVNAME_MT_PRT1 & _reservationId & CMD_DLXSRV_SRVNAME_MT_PRT2
                        End If
                    End If
                End If
                If secondName <> "" Then summary &= CMD_DLXSRV_SRVNAME_NM1 & secondName & CMD_DLXSRV_SRVNAME_NM2 & secondStart & CMD_DLXSRV_SRVNAME_NM3 & secondEnd & CMD_DLXSRV_SRVNAME_NM4
                If thirdName <> "" Then summary &= MessageCatalog.GetText(1172, CMD_DLXSRV_SRVNAME_NMFIN) & thirdName & CMD_DLXSRV_SRVNAME_NMFINVT
                ' A primary or reservation id selects serviceDetail, and only a tertiary id on its
                ' own selects firstService, so at most one service text is added.
                If _primaryRateId > 0 Or _reservationId > 0 Then
                    If serviceDetail <> "" Then summary &= CMD_DLXSRV_SRVNAME_NMFIN & AppState.AppName & MessageCatalog.GetText(1173, CMD_DLXSRV_SRVNAME_NMFIN_COMMA) & serviceDetail & CMD_DLXSRV_SRVNAME_NMFINVT
                ElseIf _tertiaryRateId > 0 Then
                    If firstService <> "" Then summary &= CMD_DLXSRV_SRVNAME_NMFIN & AppState.AppName & MessageCatalog.GetText(1174, CMD_DLXSRV_SRVNAME_NMFIN_COMMA) & firstService & CMD_DLXSRV_SRVNAME_NMFINVT
                End If
                If extraName <> "" Then summary &= MessageCatalog.GetText(1175, CMD_DLXSRV_SRVNAME_NMFIN) & extraName & CMD_DLXSRV_SRVNAME_NMFINVT
                If FieldValues(138) <> "" Then
                    ' VB And does not short-circuit, so CBool(FieldValues(138)) is evaluated even
                    ' when FieldValues(210) is empty; the outer check ensures it is not empty.
                    If FieldValues(210) <> "" And CBool(FieldValues(138)) Then
                        summary &= CMD_DLXSRV_SRVNAME_DEP & FieldValues(210) & CMD_DLXSRV_SRVNAME_DEP_SFX
                    End If
                End If

                ' Cuts the text at the last gCommaWSpace, which drops a trailing separator and
                ' anything after it. If the separator is absent, LastIndexOf gives -1 and Remove
                ' throws, which ends in the Catch block.
                summary = summary.Remove(summary.LastIndexOf(gCommaWSpace))
                summary &= CMD_DLXSRV_SRVNAME_LI
                ' Collapses doubled separators left where an empty value was joined.
                summary = Replace(summary, gDoubleCommaWSpace, gSingleCommaWSpace)

                ' Appends to the caption, so each call adds another copy of the summary to the
                ' existing title.
                Me.Text &= summary
                ' Disposes the previous tooltip so repeated loads do not leave several attached to
                ' the label.
                If _folioTip IsNot Nothing Then _folioTip.Dispose()
                tip = New ToolTip
                _folioTip = tip
                With tip
                    .InitialDelay = 0
                    .ReshowDelay = 0
                    ' 3600000 ms keeps the balloon up for an hour, and the zero delays show it at
                    ' once on hover.
                    .AutoPopDelay = 3600000
                    .IsBalloon = True
                    .ShowAlways = True
                    .ToolTipIcon = ToolTipIcon.Info
                    .ToolTipTitle = gDXLServiceName
                    ' The tooltip version drops separators and dashes and collapses double spaces,
                    ' then starts a new line for the date ranges.
                    summary = Trim(summary)
                    summary = Replace(summary, gCommaWSpace, "")
                    summary = Replace(summary, gWSpaceDash, "")
                    summary = Replace(summary, gDoubleWSpace, gSingleWSpace)
                    summary &= gLineEndCrLf

                    ' Only the third and extra transactions get a date range line; the first and
                    ' second appear only through the caption fragments.
                    If thirdStart.Trim <> "" Then
                        summary &= ResourceStrings.StringTable.GetString2(217296) & thirdStart & gTwoWSpaceDash & thirdEnd
                    End If

                    If extraStart.Trim <> "" Then
                        summary &= ResourceStrings.StringTable.GetString2(217304) & extraStart & gTwoWSpaceDash & extraEnd
                    End If

                    .SetToolTip(Me.lblFolioNumber, summary)
                End With
                ' Only the local reference is cleared; the tooltip stays alive through _folioTip.
                tip = Nothing
            End If

        Catch ex As Exception
            ' Closes a reader left open by a failed step, because the connection rejects further
            ' commands while a data reader is open on it.
            If reader IsNot Nothing Then reader.Close()
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        End Try
        cmd = Nothing
        reader = Nothing
    End Sub

    Private Sub tsmChangeUnitHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmChangeUnitHistory.Click
        ' Shows unit status history for _primaryRateId with the unit and guest name, then disposes
        ' the default form instance.
        My.Forms.UnitHistoryForm.ShowChangeUnitStatusReport(_primaryRateId, cboUnit.Text, txtFullName.Text)
        My.Forms.UnitHistoryForm = Nothing
    End Sub

    Private Sub LoadUnitComment()
        ' Loads the unit comment by appending ChargeCodeA to the query text; a zero or negative
        ' code clears the box instead of querying.
        If ChargeCodeA > 0 Then
            txtUnitComment.Text = DatabaseModule.QueryString(gSysPrepareUnitDayCmtTable & ChargeCodeA)
        Else
            txtUnitComment.Text = ""
        End If
    End Sub

    Private Sub RefreshTurnDownControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpTurnDownTime.CheckedChanged
        ' Ignored until the form has loaded, so setting the picker during load does not overwrite
        ' the remark.
        If _isLoaded = False Then Exit Sub
        txtTurnDownRemark.Enabled = dtpTurnDownTime.Checked
        ' When checked, the remark is restored from its Tag; when unchecked, it is cleared and
        ' disabled.
        txtTurnDownRemark.Text = IIf(dtpTurnDownTime.Checked, txtTurnDownRemark.Tag, "")
        If dtpTurnDownTime.Checked Then
            dtpTurnDownTime.Format = DateTimePickerFormat.Custom
            dtpTurnDownTime.CustomFormat = AppState.ShortTimePattern
            ' The Tag holds a saved time. Without one, the current time is used, shifted by
            ' AppState.ApplyTimeOffset only when AppSettings.ShowParameters is set.
            If AppSettings.ShowParameters Then
                Dim currentTime As DateTime = DateTime.Now
                currentTime = AppState.ApplyTimeOffset(currentTime)
                dtpTurnDownTime.Value = IIf(dtpTurnDownTime.Tag = Nothing, currentTime, dtpTurnDownTime.Tag)
            Else
                dtpTurnDownTime.Value = IIf(dtpTurnDownTime.Tag = Nothing, DateTime.Now, dtpTurnDownTime.Tag)
            End If
        End If
    End Sub

    Private Sub tsSendMailFolio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSendMailFolio.Click
        ' The three send-mail handlers differ only in the first argument (0, 1 or 2); the second
        ' is always False.
        SendReservationEmail(0, False)
    End Sub

    Private Sub tsSendMailFolio1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSendMailFolio1.Click
        SendReservationEmail(1, False)
    End Sub

    Private Sub tsSendMailFolio2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSendMailFolio2.Click
        SendReservationEmail(2, False)
    End Sub

    Private Sub SaveAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsOccupiedClean.Click
        Try
            ' Sets _dayCount to 2 before check-in. The form closes only if ProcessCheckIn returns
            ' without throwing; on failure it stays open and the error is reported.
            _dayCount = 2
            _bookingService.ProcessCheckIn(ChargeCodeA, _dayCount, False, ChargeCodeB, Nothing, Nothing, 0)
            Close()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        End Try
    End Sub

    Private Sub btnNewsPaperRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewsPaperRemove.Click
        ' Moving focus out of the grid and pumping messages lets a pending checkbox edit commit
        ' before the loop reads cell values.
        chkAllNewsPaper.Focus()
        Application.DoEvents()

        Dim rowIndex As Integer = 0

        Dim updater As StatusUpdater

        Try
            ' Warns and stops when no row is checked, then asks for Yes/No confirmation before
            ' changing anything.
            If SalesHelpers.CountCheckedRows(dgNewsPaper) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, gSysDGNewsPaperVF), AppState.AppTitle, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(gSysDGNewsPaperMS, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

            updater = New StatusUpdater
            ' Gives the updater a SQL prefix that ends in an open IN list; each checked row's id
            ' is then passed to UpdateStatus.
            updater.SetStatusCode("UPDATE QS SET DEL_YN = 'Y' FROM dbo.Q_STAY_INFO AS QS WHERE QS.Q_STAY_ID IN (")

            For rowIndex = 0 To dgNewsPaper.RowCount - 1 Step 1
                ' Column 0 holds the checkbox and column 4 the row id; Val turns non-numeric id
                ' text into 0.
                If dgNewsPaper(0, rowIndex).Value = True Then
                    updater.UpdateStatus(CInt(Val(dgNewsPaper(4, rowIndex).Value.ToString)))
                End If
            Next
            ' After the loop, IsCheckedOut is set and the grid is reloaded so that removed rows
            ' disappear.
            IsCheckedOut = True
            LoadNewsPapers(False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        Finally
            updater = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the select-all box in step with single-row checks; header clicks (row -1) and clicks
    ''' before load are ignored.
    ''' </summary>
    Private Sub NewsPaperCellClick( _
         ByVal sender As Object, _
         ByVal e As System.Windows.Forms.DataGridViewCellEventArgs _
         ) Handles dgNewsPaper.CellClick
        Try
            If Not _isLoaded Or e.RowIndex = -1 Then Exit Sub
            Dim columnIndex As Integer = e.ColumnIndex
            If columnIndex = 0 Then
                ' Raising the flag makes SyncNewsPaperCheckState skip applying select-all to every
                ' row while this handler sets the box.
                _isLateCheckOut = True
                ' The code treats EditedFormattedValue as the state before this click. True means
                ' the row is being unchecked, so select-all is cleared. Otherwise the row is being
                ' checked: if CountCheckedRows reports 4 of 5 rows, 4 + 1 >= 5 turns select-all
                ' on.
                If dgNewsPaper(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAllNewsPaper.Checked = False
                Else
                    If SalesHelpers.CountCheckedRows(dgNewsPaper) + 1 >= dgNewsPaper.RowCount Then
                        chkAllNewsPaper.Checked = True
                    Else
                        chkAllNewsPaper.Checked = False
                    End If
                End If
                _isLateCheckOut = False
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        End Try
    End Sub

    Private Sub SyncNewsPaperCheckState(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllNewsPaper.CheckedChanged
        Try
            If _isLateCheckOut Then Exit Sub
            ' A user change to the select-all box is copied to column 0 of every row through
            ' SetColumnChecked.
            SalesHelpers.SetColumnChecked(dgNewsPaper, chkAllNewsPaper.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & gEnumFiveMessages.ExceptionNA, ex.Message, "")
        End Try
    End Sub

End Class
