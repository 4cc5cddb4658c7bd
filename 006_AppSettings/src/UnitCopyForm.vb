' Copies a chosen source unit into new unit numbers on tab 0 of tbCopy, and on tab 1 copies
' floors, either as a list of floor names into an existing target building or under a new building
' name. Load creates the repository, fills the building and floor combos from the Buildings and
' Floors tables, sets captions and the starting layout, and then attaches the key filters.
' m_IsShown stays False during that setup so the selection handlers ignore the changes that data
' binding causes. btnMakeUnits_Click validates the active tab, builds a 1-based dictionary of the
' requested numbers or names that are not already taken, and passes it to m_Units.CopyUnits or
' m_Units.CopyFloors before closing. Each routine logs exceptions through GlobalState.LogError
' instead of raising them.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon

Imports ZALDETIA.Libraries

Public Class UnitCopyForm
#Region "Class Variables"
    ''' <summary>
    ''' Created in Load and set to Nothing on FormClosed. It fills cboUnitNo and the lookup
    ''' dictionaries and performs both kinds of copy.
    ''' </summary>
    Private m_Units As ProjectRepository
    ''' <summary>
    ''' Gate for the selection and button handlers. It is False while LoadForm binds the combos, so
    ''' SelectedIndexChanged events raised by binding do not cascade into refills. Load sets it to
    ''' True once setup is done, and FormClosed clears it.
    ''' </summary>
    Private m_IsShown As Boolean
    ''' <summary>
    ''' Passed to m_Units.FillComboBox together with cboUnitNo. btnMakeUnits_Click treats its string
    ''' keys as unit numbers that are already taken and refuses the whole request if any requested
    ''' number matches one.
    ''' </summary>
    Private m_UnitNumbers As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Filled by m_Units.LoadUnitCodes for the building chosen in cboTargetBuildingName. Its keys
    ''' are the floor names that a floor copy must not reuse.
    ''' </summary>
    Private m_FloorNames As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Filled by m_Units.LoadUnitsByName from the typed building name. A key equal to the trimmed
    ''' name stops the copy under a new building name.
    ''' </summary>
    Private m_ExistFloors As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Starts False and is passed as the final argument to both CopyFloors calls in
    ''' btnMakeUnits_Click.
    ''' </summary>
    Private m_Blocked As Boolean = False
#End Region

