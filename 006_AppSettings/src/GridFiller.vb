' Loads a query result through a SQL data adapter and shows it in a Krypton grid as grouped rows,
' each with two checkbox columns. FillGrid does all the work. It runs the query, rebuilds the
' grid's columns, and then walks the table once. Whenever the value in the result's second column
' changes, it inserts a bold header row; each result row becomes one data row. Rows whose first
' value is one of three RowKind values get locked checkboxes, and any exception is logged instead
' of being passed on.
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Partial Public Class GridFiller

    Private Const EXIST_FOR_PARENTMENU As Integer = 0
    Private Const LEVEL_1 As Integer = 1
    Private Const LEVEL_2 As Integer = 2
    Private Const LEVEL_3 As Integer = 3
    Private Const LEVEL_4 As Integer = 4

    Private Const _WINDOWS_NAME As Integer = 1
    Private Const LOGIN_ID_DIALOG_TYPE As Integer = 2
    Private Const ModifyAppGroup As Integer = 3
    Private Const OpenNewEmployee As Integer = 4
    Private Const ModifyOthers As Integer = 5
    Private Const EnterEmployeeApp As Integer = 6
    Private Const ModifyEmployeeApp As Integer = 7
    Private Const EditCurrentUserSession As Integer = 8


    ''' <summary>
    ''' Rebuilds dgv from scratch on every call, so calling it again replaces the old contents.
    ''' </summary>
    Public Sub FillGrid(ByRef dgv As KryptonDataGridView)
        Try
            Dim dt As New DataTable
            Dim mquery As String = ProcessMemoryHelper.ResolveName(5716)
            ' The adapter is stored in shared GlobalState and disposed right after Fill. Nothing
            ' else here uses it afterwards; Fill opens and closes the connection itself if it is
            ' closed.
            GlobalState.DatabaseAdapter = New SqlClient.SqlDataAdapter(mquery, GlobalState.DatabaseConnection)
            GlobalState.DatabaseAdapter.Fill(dt)
            GlobalState.DatabaseAdapter.Dispose()

            With dgv
                ' Columns and rows are cleared first so a repeated call does not add a second set
                ' of columns.
                .Columns.Clear()
                .Rows.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .BackgroundColor = Color.White
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' Columns are added by name and header text, so all five start as text columns.
                ' Cells 3 and 4 only become checkboxes when data rows replace them below.
                .Columns.Add(ProcessMemoryHelper.ResolveName(5720), ProcessMemoryHelper.ResolveName(5724))
                .Columns.Add(ProcessMemoryHelper.ResolveName(5728), ProcessMemoryHelper.ResolveName(5732))
                .Columns.Add(ProcessMemoryHelper.ResolveName(5736), GlobalState.GuestDataText & ResourceHelper.GetLocalizedString(445, ProcessMemoryHelper.ResolveName(5740)))
                .Columns.Add(ProcessMemoryHelper.ResolveName(5744), ResourceHelper.GetLocalizedString(446, ProcessMemoryHelper.ResolveName(5748)))
                .Columns.Add(ProcessMemoryHelper.ResolveName(5752), ResourceHelper.GetLocalizedString(447, ProcessMemoryHelper.ResolveName(5756)))
                ' The first two columns are hidden but carry each data row's row-kind value and
                ' group value.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                With .Columns(2)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With
                With .Columns(3)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With
                With .Columns(4)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ReadOnly = True
                End With

                ' iCount is the next grid row index. It runs ahead of i by the number of header
                ' rows already inserted.
                Dim iCount As Integer = 0
                Dim iForModuleCount As Integer = 0
                For i = 0 To dt.Rows.Count - 1
                    ' iForModuleCount starts at 0, so the first result row gets a header unless
                    ' its group value is 0. For example, group values 1, 1, 2 produce header,
                    ' data, data, header, data, which is five grid rows. A header appears on every
                    ' change, so a group that shows up in two separate runs gets two headers.
                    If iForModuleCount <> dt.Rows(i)(1) Then
                        .Rows.Add()
                        ' Group values 1 to 8 get a bold, left-aligned localized title. Any other
                        ' value still gets a header row, but its label cell stays empty.
                        Select Case dt.Rows(i)(1)
                            Case 1
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(448, ProcessMemoryHelper.ResolveName(5760))
                            Case 2
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(449, ProcessMemoryHelper.ResolveName(5764))
                            Case 3
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(450, ProcessMemoryHelper.ResolveName(5768))
                            Case 4
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(451, ProcessMemoryHelper.ResolveName(5772))
                            Case 5
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(452, ProcessMemoryHelper.ResolveName(5776))
                            Case 6
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(453, ProcessMemoryHelper.ResolveName(5780))
                            Case 7
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(454, ProcessMemoryHelper.ResolveName(5784))
                            Case 8
                                .Rows(iCount).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                .Rows(iCount).Cells(2).Style.Font = New Font(dgv.Font, FontStyle.Bold)
                                .Rows(iCount).Cells(2).Value = ResourceHelper.GetLocalizedString(455, ProcessMemoryHelper.ResolveName(5788))
                        End Select
                        ' Header rows keep plain text cells in the checkbox columns and are made
                        ' read-only so they cannot be edited.
                        .Rows(iCount).Cells(3).ReadOnly = True
                        .Rows(iCount).Cells(4).ReadOnly = True
                        iCount = iCount + 1
                    End If

                    .Rows.Add()
                    .Rows(iCount).Cells(0).Value = dt.Rows(i)(0)
                    .Rows(iCount).Cells(1).Value = dt.Rows(i)(1)
                    ' The ten-space prefix indents data labels under their bold group header.
                    .Rows(iCount).Cells(2).Value = Space(10) & dt.Rows(i)(2)

                    ' A fresh checkbox cell is built for each column of each row and swapped into
                    ' the text column, seeded with the result value.
                    Dim cell As KryptonDataGridViewCheckBoxCell
                    cell = New KryptonDataGridViewCheckBoxCell
                    cell.Value = dt.Rows(i)(3)
                    .Rows(iCount).Cells(3) = cell
                    .Rows(iCount).Cells(3).ReadOnly = False

                    cell = New KryptonDataGridViewCheckBoxCell
                    cell.Value = dt.Rows(i)(4)
                    .Rows(iCount).Cells(4) = cell
                    .Rows(iCount).Cells(4).ReadOnly = False

                    ' Rows whose hidden first value matches one of these three RowKind values show
                    ' their checkboxes but cannot change them; all other data rows stay editable.
                    If .Rows(iCount).Cells(0).Value = RowKind.SystemApplication Or .Rows(iCount).Cells(0).Value = RowKind.SecurityApplication Or
                        .Rows(iCount).Cells(0).Value = RowKind.AuditApplication Then
                        .Rows(iCount).Cells(3).ReadOnly = True
                        .Rows(iCount).Cells(4).ReadOnly = True
                    Else
                        .Rows(iCount).Cells(3).ReadOnly = False
                        .Rows(iCount).Cells(4).ReadOnly = False
                    End If


                    iCount = iCount + 1
                    ' The tracker is only updated while later result rows remain, because no
                    ' comparison follows the last row.
                    If dt.Rows.Count - 1 > i Then
                        iForModuleCount = dt.Rows(i)(1)
                    End If
                Next


                ' Widths are set after filling: 75 for each checkbox column, and the label column
                ' takes whatever UiHelpers.GetRemainingWidth computes for the grid.
                .Columns(3).Width = 75
                .Columns(4).Width = 75
                .Columns(2).Width = UiHelpers.GetRemainingWidth(dgv, 2, 14, False)

            End With
        Catch ex As Exception
            ' A failure partway through leaves the grid as far as it got. The error is logged with
            ' this instance's ToString text plus a resolved suffix, and the caller is not told.
            GlobalState.LogError(ToString & ProcessMemoryHelper.ResolveName(5792), ex.Message, "")
        End Try
    End Sub

End Class
