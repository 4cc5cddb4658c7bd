' Fills the bdpl table of _reportData with per-fund rows and a totals row for three report
' sections, and also sets label fonts on the report document and runs a row check. Each Fill
' method loads a fund list, then three detail tables, through the shared AppState.SqlAdapter on
' AppState.DbConnection. It matches detail rows to funds by ID with nested loops, sums amounts per
' fund and adds them to section totals. A fund gets its own row only when its third sum is
' positive. SQL text, parameter names and column names all come from
' InstallationMode.Client.GetString keys, and every method reports errors to AppState.HandleError
' instead of throwing.
Imports CrystalDecisions.CrystalReports.Engine
Imports ELTETIX.Libraries.Enumerations

Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Builds the section for payment category 3 with row kind 7. The fund list is selected by
    ''' concatenating the literal 3 into the query text, while the three detail queries pass
    ''' category 3 and authorize status 1 as parameters; the RC query also filters on _branchCode2
    ''' and the FPEC query on _middleBound. Unlike the other two sections, its totals row is added
    ''' whenever the fund loop is reached, even when every total is zero.
    ''' </summary>
    Private Sub FillCategoryThreeReport()
        Dim newRow As DataRow
        Dim fundTable As DataTable
        Dim adjustmentsTable As DataTable
        Dim rcTable As DataTable
        Dim fpecTable As DataTable
        Dim strSQL As String = ""

        ' Per-fund running sums, reset to zero at the end of each fund's pass through the loop.
        Dim nAdjustments As Double = 0
        Dim nRC As Double = 0
        Dim nRC_PromoteExecomm As Double = 0

        ' Section totals across funds; only funds that pass the carry/execommissioned test add to
        ' them.
        Dim nTotals As Double = 0
        Dim nTotalProfittaking As Double = 0
        Dim nTotalCarry As Double = 0

        Try

            ' The number 3 is placed as text between the two query fragments, so the resulting SQL
            ' must be valid with a bare integer at that point.
            strSQL = InstallationMode.Client.GetString("Const_mGetProjectFunds") & 3 &
            InstallationMode.Client.GetString("Const_mGetProjectFundsFields")

            fundTable = New DataTable()
            ' Every query reuses the single AppState.SqlAdapter field, creating a new adapter and
            ' disposing it right after Fill; Fill opens AppState.DbConnection if it is closed and
            ' closes it again afterwards, so the connection's open state is left as it was found.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(fundTable)
            AppState.SqlAdapter.Dispose()
            ' With no funds there is nothing to match, so the method returns before running the
            ' three detail queries and adds no rows, not even the totals row.
            If fundTable.Rows.Count = 0 Then Exit Sub

            strSQL = InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestors")
            ' The query text is the concatenation of seven looked-up fragments in the order shown;
            ' the RC and FPEC queries below are assembled the same way from their own keys.
            strSQL = strSQL & InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestorsFrom")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestorsWhere")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestorsAndCategory")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestorsAndStatus")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestorsGroupBy")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_mGetAdjustmentsForInvestorsOrderBy")

            adjustmentsTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            ' The ToDate parameter is bound to _branchCode; every detail query in this file binds
            ' ToDate to that same field.
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            ' Category and status go in as enum values built from the integers 3 and 1; the
            ' parameter names come from lookup keys, so they must match the names used inside the
            ' looked-up SQL text.
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID"), CType(3, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_AuthorizeStatusID"), CType(1, gEnumAuthorizeStatus))
            AppState.SqlAdapter.Fill(adjustmentsTable)
            AppState.SqlAdapter.Dispose()

            strSQL = InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestors")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestorsFrom")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestorsWhere")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestorsAndCategory")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestorsAndStatus")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestorsGroupBy")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetRCAdjustmentsForInvestorsOrderBy")

            rcTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            ' The RC query adds a fourth parameter, _branchCode2, ahead of the three shared ones;
            ' its rows are later matched to funds on the sExecommissionedID column key rather than
            ' sOrganizationID.
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ExecommissionedID"), _branchCode2)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID"), CType(3, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_AuthorizeStatusID"), CType(1, gEnumAuthorizeStatus))
            AppState.SqlAdapter.Fill(rcTable)
            AppState.SqlAdapter.Dispose()

            strSQL = InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestors")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestorsFrom")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestorsWhere")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestorsAndCategory")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestorsAndStatus")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestorsGroupBy")
            strSQL = strSQL & InstallationMode.Client.GetString("Const_GetFPECAdjustmentsForInvestorsOrderBy")

            fpecTable = New DataTable()
            ' The adapter built here has its SelectCommand replaced on the next line, and the
            ' parameters are attached to that replacement, which is the command Fill runs.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            ' The FPEC query is filtered by _middleBound, and its rows are later matched to funds
            ' through the sPromoteID column key.
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PromoteID"), _middleBound)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID"), CType(3, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_AuthorizeStatusID"), CType(1, gEnumAuthorizeStatus))
            AppState.SqlAdapter.Fill(fpecTable)
            AppState.SqlAdapter.Dispose()

            ' VB's And evaluates all three counts; the method returns only when every detail table
            ' is empty, in which case no fund rows and no totals row are written.
            If adjustmentsTable.Rows.Count = 0 And rcTable.Rows.Count = 0 And fpecTable.Rows.Count = 0 Then Exit Sub

            ' Nested scan: for each fund, every row of each detail table is compared, so cost
            ' grows with funds times detail rows. All matching rows are summed, e.g. two
            ' adjustment rows of 100 and 50 for one fund give nAdjustments = 150.
            For i As Integer = 0 To fundTable.Rows.Count - 1
                For j As Integer = 0 To adjustmentsTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = adjustmentsTable.Rows(j)(InstallationMode.Client.GetString("Const_sOrganizationID")) Then
                        ' Val converts the cell through its text, reading only a leading number
                        ' and yielding 0 when there is none. The adjustments table is read through
                        ' the Const_mnAmount key, while the RC and FPEC tables use Const_nAmount.
                        nAdjustments += Val(adjustmentsTable.Rows(j)(InstallationMode.Client.GetString("Const_mnAmount")))
                    End If
                Next
                ' RC rows count for a fund when their execommissioned ID equals the fund's
                ' organization ID.
                For j As Integer = 0 To rcTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = rcTable.Rows(j)(InstallationMode.Client.GetString("Const_sExecommissionedID")) Then
                        nRC += Val(rcTable.Rows(j)(InstallationMode.Client.GetString("Const_nAmount")))
                    End If
                Next
                ' FPEC rows count for a fund when their promote ID equals the fund's organization
                ' ID.
                For j As Integer = 0 To fpecTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = fpecTable.Rows(j)(InstallationMode.Client.GetString("Const_sPromoteID")) Then
                        nRC_PromoteExecomm += Val(fpecTable.Rows(j)(InstallationMode.Client.GetString("Const_nAmount")))
                    End If
                Next

                ' VB gives And higher precedence than Or, so the test reads: not a carry category,
                ' or (an execommissioned category with a positive FPEC sum). Example: a carry fund
                ' that is not execommissioned is skipped and adds nothing to the totals; a carry
                ' fund that is execommissioned with an FPEC sum of 20 passes.
                If Not CBool(fundTable.Rows(i)(InstallationMode.Client.GetString("Const_bIsCarryCategory"))) Or CBool(fundTable.Rows(i)(InstallationMode.Client.GetString("Const_bIsExecommissionedCategory"))) And nRC_PromoteExecomm > 0 Then

                    nTotalProfittaking += nAdjustments
                    nTotalCarry += nRC
                    nTotals += nRC_PromoteExecomm

                    ' Totals were already updated above, so a passing fund with an FPEC sum of 0
                    ' or less still counts toward the totals row without getting a row of its own;
                    ' e.g. adjustments 100 and FPEC 0 add 100 to nTotalProfittaking but write no
                    ' fund row.
                    If nRC_PromoteExecomm > 0 Then
                        newRow = _reportData.bdpl.NewRow
                        newRow(InstallationMode.Client.GetString("Const_sFundName")) = (fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationName"))).ToString
                        ' Amounts are stored as text formatted with the pattern held in
                        ' AppState.AmountFormat, not as numbers.
                        newRow(InstallationMode.Client.GetString("Const_mAdjustments")) = Format(nAdjustments, AppState.AmountFormat)
                        newRow(InstallationMode.Client.GetString("Const_mRCAdjustments")) = Format(nRC, AppState.AmountFormat)
                        newRow(InstallationMode.Client.GetString("Const_mTotalAdjustments")) = Format(nRC_PromoteExecomm, AppState.AmountFormat)
                        ' Fund rows and the totals row of this section both carry row kind 7; the
                        ' totals row differs only by the title in its name column.
                        newRow(InstallationMode.Client.GetString("Const_nType")) = CType(7, RowKind)
                        _reportData.bdpl.Rows.Add(newRow)
                    End If
                End If
                ' Resetting here, outside the pass test, keeps a skipped fund's sums from leaking
                ' into the next fund.
                nAdjustments = 0
                nRC = 0
                nRC_PromoteExecomm = 0
            Next

            ' Appended after all fund rows, so it follows them in bdpl's row order.
            newRow = _reportData.bdpl.NewRow
            newRow(InstallationMode.Client.GetString("Const_sFundName")) = InstallationMode.Client.GetString("Const_EquityTotalTitle")
            newRow(InstallationMode.Client.GetString("Const_mAdjustments")) = Format(nTotalProfittaking, AppState.AmountFormat)
            newRow(InstallationMode.Client.GetString("Const_mRCAdjustments")) = Format(nTotalCarry, AppState.AmountFormat)
            newRow(InstallationMode.Client.GetString("Const_mTotalAdjustments")) = Format(nTotals, AppState.AmountFormat)
            newRow(InstallationMode.Client.GetString("Const_nType")) = CType(7, RowKind)
            _reportData.bdpl.Rows.Add(newRow)

        Catch objException As SqlClient.SqlException
            ' For SQL errors strSQL is reported with the message; since it is reassigned before
            ' each query, it holds the text of the query built last. Rows already added to bdpl
            ' before the failure stay there, so a partial section can remain.
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_mdlProcsAppl"), objException.Message, strSQL)
        Catch exp As Exception
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_GetUtilityDetails"), exp.Message, "")
        Finally
            ' Only local references are cleared; the rows added to _reportData.bdpl are kept.
            newRow = Nothing
            fundTable = Nothing
            rcTable = Nothing
            adjustmentsTable = Nothing
            fpecTable = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds one section for payment categories 5, 4 and 6 together, with row kind 8. It follows
    ''' the same load, match and sum steps as the category 3 section but has no empty-fund early
    ''' return and no carry/execommissioned test, so every fund adds its three sums to the totals.
    ''' The totals row is written only when nTotalPartnership is positive.
    ''' </summary>
    Private Sub FillCategoryFourFiveSixReport()
        Dim newRow As DataRow
        Dim fundTable As DataTable
        Dim adjustmentsTable As DataTable
        Dim rcTable As DataTable
        Dim fpecTable As DataTable
        Dim strSQL As String = ""

        Dim nCapitalGains As Double = 0
        Dim nCapitalLoss As Double = 0
        Dim nSGPartnership As Double = 0

        Dim nTotalGain As Double = 0
        Dim nTotalLoss As Double = 0
        Dim nTotalPartnership As Double = 0

        Try

            ' The three category numbers are placed as text between four query fragments, in the
            ' order 5, 4, 6.
            strSQL = InstallationMode.Client.GetString("Const_mGetProjectFunds") & 5 &
            InstallationMode.Client.GetString("Const_mGetProjectFundsOr") & 4 &
            InstallationMode.Client.GetString("Const_mGetProjectFundsOr2") & 6 &
            InstallationMode.Client.GetString("Const_mGetProjectFundsFields")

            ' No check for an empty fund list here; with no funds the loop does nothing,
            ' nTotalPartnership stays 0 and no totals row is added.
            fundTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(fundTable)
            AppState.SqlAdapter.Dispose()

            strSQL = InstallationMode.Client.GetString("Const_mGetCapAndIncDetailsAndAdjustments")
            adjustmentsTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            ' The three categories are bound in the order 5, 4, 6 under the ID1, ID2 and ID3 keys,
            ' and the RC and FPEC queries below repeat that order; no authorize status parameter
            ' is bound in this section.
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID1"), CType(5, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID2"), CType(4, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID3"), CType(6, gEnumPaymentCategorys))
            AppState.SqlAdapter.Fill(adjustmentsTable)
            AppState.SqlAdapter.Dispose()


            strSQL = InstallationMode.Client.GetString("Const_mGetRCAdjustmentsForCarry")
            rcTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ExecommissionedID"), _branchCode2)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID1"), CType(5, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID2"), CType(4, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID3"), CType(6, gEnumPaymentCategorys))
            AppState.SqlAdapter.Fill(rcTable)
            AppState.SqlAdapter.Dispose()

            strSQL = InstallationMode.Client.GetString("Const_mGetFPECAdjustmentsForCarry")
            fpecTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PromoteID"), _middleBound)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID1"), CType(5, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID2"), CType(4, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID3"), CType(6, gEnumPaymentCategorys))
            AppState.SqlAdapter.Fill(fpecTable)
            AppState.SqlAdapter.Dispose()

            ' Same rule as the category 3 section: return without rows only when all three detail
            ' tables are empty.
            If adjustmentsTable.Rows.Count = 0 And rcTable.Rows.Count = 0 And fpecTable.Rows.Count = 0 Then Exit Sub

            ' Same nested matching as the category 3 section, summing the three detail tables into
            ' gain, loss and partnership sums per fund.
            For i As Integer = 0 To fundTable.Rows.Count - 1
                For j As Integer = 0 To adjustmentsTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = adjustmentsTable.Rows(j)(InstallationMode.Client.GetString("Const_sOrganizationID")) Then
                        nCapitalGains += Val(adjustmentsTable.Rows(j)(InstallationMode.Client.GetString("Const_mnAmount")))
                    End If
                Next
                For j As Integer = 0 To rcTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = rcTable.Rows(j)(InstallationMode.Client.GetString("Const_sExecommissionedID")) Then
                        nCapitalLoss += Val(rcTable.Rows(j)(InstallationMode.Client.GetString("Const_nAmount")))
                    End If
                Next
                For j As Integer = 0 To fpecTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = fpecTable.Rows(j)(InstallationMode.Client.GetString("Const_sPromoteID")) Then
                        nSGPartnership += Val(fpecTable.Rows(j)(InstallationMode.Client.GetString("Const_nAmount")))
                    End If
                Next

                    ' Every fund adds to the totals whatever its sums, so funds without a row
                    ' still count; e.g. gains 10 and 5 with partnership sums 30 and 0 give
                    ' nTotalGain 15 and nTotalPartnership 30 but only one fund row.
                    nTotalGain += nCapitalGains
                    nTotalLoss += nCapitalLoss
                    nTotalPartnership += nSGPartnership

                    ' A fund row needs a positive FPEC sum; a negative sum is left out of the rows
                    ' but still lowers nTotalPartnership.
                    If nSGPartnership > 0 Then
                        newRow = _reportData.bdpl.NewRow
                        newRow(InstallationMode.Client.GetString("Const_sFundName")) = (fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationName"))).ToString
                        newRow(InstallationMode.Client.GetString("Const_mAdjustments")) = Format(nCapitalGains, AppState.AmountFormat)
                        newRow(InstallationMode.Client.GetString("Const_mRCAdjustments")) = Format(nCapitalLoss, AppState.AmountFormat)
                        newRow(InstallationMode.Client.GetString("Const_mTotalAdjustments")) = Format(nSGPartnership, AppState.AmountFormat)
                        newRow(InstallationMode.Client.GetString("Const_nType")) = CType(8, RowKind)
                        _reportData.bdpl.Rows.Add(newRow)
                    End If
                    ' Reset for the next fund; without it each fund's sums would include all
                    ' earlier funds.
                    nCapitalGains = 0
                    nCapitalLoss = 0
                    nSGPartnership = 0
            Next

            ' Because negative sums also reach the total, fund rows can exist while the totals row
            ' is omitted; e.g. sums of 30 and -40 give one fund row and a total of -10, so no
            ' totals row.
            If nTotalPartnership > 0 Then
                newRow = _reportData.bdpl.NewRow
                newRow(InstallationMode.Client.GetString("Const_sFundName")) = InstallationMode.Client.GetString("Const_GainLossTotalTitle")
                newRow(InstallationMode.Client.GetString("Const_mAdjustments")) = Format(nTotalGain, AppState.AmountFormat)
                newRow(InstallationMode.Client.GetString("Const_mRCAdjustments")) = Format(nTotalLoss, AppState.AmountFormat)
                newRow(InstallationMode.Client.GetString("Const_mTotalAdjustments")) = Format(nTotalPartnership, AppState.AmountFormat)
                newRow(InstallationMode.Client.GetString("Const_nType")) = CType(8, RowKind)
                _reportData.bdpl.Rows.Add(newRow)
            End If

        Catch objException As SqlClient.SqlException
            ' Same error handling as the category 3 section, with a different caption key.
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_GetCashFLowReportDetails"), objException.Message, strSQL)
        Catch exp As Exception
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_GetUtilityDetails"), exp.Message, "")
        Finally
            newRow = Nothing
            fundTable = Nothing
            rcTable = Nothing
            adjustmentsTable = Nothing
            fpecTable = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds the expense section with row kind 9. It sums all matching amounts up to _branchCode;
    ''' the carry RC and FPEC queries are filtered by categories 5, 4 and 6.
    ''' </summary>
    Private Sub FillBasicReport()
        Dim newRow As DataRow
        Dim fundTable As DataTable
        Dim adjustmentsTable As DataTable
        Dim rcTable As DataTable
        Dim fpecTable As DataTable
        Dim strSQL As String = ""

        Dim nAdjustments As Double = 0
        Dim nRCAdjustments As Double = 0
        Dim nPartnershipAdjustments As Double = 0

        Dim nTotals As Double = 0
        Dim nTotalAdjustments As Double = 0
        Dim nTotalPartnershipAdjustments As Double = 0

        Try
            ' The fund list comes from a fixed query with no category number and no parameters,
            ' unlike the other two sections.
            strSQL = InstallationMode.Client.GetString("Const_mGetExpenseProjectFunds")

            fundTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.Fill(fundTable)
            AppState.SqlAdapter.Dispose()

            ' The expense query binds only the ToDate parameter; no category or status is passed.
            strSQL = InstallationMode.Client.GetString("Const_mGetGPExpensesAndAdjustments")
            adjustmentsTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.Fill(adjustmentsTable)
            AppState.SqlAdapter.Dispose()


            ' The RC and FPEC queries here use the same keys and parameters as in the categories
            ' 5, 4 and 6 section, so a change to those queries affects both sections.
            strSQL = InstallationMode.Client.GetString("Const_mGetRCAdjustmentsForCarry")
            rcTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter()
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ExecommissionedID"), _branchCode2)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID1"), CType(5, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID2"), CType(4, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID3"), CType(6, gEnumPaymentCategorys))
            AppState.SqlAdapter.Fill(rcTable)
            AppState.SqlAdapter.Dispose()

            strSQL = InstallationMode.Client.GetString("Const_mGetFPECAdjustmentsForCarry")
            fpecTable = New DataTable()
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(strSQL, AppState.DbConnection)
            AppState.SqlAdapter.SelectCommand.Parameters.Clear()
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PromoteID"), _middleBound)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_ToDate"), _branchCode)
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID1"), CType(5, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID2"), CType(4, gEnumPaymentCategorys))
            AppState.SqlAdapter.SelectCommand.Parameters.AddWithValue(InstallationMode.Client.GetString("Const_PaymentCategoryID3"), CType(6, gEnumPaymentCategorys))
            AppState.SqlAdapter.Fill(fpecTable)
            AppState.SqlAdapter.Dispose()

            ' Returns with no rows when all three detail tables are empty; an empty fund list is
            ' not checked and simply yields no fund rows and no totals row.
            If adjustmentsTable.Rows.Count = 0 And rcTable.Rows.Count = 0 And fpecTable.Rows.Count = 0 Then Exit Sub

            For i As Integer = 0 To fundTable.Rows.Count - 1
                For j As Integer = 0 To adjustmentsTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = adjustmentsTable.Rows(j)(InstallationMode.Client.GetString("Const_sOrganizationID")) Then
                        nAdjustments += Val(adjustmentsTable.Rows(j)(InstallationMode.Client.GetString("Const_mnAmount")))
                    End If
                Next
                For j As Integer = 0 To rcTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = rcTable.Rows(j)(InstallationMode.Client.GetString("Const_sExecommissionedID")) Then
                        nRCAdjustments += Val(rcTable.Rows(j)(InstallationMode.Client.GetString("Const_nAmount")))
                    End If
                Next
                For j As Integer = 0 To fpecTable.Rows.Count - 1
                    If fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationID")) = fpecTable.Rows(j)(InstallationMode.Client.GetString("Const_sPromoteID")) Then
                        nPartnershipAdjustments += Val(fpecTable.Rows(j)(InstallationMode.Client.GetString("Const_nAmount")))
                    End If
                Next

                ' As in the categories 5, 4 and 6 section, every fund adds to the totals before
                ' the row test.
                nTotals += nAdjustments
                nTotalAdjustments += nRCAdjustments
                nTotalPartnershipAdjustments += nPartnershipAdjustments

                ' A fund with a zero or negative partnership sum gets no row of its own, though
                ' its sums are already in the totals.
                If nPartnershipAdjustments > 0 Then
                    newRow = _reportData.bdpl.NewRow
                    newRow(InstallationMode.Client.GetString("Const_sFundName")) = (fundTable.Rows(i)(InstallationMode.Client.GetString("Const_sOrganizationName"))).ToString
                    newRow(InstallationMode.Client.GetString("Const_mAdjustments")) = Format(nAdjustments, AppState.AmountFormat)
                    newRow(InstallationMode.Client.GetString("Const_mRCAdjustments")) = Format(nRCAdjustments, AppState.AmountFormat)
                    newRow(InstallationMode.Client.GetString("Const_mTotalAdjustments")) = Format(nPartnershipAdjustments, AppState.AmountFormat)
                    newRow(InstallationMode.Client.GetString("Const_nType")) = CType(9, RowKind)
                    _reportData.bdpl.Rows.Add(newRow)
                End If
                ' Reset for the next fund so sums never carry across funds.
                nAdjustments = 0
                nRCAdjustments = 0
                nPartnershipAdjustments = 0
            Next

            ' Totals row only for a positive partnership total; with sums 25 and -25, one fund row
            ' is written but the total of 0 suppresses the totals row.
            If nTotalPartnershipAdjustments > 0 Then
                newRow = _reportData.bdpl.NewRow
                newRow(InstallationMode.Client.GetString("Const_sFundName")) = InstallationMode.Client.GetString("Const_ExpensesTotalTitle")
                newRow(InstallationMode.Client.GetString("Const_mAdjustments")) = Format(nTotals, AppState.AmountFormat)
                newRow(InstallationMode.Client.GetString("Const_mRCAdjustments")) = Format(nTotalAdjustments, AppState.AmountFormat)
                newRow(InstallationMode.Client.GetString("Const_mTotalAdjustments")) = Format(nTotalPartnershipAdjustments, AppState.AmountFormat)
                newRow(InstallationMode.Client.GetString("Const_nType")) = CType(9, RowKind)
                _reportData.bdpl.Rows.Add(newRow)
            End If

        Catch objException As SqlClient.SqlException
            ' SQL errors report the last built query text; other exceptions report no query text.
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_GetPaymentTotalsPerModule"), objException.Message, strSQL)
        Catch exp As Exception
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_GetUtilityDetails"), exp.Message, "")
        Finally
            newRow = Nothing
            fundTable = Nothing
            rcTable = Nothing
            adjustmentsTable = Nothing
            fpecTable = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Applies AppState.PrimaryFont to three label fields looked up by name in _reportDocument
    ''' through _calculator.FindFieldObject. All three calls share one Try, so if one throws, the
    ''' labels after it keep their old font and the error goes to AppState.HandleError.
    ''' </summary>
    Private Sub ApplyReportFonts()
        Try
            _calculator.FindFieldObject(InstallationMode.Client.GetString("Const_txtQ3Label"), _reportDocument).ApplyFont(AppState.PrimaryFont)
            _calculator.FindFieldObject(InstallationMode.Client.GetString("Const_txtQ4aLabel"), _reportDocument).ApplyFont(AppState.PrimaryFont)
            _calculator.FindFieldObject(InstallationMode.Client.GetString("Const_txtQ4bLabel"), _reportDocument).ApplyFont(AppState.PrimaryFont)
        Catch exp As Exception
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_AssignProjectToForm"), exp.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the result of DatabaseModule.QueryHasRowsWithParameters for the query under
    ''' Const_mDelGroupingAdjustments, bound to the year of dtpDate's value, portfolioId and
    ''' asAppDate. If anything throws, the error is reported and the function returns False, the
    ''' default for a Boolean function whose name was never assigned.
    ''' </summary>
    Private Function TryRunReport(ByVal portfolioId As Integer, ByVal asAppDate As Integer) As Boolean
        Dim asDic As Dictionary(Of String, String) = Nothing
        Dim asSQL As String = ""
        Try
            asDic = New Dictionary(Of String, String)
            asSQL = InstallationMode.Client.GetString("Const_mDelGroupingAdjustments")
            asDic.Clear()
            ' The dictionary holds strings, so the Integer year, portfolioId and asAppDate are
            ' converted to their decimal text, e.g. a portfolioId of 42 becomes "42"; the
            ' parameter names come from lookup keys and must match the names in the query text.
            asDic.Add(InstallationMode.Client.GetString("Const_YearParam"), Year(dtpDate.Value.Date))
            asDic.Add(InstallationMode.Client.GetString("Const_PortfolioID"), portfolioId)
            asDic.Add(InstallationMode.Client.GetString("Const_AppraisalDateParam"), asAppDate)
            TryRunReport = DatabaseModule.QueryHasRowsWithParameters(asSQL, asDic)
        Catch exp As Exception
            AppState.HandleError(_errorCaption & InstallationMode.Client.GetString("Const_ExecuteQuery"), exp.Message, "")
        Finally
            asDic = Nothing
        End Try
    End Function
End Class
