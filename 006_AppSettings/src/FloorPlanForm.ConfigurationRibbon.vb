' Handles the floor plan form's configuration ribbon and its settings check boxes. Most ribbon
' buttons open a setup form modally through its My.Forms default instance and then set that
' instance to Nothing, so each click gets a newly built form. LoadSettings builds a new ValueTable
' in _settingsStore and copies its values into the check boxes. Each box's CheckedChanged handler
' writes the new state back to that store, and some also update GlobalState or enable related
' buttons. Setting Checked in code raises CheckedChanged, so LoadSettings drives those handlers
' too, and _settingsStore must exist before any box is touched; most handlers log exceptions
' through GlobalState.LogError instead of raising them.
Imports App.Localization
Imports ComponentFactory.Krypton.Ribbon
Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Clicking btnOtherCharge opens ItemListForm. ShowDialog is modal, so the next line runs only
    ''' after the user closes the dialog; most button handlers below follow the same open, wait,
    ''' release pattern.
    ''' </summary>
    Private Sub OpenAreaDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtherCharge.Click
        Try
            My.Forms.ItemListForm.ShowDialog()
            ' Assigning Nothing to a My.Forms default instance disposes it, so the next click
            ' builds a new ItemListForm instead of reshowing the closed one with its old state.
            My.Forms.ItemListForm = Nothing
        Catch EX As Exception
            ' The log source is the form name, a string resolved by ProcessMemoryHelper and the
            ' running method's name. Only the exception message is passed on and nothing is
            ' rethrown, so a failing dialog leaves this form open and usable.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45936) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Wired to btnDeposit; the form it shows is frmDeposit.
    ''' </summary>
    Private Sub OpenRoomTypeDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeposit.Click
        Try
            My.Forms.frmDeposit.ShowDialog()
            My.Forms.frmDeposit = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45940) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs for btnRentalPackage and shows UnitRateForm.
    ''' </summary>
    Private Sub OpenRateDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRentalPackage.Click
        Try
            My.Forms.UnitRateForm.ShowDialog()
            My.Forms.UnitRateForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45944) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs for btnOtherChargeCategory clicks; frmOtherChargeCategory is the form shown.
    ''' </summary>
    Private Sub OpenGuestDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtherChargeCategory.Click
        Try
            My.Forms.frmOtherChargeCategory.ShowDialog()
            My.Forms.frmOtherChargeCategory = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45948) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' btnOtherChargePackage opens PackageChargeForm here. OpenPackageSetup further down opens the
    ''' same form for btnOtherChargesPackage, and both release the default instance afterwards.
    ''' </summary>
    Private Sub OpenPackageDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtherChargePackage.Click
        Try
            My.Forms.PackageChargeForm.ShowDialog()
            My.Forms.PackageChargeForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45952) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs for btnUser. After frmUser closes, it records the current floor tab in FloorTabIndex
    ''' and then calls LoadBuildingMenu.
    ''' </summary>
    Private Sub ApplyFloorSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUser.Click
        Try
            My.Forms.frmUser.ShowDialog()
            My.Forms.frmUser = Nothing
            ' IsRefreshing is held False while the menu is rebuilt and set back to True
            ' afterwards; the flag is shared with other members of the form.
            IsRefreshing = False
            ' SelectedIndex is -1 when no tab is selected, and that is stored as 0; a selected
            ' third tab stores 2. IIf evaluates both arguments and returns an Object, which is
            ' converted on assignment.
            FloorTabIndex = IIf(tabFloor.SelectedIndex >= 0, tabFloor.SelectedIndex, 0)
            LoadBuildingMenu()
            IsRefreshing = True

        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45956) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnPaymentType is routed to PropertyEditForm.
    ''' </summary>
    Private Sub OpenChannelDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaymentType.Click
        Try
            My.Forms.PropertyEditForm.ShowDialog()
            My.Forms.PropertyEditForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45960) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnUserRoles opens DeskUserCategoryForm, the same form OpenRateCodeDialog opens for
    ''' btnUserCategory.
    ''' </summary>
    Private Sub OpenTaxDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserRoles.Click
        Try
            My.Forms.DeskUserCategoryForm.ShowDialog()
            My.Forms.DeskUserCategoryForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45964) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnGuestDocument shows EntryEditForm3.
    ''' </summary>
    Private Sub OpenPaymentDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestDocument.Click
        Try
            My.Forms.EntryEditForm3.ShowDialog()
            My.Forms.EntryEditForm3 = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45968) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnExchangeRate opens CurrencyEditForm. OnMultipleCurrencyChanged enables this button only
    ''' while multiple currency is on.
    ''' </summary>
    Private Sub OpenDiscountDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExchangeRate.Click
        Try
            My.Forms.CurrencyEditForm.ShowDialog()
            My.Forms.CurrencyEditForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45972) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    Private Sub OnPlaceholderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBusinessSourceCategory.Click
    End Sub

    Private Sub OnPlaceholderChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBusinessSource.Click
    End Sub


    ''' <summary>
    ''' btnDNRReason opens ReasonForm.
    ''' </summary>
    Private Sub OpenRoomDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDNRReason.Click
        Try
            My.Forms.ReasonForm.ShowDialog()
            My.Forms.ReasonForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45976) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnNewspaper opens NewsPaperEditForm.
    ''' </summary>
    Private Sub OpenMealDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewspaper.Click
        Try
            My.Forms.NewsPaperEditForm.ShowDialog()
            My.Forms.NewsPaperEditForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45980) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnDenominations opens EntryListForm.
    ''' </summary>
    Private Sub OpenCancelDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDenominations.Click
        Try
            My.Forms.EntryListForm.ShowDialog()
            My.Forms.EntryListForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45984) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnListView stores 2 in GlobalState.MinimumVersion and btnUnitView stores 1, and
    ''' RefreshViewMode is called only after the value is set. The menu handlers near the end of the
    ''' file do the same for mnuListView and mnuUnitView.
    ''' </summary>
    Private Sub ApplyAccessLevelTwo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListView.Click
        Try
            GlobalState.MinimumVersion = 2
            RefreshViewMode()
        Catch EX As Exception
            ' Unlike most handlers here, this log call leaves out the method name, so only the
            ' form name and the resolved string identify the source.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45988), EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnOtherChargeUnit opens frmOtherChargeUnit.
    ''' </summary>
    Private Sub OpenSourceDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtherChargeUnit.Click
        Try
            My.Forms.frmOtherChargeUnit.ShowDialog()
            My.Forms.frmOtherChargeUnit = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45992) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ApplyAccessLevelTwo, but with the value 1.
    ''' </summary>
    Private Sub ApplyAccessLevelOne(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnitView.Click
        Try
            GlobalState.MinimumVersion = 1
            RefreshViewMode()
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45996), EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shares DeskUserCategoryForm with OpenTaxDialog. Each handler releases the default instance,
    ''' so neither button sees form state left over from the other.
    ''' </summary>
    Private Sub OpenRateCodeDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUserCategory.Click
        Try
            My.Forms.DeskUserCategoryForm.ShowDialog()
            My.Forms.DeskUserCategoryForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46000) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnUnblockUser opens frmUnblockUser.
    ''' </summary>
    Private Sub OpenVoucherDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnblockUser.Click
        Try
            My.Forms.frmUnblockUser.ShowDialog()
            My.Forms.frmUnblockUser = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46004) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Both the MnuSetting menu item and btnSetting run this handler.
    ''' </summary>
    Private Sub ShowAndReloadSettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSetting.Click, btnSetting.Click
        Try
            ' The wait cursor is set before the settings form loads and reset once it closes.
            Me.Cursor = Cursors.WaitCursor
            My.Forms.GeneralSettingsForm.ShowDialog()
            My.Forms.GeneralSettingsForm = Nothing
            Me.Cursor = Cursors.Default

            ' Permissions and then the settings check boxes are reloaded after the dialog closes,
            ' so this form picks up whatever the settings form changed. LoadSettings replaces
            ' _settingsStore with a new ValueTable.
            ApplyPermissions()
            LoadSettings()
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46008) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnAbout opens AboutForm.
    ''' </summary>
    Private Sub OpenPriceDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Try
            My.Forms.AboutForm.ShowDialog()
            My.Forms.AboutForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46012) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' btnGuestDataCollection opens ItemSelectionForm.
    ''' </summary>
    Private Sub OpenRoomPlanDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuestDataCollection.Click
        Try
            My.Forms.ItemSelectionForm.ShowDialog()
            My.Forms.ItemSelectionForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46016) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnListViewSetting opens SortableListForm.
    ''' </summary>
    Private Sub OpenUserDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListViewSetting.Click
        Try
            My.Forms.SortableListForm.ShowDialog()
            My.Forms.SortableListForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46020) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles both mnuFolioNotice and btnFolioNotice. It calls frmFolioNotice.ShowNotice rather
    ''' than ShowDialog, then releases the default instance the same way.
    ''' </summary>
    Private Sub SaveOptions(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFolioNotice.Click, btnFolioNotice.Click
        Try
            My.Forms.frmFolioNotice.ShowNotice()
            My.Forms.frmFolioNotice = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46024) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Calls ConfirmSaveLayout first. Only when GlobalState.HasPendingUpdate is set does it show a
    ''' Yes/No warning with a check box before closing the form.
    ''' </summary>
    Public Sub ConfirmAndClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Try
            ConfirmSaveLayout()

            If GlobalState.HasPendingUpdate Then
                Dim m As DialogResult
                ' With no OemName, the warning text and check box caption are localized strings
                ' 811 and 812 from ResourceHelper. Otherwise a resolved token in a resolved text
                ' is replaced by MessageTitle, and the caption is also a resolved string.
                If GlobalState.OemName = "" Then
                    m = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(811, ProcessMemoryHelper.ResolveName(46028)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, ResourceHelper.GetLocalizedString(812, ProcessMemoryHelper.ResolveName(46032)), False)
                Else
                    m = zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(46036).Replace(ProcessMemoryHelper.ResolveName(46040), GlobalState.MessageTitle),
                                       GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, ProcessMemoryHelper.ResolveName(46044), False)
                End If

                ' The check box is read whichever button was pressed, so ticking it and then
                ' choosing No still clears the flag and runs the statement before the handler
                ' exits.
                If zaldetiaMsgBox.IsCheckBoxChecked Then
                    GlobalState.HasPendingUpdate = False
                    ' The statement is built after HasPendingUpdate is cleared, so the IIf always
                    ' yields 0 here. BookingId is placed between resolved fragments.
                    Dim str As String = ProcessMemoryHelper.ResolveName(46048) & IIf(GlobalState.HasPendingUpdate, 1, 0) & ProcessMemoryHelper.ResolveName(46052) & ProcessMemoryHelper.ResolveName(46056) & GlobalState.BookingId & ProcessMemoryHelper.ResolveName(46060)
                    DataAccess.ExecuteNonQuery(str)
                End If

                ' No leaves the form open; Yes falls through to Close.
                If m = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' When no update is pending, execution reaches Close directly, with no confirmation
            ' beyond ConfirmSaveLayout.
            Me.Close()
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46064), EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Menu counterpart of ApplyAccessLevelOne; unlike that handler, this one logs the method name.
    ''' </summary>
    Private Sub ApplyAccessLevelOneFromMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnitView.Click
        Try
            GlobalState.MinimumVersion = 1
            RefreshViewMode()
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46068) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Menu counterpart of ApplyAccessLevelTwo, storing 2.
    ''' </summary>
    Private Sub ApplyAccessLevelTwoFromMenu(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListView.Click
        Try
            GlobalState.MinimumVersion = 2
            RefreshViewMode()
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46072) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub
#Region "Load Setting"
    ''' <summary>
    ''' Rebuilds _settingsStore and fills the settings check boxes from it, then applies three
    ''' dependency rules. The booking box follows the reservation box, the detailed tax box locks
    ''' when a query returns rows, and a second query can force both reservation and booking on and
    ''' lock them.
    ''' </summary>
    Public Sub LoadSettings()
        Dim strSQL As String
        Try
            ' The store must be replaced before any Checked assignment below. Each assignment that
            ' changes a box raises its CheckedChanged handler, which writes into _settingsStore.
            _settingsStore = New ValueTable
            With _settingsStore
                ' The stored Object is converted implicitly to Boolean.
                chkGroup.Checked = .Setting(ProcessMemoryHelper.ResolveName(46076))
                ' Only a stored value of exactly 1 checks the box; 0, 2 or any other number leaves
                ' it clear. A non-numeric value makes CInt throw into the Catch.
                chkBookingAvailable.Checked = IIf(CInt(.Setting(ProcessMemoryHelper.ResolveName(46080))) = 1, True, False)
                If Not chkBookingAvailable.Checked Then
                    ' An unchecked booking box also sets a second key to 1, the same rule
                    ' OnBookingAvailableChanged applies.
                    .Setting(ProcessMemoryHelper.ResolveName(46084)) = 1
                End If
                chkDetailedTax.Checked = .Setting(ProcessMemoryHelper.ResolveName(46088))
                strSQL = ProcessMemoryHelper.ResolveName(46092)
                ' If the query finds any row, the detailed tax box is locked in its loaded state;
                ' otherwise it stays editable.
                If DataAccess.HasRows(strSQL) Then
                    chkDetailedTax.Enabled = False
                Else
                    chkDetailedTax.Enabled = True
                End If


                ' Checked only when the stored value equals the resolved comparison string.
                chkTaxInclusive.Checked = IIf(.Setting(ProcessMemoryHelper.ResolveName(46096)) = ProcessMemoryHelper.ResolveName(46100), True, False)
                chkShift.Checked = .Setting(ProcessMemoryHelper.ResolveName(46104))
                chkBusinessSource.Checked = .Setting(ProcessMemoryHelper.ResolveName(46108))
                chkReservation.Checked = .Setting(ProcessMemoryHelper.ResolveName(46112))
                chkUnitTransfer.Checked = .Setting(ProcessMemoryHelper.ResolveName(46116))
                chkMultipleCurrency.Checked = .Setting(ProcessMemoryHelper.ResolveName(46120))

                ' Assigning chkReservation above already ran OnReservationChanged if the value
                ' changed. This block applies the same rule when it did not, so an unchecked
                ' reservation box leaves the booking box cleared and disabled.
                If chkReservation.Checked Then
                    chkBookingAvailable.Enabled = True
                Else
                    chkBookingAvailable.Checked = False
                    chkBookingAvailable.Enabled = False
                End If


            End With

            ' Runs after the With block, so it overrides the loaded values. Booking is checked
            ' first and then reservation; checking reservation re-enables booking through
            ' OnReservationChanged, which is why both boxes are disabled afterwards. Each Checked
            ' change also writes its new state to _settingsStore.
            If DataAccess.HasRows(ProcessMemoryHelper.ResolveName(46124)) Then
                chkBookingAvailable.Checked = True
                chkReservation.Checked = True
                chkBookingAvailable.Enabled = False
                chkReservation.Enabled = False
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46128) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the booking box state and refuses to let it be cleared while
    ''' GlobalState.IsCrsLicensed is set.
    ''' </summary>
    Private Sub OnBookingAvailableChanged(sender As Object, e As System.EventArgs) Handles chkBookingAvailable.CheckedChanged
        Try
            If Not chkBookingAvailable.Checked And GlobalState.IsCrsLicensed Then
                zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(46132), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Re-checking raises CheckedChanged again. That nested call passes the guard and
                ' stores the checked state, so Exit Sub here skips only a second write.
                chkBookingAvailable.Checked = True
                Exit Sub
            End If

            ' CheckState is stored as its enum value: 0 for unchecked, 1 for checked.
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46136)) = chkBookingAvailable.CheckState
            If Not chkBookingAvailable.Checked Then
                ' Clearing the box also stores 1 under the second key, matching LoadSettings.
                _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46140)) = 1
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46144) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The state is also copied into GlobalState.GroupCheckIn, so other code sees the change
    ''' without reloading settings.
    ''' </summary>
    Private Sub OnGroupChanged(sender As Object, e As System.EventArgs) Handles chkGroup.CheckedChanged
        Try
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46148)) = chkGroup.CheckState
            GlobalState.GroupCheckIn = chkGroup.CheckState

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46152) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Besides storing the state, this keeps the booking box dependent on it. Unchecking
    ''' reservation clears booking, which runs OnBookingAvailableChanged, and then disables it.
    ''' Checking reservation only re-enables booking and leaves its value alone.
    ''' </summary>
    Private Sub OnReservationChanged(sender As Object, e As System.EventArgs) Handles chkReservation.CheckedChanged
        Try
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46156)) = chkReservation.CheckState
            GlobalState.ReservationCheck = chkReservation.CheckState

            If chkReservation.Checked Then
                chkBookingAvailable.Enabled = True
            Else
                chkBookingAvailable.Checked = False
                chkBookingAvailable.Enabled = False
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46160) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub

    Private Sub OnTaxInclusiveChanged(sender As Object, e As System.EventArgs) Handles chkTaxInclusive.CheckedChanged
        Try

            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46164)) = chkTaxInclusive.CheckState

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46168) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    Private Sub OnDetailedTaxChanged(sender As Object, e As System.EventArgs) Handles chkDetailedTax.CheckedChanged
        Try
            ' Saved under the key LoadSettings reads it from.
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46088)) = chkDetailedTax.CheckState
        Catch ex As Exception
            ' Logs with a literal " >> " separator rather than a resolved string.
            GlobalState.LogError(Me.Name & " >> " & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    Private Sub OnShiftChanged(sender As Object, e As System.EventArgs) Handles chkShift.CheckedChanged
        Try
            ' Writes 1 only for Checked; Unchecked and Indeterminate both write 0. The other
            ' handlers store the raw CheckState instead.
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46172)) = IIf(chkShift.CheckState = CheckState.Checked, 1, 0)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46176) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    Private Sub OnBusinessSourceChanged(sender As Object, e As System.EventArgs) Handles chkBusinessSource.CheckedChanged
        Try
            ' Clearing the box is refused when the count query returns more than 0. The user is
            ' warned and the box is re-checked, and that nested CheckedChanged run enables the
            ' buttons and stores the checked state.
            If chkBusinessSource.CheckState = CheckState.Unchecked Then
                Dim str As String = ""
                str = ProcessMemoryHelper.ResolveName(46180)
                ' GetIntScalar receives two resolved strings, the second one built in str just
                ' above.
                If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(46184), str) > 0 Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(782, ProcessMemoryHelper.ResolveName(46188)) & ProcessMemoryHelper.ResolveName(46192) & ResourceHelper.GetLocalizedString(783, ProcessMemoryHelper.ResolveName(46196)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    chkBusinessSource.Checked = True
                    Exit Sub
                End If
            End If

            ' CheckState converts to Boolean here: Unchecked (0) disables both buttons and Checked
            ' (1) enables them.
            btnBusinessSource.Enabled = chkBusinessSource.CheckState
            btnBusinessSourceCategory.Enabled = chkBusinessSource.CheckState

            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46200)) = chkBusinessSource.CheckState
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46204) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    Private Sub OnUnitTransferChanged(sender As Object, e As System.EventArgs) Handles chkUnitTransfer.CheckedChanged
        Try
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46208)) = chkUnitTransfer.CheckState
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46212) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
    Private Sub OnMultipleCurrencyChanged(sender As Object, e As System.EventArgs) Handles chkMultipleCurrency.CheckedChanged
        Try
            ' GlobalState.MultipleCurrency is set first because the exchange rate button's Enabled
            ' value is read back from it two lines below.
            GlobalState.MultipleCurrency = chkMultipleCurrency.Checked
            _settingsStore.Setting(ProcessMemoryHelper.ResolveName(46216)) = chkMultipleCurrency.CheckState
            btnExchangeRate.Enabled = GlobalState.MultipleCurrency
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46220) & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Opens the same PackageChargeForm as OpenPackageDialog, reached from btnOtherChargesPackage.
    ''' </summary>
    Private Sub OpenPackageSetup(sender As System.Object, e As System.EventArgs) Handles btnOtherChargesPackage.Click
        Try
            My.Forms.PackageChargeForm.ShowDialog()
            My.Forms.PackageChargeForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(46224) & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnLanguage opens LanguageForm. This handler and the next few log with a literal " &gt;&gt;
    ''' " separator.
    ''' </summary>
    Private Sub OpenLanguageDialog(sender As System.Object, e As System.EventArgs) Handles btnLanguage.Click
        Try
            My.Forms.LanguageForm.ShowDialog()
            My.Forms.LanguageForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & " >> " & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnNonRentalUnit opens NonRentalUnitForm.
    ''' </summary>
    Private Sub OpenNonRentalUnitDialog(sender As System.Object, e As System.EventArgs) Handles btnNonRentalUnit.Click
        Try
            My.Forms.NonRentalUnitForm.ShowDialog()
            My.Forms.NonRentalUnitForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & " >> " & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnOccupancyRate opens OccupancyRateForm.
    ''' </summary>
    Private Sub OpenOccupancyRateDialog(sender As System.Object, e As System.EventArgs) Handles btnOccupancyRate.Click
        Try
            My.Forms.OccupancyRateForm.ShowDialog()
            My.Forms.OccupancyRateForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & " >> " & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnCRSUnitTypeAssignment opens UnitEngineForm.
    ''' </summary>
    Private Sub OpenUnitEngineDialog(sender As System.Object, e As System.EventArgs) Handles btnCRSUnitTypeAssignment.Click
        Try
            My.Forms.UnitEngineForm.ShowDialog()
            My.Forms.UnitEngineForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & " >> " & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' btnPromotion opens UnitActiveListForm.
    ''' </summary>
    Private Sub OpenPromotionList(sender As System.Object, e As System.EventArgs) Handles btnPromotion.Click
        Try
            My.Forms.UnitActiveListForm.ShowDialog()
            My.Forms.UnitActiveListForm = Nothing
        Catch EX As Exception
            GlobalState.LogError(Me.Name & " >> " & System.Reflection.MethodInfo.GetCurrentMethod.Name, EX.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the ribbon's quick access toolbar customize menu is about to show, and hides two
    ''' of its entries.
    ''' </summary>
    Private Sub OnContextMenuOpening(sender As Object, e As ComponentFactory.Krypton.Toolkit.ContextMenuArgs) Handles ribbonFDC.ShowQATCustomizeMenu
        Dim ctmFDC As ComponentFactory.Krypton.Toolkit.KryptonContextMenu = e.KryptonContextMenu
        ' Assumes the menu's second element is a KryptonContextMenuItems group with at least four
        ' entries. Any other layout throws here, and with no Try block the exception is not
        ' caught.
        Dim cmsFDC As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems = ctmFDC.Items(1)

        ' The entries at index 3 and 2 are hidden, not removed, so the other entries keep their
        ' indices.
        cmsFDC.Items(3).Visible = False
        cmsFDC.Items(2).Visible = False
    End Sub
End Class
