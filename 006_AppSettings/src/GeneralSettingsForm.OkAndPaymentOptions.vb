' Handles the OK button and most of the interactive behaviour of the general settings form.
' Toggles and combo boxes enable, show or fill their dependent controls, and key-press handlers
' filter what can be typed into numeric boxes. ValidateAndSave checks the rules in a fixed order
' before handing off to SaveSettings. The selected credit card service index, where index 0 counts
' as no choice, drives both which settings panel CreditCardServiceChanged shows and which fields
' ValidateAndSave requires. TryGetUniqueId queries through the shared GlobalState command,
' connection and reader, and releases them in its Finally block.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization
Imports zaldetiaMessageBox

Partial Public Class GeneralSettingsForm
  Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

  ''' <summary>
  ''' Wires handlers that the designer does not: each listed text box selects its whole contents on
  ''' focus. Each AddHandler adds another subscription, so this must run only once per form instance
  ''' or the handlers fire more than once.
  ''' </summary>
  Private Sub InitializeEventHandlers()
    '-Text Box Handler
    AddHandler txtXChargeTransactionFilePath.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtSlimCDClientID.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtCompliFolioPrefix.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtCompliFolioNo.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtCountryAlias.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtCurrency.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtFlashDelinquentBal.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtFlashStayOverDays.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtFolioPrefix.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtSlimCDKey.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtLastFolioNo.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtLockDaysAfter.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtMinRentalAge.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtNumberFormat.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtOccupancyTaxText.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtSlimCDPassword.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtSlimCDPriceID.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtReceiptIncremental.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtsalesTaxText.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtSlimCDServerName.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtSlimCDSiteID.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtState.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtXChargeTimeOutPeriod.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler ZipTextBox.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtPath.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtUnitTitle.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtPlanTypeTitle.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtGuestTitle.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtMailDomain.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtMailPassword.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtMailPortNumber.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtMailServerName.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtMailUserName.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtFromBalance.GotFocus, AddressOf UiHelpers.SelectAllText
    AddHandler txtToBalance.GotFocus, AddressOf UiHelpers.SelectAllText

    ' The five rate check boxes share one handler, so a change to any of them runs
    ' ConfirmRateSelection with that box as sender.
    AddHandler Me.chkAdultRate.CheckedChanged, AddressOf Me.ConfirmRateSelection
    AddHandler Me.chkTeenRate.CheckedChanged, AddressOf Me.ConfirmRateSelection
    AddHandler Me.chkChildRate.CheckedChanged, AddressOf Me.ConfirmRateSelection
    AddHandler Me.chkInfantRate.CheckedChanged, AddressOf Me.ConfirmRateSelection
    AddHandler Me.chkPetRate.CheckedChanged, AddressOf Me.ConfirmRateSelection
  End Sub

  ''' <summary>
  ''' Returns True only when the query yields exactly one row with a non-zero value, and leaves that
  ''' value in plLandOvelookID. No rows, a second row, or an exception give False. For example, with
  ''' rows holding 7 and 9, the first row sets the id to 7 and the second reaches the Else and
  ''' returns False with the id still 7. Callers must therefore check the result before using the
  ''' id.
  ''' </summary>
  Private Function TryGetUniqueId(ByRef plLandOvelookID As Integer) As Boolean
    Try
      ' Reset first so that a False result from an empty reader leaves 0 rather than the caller's
      ' earlier value.
      plLandOvelookID = 0
      Dim sSql As String = ProcessMemoryHelper.ResolveName(40368)
      ' This is the shared GlobalState command; oCmd is only a local reference, so setting it to
      ' Nothing below does not release the command, and the Finally block clears the shared
      ' parameters instead.
      Dim oCmd As SqlCommand = GlobalState.DatabaseCommand
      oCmd.CommandType = CommandType.Text
      oCmd.CommandText = sSql
      oCmd.Connection = GlobalState.DatabaseConnection
      oCmd.Parameters.Clear()
      ' The single parameter is the global start date, passed as the string that
      ' RegionalFormats.FormatDisplayDate returns for it rather than as a Date value.
      oCmd.Parameters.AddWithValue(ProcessMemoryHelper.ResolveName(40372), RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False))
      ' The reader is stored globally so that the Finally block can close it whichever path leaves
      ' the Try.
      GlobalState.DatabaseReader = oCmd.ExecuteReader()
      oCmd = Nothing
      If GlobalState.DatabaseReader.HasRows Then
        Do While GlobalState.DatabaseReader.Read()
          ' Val turns the column into a number, and 0 is treated as not yet found, so a row whose
          ' value converts to 0 lets the next row count as the first.
          If plLandOvelookID = 0 Then
            plLandOvelookID = Val(GlobalState.DatabaseReader.Item(ProcessMemoryHelper.ResolveName(40376)))
          Else
            Return False
          End If
        Loop
      Else
        Return False
      End If
      ' Reached only after every row has been read without a second non-zero match.
      Return True
    Catch oEx As Exception
      ' Errors are logged and not rethrown, and the function then returns the Boolean default,
      ' False.
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    Finally
      ' Finally runs on every Return as well, so the shared reader is closed before the next query
      ' uses the same connection.
      GlobalState.DatabaseReader.Close()
      GlobalState.DatabaseCommand.Parameters.Clear()
    End Try
  End Function


  ''' <summary>
  ''' Runs when OK is clicked. Rules are checked top to bottom, and the first failure shows a
  ''' warning, moves to the matching tab page where one is set, focuses the field and exits without
  ''' saving. The form closes only when every rule passes and SaveSettings returns True. Credit card
  ''' fields are checked only while online processing is on, and then only those of the selected
  ''' service.
  ''' </summary>
  Private Sub ValidateAndSave(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
    '-Check for Online Credit Card service
    If btnOnlineCreditCardOn.Checked() = ButtonCheckState.Checked Then
      '-Set Credit Card
      If cboCreditCardService.SelectedIndex = 0 Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(758, ProcessMemoryHelper.ResolveName(40380)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        cboCreditCardService.Focus()
        Exit Sub
      End If
      '-Set XCharge Credit Card
      If (cboCreditCardService.SelectedIndex = 1) And (Trim(txtXChargeTransactionFilePath.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(759, ProcessMemoryHelper.ResolveName(40384)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtXChargeTransactionFilePath.Focus()
        Exit Sub
      End If
      ' The timeout must be present and numeric: IsNumeric accepts "30" but rejects text such as
      ' "30s".
      If cboCreditCardService.SelectedIndex = 1 And (Trim(txtXChargeTimeOutPeriod.Text) = String.Empty Or Not IsNumeric(txtXChargeTimeOutPeriod.Text)) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(760, ProcessMemoryHelper.ResolveName(40388)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtXChargeTimeOutPeriod.Focus()
        Exit Sub
      End If
      ' Service index 2 requires each of its six connection fields in turn, and the first blank
      ' one stops the save.
      If cboCreditCardService.SelectedIndex = 2 And (Trim(txtSlimCDServerName.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(762, ProcessMemoryHelper.ResolveName(40392)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtSlimCDServerName.Focus()
        Exit Sub
      End If
      '-Slim Client ID
      If cboCreditCardService.SelectedIndex = 2 And (Trim(txtSlimCDClientID.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(763, ProcessMemoryHelper.ResolveName(40396)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtSlimCDClientID.Focus()
        Exit Sub
      End If
      '-Slim Site ID
      If cboCreditCardService.SelectedIndex = 2 And (Trim(txtSlimCDSiteID.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(764, ProcessMemoryHelper.ResolveName(40400)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtSlimCDSiteID.Focus()
        Exit Sub
      End If
      '-Slim Price ID
      If cboCreditCardService.SelectedIndex = 2 And (Trim(txtSlimCDPriceID.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(765, ProcessMemoryHelper.ResolveName(40404)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtSlimCDPriceID.Focus()
        Exit Sub
      End If
      '-Slim Password
      If cboCreditCardService.SelectedIndex = 2 And (Trim(txtSlimCDPassword.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(766, ProcessMemoryHelper.ResolveName(40408)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtSlimCDPassword.Focus()
        Exit Sub
      End If
      '-Slim Key
      If cboCreditCardService.SelectedIndex = 2 And (Trim(txtSlimCDKey.Text) = String.Empty) Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(767, ProcessMemoryHelper.ResolveName(40412)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpCreditCard
        txtSlimCDKey.Focus()
        Exit Sub
      End If
    End If
    '- Set locking days
    If chkLockDaysAfter.Checked() And (Val(txtLockDaysAfter.Text) <= 0) Then  '   there must be at least one (1) locking days in order to protect previous activities
      zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(768, ProcessMemoryHelper.ResolveName(40416)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      txtLockDaysAfter.Focus()
      Exit Sub
    End If
    '-Set From Day
    If cboFromDay.SelectedIndex = 0 Then
      zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(769, ProcessMemoryHelper.ResolveName(40420)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      cboFromDay.Focus()
      Exit Sub
    End If
    '-Set From Month
    If cboFromMonth.SelectedIndex = 0 Then
      zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(770, ProcessMemoryHelper.ResolveName(40424)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      cboFromMonth.Focus()
      Exit Sub
    End If
    ' These three boxes only need to be non-blank here, because their key-press handlers already
    ' filter what can be typed.
    If txtMinRentalAge.Text.Trim() = String.Empty Then
      zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40428), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      txtMinRentalAge.Focus()
      Exit Sub
    End If
    If txtFlashStayOverDays.Text.Trim() = String.Empty Then
      zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40432), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      txtFlashStayOverDays.Focus()
      Exit Sub
    End If
    If txtFlashDelinquentBal.Text.Trim() = String.Empty Then
      zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40436), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      txtFlashDelinquentBal.Focus()
      Exit Sub
    End If
    ' The font rule reads the form's fields, not the text box: an empty family or a size below 8
    ' is rejected.
    If (_fontFamily = String.Empty) Or (_fontSize < 8) Then
      zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40440), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      tbGeneralSetting.SelectedPage = tbpDisplay
      txtFont.Focus()
      Exit Sub
    End If
    ' The same rule is applied to _password and _counter, and a failure focuses the tap chart font
    ' box on the display page.
    If (_password = String.Empty) Or (_counter < 8) Then
      zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40444), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      tbGeneralSetting.SelectedPage = tbpDisplay
      txtTapChartFont.Focus()
      Exit Sub
    End If
    ' An address is required only when the report is sent by email, and any non-empty text passes.
    If (btnNewDayReportEmail.Checked() = ButtonCheckState.Checked) Then
      If txtReportEmailAddress.Text = String.Empty Then
        zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40448), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpReport
        txtReportEmailAddress.Focus()
        Exit Sub
      End If
    End If
    ' Either delivery choice needs at least one report ticked in dgReportList, as counted by
    ' UiHelpers.CountCheckedRows.
    If btnNewDayReportEmail.Checked() = ButtonCheckState.Checked Or btnNewDayReportPrint.Checked() = ButtonCheckState.Checked Then
      If UiHelpers.CountCheckedRows(dgReportList) = 0 Then
        zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40452), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        tbGeneralSetting.SelectedPage = tbpReport
        dgReportList.Focus()
        Exit Sub
      End If
    End If
    ' The wait cursor covers the save. Finally restores the default cursor even when SaveSettings
    ' throws, and in that case the exception is logged and the form stays open.
    Try
      Cursor = Cursors.WaitCursor
      If SaveSettings() Then Me.Close()
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    Finally
      Cursor = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' Turning online processing on enables the service list and the related payment options, and
  ''' forces card validation checked and locked. Turning it off resets the service to index 0, which
  ''' runs CreditCardServiceChanged's hide case. It also unlocks validation without changing its
  ''' checked state. _isInitialized mirrors the toggle.
  ''' </summary>
  Private Sub OnlineCreditCardChanged(sender As Object, e As EventArgs) Handles btnOnlineCreditCardOn.Click
    If btnOnlineCreditCardOn.Checked() = ButtonCheckState.Checked Then
      cboCreditCardService.Enabled = True
      If cboCreditCardService.Enabled = True Then
        cboCreditCardService.Visible = True
        cboCreditCardService.Focus()
      End If
      '2012 Sept, we enforce this option checked
      chkCreditCardValidation.Checked = True
      ' Disabled so that validation cannot be unchecked while online processing stays on.
      chkCreditCardValidation.Enabled = False

      chkAllowExpCredicardPayment.Enabled = True
      txtAuthorizePer.Enabled = True
      cboAuthCheckInChargeType.Enabled = True
    Else
      cboCreditCardService.Enabled = False
      cboCreditCardService.SelectedIndex = 0
      chkCreditCardValidation.Enabled = True
      chkAllowExpCredicardPayment.Enabled = False
      txtAuthorizePer.Enabled = False
      cboAuthCheckInChargeType.Enabled = False
    End If
    _isInitialized = IIf(btnOnlineCreditCardOn.Checked() = ButtonCheckState.Checked, True, False)
    ' The image and both panels are hidden after every click, so after switching on they stay
    ' hidden until the service selection changes again.
    picBoxImage.Visible = False
    hgXChargeSettings.Visible = False
    hgSlimCDSetting.Visible = False
  End Sub

  ''' <summary>
  ''' Index 1 shows the first image and the first settings panel, index 2 shows the second image and
  ''' the second panel, and index 0 hides all three. BringToFront lifts the shown panel above the
  ''' other in the z-order. Any other index leaves the controls as they were.
  ''' </summary>
  Private Sub CreditCardServiceChanged(sender As Object, e As EventArgs) Handles cboCreditCardService.SelectedIndexChanged

    Select Case cboCreditCardService.SelectedIndex
      Case 0
        picBoxImage.Visible = False
        hgXChargeSettings.Visible = False
        hgSlimCDSetting.Visible = False
      Case 1
        picBoxImage.Visible = True '--If 1 XCharge Image
        picBoxImage.Image = imgCreditCardService.Images(0)
        With hgXChargeSettings
          .Visible = True
          .BringToFront()
        End With
        hgSlimCDSetting.Visible = False
      Case 2
        '-Show picture
        picBoxImage.Visible = True '--If 2 SlimCD Image
        picBoxImage.Image = imgCreditCardService.Images(1)
        hgXChargeSettings.Visible = False
        With hgSlimCDSetting
          .Visible = True
          .BringToFront()
        End With
        '-Set default option
        If txtSlimCDServerName.Text.Trim = String.Empty Then
          ' Only a blank server field is filled, so a value already entered survives switching
          ' between services.
          txtSlimCDServerName.Text = "http://localhost/slimcd/demo/payment/process.asp?"
        End If
    End Select
  End Sub

  '--Swipe machime On/Off
  Private Sub SwipeCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnSwipeOn.Click
    ' Switching on enables the three boxes and sets each from its Tag, which is converted
    ' implicitly to Boolean and so must hold a convertible value. Switching off disables and
    ' clears them but leaves the Tags alone, so the next switch on sets them from the same Tags
    ' again.
    If btnSwipeOn.Checked() = ButtonCheckState.Checked Then
      chkID_DriverLicense.Enabled = True
      chkCreditCard.Enabled = True
      chkWriteLog.Enabled = True
      chkID_DriverLicense.Checked = False
      chkCreditCard.Checked = False
      chkWriteLog.Checked = False
      chkID_DriverLicense.Checked = chkID_DriverLicense.Tag
      chkCreditCard.Checked = chkCreditCard.Tag
      chkWriteLog.Checked = chkWriteLog.Tag
    Else
      chkID_DriverLicense.Enabled = False
      chkCreditCard.Enabled = False
      chkWriteLog.Enabled = False
      chkID_DriverLicense.Checked = False
      chkCreditCard.Checked = False
      chkWriteLog.Checked = False
    End If
  End Sub
