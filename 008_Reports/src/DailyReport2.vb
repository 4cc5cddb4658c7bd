''' <summary>
''' Builds a DataTable report for the range between StartDate and EndDate, with one row per record
''' from a first query and one column per day of that range. CreateReport runs BuildColumns,
''' FillRows and RenameColumns in that order. All three work on the shared reportTable field, and
''' CreateReport then gives the finished table to the caller and clears the field. FillRows writes
''' amounts from a second, detailed query into the columns and totals each row. It then appends
''' summary rows with per-column sums, percentage shares, counts and an average. Each step passes
''' its own exceptions to AppState.HandleError, so a failed step does not stop the steps after it.
''' </summary>
Public Class DailyReport2
    '2019.01.11
    Private m_startDate As Date '开始时间
    Private m_endDate As Date '结束时间
    ''' <summary>
    ''' Created anew by BuildColumns on each CreateReport call and set back to Nothing once
    ''' CreateReport has handed it out, so it holds a table only while a report is being built.
    ''' </summary>
    Private reportTable As DataTable = Nothing
    ''' <summary>
    ''' Prefix joined to a per-method string in every error passed to AppState.HandleError.
    ''' </summary>
    Private className As String = ResourceStrings.StringTable.GetString2(258756)

    Public Property EndDate As Date
        Get
            Return m_endDate
        End Get
        Set(value As Date)
            m_endDate = value
        End Set
    End Property

    Public Property StartDate As Date
        Get
            Return m_startDate
        End Get
        Set(value As Date)
            m_startDate = value
        End Set
    End Property

    Private Sub BuildColumns()
        Try
            ' Day columns are named by day of month only, so a range that repeats a day number
            ' makes Columns.Add throw, and the handler below takes it. For the 3rd to the 5th, the
            ' table gets two leading columns, then "3", "4" and "5", then three trailing columns:
            ' eight in all.
            Dim currentDate As Date = startDate
            reportTable = New DataTable
            reportTable.Rows.Clear()
            With reportTable.Columns
                .Clear()
                .Add(ResourceStrings.StringTable.GetString2(258760))
                .Add(ResourceStrings.StringTable.GetString2(258764))
                ' Only the date part is compared, so times on StartDate or EndDate do not drop the
                ' last day; if StartDate is after EndDate, no day columns are added.
                While currentDate.Date <= endDate.Date
                    .Add(CStr(currentDate.Day))
                    currentDate = currentDate.AddDays(1)
                End While
                .Add(ResourceStrings.StringTable.GetString2(258768))
                .Add(ResourceStrings.StringTable.GetString2(258772))
                .Add(ResourceStrings.StringTable.GetString2(258776))
            End With
        Catch ex As Exception
            ' After a failure, the table keeps whatever columns were added before the exception,
            ' and FillRows still runs against that partial set.
            AppState.HandleError(className + ResourceStrings.StringTable.GetString2(258780), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Needs BuildColumns to have run, because rows come from reportTable.NewRow and values are
    ''' stored by column name. The first query decides the rows, and the second supplies the detail
    ''' values, which are matched to each row through a DataView filter. Two dictionaries, keyed by
    ''' an integer field of the detail rows, collect a sum and a count per key for the summary rows.
    ''' </summary>
    Private Sub FillRows()
        Dim sql As String = ""
        Dim itemCount As Integer = 0
        Dim vpriceNcountAll_AllBulan As Double = 0

        Dim dict_KategoriJumlah As Dictionary(Of Integer, Double) = Nothing
        Dim dict_Kategoricount As Dictionary(Of Integer, Integer) = Nothing
        Dim tbl_RecordAll As DataTable = Nothing
        Dim tbl_RecordAll_AllBulan As DataTable = Nothing
        Dim sqlDA As SqlClient.SqlDataAdapter = Nothing
        Dim DV_Bulan As DataView = Nothing
        Dim DRV_Bulan As DataRowView = Nothing
        Dim DR_Temp As DataRow = Nothing

        Try
            dict_KategoriJumlah = New Dictionary(Of Integer, Double)
            dict_KategoriJumlah.Clear()

            dict_Kategoricount = New Dictionary(Of Integer, Integer)
            dict_Kategoricount.Clear()
            '2019.07.14 get sampel trxs punya semua bulan
            sql = ResourceStrings.StringTable.GetString2(258784)
            tbl_RecordAll_AllBulan = New DataTable
            tbl_RecordAll_AllBulan.Rows.Clear()
            sqlDA = New SqlClient.SqlDataAdapter
            sqlDA.SelectCommand = New SqlClient.SqlCommand
            With sqlDA.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                ' Both queries are bound to the same range, formatted through
                ' DateFormatting.FormatDate from the string form of each date.
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(258788), DateFormatting.FormatDate(CStr(startDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(258792), DateFormatting.FormatDate(CStr(endDate), False, True, True))
            End With
            ' SqlDataAdapter.Fill opens AppState.DbConnection if it is closed and closes it again
            ' afterwards.
            sqlDA.Fill(tbl_RecordAll_AllBulan)

            sql = ResourceStrings.StringTable.GetString2(258796)
            tbl_RecordAll = New DataTable
            tbl_RecordAll.Rows.Clear()
            sqlDA = New SqlClient.SqlDataAdapter
            sqlDA.SelectCommand = New SqlClient.SqlCommand
            With sqlDA.SelectCommand
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(258800), DateFormatting.FormatDate(CStr(startDate), False, True, True))
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString2(258804), DateFormatting.FormatDate(CStr(endDate), False, True, True))
            End With
            sqlDA.Fill(tbl_RecordAll)

            ' One view over the detail table is reused for every report row: it is filtered for
            ' the row, read, then cleared.
            DV_Bulan = tbl_RecordAll.DefaultView
            For FindB As Integer = 0 To tbl_RecordAll_AllBulan.Rows.Count - 1
                vpriceNcountAll_AllBulan = 0
                itemCount = 0
                DR_Temp = reportTable.NewRow
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258808)) = tbl_RecordAll_AllBulan.Rows(FindB).Item(ResourceStrings.StringTable.GetString2(258812))
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258816)) = tbl_RecordAll_AllBulan.Rows(FindB).Item(ResourceStrings.StringTable.GetString2(258820))
                ' The filter text is built by joining strings around the value just copied into
                ' the new row, so only detail records sharing that value are visited.
                DV_Bulan.RowFilter = ResourceStrings.StringTable.GetString2(258824) & DR_Temp.Item(ResourceStrings.StringTable.GetString2(258828)) & ResourceStrings.StringTable.GetString2(258832)
                For FindA As Integer = 0 To DV_Bulan.Count - 1
                    DRV_Bulan = DV_Bulan(FindA)
                    '--------总数金额
                    DR_Temp(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258836)).ToString) = Format(Val(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258840))), AppState.AmountFormat)
                    itemCount += 1
                    ' The running total is formatted with AmountFormat and read back after each
                    ' addition, so it is rounded at every step rather than once at the end.
                    vpriceNcountAll_AllBulan = CDbl(Format(Val(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258844))) + vpriceNcountAll_AllBulan, AppState.AmountFormat))
                    '2019.02
                    If dict_KategoriJumlah.ContainsKey(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258848)))) = False Then
                        dict_KategoriJumlah.Add(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258852))), 0)
                        dict_Kategoricount.Add(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258856))), 0)
                    End If
                    dict_KategoriJumlah(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258860)))) = CDbl(Format(Val(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258864))) + dict_KategoriJumlah(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258868)))), AppState.AmountFormat))
                    dict_Kategoricount(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258872)))) = dict_Kategoricount(CInt(DRV_Bulan.Item(ResourceStrings.StringTable.GetString2(258876)))) + 1
                Next
                ' Clearing the filter leaves the view unfiltered once the loop ends.
                DV_Bulan.RowFilter = ""
                '----------每个月总计 金额
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258880)) = Format(vpriceNcountAll_AllBulan, AppState.AmountFormat)
                '----------每个月总计 数量
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258884)) = itemCount
                reportTable.Rows.Add(DR_Temp)
            Next
            '-----------2019.02 加比例 横向比例
            If dict_KategoriJumlah.Count > 0 Then
                vpriceNcountAll_AllBulan = 0
                itemCount = 0
                DR_Temp = reportTable.NewRow
                ' The values -1 here and -2 below mark the two summary rows apart from the data
                ' rows in the first column.
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258888)) = -1
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258892)) = AppState.AppName & ResourceStrings.StringTable.GetString2(258896)
                '----横向金额
                For Each KEYDict As Integer In dict_KategoriJumlah.Keys
                    ' Each dictionary key is written back as a column name, which again requires a
                    ' matching column.
                    DR_Temp.Item(KEYDict.ToString) = Format(dict_KategoriJumlah(KEYDict), AppState.AmountFormat)
                    vpriceNcountAll_AllBulan = CDbl(Format(dict_KategoriJumlah(KEYDict) + vpriceNcountAll_AllBulan, AppState.AmountFormat))
                    '----------------数量
                    itemCount += dict_Kategoricount(KEYDict)
                Next
                '-----------------横向金额总计
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258900)) = Format(vpriceNcountAll_AllBulan, AppState.AmountFormat)
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258904)) = itemCount
                ' The grand-total row takes 100 as its share, since its amount is the base of
                ' every percentage below.
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258908)) = Format(100, AppState.AmountFormat)
                reportTable.Rows.Add(DR_Temp)
                '----竖向比例----
                For rowIndex As Integer = 0 To reportTable.Rows.Count - 2
                    reportTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(258912)) = Format((Val(reportTable.Rows(rowIndex).Item(ResourceStrings.StringTable.GetString2(258916))) / vpriceNcountAll_AllBulan) * 100, AppState.AmountFormat)
                Next
                '----------------------差异 3
                itemCount = 0
                DR_Temp = reportTable.NewRow
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258920)) = -2
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258924)) = AppState.AppName & ResourceStrings.StringTable.GetString2(258928)
                For Each KEYDict3 As Integer In dict_Kategoricount.Keys
                    DR_Temp.Item(KEYDict3.ToString) = dict_Kategoricount(KEYDict3)
                    itemCount += dict_Kategoricount(KEYDict3)
                Next
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258932)) = itemCount
                ' The average is the grand amount over the total count: 1000 across 40 records
                ' gives 25.
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258936)) = Format(vpriceNcountAll_AllBulan / itemCount, AppState.AmountFormat)
                DR_Temp.Item(ResourceStrings.StringTable.GetString2(258940)) = ""
                reportTable.Rows.Add(DR_Temp)
            End If
        Catch ex As SqlClient.SqlException
            AppState.HandleError(className + ResourceStrings.StringTable.GetString2(258944), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(className + ResourceStrings.StringTable.GetString2(258948), ex.Message, "")
        Finally
            ' Releases the local dictionaries, tables and adapter whether filling succeeded or
            ' not; reportTable itself is left for CreateReport.
            If dict_KategoriJumlah IsNot Nothing Then
                dict_KategoriJumlah.Clear()
                dict_KategoriJumlah = Nothing
            End If
            If dict_Kategoricount IsNot Nothing Then
                dict_Kategoricount.Clear()
                dict_Kategoricount = Nothing
            End If
            If tbl_RecordAll IsNot Nothing Then
                tbl_RecordAll = Nothing
            End If
            If tbl_RecordAll_AllBulan IsNot Nothing Then
                tbl_RecordAll_AllBulan = Nothing
            End If
            If sqlDA IsNot Nothing Then
                sqlDA = Nothing
            End If
            If tbl_RecordAll IsNot Nothing Then
                tbl_RecordAll = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs after FillRows, so every by-name write above still uses the names BuildColumns gave.
    ''' Four columns are renamed here, and three of the new names are built around AppState.AppName.
    ''' </summary>
    Private Sub RenameColumns()
        Try
            reportTable.Columns(ResourceStrings.StringTable.GetString2(258952)).ColumnName = ResourceStrings.StringTable.GetString2(258956) & AppState.AppName & ResourceStrings.StringTable.GetString2(258960)
            reportTable.Columns(ResourceStrings.StringTable.GetString2(258964)).ColumnName = AppState.AppName & ResourceStrings.StringTable.GetString2(258968)
            reportTable.Columns(ResourceStrings.StringTable.GetString2(258972)).ColumnName = AppState.AppName & ResourceStrings.StringTable.GetString2(258976)
            reportTable.Columns(ResourceStrings.StringTable.GetString2(258980)).ColumnName = AppState.AppName & ResourceStrings.StringTable.GetString2(258984)
        Catch ex As Exception
            AppState.HandleError(className + ResourceStrings.StringTable.GetString2(258988), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the table as Object, so callers must cast it. Because reportTable is cleared in
    ''' Finally, each call builds a new table, and the returned one belongs to the caller.
    ''' </summary>
    Public Function CreateReport() As Object
        Dim functionReturnValue As Object = Nothing
        Try
            BuildColumns()
            FillRows()
            RenameColumns()
            functionReturnValue = reportTable
        Catch ex As Exception
            AppState.HandleError(className + ResourceStrings.StringTable.GetString2(258992), ex.Message, "")
            ' Even after an error, the caller still receives whatever table was built so far
            ' rather than Nothing.
            functionReturnValue = reportTable
        Finally
            If reportTable IsNot Nothing Then
                reportTable = Nothing
            End If
        End Try
        Return functionReturnValue
    End Function
End Class
