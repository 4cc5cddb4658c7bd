' Lists wake-up calls in a grid, filtered by building, floor, room, status and an optional date,
' and lets the user add, edit, activate or cancel them. Load fills the status list, then the
' building, floor and room lookups in cascade order, and then loads the grid through the
' RecordStore held in moWake. Building and floor changes reload only the dependent lookups, and
' only once mbIsFormLoading has been set at the end of Load. Activate and cancel gather the ids in
' column 1 of the checked rows, pass them to SetLink and re-run the search. Closing refreshes the
' tape chart view that ConfigValue102 selects.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Windows.Forms

Public Class WakeupCallForm
#Region "Declaration"
    ''' <summary>
    ''' Every error reported to HandleError in this form is prefixed with this window name.
    ''' </summary>
    Dim msModule As String = zaldetiaResXRM.GetString("wakeupCallSearchWindow")
    ''' <summary>
    ''' Created in Load and released in FormClosed; it supplies LoadGrid for the search and SetLink
    ''' for activating and cancelling.
    ''' </summary>
    Dim moWake As RecordStore
    ''' <summary>
    ''' True means loading has finished; the building and floor selection handlers exit while it is
    ''' False, so Load's own cascade of lookup reloads is not repeated by events.
    ''' </summary>
    Dim mbIsFormLoading As Boolean
#End Region

#Region "Procedures"
    ''' <summary>
    ''' Binds the building lookup from a resource query and selects the first item, so the floor
    ''' query that runs next has a building value to filter on. Errors are reported, not rethrown.
    ''' </summary>
    Private Sub zfBuilding_Get()

        Dim sQuery As String = ""

        Try
            sQuery = zaldetiaResXRM.GetString("wakeupCallQueryBuilding")

            DatabaseModule.BindLookupControl(sQuery, cboBuilding, False, True)

            If cboBuilding.Items.Count > 0 Then
                cboBuilding.SelectedIndex = 0
            End If

        Catch oExcep As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errGetBuilding"), oExcep.ToString, "")
        End Try
    End Sub

    Private Sub zfCboFloor_Get()

        Dim sQuery As String = ""

        Try
            sQuery = zaldetiaResXRM.GetString("wakeupCallQueryFloor")

            ' The building filter is appended only for a positive SelectedValue, so with value 3
            ' the query gains the where-fragment followed by 3, and with 0 the floor list stays
            ' unfiltered.
            If cboBuilding.SelectedValue > 0 Then
                sQuery = sQuery & zaldetiaResXRM.GetString("wakeupSearchWhereBUIID") & cboBuilding.SelectedValue
            End If

            DatabaseModule.BindLookupControl(sQuery, cboFloor, False, True)

            If cboFloor.Items.Count > 0 Then
                cboFloor.SelectedIndex = 0
            End If

        Catch oExcep As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errGetFloor"), oExcep.ToString, "")
        End Try
    End Sub

    Private Sub zfCboRoom_Get()

        Dim sQuery As String = ""

        Try
            sQuery = zaldetiaResXRM.GetString("wakeupCallQueryRoom")

            ' Rooms are filtered by floor in the same way, and an unfiltered list results when no
            ' positive floor value is selected.
            If cboFloor.SelectedValue > 0 Then
                sQuery = sQuery & zaldetiaResXRM.GetString("wakeupSearchWhereFLOID") & cboFloor.SelectedValue
            End If

            DatabaseModule.BindLookupControl(sQuery, cboRoom, False, True)

            If cboRoom.Items.Count > 0 Then
                cboRoom.SelectedIndex = 0
            End If

        Catch oExcep As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errGetRoom"), oExcep.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' The item order is relied on by zfFlexGrid_Set: index 0 adds no status filter, index 1 the
    ''' cancel filter and index 2 the activate filter.
    ''' </summary>
    Private Sub zfcboSearch_Get()
        With cboSearch
            .Items.Clear()
            .Items.Add(zaldetiaResXRM.GetString("colScheduled"))
            .Items.Add(zaldetiaResXRM.GetString("colCanceled"))
            .Items.Add(zaldetiaResXRM.GetString("colActivated"))
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Builds an extra where clause from the status and date filters, loads the grid from the three
    ''' lookup values, then lays out columns and formats rows. oGrid is read only for the row count
    ''' that enables Edit; everything else works on dgWakeupCall directly.
    ''' </summary>
    Private Sub zfFlexGrid_Set(ByVal oGrid As KryptonDataGridView)

        Dim sWhere As String = ""
        Dim iRow As Integer

        Try
            With moWake
                If cboSearch.SelectedIndex = 1 Then
                    sWhere = zaldetiaResXRM.GetString("wakeupSearchWhereCancel")
                ElseIf cboSearch.SelectedIndex = 2 Then
                    sWhere = zaldetiaResXRM.GetString("wakeupSearchWhereActivate")
                End If

                ' The date filter applies only while the picker's checkbox is ticked; the
                ' formatted date sits between two resource fragments.
                If dtpDate.Checked Then
                    sWhere = sWhere & zaldetiaResXRM.GetString("wakeupSearchWhereWakeupCallDate") & DateFormatting.FormatDate(CStr(dtpDate.Value), False, True, True) & zaldetiaResXRM.GetString("wakeupSearchWhereWakeupCallDate2")
                End If

                ' When LoadGrid returns False, none of the layout, count heading or row formatting
                ' below runs.
                If .LoadGrid(dgWakeupCall, cboBuilding.SelectedValue, cboFloor.SelectedValue, cboRoom.SelectedValue, sWhere) Then
                    With dgWakeupCall
                        ' The layout addresses columns 1 to 13 by index, so the query behind
                        ' LoadGrid must return at least 14 columns in this order.
                        .Columns(7).HeaderText = AppState.AppName
                        .Columns(2).Visible = False
                        .Columns(3).Visible = False
                        .Columns(11).Visible = False
                        .Columns(12).Visible = False
                        .Columns(4).Visible = False
                        .Columns(1).Visible = False
                        .Columns(13).Visible = False

                        ' Column 5 is shown only when Precision is above 1, and column 6 only when
                        ' GracePeriodDays is above 1.
                        If AppState.Precision > 1 Then
                            .Columns(5).Visible = True
                            .Columns(5).Width = 80
                        Else
                            .Columns(5).Visible = False
                        End If

                        If AppState.GracePeriodDays > 1 Then
                            .Columns(6).Visible = True
                            .Columns(6).Width = 80
                        Else
                            .Columns(6).Visible = False
                        End If

                        .Columns(7).Width = 80
                        .Columns(8).Width = 80
                        .Columns(9).Width = 80
                        ' Column 10 takes whatever width is left, as computed by
                        ' CalculateGridRemainingWidth.
                        .Columns(10).Width = SalesHelpers.CalculateGridRemainingWidth(dgWakeupCall, 10, 12)

                    End With

                    ' Places chkAll over the first column's header, roughly centred vertically: a
                    ' grid at Y 40 with a 30-pixel header gives 40 + 15 - 5 = 50.
                    chkAll.Top = dgWakeupCall.Location.Y + dgWakeupCall.ColumnHeadersHeight / 2 - 5
                    chkAll.Left = dgWakeupCall.Location.X + 3
                    chkAll.Checked = False
                    btnEdit.Enabled = Not (oGrid.RowCount = 0)

                    hgflexGrid.ValuesSecondary.Heading = dgWakeupCall.RowCount & zaldetiaResXRM.GetString("colCalls")

                    ' Rows whose column 12 is True are painted red, even when selected, matching
                    ' the red legend set in Load for cancelled calls. Columns 8 and 9 are
                    ' rewritten as date and short-time strings. A cell CDate cannot convert jumps
                    ' to the error handler, and later rows stay unformatted.
                    For iRow = 0 To dgWakeupCall.RowCount - 1
                        If dgWakeupCall(12, iRow).Value = True Then dgWakeupCall.Rows(iRow).DefaultCellStyle.ForeColor = System.Drawing.Color.Red : dgWakeupCall.Rows(iRow).DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Red
                        dgWakeupCall.Rows(iRow).Cells(8).Value = Format(CDate(dgWakeupCall.Rows(iRow).Cells(8).Value), AppState.DateFormat)
                        dgWakeupCall.Rows(iRow).Cells(9).Value = Format(CDate(dgWakeupCall.Rows(iRow).Cells(9).Value), AppState.ShortTimePattern)
                    Next iRow
                End If
            End With
        Catch Exp As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errSetFlexGrid"), Exp.ToString, "")
        End Try
    End Sub
