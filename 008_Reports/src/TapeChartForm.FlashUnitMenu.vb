' Builds the chart's flash-unit context menu and handles clicks on its unit entries.
' BuildFlashUnitMenu fills cmsFlashUnit with up to three groups: fixed area entries from
' _contextMenuLabels, unit entries read from one location query, and department entries read from
' a second query. The unit and department groups each start with a Tag 0 entry. The two Attach
' helpers wire area clicks to RefreshFlashUnits and unit clicks to UnitItem_Click. UnitItem_Click
' clears the other groups' checks, then either selects the Tag 0 entry alone or collects the
' checked unit tags into a comma list that reloads _flashUnitValues and redraws the floor grid.
Imports ZALDETIA.Libraries
Imports ZALDETIA.Libraries.Functions
Imports PRITALOR
Imports ZALDETIA.DAL
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Ribbon
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace

Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub BuildFlashUnitMenu()
        Dim vbDataReader As SqlClient.SqlDataReader
        Dim vbSQLText As String = ""
        Dim FloorWingArea As String = ""
        Dim vbCommand As SqlClient.SqlCommand
        Dim AreaMnu As New KryptonContextMenuHeading
        Dim vbReader As SqlClient.SqlDataReader
        Dim ddl As Dictionary(Of Int32, String)

        Dim vbTempComboBox As KryptonContextMenuSeparator
        ddl = New Dictionary(Of Integer, String)
        vbDataReader = Nothing
        vbReader = Nothing
        vbCommand = Nothing
        Try

            ' Keys 0 to 9 are always added and key 10 only when debug logging is on. The loop
            ' below reads Item(i) for i from 0 to Count - 1, so the keys must stay contiguous from
            ' 0.
            _contextMenuLabels.Add(0, "ALL")
            _contextMenuLabels.Add(1, Replace(Replace("WES", "PHARMACY", AppState.HotelName), "PHARMACY", AppState.AppName))
            _contextMenuLabels.Add(2, Replace(MessageCatalog.GetText(1005, "OPD"), "REG. CLINICS", AppState.AppName))
            _contextMenuLabels.Add(3, Replace(MessageCatalog.GetText(1006, "OPD"), "DEPT. CLINIC", AppState.AppName))
            _contextMenuLabels.Add(4, Replace(MessageCatalog.GetText(1007, "OPD"), "TREATMENT ROOM", AppState.AppName))
            _contextMenuLabels.Add(5, MessageCatalog.GetText(1008, "OPD"))
            _contextMenuLabels.Add(6, MessageCatalog.GetText(1009, "OPD"))
            _contextMenuLabels.Add(7, Replace("WES", "CASUALTY", AppState.AppName))
            _contextMenuLabels.Add(8, Replace("WES", "WARDS", AppState.AppName))
            _contextMenuLabels.Add(9, Replace("WES", "WARD OPERATING THEATRE", AppState.AppName))
            If AppState.IsDebugLogging Then
                _contextMenuLabels.Add(10, Replace("WES", "EMERGENCY ROOM", AppState.AppName))
            End If
            ' Entries show in the order they are added: area heading and area items, then the unit
            ' group, then the department group.
            cmsFlashUnit.Items.Add(_fileHeading)

            With _fileMenuItems
                For i As Integer = 0 To _contextMenuLabels.Count - 1
                    _defaultMenuItem = New KryptonContextMenuItem
                    .Items.Add(_defaultMenuItem)
                    ' The Tag carries the label's key, so the area entry can be identified when it
                    ' is clicked.
                    _defaultMenuItem.Tag = i
                    _defaultMenuItem.Text = _contextMenuLabels.Item(i)
                    AttachAreaItemClick(_defaultMenuItem)
                Next
            End With
            cmsFlashUnit.Items.Add(_fileMenuItems)


            FloorWingArea = Replace("WIN", "UNIT", AppState.AppName)
            vbSQLText = "LAB101: GET ALL LOCATION DETAILS FOR "

            vbCommand = New SqlClient.SqlCommand
            With vbCommand
                .CommandText = vbSQLText
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                vbReader = .ExecuteReader
            End With

            With _editMenuItems
                ' The first unit entry always has Tag 0. UnitItem_Click treats Tag 0 as the
                ' catch-all entry and expects it at index 0.
                _defaultMenuItem = New KryptonContextMenuItem

                .Items.Add(_defaultMenuItem)
                _defaultMenuItem.Tag = 0
                _defaultMenuItem.Text = FloorWingArea
                AttachUnitItemClick(_defaultMenuItem)

                If vbReader.HasRows Then
                    While vbReader.Read()
                        _defaultMenuItem = New KryptonContextMenuItem
                        .Items.Add(_defaultMenuItem)
                        ' InformationCode is kept in the Tag; UnitItem_Click joins these tags into
                        ' the comma list it passes on.
                        _defaultMenuItem.Tag = vbReader.Item("InformationCode")
                        _defaultMenuItem.Text = vbReader.Item("FieldDescription")
                        AttachUnitItemClick(_defaultMenuItem)
                    End While
                End If
            End With

            vbTempComboBox = New KryptonContextMenuSeparator
            vbTempComboBox.Horizontal = False

            ' A count above 1 means the query returned at least one unit. With only the Tag 0
            ' entry, the separator, heading and unit group are all left off the menu.
            If _editMenuItems.Items.Count > 1 Then
                cmsFlashUnit.Items.Add(vbTempComboBox)
                cmsFlashUnit.Items.Add(_editHeading)
                cmsFlashUnit.Items.Add(_editMenuItems)
                _editHeading.Text = "Unit/Ward"
            End If

            _fileHeading.Text = Replace("FLOOR", "GROUND", AppState.AppName)

            ' The first reader has to be closed before the same command and connection run the
            ' department query, since a SqlConnection holds only one open data reader unless MARS
            ' is enabled.
            vbReader.Close()

            Dim ddldefault As New KryptonContextMenuItems
            Dim DepartmentArea As String = Replace(Resources2.StringTable.GetString2(185080), Resources2.StringTable.GetString2(185084), AppState.AppName)
            vbSQLText = "LAB101: GET ALL LOCATION DETAILS FOR Department"
            With vbCommand
                .CommandText = vbSQLText
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                vbDataReader = .ExecuteReader
            End With
            ' Unlike the unit group, the department group, including its Tag 0 entry, is only
            ' built when the query returns rows.
            If vbDataReader.HasRows Then

                With _contextMenuItems
                    _defaultMenuItem = New KryptonContextMenuItem
                    _defaultMenuItem.Tag = 0
                    _defaultMenuItem.Text = DepartmentArea
                    .Items.Add(_defaultMenuItem)
                    AttachFlashUnitClick(_defaultMenuItem)
                    While vbDataReader.Read()
                        _defaultMenuItem = New KryptonContextMenuItem
                        _defaultMenuItem.Tag = vbDataReader.Item("InformationCode")
                        _defaultMenuItem.Text = vbDataReader.Item("FieldDescription")
                        .Items.Add(_defaultMenuItem)
                        AttachFlashUnitClick(_defaultMenuItem)
                    End While
                End With
                vbTempComboBox = New KryptonContextMenuSeparator
                vbTempComboBox.Horizontal = False
                AreaMnu.Text = "Department"
                cmsFlashUnit.Items.Add(vbTempComboBox)
                cmsFlashUnit.Items.Add(AreaMnu)
                cmsFlashUnit.Items.Add(_contextMenuItems)

            End If

            vbDataReader.Close()

        Catch ex As Exception
            ' Calling Close on an already closed SqlDataReader has no effect, so the repeat close
            ' in Finally does not throw.
            If vbReader IsNot Nothing Then vbReader.Close()
            If vbDataReader IsNot Nothing Then vbDataReader.Close()
            AppState.HandleError(Me._errorPrefix & ": " & ex.Source, ex.Message, "")
        Finally
            If vbDataReader IsNot Nothing Then
                vbDataReader.Close()
            End If
            If vbDataReader IsNot Nothing Then
                vbDataReader = Nothing
            End If
            If vbReader IsNot Nothing Then
                vbReader = Nothing
            End If
            If vbCommand IsNot Nothing Then
                vbCommand = Nothing
            End If
        End Try

    End Sub
    Private Sub AttachAreaItemClick(e As Object)
        Try
            ' TryCast returns Nothing for anything that is not a KryptonContextMenuItem. Reaching
            ' .Click on Nothing throws, and that exception is reported rather than passed on.
            AddHandler TryCast(e, KryptonContextMenuItem).Click, New EventHandler(AddressOf RefreshFlashUnits)
        Catch ex As Exception
            AppState.HandleError(Name & ": ", ex.Message, "")
        End Try
    End Sub
    Private Sub AttachUnitItemClick(e As Object)
        Try
            ' Every unit entry, including the Tag 0 catch-all, shares UnitItem_Click.
            AddHandler TryCast(e, KryptonContextMenuItem).Click, New EventHandler(AddressOf UnitItem_Click)
        Catch ex As Exception
            AppState.HandleError(Name & ": ", ex.Message, "")
        End Try
    End Sub