#Region "3. Wake up call"
  Private Sub WakeUpCallChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnWakeUpCall.Click
    ' The two date-source options are enabled and disabled with the toggle, and their selection is
    ' left unchanged either way.
    If btnWakeUpCall.Checked() = ButtonCheckState.Checked Then
      rdbtnELTETIXDate.Enabled = True
      rdbtnSysDate.Enabled = True
    Else
      rdbtnELTETIXDate.Enabled = False
      rdbtnSysDate.Enabled = False
    End If
  End Sub
#End Region

  '--MicroUnit error detect & turnoff
  Private Sub MicroUnitChanged(ByVal sender As Object, ByVal e As EventArgs) Handles btnMicroUnitOn.Click
    ' Switching off is refused while either of two database counts is above zero; the second count
    ' is queried only when the first is not above zero. A refusal warns, sets the button back to
    ' Checked and exits, leaving txtMicroUnitText as it was. Otherwise the text box is enabled to
    ' match the toggle. Any exception is logged, and the toggle keeps whatever state it reached.
    Try
      If btnMicroUnitOn.Checked() = ButtonCheckState.Unchecked Then
        If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(40460), ProcessMemoryHelper.ResolveName(40464)) > 0 Then
          ' The warning is six pieces joined with String.Concat, with GlobalState.MicroUnitLabel
          ' inserted twice between localized fragments.
          Dim strMsg() As String = {ResourceHelper.GetLocalizedString(772, ProcessMemoryHelper.ResolveName(40468)), GlobalState.MicroUnitLabel,
                                    ProcessMemoryHelper.ResolveName(40472), ResourceHelper.GetLocalizedString(773, ProcessMemoryHelper.ResolveName(40476)),
                                    GlobalState.MicroUnitLabel, ResourceHelper.GetLocalizedString(774, ProcessMemoryHelper.ResolveName(40480))}

          zaldetiaMsgBox.Show(String.Concat(strMsg), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
          btnMicroUnitOn.Checked = ButtonCheckState.Checked
          Exit Sub
        ElseIf DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(40484), ProcessMemoryHelper.ResolveName(40488)) > 0 Then

          ' Placeholders in the resolved text are replaced with GlobalState.MicroUnitLabel and
          ' GlobalState.PropertyUnitText before the pieces are joined.
          zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(40492).Replace(ProcessMemoryHelper.ResolveName(40496), GlobalState.MicroUnitLabel) & _
                ProcessMemoryHelper.ResolveName(40500) & _
                ProcessMemoryHelper.ResolveName(40504).Replace(ProcessMemoryHelper.ResolveName(40508), GlobalState.PropertyUnitText).Replace(ProcessMemoryHelper.ResolveName(40512), GlobalState.MicroUnitLabel), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

          btnMicroUnitOn.Checked = ButtonCheckState.Checked
          Exit Sub
        End If
      End If
      If btnMicroUnitOn.Checked() = ButtonCheckState.Checked Then
        txtMicroUnitText.Enabled = True
      Else
        txtMicroUnitText.Enabled = False
      End If
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub

