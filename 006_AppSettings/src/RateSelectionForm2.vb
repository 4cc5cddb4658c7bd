' Shows a grid of rates held by a SheetController and filters its rows with four cascading combos:
' building, floor, unit type and unit. Load creates the controller, adjusts captions, fills the
' grid, then fills the combos from parent to child, optionally preselects values passed in through
' the public properties, and hides rows that do not match. Cell edits are pushed back to the
' controller by row and column, and leaving a rate cell on a flagged row spreads percentages of
' its value into the rows below. Closing the form passes m_strParentInstance to
' DataAccess.SaveValue.
Partial Public Class RateSelectionForm2
#Region " Vars "
    ''' <summary>
    ''' Created anew on every Load; the cell handlers write edited and derived values into it with
    ''' SetPrimaryValue, keyed by grid row and column.
    ''' </summary>
    Private m_temprate As SheetController
    ''' <summary>
    ''' Replaced with a fresh GUID string each time FillFilteredCombos runs, and read by
    ''' FillDetailOfGrid and the FormClosing handler.
    ''' </summary>
    Private m_strParentInstance As String
    Private m_blnPageLoading As Boolean
    ''' <summary>
    ''' The values in m_strUnit, m_intFloor and m_intUnitType are set through UnitText, FloorId and
    ''' UnitTypeId, and are applied to the combos on Load only when LookupMode is "Clicked".
    ''' </summary>
    Private m_strUnit As String
    Private m_intFloor As Integer
    Private m_intUnitType As Integer

    ''' <summary>
    ''' Despite its name, this backs the BuildingId property and is applied to cboBuilding, not to
    ''' the unit type combo.
    ''' </summary>
    Private m_intUnitTypeComboToFind As Integer
    ''' <summary>
    ''' Only the exact value "Clicked" turns on preselection during Load; the empty default leaves
    ''' the combos at their first entries.
    ''' </summary>
    Private m_strFiltered As String = ""
    Private m_intBldgVal As Integer = 20

#End Region


