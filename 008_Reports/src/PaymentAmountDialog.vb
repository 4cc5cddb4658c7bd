''' <summary>
''' Modal dialog that lists a filtered copy of an activity grid, lets the user pick one row and
''' enter an amount to charge against it, then returns the chosen code and amount to the caller.
''' SelectCreditCard is the entry point: it copies the source grid's columns into dgCCDetail, copies
''' the qualifying rows, adds related amounts onto the first copied row, and only then calls
''' ShowDialog, so the Load handler formats a grid that is already filled. ProceedCharge validates
''' the entry and stores the result in class fields, which SelectCreditCard reads back once the
''' dialog closes. The POS flag chooses between two column layouts, and every grid index in the
''' class depends on which one is active. On close, the frozen flag is pushed to the account form
''' only if loading finished.
''' </summary>
Public Class PaymentAmountDialog

#Region "Class Variables"

    ''' <summary>
    ''' Prefix of every label passed to AppState.HandleError, built in the constructor from a shared
    ''' value plus a looked-up caption.
    ''' </summary>
    Private SInfo_c_va As String
    ''' <summary>
    ''' Set by SetBalance; shown in the balance label and used by ProceedCharge to ask for
    ''' confirmation when the entered amount is larger.
    ''' </summary>
    Private dblBalanceAmountSt_Va As Double
    ''' <summary>
    ''' Set by SelectCreditCard before ShowDialog, so the layout is fixed by the time Load runs.
    ''' </summary>
    Private bIsPOSTransaction_Va As Boolean
    Private strGUID_Va As String
    ''' <summary>
    ''' False until FormLoaded has finished; it gates both the selection handler and the write-back
    ''' in the FormClosed handler.
    ''' </summary>
    Private bIsformLoaded_va As Boolean

    ''' <summary>
    ''' Set only by ProceedCharge, but copied into the caller's intResCode after the dialog closes
    ''' even when the user cancelled.
    ''' </summary>
    Private bResCode_Va As Integer
    Private dblChargeAmt_Va As Double
    ''' <summary>
    ''' Reset to False on Load and by Cancel; becomes True only after ProceedCharge passes every
    ''' check.
    ''' </summary>
    Private bIsCCChargeProceed_Va As Boolean
    ''' <summary>
    ''' Becomes True on a confirmed charge and otherwise stays False from InitializeFormVariables;
    ''' either value is written to the account form on close.
    ''' </summary>
    Private bIsAccountFrozen_Va As Boolean

#End Region

#Region "Class Properties"

    Public Function GetBalance() As Double
        Return dblBalanceAmountSt_Va
    End Function

    ''' <summary>
    ''' Must be called before SelectCreditCard, because that method shows the dialog and the Load
    ''' handler formats the balance label from this field.
    ''' </summary>
    Public Sub SetBalance(ByVal value As Double)
        dblBalanceAmountSt_Va = value
    End Sub

#End Region

