' Fills the settings form's controls from three sources: card scanner values in the registry under
' AppState.RegistryKeyPath, schema values read through a BillingRepository kept in ThemeOptions,
' and properties of AppState. LoadSettings drives the load and calls LoadDeviceOptions and
' ReadDisplayPreferences, which each run one parameterized SQL query on AppState.DbConnection
' keyed by AppState.ClientModuleId. ReadDisplayPreferences hands back screen saver minutes by
' reference and sets AppState.ContactPriority, which LoadSettings then uses to pick the palette
' entry. Loading also writes back into AppState (RetryCount, ContactPriority, ConfigValue102), and
' errors go to AppState.HandleError rather than being rethrown.
#Region " Imports "

Imports ELTETIX.Libraries
Imports Microsoft.Win32
Imports System.Data.SqlClient

#End Region

Partial Public Class SettingsForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Declaration "

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these controls; LoadSettings writes
    ''' a loaded value into every one of them.
    ''' </summary>
    Friend WithEvents chkShowDeskClerk As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkShowFolioNo As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents nduCopies As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents cboDefaultFolio As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents nduCheckInFolio_Copies As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents nduCheckOutFolio_Copies As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents txtBookingCancelCCTo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkCancelBookingLetter As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents txtResCancelCCTo As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents chkCancelResLetter As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chkShowWeekendRateColor As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents nduCloudScanIntervalTime As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents chkSignPadBalance As ComponentFactory.Krypton.Toolkit.KryptonCheckBox

#End Region

