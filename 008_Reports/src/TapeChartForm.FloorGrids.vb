' Builds the per-floor grids of the tape chart and reloads their floor data. BuildFloorGrids first
' fills the tabFloor navigator with pages from tsBuilding.Tag. It then gives each page a hidden
' KryptonDataGridView and a hidden owner-drawn FlexCell Grid, both carrying the page's Tag.
' Afterwards it sets a current-floor button's state. The _flexGrid field ends up holding the grid
' of the last page. Failures in both methods go to AppState.HandleError with _errorPrefix;
' BuildFloorGrids also appends Erl(), the numbered label of the failing step.
Imports System.Data.SqlClient
Imports FlexCell
Imports ComponentFactory.Krypton.Navigator
Imports ComponentFactory.Krypton.Toolkit
Partial Public Class TapeChartForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Each page's Tag must be non-null, since ToString on it names both grids. Some FlexCell
    ''' properties are set twice, and the later value wins: ScrollBars ends Vertical and
    ''' SelectionMode ends ByRow. With Cols = 5 and FixedCols = 4, only one column scrolls. For
    ''' ConfigValue102 of 2 or 3, the matching button is disabled only when the cloud is ready and
    ''' the first tab is selected. Otherwise it is enabled, and other config values leave both
    ''' buttons untouched.
    ''' </summary>
    Private Sub BuildFloorGrids()
        Dim iCount As Integer
1:      Try
2:          _chartRenderer.LoadNavigatorPages(tabFloor, tsBuilding.Tag)

3:          Dim roomGrid As KryptonDataGridView
4:          For iCount = 0 To tabFloor.Pages.Count - 1
5:              roomGrid = New KryptonDataGridView
6:              With roomGrid
7:                  .Name = tabFloor.Pages.Item(iCount).Tag.ToString
8:                  .Tag = tabFloor.Pages.Item(iCount).Tag
9:                  .BorderStyle = System.Windows.Forms.BorderStyle.None
10:                 .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
11:                 .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
12:                 .SelectionMode = DataGridViewSelectionMode.FullRowSelect
13:                 .Dock = DockStyle.Fill
14:                 .Visible = False
15:             End With
16:             SubscribeInputEvents(roomGrid)
17:             AddHandler roomGrid.SelectionChanged, AddressOf RefreshStatusColors
18:             SubscribeGridEvents(roomGrid)
19:             AddHandler roomGrid.ColumnHeaderMouseClick, AddressOf OnColumnHeaderMouseClick
20:             tabFloor.Pages.Item(iCount).Controls.Add(roomGrid)

21:             _flexGrid = New Grid

22:             With _flexGrid
23:                 .Name = Resources2.StringTable.GetString2(176032) + tabFloor.Pages.Item(iCount).Tag.ToString
24:                 .Tag = tabFloor.Pages.Item(iCount).Tag
25:                 .BorderStyle = FlexCell.BorderStyleEnum.None
26:                 .ScrollBars = FlexCell.ScrollBarsEnum.Horizontal
27:                 .SelectionMode = FlexCell.SelectionModeEnum.Free
28:                 .Dock = DockStyle.Fill
29:                 .Visible = False

30:                 .BorderColor = Color.LightGray
31:                 .MultiSelect = False
32:                 .SelectionMode = FlexCell.SelectionModeEnum.ByRow
33:                 .ScrollBars = FlexCell.ScrollBarsEnum.Vertical
34:                 .BackColorBkg = System.Drawing.Color.White
35:                 .SelectionBorderColor = Color.Silver
36:                 .AllowUserResizing = FlexCell.ResizeEnum.None
37:                 .BoldFixedCell = True
38:                 .StartRowNumber = 2
39:                 .Cols = 5
40:                 .FixedRows = 2
41:                 .FixedCols = 4
42:             End With
43:             tabFloor.Pages.Item(iCount).Controls.Add(_flexGrid)
44:             _flexGrid.DrawMode = FlexCell.DrawModeEnum.OwnerDraw
45:             HookGridEvents(_flexGrid)
46:         Next iCount

47:         If AppState.ConfigValue102 = 2 Then
48:             If AppState.IsCloudReady And tabFloor.SelectedIndex = 0 Then
49:                 btnCurrentFloor.Enabled = ButtonEnabled.False
50:             Else
51:                 btnCurrentFloor.Enabled = ButtonEnabled.True
52:             End If
53:         ElseIf AppState.ConfigValue102 = 3 Then
54:             If AppState.IsCloudReady And tabFloor.SelectedIndex = 0 Then
55:                 btnTapeChartCurrentFloor.Enabled = ButtonEnabled.False
56:             Else
57:                 btnTapeChartCurrentFloor.Enabled = ButtonEnabled.True
58:             End If
59:         End If
60:     Catch ex As Exception
61:         AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(176036) & Erl(), ex.Message, "")
62:     End Try

    End Sub

    Private Sub ReloadFloors()
        Try
            ' With no floor pages there is nothing to reload. Exit Sub still runs the Finally
            ' block, which resets the cursor.
            If tabFloor.Pages.Count = 0 Then Exit Sub
            Cursor = Cursors.WaitCursor
            LoadFloorUnits()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(176040), ex.Message, "")
        Finally
            ' The cursor is restored on every exit path, including when LoadFloorUnits throws.
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
