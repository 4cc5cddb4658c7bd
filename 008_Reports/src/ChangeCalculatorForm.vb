' A modal change calculator: ShowForBill stores the bill amount and opens the form, and Load shows
' that amount read-only and builds a grid of denomination buttons from a SQL query. Typing in the
' received box or clicking a denomination updates the received amount, and every text change
' recomputes change as received minus bill. OK, or Enter in the received box, closes the form,
' asking first when a positive received amount is below the bill. Dblbillamount is the state
' handed from ShowForBill to Load, so it must be set before ShowDialog.
Imports zaldetiaMessageBox
Imports ComponentFactory.Krypton.Toolkit
Partial Class ChangeCalculatorForm
    Private ErrorSource As String = "ELTETIX.CashFloat"
    ''' <summary>
    ''' Read once in Load to fill the bill box; later calculations parse that formatted text box,
    ''' not this field.
    ''' </summary>
    Private Dblbillamount As Double = 0.0

    ''' <summary>
    ''' Cleared at the start of Load and set after FillGrid returns; because FillGrid handles its
    ''' own errors, it becomes true even when the grid fails to fill.
    ''' </summary>
    Private m_blnOpen As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub ShowForBill(ByVal dblBillAmount1 As Double)
        Try
            Dblbillamount = dblBillAmount1
            ' ShowDialog blocks until the form closes, so the caller resumes only after OK or the
            ' window is closed.
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(ErrorSource & ".ShowForBill", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lays query rows out row by row across five columns; each filled cell shows "$" plus
    ''' DENOMINATION and keeps VALUE in its Tag, which the click handler adds to the received
    ''' amount.
    ''' </summary>
    Private Sub FillGrid()
        Dim strSql As String = ""
        Dim tbDenomination As DataTable = Nothing
        Dim adDenomination As SqlClient.SqlDataAdapter = Nothing
        Dim intWidth As Integer = 0
        Dim intHeight As Integer = 0
        Dim intNumRows As Integer = 0
        Dim intNumColumns As Integer = 5
        Dim i As Integer = 0
        Try

            strSql = SQL_CASH_COUNT

            adDenomination = New SqlClient.SqlDataAdapter(strSql, AppState.DbConnection)

            tbDenomination = New DataTable
            adDenomination.Fill(tbDenomination)

            adDenomination.Dispose()

            With dgDenomination
                .DataSource = Nothing
                .Columns.Clear()

                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .MultiSelect = False

                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .BackgroundColor = Drawing.Color.White
                .GridStyles.StyleColumn = GridStyle.List
                .ScrollBars = ScrollBars.Vertical
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                intWidth = CInt((.Width - 1) / intNumColumns)
                ' Example: 12 denominations give Ceiling(12 / 5) = 3 rows, and the last row holds
                ' 2 buttons and 3 empty cells.
                intNumRows = CInt(Math.Ceiling(tbDenomination.Rows.Count / intNumColumns))
                ' With no denominations intNumRows is 0, the floating division yields infinity,
                ' and CInt throws, so the catch reports it and the grid is left with no columns.
                intHeight = CInt((.Height - 2) / intNumRows)

                For i = 1 To intNumColumns
                    .Columns.Add(CStr(i), "")
                Next
                For i = 1 To intNumRows
                    .Rows.Add()
                Next
                'Size Columns
                For i = 0 To .Columns.Count - 1
                    .Columns(i).Width = intWidth
                Next

                'Size Rows
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Height = intHeight
                Next

                Dim intRow As Integer
                Dim intCol As Integer
                Dim intRecord As Integer = 0

                For intRow = 0 To .Rows.Count - 1
                    For intCol = 0 To .Columns.Count - 1
                        ' Cells past the last record stay plain text cells without a Tag, which
                        ' the click handler skips.
                        If intRecord > tbDenomination.Rows.Count - 1 Then
                            .Rows(intRow).Cells(intCol).ReadOnly = True
                        Else
                            ' The button cell replaces the default cell first, so the Value, Tag
                            ' and ReadOnly set next land on the new cell.
                            .Item(intCol, intRow) = New KryptonDataGridViewButtonCell
                            .Rows(intRow).Cells(intCol).Value = "$" & Format(tbDenomination.Rows(intRecord)("DENOMINATION"), AppState.AmountFormat)
                            .Rows(intRow).Cells(intCol).Tag = Format(tbDenomination.Rows(intRecord)("VALUE"), AppState.AmountFormat)
                            .Rows(intRow).Cells(intCol).ReadOnly = True
                            intRecord += 1
                        End If
                    Next

                Next
            End With

        Catch ex As Exception
            AppState.HandleError(ErrorSource & ".FillGrid", ex.Message, "")
        End Try
    End Sub

    Private Sub CashFloat_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        Me.BringToFront()

    End Sub


    Private Sub CashFloat_Load(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            m_blnOpen = False
            Me.Icon = My.Forms.TapeChartForm.Icon

            ' Set the form chrome property
            Me.AllowFormChrome = AppState.allowFormChrome

            txtBillAmount.Text = Format(Dblbillamount, AppState.AmountFormat)
            txtChange.StateCommon.Content.Color1 = Drawing.Color.Red


            txtBillAmount.ReadOnly = True
            txtChange.ReadOnly = True

            FillGrid()

            m_blnOpen = True

        Catch ex As Exception
            AppState.HandleError(ErrorSource & ".CashFloat_Load", ex.Message, "")
        End Try

    End Sub

    Private Sub txtReceivedAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtReceivedAmount.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same shortfall check and close as clicking OK.
            btnOK_Click(sender, e)
        End If
    End Sub


    Private Sub txtReceivedAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtReceivedAmount.KeyPress
        ' Setting Handled to the helper's result decides whether the typed character is discarded.
        e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtReceivedAmount, True, True, False)
    End Sub

    Private Sub txtReceivedAmount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceivedAmount.LostFocus
        If txtReceivedAmount.Text <> "" Then
            ' Val reads only the leading numeric part, so any trailing text is dropped before
            ' reformatting.
            txtReceivedAmount.Text = Format(Val(txtReceivedAmount.Text), AppState.AmountFormat)
        End If
    End Sub

    Private Sub txtReceivedAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceivedAmount.TextChanged
        Try

            ' Val returns 0 for empty text, so clearing the received box shows the change as the
            ' negative bill amount.
            Dim dblchange As Double = Val(txtReceivedAmount.Text) - Val(txtBillAmount.Text)

            txtChange.Text = Format(dblchange, AppState.AmountFormat)


        Catch ex As Exception
            AppState.HandleError(ErrorSource & ".txtReceivedAmount_TextChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) Handles btnOK.Click


        Try
            ' Example: bill 50.00 with 20.00 received asks for confirmation; an empty or zero
            ' received amount skips the prompt and closes.
            If Val(txtReceivedAmount.Text) < Val(txtBillAmount.Text) And Val(txtReceivedAmount.Text) > 0 Then
                If zaldetiaMsgBox.Show("Total Amount given is less than Total Invoice Amount , Do you want to Continue ?", AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Cancel Then
                    txtReceivedAmount.Text = ""
                    txtChange.Text = ""
                    txtReceivedAmount.Focus()
                    ' Resetting DialogResult keeps the modal form open after Cancel so the cashier
                    ' can re-enter the amount.
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If

            End If
            Me.Close()

        Catch ex As Exception
            AppState.HandleError(ErrorSource & ".btnOK_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub CashFloat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtReceivedAmount.Focus()
    End Sub
    Private Sub dgDenomination_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDenomination.CellClick
        Try
            ' Filler cells beyond the last denomination have no Tag, so clicks on them change
            ' nothing.
            If dgDenomination(e.ColumnIndex, e.RowIndex).Tag = Nothing Then
                Exit Sub
            End If

            If txtReceivedAmount.Text <> "" Then
                ' Adds the clicked value to the current total, e.g. 20.00 then a 5.00 button gives
                ' 25.00; the text change then recomputes the change.
                txtReceivedAmount.Text = Format(CDbl(txtReceivedAmount.Text) + CDbl(dgDenomination(e.ColumnIndex, e.RowIndex).Tag), AppState.AmountFormat)
            Else
                txtReceivedAmount.Text = Format(CDbl(dgDenomination(e.ColumnIndex, e.RowIndex).Tag), AppState.AmountFormat)
            End If
        Catch ex As Exception
            AppState.HandleError(ErrorSource & ".dgDenomination_CellClick", ex.Message, "")
        End Try
    End Sub

End Class
