' Lets the user pick a set of units, filtered by building, floor, unit type, rate type, business
' source and active state, and adjust their base and per-guest prices. The user can apply the
' change to the checked grid rows, to the whole unit type, or to both. On load, a RecordWriter is
' created, the placeholder texts are localized and the combos are filled in dependency order:
' building, then floor, then unit type, then rate type and business source. After that the grid is
' shown. The combo and button handlers reload the grid only once mb_Loaded is set. The update
' button first confirms, then runs ValidateGridRates, then writes through GetListRateItem, then
' reloads the grid. mb_Initial lets cell clicks set chkAll without the chkAll handler reapplying
' that state to every row.
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core
Imports App.Localization

Public Class UnitRateForm2
    ''' <summary>
    ''' Created in s_Form_Load before s_Combobox, because s_ShowGridData needs it to build the grid.
    ''' GetListRateItem uses it for writes, passing the joined checked rows through its Target
    ''' property.
    ''' </summary>
    Private cai_Manage As RecordWriter
    ''' <summary>
    ''' While True, s_StateChangedAllCheckBox returns at once. dgList_CellContentClick sets it
    ''' around its own changes to chkAll, so syncing the header box does not overwrite every row's
    ''' checkbox.
    ''' </summary>
    Private mb_Initial As Boolean
    ''' <summary>
    ''' False until s_Form_Load has finished. Filling and selecting combos during load raises their
    ''' SelectedIndexChanged events, and this flag makes those handlers do nothing instead of
    ''' cascading refills and grid reloads. If load throws, the flag stays False and those handlers
    ''' stay inert.
    ''' </summary>
    Private mb_Loaded As Boolean
    ''' <summary>
    ''' Maps a rate-type id, the SelectedValue of cboRateType, to the text shown in txtDay. It is
    ''' rebuilt in s_Combobox. A lookup with an id it lacks throws KeyNotFoundException, which the
    ''' callers catch and log.
    ''' </summary>
    Private mcolRateType As Dictionary(Of Integer, String)
#Region "Const - SortList"
    ''' <summary>
    ''' These indexes must match the column order ConfigureGridView builds.
    ''' </summary>
    Private Const SL_CheckBox As Integer = 0
    Private Const SL_RateName As Integer = 1
    Private Const SL_UnitName As Integer = 2
    Private Const SL_RoomForSale As Integer = 3
    Private Const SL_BasePrice As Integer = 4
    Private Const SL_AdultPrice As Integer = 5
    Private Const SL_ChildPrice As Integer = 6
    Private Const SL_TeenPrice As Integer = 7
    Private Const SL_BabyPrice As Integer = 8
    Private Const SL_PetPrice As Integer = 9
    ''' <summary>
    ''' The last column is given whatever width is left after the others, so it must stay last in
    ''' ConfigureGridView's layout.
    ''' </summary>
    Private Const SL_UnitTypeID As Integer = 10
#End Region

