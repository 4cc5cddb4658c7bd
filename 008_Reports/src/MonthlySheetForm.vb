' Builds a monthly summary sheet in a FlexCell grid from two sources: the table a report builder
' fills for the chosen month and year, and attendance rows read from f_getUsrAtnd. On load the
' month and year pickers are preset from the reference date, the source table is created, and the
' Show handler runs once. Show refills the source table, reloads attendance and then rebuilds the
' grid, in that order. PopulateGrid groups the source rows, writes per-group and grand totals into
' an intermediate table, copies it into the grid and formats it. The export and print buttons pass
' the finished grid to ReportController.
#Region "Imported Namespace"
Imports System.Data.SqlClient
Imports FlexCell
#End Region

Public Class MonthlySheetForm
#Region "Variables Declaration"
    Private ReportName As String = "Monthly Sheet"
    Private Rptclass As TaxCalculator
    ''' <summary>
    ''' Created once on load and passed to ReportBuilder2 on every Show. PopulateGrid reads its rows
    ''' by column position, not by name.
    ''' </summary>
    Private FullTable As DataTable
    ''' <summary>
    ''' Replaced on every Get_Attd call and read only through Get_dum's row filter.
    ''' </summary>
    Private AttdTable As DataTable
#End Region

#Region "Private Sub"

    ''' <summary>
    ''' Only slNo is typed (Int16); every other column takes the DataTable default type.
    ''' PopulateGrid reads these by index 0 to 20, so adding or reordering columns here shifts every
    ''' value it sums.
    ''' </summary>
    Private Sub CreateFullTable()
        FullTable = New DataTable
        With FullTable.Columns
            .Add("slNo", GetType(Int16))
            .Add("dID")
            .Add("dMon")
            .Add("dPrn")
            .Add("dArn")
            .Add("dAsid")
            .Add("dM2TSl")
            .Add("dM4TSl")
            .Add("dOGnd")
            .Add("dfDep")
            .Add("dfWDep")
            .Add("dfEDep")
            .Add("dhDfDep")
            .Add("dM2TDep")
            .Add("dM4TDep")
            .Add("dfLWDep")
            .Add("dINCash")
            .Add("dOINC")
            .Add("dOIWINC")
            .Add("dWSU")
            .Add("AttType")
            .Add("dSU")
        End With

    End Sub

    ''' <summary>
    ''' Builds monthTable from FullTable in three parts: nine header rows, then one label row per
    ''' group followed by one row per run of equal attendance type, then a Sub Total row. It then
    ''' copies monthTable into flxMonthlySheet and formats it. Supplier columns are added only when
    ''' AppState.IsCodeExpanded is set. Any exception is passed to HandleError and leaves the grid
    ''' partly drawn.
    ''' </summary>
    Private Sub PopulateGrid()
        Dim TTLs, TCors, TDUCs, OtSup, TOpBl, TDeps, TM4TDep, GTotOP, TDfhs, dMinDt, dCDBl, dClErn, dM4TSl, dOpBl, dNumRcr, dM4TDep1, dM2TSl, dOthE As Double
        Dim nAttTypeCols As Integer = 0
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim Do1, Do2, TTotRCR, TNote, dTotRCR, OAs, TASs, dTR, dArn, dAsid As Double
        Dim nrows As DataRow
        ''Declarations ---------------------AttType-----
        Dim dtSuppInfo As DataTable = Nothing
        Dim dm2TSupp As DataTable
        Dim monthTable As DataTable
        Dim dview As DataView
        Dim k As Integer
        Dim lk As Integer
        Dim Suppl As String
        Dim Sql_str1 As String = ""
        Dim CurrAttd As String = ""
        Suppl = ""
        dTR = 0
        dArn = 0
        dAsid = 0
        OAs = 0
        TASs = 0
        dTotRCR = 0
        TTotRCR = 0
        lk = 0
        Do1 = 0
        Do2 = 0
        TNote = 0
        Try
            monthTable = New DataTable
            dtSuppInfo = New DataTable
            dm2TSupp = New DataTable
            ' slNo and dPrn come first so that the supplier columns added below sit at indexes 2
            ' to nAttTypeCols+1. The code later writes to them with nrows(j + 2).
            With monthTable.Columns
                .Add("slNo")
                .Add("dPrn")
            End With
            ' With this flag off, dtSuppInfo stays empty, nAttTypeCols stays 0, no reader is
            ' opened, and no supplier columns exist.
            If AppState.IsCodeExpanded Then
                Dim suppKey(0) As DataColumn
                With dtSuppInfo.Columns
                    .Add("dID")
                    .Add("dName")
                End With
                suppKey(0) = dtSuppInfo.Columns("dID")
                dtSuppInfo.PrimaryKey = suppKey

                Dim bankInfo(2) As DataColumn
                With dm2TSupp.Columns
                    .Add("dMon")
                    .Add("dYear")
                    .Add("dID")
                    .Add("dBnk")
                End With
                bankInfo(0) = dm2TSupp.Columns("dMon")
                bankInfo(1) = dm2TSupp.Columns("dYear")
                bankInfo(2) = dm2TSupp.Columns("dID")
                ' The key is dMon, dYear and dID. A second reader row with the same three throws a
                ' ConstraintException, the Catch below takes it, and no sheet is built.
                dm2TSupp.PrimaryKey = bankInfo

                Sql_str1 = "select * from f_getSupplInfo(@dMonth, @dyear)"
                cmd = New SqlClient.SqlCommand
                With cmd
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = Sql_str1
                    ' The month is the combo index plus one, so January is 1. The year is Val of
                    ' the combo text.
                    .Parameters.AddWithValue("dMonth", (cboMonth.SelectedIndex + 1))
                    .Parameters.AddWithValue("dyear", Val(cboYear.Text))
                    dr = .ExecuteReader
                End With
                If dr.HasRows Then
                    While dr.Read
                        Dim key = dr.Item("dID")
                        ' A dID can come back on several reader rows. Only its first row adds a
                        ' column, named by dName, and a dtSuppInfo row, so column order follows
                        ' first appearance in the reader.
                        If dtSuppInfo.Rows.Find(key) Is Nothing Then
                            monthTable.Columns.Add(dr.Item("dName"))
                            Dim row As DataRow = dtSuppInfo.NewRow()
                            row("dID") = dr.Item("dID")
                            row("dName") = dr.Item("dName")
                            dtSuppInfo.Rows.Add(row)
                            ' Counts the distinct suppliers, which equals the number of dynamic
                            ' columns. Every later grid column offset is based on this count.
                            nAttTypeCols = nAttTypeCols + 1
                        End If
                        Dim row2 As DataRow = dm2TSupp.NewRow()
                        row2("dMon") = dr.Item("dMon")
                        row2("dYear") = dr.Item("dYear")
                        row2("dID") = dr.Item("dID")
                        row2("dBnk") = dr.Item("dBnk")
                        dm2TSupp.Rows.Add(row2)

                    End While
                End If
                ' The reader is closed here on success. On an exception, the Finally block closes
                ' it instead.
                dr.Close()
            End If
            ' These fixed columns always follow the supplier columns. The last one, dWNur, is a
            ' flag: a value of 1 marks a row to be bolded, and the column is hidden in the grid.
            With monthTable.Columns
                .Add("dM4TSl")
                .Add("dArn")
                .Add("dAsid")
                .Add("dRCRPass")
                .Add("OGnd")
                .Add("dRPass")
                .Add("dfDep")
                .Add("dfWDep")
                .Add("dfEDep")
                .Add("dhDfDep")
                .Add("dM2TDep")
                .Add("dRRetPass")
                .Add("dM4TDep")
                .Add("dGT")
                .Add("dWNur")
            End With
            ''Headers rows
            nrows = monthTable.NewRow()
            ' Nine rows are added before any data: four AppState texts, a blank row, the month and
            ' year, and three blank rows. They become grid rows 1 to 9.
            nrows("slNo") = AppState.headerText1
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            nrows("slNo") = AppState.CurrentUser
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            nrows("slNo") = AppState.ContactInfo
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            nrows("slNo") = AppState.CurrentModule
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            nrows("slNo") = "" & cboMonth.Text & "" & cboYear.Text
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            monthTable.Rows.Add(nrows)
            ' k is the grid row of the two-row column header. Grid row r shows monthTable row r-1,
            ' so grid rows 8 and 9 are the last two blank rows added here.
            k = 8
            nrows = monthTable.NewRow()
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            monthTable.Rows.Add(nrows)
            ' Holds one running total per supplier column. With no suppliers the bound is -1,
            ' which gives an empty array, so the loops over it do nothing.
            Dim TotalPerSupp(nAttTypeCols - 1) As Double

            ' The view is sorted on dID, but the grouping below compares column 0 of each row. A
            ' group is therefore a run of adjacent rows with the same column-0 value.
            dview = FullTable.DefaultView
            dview.Sort = "dID"
            ' The loops below move i forward themselves. The For statement only starts each new
            ' group, and the i = i - 1 step at the end of the group offsets its increment.
            For i = 0 To dview.Count - 1
                nrows = monthTable.NewRow()
                Suppl = dview(i).Item(0) ''dSupp
                nrows("slNo") = Suppl
                ' Sets the bold flag for the group's label row.
                nrows("dWNur") = 1
                monthTable.Rows.Add(nrows)
                Do While Suppl = dview(i).Item(0) ''dSupp 
                    nrows = monthTable.NewRow()
                    ' Column 20 is the attendance type. Each run of adjacent rows with the same
                    ' type in the group produces one output row. A type that appears again after a
                    ' different type produces a second row.
                    CurrAttd = dview(i).Item(20) ''WithHold

                    ' Only these two types get a short label. Every other run row leaves slNo
                    ' empty.
                    If CurrAttd = "Withheld" Then
                        nrows("slNo") = "W"
                    ElseIf CurrAttd = "Earlier Withheld" Then
                        nrows("slNo") = "EW"
                    End If

                    ' Sums one run and stops when the type or the group changes or the rows run
                    ' out. Columns 3 and 4 skip DBNull values; the other columns are passed
                    ' straight to Val.
                    Do While CurrAttd = dview(i).Item(20) And Suppl = dview(i).Item(0)
                        ' Each value is formatted with numberFormat and converted back to Double
                        ' before it is added, so any rounding in that format applies per row
                        ' rather than to the total.
                        dM2TSl += Format(Val(dview(i).Item(1)), AppState.numberFormat)
                        dM4TSl += Format(Val(dview(i).Item(2)), AppState.numberFormat)
                        If Not IsDBNull(dview(i).Item(3)) Then
                            dArn += Format(Val(dview(i).Item(3)), AppState.numberFormat)
                        End If
                        If Not IsDBNull(dview(i).Item(4)) Then
                            dAsid += Format(Val(dview(i).Item(4)), AppState.numberFormat)
                        End If
                        ' This one column is rounded with a fixed pattern instead of
                        ' AppState.numberFormat.
                        dOpBl += Format(Val(dview(i).Item(6)), "#.#0")
                        dNumRcr += Format(Val(dview(i).Item(7)), AppState.numberFormat)
                        dOthE += Format(Val(dview(i).Item(8)), AppState.numberFormat)
                        dClErn += Format(Val(dview(i).Item(13)), AppState.numberFormat)
                        ' Two source columns are added together before formatting and feed both
                        ' dhDfDep and dGT.
                        dCDBl += Format(Val(dview(i).Item(9)) + Val(dview(i).Item(10)), AppState.numberFormat)
                        dMinDt += Format(Val(dview(i).Item(11)), AppState.numberFormat)
                        dTR += Format(Val(dview(i).Item(15)), AppState.numberFormat)
                        ' Columns 16, 19 and 18 combine into the single dM4TDep figure.
                        dM4TDep1 += Format(Val(dview(i).Item(16)) + Val(dview(i).Item(19)) + Val(dview(i).Item(18)), AppState.numberFormat)

                        ' Moves to the next source row. At the end of the view, the loop exits
                        ' before dview(i) could be read past its last index.
                        i = i + 1
                        If i >= dview.Count Then
                            Exit Do
                        End If
                    Loop

                    dTotRCR = dTotRCR + dM4TSl + dArn + dAsid
                    nrows("dPrn") = Format(dM2TSl, AppState.numberFormat)
                    Dim totalAsidOp As Double = 0
                    ' Only "Asid OP" rows in expanded mode get per-supplier cells. The value of
                    ' each cell comes from the attendance table, not from FullTable.
                    If AppState.IsCodeExpanded AndAlso CurrAttd = "Asid OP" Then
                        For j = 0 To dtSuppInfo.Rows.Count - 1
                            ' The group key Suppl is passed through Val as the day of the month.
                            ' Get_dum returns the dor value for that supplier on that date, or 0
                            ' if there is none.
                            nrows(j + 2) = Format(Get_dum(dtSuppInfo.Rows(j).Item("dID"), 0, Val(Suppl)), AppState.numberFormat)
                            ' dBnk is looked up by the supplier's dID among the rows returned by
                            ' f_getSupplInfo. Only suppliers with dBnk 0 count toward totalAsidOp.
                            lk = dm2TSupp.Select("dID = '" & dtSuppInfo.Rows(j).Item("dID").ToString() & "'")(0).Item("dBnk")
                            If lk = 0 Then
                                totalAsidOp = totalAsidOp + nrows(j + 2)
                            ElseIf lk = 1 Then
                                Do1 = Do1 + nrows(j + 2)
                            ElseIf lk = 2 Then
                                Do2 = Do2 + nrows(j + 2)
                            End If

                            ' These totals fill the Sub Total row and decide which supplier
                            ' columns stay visible.
                            TotalPerSupp(j) = TotalPerSupp(j) + nrows(j + 2)
                        Next
                    End If
                    nrows("dM4TSl") = Format(dM4TSl, AppState.numberFormat)
                    nrows("dArn") = Format(dArn, AppState.numberFormat)
                    nrows("dAsid") = Format(dAsid, AppState.numberFormat)
                    nrows("dRCRPass") = Format(dTotRCR, AppState.numberFormat)
                    nrows("OGnd") = Format(dOpBl, AppState.numberFormat)
                    nrows("dRPass") = Format(dTotRCR + dM2TSl, AppState.numberFormat)
                    nrows("dfDep") = Format(dNumRcr, AppState.numberFormat)
                    nrows("dfWDep") = Format(dOthE, AppState.numberFormat)
                    nrows("dfEDep") = Format(dClErn, AppState.numberFormat)
                    nrows("dhDfDep") = Format(dCDBl, AppState.numberFormat)
                    nrows("dM2TDep") = Format(dMinDt, AppState.numberFormat)
                    nrows("dM4TDep") = Format(dM4TDep1, AppState.numberFormat)
                    ' Only "SU" runs show their column-15 total. Every other run shows zero here,
                    ' and only "SU" runs add to TNote.
                    If CurrAttd = "SU" Then
                        nrows("dRRetPass") = Format(dTR, AppState.numberFormat)
                    Else
                        nrows("dRRetPass") = Format(0, AppState.numberFormat)
                    End If
                    ' The row total adds three of the derived figures: the column 9+10 sum, column
                    ' 11, and the column 16+19+18 sum.
                    nrows("dGT") = Format(dCDBl + dMinDt + dM4TDep1, AppState.numberFormat)
                    monthTable.Rows.Add(nrows)
                    ' Grand totals are collected here, after the row is written, for the Sub Total
                    ' row.
                    GTotOP += dM2TSl
                    ' For "Asid OP" in expanded mode, the figure counted is the sum of the
                    ' supplier cells whose dBnk is 0. Example: cells of 4 and 6 with dBnk 0 add 10
                    ' to OtSup. If no cell qualifies, or they sum to 0, the run's dM4TSl is used
                    ' instead.
                    If AppState.IsCodeExpanded And CurrAttd = "Asid OP" And dtSuppInfo.Rows.Count > 0 Then
                        If totalAsidOp = 0 Then
                            totalAsidOp = dM4TSl
                        End If
                        OtSup += totalAsidOp
                    Else
                        OtSup += dM4TSl
                    End If
                    OAs += dArn
                    TASs += dAsid
                    TTotRCR += dTotRCR
                    dTotRCR = dTotRCR + nrows("dRCRPass")
                    TOpBl += dOpBl
                    TDeps += dNumRcr
                    TDfhs += dOthE
                    TDUCs += dClErn
                    TCors += dCDBl
                    TTLs += dMinDt
                    If CurrAttd = "SU" Then
                        TNote += dTR
                    End If
                    TM4TDep += dM4TDep1
                    ' Every per-run accumulator is zeroed so that the next run starts clean.
                    dM2TSl = 0
                    dM4TSl = 0
                    dOpBl = 0
                    dNumRcr = 0
                    dOthE = 0
                    dClErn = 0
                    dArn = 0
                    dAsid = 0
                    dTotRCR = 0
                    Do1 = 0
                    Do2 = 0
                    dCDBl = 0
                    dMinDt = 0
                    dTR = 0
                    dM4TDep1 = 0
                    ' Leaves the group loop at the end of the view. Without this, the loop
                    ' condition would read dview(i) one past the last row.
                    If i >= dview.Count Then
                        Exit Do
                    End If
                Loop
                ' i now points at the first row of the next group. Stepping back one lets the
                ' For's Next land on it. Example: keys A, A, B leave i = 2 after group A; it
                ' becomes 1, and Next makes it 2.
                i = i - 1
            Next
            ' A blank row separates the data from the Sub Total row that follows.
            nrows = monthTable.NewRow()
            monthTable.Rows.Add(nrows)
            nrows = monthTable.NewRow()
            nrows("slNo") = "Sub Total"
            nrows("dPrn") = Format(GTotOP, AppState.numberFormat)

            ' Supplier totals go to the same column positions (o + 2) as the per-run supplier
            ' cells.
            If AppState.IsCodeExpanded Then
                For o = 0 To TotalPerSupp.Length - 1
                    nrows(o + 2) = Format(TotalPerSupp(o), AppState.numberFormat)
                Next
            End If
            nrows("dM4TSl") = Format(OtSup, AppState.numberFormat)
            nrows("dArn") = Format(OAs, AppState.numberFormat)
            nrows("dAsid") = Format(TASs, AppState.numberFormat)
            nrows("dRCRPass") = Format(TTotRCR, AppState.numberFormat)
            nrows("OGnd") = Format(TOpBl, AppState.numberFormat)
            ' Mirrors dRPass per row: the dM2TSl grand total plus the dRCRPass grand total.
            nrows("dRPass") = Format(GTotOP + TTotRCR, AppState.numberFormat)
            nrows("dfDep") = Format(TDeps, AppState.numberFormat)
            nrows("dfWDep") = Format(TDfhs, AppState.numberFormat)
            nrows("dfEDep") = Format(TDUCs, AppState.numberFormat)
            nrows("dhDfDep") = Format(TCors, AppState.numberFormat)
            nrows("dM2TDep") = Format(TTLs, AppState.numberFormat)
            nrows("dRRetPass") = Format(TNote, AppState.numberFormat)
            nrows("dM4TDep") = Format(TM4TDep, AppState.numberFormat)
            nrows("dGT") = Format(TCors + TTLs + TM4TDep, AppState.numberFormat)
            ' Bolds the Sub Total row through the same flag column as the group label rows.
            nrows("dWNur") = 1
            monthTable.Rows.Add(nrows)
            ' This trailing blank row becomes the last grid row, which is merged across all
            ' columns below.
            nrows = monthTable.NewRow()
            monthTable.Rows.Add(nrows)
            ' Redraw stays off while thousands of cells may be set. It is turned back on at the
            ' end of the With block, but only on the success path.
            flxMonthlySheet.AutoRedraw = False
            With flxMonthlySheet
                .Locked = False
                ' Shrinking to one row and one column clears any earlier sheet before the grid is
                ' resized for this one.
                .Rows = 1
                .Cols = 1
                .NullText = ""
                .BackColorBkg = Color.White
                .GridColor = AppState.BorderColorPrimary
                .AllowUserReorderColumn = False
                .AllowUserResizing = FlexCell.ResizeEnum.None
                .Font = New Font("Arial Unicode MS", .Font.Size, FontStyle.Regular)
                ' One extra row and column are added because the grid's row 0 and column 0 are
                ' hidden. monthTable cell (r-1, c-1) maps to grid cell (r, c).
                .Cols = monthTable.Columns.Count + 1
                .Rows = monthTable.Rows.Count + 1
                For r = 1 To monthTable.Rows.Count
                    For c = 1 To monthTable.Columns.Count
                        ' DBNull cells become empty text. All other values are shown as they were
                        ' formatted into monthTable.
                        .Cell(r, c).Text = IIf(IsDBNull(monthTable.Rows(r - 1)(c - 1)), "", monthTable.Rows(r - 1)(c - 1))
                        If c = 1 Then
                            .Cell(r, c).Font = New Font("Latha", .Font.Size, FontStyle.Regular)
                        Else
                            .Cell(r, c).Font = New Font(AppState.PrimaryFont.Name, AppState.PrimaryFont.Size, FontStyle.Regular)
                        End If
                    Next
                Next

                .Row(0).Visible = False
                .Column(0).Visible = False
                ' The last grid column is the dWNur flag column. It stays in the grid only so that
                ' the bold pass below can read it.
                .Column(.Cols - 1).Visible = False
                .Range(.Rows - 1, 1, .Rows - 1, .Cols - 1).Merge()

                ''FORMATTING-------------
                .FixedRows = 7
                .CellBorderColorFixed = Color.White
                .BackColorFixed = Color.White
                .BackColorFixedSel = Color.White

                ' The seven title rows are merged up to Cols-2, which leaves out the hidden flag
                ' column.
                .Range(1, 1, 1, .Cols - 2).Merge()
                .Range(2, 1, 2, .Cols - 2).Merge()
                .Range(3, 1, 3, .Cols - 2).Merge()
                .Range(4, 1, 4, .Cols - 2).Merge()
                .Range(5, 1, 5, .Cols - 2).Merge()
                .Range(6, 1, 6, .Cols - 2).Merge()
                .Range(7, 1, 7, .Cols - 2).Merge()
                .Row(1).Height = 35
                .Range(1, 1, 1, .Cols - 2).Font = New Font("Bookman Old Style", 15, FontStyle.Bold)
                .Range(2, 1, 2, .Cols - 2).Font = New Font("Arial Unicode MS", 10, FontStyle.Regular)
                .Range(3, 1, 3, .Cols - 2).Font = New Font("Arial Unicode MS", 10, FontStyle.Regular)
                .Range(4, 1, 4, .Cols - 2).Font = New Font("Arial Unicode MS", 10, FontStyle.Regular)
                .Range(6, 1, 6, .Cols - 2).Font = New Font("Latha", 10, FontStyle.Bold)

                .Range(1, 1, 1, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(2, 1, 2, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(3, 1, 3, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(4, 1, 4, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
                .Range(6, 1, 6, .Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter

                ' Keeps the first three rows in view while scrolling.
                .FrozenRows = 3
                ''Headers
                .Cell(k, 1).Text = ""
                .Cell(k, 2).Text = ""
                ' Supplier names head grid columns 3 to nAttTypeCols+2. Grid column nAttTypeCols+3
                ' onward hold dM4TSl, dArn, dAsid and so on, in monthTable order, up to dGT at
                ' nAttTypeCols+16.
                For n = 0 To dtSuppInfo.Rows.Count - 1
                    .Cell(k, n + 3).Text = dtSuppInfo.Rows(n).Item("dName")
                Next
                .Cell(k, nAttTypeCols + 3).Text = AppState.ExportFileName
                .Cell(k, nAttTypeCols + 4).Text = AppState.CodeTitle
                .Cell(k, nAttTypeCols + 5).Text = AppState.CodeKey
                .Cell(k, nAttTypeCols + 6).Text = ""
                .Cell(k, nAttTypeCols + 7).Text = ""
                .Cell(k, nAttTypeCols + 8).Text = ""
                .Cell(k, nAttTypeCols + 9).Text = ""
                .Cell(k, nAttTypeCols + 10).Text = ""
                .Cell(k, nAttTypeCols + 11).Text = ""
                .Cell(k, nAttTypeCols + 12).Text = ""
                .Cell(k, nAttTypeCols + 13).Text = " "
                .Cell(k, nAttTypeCols + 14).Text = ""
                .Cell(k, nAttTypeCols + 15).Text = " "
                .Cell(k, nAttTypeCols + 16).Text = " "
                .Cell(k, 1).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, 2).Alignment = AlignmentEnum.CenterCenter
                For n = 0 To dtSuppInfo.Rows.Count - 1
                    .Cell(k, n + 3).Alignment = AlignmentEnum.CenterCenter
                Next
                .Cell(k, nAttTypeCols + 3).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 3).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 4).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 4).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 5).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 5).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 6).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 6).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 7).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 7).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 8).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 8).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 9).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 9).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 10).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 11).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 11).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 12).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 13).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 13).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 14).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 14).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 15).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 15).Alignment = AlignmentEnum.CenterCenter
                .Cell(k, nAttTypeCols + 16).Alignment = AlignmentEnum.CenterCenter
                .Cell(k + 1, nAttTypeCols + 16).Alignment = AlignmentEnum.CenterCenter
                ' Each header cell is merged with the row below it, so the header spans grid rows
                ' k and k+1.
                .Range(k, 1, k + 1, 1).Merge()
                .Range(k, 1, k + 1, 1).WrapText = True
                .Range(k, 2, k + 1, 2).Merge()
                .Range(k, 2, k + 1, 2).WrapText = True
                For n = 0 To dtSuppInfo.Rows.Count - 1
                    .Range(k, n + 3, k + 1, n + 3).Merge()
                    .Range(k, n + 3, k + 1, n + 3).WrapText = True
                Next
                .Range(k, nAttTypeCols + 3, k + 1, nAttTypeCols + 3).Merge()
                .Range(k, nAttTypeCols + 3, k + 1, nAttTypeCols + 3).WrapText = True

                .Range(k, nAttTypeCols + 4, k + 1, nAttTypeCols + 4).Merge()
                .Range(k, nAttTypeCols + 4, k + 1, nAttTypeCols + 4).WrapText = True

                .Range(k, nAttTypeCols + 5, k + 1, nAttTypeCols + 5).Merge()
                .Range(k, nAttTypeCols + 5, k + 1, nAttTypeCols + 5).WrapText = True

                .Range(k, nAttTypeCols + 6, k + 1, nAttTypeCols + 6).Merge()
                .Range(k, nAttTypeCols + 6, k + 1, nAttTypeCols + 6).WrapText = True

                .Range(k, nAttTypeCols + 7, k + 1, nAttTypeCols + 7).Merge()
                .Range(k, nAttTypeCols + 7, k + 1, nAttTypeCols + 7).WrapText = True

                .Range(k, nAttTypeCols + 8, k + 1, nAttTypeCols + 8).Merge()
                .Range(k, nAttTypeCols + 8, k + 1, nAttTypeCols + 8).WrapText = True

                .Range(k, nAttTypeCols + 9, k + 1, nAttTypeCols + 9).Merge()
                .Range(k, nAttTypeCols + 9, k + 1, nAttTypeCols + 9).WrapText = True

                .Range(k, nAttTypeCols + 10, k + 1, nAttTypeCols + 10).Merge()
                .Range(k, nAttTypeCols + 10, k + 1, nAttTypeCols + 10).WrapText = True

                .Range(k, nAttTypeCols + 11, k + 1, nAttTypeCols + 11).Merge()
                .Range(k, nAttTypeCols + 11, k + 1, nAttTypeCols + 11).WrapText = True

                .Range(k, nAttTypeCols + 12, k + 1, nAttTypeCols + 12).Merge()
                .Range(k, nAttTypeCols + 12, k + 1, nAttTypeCols + 12).WrapText = True

                .Range(k, nAttTypeCols + 13, k + 1, nAttTypeCols + 13).Merge()
                .Range(k, nAttTypeCols + 13, k + 1, nAttTypeCols + 13).WrapText = True

                .Range(k, nAttTypeCols + 14, k + 1, nAttTypeCols + 14).Merge()
                .Range(k, nAttTypeCols + 14, k + 1, nAttTypeCols + 14).WrapText = True

                .Range(k, nAttTypeCols + 15, k + 1, nAttTypeCols + 15).Merge()
                .Range(k, nAttTypeCols + 15, k + 1, nAttTypeCols + 15).WrapText = True

                .Range(k, nAttTypeCols + 16, k + 1, nAttTypeCols + 16).Merge()
                .Range(k, nAttTypeCols + 16, k + 1, nAttTypeCols + 16).WrapText = True
                ' Sets bold for both header rows across every grid column, including the hidden
                ' flag column.
                For n = 1 To .Cols - 1
                    .Cell(k, n).Font = New Font("Arial Unicode MS", .Font.Size, FontStyle.Bold)
                    .Cell(k + 1, n).Font = New Font("Arial Unicode MS", .Font.Size, FontStyle.Bold)
                Next
                ''Column Widths--------------------
                .Column(1).Width = 125
                With .Column(2)
                    .Width = 75
                    .Alignment = AlignmentEnum.RightCenter
                End With
                ' A supplier column is shown only if its Sub Total is positive, so a supplier with
                ' no positive total disappears.
                For n = 3 To nAttTypeCols + 2
                    With .Column(n)
                        .Width = 70
                        .Alignment = AlignmentEnum.RightCenter
                        .Visible = IIf(TotalPerSupp(n - 3) > 0, True, False)
                    End With
                Next
                ' The dM4TSl column is shown only when its total is positive and supplier columns
                ' are not in use. In expanded mode the supplier columns carry that breakdown
                ' instead.
                With .Column(nAttTypeCols + 3)
                    .Width = 75
                    .Alignment = AlignmentEnum.RightCenter
                    .Visible = IIf(OtSup > 0 And Not AppState.IsCodeExpanded, True, False)
                End With
                With .Column(nAttTypeCols + 4)
                    .Width = 90
                    .Alignment = AlignmentEnum.RightCenter
                    .Visible = IIf(OAs > 0, True, False)

                End With
                With .Column(nAttTypeCols + 5)
                    .Width = 90
                    .Alignment = AlignmentEnum.RightCenter
                    .Visible = IIf(TASs > 0, True, False)
                End With
                ' dRCRPass visibility: with supplier columns, it is shown only when there are two
                ' or more suppliers; with none, it is shown when any of the three totals that feed
                ' it is positive. Example: expanded mode with one supplier hides it.
                With .Column(nAttTypeCols + 6)
                    .Width = 80
                    .Alignment = AlignmentEnum.RightCenter
                    If nAttTypeCols > 0 Then
                        .Visible = IIf(nAttTypeCols > 1, True, False)
                    Else
                        .Visible = IIf(OtSup > 0 Or OAs > 0 Or TASs > 0, True, False)
                    End If
                End With
                With .Column(nAttTypeCols + 7)
                    .Width = 90
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 8)
                    .Width = 90
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 9)
                    .Width = 65
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 10)
                    .Width = 75
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 11)
                    .Width = 85
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 12)
                    .Width = 80
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 13)
                    .Width = 85
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 14)
                    .Width = 85
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 15)
                    .Width = 85
                    .Alignment = AlignmentEnum.RightCenter
                End With
                With .Column(nAttTypeCols + 16)
                    .Width = 85
                    .Alignment = AlignmentEnum.RightCenter
                End With

                ' Reads the hidden flag column. Rows holding 1, which are the group label rows and
                ' the Sub Total row, are bolded in every column.
                For r = 1 To .Rows - 1
                    If Val(.Cell(r, .Cols - 1).Text) = 1 Then
                        .Cell(r, 1).FontBold = True
                        For c = 0 To .Cols - 1
                            .Cell(r, c).FontBold = True
                        Next
                    End If
                Next
                ' The dRPass and dGT columns are bold in every row.
                For r = 1 To .Rows - 1
                    .Cell(r, nAttTypeCols + 8).FontBold = True
                    .Cell(r, nAttTypeCols + 16).FontBold = True

                Next
                ' Locking after the formatting keeps users from editing the finished sheet.
                .Locked = True
                .Refresh()
                .AutoRedraw = True
            End With
        Catch ex As Exception
            ' The error goes to HandleError under the report name, and the grid keeps whatever was
            ' drawn before the failure.
            AppState.HandleError(ReportName & "Populate**", ex.Message, "")
        Finally
            ' This also closes the reader when an exception left it open after ExecuteReader.
            If dr IsNot Nothing Then
                dr.Close()
            End If
            monthTable = Nothing
            cmd = Nothing
            dr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the dor value of the first AttdTable row matching supplier dSup on day dDay of the
    ''' selected month and year. It returns 0 when there is no match or on any error.
    ''' </summary>
    Private Function Get_dum(ByVal dSup As Int32, ByVal dnur As Double, ByVal dDay As Int32) As Double
        Dim porder As Double = 0
        Dim dDict As Dictionary(Of String, String) = Nothing
        Dim Dict As DataView = Nothing
        Dim sNur As Double
        Dim sdorder As String = ""
        Try
            dDict = New Dictionary(Of String, String)
            Dict = AttdTable.DefaultView
            With Dict
                ' DateSerial rolls an out-of-range day into an adjacent month; for example, day 0
                ' gives the last day of the previous month. The date text comes from
                ' DateFormatting.FormatDate.
                .RowFilter = "dsid = " & dSup & " AND dda = " & DateFormatting.FormatDate(DateSerial(Val(cboYear.Text), cboMonth.SelectedIndex + 1, dDay), False, True, True) & ""
            End With
            ' Only the first matching row is used, even if the filter matches more than one.
            If Dict.Count > 0 Then
                porder = (Val(Dict(0)("dor")))
            Else
                porder = 0
            End If
            sNur = porder
            Return sNur
        Catch ex As Exception
            AppState.HandleError(ReportName & "Get_dum**", ex.Message, "")
            Return 0
        Finally
            dDict = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reloads AttdTable for the selected month and year. If the query fails, AttdTable is left as
    ''' a new table with no columns, so every Get_dum filter then fails in its own Catch and returns
    ''' 0.
    ''' </summary>
    Private Sub Get_Attd()
        Dim Sql_str As String = ""
        Dim Scmd As SqlClient.SqlDataAdapter
        Dim AttdCmd As SqlClient.SqlCommand = Nothing
        Try
            AttdTable = New DataTable
            ' The month is the combo index plus one. CInt of the year text throws on non-numeric
            ' input, which lands in the Catch.
            Sql_str = "select dsid,dda,dor,dattn,dcom from f_getUsrAtnd(" & (cboMonth.SelectedIndex + 1) & "," & CInt(cboYear.Text) & ") "
            Scmd = New SqlClient.SqlDataAdapter(Sql_str, AppState.DbConnection)
            Scmd.Fill(AttdTable)

        Catch ex As Exception
            AppState.HandleError(ReportName & "Get_Attd**", ex.Message, "")
        Finally
            Scmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Releases the report objects when the form closes.
    ''' </summary>
    Private Sub MonthlySheetForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Rptclass = Nothing
        FullTable = Nothing
    End Sub
    ''' <summary>
    ''' Sets up the form, then builds the sheet at once for the reference date's month and year.
    ''' </summary>
    Private Sub MonthlySheetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
        AllowFormChrome = AppState.allowFormChrome
        Rptclass = New TaxCalculator
        Dim loopvar As Integer
        For loopvar = 1 To 12
            cboMonth.Items.Add(MonthName(loopvar))
        Next
        ' The month items are added in calendar order, so index Month(...) - 1 selects that month.
        cboMonth.SelectedIndex = Month(AppState.ReferenceDate) - 1
        Dim l_objFunction = New ComboBoxFiller
        l_objFunction.FillComboBox(cboYear)
        cboYear.Text = Year(AppState.ReferenceDate)
        l_objFunction = Nothing
        ' FullTable must exist before the Show handler runs, because GenerateReport and
        ' PopulateGrid both use it.
        CreateFullTable()
        SalesHelpers.FillQuantityList(cboZoom)
        ' Calls the Show handler directly, so the sheet is built before the form is first shown.
        btnShow_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The order matters: GenerateReport fills FullTable, Get_Attd loads the table Get_dum reads,
    ''' and only then can PopulateGrid run. The cursor is restored whether or not an error occurs,
    ''' because the Catch handles every exception.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim blogic = New ReportBuilder2
            blogic.GenerateReport(FullTable, DateSerial(Val(cboYear.Text), cboMonth.SelectedIndex + 1, 1), "M"c)
            blogic = Nothing
            Get_Attd()
            PopulateGrid()
        Catch ex As Exception
            AppState.HandleError(ReportName & "btnShow**", ex.Message, "")
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Exports the grid as currently drawn, including hidden rows and columns as the grid presents
    ''' them, through ReportController with report kind 2.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim exp As ReportController = Nothing
        Try
            exp = New ReportController
            With exp
                .ReportKind = 2
                ' ReportDate is built as month name, underscore, year, matching the other export
                ' handlers.
                .ReportDate = cboMonth.Text & "_" & cboYear.Text
                .ReportName = ReportName
                .ExportGridToExcel(flxMonthlySheet)
            End With
        Catch ex As Exception
            AppState.HandleError(ReportName & "btnExportToExcel_Click**", ex.Message, "")
        Finally
            exp = Nothing
        End Try
    End Sub

    Private Sub btnExportToHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click
        Dim exp As ReportController = Nothing
        Try
            exp = New ReportController
            With exp
                .ReportKind = 2
                .ReportName = ReportName
                .ReportDate = cboMonth.Text & "_" & cboYear.Text
                .ReportSubtitle = "Monthly Sheet Report for the " & cboMonth.Text & "_" & cboYear.Text
                .ExportGridToHtml(flxMonthlySheet)
            End With
        Catch ex As Exception
            AppState.HandleError(ReportName & "btnExportToHtml_Click**", ex.Message, "")
        Finally
            exp = Nothing
        End Try
    End Sub
    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim exp As ReportController = Nothing
        Try
            exp = New ReportController
            With exp
                .ReportKind = 2
                .ReportName = ReportName
                .ReportDate = cboMonth.Text & "_" & cboYear.Text
                .ReportSubtitle = "Monthly Sheet Report for the " & cboMonth.Text & "_" & cboYear.Text
                ' False selects export rather than printing. The zoom is CInt of the zoom combo
                ' text, so non-numeric text throws and goes to the Catch.
                .PrintOrExportGrid(flxMonthlySheet, False, CInt(cboZoom.Text))
            End With
        Catch ex As Exception
            AppState.HandleError(ReportName & "btnExportToPDF_Click**", ex.Message, "")
        Finally
            exp = Nothing
        End Try
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim exp As ReportController = Nothing
        Try
            exp = New ReportController
            With exp
                .ReportDate = cboMonth.Text & "_" & cboYear.Text
                .ReportName = ReportName
                .ReportKind = 2
                .ReportSubtitle = "Monthly Sheet Report for the " & cboMonth.Text & "_" & cboYear.Text
                ' The same call as the PDF export, but with True, which selects printing.
                .PrintOrExportGrid(flxMonthlySheet, True, CInt(cboZoom.Text))
            End With
        Catch ex As Exception
            AppState.HandleError(ReportName & "btnPrint_Click**", ex.Message, "")
        Finally
            exp = Nothing
        End Try
    End Sub

#End Region
End Class
