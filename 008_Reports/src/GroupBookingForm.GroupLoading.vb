' Loads booking groups into the upper grid and the units of the selected group into the lower
' grid, then hides, captions, sizes and colours both grids. ResetAndLoadGroups detaches both grids
' and calls RefreshGroups with a filter mode. RefreshGroups builds the group query, binds dgGroup,
' reapplies the stored sort and passes the selected group's ID to LoadUnits, which queries,
' colours and formats dgUnits. Form load, the Find button and the Reset button all end up on this
' path, and the stored sort fields keep each grid's sort order across reloads.
Imports ComponentFactory.Krypton.Toolkit
Imports Reports.ResourceStrings

Partial Public Class GroupBookingForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Constants, Enumerations and Members"

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Mode 3 is the only mode that reads the filter controls. Each user value is passed through
    ''' aryFilters as a named parameter rather than joined into the SQL text. Modes 0 to 2 instead
    ''' append fixed clauses to the same base query.
    ''' </summary>
    Private Sub RefreshGroups(ByVal intFilterValue As Integer)
        Try

            Dim strSelection As String
            Dim aryFilters As New Dictionary(Of String, String)
            strSelection = StringTable.GetString2(153660)
            If intFilterValue = 3 Then
                ' A date only filters when its picker's checkbox is ticked, so an unticked picker
                ' adds neither the clause nor the parameter.
                If dtpInDate.Checked = True Then
                    strSelection &= " AND UnitsInDate >= @uidate1"
                    aryFilters.Add("@uidate1", DateFormatting.FormatDate(CStr(dtpInDate.Value), False, True, True))
                End If
                If dtpOutDate.Checked = True Then
                    strSelection &= " AND UnitsOutDate <= @uodate1"
                    aryFilters.Add("@uodate1", DateFormatting.FormatDate(CStr(dtpOutDate.Value), False, True, True))
                End If
                ' If the check-out toggle is unchecked, only status 1 rows are kept, whichever
                ' state the open toggle has. Otherwise an unchecked open toggle keeps only status
                ' 0. When both toggles are checked, no status clause is added.
                If btnCheckOutGroup.Checked = ButtonCheckState.Unchecked Then
                    strSelection &= " AND CheckOutStatus = 1"
                ElseIf btnOpenGroup.Checked = ButtonCheckState.Unchecked Then
                    strSelection &= " AND CheckOutStatus = 0"
                End If
                ' Emptiness is tested on the raw text but the value is trimmed before use. The
                ' trailing "%" makes each name a prefix match, so "Smi" becomes "Smi%". Text made
                ' only of spaces still adds the clause, as "%".
                If txtGroupName.Text <> "" Then
                    strSelection &= " AND GroupName like @gname1"
                    aryFilters.Add("@gname1", Trim(txtGroupName.Text) & "%")
                End If
                If txtFirstName.Text <> "" Then
                    strSelection &= " AND POAFirstName like @fname1"
                    aryFilters.Add("@fname1", Trim(txtFirstName.Text) & "%")
                End If
                If txtLastName.Text <> "" Then
                    strSelection &= " AND POALastName like @lname1"
                    aryFilters.Add("@lname1", Trim(txtLastName.Text) & "%")
                End If

            End If
            ' Any mode other than 0 to 3 adds nothing here, so the base query runs unfiltered.
            If intFilterValue = 0 Then
                strSelection &= StringTable.GetString2(153724)
                strSelection &= StringTable.GetString2(153728)
            ElseIf intFilterValue = 1 Then
                strSelection &= StringTable.GetString2(153732)
                strSelection &= StringTable.GetString2(153736)
            ElseIf intFilterValue = 2 Then
                strSelection &= StringTable.GetString2(153740)
            End If

            DatabaseModule.BindGridWithParameters(strSelection, dgGroup, aryFilters, False)
            ' A stored group sort is reapplied only for column indexes above 0, while the unit
            ' grid below uses 0 or more.
            If _groupSortColumn > 0 Then dgGroup.Sort(dgGroup.Columns(_groupSortColumn), CType(_groupSortDirection, System.ComponentModel.ListSortDirection))
            With dgGroup
                ' Columns are addressed by position, so the query's column order must not change.
                ' Cell 0 is the group ID that goes to LoadUnits and ExecuteSaveProcedure, and cell
                ' 2 is the text LoadUnits shows in the members heading.
                .Columns(1).Visible = False
                .Columns(0).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(3).HeaderText = MessageCatalog.fgLanguage(60, StringTable.GetString2(153744))
                .Columns(4).HeaderText = MessageCatalog.fgLanguage(61, StringTable.GetString2(153748))
                .Columns(2).HeaderText = MessageCatalog.fgLanguage(40, StringTable.GetString2(153752))
                .Columns(5).HeaderText = AppState.StatusColumnCaption
                .Columns(3).Width = 100
                .Columns(4).Width = 100
                ' Column 2 takes the width left over, so it is sized after columns 3 and 4 have
                ' been fixed at 100.
                .Columns(2).Width = SalesHelpers.CalculateGridRemainingWidth(dgGroup, 2, 12)
                ' The secondary heading is the row count followed by localised text, for example
                ' "12" plus the caption.
                hgGroup.ValuesSecondary.Heading = CStr(.RowCount) & MessageCatalog.fgLanguage(105, StringTable.GetString2(153756))
            End With

            If dgGroup.RowCount > 0 Then
                ' When rows exist but none is selected, the method returns before loading units,
                ' InitStatusLookup or the edit-mode check. The unit grid then keeps whatever it
                ' last held.
                If dgGroup.SelectedRows.Count = 0 Then Exit Sub

                LoadUnits(dgGroup.SelectedRows(0).Cells(0).Value)

                If _unitSortColumn >= 0 Then dgUnits.Sort(dgUnits.Columns(_unitSortColumn), CType(_unitSortDirection, System.ComponentModel.ListSortDirection))

                InitStatusLookup()

                ' The edit-mode flag comes from the result of ExecuteSaveProcedure for the
                ' selected group ID, with _groupNames passed along.
                _isEditMode = SalesHelpers.ExecuteSaveProcedure(dgGroup.SelectedRows(0).Cells(0).Value, _groupNames, 0, 0)
            Else
                ' With no groups, LoadUnits still runs, using -1 as the group ID, so the unit
                ' grid's columns and captions are still set up.
                LoadUnits(-1)
                If _unitSortColumn >= 0 Then dgUnits.Sort(dgUnits.Columns(_unitSortColumn), CType(_unitSortDirection, System.ComponentModel.ListSortDirection))

            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(153760), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' IsNoneSelected is raised only while both data sources are detached, and is lowered again
    ''' before the reload. Values 0 to 3 are copied to _activeGroupId. Any other value leaves it
    ''' unchanged, so RefreshGroups reruns the previous mode.
    ''' </summary>
    Private Sub ResetAndLoadGroups(ByVal intFilterValue As Integer)
        Try
            AppState.IsNoneSelected = True
            dgGroup.DataSource = Nothing
            dgUnits.DataSource = Nothing
            AppState.IsNoneSelected = False
            Select Case intFilterValue
                Case 0
                    _activeGroupId = 0
                Case 1
                    _activeGroupId = 1
                Case 2
                    _activeGroupId = 2
                Case 3
                    _activeGroupId = 3
            End Select
            RefreshGroups(_activeGroupId)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(153764), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The query is four segments, each built from TempFolder, a fixed number (2, 4, 7 or 0), the
    ''' shared column list and the group ID, with a connecting piece between segments. The ID is
    ''' inserted as CStr of an Integer, so only digits and a minus sign can reach the SQL text.
    ''' </summary>
    Private Sub LoadUnits(ByVal lngGroupID As Integer)
        Dim intCtr As Integer
        Dim strSelection As String
        Dim strColumns As String
        Try

            strColumns = StringTable.GetString2(153768)
            strSelection = StringTable.GetString2(153772) & AppState.TempFolder & StringTable.GetString2(153776) & CStr(2) & StringTable.GetString2(153780) & strColumns & StringTable.GetString2(153784) & CStr(lngGroupID) & ""
            strSelection &= StringTable.GetString2(153788)
            strSelection = strSelection & StringTable.GetString2(153792) & AppState.TempFolder & StringTable.GetString2(153796) & CStr(4) & StringTable.GetString2(153800) & strColumns & StringTable.GetString2(153804) & CStr(lngGroupID) & ""
            strSelection &= StringTable.GetString2(153808)
            strSelection = strSelection & StringTable.GetString2(153812) & AppState.TempFolder & StringTable.GetString2(153816) & CStr(7) & StringTable.GetString2(153820) & strColumns & StringTable.GetString2(153824) & CStr(lngGroupID) & StringTable.GetString2(153828)
            strSelection &= StringTable.GetString2(153832)
            strSelection = strSelection & StringTable.GetString2(153836) & AppState.TempFolder & StringTable.GetString2(153840) & CStr(0) & StringTable.GetString2(153844) & strColumns & StringTable.GetString2(153848) & CStr(lngGroupID) & StringTable.GetString2(153852)

            DatabaseModule.BindGridFromQuery(strSelection, dgUnits, False)
            If _unitSortColumn >= 0 Then dgUnits.Sort(dgUnits.Columns(_unitSortColumn), CType(_unitSortDirection, System.ComponentModel.ListSortDirection))
            ' CheckedIn and Dirty rows take the link colours of the matching labels on
            ' TapeChartForm, so this grid matches that form's legend. CheckedOut and Empty rows
            ' are split again by another cell: 0 is red, 1 uses the reserved colour and 2 is
            ' black. Any other status keeps the default colour. SelectionForeColor is set as well,
            ' so a highlighted row keeps its colour.
            For intCtr = 0 To dgUnits.RowCount - 1
                Select Case dgUnits.Rows(intCtr).Cells(StringTable.GetString2(153856)).Value
                    Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedIn
                        dgUnits.Rows(intCtr).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                        dgUnits.Rows(intCtr).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblCheckIn.LinkColor
                    Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Dirty
                        dgUnits.Rows(intCtr).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblDirty.LinkColor
                        dgUnits.Rows(intCtr).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblDirty.LinkColor
                    Case ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedOut, ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Empty
                        If dgUnits.Rows(intCtr).Cells(StringTable.GetString2(153860)).Value = 0 Then
                            dgUnits.Rows(intCtr).DefaultCellStyle.ForeColor = Color.Red
                            dgUnits.Rows(intCtr).DefaultCellStyle.SelectionForeColor = Color.Red
                        ElseIf dgUnits.Rows(intCtr).Cells(StringTable.GetString2(153864)).Value = 1 Then
                            dgUnits.Rows(intCtr).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                            dgUnits.Rows(intCtr).DefaultCellStyle.SelectionForeColor = My.Forms.TapeChartForm.lblReserved.LinkColor
                        ElseIf dgUnits.Rows(intCtr).Cells(StringTable.GetString2(153868)).Value = 2 Then
                            dgUnits.Rows(intCtr).DefaultCellStyle.ForeColor = Color.Black
                            dgUnits.Rows(intCtr).DefaultCellStyle.SelectionForeColor = Color.Black
                        End If
                End Select
            Next
            With dgUnits
                ' Every column is hidden first and only the named ones are shown again, so a new
                ' column from the query stays hidden unless it is listed here.
                For intCtr = 0 To .Columns.Count - 1
                    .Columns(intCtr).Visible = False
                Next

                .Columns("UnitID").ReadOnly = True
                .Columns("GroupID").Visible = True
                .Columns("AssignedTo").Visible = True
                .Columns("UnitType").Visible = True
                .Columns("UnitsInDate").Visible = True

                With .Columns("UnitsInDate")
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = AppState.AmountFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    .ReadOnly = True
                End With

                .Columns("AssignedTo").HeaderText = StringTable.GetString2(153900)
                ' Only the literal "FD - " in the existing header is replaced by AppName. For
                ' example, "FD - Type" becomes AppName followed by "Type"; headers without the
                ' prefix stay as they are.
                .Columns("UnitType").HeaderText = Replace(.Columns("UnitType").HeaderText, "FD - ", AppState.AppName)
                .Columns("UnitsInDate").HeaderText = StringTable.GetString2(153920)
                .Columns("UnitStatus").HeaderText = StringTable.GetString2(153928)
                .Columns(StringTable.GetString2(153932)).HeaderText = MessageCatalog.fgLanguage(485, StringTable.GetString2(153936))
                .Columns(StringTable.GetString2(153940)).HeaderText = AppState.StatusColumnCaption

                .Columns("GroupID").Width = 100
                .Columns("AssignedTo").Width = 100
                .Columns("UnitsInDate").Width = 70
                ' UnitType is sized last, from its own index, so it fills the width left after the
                ' fixed columns.
                .Columns("UnitType").Width = SalesHelpers.CalculateGridRemainingWidth(dgUnits, .Columns("UnitType").Index, 9)
                ' This relies on dgGroup having a selected row whenever it has rows. RefreshGroups
                ' only calls here after checking this, but OnRefreshGroups and OnFormLoad reach it
                ' through other paths.
                If dgGroup.RowCount > 0 Then
                    hgGroupMembers.ValuesPrimary.Heading = dgGroup.SelectedRows(0).Cells(2).Value.ToString & MessageCatalog.fgLanguage(626, StringTable.GetString2(153964))
                Else
                    hgGroupMembers.ValuesPrimary.Heading = MessageCatalog.fgLanguage(627, StringTable.GetString2(153968))
                End If
                hgGroupMembers.ValuesPrimary.Description = MessageCatalog.fgLanguage(627, StringTable.GetString2(153972)) & ": " & CStr(dgUnits.Rows.Count)
                hgGroupMembers.ValuesSecondary.Heading = ""

            End With
            ' The edit button follows one cell of the first selected unit: 1 disables it and any
            ' other value enables it. With no selected unit, its state is left untouched.
            If dgUnits.SelectedRows.Count > 0 Then
                If dgUnits.SelectedRows(0).Cells(StringTable.GetString2(153980)).Value = 1 Then
                    btnUnitEdit.Enabled = ButtonEnabled.False
                Else
                    btnUnitEdit.Enabled = ButtonEnabled.True
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(153984), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Called once from OnFormLoad. A second call would attach every handler again, so each
    ''' double-click or click would run its handler twice.
    ''' </summary>
    Private Sub WireEvents()
        Try
            AddHandler dgGroup.DoubleClick, AddressOf EditSelectedGroup
            AddHandler dgUnits.DoubleClick, AddressOf OnUnitEditClick

            AddHandler btnCancel.Click, AddressOf OnUnitEditClick
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(153988), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The command text is built from _reportTemplate and e. One of two templates is chosen by the
    ''' selected unit's status, Empty or CheckedOut. A selected unit row is required; without one,
    ''' SelectedRows(0) throws and the error goes to HandleError.
    ''' </summary>
    Private Sub OpenUnitReport(ByVal e As Integer)
        Dim strParameters As String = ""
        Dim frmNew As CheckInInfoLoader

        Try
            If ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Empty = dgUnits.SelectedRows(0).Cells(StringTable.GetString2(153992)).Value Then
                strParameters = StringTable.GetString2(153996) & _reportTemplate & StringTable.GetString2(154000) & CStr(e) & StringTable.GetString2(154004)
            ElseIf ELTETIX.Libraries.Enumerations.gEnumUnitStatus.CheckedOut = dgUnits.SelectedRows(0).Cells(StringTable.GetString2(154008)).Value Then
                strParameters = StringTable.GetString2(154012) & _reportTemplate & StringTable.GetString2(154016) & CStr(e) & StringTable.GetString2(154020)

            End If
            DatabaseModule.ExecuteCommand(strParameters)

            If ELTETIX.Libraries.Enumerations.gEnumUnitStatus.Empty = dgUnits.SelectedRows(0).Cells(StringTable.GetString2(154024)).Value Then
                frmNew = New CheckInInfoLoader
                frmNew = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(154028), ex.Message, "")
        End Try
    End Sub

    Private Sub BringFormToFront(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    Private Overloads Sub OnFormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs)
        Try

            ' Pending updates on TapeChartForm are applied on close only when ConfigValue102 is 3.
            If AppState.ConfigValue102 = 3 Then
                My.Forms.TapeChartForm.ApplyPendingUpdates()
            End If

            If Not _bookingData Is Nothing Then
                _bookingData = Nothing
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(154032), ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' The order matters here. Events are wired first, then _groupNames and _bookingData are
    ''' created before ResetForm, and RefreshGroups later hands _groupNames to ExecuteSaveProcedure.
    ''' The first group row is selected only after ResetForm has run.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ex As Exception
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            MyBase.AllowFormChrome = AppState.AllowChrome

            'This should only hit if it is only High Res on LowRes computer

            If (ELTETIX.Libraries.Common.GetDPI(Me) > 96) Then
                ' Above 96 DPI, the primary headers of gbTop, hgGroup and hgGroupMembers, and the
                ' secondary headers of the last two, all get the same Padding(-1, -2, -1, -2) for
                ' content and buttons.
                gbTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                gbTop.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)

                hgGroup.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgGroup.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)

                hgGroup.StateCommon.HeaderSecondary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgGroup.StateCommon.HeaderSecondary.ButtonPadding = New Padding(-1, -2, -1, -2)

                hgGroupMembers.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgGroupMembers.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)

                hgGroupMembers.StateCommon.HeaderSecondary.Content.Padding = New Padding(-1, -2, -1, -2)
                hgGroupMembers.StateCommon.HeaderSecondary.ButtonPadding = New Padding(-1, -2, -1, -2)

            End If

            ' _isChanged stays False throughout loading and becomes True only on the last line, so
            ' it remains False if any earlier step throws.
            _isChanged = False

            _isEditMode = True
            WireEvents()

            _groupNames = New Dictionary(Of Integer, String)
            _bookingData = New RateImporter
            ResetForm()

            RefreshButtonStates()
            ApplyButtonTooltipText()

            If dgGroup.Rows.Count > 0 Then dgGroup.Rows(0).Selected = True

            ' A UserGroupId of 0 disables both cancel buttons; any other value enables them.
            If AppState.UserGroupId = 0 Then
                btnCancel.Enabled = ButtonEnabled.False
                btnGroupCancel.Enabled = ButtonEnabled.False
            Else
                btnCancel.Enabled = ButtonEnabled.True
                btnGroupCancel.Enabled = ButtonEnabled.True
            End If

            If AppState.IsLogEnabled = True Then
                btnStayInformation.Enabled = ButtonEnabled.True
            Else
                btnStayInformation.Enabled = ButtonEnabled.False
            End If
            _isChanged = True
        Catch ex
            AppState.HandleError(_errorPrefix & StringTable.GetString2(154036), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Find always uses mode 3, the filter-control mode. The unit grid is then detached and
    ''' reloaded for the selected group, but only when a group row is selected.
    ''' </summary>
    Private Sub OnRefreshGroups(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            ResetAndLoadGroups(3)

            dgUnits.DataSource = Nothing
            If dgGroup.RowCount > 0 AndAlso dgGroup.SelectedRows.Count > 0 Then

                LoadUnits(dgGroup.SelectedRows(0).Cells(0).Value)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(154040), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Both grids are detached under the same IsNoneSelected guard as ResetAndLoadGroups. Unticking
    ''' the pickers drops the date clauses from the next mode 3 query. The form then simulates a
    ''' click on btnOpenGroup.
    ''' </summary>
    Private Sub OnResetFilters(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click

        AppState.IsNoneSelected = True
        dgGroup.DataSource = Nothing
        dgUnits.DataSource = Nothing
        AppState.IsNoneSelected = False

        ClearInputFields()

        dtpInDate.Checked = False
        dtpOutDate.Checked = False

        btnOpenGroup.PerformClick()
    End Sub

    ''' <summary>
    ''' The pickers are set to the last business date and the day after, but their Checked state is
    ''' left alone; OnResetFilters unticks them.
    ''' </summary>
    Private Sub ClearInputFields()
        txtGroupName.Text = ""
        txtFirstName.Text = ""
        txtLastName.Text = ""
        dtpInDate.Value = AppState.LastBusinessDate
        dtpOutDate.Value = AppState.LastBusinessDate.AddDays(1)
    End Sub
#End Region

End Class
