' Builds a period report into a DataTable supplied by the caller. GenerateReport is the entry
' point: it upper-cases the period code, works out the end date and adds any missing columns to
' the caller's table. It then runs the loaders in a fixed order, filling fields that later steps
' read: the range tables, the query tables, periodTable and the detail and filtered rows. Next it
' clears the caller's rows and hands off to either the daily path or FinalizeTables. Each step
' catches its own exceptions and reports them through AppState.HandleError with its own code, so a
' failing step does not stop GenerateReport from calling the next one.
Imports System.Data.SqlClient

Partial Public Class ReportBuilder2

#Region "Vars"

    Dim rangeTable1 As System.Data.DataTable
    Dim rangeTable2 As DataTable
    Dim rangeTable3 As DataTable
    Dim rangeTable4 As DataTable
    Dim targetTable As DataTable
    Dim summaryTable As DataTable
    Dim periodTable As DataTable
    Dim auxTable As DataTable
    Dim balanceTable As DataTable

    ''' <summary>
    ''' Set only by GenerateReport, upper-cased from the caller's code; the query builders check it
    ''' only against "D", "M" and "Y".
    ''' </summary>
    Dim periodType As Char
    ''' <summary>
    ''' True only when GenerateReport added the six split columns to the caller's table during the
    ''' current run.
    ''' </summary>
    Dim columnsAdded As Boolean
    ''' <summary>
    ''' The formatted start and end bounds of the current run, kept for methods that do not take
    ''' them as arguments.
    ''' </summary>
    Dim fromDateText As String
    Dim toDateText As String

    Dim _valueMap As Dictionary(Of String, Double)
    Dim queryTable1 As DataTable
    Dim queryTable2 As DataTable
    Dim queryTable3 As DataTable

