' Builds a daily tax sheet for the date picked in a date picker. It queries SQL Server for tax
' headers and amounts, merges them into one in-memory DataTable, and renders that table into a
' FlexCell grid that ReportController can export to Excel, HTML or PDF, or print. btnShow_Click
' drives every refresh, and the Load handler calls it once so the sheet appears as soon as the
' form opens. The steps share form fields rather than passing values: the three abIsL flags, the
' cycle totals and the two dictionaries built in LoadTaxHeader decide which SQL is added, which
' column each amount lands in and which grid columns stay visible. The step order
' CreateReportTable, LoadTaxHeader, LoadTemporaryData, SearchReportData, SearchNumberTaxType,
' LoadReportDataGridFormat matters, because each step reads what the earlier ones left in those
' fields. Each step catches its own exceptions and hands them to AppState.HandleError, so a failed
' step leaves the later steps working on partial data.
Imports System.Data.SqlClient
Imports FlexCell
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Public Class DailyTaxSheetForm

#Region "Fields and Constants"
    ''' <summary>
    ''' Prefix joined to each error-code constant passed to AppState.HandleError, so every error
    ''' logged from this form carries the same leading text.
    ''' </summary>
    Private asFunctionName As String = "RCS21Rp"
    ''' <summary>
    ''' Holds the single gsRpt21Temporary table. CreateReportTable replaces it on each Show, so
    ''' earlier results are dropped rather than merged with the new ones.
    ''' </summary>
    Private aoRptDataSet As DataSet
    ''' <summary>
    ''' Maps a tax key, read from gsRCS10Col in LoadTaxHeader, to its header label. Keys -1, -2 and
    ''' -3 carry AppState text. The grid header loop looks labels up here using the keys of
    ''' adLeadgeBalanceNumber.
    ''' </summary>
    Private aoDicOrder As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Set in LoadTaxHeader from the last row of its first query. A value above zero, with abIsL4
    ''' false, lets LoadTemporaryData append the LGR1 columns and lets LoadTaxHeader give key -2 a
    ''' grid column.
    ''' </summary>
    Private anTotalLeadgeCycleMonth As Double
    ''' <summary>
    ''' Set from gsFIXLOF in LoadTaxHeader. A value above zero, with abIsL3 false, makes
    ''' LoadTemporaryData append the LGR0 columns. Key -1 gets its column whatever this total is.
    ''' </summary>
    Private anTotalLeadgeCycleDay As Double
    ''' <summary>
    ''' Read from gsYRLGR. A value above zero, with abIsL5 false, appends the LGR2 columns and gives
    ''' key -3 a grid column.
    ''' </summary>
    Private anTotalLeadgeCycleYear As Double
    ''' <summary>
    ''' Highest grid column index kept visible, apart from column 12. It starts at 3, LoadTaxHeader
    ''' resets it to the last tax column and SearchReportData can raise it. When LoadTaxHeader finds
    ''' no tax rows, the value from the previous Show is kept.
    ''' </summary>
    Private anMaxTaxShowColumn As Integer = 3
    ''' <summary>
    ''' Text built in SearchNumberTaxType from the report date. It is shown in one of the header
    ''' rows and passed as the subtitle for PDF export and printing.
    ''' </summary>
    Private asLeadgeCycleMonth As String = ""
    Private asDateValue As String = ""
    Private aoReport As ReportDocument
    Private aoCRV As New CrystalReportViewer
    Private aoTaxAuthority As ReportController
    ''' <summary>
    ''' Rows filled by LoadTemporaryData and read only by the merge loop in SearchReportData.
    ''' </summary>
    Private aoDtTempData As DataTable
    ''' <summary>
    ''' Maps a tax sequence key to the grid column, stored as a string, that receives that tax's
    ''' amounts. Tax rows take columns from 3 upward in query order, and keys -1 to -3 follow when
    ''' allowed.
    ''' </summary>
    Private adLeadgeBalanceNumber As Dictionary(Of Integer, String) 'Use with Day, Month, Year
    ''' <summary>
    ''' Set by btnShow_Click when TAREGCODE0 has matching rows of TAXTYPE 0 (abIsL3), of TAXTYPE 1
    ''' joined to RPRULRC (abIsL4) or of TAXTYPE 2 (abIsL5). A false flag is what lets the extra SQL
    ''' and the -1 to -3 columns in.
    ''' </summary>
    Private abIsL3 As Boolean
    Private abIsL4 As Boolean
    Private abIsL5 As Boolean

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Runs once when the form opens. It copies the icon from the tape chart form, takes the chrome
    ''' setting from app state, limits the picker to the range from AppState.LastClosedDate to
    ''' AppState.ReferenceDate, and renders the sheet at once.
    ''' </summary>
    Private Sub DailyTaxSheetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = CType(My.Forms.TapeChartForm, Form).Icon
            Me.AllowFormChrome = AppState.allowFormChrome

            aoTaxAuthority = New ReportController

            ' The HTML button is hidden, so its click handler cannot be reached from the button
            ' while this holds.
            btnExportToHtml.Visible = False
            dtpDaily.MinDate = AppState.LastClosedDate
            dtpDaily.MaxDate = AppState.ReferenceDate
            dtpDaily.Value = AppState.ReferenceDate.Date

            ' Calls the Show handler directly, so the sheet is built for the default date without
            ' a click. Any error in it is handled inside btnShow_Click, not by this catch.
            btnShow_Click(sender, e)
        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsRPT00018, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Drops the form's references to the dataset, the report objects and the controller when the
    ''' form closes. No Dispose call is made here.
    ''' </summary>
    Private Sub DailyTaxSheetForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        aoRptDataSet = Nothing
        aoReport = Nothing
        aoCRV = Nothing
        aoTaxAuthority = Nothing
    End Sub

#End Region

#Region "Support Functions"

    ''' <summary>
    ''' Fills aoDtTempData with per-tax amounts for the picked date from one UNION query, whose
    ''' three parts are tagged Rps '3', '4' and '5'. SearchReportData later copies the Col fields of
    ''' these rows into the report table. The table is created before the query runs, so on any
    ''' failure it is left empty and the merge in SearchReportData simply has nothing to add.
    ''' </summary>
    Private Sub LoadTemporaryData()
        Dim loCommand As SqlDataAdapter = Nothing
        Dim loParams As Dictionary(Of String, String) = Nothing
        Dim lsSql As String = ""
        Dim lsSql2 As String = ""
        Try
            loParams = New Dictionary(Of String, String)
            aoDtTempData = New DataTable

            ' Part '3' takes taxableamt from rpreg joined to rprgcd. Part '4' groups rprmhd rows,
            ' putting Sum(LGR0..LGR2) in Col0 to Col2 and Sum(FIXLn * LGRn) in Col4 to Col6. Part
            ' '5' takes amounts from RPTXAM joined to RpReg combined with RpPhyCred. All three
            ' parts apply the same TAREGCODE0 filters: the date must fall inside effdate and
            ' enddate unless enddate is null. UNION removes exactly matching rows before the outer
            ' query sums AMOUNT per group.
            lsSql = "SELECT Rps,Tro,Col,Rpg,Rpn,Tax,TAREGCODE0,isnull(sum(AMOUNT),0)AMOUNT,COL0,COL1,COL2,COL4,COL5,COL6,COL7,COL8,COL9,COL10,COL11" & _
                    " FROM(SELECT Rps,Tro,Col,Rpg,Rpn,Tax,TAREGCODE0,AMOUNT,""Col0""= 0.0,""Col1""= 0.0,""Col2""= 0.0,""Col4""= 0.0,""Col5""= 0.0,""Col6""= 0.0,""Col7""= 0.0,""Col8""= 0.0,""Col9""= 0.0,""Col10""= 0.0,""Col11""= 0.0" & _
                    " FROM(SELECT '3' as Rps,a.Rpt as Tro,a.REGCODE as Col,Rpg,Rpn,Tax,TAREGCODE0,taxableamt as AMOUNT" & _
                    " from rpreg a " & _
                    "inner Join rprgcd b on a.regcode=b.regcode and a.ratecode=b.ratecode " & _
                    "Inner JOIN TAREGCODE0 c on a.REGCODE = c.REGCODE " & _
                    "WHERE TAREGCODE0.tax = @Tax " & _
                    "and TAREGCODE0.taxtype = 0 " & _
                    "and TAREGCODE0.dorpt between 7 and 11 " & _
                    "and TAREGCODE0.scode <> 2680 " & _
                    "and a.Rpt<=TAREGCODE0.dorpt " & _
                    "and(TAREGCODE0.enddate is null OR(cast(@Datecheck as datetime) between TAREGCODE0.effdate AND TAREGCODE0.enddate))" & _
                    ") a " & _
                    "Union " & _
                    "SELECT '4' as Rps,Tro,Col,Rpg,Rpn,Tax,TAREGCODE0,0 as AMOUNT" & _
                    ",""Col0""= Sum(LGR0)" & _
                    ",""Col1""= Sum(LGR1)" & _
                    ",""Col2""= Sum(LGR2)" & _
                    ",""Col4""= Sum(FIXL0 * LGR0)" & _
                    ",""Col5""= Sum(FIXL1 * LGR1)" & _
                    ",""Col6""= Sum(FIXL2 * LGR2)" & _
                    ",""Col7""= 0" & _
                    ",""Col8""= 0" & _
                    ",""Col9""= 0" & _
                    ",""Col10""= 0" & _
                    ",""Col11""= 0" & _
                    " FROM( " & _
                    "SELECT a.Rpt as Tro,a.REGCODE as Col,Rpg,Rpn,b.ULRC as Tax,TAREGCODE0,taxableamt" & _
                    " from rprmhd a " & _
                    "Inner Join RPULRC b on a.ULRD = b.ULRD and a.Ulrc = b.Ulrc " & _
                    "Inner JOIN TAREGCODE0 c on a.REGCODE = c.REGCODE " & _
                    "INNER JOIN RPRULRC e on a.ratecode = e.ratecode And a.regcode = e.regcode And a.Ulrc = e.ulrc " & _
                    "WHERE TAREGCODE0.tax = @Tax " & _
                    "and TAREGCODE0.taxtype = 0 " & _
                    "and TAREGCODE0.dorpt between 7 and 11 " & _
                    "and TAREGCODE0.scode <> 2680 " & _
                    "and a.Rpt<=TAREGCODE0.dorpt " & _
                    "and e.lgr<>0 " & _
                    "and(TAREGCODE0.enddate is null OR(cast(@Datecheck as datetime) between TAREGCODE0.effdate AND TAREGCODE0.enddate))" & _
                    ") b " & _
                    "GROUP BY Tro,Col,Rpg,Rpn,Tax,TAREGCODE0" & _
                    ") a" & _
                    " Union " & _
                    "SELECT '5' as Rps,RPTXAM.RPT as Tro,RPTXAM.REGCODE as Col,Rpg,Rpn,Tax,TAREGCODE0,amount *(1.0) as AMOUNT" & _
                    ",""Col0""= 0.0" & _
                    ",""Col1""= 0.0" & _
                    ",""Col2""= 0.0" & _
                    ",""Col4""= 0.0" & _
                    ",""Col5""= 0.0" & _
                    ",""Col6""= 0.0" & _
                    " FROM RPTXAM left outer Join (Select * From RpReg Union " & _
                    "Select *, 0 as Rpc From RpPhyCred) as rpreg ON RPTXAM.REGCODE = rpreg.REGCODE  And RPTXAM.rpt = rpreg.rpt and RPTXAM.rpg = rpreg.rpg" & _
                    " AND TAXTYPE=0" & _
                    " inner join TAREGCODE0 on rpreg.REGCODE=TAREGCODE0.REGCODE " & _
                    "WHERE Tax = @Tax " & _
                    "and TAREGCODE0.taxtype = 0 " & _
                    "and TAREGCODE0.dorpt between 7 and 11 " & _
                    "and TAREGCODE0.scode <> 2680 " & _
                    "and rpreg.Rpt<=TAREGCODE0.dorpt " & _
                    "and(TAREGCODE0.enddate is null OR(cast(@Datecheck as datetime) between TAREGCODE0.effdate AND TAREGCODE0.enddate))" & _
                    ") e " & _
                    "GROUP BY Rps,Tro,Col,Rpg,Rpn,Tax,Amount,TAREGCODE0"
            ' Each pair of column names is appended only when its total from LoadTaxHeader is
            ' above zero and its flag is false. The matching AppState text is appended right after
            ' it, as it stands.
            If anTotalLeadgeCycleDay > 0 And Not abIsL3 Then
                lsSql = lsSql & ",LGR0,FIXL0"
                lsSql = lsSql & "" & AppState.ExportFileName & ""
            End If
            If anTotalLeadgeCycleMonth > 0 And Not abIsL4 Then
                lsSql = lsSql & ",LGR1,FIXL1"
                lsSql = lsSql & "" & AppState.CodeTitle & ""
            End If
            If anTotalLeadgeCycleYear > 0 And Not abIsL5 Then
                lsSql = lsSql & ",LGR2,FIXL2"
                lsSql = lsSql & "" & AppState.CodeKey & ""
            End If

            loCommand = New SqlDataAdapter
            loCommand.SelectCommand = New SqlCommand(lsSql, AppState.DbConnection)
            With loCommand.SelectCommand.Parameters
                .Clear()
                ' @Datecheck takes the picker value formatted by DateFormatting.FormatDate with
                ' the same options used for asDateValue in btnShow_Click.
                .AddWithValue("@Datecheck", DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True))
            End With

            ' Fill opens the connection itself only if it is closed and then returns it to that
            ' state, so an open AppState.DbConnection stays open.
            loCommand.Fill(aoDtTempData)
            loCommand.Dispose()

        Catch ex As SqlException
            ' SQL errors pass the statement text to the handler along with the message; other
            ' errors pass an empty string.
            AppState.HandleError(asFunctionName & gcsSQL005, ex.Message, lsSql)
        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsSQL006, ex.Message, "")
        Finally
            If loParams IsNot Nothing Then loParams = Nothing
            If loCommand IsNot Nothing Then
                loCommand.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the base rows of the report table from gcsSQL001, optionally extended by gcsSQL002. It
    ''' then pours each aoDtTempData row into the column that adLeadgeBalanceNumber assigns to its
    ''' tax. Finally it turns empty amount cells into 0 and sums columns 2 to 11 into column 12. It
    ''' must run after LoadTaxHeader and LoadTemporaryData, whose dictionaries and rows it reads.
    ''' Any exception ends the method in its single catch, leaving the remaining rows unmerged and
    ''' the totals not computed.
    ''' </summary>
    Private Sub SearchReportData()


        Dim lsSQLQuery As String = ""
        Dim loParams As Dictionary(Of String, String) = Nothing
        Dim loCommand As SqlCommand = Nothing
        Dim loReader As SqlDataReader = Nothing
        Dim loRow As DataRow

        Try

            loParams = New Dictionary(Of String, String)

            'Get data from SQL Server
            lsSQLQuery = gcsSQL001
            loParams.Clear()
            ' This dictionary serves only the probe query below. The real command binds @Datecheck
            ' again itself.
            loParams.Add("@Datecheck", DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True))

            ' gcsSQL002 is added with UNION only when the probe finds no rows and at least one
            ' flag is false. If the probe finds rows, or all three flags are true, gcsSQL001 runs
            ' alone. VB's And does not short-circuit, so the probe query runs whatever the flags
            ' are.
            If Not DatabaseModule.QueryHasRowsWithParameters(lsSQLQuery, loParams) And (Not abIsL3 Or Not abIsL4 Or Not abIsL5) Then
                lsSQLQuery = lsSQLQuery & " UNION "
                lsSQLQuery = lsSQLQuery & gcsSQL002
            End If

            'Initial Command
            loCommand = New SqlCommand
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSQLQuery
                .Parameters.Clear()
                .Parameters.AddWithValue("@Datecheck", DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True))
                ' The reader keeps the connection busy until the finally block closes it.
                loReader = .ExecuteReader()
            End With

            'Exec the reader
            If loReader.HasRows Then
                ' Existing rows are cleared only when the query returns rows. Otherwise the table
                ' stays as CreateReportTable left it, which is empty on a normal Show.
                aoRptDataSet.Tables(gsRpt21Temporary).Rows.Clear()

                'Loop for getting data from data reader
                While loReader.Read()
                    'Declare the datarow for add data to data table after insert source

                    loRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow()

                    'Assign data source to data table
                    loRow(gsKeyName) = loReader(gsKeyName)
                    loRow(gsRegCode) = loReader(gsRegCode)
                    ' The amount is stored as text formatted with AppState.AmountFormat. The
                    ' column was added without a type, so it holds strings, and every later sum
                    ' reads it back with Val.
                    loRow(gsAmountField) = Format$(Val(loReader(gsAmountField)), AppState.AmountFormat)
                    loRow(gsNotice) = loReader(gsNotice)

                    ' Rows.Add enforces the gsKeyName primary key. Two result rows with the same
                    ' key raise a constraint error, which ends the method in the catch.
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows.Add(loRow)
                End While
            End If

            'Merge the record which have same Registration Code
            'Scan row at Report Cash data table
            For lnSource = 0 To aoDtTempData.Rows.Count - 1

                ' Find looks the row up by the gsKeyName primary key. If no report row has that
                ' key it returns Nothing, and the assignment below then throws, ending the merge
                ' in the catch. The gsRCS10Col value must also be a key of adLeadgeBalanceNumber,
                ' or the lookup throws in the same way.
                loRow = aoRptDataSet.Tables(gsRpt21Temporary).Rows.Find(aoDtTempData.Rows(lnSource).Item(gsKeyName))

                'Find the highest column of the tax sequence
                If CDbl(adLeadgeBalanceNumber(CInt(aoDtTempData.Rows(lnSource).Item(gsRCS10Col)))) > anMaxTaxShowColumn Then
                    ' Raises the visible-column limit when a tax maps past it. For example, a tax
                    ' mapped to "7" while the limit is 5 makes 7 the new limit, so
                    ' LoadReportDataGridFormat keeps columns up to 7.
                    anMaxTaxShowColumn = CInt(adLeadgeBalanceNumber(CInt(aoDtTempData.Rows(lnSource).Item(gsRCS10Col))))
                End If

                'Check the sequence Code and Put amount to value 
                Dim asIndex As String = adLeadgeBalanceNumber(CInt(aoDtTempData.Rows(lnSource).Item(gsRCS10Col)))
                ' asIndex is a string compared with Integer Case values, so VB converts it and "6"
                ' matches Case 6. Positions 3 to 5 take Col0 to Col2, and positions 6 to 11 take
                ' Col4 to Col9, skipping Col3. Any other position leaves the row unchanged.
                Select Case asIndex

                    Case 3
                        loRow(3) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col0)

                    Case 4
                        loRow(4) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col1)

                    Case 5
                        loRow(5) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col2)

                    Case 6
                        loRow(6) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col4)

                    Case 7
                        loRow(7) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col5)

                    Case 8
                        loRow(8) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col6)
                    Case 9
                        loRow(9) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col7)
                    Case 10
                        loRow(10) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col8)
                    Case 11
                        loRow(11) = aoDtTempData.Rows(lnSource).Item(gsRCS21Col9)
                End Select
                ' Commits the edits after each source row, so the table holds no pending changes
                ' when the totals loop starts.
                aoRptDataSet.Tables(gsRpt21Temporary).AcceptChanges()
            Next

            ' Use FOR Loop'
            For lnRowIndex As Integer = 0 To aoRptDataSet.Tables(gsRpt21Temporary).Rows.Count - 1
                'Check value equal NULL
                If IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(12)) = True Then
                    ' Column 12 is gsAmountField, which collects the row total. It is set to 0
                    ' before anything is added to it, so Val always reads a value.
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(12) = 0
                End If

                ' With the fourteen columns from CreateReportTable the upper bound is 14 - 3 = 11,
                ' so indexes 2 to 11 are added into column 12 and column 13, gsNotice, is left
                ' out. For example, column 12 at 0 with 100 in column 3 and 50 in column 4 ends as
                ' 150 in AmountFormat.
                For lnColIn As Integer = 2 To (aoRptDataSet.Tables(gsRpt21Temporary).Columns.Count - 3)

                    'Check Null Value
                    If IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(lnColIn)) = False Then
                        ' Values are kept as strings made with Format$ and the format in
                        ' AppState.AmountFormat, then read back with Val. Val stops at the first
                        ' character it cannot read, so each total depends on that format staying
                        ' readable by Val.
                        aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(12) = Format$(Val(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(12)) + _
                                                                                                    Val(Format$(Val(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(lnColIn)), AppState.AmountFormat)), AppState.AmountFormat)
                    End If

                    ' These null checks run inside the column loop. After the first pass columns 3
                    ' to 11 hold 0 instead of nulls, so every later Val in the loop reads a value.
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(3) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(3)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(3))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(4) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(4)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(4))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(5) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(5)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(5))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(6) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(6)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(6))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(7) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(7)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(7))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(8) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(8)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(8))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(9) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(9)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(9))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(10) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(10)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(10))
                    aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(11) = IIf(IsDBNull(aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(11)) = True, 0, aoRptDataSet.Tables(gsRpt21Temporary).Rows(lnRowIndex).Item(11))

                Next 'End For in 
            Next 'End For out


        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsSQL004, ex.Message, "")
        Finally
            ' Closing the reader frees the shared connection for the next command. The finally
            ' block does this on both success and failure.
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If

            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If

            If loParams IsNot Nothing Then loParams = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds the two dictionaries that give each tax a grid column and a header label. It also
    ''' reads the three cycle totals that LoadTemporaryData and the -2 and -3 columns depend on. Tax
    ''' columns are numbered from 3 in the order of the second query, and then keys -1, -2 and -3
    ''' take the next numbers when their flag and total allow.
    ''' </summary>
    Private Sub LoadTaxHeader()
        Dim loCommand As SqlCommand = Nothing
        Dim loReader As SqlDataReader = Nothing
        Dim lsSql As String = ""
        ' Next free grid column. Columns 0 to 2 belong to the group code, the key name and the
        ' registration code.
        Dim lnRowHeader As Integer = 3
        Try
            'Declare dictionary contains all tax 
            aoDicOrder = New Dictionary(Of Integer, String)
            adLeadgeBalanceNumber = New Dictionary(Of Integer, String) 'Use with Day, Month, Year

            'Get total quantity of leadge cycle Y, M, D
            lsSql = "SELECT LGCYC, YRLGR, MOLGR, Sum(FIXL0)LGR FROM (SELECT LGCYC, LGR as YRLGR, LGB as MOLGR, LGR0 as FIXL0 FROM RPRULRC " & _
                    "Union " & _
                    "SELECT LGCYC, LGR , LGB as MOLGR, LGR0 as FIXL0 FROM RPRULRC) rprulrc " & _
                    "Group by LGCYC, YRLGR, MOLGR"

            ' The first query groups RPRULRC by LGCYC, YRLGR and MOLGR. Every row read overwrites
            ' the three totals, so the values of the last row returned are kept. With no rows, the
            ' totals keep their values from the previous Show.
            loCommand = New SqlCommand
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSql
                .Parameters.Clear()
                .Parameters.AddWithValue("@Datecheck", asDateValue)

                loReader = .ExecuteReader()
            End With

            If loReader.HasRows Then
                While loReader.Read()
                    anTotalLeadgeCycleDay = CDbl(loReader(gsFIXLOF))
                    anTotalLeadgeCycleMonth = CDbl(loReader(gsMOLGR))
                    anTotalLeadgeCycleYear = CDbl(loReader(gsYRLGR))
                End While
            End If
            ' The reader is closed before the same command object runs the next query on the same
            ' connection.
            If loReader IsNot Nothing AndAlso Not loReader.IsClosed Then
                loReader.Close()
            End If

            'Display tax header using dictionary 
            lsSql = "SELECT distinct Rps,Tax,TAXTYPE,Print2Seq FROM TAREGCODE0 WHERE tax = @Tax AND (dorpt between 7 and 11) and scode <> 2680 ORDER BY TAXTYPE desc,Print2Seq asc,Rps asc"

            ' The second query returns distinct TAREGCODE0 rows ordered by TAXTYPE descending,
            ' then Print2Seq, then Rps. This order fixes the column each tax gets. @Tax is bound
            ' to the Monthly value of gEnumTaxType.
            With loCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = lsSql
                .Parameters.Clear()
                .Parameters.AddWithValue("@Datecheck", asDateValue)
                .Parameters.AddWithValue("@Tax", ELTETIX.Libraries.Enumerations.gEnumTaxType.Monthly)

                loReader = .ExecuteReader()
            End With

            If loReader.HasRows Then
                'Get count total of tax
                While loReader.Read()
                    ' Dictionary.Add throws on a repeated key, so two rows with the same
                    ' gsRCS10Col or gsPrintSeq value end the loop in the catch with the
                    ' dictionaries half built. For example, three rows give the columns "3", "4"
                    ' and "5".
                    aoDicOrder.Add(CInt(loReader(gsRCS10Col)), CStr(loReader(gsRpgName)))
                    adLeadgeBalanceNumber.Add(CInt(loReader(gsPrintSeq)), CStr(lnRowHeader))
                    lnRowHeader += 1
                End While
                ' After three rows lnRowHeader is 6, so the limit becomes 5, the last tax column.
                anMaxTaxShowColumn = lnRowHeader - 1

            End If
            If loReader IsNot Nothing AndAlso Not loReader.IsClosed Then
                loReader.Close()
            End If

            ' Labels for keys -1 to -3 are always added, even when the matching column is not. The
            ' header loop reads labels only for keys present in adLeadgeBalanceNumber.
            aoDicOrder.Add(-1, AppState.ExportFileName)
            aoDicOrder.Add(-2, AppState.CodeTitle)
            aoDicOrder.Add(-3, AppState.CodeKey)

            ' Continuing the example, when abIsL3 is false key -1 takes column 6, and key -2 then
            ' takes 7 only if abIsL4 is false and the month total is above zero. These columns lie
            ' past anMaxTaxShowColumn and are shown only if SearchReportData raises the limit.
            If Not abIsL3 Then
                adLeadgeBalanceNumber.Add(-1, CStr(lnRowHeader))
                lnRowHeader += 1
            End If
            If Not abIsL4 And anTotalLeadgeCycleMonth > 0 Then
                adLeadgeBalanceNumber.Add(-2, CStr(lnRowHeader))
                lnRowHeader += 1
            End If
            If Not abIsL5 And anTotalLeadgeCycleYear > 0 Then
                adLeadgeBalanceNumber.Add(-3, CStr(lnRowHeader))
                lnRowHeader += 1
            End If


        Catch ex As SqlException
            AppState.HandleError(asFunctionName & gcsSQL006, ex.Message, lsSql)
        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsSQL007, ex.Message, "")
        Finally
            If loReader IsNot Nothing Then
                If Not loReader.IsClosed Then
                    loReader.Close()
                End If
                loReader = Nothing
            End If
            If loCommand IsNot Nothing Then
                loCommand.Parameters.Clear()
                loCommand = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Replaces aoRptDataSet with a new dataset holding one table of fourteen columns: group code,
    ''' key name, registration code, nine tax columns at indexes 3 to 11, the total at 12 and the
    ''' Int32 notice at 13. Columns added without a type hold strings. SearchReportData and
    ''' LoadReportDataGridFormat address these columns by index, so adding or moving a column shifts
    ''' the numbers they use.
    ''' </summary>
    Private Sub CreateReportTable()
        Dim loPrimaryKey(0) As DataColumn
        Dim loTable As DataTable
        Try
            aoRptDataSet = New DataSet
            aoRptDataSet.Tables.Clear()
            loTable = New DataTable(gsRpt21Temporary)
            aoRptDataSet.Tables.Add(loTable)
            With aoRptDataSet.Tables(gsRpt21Temporary).Columns
                .Add(gsGroupCode)
                .Add(gsKeyName)
                .Add(gsRegCode)
                .Add(gsRCS21Col3)
                .Add(gsRCS21Col4)
                .Add(gsRCS21Col5)
                .Add(gsRCS21Col6)
                .Add(gsRCS21Col7)
                .Add(gsRCS21Col8)
                .Add(gsRCS21Col9)
                .Add(gsRCS21Col10)
                .Add(gsRCS21Col11)
                .Add(gsAmountField)
                .Add(gsNotice, System.Type.GetType("System.Int32"))
            End With
            loPrimaryKey(0) = aoRptDataSet.Tables(gsRpt21Temporary).Columns(gsKeyName)
            ' gsKeyName becomes the primary key. Rows.Find in the merge uses it, and it rejects a
            ' duplicate key on insert.
            aoRptDataSet.Tables(gsRpt21Temporary).PrimaryKey = loPrimaryKey
        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsRCS21001, ex.Message, "")
        End Try
    End Sub