#End Region

#Region "Events"
    Private Sub WakeupCallForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub WakeupCallForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        moWake = Nothing
    End Sub

    ''' <summary>
    ''' The lookups are filled before the first grid load because zfFlexGrid_Set reads their
    ''' SelectedValue. The picker starts unchecked, so there is no date filter at first, and
    ''' mbIsFormLoading is set last so the selection handlers stay quiet until then.
    ''' </summary>
    Private Sub WakeupCallForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mbIsFormLoading = False
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.AllowFormChrome
            moWake = New RecordStore
            lblActiveCall.ForeColor = Color.Black
            lblActiveColor.BackColor = Color.Black
            lblCancelCall.ForeColor = Color.Red
            lblCancelColor.BackColor = Color.Red

            ' Replaces the unit placeholder in the label text with the application name.
            lblUnit.Text = Replace(lblUnit.Text, zaldetiaResXRM.GetString("labUnit"), AppState.AppName)

            zfcboSearch_Get()
            zfBuilding_Get()
            zfCboFloor_Get()
            zfCboRoom_Get()
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.DateFormat
                .Value = AppState.ReferenceDate
                .Checked = False
            End With
            Call zfFlexGrid_Set(dgWakeupCall)
            mbIsFormLoading = True

        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errLoadForm"), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking acts as Edit and does nothing on an empty grid.
    ''' </summary>
    Private Sub dgWakeupCall_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgWakeupCall.DoubleClick

        Try
            If dgWakeupCall.Rows.Count = 0 Then Exit Sub
            btnEdit_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errEditCall"), ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Id 0 opens the editor for a new call. Setting the My.Forms instance to Nothing disposes it,
    ''' so the next open gets a fresh form. Reloading the lookups resets every filter to its first
    ''' item before the grid is reloaded.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            My.Forms.WakeupCallEditForm.ShowDialogFor(0)
            My.Forms.WakeupCallEditForm = Nothing

            Call zfBuilding_Get()
            Call zfCboFloor_Get()
            Call zfCboRoom_Get()
            zfFlexGrid_Set(dgWakeupCall)
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errAddWakeupCall"), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Takes the id from column 1 of the first selected row; with no selection, SelectedRows(0)
    ''' throws and the error is reported. After the reload, the same row index is reselected, which
    ''' can be another record if the row order has changed.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim iCol As Integer
        Dim iRow As Integer

        Try
            iCol = 1
            iRow = dgWakeupCall.SelectedRows(0).Index
            My.Forms.WakeupCallEditForm.ShowDialogFor(CInt(dgWakeupCall(iCol, iRow).Value.ToString))
            My.Forms.WakeupCallEditForm = Nothing
            zfFlexGrid_Set(dgWakeupCall)
            SalesHelpers.SelectRowAndCell(dgWakeupCall, iRow)
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errEditWakeupCall"), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' ConfigValue102 values 1 and 2 refresh the floor view; 3 sets a property on sender through
    ''' CallByName with the unit button's Tag and then runs the unit click handler; any other value
    ''' just closes the form.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            If AppState.ConfigValue102 = 1 Or AppState.ConfigValue102 = 2 Then
                My.Forms.TapeChartForm.RefreshFloorView()
            Else
                If AppState.ConfigValue102 = 3 Then
                    CallByName(sender, zaldetiaResXRM.GetString("FDFunUnit_Click"), CallType.Let, My.Forms.TapeChartForm.btnTapChartViewUnit.Tag)
                    My.Forms.TapeChartForm.HandleUnitItemClick(sender, e)
                End If
            End If

            Me.Close()
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errCLose"), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' An empty grid at first display opens the Add dialog at once.
    ''' </summary>
    Private Sub WakeupCallForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If dgWakeupCall.Rows.Count = 0 Then btnAdd_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errShow"), ex.Message, "")
        End Try

    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            Call zfFlexGrid_Set(dgWakeupCall)
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errFind"), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets only the filter controls; the grid keeps its rows until Find is pressed. Setting the
    ''' building index raises its handler, which reloads floors and rooms before their indexes are
    ''' set.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            cboSearch.SelectedIndex = 0
            cboBuilding.SelectedIndex = 0
            cboFloor.SelectedIndex = 0
            cboRoom.SelectedIndex = 0
            dtpDate.Value = AppState.ReferenceDate
            dtpDate.Checked = False
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errReset"), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Requires at least one row checked in column 0. For each checked row it appends the
    ''' wakeupPropertyID fragment and the column 1 id, then clears the check. With two checked rows
    ''' the string holds the fragment twice, each followed by an id; a leading character equal to
    ''' the CharComma resource is then dropped. SetLink receives False here and the grid is
    ''' reloaded.
    ''' </summary>
    Private Sub btnActivateCall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivateCall.Click
        Dim sSQL As String = ""
        Dim sSQLPropertyID As String = ""
        Dim iRow As Integer

        Try
            If SalesHelpers.CountCheckedRows(dgWakeupCall) = 0 Then
                zaldetiaMsgBox.Show(zaldetiaResXRM.GetString("wakeupCallNoSelect"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(zaldetiaResXRM.GetString("wakeupCallActivate"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                For iRow = 0 To dgWakeupCall.Rows.Count - 1
                    If dgWakeupCall(0, iRow).Value = True Then
                        sSQLPropertyID = sSQLPropertyID & zaldetiaResXRM.GetString("wakeupPropertyID") & dgWakeupCall(1, iRow).Value
                        dgWakeupCall(0, iRow).Value = False
                    End If
                Next iRow

                If Strings.Left(sSQLPropertyID, 1) = zaldetiaResXRM.GetString("CharComma") Then sSQLPropertyID = Strings.Right(sSQLPropertyID, sSQLPropertyID.Length - 1)
                moWake.SetLink(sSQLPropertyID, False)
                chkAll.Checked = False
                btnFind_Click(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errActivateCall"), ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors activation with its own prompts, but passes True to SetLink.
    ''' </summary>
    Private Sub btnCancelCall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelCall.Click
        Dim sSQL As String = ""
        Dim sSQLPropertyID As String = ""
        Dim iRow As Integer

        Try
            If SalesHelpers.CountCheckedRows(dgWakeupCall) = 0 Then
                zaldetiaMsgBox.Show(zaldetiaResXRM.GetString("wakeupCallCancelNoSelect"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(zaldetiaResXRM.GetString("wakeupCallActivate1"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                For iRow = 0 To dgWakeupCall.Rows.Count - 1
                    If dgWakeupCall(0, iRow).Value = True Then
                        sSQLPropertyID = sSQLPropertyID & zaldetiaResXRM.GetString("wakeupPropertyID") & dgWakeupCall(1, iRow).Value
                        dgWakeupCall(0, iRow).Value = False
                    End If
                Next iRow

                If Strings.Left(sSQLPropertyID, 1) = zaldetiaResXRM.GetString("CharComma") Then sSQLPropertyID = Strings.Right(sSQLPropertyID, sSQLPropertyID.Length - 1)
                moWake.SetLink(sSQLPropertyID, True)
                chkAll.Checked = False
                btnFind_Click(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errCallCancel"), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the checkbox in column 0 of every row; CInt turns True into -1 and False into 0.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            SalesHelpers.SetColumnChecked(dgWakeupCall, CInt(chkAll.Checked), 0)
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errchkAll"), ex.ToString, "")
        End Try
    End Sub

    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        If Not mbIsFormLoading Then Exit Sub

        Try
            zfCboFloor_Get()
            zfCboRoom_Get()
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errBuilding"), ex.ToString, "")
        End Try
    End Sub

    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        If Not mbIsFormLoading Then Exit Sub

        Try
            zfCboRoom_Get()
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errFloor"), ex.ToString, "")
        End Try
    End Sub

    Private Sub dgWakeupCall_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgWakeupCall.RowEnter
        Try
            ' Exits while the grid has fewer than 12 columns, as when no data has been loaded.
            If dgWakeupCall.ColumnCount < 12 Then Exit Sub
            ' Column 12 is the same flag that paints rows red: False allows only cancelling, True
            ' allows only activating.
            If dgWakeupCall(12, e.RowIndex).Value = False Then
                btnActivateCall.Enabled = False
                btnCancelCall.Enabled = True
            ElseIf dgWakeupCall(12, e.RowIndex).Value = True Then
                btnActivateCall.Enabled = True
                btnCancelCall.Enabled = False
            End If
        Catch ex As Exception
            AppState.HandleError(msModule & zaldetiaResXRM.GetString("errRowEnter"), ex.ToString, "")
        End Try
    End Sub

#End Region

End Class
