' Sets up the floor plan window: it creates the data helpers, loads settings, configures the
' ribbon and menus from GlobalState values, and decides which optional buttons and timers are
' active. The building list comes from the shared GlobalState command and reader into the
' tsBuilding drop-down. The selected item's Tag then drives BuildFloorTabs, which makes one hidden
' grid per floor tab and then fills the view through RefreshFloorView. The order of calls is
' InitializeView, LoadBuildingMenu, BuildFloorTabs, RefreshFloorView. Every method logs its
' exceptions through GlobalState.LogError and does not rethrow them.
Imports ZALDETIA.Libraries
Imports ComponentFactory.Krypton.Toolkit
Imports App.Localization

Partial Public Class FloorPlanForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' The three helper objects are created before anything else, because later steps such as
    ''' BuildFloorTabs call _floorLayoutStore. An exception at any step skips all the steps after it
    ''' and leaves the form partly set up.
    ''' </summary>
    Private Sub InitializeView()

        Try
            _floorLayoutStore = New RecordGateway
            _gridLayout = New UnitModel
            _settingsStore = New ValueTable

            _currentFloorId = 0
            LoadSettings()

            ribbonFDC.SelectedTab = rtabProperty
            ribbonFDC.AllowMinimizedChange = False

            _selectedButton = New GlassButton

            InitializeDesignerLayout()

            GlobalState.LoadSettings()
            GlobalState.LoadTrialDaysRemaining()
            GlobalState.LoadTrialDaysGrace()
            ReplaceButtonLabels()
            SetRibbonTooltipTitles()

            LoadBuildingMenu()

            mnuListView.Checked = False
            mnuUnitView.Checked = False

            ' Both view menu items were cleared just above. So MinimumVersion 1 checks only unit
            ' view, 2 or 3 checks only list view, and any other value leaves both unchecked.
            Select Case GlobalState.MinimumVersion
                Case 1
                    mnuUnitView.Checked = True

                    btnUnitView.Text = Replace(ProcessMemoryHelper.ResolveName(44316), ProcessMemoryHelper.ResolveName(44320), GlobalState.PropertyUnitText)

                Case 2, 3

                    btnUnitView.Text = Replace(ProcessMemoryHelper.ResolveName(44324), ProcessMemoryHelper.ResolveName(44328), GlobalState.PropertyUnitText)
                    mnuListView.Checked = True


            End Select

            BuildGridSizeMenu()

            WireLabelMouseEvents()
            RefreshViewMode()
            ' When LicenseType is empty, the caption extra shows AppSettings.ProductVersion;
            ' otherwise it shows the license text itself.
            Me.TextExtra = IIf(GlobalState.LicenseType = "", AppSettings.ProductVersion, GlobalState.LicenseType)
            lblCompanyName.Text = IIf(GlobalState.LicenseType = "", AppSettings.ProductVersion, Replace(GlobalState.LicenseType, ProcessMemoryHelper.ResolveName(44332), ProcessMemoryHelper.ResolveName(44336)))

            ApplyPermissions()

            ' The dates are compared as formatted display strings, so the grid shows only when
            ' both dates produce the same text.
            If RegionalFormats.FormatDisplayDate(CStr(GlobalState.EndDate), False) = RegionalFormats.FormatDisplayDate(CStr(GlobalState.StartDate), False) Then
                _gridVisible = True
            Else
                _gridVisible = False
            End If

            mnuShowGrid.Checked = _gridVisible
            AddHandler Me.pnlMain.Paint, AddressOf OnFloorPaint
            System.Windows.Forms.Application.DoEvents()

            'display rental package
            If GlobalState.BusinessType = 2 Or GlobalState.BusinessType = 1 Then
                btnRentalPackage.Visible = True
            Else
                btnRentalPackage.Visible = False
            End If


            ' The network timer runs only for service types 128 or 256, and its interval is set
            ' only in that case.
            timerNetwork.Enabled = IIf(GlobalState.DatabaseServiceType = 128 Or GlobalState.DatabaseServiceType = 256, True, False)
            If timerNetwork.Enabled Then
                timerNetwork.Interval = CInt(GlobalState.RegistryTimeoutMs)
            End If

            ' These rate controls are hidden whatever the settings are.
            btnUnitRate.Visible = False
            rgroupPropertyRate_Sep1.Visible = False
            btnRangeRateOperation.Visible = False
            KryptonRibbonGroupSeparator6.Visible = False
        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44340), ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Each row read becomes one drop-down item: one column gives the text and another gives the
    ''' Tag. The first item becomes the current building unless IsRefreshing is set.
    ''' </summary>
    Public Sub LoadBuildingMenu()
        Dim lsSQL As String = ""
        Dim iRow As Integer
        Dim iIndex As Integer


        Try
            _isBuildingChanging = True

            lsSQL = ProcessMemoryHelper.ResolveName(44344)

            With GlobalState.DatabaseCommand
                .CommandType = CommandType.Text
                .Connection = GlobalState.DatabaseConnection
                .CommandText = lsSQL
                GlobalState.DatabaseReader = .ExecuteReader

            End With

            ' When the query returns no rows, the old items are not cleared and may still be used
            ' below. Each item is fixed at 147 by 22, so for example 5 rows give a drop-down
            ' height of 5 × 22 + 4 = 114.
            With tsBuilding
                If GlobalState.DatabaseReader.HasRows Then
                    iIndex = 0
                    .DropDownItems.Clear()
                    While GlobalState.DatabaseReader.Read
                        .DropDownItems.Add(GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(44352)))
                        .DropDownItems(iIndex).Tag = GlobalState.DatabaseReader(ProcessMemoryHelper.ResolveName(44356))
                        .DropDownItems(iIndex).AutoSize = False
                        .DropDownItems(iIndex).Width = 147
                        .DropDownItems(iIndex).Height = 22

                        .DropDown.AutoSize = False

                        iIndex += 1
                    End While

                    iRow = .DropDownItems(0).Height
                    .DropDown.Height = (.DropDownItems.Count * iRow) + 4
                    .DropDown.Width = 147
                End If
                ' The shared reader is closed before BuildFloorTabs runs, so it is not left open
                ' during the later steps.
                GlobalState.DatabaseReader.Close()

                ' The floor tabs are rebuilt in both branches, even when there are no buildings.
                ' During a refresh, the current building's text and Tag are kept.
                If .DropDownItems.Count > 0 Then
                    If Not IsRefreshing Then
                        .Text = .DropDownItems(0).Text
                        .Tag = .DropDownItems(0).Tag
                    End If

                    BuildFloorTabs()
                Else
                    BuildFloorTabs()
                End If
            End With

        Catch ex As Exception
            ' The reader is closed only if it was opened and is still open, so a failure before
            ' ExecuteReader does not cause a second error here.
            If GlobalState.DatabaseReader IsNot Nothing AndAlso Not GlobalState.DatabaseReader.IsClosed Then
                GlobalState.DatabaseReader.Close()
            End If
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(44360), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each floor tab gets its own grid, named after the tab's Tag. The eight corner and edge
    ''' labels go only onto the first tab. When MinimumVersion is 2, the saved floor index is
    ''' restored, and -1 falls back to tab 0.
    ''' </summary>
    Private Sub BuildFloorTabs()
        ' The exception variable is declared here because the handler uses the Catch exErr form
        ' without As.
        Dim exErr As Exception

        Dim i As Integer

