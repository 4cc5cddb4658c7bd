' Assigns units to the production unit chosen in cboUnit, working through two grids. dgAssign
' lists unassigned items from MyProvDeletes.LoadTable, and dgRemove lists the items already held
' by the selected unit through FillGrid. Checking rows and pressing Assign calls UpdateQuantity
' for each checked row, while Remove calls Delete for each one; after either action both grids are
' reloaded so items move between them. bolFormLoading keeps dgRemove from loading until Form_Load
' has finished, and bolIsGridChecksBeingProcessed keeps a single cell click from also driving the
' select-all checkboxes.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core
Imports App.Localization

Public Class UnitAssignForm
  Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

  ''' <summary>
  ''' False for the whole of Form_Load until just before the last combo selection. While it is
  ''' False, LoadAssignedUnitsToGrid returns at once, so dgRemove is only filled once the form is
  ''' ready.
  ''' </summary>
  Private bolFormLoading As Boolean
  Private DictAssignedUnits As Dictionary(Of Integer, String)
  Private DictUnAssignedUnits As Dictionary(Of Integer, String)
  Private dtUnAssigned As DataTable
  Private dtAssigned As DataTable
  ''' <summary>
  ''' Set True while a cell click rewrites a check cell and its header checkbox. The CheckedChanged
  ''' handlers then skip SetColumnValues, so the rows are not overwritten, and a click that arrives
  ''' while it is True is ignored after clearing the flag.
  ''' </summary>
  Private bolIsGridChecksBeingProcessed As Boolean
  ''' <summary>
  ''' All reads and writes for both grids go through this repository: LoadTable fills dgAssign,
  ''' FillGrid fills dgRemove, UpdateQuantity assigns an item and Delete removes one.
  ''' </summary>
  Private MyProvDeletes As New ItemRepository
  Private dtProdUnits As New DataTable
  Private dtExtUnits As New DataTable

  Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    Me.BringToFront()
  End Sub

  Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      bolFormLoading = False
      Me.Icon = My.Forms.FloorPlanForm.Icon
      ' Form chrome is allowed only once GlobalState reports that it is initialized.
      Me.AllowFormChrome = GlobalState.IsInitialized
      ' Above 96 DPI the negative paddings tighten both header groups so their headings still fit.
      If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
        Me.hgAssign.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
        Me.hgAssign.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
        Me.hgRemove.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
        Me.hgRemove.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
      End If
      PopulateProductionUnitComboBox()

      SetFormLabels()
      ' bolFormLoading is still False at this point, so only dgAssign is filled here. dgRemove is
      ' filled by the index change made below.
      LoadGrids()
      ' SelectedIndexChanged fires only when the index actually changes. Moving to 1 (or to -1
      ' when there is only one unit) while bolFormLoading is False and then back to 0 after it is
      ' True raises the event that first fills dgRemove.
      cboUnit.SelectedIndex = If(cboUnit.Items.Count > 1, 1, -1)
      bolFormLoading = True
      If cboUnit.Items.Count > 0 Then cboUnit.SelectedIndex = 0
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
    End Try
  End Sub
  Private Sub btnAssign_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnAssign.Click
    ' Stops with a message when no row is checked, so UpdateQuantity is never called with an empty
    ' selection.
    If UiHelpers.CountCheckedRows(dgAssign) = 0 Then
      MessageBox.Show(ResourceHelper.GetLocalizedString(714, "No data available to assign."))
      Exit Sub
    End If
    AssignItemsinGrid()
  End Sub
  Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnRemove.Click
    DoDeleteForSub()
  End Sub
  Private Sub dgAssign_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAssign.CellContentClick
    Try
      ' A click on the column header has row index -1 and is ignored.
      If e.RowIndex = -1 Then Exit Sub
      If bolIsGridChecksBeingProcessed Then
        bolIsGridChecksBeingProcessed = False
        Exit Sub
      End If
      ' Only the checkbox column is toggled by hand. A Nothing value counts as unchecked, so the
      ' first click on a new row checks it.
      If e.ColumnIndex = 0 Then
        bolIsGridChecksBeingProcessed = True
        If dgAssign.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse Not Convert.ToBoolean(dgAssign.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
          dgAssign.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
        Else
          dgAssign.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
        End If

        ' The header box is checked only when every row is checked: with 3 rows and 3 checked it
        ' becomes checked, with 2 checked it becomes unchecked. Its CheckedChanged returns early
        ' because the flag is still True.
        If dgAssign.Rows.Count = UiHelpers.CountCheckedRows(dgAssign) Then
          Me.chkSelectAllUnAssign.Checked = True
        Else : chkSelectAllUnAssign.Checked = False
        End If
        bolIsGridChecksBeingProcessed = False
      End If
    Catch ex As Exception
      GlobalState.LogError(Me.Name + ".dgAssign_CellContentClick", ex.Message, "")
    End Try
  End Sub
  Private Sub btnAddExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddExt.Click
    ' The dialog is modal. dgAssign is reloaded after it closes so that any units added there
    ' appear, and the stored form reference is then cleared.
    AppAccessors.Forms.GetExternalUnitForm().ShowDialog()
    SetUnAssignedItemsGrid()
    AppAccessors.Forms.SetExternalUnitForm(Nothing)
  End Sub

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub

  Private Sub chkSelectAllUnAssign_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAllUnAssign.CheckedChanged
    Try
      If bolIsGridChecksBeingProcessed Then Exit Sub
      ' Copies the header checkbox state into column 0 of every dgAssign row.
      UiHelpers.SetColumnValues(dgAssign, chkSelectAllUnAssign.CheckState, 0)
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
    End Try
  End Sub
  Private Sub chkAllAssigned_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllAssigned.CheckedChanged
    Try
      If bolIsGridChecksBeingProcessed Then Exit Sub
      UiHelpers.SetColumnValues(dgRemove, chkAllAssigned.CheckState, 0)
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
    End Try
  End Sub
  Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
    ' Reloads dgRemove for the newly selected unit. This does nothing while the form is still
    ' loading.
    LoadAssignedUnitsToGrid()
  End Sub


  Private Sub btnAuto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAuto.Click
    DoAutoAssign()
  End Sub
  Private Sub PopulateProductionUnitComboBox()
    Dim strSQL As String = ""
    Try
      strSQL = "SELECT Code_Value_Name FROM sub_unit order by Code_Value_Name"

      ' Fills cboUnit from sub_unit's Code_Value_Name, sorted by name. Its SelectedValue is the
      ' key that FillGrid and UpdateQuantity receive.
      DataAccess.BindDataGridView(strSQL, cboUnit, False, False)

      Exit Sub
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Exit Sub
    End Try
  End Sub
  ''' <summary>
  ''' With bolJustDoProd True only the data is refilled, and the column layout and header checkbox
  ''' are left as they are.
  ''' </summary>
  Private Sub LoadAssignedUnitsToGrid(Optional ByVal bolJustDoProd As Boolean = False)

    Try
      ' This gate still passes through Finally, so the shared reader is closed even on this early
      ' return.
      If bolFormLoading = False Then Exit Sub
      MyProvDeletes.FillGrid(dgRemove, cboUnit.SelectedValue)
      If Not bolJustDoProd Then
        With dgRemove
          ' Column 4's header comes from a resolved text in which one resolved part is replaced by
          ' the property unit wording. Columns 1 and 3 are hidden, and column 4 takes the
          ' remaining width.
          .Columns(2).HeaderText = ResourceHelper.GetLocalizedString(378, ProcessMemoryHelper.ResolveName(32012))
          .Columns(4).HeaderText = Replace(ProcessMemoryHelper.ResolveName(32016), ProcessMemoryHelper.ResolveName(32020), GlobalState.PropertyUnitText)
          .Columns(3).Visible = False
          .Columns(1).Visible = False
          .Columns(2).Width = 120
          .GridStyles.Style = DataGridViewStyle.List
          .GridStyles.StyleDataCells = GridStyle.Sheet
          .SelectionMode = DataGridViewSelectionMode.FullRowSelect
          .Columns(4).Width = UiHelpers.GetRemainingWidth(dgRemove, 4, 11, False)
        End With

        ' Centres the header checkbox on the header row: with the grid at Y 40 and a header 24
        ' high, Top is 40 + 12 - 5 = 47.
        chkAllAssigned.Top = (dgRemove.Location.Y + dgRemove.ColumnHeadersHeight / 2) - 5
        chkAllAssigned.Left = dgRemove.Location.X + 3
        ' Select-all is disabled when there are no rows, because there is nothing to toggle.
        If dgRemove.RowCount = 0 Then
          chkAllAssigned.Enabled = False
        Else
          chkAllAssigned.Enabled = True
        End If
        chkAllAssigned.Checked = False
        ' The heading shows the row count followed by a localized suffix, for example "3" plus the
        ' suffix.
        hgRemove.ValuesSecondary.Heading = dgRemove.RowCount & ResourceHelper.GetLocalizedString(710, ProcessMemoryHelper.ResolveName(32024))
      End If
    Catch sqlex As SqlException
      GlobalState.LogError(sqlex.Source, sqlex.Message, "")
      Exit Sub
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Exit Sub
    Finally
      ' Runs on every exit, so GlobalState.DatabaseReader is closed after each fill and after each
      ' failure.
      GlobalState.DatabaseReader.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Fills the unassigned grid first and then the assigned grid. Each has its own error logging.
  ''' </summary>
  Private Sub LoadGrids()
    Try
      SetUnAssignedItemsGrid()
      LoadAssignedUnitsToGrid()
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Exit Sub
    End Try
  End Sub

  Private Sub DoDeleteForSub()
    Dim myrow As DataGridViewRow
    Try
      ' Moving focus off the grid and pumping messages lets a pending checkbox edit be committed
      ' before the checked rows are counted and read.
      chkAllAssigned.Focus()
      Application.DoEvents()
      If UiHelpers.CountCheckedRows(dgRemove) = 0 Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(711, "No available data to de-assign."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Exit Sub
      End If
      For Each myrow In dgRemove.Rows
        ' Column 1 holds the row id that Delete receives, and column 0 is the check mark.
        If Convert.ToBoolean(myrow.Cells(0).Value) Then MyProvDeletes.Delete(Convert.ToInt32(myrow.Cells(1).Value))
      Next

      ' Both grids are reloaded because deleted items return to the unassigned list.
      LoadAssignedUnitsToGrid()
      SetUnAssignedItemsGrid()

      chkAllAssigned.Checked = False
    Catch ex As Exception
      GlobalState.LogError(Me.Name + ".DoDeleteForSub", ex.Message, "")
    End Try

  End Sub

  ''' <summary>
  ''' Assigns the checked dgAssign rows to the selected unit, with its own empty-selection warning.
  ''' Val turns column 1 into a number, and non-numeric text gives 0.
  ''' </summary>
  Private Sub LoadUnAssignedUnitsToGrid()

    Try
      chkSelectAllUnAssign.Focus()
      Application.DoEvents()
      If UiHelpers.CountCheckedRows(dgAssign) = 0 Then
        zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(712, "No available data to assign."), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Exit Sub
      End If

      For i As Integer = 0 To dgAssign.Rows.Count - 1
        If dgAssign(0, i).Value = True Then MyProvDeletes.UpdateQuantity(Val(dgAssign(1, i).Value), cboUnit.SelectedValue)
      Next

      LoadAssignedUnitsToGrid()
      SetUnAssignedItemsGrid()
      chkSelectAllUnAssign.Checked = False

    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds dgAssign from scratch on every call: a checkbox in column 0, a hidden id bound to
  ''' intPK_ID in column 1, and the name bound to subName in column 2. With AutoGenerateColumns off,
  ''' no other column from LoadTable is shown.
  ''' </summary>
  Private Sub SetUnAssignedItemsGrid()

    Try
      With dgAssign
        .Columns.Clear()
        .AutoGenerateColumns = False
        .RowHeadersVisible = False
        .AllowUserToAddRows = False
        .AllowUserToDeleteRows = False
        .AllowUserToResizeColumns = False
        .AllowUserToResizeRows = False
        .MultiSelect = False
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        .GridStyles.Style = DataGridViewStyle.List
        .GridStyles.StyleDataCells = GridStyle.Sheet

        .Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn)
        .Columns(0).Width = 20

        .Columns.Add("intPK_ID", ResourceHelper.GetLocalizedString(713, "ID"))
        .Columns.Add("subName", ResourceHelper.GetLocalizedString(378, "Unit"))

        ' The data source is cleared before the bindings are set and is then rebound, so the fresh
        ' columns pick up the new table.
        .DataSource = Nothing

        .Columns(1).DataPropertyName = "intPK_ID"
        .Columns(2).DataPropertyName = "subName"
        .DataSource = MyProvDeletes.LoadTable()

        ' Reuses resource 378 with a different fallback text, and the header is centred.
        .Columns(2).HeaderText = ResourceHelper.GetLocalizedString(378, "Production Unit")
        .Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        .Columns(1).Visible = False
        .Columns(2).Width = UiHelpers.GetRemainingWidth(dgAssign, 2, 11, False)

      End With

      chkSelectAllUnAssign.Top = (dgAssign.Location.Y + dgAssign.ColumnHeadersHeight / 2) - 5
      chkSelectAllUnAssign.Left = dgAssign.Location.X + 3
      ' Clearing the select-all box here also resets column 0, because the check flag is False at
      ' this point.
      chkSelectAllUnAssign.Checked = False
      hgAssign.ValuesSecondary.Heading = dgAssign.RowCount & ResourceHelper.GetLocalizedString(710, " items.")
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
      Exit Sub
    End Try

  End Sub

  ''' <summary>
  ''' Assigns each checked dgAssign row to the unit in cboUnit. CInt throws on an id that is not
  ''' numeric, which ends the loop; rows handled before the failure stay assigned, and the error is
  ''' logged.
  ''' </summary>
  Private Sub AssignItemsinGrid()
    Dim myrow As DataGridViewRow
    Try

      chkSelectAllUnAssign.Focus()
      Application.DoEvents()

      For Each myrow In dgAssign.Rows
        If Convert.ToBoolean(myrow.Cells(0).Value) Then
          MyProvDeletes.UpdateQuantity(CInt(myrow.Cells(1).Value), cboUnit.SelectedValue)
        End If
      Next
      LoadAssignedUnitsToGrid()
      SetUnAssignedItemsGrid()
    Catch ex As Exception
      GlobalState.LogError(ex.Source, ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' After confirmation, runs one preparatory command and then loads two tables, each keyed on an
  ''' added intAutoIncrement column. It pairs every unassigned row whose bolUseInDropdowns is 0 with
  ''' the first assigned row that matches case-insensitively, still holds 0 in intAutoIncrement, and
  ''' for which UpdateQuantity returns True.
  ''' </summary>
  Private Sub DoAutoAssign()
    Dim strSQL As String = String.Empty
    Dim sdaUnits As SqlDataAdapter
    Dim dtUnassigned As New DataTable("Unassigned")
    Dim dtAssigned As New DataTable("Assigned")
    Dim dcUnassigned(0) As DataColumn
    Dim dc(0) As DataColumn
    Dim intUnAssignedLoopCtr As Integer
    Dim intAssignedLoopCtr As Integer
    Dim rwFind As DataRow
    Dim intRowFindID As Integer = 0
    Dim dcAssignedAutoIncrement As Object = New DataColumn("intAutoIncrement")
    Dim dcUnassignedAutoIncrement As Object = New DataColumn("intAutoIncrement")

    ' Yes is the default button. Answering No ends the method before anything is run.
    If DialogResult.No = zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(715, "This will add the new production units to all existing providers.") & vbCrLf & ResourceHelper.GetLocalizedString(716, "Are you sure you want to process all providers?"), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) Then Exit Sub

    strSQL = ProcessMemoryHelper.ResolveName(32108)
    DataAccess.ExecuteNonQuery(strSQL)

    dtUnassigned.Columns.Add(dcUnassignedAutoIncrement)
    strSQL = ProcessMemoryHelper.ResolveName(32116)
    sdaUnits = New SqlDataAdapter(strSQL, GlobalState.DatabaseConnection)
    dcUnassigned(0) = dtUnassigned.Columns("intAutoIncrement")
    ' The key column has to exist before Fill, so that Fill writes into it and Rows.Find can
    ' locate rows by its value.
    dtUnassigned.PrimaryKey = dcUnassigned
    sdaUnits.Fill(dtUnassigned)
    sdaUnits.Dispose()

    dtAssigned.Columns.Add(dcAssignedAutoIncrement)
    strSQL = ProcessMemoryHelper.ResolveName(32128)
    sdaUnits = New SqlDataAdapter(strSQL, GlobalState.DatabaseConnection)
    dc(0) = dtAssigned.Columns("intAutoIncrement")
    dtAssigned.PrimaryKey = dc
    sdaUnits.Fill(dtAssigned)
    sdaUnits.Dispose()

    For intUnAssignedLoopCtr = 0 To dtUnassigned.Rows.Count - 1
      If dtUnassigned.Rows(intUnAssignedLoopCtr)("bolUseInDropdowns") = 0 Then
        For intAssignedLoopCtr = 0 To dtAssigned.Rows.Count - 1
          If UCase(dtAssigned.Rows(intAssignedLoopCtr)(ProcessMemoryHelper.ResolveName(32144))) <> UCase(dtUnassigned.Rows(intUnAssignedLoopCtr)(ProcessMemoryHelper.ResolveName(32152))) Then Continue For
          ' Only assigned rows still holding 0 are used. Matched rows are set to 1 below, so a
          ' later unassigned row cannot reuse them.
          If dtAssigned.Rows(intAssignedLoopCtr)("intAutoIncrement") = 0 Then
            If MyProvDeletes.UpdateQuantity(dtAssigned.Rows(intAssignedLoopCtr)(ProcessMemoryHelper.ResolveName(32160)), dtUnassigned.Rows(intUnAssignedLoopCtr)(ProcessMemoryHelper.ResolveName(32164))) Then
              rwFind = Nothing
              intRowFindID = dtAssigned.Rows(intAssignedLoopCtr)("intAutoIncrement")
              rwFind = dtAssigned.Rows.Find(intRowFindID)
              rwFind.Item("intAutoIncrement") = 1
              dtAssigned.AcceptChanges()
              rwFind = Nothing
              intRowFindID = dtUnassigned.Rows(intUnAssignedLoopCtr)("intAutoIncrement")
              rwFind = dtUnassigned.Rows.Find(intRowFindID)
              rwFind.Item("intAutoIncrement") = 1
              dtUnassigned.AcceptChanges()
              ' After the first successful match the scan moves on to the next unassigned row.
              Exit For
            End If
          End If
        Next
      End If
    Next

    SetUnAssignedItemsGrid()
    LoadAssignedUnitsToGrid()

    ' Going back to the first unit reloads dgRemove only when the index actually changes.
    If cboUnit.Items.Count > 0 Then cboUnit.SelectedIndex = 0
  End Sub
  ''' <summary>
  ''' Mirrors the dgAssign click handler for the removal grid and its chkAllAssigned header box.
  ''' </summary>
  Private Sub dgRemove_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgRemove.CellContentClick
    Try
      If e.RowIndex = -1 Then Exit Sub
      If bolIsGridChecksBeingProcessed Then
        bolIsGridChecksBeingProcessed = False
        Exit Sub
      End If
      If e.ColumnIndex = 0 Then
        bolIsGridChecksBeingProcessed = True
        If dgRemove.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse Not Convert.ToBoolean(dgRemove.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
          dgRemove.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
        Else
          dgRemove.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
        End If

        If dgRemove.Rows.Count = UiHelpers.CountCheckedRows(dgRemove) Then
          chkAllAssigned.Checked = True
        Else : chkAllAssigned.Checked = False
        End If
        bolIsGridChecksBeingProcessed = False
      End If
    Catch ex As Exception
      GlobalState.LogError(Me.Name + ".dgAssign_CellContentClick", ex.Message, "")
    End Try
  End Sub

  ''' <summary>
  ''' Swaps the placeholder token intlbl_4 in the label for the property unit wording. Once it is
  ''' replaced, the token is gone, so a second call has no effect.
  ''' </summary>
  Private Sub SetFormLabels()
    Try

      Me.lblUnitName.Text = Replace(Me.lblUnitName.Text, "intlbl_4", GlobalState.PropertyUnitText)

    Catch ex As Exception
      GlobalState.LogError(Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
    End Try
  End Sub
End Class
