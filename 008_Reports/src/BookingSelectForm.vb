' Lists the reservation rows booked for one room on one service date, lets the user pick a unit
' for each row from a combo box laid over the grid, checks the picks and then writes a check-in
' for every row that received one. ShowForBooking stores the room, date and name and opens the
' form modally. Form_Load starts a new session ID, creates the form-wide CheckInInfoLoader and
' calls LoadList to bind dgList. Clicking column 10 moves cboUnitName over that cell,
' LoadUnitNameList fills it, and a choice is copied into the cell's Value and Tag. btnOK_Click
' runs ValidateForm, then builds mCheckInData for each tagged row and saves it, passing mSessionID
' to the loader calls, and FormClosed sends a final status request for the same session.
Imports ZALDETIA.Languages.ZaldetiaLanguageEnhancements
Imports Resources2


Public Class BookingSelectForm
    ''' <summary>
    ''' Prefix for every error location passed to AppState.HandleError; each handler appends its own
    ''' StringTable suffix, so a reported location is this text plus that suffix.
    ''' </summary>
    Dim mFormName As String = "frmRoomMultipleAssignment"
    ''' <summary>
    ''' Set by ShowForBooking before ShowDialog. LoadList filters the grid on this room, btnOK_Click
    ''' passes it to LoadUnitAvailability and the double-click handler hands it to the tape chart.
    ''' Opening the form without ShowForBooking leaves it 0.
    ''' </summary>
    Dim mRoomID As Integer
    ''' <summary>
    ''' Used both in the LoadList query and in the Form_Load heading, so it must be set before the
    ''' Load event fires; ShowForBooking ensures this by assigning it before ShowDialog.
    ''' </summary>
    Dim mServiceDate As Date
    ''' <summary>
    ''' Only substituted into the Form_Load heading text.
    ''' </summary>
    Dim mRoomName As String
    ''' <summary>
    ''' Guard for cboUnitName_SelectedIndexChanged. It is False while LoadUnitNameList rebinds the
    ''' combo, because binding can raise SelectedIndexChanged, which would otherwise write an item
    ''' into the current grid cell. It becomes True only after a successful bind; if the load
    ''' throws, it stays False and selections are ignored until the next successful load.
    ''' </summary>
    Dim mComboLoaded As Boolean
    ''' <summary>
    ''' New GUID string created on every Form_Load. It groups the records, status requests,
    ''' temporary picture files and command text produced by this dialog instance, so two openings
    ''' never share a session.
    ''' </summary>
    Dim mSessionID As String
    ''' <summary>
    ''' Slot dictionary for one check-in, keyed 0 to 217 with string values. btnOK_Click recreates
    ''' it for each click and refills it for each row; ResetCheckIn reads slots 180 and 117 from it,
    ''' so it is only usable after btnOK_Click has filled those slots.
    ''' </summary>
    Dim mCheckInData As Dictionary(Of Integer, String)

    'Variable for permissions
    Dim mRoomTypeSelection(3) As Integer
    ''' <summary>
    ''' Loader that lives as long as the form. It is created in Form_Load, used by btnOK_Click for
    ''' the overlap check, notifications and session flushes, given the last combo choice as
    ''' SortOrder, and sent the closing status request in FormClosed. It is separate from the
    ''' per-click loader lpCheckIn in btnOK_Click.
    ''' </summary>
    Dim mCheckInLoader As CheckInInfoLoader

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Entry point for callers. The three values are stored first because ShowDialog raises Load,
    ''' and Form_Load and LoadList read them; ShowDialog then blocks the caller until the form is
    ''' closed.
    ''' </summary>
    Public Sub ShowForBooking(ByVal RoomID As Integer, ByVal ServiceDate As Date, ByVal RoomName As String)
        mRoomID = RoomID
        mServiceDate = ServiceDate
        mRoomName = RoomName
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Binds dgList to vReservation rows for mRoomID, mServiceDate and the batch equal to
    ''' AppState.ReferenceDate, optionally narrowed to the tape chart's current building and floor,
    ''' then shapes the columns. It is called from Form_Load, after saving in btnOK_Click and after
    ''' a double-click, so each call rebuilds the grid and discards any units picked in column 10.
    ''' </summary>
    Private Sub LoadList()
        'Purpose: 	Load Active lists
        Dim lpCriteria As String = ""
        Dim lpMainTable As String = ""
        Try
            'Build criteria
            lpMainTable = "vReservation"
            ' Both dates go through DateFormatting.FormatDate with the same flags, so the SQL
            ' literals take the same form as the formatted dates used in ValidateForm and
            ' btnOK_Click.
            lpCriteria = "Select * FROM " & lpMainTable & " WHERE (RoomID = " & mRoomID & ") AND (ServiceDate = " & DateFormatting.FormatDate(CStr(mServiceDate), False, True, True) & ") AND (BatchID = " & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & ")"

            ' The floor filter applies only when the tape chart's selected floor page has a
            ' positive numeric Tag. Val returns 0 for an empty or non-numeric Tag, and then every
            ' building and floor is listed. Example: a Tag of "3" adds FloorID = 3 together with
            ' the BuildingID read from tsBuilding.Tag.
            If Val(My.Forms.TapeChartForm.tabFloor.SelectedPage.Tag) > 0 Then
                lpCriteria = lpCriteria + " AND (BuildingID = " & Val(My.Forms.TapeChartForm.tsBuilding.Tag) & ") AND (FloorID = " & Val(My.Forms.TapeChartForm.tabFloor.SelectedPage.Tag) & ")"
            End If
            lpCriteria = lpCriteria & " ORDER BY GuestLastName, GuestFirstName"

            'Load grid
            lpCriteria = "Select * FROM " & lpMainTable & " WHERE (RoomID = " & mRoomID & ") AND (ServiceDate = " & DateFormatting.FormatDate(CStr(mServiceDate), False, True, True) & ") AND (BatchID = " & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & ")"

            ' Same floor rule as above: a Tag that Val reads as 0 or less adds no building or
            ' floor condition.
            If Val(My.Forms.TapeChartForm.tabFloor.SelectedPage.Tag) > 0 Then
                lpCriteria = lpCriteria & " AND (BuildingID = " & Val(My.Forms.TapeChartForm.tsBuilding.Tag) & ") AND (FloorID = " & Val(My.Forms.TapeChartForm.tabFloor.SelectedPage.Tag) & ")"
            End If

            ' Sorting by last name, then first name, fixes the row order that btnOK_Click later
            ' walks through.
            lpCriteria = lpCriteria & " ORDER BY GuestLastName, GuestFirstName"
            ' The column names used below come from the view. A name missing from the result makes
            ' its lookup throw, and the Catch then skips the rest of the layout.
            DatabaseModule.BindGridFromQuery(lpCriteria, dgList, False)

            ' Every bound column is hidden first, so only the columns switched on below are
            ' visible; a column the view gains later stays hidden unless it is added here.
            For k As Integer = 0 To dgList.ColumnCount - 1
                dgList.Columns(k).Visible = False
            Next
            ' Each column is looked up by a name from StringTable, so these lines depend on those
            ' names matching the view's column names.
            dgList.Columns(StringTable.GetString2(115900)).ReadOnly = True
            dgList.Columns(StringTable.GetString2(115904)).Visible = True
            dgList.Columns(StringTable.GetString2(115908)).Visible = True
            dgList.Columns(StringTable.GetString2(115912)).Visible = True
            dgList.Columns(StringTable.GetString2(115916)).Visible = True
            dgList.Columns(StringTable.GetString2(115920)).Visible = True
            dgList.Columns(StringTable.GetString2(115924)).Visible = True
            dgList.Columns(StringTable.GetString2(115928)).Visible = True
            dgList.Columns(StringTable.GetString2(115932)).Visible = False
            dgList.Columns(StringTable.GetString2(115936)).Visible = True

            ' Fixed pixel widths for the visible columns; the last column's width is computed
            ' after the unit column is inserted.
            dgList.Columns(StringTable.GetString2(115940)).Width = 60
            dgList.Columns(StringTable.GetString2(115944)).Width = 80
            dgList.Columns(StringTable.GetString2(115948)).Width = 80
            dgList.Columns(StringTable.GetString2(115952)).Width = 80
            dgList.Columns(StringTable.GetString2(115956)).Width = 80
            dgList.Columns(StringTable.GetString2(115960)).Width = 80
            dgList.Columns(StringTable.GetString2(115964)).Width = 80

            'Case assigned
            For k As Integer = 0 To dgList.ColumnCount - 1
                ' Optional columns: the outer loop looks for the first column whose header matches
                ' a given text, then the inner loop looks for any row with a non-blank value in a
                ' given cell. The first such row reveals one more column and sets three widths.
                ' The inner Exit For stops only the row scan; the outer Exit For stops the header
                ' scan after the first matching header, whether or not a non-blank value was
                ' found.
                If dgList.Columns(k).HeaderText = StringTable.GetString2(115968) Then
                    For n As Integer = 0 To dgList.RowCount - 1
                        If Trim(dgList.Rows(n).Cells(StringTable.GetString2(115972)).Value) <> "" Then
                            dgList.Columns(StringTable.GetString2(115976)).Visible = True
                            dgList.Columns(StringTable.GetString2(115980)).Width = 60
                            dgList.Columns(StringTable.GetString2(115984)).Width = 80
                            dgList.Columns(StringTable.GetString2(115988)).Width = 80
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next k

            ' Unbound text column for the chosen unit. It goes in at index 10 among all columns,
            ' hidden ones included, and dgList_CellClick shows the combo only when the current
            ' cell's column index is 10, so the two numbers must stay equal. Its cells start empty
            ' on every LoadList, which clears earlier picks.
            Dim bmTier As New DataGridViewTextBoxColumn
            bmTier.HeaderText = Replace(MessageCatalog.GetMessage(3, StringTable.GetString2(115992)), StringTable.GetString2(115996), AppState.AppName)
            bmTier.Name = StringTable.GetString2(116000)
            bmTier.Width = 80
            dgList.Columns.Insert(10, bmTier)
            ' The width is whatever SalesHelpers.CalculateGridRemainingWidth returns for this grid
            ' with arguments 9 and 13. It is computed after the insert so the new column is part
            ' of the layout.
            dgList.Columns(StringTable.GetString2(116004)).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 9, 13)


            ' Header texts come from MessageCatalog or StringTable; some have a token replaced
            ' with AppState.AppName or AppState.MessageTokenOne.
            dgList.Columns(StringTable.GetString2(116008)).HeaderText = MessageCatalog.GetMessage(171, StringTable.GetString2(116012))
            dgList.Columns(StringTable.GetString2(116016)).HeaderText = StringTable.GetString2(116020)
            dgList.Columns(StringTable.GetString2(116024)).HeaderText = Replace(MessageCatalog.GetMessage(1963, StringTable.GetString2(116028)), StringTable.GetString2(116032), AppState.AppName)
            dgList.Columns(StringTable.GetString2(116036)).HeaderText = Replace(MessageCatalog.GetMessage(1980, StringTable.GetString2(116040)), StringTable.GetString2(116044), AppState.MessageTokenOne)
            dgList.Columns(StringTable.GetString2(116048)).HeaderText = StringTable.GetString2(116052)
            dgList.Columns(StringTable.GetString2(116056)).HeaderText = MessageCatalog.GetMessage(60, StringTable.GetString2(116060))
            dgList.Columns(StringTable.GetString2(116064)).HeaderText = MessageCatalog.GetMessage(61, StringTable.GetString2(116068))
            dgList.Columns(StringTable.GetString2(116072)).HeaderText = MessageCatalog.GetMessage(111, StringTable.GetString2(116076))
            dgList.Columns(StringTable.GetString2(116080)).HeaderText = StringTable.GetString2(116084)

            dgList.Columns(StringTable.GetString2(116088)).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' The secondary heading shows the row count followed by catalog text; with four rows
            ' it begins with "4".
            hgMain.ValuesSecondary.Heading = dgList.Rows.Count & MessageCatalog.GetMessage(173, StringTable.GetString2(116092))

            ' A combo left from a previous load would point at a cell that no longer exists, so it
            ' is hidden.
            cboUnitName.Visible = False

        Catch Ex As Exception
            ' Errors are reported and swallowed, leaving the form open with whatever layout was
            ' applied before the failure.
            AppState.HandleError(mFormName & StringTable.GetString2(116096), Ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboUnitName with units for the current row. The row's start date, end date and room
    ''' type go to BuildReportQuery, which also receives lpCriteria and the combo. The criteria is
    ''' then extended with the units already tagged on other rows and a fixed tail, and bound with
    ''' parameters built from the reference date and the row's dates. It reads dgList.CurrentRow, so
    ''' it runs from dgList_CellClick after a cell in column 10 becomes current.
    ''' </summary>
    Private Sub LoadUnitNameList()
        'Purpose:	Load UnitName list
        Dim lpParameters As Dictionary(Of String, String)
        Dim lpServiceDate As Date
        Dim lpServiceDateEnd As Date
        Dim lpRoomTypeID As Integer
        Dim lpLoader As CheckInInfoLoader

        Dim lpCriteria As String = ""
        Try
            lpLoader = New CheckInInfoLoader

            ' Service start, end and room type are read from the current row by column name; a
            ' DBNull date makes the assignment throw, which the Catch reports.
            lpServiceDate = dgList.CurrentRow.Cells(StringTable.GetString2(116100)).Value
            lpServiceDateEnd = dgList.CurrentRow.Cells(StringTable.GetString2(116104)).Value
            lpRoomTypeID = Val(dgList.CurrentRow.Cells(StringTable.GetString2(116108)).Value)

            ' Set False before BuildReportQuery and the bind touch the combo, and set back to True
            ' only at the end of a successful load.
            mComboLoaded = False
            lpLoader.BuildReportQuery(lpServiceDate.Date, lpServiceDateEnd.Date, lpRoomTypeID, Val(My.Forms.TapeChartForm.tsBuilding_TapeChart.Tag), 0, cboUnitName, 2, lpServiceDate, lpServiceDateEnd, 0, "udfEstimatedArrivalTime", False, lpCriteria, 0)

            Dim lpRoomList As String = ""
            ' Builds a list of the tagged values on every row except the current one, joined by a
            ' StringTable separator. Example: with three rows, the current row at index 1, and
            ' rows 0 and 2 tagged 12 and 15, the list is "12", the separator, then "15". The
            ' current row is skipped so its own earlier pick is not part of the list.
            For k As Integer = 0 To dgList.Rows.Count - 1
                If dgList.CurrentRow.Index <> k Then
                    If Val(dgList.Rows(k).Cells(StringTable.GetString2(116116)).Tag) > 0 Then
                        If lpRoomList = "" Then
                            lpRoomList = dgList.Rows(k).Cells(StringTable.GetString2(116120)).Tag
                        Else
                            lpRoomList = lpRoomList & StringTable.GetString2(116124) & dgList.Rows(k).Cells(StringTable.GetString2(116128)).Tag
                        End If
                    End If
                End If
            Next

            ' The fragment holding the list is added only when another row has a tag; with no
            ' other picks, the criteria from BuildReportQuery gets only the tail.
            If lpRoomList <> "" Then
                lpCriteria = lpCriteria & StringTable.GetString2(116132) & lpRoomList & StringTable.GetString2(116136)
            End If

            ' The tail fragment is always appended, after the optional list.
            lpCriteria = lpCriteria & StringTable.GetString2(116140)

            ' Six named parameters: the formatted reference date, AppState.aadi, single-day ranges
            ' for the start date and for the end date, the formatted start date, and the formatted
            ' day before the end date. Example: for a row whose end date is day N, the last
            ' parameter is day N-1.
            lpParameters = New Dictionary(Of String, String)
            lpParameters.Clear()
            lpParameters.Add(StringTable.GetString2(116144), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            lpParameters.Add(StringTable.GetString2(116148), AppState.aadi)
            lpParameters.Add(StringTable.GetString2(116152), DateFormatting.FormatDateRange(lpServiceDate, lpServiceDate))
            lpParameters.Add(StringTable.GetString2(116156), DateFormatting.FormatDateRange(lpServiceDateEnd, lpServiceDateEnd))

            lpParameters.Add(StringTable.GetString2(116160), DateFormatting.FormatDate(CStr(lpServiceDate), False, True, True))
            lpParameters.Add(StringTable.GetString2(116164), DateFormatting.FormatDate(CStr(lpServiceDateEnd.AddDays(-1)), False, True, True))
            ' Binds the query result to cboUnitName; any SelectedIndexChanged raised by the bind
            ' is ignored because of the guard flag.
            DatabaseModule.BindLookupWithParameters(lpCriteria, cboUnitName, lpParameters, False, False)
            mComboLoaded = True

        Catch Ex As Exception
            AppState.HandleError(mFormName & StringTable.GetString2(116168), Ex.Message, "")
        Finally
            ' Drops the local loader on every path, success or failure.
            lpLoader = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only if three checks pass in order: at least one row is tagged, no two tagged
    ''' rows share a tag, and, when AppState.ConfigValue34 is 0, the per-row database check finds no
    ''' blocked rows. Each failing check shows a warning and returns False, and an exception also
    ''' returns False, so btnOK_Click saves nothing unless this returns True.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        'Purpose:	Validate Form
        Dim lpValid As Boolean
        Try
            ' Stops at the first row whose tag Val reads as positive; untagged cells read as 0.
            For n As Integer = 0 To dgList.RowCount - 1
                If Val(dgList(StringTable.GetString2(116172), n).Tag) > 0 Then
                    lpValid = True
                    Exit For
                End If
            Next

            ' No row has a unit, so the user is told and nothing is saved.
            If lpValid = False Then
                Dim lpCriteria As String = MessageCatalog.GetMessage(174, StringTable.GetString2(116176))
                lpCriteria = Replace(lpCriteria, StringTable.GetString2(116180), AppState.AppName)
                zaldetiaMsgBox.Show(lpCriteria, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' Compares every pair with n < k once. Only rows n with a positive tag are checked,
            ' and because that tag is positive, only another row with the same positive tag can
            ' match. Example: rows 0 and 3 both tagged 7 stop the save with the duplicate message;
            ' rows tagged 7 and 0 do not.
            For n As Integer = 0 To dgList.RowCount - 1
                For k As Integer = n + 1 To dgList.RowCount - 1
                    If Val(dgList(StringTable.GetString2(116184), n).Tag) > 0 Then
                        If Val(dgList.Rows(n).Cells(StringTable.GetString2(116188)).Tag) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116192)).Tag) Then
                            'Duplicate Row
                            Dim lpCriteria As String = MessageCatalog.GetMessage(175, StringTable.GetString2(116196))
                            lpCriteria = Replace(lpCriteria, StringTable.GetString2(116200), AppState.AppName)
                            zaldetiaMsgBox.Show(lpCriteria, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return False
                        End If
                    End If
                Next
            Next


            Dim lpRoomList As String = ""
            Dim lpPartialStay As Boolean = False
            'Load blnPartialStay from the db
            If AppState.ConfigValue34 = 0 Then
                lpPartialStay = False
                ' Per-row check that runs only when AppState.ConfigValue34 is 0: each tagged row
                ' is tested, and the rows that fail are collected into lpRoomList for one combined
                ' warning.
                For k As Integer = 0 To dgList.RowCount - 1
                    ' Reset for each row so a partial-stay result from one row never carries over
                    ' to the next.
                    lpPartialStay = False
                    If Val(dgList(StringTable.GetString2(116204), k).Tag) > 0 Then
                        ' A DBNull cell counts as 0; only a positive value runs the query, and the
                        ' returned string is converted to Boolean on assignment.
                        If Val(IIf(IsDBNull(dgList(StringTable.GetString2(116208), k).Value), 0, dgList(StringTable.GetString2(116212), k).Value)) > 0 Then
                            lpPartialStay = DatabaseModule.QueryString(StringTable.GetString2(116216) & Val(dgList(StringTable.GetString2(116220), k).Value) & "")
                        End If

                        ' Rows that are not partial stays get a count query; a count of 0 appends
                        ' the row's value, wrapped in two StringTable fragments, to lpRoomList.
                        If lpPartialStay = False Then
                            If DatabaseModule.QueryInt(StringTable.GetString2(116224), StringTable.GetString2(116228) & dgList.Rows(k).Cells(StringTable.GetString2(116232)).Value & StringTable.GetString2(116236)) = 0 Then
                                lpRoomList = lpRoomList & StringTable.GetString2(116240) & dgList.Rows(k).Cells(StringTable.GetString2(116244)).Value & StringTable.GetString2(116248)
                            End If
                        End If
                    End If
                Next k

                If lpRoomList <> "" Then
                    ' Mid with length Len - 1 drops the final character of the built list before
                    ' the whole list is wrapped. Example: a list of 9 characters keeps its first
                    ' 8.
                    lpRoomList = StringTable.GetString2(116252) & Mid(lpRoomList, 1, Len(lpRoomList) - 1) & StringTable.GetString2(116256)
                    ' One warning names every failing row, and the save is refused.
                    zaldetiaMsgBox.Show(StringTable.GetString2(116260) & lpRoomList & StringTable.GetString2(116264), AppState.AppTitle, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            ' All checks passed, including the case where the per-row check is switched off.
            Return True

        Catch Ex As Exception
            ' Any exception counts as invalid, so btnOK_Click stops before saving.
            AppState.HandleError(mFormName & StringTable.GetString2(116268), Ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a command built from mSessionID and ReservationRoomID, then sets IsActive and
    ''' ChangeCount on a new loader from slots 180 and 117 of mCheckInData. btnOK_Click calls it
    ''' after both slots are filled for the current row; if it were called earlier, those slots
    ''' would still hold empty strings.
    ''' </summary>
    Private Sub ResetCheckIn(ByVal ReservationRoomID As Integer, Optional ByVal PreviousRowIndex As Integer = 0)
        'Purpose:	Reset Check-in
        Dim lpCriteria As String = ""
        Try

            lpCriteria = StringTable.GetString2(116272) & mSessionID & StringTable.GetString2(116276) & ReservationRoomID & StringTable.GetString2(116280)
            DatabaseModule.ExecuteCommand(lpCriteria)

            Dim lpLoader As New CheckInInfoLoader
            ' Slot 180 holds "1" or "0" as set in btnOK_Click; "1" compares equal to 1 and gives
            ' True.
            lpLoader.IsActive = IIf(mCheckInData.Item(180) = 1, True, False)
            lpLoader.ChangeCount = mCheckInData.Item(117)

            lpLoader = Nothing

        Catch Ex As Exception
            ' Failures are reported and swallowed, so btnOK_Click carries on with the row.
            AppState.HandleError(mFormName & StringTable.GetString2(116284), Ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing raises FormClosed, which sends the session's final status request.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Purpose:	Activate Window
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Sends the closing status request for mSessionID however the form was closed, then drops the
    ''' loader.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Purpose: Cleanup when closing.

        mCheckInLoader.SendStatusRequest(mSessionID, False)
        mCheckInLoader = Nothing
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after ShowForBooking has set the room fields. It creates the session
    ''' ID and the loader before LoadList so later handlers find them, builds the primary heading
    ''' and reads the view filter.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lpMessage As String = ""
        Me.Icon = My.Forms.TapeChartForm.Icon

        AllowFormChrome = AppState.allowFormChrome
        ' Regenerated on each load, so reopening the form starts a new session.
        mSessionID = System.Guid.NewGuid.ToString
        mCheckInLoader = New CheckInInfoLoader

        ' The heading is catalog message 176 with three tokens replaced: the application name,
        ' mRoomName, and mServiceDate formatted with a StringTable pattern.
        lpMessage = MessageCatalog.GetMessage(176, StringTable.GetString2(116288))
        lpMessage = Replace(lpMessage, StringTable.GetString2(116292), AppState.AppName)
        lpMessage = Replace(lpMessage, StringTable.GetString2(116296), mRoomName)
        lpMessage = Replace(lpMessage, StringTable.GetString2(116300), Format(mServiceDate, StringTable.GetString2(116304)))


        hgMain.ValuesPrimary.Heading = lpMessage

        'Set up permission arrays
        mRoomTypeSelection(0) = Val(Mid(AppState.ViewFilter, 1, 1))
        ' Each slot takes one character of AppState.ViewFilter, the first four positions in order;
        ' Val turns a missing or non-digit character into 0. Example: "1011" gives 1, 0, 1, 1, and
        ' "10" gives 1, 0, 0, 0.
        mRoomTypeSelection(1) = Val(Mid(AppState.ViewFilter, 2, 1))
        mRoomTypeSelection(2) = Val(Mid(AppState.ViewFilter, 3, 1))
        mRoomTypeSelection(3) = Val(Mid(AppState.ViewFilter, 4, 1))

        ' Loaded last, after the heading and the session exist.
        LoadList()
    End Sub

    ''' <summary>
    ''' Shows and fills the unit combo when the current cell is in column 10, the inserted unit
    ''' column. The combo is hidden first, so a click on any other cell dismisses it.
    ''' </summary>
    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            cboUnitName.Visible = False
            ' An empty grid has no current cell to test.
            If dgList.RowCount = 0 Then Exit Sub

            If dgList.CurrentCell.ColumnIndex = 10 Then
                Dim lpRect As Rectangle
                ' GetCellDisplayRectangle is relative to the grid, so adding the grid's Left and
                ' Top places the combo over the cell in the grid parent's coordinates; the combo
                ' also takes the cell's width. With cutOverflow False, the full cell rectangle is
                ' used.
                lpRect = dgList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                cboUnitName.Location = New Point(dgList.Left + lpRect.X, dgList.Top + lpRect.Y)
                cboUnitName.Width = lpRect.Width
                cboUnitName.Visible = True
                ' Filled after it is positioned, so the list matches the row just clicked.
                LoadUnitNameList()
            End If
        Catch Ex As Exception
            AppState.HandleError(mFormName & StringTable.GetString2(116308), Ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sorting reorders rows under the combo, so it is hidden.
    ''' </summary>
    Private Sub dgList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgList.ColumnHeaderMouseClick
        'Purpose:	Click heading from list
        cboUnitName.Visible = False
    End Sub

    ''' <summary>
    ''' The combo sits at fixed coordinates and would no longer cover its cell after scrolling.
    ''' </summary>
    Private Sub dgList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgList.Scroll
        'Purpose:	On scroll, hide cboUnitName
        cboUnitName.Visible = False
    End Sub

    ''' <summary>
    ''' Ignored while LoadUnitNameList is binding. The display text goes to the cell's Value and the
    ''' selected ID to its Tag; ValidateForm and btnOK_Click test cell Tags, not Values. The
    ''' form-wide loader's SortOrder gets the same ID, so it holds only the most recent choice.
    ''' </summary>
    Private Sub cboUnitName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitName.SelectedIndexChanged
        If mComboLoaded = False Then Exit Sub
        dgList.CurrentCell.Value = cboUnitName.Text
        dgList.CurrentCell.Tag = cboUnitName.SelectedValue
        mCheckInLoader.SortOrder = cboUnitName.SelectedValue
    End Sub

    ''' <summary>
    ''' Saves a check-in for each row with a positive tag, in grid order. For each row it skips
    ''' duplicates, saves the room record, runs the log, overlap and availability checks, stops on
    ''' any blocking condition, fills mCheckInData, resets, notifies, copies preference pictures,
    ''' saves the check-in, clears temporary files and flushes the session. Any Exit Sub leaves the
    ''' rows already handled saved and skips the rest, while the Finally block flushes and closes
    ''' the session on every exit.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim lpCheckIn As CheckInInfoLoader = Nothing

        Dim lpRefMessage As String = ""
        Dim lpReferralCheckinBlocked As String = ""
        Dim lpAgentCheckinBlocked As String = ""
        Dim lpGroupsBlocked As String = ""
        Dim lpSchedulerMessage As String = ""
        Dim lpSchedulerReferral As String = ""
        Dim lpSchedulerAgent As String = ""

        Dim lpMessage As String = ""
        Dim lpMessage2 As String = ""
        Dim lpTest As String = ""
        Try
            If ValidateForm() = False Then Exit Sub
            ' A fresh dictionary for each click; ResetCheckIn reads it through the field, so it
            ' must be the field and not a local.
            mCheckInData = New Dictionary(Of Integer, String)
            ' One loader for the whole click; its SortOrder and the properties checked below are
            ' read row by row.
            lpCheckIn = New CheckInInfoLoader

            For k As Integer = 0 To dgList.Rows.Count - 1
                If Val(dgList.Rows(k).Cells(StringTable.GetString2(116312)).Tag) > 0 Then
                    ' The dictionary is emptied and refilled with keys 0 to 217 set to "", 218
                    ' keys in all. Every slot read later therefore exists, and any slot not
                    ' assigned below, such as 14 or 19, is saved as an empty string.
                    mCheckInData.Clear()
                    For t As Integer = 0 To 217
                        mCheckInData.Add(t, "")
                    Next

                    ' A row that SalesHelpers.CheckDuplicateRecord reports as a duplicate is
                    ' skipped entirely: nothing is saved for it and the loop moves on.
                    If SalesHelpers.CheckDuplicateRecord(-1, dgList.Rows(k).Cells(StringTable.GetString2(116316)).Value, True, "") = True Then
                        Continue For
                    End If

                    ' SortOrder on the per-click loader is taken from the row's tag before
                    ' SaveRoomRecord is called.
                    lpCheckIn.SortOrder = dgList.Rows(k).Cells(StringTable.GetString2(116320)).Tag
                    lpCheckIn.SaveRoomRecord(-1, mSessionID, CStr(2), False, dgList.Rows(k).Cells(StringTable.GetString2(116324)).Value, dgList.Rows(k).Cells(StringTable.GetString2(116328)).Value, False, dgList.Rows(k).Cells(StringTable.GetString2(116332)).Value, dgList.Rows(k).Cells(StringTable.GetString2(116336)).Value, True)

                    If AppState.IsLogEnabled Then
                        ' Only when logging is on: if TryShowErrorDetails returns True, the loop
                        ' ends with Exit For rather than Exit Sub, so the completion message,
                        ' reload and tape chart refresh still run.
                        If lpCheckIn.TryShowErrorDetails(Val(dgList.Rows(k).Cells(StringTable.GetString2(116340)).Tag)) = True Then
                            Exit For
                        End If
                    End If

                    ' Both dates go through the same FormatDate call and Val, so the test compares
                    ' the formatted values as numbers. Only rows dated before the reference date
                    ' get the overlap check, and a False result aborts the whole click.
                    If Val(DateFormatting.FormatDate(dgList.Rows(k).Cells(StringTable.GetString2(116344)).Value, False, True, True)) < Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                        If mCheckInLoader.ValidateNoOverlap(Val(dgList.Rows(k).Cells(StringTable.GetString2(116348)).Tag), -1, dgList.Rows(k).Cells(StringTable.GetString2(116352)).Value, dgList.Rows(k).Cells(StringTable.GetString2(116356)).Value) = False Then
                            Exit Sub
                        End If
                    End If
                    ' Runs before the property checks below, which read lpCheckIn after
                    ' SaveRoomRecord and this call.
                    lpCheckIn.LoadUnitAvailability(Val(dgList.Rows(k).Cells(StringTable.GetString2(116360)).Tag), mRoomID, CDate(dgList.Rows(k).Cells(StringTable.GetString2(116364)).Value).Date, CDate(dgList.Rows(k).Cells(StringTable.GetString2(116368)).Value).Date, CInt(dgList.Rows(k).Cells(StringTable.GetString2(116372)).Value), -1, -1, -1, False, CDate(dgList.Rows(k).Cells(StringTable.GetString2(116376)).Value), CDate(dgList.Rows(k).Cells(StringTable.GetString2(116380)).Value), False, True, mSessionID)

                    ' Cleared for each row so message text from an earlier row is never shown for
                    ' this one.
                    lpSchedulerReferral = ""
                    lpSchedulerMessage = ""
                    lpSchedulerAgent = ""
                    lpReferralCheckinBlocked = ""
                    lpRefMessage = ""
                    lpAgentCheckinBlocked = ""
                    lpGroupsBlocked = ""
                    lpMessage = ""
                    lpMessage2 = ""

                    ' The row value that several of the warnings below quote.
                    lpTest = dgList.Rows(k).Cells(StringTable.GetString2(116384)).Value


                    ' Blocking checks, in order: IsPrimary, a non-empty Reference, a non-empty
                    ' LastName and a non-empty City each show a warning and end the click. A
                    ' non-empty Email only warns, and the row continues.
                    If lpCheckIn.IsPrimary = True Then
                        zaldetiaMsgBox.Show(MessageCatalog.GetMessage(20, StringTable.GetString2(116388)) & StringTable.GetString2(116392) & MessageCatalog.GetMessage(1014, StringTable.GetString2(116396)), AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    If lpCheckIn.Reference <> "" Then
                        zaldetiaMsgBox.Show(AppState.AppName & StringTable.GetString2(116400) & lpTest & StringTable.GetString2(116404) & AppState.AppName & StringTable.GetString2(116408) & DateFormatting.FormatDate(lpCheckIn.Reference, True, True, True) & StringTable.GetString2(116412), AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    If lpCheckIn.LastName <> "" Then
                        lpRefMessage = lpCheckIn.LastName
                        lpAgentCheckinBlocked = lpCheckIn.MiddleName
                        lpReferralCheckinBlocked = lpCheckIn.FirstName
                        lpMessage = MessageCatalog.GetMessage(1956, StringTable.GetString2(116416))
                        ' When IsVerified is True, one token is replaced with
                        ' AppState.PrinterQueue; otherwise another token is replaced with
                        ' AppState.AppName. The name fields then fill two more tokens.
                        If lpCheckIn.IsVerified = True Then
                            lpMessage = Replace(lpMessage, StringTable.GetString2(116420), AppState.PrinterQueue)
                        Else
                            lpMessage = Replace(lpMessage, StringTable.GetString2(116424), AppState.AppName)
                        End If
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116428), lpRefMessage)
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116432), lpAgentCheckinBlocked)
                        zaldetiaMsgBox.Show(lpMessage, AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    If lpCheckIn.Email <> "" Then
                        lpGroupsBlocked = lpCheckIn.Email
                        lpMessage = MessageCatalog.GetMessage(1195, StringTable.GetString2(116436))
                        ' The application name and AppState.ContactState are lower-cased before
                        ' insertion, and the Email value is formatted as a date for the last
                        ' token.
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116440), LCase(AppState.AppName))
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116444), lpTest)
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116448), LCase(AppState.ContactState))
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116452), DateFormatting.FormatDate(lpGroupsBlocked, True, True, True))
                        zaldetiaMsgBox.Show(lpMessage, AppState.AppTitle, MessageBoxIcon.Warning)
                    End If

                    If lpCheckIn.City <> "" Then
                        lpSchedulerMessage = lpCheckIn.City
                        lpSchedulerAgent = lpCheckIn.State
                        lpSchedulerReferral = lpCheckIn.Street
                        lpMessage = MessageCatalog.GetMessage(1057, StringTable.GetString2(116456))
                        ' Same IsVerified choice as in the LastName case; City and State fill the
                        ' last two tokens.
                        If lpCheckIn.IsVerified = True Then
                            lpMessage = Replace(lpMessage, StringTable.GetString2(116460), AppState.PrinterQueue)
                        Else
                            lpMessage = Replace(lpMessage, StringTable.GetString2(116464), AppState.AppName)
                        End If
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116468), lpSchedulerMessage)
                        lpMessage = Replace(lpMessage, StringTable.GetString2(116472), lpSchedulerAgent)
                        zaldetiaMsgBox.Show(lpMessage, AppState.AppTitle, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    ' The slot numbers are fixed keys that SaveCheckInRecord receives with the
                    ' dictionary, so changing a number moves a value to another slot. Values are
                    ' stored as strings, so numbers and Booleans from IIf are kept in their string
                    ' form.
                    With mCheckInData
                        .Item(1) = CStr(-1)
                        .Item(89) = CStr(-1)
                        .Item(90) = dgList.Rows(k).Cells(StringTable.GetString2(116476)).Value
                        ' A DBNull cell becomes -1 here and in slots 116 and 117. Slots 79, 80,
                        ' 119 and 212 use "" instead, slots 157 and 216 use 0, and slots 200 and
                        ' 213 use "1".
                        .Item(91) = IIf(IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(116480)).Value), -1, dgList.Rows(k).Cells(StringTable.GetString2(116484)).Value)
                        .Item(92) = AppState.ClientModuleId
                        .Item(93) = AppState.ClientModuleId
                        .Item(94) = -1
                        .Item(95) = SalesHelpers.BuildDateCode(dgList.Rows(k).Cells(StringTable.GetString2(116488)).Value)
                        .Item(96) = dgList.Rows(k).Cells(StringTable.GetString2(116492)).Value
                        .Item(161) = DateFormatting.FormatTime(CDate(dgList.Rows(k).Cells(StringTable.GetString2(116496)).Value), False)
                        .Item(97) = ""
                        .Item(98) = dgList.Rows(k).Cells(StringTable.GetString2(116500)).Value
                        .Item(162) = DateFormatting.FormatTime(CDate(dgList.Rows(k).Cells(StringTable.GetString2(116504)).Value), False)
                        .Item(99) = ""
                        .Item(100) = dgList.Rows(k).Cells(StringTable.GetString2(116508)).Value
                        .Item(101) = dgList.Rows(k).Cells(StringTable.GetString2(116512)).Tag
                        .Item(107) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116516)).Value)
                        .Item(108) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116520)).Value)
                        .Item(109) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116524)).Value)
                        .Item(110) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116528)).Value)
                        .Item(156) = dgList.Rows(k).Cells(StringTable.GetString2(116532)).Value
                        .Item(111) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116536)).Value)

                        If IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(116540)).Value) = False Then
                            .Item(157) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116544)).Value = True, 1, 0)
                        Else
                            .Item(157) = 0
                        End If

                        .Item(158) = dgList.Rows(k).Cells(StringTable.GetString2(116548)).Value

                        .Item(112) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116552)).Value)
                        .Item(113) = Val(dgList.Rows(k).Cells(StringTable.GetString2(116556)).Value)

                        .Item(163) = 0
                        .Item(164) = 0
                        ' Inverted flag: a True cell stores 0, and anything else stores 1.
                        .Item(115) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116560)).Value = True, 0, 1)  'RecalcLineItem
                        .Item(116) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116564)).Value Is DBNull.Value, -1, dgList.Rows(k).Cells(StringTable.GetString2(116568)).Value) 'LineItemID
                        .Item(117) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116572)).Value Is DBNull.Value, -1, dgList.Rows(k).Cells(StringTable.GetString2(116576)).Value) 'ReservationLineItemID
                        ' Slot 180 is one of the two slots ResetCheckIn reads, so it must be set
                        ' before the ResetCheckIn call further down.
                        .Item(180) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116580)).Value = True, 1, 0)  'CheckinParty
                        .Item(120) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116584)).Value = True, 1, 0)  'BalanceTransfer
                        .Item(102) = dgList.Rows(k).Cells(StringTable.GetString2(116588)).Value
                        .Item(103) = dgList.Rows(k).Cells(StringTable.GetString2(116592)).Value
                        .Item(104) = dgList.Rows(k).Cells(StringTable.GetString2(116596)).Value
                        .Item(105) = dgList.Rows(k).Cells(StringTable.GetString2(116600)).Value
                        .Item(106) = dgList.Rows(k).Cells(StringTable.GetString2(116604)).Value

                        .Item(3) = dgList.Rows(k).Cells(StringTable.GetString2(116608)).Value
                        .Item(4) = dgList.Rows(k).Cells(StringTable.GetString2(116612)).Value
                        .Item(5) = dgList.Rows(k).Cells(StringTable.GetString2(116616)).Value
                        .Item(6) = dgList.Rows(k).Cells(StringTable.GetString2(116620)).Value
                        .Item(7) = dgList.Rows(k).Cells(StringTable.GetString2(116624)).Value
                        .Item(8) = dgList.Rows(k).Cells(StringTable.GetString2(116628)).Value
                        .Item(79) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116632)).Value Is DBNull.Value, "", dgList.Rows(k).Cells(StringTable.GetString2(116636)).Value)  'Registration
                        .Item(9) = dgList.Rows(k).Cells(StringTable.GetString2(116640)).Value
                        .Item(10) = dgList.Rows(k).Cells(StringTable.GetString2(116644)).Value
                        .Item(11) = dgList.Rows(k).Cells(StringTable.GetString2(116648)).Value
                        .Item(12) = dgList.Rows(k).Cells(StringTable.GetString2(116652)).Value
                        .Item(13) = dgList.Rows(k).Cells(StringTable.GetString2(116656)).Value
                        .Item(15) = dgList.Rows(k).Cells(StringTable.GetString2(116660)).Value
                        .Item(16) = dgList.Rows(k).Cells(StringTable.GetString2(116664)).Value
                        .Item(17) = dgList.Rows(k).Cells(StringTable.GetString2(116668)).Value
                        .Item(18) = dgList.Rows(k).Cells(StringTable.GetString2(116672)).Value
                        .Item(20) = dgList.Rows(k).Cells(StringTable.GetString2(116676)).Value
                        .Item(21) = dgList.Rows(k).Cells(StringTable.GetString2(116680)).Value
                        .Item(22) = dgList.Rows(k).Cells(StringTable.GetString2(116684)).Value
                        .Item(23) = dgList.Rows(k).Cells(StringTable.GetString2(116688)).Value
                        .Item(25) = dgList.Rows(k).Cells(StringTable.GetString2(116692)).Value
                        .Item(26) = dgList.Rows(k).Cells(StringTable.GetString2(116696)).Value
                        .Item(27) = dgList.Rows(k).Cells(StringTable.GetString2(116700)).Value
                        .Item(28) = dgList.Rows(k).Cells(StringTable.GetString2(116704)).Value
                        .Item(29) = dgList.Rows(k).Cells(StringTable.GetString2(116708)).Value
                        .Item(30) = dgList.Rows(k).Cells(StringTable.GetString2(116712)).Value
                        .Item(31) = dgList.Rows(k).Cells(StringTable.GetString2(116716)).Value
                        .Item(32) = dgList.Rows(k).Cells(StringTable.GetString2(116720)).Value
                        .Item(33) = dgList.Rows(k).Cells(StringTable.GetString2(116724)).Value
                        .Item(35) = dgList.Rows(k).Cells(StringTable.GetString2(116728)).Value
                        .Item(36) = dgList.Rows(k).Cells(StringTable.GetString2(116732)).Value
                        .Item(37) = dgList.Rows(k).Cells(StringTable.GetString2(116736)).Value
                        .Item(38) = dgList.Rows(k).Cells(StringTable.GetString2(116740)).Value
                        .Item(40) = dgList.Rows(k).Cells(StringTable.GetString2(116744)).Value
                        .Item(41) = dgList.Rows(k).Cells(StringTable.GetString2(116748)).Value
                        .Item(42) = dgList.Rows(k).Cells(StringTable.GetString2(116752)).Value
                        .Item(43) = dgList.Rows(k).Cells(StringTable.GetString2(116756)).Value
                        .Item(50) = dgList.Rows(k).Cells(StringTable.GetString2(116760)).Value
                        .Item(51) = dgList.Rows(k).Cells(StringTable.GetString2(116764)).Value
                        .Item(52) = dgList.Rows(k).Cells(StringTable.GetString2(116768)).Value
                        .Item(53) = dgList.Rows(k).Cells(StringTable.GetString2(116772)).Value
                        .Item(45) = dgList.Rows(k).Cells(StringTable.GetString2(116776)).Value
                        .Item(46) = dgList.Rows(k).Cells(StringTable.GetString2(116780)).Value
                        .Item(47) = dgList.Rows(k).Cells(StringTable.GetString2(116784)).Value
                        .Item(48) = dgList.Rows(k).Cells(StringTable.GetString2(116788)).Value
                        .Item(54) = dgList.Rows(k).Cells(StringTable.GetString2(116792)).Value
                        .Item(55) = dgList.Rows(k).Cells(StringTable.GetString2(116796)).Value
                        .Item(56) = dgList.Rows(k).Cells(StringTable.GetString2(116800)).Value
                        .Item(57) = dgList.Rows(k).Cells(StringTable.GetString2(116804)).Value
                        .Item(58) = dgList.Rows(k).Cells(StringTable.GetString2(116808)).Value
                        .Item(60) = dgList.Rows(k).Cells(StringTable.GetString2(116812)).Value
                        .Item(61) = dgList.Rows(k).Cells(StringTable.GetString2(116816)).Value
                        .Item(62) = dgList.Rows(k).Cells(StringTable.GetString2(116820)).Value
                        .Item(63) = dgList.Rows(k).Cells(StringTable.GetString2(116824)).Value
                        .Item(65) = dgList.Rows(k).Cells(StringTable.GetString2(116828)).Value
                        .Item(66) = dgList.Rows(k).Cells(StringTable.GetString2(116832)).Value
                        .Item(67) = dgList.Rows(k).Cells(StringTable.GetString2(116836)).Value
                        .Item(68) = dgList.Rows(k).Cells(StringTable.GetString2(116840)).Value
                        .Item(71) = dgList.Rows(k).Cells(StringTable.GetString2(116844)).Value
                        .Item(72) = dgList.Rows(k).Cells(StringTable.GetString2(116848)).Value
                        .Item(73) = dgList.Rows(k).Cells(StringTable.GetString2(116852)).Value
                        .Item(75) = dgList.Rows(k).Cells(StringTable.GetString2(116856)).Value
                        .Item(76) = dgList.Rows(k).Cells(StringTable.GetString2(116860)).Value
                        .Item(77) = dgList.Rows(k).Cells(StringTable.GetString2(116864)).Value
                        .Item(74) = dgList.Rows(k).Cells(StringTable.GetString2(116868)).Value
                        .Item(69) = dgList.Rows(k).Cells(StringTable.GetString2(116872)).Value
                        .Item(70) = dgList.Rows(k).Cells(StringTable.GetString2(116876)).Value
                        .Item(82) = dgList.Rows(k).Cells(StringTable.GetString2(116880)).Value
                        .Item(83) = dgList.Rows(k).Cells(StringTable.GetString2(116884)).Value
                        .Item(85) = dgList.Rows(k).Cells(StringTable.GetString2(116888)).Value
                        .Item(86) = dgList.Rows(k).Cells(StringTable.GetString2(116892)).Value
                        .Item(78) = dgList.Rows(k).Cells(StringTable.GetString2(116896)).Value
                        .Item(80) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(116900)).Value Is DBNull.Value, "", dgList.Rows(k).Cells(StringTable.GetString2(116904)).Value)  'RegistrationPassword
                        .Item(81) = dgList.Rows(k).Cells(StringTable.GetString2(116908)).Value
                        .Item(121) = dgList.Rows(k).Cells(StringTable.GetString2(116912)).Value
                        .Item(122) = dgList.Rows(k).Cells(StringTable.GetString2(116916)).Value
                        .Item(123) = dgList.Rows(k).Cells(StringTable.GetString2(116920)).Value
                        .Item(124) = dgList.Rows(k).Cells(StringTable.GetString2(116924)).Value
                        .Item(125) = CStr(0)
                        .Item(127) = CStr(0)
                        ' A new code from AppState.GenerateUniqueCode for each row.
                        .Item(129) = AppState.GenerateUniqueCode()
                        .Item(88) = ""

                        ' With ShowParameters on, slot 130 is today's date and the current time,
                        ' each formatted with AppState patterns, parsed back into a Date and
                        ' shifted by AppState.ApplyTimeOffset; otherwise it is the raw local time.
                        If AppSettings.ShowParameters Then
                            Dim lpInsertDate As Date = Format(Now, AppState.dateFormat) & StringTable.GetString2(116928) & Format(Now, AppState.ShortTimePattern)
                            lpInsertDate = AppState.ApplyTimeOffset(lpInsertDate)
                            .Item(130) = lpInsertDate
                        Else
                            .Item(130) = Date.Now
                        End If

                        .Item(131) = AppState.ReferenceDate
                        .Item(134) = AppState.ClientModuleId
                        .Item(135) = AppState.ClientModuleId
                        .Item(136) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
                        .Item(137) = False
                        .Item(142) = dgList.Rows(k).Cells(StringTable.GetString2(116932)).Value
                        .Item(146) = dgList.Rows(k).Cells(StringTable.GetString2(116936)).Value  'LegalOtherPax
                        ' Score is taken from the row, or 0 when DBNull; it is set on the loader,
                        ' not in the dictionary.
                        lpCheckIn.Score = IIf(IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(116940)).Value), 0, dgList.Rows(k).Cells(StringTable.GetString2(116944)).Value)
                        .Item(144) = 0
                        .Item(143) = 0
                        .Item(145) = AppState.ClientModuleId

                        If AppSettings.ShowParameters Then
                            ' Slot 148 combines AppState.ReferenceDate, not today, with the
                            ' current time. With ShowParameters on, the result is shifted by
                            ' ApplyTimeOffset and formatted with AppState.TimeDisplayFormat;
                            ' otherwise the time uses a StringTable pattern.
                            Dim lpEditDate As Date = AppState.ReferenceDate & StringTable.GetString2(116948) & Format(Now, AppState.ShortTimePattern)
                            lpEditDate = AppState.ApplyTimeOffset(lpEditDate)
                            .Item(148) = DateFormatting.FormatDate(CStr(lpEditDate), False, True, True) & StringTable.GetString2(116952) & Format(lpEditDate, AppState.TimeDisplayFormat)
                        Else
                            .Item(148) = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & StringTable.GetString2(116956) & Format(Now, StringTable.GetString2(116960))
                        End If
                        .Item(149) = False
                        .Item(153) = dgList.Rows(k).Cells(StringTable.GetString2(116964)).Value
                        .Item(151) = 0
                        .Item(152) = 0
                        .Item(84) = dgList.Rows(k).Cells(StringTable.GetString2(116968)).Value
                        ' True only when AppState.ActiveRequestCount is 1, 2, 5 or 6.
                        ' dgList_CellDoubleClick sets it to 7, so after a double-click this slot
                        ' is False.
                        .Item(160) = IIf(AppState.ActiveRequestCount = 6 Or AppState.ActiveRequestCount = 2 Or AppState.ActiveRequestCount = 1 Or AppState.ActiveRequestCount = 5, True, False)
                        .Item(165) = 0
                        ' Slots 166 and 167 are date ranges, each built from two cells of the row
                        ' by DateFormatting.FormatDateRange.
                        .Item(166) = DateFormatting.FormatDateRange(dgList.Rows(k).Cells(StringTable.GetString2(116972)).Value, dgList.Rows(k).Cells(StringTable.GetString2(116976)).Value)
                        .Item(167) = DateFormatting.FormatDateRange(dgList.Rows(k).Cells(StringTable.GetString2(116980)).Value, dgList.Rows(k).Cells(StringTable.GetString2(116984)).Value)

                        .Item(168) = Format(dgList.Rows(k).Cells(StringTable.GetString2(116988)).Value, StringTable.GetString2(116992))
                        .Item(169) = Format(dgList.Rows(k).Cells(StringTable.GetString2(116996)).Value, StringTable.GetString2(117000))
                        .Item(2) = dgList.Rows(k).Cells(StringTable.GetString2(117004)).Value
                        .Item(179) = StringTable.GetString2(117008)
                        .Item(170) = 0

                        .Item(173) = AppState.ClientModuleId
                        .Item(174) = CStr(0)    'upload entry
                        .Item(175) = mSessionID
                        .Item(176) = AppState.LastBusinessDate
                        .Item(177) = False

                        .Item(126) = CStr(0)

                        ' Placed after slots 117 and 180 are set, because ResetCheckIn reads them.
                        ' The first argument is a cell Value of the row and the second a cell Tag.
                        ResetCheckIn(Val(dgList.Rows(k).Cells(StringTable.GetString2(117012)).Value), Val(dgList.Rows(k).Cells(StringTable.GetString2(117016)).Tag))    'reservationguestid

                        .Item(181) = IIf(dgList.Rows(k).Cells(StringTable.GetString2(117020)).Value = True, 1, 0)  'CheckinParty
                        .Item(118) = Val(dgList.Rows(k).Cells(StringTable.GetString2(117024)).Value)
                        .Item(182) = dgList.Rows(k).Cells(StringTable.GetString2(117028)).Value

                        If IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(117032)).Value) Then
                            .Item(119) = ""
                        Else
                            .Item(119) = DateFormatting.FormatDate(dgList.Rows(k).Cells(StringTable.GetString2(117036)).Value, False, True, True)
                        End If

                        .Item(184) = dgList.Rows(k).Cells(StringTable.GetString2(117040)).Value  'ResGuestLegalLine1Address
                        .Item(185) = dgList.Rows(k).Cells(StringTable.GetString2(117044)).Value  'ResGuestLegalLine2Address
                        .Item(186) = dgList.Rows(k).Cells(StringTable.GetString2(117048)).Value  'ResGuestLegalCity
                        .Item(187) = dgList.Rows(k).Cells(StringTable.GetString2(117052)).Value  'ResGuestLegalStateAbbrev

                        .Item(183) = dgList.Rows(k).Cells(StringTable.GetString2(117056)).Value  'LegalName
                        .Item(202) = dgList.Rows(k).Cells(StringTable.GetString2(117060)).Value
                        If IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(117064)).Value) = False Then
                            .Item(212) = dgList.Rows(k).Cells(StringTable.GetString2(117068)).Value
                        Else
                            .Item(212) = ""
                        End If

                        If IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(117072)).Value) = False Then
                            .Item(213) = dgList.Rows(k).Cells(StringTable.GetString2(117076)).Value
                        Else
                            .Item(213) = CStr(1)
                        End If

                        If IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(117080)).Value) = True Then
                            .Item(216) = 0
                        Else
                            .Item(216) = dgList.Rows(k).Cells(StringTable.GetString2(117084)).Value
                        End If
                        If IsDBNull(dgList.Rows(k).Cells(StringTable.GetString2(117088)).Value) = False Then
                            ' Val of the cell when present; a missing value defaults to "1".
                            .Item(200) = Val(dgList.Rows(k).Cells(StringTable.GetString2(117092)).Value)   'RevenueSplit percent
                        Else
                            .Item(200) = CStr(1)   'RevenueSplit percent
                        End If

                        ' These three calls on the form-wide loader all carry mSessionID, tying
                        ' them to the same session as the saves.
                        mCheckInLoader.NotifyCategory(-1, -1, Val(dgList.Rows(k).Cells(StringTable.GetString2(117096)).Value), mSessionID)

                        mCheckInLoader.UpdateStatus(Val(dgList.Rows(k).Cells(StringTable.GetString2(117100)).Value), 3, mSessionID)

                        mCheckInLoader.WriteLogEntry(-1, -1, dgList.Rows(k).Cells(StringTable.GetString2(117104)).Value, dgList.Rows(k).Cells(StringTable.GetString2(117108)).Value, mSessionID, False)

                        ' Only when slot 90 is positive: rows are loaded from a query on that
                        ' value and, for each, a picture path is built from
                        ' AppState.PictureFolder, slot 2 and a column of the row. When that file
                        ' exists, IsCodeEnabled is set and PaymentRecord2.CopyReceiptFiles is
                        ' called with slot 2, three columns of the row and the session.
                        If Val(mCheckInData.Item(90)) > 0 Then
                            Dim lpGuestPreferences As DataTable = Nothing
                            lpGuestPreferences = New DataTable
                            Dim lpFileName As String = ""

                            DatabaseModule.FillDataTable(lpGuestPreferences, StringTable.GetString2(117112) & Val(mCheckInData.Item(90)) & "", Nothing, "")
                            For n As Integer = 0 To lpGuestPreferences.Rows.Count - 1

                                lpFileName = AppState.PictureFolder & StringTable.GetString2(117116) & Val(mCheckInData.Item(2)) & StringTable.GetString2(117120) & Val(lpGuestPreferences.Rows(n).Item(StringTable.GetString2(117124)).ToString) & StringTable.GetString2(117128)
                                If System.IO.File.Exists(lpFileName) = True Then
                                    AppState.IsCodeEnabled = True
                                    Dim imaging As New PaymentRecord2
                                    imaging.CopyReceiptFiles(Val(mCheckInData.Item(2)), Val(lpGuestPreferences.Rows(n).Item(StringTable.GetString2(117132)).ToString), Val(lpGuestPreferences.Rows(n).Item(StringTable.GetString2(117136)).ToString), Val(lpGuestPreferences.Rows(n).Item(StringTable.GetString2(117140)).ToString), mSessionID)
                                    imaging = Nothing
                                End If
                            Next
                            ' Disposed once all rows have been examined.
                            lpGuestPreferences.Dispose()
                        End If
                        ' A failed save ends the click; earlier rows stay saved and the Finally
                        ' block still flushes the session.
                        If lpCheckIn.SaveCheckInRecord(mCheckInData, mSessionID, 1) = False Then
                            Exit Sub
                        End If

                        ' True only if a picture was copied above for this row; then the temporary
                        ' files for this session are deleted.
                        If AppState.IsCodeEnabled = True Then
                            'clear temp guest preference folder
                            Dim lpTempPath As String = ""
                            Dim lpFile As String = ""
                            ' With ShowParameters on, the folder path includes
                            ' AppState.BranchName; otherwise it is a fixed subfolder of
                            ' PictureFolder.
                            If AppSettings.ShowParameters = True Then 'Having Corporate folder 
                                lpTempPath = AppState.PictureFolder & StringTable.GetString2(117144) & AppState.BranchName & StringTable.GetString2(117148)
                            Else
                                lpTempPath = AppState.PictureFolder & StringTable.GetString2(117152)
                            End If
                            ' If any file matches a pattern containing mSessionID, one named file
                            ' is removed, and then Dir is called repeatedly with a second pattern,
                            ' deleting each returned name. Each Dir call with a pattern restarts
                            ' the search, so deleting the returned file lets the next call find
                            ' the following one; the loop ends when Dir returns "".
                            If Trim(Dir(lpTempPath & StringTable.GetString2(117156) & mSessionID & StringTable.GetString2(117160), FileAttribute.Normal)) <> "" Then
                                lpFile = lpTempPath & StringTable.GetString2(117164) & mSessionID & StringTable.GetString2(117168)
                                If System.IO.File.Exists(lpFile) Then
                                    System.IO.File.Delete(lpFile)
                                End If
                                Do
                                    lpFile = Trim(Dir(lpTempPath & StringTable.GetString2(117172) & mSessionID & StringTable.GetString2(117176), FileAttribute.Normal))
                                    If lpFile = "" Then
                                        Exit Do
                                    Else
                                        System.IO.File.Delete(lpTempPath & StringTable.GetString2(117180) & lpFile)
                                    End If
                                Loop
                            End If
                        End If
                    End With
                    ' Reset for each row so the next row cleans up only if it copied a picture
                    ' itself.
                    AppState.IsCodeEnabled = False

                    ' Each saved row ends with these four session calls on mSessionID; RunNonQuery
                    ' and SendStatusRequest on the form-wide loader run once more in the Finally
                    ' block.
                    mCheckInLoader.RunNonQuery(mSessionID)
                    lpCheckIn.SendFailureNotice(mSessionID)
                    mCheckInLoader.SubmitRequest(mSessionID)
                    lpCheckIn.SendStatusRequest(mSessionID, False)
                End If
            Next k

            ' Reached after all rows are done, after the log check's Exit For, or when every row
            ' was skipped as a duplicate. The reload clears the unit column, and the tape chart is
            ' redrawn.
            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(177, StringTable.GetString2(117184)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            LoadList()
            My.Forms.TapeChartForm.RefreshFloorView()
        Catch Ex As Exception
            AppState.HandleError(mFormName & StringTable.GetString2(117188), Ex.Message, "")
        Finally
            ' Finally runs on every exit from the Try block, including the Exit Sub after a failed
            ' ValidateForm, so RunNonQuery and SendStatusRequest on the form-wide loader always
            ' run. lpCheckIn is Nothing only when the click ended before the loader was created.
            If lpCheckIn IsNot Nothing Then
                lpCheckIn.SendFailureNotice(mSessionID)
                lpCheckIn = Nothing
            End If
            mCheckInLoader.RunNonQuery(mSessionID)
            mCheckInLoader.SendStatusRequest(mSessionID, False)
        End Try
    End Sub

    Private Sub dgList_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgList.ColumnWidthChanged
        'Purpose:	Dgv column resized
        cboUnitName.Visible = False
    End Sub

    ''' <summary>
    ''' Hands the selected reservation to the tape chart and refreshes it, then rebuilds this list
    ''' and reselects the same row index. It needs a selected row; with none, SelectedRows(0) throws
    ''' and the Catch reports it.
    ''' </summary>
    Private Sub dgList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        'Purpose: 	Refresh main tape chart
        Dim lpReservationID As Integer
        Dim lpRow As Integer
        Dim lpGuestID As Integer
        Dim lpLine As Integer

        Try
            If dgList.RowCount = 0 Then Exit Sub

            My.Forms.cfs.xwp = Me.Text

            ' While this stays 7, btnOK_Click stores False in slot 160, since only 1, 2, 5 and 6
            ' give True there.
            AppState.ActiveRequestCount = 7
            lpRow = dgList.SelectedRows(0).Index
            ' Mid from position 3 drops the first two characters before the conversion to Integer.
            ' Example: a value "RS42" gives 42.
            lpReservationID = Mid(dgList.SelectedRows(0).Cells(StringTable.GetString2(117192)).Value.ToString, 3)
            lpGuestID = dgList.SelectedRows(0).Cells(StringTable.GetString2(117196)).Value
            My.Forms.TapeChartForm.SetColumnCount(lpReservationID)
            My.Forms.TapeChartForm.SetPageSize(-1)
            My.Forms.TapeChartForm.SetTimeoutSeconds(-1)
            My.Forms.TapeChartForm.SetMaxRetries(mRoomID)
            ' CallByName sets a property of sender, named by a StringTable string, to -1; sender
            ' is dgList, because only its double-click raises this handler.
            CallByName(sender, StringTable.GetString2(117200), CallType.Set, -1)


            ' Only when AppState.IsCrsLicensed is set: a DBNull cell gives 0, and a positive value
            ' marks the tape chart dirty, otherwise clean.
            If AppState.IsCrsLicensed Then
                Dim lpNotes = IIf(IsNothing(dgList.SelectedRows(0).Cells(StringTable.GetString2(117204)).Value), False, dgList.SelectedRows(0).Cells(StringTable.GetString2(117208)).Value)
                lpLine = 0
                If dgList.SelectedRows(0).Cells(StringTable.GetString2(117212)).Value Is DBNull.Value Then
                    lpLine = 0
                Else
                    lpLine = Val(dgList.SelectedRows(0).Cells(StringTable.GetString2(117216)).Value)
                End If

                If lpLine > 0 Then
                    My.Forms.TapeChartForm.SetIsDirty(True)
                Else
                    My.Forms.TapeChartForm.SetIsDirty(False)
                End If
            End If

            ' The same sender and event args are passed on to the tape chart.
            My.Forms.TapeChartForm.ApplyFloorSelection(sender, e)

            ' Reloading clears the units picked in column 10.
            LoadList()

            ' Reselects by index, so the highlighted row is whichever row is at that position
            ' after the reload, not necessarily the same reservation.
            SalesHelpers.SelectRowAndCell(dgList, lpRow)

        Catch Ex As Exception
            AppState.HandleError(mFormName & StringTable.GetString2(117220), Ex.Message, "")
        End Try
    End Sub


End Class
