' Wires the wizard's rate and micro-unit pages: it fills two FlexCell rate grids through a shared
' SheetController, keeps their backing DataTables in step as cells change, and commits them back
' under one session key. Each Load routine must run before its Save routine, because Save uses
' _gridFormatter and then sets it to Nothing. _isDataLoaded and _gridReady gate the cell events,
' so edits are ignored while a grid is loading. Percentage rows under a base row are recalculated
' from it when the user leaves a price cell. The other handlers keep captions, check-all boxes,
' the accept button and the tax and e-mail inputs consistent.
Imports System.ComponentModel
Imports ELTETIX.Libraries
Imports App.Localization

Partial Public Class ConfigWizardForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Variables & Objects"
#End Region

    ''' <summary>
    ''' Fills each cached placeholder in GlobalState once, only while it is still empty, then swaps
    ''' that placeholder in a group caption for the text the user typed. Replace changes only text
    ''' that still holds the token, so a caption already substituted is left alone on later calls.
    ''' </summary>
    Private Sub ApplyCaptionReplacements()
        Try
            If (GlobalState.PropertyUnitText = "") Then
                GlobalState.PropertyUnitText = ProcessMemoryHelper.ResolveName(26092)
            End If
            If (GlobalState.UnitTypeText = "") Then
                GlobalState.UnitTypeText = ProcessMemoryHelper.ResolveName(26096)
            End If
            If (GlobalState.MicroUnitLabel = "") Then
                GlobalState.MicroUnitLabel = ProcessMemoryHelper.ResolveName(26100)
            End If
            gbUnitInformation.Text = Replace(gbUnitInformation.Text, GlobalState.PropertyUnitText, txtUnitTitle.Text)
            gbPlanTypeSettings.Text = Replace(gbPlanTypeSettings.Text, GlobalState.UnitTypeText, txtPlanTypeTitle.Text)
            gbMicroUnitInformation.Text = Replace(gbMicroUnitInformation.Text, GlobalState.MicroUnitLabel, txtMicroUnitText.Text)
            ' The tax headers run the other way: the resolved token is replaced by the tax name
            ' already held in GlobalState.
            hgOccupancyTax.Text = Replace(hgOccupancyTax.Text, ProcessMemoryHelper.ResolveName(26104), GlobalState.OccupancyTaxName)
            hgSalesTax.Text = Replace(hgSalesTax.Text, ProcessMemoryHelper.ResolveName(26108), GlobalState.SalesTaxName)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Builds and saves a single LicenseRecord with id 0, status 1, level 0 and quantity -1, using
    ''' the name and code passed in. Any failure, including one inside SaveRecord, is logged and not
    ''' rethrown.
    ''' </summary>
    Private Sub SaveReportRequest(ByVal requestName As String, ByVal requestCode As String)
        Dim frm As LicenseRecord
        Try
            frm = New LicenseRecord
            With frm
                .LicenseId = 0
                .OwnerName = requestName
                .OwnerCode = requestCode
                .OwnerRegion = ResourceHelper.GetLocalizedString(644, ProcessMemoryHelper.ResolveName(26112))
                .Status = 1
                .Level = 0
                .Quantity = -1
                .SaveRecord()
            End With
            frm = Nothing
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the micro-unit text box enabled only while the box is checked, and refuses to clear
    ''' the box while the micro-unit grid still has rows.
    ''' </summary>
    Private Sub UpdateMicroUnitState(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMicroUnit.CheckedChanged
        Me.txtMicroUnitText.Enabled = IIf(Me.chkMicroUnit.Checked = True, True, False)

        If (dgMicroUnitOperation.RowCount > 0) AndAlso (Me.chkMicroUnit.Checked = False) Then
            ttpMessage.InitialDelay = 0
            ttpMessage.Show(ResourceHelper.GetLocalizedString(643, ProcessMemoryHelper.ResolveName(26116)), chkMicroUnit, 5000)
            ' Setting Checked here raises CheckedChanged again, so this handler re-enters with the
            ' box checked before the outer call carries on.
            Me.chkMicroUnit.Checked = True
        End If

        ' When micro units are off, two wizard pages are treated as hidden. For example, with 8
        ' pages the page column becomes 6 and the description shows a total of 6 rather than 8.
        If Me.chkMicroUnit.Checked = True Then
            _hiddenPageCount = 0
            _columnIndex = tbConfigWizard.Pages.Count
            gbFeatures.ValuesPrimary.Description = ResourceHelper.GetLocalizedString(637, ProcessMemoryHelper.ResolveName(26120)) & SelectedIndex & ResourceHelper.GetLocalizedString(638, ProcessMemoryHelper.ResolveName(26124)) & tbConfigWizard.Pages.Count
        Else
            _hiddenPageCount = 2
            _columnIndex = tbConfigWizard.Pages.Count - _hiddenPageCount
            ' Subtraction binds tighter than &, so the page count minus the hidden pages is worked
            ' out before it is joined to the text.
            gbFeatures.ValuesPrimary.Description = ResourceHelper.GetLocalizedString(637, ProcessMemoryHelper.ResolveName(26128)) & SelectedIndex & ResourceHelper.GetLocalizedString(638, ProcessMemoryHelper.ResolveName(26132)) & tbConfigWizard.Pages.Count - _hiddenPageCount

        End If

    End Sub

    ''' <summary>
    ''' Blank input passes validation. A non-blank address that fails the check shows an error and
    ''' sets Cancel, which keeps focus in the e-mail box.
    ''' </summary>
    Private Sub ValidateEmailAddress(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtEmail.Validating
        Dim objValidate As Email

        Try
            If Len(Trim(Me.txtEmail.Text)) = 0 Then Return
            objValidate = New Email
            If objValidate.isEmailAddressValid(Me.txtEmail.Text.ToString.Trim) = False Then
                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(225, ProcessMemoryHelper.ResolveName(26136)), GlobalState.MessageTitle, MessageBoxIcon.Error)
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(26140), ex.Message, "")
        Finally
            ' Finally also runs after the early Return for blank input, when objValidate was never
            ' assigned.
            objValidate = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Loads the main rate grid through a new SheetController. The session key is created only once
    ''' and then reused, so this load and the later commit in SaveRateGrid share one key.
    ''' </summary>
    Private Sub LoadRateGrid()
        Try
            Dim i As Integer

            If (_sessionKey Is Nothing) Then
                _sessionKey = Guid.NewGuid.ToString
            End If
            _gridFormatter = New SheetController
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(26144), Me._sessionKey)

            With _gridFormatter
                .SaveEntry(Me._sessionKey)
                .PrimaryTable = _dataTable
                ' _isDataLoaded stays False while the grid loads, so OnRateCellChanging and
                ' OnRateGetCellText ignore events raised by the load itself.
                Me._isDataLoaded = False
                .CellTextEnabled = False
                .LoadPrimaryGridForEdit(Me.flxgdRate, Me._sessionKey)
                .CellTextEnabled = True
                Me._isDataLoaded = True
                ' The controller may have changed the table during the load, so the form's copy is
                ' read back from it.
                Me._dataTable = .PrimaryTable()
                .RefreshGridLayout(Me.flxgdRate)
                ' Rows whose column 17 value is 2 to 12 are hidden. Val yields 0 for non-numeric
                ' text, so such rows stay visible.
                For i = 0 To (Me.flxgdRate.Rows - 1)
                    If (Val(Me.flxgdRate.Cell(i, 17).Text) > 1 And _
                        Val(Me.flxgdRate.Cell(i, 17).Text) <= 12) Then

                        Me.flxgdRate.Row(i).Visible = False
                    End If
                Next
            End With
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Flushes the cell being edited by calling the leave-cell handler by hand, as if moving one
    ''' column right, so a value still being typed is formatted and stored before the commit.
    ''' </summary>
    Private Sub SaveRateGrid()
        Try
            If (Not Me.flxgdRate.ActiveCell Is Nothing) Then
                OnRateLeaveCell(Me.flxgdRate, New FlexCell.Grid.LeaveCellEventArgs(Me.flxgdRate.ActiveCell.Row, Me.flxgdRate.ActiveCell.Col, Me.flxgdRate.ActiveCell.Text, Me.flxgdRate.ActiveCell.Row, Me.flxgdRate.ActiveCell.Col + 1, False))
            End If

            Me._gridFormatter.CommitPrimaryRows(Me._sessionKey, flxgdRate)
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(26148), Me._sessionKey)
            ' Dropping the controller here means LoadRateGrid must run again to build a new one
            ' before the grid is edited.
            Me._gridFormatter = Nothing
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies each edited value into the primary table through the controller. Val turns the text
    ''' into a number, so for example "12.5x" gives 12.5 and "abc" gives 0.
    ''' </summary>
    Private Sub OnRateCellChanging(ByVal sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles flxgdRate.CellChanging
        Dim dbl As Double

        If (Me._isDataLoaded = False) Then Return

        dbl = Val(Me.flxgdRate.ActiveCell.Text)

        Me._gridFormatter.PrimaryTable = Me._dataTable
        Me._gridFormatter.SetPrimaryValue(Me.flxgdRate.ActiveCell.Row, Me.flxgdRate.ActiveCell.Col, dbl)
        Me._dataTable = Me._gridFormatter.PrimaryTable()
    End Sub

    ''' <summary>
    ''' Supplies cell text from _dataTable. Grid row 0 is the header, so grid row 3 reads table row
    ''' 2. A DBNull value leaves the text unchanged, but the cell is still marked as changed.
    ''' </summary>
    Private Sub OnRateGetCellText(ByVal sender As Object, ByVal e As FlexCell.Grid.GetCellTextEventArgs) Handles flxgdRate.GetCellText
        Dim dtrRow As DataRow

        If (Me._gridReady = False) Then Return

        If (e.Row > 0 And Me._isDataLoaded = True) Then
            dtrRow = Me._dataTable.Rows(e.Row - 1)

            If (IsDBNull(dtrRow.Item(e.Col)) = False) Then
                e.Text = dtrRow.Item(e.Col).ToString
            End If

            e.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' The helper's result becomes Handled, and a True result keeps the key out of the active cell.
    ''' </summary>
    Private Sub OnRateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, Me.flxgdRate.ActiveCell.Text, True, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the grid sends the keystrokes named by the resolved string to the focused
    ''' control.
    ''' </summary>
    Private Sub SendTabKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.DoubleClick
        System.Windows.Forms.SendKeys.Send(ProcessMemoryHelper.ResolveName(26152))
    End Sub

    ''' <summary>
    ''' Cell text is switched on only while the layout refreshes after a scroll, then switched off
    ''' again.
    ''' </summary>
    Private Sub RefreshRateGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.Scroll
        With Me._gridFormatter
            .CellTextEnabled = True
            .RefreshGridLayout(Me.flxgdRate)
            .CellTextEnabled = False
        End With
    End Sub

    ''' <summary>
    ''' Formats the active cell with the global decimal format when the row's column 0 holds a
    ''' positive number and the column being left is past column 1.
    ''' </summary>
    Private Sub OnRateLeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell

        Dim currentPrice As Double = 0
        If (Val(flxgdRate.Cell(e.Row, 0).Text) > 0 And e.Col > 1) Then
            flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
        End If
        With flxgdRate
            ' For base rows (column 17 equal to 1), a change in price column 2, 3 or 5 flows down
            ' to the rows below. A row with a positive percentage in column 11 gets base times
            ' percentage over 100, both on screen and in the primary table. For example, a base of
            ' 80.00 and 25 in column 11 gives 20.00.
            Select Case .ActiveCell.Col
                Case 2
                    If Val(.Cell(flxgdRate.ActiveCell.Row, 17).Text) = 1 Then
                        Dim ddlPrice = Val(.Cell(.ActiveCell.Row, 2).Text)
                        For i = .ActiveCell.Row + 1 To .Rows - 1
                            If Val(.Cell(i, 11).Text) > 0 Then
                                currentPrice = ddlPrice * Val(.Cell(i, 11).Text) / 100
                                .Cell(i, 2).Text = Format(currentPrice, GlobalState.DecimalFormat)
                                Me._gridFormatter.SetPrimaryValue(i, .ActiveCell.Col, currentPrice)
                            ElseIf (.Cell(i, 10).Text = ProcessMemoryHelper.ResolveName(26156)) Then
                                ' A row with no positive percentage whose column 10 matches the
                                ' resolved marker ends the cascade. Rows that match neither test
                                ' are skipped and the loop goes on.
                                Return
                            End If
                        Next i
                    End If
                Case 3
                    If Val(.Cell(flxgdRate.ActiveCell.Row, 17).Text) = 1 Then
                        Dim ddtPrice = Val(.Cell(.ActiveCell.Row, 3).Text)
                        For i = .ActiveCell.Row + 1 To .Rows - 1
                            If Val(.Cell(i, 11).Text) > 0 Then
                                currentPrice = ddtPrice * Val(.Cell(i, 11).Text) / 100
                                .Cell(i, 3).Text = Format(currentPrice, GlobalState.DecimalFormat)
                                Me._gridFormatter.SetPrimaryValue(i, .ActiveCell.Col, currentPrice)
                            ElseIf (.Cell(i, 10).Text = ProcessMemoryHelper.ResolveName(26160)) Then
                                Return
                            End If
                        Next i

                    End If
                Case 5
                    If Val(.Cell(flxgdRate.ActiveCell.Row, 17).Text) = 1 Then
                        Dim ddLowPrice = Val(.Cell(.ActiveCell.Row, 5).Text)
                        For i = .ActiveCell.Row + 1 To .Rows - 1
                            If Val(.Cell(i, 11).Text) > 0 Then
                                currentPrice = ddLowPrice * Val(.Cell(i, 11).Text) / 100
                                .Cell(i, 5).Text = Format(currentPrice, GlobalState.DecimalFormat)
                                Me._gridFormatter.SetPrimaryValue(i, .ActiveCell.Col, currentPrice)
                            ElseIf (.Cell(i, 10).Text = ProcessMemoryHelper.ResolveName(26164)) Then
                                Return
                            End If
                        Next i
                    End If
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Clears the form's accept button while the address box has focus, so Enter there does not
    ''' click Next.
    ''' </summary>
    Private Sub ClearAcceptButton2(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress.GotFocus
        Me.AcceptButton = Nothing
    End Sub

    ''' <summary>
    ''' Makes Next the accept button again once focus leaves the address box.
    ''' </summary>
    Private Sub SetAcceptButtonToNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress.LostFocus
        Me.AcceptButton = Me.btnNext
    End Sub

    ''' <summary>
    ''' Deletes every checked micro-unit row after confirmation. With no checked rows it shows an
    ''' error and stops before asking.
    ''' </summary>
    Private Sub DeleteSelectedMicroUnits(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteMicroUnit.Click
        Try
            Dim i, intMicroUnit As Integer
            Dim str, strMicroUnit As String
            Dim blnChecked As Boolean

            str = ""
            strMicroUnit = ""

            If UiHelpers.CountCheckedRows(dgMicroUnitOperation) = 0 Then

                zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(523, ProcessMemoryHelper.ResolveName(26168)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            Else

                If (zaldetiaMsgBox.Show(ResourceHelper.GetLocalizedString(524, ProcessMemoryHelper.ResolveName(26172)), GlobalState.MessageTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No) Then Exit Sub

            End If

            For i = 0 To dgMicroUnitOperation.Rows.Count - 1
                ' Column 0 holds the check box and column 1 the micro-unit id, parsed with CInt,
                ' so non-numeric text throws and is caught by the handler below.
                If dgMicroUnitOperation.Item(0, i).Value = True Then
                    intMicroUnit = CInt(dgMicroUnitOperation.Item(1, i).Value.ToString)
                    blnChecked = _localeInfo.TryDelete(intMicroUnit)
                End If
            Next

            ' The grid is rebuilt after the loop so that deleted rows disappear.
            InitMicroUnitGridLayout()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Runs only when SaveMicroUnitType reports success. It resets the unit-type form, returns
    ''' focus to the alias box and clears the record id before rebuilding the grid.
    ''' </summary>
    Private Sub AddMicroUnitType(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddMicroUnit.Click
        Try
            If SaveMicroUnitType() = True Then
                ResetUnitTypeForm()

                'set pointer to txtMicroUnitTypeAlias
                txtMicroUnitTypeAlias.Focus()

                'reset back to default
                _localeInfo.RecordId = 0
                InitMicroUnitGridLayout()

                'reset back to blank
                txtMicroUnitTypeAlias.Text = ""
                txtMicroUnitTypeName.Text = ""
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Applies the check-all state to column 0 of every micro-unit row. It is skipped while
    ''' _isSaving is set, so a row click that updates the check-all box does not push that value
    ''' back onto every row.
    ''' </summary>
    Private Sub OnSelectAllMicroUnitChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllMicroUnit.CheckedChanged
        Try
            If _isSaving = True Then Return
            UiHelpers.SetColumnValues(dgMicroUnitOperation, chkAllMicroUnit.CheckState, 0)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the check-all box in step when a unit row's check cell is clicked. Clicks on the row
    ''' header (index -1) and clicks before the grid is ready are ignored.
    ''' </summary>
    Private Sub OnUnitOperationCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgUnitOperation.CellClick
        Dim col As Integer

        Try
            'row header clicked

            If _gridReady = False Or e.RowIndex = -1 Then Return


            col = e.ColumnIndex

            If col = 0 Then
                _isDirty = True

                ' If the clicked cell already reads as checked, the check-all box is cleared.
                ' Otherwise the clicked row is counted with the +1. For example, with 5 rows and 4
                ' checked, 4 + 1 >= 5 turns check-all on.
                If Me.dgUnitOperation.Item(0, e.RowIndex).EditedFormattedValue = True Then
                    Me.chkAll.Checked = False
                Else
                    If UiHelpers.CountCheckedRows(Me.dgUnitOperation) + 1 >= Me.dgUnitOperation.Rows.Count Then
                        Me.chkAll.Checked = True
                    Else
                        Me.chkAll.Checked = False
                    End If
                End If

                _isDirty = False

            End If


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as the unit grid handler. _isSaving is held True around the change so
    ''' OnSelectAllMicroUnitChanged does not overwrite the rows.
    ''' </summary>
    Private Sub OnMicroUnitOperationCellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgMicroUnitOperation.CellClick
        Dim col As Integer

        Try
            'row header clicked

            If _gridReady = False Or e.RowIndex = -1 Then Return


            col = e.ColumnIndex

            If col = 0 Then
                _isSaving = True

                If Me.dgMicroUnitOperation.Item(0, e.RowIndex).EditedFormattedValue = True Then
                    Me.chkAllMicroUnit.Checked = False
                Else
                    If UiHelpers.CountCheckedRows(Me.dgMicroUnitOperation) + 1 >= Me.dgMicroUnitOperation.Rows.Count Then
                        Me.chkAllMicroUnit.Checked = True
                    Else
                        Me.chkAllMicroUnit.Checked = False
                    End If
                End If

                _isSaving = False

            End If


        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors SaveRateGrid for the micro-unit grid: it flushes the active cell, commits the
    ''' secondary rows under the shared session key and drops the controller.
    ''' </summary>
    Private Sub SaveMicroUnitTypeRate()
        Try
            If (Not Me.flxgdMicroUnitTypeRate.ActiveCell Is Nothing) Then
                OnMicroUnitRateLeaveCell(Me.flxgdMicroUnitTypeRate, New FlexCell.Grid.LeaveCellEventArgs(Me.flxgdMicroUnitTypeRate.ActiveCell.Row, Me.flxgdMicroUnitTypeRate.ActiveCell.Col, Me.flxgdMicroUnitTypeRate.ActiveCell.Text, Me.flxgdMicroUnitTypeRate.ActiveCell.Row, Me.flxgdMicroUnitTypeRate.ActiveCell.Col + 1, False))
            End If

            Me._gridFormatter.CommitSecondaryRows(Me._sessionKey, flxgdMicroUnitTypeRate)
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(26176), Me._sessionKey)
            Me._gridFormatter = Nothing
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike LoadRateGrid, this reuses any existing controller and calls DeleteEntry rather than
    ''' SaveEntry before loading the secondary table. It also leaves CellTextEnabled False after the
    ''' load.
    ''' </summary>
    Private Sub LoadMicroUnitTypeRate()
        Try
            Dim i As Integer

            If (Me._sessionKey Is Nothing) Then
                Me._sessionKey = Guid.NewGuid.ToString
            End If
            If (Me._gridFormatter Is Nothing) Then Me._gridFormatter = New SheetController
            DataAccess.SaveValue(ProcessMemoryHelper.ResolveName(26180), _sessionKey)

            With Me._gridFormatter
                .DeleteEntry(Me._sessionKey)
                .SecondaryTable = Me._microRateTable
                Me._isDataLoaded = False
                .CellTextEnabled = False
                .LoadSecondaryGridForEdit(Me.flxgdMicroUnitTypeRate, Me._sessionKey)
                Me._isDataLoaded = True
                Me._microRateTable = .SecondaryTable()
                .RefreshGridLayout(Me.flxgdMicroUnitTypeRate)
                ' Hides the same rows as the main grid, those whose column 17 value is 2 to 12.
                For i = 0 To (Me.flxgdMicroUnitTypeRate.Rows - 1)
                    If (Val(Me.flxgdMicroUnitTypeRate.Cell(i, 17).Text) > 1 And _
                        Val(Me.flxgdMicroUnitTypeRate.Cell(i, 17).Text) <= 12) Then

                        Me.flxgdMicroUnitTypeRate.Row(i).Visible = False
                    End If
                Next
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes each edited value into the secondary table through the controller. Events raised
    ''' during the load are ignored because _isDataLoaded is False then.
    ''' </summary>
    Private Sub OnMicroUnitRateCellChanging(ByVal sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles flxgdMicroUnitTypeRate.CellChanging
        Dim dbl As Double

        If (Me._isDataLoaded = False) Then Return

        dbl = Val(Me.flxgdMicroUnitTypeRate.ActiveCell.Text)

        Me._gridFormatter.SecondaryTable = Me._microRateTable
        Me._gridFormatter.SetSecondaryValue(Me.flxgdMicroUnitTypeRate.ActiveCell.Row, Me.flxgdMicroUnitTypeRate.ActiveCell.Col, dbl)
        _microRateTable = Me._gridFormatter.SecondaryTable()
    End Sub

    ''' <summary>
    ''' Double-clicking this grid sends the keystrokes named by its own resolved string.
    ''' </summary>
    Private Sub SendKeysForMicroUnit(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdMicroUnitTypeRate.DoubleClick
        System.Windows.Forms.SendKeys.Send(ProcessMemoryHelper.ResolveName(26184))
    End Sub

    ''' <summary>
    ''' Reads cell text from _microRateTable with the same header offset and null handling as the
    ''' main grid.
    ''' </summary>
    Private Sub OnMicroUnitGetCellText(ByVal sender As Object, ByVal e As FlexCell.Grid.GetCellTextEventArgs) Handles flxgdMicroUnitTypeRate.GetCellText
        Dim dtrRow As DataRow

        If (Me._gridReady = False) Then Return

        If (e.Row > 0 And Me._isDataLoaded = True) Then
            dtrRow = Me._microRateTable.Rows(e.Row - 1)

            If (IsDBNull(dtrRow.Item(e.Col)) = False) Then
                e.Text = dtrRow.Item(e.Col).ToString
            End If

            e.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key filter as the main rate grid; a True result from the helper suppresses the
    ''' key.
    ''' </summary>
    Private Sub OnMicroUnitRateKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdMicroUnitTypeRate.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, Me.flxgdMicroUnitTypeRate.ActiveCell.Text, True, False, False)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Formats the leaving cell the same way as the main grid. Only price column 2 cascades here:
    ''' percentage rows below a base row get base times column 11 over 100, and the matching column
    ''' 10 marker stops the cascade.
    ''' </summary>
    Private Sub OnMicroUnitRateLeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdMicroUnitTypeRate.LeaveCell
        Dim currentPrice As Double = 0
        If (Val(flxgdMicroUnitTypeRate.Cell(e.Row, 0).Text) > 0 And e.Col > 1) Then
            flxgdMicroUnitTypeRate.ActiveCell.Text = Format(Val(flxgdMicroUnitTypeRate.ActiveCell.Text), GlobalState.DecimalFormat)
        End If
        With flxgdMicroUnitTypeRate
            Select Case .ActiveCell.Col
                Case 2
                    If Val(.Cell(flxgdMicroUnitTypeRate.ActiveCell.Row, 17).Text) = 1 Then
                        Dim ddlPrice = Val(.Cell(.ActiveCell.Row, 2).Text)
                        For i = .ActiveCell.Row + 1 To .Rows - 1
                            If Val(.Cell(i, 11).Text) > 0 Then
                                currentPrice = ddlPrice * Val(.Cell(i, 11).Text) / 100
                                .Cell(i, 2).Text = Format(currentPrice, GlobalState.DecimalFormat)
                                Me._gridFormatter.SetSecondaryValue(i, .ActiveCell.Col, currentPrice)
                            ElseIf (.Cell(i, 10).Text = ProcessMemoryHelper.ResolveName(26188)) Then
                                Return
                            End If
                        Next i
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' After a scroll, cell text is switched on just for the layout refresh, then switched off
    ''' again.
    ''' </summary>
    Private Sub RefreshMicroUnitTypeRateGrid(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdMicroUnitTypeRate.Scroll
        With Me._gridFormatter
            .CellTextEnabled = True
            .RefreshGridLayout(Me.flxgdMicroUnitTypeRate)
            .CellTextEnabled = False
        End With
    End Sub

    ''' <summary>
    ''' Booking availability can be set only while reservations are on. Turning reservations off
    ''' also clears the booking box.
    ''' </summary>
    Private Sub OnReservationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkReservation.CheckedChanged
        If (chkReservation.Checked) Then
            chkBookingAvailable.Enabled = True
        Else
            chkBookingAvailable.Checked = False
            chkBookingAvailable.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The helper's result becomes Handled, so a True result blocks the key from the tax box.
    ''' </summary>
    Private Sub OnOccupancyTaxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccupancyTax2.KeyPress
        e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, Me.txtOccupancyTax2, True, False, False)
    End Sub

    ''' <summary>
    ''' Validated runs only when Validating did not cancel, so this reformats values already
    ''' accepted as 100 or less.
    ''' </summary>
    Private Sub FormatOccupancyTax2(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyTax2.Validated
        txtOccupancyTax2.Text = Format(Val(txtOccupancyTax2.Text), ProcessMemoryHelper.ResolveName(26192))
    End Sub

    ''' <summary>
    ''' Values above 100 are rejected: a message is shown, the box is reset to a formatted zero and
    ''' Cancel keeps focus here.
    ''' </summary>
    Private Sub ValidateOccupancyTax2(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOccupancyTax2.Validating
        Try
            If (Val(txtOccupancyTax2.Text) > 100) Then
                zaldetiaMsgBox.Show(Me.lblOccTaxInTaxPanel2.Text & ResourceHelper.GetLocalizedString(636, ProcessMemoryHelper.ResolveName(26196)), GlobalState.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtOccupancyTax2.Text = Format(0, ProcessMemoryHelper.ResolveName(26200))
                e.Cancel = True
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Any text change marks the settings as modified, including reformatting by the validation
    ''' handlers when it changes the text.
    ''' </summary>
    Private Sub MarkDirty(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOccupancyTax2.TextChanged
        Me._isModified = True
    End Sub

    ''' <summary>
    ''' Filters keys for the bind-with-rack box with a different second flag (True) than the tax
    ''' box. Errors are logged with the form and method name.
    ''' </summary>
    Private Sub OnBindWithRackKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBindWithRack.KeyPress
        Try
            e.Handled = UiHelpers.IsValidKeyForObject(e.KeyChar, txtBindWithRack, True, True, False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & ProcessMemoryHelper.ResolveName(26204) & System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, "")
        End Try
    End Sub

End Class
