''' <summary>
''' Builds report queries from text fragments held in the string table and runs them against the
''' database for one report date. SetReportDate stores the date that every Load method formats and
''' passes as a query parameter, so it must be called before loading; otherwise the Date default of
''' 1 January 0001 is used. Each Load method picks fragments according to its arguments, fills a
''' parameter dictionary under the same conditions, and hands both to DatabaseModule.FillDataTable.
''' Errors go to AppState.HandleError, and the method still returns its table variable, which may be
''' Nothing. SumValueBetween instead reads rows directly through a SqlCommand and totals amounts
''' over its own date range.
''' </summary>
Public Class ReportRepository2
    '*******************************************************************************************
    'CLASS LEVEL VARIABLES
    '*******************************************************************************************
    Private tableName As String
    ''' <summary>
    ''' Shared by every Load method as the date parameter, and left at the Date default until
    ''' SetReportDate runs; SumValueBetween ignores it and uses its own range.
    ''' </summary>
    Private reportDate As Date
    Public Sub New()
        ' tableName is read once here and then used as a prefix both for the name passed to
        ' FillDataTable and for the context string of every error report.
        tableName = Resources2.StringTable.GetString2(254560)
    End Sub
    '*******************************************************************************************
    'CLASS LEVEL FUNCTIONS
    '*******************************************************************************************
    Public Function GetReportDate() As Date
        Return reportDate
    End Function
    '*******************************************************************************************
    Public Sub SetReportDate(ByVal value As Date)
        ' Any Date is accepted without checks and takes effect on the next Load call; tables
        ' already returned are not refreshed.
        reportDate = value
    End Sub
    '*******************************************************************************************
    Public Function LoadDailyTable(ByVal includeWorkOrders As Boolean) As DataTable
        ' includeWorkOrders only selects the opening fragment, while the trailing fragment and the
        ' single date parameter stay the same either way. ds starts as Nothing and only
        ' FillDataTable can replace it, so after an exception the caller may receive Nothing and
        ' must check before reading rows.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Try
            If includeWorkOrders = True Then
                strSQL = Resources2.StringTable.GetString2(254564)
            Else
                strSQL = Resources2.StringTable.GetString2(254568)
            End If
            strSQL += Resources2.StringTable.GetString2(254572)
            params = New Dictionary(Of String, String)
            params.Clear()
            ' The parameter value is text: reportDate goes through CStr and then FormatDate, so
            ' the database receives the formatted string rather than a Date value.
            params.Add(Resources2.StringTable.GetString2(254576), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254580))
            Return ds
        Catch ex As SqlClient.SqlException
            ' SQL errors hand the built statement text to the handler, while other exceptions pass
            ' an empty string instead; in both cases the exception is not rethrown.
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254584), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254588), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadDetailTable(Optional ByVal assignedTo As Integer = 0) As DataTable
        ' assignedTo acts as an on/off filter: any value above zero takes the first choice in both
        ' If blocks and adds a second parameter, while 0 (the default) or a negative number takes
        ' the alternative fragments and sends only the date. For example, assignedTo = 7 sends the
        ' parameter value "7", and assignedTo = -3 behaves exactly like 0.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(254592)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254596)
            Else
                strSQL += Resources2.StringTable.GetString2(254600)
            End If
            ' These three fixed fragments sit between the two conditional choices, so the order of
            ' the appends decides where the filter pieces land in the statement.
            strSQL += Resources2.StringTable.GetString2(254604)
            strSQL += Resources2.StringTable.GetString2(254608)
            strSQL += Resources2.StringTable.GetString2(254612)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254616)
            Else
                strSQL += Resources2.StringTable.GetString2(254620)
            End If
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254624), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            ' Uses the same assignedTo > 0 test as the fragment choices above, so the extra
            ' parameter is present exactly when the filtered fragments are; if one condition is
            ' changed, the other must change with it.
            If assignedTo > 0 Then
                params.Add(Resources2.StringTable.GetString2(254628), CStr(assignedTo))
            End If
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254632))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254636), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254640), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadTotalsTable(Optional ByVal assignedTo As Integer = 0) As DataTable
        ' The statement is assembled from four repeated sections, each made of fixed fragments, an
        ' optional fragment when assignedTo > 0, and the shared addonString. addonString is
        ' fetched once and appended four times, so changing that string alters all four sections
        ' together.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Dim addonString As String = ""
        Try
            addonString = Resources2.StringTable.GetString2(254644)
            strSQL = Resources2.StringTable.GetString2(254648)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254652)
            End If
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254656)
            strSQL += Resources2.StringTable.GetString2(254660)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254664)
            End If
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254668)
            strSQL += Resources2.StringTable.GetString2(254672)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254676)
            End If
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254680)
            strSQL += Resources2.StringTable.GetString2(254684)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254688)
            End If
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254692)
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254696), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            ' The second parameter is always the constant text "0" and is not derived from any
            ' argument.
            params.Add(Resources2.StringTable.GetString2(254700), CStr(0))
            ' Added only under the same assignedTo > 0 test that adds the optional fragments; with
            ' assignedTo = 0 the dictionary holds just two entries.
            If assignedTo > 0 Then
                params.Add(Resources2.StringTable.GetString2(254704), CStr(assignedTo))
            End If
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254708))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254712), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254716), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadSummaryTable() As DataTable
        ' Takes no filter arguments: four fixed fragments and only the date parameter, so the
        ' result depends solely on reportDate.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(254720)
            strSQL += Resources2.StringTable.GetString2(254724)
            strSQL += Resources2.StringTable.GetString2(254728)
            strSQL += Resources2.StringTable.GetString2(254732)
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254736), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254740))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254744), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254748), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadStatusTable(ByVal isToBeScheduled As Boolean) As DataTable
        ' Runs one fixed statement with two parameters, the formatted date and the flag.
        Dim strSQL As String = ""
        Dim ds As DataTable = Nothing
        Dim params As Dictionary(Of String, String) = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(254752)
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254756), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            ' CStr of a Boolean yields "True" or "False", so the flag reaches the query as that
            ' text rather than as 1 or 0.
            params.Add(Resources2.StringTable.GetString2(254760), CStr(isToBeScheduled))
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254764))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254768), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254772), ex.Message, "")
            Return ds
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadFilteredTable(ByVal isToBeScheduled As Boolean, Optional ByVal assignedTo As Integer = 0) As DataTable
        ' The statement interleaves fixed fragments with six optional fragments, each appended
        ' only when assignedTo > 0, and it always ends with a fixed fragment. With assignedTo = 0
        ' the query gets two parameters, the date and the flag text; with assignedTo = 12 it also
        ' gets "12". The fixed and optional pieces must keep this interleaved order.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(254776)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254780)
            End If
            strSQL += Resources2.StringTable.GetString2(254784)
            strSQL += Resources2.StringTable.GetString2(254788)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254792)
            End If
            strSQL += Resources2.StringTable.GetString2(254796)
            strSQL += Resources2.StringTable.GetString2(254800)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254804)
            End If
            strSQL += Resources2.StringTable.GetString2(254808)
            strSQL += Resources2.StringTable.GetString2(254812)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254816)
            End If
            strSQL += Resources2.StringTable.GetString2(254820)
            strSQL += Resources2.StringTable.GetString2(254824)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254828)
            End If
            strSQL += Resources2.StringTable.GetString2(254832)
            strSQL += Resources2.StringTable.GetString2(254836)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254840)
            End If
            strSQL += Resources2.StringTable.GetString2(254844)
            strSQL += Resources2.StringTable.GetString2(254848)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254852)
            End If
            strSQL += Resources2.StringTable.GetString2(254856)
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254860), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            params.Add(Resources2.StringTable.GetString2(254864), CStr(isToBeScheduled))
            If assignedTo > 0 Then
                params.Add(Resources2.StringTable.GetString2(254868), CStr(assignedTo))
            End If
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254872))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254876), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254880), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadFilteredSummary(ByVal isToBeScheduled As Boolean, Optional ByVal assignedTo As Integer = 0) As DataTable
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Try
            ' Uses the same filtering scheme as LoadFilteredTable on a shorter statement: two
            ' optional fragments, the date, the flag text and, when assignedTo > 0, the assignedTo
            ' value as a third parameter.
            strSQL = Resources2.StringTable.GetString2(254884)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254888)
            End If
            strSQL += Resources2.StringTable.GetString2(254892)
            strSQL += Resources2.StringTable.GetString2(254896)
            If assignedTo > 0 Then
                strSQL += Resources2.StringTable.GetString2(254900)
            End If
            strSQL += Resources2.StringTable.GetString2(254904)
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254908), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            params.Add(Resources2.StringTable.GetString2(254912), CStr(isToBeScheduled))
            If assignedTo > 0 Then
                params.Add(Resources2.StringTable.GetString2(254916), CStr(assignedTo))
            End If
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254920))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254924), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254928), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadMonthlyTable() As DataTable
        ' addonString is appended four times among fixed fragments and there is no argument-driven
        ' branching, so every call with the same reportDate sends identical text.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Dim addonString As String = ""
        Try
            addonString = Resources2.StringTable.GetString2(254932)
            strSQL = Resources2.StringTable.GetString2(254936)
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254940)
            strSQL += Resources2.StringTable.GetString2(254944)
            strSQL += Resources2.StringTable.GetString2(254948)
            strSQL += Resources2.StringTable.GetString2(254952)
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254956)
            strSQL += Resources2.StringTable.GetString2(254960)
            strSQL += Resources2.StringTable.GetString2(254964)
            strSQL += Resources2.StringTable.GetString2(254968)
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(254972)
            strSQL += Resources2.StringTable.GetString2(254976)
            strSQL += addonString
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(254980), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            ' These two parameters are fixed constants, sent as the text "1" and "2".
            params.Add(Resources2.StringTable.GetString2(254984), CStr(1))
            params.Add(Resources2.StringTable.GetString2(254988), CStr(2))
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(254992))
            Return ds
        Catch ex As SqlClient.SqlException
            ' Both catch branches here pass an empty string as the SQL context, so the handler
            ' receives no statement text for this method.
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(254996), ex.Message, "")
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(255000), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadWeeklyTable() As DataTable
        ' Runs a fixed statement, with addonString appended twice, and sends only the date
        ' parameter.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Dim addonString As String = ""
        Try
            addonString = Resources2.StringTable.GetString2(255004)
            strSQL = Resources2.StringTable.GetString2(255008)
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(255012)
            strSQL += Resources2.StringTable.GetString2(255016)
            strSQL += addonString
            strSQL += Resources2.StringTable.GetString2(255020)
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(255024), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(255028))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(255032), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(255036), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function LoadCountTable(Optional ByVal top As Integer = 0) As DataTable
        ' top works like assignedTo does elsewhere: above zero it appends one extra fragment and
        ' sends the count as text, so top = 10 sends "10"; 0 or below leaves out both the fragment
        ' and the parameter.
        Dim strSQL As String = ""
        Dim params As Dictionary(Of String, String) = Nothing
        Dim ds As DataTable = Nothing
        Try
            strSQL = Resources2.StringTable.GetString2(255040)
            If top > 0 Then
                strSQL += Resources2.StringTable.GetString2(255044)
            End If
            params = New Dictionary(Of String, String)
            params.Clear()
            params.Add(Resources2.StringTable.GetString2(255048), DateFormatting.FormatDate(CStr(reportDate), False, True, True))
            If top > 0 Then
                params.Add(Resources2.StringTable.GetString2(255052), CStr(top))
            End If
            DatabaseModule.FillDataTable(ds, strSQL, params, tableName & Resources2.StringTable.GetString2(255056))
            Return ds
        Catch ex As SqlClient.SqlException
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(255060), ex.Message, strSQL)
            Return ds
        Catch ex As Exception
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(255064), ex.Message, "")
            Return ds
        Finally
            params = Nothing
        End Try
    End Function
    '*******************************************************************************************
    Public Function SumValueBetween(ByVal startDate As Date, ByVal endDate As Date) As Double
        ' Returns a net total over startDate through endDate. For each row, an amount is added
        ' when either of two column pairs falls inside the range, and for rows whose flag column
        ' is True, a second amount is subtracted when that row's own column pair falls inside the
        ' range. Both bounds are inclusive because the tests use >= and <=. For example, a row
        ' whose first pair lies in range with amount 100 adds 100; if its flag is True and its
        ' other pair is in range with amount 30, the row nets 70.
        Dim strSQL As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim mydouble As Double = 0
        Dim mystring As String = ""
        Dim edstring As String = ""
        Try
            ' CStr(1) is spliced directly into the text between fragments rather than sent as a
            ' parameter; only the two dates are parameters.
            strSQL = Resources2.StringTable.GetString2(255068) & CStr(1) & Resources2.StringTable.GetString2(255072)
            strSQL += Resources2.StringTable.GetString2(255076)
            strSQL += Resources2.StringTable.GetString2(255080) & CStr(1) & Resources2.StringTable.GetString2(255084)
            ' The formatted strings serve twice, as the query parameters and as the bounds for the
            ' row-by-row comparisons below, so both use exactly the same text.
            mystring = DateFormatting.FormatDate(CStr(startDate), False, True, True)
            edstring = DateFormatting.FormatDate(CStr(endDate), False, True, True)
            cmd = New SqlClient.SqlCommand
            With cmd
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(255088), mystring)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(255092), edstring)
                .CommandType = CommandType.Text
                .CommandText = strSQL
                ' The command borrows the shared application connection, which SqlCommand requires
                ' to be open already. While this reader is open, that connection cannot run
                ' another command unless it allows multiple active result sets, which is why the
                ' reader is closed on every path.
                .Connection = AppState.DbConnection
                rs = .ExecuteReader
            End With
            If rs.HasRows Then
                Do While rs.Read()
                    ' Column values are compared as Object against the formatted strings, so these
                    ' comparisons are late-bound and their meaning depends on the column types.
                    ' VB's And and Or do not short-circuit, so all four columns are read for every
                    ' row. Val turns the amount into a Double and stops at the first character it
                    ' cannot parse, so "12.5x" gives 12.5.
                    If (rs.Item(Resources2.StringTable.GetString2(255096)) >= mystring And rs.Item(Resources2.StringTable.GetString2(255100)) <= edstring) Or (rs.Item(Resources2.StringTable.GetString2(255104)) >= mystring And rs.Item(Resources2.StringTable.GetString2(255108)) <= edstring) Then
                        mydouble += Val(rs.Item(Resources2.StringTable.GetString2(255112)))
                    End If '/end this is one of the transactions of the matrix.
                    ' This test runs for every row, independently of the one above, so a single
                    ' row can both add and subtract.
                    If rs.Item(Resources2.StringTable.GetString2(255116)) = True Then
                        'Need to determine if this contra Is in the date range of the transaction.
                        If rs.Item(Resources2.StringTable.GetString2(255120)) >= mystring And rs.Item(Resources2.StringTable.GetString2(255124)) <= edstring Then
                            'This is one of the contra transactions.
                            mydouble -= Val(rs.Item(Resources2.StringTable.GetString2(255128)))
                        End If
                    End If 'if it's a contra or not.
                Loop 'for each of the transactions
            End If
            ' Closing here frees the connection before returning; the Finally block closes again
            ' only if the reader is still open, which covers exceptions raised while reading.
            rs.Close()
            Return mydouble
        Catch er_ As Exception
            ' After the handler runs, control reaches the end of the function without a Return, so
            ' the caller gets the Double default 0, the same value as a range with no matching
            ' rows.
            AppState.HandleError(tableName & Resources2.StringTable.GetString2(255132), er_.Message, strSQL)
        Finally
            If Not IsNothing(rs) Then
                If Not rs.IsClosed Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            cmd = Nothing
        End Try
    End Function
End Class
