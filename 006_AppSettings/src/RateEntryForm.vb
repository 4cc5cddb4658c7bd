''' <summary>
''' Lets the user review and edit rates in a FlexCell grid, filtered by cascading building, floor,
''' unit type, unit and micro-unit combo boxes. On load, a new GUID keys this form's working
''' records. FillData binds the combos and clears any records under that GUID, ReportGridBuilder
''' fills the grid for it, and ShowSelectedRows hides rows that don't match the combos. Changing a
''' combo rebinds only the combos after it in the cascade; the grid is refiltered only by Go. OK
''' saves the grid through ReportGridBuilder before removing the working records, and every close
''' stores the GUID as the "EndUseSpace" setting.
''' </summary>
Public Class RateEntryForm
    Private bLoaded As Boolean
    ''' <summary>
    ''' Created in Form_Load before FillData, because FillData calls RemoveRecords on it.
    ''' </summary>
    Private m_obj As ReportGridBuilder
    ''' <summary>
    ''' Key for this instance's working records, regenerated on each load and shared by FillGrid,
    ''' SaveGridValues, RemoveRecords and the closing save.
    ''' </summary>
    Private sGUID As String
    Private iLastRowCount As Integer = 15

    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
#Region " Form Events "

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'To be sure grid data dont shared on multiple form instance
        ' Save the Configuration Setting.
        DataAccess.SaveValue("EndUseSpace", sGUID)
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' bLoaded stays False while the combos are bound and becomes True just before the grid
            ' is filled.
            bLoaded = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            AllowFormChrome = GlobalState.IsInitialized
            m_obj = New ReportGridBuilder
            FillData()
            FillForm()
            bLoaded = True
            ' FillGrid must follow FillData, which creates sGUID and clears records under it;
            ' ShowSelectedRows then applies the initial combo selections.
            m_obj.FillGrid(flxgdRate, sGUID)
            ShowSelectedRows()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub FillForm()
        Try
            ' Placeholders in the designer text are replaced with configured labels; text without
            ' a placeholder is left unchanged.
            Me.Text = Replace(Me.Text, "<Bldg.>", GlobalState.MicroUnitLabel)
            lblMicroUnit.Text = Replace(lblMicroUnit.Text, "<Bldg.>", GlobalState.MicroUnitLabel)
            lblUnit.Text = Replace(lblUnit.Text, "<Unit>", GlobalState.PropertyUnitText)
            lblUnitType.Text = Replace(lblUnitType.Text, "<Unit>", GlobalState.PropertyUnitText)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub LoadUnitType()
        Dim sSQL As String = ""
        Try
            sSQL = My.Resources.SQL_Queries.EndUseSpace_UnitTypeHeader
            sSQL += My.Resources.SQL_Queries.EndUseSpace_SQLUnitTypeLoad
            ' The selected building ID is appended as a literal WHERE condition, and the result is
            ' bound to cboFloor.
            sSQL += "WHERE FPAProductivity.i32BldgID = " & cboBuilding.SelectedValue & vbCrLf
            DataAccess.BindDataGridView(sSQL, cboFloor, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub

    Private Sub LoadFloorArea()
        Dim sSQL As String = ""
        Try
            ' Index 0 counts as no floor chosen; otherwise the floor condition is built first and
            ' then spliced between the FROM and GROUP BY pieces below.
            If cboFloor.SelectedIndex > 0 Then
                sSQL += My.Resources.SQL_Queries.EndUseSpace_SQLFloorWhere & cboFloor.SelectedValue & vbCrLf
            End If
            ' The building ID is emitted as a literal column, e.g. building 7 gives "SELECT 7 As
            ' BldgId, ...".
            sSQL = My.Resources.SQL_Queries.EndUseSpace_FloorTypeHeader & _
                "SELECT " & _
                    cboBuilding.SelectedValue & " As BldgId, " & _
                    My.Resources.SQL_Queries.EndUseSpace_Keyword & _
                    My.Resources.SQL_Queries.EndUseSpace_SQLFloorCategoryFrom & _
                    sSQL & _
                    My.Resources.SQL_Queries.EndUseSpace_SQLFloorCategoryGroupByOrder
            ' The assembled query is wrapped in the unit-type header and footer resources, and the
            ' result is bound to cboUnitType.
            sSQL = My.Resources.SQL_Queries.EndUseSpace_UnitTypeHeader & sSQL
            sSQL += My.Resources.SQL_Queries.EndUseSpace_UnitTypeFooter
            DataAccess.BindDataGridView(sSQL, cboUnitType, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub FillData()
        Dim sSQL As String
        Try
            ' A fresh GUID per load keeps this form's working records apart from those of other
            ' open instances.
            sGUID = Guid.NewGuid.ToString

            ' Get the Buildings in the Org.
            sSQL = My.Resources.SQL_Queries.EndUseSpace_BuildingHeader
            DataAccess.BindDataGridView(sSQL, cboBuilding, False, False)


            ' Order matters because each loader reads selections from combos bound before it:
            ' building first, micro-unit filters last.
            LoadUnitType()
            LoadFloorArea()
            LoadUnit()
            LoadFilters()
            ' Clears any working records under the new GUID before FillGrid runs.
            m_obj.RemoveRecords(sGUID)
            lnkBusinessSourceRate.Enabled = DataAccess.HasRows("[05]")

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Command Event"

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Try
            ShowSelectedRows()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters by toggling row visibility only, so hidden rows stay in the grid.
    ''' </summary>
    Private Sub ShowSelectedRows()
        Dim sText As String
        Dim iLoop As Integer
        Dim iUnitType As Integer
        Dim sMicroUnit As String
        Dim sUnit As String
        Dim iFloor As Integer
        Dim iBuilding As Integer
        Dim bVisible As Boolean
        Try
            With flxgdRate
                ' Row 0 is the header, so data rows start at 1.
                For iLoop = 1 To .Rows - 1
                    sText = .Cell(iLoop, 13).Text
                    ' Val turns empty or non-numeric cell text into 0.
                    iUnitType = Val(.Cell(iLoop, 10).Text)
                    sMicroUnit = .Cell(iLoop, 8).Text
                    sUnit = .Cell(iLoop, 9).Text
                    iFloor = Val(.Cell(iLoop, 11).Text)
                    iBuilding = Val(.Cell(iLoop, 12).Text)

                    ' Each row starts visible, and each active filter can only hide it. The
                    ' building always applies. Floor and unit type apply when their selected value
                    ' is above 0, while unit and micro-unit apply past index 0 and compare display
                    ' text. Example: with building 3, floor 0 and unit type 5, a row shows only if
                    ' columns 12 and 10 hold 3 and 5, whatever its floor.
                    bVisible = True
                    ' Building
                    If iBuilding = cboBuilding.SelectedValue Then
                        ' do nothing
                    Else
                        bVisible = False
                    End If

                    ' Floor
                    If cboFloor.SelectedValue > 0 Then
                        If iFloor = cboFloor.SelectedValue Then
                            ' do nothing
                        Else
                            bVisible = False
                        End If
                    End If

                    ' Unit Type
                    If cboUnitType.SelectedValue > 0 Then
                        If iUnitType = cboUnitType.SelectedValue Then
                            ' do nothing
                        Else
                            bVisible = False
                        End If
                    End If
                    'Unit
                    If cboUnit.SelectedIndex > 0 Then

                        If sUnit = cboUnit.Text Then
                            ' do nothing
                        Else
                            bVisible = False
                        End If
                    End If

                    'Micro Unit

                    If cboMicroUnit.SelectedIndex > 0 Then

                        If sMicroUnit = cboMicroUnit.Text Then
                            ' do nothing
                        Else
                            bVisible = False
                        End If
                    End If


                    flxgdRate.Row(iLoop).Visible = bVisible
                Next
                ' Column 1 is stretched to fill the width the other columns leave, less one.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(flxgdRate, 1, 17) - 1
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Saving must come before RemoveRecords clears the records under sGUID.
            m_obj.SaveGridValues(sGUID, flxgdRate)
            m_obj.RemoveRecords(sGUID)
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try

    End Sub
#End Region

#Region "Paste/Delete"

    Private Sub OnFlxgdRateDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.DoubleClick
        ' Sends F2 to the focused grid as if typed, after a double-click.
        SendKeys.Send("{F2}")
    End Sub

    Private Sub OnFlxgdRateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' Common FlexCell cell key press
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, flxgdRate.ActiveCell.Text, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Flexcell Event"

    Private Sub flxgdRate_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        ' Columns 0 and 1 are left as typed; any other column is reformatted when the cell loses
        ' focus.
        Select Case flxgdRate.ActiveCell.Col

            Case 0, 1
                ' Do nothing 

            Case Else
                ' Reformats only rows whose column 0 holds a positive number; e.g. "12.5" becomes
                ' 12.5 formatted with GlobalState.DecimalFormat.
                If Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0 Then
                    flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                End If
        End Select
    End Sub

#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#Region "Reload Combo when finished"
    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            ' While GlobalState.IsCustomized is set, combo changes rebind nothing.
            If GlobalState.IsCustomized Then Exit Sub
            ' A floor change rebinds cboUnitType, the units and the micro-units, but not cboFloor
            ' itself.
            LoadFloorArea()
            LoadUnit()
            LoadFilters()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub LoadUnit()
        Try
            Dim strSQL As String = My.Resources.SQL_Queries.EndUseSpace_UnitHeader

            ' Index -1 means no building is selected, so no WHERE is added. Floor and unit type
            ' use > 0 because index 0 counts as no filter.
            If cboBuilding.SelectedIndex > -1 Then
                strSQL &= " WHERE dbo.tblSpace.intBuildingID = " & cboBuilding.SelectedValue & vbCrLf
            End If

            If cboFloor.SelectedIndex > 0 Then
                strSQL &= " AND dbo.tblSpace.intFloorID = " & cboFloor.SelectedValue & vbCrLf
            End If

            If cboUnitType.SelectedIndex > 0 Then
                strSQL &= " AND dbo.tblSpace.intUnitTypeID = " & cboUnitType.SelectedValue & vbCrLf
            End If

            ' The select header is prepended after the conditions are built, and results are
            ' ordered by space name.
            strSQL = My.Resources.SQL_Queries.EndUseSpace_UnitSelectHeader & strSQL
            strSQL &= " ORDER BY dbo.tblSpace.vchName;"

            DataAccess.BindDataSource(strSQL, cboUnit, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub LoadFilters()
        Try
            ' The base filter query is followed directly by AND conditions.
            Dim strSQL As String = My.Resources.SQL_Queries.EndUseSpace_SQLFilters

            If cboBuilding.SelectedIndex > -1 Then
                strSQL &= " AND dbo.tblSpace.intBuildingID = " & cboBuilding.SelectedValue & vbCrLf
            End If

            If cboFloor.SelectedIndex > 0 Then
                strSQL &= " AND dbo.tblSpace.intFloorID = " & cboFloor.SelectedValue & vbCrLf
            End If

            If cboUnitType.SelectedIndex > 0 Then
                strSQL &= " AND dbo.tblSpace.intUnitTypeID = " & cboUnitType.SelectedValue & vbCrLf
            End If

            If cboUnit.SelectedIndex > 0 Then
                ' Single quotes are doubled for the SQL literal, e.g. O'Neil becomes O''Neil.
                strSQL &= " AND dbo.tblSpace.vchName = '" & Replace(cboUnit.Text, "'", "''") & "'"
            End If

            strSQL = My.Resources.SQL_Queries.EndUseSpace_SQLFiltersHeader & strSQL
            ' The prepended header plus conditions feed cboMicroUnit, the last combo in the
            ' cascade.
            DataAccess.BindDataSource(strSQL, cboMicroUnit, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "SelectedIndexChanged Event"

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Sub
            ' A unit-type change reloads only the combos that depend on it: units and micro-units.
            LoadUnit()
            LoadFilters() 'cboMicroUnit
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Sub
            ' A unit change affects only the micro-unit list.
            LoadFilters()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized Then Exit Sub
            ' A building change rebinds every dependent combo in the same order as FillData.
            LoadUnitType()
            LoadFloorArea()
            LoadUnit()
            LoadFilters()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

    Private Sub lnkBusinessSourceRate_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkBusinessSourceRate.LinkClicked
        ' Opens BusinessSourceRateForm modally; this form waits until it closes.
        My.Forms.BusinessSourceRateForm.ShowDialog()
    End Sub
End Class
