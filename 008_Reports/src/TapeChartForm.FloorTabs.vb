' Part of the tape chart form that handles the floor tabs: it resets the stay date, fills the flex
' grid for the selected building and floor, and rebuilds the view when the floor tab changes. The
' tab-change handler chooses one of two refresh paths from AppState.ConfigValue102. The members
' share _flexGrid, _activeRow, _activeCol and _isInitialized, and they read ids from control Tag
' values.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region " Variable Declaration "




#End Region


    Private Sub LoadStayDate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoMaxDate.Click
        Try
            dtpStay.Value = AppState.ReferenceDate
        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(180368), ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Colours the grid's fixed cells from AppState, then builds the report from the building id in
    ''' tsBuilding_TapeChart.Tag and the floor id in the selected page's Tag. A non-numeric tag
    ''' makes CInt throw, which the catch handles.
    ''' </summary>
    Private Sub LoadFloorGrid()
        Try
            With _flexGrid
                .BackColorFixed = AppState.BackColorPrimary
                .BackColorFixedSel = AppState.BackColorSecondary
                .GridColor = AppState.BorderColorPrimary
                .CellBorderColorFixed = AppState.BorderColorSecondary
            End With

            _flashUnitService.BuildReportTable(CInt(tsBuilding_TapeChart.Tag), CInt(Me.tabFloor.SelectedPage.Tag), _availabilityTable)
            ' After the build, the active cell is the last row and column. For example, 10 rows
            ' and 8 columns give 9 and 7.
            _activeRow = _flexGrid.Rows - 1
            _activeCol = _flexGrid.Cols - 1

        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(180372), ex.Message, "")
        End Try

    End Sub


    Private Sub RefreshFloorView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabFloor.SelectedPageChanged

        ' Tab changes made while events are suppressed or before initialisation do not rebuild
        ' anything.
        If AppState.SuppressEvents = True Then Exit Sub

        If _isInitialized = False Then Exit Sub

        Dim menuItem As New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem

        Try

            ' A value of 1 or 2 takes the view-state path, 3 takes the flex grid path, and any
            ' other value does nothing.
            If AppState.ConfigValue102 = 2 Or AppState.ConfigValue102 = 1 Then
                ApplyViewState()

                RefreshFloorView()

                If AppState.IsCloudReady = True And tabFloor.SelectedIndex = 0 Then
                    btnCurrentFloor.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Else
                    btnCurrentFloor.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                End If

                ApplyStatusColors()

            ElseIf AppState.ConfigValue102 = 3 Then
                RefreshFloorGrid(0)
                LoadFloorGrid()
                RefreshRates(sender, e)
                ' Hides the page's control whose key equals the page Tag. If there is no such
                ' control, the result is Nothing and the catch handles the error.
                tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString).Visible = False

                If _flexGrid.Visible = False Then
                    _flexGrid.Visible = True
                End If

                If btnLock.Checked = ComponentFactory.Krypton.Toolkit.ButtonCheckState.Unchecked Then
                    _flexGrid.Cursor = Cursors.Hand

                    ' The saved flicker cell is refocused only in a positive ViewMode and only
                    ' when this floor's Tag equals _clickedColumn.
                    If ViewMode > 0 Then
                        If Val(tabFloor.SelectedPage.Tag) = _clickedColumn Then
                            _flexGrid.Cell(_flickerLocation.X, _flickerLocation.Y).SetFocus()
                        End If
                    End If
                Else
                    _flexGrid.Cursor = Cursors.Default
                End If

                If AppState.IsCloudReady = True And tabFloor.SelectedIndex = 0 Then
                    btnTapeChartCurrentFloor.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.False
                Else
                    btnTapeChartCurrentFloor.Enabled = ComponentFactory.Krypton.Toolkit.ButtonEnabled.True
                End If

                LoadFloorStatusCounts()
            End If


        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(180376), ex.Message, "")
        End Try

    End Sub


    Private Sub GetActiveCellBounds()
        Dim totalHeight As Double, cellTop As Double, cellLeft As Double, cellWidth As Double
        Dim rowIndex As Integer = 0
        Try

            ' The left edge is the grid Left plus the column Position, and 25 pixels are added to
            ' the width.
            cellLeft = _flexGrid.Left + _flexGrid.Column(_flexGrid.ActiveCell.Col).Position
            cellTop = _flexGrid.Top
            cellWidth = _flexGrid.Column(_flexGrid.ActiveCell.Col).Width + 25

            totalHeight = 0
            For rowIndex = 0 To (_flexGrid.Rows - 1)
                ' Only visible rows count. For example, rows of 20, 20 and a hidden 20 give 40.
                If _flexGrid.Row(rowIndex).Visible Then totalHeight += _flexGrid.Row(rowIndex).Height
            Next

        Catch ex As Exception
            AppState.HandleError(Me._errorPrefix & Resources2.StringTable.GetString2(180380), ex.Message, "")
        End Try

    End Sub


End Class
