' Builds a financial summary sheet in a grid control, either for one day (report type 1) or for
' one calendar month (type 2). btnShow_Click calls GetData, which fetches rows from ReportBuilder2
' and rebuilds the DataTable mdtFinancial with title rows, a column-name row, body rows and
' totals. FormatGrid then copies that table cell by cell into flxDailySheet and styles it. Fields
' shared across these steps hold the running totals, the rows to bold, the columns left out of
' totals and the row where the trailing summary block starts. intTyp must be set through
' ShowReport before the form loads, because Load already builds the first report; the export and
' print buttons hand the finished grid to ReportController.
Imports ELTETIX.Libraries.Enumerations

Public Class DailySheetForm
    ''' <summary>
    ''' Prefix for every error message passed to AppState.HandleError, and for the window caption
    ''' set in SetDisplayMode.
    ''' </summary>
    Private strFrmName As String = "frmFinancialSummary"
    ''' <summary>
    ''' Selects the report layout: each method branches on 1 for a single day or 2 for a month.
    ''' </summary>
    Private intTyp As Integer
    Private mQACls As ReportBuilder2
    ''' <summary>
    ''' The table the grid is copied from; grid row i and column j show table row i - 1 and column j
    ''' - 1, because grid row 0 and column 0 are hidden.
    ''' </summary>
    Dim mdtFinancial As DataTable
    ''' <summary>
    ''' Charge IDs passed to ReportBuilder2.FormatReportRows; GetAllCharges stores each ID as both
    ''' key and value.
    ''' </summary>
    Private mdctCharge As Dictionary(Of String, String)
    ''' <summary>
    ''' Monthly mode only: the month total for each charge column, keyed by column name.
    ''' FillInitialData fills it, FillPrintedData writes it to the net total row, and HideColumn
    ''' narrows columns whose total is 0.
    ''' </summary>
    Private mdctChargeWiseAmount As Dictionary(Of String, Double)
    ''' <summary>
    ''' Monthly mode only: keys are mdtFinancial column indexes left out of the daily and net grand
    ''' totals; the value is always 0 and is never read.
    ''' </summary>
    Private mdctHidedColumns As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Monthly mode only: label and amount pairs taken from ReportBuilder2.ValueMap and appended
    ''' below the net total by FillSummeryData2.
    ''' </summary>
    Private mdctSummery As Dictionary(Of String, Double)
    ''' <summary>
    ''' Grid row of the net total row, equal to the table row count before any summary rows are
    ''' added; the "TOTAL " caption and summary rows are styled from this row on.
    ''' </summary>
    Private mintSummeryStartRow As Integer
    ''' <summary>
    ''' Daily mode only: sum across all charges, shown on the net total row.
    ''' </summary>
    Dim mdblGrandTotal As Double
    ''' <summary>
    ''' Daily mode only: grid row numbers of each charge heading row and each subtotal row, which
    ''' FormatGrid bolds.
    ''' </summary>
    Dim mColGroupedRow As ArrayList
    ''' <summary>
    ''' Show screen
    ''' </summary>
    Public Sub ShowReport(ByVal intReportTyp As Integer)
        ' Must be set before ShowDialog, since the Load handler builds the report right away with
        ' this type.
        intTyp = intReportTyp
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Runs the refresh in a fixed order: lay out the controls, load the charge IDs that
    ''' FormatReportRows needs, fetch and format the source rows, build the table with its title
    ''' rows, fill the body and totals, add the monthly summary, then draw the grid. Each called
    ''' step of this form catches its own errors, so a failed step does not stop the later ones;
    ''' only errors from the ReportBuilder2 calls reach this handler.
    ''' </summary>
    Private Sub GetData()
        Dim dtmFromDate As Date
        Dim dtSummery As DataTable
        Dim dtmToDate As Date
        Dim qa As New ReportBuilder2
        Try
            mdtFinancial = New DataTable()
            dtSummery = New DataTable()
            SetDisplayMode()
            GetAllCharges()
            ' Daily mode asks for a range that starts and ends on the picked day.
            If intTyp = 1 Then
                dtmFromDate = dtpDaily.Value
                dtmToDate = dtpDaily.Value
                dtSummery = qa.BuildDailyReport(dtmFromDate, dtmToDate)
            ElseIf intTyp = 2 Then
                ' The month range runs from day 1 to the last day given by DaysInMonth, so a
                ' 30-day month yields day 1 to day 30. cboYear.Text is converted to a number
                ' implicitly.
                dtmFromDate = DateSerial(cboYear.Text, cboMonth.SelectedIndex + 1, 1)
                dtmToDate = DateSerial(cboYear.Text, cboMonth.SelectedIndex + 1, System.DateTime.DaysInMonth(cboYear.Text, cboMonth.SelectedIndex + 1))
                dtSummery = qa.BuildDailyReport(dtmFromDate, dtmToDate)
            End If
            ' FormatReportRows receives the charge IDs loaded by GetAllCharges, so that call must
            ' come first.
            dtSummery = qa.FormatReportRows(dtSummery, mdctCharge)
            ' DataConstractor replaces the table created above with one that has the mode's
            ' columns and title rows; FillInitialData depends on that shape.
            DataConstractor()
            FillInitialData(dtSummery, dtmFromDate, dtmToDate)

            If intTyp = 2 Then
                ' ValueMap is read only after the same ReportBuilder2 instance has built and
                ' formatted the report.
                mdctSummery = qa.ValueMap
                FillSummeryData2()
            Else
                ' Daily mode has no summary block, so the start row is the last row, which is the
                ' net total row.
                mintSummeryStartRow = mdtFinancial.Rows.Count
            End If
            FormatGrid()

        Catch ex As Exception
            AppState.HandleError(strFrmName & ".GetData:", ex.Message, "")
        Finally
            qa = Nothing
            dtSummery = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds the body rows after the title rows and column-name row built by DataConstractor, then
    ''' calls FillPrintedData to append the net total row. Daily mode writes one group per charge
    ''' name; monthly mode writes one row per calendar day with one column per charge.
    ''' </summary>
    Private Sub FillInitialData(ByVal dtSummery As DataTable, ByVal dtmFromDate As Date, ByVal dtmTodate As Date)
        Dim dRow As DataRow
        Dim intRowCounter As Integer = 0
        Try
            If intTyp = 1 Then
                Dim gdr As ArrayList  'Store Charge name
                Dim dblTotalAmount As Double
                Dim gDataView As DataView
                gdr = New ArrayList()
                mdblGrandTotal = 0
                mColGroupedRow = New ArrayList
                ' Each source row is visited once. The first row of a charge name writes that
                ' whole group; later rows with the same name only add to the grand total.
                For intColCounter = 0 To dtSummery.Rows.Count - 1
                    dblTotalAmount = 0
                    If Not gdr.Contains(dtSummery.Rows(intColCounter)(STR_RTNCHARGENAME).ToString) Then
                        ' The filter is set on the table's DefaultView, while this loop walks
                        ' dtSummery.Rows directly, so the filter does not change which rows the
                        ' outer loop sees. Single quotes are doubled so that a charge name
                        ' containing one stays a valid filter literal.
                        gDataView = dtSummery.DefaultView
                        gDataView.RowFilter = "ChargeName = '" & dtSummery.Rows(intColCounter)(STR_RTNCHARGENAME).ToString.Replace("'", "''") & "'"

                        ' Group heading row: it carries the charge name and leaves columns 2 to 8
                        ' blank.
                        dRow = mdtFinancial.NewRow
                        dRow(STR_RTNCHARGENAME) = dtSummery.Rows(intColCounter)(STR_RTNCHARGENAME).ToString
                        dRow(2) = ""
                        dRow(3) = ""
                        dRow(4) = ""
                        dRow(5) = ""
                        dRow(6) = ""
                        dRow(7) = ""
                        dRow(8) = ""
                        mdtFinancial.Rows.Add(dRow)
                        ' With eight header rows, the first heading is table row 8. Rows.Count is
                        ' 9 right after the add, and that matches the grid row that shows it.
                        mColGroupedRow.Add(mdtFinancial.Rows.Count)
                        For intRowCounter = 0 To gDataView.ToTable.Rows.Count - 1
                            dRow = mdtFinancial.NewRow
                            dRow(1) = gDataView.ToTable.Rows(intRowCounter)(STR_MEMBERID)
                            dRow(2) = gDataView.ToTable.Rows(intRowCounter)(1)
                            dRow(3) = gDataView.ToTable.Rows(intRowCounter)(2)
                            dRow(4) = gDataView.ToTable.Rows(intRowCounter)(3)
                            ' Service dates are shown only when the from date is present; the to
                            ' date is formatted under the same check, with no null test of its
                            ' own.
                            If Not IsDBNull(gDataView.ToTable.Rows(intRowCounter)(STR_SERVICEDATEFROM)) Then
                                dRow(5) = Format(CDate(gDataView.ToTable.Rows(intRowCounter)(STR_SERVICEDATEFROM)), AppState.dateFormat)
                                dRow(6) = Format(CDate(gDataView.ToTable.Rows(intRowCounter)(STR_SERVICEDATETO)), AppState.dateFormat)
                            Else
                                dRow(5) = ""
                                dRow(6) = ""
                            End If
                            dRow(7) = gDataView.ToTable.Rows(intRowCounter)(4)
                            ' Rows with a negative payment category, or of category SubAdj, show
                            ' the amount multiplied by -1 inside parentheses, so an amount of -25
                            ' displays as 25 in AmountFormat within parentheses. Only the display
                            ' changes; the totals below use the raw amount.
                            If Val(gDataView.ToTable.Rows(intRowCounter)(STR_PAYMENTCATEGORY)) < 0 Or gDataView.ToTable.Rows(intRowCounter)(STR_PAYMENTCATEGORY) = gEnumPaymentCategorys.SubAdj Then
                                dRow(8) = "(" & Format(Val(gDataView.ToTable.Rows(intRowCounter)(STR_AMOUNT) * (-1)), AppState.AmountFormat) & ")"
                            Else
                                dRow(8) = Format(Val(gDataView.ToTable.Rows(intRowCounter)(STR_AMOUNT)), AppState.AmountFormat)
                            End If
                            ' Subtotal rules by row type: a receipt counts only when its bill
                            ' number is 0, and a receipt reversal adds nothing and loses its
                            ' column 7 text. A bill loses its service-to date and counts, and any
                            ' other type counts. Example: a bill of 100, a receipt of 30 with bill
                            ' number 5 and a receipt of 20 with bill number 0 give a subtotal of
                            ' 120.
                            Select Case Val(gDataView.ToTable.Rows(intRowCounter)(STR_ROWTYPE))
                                Case CInt(gEnumJournalEntryRowTypes.Recipt)
                                    If gDataView.ToTable.Rows(intRowCounter)(STR_BILLNO) = 0 Then
                                        dblTotalAmount += Val(gDataView.ToTable.Rows(intRowCounter)(STR_AMOUNT))
                                    End If
                                Case CInt(gEnumJournalEntryRowTypes.ReciptReversal)
                                    dRow(7) = ""
                                Case CInt(gEnumJournalEntryRowTypes.Bill)
                                    dRow(6) = ""
                                    dblTotalAmount += Val(gDataView.ToTable.Rows(intRowCounter)(STR_AMOUNT))
                                Case Else
                                    dblTotalAmount += Val(gDataView.ToTable.Rows(intRowCounter)(STR_AMOUNT))
                            End Select
                            mdtFinancial.Rows.Add(dRow)
                        Next
                        ' Subtotal row: gGridTotalString in column 7 and the group sum in column
                        ' 8, with negative sums in parentheses, so -40 shows as 40 formatted
                        ' inside parentheses.
                        dRow = mdtFinancial.NewRow
                        dRow(1) = ""
                        dRow(2) = ""
                        dRow(3) = ""
                        dRow(4) = ""
                        dRow(5) = ""
                        dRow(6) = ""
                        dRow(7) = gGridTotalString
                        If dblTotalAmount < 0 Then
                            dRow(8) = "(" & Format((dblTotalAmount * -1), AppState.AmountFormat) & ")"
                        Else
                            dRow(8) = Format(dblTotalAmount, AppState.AmountFormat)
                        End If
                        mdtFinancial.Rows.Add(dRow)
                        mColGroupedRow.Add(mdtFinancial.Rows.Count)
                    End If
                    ' Recorded after the group is written, so later rows with this charge name
                    ' skip the group output.
                    gdr.Add(dtSummery.Rows(intColCounter)(STR_RTNCHARGENAME).ToString)
                    ' The grand total applies the same row-type rules as the subtotal to every
                    ' source row, including repeats of a charge name; Continue For on a reversal
                    ' only skips the addition.
                    Select Case Val(dtSummery.Rows(intColCounter)(STR_ROWTYPE))
                        Case CInt(gEnumJournalEntryRowTypes.Recipt)
                            If dtSummery.Rows(intColCounter)(STR_BILLNO) = 0 Then
                                mdblGrandTotal += Val(dtSummery.Rows(intColCounter)(STR_AMOUNT))
                            End If
                        Case CInt(gEnumJournalEntryRowTypes.ReciptReversal)
                            Continue For
                        Case Else
                            mdblGrandTotal += Val(dtSummery.Rows(intColCounter)(STR_AMOUNT))
                    End Select
                Next
            ElseIf intTyp = 2 Then
                Dim dblChargeTotal As Double
                ' One table row per calendar day from the first date to the last, both inclusive.
                Dim intCurrentDate As Date = dtmFromDate
                Do While Date.Compare(intCurrentDate, dtmTodate) <= 0
                    dblChargeTotal = 0
                    dRow = mdtFinancial.NewRow
                    ' The day-of-month number goes in the first column.
                    dRow(STR_MEMBERID) = intCurrentDate.Day.ToString
                    For intColCounter = 0 To dtSummery.Rows.Count - 1
                        ' A source row belongs to this day when both dates give the same text
                        ' through DateFormatting.FormatDate with the same options.
                        If DateFormatting.FormatDate(intCurrentDate, False, True, True) = DateFormatting.FormatDate(dtSummery.Rows(intColCounter)(STR_SERVICEDATEFROM), False, True, True) Then
                            With dtSummery.Rows(intColCounter)
                                ' The cell in the column named after the row's charge keeps a
                                ' running sum for the day. It starts as DBNull, which counts as 0,
                                ' so rows of 30 and 20 for one charge on one day leave 50, stored
                                ' as formatted text.
                                dRow(.Item(STR_RTNCHARGENAME)) = Format(Val(IIf(IsDBNull(dRow(.Item(STR_RTNCHARGENAME))), 0, dRow(.Item(STR_RTNCHARGENAME)))) + .Item(STR_AMOUNT), AppState.AmountFormat)
                                ' Rows whose STR_CHARGENAME is "Finance Charges" still count in
                                ' the day cell, but they are not added to the month total for the
                                ' column.
                                If dtSummery.Rows(intColCounter)(STR_CHARGENAME) <> "Finance Charges" Then
                                    mdctChargeWiseAmount(.Item(STR_RTNCHARGENAME)) = Format(mdctChargeWiseAmount(.Item(STR_RTNCHARGENAME)) + Val(.Item(STR_AMOUNT)), AppState.AmountFormat)
                                End If
                            End With
                        End If
                    Next
                    ' The daily grand total adds columns 2 up to the one before STR_GRANDTOTAL,
                    ' skipping empty cells and indexes in mdctHidedColumns. A day with 100 and 50
                    ' in counted columns and 20 in a hidden scholarship column gets 150.
                    For intColCounter = 2 To mdtFinancial.Columns.Count - 2

                        If IsDBNull(dRow(intColCounter)) = False And Not mdctHidedColumns.ContainsKey(intColCounter) Then
                            ' The formatted text is converted back to Double implicitly for the
                            ' addition.
                            dblChargeTotal += Format(Val(dRow(intColCounter)), AppState.AmountFormat)
                        End If
                    Next
                    dRow(STR_GRANDTOTAL) = Format(dblChargeTotal, AppState.AmountFormat)
                    mdtFinancial.Rows.Add(dRow)
                    intCurrentDate = intCurrentDate.AddDays(1)
                Loop
            End If
            ' Runs in both modes after all body rows, so the net total row follows them.
            FillPrintedData()
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".FillInitialData:", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Defines mdtFinancial's columns for the mode and adds eight header rows above the body in
    ''' both modes, the last holding each column's own name. FormatGrid depends on that count
    ''' through intHeaderLastRow = 8, and in daily mode it overwrites the column-name row with
    ''' heading strings.
    ''' </summary>
    Private Sub DataConstractor()
        Dim dRow As DataRow
        Dim dtTempHedder As New DataTable()
        Dim strQuery As String = ""
        Dim arrTemp(1) As DataColumn
        Try
            mdtFinancial = New DataTable()
            ' The charge list read here shapes only the monthly columns; daily mode reads it but
            ' does not use it.
            strQuery = STR_SELECTSTRMAX & "(ChargeName)," & STR_RTNCHARGEID & " FROM " & STR_FNVIEWCHARGE
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(strQuery, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtTempHedder)
            mdtFinancial.Columns.Add(STR_MEMBERID)
            ' Recreated on every rebuild, so hidden indexes from an earlier report do not carry
            ' over.
            mdctHidedColumns = New Dictionary(Of Integer, Integer)
            mdctHidedColumns.Clear()

            If intTyp = 1 Then

                ' The daily columns are, in order, MEMBERID, roll, student name, class group,
                ' invoice number, service from, service to, channel name and amount.
                ' FillInitialData writes them by index 0 to 8, so this order must stay.
                mdtFinancial.Columns.Add(STR_ROLL)
                mdtFinancial.Columns.Add(STR_STUDENTNAME)
                mdtFinancial.Columns.Add(STR_CLASSGROUPNAME)
                mdtFinancial.Columns.Add(STR_INVOICENO)
                mdtFinancial.Columns.Add(STR_ServiceFrDt)
                mdtFinancial.Columns.Add(STR_ServiceToDt)
                mdtFinancial.Columns.Add(STR_CHANNELNAME)
                mdtFinancial.Columns.Add(STR_AMOUNT)
                ' Header row 1 stays blank.
                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = ""
                mdtFinancial.Rows.Add(dRow)

                ' Each title line falls back to a session value when its AppState text is empty;
                ' FormatGrid later blanks grid column 2 of these rows in that case.
                If AppState.headerText1 <> "" Then
                    dRow = mdtFinancial.NewRow
                    dRow(STR_ROLL) = AppState.headerText1
                    mdtFinancial.Rows.Add(dRow)
                Else
                    dRow = mdtFinancial.NewRow
                    dRow(STR_ROLL) = gSessionName
                    mdtFinancial.Rows.Add(dRow)
                End If
                If AppState.CurrentUser <> "" Then
                    dRow = mdtFinancial.NewRow
                    dRow(STR_MEMBERID) = ""
                    dRow(STR_STUDENTNAME) = AppState.CurrentUser
                    mdtFinancial.Rows.Add(dRow)
                Else
                    dRow = mdtFinancial.NewRow
                    dRow(STR_MEMBERID) = ""
                    dRow(STR_STUDENTNAME) = gSessionCenter
                    mdtFinancial.Rows.Add(dRow)
                End If
                If AppState.ContactInfo <> "" Then
                    dRow = mdtFinancial.NewRow
                    dRow(STR_MEMBERID) = ""
                    dRow(STR_CLASSGROUPNAME) = AppState.ContactInfo
                    mdtFinancial.Rows.Add(dRow)
                Else
                    dRow = mdtFinancial.NewRow
                    dRow(STR_MEMBERID) = ""
                    dRow(STR_CLASSGROUPNAME) = gSessionClass
                    mdtFinancial.Rows.Add(dRow)
                End If
                If AppState.CurrentModule <> "" Then
                    dRow = mdtFinancial.NewRow
                    dRow(STR_MEMBERID) = ""
                    dRow(STR_INVOICENO) = AppState.CurrentModule
                    mdtFinancial.Rows.Add(dRow)
                Else
                    dRow = mdtFinancial.NewRow
                    dRow(STR_MEMBERID) = ""
                    dRow(STR_INVOICENO) = gSessionClassPeriod
                    mdtFinancial.Rows.Add(dRow)
                End If
                dRow = mdtFinancial.NewRow
                ' Title line: the summary title followed by the picked day's date, without its
                ' time.
                dRow(STR_MEMBERID) = gEnumQALedgerTitles.DayWiseFinancialSummery & " " & dtpDaily.Value.Date & ""
                dRow(STR_ROLL) = ""
                mdtFinancial.Rows.Add(dRow)
                dRow = mdtFinancial.NewRow
                dRow(STR_ROLL) = ""
                ' This becomes grid row 7, which FormatGrid clears as intHeaderLastRow - 1.
                dRow(STR_STUDENTNAME) = gPageNumberString
                mdtFinancial.Rows.Add(dRow)
                ' The column-name row becomes grid row 8, which is intHeaderLastRow.
                dRow = mdtFinancial.NewRow
                For intCol = 0 To mdtFinancial.Columns.Count - 1
                    dRow.Item(intCol) = mdtFinancial.Columns(intCol).ToString
                Next
                mdtFinancial.Rows.Add(dRow)
            ElseIf intTyp = 2 Then

                ' Monthly columns: MEMBERID for the day, then roll, then one column per charge
                ' from the query, then STR_GRANDTOTAL last. A scholarship column follows each
                ' charge of category Scholar. The totals loops rely on the charge columns running
                ' from index 2 to Columns.Count - 2.
                mdtFinancial.Columns.Add(STR_ROLL)
                mdctChargeWiseAmount = New Dictionary(Of String, Double)
                For intColCounter = 0 To dtTempHedder.Rows.Count - 1
                    ' Charge columns are named by charge name, and FillInitialData uses that name
                    ' to address each source row's cell. A repeated name would make Columns.Add
                    ' throw, which the catch below reports.
                    mdtFinancial.Columns.Add(dtTempHedder.Rows(intColCounter)(STR_RTNCHARGENAME).ToString)
                    mdctChargeWiseAmount.Add(dtTempHedder.Rows(intColCounter)(STR_RTNCHARGENAME).ToString, 0.0)
                    If dtTempHedder.Rows(intColCounter)(STR_PAYMENTCATEGORY) = gEnumPaymentCategorys.Scholar Then
                        mdtFinancial.Columns.Add(dtTempHedder.Rows(intColCounter)(STR_RTNCHARGENAME).ToString & gQA_ScholarShip_Suffix)
                        mdctChargeWiseAmount.Add(dtTempHedder.Rows(intColCounter)(STR_RTNCHARGENAME).ToString & gQA_ScholarShip_Suffix, 0.0)
                    End If
                    If dtTempHedder.Rows(intColCounter)(STR_PAYMENTCATEGORY) = gEnumPaymentCategorys.Scholar Or
                        dtTempHedder.Rows(intColCounter)(STR_PAYMENTCATEGORY) = gEnumPaymentCategorys.Arrear Or
                        dtTempHedder.Rows(intColCounter)(STR_PAYMENTCATEGORY) = gEnumPaymentCategorys.SubAdj Or
                        dtTempHedder.Rows(intColCounter)(STR_PAYMENTCATEGORY) = gEnumPaymentCategorys.SubWithdraw Then
                        ' Marks the column added last in this pass: the scholarship column for a
                        ' Scholar charge, or the charge column itself for Arrear, SubAdj and
                        ' SubWithdraw. Example: with MEMBERID and roll at 0 and 1, a Scholar
                        ' charge takes column 2 and its scholarship column takes 3, and 3 is
                        ' marked.
                        mdctHidedColumns.Add(mdtFinancial.Columns.Count - 1, 0)
                    End If

                Next
                mdtFinancial.Columns.Add(STR_GRANDTOTAL)
                ' Eight header rows, as in daily mode: a blank row, four AppState lines, the month
                ' title, the date string and the column names.
                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = ""
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = AppState.headerText1
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = AppState.CurrentUser
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = AppState.ContactInfo
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = AppState.CurrentModule
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = gTransactionMonth & " " & cboMonth.Text & " " & cboYear.Text
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                dRow(STR_MEMBERID) = gDateString
                mdtFinancial.Rows.Add(dRow)

                dRow = mdtFinancial.NewRow
                For intCol = 0 To mdtFinancial.Columns.Count - 1
                    dRow.Item(intCol) = mdtFinancial.Columns(intCol).ToString
                Next
                mdtFinancial.Rows.Add(dRow)

            End If
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".DataConstractor:", ex.Message, "")
        End Try
    End Sub


    ''' <summary>
    ''' Appends the net total row. Daily mode writes mdblGrandTotal in the amount column. Monthly
    ''' mode writes each charge column's month total and adds only the columns absent from
    ''' mdctHidedColumns into STR_GRANDTOTAL.
    ''' </summary>
    Private Sub FillPrintedData()
        Dim tempTotal As Double
        Dim dRow As DataRow
        Dim intColCounter As Integer
        Try
            tempTotal = 0
            dRow = mdtFinancial.NewRow
            If intTyp = 1 Then
                dRow(STR_MEMBERID) = gNetTotalString
                dRow(STR_ROLL) = ""
                dRow(STR_STUDENTNAME) = ""
                dRow(STR_CLASSGROUPNAME) = ""
                dRow(STR_INVOICENO) = ""
                dRow(STR_ServiceFrDt) = ""
                dRow(STR_ServiceToDt) = ""
                dRow(STR_AMOUNT) = Format(mdblGrandTotal, AppState.AmountFormat)
                mdtFinancial.Rows.Add(dRow)

            ElseIf intTyp = 2 Then
                dRow(STR_MEMBERID) = gNetTotalString
                For intColCounter = 2 To mdtFinancial.Columns.Count - 2
                    ' The total is looked up by column name, so each column in this range needs an
                    ' entry; DataConstractor adds one with each charge column.
                    dRow(intColCounter) = Format(mdctChargeWiseAmount(mdtFinancial.Columns(intColCounter).ToString), AppState.AmountFormat)
                    If Not mdctHidedColumns.ContainsKey(intColCounter) Then
                        ' The formatted cell text is converted back to Double for the sum.
                        tempTotal += dRow(intColCounter)
                    End If
                Next
                dRow(STR_GRANDTOTAL) = Format(tempTotal, AppState.AmountFormat)
                mdtFinancial.Rows.Add(dRow)

            End If
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".FillPrintedData:", ex.Message, "")
        End Try

    End Sub
    ''' <summary>
    ''' Reads each charge row into mdctCharge, with the charge ID as both key and value. A repeated
    ''' ID makes Dictionary.Add throw, which the general handler reports, and the rows already read
    ''' stay in the dictionary. The shared AppState reader is closed and the shared command's
    ''' parameters cleared on every path, so the next user of AppState.CurrentCommand starts with no
    ''' parameters.
    ''' </summary>
    Private Sub GetAllCharges()
        Dim strQuery As String
        Try
            mdctCharge = New Dictionary(Of String, String)
            strQuery = STR_SELECTSTRMAX & "(ChargeName)," & STR_RTNCHARGEID & " FROM " & STR_FNCHARGE & STR_SPACE & STR_ORDERBY & " ChargeName"
            With AppState.CurrentCommand
                .CommandText = strQuery
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                AppState.ActiveReader = .ExecuteReader()
                Do While AppState.ActiveReader.Read
                    mdctCharge.Add(AppState.ActiveReader(STR_RTNCHARGEID), AppState.ActiveReader(STR_RTNCHARGEID))
                Loop

            End With
        Catch ex As SqlClient.SqlException
            AppState.HandleError(strFrmName & ".GetAllCharges: SQL: ", ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".GetAllCharges:", ex.Message, "")
        Finally
            AppState.ActiveReader.Close()
            AppState.CurrentCommand.Parameters.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Monthly mode only: sets width 0 on data columns from index 14 up to the one before
    ''' STR_GRANDTOTAL whose month total is exactly 0.0. The grid column is the data index plus 1,
    ''' because grid column 0 is hidden.
    ''' </summary>
    Private Sub HideColumn()
        Try
            For intColCounter = 14 To mdtFinancial.Columns.Count - 2
                If mdctChargeWiseAmount(mdtFinancial.Columns(intColCounter).ToString) = 0.0 Then
                    flxDailySheet.Column(intColCounter + 1).Width = 0
                End If

            Next
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".SetColumnWidth:", ex.Message, "")
        End Try


    End Sub

    ''' <summary>
    ''' Sizes flxDailySheet one row and one column larger than mdtFinancial, copies every cell, then
    ''' styles it. Both branches use the header layout DataConstractor builds: rows 2 to 7 are
    ''' merged title lines, row 7 is blanked, row 8 holds the column headings and body rows follow.
    ''' Daily mode sets fixed column widths and heading strings. The other branch aligns amounts,
    ''' adds the grand total heading, bolds marked rows and hides empty charge columns.
    ''' </summary>
    Private Sub FormatGrid()
        Dim sqlcmd As SqlClient.SqlCommand = Nothing
        Dim sqlReader As SqlClient.SqlDataReader = Nothing
        Dim strQuery As String = ""
        Dim strChargeNames As String = ""
        Dim intHeaderLastRow As Object = 0 ' Header Fillup
        Try
            ' The eighth table row, the column-name row from DataConstractor, is grid row 8.
            intHeaderLastRow = 8
            If intTyp = 1 Then
                With flxDailySheet
                    .AutoRedraw = False
                    .Locked = False
                    ' Shrinking to one row and one column first drops the previous report's cells
                    ' before the grid is resized.
                    .Rows = 1
                    .Cols = 1
                    .NullText = ""
                    .BackColorBkg = Color.White
                    .GridColor = AppState.BorderColorPrimary
                    .AllowUserReorderColumn = False
                    .AllowUserResizing = FlexCell.ResizeEnum.None
                    .Font = New Font("Arial", .Font.Size, FontStyle.Regular)
                    .Cols = mdtFinancial.Columns.Count + 1
                    .Rows = mdtFinancial.Rows.Count + 1
                    For i As Integer = 1 To mdtFinancial.Rows.Count
                        For j As Integer = 1 To mdtFinancial.Columns.Count
                            .Cell(i, j).Font = New Font("Arial", .Font.Size, FontStyle.Regular)
                            If i > intHeaderLastRow Then
                                ' Empty body cells show AppState.AmountFormat as text, while empty
                                ' header cells show an empty string.
                                .Cell(i, j).Text = IIf(IsDBNull(mdtFinancial.Rows(i - 1)(j - 1)) = True, AppState.AmountFormat, mdtFinancial.Rows(i - 1)(j - 1))
                            ElseIf i = (intHeaderLastRow - 1) Then
                                ' Row 7 is the page-number row in daily mode and the date-string
                                ' row in monthly mode; its text is not shown.
                                .Cell(i, j).Text = ""
                            Else
                                .Cell(i, j).Text = IIf(IsDBNull(mdtFinancial.Rows(i - 1)(j - 1)) = True, "", mdtFinancial.Rows(i - 1)(j - 1))
                            End If
                            ' When an AppState title text is empty, grid column 2 of its row is
                            ' blanked; in row 2 this hides the gSessionName fallback written to
                            ' STR_ROLL.
                            If j = 2 AndAlso (AppState.headerText1 = "" And i = 2 _
                            Or AppState.CurrentUser = "" And i = 3 _
                            Or AppState.ContactInfo = "" And i = 4 _
                            Or AppState.CurrentModule = "" And i = 5) Then
                                .Cell(i, j).Text = ""
                            End If
                            If i = intHeaderLastRow Then
                                .Cell(i, j).Alignment = FlexCell.AlignmentEnum.CenterCenter
                            End If
                        Next
                        ' Body rows: text columns are left-aligned and amount column 9 is
                        ' right-aligned.
                        If i > intHeaderLastRow Then
                            .Cell(i, 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 3).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 4).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 5).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 6).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 7).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 8).Alignment = FlexCell.AlignmentEnum.LeftCenter
                            .Cell(i, 9).Alignment = FlexCell.AlignmentEnum.RightCenter
                        End If

                    Next

                    ' Row 0 and columns 0 and 1 are hidden; grid column 1 shows table column 0,
                    ' MEMBERID.
                    .Row(0).Visible = False
                    .Column(0).Visible = False
                    .Column(1).Visible = False

                    ' The seven rows above the headings are fixed rows with white backgrounds, so
                    ' they read as a title block.
                    .FixedRows = 7
                    .CellBorderColorFixed = Color.White
                    .BackColorFixed = Color.White
                    .BackColorFixedSel = Color.White

                    .Range(2, 1, 2, .Cols - 1).Merge()
                    .Range(3, 1, 3, .Cols - 1).Merge()
                    .Range(4, 1, 4, .Cols - 1).Merge()
                    .Range(5, 1, 5, .Cols - 1).Merge()
                    .Range(6, 1, 6, .Cols - 1).Merge()
                    .Range(7, 1, 7, .Cols - 1).Merge()
                    ' On the net total row, columns 2 and 3 are merged.
                    .Range(mintSummeryStartRow, 2, mintSummeryStartRow, 3).Merge()

                    .Row(CInt(intHeaderLastRow)).Height = 40
                    .Row(2).Height = 54
                    ' 1st  Font
                    .Range(2, 1, 2, .Cols - 2).Font = New Font("Arial", 15, FontStyle.Bold)
                    ' 2nd To n th lines Font
                    .Range(3, 1, 3, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Regular)
                    .Range(4, 1, 4, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Regular)
                    .Range(5, 1, 5, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Regular)
                    .Range(6, 1, 6, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Bold)
                    .Range(mintSummeryStartRow, 1, mintSummeryStartRow, .Cols - 1).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                    ' TextAllignment
                    .Range(2, 1, 2, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(3, 1, 3, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(4, 1, 4, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(5, 1, 5, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(6, 1, 6, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter

                    For i As Integer = 1 To .Cols - 2
                        .Range(intHeaderLastRow, i, intHeaderLastRow + 1, i + 1).WrapText = True
                    Next

                    ' Add Hidden Grid
                    If .Rows - 1 > mintSummeryStartRow Then
                        ' Reached only when rows follow the net total row. Daily mode sets
                        ' mintSummeryStartRow to the last row, so in that mode this block and the
                        ' loop below do nothing.
                        .Cell(mintSummeryStartRow + 1, 1).Text = "TOTAL "
                        .Range(mintSummeryStartRow + 1, 1, mintSummeryStartRow + 1, .Cols - 1).Merge()

                    End If

                    For r = mintSummeryStartRow + 2 To .Rows - 1
                        .Range(r, 1, r, .Cols - 1).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                        .Range(r, 2, r, .Cols - 2).Merge()
                        .Range(r, 2, r, 2).Alignment = FlexCell.AlignmentEnum.RightGeneral
                    Next

                    ' The mColGroupedRow entries are grid rows and are bolded across all visible
                    ' columns.
                    For i = 0 To mColGroupedRow.Count - 1
                        .Range(mColGroupedRow(i), 1, mColGroupedRow(i), .Cols - 1).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                    Next

                    ' Set rows in Bottom
                    .FrozenRows = 2

                    'Grid Column width
                    .Column(2).Width = 130
                    .Column(3).Width = 140
                    .Column(4).Width = 100
                    .Column(5).Width = 150
                    .Column(6).Width = 85
                    .Column(7).Width = 85
                    .Column(8).Width = 130
                    .Column(9).Width = 100
                    ' Fillup Hedding 
                    .Cell(intHeaderLastRow, 2).Text = gHeaderEntryDetailsString
                    ' These headings replace the column names copied into row 8; column 5 gets an
                    ' AppState text padded with 30 spaces.
                    .Cell(intHeaderLastRow, 5).Text = AppState.MessageTokenOne & Space(30)
                    .Cell(intHeaderLastRow, 3).Text = gHeaderRollString
                    .Cell(intHeaderLastRow, 4).Text = AppState.AppName
                    .Cell(intHeaderLastRow, 6).Text = gHeaderBillNoString
                    .Cell(intHeaderLastRow, 7).Text = gHeaderServiceFrString
                    .Cell(intHeaderLastRow, 8).Text = gHeaderServiceToString
                    .Cell(intHeaderLastRow, 9).Text = gHeaderAmountString
                    For i As Integer = 1 To .Cols - 1
                        .Cell(intHeaderLastRow, i).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                    Next
                    ' Locked after filling, so the report cells cannot be edited.
                    .Locked = True
                    .Refresh()

                    .AutoRedraw = True
                End With

            Else
                ' Taken for every intTyp other than 1; this branch matches the monthly layout
                ' built by DataConstractor.
                With flxDailySheet
                    .AutoRedraw = False
                    .Locked = False
                    .Rows = 1
                    .Cols = 1
                    .NullText = ""
                    .BackColorBkg = Color.White
                    .GridColor = AppState.BorderColorPrimary
                    .AllowUserReorderColumn = False
                    .AllowUserResizing = FlexCell.ResizeEnum.None
                    .Font = New Font("Arial", .Font.Size, FontStyle.Regular)
                    .Cols = mdtFinancial.Columns.Count + 1
                    .Rows = mdtFinancial.Rows.Count + 1
                    For i As Integer = 1 To mdtFinancial.Rows.Count
                        For j As Integer = 1 To mdtFinancial.Columns.Count
                            .Cell(i, j).Font = New Font("Arial", .Font.Size, FontStyle.Regular)
                            If i > intHeaderLastRow Then
                                .Cell(i, j).Text = IIf(IsDBNull(mdtFinancial.Rows(i - 1)(j - 1)) = True, AppState.AmountFormat, mdtFinancial.Rows(i - 1)(j - 1))
                            ElseIf i = (intHeaderLastRow - 1) Then
                                .Cell(i, j).Text = ""
                            Else
                                .Cell(i, j).Text = IIf(IsDBNull(mdtFinancial.Rows(i - 1)(j - 1)) = True, "", mdtFinancial.Rows(i - 1)(j - 1))
                            End If
                            If intTyp = 1 Then
                                If j = 2 AndAlso (AppState.headerText1 = "" And i = 2 _
                                Or AppState.CurrentUser = "" And i = 3 _
                                Or AppState.ContactInfo = "" And i = 4 _
                                Or AppState.CurrentModule = "" And i = 5) Then
                                    .Cell(i, j).Text = ""
                                End If
                                If i > intHeaderLastRow Then
                                    If j = 3 Then
                                        .Cell(i, j).Alignment = FlexCell.AlignmentEnum.LeftCenter
                                    ElseIf j < 3 Then
                                        .Cell(i, j).Alignment = FlexCell.AlignmentEnum.CenterCenter
                                    Else
                                        .Cell(i, j).Alignment = FlexCell.AlignmentEnum.RightCenter
                                    End If
                                End If
                            ElseIf intTyp = 2 Then
                                ' Monthly body cells: the first two grid columns are centred and
                                ' amounts are right-aligned.
                                If i > intHeaderLastRow Then
                                    If j <= 2 Then
                                        .Cell(i, j).Alignment = FlexCell.AlignmentEnum.CenterCenter
                                    Else
                                        .Cell(i, j).Alignment = FlexCell.AlignmentEnum.RightCenter
                                    End If
                                End If
                            End If

                            If i = intHeaderLastRow Then
                                .Cell(i, j).Alignment = FlexCell.AlignmentEnum.CenterCenter
                            End If


                        Next
                    Next

                    .Row(0).Visible = False
                    .Column(0).Visible = False
                    .Column(1).Visible = False

                    .FixedRows = 7
                    .CellBorderColorFixed = Color.White
                    .BackColorFixed = Color.White
                    .BackColorFixedSel = Color.White

                    .Range(2, 1, 2, .Cols - 1).Merge()
                    .Range(3, 1, 3, .Cols - 1).Merge()
                    .Range(4, 1, 4, .Cols - 1).Merge()
                    .Range(5, 1, 5, .Cols - 1).Merge()
                    .Range(6, 1, 6, .Cols - 1).Merge()
                    .Range(7, 1, 7, .Cols - 1).Merge()
                    If intTyp = 1 Then
                        .Range(mintSummeryStartRow, 2, mintSummeryStartRow, 3).Merge()
                    End If

                    .Row(CInt(intHeaderLastRow)).Height = 40
                    .Row(2).Height = 54
                    ' 1st  Font
                    .Range(2, 1, 2, .Cols - 2).Font = New Font("Arial", 15, FontStyle.Bold)
                    ' 2nd To n th lines Font
                    .Range(3, 1, 3, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Regular)
                    .Range(4, 1, 4, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Regular)
                    .Range(5, 1, 5, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Regular)
                    .Range(6, 1, 6, .Cols - 2).Font = New Font("Arial", 10, FontStyle.Bold)
                    .Range(mintSummeryStartRow, 1, mintSummeryStartRow, .Cols - 1).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                    ' TextAllignment
                    .Range(2, 1, 2, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(3, 1, 3, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(4, 1, 4, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(5, 1, 5, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                    .Range(6, 1, 6, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter

                    For i As Integer = 1 To .Cols - 2
                        .Range(intHeaderLastRow, i, intHeaderLastRow + 1, i + 1).WrapText = True
                    Next

                    ' Add Hidden Grid
                    If .Rows - 1 > mintSummeryStartRow Then
                        ' The row after the net total is the summary heading row from
                        ' FillSummeryData2; "TOTAL " replaces its first cell and the row is merged
                        ' across.
                        .Cell(mintSummeryStartRow + 1, 1).Text = "TOTAL "
                        .Range(mintSummeryStartRow + 1, 1, mintSummeryStartRow + 1, .Cols - 1).Merge()

                    End If

                    ' Each summary row shows its label merged across columns 2 to Cols - 2 and its
                    ' amount in the last column.
                    For r = mintSummeryStartRow + 2 To .Rows - 1
                        .Range(r, 1, r, .Cols - 1).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                        .Range(r, 2, r, .Cols - 2).Merge()
                        .Range(r, 2, r, 2).Alignment = FlexCell.AlignmentEnum.RightGeneral
                    Next

                    ' Set rows in Bottom
                    .FrozenRows = 2

                    'Grid Column width
                    If intTyp = 1 Then
                        .Column(3).Width = 150
                        .Column(2).Width = 75
                        .Column(5).Width = 70
                        .Column(6).Width = 70
                        .Column(7).Width = 70
                        ' Fillup Hedding 

                        .Cell(intHeaderLastRow, 2).Text = AppState.AppName
                        .Cell(intHeaderLastRow, 3).Text = AppState.MessageTokenOne & Space(40)
                    ElseIf intTyp = 2 Then
                        .Column(3).Width = 70
                        .Column(4).Width = 70
                        .Column(5).Width = 70
                        .Column(6).Width = 70

                    End If

                    ' The last grid column shows STR_GRANDTOTAL.
                    .Cell(intHeaderLastRow, .Cols - 1).Text = gHeaderGrandTotalString
                    ' For BOld Heddings
                    For i As Integer = 1 To .Cols - 1
                        .Cell(intHeaderLastRow, i).Font = New Font("Arial", .Font.Size, FontStyle.Bold)
                    Next
                    For intRowCounter As Integer = 1 To .Rows - 1
                        ' Any row whose last column reads as 1 through Val is bolded across every
                        ' column.
                        If Val(.Cell(intRowCounter, .Cols - 1).Text) = 1 Then
                            .Cell(intRowCounter, 1).FontBold = True
                            For i As Integer = 0 To .Cols - 1
                                .Cell(intRowCounter, i).FontBold = True
                            Next
                        End If
                    Next
                    ' Runs after the cells are filled, since it needs the final column count and
                    ' mdctChargeWiseAmount, which only monthly mode builds.
                    HideColumn()
                    .Locked = True
                    .Refresh()
                    .AutoRedraw = True
                End With
            End If

        Catch ex As Exception
            AppState.HandleError(strFrmName & ".FormatGrid:", ex.Message, "")
        Finally

            If Not sqlReader Is Nothing Then
                sqlReader.Close()
            End If
            sqlcmd = Nothing
            sqlReader = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Shows the date picker for daily mode, or the month and year boxes for monthly mode, and sets
    ''' the caption. Daily mode moves the zoom label, zoom box, show button and print button into a
    ''' row to the right of the picker with 10-pixel gaps, so a picker at X 100 with width 120 puts
    ''' the zoom label at X 230. Monthly mode hides print and zoom.
    ''' </summary>
    Private Sub SetDisplayMode()
        Try
            If intTyp = 1 Then
                cboMonth.Visible = False
                cboYear.Visible = False
                lblMonth.Visible = False
                lblYear.Visible = False
                dtpDaily.Visible = True
                lblDate.Visible = True
                Me.Text = strFrmName & " : DailySheet"
                lblZoom.Location = New Point(dtpDaily.Location.X + dtpDaily.Width + 10, lblZoom.Location.Y)
                cboZoom.Location = New Point(lblZoom.Location.X + lblZoom.Width + 10, cboZoom.Location.Y)
                btnShow.Location = New Point(cboZoom.Location.X + cboZoom.Width + 10, btnShow.Location.Y)
                btnPrint.Location = New Point(btnShow.Location.X + btnShow.Width + 10, btnPrint.Location.Y)
            ElseIf intTyp = 2 Then
                cboMonth.Visible = True
                cboYear.Visible = True
                lblMonth.Visible = True
                lblYear.Visible = True
                dtpDaily.Visible = False
                lblDate.Visible = False
                Me.Text = strFrmName & " : MonthlySheet"
                btnShow.Location = New Point(cboYear.Location.X + cboYear.Width + 10, btnShow.Location.Y)

                btnPrint.Visible = False
                lblZoom.Visible = False
                cboZoom.Visible = False

            End If
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".SetDisplayMode:", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the inputs, then builds the first report. The picker is limited to the range from
    ''' AppState.LastClosedDate to AppState.ReferenceDate and starts on the reference date. The
    ''' month box holds the 12 month names with the reference month selected, and the year box is
    ''' filled and set to the reference year. btnShow_Click runs last, so the first report uses
    ''' these values.
    ''' </summary>
    Private Sub DailySheetForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim clsYearDC As ComboBoxFiller
        Dim intMonthCounter As Integer
        Try
            'Icon for child Window
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon

            Me.AllowFormChrome = AppState.allowFormChrome
            mQACls = New ReportBuilder2
            With dtpDaily
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                .Value = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
                .MaxDate = AppState.ReferenceDate
                .CalendarTodayDate = AppState.ReferenceDate
            End With
            For intMonthCounter = 1 To 12
                cboMonth.Items.Add(MonthName(intMonthCounter, False))
            Next
            cboMonth.SelectedIndex = Month(AppState.ReferenceDate) - 1
            clsYearDC = New ComboBoxFiller
            clsYearDC.FillComboBox(cboYear)
            cboYear.Text = Year(AppState.ReferenceDate)
            clsYearDC = Nothing
            ' binding According zoom Ratio
            SalesHelpers.FillQuantityList(cboZoom)
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".Load:", ex.Message, "")

        End Try
    End Sub

    ''' <summary>
    ''' Shows the wait cursor while GetData rebuilds the report, and restores the default cursor
    ''' even when it fails.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            GetData()
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".Show:", ex.Message, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Passes the grid to ReportController for spreadsheet export, labelled with the picked day in
    ''' daily mode or the month and year in monthly mode; ReportKind follows intTyp.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim clsExportToExcel As ReportController
        Try
            clsExportToExcel = New ReportController
            If intTyp = 1 Then
                With clsExportToExcel
                    .ReportDate = DateFormatting.FormatDate(dtpDaily.Value, False, True, True)
                    .ReportKind = 1
                    .ReportName = gTitleDially
                    .ExportGridToExcel(flxDailySheet)
                End With
            ElseIf intTyp = 2 Then
                With clsExportToExcel
                    .ReportDate = cboMonth.Text + "  " + cboYear.Text
                    .ReportKind = 2
                    .ReportName = gTitleMonthly
                    .ExportGridToExcel(flxDailySheet)
                End With

            End If

        Catch ex As Exception
            AppState.HandleError(strFrmName & ".btnExporttoExcel:", ex.Message, "")

        Finally
            clsExportToExcel = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid as HTML the same way as the spreadsheet export, adding a subtitle with the
    ''' date or the month and year.
    ''' </summary>
    Private Sub btnExportToHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click

        Dim clsExportToHtml As ReportController

        Try
            clsExportToHtml = New ReportController
            If intTyp = 1 Then
                With clsExportToHtml
                    .ReportDate = DateFormatting.FormatDate(dtpDaily.Value, False, True, True)
                    .ReportKind = 1
                    .ReportName = gTitleDially
                    .ReportSubtitle = "Contoso Financial Summery" & dtpDaily.Value.Date
                    .ExportGridToHtml(flxDailySheet)
                End With
            ElseIf intTyp = 2 Then
                With clsExportToHtml
                    .ReportDate = cboMonth.Text + "  " + cboYear.Text
                    .ReportName = gTitleMonthly
                    .ReportKind = 2
                    .ReportSubtitle = "Financial Summery " + cboMonth.Text + " , " + cboYear.Text
                    .ExportGridToHtml(flxDailySheet)
                End With

            End If
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".btnExportToHtml:", ex.Message, "")
        Finally
            clsExportToHtml = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid to PDF through PrintOrExportGrid with printing off. Daily mode passes the
    ''' zoom box text; monthly mode, whose zoom box is hidden, uses a fixed 100 and zero side
    ''' margins.
    ''' </summary>
    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim clsExportToPDF As ReportController
        Try
            clsExportToPDF = New ReportController
            If intTyp = 1 Then
                With clsExportToPDF
                    .ReportDate = DateFormatting.FormatDate(dtpDaily.Value, False, True, True)
                    .ReportKind = 1
                    .ReportName = gTitleDially
                    .ReportSubtitle = gTitleDially & " " & dtpDaily.Value.Date
                    .BottomMargin = 3
                    .TopMargin = 2
                    .LeftMargin = 1
                    .RightMargin = 1
                    .PrintOrExportGrid(flxDailySheet, False, cboZoom.Text)
                End With
            ElseIf intTyp = 2 Then
                With clsExportToPDF
                    .ReportDate = cboMonth.Text + "  " + cboYear.Text
                    .ReportName = gTitleMonthly
                    .ReportKind = 2
                    .ReportSubtitle = gTitleMonthly & " " & cboMonth.Text & " " & cboYear.Text
                    .BottomMargin = 3
                    .TopMargin = 2
                    .LeftMargin = 0

                    .RightMargin = 0
                    .PrintOrExportGrid(flxDailySheet, False, 100)
                End With

            End If

        Catch ex As Exception
            AppState.HandleError(strFrmName & ".btnExporttoPdf:", ex.Message, "")
        Finally
            clsExportToPDF = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Monthly mode only: records the net total row's grid row as mintSummeryStartRow. It then
    ''' appends a heading row and one row per ValueMap entry, with the amount in the last column.
    ''' Rows are added only when the table has more than 9 rows, meaning eight header rows plus the
    ''' net total, and the map has entries.
    ''' </summary>
    Private Sub FillSummeryData2()
        Dim dRow As DataRow
        Try
            mintSummeryStartRow = mdtFinancial.Rows.Count
            If mintSummeryStartRow > 9 And Not IsNothing(mdctSummery) And mdctSummery.Count > 0 Then
                dRow = mdtFinancial.NewRow
                dRow(1) = gHeaderChannelNameString
                dRow(2) = gHeaderTotalAmountString
                mdtFinancial.Rows.Add(dRow)
                Dim strKeyName As String
                For Each strKeyName In mdctSummery.Keys
                    dRow = mdtFinancial.NewRow
                    dRow(1) = strKeyName
                    ' The key is written to columns 1 and 2; FormatGrid merges columns 2 onward,
                    ' so the label spans the row.
                    dRow(2) = strKeyName
                    dRow(mdtFinancial.Columns.Count - 1) = Format(mdctSummery(strKeyName), AppState.AmountFormat)
                    mdtFinancial.Rows.Add(dRow)
                Next
            End If
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".FillSummeryData2:", ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the grid through PrintOrExportGrid with printing on, always using daily settings and
    ''' the picked date; SetDisplayMode hides this button in monthly mode.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim clsPrinting As ReportController
        Try
            clsPrinting = New ReportController
            With clsPrinting
                .ReportKind = 1
                .ReportName = gTitlePrint
                .ReportDate = DateFormatting.FormatDate(dtpDaily.Value, False, True, True)
                .ReportSubtitle = gTitlePrint & " " & dtpDaily.Value
                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 2
                .RightMargin = 2
                .PrintOrExportGrid(flxDailySheet, True, cboZoom.Text)
            End With
        Catch ex As Exception
            AppState.HandleError(strFrmName & ".PrintForm:", ex.Message, "")
        Finally
            clsPrinting = Nothing
        End Try
    End Sub
End Class