#Region " Method / Function "

    ''' <summary>
    ''' Runs the registry read in its own Try, so a registry failure still lets the folio, device
    ''' and password sections load, with the scanner locals left at 0 and "" as initialized here.
    ''' </summary>
    Private Sub LoadSettings()
        Dim arrColumns As Object
        Dim iScannerInterface As Integer
        Dim sScanner_Settings As String = ""
        Dim iCaptureDelayTime As Integer

        ' A fresh repository is created on each load; every GetSchemaValue call inside the With
        ' ThemeOptions block below goes through it.
        ThemeOptions = New BillingRepository
        Try
            Dim oRegKey As RegistryKey
            ' The key is opened writable under HKLM, which can raise SecurityException without
            ' enough rights; that case shows a message box, while other exceptions go to
            ' HandleError.
            oRegKey = Registry.LocalMachine.OpenSubKey(AppState.RegistryKeyPath, True)

            ''Card Scanner
            iScannerInterface = Val(oRegKey.GetValue(Resources2.StringTable.GetString2(201540)))
            sScanner_Settings = oRegKey.GetValue(Resources2.StringTable.GetString2(201544))
            iCaptureDelayTime = Val(oRegKey.GetValue(Resources2.StringTable.GetString2(201548)))
            ' Reached only when all three reads succeed.
            oRegKey.Close()
            ''End Card Scanner
        Catch secEx As System.Security.SecurityException
            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(201552), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Call AppState.HandleError(ConfigValue, ex.Message, "")
        End Try

        ' Codes 1 to 5 each check one interface option; any other value, including the 0 left when
        ' the registry read failed, checks none and leaves the options as they were.
        Select Case iScannerInterface
            Case 1
                optSerialBased.Checked = True
            Case 2
                optScanShell900.Checked = True
            Case 3
                optKeyboardBased.Checked = True
            Case 4
                optUSBBased.Checked = True
            Case 5
                optHIDBased.Checked = True
        End Select

            ''Card Scanner
            arrColumns = Split(sScanner_Settings, Resources2.StringTable.GetString2(201556))
            ' The split expects at least four fields, read in order as bits per second, data bits,
            ' parity and stop bits, since indexes 0 to 3 are read with no length check.
            cboBitsPerSec.Text = arrColumns(0)
            cboDataBits.Text = arrColumns(1)
            cboParity.Text = arrColumns(2)
            cboStopBits.Text = arrColumns(3)
            updCaptureDelayTime.Value = iCaptureDelayTime
            cboScanner.SelectedValue = AppState.CloudScannerType
            txtCardScannerImageFolder.Text = AppState.CardScannerFolder
            txtCardScanerGuestImageFolderPath.Text = AppState.GuestImageFolder
            txtCardScanerDocImageFolderPath.Text = AppState.PictureFolder
            ''End Card Scanner

            ''SignPad
            cboSignPad.SelectedIndex = AppState.SignPadType
            txtSignImagePath.Text = AppState.ConfigFile
            With ThemeOptions
                If AppState.IsServerMode = True Then
                    ' The balance check box mirrors AppState.IsServerMode directly rather than a
                    ' stored schema value.
                    chkSignPadBalance.Checked = True
                Else
                    chkSignPadBalance.Checked = False
                End If
            ''End SignPad

            ''Folio Printing Tab
            Dim iCkIn As Integer = 0
            Dim iCkOut As Integer = 0
            ' Option 1 checks only check-in, 2 only check-out, 3 both, 4 neither; any other value
            ' leaves both buttons unchanged.
            Dim iFolio_Option As Integer = Val(.GetSchemaValue(Resources2.StringTable.GetString2(201560)))
            Select Case iFolio_Option
                Case 1
                    chkbtnCheckIn.Checked = True
                    chkbtnCheckOut.Checked = False
                Case 2
                    chkbtnCheckIn.Checked = False
                    chkbtnCheckOut.Checked = True
                Case 3
                    chkbtnCheckIn.Checked = True
                    chkbtnCheckOut.Checked = True
                Case 4
                    chkbtnCheckIn.Checked = False
                    chkbtnCheckOut.Checked = False
            End Select
            ' Assigned without Val, so the schema value relies on implicit conversion to the
            ' control's numeric Value.
            nduCheckInFolio_Copies.Value = .GetSchemaValue(Resources2.StringTable.GetString2(201564))
            nduCheckOutFolio_Copies.Value = .GetSchemaValue(Resources2.StringTable.GetString2(201568))

            ' The check-in and check-out folio indexes are read here but applied to their combo
            ' boxes only after the CC address fields are filled.
            iCkIn = Val(.GetSchemaValue(Resources2.StringTable.GetString2(201572)))
            iCkOut = Val(.GetSchemaValue(Resources2.StringTable.GetString2(201576)))

            txtResCCTo.Text = Trim(.GetSchemaValue(Resources2.StringTable.GetString2(201580)))
            txtBookingCCTo.Text = Trim(.GetSchemaValue(Resources2.StringTable.GetString2(201584)))
            txtCheckInCCTo.Text = Trim(.GetSchemaValue(Resources2.StringTable.GetString2(201588)))

            cboFolio_CheckIn.SelectedIndex = iCkIn
            cboFolio_CheckOut.SelectedIndex = iCkOut

            cboDefaultFolio.SelectedIndex = Val(.GetSchemaValue(Resources2.StringTable.GetString2(201592)))
            nduCopies.Value = Val(.GetSchemaValue(Resources2.StringTable.GetString2(201596)))
            If Trim(nduCopies.Value) = "" Then nduCopies.Value = 1
            ' Any nonzero number checks the box: "2" checks it, while "0" or non-numeric text (Val
            ' gives 0) leaves it unchecked.
            chkShowFolioNo.Checked = Not (Val(.GetSchemaValue(Resources2.StringTable.GetString2(201600))) = 0)
            chkShowChkOutTime.Checked = Not (Val(.GetSchemaValue(Resources2.StringTable.GetString2(201604))) = 0)
            chkShowGuestSignature.Checked = Not (Val(.GetSchemaValue(Resources2.StringTable.GetString2(201608))) = 0)
            chkShowDeskClerk.Checked = Not (Val(.GetSchemaValue(Resources2.StringTable.GetString2(201612))) = 0)
            chkShowBusinessSource.Checked = Not (Val(.GetSchemaValue(Resources2.StringTable.GetString2(201616))) = 0)
            ' Same nonzero test as the lines above, written with IIf.
            chkShowPlanType.Checked = IIf(Val(.GetSchemaValue(Resources2.StringTable.GetString2(201620))) = 0, False, True)
            ' Two different schema values decide this: the first equal to 1 checks the
            ' registration form button, otherwise the second equal to 0 unchecks it, and if
            ' neither holds the button keeps its current state.
            If .GetSchemaValue(Resources2.StringTable.GetString2(201624)) = 1 Then
                chkbtnCheckIn_RegForm.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            ElseIf Val(.GetSchemaValue(Resources2.StringTable.GetString2(201628))) = 0 Then
                chkbtnCheckIn_RegForm.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
            End If
            ' When the check-in mail flag is set the stored mail folio index is shown; otherwise
            ' the combo falls back to index 0.
            If AppState.FirstIndex = 1 Then
                chkbtnMailCheckIn.Checked = True
                cboFolio_MailCheckIn.SelectedIndex = AppState.CheckInMailFolio
            Else
                chkbtnMailCheckIn.Checked = False
                cboFolio_MailCheckIn.SelectedIndex = 0
            End If
            ' Checked only when the schema value equals the comparison string exactly; any other
            ' value, including an empty one, unchecks it.
            chkDisplayDeletedCardPayment.Checked = IIf(.GetSchemaValue(Resources2.StringTable.GetString2(201632)) = Resources2.StringTable.GetString2(201636), True, False)

            ' Same pattern as the mail blocks: a value of 1 checks the button and shows the stored
            ' print folio, anything else unchecks it and selects index 0.
            If .GetSchemaValue(Resources2.StringTable.GetString2(201640)) = 1 Then
                chkbtnReservationAdd.Checked = True
                cboFolio_ReservationAdd.SelectedIndex = AppState.ReservationPrintFolio
            Else
                chkbtnReservationAdd.Checked = False
                cboFolio_ReservationAdd.SelectedIndex = 0
            End If
            If AppState.MailOnCheckOut = True Then
                chkbtnEmailCheckOut.Checked = True
                cboFolio_MailCheckOut.SelectedIndex = AppState.CheckOutMailFolio
            Else
                chkbtnEmailCheckOut.Checked = False
                cboFolio_MailCheckOut.SelectedIndex = 0
            End If
            nduReservation.Value = .GetSchemaValue(Resources2.StringTable.GetString2(201644))
            ' A stored copy count of 0 is raised to 1, so the control never shows zero reservation
            ' copies after loading.
            If Trim(nduReservation.Value) = 0 Then nduReservation.Value = 1
            If AppState.MailOnReservationAdd = 1 Then
                chkbtnReservationMailAdd.Checked = True
                ' A stored folio of -1 maps to index 0, giving the combo a valid first entry; for
                ' example -1 selects 0 while 2 selects 2.
                cboFolio_ReservationMailAdd.SelectedIndex = IIf(AppState.ReservationMailFolio = -1, 0, AppState.ReservationMailFolio)
            Else
                chkbtnReservationMailAdd.Checked = False
                cboFolio_ReservationMailAdd.SelectedIndex = 0
            End If
            ' CheckState is taken straight from AppState, so these values must already be valid
            ' CheckState numbers.
            chkConfirmation.CheckState = AppState.PrintConfirmation
            chkOnlineReservation.CheckState = AppState.OnlineReservation

            If .GetSchemaValue(Resources2.StringTable.GetString2(201648)) = 1 Then
                chkbtnBookingPrintAdd.Checked = True
                cboFolio_BookingPrintAdd.SelectedIndex = AppState.BookingPrintFolio
            Else
                chkbtnBookingPrintAdd.Checked = False
                cboFolio_BookingPrintAdd.SelectedIndex = 0
            End If
            nudBooking.Value = .GetSchemaValue(Resources2.StringTable.GetString2(201652))
            ' As with reservations, a stored booking copy count of 0 is shown as 1.
            If Trim(nudBooking.Value) = 0 Then nudBooking.Value = 1
            If AppState.MailOnBookingAdd = 1 Then
                chkbtnBookingMailAdd.Checked = True
                cboFolio_BookingMailAdd.SelectedIndex = IIf(AppState.BookingMailFolio = -1, 0, AppState.BookingMailFolio)
            Else
                chkbtnBookingMailAdd.Checked = False
                cboFolio_BookingMailAdd.SelectedIndex = 0
            End If

            chkConfirmationBookingLetter.CheckState = AppState.ConfirmationBookingLetter
            chkCancelBookingLetter.CheckState = AppState.CancelBookingLetter
            chkCancelResLetter.CheckState = AppState.CancelResLetterState
            txtBookingCancelCCTo.Text = AppState.BookingCancelCcAddress
            txtResCancelCCTo.Text = AppState.ReservationCancelCcAddress
            ''End Folio Printing Tab

            Call LoadDeviceOptions()

            ''Cloud Scan Interval Time
            AppState.RetryCount = .GetSchemaValue(Resources2.StringTable.GetString2(201656))
            ' RetryCount in AppState is overwritten from the schema on every load, so opening this
            ' form updates the shared value as well as the control.
            nduCloudScanIntervalTime.Value = AppState.RetryCount
            End With

        ''Change Password Properties
        Try
            ' Password fields start empty and the change password panel starts disabled, with its
            ' toggle button unchecked.
            txtCurrentPassword.Text = ""
            txtNewPassword.Text = ""
            txtVerifyPassword.Text = ""
            btnChangePassword.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
            hgChangePassword.Panel.Enabled = False

            ' Minimum is set to 1 before any value is assigned, so both the stored minute count
            ' and the fallback of 10 below fall in range.
            nduMintutes.Minimum = 1
            Dim intScreenSaver As Integer
            ' Must run before the palette block, because it also loads AppState.ContactPriority,
            ' which picks the palette entry.
            Call ReadDisplayPreferences(intScreenSaver)
            ' A stored value of 15 checks the screen saver box, enables the minutes control and
            ' shows 15; a value of 0 unchecks it, disables the control and shows 10.
            If intScreenSaver > 0 Then
                chkScreenSaverOn.CheckState = CheckState.Checked
            Else
                chkScreenSaverOn.CheckState = CheckState.Unchecked
            End If
            If chkScreenSaverOn.CheckState = CheckState.Checked Then
                nduMintutes.Enabled = True
                nduMintutes.Value = intScreenSaver
            Else
                nduMintutes.Enabled = False
                nduMintutes.Value = 10
            End If

            ' The list is rebuilt from twelve string table entries on every load, and index 0 is
            ' the default until a stored priority overrides it.
            With cboPalette
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(201660))
                .Items.Add(Resources2.StringTable.GetString2(201664))
                .Items.Add(Resources2.StringTable.GetString2(201668))
                .Items.Add(Resources2.StringTable.GetString2(201672))
                .Items.Add(Resources2.StringTable.GetString2(201676))
                .Items.Add(Resources2.StringTable.GetString2(201680))
                .Items.Add(Resources2.StringTable.GetString2(201684))
                .Items.Add(Resources2.StringTable.GetString2(201688))
                .Items.Add(Resources2.StringTable.GetString2(201692))
                .Items.Add(Resources2.StringTable.GetString2(201696))
                .Items.Add(Resources2.StringTable.GetString2(201700))
                .Items.Add(Resources2.StringTable.GetString2(201704))
                .SelectedIndex = 0
            End With

            ' Only a positive priority changes the selection; the chosen item's text is kept in
            ' Tag.
            If AppState.ContactPriority > 0 Then
                cboPalette.SelectedIndex = AppState.ContactPriority
                cboPalette.Tag = cboPalette.Text
            End If

            ' When PendingPath matches this string, the form is locked to a password change: every
            ' tab except index 3 is disabled, the change toggle is forced on and disabled, the
            ' current password is prefilled from PendingSignPath and locked, and focus moves to
            ' the new password field.
            If PendingPath = Resources2.StringTable.GetString2(201708) Then
                hgScreenSaver.Enabled = False
                cboPalette.Enabled = False
                For iIndex As Integer = 0 To tabSetting.Pages.Count - 1
                    If iIndex <> 3 Then
                        tabSetting.Pages.Item(iIndex).Enabled = False
                    End If
                Next iIndex
                btnChangePassword.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
                btnChangePassword.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.[False]
                hgChangePassword.Panel.Enabled = True
                txtCurrentPassword.Text = PendingSignPath
                txtCurrentPassword.Enabled = False
                txtNewPassword.Focus()
            End If

            chkShowWeekendRateColor.Checked = AppState.IsSidebarVisible
        Catch ex As Exception
            ' The handler is given ConfigValue with a section suffix so the message shows which
            ' part of the load failed.
            Call AppState.HandleError(ConfigValue + Resources2.StringTable.GetString2(201712), ex.Message, "")
        End Try
        ''End Change Password Properties
    End Sub

    ''' <summary>
    ''' Reads only the first returned row; the minutes column goes to e and the palette column to
    ''' AppState.ContactPriority. With no rows or on error, e keeps its incoming value, which is 0
    ''' from LoadSettings.
    ''' </summary>
    Private Sub ReadDisplayPreferences(ByRef e As Integer)
        Dim strSQL As String = ""
        Dim cmdSelect As SqlCommand = Nothing
        Dim drSelect As SqlDataReader = Nothing

        Try
            Try
                cmdSelect = New SqlCommand

                With cmdSelect
                    strSQL = Resources2.StringTable.GetString2(201716)
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strSQL
                    .Parameters.Clear()
                    ' The query text comes from the string table and its single parameter is bound
                    ' to AppState.ClientModuleId.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(201720), AppState.ClientModuleId)
                    drSelect = .ExecuteReader()
                    If drSelect.HasRows Then
                        drSelect.Read()
                        e = drSelect(Resources2.StringTable.GetString2(201724))
                        AppState.ContactPriority = drSelect(Resources2.StringTable.GetString2(201728))
                    End If
                End With
            Catch ex As SqlClient.SqlException
                ' SQL errors pass the query text to HandleError for context; other exceptions pass
                ' an empty string.
                Call AppState.HandleError(ConfigValue + Resources2.StringTable.GetString2(201732), ex.Message, strSQL)
            Catch ex As Exception
                Call AppState.HandleError(ConfigValue + Resources2.StringTable.GetString2(201736), ex.Message, "")
            End Try

        Finally
            ' The reader is closed in Finally because the connection is shared, and a
            ' SqlConnection without multiple active result sets accepts no new command while a
            ' reader is still open on it.
            If Not drSelect Is Nothing Then
                If drSelect.IsClosed = False Then
                    drSelect.Close()
                End If
                drSelect = Nothing
            End If

            If Not cmdSelect Is Nothing Then
                cmdSelect.Parameters.Clear()
                cmdSelect = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads every returned row and each row overwrites both check boxes and
    ''' AppState.ConfigValue102, so with two rows the second row's values are what remain; with no
    ''' rows the controls keep their current state.
    ''' </summary>
    Private Sub LoadDeviceOptions()
        Dim strSQL As String
        Dim cmdSelect As SqlClient.SqlCommand = Nothing
        Dim drSelect As SqlClient.SqlDataReader = Nothing

        Try
            cmdSelect = New SqlCommand
            strSQL = Resources2.StringTable.GetString2(201740)
            With cmdSelect
                .CommandText = strSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(201744), AppState.ClientModuleId)

                drSelect = .ExecuteReader
                Do While drSelect.Read
                    ' IIf turns the column's boolean into 1 or 0, and only 1 checks the box.
                    If IIf(drSelect(Resources2.StringTable.GetString2(201748)) = True, 1, 0) = 1 Then
                        chkELTETIX.Checked = True
                    Else
                        chkELTETIX.Checked = False
                    End If

                    If IIf(drSelect(Resources2.StringTable.GetString2(201752)) = True, 1, 0) = 1 Then
                        chkRefreshAllUnit.Checked = True
                    Else
                        chkRefreshAllUnit.Checked = False
                    End If
                    AppState.ConfigValue102 = drSelect(Resources2.StringTable.GetString2(201756))
                Loop
            End With

        Catch ex As Exception
            ' Any failure, SQL or otherwise, goes to the same handler with this section's suffix.
            Call AppState.HandleError(ConfigValue + Resources2.StringTable.GetString2(201760), ex.Message, "")
        Finally

            ' Closing the reader frees the shared connection for the later queries in LoadSettings
            ' and ReadDisplayPreferences.
            If Not drSelect Is Nothing Then
                If drSelect.IsClosed = False Then
                    drSelect.Close()
                End If
                drSelect = Nothing
            End If

            If Not cmdSelect Is Nothing Then
                cmdSelect = Nothing
            End If
        End Try
    End Sub

    Private Sub OnLoadCompleted()

    End Sub

    ''' <summary>
    ''' Enables each folio combo box only while its paired check button is checked; for example, the
    ''' check-out mail combo follows chkbtnEmailCheckOut. LoadSettings sets the button states but
    ''' does not call this itself.
    ''' </summary>
    Private Sub UpdateFolioEnabledStates()
        cboFolio_CheckIn.Enabled = chkbtnCheckIn.Checked
        cboFolio_CheckOut.Enabled = chkbtnCheckOut.Checked
        cboFolio_ReservationAdd.Enabled = chkbtnReservationAdd.Checked
        cboFolio_MailCheckIn.Enabled = chkbtnMailCheckIn.Checked
        cboFolio_ReservationMailAdd.Enabled = chkbtnReservationMailAdd.Checked
        cboFolio_BookingMailAdd.Enabled = chkbtnBookingMailAdd.Checked
        cboFolio_BookingPrintAdd.Enabled = chkbtnBookingPrintAdd.Checked
        cboFolio_MailCheckOut.Enabled = chkbtnEmailCheckOut.Checked
    End Sub

#End Region ' Method / Function

End Class