#End Region

#Region "User Events"

    ''' <summary>
    ''' Rebuilds the whole sheet for the picked date. It sets the three flags from count queries,
    ''' then runs the table, header, data, merge, header-row and grid steps in that order.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim lsSql As String = ""
        Try
            ' asDateValue is captured once here and reused by the later steps and by the Excel and
            ' HTML exports.
            asDateValue = DateFormatting.FormatDate(CStr(dtpDaily.Value), False, True, True)
            abIsL3 = False
            abIsL4 = False
            abIsL5 = False

            ' Counts TAXTYPE 0 rows that take effect on or before the date, using the date text
            ' built into the statement. A count above zero sets abIsL3.
            lsSql = "SELECT count(TAREGCODE0) FROM TAREGCODE0 WHERE tax = @Tax  and TAXTYPE = " & 0 & " and effdate <= " & asDateValue & _
                    " and (dorpt between 7 and 11) and scode <> 2680 "

            If DatabaseModule.QueryInt("", lsSql) > 0 Then
                abIsL3 = True
            End If

            ' The TAXTYPE 1 count joins RPRULRC, so only codes that have RPRULRC rows can set
            ' abIsL4.
            lsSql = "SELECT count(TAREGCODE0) FROM TAREGCODE0 inner join RPRULRC on TAREGCODE0.REGCODE=RPRULRC.regcode WHERE tax = @Tax and TAXTYPE = " & 1 & " and effdate <= " & asDateValue & _
                 " and (dorpt between 7 and 11) and scode <> 2680 "

            If DatabaseModule.QueryInt("", lsSql) > 0 Then
                abIsL4 = True
            End If

            ' The same count for TAXTYPE 2 sets abIsL5.
            lsSql = "SELECT count(TAREGCODE0) FROM TAREGCODE0 WHERE tax = @Tax and TAXTYPE = " & 2 & " and effdate <= " & asDateValue & _
                  " and (dorpt between 7 and 11) and scode <> 2680 "

            If DatabaseModule.QueryInt("", lsSql) > 0 Then
                abIsL5 = True
            End If

            'Get data into data table
            CreateReportTable()
            ' LoadTaxHeader must run before the data steps, because LoadTemporaryData reads its
            ' totals and SearchReportData reads its column map.
            LoadTaxHeader()

            LoadTemporaryData()
            SearchReportData()

            'Prepare display
            SearchNumberTaxType()
            ' SearchNumberTaxType inserts the title rows first, and the grid layout counts on them
            ' filling table rows 0 to 8.
            LoadReportDataGridFormat()


        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsRCS21003, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Inserts nine rows at the top of the report table, tagged with notice values -1 to -9. The
    ''' first four hold app-state text; the rest hold the taxable money label, the subtitle, the tax
    ''' money label, the received money label and the shortfall label. Data rows therefore start at
    ''' table index 9, which is grid row 10 in LoadReportDataGridFormat.
    ''' </summary>
    Private Sub SearchNumberTaxType()
        Try
            ' The subtitle is fixed text joined to the report date. The date is formatted from
            ' asDateValue with a different first option than the one used to build asDateValue.
            Me.asLeadgeCycleMonth = "Testing" & DateFormatting.FormatDate(Me.asDateValue, True, True, True)

            'Make header rows
            Dim lnRow As DataRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = AppState.headerText1
            lnRow(gsRegCode) = 0
            lnRow(gsNotice) = -1
            ' InsertAt puts each row at an explicit index, so the order of these blocks fixes the
            ' order of the header rows.
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 0)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = AppState.CurrentUser & ""
            lnRow(gsRegCode) = 0
            lnRow(gsNotice) = -2
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 1)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = AppState.ContactInfo & ""
            lnRow(gsRegCode) = 0
            lnRow(gsNotice) = -3
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 2)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = AppState.CurrentModule & ""
            lnRow(gsRegCode) = 0
            lnRow(gsNotice) = -4
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 3)

            'Make taxable income
            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = 0
            lnRow(gsRegCode) = gcsTaxableMoney
            lnRow(gsNotice) = -5
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 4)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = Me.asLeadgeCycleMonth
            lnRow(gsRegCode) = 0
            lnRow(gsNotice) = -6
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 5)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = 0
            lnRow(gsRegCode) = gsTaxMoney
            lnRow(gsNotice) = -7
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 6)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = 0
            lnRow(gsRegCode) = gsFicReceiceMoney
            lnRow(gsNotice) = -8
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 7)

            lnRow = aoRptDataSet.Tables(gsRpt21Temporary).NewRow
            lnRow(gsKeyName) = 0
            lnRow(gsRegCode) = gsShortFall
            lnRow(gsNotice) = -9
            aoRptDataSet.Tables(gsRpt21Temporary).Rows.InsertAt(lnRow, 8)

        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsRCS21004, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the report table into the FlexCell grid cell by cell. It then styles the title rows,
    ''' writes column labels from the dictionaries, hides unused columns and adds a totals row. Grid
    ''' row r shows table row r - 1, and grid column c shows table column c, so the index rules of
    ''' CreateReportTable and SearchNumberTaxType apply here unchanged.
    ''' </summary>
    Private Sub LoadReportDataGridFormat()

        'Declare the Initial value
        Dim lnCalculatorTotalRow As Double
        Dim lnTemporary As DataTable
        Dim lnFromColumn As Integer = 2
        ' Grid row 8 holds the column labels. Cells below it and to the right of column 2 are
        ' shown as amounts.
        Dim lnFromRow As Integer = 8
        Dim loGridList As FlexCell.Grid = Nothing

        Try

            'Prepare report display
            'Initial value of Flexcell
            loGridList = Me.flxDailyDetailTaxSheet

            ' Redraw is turned off while the grid is filled and turned back on at the end. An
            ' exception skips the step that turns it back on.
            loGridList.AutoRedraw = False
            loGridList.Locked = False
            'Initial flexcell's size
            loGridList.Rows = 1
            loGridList.Cols = 1

            'Add background color instaed of null value
            loGridList.NullText = ""

            'Display color background of Flexcell
            loGridList.BackColorBkg = Color.White
            loGridList.GridColor = AppState.BorderColorPrimary

            loGridList.AllowUserReorderColumn = False
            loGridList.AllowUserResizing = FlexCell.ResizeEnum.None

            'Change font and automatic resize font
            loGridList.Font = New Font(gsFontFamilyCalibri, loGridList.Font.Size, FontStyle.Regular)

            'Add size bound
            loGridList.Cols = aoRptDataSet.Tables(gsRpt21Temporary).Columns.Count + 1
            ' Adds four spare rows: row 0 stays hidden, and after the data come one blank row, the
            ' totals row at Rows - 2 and a merged last row. For example, 12 table rows give 16
            ' grid rows, with data in rows 1 to 12 and totals in row 14.
            loGridList.Rows = aoRptDataSet.Tables(gsRpt21Temporary).Rows.Count + 4

            ' Create temporary table
            lnTemporary = aoRptDataSet.Tables(gsRpt21Temporary).Copy


            For lnRowList = 1 To lnTemporary.Rows.Count
                For lnCollList = 0 To lnTemporary.Columns.Count - 1
                    If lnFromColumn < lnCollList And lnRowList > lnFromRow Then
                        ' Val turns an empty or non-numeric value into 0, so blank amount cells
                        ' show as 0 in AmountFormat.
                        loGridList.Cell(lnRowList, lnCollList).Text = Format$(Val(IIf(IsDBNull(lnTemporary.Rows(lnRowList - 1)(lnCollList)) = True, "", (lnTemporary.Rows(lnRowList - 1)(lnCollList)))), AppState.AmountFormat)
                    Else
                        loGridList.Cell(lnRowList, lnCollList).Text = IIf(IsDBNull(lnTemporary.Rows(lnRowList - 1)(lnCollList)) = True, "", (lnTemporary.Rows(lnRowList - 1)(lnCollList)))
                    End If
                    loGridList.Cell(lnRowList, lnCollList).Font = New Font(gsFontFamilyCalibri, loGridList.Font.Size, FontStyle.Regular)
                Next
            Next
            'Hide row 0, column 0 and the last column
            loGridList.Row(0).Visible = False
            loGridList.Column(0).Visible = False
            ' Column 0 holds the group code. The last grid column lies one past the table's
            ' columns, so it never receives data.
            loGridList.Column(loGridList.Cols - 1).Visible = False

            'Merge cells of the last row
            loGridList.Range(loGridList.Rows - 1, 1, loGridList.Rows - 1, loGridList.Cols - 1).Merge()

            ' Prepare lnRowList Header Hide border header 
            loGridList.FixedRows = 7
            ' The seven fixed rows get white borders and backgrounds, so the title block reads as
            ' plain text above the data.
            loGridList.CellBorderColorFixed = Color.White
            loGridList.BackColorFixed = Color.White
            loGridList.BackColorFixedSel = Color.White

            ' Merge header
            loGridList.Range(1, 1, 1, loGridList.Cols - 2).Merge()
            ' Each title row is merged across columns 1 to Cols - 2, so a single text runs across
            ' the sheet.
            loGridList.Range(2, 1, 2, loGridList.Cols - 2).Merge()
            loGridList.Range(3, 1, 3, loGridList.Cols - 2).Merge()
            loGridList.Range(4, 1, 4, loGridList.Cols - 2).Merge()
            loGridList.Range(5, 1, 5, loGridList.Cols - 2).Merge()
            loGridList.Range(6, 1, 6, loGridList.Cols - 2).Merge()
            loGridList.Range(7, 1, 7, loGridList.Cols - 2).Merge()

            loGridList.Row(1).Height = 35

            'Change font and automatic resize font Lines 1 to 4
            loGridList.Range(1, 1, 1, loGridList.Cols - 2).Font = New Font(gsFontFamilyCalibri, 15, FontStyle.Bold)
            loGridList.Range(2, 1, 2, loGridList.Cols - 2).Font = New Font(gsFontFamilyCalibri, 10, FontStyle.Regular)
            loGridList.Range(3, 1, 3, loGridList.Cols - 2).Font = New Font(gsFontFamilyCalibri, 10, FontStyle.Regular)
            loGridList.Range(4, 1, 4, loGridList.Cols - 2).Font = New Font(gsFontFamilyCalibri, 10, FontStyle.Regular)
            loGridList.Range(6, 1, 6, loGridList.Cols - 2).Font = New Font(gsFontFamilyCalibri, 10, FontStyle.Bold)

            'Set alignment for Lines 1 to 4
            loGridList.Range(1, 1, 1, loGridList.Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            loGridList.Range(2, 1, 2, loGridList.Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            loGridList.Range(3, 1, 3, loGridList.Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            loGridList.Range(4, 1, 4, loGridList.Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter
            loGridList.Range(6, 1, 6, loGridList.Cols - 2).Alignment = FlexCell.AlignmentEnum.LeftCenter

            loGridList.FrozenRows = 3

            ' Labels go on row 8, overwriting the text copied from the -8 row. Column 12 gets the
            ' gsNotice text.
            loGridList.Cell(lnFromRow, 1).Text = AppState.MessageTokenOne
            loGridList.Cell(lnFromRow, 2).Text = gsRegistationCode
            loGridList.Cell(lnFromRow, 12).Text = gsNotice

            'Scan keys of the column positions
            For Each lnKey0 As Integer In adLeadgeBalanceNumber.Keys
                ' Each key of adLeadgeBalanceNumber must also exist in aoDicOrder. A missing key
                ' throws, and the catch skips the rest of the layout. The stored column string is
                ' converted back to a number to pick the cell.
                loGridList.Cell(lnFromRow, CInt(adLeadgeBalanceNumber(lnKey0))).Text = aoDicOrder(lnKey0)
            Next
            'Set alignment for Line 8
            loGridList.Cell(lnFromRow, 1).Alignment = FlexCell.AlignmentEnum.CenterCenter
            loGridList.Cell(lnFromRow, 2).Alignment = FlexCell.AlignmentEnum.CenterCenter
            loGridList.Cell(lnFromRow, 3).Alignment = FlexCell.AlignmentEnum.CenterCenter
            loGridList.Cell(lnFromRow, 4).Alignment = FlexCell.AlignmentEnum.CenterCenter
            loGridList.Cell(lnFromRow, 5).Alignment = FlexCell.AlignmentEnum.CenterCenter

            'Set size for column group
            loGridList.Column(1).Width = 150

            'Format size and type for Header of the table
            For lnColl = 0 To lnTemporary.Columns.Count - 1
                loGridList.Cell(lnFromRow, lnColl).Alignment = FlexCell.AlignmentEnum.CenterCenter
                ' Rows 8 and 9 are merged in each column, so every label spans two rows and can
                ' wrap.
                loGridList.Range(lnFromRow, lnColl, lnFromRow + 1, lnColl).Merge()
                loGridList.Range(lnFromRow, lnColl, lnFromRow + 1, lnColl).WrapText = True
                ' Every column from 2 onward gets width 80 and right alignment, which suits the
                ' amount values.
                If lnFromColumn <= lnColl Then
                    With loGridList.Column(lnColl)
                        .Width = 80
                        .Alignment = FlexCell.AlignmentEnum.RightCenter
                    End With
                End If
                ' Columns past anMaxTaxShowColumn are hidden, except column 12 with the totals.
                ' With the limit at 5, columns 6 to 11 and 13 are hidden.
                If anMaxTaxShowColumn < lnColl And lnColl <> 12 Then
                    loGridList.Column(lnColl).Visible = False
                End If
            Next
            'Add text for line Data Column 1 
            loGridList.Cell(loGridList.Rows - 2, 1).Text = gsTotals

            'Count total value for each columne
            For ColTotal As Integer = lnFromColumn To loGridList.Cols - 1
                ' Sums each visible column from row 10 down to the totals row, which is still
                ' blank at that point and adds 0. Each step passes through Format$ and back into a
                ' Double, so the running sum is rounded to AmountFormat at every row.
                lnCalculatorTotalRow = 0
                If loGridList.Column(ColTotal).Visible = True Then
                    For RowSub As Integer = lnFromRow + 2 To loGridList.Rows - 2
                        'Total of number
                        lnCalculatorTotalRow = Format$(lnCalculatorTotalRow + Val(loGridList.Cell(RowSub, ColTotal).Text), AppState.AmountFormat)
                    Next
                End If
                ' Hidden columns skip the sum, so their totals cell shows 0.
                loGridList.Cell(loGridList.Rows - 2, ColTotal).Text = Format$(lnCalculatorTotalRow, AppState.AmountFormat)
                'Totals column, which value equal zero(0), hide it 
                If lnCalculatorTotalRow = 0 And 2 < ColTotal And 12 > ColTotal Then
                    ' Columns 3 to 11 whose total is 0 are hidden, including a tax whose amounts
                    ' cancel out, such as 100 and -100. Columns 2 and 12 keep their visibility.
                    loGridList.Column(ColTotal).Visible = False
                End If
            Next

            'Set font  in bold, for Tax Columns
            For lnCollHeader As Integer = 1 To loGridList.Cols - 1
                ' The two label rows and the totals row are set in bold across columns 1 onward.
                loGridList.Cell(lnFromRow + 0, lnCollHeader).FontBold = True
                loGridList.Cell(lnFromRow + 1, lnCollHeader).FontBold = True
                loGridList.Cell(loGridList.Rows - 2, lnCollHeader).FontBold = True
            Next

            ' Locking the grid stops users from editing the shown values before they export or
            ' print.
            loGridList.Locked = True

            'Refresh display
            loGridList.Refresh()

            loGridList.AutoRedraw = True

        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsRCS21005, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Exports the grid as shown to Excel through a new ReportController, dated with asDateValue
    ''' from the last Show.
    ''' </summary>
    Private Sub btnExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToExcel.Click
        Dim klsReportExportControler As ReportController = Nothing
        Try
            klsReportExportControler = New ReportController
            klsReportExportControler.ReportKind = 1
            klsReportExportControler.ReportName = gcsTemplate_RC20_21_22
            klsReportExportControler.ReportDate = Me.asDateValue
            klsReportExportControler.ExportGridToExcel(Me.flxDailyDetailTaxSheet)

        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsEXE001, ex.Message, "")
        Finally
            klsReportExportControler = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same as the Excel export but writes HTML. It can run only when the button is made visible.
    ''' </summary>
    Private Sub btnExportToHtml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToHtml.Click
        Dim klsReportExportControler As ReportController = Nothing
        Try
            klsReportExportControler = New ReportController
            klsReportExportControler.ReportKind = 1
            klsReportExportControler.ReportName = gcsTemplate_RC20_21_22
            klsReportExportControler.ReportDate = Me.asDateValue
            klsReportExportControler.ExportGridToHtml(Me.flxDailyDetailTaxSheet)

        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsHTM001, ex.Message, "")
        Finally
            klsReportExportControler = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Exports the grid to PDF through PrintOrExportGrid with False, using margins of 2 and
    ''' asLeadgeCycleMonth as the subtitle. The date is taken from the picker at click time, so it
    ''' matches the grid only if Show ran after the last date change.
    ''' </summary>
    Private Sub btnExportToPDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        Dim klsReportExportControler As ReportController = Nothing
        Try
            klsReportExportControler = New ReportController
            klsReportExportControler.ReportKind = 1
            klsReportExportControler.ReportName = gcsTemplate_RC20_21_22
            klsReportExportControler.ReportDate = DateFormatting.FormatDate(CStr(dtpDaily.Value.Date), False, True, True)
            klsReportExportControler.ReportSubtitle = Me.asLeadgeCycleMonth
            klsReportExportControler.BottomMargin = 2
            klsReportExportControler.TopMargin = 2
            klsReportExportControler.LeftMargin = 2
            klsReportExportControler.RightMargin = 2
            klsReportExportControler.PrintOrExportGrid(Me.flxDailyDetailTaxSheet, False, 100)
        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsPDF001, ex.Message, "")
        Finally
            'This is intention soon make null for garbage collector.
            klsReportExportControler = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Prints the grid through PrintOrExportGrid with True, using the same template, margins and
    ''' subtitle as the PDF export. The date also comes from the picker at click time.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim klsReportExportControler As ReportController = Nothing
        Try
            klsReportExportControler = New ReportController
            klsReportExportControler.ReportKind = 1
            klsReportExportControler.ReportName = gcsTemplate_RC20_21_22
            klsReportExportControler.ReportDate = DateFormatting.FormatDate(CStr(dtpDaily.Value.Date), False, True, True)
            klsReportExportControler.ReportSubtitle = Me.asLeadgeCycleMonth
            klsReportExportControler.BottomMargin = 2
            klsReportExportControler.TopMargin = 2
            klsReportExportControler.LeftMargin = 2
            klsReportExportControler.RightMargin = 2
            klsReportExportControler.PrintOrExportGrid(Me.flxDailyDetailTaxSheet, True, 100)

        Catch ex As Exception
            AppState.HandleError(asFunctionName & gcsNVG001, ex.Message, "")
        Finally
            'This is intention soon make null for garbage collector.
            klsReportExportControler = Nothing
        End Try
    End Sub

#End Region

End Class
