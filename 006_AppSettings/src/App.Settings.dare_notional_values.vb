''' <summary>
''' Edits a grid of rate values held by a SheetController in detail mode, keyed by a new GUID that
''' is generated each time the combos are filled. On load it fills the unit-type and business-source
''' combos, swaps the unit label into captions, loads the controller's grid for that GUID and runs
''' the filter once. Each cell edit is pushed to the controller at once. Leaving a flagged cell in
''' columns 2 to 7 spreads that value, as a percentage base, over the following rows of one term. OK
''' commits the controller's rows for the GUID, and every close path saves the GUID through
''' DataAccess.SaveValue.
''' </summary>
Public Class RateEditForm
#Region "Member Variables"
    Private mblnInUse As Boolean
    ''' <summary>
    ''' Created anew on each load and must exist before FillControls runs, because FillControls
    ''' calls DeleteEntry on it; every edited cell value is written here.
    ''' </summary>
    Private oRate As SheetController
    ''' <summary>
    ''' Empty until FillControls assigns a new GUID; the same key is then used to clear, load and
    ''' commit the controller's rows and is saved when the form closes.
    ''' </summary>
    Private sClassGUID As String
    ''' <summary>
    ''' Initial unit-type filter; ApplyFilter hides rows of any other unit type unless the selected
    ''' value is 0 or less.
    ''' </summary>
    Private iDefaultMicroUnitTypeID As Integer = 19
#End Region

#Region "Form Events"
    Private Sub RateEditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.BringToFront()
    End Sub
    Private Sub RateEditForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, including Cancel and the window's close box, so the GUID is saved
        ' whether or not rows were committed.
        DataAccess.SaveValue(MODULE_OBJECTID_PRODUCTION_VALUES, sClassGUID)
    End Sub

    Private Sub RateEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mblnInUse = False
            Me.Icon = My.Forms.FloorPlanForm.Icon
            Me.AllowFormChrome = GlobalState.IsInitialized

            ' Must come before FillControls; if it did not, the DeleteEntry call there would throw
            ' and be caught and logged inside FillControls.
            oRate = New SheetController
            oRate.DetailMode = True

            SetMicroUnitType()
            FillControls()
            SetFormStyle()
            mblnInUse = True

            ' Loads rows under the GUID that FillControls has just generated and cleared.
            oRate.LoadSecondaryGrid(flxgdRate, sClassGUID)
            oRate.CellTextEnabled = True
            oRate.RefreshGridLayout(flxgdRate)
            ' Runs the filter once so the first view already honours the default combo selections.
            btnGO_Click(sender, e)

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region
#Region "Form Preparation"
    Private Sub SetFormStyle()
        Try
            ' Any %U placeholder in the designer captions becomes the current unit label; captions
            ' without %U are left unchanged.
            Me.Text = Replace(Me.Text, "%U", GlobalState.MicroUnitLabel)
            Me.lblMicroUnitType.Text = Replace(Me.lblMicroUnitType.Text, "%U", GlobalState.MicroUnitLabel)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Starts the unit type filter on the default unit type.
    ''' </summary>
    Private Sub SetMicroUnitType()
        cboMicroUnitType.SelectedValue = iDefaultMicroUnitTypeID
    End Sub
    Private Sub FillControls()
        Dim sSQL As String = ""
        Try
            ' A fresh GUID on every call, so each opening of the form works on its own set of
            ' controller rows.
            sClassGUID = System.Guid.NewGuid.ToString
            ' Builds "SELECT <column> FROM zvw_Control ORDER BY <column>" with CONTROL_COLUMN_NAME
            ' as the column.
            sSQL = " FROM zvw_Control "
            sSQL = "SELECT " & CONTROL_COLUMN_NAME & sSQL
            sSQL &= " ORDER BY " & CONTROL_COLUMN_NAME
            DataAccess.BindDataGridView(sSQL, cboMicroUnitType, False, False)

            sSQL = "SELECT BusinessSourceID, BusinessSourceName FROM tblBusinessSource ORDER BY BusinessSourceName"
            DataAccess.BindDataGridView(sSQL, cboBusinessSource, False, False)
            ' Picks the first source only when the query returned rows; with none the combo stays
            ' unselected.
            If cboBusinessSource.Items.Count > 0 Then
                cboBusinessSource.SelectedIndex = 0
            End If


            ' Clears any controller entry under the new GUID before LoadSecondaryGrid reads from
            ' it.
            oRate.DeleteEntry(sClassGUID)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Starts at row 1, so row 0 is never hidden; column 8 holds the unit type, column 9 the
    ''' business source id and column 10 the term. Val turns non-numeric text into 0.
    ''' </summary>
    Private Sub ApplyFilter()
        Dim iFund As Integer
        Dim iMicroUnitType As Integer
        Dim sTerm As String
        Dim bShow As Boolean

        Try

            With Me.flxgdRate
                For iRow As Integer = 1 To .Rows - 1
                    sTerm = .Cell(iRow, 10).Text
                    iMicroUnitType = Val(.Cell(iRow, 8).Text)
                    iFund = Val(.Cell(iRow, 9).Text)
                    bShow = True

                    ' A selection of 0 or less turns the unit filter off; otherwise only equal
                    ' unit types stay visible, e.g. selection 19 and row unit 7 hides the row.
                    If cboMicroUnitType.SelectedValue > 0 Then
                        If iMicroUnitType = cboMicroUnitType.SelectedValue Then
                        Else
                            bShow = False
                        End If
                    End If
                    If bShow Then
                        ' Rows with the care-and-feeding, prep or rate term skip the source test;
                        ' every other row must carry the selected source id.
                        If sTerm = SERVICE_VALUES_CARE_AND_FEEDING_TERM Or sTerm = SERVICE_VALUES_PREP_TERM Or sTerm = RATE_TERM_DESC Then
                        Else
                            If iFund = cboBusinessSource.SelectedValue Then
                            Else
                                bShow = False
                            End If
                        End If
                    End If
                    Me.flxgdRate.Row(iRow).Visible = bShow
                Next
                ' After visibility changes, column 1 takes the width left by
                ' UiHelpers.GetRemainingGridWidth, less one.
                .Column(1).Width = UiHelpers.GetRemainingGridWidth(Me.flxgdRate, 1, 17) - 1
            End With

        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Form Interaction"
    Private Sub flxgd_CellChanging(ByVal sender As Object, ByVal e As FlexCell.Grid.CellChangingEventArgs) Handles flxgdRate.CellChanging
        ' Val reads only the leading number of the text, so "12abc" gives 12 and "abc" gives 0;
        ' the value goes to the controller under the active cell's row and column.
        Dim dValue As Double = Val(Me.flxgdRate.ActiveCell.Text)
        oRate.SetSecondaryValue(flxgdRate.ActiveCell.Row, Me.flxgdRate.ActiveCell.Col, dValue)
    End Sub
    Private Sub flxgdRate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles flxgdRate.DoubleClick
        ' A double-click opens editing by sending the FORMATTED_EDIT_CHAR keystroke to the focused
        ' grid.
        SendKeys.Send(FORMATTED_EDIT_CHAR)
    End Sub
    Private Sub flxgdRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles flxgdRate.KeyPress
        Try
            ' The helper's result becomes e.Handled, so a True result suppresses the typed key.
            e.Handled = UiHelpers.IsValidKeyForText(e.KeyChar, Me.flxgdRate.ActiveCell.Text, True, False, False)
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub

