' Handles selection and commit of cells in a tape-chart grid whose rows 0–1 are headers, columns
' 0–3 hold per-row unit data and columns from 4 onward are dates. HandleRowColChange records the
' current cell in _activeRow and _activeCol, and the other methods read those fields.
' ValidateAndCommitCell runs a chain of guards, works out a status code for the cell and then
' routes to the booking form, to ApplyFloorSelection or to an error message, finishing with a rate
' refresh. RefreshCellDetails rebuilds _fieldValues and the unit link text for the selected cell.
' ResetLeavingCell strips the highlight from a cell as focus leaves it, and
' ValidateAndCommitCell's Finally block resets _groupId and ActiveDay after every call.
Option Explicit On

Imports System
Imports zaldetiaMessageBox
Imports ELTETIX.Libraries.Enumerations
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Fields"

#End Region 'Fields

#Region "Methods"

    ''' <summary>
    ''' Commits the active grid cell by working out a status code, tStatus, and acting on it. The
    ''' code comes from the cell's Tag parts, from _cellValues, or from a database query, depending
    ''' on whether the column date is on or before AppState.ReferenceDate. Any failed guard shows a
    ''' message and exits. Because of the Finally block, _groupId and ActiveDay start each call at 0
    ''' unless they are set inside it.
    ''' </summary>
    Private Sub ValidateAndCommitCell(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tParts As Object = Nothing
        Dim tStatus As Integer = 0
        Dim tParams As System.Collections.Generic.Dictionary(Of String, String)
        Dim tCellKey As Integer
        Dim tUnitID As Integer
        Dim tDateStr As String
        Dim tMsg As String = ""
        Dim tTag As String
        Dim tUnitName As String
        Dim tUnitStatus As Integer
        Dim tQry As String
        Dim tBuildingID As Integer
        Dim tBuildingQry As String
        Dim tBuildingID2 As Integer
        Dim tBuildingQry2 As String
        Dim tSql As String

        Try
            ' The business date must be earlier than the last backup date. If it is equal or
            ' later, nothing is committed.
            If Date.Compare(AppState.LastBusinessDate, AppState.LastBackupDate) >= 0 Then
                zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(179252) & CStr(AppState.LastBackupDate) & Resources2.StringTable.GetString2(179256), AppState.AppTitle, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Rejects cells outside the editable date area: the first four columns (0–3), the two
            ' header rows, the last row and a column index equal to Cols. For example, _activeCol
            ' = 3 or _activeRow = 1 exits here.
            If _activeCol = _flexGrid.Cols Or _activeRow = _flexGrid.Rows - 1 Or _activeCol <= 3 Or _activeRow < 2 Then
                Exit Sub
            End If
            If _flexGrid.ActiveCell.Row = 0 And _flexGrid.ActiveCell.Col = 0 Then
                Exit Sub
            End If
            ' Committing requires the lock button to be checked. When it is unchecked, the method
            ' only shows the message and stops, whichever button the user picks.
            If btnLock.Checked = ButtonCheckState.Unchecked Then
                tMsg = Localizer.GetText(1019, Resources2.StringTable.GetString2(179260)) & Resources2.StringTable.GetString2(179264) _
                     & Localizer.GetText(1020, Resources2.StringTable.GetString2(179268)) & Resources2.StringTable.GetString2(179272) _
                     & Localizer.GetText(1021, Resources2.StringTable.GetString2(179276))
                tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179280), LCase(AppState.MessageTokenOne))
                zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The cell Tag is a delimited record, and two specific tag values mark cells that
            ' cannot be committed. Later code reads fields 1, 2, 4 and 5 of the split result, so
            ' tParts stays Nothing when the tag is blank.
            tTag = _flexGrid.Cell(_activeRow, _activeCol).Tag
            If tTag = Resources2.StringTable.GetString2(179284) Or tTag = Resources2.StringTable.GetString2(179288) Then
                Exit Sub
            End If
            If Trim(tTag) <> "" Then
                tParts = Split(tTag, Resources2.StringTable.GetString2(179292))
            End If
            ' Locks every date cell (rows 2 to Rows-1, columns 4 to Cols-1) so the grid itself
            ' never takes typed input.
            _flexGrid.Range(2, 4, _flexGrid.Rows - 1, _flexGrid.Cols - 1).Locked = True
            ' Row 0 of a date column carries that column's date in its Tag. It becomes the global
            ' business date here, as in RefreshCellDetails, before any query reads
            ' BusinessDateText.
            If _activeRow >= 2 And _activeCol >= 4 Then
                If _flexGrid.Cell(0, _activeCol).Tag = "" Then Exit Sub
                ' Row 0 of each date column holds that column's date in its Tag. It becomes the
                ' global business date and its formatted text, which the queries below read
                ' through BusinessDateText.
                AppState.LastBusinessDate = CDate(DateFormatting.FormatDate(_flexGrid.Cell(0, _activeCol).Tag, True, True, True))
                AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            End If

            ' A column-1 Tag of zero or less means the row has no unit ID. The booking form then
            ' starts from the column-0 Tag, the column date and the column-0 text, and the method
            ' finishes after refreshing rates.
            If CDbl(_flexGrid.Cell(_activeRow, 1).Tag) <= 0 Then
                My.Forms.ReservationForm.StartBooking(CInt(Val(_flexGrid.Cell(_activeRow, 0).Tag)), CDate(DateFormatting.FormatDate(_flexGrid.Cell(0, _activeCol).Tag.ToString(), True, True, True)), _flexGrid.Cell(_activeRow, 0).Text)
                My.Forms.ShowBookingForm(Nothing)
                _flashUnitService.FilteredView(True)
                RefreshRates(sender, e)
                _flashUnitService.FilteredView(False)
                Exit Sub
            End If

            tUnitID = CInt(_flexGrid.Cell(_activeRow, 1).Tag)
            tUnitName = _flexGrid.Cell(_activeRow, 1).Text
            ' When IsPrinterReady is set, a non-empty column-2 Tag supplies the group ID, and the
            ' ReservationForm receives it along with ActiveDay. Without that Tag, _groupId becomes
            ' -1, which every later "> 0" test treats as no group.
            If AppState.IsPrinterReady Then
                If _flexGrid.Cell(_activeRow, 2).Tag <> "" Then
                    _groupId = CInt(_flexGrid.Cell(_activeRow, 2).Tag)
                    My.Forms.ReservationForm.SetInt2(_groupId)
                    My.Forms.ReservationForm.SetFlag1(True)
                    My.Forms.ReservationForm.SetInt1(ActiveDay)
                Else
                    _groupId = -1
                    tUnitStatus = GetUnitStatus(tUnitID)
                    ' A unit status other than 0 or 1 short-circuits the commit. The stored status
                    ' is read from _cellValues, keyed by the unit ID followed by the formatted
                    ' date (unit 15 and date text D give "15" & D). For dates after the reference
                    ' date, status 2 is used instead. The floor selection is then applied
                    ' directly.
                    If Not (tUnitStatus = 0 Or tUnitStatus = 1) Then
                        tDateStr = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
                        ' The two formatted dates are compared as numbers through Val, so the
                        ' ordering depends on the formatted text being numeric.
                        If Val(tDateStr) <= Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                            tStatus = CInt(_cellValues(CStr(tUnitID) & DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)))
                        Else
                            tStatus = 2
                        End If
                        _bookingStatus = tStatus
                        _flexGrid.Tag = tUnitID
                        ApplyFloorSelection(_flexGrid, e)
                        _flashUnitService.FilteredView(True)
                        RefreshRates(sender, e)
                        _flashUnitService.FilteredView(False)
                        Exit Sub
                    End If
                End If
            End If

            tDateStr = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            ' Main split: dates up to the reference date are checked against the database, later
            ' dates take their status from the tag, and blank tags get status 0 after an
            ' out-of-service check.
            If Val(tDateStr) <= Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                ' A positive _groupId runs the out-of-service and date-existence checks against
                ' the group. Otherwise the same two checks run against ActiveDay.
                If _groupId > 0 Then
                    ' A count above zero for the OutOfService status blocks the commit.
                    If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(179296), Resources2.StringTable.GetString2(179300) & CStr(_groupId) & Resources2.StringTable.GetString2(179304) & CStr(Val(gEnumUnitStatus.OutOfService)) & Resources2.StringTable.GetString2(179308)) > 0 Then
                        tMsg = Localizer.GetText(1022, Resources2.StringTable.GetString2(179312))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179316), LCase(AppState.PrinterQueue))
                        zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    ' A count of zero for the business date blocks the commit. The message shows
                    ' that date reformatted.
                    If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(179320), Resources2.StringTable.GetString2(179324) & AppState.BusinessDateText & Resources2.StringTable.GetString2(179328) & CStr(_groupId) & "") = 0 Then
                        tMsg = Localizer.GetText(1023, Resources2.StringTable.GetString2(179332))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179336), LCase(AppState.PrinterQueue))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179340), DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True))
                        zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Else
                    If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(179344), Resources2.StringTable.GetString2(179348) & CStr(ActiveDay) & Resources2.StringTable.GetString2(179352) & CStr(Val(gEnumUnitStatus.OutOfService)) & Resources2.StringTable.GetString2(179356)) > 0 Then
                        tMsg = Localizer.GetText(1951, Resources2.StringTable.GetString2(179360))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179364), LCase(AppState.AppName))
                        zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(179368), Resources2.StringTable.GetString2(179372) & AppState.BusinessDateText & Resources2.StringTable.GetString2(179376) & CStr(ActiveDay) & "") = 0 Then
                        tMsg = Localizer.GetText(1024, Resources2.StringTable.GetString2(179380))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179384), LCase(AppState.AppName))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179388), DateFormatting.FormatDate(AppState.BusinessDateText, True, True, True))
                        zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
                ' The cached status for the cell is keyed by ActiveDay followed by the formatted
                ' date text.
                tStatus = CInt(_cellValues(CStr(ActiveDay) & tDateStr))
                If AppState.IsPrinterReady Then
                    tQry = ""
                    ' With a group, the cached status is kept in _bookingStatus, and tStatus is
                    ' replaced by the query result. Val turns a non-numeric or empty result into
                    ' 0.
                    If _groupId > 0 Then
                        tQry = Resources2.StringTable.GetString2(179392) & AppState.BusinessDateText & Resources2.StringTable.GetString2(179396) & CStr(_groupId) & Resources2.StringTable.GetString2(179400)
                        _bookingStatus = tStatus
                        tStatus = CInt(Val(DatabaseModule.QueryString(tQry)))
                    End If
                End If
                If tStatus = 2 Or tStatus = 3 Then
                    ' When Precision is above 1, statuses 2 and 3 must belong to the building
                    ' selected in tsBuilding. The query takes tParts(2) as the first lookup
                    ' argument when _currentIndex is 1 and as the second when it is 2. Any other
                    ' index leaves the query text empty.
                    If AppState.Precision > 1 Then
                        tBuildingQry = ""
                        tBuildingID = 0
                        If _currentIndex = 1 Then
                            tBuildingQry = Resources2.StringTable.GetString2(179404) & CStr(AppState.GetNumericLookup(CInt(tParts(2)), -1))
                        ElseIf _currentIndex = 2 Then
                            tBuildingQry = Resources2.StringTable.GetString2(179408) & CStr(AppState.GetNumericLookup(-1, CInt(tParts(2))))
                        End If
                        tBuildingID = CInt(DatabaseModule.QueryString(tBuildingQry))
                        If tBuildingID <> CInt(tsBuilding.Tag) Then
                            zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(179412), AppState.AppTitle, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                    If UBound(tParts, 1) >= 3 Then
                        If tParts(5) = False Then
                            tDateStr = AppState.BusinessDateText
                        End If
                    End If
                End If
            ElseIf Trim(tTag) <> "" Then
                ' For dates after the reference date, field 4 of the tag is taken as the status.
                If UBound(tParts, 1) >= 2 Then
                    tStatus = CInt(tParts(4))
                End If
                ' The building check is skipped for status 6, which ends in its own message
                ' further down.
                If AppState.Precision > 1 And tStatus <> 6 Then
                    tBuildingQry2 = ""
                    tBuildingID2 = 0
                    If _currentIndex = 1 Then
                        tBuildingQry2 = Resources2.StringTable.GetString2(179416) & CStr(AppState.GetNumericLookup(CInt(tParts(2)), -1))
                    ElseIf _currentIndex = 2 Then
                        tBuildingQry2 = Resources2.StringTable.GetString2(179420) & CStr(AppState.GetNumericLookup(-1, CInt(tParts(2))))
                    End If
                    tBuildingID2 = CInt(DatabaseModule.QueryString(tBuildingQry2))
                    If tBuildingID2 <> CInt(tsBuilding.Tag) Then
                        zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(179424), AppState.AppTitle, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                End If
                If tStatus = 2 Or tStatus = 3 Then
                    tDateStr = AppState.BusinessDateText
                End If
            ElseIf _groupId <= 0 Then
                ' An empty cell with no group gets status 0 unless ActiveDay is out of service.
                If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(179428), Resources2.StringTable.GetString2(179432) & CStr(ActiveDay) & Resources2.StringTable.GetString2(179436) & CStr(Val(gEnumUnitStatus.OutOfService)) & Resources2.StringTable.GetString2(179440)) > 0 Then
                    tMsg = Localizer.GetText(1982, Resources2.StringTable.GetString2(179444))
                    tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179448), LCase(AppState.AppName))
                    zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                tStatus = 0
            Else
                ' An empty cell with a group gets status 0 unless the group has an out-of-service
                ' count above zero.
                If DatabaseModule.QueryInt(Resources2.StringTable.GetString2(179452), Resources2.StringTable.GetString2(179456) & CStr(_groupId) & Resources2.StringTable.GetString2(179460) & CStr(Val(gEnumUnitStatus.OutOfService)) & Resources2.StringTable.GetString2(179464)) > 0 Then
                    tMsg = Localizer.GetText(1025, Resources2.StringTable.GetString2(179468))
                    tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179472), LCase(AppState.AppName))
                    zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                tStatus = 0
            End If

            ' Status 0 only selects the unit. Status 7 also sets up the reservation form. All
            ' other statuses pass the remaining checks before selection.
            If tStatus = 0 Then
                _flexGrid.Tag = tUnitID
                ApplyFloorSelection(_flexGrid, e)
            ElseIf tStatus = 7 And Not Val(tDateStr) = Val(AppState.BusinessDateText) Or tStatus = 7 And Val(tDateStr) = Val(AppState.BusinessDateText) Then
                AppState.ActiveRequestCount = 3
                Me.SetPageSize(CInt(tParts(2)))
                My.Forms.ReservationForm.SetInt1(tUnitID)
                _bookingStatus = tStatus
                _flexGrid.Tag = tUnitID
                ApplyFloorSelection(_flexGrid, e)
            Else
                ' Status 6 always ends the call with a message, choosing group or single wording.
                ' When the tag is non-blank, a detail line built from field 5 of the tag is added.
                If tStatus = 6 Then
                    If _groupId > 0 Then
                        tMsg = Localizer.GetText(1026, Resources2.StringTable.GetString2(179476))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179480), LCase(AppState.AppName))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179484), AppState.ContactState)
                    Else
                        tMsg = Localizer.GetText(1970, Resources2.StringTable.GetString2(179488))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179492), LCase(AppState.AppName))
                        tMsg = Replace(tMsg, Resources2.StringTable.GetString2(179496), AppState.ContactState)
                    End If
                    zaldetiaMsgBox.Show(tMsg, AppState.AppTitle, MessageBoxIcon.Exclamation, "", If(Trim(tTag) <> "", AppState.ContactState & Resources2.StringTable.GetString2(179504) & tParts(5), ""))
                    Exit Sub
                End If
                _flexGrid.Tag = tUnitID
                ' The visible date range runs from the column-4 date to the date in column Cols-3.
                ' Dates outside it are resolved with a parameterised database query. Dates inside
                ' it use the _cellKeys cache keyed by ActiveDay followed by the date text.
                If Val(tDateStr) < CDbl(_flexGrid.Cell(0, 4).Tag) Or Val(tDateStr) > CDbl(_flexGrid.Cell(0, _flexGrid.Cols - 3).Tag) Then
                    tSql = ""
                    tParams = New System.Collections.Generic.Dictionary(Of String, String)
                    tSql = Resources2.StringTable.GetString2(179508)
                    tParams.Add(Resources2.StringTable.GetString2(179512), tDateStr)
                    tParams.Add(Resources2.StringTable.GetString2(179516), CStr(tUnitID))
                    tCellKey = CInt(DatabaseModule.ExecuteScalarString(tSql, tParams))
                Else
                    tCellKey = CInt(_cellKeys(CStr(ActiveDay) & tDateStr))
                End If
                ' Each of these three AppState checks returns True to abort the commit, and they
                ' run in this order.
                If (tStatus = 2 Or tStatus = 3) AndAlso _groupId > 0 Then
                    If AppState.CheckDuplicateEntry(tUnitID, CInt(Val(tParts(2))), _groupId) Then
                        Exit Sub
                    End If
                End If
                If AppState.IsPrinterReady AndAlso _groupId > 0 AndAlso AppState.CheckRecordStatus(tUnitID, _bookingStatus, _groupId, tStatus) Then
                    Exit Sub
                End If
                If AppState.CheckStaleRecords() Then
                    Exit Sub
                End If
                ' Without a group, _bookingStatus takes the current status. With a group, it was
                ' already set from the cached value above.
                If _groupId <= 0 Then
                    _bookingStatus = tStatus
                End If
                ' Statuses 2, 3 and 7 select the unit only when field 1 of the tag differs from a
                ' given marker value. After that selection, tUnitID takes the value of ActiveDay.
                If tStatus = 2 Or tStatus = 3 Or tStatus = 7 Then
                    If Not tParts(1) = Resources2.StringTable.GetString2(179520) Then
                        _flexGrid.Tag = tUnitID
                        ApplyFloorSelection(_flexGrid, e)
                        tUnitID = ActiveDay
                    End If
                Else
                    _flexGrid.Tag = tUnitID
                    ApplyFloorSelection(_flexGrid, e)
                End If
            End If

            ' The rate refresh is wrapped in FilteredView(True) and FilteredView(False), as in the
            ' early-exit branches above.
            _flashUnitService.FilteredView(True)
            RefreshRates(sender, e)
            _flashUnitService.FilteredView(False)
            _reservationId = 0

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179524), ex.Message, "")
        Finally
            ' Runs on every exit, including each Exit Sub. It clears the busy state and resets
            ' _groupId and ActiveDay so the next call does not inherit them.
            My.Forms.ClearBusyState(Nothing)
            _groupId = 0
            ActiveDay = 0
            tParams = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Tracks the grid's current cell for the other methods. It ignores moves while _isDirty is set
    ''' and refreshes the detail pane only when the lock button is checked.
    ''' </summary>
    Private Sub HandleRowColChange(ByVal sender As Object, ByVal e As FlexCell.Grid.RowColChangeEventArgs)
        If _isDirty Then Exit Sub

        Try
            _activeRow = e.Row
            _activeCol = e.Col
            If btnLock.Checked = ButtonCheckState.Checked Then
                RefreshCellDetails(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179528), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the detail values for the selected cell. It syncs the business date from the column
    ''' header and fills the unit link text when LoadGuestBilling returns True.
    ''' </summary>
    Private Sub RefreshCellDetails(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tDate As Date
        Dim I As Integer

        Try
            ' Resets _fieldValues to 218 empty entries keyed 0 to 217 so that every slot exists
            ' before slots 156 and 157 are assigned.
            _fieldValues.Clear()
            For I = 0 To 217
                _fieldValues.Add(I, "")
            Next
            ' Same bounds as in ValidateAndCommitCell, except the row is compared with Rows rather
            ' than Rows-1, so the last row passes here. Out-of-range cells clear the link text.
            If _activeCol = _flexGrid.Cols Or _activeRow = _flexGrid.Rows Or _activeCol <= 3 Or _activeRow < 2 Then
                lnkOpenUnitData.Text = ""
                Exit Sub
            End If
            ' A row without a unit ID hides the guest info, but processing continues.
            If Val(_flexGrid.Cell(_activeRow, 1).Tag) <= 0 Then
                SetGuestInfoVisibility(False)
            End If
            If _activeRow >= 2 And _activeCol >= 4 Then
                If _flexGrid.Cell(0, _activeCol).Tag = "" Then Exit Sub
                AppState.LastBusinessDate = CDate(DateFormatting.FormatDate(_flexGrid.Cell(0, _activeCol).Tag, True, True, True))
                AppState.BusinessDateText = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True)
            End If
            tDate = AppState.LastBusinessDate
            ' GetActiveCellBounds is skipped when the active column is _flashViewEndDay.
            If _activeCol <> _flashViewEndDay Then
                GetActiveCellBounds()
            End If
            _fieldValues(156) = AppState.PreviewText
            _fieldValues(157) = CStr(AppState.PreviewValue)
            If LoadGuestBilling() Then
                If _flexGrid.ActiveCell.Row = 0 Or _flexGrid.ActiveCell.Col = _flexGrid.Cols Then
                    lnkOpenUnitData.Text = ""
                Else
                    ' The link text combines the unit name from column 1, the day number and the
                    ' formatted date, joined by resource strings.
                    lnkOpenUnitData.Text = _flexGrid.Cell(_activeRow, 1).Text & Resources2.StringTable.GetString2(179532) & CStr(tDate.Day) _
                                         & Resources2.StringTable.GetString2(179536) & Format(tDate, Resources2.StringTable.GetString2(179540)) _
                                         & Resources2.StringTable.GetString2(179544)
                End If
                lnkOtherCharges.Enabled = SalesHelpers.ValidateAccessDate()
            End If
            ' The tooltip is shown only while the lock button is unchecked.
            If btnLock.Checked = ButtonCheckState.Unchecked Then
                ShowToolTip(sender, e)
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(179548), ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Clears the outside border, black foreground and bold font from the cell being left. Columns
    ''' 0 to 3 are never highlighted this way, so they are skipped.
    ''' </summary>
    Private Sub ResetLeavingCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs)
        Dim tRow As Integer
        Dim tCol As Integer
        tRow = e.Row
        tCol = e.Col
        If tCol <= 3 Then Exit Sub
        With _flexGrid.Cell(tRow, tCol)
            .Border(FlexCell.EdgeEnum.Outside) = FlexCell.LineStyleEnum.None
            .ForeColor = System.Drawing.Color.Black
            .FontBold = False
        End With
    End Sub

#End Region 'Methods

End Class
