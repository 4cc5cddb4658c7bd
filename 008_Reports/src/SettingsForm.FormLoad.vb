' Settings dialog logic: the load handler fills the serial-port, scanner, sign-pad and folio combo
' boxes, reads saved values through LoadSettings, and shows, hides or disables tab pages and path
' fields from AppState and AppSettings flags. ShowSettingsDialog has to run first to set
' PendingPath, PendingSignPath and the tab index, because OnFormLoad reads PendingPath to decide
' whether to override the selected page. IsInitialized stays False while the form is being
' populated and becomes True only as the last step of a successful load. SaveSettings writes three
' check-box values through DatabaseModule, ValidatePassword checks txtNewPassword, and closing the
' form reapplies the palette to TapeChartForm when cboPalette's text differs from its Tag.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Network
Imports ZALDETIA.SignPad
Imports ZALDETIA.Languages
Imports ZALDETIA.Forms

Partial Public Class SettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Attaches SalesHelpers.SelectAllText to GotFocus on eight text boxes; it is called once from
    ''' OnFormLoad, and each further call would add another subscription, so the handler would then
    ''' run more than once per focus.
    ''' </summary>
    Private Sub HookFocusHandlers()

        AddHandler txtCCTransactionPath.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCardScannerImageFolder.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtServerName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtSignImagePath.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtVideoPath.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtNewPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCurrentPassword.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtVerifyPassword.GotFocus, AddressOf SalesHelpers.SelectAllText

    End Sub

    ''' <summary>
    ''' Builds a single command from string-table fragments, two check-box states, a 1/0 flag and
    ''' AppState.ClientModuleId, then executes it. CStr on a CheckState gives its numeric value, so
    ''' an indeterminate chkELTETIX is written as "2" and a checked one as "1". AppState is updated
    ''' only after ExecuteCommand returns, so when the command throws, the in-memory flags keep
    ''' their old values and the error goes to HandleError.
    ''' </summary>
    Private Sub SaveSettings()

        Dim strMessage As String = ""
        Try
            strMessage = Resources2.StringTable.GetString2(201148) & CStr(chkELTETIX.CheckState) & Resources2.StringTable.GetString2(201152) & Resources2.StringTable.GetString2(201156) &
            CStr(chkRefreshAllUnit.CheckState) & Resources2.StringTable.GetString2(201160) & Resources2.StringTable.GetString2(201164) & CStr(IIf(chkShowWeekendRateColor.Checked, 1, 0)) & Resources2.StringTable.GetString2(201168) & Resources2.StringTable.GetString2(201172) & AppState.ClientModuleId &
            Resources2.StringTable.GetString2(201176)
            DatabaseModule.ExecuteCommand(strMessage)
            ' Both Checked and Indeterminate make IsCodeDefault True; only Unchecked makes it
            ' False.
            AppState.IsCodeDefault = (chkELTETIX.CheckState <> CheckState.Unchecked)
            AppState.IsAutoNumber = chkRefreshAllUnit.Checked
            AppState.IsSidebarVisible = chkShowWeekendRateColor.Checked


        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(201180), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Stores strCallFrom in PendingPath and strUserName in PendingSignPath, opens the form
    ''' modally, then returns HasChanges once it closes. If an exception is caught, the function
    ''' ends without a Return and yields False.
    ''' </summary>
    Public Function ShowSettingsDialog(Optional ByVal strUserName As String = "", _
                           Optional ByVal strCallFrom As String = "ChangePassword") As Boolean
        Try
            PendingPath = strCallFrom
            PendingSignPath = strUserName
            ' OnFormLoad replaces this selection only when PendingPath is empty, so the default
            ' "ChangePassword" caller keeps tab index 3, while an empty strCallFrom ends on the
            ' general reader page.
            tabSetting.SelectedIndex = 3
            Me.ShowDialog()
            Return HasChanges


        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(201184), ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Applies four checks to txtNewPassword in order and stops at the first failure, showing a
    ''' warning and returning False: not blank after trimming, at least 7 characters, at least one
    ''' ASCII letter and one ASCII digit, and no forbidden substring. An exception also returns
    ''' False.
    ''' </summary>
    Private Function ValidatePassword() As Boolean
        Dim iCount As Integer = 0
        Dim iAsc As Integer = 0
        Dim iNumber As Integer = 0
        Dim bolNumber As Boolean = False
        Dim bolAlphabet As Boolean = False

        Try
            If Trim(txtNewPassword.Text) = "" Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(289, Resources2.StringTable.GetString2(201188)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNewPassword.Focus()
                ValidatePassword = False
                Exit Function
            End If

            ' Len counts the untrimmed text, so "  abc12 " has length 8 and passes, even though
            ' its trimmed form has only 5 characters.
            If Len(txtNewPassword.Text) < 7 Then
                zaldetiaMsgBox.Show(Localizer.GetMessage(290, Resources2.StringTable.GetString2(201192)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNewPassword.Focus()
                ValidatePassword = False
                Exit Function
            End If

            ' Only ASCII ranges count: 65–90 and 97–122 are letters, 48–57 are digits, so accented
            ' letters and symbols satisfy neither flag. For example, "abcdefgh" sets only
            ' bolAlphabet and gets message 292.
            For iCount = 1 To Len(txtNewPassword.Text)
                iAsc = Asc(Mid$(txtNewPassword.Text, iCount, 1))
                If ((iAsc >= 65 And iAsc <= 90) Or (iAsc >= 97 And iAsc <= 122)) Then
                    bolAlphabet = True
                End If
                If ((iAsc >= 48 And iAsc <= 57)) Then
                    bolNumber = True
                End If
            Next iCount


            ' When both letters and digits are missing, only the letter message (291) is shown.
            If Not bolAlphabet Or Not bolNumber Then
                If Not bolAlphabet Then
                    zaldetiaMsgBox.Show(Localizer.GetMessage(291, Resources2.StringTable.GetString2(201196)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Else
                    zaldetiaMsgBox.Show(Localizer.GetMessage(292, Resources2.StringTable.GetString2(201200)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If
                txtNewPassword.Focus()
                ValidatePassword = False
                Exit Function

            End If


            'Validate a password
            Dim strForbiddenStrings As String() = Split(Trim(AppState.DisabledMessage), Resources2.StringTable.GetString2(201204))

            ' DisabledMessage is trimmed and split on a string-table separator, and entries of one
            ' character or fewer are skipped, so empty pieces from doubled separators never match.
            ' Matching ignores case and trims the password but not the entry; for example, an
            ' entry "abc" rejects "xABCx1234".
            For iCount = 0 To strForbiddenStrings.Length - 1

                If strForbiddenStrings(iCount).Length > 1 Then
                    If UCase(Trim(txtNewPassword.Text)).IndexOf(UCase(strForbiddenStrings(iCount)), 0) >= 0 Then
                        zaldetiaMsgBox.Show(Localizer.GetMessage(293, Resources2.StringTable.GetString2(201208)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ValidatePassword = False
                        Exit Function
                    End If
                End If
            Next
            ValidatePassword = True

        Catch ex As Exception
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(201212), ex.Message, "")
        End Try

    End Function


    ''' <summary>
    ''' Clears SettingsModel on every close. When cboPalette's text no longer equals its Tag, it
    ''' applies AppState.ContactPriority as the palette mode and repaints the tape chart grid
    ''' colors.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SettingsModel = Nothing
        If Not cboPalette.Tag = cboPalette.Text Then
            AppState.SetPaletteMode(AppState.ContactPriority)
            My.Forms.TapeChartForm.ApplyGridColors()
        End If
    End Sub

    ''' <summary>
    ''' Runs once when the form loads and works in this order: window chrome and texts, initial
    ''' page, helper setup, combo contents, then LoadSettings, then visibility rules.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            ' Replaces a placeholder token in the designer text with the lower-cased application
            ' name.
            chkRefreshAllUnit.Text = chkRefreshAllUnit.Text.Replace(Resources2.StringTable.GetString2(201216), AppState.AppName.ToLower)

            ' When the mode matches, the designer texts of chkELTETIX and hgTheme are left as
            ' they are.
            If AppState.CurrentMode = Resources2.StringTable.GetString2(201220) Then
            Else
                chkELTETIX.Text = AppState.AppTitle & Resources2.StringTable.GetString2(201224)
                hgTheme.ValuesPrimary.Heading = AppState.AppTitle & Resources2.StringTable.GetString2(201228)
            End If

            ' An empty PendingPath means no caller chose a page, so the general settings tab and
            ' its reader sub-page are shown.
            If PendingPath = "" Then
                tabSetting.SelectedPage = tbpGeneralSetting
                tabGeneralSetting.SelectedPage = tbpReader
            End If


            ' These three helpers run before any combo box is filled, so they must not depend on
            ' combo contents.
            Call OnLoadCompleted()
            Call HookFocusHandlers()
            Call UpdateCheckBoxTexts()
            ' Serial-port lists are fixed, and each default is set through Text rather than
            ' SelectedIndex, so it applies even if that string is not one of the items.
            With cboBitsPerSec
                .Items.Add(Resources2.StringTable.GetString2(201232))
                .Items.Add(Resources2.StringTable.GetString2(201236))

                .Items.Add(Resources2.StringTable.GetString2(201240))
                .Items.Add(Resources2.StringTable.GetString2(201244))
                .Items.Add(Resources2.StringTable.GetString2(201248))
                .Items.Add(Resources2.StringTable.GetString2(201252))

                .Items.Add(Resources2.StringTable.GetString2(201256))
                .Items.Add(Resources2.StringTable.GetString2(201260))
                .Items.Add(Resources2.StringTable.GetString2(201264))
                .Items.Add(Resources2.StringTable.GetString2(201268))
                .Items.Add(Resources2.StringTable.GetString2(201272))
                .Items.Add(Resources2.StringTable.GetString2(201276))
                .Items.Add(Resources2.StringTable.GetString2(201280))
                .Text = Resources2.StringTable.GetString2(201284)

            End With

            ' Items are the integers 5 through 8, while Text is set from a string-table value.
            With cboDataBits
                For iDataBits As Integer = 5 To 8 Step 1
                    .Items.Add(iDataBits)
                Next iDataBits
                .Text = Resources2.StringTable.GetString2(201288)

            End With

            With cboParity
                .Items.Add(Resources2.StringTable.GetString2(201292))
                .Items.Add(Resources2.StringTable.GetString2(201296))
                .Items.Add(Resources2.StringTable.GetString2(201300))
                .Items.Add(Resources2.StringTable.GetString2(201304))
                .Items.Add(Resources2.StringTable.GetString2(201308))
                .Text = Resources2.StringTable.GetString2(201312)
            End With

            With cboStopBits
                .Items.Add(Resources2.StringTable.GetString2(201316))
                .Items.Add(Resources2.StringTable.GetString2(201320))
                .Items.Add(Resources2.StringTable.GetString2(201324))
                .Text = Resources2.StringTable.GetString2(201328)
            End With

            ' Two-column table that backs cboScanner. Rows are added with values 0, 1, 5, 2, 3, 4
            ' in that display order, so a row's value is not its index; the third row carries 5.
            ' The column names used in row assignments come from different string ids than those
            ' passed to Columns.Add, and an assignment to a name the table lacks throws, which
            ' skips the rest of the load.
            Dim dtScanner As DataTable = Nothing
            Dim drNewScannerBaud1 As DataRow = Nothing
            dtScanner = New DataTable
            dtScanner.Columns.Add(Resources2.StringTable.GetString2(201332))
            dtScanner.Columns.Add(Resources2.StringTable.GetString2(201336))

            drNewScannerBaud1 = dtScanner.NewRow
            drNewScannerBaud1(Resources2.StringTable.GetString2(201340)) = 0
            drNewScannerBaud1(Resources2.StringTable.GetString2(201344)) = Resources2.StringTable.GetString2(201348)
            dtScanner.Rows.Add(drNewScannerBaud1)

            drNewScannerBaud1 = dtScanner.NewRow
            drNewScannerBaud1(Resources2.StringTable.GetString2(201352)) = 1
            drNewScannerBaud1(Resources2.StringTable.GetString2(201356)) = Resources2.StringTable.GetString2(201360)
            dtScanner.Rows.Add(drNewScannerBaud1)

            drNewScannerBaud1 = dtScanner.NewRow
            drNewScannerBaud1(Resources2.StringTable.GetString2(201364)) = 5
            drNewScannerBaud1(Resources2.StringTable.GetString2(201368)) = Resources2.StringTable.GetString2(201372)
            dtScanner.Rows.Add(drNewScannerBaud1)

            drNewScannerBaud1 = dtScanner.NewRow
            drNewScannerBaud1(Resources2.StringTable.GetString2(201376)) = 2
            drNewScannerBaud1(Resources2.StringTable.GetString2(201380)) = Resources2.StringTable.GetString2(201384)
            dtScanner.Rows.Add(drNewScannerBaud1)

            drNewScannerBaud1 = dtScanner.NewRow
            drNewScannerBaud1(Resources2.StringTable.GetString2(201388)) = 3
            drNewScannerBaud1(Resources2.StringTable.GetString2(201392)) = Resources2.StringTable.GetString2(201396)
            dtScanner.Rows.Add(drNewScannerBaud1)

            drNewScannerBaud1 = dtScanner.NewRow
            drNewScannerBaud1(Resources2.StringTable.GetString2(201400)) = 4
            drNewScannerBaud1(Resources2.StringTable.GetString2(201404)) = Resources2.StringTable.GetString2(201408)
            dtScanner.Rows.Add(drNewScannerBaud1)

            ' IsBindingList is True only while cboScanner gets its DataSource and first selection,
            ' so selection-change events raised by binding occur with the flag set.
            AppState.IsBindingList = True
            With cboScanner
                .Items.Clear()
                .DataSource = dtScanner
                .ValueMember = Resources2.StringTable.GetString2(201412)
                .DisplayMember = Resources2.StringTable.GetString2(201416)
                .SelectedIndex = 0
                ' The list is still bound and index 0 selected when the scanner is not allowed;
                ' only the control is disabled.
                If Not AppSettings.IsScannerAllowed Then
                    .Enabled = False
                End If
            End With
            AppState.IsBindingList = False
            ' Disabled here regardless of any later branch.
            txtCardScannerImageFolder.Enabled = False
            With cboSignPad
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201420))
                .Items.Add(Resources2.StringTable.GetString2(201424))
                .SelectedIndex = 0
                If Not AppSettings.IsSignPadAllowed Then
                    .Enabled = False
                End If
            End With

            ' Each folio combo gets three string-table entries with the first selected;
            ' LoadSettings runs afterwards and can change these selections.
            With cboFolio_CheckIn
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201428))
                .Items.Add(Resources2.StringTable.GetString2(201432))
                .Items.Add(Resources2.StringTable.GetString2(201436))
                .SelectedIndex = 0
            End With

            With cboFolio_CheckOut
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201440))
                .Items.Add(Resources2.StringTable.GetString2(201444))
                .Items.Add(Resources2.StringTable.GetString2(201448))
                .SelectedIndex = 0
            End With
            With cboDefaultFolio
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201452))
                .Items.Add(Resources2.StringTable.GetString2(201456))
                .Items.Add(Resources2.StringTable.GetString2(201460))
                .SelectedIndex = 0
            End With

            With cboFolio_MailCheckIn
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201464))
                .Items.Add(Resources2.StringTable.GetString2(201468))
                .Items.Add(Resources2.StringTable.GetString2(201472))
                .SelectedIndex = 0
            End With

            With cboFolio_MailCheckOut
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201476))
                .Items.Add(Resources2.StringTable.GetString2(201480))
                .Items.Add(Resources2.StringTable.GetString2(201484))
                .SelectedIndex = 0
            End With

            With cboFolio_ReservationAdd
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201488))
                .Items.Add(Resources2.StringTable.GetString2(201492))
                .Items.Add(Resources2.StringTable.GetString2(201496))
                .SelectedIndex = 0
            End With

            With cboFolio_ReservationMailAdd
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201500))
                .Items.Add(Resources2.StringTable.GetString2(201504))
                .Items.Add(Resources2.StringTable.GetString2(201508))
                .SelectedIndex = 0
            End With

            With cboFolio_BookingPrintAdd
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201512))
                .Items.Add(Resources2.StringTable.GetString2(201516))
                .Items.Add(Resources2.StringTable.GetString2(201520))
                .SelectedIndex = 0
            End With

            With cboFolio_BookingMailAdd
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201524))
                .Items.Add(Resources2.StringTable.GetString2(201528))
                .Items.Add(Resources2.StringTable.GetString2(201532))
                .SelectedIndex = 0
            End With

            ' IsInitialized is False from here until the end of the load; if anything below
            ' throws, it stays False.
            IsInitialized = False

            Call LoadSettings()
            Call UpdateFolioEnabledStates()
            ' Invoked directly with the Load event's sender and arguments to apply the USB-related
            ' control states once settings are loaded.
            Call OnUsbBasedChecked(sender, e)
            ' AppState.MinWidth equal to zero hides five tab pages; any other value shows them.
            If AppState.MinWidth = 0 Then
                tbpGeneralSetting.Visible = False
                tbpPrintEmailCheckIn.Visible = False
                tbpPrintEMailReservation.Visible = False
                tbpPrintEMailBooking.Visible = False
                tbpFolioDisplayOptions.Visible = False
            Else
                tbpGeneralSetting.Visible = True
                tbpPrintEmailCheckIn.Visible = True
                tbpPrintEMailReservation.Visible = True
                tbpPrintEMailBooking.Visible = True
                tbpFolioDisplayOptions.Visible = True
            End If

            ' With ShowParameters set, the image and video paths and the scanner maintenance links
            ' are disabled and the cloud scan interval controls are shown. Otherwise only the
            ' cloud controls are hidden, and the path fields keep their current state.
            If AppSettings.ShowParameters Then
                txtCardScannerImageFolder.Enabled = False
                txtCardScanerDocImageFolderPath.Enabled = False
                txtCardScanerGuestImageFolderPath.Enabled = False
                txtSignImagePath.Enabled = False
                txtVideoPath.Enabled = False
                txtCCTransactionPath.Enabled = False
                lnkCalibrateScanner.Enabled = False
                lnkCleanScanner.Enabled = False
                lnkCleanScannerTray.Enabled = False
                lblCloudMinutes.Visible = True
                lblCloudScanIntervalTime.Visible = True
                nduCloudScanIntervalTime.Visible = True

            Else
                lblCloudMinutes.Visible = False
                lblCloudScanIntervalTime.Visible = False
                nduCloudScanIntervalTime.Visible = False
            End If

            ' A new PasswordService is created only at the end of a successful load and is
            ' released again in HandleFormClosing.
            SettingsModel = New PasswordService
            IsInitialized = True

        Catch ex As Exception
            ' Any exception during load is reported, and the remaining setup steps, including
            ' IsInitialized = True, are skipped.
            AppState.HandleError(ConfigValue & Resources2.StringTable.GetString2(201536), ex.Message, "")
        End Try

    End Sub


End Class