#Region "4. Holiday Effective Date change"
  ''' <summary>
  ''' Any change of day recomputes the season end.
  ''' </summary>
  Private Sub cboFromDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFromDay.SelectedIndexChanged
    Call UpdateSeasonEnd()
  End Sub
  ''' <summary>
  ''' Rebuilds the day list for the chosen month: item 0 is a localized placeholder, followed by the
  ''' days from 1 to the month's length. Indexes 4, 6, 9 and 11 get 30 days; 1, 3, 5, 7, 8, 10 and
  ''' 12 get 31; and 2 gets 28, so index 2 gives 29 items in all. Index 0 is also given 30 days.
  ''' </summary>
  Private Sub FromMonthChanged(sender As Object, e As EventArgs) Handles cboFromMonth.SelectedIndexChanged
    Try
      cboFromDay.Items.Clear()
      '-We assume that cboFromDay's first item is none
      cboFromDay.Items.Add(ResourceHelper.GetLocalizedString(775, ProcessMemoryHelper.ResolveName(40516)))
      Select Case cboFromMonth.SelectedIndex
        Case 0, 4, 6, 9, 11
          For intCount As Integer = 1 To 30 Step 1
            cboFromDay.Items.Add(intCount)
          Next
        Case 1, 3, 5, 7, 8, 10, 12
          For intCount As Integer = 1 To 31 Step 1
            cboFromDay.Items.Add(intCount)
          Next
        Case 2
          '-Note that leapyear are ignored here
          For intCount As Integer = 1 To 28 Step 1
            cboFromDay.Items.Add(intCount)
          Next
      End Select
      ' Index 1 is day 1, the first entry after the placeholder; this selection can raise the day
      ' list's SelectedIndexChanged, which calls UpdateSeasonEnd as well as the explicit call
      ' below.
      cboFromDay.SelectedIndex = 1
      Call UpdateSeasonEnd()
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub
#End Region

