' Sends e-mails about the record open in the reservation form, with a previously generated file
' attached to each one. Which of `_primaryRateId`, `_reservationId` and `_tertiaryRateId` is
' positive picks the branch, and the `type` code picks the `_dataAccess` call. The `type` code
' also picks the attachment path, built from `AppState.ServerHost`, a per-type string, an optional
' branch-name segment, the id and a suffix. When that file exists, `_emailSender` sends it, the
' file is deleted and the user is told. When `bPrint` is set, the reservation and tertiary
' branches go on to send a summary mail whose body starts with template lines and a date returned
' by `ExportReportFile`.
Imports ZALDETIA.Language.Language
Imports System.IO
Imports System.Data.OleDb
Imports ELTETIX.Libraries
Imports PRITALOR
Imports ELTETIX.Libraries.AttachmentFunctions
Imports ELTETIX.Libraries.EmailFunctions
Imports ZALDETIA.Controls.FuntionModules
Imports ZALDETIA.Controls.Common
Imports ZALDETIA.Controls.Edits
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class ReservationForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


    ''' <summary>
    ''' Nothing is sent unless `TryResolveEmail` returns True for this `type`. Codes 0 to 10 are
    ''' handled, and 6 is handled only when `_reservationId` or `_tertiaryRateId` drives the branch.
    ''' A code with no matching case makes no `_dataAccess` call and still looks for the default
    ''' attachment name. `bPrint` loads the template text and enables the summary mail, which is
    ''' sent only in the reservation and tertiary branches.
    ''' </summary>
    Public Sub SendReservationEmail(ByVal type As Integer, Optional ByVal bPrint As Boolean = False)
        ' Passed to `TryResolveEmail`, and whatever it holds afterwards becomes the To address of
        ' every mail and appears in the confirmation message.
        Dim sTODsip As String = ""
        Dim sEmailto As String = ""
        ' Holds a per-type label that is placed inside the subject text only; the real CC
        ' addresses are taken from `AppState` fields.
        Dim sEmailCC As String = ""
        Dim sEmailBody As String = ""
        ' Stays empty unless `bPrint` is True, so only the summary mails, which run under the same
        ' condition, use it.
        Dim sTemplateBody As String = ""
        ' Reused: it first holds the attachment for the per-type mail and is then overwritten with
        ' the summary attachment path.
        Dim fileName As String = ""
        Try
            ' Created on first use and kept in the field, so later calls reuse the same instance.
            If IsNothing(_dataAccess) Then
                _dataAccess = New SchedulerHost
            End If
            ' Kept between calls. CC is only assigned when `_isDirty` is False, so in the dirty
            ' case the sender's existing CC value is not touched here.
            If IsNothing(_emailSender) Then
                _emailSender = New ELTETIX.Libraries.Email
            End If
            ' When no recipient can be resolved, no data call or mail happens, but the `Finally`
            ' block still clears `_isDirty`.
            If TryResolveEmail(sTODsip, type) = True Then
                If bPrint = True Then
                    ' Template line set 15 is loaded before any branch runs; the reference is
                    ' dropped right after the text is copied and trimmed.
                    Dim asc As ReportController = Nothing
                    asc = New ReportController
                    sTemplateBody = asc.LoadAddressLines(Nothing, 15)
                    sTemplateBody = sTemplateBody.Trim
                    asc = Nothing
                End If
                ' Builds the shared body one `AppState` field at a time, appending each field only
                ' when it is non-empty, followed by its own separator string. For example, if only
                ' `City` and `Email` are set, the body is `City`, its separator, the e-mail
                ' prefix, `Email` and the e-mail suffix.
                If AppState.ContactName <> "" Then
                    sEmailBody = AppState.ContactName & Resources2.StringTable.GetString2(213652)
                End If
                If AppState.AddressLine1 <> "" Then
                    sEmailBody = sEmailBody & AppState.AddressLine1 & Resources2.StringTable.GetString2(213656)
                End If
                If AppState.AddressLine2 <> "" Then
                    sEmailBody = sEmailBody & AppState.AddressLine2 & Resources2.StringTable.GetString2(213660)
                End If
                If AppState.City <> "" Then
                    sEmailBody = sEmailBody & AppState.City & Resources2.StringTable.GetString2(213664)
                End If
                If AppState.PostalCode <> "" Then
                    sEmailBody = sEmailBody & AppState.PostalCode & Resources2.StringTable.GetString2(213668)
                End If
                If AppState.Email <> "" Then
                    sEmailBody = sEmailBody & Resources2.StringTable.GetString2(213672) & AppState.Email & Resources2.StringTable.GetString2(213676)
                End If
                ' The culture name goes last with a leading string and no trailing separator, so
                ' it ends the shared body text.
                If AppState.CultureName <> "" Then
                    sEmailBody = sEmailBody & Resources2.StringTable.GetString2(213680) & AppState.CultureName
                End If
                ' The three branches are tested in order, so a positive `_primaryRateId` wins even
                ' when the other ids are also positive. When no id is above zero, nothing is sent.
                If _primaryRateId > 0 Then  'Apartment
                    If type = 0 Then 'Entry
                        ' Each data call takes three id slots. This branch fills the first slot,
                        ' the reservation branch the second and the tertiary branch the third,
                        ' with zeros elsewhere.
                        _dataAccess.InvokeExternalSecondary(_primaryRateId, 0, 0, True, True, 1)
                    ElseIf type = 1 Then 'Exist
                        _dataAccess.InvokeExternalPrimary(_primaryRateId, 0, 0, True, True, 1)
                    ElseIf type = 2 Then 'Rental
                        'check if month to datr Rental Bug #331
                        If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                            ' With hourly rental checked, only the date parts of the pickers are
                            ' passed and the times are dropped, and the `IIf` argument evaluates
                            ' to False. `Val` turns non-numeric text into 0. `CBool` throws on a
                            ' value it can't convert, and the `Catch` block reports that.
                            _dataAccess.InvokeExternalWithDates(_primaryRateId, 0, 0, dtpInDate.Value.Date, dtpOutDate.Value.Date, Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, CBool(FieldValues(157)), False, True, 1)
                        Else
                            ' Otherwise each date and its time picker are merged through
                            ' `DateFormatting.FormatDateRange` and parsed back with `CDate`, which
                            ' throws if the string can't be read as a date. The `IIf` argument is
                            ' True only when the button state is Unchecked.
                            _dataAccess.InvokeExternalWithDates(_primaryRateId, 0, 0, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, CBool(FieldValues(157)), False, True, 1)
                        End If
                    ElseIf type = 7 Then 'Apart MicroChip '2131
                        ' Unlike the numbered cases, this one passes all three ids as they stand,
                        ' together with the unit text from the combo box.
                        _dataAccess.RunExternalWithText(_primaryRateId, _reservationId, _tertiaryRateId, cboMicroUnit.Text, True, True)
                    ElseIf type = 8 Then 'Apartment ChangeDir #387
                        ' Passes `FieldValues(4)` and `FieldValues(6)` joined by a resource
                        ' string, the same two values that later appear in the subject.
                        _dataAccess.ForwardRequest(_primaryRateId, _reservationId, _tertiaryRateId, FieldValues(4) & Resources2.StringTable.GetString2(213684) & FieldValues(6), True, True)
                    ElseIf type = 9 Then 'Apartment Name 2381
                        _dataAccess.ExecuteExternalRequest(_primaryRateId, _reservationId, _tertiaryRateId, Trim(txtFullName.Text), True, True)
                    ElseIf type = 10 Then 'Apartment Bad Check 3157
                        ' The second argument differs per branch: 2 here, 7 in the reservation
                        ' branch and 0 in the tertiary branch.
                        _dataAccess.QueueRemoteCall(_primaryRateId, 2, True, True)
                    ElseIf type = 3 Then 'Subsequent
                        ' Codes 3, 4 and 5 pass False as the fourth argument, while codes 0 and 1
                        ' pass True.
                        _dataAccess.SubmitSingleItem(_primaryRateId, 0, 0, False, True, 1)
                    ElseIf type = 4 Then 'PA
                        _dataAccess.SubmitItemWithFlag(_primaryRateId, 0, 0, False, True, 1)
                    ElseIf type = 5 Then 'ML
                        _dataAccess.InvokeExternalTertiary(_primaryRateId, 0, 0, False, True, 1)
                    End If
                    ' Picks the attachment base name and the subject label. Codes 0, 1, 2, 6 and
                    ' any unlisted code all fall to the final `Else`, so they share one file name.
                    If type = 3 Then
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213688)
                        sEmailCC = Resources2.StringTable.GetString2(213692)
                    ElseIf type = 4 Then
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213696)
                        sEmailCC = Resources2.StringTable.GetString2(213700)
                    ElseIf type = 5 Then
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213704)
                        sEmailCC = Resources2.StringTable.GetString2(213708)
                    ElseIf type = 7 Then
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213712)
                        sEmailCC = Resources2.StringTable.GetString2(213716)
                    ElseIf type = 8 Then 'Apartment ChangeDir #387
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213720)
                        sEmailCC = Resources2.StringTable.GetString2(213724)
                    ElseIf type = 9 Then 'Apartment Name 2381
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213728)
                        sEmailCC = Resources2.StringTable.GetString2(213732)
                    ElseIf type = 10 Then 'Apartment Bad check 3157
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213736)
                        sEmailCC = Resources2.StringTable.GetString2(213740)
                    Else 'Entry default
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213744)
                        sEmailCC = Resources2.StringTable.GetString2(213748)
                    End If
                    ' With `AppSettings.bNewFormat` on, the branch name and a separator are
                    ' inserted before the id.
                    If AppSettings.bNewFormat = True Then
                        fileName = fileName & AppState.BranchName & Resources2.StringTable.GetString2(213752)
                    End If
                    ' For example, with code 3, id 42 and the new format on, the path is
                    ' `ServerHost`, the code-3 string, `BranchName`, the separator, "42" and the
                    ' suffix, all joined.
                    fileName = fileName & _primaryRateId & Resources2.StringTable.GetString2(213756)
                    ' If the file does not exist, the mail is skipped without any message.
                    If IO.File.Exists(fileName) Then
                        With _emailSender
                            .ApplicationName = AppState.AppTitle
                            .DatabaseConnection = AppState.DbConnection
                            .FromAddress = AppState.Email
                            ' Both paths set the same recipient; the only difference is that a
                            ' clean form also adds the check-in CC.
                            If _isDirty = True Then
                                .ToAddress = sTODsip
                            Else
                                .ToAddress = sTODsip
                                .CC = AppState.CheckInCcAddress
                            End If
                            .Body = Resources2.StringTable.GetString2(213760) & sEmailBody
                            ' Unlike the other two branches, this subject does not include the id.
                            .Subject = AppState.ContactName & Resources2.StringTable.GetString2(213764) & sEmailCC & Resources2.StringTable.GetString2(213768) & FieldValues(4) & Resources2.StringTable.GetString2(213772) & FieldValues(6)
                            .strDisplayName = AppState.ContactName
                            ' `SendEmail` reports success as a Boolean. The attachment is deleted
                            ' only on success, so after a failed send it stays on disk.
                            If .SendEmail(fileName, Nothing) Then
                                System.IO.File.Delete(fileName)
                                ' Lets pending UI messages run before the modal confirmation box
                                ' opens.
                                Application.DoEvents()
                                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(213776) & sTODsip & Resources2.StringTable.GetString2(213780), AppState.AppTitle, MessageBoxIcon.Information)
                            End If
                        End With
                    End If
                ElseIf _reservationId > 0 Then  'Condo
                    ' Same dispatch as above, with `_reservationId` in the second id slot, plus
                    ' code 6.
                    If type = 0 Then 'Entry
                        _dataAccess.InvokeExternalSecondary(0, _reservationId, 0, True, True, 1)
                    ElseIf type = 1 Then 'Exist
                        _dataAccess.InvokeExternalPrimary(0, _reservationId, 0, True, True, 1)
                    ElseIf type = 2 Then 'Rental
                        'check if month to datr Rental Bug #331
                        If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                            _dataAccess.InvokeExternalWithDates(0, _reservationId, 0, dtpInDate.Value.Date, dtpOutDate.Value.Date, Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, CBool(FieldValues(157)), False, True, 1)
                        Else
                            _dataAccess.InvokeExternalWithDates(0, _reservationId, 0, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, CBool(FieldValues(157)), False, True, 1)
                        End If
                    ElseIf type = 6 Then 'Condo Complete
                        ' Code 6 passes the reservation id and `_tertiaryRateId` as they stand,
                        ' with False as the third argument.
                        _dataAccess.RequestCallback(_reservationId, _tertiaryRateId, False, True)
                    ElseIf type = 7 Then 'Apart MicroChip '2131
                        _dataAccess.RunExternalWithText(_primaryRateId, _reservationId, _tertiaryRateId, cboMicroUnit.Text, True, True)
                    ElseIf type = 8 Then 'Condo ChangeDir  #387
                        _dataAccess.ForwardRequest(_primaryRateId, _reservationId, _tertiaryRateId, FieldValues(4) & Resources2.StringTable.GetString2(213784) & FieldValues(6), True, True)
                    ElseIf type = 9 Then 'Condo Name 2381
                        _dataAccess.ExecuteExternalRequest(_primaryRateId, _reservationId, _tertiaryRateId, Trim(txtFullName.Text), True, True)
                    ElseIf type = 10 Then 'Bad Check  3157
                        _dataAccess.QueueRemoteCall(_reservationId, 7, True, True)
                    ElseIf type = 3 Then 'Subsequent
                        _dataAccess.SubmitSingleItem(0, _reservationId, 0, False, True, 1)
                    ElseIf type = 4 Then 'PA
                        _dataAccess.SubmitItemWithFlag(0, _reservationId, 0, False, True, 1)
                    ElseIf type = 5 Then 'ML
                        _dataAccess.InvokeExternalTertiary(0, _reservationId, 0, False, True, 1)
                    End If
                    ' Code 6 is tested first here because it has its own file name and subject in
                    ' this branch.
                    If type = 6 Then 'condo
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213788)
                        sEmailCC = Resources2.StringTable.GetString2(213792)
                    ElseIf type = 3 Then 'Subsequent
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213796)
                        sEmailCC = Resources2.StringTable.GetString2(213800)
                    ElseIf type = 4 Then 'PA
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213804)
                        sEmailCC = Resources2.StringTable.GetString2(213808)
                    ElseIf type = 5 Then 'ML
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213812)
                        sEmailCC = Resources2.StringTable.GetString2(213816)
                    ElseIf type = 7 Then 'Apart MicroChip '2131
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213820)
                        sEmailCC = Resources2.StringTable.GetString2(213824)
                    ElseIf type = 8 Then 'Condo ChangeDir  #387
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213828)
                        sEmailCC = Resources2.StringTable.GetString2(213832)
                    ElseIf type = 9 Then 'Condo Name 2381
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213836)
                        sEmailCC = Resources2.StringTable.GetString2(213840)
                    ElseIf type = 10 Then 'Bad Check  3157
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213844)
                        sEmailCC = Resources2.StringTable.GetString2(213848)
                    Else 'Entry & Exist
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213852)
                        sEmailCC = Resources2.StringTable.GetString2(213856)
                    End If
                    If AppSettings.bNewFormat = True Then
                        fileName = fileName & AppState.BranchName & Resources2.StringTable.GetString2(213860)
                    End If
                    ' The reservation id, not the primary id, forms the file name here.
                    fileName = fileName & _reservationId & Resources2.StringTable.GetString2(213864)
                    If IO.File.Exists(fileName) Then
                        With _emailSender
                            .ApplicationName = AppState.AppTitle
                            .DatabaseConnection = AppState.DbConnection
                            .FromAddress = AppState.Email
                            If _isDirty = True Then
                                .ToAddress = sTODsip
                            Else
                                .ToAddress = sTODsip
                                If type <> 6 Then
                                    .CC = AppState.DateFormat
                                Else 'condo 
                                    .CC = AppState.ReservationCancelCcAddress
                                End If
                            End If
                            ' Both subjects end with the reservation id. Code 6 builds its subject
                            ' from a separate set of resource strings.
                            If type <> 6 Then
                                .Subject = AppState.ContactName & Resources2.StringTable.GetString2(213868) & sEmailCC & Resources2.StringTable.GetString2(213872) & FieldValues(4) & Resources2.StringTable.GetString2(213876) & FieldValues(6) & Resources2.StringTable.GetString2(213880) & _reservationId & Resources2.StringTable.GetString2(213884)
                            Else
                                .Subject = AppState.ContactName & Resources2.StringTable.GetString2(213888) & sEmailCC & Resources2.StringTable.GetString2(213892) & FieldValues(4) & Resources2.StringTable.GetString2(213896) & FieldValues(6) & Resources2.StringTable.GetString2(213900) & _reservationId & Resources2.StringTable.GetString2(213904)
                            End If
                            .Body = Resources2.StringTable.GetString2(213908) & sEmailBody
                            .strDisplayName = AppState.ContactName
                            If .SendEmail(fileName, Nothing) Then
                                System.IO.File.Delete(fileName)
                                Application.DoEvents()
                                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(213912) & sTODsip & Resources2.StringTable.GetString2(213916), AppState.AppTitle, MessageBoxIcon.Information)
                            End If
                        End With
                    End If
                    ' Runs whether or not the per-type mail above was sent, because it does not
                    ' depend on that file having existed.
                    If bPrint = True Then
                        ' When no recipient resolved and AppState.ReservationMailFolio is negative,
                        ' resolution is retried with type 0. If the recipient is still blank, the
                        ' method returns without sending the summary, and Finally still resets
                        ' _isDirty.
                        If sTODsip.Trim = "" And AppState.ReservationMailFolio < 0 Then
                            TryResolveEmail(sTODsip, 0)
                            If sTODsip.Trim = "" Then
                                Exit Sub
                            End If
                        End If
                        ' Starts empty, is passed to `ExportReportFile`, and its trimmed value
                        ' afterwards goes into the summary body.
                        Dim compDate As String = ""
                        ' This export passes the reservation id first and 0 second; the tertiary
                        ' branch swaps the order.
                        _dataAccess.ExportReportFile(_reservationId, 0, False, True, compDate)
                        ' The summary path puts the branch-name segment between its own prefix and
                        ' the id, instead of appending it to a per-type name.
                        If AppSettings.bNewFormat = True Then
                            fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213920) & AppState.BranchName & Resources2.StringTable.GetString2(213924) & _reservationId & Resources2.StringTable.GetString2(213928)
                        Else
                            fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213932) & _reservationId & Resources2.StringTable.GetString2(213936)
                        End If
                        If IO.File.Exists(fileName) Then
                            With _emailSender
                                .ApplicationName = AppState.AppTitle
                                .DatabaseConnection = AppState.DbConnection
                                .FromAddress = AppState.Email
                                If _isDirty = True Then
                                    .ToAddress = sTODsip
                                Else
                                    .ToAddress = sTODsip
                                    ' The summary uses the same CC field for every `type`,
                                    ' including 6.
                                    .CC = AppState.DateFormat
                                End If
                                ' The summary subject has no per-type label.
                                .Subject = AppState.ContactName & Resources2.StringTable.GetString2(213940) & FieldValues(4) & Resources2.StringTable.GetString2(213944) & FieldValues(6) & Resources2.StringTable.GetString2(213948) & _reservationId & Resources2.StringTable.GetString2(213952)
                                ' The body is the template text, the export date and then the
                                ' shared contact body. `sTemplateBody` is always filled here
                                ' because it was loaded under the same `bPrint` condition.
                                .Body = sTemplateBody & Resources2.StringTable.GetString2(213956) & compDate.Trim & Resources2.StringTable.GetString2(213960) & sEmailBody
                                .strDisplayName = AppState.ContactName
                                If .SendEmail(fileName, Nothing) Then
                                    System.IO.File.Delete(fileName)
                                    Application.DoEvents()
                                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(213964) & sTODsip & Resources2.StringTable.GetString2(213968), AppState.AppTitle, MessageBoxIcon.Information)
                                End If
                            End With
                        End If
                    End If
                ElseIf _tertiaryRateId > 0 Then  'Land
                    ' Reached only when neither `_primaryRateId` nor `_reservationId` is positive.
                    ' Codes 6 to 9 therefore pass zero or negative values in those slots.
                    If type = 0 Then 'Entry
                        _dataAccess.InvokeExternalSecondary(0, 0, _tertiaryRateId, True, True, 1)
                    ElseIf type = 1 Then 'Exist
                        _dataAccess.InvokeExternalPrimary(0, 0, _tertiaryRateId, True, True, 1)
                    ElseIf type = 2 Then 'Rental
                        'check if month to datr Rental Bug #331
                        If btnHourlyRental.Checked = ButtonCheckState.Checked Then
                            _dataAccess.InvokeExternalWithDates(0, 0, _tertiaryRateId, dtpInDate.Value.Date, dtpOutDate.Value.Date, Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, CBool(FieldValues(157)), False, True, 1)
                        Else
                            _dataAccess.InvokeExternalWithDates(0, 0, _tertiaryRateId, CDate(DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), CDate(DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), Val(txtRatePeriod.Text), Val(FieldValues(112)), Val(FieldValues(111)), IIf(btnHourlyRental.Checked = ButtonCheckState.Unchecked, True, False), False, CBool(FieldValues(157)), False, True, 1)
                        End If
                    ElseIf type = 6 Then 'Condo Complete
                        _dataAccess.RequestCallback(_reservationId, _tertiaryRateId, False, True)
                    ElseIf type = 7 Then 'Apart MicroChip '2131
                        _dataAccess.RunExternalWithText(_primaryRateId, _reservationId, _tertiaryRateId, cboMicroUnit.Text, True, True)
                    ElseIf type = 8 Then 'Land ChangeDir #387
                        _dataAccess.ForwardRequest(_primaryRateId, _reservationId, _tertiaryRateId, FieldValues(4) & Resources2.StringTable.GetString2(213972) & FieldValues(6), True, True)
                    ElseIf type = 9 Then 'Land Name 2381
                        _dataAccess.ExecuteExternalRequest(_primaryRateId, _reservationId, _tertiaryRateId, Trim(txtFullName.Text), True, True)
                    ElseIf type = 10 Then 'Bad Check  3157
                        ' Uses 0 as the second argument, where the other branches use 2 and 7.
                        _dataAccess.QueueRemoteCall(_tertiaryRateId, 0, True, True)
                    ElseIf type = 3 Then 'Subsequent
                        _dataAccess.SubmitSingleItem(0, 0, _tertiaryRateId, False, True, 1)
                    ElseIf type = 4 Then 'PA
                        _dataAccess.SubmitItemWithFlag(0, 0, _tertiaryRateId, False, True, 1)
                    ElseIf type = 5 Then 'ML
                        _dataAccess.InvokeExternalTertiary(0, 0, _tertiaryRateId, False, True, 1)
                    End If
                    If type = 6 Then 'condo
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213976)
                        sEmailCC = Resources2.StringTable.GetString2(213980)
                    ElseIf type = 3 Then 'Subsequent
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213984)
                        sEmailCC = Resources2.StringTable.GetString2(213988)
                    ElseIf type = 4 Then 'PA
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(213992)
                        sEmailCC = Resources2.StringTable.GetString2(213996)
                    ElseIf type = 5 Then 'ML
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214000)
                        sEmailCC = Resources2.StringTable.GetString2(214004)
                    ElseIf type = 7 Then 'Apart MicroChip '2131
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214008)
                        sEmailCC = Resources2.StringTable.GetString2(214012)
                    ElseIf type = 8 Then 'Land ChangeDir #387
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214016)
                        sEmailCC = Resources2.StringTable.GetString2(214020)
                    ElseIf type = 9 Then 'Land Name 2381
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214024)
                        sEmailCC = Resources2.StringTable.GetString2(214028)
                    ElseIf type = 10 Then 'Bad Check  3157
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214032)
                        sEmailCC = Resources2.StringTable.GetString2(214036)
                    Else 'Entry
                        fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214040)
                        sEmailCC = Resources2.StringTable.GetString2(214044)
                    End If
                    If AppSettings.bNewFormat = True Then
                        fileName = fileName & AppState.BranchName & Resources2.StringTable.GetString2(214048)
                    End If
                    ' The tertiary id forms the file name in this branch.
                    fileName = fileName & _tertiaryRateId & Resources2.StringTable.GetString2(214052)
                    If IO.File.Exists(fileName) Then
                        With _emailSender
                            .ApplicationName = AppState.AppTitle
                            .DatabaseConnection = AppState.DbConnection
                            .FromAddress = AppState.Email
                            ' This first assignment is overwritten by the `If` below, which sets
                            ' the same value on both paths.
                            .ToAddress = sTODsip

                            If _isDirty = True Then
                                .ToAddress = sTODsip
                            Else
                                .ToAddress = sTODsip
                                ' Land uses AppState.NumberFormat as CC for normal types and
                                ' AppState.BookingCancelCcAddress for type 6. Condo uses DateFormat and
                                ' ReservationCancelCcAddress instead.
                                If type <> 6 Then
                                    .CC = AppState.NumberFormat
                                Else 'condo 
                                    .CC = AppState.BookingCancelCcAddress
                                End If
                            End If
                            ' Both subjects end with the tertiary id and differ only in their
                            ' resource strings.
                            If type <> 6 Then
                                .Subject = AppState.ContactName & Resources2.StringTable.GetString2(214056) & sEmailCC & Resources2.StringTable.GetString2(214060) & FieldValues(4) & Resources2.StringTable.GetString2(214064) & FieldValues(6) & Resources2.StringTable.GetString2(214068) & _tertiaryRateId & Resources2.StringTable.GetString2(214072)
                            Else
                                .Subject = AppState.ContactName & Resources2.StringTable.GetString2(214076) & sEmailCC & Resources2.StringTable.GetString2(214080) & FieldValues(4) & Resources2.StringTable.GetString2(214084) & FieldValues(6) & Resources2.StringTable.GetString2(214088) & _tertiaryRateId & Resources2.StringTable.GetString2(214092)
                            End If
                            .Body = Resources2.StringTable.GetString2(214096) & sEmailBody
                            .strDisplayName = AppState.ContactName
                            If .SendEmail(fileName, Nothing) Then
                                System.IO.File.Delete(fileName)
                                Application.DoEvents()
                                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(214100) & sTODsip & Resources2.StringTable.GetString2(214104), AppState.AppTitle, MessageBoxIcon.Information)
                            End If
                        End With
                    End If
                    If bPrint = True Then
                        ' The land summary checks AppState.BookingMailFolio where the condo summary checks
                        ' AppState.ReservationMailFolio. The retry and the silent return work the same
                        ' way.
                        If sTODsip.Trim = "" And AppState.BookingMailFolio < 0 Then
                            TryResolveEmail(sTODsip, 0)
                            If sTODsip.Trim = "" Then
                                Exit Sub
                            End If
                        End If
                        Dim compDate As String = ""
                        ' The tertiary id goes in the second argument, the reverse of the condo
                        ' summary export.
                        _dataAccess.ExportReportFile(0, _tertiaryRateId, False, True, compDate)
                        If AppSettings.bNewFormat = True Then
                            fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214108) & AppState.BranchName & Resources2.StringTable.GetString2(214112) & _tertiaryRateId & Resources2.StringTable.GetString2(214116)
                        Else
                            fileName = AppState.ServerHost & Resources2.StringTable.GetString2(214120) & _tertiaryRateId & Resources2.StringTable.GetString2(214124)
                        End If
                        If IO.File.Exists(fileName) Then
                            With _emailSender
                                .ApplicationName = AppState.AppTitle
                                .DatabaseConnection = AppState.DbConnection
                                .FromAddress = AppState.Email

                                If _isDirty = True Then
                                    .ToAddress = sTODsip
                                Else
                                    .ToAddress = sTODsip
                                    ' As in the condo summary, the CC is the same for every
                                    ' `type`.
                                    .CC = AppState.NumberFormat
                                End If
                                .Subject = AppState.ContactName & Resources2.StringTable.GetString2(214128) & FieldValues(4) & Resources2.StringTable.GetString2(214132) & FieldValues(6) & Resources2.StringTable.GetString2(214136) & _tertiaryRateId & Resources2.StringTable.GetString2(214140)
                                ' Same layout as the condo summary body: template, trimmed export
                                ' date, then contact details.
                                .Body = sTemplateBody & Resources2.StringTable.GetString2(214144) & compDate.Trim & Resources2.StringTable.GetString2(214148) & sEmailBody
                                .strDisplayName = AppState.ContactName
                                If .SendEmail(fileName, Nothing) Then
                                    System.IO.File.Delete(fileName)
                                    Application.DoEvents()
                                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(214152) & sTODsip & Resources2.StringTable.GetString2(214156), AppState.AppTitle, MessageBoxIcon.Information)
                                End If
                            End With
                        End If
                    End If
                End If
            End If
            ' Clears the dirty flag after a normal run. The `Finally` block repeats this so that
            ' the flag is also cleared on the early returns and after errors.
            _isDirty = False
        Catch ex As Exception
            ' Any exception, including a failed `CDate` or `CBool` conversion, is reported with
            ' the form's error prefix. The exception is not rethrown, so the caller cannot tell
            ' whether anything was sent.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(214160), ex.Message, "")
        Finally
            ' Because `Finally` runs on `Exit Sub` and on exceptions, every call ends with
            ' `_isDirty` False. The next call therefore sets the CC fields unless the flag is set
            ' again first.
            _isDirty = False
        End Try
    End Sub

End Class