#Region " Properties "
    ''' <summary>
    ''' Runs on every activation, so the form comes back to the front each time it gets focus.
    ''' </summary>
    Private Sub brwGenSourceCostRates_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Every close path reaches here, including OK and Cancel, which only call Close, so the
    ''' SaveValue call runs however the form is dismissed.
    ''' </summary>
    Private Sub brwGenSourceCostRates_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DataAccess.SaveValue("", m_strParentInstance)
    End Sub
#End Region
#Region " Common Functions To This Page "
    ''' <summary>
    ''' The steps run in a fixed order: the controller must exist before the grid is filled, and the
    ''' combos must be bound before preselection and row filtering. If any step throws, the error is
    ''' logged and the remaining steps are skipped, but the form still opens.
    ''' </summary>
    Private Sub brwGenSourceCostRates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_blnPageLoading = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            m_temprate = New SheetController
            ApplyTitleReplacements()
            FillDetailOfGrid()
            FillFilteredCombos()
            ' Setting each SelectedValue raises that combo's change handler, which rebinds the
            ' combos below it. The parent is set before the child so a later rebind does not
            ' replace a child choice that was already made.
            If m_strFiltered = "Clicked" Then
                cboBuilding.SelectedValue = m_intUnitTypeComboToFind
                cboFloor.SelectedValue = m_intFloor
                cboUnitType.SelectedValue = m_intUnitType
                cboUnit.Text = m_strUnit
            End If
            m_blnPageLoading = True
            CheckTheRowsToDisplay()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the floor query from the current building selection. When IsOptionEnabled is set, it
    ''' appends the property unit text and the building value a second time. The result is bound to
    ''' cboFloor, and errors are logged rather than rethrown.
    ''' </summary>
    Private Sub FillFloors()
        ''fill floor
        Dim fillFloorSQL As String = ""

        Try

            fillFloorSQL = "" & cboBuilding.SelectedValue & "" & "" & ""
            fillFloorSQL = "" & fillFloorSQL

            If GlobalState.IsOptionEnabled Then
                fillFloorSQL = fillFloorSQL & "" & GlobalState.PropertyUnitText & ""
                fillFloorSQL = fillFloorSQL & "" & cboBuilding.SelectedValue & ""
            End If

            DataAccess.BindDataGridView(fillFloorSQL, cboFloor, False, False)


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the unit type query from the selected building and, when one is chosen, the selected
    ''' floor, then binds the result to cboUnitType.
    ''' </summary>
    Private Sub FillUnitTypes()
        ''fill unit types
        Dim fillUnitTypeSQL As String = ""

        Try

            ' Index 0 is treated as the "no floor" entry, so it adds no floor condition. A floor
            ' value of -1 takes a separate branch from real floor ids.
            If cboFloor.SelectedIndex > 0 Then
                If cboFloor.SelectedValue = -1 Then
                    fillUnitTypeSQL = fillUnitTypeSQL & ""
                Else
                    fillUnitTypeSQL = fillUnitTypeSQL & "" & cboFloor.SelectedValue & ""
                End If
            End If

            ' The floor condition built above is wrapped after the building value, so it has to be
            ' computed first.
            fillUnitTypeSQL = "" & cboBuilding.SelectedValue & "" & "" & fillUnitTypeSQL & "" & "" & "" & ""
            fillUnitTypeSQL = "" & fillUnitTypeSQL
            fillUnitTypeSQL = fillUnitTypeSQL & ""

            DataAccess.BindDataGridView(fillUnitTypeSQL, cboUnitType, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the rate grid through the sheet controller, which the cell handlers write back to.
    ''' </summary>
    Private Sub FillDetailOfGrid()
        m_temprate.LoadPrimaryGrid(flxgdRate, m_strParentInstance)
    End Sub

    ''' <summary>
    ''' Binds the building combo first, then cascades through floors, unit types and units, because
    ''' each later query reads the selections of the combos above it.
    ''' </summary>
    Private Sub FillFilteredCombos()
        Dim strbuildingSQL As String = ""
        Try
            m_strParentInstance = System.Guid.NewGuid.ToString
            strbuildingSQL = ""


            ''fill building for the filtered combo
            DataAccess.BindDataGridView(strbuildingSQL, cboBuilding, False, False)

            ''fill the floors 
            FillFloors()

            'Fill Unit Types
            FillUnitTypes()

            'Fill Units
            FillUnits()
            ' The link to the business source rate form is enabled only when HasRows reports data
            ' for its query.
            lnkBusinessSourceRate.Enabled = DataAccess.HasRows("@@@@@@")

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the unit query from whatever selections exist above it. A building condition is added
    ''' for any selection, including index 0, while floor and unit type conditions skip index 0.
    ''' </summary>
    Private Sub FillUnits()
        Dim fillUnitSQL As String = ""

        Try
            fillUnitSQL = ""

            If cboBuilding.SelectedIndex > -1 Then
                fillUnitSQL = fillUnitSQL & "" & cboBuilding.SelectedValue & ""
            End If

            If cboFloor.SelectedIndex > 0 Then
                If cboFloor.SelectedValue = -1 Then
                    ' A floor value of -1 matches units whose floor name is empty, rather than
                    ' matching by floor id.
                    fillUnitSQL = fillUnitSQL & " and UnitTypes.FloorName = ''"
                Else
                    fillUnitSQL = fillUnitSQL & "" & cboFloor.SelectedValue & ""
                End If
            End If

            If cboUnitType.SelectedIndex > 0 Then
                fillUnitSQL = fillUnitSQL & "" & cboUnitType.SelectedValue & ""
            End If

            fillUnitSQL = "" & fillUnitSQL
            fillUnitSQL = fillUnitSQL & ""
            DataAccess.BindDataGridView(fillUnitSQL, cboUnit, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Common Grid Functions "
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Simulates an F2 keypress, so a double-click on the grid behaves like pressing F2 on the
    ''' active cell.
    ''' </summary>
    Private Sub flxgdRate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.DoubleClick
        SendKeys.Send("{F2}")
    End Sub

    ''' <summary>
    ''' Val reads only the leading numeric part of the text, using a period as the decimal point, so
    ''' "12.5x" stores 12.5 and empty text stores 0.
    ''' </summary>
    Private Sub flxgdRate_CellChanging(ByVal sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles flxgdRate.CellChanging
        Dim RateValue As Double
        RateValue = Val(flxgdRate.ActiveCell.Text)

        m_temprate.SetPrimaryValue(flxgdRate.ActiveCell.Row, flxgdRate.ActiveCell.Col, RateValue)

    End Sub

    ''' <summary>
    ''' When IsValidKeyForText returns True, the key is marked handled and does not reach the cell.
    ''' </summary>
    Private Sub flxgdRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, flxgdRate.ActiveCell.Text, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region
#Region " Specific Grid Function "
    ''' <summary>
    ''' Columns 0 and 1 are left untouched. For the other columns the cell text is normalised, and
    ''' for columns 2 to 7 on a row whose column 20 holds 1, the value is spread down into the
    ''' following rows. Each rate column is paired with a percentage column: 2 with 14, 3 with 15, 4
    ''' with 18, 5 with 16, 6 with 17, and 7 with 19.
    ''' </summary>
    Private Sub flxgdSubLeasable_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        Dim blnHit As Boolean
        Dim MathResult As Double
        Dim RateValue As Double
        Dim i As Integer

        Try

            Select Case flxgdRate.ActiveCell.Col
                Case 0, 1
                Case Else
                    ' Reformatting happens only when column 0 of the row is a positive number;
                    ' otherwise the typed text is kept as entered.
                    If Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0 Then
                        flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                    End If
                    blnHit = False
                    RateValue = 0.0

                    With flxgdRate
                        Select Case .ActiveCell.Col
                            Case 2
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then
                                    MathResult = Val(.Cell(.ActiveCell.Row, 2).Text)
                                    blnHit = False
                                    ' Rows with empty column 13 receive derived values. A
                                    ' non-empty row met before the first such row is skipped,
                                    ' while the first non-empty row after at least one hit ends
                                    ' the walk, so only one contiguous block below the edited row
                                    ' is updated.
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 13).Text = "" Then
                                            ' For example, 200 in column 2 of the flagged row and
                                            ' 25 in column 14 of a child row gives 200 * 25 / 100
                                            ' = 50, which is written to the child's column 2 and
                                            ' stored in the controller.
                                            RateValue = MathResult * Val(.Cell(i, 14).Text) / 100
                                            .Cell(i, 2).Text = Format(RateValue, GlobalState.DecimalFormat)
                                            blnHit = True
                                            m_temprate.SetPrimaryValue(i, .ActiveCell.Col, RateValue)
                                        ElseIf blnHit Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            Case 3
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then
                                    MathResult = Val(.Cell(.ActiveCell.Row, 3).Text)
                                    blnHit = False
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 13).Text = "" Then
                                            RateValue = MathResult * Val(.Cell(i, 15).Text) / 100
                                            .Cell(i, 3).Text = Format(RateValue, GlobalState.DecimalFormat)
                                            blnHit = True
                                            m_temprate.SetPrimaryValue(i, .ActiveCell.Col, RateValue)
                                        ElseIf blnHit Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            Case 5
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then
                                    MathResult = Val(.Cell(.ActiveCell.Row, 5).Text)
                                    blnHit = False
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 13).Text = "" Then
                                            RateValue = MathResult * Val(.Cell(i, 16).Text) / 100
                                            .Cell(i, 5).Text = Format(RateValue, GlobalState.DecimalFormat)
                                            blnHit = True
                                            m_temprate.SetPrimaryValue(i, .ActiveCell.Col, RateValue)
                                        ElseIf blnHit Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            Case 6
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then
                                    MathResult = Val(.Cell(.ActiveCell.Row, 6).Text)
                                    blnHit = False
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 13).Text = "" Then
                                            RateValue = MathResult * Val(.Cell(i, 17).Text) / 100
                                            .Cell(i, 6).Text = Format(RateValue, GlobalState.DecimalFormat)
                                            blnHit = True
                                            m_temprate.SetPrimaryValue(i, .ActiveCell.Col, RateValue)
                                        ElseIf blnHit Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            Case 4
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then
                                    MathResult = Val(.Cell(.ActiveCell.Row, 4).Text)
                                    blnHit = False
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 13).Text = "" Then
                                            RateValue = MathResult * Val(.Cell(i, 18).Text) / 100
                                            .Cell(i, 4).Text = Format(RateValue, GlobalState.DecimalFormat)
                                            blnHit = True
                                            m_temprate.SetPrimaryValue(i, .ActiveCell.Col, RateValue)
                                        ElseIf blnHit Then
                                            Exit For
                                        End If
                                    Next
                                End If
                            Case 7
                                If Val(.Cell(.ActiveCell.Row, 20).Text) = 1 Then
                                    MathResult = Val(.Cell(.ActiveCell.Row, 7).Text)
                                    blnHit = False
                                    For i = .ActiveCell.Row + 1 To .Rows - 1
                                        If .Cell(i, 13).Text = "" Then
                                            RateValue = MathResult * Val(.Cell(i, 19).Text) / 100
                                            .Cell(i, 7).Text = Format(RateValue, GlobalState.DecimalFormat)
                                            blnHit = True
                                            m_temprate.SetPrimaryValue(i, .ActiveCell.Col, RateValue)
                                        ElseIf blnHit Then
                                            Exit For
                                        End If
                                    Next
                                End If
                        End Select
                    End With
            End Select
        Catch ex As Exception
            GlobalState.LogError(Me.Name & "" & System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing is the only action here; edits were already pushed to the controller as cells
    ''' changed, and the closing handler makes the SaveValue call.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Each combo change handler skips its cascade when GlobalState.IsCustomized is set. None of
    ''' them re-filters the grid; that happens only on Load and on the GO button.
    ''' </summary>
    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Try
            'fill unit types
            FillUnitTypes()
            'fill units
            FillUnits()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Try
            'fill units
            FillUnits()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' A building change refills floors, then unit types, then units, because each query reads the
    ''' current selections of the combos filled before it.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Try
            ''fill the floors
            FillFloors()
            'fill unit types
            FillUnitTypes()
            'fill units
            FillUnits()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' The dialog is shown modally, and afterwards the default instance is cleared, so the next
    ''' access through My.Forms creates a fresh form.
    ''' </summary>
    Private Sub lnkBusinessSourceRate_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkBusinessSourceRate.LinkClicked
        My.Forms.BusinessSourceRateForm.ShowDialog()

        My.Forms.BusinessSourceRateForm = Nothing
    End Sub
    ''' <summary>
    ''' Applies the current combo selections to the grid rows on demand.
    ''' </summary>
    Private Sub btnGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Try
            CheckTheRowsToDisplay()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try

    End Sub
#End Region
#Region " Properties "

    ''' <summary>
    ''' Must be set before the form loads; Load checks it for "Clicked" to decide whether to apply
    ''' FloorId, UnitTypeId, BuildingId and UnitText.
    ''' </summary>
    Public Property LookupMode() As String
        Get
            Return m_strFiltered
        End Get
        Set(ByVal Value As String)
            m_strFiltered = Value
        End Set

    End Property

    Public Property FloorId() As Integer
        Get
            Return m_intFloor
        End Get
        Set(ByVal Value As Integer)
            m_intFloor = Value
        End Set
    End Property
    Public Property UnitTypeId() As Integer
        Get
            Return m_intUnitType
        End Get
        Set(ByVal Value As Integer)
            m_intUnitType = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_intUnitTypeComboToFind, which Load assigns to cboBuilding.
    ''' </summary>
    Public Property BuildingId() As Integer
        Get
            Return m_intUnitTypeComboToFind
        End Get
        Set(ByVal Value As Integer)
            m_intUnitTypeComboToFind = Value
        End Set
    End Property
    Public Property UnitText() As String
        Get
            Return m_strUnit
        End Get
        Set(ByVal Value As String)
            m_strUnit = Value
        End Set
    End Property

#End Region

#Region " Sub "

    ''' <summary>
    ''' Substitutes GlobalState.PropertyUnitText into the form caption and the unit type and unit
    ''' labels; Load calls it once, before the grid and combos are filled.
    ''' </summary>
    Public Sub ApplyTitleReplacements()
        Try

            Me.Text = Replace(Me.Text, "", GlobalState.PropertyUnitText)
            lblUnitType.Text = Replace(lblUnitType.Text, "", GlobalState.PropertyUnitText)
            lblUnit.Text = Replace(lblUnit.Text, "", GlobalState.PropertyUnitText)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & "", ex.Message, "")
        End Try
    End Sub

#End Region

#Region " Sub "
    ''' <summary>
    ''' Walks every row from 1 onward and shows only rows that pass all active filters. The building
    ''' must always match column 11. Floor (column 10) is compared only when the floor value is not
    ''' 0, unit type (column 9) only when its value is above 0, and unit id (column 21) only when
    ''' the unit index is above 0. For example, building 3 with floor value 0 shows every row of
    ''' building 3 on any floor.
    ''' </summary>
    Private Sub CheckTheRowsToDisplay()
        Dim blnInclude As Boolean
        Dim strUnitCodeFString As String
        Dim intFloorFString As Integer
        Dim intUnitTypeFString As Integer
        Dim intBldgFString As Integer
        Dim intUnitIDFString As Integer
        Dim i As Integer

        Dim ex As System.Exception


        Try

            With flxgdRate

                'check those on the filter from on top
                For i = 1 To .Rows - 1


                    strUnitCodeFString = .Cell(i, 13).Text
                    intUnitTypeFString = Val(.Cell(i, 9).Text)
                    intUnitIDFString = Val(.Cell(i, 21).Text)
                    intFloorFString = Val(.Cell(i, 10).Text)
                    intBldgFString = Val(.Cell(i, 11).Text)

                    blnInclude = True

                    If intBldgFString = cboBuilding.SelectedValue Then
                    Else
                        blnInclude = False
                    End If

                    If cboFloor.SelectedValue <> 0 Then
                        If intFloorFString = cboFloor.SelectedValue Then
                        Else
                            blnInclude = False
                        End If
                    End If

                    If cboUnitType.SelectedValue > 0 Then
                        If intUnitTypeFString = cboUnitType.SelectedValue Then
                        Else
                            blnInclude = False
                        End If
                    End If

                    If cboUnit.SelectedIndex > 0 Then
                        If intUnitIDFString = cboUnit.SelectedValue Then
                        Else
                            blnInclude = False
                        End If
                    End If

                    flxgdRate.Row(i).Visible = blnInclude
                Next

                ' Resizes column 1 to the width that remains in the grid, less one pixel, after
                ' the filter has changed which rows are visible.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(flxgdRate, 1, 17) - 1
            End With

        Catch ex
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
#End Region
End Class
