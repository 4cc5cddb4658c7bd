''' <summary>
''' A Windows Forms screen that keeps quantity-band rates for a plan, narrowed by unit type, unit
''' and micro unit, and lists them in a check-box grid. Load creates the rate record, relabels
''' controls and calls Formatting, which fills the combos in parent-to-child order (building, floor,
''' unit type, unit, micro unit) and then the grid. The selection handlers refill the next combo
''' down the chain. Clicking a row runs Edit, which copies the row's hidden id columns back into the
''' combos and sets the shared id. Add and Update both go through Save, which calls IsDataOK and
''' then reloads the grid. The isLoaded and suppressCheckAll flags hold back handlers that would
''' otherwise fire while the form is being built or the header check box is being synced.
''' </summary>
Public Class UnitRateForm
    ''' <summary>
    ''' False until Load finishes; the plan-change and cell-click handlers exit while it is False,
    ''' so loading the combos does not reload the grid early.
    ''' </summary>
    Private isLoaded As Boolean
    ''' <summary>
    ''' Key of the tariff being edited; -1 means a new record. Edit sets it from hidden grid column
    ''' 10, while ClearForm and Add set it back to -1, and it is copied into rateRecord.Id before
    ''' validation and saving.
    ''' </summary>
    Private id As Integer = -1
    ''' <summary>
    ''' Created once in Load and refilled on every IsDataOK and Save call, so any field a call does
    ''' not set keeps its earlier value.
    ''' </summary>
    Private rateRecord As Measurement
    ''' <summary>
    ''' True while a cell click moves the header check box, so chkAll_CheckedChanged does not push
    ''' that state onto every row.
    ''' </summary>
    Private suppressCheckAll As Boolean

#Region "Subs & Functions"

    ''' <summary>
    ''' The order of calls matters because each query reads the SelectedValue of a combo filled
    ''' before it. ComboFloor needs the building, ComboUnitType needs the building and floor,
    ''' ComboUnit needs those plus the unit type, ComboMicroUnit needs the unit, and GridSetting
    ''' needs the plan filled by ComboUnitPlan.
    ''' </summary>
    Private Sub Formatting()
        Try

            If GlobalState.IsMicroUnitEnabled = True Then
                Me.cboMicroUnit.Visible = True
            Else
                Me.cboMicroUnit.Visible = False
            End If

            If Me.cboMicroUnit.Visible = True Then
                Me.lblUnit.Text = GlobalState.PropertyUnitText & " / " & GlobalState.MicroUnitLabel
            Else
                Me.lblUnit.Text = GlobalState.PropertyUnitText
            End If

            ' Places the header check box over column 0, roughly centred in the header; a grid at
            ' Y=100 with a 30-pixel header gives a Top of 100 + 15 - 5 = 110.
            Me.chkAll.Top = Me.dgList.Location.Y + (Me.dgList.ColumnHeadersHeight / 2) - 5
            Me.chkAll.Left = Me.dgList.Location.X + 3

            With Me.cboQuantityIn
                .Items.Add(ResourceHelper.GetLocalizedString(951, "Unit"))
                .Items.Add(ResourceHelper.GetLocalizedString(497, "Room"))

                ' Save stores SelectedIndex as the Level, so index 0 (Unit) saves 0 and index 1
                ' (Room) saves 1; Room is the default.
                .SelectedIndex = 1
            End With

            ' If this changes the check state, rdbtnUnitBased_CheckedChanged also runs
            ' ControlPanel.
            Me.rdbtnUnitBased.Checked = True

            ' In unit-based mode this only enables the combos, so it is safe to call before they
            ' are filled.
            Me.ControlPanel()

            Me.CombosSetting()

            Me.ComboFloor()

            ' Despite the name, this only hooks select-all-on-focus to the three numeric boxes;
            ' calling it twice would attach the handlers twice.
            Me.Child_Widths()

            Me.ComboUnitPlan()

            Me.ComboUnitType()

            Me.ComboUnit()

            Me.ComboMicroUnit()

            Me.GridSetting()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the entry area into new-record state. Only Add stays enabled until a grid row is
    ''' clicked.
    ''' </summary>
    Private Sub ClearForm()
        Try

            id = -1

            Me.txtRate.Text = Format("0", GlobalState.DecimalFormat)

            Me.QtyFromBox.Text = ""
            Me.QtyToBox.Text = ""

            Me.btnAdd.Enabled = True

            Me.btnUpdate.Enabled = False
            Me.btnDelete.Enabled = Me.btnUpdate.Enabled

            ' Runs last so each Tag holds the text the input shows right after the reset.
            Me.OriginalSetting()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ComboUnitPlan()
        Try
            ' The 'All' row with Id 0 is joined to active plans whose type is not 1, 3 or 4.
            ' GridSetting puts the selected Id straight into its query.
            DataAccess.BindDataGridView("select 0 As Id, 'All' As [Name] Union select Id, name from Plan where type_id not in (1, 3, 4) and is_active = 1 ", Me.cboPlanType, False, False)

            Me.cboPlanType.SelectedIndex = 0

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores each input's current text in its Tag, as a baseline taken after every reset.
    ''' </summary>
    Private Sub OriginalSetting()
        Try
            Me.cboUnitType.Tag = Me.cboUnitType.Text
            Me.cboUnit.Tag = Me.cboUnit.Text
            Me.cboMicroUnit.Tag = Me.cboMicroUnit.Text

            Me.cboQuantityIn.Tag = Me.cboQuantityIn.Text
            Me.QtyFromBox.Tag = Me.QtyFromBox.Text
            Me.QtyToBox.Tag = Me.QtyToBox.Text
            Me.txtRate.Tag = Me.txtRate.Text
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds and shows the tariff list for the selected plan. Going by the width comments and
    ''' Edit's reads, a check-box column sits at index 0 ahead of the query columns. So 1 is Type
    ''' Id, 3 to 5 are the prefixes, 6 to 9 are From/To/Rate/Per, and 10 to 16 are the hidden ids.
    ''' </summary>
    Private Sub GridSetting()
        Dim tsql As String = ""
        Dim i, microUnitId, unitId, unitTypeId As Integer

        Try
            Me.chkAll.Checked = False

            tsql = "Select " & Me.cboPlanType.SelectedValue & " As [Type Id], "

            tsql = tsql & "'' As [x]," & _
            " Unit_Type.Prefix As [Unit Type Prefix]," & _
            " Unit.Prefix As [Unit]," & _
            " Micro_Unit.Prefix As [Micro Unit]," & _
            " tariff.qty_from As [Quantity From]," & _
            " tariff.qty_to As [Quantity To]," & _
            " tariff.rate As [Rate]," & _
            " tariff.qty_is_in As [Per]," & _
            " tariff.Id As [Id], tariff.plan_Id As [Plan_Id]," & _
            " tariff.building_Id As [Building_Id], tariff.floor_Id As [Floor_Id]," & _
            " tariff.unit_type_Id As [Unit_Type_Id], tariff.unit_Id As [Unit_Id], tariff.micro_unit_Id As [Micro_Unit_Id]" & _
            " From unit_micro_tariff As tariff" & _
            " left Join Unit_Type On tariff.unit_type_Id = Unit_Type.Id" & _
            " left Join Unit On tariff.unit_Id = Unit.Id" & _
            " left Join Micro_Unit On tariff.micro_unit_Id = Micro_Unit.Id" & _
            " where tariff.plan_Id = " & Me.cboPlanType.SelectedValue & ""

            ' Rows appear only while the selected plan is active. The sort groups rows by unit
            ' type, unit and micro unit, which the blanking loop below depends on.
            tsql = tsql & " and tariff.plan_Id in (Select Id From Plan where is_active = 1" & _
            " and Id = " & Me.cboPlanType.SelectedValue & ")" & _
            " order by Unit_Type.Id, Unit.Id, Micro_Unit.Id, tariff.qty_from"

            DataAccess.FillCheckedGrid(tsql, Me.dgList)

            ' Compares each row with the next and blanks the next row's prefix text when it has
            ' the same id. For unit type ids 2, 2, 3, the second row's column 3 is blanked and the
            ' third keeps its text. Each of the three columns is checked on its own.
            For i = 0 To Me.dgList.RowCount - 1
                ' The last row has no next row to compare with, so the loop stops before reading
                ' past the end.
                If i = Me.dgList.RowCount - 1 Then Exit For

                ' The comparison uses the hidden id columns, so blanking a visible prefix cell
                ' does not affect later comparisons.
                unitTypeId = CInt(Me.dgList(14, i).Value)
                unitId = CInt(Me.dgList(15, i).Value)
                microUnitId = CInt(Me.dgList(16, i).Value)

                If unitTypeId = Me.dgList(14, i + 1).Value Then
                    Me.dgList(3, i + 1).Value = ""
                End If

                If unitId = Me.dgList(15, i + 1).Value Then
                    Me.dgList(4, i + 1).Value = ""
                End If

                If microUnitId = Me.dgList(16, i + 1).Value Then
                    Me.dgList(5, i + 1).Value = ""
                End If
            Next

            With Me.dgList

                If GlobalState.IsMicroUnitEnabled = True Then
                    .Columns.Item(5).HeaderText = GlobalState.MicroUnitLabel
                Else
                    .Columns(5).Visible = False
                End If

                With .Columns(6)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(7)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                With .Columns(8)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = GlobalState.DecimalFormat
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End With

                ' Sorting is turned off because a re-sorted grid would break the
                ' one-name-per-group display built above.
                For i = 0 To .ColumnCount - 1
                    .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                .Columns(0).Width = 20 'Check Box
                .Columns(1).Visible = True
                .Columns(1).Width = 60 'Type Id
                .Columns(2).Width = 60
                .Columns(3).Width = 80
                .Columns(4).Width = 80
                .Columns(5).Width = 80
                .Columns(6).Width = 60 'From
                .Columns(7).Width = 60 'To
                .Columns(8).Width = 60 'Rate
                .Columns(9).Width = 40 'Per
                ' Puts the configured unit wording into the header, whichever of the two default
                ' captions column 3 carries.
                .Columns(3).HeaderText = Replace(.Columns(3).HeaderText, "Unit Type Prefix", GlobalState.PropertyUnitText)
                .Columns(3).HeaderText = Replace(.Columns(3).HeaderText, "facility.prefix", GlobalState.PropertyUnitText)

                ' These columns are hidden but still hold the ids that Edit reads back.
                .Columns(10).Visible = False
                .Columns(11).Visible = False
                .Columns(12).Visible = False
                .Columns(13).Visible = False
                .Columns(14).Visible = False
                .Columns(15).Visible = False
                .Columns(16).Visible = False

                ' Runs after all other widths are set, so the unit column is sized against their
                ' final values.
                .Columns(4).Width = UiHelpers.GetRemainingWidth(Me.dgList, 4, 9, False)

            End With

            ' Every reload ends by clearing the inputs, so after a successful Add or Update, id is
            ' back to -1.
            Me.ClearForm()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ComboUnitType()
        Try

            ' The 'where 1 = 1' lets each optional filter be appended with ' and'. A value of 0
            ' means All and adds no filter.
            Dim tsql As String = "Select 0 As Id, 'All' As [Name] Union Select Id, Name from unit_type where 1 = 1"

            If Me.cboBuilding.SelectedValue > 0 Then
                tsql = tsql & " and Id in (Select unit_type_Id from unit where floor_Id in (Select Id from floor where building_Id = " & Me.cboBuilding.SelectedValue & "))"
            End If

            ' When both filters apply, the floor condition narrows the building condition further.
            If Me.cboFloor.SelectedValue > 0 Then
                tsql = tsql & " and Id in (Select unit_type_Id from unit where floor_Id = " & Me.cboFloor.SelectedValue & ")"
            End If

            DataAccess.BindDataGridView(tsql, Me.cboUnitType, False, False)

            Me.cboUnitType.SelectedIndex = 0

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills only the building list; its change handler then starts the floor-to-micro-unit
    ''' cascade.
    ''' </summary>
    Private Sub CombosSetting()
        Try

            Dim tsql As String = "Select Id, Name from building"

            'Building
            DataAccess.BindDataGridView(tsql, Me.cboBuilding, True, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub ComboFloor()
        Try

            Dim tsql As String = "Select Id, Name from floor where floor.building_Id = " & Me.cboBuilding.SelectedValue & ""

            DataAccess.BindDataGridView(tsql, Me.cboFloor, True, False)

            ' Prefers the second entry, so index 0 is chosen only when the list has at most one
            ' item.
            If Me.cboFloor.Items.Count > 1 Then
                Me.cboFloor.SelectedIndex = 1
            Else
                Me.cboFloor.SelectedIndex = 0
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Splits each unit Prefix at ' / '. Unit is the trimmed text before the first separator, and
    ''' Micro Unit is the text after the last one. 'A1 / B2' gives A1 and B2. A prefix with no
    ''' separator keeps all its text as Unit and gets an empty Micro Unit.
    ''' </summary>
    Private Sub ComboUnit()
        Try

            ' The body starts without its Select keyword, which is added at the front once all
            ' filters are appended. With the unit type at All (0), the >= test keeps every unit,
            ' including those with no type; a chosen type is narrowed to equality further on.
            Dim tsql As String = " Id, Prefix," & _
            " Case when charindex ( ' / ' , Prefix ) <> 0 " & _
            " then rtrim ( ltrim ( substring ( Prefix , 1 , charindex ( ' / ' , Prefix ) - 1 ) ) )" & _
            " else Prefix end as Unit," & _
            " rtrim ( ltrim ( reverse ( substring ( reverse ( Prefix ) , 0 , charindex ( ' / ' , reverse ( Prefix ) ) ) ) ) ) as [Micro Unit]" & _
            " From Unit where isnull ( unit_type_Id , 0 ) >= " & Me.cboUnitType.SelectedValue & ""

            If Me.cboBuilding.SelectedValue > 0 Then
                tsql = tsql & " and floor_Id in ( Select Floor.Id From Floor where Floor.building_Id = " & Me.cboBuilding.SelectedValue & " )"
            End If

            If Me.cboFloor.SelectedValue > 0 Then
                tsql = tsql & " and floor_Id = " & Me.cboFloor.SelectedValue & ""
            End If

            If Me.cboUnitType.SelectedValue > 0 Then
                tsql = tsql & " and unit_type_Id = " & Me.cboUnitType.SelectedValue & ""
            End If

            ' Lists only units whose status_Id is 0.
            tsql &= " and status_Id = 0"

            tsql = "Select distinct" & tsql

            tsql &= " order by Prefix"

            'Unit
            DataAccess.BindDataGridView(tsql, Me.cboUnit, False, False)

            ' Same rule as ComboFloor: the second entry when there is more than one.
            If Me.cboUnit.Items.Count > 1 Then
                Me.cboUnit.SelectedIndex = 1
            Else
                Me.cboUnit.SelectedIndex = 0
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & " / ComboUnit", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Has no error handler, so a failed query is caught and logged by the caller (Formatting or
    ''' cboUnit_SelectedIndexChanged).
    ''' </summary>
    Private Sub ComboMicroUnit()
        Dim tsql As String = "Select Id, Prefix As [Micro Unit] From Micro_Unit where unit_Id = " & Me.cboUnit.SelectedValue & " " & "order by [Micro Unit]"

        DataAccess.BindDataGridView(tsql, Me.cboMicroUnit, True, False)
    End Sub

    ''' <summary>
    ''' Validates first, then fills rateRecord again, this time including the rate as Factor. The
    ''' result of the record's own Save decides whether Add or Update reloads the grid.
    ''' </summary>
    Private Function Save() As Boolean
        Try
            If Me.IsDataOK = False Then Return False

            With Me.rateRecord
                .Id = id

                .Column = CInt(Me.cboPlanType.SelectedValue)
                .Row = CInt(Me.cboUnitType.SelectedValue)
                .ParentId = CInt(Me.cboUnit.SelectedValue)
                .ChildId = CInt(Me.cboMicroUnit.SelectedValue)
                ' Val reads the leading number and CInt rounds to the nearest integer, ties going
                ' to even. '12x' becomes 12 and '2.5' becomes 2.
                .Start = CInt(Val(Me.QtyFromBox.Text))
                .[End] = CInt(Val(Me.QtyToBox.Text))
                .Factor = Val(Me.txtRate.Text)
                .Level = Me.cboQuantityIn.SelectedIndex
                Return .Save
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The first failing check shows a warning, focuses the field at fault and returns False.
    ''' Because Val of blank or non-numeric text is 0, the zero checks also catch empty quantity
    ''' boxes.
    ''' </summary>
    Private Function IsDataOK() As Boolean
        Try

            If Val(Me.QtyFromBox.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(918, "From Quantity cannot be 0"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.QtyFromBox.Focus()
                Return False
            End If

            If Val(Me.QtyToBox.Text) = 0 Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(918, "To Quantity cannot be 0"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.QtyToBox.Focus()
                Return False
            End If
            If Trim(Me.txtRate.Text) = "" Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(919, "Rate cannot be left blank"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtRate.Focus()
                Return False
            End If
            ' Equal bounds pass: From 5 to 5 is accepted, while From 10 to 5 is rejected.
            If Val(Me.QtyFromBox.Text) > Val(Me.QtyToBox.Text) Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(918, "Quantity From cannot be greater than Quantity To"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.QtyFromBox.Focus()
                Return False
            End If

            ' The candidate values are loaded before IsUnique and Verify, so both checks see
            ' exactly what would be saved.
            With Me.rateRecord
                .Id = id

                .Column = CInt(Me.cboPlanType.SelectedValue)
                .Row = CInt(Me.cboUnitType.SelectedValue)
                .ParentId = CInt(Me.cboUnit.SelectedValue)
                .ChildId = CInt(Me.cboMicroUnit.SelectedValue)
                .Start = CInt(Val(Me.QtyFromBox.Text))
                .[End] = CInt(Val(Me.QtyToBox.Text))
                .Level = Me.cboQuantityIn.SelectedIndex

                If .IsUnique = False Then
                    zaldetiaMsgBox.Show("Quantity from " & Val(Me.QtyFromBox.Text) & " to " & Val(Me.QtyToBox.Text) & " already exists", GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.QtyFromBox.Focus()
                    Return False
                End If

                ' A failed Verify points the user at the Per selection.
                If .Verify = False Then
                    zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(952, "People Type"), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.cboQuantityIn.Focus()
                    Return False
                End If
            End With

            Return True

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the selected row into the inputs for Update. Each combo is set after its parent,
    ''' because each parent's change handler refills the child's list first, so the child value is
    ''' then present.
    ''' </summary>
    Private Sub Edit()
        Try

            Me.btnUpdate.Enabled = True

            ' Taking the id from hidden column 10 makes a later Update write over this tariff
            ' instead of adding one.
            id = CInt(Me.dgList.SelectedRows(0).Cells(10).Value)

            ' Resetting to 0 first makes the real building a change, so the floor cascade reruns
            ' even when that building was already selected.
            Me.cboBuilding.SelectedValue = 0
            Me.cboBuilding.SelectedValue = CInt(Me.dgList.SelectedRows(0).Cells(12).Value)
            Me.cboFloor.SelectedValue = CInt(Me.dgList.SelectedRows(0).Cells(13).Value)
            Me.cboUnitType.SelectedValue = CInt(Me.dgList.SelectedRows(0).Cells(14).Value)
            Me.cboUnit.SelectedValue = CInt(Me.dgList.SelectedRows(0).Cells(15).Value)
            Me.cboMicroUnit.SelectedValue = CInt(Me.dgList.SelectedRows(0).Cells(16).Value)

            Me.QtyFromBox.Text = Me.dgList.SelectedRows(0).Cells(6).Value
            Me.QtyToBox.Text = Me.dgList.SelectedRows(0).Cells(7).Value
            Me.txtRate.Text = Format(Me.dgList.SelectedRows(0).Cells(8).Value, GlobalState.DecimalFormat)

            ' This maps the stored Per level back to a position: 1 (Room) gives 1, anything
            ' else gives 0.
            Me.cboQuantityIn.SelectedIndex = IIf(Val(Me.dgList.SelectedRows(0).Cells(9).Value.ToString) = 1, 1, 0)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each numeric box selects its whole text on focus, so typing replaces the old value.
    ''' </summary>
    Private Sub Child_Widths()
        AddHandler Me.QtyFromBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.QtyToBox.GotFocus, AddressOf UiHelpers.SelectAllText
        AddHandler Me.txtRate.GotFocus, AddressOf UiHelpers.SelectAllText
    End Sub

#End Region

#Region "Form Events"
    Private Sub UnitRateForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' isLoaded stays False during Formatting, so filling the plan combo does not trigger its own
    ''' grid reload. Renamer runs before Formatting so the labels are rewritten before the lists are
    ''' built.
    ''' </summary>
    Private Sub UnitRateForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            isLoaded = False

            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            Me.rateRecord = New Measurement

            Me.Renamer()

            Me.Formatting()

            Me.ClearForm()

            Me.suppressCheckAll = False

            isLoaded = True


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try


    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' When IsCustomized is set, the cascade stops here and the unit list is not refilled.
    ''' </summary>
    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized = True Then Exit Sub

            Me.ComboUnit()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized = True Then Exit Sub

            Me.ComboMicroUnit()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Setting Handled to True drops the key. The rate box passes True as the third argument where
    ''' the quantity boxes pass False, so the helper applies a different rule to the rate.
    ''' </summary>
    Private Sub txtRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.txtRate, True, False, False)
    End Sub

    Private Sub QtyToBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles QtyToBox.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.QtyToBox, False, False, False)
    End Sub

    Private Sub QtyFromBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles QtyFromBox.KeyPress
        e.Handled = UiHelpers.IsValidNumericKey(e.KeyChar, Me.QtyFromBox, False, False, False)
    End Sub

    Private Sub cboPlanType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPlanType.SelectedIndexChanged
        Try
            ' Skips reloads while Load is still filling the combos.
            If isLoaded = False Or GlobalState.IsCustomized = True Then Exit Sub

            Me.GridSetting()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resetting id to -1 makes Save add a new tariff even if a row was loaded for editing. Focus
    ''' returns to From for the next band.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            id = -1

            Me.btnUpdate.Enabled = False

            If Me.Save = True Then
                Me.GridSetting()
            End If

            Me.QtyFromBox.Focus()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Header clicks (RowIndex -1) are ignored.
            If isLoaded = False Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex

                Case 0
                    Me.suppressCheckAll = True

                    ' The code treats True as a row being unchecked, which clears the header.
                    ' Otherwise the +1 counts the row now being checked: with 5 rows and 4 already
                    ' checked, 4 + 1 >= 5 checks the header.
                    If Me.dgList(0, e.RowIndex).EditedFormattedValue = True Then
                        Me.chkAll.Checked = False
                    Else
                        If UiHelpers.CountCheckedRows(Me.dgList) + 1 >= Me.dgList.Rows.Count Then Me.chkAll.Checked = True Else Me.chkAll.Checked = False
                    End If

                    Me.suppressCheckAll = False

            End Select

            ' Any cell click, including one on the check-box column, loads that row for editing.
            Me.Edit()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            If Me.suppressCheckAll = True Then Exit Sub
            ' Copies the header's state into column 0 of the rows.
            UiHelpers.SetColumnValues(dgList, Me.chkAll.CheckState, 0)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            ' Uses the id that Edit set from the clicked row.
            If Me.Save = True Then
                Me.GridSetting()
                Me.QtyFromBox.Focus()
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the designer's default words for the configured terms. Replace matches case here, so
    ''' 'unit type' and 'Unit' are replaced only in that exact casing, and every 'Unit' in the group
    ''' title is replaced.
    ''' </summary>
    Private Sub Renamer()
        Try
            Me.lblPlanType.Text = Replace(Me.lblPlanType.Text, "Plan Type", GlobalState.UnitTypeText)
            Me.gbUnitDetails.Text = Replace(Me.gbUnitDetails.Text, "Unit", GlobalState.PropertyUnitText)
            Me.lblUnitType.Text = Replace(Me.lblUnitType.Text, "Unit Type", GlobalState.PropertyUnitText)
            Me.rdbtnUnitTypeBased.Text = Replace(Me.rdbtnUnitTypeBased.Text, "unit type", GlobalState.PropertyUnitText)
            Me.rdbtnUnitBased.Text = Replace(Me.rdbtnUnitBased.Text, "Unit", GlobalState.PropertyUnitText)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' In unit-type mode only the unit type can be picked, and the other combos go back to index 0,
    ''' so Save reads their first entries. Setting SelectedIndex can raise their change handlers and
    ''' refill the child lists. In unit-based mode the combos are only enabled and keep their
    ''' selections.
    ''' </summary>
    Private Sub ControlPanel()

        If Me.rdbtnUnitTypeBased.Checked = True Then
            Me.cboUnitType.Enabled = True
            Me.cboBuilding.Enabled = False
            Me.cboFloor.Enabled = False
            Me.cboUnit.Enabled = False
            Me.cboMicroUnit.Enabled = False

            Me.cboUnitType.SelectedIndex = 0
            Me.cboBuilding.SelectedIndex = 0
            Me.cboFloor.SelectedIndex = 0
            Me.cboUnit.SelectedIndex = 0
            Me.cboMicroUnit.SelectedIndex = 0
        Else
            Me.cboUnitType.Enabled = True
            Me.cboBuilding.Enabled = True
            Me.cboFloor.Enabled = True
            Me.cboUnit.Enabled = True
            Me.cboMicroUnit.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Refills the floors, whose own change handler refills the unit types in turn.
    ''' </summary>
    Private Sub cboBuilding_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBuilding.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized = True Then Exit Sub

            Me.ComboFloor()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub cboFloor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFloor.SelectedIndexChanged
        Try
            If GlobalState.IsCustomized = True Then Exit Sub

            Me.ComboUnitType()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' ControlPanel resets building and floor first, so ComboUnitType then rebuilds the list
    ''' without location filters.
    ''' </summary>
    Private Sub rdbtnUnitTypeBased_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbtnUnitTypeBased.CheckedChanged
        Try
            Me.ControlPanel()
            Me.ComboUnitType()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub rdbtnUnitBased_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbtnUnitBased.CheckedChanged
        Try
            Me.ControlPanel()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
End Class
