' Builds a monthly sheet that groups the month's receipt lines by day and by AP/RP remark, sums
' each group's amounts, and shows the result in a grid that can be printed or exported. On load
' the month and year pickers are filled and btnShow_Click runs at once. That handler has the tax
' calculator load rates and build the daily report into dtInc and dtDet for the month's first to
' last day. LoadReportMain then turns those tables into a report table and copies it cell by cell
' into the grid. When AppState.IsCodeExpanded is set, one grid column per year found in the
' year-wise income view is inserted between Hours and the fixed amount columns. The print and
' export handlers work only from the grid as last drawn.
Imports System.Data.SqlClient

Public Class MonthlyReportForm9

#Region "Variables"
    ''' <summary>
    ''' Prefix put in front of the method name in every AppState.HandleError call, so logged errors
    ''' show which form raised them.
    ''' </summary>
    Private FormID As String = FnYearID.frmMonthlySheet
    ''' <summary>
    ''' Created in the Load handler and used by btnShow_Click to load rates and build the daily
    ''' report; it is set to Nothing when the form closes.
    ''' </summary>
    Private objSU As TaxCalculator
    ''' <summary>
    ''' Receipt-line table whose columns Init_DTInc defines. LoadReportMain reads it by column
    ''' position, so the column order there is part of the contract.
    ''' </summary>
    Dim dtInc As DataTable
    ''' <summary>
    ''' Per-day table passed to BuildDailyTaxReport. LoadReportMain looks rows up by a single DayID
    ''' key with Rows.Find, which needs a one-column primary key. Odd-numbered columns hold amounts,
    ''' and the name of the column after each amount decides its commission type.
    ''' </summary>
    Dim dtDet As DataTable
#End Region

#Region "Init_Datatable"
    ''' <summary>
    ''' Recreates dtInc with an empty schema. The Load handler calls it before the first
    ''' btnShow_Click, so the table exists when it is passed to BuildDailyTaxReport and later sorted
    ''' in LoadReportMain.
    ''' </summary>
    Private Sub Init_DTInc()
        dtInc = New DataTable()
        With dtInc.Columns
            ' DayID is the only typed column, so the "DayID, incomeRemarks" sort orders days
            ' numerically. Every other column is a string, which is why LoadReportMain reads
            ' amounts through Val and CDbl.
            .Add("DayID", GetType(Int16))
            .Add("ReceiptNo")
            .Add("ProjectName")
            .Add("Hours")
            .Add("APPaidAmt")
            .Add("RPPaidAmt")
            .Add("VatAmt")
            .Add("IncomeAmt")
            .Add("GraceAmt")
            .Add("OverAmt")
            .Add("Refund")
            .Add("Repayment")
            .Add("ComisRepayed")
            .Add("DiscountAmount")
            .Add("DiscountGraceAmount")
            .Add("Transfer_Fr")
            .Add("Transfer_To")
            .Add("TransferGraceAmt")
            .Add("TransferPaidAmt")
            ' incomeDescription sits at position 19 and incomeRemarks at position 20.
            ' LoadReportMain groups on position 20, so inserting a column before these shifts
            ' every positional read.
            .Add("incomeDescription")
            .Add("incomeRemarks")
            .Add("incomeLinkText")

        End With
    End Sub
#End Region