1:
2:
        ' The numeric line labels inside this block let Erl() in the handler report the last label
        ' reached before a failure.
        Try

3:          _floorLayoutStore.FillFloorTabs(tabFloor, tsBuilding.Tag)

4:          For i = 0 To tabFloor.TabPages.Count - 1
5:              Dim tmpDataGrid As New KryptonDataGridView
6:              Dim tcu As KryptonDataGridView = tmpDataGrid

                ' The name uses Tag.ToString, so every tab needs a non-null Tag. The grid starts
                ' hidden and fills the tab.
                With tcu
7:                  .Name = tabFloor.TabPages(i).Tag.ToString
8:                  .Tag = tabFloor.TabPages(i).Tag
9:                  .BorderStyle = BorderStyle.None
10:                 .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
11:                 .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
12:                 .SelectionMode = DataGridViewSelectionMode.FullRowSelect

13:                 .BringToFront()
14:                 .Dock = DockStyle.Fill
15:                 .Visible = False
                End With
16:             tcu = Nothing


17:             WireGridEvents(tmpDataGrid)
18:             tabFloor.TabPages(i).Controls.Add(tmpDataGrid)


19:
            Next

20:         If tabFloor.TabPages.Count > 0 Then

21:             With tabFloor.TabPages(0).Controls
22:                 .Add(LabelTopLeft)
23:                 .Add(CenterLeftLabel)
24:                 .Add(BottomLeftHandle)
25:                 .Add(LabelTopMiddle)
26:                 .Add(BottomMiddleHandle)
27:                 .Add(LabelTopRight)
28:                 .Add(CenterRightLabel)
29:                 .Add(BottomRightHandle)
30:
                End With
31:
            End If

32:         RefreshFloorView()

33:         _firstTabHidden = False

34:         RefreshViewMode()

35:         If GlobalState.MinimumVersion = 2 Then
36:             tabFloor.SelectedIndex = IIf(_currentFloorId2 = -1, 0, _currentFloorId2)
37:
            End If

38:
        Catch exErr
39:         GlobalState.LogError(ProcessMemoryHelper.ResolveName(44364) & Erl(), exErr.Message, "")
40:
        End Try

    End Sub

    ''' <summary>
    ''' With zero floor tabs this does nothing; otherwise it loads the room buttons for the current
    ''' tabs.
    ''' </summary>
    Private Sub RefreshFloorView()
        Try

            If tabFloor.TabPages.Count = 0 Then
                Exit Sub
            End If


            LoadRoomButtons()
        Catch ex As Exception
            GlobalState.LogError(ProcessMemoryHelper.ResolveName(44368), ex.Message, "")

        End Try
    End Sub

End Class
