' Builds rows of a summary report in the table reached through Me._reportData.bdpl, with each row
' tagged by a RowKind value. FillCategoryRows runs six aggregate queries for one mode and, when
' the sub-ledger credit is positive, adds a heading row and three indented rows of formatted
' amounts. FillBreakdownRows loads three tables for each enabled AppState flag, walks the third
' one in order to emit group headings, matched detail rows and a total row. GetTotal and the three
' LookupAmount functions fetch single amounts through DatabaseModule stored procedures and return
' 0.0 after reporting any error. Everything shares AppState.DbConnection, the form's _branchCode,
' _branchCode2 and _middleBound filters and _errorCaption, and rows only ever append, so the order
' of calls sets the report layout.
Partial Public Class SummaryReportForm
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm


#Region "Methods"
    ''' <summary>
    ''' Adds one block of rows for the mode in irMode, which picks the two table names spliced into
    ''' the SQL and the source of the heading text. Only 0, 1 and 2 assign those names and the
    ''' heading. Each aggregate query is read for its first row only, and no rows at all are added
    ''' unless the sub-ledger credit (SLCr) comes out above zero.
    ''' </summary>
    Private Sub FillCategoryRows(ByVal irMode As Integer) 'Voucher data

        Dim QryTxt As String = ""
        Dim Params As Dictionary(Of String, String) = Nothing
        Dim ex As Integer = 0
        Dim Cmd As SqlClient.SqlCommand = Nothing
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim TableName As String = ""
        Dim VoucherTableName As String = ""
        Dim SubLedgerHead As String = ""
        Dim OpenCr As Double
        Dim OpenDr As Double
        Dim HeadCr As Double
        Dim HeadDr As Double
        Dim SLCr As Double
        Dim SLDr As Double
        Dim EmpCr As Double
        Dim EmpDr As Double
        Dim SanctionCr As Double
        Dim SanctionDr As Double
        Dim IterCr As Double
        Dim IterDr As Double
        Dim Temprow As System.Data.DataRow
        Dim TotalVoucherAmount As Double = 0.0

        Try

            Params = New Dictionary(Of String, String)

            'Fill Opening balances of particular voucher
            HeadCr = 0.0
            ' Every total stays 0.0 unless its query returns a row, so a query with an empty
            ' result shows as zero amounts rather than failing.
            HeadDr = 0.0
            SLDr = 0.0
            OpenCr = 0.0
            OpenDr = 0.0
            SLCr = 0.0
            EmpDr = 0.0
            SanctionDr = 0.0
            IterDr = 0.0
            EmpCr = 0.0
            SanctionCr = 0.0
            IterCr = 0.0

            ' The table names can't be SQL parameters, so they are concatenated into the query
            ' text while the filters below go in as real parameters.
            If irMode = 0 Then

                TableName = Resources2.StringTable.GetString2(320120)
                VoucherTableName = Resources2.StringTable.GetString2(320124)
                SubLedgerHead = AppState.ExportFileName

            ElseIf irMode = 1 Then

                TableName = Resources2.StringTable.GetString2(320128)
                VoucherTableName = Resources2.StringTable.GetString2(320132)
                SubLedgerHead = AppState.CodeTitle

            ElseIf irMode = 2 Then

                TableName = Resources2.StringTable.GetString2(320136)
                VoucherTableName = Resources2.StringTable.GetString2(320140)
                SubLedgerHead = AppState.CodeKey

            End If

            'Add Budgeted Remaining Back Amount
            TotalVoucherAmount = QueryScalarValue(1, irMode, Me._middleBound, Me._branchCode)

            ' The amount is appended to the heading only when positive. Mode 0 wraps it in one
            ' pair of strings; modes 1 and 2 add AppState.aacs before the closing string. The
            ' Double becomes text by the default conversion, so 1500.5 is written as 1500.5 with
            ' no amount format applied.
            If TotalVoucherAmount > 0 Then

                Select Case irMode
                    Case 0
                        SubLedgerHead = SubLedgerHead & Resources2.StringTable.GetString2(320144) & TotalVoucherAmount & Resources2.StringTable.GetString2(320148)
                    Case Else
                        SubLedgerHead = SubLedgerHead & Resources2.StringTable.GetString2(320152) & TotalVoucherAmount & AppState.aacs & Resources2.StringTable.GetString2(320156)
                End Select

            End If

            'Getting Head Opening Credit of Old year
            QryTxt = Resources2.StringTable.GetString2(320160) & TableName & Resources2.StringTable.GetString2(320164) & VoucherTableName & Resources2.StringTable.GetString2(320168)
            ' One command object serves the first three queries. Parameters.Clear runs before
            ' each, since parameters left from the previous query would otherwise be sent again.
            Cmd = New System.Data.SqlClient.SqlCommand
            With Cmd
                .Parameters.Clear()
                .CommandText = QryTxt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320172), Me._branchCode)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320176), irMode)
                ' The reader must be closed before the next ExecuteReader on the same connection,
                ' because a SqlConnection allows one open reader at a time unless multiple active
                ' result sets are enabled.
                Rdr = .ExecuteReader
            End With 'End of With Command
            ' Only the first row is read. Assigning a NULL column to a Double throws, and the
            ' general Catch then abandons the whole block.
            If Rdr.HasRows = True Then
                Rdr.Read()
                HeadCr = Rdr.Item(Resources2.StringTable.GetString2(320180))
                OpenCr = Rdr.Item(Resources2.StringTable.GetString2(320184))
            End If
            Rdr.Close()

            'Getting Head Opening Debit of Old Year
            QryTxt = Resources2.StringTable.GetString2(320188) & TableName & Resources2.StringTable.GetString2(320192) & VoucherTableName & Resources2.StringTable.GetString2(320196)
            With Cmd
                .Parameters.Clear()
                .CommandText = QryTxt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320200), Me._branchCode)
                ' Unlike the credit query above, this one also filters on _branchCode2.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320204), Me._branchCode2)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320208), irMode)
                Rdr = .ExecuteReader
            End With 'End of With Command
            If Rdr.HasRows = True Then
                Rdr.Read()
                HeadDr = Rdr.Item(Resources2.StringTable.GetString2(320212))
                OpenDr = Rdr.Item(Resources2.StringTable.GetString2(320216))
            End If
            Rdr.Close()

            '----Get SubLedger Wise CR
            QryTxt = Resources2.StringTable.GetString2(320220) & TableName & Resources2.StringTable.GetString2(320224) & VoucherTableName & Resources2.StringTable.GetString2(320228)
            With Cmd
                .Parameters.Clear()
                .CommandText = QryTxt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320232), Me._branchCode)
                ' This query and the iteration query further down filter on _middleBound rather
                ' than _branchCode2.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320236), Me._middleBound)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320240), irMode)
                Rdr = .ExecuteReader
            End With
            If Rdr.HasRows = True Then
                Rdr.Read()
                ' The first named column lands in SLDr and the second in SLCr. SLCr later decides
                ' whether any rows are written.
                SLDr = Rdr.Item(Resources2.StringTable.GetString2(320244))
                SLCr = Rdr.Item(Resources2.StringTable.GetString2(320248))
            End If
            Rdr.Close()

            '-----Get Employee wise Cr
            QryTxt = Resources2.StringTable.GetString2(320252) & VoucherTableName & Resources2.StringTable.GetString2(320256) & VoucherTableName & Resources2.StringTable.GetString2(320260)
            ' A fresh command is built here and then reused for the sanction and iteration
            ' queries. These three queries splice VoucherTableName in twice and never use
            ' TableName.
            Cmd = New System.Data.SqlClient.SqlCommand
            With Cmd
                .Parameters.Clear()
                .CommandText = QryTxt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320264), Me._branchCode)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320268), irMode)
                Rdr = .ExecuteReader
            End With
            If Rdr.HasRows = True Then
                Rdr.Read()
                EmpDr = Rdr.Item(Resources2.StringTable.GetString2(320272))
                EmpCr = Rdr.Item(Resources2.StringTable.GetString2(320276))
            End If
            Rdr.Close()


            'Get Employee wise sanction CR
            QryTxt = Resources2.StringTable.GetString2(320280) & VoucherTableName & Resources2.StringTable.GetString2(320284) & VoucherTableName & Resources2.StringTable.GetString2(320288)
            With Cmd
                .Parameters.Clear()
                .CommandText = QryTxt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320292), Me._branchCode)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320296), Me._branchCode2)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320300), irMode)
                Rdr = .ExecuteReader
            End With
            If Rdr.HasRows = True Then
                Rdr.Read()
                SanctionDr = Rdr.Item(Resources2.StringTable.GetString2(320304))
                SanctionCr = Rdr.Item(Resources2.StringTable.GetString2(320308))
            End If
            Rdr.Close()

            '-----------Get Iteration In Employee Wise  Sub Ledger
            QryTxt = Resources2.StringTable.GetString2(320312) & VoucherTableName & Resources2.StringTable.GetString2(320316) & VoucherTableName & Resources2.StringTable.GetString2(320320)
            With Cmd
                .Parameters.Clear()
                .CommandText = QryTxt
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320324), Me._branchCode)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320328), Me._middleBound)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(320332), irMode)
                Rdr = .ExecuteReader
            End With
            If Rdr.HasRows = True Then
                Rdr.Read()
                IterDr = Rdr.Item(Resources2.StringTable.GetString2(320336))
                IterCr = Rdr.Item(Resources2.StringTable.GetString2(320340))
            End If
            Rdr.Close()

            'Fill Headwise Opening Balances CR DR
            If SLCr > 0 Then 'means some thing exists in head wise sub led

                ' The heading row carries only the text and the row kind; its amount columns are
                ' left at their defaults.
                Temprow = Me._reportData.bdpl.NewRow
                Temprow.Item(Resources2.StringTable.GetString2(320344)) = SubLedgerHead
                Temprow.Item(Resources2.StringTable.GetString2(320348)) = RowKind.VoucherLine
                Me._reportData.bdpl.Rows.Add(Temprow)

                Temprow = Me._reportData.bdpl.NewRow
                ' Space(5) indents the three detail rows under the heading. Each one puts three
                ' totals from different queries side by side.
                Temprow.Item(Resources2.StringTable.GetString2(320352)) = Space(5) & Resources2.StringTable.GetString2(320356)
                ' Cells get the text produced with the pattern in AppState.AmountFormat, not the
                ' number itself.
                Temprow.Item(Resources2.StringTable.GetString2(320360)) = Format(HeadCr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320364)) = Format(HeadDr, AppState.AmountFormat)
                ' The sub-ledger debit sits in the third amount column of the head row, while SLCr
                ' appears on the last row.
                Temprow.Item(Resources2.StringTable.GetString2(320368)) = Format(SLDr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320372)) = RowKind.VoucherLine
                Me._reportData.bdpl.Rows.Add(Temprow)

                Temprow = Me._reportData.bdpl.NewRow
                Temprow.Item(Resources2.StringTable.GetString2(320376)) = Space(5) & Resources2.StringTable.GetString2(320380)
                ' Row two shows the debit side of the employee, sanction and iteration queries;
                ' their credit values (EmpCr, SanctionCr, IterCr) are read but not written.
                Temprow.Item(Resources2.StringTable.GetString2(320384)) = Format(EmpDr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320388)) = Format(SanctionDr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320392)) = Format(IterDr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320396)) = RowKind.VoucherLine
                Me._reportData.bdpl.Rows.Add(Temprow)

                Temprow = Me._reportData.bdpl.NewRow
                Temprow.Item(Resources2.StringTable.GetString2(320400)) = Space(5) & Resources2.StringTable.GetString2(320404)
                ' Row three pairs the two opening amounts with SLCr, the value tested above.
                Temprow.Item(Resources2.StringTable.GetString2(320408)) = Format(OpenCr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320412)) = Format(OpenDr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320416)) = Format(SLCr, AppState.AmountFormat)
                Temprow.Item(Resources2.StringTable.GetString2(320420)) = RowKind.VoucherLine
                Me._reportData.bdpl.Rows.Add(Temprow)

            End If

        Catch ex1 As Exception
            ' After a success every reader is already closed. This only closes one left open when
            ' a query or conversion threw mid-way, so the shared connection can run the next
            ' reader.
            If Rdr IsNot Nothing AndAlso Not Rdr.IsClosed Then Rdr.Close()
            ' The error is reported with no query text, unlike FillBreakdownRows, which passes the
            ' failing SQL for SqlException.
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320424), ex1.Message, "")
        Finally

            Params = Nothing

        End Try

    End Sub 'Voucher data

    ''' <summary>
    ''' Runs two independent passes, one per AppState flag. Either, both or neither may run, and
    ''' when both run the MapLine rows come before the ReadOnlyMapLine rows. Each pass fills dt and
    ''' dt2 as lookup tables and dt3 as the driving list, then emits headings, details and a total.
    ''' </summary>
    Private Sub FillBreakdownRows() 'SubLedger data

        Dim QryTxt As String = ""
        Dim dt As DataTable = Nothing
        Dim dt2 As DataTable = Nothing
        Dim dt3 As DataTable = Nothing
        Dim drow As System.Data.DataRow
        Dim dtr As System.Data.SqlClient.SqlDataAdapter = Nothing
        Dim ez As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ExOpeningDr As Double
        Dim ExOpeningCr As Double
        Dim ExHeadCr As Double
        Dim ReportTotal As Double
        Dim ReportTotalDr As Double
        Dim ReportTotalCr As Double

        Try

            If AppState.IsMapDirty = True Then

                QryTxt = Resources2.StringTable.GetString2(320428)

                dt = New DataTable
                dtr = New System.Data.SqlClient.SqlDataAdapter
                ' SqlDataAdapter.Fill opens the connection if it is closed and restores that state
                ' afterwards, so this works whether or not AppState.DbConnection is already open.
                dtr.SelectCommand = New System.Data.SqlClient.SqlCommand(QryTxt, AppState.DbConnection)
                With dtr.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(320432), Me._branchCode)
                End With
                dtr.Fill(dt)
                ' Each adapter is disposed right after its Fill and a new one is made for the next
                ' query. The filled DataTable stays usable after disposal.
                dtr.Dispose()

                QryTxt = Resources2.StringTable.GetString2(320436)

                dt2 = New DataTable
                dtr = New System.Data.SqlClient.SqlDataAdapter
                dtr.SelectCommand = New System.Data.SqlClient.SqlCommand(QryTxt, AppState.DbConnection)
                With dtr.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(320440), Me._branchCode2)
                    .AddWithValue(Resources2.StringTable.GetString2(320444), Me._branchCode)
                End With
                dtr.Fill(dt2)
                dtr.Dispose()

                QryTxt = Resources2.StringTable.GetString2(320448)

                dt3 = New DataTable
                dtr = New System.Data.SqlClient.SqlDataAdapter
                dtr.SelectCommand = New System.Data.SqlClient.SqlCommand(QryTxt, AppState.DbConnection)
                With dtr.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(320452), Me._middleBound)
                    .AddWithValue(Resources2.StringTable.GetString2(320456), Me._branchCode)
                End With
                dtr.Fill(dt3)
                dtr.Dispose()

                ' The totals are reset per pass, so the read-only pass starts again from zero.
                ReportTotal = 0
                ReportTotalDr = 0
                ReportTotalCr = 0

                For ez = 0 To dt3.Rows.Count - 1

                    ' A group heading is written for the first row and whenever the grouping
                    ' column differs from the previous row. dt3 must therefore come back ordered
                    ' by that column: values A, A, B, A give headings A, B, A, repeating A.
                    If ez = 0 Then

                        drow = Me._reportData.bdpl.NewRow
                        drow.Item(Resources2.StringTable.GetString2(320460)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320464))
                        drow.Item(Resources2.StringTable.GetString2(320468)) = RowKind.MapLine
                        Me._reportData.bdpl.Rows.Add(drow)

                    ElseIf dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320472)) <> dt3.Rows(ez - 1).Item(Resources2.StringTable.GetString2(320476)) Then

                        drow = Me._reportData.bdpl.NewRow
                        drow.Item(Resources2.StringTable.GetString2(320480)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320484))
                        drow.Item(Resources2.StringTable.GetString2(320488)) = RowKind.MapLine
                        Me._reportData.bdpl.Rows.Add(drow)

                    End If

                    ExOpeningDr = 0
                    ExOpeningCr = 0
                    ExHeadCr = 0
                    ' These amounts are Double, so a cell value keeps its fractional part on
                    ' assignment. A NULL, or a value that doesn't convert to Double, throws and
                    ' lands in the general Catch.
                    ExHeadCr = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320492))

                    ' Linear search for the first dt2 row whose key equals this dt3 row's key.
                    ' With no match, ExOpeningCr stays 0. The cost is one scan of dt2 and one of
                    ' dt for each dt3 row.
                    For i = 0 To dt2.Rows.Count - 1
                        If dt2.Rows(i).Item(Resources2.StringTable.GetString2(320496)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320500)) Then
                            ExOpeningCr = dt2.Rows(i).Item(Resources2.StringTable.GetString2(320504))
                            Exit For
                        End If
                    Next 'i

                    ' Same lookup against dt for the debit opening. Later duplicate keys in dt are
                    ' ignored because of Exit For.
                    For j = 0 To dt.Rows.Count - 1
                        If dt.Rows(j).Item(Resources2.StringTable.GetString2(320508)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320512)) Then
                            ExOpeningDr = dt.Rows(j).Item(Resources2.StringTable.GetString2(320516))
                            Exit For
                        End If
                    Next 'j

                    drow = Me._reportData.bdpl.NewRow
                    ' The label is indented with Space(5) under its group heading. ToString lets a
                    ' NULL label become text instead of throwing.
                    drow.Item(Resources2.StringTable.GetString2(320520)) = Space(5) & dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320524)).ToString()
                    ' These cells receive Double values, not the AmountFormat text that
                    ' FillCategoryRows writes, so any formatting is left to whatever displays the
                    ' table.
                    drow.Item(Resources2.StringTable.GetString2(320528)) = ExOpeningDr
                    drow.Item(Resources2.StringTable.GetString2(320532)) = ExOpeningCr
                    drow.Item(Resources2.StringTable.GetString2(320536)) = ExHeadCr
                    drow.Item(Resources2.StringTable.GetString2(320540)) = RowKind.MapLine
                    Me._reportData.bdpl.Rows.Add(drow)

                    ' ReportTotal sums the dt openings, ReportTotalDr sums the dt2 openings and
                    ' ReportTotalCr sums ExHeadCr. Two rows of (10, 0, 5) and (20, 3, 0) in that
                    ' order give 30, 3 and 5.
                    ReportTotal = ReportTotal + ExOpeningDr
                    ReportTotalDr = ReportTotalDr + ExOpeningCr
                    ReportTotalCr = ReportTotalCr + ExHeadCr

                Next ' ez

                ' The total row appears only if at least one sum is positive. A pass with no dt3
                ' rows, or only zero or negative amounts, adds nothing after its details.
                If ReportTotal > 0 Or ReportTotalDr > 0 Or ReportTotalCr > 0 Then
                    drow = Me._reportData.bdpl.NewRow
                    drow.Item(Resources2.StringTable.GetString2(320544)) = Resources2.StringTable.GetString2(320548)
                    drow.Item(Resources2.StringTable.GetString2(320552)) = ReportTotal
                    drow.Item(Resources2.StringTable.GetString2(320556)) = ReportTotalDr
                    drow.Item(Resources2.StringTable.GetString2(320560)) = ReportTotalCr
                    drow.Item(Resources2.StringTable.GetString2(320564)) = RowKind.MapLine
                    Me._reportData.bdpl.Rows.Add(drow)
                End If

                ' Dropping the tables here keeps the read-only pass from seeing this pass's data
                ' if its own fill fails part-way.
                dt = Nothing
                dt2 = Nothing
                dt3 = Nothing

            End If

            ' Same three-table process as above, but here the dt query takes both _branchCode2 and
            ' _branchCode, and every row is tagged ReadOnlyMapLine.
            If AppState.IsMapReadOnly = True Then

                QryTxt = Resources2.StringTable.GetString2(320568)

                dt = New DataTable
                dtr = New System.Data.SqlClient.SqlDataAdapter
                dtr.SelectCommand = New System.Data.SqlClient.SqlCommand(QryTxt, AppState.DbConnection)
                With dtr.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(320572), Me._branchCode2)
                    .AddWithValue(Resources2.StringTable.GetString2(320576), Me._branchCode)
                End With
                dtr.Fill(dt)
                dtr.Dispose()

                QryTxt = Resources2.StringTable.GetString2(320580)

                dt2 = New DataTable
                dtr = New System.Data.SqlClient.SqlDataAdapter
                dtr.SelectCommand = New System.Data.SqlClient.SqlCommand(QryTxt, AppState.DbConnection)
                With dtr.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(320584), Me._branchCode2)
                    .AddWithValue(Resources2.StringTable.GetString2(320588), Me._branchCode)
                End With
                dtr.Fill(dt2)
                dtr.Dispose()

                QryTxt = Resources2.StringTable.GetString2(320592)

                dt3 = New DataTable
                dtr = New System.Data.SqlClient.SqlDataAdapter
                dtr.SelectCommand = New System.Data.SqlClient.SqlCommand(QryTxt, AppState.DbConnection)
                With dtr.SelectCommand.Parameters
                    .Clear()
                    .AddWithValue(Resources2.StringTable.GetString2(320596), Me._middleBound)
                    .AddWithValue(Resources2.StringTable.GetString2(320600), Me._branchCode)
                End With
                dtr.Fill(dt3)
                dtr.Dispose()

                ReportTotal = 0
                ReportTotalDr = 0
                ReportTotalCr = 0

                ' Same ordering rule as the first pass: a heading repeats whenever the grouping
                ' column changes back to an earlier value.
                For ez = 0 To dt3.Rows.Count - 1

                    If ez = 0 Then

                        drow = Me._reportData.bdpl.NewRow
                        drow.Item(Resources2.StringTable.GetString2(320604)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320608))
                        drow.Item(Resources2.StringTable.GetString2(320612)) = RowKind.ReadOnlyMapLine
                        Me._reportData.bdpl.Rows.Add(drow)

                    ElseIf dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320616)) <> dt3.Rows(ez - 1).Item(Resources2.StringTable.GetString2(320620)) Then

                        drow = Me._reportData.bdpl.NewRow
                        drow.Item(Resources2.StringTable.GetString2(320624)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320628))
                        drow.Item(Resources2.StringTable.GetString2(320632)) = RowKind.ReadOnlyMapLine
                        Me._reportData.bdpl.Rows.Add(drow)

                    End If

                    ExOpeningDr = 0
                    ExOpeningCr = 0
                    ExHeadCr = 0
                    ExHeadCr = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320636))

                    For i = 0 To dt2.Rows.Count - 1
                        If dt2.Rows(i).Item(Resources2.StringTable.GetString2(320640)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320644)) Then
                            ExOpeningCr = dt2.Rows(i).Item(Resources2.StringTable.GetString2(320648))
                            Exit For
                        End If
                    Next 'i

                    For j = 0 To dt.Rows.Count - 1
                        If dt.Rows(j).Item(Resources2.StringTable.GetString2(320652)) = dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320656)) Then
                            ExOpeningDr = dt.Rows(j).Item(Resources2.StringTable.GetString2(320660))
                            Exit For
                        End If
                    Next 'j

                    drow = Me._reportData.bdpl.NewRow
                    drow.Item(Resources2.StringTable.GetString2(320664)) = Space(5) & dt3.Rows(ez).Item(Resources2.StringTable.GetString2(320668)).ToString()
                    drow.Item(Resources2.StringTable.GetString2(320672)) = ExOpeningDr
                    drow.Item(Resources2.StringTable.GetString2(320676)) = ExOpeningCr
                    drow.Item(Resources2.StringTable.GetString2(320680)) = ExHeadCr
                    drow.Item(Resources2.StringTable.GetString2(320684)) = RowKind.ReadOnlyMapLine
                    Me._reportData.bdpl.Rows.Add(drow)

                    ReportTotal = ReportTotal + ExOpeningDr
                    ReportTotalDr = ReportTotalDr + ExOpeningCr
                    ReportTotalCr = ReportTotalCr + ExHeadCr

                Next ' ez

                ' The total row here uses the same any-positive test and column mapping as in the
                ' first pass.
                If ReportTotal > 0 Or ReportTotalDr > 0 Or ReportTotalCr > 0 Then
                    drow = Me._reportData.bdpl.NewRow
                    drow.Item(Resources2.StringTable.GetString2(320688)) = Resources2.StringTable.GetString2(320692)
                    drow.Item(Resources2.StringTable.GetString2(320696)) = ReportTotal
                    drow.Item(Resources2.StringTable.GetString2(320700)) = ReportTotalDr
                    drow.Item(Resources2.StringTable.GetString2(320704)) = ReportTotalCr
                    drow.Item(Resources2.StringTable.GetString2(320708)) = RowKind.ReadOnlyMapLine
                    Me._reportData.bdpl.Rows.Add(drow)
                End If

            End If

        Catch ex1 As SqlClient.SqlException
            ' QryTxt still holds the last query assigned, which is the one whose fill failed, so
            ' the report shows which of the six queries broke.
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320712), ex1.Message, QryTxt)
        Catch ex2 As Exception
            ' Other failures, such as a NULL or non-numeric amount cell, are reported without
            ' query text. Rows already added stay in the table.
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320716), ex2.Message, "")
        Finally
            ' The adapters were already disposed after each Fill, so the Finally only drops the
            ' references.
            drow = Nothing
            If dtr Is Nothing = False Then dtr = Nothing
            If dt Is Nothing = False Then dt = Nothing
            If dt2 Is Nothing = False Then dt2 = Nothing
            If dt3 Is Nothing = False Then dt3 = Nothing
        End Try

    End Sub 'SubLedger data

    ''' <summary>
    ''' Returns one ledger amount for sourceId. When sourceId equals _middleBound, it sums column
    ''' index 1 over every row a stored procedure returns. Otherwise it takes a single scalar from a
    ''' second procedure. Any failure is reported and yields 0.0, which callers can't tell apart
    ''' from a real zero.
    ''' </summary>
    Private Function GetTotal(sourceId As String, ledgerId As String) As Double
        'Gets data From Voucher Master and Child Table dt and put in object dt2
        Dim ProcedureName As String = ""
        Dim values1 As Double = 0.0
        Dim Params As Dictionary(Of String, String) = Nothing
        Dim dt2 As DataTable = Nothing
        Dim VhWise As Integer

        Try

            ' String equality with _middleBound is the only thing deciding between the row-summing
            ' path and the scalar path.
            If sourceId = Me._middleBound Then

                ProcedureName = Resources2.StringTable.GetString2(320720)

                Params = New Dictionary(Of String, String)
                Params.Clear()

                Params.Add(Resources2.StringTable.GetString2(320724), sourceId)

                Params.Add(Resources2.StringTable.GetString2(320728), ledgerId)

                dt2 = New DataTable
                ' DatabaseModule.FillDataTable receives the caption too, so it may report its own
                ' errors. An empty result leaves values1 at 0.0.
                DatabaseModule.FillDataTable(dt2, ProcedureName, Params, Me._errorCaption)
                If dt2.Rows.Count > 0 Then

                    For VhWise = 0 To dt2.Rows.Count - 1

                        'Get Voucher Amount Allocation
                        values1 = values1 + Format(Val(dt2.Rows(VhWise).Item(1)), AppState.AmountFormat)

                    Next

                End If

            Else

                ProcedureName = Resources2.StringTable.GetString2(320732)

                Params = New Dictionary(Of String, String)

                Params.Clear()

                Params.Add(Resources2.StringTable.GetString2(320736), sourceId)

                Params.Add(Resources2.StringTable.GetString2(320740), ledgerId)

                ' The scalar is converted to Double on assignment. A value that won't convert
                ' throws into the general Catch, which returns 0.0.
                values1 = DatabaseModule.ExecuteScalarString(ProcedureName, Params)

            End If

            Return values1

        Catch ex1 As SqlClient.SqlException
            ' SqlException reports the procedure name as context. Any other exception is reported
            ' without it.
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320744), ex1.Message, ProcedureName)
            Return 0.0
        Catch ex2 As Exception
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320748), ex2.Message, "")
            Return 0.0
        Finally
            If dt2 Is Nothing = False Then dt2 = Nothing
            ' Clearing and releasing Params runs on every exit path, including the early returns
            ' in both Catch blocks.
            If Params Is Nothing = False Then Params.Clear() : Params = Nothing
        End Try

    End Function ' Gets data for child records of voucher

    ''' <summary>
    ''' Fetches one scalar amount for the sourceId and ledgerId pair from a fixed stored procedure.
    ''' Every exception is caught, reported with a caption suffix specific to this function, and
    ''' turned into 0.0.
    ''' </summary>
    Private Function LookupAmountFirst(sourceId As String, ledgerId As String) As Double
        Dim ProcedureName As String = ""
        Dim values1 As Double = 0.0
        Dim Params As Dictionary(Of String, String)

        Try

            ProcedureName = Resources2.StringTable.GetString2(320752)
            Params = New Dictionary(Of String, String)
            Params.Clear()
            Params.Add(Resources2.StringTable.GetString2(320756), sourceId)
            Params.Add(Resources2.StringTable.GetString2(320760), ledgerId)
            ' The result goes through the same implicit Double conversion as GetTotal's scalar
            ' branch, so a non-numeric result ends in the Catch.
            values1 = DatabaseModule.ExecuteScalarString(ProcedureName, Params)

            Return values1

        Catch ex As Exception
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320764), ex.Message, "")
            Return 0.0
        Finally
            Params = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same shape as LookupAmountFirst, differing only in the procedure called and the error
    ''' caption suffix, so a failure here can be told apart in the error report.
    ''' </summary>
    Private Function LookupAmountSecond(sourceId As String, ledgerId As String) As Double
        Dim ProcedureName As String = ""
        Dim values1 As Double = 0.0
        Dim Params As Dictionary(Of String, String)

        Try

            ProcedureName = Resources2.StringTable.GetString2(320768)
            Params = New Dictionary(Of String, String)
            Params.Clear()
            Params.Add(Resources2.StringTable.GetString2(320772), sourceId)
            Params.Add(Resources2.StringTable.GetString2(320776), ledgerId)
            ' The two ids go in as the procedure's only parameters. Whatever the scalar returns is
            ' converted to Double before returning.
            values1 = DatabaseModule.ExecuteScalarString(ProcedureName, Params)

            Return values1

        Catch ex As Exception
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320780), ex.Message, "")
            Return 0.0
        Finally
            Params = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Third variant of the same scalar lookup, with its own procedure and caption suffix. Like the
    ''' other two, it returns 0.0 on any error, so a zero result may mean no amount or a failed
    ''' call.
    ''' </summary>
    Private Function LookupAmountThird(sourceId As String, ledgerId As String) As Double
        Dim ProcedureName As String = ""
        Dim values1 As Double = 0.0
        Dim Params As Dictionary(Of String, String)

        Try

            ProcedureName = Resources2.StringTable.GetString2(320784)
            Params = New Dictionary(Of String, String)
            Params.Clear()
            Params.Add(Resources2.StringTable.GetString2(320788), sourceId)
            Params.Add(Resources2.StringTable.GetString2(320792), ledgerId)
            ' The conversion to Double happens here. A failure in the procedure call or the
            ' conversion is reported under this function's caption.
            values1 = DatabaseModule.ExecuteScalarString(ProcedureName, Params)

            Return values1

        Catch ex As Exception
            AppState.HandleError(Me._errorCaption & Resources2.StringTable.GetString2(320796), ex.Message, "")
            Return 0.0
        Finally
            Params = Nothing
        End Try

    End Function

#End Region

End Class
