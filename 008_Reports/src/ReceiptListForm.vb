' Lists receipt records either through the application's current SQL Server connection or from a
' separate OLE DB database file, filtered by month and year or by a single date and by issued
' status. It also lets the user tick rows, see the column 9 total of the ticked rows, copy or
' delete ticked records, search by name and export the grid. obj_Load creates ComboLoader and
' Conn_UT, then OnLoadForm picks the file path, opens the connection and runs the first
' LoadDataGridList. The combo box and date handlers all reload through LoadDataGridList, guarded
' by bPageIsLoaded so that events raised during setup do not query early. The sort captured in
' dgList_Sorted is reapplied after each reload, and bHasRegionSettings stops the header check box
' handler from undoing a single row click.
Option Explicit On
Public Class ReceiptListForm

#Region " Global Variables & Constants "

    ''' <summary>
    ''' Prefix for every HandleError title raised in this form; it is also passed to the grid
    ''' export.
    ''' </summary>
    Private S_ErrorHeader As String = Resources2.StringTable.GetString2(195080)

    ''' <summary>
    ''' Created in obj_Load, re-initialized with Conn_UT whenever a database file is opened, and
    ''' released on close.
    ''' </summary>
    Private ComboLoader As ComboBoxLoader
    ''' <summary>
    ''' Created empty in obj_Load, opened by ConnectToTempDBFile for the file in txtBrowseForFile,
    ''' and disposed in obj_FormClosed.
    ''' </summary>
    Private Conn_UT As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Stays False until obj_Load has finished, so selection-changed handlers fired while the
    ''' controls are filled do not reload the grid.
    ''' </summary>
    Dim bPageIsLoaded As Boolean

    ''' <summary>
    ''' Set True only while dgList_CellContentClick writes chkAll.Checked, so chkAll_CheckedChanged
    ''' returns at once instead of ticking or clearing every row.
    ''' </summary>
    Dim bHasRegionSettings As Boolean

    'SortOrder
    Dim G_SortOrder As Integer
    ''' <summary>
    ''' Both are written by dgList_Sorted and reapplied in LoadDataGridList; a G_SortBy of 0 or 1,
    ''' including the initial 0, means no re-sort.
    ''' </summary>
    Dim G_SortBy As Integer

    Dim G_TotalIRA As Double = 0.00

    ''' <summary>
    ''' Grand total text for column 9 over all rows, built in LoadDataGridList and appended to the
    ''' selected total by UpdateSelectedTotal.
    ''' </summary>
    Private G_STR_Total_IRA_Amount As String = ""
    Private G_STR_Total_Pledge_Amount As String = ""

    ''' <summary>
    ''' Grid positions after the check box column is inserted at 0; the literal indexes used
    ''' throughout the form match these, with 1 the hidden record id and 9 the summed amount.
    ''' </summary>
    Private Const COL_SELECT As Integer = 0
    Private Const COL_RECORD_ID As Integer = 1
    Private Const COL_RECEIPT_NO As Integer = 2
    Private Const COL_NAME As Integer = 3
    Private Const COL_APP_NAME As Integer = 4
    Private Const COL_PRINTER As Integer = 5
    Private Const COL_DATE1 As Integer = 6
    Private Const COL_DATE2 As Integer = 7
    Private Const COL_AMOUNT As Integer = 8
    Private Const COL_IRA_AMOUNT As Integer = 9
    Private Const COL_ISSUED As Integer = 10