#Region "Load Report"
    ''' <summary>
    ''' Turns dtInc, and dtDet in expanded mode, into dtRep: header rows, a bold row per day, one
    ''' row per AP/RP remark group within the day, and a bold Total row. It then copies dtRep into
    ''' flxMonthlySheet and lays out the headers, column widths, visibility and bold rows. Any
    ''' exception is reported and leaves the grid as it was when the exception happened.
    ''' </summary>
    Private Sub LoadReportMain()
        ' Names with "Day" or plain names (dAPAmt, dRpAmt, dHours and so on) hold one remark
        ' group's sums and are zeroed after each group. Names with "Total", plus dPaidTrans and
        ' dGrandTot, carry sums for the whole month into the Total row.
        Dim dTotalTrans As Double, dTotalRefund As Double, dTotalOverAmt As Double, dTotalDisc As Double, dTotalAP As Double
        Dim dTotalVat As Double, dTotalIncAmt As Double, dPaidTrans As Double, dTotalHours As Double, dTotalGraceAmt As Double
        Dim dDayTotRefund As Double, dDayTotOverAmt As Double, dDayTotTrans As Double, dDayTotDscAmt As Double, dAPAmt As Double
        Dim dVatAmt As Double, dDayTotIncAmt As Double, dDayPaidTrans As Double, dHours As Double, dDayTotGraceAmt As Double
        Dim ColCnt As Int32
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim dTotalCms As Double = 0, dTotalCmsPd As Double = 0, dGrandTot As Double = 0, dAddAmt As Double = 0
        Dim dTotalRP As Double = 0, dTotalIncome As Double = 0, dRpAmt As Double = 0, dIncomeAmt As Double = 0
        Dim drNew As DataRow
        Dim dtInYear As DataTable = Nothing
        Dim dtAllData As DataTable, dtRep As DataTable
        Dim dvInc As DataView
        Dim intHeadRow As Int32
        Dim iComType As Int32 = 0
        Dim strOldMemNo As String = ""
        Dim strQuery As String = ""
        Dim strOldRemarks As String = ""
        Try
            ' Per-year column totals, sized to ColCnt once the year columns are known. They feed
            ' the Total row and decide which year columns stay visible.
            Dim dYearTot() As Double
            Dim obj As Object
            Dim CurRow As Int32
            Dim dPaidForAP As Double 'For Only One receipt

            dtRep = New DataTable()
            dtInYear = New DataTable()
            dtAllData = New DataTable()
            With dtRep.Columns
                .Add("Particulars")
                .Add("Hours")

                ' Year columns must sit between Hours and APAmount, so this block runs inside the
                ' With dtRep.Columns block, after the first two columns are added and before the
                ' fixed amount columns.
                If AppState.IsCodeExpanded Then
                    Dim dcIncDet(0) As DataColumn
                    With dtInYear.Columns
                        .Add("YearID")
                        .Add("YearName")
                    End With
                    dcIncDet(0) = dtInYear.Columns("YearID")
                    ' The primary key on YearID lets Rows.Find tell whether a year has already
                    ' been seen, so each year gets only one report column.
                    dtInYear.PrimaryKey = dcIncDet

                    With dtAllData.Columns
                        .Add("YearID")
                        .Add("DayID")
                        .Add("YearName")
                        .Add("Amount")
                    End With
                    Dim dcAllData(1) As DataColumn
                    dcAllData(0) = dtAllData.Columns("YearID")
                    dcAllData(1) = dtAllData.Columns("DayID")
                    dtAllData.PrimaryKey = dcAllData

                    ' Month is SelectedIndex + 1, which relies on cboMonth holding the twelve
                    ' months in calendar order. ORDER BY YearID fixes the order in which year
                    ' columns are created.
                    strQuery = "SELECT YearID, YearName, DayID, Amount FROM vwMonthlyYearWiseIncome WHERE MonthNo = @Month AND YearNo = @Year ORDER BY YearID, DayID"
                    cmd = New SqlCommand()
                    With cmd
                        .Parameters.Clear()
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = strQuery
                        .Parameters.AddWithValue("@Month", cboMonth.SelectedIndex + 1)
                        ' Val returns 0 for year text that is not numeric, so the query then
                        ' matches no rows and no year columns are added.
                        .Parameters.AddWithValue("@Year", Val(cboYear.Text))
                        dr = .ExecuteReader()
                    End With

                    If dr.HasRows Then
                        While dr.Read()
                            obj = dr.Item("YearID")
                            ' The first row for a YearID adds a dtRep column named after YearName
                            ' and bumps ColCnt. Later rows for the same year only add to
                            ' dtAllData.
                            If dtInYear.Rows.Find(obj) Is Nothing Then
                                ' This .Add binds to the enclosing With dtRep.Columns, because the
                                ' With blocks for dtInYear, dtAllData and cmd are already closed.
                                .Add(dr.Item("YearName"))
                                drNew = dtInYear.NewRow()
                                drNew("YearID") = dr.Item("YearID")
                                drNew("YearName") = dr.Item("YearName")
                                dtInYear.Rows.Add(drNew)
                                ColCnt = ColCnt + 1
                            End If
                            ' dtAllData is keyed on YearID plus DayID. A second row with the same
                            ' pair raises a constraint exception, which ends the method through
                            ' the Catch block.
                            drNew = dtAllData.NewRow()
                            drNew("YearID") = dr.Item("YearID")
                            drNew("DayID") = dr.Item("DayID")
                            drNew("YearName") = dr.Item("YearName")
                            drNew("Amount") = dr.Item("Amount")
                            dtAllData.Rows.Add(drNew)
                        End While
                    End If
                    ' A SqlConnection allows only one open reader unless multiple active result
                    ' sets are enabled, so the reader is closed before other commands run on
                    ' AppState.DbConnection.
                    dr.Close()
                End If

                ' These thirteen amount columns and IsBold must keep this order. The grid header
                ' code addresses them as ColCnt + 3 through ColCnt + 15, and IsBold must be the
                ' last column because the grid hides its last column and reads it for bolding.
                .Add("APAmount")
                .Add("RPAmount")
                .Add("IncomeAmount")
                .Add("TotalAmount")
                .Add("VatAmount")
                .Add("IncAmount")
                .Add("GraceAmount")
                .Add("DiscountAmount")
                .Add("OverAmount")
                .Add("RefundAmount")
                .Add("PaidTransfer")
                .Add("Transfer")
                .Add("GrandTotal")
                .Add("IsBold")
            End With

            'Report Header
            drNew = dtRep.NewRow()
            ' dtRep rows 0 to 3 hold header text, row 5 holds the month title, and rows 4, 6, 7
            ' and 8 stay blank. Each dtRep row r appears in grid row r + 1 because grid row 0 is
            ' hidden.
            drNew("Particulars") = AppState.headerText1
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            drNew("Particulars") = AppState.CurrentUser
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            drNew("Particulars") = AppState.ContactInfo
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            drNew("Particulars") = AppState.CurrentModule
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            drNew("Particulars") = "Monthly Sheet: " & cboMonth.Text & ", " & cboYear.Text
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            dtRep.Rows.Add(drNew)
            ' Grid row 8 is dtRep row 7, and grid row 9 is dtRep row 8. These two blank rows later
            ' become the merged two-line column header.
            intHeadRow = 8
            drNew = dtRep.NewRow()
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            dtRep.Rows.Add(drNew)

            ' When ColCnt is 0, ReDim dYearTot(-1) yields an empty array, so the loops over
            ' dYearTot do nothing.
            ReDim dYearTot(ColCnt - 1)
            dvInc = dtInc.DefaultView
            ' Sorting by DayID and then by remark puts each day's lines together and each remark's
            ' lines together within the day. The nested grouping loops below depend on this order.
            dvInc.Sort = "DayID, incomeRemarks"

            ' CurRow is also advanced by hand inside the loops. After each day it is set back by
            ' one, so Next lands on the first row of the following day.
            For CurRow = 0 To dvInc.Count - 1
                drNew = dtRep.NewRow()
                strOldMemNo = CStr(dvInc(CurRow)(0))
                drNew("Particulars") = strOldMemNo
                drNew("IsBold") = 1
                dtRep.Rows.Add(drNew)

                ' One pass per remark group within the current day. The DayID at position 0 is
                ' compared with the day text captured for the bold day row.
                Do While strOldMemNo = dvInc(CurRow)(0)
                    drNew = dtRep.NewRow()
                    ' Remarks other than AP or RP leave Particulars empty, but their amounts are
                    ' still summed into their own row.
                    strOldRemarks = CStr(dvInc(CurRow)(20))
                    If strOldRemarks = "AP" Then
                        drNew("Particulars") = "AP Collection"
                    ElseIf strOldRemarks = "RP" Then
                        drNew("Particulars") = "RP Collection"
                    End If

                    ' Adds up consecutive rows while both the remark and the day stay the same. On
                    ' exit, CurRow points at the first row of the next group, or at dvInc.Count.
                    Do While strOldRemarks = dvInc(CurRow)(20) And strOldMemNo = dvInc(CurRow)(0)
                        dHours += Val(dvInc(CurRow)(3))
                        If Not IsDBNull(dvInc(CurRow)(3)) Then
                            ' Each amount goes through the AppState.AmountFormat format and back
                            ' before it is added. Day and month sums therefore add the figures as
                            ' displayed, not the raw values.
                            dRpAmt += CDbl(Format(Val(dvInc(CurRow)(3)), AppState.AmountFormat))
                        End If
                        If Not IsDBNull(dvInc(CurRow)(4)) Then
                            dIncomeAmt += CDbl(Format(Val(dvInc(CurRow)(4)), AppState.AmountFormat))
                        End If
                        dVatAmt += CDbl(Format(Val(dvInc(CurRow)(6)), AppState.AmountFormat))
                        dDayTotIncAmt += CDbl(Format(Val(dvInc(CurRow)(7)), AppState.AmountFormat))
                        dDayTotGraceAmt += CDbl(Format(Val(dvInc(CurRow)(8)), AppState.AmountFormat))
                        dDayTotDscAmt += CDbl(Format(Val(dvInc(CurRow)(13)), AppState.AmountFormat))
                        ' The OverAmount figure combines positions 9 and 10 before formatting. For
                        ' example, 10 and 2.5 add up to 12.5.
                        dDayTotOverAmt += CDbl(Format(Val(dvInc(CurRow)(9)) + Val(dvInc(CurRow)(10)), AppState.AmountFormat))
                        dDayTotRefund += CDbl(Format(Val(dvInc(CurRow)(11)), AppState.AmountFormat))
                        dDayTotTrans += CDbl(Format(Val(dvInc(CurRow)(15)), AppState.AmountFormat))
                        dDayPaidTrans += CDbl(Format(Val(dvInc(CurRow)(16)) + Val(dvInc(CurRow)(19)) + Val(dvInc(CurRow)(18)), AppState.AmountFormat))
                        CurRow = CurRow + 1
                        ' Stops before dvInc(CurRow) would be read beyond the last row. Both outer
                        ' loops also check CurRow against dvInc.Count.
                        If CurRow >= dvInc.Count Then Exit Do
                    Loop

                    drNew("Hours") = Format(dHours, AppState.AmountFormat)
                    dPaidForAP = 0
                    If AppState.IsCodeExpanded Then
                        Dim objKey(0) As Object
                        Dim intYearIdx As Int32 = 0
                        ' CurRow has already moved past the group, so CurRow - 1 is the group's
                        ' last row, and its DayID is the lookup key.
                        objKey(0) = dvInc(CurRow - 1)(0)
                        Dim drForYr As DataRow = dtDet.Rows.Find(objKey)
                        Dim intCol As Int32 = 0
                        If drForYr IsNot Nothing Then
                            ' intCom is also incremented inside the body, so the loop visits
                            ' columns 1, 3, 5 and so on. With five dtDet columns, it reads column
                            ' 1 with the type named by column 2, then column 3 with the type named
                            ' by column 4, then stops. Each visited column fills one year slot, so
                            ' their count must not exceed ColCnt.
                            For intCom As Int32 = 1 To dtDet.Columns.Count - 1
                                ' Runs one scalar query per visited column per group. The date is
                                ' the selected year and month with the group's DayID as the day,
                                ' and a result of 0, 1 or 2 picks the accumulator below.
                                iComType = CInt(Val(DatabaseModule.QueryString("SELECT dbo.fnGetComType('" & dtDet.Columns(intCom + 1).ToString() & "', '" & DateFormatting.FormatDate(CStr(DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, CInt(dvInc(CurRow - 1)(0)))), False, True, True) & "')")))
                                Select Case iComType
                                    Case 0
                                        dPaidForAP = dPaidForAP + IIf(IsDBNull(drForYr(intCom)), 0, drForYr(intCom))
                                    Case 1
                                        dTotalCms = dTotalCms + IIf(IsDBNull(drForYr(intCom)), 0, drForYr(intCom))
                                    Case 2
                                        dTotalCmsPd = dTotalCmsPd + IIf(IsDBNull(drForYr(intCom)), 0, drForYr(intCom))
                                End Select
                                ' intCol + 2 skips Particulars and Hours, so the nth visited dtDet
                                ' column lands in the nth year column.
                                drNew(intCol + 2) = IIf(IsDBNull(drForYr(intCom)), 0, drForYr(intCom))
                                dYearTot(intYearIdx) = dYearTot(intYearIdx) + IIf(IsDBNull(drForYr(intCom)), 0, drForYr(intCom))
                                intCom = intCom + 1
                                intCol = intCol + 1
                                intYearIdx = intYearIdx + 1
                            Next
                        End If
                    End If

                    ' dAPAmt is zero on entry to each group, so APAmount shows dPaidForAP. Outside
                    ' expanded mode, that value stays 0.
                    dAPAmt += dPaidForAP
                    ' dAddAmt was reset after the previous group, so TotalAmount is AP + RP +
                    ' Income for this group only.
                    dAddAmt = dAddAmt + dAPAmt + dRpAmt + dIncomeAmt
                    drNew("APAmount") = Format(dAPAmt, AppState.AmountFormat)
                    drNew("RPAmount") = Format(dRpAmt, AppState.AmountFormat)
                    drNew("IncomeAmount") = Format(dIncomeAmt, AppState.AmountFormat)
                    drNew("TotalAmount") = Format(dAddAmt, AppState.AmountFormat)
                    drNew("VatAmount") = Format(dVatAmt, AppState.AmountFormat)
                    drNew("IncAmount") = Format(dDayTotIncAmt, AppState.AmountFormat)
                    drNew("GraceAmount") = Format(dDayTotGraceAmt, AppState.AmountFormat)
                    drNew("DiscountAmount") = Format(dDayTotDscAmt, AppState.AmountFormat)
                    drNew("OverAmount") = Format(dDayTotOverAmt, AppState.AmountFormat)
                    drNew("RefundAmount") = Format(dDayTotRefund, AppState.AmountFormat)
                    drNew("PaidTransfer") = Format(dDayPaidTrans, AppState.AmountFormat)
                    drNew("Transfer") = Format(dDayTotTrans, AppState.AmountFormat)
                    ' This reads back the formatted strings. VB adds a numeric string and a Double
                    ' numerically, so the result is OverAmount + RefundAmount + PaidTransfer +
                    ' Transfer. For example, "10.00", "5.00", "3.00" and 2 give 20.
                    drNew("GrandTotal") = Format(Val(drNew("OverAmount")) + Val(drNew("RefundAmount")) + Val(drNew("PaidTransfer") + dDayTotTrans), AppState.AmountFormat)
                    dtRep.Rows.Add(drNew)

                    dTotalHours += dHours
                    ' In expanded mode with year data and an AP group, a zero dPaidForAP falls
                    ' back to dAPAmt. Every other case adds dAPAmt.
                    If AppState.IsCodeExpanded And strOldRemarks = "AP" And dtInYear.Rows.Count > 0 Then
                        If dPaidForAP = 0 Then
                            dPaidForAP = dAPAmt
                        End If
                        dTotalAP += dPaidForAP
                    Else
                        dTotalAP += dAPAmt
                    End If
                    dTotalRP += dRpAmt
                    dTotalIncome += dIncomeAmt
                    ' dGrandTot is taken before the next line adds GrandTotal to dAddAmt. That
                    ' change is wiped by the reset below, so it never reaches the report.
                    dGrandTot += dAddAmt
                    dAddAmt = dAddAmt + drNew("GrandTotal")
                    dTotalVat += dVatAmt
                    dTotalIncAmt += dDayTotIncAmt
                    dTotalGraceAmt += dDayTotGraceAmt
                    dTotalDisc += dDayTotDscAmt
                    dTotalOverAmt += dDayTotOverAmt
                    dTotalRefund += dDayTotRefund
                    dTotalTrans += dDayTotTrans
                    dPaidTrans += dDayPaidTrans

                    ' Clears all per-group sums so the next remark group starts from zero. Month
                    ' totals were already taken above.
                    dHours = 0
                    dAPAmt = 0
                    dVatAmt = 0
                    dDayTotIncAmt = 0
                    dDayTotGraceAmt = 0
                    dDayTotDscAmt = 0
                    dRpAmt = 0
                    dIncomeAmt = 0
                    dAddAmt = 0
                    dTotalCms = 0
                    dTotalCmsPd = 0
                    dDayTotOverAmt = 0
                    dDayTotRefund = 0
                    dDayTotTrans = 0
                    dDayPaidTrans = 0
                    ' Leaves the per-day loop when the view is exhausted, before its condition
                    ' would index dvInc(CurRow) out of range.
                    If CurRow >= dvInc.Count Then Exit Do
                Loop
                ' Undoes the For loop's coming increment, so the next iteration starts at the
                ' first row of the next day instead of skipping it.
                CurRow = CurRow - 1
            Next

            'Total Row
            drNew = dtRep.NewRow()
            dtRep.Rows.Add(drNew)
            drNew = dtRep.NewRow()
            drNew("Particulars") = "Total"
            drNew("Hours") = Format(dTotalHours, AppState.AmountFormat)
            If AppState.IsCodeExpanded Then
                For intYear As Int32 = 0 To dYearTot.Length - 1
                    ' intYear + 2 matches the year-column offset used for the day rows.
                    drNew(intYear + 2) = Format(dYearTot(intYear), AppState.AmountFormat)
                Next
            End If
            drNew("APAmount") = Format(dTotalAP, AppState.AmountFormat)
            drNew("RPAmount") = Format(dTotalRP, AppState.AmountFormat)
            drNew("IncomeAmount") = Format(dTotalIncome, AppState.AmountFormat)
            drNew("TotalAmount") = Format(dGrandTot, AppState.AmountFormat)
            drNew("VatAmount") = Format(dTotalVat, AppState.AmountFormat)
            drNew("IncAmount") = Format(dTotalIncAmt, AppState.AmountFormat)
            drNew("GraceAmount") = Format(dTotalGraceAmt, AppState.AmountFormat)
            drNew("DiscountAmount") = Format(dTotalDisc, AppState.AmountFormat)
            drNew("OverAmount") = Format(dTotalOverAmt, AppState.AmountFormat)
            drNew("RefundAmount") = Format(dTotalRefund, AppState.AmountFormat)
            drNew("Transfer") = Format(dTotalTrans, AppState.AmountFormat)
            drNew("PaidTransfer") = Format(dPaidTrans, AppState.AmountFormat)
            ' The month grand total follows the per-row formula but adds the Double totals
            ' directly, without formatting and re-reading each part.
            drNew("GrandTotal") = Format(dTotalOverAmt + dTotalRefund + dTotalTrans + dPaidTrans, AppState.AmountFormat)
            drNew("IsBold") = 1
            dtRep.Rows.Add(drNew)
            ' Trailing blank row. It becomes the grid's last row, which is merged across all
            ' columns.
            drNew = dtRep.NewRow()
            dtRep.Rows.Add(drNew)

            'NewGrid Initialization
            With flxMonthlySheet
                ' Redraw is off while thousands of cell writes happen and is switched back on
                ' after Refresh at the end.
                .AutoRedraw = False
                .Locked = False
                ' Shrinking to one row and one column drops the previous report's cells before the
                ' grid is resized for the new dtRep.
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New Font("Tahoma", .Font.Size, FontStyle.Regular)
                ' The extra row and column are grid row 0 and column 0, which are hidden, so dtRep
                ' indices map to grid indices plus one.
                .Cols = dtRep.Columns.Count + 1
                .Rows = dtRep.Rows.Count + 1
                For Row As Int32 = 1 To dtRep.Rows.Count
                    For col As Int32 = 1 To dtRep.Columns.Count
                        ' DBNull cells become empty text. Blank header rows and columns with no
                        ' value show as empty.
                        .Cell(Row, col).Text = IIf(IsDBNull(dtRep.Rows(Row - 1).Item(col - 1)), "", dtRep.Rows(Row - 1).Item(col - 1))

                        If col = 1 Then
                            .Cell(Row, col).Font = New Font("Tahoma", .Font.Size, FontStyle.Regular)
                        Else
                            .Cell(Row, col).Font = New Font("Nikosh", AppState.PrimaryFont.Size, FontStyle.Regular)
                        End If
                    Next
                Next

                'Hide first row, first column and the bold flag column
                .Row(0).Visible = False
                .Column(0).Visible = False
                ' The last grid column is IsBold. It is hidden but still read by the bolding loop
                ' at the end.
                .Column(.Cols - 1).Visible = False

                'Merge Total Amount Row Column
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).Merge()

                '7 Fixed (Non Scrolling) Rows
                .FixedRows = 7

                ' Fixed header rows are drawn on white with white borders, so the seven title rows
                ' look like plain text rather than grid cells.
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White


                'Merge Row Header
                .Range(1, 1, 1, .Cols - 2).Merge()
                ' Each title row is merged from column 1 to Cols - 2, which leaves out the hidden
                ' IsBold column.
                .Range(2, 1, 2, .Cols - 2).Merge()
                .Range(3, 1, 3, .Cols - 2).Merge()
                .Range(4, 1, 4, .Cols - 2).Merge()
                .Range(5, 1, 5, .Cols - 2).Merge()
                .Range(6, 1, 6, .Cols - 2).Merge()
                .Range(7, 1, 7, .Cols - 2).Merge()


                'Report Header
                .Row(1).Height = 35
                ' Row 1 gets the large bold title. Rows 2 to 4 and row 6 get the smaller fonts,
                ' and row 5 is blank.
                .Range(1, 1, 1, .Cols - 2).Font = New Font("Nikosh", 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New Font("Nikosh", 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New Font("Nikosh", 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font("Nikosh", 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font("Nikosh", 10, FontStyle.Bold)
                .Range(1, 1, 1, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(2, 1, 2, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(3, 1, 3, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(4, 1, 4, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                .Range(6, 1, 6, .Cols - 2).Alignment = CType(6, FlexCell.AlignmentEnum)
                'Freeze Header
                .FrozenRows = 3

                ' Labels go into grid row 8. Columns 3 to ColCnt + 2 are years, and ColCnt + 3 to
                ' ColCnt + 15 follow the fixed dtRep columns APAmount to GrandTotal. For example,
                ' with ColCnt = 2, APAmount is grid column 5, GrandTotal is 17 and IsBold is 18.
                .Cell(intHeadRow, 1).Text = "ক্রমিক নం"
                .Cell(intHeadRow, 2).Text = "বাংলাদেশ সার্ভেয়ার ম্যাপ কোড - লাইসেন্স নং"
                For intYear = 0 To dtInYear.Rows.Count - 1
                    .Cell(intHeadRow, intYear + 3).Text = dtInYear.Rows(intYear).Item("YearName")
                Next intYear
                ' The labels for the AP, RP and Income columns come from AppState text. The later
                ' amount labels come from msgTxt entries and literals.
                .Cell(intHeadRow, ColCnt + 3).Text = AppState.ExportFileName
                .Cell(intHeadRow, ColCnt + 4).Text = AppState.CodeTitle
                .Cell(intHeadRow, ColCnt + 5).Text = AppState.CodeKey
                .Cell(intHeadRow, ColCnt + 6).Text = msgTxt(796)
                .Cell(intHeadRow, ColCnt + 7).Text = msgTxt(797)
                .Cell(intHeadRow, ColCnt + 8).Text = msgTxt(157) + " ও ভ্যাট"
                .Cell(intHeadRow, ColCnt + 9).Text = "ভ্যাট"
                .Cell(intHeadRow, ColCnt + 10).Text = msgTxt(817)
                .Cell(intHeadRow, ColCnt + 11).Text = "বিশেষ রেয়াত"
                .Cell(intHeadRow, ColCnt + 12).Text = msgTxt(132)
                .Cell(intHeadRow, ColCnt + 13).Text = msgTxt(819)
                .Cell(intHeadRow, ColCnt + 14).Text = msgTxt(106)
                .Cell(intHeadRow, ColCnt + 15).Text = msgTxt(19) + " " + msgTxt(102)

                .Cell(intHeadRow, 1).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, 2).Alignment = CType(10, FlexCell.AlignmentEnum)
                For intYear = 0 To dtInYear.Rows.Count - 1
                    .Cell(intHeadRow, intYear + 3).Alignment = CType(10, FlexCell.AlignmentEnum)
                Next

                .Cell(intHeadRow, ColCnt + 3).Alignment = CType(10, FlexCell.AlignmentEnum)
                ' Both header rows are aligned because each label cell is merged with the row
                ' below.
                .Cell(intHeadRow + 1, ColCnt + 3).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 4).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 4).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 5).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 5).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 6).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 6).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 7).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 7).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 8).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 8).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 9).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 9).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 10).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 11).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 11).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 12).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 13).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 13).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 14).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 14).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow, ColCnt + 15).Alignment = CType(10, FlexCell.AlignmentEnum)
                .Cell(intHeadRow + 1, ColCnt + 15).Alignment = CType(10, FlexCell.AlignmentEnum)

                ' Each column's label spans grid rows 8 and 9, with wrapping, so long captions fit
                ' in two lines.
                .Range(intHeadRow, 1, intHeadRow + 1, 1).Merge()
                .Range(intHeadRow, 1, intHeadRow + 1, 1).WrapText = True
                .Range(intHeadRow, 2, intHeadRow + 1, 2).Merge()
                .Range(intHeadRow, 2, intHeadRow + 1, 2).WrapText = True


                For intYear = 0 To dtInYear.Rows.Count - 1
                    .Range(intHeadRow, intYear + 3, intHeadRow + 1, intYear + 3).Merge()
                    .Range(intHeadRow, intYear + 3, intHeadRow + 1, intYear + 3).WrapText = True
                Next

                .Range(intHeadRow, ColCnt + 3, intHeadRow + 1, ColCnt + 3).Merge()
                .Range(intHeadRow, ColCnt + 3, intHeadRow + 1, ColCnt + 3).WrapText = True
                .Range(intHeadRow, ColCnt + 4, intHeadRow + 1, ColCnt + 4).Merge()
                .Range(intHeadRow, ColCnt + 4, intHeadRow + 1, ColCnt + 4).WrapText = True
                .Range(intHeadRow, ColCnt + 5, intHeadRow + 1, ColCnt + 5).Merge()
                .Range(intHeadRow, ColCnt + 5, intHeadRow + 1, ColCnt + 5).WrapText = True
                .Range(intHeadRow, ColCnt + 6, intHeadRow + 1, ColCnt + 6).Merge()
                .Range(intHeadRow, ColCnt + 6, intHeadRow + 1, ColCnt + 6).WrapText = True
                .Range(intHeadRow, ColCnt + 7, intHeadRow + 1, ColCnt + 7).Merge()
                .Range(intHeadRow, ColCnt + 7, intHeadRow + 1, ColCnt + 7).WrapText = True
                .Range(intHeadRow, ColCnt + 8, intHeadRow + 1, ColCnt + 8).Merge()
                .Range(intHeadRow, ColCnt + 8, intHeadRow + 1, ColCnt + 8).WrapText = True
                .Range(intHeadRow, ColCnt + 9, intHeadRow + 1, ColCnt + 9).Merge()
                .Range(intHeadRow, ColCnt + 9, intHeadRow + 1, ColCnt + 9).WrapText = True
                .Range(intHeadRow, ColCnt + 10, intHeadRow + 1, ColCnt + 10).Merge()
                .Range(intHeadRow, ColCnt + 10, intHeadRow + 1, ColCnt + 10).WrapText = True
                .Range(intHeadRow, ColCnt + 11, intHeadRow + 1, ColCnt + 11).Merge()
                .Range(intHeadRow, ColCnt + 11, intHeadRow + 1, ColCnt + 11).WrapText = True
                .Range(intHeadRow, ColCnt + 12, intHeadRow + 1, ColCnt + 12).Merge()
                .Range(intHeadRow, ColCnt + 12, intHeadRow + 1, ColCnt + 12).WrapText = True
                .Range(intHeadRow, ColCnt + 13, intHeadRow + 1, ColCnt + 13).Merge()
                .Range(intHeadRow, ColCnt + 13, intHeadRow + 1, ColCnt + 13).WrapText = True
                .Range(intHeadRow, ColCnt + 14, intHeadRow + 1, ColCnt + 14).Merge()
                .Range(intHeadRow, ColCnt + 14, intHeadRow + 1, ColCnt + 14).WrapText = True
                .Range(intHeadRow, ColCnt + 15, intHeadRow + 1, ColCnt + 15).Merge()
                .Range(intHeadRow, ColCnt + 15, intHeadRow + 1, ColCnt + 15).WrapText = True

                'Bold Text
                For intCol As Integer = 1 To .Cols - 1
                    ' Both header rows are bolded across every column up to the hidden flag
                    ' column.
                    .Cell(intHeadRow, intCol).Font = New Font("Nikosh", .Font.Size, FontStyle.Bold)
                    .Cell(intHeadRow + 1, intCol).Font = New Font("Nikosh", .Font.Size, FontStyle.Bold)
                Next

                .Column(1).Width = 125
                With .Column(2)
                    .Width = 75
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With

                ' A year column is shown only when its month total is positive. When ColCnt is 0,
                ' this loop does not run.
                For intYear = 3 To ColCnt + 2
                    With .Column(intYear)
                        .Width = 70
                        .Alignment = CType(14, FlexCell.AlignmentEnum)
                        .Visible = IIf(dYearTot(intYear - 3) > 0, True, False)
                    End With

                Next

                ' The AP, RP and Income columns are hidden when their month totals are not
                ' positive.
                With .Column(ColCnt + 3)
                    .Width = 75
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                    .Visible = IIf(dTotalAP > 0, True, False)
                End With
                With .Column(ColCnt + 4)
                    .Width = 90
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                    .Visible = IIf(dTotalRP > 0, True, False)
                End With

                With .Column(ColCnt + 5)
                    .Width = 90
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                    .Visible = IIf(dTotalIncome > 0, True, False)
                End With

                ' TotalAmount is shown if either the RP or the Income month total is positive. The
                ' AP total is not checked here.
                With .Column(ColCnt + 6)
                    .Width = 80
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                    .Visible = IIf(dTotalRP > 0 Or dTotalIncome > 0, True, False)
                End With

                ' The columns from ColCnt + 7 on (VAT through GrandTotal) are always visible,
                ' whatever their totals.
                With .Column(ColCnt + 7)
                    .Width = 90
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With
                With .Column(ColCnt + 8)
                    .Width = 65
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With
                With .Column(ColCnt + 9)
                    .Width = 65
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With

                With .Column(ColCnt + 10)
                    .Width = 75
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With

                With .Column(ColCnt + 11)
                    .Width = 85
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With

                With .Column(ColCnt + 12)
                    .Width = 80
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With

                With .Column(ColCnt + 13)
                    .Width = 85
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With
                With .Column(ColCnt + 14)
                    .Width = 85
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With
                With .Column(ColCnt + 15)
                    .Width = 85
                    .Alignment = CType(14, FlexCell.AlignmentEnum)
                End With


                'Make Bold Row
                For CurRowt As Integer = 1 To .Rows - 1
                    ' The hidden last column holds 1 for day rows and the Total row, so only those
                    ' rows are bolded.
                    If Val(.Cell(CurRowt, .Cols - 1).Text) = 1 Then
                        .Cell(CurRowt, 1).FontBold = True
                        For col As Integer = 0 To .Cols - 1
                            .Cell(CurRowt, col).FontBold = True
                        Next
                    End If
                Next
                ' The grid is locked once the build is complete, so the finished report cannot be
                ' edited in place.
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With
        Catch ex As Exception
            ' Errors are reported through AppState.HandleError and not rethrown, so btnShow_Click
            ' carries on and restores the cursor.
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        Finally
            ' Closes a reader left open when an exception hit mid-read. Closing an already closed
            ' SqlDataReader is allowed.
            If dr IsNot Nothing Then dr.Close()
            dtRep = Nothing
            cmd = Nothing
            dr = Nothing
        End Try
    End Sub
