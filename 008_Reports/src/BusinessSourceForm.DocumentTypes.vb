' Handles the commission percentage fields, the two plan panels and a grid of document rows for
' the current source, identified by _agentCode and _agentId. LoadDocumentTypes is the hub. It
' binds the grid from a query. While _gridReady is still false it passes each row to
' SaveDocumentRates. Unless called with fromConstractor set, it then fills column 3 from the
' payment gateway. The add, edit and checked-row handlers all reload through it after a change.
' _isSaved is shared with the grid's check box logic so that syncing the header box does not push
' its state back onto every row.
#Region " Imports "

Imports System.ComponentModel
Imports ComponentFactory.Krypton.Toolkit

#End Region

Partial Public Class BusinessSourceForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Class Level Variable"

#End Region

#Region "PaymentGateway Option"

    ''' <summary>
    ''' A True result marks the key as handled, so the text box drops that character.
    ''' </summary>
    Private Sub OnOccupancyKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOccupancyPer.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtOccupancyPer, True, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119696), ex.Message, "")
        End Try
    End Sub

    Private Sub FormatOccupancyOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOccupancyPer.LostFocus
        Try
            ' Val reads digits up to the first character that is not numeric, so "abc" is shown as
            ' a formatted 0.
            txtOccupancyPer.Text = Format(Val(txtOccupancyPer.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119700), ex.Message, "")
        End Try
    End Sub

    Private Sub FormatOtherChargePercentOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentageOnOtherCharge.LostFocus
        Try
            txtPercentageOnOtherCharge.Text = Format(Val(txtPercentageOnOtherCharge.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119704), ex.Message, "")
        End Try
    End Sub

    Private Sub OnSalesTaxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSalesTaxPer.KeyPress
        Try
            e.Handled = SalesHelpers.IsKeyAllowedInTextBox(e.KeyChar, txtSalesTaxPer, True, False, False)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119708), ex.Message, "")
        End Try
    End Sub

    Private Sub FormatSalesTaxOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSalesTaxPer.LostFocus
        Try
            txtSalesTaxPer.Text = Format(Val(txtSalesTaxPer.Text), AppState.AmountFormat)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119712), ex.Message, "")
        End Try
    End Sub

    Private Sub ValidateRentPercent(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPercentageOnRent.Validating
        ' A value above 100 is refused. For example, "150" shows the warning, resets the field to
        ' a formatted 0 and sets Cancel so focus stays in the field. "100" passes.
        If Val(txtPercentageOnRent.Text) > 100 Then
            zaldetiaMessageBox.zaldetiaMsgBox.Show(MessageCatalog.GetMessage(203, ResourceStrings.StringTable.GetString(119716)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
            Me.txtPercentageOnRent.Text = Format(0, AppState.AmountFormat)
            e.Cancel = True
        End If
    End Sub

    Private Sub ValidateOccupancyPercent(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOccupancyPer.Validating
        If Val(txtOccupancyPer.Text) > 100 Then
            zaldetiaMessageBox.zaldetiaMsgBox.Show(MessageCatalog.GetMessage(203, ResourceStrings.StringTable.GetString(119720)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
            Me.txtOccupancyPer.Text = Format(0, AppState.AmountFormat)
            e.Cancel = True
        End If
    End Sub

    Private Sub ValidateOtherChargePercent(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPercentageOnOtherCharge.Validating
        If Val(txtPercentageOnOtherCharge.Text) > 100 Then
            zaldetiaMessageBox.zaldetiaMsgBox.Show(MessageCatalog.GetMessage(203, ResourceStrings.StringTable.GetString(119724)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
            Me.txtPercentageOnOtherCharge.Text = Format(0, AppState.AmountFormat)
            e.Cancel = True
        End If
    End Sub

    Private Sub ValidateSalesTaxPercent(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSalesTaxPer.Validating
        If Val(txtSalesTaxPer.Text) > 100 Then
            ' Sales tax uses message 203's neighbour, 204, while the other three percentage checks
            ' use 203.
            zaldetiaMessageBox.zaldetiaMsgBox.Show(MessageCatalog.GetMessage(204, ResourceStrings.StringTable.GetString(119728)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.OK, zaldetiaMessageBox.MessageBoxIcon.Warning)
            Me.txtSalesTaxPer.Text = Format(0, AppState.AmountFormat)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Only one of the two panels is shown while this radio is checked, because it also hides the
    ''' other panel. When it is unchecked, it hides only its own panel.
    ''' </summary>
    Private Sub OnPlanTypeChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoPlanType.CheckedChanged
        If rdoPlanType.Checked = True Then
            pnlPlanType.Visible = True
            pnlBindwithRack.Visible = False
        Else
            pnlPlanType.Visible = False
        End If
    End Sub

    Private Sub OnBindWithRakeChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoBindWithRake.CheckedChanged
        If rdoBindWithRake.Checked = True Then
            pnlPlanType.Visible = False
            pnlBindwithRack.Visible = True
        Else
            pnlBindwithRack.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all six rate and occupant fields. The text box comes in as sender, so
    ''' .Text is resolved at run time.
    ''' </summary>
    Private Sub FormatSelectedRowValues(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPet.LostFocus, txtInfant.LostFocus, txtChild.LostFocus, txtTeen.LostFocus, txtAdult.LostFocus, txtBaseRate.LostFocus
        ' An empty field becomes a formatted 0 in the amount format. Any other text is reformatted
        ' with a separate format string from the resource table.
        If sender.Text = "" Then
            sender.Text = Format(Val(sender.Text), AppState.AmountFormat)
        Else
            sender.Text = Format(Val(sender.Text), ResourceStrings.StringTable.GetString(119752))
        End If
    End Sub

    ''' <summary>
    ''' Bind Dataset To Document Grid
    ''' </summary>
    Public Sub LoadDocumentTypes(Optional ByVal fromConstractor As Boolean = False)
        Dim strExpression As String = ""
        Dim agrid As KryptonDataGridView
        Dim index As Integer
        Dim tapeMacID As Integer?
        Try
            ' The query text is built by placing _agentCode and _agentId between resource strings.
            strExpression = ResourceStrings.StringTable.GetString(119756) & _agentCode & ResourceStrings.StringTable.GetString(119760) & _agentId & ResourceStrings.StringTable.GetString(119764)
            ' The select-all box starts unchecked on every reload, because the rebound rows start
            ' with fresh check values.
            Me.chkAll.Checked = False
            If strExpression <> "" Then
                agrid = Me.dgDocumentType
                DatabaseModule.BindGridFromQuery(strExpression, agrid, True)
                Me.dgDocumentType = agrid
                ' SaveDocumentRates reads column 3 as bound. It must therefore run here, before
                ' the gateway loop below overwrites column 3.
                If (Not _gridReady) Then
                    SaveDocumentRates()
                End If
                If Not fromConstractor Then
                    With Me.dgDocumentType
                        ' Columns 4 to 8 are hidden but still read later. Column 8 is read by the
                        ' gateway loop, column 6 by the edit handler, and column 4 by the edit
                        ' dialog call.
                        .Columns(4).Visible = False
                        .Columns(5).Visible = False
                        .Columns(6).Visible = False
                        .Columns(7).Visible = False
                        .Columns(8).Visible = False

                        .Columns(2).Width = 125
                        ' Column 3 takes whatever width is left after the other visible columns.
                        .Columns(3).Width = SalesHelpers.CalculateGridRemainingWidth(Me.dgDocumentType, 3, 3)
                    End With
                    Me.chkAll.Enabled = Not Me.dgDocumentType.RowCount = 0

                    ' One gateway object is built per reload and reused for every row.
                    Dim ph = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayId, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)
                    For index = 0 To Me.dgDocumentType.RowCount - 1
                        ' Rows whose column 8 is empty or 0 keep their bound column 3 value. Val
                        ' turns empty or non-numeric text into 0.
                        If Val(Me.dgDocumentType.Item(8, index).Value) > 0 Then
                            ' tapeMacID is never assigned, so it is passed as an empty Integer?.
                            Dim phBounds As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse = ph.GetPaymentID(CType(Me.dgDocumentType.Item(8, index).Value, Integer), tapeMacID)
                            ' ErrorCode 0 means success. Column 3 then shows CardNumber split into
                            ' groups of four.
                            If (phBounds.ErrorCode = 0) Then
                                Me.dgDocumentType.Item(3, index).Value = phBounds.CardNumber
                                Me.dgDocumentType.Item(3, index).Value = SalesHelpers.FormatInGroupsOfFour(phBounds.CardNumber)
                            Else
                                ' Each failing row shows its own error box, so several failures
                                ' give several boxes in a row.
                                Dim message As String = ""
                                message = SalesHelpers.GetErrorMessage(phBounds.ErrorCode)
                                zaldetiaMessageBox.zaldetiaMsgBox.Show(message, AppState.AppTitle, zaldetiaMessageBox.MessageBoxIcon.Error)
                            End If
                        End If
                    Next
                    ph = Nothing
                    ' Edit and delete are enabled together, and only when the grid has rows.
                    Me.btnDocumentEdit.Enabled = If(Me.dgDocumentType.RowCount = 0, ButtonEnabled.False, ButtonEnabled.True)
                    Me.btnDocumentDelete.Enabled = Me.btnDocumentEdit.Enabled
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119768), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saving data in document order table 
    ''' </summary>
    Private Sub SaveDocumentRates()
        ' The dictionary is reused across rows and cleared before each query, so each lookup
        ' carries only the two current parameters.
        Dim ColumnsValueList As Dictionary(Of String, String)
        Dim DocumentType As String = ""
        Dim DocID As Integer
        Dim DocOrderID As Integer
        Dim DocOrderCode As String = ""
        Try
            ColumnsValueList = New Dictionary(Of String, String)
            For index = 0 To Me.dgDocumentType.RowCount - 1
                DocID = Me.dgDocumentType.Item(6, index).Value
                DocumentType = Me.dgDocumentType.Item(3, index).Value
                DocOrderCode = ResourceStrings.StringTable.GetString(119772)
                ColumnsValueList.Clear()
                ColumnsValueList.Add(ResourceStrings.StringTable.GetString(119776), DocumentType)
                ColumnsValueList.Add(ResourceStrings.StringTable.GetString(119780), CStr(DocID))
                ' The scalar result goes through Val, so an empty or non-numeric result gives 0
                ' and skips the copy.
                DocOrderID = CType(Val(DatabaseModule.ExecuteScalarString(DocOrderCode, ColumnsValueList)), Integer)
                ' Files are copied only when a matching order id was found and the document id is
                ' above 1. A row with DocID 1 is never copied.
                If DocOrderID > 0 And DocID > 1 Then
                    Dim obj As New PaymentRecord2
                    obj.CopyReceiptFiles(_agentId, DocID, DocOrderID, DocumentType, _agentCode)
                    obj = Nothing
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119784), ex.Message, "")
        End Try
    End Sub

    Private Sub ImportDocuments(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentAdd.Click
        Try
            ' Passing 0 and -1 opens the dialog for a new document. The grid reloads only if the
            ' dialog returns True.
            If My.Forms.GuestDocumentForm.ShowPaymentDialog(_agentCode, ResourceStrings.StringTable.GetString(119788), 0, -1, 0, 0, _agentId, Nothing, Nothing, Nothing, 0) Then
                LoadDocumentTypes()
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119792), ex.Message, "")
        Finally
            ' Clearing the default instance in Finally means each click opens a fresh dialog, even
            ' after an error.
            My.Forms.GuestDocumentForm = Nothing
        End Try
    End Sub

    Private Sub ProcessSelectedDocuments(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentDelete.Click
        ' Moving focus off the grid and pumping messages commits a pending check box edit, so the
        ' Value read in the loop matches what is shown.
        Me.chkAll.Focus()
        Application.DoEvents()
        Try
            ' The action needs at least one checked row and a Yes in the confirmation box.
            ' Otherwise it exits before anything is sent.
            If SalesHelpers.CountCheckedRows(Me.dgDocumentType) = 0 Then
                zaldetiaMessageBox.zaldetiaMsgBox.Show(MessageCatalog.GetMessage(107, ResourceStrings.StringTable.GetString(119796)), AppState.AppTitle, zaldetiaMessageBox.MessageBoxIcon.Warning)
                Exit Sub
            End If
            If zaldetiaMessageBox.zaldetiaMsgBox.Show(ResourceStrings.StringTable.GetString(119800), AppState.AppTitle, zaldetiaMessageBox.MessageBoxButtons.YesNo, zaldetiaMessageBox.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
            Dim paymentRecord As New PaymentRecord2

            paymentRecord.SetTransactionType(ResourceStrings.StringTable.GetString(119804))

            ' One PaymentRecord2 handles every checked row, keyed by the id in column 1. The grid
            ' reloads once, after the loop.
            For record_index = 0 To Me.dgDocumentType.RowCount - 1
                If Me.dgDocumentType.Item(0, record_index).Value = True Then
                    paymentRecord.SendTemplateMail(Val(Me.dgDocumentType.Item(1, record_index).Value.ToString()))
                End If
            Next
            LoadDocumentTypes()
            paymentRecord = Nothing

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119808), ex.Message, "")
        End Try
    End Sub

    Private Sub EditSelectedDocument(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentEdit.Click
        Try
            ' With no selected row nothing happens. This handler is also run by a double click on
            ' the grid.
            If Me.dgDocumentType.SelectedRows.Count = 0 Then Exit Sub
            ' The document type id from column 6 is set on the dialog before it is shown.
            My.Forms.GuestDocumentForm.SetDocumentTypeId(Val(Me.dgDocumentType.SelectedRows(0).Cells(6).Value))

            ' The dialog receives the row's column 1 and column 4 values. The grid reloads only if
            ' it returns True.
            If My.Forms.GuestDocumentForm.ShowPaymentDialog(_agentCode, ResourceStrings.StringTable.GetString(119812), Val(Me.dgDocumentType.SelectedRows(0).Cells(1).Value.ToString()), Val(Me.dgDocumentType.SelectedRows(0).Cells(4).Value.ToString()), 0, 0, _agentId, Nothing, Nothing, Nothing, 0) Then
                LoadDocumentTypes()
                My.Forms.GuestDocumentForm = Nothing
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119816), ex.Message, "")
        Finally
            My.Forms.GuestDocumentForm = Nothing
        End Try
    End Sub

    Private Sub DeleteDocumentType()
        Dim ColumnsValueList As Dictionary(Of String, String)
        Dim strSQL As String = ""
        ColumnsValueList = Nothing
        Try
            ' The statement and its three parameter names come from the resource table. The first
            ' parameter is bound to a fixed resource value rather than form data.
            strSQL = ResourceStrings.StringTable.GetString(119820)
            ColumnsValueList = New Dictionary(Of String, String)
            ColumnsValueList.Clear()
            ColumnsValueList.Add(ResourceStrings.StringTable.GetString(119824), ResourceStrings.StringTable.GetString(119828))
            ColumnsValueList.Add(ResourceStrings.StringTable.GetString(119832), _agentCode)
            ColumnsValueList.Add(ResourceStrings.StringTable.GetString(119836), CStr(_agentId))
            ' The grid reloads only when the helper reports success.
            If DatabaseModule.ExecuteNonQueryWithParameters(strSQL, ColumnsValueList) Then
                LoadDocumentTypes()
            End If
        Catch ex As SqlClient.SqlException
            ' SQL errors are caught separately, so the failing statement text can be passed to the
            ' error handler.
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119840), ex.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119844), ex.Message, "")
        Finally
            If Not IsNothing(ColumnsValueList) Then
                ColumnsValueList.Clear()
                ColumnsValueList = Nothing
            End If
        End Try
    End Sub

    Private Sub SyncSelectAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDocumentAll.CheckedChanged
        Try
            ' While UpdateSelectAllState is setting the header box, this exits so the rows are not
            ' all overwritten.
            If _isSaved Then Exit Sub
            ' The header box's state is copied to the check box in column 0 of every row.
            SalesHelpers.SetColumnChecked(Me.dgDocumentType, Me.chkDocumentAll.CheckState, 0)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119848), ex.Message, "")
        End Try
    End Sub

    Private Sub UpdateSelectAllState(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDocumentType.CellClick
        Try
            ' Clicks are ignored before the grid is ready and on the header row (index -1).
            If (Not _gridReady) Or e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case 0
                    _isSaved = True
                    If Me.dgDocumentType.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        Me.chkDocumentAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(Me.dgDocumentType) + 1 >= Me.dgDocumentType.RowCount Then
                        Me.chkDocumentAll.Checked = True
                    Else
                        Me.chkDocumentAll.Checked = False
                    End If
                    ' The guard is released only after the header box is set, so SyncSelectAll
                    ' skips the change raised above.
                    _isSaved = False
            End Select
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119852), ex.Message, "")
        End Try
    End Sub

    Private Sub OnDocumentCellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgDocumentType.CellDoubleClick
        Try
            ' The cell event arguments are passed on as plain EventArgs, which
            ' EditSelectedDocument does not read.
            EditSelectedDocument(sender, e)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119856), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Crystal Report Methods"

    ''' <summary>
    ''' The statement runs on the shared AppState.DbConnection. ExecuteNonQuery does not open a
    ''' connection, so that connection must already be open.
    ''' </summary>
    Private Sub DeleteDocumentRecord()

        Dim command As SqlClient.SqlCommand
        Dim strSQL As String = ""
        command = Nothing

        Try
            strSQL = ResourceStrings.StringTable.GetString(119860)
            command = New SqlClient.SqlCommand

            With command
                .CommandText = strSQL
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' The only parameter is _agentCode.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(119864), _agentCode)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119868), ex.Message, "")
        Finally
            command.Parameters.Clear()
            command = Nothing
        End Try
    End Sub

    ''' <summary>
    '''  Fill Client CRsEngine value in to CRS Combo
    ''' </summary>
    Private Sub LoadCrsEngines()
        Dim Dt As DataTable = Nothing
        Try

            ' If the helper returns Nothing, the combo keeps its current items.
            Dt = DatabaseModule.BuildOptionTable(True)
            If Not IsNothing(Dt) Then
                With Me.cboCrsEngine
                    ' DataSource is cleared first so that reassigning forces a full rebind. The
                    ' display and value members are set after binding to name columns of the new
                    ' table.
                    .DataSource = Nothing
                    .DataSource = Dt
                    .DisplayMember = ResourceStrings.StringTable.GetString(119872)
                    .ValueMember = ResourceStrings.StringTable.GetString(119876)
                End With
            End If
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(119880), ex.Message, "")
        End Try
    End Sub

#End Region
End Class
