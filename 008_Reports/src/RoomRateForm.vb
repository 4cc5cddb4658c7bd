Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class RoomRateForm
    ''' <summary>
    ''' Prefix for every error report in this form; each handler appends its own method name before
    ''' passing it to AppState.HandleError.
    ''' </summary>
    Private strModule As String = MODULE_NAME & ".RoomRateForm.vb."

#Region "Declarations"
    ''' <summary>
    ''' Set by New_row_Verify to the last checked plan row that passed its check, or Nothing when no
    ''' row is checked or a row was refused. ControlData reads the rate columns of this row to lock
    ''' the categories the plan already has.
    ''' </summary>
    Private viaDgvRow As DataGridViewRow
    ''' <summary>
    ''' While True, both "check all" handlers return at once. dgUnitType_CellClick raises it while
    ''' it syncs chkAllUnitType from a single row click, so that syncing the header box does not
    ''' push its state back onto every row.
    ''' </summary>
    Private _DataGridBinded As Boolean = False
    ''' <summary>
    ''' Plan row most recently ticked by a click, or -1 when none is. When New_row_Verify refuses a
    ''' row it re-ticks this row, but only when the stored value is above zero.
    ''' </summary>
    Private intLastPlanRow As Integer

    '' Plan type grid columns
    Private Const COL_SELECT As Integer = 0
    ''' <summary>
    ''' Column indexes shared by both grids. Index 0 is the tick box. In dgPlanType, columns 3 to 8
    ''' hold the rates a plan already carries, and a value above zero there means "already set" to
    ''' ControlData and New_row_Verify. dgUnitType is read only through the select, code and name
    ''' columns.
    ''' </summary>
    Private Const COL_CODE As Integer = 1
    Private Const COL_NAME As Integer = 2
    Private Const COL_BASE_RATE As Integer = 3
    Private Const COL_CHILD_RATE As Integer = 4
    Private Const COL_TEEN_RATE As Integer = 5
    Private Const COL_ADULT_RATE As Integer = 6
    Private Const COL_INFANT_RATE As Integer = 7
    Private Const COL_PET_RATE As Integer = 8
    Private Const COL_LAST As Integer = 9

    ''' <summary>
    ''' True for the whole of ShowLastRecord, so the From-date ValueChanged and combo
    ''' SelectedIndexChanged handlers ignore the values the reset assigns. The Finally there clears
    ''' it even if the reset throws.
    ''' </summary>
    Private PropagatingChange As Boolean
    Private dtDetail As DataTable
    ''' <summary>
    ''' Last From date accepted by toDate_Changed; it becomes the MinDate of the To picker.
    ''' ShowLastRecord resets it to the reference date.
    ''' </summary>
    Private dtmLastFromDate As DateTime
    ''' <summary>
    ''' Mode index of the first combo selection the user makes while this is still 0. ComboValueSet
    ''' copies it into any rate combo that is enabled while still on index 0. ShowLastRecord resets
    ''' it to 0.
    ''' </summary>
    Private intBaseRate_Perce As Integer
    ''' <summary>
    ''' Latched True by InsertParamToProPaga when a command reports failure. After that every
    ''' further insert is skipped, and UpdateCorrespondence shows the failure message and stops.
    ''' Only ShowLastRecord clears it.
    ''' </summary>
    Private ErrorSave As Boolean
    ''' <summary>
    ''' Created at the end of ShowLastRecord. Its ExecuteCommand returns a Boolean, and
    ''' UpdateCorrespondence and InsertParamToProPaga branch on that result.
    ''' </summary>
    Private vbPropagatemanu As DailyActivityReport
    ''' <summary>
    ''' Scratch range filled by the date-shortcut buttons before they assign the two pickers.
    ''' </summary>
    Private CurrentToDate As DateTime
    Private CurrentFromDate As DateTime
    ''' <summary>
    ''' Chooses the unit-grid query in ConfigureUnitGrid, whether the "Hrd" parameter rows are
    ''' written, which INSERT shape InsertParamToProPaga builds, which follow-up command runs, and
    ''' whether a CRS request is sent.
    ''' </summary>
    Private bUpdateMode As Boolean
#End Region

    Public Function GetUpdateMode() As Boolean
        Return bUpdateMode
    End Function

    ''' <summary>
    ''' Changing the mode does not rebind anything by itself. ConfigureUnitGrid, which is public,
    ''' and the write path read the flag the next time they run.
    ''' </summary>
    Public Sub SetUpdateMode(ByVal value As Boolean)
        bUpdateMode = value
    End Sub

#Region "Function - Sub"

    ''' <summary>
    ''' Puts the form back to its empty state and rebinds both grids. It runs on load and after each
    ''' Update click, so every selection and typed rate is discarded once an update finishes.
    ''' </summary>
    Private Sub ShowLastRecord()
        Dim bFlag As Boolean
        Try
            bFlag = False
            PropagatingChange = True
            ErrorSave = False
            chkRate.Checked = False
            chkAdultRate.Checked = False
            chkChildRate.Checked = False
            chkTeenRate.Checked = False
            chkPetRate.Checked = False
            chkInfantRate.Checked = False
            ' Run after the boxes are cleared so that the permission string can disable the
            ' categories this user may not set; SetControlRate only ever disables.
            SetControlRate()
            ' Zero uses the same mask TextBox_Leave applies, so every rate box always shows two
            ' decimals.
            txtBaseRate.Text = Format(0, "##,###,###,##0.00")
            txtAdultRate.Text = Format(0, "##,###,###,##0.00")
            txtChildRate.Text = Format(0, "##,###,###,##0.00")
            txtTeenRate.Text = Format(0, "##,###,###,##0.00")
            txtPetRate.Text = Format(0, "##,###,###,##0.00")
            txtInfantRate.Text = Format(0, "##,###,###,##0.00")

            ' Cleared before the combos are refilled, so the next mode the user picks becomes the
            ' remembered default again.
            intBaseRate_Perce = 0
            ' Each rate combo is refilled, set to index 0 and disabled; it is enabled again only
            ' through its checkbox in CheckChanged_Click.
            SetControl_BaseLevel(Me.cboBaseRate_Perce)
            SetControl_BaseLevel(Me.cboAdultRate)
            SetControl_BaseLevel(Me.cboChildRate)
            SetControl_BaseLevel(Me.cboPetRate)
            SetControl_BaseLevel(Me.cboTeenRate)
            SetControl_BaseLevel(Me.cboInfantRate)

            dtmLastFromDate = AppState.ReferenceDate
            chkAllUnitType.Checked = False
            ' Re-arms both "check all" handlers in case an earlier click left the guard set.
            _DataGridBinded = False

            ' Rebinding drops all row ticks, so viaDgvRow and intLastPlanRow refer to rows of the
            ' old binding until the next plan click sets them again.
            Call LoadPlanTypeGrid()
            Call ConfigureUnitGrid()
            ' Places each header checkbox over the first column header: vertically at the grid top
            ' plus half the header height minus 5, and 3 pixels in from the left edge. For
            ' example, a grid at Y = 40 with a 30-pixel header gives Top = 40 + 15 − 5 = 50.
            chkAllUnitType.Top = dgUnitType.Location.Y + (dgUnitType.ColumnHeadersHeight / 2) - 5
            chkAllUnitType.Left = dgUnitType.Location.X + 3
            chkAllPlanType.Top = dgPlanType.Location.Y + (dgPlanType.ColumnHeadersHeight / 2) - 5
            chkAllPlanType.Left = dgPlanType.Location.X + 3
            hgUnitType.ValuesPrimary.Heading = Replace(hgUnitType.ValuesPrimary.Heading, "", AppState.AppName)
            hgPlanType.ValuesPrimary.Heading = Replace(hgPlanType.ValuesPrimary.Heading, "", AppState.ContactEmail)
            LoadDay()
            ' Created only after every earlier step has succeeded; if one of them throws, the
            ' Catch skips this line and the field keeps its previous value.
            vbPropagatemanu = New DailyActivityReport
        Catch ex As Exception
            AppState.HandleError(strModule & "ShowLastRecord", ex.Message, "")
        Finally
            PropagatingChange = False
        End Try

    End Sub

    ''' <summary>
    ''' Colours a weekday checkbox red when the matching slot of AppState.CodeSource equals the rm
    ''' constant for that day. Slots 0 to 6 map to Sunday through Saturday. A shorter array throws
    ''' at the first missing slot, which is reported, and the colours already set stay.
    ''' </summary>
    Private Sub LoadDay()
        Try
            If CStr(AppState.CodeSource(0)) = rm.SUNDAY Then
                chkSunday.StateNormal.ShortText.Color1 = Color.Red
            End If
            If CStr(AppState.CodeSource(1)) = rm.MONDAY Then
                chkMonDay.StateNormal.ShortText.Color1 = Color.Red
            End If
            If CStr(AppState.CodeSource(2)) = rm.TUESDAY Then
                chkTuesDay.StateNormal.ShortText.Color1 = Color.Red
            End If
            If CStr(AppState.CodeSource(3)) = rm.WEDNESDAY Then
                chkWednesday.StateNormal.ShortText.Color1 = Color.Red
            End If
            If CStr(AppState.CodeSource(4)) = rm.THURSDAY Then
                chkThrusday.StateNormal.ShortText.Color1 = Color.Red
            End If
            If CStr(AppState.CodeSource(5)) = rm.FRIDAY Then
                chkFriday.StateNormal.ShortText.Color1 = Color.Red
            End If
            If CStr(AppState.CodeSource(6)) = rm.SATURDAY Then
                chkSaturday.StateNormal.ShortText.Color1 = Color.Red
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "LoadDay", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes which rate categories may be chosen for the given plan row. All six boxes are
    ''' enabled first, then the permission string disables some, then, unless the plan code is 1,
    ''' every category whose column in the row is above zero is disabled and unticked. Finally each
    ''' text box follows its checkbox's Checked state. For example, a row with code 5, adult rate 50
    ''' and other rates 0 leaves adult locked and every other permitted category open.
    ''' </summary>
    Private Sub ControlData(ByVal vbDataGridView As DataGridViewRow)
        Try
            chkRate.Enabled = True
            chkAdultRate.Enabled = True
            chkChildRate.Enabled = True
            chkTeenRate.Enabled = True
            chkInfantRate.Enabled = True
            chkPetRate.Enabled = True

            SetControlRate()
            ' Plan code 1 skips the lock-out, so every permitted category stays selectable for it.
            If vbDataGridView.Cells(COL_CODE).Value <> 1 Then
                ' Val reads the leading numeric part of the cell text, so an empty or non-numeric
                ' cell counts as zero and leaves that category open.
                If Val(vbDataGridView.Cells(COL_BASE_RATE).Value) > 0 Then
                    chkRate.Enabled = False
                    chkRate.Checked = False
                End If
                If Val(vbDataGridView.Cells(COL_ADULT_RATE).Value) > 0 Then
                    chkAdultRate.Enabled = False
                    chkAdultRate.Checked = False
                End If
                If Val(vbDataGridView.Cells(COL_CHILD_RATE).Value) > 0 Then
                    chkChildRate.Enabled = False
                    chkChildRate.Checked = False
                End If
                If Val(vbDataGridView.Cells(COL_INFANT_RATE).Value) > 0 Then
                    chkInfantRate.Enabled = False
                    chkInfantRate.Checked = False
                End If
                If Val(vbDataGridView.Cells(COL_TEEN_RATE).Value) > 0 Then
                    chkTeenRate.Enabled = False
                    chkTeenRate.Checked = False
                End If
                If Val(vbDataGridView.Cells(COL_PET_RATE).Value) > 0 Then
                    chkPetRate.Enabled = False
                    chkPetRate.Checked = False
                End If
            End If
            ' Only the text boxes are synced here; the mode combos keep their enabled state until
            ' the checkbox is clicked.
            txtAdultRate.Enabled = chkAdultRate.Checked
            txtChildRate.Enabled = chkChildRate.Checked
            txtTeenRate.Enabled = chkTeenRate.Checked
            txtPetRate.Enabled = chkPetRate.Checked
            txtBaseRate.Enabled = chkRate.Checked
            txtInfantRate.Enabled = chkInfantRate.Checked
        Catch ex As Exception
            AppState.HandleError(strModule & "ControlData", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the form in a fixed order and stops at the first failure with a warning: at least one
    ''' weekday, at least one rate category, at least one plan row, at least one unit row, and then
    ''' the percentage ceilings. Any exception is reported and also yields False, so Update never
    ''' writes after an error here.
    ''' </summary>
    Private Function CheckData() As Boolean
        Try
            If Not chkMonDay.Checked And Not chkTuesDay.Checked And Not chkWednesday.Checked And _
            Not chkThrusday.Checked And Not chkFriday.Checked And Not chkSaturday.Checked And Not chkSunday.Checked Then
                zaldetiaMsgBox.Show(strMessageWeekDays, AppState.AppTitle, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                Return False
            End If

            If Not chkRate.Checked And Not chkAdultRate.Checked And Not chkChildRate.Checked And Not chkTeenRate.Checked _
            And Not chkPetRate.Checked And Not chkInfantRate.Checked Then
                zaldetiaMsgBox.Show(strMessageRates, AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                chkRate.Focus()
                Return False
            End If

            If SalesHelpers.CountCheckedRows(dgPlanType) < 1 Then
                zaldetiaMsgBox.Show(strMessagePlanType, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                Return False
            End If

            If SalesHelpers.CountCheckedRows(dgUnitType) < 1 Then
                zaldetiaMsgBox.Show(strMessageRoomType & AppState.AppName & strSelectOneRoom, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                Return False
            End If

            ' With the combo on index 4 a value above 100 is refused; for example, 150 with index
            ' 4 raises the warning and moves focus to the box, while 150 with index 0 passes.
            If chkRate.Checked = True And Me.cboBaseRate_Perce.SelectedIndex = 4 And Val(txtBaseRate.Text) > 100 Then
                zaldetiaMsgBox.Show(strMessagePecentCheck, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                txtBaseRate.Focus()
                Return False
            End If
            If chkAdultRate.Checked = True And cboAdultRate.SelectedIndex = 4 And Val(txtAdultRate.Text) > 100 Then
                zaldetiaMsgBox.Show(strMessagePecentCheck, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                txtAdultRate.Focus()
                Return False
            End If
            If chkChildRate.Checked = True And cboChildRate.SelectedIndex = 4 And Val(txtChildRate.Text) > 100 Then
                zaldetiaMsgBox.Show(strMessagePecentCheck, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                txtChildRate.Focus()
                Return False
            End If
            If chkTeenRate.Checked = True And cboTeenRate.SelectedIndex = 4 And Val(txtTeenRate.Text) > 100 Then
                zaldetiaMsgBox.Show(strMessagePecentCheck, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                txtTeenRate.Focus()
                Return False
            End If
            If chkPetRate.Checked = True And cboPetRate.SelectedIndex = 4 And Val(txtPetRate.Text) > 100 Then
                zaldetiaMsgBox.Show(strMessagePecentCheck, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                txtPetRate.Focus()
                Return False
            End If
            ' The infant category is the only one that also caps index 1 at 100.
            If chkInfantRate.Checked = True And (cboInfantRate.SelectedIndex = 4 Or cboInfantRate.SelectedIndex = 1) And Val(txtInfantRate.Text) > 100 Then
                zaldetiaMsgBox.Show(strMessagePecentCheck, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                txtInfantRate.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            AppState.HandleError(strModule & "CheckData", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills a rate combo and disables it. Because the Insert at 0 runs after the four Adds, the
    ''' final order is 0 strInclude, 1 gaComboSurcharge, 2 gaComboDiscount, 3 gsTax, 4 gsService.
    ''' CheckData, CheckLevelControl and UpdateCorrespondence all rely on these indexes.
    ''' </summary>
    Private Sub SetControl_BaseLevel(ByRef vbBaseRate_Perce As KryptonComboBox)
        Try
            With vbBaseRate_Perce
                .Items.Clear()
                .Items.Add(gaComboSurcharge & AppState.CurrencySymbol)
                .Items.Add(gaComboDiscount & AppState.CurrencySymbol)
                .Items.Add(gsTax)
                .Items.Add(gsService)
                .Items.Insert(0, strInclude & AppState.CurrencySymbol)
                .SelectedIndex = 0
                .Enabled = False
            End With
        Catch ex As Exception
            AppState.HandleError(strModule & "SetControl_BaseLevel", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gives a newly enabled combo the remembered mode. It only acts when the combo is enabled and
    ''' still on index 0; for example, with 2 remembered, a child combo just enabled at 0 moves to
    ''' 2. The change raises CBOSelect, which does not overwrite the remembered value because it is
    ''' no longer 0.
    ''' </summary>
    Private Sub ComboValueSet(ByRef vbBaseRate_Perce As KryptonComboBox)
        Try
            If vbBaseRate_Perce.Enabled And vbBaseRate_Perce.SelectedIndex = 0 Then
                vbBaseRate_Perce.SelectedIndex = intBaseRate_Perce
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "ComboValueSet", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Event - User"
    ''' <summary>
    ''' Sets up the window, the date pickers' format and limits, and then calls ShowLastRecord. The
    ''' wait cursor is restored in Finally even if setup fails.
    ''' </summary>
    Private Sub RoomRateForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome
            ' Above 96 DPI the header paddings are pulled in by negative values on every side.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hgDateMonth.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgDateMonth.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgPlanType.StateCommon.HeaderPrimary.Content.Padding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgUnitType.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                gbTop.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgDays.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
                hgDays.StateCommon.HeaderPrimary.ButtonPadding = New System.Windows.Forms.Padding(-1, -2, -1, -2)
            End If
            Cursor = Cursors.WaitCursor
            With dtpFromDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' The From picker may start at the last closed date in internet mode without a CRS
                ' licence, and otherwise at the reference date. The To picker always starts at the
                ' reference date; toDate_Changed raises its floor later.
                If AppState.IsInternetMode And Not AppState.IsCrsLicensed Then
                    .MinDate = AppState.LastClosedDate
                Else
                    .MinDate = AppState.ReferenceDate
                End If
                .Value = AppState.ReferenceDate
                ' The From picker stops one day before LastBackupDate while the To picker may
                ' reach LastBackupDate itself, so a valid range always has room for at least its
                ' end date.
                .MaxDate = AppState.LastBackupDate.AddDays(-1)
            End With

            With dtpToDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .MinDate = AppState.ReferenceDate
                .Value = AppState.ReferenceDate
                .MaxDate = AppState.LastBackupDate
            End With
            Call ShowLastRecord()
        Catch ex As Exception
            AppState.HandleError(strModule & "RoomRateForm_Load", ex.Message, "")
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Shared Click handler for the six rate checkboxes. It dispatches on the late-bound
    ''' sender.Name, enables or disables the category's text box and mode combo to match Checked,
    ''' and then lets ComboValueSet apply the remembered mode. Unticking disables the combo but
    ''' keeps its index.
    ''' </summary>
    Private Sub CheckChanged_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRate.Click, chkAdultRate.Click, _
        chkChildRate.Click, chkTeenRate.Click, chkInfantRate.Click, chkPetRate.Click
        Try
            Dim objName As Object = sender.Name
            If objName = "chkAdultRate" Then
                txtAdultRate.Enabled = chkAdultRate.Checked
                cboAdultRate.Enabled = chkAdultRate.Checked
                Call ComboValueSet(cboAdultRate)
            ElseIf objName = "chkChildRate" Then
                txtChildRate.Enabled = chkChildRate.Checked
                cboChildRate.Enabled = chkChildRate.Checked
                Call ComboValueSet(cboChildRate)
            ElseIf objName = "chkTeenRate" Then
                txtTeenRate.Enabled = chkTeenRate.Checked
                cboTeenRate.Enabled = chkTeenRate.Checked
                Call ComboValueSet(cboTeenRate)
            ElseIf objName = "chkPetRate" Then
                txtPetRate.Enabled = chkPetRate.Checked
                cboPetRate.Enabled = chkPetRate.Checked
                Call ComboValueSet(cboPetRate)
            ElseIf objName = "chkRate" Then
                txtBaseRate.Enabled = chkRate.Checked
                cboBaseRate_Perce.Enabled = chkRate.Checked
                Call ComboValueSet(cboBaseRate_Perce)
            ElseIf objName = "chkInfantRate" Then
                txtInfantRate.Enabled = chkInfantRate.Checked
                cboInfantRate.Enabled = chkInfantRate.Checked
                Call ComboValueSet(cboInfantRate)
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "CheckChanged_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the day boxes and the btnAll button spec consistent. A click on btnAll ticks all seven
    ''' days when btnAll reads Unchecked and clears them otherwise. A click on a single day sets
    ''' btnAll to Unchecked when all seven are ticked and to Checked otherwise. UpdateCorrespondence
    ''' builds a weekday list only when btnAll is not Unchecked.
    ''' </summary>
    Private Sub DayCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTuesDay.Click, chkSaturday.Click, chkWednesday.Click, _
        chkFriday.Click, chkSunday.Click, chkThrusday.Click, chkMonDay.Click, btnAll.Click
        Try
            If TypeOf sender Is ButtonSpec Then
                Dim bCheck As Boolean = IIf(btnAll.Checked = ButtonCheckState.Unchecked, True, False)
                chkMonDay.Checked = bCheck
                chkTuesDay.Checked = bCheck
                chkWednesday.Checked = bCheck
                chkThrusday.Checked = bCheck
                chkFriday.Checked = bCheck
                chkSaturday.Checked = bCheck
                chkSunday.Checked = bCheck
            ElseIf chkMonDay.Checked And chkTuesDay.Checked And chkWednesday.Checked And chkThrusday.Checked And chkThrusday.Checked _
                And chkFriday.Checked And chkSaturday.Checked And chkSunday.Checked Then
                btnAll.Checked = ButtonCheckState.Unchecked
            Else
                btnAll.Checked = ButtonCheckState.Checked
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "DayCheck_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validate, write, then reset. ShowLastRecord runs whenever UpdateCorrespondence returns,
    ''' including after it has shown a failure message and left early.
    ''' </summary>
    Private Sub Updateclick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            If Not CheckData() Then
                Exit Sub
            End If
            Call UpdateCorrespondence()
            ShowLastRecord()
        Catch ex As Exception
            AppState.HandleError(strModule & "Updateclick", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Handles the From picker changing, despite its name. Resets are ignored. Otherwise it records
    ''' the new From date, pulls the To date up to it when To is earlier, and makes it the To
    ''' picker's minimum. For example, with To on the 10th and From moved to the 12th, To becomes
    ''' the 12th and cannot go back below it.
    ''' </summary>
    Private Sub toDate_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFromDate.ValueChanged
        Dim DaysCountPlus As Integer = 0
        Try
            If PropagatingChange Then
                Exit Sub
            End If
            DaysCountPlus = DateDiff(DateInterval.Day, dtmLastFromDate, dtpToDate.Value.Date)
            dtmLastFromDate = dtpFromDate.Value.Date
            If dtpFromDate.Value > dtpToDate.Value Then dtpToDate.Value = dtpFromDate.Value
            dtpToDate.MinDate = dtmLastFromDate
        Catch ex As Exception
            AppState.HandleError(strModule & "toDate_Changed", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Re-masks a rate box when it loses focus. Val takes the leading numeric part, so "12.5" shows
    ''' as "12.50" and "abc" as "0.00". Exceptions here are swallowed without a report.
    ''' </summary>
    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPetRate.LostFocus, txtInfantRate.LostFocus, txtTeenRate.LostFocus, _
        txtChildRate.LostFocus, txtAdultRate.LostFocus, txtBaseRate.LostFocus
        Dim vbFormat As Object = Nothing
        Try
            If TypeOf sender Is KryptonTextBox Then
                vbFormat = sender
                vbFormat.Text = Format(Val(vbFormat.Text), "##,###,###,##0.00")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Setting Handled to True drops the key, so the helper's result decides which characters reach
    ''' the six rate boxes.
    ''' </summary>
    Private Sub KeyPress_Press(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPetRate.KeyPress, txtInfantRate.KeyPress, txtTeenRate.KeyPress, _
        txtChildRate.KeyPress, txtAdultRate.KeyPress, txtBaseRate.KeyPress
        Try
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, sender, True, False)
        Catch ex As Exception
            AppState.HandleError(strModule & "KeyPress_Press", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the first mode the user picks in any rate combo while the stored value is 0; later
    ''' picks are not recorded until ShowLastRecord resets it. Resets are ignored through
    ''' PropagatingChange, so the index-0 assignments in SetControl_BaseLevel never count. Choosing
    ''' index 0 leaves the value at 0, so the next pick is recorded instead.
    ''' </summary>
    Private Sub CBOSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBaseRate_Perce.SelectedIndexChanged, cboTeenRate.SelectedIndexChanged, _
        cboInfantRate.SelectedIndexChanged, cboAdultRate.SelectedIndexChanged, cboChildRate.SelectedIndexChanged, cboPetRate.SelectedIndexChanged
        Dim cbo As Object = Nothing
        Try
            If PropagatingChange Then
                Exit Sub
            End If
            If TypeOf sender Is KryptonComboBox AndAlso intBaseRate_Perce = 0 Then
                intBaseRate_Perce = sender.SelectedIndex
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "CBOSelect", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same validation and write as Updateclick, but the form closes instead of resetting.
    ''' </summary>
    Private Sub btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateClose.Click
        Try
            If Not CheckData() Then
                Exit Sub
            End If
            Call UpdateCorrespondence()
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strModule & "btn_Click", ex.Message, "")
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' From is set first: its handler lowers the To picker's minimum to the reference date, which
    ''' lets To then take that date even when an earlier range had raised the minimum.
    ''' </summary>
    Private Sub btnToday_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToday.Click
        dtpFromDate.Value = AppState.ReferenceDate
        dtpToDate.Value = AppState.ReferenceDate
    End Sub

#Region "Event - DayWeekMonthYear"

    ''' <summary>
    ''' Sets the range from the reference date to the end of the week as the code derives it from
    ''' AppState.CodeSource. It finds the 1-based slot of the first gsSunday entry, and the 1-based
    ''' slot and count of the gsSaturday entries. When those do not line up, the end slot becomes
    ''' the 0-based index of the first entry that is not gsSunday. The end slot is then measured
    ''' against the reference date's weekday (Sunday = 1).
    ''' </summary>
    Private Sub cmdThisWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeek.Click
        Dim i As Integer
        Dim iFirstWorkingDay As Integer
        Dim iLastWorkingDay As Integer
        Dim iNoOfDaysExcludingTo As Integer
        Dim iNoOfWorkingDays As Integer
        Dim iDayOfWeekForTodate As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSunday Then
                    iFirstWorkingDay = i + 1
                    Exit For
                End If
            Next
            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSaturday Then
                    iLastWorkingDay = i + 1
                    iNoOfWorkingDays = iNoOfWorkingDays + 1
                End If
            Next

            If (iFirstWorkingDay + iNoOfWorkingDays - 1) <> iLastWorkingDay Then
                For i = 0 To AppState.CodeSource.Length - 1 Step 1
                    If CStr(AppState.CodeSource(i)) <> gsSunday Then
                        iLastWorkingDay = i
                        Exit For
                    End If
                Next
            End If

            iDayOfWeekForTodate = Weekday(AppState.ReferenceDate, vbSunday)
            ' Days from the reference date to the end slot, wrapping into the next week when the
            ' slot is earlier. For example, end slot 7 with a Wednesday (4) gives 3, so To is
            ' Saturday; end slot 1 with a Wednesday gives 7 − 4 + 1 = 4.
            If iLastWorkingDay >= iDayOfWeekForTodate Then
                iNoOfDaysExcludingTo = iLastWorkingDay - iDayOfWeekForTodate
            Else
                iNoOfDaysExcludingTo = 7 - iDayOfWeekForTodate + iLastWorkingDay
            End If
            CurrentFromDate = AppState.ReferenceDate
            CurrentToDate = DateAdd(DateInterval.Day, iNoOfDaysExcludingTo, AppState.ReferenceDate)
            dtpFromDate.Value = CurrentFromDate
            dtpToDate.Value = CurrentToDate
        Catch ex As Exception
            AppState.HandleError(strModule & "cmdThisWeek_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same end-of-week derivation as cmdThisWeek_Click, then takes the seven days after
    ''' it.
    ''' </summary>
    Private Sub cmdNextWeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextWeek.Click
        Dim i As Integer
        Dim iFirstWorkingDay As Integer
        Dim iLastWorkingDay As Integer
        Dim iNoOfDaysExcludingTo As Integer
        Dim iNoOfWorkingDays As Integer
        Dim iDayOfWeekForTodate As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSunday Then
                    iFirstWorkingDay = i + 1
                    Exit For
                End If
            Next

            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSaturday Then
                    iLastWorkingDay = i + 1
                    iNoOfWorkingDays = iNoOfWorkingDays + 1
                End If
            Next

            If (iFirstWorkingDay + iNoOfWorkingDays - 1) <> iLastWorkingDay Then
                For i = 0 To AppState.CodeSource.Length - 1 Step 1
                    If CStr(AppState.CodeSource(i)) <> gsSunday Then
                        iLastWorkingDay = i
                        Exit For
                    End If
                Next
            End If

            iDayOfWeekForTodate = Weekday(AppState.ReferenceDate, vbSunday)
            If iLastWorkingDay >= iDayOfWeekForTodate Then
                iNoOfDaysExcludingTo = iLastWorkingDay - iDayOfWeekForTodate
            Else
                iNoOfDaysExcludingTo = 7 - iDayOfWeekForTodate + iLastWorkingDay
            End If

            ' Starts the day after this week's end and runs six more days; for example, with 3
            ' days left in the week, From is the reference date + 4 and To is the reference date +
            ' 10.
            CurrentFromDate = DateAdd(DateInterval.Day, iNoOfDaysExcludingTo + 1, AppState.ReferenceDate)
            CurrentToDate = DateAdd(DateInterval.Day, iNoOfDaysExcludingTo + 7, AppState.ReferenceDate)
            dtpFromDate.Value = CurrentFromDate
            dtpToDate.Value = CurrentToDate
        Catch ex As Exception
            AppState.HandleError(strModule & "cmdNextWeek_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Finds this week's weekend block, shifted to the next week. The block is iNoOfWorkingDays
    ''' days long and ends at the end slot derived the same way as in cmdThisWeek_Click; the final
    ''' seven-day shift moves it one week ahead.
    ''' </summary>
    Private Sub btnNextWeekEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextWeekEnd.Click
        Dim i As Integer
        Dim iFirstWorkingDay As Integer
        Dim iNoOfWorkingDays As Integer
        Dim iDayOfWeekForTodate As Integer
        Dim iLastWorkingDay As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSunday Then
                    iFirstWorkingDay = i + 1
                    Exit For
                End If
            Next

            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSaturday Then
                    iLastWorkingDay = i + 1
                    iNoOfWorkingDays = iNoOfWorkingDays + 1
                End If
            Next

            iDayOfWeekForTodate = Weekday(AppState.ReferenceDate, vbSunday)
            If (iFirstWorkingDay + iNoOfWorkingDays - 1) <> iLastWorkingDay Then
                For i = 0 To AppState.CodeSource.Length - 1 Step 1
                    If CStr(AppState.CodeSource(i)) <> gsSunday Then
                        iLastWorkingDay = i
                        Exit For
                    End If
                Next
            End If

            ' For example, with end slot 7, a block of 2 and a Wednesday (4), the gap of 3 is not
            ' below 2, so From is the reference date + (7 − 4 − 2 + 1) = Friday and To is
            ' Saturday. A Saturday reference gives a gap of 0, so From is Friday (the reference
            ' date − 1) with one more day to Saturday. Both results are then moved seven days
            ' ahead.
            If iLastWorkingDay >= iDayOfWeekForTodate Then
                If iLastWorkingDay - iDayOfWeekForTodate < iNoOfWorkingDays Then
                    If iLastWorkingDay - iDayOfWeekForTodate = 0 Then
                        CurrentFromDate = AppState.ReferenceDate.AddDays(-1)
                        iNoOfWorkingDays = iNoOfWorkingDays - 1
                    Else
                        CurrentFromDate = AppState.ReferenceDate
                        iNoOfWorkingDays = iLastWorkingDay - iDayOfWeekForTodate
                    End If
                    CurrentToDate = CurrentFromDate.AddDays(iNoOfWorkingDays)
                Else
                    CurrentFromDate = AppState.ReferenceDate.AddDays(iLastWorkingDay - iDayOfWeekForTodate - iNoOfWorkingDays + 1)
                    CurrentToDate = CurrentFromDate.AddDays(iNoOfWorkingDays - 1)
                End If
            Else
                ' The end slot falls before today, so the block is measured from the start of next
                ' week: 7 − today + (end − block) + 1 days ahead.
                CurrentFromDate = DateAdd(DateInterval.Day, 7 - iDayOfWeekForTodate + (iLastWorkingDay - iNoOfWorkingDays) + 1, AppState.ReferenceDate)
                CurrentToDate = CurrentFromDate.AddDays(iNoOfWorkingDays - 1)
            End If
            dtpFromDate.Value = CurrentFromDate.AddDays(7)
            dtpToDate.Value = CurrentToDate.AddDays(7)
        Catch ex As Exception
            AppState.HandleError(strModule & "btnNextWeekEnd_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the range from the reference date to the last day of its month. When the reference date
    ''' is already the last day, the range runs to the end of the next month instead. For example,
    ''' 10 April gives 30 − 10 = 20 days, so To is 30 April; 31 January with a 28-day February gives
    ''' 31 January + 28 = 28 February.
    ''' </summary>
    Private Sub cmdThisMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisMonth.Click
        Try
            ' Taken from the reference date, so it does not depend on the From date left by the
            ' previous date button.
            Dim dtmNextMonth As DateTime = DateAdd(DateInterval.Month, 1, AppState.ReferenceDate)
            Dim iDaysthisMonth As Integer = Date.DaysInMonth(Year(dtmNextMonth), Month(dtmNextMonth))
            CurrentFromDate = AppState.ReferenceDate
            If CurrentFromDate.Day = Date.DaysInMonth(Year(CurrentFromDate), Month(CurrentFromDate)) Then
                CurrentToDate = DateAdd(DateInterval.Day, iDaysthisMonth, CurrentFromDate)
            Else
                Dim strInt As Integer = Date.DaysInMonth(Year(CurrentFromDate), Month(CurrentFromDate)) - CurrentFromDate.Day
                CurrentToDate = DateAdd(DateInterval.Day, strInt, CurrentFromDate)
            End If
            dtpFromDate.Value = CurrentFromDate
            dtpToDate.Value = CurrentToDate
        Catch ex As Exception
            AppState.HandleError(strModule & "cmdThisMonth_Click", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same weekend-block derivation as btnNextWeekEnd_Click, but for the current week and without
    ''' the final shift. On the last day of the block the range is that single day.
    ''' </summary>
    Private Sub btnThisWeekEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThisWeekEnd.Click
        Dim i As Integer
        Dim iFirstWorkingDay As Integer
        Dim iNoOfWorkingDays As Integer
        Dim iDayOfWeekForTodate As Integer
        Dim iLastWorkingDay As Integer
        Try
            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSunday Then
                    iFirstWorkingDay = i + 1
                    Exit For
                End If
            Next

            For i = 0 To AppState.CodeSource.Length - 1 Step 1
                If CStr(AppState.CodeSource(i)) = gsSaturday Then
                    iLastWorkingDay = i + 1
                    iNoOfWorkingDays = iNoOfWorkingDays + 1
                End If
            Next

            iDayOfWeekForTodate = Weekday(AppState.ReferenceDate, vbSunday)
            If (iFirstWorkingDay + iNoOfWorkingDays - 1) <> iLastWorkingDay Then
                For i = 0 To AppState.CodeSource.Length - 1 Step 1
                    If CStr(AppState.CodeSource(i)) <> gsSunday Then
                        iLastWorkingDay = i
                        Exit For
                    End If
                Next
            End If

            If iLastWorkingDay >= iDayOfWeekForTodate Then
                ' Already inside the block: the range runs from today to the block's end; for
                ' example, a Saturday reference with end slot 7 gives From = To = the reference
                ' date.
                If iLastWorkingDay - iDayOfWeekForTodate < iNoOfWorkingDays Then
                    CurrentFromDate = AppState.ReferenceDate
                    iNoOfWorkingDays = iLastWorkingDay - iDayOfWeekForTodate
                    CurrentToDate = CurrentFromDate.AddDays(iNoOfWorkingDays)
                Else
                    CurrentFromDate = AppState.ReferenceDate.AddDays(iLastWorkingDay - iDayOfWeekForTodate - iNoOfWorkingDays + 1)
                    CurrentToDate = CurrentFromDate.AddDays(iNoOfWorkingDays - 1)
                End If
            Else
                CurrentFromDate = DateAdd(DateInterval.Day, 7 - iDayOfWeekForTodate + (iLastWorkingDay - iNoOfWorkingDays) + 1, AppState.ReferenceDate)
                CurrentToDate = CurrentFromDate.AddDays(iNoOfWorkingDays - 1)
            End If
            ' Keeps the start from falling before the reference date, which the From picker may
            ' not allow.
            If CurrentFromDate < AppState.ReferenceDate Then CurrentFromDate = AppState.ReferenceDate
            dtpFromDate.Value = CurrentFromDate
            dtpToDate.Value = CurrentToDate
        Catch ex As Exception
            AppState.HandleError(strModule & "btnThisWeekEnd_Click", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets the range from the reference date to 31 December of the same year.
    ''' </summary>
    Private Sub btnCurrentYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendarYear.Click
        Try
            CurrentFromDate = AppState.ReferenceDate
            CurrentToDate = DateSerial(CurrentFromDate.Year, 12, 31)
            dtpFromDate.Value = CurrentFromDate
            dtpToDate.Value = CurrentToDate
        Catch ex As Exception
            AppState.HandleError(strModule & "btnCurrentYear_Click", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' On hover, shows the label's own text as a balloon tooltip; after an update, that text is the
    ''' comma-joined list of plan names that were written.
    ''' </summary>
    Private Sub btnLastDateUpdateClickPlanType(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLastUpdatePlanType.MouseHover
        Try
            With ToolTip
                .IsBalloon = True
                .ToolTipIcon = ToolTipIcon.None
                .ShowAlways = False
                .ToolTipTitle = "Click Button"
                .SetToolTip(lblLastUpdatePlanType, lblLastUpdatePlanType.Text)
            End With
        Catch ex As Exception
            AppState.HandleError(strModule & "btnLastDateUpdateClickPlanType", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same balloon tooltip for the list of unit names written by the last update, with
    ''' AppState.AppName in the title.
    ''' </summary>
    Private Sub btnLastDateUpdateClickRoomType(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLastUpdateroomType.MouseHover
        Try
            With ToolTip
                .IsBalloon = True
                .ToolTipIcon = ToolTipIcon.None
                .ShowAlways = False
                .ToolTipTitle = "Click Button to show " & AppState.AppName & ""
                .SetToolTip(lblLastUpdateroomType, lblLastUpdateroomType.Text)
            End With
        Catch ex As Exception
            AppState.HandleError(strModule & "btnLastDateUpdateClickRoomType", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the range to one year from the reference date, capping To at LastBackupDate, which is
    ''' the To picker's maximum.
    ''' </summary>
    Private Sub btnCurrentDateYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCurrentDateYear.Click
        Try
            CurrentFromDate = AppState.ReferenceDate
            CurrentToDate = AppState.ReferenceDate.AddYears(1)
            dtpFromDate.Value = CurrentFromDate
            dtpToDate.Value = IIf(CurrentToDate.Date <= AppState.LastBackupDate.Date, CurrentToDate, AppState.LastBackupDate)
        Catch ex As Exception
            AppState.HandleError(strModule & "btnCurrentDateYear_Click", ex.ToString, "")
        End Try
    End Sub
#End Region

#Region "Sub - Function Delcare"
    ''' <summary>
    ''' Applies AppState.RatePermissions one character at a time: positions 1 to 5 govern adult,
    ''' teen, child, infant and pet, and a "0" disables that checkbox. For example, "10110" disables
    ''' teen and pet. Characters after the fifth are ignored, the base rate is never affected, and
    ''' nothing is ever re-enabled here, so callers enable the boxes first.
    ''' </summary>
    Private Sub SetControlRate()
        Dim i As Integer
        Try
            For i = 1 To Len(AppState.RatePermissions)
                If Mid(AppState.RatePermissions, i, 1) = "0" Then
                    Select Case i
                        Case 1
                            chkAdultRate.Enabled = False
                        Case 2
                            chkTeenRate.Enabled = False
                        Case 3
                            chkChildRate.Enabled = False
                        Case 4
                            chkInfantRate.Enabled = False
                        Case 5
                            chkPetRate.Enabled = False
                    End Select
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(strModule & "SetControlRate", ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the plan grid and hides every column except the tick box and the name, which takes the
    ''' remaining width. The hidden rate columns stay readable to ControlData and New_row_Verify.
    ''' </summary>
    Private Sub LoadPlanTypeGrid()
        Dim strSQL As String
        Try
            strSQL = ""
            strSQL = ""
            DatabaseModule.BindGridFromQuery(strSQL, dgPlanType, True)
            With dgPlanType
                .Columns(COL_CODE).Visible = False
                .Columns(COL_BASE_RATE).Visible = False
                .Columns(COL_CHILD_RATE).Visible = False
                .Columns(COL_TEEN_RATE).Visible = False
                .Columns(COL_ADULT_RATE).Visible = False
                .Columns(COL_INFANT_RATE).Visible = False
                .Columns(COL_PET_RATE).Visible = False
                .Columns(COL_LAST).Visible = False
                .Columns(COL_NAME).Width = SalesHelpers.CalculateGridRemainingWidth(dgPlanType, 2, 4)
                .Columns(COL_NAME).HeaderText = AppState.ContactEmail
            End With
        Catch ex As Exception
            AppState.HandleError(strModule & "LoadPlanTypeGrid", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the unit grid with a query chosen by bUpdateMode, and hides the code and base-rate
    ''' columns. The header text becomes AppState.AppName, because the Replace swaps the whole
    ''' placeholder.
    ''' </summary>
    Public Sub ConfigureUnitGrid()
        Dim strSQL As String = ""
        Try
            If bUpdateMode Then
                strSQL = ""
            Else
                strSQL = ""
            End If
            DatabaseModule.BindGridFromQuery(strSQL, dgUnitType, True)
            With dgUnitType
                .Columns(COL_CODE).Visible = False
                .Columns(COL_BASE_RATE).Visible = False
                .Columns(COL_NAME).Width = SalesHelpers.CalculateGridRemainingWidth(dgUnitType, 2, 4)
                .Columns(COL_NAME).HeaderText = "{UnitType}".Replace("{UnitType}", AppState.AppName)
            End With
        Catch ex As Exception
            AppState.HandleError(strModule & "ConfigureUnitGrid", ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Updated"

    ''' <summary>
    ''' Writes the chosen rates for every checked plan row × checked unit row. For each pair, every
    ''' ticked category writes a parameter row for the stored value, plus an "Hrd" row for the typed
    ''' value when not in update mode. Follow-up commands then run, and PlanRateEdit runs for plan
    ''' code 1. Once all pairs succeed, the written plan and unit names go to the two labels and the
    ''' success message is shown. A failure shows a warning and returns before the labels change.
    ''' </summary>
    Private Sub UpdateCorrespondence()
        Dim strName As String = ""
        Dim strInsert As String = ""
        Dim strWeekDay As String = ""
        Dim strPlantName As String = ""
        Dim strUnitTypeCode As String = ""
        Dim strDateFrom As String = ""
        Dim strDateTo As String = ""
        Dim iIndex As Integer = 0
        Dim valueInput As Double = 0
        Dim valueBase As Double = 0
        Dim dic As Dictionary(Of String, String) = Nothing
        Dim dateNow As DateTime
        Dim dtmTemp As DateTime
        If AppSettings.ShowParameters Then
            dtmTemp = CDate(CStr(AppState.ReferenceDate) & " " & Format(Now, AppState.ShortTimePattern))
            dtmTemp = AppState.ApplyTimeOffset(dtmTemp)
            dateNow = dtmTemp
        Else
            dateNow = CDate(CStr(AppState.ReferenceDate) & " " & DateTime.Now.ToShortTimeString())
        End If
        Dim i As Integer
        Dim j As Integer
        Dim BL As CrsRequestService
        Dim k As Integer
        Try
            ' Both dates are formatted once and reused for every pair.
            strDateFrom = DateFormatting.FormatDate(CStr(Me.dtpFromDate.Value.Date), False, True, True)
            strDateTo = DateFormatting.FormatDate(CStr(Me.dtpToDate.Value.Date), False, True, True)
            dic = New Dictionary(Of String, String)

            dic.Clear()
            dic.Add(BNGAY_BAT_DAU, strDateFrom)
            dic.Add(BNGAY_KET_THUC, strDateTo)

            ' Stays empty when btnAll is Unchecked, which goes with all seven days being ticked.
            ' Otherwise it lists the ticked days from Sunday to Saturday joined by strcomma; for
            ' example, Monday and Friday give gsSMonday & strcomma & gsSFriday.
            strWeekDay = ""
            If btnAll.Checked <> ButtonCheckState.Unchecked Then
                If chkSunday.Checked Then
                    CornerReplace(strWeekDay, gsSSunday)
                End If
                If chkMonDay.Checked Then
                    CornerReplace(strWeekDay, gsSMonday)
                End If
                If chkTuesDay.Checked Then
                    CornerReplace(strWeekDay, gsSTuesday)
                End If
                If chkWednesday.Checked Then
                    CornerReplace(strWeekDay, gsSWednesday)
                End If
                If chkThrusday.Checked Then
                    CornerReplace(strWeekDay, gsSThursday)
                End If
                If chkFriday.Checked Then
                    CornerReplace(strWeekDay, gsSFriday)
                End If
                If chkSaturday.Checked Then
                    CornerReplace(strWeekDay, gsSSaturday)
                End If
            End If
            For i = 0 To dgPlanType.Rows.Count - 1 Step 1
                If dgPlanType.Rows(i).Cells(COL_SELECT).Value = True Then
                    ' Dictionary.Add throws on a repeated key, so the dictionary is emptied here
                    ' per plan row and again after each pair before the date, plan and unit keys
                    ' are added anew.
                    dic.Clear()
                    ' Builds the comma-joined list of plan names shown in lblLastUpdatePlanType
                    ' after a successful run.
                    If strPlantName = "" Then
                        strPlantName = strPlantName + dgPlanType.Rows(i).Cells(COL_NAME).Value.ToString.Trim
                    Else
                        strPlantName = strPlantName + ", " + dgPlanType.Rows(i).Cells(COL_NAME).Value.ToString.Trim
                    End If
                    For j = 0 To dgUnitType.Rows.Count - 1 Step 1
                        If dgUnitType.Rows(j).Cells(COL_SELECT).Value = True Then
                            dic.Add(BNGAY_BAT_DAU, strDateFrom)
                            dic.Add(BNGAY_KET_THUC, strDateTo)
                            dic.Add(BPLAN_CODE, dgPlanType.Rows(i).Cells(COL_CODE).Value)
                            dic.Add(BROOMTYPECODE, dgUnitType.Rows(j).Cells(COL_CODE).Value)
                            ' The stored value is derived from the typed one. When
                            ' IsSearchCaseSensitive is set, OffsetX is positive and the mode is
                            ' not index 3 or 4, the stored value is 100 × input / (100 + OffsetX),
                            ' rounded to two decimals through Format. For example, input 110 with
                            ' OffsetX 10 stores 100.00, and input 100 stores 90.91. Otherwise both
                            ' are equal.
                            If chkRate.Checked Then
                                iIndex = cboBaseRate_Perce.SelectedIndex
                                valueInput = Val(txtBaseRate.Text)
                                If AppState.IsSearchCaseSensitive And AppState.OffsetX > 0 And iIndex <> 3 And iIndex <> 4 Then
                                    valueBase = (100 * valueInput / (100 + AppState.OffsetX))
                                    valueBase = Format(valueBase, "##,###,###,##0.00")
                                Else
                                    valueBase = valueInput
                                End If
                                ' Keys build up in the dictionary across categories, so each
                                ' insert call sees every key added so far for this pair. The first
                                ' call also adds BDATEFROM and BDATETO, which later calls then
                                ' leave as they are.
                                dic.Add(BBaseLevelHrd, valueInput)
                                CheckLevelControl(strInsert, BBaseLevelHrd, cboBaseRate_Perce)
                                ' The typed-value row is written only in insert mode; the row for
                                ' the derived value below is written in both modes.
                                If bUpdateMode = False Then
                                    InsertParamToProPaga(strInsert, dic, strWeekDay)
                                End If

                                dic.Add(BBaseLevel, valueBase)
                                CheckLevelControl(strInsert, BBaseLevel, cboBaseRate_Perce)
                                InsertParamToProPaga(strInsert, dic, strWeekDay)
                            End If
                            If chkAdultRate.Checked Then
                                iIndex = cboAdultRate.SelectedIndex
                                valueInput = Val(txtAdultRate.Text)
                                If AppState.IsSearchCaseSensitive And AppState.OffsetX > 0 And iIndex <> 3 And iIndex <> 4 Then
                                    valueBase = (100 * valueInput / (100 + AppState.OffsetX))
                                    valueBase = Format(valueBase, "##,###,###,##0.00")
                                Else
                                    valueBase = valueInput
                                End If
                                dic.Add(BADULTLevelHrd, valueInput)
                                CheckLevelControl(strInsert, BADULTLevelHrd, cboAdultRate)
                                If bUpdateMode = False Then
                                    InsertParamToProPaga(strInsert, dic, strWeekDay)
                                End If

                                dic.Add(BADULTLevel, valueBase)
                                CheckLevelControl(strInsert, BADULTLevel, cboAdultRate)
                                InsertParamToProPaga(strInsert, dic, strWeekDay)
                            End If
                            If chkChildRate.Checked Then
                                iIndex = cboChildRate.SelectedIndex
                                valueInput = Val(txtChildRate.Text)
                                If AppState.IsSearchCaseSensitive And AppState.OffsetX > 0 And iIndex <> 3 And iIndex <> 4 Then
                                    valueBase = (100 * valueInput / (100 + AppState.OffsetX))
                                    valueBase = Format(valueBase, "##,###,###,##0.00")
                                Else
                                    valueBase = valueInput
                                End If

                                dic.Add(BCHILDLevelHrd, valueInput)
                                CheckLevelControl(strInsert, BCHILDLevelHrd, cboChildRate)
                                If bUpdateMode = False Then
                                    InsertParamToProPaga(strInsert, dic, strWeekDay)
                                End If

                                dic.Add(BCHILDLevel, valueBase)
                                CheckLevelControl(strInsert, BCHILDLevel, cboChildRate)
                                InsertParamToProPaga(strInsert, dic, strWeekDay)
                            End If
                            If chkTeenRate.Checked Then
                                iIndex = cboTeenRate.SelectedIndex
                                valueInput = Val(txtTeenRate.Text)
                                If AppState.IsSearchCaseSensitive And AppState.OffsetX > 0 And iIndex <> 3 And iIndex <> 4 Then
                                    valueBase = (100 * valueInput / (100 + AppState.OffsetX))
                                    valueBase = Format(valueBase, "##,###,###,##0.00")
                                Else
                                    valueBase = valueInput
                                End If

                                dic.Add(BTEENLEVELHrd, valueInput)
                                CheckLevelControl(strInsert, BTEENLEVELHrd, cboTeenRate)
                                If bUpdateMode = False Then
                                    InsertParamToProPaga(strInsert, dic, strWeekDay)
                                End If

                                dic.Add(BTEENLEVEL, valueBase)
                                CheckLevelControl(strInsert, BTEENLEVEL, cboTeenRate)
                                InsertParamToProPaga(strInsert, dic, strWeekDay)
                            End If
                            If chkInfantRate.Checked Then
                                iIndex = cboInfantRate.SelectedIndex
                                valueInput = Val(txtInfantRate.Text)
                                If AppState.IsSearchCaseSensitive And AppState.OffsetX > 0 And iIndex <> 3 And iIndex <> 4 Then
                                    valueBase = (100 * valueInput / (100 + AppState.OffsetX))
                                    valueBase = Format(valueBase, "##,###,###,##0.00")
                                Else
                                    valueBase = valueInput
                                End If
                                dic.Add(BINFANTLEVELHrd, valueInput)
                                CheckLevelControl(strInsert, BINFANTLEVELHrd, cboInfantRate)
                                If bUpdateMode = False Then
                                    InsertParamToProPaga(strInsert, dic, strWeekDay)
                                End If

                                dic.Add(BINFANTLEVEL, valueBase)
                                CheckLevelControl(strInsert, BINFANTLEVEL, cboInfantRate)
                                InsertParamToProPaga(strInsert, dic, strWeekDay)
                            End If
                            If chkPetRate.Checked Then
                                iIndex = cboPetRate.SelectedIndex
                                valueInput = Val(txtPetRate.Text)
                                If AppState.IsSearchCaseSensitive And AppState.OffsetX > 0 And iIndex <> 3 And iIndex <> 4 Then
                                    valueBase = (100 * valueInput / (100 + AppState.OffsetX))
                                    valueBase = Format(valueBase, "##,###,###,##0.00")
                                Else
                                    valueBase = valueInput
                                End If
                                dic.Add(BPetLevelHrd, valueInput)
                                CheckLevelControl(strInsert, BPetLevelHrd, cboPetRate)

                                If bUpdateMode = False Then
                                    InsertParamToProPaga(strInsert, dic, strWeekDay)
                                End If

                                dic.Add(BPetLevel, valueBase)
                                CheckLevelControl(strInsert, BPetLevel, cboPetRate)
                                InsertParamToProPaga(strInsert, dic, strWeekDay)

                            End If

                            ' A latched failure from any category stops the whole run: later pairs
                            ' are not processed, and the labels are left as they were.
                            If Not ErrorSave Then
                                ' For plan code 1 the dictionary is rebuilt with only the dates
                                ' and the unit code, and the weekday list is appended to the
                                ' command when one was built. On success PlanRateEdit runs for
                                ' this unit; on failure the warning is shown and the method
                                ' returns. The two branches differ only in the message they show.
                                If dgPlanType.Rows(i).Cells(COL_CODE).Value = 1 And Not bUpdateMode Then
                                    strName = UpdatePros
                                    dic.Clear()
                                    If strWeekDay <> "" AndAlso strWeekDay <> "" Then
                                        strName = strName + "" + strWeekDay + ""
                                    End If
                                    dic.Add(BDate_From, strDateFrom)
                                    dic.Add(BDATE_TO, strDateTo)
                                    dic.Add("@RoomTypeCode", dgUnitType.Rows(j).Cells(COL_CODE).Value)
                                    If vbPropagatemanu.ExecuteCommand(strName, dic) Then
                                        PlanRateEdit(strDateFrom, strDateTo, CInt(dgUnitType.Rows(j).Cells(COL_CODE).Value))
                                    Else
                                        zaldetiaMsgBox.Show(CloseForm, _
                                                       AppState.AppTitle, _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Warning)
                                        Exit Sub
                                    End If
                                ElseIf bUpdateMode And dgPlanType.Rows(i).Cells(COL_CODE).Value = 1 Then
                                    strName = UpdatePros
                                    dic.Clear()
                                    If strWeekDay <> "" AndAlso strWeekDay <> "" Then
                                        strName = strName + "" + strWeekDay + ""
                                    End If
                                    dic.Add(BDate_From, strDateFrom)
                                    dic.Add(BDATE_TO, strDateTo)
                                    dic.Add("@RoomTypeCode", dgUnitType.Rows(j).Cells(COL_CODE).Value)
                                    If vbPropagatemanu.ExecuteCommand(strName, dic) Then
                                        PlanRateEdit(strDateFrom, strDateTo, CInt(dgUnitType.Rows(j).Cells(COL_CODE).Value))
                                    Else
                                        zaldetiaMsgBox.Show(CheckUpdateFailed, _
                                                       AppState.AppTitle, _
                                                       MessageBoxButtons.OK, _
                                                       MessageBoxIcon.Warning)
                                        Exit Sub
                                    End If
                                End If
                            Else
                                zaldetiaMsgBox.Show(CheckUpdateFailed, _
                                AppState.AppTitle, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                                Exit Sub
                            End If

                            ' Uses whatever the dictionary holds at this point: the dates and unit
                            ' code for plan code 1, or the accumulated category keys for any other
                            ' plan.
                            If Not ErrorSave And Not bUpdateMode Then
                                strName = UpdateProsRecordNew
                                vbPropagatemanu.ExecuteCommand(strName, dic)
                            ElseIf Not ErrorSave And bUpdateMode Then
                                strName = UpdateProsRecordEdit
                                vbPropagatemanu.ExecuteCommand(strName, dic)
                            End If

                            ' Sent only when licensed, in insert mode and with no failure. Plan
                            ' code 1 is passed as plan 0, and any other plan passes its own code.
                            If AppState.IsCrsLicensed And Not ErrorSave And Not bUpdateMode Then
                                BL = New CrsRequestService
                                If dgPlanType.Rows(i).Cells(COL_CODE).Value = 1 Then
                                    BL.RequestUnitTypeRates(dtpFromDate.Value, dtpToDate.Value, CInt(dgUnitType.Rows(j).Cells(COL_CODE).Value), 0, False, "", strWeekDay)
                                Else
                                    BL.RequestUnitTypeRates(dtpFromDate.Value, dtpToDate.Value, CInt(dgUnitType.Rows(j).Cells(COL_CODE).Value), CInt(dgPlanType.Rows(i).Cells(COL_CODE).Value), False, "", strWeekDay)
                                End If
                                BL = Nothing
                            End If

                            dic.Clear()
                        End If
                    Next
                    dic.Clear()
                End If
            Next

            ' Builds the comma-joined unit-name list for lblLastUpdateroomType, the same way the
            ' plan names are built.
            For k = 0 To dgUnitType.Rows.Count - 1 Step 1
                If dgUnitType.Rows(k).Cells(COL_SELECT).Value = True Then
                    If strUnitTypeCode = "" Then
                        strUnitTypeCode = strUnitTypeCode + dgUnitType.Rows(k).Cells(COL_NAME).Value.ToString.Trim
                    Else
                        strUnitTypeCode = strUnitTypeCode + ", " + dgUnitType.Rows(k).Cells(COL_NAME).Value.ToString.Trim
                    End If

                End If
            Next
            lblLastUpdatePlanType.Text = strPlantName
            lblLastUpdateroomType.Text = strUnitTypeCode

            lblLastUpdatePlanType.StateCommon.ShortText.Color1 = Color.Red
            lblLastUpdateroomType.StateCommon.ShortText.Color1 = Color.Red
            zaldetiaMsgBox.Show(strMessageUpdateSucess, _
                           AppState.AppTitle, _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Warning)

        Catch ex As Exception
            ' An exception skips the label update and the success message.
            AppState.HandleError(strModule & "UpdateCorrespondence", ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Appends a value to a list string, using strcomma as separator once the string is non-empty;
    ''' for example, "" with A gives "A", then A with B gives A &amp; strcomma &amp; B.
    ''' </summary>
    Private Sub CornerReplace(ByRef strName As String, ByVal strValue As String)
        Try
            If strName <> "" Then
                strName = strName + strcomma + strValue
            Else
                strName = strValue
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the expression text for one parameter from its key name and the combo's mode index.
    ''' For example, key K at index 2 gives "K*(1+K/100)K", index 1 gives "K*(1-K/100)K", and index
    ''' 0 gives K &amp; strCorner &amp; K. Any other index, such as -1 with nothing selected, leaves
    ''' the result empty, which InsertParamToProPaga treats as nothing to write.
    ''' </summary>
    Private Sub CheckLevelControl(ByRef strInsert As String, ByVal strName As String, ByVal cbo As KryptonComboBox)
        Try
            strInsert = ""
            Select Case cbo.SelectedIndex
                Case 2
                    strInsert = strName & "*(1+" & strName & "/100)" & strName
                Case 1
                    strInsert = strName & "*(1-" & strName & "/100)" & strName
                Case 3
                    strInsert = strName & "" & strName & "" & strName & ""
                Case 4
                    strInsert = strName & "" & strName & "" & strName & ""
                Case 0
                    strInsert = strName & strCorner & strName
            End Select
        Catch ex As Exception
            AppState.HandleError(strModule & "CheckLevelControl", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Writes one parameter row through vbPropagatemanu. It does nothing once ErrorSave is set or
    ''' when the expression is empty. The INSERT text joins mvParamenterTable, the expression, the
    ''' client module id and the weekday list; insert mode names the columns and update mode does
    ''' not. A False result latches ErrorSave. An exception is only reported and leaves ErrorSave as
    ''' it was.
    ''' </summary>
    Private Sub InsertParamToProPaga(ByVal strInsert As String, ByVal dicParamterValue As Dictionary(Of String, String), ByVal sqlString As String)
        Dim dateNow As DateTime
        Dim strSQLPara As String = ""
        Dim dtmTemp As DateTime
        If AppSettings.ShowParameters Then
            dtmTemp = CDate(Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
            dtmTemp = AppState.ApplyTimeOffset(dtmTemp)
            dateNow = dtmTemp
        Else
            dateNow = CDate(CStr(AppState.ReferenceDate) & " " & DateTime.Now.ToShortTimeString())
        End If
        Dim dtmParam As DateTime
        Try
            If ErrorSave Or strInsert = "" Then
                Exit Sub
            End If

            If Not bUpdateMode Then
                strSQLPara = "INSERT INTO " & mvParamenterTable & " (Name,Value,DateFrom,DateTo,DateCreate) VALUES ('@" & strInsert & strCorner & CStr(AppState.ClientModuleId) & ""
                If sqlString <> "" Then
                    strSQLPara = strSQLPara + strCorner + sqlString + ")"
                End If
            Else
                strSQLPara = "INSERT INTO " & mvParamenterTable & " VALUES ('@" & strInsert & strCorner & CStr(AppState.ClientModuleId) & ""
                If sqlString <> "" Then
                    strSQLPara = strSQLPara + strCorner + sqlString + Chr(34)
                End If
            End If

            ' Adds the two timestamp entries to the caller's dictionary, which is the same object
            ' the caller holds, so they are added once per pair. With ShowParameters set, the
            ' start is the reference date plus the offset clock time and the end is today plus the
            ' offset clock time.
            If Not dicParamterValue.ContainsKey(BDATEFROM) Then
                If AppSettings.ShowParameters Then
                    dtmParam = CDate(Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                    dtmParam = AppState.ApplyTimeOffset(dtmParam)
                    dicParamterValue.Add(BDATEFROM, DateFormatting.FormatDateRange(dtmParam, dtmParam))
                    dtmParam = CDate(Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                    dtmParam = AppState.ApplyTimeOffset(dtmParam)
                    dicParamterValue.Add(BDATETO, DateFormatting.FormatDateRange(dtmParam, dtmParam))
                Else
                    dicParamterValue.Add(BDATEFROM, DateFormatting.FormatDateRange(AppState.ReferenceDate, Now))
                    dicParamterValue.Add(BDATETO, DateFormatting.FormatDateRange(Now, Now))
                End If
            End If
            If vbPropagatemanu.ExecuteCommand(strSQLPara, dicParamterValue) Then
                Exit Sub
            Else
                ErrorSave = True
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "InsertParamToProPaga", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reads rows through a reader on AppState.DbConnection. For each row whose six level values
    ''' are not all zero, it runs a statement chosen by bUpdateMode, with the current timestamps,
    ''' the client module id, the unit code, the row's plan code and the date range as values. Rows
    ''' with all six levels at zero are skipped. The Finally closes the reader on every path.
    ''' </summary>
    Private Sub PlanRateEdit(ByVal strDateFrom As String, ByVal strDateTo As String, ByVal intUnitTypeCode As Integer)
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader
        Dim dic As Dictionary(Of String, String)
        Dim dateNow As DateTime
        Dim intLevel1 As Integer
        Dim intLevel2 As Integer
        Dim intLevel3 As Integer
        Dim intLevel4 As Integer
        Dim intLevel5 As Integer
        Dim intLevel6 As Integer
        Dim intPlanCode As Integer
        Dim strSQL As String = ""
        cmd = Nothing
        rdr = Nothing
        Dim dtmTemp As DateTime
        ' dateNow joins the reference date with the clock time. With ShowParameters set, the time
        ' is formatted with ShortTimePattern and shifted by ApplyTimeOffset.
        If AppSettings.ShowParameters Then
            dtmTemp = CDate(Format(AppState.ReferenceDate, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
            dtmTemp = AppState.ApplyTimeOffset(dtmTemp)
            dateNow = dtmTemp
        Else
            dateNow = CDate(CStr(AppState.ReferenceDate) & " " & DateTime.Now.ToShortTimeString())
        End If
        Dim dtmParam As DateTime
        Try
            dic = New Dictionary(Of String, String)
            strSQL = ""
            cmd = New SqlCommand
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .CommandText = strSQL
                rdr = .ExecuteReader()
            End With
            If rdr.HasRows Then
                While rdr.Read()
                    intLevel1 = CInt(rdr(""))
                    intLevel2 = CInt(rdr(""))
                    intLevel3 = CInt(rdr(""))
                    intLevel4 = CInt(rdr(""))
                    intLevel5 = CInt(rdr(""))
                    intLevel6 = CInt(rdr(""))
                    intPlanCode = CInt(rdr(""))
                    If intLevel1 <> 0 Or intLevel2 <> 0 Or intLevel3 <> 0 Or intLevel4 <> 0 Or intLevel5 <> 0 Or intLevel6 <> 0 Then
                        If Not bUpdateMode Then
                            strSQL = ""
                        Else
                            strSQL = ""
                        End If
                        ' Cleared per row so each execution gets only that row's values.
                        dic.Clear()
                        dic.Add("", DateFormatting.FormatDateRange(dateNow, dateNow))
                        If AppSettings.ShowParameters Then
                            dtmParam = CDate(Format(Now, AppState.dateFormat) & " " & Format(Now, AppState.ShortTimePattern))
                            dtmParam = AppState.ApplyTimeOffset(dtmParam)
                            dic.Add("", DateFormatting.FormatDateRange(dtmParam, dtmParam))
                        Else
                            dic.Add("", DateFormatting.FormatDateRange(DateTime.Now, DateTime.Now))
                        End If
                        dic.Add("", CStr(AppState.ClientModuleId))
                        dic.Add("", CStr(intUnitTypeCode))
                        dic.Add("", CStr(intPlanCode))
                        dic.Add("", strDateFrom)
                        dic.Add("", strDateTo)
                        DatabaseModule.ExecuteNonQueryWithParameters(strSQL, dic)
                    End If
                End While
            End If
            rdr.Close()
        Catch ex As Exception
            AppState.HandleError(strModule & "PlanRateEdit", ex.Message, "")
        Finally
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            rdr = Nothing
            cmd = Nothing
            dic = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Decides whether the ticked plan rows may be edited together. EditedFormattedValue is read,
    ''' so a tick still in edit counts. Each ticked row gets a signature of its rate column indexes:
    ''' "345678" for plan code 1 or for a row with no rates, and otherwise only the columns above
    ''' zero. A row is refused when it and the previous ticked row both have partial signatures, or
    ''' when its signature differs from the first ticked row's. Refusal unticks it, re-ticks
    ''' intLastPlanRow if above zero, and returns False.
    ''' </summary>
    Private Function New_row_Verify() As Boolean
        Dim strRates As String = ""
        Dim intPrevIndex As Integer
        Dim intPrevLength As Integer
        Dim strFirstRates As String = ""
        intPrevIndex = -1
        intPrevLength = 0
        viaDgvRow = Nothing
        Dim i As Integer
        Try
            For i = 0 To dgPlanType.Rows.Count - 1 Step 1
                If dgPlanType(COL_SELECT, i).EditedFormattedValue = True Then
                    If dgPlanType(COL_CODE, i).Value = 1 Then
                        ' For example, a row with only an adult rate gets "6". Ticking it after a
                        ' row with no rates ("345678") is refused because the signatures differ,
                        ' and ticking it after another "6" row is refused because both are
                        ' partial.
                        strRates = COL_BASE_RATE.ToString() & COL_CHILD_RATE.ToString() & COL_TEEN_RATE.ToString() & _
                                   COL_ADULT_RATE.ToString() & COL_INFANT_RATE.ToString() & COL_PET_RATE.ToString()
                    ElseIf dgPlanType.Rows(i).Cells(COL_BASE_RATE).Value = 0 And dgPlanType.Rows(i).Cells(COL_CHILD_RATE).Value = 0 _
                        And dgPlanType.Rows(i).Cells(COL_ADULT_RATE).Value = 0 And dgPlanType.Rows(i).Cells(COL_TEEN_RATE).Value = 0 _
                        And dgPlanType.Rows(i).Cells(COL_INFANT_RATE).Value = 0 And dgPlanType.Rows(i).Cells(COL_PET_RATE).Value = 0 Then
                        strRates = COL_BASE_RATE.ToString() & COL_CHILD_RATE.ToString() & COL_TEEN_RATE.ToString() & _
                                   COL_ADULT_RATE.ToString() & COL_INFANT_RATE.ToString() & COL_PET_RATE.ToString()
                    Else
                        If dgPlanType.Rows(i).Cells(COL_BASE_RATE).Value > 0 Then
                            strRates = strRates & COL_BASE_RATE.ToString()
                        End If
                        If dgPlanType.Rows(i).Cells(COL_CHILD_RATE).Value > 0 Then
                            strRates = strRates & COL_CHILD_RATE.ToString()
                        End If
                        If dgPlanType.Rows(i).Cells(COL_TEEN_RATE).Value > 0 Then
                            strRates = strRates & COL_TEEN_RATE.ToString()
                        End If
                        If dgPlanType.Rows(i).Cells(COL_ADULT_RATE).Value > 0 Then
                            strRates = strRates & COL_ADULT_RATE.ToString()
                        End If
                        If dgPlanType.Rows(i).Cells(COL_INFANT_RATE).Value > 0 Then
                            strRates = strRates & COL_INFANT_RATE.ToString()
                        End If
                        If dgPlanType.Rows(i).Cells(COL_PET_RATE).Value > 0 Then
                            strRates = strRates & COL_PET_RATE.ToString()
                        End If
                    End If
                    If intPrevLength < 6 And intPrevLength > 0 And strRates.Length < 6 And i <> 0 Then
                        viaDgvRow = Nothing
                        dgPlanType.Rows(i).Cells(COL_SELECT).Value = False
                        If intLastPlanRow > 0 Then
                            dgPlanType.Rows(intLastPlanRow).Cells(COL_SELECT).Value = True
                        End If
                        dgPlanType.RefreshEdit()
                        Return False
                    End If
                    ' Length is kept across unticked rows, so the partial test always compares
                    ' with the last ticked row.
                    intPrevLength = strRates.Length
                    If strFirstRates = "" Then
                        strFirstRates = strRates
                        viaDgvRow = dgPlanType.Rows(i)
                    Else
                        If strFirstRates <> strRates Then
                            viaDgvRow = Nothing
                            dgPlanType.Rows(i).Cells(COL_SELECT).Value = False
                            If intLastPlanRow > 0 Then
                                dgPlanType.Rows(intLastPlanRow).Cells(COL_SELECT).Value = True
                            End If
                            dgPlanType.RefreshEdit()
                            Return False
                        End If
                        ' On success this ends as the last ticked row, which ControlData then uses
                        ' for the lock-out.
                        viaDgvRow = dgPlanType.Rows(i)
                    End If
                End If
                strRates = ""
            Next
            Return True
        Catch ex As Exception
            AppState.HandleError(strModule & "New_row_Verify", ex.Message, "")
        End Try
    End Function

    ''' <summary>
    ''' Copies the header box's state to every unit row, unless dgUnitType_CellClick is syncing the
    ''' header itself.
    ''' </summary>
    Private Sub chkAllUnitType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllUnitType.CheckedChanged
        Try
            If _DataGridBinded Then Exit Sub
            SalesHelpers.SetColumnChecked(dgUnitType, chkAllUnitType.CheckState, COL_SELECT)
        Catch ex As Exception
            AppState.HandleError(strModule & "chkAll_Clickd", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the header box in step when a single tick cell is clicked. The value read here is
    ''' taken as the state before the click: True means the row is being cleared, so the header
    ''' clears. Otherwise the +1 counts this row; for example, with 5 rows and 4 already ticked, 4 +
    ''' 1 ≥ 5 ticks the header.
    ''' </summary>
    Private Sub dgUnitType_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgUnitType.CellClick
        Dim i As Integer
        Try

            If e.RowIndex = -1 Then Exit Sub
            i = e.ColumnIndex
            Select Case i
                Case 0
                    _DataGridBinded = True
                    If dgUnitType(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAllUnitType.Checked = False
                    Else
                        If SalesHelpers.CountCheckedRows(dgUnitType) + 1 >= dgUnitType.RowCount Then
                            chkAllUnitType.Checked = True
                        Else
                            chkAllUnitType.Checked = False
                        End If
                    End If
                    _DataGridBinded = False
            End Select
        Catch ex As Exception
            AppState.HandleError(strModule & "dgUnitType_CellClick", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Ticks or clears every plan row, then runs the same check as a single click. intLastPlanRow
    ''' is set to -1 first, so a refusal re-ticks nothing. The check stops at the first row it
    ''' refuses.
    ''' </summary>
    Private Sub chkAllPlanType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllPlanType.CheckedChanged
        Try
            If _DataGridBinded Then
                Exit Sub
            End If
            SalesHelpers.SetColumnChecked(dgPlanType, chkAllPlanType.CheckState, COL_SELECT)
            intLastPlanRow = -1
            If New_row_Verify() Then
                If Not viaDgvRow Is Nothing Then
                    ControlData(viaDgvRow)
                End If
            Else
                If zaldetiaMsgBox.Show(strMessageRowNotFound, _
                               AppState.AppTitle, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Asterisk) = DialogResult.OK Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "chkAllPlanType_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' After the check passes, it locks the categories of the last ticked row and remembers the
    ''' clicked row when it is now ticked. A refusal shows strMessageRowNotFound and returns.
    ''' </summary>
    Private Sub dgPlanType_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPlanType.CellContentClick
        Dim i As Integer
        Try
            If New_row_Verify() Then
                If Not viaDgvRow Is Nothing Then
                    ControlData(viaDgvRow)
                    If dgPlanType.Rows(e.RowIndex).Cells(COL_SELECT).EditedFormattedValue = True Then
                        intLastPlanRow = e.RowIndex
                    Else
                        intLastPlanRow = -1
                    End If
                End If
            Else
                If zaldetiaMsgBox.Show(strMessageRowNotFound, _
                                   AppState.AppTitle, _
                                   MessageBoxButtons.OK, _
                                   MessageBoxIcon.Asterisk) = DialogResult.OK Then
                    Exit Sub
                End If
            End If
            i = 0
            ' When no row is ticked, the loop finishes with i equal to the row count; for example,
            ' 3 rows give i = 3 and 3 − 1 = 2 = Count − 1. All six categories are then reopened
            ' subject to SetControlRate, and the text boxes follow Enabled rather than Checked.
            For i = 0 To dgPlanType.Rows.Count - 1 Step 1
                ' check có dòng nào được Check chưa
                If dgPlanType.Rows(i).Cells(COL_SELECT).EditedFormattedValue = True Then
                    Exit For
                End If
            Next
            If i - 1 = dgPlanType.Rows.Count - 1 Then
                chkAdultRate.Enabled = True
                chkRate.Enabled = True
                chkPetRate.Enabled = True
                chkInfantRate.Enabled = True
                chkTeenRate.Enabled = True
                chkChildRate.Enabled = True
                SetControlRate()
                txtAdultRate.Enabled = chkAdultRate.Enabled
                txtChildRate.Enabled = chkChildRate.Enabled
                txtInfantRate.Enabled = chkInfantRate.Enabled
                txtPetRate.Enabled = chkPetRate.Enabled
                txtTeenRate.Enabled = chkTeenRate.Enabled
                txtBaseRate.Enabled = chkRate.Enabled
            End If
        Catch ex As Exception
            AppState.HandleError(strModule & "dgPlanType_CellContentClick", ex.Message, "")
        End Try

    End Sub

End Class
