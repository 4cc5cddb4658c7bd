''' <summary>
''' Maintains tiered rates for other charges by plan type: each grid row holds a quantity range, a
''' rate, an auto-charge flag and a monthly or yearly frequency. PackageChargeForm_Load creates the
''' shared Placement object and fills the combos and grid through PopulateDatabaseControls. Only at
''' the end of loading does it set formLoaded, which lets the selection handlers start reacting.
''' Clicking a row copies its cells into the entry controls and keeps its ID in lastID. Add resets
''' lastID to -1, Update keeps it, and both go through UpdateMe (validate, fill Placement, Save)
''' before the grid is reloaded. Delete removes every checked row by its ID.
''' </summary>
Public Class PackageChargeForm
    ''' <summary>
    ''' ID of the row loaded into the entry controls, or -1 when none is loaded; it is passed as
    ''' ExistingId to the Placement object by ValidateData and UpdateMe.
    ''' </summary>
    Dim lastID As Integer = -1
    ''' <summary>
    ''' Created once in PackageChargeForm_Load and reused for every check and save; ValidateData and
    ''' UpdateMe each set its key properties again before use.
    ''' </summary>
    Dim m_clsOtherChargesPackingUnits As Placement
    ''' <summary>
    ''' Stays False while Load fills the combos, so the plan type, category and grid click handlers
    ''' ignore the events raised meanwhile.
    ''' </summary>
    Dim formLoaded As Boolean
    ''' <summary>
    ''' True only while dgList_CellClick sets chkAll itself, so chkAll_CheckedChanged does not push
    ''' that header state back onto every row.
    ''' </summary>
    Dim chkAllEvent As Boolean

    Private Sub SetupDgList()
        Dim WhereClause As String = ""
        Try
            chkAll.Checked = False
            ' Filters by the selected plan type and sorts by start then end, so rows come back in
            ' range order.
            WhereClause = "Where intPlanTypeID=" & CInt(cboPlanType.SelectedValue) & "" & " ORDER BY intStart, intEnd"
            DataAccess.FillCheckedGrid(WhereClause, dgList)
            ' Each row's hidden columns 8 and 9 are compared with the next row's; on a match the
            ' next row's visible column 1 or 2 text is blanked. With column 8 values 5, 5, 7, only
            ' the second row loses its column 1 text. The comparison reads the hidden columns, so
            ' blanking visible cells never changes a later comparison.
            For intRowIndex As Integer = 0 To dgList.RowCount - 1
                ' The last row has no next row to compare with, so the loop stops before reading
                ' index intRowIndex + 1.
                If intRowIndex = dgList.RowCount - 1 Then Exit For   'End loop when encounter last row
                Dim dblStart As Integer = CInt(dgList(8, intRowIndex).Value)
                Dim dblEnd As Integer = CInt(dgList(9, intRowIndex).Value)

                If dblStart = dgList(8, intRowIndex + 1).Value Then
                    dgList(1, intRowIndex + 1).Value = ""
                End If

                If dblEnd = dgList(9, intRowIndex + 1).Value Then
                    dgList(2, intRowIndex + 1).Value = ""
                End If
            Next

            With dgList
                ' Start, end and rate are right-aligned; the rate format shows two decimals with
                ' grouping, so 1234.5 appears as 1,234.50.
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Format = "##,##0.00"
                .Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Sorting is turned off so the order from the query, which the blanking loop above
                ' relies on, is kept on screen.
                For intRowIndex As Integer = 0 To .ColumnCount - 1
                    ' No sort for all columns
                    .Columns(intRowIndex).SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                .Columns(0).Width = 20
                .Columns(1).Visible = True
                .Columns(1).Width = 100
                .Columns(3).Width = 70 'Start
                .Columns(4).Width = 70 'End
                .Columns(5).Width = 80 'Rate
                ' Columns 6 to 11 stay hidden but hold the ID, category, charge, auto-charge and
                ' frequency values that DataClick and btnDelete_Click read.
                .Columns(6).Visible = False 'ID
                .Columns(7).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(10).Visible = False 'Auto Charge
                .Columns(11).Visible = False 'Frequency
                .Columns(2).Width = UiHelpers.GetRemainingWidth(dgList, 2, 9, False)
            End With

            ' After every reload the form goes back to new-entry mode, so lastID never points at a
            ' row that was just deleted or changed.
            ClearEntries()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the first selected row into the entry controls and enables Update and Delete. The
    ''' category must be set before the charge, because a category change repopulates the charge
    ''' list. The auto-charge and frequency values come last, because a charge change resets both.
    ''' Cell 11 True selects index 1 (Yearly), anything else index 0 (Monthly). With no selected
    ''' row, SelectedRows(0) throws and the error is logged.
    ''' </summary>
    Private Sub DataClick()
        Try
            btnUpdate.Enabled = True
            btnDelete.Enabled = True
            lastID = CInt(dgList.SelectedRows(0).Cells(6).Value)
            cboOtherChargeCategory.SelectedValue = CInt(dgList.SelectedRows(0).Cells(8).Value)
            cboOtherCharges.SelectedValue = CInt(dgList.SelectedRows(0).Cells(9).Value)
            QtyFromBox.Text = CStr(dgList.SelectedRows(0).Cells(3).Value)
            QtyToBox.Text = CStr(dgList.SelectedRows(0).Cells(4).Value)
            txtRate.Text = Format(dgList.SelectedRows(0).Cells(5).Value, "##,##0.00")
            chkAutoCharge.Checked = CBool(dgList.SelectedRows(0).Cells(10).Value)
            cboFrenquency.SelectedIndex = CInt(IIf(dgList.SelectedRows(0).Cells(11).Value = True, 1, 0))
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub AddFocusHandlers()
        ' Called once from PopulateDatabaseControls; calling AddHandler again would attach each
        ' handler a second time.
        AddHandler QtyFromBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler QtyToBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler txtRate.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

    ''' <summary>
    ''' Puts the form into new-entry mode: lastID -1, rate 0.00, empty quantities, Add on, Update
    ''' and Delete off. The measurement label is refreshed only when a charge with a positive value
    ''' is selected.
    ''' </summary>
    Private Sub ClearEntries()
        Try
            lastID = -1
            txtRate.Text = Format(0, "##,##0.00")
            QtyFromBox.Text = ""
            QtyToBox.Text = ""
            btnAdd.Enabled = True
            btnUpdate.Enabled = False
            btnDelete.Enabled = btnUpdate.Enabled
            If cboOtherCharges.SelectedValue > 0 Then
                LoadMeasurement()
            End If
            ' Stores the current texts in the controls' Tag properties after clearing, so the
            ' cleared values are what gets recorded.
            cboEvent()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub PopulateDatabaseControls()
        Dim ex As Exception
        Try
            ' Places chkAll over the header of checkbox column 0: three pixels in from the grid's
            ' left edge and vertically at the header's middle less five pixels.
            chkAll.Top = CInt(dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = dgList.Location.X + 3
            AddFocusHandlers()
            ' Order matters: the charge list is filtered by the selected category, and SetupDgList
            ' below needs a selected plan type.
            POPULATE_CBO_PLANTYPE()
            POPULATE_CBO_OTHER_CHARGES_CATEGORY()
            POPULATE_CBO_OTHER_CHARGES()

            With cboFrenquency
                .Items.Clear()
                ' Index 0 is Monthly and index 1 Yearly; DataClick maps cell 11 onto these
                ' indexes, and UpdateMe saves the index as Order.
                .Items.Add(ResourceHelper.GetLocalizedString(497, "Monthly"))
                .Items.Add(ResourceHelper.GetLocalizedString(498, "Yearly"))
                .SelectedIndex = 0
            End With

            SetupDgList()
        Catch ex
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub POPULATE_CBO_PLANTYPE()
        Try
            DataAccess.BindDataGridView("ORDER BY chvPlanTypeDesc", cboPlanType, False, False)

            ' The first plan type is selected so the grid has a filter; with an empty list nothing
            ' is selected and ValidateData stops at its first check.
            If cboPlanType.Items.Count > 0 Then cboPlanType.SelectedIndex = 0

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub POPULATE_CBO_OTHER_CHARGES_CATEGORY()
        Try
            Dim WhereClause As String = "ORDER BY chvOtherChargeCategoryDesc"
            DataAccess.BindDataGridView(WhereClause, cboOtherChargeCategory, False, False)

            If cboOtherChargeCategory.Items.Count > 0 Then cboOtherChargeCategory.SelectedIndex = 0

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub POPULATE_CBO_OTHER_CHARGES()
        Try
            ' Without a selected category the charge list is left as it was.
            If Not cboOtherChargeCategory.SelectedValue Is Nothing Then
                Dim strWhere As String = "Where intOtherChargeCategoryID=" & CInt(cboOtherChargeCategory.SelectedValue) & "" & "" & ""
                DataAccess.BindDataGridView(strWhere, cboOtherCharges, False, False)
                If cboOtherCharges.Items.Count > 0 Then cboOtherCharges.SelectedIndex = 0
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboEvent()
        Try
            cboOtherChargeCategory.Tag = cboOtherChargeCategory.Text
            cboOtherCharges.Tag = cboOtherCharges.Text
            QtyFromBox.Tag = QtyFromBox.Text
            QtyToBox.Tag = QtyToBox.Text
            txtRate.Tag = txtRate.Text
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Function ValidateInput() As Boolean
        ValidateInput = False
    End Function

    ''' <summary>
    ''' Runs the checks in order, and the first failure shows a localized warning, focuses the
    ''' control and returns False. Val turns empty or non-numeric text into 0, so a blank or "0"
    ''' quantity fails, while "12abc" counts as 12. An exception also returns False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            If (cboPlanType.SelectedValue Is Nothing) Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(916, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboPlanType.Focus()
                ValidateData = False
                Exit Function
            End If

            If (cboOtherCharges.SelectedValue Is Nothing) Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(917, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboOtherCharges.Focus()
                ValidateData = False
                Exit Function
            End If

            If Val(QtyFromBox.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(918, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                QtyFromBox.Focus()
                ValidateData = False
                Exit Function
            End If

            If Val(QtyToBox.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(918, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                QtyToBox.Focus()
                ValidateData = False
                Exit Function
            End If

            If (Trim(txtRate.Text) = "") Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(919, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtRate.Focus()
                ValidateData = False
                Exit Function
            End If

            ' Equal bounds are allowed: 5 to 5 passes, while 6 to 5 fails.
            If Val(QtyFromBox.Text) > Val(QtyToBox.Text) Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(918, ""), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                QtyFromBox.Focus()
                ValidateData = False
                Exit Function
            End If

            ' The plan type, charge, range and lastID are handed to the Placement object, and a
            ' False from IsFree shows the range in an "already exist" warning.
            With m_clsOtherChargesPackingUnits
                .ExistingId = lastID
                .Left = cboPlanType.SelectedValue
                .Top = cboOtherCharges.SelectedValue
                .Width = Val(QtyFromBox.Text)
                .Height = Val(QtyToBox.Text)
                If Not .IsFree() Then
                    zaldetiaMsgBox.Show(" " & Val(QtyFromBox.Text) & " to " & Val(QtyToBox.Text) & " already exist", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    QtyFromBox.Focus()
                    ValidateData = False
                    Exit Function
                End If
            End With

            ValidateData = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            ValidateData = False
        End Try
    End Function

    ''' <summary>
    ''' Validates first, then fills the shared Placement object from the controls and returns the
    ''' result of Save. Callers reload the grid only when this returns True.
    ''' </summary>
    Private Function UpdateMe() As Boolean
        Try
            If Not ValidateData() Then
                UpdateMe = False
                Exit Function
            End If

            With m_clsOtherChargesPackingUnits
                .ExistingId = lastID
                .Left = cboPlanType.SelectedValue
                .Top = cboOtherCharges.SelectedValue
                .Width = Val(QtyFromBox.Text)
                .Height = Val(QtyToBox.Text)
                ' The current culture's group separator is removed before Val, which stops at a
                ' comma: "1,234.50" would give 1, but "1234.50" gives 1234.5.
                .Scale = Val(Replace(txtRate.Text, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator, ""))
                .Order = cboFrenquency.SelectedIndex
                .Enabled = chkAutoCharge.Checked

                UpdateMe = .Save()
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            UpdateMe = False
        End Try
    End Function

    Private Sub PackageChargeForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        BringToFront()
    End Sub

    Private Sub PackageChargeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            formLoaded = False

            ' Borrows the icon of FloorPlanForm's default instance.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized

            ' Above 96 DPI the group box header padding is shrunk by one or two pixels on each
            ' side.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            m_clsOtherChargesPackingUnits = New Placement

            FormatControls()
            PopulateDatabaseControls()
            ClearEntries()
            chkAllEvent = False

            ' formLoaded is set only after everything is populated, and the charge handler is then
            ' called once so the initial charge's measurement and auto-charge state are applied.
            formLoaded = True
            cboOtherCharges_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub QtyFromBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles QtyFromBox.KeyPress
        ' Setting Handled to True discards the key; the rate box below passes True as its first
        ' flag where both quantity boxes pass False.
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.QtyFromBox, False, False, False)
    End Sub

    Private Sub QtyToBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles QtyToBox.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.QtyToBox, False, False, False)
    End Sub

    Private Sub dgList_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Clicks on the header row (index -1) and clicks during loading are ignored.
            If Not formLoaded Or e.RowIndex = -1 Then Exit Sub
            ' For the checkbox column, chkAll follows the clicked box. A box reading True clears
            ' chkAll; otherwise chkAll is checked once the rows counted by
            ' UiHelpers.CountCheckedRows plus this one reach the row count. For example, 4 rows
            ' with 3 counted gives 3 + 1 >= 4. The chkAllEvent guard keeps this from rewriting
            ' every row.
            Select Case e.ColumnIndex
                Case 0
                    chkAllEvent = True
                    If dgList(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        If UiHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    chkAllEvent = False
            End Select

            ' Any clicked cell, the checkbox column included, loads its row for editing.
            Call DataClick()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If chkAllEvent Then Exit Sub
            ' Copies the header box's state into column 0 of every row.
            UiHelpers.SetColumnValues(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboOtherChargeCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOtherChargeCategory.SelectedIndexChanged
        If Not formLoaded Or GlobalState.IsCustomized Then Exit Sub
        Call POPULATE_CBO_OTHER_CHARGES()

        ' A selected charge refreshes the measurement and auto-charge state through its handler;
        ' an empty charge list clears the measurement label instead.
        If cboOtherCharges.SelectedValue > 0 Then
            cboOtherCharges_SelectedIndexChanged(sender, e)
        Else
            lblMeasurement.Text = ""
        End If
    End Sub

    Private Sub txtRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.txtRate, True, False, False)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Forcing lastID to -1 means UpdateMe sends -1 as ExistingId, even when a row was
            ' loaded for editing.
            lastID = -1
            btnUpdate.Enabled = False
            If UpdateMe() Then
                SetupDgList()
                QtyFromBox.Focus()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            If UpdateMe() Then
                SetupDgList()
                QtyFromBox.Focus()
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboPlanType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        Try
            If Not formLoaded Or GlobalState.IsCustomized Then Exit Sub

            SetupDgList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboOtherCharges_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOtherCharges.SelectedIndexChanged
        ' Unlike the other combo handlers, this one has no formLoaded guard; Load calls it
        ' directly once loading is complete.
        If GlobalState.IsCustomized Then Exit Sub

        If cboOtherCharges.SelectedValue > 0 Then
            LoadMeasurement()
            Dim strSQL As String = "" & CInt(cboOtherCharges.SelectedValue) & ""
            ' Auto charge can be ticked only when DataAccess.HasRows returns False for the
            ' selected charge ID; auto charge and frequency are then reset to off and Monthly.
            chkAutoCharge.Enabled = Not DataAccess.HasRows(strSQL)
            chkAutoCharge.Checked = False
            cboFrenquency.SelectedIndex = 0
        End If
    End Sub

    Private Sub LoadMeasurement()
        Dim strSQL As String = ""
        strSQL = "" & CInt(cboOtherCharges.SelectedValue)
        lblMeasurement.Text = DataAccess.GetStringValue(strSQL)
    End Sub

    Private Sub btnAddPlanType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPlanType.Click
        Try
            ' The count taken before the editor opens is compared after the reload: an unchanged
            ' count selects the first item, and a grown count selects the index from
            ' DataAccess.GetLastIndex.
            Dim rowCount As Integer = cboPlanType.Items.Count

            My.Forms.RateEditForm2.ShowEditor(0)
            ' Setting a My.Forms default instance to Nothing disposes it, so the next use creates
            ' a fresh form.
            My.Forms.RateEditForm2 = Nothing
            POPULATE_CBO_PLANTYPE()

            If rowCount = cboPlanType.Items.Count Then
                cboPlanType.SelectedIndex = 0
            Else
                cboPlanType.SelectedIndex = DataAccess.GetLastIndex("")
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".frmSetupOtherChargesPackagingUnits_btnAddPlanType_Click:", ex.Message, "")
        End Try
    End Sub

    Private Sub btnAddOtherChargeCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddOtherChargeCategory.Click
        Try
            Dim rowCount As Integer = cboOtherChargeCategory.Items.Count

            My.Forms.EntryEditForm2.ShowForEntry(0)
            My.Forms.EntryEditForm2 = Nothing
            Call POPULATE_CBO_OTHER_CHARGES_CATEGORY()

            If rowCount = cboOtherChargeCategory.Items.Count Then
                cboOtherChargeCategory.SelectedIndex = 0
            Else
                cboOtherChargeCategory.SelectedIndex = DataAccess.GetLastIndex("")
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".frmSetupOtherChargesPackagingUnits_btnAddOtherChargeCategory_Click:", ex.Message, "")
        End Try
    End Sub

    Private Sub btnOtherCharge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtherCharge.Click
        Try
            ' Same pattern as the plan type button, except the index comes from the highest charge
            ' ID in the selected category, and an empty list leaves the selection at -1.
            Dim rowCount As Integer = cboOtherCharges.Items.Count

            My.Forms.ChargeEditForm.OpenForRecord(0)
            My.Forms.ChargeEditForm = Nothing
            Call POPULATE_CBO_OTHER_CHARGES()

            If cboOtherCharges.Items.Count > 0 Then
                If rowCount = cboOtherCharges.Items.Count Then
                    cboOtherCharges.SelectedIndex = 0
                Else
                    cboOtherCharges.SelectedIndex = DataAccess.GetLastIndex("Select Max(intOtherChargeID) From tblOtherCharges Where intOtherChargeCategoryID=" & CInt(cboOtherChargeCategory.SelectedValue) & "")
                End If
            Else
                cboOtherCharges.SelectedIndex = -1
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ".frmSetupOtherChargesPackagingUnits_btnOtherCharge_Click:", ex.Message, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim intRow As Integer
        Dim strSQL As String
        Try
            ' Every row whose checkbox is True is deleted by its hidden ID in column 6, one
            ' statement per row, and the grid is then rebuilt.
            For intRow = 0 To dgList.Rows.Count() - 1
                If dgList(0, intRow).Value = True Then
                    strSQL = "Delete from tblOtherChargesPackingUnits Where intOtherChargesPackingUnitsID = " & Val(dgList(6, intRow).Value.ToString) & ""
                    DataAccess.ExecuteNonQuery(strSQL)
                End If
            Next
            SetupDgList()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub FormatControls()
        Try
            lblPlanType.Text = Replace(lblPlanType.Text, "", GlobalState.UnitTypeText)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkAutoCharge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoCharge.CheckedChanged
        ' Frequency can be edited only while auto charge is ticked.
        cboFrenquency.Enabled = chkAutoCharge.Checked
    End Sub

End Class
