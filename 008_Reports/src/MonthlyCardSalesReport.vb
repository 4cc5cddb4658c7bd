''' <summary>
''' Builds a day-by-day monthly sales table with one amount column per selected card type and a
''' total column, from a database query for the chosen month and year. The caller sets
''' SelectedCardTypes, Month, Year and ReportMode, then calls BuildReport. BuildReport lays out the
''' columns, and in mode 0 it first loads the month's transactions from the payment gateway and
''' collects the void authorizations from them. GetDaysDataTable then fills one row per day and a
''' closing sum row. AddData routes each amount to its card-type column by the order of the
''' SelectedCardTypes dictionary, and GetAmountFromTransInfoID looks up the type and amount of each
''' void.
''' </summary>
Public Class MonthlyCardSalesReport

#Region " Calendar Variables "
    ''' <summary>
    ''' DataTable that holds the rows of the report
    ''' </summary>
    Private rotblCalendarBucket As DataTable = Nothing

    Private _rsdSynchronizedDictionary As Dictionary(Of String, Integer) = Nothing

    ''' <summary>
    ''' Void authorizations of the month by their id, with the date of the void.
    ''' </summary>
    Private dicCalendarColumns As Dictionary(Of Integer, String) = Nothing

    ''' <summary>
    ''' Filled by GetTransInfo with the gateway's transactions from the first to the last day of the
    ''' selected month; FillVoidAppointments reads it to find the voids.
    ''' </summary>
    Private rslstTransInfo As List(Of ZALDETIAPaymentGateway.ASIPG.TransactionInfoResponse) = Nothing

    ''' <summary>
    ''' The error message prefixer
    ''' </summary>
    Private rostrForm As String = Resources2.StringTable.GetString2(255700)

    ''' <summary>
    ''' Maps card-type keys to type ids. Its entry count sets the number of amount columns, and its
    ''' enumeration order decides which column each type id lands in, so it must be set before
    ''' BuildReport runs.
    ''' </summary>
    Private TypeWising As Dictionary(Of String, Integer) = Nothing
    Private rointSortOrder As Integer = Nothing
    Private selectedMonth As Integer = Nothing
    Private selectedYear As Integer = Nothing
    ''' <summary>
    ''' 0 makes BuildReport fetch gateway data and subtract voids on their void date; 1 skips that
    ''' and selects the alternative query fragments in GetDaysDataTable.
    ''' </summary>
    Private Loader As Integer = Nothing
