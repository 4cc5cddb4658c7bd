' Lists records from a database view in a checkbox grid and lets the user add, edit and delete
' them through ChargeEditForm. RefreshGrid is the hub: load, add, edit and delete all end by
' calling it to reload and reformat the grid. Column 0 is the check column and column 1 holds the
' record sequence number used to open and delete records. The flag bChkEvts stops
' chkAll_CheckedChanged from re-applying the select-all state while dgList_CellClick sets chkAll
' itself. The flag bInit keeps cell clicks from being handled until Load has finished.
Option Explicit On 
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports App.Core

Public Class ItemListForm

    ''' <summary>
    ''' Created in Load and used only by the delete loop, where a True result from Remove is
    ''' reported as a record that is in use.
    ''' </summary>
    Dim rst As Product

    Private lTag As Integer
    Private bInit As Boolean
    ''' <summary>
    ''' True only while dgList_CellClick is updating chkAll, so chkAll_CheckedChanged skips pushing
    ''' that state to every row.
    ''' </summary>
    Private bChkEvts As Boolean

    Const [cType] As Integer = 1
    ''' <summary>
    ''' Cast to ListSortDirection in RefreshGrid, where 0 is ascending and 1 is descending.
    ''' </summary>
    Dim iSortOrder As Integer
    Dim iSortColumn As Integer

    Const lSEQ As Integer = 0
    Const lDESCR As Integer = 1
    Const lActInv As Integer = 2
    Const lRevInv As Integer = 3
    Const lSortSeq As Integer = 4
    Const lBonusAmt As Integer = 5

    Const iColMax As Integer = 6

    ''' <summary>
    ''' The reload discards row checks, so chkAll is cleared first. When NoSort is True the method
    ''' returns right after loading and sorting, which skips column formatting, chkAll placement,
    ''' the row-count heading, button enabling and row highlighting.
    ''' </summary>
    Public Sub RefreshGrid(ByVal dg As KryptonDataGridView, Optional ByVal NoSort As Boolean = False)
        Try
            chkAll.Checked = False
            Dim sSQL As String

            sSQL = "select * from vrfpayr_payr_method"
            DataAccess.FillCheckedGrid(sSQL, dg)
            ' Sorting is re-applied only for columns above 1, so the check column and the sequence
            ' column are never re-sorted here.
            If iSortColumn > 1 Then dg.Sort(dg.Columns(iSortColumn), CType(iSortOrder, System.ComponentModel.ListSortDirection))

            If NoSort Then Exit Sub

            ' Column 5 shows two decimals, right-aligned. It is made not sortable along with
            ' columns 2 to 4.
            With dg.Columns(5)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .DefaultCellStyle.Format = "0.00"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            ' Column 6 is hidden but still read below to pick the row to paint red.
            dg.Columns(6).Width = dg.Columns(6).MinimumWidth
            dg.Columns(6).Visible = False
            dg.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
            dg.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            dg.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            dg.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

            dg.Columns(2).Width = 200
            dg.Columns(3).Width = 200
            dg.Columns(4).Width = 100
            dg.Columns(5).Width = 150
            ' Column 2 is resized last so it takes the width left over after the fixed widths
            ' above.
            dg.Columns(2).Width = UiHelpers.GetRemainingWidth(dg, 2, 15, False)

            ' Places chkAll over the check column header. For example, with the grid at Y 40 and a
            ' header height of 30, the top is 40 + 15 - 5 = 50.
            chkAll.Top = (dg.Location.Y + dg.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dg.Location.X + 3

            gbMain.ValuesSecondary.Heading = dg.RowCount & ResourceHelper.GetLocalizedString(522, " line(s)")

            ' With an empty grid there is nothing to edit or delete, so both buttons are disabled.
            btnEdit.Enabled = Not (dg.RowCount = 0)
            btnDelete.Enabled = btnEdit.Enabled

            Dim i As Integer
            If dg.Rows.Count > 0 Then
                For i = 0 To dg.Rows.Count - 1
                    ' Exit For stops at the first row whose column 6 is True, so at most one row
                    ' turns red.
                    If dg(6, i).Value = True Then
                        dg.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                        dg.Rows(i).DefaultCellStyle.SelectionForeColor = Color.Red
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ItemListForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub ItemListForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        rst = Nothing
    End Sub

    Private Sub ItemListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            bInit = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized
            rst = New Product
            ' bInit becomes True only after the first refresh, so dgList_CellClick ignores clicks
            ' made while the grid loads.
            Call RefreshGrid(dgList)

            bChkEvts = False
            bInit = True
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Record 0 asks the edit form for a new record. Clearing the default instance
            ' afterwards means the next open gets a fresh form.
            My.Forms.ChargeEditForm.OpenForRecord(0)
            My.Forms.ChargeEditForm = Nothing
            Call RefreshGrid(dgList)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            If dgList.RowCount = 0 Then Exit Sub

            Dim iSEQ, icurr_row As Integer

            ' Column 1 holds the sequence number. The row index is kept so the same row can be
            ' selected again after the refresh.
            iSEQ = 1
            icurr_row = dgList.SelectedRows.Item(0).Index
            My.Forms.ChargeEditForm.OpenForRecord(CInt(dgList.Item(iSEQ, icurr_row).Value.ToString))
            My.Forms.ChargeEditForm = Nothing
            Call RefreshGrid(dgList)

            UiHelpers.SelectRow(dgList, icurr_row)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim X As Integer
            Dim iSEQ As Integer
            Dim sTemp As String = ""
            Dim sMsg As String = ""

            If UiHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, "NOTHING HAS BEEN SELECTED FOR DELETION"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Button2 makes No the default answer, so a stray Enter does not delete anything.
            If zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, "ARE YOU SURE YOU WANT TO DELETE THE SELECTED ROW(S)?"), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If

            For X = 0 To dgList.Rows.Count - 1
                ' Sequence 1 is skipped, so that record is never removed.
                If dgList.Item(0, X).Value = True Then
                    'check to see if record being deleted is in use by any farm record
                    iSEQ = CInt(dgList.Item(1, X).Value.ToString)
                    'user can not delete the no-effect record 
                    If iSEQ = 1 Then
                    Else
                        ' Each record reported as in use adds its text plus a trailing comma.
                        If rst.Remove(iSEQ) Then sMsg = sMsg & DataAccess.GetStringValue("Payroll Method: " & CStr(iSEQ) & " has been used in a record.") & ","
                    End If
                End If
            Next

            If sMsg <> "" Then
                ' Drops the last comma and pads the list with spaces. For example, "A,B," becomes
                ' " A,B ", which then sits between the two localized phrases.
                sMsg = " " & Mid(sMsg, 1, Len(sMsg) - 1) & " "
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(652, "RECORD SEQ NUMBER") & sMsg & ResourceHelper.GetLocalizedString(526, "WAS NOT DELETED BECAUSE IT HAS BEEN USED IN FARM RECORD(S)"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Call RefreshGrid(dgList)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' RowIndex -1 is a header click.
            If bInit = False Or e.RowIndex = -1 Then Exit Sub
            Dim iCol As Integer = e.ColumnIndex

            If iCol <> 0 Then Exit Sub 'make sure this is the selection column
            bChkEvts = True
            ' A True value is treated as this row being unchecked, so select-all is cleared.
            ' Otherwise this row is counted as one more checked row. For example, with 4 rows and
            ' 3 others checked, 3 + 1 >= 4 turns chkAll on.
            If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                chkAll.Checked = False
            Else
                If UiHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                    chkAll.Checked = True
                Else
                    chkAll.Checked = False
                End If
            End If
            bChkEvts = False

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        Try
            If dgList.Rows.Count = 0 Then Exit Sub
            ' A double-click does the same as pressing Edit.
            btnEdit_Click(sender, e)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If bChkEvts = True Then Exit Sub
            ' Copies chkAll's state into column 0 of every row, except when the change came from
            ' dgList_CellClick.
            UiHelpers.SetColumnValues(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ItemListForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' An empty list opens the add form right away.
            If dgList.Rows.Count = 0 Then Call btnAdd_Click(sender, e)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

End Class