#End Region

#Region "GetProjectWiseTotal"
    ''' <summary>
    ''' Asks the day-wise commission procedure for the amount on one day of the selected month for
    ''' ComID and returns it as a Double. On any error it reports the error and returns 0.
    ''' </summary>
    Private Function GetProjectWiseTotal(ByVal ComID As Integer, ByVal dExpendTo As Double, ByVal intDayID As Integer) As Double
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim dReturn As Double = 0
        Dim htDayParam As Dictionary(Of String, String)
        Dim strQuery As String = ""
        Try
            htDayParam = New Dictionary(Of String, String)() 'Pramater Name, Value
            strQuery = "spShowDayWiseCommision"
            htDayParam.Clear()
            ' The date is built from cboYear.Text, the selected month and intDayID. DateSerial
            ' rolls an out-of-range day into the next month, so day 31 of a 30-day month becomes
            ' the 1st of the next month.
            htDayParam.Add("@ReportDate", DateFormatting.FormatDate(CStr(DateSerial(CInt(Val(cboYear.Text)), cboMonth.SelectedIndex + 1, intDayID)), False, True, True))
            htDayParam.Add("@ComID", CStr(ComID))
            ' Val turns the scalar text into a number. Empty or non-numeric text gives 0.
            dReturn = Val(DatabaseModule.ExecuteScalarString(strQuery, htDayParam))
            Return dReturn
        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
            Return 0
        Finally
            If dr IsNot Nothing Then dr.Close()
            dr = Nothing
            cmd = Nothing
            htDayParam = Nothing
        End Try
    End Function
