' Builds the unit context menu of the tape chart form and reacts when the user picks from it.
' LoadMenus fills three groups: a fixed list of view modes tagged 0 upward, and two lists read
' from the database, each led by an item tagged 0. A database group is added to the menu only when
' its query returns rows. Picking a view mode checks only that item, clears the other two groups,
' fills a unit map through the chart renderer and passes it to the flash unit service before the
' floor grid and rates are redrawn. Items in the report group toggle instead, and the tags of all
' checked items are joined into one key that loads the lookup given to the same service. The tag
' numbers set in LoadMenus are what HandleUnitItemClick branches on, so the two must change
' together.
#Region "   Imports"
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit
#End Region

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "   Class Level Variables"

#End Region

#Region "   Unit Level Tap Fill Events"

    ''' <summary>
    ''' Adds items to cmsTapChartUnit in display order: the search heading and the view mode group,
    ''' then (if rows exist) a separator, heading and report group, then (if rows exist) a
    ''' separator, heading and the second database group. Each item's Tag is the value the click
    ''' handlers read later.
    ''' </summary>
    Private Sub LoadMenus()
        Dim headingSearch As New KryptonContextMenuHeading
        Dim lconFields As SqlClient.SqlCommand
        Dim lrdFields As SqlClient.SqlDataReader
        Dim lsSQL As String = ""
        Dim headingdisplay As New KryptonContextMenuHeading
        Dim strReplaceThis As String
        Dim strReplaceWithThis As String = ""
        Dim headingRestricted As New KryptonContextMenuHeading

        Dim col As KryptonContextMenuItems
        Dim item As KryptonContextMenuItem

        ' Keys must run 0 to Count-1 with no gaps, because the loop below reads the labels by
        ' position through dicTimeFrame(count).
        Dim dicTimeFrame As New Dictionary(Of Integer, String)
        Dim kcmSep As KryptonContextMenuSeparator
        Dim count As Integer

        lrdFields = Nothing

        Try

            dicTimeFrame.Add(0, Resources2.StringTable.GetString2(185220))
            ' Replace with start 1 and count -1 swaps every occurrence, so this label takes both
            ' the tenant caption and the application name.
            dicTimeFrame.Add(1, Replace(Replace(Resources2.StringTable.GetString2(185224), Resources2.StringTable.GetString2(185228), AppState.TenantCaption, 1, -1), Resources2.StringTable.GetString2(185232), AppState.AppName, 1, -1))
            dicTimeFrame.Add(2, Replace(Localizer.GetText(1005, Resources2.StringTable.GetString2(185236)), Resources2.StringTable.GetString2(185240), AppState.AppName, 1, -1))
            dicTimeFrame.Add(3, Replace(Localizer.GetText(1006, Resources2.StringTable.GetString2(185244)), Resources2.StringTable.GetString2(185248), AppState.AppName, 1, -1))
            dicTimeFrame.Add(4, Replace(Localizer.GetText(1007, Resources2.StringTable.GetString2(185252)), Resources2.StringTable.GetString2(185256), AppState.AppName, 1, -1))
            dicTimeFrame.Add(5, Localizer.GetText(1008, Resources2.StringTable.GetString2(185260)))
            dicTimeFrame.Add(6, Localizer.GetText(1009, Resources2.StringTable.GetString2(185264)))
            dicTimeFrame.Add(7, Replace(Resources2.StringTable.GetString2(185268), Resources2.StringTable.GetString2(185272), AppState.AppName, 1, -1))
            dicTimeFrame.Add(8, Replace(Resources2.StringTable.GetString2(185276), Resources2.StringTable.GetString2(185280), AppState.AppName, 1, -1))
            dicTimeFrame.Add(9, Replace(Resources2.StringTable.GetString2(185284), Resources2.StringTable.GetString2(185288), AppState.AppName, 1, -1))
            ' Key 10 exists only while debug logging is on, matching the branch in
            ' HandleUnitItemClick that loads data for tag 10 only under the same flag.
            If AppState.IsDebugLogging Then
                dicTimeFrame.Add(10, Replace(Resources2.StringTable.GetString2(185292), Resources2.StringTable.GetString2(185296), AppState.AppName, 1, -1))
            End If
            headingSearch.Text = Resources2.StringTable.GetString2(185300)
            Me.cmsTapChartUnit.Items.Add(headingSearch)

            ' Each view mode item gets its key as its Tag, so clicking the fourth item (Tag 3)
            ' makes HandleUnitItemClick call LoadNamesForUnit.
            For count = 0 To dicTimeFrame.Count - 1

                item = New KryptonContextMenuItem
                item.Tag = count
                item.Text = dicTimeFrame(count)
                _folioMenuItems.Items.Add(item)
                BindUnitItemClick(item)
            Next
            ' The placeholder in this caption, and in the search heading above, is swapped for the
            ' application name further down, after both database groups are read. The item objects
            ' are already in the menu, so the later text change still shows.
            btnTapChartViewUnit.Text = Resources2.StringTable.GetString2(185304)
            Me.cmsTapChartUnit.Items.Add(_folioMenuItems)
            ' Caption for the leading report item, which is tagged 0 and means no type filter in
            ' HandleTypeItemClick.
            strReplaceThis = Replace(Resources2.StringTable.GetString2(185308), Resources2.StringTable.GetString2(185312), AppState.AppName, 1, -1)
            lsSQL = Resources2.StringTable.GetString2(185316)
            ' The query text comes from the string table and runs without parameters on the shared
            ' application connection.
            lconFields = New SqlClient.SqlCommand
            With lconFields
                .CommandText = lsSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                lrdFields = .ExecuteReader()
            End With

            ' With no rows, neither the leading item, the separator nor the heading is added, so
            ' the report group stays out of the menu.
            If lrdFields.HasRows Then
                item = New KryptonContextMenuItem
                item.Tag = 0
                item.Text = strReplaceThis
                Me._reportMenuItems.Items.Add(item)
                BindTypeItemClick(item)
                ' Every row becomes one report item. The first named column becomes the Tag that
                ' HandleTypeItemClick joins into its lookup key, and the second becomes the shown
                ' text.
                While lrdFields.Read

                    item = New KryptonContextMenuItem
                    item.Tag = lrdFields(Resources2.StringTable.GetString2(185320))
                    item.Text = CStr(lrdFields(Resources2.StringTable.GetString2(185324)))
                    Me._reportMenuItems.Items.Add(item)
                    BindTypeItemClick(item)
                End While

                'Add Separator
                kcmSep = New KryptonContextMenuSeparator
                ' A vertical separator ahead of the heading marks where the view mode group ends
                ' and the report group begins.
                kcmSep.Horizontal = False
                headingdisplay.Text = Resources2.StringTable.GetString2(185328)
                Me.cmsTapChartUnit.Items.Add(kcmSep)
                Me.cmsTapChartUnit.Items.Add(headingdisplay)

                Me.cmsTapChartUnit.Items.Add(_reportMenuItems)
            End If
            ' The reader must be closed before the next ExecuteReader on the same connection.
            ' Unless multiple active result sets are enabled, an open reader blocks a second one.
            lrdFields.Close()
            headingSearch.Text = Replace(headingSearch.Text, Resources2.StringTable.GetString2(185332), AppState.AppName, 1, -1)
            btnTapChartViewUnit.Text = Replace(btnTapChartViewUnit.Text, Resources2.StringTable.GetString2(185336), AppState.AppName, 1, -1)

            col = New KryptonContextMenuItems
            strReplaceWithThis = Replace(Resources2.StringTable.GetString2(185340), Resources2.StringTable.GetString2(185344), AppState.AppName, 1, -1)
            ' The second query follows the same pattern, but its items are wired through
            ' AttachTapChartUnitClick and collected in _helpMenuItems.
            lsSQL = Resources2.StringTable.GetString2(185348)
            lconFields = New SqlClient.SqlCommand

            With lconFields
                .CommandText = lsSQL
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text

                lrdFields = .ExecuteReader()

            End With

            ' As with the report group, the separator, heading and group are added only when rows
            ' come back.
            If lrdFields.HasRows Then

                item = New KryptonContextMenuItem
                item.Tag = 0
                item.Text = strReplaceWithThis
                Me._helpMenuItems.Items.Add(item)
                AttachTapChartUnitClick(item)
                While lrdFields.Read

                    item = New KryptonContextMenuItem
                    item.Tag = lrdFields(Resources2.StringTable.GetString2(185352))
                    item.Text = CStr(lrdFields(Resources2.StringTable.GetString2(185356)))
                    Me._helpMenuItems.Items.Add(item)
                    AttachTapChartUnitClick(item)
                End While

                ' Add a separator line
                kcmSep = New KryptonContextMenuSeparator
                kcmSep.Horizontal = False
                headingRestricted.Text = Resources2.StringTable.GetString2(185360)

                Me.cmsTapChartUnit.Items.Add(kcmSep)
                Me.cmsTapChartUnit.Items.Add(headingRestricted)
                Me.cmsTapChartUnit.Items.Add(_helpMenuItems)

            End If

            lrdFields.Close()

        Catch ex As System.Exception
            ' The message joins the form's error prefix, a string-table text and the exception
            ' source, so the log shows where the menu build failed.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(185364) & ex.Source, ex.Message, "")
        Finally
            ' A failure partway through can leave a reader open. Closing a reader that is already
            ' closed does nothing, so this is harmless after the normal path.
            If lrdFields IsNot Nothing Then
                lrdFields.Close()
            End If
            lrdFields = Nothing
            lconFields = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Handles the adding of an event handler for each context menu (lcm) item
    ''' </summary>
    Private Sub BindUnitItemClick(ByVal q As Object)
        Try
            ' TryCast yields Nothing for anything that is not a KryptonContextMenuItem, so
            ' AddHandler throws, and the catch passes the error to AppState.HandleError instead of
            ' letting it escape.
            AddHandler TryCast(q, KryptonContextMenuItem).Click, AddressOf HandleUnitItemClick
        Catch ex As System.Exception
            AppState.HandleError(Me.Name & Resources2.StringTable.GetString2(185368), ex.Message, "")
        End Try
    End Sub
#End Region 'Load Unit Tap Fill Events

#Region " User selects an action from the context menu"

    ''' <summary>
    ''' User selects an action from the context menu.
    ''' The tap chart is then filled.
    ''' </summary>
    Public Sub HandleUnitItemClick(ByVal sender As Object, ByVal ea As System.EventArgs)
        ' Clicks that arrive before the form finishes initializing are ignored, so the chart is
        ' not loaded against an incomplete form.
        If Not _isInitialized Then Exit Sub
        Dim FloorerMap As New Dictionary(Of Integer, String)
        Dim item As KryptonContextMenuItem
        Dim iwhile As Integer
        Dim iSaveValue As Integer
        Dim iRemoveValue As Integer
        Try

            ' A view mode and a report or second-group filter cannot be active together, so every
            ' item in those two groups is unchecked first.
            For iSaveValue = 0 To _reportMenuItems.Items.Count - 1
                item = CType(_reportMenuItems.Items(iSaveValue), KryptonContextMenuItem)
                item.Checked = False
            Next
            For iRemoveValue = 0 To _helpMenuItems.Items.Count - 1
                item = CType(_helpMenuItems.Items(iRemoveValue), KryptonContextMenuItem)
                item.Checked = False
            Next
            For iwhile = 0 To _folioMenuItems.Items.Count - 1
                item = CType(_folioMenuItems.Items(iwhile), KryptonContextMenuItem)
                ' Val turns the sender's tag into a number and compares it with each item's
                ' integer tag. Only the matching item ends up checked, and its value and text move
                ' onto the view button.
                If item.Checked And item.Tag <> Val(sender.Tag) Then
                    item.Checked = False
                ElseIf item.Tag = Val(sender.Tag) Then
                    item.Checked = True
                    btnTapChartViewUnit.Tag = Val(sender.Tag)
                    btnTapChartViewUnit.Text = item.Text

                End If

            Next
            ' Unit selection is switched on for every mode except tag 0, which turns it back off
            ' so the chart shows without a unit filter.
            _flashUnitService.UseSelectedUnits(True)
            ' For tag 0, FloorerMap stays empty. A tag with no branch here also leaves the map
            ' empty while selection stays on.
            If Val(sender.Tag) = 0 Then
                _flashUnitService.UseSelectedUnits(False)
            ElseIf Val(sender.Tag) = 1 Then
                _chartRenderer.LoadActiveNames(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 2 Then
                _chartRenderer.LoadNamesByCode(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 3 Then
                _chartRenderer.LoadNamesForUnit(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 4 Then
                _chartRenderer.LoadPendingNames(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 5 Then
                ' Tags 5 and 6 share one loader and differ only in the final argument, 1 or 0.
                _chartRenderer.LoadNamesByRange(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag, 1)
            ElseIf Val(sender.Tag) = 6 Then
                _chartRenderer.LoadNamesByRange(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag, 0)
            ElseIf Val(sender.Tag) = 7 Then
                _chartRenderer.LoadNamesByFilter(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 8 Then
                _chartRenderer.LoadAuthorizedNames(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 9 Then
                _chartRenderer.LoadCategoryNames(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
            ElseIf Val(sender.Tag) = 10 Then
                If AppState.IsDebugLogging Then
                    _chartRenderer.LoadNamesByDateFilter(FloorerMap, _chartIndex, tabFloor.SelectedPage.Tag)
                End If

            End If

            ' The map filled by the chosen loader, keyed by integer, is handed to the service
            ' before the grid is rebuilt, so the refreshed chart reads the new selection.
            _flashUnitService.SelectedUnits(FloorerMap)

            ' The order matters: the grid is cleared, reloaded with the service's selection, and
            ' then rates are refreshed with the original click arguments.
            RefreshFloorGrid(0)
            LoadFloorGrid()
            RefreshRates(sender, ea)
        Catch ex As System.Exception
            AppState.HandleError(Me.Name & Resources2.StringTable.GetString2(185428), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the click event handler of a display context menu item.
    ''' </summary>
    Private Sub BindTypeItemClick(ByVal q As Object)
        Try
            AddHandler TryCast(q, KryptonContextMenuItem).Click, AddressOf HandleTypeItemClick
        Catch ex As System.Exception
            AppState.HandleError(Me.Name & Resources2.StringTable.GetString2(185432), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' User selects an action from the context menu.
    ''' The tap chart is then filled.
    ''' </summary>
    Public Sub HandleTypeItemClick(ByVal sender As Object, ByVal ea As System.EventArgs)
        Dim item As KryptonContextMenuItem
        Dim strPane As String
        Dim iRestrictedPanes As Integer
        Dim strTemp As String = ""
        strPane = ""

        Try
            ' Choosing a report type replaces any view mode, so the button caption is reset and
            ' the view mode and second groups are cleared before the report group is handled.
            btnTapChartViewUnit.Text = Resources2.StringTable.GetString2(185436)
            ' Unselect any other control, either view or other restricted panes
            For iRestrictedPanes = 0 To _folioMenuItems.Items.Count - 1
                item = CType(_folioMenuItems.Items(iRestrictedPanes), KryptonContextMenuItem)
                item.Checked = False
            Next
            For iRestrictedPanes = 0 To _helpMenuItems.Items.Count - 1
                item = CType(_helpMenuItems.Items(iRestrictedPanes), KryptonContextMenuItem)
                item.Checked = False
            Next

            ' The leading item (Tag 0) clears every real type from index 1 up, checks itself and
            ' switches unit selection off before redrawing, which ends the filter.
            If Val(sender.Tag) = 0 Then
                For iRestrictedPanes = 1 To _reportMenuItems.Items.Count - 1
                    item = CType(_reportMenuItems.Items(iRestrictedPanes), KryptonContextMenuItem)
                    item.Checked = False
                Next
                sender.Checked = True
                _flashUnitService.UseSelectedUnits(False)
                RefreshByViewMode(sender, ea)
                Exit Sub

            ElseIf sender.Checked = False Then
                sender.Checked = True
            Else
                sender.Checked = False
            End If
            ' Walks the report group to build the key. A checked leading item is unchecked and
            ' skipped, so picking a real type always ends the no-filter choice.
            For iRestrictedPanes = 0 To _reportMenuItems.Items.Count - 1
                item = CType(_reportMenuItems.Items(iRestrictedPanes), KryptonContextMenuItem)
                If item.Checked Then
                    If item.Tag = 0 Then
                        item.Checked = False
                        Continue For
                    End If
                    If strTemp = "" Then
                        strTemp = CStr(item.Tag)
                    Else
                        ' Each new tag goes in front of the string, so types tagged 5 then 9 in
                        ' menu order give "9", the string-table separator, then "5".
                        strTemp = (item.Tag & Resources2.StringTable.GetString2(185460) & strTemp)
                    End If
                End If
            Next


            ' When the last type has just been unchecked, the key is empty, so the service is not
            ' updated and no redraw runs. The chart keeps its previous filter.
            If strTemp <> "" Then
                ' A new dictionary is built on every pass, so the service never receives entries
                ' left from an earlier selection.
                _flashUnitValues = New Dictionary(Of Integer, String)
                FillLookupFromDatabase(_flashUnitValues, strTemp, _chartIndex, tabFloor.SelectedPage.Tag)
                _flashUnitService.SelectedUnits(_flashUnitValues)
                _flashUnitService.UseSelectedUnits(True)

                RefreshByViewMode(sender, ea)

            End If

        Catch ex As System.Exception
            AppState.HandleError(Me.Name & Resources2.StringTable.GetString2(185464), ex.Message, "")
        End Try
    End Sub


#End Region

#Region " Choose a Restricted Pane Filter Context Menu "

    Private Sub btnBusinessSourceCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBusinessSourceCategory.Click
        Dim PF As BusinessSourceForm
        Try
            HandleReportClick(sender, e)
            PF = My.Forms.BusinessSourceForm
            ' ShowDialog blocks until the business source dialog closes, so the reset of the
            ' default instance below runs only after the user is done with it.
            PF.ShowDialog()
            ' Assigning Nothing to the My.Forms default instance disposes it, so the next open
            ' gets a new BusinessSourceForm. Forms shown with ShowDialog are not disposed when they
            ' close.
            My.Forms.BusinessSourceForm = Nothing
            PF = Nothing
        Catch ex As System.Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(185468), ex.Message, "")
        End Try

    End Sub

#End Region
End Class
