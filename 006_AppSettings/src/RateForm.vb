' Shows a rate grid that the user can filter by building, floor, unit type, unit and business
' source, and edit in place. Load fills the heading labels, then the grid through a
' SheetController, then the filter combos, and finally runs the same filter pass as the GO button.
' The combos cascade: building refreshes floors, unit types and units; floor refreshes unit types
' and units; unit type refreshes units. The grid is not refiltered until GO is clicked. Each
' edited cell is written back through the controller when the cell is left, and a flagged row can
' push percentage shares of its new value into the rows below it.
Imports App.Core

Partial Public Class RateForm
    ''' <summary>
    ''' Set false at the start of Load and true once heading, grid and combos are filled; no code in
    ''' this class reads it.
    ''' </summary>
    Private blnShown As Boolean
    ''' <summary>
    ''' Created in Load before LoadGrid, so every cell handler assumes it exists; every edited
    ''' value, typed or cascaded, goes back through its SetPrimaryValue.
    ''' </summary>
    Private cFlx As SheetController
    ''' <summary>
    ''' A fresh GUID is generated in LoadControls on each load, and it is passed with
    ''' FILE_GRID_LAYOUT to SaveValue when the form closes.
    ''' </summary>
    Private strGUID As String
    ''' <summary>
    ''' Set to 20 in the constructor, which matches column 20, the highest column the cell handlers
    ''' read.
    ''' </summary>
    Private nCol As Integer
    ' The name the grid layout is saved under, the row labels of column 13 and the error-source
    ' separator: their texts are not in the repo.
    Private Const FILE_GRID_LAYOUT As String = ""
    Private Const lblBuildingSetting As String = ""
    Private Const lblFloorSetting As String = ""
    Private Const lblUnitTypeSetting As String = ""
    Private Const lblUnitSetting As String = ""
    Private Const lblMinUnitSetting As String = ""
    Private Const lblMaxUnitSetting As String = ""
    Private Const lblMonthlySetting As String = ""
    Private Const lblWeeklySetting As String = ""
    Private Const lblNightlySetting As String = ""
    ''' <summary>
    ''' Joins the form name or caption to the method name when building the error source at the
    ''' LeaveCell and LoadHeading log calls.
    ''' </summary>
    Private Const strFunctionName As String = "."

    Public Sub New()
        ' Assigned before InitializeComponent, so the value is already in place while the designer
        ' code runs.
        nCol = 20 ' Column Count
        ' Call Designer
        InitializeComponent()
    End Sub

    Private Sub Maintenance_Rate_BulkUpdate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Maintenance_Rate_BulkUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Save Grid Layout
        DataAccess.SaveValue(FILE_GRID_LAYOUT, strGUID)

    End Sub

    ''' <summary>
    ''' The order matters: the combos must be bound before btnGO_Click, because UpdateGrid compares
    ''' each row's hidden cells against their selected values.
    ''' </summary>
    Private Sub Maintenance_Rate_BulkUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            'Initialize Variables
            blnShown = False
            ' Takes the icon from the default instance of FloorPlanForm.
            Me.Icon = My.Forms.FloorPlanForm.Icon ' Load Icon from MDI Parent
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Initialize FlexCell Grid
            cFlx = New SheetController()
            ' Set before LoadGrid so the controller is configured before it fills flxgdRate.
            cFlx.DetailMode = True

            'set up heading
            LoadHeading()

            'Setup Grid
            LoadGrid()

            'setup controls
            LoadControls()

            'Display window
            blnShown = True

            'Display Initial Info
            btnGO_Click(sender, e)

        Catch ex As Exception
            ' Any failure is only logged, so the form can open with the grid or combos partly
            ' filled.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Binding runs in dependency order: LoadFloorInfo reads the building selection,
    ''' LoadBuildingInfo reads building and floor, and LoadUnitInfo reads building, floor and unit
    ''' type.
    ''' </summary>
    Private Sub LoadControls()
        Dim strCommand As String
        Dim ex As Exception
        Try

            ' Load Grid GUID
            strGUID = System.Guid.NewGuid.ToString
            'load the combo boxes
            strCommand = "Business Source"
            DataAccess.BindDataGridView(strCommand, cboBusinessSource, False, False)
            ' Preselects the first business source, because UpdateGrid compares rows against this
            ' combo's SelectedValue with no All option.
            If cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedIndex = 0
            End If

            strCommand = "Buildings"
            DataAccess.BindDataGridView(strCommand, cboBuilding, False, False)

            LoadFloorInfo()

            LoadBuildingInfo()

            LoadUnitInfo()


        Catch ex
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the unit list from whichever filters are active. For example, building 3 with no
    ''' floor or type chosen gives "(Select 0 as ID, '== All == ' as ShortDesc union Units where 1 =
    ''' 1 and Floor_ID in(Select Floor_ID from Floors where Building_ID = 3))". The leading "1 = 1"
    ''' lets every later clause start with "and".
    ''' </summary>
    Private Sub LoadUnitInfo()

        Dim strCommand As String = "Units where 1 = 1"
        If cboBuilding.SelectedIndex > -1 Then
            strCommand = strCommand & " and Floor_ID in(Select Floor_ID from Floors where Building_ID = " & cboBuilding.SelectedValue & ")"
        End If

        ' Index 0 is treated as no floor filter. The All row (value -1) from LoadFloorInfo adds
        ' only a no-op clause, so the building clause alone limits the units.
        If cboFloor.SelectedIndex > 0 Then
            If cboFloor.SelectedValue = -1 Then
                strCommand = strCommand & " and 1 = 1"
            Else
                strCommand = strCommand & " and Floor_ID = " & cboFloor.SelectedValue & " "
            End If
        End If

        ' Index 0 is treated as the All row here too, so only a real unit type narrows the list.
        If cboUnitType.SelectedIndex > 0 Then
            strCommand = strCommand & " and Unit_Type_ID = " & cboUnitType.SelectedValue & " "
        End If
        ' Prepends an All row with ID 0, which this form treats as index 0 of cboUnit when
        ' UpdateGrid checks SelectedIndex > 0.
        strCommand = "(Select 0 as ID, '== All == ' as ShortDesc union " & strCommand
        strCommand = strCommand & ")"
        DataAccess.BindDataSource(strCommand, cboUnit, False)

    End Sub
    ''' <summary>
    ''' Fills cboUnitType with the unit types that have units in the selected building, narrowed to
    ''' the selected floor when one is chosen.
    ''' </summary>
    Private Sub LoadBuildingInfo()
        Dim strCommand As String = ""

        Try

            ' The floor clause is built first because it is spliced into the middle of the larger
            ' query below, and each of its forms ends in "and".
            If cboFloor.SelectedIndex > 0 Then
                If cboFloor.SelectedValue = -1 Then
                    strCommand = strCommand & "  1 = 1 and"
                Else
                    strCommand = strCommand & "  Floor_ID = " & cboFloor.SelectedValue & " and"
                End If
            End If
            ' The trailing " 1 = 1" closes whatever precedes it. With floor 7 the inner filter
            ' reads "Building_ID = 2) and  Floor_ID = 7 and 1 = 1"; with no floor it reads
            ' "Building_ID = 2) and 1 = 1".
            strCommand = "Select Unit_Type_ID as ID," & _
                    " ShortDesc" & _
                    " from lut_Unit_Type where Unit_Type_ID in" & _
                    "(Select Unit_Type_ID from Units" & _
                    " where Floor_ID in(Select Floor_ID from Floors where Building_ID = " & cboBuilding.SelectedValue & ") and" & "" & _
                    strCommand & " 1 = 1" & ")" & " " & " "

            ' Adds an All row with ID 0. UpdateGrid skips the unit type test when SelectedValue is
            ' 0 or less.
            strCommand = "(Select 0 as ID, '== All == ' as ShortDesc union " & strCommand
            strCommand = strCommand & ")"
            DataAccess.BindDataGridView(strCommand, cboUnitType, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub
    ''' <summary>
    ''' Lists the floors of the selected building, showing at most the last 10 characters of
    ''' Floor_Name. It also adds an All row with ID -1, which UpdateGrid and LoadUnitInfo treat as
    ''' no floor filter.
    ''' </summary>
    Private Sub LoadFloorInfo()

        Dim strCommand As String = ""

        Try

            strCommand = "Select Floor_ID as ID," & _
                                        " Right(Floor_Name, 10) as ShortDesc" & _
                                        " from Floors" & _
                                        " where Building_ID = " & cboBuilding.SelectedValue & " " & " and 1 = 1" & " "
            strCommand = "Select -1 as ID, '== All == ' as ShortDesc union " & strCommand

            ' The text is appended after the union, so these conditions extend the WHERE clause of
            ' the Floors select and do not affect the All row.
            If GlobalState.IsOptionEnabled Then
                ' Doubling apostrophes keeps the property text inside the single-quoted literal.
                strCommand = strCommand & " and Floor_No = '" & Replace(GlobalState.PropertyUnitText, "'", "''") & "'"
                strCommand = strCommand & " and Building_ID = " & cboBuilding.SelectedValue & " "
            End If
            DataAccess.BindDataGridView(strCommand, cboFloor, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Hides every data row that does not match the current filters. Each row carries its keys in
    ''' hidden columns: 8 unit text, 9 unit type ID, 10 floor ID, 11 building ID, 12 business source
    ''' ID and 13 row label.
    ''' </summary>
    Private Sub UpdateGrid()
        Dim ssID As String, sType As String
        Dim bplx As Boolean
        Dim CellID As Integer
        Dim dbValue As Integer
        Dim IDValue As Integer
        Dim BusinessID As Integer
        Try
            With flxgdRate

                ' Row 0 is the header, so the filter starts at row 1.
                For nRow As Integer = 1 To .Rows - 1
                    ssID = .Cell(nRow, 13).Text
                    ' Val turns empty or non-numeric cell text into 0, and a 0 never matches a
                    ' real ID.
                    CellID = Val(.Cell(nRow, 9).Text)
                    sType = .Cell(nRow, 8).Text

                    IDValue = Val(.Cell(nRow, 10).Text)
                    dbValue = Val(.Cell(nRow, 11).Text)
                    BusinessID = Val(.Cell(nRow, 12).Text)
                    bplx = True
                    ' The building must always match, because cboBuilding has no All row.
                    If dbValue = cboBuilding.SelectedValue Then
                    Else
                        bplx = False
                    End If


                    ' The floor filter is applied only when the selected floor value is not the All row (-1).
                    If cboFloor.SelectedValue <> -1 Then


                        If IDValue = cboFloor.SelectedValue Then

                        Else
                            bplx = False
                        End If
                    End If
                    ' The test uses SelectedValue > 0, so the All row with ID 0 disables it.
                    If cboUnitType.SelectedValue > 0 Then
                        If CellID = cboUnitType.SelectedValue Then

                        Else
                            bplx = False

                        End If
                    End If

                    If cboUnit.SelectedIndex > 0 Then
                        ' Units are matched by display text, not by ID, so column 8 must hold the
                        ' same text the combo shows.
                        If sType = cboUnit.Text Then

                        Else
                            bplx = False

                        End If
                    End If
                    If bplx = False Then
                    Else
                        ' Rows labelled as building, floor or unit-type settings skip the business
                        ' source test. Any other row stays visible only if column 12 equals the
                        ' selected business source.
                        If ssID = lblBuildingSetting Or ssID = lblFloorSetting Or ssID = lblUnitTypeSetting Then
                        Else
                            If BusinessID = cboBusinessSource.SelectedValue Then
                            Else
                                bplx = False
                            End If
                        End If
                    End If
                    ' Rows are hidden, not removed, so the cascade loops in LeaveCell still walk
                    ' and update hidden rows.
                    flxgdRate.Row(nRow).Visible = bplx

                Next

                ' Column 1 takes the width that GetRemainingGridWidth reports, less one, and this
                ' is recomputed after every filter pass.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(flxgdRate, 1, 17) - 1
            End With


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    Private Sub flxgdRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' Setting Handled to true drops the key. UiHelpers.IsValidKeyForText decides this from
            ' the key and the text the cell held before the keystroke.
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, flxgdRate.ActiveCell.Text, True, False, False)
            ' The cell text is not yet updated during KeyPress, so the value is saved when the
            ' cell is left, once the text holds the finished edit.
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Runs when the user leaves a cell. It writes the cell's numeric value to cFlx, reformats it,
    ''' and for a bulk row cascades the value down.
    ''' </summary>
    Private Sub flxgdRate_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        Try

            Select Case flxgdRate.ActiveCell.Col

                ' Columns 0 and 1 are never written back or cascaded.
                Case 0, 1
                    Exit Sub
                Case Else

                    ' The numeric value is sent before the text is reformatted, so the controller
                    ' receives the unrounded number.
                    cFlx.SetPrimaryValue(flxgdRate.ActiveCell.Row, flxgdRate.ActiveCell.Col, Val(flxgdRate.ActiveCell.Text))
                    ' Reformatting applies only when column 0 of the row holds a positive number.
                    If Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0 Then
                        flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                    End If
                    Dim bplx As Boolean = False, Amt As Double = 0
                    With Me.flxgdRate

                        ' Each value column cascades through its own percentage column and row
                        ' label: 2 uses 14, 3 uses 15, 4 uses 18, 5 uses 16, 6 uses 17 and 7 uses
                        ' 19.
                        Select Case .ActiveCell.Col

                            Case 2
                                ' A 1 in column 20 marks the edited row as a bulk row whose value
                                ' is shared out to the rows below it.
                                If Val(.Cell(flxgdRate.ActiveCell.Row, 20).Text) = 1 Then ' bulk update
                                    Dim dUnits As Double = Val(.Cell(.ActiveCell.Row, 2).Text)
                                    bplx = False
                                    ' The scan skips non-matching rows until the first matching
                                    ' label, updates each matching row, and stops at the first
                                    ' non-matching row after a match. For example, entering 200
                                    ' over a row whose column 14 holds 25 sets that row to 200 *
                                    ' 25 / 100 = 50.
                                    For nRow As Integer = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(nRow, 13).Text = lblUnitSetting Then
                                            Amt = dUnits * Val(.Cell(nRow, 14).Text) / 100
                                            .Cell(nRow, 2).Text = Format(Amt, GlobalState.DecimalFormat)
                                            bplx = True
                                            ' Sends the raw Amt rather than the formatted text,
                                            ' just as the edited cell did above.
                                            cFlx.SetPrimaryValue(nRow, .ActiveCell.Col, Amt) ' update sql
                                        Else
                                            If bplx Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                            Case 3
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then ' bulk update
                                    Dim dMinUnit As Double = Val(.Cell(.ActiveCell.Row, 3).Text)
                                    bplx = False
                                    For nRow As Integer = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(nRow, 13).Text = lblMinUnitSetting Then
                                            Amt = dMinUnit * Val(.Cell(nRow, 15).Text) / 100
                                            .Cell(nRow, 3).Text = Format(Amt, GlobalState.DecimalFormat)
                                            bplx = True
                                            cFlx.SetPrimaryValue(nRow, .ActiveCell.Col, Amt) ' update sql
                                        Else
                                            If bplx Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If



                            Case 5
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then ' bulk update
                                    Dim dMaxUnit As Double = Val(.Cell(.ActiveCell.Row, 5).Text)
                                    bplx = False
                                    For nRow As Integer = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(nRow, 13).Text = lblMaxUnitSetting Then
                                            Amt = dMaxUnit * Val(.Cell(nRow, 16).Text) / 100
                                            .Cell(nRow, 5).Text = Format(Amt, GlobalState.DecimalFormat)
                                            bplx = True
                                            cFlx.SetPrimaryValue(nRow, .ActiveCell.Col, Amt) ' update sql
                                        Else
                                            If bplx Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                            Case 6
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then ' bulk update
                                    Dim dMonthly As Double = Val(.Cell(.ActiveCell.Row, 6).Text)
                                    bplx = False
                                    For nRow As Integer = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(nRow, 13).Text = lblMonthlySetting Then
                                            Amt = dMonthly * Val(.Cell(nRow, 17).Text) / 100
                                            .Cell(nRow, 6).Text = Format(Amt, GlobalState.DecimalFormat)
                                            bplx = True
                                            cFlx.SetPrimaryValue(nRow, .ActiveCell.Col, Amt) ' update sql
                                        Else
                                            If bplx Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                            Case 4
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then ' bulk update
                                    Dim dWeekly As Double = Val(.Cell(.ActiveCell.Row, 4).Text)
                                    bplx = False
                                    For nRow As Integer = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(nRow, 13).Text = lblWeeklySetting Then
                                            Amt = dWeekly * Val(.Cell(nRow, 18).Text) / 100
                                            .Cell(nRow, 4).Text = Format(Amt, GlobalState.DecimalFormat)
                                            bplx = True
                                            cFlx.SetPrimaryValue(nRow, .ActiveCell.Col, Amt) ' update sql
                                        Else
                                            If bplx Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If


                            Case 7
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then ' bulk update
                                    Dim dNightly As Double = Val(.Cell(.ActiveCell.Row, 7).Text)
                                    bplx = False
                                    For nRow As Integer = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(nRow, 13).Text = lblNightlySetting Then
                                            Amt = dNightly * Val(.Cell(nRow, 19).Text) / 100
                                            .Cell(nRow, 7).Text = Format(Amt, GlobalState.DecimalFormat)
                                            bplx = True
                                            cFlx.SetPrimaryValue(nRow, .ActiveCell.Col, Amt) ' update sql
                                        Else
                                            If bplx Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                        End Select

                    End With

            End Select

        Catch ex As Exception
            ' The error source is the form name, the separator and this method's name.
            GlobalState.LogError(Me.Name & strFunctionName & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing triggers FormClosing, which saves the layout. Edits have already gone to cFlx as
    ''' each cell was left, and neither button calls it.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' When GlobalState.IsCustomized is set, the cascade is skipped. Otherwise a floor change
    ''' refreshes unit types and then units, but not floors.
    ''' </summary>
    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Sub

            LoadBuildingInfo()
            LoadUnitInfo()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A unit type change affects only the unit list.
    ''' </summary>
    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Sub

            LoadUnitInfo()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A building change refreshes all three dependent lists in the order they depend on each
    ''' other. The grid stays as filtered until GO is clicked.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Sub
            LoadFloorInfo()
            LoadBuildingInfo()
            LoadUnitInfo()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub gbButtons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles gbButtons.Paint

    End Sub

    Private Sub Maintenance_Rate_BulkUpdate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

    End Sub

    ''' <summary>
    ''' Also called once from Load, so the first display is already filtered.
    ''' </summary>
    Private Sub btnGO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGO.Click
        Try
            UpdateGrid()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the rate grid through the sheet controller, which the cell handlers write back to.
    ''' </summary>
    Private Sub LoadGrid()
        cFlx.LoadPrimaryGrid(flxgdRate, strGUID)
    End Sub

    ''' <summary>
    ''' Replaces the [CommunityName] token in two captions with the property unit text. A second
    ''' call would find no token and change nothing.
    ''' </summary>
    Private Sub LoadHeading()
        Try
            ' Account
            lblUnit.Text = Replace(lblUnit.Text, "[CommunityName]", GlobalState.PropertyUnitText)

            lblUnitType.Text = Replace(lblUnitType.Text, "[CommunityName]", GlobalState.PropertyUnitText)

        Catch ex As Exception
            GlobalState.LogError(Me.Text & strFunctionName & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub
End Class
