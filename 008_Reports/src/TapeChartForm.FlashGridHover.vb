' Partial form code for the tape chart's report menus, flash grid hover tooltips, status timer and
' floor tab fonts. Mouse moves over flxFlashView build one of two tooltips. Over header row 0, the
' tooltip lists rows from _flashData filtered by the hovered column's Tag. Over body cells, and
' only when AppState.IsSearchRegex is set, the tooltip shows balance figures from
' _availabilityLoader. _lastCell and _currentCell hold the last hovered cell between events, so
' text is rebuilt only when the pointer reaches a new cell. The menu handlers open modal forms or
' load a report assembly through reflection.
Imports System.Data.SqlClient
Imports FlexCell
Imports ComponentFactory.Krypton.Toolkit
Imports ZALDETIA.Libraries

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Controls"

#End Region

#Region "Private Variables"

#End Region


#Region "Event Handlers"

    Private Sub mnuYearlySheet_Click(sender As Object, e As System.EventArgs) Handles mnuYearlySheet.Click
        ' ShowDialog blocks until the form closes. Setting the My.Forms default instance to
        ' Nothing afterwards disposes it, so the next click gets a fresh form.
        My.Forms.YearReportForm.ShowDialog()
        My.Forms.YearReportForm = Nothing
    End Sub

    ''' <summary>
    ''' Two paths. Header cells (row 0) get a list of the rows whose status id is 8 for that column,
    ''' then the handler always returns. Body cells (column &gt; 1, row &gt; 1) get balance figures,
    ''' only under AppState.IsSearchRegex. Any exception is passed to AppState.HandleError instead
    ''' of being raised.
    ''' </summary>
    Private Sub OnGridMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles flxFlashView.MouseMove
        ' Flashview

        Dim dictinonDateBookAndOverDue As Dictionary(Of Integer, Integer)
        Dim compDate As Date
        Dim objAr_RoomNo As DataView
        Dim colIdx As Integer
        Dim newCell As Cell
        Dim getRowCount As String = ""
        Dim getTotalRmAvai As String = ""
        Dim getTotalRmOOO As String = ""
        Dim getRoomPerType As String = ""
        Dim getResvCount As String = ""
        Dim getCheckIncount As String = ""
        Dim getDateTitle As String = ""
        Dim getDateNow As String = ""
        Dim getCurrentBook As String = ""
        Dim getNextBookToolTips As String = ""
        Dim newToolTipText As String = ""

        objAr_RoomNo = Nothing
        Dim stsDirtyRm As String = ""

        Try
            ' HitTest returns Nothing when the pointer is not over a cell. Both paths below check
            ' for that.
            newCell = flxFlashView.HitTest(e.X, e.Y)
            If IsNothing(newCell) = False Then
                ' On the first hover _lastCell equals newCell, so the changed-cell test below
                ' fails and no header tooltip is built until the pointer moves to a different
                ' cell.
                If _lastCell Is Nothing Then _lastCell = newCell

                If newCell.Row = 0 Then
                    If _lastCell.Row <> newCell.Row Or _lastCell.Col <> newCell.Col Then


                        ' With an empty _flashData nothing is built and _lastCell is not updated.
                        If _flashData.Rows.Count > 0 Then


                            objAr_RoomNo = _flashData.DefaultView
                            ' The header Tag is joined into the filter text unquoted, so it must
                            ' form a valid DataView expression. The filter stays on
                            ' _flashData.DefaultView after the handler returns.
                            objAr_RoomNo.RowFilter = "" & _
                                                    "" & _
                                                   "DataFieldRoom = " & sender.Cell(0, newCell.Col).Tag & " " & _
                                                   "AND DataFieldReservationStatusId = 8 "


                            If objAr_RoomNo.Count > 0 Then
                                ' The formatted date is followed directly by the first room
                                ' number, with no separator.
                                newToolTipText = "" & _
                                "Dirty Room : " & DateFormatting.FormatDate(sender.Cell(0, newCell.Col).Tag, True, True, True) & ""

                                ' Worked example without keybox: rows (101, status 1) and (102,
                                ' status 4, key K) give "Dirty Room : <date>101,O,102,D+(K".
                                Dim i As Integer = 0
                                For i = 0 To objAr_RoomNo.Count - 1
                                    ' A room number is skipped only when it equals the previous
                                    ' row's, so repeats are merged only when they are adjacent in
                                    ' the view.
                                    If i > 0 Then
                                        If objAr_RoomNo(i)("DataFieldRoomNo") <> objAr_RoomNo(i - 1)("DataFieldRoomNo") Then
                                            newToolTipText = newToolTipText & objAr_RoomNo(i)("DataFieldRoomNo") & ","
                                        End If
                                    Else
                                        newToolTipText = newToolTipText & objAr_RoomNo(i)("DataFieldRoomNo") & ","
                                    End If

                                    ' With both flags set, each entry also carries a letter from
                                    ' DataFieldregisterStatusRoom (1 to 4 map to O, W, S, D).
                                    ' stsDirtyRm is not reset per row, so a value outside 1 to 4
                                    ' reuses the previous row's letter.
                                    If AppState.IsCrsLicensed = True And AppSettings.IsKeyboxEnabled = True Then
                                        If CInt(objAr_RoomNo(i)("DataFieldregisterStatusRoom")) = 1 Then
                                            stsDirtyRm = "O"
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatusRoom")) = 2 Then
                                            stsDirtyRm = "W"
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatusRoom")) = 3 Then
                                            stsDirtyRm = "S"
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatusRoom")) = 4 Then
                                            stsDirtyRm = "D"
                                        End If

                                        ' Status 1 to 3 add one letter. Status 4 to 8 add a
                                        ' letter, "+", the room letter and "(" followed by
                                        ' DataFieldkeyRoom. Any other status adds nothing. CInt
                                        ' throws on DBNull, which ends the loop through the Catch.
                                        If CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 1 Then
                                            newToolTipText = newToolTipText & "O" & stsDirtyRm
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 2 Then
                                            newToolTipText = newToolTipText & "W" & stsDirtyRm
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 3 Then
                                            newToolTipText = newToolTipText & "S" & stsDirtyRm
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 4 Then
                                            newToolTipText = newToolTipText & "D" & "+" & stsDirtyRm & " " & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 5 Then
                                            newToolTipText = newToolTipText & "R" & "+" & stsDirtyRm & " " & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 6 Then
                                            newToolTipText = newToolTipText & "C" & "+" & stsDirtyRm & " " & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 7 Then
                                            newToolTipText = newToolTipText & "I" & "+" & stsDirtyRm & " " & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 8 Then
                                            newToolTipText = newToolTipText & "N" & "+" & stsDirtyRm & " " & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        End If

                                    Else
                                        ' Same mapping as above, without the room-status letter.
                                        If CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 1 Then
                                            newToolTipText = newToolTipText & "O"
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 2 Then
                                            newToolTipText = newToolTipText & "W"
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 3 Then
                                            newToolTipText = newToolTipText & "S"
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 4 Then
                                            newToolTipText = newToolTipText & "D" & "+" & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 5 Then
                                            newToolTipText = newToolTipText & "R" & "+" & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 6 Then
                                            newToolTipText = newToolTipText & "C" & "+" & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 7 Then
                                            newToolTipText = newToolTipText & "I" & "+" & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        ElseIf CInt(objAr_RoomNo(i)("DataFieldregisterStatus")) = 8 Then
                                            newToolTipText = newToolTipText & "N" & "+" & "(" & objAr_RoomNo(i)("DataFieldkeyRoom")
                                        End If
                                    End If


                                    ' The comma goes between entries, never after the last one.
                                    If i < objAr_RoomNo.Count - 1 Then
                                        newToolTipText = newToolTipText & ","
                                    End If

                                Next

                                ' The tooltip is attached to the whole grid, so the same text
                                ' shows anywhere on flxFlashView until the next header rebuild
                                ' clears or replaces it.
                                With ToolTip
                                    .IsBalloon = False
                                    .ToolTipIcon = ToolTipIcon.None
                                    .ShowAlways = True
                                    .ToolTipTitle = "Info"
                                    .SetToolTip(flxFlashView, newToolTipText)
                                End With

                            Else
                                ' No matching rows clears the grid tooltip, so the text from an
                                ' earlier column does not linger.
                                ToolTip.SetToolTip(flxFlashView, "")
                                ToolTip.ShowAlways = False
                            End If

                            objAr_RoomNo = Nothing
                            _lastCell = newCell

                        End If

                    End If
                    ' Returning here keeps header hovers out of the balance tooltip below, whether
                    ' or not the cell changed.
                    Exit Sub
                End If
            End If

            If AppState.IsSearchRegex = True Then

                ' Resetting _currentCell lets the same cell build its tooltip again when the
                ' pointer returns.
                If newCell Is Nothing Then
                    getNextBookToolTips = ""
                    ToolTip.ShowAlways = False
                    _currentCell = Nothing
                    Exit Sub

                End If

                ' Column 1 and row 1 show no balance tooltip. Column 0 with row > 1 fails the test
                ' below and leaves the current tooltip as it is.
                If newCell.Col = 1 Or newCell.Row = 1 Then

                    getNextBookToolTips = ""
                    ToolTip.SetToolTip(flxFlashView, "")
                    ToolTip.ShowAlways = False
                    _currentCell = Nothing
                    Exit Sub
                End If

                ' The tooltip is rebuilt only when the hovered cell differs from _currentCell,
                ' because each rebuild calls GetElementBalance.
                If newCell.Col > 1 And newCell.Row > 1 And (_currentCell Is Nothing OrElse _currentCell.Row <> newCell.Row Or _currentCell.Col <> newCell.Col) Then
                    _currentCell = newCell
                    ' The row's column-0 Tag gives the id. Val returns 0 for a non-numeric Tag.
                    colIdx = Val(flxFlashView.Cell(newCell.Row, 0).Tag) ' room_id 
                    compDate = DateFormatting.FormatDate(flxFlashView.Cell(0, newCell.Col).Tag, True, True, True) ' date


                    getDateNow = Format(compDate, AppState.DateFormat)

                    ' Live figures are fetched when chkCurrentStatusInventory is unchecked, or
                    ' when the hovered date is AppState.ReferenceDate. Any other date shows
                    ' "-----" in every field.
                    If chkCurrentStatusInventory.Checked = False Or compDate = AppState.ReferenceDate Then

                        ' The third argument is True only for the grid's last row.
                        dictinonDateBookAndOverDue = _availabilityLoader.GetElementBalance(colIdx, compDate, IIf(newCell.Row = flxFlashView.Rows - 1, True, False))

                        ' Keys 0 to 5 must all exist in the returned dictionary. A missing key
                        ' throws KeyNotFoundException, which reaches the Catch before any tooltip
                        ' is shown. getResvCount is set but not used in the text.
                        getRowCount = dictinonDateBookAndOverDue.Item(0)
                        getTotalRmAvai = dictinonDateBookAndOverDue.Item(1)
                        getTotalRmOOO = dictinonDateBookAndOverDue.Item(2)
                        getRoomPerType = dictinonDateBookAndOverDue.Item(3)
                        getResvCount = 0
                        getCheckIncount = dictinonDateBookAndOverDue.Item(4)
                        getDateTitle = dictinonDateBookAndOverDue.Item(5)

                    Else

                        getRowCount = "-----"
                        getTotalRmAvai = "-----"
                        getTotalRmOOO = "-----"
                        getRoomPerType = "-----"
                        getResvCount = "-----"
                        getCheckIncount = "-----"
                        getDateTitle = "-----"
                    End If
                    getCurrentBook = flxFlashView.Cell(newCell.Row, 0).Text

                    'Tooltip1
                    getNextBookToolTips = ""
                    ' Chr(13) separates the tooltip lines.
                    getNextBookToolTips = getNextBookToolTips & "Date  " & getDateNow & "  |" & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Room Type  : " & AppState.AppName & " " & getCurrentBook & Chr(13)
                    ' Replace(Space(40), " ", "-") yields a rule of 40 dashes.
                    getNextBookToolTips = getNextBookToolTips & " " & Replace(Space(40), " ", "-", , , CompareMethod.Binary) & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Booking           : " & AppState.AppName & " " & getRowCount & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Vacant Rooms" & AppState.ContactPhone & "      : " & AppState.AppName & " " & getTotalRmAvai & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Out of Order" & AppState.ContactZip & "      : " & AppState.AppName & " " & getTotalRmOOO & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Total Room Count" & AppState.ContactCountry & "  : " & AppState.AppName & " " & getRoomPerType & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Available Room" & AppState.ContactState & "    : " & AppState.AppName & " " & getCheckIncount & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " " & Replace(Space(40), " ", "-", , , CompareMethod.Binary) & Chr(13)
                    getNextBookToolTips = getNextBookToolTips & " Total Booking     : " & AppState.AppName & " " & getDateTitle & Chr(13)

                    With lblToolTip
                        ' lblToolTip is moved to 180 pixels right of the pointer and used as the
                        ' anchor. Show places the text 10 pixels above it for up to 50000 ms.
                        .Location = New Point(e.X + 180, e.Y)
                        With ToolTip
                            .Active = True
                            .ShowAlways = True
                            .IsBalloon = False
                            .ToolTipIcon = ToolTipIcon.None
                            .Show(getNextBookToolTips, lblToolTip, 0, -10, 50000)
                            .ToolTipTitle = "Info"
                        End With
                    End With
                End If

            End If
        Catch excpt As Exception
            ' The error is reported under the name mnuFlashMove2.
            AppState.HandleError(_errorPrefix & ".mnuFlashMove2", excpt.Message, "")
        Finally
            newCell = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Runs HandleReportClick first. Then, if a file exists at the path made by joining
    ''' AppState.ActivationCode and "DailyReport" with no separator, that assembly is loaded and its
    ''' report is started. Otherwise DailySheetForm3 is shown modally.
    ''' </summary>
    Private Sub RunPluginFromFile(sender As Object, e As System.EventArgs) Handles mnuDailySheet_Revenue.Click
        Dim targetObject As Object
        Dim theArguments() As Object = {AppState.DbConnection, AppState.ReferenceDate, AppState.ClientModuleId, AppState.CompanyName, AppState.CurrentUser, AppState.ContactInfo, AppState.CurrentModule}
        Dim nameOfForm As String = "frmDailySheetRevenue_vb2010"
        Dim assemblyName As String = "DailyReport"
        Dim strValue As String = ""
        Dim i_Type As Type
        Dim i_Assembly As Reflection.Assembly
        Dim i_Method As Reflection.MethodInfo
        Dim ex As Exception

        Try
            Call HandleReportClick(sender, e)

            strValue = AppState.ActivationCode & assemblyName

            If System.IO.File.Exists(strValue) Then

                i_Assembly = System.Reflection.Assembly.LoadFile(strValue)
                ' GetType returns Nothing for an unknown type name. CreateInstance then throws,
                ' and the error goes to the Catch.
                i_Type = i_Assembly.GetType(nameOfForm & ".Report")
                ' The Report type needs a public parameterless constructor.
                targetObject = Activator.CreateInstance(i_Type)

                i_Method = i_Type.GetMethod("Initialise")
                ' Initialise receives the seven theArguments values by position, so their order
                ' must match the method's parameters.
                i_Method.Invoke(targetObject, theArguments)
            Else
                My.Forms.DailySheetForm3.ShowDialog()
                My.Forms.DailySheetForm3 = Nothing
            End If
        Catch exep As Exception
            AppState.HandleError(_errorPrefix & ".mnuDailySheet_Revenue", exep.Message, "")
        End Try
    End Sub

    Private Sub btnBadDebtAssignment_Click(sender As Object, e As System.EventArgs) Handles btnBadDebtAssignment.Click
        My.Forms.BadDebtsForm.ShowDialog()
        My.Forms.BadDebtsForm = Nothing
    End Sub

    Private Sub mnuMonthlyCommissionReport_Click(sender As Object, e As System.EventArgs) Handles mnuMonthlyCommissionReport.Click
        My.Forms.frmMonthlyCommissionReport.ShowDialog()
        My.Forms.frmMonthlyCommissionReport = Nothing
    End Sub

    ''' <summary>
    ''' On each tick with a CRS licence, the total for the reference date is recalculated and shown
    ''' on btnUnPostingBooking, for example 3 becomes "R.A.(3)". The background service is then
    ''' started.
    ''' </summary>
    Private Sub OnStatusTimerTick(sender As Object, e As System.EventArgs) Handles TimerCheckBW.Tick

        Try

            ' The timer stays off while the work runs and is switched back on only after it
            ' finishes.
            TimerCheckBW.Enabled = False

            If AppState.IsCrsLicensed = True Then
                _minZoomStep = _chartRenderer.CalculateTotal(AppState.ReferenceDate)
                btnUnPostingBooking.Text = "R.A.(" & _minZoomStep & ")"
                SalesHelpers.StartBackgroundService()
            End If

            TimerCheckBW.Enabled = True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".TimerCheckBW_Tick", ex.Message, "")
        End Try

    End Sub

