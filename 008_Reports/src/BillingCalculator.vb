' Builds day-by-day billing tables for one item code and hands them to a Krypton grid. LoadHistory
' and LoadDailyPrices each replace ResultTable, fill it from a SQL query that embeds the item
' code, and then walk every calendar day in a range. For each day they store a value in Entries
' (and, in LoadHistory, also in Prices and Volumes), taken from DayCodes, DayLabels or DayNotes,
' carried forward from the last day that had one, or fetched by a scalar query. DayCodes, and for
' LoadHistory also DayLabels and DayNotes, must already hold dictionaries before a load runs. Each
' load ends by calling PopulateGrid, and database or other errors go to AppState.HandleError
' instead of being rethrown.
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports ComponentFactory.Krypton.Workspace
Imports ComponentFactory.Krypton.Navigator
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class BillingCalculator

    ''' <summary>
    ''' Prefix for every error caption passed to AppState.HandleError; each catch block appends its
    ''' own string-table suffix.
    ''' </summary>
    Dim Caption As String = Resources2.StringTable.GetString2(30024)
    ''' <summary>
    ''' Set by both load methods to the code they were called with, so it always names the item
    ''' behind the current ResultTable.
    ''' </summary>
    Dim ItemCode As String

    ''' <summary>
    ''' Replaced by a new table on every load, so rows from an earlier call never mix with the
    ''' current ones.
    ''' </summary>
    Dim ResultTable As System.Data.DataTable
    ''' <summary>
    ''' FromDate and ToDate are written only by LoadHistory, and only when its query returns rows;
    ''' an empty result leaves the previous call's dates in place.
    ''' </summary>
    Dim FromDate As Date
    Dim ToDate As Date
    Dim RangeEnd As Date
    ''' <summary>
    ''' One entry per calendar day in the walked range, keyed by the formatted day string, holding
    ''' that day's rate.
    ''' </summary>
    Dim Entries As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Integer keys are built from the formatted date, so lookups convert the FormatDate string to
    ''' an integer; values are numeric text that the loops convert.
    ''' </summary>
    Dim DayCodes As System.Collections.Generic.Dictionary(Of Integer, String)

    ''' <summary>
    ''' These three start at -1 and are only read or written through the Get/Set pairs below.
    ''' </summary>
    Dim MinValue As Integer = -1
    Dim MaxValue As Integer = -1
    Dim LastIndex As Integer = -1
    Dim [Step] As Integer
    Dim IsEnabled As Boolean

    Dim Offset As Integer

    ''' <summary>
    ''' Source of the per-day price value in LoadHistory, keyed the same way as DayCodes.
    ''' </summary>
    Dim DayLabels As System.Collections.Generic.Dictionary(Of Integer, String)
    ''' <summary>
    ''' Output of LoadHistory: one price per walked day, keyed by the integer form of the formatted
    ''' day.
    ''' </summary>
    Dim Prices As System.Collections.Generic.Dictionary(Of Integer, Double)

    ''' <summary>
    ''' Source of the per-day volume value in LoadHistory, keyed the same way as DayCodes.
    ''' </summary>
    Dim DayNotes As System.Collections.Generic.Dictionary(Of Integer, String)
    Dim Volumes As System.Collections.Generic.Dictionary(Of Integer, Double)
    Dim Flagged As Boolean

    Dim Rates As System.Collections.Generic.Dictionary(Of Integer, Double)
    Dim Counts As System.Collections.Generic.Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Stays -1 until LoadHistory stores its mode here; LoadDailyPrices leaves it unchanged.
    ''' </summary>
    Dim ViewMode As Integer = -1

    Dim IsBusy As Boolean = False
    Dim StatusText As String = ""
    ''' <summary>
    ''' Lines and Warnings are handed out by reference, so a caller that changes the returned list
    ''' changes this instance's list.
    ''' </summary>
    Private Lines As New ArrayList
    Private PendingText As String = ""
    Private Warnings As New ArrayList

    Public Function GetLines() As ArrayList
        Return Lines
    End Function

    Public Sub SetLines(ByVal value As ArrayList)
        Lines = value
    End Sub

    Public Function GetWarnings() As ArrayList
        Return Warnings
    End Function

    Public Sub SetWarnings(ByVal value As ArrayList)
        Warnings = value
    End Sub

    Public Function GetViewMode() As Integer
        Return ViewMode
    End Function

    Public Sub SetViewMode(ByVal value As Integer)
        ViewMode = value
    End Sub

    Public Function GetOffset() As Integer
        Return Offset
    End Function

    Public Sub SetOffset(ByVal value As Integer)
        Offset = value
    End Sub

    ''' <summary>
    ''' CInt(True) is -1 in Visual Basic, so an enabled state reads back as -1, not 1.
    ''' </summary>
    Public Function GetIsEnabled() As Integer
        Return CInt(IsEnabled)
    End Function

    ''' <summary>
    ''' CBool treats any nonzero value as True, so SetIsEnabled(1) followed by GetIsEnabled returns
    ''' -1.
    ''' </summary>
    Public Sub SetIsEnabled(ByVal value As Integer)
        IsEnabled = CBool(value)
    End Sub

    Public Function GetStep() As Integer
        Return [Step]
    End Function

    Public Sub SetStep(ByVal value As Integer)
        [Step] = value
    End Sub

    Public Function GetMinValue() As Integer
        Return MinValue
    End Function

    Public Sub SetMinValue(ByVal value As Integer)
        MinValue = value
    End Sub

    Public Function GetMaxValue() As Integer
        Return MaxValue
    End Function

    Public Sub SetMaxValue(ByVal value As Integer)
        MaxValue = value
    End Sub

    Public Function GetLastIndex() As Integer
        Return LastIndex
    End Function

    Public Sub SetLastIndex(ByVal value As Integer)
        LastIndex = value
    End Sub

    Public Function GetFlagged() As Boolean
        Return Flagged
    End Function

    Public Sub SetFlagged(ByVal value As Boolean)
        Flagged = value
    End Sub

    ''' <summary>
    ''' Returns the dictionary object itself, so changes made by the caller are seen here and the
    ''' reverse.
    ''' </summary>
    Public Function GetRates() As System.Collections.Generic.Dictionary(Of Integer, Double)
        Return Rates
    End Function

    Public Sub SetRates(ByVal value As System.Collections.Generic.Dictionary(Of Integer, Double))
        Rates = value
    End Sub

    Public Function GetCounts() As System.Collections.Generic.Dictionary(Of Integer, Integer)
        Return Counts
    End Function

    Public Sub SetCounts(ByVal value As System.Collections.Generic.Dictionary(Of Integer, Integer))
        Counts = value
    End Sub

    ''' <summary>
    ''' Fills ResultTable with one row per record of the mode-specific history query, then builds
    ''' Entries, Prices and Volumes for every day from the first row's date through endDate, and
    ''' finally shows the result in grid. mode selects one of three queries (1, 2 or 3); other
    ''' values build no query. showAmounts decides whether the three amount columns get real values.
    ''' </summary>
    Public Sub LoadHistory(ByVal code As String, ByVal index As Integer,
                      ByVal grid As KryptonDataGridView, ByVal startDate As Date, ByVal endDate As Date, ByVal mode As Integer, ByVal showAmounts As Boolean)

        Dim query As String = ""

        Dim adapter As SqlDataAdapter = Nothing
        Dim parameters As New Dictionary(Of String, String)

        Me.ItemCode = code

        ' A fresh table is built on every call, so the column list below defines the complete
        ' shape the row assignments must match.
        Me.ResultTable = New DataTable

        Dim columns As DataColumnCollection = Me.ResultTable.Columns

        ' Columns added by name only get the String data type, so numbers and dates are stored as
        ' text and read back with CDate further down. Every name assigned to in the row loop must
        ' be one of these twenty, or the DataRow indexer throws.
        columns.Add(Resources2.StringTable.GetString2(30028))
        columns.Add(Resources2.StringTable.GetString2(30032))
        columns.Add(Resources2.StringTable.GetString2(30036))
        columns.Add(Resources2.StringTable.GetString2(30040))
        columns.Add(Resources2.StringTable.GetString2(30044))
        columns.Add(Resources2.StringTable.GetString2(30048))
        columns.Add(Resources2.StringTable.GetString2(30052))
        columns.Add(Resources2.StringTable.GetString2(30056))
        columns.Add(Resources2.StringTable.GetString2(30060))
        columns.Add(Resources2.StringTable.GetString2(30064))
        columns.Add(Resources2.StringTable.GetString2(30068))
        columns.Add(Resources2.StringTable.GetString2(30072))
        columns.Add(Resources2.StringTable.GetString2(30076))
        columns.Add(Resources2.StringTable.GetString2(30080))
        columns.Add(Resources2.StringTable.GetString2(30084))
        columns.Add(Resources2.StringTable.GetString2(30088))
        columns.Add(Resources2.StringTable.GetString2(30092))
        columns.Add(Resources2.StringTable.GetString2(30096))
        columns.Add(Resources2.StringTable.GetString2(30100))
        columns.Add(Resources2.StringTable.GetString2(30104))

        Dim source As New DataTable

        Try

            ' Doubles each single quote so the code can sit inside a quoted SQL literal; for
            ' example O'Neil becomes O''Neil.
            Dim safeCode As String = Replace(code, "'", "''")

            If mode = 1 Then

                ' Mode 1 inserts the code three times: once here and twice more through codeA and
                ' codeB in the concatenation below.
                query = Resources2.StringTable.GetString2(30108) & safeCode & Resources2.StringTable.GetString2(30112)

                query = query & Resources2.StringTable.GetString2(30116)

                Dim sqlPart1 As String = Resources2.StringTable.GetString2(30120)
                Dim codeA As String = safeCode
                Dim sqlPart2 As String = Resources2.StringTable.GetString2(30124)
                Dim codeB As String = safeCode
                Dim sqlPart3 As String = Resources2.StringTable.GetString2(30128)

                query = String.Concat(New String() {query, sqlPart1, codeA, sqlPart2, codeB, sqlPart3})

            ElseIf mode = 2 Then

                ' Mode 2 follows the same five-piece layout as mode 1 but uses its own
                ' string-table fragments.
                query = Resources2.StringTable.GetString2(30132) & safeCode & Resources2.StringTable.GetString2(30136)

                query = query & Resources2.StringTable.GetString2(30140)

                Dim sqlPart1 As String = Resources2.StringTable.GetString2(30144)
                Dim codeA As String = safeCode
                Dim sqlPart2 As String = Resources2.StringTable.GetString2(30148)
                Dim codeB As String = safeCode
                Dim sqlPart3 As String = Resources2.StringTable.GetString2(30152)

                query = String.Concat(New String() {query, sqlPart1, codeA, sqlPart2, codeB, sqlPart3})

            ElseIf mode = 3 Then

                ' Mode 3 uses a single query with the code inserted only once.
                query = Resources2.StringTable.GetString2(30156) & safeCode & Resources2.StringTable.GetString2(30160)

            End If

            ' Fill opens the connection itself if it is closed and restores its state afterwards;
            ' the adapter is disposed immediately after it is used.
            adapter = New SqlDataAdapter(query, AppState.DbConnection)
            adapter.Fill(source)
            adapter.Dispose()

            If source.Rows.Count > 0 Then

                Me.FromDate = startDate
                Me.ToDate = endDate

                Dim startIndex As Integer = 0

                ' Each source row becomes one result row, copied in the order the query returned
                ' them.
                For rowIndex = startIndex To source.Rows.Count - 1
                    Dim row As DataRow = Me.ResultTable.NewRow

                    ' The first column always gets the constant 1, whatever the source row holds.
                    row(Resources2.StringTable.GetString2(30164)) = 1
                    row(Resources2.StringTable.GetString2(30168)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30172))
                    ' Makes one extra database query per source row through RunQuery, passing the
                    ' row's integer id, the current mode and the row date with its time part
                    ' removed; 100 source rows mean 100 additional queries.
                    row(Resources2.StringTable.GetString2(30176)) = Me.RunQuery(CInt(source.Rows(rowIndex)(Resources2.StringTable.GetString2(30180))), mode, CDate(source.Rows(rowIndex)(Resources2.StringTable.GetString2(30184))).Date)
                    row(Resources2.StringTable.GetString2(30188)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30192))
                    row(Resources2.StringTable.GetString2(30196)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30200))
                    row(Resources2.StringTable.GetString2(30204)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30208))
                    row(Resources2.StringTable.GetString2(30212)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30216))
                    row(Resources2.StringTable.GetString2(30220)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30224))
                    row(Resources2.StringTable.GetString2(30228)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30232))
                    row(Resources2.StringTable.GetString2(30236)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30240))
                    row(Resources2.StringTable.GetString2(30244)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30248))

                    ' When showAmounts is False, the three amount columns get a fixed string-table
                    ' value formatted with AppState.AmountFormat instead of the row's figures.
                    If showAmounts Then

                        row(Resources2.StringTable.GetString2(30252)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30256))
                        row(Resources2.StringTable.GetString2(30260)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30264))
                        row(Resources2.StringTable.GetString2(30268)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30272))

                    Else

                        row(Resources2.StringTable.GetString2(30276)) = Format(Resources2.StringTable.GetString2(30280), AppState.AmountFormat)
                        row(Resources2.StringTable.GetString2(30284)) = Format(Resources2.StringTable.GetString2(30288), AppState.AmountFormat)
                        row(Resources2.StringTable.GetString2(30292)) = Format(Resources2.StringTable.GetString2(30296), AppState.AmountFormat)

                    End If

                    row(Resources2.StringTable.GetString2(30300)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30304))
                    row(Resources2.StringTable.GetString2(30308)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30312))
                    row(Resources2.StringTable.GetString2(30316)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30320))
                    row(Resources2.StringTable.GetString2(30324)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30328))
                    row(Resources2.StringTable.GetString2(30332)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30336))
                    row(Resources2.StringTable.GetString2(30340)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30344))

                    Me.ResultTable.Rows.Add(row)
                Next
            End If

            ' With no result rows, both dates keep Date's default value, so the day loop below
            ' runs exactly once, for that default day.
            Dim currentDay As Date
            Dim lastDay As Date
            If Me.ResultTable.Rows.Count > 0 Then

                ' The range starts at the date stored in the first result row and ends at ToDate,
                ' which is endDate; startDate is kept in FromDate but does not bound the walk.
                currentDay = CDate(Me.ResultTable.Rows(0)(Resources2.StringTable.GetString2(30348)))
                lastDay = Me.ToDate

            End If

            Dim lastKnownDay As Date
            Dim dayRate As Double = 0
            Dim priceValue As Double = 0
            Dim volumeValue As Double = 0

            ' Entries, Prices and Volumes are recreated here, so each call's day values replace
            ' those of the previous call.
            Me.Entries = New Microsoft.VisualBasic.Collection

            Me.Prices = New System.Collections.Generic.Dictionary(Of Integer, Double)
            Me.Volumes = New System.Collections.Generic.Dictionary(Of Integer, Double)

            Prices.Clear()
            Volumes.Clear()

            ' All three carry-forward days start at the first day of the range, so the first day
            ' falls back to a query unless it has its own entry.
            lastKnownDay = currentDay
            Dim lastPriceDay As Date = currentDay
            Dim lastVolumeDay As Date = currentDay

            Do While currentDay <= lastDay

                ' The three lookups below each keep their own last known day (lastKnownDay,
                ' lastPriceDay and lastVolumeDay for DayCodes, DayLabels and DayNotes). Each one
                ' tries, in order, the current day's entry, then the entry for its own last
                ' known day, then a scalar query keyed by AppState.ReferenceDate.
                If Me.DayCodes.ContainsKey(DateFormatting.FormatDate(currentDay, False, True, True)) Then
                    ' Val reads the leading numeric part of the text and returns 0 when there is
                    ' none; for example Val("12.5x") is 12.5.
                    dayRate = Val(DayCodes(DateFormatting.FormatDate(currentDay, False, True, True)))
                    lastKnownDay = currentDay
                ElseIf Me.DayCodes.ContainsKey(DateFormatting.FormatDate(lastKnownDay, False, True, True)) Then
                    ' lastKnownDay only moves on a hit, so a gap repeats the most recent value:
                    ' with entries on the 3rd and 6th, the 4th and 5th both reuse the 3rd's rate.
                    dayRate = Val(DayCodes(DateFormatting.FormatDate(lastKnownDay, False, True, True)))
                Else
                    ' The shared parameters dictionary is cleared so it holds a single entry. The
                    ' query is keyed by AppState.ReferenceDate, not by currentDay, so every
                    ' uncovered day gets the same value while still costing one query.
                    parameters.Clear()
                    parameters.Add(Resources2.StringTable.GetString2(30352), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    dayRate = Val(DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(30356), parameters))
                End If

                If Me.DayLabels.ContainsKey(DateFormatting.FormatDate(currentDay, False, True, True)) Then
                    priceValue = Val(Me.DayLabels(DateFormatting.FormatDate(currentDay, False, True, True)))
                    lastPriceDay = currentDay
                ElseIf Me.DayLabels.ContainsKey(DateFormatting.FormatDate(lastPriceDay, False, True, True)) Then
                    priceValue = Val(Me.DayLabels(DateFormatting.FormatDate(lastPriceDay, False, True, True)))
                Else

                    ' Same fallback as for the rate, with its own parameter name and query text.
                    parameters.Clear()
                    parameters.Add(Resources2.StringTable.GetString2(30360), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))

                    priceValue = Val(DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(30364), parameters))

                End If

                If Me.DayNotes.ContainsKey(DateFormatting.FormatDate(currentDay, False, True, True)) Then
                    volumeValue = Val(Me.DayNotes(DateFormatting.FormatDate(currentDay, False, True, True)))
                    lastVolumeDay = currentDay
                ElseIf Me.DayNotes.ContainsKey(DateFormatting.FormatDate(lastVolumeDay, False, True, True)) Then
                    volumeValue = Val(Me.DayNotes(DateFormatting.FormatDate(lastVolumeDay, False, True, True)))
                Else
                    parameters.Clear()
                    parameters.Add(Resources2.StringTable.GetString2(30368), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    volumeValue = Val(DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(30372), parameters))
                End If

                ' The key is the formatted day, and each pass uses a different day, so
                ' Collection.Add never sees a duplicate key here.
                Me.Entries.Add(dayRate, DateFormatting.FormatDate(currentDay, False, True, True))

                ' CInt on the formatted day requires FormatDate with these flags to return numeric
                ' text; the result matches the integer keys used by the lookups above.
                Me.Prices.Add(CInt(DateFormatting.FormatDate(currentDay, False, True, True)), priceValue)
                Me.Volumes.Add(CInt(DateFormatting.FormatDate(currentDay, False, True, True)), volumeValue)

                ' Stepping one day at a time means that a lastDay earlier than the first day
                ' produces no iterations at all.
                currentDay = currentDay.AddDays(1)

            Loop

            ' Records which query produced ResultTable, so GetViewMode and later code can tell the
            ' three history modes apart.
            Me.ViewMode = mode
            Me.ViewMode = mode

            ' False here and True in LoadDailyPrices let PopulateGrid tell the two table layouts
            ' apart.
            Me.PopulateGrid(grid, False)

        Catch ex As SqlException
            ' Database errors and all other errors get different caption suffixes. Neither is
            ' rethrown, so the caller gets no failure signal, and ResultTable may already hold
            ' some rows.
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(30376), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(30380), ex.Message, "")
        Finally
            ' Only the local references are released here; the adapter was already disposed right
            ' after Fill.
            parameters = Nothing

            If adapter IsNot Nothing Then
                adapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs one mode-specific lookup for a single record id and returns the value from
    ''' DatabaseModule.QueryString. Modes 1 and 2 also filter by day; mode 3 uses only the id. If
    ''' anything throws, the error is reported and Nothing is returned, and LoadHistory writes that
    ''' into its row.
    ''' </summary>
    Private Function RunQuery(ByVal id As Integer, ByVal mode As Integer, ByVal day As Date) As Object

        Dim query As String = ""

        Dim result As Object = Nothing

        Try

            If mode = 1 Then

                ' The id is inserted as plain integer text, and the day is formatted with the same
                ' FormatDate flags that build the dictionary keys.
                query = Resources2.StringTable.GetString2(30384) & id & Resources2.StringTable.GetString2(30388) & DateFormatting.FormatDate(day, False, True, True) & Resources2.StringTable.GetString2(30392)

            ElseIf mode = 2 Then

                query = Resources2.StringTable.GetString2(30396) & id & Resources2.StringTable.GetString2(30400) & DateFormatting.FormatDate(day, False, True, True) & Resources2.StringTable.GetString2(30404)

            ElseIf mode = 3 Then

                query = Resources2.StringTable.GetString2(30408) & id & Resources2.StringTable.GetString2(30412)

            End If

            result = DatabaseModule.QueryString(query)

        Catch ex As Exception
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(30416), ex.Message, "")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Single-query variant of LoadHistory with fifteen columns and no mode. It fills ResultTable,
    ''' builds only Entries for each day between the first row's date and a date read from the last
    ''' row, then calls PopulateGrid with True. ViewMode, Prices and Volumes are left as they were.
    ''' </summary>
    Public Sub LoadDailyPrices(ByVal code As String, ByVal grid As KryptonDataGridView, ByVal showAmounts As Boolean)

        Dim query As String = ""

        Me.ResultTable = New DataTable

        Dim adapter As SqlDataAdapter = Nothing
        Dim parameters As New Dictionary(Of String, String)

        Me.ItemCode = code

        Dim columns As DataColumnCollection = Me.ResultTable.Columns

        columns.Add(Resources2.StringTable.GetString2(30420))
        columns.Add(Resources2.StringTable.GetString2(30424))
        columns.Add(Resources2.StringTable.GetString2(30428))
        columns.Add(Resources2.StringTable.GetString2(30432))
        columns.Add(Resources2.StringTable.GetString2(30436))
        columns.Add(Resources2.StringTable.GetString2(30440))
        columns.Add(Resources2.StringTable.GetString2(30444))
        columns.Add(Resources2.StringTable.GetString2(30448))
        columns.Add(Resources2.StringTable.GetString2(30452))
        columns.Add(Resources2.StringTable.GetString2(30456))
        columns.Add(Resources2.StringTable.GetString2(30460))
        columns.Add(Resources2.StringTable.GetString2(30464))
        columns.Add(Resources2.StringTable.GetString2(30468))
        columns.Add(Resources2.StringTable.GetString2(30472))
        columns.Add(Resources2.StringTable.GetString2(30476))

        Dim source As New DataTable

        Try
            ' One fixed query with the quote-doubled code inserted once.
            query = Resources2.StringTable.GetString2(30480) & Replace(code, "'", "''") & Resources2.StringTable.GetString2(30484)

            adapter = New SqlDataAdapter(query, AppState.DbConnection)
            adapter.Fill(source)
            adapter.Dispose()

            If source.Rows.Count > 0 Then

                Dim startIndex As Integer = 0

                For rowIndex = startIndex To source.Rows.Count - 1
                    Dim row As DataRow = Me.ResultTable.NewRow

                    row(Resources2.StringTable.GetString2(30488)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30492))
                    ' The second and fifth columns get the constant 1, and the sixth gets an empty
                    ' string, for every row.
                    row(Resources2.StringTable.GetString2(30496)) = 1
                    row(Resources2.StringTable.GetString2(30500)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30504))
                    row(Resources2.StringTable.GetString2(30508)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30512))
                    row(Resources2.StringTable.GetString2(30516)) = 1
                    row(Resources2.StringTable.GetString2(30520)) = ""
                    row(Resources2.StringTable.GetString2(30524)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30528))
                    row(Resources2.StringTable.GetString2(30532)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30536))

                    If showAmounts Then
                        ' The amount is the product of two source values divided by 100; for
                        ' example 250 and 12 give 250 * 12 / 100 = 30. The outer Val turns the
                        ' Double back into text and parses it again.
                        row(Resources2.StringTable.GetString2(30540)) = Val(Val(source.Rows(rowIndex)(Resources2.StringTable.GetString2(30544))) * Val(source.Rows(rowIndex)(Resources2.StringTable.GetString2(30548))) / 100)
                        row(Resources2.StringTable.GetString2(30552)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30556))
                        row(Resources2.StringTable.GetString2(30560)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30564))

                    Else
                        ' As in LoadHistory, hidden amounts are replaced by a fixed string-table
                        ' value formatted with AppState.AmountFormat.
                        row(Resources2.StringTable.GetString2(30568)) = Format(Resources2.StringTable.GetString2(30572), AppState.AmountFormat)
                        row(Resources2.StringTable.GetString2(30576)) = Format(Resources2.StringTable.GetString2(30580), AppState.AmountFormat)
                        row(Resources2.StringTable.GetString2(30584)) = Format(Resources2.StringTable.GetString2(30588), AppState.AmountFormat)
                    End If

                    row(Resources2.StringTable.GetString2(30592)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30596))
                    row(Resources2.StringTable.GetString2(30600)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30604))
                    row(Resources2.StringTable.GetString2(30608)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30612))
                    row(Resources2.StringTable.GetString2(30616)) = source.Rows(rowIndex)(Resources2.StringTable.GetString2(30620))

                    Me.ResultTable.Rows.Add(row)
                Next

            End If


            Dim currentDay As Date
            Dim lastDay As Date

            ' With no result rows, indexing row 0 throws, the general handler reports it, and
            ' PopulateGrid is not reached.
            currentDay = CDate(Me.ResultTable.Rows(0)(Resources2.StringTable.GetString2(30624)))
            lastDay = CDate(Me.ResultTable.Rows(Me.ResultTable.Rows.Count - 1)(Resources2.StringTable.GetString2(30628)))

            Dim dayRate As Double = 0
            Dim unusedA As Double = 0
            Dim unusedB As Double = 0

            Me.Entries = New Microsoft.VisualBasic.Collection

            Dim lastKnownDay As Date
            lastKnownDay = currentDay

            Do While currentDay <= lastDay

                If Me.DayCodes.ContainsKey(DateFormatting.FormatDate(currentDay, False, True, True)) Then
                    ' Unlike LoadHistory, the text is converted by implicit Double conversion
                    ' instead of Val, so non-numeric text throws here instead of becoming 0.
                    dayRate = Me.DayCodes(DateFormatting.FormatDate(currentDay, False, True, True))
                    lastKnownDay = currentDay
                ElseIf Me.DayCodes.ContainsKey(DateFormatting.FormatDate(lastKnownDay, False, True, True)) Then
                    dayRate = Me.DayCodes(DateFormatting.FormatDate(lastKnownDay, False, True, True))
                Else
                    parameters.Clear()
                    parameters.Add(Resources2.StringTable.GetString2(30632), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                    ' Fallback keyed by AppState.ReferenceDate, so every day that has neither its
                    ' own entry nor a carried-forward one gets the same queried value.
                    dayRate = DatabaseModule.ExecuteScalarString(Resources2.StringTable.GetString2(30636), parameters)
                End If

                ' Each day of the range is added once under its formatted day key, so the
                ' resulting Collection has lastDay minus the first day plus one entries.
                Me.Entries.Add(dayRate, DateFormatting.FormatDate(currentDay, False, True, True))

                currentDay = currentDay.AddDays(1)

            Loop

            ' True tells PopulateGrid that ResultTable has the fifteen-column daily layout built
            ' above.
            Me.PopulateGrid(grid, True)

        Catch ex As SqlException
            ' As in LoadHistory, failures are reported and swallowed, and the caller has no return
            ' value to check.
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(30640), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(30644), ex.Message, "")
        Finally

            ' Only the local references are cleared; the adapter was already disposed after Fill.
            If parameters IsNot Nothing Then
                parameters = Nothing
            End If

            If adapter IsNot Nothing Then
                adapter = Nothing
            End If

        End Try
    End Sub


End Class
