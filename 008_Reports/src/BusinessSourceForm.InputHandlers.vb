' Handles user input on the business source form: text-box focus and key filtering, the category
' list, the agent grid with its check-all box, the commission and credit options, placeholder text
' in the three name fields, and the running credit balance. Grid actions pass the selected row's
' column 1 value, read with Val and CInt, to AgentEntryForm or RecordManager, then call
' RefreshGrid. The handlers share form state. _gridReady gates grid clicks and balance
' recalculation, _isSaved stops the check-all box from rewriting the grid, and _basePrice and
' _commissionRate hold the last credit limit and opening balance applied to the balance. Every
' error is passed to AppState.HandleError with _errorPrefix, and none is rethrown.
Imports ZALDETIALib
Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class BusinessSourceForm
    Inherits KryptonForm

#Region "Methods"

    ''' <summary>
    ''' Wires the handlers that have no Handles clause. Every listed box selects its whole text on
    ''' focus, and the six rate boxes also get the shared numeric key filter. AddHandler adds a new
    ''' subscription on each call, so calling this twice makes each handler run twice per event.
    ''' </summary>
    Private Sub AttachTextBoxHandlers()

        AddHandler txtAlias.GotFocus, AddressOf SalesHelpers.SelectAllText

        AddHandler txtName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtDescription.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtIATANumber.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtFirstName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtMiddleName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtLastName.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtDesignation.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtOpeningBalCommission.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtcommissionDueDays.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCommissionAmt.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtPercentageOnRent.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtOccupancyPer.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtPercentageOnOtherCharge.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtSalesTaxPer.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtOpeningBalanceCredit.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCreditdays.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCreditLimit.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtCreditBalance.GotFocus, AddressOf SalesHelpers.SelectAllText

        ' Only these six rate boxes use HandleNumericKeyPress. The amount, percentage and day
        ' fields filter keys through their own Handles methods further down.
        AddHandler txtBaseRate.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
        AddHandler txtAdult.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
        AddHandler txtTeen.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
        AddHandler txtChild.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
        AddHandler txtInfant.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress
        AddHandler txtPet.KeyPress, AddressOf SalesHelpers.HandleNumericKeyPress

        AddHandler txtBaseRate.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtAdult.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtTeen.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtChild.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtInfant.GotFocus, AddressOf SalesHelpers.SelectAllText
        AddHandler txtPet.GotFocus, AddressOf SalesHelpers.SelectAllText


    End Sub
    Private Sub RefreshCategoryList(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddCategory.Click
        Try
            ' The item count is taken before the category dialog opens, so a rise in count after
            ' the reload shows that a category was added.
            Dim i As Integer = cboCategory.Items.Count

            My.Forms.CategoryForm.ShowCategory(0)
            ' Setting the My.Forms default instance to Nothing disposes it, so the next access
            ' builds a fresh CategoryForm.
            My.Forms.CategoryForm = Nothing

            LoadCategories()

            'To change focus on new item if added
            If i = cboCategory.Items.Count Then
                cboCategory.SelectedIndex = 0
            Else
                cboCategory.SelectedIndex = DatabaseModule.QueryLastIndex(Resources2.StringTable.GetString2(119540))
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119544), ex.Message, "")
        End Try
    End Sub
    Private Sub RefreshIfEnabled(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        Try
            ' While AppState.InMultipleEnter is set, a change of category does not reload its
            ' rules.
            If AppState.InMultipleEnter Then Exit Sub

            ' settings are loaded each time
            LoadCategoryRules()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119548), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' To add new agent
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="se"></param>
    ''' <remarks></remarks>
    Private Sub ApplyFilterAll(ByVal e As Object, ByVal se As System.EventArgs) Handles btnAdd.Click
        Try
            ' Passing -1 as the first argument opens the entry form for a new record. The grid
            ' reloads only when OpenEntry returns True.
            If My.Forms.AgentEntryForm.OpenEntry(-1, _agentId, _agentCode) Then
                RefreshGrid()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119552), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' To edit selected row of grid 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ApplyFilterSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            ' The record id comes from column 1 of the first selected row. Val reads its leading
            ' number, so "42" gives 42 and text that does not start with a number gives 0. With no
            ' row selected, SelectedRows(0) throws, and the catch block reports it.
            If My.Forms.AgentEntryForm.OpenEntry(CInt(Val(dgList.SelectedRows(0).Cells(1).Value.ToString)), _agentId, _agentCode) Then
                RefreshGrid()
            End If

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119556), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' To check / uncheck All checkbox of grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpdateSelectAllCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick

        Try
            ' Clicks are ignored before the grid is loaded and on the header row, which has index
            ' -1.
            If Not _gridReady Or e.RowIndex = -1 Then Exit Sub

            Select Case e.ColumnIndex
                Case 0
                    ' columnindex is for delete check box in grid
                    _isSaved = True
                    ' EditedFormattedValue reads the cell's pending edit value, which may not be
                    ' committed yet. If it is True, chkAll is cleared. Otherwise chkAll is checked
                    ' when the committed check count plus one reaches the row count. For example,
                    ' 4 checked out of 5 rows gives 4 + 1 >= 5.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                    _isSaved = False
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119560), ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' To simultaneously check / uncheck all check boxes of grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SelectAllRows(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try
            ' Exits while UpdateSelectAllCheck is syncing chkAll, so one row click does not tick
            ' or untick the whole column.
            If _isSaved Then Exit Sub
            ' Applies chkAll's state to checkbox column 0 of every row.
            SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119564), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' To edit selected Agent
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnRowDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellDoubleClick
        Try
            ' A RowIndex below zero is a header double-click. Note that the id is read from the
            ' selected row, not from e.RowIndex.
            If e.RowIndex < 0 Then Exit Sub
            If My.Forms.AgentEntryForm.OpenEntry(CInt(Val(dgList.SelectedRows(0).Cells(1).Value.ToString)), _agentId, _agentCode) Then
                RefreshGrid()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119568), ex.Message, "")
        End Try
    End Sub
    Private Sub SaveSelectedRows(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' Moving focus to chkAll takes it off the grid, which ends any checkbox edit in
            ' progress so it is counted below.
            chkAll.Focus()

            ' With nothing checked, a warning is shown and nothing is changed. A No answer at the
            ' confirmation prompt also leaves the grid as it was.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, Resources2.StringTable.GetString2(119572)), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(119576), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            Dim lt As New RecordManager
            Dim i As Integer
            ' Each row whose column 0 value is True sends its column 1 id, read with Val, to the
            ' same RecordManager after setting _agentCode on it. The grid is reloaded once after
            ' the loop, not once per row.
            For i = 0 To dgList.Rows.Count - 1
                If dgList.Item(0, i).Value = True Then
                    lt.SetCode(_agentCode)
                    lt.NotifyCount(CInt(Val(dgList.Item(1, i).Value.ToString)))
                End If
            Next
            RefreshGrid()

            lt = Nothing
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119580), ex.Message, "")
        End Try
    End Sub
    Private Sub FilterCommissionAmtKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCommissionAmt.KeyPress
        Try
            ' Setting e.Handled to the helper's result suppresses the key when the helper returns
            ' True. This box and the other amount and percentage boxes pass True as the first
            ' flag.
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtCommissionAmt, True, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119584), ex.Message, "")
        End Try
    End Sub
    Private Sub FilterPercentageOnRentKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageOnRent.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtPercentageOnRent, True, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119588), ex.Message, "")
        End Try
    End Sub

    Private Sub FilterPercentageOnOtherChargeKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageOnOtherCharge.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtPercentageOnOtherCharge, True, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119592), ex.Message, "")
        End Try

    End Sub

    Private Sub FilterCommissionDueDaysKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtcommissionDueDays.KeyPress
        Try
            ' The two day-count boxes differ from the amount boxes only in passing False as the
            ' first flag.
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtcommissionDueDays, False, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119596), ex.Message, "")
        End Try
    End Sub

    Private Sub FilterCreditDaysKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCreditdays.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtCreditdays, False, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119600), ex.Message, "")
        End Try
    End Sub

    Private Sub FilterCreditLimitKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCreditLimit.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtCreditLimit, True, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119604), ex.Message, "")
        End Try
    End Sub
    Private Sub OnCommissionApplyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsCommissionApply.Click
        Try
            ' Turning the option on asks _currentAgent.IsCodeAvailable with _agentId. On False, a
            ' warning is shown and the box is unticked. On True, the commission panel is disabled.
            ' Unticking enables the panel again.
            If chkIsCommissionApply.Checked = ButtonCheckState.Checked Then
                ' When IsCodeAvailable refuses, the box is put back to unchecked and the panel
                ' state is left unchanged.
                If _currentAgent.IsCodeAvailable(_agentId) = False Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(119608), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    chkIsCommissionApply.Checked = ButtonCheckState.Unchecked
                    Exit Sub
                Else
                    hdrIsCommissionApply.Panel.Enabled = False
                End If
            ElseIf chkIsCommissionApply.Checked = ButtonCheckState.Unchecked Then
                hdrIsCommissionApply.Panel.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119612), ex.Message, "")

        End Try
    End Sub

    Private Sub OnCreditApplyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsCreditApply.Click
        Try
            ' Same pattern as the commission option, but the check is
            ' _currentAgent.IsNameAvailable and the panel is hdrIsCreditApply.
            If chkIsCreditApply.Checked = ButtonCheckState.Checked Then
                ' When IsNameAvailable refuses, the box is put back to unchecked and the panel
                ' state is left unchanged.
                If _currentAgent.IsNameAvailable(_agentId) = False Then
                    zaldetiaMsgBox.Show(Resources2.StringTable.GetString2(119616), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    chkIsCreditApply.Checked = ButtonCheckState.Unchecked
                    Exit Sub
                Else
                    hdrIsCreditApply.Panel.Enabled = False
                End If
            ElseIf chkIsCreditApply.Checked = ButtonCheckState.Unchecked Then
                hdrIsCreditApply.Panel.Enabled = True
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119620), ex.Message, "")

        End Try
    End Sub

    Private Sub FilterOpeningBalanceCreditKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOpeningBalanceCredit.KeyPress
        Try
            ' Uses IsNumericKeyAllowed instead of IsKeyAllowedInTextBox, with both flags True. A
            ' True result suppresses the key.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtOpeningBalanceCredit, True, True)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119624), ex.Message, "")
        End Try
    End Sub

    Private Sub OnCommissionOnChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCommissionOn.SelectedIndexChanged
        Try

            Dim blnEnableCommissionOnTotal As Boolean
            ' Index 0 means commission on the total, so only txtCommissionAmt stays editable and
            ' the four percentage boxes are reset to a formatted zero. Any other index does the
            ' reverse. As a result, only one group of inputs can hold a non-zero value.
            If cboCommissionOn.SelectedIndex = 0 Then 'Commission on Total
                blnEnableCommissionOnTotal = True
                txtPercentageOnRent.Text = Format(0, AppState.AmountFormat)
                txtOccupancyPer.Text = Format(0, AppState.AmountFormat)
                txtPercentageOnOtherCharge.Text = Format(0, AppState.AmountFormat)
                txtSalesTaxPer.Text = Format(0, AppState.AmountFormat)
            Else
                blnEnableCommissionOnTotal = False
                txtCommissionAmt.Text = Format(0, AppState.AmountFormat)
            End If

            txtCommissionAmt.Enabled = blnEnableCommissionOnTotal
            txtPercentageOnRent.Enabled = Not (blnEnableCommissionOnTotal)
            txtOccupancyPer.Enabled = Not (blnEnableCommissionOnTotal)
            txtPercentageOnOtherCharge.Enabled = Not (blnEnableCommissionOnTotal)
            txtSalesTaxPer.Enabled = Not (blnEnableCommissionOnTotal)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119628), ex.Message, "")
        End Try

    End Sub

    Private Sub FilterOpeningBalCommissionKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOpeningBalCommission.KeyPress
        ' This is the only key filter here with no Try block, so an exception from the helper is
        ' not passed to HandleError. It passes True for the first two flags.
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtOpeningBalCommission, True, True, False)
    End Sub
    Private Sub ClearFirstNamePlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFirstName.GotFocus
        Try
            ' UCase makes the comparison ignore case, so placeholder text in any case is cleared
            ' when the box gets focus. Real text is kept and shown in black.
            If UCase(txtFirstName.Text) = UCase(_draftDescription) Then txtFirstName.Text = ""
            txtFirstName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119632), ex.Message, "")

        End Try

    End Sub

    Private Sub ClearMiddleNamePlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiddleName.GotFocus
        Try
            If UCase(txtMiddleName.Text) = UCase(_draftCategory) Then txtMiddleName.Text = ""
            txtMiddleName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119636), ex.Message, "")

        End Try

    End Sub

    Private Sub ClearLastNamePlaceholder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLastName.GotFocus
        Try
            If UCase(txtLastName.Text) = UCase(_draftTitle) Then txtLastName.Text = ""
            txtLastName.StateCommon.Content.Color1 = Color.Black
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119640), ex.Message, "")

        End Try

    End Sub

    Private Sub OnClosingValidateNames(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFirstName.Validating
        Try
            ' Placeholders are restored before the colours are set so that a refilled empty box
            ' turns silver. In the reverse order it would stay black until the next validation.
            ' e.Cancel is never set, so focus is never held back.
            RestoreNamePlaceholders()
            UpdatePlaceholderColors()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119644), ex.Message, "")
        End Try
    End Sub

    Private Sub OnValidatingNames(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMiddleName.Validating
        Try
            RestoreNamePlaceholders()
            UpdatePlaceholderColors()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119648), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The last-name box runs the same pair on Validated, after validation finishes, while the
    ''' first and middle boxes use Validating.
    ''' </summary>
    Private Sub OnNameFieldLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLastName.Validated
        Try
            RestoreNamePlaceholders()
            UpdatePlaceholderColors()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119652), ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Colours all three name boxes on each call, whichever box fired it. A box turns silver when
    ''' its text matches its placeholder ignoring case, and black otherwise.
    ''' </summary>
    Private Sub UpdatePlaceholderColors()
        Try

            If UCase(txtFirstName.Text) = UCase(_draftDescription) Then
                txtFirstName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtFirstName.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtMiddleName.Text) = UCase(_draftCategory) Then
                txtMiddleName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtMiddleName.StateCommon.Content.Color1 = Color.Black
            End If

            If UCase(txtLastName.Text) = UCase(_draftTitle) Then
                txtLastName.StateCommon.Content.Color1 = Color.Silver
            Else
                txtLastName.StateCommon.Content.Color1 = Color.Black
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119656), ex.Message, "")

        End Try
    End Sub

    Private Sub RestoreNamePlaceholders()
        Try
            ' An empty box, or one holding its placeholder in any case, is reset to the exact
            ' placeholder text. For example, a first name typed to match _draftDescription in
            ' capitals becomes _draftDescription and is treated as empty.
            If txtFirstName.Text = "" Or UCase(txtFirstName.Text) = UCase(_draftDescription) Then txtFirstName.Text = _draftDescription
            If txtMiddleName.Text = "" Or UCase(txtMiddleName.Text) = UCase(_draftCategory) Then txtMiddleName.Text = _draftCategory
            If txtLastName.Text = "" Or UCase(txtLastName.Text) = UCase(_draftTitle) Then txtLastName.Text = _draftTitle

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119660), ex.Message, "")

        End Try

    End Sub

    Private Sub FormatOpeningBalanceCredit(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOpeningBalanceCredit.LostFocus

        Try
            ' Val drops anything after the leading number, so "12.5x" is stored as 12.5 formatted
            ' with AmountFormat, and non-numeric text becomes zero. Setting Text raises
            ' TextChanged, which recalculates the balance with the cleaned value.
            txtOpeningBalanceCredit.Text = Format(Val(txtOpeningBalanceCredit.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119664), ex.Message, "")
        End Try

    End Sub

    Private Sub RecalculateCreditBalanceIfLoaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOpeningBalanceCredit.TextChanged
        Try
            ' Until _gridReady is set, text loaded into this box does not change txtCreditBalance.
            If _gridReady = False Then Exit Sub
            RecalculateCreditBalance()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119668), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' For an existing agent (_agentId &gt; 0), the balance is changed by differences against the
    ''' last applied values kept in _basePrice (credit limit) and _commissionRate (opening balance).
    ''' This lets the change from each keystroke add up correctly. For a new agent, the balance is
    ''' simply the credit limit minus the opening balance, so 1000 - 200 gives 800.
    ''' </summary>
    Private Sub RecalculateCreditBalance()
        Dim restVal As Double
        Try
            If _agentId > 0 Then
                ' restVal is the old limit minus the new one, and subtracting it raises the
                ' balance by the amount the limit rose. Example: _basePrice 1000, limit 1500,
                ' balance 400. Then restVal is -500, the balance becomes 900 and _basePrice
                ' becomes 1500.
                If _basePrice <> Val(txtCreditLimit.Text) Then
                    ' Format returns a string that is converted back into the Double restVal, so
                    ' the difference is rounded the way AmountFormat rounds.
                    restVal = Format(Val(_basePrice) - Val(txtCreditLimit.Text), AppState.AmountFormat)
                    txtCreditBalance.Text = Format(Val(txtCreditBalance.Text) - restVal, AppState.AmountFormat)
                    _basePrice = Val(txtCreditLimit.Text)
                End If
                ' The opening balance moves the balance the other way. Continuing the example:
                ' _commissionRate 200 and an opening balance of 300 give restVal -100, so the
                ' balance goes from 900 to 800 and _commissionRate becomes 300.
                If _commissionRate <> Val(txtOpeningBalanceCredit.Text) Then
                    restVal = Format(Val(_commissionRate) - Val(txtOpeningBalanceCredit.Text), AppState.AmountFormat)
                    txtCreditBalance.Text = Format(Val(txtCreditBalance.Text) + restVal, AppState.AmountFormat)
                    _commissionRate = Val(txtOpeningBalanceCredit.Text)
                End If
            Else
                ' Nothing is cached here, so each call recalculates from the two boxes.
                txtCreditBalance.Text = Format(Val(txtCreditLimit.Text) - Val(txtOpeningBalanceCredit.Text), AppState.AmountFormat)
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119672), ex.Message, "")

        End Try
    End Sub

    Private Sub FormatCreditLimit(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCreditLimit.LostFocus
        Try
            ' Same clean-up as the opening balance. Rewriting Text raises TextChanged. When Val
            ' gives the value already held in _basePrice, the balance does not change.
            txtCreditLimit.Text = Format(Val(txtCreditLimit.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119676), ex.Message, "")

        End Try

    End Sub

    Private Sub RecalculateCreditBalanceOnChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCreditLimit.TextChanged
        Try
            ' Skips recalculation while _gridReady is False, as for the opening balance box.
            If _gridReady = False Then Exit Sub
            RecalculateCreditBalance()
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119680), ex.Message, "")
        End Try
    End Sub

    Private Sub FormatPercentageOnRent(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageOnRent.LostFocus
        Try
            txtPercentageOnRent.Text = Format(Val(txtPercentageOnRent.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119684), ex.Message, "")

        End Try

    End Sub

    ''' <summary>
    ''' Empty handler, so text changes in txtPercentageOnRent have no side effects.
    ''' </summary>
    Private Sub NoOpHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageOnRent.TextChanged

    End Sub

    Private Sub FormatOpeningBalCommission(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOpeningBalCommission.LostFocus
        Try
            ' Reformats with Val and AmountFormat when focus leaves, so typed text such as "7abc"
            ' is stored as 7 in the amount format.
            txtOpeningBalCommission.Text = Format(Val(txtOpeningBalCommission.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119688), ex.Message, "")

        End Try

    End Sub

    Private Sub FormatCommissionAmt(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommissionAmt.LostFocus
        Try
            txtCommissionAmt.Text = Format(Val(txtCommissionAmt.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(119692), ex.Message, "")

        End Try

    End Sub
#End Region

End Class