#End Region

#Region "Event Handlers"

#Region "frmMonthlySheet_Closing"
    ''' <summary>
    ''' Drops the calculator and dtInc when the form closes. dtDet is left as it is.
    ''' </summary>
    Private Sub frmMonthlySheet_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        objSU = Nothing
        dtInc = Nothing
    End Sub
#End Region

#Region "frmMonthlySheet_Load"
    Private Sub frmMonthlySheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The icon is taken from TapeChartForm, so both forms show the same one.
        Icon = CType(My.Forms.TapeChartForm, Form).Icon
        Me.AllowFormChrome = AppState.allowFormChrome
        objSU = New TaxCalculator

        ' Months are added in calendar order. Everywhere else, SelectedIndex + 1 is used as the
        ' month number.
        For intMonth As Integer = 1 To 12
            cboMonth.Items.Add(MonthName(intMonth, False))
        Next
        cboMonth.SelectedIndex = Month(AppState.ReferenceDate) - 1

        Dim clsAn As ComboBoxFiller = New ComboBoxFiller
        clsAn.FillComboBox(cboYear)
        ' The year defaults to the year of AppState.ReferenceDate, just as the month defaults to
        ' its month.
        cboYear.Text = Year(AppState.ReferenceDate)
        clsAn = Nothing
        SalesHelpers.FillQuantityList(cboZoom)
        ' Must run before btnShow_Click, because that handler passes dtInc on and LoadReportMain
        ' sorts dtInc.DefaultView.
        Init_DTInc()

        ' Builds the report for the default month as soon as the form opens.
        btnShow_Click(sender, e)
    End Sub
#End Region

#Region "btnShow_Click"
    ''' <summary>
    ''' Rebuilds the report for the selected month. Rates are loaded first, then the daily report is
    ''' built, then the grid is drawn from dtInc and dtDet, so the three calls must stay in this
    ''' order.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The range is day 1 through DateTime.DaysInMonth, so a 30-day month covers days 1 to
            ' 30.
            objSU.LoadRateTable(DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, 1), DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, DateTime.DaysInMonth(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1)))
            objSU.BuildDailyTaxReport(dtInc, dtDet, DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, 1), DateSerial(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1, DateTime.DaysInMonth(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex + 1)), pbBar)
            LoadReportMain()
        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        End Try
        ' The cursor is restored after the Try block, so it returns to default even when an error
        ' was handled.
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "btnExportToExcel_Click"
    ''' <summary>
    ''' Exports the grid as it is currently drawn to Excel, with a report date made of the month, a
    ''' message separator and the year.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim clsDOC As ReportController = Nothing
        Try
            clsDOC = New ReportController
            With clsDOC
                .ReportDate = cboMonth.Text & msgTxt(756) & cboYear.Text
                .ReportName = msgTxt(761)
                .ReportKind = 2
                .ExportGridToExcel(flxMonthlySheet)
            End With
        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        Finally
            clsDOC = Nothing
        End Try
    End Sub
