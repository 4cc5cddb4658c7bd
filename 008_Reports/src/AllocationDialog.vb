' Modal dialog that splits one payment amount across the rows of a process grid and saves the
' split. ShowForPayment stores the payment details in fields and opens the dialog. The Load
' handler then creates a ProcessGridManager from those fields, and DisplayDetails fills the grid:
' it builds it fresh, or refreshes it when read-only or manual mode was set beforehand through
' SetReadOnlyMode or SetManualMode. In each row, column 8 is the reference amount and column 9 the
' allocation; Balance and Proportionate fill column 9 through AllocateAmount, and Manual opens it
' for typing. CalculateTotals keeps the allocated and unallocated boxes in step, and OK saves
' through SaveProcessRecords, after which ShowForPayment returns True.
Imports ELTETIX.DB
Imports System.Data.OleDb
Imports ELTETIX.Libraries
Imports System.Drawing.Font
Imports zaldetiaMessageBox
Imports ELTETIX.Libraries.Constants
Imports ELTETIX.Common
Imports ELTETIX.BusinessObjects
Imports ComponentFactory.Krypton.Toolkit
Public Class AllocationDialog
    ''' <summary>
    ''' Prefix joined to a StringFields.Err_* text in every AppState.HandleError call, so each
    ''' reported error names this dialog and the failing step.
    ''' </summary>
    Private strModuleName As String = StringFields.Form_Name
    Dim objProcessGrid As ProcessGridManager
    ''' <summary>
    ''' Holds the ledger type string given to ShowForPayment; Load hands it to
    ''' ProcessGridManager.ProcessName.
    ''' </summary>
    Dim intLedgerType As String
    ''' <summary>
    ''' Load hands this to ProcessGridManager.Mode, before DisplayDetails builds the grid.
    ''' </summary>
    Dim intStudentID As Integer
    Dim strAccount As String
    Dim strPayType As String
    Dim dtePayDate As Date
    Dim dblAmount As Double
    ''' <summary>
    ''' Recomputed from column 9 on every OK click, not kept in step with edits.
    ''' </summary>
    Dim dblAllocateAmount As Double = 0
    Dim intStatus As Integer
    ''' <summary>
    ''' Dialog result returned by ShowForPayment; it becomes True only after a successful save in
    ''' btnOK_Click.
    ''' </summary>
    Dim blblIsUpdate As Boolean
    Dim intFiscalPeriod As Integer
    Dim intFiscalYear As Integer
    ''' <summary>
    ''' intCheckYear and blIsUpdate reach only BuildProcessGrid, so they matter only when the grid
    ''' is built fresh, not refreshed.
    ''' </summary>
    Dim intCheckYear As Integer
    Dim blIsUpdate As Boolean
    ''' <summary>
    ''' Backing field of Get/SetReadOnlyMode. When True, DisplayDetails refreshes instead of
    ''' building, skips the automatic allocation, disables the three mode buttons and hides OK.
    ''' </summary>
    Dim intUpdateAllocate As Boolean
    ''' <summary>
    ''' Backing field of Get/SetManualMode. When True, the grid is refreshed from intSelectedRow, OK
    ''' rejects any row whose column 9 exceeds column 8, and the flag is passed to
    ''' SaveProcessRecords.
    ''' </summary>
    Dim blIsCompleteOrder As Boolean
    ''' <summary>
    ''' Row index passed to RefreshProcessGrid; used only when read-only or manual mode is set.
    ''' </summary>
    Dim intSelectedRow As Integer

    ''' <summary>
    ''' The mode and row accessors must be called before ShowForPayment, because DisplayDetails
    ''' reads these fields once, during Load.
    ''' </summary>
    Public Function GetReadOnlyMode() As Boolean
        Return intUpdateAllocate
    End Function

    Public Sub SetReadOnlyMode(ByVal value As Boolean)
        intUpdateAllocate = value
    End Sub

    Public Function GetManualMode() As Boolean
        Return blIsCompleteOrder
    End Function

    Public Sub SetManualMode(ByVal value As Boolean)
        blIsCompleteOrder = value
    End Sub

    Public Function GetSelectedRow() As Integer
        Return intSelectedRow
    End Function

    Public Sub SetSelectedRow(ByVal value As Integer)
        intSelectedRow = value
    End Sub

    ''' <summary>
    ''' Copies every argument into fields before ShowDialog, since the Load handler and
    ''' DisplayDetails read only the fields. Returns True only if the user saved an allocation; it
    ''' returns False on Cancel, on closing the window, on a failed save, or if an exception escapes
    ''' while the dialog is shown.
    ''' </summary>
    Public Function ShowForPayment(ByVal strLedgerType As String,
                               ByVal intStudentID As Integer,
                               ByVal strAccount As String,
                               ByVal dblAmount As Double,
                               ByVal dtePayDate As Date,
                               ByVal strPayType As String,
                               ByVal FiscalPeriod As Integer,
                               ByVal FiscalYear As Integer,
                               ByVal CheckYear As Integer,
                               ByVal blIsUpdate As Boolean) As Boolean
        Try
            ' Cleared first so that a True left by an earlier use of this instance cannot leak
            ' into this call's result.
            blblIsUpdate = False
            intLedgerType = strLedgerType
            Me.intStudentID = intStudentID
            Me.strAccount = strAccount
            Me.strPayType = strPayType
            Me.dtePayDate = dtePayDate
            Me.dblAmount = dblAmount
            intFiscalPeriod = FiscalPeriod
            intFiscalYear = FiscalYear
            intCheckYear = CheckYear
            Me.blIsUpdate = blIsUpdate
            ' Blocks until the dialog closes; the Load event fires inside this call and builds the
            ' grid from the fields set above.
            Me.ShowDialog()
            Return blblIsUpdate

        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Show_For_Payment, ex.Message, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the read-only header boxes, loads the grid and applies the default Balance allocation.
    ''' Called once, from the Load handler, after objProcessGrid exists.
    ''' </summary>
    Private Sub DisplayDetails()
        Try
            Me.hgGroupDetails.ValuesPrimary.Heading = MessageCatalog.GetMessage(477, StringFields.Pay_Group_ID) + strAccount
            txtPayType.Text = strPayType
            txtDate.Text = dtePayDate
            txtAmount.Text = Format(dblAmount, AppState.AmountFormat)
            txtPayType.ReadOnly = True
            txtDate.ReadOnly = True
            txtAmount.ReadOnly = True
            txtAllocatedAmount.ReadOnly = True
            txtUnallocatedAmount.ReadOnly = True
            ' Balance is the starting mode, matching the AllocateAmount(0) call below and the
            ' locked column 9.
            btnBalance.Checked = ButtonCheckState.Checked
            btnProportionate.Checked = ButtonCheckState.Unchecked
            btnManual.Checked = ButtonCheckState.Unchecked
            ' Fresh build only when neither read-only nor manual mode is set; otherwise the
            ' manager refreshes the grid around intSelectedRow.
            If intUpdateAllocate = False And blIsCompleteOrder = False Then
                objProcessGrid.BuildProcessGrid(dgList, intFiscalYear, intCheckYear, blIsUpdate)
            Else
                objProcessGrid.RefreshProcessGrid(dgList, intSelectedRow, blIsCompleteOrder)
            End If

            ' Read-only mode keeps the allocations loaded by the refresh rather than overwriting
            ' them with a Balance split.
            If intUpdateAllocate = False Then AllocateAmount(0)
            ' With an empty grid the method stops here, before the read-only button lockdown,
            ' FormatGrid and CalculateTotals.
            If dgList.RowCount = 0 Then Exit Sub

            dgList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            If dgList.Rows.Count > 0 Then
                dgList.Rows(0).Selected = True
            End If
            If intUpdateAllocate = True Then
                btnProportionate.Enabled = ButtonEnabled.[False]
                btnBalance.Enabled = ButtonEnabled.[False]
                btnManual.Enabled = ButtonEnabled.[False]
                btnOK.Visible = False
            End If
            ' Column 9 stays locked until the Manual button unlocks it.
            dgList.Columns(9).ReadOnly = True
            FormatGrid()
            CalculateTotals()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Display_Details, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Sums column 9 into the allocated box, then derives unallocated as amount minus allocated.
    ''' Both values are parsed back from the formatted text, so the result is at display precision;
    ''' for example, 100.00 − 99.99 gives 0.01.
    ''' </summary>
    Private Sub CalculateTotals()
        Dim i As Integer
        Dim dblTotalAllocate As Double
        Try
            For i = 0 To dgList.Rows.Count - 1
                dblTotalAllocate = dblTotalAllocate + Val(dgList.Rows(i).Cells(9).Value)
            Next
            txtAllocatedAmount.Text = Format(dblTotalAllocate, AppState.AmountFormat)
            txtUnallocatedAmount.Text = Format(Val(txtAmount.Text) - Val(txtAllocatedAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Calculate_Totals, ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Recolours every row by the status code in hidden column 0, using the label colours on
    ''' TapeChartForm. It also marks in bold any row whose allocation exceeds its column-8 amount.
    ''' Runs on every selection change, so it must stay cheap and side-effect free.
    ''' </summary>
    Private Sub FormatGrid()
        Dim i, j As Integer
        Try
            With dgList
                For i = 0 To .Rows.Count - 1
                    If Val(.Rows(i).Cells(0).Value) = Enumerations.gEnumProcess.OWED Then
                        .Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor
                    ElseIf Val(.Rows(i).Cells(0).Value) = Enumerations.gEnumProcess.PAID Then
                        .Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor
                    ElseIf Val(.Rows(i).Cells(0).Value) = Enumerations.gEnumProcess.PROSPECT Then
                        .Rows(i).DefaultCellStyle.ForeColor = Drawing.Color.Black
                    ElseIf Val(.Rows(i).Cells(0).Value) = Enumerations.gEnumProcess.DIRTY Then
                        .Rows(i).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblDirty.ForeColor
                    End If
                    ' Setting the selection colour to the row colour keeps a selected row showing
                    ' its status colour instead of the default highlight text colour.
                    .Rows(i).DefaultCellStyle.SelectionForeColor = .Rows(i).DefaultCellStyle.ForeColor
                Next

                For j = 0 To .Rows.Count - 1
                    ' Both sides are rounded to AmountFormat before comparing, so differences
                    ' below display precision don't trigger the bold. For example, 50.00 against
                    ' 50.004 stays regular.
                    If Val(Format(Val(.Rows(j).Cells(8).Value), AppState.AmountFormat)) < Val(Format(Val(.Rows(j).Cells(9).Value), AppState.AmountFormat)) Then
                        .Rows(j).Cells(8).Style.Font = New Drawing.Font(StringFields.Font_Name, 9, FontStyle.Bold)
                        .Rows(j).Cells(9).Style.Font = New Drawing.Font(StringFields.Font_Name, 9, FontStyle.Bold)
                    Else
                        .Rows(j).Cells(8).Style.Font = New Drawing.Font(StringFields.Font_Name, 8, FontStyle.Regular)
                        .Rows(j).Cells(9).Style.Font = New Drawing.Font(StringFields.Font_Name, 8, FontStyle.Regular)
                    End If
                Next

                ' Column 0 carries only the status code used for colouring and is never shown.
                .Columns(0).Visible = False
            End With
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Format_Grid, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills column 9 from the payment amount: intCase 0 fills rows in order (Balance), and intCase
    ''' 1 splits evenly (Proportionate). The sign of the amount picks which rows count; a positive
    ''' amount uses rows whose column 8 is positive, and a zero or negative amount uses rows whose
    ''' column 8 is negative. Rows that don't qualify keep their current column-9 value. Any other
    ''' intCase changes nothing but still recalculates the totals.
    ''' </summary>
    Private Sub AllocateAmount(ByVal intCase As Integer)
        Dim i As Integer
        Dim intCountRestock As Integer
        Dim j As Integer
        Dim subAllocate As Double
        Dim k As Integer
        Dim dblAmount1 As Double

        Try
            ' The amount is read back from the formatted text box, not from the dblAmount field.
            dblAmount1 = Val(txtAmount.Text)
            If dgList.RowCount = 0 Then
                Exit Sub
            End If
            ' Zero falls into the Else branch, where Balance finds no negative rows to fill and
            ' then zeroes every row from the first one.
            If dblAmount1 > 0 Then
                Select Case intCase
                    Case 0
                        i = 0
                        With dgList
                            ' Fills qualifying rows up to their column-8 amount until the money
                            ' runs out. Example: amount 100 with rows 30, 50, 40 gives 30, 50, 20,
                            ' with the remainder going 70, 20, −20. The loop ends as soon as the
                            ' remainder is no longer positive.
                            Do While i <= .RowCount - 1 And dblAmount1 > 0
                                If Val(.Rows(i).Cells(8).Value) > 0 Then
                                    If dblAmount1 - Val(.Rows(i).Cells(8).Value) > 0 Then
                                        .Rows(i).Cells(9).Value = Format(Val(.Rows(i).Cells(8).Value), AppState.AmountFormat)
                                    Else
                                        .Rows(i).Cells(9).Value = Format(dblAmount1, AppState.AmountFormat)
                                    End If
                                    ' Subtracts the full column-8 amount even when only the
                                    ' remainder was allocated, so the remainder can go negative.
                                    ' It is rounded through AmountFormat each time so that the
                                    ' comparisons against zero work at display precision.
                                    dblAmount1 = Format(dblAmount1 - Val(Format(Val(.Rows(i).Cells(8).Value), AppState.AmountFormat)), AppState.AmountFormat)
                                End If

                                i = i + 1
                            Loop
                            ' A positive remainder means every row was visited, so i − 1 is the
                            ' last row. The surplus is added there if that row qualifies; for
                            ' example, 100 over rows 30, 50 ends as 30, 70.
                            If dblAmount1 > 0 Then
                                If Val(.Rows(i - 1).Cells(8).Value) > 0 Then .Rows(i - 1).Cells(9).Value = Format(Val(.Rows(i - 1).Cells(9).Value) + dblAmount1, AppState.AmountFormat)
                            Else
                                ' The money ran out early; rows after the last one visited are set
                                ' to zero, so allocations from an earlier mode don't remain.
                                If i <= .RowCount - 1 Then
                                    Do While i <= .RowCount - 1
                                        .Rows(i).Cells(9).Value = Format(0, AppState.AmountFormat)
                                        i = i + 1
                                    Loop
                                End If
                            End If
                        End With
                    ' Even split: each row with a positive column 8 gets amount ÷ count,
                    ' formatted, regardless of its own amount. For example, 90 over three
                    ' qualifying rows gives 30 each. With no qualifying rows nothing changes.
                    Case 1
                        intCountRestock = 0
                        With dgList
                            For j = 0 To .RowCount - 1
                                If Val(.Rows(j).Cells(8).Value) > 0 Then
                                    intCountRestock = intCountRestock + 1
                                End If
                            Next
                            If intCountRestock > 0 Then
                                subAllocate = dblAmount1 / intCountRestock
                                For k = 0 To .RowCount - 1
                                    If Val(.Rows(k).Cells(8).Value) > 0 Then .Rows(k).Cells(9).Value = Format(subAllocate, AppState.AmountFormat)
                                Next
                            End If
                        End With

                    Case Else
                End Select
            Else
                ' Mirror of the positive branch for refunds or credits: the same steps, with the
                ' comparisons reversed and only rows whose column 8 is negative.
                Select Case intCase
                    Case 0
                        i = 0
                        With dgList
                            ' Example: −100 with rows −30, −50, −40 gives −30, −50, −20.
                            Do While i <= .RowCount - 1 And dblAmount1 < 0
                                If Val(.Rows(i).Cells(8).Value) < 0 Then
                                    If dblAmount1 - Val(.Rows(i).Cells(8).Value) < 0 Then
                                        .Rows(i).Cells(9).Value = Format(Val(.Rows(i).Cells(8).Value), AppState.AmountFormat)
                                    Else
                                        .Rows(i).Cells(9).Value = Format(dblAmount1, AppState.AmountFormat)
                                    End If
                                    dblAmount1 = Format(dblAmount1 - Val(Format(.Rows(i).Cells(8).Value, AppState.AmountFormat)), AppState.AmountFormat)
                                End If
                                i = i + 1
                            Loop
                            ' Here the leftover is added to the last row only when that row's
                            ' column 9 is already negative, unlike the positive branch, which
                            ' tests column 8.
                            If dblAmount1 < 0 Then
                                If Val(.Rows(i - 1).Cells(9).Value) < 0 Then .Rows(i - 1).Cells(9).Value = Format((.Rows(i - 1).Cells(9).Value + dblAmount1), AppState.AmountFormat)
                            Else
                                If i <= .RowCount - 1 Then
                                    Do While i <= .RowCount - 1
                                        .Rows(i).Cells(9).Value = Format(0, AppState.AmountFormat)
                                        i = i + 1
                                    Loop
                                End If
                            End If
                        End With
                    ' Even split of the negative amount across rows whose column 8 is negative;
                    ' for example, −60 over two rows gives −30 each.
                    Case 1
                        intCountRestock = 0
                        With dgList
                            For j = 0 To .Rows.Count - 1
                                If Val(.Rows(j).Cells(8).Value) < 0 Then
                                    intCountRestock = intCountRestock + 1
                                End If
                            Next
                            If intCountRestock > 0 Then
                                subAllocate = dblAmount1 / intCountRestock
                                For k = 0 To .Rows.Count - 1
                                    If Val(.Rows(k).Cells(8).Value) < 0 Then .Rows(k).Cells(9).Value = Format(subAllocate, AppState.AmountFormat)
                                Next
                            End If
                        End With
                    Case Else

                End Select
            End If

            ' Runs after both branches so that the allocated and unallocated boxes match the new
            ' column-9 values.
            CalculateTotals()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Allocate_Amount, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the modal dialog above other windows of the application each time it is activated.
    ''' </summary>
    Private Sub frmAllocatePayment_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' Drops the manager reference when the dialog closes; a later showing of this instance creates
    ''' a new one in Load.
    ''' </summary>
    Private Sub frmAllocatePayment_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        objProcessGrid = Nothing
    End Sub

    ''' <summary>
    ''' Order matters: the editing handler is attached and the manager is created with its
    ''' ProcessName and Mode before DisplayDetails, which uses objProcessGrid to fill the grid.
    ''' </summary>
    Private Sub frmAllocatePayment_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            AttachEditingHandler()
            objProcessGrid = New ProcessGridManager
            With objProcessGrid
                .ProcessName = intLedgerType
                .Mode = intStudentID
            End With
            DisplayDetails()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Form_Load, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to Balance mode: locks column 9, returns to whole-row selection and refills every
    ''' allocation in order of the rows.
    ''' </summary>
    Private Sub btnBalance_Click(sender As Object, e As EventArgs) Handles btnBalance.Click
        Try
            btnBalance.Checked = ButtonCheckState.Checked
            btnManual.Checked = ButtonCheckState.Unchecked
            btnProportionate.Checked = ButtonCheckState.Unchecked
            dgList.Columns(9).ReadOnly = True
            dgList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            If dgList.Rows.Count > 0 Then
                dgList.Rows(0).Selected = True
            End If
            AllocateAmount(0)
            FormatGrid()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Balance_Click, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to Manual mode without recomputing anything. The current allocations remain as
    ''' starting values, column 9 becomes editable, and the first row's column-9 cell is selected.
    ''' </summary>
    Private Sub btnManual_Click(sender As Object, e As EventArgs) Handles btnManual.Click
        Try
            btnBalance.Checked = ButtonCheckState.Unchecked
            btnManual.Checked = ButtonCheckState.Checked
            btnProportionate.Checked = ButtonCheckState.Unchecked
            dgList.SelectionMode = DataGridViewSelectionMode.CellSelect
            If dgList.RowCount > 0 Then
                dgList.Columns(9).ReadOnly = False
                dgList.Focus()
                dgList(9, 0).Selected = True
                ' SendKeys targets the window that has focus, which is why dgList.Focus and the
                ' cell selection come first. The queued keystrokes come from StringFields.
                SendKeys.Send(StringFields.Function_Plus)
                SendKeys.Send(StringFields.Function_DEL)
            End If
            FormatGrid()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Manual_Click, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to Proportionate mode: locks column 9 and replaces the allocations with an even
    ''' split through AllocateAmount(1).
    ''' </summary>
    Private Sub btnProportionate_Click(sender As Object, e As EventArgs) Handles btnProportionate.Click
        Try
            btnBalance.Checked = ButtonCheckState.Unchecked
            btnManual.Checked = ButtonCheckState.Unchecked
            btnProportionate.Checked = ButtonCheckState.Checked
            dgList.Columns(9).ReadOnly = True
            dgList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            If dgList.Rows.Count > 0 Then
                dgList.Rows(0).Selected = True
            End If
            AllocateAmount(1)
            FormatGrid()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Proportionate_Click, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in this order: nothing may be left unallocated; in manual mode, no row may exceed
    ''' its column-8 amount; and the summed allocations may not exceed the payment. The first check
    ''' that fails shows a message and leaves the dialog open for correction.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim i As Integer
        Dim b As Integer
        Try

            ' Any leftover, positive or negative, blocks saving; the figure comes from the text
            ' box that CalculateTotals maintains.
            If Val(txtUnallocatedAmount.Text) <> 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(624, StringFields.Remain_Amount_Error), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The total is summed again directly from the cells instead of being read from
            ' txtAllocatedAmount.
            dblAllocateAmount = 0
            For i = 0 To dgList.Rows.Count - 1
                dblAllocateAmount = dblAllocateAmount + Val(dgList.Rows(i).Cells(9).Value)
            Next

            For b = 0 To dgList.Rows.Count - 1
                ' The per-row cap is enforced only in manual mode; Balance can deliberately put a
                ' surplus on the last row.
                If dgList.Rows(b).Cells(8).Value < Val(dgList.Rows(b).Cells(9).Value) And blIsCompleteOrder = True Then
                    zaldetiaMsgBox.Show(StringFields.Overpay_Allocate_Error, AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next

            ' The sum is rounded to AmountFormat before comparing, so tiny floating-point excess
            ' doesn't block a valid split.
            If Val(Format(dblAllocateAmount, AppState.AmountFormat)) > Val(txtAmount.Text) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(301, StringFields.Exceeds_Payment_Amount_Error), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Saves with the dblAmount field, not the text box, together with the fiscal year and
            ' the manual-mode flag.
            If Not objProcessGrid.SaveProcessRecords(dgList, dblAmount, intFiscalYear, blIsCompleteOrder) Then Exit Sub
            ' Set only after SaveProcessRecords succeeds; if it fails, it has reported the error,
            ' the dialog stays open and ShowForPayment returns False.
            blblIsUpdate = True
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_OK_Click, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the result so that ShowForPayment returns False after a cancel.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            blblIsUpdate = False
            Me.Close()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Cancel_Click, ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellEnter
        If e.ColumnIndex = 9 Then
            If dgList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0 Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filters keys typed on the grid itself, outside cell editing; the helper's result becomes
    ''' e.Handled, so True discards the key. Keys typed while a cell is being edited go to the
    ''' editing control and are filtered by EditingControl_KeyPress.
    ''' </summary>
    Private Sub dgList_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dgList.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, dgList.CurrentCell.Value, True, False, False)
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Grid_KeyPress, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Also fires when AllocateAmount writes column 9 in code, so the totals are recalculated after
    ''' every single write as well as after user edits.
    ''' </summary>
    Private Sub dgList_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgList.CellValueChanged
        Try
            With dgList
                If btnManual.Checked = ButtonCheckState.Checked Then
                    If Val(.Rows(e.RowIndex).Cells(9).Value) > Val(.Rows(e.RowIndex).Cells(8).Value) Then
                        FormatGrid()
                    Else
                        FormatGrid()
                    End If
                End If
            End With

            CalculateTotals()
        Catch ex As Exception
            AppState.HandleError(strModuleName + StringFields.Err_Grid_CellValueChanged, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies colours and fonts whenever the selection moves, because the selection colours
    ''' depend on the row styles set by FormatGrid.
    ''' </summary>
    Private Sub dgList_SelectionChanged(sender As Object, e As EventArgs) Handles dgList.SelectionChanged
        FormatGrid()
    End Sub

    ''' <summary>
    ''' Rejects any non-numeric entry in column 9, including an empty one, and keeps the user in the
    ''' cell. At this point the cell still holds its old value; the new value is totalled when
    ''' CellValueChanged fires after the commit.
    ''' </summary>
    Private Sub dgList_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgList.CellValidating
        If e.ColumnIndex = 9 Then
            If IsNumeric(e.FormattedValue) = False Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(625, StringFields.Numeric_Amount_Error), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
            Else
                CalculateTotals()
                ' Queues the keystrokes held in StringFields.Function_DOWN and Function_UP to the
                ' focused grid after a valid entry.
                SendKeys.Send(StringFields.Function_DOWN)
                SendKeys.Send(StringFields.Function_UP)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The editing handler has no Handles clause, so it is wired here; Load calls this once per
    ''' showing of the dialog.
    ''' </summary>
    Private Sub AttachEditingHandler()
        AddHandler dgList.EditingControlShowing, AddressOf dgList_EditingControlShowing
    End Sub

    ''' <summary>
    ''' The grid can reuse one editing control across cells, so the handler is removed before it is
    ''' added again, keeping one KeyPress handler per control. RemoveHandler does nothing if the
    ''' handler isn't attached.
    ''' </summary>
    Private Sub dgList_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf EditingControl_KeyPress
        AddHandler e.Control.KeyPress, AddressOf EditingControl_KeyPress
    End Sub


    ''' <summary>
    ''' Filters each key against the text being edited. sender is read late-bound as the editing
    ''' control, and a True result from the helper discards the key.
    ''' </summary>
    Private Sub EditingControl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, sender.Text, True, False, False)
    End Sub
End Class
