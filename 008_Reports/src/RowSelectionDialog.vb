' Shows a modal checklist of the rows of a caller's DataTable, lets the user untick rows, and
' removes every unticked row from that same table before returning. SelectRows stores the table
' and opens the form. The Load handler runs LoadGrid, which adds a checkbox column, binds the
' table and ticks every row, then unticks and locks rows whose Xe value fails
' AppState.IsValidIdentifier against the "Sbcts" query string. btnSave_Click removes rows by
' SYS_ID, which LoadGrid made the primary key, so LoadGrid must run first. The header checkbox and
' the cell-click handler stay in step through the StartEvent guard.
Imports ComponentFactory.Krypton.Toolkit

Public Class RowSelectionDialog
    Dim sName As String = "frmProxield"
    Dim dtData As DataTable
    ''' <summary>
    ''' While True, chkAll_CheckStateChanged returns at once, so dgList_CellClick can set chkAll
    ''' without that change re-ticking or unticking the whole column.
    ''' </summary>
    Dim StartEvent As Boolean = False
    Dim Sbcts As String = ""
    ''' <summary>
    ''' Set by LoadGrid when any row fails validation; btnClose_Click then forces the save path so
    ''' those locked, unticked rows get removed.
    ''' </summary>
    Dim HaveSbct As Boolean = False
    ''' <summary>
    ''' The table is passed as an object reference, so removals in btnSave_Click change the caller's
    ''' table in place, and the write-back hands back the same object. Returns True only when
    ''' btnSave_Click set DialogResult.OK; closing through btnClose with no invalid rows gives
    ''' Cancel and removes no rows.
    ''' </summary>
    Public Function SelectRows(ByRef p_dataDt As DataTable) As Boolean
        Me.dtData = p_dataDt
        Dim result As DialogResult = Me.ShowDialog()
        p_dataDt = Me.dtData
        Return result = DialogResult.OK
    End Function
    Private Sub LoadGrid()
        Dim SbctList() As DataColumn
        Try
            Dim p_dsp As KryptonDataGridView = Me.dgList
            ' Held True only while the grid is built, and reset to False on both the success and
            ' the error path.
            AppState.IsNoneSelected = True
            p_dsp.DataSource = Nothing
            p_dsp.Columns.Clear()
            p_dsp.RowHeadersVisible = False
            p_dsp.AllowUserToAddRows = False
            p_dsp.AllowUserToDeleteRows = False
            p_dsp.AllowUserToResizeRows = False
            p_dsp.ColumnHeadersHeight = 24
            p_dsp.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            p_dsp.AllowUserToResizeColumns = True
            p_dsp.BackgroundColor = Color.White
            p_dsp.MultiSelect = False
            p_dsp.GridStyles.StyleColumn = GridStyle.List
            ' Inserted before binding, so the bound columns start at index 1 and column 0 is the
            ' only one the loop below leaves editable.
            p_dsp.Columns.Insert(0, New KryptonDataGridViewCheckBoxColumn())
            p_dsp.Columns(0).Width = 20
            p_dsp.DataSource = Me.dtData
            p_dsp.Columns(1).Visible = False
            p_dsp.Columns(0).Resizable = DataGridViewTriState.False
            For Each col As DataGridViewColumn In p_dsp.Columns
                If col.Index <> 0 Then col.ReadOnly = True
            Next

            '' ẩn cột
            For i As Integer = 1 To p_dsp.Columns.Count - 1
                p_dsp.Columns(i).Visible = False
            Next

            '' hiển thị
            With p_dsp.Columns("Xe")
                .Visible = True
                .HeaderText = "Xe"
                .Width = 100
            End With

            With p_dsp.Columns("CHUYEN")
                .Visible = True
                .HeaderText = "Chuyến"
                .Width = 60
            End With

            With p_dsp.Columns("CTSEAL")
                .Visible = True
                .HeaderText = "Cont seal"
                .Width = 80
            End With

            With p_dsp.Columns("TAUTAU")
                .Visible = True
                .HeaderText = "Tàu tàu"
                .Width = 95
            End With

            With p_dsp.Columns("SOXE")
                .Visible = True
                .HeaderText = "Số xe"
                .Width = 95
            End With

            With p_dsp.Columns("LAI_PT_1")
                .Visible = True
                .HeaderText = "Lái xe 1"
                .Width = 90
            End With

            With p_dsp.Columns("NGAY")
                .Visible = True
                .HeaderText = "Ngày"
                .Width = 80
                .DefaultCellStyle.Format = AppState.dateFormat
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            '' chỉnh vị trí
            With p_dsp.Columns("NOIDUNG")
                .Visible = True
                .HeaderText = "Nội dung"
                .Width = SalesHelpers.CalculateGridRemainingWidth(dgList, .Index, 14)
            End With
            p_dsp = Nothing
            ' Places chkAll over the header of column 0: with the 24-pixel header it sits 7 pixels
            ' below the grid top (24 / 2 - 5) and 3 pixels in from its left edge.
            chkAll.Top = CInt(dgList.Location.Y + dgList.ColumnHeadersHeight / 2 - 5)
            chkAll.Left = dgList.Location.X + 3
            hgMain.ValuesSecondary.Heading = dgList.RowCount & " xe"
            '' set dữ liệu cho cột checkbox
            For i As Integer = 0 To dgList.Rows.Count - 1
                ' Every row starts ticked, meaning kept.
                dgList.Rows(i).Cells(0).Value = True
            Next
            '' seal
            ReDim SbctList(0)
            ' SYS_ID becomes the primary key so btnSave_Click can look rows up with Rows.Find;
            ' duplicate or null SYS_ID values make this assignment throw, ending the load through
            ' the Catch.
            SbctList(0) = dtData.Columns("SYS_ID")
            dtData.PrimaryKey = SbctList
            Sbcts = DatabaseModule.QueryString("Sbcts")
            For i As Integer = 0 To dgList.Rows.Count - 1
                ' A failing row is shown red, unticked and made read-only, so the user cannot keep
                ' it and the save always removes it.
                If Not AppState.IsValidIdentifier(Sbcts, CStr(dgList.Rows(i).Cells("Xe").Value)) Then
                    HaveSbct = True
                    dgList.Rows(i).DefaultCellStyle.ForeColor = Color.Red
                    dgList.Rows(i).Cells(0).Value = False
                    dgList.Rows(i).Cells(0).ReadOnly = True
                End If
            Next
            AppState.IsNoneSelected = False
        Catch ex As Exception
            AppState.IsNoneSelected = False
            AppState.HandleError(sName + ":mt29", ex.Message, "")
        End Try
    End Sub
    Private Sub dlgReverse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
        Me.AllowFormChrome = AppState.AllowFormChrome '' có hiển thị nút phóng to hay ko
        '' danh sách sbct
        LoadGrid()
        StartEvent = False
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sysList As Collection
        Dim arrKey(0) As Object
        Try
            '' lấy những dòng được check ko thực xuất
            sysList = New Collection
            For i As Integer = 0 To dgList.Rows.Count - 1
                ' Unticked rows are collected first and removed in a second pass, since removing
                ' rows from the bound table changes the grid rows being walked.
                If dgList.Rows(i).Cells(0).Value = False Then
                    sysList.Add(dgList.Rows(i).Cells("SYS_ID").Value)
                End If
            Next
            Dim sysID As Integer
            Dim row As DataRow
            For Each sysID In sysList
                arrKey(0) = sysID
                ' Find relies on the primary key set in LoadGrid; a SYS_ID with no match is
                ' skipped.
                row = dtData.Rows.Find(arrKey)
                If row IsNot Nothing Then
                    dtData.Rows.Remove(row)
                End If
            Next
            ' Commits the table so the remaining rows carry no pending changes when returned.
            dtData.AcceptChanges()
            ' The message appears only for a real btnSave click; btnClose_Click reuses this
            ' handler with its own sender to skip it.
            If sender Is btnSave Then zaldetiaMsgBox.Show("Không thực xuất với các dòng được check.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(sName & ":" & "mt30", ex.Message, "")
        Finally
            arrKey = Nothing
            sysList = Nothing
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If HaveSbct Then
            zaldetiaMsgBox.Show("Đã ghi nhận một số xe nhập sai dữ liệu. Vui lòng kiểm tra lại.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Passing btnClose as sender removes the invalid rows and returns OK without the save
            ' message.
            btnSave_Click(sender, e) '' ko thực xuất những xe nhập sai sbct
        End If
        Me.Close()
    End Sub
    Private Sub chkAll_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If StartEvent Then Exit Sub
            ' Applies the header checkbox state to column 0 of every row through the helper,
            ' unless dgList_CellClick is the one changing chkAll.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(sName & ":" & "mt31", ex.Message, "")
        End Try
    End Sub
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Header clicks have row index -1 and are ignored.
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    StartEvent = True
                    ' If the clicked box reads ticked, the header cannot stay fully ticked.
                    ' Otherwise this row is added to the helper's count: with 5 rows and 4
                    ' counted, 4 + 1 = 5 ≥ 5 ticks chkAll.
                    If dgList(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        '' kiểm tra xem còn dòng nào chưa check ko
                        If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                            chkAll.Checked = True
                        Else
                            chkAll.Checked = False
                        End If
                    End If
                    StartEvent = False
            End Select
        Catch ex As Exception
            AppState.HandleError(sName & ":" & "mt32", ex.Message, "")
        End Try

    End Sub
End Class