#End Region

#Region "btnExportToHtml_Click"
    ''' <summary>
    ''' Exports the grid to HTML, the same way as the Excel export but with its own message texts.
    ''' </summary>
    Private Sub btnExportToHtml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click
        Dim clsDOC As ReportController = Nothing
        Try
            clsDOC = New ReportController
            With clsDOC
                .ReportDate = cboMonth.Text & msgTxt(760) & cboYear.Text
                .ReportName = msgTxt(764)
                .ReportKind = 2
                .ExportGridToHtml(flxMonthlySheet)
            End With
        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        Finally
            clsDOC = Nothing
        End Try
    End Sub
#End Region

#Region "btnExportToPDF_Click"
    ''' <summary>
    ''' Sends the grid to PDF output with 2-unit margins on every side, passing False and a fixed
    ''' scale of 100 to PrintOrExportGrid.
    ''' </summary>
    Private Sub btnExportToPDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim clsDOC As ReportController
        Try
            clsDOC = New ReportController
            With clsDOC
                .ReportKind = 2
                .ReportName = msgTxt(767)
                .ReportDate = cboMonth.Text & msgTxt(759) & cboYear.Text
                .ReportSubtitle = msgTxt(691) & cboMonth.Text & msgTxt(765) & cboYear.Text

                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 2
                .RightMargin = 2

                .PrintOrExportGrid(flxMonthlySheet, False, 100)
            End With
        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        Finally
            clsDOC = Nothing
        End Try
    End Sub
#End Region

#Region "btnPrint_Click"
    ''' <summary>
    ''' Prints the grid with the same header text and margins as the PDF handler, but passes True
    ''' and the zoom chosen in cboZoom.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim clsDOC As ReportController
        Try
            clsDOC = New ReportController
            With clsDOC
                .ReportKind = 2
                .ReportName = msgTxt(767)
                .ReportDate = cboMonth.Text & msgTxt(759) & cboYear.Text
                .ReportSubtitle = msgTxt(691) & cboMonth.Text & msgTxt(765) & cboYear.Text

                .BottomMargin = 2
                .TopMargin = 2
                .LeftMargin = 2
                .RightMargin = 2

                ' CInt on non-numeric zoom text throws, and the Catch block reports it, so nothing
                ' is printed.
                .PrintOrExportGrid(flxMonthlySheet, True, CInt(cboZoom.Text))
            End With
        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        Finally
            clsDOC = Nothing
        End Try
    End Sub
