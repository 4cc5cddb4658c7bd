' Builds the report table for one record, chosen by whichever of three ids is the first to be
' positive. It merges charge lines and their computed taxes with unbilled wip rows, payments and
' receipts, in date order. BuildReport runs a fixed sequence: it resets the working tables, reads
' the record's dates, loads a rate table clamped to the reference date, then fills the wip,
' payment, receipt and charge tables before BuildTotals interleaves them. The class fields carry
' the state between these steps, so each step relies on the ones before it. Steps log exceptions
' through AppState.HandleError instead of throwing, so a failed step leaves its table empty or
' stale and later steps still run.
Option Explicit On

Imports ELTETIX.Libraries.Enumerations
Imports Resources2

Partial Public Class ReportBuilder
#Region "Public variables - Initialized"
    ''' <summary>
    ''' The three record ids, set through PrimaryId, SecondaryId and TertiaryId. Every query builder
    ''' checks them in this order and uses the first one above zero, so a positive expenseCodeID
    ''' hides the other two.
    ''' </summary>
    Private expenseCodeID As Integer
    Private incomeCodeID As Integer
    Private arCodeID As Integer
    ''' <summary>
    ''' Working tables. Calculation results gets one line per charge plus its tax lines. Ar
    ''' transactions collects payments, reversals and receipts. Totals is the table BuildReport
    ''' returns. Payment details gets one row per aggregated charge tax line.
    ''' </summary>
    Private daTBCalculationResults As DataTable
    ''' <summary>
    ''' Created in GetUnbilledWipTransactions as a clone of the queried schema, not by
    ''' InitDataTables, so it has no value until that step runs.
    ''' </summary>
    Private daTBWipTransactions As DataTable
    Private daTBArTransactions As DataTable
    Private daTBTotals As DataTable
    ''' <summary>
    ''' Filled by GetDefaultRates and read only through its default view in the two tax calculators,
    ''' where it is the fallback rate source for days that have no daily rows.
    ''' </summary>
    Private daTBPayments As DataTable
    Private daTBPaymentDetails As DataTable
    ''' <summary>
    ''' Set from the first row that GetInvoiceInformation reads. They bound the rate query, the
    ''' day-count limits in CalculateChargeTaxes and the prior and later cut-offs in BuildTotals.
    ''' </summary>
    Private invoiceStartDate As Date
    Private invoiceEndDate As Date
    ''' <summary>
    ''' Selects the query and date columns that GetChargeTransactions and BuildTotals use, and moves
    ''' the AddLaterTransactions cut-off to the day after the end date.
    ''' </summary>
    Private invoiceHasEndDate As Boolean
    ''' <summary>
    ''' Set back to True at the start of every LoadExemptions call, before it reads the exemption
    ''' rows.
    ''' </summary>
    Private includeTax As Boolean
    Private includeWelfare As Boolean
    Private includeTip As Boolean
    ''' <summary>
    ''' Set True by CalculateChargeTaxes when it adds a percentage row or a fixed-amount row. Only
    ''' New sets them to False, so across repeated BuildReport calls on one instance they keep any
    ''' True value unless a caller resets them through the setters.
    ''' </summary>
    Private hasTaxTransactions As Boolean
    Private hasWelfareTransactions As Boolean
    Private CurrentAppName As String
    ''' <summary>
    ''' Running total of unflagged receipts, with the sign flipped, kept by GetArReceipts and
    ''' exposed as AdjustmentTotal.
    ''' </summary>
    Private CurrentAuthorizeAmountCardholder As Double
#End Region
    '************************************************************************************************
    'Name: New
    '
    'Description:  This subroutine initializes the datatables and the calculation options.
    '
    'Parameters: NA
    '
    'Returns: NA
    '
    '************************************************************************************************
    Public Sub New()
        ' Tables start as Nothing and are created by InitDataTables and the load steps. Reading
        ' AuxiliaryTable before BuildReport therefore gives Nothing unless a caller assigned a
        ' table.
        daTBCalculationResults = Nothing
        daTBWipTransactions = Nothing
        daTBArTransactions = Nothing
        daTBTotals = Nothing
        daTBPayments = Nothing
        daTBPaymentDetails = Nothing

        invoiceHasEndDate = False
        ' All three include flags start True, so every charge type is counted until LoadExemptions
        ' reads an exemption.
        includeTax = True
        includeWelfare = True
        includeTip = True
        hasTaxTransactions = False
        hasWelfareTransactions = False

        'get the current application name for error logging and tracing purposes
        CurrentAppName = StringTable.GetString2(11580)
    End Sub
#Region "Public variables - Getters/Setters"
    ''' <summary>
    ''' Used only when PrimaryId and SecondaryId are not positive. GetInvoiceInformation then swaps
    ''' in a different base query instead of appending a filter.
    ''' </summary>
    Public Property TertiaryId() As Integer
        Get
            Return arCodeID
        End Get
        Set(ByVal Value As Integer)
            arCodeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Used only when PrimaryId is zero or negative.
    ''' </summary>
    Public Property SecondaryId() As Integer
        Get
            Return incomeCodeID
        End Get
        Set(ByVal Value As Integer)
            incomeCodeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes precedence in every query choice. Only a positive value makes BuildReport also load
    ''' receipts through GetArReceipts.
    ''' </summary>
    Public Property PrimaryId() As Integer
        Get
            Return expenseCodeID
        End Get
        Set(ByVal Value As Integer)
            expenseCodeID = Value
        End Set
    End Property

    ''' <summary>
    ''' InitDataTables replaces this table at the start of each BuildReport, so a table assigned
    ''' beforehand is discarded. Afterwards it holds one row per aggregated tax row from
    ''' CalculateChargeTaxes, with no rows for the separate tax-amount lines.
    ''' </summary>
    Public Property AuxiliaryTable() As DataTable
        Get
            Return daTBPaymentDetails
        End Get
        Set(ByVal Value As DataTable)
            daTBPaymentDetails = Value
        End Set
    End Property

    ''' <summary>
    ''' Becomes True once CalculateChargeTaxes adds a fixed-amount daily row. The setter lets a
    ''' caller clear it between reports.
    ''' </summary>
    Public Property HasFlatRows() As Boolean
        Get
            Return hasWelfareTransactions
        End Get
        Set(ByVal value As Boolean)
            hasWelfareTransactions = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes True once CalculateChargeTaxes adds a percentage daily row. Nothing in the class
    ''' clears it after New.
    ''' </summary>
    Public Property HasPercentRows() As Boolean
        Get
            Return hasTaxTransactions
        End Get
        Set(ByVal value As Boolean)
            hasTaxTransactions = value
        End Set
    End Property

    ''' <summary>
    ''' Negated sum of the receipts whose flag is not True. For example, receipts of 20 and 30.5
    ''' give -50.5, formatted by AppState.AmountFormat. It keeps its last value when PrimaryId is
    ''' not positive, because GetArReceipts is then skipped.
    ''' </summary>
    Public Property AdjustmentTotal() As Double
        Get
            Return CurrentAuthorizeAmountCardholder
        End Get
        Set(ByVal value As Double)
            CurrentAuthorizeAmountCardholder = value
        End Set
    End Property
#End Region
#Region "Public procedures"
    '************************************************************************************************
    'Name: BuildReport
    '
    'Description:  This function is used to retrieve all transactions required to
    '              calculate and generate the selected report.
    '
    'Parameters: NA
    '
    'Returns: datatable with the report lines
    '
    '************************************************************************************************
    Public Function BuildReport() As DataTable
        Dim returnValue As DataTable
        ' The order is required. Dates must be read before the rate span is clamped to them, the
        ' rate table must exist before any tax is computed, and all four source tables must be
        ' filled before BuildTotals merges them.
        Try
            'clear datatables
            InitDataTables()

            'get invoice information and store date parameters
            GetInvoiceInformation()

            ' Loads rates into daTBPayments, which both tax calculators fall back to.
            GetDefaultRates()

            GetUnbilledWipTransactions()

            ' Payments go into daTBArTransactions first, and receipts from GetArReceipts are
            ' appended after them.
            GetPayments()

            ' Receipts are read only for PrimaryId, because their query text is built from
            ' expenseCodeID alone.
            If expenseCodeID > 0 Then
                GetArReceipts()
            End If

            ' Fills the calculation results and payment detail tables, which only BuildTotals and
            ' AuxiliaryTable read.
            GetChargeTransactions()

            ' Reads the calculation, wip and ar tables and writes daTBTotals, which is the table
            ' returned.
            BuildTotals()

            'assign return value
            returnValue = daTBTotals

        Catch ex As Exception
            ' Each step handles its own errors, so this catch sees only what escapes them, and the
            ' caller then receives Nothing.
            AppState.HandleError(CurrentAppName & StringTable.GetString2(11584), ex.Message, "")
            returnValue = Nothing
        End Try

        ' On success this is the same daTBTotals instance that the class keeps, not a copy.
        BuildReport = returnValue
    End Function