#Region "Class Methods"

    Public Sub New()

        InitializeComponent()

        Me.SInfo_c_va = Variables.b_se_va + "|" + Variables.b_me_va.Value(10030)

        Me.dblBalanceAmountSt_Va = 0

    End Sub

    ''' <summary>
    ''' Returns True only when the user confirmed a charge; intResCode goes in as the code to match
    ''' and comes back as the code of the chosen row, and dblChargeAmt comes back as the entered
    ''' amount. If an exception is raised before the read-back, neither ByRef argument changes and
    ''' False is returned, because the local flag is still at its default.
    ''' </summary>
    Public Function SelectCreditCard(ByRef dgCCActivity As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByRef intResCode As Integer, ByRef dblChargeAmt As Double, Optional ByVal isPOSRCCTrans As Boolean = False) As Boolean
        Dim bIsCCChargeProceed As Boolean
        Dim dblChargeTobeApplied As Double = 0
        Try
            bIsPOSTransaction_Va = isPOSRCCTrans
            Dim totalInsurance As Integer = 0
            ' Columns are copied by position, so dgCCDetail shares the source's indexes and the
            ' cell numbers used later refer to the same fields in both grids.
            For col As Integer = 0 To dgCCActivity.Columns.Count - 1
                dgCCDetail.Columns.Add(dgCCActivity.Columns(col).Name, dgCCActivity.Columns(col).HeaderText)
                dgCCDetail.Columns(col).Visible = dgCCActivity.Columns(col).Visible
            Next
            If Not isPOSRCCTrans Then
                Dim rowIns As Integer
                For Row As Integer = 0 To dgCCActivity.Rows.Count - 1
                    rowIns = IIf(Val(dgCCActivity.Rows(Row).Cells(14).Value) = 1, 1, 0)
                    ' Rows with a positive value in column 26 and -1 in column 31 are skipped
                    ' entirely, so they are neither listed nor added to the sum.
                    If Val(dgCCActivity.Rows(Row).Cells(26).Value) > 0 And Val(dgCCActivity.Rows(Row).Cells(31).Value) = -1 Then
                        Continue For
                    ElseIf rowIns = 1 And (dgCCActivity.Rows(Row).Cells(29).Value <> SpecialCases.ManuallyAdded) And dgCCActivity.Rows(Row).Cells(32).Value = 0 And Val(dgCCActivity.Rows(Row).Cells(26).Value) = intResCode Then
                        dgCCDetail.Rows.Add(1)
                        For col As Integer = 0 To dgCCActivity.Columns.Count - 1
                            ' Rows are appended one at a time, so totalInsurance equals the index
                            ' of the row just added as long as dgCCDetail starts empty.
                            dgCCDetail.Rows(totalInsurance).Cells(col).Value = dgCCActivity.Rows(Row).Cells(col).Value
                        Next
                        totalInsurance += 1
                    ElseIf Val(dgCCActivity.Rows(Row).Cells(32).Value) = intResCode Then
                        dblChargeTobeApplied += Val(dgCCActivity.Rows(Row).Cells(10).Value)
                    End If
                Next
                ' The sum is added to the first listed row only. Example: one listed row with 100
                ' in column 10 and two matching rows with 25 and 15 give 140 in row 0; if no row
                ' was listed, the sum is dropped.
                If dgCCDetail.Rows.Count > 0 Then dgCCDetail.Rows(0).Cells(10).Value = Val(dgCCDetail.Rows(0).Cells(10).Value) + dblChargeTobeApplied
            Else
                ' The POS layout reads other columns: 19 as the flag, 31 as a Boolean skip flag,
                ' 39 and 42 for the codes, and 14 for the amount.
                Dim rowIns As Integer
                For Row As Integer = 0 To dgCCActivity.Rows.Count - 1
                    rowIns = IIf(Val(dgCCActivity.Rows(Row).Cells(19).Value) = 1, 1, 0)
                    If dgCCActivity.Rows(Row).Cells(31).Value = True Then
                        Continue For
                    ElseIf rowIns = 1 And dgCCActivity.Rows(Row).Cells(31).Value = False And dgCCActivity.Rows(Row).Cells(39).Value <= 0 And Val(dgCCActivity.Rows(Row).Cells(42).Value) = intResCode Then
                        dgCCDetail.Rows.Add(1)
                        For col As Integer = 0 To dgCCActivity.Columns.Count - 1
                            dgCCDetail.Rows(totalInsurance).Cells(col).Value = dgCCActivity.Rows(Row).Cells(col).Value
                        Next
                        totalInsurance += 1
                    ElseIf Val(dgCCActivity.Rows(Row).Cells(39).Value) = intResCode Then
                        dblChargeTobeApplied += Val(dgCCActivity.Rows(Row).Cells(14).Value)
                    End If
                Next
                If dgCCDetail.Rows.Count > 0 Then
                    ' Only this branch selects row 0 explicitly; the resulting selection change
                    ' fires while the loaded flag is still False, so it does not fill the amount
                    ' box.
                    dgCCDetail.Rows(0).Selected = True
                    dgCCDetail.Rows(0).Cells(14).Value = Val(dgCCDetail.Rows(0).Cells(14).Value) + dblChargeTobeApplied
                End If
            End If

            ' Blocks until the form closes; Load runs inside this call, after the grid is filled,
            ' and ProceedCharge or CancelDialog set the fields read below.
            ShowDialog()

            intResCode = bResCode_Va
            dblChargeAmt = dblChargeAmt_Va
            bIsCCChargeProceed = bIsCCChargeProceed_Va

        Catch ex As Exception
            ' Errors from this method are logged under the label InitializeCCChargeDialog.
            AppState.HandleError(SInfo_c_va + ".InitializeCCChargeDialog: ", ex.Message, "")
        End Try
        Return bIsCCChargeProceed
    End Function

    ''' <summary>
    ''' Called from FormLoaded and needs dgCCDetail to already hold the copied columns, up to index
    ''' 39 in the non-POS layout; a missing index throws, and the rest of the setup is skipped.
    ''' </summary>
    Private Sub InitializeFormVariables()
        Try
            AddHandler txtAmount.GotFocus, AddressOf SalesHelpers.SelectAllText
            bIsAccountFrozen_Va = False

            strGUID_Va = System.Guid.NewGuid.ToString
            ' Every amount on this form is formatted with the pattern in AppState.AmountFormat.
            txtAmount.Text = Format(0, AppState.AmountFormat)
            lblBalanceAmount.Text = Captions.BalanceAmountCaption + Format(dblBalanceAmountSt_Va, AppState.AmountFormat)

            If Not bIsPOSTransaction_Va Then
                With dgCCDetail
                    .RowHeadersVisible = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeRows = False
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .RowsDefaultCellStyle.BackColor = Color.White
                    .MultiSelect = False
                    .Columns(0).Visible = False

                    ' Column 0 is the only column left editable; all others become read-only.
                    For Each col As DataGridViewColumn In dgCCDetail.Columns
                        If col.Index <> 0 Then col.ReadOnly = True
                    Next

                    ' Columns 13 to 39 are hidden whatever visibility was copied from the source
                    ' grid.
                    For i As Integer = 13 To 39
                        .Columns(i).Visible = False
                    Next

                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

                    .Columns(11).HeaderText = Variables.b_me_va.Value(40013)
                    .Columns(10).HeaderText = Variables.b_me_va.Value(40010)
                    .Columns(1).Width = 50
                    .Columns(2).Width = 90
                    .Columns(3).Width = 55
                    .Columns(4).Width = 60
                    .Columns(5).Width = 56
                    .Columns(6).Width = 48
                    .Columns(7).Width = 70
                    .Columns(8).Width = 20
                    .Columns(9).Width = 57
                    .Columns(10).Width = 59
                    .Columns(11).Width = 60
                    .Columns(12).Width = SalesHelpers.CalculateGridRemainingWidth(dgCCDetail, 12, 6)
                End With
            Else

                With dgCCDetail
                    .RowHeadersVisible = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToResizeRows = False
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .RowsDefaultCellStyle.BackColor = Color.White
                    .MultiSelect = False

                    For Each col As DataGridViewColumn In dgCCDetail.Columns
                        If col.Index <> 0 Then col.ReadOnly = True
                    Next

                    ' The POS layout hides columns 18 to 38 and, unlike the other branch, leaves
                    ' column 0 visible.
                    For i As Integer = 18 To 38
                        .Columns(i).Visible = False
                    Next

                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(17).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(16).HeaderText = Variables.b_me_va.Value(40014)
                    .Columns(14).HeaderText = Variables.b_me_va.Value(40011)
                    .Columns(3).Width = 50
                    .Columns(6).Width = 90
                    ' Column 7 is shown regardless of the visibility copied from the source grid.
                    .Columns(7).Visible = True
                    .Columns(7).Width = 55
                    .Columns(8).Width = 60
                    .Columns(9).Width = 56
                    .Columns(10).Width = 48
                    .Columns(11).Width = 70
                    .Columns(12).Width = 20
                    .Columns(13).Width = 57
                    .Columns(14).Width = 59
                    .Columns(16).Width = 60
                    .Columns(17).Width = SalesHelpers.CalculateGridRemainingWidth(dgCCDetail, 17, 6)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(SInfo_c_va + ".InitializeFormVariables: ", ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Events"

    Private Sub FormActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        BringToFront()
    End Sub

    Private Sub FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' If Load failed before setting the flag, nothing is written to the account form.
            If Not bIsformLoaded_va Then Exit Sub
            ' Cancel or any close without OK writes False here; a confirmed charge writes True.
            My.Forms.GetAccountForm().AccountFrozen = bIsAccountFrozen_Va
        Catch ex As Exception
            AppState.HandleError(SInfo_c_va + ".FormClosing: ", ex.Message, "")
        End Try
    End Sub

    Private Sub FormLoaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Held False for the whole setup so that selection changes raised while the grid is
            ' configured do not overwrite the amount box.
            bIsformLoaded_va = False
            ' Reset so that closing the window by any route other than OK makes SelectCreditCard
            ' return False.
            bIsCCChargeProceed_Va = False
            Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            InitializeFormVariables()
            CCActivity_SelectionChanged(sender, e)
            bIsformLoaded_va = True
        Catch ex As Exception
            AppState.HandleError(SInfo_c_va + ".FormLoaded: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' The checks run in order: a row must exist and be selected, the amount must be positive, an
    ''' amount above the balance needs a Yes, and the amount may not exceed the selected row's
    ''' amount. Example: with a balance of 200 and a row amount of 140, entering 150 passes the
    ''' balance check but fails the row check; entering 250 also fails there, even after Yes.
    ''' </summary>
    Private Sub ProceedCharge(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If dgCCDetail.Rows.Count = 0 Then Exit Sub
            If dgCCDetail.SelectedRows.Count = 0 Then Exit Sub
            If Val(txtAmount.Text) <= 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(128, Variables.b_me_va.Value(40015)), AppState.AppTitle, MessageBoxIcon.Stop)
                Exit Sub
            End If

            If Val(txtAmount.Text) > Val(dblBalanceAmountSt_Va) Then
                If zaldetiaMsgBox.Show(Variables.b_me_va.Value(40016), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.No Then Exit Sub
            End If

            If Not bIsPOSTransaction_Va Then
                If Val(txtAmount.Text) > Val(dgCCDetail.SelectedRows(0).Cells(10).Value) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(267, Variables.b_me_va.Value(40017)), AppState.AppTitle, MessageBoxIcon.Stop)
                    Exit Sub
                End If

                ' The code comes from the first of columns 26, 27 and 28 that holds a positive
                ' value; if none does, bResCode_Va keeps its earlier value.
                If Val(dgCCDetail.SelectedRows(0).Cells(26).Value) > 0 Then
                    bResCode_Va = Val(dgCCDetail.SelectedRows(0).Cells(26).Value)
                ElseIf Val(dgCCDetail.SelectedRows(0).Cells(27).Value) > 0 Then
                    bResCode_Va = Val(dgCCDetail.SelectedRows(0).Cells(27).Value)
                ElseIf Val(dgCCDetail.SelectedRows(0).Cells(28).Value) > 0 Then
                    bResCode_Va = Val(dgCCDetail.SelectedRows(0).Cells(28).Value)
                End If
                bIsAccountFrozen_Va = True
            Else
                If Val(txtAmount.Text) > Val(dgCCDetail.SelectedRows(0).Cells(14).Value) Then
                    zaldetiaMsgBox.Show(MessageCatalog.GetMessage(267, Variables.b_me_va.Value(40018)), AppState.AppTitle, MessageBoxIcon.Stop)
                    Exit Sub
                End If
                ' In the POS layout the code is taken from column 42 with no check that it is
                ' positive.
                bResCode_Va = Val(dgCCDetail.SelectedRows(0).Cells(42).Value)
                bIsAccountFrozen_Va = True
            End If

            ' The fields are set before Close so that SelectCreditCard, which resumes when
            ' ShowDialog returns, reads the final values.
            dblChargeAmt_Va = Val(txtAmount.Text)
            bIsCCChargeProceed_Va = True
            Close()
        Catch ex As Exception
            AppState.HandleError(SInfo_c_va + ".ProceedCharge: ", ex.Message, "")
        End Try
    End Sub

    Private Sub CancelDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The result code and amount are left as they were, but SelectCreditCard still copies them
        ' into its ByRef arguments.
        bIsCCChargeProceed_Va = False
        Close()
    End Sub

    Private Sub PerformKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAmount.KeyPress
        Try
            ' Setting Handled to True drops the key, so any key for which the helper returns True
            ' never reaches the box.
            e.Handled = SalesHelpers.IsNumericKeyAllowed(e.KeyChar, txtAmount, True, False)
        Catch ex As Exception
            AppState.HandleError(SInfo_c_va + ".PerformKeyPress: ", ex.Message, "")
        End Try
    End Sub

    Private Sub FillDefaultAmount(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.LostFocus
        Try
            ' Reformats whatever was typed; empty text, or text with no leading number, becomes a
            ' formatted zero because Val returns 0 for it.
            txtAmount.Text = Format(Val(txtAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(SInfo_c_va + ".FillDefaultAmount: ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prefills the amount with the selected row's full amount, from column 10 or column 14
    ''' depending on the layout; for row 0 this includes the sum added in SelectCreditCard.
    ''' </summary>
    Private Sub CCActivity_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgCCDetail.SelectionChanged
        If bIsformLoaded_va = False Then Exit Sub
        If dgCCDetail.Rows.Count = 0 Then Exit Sub
        If dgCCDetail.SelectedRows.Count = 0 OrElse dgCCDetail.SelectedRows(0) Is Nothing Then Exit Sub
        If Not bIsPOSTransaction_Va Then
            txtAmount.Text = Format(Val(dgCCDetail.SelectedRows(0).Cells(10).Value), AppState.AmountFormat)
        Else
            txtAmount.Text = Format(Val(dgCCDetail.SelectedRows(0).Cells(14).Value), AppState.AmountFormat)
        End If
    End Sub

#End Region

End Class
