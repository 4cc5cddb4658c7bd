' Applies a numeric code, read from whatever object raised the event, to the tape chart's floor
' view. RefreshFlashUnits clears the check marks on the edit and context menus and makes the file
' menu's checks follow the code. It then refreshes the floor grid and either stops timerFlashUnits
' or loads a dictionary of page titles through _chartRenderer. Depending on
' AppState.ConfigValue102, those titles either become unit buttons with the timer started or
' filter the rows of the selected page's grid. The shared _pageTitles dictionary is recreated
' before each load, and the remaining click handlers only open context menus under their buttons.
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' The sender is late-bound: its property, named by a string-table entry, is read with
    ''' CallByName and converted with Val. A non-numeric value therefore yields 0 and takes the
    ''' timer-off path.
    ''' </summary>
    Public Sub RefreshFlashUnits(sender As Object, e As EventArgs)
        ' Events can fire while the form is still being built; until _isInitialized is set,
        ' nothing is touched.
        If Not _isInitialized Then Exit Sub
        Try
            Dim item As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
            Dim gdv As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
            ' Resets _flashStep before a new selection is applied.
            _flashStep = 0
            ' Every edit-menu and context-menu item loses its check, so only the file menu keeps a
            ' checked item afterwards.
            For i As Integer = 0 To _editMenuItems.Items.Count - 1
                item = _editMenuItems.Items(i)
                item.Checked = False
            Next
            For i As Integer = 0 To _contextMenuItems.Items.Count - 1
                item = _contextMenuItems.Items(i)
                item.Checked = False
            Next
            ' Makes the file menu act like a radio group. A checked item whose Tag differs from
            ' the sender's code is unchecked, and the item whose Tag equals the code is checked.
            ' Example: code 3 unchecks a checked item tagged 5 and checks the item tagged 3.
            For i As Integer = 0 To _fileMenuItems.Items.Count - 1
                item = _fileMenuItems.Items(i)
                If item.Checked And item.Tag <> Val(CallByName(sender, Resources2.StringTable.GetString2(185148), CallType.Get)) Then
                    item.Checked = False
                Else
                    If item.Tag = Val(CallByName(sender, Resources2.StringTable.GetString2(185152), CallType.Get)) Then
                        item.Checked = True
                        ' The matching item's code and caption are copied to btnflashUnit, so the
                        ' button shows the current selection.
                        Me.btnflashUnit.Tag = Val(CallByName(sender, Resources2.StringTable.GetString2(185156), CallType.Get))
                        btnflashUnit.Text = item.Text
                    End If
                End If
            Next
            ' The grid is refreshed in mode 0 before any selection-specific loading. The code-1
            ' branch with ConfigValue102 = 2 refreshes it again in mode 1.
            RefreshFloorGrid(0)
            ' The sender's property is read again for each comparison, and the first matching code
            ' wins. Code 0 only stops the flashing timer. Codes 1 to 9 each pick a different
            ' renderer loader. Code 10 is honoured only while AppState.IsDebugLogging is set.
            If Val(CallByName(sender, Resources2.StringTable.GetString2(185160), CallType.Get)) = 0 Then
                timerFlashUnits.Enabled = False
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185164), CallType.Get)) = 1 Then
                ' ConfigValue102 = 1 turns the loaded titles into unit buttons and starts the
                ' flash timer. A value of 2 works on the grid instead, and 3 does nothing.
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        ' The selected page's Tag must convert to an Integer. If no page is
                        ' selected or the Tag is not numeric, the exception goes to the Catch
                        ' block and the log command below is skipped.
                        _chartRenderer.LoadActiveNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        RefreshFloorGrid(1)
                    Case 3
                End Select

            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185168), CallType.Get)) = 2 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadNamesByCode(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        ' The grid is looked up in the selected page's Controls by a key equal to
                        ' the page's Tag text, so each page's grid must carry that Tag text as its
                        ' key.
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadNamesByCode(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        ' In grid mode the timer state is left as it was; only the rows of the
                        ' found grid are filtered against the fresh titles.
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185172), CallType.Get)) = 3 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadNamesForUnit(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadNamesForUnit(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185176), CallType.Get)) = 4 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadPendingNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadPendingNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185180), CallType.Get)) = 5 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        ' Codes 5 and 6 share LoadNamesByRange and differ only in the last
                        ' argument: 1 for code 5, 0 for code 6.
                        _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)), 1)
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True

                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)), 1)
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185184), CallType.Get)) = 6 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)), 0)
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True

                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadNamesByRange(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)), 0)
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185188), CallType.Get)) = 7 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadNamesByFilter(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadNamesByFilter(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185192), CallType.Get)) = 8 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadAuthorizedNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadAuthorizedNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185196), CallType.Get)) = 9 Then
                Select Case AppState.ConfigValue102
                    Case 1
                        _pageTitles = New Dictionary(Of Integer, String)
                        _chartRenderer.LoadCategoryNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        CreateUnitButtons()
                        timerFlashUnits.Enabled = True
                    Case 2
                        _pageTitles = New Dictionary(Of Integer, String)
                        gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                        _chartRenderer.LoadCategoryNames(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                        _chartRenderer.FilterGridRows(_pageTitles, gdv)
                    Case 3
                End Select
            ElseIf Val(CallByName(sender, Resources2.StringTable.GetString2(185200), CallType.Get)) = 10 Then
                ' Code 10 with IsDebugLogging off falls through with no loading and no timer
                ' change, but still reaches the command below.
                If AppState.IsDebugLogging Then
                    Select Case AppState.ConfigValue102
                        Case 1
                            _pageTitles = New Dictionary(Of Integer, String)
                            _chartRenderer.LoadNamesByDateFilter(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                            CreateUnitButtons()
                            timerFlashUnits.Enabled = True
                        Case 2
                            _pageTitles = New Dictionary(Of Integer, String)
                            gdv = tabFloor.SelectedPage.Controls(tabFloor.SelectedPage.Tag.ToString)
                            _chartRenderer.LoadNamesByDateFilter(_pageTitles, _chartIndex, (CInt(tabFloor.SelectedPage.Tag)))
                            _chartRenderer.FilterGridRows(_pageTitles, gdv)
                        Case 3
                    End Select
                End If
            End If
            ' Drops the local reference to the grid once filtering is done.
            gdv = Nothing
            ' Builds a command text from string-table fragments, the sender's property and
            ' AppState.ClientModuleId, then runs it through DatabaseModule.ExecuteCommand. It runs
            ' after every non-failing call, including the code-0 path. The trailing "" adds
            ' nothing to the text.
            Dim msg As String = Resources2.StringTable.GetString2(185204) & CallByName(sender, Resources2.StringTable.GetString2(185208), CallType.Get) & Resources2.StringTable.GetString2(185212) & AppState.ClientModuleId & ""
            DatabaseModule.ExecuteCommand(msg)
        Catch ex As Exception
            ' Any failure is reported with the form name plus a string-table suffix, then the
            ' method returns; steps after the failing one do not run.
            AppState.HandleError(Me.Name & Resources2.StringTable.GetString2(185216), ex.Message, "")
        End Try
    End Sub


#Region "Flash Unit"
    ''' <summary>
    ''' Opens cmsFlashUnit with its left edge aligned to btnflashUnit and placed below it. Choosing
    ''' an item there is what eventually sets the button's Tag and Text in RefreshFlashUnits.
    ''' </summary>
    Private Sub ShowFlashUnitMenu(ByVal sender As Object, ByVal e As EventArgs) Handles btnflashUnit.Click
        cmsFlashUnit.Show(btnflashUnit, ComponentFactory.Krypton.Toolkit.KryptonContextMenuPositionH.Left, ComponentFactory.Krypton.Toolkit.KryptonContextMenuPositionV.Bottom)
    End Sub
#End Region


#Region "Tap Chart Unit"
    ''' <summary>
    ''' Opens cmsTapChartUnit in the same position relative to btnTapChartViewUnit: left-aligned and
    ''' below the button.
    ''' </summary>
    Private Sub ShowTapChartUnitMenu(ByVal sender As Object, ByVal e As EventArgs) Handles btnTapChartViewUnit.Click
        cmsTapChartUnit.Show(btnTapChartViewUnit, ComponentFactory.Krypton.Toolkit.KryptonContextMenuPositionH.Left, ComponentFactory.Krypton.Toolkit.KryptonContextMenuPositionV.Bottom)
    End Sub


#End Region

End Class
