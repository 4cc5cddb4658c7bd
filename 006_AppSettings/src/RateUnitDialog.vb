' Shows a modal grid of rates that the user filters by unit type and edits, with some edits
' cascading into the rows below. Form_Load creates a SheetController and generates a fresh GUID
' popup id. It fills the unit-type combo, loads the grid under that id, and then picks the initial
' unit type, which triggers filtering through cboUnitType_SelectedIndexChanged. While a cell is
' edited, KeyPress screens the keys, CellChanging pushes each typed value into the controller, and
' LeaveCell formats the value and may cascade percentages down the grid. OK commits the grid rows
' for the popup id, and every close, whatever its cause, saves that id through
' DataAccess.SaveValue.
Imports System
Imports System.Data
Imports System.Windows.Forms

Imports FlexCell

Imports System.Reflection

Public Class RateUnitDialog

#Region "Form Variables"
    ''' <summary>
    ''' False while Form_Load binds the combo, so the SelectedIndexChanged events raised by binding
    ''' are ignored; it is set True before the initial selection, so that selection does run the
    ''' filter.
    ''' </summary>
    Private lblnIsFormLoad As Boolean
    ''' <summary>
    ''' Created in Form_Load before Form_GenerateTempTable, which calls SaveEntry on it; every grid
    ''' load, cell update and commit in this form goes through it.
    ''' </summary>
    Private lobjExchangeRate As SheetController
    ''' <summary>
    ''' A new GUID string is made on each load; the same id is passed to SaveEntry, LoadPrimaryGrid
    ''' and CommitPrimaryRows, and it is saved on closing.
    ''' </summary>
    Private lstrPopupId As String
    ''' <summary>
    ''' Set by ShowForUnitType before the dialog loads; zero or a negative value makes Form_Load
    ''' select index 1 instead.
    ''' </summary>
    Private lintDefaultValue As Integer
    ''' <summary>
    ''' A table with one column, which is also its primary key; Form_Load rebuilds it on every load.
    ''' </summary>
    Public _keyTable As DataTable

    Private lintRateType As Integer = 19
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Runs on every activation, not only the first one.
    ''' </summary>
    Private Sub Form_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both btnOK and btnCancel end in Close, so the popup id is saved here whichever button is
        ' used, and also when the window is closed directly.
        DataAccess.SaveValue(ModuleConstants.gcClsExchangeRate, lstrPopupId)
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            lblnIsFormLoad = False

            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            lobjExchangeRate = New SheetController

            ' Order matters: Form_GenerateTempTable sets lstrPopupId and fills the combo, and both
            ' are needed by the grid load and the selection below.
            Call Form_LoadRoundingSetting()
            Call LocalizeCaptions()
            Call Form_GenerateTempTable()

            ' Set before the selection below, so the change of selection applies the docking and
            ' the row filter.
            lblnIsFormLoad = True

            Call Form_LockOnOffRecord()

            ' Loads the grid for the popup id just registered through SaveEntry.
            lobjExchangeRate.LoadPrimaryGrid(flxgdRate, lstrPopupId)

            ' With a default of 0 the second entry, index 1, is selected; with a default of 3 the
            ' entry whose value is 3 is selected.
            If (cboUnitType.Items.Count > 1) Then
                If (lintDefaultValue > 0) Then
                    cboUnitType.SelectedValue = lintDefaultValue
                Else
                    cboUnitType.SelectedIndex = 1
                End If

            End If

            _keyTable = New DataTable
            _keyTable.Columns.Add(ModuleConstants.gcClsExchangeRate)
            ' The primary key is the one column added here, named by gcClsExchangeRate.
            Dim keys(0) As DataColumn
            keys(0) = _keyTable.Columns(ModuleConstants.gcClsExchangeRate)
            _keyTable.PrimaryKey = keys
        Catch ex As Exception
            ' Any failure during load is only logged, and the dialog still opens.
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub Form_GenerateTempTable()
        Dim strSQLStatement As String = ""

        Try
            lstrPopupId = Guid.NewGuid.ToString()

            strSQLStatement = "EXEC spGenerateTempTablesForChargeRate"
            strSQLStatement &= vbNewLine & "@BusinessSourceType = "
            strSQLStatement &= vbNewLine & ",@UserId = "
            strSQLStatement &= ""

            ' The procedure that creates the temp tables runs first. The combo is then filled
            ' from the unit type list.
            Call DataAccess.BindDataGridView(strSQLStatement, cboUnitType, False, False)
            Call Form_LoadComboBox(cboUnitType)

            lobjExchangeRate.SaveEntry(lstrPopupId)
            ' The link to the business source rate popup is enabled only when DataAccess.HasRows
            ' returns True for gcPermitBusinessSourceRate.
            lnkBusinessSourceRate.Enabled = DataAccess.HasRows(gcPermitBusinessSourceRate)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    Private Sub Form_LoadComboBox(ByVal cbo As ComponentFactory.Krypton.Toolkit.KryptonComboBox)
        Dim strQuery As String = ""

        Try
            ' Asks the stored procedure for the list entries of the 'Unit Type' group.
            strQuery = "EXEC EJ0004_uspGetListEntries 'Unit Type'"

            Call DataAccess.BindDataGridView(strQuery, cbo, False, False)

        Catch ex As Exception
            GlobalState.LogError(Me.Name & " - Form_LoadComboBox()", ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Hides each grid row whose unit id in column 8 differs from the selected unit type; a
    ''' selected value of 0 shows every row. Row 0 is never touched, because the loop starts at 1.
    ''' For example, with 3 selected, a row whose column 8 holds 5 is hidden and a row holding 3
    ''' stays visible.
    ''' </summary>
    Private Sub Form_LoadRate()

        Dim blnVisible As Boolean
        Dim intUnitId As Integer
        Dim strUnitType As String

        Try

            With flxgdRate
                For introw As Integer = 1 To .Rows - 1
                    strUnitType = .Cell(introw, 10).Text 'unitType
                    ' Val turns text that is empty or not numeric into 0, so such rows are hidden
                    ' under any filter other than 0.
                    intUnitId = Val(.Cell(introw, 8).Text) 'unitId
                    blnVisible = True

                    ' 0 keeps blnVisible True; for a negative value neither branch changes it, so
                    ' the row also stays visible.
                    If (cboUnitType.SelectedValue = 0) Then

                    ElseIf (cboUnitType.SelectedValue > 0) Then
                        If (intUnitId <> cboUnitType.SelectedValue) Then
                            blnVisible = False
                        End If
                    End If
                    flxgdRate.Row(introw).Visible = blnVisible
                Next

                ' Resizes column 1 to the width that GetRemainingGridWidth reports, minus one.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(flxgdRate, 1, 17) - 1
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' If the commit throws, the error is logged and the dialog stays open; Finally restores the
    ''' cursor in both cases.
    ''' </summary>
    Private Sub Form_SaveDataAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            lobjExchangeRate.CommitPrimaryRows(lstrPopupId, flxgdRate)
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FlexCellGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.DoubleClick
        SendKeys.Send("{F2}")
    End Sub

    Private Sub FlexCellGrid_CellChanging(ByVal sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles flxgdRate.CellChanging
        Dim dblValue As Double
        ' Text that Val cannot read is stored as 0.
        dblValue = Val(flxgdRate.ActiveCell.Text)
        lobjExchangeRate.SetPrimaryValue(flxgdRate.ActiveCell.Row, flxgdRate.ActiveCell.Col, dblValue)
    End Sub

    Private Sub FlexCellGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' Setting Handled to True stops the key from reaching the cell, so the helper's result
            ' decides which characters are accepted.
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, flxgdRate.ActiveCell.Text, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Columns 0 and 1 are left as they are. For any other column, the value is formatted when
    ''' column 0 of the row is positive. If the row's column 17 holds 1, the edited value is then
    ''' copied as a percentage into the rows below whose column 10 holds the category for that
    ''' column: 2 gives Company with the percentage in column 11, 3 Bank/12, 4 Organization/15, 5
    ''' Hotel/13, 6 Others/14, 7 PostCharges/16.
    ''' </summary>
    Private Sub FlexCellGrid_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
        Dim blnIsMatched As Boolean
        Dim dblSourceCurrency, dblTargetCurrency As Double
        Dim intCompanyLoop, intRBCLoop, intChargesType, intHotelLoop, intOthersLoop, intPostChargesLoop As Integer
        Dim dblSourceCurrencyRegC, dblSourceCurrencyB, dblSourceCurrencyR, dblSourceCurrencyO1, dblSourceCurrencyO2 As Double

        Try
            Select Case flxgdRate.ActiveCell.Col
                Case 0, 1
                    Exit Sub
                Case Else
                    ' Column 0 of the row must hold a positive number, or the text is left
                    ' unformatted.
                    If (Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0) Then
                        flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
                    End If

                    blnIsMatched = False
                    ' Reset for each leave, so no value from an earlier cascade carries over.
                    dblTargetCurrency = 0.00

                    With flxgdRate
                        Select Case .ActiveCell.Col
                            Case 2
                                If (Val(.Cell(flxgdRate.ActiveCell.Row, 17).Text) = 1) Then 'Lock Button on
                                    dblSourceCurrencyRegC = Val(.Cell(.ActiveCell.Row, 2).Text)

                                    blnIsMatched = False
                                    ' Scanning starts on the row below the edited one. Rows that
                                    ' do not match are passed over until the first write; rows
                                    ' that match but hold a percentage of 0 or less are skipped
                                    ' without counting as a match.
                                    For intCompanyLoop = .ActiveCell.Row + 1 To .Rows - 1
                                        If (.Cell(intCompanyLoop, 10).Text = ModuleConstants.gcMatchCompany) Then
                                            If (Val(.Cell(intCompanyLoop, 11).Text) > 0) Then
                                                ' With 200 in the edited cell and 15 in column 11,
                                                ' the lower row gets 200 * 15 / 100 = 30, formatted
                                                ' with DecimalFormat.
                                                dblTargetCurrency = dblSourceCurrencyRegC * Val(.Cell(intCompanyLoop, 11).Text) / 100
                                                .Cell(intCompanyLoop, 2).Text = Format(dblTargetCurrency, GlobalState.DecimalFormat)
                                                blnIsMatched = True

                                                ' Updates the controller as well as the cell text,
                                                ' because text set in code does not go through
                                                ' CellChanging.
                                                lobjExchangeRate.SetPrimaryValue(intCompanyLoop, .ActiveCell.Col, dblTargetCurrency)
                                            End If
                                        Else
                                            ' The first row that does not match after a write ends
                                            ' the cascade, and the whole handler with it, so only
                                            ' one run of adjacent rows is changed.
                                            If (blnIsMatched) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If

                            Case 3
                                If (Val(.Cell(.ActiveCell.Row, 17).Text) = 1) Then 'Lock Button on
                                    dblSourceCurrencyB = Val(.Cell(.ActiveCell.Row, 3).Text)

                                    blnIsMatched = False
                                    For intRBCLoop = .ActiveCell.Row + 1 To .Rows - 1
                                        If (.Cell(intRBCLoop, 10).Text = ModuleConstants.gcMatchBank) Then
                                            If (Val(.Cell(intRBCLoop, 12).Text) > 0) Then
                                                dblTargetCurrency = dblSourceCurrencyB * Val(.Cell(intRBCLoop, 12).Text) / 100
                                                .Cell(intRBCLoop, 3).Text = Format(dblTargetCurrency, GlobalState.DecimalFormat)
                                                blnIsMatched = True

                                                lobjExchangeRate.SetPrimaryValue(intRBCLoop, .ActiveCell.Col, dblTargetCurrency)
                                            End If
                                        Else
                                            If (blnIsMatched) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If

                            Case 5
                                If (Val(.Cell(.ActiveCell.Row, 17).Text) = 1) Then 'Lock Button on
                                    dblSourceCurrencyR = Val(.Cell(.ActiveCell.Row, 5).Text)

                                    blnIsMatched = False
                                    For intHotelLoop = .ActiveCell.Row + 1 To .Rows - 1
                                        If (.Cell(intHotelLoop, 10).Text = ModuleConstants.gcMatchHotel) Then
                                            If (Val(.Cell(intHotelLoop, 13).Text) > 0) Then
                                                dblTargetCurrency = dblSourceCurrencyR * Val(.Cell(intHotelLoop, 13).Text) / 100
                                                .Cell(intHotelLoop, 5).Text = Format(dblTargetCurrency, GlobalState.DecimalFormat)
                                                blnIsMatched = True

                                                lobjExchangeRate.SetPrimaryValue(intHotelLoop, .ActiveCell.Col, dblTargetCurrency)
                                            End If
                                        Else
                                            If (blnIsMatched) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If

                            Case 6
                                If (Val(.Cell(.ActiveCell.Row, 17).Text) = 1) Then 'Lock Button on
                                    dblSourceCurrencyO1 = Val(.Cell(.ActiveCell.Row, 6).Text)

                                    blnIsMatched = False
                                    For intOthersLoop = .ActiveCell.Row + 1 To .Rows - 1
                                        If (.Cell(intOthersLoop, 10).Text = ModuleConstants.gcMatchOthers) Then
                                            If (Val(.Cell(intOthersLoop, 14).Text) > 0) Then
                                                dblTargetCurrency = dblSourceCurrencyO1 * Val(.Cell(intOthersLoop, 14).Text) / 100
                                                .Cell(intOthersLoop, 6).Text = Format(dblTargetCurrency, GlobalState.DecimalFormat)
                                                blnIsMatched = True

                                                lobjExchangeRate.SetPrimaryValue(intOthersLoop, .ActiveCell.Col, dblTargetCurrency)
                                            End If
                                        Else
                                            If (blnIsMatched) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If

                            ' Column 4 appears after 6 here, but the order of the Case blocks has
                            ' no effect on which one runs.
                            Case 4
                                If (Val(.Cell(.ActiveCell.Row, 17).Text) = 1) Then 'Lock Button on
                                    dblSourceCurrencyO2 = Val(.Cell(.ActiveCell.Row, 4).Text)

                                    blnIsMatched = False
                                    For intChargesType = .ActiveCell.Row + 1 To .Rows - 1

                                        If (.Cell(intChargesType, 10).Text = ModuleConstants.gcMatchOrganization) Then
                                            If (Val(.Cell(intChargesType, 15).Text) > 0) Then
                                                dblTargetCurrency = dblSourceCurrencyO2 * Val(.Cell(intChargesType, 15).Text) / 100
                                                .Cell(intChargesType, 4).Text = Format(dblTargetCurrency, GlobalState.DecimalFormat)
                                                blnIsMatched = True

                                                lobjExchangeRate.SetPrimaryValue(intChargesType, .ActiveCell.Col, dblTargetCurrency)

                                            End If
                                        Else
                                            If (blnIsMatched) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If

                            Case 7
                                If (Val(.Cell(.ActiveCell.Row, 17).Text) = 1) Then 'Lock Button on
                                    dblSourceCurrency = Val(.Cell(.ActiveCell.Row, 7).Text)

                                    blnIsMatched = False
                                    For intPostChargesLoop = .ActiveCell.Row + 1 To .Rows - 1

                                        If (.Cell(intPostChargesLoop, 10).Text = ModuleConstants.gcMatchPostCharges) Then
                                            If (Val(.Cell(intPostChargesLoop, 16).Text) > 0) Then

                                                dblTargetCurrency = dblSourceCurrency * Val(.Cell(intPostChargesLoop, 16).Text) / 100
                                                .Cell(intPostChargesLoop, 7).Text = Format(dblTargetCurrency, GlobalState.DecimalFormat)
                                                blnIsMatched = True

                                                lobjExchangeRate.SetPrimaryValue(intPostChargesLoop, .ActiveCell.Col, dblTargetCurrency)

                                            End If
                                        Else
                                            If (blnIsMatched) Then
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            ' Columns 8 and above are only formatted and never cascade.
                            Case Else

                        End Select
                    End With
            End Select
        Catch ex As Exception
            ' Adds the name of the current method, found through reflection, to the log entry.
            GlobalState.LogError(Me.Name & " - " & MethodInfo.GetCurrentMethod().Name.ToString(), ex.Message, "")
        End Try
    End Sub

    Private Sub Form_CancelAndClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises FormClosing, so the popup id is still saved even though nothing is
        ' committed.
        Me.Close()
    End Sub

    Private Sub Form_ShowPopupRate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkBusinessSourceRate.LinkClicked
        My.Forms.BusinessSourceRateForm.ShowDialog()
        ' Clearing the default instance means the next access creates a new form instead of
        ' reusing the one just closed.
        My.Forms.BusinessSourceRateForm = Nothing
    End Sub

    ''' <summary>
    ''' The grid fills the form when the combo shows gcFILTER_ALL; for any other selection it is
    ''' docked to the top.
    ''' </summary>
    Private Sub Form_LockOnOffRecord()
        Try
            If (cboUnitType.Text = gcFILTER_ALL) Then
                flxgdRate.Dock = DockStyle.Fill
            Else
                flxgdRate.Dock = DockStyle.Top
            End If

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the placeholder labels in the form title and the unit-type label with
    ''' GlobalState.PropertyUnitText.
    ''' </summary>
    Public Sub LocalizeCaptions()

        Try
            Me.Text = Replace(Me.Text, LABEL_ROOM_CHARGES_HOTEL, GlobalState.PropertyUnitText)

            lblUnitType.Text = Replace(lblUnitType.Text, LABEL_BUSINESS_SOURCE, GlobalState.PropertyUnitText)


        Catch ex As Exception
            GlobalState.LogError(Me.Name & "ApplyLanguage()", ex.Message, "")
        End Try
    End Sub

    Private Sub cboUnitType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnitType.SelectedIndexChanged

        Try
            ' Skips the events raised while Form_Load is still binding the combo.
            If (Not lblnIsFormLoad) Then Exit Sub

            ' The docking is set before the rows are filtered, and Form_LoadRate then resizes
            ' column 1 to fit.
            Form_LockOnOffRecord()

            Form_LoadRate()

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Stores the default unit type before ShowDialog, so Form_Load sees it, and blocks until the
    ''' dialog closes.
    ''' </summary>
    Public Sub ShowForUnitType(ByVal intUnitTypeId As Integer)
        Try
            lintDefaultValue = intUnitTypeId
            ShowDialog()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#End Region
End Class
