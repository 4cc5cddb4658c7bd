' Runs a modal dialog that creates new units by copying an existing one (first tab) or copies
' floors or a whole building (second tab). ShowWithSelection stores a unit id and opens the form.
' The Load handler relabels controls, creates reportData, fills every combo through InitializeForm
' and then preselects the stored unit in LoadSelection. Selection handlers cascade from building
' to floors, floors to unit types, types to unit numbers, and unit number to the grid of existing
' units; each handler is gated by formReady and GlobalState.IsCustomized. btnMakeUnits_Click
' checks the entries against dictionary fields that reportData refills just before each check,
' then saves the copies and closes the form.
Imports Microsoft.VisualBasic.Strings
Imports ZALDETIA.Libraries
Imports ELTETIX.Libraries
Imports App.Localization
Public Class UnitCopyForm2
    ''' <summary>
    ''' Created in the Load handler before InitializeForm, which needs it to fill the unit numbers,
    ''' and released in FormClosed. Every combo fill, grid load and save in this form goes through
    ''' it.
    ''' </summary>
    Private reportData As ReportDataAccess

    ''' <summary>
    ''' Gate read by most selection and click handlers, which return at once while it is False. Load
    ''' clears it, InitializeForm sets it once the combos are filled, LoadSelection clears it again
    ''' after preselecting, and the first Activated event sets it again.
    ''' </summary>
    Private formReady As Boolean

    ''' <summary>
    ''' Unit numbers as text keys, refilled by FillComboBoxFromQuery. btnMakeUnits_Click refills it
    ''' for the target building and floor, then treats any trimmed number found here as a clash.
    ''' </summary>
    Private existingUnits As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Floor names of the target building, refilled by LoadItemsByCode just before a floor copy is
    ''' checked for clashes.
    ''' </summary>
    Private existingFloors As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Filled by LoadItemsByName from the typed target building name. A trimmed name found here
    ''' stops a whole-building copy.
    ''' </summary>
    Private existingBuildings As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Unit id set by ShowWithSelection and read by LoadSelection during Load to preselect that
    ''' unit's building, floor, type, smoke setting and number.
    ''' </summary>
    Private selectionId As Integer
    ''' <summary>
    ''' Handed unchanged as the last argument of both SaveFloorCopies calls.
    ''' </summary>
    Private floorCopyFlag As Boolean = False
    ''' <summary>
    ''' InitializeComponent has to run before the Load handler touches the designer controls it
    ''' configures.
    ''' </summary>
    Public Sub New()

        InitializeComponent() 'don't forget!

    End Sub

    ''' <summary>
    ''' Use this instead of a plain ShowDialog when a unit should be preselected. selectionId has to
    ''' be set before the dialog opens, because LoadSelection reads it inside the Load handler.
    ''' </summary>
    Public Sub ShowWithSelection(ByVal flg As Integer)
        selectionId = flg
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the combos of both tabs. For LoadBuildings, LoadFloors and LoadCopyBuildings, index 0
    ''' targets the unit-copy controls and index 1 the floor-copy controls. formReady is still False
    ''' here, so the selection handlers these fills trigger return at once, and the unit-number list
    ''' is filled later in InitializeForm.
    ''' </summary>
    Private Sub LoadCombos()
        Try

            'building name
            LoadBuildings(0) 'bld
            LoadFloors(0) 'flr
            ' Runs before the smoke list below is filled, which is why LoadUnitTypes only adjusts
            ' the smoke index when that list has items.
            LoadUnitTypes() 'unit type
            LoadCopyBuildings(0)
            LoadCopyFloors()

            'copy from building name
            LoadBuildings(1) 'bld
            LoadFloors(1) 'flr
            LoadCopyBuildings(1)

            'smoke
            With Me.cboSmoke

                ' Clearing first keeps a repeated call from doubling the entries.
                .Items.Clear()

                ' The chosen position is passed to FillComboBoxFromQuery as the smoke filter.
                ' LoadSelection picks index 1 or 2 from the unit's smoking flag, and index 0 is
                ' the default set below.
                .Items.Add(ProcessMemoryHelper.ResolveName(63772))
                .Items.Add(ResourceHelper.GetLocalizedString(1028, ProcessMemoryHelper.ResolveName(63776)))
                .Items.Add(ResourceHelper.GetLocalizedString(1029, ProcessMemoryHelper.ResolveName(63780)))
                .Items.Add(ResourceHelper.GetLocalizedString(1030, ProcessMemoryHelper.ResolveName(63784)))
                .Items.Add(ResourceHelper.GetLocalizedString(1031, ProcessMemoryHelper.ResolveName(63788)))

                .SelectedIndex = 0
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Prepares the form for first display: fills the combos, sets default enabled and checked
    ''' states, and loads an empty grid. It fills the unit numbers directly because the gated
    ''' handlers skipped that during LoadCombos. Setting formReady near the end lets the final
    ''' SelectedIndex assignment run cboUnitNo_SelectedIndexChanged and load the grid for an
    ''' auto-picked unit.
    ''' </summary>
    Private Sub InitializeForm()

        Try
            LoadCombos() 'cbo

            ' Runs after LoadCombos, so this flag test, not the floor rule in LoadUnitTypes,
            ' decides whether the smoke filter starts enabled.
            Me.cboSmoke.Enabled = IIf(GlobalState.ShowTaxes Or GlobalState.ShowRates Or GlobalState.ShowDeposits Or GlobalState.ShowDiscounts, True, False)

            Me.btnMakeUnits.Enabled = False

            Me.chkFloorName.Checked = False

            Me.cboExistFloor.Enabled = False

            Me.btnSpecificFloor.Enabled = 2
            Me.btnRange4Floor.Enabled = 2

            Me.txtFromFloor.Enabled = False
            Me.txtToFloor.Enabled = False

            ' Loads unit numbers for the current type, building, floor and smoke index; the type
            ' and smoke handlers repeat this same call.
            reportData.FillComboBoxFromQuery(Me.cboUnitNo, Me.cboUnitType.SelectedValue, Me.existingUnits, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, Me.cboSmoke.SelectedIndex)
            ' Subtracting one leaves out the first list entry, which the auto-pick logic in this
            ' form never counts as a choice. With a first entry and unit 101 the count is 2, so
            ' the header reports 1.
            Me.hgRight.ValuesSecondary.Description = CStr(Me.cboUnitNo.Items.Count - 1) & ResourceHelper.GetLocalizedString(838, ProcessMemoryHelper.ResolveName(63792))


            ' Id 0 is the same value cboUnitNo_SelectedIndexChanged passes when no unit is chosen,
            ' so the grid starts as it would with nothing selected.
            reportData.FormatReportGrid(0, Me.dgExistingUnits)


            ' Must run before the date pickers below read GlobalState.StartDate and EndDate.
            GlobalState.LoadSessionDates()

            Me.dtpAddFrom.MinDate = GlobalState.EndDate
            Me.dtpAddFrom.MaxDate = GlobalState.StartDate
            Me.dtpAddFrom.Value = GlobalState.StartDate


            Me.dtpAddFromFloor.Value = GlobalState.StartDate

            ' These are the values btnMakeUnits_Click tests to tell range mode from the
            ' specific-list mode.
            Me.btnRange.Checked = 1
            Me.btnSpecificUnit.Checked = 2

            Me.btnRange4Floor.Checked = 1

            ' Order matters: SetRangeMode enables btnMakeUnits when the grid has rows, and
            ' EnableCopyControls(False) then turns it and the other copy inputs off until a unit
            ' is chosen.
            Me.SetRangeMode(True) 'range checked
            Me.EnableCopyControls(False)

            Me.formReady = True

            ' With exactly two items the single real entry is picked; otherwise index 0 stays
            ' selected and the user must choose. Because formReady is now True, this assignment
            ' runs the unit-number handler.
            If Me.cboUnitNo.Items.Count = 2 Then
                Me.cboUnitNo.SelectedIndex = 1
            Else
                Me.cboUnitNo.SelectedIndex = 0
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Only the unit range boxes select their whole text on focus; the floor boxes and the
    ''' specific-list box do not.
    ''' </summary>
    Private Sub AttachFocusHandlers()

        Try
            AddHandler txtFrom.GotFocus, AddressOf UiHelpers.SelectAllText
            AddHandler txtTo.GotFocus, AddressOf UiHelpers.SelectAllText

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when RecordExists finds no record for the value under the resolved query.
    ''' Returns False when a record exists or when an exception is logged.
    ''' </summary>
    Public Function ValidateEntry(ByVal value As Object) As Boolean

        Dim query As String

        Try

            query = ProcessMemoryHelper.ResolveName(63796)

            ValidateEntry = Not DataAccess.RecordExists(query, CStr(value), 0)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            ValidateEntry = False
        End Try

    End Function
    ''' <summary>
    ''' The block runs only while formReady is False, which is where LoadSelection leaves it when
    ''' Load finishes. So the block runs on the first activation and then sets the flag.
    ''' </summary>
    Private Sub UnitCopyForm2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If Not Me.formReady Then

            ' The checkbox appears only when the option is on, and the target building combo is
            ' then set to a width of 97.
            Me.chkCopyVirtualUnit.Visible = GlobalState.IsOptionEnabled

            If GlobalState.IsOptionEnabled Then
                Me.cboTargetBuildingName.Width = 97
            End If

            ' Two items means the unit was auto-picked, so the cursor goes straight to the range
            ' start box.
            If Me.cboUnitNo.Items.Count = 2 Then
                Me.txtFrom.Focus()
            End If
            Me.formReady = True

        End If

        Me.BringToFront()

    End Sub


    ''' <summary>
    ''' With reportData and the gate cleared, a reshown instance has to rebuild both in Load.
    ''' </summary>
    Private Sub UnitCopyForm2_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            reportData = Nothing
            Me.formReady = False

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Order matters. The text replacements and focus handlers come first, and reportData must
    ''' exist before InitializeForm fills the unit numbers. The tab index is set to 0 first because
    ''' EnableCopyControls and SetRangeMode act on whichever tab is selected. LoadSelection runs
    ''' last, so its assignments cascade through handlers that InitializeForm has already opened.
    ''' </summary>
    Private Sub UnitCopyForm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.formReady = False

            Me.Icon = My.Forms.FloorPlanForm.Icon

            'allow form chrome
            Me.AllowFormChrome = GlobalState.IsInitialized

            'get DPI 
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96.0F Then
                ' Above the standard 96 DPI, the header content and button paddings of both option
                ' groups are set to the negative values below.
                Me.hgOptions.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.hgOptions.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
                Me.hgOptions4Floor.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.hgOptions4Floor.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            ' Each replacement swaps a fixed resolved token in the designer text for
            ' GlobalState.PropertyUnitText, so captions follow the configured unit wording;
            ' lblUnitNo takes that text whole.
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(63800), GlobalState.PropertyUnitText)
            Me.tbpCopyUnit.Text = Replace(Me.tbpCopyUnit.Text, ProcessMemoryHelper.ResolveName(63804), GlobalState.PropertyUnitText)
            Me.hgLeft.ValuesPrimary.Heading = Replace(Me.hgLeft.ValuesPrimary.Heading, ProcessMemoryHelper.ResolveName(63808), GlobalState.PropertyUnitText)
            Me.lblUnitNo.Text = GlobalState.PropertyUnitText
            Me.lblUnitType.Text = Replace(Me.lblUnitType.Text, ProcessMemoryHelper.ResolveName(63812), GlobalState.PropertyUnitText)
            Me.lblPlanType.Text = GlobalState.UnitTypeText


            Me.hgRight.Text = Replace(Me.hgRight.Text, ProcessMemoryHelper.ResolveName(63816), GlobalState.PropertyUnitText)
            Me.hgOptions.ValuesPrimary.Heading = Replace(Me.hgOptions.ValuesPrimary.Heading, ProcessMemoryHelper.ResolveName(63820), GlobalState.PropertyUnitText)
            Me.btnSpecificUnit.Text = Replace(Me.btnSpecificUnit.Text, ProcessMemoryHelper.ResolveName(63824), GlobalState.PropertyUnitText)
            Me.btnMakeUnits.Text = Replace(Me.btnMakeUnits.Text, ProcessMemoryHelper.ResolveName(63828), GlobalState.PropertyUnitText)

            AttachFocusHandlers()


            reportData = New ReportDataAccess
            Me.tbCopy.SelectedIndex = 0
            InitializeForm()
            LoadSelection()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Switches the unit tab to range entry. SetRangeMode clears both range boxes, so clicking the
    ''' button again wipes what was typed.
    ''' </summary>
    Private Sub btnRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRange.Click

        Try

            If Not Me.formReady Then
                Exit Sub
            End If

            'exist unit
            Me.btnRange.Checked = 1
            Me.btnSpecificUnit.Checked = 2

            If Me.btnRange.Checked = 1 Then
                Me.txtFrom.Focus()
                SetRangeMode(True)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Turns the copy inputs of the selected tab on or off as a group. On the floor tab it also
    ''' sets chkFloorName to the same value. If that changes the box, chkFloorName_CheckedChanged
    ''' calls back here with the same value; the second pass leaves the box unchanged, so no further
    ''' event follows.
    ''' </summary>
    Private Sub EnableCopyControls(ByVal enabled As Boolean)
        Try
            Select Case Me.tbCopy.SelectedIndex

                Case 0

                    Me.cboBuildingNameCopy.Enabled = enabled

                    ' When the source floor value is 0, the target floor stays disabled whatever
                    ' enabled is. btnMakeUnits_Click then saves with floor 0.
                    If Me.cboFloorName.SelectedValue = 0 Then
                        Me.cboFloorNameCopy.Enabled = False
                    Else
                        Me.cboFloorNameCopy.Enabled = enabled
                    End If


                    If enabled Then

                        Me.btnRange.Enabled = 1
                        Me.btnSpecificUnit.Enabled = 1

                    Else
                        Me.btnRange.Enabled = 2
                        Me.btnSpecificUnit.Enabled = 2

                    End If

                    ' The range boxes and the make button follow the same flag, so no unit copy
                    ' can start before a source unit with grid rows opens them.
                    Me.txtFrom.Enabled = enabled
                    Me.txtTo.Enabled = enabled
                    Me.btnMakeUnits.Enabled = enabled

                Case 1

                    If enabled Then
                        Me.btnRange4Floor.Checked = 1
                        Me.btnRange4Floor.Enabled = 1

                        Me.btnSpecificFloor.Enabled = 1

                    Else
                        Me.btnRange4Floor.Checked = 2
                        Me.btnRange4Floor.Enabled = 2

                        Me.btnSpecificFloor.Enabled = 2

                    End If
                    Me.txtFromFloor.Enabled = enabled
                    Me.txtToFloor.Enabled = enabled
                    Me.btnMakeUnits.Enabled = enabled

                    ' Changing the box here raises chkFloorName_CheckedChanged, which updates the
                    ' button caption and the source floor combo.
                    Me.chkFloorName.Checked = enabled

            End Select
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows either the from/to boxes or the single list box of the selected tab, clears the boxes
    ''' of the mode being shown, and sets the matching hint in the options header.
    ''' </summary>
    Private Sub SetRangeMode(ByVal isRange As Boolean)

        Try
            Select Case Me.tbCopy.SelectedIndex

                Case 0
                    '================================================

                    Me.txtSpecificUnit.Visible = Not isRange

                    Me.lblRangeFrom.Visible = isRange
                    Me.txtFrom.Visible = isRange

                    Me.lblRangeTo.Visible = isRange
                    Me.txtTo.Visible = isRange


                    ' On the unit tab the make button follows whether the existing-units grid has
                    ' rows, whichever mode is shown.
                    If Me.dgExistingUnits.Rows.Count > 0 Then
                        Me.btnMakeUnits.Enabled = True
                    Else
                        Me.btnMakeUnits.Enabled = False
                    End If


                    ' Only the inputs of the mode being shown are cleared; the hidden box keeps
                    ' its text.
                    If isRange Then

                        Me.txtFrom.Text = ""
                        Me.txtTo.Text = ""
                        Me.hgOptions.ValuesSecondary.Description = Replace(ProcessMemoryHelper.ResolveName(63832), ProcessMemoryHelper.ResolveName(63836), GlobalState.PropertyUnitText)

                    Else


                        Me.txtSpecificUnit.Text = ""
                        Me.hgOptions.ValuesSecondary.Description = Replace(ProcessMemoryHelper.ResolveName(63840), ProcessMemoryHelper.ResolveName(63844), GlobalState.PropertyUnitText)
                    End If
                    '================================================
                Case 1
                    '================================================
                    Me.txtFloorName.Visible = Not isRange

                    Me.lblRangeFromFloor.Visible = isRange
                    Me.txtFromFloor.Visible = isRange

                    Me.lblRangeToFloor.Visible = isRange
                    Me.txtToFloor.Visible = isRange


                    If isRange Then

                        Me.txtFromFloor.Text = ""
                        Me.txtToFloor.Text = ""
                        Me.hgOptions4Floor.ValuesSecondary.Description = ResourceHelper.GetLocalizedString(881, ProcessMemoryHelper.ResolveName(63848))
                    Else
                        Me.txtFloorName.Text = ""
                        Me.hgOptions4Floor.ValuesSecondary.Description = ResourceHelper.GetLocalizedString(882, ProcessMemoryHelper.ResolveName(63852))
                    End If
            End Select

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' List-mode twin of btnRange_Click; SetRangeMode(False) empties the list box.
    ''' </summary>
    Private Sub btnSpecificUnit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSpecificUnit.Click

        Try
            If Not Me.formReady Then
                Exit Sub
            Else
                Me.btnRange.Checked = 2
                Me.btnSpecificUnit.Checked = 1

                If Me.btnSpecificUnit.Checked = 1 Then
                    Me.txtSpecificUnit.Focus()

                    SetRangeMode(False)

                End If
            End If


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the unit-number list for the new type using the current building, floor and smoke
    ''' filters, then refreshes the grid, the copy controls and the header count.
    ''' </summary>
    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged

        Try

            If Not Me.formReady Or GlobalState.IsCustomized Then
                Exit Sub
            End If

            'type changed
            reportData.FillComboBoxFromQuery(Me.cboUnitNo, Me.cboUnitType.SelectedValue, Me.existingUnits, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, Me.cboSmoke.SelectedIndex)

            If Me.cboUnitNo.Items.Count = 2 Then
                Me.cboUnitNo.SelectedIndex = 1
            Else
                Me.cboUnitNo.SelectedIndex = 0
            End If

            ' Called directly so the grid and copy controls follow the refilled list. It may run
            ' twice when the assignment above already raised the event.
            cboUnitNo_SelectedIndexChanged(Me.cboUnitNo, New System.EventArgs)

            Me.hgRight.ValuesSecondary.Description = CStr(Me.cboUnitNo.Items.Count - 1) & ResourceHelper.GetLocalizedString(838, ProcessMemoryHelper.ResolveName(63856))
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the grid of the chosen unit and opens the copy controls only when that grid has rows.
    ''' Choosing index 0 empties the grid, resets the range choice and closes the controls. A chosen
    ''' unit with an empty grid leaves the controls as they were.
    ''' </summary>
    Private Sub cboUnitNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitNo.SelectedIndexChanged
        Try
            If Not Me.formReady Or GlobalState.IsCustomized Then
                Exit Sub
            End If

            If Me.cboUnitNo.SelectedIndex > 0 Then

                reportData.FormatReportGrid(Me.cboUnitNo.SelectedValue, Me.dgExistingUnits)

                If Me.dgExistingUnits.Rows.Count > 0 Then

                    EnableCopyControls(True)
                End If


            Else
                reportData.FormatReportGrid(0, Me.dgExistingUnits)

                Me.btnRange.Checked = 1
                EnableCopyControls(False)
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' On the unit tab, builds a numbered list of new unit numbers, refuses the whole copy if any
    ''' already exist at the target, and saves the rest. On the floor tab, copies chosen floors into
    ''' an existing building, or copies the building under a new name. Each failed check shows a
    ''' warning and returns without saving or closing.
    ''' </summary>
    Private Sub btnMakeUnits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMakeUnits.Click

        Dim di As Dictionary(Of Integer, String)
        Dim x, flr As Integer
        Dim vtxt, utxt, txt As String

        'new units
        txt = ""
        vtxt = ""

        di = New Dictionary(Of Integer, String)
        ' Keys of di start at 1 and rise by one only for numbers that are new, so they stay
        ' consecutive even when clashes are skipped.
        x = 1
        utxt = ""

        Dim floorList As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        Dim floorNo As Integer = 1
        Dim floorText As String = ""

        Try
            ' flr is read once here so the clash lookup and the save use the same target floor.
            If Me.cboFloorNameCopy.Enabled Then
                flr = Me.cboFloorNameCopy.SelectedValue
            Else
                flr = 0
            End If
            Select Case Me.tbCopy.SelectedIndex

                Case 0

                    'validation
                    If Me.cboBuildingNameCopy.SelectedIndex = 0 Then

                        ' Index 0 is the first list entry, which counts as no target building
                        ' chosen.
                        Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, ProcessMemoryHelper.ResolveName(63860)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        Me.cboBuildingNameCopy.Focus()
                        Exit Sub

                    End If

                    ' A disabled floor combo skips this check, since flr is already 0.
                    If Me.cboFloorNameCopy.Enabled Then
                        If Me.cboFloorNameCopy.SelectedValue = 0 Then
                            Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(884, ProcessMemoryHelper.ResolveName(63864)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Me.cboFloorNameCopy.Focus()

                            Exit Sub
                        End If
                    End If

                    ' Refills existingUnits using the target building and floor with type -1, so
                    ' the lookups below run against the list filled for the destination. This call
                    ' also reloads cboUnitNo.
                    reportData.FillComboBoxFromQuery(Me.cboUnitNo, -1, Me.existingUnits, Me.cboBuildingNameCopy.SelectedValue, flr, Me.cboSmoke.SelectedIndex)

                    If Me.btnRange.Checked = 1 Then

                        If Trim(Me.txtFrom.Text) = "" Or Trim(Me.txtTo.Text) = "" Then

                            txt = Replace(ProcessMemoryHelper.ResolveName(63868), ProcessMemoryHelper.ResolveName(63872), GlobalState.PropertyUnitText)
                            Call zaldetiaMsgBox.Show(txt, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Me.txtFrom.Focus()

                            Exit Sub
                        End If


                        ' CInt throws on text it cannot convert; the Catch at the end logs the
                        ' error and nothing is saved.
                        If CInt(Trim(Me.txtFrom.Text)) > CInt(Trim(Me.txtTo.Text)) Then

                            Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(704, ProcessMemoryHelper.ResolveName(63876)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Me.txtTo.Focus()

                            Exit Sub
                        End If

                        ' Str puts a leading space before positive numbers, so each value is
                        ' trimmed before lookup and storage. For example, a range of 101 to 103
                        ' with "102" already in existingUnits gives a clash list holding 102 and
                        ' di holding 1 to 101 and 2 to 103. The clash then stops the whole copy.
                        For loopcnt As Integer = Val(Me.txtFrom.Text) To Val(Me.txtTo.Text)

                            If Me.existingUnits.ContainsKey(Trim(Str(loopcnt))) Then
                                utxt = utxt & Trim(Str(loopcnt)) & ProcessMemoryHelper.ResolveName(63880)
                            Else

                                di.Add(x, Trim(Str(loopcnt)))
                                x = x + 1
                            End If
                        Next
                    ElseIf Me.btnSpecificUnit.Checked = 1 Then

                        'validate text box has data
                        If Me.txtSpecificUnit.Text = "" Then

                            txt = Replace(ProcessMemoryHelper.ResolveName(63884), ProcessMemoryHelper.ResolveName(63888), GlobalState.PropertyUnitText)
                            Call zaldetiaMsgBox.Show(txt, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Me.txtSpecificUnit.Focus()

                            Exit Sub
                        End If

                        ' The list text is split on a resolved separator and each entry trimmed,
                        ' so spaces around separators do not end up in the unit numbers.
                        Dim aryUnit() As String = Split(Trim(Me.txtSpecificUnit.Text), ProcessMemoryHelper.ResolveName(63892))
                        For p = 0 To UBound(aryUnit)
                            aryUnit(p) = Trim(aryUnit(p))
                        Next

                        ' Every pair of entries is compared, so any repeated number stops the copy
                        ' before anything is saved. The last index skips the inner loop because
                        ' its pairs were already compared from the other side. Entries are
                        ' compared and looked up trimmed.
                        For p = 0 To UBound(aryUnit)
                            If aryUnit.Length > 1 Then
                                If p < aryUnit.Length - 1 Then
                                    For q = 0 To UBound(aryUnit)
                                        If p <> q Then
                                            If aryUnit(p) = aryUnit(q) Then
                                                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(706, ProcessMemoryHelper.ResolveName(63896)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                                Me.txtSpecificUnit.Focus()
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            ' Each entry either joins the clash list or gets the next di key, the
                            ' same rule the range loop uses.
                            If Me.existingUnits.ContainsKey(aryUnit(p)) Then
                                utxt = utxt & aryUnit(p) & ProcessMemoryHelper.ResolveName(63900)
                            Else
                                di.Add(x, aryUnit(p))
                                x = x + 1
                            End If
                        Next
                    End If


                    ' Any clash, in either mode, shows the clashing numbers and returns, so a copy
                    ' is all or nothing. The last character of the collected list is dropped
                    ' before it is shown.
                    If utxt <> "" Then
                        utxt = utxt.Substring(0, Len(utxt) - 1)
                        If Me.btnRange.Checked = 1 Then
                            txt = Replace(ProcessMemoryHelper.ResolveName(63904) & utxt & ProcessMemoryHelper.ResolveName(63908), ProcessMemoryHelper.ResolveName(63912), GlobalState.PropertyUnitText)
                            Call zaldetiaMsgBox.Show(txt, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        Else
                            txt = Replace(ProcessMemoryHelper.ResolveName(63916) & utxt & ProcessMemoryHelper.ResolveName(63920), ProcessMemoryHelper.ResolveName(63924), GlobalState.PropertyUnitText)
                            Call zaldetiaMsgBox.Show(txt, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Else

                        ' The new units get the date from dtpAddFrom, the source id currently
                        ' selected in cboUnitNo, the target building and flr.
                        If di.Count > 0 Then
                            Dim utid As Integer
                            utid = Me.cboUnitNo.SelectedValue

                            'copy unit
                            reportData.SaveUnitCopies(di, Me.dtpAddFrom.Value, utid, Me.cboBuildingNameCopy.SelectedValue, flr)
                        End If
                    End If

                Case 1

                    '=========================================================
                    'floor
                    '=========================================================
                    If Me.cboExistBuilding.SelectedValue = 0 Then

                        ' A SelectedValue of 0 stops the floor tab before either mode is
                        ' considered.
                        Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, ProcessMemoryHelper.ResolveName(63928)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        Me.cboExistBuilding.Focus()
                        Exit Sub

                    End If

                    ' Checked copies the collected floors into the building chosen in
                    ' cboTargetBuildingName. Unchecked needs a target name that existingBuildings
                    ' does not contain and saves with an empty floor list.
                    If Me.chkFloorName.CheckState = CheckState.Checked Then

                        ' The name must be neither blank nor equal to a fixed resolved string.
                        If Trim(Me.cboTargetBuildingName.Text) = "" Or Trim(Me.cboTargetBuildingName.Text) = ProcessMemoryHelper.ResolveName(63932) Then

                            Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, ProcessMemoryHelper.ResolveName(63936)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Me.cboTargetBuildingName.Focus()
                            Exit Sub
                        End If

                        If Me.cboExistFloor.SelectedValue = 0 Then

                            Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(884, ProcessMemoryHelper.ResolveName(63940)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Me.cboExistFloor.Focus()
                            Exit Sub
                        End If

                        ' existingFloors is refilled from the target building's value before the
                        ' range or list is checked against it.
                        reportData.LoadItemsByCode(Me.cboTargetBuildingName.SelectedValue, Me.existingFloors)

                        If Me.btnRange4Floor.Checked = 1 Then
                            'validate data entry (need to reflect in application text according to the message)
                            If Trim(Me.txtFromFloor.Text) = "" Or Trim(Me.txtToFloor.Text) = "" Then

                                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(892, ProcessMemoryHelper.ResolveName(63944)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                Me.txtFromFloor.Focus()
                                Exit Sub
                            End If


                            If CInt(Trim(Me.txtFromFloor.Text)) > CInt(Trim(Me.txtToFloor.Text)) Then

                                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(704, ProcessMemoryHelper.ResolveName(63948)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                Me.txtToFloor.Focus()
                                Exit Sub

                            End If

                            'add data into dictionary object

                            For loopcnt As Integer = Val(Me.txtFromFloor.Text) To Val(Me.txtToFloor.Text)

                                ' Same trimming and clash collection as the unit range, with
                                ' floorList keys starting at 1.
                                If Me.existingFloors.ContainsKey(Trim(Str(loopcnt))) Then
                                    vtxt = vtxt & Trim(Str(loopcnt)) & ProcessMemoryHelper.ResolveName(63952)
                                Else

                                    floorList.Add(floorNo, Trim(Str(loopcnt)))
                                    floorNo = floorNo + 1

                                End If
                            Next

                        ElseIf Me.btnSpecificFloor.Checked = 1 Then
                            'validate text box has data
                            If Me.txtFloorName.Text = "" Then

                                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(893, ProcessMemoryHelper.ResolveName(63956)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                Me.txtFloorName.Focus()
                                Exit Sub
                            End If

                            'validate data entry (need to reflect in application text according to the message)

                            Dim aryFloor() As String = Split(Trim(Me.txtFloorName.Text), ProcessMemoryHelper.ResolveName(63960))


                            ' Unlike the unit list, floor entries are not trimmed. A space next to
                            ' a separator stays part of the entry in the duplicate test, the
                            ' lookup and the save. The pair test matches the unit list but does
                            ' not move focus.
                            For p = 0 To UBound(aryFloor)
                                If aryFloor.Length > 1 Then

                                    If p < aryFloor.Length - 1 Then
                                        For q = 0 To UBound(aryFloor)
                                            If p <> q Then

                                                If aryFloor(p) = aryFloor(q) Then

                                                    Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(706, ProcessMemoryHelper.ResolveName(63964)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                    Exit Sub
                                                End If

                                            End If
                                        Next
                                    End If
                                End If

                                If Me.existingFloors.ContainsKey(aryFloor(p)) Then
                                    vtxt = vtxt & aryFloor(p) & ProcessMemoryHelper.ResolveName(63968)
                                Else

                                    floorList.Add(floorNo, aryFloor(p))
                                    floorNo = floorNo + 1
                                End If

                            Next
                        End If
                        ' A clash on any floor stops the copy. The warning joins localized text
                        ' with the clash list and is worded for range or list mode.
                        If vtxt <> "" Then
                            vtxt = vtxt.Substring(0, Len(vtxt) - 1)
                            If Me.btnRange4Floor.Checked = 1 Then

                                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1037, ProcessMemoryHelper.ResolveName(63972)) & ProcessMemoryHelper.ResolveName(63976) & vtxt & ProcessMemoryHelper.ResolveName(63980) & ResourceHelper.GetLocalizedString(707, ProcessMemoryHelper.ResolveName(63984)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Else

                                Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(1037, ProcessMemoryHelper.ResolveName(63988)) & ProcessMemoryHelper.ResolveName(63992) & vtxt & ProcessMemoryHelper.ResolveName(63996) & ResourceHelper.GetLocalizedString(895, ProcessMemoryHelper.ResolveName(64000)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            End If
                            Exit Sub
                        End If
                    Else
                        Dim floorMap As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

                        ' existingBuildings is filled from the typed name before the checks, and
                        ' the lookup below uses the trimmed name.
                        reportData.LoadItemsByName(Me.cboTargetBuildingName.Text, Me.existingBuildings)

                        If Trim(Me.cboTargetBuildingName.Text) = "" Or Trim(Me.cboTargetBuildingName.Text) = ProcessMemoryHelper.ResolveName(64004) Then

                            Call zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, ProcessMemoryHelper.ResolveName(64008)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Me.cboTargetBuildingName.Focus()

                            Exit Sub

                        Else
                            Dim buildingName As String

                            buildingName = Trim(Me.cboTargetBuildingName.Text)
                            If Me.existingBuildings.ContainsKey(buildingName) Then
                                Call zaldetiaMsgBox.Show(ProcessMemoryHelper.ResolveName(64012) & buildingName & ProcessMemoryHelper.ResolveName(64016), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                Me.cboTargetBuildingName.Focus()
                                Exit Sub
                            End If
                        End If
                    End If


                    ' The source floor and building come from the floor-tab combos in both modes.
                    Dim floorId As Integer = Me.cboExistFloor.SelectedValue
                    Dim buildingId As Integer = Me.cboExistBuilding.SelectedValue

                    If Me.chkFloorName.CheckState = CheckState.Checked Then


                        If floorList.Count > 0 Then

                            ' Inside this branch the box is checked, so the IIf argument is always
                            ' False here.
                            reportData.SaveFloorCopies(floorList, floorId, buildingId, Me.cboTargetBuildingName.Text, IIf(Me.chkFloorName.CheckState = CheckState.Unchecked, True, False), floorCopyFlag)

                        End If

                    Else

                        ' Whole-building path: the box is unchecked, so the IIf yields True, and
                        ' floorList is still empty because no floors were collected.
                        reportData.SaveFloorCopies(floorList, floorId, buildingId, Me.cboTargetBuildingName.Text, IIf(Me.chkFloorName.CheckState = CheckState.Unchecked, True, False), floorCopyFlag)

                    End If

            End Select
            ' Reached only by paths that did not return early; closing ends the ShowDialog started
            ' in ShowWithSelection.
            Me.Close()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try

            Me.Close()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The result of IsValidKeyForObject becomes Handled, so a True result swallows the key. All
    ''' four number boxes pass the same three False flags.
    ''' </summary>
    Private Sub txtFrom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFrom.KeyPress

        Try


            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtFrom, False, False, False)


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtTo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTo.KeyPress

        Try

            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtTo, False, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Reloading floors cascades through the floor handler to unit types and unit numbers.
    ''' </summary>
    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged

        Try
            If Not Me.formReady Or GlobalState.IsCustomized Then
                Exit Sub
            End If

            'buildingname changed on floor level (trigger floor & unittype cbo)
            LoadFloors(0)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Index 0 fills the unit-tab source building combo and index 1 the floor-tab source building
    ''' combo, both from the same query. Each one auto-picks the single real entry when the list has
    ''' two items.
    ''' </summary>
    Private Sub LoadBuildings(ByVal index As Integer)

        Dim query As String = ""

        Try

            query = ProcessMemoryHelper.ResolveName(64020)

            Select Case index

                Case 0

                    DataAccess.BindDataGridView(query, Me.cboBuildingName, True, False)
                    If Me.cboBuildingName.Items.Count = 2 Then
                        Me.cboBuildingName.SelectedIndex = 1
                    Else
                        Me.cboBuildingName.SelectedIndex = 0
                    End If

                Case 1
                    DataAccess.BindDataGridView(query, Me.cboExistBuilding, True, False)

                    If Me.cboExistBuilding.Items.Count = 2 Then
                        Me.cboExistBuilding.SelectedIndex = 1
                    Else
                        Me.cboExistBuilding.SelectedIndex = 0
                    End If
            End Select

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub
    ''' <summary>
    ''' Index 0 fills the unit-tab floor list for cboBuildingName and then calls the floor handler.
    ''' Index 1 fills cboExistFloor for cboExistBuilding. Parameters are appended as name=value&amp;
    ''' pairs.
    ''' </summary>
    Private Sub LoadFloors(ByVal index As Integer)

        Dim query As String = ""

        Try

            query = ProcessMemoryHelper.ResolveName(64024)
            Select Case index

                Case 0

                    ' The building id sits between two resolved fragments. When IsOptionEnabled,
                    ' an extra & follows, then RegType= with PropertyUnitText and ValueId= with
                    ' the id, each ending in &; for building 7 the tail ends in ValueId=7&.
                    query = query & ProcessMemoryHelper.ResolveName(64028) & Me.cboBuildingName.SelectedValue & ProcessMemoryHelper.ResolveName(64032)
                    If GlobalState.IsOptionEnabled Then
                        query = query & "&"
                        query = query & "RegType=" & GlobalState.PropertyUnitText & "&"
                        query = query & "ValueId=" & Me.cboBuildingName.SelectedValue & "&"
                    End If
                    DataAccess.BindDataGridView(query, Me.cboFloorName, True, False)
                    If Me.cboFloorName.Items.Count = 2 Then
                        Me.cboFloorName.SelectedIndex = 1
                    Else
                        Me.cboFloorName.SelectedIndex = 0
                    End If
                    ' Called directly so unit types reload after every floor refill. While
                    ' formReady is False the handler returns without loading.
                    cboFloorName_SelectedIndexChanged(Me.cboFloorName, New System.EventArgs) '>smoke
                Case 1
                    ' Unlike index 0, the building id goes straight after the base query as a
                    ' BldgID pair.
                    query = query & "BldgID=" & Me.cboExistBuilding.SelectedValue & "&"
                    DataAccess.BindDataGridView(query, Me.cboExistFloor, True, False)

                    If Me.cboExistFloor.Items.Count = 2 Then
                        Me.cboExistFloor.SelectedIndex = 1
                    Else
                        Me.cboExistFloor.SelectedIndex = 0
                    End If

            End Select

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub
    ''' <summary>
    ''' Builds the parameter pairs first and puts the resolved base in front of them afterwards. For
    ''' example, building 5 and floor 12 give BldgID=5&amp;FloorID=12&amp;, then Filter2=0&amp; is
    ''' appended after the base. Floor 0 gives an empty FloorID pair, and a negative floor value
    ''' adds none. The type handler then runs, and the smoke filter is enabled only for a chosen
    ''' floor.
    ''' </summary>
    Private Sub LoadUnitTypes()

        Dim query As String = ""

        Try

            query = query & "BldgID=" & Me.cboBuildingName.SelectedValue & "&"

            If Me.cboFloorName.SelectedValue > 0 Then
                query = query & "FloorID=" & Me.cboFloorName.SelectedValue & "&"
            ElseIf Me.cboFloorName.SelectedValue = 0 Then
                query = query & "FloorID=& "
            End If
            query = ProcessMemoryHelper.ResolveName(64076) & query
            query = query & "Filter2=0&"
            DataAccess.BindDataGridView(query, Me.cboUnitType, False, False)

            If Me.cboUnitType.Items.Count = 2 Then
                Me.cboUnitType.SelectedIndex = 1
            Else
                Me.cboUnitType.SelectedIndex = 0
            End If


            ' Called directly so unit numbers follow the new type list. It returns at once while
            ' formReady is False.
            cboUnitType_SelectedIndexChanged(Me.cboUnitType, New System.EventArgs)

            ' A floor value of 0 disables the smoke filter, and the next block resets it to index
            ' 0.
            Me.cboSmoke.Enabled = IIf(Me.cboFloorName.SelectedValue = 0, False, True)


            ' The guard covers the first call from LoadCombos, which runs before the smoke list is
            ' filled.
            If Me.cboSmoke.Items.Count > 0 Then
                Me.cboSmoke.SelectedIndex = IIf(Me.cboFloorName.SelectedValue = 0, 0, Me.cboSmoke.SelectedIndex)
            End If


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads unit types, and through them unit numbers, for the new floor.
    ''' </summary>
    Private Sub cboFloorName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloorName.SelectedIndexChanged

        If Not Me.formReady Or GlobalState.IsCustomized Then
            Exit Sub
        End If

        LoadUnitTypes()

    End Sub

    ''' <summary>
    ''' Reloads the target floor list when the unit-tab target building changes.
    ''' </summary>
    Private Sub cboBuildingNameCopy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingNameCopy.SelectedIndexChanged

        If Not Me.formReady Or GlobalState.IsCustomized Then
            Exit Sub
        End If

        'copy from building name
        LoadCopyFloors()

    End Sub

    ''' <summary>
    ''' Index 0 fills the unit-tab target building combo. Index 1 fills the floor-tab target combo,
    ''' whose typed text btnMakeUnits_Click also reads as a building name.
    ''' </summary>
    Private Sub LoadCopyBuildings(ByVal index As Integer)

        Dim query As String = ""

        Try

            query = ProcessMemoryHelper.ResolveName(64084)
            Select Case index
                Case 0
                    DataAccess.BindDataGridView(query, Me.cboBuildingNameCopy, True, False)

                    If Me.cboBuildingNameCopy.Items.Count = 2 Then

                        Me.cboBuildingNameCopy.SelectedIndex = 1

                    Else
                        Me.cboBuildingNameCopy.SelectedIndex = 0
                    End If

                Case 1

                    DataAccess.BindDataGridView(query, Me.cboTargetBuildingName, True, False)

                    If Me.cboTargetBuildingName.Items.Count = 2 Then

                        Me.cboTargetBuildingName.SelectedIndex = 1
                    Else
                        Me.cboTargetBuildingName.SelectedIndex = 0
                    End If
            End Select

        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the unit-tab target floor combo, with the usual two-item auto-pick.
    ''' </summary>
    Private Sub LoadCopyFloors()

        Dim query As String = ""


        Try

            query = ProcessMemoryHelper.ResolveName(64088)

            DataAccess.BindDataGridView(query, Me.cboFloorNameCopy, True, False)

            If Me.cboFloorNameCopy.Items.Count = 2 Then
                Me.cboFloorNameCopy.SelectedIndex = 1
            Else
                Me.cboFloorNameCopy.SelectedIndex = 0
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Not gated by formReady; sets the make-button caption and enabled state for the tab just
    ''' shown. On the unit tab the button follows whether a unit number is chosen. On the floor tab
    ''' it follows whether a source building is chosen, with the caption picked by chkFloorName.
    ''' </summary>
    Private Sub tbCopy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCopy.SelectedIndexChanged
        Select Case Me.tbCopy.SelectedIndex
            Case 0

                Me.btnMakeUnits.Text = ProcessMemoryHelper.ResolveName(64092) & GlobalState.PropertyUnitText & ProcessMemoryHelper.ResolveName(64096)

                If Me.cboUnitNo.SelectedIndex > 0 Then
                    Me.btnMakeUnits.Enabled = True
                Else
                    Me.btnMakeUnits.Enabled = False
                End If

            Case 1

                Me.btnMakeUnits.Enabled = False

                If Me.cboExistBuilding.SelectedIndex > 0 Then
                    Me.btnMakeUnits.Enabled = True
                End If

                If Me.chkFloorName.Checked Then
                    Me.btnMakeUnits.Text = ResourceHelper.GetLocalizedString(1040, ProcessMemoryHelper.ResolveName(64100))
                Else
                    Me.btnMakeUnits.Text = ResourceHelper.GetLocalizedString(1041, ProcessMemoryHelper.ResolveName(64104))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' When the box was checked, clearing it raises its handler, which turns the floor copy inputs
    ''' off. The button then opens, and floors load, only for a real building.
    ''' </summary>
    Private Sub cboExistBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExistBuilding.SelectedIndexChanged

        If Not Me.formReady Or GlobalState.IsCustomized Then
            Exit Sub
        End If

        Me.btnMakeUnits.Enabled = False
        Me.chkFloorName.Checked = False

        If Me.cboExistBuilding.SelectedIndex > 0 Then

            Me.btnMakeUnits.Enabled = True
            LoadFloors(1)
        End If

    End Sub

    ''' <summary>
    ''' Not gated by formReady. Checked opens the source floor combo and the floor inputs. Unchecked
    ''' closes them, and the make button ends enabled only when a source building is chosen:
    ''' EnableCopyControls(False) turns it off and the last block turns it back on.
    ''' </summary>
    Private Sub chkFloorName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFloorName.CheckedChanged

        If Me.chkFloorName.CheckState = CheckState.Checked Then
            Me.btnMakeUnits.Text = ResourceHelper.GetLocalizedString(1040, ProcessMemoryHelper.ResolveName(64108))
            Me.cboExistFloor.Enabled = True


            EnableCopyControls(True)

        Else
            Me.btnMakeUnits.Text = ResourceHelper.GetLocalizedString(1041, ProcessMemoryHelper.ResolveName(64112))
            Me.cboExistFloor.Enabled = False
            Me.btnMakeUnits.Enabled = True
            EnableCopyControls(False)


            If Me.cboExistBuilding.SelectedIndex > 0 Then
                Me.btnMakeUnits.Enabled = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' Floor-tab twin of btnRange_Click; SetRangeMode(True) clears both floor range boxes.
    ''' </summary>
    Private Sub btnRange4Floor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRange4Floor.Click
        Try
            If Not Me.formReady Then
                Exit Sub
            Else
                '------------ tbFloor ------------
                Me.btnRange4Floor.Checked = 1
                Me.btnSpecificFloor.Checked = 2
                If Me.btnRange4Floor.Checked = 1 Then
                    Me.txtFromFloor.Focus()

                    SetRangeMode(True)

                End If

            End If


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Floor-tab twin of btnSpecificUnit_Click; SetRangeMode(False) clears the floor list box.
    ''' </summary>
    Private Sub btnSpecificFloor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSpecificFloor.Click
        Try
            If Not Me.formReady Then
                Exit Sub
            Else

                '------------ tbFloor ------------
                Me.btnSpecificFloor.Checked = 1
                Me.btnRange4Floor.Checked = 2
                If Me.btnSpecificFloor.Checked = 1 Then
                    Me.txtFloorName.Focus()
                    SetRangeMode(False)

                End If

            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub txtFromFloor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFromFloor.KeyPress

        Try

            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtFromFloor, False, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtToFloor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToFloor.KeyPress

        Try

            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtToFloor, False, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' On the floor tab, picking a real source floor opens the floor copy inputs and checks
    ''' chkFloorName through EnableCopyControls. Going back to index 0 closes nothing.
    ''' </summary>
    Private Sub cboExistFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExistFloor.SelectedIndexChanged
        If Not Me.formReady Or GlobalState.IsCustomized Then
            Exit Sub
        End If

        If Me.cboExistFloor.SelectedIndex > 0 Then
            EnableCopyControls(True)

        End If

    End Sub

    ''' <summary>
    ''' Refills the unit-number list and existingUnits with the new smoke index as filter.
    ''' </summary>
    Private Sub cboSmoke_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSmoke.SelectedIndexChanged

        Try
            If Not Me.formReady Or GlobalState.IsCustomized Then
                Exit Sub
            End If

            reportData.FillComboBoxFromQuery(Me.cboUnitNo, Me.cboUnitType.SelectedValue, Me.existingUnits, Me.cboBuildingName.SelectedValue, Me.cboFloorName.SelectedValue, Me.cboSmoke.SelectedIndex)


        Catch ex As Exception

            ' The log source here is the form name, a resolved string and the method name, not
            ' ex.Source.
            GlobalState.LogError(Name & ProcessMemoryHelper.ResolveName(64116) & Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Preselects the unit given by selectionId when LoadDetails succeeds. Values are assigned in
    ''' building, floor, type, smoking, unit order because each assignment's handler reloads the
    ''' next list; setting a later value first would be undone. Returns True whenever no exception
    ''' occurs, even if LoadDetails returns False and nothing is preselected.
    ''' </summary>
    Private Function LoadSelection() As Boolean
        Dim s As UnitModel = New UnitModel
        Try
            s.UnitId = selectionId

            With s
                If .LoadDetails(False) Then
                    Me.cboBuildingName.SelectedValue = .BuildingId
                    Me.cboFloorName.SelectedValue = .FloorId
                    Me.cboUnitType.SelectedValue = .TypeId
                    ' A smoking flag of 0 selects entry 2 and any other value selects entry 1;
                    ' entry 0 is never chosen here.
                    If CInt(.IsSmoking) = 0 Then
                        Me.cboSmoke.SelectedIndex = 2
                    Else
                        Me.cboSmoke.SelectedIndex = 1
                    End If
                    Me.cboUnitNo.SelectedValue = .UnitId
                End If
            End With
            ' Clearing the gate here is what lets the Activated handler run its one-time block
            ' after Load.
            formReady = False
            Return True
        Catch ex As Exception

            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

End Class