#End Region

#End Region

#Region "Commission Calculation"
    ''' <summary>
    ''' Splits a paid amount for the posting day into four ByRef parts. dSP and dSurveyorAmt are
    ''' fixed tiers from the division table. The rest is shared between dBMDCAmt and dCompnAmt in
    ''' proportion to the year's two percentages.
    ''' </summary>
    Private Sub GetBlendCommission(ByVal strReceiptNo As String, ByVal dPaidposting As Double, ByRef dCompnAmt As Double, ByRef dBMDCAmt As Double, ByRef dSurveyorAmt As Double, ByRef dSP As Double, ByVal dPostingDate As Integer)
        Dim cmd As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim strComn As String = ""
        Dim strTemp As String = ""
        Dim PaidAmt As Double = dPaidposting
        Dim dPostAMT As Date
        Try

            ' All four outputs start at zero, so a failing query leaves zeros rather than the
            ' caller's old values.
            dCompnAmt = 0
            dBMDCAmt = 0
            dSurveyorAmt = 0
            dSP = 0
            ' dPostingDate is a day number. It is combined with the selected year and month into
            ' the posting date that picks the commission year.
            dPostAMT = DateSerial(CInt(cboYear.SelectedValue), cboMonth.SelectedIndex + 1, dPostingDate)

            ' The inner SELECT finds the YearID whose PDateFrom to PDateTo range contains the
            ' posting date. The outer SELECT reads that year's thresholds and fixed amounts.
            strComn = "SELECT IsNewData, NonTransferComnUptoAmt, ISNULL(NonTransferComnAmt,0) NonTransferComnAmt, NonTransferSPPer, "
            strComn = strComn & "NonTransferSPUptoAmt, ISNULL(NonTransferSPAmt,0) NonTransferSPAmt "
            strComn = strComn & "FROM tbFNYearWiseDivisionCommission "
            strComn = strComn & "WHERE YearID = (SELECT YearID FROM tbFNYearWiseDivisionCommission "
            strComn = strComn & "WHERE PDateFrom <= @PostingDate AND PDateTo >= @PostingDate) "
            strComn = strComn & "AND DivisionID = @DivisionID "

            strTemp = "SELECT ISNULL(BMDCPer,0) BMDCPer, ISNULL(CompnPer,0) CompnPer "
            strTemp = strTemp & "FROM tbFNYearWiseCommission "
            strTemp = strTemp & "WHERE YearID = (SELECT YearID FROM tbFNYearWiseCommission "
            strTemp = strTemp & "WHERE PDateFrom <= @PostingDate AND PDateTo >= @PostingDate) "
            strTemp = strTemp & "AND IsActive = 1 "

            cmd = New SqlCommand()

            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strComn
                .Parameters.AddWithValue("@PostingDate", DateFormatting.FormatDate(CStr(dPostAMT.Date), False, True, True))
                dr = .ExecuteReader()
            End With

            If dr.HasRows Then
                dr.Read()

                ' First tier: above the threshold, a fixed dSP is taken, otherwise the whole
                ' amount. For example, paid 1000 with threshold 500 and amount 200 gives dSP 200
                ' and leaves 800.
                If PaidAmt > Val(dr.Item("NonTransferComnUptoAmt")) Then
                    dSP = Val(dr.Item("NonTransferComnAmt"))
                    PaidAmt = PaidAmt - dSP
                Else
                    dSP = PaidAmt
                    PaidAmt = 0
                End If

                ' Second tier works on what is left. Continuing the example, threshold 300 and
                ' amount 100 give dSurveyorAmt 100 and leave 700. When the table has no row, both
                ' tiers stay 0.
                If PaidAmt > 0 Then
                    If PaidAmt > Val(dr.Item("NonTransferSPUptoAmt")) Then
                        dSurveyorAmt = Val(dr.Item("NonTransferSPAmt"))
                        PaidAmt = PaidAmt - dSurveyorAmt
                    Else
                        dSurveyorAmt = PaidAmt
                        PaidAmt = 0
                    End If
                End If

            End If
            dr.Close()

            If strTemp <> "" Then
                cmd = New SqlCommand()
                With cmd
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = strTemp
                    .Parameters.AddWithValue("@PostingDate", DateFormatting.FormatDate(CStr(dPostAMT.Date), False, True, True))
                    dr = .ExecuteReader()
                End With

                If dr.HasRows Then
                    dr.Read()
                    ' For now the outputs hold the year's BMDC and Compn percentages. They are
                    ' replaced by amounts below.
                    dBMDCAmt = Val(dr.Item("BMDCPer"))
                    dCompnAmt = Val(dr.Item("CompnPer"))
                End If
                dr.Close()
            End If

            ' dPaidposting is ByVal, so subtracting the two tiers changes only the local copy, not
            ' the caller's value.
            dPaidposting -= dSP + dSurveyorAmt
            ' With a positive remainder and a positive sum of percentages, BMDC takes its
            ' proportional share. For example, 700 with 30 and 70 gives 700 × 30 / 100 = 210.
            If dPaidposting > 0 And dBMDCAmt + dCompnAmt > 0 Then
                dBMDCAmt = CDbl(Format(dPaidposting * dBMDCAmt / (dCompnAmt + dBMDCAmt), AppState.AmountFormat))
            Else
                dBMDCAmt = 0
            End If
            ' Compn takes the remainder minus BMDC, so the two always add up to the formatted
            ' remainder. In the example that is 490, and when BMDC is 0 Compn takes the whole
            ' remainder.
            dCompnAmt = CDbl(Format(dPaidposting - dBMDCAmt, AppState.AmountFormat))

        Catch ex As Exception
            AppState.HandleError(FormID & fnCurrentMethod, ex.Message, "")
        Finally
            ' Closes any reader left open when an exception interrupted either query.
            If dr IsNot Nothing Then dr.Close()
            dr = Nothing
            cmd = Nothing
        End Try
    End Sub
#End Region

End Class