#End Region

    ''' <summary>
    ''' Read by InitializeTableColumns, GetDaysDataTable and AddData, so replacing it between builds
    ''' changes both the column count and the mapping of types to columns.
    ''' </summary>
    Public Property SelectedCardTypes() As Dictionary(Of String, Integer)
        Get
            Return TypeWising
        End Get
        Set(ByVal pdicSelectedCardType As Dictionary(Of String, Integer))
            TypeWising = pdicSelectedCardType
        End Set
    End Property

    Public Property SortOrder() As Integer
        Get
            Return rointSortOrder
        End Get
        Set(ByVal value As Integer)
            rointSortOrder = value
        End Set
    End Property

    Public Property Month() As Integer
        Get
            Return selectedMonth
        End Get
        Set(ByVal value As Integer)
            selectedMonth = value
        End Set
    End Property

    Public Property Year() As Integer
        Get
            Return selectedYear
        End Get
        Set(ByVal value As Integer)
            selectedYear = value
        End Set
    End Property

    Public Property ReportMode() As Integer
        Get
            Return Loader
        End Get
        Set(ByVal value As Integer)
            Loader = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the report table of the selected month.
    ''' </summary>
    Public Function BuildReport() As DataTable
        ' The order of steps matters: the columns must exist before rows are built, and in mode 0
        ' the void dictionary must be filled from the gateway list before GetDaysDataTable reads
        ' it and removes entries from it. Any exception that escapes is reported, and the result
        ' is Nothing.
        Try

            'Clear DataTable
            InitializeTableColumns()

            ' In mode 1 dicCalendarColumns is neither built nor read, because every use of it in
            ' GetDaysDataTable is guarded by Loader = 0.
            If Loader = 0 Then
                'Get Transaction Informations
                GetTransInfo()

                'Get the void authorizations
                FillVoidAppointments()
            End If

            'Get days' datatable
            GetDaysDataTable()
            Return rotblCalendarBucket
        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255704), ex.Message, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets the table columns
    ''' </summary>
    Private Sub InitializeTableColumns()
        ' Always creates a new table, so a rebuild never keeps old columns or rows. With N card
        ' types the layout is column 0 for the day, columns 1 to N for the types and column N+1
        ' for the total; for example, 3 types give columns 0 to 4.
        Try
            'pass the columns to the datatable
            rotblCalendarBucket = New DataTable

            'day column
            rotblCalendarBucket.Columns.Add(Resources2.StringTable.GetString2(255708))

            'card type columns
            For i As Integer = 1 To TypeWising.Count
                ' Type columns are named with a fixed resource prefix plus their 1-based position,
                ' matching the index AddData computes for each type.
                rotblCalendarBucket.Columns.Add(Resources2.StringTable.GetString2(255712) & i)
            Next i

            'total column
            rotblCalendarBucket.Columns.Add(Resources2.StringTable.GetString2(255716))

        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255720), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gets the days with their total per type.
    ''' </summary>
    Private Sub GetDaysDataTable()
        Dim rostrQuery As String = ""
        Dim rodblDayTotal As Double = Nothing
        Dim rodblAmount As Double = Nothing
        Dim rointtransType As Integer = Nothing
        Dim rointColumnCount As Integer = Nothing
        Dim roDayRow As DataRow = Nothing
        Dim dtbCalendar As DataTable = Nothing
        Dim sqlDtrInfo As SqlClient.SqlDataAdapter = Nothing
        Dim rodtmTransdate As Date
        Dim rointDaysIndexer As Integer
        Dim rointAuthId As Integer

        Try
            ' The query text is joined from resource fragments, with different fragments chosen
            ' for mode 1 and for the other modes. Its values are bound as named parameters below,
            ' not concatenated into the text.
            rostrQuery = Resources2.StringTable.GetString2(255724)
            If Loader = 1 Then
                rostrQuery &= Resources2.StringTable.GetString2(255728)
            Else
                rostrQuery &= Resources2.StringTable.GetString2(255732)
            End If
            rostrQuery &= Resources2.StringTable.GetString2(255736)
            rostrQuery &= Resources2.StringTable.GetString2(255740)
            If Loader = 1 Then
                rostrQuery &= Resources2.StringTable.GetString2(255744)
            Else
                rostrQuery &= Resources2.StringTable.GetString2(255748)
            End If
            rostrQuery &= Resources2.StringTable.GetString2(255752)
            rostrQuery &= Resources2.StringTable.GetString2(255756)
            If Loader = 1 Then
                rostrQuery &= Resources2.StringTable.GetString2(255760)
            Else
                rostrQuery &= Resources2.StringTable.GetString2(255764)
            End If

            If Not Loader = 1 Then
                rostrQuery &= Resources2.StringTable.GetString2(255768)
                rostrQuery &= Resources2.StringTable.GetString2(255772)
            End If


            If Loader = 1 Then
                rostrQuery &= Resources2.StringTable.GetString2(255776)
                rostrQuery &= Resources2.StringTable.GetString2(255780)
                rostrQuery &= Resources2.StringTable.GetString2(255784)
                rostrQuery &= Resources2.StringTable.GetString2(255788)
                rostrQuery &= Resources2.StringTable.GetString2(255792)

                rostrQuery &= Resources2.StringTable.GetString2(255796)
                rostrQuery &= Resources2.StringTable.GetString2(255800)
                rostrQuery &= Resources2.StringTable.GetString2(255804)

            End If

            rotblCalendarBucket.Rows.Clear()
            ' N + 1 is both the index of the total column and the upper bound of the loops that
            ' seed and sum columns 1 to N+1.
            rointColumnCount = TypeWising.Count + 1

            sqlDtrInfo = New SqlClient.SqlDataAdapter()
            dtbCalendar = New DataTable
            With sqlDtrInfo
                .SelectCommand = New SqlClient.SqlCommand
                With .SelectCommand
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = rostrQuery
                    .Parameters.Clear()
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(255808), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Billing)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(255812), selectedMonth)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(255816), selectedYear)
                    .Parameters.AddWithValue(Resources2.StringTable.GetString2(255820), ELTETIX.Libraries.Enumerations.gEnumAuthorizeStatus.Approved)
                End With
                ' Fill opens the connection itself if it is closed and returns it to that state
                ' afterwards.
                .Fill(dtbCalendar)
                .Dispose()
            End With


            ' When the query returns no rows, the table keeps its columns but gets no day rows and
            ' no sum row.
            If dtbCalendar.Rows.Count <> 0 Then
                For rointDaysIndexer = 1 To Date.DaysInMonth(selectedYear, selectedMonth)

                    ' For the month of AppState.ReferenceDate, days after its day are left out.
                    ' For example, a reference date on the 15th of the selected month gives rows 1
                    ' to 15 only.
                    If rointDaysIndexer > AppState.ReferenceDate.Day And selectedMonth = AppState.ReferenceDate.Month And selectedYear = AppState.ReferenceDate.Year Then
                        Exit For
                    End If
                    roDayRow = rotblCalendarBucket.NewRow

                    'Pass zero for every data for accumulation
                    For i As Integer = 1 To rointColumnCount
                        ' Seeds every type cell and the total cell with a formatted zero, so
                        ' AddData has a number to add to and days without sales still show zero.
                        roDayRow(i) = Format(0, AppState.AmountFormat)
                    Next

                    roDayRow.Item(0) = rointDaysIndexer
                    rodblDayTotal = 0
                    rodblAmount = 0
                    rointtransType = 0

                    ' Every query row is scanned once for each day, so a row counts on each day
                    ' that one of its dates matches.
                    For j As Integer = 0 To dtbCalendar.Rows.Count - 1

                        ' Entries removed from dicCalendarColumns here stay removed for this and
                        ' every later day, so the void loop below no longer subtracts them.
                        If Loader = 0 AndAlso dicCalendarColumns.ContainsKey(CInt(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255824)))) Then
                            dicCalendarColumns.Remove(CInt(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255828))))
                        End If
                        'get the day equalized to the column's day.
                        rodtmTransdate = CDate(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255832)))

                        'if the day of the system is equal to the transaction date
                        If rodtmTransdate.Day = rointDaysIndexer And rodtmTransdate.Month = selectedMonth And rodtmTransdate.Year = selectedYear Then
                            ' The amount is added only when AddData finds a column for its type.
                            ' Unmapped types therefore reach neither a type column nor the day
                            ' total.
                            rodblAmount = CDbl(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255836)))
                            rointtransType = CInt(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255840)))
                            If AddData(rointtransType, roDayRow, rodblAmount) Then
                                rodblDayTotal += rodblAmount
                            End If

                        End If

                        ' A second date column, when it is not null, books the negated amount on
                        ' that date under the type read from another column. Val turns a
                        ' non-numeric value into 0. For example, an amount of 25 with that date on
                        ' day 7 subtracts 25 on day 7.
                        If Not IsDBNull(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255844))) Then

                            rodtmTransdate = CDate(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255848)))
                            If rodtmTransdate.Day = rointDaysIndexer And rodtmTransdate.Month = selectedMonth And rodtmTransdate.Year = selectedYear Then
                                rodblAmount = -1 * Val(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255852)))
                                If AddData(CInt(dtbCalendar.Rows(j).Item(Resources2.StringTable.GetString2(255856))), roDayRow, rodblAmount) Then
                                    rodblDayTotal += rodblAmount
                                End If

                            End If
                        End If
                    Next

                    If Loader = 0 Then
                        'voids are shown on the date of the void
                        For Each rointAuthId In dicCalendarColumns.Keys
                            rodtmTransdate = CDate(dicCalendarColumns.Item(rointAuthId))
                            'if the day of the system is equal to the transaction date
                            If (rodtmTransdate.Day = rointDaysIndexer _
                                AndAlso _
                                GetAmountFromTransInfoID(rointtransType, rodblAmount, rointAuthId)) _
                                AndAlso _
                                AddData(rointtransType, roDayRow, -rodblAmount) Then
                                rodblDayTotal -= rodblAmount
                            End If
                        Next
                    End If

                    ' The total cell holds only what was actually booked into a type column, so it
                    ' equals the sum of the row's type cells.
                    roDayRow(rointColumnCount) = Format(rodblDayTotal, AppState.AmountFormat)
                    rotblCalendarBucket.Rows.Add(roDayRow)
                Next 'end of loop for days in a month

                ' Appends a sum row labeled by a resource string. Each cell is the sum of that
                ' column over all day rows, parsed back from the formatted strings with Val. For
                ' example, 10.00 on day 1 and 5.50 on day 2 give 15.50.
                If rotblCalendarBucket.Rows.Count > 0 Then
                    roDayRow = Nothing
                    roDayRow = rotblCalendarBucket.NewRow
                    roDayRow(0) = Resources2.StringTable.GetString2(255860)
                    For rointValuesIndexer As Integer = 1 To rointColumnCount
                        roDayRow(rointValuesIndexer) = Format(0, AppState.AmountFormat)
                    Next
                    For rointIndexer As Integer = 0 To rotblCalendarBucket.Rows.Count - 1
                        For rointValuesIndexer As Integer = 1 To rointColumnCount
                            roDayRow(rointValuesIndexer) = Format(Val(roDayRow(rointValuesIndexer)) + Val(rotblCalendarBucket.Rows(rointIndexer).Item(rointValuesIndexer)), AppState.AmountFormat)
                        Next
                    Next

                    rotblCalendarBucket.Rows.Add(roDayRow)
                End If
            End If
        Catch ex As SqlClient.SqlException
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255864), ex.Message, rostrQuery)
        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255868), ex.Message, "")
        Finally
            ' Releases the adapter and the working table whether or not the query failed.
            If Not sqlDtrInfo Is Nothing Then
                sqlDtrInfo.Dispose()
                sqlDtrInfo = Nothing
            End If
            If Not dtbCalendar Is Nothing Then
                dtbCalendar.Clear()
                dtbCalendar = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves the transaction information of the selected month.
    ''' </summary>
    Private Sub GetTransInfo()
        'get the start and ending date of the month
        Dim rodtmStartDateOfMonth As Date
        Dim rodtmEndDateOfMonth As Date
        Dim robytDaysOfMonth As Integer = Nothing
        Dim clsPaymentGateway As ZALDETIAPaymentGateway.ASIPG

        Try
            '< To get the total days of the current month >
            robytDaysOfMonth = Date.DaysInMonth(selectedYear, selectedMonth)

            '< To get the the first day of the month >
            rodtmStartDateOfMonth = DateSerial(selectedYear, selectedMonth, 1)

            '< To get the last day of the month >
            rodtmEndDateOfMonth = DateSerial(selectedYear, selectedMonth, robytDaysOfMonth)

            ' The gateway object is built from the application's connection settings for each call
            ' and dropped in Finally. If the call fails, the error is reported and rslstTransInfo
            ' keeps whatever it held before.
            clsPaymentGateway = New ZALDETIAPaymentGateway.ASIPG(AppState.PaymentGatewayConnection, AppState.ServerName, AppState.InstanceName, AppState.DatabaseNameAsipg, AppState.DatabaseUser, AppState.DatabasePassword, AppSettings.ShowParameters, AppState.InitStep)

            rslstTransInfo = clsPaymentGateway.GetTransactionInformation(rodtmStartDateOfMonth, rodtmEndDateOfMonth)
        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255872), ex.Message, "")
        Finally
            clsPaymentGateway = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Collects the void authorizations of the month with their dates.
    ''' </summary>
    Private Sub FillVoidAppointments()
        Dim roTransInfo As ZALDETIAPaymentGateway.ASIPG.TransactionInfoResponse

        Try
            ' A new dictionary is built on each build, so voids of a previous month do not carry
            ' over.
            dicCalendarColumns = New Dictionary(Of Integer, String)
            For Each roTransInfo In rslstTransInfo
                ' Keeps only transactions whose upper-cased type equals the resource string.
                ' Assigning through Item means a repeated AuthId overwrites the earlier date
                ' instead of throwing.
                If Loader = 0 And UCase(roTransInfo.TransactionType) = Resources2.StringTable.GetString2(255876) Then
                    dicCalendarColumns.Item(roTransInfo.AuthId) = CStr(roTransInfo.AuthCreateDateTime)
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255880), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Add the data in the column provided on the row provided 
    ''' based on a mapping provided by the TypeWising dictionary.
    ''' </summary>
    ''' <param name="transtype">The identifier for the TypeWising column mapping.</param>
    ''' <param name="row">The row where the data is to be mapped.</param>
    ''' <param name="amount">The amount to be added.</param>
    Private Function AddData(ByVal transtype As Integer, ByRef row As DataRow, ByVal amount As Double) As Boolean
        ' Walks the TypeWising keys in enumeration order, counting the column index from 1, and
        ' adds to the first key whose value equals transtype. For example, with keys A→3 and B→7,
        ' type 7 goes to column 2. It returns False when no key matches, so callers leave the
        ' amount out of the day total.
        Dim intindex As Integer = 1

        Try
            For Each key As String In TypeWising.Keys
                If transtype = TypeWising.Item(key) Then
                    ' The cell holds a formatted string, so the addition relies on late-bound
                    ' conversion of that string to a number before reformatting.
                    row.Item(intindex) = Format(row.Item(intindex) + amount, AppState.AmountFormat)
                    Return True
                End If
                intindex += 1
            Next
            Return False

        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255884), ex.Message, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gets the amount of the transactioninformation table based to the supplied id
    ''' </summary>
    ''' <param name="typeid">The TypeWising identifier of the TypeWising dictionary.</param>
    ''' <param name="amount">The amount of the reference id provided.</param>
    ''' <param name="transinfoid">The reference id to get the amount of</param>
    Private Function GetAmountFromTransInfoID(ByRef typeid As Integer, ByRef amount As Double, ByVal transinfoid As Integer) As Boolean
        Dim strQuery As String = ""

        Dim cmdGetAmount As SqlClient.SqlCommand = Nothing
        Dim dtrAmount As SqlClient.SqlDataReader = Nothing

        Try
            ' Reads the card type and amount for one transaction id, limited to the billing
            ' category. The values are written to the ByRef arguments only when a row exists; on
            ' no rows or any error, it returns False and leaves them unchanged.
            strQuery = Resources2.StringTable.GetString2(255888)

            cmdGetAmount = New SqlClient.SqlCommand
            With cmdGetAmount
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = strQuery
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(255892), ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.Billing)
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(255896), transinfoid)

                ' Unlike the adapter's Fill, ExecuteReader requires AppState.DbConnection to be
                ' open already.
                dtrAmount = .ExecuteReader()
            End With

            If dtrAmount.HasRows Then
                ' Only the first returned row is used, even if the query returns more.
                dtrAmount.Read()
                typeid = CInt(dtrAmount.Item(Resources2.StringTable.GetString2(255900)))
                amount = CDbl(dtrAmount.Item(Resources2.StringTable.GetString2(255904)))
                Return True
            End If
            Return False

        Catch ex As SqlClient.SqlException
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255908), ex.Message, strQuery)
            Return False
        Catch ex As Exception
            AppState.HandleError(rostrForm & Resources2.StringTable.GetString2(255912), ex.Message, "")
            Return False
        Finally
            ' Closes the reader in every path, since an open reader on the shared connection would
            ' block later commands on it.
            If Not dtrAmount Is Nothing Then
                If Not dtrAmount.IsClosed Then
                    dtrAmount.Close()
                End If
                dtrAmount = Nothing
            End If
            If Not cmdGetAmount Is Nothing Then
                cmdGetAmount.Parameters.Clear()
                cmdGetAmount = Nothing
            End If
        End Try

    End Function
End Class