#Region "7. Profile Setting"
  ''' <summary>
  ''' Setting Handled to True stops the text box from inserting the character, so a True result from
  ''' IsAllowedCharacter discards the key.
  ''' </summary>
  Private Sub NumberFormatKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtNumberFormat.KeyPress
    e.Handled = IsAllowedCharacter(e.KeyChar, txtNumberFormat)
  End Sub

  ''' <summary>
  ''' The prefix and last folio number are editable only for the type at index 1, and every other
  ''' index disables both.
  ''' </summary>
  Private Sub FolioTypeChanged(sender As Object, e As EventArgs) Handles cboTypeofFolioNo.SelectedIndexChanged
    Try
      txtFolioPrefix.Enabled = IIf(cboTypeofFolioNo.SelectedIndex = 1, True, False)
      txtLastFolioNo.Enabled = txtFolioPrefix.Enabled
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub

  ''' <summary>
  ''' Looks up the currency for the selected country and writes it into txtCurrency. Nothing is
  ''' looked up while _isActive is False, so selection changes in that state leave the currency text
  ''' alone.
  ''' </summary>
  Private Sub CountryChanged(sender As Object, e As EventArgs) Handles cboCountry.SelectedIndexChanged
    Try
      If _isActive = False Then Exit Sub
      ' Val reduces the selected value to a number before it is joined between the two fragments;
      ' for a value of "12", the number 12 goes into the query text.
      Dim sSQL As String = ProcessMemoryHelper.ResolveName(40520) & Val(cboCountry.SelectedValue.ToString) & ProcessMemoryHelper.ResolveName(40524)
      txtCurrency.Text = DataAccess.GetStringValue(sSQL)
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub

  ''' <summary>
  ''' Applies the same index 1 rule as FolioTypeChanged to the CompliFolio prefix and number boxes.
  ''' </summary>
  Private Sub CompliFolioTypeChanged(sender As Object, e As EventArgs) Handles cboTypeofCompliFolioNo.SelectedIndexChanged
    Try
      txtCompliFolioPrefix.Enabled = IIf(cboTypeofCompliFolioNo.SelectedIndex = 1, True, False)
      txtCompliFolioNo.Enabled = txtCompliFolioPrefix.Enabled
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub

  ''' <summary>
  ''' Only receipt type index 1 takes an increment value; other types disable the box but keep its
  ''' text.
  ''' </summary>
  Private Sub ReceiptTypeChanged(sender As Object, e As EventArgs) Handles cboReceiptType.SelectedIndexChanged
    If cboReceiptType.SelectedIndex = 1 Then
      txtReceiptIncremental.Enabled = True
    Else
      txtReceiptIncremental.Enabled = False
    End If
  End Sub
