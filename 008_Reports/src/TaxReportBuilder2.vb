''' <summary>
''' This class is used to do calculations for taxes.
''' </summary>
''' <remarks></remarks>
Public Class TaxReportBuilder2

    '==================================================================================
    '   Module Variables
    '==================================================================================
    Private gModule As String = Resources2.StringTable.GetString2(251572)
    ''' <summary>
    ''' gFirstDay and gLastDay hold the period bounds exactly as BuildReport received them. They are
    ''' bound unchanged as query parameters. AnnualRateTable and BuildMonths also parse them with
    ''' DateFormatting.FormatDate, so they must be in a form that method accepts.
    ''' </summary>
    Private gFirstDay As String = ""
    Private gLastDay As String = ""
    ''' <summary>
    ''' Set by BuildReport from AppState.ReferenceDate before any query runs, and bound as the last
    ''' parameter of every raw-data query, so it follows the application's reference date rather
    ''' than the period bounds.
    ''' </summary>
    Private gThisYr As String = ""
    ''' <summary>
    ''' Chooses both the leading columns SetupRateTable builds and the filler BuildReport runs: 1
    ''' runs MonthlyRateTable, 2 runs AnnualRateTable, and 3 builds the columns but adds no rows.
    ''' </summary>
    Private gReportFrequency As Integer
    ''' <summary>
    ''' Set to True by GetRawDailySales as soon as one daily-sales row has been added to
    ''' gDailySales.
    ''' </summary>
    Private gReceiptsOK As Boolean = False
    ''' <summary>
    ''' Only LoadSourceRows assigns this in the class, and only to True when its query returns a
    ''' row. It therefore carries over between BuildReport calls on the same instance. BuildReport
    ''' uses it to decide whether daily sales, adjustments and bad-debt rows are loaded, and the
    ''' fillers use it to decide whether AddTotalExemptions runs.
    ''' </summary>
    Private gDebitsOK As Boolean = False
    ''' <summary>
    ''' The result table. SetupRateTable replaces it with a new one for each report, the fillers
    ''' append rows, and BuildReport returns it.
    ''' </summary>
    Private gShowTable1 As DataTable = Nothing
    ''' <summary>
    ''' Each row both names one column of gShowTable1 (SetupRateTable) and supplies one integer that
    ''' AddTotalExemptions loops over. Its row count therefore sets the number of per-row columns
    ''' and the length of that loop.
    ''' </summary>
    Private gRawSalesTable As DataTable
    ''' <summary>
    ''' The raw tables are read only through their DefaultView, whose RowFilter is shared state.
    ''' Each helper sets the filter it needs before reading, so a filter left behind by one helper
    ''' is overwritten by the next.
    ''' </summary>
    Private gRawCMsTable As DataTable = Nothing
    Private gRawReceiptsTable As DataTable = Nothing
    Private gRawAdjustmentsTable As DataTable = Nothing
    ''' <summary>
    ''' Stays Nothing until GetRawBadTax runs, which happens only when gDebitsOK is True; AddBadTax
    ''' checks for Nothing before using it.
    ''' </summary>
    Private gRawBadDebtsTable As DataTable = Nothing
    ''' <summary>
    ''' Day string to value. AnnualRateTable skips AddTotalExemptions for any day that is a key
    ''' here. BuildReport installs an empty dictionary when gDebitsOK is False, so that ContainsKey
    ''' still works.
    ''' </summary>
    Private gDailySales As Dictionary(Of String, String)
    ''' <summary>
    ''' Filled by BuildMonths with one entry per date of the period, keyed the same way
    ''' AnnualRateTable reads it. Each value is the sum of the two counts queried for that date.
    ''' </summary>
    Private gDaysOfMonth As Dictionary(Of Integer, Integer)

    '==================================================================================
    '   Sub that get's Raw Taxes: Sales
    '==================================================================================
    Public Sub LoadSourceRows()
        ' Replaces gRawSalesTable with the rows for tax type STAX in the stored period. It needs
        ' gFirstDay, gLastDay and gThisYr set first, which BuildReport does. It must run before
        ' SetupRateTable, which builds columns from these rows.
        Dim sql As String = "", gSalesTaxDataAdapter As SqlClient.SqlDataAdapter = Nothing
        Dim gSalesTaxsqlCommand As SqlClient.SqlCommand
        Try
            sql = Resources2.StringTable.GetString2(251576)
            gSalesTaxDataAdapter = New SqlClient.SqlDataAdapter
            With gSalesTaxDataAdapter
                .SelectCommand = New SqlClient.SqlCommand
                gSalesTaxsqlCommand = .SelectCommand

                With gSalesTaxsqlCommand
                    ' Uses the shared AppState.DbConnection. SqlDataAdapter.Fill opens a closed
                    ' connection and closes it again, and leaves an already open one open.
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    ' The tax type and the three stored period values are bound as parameters, not
                    ' concatenated into the command text.
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251580), ELTETIX.Libraries.Enumerations.gEnumTaxType.STAX)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251584), gFirstDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251588), gLastDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251592), gThisYr)
                End With

                gRawSalesTable = New DataTable
                ' The table is brand new, so clearing its rows changes nothing. Fill creates the
                ' columns from the result set and appends the rows.
                gRawSalesTable.Rows.Clear()
                .Fill(gRawSalesTable)

                ' A single row is enough to enable the extra loads and exemption steps in
                ' BuildReport and the fillers.
                If gRawSalesTable.Rows.Count > 0 Then
                    gDebitsOK = True
                End If
            End With
        Catch ex As SqlClient.SqlException
            ' SQL errors are reported together with the command text, other errors with an empty
            ' string. Neither is rethrown, so BuildReport carries on with whatever table state is
            ' left. A failed Fill leaves an empty new table and gDebitsOK unchanged.
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251596), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251600), ex.Message, "")
        Finally
            ' Only drops the reference; the adapter is not disposed here.
            If gSalesTaxDataAdapter IsNot Nothing Then gSalesTaxDataAdapter = Nothing
        End Try
    End Sub 'LoadSourceRows

    '==================================================================================
    '   This sub get's the raw tax daily sales
    '==================================================================================
    Private Sub GetRawDailySales()
        ' Loads per-day rows for the period and copies two columns of each row into gDailySales as
        ' key and value. BuildReport calls it only when gDebitsOK is True.
        Dim sql As String = "", gDailySalesTax As SqlClient.SqlDataAdapter = Nothing
        Dim gDayRow As DataRow = Nothing, gDailySalesTable As DataTable = Nothing
        Try
            sql = Resources2.StringTable.GetString2(251604)
            ' A new dictionary on each call keeps keys from an earlier report out of this one. The
            ' Clear on a fresh dictionary has no effect.
            gDailySales = New Dictionary(Of String, String)
            gDailySales.Clear()

            gDailySalesTax = New SqlClient.SqlDataAdapter
            gDailySalesTax.SelectCommand = New SqlClient.SqlCommand
            With gDailySalesTax.SelectCommand
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(251608), ELTETIX.Libraries.Enumerations.gEnumTaxType.STAX)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(251612), gFirstDay)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(251616), gLastDay)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(251620), gThisYr)
            End With

            gDailySalesTable = New DataTable
            gDailySalesTable.Rows.Clear()
            gDailySalesTax.Fill(gDailySalesTable)

            If gDailySalesTable.Rows.Count > 0 Then
                For gDayCounter As Integer = 0 To gDailySalesTable.Rows.Count - 1
                    gDayRow = gDailySalesTable.Rows(gDayCounter)
                    ' Dictionary.Add throws ArgumentException on a repeated key. The catch then
                    ' reports it and the loop stops, leaving only the days added before the
                    ' repeat.
                    gDailySales.Add(gDayRow.Item(Resources2.StringTable.GetString2(251624)), gDayRow.Item(Resources2.StringTable.GetString2(251628)))
                    ' Set inside the loop, so it is already True after the first row is added.
                    gReceiptsOK = True
                Next gDayCounter
            End If
        Catch ex As SqlClient.SqlException
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251632), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251636), ex.Message, "")
        Finally
            ' Only local references are cleared here; the adapter and table are not disposed.
            If gDailySalesTable IsNot Nothing Then
                gDailySalesTable = Nothing
            End If
            If gDayRow IsNot Nothing Then
                gDayRow = Nothing
            End If
            If gDailySalesTax IsNot Nothing Then
                gDailySalesTax = Nothing
            End If
        End Try
    End Sub 'GetRawDailySales

    '==================================================================================
    '   This sub gets the raw tax creditmemos
    '==================================================================================
    Private Sub GetRawCreditMemos()
        ' Replaces gRawCMsTable with the credit-memo rows for tax type STAX in the period.
        ' BuildReport calls it whatever gDebitsOK is, so the table exists whenever
        ' AddTotalExemptions filters it.
        Dim gRawCMSDA As SqlClient.SqlDataAdapter = Nothing, sql As String = ""
        Dim gRawCMsSQLCmd As SqlClient.SqlCommand
        Dim gDayRow As DataRow = Nothing
        Try
            sql = Resources2.StringTable.GetString2(251640)
            gRawCMSDA = New SqlClient.SqlDataAdapter
            With gRawCMSDA
                .SelectCommand = New SqlClient.SqlCommand
                gRawCMsSQLCmd = .SelectCommand
                With gRawCMsSQLCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251644), ELTETIX.Libraries.Enumerations.gEnumTaxType.STAX)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251648), gFirstDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251652), gLastDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251656), gThisYr)
                End With

                gRawCMsTable = New DataTable
                gRawCMsTable.Rows.Clear()
                .Fill(gRawCMsTable)
            End With
        Catch ex As SqlClient.SqlException
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251660), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251664), ex.Message, "")
        Finally
            If gDayRow IsNot Nothing Then gDayRow = Nothing
            If gRawCMSDA IsNot Nothing Then gRawCMSDA = Nothing
        End Try
    End Sub 'GetRawCreditMemos

    '==================================================================================
    '   Get Raw Tax: Receipts
    '==================================================================================
    Private Sub GetRawReceipts()
        ' Loads the receipts rows using only the three period values, with no tax type.
        ' MonthlyRateTable makes one output row per receipts row, and AddRawSales sums these rows
        ' for each output row.
        Dim gRawReceiptsDA As SqlClient.SqlDataAdapter = Nothing, sql As String = ""
        Dim gRawReceiptsCmd As SqlClient.SqlCommand
        Try
            sql = Resources2.StringTable.GetString2(251668)
            gRawReceiptsDA = New SqlClient.SqlDataAdapter
            With gRawReceiptsDA
                .SelectCommand = New SqlClient.SqlCommand
                gRawReceiptsCmd = .SelectCommand
                With gRawReceiptsCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251672), gFirstDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251676), gLastDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251680), gThisYr)
                End With

                gRawReceiptsTable = New DataTable
                gRawReceiptsTable.Rows.Clear()
                ' The table is always replaced on a successful call, so the fillers read this
                ' report's receipts only.
                .Fill(gRawReceiptsTable)

            End With
        Catch ex As SqlClient.SqlException
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251684), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251688), ex.Message, "")
        Finally
            If gRawReceiptsDA IsNot Nothing Then gRawReceiptsDA = Nothing
        End Try
    End Sub 'GetRawReceipts

    '==================================================================================
    '   Get Raw Tax: Adjustments
    '==================================================================================
    Private Sub GetRawAdjustments()
        ' Replaces gRawAdjustmentsTable using the three period values. It is only called when
        ' gDebitsOK is True, which is also the only case in which AddTotalExemptions reads this
        ' table.
        Dim gRawAdjustmentsDA As SqlClient.SqlDataAdapter = Nothing, sql As String = ""
        Dim gRawAdjustmentsCmd As SqlClient.SqlCommand
        Dim gDayRow As DataRow = Nothing
        Try
            sql = Resources2.StringTable.GetString2(251692)
            gRawAdjustmentsDA = New SqlClient.SqlDataAdapter
            With gRawAdjustmentsDA
                .SelectCommand = New SqlClient.SqlCommand
                gRawAdjustmentsCmd = .SelectCommand
                With gRawAdjustmentsCmd

                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251696), gFirstDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251700), gLastDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(251704), gThisYr)
                End With

                gRawAdjustmentsTable = New DataTable
                gRawAdjustmentsTable.Rows.Clear()
                ' AddTotalExemptions later narrows this table per sales row through its
                ' DefaultView filter.
                .Fill(gRawAdjustmentsTable)
            End With
        Catch ex As SqlClient.SqlException
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251708), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251712), ex.Message, "")
        Finally
            If gDayRow IsNot Nothing Then gDayRow = Nothing
            If gRawAdjustmentsDA IsNot Nothing Then gRawAdjustmentsDA = Nothing
        End Try
    End Sub 'GetRawAdjustments

    '==================================================================================
    '   Prepare Table to Show
    '==================================================================================
    Private Sub SetupRateTable()
        ' Builds the result columns: leading columns chosen by frequency, one typed column, one
        ' column per gRawSalesTable row named by that row's value, then six typed columns. It
        ' needs gRawSalesTable; if that is Nothing, the loop throws and the catch leaves the
        ' columns built so far.
        Dim gPC(0) As DataColumn
        Try
            '--Setup table columns
            gShowTable1 = New DataTable
            With gShowTable1.Columns
                .Clear()
                ' A frequency other than 1, 2 or 3 adds no leading column, and the table starts
                ' with the typed column.
                Select Case gReportFrequency
                    Case 1
                        .Add(Resources2.StringTable.GetString2(251716))
                    Case 2
                        .Add(Resources2.StringTable.GetString2(251720))
                        .Add(Resources2.StringTable.GetString2(251724))
                    Case 3
                        .Add(Resources2.StringTable.GetString2(251728))
                End Select

                ' Columns added with a name only are String columns; the typed ones take the type
                ' Type.GetType resolves from the stored type name.
                .Add(Resources2.StringTable.GetString2(251732), Type.GetType(Resources2.StringTable.GetString2(251736)))
                ' Column names come from the sales rows, so two rows with the same value make
                ' Columns.Add throw DuplicateNameException, which the catch reports.
                ' AddTotalExemptions writes to a column named by the integer it reads from each
                ' sales row, so that name must be among those added here.
                For gCounter As Integer = 0 To gRawSalesTable.Rows.Count - 1
                    .Add(gRawSalesTable.Rows(gCounter).Item(Resources2.StringTable.GetString2(251744)))
                Next gCounter
                .Add(Resources2.StringTable.GetString2(251748), Type.GetType(Resources2.StringTable.GetString2(251752)))
                .Add(Resources2.StringTable.GetString2(251756), Type.GetType(Resources2.StringTable.GetString2(251760)))
                .Add(Resources2.StringTable.GetString2(251764), Type.GetType(Resources2.StringTable.GetString2(251768)))
                .Add(Resources2.StringTable.GetString2(251772), Type.GetType(Resources2.StringTable.GetString2(251776)))
                .Add(Resources2.StringTable.GetString2(251780), Type.GetType(Resources2.StringTable.GetString2(251784)))
                .Add(Resources2.StringTable.GetString2(251788), Type.GetType(Resources2.StringTable.GetString2(251792)))
            End With

            ' Only the frequency-2 layout gets a primary key, on one of its two leading columns.
            ' Rows.Add then rejects a row whose value in that column repeats an earlier row or is
            ' null.
            If gReportFrequency = 2 Then
                gPC(0) = gShowTable1.Columns(Resources2.StringTable.GetString2(251796))
                gShowTable1.PrimaryKey = gPC
            End If
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251800), ex.Message, "")
        End Try
    End Sub 'SetupRateTable

    '==================================================================================
    '   Build Report: Loads the data for the period and fills the table to show
    '==================================================================================
    Public Function BuildReport(ByVal pFirstDay As String, ByVal pLastDay As String, ByVal pFrequency As Integer) As DataTable
        ' The call order matters. The period is stored first, then LoadSourceRows runs, then
        ' SetupRateTable builds columns from its rows, then the conditional loads, credit memos
        ' and receipts, and last the filler for the frequency. Each step catches its own errors,
        ' so a failed step usually yields a partly filled table. Nothing is returned only when an
        ' exception escapes to this catch.
        Try
            gFirstDay = pFirstDay
            gReportFrequency = pFrequency
            gLastDay = pLastDay
            ' Uses the same FormatDate flags that AnnualRateTable and BuildMonths use for their
            ' per-day strings.
            gThisYr = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)

            Call LoadSourceRows()
            Call SetupRateTable()
            ' Without debit rows, adjustments and bad debts are not loaded. That is consistent
            ' with the fillers, which skip AddTotalExemptions in that case.
            If gDebitsOK Then
                Call GetRawDailySales()
                Call GetRawAdjustments()
                Call GetRawBadTax()
            Else
                gDailySales = New Dictionary(Of String, String)
                gDailySales.Clear()
            End If
            Call GetRawCreditMemos()
            Call GetRawReceipts()

            Select Case gReportFrequency
                Case 1
                    Call MonthlyRateTable()
                Case 2
                    Call AnnualRateTable()
                ' Frequency 3 returns the table with its columns and no rows.
                Case 3
            End Select

            ' The caller gets the same instance the field holds. The next BuildReport assigns a
            ' new table to the field, so rows already returned are not changed afterwards.
            Return gShowTable1
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251804), ex.Message, "")
            Return Nothing
        End Try
    End Function 'BuildReport

    '==================================================================================
    '   Populate Rate: Monthly
    '==================================================================================
    Private Sub MonthlyRateTable()
        ' Makes one output row per receipts row. gTaxMonth stays fixed at gFirstDay, so every row
        ' is filtered with the period start plus the receipts row's value as the code. The helpers
        ' add the code to their filters only when it is greater than zero.
        Dim gMonthlyRow As DataRow = Nothing, gSourceRow As DataRow = Nothing, gTaxMonth As String = gFirstDay
        Try

            For gCounter As Integer = 0 To gRawReceiptsTable.Rows.Count - 1
                gSourceRow = gRawReceiptsTable.Rows(gCounter)
                gMonthlyRow = gShowTable1.NewRow()
                ' Copies a value from the receipts row into the row's identifying column.
                gMonthlyRow.Item(Resources2.StringTable.GetString2(251808)) = gSourceRow.Item(Resources2.StringTable.GetString2(251812))
                ' Zeros go in first, so cells with no matching data hold 0 instead of DBNull.
                ' AddBadTax's comparisons with 0 rely on this.
                AddZero(gMonthlyRow) 'Add all the zeros to the row
                ' The Object cell is converted implicitly to the Integer parameter. A DBNull value
                ' throws InvalidCastException, and the catch ends the loop with the rows added so
                ' far.
                AddRawSales(gTaxMonth, gMonthlyRow, gSourceRow.Item(Resources2.StringTable.GetString2(251816)))
                If gDebitsOK Then AddTotalExemptions(gTaxMonth, gMonthlyRow, gSourceRow.Item(Resources2.StringTable.GetString2(251820)))
                ' The row is added only after all helpers have written to it.
                gShowTable1.Rows.Add(gMonthlyRow)
            Next gCounter
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251824), ex.Message, "")
        Finally
            If gSourceRow IsNot Nothing Then gSourceRow = Nothing
            If gMonthlyRow IsNot Nothing Then gMonthlyRow = Nothing
        End Try
    End Sub 'MonthlyRateTable

    '==================================================================================
    '   Populate Rate: Annual
    '==================================================================================
    Private Sub AnnualRateTable()
        ' Makes one row per day from gFirstDay to gLastDay. The Date in gFromDate drives AddDays
        ' and the gDaysOfMonth key, while the string in gAnnualMonth drives the filters, the
        ' gDailySales lookup and the loop test.
        Dim gAnnualRow As DataRow = Nothing, gSourceRow As DataRow = Nothing, gFromDate As Date
        Dim gMatch As DataTable = Nothing, gMatchView As DataView = Nothing
        Dim gAnnualMonth As String = gFirstDay, gThruMonth As String = gLastDay

        Try
            'get the number of days in each month
            Call BuildMonths()

            ' The first day is parsed to a Date with its time part dropped, so AddDays(1) steps
            ' cleanly from midnight to midnight.
            gFromDate = CDate(DateFormatting.FormatDate(gAnnualMonth, True, True, True)).Date

            ' This is a string comparison. It follows date order only when both strings share one
            ' fixed-width, largest-unit-first format. gThruMonth is the raw gLastDay, while
            ' gAnnualMonth becomes FormatDate output after the first step, so both must use the
            ' same format for the loop to stop after the last day.
            Do While gAnnualMonth <= gThruMonth
                gAnnualRow = gShowTable1.NewRow()

                ' Zeros first, so the helpers only overwrite cells that have matching data.
                AddZero(gAnnualRow)

                ' No code is passed, so the default -1 selects the day-only filter in AddRawSales.
                AddRawSales(gAnnualMonth, gAnnualRow)

                ' Stores the day-of-month number, from 1 to 31, of the current date.
                gAnnualRow.Item(Resources2.StringTable.GetString2(251828)) = gFromDate.Day
                ' Indexes gDaysOfMonth by whole days since Date.MinValue, so BuildMonths must have
                ' made an entry for every day in the period. A missing day throws
                ' KeyNotFoundException, and the catch ends the loop with only the rows added so far.
                gAnnualRow.Item(Resources2.StringTable.GetString2(251832)) = gDaysOfMonth(gFromDate.Date.Subtract(Date.MinValue).Days)

                ' Days present as keys in gDailySales get no exemption figures, and their cells
                ' keep the zeros from AddZero.
                If gDebitsOK AndAlso Not gDailySales.ContainsKey(gAnnualMonth) Then
                    AddTotalExemptions(gAnnualMonth, gAnnualRow)
                End If

                '--Add the row to the table
                gShowTable1.Rows.Add(gAnnualRow)

                ' The Date advances first and the string is then rebuilt from it, so the loop test
                ' at the top sees the new day.
                gFromDate = gFromDate.AddDays(1)
                gAnnualMonth = DateFormatting.FormatDate(CStr(gFromDate), False, True, True)
            Loop
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251836), ex.Message, "")
        End Try
    End Sub 'AnnualRateTable

    '==================================================================================
    '   Add Zero: This function adds all zeros to the row.
    '==================================================================================
    Private Sub AddZero(ByRef pTableRow As DataRow)
        ' Writes 0 to every column from index 1 on and leaves column 0 untouched, so a new row
        ' keeps null there. For example, a 10-column table gets indexes 1 to 9 set. In a String
        ' column the 0 is stored as "0".
        Try
            For gCounter As Integer = 1 To (gShowTable1.Columns.Count - 1)
                pTableRow(gCounter) = 0
            Next gCounter
        Catch ex As Exception
            ' This catch reports the full exception text rather than only the message.
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251840), ex.ToString, "")
        End Try
    End Sub 'AddZero


    '==================================================================================
    '   Add Raw Sales: This function adds the totals of the matching receipts
    '   to the row.
    '==================================================================================
    Private Sub AddRawSales(ByVal pMonth As String, ByRef pTableRow As DataRow, Optional ByVal pComcatCode As Integer = -1)
        ' Filters the receipts through the shared DefaultView, copies the matches out, and writes
        ' five aggregates into the row, each formatted with AppState.AmountFormat. It then copies
        ' two cells within the row. The RowFilter set here stays on the view after return until
        ' the next helper sets its own.
        Dim gReceiptView As DataView = Nothing, gMatch As DataTable = Nothing
        Try

            gReceiptView = gRawReceiptsTable.DefaultView
            ' Only a positive code narrows the filter. Both the default -1 from AnnualRateTable
            ' and a code of 0 use the day-only filter.
            If pComcatCode > 0 Then
                gReceiptView.RowFilter = Resources2.StringTable.GetString2(251844) & pMonth & Resources2.StringTable.GetString2(251848) & pComcatCode & ""
            Else
                gReceiptView.RowFilter = Resources2.StringTable.GetString2(251852) & pMonth & Resources2.StringTable.GetString2(251856)
            End If
            ' ToTable copies only the rows visible through the filter, so Compute aggregates just
            ' those.
            gMatch = gReceiptView.ToTable()

            ' With no match, the zeros from AddZero stay in place.
            If gMatch.Rows.Count > 0 Then
                ' Val turns the Compute result into a Double and Format turns it into a formatted
                ' string. A typed column converts that string back on assignment, while a String
                ' column keeps it as text.
                pTableRow.Item(Resources2.StringTable.GetString2(251860)) = Format(Val(gMatch.Compute(Resources2.StringTable.GetString2(251864), "")), AppState.AmountFormat)
                pTableRow.Item(Resources2.StringTable.GetString2(251868)) = Format(Val(gMatch.Compute(Resources2.StringTable.GetString2(251872), "")), AppState.AmountFormat)
                pTableRow.Item(Resources2.StringTable.GetString2(251876)) = Format(Val(gMatch.Compute(Resources2.StringTable.GetString2(251880), "")), AppState.AmountFormat)
                pTableRow.Item(Resources2.StringTable.GetString2(251884)) = Format(Val(gMatch.Compute(Resources2.StringTable.GetString2(251888), "")), AppState.AmountFormat)
                pTableRow.Item(Resources2.StringTable.GetString2(251892)) = Format(Val(gMatch.Compute(Resources2.StringTable.GetString2(251896), "")), AppState.AmountFormat)
                ' These copies run after the five sums, so they see the values just written to the
                ' row.
                pTableRow.Item(Resources2.StringTable.GetString2(251900)) = pTableRow.Item(Resources2.StringTable.GetString2(251904))
                pTableRow.Item(Resources2.StringTable.GetString2(251908)) = pTableRow.Item(Resources2.StringTable.GetString2(251912))
            End If

        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(251916), ex.Message, "")
        Finally
            If gMatch IsNot Nothing Then gMatch = Nothing
            If gReceiptView IsNot Nothing Then gReceiptView = Nothing
        End Try
    End Sub 'AddRawSales


    '==================================================================================
    '   Add Total Exemptions: This function locates the data in the table that is also
    '   in the credit memos and adjustments and adds it to the returned row.
    '==================================================================================
    Private Sub AddTotalExemptions(ByVal pMonth As String, ByRef pTableRow As DataRow, Optional ByVal pComcatCode As Integer = -1)
        ' Builds the adjustments filter, then checks two credit-memo filters and zeros two cells
        ' of the row for each that matches. It then calls AddBadTax. For each sales row, it writes
        ' that row's adjustment sum into the column named by the row's integer and, if a credit
        ' memo matches, adds that cell to a monthly or quarterly total. It needs both gRawCMsTable
        ' and gRawAdjustmentsTable loaded.
        Dim gMatch As DataTable = Nothing
        Dim gEXFilter As String = "", gREC2Day As Integer = 0

        Dim gRawCMsView As DataView = Nothing, gRawExView As DataView = Nothing

        Try
            '--Filter rows with only the correct amount of tax
            If pComcatCode > 0 Then
                ' The same code rule as AddRawSales applies: only a positive code is added to the
                ' filter.
                gEXFilter = Resources2.StringTable.GetString2(251920) & pMonth & Resources2.StringTable.GetString2(251924) & pComcatCode & ""
            Else
                gEXFilter = Resources2.StringTable.GetString2(251928) & pMonth & Resources2.StringTable.GetString2(251932)
            End If

            '--Get review objects
            gRawCMsView = gRawCMsTable.DefaultView
            gRawExView = gRawAdjustmentsTable.DefaultView
            With gRawCMsView
                ' The two credit-memo filters differ only in the 0 or 1 inserted into them. A
                ' single matching row is enough to zero the pair of cells.
                .RowFilter = Resources2.StringTable.GetString2(251936) & CStr(0) & Resources2.StringTable.GetString2(251940) & pMonth & Resources2.StringTable.GetString2(251944)
                If gRawCMsView.Count > 0 Then
                    pTableRow.Item(Resources2.StringTable.GetString2(251948)) = 0
                    pTableRow.Item(Resources2.StringTable.GetString2(251952)) = 0
                End If

                ' Cleared before the second filter is applied.
                .RowFilter = ""

                .RowFilter = Resources2.StringTable.GetString2(251956) & CStr(1) & Resources2.StringTable.GetString2(251960) & pMonth & Resources2.StringTable.GetString2(251964)

                If gRawCMsView.Count > 0 Then
                    pTableRow.Item(Resources2.StringTable.GetString2(251968)) = 0
                    pTableRow.Item(Resources2.StringTable.GetString2(251972)) = 0
                End If
            End With 'gRawCMsView

            ' AddBadTax runs after the credit-memo zeroing and before the per-sales loop, so it
            ' sees the row in that state.
            AddBadTax(pMonth, pTableRow, pComcatCode)

            gRawCMsView.RowFilter = ""

            For gCounter As Integer = 0 To gRawSalesTable.Rows.Count - 1
                ' The integer is also turned into a column name, so 7 becomes "7". If no column of
                ' that name exists, Item throws ArgumentException, and the catch ends the loop for
                ' this row.
                gREC2Day = gRawSalesTable.Rows(gCounter).Item(Resources2.StringTable.GetString2(251976))

                ' The period filter is narrowed with this sales row's integer, so each pass sums
                ' only that code's adjustments.
                gRawExView.RowFilter = gEXFilter & Resources2.StringTable.GetString2(251980) & CStr(gREC2Day)
                gRawCMsView.RowFilter = Resources2.StringTable.GetString2(251984) & pMonth & Resources2.StringTable.GetString2(251988) & CStr(gREC2Day)

                gMatch = gRawExView.ToTable()
                If gMatch.Rows.Count > 0 Then
                    ' With no matching adjustment, the cell keeps its 0 from AddZero.
                    pTableRow.Item("" & gREC2Day & "") = Format(Val(gMatch.Compute(Resources2.StringTable.GetString2(251992), "")), AppState.AmountFormat)
                End If

                If gRawCMsView.Count > 0 Then
                    ' Only the first matching credit-memo row's frequency is checked. If it is
                    ' Monthly, the code cell is added to one total, so a total of 10 plus a cell
                    ' of 2.5 becomes 12.5, formatted. Quarterly adds it to the other total, and
                    ' any other frequency changes nothing.
                    If gRawCMsView(0).Item(Resources2.StringTable.GetString2(251996)) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Monthly Then
                        pTableRow.Item(Resources2.StringTable.GetString2(252000)) = Format(Val(pTableRow.Item(Resources2.StringTable.GetString2(252004))) + Val(pTableRow.Item("" & gREC2Day & "")), AppState.AmountFormat)
                    ElseIf gRawCMsView(0).Item(Resources2.StringTable.GetString2(252008)) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.Quarterly Then
                        pTableRow.Item(Resources2.StringTable.GetString2(252012)) = Format(Val(pTableRow.Item(Resources2.StringTable.GetString2(252016))) + Val(pTableRow.Item("" & gREC2Day & "")), AppState.AmountFormat)
                    End If
                End If
                ' Both views are left unfiltered at the end of each pass. The next pass and the
                ' other helpers then start from the full tables.
                gRawCMsView.RowFilter = ""
                gRawExView.RowFilter = ""
            Next gCounter
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(252020), ex.ToString, "")
        Finally
            If gRawCMsView IsNot Nothing Then gRawCMsView = Nothing
            If gRawExView IsNot Nothing Then gRawExView = Nothing
        End Try
    End Sub 'AddTotalExemptions

    '==================================================================================
    '   Get Bad Tax Debts Data
    '==================================================================================
    Private Sub GetRawBadTax()
        ' Replaces gRawBadDebtsTable using the three period values. It is called only when
        ' gDebitsOK is True; otherwise the table stays as before, and is Nothing if never loaded.
        Dim sql As String = "", gBadDebtsDA As SqlClient.SqlDataAdapter = Nothing
        Dim gBadDebtSQLCmd As SqlClient.SqlCommand
        Try
            sql = Resources2.StringTable.GetString2(252024)
            gBadDebtsDA = New SqlClient.SqlDataAdapter
            With gBadDebtsDA
                .SelectCommand = New SqlClient.SqlCommand
                gBadDebtSQLCmd = .SelectCommand
                With gBadDebtSQLCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(252028), gFirstDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(252032), gLastDay)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(252036), gThisYr)
                End With

                gRawBadDebtsTable = New DataTable
                gRawBadDebtsTable.Rows.Clear()
                ' As with the other loaders, a failed Fill leaves an empty new table, and
                ' AddBadTax then finds no rows.
                .Fill(gRawBadDebtsTable)
            End With
        Catch ex As SqlClient.SqlException
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(252040), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(252044), ex.Message, "")
        Finally
            If gBadDebtsDA IsNot Nothing Then gBadDebtsDA = Nothing
        End Try
    End Sub 'GetRawBadTax

    '==================================================================================
    '   Add Bad Tax Debts
    '==================================================================================
    Private Sub AddBadTax(ByVal pMonth As String, ByRef pTableRow As DataRow, Optional ByVal pComcatCode As Integer = -1)
        ' Writes bad-debt sums into the row for the given day and optional code. Each of the two
        ' sums is written only when both cells it tests are still 0, that is, when nothing earlier
        ' filled them.
        Dim gBaddebtTable As DataTable = Nothing, gBDsView As DataView = Nothing
        Try
            ' Exit Try jumps straight to Finally, so with no bad-debt table the row is left as it
            ' was.
            If IsNothing(gRawBadDebtsTable) Then Exit Try
            gBDsView = gRawBadDebtsTable.DefaultView
            If pComcatCode > 0 Then
                gBDsView.RowFilter = Resources2.StringTable.GetString2(252048) & pMonth & Resources2.StringTable.GetString2(252052) & pComcatCode & ""
            Else
                gBDsView.RowFilter = Resources2.StringTable.GetString2(252056) & pMonth & Resources2.StringTable.GetString2(252060)
            End If

            gBaddebtTable = gBDsView.ToTable()

            ' With no matching bad-debt rows, the row is left unchanged.
            If gBaddebtTable.Rows.Count > 0 Then
                ' The Object cells are compared late-bound with 0, so a String cell holding "0"
                ' also counts as zero. And evaluates both sides, not just the first. If either
                ' cell is non-zero, for example 3, neither cell in this block is written.
                If pTableRow.Item(Resources2.StringTable.GetString2(252064)) = 0 And pTableRow.Item(Resources2.StringTable.GetString2(252068)) = 0 Then
                    pTableRow.Item(Resources2.StringTable.GetString2(252072)) = Format(Val(gBaddebtTable.Compute(Resources2.StringTable.GetString2(252076), "")), AppState.AmountFormat)
                    ' Copies the newly written sum into its partner cell so the two stay equal.
                    pTableRow.Item(Resources2.StringTable.GetString2(252080)) = pTableRow.Item(Resources2.StringTable.GetString2(252084))
                End If
                If pTableRow.Item(Resources2.StringTable.GetString2(252088)) = 0 And pTableRow.Item(Resources2.StringTable.GetString2(252092)) = 0 Then
                    pTableRow.Item(Resources2.StringTable.GetString2(252096)) = Format(Val(gBaddebtTable.Compute(Resources2.StringTable.GetString2(252100), "")), AppState.AmountFormat)
                    pTableRow.Item(Resources2.StringTable.GetString2(252104)) = pTableRow.Item(Resources2.StringTable.GetString2(252108))
                End If
            End If
        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(252112), ex.Message, "")
        Finally
            gBaddebtTable = Nothing
            gBDsView = Nothing
        End Try
    End Sub 'AddBadTax

    '==================================================================================
    '   Build Months: Counts the days for each date of the period.
    '==================================================================================
    Private Sub BuildMonths()
        ' For each date in the period, it runs two scalar queries and stores their sum under that
        ' date's day number. That is two database round trips per day, so a 31-day period makes 62
        ' queries. Each call starts a new dictionary, so entries from an earlier report are
        ' dropped.
        Dim gFromDate As Date, gThruDate As Date, sql As String = "", gStartMonth As String = ""
        ' Uses the same FormatDate flags as gThisYr, and is inserted into both queries.
        Dim gToday As String = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
        Dim gCountDays As Integer = 0, gDaysInMonth As Integer = 0
        Try
            gFromDate = CDate(DateFormatting.FormatDate(gFirstDay, True, True, True))
            gThruDate = CDate(DateFormatting.FormatDate(gLastDay, True, True, True))

            gDaysOfMonth = New Dictionary(Of Integer, Integer)
            gDaysOfMonth.Clear()
            '====================================
            'Loop through days
            '====================================
            Do While gFromDate.Date <= gThruDate
                ' Reset for each date so one day's count does not carry into the next.
                gCountDays = 0

                '--Get a date based on the first
                gStartMonth = DateFormatting.FormatDate(CStr(gFromDate.Date), False, True, True)

                '===================================================================================================
                '   Count all of the dates for this day.
                '===================================================================================================
                sql = Resources2.StringTable.GetString2(252116) & gStartMonth & Resources2.StringTable.GetString2(252120) & gStartMonth & Resources2.StringTable.GetString2(252124)
                ' The date strings are concatenated into the command text here, not bound as
                ' parameters.
                sql = sql & Resources2.StringTable.GetString2(252128)
                sql = sql & Resources2.StringTable.GetString2(252132) & gStartMonth & Resources2.StringTable.GetString2(252136) & gStartMonth & Resources2.StringTable.GetString2(252140) & gToday & Resources2.StringTable.GetString2(252144)
                sql = sql & Resources2.StringTable.GetString2(252148)
                sql = sql & Resources2.StringTable.GetString2(252152) & gStartMonth & Resources2.StringTable.GetString2(252156) & gStartMonth & Resources2.StringTable.GetString2(252160) & gToday & Resources2.StringTable.GetString2(252164)
                sql = Resources2.StringTable.GetString2(252168) & sql & Resources2.StringTable.GetString2(252172)

                ' Val turns an empty or non-numeric result into 0, so a query that returns nothing
                ' counts as 0 days.
                gCountDays = CInt(Val(DatabaseModule.QueryString(sql)))

                sql = Resources2.StringTable.GetString2(252176) & gStartMonth & Resources2.StringTable.GetString2(252180)
                sql = sql & Resources2.StringTable.GetString2(252184)
                sql = sql & Resources2.StringTable.GetString2(252188) & gStartMonth & Resources2.StringTable.GetString2(252192)
                sql = Resources2.StringTable.GetString2(252196) & sql & Resources2.StringTable.GetString2(252200)

                ' Same conversion as above: a missing value adds 0 to the day's total.
                gDaysInMonth = CInt(Val(DatabaseModule.QueryString(sql)))

                gCountDays = gCountDays + gDaysInMonth

                ' Keys are whole days since Date.MinValue, so each date of the period has its own
                ' entry even when the period spans several months.
                gDaysOfMonth.Add(gFromDate.Date.Subtract(Date.MinValue).Days, gCountDays)

                '====================================
                'Next Day
                '====================================
                gFromDate = gFromDate.AddDays(1)
            Loop

        Catch ex As Exception
            ' An exception partway through leaves the entries for the days already processed.
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(252204), ex.Message, "")
        End Try

    End Sub 'BuildMonths

    '==================================================================================
    '   Submit Report: Checks that the view has rows for the given period.
    '==================================================================================
    Public Function SubmitReport(ByVal pFirstDay As String, ByVal pLastDay As String, ByVal pYear As Integer) As Boolean
        ' Does not use any state of this class. It passes a view name and three name/value pairs
        ' to DatabaseModule.QueryHasRowsWithParameters and returns that result. Any exception is
        ' reported and gives False.
        Dim gViewName As String = "", gViewColumn As Dictionary(Of String, String) = Nothing
        Try
            gViewName = Resources2.StringTable.GetString2(252208)

            gViewColumn = New Dictionary(Of String, String)
            gViewColumn.Clear()
            gViewColumn.Add(Resources2.StringTable.GetString2(252212), pFirstDay)
            gViewColumn.Add(Resources2.StringTable.GetString2(252216), pLastDay)
            ' The integer year is stored in the String dictionary, so it is converted to its text
            ' form first.
            gViewColumn.Add(Resources2.StringTable.GetString2(252220), pYear)
            Return DatabaseModule.QueryHasRowsWithParameters(gViewName, gViewColumn)

        Catch ex As Exception
            AppState.HandleError(gModule & Resources2.StringTable.GetString2(252224), ex.Message, "")
            Return False
        Finally
            ' Only drops the local reference; the dictionary was handed to DatabaseModule before
            ' this runs.
            gViewColumn = Nothing
        End Try

    End Function 'SubmitReport
End Class