#End Region

    ''' <summary>
    ''' Gets and sets the same dictionary instance that is held in _valueMap.
    ''' </summary>
    Public Property ValueMap As Dictionary(Of String, Double)
        Get
            Return _valueMap
        End Get
        Set(value As Dictionary(Of String, Double))
            _valueMap = value
        End Set
    End Property

#Region "Prepare Data Functions"

    ''' <summary>
    ''' Reports a failure in BuildDetailRows under code LMRPT0001 instead of letting it reach
    ''' GenerateReport.
    ''' </summary>
    Private Sub ExecuteGuarded(ByVal fromText As String, ByVal toText As String)

        Dim sql As String = ""

        Try

            BuildDetailRows(fromText, toText)

        Catch ex As Exception
            AppState.HandleError("LMRPT0001 : " & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Formats both dates once, then replaces all four range tables with new empty ones so no rows
    ''' are kept from an earlier run. An exception escaping any of the four loaders skips the
    ''' loaders after it.
    ''' </summary>
    Private Sub BuildTables(ByVal startDate As Date, ByVal endDate As Date)

        Dim _sql As String = ""
        Dim fromText As String
        fromText = ""
        Dim toText As String = ""

        Try

            fromText = DateFormatting.FormatDate(CStr(startDate), False, True, True)
            toText = DateFormatting.FormatDate(CStr(endDate), False, True, True)

            If True Then
                rangeTable1 = New DataTable
                rangeTable2 = New DataTable
                rangeTable3 = New DataTable
                rangeTable4 = New DataTable

                LoadFirstRange(fromText, toText)
                BuildDetailTable(fromText, toText)
                BuildReportTable(fromText, toText)
                LoadSecondRange(fromText, toText)
            End If

        Catch ex As Exception
            AppState.HandleError("LMRPT0002 : " & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rows are cleared before filling, so a refill replaces the contents instead of appending,
    ''' while existing columns are kept. SqlDataAdapter.Fill opens AppState.DbConnection if it is
    ''' closed and closes it again afterward. On failure the table is left with its rows cleared.
    ''' </summary>
    Private Sub FillTable(ByRef table As DataTable, ByVal sql As String)

        Dim _da As SqlDataAdapter = Nothing

        Try

            table.Rows.Clear()
            _da = New SqlDataAdapter(sql, AppState.DbConnection)
            _da.Fill(table)

        Catch ex As Exception
            AppState.HandleError("LMRPT0003 : " & ex.Source, ex.Message, "")
        Finally
            _da = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds three query texts the same way and fills one query table from each. The first word
    ''' comes from periodType, and daily runs wrap Date1 in CDate while monthly and yearly runs
    ''' select it as it is. For example, "M" yields "MONTH, " then the Period expression, then
    ''' "Date1 as Date1,Date2 as Date2 ". Any other code gives neither the keyword nor the Date1
    ''' column.
    ''' </summary>
    Private Sub BuildQueries(ByVal startDate As Date, ByVal endDate As Date)

        Dim sql As String = ""
        Dim fromText As String = ""
        Dim toText As String = ""
        Dim _da As SqlDataAdapter = Nothing

        Try

            fromText = DateFormatting.FormatDate(CStr(startDate), False, True, True)
            toText = DateFormatting.FormatDate(CStr(endDate), False, True, True)

            queryTable1 = New DataTable
            queryTable2 = New DataTable
            queryTable3 = New DataTable

            If periodType = "D" Then
                sql = "DAY, "
            ElseIf periodType = "M" Then
                sql = "MONTH, "
            ElseIf periodType = "Y" Then
                sql = "YEAR, "
            End If

            sql = sql & " Date1 & '_' & Date2 as 'Period', " & fromText & "" & toText & ""

            If periodType = "D" Then
                sql = sql & "CDate(Date1) as Date1,"
            ElseIf periodType = "M" Then
                sql = sql & "Date1 as Date1,"
            ElseIf periodType = "Y" Then
                sql = sql & "Date1 as Date1,"
            End If

            sql = sql & "Date2 as Date2 "

            FillTable(queryTable1, sql)

            sql = ""

            If periodType = "D" Then
                sql = "DAY, "
            ElseIf periodType = "M" Then
                sql = "MONTH, "
            ElseIf periodType = "Y" Then
                sql = "YEAR, "
            End If

            sql = sql & " Date1 & '_' & Date2 as 'Period', " & fromText & "" & toText & ""

            If periodType = "D" Then
                sql = sql & "CDate(Date1) as Date1,"
            ElseIf periodType = "M" Then
                sql = sql & "Date1 as Date1,"
            ElseIf periodType = "Y" Then
                sql = sql & "Date1 as Date1,"
            End If

            sql = sql & "Date2 as Date2 "

            FillTable(queryTable2, sql)

            sql = ""

            If periodType = "D" Then
                sql = "DAY, "
            ElseIf periodType = "M" Then
                sql = "MONTH, "
            ElseIf periodType = "Y" Then
                sql = "YEAR, "
            End If

            sql = sql & " Date1 & '_' & Date2 as 'Period', " & fromText & "" & toText & ""

            If periodType = "D" Then
                sql = sql & "CDate(Date1) as Date1,"
            ElseIf periodType = "M" Then
                sql = sql & "Date1 as Date1,"
            ElseIf periodType = "Y" Then
                sql = sql & "Date1 as Date1,"
            End If

            sql = sql & "Date2 as Date2 "

            FillTable(queryTable3, sql)

            sql = ""

        Catch ex As Exception
            AppState.HandleError("LMRPT0004 : " & ex.Source, ex.Message, "")
        Finally
            _da = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Fills summaryTable from a query that repeats the single date many times and inserts a year
    ''' count: 5 when AppState.IsInitialized is True, otherwise 3.
    ''' </summary>
    Private Sub LoadSummary(ByVal dateText As String)

        Dim sql As String = ""
        Dim years As Int32
        Try

            summaryTable = New DataTable
            If AppState.IsInitialized = True Then
                years = 5
            Else
                years = 3
            End If

            sql = "" & dateText & "" & dateText & "" & years & "" & dateText & "" & dateText & "" & dateText & "" & dateText & "" & dateText & "" & dateText & ""

            sql = sql & ""

            sql = sql & "" & dateText & "" & dateText & "" & dateText & ""

            sql = sql & ""

            sql = sql & "" & dateText & "" & dateText & "" & dateText & ""

            sql = sql & ""

            sql = sql & "" & dateText & "" & dateText & ""

            FillTable(summaryTable, sql)
        Catch ex As Exception
            AppState.HandleError("LMRPT0005 : " & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Selects from the table named after the period and orders by the same column, with both
    ''' bounds quoted as literal FromDate and ToDate columns. For "D" the text ends "from Day order
    ''' by Day". An unknown code leaves out both the keyword and the from clause.
    ''' </summary>
    Private Sub LoadPeriodTable(ByVal fromText As String, ByVal toText As String)

        Dim sql As String = ""

        Try

            If periodType = "D" Then
                sql = "DAY, "
            ElseIf periodType = "M" Then
                sql = "MONTH, "
            ElseIf periodType = "Y" Then
                sql = "YEAR, "
            End If

            sql = sql & "'" & fromText & "' FromDate, '" & toText & "' ToDate "

            If periodType = "D" Then
                sql = sql & "from Day order by Day"
            ElseIf periodType = "M" Then
                sql = sql & "from Month order by Month"
            ElseIf periodType = "Y" Then
                sql = sql & "from Year order by Year"
            End If

            sql = sql & ""

            periodTable = New DataTable
            FillTable(periodTable, sql)

            sql = ""

        Catch ex As Exception
            AppState.HandleError("LMRPT0006 : " & ex.Source, ex.Message, "")
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The end date covers one whole period. "D" uses the start day itself. "M" adds a month and
    ''' steps back one day, so the 15th of one month gives the 14th of the next. "Y" adds a year and
    ''' steps back one day.
    ''' </summary>
    Public Sub GenerateReport(ByRef reportTable As DataTable, ByVal startDate As Date, ByVal periodKind As Char)

        Dim fromText As String = ""
        Dim toText As String = ""
        Dim endDate As Date

        Try

            periodType = UCase(periodKind)

            ' Any other code leaves endDate at the default Date value (1/1/0001), and the run
            ' still continues.
            Select Case periodType
                Case "D"c : endDate = startDate
                Case "M"c : endDate = (startDate.AddMonths(1)).AddDays(-1)
                Case "Y"c : endDate = (startDate.AddYears(1)).AddDays(-1)
            End Select

            fromText = DateFormatting.FormatDate(CStr(startDate), False, True, True)
            toText = DateFormatting.FormatDate(CStr(endDate), False, True, True)

            fromDateText = fromText
            toDateText = toText

            columnsAdded = False

            ' Only Half_Year is checked before all six split columns are added. Columns added by
            ' name alone are String columns. Date is checked and added separately.
            With reportTable.Columns
                If Not .Contains("Half_Year") Then
                    .Add("Half_Year") : .Add("Shift_Year") : .Add("Quarter_Year") : .Add("Half_Month") : .Add("Shift_Month") : .Add("Quarter_Month")
                    columnsAdded = True
                End If
                If Not .Contains("Date") Then
                    .Add("Date")
                End If
            End With

            fromDateText = fromText
            toDateText = toText

            ' Holds a reference to the caller's table, so every later row change lands directly in
            ' reportTable.
            targetTable = reportTable

            BuildTables(startDate, endDate)
            BuildQueries(startDate, endDate)
            LoadPeriodTable(fromText, toText)

            ExecuteGuarded(fromText, toText)

            BuildFilteredTable(fromText, toText)

            ' Rows are cleared only after all the loaders have run, so the branch below fills an
            ' empty table.
            targetTable.Rows.Clear()

            Select Case periodType
                Case "D"c
                    LoadSummary(fromText)
                    ProcessDailyData()
                    AddRoundedColumn()
                Case "M"c
                    FinalizeTables()
                Case "Y"c
                    FinalizeTables()
            End Select

        Catch ex As Exception
            AppState.HandleError("LMRPT0007 : " & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adds an Int32 SQM column and fills it for each row from a per-row lookup keyed by FID. If
    ''' the table already has an SQM column, Add throws and the handler reports it, so no row is
    ''' filled.
    ''' </summary>
    Private Sub AddRoundedColumn()

        Dim row As DataRow
        Dim quantity As Int32
        Dim index As Integer

        Try

            targetTable.Columns.Add("SQM", GetType(System.Int32))

            For index = 0 To targetTable.Rows.Count - 1

                row = targetTable.Rows(index)

                ' Val reads only the leading numeric part of the text, giving 0 for text that does
                ' not start with a number. Assigning the resulting Double to Int32 rounds half to
                ' even, so 2.5 becomes 2 and 3.5 becomes 4. A value outside the Int32 range throws
                ' and ends the loop.
                quantity = Val(DatabaseModule.QueryString("" & row("FID") & "}"))

                row("SQM") = quantity

                ' Commits each row as soon as it is set, so the table never holds pending changes.
                targetTable.AcceptChanges()
                row = Nothing

            Next

        Catch ex As Exception
            AppState.HandleError("LMRPT0008 : ", ex.Message, "")
        End Try

    End Sub

    Private Sub RunPlaceholder()

        Try

        Catch ex As Exception
            AppState.HandleError("LMRPT0009 : " & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Appends rows in this order: range tables 1 to 3, the balance rows, range table 4, the report
    ''' rows, the three query tables, then the plain rows. A single Try covers them all, so an
    ''' exception skips every append after it.
    ''' </summary>
    Private Sub FinalizeTables()

        Try

            AppendDetailRows(rangeTable1, 1)
            AppendDetailRows(rangeTable2, 1)
            AppendDetailRows(rangeTable3, 1)
            AppendBalanceRows(balanceTable, 1)
            AppendDetailRows(rangeTable4, 2)
            FillReportRows()
            AppendSummaryRows(queryTable1, 1)
            AppendSummaryRows(queryTable2, 1)
            AppendSummaryRows(queryTable3, 1)
            AppendPlainRows()

        Catch ex As Exception
            AppState.HandleError("" & ex.Source, ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the four daily steps in order under one Try, so a failure in any step skips the ones
    ''' after it.
    ''' </summary>
    Private Sub ProcessDailyData()

        Try

            RebuildTables()
            RebuildLedger()
            BuildReport()
            BuildSummaryReport()

        Catch ex As Exception
            AppState.HandleError("" & ex.Source, ex.Message, "")
        End Try

    End Sub

End Class
