' Maintains a list of occupancy rates, each tied to a unit type and a plan type, in a grid whose
' first column holds check boxes for bulk deletion. On load, the form relabels its controls, fills
' the two combo boxes, and then LoadOccupancyRates fills and formats the grid. A successful add
' and each delete pass reload the grid through that same method. Queries come from hq by key and
' run on GlobalState.DatabaseConnection through the shared comm field. The bSelect flag lets the
' grid's click handler set the header check box without chkAll_CheckedChanged rewriting every row.
Imports ComponentFactory.Krypton.Toolkit
Public Class OccupancyRateForm
#Region "Global Variables"
    ''' <summary>
    ''' Shared by AddOccupancyRate and DeleteOccupancyRate, which each assign a new command before
    ''' use.
    ''' </summary>
    Dim comm As SqlClient.SqlCommand
    Dim sSQL As String
    ''' <summary>
    ''' Set to True only while dgOccupancy_CellClick adjusts chkAll, so that chkAll_CheckedChanged
    ''' skips its bulk update.
    ''' </summary>
    Dim bSelect As Boolean

#End Region

    Sub New()
        InitializeComponent()
    End Sub
    '----------------------------------
    Private Sub InitializeForm()
        Try
            ' Swaps the fixed words in the designer captions for the configured terms, the same
            ' terms LoadOccupancyRates uses for the column headers.
            lblUnitTypeID.Text = Replace(lblUnitTypeID.Text, "Unit Type", GlobalState.PropertyUnitText)
            lblPlanTypeID.Text = Replace(lblPlanTypeID.Text, "Plan Type", GlobalState.UnitTypeText)

            sSQL = hq("11102504")
            DataAccess.BindDataGridView(sSQL, cboUnitType, False, False)

            sSQL = hq("11102505")
            DataAccess.BindDataGridView(sSQL, cboPlanType, False, False)

            ' The combo boxes are bound before the grid is loaded, so btnUpdate_Click can map grid
            ' values back to them.
            LoadOccupancyRates()

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & sSc & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    '----------------------------------
    Private Sub LoadOccupancyRates()
        Try
            sSQL = hq("11102601")
            ' Grid column layout assumed below: 0 is the check box, 1 the row number passed to
            ' DeleteOccupancyRate, 2 the unit type, 3 and 4 percentages, and 5 the plan type.
            DataAccess.FillCheckedGrid(sSQL, dgOccupancy)

            With dgOccupancy
                .Columns(3).Width = 100
                .Columns(4).Width = 100
                .Columns(2).Width = 120
                ' Column 5 takes its width from UiHelpers.GetRemainingWidth after the fixed widths
                ' of columns 2 to 4 are set.
                .Columns(5).Width = UiHelpers.GetRemainingWidth(dgOccupancy, 5, 9, False)

                .Columns(3).HeaderText = GlobalState.PropertyUnitText & " %"
                .Columns(4).HeaderText = "% Applied"
                .Columns(2).HeaderText = "Unit Type"
                .Columns(5).HeaderText = GlobalState.UnitTypeText

                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns(3).DefaultCellStyle.Format = GlobalState.DecimalFormat
                .Columns(4).DefaultCellStyle.Format = GlobalState.DecimalFormat
            End With

            ' Places chkAll over the check box column header, for example 15 pixels below the
            ' grid's top edge when the header is 40 pixels high.
            chkAll.Top = dgOccupancy.Location.Y + dgOccupancy.ColumnHeadersHeight / 2 - 5
            chkAll.Left = dgOccupancy.Location.X + 3

            chkAll.Checked = False
            ' With an empty grid there is nothing to select, so the header check box is disabled.
            chkAll.Enabled = Not (dgOccupancy.Rows.Count = 0)
        Catch ex As Exception
            GlobalState.LogError("Occupancy Rate", ex.Message, "")
        End Try
    End Sub
    '--------------------------------------
    Private Sub AddOccupancyRate(ByRef Row As Integer, ByVal OccupancyPercentage As Decimal, ByVal PlanTypeID As Integer)
        Dim sr As SqlClient.SqlDataReader
        ' Stays 0 when the query returns no rows, so the first entry is given row number 0.
        Dim LastRow As Decimal = 0

        comm = New SqlClient.SqlCommand

        Try
            sSQL = hq("11102602")
            With comm
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text
                sr = .ExecuteReader()
            End With

            ' The next row number is one more than the first column of the first result row, for
            ' example 4 gives 5.
            If sr.HasRows Then
                sr.Read()
                LastRow = sr(0) + 1
                sr.Close()
            End If
            sr.Close()

            ' An insert happens only while that next row number is below the entered percentage:
            ' with LastRow 5, entering 10 inserts and entering 5 shows the warning.
            If LastRow < OccupancyPercentage Then
                sSQL = hq("11102603")
                With comm
                    ' Clears parameters before the insert, because the same command object was
                    ' just used for the row number query.
                    .Parameters.Clear()
                    .CommandText = sSQL
                    .Connection = GlobalState.DatabaseConnection
                    .CommandType = CommandType.Text


                    ' The combo box value received as Row is stored as the unit type ID.
                    .Parameters.AddWithValue("@UnitTypeID", Row)
                    .Parameters.AddWithValue("@RowNo", LastRow)
                    .Parameters.AddWithValue("@OccupancyPercentage", OccupancyPercentage)
                    .Parameters.AddWithValue("@PlanTypeID", PlanTypeID)

                    .ExecuteNonQuery()
                End With

                LoadOccupancyRates()

                ' Selects the last grid row after the reload, and clears the text box for the next
                ' entry.
                dgOccupancy.Rows(dgOccupancy.Rows.Count - 1).Selected = True
                txtOccupancyRate.Text = ""
                txtOccupancyRate.Focus()
            Else
                zaldetiaMsgBox.Show("Maximum number of entries reached!", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOccupancyRate.Text = ""
                txtOccupancyRate.Focus()
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ChrW(8211) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try

    End Sub
    '--------------------------------------
    Private Sub DeleteOccupancyRate(ByVal RowNo As Integer)
        Try
            comm = New SqlClient.SqlCommand
            sSQL = hq("11102604")
            With comm
                .Parameters.Clear()
                .CommandText = sSQL
                .Connection = GlobalState.DatabaseConnection
                .CommandType = CommandType.Text

                .Parameters.AddWithValue("@RowNo", RowNo)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            GlobalState.LogError("Delete Occupancy Rate -" & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    '------------------------------
    Private Sub OccupancyRateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitializeForm()

        ' Reset after InitializeForm, so that header check box changes made later by the user
        ' apply to every row.
        bSelect = False
    End Sub
    '------------------------------
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            If txtOccupancyRate.Text = "" Then
                zaldetiaMsgBox.Show("No Occupancy Rate!", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtOccupancyRate.Focus()
                Exit Sub
            End If

            Dim Row As Integer
            Dim OccupancyPercentage As Decimal
            Dim PlanTypeID As Integer

            Row = cboUnitType.SelectedValue
            ' Text that does not convert to Decimal throws here, and the Catch logs it without
            ' adding anything.
            OccupancyPercentage = txtOccupancyRate.Text
            PlanTypeID = cboPlanType.SelectedValue

            AddOccupancyRate(Row, OccupancyPercentage, PlanTypeID)

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ChrW(8211) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    '------------------------------
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Nothing is loaded into the editor when no row is selected.
        If dgOccupancy.SelectedRows.Count = 0 Then Exit Sub

        Try
            ' Only the first selected row is used, even when several rows are selected.
            Dim RowNo As Integer = dgOccupancy.SelectedRows(0).Index

            ' Grid columns 2, 5 and 4 are pushed back into the unit type combo, the plan type
            ' combo and the rate text box.
            cboUnitType.SelectedValue = dgOccupancy.Item(2, RowNo).Value
            cboPlanType.SelectedValue = dgOccupancy.Item(5, RowNo).Value
            txtOccupancyRate.Text = dgOccupancy.Item(4, RowNo).Value

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ChrW(8211) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try
    End Sub
    '------------------------------
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If UiHelpers.CountCheckedRows(dgOccupancy) = 0 Then
                zaldetiaMsgBox.Show("No Selected Rate(s) to Delete!", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show("Remove Selected Rate(s)?", GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            Dim i As Integer
            ' Every row is scanned. Because DeleteOccupancyRate logs its own errors, one failed
            ' delete does not stop the others.
            For i = 0 To dgOccupancy.Rows.Count - 1
                ' Column 1 supplies the row number that the delete query matches on.
                If dgOccupancy(0, i).Value = True Then DeleteOccupancyRate(dgOccupancy(1, i).Value)
            Next

            ' Reloads once, after all deletes, which also clears and re-enables chkAll to match
            ' the remaining rows.
            LoadOccupancyRates()

        Catch ex As Exception
            GlobalState.LogError(Me.ToString & ChrW(8211) & System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, "")
        End Try

    End Sub
    '------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    '------------------------------
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Skips the update when the change came from dgOccupancy_CellClick rather than from
            ' the user.
            If bSelect Then Exit Sub
            UiHelpers.SetColumnValues(dgOccupancy, chkAll.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    '------------------------------
    Private Sub dgOccupancy_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgOccupancy.CellClick
        Try
            ' Header clicks arrive with row index -1 and are ignored.
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    bSelect = True
                    ' When the clicked cell's edited value reads True, the header box is cleared,
                    ' since not every row can then be checked.
                    If dgOccupancy(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    Else
                        ' Adds one for the clicked row: with 5 rows and 4 already checked, 4 + 1
                        ' is not below 5, so chkAll becomes checked.
                        If UiHelpers.CountCheckedRows(dgOccupancy) + 1 < dgOccupancy.Rows.Count Then
                            chkAll.Checked = False
                        Else
                            chkAll.Checked = True
                        End If
                    End If
                    bSelect = False
            End Select
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
