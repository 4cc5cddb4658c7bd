' A Krypton form that lists business sources in dgList and launches the add, edit, payment,
' commission, invoice, statement and print forms for them. LoadList builds a parameterised SQL
' query from the category, name, contact and All/Active/Inactive filters, binds the grid, formats
' its columns, fills due amounts from oBusinessSource.LoadPrices and sets button states. Every
' action handler opens another form and then calls LoadList again, reselecting the same row index
' afterwards. m_blnInit keeps the handlers idle until Load finishes, and m_bSearch with
' m_bUnsearchbyCategory decides whether SearchFee adjusts the fee columns. Load must create
' oBusinessSource before the first LoadList, because LoadList and Delete both call it.
Imports ELTETIX.Libraries.Common
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' Columns are addressed by position throughout: column 0 is the row check box, column 1 holds the
''' business source ID and column 3 its name.
''' </summary>
Public Class BusinessSourceListForm
    ''' <summary>
    ''' Prefixed to the routine name in every AppState.HandleError call made by this form.
    ''' </summary>
    Dim sModuleName As String
    ''' <summary>
    ''' Created in Load and released on close; LoadList reads due amounts through it and Delete
    ''' calls its GenerateCode.
    ''' </summary>
    Dim oBusinessSource As ReportRecord
    ''' <summary>
    ''' True while gbMain_CellClick sets chkAll itself, so ChkAll_CheckChanged does not copy that
    ''' state onto every row.
    ''' </summary>
    Dim m_blnUnCheck As Boolean
    ''' <summary>
    ''' False until Load finishes; SearchFee and the category, cell-click and Active handlers exit
    ''' while it is False.
    ''' </summary>
    Dim m_blnInit As Boolean
    ''' <summary>
    ''' Stored by dgList_Sorted as a ListSortDirection value and reused by LoadList to restore the
    ''' sort.
    ''' </summary>
    Dim m_iSortOrder As Integer
    ''' <summary>
    ''' Index of the last sorted column; LoadList only re-sorts when it is above 1.
    ''' </summary>
    Dim m_iSortIndex As Integer
    ''' <summary>
    ''' Set by Find and by picking a category; with m_bUnsearchbyCategory False it makes LoadList
    ''' call SearchFee, and it is also passed to the print listing.
    ''' </summary>
    Dim m_bSearch As Boolean = False
    ''' <summary>
    ''' Set by Reset and by choosing a category value of 0 or less, which stops LoadList from
    ''' calling SearchFee.
    ''' </summary>
    Dim m_bUnsearchbyCategory As Boolean = False
    ''' <summary>
    ''' Set by SearchFee from the rows it scans and passed to the print listing.
    ''' </summary>
    Dim m_bPaymentReceivable As Boolean = False
    ''' <summary>
    ''' Set by SearchFee alongside m_bPaymentReceivable and passed to the print listing.
    ''' </summary>
    Dim m_bCommission As Boolean = False

    ''' <summary>
    ''' Every action and filter handler calls this with mbAfterSave False. With False it also lays
    ''' out the columns, fills the due amounts and updates the buttons; with True it only rebinds,
    ''' re-sorts and refreshes the payment buttons.
    ''' </summary>
    Public Sub LoadList(ByVal cBSListGrid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, Optional ByVal mbAfterSave As Boolean = False)
        '--------------------------------------------------------------------------------
        'Description    :   Displays the Business Sources that match the search criteria
        '--------------------------------------------------------------------------------

        Dim sSelectSQL As String = ""
        ' Holds the due amount found for the current row inside the loop below.
        Dim dDueAmt As Double = 0
        ' Keyed by business source ID. It starts as Nothing, so the loop below depends on
        ' LoadPrices having assigned it.
        Dim dtCurrentDueDates As Dictionary(Of Integer, Double) = Nothing
        ' Maps each SQL parameter name to the value bound in its place.
        Dim sWhere As Dictionary(Of String, String)
        Try
            ' Old-style comma joins: a business source is listed only if a PaymentSchedule row
            ' links to a PaymentReceived row for it, as type BC through BCommissionID or type BS
            ' through BusinessSourceID, and it has change history tied to a current contact
            ' person. The GROUP BY and MAX aggregates collapse those joined rows to one row per
            ' business source.
            sSelectSQL = "SELECT Distinct BusinessSource.ID, BusinessSource.BusinessSourceCode, " & _
                         "BusinessSource.BusinessSourceCodeID, BusinessSource.BusinessSourceName, " & _
                         "MAX(ChngHistory.DateCreated) as 'DateCreated', " & _
                         "MAX(ChngHistory.DateUpdated) as 'DateUpdated', " & _
                         "MAX(ChngHistory.CreatedByID) as 'CreID', " & _
                         "MAX(ChngHistory.UpdatedByID) as 'LasID', " & _
                         "MAX(PS.EventDateTime) as 'PS.EventDateTime', BusinessSource.DueAmt  " & _
                         "From ContactPerson WITH (NoLock),PaymentSchedule as PS WITH (NoLock),PaymentReceived as PR WITH (NoLock), " & _
                         "BusinessSource WITH (NoLock), " & _
                         "ChngHistory WITH (NoLock) " & _
                         "WHERE ((PS.Type = 'BC' AND PS.PaymentReceivedID = PR.BCommissionID)  OR (PS.Type = 'BS' AND PS.PaymentReceivedID = PR.BusinessSourceID))  AND PR.EventID = BusinessSource.ID" & _
                         "   AND BusinessSource.IsCurrent = 'Y' " & _
                         "   AND BusinessSource.ID = ChngHistory.BusinessSourceID " & _
                         "   AND ChngHistory.ContactPersonID = ContactPerson.ID " & _
                         "   AND ContactPerson.IsCurrent = 'Y' "

            ' The numeric value of CommandAreaID is compared with the numeric value of the
            ' formatted reference date. When the area value is larger, both IN values are the
            ' formatted date; otherwise the list holds the area ID and the formatted date.
            If Val(AppState.CommandAreaID) > Val(DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)) Then
                sSelectSQL = sSelectSQL & "AND BusinessSource.CommandArea IN (" & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & ", " & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & ") "
            Else
                sSelectSQL = sSelectSQL & "AND BusinessSource.CommandArea IN (" & AppState.CommandAreaID & ", " & DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True) & ") "
            End If

            ' A category value of 0 or less adds no category filter, so every category is listed.
            If Me.cboCategory.SelectedValue > 0 Then
                sSelectSQL = sSelectSQL + "AND BusinessSource.CategoryID =" + CStr(Val(cboCategory.SelectedValue)) + ""
            End If

            ' The name and contact filters use parameters, so the typed text never becomes part of
            ' the SQL string.
            If txtBSName.Text <> "" Then
                sSelectSQL = sSelectSQL + " AND BusinessSource.BusinessSourceName LIKE @BusinessSourceName "
            End If

            If txtContactPerson.Text <> "" Then
                sSelectSQL = sSelectSQL & " AND ContactPerson.LastName LIKE @ContactPerson "
            End If

            ' Active maps to -1 and Inactive to 0; when All is checked neither branch runs and no
            ' Active filter is added.
            If btnActiveRecords.Checked = ButtonCheckState.Checked Then
                sSelectSQL = sSelectSQL + " AND BusinessSource.Active in (-1) "
            ElseIf btnDeactiveRecords.Checked = ButtonCheckState.Checked Then
                sSelectSQL = sSelectSQL + " AND BusinessSource.Active in (0) "
            End If

            ' The GROUP BY repeats every non-aggregated column in the SELECT list, which SQL
            ' Server requires once MAX is used.
            sSelectSQL = sSelectSQL + " GROUP BY BusinessSource.ID, BusinessSource.BusinessSourceCodeID, " & _
                         "BusinessSource.BusinessSourceCode, BusinessSource.BusinessSourceName, BusinessSource.DueAmt " & _
                         " Order By BusinessSource.BusinessSourceName "

            ' Both parameters are always supplied, even when the SQL does not reference them, so
            ' the binder gets the same dictionary every time.
            sWhere = New Dictionary(Of String, String)
            With sWhere
                .Clear()
                ' Wraps the trimmed text in wildcards for a contains match: " Acme " becomes
                ' "%Acme%".
                .Add("@BusinessSourceName", "%" & Trim(txtBSName.Text) & "%")
                .Add("@ContactPerson", "%" & Trim(txtContactPerson.Text) & "%")
            End With

            DatabaseModule.BindGridWithParameters(sSelectSQL, cBSListGrid, sWhere, True)

            ' Reapplies the sort saved by dgList_Sorted, because rebinding drops it. A saved index
            ' of 0 or 1 is not restored.
            If m_iSortIndex > 1 Then
                cBSListGrid.Sort(cBSListGrid.Columns(m_iSortIndex), m_iSortOrder)
            End If

            ' Column layout, due amounts, record count and button states are only refreshed when
            ' mbAfterSave is False.
            If Not mbAfterSave Then

                With cBSListGrid

                    ' Indexes above 9 are beyond the ten SELECT columns, so they rely on the extra
                    ' columns the binder adds, including the check column at 0.
                    .Columns.Item(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns.Item(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .Columns(0).Width = 20
                    .Columns(2).Visible = False
                    .Columns(3).Width = 150
                    'hide CategoryID field. This field makes the listing become incorrect.
                    .Columns(6).Visible = False

                    .Columns(7).Width = 50
                    .Columns(8).Width = 50
                    .Columns(4).Width = 70
                    .Columns(5).Width = 70
                    .Columns(11).Width = 75
                    .Columns(10).Width = 65
                    .Columns(9).Width = 65
                    ' Column 12 takes whatever width the fixed-width columns leave over.
                    .Columns(12).Width = SalesHelpers.CalculateGridRemainingWidth(cBSListGrid, 12, 10)

                    .Columns(7).HeaderText = MessageCatalog.GetText(179, "Type")
                    .Columns(8).HeaderText = MessageCatalog.GetText(180, "Manager")

                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(9).DefaultCellStyle.Format = AppState.AmountFormat
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Format = AppState.AmountFormat

                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(10).DefaultCellStyle.Format = AppState.AmountFormat

                    .Columns(9).HeaderText = "Due"

                End With

                ' LoadPrices is expected to fill dtCurrentDueDates, keyed by business source ID,
                ' which the loop below matches against column 1.
                oBusinessSource.LoadPrices(dtCurrentDueDates)

                ' Overwrites column 9 (headed "Due") with the current due amount, or 0 when the ID
                ' has no entry. For example, ID 42 mapped to 125.5 shows 125.5 in AmountFormat.
                For inI As Integer = 0 To cBSListGrid.RowCount - 1

                    If dtCurrentDueDates.ContainsKey(cBSListGrid.Rows.Item(inI).Cells(1).Value) = True Then

                        dDueAmt = dtCurrentDueDates(cBSListGrid.Rows.Item(inI).Cells(1).Value)

                        cBSListGrid.Rows.Item(inI).Cells(9).Value = Format(dDueAmt, AppState.AmountFormat)

                    Else

                        cBSListGrid.Rows.Item(inI).Cells(9).Value = 0
                    End If

                Next

                ' Centres chkAll over the header of the check column. With the grid at Y 40 and a
                ' 30-pixel header, Top = 40 + 15 - 5 = 50, and Left sits 3 pixels inside the grid.
                chkAll.Top = cBSListGrid.Location.Y + cBSListGrid.ColumnHeadersHeight / 2 - 5
                chkAll.Left = cBSListGrid.Location.X + 3

                ' For example, 12 rows give the heading "12 records found.".
                gbMain.ValuesSecondary.Heading = CStr(cBSListGrid.RowCount) & MessageCatalog.GetText(105, " records found.")

                ' A user without the right keeps whatever state Load gave the button. With the
                ' right, the button follows the row count.
                If AppState.EditMenuRight = 1 Then                                                  ' if records is editable
                    btnEdit.Enabled = Not (cBSListGrid.RowCount = 0)
                End If
                ' Delete, like Edit, needs at least one row.
                If AppState.DeleteBusinessSourceRight = 1 Then                                      ' if records is deletable
                    btnDelete.Enabled = Not (cBSListGrid.RowCount = 0)
                End If

                ' IIf returns an Object, which is converted to the ButtonEnabled value the Krypton
                ' button expects.
                btnBusinessSourceAccountStatements.Enabled = IIf(cBSListGrid.RowCount = 0, ButtonEnabled.False, ButtonEnabled.True)

                btnBusinessSourcePrintList.Enabled = IIf(cBSListGrid.RowCount = 0, ButtonEnabled.False, ButtonEnabled.True)

            End If

            ' Runs on every reload, including after a save, so the payment buttons always match
            ' the current selection.
            Call SetActionForPaymentNCommision()

            ' Only Find or picking a category with a value above 0 makes the fee columns adapt to
            ' the listed rows.
            If m_bSearch And Not m_bUnsearchbyCategory Then
                SearchFee()

            End If

        Catch ex As SqlException
            ' Both handlers report under the name "ShowDataGrid" rather than LoadList.
            AppState.HandleError(sModuleName & "ShowDataGrid", ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(sModuleName & "ShowDataGrid", ex.Message, "")
        End Try
    End Sub

    Private Sub SetActionForPaymentNCommision()
        '--------------------------------------------------------------------------------
        'Description:   Enable/disable the Payment Received and Commission Payment button
        '               based on the user rights, the Payment Receivable status and the
        '               Commission type of the selected row.
        '
        'Called by:     LoadList()
        '               BusinessSourceListForm_Load()
        '               gbMain_SelectionChanged()
        '--------------------------------------------------------------------------------
        If dgList.RowCount = 0 Or AppState.IsNoneSelected Then Exit Sub
        ' Column 8 is read from the first selected row, so the method stops when nothing is
        ' selected. Otherwise the buttons keep their previous state.
        If dgList.SelectedRows.Count = 0 Then Exit Sub
        ' Payment Received needs both column 8 reading "Yes" and the receive right; every other
        ' case disables it.
        If dgList.SelectedRows.Item(0).Cells(8).Value = "Yes" Then
            If AppState.ReceiveBusinessSourcePaymentRight = 1 Then
                btnPaymentReceive.Enabled = True
            Else
                btnPaymentReceive.Enabled = False
            End If
        Else
            btnPaymentReceive.Enabled = False
        End If
        ' Commission Payment needs both column 7 reading "Payment" and the commission right.
        If dgList.SelectedRows.Item(0).Cells(7).Value = "Payment" Then
            If AppState.ManageCommissionRight = 1 Then
                btnCommissionPayment.Enabled = True
            Else
                btnCommissionPayment.Enabled = False
            End If
        Else
            btnCommissionPayment.Enabled = False
        End If
    End Sub

    Private Sub SearchFee()
        '--------------------------------------------------------------------------------
        'Description:   Shows the payment and commission columns according to the
        '               Business Sources in the list and sizes them.
        'Called by:     LoadList()
        '--------------------------------------------------------------------------------
        Dim iCounter As Integer
        Try
            ' Does nothing during Load's first LoadList, because m_blnInit is still False then.
            If dgList.RowCount = 0 Or Not m_blnInit Then Exit Sub
            With dgList
                ' No visibility or flag is reset before the loop, and each matching row overwrites
                ' the previous one, so the last matching row decides the flags. For example, a
                ' "Payment"/"Yes" row followed by a "Commission"/"Yes" row leaves
                ' m_bPaymentReceivable True, m_bCommission False and columns 7 and 9 hidden. Rows
                ' matching no branch change nothing.
                For iCounter = 0 To .RowCount - 1
                    ' Both payment and receivable: all fee columns are shown and both flags are
                    ' set.
                    If .Rows(iCounter).Cells(7).Value.ToString = "Payment" And .Rows(iCounter).Cells(8).Value.ToString = "Yes" Then
                        .Columns(7).Visible = True
                        .Columns(8).Visible = True
                        .Columns(9).Visible = True
                        .Columns(11).Visible = True
                        .Columns(10).Visible = True
                        m_bPaymentReceivable = True
                        m_bCommission = True
                    ' Receivable with commission type: only columns 10 and 11 stay visible.
                    ElseIf .Rows(iCounter).Cells(8).Value.ToString = "Yes" And .Rows(iCounter).Cells(7).Value.ToString = "Commission" Then
                        .Columns(11).Visible = True
                        .Columns(10).Visible = True
                        .Columns(9).Visible = False
                        .Columns(7).Visible = False
                        m_bPaymentReceivable = True
                        m_bCommission = False
                    ' Column 8 reading "Commission" with column 7 "Payment" shows only column 9.
                    ElseIf .Rows(iCounter).Cells(7).Value.ToString = "Payment" And .Rows(iCounter).Cells(8).Value.ToString = "Commission" Then
                        .Columns(9).Visible = True
                        .Columns(11).Visible = False
                        .Columns(10).Visible = False
                        .Columns(8).Visible = False
                        m_bPaymentReceivable = False
                        m_bCommission = True
                    End If
                Next

                ' Both columns visible is sized first; otherwise column 11 takes precedence over column 9.
                If .Columns(11).Visible And .Columns(9).Visible Then
                    ' With both amount columns visible, each gets 70 pixels and column 10 gets 60.
                    .Columns(11).Width = 70
                    .Columns(9).Width = 70
                    .Columns(10).Width = 60
                ElseIf .Columns(11).Visible Then
                    .Columns(11).Width = 68
                    .Columns(10).Width = 60
                ElseIf .Columns(9).Visible Then
                    .Columns(9).Width = 80
                End If
                ' Resizes the last column after the widths above change, so the grid stays filled.
                .Columns(12).Width = SalesHelpers.CalculateGridRemainingWidth(dgList, 12, 10)
            End With
        Catch ex As Exception
            AppState.HandleError(sModuleName & "SearchFee", ex.Message, "")
        End Try
    End Sub

    'Form Handlers
    '***************************************************************************************************
    Private Sub BusinessSourceListForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Brings the form to the front each time it is activated.
        BringToFront()
    End Sub

    Private Sub frmRDCBusinessSource_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the record object when the form closes; Load creates a new one on the next
        ' open.
        oBusinessSource = Nothing
    End Sub

    Private Sub PopulateBusinessSourceCategoryCombo()
        '--------------------------------------------------------------------------------
        'Description:   Populate the Business Source Category combo from the database
        'Called by:     frmRDCBusinessSource_Load(), btnReset_Click()
        '--------------------------------------------------------------------------------
        Dim msSQL As String = ""

        Try
            ' Categories are sorted by name, so the first item selected below is the
            ' alphabetically first entry the binder provides.
            msSQL = "SELECT CategoryName, ID From BusinessSourceCategory Order By CategoryName"
            DatabaseModule.BindLookupControl(msSQL, Me.cboCategory, False, True)
            ' If selecting the first item changes the index, cboCategory_SelectedIndexChanged
            ' runs. It does nothing before m_blnInit is True, but during Reset it reloads the list
            ' and recomputes the search flags from that item's value.
            If cboCategory.Items.Count > 0 Then
                cboCategory.SelectedIndex = 0
            End If

        Catch e As Exception
            AppState.HandleError(sModuleName & "PopulateBusinessSourceCategoryCombo", e.Message, "")
        End Try
    End Sub

    Private Sub frmRDCBusinessSource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '--------------------------------------------------------------------------------
        'Description:   This procedure is for
        '               *   Set icon
        '               *   Populating combos and the list
        '               *   Applying the menu rights
        '--------------------------------------------------------------------------------
        Try
            ' Keeps the event handlers idle while the combos, buttons and first list are set up.
            m_blnInit = False

            ' Reuses the tape chart form's icon.
            Me.Icon = My.Forms.TapeChartForm.Icon

            AllowFormChrome = AppState.allowFormChrome

            If (ELTETIX.Libraries.Common.GetDPI(Me) > 96) Then
                'restore the padding adjusted in the designer that compensates for a 96dpi display
                'in a display with dpi higher than 96, must use negative value to counteract the padding value
                Me.hgSearchCriteria.StateCommon.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.hgSearchCriteria.StateCommon.ButtonPadding = New Padding(-1, -2, -1, -2)
                Me.gbMain.StateCommon.HeaderPrimary.Content.Padding = New Padding(-1, -2, -1, -2)
                Me.gbMain.StateCommon.HeaderPrimary.ButtonPadding = New Padding(-1, -2, -1, -2)
            End If

            ' Sets the Active filter before the first LoadList, so the form opens showing active
            ' records only.
            PopulateAllRecordsButton()

            ' Must exist before LoadList, which calls LoadPrices on it.
            oBusinessSource = New ReportRecord

            PopulateBusinessSourceCategoryCombo()

            ' The first load skips SearchFee because m_blnInit is still False.
            LoadList(dgList, False)

            'Set the menu Right
            If AppState.AddBusinessSourceRight = 1 Then
                btnAdd.Enabled = True
            Else
                btnAdd.Enabled = False
            End If

            If AppState.EditMenuRight = 1 Then
                btnEdit.Enabled = True
            Else
                btnEdit.Enabled = False
            End If

            If AppState.DeleteBusinessSourceRight = 1 Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If

            ' Run again so the payment buttons reflect the row selected after binding.
            Call SetActionForPaymentNCommision()

            If AppState.CreateInvoiceRight = 1 Then
                btnCreateInvoice.Enabled = True
            Else
                btnCreateInvoice.Enabled = False
            End If

            'Your Form Is Initialized
            m_blnUnCheck = False
            ' From here on, the filter, cell-click and Active handlers react to events.
            m_blnInit = True

        Catch ex As Exception
            AppState.HandleError(sModuleName & "frmRDCBusinessSource_Load", ex.Message, "")
        End Try

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        '--------------------------------------------------------------------------------
        'Description:   Show the Business Source details form for a new record
        '--------------------------------------------------------------------------------
        Try
            ' Needed because the Shown handler calls this directly, bypassing the button's own
            ' enabled check.
            If Not btnAdd.Enabled Or Not btnAdd.Visible Then Exit Sub

            ' Passes 0 as the selection for a new record, then clears the default instance so the
            ' next use builds a fresh form.
            My.Forms.BusinessSourceForm.ShowForSelection(0)
            My.Forms.BusinessSourceForm = Nothing
            LoadList(dgList, False)

        Catch ex As Exception
            AppState.HandleError(sModuleName & "btnAdd_AfterExit", ex.Message, "")
        End Try

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        '--------------------------------------------------------------------------------
        'Description:   Show the Business Source details form for the selected record
        '--------------------------------------------------------------------------------
        If Not btnEdit.Enabled Or Not btnEdit.Visible Then Exit Sub
        ' Checked outside the Try, so an empty grid returns quietly instead of reaching
        ' SelectedRows.
        If dgList.RowCount = 0 Then Exit Sub

        Dim iCol As Integer
        Dim iRow As Integer

        Try
            iCol = 1
            iRow = dgList.SelectedRows(0).Index
            ' Column 1 holds the business source ID passed to the details form.
            My.Forms.BusinessSourceForm.ShowForSelection(CInt(dgList.Item(iCol, iRow).Value.ToString))
            My.Forms.BusinessSourceForm = Nothing
            LoadList(dgList, False)

            ' Reselects by row position, not by ID, so a changed sort or filter can highlight a
            ' different record.
            SalesHelpers.SelectRowAndCell(dgList, iRow)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "btnEdit_AfterExit", ex.Message, "")
        End Try
    End Sub

    Private Sub btnDeleteBusinessSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        '--------------------------------------------------------------------------------
        'Description:   Sets the checked Business Sources to Inactive when the
        '               Delete button is clicked
        '--------------------------------------------------------------------------------
        Dim iRow As Integer
        ' Filled from column 1 for each checked row.
        Dim iBusinessSourceID As Integer
        Dim sSubjectName As String
        Dim sMessageStatus As String
        Try
            ' Collects the names of rows that were not made inactive, joined with commas.
            sMessageStatus = ""

            ' Delete works on the checked rows in column 0, not on the selected row.
            If SalesHelpers.CountCheckedRows(dgList) = 0 Then
                zaldetiaMsgBox.Show(MessageCatalog.GetText(107, "You must select a record in the grid to delete."), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If zaldetiaMsgBox.Show(MessageCatalog.GetText(108, "Are you sure you want to set the Business Source to Inactive?"), AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            Else

                'Go Thru Record one By One
                For iRow = 0 To dgList.Rows.Count - 1
                    ' Column 0 is the row check box.
                    If dgList.Item(0, iRow).Value = True Then
                        iBusinessSourceID = CInt(dgList.Item(1, iRow).Value.ToString)
                        ' A GenerateCode result of "*COMPLETED*" counts as success; any other
                        ' result adds the row's name to the list shown below.
                        sSubjectName = Trim(oBusinessSource.GenerateCode(iBusinessSourceID))

                        If sSubjectName <> "*COMPLETED*" Then

                            ' For example, two failed rows give "Alpha, Beta".
                            If sMessageStatus <> "" Then                '   Seperate Business Source Names by comma
                                sMessageStatus = sMessageStatus & ", "
                            End If
                            sMessageStatus = sMessageStatus & dgList.Item(3, iRow).Value.ToString

                        End If
                    End If
                Next
            End If

            'refresh list before displaying awaiting completion error message
            LoadList(dgList, False)

            ' Runs after the first reload, so the list is already current when the message
            ' appears.
            If sMessageStatus <> "" Then
                ' Puts the names on their own line between the two message parts.
                sMessageStatus = vbCrLf & sMessageStatus & vbCrLf

                zaldetiaMsgBox.Show(MessageCatalog.GetText(193, "These businesss sources cannot be made inactive:") & sMessageStatus & _
                MessageCatalog.GetText(194, "before the last completion of last activity"), AppState.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Reloads once more after the message is dismissed.
            LoadList(dgList, False)

        Catch ex As Exception
            AppState.HandleError(sModuleName & "btnDeleteBusinessSource_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub gbMain_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgList.CellClick
        '--------------------------------------------------------------------------------
        'Description:   Keeps the Check All box in step with the checked rows
        '--------------------------------------------------------------------------------
        Try
            ' Header clicks (RowIndex -1) and clicks before Load finishes are ignored.
            If Not m_blnInit Or e.RowIndex = -1 Then Exit Sub
            Dim iColNum As Integer
            iColNum = e.ColumnIndex
            Select Case iColNum
                Case 0
                    ' Blocks ChkAll_CheckChanged while chkAll is changed here, so the other rows
                    ' keep their values.
                    m_blnUnCheck = True
                    ' A box that reads checked here is taken as being unchecked by this click, so
                    ' Check All is cleared.
                    If dgList.Item(0, e.RowIndex).EditedFormattedValue = True Then
                        chkAll.Checked = False
                    ElseIf SalesHelpers.CountCheckedRows(dgList) + 1 >= dgList.Rows.Count Then 'Unchecked
                        chkAll.Checked = True
                    Else
                        chkAll.Checked = False
                    End If
                    m_blnUnCheck = False
            End Select
        Catch ex As Exception
            AppState.HandleError(sModuleName & "gbMain_CellClick", ex.Message, "")
        End Try
    End Sub

    Private Sub gbMain_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        '--------------------------------------------------------------------------------
        'Purpose: Double-Clicking on the DataGrid will automatically initialise the Edit
        '         button.
        '--------------------------------------------------------------------------------
        Try

            ' An empty grid gives nothing to edit; btnEdit_Click also checks its own enabled
            ' state.
            If dgList.Rows.Count = 0 Then Exit Sub

            btnEdit_Click(sender, e)

        Catch ex As Exception
            AppState.HandleError(sModuleName & "gbMain_CellDoubleClick", ex.Message, "")
        End Try
    End Sub

    Private Sub ChkAll_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        '--------------------------------------------------------------------------------
        'Description:   Handles Check/Uncheck All checkbox
        '--------------------------------------------------------------------------------
        'm_blnUnCheck is set while a single grid row is being checked
        Try

            ' Skips the update when gbMain_CellClick changed chkAll for a single row.
            If m_blnUnCheck Then Exit Sub
            ' CheckState converts to Unchecked 0, Checked 1 and Indeterminate 2, and that number
            ' is applied to column 0 of every row.
            SalesHelpers.SetColumnChecked(dgList, CInt(chkAll.CheckState), 0)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "gvbCheck_CheckedChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub frmRDCddsource_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try

            ' When the first list is empty and the user may add, the Add form opens as soon as
            ' this form is shown.
            If dgList.Rows.Count = 0 Then
                If AppState.AddBusinessSourceRight = 1 Then
                    btnAdd_Click(sender, e)
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(sModuleName & "frmRDCBusinessSource_Activated", ex.Message, "")
        End Try
    End Sub

    Private Sub btnPaymentReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaymentReceive.Click
        '--------------------------------------------------------------------------------
        'Purpose: Payment Received is a function used to receive payment against
        '         a particular Business Source Account.
        '--------------------------------------------------------------------------------
        If dgList.RowCount = 0 Then Exit Sub
        ' Row position of the first selected row, reused to reselect it after the reload.
        Dim iRow As Integer
        Dim iCol As Integer
        iCol = 1
        iRow = dgList.SelectedRows(0).Index
        ' Uses the default instance, which is reset to Nothing after the dialog closes so the next
        ' use builds a fresh form.
        Dim frm As CardPaymentForm = My.Forms.CardPaymentForm
        frm.SetGuestName(dgList.Item(3, iRow).Value.ToString)
        ' The business source ID from column 1 is passed through SetReservationId.
        frm.SetReservationId(CInt(dgList.Item(iCol, iRow).Value.ToString))
        frm.ShowDialog()

        My.Forms.CardPaymentForm = Nothing
        ' Reloads so the due amounts reflect the payment, then reselects the same row position.
        LoadList(dgList, False)
        SalesHelpers.SelectRowAndCell(dgList, iRow)
        frm = Nothing
    End Sub

    Private Sub btnCommissionPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommissionPayment.Click
        '--------------------------------------------------------------------------------
        'Purpose: Pays the commission of the selected Business Source
        '--------------------------------------------------------------------------------
        If dgList.RowCount = 0 Or dgList.SelectedRows.Count <= 0 Then Exit Sub

        ' Kept outside the Try so the handler can include iCol and iRow in the error details.
        Dim iCol As Integer
        Dim iRow As Integer
        Dim frm As PaymentDialog
        ' The numeric labels on the statements below let Erl() report which one failed.
        Try
1:          iCol = 1
2:          iRow = dgList.SelectedRows(0).Index
3:          frm = My.Forms.PaymentDialog
4:          frm.SetGuestName(dgList.Item(3, iRow).Value.ToString)
5:          frm.SetReservationId(CInt(dgList.Item(iCol, iRow).Value.ToString))
6:          frm.ShowDialog()
            frm = Nothing
8:          LoadList(dgList, False)
9:          SalesHelpers.SelectRowAndCell(dgList, iRow)
        Catch ex As Exception
            ' The extra details carry the column, the row and the label of the failing statement.
            AppState.HandleError(sModuleName & " btnCommissionPayment_Click", ex.Message, "Error Location:iCol|" & CStr(iCol) & " iRow|" & CStr(iRow) & " Erl|" & CStr(Erl()))
        Finally
            ' The default instance is cleared even when the dialog or the reload fails.
            My.Forms.PaymentDialog = Nothing
        End Try
    End Sub

    Private Sub gbMain_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgList.SelectionChanged
        Try
            ' Keeps the payment buttons matched to each newly selected row.
            SetActionForPaymentNCommision()
        Catch ex As Exception
            AppState.HandleError(sModuleName & "gbMain_SelectionChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub btnActive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActive.Click
        Try
            ' Ignores clicks before Load finishes.
            If Not m_blnInit Then Exit Sub
            LoadList(dgList, False)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "btnActive_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub btnCreateInvoice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateInvoice.Click
        If dgList.RowCount = 0 Then Exit Sub
        Dim iBusinessSourceID As Integer
        Dim iCol As Integer = 1
        ' Uses the first selected row; column 3 gives the name and column 1 the ID.
        Dim iRow As Integer = dgList.SelectedRows(0).Index
        Dim sBusinessSourceName As String
        Dim frm As InvoiceSelectionForm = My.Forms.InvoiceSelectionForm
        sBusinessSourceName = dgList.Item(3, iRow).Value.ToString
        iBusinessSourceID = CInt(dgList.Item(iCol, iRow).Value.ToString)
        ' The form gets both the business source ID and its name.
        frm.ShowForDocument(iBusinessSourceID, sBusinessSourceName)
        ' Clears the default instance so the next invoice starts from a fresh form.
        My.Forms.InvoiceSelectionForm = Nothing
        frm = Nothing
    End Sub

    Private Sub btnBusinessSourceAccountStatements_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBusinessSourceAccountStatements.Click
        Dim iCol As Integer = 1
        Dim iRow As Integer = dgList.SelectedRows(0).Index
        ' Val reads the ID cell as a number, so a value it cannot read gives 0.
        My.Forms.BusinessSourceStatementForm.SetBusinessSourceID(CInt(Val(dgList.Item(iCol, iRow).Value)))
        My.Forms.BusinessSourceStatementForm.ShowDialog()
        ' Clears the default instance after the modal dialog closes.
        My.Forms.BusinessSourceStatementForm = Nothing
    End Sub

    'Search 
    '***************************************************************************************************
    Private Sub cboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        Try
            ' The combo fills during Load, before initialisation ends, and those changes are
            ' ignored.
            If Not m_blnInit Then Exit Sub
            ' A category value above 0 turns on the fee-column handling in LoadList.
            m_bSearch = IIf(Val(cboCategory.SelectedValue) > 0, True, False)

            'To reset the PaymentNCommission value
            m_bUnsearchbyCategory = IIf(Val(cboCategory.SelectedValue) > 0, False, True)

            LoadList(dgList, False)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "cboCategory_SelectedIndexChanged", ex.Message, "")
        End Try
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        '--------------------------------------------------------------------------------
        'Description:   Reset Search query and display all BusinessSource records
        '               when click Reset button
        '--------------------------------------------------------------------------------
        Try
            ' Set before the combo is refilled, which can itself trigger the category handler.
            m_bUnsearchbyCategory = True
            m_bSearch = False
            'Re-Set Search Condition
            txtBSName.Text = ""
            txtContactPerson.Text = ""

            ' Refilling the combo also reselects its first item.
            PopulateBusinessSourceCategoryCombo()

            ' Returns the filter to Active only, the same as on first load.
            PopulateAllRecordsButton()

            ' Rebuilds the list with the cleared criteria.
            LoadList(dgList, False)

        Catch ex As Exception
            AppState.HandleError(sModuleName & "Reset", ex.Message, "")
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        '--------------------------------------------------------------------------------
        'Description:   Searches the Business Sources with the entered criteria
        '--------------------------------------------------------------------------------
        Try
            ' Forces the fee-column handling in the reload that follows.
            m_bSearch = True
            m_bUnsearchbyCategory = False

            LoadList(dgList, False)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "btnFind_Click", ex.Message, "")
        End Try
    End Sub

    'Print Preview
    '***************************************************************************************************
    Private Sub daccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBusinessSourcePrintList.Click
        'send dgList to Business Source Print Listing
        Try
            ' The print listing gets the grid as shown, plus the flags SearchFee last set.
            My.Forms.GridReportForm3.ShowFromGrid(dgList, m_bSearch, m_bPaymentReceivable, m_bCommission)
            ' Clears the default instance of the print form after use.
            My.Forms.GridReportForm3 = Nothing
        Catch ex As Exception
            AppState.HandleError(sModuleName & "daccount_Click", ex.Message, "")
        End Try
    End Sub

    Private Sub dgList_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgList.Sorted
        '--------------------------------------------------------------------------------
        'Purpose: Remembers the sort order and column.
        '--------------------------------------------------------------------------------
        Try
            ' SortOrder Ascending (1) and Descending (2) minus 1 give ListSortDirection Ascending
            ' (0) and Descending (1), the form LoadList passes to Sort.
            m_iSortOrder = CInt(dgList.SortOrder) - 1
            ' Saved so LoadList can sort the same column again after rebinding.
            m_iSortIndex = dgList.SortedColumn.Index

        Catch ex As Exception
            AppState.HandleError(sModuleName & "SortOrder", ex.Message, "")
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    'Description:   To Populate the AllRecords Buttons
    'Called by:     frmRDCBusinessSource_Load(), btnReset_Click()
    '--------------------------------------------------------------------------------
    Private Sub PopulateAllRecordsButton()
        ' The tags 0, 1 and 2 let the shared click handler tell the three filter buttons apart.
        Me.btnAllRecords.Tag = 0
        Me.btnActiveRecords.Tag = 1
        Me.btnDeactiveRecords.Tag = 2
        btnAllRecords.Checked = ButtonCheckState.Unchecked
        ' Active is the default filter after Load and Reset.
        btnActiveRecords.Checked = ButtonCheckState.Checked
        btnDeactiveRecords.Checked = ButtonCheckState.Unchecked
    End Sub

    '--------------------------------------------------------------------------------
    'Description:   Checks the clicked All/Active/Inactive button and reloads the list
    '--------------------------------------------------------------------------------
    Private Sub btnAllRecords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllRecords.Click, btnActiveRecords.Click, btnDeactiveRecords.Click
        ' The three filter buttons share this handler and behave as a group where only the clicked
        ' one stays checked.
        Try
            btnAllRecords.Checked = ButtonCheckState.Unchecked
            btnActiveRecords.Checked = ButtonCheckState.Unchecked
            btnDeactiveRecords.Checked = ButtonCheckState.Unchecked
            ' Tag is compared late-bound against each button's tag to find the clicked button.
            If sender.Tag = btnAllRecords.Tag Then
                btnAllRecords.Checked = ButtonCheckState.Checked
            ElseIf sender.Tag = btnActiveRecords.Tag Then
                btnActiveRecords.Checked = ButtonCheckState.Checked
            ElseIf sender.Tag = btnDeactiveRecords.Tag Then
                btnDeactiveRecords.Checked = ButtonCheckState.Checked
            End If

            ' LoadList reads which button is checked to pick the Active filter.
            LoadList(dgList, False)
        Catch ex As Exception
            AppState.HandleError(sModuleName & "btnAllRecords_Click", ex.Message, "")
        End Try
    End Sub

End Class
