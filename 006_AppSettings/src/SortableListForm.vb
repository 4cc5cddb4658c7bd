' Shows a grid of list items loaded from the database, lets the user tick them and move them up or
' down, and saves each row's position and tick when OK is pressed. Form_Load fills and formats the
' grid through LoadListQuestions while the chkCheck flag holds back click handling. The row whose
' ID is 11 and the six rows below it form a block: MoveUp and MoveDown shift that block as one
' unit and refuse to move its inner rows alone. dgList_CellClick makes rows in the display ID
' range tickable only while the ID-11 row is ticked, and keeps chkAll in step with the ticks.
' CheckSelected keeps the Up and Down buttons in step with the selection, and btnOK_Click hands
' off to LoadData, which writes one procedure call per row.
Imports ELTETIX.Libraries
Imports ELTETIX.Libraries.Enumerations
Imports ELTETIX.Libraries.Common
Public Class SortableListForm
    ''' <summary>
    ''' Column indexes into dgList used by every handler, so the grid filled from the query must
    ''' keep this column order.
    ''' </summary>
    Private Const ListCheck As Integer = 0
    Private Const ListID As Integer = 1
    Private Const ListQuestions As Integer = 2
    Private Const ListSection As Integer = 3
    Private Const ListCategoryID As Integer = 4
    Private dtQuestionsPrintMode3 As DataTable
    ''' <summary>
    ''' False while the form loads, so dgList_CellClick ignores clicks until LoadListQuestions has
    ''' finished setting the ticks.
    ''' </summary>
    Private chkCheck As Boolean
    ''' <summary>
    ''' Set only while dgList_CellClick updates chkAll, so that chkAll_Click, which returns early
    ''' while it is True, does not write that state back to every row.
    ''' </summary>
    Private EnableProcess As Boolean
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub btnCancel_Click_Event(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & gEnumExceptionMess.Exception_On_Click_Event.GetDescription, ex.Message, "")
        End Try
    End Sub

    Private Sub Form_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub


    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Reuses the floor plan form's icon, and allows form chrome only once the global state
            ' reports it is initialized.
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Above the 96 DPI baseline, the group box header content and buttons get negative
            ' padding to tighten the header.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbMain.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If
            ' The click guards are set before the grid is filled, and chkCheck is released only
            ' after LoadListQuestions returns.
            EnableProcess = False
            chkCheck = False
            LoadListQuestions(False)
            chkCheck = True
        Catch ex As Exception
            GlobalState.LogError(Me.Name & gEnumExceptionMess.Exception_On_Load_Form.GetDescription, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgList from the list-item query and, unless blnSearch is True, formats it: hides the
    ''' section and category columns, seeds each tick, labels unit rows, indents display rows and
    ''' sizes the layout. With blnSearch True only the fill happens.
    ''' </summary>
    Private Sub LoadListQuestions(Optional ByVal blnSearch As Boolean = False)
        Dim strSQL As String = ""
        Dim i As Integer
        Try
            strSQL = gSQL_SEL_EXCEL_LISTITEM
            DataAccess.FillCheckedGrid(strSQL, dgList)
            If blnSearch = False Then
                dgList.Columns(ListQuestions).SortMode = DataGridViewColumnSortMode.NotSortable
                dgList.Columns(ListSection).Visible = False
                dgList.Columns(ListCategoryID).Visible = False
                For i = 0 To dgList.Rows.Count - 1
                    ' The hidden category column carries the saved tick state, so each row's check
                    ' cell starts as a copy of it.
                    If dgList.Rows(i).Cells(ListCategoryID).Value = True Then
                        dgList.Rows(i).Cells(ListCheck).Value = True
                    Else
                        dgList.Rows(i).Cells(ListCheck).Value = False
                    End If

                    ' The four unit-related IDs get the property unit text and a space in front of
                    ' their caption, so a caption X becomes the unit text, a space, then X.
                    If CInt(dgList.Item(ListID, i).Value) = gEnumListViewColumn.UnitType Or CInt(dgList.Item(ListID, i).Value) = gEnumListViewColumn.UnitShortType Or CInt(dgList.Item(ListID, i).Value) = gEnumListViewColumn.UnitName Or CInt(dgList.Item(ListID, i).Value) = gEnumListViewColumn.UnitShortName Then
                        dgList.Rows(i).Cells(ListQuestions).Value = GlobalState.PropertyUnitText & gTicklerSpace & dgList.Rows(i).Cells(ListQuestions).Value
                    End If
                    ' IDs from gDisplay_Location to gDisplay_Grid inclusive are indented by eight
                    ' spaces.
                    If CInt(dgList.Item(ListID, i).Value) >= gEnumListViewColumn.gDisplay_Location And CInt(dgList.Item(ListID, i).Value) <= gEnumListViewColumn.gDisplay_Grid Then
                        dgList.Item(ListQuestions, i).Value = Space(8) & dgList.Item(ListQuestions, i).Value
                    End If
                Next
                ' The question column takes the width left over by the other columns.
                dgList.Columns(ListQuestions).Width = UiHelpers.GetRemainingWidth(dgList, ListQuestions, 10, False)
                ' Places chkAll over the check column header: half the header height less 7 pixels
                ' below the grid top, and 3 pixels in from its left edge. With a 30-pixel header
                ' the box sits 8 pixels below the grid top.
                chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 7
                chkAll.Left = dgList.Location.X + 3
                gbMain.ValuesSecondary.Heading = dgList.RowCount & ResourceHelper.GetLocalizedString(522, gNumberItem)
            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & gEnumExceptionMess.Exception_On_LoadListView.GetDescription, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables both move buttons, then disables Down on the last row or Up on the first row; with
    ''' fewer than two rows both are disabled. The Exit Sub after each case leaves the other button
    ''' enabled.
    ''' </summary>
    Private Sub CheckSelected()
        Dim Row As Integer = 0
        Try
            If dgList.RowCount > 1 Then
                Row = dgList.SelectedRows.Item(0).Index
            End If
            btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            If dgList.RowCount > 1 Then
                If Row = dgList.Rows.Count - 1 Then
                    btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Exit Sub
                End If
                If Row = 0 Then
                    btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                    Exit Sub
                End If
            Else
                btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
            End If
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Swaps the selected row with the one above it, copying every cell through drTemp, and treats
    ''' the ID-11 row with its six following rows as one block.
    ''' </summary>
    Private Sub MoveUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim IRow As Integer
        Dim PendingID As Integer
        Dim i As Integer
        Dim dr As New DataGridViewRow
        Dim drTemp As New DataGridViewRow
        Dim SelectedTick As Integer
        Dim j As Integer
        Try
            If dgList.SelectedRows.Item(0).Index = 0 Then
                Exit Sub
            End If
            drTemp.CreateCells(dgList)
            btnDown.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            IRow = dgList.SelectedRows.Item(0).Index
            PendingID = dgList.SelectedRows.Item(0).Index - 1
            dr = dgList.Rows(IRow)
            ' Finds the index of the row whose ID is 11; if no row has that ID, SelectedTick stays
            ' 0 and rows 1 to 6 are treated as the locked rows.
            For i = 0 To dgList.RowCount - 1
                If dgList.Item(ListID, i).Value = 11 Then
                    SelectedTick = i
                    Exit For
                End If
            Next
            ' The six rows below the ID-11 row are locked in place and cannot be moved on their
            ' own.
            If IRow >= SelectedTick + 1 And IRow <= SelectedTick + 6 Then
                Exit Sub
            End If
            ' The selected row sits just below the seven-row block, so seven swaps walk it above
            ' the block. Example: with the block at 5 to 11, row 12 ends at 5 and the block at 6
            ' to 12.
            If PendingID = SelectedTick + 6 Then
                For j = 12 To 18
                    IRow = dgList.SelectedRows.Item(0).Index
                    PendingID = dgList.SelectedRows.Item(0).Index - 1
                    dr = dgList.Rows(IRow)
                    For i = 0 To dr.Cells.Count - 1
                        drTemp.Cells(i).Value = dgList.Item(i, IRow).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, IRow).Value = dgList.Item(i, PendingID).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, PendingID).Value = drTemp.Cells(i).Value
                    Next
                    ' Selecting the row just swapped into makes the next pass read the moving row
                    ' from SelectedRows again.
                    dgList.Rows(PendingID).Selected = True
                Next
            ElseIf PendingID = SelectedTick - 1 Then
                For j = 12 To 18
                    IRow = dgList.SelectedRows.Item(0).Index
                    PendingID = dgList.SelectedRows.Item(0).Index - 1
                    dr = dgList.Rows(IRow)
                    For i = 0 To dr.Cells.Count - 1
                        drTemp.Cells(i).Value = dgList.Item(i, IRow).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, IRow).Value = dgList.Item(i, PendingID).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, PendingID).Value = drTemp.Cells(i).Value
                    Next
                    dgList.Rows(IRow + 1).Selected = True
                Next
                ' Reselects the ID-11 row at its new index.
                dgList.Rows(SelectedTick - 1).Selected = True
            Else
                ' Ordinary case: swap every cell of the selected row with the row above, using
                ' drTemp as the holding copy.
                For i = 0 To dr.Cells.Count - 1
                    drTemp.Cells(i).Value = dgList.Item(i, IRow).Value
                Next
                For i = 0 To dr.Cells.Count - 1
                    dgList.Item(i, IRow).Value = dgList.Item(i, PendingID).Value
                Next
                For i = 0 To dr.Cells.Count - 1
                    dgList.Item(i, PendingID).Value = drTemp.Cells(i).Value
                Next
                dgList.Rows(PendingID).Selected = True
            End If
            ' Refreshes the Up and Down buttons for the new selection.
            CheckSelected()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & gEnumExceptionMess.Exception_On_Move_Item.GetDescription, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of MoveUp: swaps the selected row with the one below it, keeping the ID-11 row and
    ''' its six following rows together as a block.
    ''' </summary>
    Private Sub MoveDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim IRow As Integer
        Dim PendingID As Integer
        Dim i As Integer
        Dim drTemp As DataGridViewRow
        Dim SelectedTick As Integer
        Dim Count As Integer
        Try
            If dgList.SelectedRows.Item(0).Index = dgList.RowCount - 1 Then
                Exit Sub
            End If
            drTemp = New DataGridViewRow
            btnUp.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
            drTemp.CreateCells(dgList)
            IRow = dgList.SelectedRows.Item(0).Index
            PendingID = dgList.SelectedRows.Item(0).Index + 1
            Dim dr As DataGridViewRow = dgList.Rows(IRow)
            For i = 0 To dgList.RowCount - 1
                If dgList.Item(ListID, i).Value = 11 Then
                    SelectedTick = i
                    Exit For
                End If
            Next
            If IRow >= SelectedTick + 1 And IRow <= SelectedTick + 6 Then
                Exit Sub
            End If
            ' The block's head is selected: swapping from the block's last row upwards carries the
            ' row below the block to the block's old head index. Example: with the block at 5 to
            ' 11, row 12's content ends at 5 and the block at 6 to 12.
            If IRow = SelectedTick Then
                For Count = SelectedTick + 6 To SelectedTick Step -1
                    IRow = Count
                    PendingID = Count + 1
                    dr = dgList.Rows(IRow)
                    For i = 0 To dr.Cells.Count - 1
                        drTemp.Cells(i).Value = dgList.Item(i, IRow).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, IRow).Value = dgList.Item(i, PendingID).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, PendingID).Value = drTemp.Cells(i).Value
                    Next
                Next
                dgList.Rows(SelectedTick + 1).Selected = True
            ElseIf PendingID = SelectedTick Then

                For Count = SelectedTick - 1 To SelectedTick + 5
                    IRow = Count
                    PendingID = Count + 1
                    dr = dgList.Rows(IRow)
                    For i = 0 To dr.Cells.Count - 1
                        drTemp.Cells(i).Value = dgList.Item(i, IRow).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, IRow).Value = dgList.Item(i, PendingID).Value
                    Next
                    For i = 0 To dr.Cells.Count - 1
                        dgList.Item(i, PendingID).Value = drTemp.Cells(i).Value
                    Next
                    dgList.Rows(PendingID).Selected = True
                Next
            Else
                ' Ordinary case: swap every cell of the selected row with the row below, using
                ' drTemp as the holding copy.
                For i = 0 To dr.Cells.Count - 1
                    drTemp.Cells(i).Value = dgList.Item(i, IRow).Value
                Next
                For i = 0 To dr.Cells.Count - 1
                    dgList.Item(i, IRow).Value = dgList.Item(i, PendingID).Value
                Next
                For i = 0 To dr.Cells.Count - 1
                    dgList.Item(i, PendingID).Value = drTemp.Cells(i).Value
                Next
                dgList.Rows(PendingID).Selected = True
            End If
            CheckSelected()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & gEnumExceptionMess.Exception_On_Move_Item.GetDescription, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' At least one tick is required; if LoadData reports failure, the form stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If UiHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(658, gMsgNotSelectItemExcel), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            If Not LoadData() Then Exit Sub
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(Me.Name & gEnumExceptionMess.Exception_On_Click_Event.GetDescription, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves each row's 1-based grid position as its sort order, plus its tick as 1 or 0, with one
    ''' procedure call per row. An exception stops the loop, and rows already saved stay saved.
    ''' Returns False when any row was not saved.
    ''' </summary>
    Private Function LoadData() As Boolean
        Dim dicParaPrintOption As Dictionary(Of String, String)
        LoadData = True
        Try
            Dim i As Integer
            Dim strStoredProcedureName As String
            dicParaPrintOption = New Dictionary(Of String, String)
            For i = 0 To dgList.RowCount - 1
                strStoredProcedureName = Name_SP_SYS_SAVE_EXCEL
                dicParaPrintOption.Clear()
                dicParaPrintOption.Add(gPara_Sort, i + 1)
                dicParaPrintOption.Add(gPara_Tick, IIf(dgList.Rows(i).Cells(ListCheck).Value = True, 1, 0))
                dicParaPrintOption.Add(gPara_ListViewQuestionID, dgList.Rows(i).Cells(ListID).Value)
                If Not DataAccess.ExecuteNonQueryWithParams(strStoredProcedureName, dicParaPrintOption) Then LoadData = False
            Next
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            LoadData = False
        Finally
            ' Runs even after an exception, so later users of GlobalState.DatabaseCommand do not
            ' inherit this save's parameters.
            GlobalState.DatabaseCommand.Parameters.Clear()
            dicParaPrintOption = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies chkAll's state into every check cell, unless dgList_CellClick is the one changing
    ''' chkAll.
    ''' </summary>
    Private Sub chkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.Click
        Try
            If EnableProcess = True Then
                Exit Sub
            End If
            UiHelpers.SetColumnValues(dgList, chkAll.CheckState, ListCheck)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enforces tick rules on the check column and keeps chkAll in step with the ticks.
    ''' </summary>
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Dim X As Integer, DeputyID As Integer
        Try
            ' Ignores clicks during load and clicks on the header row, whose index is -1.
            If chkCheck = False Or e.RowIndex = -1 Then
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case ListCheck
                    ' Uses fixed indexes: when row index 10 shows ticked and the clicked row has
                    ' ID 11, the six rows at indexes 11 to 16 are unticked.
                    If dgList.Rows(10).Cells(ListCheck).EditedFormattedValue = True And dgList.Item(ListID, e.RowIndex).Value = 11 Then
                        For X = 11 To 16
                            dgList.Rows(X).Cells(ListCheck).Value = False
                        Next
                    End If
                    ' Rows in the display ID range are tickable only while the ID-11 row's shown
                    ' tick is set; otherwise the cell becomes read-only and chkAll is left as it
                    ' is.
                    If dgList.Item(ListID, e.RowIndex).Value >= gEnumListViewColumn.gDisplay_Location And dgList.Item(ListID, e.RowIndex).Value <= gEnumListViewColumn.gDisplay_Grid Then
                        For j As Integer = 0 To dgList.RowCount - 1
                            If dgList.Item(ListID, j).Value = 11 Then
                                DeputyID = j
                                Exit For
                            End If
                        Next
                        If dgList.Rows(DeputyID).Cells(ListCheck).EditedFormattedValue = True Then
                            dgList.Item(ListCheck, e.RowIndex).ReadOnly = False
                        Else
                            dgList.Item(ListCheck, e.RowIndex).ReadOnly = True
                            Exit Sub
                        End If
                    End If
                    ' Raises the guard for the chkAll changes below and lowers it once they are
                    ' done.
                    EnableProcess = True
                    If dgList.Item(ListCheck, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else

                        ' The clicked row is counted as one more ticked row; with 10 rows and 9
                        ' counted, 9 + 1 >= 10 ticks chkAll.
                        If UiHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    EnableProcess = False
            End Select
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

End Class
