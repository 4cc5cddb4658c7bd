' A list editor that shows at most eight entries in a grid and lets the user add, edit, delete,
' reorder and save them. RefreshGrid is the central reload: it binds the grid from one of two
' queries, chosen by AppState.ShowTimeFields, then lays out the columns, places the check-all box
' and enables buttons from the row count and the user's rights. Add and Edit pass a record ID (0
' for Add, grid column 1 for Edit) to AreaOfApplicationEntry.LoadRecord and then reload. Up and
' Down only swap cell values inside the grid; Save hands the grid to the DocumentRecord in
' ListMgr, and Reset reloads and drops unsaved moves. The flags checkingStatus and firstload keep
' grid clicks and the check-all box from triggering each other.
Imports ComponentFactory.Krypton.Toolkit

Public Class ListEditorForm
    ''' <summary>
    ''' Prefix for every message passed to AppState.HandleError; each handler appends its own
    ''' catalog string.
    ''' </summary>
    Private FMSG As String = Resources2.StringTable.GetString2(166300)
    ''' <summary>
    ''' Created in Form_Load and released on Disposed; Delete and Save call it, so they rely on Load
    ''' having run.
    ''' </summary>
    Dim ListMgr As DocumentRecord    ' Manage the list update
    ''' <summary>
    ''' True only while the cell-click handler sets chkAll, so chkAll_CheckedChanged does not push
    ''' that state onto every row.
    ''' </summary>
    Private checkingStatus As Boolean
    ''' <summary>
    ''' Stays False until Form_Load has bound the grid, so cell clicks raised during loading are
    ''' ignored.
    ''' </summary>
    Private firstload As Boolean

    ' Static value
    Const Sort_Area As Integer = 0
    ''' <summary>
    ''' Column positions used by RefreshGrid for layout; handlers elsewhere use column 0 as the
    ''' check box and column 1 as the record ID.
    ''' </summary>
    Const Sort_Sector As Integer = 1
    Const Sort_SubSector As Integer = 2
    Const Sort_ID As Integer = 3
    Const Sort_Estimate As Integer = 4

#Region "Common procedures which will be used in both form and data"

    ' List data
    '----------------------------------------------------------------------------------------------
    Public Sub RefreshGrid(ByVal DGV As KryptonDataGridView, Optional ByVal fast As Boolean = False)
        Dim Str As String
        Try
            ' When chkAll was checked, this raises chkAll_CheckedChanged with checkingStatus
            ' False, so column 0 is cleared before the grid is rebound.
            chkAll.Checked = False
            If AppState.ShowTimeFields Then
                Str = Resources2.StringTable.GetString2(166448)
            Else
                Str = Resources2.StringTable.GetString2(166452)
            End If
            ' The query depends on ShowTimeFields; toggling btnEstimateTaskTime changes that flag
            ' and calls this method again.
            DatabaseModule.BindGridFromQuery(Str, DGV, True)

            ' Adjust column width 
            If Not fast Then
                ' Skipped when fast is True, which also leaves the count heading and button states
                ' untouched; no call in this class passes True.
                With DGV
                    .Columns(Sort_SubSector).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(Sort_ID).Visible = False

                    If AppState.ShowTimeFields Then
                        ' With time fields the sub-sector column gets a fixed 550 and the estimate
                        ' column fills the remaining width (15 is passed to the helper); without
                        ' them the sub-sector column fills it.
                        .Columns(Sort_SubSector).Width = 550
                        .Columns(Sort_Estimate).Width = SalesHelpers.CalculateGridRemainingWidth(DGV, Sort_Estimate, 15)
                    Else
                        .Columns(Sort_SubSector).Width = SalesHelpers.CalculateGridRemainingWidth(DGV, Sort_SubSector, 15)
                    End If
                End With

                ' Set Check all option
                chkAll.Top = DGV.Location.Y + DGV.ColumnHeadersHeight / 2 - 5
                chkAll.Left = DGV.Location.X + 3

                ' Count record
                gbMain.ValuesSecondary.Heading = DGV.RowCount & MessageCatalog.GetText(105, Resources2.StringTable.GetString2(166456))

                ' Add button
                If DGV.RowCount >= 8 Then
                    btnAdd.Enabled = False
                Else
                    If AppState.AddListEntryRight = 1 Then
                        btnAdd.Enabled = True
                    Else
                        btnAdd.Enabled = False
                    End If
                End If

                ' Edit needs both the right value 1 and at least one row.
                If AppState.EditListEntryRight = 1 Then
                    btnEdit.Enabled = (DGV.RowCount <> 0)
                Else
                    btnEdit.Enabled = False
                End If

                If AppState.DeleteListEntryRight = 1 Then
                    ' Delete also needs at least one row.
                    btnDelete.Enabled = (DGV.RowCount <> 0)
                Else
                    btnDelete.Enabled = False
                End If
            End If
        Catch ex As Exception
            ' Errors are reported and the method ends; nothing is rethrown to the caller.
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166460), ex.Message, "")
            Exit Sub
        End Try
    End Sub

#End Region