#End Region

#Region "9. Credit Card Setting - XCharge"
  ''' <summary>
  ''' The path changes only when the dialog returns OK, so cancelling keeps the current text.
  ''' </summary>
  Private Sub BrowseTransactionFolder(sender As Object, e As EventArgs) Handles btnXChargeTransactionFilePath.Click
    Dim drDialogResult As System.Windows.Forms.DialogResult
    drDialogResult = FolderBrowserDialog1.ShowDialog()
    '-If the user click OK, update
    If drDialogResult = System.Windows.Forms.DialogResult.OK Then
      txtXChargeTransactionFilePath.Text = FolderBrowserDialog1.SelectedPath
    End If
  End Sub
#End Region

  ''' <summary>
  ''' The same Handled rule applies here and in the numeric handlers below: a True result from
  ''' UiHelpers.IsValidKeyForObject drops the key. Each of them passes the same three False flags.
  ''' </summary>
  Private Sub MinRentalAgeKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtMinRentalAge.KeyPress
    e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtMinRentalAge, False, False, False)
  End Sub

  Private Sub txtLockDaysAfter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLockDaysAfter.KeyPress
    e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtMinRentalAge, False, False, False)
  End Sub

  Private Sub FlashDelinquentBalKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFlashDelinquentBal.KeyPress
    e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtFlashDelinquentBal, False, False, False)
  End Sub

  Private Sub FlashStayOverDaysKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFlashStayOverDays.KeyPress
    e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtFlashStayOverDays, False, False, False)
  End Sub

  ''' <summary>
  ''' Checking the box loads the stored lock-days setting from _settingsData and falls back to 365
  ''' when it is blank. Unchecking disables and clears the box, and ValidateAndSave then ignores it
  ''' because it tests the value only while the box is checked.
  ''' </summary>
  Private Sub LockDaysAfterChanged(sender As Object, e As EventArgs) Handles chkLockDaysAfter.CheckedChanged
    If chkLockDaysAfter.Checked Then
      txtLockDaysAfter.Enabled = True
      txtLockDaysAfter.Text = CStr(_settingsData.Setting(ProcessMemoryHelper.ResolveName(40528)))
      If txtLockDaysAfter.Text.Trim = String.Empty Then
        txtLockDaysAfter.Text = "365"  '-A year should be our guess for starting
      End If
    Else
      txtLockDaysAfter.Enabled = False
      txtLockDaysAfter.Text = ""
    End If
  End Sub

  Private Sub ReceiptIncrementalKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtReceiptIncremental.KeyPress
    e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtReceiptIncremental, False, False, False)
  End Sub

  Private Sub LastFolioNoKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLastFolioNo.KeyPress
    e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtLastFolioNo, False, False, False)
  End Sub

  ''' <summary>
  ''' The Res folio type follows the same index 1 rule as FolioTypeChanged for its own prefix and
  ''' last-number boxes.
  ''' </summary>
  Private Sub ResFolioTypeChanged(sender As Object, e As EventArgs) Handles cboTypeofFolioNoRes.SelectedIndexChanged
    Try
      txtFolioPrefixRes.Enabled = IIf(cboTypeofFolioNoRes.SelectedIndex = 1, True, False)
      txtLastFolioNoRes.Enabled = txtFolioPrefixRes.Enabled
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub

  ''' <summary>
  ''' The Res CompliFolio type follows the same index 1 rule, enabling or disabling its prefix and
  ''' number boxes together.
  ''' </summary>
  Private Sub ResCompliFolioTypeChanged(sender As Object, e As EventArgs) Handles cboTypeofCompliFolioNoRes.SelectedIndexChanged
    Try
      txtCompliFolioPrefixRes.Enabled = IIf(cboTypeofCompliFolioNoRes.SelectedIndex = 1, True, False)
      txtCompliFolioNoRes.Enabled = txtCompliFolioPrefixRes.Enabled
    Catch oEx As Exception
      GlobalState.LogError(oEx.Source, oEx.Message, String.Empty)
    End Try
  End Sub

End Class
