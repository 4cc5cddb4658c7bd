' Drives the unit buttons and labels on a floor-tabbed chart form. It reads unit state from the
' database and turns target times into signed hour/minute countdown text on labels. Two linked
' building dropdowns keep each other's text and tag in step, rebuild the floor grids and call a
' renderer loader chosen by a button's Tag, passing _pageTitles. Two timers then animate the
' buttons: one blinks fonts through SetFlashFont, which records in _flashFonts the font it last
' created so it can be disposed, and the other alternates inner border colours.
Imports System.Data.SqlClient
Imports System.Globalization
Imports ZALDETIA.Libraries

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Flipped on every flash tick: in the true phase units with a positive value are bold, and in
    ''' the false phase every unit is regular, so those units blink.
    ''' </summary>
    Private _highlightToggle As Boolean
    Private _borderToggle As Boolean
    ''' <summary>
    ''' Maps each control to the font SetFlashFont last gave it, so only a font created here is ever
    ''' disposed, never one set by the designer or by CreateUnitButtons.
    ''' </summary>
    Private _flashFonts As New Dictionary(Of Control, Font)

    Friend WithEvents lblZALDETIAFrontDeskDateValue As System.Windows.Forms.ToolStripStatusLabel

#Region " Functions/Procedures "
    ''' <summary>
    ''' Gives the control a copy of its current font in the given style. It disposes the previous
    ''' font only if that font is the one recorded for this control. On a first call there is no
    ''' entry, so the original font is kept; on the next call the recorded font is the old one and
    ''' is disposed.
    ''' </summary>
    Private Sub SetFlashFont(ByVal target As Control, ByVal style As FontStyle)
        Dim oldFont As Font = target.Font
        Dim ownedFont As Font = Nothing
        target.Font = New Font(oldFont, style)
        ' The new font is assigned before the old one is disposed, so the control never holds a
        ' disposed font.
        If _flashFonts.TryGetValue(target, ownedFont) AndAlso ownedFont Is oldFont Then
            oldFont.Dispose()
        End If
        _flashFonts(target) = target.Font
    End Sub
    ''' <summary>
    ''' Runs two queries keyed by Val(_fieldValues.Item(1)). The first sets item 177 to whether the
    ''' scalar result is above 1: a result of 2 gives True, while 1, empty or non-numeric text gives
    ''' False. The second reads one column of the first row into item 172 and leaves it unchanged
    ''' when there are no rows.
    ''' </summary>
    Private Sub LoadUnitState()
        Dim strSQL As String = ""
        Dim objCmd As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing

        Try
            ' Val turns the key into a number before it is joined into the SQL text, so only
            ' digits reach the query; for example, "12abc" becomes 12.
            strSQL = Resources2.StringTable.GetString2(180744) & Val(_fieldValues.Item(1)) & Resources2.StringTable.GetString2(180748)
            If Val(DatabaseModule.QueryString(strSQL)) > 1 Then
                _fieldValues.Item(177) = True
            Else
                _fieldValues.Item(177) = False
            End If

            strSQL = Resources2.StringTable.GetString2(180752)
            objCmd = New SqlCommand
            With objCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(180756), Val(_fieldValues.Item(1)))
                objReader = .ExecuteReader()
            End With

            ' Only the first row is used, because Exit While leaves the loop after one read.
            If objReader.HasRows = True Then
                While objReader.Read()
                    _fieldValues.Item(172) = Val(objReader.Item(Resources2.StringTable.GetString2(180760)))
                    Exit While
                End While
            End If

        Catch ex As SqlException
            ' The handler gets the SQL text only for database errors; other failures pass an empty
            ' string.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180764), ex.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180768), ex.Message, "")
        Finally
            ' The reader is closed here on every path, because a SqlConnection without multiple
            ' active result sets cannot run another command on the shared AppState.DbConnection
            ' while a reader is open.
            If objReader IsNot Nothing Then
                If objReader.IsClosed = False Then
                    objReader.Close()
                End If
                objReader = Nothing
            End If
            If objCmd IsNot Nothing Then
                objCmd.Parameters.Clear()
                objCmd = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For each row, finds the label named by a prefix plus the unit id on the selected floor page,
    ''' looked up by the page's text. It sets that label's text and colour through
    ''' ComputeTimeDifference. On return, activeLabel refers to the last row's label, or is
    ''' unchanged when the table is empty. A row whose label is not on the page gives Nothing;
    ''' setting its Text then throws, and the outer Catch ends the remaining rows.
    ''' </summary>
    Private Sub UpdateUnitLabels(ByVal tblOpeningTimes As DataTable, ByRef activeLabel As Label)
        Dim strCalcOpenTime As String
        Dim intBuildingID As Integer
        Dim activePage As String

        Try
            intBuildingID = CInt(tabFloor.SelectedPage.Tag)
            activePage = tabFloor.SelectedPage.Text

            With tblOpeningTimes
                If .Rows.Count > 0 Then
                    Dim Row As Integer

                    For Row = 0 To .Rows.Count - 1
                        Dim calcTime As DateTime
                        Dim unitID As Integer
                        unitID = CInt(.Rows(Row)(Resources2.StringTable.GetString2(180772)))
                        calcTime = CDate(.Rows(Row)(Resources2.StringTable.GetString2(180776)))

                        activeLabel = CType(CType(tabFloor.Pages(activePage), Control).Controls(Resources2.StringTable.GetString2(180780) & unitID), Label)
                        strCalcOpenTime = ComputeTimeDifference(calcTime, activeLabel)
                        activeLabel.Text = strCalcOpenTime

                    Next
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180784), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Compares valueTime with "now" and returns whole hours plus minutes. "Now" is
    ''' AppState.ReferenceDate at the current clock hour and minute, offset when ShowParameters is
    ''' set. Future times turn the label green, and times that are due or past turn it red with
    ''' negative hours.
    ''' </summary>
    Private Function ComputeTimeDifference(ByVal valueTime As Date, ByRef activeLabel As Label) As String
        Dim strFinalHour As String
        Dim timeSpent As Integer
        Dim convertedHour As Date
        Dim tempValue As Integer

        Dim objSoundPlayer As New Media.SoundPlayer

        Try
            If AppSettings.ShowParameters Then
                Dim dtHour As DateTime = DateTime.Now
                dtHour = AppState.ApplyTimeOffset(dtHour)
                ' The hour and minute are joined as text and converted implicitly to Date, so
                ' seconds are dropped and minute differences come out whole.
                convertedHour = dtHour.Hour & Resources2.StringTable.GetString2(180788) & dtHour.Minute & Resources2.StringTable.GetString2(180792)
            Else
                convertedHour = Now.Hour & Resources2.StringTable.GetString2(180796) & Now.Minute & Resources2.StringTable.GetString2(180800)
            End If

            Dim CalculatedDate As Date = AppState.ReferenceDate & Resources2.StringTable.GetString2(180804) & convertedHour

            ' Also refreshes the shown date with the abbreviated day name from the current
            ' culture.
            lblRaltaVioDateValue.Text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(CalculatedDate.DayOfWeek) & Format(CalculatedDate, Resources2.StringTable.GetString2(180808))

            ' DateDiff counts minutes from now to valueTime, so a positive result means valueTime
            ' is still ahead.
            timeSpent = DateDiff(DateInterval.Minute, CalculatedDate, valueTime)

            If timeSpent > 0 Then
                ' Example: now 10:00 and valueTime 11:30 give 90 minutes, so the remainder is 30
                ' and timeSpent becomes 60. The division below then yields hour 1, and because the
                ' remainder was removed it never has a fraction.
                tempValue = timeSpent Mod 60
                timeSpent = timeSpent - tempValue
                activeLabel.ForeColor = Color.Green
                strFinalHour = (timeSpent / 60) & Resources2.StringTable.GetString2(180812) & Format(tempValue, Resources2.StringTable.GetString2(180816))
            Else
                ' The difference is taken the other way round, so it is not negative. Example:
                ' valueTime 08:45 and now 10:00 give 75, remainder 15, and timeSpent becomes -60,
                ' which shows hour -1 and minute 15.
                timeSpent = DateDiff(DateInterval.Minute, valueTime, CalculatedDate)
                tempValue = timeSpent Mod 60
                timeSpent = 0 - (timeSpent - tempValue)
                activeLabel.ForeColor = Color.Red
                ' Both parts are zero only when valueTime falls on the current minute. In that
                ' case the sound plays, and the text uses its own extra resource prefix.
                If timeSpent = 0 And tempValue = 0 Then
                    If AppState.SelectedCode <> "" Then
                        ' Dir returns an empty string when no file exists at that path, so the
                        ' sound plays only if AppState.SelectedCode names an existing file.
                        If Dir(AppState.SelectedCode) <> "" Then
                            objSoundPlayer.SoundLocation = AppState.SelectedCode
                            objSoundPlayer.Load()
                            objSoundPlayer.Play()
                        End If
                    End If

                    strFinalHour = Resources2.StringTable.GetString2(180820) & (timeSpent / 60) & Resources2.StringTable.GetString2(180824) & Format(tempValue, Resources2.StringTable.GetString2(180828))
                Else
                    strFinalHour = (timeSpent / 60) & Resources2.StringTable.GetString2(180832) & Format(tempValue, Resources2.StringTable.GetString2(180836))
                End If
            End If

        Catch ex As Exception
            ' On any failure the result is an empty string, so the caller writes empty text to the
            ' label.
            strFinalHour = ""
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180840), ex.Message, "")
        Finally
            objSoundPlayer.Dispose()
        End Try

        Return strFinalHour
    End Function

    ''' <summary>
    ''' Copies the clicked item to both building dropdowns, marks the form ready with a selection
    ''' pending, sets AppState.SelectedBuildingId and rebuilds the floor grids. It then refreshes
    ''' the floor view and only afterwards loads names. The tape-chart handler does these last two
    ''' steps in the opposite order.
    ''' </summary>
    Private Sub OnBuildingSelected(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles tsBuilding.DropDownItemClicked
        Try
            Me.SuspendLayout()
            If tsBuilding.DropDownItems.Count > 0 Then
                tsBuilding.Text = e.ClickedItem.Text
                tsBuilding.Tag = e.ClickedItem.Tag
                tsBuilding_TapeChart.Text = tsBuilding.Text
                tsBuilding_TapeChart.Tag = tsBuilding.Tag
                _isReady = True
                _buildingSelectionPending = True

                AppState.SelectedBuildingId = CInt(tsBuilding.Tag)

                BuildFloorGrids()
            End If

            ' The chart index comes straight from the clicked item's Tag and is set even when the
            ' dropdown has no items.
            _chartIndex = CInt(e.ClickedItem.Tag)
            RefreshFloorView(sender, e)

            ' The ten cases reach nine loaders; Tags 5 and 6 share the range loader and differ
            ' only in its last argument (1 or 0). Any other Tag loads nothing.
            Select Case btnflashUnit.Tag
                Case 1
                    _chartRenderer.LoadActiveNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 2
                    _chartRenderer.LoadNamesByCode(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 3
                    _chartRenderer.LoadNamesForUnit(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 4
                    _chartRenderer.LoadPendingNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 5
                    _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag, 1)
                Case 6
                    _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag, 0)
                Case 7
                    _chartRenderer.LoadNamesByFilter(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 8
                    _chartRenderer.LoadAuthorizedNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 9
                    _chartRenderer.LoadCategoryNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 10
                    _chartRenderer.LoadNamesByDateFilter(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
            End Select
            Me.ResumeLayout()

        Catch ex As Exception
            Me.ResumeLayout()
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180844), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors OnBuildingSelected for the tape-chart dropdown, but it loads names, passes
    ''' _pageTitles to _flashUnitService and only then refreshes the view.
    ''' </summary>
    Private Sub OnTapeChartBuildingSelected(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles tsBuilding_TapeChart.DropDownItemClicked
        Try
            Me.SuspendLayout()
            If tsBuilding_TapeChart.DropDownItems.Count > 0 Then
                tsBuilding_TapeChart.Text = e.ClickedItem.Text
                tsBuilding_TapeChart.Tag = e.ClickedItem.Tag
                tsBuilding.Text = tsBuilding_TapeChart.Text
                tsBuilding.Tag = tsBuilding_TapeChart.Tag
                _isReady = True
                _buildingSelectionPending = True

                AppState.SelectedBuildingId = CInt(tsBuilding.Tag)
                ' Here the chart index is set only inside the If, from the tag just synchronised
                ' between both dropdowns.
                _chartIndex = CInt(tsBuilding_TapeChart.Tag)
                BuildFloorGrids()
            End If

            Select Case btnTapChartViewUnit.Tag
                Case 1
                    _chartRenderer.LoadActiveNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 2
                    _chartRenderer.LoadNamesByCode(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 3
                    _chartRenderer.LoadNamesForUnit(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 4
                    _chartRenderer.LoadPendingNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 5
                    _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag, 1)
                Case 6
                    _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag, 0)
                Case 7
                    _chartRenderer.LoadNamesByFilter(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 8
                    _chartRenderer.LoadAuthorizedNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 9
                    _chartRenderer.LoadCategoryNames(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
                Case 10
                    _chartRenderer.LoadNamesByDateFilter(_pageTitles, _chartIndex, tabFloor.SelectedPage.Tag)
            End Select
            _flashUnitService.SelectedUnits(_pageTitles)

            RefreshFloorView(sender, e)

            Me.ResumeLayout()

        Catch ex As Exception
            Me.ResumeLayout()
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180848), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when AppState.ConfigValue102 is 1. For each key, units with a positive value are
    ''' made bold on the selected page, and the rest on a page named by a resource string. The
    ''' GlassButton only carries the built name. A missing control throws, and the Catch ends the
    ''' loop. These fonts are not recorded in _flashFonts, so SetFlashFont never disposes them.
    ''' </summary>
    Private Sub CreateUnitButtons()
        Try
            If AppState.ConfigValue102 = 1 Then
                If _pageTitles IsNot Nothing Then
                    Dim myKey As Integer
                    For Each myKey In _pageTitles.Keys
                        Dim unitButton As New GlassButton
                        unitButton.Name = Resources2.StringTable.GetString2(180852) & myKey

                        If _pageTitles.Item(myKey) > 0 Then
                            With tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name)
                                .Font = New Font(.Font, FontStyle.Bold)
                            End With
                        Else
                            With tabFloor.Pages.Item(Resources2.StringTable.GetString2(180856)).Controls(unitButton.Name)
                                .Font = New Font(.Font, FontStyle.Bold)
                            End With
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180860), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the dictionary to animate from btnflashUnit.Tag: NextDeparture uses _flashUnitValues,
    ''' TapeChart uses _contextLabels, and any other Tag uses _pageTitles.
    ''' </summary>
    Private Sub RefreshFloorFonts(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerFlashUnits.Tick
        Dim dictReadyUnitStatuses As Dictionary(Of Integer, String)
        Try
            If AppState.ConfigValue102 = 1 Then
                _highlightToggle = Not _highlightToggle
                ' If choosing the source throws, this empty dictionary remains and the tick
                ' changes nothing.
                dictReadyUnitStatuses = New Dictionary(Of Integer, String)

                Try
                    If btnflashUnit.Tag = UnitFilter.NextDeparture Then
                        dictReadyUnitStatuses = _flashUnitValues
                    ElseIf btnflashUnit.Tag = UnitFilter.TapeChart Then
                        dictReadyUnitStatuses = _contextLabels
                    Else
                        dictReadyUnitStatuses = _pageTitles
                    End If
                Catch ex As Exception
                    AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180864), ex.ToString, "")
                End Try

                Dim myKey As Integer
                ' Each value is compared with 0 as a number. A value that does not convert makes
                ' the comparison throw outside the inner Try blocks, and the outer Catch ends this
                ' tick.
                For Each myKey In dictReadyUnitStatuses.Keys
                    Dim unitButton As New GlassButton
                    Try
                        unitButton.Name = Resources2.StringTable.GetString2(180868) & myKey
                    Catch ex As Exception
                        AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180872), ex.ToString, "")
                    End Try

                    If _highlightToggle Then
                        If dictReadyUnitStatuses.Item(myKey) > 0 Then
                            Try
                                ' Controls missing from the page are skipped instead of raising
                                ' errors.
                                If tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name) IsNot Nothing Then
                                    SetFlashFont(tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name), FontStyle.Bold)
                                End If
                            Catch ex As Exception
                                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180876), ex.ToString, "")
                            End Try
                        Else
                            Try
                                If tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name) IsNot Nothing Then
                                    SetFlashFont(tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name), FontStyle.Regular)
                                End If
                            Catch ex As Exception
                                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180880), ex.ToString, "")
                            End Try
                        End If
                    Else
                        If dictReadyUnitStatuses.Item(myKey) > 0 Then
                            Try
                                If tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name) IsNot Nothing Then
                                    SetFlashFont(tabFloor.Pages.Item(tabFloor.SelectedIndex).Controls(unitButton.Name), FontStyle.Regular)
                                End If
                            Catch ex As Exception
                                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180884), ex.ToString, "")
                            End Try
                        Else
                            Try
                                ' In the off phase, units with no positive value are looked up on
                                ' a page named by a resource string rather than on the selected
                                ' page.
                                If tabFloor.Pages.Item(Resources2.StringTable.GetString2(180888)).Controls(unitButton.Name) IsNot Nothing Then
                                    SetFlashFont(tabFloor.Pages.Item(Resources2.StringTable.GetString2(180892)).Controls(unitButton.Name), FontStyle.Regular)
                                End If
                            Catch ex As Exception
                                AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180896), ex.ToString, "")
                            End Try
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180900), ex.ToString, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each tick flips _borderToggle and sets the inner border of every button keyed by
    ''' _guestTypeNames on the selected page to black or white, so the borders alternate. A key with
    ''' no matching button gives Nothing, and the Catch ends the loop for that tick.
    ''' </summary>
    Private Sub ToggleButtonBorders(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerHourlyFlashUnit.Tick
        Dim unitButton As GlassButton
        Try
            _borderToggle = Not _borderToggle

            For Each myKey As Integer In _guestTypeNames.Keys
                unitButton = New GlassButton
                ' The GlassButton created on the previous line is replaced at once by the control
                ' found on the page.
                unitButton = tabFloor.Pages(tabFloor.SelectedIndex).Controls(Resources2.StringTable.GetString2(180904) & myKey)

                If _borderToggle = True Then
                    unitButton.InnerBorderColor = Color.Black
                Else
                    unitButton.InnerBorderColor = Color.White
                End If

            Next

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(180908), ex.Message, "")
        End Try
    End Sub
#End Region
End Class