#Region "Data Entry Form"

    ' Handles form events
    '----------------------------------------------------------------------------------------------
    Private Sub Form_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Form_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ListMgr = Nothing
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            firstload = False
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome

            If AppState.ShowTimeFields Then
                ' The toggle starts in step with ShowTimeFields, which btnEstimateTaskTime_Click
                ' relies on to detect a change.
                btnEstimateTaskTime.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked
            Else
                btnEstimateTaskTime.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked
            End If

            ListMgr = New DocumentRecord
            RefreshGrid(dgList)
            ' Runs after RefreshGrid and sets Edit and Delete from the rights alone, so with zero
            ' rows and right 1 both start enabled even though RefreshGrid turned them off.
            InitializeButtonState()

            checkingStatus = False
            ' Cell clicks are handled only from here on.
            firstload = True

            EnableButtons()
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166464), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    ' Handles form components events
    '----------------------------------------------------------------------------------------------
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' An ID of 0 asks the entry form for a new record; clearing the My.Forms default
            ' instance disposes it, so the next Add or Edit gets a fresh form.
            My.Forms.AreaOfApplicationEntry.LoadRecord(0)
            My.Forms.AreaOfApplicationEntry = Nothing
            RefreshGrid(dgList)
            EnableButtons()
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166468), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim c, SelRow As Integer
        Try
            c = 1
            SelRow = dgList.SelectedRows(0).Index
            ' The record ID is read from column 1 of the first selected row.
            My.Forms.AreaOfApplicationEntry.LoadRecord(CInt(dgList.Item(c, SelRow).Value.ToString))
            My.Forms.AreaOfApplicationEntry = Nothing
            RefreshGrid(dgList)
            ' The same row index is selected again after the reload, so the user stays on the
            ' edited position.
            SalesHelpers.SelectRowAndCell(dgList, SelRow)
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166472), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim i, GetID As Integer
        Dim Msg, IDList As String

        Try
            Msg = ""
            IDList = ""

            ' With no rows checked, a warning is shown and nothing is asked or changed.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, Resources2.StringTable.GetString2(166476)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Answering No leaves the list untouched.
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(166480), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            ' Check if data already used
            For i = 0 To dgList.Rows.Count - 1
                ' Column 0 is the check-box column set by the user or by the check-all box.
                If dgList.Item(0, i).Value = True Then
                    GetID = CInt(dgList.Item(1, i).Value.ToString)
                    ' For each checked ID where LogChange returns True, the result of a query
                    ' built from that ID is appended to IDList, followed by a separator string.
                    If ListMgr.LogChange(GetID) Then
                        IDList &= DatabaseModule.QueryString(Resources2.StringTable.GetString2(166484) & GetID & Resources2.StringTable.GetString2(166488)) & Resources2.StringTable.GetString2(166492)
                    End If
                End If
            Next

            If IDList <> "" Then
                ' Mid drops IDList's last character before the list is wrapped in the prefix and
                ' suffix strings for the warning.
                IDList = Resources2.StringTable.GetString2(166496) & (Mid(IDList, 1, Len(IDList) - 1)) & Resources2.StringTable.GetString2(166500)
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(166504) & IDList & Resources2.StringTable.GetString2(166508), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Display updated list
            RefreshGrid(dgList)
            EnableButtons()
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166512), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ' Handles grid events
    '----------------------------------------------------------------------------------------------
    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim i As Integer

        Try
            ' Header clicks arrive with RowIndex -1 and are ignored, as are clicks before loading
            ' finished.
            If Not firstload Or e.RowIndex = -1 Then Exit Sub

            ' Enable/Disable Add/Edit/Delete button
            EnableButtons()

            ' Check/Uncheck selection of "Check all" box
            i = e.ColumnIndex
            Select Case i
                Case 0 'The "checked" check box
                    ' Keeps the chkAll change below from being applied back onto every row.
                    checkingStatus = True
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        ' The +1 counts the clicked row as about to become checked: with 5 rows
                        ' and 4 already checked, 4 + 1 >= 5 checks chkAll.
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    checkingStatus = False
            End Select
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166516), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        Try
            If dgList.Rows.Count = 0 Then Exit Sub
            ' Double-click edits only when rows exist and the edit right is not 0.
            If AppState.EditListEntryRight = 0 Then Exit Sub
            btnEdit_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166520), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If checkingStatus Then Exit Sub
            ' Applies the box's state to column 0 of every row through the helper.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166524), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub Form_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' An empty list opens the Add entry at once when the form first appears, for a user
            ' who may add.
            If dgList.Rows.Count = 0 AndAlso AppState.AddListEntryRight = 1 Then
                btnAdd_Click(sender, e)
            End If
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166528), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Reloads from the query, dropping any unsaved Up/Down moves.
        RefreshGrid(dgList)
        EnableButtons()
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        Dim c, SelRow As Integer
        Dim newRow As New DataGridViewRow
        Dim SelRow2 As Integer
        Dim CurRow As New DataGridViewRow

        Try
            ' A row that moves up can always move down again.
            btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            ' CurRow gets cells built from the grid's columns and serves as a temporary buffer for
            ' the swap.
            CurRow.CreateCells(dgList)

            SelRow = dgList.SelectedRows(0).Index
            ' Row above the selection; for selected index 2, rows 2 and 1 swap values and the
            ' selection moves to 1.
            SelRow2 = dgList.SelectedRows(0).Index - 1

            ' Copy the row data to temp variable
            newRow = dgList.Rows(SelRow)

            ' Three passes: save the selected row's values, copy the upper row into it, then write
            ' the saved values into the upper row.
            For c = 0 To newRow.Cells.Count - 1
                CurRow.Cells(c).Value = dgList.Item(c, SelRow).Value
            Next
            For c = 0 To newRow.Cells.Count - 1
                dgList.Item(c, SelRow).Value = dgList.Item(c, SelRow2).Value
            Next
            For c = 0 To newRow.Cells.Count - 1
                dgList.Item(c, SelRow2).Value = CurRow.Cells(c).Value
            Next

            ' Moving the selection lets EnableButtons judge the new position, e.g. turning Up off
            ' at index 0.
            dgList.Rows(SelRow2).Selected = True

            EnableButtons()
            btnReset.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            ' Save and Reset turn on because the grid order now differs from what was loaded.
            btnSave.Enabled = True
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166532), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        Dim c, SelRow, SelRow2 As Integer
        Dim newRow As DataGridViewRow
        Dim CurRow As DataGridViewRow

        Try
            newRow = New DataGridViewRow
            ' A row that moves down can always move up again.
            btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            newRow.CreateCells(dgList)

            SelRow = dgList.SelectedRows(0).Index
            ' Row below the selection; for selected index 2, rows 2 and 3 swap values and the
            ' selection moves to 3.
            SelRow2 = dgList.SelectedRows(0).Index + 1

            ' Copy the row data to temp variable
            CurRow = dgList.Rows(SelRow)

            ' Same three-pass value swap as btnUp_Click, with newRow as the buffer.
            For c = 0 To CurRow.Cells.Count - 1
                newRow.Cells(c).Value = dgList.Item(c, SelRow).Value
            Next
            For c = 0 To CurRow.Cells.Count - 1
                dgList.Item(c, SelRow).Value = dgList.Item(c, SelRow2).Value
            Next
            For c = 0 To CurRow.Cells.Count - 1
                dgList.Item(c, SelRow2).Value = newRow.Cells(c).Value
            Next

            dgList.Rows(SelRow2).Selected = True
            EnableButtons()
            btnReset.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            btnSave.Enabled = True
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166536), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub EnableButtons()
        Dim iRow As Integer

        Try
            ' The selected index is read only when there are two or more rows.
            If dgList.RowCount > 1 Then iRow = dgList.SelectedRows.Item(0).Index

            btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True

            If dgList.RowCount > 1 Then
                ' With 3 rows, index 2 turns Down off and index 0 turns Up off; any row in between
                ' leaves both on.
                If iRow = dgList.Rows.Count - 1 Then
                    btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Exit Sub
                End If
                If iRow = 0 Then
                    btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Exit Sub
                End If
            Else
                ' With zero or one row there is nothing to reorder, so both are off.
                btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End If
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166540), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' Passes the grid as it stands, including any moved rows; Reset and Save stay off
            ' until the next move.
            ListMgr.SaveGridRows(dgList)
            btnReset.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            btnSave.Enabled = False
        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166544), ex.Message, "")
            Exit Sub
        End Try
    End Sub

    Private Sub InitializeButtonState()
        ' Sets Edit and Delete from the rights only; the row count is not checked here.
        If AppState.EditListEntryRight = 1 Then
            btnEdit.Enabled = True
        Else
            btnEdit.Enabled = False
        End If

        If AppState.DeleteListEntryRight = 1 Then
            btnDelete.Enabled = True
        Else
            btnDelete.Enabled = False
        End If
    End Sub

    Private Sub btnEstimateTaskTime_Click(sender As Object, e As EventArgs) Handles btnEstimateTaskTime.Click
        ' Estimate Task Time
        ' 0 : Disable
        ' 1 : Enable

        Dim xConf As KeyValueStore

        Try
            ' Acts only when the toggle disagrees with ShowTimeFields: it stores 1 or 0 under a
            ' key through KeyValueStore and updates the flag, and the grid is then rebuilt either
            ' way.
            If AppState.ShowTimeFields = False And btnEstimateTaskTime.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Checked Then
                xConf = New KeyValueStore
                xConf.SetValue(Resources2.StringTable.GetString2(166548), 1)
                AppState.ShowTimeFields = True
            ElseIf AppState.ShowTimeFields = True And btnEstimateTaskTime.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                xConf = New KeyValueStore
                xConf.SetValue(Resources2.StringTable.GetString2(166552), 0)
                AppState.ShowTimeFields = False
            End If
            RefreshGrid(dgList)

        Catch ex As Exception
            AppState.HandleError(FMSG & Resources2.StringTable.GetString2(166556), ex.Message, "")
            Exit Sub
        Finally
            ' xConf is still Nothing here when neither branch ran.
            xConf = Nothing
        End Try
    End Sub

#End Region

End Class