#Region "Sub"
    ''' <summary>
    ''' Each rate box selects all its text on focus, so typing replaces the "0" that the check
    ''' handlers put there. Called once from s_Form_Load, after the combos are filled.
    ''' </summary>
    Private Sub s_RegisterControl()
        AddHandler txtBaseRate.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtAdultRate.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtChildRate.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtTeenRate.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtInfantRate.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtPetRate.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub
    ''' <summary>
    ''' The status buttons choose the first ConfigureGridView argument: active gives 1, deactive
    ''' gives 0, all gives 2. The five combo values are passed as filters. If none of the three
    ''' buttons is checked, the grid is not rebuilt, but the formatting below is still applied to
    ''' the existing columns. Every index below assumes the ConfigureGridView layout; a missing
    ''' column throws, the exception is logged, and the remaining formatting is skipped.
    ''' </summary>
    Private Sub s_ShowGridData()
        Try
            ' Clearing chkAll runs its handler when the state actually changes and mb_Initial is
            ' False, which unchecks the rows currently shown.
            chkAll.Checked = False
            If (btnActive.Checked) Then
                cai_Manage.ConfigureGridView(1, dgList, CInt(cboUnitType.SelectedValue), CInt(cboRateType.SelectedValue), CInt(cboBuildingName.SelectedValue), CInt(cboFloorName.SelectedValue), CInt(cboBusinessSource.SelectedValue))
            ElseIf (btnDeactive.Checked) Then
                cai_Manage.ConfigureGridView(0, dgList, CInt(cboUnitType.SelectedValue), CInt(cboRateType.SelectedValue), CInt(cboBuildingName.SelectedValue), CInt(cboFloorName.SelectedValue), CInt(cboBusinessSource.SelectedValue))
            ElseIf (btnAll.Checked) Then
                cai_Manage.ConfigureGridView(2, dgList, CInt(cboUnitType.SelectedValue), CInt(cboRateType.SelectedValue), CInt(cboBuildingName.SelectedValue), CInt(cboFloorName.SelectedValue), CInt(cboBusinessSource.SelectedValue))
            End If
            With dgList
                .Columns(SL_BasePrice).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(SL_BasePrice).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(SL_RoomForSale).Width = 80
                .Columns(SL_UnitName).Width = 80
                .Columns(SL_BasePrice).Width = 75
                ' With business type 2 only the base price stays visible. The other columns are
                ' hidden, not removed, so the SL_ indexes still line up.
                If GlobalState.BusinessType = 2 Then
                    .Columns(SL_AdultPrice).Visible = False
                    .Columns(SL_ChildPrice).Visible = False
                    .Columns(SL_TeenPrice).Visible = False
                    .Columns(SL_BabyPrice).Visible = False
                    .Columns(SL_PetPrice).Visible = False
                End If
                ' {41} in the header text is replaced with the configured unit wording. Once
                ' replaced, later reloads leave it as is unless ConfigureGridView recreates the
                ' header.
                .Columns(SL_RoomForSale).HeaderText = Replace(.Columns(SL_RoomForSale).HeaderText, "{41}", GlobalState.PropertyUnitText)
                With .Columns(SL_AdultPrice)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(SL_ChildPrice)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(SL_TeenPrice)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(SL_BabyPrice)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(SL_PetPrice)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                .Columns(SL_AdultPrice).Width = 75
                .Columns(SL_ChildPrice).Width = 75
                .Columns(SL_TeenPrice).Width = 75
                .Columns(SL_BabyPrice).Width = 75
                .Columns(SL_PetPrice).Width = 75
                ' Runs after the fixed widths are set, because the remaining width depends on
                ' them.
                .Columns(SL_UnitTypeID).Width = UiHelpers.GetRemainingWidth(dgList, SL_UnitTypeID, 8, False)
            End With
            chkAll.Checked = False
            ' Centres the 13-pixel-high overlay box on the header row. For example, grid Y of 40
            ' with a header height of 25 gives 40 + 12.5 - 6.5 = 46. The Double result is
            ' converted to the Integer Top.
            chkAll.Top = (dgList.Location.Y + dgList.ColumnHeadersHeight / 2) - 6.5
            chkAll.Left = dgList.Location.X + 3
            ' The group heading shows the row count followed by localized text, for example "12"
            ' plus the resolved string.
            gbMiddle.ValuesSecondary.Heading = dgList.RowCount & ResourceHelper.GetLocalizedString(522, ProcessMemoryHelper.ResolveName(62588))
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here. The floor query reads the building combo's SelectedValue, and the
    ''' unit-type query reads both building and floor, so they must be filled in that sequence. The
    ''' dictionary is recreated before each fill so repeated calls do not hit duplicate keys. Any
    ''' exception is logged and the remaining steps are skipped.
    ''' </summary>
    Private Sub s_Combobox()
        Dim lsSQL As String
        Try
            mcolRateType = New Dictionary(Of Integer, String)
            s_ComboboxBuildingName()
            s_ComboboxFloorName()
            s_ComboboxUnitType()
            ' The number of days in the StartDate month and in its year are spliced into the query
            ' text. A StartDate in February of a leap year gives 29 and 366; in other years it
            ' gives 28 and 365.
            lsSQL = ProcessMemoryHelper.ResolveName(62592) & Date.DaysInMonth(Year(GlobalState.StartDate), Month(GlobalState.StartDate)) & ProcessMemoryHelper.ResolveName(62596) & ProcessMemoryHelper.ResolveName(62600) _
                & IIf(Date.IsLeapYear(Year(GlobalState.StartDate)), 366, 365) & ProcessMemoryHelper.ResolveName(62604) & ProcessMemoryHelper.ResolveName(62608) _
                & ProcessMemoryHelper.ResolveName(62612) & ProcessMemoryHelper.ResolveName(62616) & ProcessMemoryHelper.ResolveName(62620) & ProcessMemoryHelper.ResolveName(62624)
            DataAccess.AddRowsToControl(lsSQL, mcolRateType, False)
            lsSQL = "EXEC SP_S_F_UnitInStore "
            ' cboRateType is bound from the stored procedure. Its SelectedValue is the key used
            ' against mcolRateType.
            DataAccess.BindDataGridView(lsSQL, cboRateType, False, False)
            ' All six mode combos get the same five entries. The selected index, not the text, is
            ' what gets validated and saved.
            s_ComboboxBaseRate_Perce(cboBaseRate_Perce)
            s_ComboboxBaseRate_Perce(cboAdultRate)
            s_ComboboxBaseRate_Perce(cboChildRate)
            s_ComboboxBaseRate_Perce(cboTeenRate)
            s_ComboboxBaseRate_Perce(cboInfantRate)
            s_ComboboxBaseRate_Perce(cboPetRate)
            s_SetupIcon()
            lsSQL = "SP_BusinessSource_Get -1,1,0"
            DataAccess.BindDataGridView(lsSQL, cboBusinessSource, True, False)
            ' The first business source is selected before the grid is first built, so the grid
            ' filter receives a defined value.
            cboBusinessSource.SelectedIndex = 0
            s_ShowGridData()
            ' Without any rate type or unit type there is nothing to edit, so the form closes
            ' itself. Otherwise txtDay is seeded for the initial rate type, since the rate-type
            ' handler was inert during load.
            If cboRateType.Items.Count > 0 And cboUnitType.Items.Count > 0 Then
                txtDay.Text = mcolRateType(CInt(cboRateType.SelectedValue))
            Else
                Me.Close()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Joins the checked rows' values from the grid (column arguments 1 and 0) into Target. For
    ''' each ticked price category it then calls SaveRecord with a category code, the mode combo
    ''' index, the amount from Val and the rate type and business source narrowed to Short. Returns
    ''' True whenever nothing throws, even if nothing was written. An id above the Short range
    ''' throws in CShort, is logged, and returns False.
    ''' </summary>
    Private Function GetListRateItem() As Boolean
        Dim lsRateItem As String = ""
        Try
            lsRateItem = UiHelpers.JoinCheckedValues(dgList, 1, 0, True)
            ' An empty join means no row is checked. The per-row writes are then skipped, but the
            ' unit-type branch below still runs.
            If lsRateItem <> "" Then
                With cai_Manage
                    .Target = lsRateItem
                    ' Category codes are 0 base, 1 adult, 2 teen, 3 child, 4 infant, 5 pet. Here
                    ' teen is 2 and child is 3, which is the reverse of their grid column order.
                    ' Val reads the leading number: "12.5x" gives 12.5 and "" gives 0.
                    If chkRate.CheckState = CheckState.Checked Then
                        .SaveRecord(0, cboBaseRate_Perce.SelectedIndex, Val(txtBaseRate.Text), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkAdultRate.CheckState = CheckState.Checked Then
                        .SaveRecord(1, cboAdultRate.SelectedIndex, Val(txtAdultRate.Text), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkTeenRate.CheckState = CheckState.Checked Then
                        .SaveRecord(2, cboTeenRate.SelectedIndex, Val(txtTeenRate.Text), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkChildRate.CheckState = CheckState.Checked Then
                        .SaveRecord(3, cboChildRate.SelectedIndex, Val(txtChildRate.Text), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkInfantRate.CheckState = CheckState.Checked Then
                        .SaveRecord(4, cboInfantRate.SelectedIndex, Val(txtInfantRate.Text), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkPetRate.CheckState = CheckState.Checked Then
                        .SaveRecord(5, cboPetRate.SelectedIndex, Val(txtPetRate.Text), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                End With
            End If
            ' Writes the same category codes and amounts against the selected unit type id,
            ' independent of which rows are checked.
            If chkApplyUnitTypeRate.Checked Then
                With cai_Manage
                    If chkRate.CheckState = CheckState.Checked Then
                        .InsertRecord(0, cboBaseRate_Perce.SelectedIndex, Val(txtBaseRate.Text), CInt(Val(cboUnitType.SelectedValue)), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkAdultRate.CheckState = CheckState.Checked Then
                        .InsertRecord(1, cboAdultRate.SelectedIndex, Val(txtAdultRate.Text), CInt(Val(cboUnitType.SelectedValue)), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkTeenRate.CheckState = CheckState.Checked Then
                        .InsertRecord(2, cboTeenRate.SelectedIndex, Val(txtTeenRate.Text), CInt(Val(cboUnitType.SelectedValue)), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkChildRate.CheckState = CheckState.Checked Then
                        .InsertRecord(3, cboChildRate.SelectedIndex, Val(txtChildRate.Text), CInt(Val(cboUnitType.SelectedValue)), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkInfantRate.CheckState = CheckState.Checked Then
                        .InsertRecord(4, cboInfantRate.SelectedIndex, Val(txtInfantRate.Text), CInt(Val(cboUnitType.SelectedValue)), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                    If chkPetRate.CheckState = CheckState.Checked Then
                        .InsertRecord(5, cboPetRate.SelectedIndex, Val(txtPetRate.Text), CInt(Val(cboUnitType.SelectedValue)), CShort(CInt(cboRateType.SelectedValue)), CShort(CInt(cboBusinessSource.SelectedValue)))
                    End If
                End With
            End If
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills a mode combo with five entries and resets it to index 0. ValidateGridRates gives index
    ''' 1 an amount-subtraction check and index 3 a percent-subtraction check; other indexes pass
    ''' unchecked.
    ''' </summary>
    Private Sub s_ComboboxBaseRate_Perce(ByRef poCombobox As KryptonComboBox)
        With poCombobox
            .Items.Clear()
            .Items.Add("% " & GlobalState.CurrencySymbol)
            .Items.Add(ProcessMemoryHelper.ResolveName(62640) & GlobalState.CurrencySymbol)
            .Items.Add(ProcessMemoryHelper.ResolveName(62644))
            .Items.Add("%")
            .Items.Add("% " & GlobalState.CurrencySymbol)
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Borrows the status icons from FloorPlanForm's image list. Going through My.Forms creates
    ''' that form's default instance if none exists yet. Clearing the local variable at the end does
    ''' not remove that instance.
    ''' </summary>
    Private Sub s_SetupIcon()
        Dim m_Temp As FloorPlanForm = My.Forms.FloorPlanForm
        btnAll.StateCommon.Back.Image = m_Temp.IconStatus.Images("ChkBoth")
        btnAll.StateCommon.Back.ImageStyle = CType(5, PaletteImageStyle)
        btnActive.StateCommon.Back.Image = m_Temp.IconStatus.Images("ChkSuccess")
        btnActive.StateCommon.Back.ImageStyle = CType(5, PaletteImageStyle)
        btnDeactive.StateCommon.Back.Image = m_Temp.IconStatus.Images("ChkFail")
        btnDeactive.StateCommon.Back.ImageStyle = CType(5, PaletteImageStyle)
        m_Temp = Nothing
    End Sub
    ''' <summary>
    ''' Keeps this form on top of the other forms whenever it is activated.
    ''' </summary>
    Private Sub s_Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' mb_Loaded is cleared first so the events raised while combos are filled do nothing. The
    ''' RecordWriter must exist before s_Combobox reaches s_ShowGridData. mb_Initial is cleared and
    ''' mb_Loaded set only at the end, after every step has succeeded.
    ''' </summary>
    Private Sub s_Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            mb_Loaded = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            cai_Manage = New RecordWriter()
            ApplyLocalizedText()
            s_Combobox()
            s_RegisterControl()
            mb_Initial = False
            mb_Loaded = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the day text for the new rate type and then reloads the grid. Both steps happen
    ''' only after load has finished.
    ''' </summary>
    Private Sub s_Combo_RateType_Selec(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRateType.SelectedIndexChanged
        Dim liInv_In_Store_Id As Integer
        Try
            If (mb_Loaded) Then
                liInv_In_Store_Id = CInt(cboRateType.SelectedValue)
                txtDay.Text = mcolRateType(liInv_In_Store_Id)
                Call s_ShowGridData()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid when the unit type changes. This also happens when s_ComboboxUnitType
    ''' resets the selection after a floor change.
    ''' </summary>
    Private Sub cboUnitType_SelectedIndexChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If (mb_Loaded) Then
                s_ShowGridData()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the header box's state into the checkbox column of every row. This is skipped while
    ''' mb_Initial marks the change as coming from a cell click.
    ''' </summary>
    Private Sub s_StateChangedAllCheckBox(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If (mb_Initial = True) Then Exit Sub
            Call UiHelpers.SetColumnValues(dgList, chkAll.CheckState, SL_CheckBox)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' IIf converts CheckState to Boolean, so Checked and Indeterminate enable the inputs and only
    ''' Unchecked disables them. The amount is reset to "0" in both directions so an old value never
    ''' carries into a later update.
    ''' </summary>
    Private Sub s_StateChangedRate(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRate.CheckedChanged
        Try
            txtBaseRate.Enabled = IIf(chkRate.CheckState, True, False)
            cboBaseRate_Perce.Enabled = IIf(chkRate.CheckState, True, False)
            txtBaseRate.Text = "0"
            s_ShowButtonUpdate()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Update is enabled while any category is ticked. The pet operand is the raw CheckState, so
    ''' with Or's numeric conversion any pet state other than Unchecked also enables it.
    ''' </summary>
    Private Sub s_ShowButtonUpdate()
        If chkRate.CheckState = CheckState.Checked Or chkAdultRate.CheckState = CheckState.Checked _
        Or chkChildRate.CheckState = CheckState.Checked Or chkTeenRate.CheckState = CheckState.Checked _
        Or chkInfantRate.CheckState = CheckState.Checked Or chkPetRate.CheckState Then
            btnUpdate.Enabled = True
        Else
            btnUpdate.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The helper's result becomes Handled, which decides whether the key reaches the box. The
    ''' other five rate boxes use the same call with the same flags.
    ''' </summary>
    Private Sub ls_Event_txtBaseRate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBaseRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtBaseRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub s_Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refills the unit types for the new floor. If that changes the unit-type index, its handler
    ''' reloads the grid.
    ''' </summary>
    Private Sub cboFloorName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloorName.SelectedIndexChanged
        If (Not mb_Loaded) Then
            Return
        End If
        Call s_ComboboxUnitType()
    End Sub
    ''' <summary>
    ''' Selecting index 0 throws on an empty list. The error is logged, and the floor and unit-type
    ''' queries then read whatever SelectedValue the combo has.
    ''' </summary>
    Private Sub s_ComboboxBuildingName()
        Try
            Dim lsSQL As String = ProcessMemoryHelper.ResolveName(62672)
            DataAccess.BindDataGridView(lsSQL, cboBuildingName, False, False)
            cboBuildingName.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The building id is inserted twice into the query. Index 0 is forced only when there is more
    ''' than one floor; with a single entry, the selection left by the binding stands.
    ''' </summary>
    Private Sub s_ComboboxFloorName()
        Dim lsSQL As String = ""
        Try
            lsSQL = ProcessMemoryHelper.ResolveName(62676)
            lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62680) & CInt(cboBuildingName.SelectedValue) & ProcessMemoryHelper.ResolveName(62684)
            lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62688)
            lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62692)
            lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62696) & CInt(cboBuildingName.SelectedValue) & ProcessMemoryHelper.ResolveName(62700)
            lsSQL = ProcessMemoryHelper.ResolveName(62704) & lsSQL
            DataAccess.BindDataGridView(lsSQL, cboFloorName, False, False)
            If cboFloorName.Items.Count > 1 Then cboFloorName.SelectedIndex = 0
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Refills floors only. The unit types and the grid follow only if the floor index actually
    ''' changes.
    ''' </summary>
    Private Sub cboBuildingName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuildingName.SelectedIndexChanged
        If Not mb_Loaded Then Exit Sub
        Call s_ComboboxFloorName()
    End Sub
    ''' <summary>
    ''' Builds the query from the building id and, depending on the floor value, adds a floor filter
    ''' (value &gt; 0), another fragment (value = 0), or nothing (negative value). When there are
    ''' more than one entries it selects index 1, so the first entry is skipped: three items select
    ''' index 1, one item selects index 0, and zero items throw, which is logged.
    ''' </summary>
    Private Sub s_ComboboxUnitType()
        Dim lsSQL As String = ""
        Try
            lsSQL = ProcessMemoryHelper.ResolveName(62708) & CInt(cboBuildingName.SelectedValue) & ProcessMemoryHelper.ResolveName(62712)
            If cboFloorName.SelectedValue > 0 Then
                lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62716) & CInt(cboFloorName.SelectedValue) & ProcessMemoryHelper.ResolveName(62720)
            ElseIf cboFloorName.SelectedValue = 0 Then
                lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62724)
            End If
            lsSQL = ProcessMemoryHelper.ResolveName(62728) & lsSQL & ProcessMemoryHelper.ResolveName(62732)
            lsSQL = lsSQL & ProcessMemoryHelper.ResolveName(62736)
            DataAccess.BindDataGridView(lsSQL, cboUnitType, False, False)
            If (cboUnitType.Items.Count > 1) Then
                cboUnitType.SelectedIndex = 1
            Else
                cboUnitType.SelectedIndex = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the grid for the newly selected business source.
    ''' </summary>
    Private Sub s_Combobox_BusinessSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBusinessSource.SelectedIndexChanged
        Try
            If (mb_Loaded) Then
                s_ShowGridData()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Needs at least one checked row or the unit-type option; otherwise it shows a message and
    ''' stops. The confirmation text differs by mode, and answering No stops. Validation covers only
    ''' the checked grid rows. On success the grid is reloaded and a message is shown. When
    ''' GetListRateItem fails, the error is already logged and no message appears.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            If (UiHelpers.CountCheckedRows(dgList) = 0 And chkApplyUnitTypeRate.Checked = False) Then
                zaldetiaMsgBox.Show(Replace("{632}{41}{633}", "{41}", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If chkApplyUnitTypeRate.Checked = True Then
                If zaldetiaMsgBox.Show(Replace("{707}{41}{717}", "{41}", GlobalState.PropertyUnitText) & ProcessMemoryHelper.ResolveName(62756), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            Else
                If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(825, ProcessMemoryHelper.ResolveName(62760)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            If (ValidateGridRates() = True) Then
                If (GetListRateItem() = True) Then
                    s_ShowGridData()
                    zaldetiaMsgBox.Show(Replace("{632}", "{41}", GlobalState.PropertyUnitText), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Else
                ' Validation failed, so nothing has been written.
                zaldetiaMsgBox.Show("{633}" & GlobalState.PropertyUnitText & "{1153}", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the header box in step with clicks on the row checkboxes. mb_Initial is raised around
    ''' the change so the header's own handler does not rewrite every row.
    ''' </summary>
    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Dim liColumIndex As Integer
        Try
            If (Not mb_Loaded) Then
                Exit Sub
            End If
            ' Clicks on the column header arrive with row index -1.
            If (e.RowIndex = -1) Then
                Exit Sub
            End If
            liColumIndex = e.ColumnIndex
            If (liColumIndex = SL_CheckBox) Then
                mb_Initial = True
                ' EditedFormattedValue gives this row's state after the click, before the edit is
                ' committed.
                If (dgList.Item(SL_CheckBox, e.RowIndex).EditedFormattedValue = False) Then
                    chkAll.Checked = False
                Else
                    ' The clicked row is added to the count. For example, 4 rows already checked
                    ' plus this one is 5, which is >= 5 rows, so the header box is set.
                    If (UiHelpers.CountCheckedRows(dgList) + 1) >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                End If
                mb_Initial = False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The three status buttons share this handler. Each click rebuilds the grid for the status now
    ''' selected.
    ''' </summary>
    Private Sub s_CheckButtonAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click, btnDeactive.Click, btnActive.Click
        Try
            If (Not mb_Loaded) Then Exit Sub
            s_ShowGridData()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#Region "s_Check"
#Region "s_check_AdultRate"
    ''' <summary>
    ''' Same pattern as the base-rate checkbox: enable or disable the adult inputs, reset the amount
    ''' to "0", and re-evaluate the update button.
    ''' </summary>
    Private Sub s_check_AdultRate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdultRate.CheckedChanged
        txtAdultRate.Enabled = IIf(chkAdultRate.CheckState, True, False)
        cboAdultRate.Enabled = IIf(chkAdultRate.CheckState, True, False)
        txtAdultRate.Text = "0"
        Call s_ShowButtonUpdate()
    End Sub
#End Region
#Region "s_check_ChildRate"
    ''' <summary>
    ''' Child inputs follow the same enable-and-reset rule.
    ''' </summary>
    Private Sub s_check_ChildRate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChildRate.CheckedChanged
        txtChildRate.Enabled = IIf(chkChildRate.CheckState, True, False)
        cboChildRate.Enabled = IIf(chkChildRate.CheckState, True, False)
        txtChildRate.Text = "0"
        s_ShowButtonUpdate()
    End Sub
#End Region
#Region "s_check_TeenRate"
    ''' <summary>
    ''' Teen inputs follow the same enable-and-reset rule.
    ''' </summary>
    Private Sub s_check_TeenRate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTeenRate.CheckedChanged
        txtTeenRate.Enabled = IIf(chkTeenRate.CheckState, True, False)
        cboTeenRate.Enabled = IIf(chkTeenRate.CheckState, True, False)
        txtTeenRate.Text = "0"
        Call s_ShowButtonUpdate()
    End Sub
#End Region
#Region "s_check_InfantRate"
    ''' <summary>
    ''' Infant inputs follow the same enable-and-reset rule.
    ''' </summary>
    Private Sub s_check_InfantRate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInfantRate.CheckedChanged
        txtInfantRate.Enabled = IIf(chkInfantRate.CheckState, True, False)
        cboInfantRate.Enabled = IIf(chkInfantRate.CheckState, True, False)
        txtInfantRate.Text = "0"
        Call s_ShowButtonUpdate()
    End Sub
#End Region
#Region "s_check_PetRate"
    ''' <summary>
    ''' Pet inputs follow the same enable-and-reset rule.
    ''' </summary>
    Private Sub s_check_PetRate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPetRate.CheckedChanged
        txtPetRate.Enabled = IIf(chkPetRate.CheckState, True, False)
        cboPetRate.Enabled = IIf(chkPetRate.CheckState, True, False)
        txtPetRate.Text = "0"
        Call s_ShowButtonUpdate()
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' The same key filter as txtBaseRate, applied here and to the adult, child, infant and pet
    ''' boxes below.
    ''' </summary>
    Private Sub ls_Event_txtTeenRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTeenRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtTeenRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub ls_Event_txtAdultRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAdultRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtAdultRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub ls_Event_txtChildRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtChildRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtChildRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub ls_Event_txtInfantRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfantRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtInfantRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub ls_Event_txtPetRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPetRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtPetRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the {41} and {65} placeholders with the configured wording. After the first call
    ''' the placeholders are gone, so further calls leave the texts unchanged. The group description
    ''' uses the lower-cased unit text.
    ''' </summary>
    Public Sub ApplyLocalizedText()
        Try
            Me.Text = Replace(Me.Text, "{41}", GlobalState.PropertyUnitText)
            lblUnitType.Text = Replace(lblUnitType.Text, "{41}", GlobalState.PropertyUnitText)
            lblRateType.Text = Replace(lblRateType.Text, "{65}", GlobalState.UnitTypeText)
            gbMiddle.ValuesSecondary.Description = Replace(gbMiddle.ValuesSecondary.Description, "{41}", LCase(GlobalState.PropertyUnitText))
            chkApplyUnitTypeRate.Text = Replace(chkApplyUnitTypeRate.Text, "{41}", GlobalState.PropertyUnitText)
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "s_Group_Language", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Walks every row whose committed checkbox value is True. For each ticked category it rejects
    ''' any change that would make that row's price negative. Only mode indexes 1 (subtract an
    ''' amount) and 3 (subtract a percent) are checked. Returns False on the first failure or on an
    ''' exception. An empty grid returns True.
    ''' </summary>
    Public Function ValidateGridRates() As Boolean
        Try
            With dgList
                For i As Integer = 0 To .RowCount - 1
                    If .Rows(i).Cells(SL_CheckBox).Value = True Then
                        If chkRate.CheckState = CheckState.Checked Then
                            Select Case cboBaseRate_Perce.SelectedIndex
                                Case 1
                                    ' Amount mode: price 80 with amount 100 gives -20 and fails;
                                    ' amount 50 gives 30 and passes.
                                    If Val(.Rows(i).Cells(SL_BasePrice).Value) - Val(txtBaseRate.Text) < 0 Then Return False
                                Case 3
                                    ' Percent mode: price 80 at 50 gives 80 - 40 = 40 and passes;
                                    ' at 150 it gives -40 and fails. So for a positive price, any
                                    ' percent above 100 fails.
                                    If Val(.Rows(i).Cells(SL_BasePrice).Value) - (Val(.Rows(i).Cells(SL_BasePrice).Value) * Val(txtBaseRate.Text) / 100) < 0 Then Return False
                            End Select
                        End If
                        If chkAdultRate.CheckState = CheckState.Checked Then
                            Select Case cboAdultRate.SelectedIndex
                                Case 1
                                    If Val(.Rows(i).Cells(SL_AdultPrice).Value) - Val(txtAdultRate.Text) < 0 Then Return False
                                Case 3
                                    If Val(.Rows(i).Cells(SL_AdultPrice).Value) - (Val(.Rows(i).Cells(SL_AdultPrice).Value) * Val(txtAdultRate.Text) / 100) < 0 Then Return False
                            End Select
                        End If
                        If chkTeenRate.CheckState = CheckState.Checked Then
                            If chkTeenRate.CheckState = CheckState.Checked Then
                                Select Case cboTeenRate.SelectedIndex
                                    Case 1
                                        If Val(.Rows(i).Cells(SL_TeenPrice).Value) - Val(txtTeenRate.Text) < 0 Then Return False
                                    Case 3
                                        If Val(.Rows(i).Cells(SL_TeenPrice).Value) - (Val(.Rows(i).Cells(SL_TeenPrice).Value) * Val(txtTeenRate.Text) / 100) < 0 Then Return False
                                End Select
                            End If
                        End If
                        If chkChildRate.CheckState = CheckState.Checked Then
                            Select Case cboChildRate.SelectedIndex
                                Case 1
                                    If Val(.Rows(i).Cells(SL_ChildPrice).Value) - Val(txtChildRate.Text) < 0 Then Return False
                                Case 3
                                    If Val(.Rows(i).Cells(SL_ChildPrice).Value) - (Val(.Rows(i).Cells(SL_ChildPrice).Value) * Val(txtChildRate.Text) / 100) < 0 Then Return False
                            End Select
                        End If
                        If chkInfantRate.CheckState = CheckState.Checked Then
                            Select Case cboInfantRate.SelectedIndex
                                Case 1
                                    If Val(.Rows(i).Cells(SL_BabyPrice).Value) - Val(txtInfantRate.Text) < 0 Then Return False
                                Case 3
                                    If Val(.Rows(i).Cells(SL_BabyPrice).Value) - (Val(.Rows(i).Cells(SL_BabyPrice).Value) * Val(txtInfantRate.Text) / 100) < 0 Then Return False
                            End Select
                        End If
                        If chkPetRate.CheckState = CheckState.Checked Then
                            Select Case cboPetRate.SelectedIndex
                                Case 1
                                    If Val(.Rows(i).Cells(SL_PetPrice).Value) - Val(txtPetRate.Text) < 0 Then Return False
                                Case 3
                                    If Val(.Rows(i).Cells(SL_PetPrice).Value) - (Val(.Rows(i).Cells(SL_PetPrice).Value) * Val(txtPetRate.Text) / 100) < 0 Then Return False
                            End Select
                        End If
                    End If
                Next
            End With

            ' Reached when no checked row breaks a rule, including when no row is checked.
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
#End Region

End Class
