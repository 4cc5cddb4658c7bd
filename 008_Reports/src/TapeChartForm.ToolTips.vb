' Counts the units on the tape chart by status for the chosen view, and builds the hover text for
' units, rows and menus on this form. LoadFloorCounts resets the form's counter fields, reads one
' status per unit for the property, building or floor scope, and tallies them. It adds one scalar
' query result and then calls RefreshCountLabels. SyncToolTipButtons keeps four toggle buttons in
' step and stores their state in AppState.IsSearchRegex, and ShowToolTip checks that flag before
' it asks QueryReportValue for a display mode and BuildToolTipText for the text. _selectedRow is
' shared by ShowToolTip and HideToolTip.
Imports ComponentFactory.Krypton.Toolkit
Partial Public Class TapeChartForm
    Inherits KryptonForm

    ''' <summary>
    ''' Recomputes every status counter from scratch on each call, so it can be called again at any
    ''' time. The scope is chosen by whichever pair of view buttons is checked, main or tape chart,
    ''' tested in the order entire property, building, floor.
    ''' </summary>
    Public Sub LoadFloorCounts()
        Dim cmd As SqlClient.SqlCommand, dreader As SqlClient.SqlDataReader

        Dim query As String = ""
        Dim parentUnitQry As String = ""
        Dim parentTapeChartQUery As String = ""

        Dim SubUnits As Dictionary(Of String, String) ' used to parameterize the sql
        Dim SubUnitExcludeFilter As String = ""

        dreader = Nothing
        cmd = Nothing
        SubUnits = Nothing
        Try
            ' Counters are zeroed before the working-date check, so an empty working date leaves
            ' them all at zero. In that case RefreshCountLabels is not called either.
            _minNights = 0
            _checkInDetailCount = 0
            _dirtyDetailCount = 0
            _cleanedDetailCount = 0
            _blockedDetailCount = 0
            _bcrRowIndex = 0
            _allDetailCount = 0
            _bcrDays = 0
            _availableDetailCount = 0
            _lastSelectedColumn = 0

            ' Without a working date there is nothing to filter on, so the method stops here.
            If AppState.WorkingDate = "" Then
                Exit Sub
            End If

            'sub units to the parent we will not count
            If Val(AppState.WorkingDate) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                ' The smaller of the working date and the formatted reference date becomes the
                ' filter, compared by Val. A working date later than the reference date is
                ' therefore capped at the reference date.
                SubUnitExcludeFilter = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
            Else
                SubUnitExcludeFilter = AppState.WorkingDate
            End If

            ' The dictionary holds name and value pairs for the second query run through
            ' DatabaseModule.QueryStringWithParameters. The first entry is always the date filter,
            ' and the building and floor entries are added below only for the narrower views.
            SubUnits = New Dictionary(Of String, String)
            With SubUnits
                'exclude subunits if they are NOT initialized.
                .Clear()
                ' Dictionary.Add throws on a duplicate key, so each key added below must differ
                ' from this one and from each other.
                .Add(Resources2.StringTable.GetString2(185652), SubUnitExcludeFilter)
            End With

            'count on the tape chart ONLY  and they can only see thier confirmed units
            If btnEntirePropery.Checked = ButtonCheckState.Checked Or btnTapeChartEntirePropery.Checked = ButtonCheckState.Checked Then
                'see entire property buttons- show all read on the tape chart

                parentTapeChartQUery = Resources2.StringTable.GetString2(185656)
                parentUnitQry = Resources2.StringTable.GetString2(185660)

            ElseIf btnCurentBuilding.Checked = ButtonCheckState.Checked Or btnTapeChartCurentBuilding.Checked = ButtonCheckState.Checked Then
                'see a single building button- show all read on the tape chart for this building

                parentTapeChartQUery = Resources2.StringTable.GetString2(185664)
                parentUnitQry = Resources2.StringTable.GetString2(185668)

                ' tsBuilding.Tag is put through Val and back to a string, so a missing or
                ' non-numeric tag becomes "0".
                SubUnits.Add(Resources2.StringTable.GetString2(185672), CStr(Val(tsBuilding.Tag)))

            ElseIf btnCurrentFloor.Checked = ButtonCheckState.Checked Or btnTapeChartCurrentFloor.Checked = ButtonCheckState.Checked Then
                'see single floor buttons- show all the units on the floor
                parentTapeChartQUery = Resources2.StringTable.GetString2(185676)

                ' A floor tag of zero or below means no single floor is selected, so the floor
                ' fragment and its parameter are both skipped. The building filter still applies.
                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    'add a floor filter.
                    parentTapeChartQUery += Resources2.StringTable.GetString2(185680)
                End If

                parentUnitQry = Resources2.StringTable.GetString2(185684)

                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    'add a floor filter.
                    parentUnitQry += Resources2.StringTable.GetString2(185688)
                    SubUnits.Add(Resources2.StringTable.GetString2(185692), CStr(Val(tabFloor.SelectedPage.Tag)))
                End If
                ' In floor view the building is always added, even when the floor filter is not.
                SubUnits.Add(Resources2.StringTable.GetString2(185696), CStr(Val(tsBuilding.Tag)))

            End If

            'exclude sub units that are NOT initialized
            parentTapeChartQUery += Resources2.StringTable.GetString2(185700)

            ' The tape chart query's parameters are added separately from the SubUnits dictionary,
            ' with the same conditions on view and floor tag. Any placeholder that a query
            ' fragment adds needs its matching parameter here.
            cmd = New SqlClient.SqlCommand

            With cmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = parentTapeChartQUery
                With .Parameters

                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(185704), SubUnitExcludeFilter) 'filter for the parent unit
                    .AddWithValue(Resources2.StringTable.GetString2(185708), 9) ' UNIT TYPE SUB PARENT

                    ' Any view other than entire property, including the case where no view button
                    ' is checked, adds the building parameter.
                    If Not (btnEntirePropery.Checked = ButtonCheckState.Checked) And Not (btnTapeChartEntirePropery.Checked = ButtonCheckState.Checked) Then
                        'then we have to set a filter on a the building the user wants to view
                        .AddWithValue(Resources2.StringTable.GetString2(185712), Val(tsBuilding.Tag))
                    End If

                    If btnCurrentFloor.Checked = ButtonCheckState.Checked Or btnTapeChartCurrentFloor.Checked = ButtonCheckState.Checked Then
                        If Val(tabFloor.SelectedPage.Tag) > 0 Then
                            'add a floor filter.
                            .AddWithValue(Resources2.StringTable.GetString2(185716), Val(tabFloor.SelectedPage.Tag))
                        End If
                    End If
                End With

                ' The reader stays open on the shared AppState.DbConnection until the Finally
                ' block closes it.
                dreader = .ExecuteReader
            End With

            ' Each row adds one to exactly one counter, chosen by its status value from 1 to 7.
            ' Any other value, or a non-numeric one, which Val reads as 0, is not counted anywhere
            ' and is left out of the total below.
            If dreader.HasRows Then
                Do While dreader.Read
                    Select Case Val(dreader.Item(Resources2.StringTable.GetString2(185720))) 'unit status
                        Case 1
                            _minNights += 1
                        Case 2
                            _checkInDetailCount += 1
                        Case 3
                            _lastSelectedColumn += 1
                        Case 4
                            _dirtyDetailCount += 1
                        Case 5
                            _cleanedDetailCount += 1
                        Case 6
                            _blockedDetailCount += 1
                        Case 7
                            _bcrRowIndex += 1
                    End Select
                Loop

            End If

            ' The total is the sum of the seven status counters. For example, 4, 2, 0, 1, 3, 0 and
            ' 0 give 10.
            _allDetailCount = _minNights + _checkInDetailCount + _lastSelectedColumn + _dirtyDetailCount + _cleanedDetailCount + _blockedDetailCount + _bcrRowIndex

            ' Val turns an empty or non-numeric scalar result into 0.
            _bcrDays = Val(DatabaseModule.QueryStringWithParameters(parentUnitQry, SubUnits))

            ' Only status-1 rows are reduced by the scalar result. For example, 12 status-1 rows
            ' and a result of 5 give 7, and a result larger than the count gives a negative
            ' number.
            _availableDetailCount = _minNights - _bcrDays

            RefreshCountLabels()

            ' Exit Sub inside Try still runs the Finally block, so the reader is closed on the
            ' success path too.
            Exit Sub
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185724), ex.Message, "")
        Finally
            ' The reader must be closed before the shared connection can run another command. A
            ' query that fails before ExecuteReader leaves dreader as Nothing, which is why it is
            ' checked first.
            If Not IsNothing(dreader) Then
                If Not dreader.IsClosed Then
                    dreader.Close()
                End If
                dreader = Nothing
            End If
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every item in the edit and context menus is unchecked. In the file menu, the item tagged 0
    ''' is checked and the others are cleared, so that menu ends with its tag-0 item as the one
    ''' selected.
    ''' </summary>
    Private Sub ResetMenuChecks()
        Dim k As KryptonContextMenuItem
        Dim i As Integer

        Try

            'uncheck all of them in the first menu group
            For i = 0 To _editMenuItems.Items.Count - 1
                k = _editMenuItems.Items.Item(i)
                k.Checked = False
            Next
            For i = 0 To _contextMenuItems.Items.Count - 1
                k = _contextMenuItems.Items.Item(i)
                k.Checked = False
            Next

            For i = 0 To _fileMenuItems.Items.Count - 1
                k = _fileMenuItems.Items.Item(i)
                ' A file menu item tagged 0 is always checked and its text copied to btnflashUnit.
                ' If several items carry tag 0, btnflashUnit ends up with the text of the last
                ' one.
                If k.Checked And k.Tag <> 0 Then
                    k.Checked = False
                ElseIf k.Tag = 0 Then
                    k.Checked = True
                    btnflashUnit.Tag = 0
                    btnflashUnit.Text = k.Text
                End If
            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185728), ex.Message, "")
        End Try

    End Sub


    ''' <summary>
    ''' Returns its text through stringOUT. Display mode picks the query: 2, 3 and 4 share one, 6
    ''' and 7 each have their own, and any other mode runs none. With no query, the arrival and
    ''' departure sections below are still assembled, with empty fields.
    ''' </summary>
    Private Sub BuildToolTipText(ByVal v_accountid As Integer, ByVal displayMode As Integer, ByRef stringOUT As String)
        Dim cmd2 As SqlClient.SqlDataAdapter
        Dim dr As DataRow
        Dim dt As DataTable

        Dim SQLStr As String = ""
        Dim primaryString As String = ""
        Dim secoundString As String = ""

        Dim arrivalDate As String = ""
        Dim arrivalTime As String = ""
        Dim departDate As String = ""
        Dim LOSDate As String = ""
        Dim departTime As String = ""
        Dim LOSDays As Double

        Dim Address As String = ""


        dr = Nothing : dt = Nothing : cmd2 = Nothing
        Try
            If displayMode = 2 Or displayMode = 3 Or displayMode = 4 Then
                SQLStr = Resources2.StringTable.GetString2(185732)
            ElseIf displayMode = 7 Then
                'leaving cot
                SQLStr = Resources2.StringTable.GetString2(185736)
            ElseIf displayMode = 6 Then
                'address change 
                SQLStr = Resources2.StringTable.GetString2(185740)

            End If


            If SQLStr <> "" Then
                dt = New DataTable
                cmd2 = New SqlClient.SqlDataAdapter
                cmd2.SelectCommand = New SqlClient.SqlCommand(SQLStr, AppState.DbConnection)

                With cmd2.SelectCommand
                    .Parameters.Clear()
                    ' Every query gets the working date and the account id, whichever display mode
                    ' chose it.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(185744), AppState.WorkingDate)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(185748), v_accountid)
                End With

                cmd2.Fill(dt)
                cmd2.Dispose()
                With dt
                    ' stringOUT is cleared only when a query ran. Without a query it keeps what
                    ' the caller passed in, and the text below is appended to that.
                    stringOUT = ""
                    If dt.Rows.Count > 0 Then
                        ' Only the first returned row is used, and any further rows are ignored.
                        dr = dt.Rows(0)
                        If displayMode = 6 Then
                            ' Mode 6 reads only the address column, and the remaining fields stay
                            ' empty.
                            Address = dr.Item(Resources2.StringTable.GetString2(185752))
                        Else
                            primaryString = dr.Item(Resources2.StringTable.GetString2(185756))
                            arrivalDate = dr.Item(Resources2.StringTable.GetString2(185760))
                            arrivalTime = dr.Item(Resources2.StringTable.GetString2(185764))
                            secoundString = dr.Item(Resources2.StringTable.GetString2(185768))
                            ' The third Val wraps the remaining fields. With numeric fields the
                            ' result is a+b+(c+d-e), for example 10+2+(3+1-1) = 15.
                            ' AppState.AmountFormat is used as the format pattern.
                            LOSDays = Val(dr.Item(Resources2.StringTable.GetString2(185772))) + Val(dr.Item(Resources2.StringTable.GetString2(185776))) + Val(dr.Item(Resources2.StringTable.GetString2(185780)) + Val(dr.Item(Resources2.StringTable.GetString2(185784))) - Val(dr.Item(Resources2.StringTable.GetString2(185788))))
                            departDate = Format(LOSDays, AppState.AmountFormat)
                            ' LOSDays is reused here. It first held the computed value formatted
                            ' into departDate, and now holds a single column formatted into
                            ' LOSDate.
                            LOSDays = Val(dr.Item(Resources2.StringTable.GetString2(185792)))
                            LOSDate = Format(LOSDays, AppState.AmountFormat)

                            ' Mode 7 takes a different prefix and column for departTime than modes
                            ' 2 to 4.
                            If displayMode = 7 Then
                                'leaving cot
                                departTime = Resources2.StringTable.GetString2(185796) & dr.Item(Resources2.StringTable.GetString2(185800))
                            Else
                                departTime = Resources2.StringTable.GetString2(185804) & dr.Item(Resources2.StringTable.GetString2(185808))
                            End If
                        End If
                    End If
                End With
            End If

            ' Mode 6 returns its own short text, contact state plus address, and skips the arrival
            ' and departure layout. With no matching row the address part is empty.
            If displayMode = 6 Then
                stringOUT = AppState.ContactState & Resources2.StringTable.GetString2(185812) & Address
                Exit Sub
            End If


            ' The primary and secondary lines are added only when they are non-blank. The arrival
            ' and departure lines are always added, even when empty.
            If primaryString.Trim <> "" Then
                stringOUT = AppState.MessageTokenOne & Resources2.StringTable.GetString2(185816) & primaryString & Resources2.StringTable.GetString2(185820)

            End If
            If secoundString.Trim <> "" Then
                stringOUT = stringOUT & Resources2.StringTable.GetString2(185824) & secoundString & Resources2.StringTable.GetString2(185828)
            End If

            stringOUT = stringOUT & Resources2.StringTable.GetString2(185832)
            stringOUT = stringOUT & Resources2.StringTable.GetString2(185836) & arrivalDate & Resources2.StringTable.GetString2(185840)
            stringOUT = stringOUT & Resources2.StringTable.GetString2(185844) & arrivalTime & Resources2.StringTable.GetString2(185848)
            stringOUT = stringOUT & Resources2.StringTable.GetString2(185852)
            stringOUT = stringOUT & Resources2.StringTable.GetString2(185856) & departDate & Resources2.StringTable.GetString2(185860)
            stringOUT = stringOUT & Resources2.StringTable.GetString2(185864) & LOSDate

            ' departTime is prepended last, so it appears first in the finished text.
            stringOUT = departTime & Resources2.StringTable.GetString2(185868) & stringOUT

            Exit Sub
        Catch ex As SqlClient.SqlException
            ' SQL errors pass the query text to HandleError, and other errors pass an empty
            ' string. In both cases stringOUT keeps whatever had been built so far.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185872), ex.Message, SQLStr)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185876), ex.Message, "")
        Finally
            If Not cmd2 Is Nothing Then
                cmd2 = Nothing
            End If
            If Not dr Is Nothing Then
                dr = Nothing
            End If
            If Not dt Is Nothing Then
                dt = Nothing
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Shows hover text for the control under the mouse. The sender's Tag gives the account id and
    ''' its Text gives the title.
    ''' </summary>
    Private Sub ShowToolTip(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim displayMode As Integer

        Dim newToolTip As String = ""

        Try
            ' When the tool-tip buttons are off, the flag set by SyncToolTipButtons is False and
            ' no query runs.
            If AppState.IsSearchRegex = False Then
                _selectedRow = -1
                ToolTip.ShowAlways = False
                Exit Sub
            End If
            _selectedRow = -1
            ' A property of the sender is read by name through late binding. If it is Nothing, the
            ' tip is hidden, which lets any control type use this handler.
            If CallByName(sender, Resources2.StringTable.GetString2(185880), CallType.Get) = Nothing Then
                _selectedRow = -1
                ToolTip.ShowAlways = False
                Exit Sub
            End If

            ' _selectedRow was just set to -1, so in practice a positive Tag is the only condition
            ' that decides whether the tip is built.
            If Val(sender.tag) > 0 And Not _selectedRow = Val(sender.tag) Then

                _selectedRow = Val(sender.tag)


                ' A display mode of 1 means no tip for this row, and any other value is passed on
                ' to BuildToolTipText.
                displayMode = QueryReportValue(_selectedRow, 2)

                If displayMode = 1 Then
                    _selectedRow = -1
                    ToolTip.ShowAlways = False
                    Exit Sub
                End If

                BuildToolTipText(_selectedRow, displayMode, newToolTip)

                With ToolTip
                    .Active = True
                    .ShowAlways = True
                    .IsBalloon = False
                    .ToolTipIcon = ToolTipIcon.None
                    ' The tip is anchored to lblToolTip, at coordinates read through two levels of
                    ' late-bound properties on the sender, with x moved 30 pixels left. It stays
                    ' up for 50000 ms unless hidden earlier. The title is set after Show, so it
                    ' depends on ToolTip's own refresh behaviour.
                    .Show(newToolTip, lblToolTip, CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(185896), CallType.Get), Resources2.StringTable.GetString2(185900), CallType.Get) - 30), CInt(CallByName(CallByName(sender, Resources2.StringTable.GetString2(185904), CallType.Get), Resources2.StringTable.GetString2(185908), CallType.Get)), 50000)
                    .ToolTipTitle = Resources2.StringTable.GetString2(185912) & sender.text
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185920), ex.Message, "")
        End Try
    End Sub
    Private Sub HideToolTip()

        Try

            ToolTip.ShowAlways = False


            ' Resets _selectedRow to 0, while ShowToolTip uses -1 for the same state. Both are
            ' outside the positive range that ShowToolTip accepts.
            _selectedRow = 0
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185924) & ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any of the four buttons sets all four to its own new state, so they stay in step. The shared
    ''' flag that ShowToolTip reads is updated to match.
    ''' </summary>
    Private Sub SyncToolTipButtons(ByVal sender As Object, ByVal e As EventArgs) Handles btnBCRTootip.Click, btnFlashViewTooTip.Click, btnUnitToolTip.Click, btnUnitViewToolTip.Click
        Try
            If sender.Checked = ButtonCheckState.Checked Then
                btnUnitToolTip.Checked = ButtonCheckState.Checked
                btnUnitViewToolTip.Checked = ButtonCheckState.Checked
                btnFlashViewTooTip.Checked = ButtonCheckState.Checked
                btnBCRTootip.Checked = ButtonCheckState.Checked
                AppState.IsSearchRegex = True
            Else
                btnUnitToolTip.Checked = ButtonCheckState.Unchecked
                btnFlashViewTooTip.Checked = ButtonCheckState.Unchecked
                btnUnitViewToolTip.Checked = ButtonCheckState.Unchecked
                btnBCRTootip.Checked = ButtonCheckState.Unchecked
                AppState.IsSearchRegex = False
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(185932) & ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Lists the rows for a unit and account within the current building, and also the current
    ''' floor when its tag is positive. The result is one text block of at most five entries, and ""
    ''' is returned on any error.
    ''' </summary>
    Private Function BuildUnitSummary(ByVal accountid As Integer, ByVal unitNumber As String) As String

        Dim cmd As SqlClient.SqlDataAdapter, dr As DataRow, dt As DataTable

        Dim SQLStr As String = ""
        Dim primaryString As String = ""
        Dim secoundString As String = ""
        Dim arrivalTime As String = ""
        Dim departTime As String = ""
        Dim arrivalDate As String = ""
        Dim LOSDays As Double
        Dim actualValue As String = ""
        Dim departDate As String = ""
        Dim Address As String = ""
        Dim stringOUT As String = ""


        dt = Nothing : cmd = Nothing

        Try

            SQLStr = Resources2.StringTable.GetString2(185936)


            ' The floor fragment and the floor parameter use the same test, so the placeholder and
            ' its value are always added together.
            If Val(tabFloor.SelectedPage.Tag) > 0 Then
                SQLStr += Resources2.StringTable.GetString2(185940)
            End If
            SQLStr += Resources2.StringTable.GetString2(185944)
            dt = New DataTable
            cmd = New SqlClient.SqlDataAdapter
            cmd.SelectCommand = New SqlClient.SqlCommand(SQLStr, AppState.DbConnection)

            With cmd.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(185948), unitNumber)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(185952), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(185956), accountid)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(185960), Val(tsBuilding.Tag)) 'we are always narrowing to the building view
                If Val(tabFloor.SelectedPage.Tag) > 0 Then
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(185964), Val(tabFloor.SelectedPage.Tag))
                End If
            End With

            cmd.Fill(dt)
            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1
                ' After five rows a marker string is appended and the loop stops. A result of 6 or
                ' more rows therefore shows the first five followed by the marker.
                If i >= 5 Then
                    stringOUT &= Resources2.StringTable.GetString2(185968)
                    Exit For
                End If

                dr = dt.Rows(i)
                primaryString = dr.Item(Resources2.StringTable.GetString2(185972))
                secoundString = dr.Item(Resources2.StringTable.GetString2(185976))
                departTime = dr.Item(Resources2.StringTable.GetString2(185980))
                arrivalDate = dr.Item(Resources2.StringTable.GetString2(185984))
                arrivalTime = dr.Item(Resources2.StringTable.GetString2(185988))

                ' LOSDays first holds a column value, which is formatted into actualValue. It is
                ' then reused as a padding width, the length of arrivalDate plus 12. A
                ' 10-character arrivalDate gives 22.
                LOSDays = Val(dr.Item(Resources2.StringTable.GetString2(185992)))


                departDate = Format(Val(dr.Item(Resources2.StringTable.GetString2(185996))), AppState.AmountFormat)
                actualValue = Format(LOSDays, AppState.AmountFormat)


                LOSDays = Len(arrivalDate) + 12
                Address = Resources2.StringTable.GetString2(186000) & primaryString & Resources2.StringTable.GetString2(186004)

                If secoundString.Trim <> "" Then
                    Address = Address & AppState.MessageTokenOne & Resources2.StringTable.GetString2(186008) & secoundString & Resources2.StringTable.GetString2(186012)
                End If
                If arrivalTime.Trim <> "" Then
                    Address = Address & Resources2.StringTable.GetString2(186016) & arrivalTime & Resources2.StringTable.GetString2(186020)
                End If

                Address = Address & Resources2.StringTable.GetString2(186024) & departTime & Resources2.StringTable.GetString2(186028)
                Address = Address & Resources2.StringTable.GetString2(186032) & arrivalDate & Resources2.StringTable.GetString2(186036)

                Address = Address & Resources2.StringTable.GetString2(186040) & departDate & Resources2.StringTable.GetString2(186044)
                Address = Address & Resources2.StringTable.GetString2(186048) & actualValue
                Address &= Resources2.StringTable.GetString2(186052)

                ' Each entry starts with a run of spaces as wide as that padding, passed through a
                ' character Replace, then a separator, then its assembled lines.
                stringOUT = stringOUT & Replace(Space(LOSDays), Resources2.StringTable.GetString2(186056), Resources2.StringTable.GetString2(186060)) & Resources2.StringTable.GetString2(186064) & Address
                ' Address is cleared so the next row starts fresh. The primary and other fields
                ' are simply overwritten by the next row.
                Address = ""
            Next
            Return stringOUT

        Catch ex As SqlClient.SqlException
            ' This SQL error report passes the query text and the last primary value read, not
            ' ex.Message.
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(186068), SQLStr + Resources2.StringTable.GetString2(186072) + primaryString, "")
            Return ""
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(186076), ex.Message, "")
            Return ""
        Finally
            If Not dt Is Nothing Then
                dt = Nothing
            End If
            If Not cmd Is Nothing Then
                cmd = Nothing
            End If

        End Try
    End Function

    ''' <summary>
    ''' Runs when the mouse leaves flxFlashView. It stops the tip from staying visible and drops the
    ''' cached current cell, but it does not touch _selectedRow.
    ''' </summary>
    Private Sub ResetToolTipState(ByVal sender As Object, ByVal e As EventArgs) Handles flxFlashView.MouseLeave
        Try
            ToolTip.ShowAlways = False

            _currentCell = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix + Resources2.StringTable.GetString2(186080) & ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
