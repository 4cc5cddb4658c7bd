' A form that lists rate plans in a grid, filtered by unit, rate type, business source and an
' active/inactive/all toggle, and applies an amount change to the rows the user checks. Load
' creates a PlanFilter and calls LoadData, which fills the combo boxes and the season-day lookup
' and then calls LoadList; LoadList asks the filter to fill dgList and then lays out the columns
' and the header check box. Every filter handler reloads the list, but only once isLoaded is set
' at the end of Load, so the many selection changes made while filling the combos do not each
' trigger a reload. The update button passes the checked ids, amount and mode to the filter and
' then reloads the grid.
Imports ELTETIX.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Public Class RateSetupForm
    '//// Modules //////
    Private rateFilter As PlanFilter
    ''' <summary>
    ''' When True, chkAll_CheckedChanged returns without touching the grid; it is set to False at
    ''' the end of Load.
    ''' </summary>
    Private suppressCheck As Boolean
    ''' <summary>
    ''' False until Load has finished; the combo and toggle-button handlers exit early while it is
    ''' False.
    ''' </summary>
    Private isLoaded As Boolean
    ''' <summary>
    ''' Maps a rate type id to the text shown in txtDay; filled in LoadData. A selected rate type
    ''' with no entry makes Item throw KeyNotFoundException, which the callers catch and log.
    ''' </summary>
    Private seasonDays As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Grid column order.
    ''' </summary>
    Private Const ColCheck As Integer = 0
    Private Const ColId As Integer = 1
    Private Const ColName As Integer = 2
    ''' <summary>
    ''' LoadList right-aligns this column and UpdateRates reads ids from ColId for rows whose
    ''' ColCheck cell is checked, so the grid must keep this column order.
    ''' </summary>
    Private Const ColAmount As Integer = 3
    Private Const ColDescription As Integer = 4
    '///////////////////////////////////////////

    Private Sub AddTextHandlers()
        ' Selecting all text on focus lets typing replace the current rate instead of appending to
        ' it.
        AddHandler Me.txtRate.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Set values and icon color
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetButtonIcons()
        ' The button images come from the main form's IconStatus image list, so that form must
        ' supply these keys.
        Dim mainForm As FloorPlanForm = My.Forms.FloorPlanForm
        Me.btnAll.StateCommon.Back.Image = mainForm.IconStatus.Images(ProcessMemoryHelper.ResolveName(47820))
        Me.btnAll.StateCommon.Back.ImageStyle = ComponentFactory.Krypton.Toolkit.PaletteImageStyle.CenterMiddle

        Me.btnActive.StateCommon.Back.Image = mainForm.IconStatus.Images(ProcessMemoryHelper.ResolveName(47824))
        Me.btnActive.StateCommon.Back.ImageStyle = ComponentFactory.Krypton.Toolkit.PaletteImageStyle.CenterMiddle

        Me.btnDeactive.StateCommon.Back.Image = mainForm.IconStatus.Images(ProcessMemoryHelper.ResolveName(47828))
        Me.btnDeactive.StateCommon.Back.ImageStyle = ComponentFactory.Krypton.Toolkit.PaletteImageStyle.CenterMiddle
        mainForm = Nothing

    End Sub

    ''' <summary>
    ''' Refills dgList from rateFilter using the current filter controls, then reapplies column
    ''' layout and repositions chkAll.
    ''' </summary>
    Private Sub LoadList()
        Try
            Me.chkAll.Checked = False
            ' The first argument is 1 for Active, 0 for Deactive and 2 for All; if no toggle is
            ' checked, the grid is not refilled but the layout below still runs.
            If Me.btnActive.Checked Then
                rateFilter.DisplayGridInfo(1, Me.dgList, CType(Me.cboUnit.SelectedValue, Int32), CType(Me.cboRateType.SelectedValue, Int32), CType(Me.cboBusinessSource.SelectedValue, Int32))
            ElseIf Me.btnDeactive.Checked Then
                rateFilter.DisplayGridInfo(0, Me.dgList, CType(Me.cboUnit.SelectedValue, Int32), CType(Me.cboRateType.SelectedValue, Int32), CType(Me.cboBusinessSource.SelectedValue, Int32))
            ElseIf Me.btnAll.Checked Then
                rateFilter.DisplayGridInfo(2, Me.dgList, CType(Me.cboUnit.SelectedValue, Int32), CType(Me.cboRateType.SelectedValue, Int32), CType(Me.cboBusinessSource.SelectedValue, Int32))
            End If
            ' The layout uses fixed column indexes, so a grid with fewer than five columns makes
            ' Columns.Item throw; the exception is caught and logged.
            Me.dgList.Columns.Item(ColAmount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Me.dgList.Columns.Item(ColAmount).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Me.dgList.Columns.Item(ColName).Width = 200
            Me.dgList.Columns.Item(ColAmount).Width = 75
            ' The description column takes whatever width the other columns leave in the grid.
            Me.dgList.Columns.Item(ColDescription).Width = UiHelpers.GetRemainingWidth(Me.dgList, ColDescription, 8, False)
            '////////////////////////////
            Me.chkAll.Checked = False
            ' Places chkAll over the check column header, near its vertical middle: with a header
            ' height of 30 the box sits at the grid's Y + 15 - 5 = Y + 10.
            Me.chkAll.Top = Me.dgList.Location.Y + (Me.dgList.ColumnHeadersHeight / 2) - 5
            Me.chkAll.Left = Me.dgList.Location.X + 5
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: units and the season-day lookup must be loaded before LoadList and the
    ''' txtDay lookup run. isLoaded is still False here, so the selection changes below do not
    ''' reload the grid.
    ''' </summary>
    Private Sub LoadData()
        Try
            SetButtonIcons()

            seasonDays = New Dictionary(Of Integer, String)

            '////////////////////
            LoadUnits()
            '//////////////
            Dim msg As String
            ' The query text is built from fragments plus the day count of StartDate's month and
            ' 365 or 366 for its year; a February start in a leap year contributes 29 and 366.
            msg = ProcessMemoryHelper.ResolveName(47832) & CType(DateTime.DaysInMonth(Year(GlobalState.StartDate), Month(GlobalState.StartDate)), String) & ProcessMemoryHelper.ResolveName(47836) & ProcessMemoryHelper.ResolveName(47840) & IIf(DateTime.IsLeapYear(Year(GlobalState.StartDate)), 366, 365) _
                    & ProcessMemoryHelper.ResolveName(47844) & ProcessMemoryHelper.ResolveName(47848) & ProcessMemoryHelper.ResolveName(47852) & ProcessMemoryHelper.ResolveName(47856) & ProcessMemoryHelper.ResolveName(47860) & ProcessMemoryHelper.ResolveName(47864)
            ' Fills the seasonDays dictionary from the query's result rows.
            DataAccess.AddRowsToControl(msg, seasonDays, False)
            '////////////////////
            msg = ProcessMemoryHelper.ResolveName(47868)

            DataAccess.BindDataGridView(msg, Me.cboRateType, False, False)

            Me.cboSeason.SelectedIndex = 0

            Dim combo As KryptonComboBox
            combo = Me.cboRate_Perce
            combo.Items.Clear()
            ' The item order is significant because UpdateRates passes the selected index as
            ' FilterMode; three of the five entries carry the currency symbol.
            combo.Items.Add(ProcessMemoryHelper.ResolveName(47872) + GlobalState.CurrencySymbol)
            combo.Items.Add(ProcessMemoryHelper.ResolveName(47876) + GlobalState.CurrencySymbol)
            combo.Items.Add(ProcessMemoryHelper.ResolveName(47880))
            combo.Items.Add(ProcessMemoryHelper.ResolveName(47884))
            combo.Items.Add(ProcessMemoryHelper.ResolveName(47888) + GlobalState.CurrencySymbol)
            combo.SelectedIndex = 0
            combo = Nothing


            msg = ProcessMemoryHelper.ResolveName(47892)
            DataAccess.BindDataGridView(msg, Me.cboBusinessSource, True, False)
            Me.cboBusinessSource.SelectedIndex = 0

            LoadList()

            ' With no rate types loaded there is nothing to set rates for, so the form closes
            ' itself.
            If Me.cboRateType.Items.Count > 0 Then
                Me.txtDay.Text = seasonDays.Item(CType(Me.cboRateType.SelectedValue, Int32))
            Else
                Me.Close()
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    '////////////////////
    Private Sub LoadUnits()
        Try
            ' The unit query is assembled from three fragments: a prefix, a middle part and a
            ' suffix.
            Dim msg As String = ProcessMemoryHelper.ResolveName(47896)
            msg = ProcessMemoryHelper.ResolveName(47900) & msg
            msg &= ProcessMemoryHelper.ResolveName(47904)
            DataAccess.BindDataGridView(msg, Me.cboUnit, False, False)
            ' Prefers the second unit when there is more than one; on an empty list SelectedIndex
            ' = 0 throws, and the exception is caught and logged.
            If Me.cboUnit.Items.Count > 1 Then
                Me.cboUnit.SelectedIndex = 1
            Else
                Me.cboUnit.SelectedIndex = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    '//////////////////////////////////
    Private Function UpdateRates() As Boolean
        ' Joins the ids of the checked rows into ConditionText. Val reads the leading number of
        ' txtRate ("12.5x" gives 12.5, an empty box gives 0). The mode is set before
        ' UpdateFilterAmount applies the change. Returns False only when an exception was caught
        ' and logged.
        Try
            Dim t As String = ""
            t = UiHelpers.JoinCheckedValues(Me.dgList, ColId, ColCheck, True)
            With Me.rateFilter
                .ConditionText = t
                .Amount = Val(txtRate.Text)
                .FilterMode = Me.cboRate_Perce.SelectedIndex
                .UpdateFilterAmount()
            End With
            Return True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Set Focus On Screen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RateSetupForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub RateSetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' rateFilter must exist before LoadData, because LoadList calls it.
            Me.isLoaded = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Replaces placeholder tokens in the designer text with the unit labels from
            ' GlobalState.
            Me.Text = Replace(Me.Text, ProcessMemoryHelper.ResolveName(47908), GlobalState.MicroUnitLabel)
            Me.lblUnitType.Text = Replace(Me.lblUnitType.Text, ProcessMemoryHelper.ResolveName(47912), GlobalState.PropertyUnitText)  '// UnitName
            '///
            Me.gbMiddle.ValuesSecondary.Description = Replace(Me.gbMiddle.ValuesSecondary.Description, ProcessMemoryHelper.ResolveName(47916), GlobalState.MicroUnitLabel)
            rateFilter = New PlanFilter
            LoadData()
            '/////////////////////////
            AddTextHandlers()
            ' These flags are set only after LoadData. LoadData catches its own exceptions, so
            ' isLoaded still becomes True even if part of the loading failed.
            Me.suppressCheck = False
            Me.isLoaded = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboRateType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRateType.SelectedIndexChanged
        Try
            If Not Me.isLoaded Then Exit Sub
            Dim tmp As Int32 = CType(Me.cboRateType.SelectedValue, Int32)
            ' The lookup is unguarded; a missing key is caught below and the grid is not reloaded.
            Me.txtDay.Text = Me.seasonDays.Item(tmp)
            LoadList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub cboSeason_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not Me.isLoaded Then Exit Sub
            LoadList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' With suppressCheck True, toggling chkAll changes only the box itself and leaves the
            ' rows alone.
            If Me.suppressCheck Then Exit Sub
            ' Copies chkAll's state into the check column of every row.
            UiHelpers.SetColumnValues(Me.dgList, Me.chkAll.CheckState, ColCheck)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chksetUnitActive_CheckOn(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Reloads the list the same way as the other filter handlers once loading has
            ' finished.
            If Not Me.isLoaded Then Exit Sub
            LoadList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkRate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRate.CheckedChanged
        Try
            ' The rate box and the mode box are usable only while chkRate is checked.
            Me.txtRate.Enabled = IIf(Me.chkRate.CheckState = CheckState.Checked, True, False)
            Me.cboRate_Perce.Enabled = IIf(Me.chkRate.CheckState = CheckState.Checked, True, False)

            ' The update button stays disabled when the grid is empty. This is evaluated only when
            ' chkRate changes, not after a later reload.
            If Me.dgList.RowCount = 0 Then
                Me.btnUpdate.Enabled = ButtonEnabled.False
            Else
                Me.btnUpdate.Enabled = CType(IIf(Me.chkRate.CheckState = CheckState.Checked, ButtonEnabled.True, ButtonEnabled.False), ButtonEnabled)
            End If
            ' Each toggle resets the rate text, so a value typed earlier is discarded.
            Me.txtRate.Text = ProcessMemoryHelper.ResolveName(47920)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub txtRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        Try
            ' Setting Handled to True drops the key, so the character is kept only when the helper
            ' returns False.
            e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.txtRate, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            ' The update needs at least one checked row; otherwise an error message replaces the
            ' unit token in its text.
            If UiHelpers.CountCheckedRows(Me.dgList) = 0 Then
                Dim t As String = Replace(ProcessMemoryHelper.ResolveName(47924), ProcessMemoryHelper.ResolveName(47928), GlobalState.PropertyUnitText) '// No Data For Update
                zaldetiaMsgBox.Show(t, GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The confirmation defaults to No (Button2), and answering No aborts without changes.
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(825, ProcessMemoryHelper.ResolveName(47932)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' The grid is reloaded only after a successful update, so it shows the new amounts; on
            ' failure the error has already been logged and no message is shown.
            If UpdateRates() Then
                LoadList()
                '///
                zaldetiaMsgBox.Show(Replace(ProcessMemoryHelper.ResolveName(47936), ProcessMemoryHelper.ResolveName(47940), GlobalState.MicroUnitLabel), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboBusinessSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBusinessSource.SelectedIndexChanged
        Try
            If Not Me.isLoaded Then Exit Sub
            LoadList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the Click of all three toggle buttons; LoadList works out which one is
    ''' checked.
    ''' </summary>
    Private Sub btnActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click, btnActive.Click, btnDeactive.Click
        Try
            If Not Me.isLoaded Then Exit Sub
            LoadList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If Not Me.isLoaded Then Exit Sub
            ' A unit change reloads the grid with the new unit id; the txtDay text is left
            ' unchanged.
            LoadList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
