' Prints a folio report and builds and fills the two Krypton grids on the check-out folio form.
' SubmitReport runs on btnPrint.Click and calls one of three _reportPrinter methods, chosen by
' AppState.DefaultFolio, with values read from _fieldValues. BuildMainGrid lays out dgMain by
' column position. BuildRentalGrid builds the dgRentalGrid columns: fixed columns at each end and
' one column per row of a lookup table in between. FillRentalRows then adds one row per rate-table
' row, copies matching _filterTable values into cells by column name, hides rows past a cutoff and
' appends a bold subtotal row. The shared _isDateMode flag decides which dates, fields and
' comparisons each of these methods uses.
Imports System.ComponentModel

Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Navigator
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class CheckOutFolioForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Class Level Declarations "

#Region "Component Designer generated code"
#End Region
#End Region

#Region "Report Code Space"

    ''' <summary>
    ''' Any exception from the printer calls is caught here and passed to AppState.HandleError with
    ''' _caption prefixed, so a failed print never leaves this click handler.
    ''' </summary>
    Private Sub SubmitReport(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            ' Only DefaultFolio values 0, 1 and 2 print. Any other value does nothing.
            Select Case AppState.DefaultFolio
                Case Is = 0
                    ' Case 0 passes the _fieldValues entries as they are, while cases 1 and 2 wrap
                    ' them in Val. Val reads leading digits only, so Val("12abc") gives 12 and
                    ' Val("abc") gives 0.
                    _reportPrinter.InvokeExternalSecondary(_fieldValues(1), _fieldValues(89), _fieldValues(90), True, False, AppState.DefaultCopies)
                Case Is = 1
                    _reportPrinter.InvokeExternalPrimary(Val(_fieldValues(1)), Val(_fieldValues(89)), Val(_fieldValues(90)), True, False, AppState.DefaultCopies)
                Case Is = 2
                    ' Outside date mode only the date parts of the two pickers are sent, with the
                    ' time dropped by .Date. In date mode each date picker is joined with its time
                    ' picker through FormatDateRange, so the time of day reaches the report.
                    If Not _isDateMode Then
                        _reportPrinter.InvokeExternalWithDates(Val(_fieldValues(1)), Val(_fieldValues(89)), Val(_fieldValues(90)), dtpInDate.Value.Date, dtpOutDate.Value.Date, _discountRate, Val(_fieldValues(112)), Val(_fieldValues(111)), _isDateMode, _includeEmpty, _fieldValues(157), True, False, AppState.DefaultCopies)
                    Else 'Hourly Rate -------------------------
                        _reportPrinter.InvokeExternalWithDates(Val(_fieldValues(1)), Val(_fieldValues(89)), Val(_fieldValues(90)), (DateFormatting.FormatDateRange(dtpInDate.Value, dtpInTime.Value)), (DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)), _discountRate, Val(_fieldValues(112)), Val(_fieldValues(111)), _isDateMode, _includeEmpty, _fieldValues(157), True, False, AppState.DefaultCopies)
                    End If
            End Select
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127468), ex.Message, "")
        End Try
    End Sub

#End Region

