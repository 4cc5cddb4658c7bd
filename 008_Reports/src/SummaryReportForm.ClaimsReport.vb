' Builds the rows of a summary report in _reportData.SummaryTable from one header query and three
' detail queries, each filtered by the form's _branchCode, _branchCode2 or _middleBound values.
' For each header row, the parts, labor and freight detail rows whose key column matches are
' totalled, and a data row is added whenever any of those totals is nonzero. The same detail rows
' are also summed across the whole run into buckets chosen by a boolean column on each row. After
' the loop, the result of TaxReportBuilder2.SubmitReport picks one of two closing layouts, and a
' grand-total row ends the table. Any exception is passed to AppState.HandleError.
Imports System.Data.SqlClient

Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Adds rows to _reportData.SummaryTable and does not clear it first, so earlier rows stay in
    ''' place; it returns early with nothing added when there are no header rows or all three detail
    ''' tables are empty.
    ''' </summary>
    Private Sub LoadReport()

        ' Only ExtendedCost, XPartNo and NewLabor are per-header sums that are reset after each
        ' header. Every other accumulator here keeps growing across all headers and is used only
        ' after the loop.
        Dim XPartNo As Double = 0
        Dim YLabor As Double = 0
        Dim ZMileage As Double = 0
        Dim TotalLabor As Double = 0
        Dim TotalMileage As Double = 0
        Dim TotalCost As Double = 0
        Dim ExtendedCost As Double = 0
        Dim NewLabor As Double = 0
        Dim NewMileage As Double = 0
        Dim NewCost As Double = 0
        Dim LaborCost As Double = 0
        Dim MileageCost As Double = 0
        Dim PartsCost As Double = 0
        Dim PartQuantity As Double = 0
        Dim FreightNewCost As Double = 0
        Dim FreightTotalCost As Double = 0

        Dim myRow As DataRow
        Dim dtHeader As DataTable
        Dim dtParts As DataTable
        Dim dtFreight As DataTable
        Dim dtLabor As DataTable

        Dim SqlText As String = ""

        ' dblQuantity is the denominator for the prorated lines in the standard-rates branch, so
        ' it must start at zero before that branch sums into it.
        Dim args As TaxReportBuilder2 = Nothing
        Dim blnStandardRates As Boolean = False
        Dim dblQuantity As Double = 0.0

        Try

            'Claim 
            SqlText = Resources2.StringTable.GetString2(316848)
            dtHeader = New DataTable
            ' Each query creates a new adapter in the shared AppState.SqlAdapter field, fills it
            ' and disposes it, so nothing else should keep using that field between these steps.
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter(SqlText, AppState.DbConnection)
            AppState.SqlAdapter.Fill(dtHeader)
            AppState.SqlAdapter.Dispose()
            ' With no header rows the method stops before any detail query runs, so the summary
            ' table gets no rows.
            If dtHeader.Rows.Count = 0 Then
                Exit Sub
            End If

            'Parts
            SqlText = Resources2.StringTable.GetString2(316852)
            ' The parts query text is concatenated from five resource strings, and its single
            ' parameter takes _branchCode.
            SqlText = SqlText & Resources2.StringTable.GetString2(316856)
            SqlText = SqlText & Resources2.StringTable.GetString2(316860)
            SqlText = SqlText & Resources2.StringTable.GetString2(316864)
            SqlText = SqlText & Resources2.StringTable.GetString2(316868)
            dtParts = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(SqlText, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(316872), Me._branchCode)
            End With
            AppState.SqlAdapter.Fill(dtParts)
            AppState.SqlAdapter.Dispose()

            'Labor
            SqlText = Resources2.StringTable.GetString2(316876)
            SqlText = SqlText & Resources2.StringTable.GetString2(316880)
            SqlText = SqlText & Resources2.StringTable.GetString2(316884)
            SqlText = SqlText & Resources2.StringTable.GetString2(316888)
            SqlText = SqlText & Resources2.StringTable.GetString2(316892)
            dtLabor = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(SqlText, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                ' The labor query binds two parameters, one to _branchCode and one to
                ' _branchCode2.
                .AddWithValue(Resources2.StringTable.GetString2(316896), Me._branchCode)
                .AddWithValue(Resources2.StringTable.GetString2(316900), Me._branchCode2)
            End With
            AppState.SqlAdapter.Fill(dtLabor)
            AppState.SqlAdapter.Dispose()

            'Freight
            SqlText = Resources2.StringTable.GetString2(316904)
            SqlText = SqlText & Resources2.StringTable.GetString2(316908)
            SqlText = SqlText & Resources2.StringTable.GetString2(316912)
            SqlText = SqlText & Resources2.StringTable.GetString2(316916)
            SqlText = SqlText & Resources2.StringTable.GetString2(316920)
            dtFreight = New DataTable
            AppState.SqlAdapter = New SqlClient.SqlDataAdapter
            AppState.SqlAdapter.SelectCommand = New SqlClient.SqlCommand(SqlText, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand.Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(316924), Me._branchCode)
                ' The freight query binds _branchCode and _middleBound. Its table is replaced
                ' later in the standard-rates branch.
                .AddWithValue(Resources2.StringTable.GetString2(316928), Me._middleBound)
            End With
            AppState.SqlAdapter.Fill(dtFreight)
            AppState.SqlAdapter.Dispose()

            ' The method exits only when all three detail tables are empty. If at least one has
            ' rows, every header is still processed.
            If dtParts.Rows.Count() = 0 And dtLabor.Rows.Count() = 0 And dtFreight.Rows.Count() = 0 Then Exit Sub

            For POS = 0 To dtHeader.Rows.Count - 1

                For PartsPos = 0 To dtParts.Rows.Count - 1
                    ' Matching compares a key column of the header row with a key column of each
                    ' detail row. A detail row linked to no header adds to no sum, and one linked
                    ' to several headers adds to each of them.
                    If dtHeader.Rows(POS).Item(Resources2.StringTable.GetString2(316932)) = dtParts.Rows(PartsPos).Item(Resources2.StringTable.GetString2(316936)) Then
                        ExtendedCost = ExtendedCost + Val(dtParts.Rows(PartsPos).Item(Resources2.StringTable.GetString2(316940)))
                        PartQuantity = PartQuantity + Val(dtParts.Rows(PartsPos).Item(Resources2.StringTable.GetString2(316944)))
                        ' The boolean column sends each matched amount into one of two run-long
                        ' buckets. NewCost and TotalCost, ZMileage and TotalMileage, and
                        ' FreightNewCost and FreightTotalCost later make up the two bucket rows.
                        If CBool(dtParts.Rows(PartsPos).Item(Resources2.StringTable.GetString2(316948))) = True Then
                            NewCost = NewCost + Val(dtParts.Rows(PartsPos).Item(Resources2.StringTable.GetString2(316952)))
                        Else
                            TotalCost = TotalCost + Val(dtParts.Rows(PartsPos).Item(Resources2.StringTable.GetString2(316956)))
                        End If
                    End If
                Next

                For LaborPos = 0 To dtLabor.Rows.Count - 1
                    If dtHeader.Rows(POS).Item(Resources2.StringTable.GetString2(316960)) = dtLabor.Rows(LaborPos).Item(Resources2.StringTable.GetString2(316964)) Then
                        XPartNo = XPartNo + Val(dtLabor.Rows(LaborPos).Item(Resources2.StringTable.GetString2(316968)))
                        YLabor = YLabor + Val(dtLabor.Rows(LaborPos).Item(Resources2.StringTable.GetString2(316972)))
                        If CBool(dtLabor.Rows(LaborPos).Item(Resources2.StringTable.GetString2(316976))) = True Then
                            ZMileage = ZMileage + Val(dtLabor.Rows(LaborPos).Item(Resources2.StringTable.GetString2(316980)))
                        Else
                            TotalMileage = TotalMileage + Val(dtLabor.Rows(LaborPos).Item(Resources2.StringTable.GetString2(316984)))
                        End If
                    End If
                Next

                For FreightPos = 0 To dtFreight.Rows.Count - 1
                    If dtHeader.Rows(POS).Item(Resources2.StringTable.GetString2(316988)) = dtFreight.Rows(FreightPos).Item(Resources2.StringTable.GetString2(316992)) Then
                        NewLabor = NewLabor + Val(dtFreight.Rows(FreightPos).Item(Resources2.StringTable.GetString2(316996)))
                        NewMileage = NewMileage + Val(dtFreight.Rows(FreightPos).Item(Resources2.StringTable.GetString2(317000)))
                        If CBool(dtFreight.Rows(FreightPos).Item(Resources2.StringTable.GetString2(317004))) = True Then
                            FreightNewCost = FreightNewCost + Val(dtFreight.Rows(FreightPos).Item(Resources2.StringTable.GetString2(317008)))
                        Else
                            FreightTotalCost = FreightTotalCost + Val(dtFreight.Rows(FreightPos).Item(Resources2.StringTable.GetString2(317012)))
                        End If
                    End If
                Next

                ' The per-header sums are added to the run totals before the row is written. For
                ' example, two matching parts rows of 5 and 7 make ExtendedCost 12, which adds 12
                ' to PartsCost.
                PartsCost = PartsCost + ExtendedCost
                LaborCost = LaborCost + XPartNo
                MileageCost = MileageCost + NewLabor

                ' Headers whose three per-header sums are all zero get no row, so the table lists
                ' only headers with activity.
                If ExtendedCost <> 0 Or XPartNo <> 0 Or NewLabor <> 0 Then
                    myRow = _reportData.SummaryTable.NewRow
                    myRow(Resources2.StringTable.GetString2(317016)) = dtHeader.Rows(POS).Item(Resources2.StringTable.GetString2(317020)).ToString
                    ' Amounts are formatted with the pattern held in AppState.AmountFormat.
                    myRow(Resources2.StringTable.GetString2(317024)) = Format(ExtendedCost, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317028)) = Format(XPartNo, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317032)) = Format(NewLabor, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317036)) = RowKind.Data
                    _reportData.SummaryTable.Rows.Add(myRow)
                End If

                ' The reset is needed so the next header starts from zero. Without it, each row
                ' would carry the sums of every earlier header.
                ExtendedCost = 0
                XPartNo = 0
                NewLabor = 0

            Next POS

            args = New TaxReportBuilder2
            ' The boolean returned here chooses between the two closing layouts below. The value 3
            ' is passed here and again to LoadDataAndExclusions.
            blnStandardRates = args.SubmitReport(Me._middleBound, Me._branchCode, 3)
            args = Nothing

            If blnStandardRates = True Then

                ' The freight detail rows are no longer needed once the loop is done, so the same
                ' variable is reused for the table that LoadDataAndExclusions fills.
                dtFreight = Nothing
                dtFreight = New DataTable
                LoadDataAndExclusions(3, 0, dtFreight)

                ' The bucket rows and the prorated lines are written only when a run total is
                ' nonzero, the same condition used for the grand total.
                If PartsCost <> 0 Or LaborCost <> 0 Or MileageCost <> 0 Then

                    myRow = _reportData.SummaryTable.NewRow
                    myRow(Resources2.StringTable.GetString2(317040)) = Resources2.StringTable.GetString2(317044)
                    myRow(Resources2.StringTable.GetString2(317048)) = Format(NewCost, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317052)) = Format(ZMileage, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317056)) = Format(FreightNewCost, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317060)) = RowKind.Data
                    _reportData.SummaryTable.Rows.Add(myRow)

                    myRow = _reportData.SummaryTable.NewRow
                    myRow(Resources2.StringTable.GetString2(317064)) = Resources2.StringTable.GetString2(317068)
                    myRow(Resources2.StringTable.GetString2(317072)) = Format(TotalCost, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317076)) = Format(TotalMileage, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317080)) = Format(FreightTotalCost, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317084)) = RowKind.Data
                    _reportData.SummaryTable.Rows.Add(myRow)

                    ' dblQuantity sums one column over all rows of the new table. That sum is the
                    ' denominator below, so the prorated shares add back up to the run totals.
                    For dblPos = 0 To dtFreight.Rows.Count - 1
                        dblQuantity = dblQuantity + dtFreight.Rows(dblPos).Item(Resources2.StringTable.GetString2(317088))
                    Next

                    For Pos1 = 0 To dtFreight.Rows.Count - 1
                        myRow = _reportData.SummaryTable.NewRow
                        ' Each prorated line is indented by five spaces and built from one row
                        ' value, a formatted numeric value and fixed resource text.
                        myRow(Resources2.StringTable.GetString2(317092)) = Space(5) & dtFreight.Rows(Pos1).Item(Resources2.StringTable.GetString2(317096)) & Resources2.StringTable.GetString2(317100) & Format(Val(dtFreight.Rows(Pos1).Item(Resources2.StringTable.GetString2(317104))), Resources2.StringTable.GetString2(317108)) & Resources2.StringTable.GetString2(317112)
                        ' Each row takes a share of the run totals in proportion to its value. For
                        ' example, with values 2 and 6, dblQuantity is 8, and a PartQuantity of 40
                        ' splits into 10 and 30. YLabor and NewMileage are split the same way.
                        myRow(Resources2.StringTable.GetString2(317116)) = Format(PartQuantity * (dtFreight.Rows(Pos1).Item(Resources2.StringTable.GetString2(317120)) / dblQuantity), AppState.AmountFormat)
                        myRow(Resources2.StringTable.GetString2(317124)) = Format((YLabor * (dtFreight.Rows(Pos1).Item(Resources2.StringTable.GetString2(317128)) / dblQuantity)), AppState.AmountFormat)
                        myRow(Resources2.StringTable.GetString2(317132)) = Format((NewMileage * (dtFreight.Rows(Pos1).Item(Resources2.StringTable.GetString2(317136)) / dblQuantity)), AppState.AmountFormat)
                        myRow(Resources2.StringTable.GetString2(317140)) = RowKind.Data
                        _reportData.SummaryTable.Rows.Add(myRow)
                    Next
                End If
            Else
                ' Without standard rates, one row labelled with AppState.ImportFileName shows the
                ' unsplit run totals PartQuantity, YLabor and NewMileage.
                If PartsCost <> 0 Or LaborCost <> 0 Or MileageCost <> 0 Then
                    myRow = _reportData.SummaryTable.NewRow
                    myRow(Resources2.StringTable.GetString2(317144)) = AppState.ImportFileName
                    myRow(Resources2.StringTable.GetString2(317148)) = Format(PartQuantity, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317152)) = Format(YLabor, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317156)) = Format(NewMileage, AppState.AmountFormat)
                    myRow(Resources2.StringTable.GetString2(317160)) = RowKind.Data
                    _reportData.SummaryTable.Rows.Add(myRow)
                End If
            End If

            ' The grand-total row is written when any of the parts, labor or freight totals is
            ' nonzero.
            If PartsCost <> 0 Or LaborCost <> 0 Or MileageCost <> 0 Then
                myRow = _reportData.SummaryTable.NewRow
                myRow(Resources2.StringTable.GetString2(317164)) = Resources2.StringTable.GetString2(317168)
                ' Each grand-total column adds the sum of the per-header rows to the matching
                ' run-long total. For example, a PartsCost of 12 and a PartQuantity of 3 give 15.
                myRow(Resources2.StringTable.GetString2(317172)) = Format((PartsCost + PartQuantity), AppState.AmountFormat)
                myRow(Resources2.StringTable.GetString2(317176)) = Format((LaborCost + YLabor), AppState.AmountFormat)
                myRow(Resources2.StringTable.GetString2(317180)) = Format((MileageCost + NewMileage), AppState.AmountFormat)
                myRow(Resources2.StringTable.GetString2(317184)) = RowKind.Data
                _reportData.SummaryTable.Rows.Add(myRow)
            End If

        Catch ex As Exception

            ' An exception from any query, conversion or row write ends the method here. Rows
            ' already added to the summary table stay in it.
            Call AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(317188), ex.Message, "")

        End Try

    End Sub
End Class