#End Region

#Region "General Functions"

    ''' <summary>
    ''' Fills pDictionary with booking id to walk-in name, taken from pTableName. Rows are filtered
    ''' by an inclusive folio-number range only when pToBookingId is above 0. The dictionary is
    ''' cleared first, so after an error it is empty or partly filled.
    ''' </summary>
    Public Sub FillLookupFromDatabase(ByRef pDictionary As Dictionary(Of Integer, String), ByVal pTableName As String, ByVal pFromBookingId As Integer, ByVal pToBookingId As Integer)
        Dim sqlCmd As SqlCommand
        Dim sqlStr As String = ""
        Dim sqlDR As SqlDataReader = Nothing
        sqlCmd = Nothing
        Try
            pDictionary.Clear()
            ' Only letters, digits, underscores, dots and square brackets are allowed, because the
            ' name is joined into the SQL text. Nothing is checked as an empty name, which passes
            ' here and then fails as SQL.
            If Not System.Text.RegularExpressions.Regex.IsMatch(If(pTableName, ""), "^[\w.\[\]]*$") Then
                Throw New ArgumentException("Invalid table name.")
            End If
            sqlStr = "" & _
            "SELECT * " & _
            "FROM " & pTableName & " "
            If pToBookingId > 0 Then
                sqlStr = sqlStr & "" & _
                "WHERE DataFieldFolioReferenceNo BETWEEN @pFromBookingId AND @pToBookingId "
            End If
            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandText = sqlStr
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Both parameters are always added. When the WHERE clause is left out, the query
                ' does not use them.
                .Parameters.AddWithValue("@pFromBookingId", pFromBookingId)
                .Parameters.AddWithValue("@pToBookingId", pToBookingId)

                sqlDR = .ExecuteReader()

                Do While sqlDR.Read()
                    ' Add throws on a duplicate booking id. The loop then stops and the ids read
                    ' so far remain.
                    pDictionary.Add(Val(sqlDR("DataFieldBookingId")), sqlDR("DataFieldWalkInName"))
                Loop
            End With

        Catch ex As Exception
            AppState.HandleError(MyBase.ToString & ".setFolioCopyLabel", ex.Message, "")
        Finally
            ' Only the reader is closed here. The connection belongs to AppState and stays open.
            If sqlDR IsNot Nothing Then
                sqlDR.Close()
                sqlDR = Nothing
            End If
            If sqlCmd IsNot Nothing Then
                sqlCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Updates the floor display according to AppState.ConfigValue102. Mode 1 sets the font of each
    ''' floor button to italic. Mode 2 filters the selected page's grid. Other values do nothing.
    ''' </summary>
    Private Sub RefreshTabFonts()
        Dim newGlassButton As GlassButton
        Dim floorNo As Integer
        Dim newControl As Control

        Try
            If AppState.ConfigValue102 = 1 Then
                If Not _flashUnitValues Is Nothing Then
                    For Each floorNo In _flashUnitValues.Keys
                        ' The GlassButton is created only to build the name "btnFloorN". The
                        ' control that is changed is looked up by that name.
                        newGlassButton = New GlassButton
                        newGlassButton.Name = "btnFloor" & floorNo
                        ' Floors with a positive count are looked up on the selected page, and the
                        ' others on "tabFloorDefault". Both get italic. A button that is not found
                        ' comes back as Nothing, so the font line throws and stops the loop.
                        If _flashUnitValues(floorNo) > 0 Then
                            newControl = tabFloor.Pages(tabFloor.SelectedIndex).Controls(newGlassButton.Name)
                            newControl.Font = New Font(newControl.Font, FontStyle.Italic)
                            newControl = Nothing
                        Else
                            newControl = tabFloor.Pages("tabFloorDefault").Controls(newGlassButton.Name)
                            newControl.Font = New Font(newControl.Font, FontStyle.Italic)
                            newControl = Nothing
                        End If
                    Next
                End If
            ElseIf AppState.ConfigValue102 = 2 Then
                Dim dataChart As KryptonDataGridView
                ' The selected page's Tag names the grid control on that page.
                dataChart = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                _chartRenderer.FilterGridRows(_flashUnitValues, dataChart)

            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ".setFloorName" & "erorr message: " & ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region

End Class
