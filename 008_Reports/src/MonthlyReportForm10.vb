' Builds and shows a Crystal Reports day-by-day report for the month and year picked in two combo
' boxes. On load the form fills the combos and creates the typed dataset, the report document, the
' controller and a docked viewer. It then calls btnShow_Click once, so a report appears at once.
' btnShow_Click loads the report file and sets its headers, titles and fonts. It then runs several
' queries bound to month and year, plus a TaxReportBuilder2 call, and merges the results into one
' DailyTotals row per day. It writes month totals into a MonthlySummary row and into report text
' objects, lets ApplyDailyAdjustments overwrite adjustment columns, and only then binds the
' dataset to the viewer. The dataset, report document and controller are form fields shared by
' every routine, so the helpers only work after Load has created them and the report file has been
' loaded.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports Reports.ResourceStrings.StringTable

Public Class MonthlyReportForm10
    ''' <summary>
    ''' Prefix put in front of most error locations this form passes to AppState.HandleError, so a
    ''' logged message identifies the form.
    ''' </summary>
    Private strModuleName As String = GetString2(371820)
    ''' <summary>
    ''' Typed dataset bound to the report. It is created once in Load, and its DailyTotals and
    ''' MonthlySummary tables are cleared and refilled on each btnShow_Click.
    ''' </summary>
    Private myDataset As ReportDataSet17
    ''' <summary>
    ''' Loaded from file again on every btnShow_Click. The Set* helpers look up named objects inside
    ''' it, so they can only run after that Load call.
    ''' </summary>
    Private myReportDoc As ReportDocument
    Private myCboUtilities As ComboBoxFiller
    ''' <summary>
    ''' Created with the form, so it already exists when Load docks it and adds it to Controls.
    ''' </summary>
    Private myCrystaView As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' Finds named text and field objects in the report and configures toolbar, footer, dates and
    ''' decimals. It is created in Load and used by every report routine.
    ''' </summary>
    Private objCrystalCtrls As ReportController

    ''' <summary>
    ''' Rebuilds the whole report for the selected month. It computes the day range, runs the
    ''' queries, joins them by day and binds the result. Because it clears its output tables first,
    ''' it can run again on each click.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim strSQL As String = ""
        Dim strReportPath As String = ""
        Dim iInitDay As Integer = 0
        Dim iLastDay As Integer = 0
        ' Each of these holds one query's result. Only Tables(0) of each is read later.
        Dim dsPRIMARY As DataSet = Nothing
        Dim dsPLANT_SIZE As DataSet = Nothing
        Dim dsPLANTS As DataSet = Nothing
        Dim dsHARVEST As DataSet = Nothing
        Dim dsADD_NEW As DataSet = Nothing
        Dim dsINACTIVE As DataSet = Nothing
        Dim dsPARTITION As DataSet = Nothing
        Dim dsTRANSFERS As DataSet = Nothing
        ' The month comes from the index, because Load puts a placeholder at index 0, so index 1
        ' is January and index 12 is December. Index 0 reaches Date.DaysInMonth, which throws, and
        ' the Catch reports it.
        Dim iMonth As Integer = cboMonth.SelectedIndex
        Dim iYear As Integer = CInt(cboYear.SelectedItem)
        Dim objBuilder As TaxReportBuilder2 = Nothing
        Dim tblPartitions As DataTable = Nothing
        Dim dblColumnTotal As Double = 0
        Dim iTotalStand As Integer = 0
        Dim myAdapter As SqlDataAdapter = Nothing
        Dim startDate As Date
        Dim endDate As Date
        Dim dblAvgPerStand As Double
        Dim dblTransfer As Double
        Dim dblHarvestSum As Double
        Dim dblPercent As Double = 0

        Try
            ' The report path is the AppState.LicenseKey value followed by a fixed resource
            ' string.
            strReportPath = AppState.LicenseKey & GetString2(371860)
            myReportDoc.Load(strReportPath)
            ' Header, title and font setup must follow the Load call, because each looks up
            ' objects inside the loaded report. Each helper catches its own errors, so a missing
            ' object does not stop the data steps below.
            SetReportHeaders()
            SetReportTitles()
            SetReportFonts()

            ' Chooses the first and last day shown. If the last closed date lies in the chosen
            ' month, the range starts on its day. If the reference date lies in the chosen month,
            ' the range stops on its day. Otherwise the whole month is used. Example: March 2024
            ' with last closed 10 March and reference 20 March gives days 10–20. February 2024
            ' with neither date in it gives days 1–29.
            If AppState.LastClosedDate.Month = iMonth And AppState.LastClosedDate.Year = iYear Then
                iInitDay = AppState.LastClosedDate.Day
                ' In this branch LastClosedDate.Month already equals iMonth, so this test asks
                ' whether the reference date falls in the same month and year.
                If AppState.ReferenceDate.Month = AppState.LastClosedDate.Month And AppState.ReferenceDate.Year = iYear Then
                    iLastDay = AppState.ReferenceDate.Day
                Else
                    iLastDay = Date.DaysInMonth(iYear, iMonth)
                End If
            ElseIf AppState.ReferenceDate.Month = iMonth And AppState.ReferenceDate.Year = iYear Then
                iInitDay = 1
                iLastDay = AppState.ReferenceDate.Day
            Else
                iInitDay = 1
                iLastDay = Date.DaysInMonth(iYear, iMonth)
            End If

            ' Each query below follows the same pattern: SQL text from a resource, month and year
            ' bound as parameters, a fresh DataSet filled, and the adapter disposed straight after
            ' Fill.
            strSQL = GetString2(371864)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(371868), iMonth)
                .AddWithValue(GetString2(371872), iYear)
            End With
            dsPRIMARY = New DataSet()
            myAdapter.Fill(dsPRIMARY)
            myAdapter.Dispose()

            startDate = DateSerial(iYear, iMonth, iInitDay)
            endDate = DateSerial(iYear, iMonth, iLastDay)
            objBuilder = New TaxReportBuilder2()
            ' Both bounds are passed as formatted date strings, together with the literal 2. The
            ' returned table can override the harvest count of a day in the loop below, and it may
            ' be Nothing, which the loop checks.
            tblPartitions = objBuilder.BuildReport(DateFormatting.FormatDate(CStr(startDate), False, True, True), DateFormatting.FormatDate(CStr(endDate), False, True, True), 2)
            objBuilder = Nothing

            strSQL = GetString2(371876)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(371880), iMonth)
                .AddWithValue(GetString2(371884), iYear)
            End With
            dsADD_NEW = New DataSet()
            myAdapter.Fill(dsADD_NEW)
            myAdapter.Dispose()

            strSQL = GetString2(371888)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(371892), iMonth)
                .AddWithValue(GetString2(371896), iYear)
            End With
            dsINACTIVE = New DataSet()
            myAdapter.Fill(dsINACTIVE)
            myAdapter.Dispose()

            strSQL = GetString2(371900)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(371904), iMonth)
                .AddWithValue(GetString2(371908), iYear)
            End With
            dsPLANT_SIZE = New DataSet()
            myAdapter.Fill(dsPLANT_SIZE)
            myAdapter.Dispose()

            ' The literals 6 and 9 are spliced into the SQL text between resource fragments, while
            ' month and year still go in as parameters.
            strSQL = GetString2(371912) & 6 & GetString2(371916) & 9 & GetString2(371920)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(371924), iMonth)
                .AddWithValue(GetString2(371928), iYear)
            End With
            dsPLANTS = New DataSet()
            myAdapter.Fill(dsPLANTS)
            myAdapter.Dispose()

            strSQL = GetString2(371932)
            strSQL &= GetString2(371936)
            ' The harvest query is assembled from many fragments, with the integer literals 1, 2,
            ' 5, 3 and 6 spliced between them.
            strSQL &= GetString2(371940) & 1 & GetString2(371944) & 2 & GetString2(371948) & 5 & GetString2(371952) & 3 & GetString2(371956)
            strSQL &= GetString2(371960)
            strSQL &= GetString2(371964) & 1 & GetString2(371968) & 2 & GetString2(371972) & 5 & GetString2(371976) & 3 & GetString2(371980)
            strSQL &= GetString2(371984)
            strSQL &= GetString2(371988) & 1 & GetString2(371992)
            strSQL &= GetString2(371996)
            strSQL &= GetString2(372000) & 3 & GetString2(372004) & 2 & GetString2(372008) & 6 & GetString2(372012)
            ' Puts the assembled fragments between an outer resource prefix and suffix before the
            ' command is created.
            strSQL = GetString2(372016) & strSQL & GetString2(372020)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(372024), iMonth)
                .AddWithValue(GetString2(372028), iYear)
            End With
            dsHARVEST = New DataSet()
            myAdapter.Fill(dsHARVEST)
            myAdapter.Dispose()

            strSQL = GetString2(372032)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(372036), iMonth)
                .AddWithValue(GetString2(372040), iYear)
            End With
            dsPARTITION = New DataSet()
            myAdapter.Fill(dsPARTITION)
            myAdapter.Dispose()

            strSQL = GetString2(372044)
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(372048), iMonth)
                .AddWithValue(GetString2(372052), iYear)
            End With
            dsTRANSFERS = New DataSet()
            myAdapter.Fill(dsTRANSFERS)
            myAdapter.Dispose()

            ' Month-wide accumulators. iStandTotal and iPlantTotal only count days inside
            ' iInitDay..iLastDay.
            Dim iStandTotal As Integer = 0
            Dim strAdded As String = ""
            Dim strRemoved As String = ""
            Dim dblAvgPerPlant As Double = 0
            Dim iAddedTotal As Integer = 0
            Dim iRemovedTotal As Integer = 0
            Dim iPlantTotal As Integer = 0
            Dim iPrimary As Integer
            Dim iStand As Integer
            Dim iPlants As Integer
            Dim dblPartition As Double
            Dim dblHarvestWt As Double
            Dim dblHarvestCount As Double
            Dim dblExtra1 As Double
            Dim dblExtra2 As Double
            Dim dblOther1 As Double
            Dim dblOther2 As Double
            Dim dblOtherSum As Double
            Dim rowPrimary As DataRow
            Dim rowAdded As DataRow
            Dim rowRemoved As DataRow
            Dim rowPartition As DataRow
            Dim rowTransfer As DataRow
            Dim rowStand As DataRow
            Dim rowPlants As DataRow
            Dim rowHarvest As DataRow
            Dim newRow As DataRow
            Dim summaryRow As DataRow

            ' Clearing first lets a repeated click rebuild the table instead of appending to the
            ' previous month's rows.
            myDataset.DailyTotals.Rows.Clear()

            ' Each array has one element, because VB array bounds are inclusive, so every table
            ' gets a single-column key.
            Dim keysPrimary(0) As DataColumn
            Dim keysStand(0) As DataColumn
            Dim keysPlants(0) As DataColumn
            Dim keysHarvest(0) As DataColumn
            Dim keysAdded(0) As DataColumn
            Dim keysRemoved(0) As DataColumn
            Dim keysPartition(0) As DataColumn
            Dim keysTransfer(0) As DataColumn
            Dim keysReport(0) As DataColumn

            ' The key on myDataset.Tables(0) is set while the table is empty.
            ' ApplyDailyAdjustments later finds DailyTotals rows by day with Rows.Find, which
            ' needs a primary key on that table.
            keysReport(0) = myDataset.Tables(0).Columns(GetString2(372056))
            keysPrimary(0) = dsPRIMARY.Tables(0).Columns(GetString2(372060))
            keysStand(0) = dsPLANT_SIZE.Tables(0).Columns(GetString2(372064))
            keysPlants(0) = dsPLANTS.Tables(0).Columns(GetString2(372068))
            keysHarvest(0) = dsHARVEST.Tables(0).Columns(GetString2(372072))
            keysAdded(0) = dsADD_NEW.Tables(0).Columns(GetString2(372076))
            keysRemoved(0) = dsINACTIVE.Tables(0).Columns(GetString2(372080))
            keysPartition(0) = dsPARTITION.Tables(0).Columns(GetString2(372084))
            keysTransfer(0) = dsTRANSFERS.Tables(0).Columns(GetString2(372088))

            ' These keys make Rows.Find(iDay) possible in the loop. Setting a key throws if the
            ' column holds duplicate or null values, so each query must return at most one row per
            ' day. Otherwise the Catch runs and the data is not bound this time.
            dsPRIMARY.Tables(0).PrimaryKey = keysPrimary
            dsPLANT_SIZE.Tables(0).PrimaryKey = keysStand
            dsPLANTS.Tables(0).PrimaryKey = keysPlants
            dsHARVEST.Tables(0).PrimaryKey = keysHarvest
            dsADD_NEW.Tables(0).PrimaryKey = keysAdded
            dsINACTIVE.Tables(0).PrimaryKey = keysRemoved
            dsPARTITION.Tables(0).PrimaryKey = keysPartition
            dsTRANSFERS.Tables(0).PrimaryKey = keysTransfer
            myDataset.Tables(0).PrimaryKey = keysReport

            ' Writes one output row per day in the range, even when no query returned that day.
            ' Missing lookups leave the defaults that are reset at the top of each pass.
            For iDay As Integer = iInitDay To iLastDay
                iPrimary = 0
                iStand = 0
                iPlants = 0
                strAdded = ""
                strRemoved = ""
                dblAvgPerPlant = 0
                dblPartition = 0
                dblTransfer = 0
                dblHarvestWt = 0
                dblHarvestCount = 0
                dblExtra1 = 0
                dblExtra2 = 0
                dblHarvestSum = 0
                dblOther1 = 0
                dblOther2 = 0
                dblOtherSum = 0
                dblAvgPerStand = 0
                dblPercent = 0

                ' Find matches the day number against each table's key column. Each lookup is
                ' independent, so a day present in one result but missing from another just keeps
                ' that value at its default.
                rowPrimary = dsPRIMARY.Tables(0).Rows.Find(iDay)
                If rowPrimary IsNot Nothing Then
                    ' A found row must hold a non-null value here, because CInt of DBNull throws.
                    ' The same applies to the CStr and CDbl reads below.
                    iPrimary = CInt(rowPrimary(GetString2(372092)))
                End If
                rowAdded = dsADD_NEW.Tables(0).Rows.Find(iDay)
                If rowAdded IsNot Nothing Then
                    strAdded = CStr(rowAdded(GetString2(372096)))
                End If
                rowRemoved = dsINACTIVE.Tables(0).Rows.Find(iDay)
                If rowRemoved IsNot Nothing Then
                    strRemoved = CStr(rowRemoved(GetString2(372100)))
                End If
                rowPartition = dsPARTITION.Tables(0).Rows.Find(iDay)
                If rowPartition IsNot Nothing Then
                    dblPartition = CDbl(rowPartition(GetString2(372104)))
                End If
                rowTransfer = dsTRANSFERS.Tables(0).Rows.Find(iDay)
                If rowTransfer IsNot Nothing Then
                    dblTransfer = CDbl(rowTransfer(GetString2(372108)))
                End If
                rowStand = dsPLANT_SIZE.Tables(0).Rows.Find(iDay)
                If rowStand IsNot Nothing Then
                    iStand = CInt(rowStand(GetString2(372112)))
                End If
                ' Added whether or not a row was found, so missing days contribute 0.
                iStandTotal += iStand
                rowPlants = dsPLANTS.Tables(0).Rows.Find(iDay)
                If rowPlants IsNot Nothing Then
                    iPlants = CInt(rowPlants(GetString2(372116)))
                End If
                ' Stand as a percentage of plants, computed only when both are positive so there
                ' is no division by zero. Example: stand 45 and plants 60 give 75.
                If iStand > 0 And iPlants > 0 Then
                    dblPercent = iStand * 100 / iPlants
                End If
                iPlantTotal += iPlants
                rowHarvest = dsHARVEST.Tables(0).Rows.Find(iDay)
                If rowHarvest IsNot Nothing Then
                    dblHarvestWt = CDbl(rowHarvest(GetString2(372120)))
                    dblHarvestCount = CDbl(rowHarvest(GetString2(372124)))
                    ' When the builder table has a row for the day, the query's count is replaced
                    ' by the sum of three Compute expressions filtered on that day. Rows.Contains
                    ' relies on that table having a primary key. The first term goes through CDbl,
                    ' so it must yield a number. The other two go through Val.
                    If Not IsNothing(tblPartitions) AndAlso tblPartitions.Rows.Contains(iDay) Then
                        dblHarvestCount = CDbl(tblPartitions.Compute(GetString2(372128), GetString2(372132) & iDay & GetString2(372136)))
                        dblHarvestCount += Val(tblPartitions.Compute(GetString2(372140), GetString2(372144) & iDay & GetString2(372148)))
                        dblHarvestCount += Val(tblPartitions.Compute(GetString2(372152), GetString2(372156) & iDay & GetString2(372160)))
                    End If
                    dblExtra1 = CDbl(rowHarvest(GetString2(372164)))
                    dblExtra2 = CDbl(rowHarvest(GetString2(372168)))
                    ' Adds a harvest column to the count, which may have been replaced above, and
                    ' to the two extras. Example: 120 + 30 + 5 + 2 = 157. The first operand is an
                    ' Object, so the addition is late-bound before CDbl converts the result.
                    dblHarvestSum = CDbl(rowHarvest(GetString2(372172)) + dblHarvestCount + dblExtra1 + dblExtra2)
                    dblOther1 = CDbl(rowHarvest(GetString2(372176)))
                    dblOther2 = CDbl(rowHarvest(GetString2(372180)))
                    ' Sums two further harvest columns read directly from the row.
                    dblOtherSum = CDbl(rowHarvest(GetString2(372184)) + rowHarvest(GetString2(372188)))
                End If
                ' Averages are computed only when both sides are positive. Example: weight 900
                ' over a stand of 45 gives 20, and over 60 plants gives 15.
                If dblHarvestWt > 0 And iStand > 0 Then
                    dblAvgPerStand = dblHarvestWt / iStand
                End If
                If dblHarvestWt > 0 And iPlants > 0 Then
                    dblAvgPerPlant = dblHarvestWt / iPlants
                End If

                newRow = myDataset.DailyTotals.NewRow()
                newRow(GetString2(372192)) = iDay
                newRow(GetString2(372196)) = iPrimary
                ' Val turns an empty or non-numeric string into 0, so a day without added or
                ' removed rows shows 0 on both sides of the separator.
                newRow(GetString2(372200)) = Val(strAdded) & GetString2(372204) & Val(strRemoved)
                ' CInt rounds to the nearest integer with ties going to even, so a percentage of
                ' 62.5 shows as 62.
                newRow(GetString2(372208)) = iStand & GetString2(372212) & CInt(dblPercent) & GetString2(372216)
                newRow(GetString2(372220)) = dblAvgPerStand
                newRow(GetString2(372224)) = dblAvgPerPlant
                ' Weight and count are stored already formatted with AppState.numberFormat, unlike
                ' the averages and sums, which are stored as raw numbers.
                newRow(GetString2(372228)) = Format(dblHarvestWt, AppState.numberFormat)
                newRow(GetString2(372232)) = Format(dblHarvestCount, AppState.numberFormat)
                newRow(GetString2(372236)) = dblExtra1
                newRow(GetString2(372240)) = dblExtra2
                newRow(GetString2(372244)) = dblHarvestSum
                newRow(GetString2(372248)) = dblOther1
                newRow(GetString2(372252)) = dblOther2
                newRow(GetString2(372256)) = dblOtherSum
                ' Partition and transfer values are reported together in one column.
                newRow(GetString2(372260)) = dblPartition + dblTransfer
                myDataset.DailyTotals.Rows.Add(newRow)

                ' Feeds the added/removed totals text object, again parsed with Val, so empty days
                ' add 0.
                iAddedTotal = CInt(iAddedTotal + Val(strAdded))
                iRemovedTotal = CInt(iRemovedTotal + Val(strRemoved))
            Next

            ' MonthlySummary holds exactly one row after each run.
            myDataset.MonthlySummary.Rows.Clear()
            summaryRow = myDataset.MonthlySummary.NewRow()
            ' Without this guard, a zero plant total would make the division Infinity and CInt
            ' would throw an OverflowException. In that case the column is left unset. Example:
            ' 300 stand over 400 plants gives 75.
            If iPlantTotal > 0 Then
                summaryRow(GetString2(372264)) = iStandTotal & GetString2(372268) & CInt(iStandTotal * 100 / iPlantTotal) & GetString2(372272)
            End If
            myDataset.MonthlySummary.Rows.Add(summaryRow)

            ' Shows the range totals of added and removed as one text, joined by a resource
            ' separator.
            objCrystalCtrls.FindTextObject(GetString2(372276), myReportDoc).Text = iAddedTotal & GetString2(372280) & iRemovedTotal

            ' The column total is read back from the finished DailyTotals rows through Val. Val
            ' parses only leading numeric text and returns 0 for text it cannot read.
            dblColumnTotal = 0
            iTotalStand = 0
            If myDataset.DailyTotals.Rows.Count > 0 Then
                For i As Integer = 0 To myDataset.DailyTotals.Rows.Count - 1
                    dblColumnTotal += Val(myDataset.DailyTotals.Rows(i)(GetString2(372284)))
                Next
            End If
            ' This total runs over every row the plant-size query returned, not only the days in
            ' iInitDay..iLastDay. So it can differ from iStandTotal when the range is shortened.
            If dsPLANT_SIZE.Tables(0).Rows.Count > 0 Then
                For j As Integer = 0 To dsPLANT_SIZE.Tables(0).Rows.Count - 1
                    iTotalStand = CInt(iTotalStand + Val(dsPLANT_SIZE.Tables(0).Rows(j)(GetString2(372288))))
                Next
            End If
            ' The average is written only when both totals are positive. Otherwise the text object
            ' keeps the text from the loaded report file.
            If dblColumnTotal > 0 And iTotalStand > 0 Then
                objCrystalCtrls.FindTextObject(GetString2(372292), myReportDoc).Text = Format(dblColumnTotal / iTotalStand, AppState.numberFormat)
            End If

            ' Must run after DailyTotals is filled, because it overwrites columns of existing rows
            ' found by day. It also runs before the dataset is bound.
            ApplyDailyAdjustments()

            summaryRow = Nothing
            keysPrimary(0) = Nothing
            keysStand(0) = Nothing
            keysPlants(0) = Nothing
            keysHarvest(0) = Nothing

            ' Binding happens only once all rows are final. Any exception earlier skips both this
            ' and the viewer assignment.
            myReportDoc.SetDataSource(myDataset)
            myCrystaView.ReportSource = myReportDoc

            ' The controller gets the report name, a month-and-year label, the literal kind 2 and
            ' the document before it replaces the viewer's toolbar buttons. This is done only when
            ' the setting is on.
            If AppSettings.ShowParameters Then
                With objCrystalCtrls
                    .ReportName = GetString2(372296)
                    .ReportDate = cboMonth.Text & GetString2(372300) & cboYear.Text
                    .ReportKind = 2
                    .ReportDocument = myReportDoc
                    .ReplaceToolbarButtons(myCrystaView)
                End With
            End If
        Catch ex As Exception
            ' One handler covers the whole build, so a failure at any step leaves DailyTotals
            ' partly filled and skips the binding for this run.
            AppState.HandleError(strModuleName & GetString2(372304), ex.Message, "")
        Finally
            myAdapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Closes and disposes the report document, which holds the loaded report's resources, then
    ''' drops the form's references.
    ''' </summary>
    Private Sub MonthlyReportForm10_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        myDataset = Nothing
        If myReportDoc IsNot Nothing Then
            myReportDoc.Close()
            myReportDoc.Dispose()
        End If
        myReportDoc = Nothing
        myCrystaView = Nothing
        objCrystalCtrls = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here. The combos must be filled, and the dataset, report document and
    ''' controller created, before btnShow_Click runs at the end.
    ''' </summary>
    Private Sub MonthlyReportForm10_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Forms.TapeChartForm.Icon
        AllowFormChrome = AppState.allowFormChrome
        myCboUtilities = New ComboBoxFiller()
        objCrystalCtrls = New ReportController()

        ' The placeholder at index 0 shifts the month names so that SelectedIndex equals the month
        ' number, 1–12.
        cboMonth.Items.Add(GetString2(372308))
        For iMonth As Integer = 1 To 12
            cboMonth.Items.Add(MonthName(iMonth, False))
        Next
        ' Month(AppState.ReferenceDate) is 1–12, so the reference month is preselected and never
        ' the placeholder.
        cboMonth.SelectedIndex = Month(AppState.ReferenceDate)

        myCboUtilities.FillComboBox(cboYear)
        If cboYear.Items.Count > 0 Then
            ' Preselects the working year, but only when the filler produced any items.
            cboYear.SelectedItem = AppState.WorkingYear
        End If
        ' The filler is needed only to fill the year list.
        myCboUtilities = Nothing

        myDataset = New ReportDataSet17()
        myReportDoc = New ReportDocument()
        With myCrystaView
            .Dock = DockStyle.Fill
            ' Hides the group tree so the report pages fill the form.
            .DisplayGroupTree = False
        End With
        Me.Controls.Add(myCrystaView)

        ' Shows the report for the preselected month as soon as the form opens.
        btnShow_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Merges consecutive rows of dt into one totals row per key. Four values are copied from the
    ''' first row of each group, and two adjustment amounts are summed over the group. The totals
    ''' table is then added to ds. Rows must be ordered by the key, because only adjacent rows with
    ''' the same key text are merged. A key that reappears later starts a second totals row.
    ''' </summary>
    Private Sub BuildGroupedTotals(ByRef dt As DataTable, ByRef ds As DataSet, ByVal byear As Integer, ByVal bmonth As Integer)
        Dim currentRow As DataRow = Nothing
        Dim tblTotals As DataTable
        Dim dblAdjust1 As Double
        Dim dblAdjust2 As Double
        Dim dblValue3 As Double
        Dim dblValue1 As Double
        Dim dblValue4 As Double
        Dim dblValue2 As Double
        Dim currentKey As String = ""

        dblValue1 = 0
        dblValue3 = 0
        dblValue2 = 0
        dblValue4 = 0
        dblAdjust1 = 0
        dblAdjust2 = 0

        ' Six columns are typed from resource type names through SystemTypeName. The first column
        ' is added without a type, so it holds strings.
        tblTotals = New DataTable()
        tblTotals.Columns.Add(GetString2(372312))
        tblTotals.Columns.Add(GetString2(372316), System.Type.GetType(SystemTypeName(GetString2(372320))))
        tblTotals.Columns.Add(GetString2(372324), System.Type.GetType(SystemTypeName(GetString2(372328))))
        tblTotals.Columns.Add(GetString2(372332), System.Type.GetType(SystemTypeName(GetString2(372336))))
        tblTotals.Columns.Add(GetString2(372340), System.Type.GetType(SystemTypeName(GetString2(372344))))
        tblTotals.Columns.Add(GetString2(372348), System.Type.GetType(SystemTypeName(GetString2(372352))))
        tblTotals.Columns.Add(GetString2(372356), System.Type.GetType(SystemTypeName(GetString2(372360))))

        Try
            For i As Integer = 0 To dt.Rows.Count - 1
                ' A new group starts on the first row, while currentKey is still empty, or
                ' whenever the key text changes. A row whose key text is itself empty also starts
                ' a new group.
                If currentKey = "" Or Not currentKey = dt.Rows(i)(GetString2(372364)).ToString Then
                    ' Flushes the finished group before the accumulators are reset. This is
                    ' skipped on the first row, when no group exists yet.
                    If Not IsNothing(currentRow) Then
                        currentRow(GetString2(372368)) = currentKey
                        currentRow(GetString2(372372)) = dblValue1
                        currentRow(GetString2(372376)) = dblValue2
                        currentRow(GetString2(372380)) = dblValue3
                        currentRow(GetString2(372384)) = dblValue4
                        currentRow(GetString2(372388)) = dblAdjust1
                        currentRow(GetString2(372392)) = dblAdjust2
                        tblTotals.Rows.Add(currentRow)
                    End If
                    dblValue1 = 0
                    dblValue2 = 0
                    dblValue3 = 0
                    dblValue4 = 0
                    dblAdjust1 = 0
                    dblAdjust2 = 0
                    currentKey = CStr(dt.Rows(i)(GetString2(372396)))
                    ' The four base values come from the group's first row only. Later rows of the
                    ' same group do not change them.
                    dblValue1 = CDbl(dt.Rows(i)(GetString2(372400)))
                    dblValue2 = CDbl(dt.Rows(i)(GetString2(372404)))
                    dblValue3 = CDbl(dt.Rows(i)(GetString2(372408)))
                    dblValue4 = CDbl(dt.Rows(i)(GetString2(372412)))
                    currentRow = tblTotals.NewRow()
                End If

                ' The key is converted with CDbl, so it must be numeric text, or the Catch runs.
                ' It is compared with the integer obtained by formatting a date column. When the
                ' flag column is 0, the row's two amounts are added if the date matches. Otherwise
                ' two separate tests, each needing one formatted date to match the key and another
                ' not to, subtract and then add the amounts.
                If dt.Rows(i)(GetString2(372416)) = 0 Then
                    If CDbl(currentKey) = Convert.ToInt32(Format(dt.Rows(i)(GetString2(372420)), GetString2(372424))) Then
                        dblAdjust1 += dt.Rows(i)(GetString2(372428))
                        dblAdjust2 += dt.Rows(i)(GetString2(372432))
                    End If
                Else
                    If CDbl(currentKey) = Convert.ToInt32(Format(dt.Rows(i)(GetString2(372436)), GetString2(372440))) And Not CDbl(currentKey) = Convert.ToInt32(Format(dt.Rows(i)(GetString2(372444)), GetString2(372448))) Then
                        dblAdjust1 += dt.Rows(i)(GetString2(372452)) * -1
                        dblAdjust2 += dt.Rows(i)(GetString2(372456)) * -1
                    End If
                    If CDbl(currentKey) = Convert.ToInt32(Format(dt.Rows(i)(GetString2(372460)), GetString2(372464))) And Not CDbl(currentKey) = Convert.ToInt32(Format(dt.Rows(i)(GetString2(372468)), GetString2(372472))) Then
                        dblAdjust1 += dt.Rows(i)(GetString2(372476))
                        dblAdjust2 += dt.Rows(i)(GetString2(372480))
                    End If
                End If

                ' The last row needs its own flush because no later key change follows it.
                ' Example: keys 3, 3, 4 produce two totals rows, and the second is written here.
                If i = dt.Rows.Count - 1 Then
                    currentRow(GetString2(372484)) = currentKey
                    currentRow(GetString2(372488)) = dblValue1
                    currentRow(GetString2(372492)) = dblValue2
                    currentRow(GetString2(372496)) = dblValue3
                    currentRow(GetString2(372500)) = dblValue4
                    currentRow(GetString2(372504)) = dblAdjust1
                    currentRow(GetString2(372508)) = dblAdjust2
                    tblTotals.Rows.Add(currentRow)
                End If
            Next
            ' An empty dt skips the loop, so ds still receives an empty table with the columns
            ' defined above.
            ds.Tables.Add(tblTotals)
        Catch ex As Exception
            ' An exception inside the loop skips the Add above, so ds gets no table from this
            ' call.
            AppState.HandleError(GetString2(372512), ex.Message, "")
            tblTotals = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes per-day adjustment amounts for the selected month and writes them over matching
    ''' DailyTotals rows. It depends on btnShow_Click having filled and keyed that table first.
    ''' </summary>
    Private Sub ApplyDailyAdjustments()
        Dim blnFlag As Boolean = False
        Dim myAdapter As SqlDataAdapter = Nothing
        Dim dblAdjust1 As Double = 0
        Dim dblAdjust2 As Double = 0
        Dim row As DataRow = Nothing
        Dim tblDaily As DataTable = Nothing
        Dim tblAdjustments As DataTable = Nothing
        Dim iDays As Integer = 0
        Dim strSQL As String = ""

        Try
            ' The columns are untyped and so default to String. Values stored here become text and
            ' are converted back when copied into DailyTotals.
            tblDaily = New DataTable()
            With tblDaily
                .Columns.Add(GetString2(372516))
                .Columns.Add(GetString2(372520))
                .Columns.Add(GetString2(372524))
            End With

            ' The same four literals are spliced in five times between resource fragments. Month,
            ' year and an approval status value are bound as parameters below.
            strSQL = GetString2(372528) & 1 & GetString2(372532) & 2 & GetString2(372536) & 5 & GetString2(372540) & 3 & GetString2(372544)
            strSQL &= GetString2(372548)
            strSQL &= GetString2(372552) & 1 & GetString2(372556) & 2 & GetString2(372560) & 5 & GetString2(372564) & 3 & GetString2(372568)
            strSQL &= GetString2(372572)
            strSQL &= GetString2(372576) & 1 & GetString2(372580) & 2 & GetString2(372584) & 5 & GetString2(372588) & 3 & GetString2(372592)
            strSQL &= GetString2(372596)
            strSQL &= GetString2(372600) & 1 & GetString2(372604) & 2 & GetString2(372608) & 5 & GetString2(372612) & 3 & GetString2(372616)
            strSQL &= GetString2(372620)
            strSQL &= GetString2(372624) & 1 & GetString2(372628) & 2 & GetString2(372632) & 5 & GetString2(372636) & 3 & GetString2(372640)

            tblAdjustments = New DataTable()
            myAdapter = New SqlDataAdapter()
            myAdapter.SelectCommand = New SqlCommand(strSQL, AppState.DbConnection)
            With myAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(GetString2(372644), cboMonth.SelectedIndex)
                .AddWithValue(GetString2(372648), cboYear.SelectedItem)
                .AddWithValue(GetString2(372652), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Approved)
            End With
            myAdapter.Fill(tblAdjustments)
            myAdapter.Dispose()

            ' Walks every day of the month, not just the range btnShow_Click displayed. Days
            ' without a DailyTotals row are skipped later by Find.
            iDays = Date.DaysInMonth(CInt(cboYear.SelectedItem), cboMonth.SelectedIndex)
            For iDay As Integer = 1 To iDays
                ' Tests each adjustment row against each day. A row qualifies when the day matches
                ' the day part of either of two date columns and two formatted date columns
                ' differ. A qualifying row sets blnFlag even if no amount is added for it.
                For j As Integer = 0 To tblAdjustments.Rows.Count - 1
                    If (iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372656)), GetString2(372660))) Or iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372664)), GetString2(372668)))) And Not DateFormatting.FormatDate(CStr(tblAdjustments.Rows(j)(GetString2(372672))), False, True, True) = DateFormatting.FormatDate(CStr(tblAdjustments.Rows(j)(GetString2(372676))), False, True, True) Then
                        ' With the flag column 0, amounts are added when both the day and the
                        ' selected month match the row's date. Otherwise amounts are subtracted
                        ' for one date match and added for another, each excluding a day that also
                        ' matches a second date column.
                        If tblAdjustments.Rows(j)(GetString2(372680)) = 0 Then
                            If iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372684)), GetString2(372688))) And cboMonth.SelectedIndex = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372692)), GetString2(372696))) Then
                                dblAdjust1 += tblAdjustments.Rows(j)(GetString2(372700))
                                dblAdjust2 += tblAdjustments.Rows(j)(GetString2(372704))
                            End If
                        Else
                            If iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372708)), GetString2(372712))) And Not iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372716)), GetString2(372720))) And cboMonth.SelectedIndex = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372724)), GetString2(372728))) Then
                                ' Example: amounts 10 and 4 on this path make dblAdjust1 −10 and
                                ' dblAdjust2 −4 for the day.
                                dblAdjust1 += tblAdjustments.Rows(j)(GetString2(372732)) * -1
                                dblAdjust2 += tblAdjustments.Rows(j)(GetString2(372736)) * -1
                            End If
                            If iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372740)), GetString2(372744))) And Not iDay = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372748)), GetString2(372752))) And cboMonth.SelectedIndex = Convert.ToInt32(Format(tblAdjustments.Rows(j)(GetString2(372756)), GetString2(372760))) Then
                                dblAdjust1 += tblAdjustments.Rows(j)(GetString2(372764))
                                dblAdjust2 += tblAdjustments.Rows(j)(GetString2(372768))
                            End If
                        End If
                        blnFlag = True
                    End If
                Next

                ' A day gets a row only if some adjustment qualified. The accumulators are reset
                ' here so the next day starts at zero.
                If blnFlag Then
                    row = tblDaily.NewRow()
                    row(GetString2(372772)) = iDay
                    row(GetString2(372776)) = dblAdjust1
                    row(GetString2(372780)) = dblAdjust2
                    tblDaily.Rows.Add(row)
                    dblAdjust1 = 0
                    dblAdjust2 = 0
                    blnFlag = False
                End If
            Next

            For k As Integer = 0 To tblDaily.Rows.Count - 1
                ' Looks up DailyTotals by day through its primary key. Days outside the displayed
                ' range have no row and are ignored.
                row = myDataset.DailyTotals.Rows.Find(tblDaily.Rows(k)(GetString2(372784)))
                If Not IsNothing(row) Then
                    row(GetString2(372788)) = tblDaily.Rows(k)(GetString2(372792))
                    row(GetString2(372796)) = tblDaily.Rows(k)(GetString2(372800))
                    ' The third column is the sum of the two values written above, parsed back
                    ' from the string columns. Example: −10 and −4 give −14.
                    row(GetString2(372804)) = Convert.ToDouble(tblDaily.Rows(k)(GetString2(372808))) + Convert.ToDouble(tblDaily.Rows(k)(GetString2(372812)))
                    ' Commits the table's pending changes after each updated row.
                    myDataset.DailyTotals.AcceptChanges()
                    row = Nothing
                End If
            Next
        Catch ex As SqlException
            ' A SqlException passes the query text to HandleError. Other exceptions pass an empty
            ' string.
            AppState.HandleError(strModuleName & GetString2(372816), ex.Message, strSQL)
        Catch ex As Exception
            AppState.HandleError(strModuleName & GetString2(372820), ex.Message, "")
        Finally
            tblAdjustments = Nothing
            row = Nothing
            tblDaily = Nothing
            myAdapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies AppState.PrimaryFont to one group of report objects and AppState.SecondaryFont to
    ''' the rest. All calls share one Try, so if any call throws, the objects after it keep the
    ''' fonts from the report file.
    ''' </summary>
    Private Sub SetReportFonts()
        Try
            objCrystalCtrls.FindFieldObject(GetString2(372824), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372828), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372832), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372836), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372840), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372844), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372848), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372852), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372856), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372860), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372864), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372868), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372872), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindTextObject(GetString2(372876), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372880), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindTextObject(GetString2(372884), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372888), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372892), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372896), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372900), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372904), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372908), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372912), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372916), myReportDoc).ApplyFont(AppState.PrimaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372920), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindTextObject(GetString2(372924), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372928), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindTextObject(GetString2(372932), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372936), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372940), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372944), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372948), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372952), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372956), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372960), myReportDoc).ApplyFont(AppState.SecondaryFont)
            objCrystalCtrls.FindFieldObject(GetString2(372964), myReportDoc).ApplyFont(AppState.SecondaryFont)
        Catch ex As Exception
            AppState.HandleError(strModuleName & GetString2(372968), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes four AppState values into the header text objects of the loaded report.
    ''' </summary>
    Private Sub SetReportHeaders()
        Try
            objCrystalCtrls.FindTextObject(GetString2(372972), myReportDoc).Text = AppState.headerText1
            objCrystalCtrls.FindTextObject(GetString2(372976), myReportDoc).Text = AppState.CurrentUser
            objCrystalCtrls.FindTextObject(GetString2(372980), myReportDoc).Text = AppState.ContactInfo
            objCrystalCtrls.FindTextObject(GetString2(372984), myReportDoc).Text = AppState.CurrentModule
        Catch ex As Exception
            AppState.HandleError(strModuleName & GetString2(372988), ex.Message, "")
        End Try
    End Sub

    Private Sub SetReportTitles()
        Try
            ' The month name and year come from the combos at the time of the call, which is
            ' within the same click as the queries.
            objCrystalCtrls.FindTextObject(GetString2(372992), myReportDoc).Text = cboMonth.Text & GetString2(372996) & cboYear.SelectedItem
            ' The application name is placed between two resource strings.
            objCrystalCtrls.FindTextObject(GetString2(373000), myReportDoc).Text = GetString2(373004) & AppState.AppName & GetString2(373008)
            objCrystalCtrls.FindTextObject(GetString2(373012), myReportDoc).Text = AppState.DisabledMessage
            objCrystalCtrls.FindTextObject(GetString2(373016), myReportDoc).Text = AppState.ExportFileName
            objCrystalCtrls.FindTextObject(GetString2(373020), myReportDoc).Text = AppState.ImportFileName
            ' Footer and date fields are set through the controller, using resource keys to name
            ' the report objects.
            objCrystalCtrls.SetReportFooter(myReportDoc, GetString2(373024))
            objCrystalCtrls.SetReportDates(myReportDoc, GetString2(373028), GetString2(373032))
        Catch ex As Exception
            AppState.HandleError(strModuleName & GetString2(373036), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reads one decimal setting with a single query, trims it, and applies it to each listed
    ''' numeric field. On failure the value read is passed to HandleError.
    ''' </summary>
    Private Sub SetReportDecimals()
        Dim strDecimals As String = ""
        Try
            strDecimals = DatabaseModule.QueryString(GetString2(373040)).ToString.Trim
            objCrystalCtrls.SetNumericDecimals(GetString2(373044), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373048), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373052), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373056), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373060), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373064), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373068), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373072), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373076), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373080), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373084), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373088), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373092), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373096), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373100), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373104), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373108), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373112), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373116), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373120), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373124), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373128), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373132), myReportDoc, strDecimals)
            objCrystalCtrls.SetNumericDecimals(GetString2(373136), myReportDoc, strDecimals)
        Catch ex As Exception
            AppState.HandleError(strModuleName & GetString2(373140), ex.Message, strDecimals)
        End Try
    End Sub
End Class