#Region "Subroutine&Functions - Events"
    ''' <summary>
    ''' The parameter names are swapped: e is the clicked menu item and sender is the EventArgs. Tag
    ''' and Checked on e are late bound.
    ''' </summary>
    Public Sub UnitItem_Click(ByVal e As Object, ByVal sender As System.EventArgs)
        Dim MenuItem As KryptonContextMenuItem
        Dim LocationCode As String = ""
        Dim SelectedItemstr As String = ""
        Try
            btnflashUnit.Text = ("Select Unit/Ward")
            btnflashUnit.Tag = UnitFilter.NotSelected

            ' Picking any unit clears every check in the area and department groups, so only unit
            ' entries stay checked.
            For i As Integer = 0 To _fileMenuItems.Items.Count - 1
                MenuItem = _fileMenuItems.Items(i)
                MenuItem.Checked = False
            Next

            For i As Integer = 0 To _contextMenuItems.Items.Count - 1
                MenuItem = _contextMenuItems.Items(i)
                MenuItem.Checked = False
            Next

            ' Val returns 0 for a Tag of 0, and also for any code that does not start with a
            ' digit. Such a unit is therefore handled as the catch-all entry.
            If Val(e.Tag) = 0 Then

                ' The loop starts at 1 to skip the catch-all entry at index 0, which is checked
                ' just after.
                For i As Integer = 1 To _editMenuItems.Items.Count - 1
                    MenuItem = _editMenuItems.Items(i)
                    MenuItem.Checked = False
                Next

                e.Checked = True

                timerFlashUnits.Enabled = False
                ' The timer stays off on this path; it is only turned back on further down, once
                ' specific units have been chosen.
                RefreshFloorGrid(0)
                RefreshByViewMode(e, sender)
                Exit Sub
            End If

            ' Specific units toggle, so several can be checked at once.
            If e.Checked = False Then
                e.Checked = True
            Else
                e.Checked = False
            End If

            ' Checking a specific unit unchecks the catch-all. Each remaining tag is put in front
            ' of the list, so checked tags 12 then 15 in menu order give "15,12".
            For i As Integer = 0 To _editMenuItems.Items.Count - 1
                MenuItem = _editMenuItems.Items(i)
                If MenuItem.Checked Then
                    If MenuItem.Tag = 0 Then
                        MenuItem.Checked = False
                    ElseIf SelectedItemstr = "" Then
                        SelectedItemstr = MenuItem.Tag
                    Else
                        SelectedItemstr = MenuItem.Tag & "," & SelectedItemstr
                    End If
                End If
            Next

            ' If the last unit was just unchecked, the list is empty. Nothing is reloaded, the
            ' grid keeps its previous content, and the catch-all is not rechecked.
            If SelectedItemstr <> "" Then
                ' The timer is held off while _flashUnitValues is replaced and the grid and tab
                ' fonts are redrawn. It is turned back on only after all three steps finish.
                timerFlashUnits.Enabled = False
                _flashUnitValues = New Dictionary(Of Int32, String)
                ' The lookup is filled for the selected unit codes, the current chart index and
                ' the Tag of the floor tab that is selected.
                FillLookupFromDatabase(_flashUnitValues, SelectedItemstr, _chartIndex, tabFloor.SelectedPage.Tag)
                RefreshFloorGrid(0)
                RefreshTabFonts()

                timerFlashUnits.Enabled = True
            End If

        Catch ex As Exception
            AppState.HandleError(Name & ": ", ex.Message, "")
        End Try
    End Sub

#End Region

End Class