#Region "Form Display Facility"
    ''' <summary>
    ''' Opens the form modally, so the call returns only after the form closes.
    ''' </summary>
    Public Sub ShowForm()
        Me.ShowDialog()
    End Sub
#End Region

#Region "Form Functions"
    ''' <summary>
    ''' Order matters. Each building combo is filled and auto-selected before FillContracts reads
    ''' its SelectedValue to filter floors. Unlike the other floor lists, the target floor list
    ''' holds every floor regardless of building.
    ''' </summary>
    Private Sub SetConfiguration()
        Try
            'Set FillCombo Buildings
            FillBuildings(SourceBuilding:=0)
            FillBuildings(SourceBuilding:=1)

            'Set the combos for Floors
            FillContracts(Contract:=0)
            ' Filters by whatever FillBuildings(1) just selected in cboExistBuilding, which is the
            ' single building or the blank entry.
            FillContracts(Contract:=1)

            'Set the combos for Target Buildings
            FillTargetBuildings(TargetBuildings:=0)
            FillTargetBuildings(TargetBuildings:=1)

            'Set the combos for Target Floors
            FillTargetContract()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".SetConfiguration: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Captions are built from GlobalState.PropertyUnitText plus a literal "s" for the plural. For
    ''' example, if the text is "Unit", the title reads "Make Units" and the right header reads "New
    ''' Units to create".
    ''' </summary>
    Private Sub SetLanguage()
        Me.Text = "Make " & GlobalState.PropertyUnitText & "s"
        tbpCopyUnit.Text = "Copy " & GlobalState.PropertyUnitText
        hgLeft.ValuesPrimary.Heading = "Source " & GlobalState.PropertyUnitText & " to copy"
        lblUnitNo.Text = "Source " & GlobalState.PropertyUnitText
        hgRight.ValuesPrimary.Heading = "New " & GlobalState.PropertyUnitText & "s to create"
        btnSpecificUnit.Text = "Specific " & GlobalState.PropertyUnitText
        btnMakeUnits.Text = "Make"
    End Sub

    ''' <summary>
    ''' Switches the active tab between range entry (two boxes with their labels) and a single
    ''' comma-separated list box. The box being shown is cleared so earlier input is not reused, and
    ''' the hint text is updated. A tab index other than 0 or 1 changes nothing.
    ''' </summary>
    Private Sub ArrangeSpecificUnitLayout(ByVal Range As Boolean)
        Try
            Select Case tbCopy.SelectedIndex
                Case 0
                    txtFrom.Visible = Range
                    txtTo.Visible = Range
                    lblRangeFrom.Visible = Range
                    lblRangeTo.Visible = Range
                    txtSpecificUnit.Visible = Not (Range)
                    ' Only the newly shown inputs are cleared; the hidden ones keep their text but
                    ' are not read, because btnMakeUnits_Click chooses its inputs by which toggle
                    ' button is checked.
                    If Range Then
                        txtFrom.Text = ""
                        txtTo.Text = ""
                        hgOptions.ValuesSecondary.Description = "Enter a range of " & GlobalState.PropertyUnitText & " numbers"
                    Else
                        txtSpecificUnit.Text = ""
                        hgOptions.ValuesSecondary.Description = "Enter specific " & GlobalState.PropertyUnitText & " numbers separated by commas"
                    End If

                Case 1
                    txtFromFloor.Visible = Range
                    txtToFloor.Visible = Range
                    lblRangeFromFloor.Visible = Range
                    lblRangeToFloor.Visible = Range
                    txtFloorName.Visible = Not (Range)
                    If Range Then
                        txtFromFloor.Text = ""
                        txtToFloor.Text = ""
                        hgOptions4Floor.ValuesSecondary.Description = ResourceHelper.GetLocalizedString(881, _
                            "A range of units to merge")

                    Else
                        txtFloorName.Text = ""
                        hgOptions4Floor.ValuesSecondary.Description = ResourceHelper.GetLocalizedString(882, _
                            "Specific units to merge")

                    End If


            End Select

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".ArrangeSpecificIDRange: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the target inputs of the active tab. Enabling also puts the tab back
    ''' into range mode by checking the range button, but it does not change which boxes are
    ''' visible; ArrangeSpecificUnitLayout does that.
    ''' </summary>
    Private Sub ArrangeTargetControlsLayout(ByVal Enabled As Boolean)
        Try
            Select Case tbCopy.SelectedIndex
                Case 0
                    cboTargetBuilding.Enabled = Enabled

                    'Change the state of the target floor combo for level directory
                    If cboSourceFloor.SelectedValue = 0 Then
                        cboTargetFloor.Enabled = False

                    Else
                        cboTargetFloor.Enabled = Enabled

                    End If


                    If Enabled Then
                        btnRange.Checked = ButtonCheckState.Checked
                        btnRange.Enabled = ButtonEnabled.[True]
                        btnSpecificUnit.Enabled = ButtonEnabled.[True]

                    Else
                        btnRange.Checked = ButtonCheckState.Unchecked
                        btnRange.Enabled = ButtonEnabled.[False]
                        btnSpecificUnit.Enabled = ButtonEnabled.[False]

                    End If

                    txtFrom.Enabled = Enabled
                    txtTo.Enabled = Enabled
                    btnMakeUnits.Enabled = Enabled

                Case 1 'Copy Floors
                    If Enabled Then
                        btnRange4Floor.Checked = ButtonCheckState.Checked
                        btnRange4Floor.Enabled = ButtonEnabled.[True]
                        btnSpecificFloor.Enabled = ButtonEnabled.[True]

                    Else
                        btnRange4Floor.Checked = ButtonCheckState.Unchecked
                        btnRange4Floor.Enabled = ButtonEnabled.[False]
                        btnSpecificFloor.Enabled = ButtonEnabled.[False]

                    End If

                    txtFromFloor.Enabled = Enabled
                    txtToFloor.Enabled = Enabled
                    ' On the floors tab the enable state is mirrored into chkFloorName, which
                    ' decides in btnMakeUnits_Click between copying named floors and copying under
                    ' a new building name.
                    chkFloorName.Checked = Enabled

            End Select


        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".ArrangeTargetUnitLayout", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' KeyPress handler. The key is swallowed when UiHelpers.IsValidKeyForObject returns True.
    ''' Senders that are not KryptonTextBox pass every key.
    ''' </summary>
    Private Sub SetTextBoxEntryFilter(ByVal TextBox As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'verify the control is a textbox
        If TypeOf TextBox Is KryptonTextBox Then
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, TextBox, False, False, False)

        End If
    End Sub

    ''' <summary>
    ''' Call this once only: each call adds another handler to the same events. LoadForm calls it as
    ''' its last step. The comma-list boxes get no filter, so they can accept commas.
    ''' </summary>
    Private Sub DefineEvents()
        AddHandler txtFrom.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtTo.GotFocus, AddressOf UiHelpers.SelectAllText

        AddHandler txtFrom.KeyPress, AddressOf SetTextBoxEntryFilter
        AddHandler txtTo.KeyPress, AddressOf SetTextBoxEntryFilter

        'Floor Units
        AddHandler txtFromFloor.KeyPress, AddressOf SetTextBoxEntryFilter
        AddHandler txtToFloor.KeyPress, AddressOf SetTextBoxEntryFilter

    End Sub

    ''' <summary>
    ''' The combos must be filled by SetConfiguration before FillComboBox reads their selected
    ''' values. The unit count shown subtracts 1 for the blank entry; for example, 5 items in
    ''' cboUnitNo display "4" followed by the existing-units text.
    ''' </summary>
    Private Sub LoadForm()
        Try
            SetConfiguration()
            SetLanguage()
            chkFloorName.Checked = False
            cboExistFloor.Enabled = False
            m_Units.FillComboBox(cboUnitNo, m_UnitNumbers, CInt(cboSourceBuilding.SelectedValue), CInt(cboSourceFloor.SelectedValue))
            hgRight.ValuesSecondary.Description = (cboUnitNo.Items.Count - 1).ToString & ResourceHelper.GetLocalizedString(856, " existing units")

            ' Session dates are loaded first because the date picker values below are taken from
            ' GlobalState.StartDate and EndDate.
            GlobalState.LoadSessionDates()
            With dtpAddFrom
                .MinDate = GlobalState.EndDate
                .MaxDate = GlobalState.StartDate
                .Value = GlobalState.StartDate
            End With
            dtpAddFromFloor.Value = GlobalState.StartDate

            btnRange.Checked = ButtonCheckState.Checked
            btnSpecificUnit.Checked = ButtonCheckState.Unchecked

            btnRange4Floor.Checked = ButtonCheckState.Checked

            ' Starts in range mode with every target control disabled. They are enabled once a
            ' source floor with units is chosen, or on the floors tab through chkFloorName or
            ' cboExistFloor.
            ArrangeSpecificUnitLayout(True)
            ArrangeTargetControlsLayout(False)

            DefineEvents()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".LoadForm", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' SourceBuilding picks the combo: 0 fills cboSourceBuilding and 1 fills cboExistBuilding. If
    ''' the list holds the blank plus exactly one building, that building is selected; otherwise the
    ''' blank at index 0 stays selected. Any other argument does nothing.
    ''' </summary>
    Private Sub FillBuildings(ByVal SourceBuilding As Integer)
        Dim pSQL_Source As String = ""
        Try
            pSQL_Source = "SELECT BuildingID, BuildingName FROM Buildings ORDER BY BuildingName"
            Select Case SourceBuilding
                Case 0
                    DataAccess.BindDataGridView(pSQL_Source, cboSourceBuilding, True, False)
                    With cboSourceBuilding
                        If .Items.Count = 2 Then 'the empty and just one contract
                            .SelectedIndex = 1

                        Else
                            .SelectedIndex = 0
                        End If

                    End With

                Case 1
                    DataAccess.BindDataGridView(pSQL_Source, cboExistBuilding, True, False)
                    With cboExistBuilding
                        If .Items.Count = 2 Then 'the empty and just one contract
                            .SelectedIndex = 1

                        Else
                            .SelectedIndex = 0
                        End If

                    End With
            End Select

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".FillBuildings: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Val reduces the selected building value to a number before it is concatenated into the SQL
    ''' text, so building 7 gives "SELECT FloorID, FloorName FROM Floors WHERE (BuildingID = 7)".
    ''' Contract 0 targets cboSourceFloor and 1 targets cboExistFloor, with the same single-row
    ''' auto-select as FillBuildings.
    ''' </summary>
    Private Sub FillContracts(ByVal Contract As Integer)
        Dim pSQL_Source As String = ""
        Try
            pSQL_Source = "SELECT FloorID, FloorName FROM Floors"
            Select Case Contract
                Case 0
                    pSQL_Source = pSQL_Source & " WHERE (BuildingID = " & _
                        Val(cboSourceBuilding.SelectedValue) & ")"

                    DataAccess.BindDataGridView(pSQL_Source, cboSourceFloor, True, False)
                    With cboSourceFloor
                        If .Items.Count = 2 Then 'the empty and just one contract
                            .SelectedIndex = 1

                        Else
                            .SelectedIndex = 0
                        End If

                    End With

                Case 1
                    pSQL_Source = pSQL_Source & " WHERE (BuildingID = " & _
                        Val(cboExistBuilding.SelectedValue) & ")"

                    DataAccess.BindDataGridView(pSQL_Source, cboExistFloor, True, False)
                    With cboExistFloor
                        If .Items.Count = 2 Then 'the empty and just one contract
                            .SelectedIndex = 1

                        Else
                            .SelectedIndex = 0
                        End If

                    End With
            End Select

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".FillContracts: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same query as FillBuildings. Argument 0 fills cboTargetBuilding for the units tab, and 1
    ''' fills cboTargetBuildingName for the floors tab, whose text is also read as a typed building
    ''' name.
    ''' </summary>
    Private Sub FillTargetBuildings(ByVal TargetBuildings As Integer)
        Dim pSQL_Source As String = ""
        Try
            pSQL_Source = "SELECT BuildingID, BuildingName FROM Buildings ORDER BY BuildingName"
            Select Case TargetBuildings
                Case 0
                    DataAccess.BindDataGridView(pSQL_Source, cboTargetBuilding, True, False)
                    With cboTargetBuilding
                        If .Items.Count = 2 Then 'the empty and just one contract
                            .SelectedIndex = 1

                        Else
                            .SelectedIndex = 0
                        End If

                    End With

                Case 1
                    DataAccess.BindDataGridView(pSQL_Source, cboTargetBuildingName, True, False)
                    With cboTargetBuildingName
                        If .Items.Count = 2 Then 'the empty and just one contract
                            .SelectedIndex = 1

                        Else
                            .SelectedIndex = 0
                        End If

                    End With
            End Select

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".FillTargetBuildings: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lists all floors sorted by name, not filtered by any building, and auto-selects the only
    ''' floor when there is just one.
    ''' </summary>
    Private Sub FillTargetContract()
        Dim pSQL_Source As String = ""
        Try
            pSQL_Source = "SELECT FloorID, FloorName FROM Floors ORDER BY FloorName"
            DataAccess.BindDataGridView(pSQL_Source, cboTargetFloor, True, False)
            With cboTargetFloor
                If .Items.Count = 2 Then 'the empty and just one contract
                    .SelectedIndex = 1

                Else
                    .SelectedIndex = 0
                End If

            End With

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".FillTargetContract: ", ex.Message, "")
        End Try
    End Sub