#Region "Grid Code Space"

    ''' <summary>
    ''' Column order matters to FillRentalRows: it addresses columns 0, 1 and 2 by position and the
    ''' rest by name. The three leading columns come first, then the lookup columns, then four
    ''' trailing columns.
    ''' </summary>
    Private Sub BuildRentalGrid(ByVal lookupId As Integer)
        Dim lookupTable As System.Data.DataTable = Nothing
        Dim rowIndex As Integer
        Dim colIndex As Integer
        Try
            With dgRentalGrid
                ' Unbinding and clearing the columns makes each call start from an empty layout
                ' instead of adding to the previous one.
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List

                .Columns.Add(Resources2.StringTable.GetString2(127472), Resources2.StringTable.GetString2(127476))
                .Columns.Add(Resources2.StringTable.GetString2(127480), AppState.ContactEmail)
                .Columns.Add(Resources2.StringTable.GetString2(127484), Resources2.StringTable.GetString2(127488))

                ' If LoadLookupTable returns Nothing, no middle columns are added and the grid
                ' keeps only its seven fixed columns. Each lookup row supplies a column name from
                ' one field and header text from another. FillRentalRows fills a middle column
                ' only when a _filterTable row carries that exact column name.
                lookupTable = _folioData.LoadLookupTable(lookupId)
                If Not IsNothing(lookupTable) Then
                    For rowIndex = 0 To lookupTable.Rows.Count - 1
                        .Columns.Add(lookupTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(127492)), lookupTable.Rows(rowIndex).Item(Resources2.StringTable.GetString2(127496)))
                    Next rowIndex
                End If
                .Columns.Add(Resources2.StringTable.GetString2(127500), AppState.ExportFileName)
                .Columns.Add(Resources2.StringTable.GetString2(127504), AppState.CodeTitle)
                .Columns.Add(Resources2.StringTable.GetString2(127508), AppState.CodeKey)

                .Columns.Add(Resources2.StringTable.GetString2(127512), Resources2.StringTable.GetString2(127516))

                .Columns(0).Width = 120
                .Columns(1).Width = 70
                .ReadOnly = True
                ' Column 1 is shown only outside date mode; in date mode FillRentalRows writes an
                ' empty string into it.
                .Columns(1).Visible = Not _isDateMode
                Call SalesHelpers.DisableColumnSorting(dgRentalGrid, 0)
                ' Every column from index 2 on, including the lookup columns and the trailing
                ' fixed ones, gets width 60 and right alignment. The width of column 0 is set
                ' again at the end of FillRentalRows.
                For colIndex = 0 To .ColumnCount - 1
                    If colIndex > 1 Then
                        .Columns(colIndex).Width = 60
                        .Columns(colIndex).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(colIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                Next colIndex
            End With
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127520), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' All twelve columns are added and addressed by position. Only indexes 2 to 6 stay visible;
    ''' columns 0, 1 and 7 to 11 are added but hidden.
    ''' </summary>
    Private Sub BuildMainGrid()
        Try
            With dgMain
                .DataSource = Nothing
                .Columns.Clear()
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ColumnHeadersHeight = 24
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AllowUserToResizeColumns = True
                .BackgroundColor = Color.White
                .MultiSelect = False
                .GridStyles.StyleColumn = GridStyle.List
                .Columns.Add(Resources2.StringTable.GetString2(127524), Resources2.StringTable.GetString2(127528))
                .Columns.Add(Resources2.StringTable.GetString2(127532), Resources2.StringTable.GetString2(127536))
                .Columns.Add(Resources2.StringTable.GetString2(127540), "")
                .Columns.Add(Resources2.StringTable.GetString2(127544), Resources2.StringTable.GetString2(127548))
                .Columns.Add(Resources2.StringTable.GetString2(127552), Resources2.StringTable.GetString2(127556))
                .Columns.Add(Resources2.StringTable.GetString2(127560), Resources2.StringTable.GetString2(127564))
                .Columns.Add(Resources2.StringTable.GetString2(127568), Resources2.StringTable.GetString2(127572))
                .Columns.Add(Resources2.StringTable.GetString2(127576), Resources2.StringTable.GetString2(127580))
                .Columns.Add(Resources2.StringTable.GetString2(127584), Resources2.StringTable.GetString2(127588))
                .Columns.Add(Resources2.StringTable.GetString2(127592), Resources2.StringTable.GetString2(127596))
                .Columns.Add(Resources2.StringTable.GetString2(127600), Resources2.StringTable.GetString2(127604))
                .Columns.Add(Resources2.StringTable.GetString2(127608), Resources2.StringTable.GetString2(127612))
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(7).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                .Columns(10).Visible = False
                .Columns(11).Visible = False
                ' The MiddleCenter alignment set here for column 2 is replaced by the MiddleLeft
                ' assignment further down, because the later assignment wins. The white selection
                ' back colour means a selected cell in this column looks the same as an unselected
                ' one.
                With .Columns(2)
                    .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.SelectionBackColor = Color.White
                    .Width = 35
                    .ReadOnly = (True)
                End With
                .Columns(3).Width = 115
                .Columns(4).Width = 100
                .Columns(5).Width = 120
                .Columns(6).Width = 120
                ' Setting ReadOnly on the whole grid covers every column, not only column 2.
                .ReadOnly = True

                .Columns(2).Resizable = System.Windows.Forms.DataGridViewTriState.True
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft 'MiddleLeft
                .Columns(5).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                ' Together with MultiSelect = False, only one cell can be selected at a time.
                .SelectionMode = DataGridViewSelectionMode.CellSelect

            End With
            Call SalesHelpers.DisableColumnSorting(dgMain, 0)
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127616), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Every cell written by name must exist as a column in grid, otherwise the lookup throws and
    ''' the remaining steps are skipped through the catch. BuildRentalGrid's named columns therefore
    ''' have to be in place before this runs.
    ''' </summary>
    Public Sub FillRentalRows(ByVal grid As KryptonDataGridView, ByVal folioId As Integer, ByVal rateId As Integer)
        Dim cutoff As String = ""
        Dim total = 0.0
        Dim subtotalRow = 0
        Dim rateTable As System.Data.DataTable = Nothing
        Dim rateRow As System.Data.DataRow = Nothing
        Dim filterView As System.Data.DataView = Nothing
        Dim filterRow As System.Data.DataRowView = Nothing
        Dim rowIndex As Integer
        Dim filterIndex As Integer
        Dim colIndex As Integer
        Dim sumRowIndex As Integer
        Try
            ' When the in and out dates fall on the same day, the cutoff moves one day past the
            ' out date, so that day's rows stay visible. For example, with in and out both on the
            ' 5th, a row dated the 5th is compared with the 6th and stays shown. With in on the
            ' 3rd and out on the 5th, the same row meets a cutoff of the 5th and is hidden.
            ' Outside date mode the comparison goes through Val, so it only orders days correctly
            ' if the formatted dates read as numbers.
            If dtpInDate.Value.Date = dtpOutDate.Value.Date Then
                cutoff = DateFormatting.FormatDate(dtpOutDate.Value.Date.AddDays(1), False, True, True)
            Else
                cutoff = DateFormatting.FormatDate(dtpOutDate.Value.Date, False, True, True)
            End If
            ' In date mode the day-based cutoff is replaced by a date and time string, which is
            ' later compared with CDate rather than Val.
            If _isDateMode Then
                cutoff = DateFormatting.FormatDateRange(dtpOutDate.Value, dtpOutTime.Value)
            End If

            filterView = _filterTable.DefaultView

            ' If FetchRateTable returns Nothing, no rows and no subtotal are added, but the column
            ' visibility and width steps after the loop still run.
            rateTable = _folioData.FetchRateTable(folioId, rateId, _isDateMode)
            If Not IsNothing(rateTable) Then
                ' grid.Rows.Item(rowIndex) only points at the row just added if grid held no rows
                ' before the loop.
                dgRentalGrid.Rows.Clear()
                For rowIndex = 0 To rateTable.Rows.Count - 1
                    With grid
                        rateRow = rateTable.Rows(rowIndex)
                        grid.Rows.Add()
                        With grid.Rows.Item(rowIndex)
                            If Not _isDateMode Then
                                If Val(rateRow.Item(Resources2.StringTable.GetString2(127620))) = 1 Then
                                    .Cells(0).Value = DateFormatting.FormatDate(rateRow.Item(Resources2.StringTable.GetString2(127624)), True, False, True)
                                Else
                                    .Cells(0).Value = DateFormatting.FormatDate(rateRow.Item(Resources2.StringTable.GetString2(127628)), True, False, True) & Resources2.StringTable.GetString2(127632) & DateFormatting.FormatDate(rateRow.Item(Resources2.StringTable.GetString2(127636)), True, False, True)
                                End If
                                .Cells(1).Value = rateRow.Item(Resources2.StringTable.GetString2(127640))
                            Else
                                .Cells(0).Value = rateRow.Item(Resources2.StringTable.GetString2(127644)) & Resources2.StringTable.GetString2(127648) & rateRow.Item(Resources2.StringTable.GetString2(127652))
                                .Cells(1).Value = ""
                            End If

                            ' The Tag stores a value from the rate row on the first cell, where
                            ' the user does not see it.
                            .Cells(0).Tag = rateRow.Item(Resources2.StringTable.GetString2(127656))

                            If Not _isDateMode Then
                                ' The shared _filterTable.DefaultView is narrowed to the rows for
                                ' this rate row. Each matching row writes its value into the grid
                                ' column it names; rows that name a column the grid lacks are
                                ' skipped. The filter is reset to empty afterwards, so the shared
                                ' view is never left narrowed.
                                filterView.RowFilter = Resources2.StringTable.GetString2(127660) & rateRow.Item(Resources2.StringTable.GetString2(127664)) & Resources2.StringTable.GetString2(127668)
                            Else
                                filterView.RowFilter = Resources2.StringTable.GetString2(127672) & rateRow.Item(Resources2.StringTable.GetString2(127676)) & Resources2.StringTable.GetString2(127680)
                            End If

                            If filterView.Count > 0 Then
                                For filterIndex = 0 To filterView.Count - 1
                                    filterRow = filterView.Item(filterIndex)
                                    If grid.Columns.Contains(filterRow.Item(Resources2.StringTable.GetString2(127684)).ToString()) Then
                                        .Cells(filterRow.Item(Resources2.StringTable.GetString2(127688)).ToString()).Value = filterRow.Item(Resources2.StringTable.GetString2(127692))
                                    End If
                                Next filterIndex
                            End If
                            'clear filter
                            filterView.RowFilter = ""
                            'sub total
                            .Cells(2).Value = Format(Val(rateRow.Item(Resources2.StringTable.GetString2(127696))), Resources2.StringTable.GetString2(127700))    'adjust
                            ' These cells are looked up by column name, so those names must be
                            ' among the trailing fixed columns or the lookup columns.
                            .Cells(Resources2.StringTable.GetString2(127704)).Value = Format(Val(rateRow.Item(Resources2.StringTable.GetString2(127708))), Resources2.StringTable.GetString2(127712))    'sd of item
                            .Cells(Resources2.StringTable.GetString2(127716)).Value = Format(Val(rateRow.Item(Resources2.StringTable.GetString2(127720))), AppState.AmountFormat)    'total
                            .Cells(Resources2.StringTable.GetString2(127724)).Value = Format(Val(rateRow.Item(Resources2.StringTable.GetString2(127728))), AppState.AmountFormat)    'balance
                            ' Each Format call rounds the sum to the AppState.AmountFormat pattern
                            ' before it is turned back into a number, so receipts build up from
                            ' rounded values. For example, 100 + 20 here and 5 + 0 below give 125.
                            total = Format(Val(rateRow.Item(Resources2.StringTable.GetString2(127732))) + Val(rateRow.Item(Resources2.StringTable.GetString2(127736))), AppState.AmountFormat)    'Total Receipts (amount + sd recd) (the sd used)
                            ' The two claimed amounts are added without rounding. Rounding to
                            ' AppState.AmountFormat happens again only when the result is written
                            ' to the cell.
                            total = total + Val(rateRow.Item(Resources2.StringTable.GetString2(127740))) + Val(rateRow.Item(Resources2.StringTable.GetString2(127744)))  'Total Receipts (the sd claimed)
                            .Cells(Resources2.StringTable.GetString2(127748)).Value = Format(total, AppState.AmountFormat)    'Total Receipts
                            If Not _isDateMode Then
                                ' Rows are hidden, not removed, so they stay in the grid. The
                                ' subtotal loop below skips hidden rows, so they add nothing to
                                ' the totals.
                                If Val(cutoff) <= Val(rateRow.Item(Resources2.StringTable.GetString2(127752))) Then
                                    .Visible = False
                                End If
                            Else
                                If CDate(rateRow.Item(Resources2.StringTable.GetString2(127756))) >= CDate(cutoff) Then
                                    .Visible = False
                                End If
                            End If
                        End With
                    End With
                Next rowIndex
                '-----------Subtotal
                subtotalRow = grid.RowCount
                ' subtotalRow was read before this Add, so it is the index of the new last row.
                ' The inner loop stops at RowCount - 2 so the subtotal row is never added to
                ' itself.
                grid.Rows.Add()
                grid.Rows(subtotalRow).DefaultCellStyle.Font = New Font(grid.Font, FontStyle.Bold)
                grid.Rows(subtotalRow).Cells(0).Value = Resources2.StringTable.GetString2(127760)
                ' Summing starts at column 2 because columns 0 and 1 hold text. Hidden columns are
                ' skipped and leave their subtotal cell empty.
                For colIndex = 2 To grid.ColumnCount - 1
                    total = 0
                    If grid.Columns(colIndex).Visible = False Then Continue For
                    For sumRowIndex = 0 To grid.RowCount - 2
                        If grid.Rows(sumRowIndex).Visible = False Then Continue For
                        ' Each running sum is rounded through Format, so the subtotal is built
                        ' from rounded steps. For example, three visible cells of 1.004 give 1.00,
                        ' 2.00 and then 3.00 under a two-decimal format, not 3.01.
                        total = Format(total + Val(grid.Rows(sumRowIndex).Cells(colIndex).Value), AppState.AmountFormat)
                    Next sumRowIndex
                    ' Column 2 and the one named column use their own format string; every other
                    ' column uses AppState.AmountFormat.
                    If colIndex = 2 Or grid.Columns(colIndex).Name = Resources2.StringTable.GetString2(127764) Then
                        grid.Rows(subtotalRow).Cells(colIndex).Value = Format(total, Resources2.StringTable.GetString2(127768))
                    Else
                        grid.Rows(subtotalRow).Cells(colIndex).Value = Format(total, AppState.AmountFormat)
                    End If
                    ' A column whose visible total is zero or less is hidden, but column 2 and the
                    ' last column never are. With ten columns, only indexes 3 to 8 can be hidden
                    ' this way.
                    If total <= 0 And colIndex > 2 And colIndex < grid.ColumnCount - 1 Then
                        grid.Columns(colIndex).Visible = False
                    End If
                Next colIndex
            End If

            ' In the else branch one named column is forced visible, which can show again a column
            ' hidden by the zero-total rule above.
            If _hasOverrides Then
                grid.Columns(Resources2.StringTable.GetString2(127772)).Visible = False
            Else
                grid.Columns(2).Width = 85
                grid.Columns(Resources2.StringTable.GetString2(127776)).Width = 85
                grid.Columns(Resources2.StringTable.GetString2(127780)).Visible = True
            End If
            ' This runs after the override branch, so when _hasDeposits is set its named column
            ' ends up hidden even if the branch above set it visible.
            If _hasDeposits Then 'No Rent No Location
                grid.Columns(Resources2.StringTable.GetString2(127784)).Visible = False
            End If
            ' Column 0 takes whatever width CalculateGridRemainingWidth returns, with 120 as the
            ' minimum.
            grid.Columns(0).Width = SalesHelpers.CalculateGridRemainingWidth(grid, 0, 7)
            If grid.Columns(0).Width < 120 Then grid.Columns(0).Width = 120
        Catch ex As Exception
            AppState.HandleError(_caption & Resources2.StringTable.GetString2(127788), ex.Message, "")
        Finally
            ' These lines only drop the local references; nothing is disposed here.
            If Not rateRow Is Nothing Then
                rateTable = Nothing
            End If
            If Not rateTable Is Nothing Then
                rateTable = Nothing
            End If
        End Try
    End Sub

#End Region

End Class
