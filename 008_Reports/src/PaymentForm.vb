' Lets a user spread one received payment across the scheduled charges of a pay schedule and
' reports whether the allocation was saved. A caller passes the payment details to
' ShowPaymentDialog, which stores them in fields and opens the form modally. The Load handler then
' builds a ReportGridController from those fields, fills the grid and works out the allocated and
' unallocated totals from column 7. Grid events keep those totals current during edits. OK saves
' through the controller only when the column 7 total does not exceed the payment amount, and
' Cancel asks before discarding edits.
Imports ELTETIX.Libraries

Public Class PaymentForm

#Region "Declarations"
    ''' <summary>
    ''' Prepended to every method name passed to AppState.HandleError.
    ''' </summary>
    Private mstrPrefix As String = clsGeneral.gstrFormPrefix
    ''' <summary>
    ''' Created in Load and set to Nothing when the form closes, so it exists only while the dialog
    ''' is open.
    ''' </summary>
    Private clsScheduledCharges As ReportGridController
    Private pstrPayScheduleEntityID As String
    Private pintPayScheduleCode As Integer
    Private pstrPayScheduleDescription As String
    Private pstrPayTypeDescription As String
    Private pdaTransDate As Date
    Private pdblTransTotalAmount As Double
    Private pintTranType As Integer
    ''' <summary>
    ''' Recomputed from scratch on each OK click and used only to check against the payment amount.
    ''' </summary>
    Private pdblTotalAmountPaid As Double = 0
    Private pintContractID As Integer
    ''' <summary>
    ''' The dialog's result, read by ShowPaymentDialog after ShowDialog returns; only a successful
    ''' OK sets it True.
    ''' </summary>
    Private pblnOkClicked As Boolean
    ''' <summary>
    ''' One-shot flag: FormClosing cancels a single close while it is set and then clears it.
    ''' </summary>
    Private pblnKeepOpen As Boolean
#End Region

    ''' <summary>
    ''' The arguments must be stored before ShowDialog, because the Load handler and LoadScreenItems
    ''' read these fields. Returns False when the user cancels, when OK is refused, or when an
    ''' exception is caught, since the function then ends without a Return.
    ''' </summary>
    Public Function ShowPaymentDialog(ByVal nPayScheduleEntityID As String, _
                                   ByVal nPayScheduleCode As Integer, _
                                   ByVal nPayScheduleDescription As String, _
                                   ByVal nTranType As Integer, _
                                   ByVal nTransTotalAmount As Double, _
                                   ByVal nPayTypeDescription As String, _
                                   ByVal nTransDate As Date) As Boolean
        Try

            pblnOkClicked = False
            pstrPayScheduleEntityID = nPayScheduleEntityID
            pintPayScheduleCode = nPayScheduleCode
            pstrPayScheduleDescription = nPayScheduleDescription
            pintTranType = nTranType
            pstrPayTypeDescription = nPayTypeDescription
            pdaTransDate = nTransDate
            pdblTransTotalAmount = nTransTotalAmount
            Me.ShowDialog()

            Return pblnOkClicked

        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "ReceivePayments", ex.Message, "")
        End Try

    End Function

    ''' <summary>
    ''' Stores each row's column 7 amount in that cell's Tag as a baseline, which IsSomethingChanged
    ''' compares against. It runs once, after loading, so values filled in later all count as edits.
    ''' </summary>
    Private Sub ComputeAmounts()
        Try
            Dim lintRowCount As Integer
            For lintRowCount = 0 To dgList.Rows.Count - 1
                dgList.Rows(lintRowCount).Cells(7).Tag = Val(dgList.Rows(lintRowCount).Cells(7).Value)
            Next
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "ComputeAmounts(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A row counts as changed only if its column 7 amount is above zero and differs from the
    ''' baseline Tag, so an amount cleared to zero is not reported. Returns False when no row
    ''' qualifies.
    ''' </summary>
    Private Function IsSomethingChanged() As Boolean
        Dim lintRowCount As Integer
        Try
            For lintRowCount = 0 To dgList.RowCount - 1
                If Val(dgList.Rows(lintRowCount).Cells(7).Value) > 0 _
                AndAlso dgList.Rows(lintRowCount).Cells(7).Value <> dgList.Rows(lintRowCount).Cells(7).Tag Then
                    Return True
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "IsSomething(): ", ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The order matters: the grid must be loaded before rows are coloured, totals are computed and
    ''' baselines are taken.
    ''' </summary>
    Private Sub LoadScreenItems()
        Try
            ghPaymentDetails.ValuesPrimary.Description = pstrPayScheduleDescription
            txtPayType.Text = pstrPayTypeDescription
            txtDate.Text = pdaTransDate
            txtAmount.Text = Format(pdblTransTotalAmount, AppState.AmountFormat)

            txtPayType.ReadOnly = True
            txtDate.ReadOnly = True
            txtAmount.ReadOnly = True
            txtAllocatedAmount.ReadOnly = True
            txtUnallocatedAmount.ReadOnly = True

            clsScheduledCharges.LoadGrid(dgList)
            SettingColumnProperties()
            ComputeAllocatedAmounts()
            ComputeAmounts()
            SettingRowProperties()
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "LoadScreenItems(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each row's column 7 amount is rounded through AmountFormat before it is added. The
    ''' unallocated amount is the payment minus that total. Example: a payment of 500 with rows of
    ''' 200 and 100 gives allocated 300 and unallocated 200.
    ''' </summary>
    Private Sub ComputeAllocatedAmounts()
        Try
            Dim lintRowCount As Integer
            Dim lblnAllocatedAmount As Double
            For lintRowCount = 0 To dgList.Rows.Count - 1
                lblnAllocatedAmount = lblnAllocatedAmount + Format(Val(dgList.Rows(lintRowCount).Cells(7).Value), AppState.AmountFormat)
            Next
            txtAllocatedAmount.Text = Format(lblnAllocatedAmount, AppState.AmountFormat)
            txtUnallocatedAmount.Text = Format(Val(txtAmount.Text) - Val(txtAllocatedAmount.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "ComputeAllocatedAmounts(): ", ex.Message, "")
        End Try
    End Sub

    Private Sub frmReceivePayments_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub frmReceivePayments_FormClose(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Cancel sets pblnKeepOpen to keep the dialog open, which the Cancel button's
            ' DialogResult would otherwise close.
            If pblnKeepOpen Then
                pblnKeepOpen = False
                e.Cancel = True
                Exit Sub
            End If
            ' Reached only on a close that is not vetoed.
            clsScheduledCharges = Nothing
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "FormClose()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Configures the controller from the values stored by ShowPaymentDialog before LoadScreenItems
    ''' asks it to fill the grid.
    ''' </summary>
    Private Sub frmReceivePayments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.gblnFormSkinning

            clsScheduledCharges = New ReportGridController
            With clsScheduledCharges
                .Label = pstrPayScheduleEntityID
                .Level = pintPayScheduleCode
                .Identifier = pintTranType
                .SaveConfig()
            End With

            LoadScreenItems()
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "Form_Load()", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A total equal to the payment amount is accepted; only a larger one is refused. After a
    ''' refusal the form stays open and pblnOkClicked keeps its value.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim lintRowCount As Integer
        Try
            pdblTotalAmountPaid = 0
            For lintRowCount = 0 To dgList.Rows.Count - 1
                pdblTotalAmountPaid = pdblTotalAmountPaid + Val(dgList.Rows(lintRowCount).Cells(7).Value)
            Next

            If pdblTotalAmountPaid > Val(txtAmount.Text) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(301, "The total amount paid must be less than the amount to be paid."), AppState.AppTitle, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' The grid is passed with the full transaction amount, not the allocated sum.
                clsScheduledCharges.SaveGrid(dgList, pdblTransTotalAmount)
                Me.pblnOkClicked = True
                Me.Close()
            End If

        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "btnOK_Click(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pre-fills an empty (zero) column 7 cell with the smaller of column 5 and the current
    ''' unallocated amount. Example: with 200 unallocated, a column 5 value of 150 fills 150 and a
    ''' value of 300 fills 200. Cells that already hold a non-zero amount are left alone.
    ''' </summary>
    Private Sub dgList_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellEnter
        If e.ColumnIndex = 7 AndAlso Format(dgList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, AppState.AmountFormat) = 0 Then
            If Val(dgList.Rows(e.RowIndex).Cells(5).Value) >= Val(txtUnallocatedAmount.Text) Then
                dgList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Val(txtUnallocatedAmount.Text)

            Else
                dgList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Format(Val(dgList.Rows(e.RowIndex).Cells(5).Value), AppState.AmountFormat)
            End If
            ComputeAllocatedAmounts()

        End If
    End Sub

    Private Sub dgList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgList.KeyPress
        Try
            ' Setting Handled to True discards the key, so SalesHelpers decides which characters
            ' may be typed, given the current cell value.
            e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, dgList.CurrentCell.Value, True, False, False)
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "dgList_KeyPress(): ", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cleared first so that the dialog returns False unless the Yes path below completes a
        ' save.
        Me.pblnOkClicked = False
        If IsSomethingChanged() Then
            ' Yes runs the OK path. Cancel, or a save that OK refuses, keeps the form open.
            Dim lenmAnswer As Windows.Forms.DialogResult = zaldetiaMsgBox.Show(MessageCatalog.GetMessage(302, "There are unsaved changes on this page. Would you like to save the changes before closing?"), AppState.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
            If lenmAnswer = Windows.Forms.DialogResult.Cancel Then pblnKeepOpen = True : Exit Sub
            If lenmAnswer = Windows.Forms.DialogResult.Yes Then
                btnOk_Click(sender, e)
                If Not Me.pblnOkClicked Then pblnKeepOpen = True : Exit Sub
            End If

        End If
        ' Reached when nothing changed, when the user answers No (edits are dropped), or after a
        ' successful save.
        Me.Close()
    End Sub

    ''' <summary>
    ''' A non-numeric entry sets Cancel, which keeps focus in the cell until it is corrected. The
    ''' totals are refreshed here before the new value is committed, and again in CellValidated.
    ''' </summary>
    Private Sub dgList_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgList.CellValidating
        If e.ColumnIndex = 7 Then
            If Not IsNumeric(e.FormattedValue) Then
                zaldetiaMsgBox.Show(MessageCatalog.GetMessage(303, "The amount to be paid is invalid. Please re-enter."), AppState.AppTitle, MessageBoxIcon.Error)
                e.Cancel = True

            End If

            ComputeAllocatedAmounts()
        End If
    End Sub

    Private Sub dgList_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellValidated
        ' The edited value is committed by now, so the totals use the new amount.
        If e.ColumnIndex = 7 Then
            ComputeAllocatedAmounts()
        End If
    End Sub

    ''' <summary>
    ''' Colours each row by the status in column 8, taking the colours from labels on TapeChartForm.
    ''' Rows with any other status keep their current colour.
    ''' </summary>
    Private Sub SettingColumnProperties()
        Dim lintRowCount As Integer
        Try
            With dgList
                For lintRowCount = 0 To .Rows.Count - 1
                    If .Item(8, lintRowCount).Value = Enumerations.gEnumUnitStatus.AllocatedUnit Or .Item(8, lintRowCount).Value = Enumerations.gEnumUnitStatus.AllocatedUnit Then

                        .Rows(lintRowCount).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblCheckIn.ForeColor

                    ElseIf .Item(8, lintRowCount).Value = Enumerations.gEnumUnitStatus.ReservedUnit Then

                        .Rows(lintRowCount).DefaultCellStyle.ForeColor = My.Forms.TapeChartForm.lblReserved.ForeColor

                    End If
                Next
            End With
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "SettingColumnProperties(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the status colours after a header click.
    ''' </summary>
    Private Sub dgList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgList.ColumnHeaderMouseClick
        Try
            SettingColumnProperties()
        Catch ex As Exception
            AppState.HandleError(mstrPrefix & "dgList_ColumnaHeaderMouseClick(): ", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Called once per load, so the EditingControlShowing handler is attached a single time.
    ''' </summary>
    Private Sub SettingRowProperties()
        AddHandler Me.dgList.EditingControlShowing, AddressOf dgList_EditingControlShowing
    End Sub

    ''' <summary>
    ''' The grid can reuse one editing control across cells, so the KeyPress handler is removed
    ''' before it is added back. This keeps the handler from stacking and limits it to column 7.
    ''' </summary>
    Private Sub dgList_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        RemoveHandler e.Control.KeyPress, AddressOf textBoxColumn7_KeyPress
        If dgList.CurrentCell IsNot Nothing AndAlso dgList.CurrentCell.ColumnIndex = 7 Then
            AddHandler e.Control.KeyPress, AddressOf textBoxColumn7_KeyPress
        End If
    End Sub

    Private Sub textBoxColumn7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Checks against the editing control's text, the value still being typed, rather than the
        ' cell's committed value.
        e.Handled = SalesHelpers.IsKeyAllowedForText(e.KeyChar, sender.Text, True, False, False)
    End Sub

End Class