#End Region
#Region "Private procedures"
    '************************************************************************************************
    'Name: InitDataTables
    '
    'Description:  This subroutine is used to intialize the datatables
    '
    '************************************************************************************************
    Private Sub InitDataTables()
        ' Recreates four of the working tables on each call, so rows from an earlier report are
        ' dropped. daTBWipTransactions and daTBPayments are rebuilt by their own steps.
        Try
            ' Columns added by name only are string columns, so every value stored in these four
            ' tables is text. Later comparisons against formatted date keys on these tables are
            ' therefore text comparisons.
            daTBCalculationResults = New DataTable
            daTBCalculationResults.Columns.Clear()
            With daTBCalculationResults.Columns
                .Add(StringTable.GetString2(11588))
                .Add(StringTable.GetString2(11592))
                .Add(StringTable.GetString2(11596))
                .Add(StringTable.GetString2(11600))
                .Add(StringTable.GetString2(11604))
                .Add(StringTable.GetString2(11608))
                .Add(StringTable.GetString2(11612))
            End With

            ' Payments, reversals and receipts all land here, in that order of appending.
            daTBArTransactions = New DataTable
            daTBArTransactions.Clear()
            With daTBArTransactions.Columns
                .Add(StringTable.GetString2(11616))
                .Add(StringTable.GetString2(11620))
                .Add(StringTable.GetString2(11624))
                .Add(StringTable.GetString2(11628))
                .Add(StringTable.GetString2(11632))
                .Add(StringTable.GetString2(11636))
                .Add(StringTable.GetString2(11640))
            End With

            ' Rows are only ever appended, first by AddPriorTransactions, then by BuildTotals and
            ' AddTransactionsForDate, and last by AddLaterTransactions.
            daTBTotals = New DataTable
            daTBTotals.Columns.Clear()
            With daTBTotals.Columns
                .Add(StringTable.GetString2(11644))
                .Add(StringTable.GetString2(11648))
                .Add(StringTable.GetString2(11652))
                .Add(StringTable.GetString2(11656))
                .Add(StringTable.GetString2(11660))
                .Add(StringTable.GetString2(11664))
                .Add(StringTable.GetString2(11668))
            End With

            ' Replaces any table assigned through AuxiliaryTable.
            daTBPaymentDetails = New DataTable
            daTBPaymentDetails.Columns.Clear()
            With daTBPaymentDetails.Columns
                .Add(StringTable.GetString2(11672))
                .Add(StringTable.GetString2(11676))
                .Add(StringTable.GetString2(11680))
                .Add(StringTable.GetString2(11684))
                .Add(StringTable.GetString2(11688))
            End With

        Catch ex As Exception
            ' If creation fails, the error is logged and the later steps work with whichever
            ' tables were created.
            AppState.HandleError(CurrentAppName & StringTable.GetString2(11692), ex.Message, "")
        End Try

    End Sub

    '================================================================================================
    'Name: GetDefaultRates
    '
    'Description: This subroutine loads the default rates for the invoice date range.
    '================================================================================================
    Private Sub GetDefaultRates()
        ' Loads the rate rows for the invoice span into daTBPayments, using a command on the
        ' shared AppState.DbConnection.
        Dim sqlDa As SqlClient.SqlDataAdapter
        Dim drRate As DataRow
        Dim beginDate As Date
        Dim endDate As Date
        Dim SqlQuery As String = ""

        drRate = Nothing
        sqlDa = Nothing
        Try
            ' Each bound becomes the earlier of the invoice date and AppState.ReferenceDate. An
            ' invoice from the 10th to the 20th with a reference date of the 15th queries the 10th
            ' to the 15th. An invoice wholly after the reference date queries from the reference
            ' date to itself.
            If invoiceStartDate.Date >= AppState.ReferenceDate Then
                beginDate = AppState.ReferenceDate
            Else
                beginDate = invoiceStartDate.Date
            End If

            If invoiceEndDate.Date >= AppState.ReferenceDate Then
                endDate = AppState.ReferenceDate
            Else
                endDate = invoiceEndDate.Date
            End If

            SqlQuery = StringTable.GetString2(11696)
            sqlDa = New SqlClient.SqlDataAdapter
            sqlDa.SelectCommand = New SqlClient.SqlCommand
            With sqlDa.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlQuery
                .Parameters.Clear()
                ' Both dates are passed as strings produced by DateFormatting.FormatDate, the same
                ' form the tax calculators build for their queryDate and referenceDate keys.
                .Parameters.AddWithValue(StringTable.GetString2(11700), DateFormatting.FormatDate(CStr(beginDate), False, True, True))
                .Parameters.AddWithValue(StringTable.GetString2(11704), DateFormatting.FormatDate(CStr(endDate), False, True, True))
            End With

            ' A new table is created on each call. The tax calculators filter its default view and
            ' clear the RowFilter after each lookup.
            daTBPayments = New DataTable
            daTBPayments.Rows.Clear()
            sqlDa.Fill(daTBPayments)

        Catch ex As SqlClient.SqlException
            ' The logged context adds the query text and both clamped dates.
            AppState.HandleError(CurrentAppName & StringTable.GetString2(11708), ex.Message, SqlQuery & StringTable.GetString2(11712) & CStr(beginDate) & StringTable.GetString2(11716) & CStr(endDate))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(11720), ex.Message, "")
        Finally
            If Not (drRate Is Nothing) Then drRate = Nothing
            If Not (sqlDa Is Nothing) Then sqlDa = Nothing
        End Try

    End Sub

    '================================================================================================
    'Name: GetInvoiceInformation
    '
    'Description: This subroutine gets the start and end date for the invoice selected.
    '================================================================================================
    Private Sub GetInvoiceInformation()
        ' Reads the start date, end date and end-date flag of the record chosen by the first
        ' positive id into the class fields that every later step uses.
        Dim sqlCmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim invoiceKey As Integer
        Dim SqlQuery As String = ""

        invoiceKey = 0
        sqlCmd = Nothing
        dr = Nothing
        Try
            SqlQuery = StringTable.GetString2(11724)
            ' The first positive id picks the filter appended to the shared base query. For
            ' TertiaryId the whole query text is replaced instead.
            If expenseCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(11728)
                invoiceKey = expenseCodeID
            ElseIf incomeCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(11732)
                invoiceKey = incomeCodeID
            ElseIf arCodeID > 0 Then
                SqlQuery = StringTable.GetString2(11736)
                invoiceKey = arCodeID
            End If

            ' When no id is positive, no command is created or run.
            If invoiceKey > 0 Then
                sqlCmd = New SqlClient.SqlCommand
                With sqlCmd
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = SqlQuery
                    .Parameters.Clear()
                    ' One parameter carries whichever id was chosen.
                    .Parameters.AddWithValue(StringTable.GetString2(11740), invoiceKey)
                    dr = .ExecuteReader
                End With
            End If

            ' Only the first row is read. When there are no rows, the three invoice fields keep
            ' their values from New or from an earlier report.
            If dr.HasRows Then
                dr.Read()
                ' Each date is formatted with AppState.dateFormat and parsed back, so any part the
                ' format leaves out is dropped before the date is stored.
                invoiceStartDate = CDate(Format(CDate(dr(StringTable.GetString2(11744))), AppState.dateFormat))
                invoiceEndDate = CDate(Format(CDate(dr(StringTable.GetString2(11748))), AppState.dateFormat))
                ' This flag later switches GetChargeTransactions to its other query and date
                ' columns, and moves the AddLaterTransactions cut-off to the next day.
                invoiceHasEndDate = CBool(dr(StringTable.GetString2(11752)))
            End If

            'close the reader
            dr.Close()

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(11756), ex.Message, SqlQuery & StringTable.GetString2(11760) & CStr(invoiceKey))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(11764), ex.Message, "")
        Finally
            ' Runs on success and on failure, closing the reader if an exception left it open.
            If Not (dr Is Nothing) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If Not (sqlCmd Is Nothing) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try

    End Sub

    '================================================================================================
    'Name: GetChargeTransactions
    '
    'Description: This subroutine gets the charges and their calculated taxes.
    '================================================================================================
    Private Sub GetChargeTransactions()
        ' Turns each charge row of the chosen record into report lines: the charge itself, its
        ' taxes aggregated per id by CalculateChargeTaxes, and optionally its own tax amount. Each
        ' tax line from CalculateChargeTaxes is also mirrored into daTBPaymentDetails.
        Dim baseAmount As Double
        Dim welfareAmount As Double
        Dim tipAmount As Double
        Dim taxAmount As Double
        Dim sqlCmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim drLine As DataRow
        Dim drDetail As DataRow
        Dim beginDate As Date
        Dim dtTaxes As DataTable
        Dim endDate As Date
        Dim divisor As Integer
        Dim recordId As Integer
        Dim keyColumn As String
        Dim lineDate As String
        Dim SqlQuery As String = ""
        Dim exemptionQuery As String
        Dim taxQuery As String = ""
        Dim r As Integer

        exemptionQuery = ""
        keyColumn = ""
        divisor = 0
        recordId = 0
        welfareAmount = 0
        tipAmount = 0
        taxAmount = 0
        baseAmount = 0
        dtTaxes = Nothing
        drLine = Nothing
        drDetail = Nothing
        sqlCmd = Nothing
        dr = Nothing
        lineDate = ""
        Dim lineReference As String = ""
        Try
            SqlQuery = StringTable.GetString2(11768)
            ' Picks the query suffix, key column and id by the same priority as the other steps.
            ' keyColumn is later concatenated into the exemption and tax query text.
            If expenseCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(11772)
                keyColumn = StringTable.GetString2(11776)
                recordId = expenseCodeID
            ElseIf incomeCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(11780)
                keyColumn = StringTable.GetString2(11784)
                recordId = incomeCodeID
            ElseIf arCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(11788)
                keyColumn = StringTable.GetString2(11792)
                recordId = arCodeID
            End If

            ' With an end date the base query is replaced, and only PrimaryId or SecondaryId adds
            ' a suffix. If only TertiaryId is set, the replacement base runs with no suffix, while
            ' keyColumn and recordId from the first block remain.
            If invoiceHasEndDate Then
                SqlQuery = StringTable.GetString2(11796)
                If expenseCodeID > 0 Then
                    SqlQuery = SqlQuery & StringTable.GetString2(11800)
                    keyColumn = StringTable.GetString2(11804)
                    recordId = expenseCodeID
                ElseIf incomeCodeID > 0 Then
                    SqlQuery = SqlQuery & StringTable.GetString2(11808)
                    keyColumn = StringTable.GetString2(11812)
                    recordId = incomeCodeID
                End If
            End If

            ' LoadExemptions must run before the row loop. It sets includeWelfare and includeTip,
            ' which CalculateChargeTaxes reads, and includeTax, which is read further down.
            exemptionQuery = StringTable.GetString2(11816) & keyColumn & StringTable.GetString2(11820)
            LoadExemptions(exemptionQuery, recordId)

            ' The tax query text is built once and reused for every charge and every day in
            ' CalculateChargeTaxes.
            taxQuery = StringTable.GetString2(11824) & keyColumn & StringTable.GetString2(11828) & CStr(3) & StringTable.GetString2(11832)

            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlQuery
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(11836), recordId)
                dr = .ExecuteReader
            End With

            If dr.HasRows Then
                ' Each charge row produces one Charge line, then one ChargeTax line per id
                ' returned by CalculateChargeTaxes, then optionally one line for its own tax
                ' amount. All of these lines share the same date and reference.
                While dr.Read()
                    drLine = daTBCalculationResults.NewRow
                    ' Without an end date, the date, reference and divisor come from one set of
                    ' columns. With an end date, other columns are used and the divisor is fixed
                    ' at 1.
                    If Not invoiceHasEndDate Then
                        drLine(StringTable.GetString2(11840)) = dr(StringTable.GetString2(11844))
                        drLine(StringTable.GetString2(11848)) = dr(StringTable.GetString2(11852))
                        divisor = CInt(dr(StringTable.GetString2(11856)))
                    Else
                        drLine(StringTable.GetString2(11860)) = dr(StringTable.GetString2(11864))
                        drLine(StringTable.GetString2(11868)) = dr(StringTable.GetString2(11872))
                        divisor = 1
                    End If
                    ' Date and reference are read back from the line just filled, so every tax
                    ' line below repeats them exactly.
                    lineDate = CStr(drLine(StringTable.GetString2(11876)))
                    lineReference = CStr(drLine(StringTable.GetString2(11880)))
                    drLine(StringTable.GetString2(11884)) = StringTable.GetString2(11888)
                    drLine(StringTable.GetString2(11892)) = dr(StringTable.GetString2(11896))
                    ' Val of the enum stores its number, and the string column holds it as text.
                    drLine(StringTable.GetString2(11900)) = Val(LineType.Charge)
                    drLine(StringTable.GetString2(11904)) = dr(StringTable.GetString2(11908))
                    drLine(StringTable.GetString2(11912)) = False
                    daTBCalculationResults.Rows.Add(drLine)

                    ' The four amounts and the date span feed CalculateChargeTaxes. Only
                    ' baseAmount is divided.
                    baseAmount = CDbl(dr(StringTable.GetString2(11916)))
                    welfareAmount = CDbl(dr(StringTable.GetString2(11920)))
                    taxAmount = CDbl(dr(StringTable.GetString2(11924)))
                    tipAmount = CDbl(dr(StringTable.GetString2(11928)))
                    beginDate = CDate(DateFormatting.FormatDate(CStr(dr(StringTable.GetString2(11932))), True, True, True))
                    endDate = CDate(DateFormatting.FormatDate(CStr(dr(StringTable.GetString2(11936))), True, True, True))
                    ' baseAmount becomes a per-unit amount, rounded through the format string
                    ' before any percentage is applied. For example, 300 with a divisor of 3 gives
                    ' 100.
                    baseAmount = CDbl(Format(baseAmount / divisor, StringTable.GetString2(11940)))

                    ' Returns Nothing if the calculation failed. No tax or detail lines are then
                    ' added for this charge, but its Charge line is already in the table.
                    dtTaxes = CalculateChargeTaxes(recordId, taxQuery, beginDate, endDate, baseAmount, welfareAmount, tipAmount)
                    If Not IsNothing(dtTaxes) Then
                        For r = 0 To dtTaxes.Rows.Count - 1
                            drLine = daTBCalculationResults.NewRow
                            drLine(StringTable.GetString2(11944)) = lineDate
                            drLine(StringTable.GetString2(11948)) = lineReference
                            ' Two fields of the aggregated tax row fill this line, and the detail
                            ' row below takes three.
                            drLine(StringTable.GetString2(11952)) = dtTaxes.Rows(r)(StringTable.GetString2(11956))
                            drLine(StringTable.GetString2(11960)) = dtTaxes.Rows(r)(StringTable.GetString2(11964))
                            drLine(StringTable.GetString2(11968)) = Val(LineType.ChargeTax)
                            drLine(StringTable.GetString2(11972)) = dr(StringTable.GetString2(11976))
                            drLine(StringTable.GetString2(11980)) = False
                            daTBCalculationResults.Rows.Add(drLine)

                            ' Each aggregated tax line gets a matching detail row, so
                            ' daTBPaymentDetails and these ChargeTax lines stay one to one.
                            drDetail = daTBPaymentDetails.NewRow
                            drDetail(StringTable.GetString2(11984)) = lineDate
                            drDetail(StringTable.GetString2(11988)) = lineReference
                            drDetail(StringTable.GetString2(11992)) = dtTaxes.Rows(r)(StringTable.GetString2(11996))
                            drDetail(StringTable.GetString2(12000)) = dtTaxes.Rows(r)(StringTable.GetString2(12004))
                            drDetail(StringTable.GetString2(12008)) = dtTaxes.Rows(r)(StringTable.GetString2(12012))
                            daTBPaymentDetails.Rows.Add(drDetail)
                        Next
                    End If

                    ' The charge's own tax amount is added only when it is not exempted and is
                    ' positive. It becomes a separate ChargeTax line keyed by AppState.CodeKey and
                    ' gets no detail row.
                    If includeTax And taxAmount > 0 Then
                        drLine = daTBCalculationResults.NewRow
                        drLine(StringTable.GetString2(12016)) = lineDate
                        drLine(StringTable.GetString2(12020)) = lineReference
                        drLine(StringTable.GetString2(12024)) = AppState.CodeKey
                        drLine(StringTable.GetString2(12028)) = Format(taxAmount, AppState.AmountFormat)
                        drLine(StringTable.GetString2(12032)) = Val(LineType.ChargeTax)
                        drLine(StringTable.GetString2(12036)) = dr(StringTable.GetString2(12040))
                        drLine(StringTable.GetString2(12044)) = False
                        daTBCalculationResults.Rows.Add(drLine)
                    End If
                End While
            End If

            ' Finally checks IsClosed, so this close is not repeated there.
            dr.Close()

        Catch ex As SqlClient.SqlException
            ' The logged context adds the query text and the chosen id.
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12048), ex.Message, SqlQuery & StringTable.GetString2(12052) & CStr(recordId))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12056), ex.Message, "")
        Finally
            If Not (dr Is Nothing) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If Not (sqlCmd Is Nothing) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try

    End Sub

    '================================================================================================
    'Name: CalculateChargeTaxes
    '
    'Description: This function calculates the daily taxes for a charge and returns them totalled
    '             by tax.
    '================================================================================================
    Private Function CalculateChargeTaxes(ByVal recordId As Integer, ByVal taxQuery As String, ByVal beginDate As Date, ByVal endDate As Date, ByVal baseAmount As Double, ByVal welfareAmount As Double, ByVal tipAmount As Double) As DataTable
        ' Works in three passes. First it builds one daily row for every rate row on every day of
        ' the span. It then turns the daily rows into welfare and tip amounts, with fallbacks and
        ' a rounding correction. Last, it sums those amounts per tax id.
        Dim runningTotal As Double
        Dim sqlDa As SqlClient.SqlDataAdapter
        Dim taxNames As Dictionary(Of Integer, String)
        Dim taxTotals As Dictionary(Of Integer, Double)
        Dim drSource As DataRow
        Dim drTarget As DataRow
        Dim dtDaily As DataTable
        Dim dtTaxes As DataTable
        Dim dtResult As DataTable
        Dim firstDate As Date
        Dim vwDaily As DataView
        Dim vwRates As DataView
        Dim returnValue As DataTable
        Dim queryDate As String = ""
        ' The reference date is formatted once and compared, through Val, with each day's
        ' formatted date to choose the key for the fallback rate lookup.
        Dim referenceDate As String = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
        Dim rowIndex As Integer
        Dim welfareIndex As Integer
        Dim tipIndex As Integer
        Dim taxIndex As Integer
        Dim taxId As Integer

        runningTotal = 0
        sqlDa = Nothing
        dtResult = Nothing
        dtDaily = Nothing
        dtTaxes = Nothing
        vwDaily = Nothing
        vwRates = Nothing
        drSource = Nothing
        drTarget = Nothing
        taxNames = Nothing
        taxTotals = Nothing
        Try
            ' Each daily row holds the query date, two fields copied from the rate row, a
            ' frequency and an amount.
            dtDaily = New DataTable
            dtDaily.Columns.Clear()
            With dtDaily.Columns
                .Add(StringTable.GetString2(12060))
                .Add(StringTable.GetString2(12064))
                .Add(StringTable.GetString2(12068))
                .Add(StringTable.GetString2(12072))
                .Add(StringTable.GetString2(12076))
            End With

            ' Holds the per-day welfare and tip amounts during the two passes. It is then cleared
            ' and refilled with one total per id.
            dtTaxes = New DataTable
            dtTaxes.Columns.Clear()
            With dtTaxes.Columns
                .Add(StringTable.GetString2(12080))
                .Add(StringTable.GetString2(12084))
                .Add(StringTable.GetString2(12088))
            End With

            sqlDa = New SqlClient.SqlDataAdapter
            sqlDa.SelectCommand = New SqlClient.SqlCommand

            'get the rates for each day of the charge
            firstDate = beginDate
            ' Walks each calendar day from beginDate to endDate inclusive, running the tax query
            ' once per day. An end before the start yields no daily rows.
            While beginDate.Date <= endDate
                queryDate = DateFormatting.FormatDate(CStr(beginDate), False, True, True)
                With sqlDa.SelectCommand
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = taxQuery
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(12092), recordId)
                    .Parameters.AddWithValue(StringTable.GetString2(12096), queryDate)
                End With
                dtResult = New DataTable
                dtResult.Rows.Clear()
                sqlDa.Fill(dtResult)
                If dtResult.Rows.Count > 0 Then
                    For rowIndex = 0 To dtResult.Rows.Count - 1
                        drSource = dtResult.Rows(rowIndex)
                        ' A rate row counts when its flag is False and either its day limit is
                        ' zero or the day lies within that limit, counted one-based from the
                        ' invoice start. With a limit of 3 and a start on the 1st, the 3rd gives 2
                        ' + 1 = 3 and is included, while the 4th gives 4 and is not.
                        If drSource(StringTable.GetString2(12100)) = False And (drSource(StringTable.GetString2(12104)) = 0 Or DateDiff(DateInterval.Day, invoiceStartDate, beginDate) + 1 <= drSource(StringTable.GetString2(12108))) Then
                            drTarget = dtDaily.NewRow
                            drTarget(StringTable.GetString2(12112)) = queryDate
                            drTarget(StringTable.GetString2(12116)) = drSource(StringTable.GetString2(12120))
                            drTarget(StringTable.GetString2(12124)) = drSource(StringTable.GetString2(12128))
                            ' A type of 1 copies a fixed amount, marks the row OneTime and sets
                            ' the HasFlatRows flag. Any other type applies the percentage to the
                            ' per-unit base and sets HasPercentRows; for example, 100 at 12.5
                            ' gives 12.5.
                            If drSource(StringTable.GetString2(12132)) = 1 Then
                                drTarget(StringTable.GetString2(12136)) = drSource(StringTable.GetString2(12140))
                                drTarget(StringTable.GetString2(12144)) = Val(gEnumTaxFrequency.OneTime)
                                hasWelfareTransactions = True
                            Else
                                drTarget(StringTable.GetString2(12148)) = Val(gEnumTaxFrequency.Daily)
                                drTarget(StringTable.GetString2(12152)) = Format(baseAmount * Val(drSource(StringTable.GetString2(12156))) / 100, StringTable.GetString2(12160))
                                hasTaxTransactions = True
                            End If
                        Else
                            ' Rows that fail the test still get a daily row, with an amount of 0
                            ' and a frequency chosen by the other type column. A day with an
                            ' excluded rate therefore still has daily rows.
                            drTarget = dtDaily.NewRow
                            drTarget(StringTable.GetString2(12164)) = queryDate
                            drTarget(StringTable.GetString2(12168)) = drSource(StringTable.GetString2(12172))
                            drTarget(StringTable.GetString2(12176)) = drSource(StringTable.GetString2(12180))
                            If drSource(StringTable.GetString2(12184)) = 0 Then
                                drTarget(StringTable.GetString2(12188)) = 0
                                drTarget(StringTable.GetString2(12192)) = Val(gEnumTaxFrequency.Daily)
                            Else
                                drTarget(StringTable.GetString2(12196)) = Val(gEnumTaxFrequency.OneTime)
                                drTarget(StringTable.GetString2(12200)) = 0
                            End If
                        End If
                        dtDaily.Rows.Add(drTarget)
                    Next
                End If
                ' The time is dropped before a day is added, so the loop moves on whole dates.
                beginDate = beginDate.Date.AddDays(1)
            End While

            ' beginDate is reset because both passes below walk the same span again.
            vwDaily = dtDaily.DefaultView
            beginDate = firstDate
            vwRates = daTBPayments.DefaultView

            ' The welfare pass runs only for a positive welfare amount that LoadExemptions did not
            ' switch off.
            If welfareAmount > 0 And includeWelfare Then
                ' This first filter only tests whether any matching daily row exists. If none
                ' does, the whole welfare amount becomes a single row under id -1.
                vwDaily.RowFilter = StringTable.GetString2(12204) & CStr(0) & StringTable.GetString2(12208)
                If vwDaily.Count > 0 Then
                    While beginDate.Date <= endDate
                        queryDate = DateFormatting.FormatDate(CStr(beginDate), False, True, True)
                        ' Each day the view is narrowed to that date, and ToTable copies the
                        ' matching rows into dtResult.
                        vwDaily.RowFilter = StringTable.GetString2(12212) & queryDate & StringTable.GetString2(12216) & CStr(0) & StringTable.GetString2(12220)
                        dtResult = vwDaily.ToTable
                        If dtResult.Rows.Count > 0 Then
                            For welfareIndex = 0 To dtResult.Rows.Count - 1
                                drSource = dtResult.Rows(welfareIndex)
                                ' Zero amounts pass this test, so an excluded rate still adds a
                                ' row of 0 that carries its id into the totals.
                                If Val(drSource(StringTable.GetString2(12224))) >= 0 Then
                                    drTarget = dtTaxes.NewRow
                                    drTarget(StringTable.GetString2(12228)) = drSource(StringTable.GetString2(12232))
                                    drTarget(StringTable.GetString2(12236)) = drSource(StringTable.GetString2(12240))
                                    drTarget(StringTable.GetString2(12244)) = Format(Val(drSource(StringTable.GetString2(12248))), AppState.AmountFormat)
                                    ' runningTotal is rounded through AppState.AmountFormat at
                                    ' every step, so the comparison after the loop uses the same
                                    ' rounding as the stored amounts.
                                    runningTotal = CDbl(Format(runningTotal + Val(drSource(StringTable.GetString2(12252))), AppState.AmountFormat))
                                    dtTaxes.Rows.Add(drTarget)
                                End If
                            Next
                        Else
                            ' Days without daily rows fall back to the loaded rate table. The
                            ' lookup key is the day itself when it is on or after the reference
                            ' date, and the reference date otherwise.
                            If Val(queryDate) >= Val(referenceDate) Then
                                vwRates.RowFilter = StringTable.GetString2(12256) & queryDate & StringTable.GetString2(12260)
                            Else
                                vwRates.RowFilter = StringTable.GetString2(12264) & referenceDate & StringTable.GetString2(12268)
                            End If
                            ' The fallback applies while the days since the invoice start, counted
                            ' from zero, do not exceed AppState.ScanCount, or on every day when
                            ' that count is 0. With a count of 2 and a start on the 1st, the 1st
                            ' to the 3rd qualify and the 4th does not.
                            If vwRates.Count > 0 And (DateDiff(DateInterval.Day, invoiceStartDate, beginDate) <= AppState.ScanCount Or AppState.ScanCount = 0) Then
                                drTarget = dtTaxes.NewRow
                                ' Fallback welfare rows use id -1 and the name from
                                ' AppState.ExportFileName. Their amount is the first matching rate
                                ' applied as a percentage of the per-unit base.
                                drTarget(StringTable.GetString2(12272)) = -1
                                drTarget(StringTable.GetString2(12276)) = AppState.ExportFileName
                                drTarget(StringTable.GetString2(12280)) = Format(baseAmount * Val(vwRates(0)(StringTable.GetString2(12284))) / 100, AppState.AmountFormat)
                                runningTotal = CDbl(Format(runningTotal + Val(drTarget(StringTable.GetString2(12288))), AppState.AmountFormat))
                                dtTaxes.Rows.Add(drTarget)
                            End If
                            ' The filter is cleared so the next lookup, here or in
                            ' CalculateWipTaxes, starts from the full table.
                            vwRates.RowFilter = ""
                        End If
                        beginDate = beginDate.Date.AddDays(1)
                    End While

                    'adjust the last line so the total matches the charged amount
                    If Not (runningTotal = welfareAmount) And dtTaxes.Rows.Count > 0 Then
                        ' The difference between the summed rows and the welfare amount is moved
                        ' onto the last row. Three days of 33.33 sum to 99.99 against 100, so the
                        ' last row becomes 33.34.
                        drSource = dtTaxes.Rows(dtTaxes.Rows.Count - 1)
                        drSource(StringTable.GetString2(12292)) = Format(Val(drSource(StringTable.GetString2(12296))) - (runningTotal - welfareAmount), StringTable.GetString2(12300))
                        dtTaxes.AcceptChanges()
                    End If
                Else
                    ' With no matching daily rows at all, the full welfare amount is booked once
                    ' under id -1.
                    drTarget = dtTaxes.NewRow
                    drTarget(StringTable.GetString2(12304)) = -1
                    drTarget(StringTable.GetString2(12308)) = AppState.ExportFileName
                    drTarget(StringTable.GetString2(12312)) = welfareAmount
                    dtTaxes.Rows.Add(drTarget)
                End If
            End If

            ' The filter, the date and the running total are reset so that the tip pass walks the
            ' same span with its own sum.
            vwDaily.RowFilter = ""
            beginDate = firstDate
            runningTotal = 0
            ' Remembers where the tip rows begin, so the rounding correction below only touches a
            ' tip row and never the last welfare row.
            Dim tipFirstRow As Integer = dtTaxes.Rows.Count

            ' Mirrors the welfare pass with the filter value 1, id -2, AppState.CodeTitle and
            ' AppState.FailCount. It differs in two ways: zero amounts are skipped, and the
            ' fallback uses the rate value itself as the amount.
            If tipAmount > 0 And includeTip Then
                vwDaily.RowFilter = StringTable.GetString2(12316) & CStr(1)
                If vwDaily.Count > 0 Then
                    While beginDate.Date <= endDate
                        queryDate = DateFormatting.FormatDate(CStr(beginDate), False, True, True)
                        vwDaily.RowFilter = StringTable.GetString2(12320) & queryDate & StringTable.GetString2(12324) & CStr(1) & StringTable.GetString2(12328)
                        dtResult = vwDaily.ToTable
                        If dtResult.Rows.Count > 0 Then
                            For tipIndex = 0 To dtResult.Rows.Count - 1
                                drSource = dtResult.Rows(tipIndex)
                                ' Only strictly positive amounts are added here, while the welfare
                                ' pass also keeps zeros.
                                If Val(drSource(StringTable.GetString2(12332))) > 0 Then
                                    drSource = dtResult.Rows(tipIndex)
                                    drTarget = dtTaxes.NewRow
                                    drTarget(StringTable.GetString2(12336)) = drSource(StringTable.GetString2(12340))
                                    drTarget(StringTable.GetString2(12344)) = drSource(StringTable.GetString2(12348))
                                    drTarget(StringTable.GetString2(12352)) = drSource(StringTable.GetString2(12356))
                                    runningTotal = CDbl(Format(runningTotal + Val(drSource(StringTable.GetString2(12360))), AppState.AmountFormat))
                                    dtTaxes.Rows.Add(drTarget)
                                End If
                            Next
                        Else
                            If Val(queryDate) >= Val(referenceDate) Then
                                vwRates.RowFilter = StringTable.GetString2(12364) & queryDate & StringTable.GetString2(12368)
                            Else
                                vwRates.RowFilter = StringTable.GetString2(12372) & referenceDate & StringTable.GetString2(12376)
                            End If
                            ' Uses the same zero-based day limit as the welfare fallback, counted
                            ' against AppState.FailCount, where 0 means no limit.
                            If vwRates.Count > 0 And (DateDiff(DateInterval.Day, invoiceStartDate, beginDate) <= AppState.FailCount Or AppState.FailCount = 0) Then
                                drTarget = dtTaxes.NewRow
                                drTarget(StringTable.GetString2(12380)) = -2
                                drTarget(StringTable.GetString2(12384)) = AppState.CodeTitle
                                ' The fallback tip amount is the rate column taken as it stands,
                                ' not a percentage of the base. A value of 5 therefore adds 5 per
                                ' qualifying day, formatted by AppState.AmountFormat.
                                drTarget(StringTable.GetString2(12388)) = Format(Val(vwRates(0)(StringTable.GetString2(12392))), AppState.AmountFormat)
                                runningTotal = CDbl(Format(runningTotal + Val(drTarget(StringTable.GetString2(12396))), AppState.AmountFormat))
                                dtTaxes.Rows.Add(drTarget)
                            End If
                            vwRates.RowFilter = ""
                        End If
                        beginDate = beginDate.Date.AddDays(1)
                    End While

                    'adjust the last line so the total matches the charged amount
                    If Not (runningTotal = tipAmount) And dtTaxes.Rows.Count > tipFirstRow Then
                        ' This is the same correction as for welfare. A tip of 10 booked as 3.33
                        ' on three days sums to 9.99, so the last tip row becomes 3.34.
                        drSource = dtTaxes.Rows(dtTaxes.Rows.Count - 1)
                        drSource(StringTable.GetString2(12400)) = Format(Val(drSource(StringTable.GetString2(12404))) - (runningTotal - tipAmount), AppState.AmountFormat)
                        dtTaxes.AcceptChanges()
                    End If
                Else
                    ' With no matching daily rows, the whole tip amount becomes one row under id
                    ' -2.
                    drTarget = dtTaxes.NewRow
                    drTarget(StringTable.GetString2(12408)) = -2
                    drTarget(StringTable.GetString2(12412)) = AppState.CodeTitle
                    drTarget(StringTable.GetString2(12416)) = tipAmount
                    dtTaxes.Rows.Add(drTarget)
                End If
            End If

            'total the amounts by tax
            taxNames = New Dictionary(Of Integer, String)
            ' Amounts are summed per integer id, and the name kept for an id is the one on its
            ' first row.
            taxTotals = New Dictionary(Of Integer, Double)
            taxNames.Clear()
            taxTotals.Clear()
            For taxIndex = 0 To dtTaxes.Rows.Count - 1
                drSource = dtTaxes.Rows(taxIndex)
                If Not taxTotals.ContainsKey(CInt(drSource(StringTable.GetString2(12420)))) Then
                    taxTotals.Add(CInt(drSource(StringTable.GetString2(12424))), 0)
                    taxNames.Add(CInt(drSource(StringTable.GetString2(12428))), CStr(drSource(StringTable.GetString2(12432))))
                End If
                ' The amount column holds text, which late binding converts to Double for the
                ' addition.
                taxTotals(CInt(drSource(StringTable.GetString2(12436)))) = taxTotals(CInt(drSource(StringTable.GetString2(12440)))) + drSource(StringTable.GetString2(12444))
            Next

            ' The per-day rows are replaced by one row per distinct id, so the caller receives the
            ' same table object holding totals only.
            dtTaxes.Rows.Clear()
            For Each taxId In taxTotals.Keys
                drSource = dtTaxes.NewRow
                drSource(StringTable.GetString2(12448)) = taxId
                drSource(StringTable.GetString2(12452)) = taxNames(taxId)
                drSource(StringTable.GetString2(12456)) = Format(taxTotals(taxId), AppState.AmountFormat)
                dtTaxes.Rows.Add(drSource)
            Next

            ' Finally only clears the local dtTaxes variable, so returnValue still refers to the
            ' table.
            returnValue = dtTaxes

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12460), ex.Message, taxQuery & StringTable.GetString2(12464) & CStr(recordId))
            ' On failure the caller gets Nothing and adds no tax lines for this charge.
            returnValue = Nothing
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12468), ex.Message, "")
            returnValue = Nothing
        Finally
            If Not (dtDaily Is Nothing) Then dtDaily = Nothing
            If Not (dtTaxes Is Nothing) Then dtTaxes = Nothing
            If Not (vwDaily Is Nothing) Then vwDaily = Nothing
            If Not (vwRates Is Nothing) Then vwRates = Nothing
            If Not (drSource Is Nothing) Then drSource = Nothing
            If Not (drTarget Is Nothing) Then drTarget = Nothing
            If Not (sqlDa Is Nothing) Then sqlDa = Nothing
        End Try

        Return returnValue
    End Function

    '================================================================================================
    'Name: LoadExemptions
    '
    'Description: This subroutine reads which charge types are excluded from the calculation.
    '================================================================================================
    Private Sub LoadExemptions(ByVal SqlQuery As String, ByVal recordId As Integer)
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        ' The flags are set before the Try and changed only inside the read loop, so if the query
        ' fails all three stay True and nothing is exempted.
        includeWelfare = True
        includeTip = True
        includeTax = True
        Try
            sqlCmd = New SqlClient.SqlCommand
            With sqlCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlQuery
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(12472), recordId)
                dr = .ExecuteReader
            End With

            If dr.HasRows Then
                While dr.Read()
                    ' Codes -1, -2 and -3 switch welfare, tip and tax off when their flag is
                    ' True, and rows with other codes are ignored. These flags are changed
                    ' only here and in New, and each call starts them True again.
                    If dr(StringTable.GetString2(12476)) = -1 Then
                        includeWelfare = Not CBool(dr(StringTable.GetString2(12480)))
                    ElseIf dr(StringTable.GetString2(12484)) = -2 Then
                        includeTip = Not CBool(dr(StringTable.GetString2(12488)))
                    ElseIf dr(StringTable.GetString2(12492)) = -3 Then
                        includeTax = Not CBool(dr(StringTable.GetString2(12496)))
                    End If
                End While
            End If

            ' Finally checks IsClosed, so this close is not repeated there.
            dr.Close()

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12500), ex.Message, SqlQuery & StringTable.GetString2(12504) & CStr(recordId))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12508), ex.Message, "")
        Finally
            If Not (dr Is Nothing) Then
                If Not dr.IsClosed Then
                    dr.Close()
                End If
                dr = Nothing
            End If
            If Not (sqlCmd Is Nothing) Then
                sqlCmd.Parameters.Clear()
                sqlCmd = Nothing
            End If
        End Try

    End Sub

    '================================================================================================
    'Name: GetUnbilledWipTransactions
    '
    'Description: This subroutine gets the wip transactions and their calculated taxes.
    '================================================================================================
    Private Sub GetUnbilledWipTransactions()
        ' Copies each wip row into daTBWipTransactions. Any row with a non-zero tax value is
        ' followed by one CreditTax row per tax name from CalculateWipTaxes, so each row's taxes
        ' sit right after it.
        Dim isTaxable As Boolean
        Dim wipAmount As Double
        Dim taxValue As Double
        Dim sqlDa As SqlClient.SqlDataAdapter
        Dim drWip As DataRow
        Dim drNew As DataRow
        Dim drTax As DataRow
        Dim wipDate As Date
        Dim dtWip As DataTable
        Dim dtTaxes As DataTable
        Dim rowCount As Integer
        Dim recordId As Integer
        Dim keyColumn As String
        Dim SqlQuery As String = ""
        Dim r As Integer
        Dim t As Integer

        keyColumn = ""
        rowCount = 0
        recordId = 0
        isTaxable = False
        drTax = Nothing
        drWip = Nothing
        drNew = Nothing
        dtWip = Nothing
        dtTaxes = Nothing
        sqlDa = Nothing
        Try
            SqlQuery = StringTable.GetString2(12512)
            ' Same id priority as the other steps. The suffix and a common tail complete the
            ' query.
            If expenseCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(12516)
                recordId = expenseCodeID
                keyColumn = StringTable.GetString2(12520)
            ElseIf incomeCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(12524)
                recordId = incomeCodeID
                keyColumn = StringTable.GetString2(12528)
            ElseIf arCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(12532)
                recordId = arCodeID
                keyColumn = StringTable.GetString2(12536)
            End If
            SqlQuery = SqlQuery & StringTable.GetString2(12540)

            sqlDa = New SqlClient.SqlDataAdapter
            sqlDa.SelectCommand = New SqlClient.SqlCommand
            With sqlDa.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = SqlQuery
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(12544), recordId)
                ' The second parameter passes the numeric value of LineType.Credit.
                .Parameters.AddWithValue(StringTable.GetString2(12548), Val(LineType.Credit))
            End With

            ' This table is replaced a few lines below by dtWip.Clone, which copies the queried
            ' columns and types but no rows.
            daTBWipTransactions = New DataTable
            daTBWipTransactions.Rows.Clear()
            dtWip = New DataTable
            dtWip.Rows.Clear()
            sqlDa.Fill(dtWip)
            daTBWipTransactions = dtWip.Clone

            ' SqlQuery now holds the tax query, so an SQL error from here on is logged with this
            ' text instead of the wip query.
            SqlQuery = StringTable.GetString2(12552) & CStr(3) & StringTable.GetString2(12556)
            rowCount = dtWip.Rows.Count
            For r = 0 To rowCount - 1
                drWip = dtWip.Rows(r)
                isTaxable = CBool(drWip(StringTable.GetString2(12560)))
                wipAmount = CDbl(drWip(StringTable.GetString2(12564)))
                ' The date is normalised through DateFormatting.FormatDate before conversion, and
                ' is later formatted again as the date key of the tax rows.
                wipDate = CDate(DateFormatting.FormatDate(CStr(drWip(StringTable.GetString2(12568))), True, True, True))
                ' A tax value of 0 skips the tax calculation for this row.
                taxValue = Val(drWip(StringTable.GetString2(12572)))

                drNew = daTBWipTransactions.NewRow
                drNew(StringTable.GetString2(12576)) = drWip(StringTable.GetString2(12580))
                drNew(StringTable.GetString2(12584)) = drWip(StringTable.GetString2(12588))
                drNew(StringTable.GetString2(12592)) = drWip(StringTable.GetString2(12596))
                drNew(StringTable.GetString2(12600)) = drWip(StringTable.GetString2(12604))
                drNew(StringTable.GetString2(12608)) = drWip(StringTable.GetString2(12612))
                drNew(StringTable.GetString2(12616)) = drWip(StringTable.GetString2(12620))
                drNew(StringTable.GetString2(12624)) = drWip(StringTable.GetString2(12628))
                daTBWipTransactions.Rows.Add(drNew)

                If taxValue <> 0 Then
                    ' Begin and end are the same day, so CalculateWipTaxes runs its tax query
                    ' once, and its correction brings that day's total to taxValue.
                    dtTaxes = CalculateWipTaxes(SqlQuery, recordId, wipDate, wipDate, wipAmount, taxValue)
                    If Not IsNothing(dtTaxes) Then
                        drWip = Nothing
                        For t = 0 To dtTaxes.Rows.Count - 1
                            drTax = dtTaxes.Rows(t)
                            drWip = daTBWipTransactions.NewRow
                            ' Tax rows carry the formatted date key, which is the value
                            ' BuildTotals and its helpers compare against.
                            drWip(StringTable.GetString2(12632)) = DateFormatting.FormatDate(CStr(wipDate), False, True, True)
                            drWip(StringTable.GetString2(12636)) = drTax(StringTable.GetString2(12640))
                            drWip(StringTable.GetString2(12644)) = drTax(StringTable.GetString2(12648))
                            drWip(StringTable.GetString2(12652)) = drTax(StringTable.GetString2(12656))
                            drWip(StringTable.GetString2(12660)) = drTax(StringTable.GetString2(12664))
                            ' Tax rows take the taxable flag of their source row and are typed
                            ' CreditTax.
                            drWip(StringTable.GetString2(12668)) = isTaxable
                            drWip(StringTable.GetString2(12672)) = LineType.CreditTax
                            daTBWipTransactions.Rows.Add(drWip)
                        Next
                    End If
                End If
            Next

        Catch ex As SqlClient.SqlException
            ' The logged context lists all three ids.
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12676), ex.Message, SqlQuery & StringTable.GetString2(12680) & CStr(arCodeID) & StringTable.GetString2(12684) & CStr(incomeCodeID) & StringTable.GetString2(12688) & CStr(expenseCodeID))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12692), ex.Message, StringTable.GetString2(12696) & CStr(arCodeID) & StringTable.GetString2(12700) & CStr(incomeCodeID) & StringTable.GetString2(12704) & CStr(expenseCodeID))
        Finally
            If Not (dtWip Is Nothing) Then dtWip = Nothing
            If Not (dtTaxes Is Nothing) Then dtTaxes = Nothing
            If Not (sqlDa Is Nothing) Then sqlDa = Nothing
        End Try

    End Sub

    '================================================================================================
    'Name: CalculateWipTaxes
    '
    'Description: This function calculates the taxes for a wip transaction and returns them
    '             totalled by tax.
    '================================================================================================
    Private Function CalculateWipTaxes(ByVal SqlQuery As String, ByVal recordId As Integer, ByVal beginDate As Date, ByVal endDate As Date, ByVal baseAmount As Double, ByVal taxValue As Double) As DataTable
        ' Follows the same three passes as CalculateChargeTaxes, with four differences: there are
        ' no day limits or exemption flags, the correction runs after every day, and totals are
        ' keyed by name rather than id.
        Dim sqlDa As SqlClient.SqlDataAdapter
        Dim runningTotal As Double
        Dim taxTotals As Dictionary(Of String, Double)
        Dim drSource As DataRow
        Dim drTarget As DataRow
        Dim dtDaily As DataTable
        Dim dtTaxes As DataTable
        Dim dtResult As DataTable
        Dim firstDate As Date
        Dim vwDaily As DataView
        Dim vwRates As DataView
        Dim returnValue As DataTable
        Dim queryDate As String = ""
        Dim referenceDate As String = DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True)
        Dim rowIndex As Integer
        Dim dayIndex As Integer
        Dim taxIndex As Integer
        Dim taxName As String

        runningTotal = 0
        drSource = Nothing
        drTarget = Nothing
        dtResult = Nothing
        dtDaily = Nothing
        dtTaxes = Nothing
        vwDaily = Nothing
        vwRates = Nothing
        sqlDa = Nothing
        taxTotals = Nothing
        Try
            dtDaily = New DataTable
            dtDaily.Columns.Clear()
            With dtDaily.Columns
                .Add(StringTable.GetString2(12708))
                .Add(StringTable.GetString2(12712))
                .Add(StringTable.GetString2(12716))
                .Add(StringTable.GetString2(12720))
                .Add(StringTable.GetString2(12724))
            End With

            dtTaxes = New DataTable
            dtTaxes.Columns.Clear()
            With dtTaxes.Columns
                .Add(StringTable.GetString2(12728))
                .Add(StringTable.GetString2(12732))
            End With

            sqlDa = New SqlClient.SqlDataAdapter
            sqlDa.SelectCommand = New SqlClient.SqlCommand

            'get the rates for each day
            firstDate = beginDate
            ' Runs one tax query per day from beginDate to endDate inclusive.
            ' GetUnbilledWipTransactions passes a single day.
            While beginDate.Date <= endDate
                queryDate = DateFormatting.FormatDate(CStr(beginDate), False, True, True)
                With sqlDa.SelectCommand
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = SqlQuery
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(12736), recordId)
                    .Parameters.AddWithValue(StringTable.GetString2(12740), queryDate)
                End With
                dtResult = New DataTable
                dtResult.Rows.Clear()
                sqlDa.Fill(dtResult)
                If dtResult.Rows.Count > 0 Then
                    For rowIndex = 0 To dtResult.Rows.Count - 1
                        drSource = dtResult.Rows(rowIndex)
                        drTarget = dtDaily.NewRow
                        drTarget(StringTable.GetString2(12744)) = queryDate
                        drTarget(StringTable.GetString2(12748)) = drSource(StringTable.GetString2(12752))
                        drTarget(StringTable.GetString2(12756)) = drSource(StringTable.GetString2(12760))
                        ' The frequency column is compared directly with the OneTime value.
                        ' OneTime rows copy a fixed amount, and all others get the percentage of
                        ' the base; for example, 200 at 7.5 gives 15.
                        If drSource(StringTable.GetString2(12764)) = Val(gEnumTaxFrequency.OneTime) Then
                            drTarget(StringTable.GetString2(12768)) = drSource(StringTable.GetString2(12772))
                            drTarget(StringTable.GetString2(12776)) = Val(gEnumTaxFrequency.OneTime)
                        Else
                            drTarget(StringTable.GetString2(12780)) = Val(gEnumTaxFrequency.Daily)
                            drTarget(StringTable.GetString2(12784)) = Format(baseAmount * Val(drSource(StringTable.GetString2(12788))) / 100, StringTable.GetString2(12792))
                        End If
                        dtDaily.Rows.Add(drTarget)
                    Next
                End If
                beginDate = beginDate.Date.AddDays(1)
            End While

            vwDaily = dtDaily.DefaultView
            beginDate = firstDate
            vwRates = daTBPayments.DefaultView

            If taxValue <> 0 Then
                ' The view is filtered with the Daily frequency value. If nothing matches, the
                ' whole taxValue becomes a single row.
                vwDaily.RowFilter = StringTable.GetString2(12796) & CStr(Val(gEnumTaxFrequency.Daily)) & StringTable.GetString2(12800)
                If vwDaily.Count > 0 Then
                    While beginDate.Date <= endDate
                        queryDate = DateFormatting.FormatDate(CStr(beginDate), False, True, True)
                        vwDaily.RowFilter = StringTable.GetString2(12804) & queryDate & StringTable.GetString2(12808) & CStr(Val(gEnumTaxFrequency.Daily)) & StringTable.GetString2(12812)
                        dtResult = vwDaily.ToTable
                        If dtResult.Rows.Count > 0 Then
                            For dayIndex = 0 To dtResult.Rows.Count - 1
                                drSource = dtResult.Rows(dayIndex)
                                ' Zero amounts are skipped here.
                                If Val(drSource(StringTable.GetString2(12816))) <> 0 Then
                                    drTarget = dtTaxes.NewRow
                                    drTarget(StringTable.GetString2(12820)) = drSource(StringTable.GetString2(12824))
                                    drTarget(StringTable.GetString2(12828)) = Format(Val(drSource(StringTable.GetString2(12832))), AppState.AmountFormat)
                                    runningTotal = CDbl(Format(runningTotal + Val(drSource(StringTable.GetString2(12836))), AppState.AmountFormat))
                                    dtTaxes.Rows.Add(drTarget)
                                End If
                            Next
                        Else
                            If Val(queryDate) >= Val(referenceDate) Then
                                vwRates.RowFilter = StringTable.GetString2(12840) & queryDate & StringTable.GetString2(12844)
                            Else
                                vwRates.RowFilter = StringTable.GetString2(12848) & referenceDate & StringTable.GetString2(12852)
                            End If
                            ' Unlike the charge fallbacks, this fallback has no day-count limit.
                            If vwRates.Count > 0 Then
                                drTarget = dtTaxes.NewRow
                                ' Fallback rows are named with AppState.ImportFileName and apply
                                ' the first matching rate as a percentage of the base.
                                drTarget(StringTable.GetString2(12856)) = AppState.ImportFileName
                                drTarget(StringTable.GetString2(12860)) = Format(baseAmount * Val(vwRates(0)(StringTable.GetString2(12864))) / 100, AppState.AmountFormat)
                                runningTotal = CDbl(Format(runningTotal + Val(drTarget(StringTable.GetString2(12868))), AppState.AmountFormat))
                                dtTaxes.Rows.Add(drTarget)
                            End If
                            vwRates.RowFilter = ""
                        End If

                        'adjust the last line so the total matches the taxed amount
                        If Not (runningTotal = taxValue) And dtTaxes.Rows.Count > 0 Then
                            ' With one day this runs once. A computed 15.00 against a taxValue of
                            ' 15.01 makes the last row 15.01.
                            drSource = dtTaxes.Rows(dtTaxes.Rows.Count - 1)
                            drSource(StringTable.GetString2(12872)) = Format(Val(drSource(StringTable.GetString2(12876))) - (runningTotal - taxValue), StringTable.GetString2(12880))
                            dtTaxes.AcceptChanges()
                        End If
                        beginDate = beginDate.Date.AddDays(1)
                    End While
                Else
                    ' With no Daily rows at all, the whole taxValue becomes one row under the
                    ' AppState.ImportFileName name.
                    drTarget = dtTaxes.NewRow
                    drTarget(StringTable.GetString2(12884)) = AppState.ImportFileName
                    drTarget(StringTable.GetString2(12888)) = taxValue
                    dtTaxes.Rows.Add(drTarget)
                End If
            End If

            vwDaily.RowFilter = ""
            beginDate = firstDate
            runningTotal = 0

            'total the amounts by tax
            taxTotals = New Dictionary(Of String, Double)
            ' Totals are keyed by name, so rows with the same name from different rates are merged
            ' into one.
            taxTotals.Clear()
            For taxIndex = 0 To dtTaxes.Rows.Count - 1
                drSource = dtTaxes.Rows(taxIndex)
                If Not taxTotals.ContainsKey(CStr(drSource(StringTable.GetString2(12892)))) Then
                    taxTotals.Add(CStr(drSource(StringTable.GetString2(12896))), 0)
                End If
                ' The amount column is text, and late binding converts it to Double for the
                ' addition.
                taxTotals(CStr(drSource(StringTable.GetString2(12900)))) = taxTotals(CStr(drSource(StringTable.GetString2(12904)))) + drSource(StringTable.GetString2(12908))
            Next

            dtTaxes.Rows.Clear()
            For Each taxName In taxTotals.Keys
                drSource = dtTaxes.NewRow
                drSource(StringTable.GetString2(12912)) = taxName
                drSource(StringTable.GetString2(12916)) = Format(taxTotals(taxName), AppState.AmountFormat)
                dtTaxes.Rows.Add(drSource)
            Next

            ' Clearing the local dtTaxes in Finally does not affect the table that is returned.
            returnValue = dtTaxes

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12920), ex.Message, SqlQuery & StringTable.GetString2(12924) & CStr(recordId))
            returnValue = Nothing
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(12928), ex.Message, "")
            returnValue = Nothing
        Finally
            If Not (drSource Is Nothing) Then drSource = Nothing
            If Not (drTarget Is Nothing) Then drTarget = Nothing
            If Not (dtDaily Is Nothing) Then dtDaily = Nothing
            If Not (dtTaxes Is Nothing) Then dtTaxes = Nothing
            If Not (vwDaily Is Nothing) Then vwDaily = Nothing
            If Not (vwRates Is Nothing) Then vwRates = Nothing
            If Not (sqlDa Is Nothing) Then sqlDa = Nothing
        End Try

        Return returnValue
    End Function

    '================================================================================================
    'Name: GetPayments
    '
    'Description: This subroutine gets the payments with the card details from the payment gateway.
    '================================================================================================
    Private Sub GetPayments()
        ' Reads the payments for the chosen id, a lookup table, and card details from the payment
        ' gateway object. It then appends one row per payment to daTBArTransactions, followed by a
        ' negated row when the payment is reversed.
        Dim isReversed As Boolean
        Dim sqlDa As SqlClient.SqlDataAdapter
        Dim drReversal As DataRow
        Dim drPayment As DataRow
        Dim drSource As DataRow
        Dim dtLookup As DataTable
        Dim dtPayments As DataTable
        Dim paymentId As Integer
        Dim profileId As Integer
        Dim gateway As ZALDETIAPaymentGateway.ASIPG
        Dim paymentInfo As ZALDETIAPaymentGateway.ASIPG.PaymentIDResponse
        Dim orderClause As String
        Dim cardInfo As String
        Dim SqlQuery As String = ""
        Dim drLookup As DataRow
        Dim r As Integer

        orderClause = ""
        cardInfo = ""
        drPayment = Nothing
        drSource = Nothing
        drReversal = Nothing
        dtPayments = Nothing
        dtLookup = Nothing
        sqlDa = Nothing
        Try
            SqlQuery = StringTable.GetString2(12932)
            orderClause = StringTable.GetString2(12936)
            ' The id and the constant 4 are concatenated into the query text around the shared
            ' order clause. The third branch places them in the opposite order.
            If expenseCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(12940) & CStr(expenseCodeID) & StringTable.GetString2(12944) & CStr(4) & StringTable.GetString2(12948)
                SqlQuery = SqlQuery & StringTable.GetString2(12952)
                SqlQuery = SqlQuery & orderClause
                SqlQuery = SqlQuery & StringTable.GetString2(12956) & CStr(expenseCodeID) & StringTable.GetString2(12960)
            ElseIf incomeCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(12964) & CStr(incomeCodeID) & StringTable.GetString2(12968) & CStr(4) & StringTable.GetString2(12972)
                SqlQuery = SqlQuery & StringTable.GetString2(12976)
                SqlQuery = SqlQuery & orderClause
                SqlQuery = SqlQuery & StringTable.GetString2(12980) & CStr(incomeCodeID) & StringTable.GetString2(12984)
            ElseIf arCodeID > 0 Then
                SqlQuery = SqlQuery & StringTable.GetString2(12988) & CStr(4) & StringTable.GetString2(12992) & CStr(arCodeID) & StringTable.GetString2(12996)
                SqlQuery = SqlQuery & StringTable.GetString2(13000)
                SqlQuery = SqlQuery & orderClause
                SqlQuery = SqlQuery & StringTable.GetString2(13004) & CStr(arCodeID) & StringTable.GetString2(13008)
            End If

            dtPayments = New DataTable
            dtPayments.Rows.Clear()
            sqlDa = New SqlClient.SqlDataAdapter(SqlQuery, AppState.DbConnection)
            sqlDa.Fill(dtPayments)
            ' Each adapter is disposed after its fill, and the next query creates a new one.
            sqlDa.Dispose()

            dtLookup = New DataTable
            dtLookup.Rows.Clear()
            SqlQuery = StringTable.GetString2(13012)
            sqlDa = New SqlClient.SqlDataAdapter(SqlQuery, AppState.DbConnection)
            sqlDa.Fill(dtLookup)
            sqlDa.Dispose()

            ' Setting the primary key on this one lookup column is what lets Rows.Find below
            ' locate a row by its value.
            Dim keyColumns(0) As DataColumn
            keyColumns(0) = dtLookup.Columns(StringTable.GetString2(13016))
            dtLookup.PrimaryKey = keyColumns

            ' One gateway object is created per call and reused for every payment.
            gateway = New ZALDETIAPaymentGateway.ASIPG(AppState.GatewayKey, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

            For r = 0 To dtPayments.Rows.Count - 1
                drSource = dtPayments.Rows(r)
                ' Declined payments with this flag set are skipped entirely, producing neither a
                ' row nor a reversal.
                If drSource(StringTable.GetString2(13020)) = gEnumAuthorizeStatus.Declined And drSource(StringTable.GetString2(13024)) = True Then
                    Continue For
                End If

                drPayment = daTBArTransactions.NewRow
                cardInfo = ""
                paymentId = CInt(drSource(StringTable.GetString2(13028)))
                profileId = CInt(drSource(StringTable.GetString2(13032)))
                isReversed = CBool(drSource(StringTable.GetString2(13036)))

                'get the card details of the payment
                If paymentId > 0 Then
                    ' Only payments with a positive id are looked up. A non-zero ErrorCode leaves
                    ' cardInfo empty, and the row is still added.
                    paymentInfo = gateway.GetPaymentID(paymentId, profileId)
                    If paymentInfo.ErrorCode = 0 Then
                        ' The card number and the expiry are appended separately, the expiry only
                        ' when both month and year are present. A number with no expiry therefore
                        ' still gives card text.
                        If paymentInfo.CardNumber <> "" Then
                            cardInfo = StringTable.GetString2(13040) & paymentInfo.CardNumber
                        End If
                        If Not (paymentInfo.ExpMonth = "") And Not (paymentInfo.ExpYear = "") Then
                            cardInfo = cardInfo & StringTable.GetString2(13044) & paymentInfo.ExpMonth & StringTable.GetString2(13048) & paymentInfo.ExpYear
                        End If
                    End If
                End If

                drPayment(StringTable.GetString2(13052)) = drSource(StringTable.GetString2(13056))
                drPayment(StringTable.GetString2(13060)) = Format(CDbl(drSource(StringTable.GetString2(13064))), AppState.AmountFormat)
                drPayment(StringTable.GetString2(13068)) = drSource(StringTable.GetString2(13072))
                drPayment(StringTable.GetString2(13076)) = drSource(StringTable.GetString2(13080))
                drPayment(StringTable.GetString2(13084)) = drSource(StringTable.GetString2(13088))
                ' This marker is 0 on every payment and reversal row, while GetArReceipts writes 0
                ' or 1 into its rows.
                drPayment(StringTable.GetString2(13092)) = 0
                ' For a positive value, text from the lookup row is appended. When Find
                ' returns Nothing because the key is missing, the description is kept
                ' without that text.
                If drSource(StringTable.GetString2(13096)) > 0 Then
                    drLookup = dtLookup.Rows.Find(dtPayments.Rows(r)(StringTable.GetString2(13100)).ToString)
                    If drLookup Is Nothing Then
                        drPayment(StringTable.GetString2(13104)) = drSource(StringTable.GetString2(13108))
                    Else
                        drPayment(StringTable.GetString2(13104)) = drSource(StringTable.GetString2(13108)) & StringTable.GetString2(13112) & drLookup(StringTable.GetString2(13116))
                    End If
                    drLookup = Nothing
                Else
                    drPayment(StringTable.GetString2(13120)) = drSource(StringTable.GetString2(13124))
                End If
                ' A value of 1 puts a fixed prefix in front of the description built above.
                If Val(dtPayments.Rows(r)(StringTable.GetString2(13128))) = 1 Then
                    drPayment(StringTable.GetString2(13132)) = StringTable.GetString2(13136) & drPayment(StringTable.GetString2(13140))
                End If
                ' Card text goes after any prefix and lookup text, so a reversal row copies the
                ' complete description.
                If cardInfo <> "" Then
                    drPayment(StringTable.GetString2(13144)) = drPayment(StringTable.GetString2(13148)) & cardInfo
                End If

                ' A reversed payment yields a second row with the same description, the marker 0
                ' and the amount negated. For example, 50 becomes -50, formatted by
                ' AppState.AmountFormat.
                If isReversed Then
                    drReversal = daTBArTransactions.NewRow
                    drReversal(StringTable.GetString2(13152)) = drPayment(StringTable.GetString2(13156))
                    drReversal(StringTable.GetString2(13160)) = drSource(StringTable.GetString2(13164))
                    drReversal(StringTable.GetString2(13168)) = Format(-1 * CDbl(drSource(StringTable.GetString2(13172))), AppState.AmountFormat)
                    drReversal(StringTable.GetString2(13176)) = drSource(StringTable.GetString2(13180))
                    drReversal(StringTable.GetString2(13184)) = drSource(StringTable.GetString2(13188))
                    drReversal(StringTable.GetString2(13192)) = drSource(StringTable.GetString2(13196))
                    drReversal(StringTable.GetString2(13200)) = drPayment(StringTable.GetString2(13204))
                    drReversal(StringTable.GetString2(13208)) = 0
                Else
                    drReversal = Nothing
                End If

                ' The reversal row is added straight after its payment, so each pair stays
                ' adjacent in daTBArTransactions.
                daTBArTransactions.Rows.Add(drPayment)
                If Not IsNothing(drReversal) Then
                    daTBArTransactions.Rows.Add(drReversal)
                End If
                drReversal = Nothing
            Next

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13212), ex.Message, SqlQuery & StringTable.GetString2(13216) & CStr(arCodeID) & StringTable.GetString2(13220) & CStr(incomeCodeID) & StringTable.GetString2(13224) & CStr(expenseCodeID))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13228), ex.Message, "")
        Finally
            If Not (drPayment Is Nothing) Then drPayment = Nothing
            If Not (drSource Is Nothing) Then drSource = Nothing
            If Not (drReversal Is Nothing) Then drReversal = Nothing
            If Not (dtPayments Is Nothing) Then dtPayments = Nothing
            If Not (dtLookup Is Nothing) Then dtLookup = Nothing
            If Not (sqlDa Is Nothing) Then sqlDa = Nothing
        End Try

    End Sub

    '================================================================================================
    'Name: GetArReceipts
    '
    'Description: This subroutine gets the receipts and totals the open amounts.
    '================================================================================================
    Private Sub GetArReceipts()
        ' Appends the receipts for PrimaryId to daTBArTransactions after the payments, and
        ' recomputes AdjustmentTotal from the receipts whose flag is not True.
        Dim sqlDa As SqlClient.SqlDataAdapter
        Dim drReceipt As DataRow
        Dim dtReceipts As DataTable
        Dim SqlQuery As String = ""
        Dim r As Integer

        drReceipt = Nothing
        dtReceipts = Nothing
        sqlDa = Nothing
        Try
            ' AppState.AppName and expenseCodeID are concatenated into the query text. BuildReport
            ' calls this only when expenseCodeID is positive.
            SqlQuery = StringTable.GetString2(13232) & AppState.AppName & StringTable.GetString2(13236) & CStr(expenseCodeID) & StringTable.GetString2(13240)
            sqlDa = New SqlClient.SqlDataAdapter(SqlQuery, AppState.DbConnection)
            dtReceipts = New DataTable
            sqlDa.Fill(dtReceipts)
            sqlDa.Dispose()

            ' Reset here, so AdjustmentTotal reflects only the receipts from this call.
            CurrentAuthorizeAmountCardholder = 0
            For r = 0 To dtReceipts.Rows.Count - 1
                drReceipt = daTBArTransactions.NewRow
                drReceipt(StringTable.GetString2(13244)) = dtReceipts.Rows(r)(StringTable.GetString2(13248))
                drReceipt(StringTable.GetString2(13252)) = False
                drReceipt(StringTable.GetString2(13256)) = dtReceipts.Rows(r)(StringTable.GetString2(13260))
                drReceipt(StringTable.GetString2(13264)) = 0
                drReceipt(StringTable.GetString2(13268)) = dtReceipts.Rows(r)(StringTable.GetString2(13272))
                drReceipt(StringTable.GetString2(13276)) = Format(CDbl(dtReceipts.Rows(r)(StringTable.GetString2(13280))), AppState.AmountFormat)
                ' Flagged receipts get marker 0. The others get marker 1, and their amount is
                ' subtracted from the total, so receipts of 20 and 30.5 leave -50.5.
                If dtReceipts.Rows(r)(StringTable.GetString2(13284)) = True Then
                    drReceipt(StringTable.GetString2(13288)) = 0
                Else
                    drReceipt(StringTable.GetString2(13292)) = 1
                    CurrentAuthorizeAmountCardholder = CDbl(Format(CurrentAuthorizeAmountCardholder + -1 * Val(drReceipt(StringTable.GetString2(13296))), AppState.AmountFormat))
                End If
                daTBArTransactions.Rows.Add(drReceipt)
            Next

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13300), ex.Message, SqlQuery & StringTable.GetString2(13304) & CStr(expenseCodeID))
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13308), ex.Message, "")
        Finally
            If Not (drReceipt Is Nothing) Then drReceipt = Nothing
            If Not (dtReceipts Is Nothing) Then dtReceipts = Nothing
            If Not (sqlDa Is Nothing) Then sqlDa = Nothing
        End Try

    End Sub

    '================================================================================================
    'Name: BuildTotals
    '
    'Description: This subroutine builds the report lines in date order.
    '================================================================================================
    Private Sub BuildTotals()
        ' Produces the report order. Rows dated before the invoice come first, then each charge
        ' line is followed by the wip and ar rows of the days in its range, then the rows from the
        ' end cut-off onward. A date key enters processedDates only once, so overlapping ranges
        ' never add a day's rows twice.
        Dim currentDate As Date
        Dim rangeStart As Date
        Dim rangeEnd As Date
        Dim hasRange As Boolean
        Dim processedDates As Dictionary(Of String, String)
        Dim drTotal As DataRow
        Dim drRow As DataRow
        Dim dateKey As String = ""
        Dim rowIndex As Integer

        hasRange = False
        drTotal = Nothing
        drRow = Nothing
        processedDates = Nothing
        Try
            processedDates = New Dictionary(Of String, String)
            processedDates.Clear()

            ' Rows before the invoice start go first, ahead of any charge line.
            AddPriorTransactions()

            For rowIndex = 0 To daTBCalculationResults.Rows.Count - 1
                drRow = daTBCalculationResults.Rows(rowIndex)
                ' The first charge line opens the first range. Without an end date its date
                ' columns are normalised through FormatDate, and with one they are converted
                ' directly.
                If rowIndex = 0 Then
                    hasRange = True
                    If Not invoiceHasEndDate Then
                        rangeStart = CDate(DateFormatting.FormatDate(CStr(drRow(StringTable.GetString2(13312))), True, True, True))
                        rangeEnd = CDate(DateFormatting.FormatDate(CStr(drRow(StringTable.GetString2(13316))), True, True, True))
                    ElseIf invoiceHasEndDate Then
                        rangeStart = CDate(drRow(StringTable.GetString2(13320)))
                        rangeEnd = CDate(drRow(StringTable.GetString2(13324)))
                    End If
                End If

                If Not invoiceHasEndDate Then
                    currentDate = CDate(DateFormatting.FormatDate(CStr(drRow(StringTable.GetString2(13328))), True, True, True))
                ElseIf invoiceHasEndDate Then
                    ' With an end date, the line's date column is converted directly and its time
                    ' part is dropped.
                    currentDate = CDate(drRow(StringTable.GetString2(13332))).Date
                End If

                ' A line whose date equals the start of the open range goes straight to the
                ' totals. Lines that share a start date therefore stay together ahead of their
                ' days' transactions.
                If rangeStart.Date = currentDate Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13336)) = drRow(StringTable.GetString2(13340))
                    drTotal(StringTable.GetString2(13344)) = drRow(StringTable.GetString2(13348))
                    drTotal(StringTable.GetString2(13352)) = drRow(StringTable.GetString2(13356))
                    drTotal(StringTable.GetString2(13360)) = Format(Val(drRow(StringTable.GetString2(13364))), AppState.AmountFormat)
                    drTotal(StringTable.GetString2(13368)) = ""
                    drTotal(StringTable.GetString2(13372)) = drRow(StringTable.GetString2(13376))
                    drTotal(StringTable.GetString2(13380)) = drRow(StringTable.GetString2(13384))
                    daTBTotals.Rows.Add(drTotal)
                Else
                    'add the transactions of the days in the current range
                    Do While rangeStart <= rangeEnd
                        ' Every day of the open range is flushed in order, each date key at most
                        ' once. rangeStart ends one day past rangeEnd.
                        dateKey = DateFormatting.FormatDate(CStr(rangeStart), False, True, True)
                        If Not processedDates.ContainsKey(dateKey) Then
                            processedDates.Add(dateKey, dateKey)
                            AddTransactionsForDate(dateKey)
                        End If
                        rangeStart = rangeStart.AddDays(1)
                    Loop

                    'start the range of the current row and process the row again
                    If Not invoiceHasEndDate Then
                        rangeStart = CDate(DateFormatting.FormatDate(CStr(drRow(StringTable.GetString2(13388))), True, True, True))
                        rangeEnd = CDate(DateFormatting.FormatDate(CStr(drRow(StringTable.GetString2(13392))), True, True, True))
                    Else
                        rangeStart = CDate(drRow(StringTable.GetString2(13396)))
                        rangeEnd = CDate(drRow(StringTable.GetString2(13400)))
                    End If
                    ' Decrementing the For counter makes the next pass revisit this line under its
                    ' own range, so it is added once its date equals the start just read from it.
                    ' Lines dated the 1st with a range of the 1st to the 3rd, followed by a line
                    ' dated the 4th: the 4th line flushes the 1st to the 3rd, opens its own range,
                    ' and is then added.
                    rowIndex = rowIndex - 1
                    hasRange = True
                End If
            Next

            ' The last open range is flushed after the loop. With no charge lines, hasRange stays
            ' False and nothing is flushed here.
            If hasRange Then
                Do While rangeStart <= rangeEnd
                    dateKey = DateFormatting.FormatDate(CStr(rangeStart), False, True, True)
                    If Not processedDates.ContainsKey(dateKey) Then
                        processedDates.Add(dateKey, dateKey)
                        AddTransactionsForDate(dateKey)
                    End If
                    rangeStart = rangeStart.AddDays(1)
                Loop
            End If

            ' Rows at or after the end cut-off go last. Rows dated inside the invoice period but
            ' in no charge line's range are added by none of these steps.
            AddLaterTransactions()

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13404), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13408), ex.Message, "")
        End Try

    End Sub

    '================================================================================================
    'Name: AddPriorTransactions
    '
    'Description: This subroutine adds the transactions dated before the invoice start date.
    '================================================================================================
    Private Sub AddPriorTransactions()
        ' Copies the wip and ar rows dated before the invoice start into daTBTotals, wip rows
        ' first.
        Dim drTotal As DataRow
        Dim drSource As DataRow
        Dim startKey As String = ""
        drTotal = Nothing
        drSource = Nothing
        Dim wipIndex As Integer
        Dim paymentIndex As Integer
        Try
            ' Row dates are compared with this formatted key. For the text columns of
            ' daTBArTransactions this is a text comparison, so it follows date order only as far
            ' as the key format sorts that way.
            startKey = DateFormatting.FormatDate(CStr(invoiceStartDate), False, True, True)

            For wipIndex = 0 To daTBWipTransactions.Rows.Count - 1
                drSource = daTBWipTransactions.Rows(wipIndex)
                If drSource(StringTable.GetString2(13412)) < startKey Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13416)) = drSource(StringTable.GetString2(13420))
                    drTotal(StringTable.GetString2(13424)) = drSource(StringTable.GetString2(13428))
                    drTotal(StringTable.GetString2(13432)) = drSource(StringTable.GetString2(13436))
                    drTotal(StringTable.GetString2(13440)) = Format(Val(drSource(StringTable.GetString2(13444))), AppState.AmountFormat)
                    drTotal(StringTable.GetString2(13448)) = ""
                    drTotal(StringTable.GetString2(13452)) = drSource(StringTable.GetString2(13456))
                    drTotal(StringTable.GetString2(13460)) = drSource(StringTable.GetString2(13464))
                    daTBTotals.Rows.Add(drTotal)
                End If
            Next

            drSource = Nothing
            For paymentIndex = 0 To daTBArTransactions.Rows.Count - 1
                drSource = daTBArTransactions.Rows(paymentIndex)
                If drSource(StringTable.GetString2(13468)) < startKey Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13472)) = drSource(StringTable.GetString2(13476))
                    drTotal(StringTable.GetString2(13480)) = drSource(StringTable.GetString2(13484))
                    drTotal(StringTable.GetString2(13488)) = drSource(StringTable.GetString2(13492))
                    ' Marker 0 puts the amount in one column and blanks the other, typed Deposit
                    ' when a further column is 1 and Payment otherwise. Marker 1 moves the negated
                    ' amount into the other column as Credit, so a receipt of 30 shows as -30.
                    ' Rows with any other marker are still added, with those columns left unset.
                    If drSource(StringTable.GetString2(13496)) = 0 Then
                        drTotal(StringTable.GetString2(13500)) = ""
                        drTotal(StringTable.GetString2(13504)) = Format(Val(drSource(StringTable.GetString2(13508))), AppState.AmountFormat)
                        If Val(drSource(StringTable.GetString2(13512))) = 1 Then
                            drTotal(StringTable.GetString2(13516)) = Val(LineType.Deposit)
                        Else
                            drTotal(StringTable.GetString2(13520)) = Val(LineType.Payment)
                        End If
                    ElseIf drSource(StringTable.GetString2(13524)) = 1 Then
                        drTotal(StringTable.GetString2(13528)) = Format(-1 * Val(drSource(StringTable.GetString2(13532))), AppState.AmountFormat)
                        drTotal(StringTable.GetString2(13536)) = ""
                        drTotal(StringTable.GetString2(13540)) = Val(LineType.Credit)
                    End If
                    ' The last field is copied for every ar row, whatever its marker.
                    drTotal(StringTable.GetString2(13544)) = drSource(StringTable.GetString2(13548))
                    daTBTotals.Rows.Add(drTotal)
                End If
            Next

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13552), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13556), ex.Message, "")
        End Try

    End Sub

    '================================================================================================
    'Name: AddLaterTransactions
    '
    'Description: This subroutine adds the transactions dated after the invoice end date.
    '================================================================================================
    Private Sub AddLaterTransactions()
        Dim drTotal As DataRow
        Dim drSource As DataRow
        Dim endKey As String = ""
        drTotal = Nothing
        drSource = Nothing
        Dim wipIndex As Integer
        Dim paymentIndex As Integer
        Try
            ' With an end date the cut-off is the next day, otherwise it is the end date itself.
            ' For an end on the 20th, rows dated the 20th count as later only when
            ' invoiceHasEndDate is False.
            If invoiceHasEndDate Then
                endKey = DateFormatting.FormatDate(CStr(invoiceEndDate.Date.AddDays(1)), False, True, True)
            Else
                endKey = DateFormatting.FormatDate(CStr(invoiceEndDate), False, True, True)
            End If

            For wipIndex = 0 To daTBWipTransactions.Rows.Count - 1
                drSource = daTBWipTransactions.Rows(wipIndex)
                ' Rows on or after the cut-off are copied, using the same ar marker mapping as
                ' AddPriorTransactions.
                If drSource(StringTable.GetString2(13560)) >= endKey Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13564)) = drSource(StringTable.GetString2(13568))
                    drTotal(StringTable.GetString2(13572)) = drSource(StringTable.GetString2(13576))
                    drTotal(StringTable.GetString2(13580)) = drSource(StringTable.GetString2(13584))
                    drTotal(StringTable.GetString2(13588)) = Format(Val(drSource(StringTable.GetString2(13592))), AppState.AmountFormat)
                    drTotal(StringTable.GetString2(13596)) = ""
                    drTotal(StringTable.GetString2(13600)) = drSource(StringTable.GetString2(13604))
                    drTotal(StringTable.GetString2(13608)) = drSource(StringTable.GetString2(13612))
                    daTBTotals.Rows.Add(drTotal)
                End If
            Next

            drSource = Nothing
            For paymentIndex = 0 To daTBArTransactions.Rows.Count - 1
                drSource = daTBArTransactions.Rows(paymentIndex)
                If drSource(StringTable.GetString2(13616)) >= endKey Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13620)) = drSource(StringTable.GetString2(13624))
                    drTotal(StringTable.GetString2(13628)) = drSource(StringTable.GetString2(13632))
                    drTotal(StringTable.GetString2(13636)) = drSource(StringTable.GetString2(13640))
                    If drSource(StringTable.GetString2(13644)) = 0 Then
                        drTotal(StringTable.GetString2(13648)) = ""
                        drTotal(StringTable.GetString2(13652)) = Format(Val(drSource(StringTable.GetString2(13656))), AppState.AmountFormat)
                        If Val(drSource(StringTable.GetString2(13660))) = 1 Then
                            drTotal(StringTable.GetString2(13664)) = Val(LineType.Deposit)
                        Else
                            drTotal(StringTable.GetString2(13668)) = Val(LineType.Payment)
                        End If
                    ElseIf drSource(StringTable.GetString2(13672)) = 1 Then
                        drTotal(StringTable.GetString2(13676)) = Format(-1 * Val(drSource(StringTable.GetString2(13680))), AppState.AmountFormat)
                        drTotal(StringTable.GetString2(13684)) = ""
                        drTotal(StringTable.GetString2(13688)) = Val(LineType.Credit)
                    End If
                    drTotal(StringTable.GetString2(13692)) = drSource(StringTable.GetString2(13696))
                    daTBTotals.Rows.Add(drTotal)
                End If
            Next

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13700), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13704), ex.Message, "")
        End Try

    End Sub

    '================================================================================================
    'Name: AddTransactionsForDate
    '
    'Description: This subroutine adds the transactions of the given date.
    '================================================================================================
    Private Sub AddTransactionsForDate(ByVal dateKey As String)
        ' Copies the wip and ar rows whose date equals dateKey, wip rows first. BuildTotals calls
        ' it at most once per date key.
        Dim drTotal As DataRow = Nothing
        Dim drSource As DataRow = Nothing
        Dim wipIndex As Integer
        Dim paymentIndex As Integer
        Try
            For wipIndex = 0 To daTBWipTransactions.Rows.Count - 1
                drSource = daTBWipTransactions.Rows(wipIndex)
                ' The match is by equality with the formatted key, so rows whose date is stored in
                ' any other form are never placed here.
                If drSource(StringTable.GetString2(13708)) = dateKey Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13712)) = drSource(StringTable.GetString2(13716))
                    drTotal(StringTable.GetString2(13720)) = drSource(StringTable.GetString2(13724))
                    drTotal(StringTable.GetString2(13728)) = drSource(StringTable.GetString2(13732))
                    drTotal(StringTable.GetString2(13736)) = Format(Val(drSource(StringTable.GetString2(13740))), AppState.AmountFormat)
                    drTotal(StringTable.GetString2(13744)) = ""
                    drTotal(StringTable.GetString2(13748)) = drSource(StringTable.GetString2(13752))
                    drTotal(StringTable.GetString2(13756)) = drSource(StringTable.GetString2(13760))
                    daTBTotals.Rows.Add(drTotal)
                End If
            Next

            drSource = Nothing
            For paymentIndex = 0 To daTBArTransactions.Rows.Count - 1
                drSource = daTBArTransactions.Rows(paymentIndex)
                If drSource(StringTable.GetString2(13764)) = dateKey Then
                    drTotal = daTBTotals.NewRow
                    drTotal(StringTable.GetString2(13768)) = drSource(StringTable.GetString2(13772))
                    drTotal(StringTable.GetString2(13776)) = drSource(StringTable.GetString2(13780))
                    drTotal(StringTable.GetString2(13784)) = drSource(StringTable.GetString2(13788))
                    ' Uses the same marker mapping as AddPriorTransactions: 0 for payment or
                    ' deposit amounts, and 1 for a negated credit.
                    If drSource(StringTable.GetString2(13792)) = 0 Then
                        drTotal(StringTable.GetString2(13796)) = ""
                        drTotal(StringTable.GetString2(13800)) = Format(Val(drSource(StringTable.GetString2(13804))), AppState.AmountFormat)
                        If Val(drSource(StringTable.GetString2(13808))) = 1 Then
                            drTotal(StringTable.GetString2(13812)) = Val(LineType.Deposit)
                        Else
                            drTotal(StringTable.GetString2(13816)) = Val(LineType.Payment)
                        End If
                    ElseIf drSource(StringTable.GetString2(13820)) = 1 Then
                        drTotal(StringTable.GetString2(13824)) = Format(-1 * Val(drSource(StringTable.GetString2(13828))), AppState.AmountFormat)
                        drTotal(StringTable.GetString2(13832)) = ""
                        drTotal(StringTable.GetString2(13836)) = Val(LineType.Credit)
                    End If
                    drTotal(StringTable.GetString2(13840)) = drSource(StringTable.GetString2(13844))
                    daTBTotals.Rows.Add(drTotal)
                End If
            Next

        Catch ex As SqlClient.SqlException
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13848), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(CurrentAppName & StringTable.GetString2(13852), ex.Message, "")
        End Try

    End Sub
#End Region
End Class