#Region "Control Entry Formatting"
    ''' <summary>
    ''' Formats the left cell, then, for flagged rows, writes base times each following row's
    ''' percentage into the same column; the rows' new values are sent to the controller directly.
    ''' </summary>
    Private Sub flxgdRate_LeaveCell(ByVal sender As Object, ByVal e As FlexCell.Grid.LeaveCellEventArgs) Handles flxgdRate.LeaveCell
#Region "Apply the same % to ALL terms"
        '--------------------------------------------------------------------------
        'Format the cost by the input rules if row is not ROW_TITLE_... Even if it hasn't changed
        'Cell Must be a cost or formula
        'Allow % to be entered in one cell and have all others change based on %
        '--------------------------------------------------------------------------
        Dim bDone As Boolean
        Dim dPercentFound As Double
        Dim iOtherRow As Integer
        Dim dPercentBase As Double
        Try

            ' Columns 0 and 1 are never formatted or spread.
            Select Case flxgdRate.ActiveCell.Col
                Case 0, 1
                    Exit Sub
            End Select

            ' Only rows with a positive number in column 0 are reformatted to the decimal format.
            If Val(flxgdRate.Cell(flxgdRate.ActiveCell.Row, 0).Text) > 0 Then
                flxgdRate.ActiveCell.Text = Format(Val(flxgdRate.ActiveCell.Text), GlobalState.DecimalFormat)
            End If

            bDone = False
            dPercentFound = 0
            With Me.flxgdRate
                ' Each value column pairs with one term and one percentage column: 2 with design
                ' and 11, 3 with prep and 12, 4 with NEPA and 15, 5 with care-and-feeding and 13,
                ' 6 with map and 14, 7 with "NIRP" and 16.
                Select Case .ActiveCell.Col
                    Case 2
                        ' Column 17 equal to 1 marks the row as a base for spreading; other rows
                        ' only get the formatting above.
                        If Val(.Cell(Me.flxgdRate.ActiveCell.Row, 17).Text) = 1 Then
                            'Allow % to be applied to all rows where Term is FeeTypeName
                            dPercentBase = Val(.Cell(.ActiveCell.Row, 2).Text)
                            bDone = False
                            ' Example: base 200, and the next rows of the design term carry 25 and
                            ' 10 in column 11, so they become 50 and 20.
                            For iOtherRow = .ActiveCell.Row + 1 To .Rows - 1
                                If .Cell(iOtherRow, 10).Text = SERVICE_VALUES_DESIGN_TERM Then
                                    dPercentFound = dPercentBase * Val(.Cell(iOtherRow, 11).Text) / 100
                                    .Cell(iOtherRow, 2).Text = Format(dPercentFound, GlobalState.DecimalFormat)
                                    bDone = True
                                    ' Inside this case ActiveCell.Col is 2, so the controller gets
                                    ' the same column the grid was written in.
                                    oRate.SetSecondaryValue(iOtherRow, .ActiveCell.Col, dPercentFound)
                                Else
                                    If bDone Then
                                        ' Rows of other terms before the first match are skipped;
                                        ' the first such row after a match ends the handler, so
                                        ' only one unbroken run is updated.
                                        Exit Sub
                                    End If
                                End If
                            Next iOtherRow
                        End If

                    Case 3
                        ' Same spreading as column 2, for prep-term rows using column 12.
                        If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                            'Allow % to be applied to all rows where Term is FeeTypeName
                            dPercentBase = Val(.Cell(.ActiveCell.Row, 3).Text)
                            bDone = False
                            For iOtherRow = .ActiveCell.Row + 1 To .Rows - 1
                                If .Cell(iOtherRow, 10).Text = SERVICE_VALUES_PREP_TERM Then
                                    dPercentFound = dPercentBase * Val(.Cell(iOtherRow, 12).Text) / 100
                                    .Cell(iOtherRow, 3).Text = Format(dPercentFound, GlobalState.DecimalFormat)
                                    bDone = True
                                    oRate.SetSecondaryValue(iOtherRow, .ActiveCell.Col, dPercentFound)
                                Else
                                    If bDone Then
                                        Exit Sub
                                    End If
                                End If
                            Next iOtherRow
                        End If
                    Case 5
                        ' Same spreading as column 2, for care-and-feeding rows using column 13.
                        If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                            'Allow % to be applied to all rows where Term is FeeTypeName
                            dPercentBase = Val(.Cell(.ActiveCell.Row, 5).Text)
                            bDone = False
                            For iOtherRow = .ActiveCell.Row + 1 To .Rows - 1
                                If .Cell(iOtherRow, 10).Text = SERVICE_VALUES_CARE_AND_FEEDING_TERM Then
                                    dPercentFound = dPercentBase * Val(.Cell(iOtherRow, 13).Text) / 100
                                    .Cell(iOtherRow, 5).Text = Format(dPercentFound, GlobalState.DecimalFormat)
                                    bDone = True
                                    oRate.SetSecondaryValue(iOtherRow, .ActiveCell.Col, dPercentFound)
                                Else
                                    If bDone Then
                                        Exit Sub
                                    End If
                                End If
                            Next iOtherRow
                        End If
                    Case 6
                        ' Same spreading as column 2, for map-term rows using column 14.
                        If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                            'Allow % to be applied to all rows where Term is FeeTypeName
                            dPercentBase = Val(.Cell(.ActiveCell.Row, 6).Text)
                            bDone = False
                            For iOtherRow = .ActiveCell.Row + 1 To .Rows - 1
                                If .Cell(iOtherRow, 10).Text = SERVICE_VALUES_MAP_TERM Then
                                    dPercentFound = dPercentBase * Val(.Cell(iOtherRow, 14).Text) / 100
                                    .Cell(iOtherRow, 6).Text = Format(dPercentFound, GlobalState.DecimalFormat)
                                    bDone = True
                                    oRate.SetSecondaryValue(iOtherRow, .ActiveCell.Col, dPercentFound)
                                Else
                                    If bDone Then
                                        Exit Sub
                                    End If
                                End If
                            Next iOtherRow
                        End If
                    Case 4
                        ' Same spreading as column 2, for NEPA-term rows using column 15.
                        If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                            'Allow % to be applied to all rows where Term is FeeTypeName
                            dPercentBase = Val(.Cell(.ActiveCell.Row, 4).Text)
                            bDone = False
                            For iOtherRow = .ActiveCell.Row + 1 To .Rows - 1
                                If .Cell(iOtherRow, 10).Text = SERVICE_VALUES_NEPA_TERM Then
                                    dPercentFound = dPercentBase * Val(.Cell(iOtherRow, 15).Text) / 100
                                    .Cell(iOtherRow, 4).Text = Format(dPercentFound, GlobalState.DecimalFormat)
                                    bDone = True
                                    oRate.SetSecondaryValue(iOtherRow, .ActiveCell.Col, dPercentFound)
                                Else
                                    If bDone Then
                                        Exit Sub
                                    End If
                                End If
                            Next iOtherRow
                        End If
                    Case 7
                        ' Same spreading as column 2, for rows whose term is the literal "NIRP",
                        ' using column 16.
                        If Val(.Cell(.ActiveCell.Row, 17).Text) = 1 Then
                            'Allow % to be applied to all rows where Term is FeeTypeName
                            dPercentBase = Val(.Cell(.ActiveCell.Row, 7).Text)
                            bDone = False
                            For iOtherRow = .ActiveCell.Row + 1 To .Rows - 1
                                If .Cell(iOtherRow, 10).Text = "NIRP" Then
                                    dPercentFound = dPercentBase * Val(.Cell(iOtherRow, 16).Text) / 100
                                    .Cell(iOtherRow, 7).Text = Format(dPercentFound, GlobalState.DecimalFormat)
                                    bDone = True
                                    oRate.SetSecondaryValue(iOtherRow, .ActiveCell.Col, dPercentFound)
                                Else
                                    If bDone Then
                                        Exit Sub
                                    End If
                                End If
                            Next iOtherRow
                        End If
                End Select
            End With
#End Region
        Catch ex As Exception
            ' This handler logs the form and method name as the source, where the other handlers
            ' log ex.Source.
            GlobalState.LogError(Me.Name & " - Function - " & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, ex.Message, "")
        End Try
    End Sub

#End Region 'Interaction
#End Region
#Region "Form Buttons"
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without committing; FormClosing still saves the GUID.
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Close runs only if the commit does not throw, so a failed commit leaves the form
            ' open with the error logged.
            oRate.CommitSecondaryRows(sClassGUID, Me.flxgdRate)
            Me.Close()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub
    Private Sub btnGO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGO.Click
        Try
            ' Re-applies both combo filters to the rows already in the grid.
            ApplyFilter()
        Catch ex As Exception
            GlobalState.LogError(ex.Source, ex.Message, "")
        End Try
    End Sub


#End Region

End Class
