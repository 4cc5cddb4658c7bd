' Shows records in a grid whose column 0 is a checkbox and column 1 holds each row's integer key,
' with a header "check all" box laid over the grid. ReloadGrid refills the grid from a fixed SQL
' query and reapplies the last user sort, which the Sorted handler remembers. Add and edit open
' CurrencyEntryForm modally by key, then reload. mSettingUp keeps the header box and the row
' checkboxes from feeding back into each other. Errors in every handler are caught and logged with
' the form name.
Imports ComponentFactory.Krypton.Toolkit

Public Class EntryListForm

    ''' <summary>
    ''' Created on load and released on close; the delete handler hands it the list of checked keys.
    ''' </summary>
    Dim mToAdd As Invoice
    Dim mSettingUp As Boolean
    Dim mCanSort As Boolean
    Dim mSortOrder As Integer
    Dim mSortColumn As Integer

    ''' <summary>
    ''' A saved sort is reapplied only when its column index is above 1, so the checkbox and key
    ''' columns, and the unset default of 0, never trigger a re-sort. When pWithSort is False, the
    ''' column layout, the header box position, the item count and the button states are also
    ''' refreshed.
    ''' </summary>
    Public Sub ReloadGrid(ByVal pList As KryptonDataGridView, Optional ByVal pWithSort As Boolean = False)

        Dim mSQL As String = ""

        Try
            ' The grid is refilled with unchecked rows, so the header box is cleared to match.
            chkAll.Checked = False

            mSQL = gcSQLFacAppSELECT
            DataAccess.FillCheckedGrid(mSQL, pList)

            If mSortColumn > 1 Then pList.Sort(pList.Columns(mSortColumn), mSortOrder)

            If pWithSort = False Then

                With pList
                    .Columns(2).Width = UiHelpers.GetRemainingWidth(pList, 2, 15, False)
                    .Columns(2).DefaultCellStyle.Format = GlobalState.DecimalFormat
                End With

                ' This centres the box on the header row, less 5 pixels: with the grid at Y 10 and
                ' a 30-pixel header, Top becomes 10 + 15 - 5 = 20.
                chkAll.Top = (pList.Location.Y + (pList.ColumnHeadersHeight / 2)) - 5
                chkAll.Left = pList.Location.X + 3

                gbMain.ValuesSecondary.Heading = pList.RowCount & ResourceHelper.GetLocalizedString(522, " item(s)")

                ' Edit and delete are disabled while the grid is empty.
                btnEdit.Enabled = Not pList.RowCount = 0
                btnDelete.Enabled = btnEdit.Enabled

            End If
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": PopulateListView", ex.Message, "")
        End Try
    End Sub

    Private Sub EntryListForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub EntryListForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mToAdd = Nothing
    End Sub

    Private Sub EntryListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' Checkbox clicks are ignored until the first fill is done.
            mCanSort = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            mToAdd = New Invoice
            ReloadGrid(dgList, False)

            mSettingUp = False
            mCanSort = True

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": Form_Load", ex.Message, "")
        End Try

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Try

            My.Forms.CurrencyEntryForm.OpenForIndex(0)
            ' Clearing the default instance makes the next use of My.Forms build a fresh form.
            My.Forms.CurrencyEntryForm = Nothing
            ReloadGrid(dgList, False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": btnAdd_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Dim mKey As Integer
        Dim mRowIndex As Integer

        Try

            mKey = 1
            ' With no row selected this throws, and the error is logged instead of opening the
            ' editor.
            mRowIndex = dgList.SelectedRows(0).Index

            My.Forms.CurrencyEntryForm.OpenForIndex(CInt(dgList.Item(mKey, mRowIndex).Value.ToString))
            My.Forms.CurrencyEntryForm = Nothing
            ReloadGrid(dgList, False)

            UiHelpers.SelectRow(dgList, mRowIndex)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": btnEdit_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim mRowIndex As Integer
        Dim mKey As Integer

        Dim mIDs As String = ""

        Try

            If UiHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(645, gcSelectSomeItem), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(646, gcDeleteSelectedItems), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Each checked key is followed by gcListSep, so keys 3 and 7 give "3" & gcListSep &
            ' "7" & gcListSep.
            For mRowIndex = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, mRowIndex).Value = True Then
                    mKey = dgList.Item(1, mRowIndex).Value
                    mIDs &= mKey & gcListSep
                End If
            Next

            mToAdd.LogMessage(mIDs)

            ReloadGrid(dgList, False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": btnDelete_Click", ex.Message, "")
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick

        Dim mCheckCol As Integer

        Try

            If mCanSort = False Or e.RowIndex = -1 Then Exit Sub

            mCheckCol = e.ColumnIndex

            If mCheckCol = 0 Then
                ' Setting chkAll below raises CheckedChanged, and this flag stops that from
                ' rewriting every row.
                mSettingUp = True
                ' EditedFormattedValue holds the checkbox's new value before it is committed.
                If dgList.Item(0, e.RowIndex).EditedFormattedValue = False Then
                    chkAll.Checked = False
                Else
                    ' The +1 counts the row just checked. With 5 rows and 4 already checked, 4 + 1
                    ' >= 5 sets the header box.
                    If UiHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                End If
                mSettingUp = False
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": dgList_CellContentClick", ex.Message, "")
        End Try

    End Sub

    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick

        Try

            If e.RowIndex = -1 Or dgList.Rows.Count = 0 Then Exit Sub

            btnEdit_Click(sender, e)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": dgList_CellDoubleClick", ex.Message, "")
        End Try

    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged

        Try

            If mSettingUp Then Exit Sub

            ' The box's CheckState is written into column 0 of every row.
            UiHelpers.SetColumnValues(dgList, CInt(chkAll.CheckState), 0)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": chkAll_CheckedChanged", ex.Message, "")
        End Try

    End Sub

    Private Sub EntryListForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Try

            ' An empty list opens the add dialog as soon as the form first appears.
            If dgList.Rows.Count = 0 Then btnAdd_Click(sender, e)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": Form_Shown", ex.Message, "")
        End Try

    End Sub

    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted

        Try
            ' SortOrder runs None 0, Ascending 1, Descending 2, while DataGridView.Sort expects
            ' ListSortDirection with Ascending 0 and Descending 1. Subtracting 1 converts one to
            ' the other, so Descending 2 becomes 1.
            mSortOrder = dgList.SortOrder - 1
            mSortColumn = dgList.SortedColumn.Index
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ": " & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try

    End Sub

End Class
