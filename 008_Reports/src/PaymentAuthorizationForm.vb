''' <summary>
''' Lists bet top-up records for a chosen payment date in a checkbox grid, and saves a confirmation
''' record for each checked row that qualifies. On load, IniForm sets the date picker's range,
''' builds the grid layout in LoadSetting and fills the grid in LoadList. The Show button refills
''' the grid for the picked date. Fixed grid column indices link the parts: LoadList writes source
''' fields into set cells, LoadSetting labels and shows some of them, and the authorize handler
''' reads the same cells back into a DailyReport. chkAll_Click and dgList_CellClick keep the header
''' checkbox and the column 0 checkboxes in step.
''' </summary>
Public Class PaymentAuthorizationForm
#Region "Declarations"
    ''' <summary>
    ''' Prefix for the error source names that the handlers and routines here pass to
    ''' AppState.HandleError.
    ''' </summary>
    Dim vsFormName As String = ""
#End Region
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub PaymentAuthorizationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Forms.TapeChartForm.Icon
            Me.AllowFormChrome = AppState.allowFormChrome
            Me.Cursor = Cursors.WaitCursor
            Dim fntScale As Single = ELTETIX.Libraries.Common.GetDPI(Me)
            ' GetDPI is compared with 96, the standard screen DPI. Above it, the header content
            ' padding is reduced with negative values.
            If fntScale > 96 Then
                Me.hgTop.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
            End If

            'for calendar control
            Call IniForm()
        Catch ex As Exception
            AppState.HandleError(vsFormName & ".FormLoad", ex.Message, "")
        Finally
            ' Restores the cursor even when initialisation throws.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Call LoadList()
    End Sub

    Private Sub btnAuthorizePayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAuthorizePayment.Click
        Dim loExec As DailyReport = Nothing
        Try

            ' With no checked row, the handler returns without any message.
            If SalesHelpers.CountCheckedRows(dgList) <= 0 Then
                Exit Sub
            End If
            loExec = New DailyReport
            Dim intRowCount As Integer = dgList.RowCount - 1
            ' A row is saved only if it is checked, its status in column 10 (parsed by
            ' ParseStoredValue) equals 3, and its net total in column 9 is above zero. Other rows
            ' are skipped silently.
            For i As Integer = 0 To intRowCount
                If dgList.Rows(i).Cells(0).Value = True And DatabaseModule.ParseStoredValue(dgList.Rows(i).Cells(10).Value) = 3 And dgList.Rows(i).Cells(9).Value > 0 Then
                    With dgList.Rows(i)
                        ' The setters read cells filled by LoadList: 1 betopup_id, 6 and 7 issue
                        ' and close dates, 17 cola_close_date, 12 total_amount, 11 discount, 10
                        ' status, 13 discount_rate, 14 loading_fee, 15 reservation_fee, 9 net
                        ' total, 4 confirmed-by name, 3 confirmed_by_noid. Any column change in
                        ' LoadList must be matched here.
                        loExec.SetCustomerId(.Cells(1).Value)
                        loExec.SetStartDate(.Cells(6).Value)
                        loExec.SetEndDate(.Cells(7).Value)
                        loExec.SetStatusCode(.Cells(17).Value)
                        loExec.SetTypeCode(.Cells(12).Value)
                        loExec.SetDocumentNo(.Cells(11).Value)
                        loExec.SetCategoryId(.Cells(10).Value)
                        ' The report date comes from the application reference date, not from the
                        ' picker value.
                        loExec.SetReportDate(AppState.ReferenceDate.Date)
                        loExec.SetAmount(.Cells(13).Value)
                        loExec.SetTax(.Cells(14).Value)
                        loExec.SetTotal(.Cells(15).Value)
                        loExec.SetBalance(.Cells(9).Value)
                        loExec.SetDescription(.Cells(4).Value)
                        loExec.SetPostingMode(.Cells(3).Value)
                        ' Saves happen one row at a time, so the first failure stops the loop with
                        ' earlier rows already saved. Finally still reloads the grid.
                        If Not loExec.SaveRecord() Then
                            zaldetiaMsgBox.Show("Confirmation has failed.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End With
                End If
            Next
            ' This message is shown after the loop even if no checked row met the conditions.
            zaldetiaMsgBox.Show("Confirmation has been successfully saved.", AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            AppState.HandleError(vsFormName & ".btnAuthorizePayment_Click", ex.Message, "")
        Finally
            loExec = Nothing
            ' Checked rows are still present after a completed loop, because nothing clears them,
            ' so the grid is reloaded from LoadReport.
            If SalesHelpers.CountCheckedRows(dgList) > 0 Then
                Call LoadList()
            End If
        End Try
    End Sub


    Private Sub chkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.Click
        Try
            ' Sets the column 0 checkbox of every row to the state of chkAll.
            Call SalesHelpers.SetColumnChecked(dgList, chkAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(vsFormName & ".chkAll_Click", ex.Message, "")
        End Try
    End Sub


    Private Sub dgList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        Try
            ' Clicks on the column header row are ignored.
            If e.RowIndex = -1 Then
                Exit Sub
            End If
            Dim ColIndex As Integer = e.ColumnIndex
            If ColIndex = 0 Then
                ' The code treats EditedFormattedValue as the state before this click. True means
                ' the row is being unchecked, so chkAll is cleared. Otherwise this row counts as
                ' one more checked row: with 5 rows and 4 checked, 4 + 1 >= 5 sets chkAll.
                If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                    chkAll.Checked = False
                Else
                    If SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False

                    End If
                End If
            End If

        Catch ex As Exception
            AppState.HandleError(vsFormName & ".dgList_CellClick", ex.Message, "")
        End Try
    End Sub

#Region "Function and Subs"
    Private Sub IniForm()
        Try
            ' The picker is limited to the reference date and the following day. MinDate keeps the
            ' time part of ReferenceDate, while MaxDate and Value use only the date.
            dtpPaymentDate.MinDate = AppState.ReferenceDate
            dtpPaymentDate.MaxDate = AppState.ReferenceDate.Date.AddDays(1)
            dtpPaymentDate.Value = AppState.ReferenceDate.Date
            ' The layout must exist before LoadList runs, because LoadList writes into the columns
            ' LoadSetting creates.
            Call LoadSetting()
            Call LoadList()
        Catch ex As Exception
            AppState.HandleError(vsFormName & ".IniForm", ex.Message, "")
        End Try
    End Sub

    Private Sub LoadSetting()
        Try
            With dgList
                AppState.IsNoneSelected = True
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                ' Creates 17 text columns. Inserting the checkbox column at index 0 then shifts
                ' them to indices 1 through 17, which is why Cells(17) is valid later.
                .ColumnCount = 17
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = ComponentFactory.Krypton.Toolkit.GridStyle.List

                .Columns.Insert(0, New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewCheckBoxColumn())
                .Columns(0).Width = 20
                .Columns(0).Resizable = DataGridViewTriState.False
                'HEADER - ALIGN CENTER
                For Each dgCol As DataGridViewColumn In dgList.Columns
                    dgCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    If Not dgCol.Index = 0 Then
                        dgCol.ReadOnly = True
                        dgCol.Visible = False
                    End If
                Next
                .Columns(2).HeaderText = "BetopupID"

                .Columns(4).HeaderText = AppState.AppName & " ID"
                .Columns(6).HeaderText = "Bet Date"
                .Columns(7).HeaderText = "Close Date"
                .Columns(5).HeaderText = AppState.MessageTokenOne & " Name"
                .Columns(8).HeaderText = "Amount"
                .Columns(9).HeaderText = "Net Total"

                .Columns(2).Visible = True
                .Columns(6).Visible = True
                .Columns(7).Visible = True
                .Columns(5).Visible = True
                .Columns(8).Visible = True
                .Columns(9).Visible = True
                .Columns(4).Visible = True
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns(4).Width = 100
                .Columns(2).Width = 60
                .Columns(6).Width = 90
                .Columns(7).Width = 90
                .Columns(5).Width = 140
                .Columns(8).Width = 100
                .Columns(9).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 9, 13)
            End With

            ' Places chkAll over the checkbox header. With a header height of 24, half is 12,
            ' minus 5 gives 7 pixels below the grid's top.
            chkAll.Top = (dgList.Location.Y + (dgList.ColumnHeadersHeight / 2)) - 5
            chkAll.Left = dgList.Location.X + 3
        Catch ex As Exception
            AppState.HandleError(vsFormName & ".LoadSetting", ex.Message, "")
        End Try
    End Sub
    Private Sub LoadList()
        Dim _bb As DailyReport = Nothing
        Dim dt As DataTable = Nothing
        Dim odt As Dictionary(Of Integer, Integer) = Nothing
        Dim dr As DataRow = Nothing

        Try
            Me.chkAll.Checked = False
            ' Existing rows are cleared so that repeated Show clicks do not pile up rows.
            Me.dgList.Rows.Clear()
            _bb = New DailyReport
            ' Only the date part of the picker value is passed to LoadReport.
            dt = _bb.LoadReport(Me.dtpPaymentDate.Value.Date)
            If dt IsNot Nothing Then
                odt = New Dictionary(Of Integer, Integer)
                odt.Clear()
                For j As Integer = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(j)
                    ' Only the first row for each betopup_id is kept. Later rows with the same ID
                    ' are skipped.
                    If odt.ContainsKey(dr("betopup_id")) Then
                        Continue For
                    End If
                    odt.Add(dr("betopup_id"), dr("status"))
                    dgList.Rows.Add()
                    With dgList.Rows(dgList.RowCount - 1)
                        .Cells(1).Value = dr("betopup_id")
                        .Cells(5).Value = dr("cust_id")
                        ' Display ID with a prefix, for example 42 becomes UP42.
                        .Cells(2).Value = "UP" & dr("betopup_id")
                        .Cells(17).Value = dr("cola_close_date")
                        .Cells(3).Value = dr("confirmed_by_noid") 'Confirmed by 
                        .Cells(4).Value = AppState.GetLookupName(dr("confirmed_by"))
                        .Cells(10).Value = dr("status")
                        .Cells(11).Value = dr("discount")
                        .Cells(12).Value = dr("total_amount")
                        .Cells(6).Value = CDate(dr("issue_date"))
                        .Cells(7).Value = CDate(dr("close_date"))
                        ' Money cells hold text formatted with numberFormat, so later arithmetic
                        ' converts them back with Val.
                        .Cells(13).Value = Format(Val(dr("discount_rate")), AppState.numberFormat)
                        .Cells(14).Value = Format(Val(dr("loading_fee")), AppState.numberFormat)
                        .Cells(15).Value = Format(Val(dr("reservation_fee")), AppState.numberFormat)
                        .Cells(16).Value = Format(Val(dr("partial_amount")), AppState.numberFormat)
                        ' Amount column: amount + partial_amount + other_charges + vip_income −
                        ' print_commission. For example, 500 + 100 + 20 + 10 − 30 = 600.
                        .Cells(8).Value = Format(Val(dr("amount")) + Val(dr("partial_amount")) + Val(dr("other_charges")) + Val(dr("vip_income")) - Val(dr("print_commission")), AppState.numberFormat)
                        ' Net total reparses the formatted text of column 8 and subtracts both
                        ' holds. For example, 600 − 50 − 25 = 525.
                        .Cells(9).Value = Format(Val(.Cells(8).Value) - Val(dr("hold_1")) - Val(dr("hold_2")), AppState.numberFormat)
                    End With
                Next
            End If

            ' The width of column 9 is recalculated after the rows are added, the same way
            ' LoadSetting sets it.
            dgList.Columns(9).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 9, 13)
        Catch ex As Exception
            AppState.HandleError(vsFormName & ".LoadList", ex.Message, "")
        Finally
            ' The references are released whether loading succeeded or not.
            _bb = Nothing
            dt = Nothing
        End Try
    End Sub

#End Region

End Class
