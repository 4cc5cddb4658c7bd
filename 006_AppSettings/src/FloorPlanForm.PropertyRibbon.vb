' Adds ribbon and menu behaviour to the floor plan form by rewriting captions with the unit terms
' configured in GlobalState, showing or enabling buttons from GlobalState flags, and opening setup
' dialogs modally from their My.Forms default instances. Each dialog handler shows its form and
' then sets the default instance to Nothing, so the next click starts from a fresh form; a few
' handlers reload menus or views when the dialog reports a change. Two handlers read values from
' the sender through chains of late-bound CallByName calls and either color a target or store ids
' in form fields before calling ApplyButtonAction. Errors are caught in each method and passed to
' GlobalState.LogError with the form name, so the user sees no exception.
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Data
Imports zaldetiaGlobal
Imports System.Drawing.Printing
Imports App.Localization

Partial Public Class FloorPlanForm
    Inherits KryptonForm
#Region "Unit Setting"
    ''' <summary>
    ''' Rewrites ribbon and menu captions by replacing one search string per control with a term
    ''' from GlobalState. Replace with start 1, count -1 and binary compare changes every
    ''' occurrence, matching case exactly, and leaves a caption unchanged if its search string is
    ''' absent. After one call the search strings are normally gone, so a second call changes
    ''' nothing unless a new term itself contains the search string.
    ''' </summary>
    Public Sub ReplaceButtonLabels()
        Try
            ' Menu items are changed through Text and ribbon groups and buttons through TextLine1,
            ' so a new control must be added here with the property it actually displays.
            mnuStatusColor.Text = Replace(mnuStatusColor.Text, ProcessMemoryHelper.ResolveName(45596), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            mnuUnitView.Text = Replace(mnuUnitView.Text, ProcessMemoryHelper.ResolveName(45600), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            rgroupPropertyUnit.TextLine1 = Replace(rgroupPropertyUnit.TextLine1, ProcessMemoryHelper.ResolveName(45604), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnitAmenities.TextLine1 = Replace(btnUnitAmenities.TextLine1, ProcessMemoryHelper.ResolveName(45608), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnitType.TextLine1 = Replace(btnUnitType.TextLine1, ProcessMemoryHelper.ResolveName(45612), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnit.TextLine1 = Replace(btnUnit.TextLine1, ProcessMemoryHelper.ResolveName(45616), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnNonRentalUnit.TextLine1 = Replace(btnNonRentalUnit.TextLine1, ProcessMemoryHelper.ResolveName(45620), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnitOrdering.TextLine1 = Replace(btnUnitOrdering.TextLine1, ProcessMemoryHelper.ResolveName(45624), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnAutoArrange.TextLine1 = Replace(btnAutoArrange.TextLine1, ProcessMemoryHelper.ResolveName(45628), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnitRate.TextLine1 = Replace(btnUnitRate.TextLine1, ProcessMemoryHelper.ResolveName(45632), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnitStatus.TextLine1 = Replace(btnUnitStatus.TextLine1, ProcessMemoryHelper.ResolveName(45636), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnUnitProperties.TextLine1 = Replace(btnUnitProperties.TextLine1, ProcessMemoryHelper.ResolveName(45640), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            btnCRSUnitTypeAssignment.TextLine1 = Replace(btnCRSUnitTypeAssignment.TextLine1, ProcessMemoryHelper.ResolveName(45644), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            rgroupUnit.TextLine1 = Replace(rgroupUnit.TextLine1, ProcessMemoryHelper.ResolveName(45648), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            rgroupUnitOwner.TextLine1 = Replace(rgroupUnitOwner.TextLine1, ProcessMemoryHelper.ResolveName(45652), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
            ' The same group caption goes through two different search strings in turn. The second
            ' Replace works on the output of the first, so a caption containing either string ends
            ' up with MicroUnitLabel.
            rgroupPropertyMicroUnit.TextLine1 = Replace(rgroupPropertyMicroUnit.TextLine1, ProcessMemoryHelper.ResolveName(45656), GlobalState.MicroUnitLabel, 1, -1, CompareMethod.Binary)
            rgroupPropertyMicroUnit.TextLine1 = Replace(rgroupPropertyMicroUnit.TextLine1, ProcessMemoryHelper.ResolveName(45660), GlobalState.MicroUnitLabel, 1, -1, CompareMethod.Binary)
            btnMicroUnit.TextLine1 = Replace(btnMicroUnit.TextLine1, ProcessMemoryHelper.ResolveName(45664), GlobalState.MicroUnitLabel, 1, -1, CompareMethod.Binary)
            btnMicroUnitType.TextLine1 = Replace(btnMicroUnitType.TextLine1, ProcessMemoryHelper.ResolveName(45668), GlobalState.MicroUnitLabel, 1, -1, CompareMethod.Binary)
            btnMicroUnitRate.TextLine1 = Replace(btnMicroUnitRate.TextLine1, ProcessMemoryHelper.ResolveName(45672), GlobalState.MicroUnitLabel, 1, -1, CompareMethod.Binary)
            ' From here the replacement terms change: the guest data menu takes GuestDataText, and
            ' the rate group and plan type button take UnitTypeText instead of the unit wording.
            mnuGuestDataCollection.Text = Replace(mnuGuestDataCollection.Text, ProcessMemoryHelper.ResolveName(45676), GlobalState.GuestDataText, 1, -1, CompareMethod.Binary)
            rgroupPropertyRate.TextLine1 = Replace(rgroupPropertyRate.TextLine1, ProcessMemoryHelper.ResolveName(45680), GlobalState.UnitTypeText, 1, -1, CompareMethod.Binary)
            btnPlanType.TextLine1 = Replace(btnPlanType.TextLine1, ProcessMemoryHelper.ResolveName(45684), GlobalState.UnitTypeText, 1, -1, CompareMethod.Binary)


        Catch ex As Exception
            ' All replacements share one Try, so an exception on any control stops the rest.
            ' Earlier captions keep their new text, later ones keep the old text, and the error is
            ' only logged under the form name plus this method's name.
            GlobalState.LogError(Me.Name & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Colors a target reached from the sender by late binding. Every member name comes from
    ''' ProcessMemoryHelper.ResolveName and is read or set with CallByName, so the compiler checks
    ''' none of them and a wrong name fails only at run time, inside the Try.
    ''' </summary>
    Private Sub ApplyStatusColors(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' While GlobalState.IsLocked is set, nothing is colored.
            If GlobalState.IsLocked Then Exit Sub
            ' If a two-step property read on the sender returns zero, there is nothing to color,
            ' so the method leaves before any lookup.
            If CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45688), CallType.Get), ProcessMemoryHelper.ResolveName(45692), CallType.Get) = 0 Then Exit Sub
            ' The value read through index 0 and then index 9 picks the lookup path. When it is
            ' above zero it is converted with CInt and mapped through _buildingIdMap to an index
            ' into _colorByIndex. The result is an ARGB integer that Color.FromArgb turns into a
            ' Color, assigned with CallType.Let at the end of a four-step chain. For example, a
            ' value of 3 gives the color _colorByIndex(_buildingIdMap(3)).
            If CallByName(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45696), CallType.Get, 0), ProcessMemoryHelper.ResolveName(45700), CallType.Get, 9), ProcessMemoryHelper.ResolveName(45704), CallType.Get) > 0 Then
                CallByName(CallByName(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45708), CallType.Get), ProcessMemoryHelper.ResolveName(45712), CallType.Get), ProcessMemoryHelper.ResolveName(45716), CallType.Get), ProcessMemoryHelper.ResolveName(45720), CallType.Let, Color.FromArgb(_colorByIndex(_buildingIdMap(CInt(CallByName(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45724), CallType.Get, 0), ProcessMemoryHelper.ResolveName(45728), CallType.Get, 9), ProcessMemoryHelper.ResolveName(45732), CallType.Get))))))
            Else
                CallByName(CallByName(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45736), CallType.Get), ProcessMemoryHelper.ResolveName(45740), CallType.Get), ProcessMemoryHelper.ResolveName(45744), CallType.Get), ProcessMemoryHelper.ResolveName(45748), CallType.Let, Color.FromArgb(_colorByIndex(_indexByRoomId(CInt(CallByName(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45752), CallType.Get, 0), ProcessMemoryHelper.ResolveName(45756), CallType.Get, 1), ProcessMemoryHelper.ResolveName(45760), CallType.Get))))))
            End If
        Catch ex As Exception
            ' Unlike ReplaceButtonLabels, the log source here is the form name plus a resolved
            ' suffix rather than the method name found by reflection.
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45764), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores two values read from the sender in form fields and then passes the same sender and
    ''' event on to ApplyButtonAction.
    ''' </summary>
    Private Sub RefreshUnitData(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The inner CallByName reads a value through index 0 and passes it as the second
            ' argument of an indexed read at index 1. A property of that item, converted with
            ' CInt, becomes _currentRoomId.
            _currentRoomId = CInt(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45768), CallType.Get, 1, CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45772), CallType.Get, 0), ProcessMemoryHelper.ResolveName(45776), CallType.Get)), ProcessMemoryHelper.ResolveName(45788), CallType.Get))
            _childCount = 0
            ' Uses the same pattern as the room id but with index 9. If this read or its
            ' conversion throws, _childCount stays at the zero set just before, rather than
            ' keeping a value from an earlier call.
            _childCount = CInt(CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45792), CallType.Get, 9, CallByName(CallByName(sender, ProcessMemoryHelper.ResolveName(45796), CallType.Get, 0), ProcessMemoryHelper.ResolveName(45800), CallType.Get)), ProcessMemoryHelper.ResolveName(45812), CallType.Get))
            ' ApplyButtonAction runs only after both fields are set, so it sees the values for
            ' this sender; if either read throws, it is not called at all.
            ApplyButtonAction(sender, e)
        Catch ex As Exception
            ' The cursor is set back to the default before logging, so a failure does not leave
            ' the form showing a changed cursor.
            Me.Cursor = Cursors.Default
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45816), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the user closes the form. Assigning Nothing afterwards discards the
    ''' My.Forms default instance, so the next click builds a new form instead of reusing a closed
    ''' one. The dialog handlers below follow the same show-then-clear pattern.
    ''' </summary>
    Private Sub ShowSettingsDialog(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListViewSettings.Click
        Try
            My.Forms.SortableListForm.ShowDialog()
            My.Forms.SortableListForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45820), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on both showing and hiding, so the Visible check limits the work to the
    ''' moment the menu appears, and only when GlobalState.MinimumVersion is 1.
    ''' </summary>
    Private Sub HandleUnitFunctionVisible(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUnitFunction.VisibleChanged
        If GlobalState.MinimumVersion = 1 And mnuUnitFunction.Visible Then
            ' SourceControl is the control the context menu was opened over, so PositionHandles
            ' works on whichever control the user right-clicked.
            PositionHandles(mnuUnitFunction.SourceControl)
        End If
    End Sub

    ''' <summary>
    ''' Sets ribbon button visibility and enabled state from GlobalState flags. It reads only the
    ''' flags' current values, so it has to run again for a later change to take effect.
    ''' </summary>
    Private Sub ApplyPermissions()
        ' With editing allowed, the individual user buttons are shown. Without it, the whole
        ' rgroupUser group is hidden instead; the group's own visibility is not set in the allowed
        ' branch.
        If GlobalState.AllowEdit Then

            btnUserCategory.Visible = True
            btnUserRoles.Visible = True
            btnUser.Visible = True
            btnUnblockUser.Visible = True

            btnUnblockUser.Visible = True
        Else
            rgroupUser.Visible = False
        End If

        ' Both business source buttons follow the same AllowOverbooking flag.
        btnBusinessSource.Enabled = GlobalState.AllowOverbooking
        btnBusinessSourceCategory.Enabled = GlobalState.AllowOverbooking
        ' Exchange rates can be edited only when multiple currency is enabled.
        btnExchangeRate.Enabled = GlobalState.MultipleCurrency

        ' The two extension buttons are always enabled or disabled together, following
        ' IsCallLogging.
        If GlobalState.IsCallLogging Then
            btnExtension.Enabled = True
            btnExtensionAssignment.Enabled = True
        Else
            btnExtension.Enabled = False
            btnExtensionAssignment.Enabled = False
        End If

        ' The promotion button is hidden, not just disabled, when the CRS license flag is off.
        btnPromotion.Visible = GlobalState.IsCrsLicensed
    End Sub

    ''' <summary>
    ''' As in the other dialog handlers, the log source joins the form name, a resolved string and
    ''' the method name found by reflection.
    ''' </summary>
    Private Sub OpenManagedDialogOne(ByVal sender As Object, ByVal e As EventArgs) Handles btnBusinessSourceCategory.Click
        Try
            My.Forms.BusinessSourceCategory.ShowDialog()
            My.Forms.BusinessSourceCategory = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45824) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the ribbon button and the menu item, so either one opens the same property
    ''' details dialog.
    ''' </summary>
    Private Sub OpenManagedDialogTwo(ByVal sender As Object, ByVal e As EventArgs) Handles btnPropertyInformation.Click, MnuPropertyInfo.Click
        Try
            My.Forms.PropertyDetailsForm.ShowDialog()
            My.Forms.PropertyDetailsForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45828) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogThree(ByVal sender As Object, ByVal e As EventArgs) Handles btnTaxSetting.Click
        Try
            My.Forms.RateEntryForm2.ShowDialog()
            My.Forms.RateEntryForm2 = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45832) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogFour(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuilding.Click
        Try
            My.Forms.BuildingGridManager.ShowDialog()
            My.Forms.BuildingGridManager = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45836) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogFive(ByVal sender As Object, ByVal e As EventArgs) Handles btnFloor.Click
        Try
            My.Forms.EventHub.ShowDialog()
            My.Forms.EventHub = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45840) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogSix(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitType.Click
        Try
            My.Forms.PlanModel.ShowDialog()
            My.Forms.PlanModel = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45844) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogSeven(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnit.Click
        Try
            My.Forms.RateRules.ShowDialog()
            My.Forms.RateRules = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45848) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogEight(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitStatus.Click
        Try
            My.Forms.RoomStatusForm.ShowDialog()
            My.Forms.RoomStatusForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45852) & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the property edit dialog only when an integer scalar query returns something other
    ''' than zero. Otherwise it shows a warning whose placeholder has been replaced by
    ''' PropertyUnitText.
    ''' </summary>
    Private Sub ValidateAndShowSummary(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitProperties.Click
        Dim sMessage As String = ""
        Dim wasLoaded As Boolean = False
        ' The message is built before the Try, so a failure in ResolveName or Replace here is not
        ' caught or logged by this handler.
        sMessage = Replace(ProcessMemoryHelper.ResolveName(45856), ProcessMemoryHelper.ResolveName(45860), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)

        Try
            ' A result of 0 blocks the dialog: the warning is shown and Return leaves before the
            ' edit form's default instance is touched.
            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(45864), "") = 0 Then

                zaldetiaMsgBox.Show(sMessage, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Return

            Else
                ' Only DialogResult.OK counts as a change; Cancel or closing the window leaves the
                ' building menu as it is.
                wasLoaded = My.Forms.PropertyEditForm2.ShowDialog() = DialogResult.OK

                If wasLoaded Then
                    ' LoadBuildingMenu reloads the building menu so that edits made in the dialog
                    ' appear without reopening the form.
                    LoadBuildingMenu()
                End If
                My.Forms.PropertyEditForm2 = Nothing
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45868) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    Private Sub CompleteUnitSetup(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitOrdering.Click
        Try
            ' Because of AndAlso, RefreshViewMode runs only when ShowAndConfirm returns True and
            ' MinimumVersion is 2. The default instance is cleared afterwards whenever no
            ' exception is thrown.
            If My.Forms.SortOrderForm.ShowAndConfirm() AndAlso GlobalState.MinimumVersion = 2 Then
                RefreshViewMode()
            End If
            My.Forms.SortOrderForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45872) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks a yes/no question with Yes as the default button; only a Yes answer goes on.
    ''' </summary>
    Private Sub ConfirmAndResetUnits(ByVal sender As Object, ByVal e As EventArgs) Handles btnAutoArrange.Click
        Dim strMessage As String = ""
        strMessage = Replace(ProcessMemoryHelper.ResolveName(45876), ProcessMemoryHelper.ResolveName(45880), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary)
        Try
            If zaldetiaMsgBox.Show(strMessage, GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ' ConfirmFloorChange runs first, and _isCursorChanged is cleared only after it
                ' returns. If it throws, the flag keeps its old value and the error is logged.
                ConfirmFloorChange()
                _isCursorChanged = False
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45884) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    Private Sub OpenManagedDialogNine(ByVal sender As Object, ByVal e As EventArgs) Handles btnMicroUnitType.Click
        Try
            My.Forms.OperationPanel.ShowDialog()
            My.Forms.OperationPanel = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45888) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Opens MakeUnitsForm unless an integer scalar query returns 0.
    ''' </summary>
    Private Sub CheckUnitLicenseAndOpen(ByVal sender As Object, ByVal e As EventArgs) Handles btnMicroUnit.Click
        Try
            ' The colon puts both the message box and Exit Sub inside the single-line If, so the
            ' method exits only on a zero result. Splitting this line without turning it into a
            ' block If would make Exit Sub unconditional. The message joins two resolved pieces
            ' around MicroUnitLabel, then replaces a placeholder in the result with
            ' PropertyUnitText.
            If DataAccess.GetIntScalar(ProcessMemoryHelper.ResolveName(45892), ProcessMemoryHelper.ResolveName(45896)) = 0 Then zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(45900) & GlobalState.MicroUnitLabel & ProcessMemoryHelper.ResolveName(45904), ProcessMemoryHelper.ResolveName(45908), GlobalState.PropertyUnitText, 1, -1, CompareMethod.Binary), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning) : Exit Sub
            My.Forms.MakeUnitsForm.ShowDialog()
            My.Forms.MakeUnitsForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45912) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    Private Sub OpenManagedDialogTen(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlanType.Click
        Try
            My.Forms.PlanGridManager.ShowDialog()
            My.Forms.PlanGridManager = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45916) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' If the default RateUnitDialog instance is already visible, it is brought to the front
    ''' instead of being shown modally a second time. Either way, the local reference and the
    ''' default instance are cleared afterwards.
    ''' </summary>
    Private Sub ShowOrActivateUnitPanel(ByVal sender As Object, ByVal e As EventArgs) Handles btnUnitRate.Click
        Dim frm As RateUnitDialog
        Try
            frm = My.Forms.RateUnitDialog
            If frm.Visible Then
                frm.BringToFront()
            Else
                frm.ShowDialog()
            End If
            frm = Nothing
            My.Forms.RateUnitDialog = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45920) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same show-or-bring-to-front pattern as the unit rate handler, applied to
    ''' RatePlanForm.
    ''' </summary>
    Private Sub ShowOrActivateSchedulePanel(ByVal sender As Object, ByVal e As EventArgs) Handles btnMicroUnitRate.Click
        Dim frm As RatePlanForm
        Try
            frm = My.Forms.RatePlanForm
            If frm.Visible Then
                frm.BringToFront()
            Else
                frm.ShowDialog()
            End If
            frm = Nothing
            My.Forms.RatePlanForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45924) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A disabled button raises no Click, so once ApplyPermissions has run with call logging off,
    ''' this handler does not fire.
    ''' </summary>
    Private Sub OpenManagedDialogEleven(ByVal sender As Object, ByVal e As EventArgs) Handles btnExtension.Click
        Try
            My.Forms.ExtensionManagerForm.ShowDialog()
            My.Forms.ExtensionManagerForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45928) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same enable rule as btnExtension, since ApplyPermissions sets both buttons from
    ''' IsCallLogging.
    ''' </summary>
    Private Sub OpenManagedDialogTwelve(ByVal sender As Object, ByVal e As EventArgs) Handles btnExtensionAssignment.Click
        Try
            My.Forms.UnitAssignForm.ShowDialog()
            My.Forms.UnitAssignForm = Nothing
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(45932) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub

End Class