#End Region

#Region "Form Validations"
    ''' <summary>
    ''' Returns True when no Floors row has the given name. Any exception is logged and returns
    ''' False, so callers treat a failed lookup as a name already in use.
    ''' </summary>
    Public Function IsNameUnused(ByVal FloorNumber As String) As Boolean
        Dim pSQL As String = ""
        Try
            pSQL = "SELECT FloorID FROM Floors WHERE FloorName = @FloorName"
            Return Not (DataAccess.RecordExists(pSQL, FloorNumber, 0))

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".ValidateContract: ", ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#Region "Form Events"
    ''' <summary>
    ''' The one-time block runs only while m_IsShown is False; Load has normally set it to True
    ''' before the first activation. BringToFront runs on every activation.
    ''' </summary>
    Private Sub UnitCopyForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not m_IsShown Then
            If cboUnitNo.Items.Count = 2 Then
                txtFrom.Focus()
            End If
            m_IsShown = True
        End If
        BringToFront()
    End Sub

    ''' <summary>
    ''' Drops the repository and clears the gate flag, so no handler acts on a closed form.
    ''' </summary>
    Private Sub UnitCopyForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_Units = Nothing
        m_IsShown = False
    End Sub

    ''' <summary>
    ''' m_IsShown is False while LoadForm binds the combos and becomes True before the final two
    ''' index assignments, so a change of cboSourceFloor's index here reaches its handler and
    ''' refills cboUnitNo.
    ''' </summary>
    Private Sub UnitCopyForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            m_IsShown = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            m_Units = New ProjectRepository
            tbCopy.SelectedIndex = 0
            tbpCopyFloor.Width = 0
            LoadForm()
            m_IsShown = True
            cboSourceFloor.SelectedIndex = 0
            cboUnitNo.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".Load: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A new source building refills its floors. Handlers are skipped during setup and while
    ''' GlobalState.IsCustomized is True.
    ''' </summary>
    Private Sub cboSourceBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSourceBuilding.SelectedIndexChanged
        If Not (m_IsShown) Or GlobalState.IsCustomized Then Exit Sub

        FillContracts(0)

    End Sub

    ''' <summary>
    ''' Reloads the units of the chosen building and floor. With the blank plus at least one unit,
    ''' the first real unit is selected and the target controls are enabled; otherwise the blank is
    ''' selected and the target controls keep their state.
    ''' </summary>
    Private Sub cboSourceFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSourceFloor.SelectedIndexChanged
        If Not (m_IsShown) Or GlobalState.IsCustomized Then Exit Sub

        m_Units.FillComboBox(cboUnitNo, m_UnitNumbers, CInt(Val(cboSourceBuilding.SelectedValue)), CInt(Val(cboSourceFloor.SelectedValue)))

        If cboUnitNo.Items.Count >= 2 Then
            cboUnitNo.SelectedIndex = 1
            ArrangeTargetControlsLayout(True)

        Else
            cboUnitNo.SelectedIndex = 0
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the active tab, stopping at the first problem with a message and focus on the
    ''' faulty control. It then gathers the requested new numbers or names, rejects the whole
    ''' request if any already exists, and runs the copy. The form closes only when every check
    ''' passes and no exception occurs.
    ''' </summary>
    Private Sub btnMakeUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMakeUnits.Click
        Dim pSourceFloors As New Dictionary(Of Integer, String)
        Dim pTargetFloorsFullCopy As New Dictionary(Of Integer, String)
        ' Keys of pSourceFloors start at 1 and count only the accepted entries, so they are
        ' sequence positions rather than unit numbers.
        Dim pIDRowIndex As Integer = 1
        Dim pIDRowIndex4Floors As Integer = 1
        Dim pTargetContract As Integer
        Dim pMsg As String = ""
        Dim pErrorUnits As String = ""
        Dim pErrorFloors As String = ""
        Dim pTargetOwner As Integer
        Dim pItems() As String
        Try
            'Validate combos
            If cboTargetFloor.Enabled Then
                pTargetContract = CInt(cboTargetFloor.SelectedValue)
            Else
                pTargetContract = 0
            End If

            Select Case tbCopy.SelectedIndex
                Case 0
                    'Check the combos
                    If cboTargetBuilding.SelectedIndex = 0 Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, "Please select the target building."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        cboTargetBuilding.Focus()
                        Exit Sub
                    End If

                    If cboTargetFloor.Enabled Then
                        If cboTargetFloor.SelectedValue = 0 Then
                            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(884, "Please select the target floor."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cboTargetFloor.Focus()
                            Exit Sub
                        End If
                    End If

                    ' CInt on non-numeric text throws. The outer Catch logs it without closing the
                    ' form.
                    If (btnRange.Checked = ButtonCheckState.Checked) Then
                        'Check for empty from and empty to values
                        If Trim(Me.txtFrom.Text) = "" Or Trim(Me.txtTo.Text) = "" Then
                            zaldetiaMsgBox.Show("Please enter the range of " & GlobalState.PropertyUnitText & " numbers.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.txtFrom.Focus()
                            Exit Sub

                        End If

                        'Check for right range
                        If CInt(Trim(Me.txtFrom.Text)) > CInt(Trim(Me.txtTo.Text)) Then
                            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(886, "The start of the range must not be greater than its end."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.txtTo.Focus()
                            Exit Sub

                        End If

                        ' Str pads non-negative numbers with a leading space, hence the Trim
                        ' before the lookup. For example, a range of 101 to 103 where 102 exists
                        ' gives pMsg "102," and pSourceFloors {1:"101", 2:"103"}.
                        For pI As Integer = CInt(Val(Me.txtFrom.Text)) To CInt(Val(Me.txtTo.Text))
                            If m_UnitNumbers.ContainsKey(Trim(Str(pI))) Then
                                pMsg = pMsg & Trim(Str(pI)) & ","
                            Else
                                pSourceFloors.Add(pIDRowIndex, Trim(Str(pI)))
                                pIDRowIndex = pIDRowIndex + 1
                            End If
                        Next

                    ElseIf btnSpecificUnit.Checked = ButtonCheckState.Checked Then
                        'Check for empty textboxes
                        If Me.txtSpecificUnit.Text = "" Then
                            zaldetiaMsgBox.Show("Please enter the " & GlobalState.PropertyUnitText & " numbers separated by commas.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.txtSpecificUnit.Focus()
                            Exit Sub

                        End If

                        ' Each piece is trimmed before the duplicate and existence checks, so
                        ' "101, 102" yields "101" and "102".
                        pItems = Split(Trim(Me.txtSpecificUnit.Text), ",")
                        For pI As Integer = 0 To UBound(pItems)
                            pItems(pI) = Trim(pItems(pI))
                        Next

                        ' Each item is checked against every other item. The last item is skipped
                        ' as the outer item because any duplicate involving it was already found
                        ' from the other side. Items are trimmed, so "101" and " 101" are the same.
                        For pI As Integer = 0 To UBound(pItems)
                            If pItems.Length > 1 Then
                                If pI < (pItems.Length - 1) Then
                                    For pJ As Integer = 0 To UBound(pItems)
                                        If pI <> pJ Then
                                            If pItems(pI) = pItems(pJ) Then
                                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(887, "The list contains duplicated values."), _
                                                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

                                                Me.txtSpecificUnit.Focus()
                                                Exit Sub

                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            ' A taken number goes to the error text instead of the copy list. For
                            ' example, "101,105" with 105 taken gives pMsg "105," and
                            ' pSourceFloors {1:"101"}.
                            If m_UnitNumbers.ContainsKey(pItems(pI)) Then
                                pMsg = pMsg & pItems(pI) & ","

                            Else
                                pSourceFloors.Add(pIDRowIndex, pItems(pI))
                                pIDRowIndex = pIDRowIndex + 1

                            End If

                        Next
                    End If

                    ' Any taken number aborts the whole request, so nothing is created. The
                    ' trailing comma is cut first, so "102,104," becomes "102,104".
                    If pMsg <> "" Then
                        pMsg = pMsg.Substring(0, Len(pMsg) - 1)
                        If btnRange.Checked = ButtonCheckState.Checked Then
                            zaldetiaMsgBox.Show("The following " & GlobalState.PropertyUnitText & " numbers already exist: " & pMsg & _
                                           ". Change the range and try again.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

                        Else
                            zaldetiaMsgBox.Show("The following " & GlobalState.PropertyUnitText & " numbers already exist: " & pMsg & _
                                           ". Remove them from the " & GlobalState.PropertyUnitText & " list and try again.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                        Exit Sub

                    End If


                    ' CopyUnits runs only when at least one new number was accepted. The copy
                    ' starts from the unit selected in cboUnitNo and uses dtpAddFrom's date.
                    If pSourceFloors.Count > 0 Then
                        Dim pSourceUnit As Integer = CInt(cboUnitNo.SelectedValue)
                        Dim pTargetBuilding As Integer = CInt(cboTargetBuilding.SelectedValue)
                        m_Units.CopyUnits(pSourceFloors, dtpAddFrom.Value, pSourceUnit, pTargetBuilding, pTargetContract)

                    End If

                Case 1
                    ' The floors tab always needs a real building in cboExistBuilding, whose value
                    ' later becomes pTargetOwner.
                    If cboExistBuilding.SelectedValue = 0 Then
                        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, "Please select the target building."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        cboExistBuilding.Focus()
                        Exit Sub
                    End If

                    ' Checked means copying a list of floor names into the building chosen in
                    ' cboTargetBuildingName. Unchecked means copying under a new building name
                    ' typed into the same combo.
                    If chkFloorName.CheckState = CheckState.Checked Then
                        'Check the combos
                        If Trim(cboTargetBuildingName.Text) = "" Or Trim(cboTargetBuildingName.Text) = "<Select>" Then
                            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, "Please select the target building."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cboTargetBuildingName.Focus()
                            Exit Sub
                        End If

                        If cboExistFloor.SelectedValue = 0 Then
                            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(884, "Please select the target floor."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cboExistFloor.Focus()
                            Exit Sub
                        End If

                        ' Loads the floor names already used by the chosen target building into
                        ' m_FloorNames before the requested names are compared with them.
                        m_Units.LoadUnitCodes(CInt(cboTargetBuildingName.SelectedValue), _
                            m_FloorNames)

                        If btnRange4Floor.Checked = ButtonCheckState.Checked Then
                            'Check for empty from and empty to values
                            If Trim(Me.txtFromFloor.Text) = "" Or Trim(Me.txtToFloor.Text) = "" Then
                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(892, "Please enter the range of floors."), _
                                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

                                Me.txtFromFloor.Focus()
                                Exit Sub

                            End If

                            'Check for right range
                            If CInt(Trim(Me.txtFromFloor.Text)) > CInt(Trim(Me.txtToFloor.Text)) Then
                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(886, "The start of the range must not be greater than its end."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.txtToFloor.Focus()
                                Exit Sub

                            End If

                            ' Works like the unit range. For example, floors 1 to 3 where "2"
                            ' exists give pErrorFloors "2," and pTargetFloorsFullCopy {1:"1",
                            ' 2:"3"}.
                            For pI As Integer = CInt(Val(Me.txtFromFloor.Text)) To CInt(Val(Me.txtToFloor.Text))
                                If m_FloorNames.ContainsKey(Trim(Str(pI))) Then
                                    pErrorFloors = pErrorFloors & Trim(Str(pI)) & ","

                                Else
                                    pTargetFloorsFullCopy.Add(pIDRowIndex4Floors, Trim(Str(pI)))
                                    pIDRowIndex4Floors = pIDRowIndex4Floors + 1

                                End If
                            Next

                        ElseIf btnSpecificFloor.Checked = ButtonCheckState.Checked Then
                            'Check for empty textboxes
                            If Me.txtFloorName.Text = "" Then
                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(893, "Please enter the floor names separated by commas."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.txtFloorName.Focus()
                                Exit Sub

                            End If

                            ' Floor pieces are compared exactly as split, with the outer text
                            ' trimmed as a whole.
                            pItems = Split(Trim(Me.txtFloorName.Text), ",")

                            ' Same pairwise duplicate scan as the unit list. Any repeat stops the
                            ' copy before anything is collected.
                            For pI As Integer = 0 To UBound(pItems)
                                If pItems.Length > 1 Then
                                    If pI < (pItems.Length - 1) Then
                                        For pJ As Integer = 0 To UBound(pItems)
                                            If pI <> pJ Then
                                                If pItems(pI) = pItems(pJ) Then
                                                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(887, "The list contains duplicated values."), _
                                                        GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Exit Sub

                                                End If
                                            End If
                                        Next
                                    End If
                                End If

                                If m_FloorNames.ContainsKey(pItems(pI)) Then
                                    pErrorFloors = pErrorFloors & pItems(pI) & ","

                                Else
                                    pTargetFloorsFullCopy.Add(pIDRowIndex4Floors, pItems(pI))
                                    pIDRowIndex4Floors = pIDRowIndex4Floors + 1

                                End If
                            Next
                        End If

                        ' Any existing floor aborts the copy. The trailing comma is removed before
                        ' the list is shown, and the advice depends on whether range or list mode
                        ' was used.
                        If pErrorFloors <> "" Then 'Prepare the erros labels
                            pErrorFloors = pErrorFloors.Substring(0, Len(pErrorFloors) - 1)
                            If btnRange4Floor.Checked = ButtonCheckState.Checked Then
                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(894, "The following floors already exist") & ": " & _
                                    pErrorFloors & ". " & ResourceHelper.GetLocalizedString(707, "Change the range and try again."), _
                                    GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

                            Else
                                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(894, "The following floors already exist") & ": " & _
                                    pErrorFloors & ". " & _
                                   ResourceHelper.GetLocalizedString(895, "Remove them from the list and try again."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                            Exit Sub

                        End If

                    Else
                        'Now check if the building name exists
                        Dim pBuildingName As String = ""
                        Dim pExistBuildings As New Dictionary(Of Integer, String)

                        ' Loads the matches for the typed building name before the name is
                        ' validated. The result is only consulted after the empty and "<Select>"
                        ' checks pass.
                        m_Units.LoadUnitsByName(cboTargetBuildingName.Text, m_ExistFloors)

                        'BUILDING NAME Null or empty
                        If Trim(cboTargetBuildingName.Text) = "" Or _
                            Trim(cboTargetBuildingName.Text) = "<Select>" Then

                            zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(883, "Please select the target building."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cboTargetBuildingName.Focus()
                            Exit Sub
                        End If

                        pBuildingName = Trim(cboTargetBuildingName.Text)

                        'BUILDING NAME Existing
                        If m_ExistFloors.ContainsKey(pBuildingName) Then
                            zaldetiaMsgBox.Show("The building " & pBuildingName & " already exists.", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            cboTargetBuildingName.Focus()
                            Exit Sub
                        End If
                    End If

                    'Good, now execute the process
                    pTargetContract = CInt(cboExistFloor.SelectedValue)
                    pTargetOwner = CInt(cboExistBuilding.SelectedValue)

                    ' In floor-list mode, CopyFloors runs only when at least one new floor name
                    ' was accepted, and the IIf flag evaluates to False. In new-building mode it
                    ' runs with an empty dictionary, because no list is built on that path, and
                    ' the flag evaluates to True.
                    If chkFloorName.CheckState = CheckState.Checked Then
                        If pTargetFloorsFullCopy.Count > 0 Then
                            m_Units.CopyFloors(pTargetFloorsFullCopy, _
                                pTargetContract, _
                                pTargetOwner, _
                                cboTargetBuildingName.Text, _
                                IIf(chkFloorName.CheckState = CheckState.Unchecked, True, False), m_Blocked)
                        End If

                    Else
                        m_Units.CopyFloors(pTargetFloorsFullCopy, _
                                pTargetContract, _
                                pTargetOwner, _
                                cboTargetBuildingName.Text, _
                                IIf(chkFloorName.CheckState = CheckState.Unchecked, True, False), m_Blocked)

                    End If

            End Select

            ' Reached only when no validation exited early and no exception was thrown.
            Me.Close()

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".btnMakeUnits_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Forces range mode on and specific mode off on the units tab, focuses txtFrom, and shows the
    ''' cleared range boxes.
    ''' </summary>
    Private Sub btnRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRange.Click
        Try
            If Not m_IsShown Then Exit Sub
            btnRange.Checked = ButtonCheckState.Checked
            btnSpecificUnit.Checked = ButtonCheckState.Unchecked
            If btnRange.Checked = ButtonCheckState.Checked Then
                txtFrom.Focus()
                ArrangeSpecificUnitLayout(True)
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".btnRange_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Relies on the button's own toggled state. The range layout is applied only if the button
    ''' ends up checked, and its opposite is always unchecked.
    ''' </summary>
    Private Sub btnRange4Floor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRange4Floor.Click
        Try
            If Not m_IsShown Then Exit Sub
            btnSpecificFloor.Checked = ButtonCheckState.Unchecked
            If btnRange4Floor.Checked = ButtonCheckState.Checked Then
                txtFromFloor.Focus()
                ArrangeSpecificUnitLayout(True)
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".btnRange4Floor_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Forces list mode on the units tab, which hides and keeps the range boxes and shows an
    ''' emptied txtSpecificUnit.
    ''' </summary>
    Private Sub btnSpecificUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecificUnit.Click
        Try
            If Not m_IsShown Then Exit Sub
            btnRange.Checked = ButtonCheckState.Unchecked
            btnSpecificUnit.Checked = ButtonCheckState.Checked
            If btnSpecificUnit.Checked = ButtonCheckState.Checked Then
                txtSpecificUnit.Focus()
                ArrangeSpecificUnitLayout(False)

            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".btnSpecificUnit_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnRange4Floor_Click for the floor name list. Nothing is rearranged if the click
    ''' left the button unchecked.
    ''' </summary>
    Private Sub btnSpecificFloor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpecificFloor.Click
        Try
            If Not m_IsShown Then Exit Sub
            btnRange4Floor.Checked = ButtonCheckState.Unchecked
            If btnSpecificFloor.Checked = ButtonCheckState.Checked Then
                txtFloorName.Focus()
                ArrangeSpecificUnitLayout(False)
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".btnSpecificFloor_Click: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checked enables the target floor combo and the range and list controls. Unchecked disables
    ''' them, and btnMakeUnits is enabled again only when a real building is chosen in
    ''' cboExistBuilding.
    ''' </summary>
    Private Sub chkFloorName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFloorName.CheckedChanged
        Try

            If chkFloorName.CheckState = CheckState.Checked Then
                btnMakeUnits.Text = ResourceHelper.GetLocalizedString(896, "Copy Floors")
                cboExistFloor.Enabled = True
                ArrangeTargetControlsLayout(True)

            Else 'Copy just the floor
                btnMakeUnits.Text = ResourceHelper.GetLocalizedString(897, "Copy Building")
                cboExistFloor.Enabled = False
                btnMakeUnits.Enabled = False
                ArrangeTargetControlsLayout(False)

                If cboExistBuilding.SelectedIndex > 0 Then
                    btnMakeUnits.Enabled = True
                End If

            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".chkFloorName_CheckedChanged: ", ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the Make button for the newly selected tab. Tab 0 needs a real unit at index above
    ''' 0 in cboUnitNo; tab 1 needs a real building in cboExistBuilding, and its caption and
    ''' controls follow chkFloorName.
    ''' </summary>
    Private Sub tbCopy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCopy.SelectedIndexChanged
        'Show the correct text label
        Try
            Select Case tbCopy.SelectedIndex
                Case 0 'copy from unidad
                    btnMakeUnits.Text = ResourceHelper.GetLocalizedString(877, "Make Units")

                    If cboUnitNo.SelectedIndex > 0 Then
                        btnMakeUnits.Enabled = True

                    Else
                        btnMakeUnits.Enabled = False

                    End If

                Case 1 'Copy FLoor
                    btnMakeUnits.Enabled = False
                    If cboExistBuilding.SelectedIndex > 0 Then
                        btnMakeUnits.Enabled = True
                    End If

                    If chkFloorName.Checked = True Then
                        btnMakeUnits.Text = ResourceHelper.GetLocalizedString(896, "Copy Floors")
                        ArrangeTargetControlsLayout(True)

                    Else
                        btnMakeUnits.Text = ResourceHelper.GetLocalizedString(897, "Copy Building")
                        ArrangeTargetControlsLayout(False)

                    End If

            End Select

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".tbCopy_SelectedIndexChanged: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A new existing building resets the floors tab to new-building mode by unchecking
    ''' chkFloorName. The floors are refilled and the Make button enabled only when a real building
    ''' at index above 0 is chosen.
    ''' </summary>
    Private Sub cboExistBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExistBuilding.SelectedIndexChanged
        Try
            If Not (m_IsShown) Or GlobalState.IsCustomized Then Exit Sub
            btnMakeUnits.Enabled = False 'important turn off, user must select again a building name
            chkFloorName.Checked = False 'uncheck the check box

            If cboExistBuilding.SelectedIndex > 0 Then
                btnMakeUnits.Enabled = True
                FillContracts(1)
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".cboExistBuilding_SelectedIndexChanged: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a real target floor enables the floor range and list controls and checks
    ''' chkFloorName, which switches to floor-list mode. Choosing the blank changes nothing.
    ''' </summary>
    Private Sub cboExistFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExistFloor.SelectedIndexChanged
        Try
            If Not (m_IsShown) Or GlobalState.IsCustomized Then Exit Sub
            If cboExistFloor.SelectedIndex > 0 Then
                ArrangeTargetControlsLayout(True)
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".cboExistFloor_SelectedIndexChanged: ", ex.Message, "")
        End Try
    End Sub
#End Region

End Class