#End Region

    ''' <summary>
    ''' Sets the controls to their defaults, chooses which database file to show, opens it if it
    ''' exists and runs the first grid load; obj_Load must have created ComboLoader and Conn_UT
    ''' first.
    ''' </summary>
    Private Sub OnLoadForm()
        Dim S_TempDBPath As String
        Dim S_TempDBName As String = ""
        Try

#Region "Setting Region Settings"

            dtpDate.Format = DateTimePickerFormat.Custom
            ' The picker shows the application's date format and starts on the last business date.
            dtpDate.CustomFormat = AppState.dateFormat
            dtpDate.Value = AppState.LastBusinessDate

#End Region

#Region "Do Dims"
            ' With ShowParameters on, the default path includes the branch name.
            If AppSettings.ShowParameters Then
                txtBrowseForFile.Text = AppState.AppDataFolder & Resources2.StringTable.GetString2(195288) & AppState.BranchName & Resources2.StringTable.GetString2(195292)
            Else
                txtBrowseForFile.Text = AppState.AppDataFolder & Resources2.StringTable.GetString2(195296)
            End If
            ' Read only, so the path can change only through btnBrowse_Click.
            txtBrowseForFile.ReadOnly = True

            chkbtnByMonthYear.Checked = True
            hgMonthAndYear.Visible = True
            hgDate.Visible = False

            ' The year combo is filled before the month combo, since LoadDataGridList reads
            ' cboYear.Text.
            ComboLoader.FillComboBox(cboYear)

            Call OnLoad_cboMonth()

            ' Candidate file path, replaced below by the branch variant or by a path returned from
            ' the database.
            S_TempDBPath = AppState.AppDataFolder & Resources2.StringTable.GetString2(195300)

            If AppSettings.ShowParameters Then
                S_TempDBPath = AppState.AppDataFolder & Resources2.StringTable.GetString2(195304) & AppState.BranchName & Resources2.StringTable.GetString2(195308)
            End If

            S_TempDBName = ""

            ' A non-empty path returned by TryGetBackupPath takes precedence over both defaults.
            If TryGetBackupPath(S_TempDBName) Then
                S_TempDBPath = S_TempDBName
            End If

            ' An empty path is the signal that LoadDataGridList uses the current SQL connection
            ' instead of a file; Conn_UT then stays unopened.
            If Not My.Computer.FileSystem.FileExists(S_TempDBPath) Then
                txtBrowseForFile.Text = ""
            Else
                txtBrowseForFile.Text = S_TempDBPath

                ' ConnectToTempDBFile reads txtBrowseForFile.Text, so the path must be set before
                ' this call.
                Call ConnectToTempDBFile()
                ComboLoader.Initialize(Conn_UT)
            End If

            ' Order matters: LoadDataGridList treats index 0 as All, 1 as Issued and 2 as Not
            ' Issued.
            With cboIssueReceipt
                .Items.Clear()
                .Items.Add(Resources2.StringTable.GetString2(195312))
                .Items.Add(Resources2.StringTable.GetString2(195316))
                .Items.Add(Resources2.StringTable.GetString2(195320))
            End With

            ' This raises SelectedIndexChanged, but bPageIsLoaded is still False, so only the
            ' explicit load below queries.
            cboIssueReceipt.SelectedIndex = 0

            Call LoadDataGridList()


            ' Grey text marks the field as still holding its placeholder, the same test
            ' btnSearch_Click and the focus handlers use.
            If txtGuestName.Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(195324) Then
                txtGuestName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtGuestName.StateCommon.Content.Color1 = Color.Black
            End If

#End Region

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195328), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Runs a stored query through DatabaseModule.QueryString and writes the result into the ByRef
    ''' argument. It returns True only for a non-empty result; on an exception it reports the error
    ''' and returns False.
    ''' </summary>
    Public Function TryGetBackupPath(ByRef S_TempDBMDB As String) As Boolean
        Try
            Dim S_Sql As String

            S_Sql = Resources2.StringTable.GetString2(195332)

            S_TempDBMDB = DatabaseModule.QueryString(S_Sql)

            If S_TempDBMDB <> "" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195336), ex.Message, "")
            Return False


        Finally
        End Try
    End Function

    ''' <summary>
    ''' Adds the twelve month names in calendar order, so SelectedIndex + 1 is the month number; a
    ''' last business date in March selects index 2.
    ''' </summary>
    Private Sub OnLoad_cboMonth()
        Try
            Dim I_Count As Integer = 1

            Do While I_Count <= 12
                cboMonth.Items.Add(MonthName(I_Count))
                I_Count = I_Count + 1
            Loop

            cboMonth.SelectedItem = MonthName(Month(AppState.LastBusinessDate))
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195340), ex.Message, "")

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. It builds the query, fills a DataSet from the SQL or OLE DB
    ''' source, inserts the check box column, sets headers, widths and formats, rewrites the date
    ''' and status cells, reapplies the saved sort and shows the row count and the grand total of
    ''' column 9.
    ''' </summary>
    Private Sub LoadDataGridList()
        Dim S_Sql As String
        Dim DBA As System.Data.SqlClient.SqlDataAdapter = Nothing

        Dim DBAtxt As System.Data.OleDb.OleDbDataAdapter = Nothing
        Dim dsData As DataSet

        Try
            S_Sql = ""

            ' Each reload starts with nothing ticked, which is why the description below shows a
            ' zero selected total.
            chkAll.Checked = False

            ' On the current connection only the base query and the suffix below are used; the
            ' date and issue filters apply only to a file.
            If txtBrowseForFile.Text = "" Then 'Used Current Connection
                S_Sql = Resources2.StringTable.GetString2(195344)
            Else
                S_Sql = Resources2.StringTable.GetString2(195348)

                ' Exactly one mode button must be checked; if both or neither are, no date clause
                ' is added.
                If chkbtnByMonthYear.Checked = True And chkbtnByDate.Checked = False Then
                    ' The month is the index plus one (index 2 gives 3 for March) and the year is
                    ' the combo text.
                    S_Sql &= Resources2.StringTable.GetString2(195352) & cboMonth.SelectedIndex + 1 & Resources2.StringTable.GetString2(195356) & cboYear.Text & Resources2.StringTable.GetString2(195360)
                ElseIf chkbtnByMonthYear.Checked = False And chkbtnByDate.Checked = True Then
                    ' The picked date is written in as separate month, day and year parts.
                    S_Sql &= Resources2.StringTable.GetString2(195364) & Month(dtpDate.Value.Date) & Resources2.StringTable.GetString2(195368) & dtpDate.Value.Date.Day & Resources2.StringTable.GetString2(195372) & Year(dtpDate.Value.Date) & Resources2.StringTable.GetString2(195376)
                End If

                ' Index 0 adds no clause; only 1 and 2 narrow the result.
                If cboIssueReceipt.SelectedIndex <> 0 Then 'All
                    If cboIssueReceipt.SelectedIndex = 1 Then 'Issued
                        S_Sql &= Resources2.StringTable.GetString2(195380)
                    ElseIf cboIssueReceipt.SelectedIndex = 2 Then 'Not Issued
                        S_Sql &= Resources2.StringTable.GetString2(195384)
                    End If
                End If
            End If

            If txtBrowseForFile.Text = "" Then 'Uses the current Connection
                S_Sql &= Resources2.StringTable.GetString2(195388)
                DBA = New System.Data.SqlClient.SqlDataAdapter(S_Sql, AppState.DbConnection)
            Else
                DBAtxt = New System.Data.OleDb.OleDbDataAdapter(S_Sql, Conn_UT)
            End If

            dsData = New DataSet

            ' Columns are cleared each time so the inserted check box column does not pile up
            ' across reloads.
            With dgList
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .RowsDefaultCellStyle.BackColor = Color.White
                .MultiSelect = False
                .BackgroundColor = Color.White

                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

                If txtBrowseForFile.Text = "" Then 'Uses the current Connection
                    ' The table name given to Fill must match the DataMember set just below, or
                    ' the grid binds nothing.
                    DBA.Fill(dsData, Resources2.StringTable.GetString2(195392))
                Else 'Connect to the other File
                    DBAtxt.Fill(dsData, Resources2.StringTable.GetString2(195396))
                End If

                .DataSource = dsData
                .DataMember = Resources2.StringTable.GetString2(195400)
                .MultiSelect = False

                ' Inserting at 0 after binding shifts every data column right by one, which gives
                ' the index layout the constants describe.
                .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn)
                .Columns(0).Width = 20

                Dim col As DataGridViewColumn
                ' Only the check box column stays editable.
                For Each col In dgList.Columns
                    If col.Index <> 0 Then
                        col.ReadOnly = True
                    End If
                Next

            End With

            With dgList
                .Columns(1).Visible = False
                ' The printer column is shown only when the printer is ready.
                .Columns(5).Visible = AppState.IsPrinterReady

                .Columns(3).HeaderText = Resources2.StringTable.GetString2(195404)
                .Columns(2).HeaderText = Resources2.StringTable.GetString2(195408)
                .Columns(4).HeaderText = AppState.AppName
                .Columns(5).HeaderText = AppState.PrinterQueue
                .Columns(6).HeaderText = Resources2.StringTable.GetString2(195412)
                .Columns(7).HeaderText = Resources2.StringTable.GetString2(195416)
                .Columns(8).HeaderText = Resources2.StringTable.GetString2(195420)
                .Columns(9).HeaderText = Resources2.StringTable.GetString2(195424)
                .Columns(10).HeaderText = Resources2.StringTable.GetString2(195428)

                ' Replaces a token left in the header text with the application name.
                .Columns(4).HeaderText = Replace(.Columns(4).HeaderText, Resources2.StringTable.GetString2(195432), AppState.AppName) 'Final Patch

                .Columns(2).Width = 90
                .Columns(4).Width = 90
                .Columns(6).Width = 75
                .Columns(7).Width = 75
                .Columns(8).Width = 90
                .Columns(9).Width = 90
                .Columns(10).Width = 50

                ' The name column takes whatever width the helper computes from the grid and the
                ' two indexes given.
                .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 3, 9)

                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(9)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                Dim i As Integer

                ' Cell values are overwritten in place: columns 6 and 7 become formatted date
                ' text, and column 10 becomes one display text when it equals the stored value and
                ' the other text in every other case.
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells(6).Value = DateFormatting.FormatDate(.Rows(i).Cells(6).Value, True, True, True)
                    .Rows(i).Cells(7).Value = DateFormatting.FormatDate(.Rows(i).Cells(7).Value, True, True, True)

                    If .Rows(i).Cells(10).Value = Resources2.StringTable.GetString2(195436) Then
                        .Rows(i).Cells(10).Value = Resources2.StringTable.GetString2(195440)
                    Else
                        .Rows(i).Cells(10).Value = Resources2.StringTable.GetString2(195444)
                    End If

                Next
            End With

            ' SortOrder was stored minus one, so Ascending (1) becomes 0 and Descending (2)
            ' becomes 1, which are the matching ListSortDirection values.
            If G_SortBy > 1 Then
                dgList.Sort(dgList.Columns(G_SortBy), CType(G_SortOrder, System.ComponentModel.ListSortDirection))
            End If

            hgMiddle.ValuesSecondary.Heading = dgList.Rows.Count.ToString & Resources2.StringTable.GetString2(195448)

            Dim D_TotalIRA As Double = 0

            Dim I2 As Integer
            ' Grand total over every row, ticked or not.
            For I2 = 0 To (dgList.Rows.Count) - 1
                D_TotalIRA += (dgList.Item(9, I2).Value)
            Next

            G_STR_Total_IRA_Amount = Resources2.StringTable.GetString2(195452) & Format(D_TotalIRA, AppState.AmountFormat)
            ' The selected part starts at zero because the reload cleared all ticks;
            ' UpdateSelectedTotal replaces it when ticks change.
            hgMiddle.ValuesSecondary.Description = Resources2.StringTable.GetString2(195456) & Format(0, AppState.AmountFormat) & Resources2.StringTable.GetString2(195460) & G_STR_Total_IRA_Amount

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195464), ex.Message, "")

        Finally
            ' Only the local references are cleared; the DataSet stays alive as the grid's data
            ' source.
            DBA = Nothing
            DBAtxt = Nothing
            dsData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reopens Conn_UT on the path in txtBrowseForFile with the application's database password; on
    ''' failure the error is reported and the connection is left closed.
    ''' </summary>
    Private Sub ConnectToTempDBFile()
        Dim S_ConnectStr As String
        Dim S_DBPath As String
        Try
            S_DBPath = txtBrowseForFile.Text

            ' An open OleDbConnection rejects a change of ConnectionString, so it is closed first.
            If Conn_UT.State = ConnectionState.Open Then
                Conn_UT.Close()
            End If

            S_ConnectStr = Resources2.StringTable.GetString2(195468) & S_DBPath & Resources2.StringTable.GetString2(195472) & AppState.DbPassword & ""
            Conn_UT.ConnectionString = S_ConnectStr
            Conn_UT.Open()

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195476), ex.Message, "")

        End Try
    End Sub

    Private Sub obj_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Releases the file connection, then refreshes the other form according to a configuration
    ''' value: 1 or 2 refreshes its view, 3 applies pending updates, any other value does neither.
    ''' </summary>
    Private Sub obj_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Conn_UT IsNot Nothing Then Conn_UT.Dispose()
            Conn_UT = Nothing
            ComboLoader = Nothing

            If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                My.Forms.TapeChartForm.RefreshFloorView()
                ' DoEvents lets the other form repaint before this one finishes closing.
                System.Windows.Forms.Application.DoEvents()

            ElseIf AppState.ConfigValue102 = 3 Then
                My.Forms.TapeChartForm.ApplyPendingUpdates()
                System.Windows.Forms.Application.DoEvents()

            End If
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195480), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Order matters: ComboLoader and Conn_UT must exist before OnLoadForm, and SetupTitles must
    ''' run first so the placeholder text OnLoadForm checks is already substituted.
    ''' </summary>
    Private Sub obj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon

            Me.AllowFormChrome = AppState.allowFormChrome

            ' Tighter header padding is used only above 96 DPI.
            If ELTETIX.Libraries.Common.GetDPI(Me) > 96 Then
                hgCriteria.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgMonthAndYear.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgDate.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            ComboLoader = New ComboBoxLoader

            Conn_UT = New System.Data.OleDb.OleDbConnection

            bPageIsLoaded = False

            SetupTitles()

            OnLoadForm()

            btnSearch.Text = ""
            btnSearch.Image = My.Resources.Resources.Search

            ' Places chkAll over the check box column header; with a header height of 24 the top
            ' is the grid top + 12 - 5 = 7 pixels down.
            chkAll.Top = dgList.Location.Y + (dgList.ColumnHeadersHeight / 2) - 5
            chkAll.Left = dgList.Location.X + 3

            ' With ShowParameters on, the user cannot pick another file.
            If AppSettings.ShowParameters Then
                btnBrowse.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.Container
                txtBrowseForFile.Enabled = False
            End If

            bHasRegionSettings = False
            ' From here on, the selection and date handlers reload the grid.
            bPageIsLoaded = True
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195484), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Only swaps which criteria panel is visible; the grid reload comes from the separate Click
    ''' handlers of the two buttons.
    ''' </summary>
    Private Sub chkbtnBy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chksetCriteria.CheckedButtonChanged
        Try
            If chkbtnByMonthYear.Checked Then
                hgMonthAndYear.Visible = True
                Application.DoEvents()

                hgDate.Visible = False
                Application.DoEvents()

            ElseIf chkbtnByDate.Checked Then
                hgMonthAndYear.Visible = False
                Application.DoEvents()

                hgDate.Visible = True
                Application.DoEvents()
            End If

            hgMonthAndYear.Refresh()
            Application.DoEvents()

            hgDate.Refresh()
            Application.DoEvents()
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195488), ex.Message, "")

        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On OK the path is replaced, the connection reopened, ComboLoader re-initialized on it and
    ''' the grid reloaded; on Cancel nothing changes.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Title = AppState.AppTitle
            OpenFileDialog1.Filter = Resources2.StringTable.GetString2(195492)

            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                txtBrowseForFile.Text = OpenFileDialog1.FileName.ToString

                Call ConnectToTempDBFile()
                ComboLoader.Initialize(Conn_UT)
                Call LoadDataGridList()
            End If
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195496), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Ticks or clears column 0 on every row to match the header box and recomputes the selected
    ''' total, unless a row click is setting the box.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If bHasRegionSettings = True Then
                Exit Sub
            End If

            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
            Call UpdateSelectedTotal()

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195500), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the header box and the selected total in step with a single row tick.
    ''' </summary>
    Private Sub dgList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellContentClick
        Try
            If bPageIsLoaded = False Then
                Exit Sub
            End If

            ' A click on the column header row has index -1.
            If e.RowIndex = -1 Then
                Exit Sub
            End If

            Dim intCol As Integer = e.ColumnIndex

            Select Case intCol
                Case 0
                    ' Stops the chkAll.Checked writes below from cascading into ticking or
                    ' clearing all rows.
                    bHasRegionSettings = True

                    ' If this row reads as unticked, the header box is cleared. Otherwise it is
                    ' ticked when the count plus this row reaches the row count: 4 ticked of 5
                    ' gives 4 + 1 = 5.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = False Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If

                    bHasRegionSettings = False
                    ' The flag is cleared before the total is recomputed.
                    Call UpdateSelectedTotal()
            End Select
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195504) & ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Sums column 9 over rows whose check box reads ticked through EditedFormattedValue, so a
    ''' click not yet committed is counted, and shows that sum ahead of the grand total text.
    ''' </summary>
    Public Sub UpdateSelectedTotal()
        Dim I_Count As Integer
        Dim D_TotalIRA As Double = 0

        Try
            For I_Count = 0 To (dgList.Rows.Count) - 1
                If dgList.Item(0, I_Count).EditedFormattedValue Then
                    D_TotalIRA += (dgList.Item(9, I_Count).Value)
                End If
            Next

            hgMiddle.ValuesSecondary.Description = Resources2.StringTable.GetString2(195508) & D_TotalIRA & Resources2.StringTable.GetString2(195512) & G_STR_Total_IRA_Amount

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195516), ex.Message, "")

        End Try

    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        Dim I_Count As Integer
        Dim S_DBFileName As String = ""
        Dim S_Path, S_Name As String

        Try
            ' Nothing is copied unless at least one row is ticked.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(195520), AppState.AppTitle, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            S_Path = (txtBrowseForFile.Text)

            ' The file name removed from the path depends on both branch settings.
            If AppSettings.ShowParameters And AppSettings.UseBranchDatabase Then
                S_DBFileName = Resources2.StringTable.GetString2(195524) & AppState.BranchName & Resources2.StringTable.GetString2(195528)
            Else
                S_DBFileName = Resources2.StringTable.GetString2(195532)
            End If


            ' Removing the file name from the path leaves the folder part, which is passed to
            ' CopyPageFiles.
            S_Name = Replace(S_Path, S_DBFileName, "")


            For I_Count = 0 To dgList.Rows.Count - 1
                ' Reads the committed Value, unlike UpdateSelectedTotal, which reads the edited
                ' value.
                If dgList.Item(0, I_Count).Value = True Then

                    Dim cboDBValue As Integer = dgList.Item(1, I_Count).Value.ToString()

                    ' Page files and the record tree are handled only when CopyRecord returns True
                    ' for that id.
                    If ComboLoader.CopyRecord(cboDBValue, Conn_UT, S_Path) Then
                        ComboLoader.CopyPageFiles(cboDBValue, S_Name)
                        ComboLoader.CopyRecordTree(cboDBValue, Conn_UT)
                    End If
                End If
            Next

            ' Reloads so the grid reflects the copies.
            Call LoadDataGridList()

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195536), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Reloads on a year change once the form is loaded.
    ''' </summary>
    Private Sub cboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        Try
            If Not bPageIsLoaded Then
                Exit Sub
            End If

            Call LoadDataGridList()

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195540), ex.Message, "")

        End Try
    End Sub

    Private Sub cboMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonth.SelectedIndexChanged
        Try
            If Not bPageIsLoaded Then
                Exit Sub
            End If

            ' Skips the reload when no month text is selected.
            If Not cboMonth.Text = "" Then
                Call LoadDataGridList()
            End If
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195544), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Every date change reloads in date mode and in month mode alike.
    ''' </summary>
    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        Try
            If Not bPageIsLoaded Then
                Exit Sub
            End If

            Call LoadDataGridList()

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195548), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Selects the first row matching the typed name, comparing case-insensitively against columns
    ''' 2 and 3. With exactly two space-separated words, each of the two columns must equal one of
    ''' the words in either order, so "Ann Lee" matches column 2 "lee" with column 3 "ann". With any
    ''' other count only the first word is tried against either column; a double space gives three
    ''' parts and falls to that branch.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim bFound As Boolean = False
        Dim arResult() As String
        Dim I_Count As Integer
        Try
            ' The untouched placeholder text is never searched.
            If txtGuestName.Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(195552) Then
                Exit Sub
            End If

            arResult = txtGuestName.Text.Split(Chr(32))

            For I_Count = 0 To dgList.Rows.Count - 1
                If arResult.Length = 2 Then
                    'Search First Name or Last Name
                    If (LCase(dgList.Item(2, I_Count).Value) = LCase(Trim(arResult(0))) Or LCase(dgList.Item(2, I_Count).Value) = LCase(Trim(arResult(1)))) And (LCase(dgList.Item(3, I_Count).Value) = LCase(Trim(arResult(0))) Or LCase(dgList.Item(3, I_Count).Value) = LCase(Trim(arResult(1)))) Then
                        bFound = True
                        dgList.Rows(I_Count).Selected = True
                        SalesHelpers.SelectRowAndCell(dgList, I_Count)
                        Exit For
                    End If
                Else
                    If LCase(dgList.Item(2, I_Count).Value) = LCase(Trim(arResult(0))) Or LCase(dgList.Item(3, I_Count).Value) = LCase(Trim(arResult(0))) Then
                        bFound = True
                        dgList.Rows(I_Count).Selected = True
                        SalesHelpers.SelectRowAndCell(dgList, I_Count)
                        Exit For
                    End If
                End If
            Next

            If Not bFound Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(195580), AppState.AppTitle, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195584), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' After at least one tick and a confirmation, calls CopyRecordTree for each ticked row's id
    ''' from column 1, then reloads; any answer other than No proceeds.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim I_Count, I_RowIndex As Integer

        Try
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(195588), AppState.AppTitle, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'Confirm the delete before deleting
            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(195592), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            For I_Count = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, I_Count).Value = True Then
                    I_RowIndex = CInt(dgList.Item(1, I_Count).Value.ToString())
                    ComboLoader.CopyRecordTree(I_RowIndex, Conn_UT)
                End If
            Next

            Call LoadDataGridList()

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195596), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' These reload on every click without checking bPageIsLoaded.
    ''' </summary>
    Private Sub chkbtnByMonthYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnByMonthYear.Click
        LoadDataGridList()
    End Sub

    Private Sub chkbtnByDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkbtnByDate.Click
        LoadDataGridList()
    End Sub

    ''' <summary>
    ''' Clears the placeholder on entry so the user types into an empty box.
    ''' </summary>
    Private Sub txtGuestName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGuestName.GotFocus
        If txtGuestName.Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(195600) Then txtGuestName.Text = ""

        txtGuestName.StateCommon.Content.Color1 = Color.Black
    End Sub

    ''' <summary>
    ''' Restores the grey placeholder when the box is left empty.
    ''' </summary>
    Private Sub txtGuestName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGuestName.LostFocus
        If txtGuestName.Text = "" Then txtGuestName.Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(195604)

        If txtGuestName.Text = AppState.MessageTokenOne & Resources2.StringTable.GetString2(195608) Then
            txtGuestName.StateCommon.Content.Color1 = Color.Silver
        Else
            txtGuestName.StateCommon.Content.Color1 = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Puts MessageTokenOne in place of a token in the label and the placeholder; the focus
    ''' handlers and btnSearch_Click compare against the substituted text.
    ''' </summary>
    Private Sub SetupTitles()
        Try
            lblGuestName.Text = Replace(lblGuestName.Text, Resources2.StringTable.GetString2(195612), AppState.MessageTokenOne)
            txtGuestName.Text = Replace(txtGuestName.Text, Resources2.StringTable.GetString2(195616), AppState.MessageTokenOne)

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195620), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Stores the direction minus one and the column index so LoadDataGridList can reapply the sort
    ''' after a reload.
    ''' </summary>
    Private Sub dgList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        Try
            G_SortOrder = dgList.SortOrder - 1
            G_SortBy = dgList.SortedColumn.Index

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195624), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Only a non-empty grid is exported; the criteria line comes from the month and year or the
    ''' date picker, depending on the mode, and the export is followed by a print preview.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim S_Criteria As String = ""
        Try
            If dgList.RowCount > 0 Then

                If chkbtnByMonthYear.Checked = True Then
                    S_Criteria = cboMonth.Text & Resources2.StringTable.GetString2(195628) & cboYear.Text
                Else
                    S_Criteria = dtpDate.Text
                End If

                My.Forms.GetReportForm().ExportGridToExcel(dgList, S_Criteria, S_ErrorHeader)
                My.Forms.SubShowPrintPreview(Nothing)
            End If

        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195632), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Reloads on a status change, skipping empty text and changes made during form load.
    ''' </summary>
    Private Sub cboIssueReceipt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIssueReceipt.SelectedIndexChanged
        Try
            If Not bPageIsLoaded Then
                Exit Sub
            End If

            If Not cboIssueReceipt.Text = "" Then
                Call LoadDataGridList()
            End If
        Catch ex As Exception
            AppState.HandleError(S_ErrorHeader & Resources2.StringTable.GetString2(195636), ex.Message, "")

        End Try
    End Sub

End Class
