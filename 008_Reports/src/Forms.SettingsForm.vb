' Stores the choices made in this settings dialog and keeps its controls consistent while the user
' edits them. Clicking OK runs SaveSettings in three stages. While PendingPath is empty, scanner
' and sign-pad values are written to a registry key under LocalMachine, and print and mail options
' are written through ThemeOptions.SetSchemaValue. The third stage always runs and handles the
' password, the reminder minutes and the palette through SettingsModel. Each stage also copies
' values into AppState, so the running program uses them without a reload. The radio-button and
' browse handlers prepare the control values that the save step later checks.
Option Strict Off
Option Explicit On

Imports System.IO
Imports PRITALOR
Imports Resources2

Partial Public Class SettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "General Setting"

    ''' <summary>
    ''' Handles OK. A failed check calls Exit Sub, which leaves the form open with HasChanges
    ''' untouched. Anything already written stays written: the interface and port values reach the
    ''' registry before the scanner and folder checks run. Errors in the first and second stages are
    ''' reported, and then execution moves on to the next stage. Only reaching the end of the third
    ''' stage closes the form.
    ''' </summary>
    Private Sub SaveSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim _PortSetting As String
        Dim _ScannerInterface As Integer
        Dim reg As Microsoft.Win32.RegistryKey
        Dim _ImageFolder As String
        Dim _ScannerKey As Integer
        Dim _SignImageFolder As String
        Dim _SignPad As Integer
        Dim _ImageFormFolder As String
        Dim _ImageDocFolder As String
        Dim _Palette As Integer
        'Card Scanner Setting
        If PendingPath = "" Then
            ' This is the registry stage. Each SetValue is guarded because OpenSubKey returns
            ' Nothing when the key is missing, but the AppState copies are still made in that
            ' case.
            Try
                ' The True argument opens the key for writing. Writing under LocalMachine can
                ' raise SecurityException when permissions are lacking, and the first Catch
                ' handles that case.
                reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, True)

                ' The codes 1 to 5 are the same numbers that SetScannerMode receives from each
                ' option's handler. If no option is checked, the value stays 0.
                If optSerialBased.Checked = True Then
                    _ScannerInterface = 1
                End If
                If optScanShell900.Checked = True Then
                    _ScannerInterface = 2
                End If
                If optKeyboardBased.Checked = True Then
                    _ScannerInterface = 3
                End If
                If optUSBBased.Checked = True Then
                    _ScannerInterface = 4
                End If
                If optHIDBased.Checked = True Then
                    _ScannerInterface = 5
                End If
                ' Joins baud rate, data bits, parity and stop bits into one string, with a
                ' separator from the string table between each pair.
                _PortSetting = cboBitsPerSec.Text & StringTable.GetString2(201764) & cboDataBits.Text & StringTable.GetString2(201768) & cboParity.Text & StringTable.GetString2(201772) & cboStopBits.Text
                ' Convert.ToInt32 rounds the Decimal from the spinner. The registry keeps seconds
                ' and AppState keeps milliseconds, so 3 is stored as 3 and becomes 3000 in
                ' CaptureDelayTime.
                Dim _CaptureDelayTime As Integer = Convert.ToInt32(updCaptureDelayTime.Value)
                AppState.CaptureDelayTime = _CaptureDelayTime * 1000
                If Not reg Is Nothing Then
                    ' Every registry value in this stage is written as RegistryValueKind.String,
                    ' so numbers are stored as their text form.
                    reg.SetValue(StringTable.GetString2(201776), _ScannerInterface, Microsoft.Win32.RegistryValueKind.String)
                    reg.SetValue(StringTable.GetString2(201780), 1, Microsoft.Win32.RegistryValueKind.String)
                    reg.SetValue(StringTable.GetString2(201784), _PortSetting, Microsoft.Win32.RegistryValueKind.String)
                    reg.SetValue(StringTable.GetString2(201788), _CaptureDelayTime, Microsoft.Win32.RegistryValueKind.String)
                End If
#Region "Save Scanner Setting"
                ' SelectedValue is converted late-bound because Option Strict is Off. A negative
                ' value means no scanner is chosen, and the save stops on the scanner tab. A value
                ' of 0 is allowed and means no scanner.
                _ScannerKey = cboScanner.SelectedValue
                If _ScannerKey < 0 Then
                    zaldetiaMsgBox.Show(StringTable.GetString2(201792), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    tabGeneralSetting.SelectedPage = tbpScanner
                    cboScanner.Focus()
                    Exit Sub
                End If
                _ImageFolder = txtCardScannerImageFolder.Text
                ' The image folder is required only when a scanner is chosen (key above 0). Or
                ' does not short-circuit, but Directory.Exists returns False for a blank path, so
                ' both tests agree on empty input.
                If _ScannerKey > 0 AndAlso (Trim(_ImageFolder) = "" Or Directory.Exists(_ImageFolder) = False) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(841, StringTable.GetString2(201796)), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    tabGeneralSetting.SelectedPage = tbpScanner
                    txtCardScannerImageFolder.Focus()
                    Exit Sub
                End If
                If Not reg Is Nothing Then
                    reg.SetValue(StringTable.GetString2(201800), _ScannerKey, Microsoft.Win32.RegistryValueKind.String)
                    reg.SetValue(StringTable.GetString2(201804), _ImageFolder, Microsoft.Win32.RegistryValueKind.String)
                End If
                AppState.CloudScannerType = _ScannerKey
                AppState.CardScannerFolder = _ImageFolder

                'GUEST IMAGE FORM FOLDER
                _ImageFormFolder = txtCardScanerGuestImageFolderPath.Text
                ' The suffix is added before the existence check and before storing, so the saved
                ' guest image path always ends with it. This folder is required even when no
                ' scanner is chosen.
                If _ImageFormFolder.EndsWith(StringTable.GetString2(201808)) = False Then
                    _ImageFormFolder = _ImageFormFolder & StringTable.GetString2(201812)
                End If
                If Trim(_ImageFormFolder) = "" Or Directory.Exists(_ImageFormFolder) = False Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(842, StringTable.GetString2(201816)), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    tabGeneralSetting.SelectedPage = tbpScanner
                    txtCardScanerGuestImageFolderPath.Focus()
                    Exit Sub
                End If
                If Not reg Is Nothing Then
                    reg.SetValue(StringTable.GetString2(201820), _ImageFormFolder, Microsoft.Win32.RegistryValueKind.String)
                End If
                AppState.GuestImageFolder = _ImageFormFolder

                'DOC IMAGE FOLDER
                _ImageDocFolder = txtCardScanerDocImageFolderPath.Text
                ' Follows the same rule as the guest folder: add the suffix, then require that the
                ' directory exists, then store the result in the registry and in
                ' AppState.PictureFolder.
                If _ImageDocFolder.EndsWith(StringTable.GetString2(201824)) = False Then
                    _ImageDocFolder = _ImageDocFolder & StringTable.GetString2(201828)
                End If
                If Trim(_ImageDocFolder) = "" Or Directory.Exists(_ImageDocFolder) = False Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(843, StringTable.GetString2(201832)), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    tabGeneralSetting.SelectedPage = tbpScanner
                    txtCardScanerDocImageFolderPath.Focus()
                    Exit Sub
                End If
                If Not reg Is Nothing Then
                    reg.SetValue(StringTable.GetString2(201836), _ImageDocFolder, Microsoft.Win32.RegistryValueKind.String)
                End If
                AppState.PictureFolder = _ImageDocFolder

                'SET SIGN IMAGE PATH
                _SignPad = cboSignPad.SelectedIndex
                _SignImageFolder = txtSignImagePath.Text
                ' Sign pad index 0 means no pad, and no folder is needed. For any other index the
                ' folder must exist. This check does not switch tabs or move focus.
                If _SignPad > 0 AndAlso (Trim(_SignImageFolder) = "" Or Directory.Exists(_SignImageFolder) = False) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(844, StringTable.GetString2(201840)), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    Exit Sub
                End If
                If Not reg Is Nothing Then
                    reg.SetValue(StringTable.GetString2(201844), _SignPad, Microsoft.Win32.RegistryValueKind.String)
                    reg.SetValue(StringTable.GetString2(201848), _SignImageFolder, Microsoft.Win32.RegistryValueKind.String)
                End If
                ' IsAlertSticky is True exactly when a sign pad other than index 0 is selected.
                If _SignPad = 0 Then
                    AppState.IsAlertSticky = False
                Else
                    AppState.IsAlertSticky = True
                End If
                ' Reads the same controls again, so these values equal _SignPad and
                ' _SignImageFolder.
                AppState.SignPad = cboSignPad.SelectedIndex
                AppState.ConfigFile = txtSignImagePath.Text
#End Region
            Catch ex As Security.SecurityException
                ' Only shows a message. There is no Exit Sub, so the ThemeOptions stage still
                ' runs.
                zaldetiaMsgBox.Show(StringTable.GetString2(201852), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
            Catch ex As Exception
                ' Any other failure is passed to HandleError with ConfigValue. As with
                ' SecurityException, execution continues with the second stage.
                AppState.HandleError(ConfigValue, ex.Message, "")
            Finally
                ' Finally also runs on each Exit Sub path above, so the key is closed on every way
                ' out of the Try.
                If Not reg Is Nothing Then reg.Close()
            End Try

            ' Second stage: each option goes to ThemeOptions.SetSchemaValue and to its AppState
            ' copy. The parameterless SaveSettings call comes only after all of them.
            Try
                With ThemeOptions
                    Dim _SelectedAuto As Integer = 0, _selectedManual As Integer = 0
                    Dim _AutoFolio As Integer

                    _SelectedAuto = Me.cboFolio_CheckIn.SelectedIndex
                    _selectedManual = Me.cboFolio_CheckOut.SelectedIndex

                    ' The later tests override the earlier ones. Check-in only gives 1 and
                    ' check-out only gives 2. With both checked, the value passes 1, then 2, and
                    ' ends at 3. With neither checked, it is 4.
                    If chkbtnCheckIn.Checked = True Then
                        _AutoFolio = 1
                    End If
                    If chkbtnCheckOut.Checked = True Then
                        _AutoFolio = 2
                    End If
                    If chkbtnCheckIn.Checked = True And chkbtnCheckOut.Checked = True Then
                        _AutoFolio = 3
                    End If
                    If chkbtnCheckIn.Checked = False And chkbtnCheckOut.Checked = False Then
                        _AutoFolio = 4
                    End If

                    ' The raw Decimal goes to the schema, while AppState gets an Int32 rounded by
                    ' Convert.ToInt32.
                    .SetSchemaValue(StringTable.GetString2(201856), nduCheckInFolio_Copies.Value)
                    AppState.CheckInFolioCopies = Convert.ToInt32(nduCheckInFolio_Copies.Value)
                    .SetSchemaValue(StringTable.GetString2(201860), nduCheckOutFolio_Copies.Value)
                    AppState.CheckOutFolioCopies = Convert.ToInt32(nduCheckOutFolio_Copies.Value)

                    .SetSchemaValue(StringTable.GetString2(201864), _AutoFolio)
                    AppState.AutoFolioPrint = _AutoFolio

                    .SetSchemaValue(StringTable.GetString2(201868), _SelectedAuto)
                    AppState.CheckInFolio = _SelectedAuto

                    .SetSchemaValue(StringTable.GetString2(201872), _selectedManual)
                    AppState.CheckOutFolio = _selectedManual

                    .SetSchemaValue(StringTable.GetString2(201876), Me.cboDefaultFolio.SelectedIndex)
                    AppState.DefaultFolio = Me.cboDefaultFolio.SelectedIndex

                    'Version 2.6
                    .SetSchemaValue(StringTable.GetString2(201880), Me.nduCopies.Value)
                    AppState.DefaultCopies = Convert.ToInt32(nduCopies.Value)

                    'Version 2.6
                    .SetSchemaValue(StringTable.GetString2(201884), Me.chkShowChkOutTime.CheckState)
                    ' CheckState is an enum assigned to the AppState member. Option Strict Off
                    ' allows the implicit conversion.
                    AppState.ShowCheckOutTime = Me.chkShowChkOutTime.CheckState
                    'Version 3.0
                    .SetSchemaValue(StringTable.GetString2(201888), Me.chkShowDeskClerk.CheckState)
                    AppState.ShowDeskClerk = Me.chkShowDeskClerk.CheckState

                    .SetSchemaValue(StringTable.GetString2(201892), Me.chkShowGuestSignature.CheckState)
                    AppState.ShowGuestSignature = Me.chkShowGuestSignature.CheckState

                    .SetSchemaValue(StringTable.GetString2(201896), Me.chkShowFolioNo.CheckState)
                    AppState.ShowFolioNumber = Me.chkShowFolioNo.CheckState

                    .SetSchemaValue(StringTable.GetString2(201900), Me.chkShowBusinessSource.CheckState)
                    AppState.ShowBusinessSource = Me.chkShowBusinessSource.CheckState

                    'version 4.0
                    If chkbtnCheckIn_RegForm.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                        ' The mapping is inverted: Unchecked stores 1 and sets IsTrialActive True,
                        ' and any other state stores 0.
                        .SetSchemaValue(StringTable.GetString2(201904), 1)
                        AppState.IsTrialActive = True
                    Else
                        .SetSchemaValue(StringTable.GetString2(201908), 0)
                        AppState.IsTrialActive = False
                    End If

                    ' IIf evaluates both branches and returns Object, which SetSchemaValue
                    ' receives as the boxed 1 or 0.
                    .SetSchemaValue(StringTable.GetString2(201912), IIf(Me.chkbtnMailCheckIn.Checked = True, 1, 0))
                    If Me.chkbtnMailCheckIn.Checked = True Then
                        .SetSchemaValue(StringTable.GetString2(201916), Me.cboFolio_MailCheckIn.SelectedIndex)
                    Else
                        .SetSchemaValue(StringTable.GetString2(201920), 0)
                    End If
                    ' When check-out mail is off, the schema gets 0 for both entries.
                    ' CheckOutMailFolio in AppState is left at its previous value, and only
                    ' MailOnCheckOut becomes False.
                    If chkbtnEmailCheckOut.Checked = True Then
                        .SetSchemaValue(StringTable.GetString2(201924), 1)
                        .SetSchemaValue(StringTable.GetString2(201928), Me.cboFolio_MailCheckOut.SelectedIndex)
                        AppState.MailOnCheckOut = True
                        AppState.CheckOutMailFolio = Me.cboFolio_MailCheckOut.SelectedIndex
                    Else
                        .SetSchemaValue(StringTable.GetString2(201932), 0)
                        .SetSchemaValue(StringTable.GetString2(201936), 0)
                        AppState.MailOnCheckOut = False
                    End If

                    ' CheckInMailFolio takes the combo index whatever the check button state is.
                    ' FirstIndex tells whether it applies. The store holds 0 instead when
                    ' unchecked.
                    AppState.FirstIndex = IIf(Me.chkbtnMailCheckIn.Checked = True, 1, 0)
                    AppState.CheckInMailFolio = Me.cboFolio_MailCheckIn.SelectedIndex


                    .SetSchemaValue(StringTable.GetString2(201940), IIf(Me.chkDisplayDeletedCardPayment.Checked = True, 1, 0))
                    AppState.DisplayDeletedCardPayment = chkDisplayDeletedCardPayment.Checked

                    .SetSchemaValue(StringTable.GetString2(201944), IIf(Me.chkShowPlanType.Checked = True, 1, 0))
                    AppState.ShowPlanType = chkShowPlanType.Checked

                    ' The schema stores folio 0 when printing on reservation add is off.
                    ' ReservationPrintFolio in AppState still takes the combo index, and
                    ' PrintOnReservationAdd tells whether it applies.
                    If chkbtnReservationAdd.Checked = True Then
                        ThemeOptions.SetSchemaValue(StringTable.GetString2(201948), 1)
                        .SetSchemaValue(StringTable.GetString2(201952), cboFolio_ReservationAdd.SelectedIndex)
                    Else
                        ThemeOptions.SetSchemaValue(StringTable.GetString2(201956), 0)
                        .SetSchemaValue(StringTable.GetString2(201960), 0)
                    End If
                    .SetSchemaValue(StringTable.GetString2(201964), Me.nduReservation.Value)
                    ' Val parses the spinner value into a Double for WarningDays, while the schema
                    ' gets the raw Decimal.
                    AppState.WarningDays = Val(nduReservation.Value)
                    AppState.PrintOnReservationAdd = IIf(Me.chkbtnReservationAdd.Checked = True, 1, 0)
                    AppState.ReservationPrintFolio = cboFolio_ReservationAdd.SelectedIndex
                    ' BookingMailFolio is set again by the booking print block below under the same
                    ' condition, so the later assignment is the one that remains.
                    If chkbtnBookingMailAdd.Checked = True Then
                        .SetSchemaValue(StringTable.GetString2(201968), 1)
                        AppState.BookingMailFolio = cboFolio_BookingMailAdd.SelectedIndex
                    Else
                        .SetSchemaValue(StringTable.GetString2(201972), 0)
                        AppState.BookingMailFolio = -1
                    End If

                    ' In AppState, -1 marks that no reservation mail folio applies. The schema
                    ' stores 0 in that case.
                    If chkbtnReservationMailAdd.Checked = True Then
                        AppState.ReservationMailFolio = cboFolio_ReservationMailAdd.SelectedIndex
                        ThemeOptions.SetSchemaValue(StringTable.GetString2(201976), cboFolio_ReservationMailAdd.SelectedIndex)
                    Else
                        .SetSchemaValue(StringTable.GetString2(201980), 0)
                        AppState.ReservationMailFolio = -1
                    End If

                    ' The CC text boxes are trimmed before storing. AppState.NumberFormat and
                    ' AppState.DateFormat receive the booking and reservation CC text as written
                    ' here.
                    .SetSchemaValue(StringTable.GetString2(201984), Trim(txtBookingCCTo.Text))
                    AppState.NumberFormat = Trim(txtBookingCCTo.Text)

                    .SetSchemaValue(StringTable.GetString2(201988), Trim(txtResCCTo.Text))
                    AppState.DateFormat = Trim(txtResCCTo.Text)

                    .SetSchemaValue(StringTable.GetString2(201992), Trim(txtCheckInCCTo.Text))
                    AppState.CheckInCcAddress = Trim(txtCheckInCCTo.Text)

                    ' The booking confirmation letter state is stored here. Its AppState copy is
                    ' set further down, after the booking print block.
                    .SetSchemaValue(StringTable.GetString2(201996), chkConfirmationBookingLetter.CheckState)
                    .SetSchemaValue(StringTable.GetString2(202000), chkConfirmation.CheckState)
                    AppState.PrintConfirmation = chkConfirmation.CheckState
                    AppState.MailOnReservationAdd = IIf(Me.chkbtnReservationMailAdd.Checked = True, 1, 0)
                    .SetSchemaValue(StringTable.GetString2(202004), chkOnlineReservation.CheckState)
                    AppState.OnlineReservation = chkOnlineReservation.CheckState


                    ' Uses the same pattern as reservation print: the flag and the folio go to the
                    ' schema, with 0 for both when unchecked. RowIndex and BookingPrintFolio are
                    ' set just below regardless of the flag.
                    If chkbtnBookingPrintAdd.Checked = True Then
                        ThemeOptions.SetSchemaValue(StringTable.GetString2(202008), 1)
                        .SetSchemaValue(StringTable.GetString2(202012), cboFolio_BookingPrintAdd.SelectedIndex)
                    Else
                        ThemeOptions.SetSchemaValue(StringTable.GetString2(202016), 0)
                        .SetSchemaValue(StringTable.GetString2(202020), 0)
                    End If
                    ' Val turns the control value into a Double before it is assigned to
                    ' BookingCopies.
                    .SetSchemaValue(StringTable.GetString2(202024), Me.nudBooking.Value)
                    AppState.BookingCopies = Val(nudBooking.Value)
                    AppState.RowIndex = IIf(Me.chkbtnBookingPrintAdd.Checked = True, 1, 0)
                    AppState.BookingPrintFolio = cboFolio_BookingPrintAdd.SelectedIndex

                    ' This is the second write of the booking mail flag and folio. When unchecked,
                    ' this block stores -1 for the folio, unlike the 0 written earlier.
                    If chkbtnBookingMailAdd.Checked = True Then
                        .SetSchemaValue(StringTable.GetString2(202028), 1)
                        ThemeOptions.SetSchemaValue(StringTable.GetString2(202032), Me.cboFolio_BookingMailAdd.SelectedIndex)
                        AppState.BookingMailFolio = cboFolio_BookingMailAdd.SelectedIndex
                    Else
                        .SetSchemaValue(StringTable.GetString2(202036), 0)
                        .SetSchemaValue(StringTable.GetString2(202040), -1)
                        AppState.BookingMailFolio = -1
                    End If
                    AppState.ConfirmationBookingLetter = chkConfirmationBookingLetter.CheckState
                    AppState.MailOnBookingAdd = IIf(Me.chkbtnBookingMailAdd.Checked = True, 1, 0)
                    .SetSchemaValue(StringTable.GetString2(202044), chkCancelBookingLetter.CheckState)
                    AppState.CancelBookingLetter = chkCancelBookingLetter.CheckState
                    .SetSchemaValue(StringTable.GetString2(202048), chkCancelResLetter.CheckState)
                    AppState.CancelResLetter = chkCancelResLetter.CheckState
                    .SetSchemaValue(StringTable.GetString2(202052), Trim(txtResCancelCCTo.Text))
                    AppState.ReservationCancelCcAddress = Trim(txtResCancelCCTo.Text)
                    .SetSchemaValue(StringTable.GetString2(202056), Trim(txtBookingCancelCCTo.Text))
                    AppState.BookingCancelCcAddress = Trim(txtBookingCancelCCTo.Text)
                    ' The scan interval spinner is stored in the schema and copied into
                    ' AppState.RetryCount as an Int32.
                    .SetSchemaValue(StringTable.GetString2(202060), nduCloudScanIntervalTime.Value)
                    AppState.RetryCount = Convert.ToInt32(nduCloudScanIntervalTime.Value)

                    'Sign Pad
                    If chkSignPadBalance.Checked = True Then
                        ' Both branches store a string from the table, not a number, and set
                        ' IsServerMode to match the checkbox.
                        .SetSchemaValue(StringTable.GetString2(202064), StringTable.GetString2(202068))
                        AppState.IsServerMode = True
                    Else
                        .SetSchemaValue(StringTable.GetString2(202072), StringTable.GetString2(202076))
                        AppState.IsServerMode = False
                    End If


                End With

                ' Called only after every SetSchemaValue in the With block has run.
                SaveSettings()

            Catch ex As Exception
                ' The error is reported and the third stage still runs.
                AppState.HandleError(ConfigValue & StringTable.GetString2(202080), ex.Message, "")
            End Try
        End If


        ' Third stage. It runs whether or not PendingPath is empty.
        Try
            With SettingsModel
#Region "Change Password"

                ' Runs under the same Unchecked condition that enables the password panel in
                ' UpdatePasswordPanelState. If ValidatePassword fails, a mismatch is found or
                ' ChangePassword returns False, the whole save stops with the form open.
                If btnChangePassword.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    If Not ValidatePassword() Then Exit Sub
                    If txtNewPassword.Text <> txtVerifyPassword.Text Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(294, StringTable.GetString2(202088)), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                        txtNewPassword.Focus()
                        Exit Sub
                    ' Arguments are passed as (new password, current password). On success a
                    ' message is shown and saving continues.
                    ElseIf .ChangePassword(txtNewPassword.Text, txtCurrentPassword.Text) = True Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(329, StringTable.GetString2(202084)), AppState.AppTitle, MessageBoxButtons.OKCancel, CType(4, MessageBoxIcon))
                    Else
                        txtNewPassword.Focus()
                        Exit Sub
                    End If
                End If

#End Region


#Region "Screen Saver Setting"
                ' PortIndex and ApiRetryCount both take the minutes value. The reminder controller
                ' is created on first use and then receives that count. Turning the option off
                ' sends 0 to any existing controller before it is released.
                If chkScreenSaverOn.Checked Then
                    PortIndex = Val(nduMintutes.Value)
                    AppState.ApiRetryCount = Val(nduMintutes.Value)
                    If AppState.ApiRetryCount > 0 Then
                        If AppState.CloudScanner Is Nothing Then AppState.CloudScanner = New ReminderWindowController
                        AppState.CloudScanner.SelectReminder(AppState.ApiRetryCount)
                    End If
                Else
                    PortIndex = 0
                    AppState.ApiRetryCount = 0
                    If AppState.CloudScanner Is Nothing Then
                    Else
                        AppState.CloudScanner.SelectReminder(AppState.ApiRetryCount)
                    End If
                    AppState.CloudScanner = Nothing
                End If


                'version 5.0

                If cboPalette.SelectedIndex = 0 Then
                    ' Palette index 0 is saved as 6, and every other index is saved as itself, so
                    ' index 2 is saved as 2. ApplyPalette's live preview passes the raw index
                    ' instead.
                    _Palette = 6
                Else
                    _Palette = cboPalette.SelectedIndex
                End If

                ' PortIndex carries the reminder minutes, or 0 when the option is off.
                ' ContactPriority is updated and the palette applied only when InsertRecord
                ' returns True.
                If SettingsModel.InsertRecord(PortIndex, _Palette) = True Then
                    AppState.ContactPriority = _Palette

                    ' The palette and the tape chart colours are applied again only when the combo
                    ' text differs from the value kept in its Tag.
                    If (Not cboPalette.Tag = cboPalette.Text) Then
                        AppState.SetPaletteMode(AppState.ContactPriority)
                        My.Forms.TapeChartForm.ApplyGridColors()
                    End If
                End If
                ' Reached only when no earlier check has exited, so HasChanges is set only on a
                ' completed save.
                HasChanges = True
                Me.Close()
#End Region
            End With

        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202092), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 restores the stored ConfigFile path, and every other index clears the box. With
    ''' index 2 the box becomes empty, and SaveSettings refuses to save until a folder is browsed.
    ''' </summary>
    Private Sub OnSignPadIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSignPad.SelectedIndexChanged
        If cboSignPad.SelectedIndex = 1 Then
            txtSignImagePath.Text = AppState.ConfigFile
        Else
            txtSignImagePath.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens at the current path when that path is non-blank and exists. The path is
    ''' replaced only if the user confirms with OK.
    ''' </summary>
    Private Sub BrowseSignImageFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSignImagePathBrowse.Click
        If Not Trim(txtSignImagePath.Text) = "" And Directory.Exists(txtSignImagePath.Text) = True Then
            FolderBrowserDialog1.SelectedPath = txtSignImagePath.Text
        End If

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSignImagePath.Text = FolderBrowserDialog1.SelectedPath.ToString()
        End If
    End Sub
    ''' <summary>
    ''' Clears every interface option except the given one and disables all port and delay controls.
    ''' The calling handler then enables only what its mode needs, so it must call this first.
    ''' </summary>
    Private Sub SetScannerMode(ByVal ScannerInterface As Integer)
        If ScannerInterface <> 1 Then optSerialBased.Checked = False
        If ScannerInterface <> 2 Then optScanShell900.Checked = False
        If ScannerInterface <> 3 Then optKeyboardBased.Checked = False
        If ScannerInterface <> 4 Then optUSBBased.Checked = False
        If ScannerInterface <> 5 Then optHIDBased.Checked = False

        cboBitsPerSec.Enabled = False
        cboDataBits.Enabled = False
        cboParity.Enabled = False
        cboStopBits.Enabled = False
        updCaptureDelayTime.Enabled = False
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so each handler acts only on check.
    ''' Unchecking the other options raises their handlers, which then do nothing. Serial mode shows
    ''' the port group and enables its four combos.
    ''' </summary>
    Private Sub OnSerialBasedChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSerialBased.CheckedChanged
        If optSerialBased.Checked = True Then
            SetScannerMode(1)
            optSerialBased.Checked = True
            gbPortSetting.Visible = True
            gbDelayTime.Visible = False
            cboBitsPerSec.Enabled = True
            cboDataBits.Enabled = True
            cboParity.Enabled = True
            cboStopBits.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This mode uses neither port settings nor a capture delay, so both groups are hidden.
    ''' </summary>
    Private Sub OnScanShell900Checked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optScanShell900.CheckedChanged
        If optScanShell900.Checked = True Then
            SetScannerMode(2)
            optScanShell900.Checked = True
            gbPortSetting.Visible = False
            gbDelayTime.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The keyboard, USB and HID modes all show the delay group and enable its spinner, and hide
    ''' the port group.
    ''' </summary>
    Private Sub OnKeyboardBasedChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKeyboardBased.CheckedChanged
        If optKeyboardBased.Checked = True Then
            SetScannerMode(3)
            optKeyboardBased.Checked = True
            gbPortSetting.Visible = False
            gbDelayTime.Visible = True
            updCaptureDelayTime.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Identical to the keyboard handler apart from the mode number 4.
    ''' </summary>
    Private Sub OnUsbBasedChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUSBBased.CheckedChanged
        If optUSBBased.Checked = True Then
            SetScannerMode(4)
            optUSBBased.Checked = True
            gbPortSetting.Visible = False
            gbDelayTime.Visible = True
            updCaptureDelayTime.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Identical to the keyboard handler apart from the mode number 5.
    ''' </summary>
    Private Sub OnHidBasedChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHIDBased.CheckedChanged
        If optHIDBased.Checked = True Then
            SetScannerMode(5)
            optHIDBased.Checked = True
            gbPortSetting.Visible = False
            gbDelayTime.Visible = True
            updCaptureDelayTime.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Works like the sign image browse: the current folder is preselected only if it exists, and
    ''' the text changes only when the user confirms with OK.
    ''' </summary>
    Private Sub BrowseCardScannerImageFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse_CardScannerImageFolder.Click
        If Not Trim(txtCardScannerImageFolder.Text) = "" And Directory.Exists(txtCardScannerImageFolder.Text) = True Then
            FolderBrowserDialog1.SelectedPath = txtCardScannerImageFolder.Text
        End If

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCardScannerImageFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Maintenance runs only for scanner value 1. A new IDScan instance is created for each click
    ''' and given the selected scanner value before ScannerMaintenance(1) is called.
    ''' </summary>
    Private Sub RunScannerMaintenance(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkCalibrateScanner.LinkClicked
        Dim CardType As Integer = cboScanner.SelectedValue
        Try
            If cboScanner.SelectedValue = 1 Then
                Dim IDScan As New IDScan
                IDScan.CardScanner = cboScanner.SelectedValue
                IDScan.ScannerMaintenance(1)
                IDScan = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202096), ex.Message, "")
        End Try
    End Sub

    Private Sub IgnoreEvent1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkCleanScannerTray.LinkClicked

    End Sub

    Private Sub IgnoreEvent2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkCleanScanner.LinkClicked

    End Sub
#End Region

#Region "Reservation Setting"

    ''' <summary>
    ''' These handlers all call UpdateFolioEnabledStates. The check-in and check-out buttons raise
    ''' it on CheckedChanged, and the reservation and mail buttons on Click.
    ''' </summary>
    Private Sub OnCopiesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnCheckIn.CheckedChanged
        UpdateFolioEnabledStates()
    End Sub

    Private Sub OnFolioSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnCheckOut.CheckedChanged
        UpdateFolioEnabledStates()
    End Sub

    Private Sub OnCheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnReservationAdd.Click
        UpdateFolioEnabledStates()
    End Sub

    Private Sub OnPrintOptionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnReservationMailAdd.Click
        UpdateFolioEnabledStates()
    End Sub
    Private Sub OnMailOptionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnMailCheckIn.Click
        UpdateFolioEnabledStates()
    End Sub

#End Region

#Region "Language Setting"

    ''' <summary>
    ''' Replaces every occurrence of a table token in the two captions with AppState values. It
    ''' starts at position 1, uses count -1, and the binary compare is case-sensitive. The caption
    ''' is changed in place, so a second call finds no token left to replace.
    ''' </summary>
    Private Sub UpdateCheckBoxTexts()
        Try
            chkShowGuestSignature.Text = Replace(chkShowGuestSignature.Text, StringTable.GetString2(202100), AppState.MessageTokenOne, 1, -1, vbBinaryCompare)
            chkShowPlanType.Text = Replace(chkShowPlanType.Text, StringTable.GetString2(202104), AppState.ContactEmail, 1, -1, vbBinaryCompare)
        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202108), ex.Message, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Same browse pattern as the other folder buttons, wrapped in a Try so that dialog errors go
    ''' to HandleError.
    ''' </summary>
    Private Sub BrowseDocImageFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse_CardScannerDocImageFolder.Click
        Try
            If Not Trim(txtCardScanerDocImageFolderPath.Text) = "" And Directory.Exists(txtCardScanerDocImageFolderPath.Text) = True Then
                FolderBrowserDialog1.SelectedPath = txtCardScanerDocImageFolderPath.Text
            End If

            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtCardScanerDocImageFolderPath.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202112), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same browse pattern for the guest image folder. Its result is checked by SaveSettings, which
    ''' requires the folder.
    ''' </summary>
    Private Sub BrowseGuestImageFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse_CardScannerGuestImageFolder.Click
        Try
            If Not Trim(txtCardScanerGuestImageFolderPath.Text) = "" And Directory.Exists(txtCardScanerGuestImageFolderPath.Text) = True Then
                FolderBrowserDialog1.SelectedPath = txtCardScanerGuestImageFolderPath.Text
            End If

            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtCardScanerGuestImageFolderPath.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202116), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The panel is enabled when the button is Unchecked, which is the same state that makes
    ''' SaveSettings attempt a password change.
    ''' </summary>
    Private Sub UpdatePasswordPanelState(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangePassword.Click
        If btnChangePassword.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
            hgChangePassword.Panel.Enabled = True
        Else
            hgChangePassword.Panel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only CheckState.Checked enables the minutes controls. Unchecked and Indeterminate both
    ''' disable them.
    ''' </summary>
    Private Sub UpdateScreenSaverControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScreenSaverOn.CheckedChanged
        Try
            If chkScreenSaverOn.CheckState = CheckState.Checked Then
                nduMintutes.Enabled = True
                lblMinutes.Enabled = True
            Else
                nduMintutes.Enabled = False
                lblMinutes.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202120), ex.Message, "")
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' The preview window is shown modally. The stored window reference is then cleared and the
    ''' button reset to NotCheckButton.
    ''' </summary>
    Private Sub OpenPreviewDialog(sender As Object, e As EventArgs) Handles btnPreview.Click
        'version 5.0
        My.Forms.GetSettingWindow().ShowDialog()
        My.Forms.SetSettingWindow(Nothing)
        btnPreview.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.NotCheckButton
    End Sub

    ''' <summary>
    ''' Gives a live preview of the palette and the tape chart colours. It does nothing until
    ''' IsInitialized is True.
    ''' </summary>
    Private Sub ApplyPalette(sender As Object, e As EventArgs) Handles cboPalette.SelectedIndexChanged
        Try
            If IsInitialized = False Then
                Exit Sub
            End If
            AppState.SetPaletteMode(cboPalette.SelectedIndex)

            My.Forms.TapeChartForm.ApplyGridColors()
        Catch ex As Exception
            AppState.HandleError(ConfigValue & StringTable.GetString2(202124), ex.Message, "")
        End Try
    End Sub


End Class
