' Builds a history DataTable for one operator value from a SQL query, then walks the covered date
' range one day at a time into per-day value stores before calling FillRows on the grid.
' LoadRateHistory and LoadDailyHistory both rebuild _historyTable and copy query columns row by
' row, or formatted resource text when their flag is off. Each then takes the first row's and last
' row's dates as its range. Each day's value comes from a label dictionary looked up by the
' formatted date, falling back to the last day that had an entry, and then to a database query for
' AppState.ReferenceDate. Callers set the properties before loading; Mode picks between the two
' query prefixes in LoadRateHistory, and errors go to AppState.HandleError rather than being
' thrown.
Imports System.Data.SqlClient
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class GridBuilder

    ''' <summary>
    ''' Prepended to every message this class passes to AppState.HandleError, so reports from both
    ''' loaders share one prefix.
    ''' </summary>
    Private _errorPrefix As String = Resources2.StringTable.GetString2(44980)
    Private _operatorName As String
    ''' <summary>
    ''' Rebuilt by each loader; its first and last rows define the range of days that is walked.
    ''' </summary>
    Private _historyTable As DataTable

    Private _periodStart As Date
    Private _businessDate As Date

    Private _lastUpdated As Date
    ''' <summary>
    ''' Per-day values stored under the formatted day; a new Collection is made on each load,
    ''' because adding the same day twice would throw.
    ''' </summary>
    Private _codeLookup As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Both loaders read this by formatted day but neither creates it, so it must be populated
    ''' before either runs; if it is Nothing, the lookup throws and the general handler reports it.
    ''' </summary>
    Private _codeLabels As Dictionary(Of Integer, String)
    Private _nameLabels As Dictionary(Of Integer, String)
    Private _cachedTotals As Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Replaced on each LoadRateHistory call and filled with one power value per day walked.
    ''' </summary>
    Private _rateValues As Dictionary(Of Integer, Double)
    Private _adjustmentRates As Dictionary(Of Integer, String)
    Private _balances As Dictionary(Of Integer, Double)
    ''' <summary>
    ''' One adjustment value per day from LoadRateHistory, set to zero for days after the tim1
    ''' argument.
    ''' </summary>
    Private _amountValues As Dictionary(Of Integer, Double)

    ''' <summary>
    ''' The default -1 makes LoadRateHistory take its second query prefix until Mode is set above
    ''' zero.
    ''' </summary>
    Private _groupId As Integer = -1
    Private _graceEnabled As Integer = -1
    Private _currentIndex As Integer = -1
    Private _offset As Integer


    Private _hasTiers As Boolean
    Private _label As String = ""
    Private _enabled As Boolean

    Private _amountTotals As Dictionary(Of Integer, Double)
    Private _countsByKey As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Set from LoadRateHistory's crow and cColumnIndex arguments.
    ''' </summary>
    Private _pageFrom As Integer = 0
    Private _pageTo As Integer = 0

    ''' <summary>
    ''' Stored as a Boolean, so any nonzero value becomes True, and True reads back as -1 under VB
    ''' conversion; setting 5 reads back -1, and setting 0 reads back 0.
    ''' </summary>
    Public Property ActiveFlag() As Integer
        Get
            Return CInt(_hasTiers)
        End Get
        Set(ByVal value As Integer)
            _hasTiers = CBool(value)
        End Set
    End Property

    Public Property Offset() As Integer
        Get
            Return _offset
        End Get
        Set(ByVal value As Integer)
            _offset = value
        End Set
    End Property

    Public Property Label() As String
        Get
            Return _label
        End Get
        Set(ByVal value As String)
            _label = value
        End Set
    End Property

    ''' <summary>
    ''' Backs _groupId; a value above zero makes LoadRateHistory use its first query prefix.
    ''' </summary>
    Public Property Mode() As Integer
        Get
            Return _groupId
        End Get
        Set(ByVal value As Integer)
            _groupId = value
        End Set
    End Property

    Public Property PendingIndex() As Integer
        Get
            Return _graceEnabled
        End Get
        Set(ByVal value As Integer)
            _graceEnabled = value
        End Set
    End Property

    Public Property CurrentIndex() As Integer
        Get
            Return _currentIndex
        End Get
        Set(ByVal value As Integer)
            _currentIndex = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property

    Public Property AmountTotals() As Dictionary(Of Integer, Double)
        Get
            Return _amountTotals
        End Get
        Set(ByVal value As Dictionary(Of Integer, Double))
            _amountTotals = value
        End Set
    End Property

    Public Property CountsByKey() As Dictionary(Of Integer, Integer)
        Get
            Return _countsByKey
        End Get
        Set(ByVal value As Dictionary(Of Integer, Integer))
            _countsByKey = value
        End Set
    End Property

    ''' <summary>
    ''' Fills _historyTable for cfl, then builds cost, power and adjustment values for each day from
    ''' the first row's date to the last row's, then calls FillRows(cGrid, False). tim1 is the
    ''' cutoff after which adjustments are zeroed, and tim2 is only stored. A failure in the query
    ''' phase is reported but does not stop the day walk.
    ''' </summary>
    Public Sub LoadRateHistory(ByVal cfl As String, ByVal crow As Integer, ByVal tim1 As Date, ByVal tim2 As Date, ByVal ckg As Boolean, ByVal cGrid As KryptonDataGridView, ByVal cColumnIndex As Integer, ByVal fajr As Boolean)

        Dim cff As String = ""
        Dim cda As SqlDataAdapter = Nothing

        _pageFrom = crow
        _pageTo = cColumnIndex
        _operatorName = cfl
        ' A new table on each call discards earlier rows; the sixteen named columns must exist
        ' before rows are assigned by column name below.
        _historyTable = New DataTable

        With _historyTable.Columns
            .Add(Resources2.StringTable.GetString2(44984))
            .Add(Resources2.StringTable.GetString2(44988))
            .Add(Resources2.StringTable.GetString2(44992))
            .Add(Resources2.StringTable.GetString2(44996))
            .Add(Resources2.StringTable.GetString2(45000))
            .Add(Resources2.StringTable.GetString2(45004))
            .Add(Resources2.StringTable.GetString2(45008))
            .Add(Resources2.StringTable.GetString2(45012))
            .Add(Resources2.StringTable.GetString2(45016))
            .Add(Resources2.StringTable.GetString2(45020))
            .Add(Resources2.StringTable.GetString2(45024))
            .Add(Resources2.StringTable.GetString2(45028))
            .Add(Resources2.StringTable.GetString2(45032))
            .Add(Resources2.StringTable.GetString2(45036))
            .Add(Resources2.StringTable.GetString2(45040))
            .Add(Resources2.StringTable.GetString2(45044))
        End With
        Dim tempeventtable As New DataTable
        Try

            ' Mode chooses the query prefix; the default -1 selects the second one.
            If _groupId > 0 Then
                cff = Resources2.StringTable.GetString2(45048)
            Else
                cff = Resources2.StringTable.GetString2(45052)
            End If

            ' Doubling single quotes lets the operator text sit inside a quoted SQL literal; for
            ' example, a'b becomes a''b.
            cff &= Resources2.StringTable.GetString2(45056) & Replace(cfl, "'", "''") & Resources2.StringTable.GetString2(45060)

            cda = New SqlDataAdapter(cff, AppState.DbConnection)
            cda.Fill(tempeventtable)
            ' Clearing the reference after disposing keeps the Finally block from disposing the
            ' adapter a second time on success.
            cda.Dispose()
            cda = Nothing

            ' _periodStart and _businessDate change only when the query returned rows; otherwise
            ' they keep the values from a previous call.
            If tempeventtable.Rows.Count > 0 Then
                _periodStart = tim1
                _businessDate = tim2
                Dim i As Integer

                For i = 0 To tempeventtable.Rows.Count - 1
                    Dim eDataRow As DataRow = _historyTable.NewRow
                    ' Every copied row gets the constant 1 in this column.
                    eDataRow(Resources2.StringTable.GetString2(45064)) = 1
                    eDataRow(Resources2.StringTable.GetString2(45068)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45072))
                    eDataRow(Resources2.StringTable.GetString2(45076)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45080))
                    eDataRow(Resources2.StringTable.GetString2(45084)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45088))
                    eDataRow(Resources2.StringTable.GetString2(45092)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45096))
                    eDataRow(Resources2.StringTable.GetString2(45100)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45104))
                    eDataRow(Resources2.StringTable.GetString2(45108)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45112))
                    ' When the flag is off, these three columns are not taken from the query. They
                    ' are produced with Format from fixed resource text and AppState.AmountFormat.
                    If fajr Then
                        eDataRow(Resources2.StringTable.GetString2(45116)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45120))
                        eDataRow(Resources2.StringTable.GetString2(45124)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45128)))
                        eDataRow(Resources2.StringTable.GetString2(45132)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45136)))

                    Else

                        eDataRow(Resources2.StringTable.GetString2(45140)) = Format(Resources2.StringTable.GetString2(45144), AppState.AmountFormat)

                        eDataRow(Resources2.StringTable.GetString2(45148)) = Format(Resources2.StringTable.GetString2(45152), AppState.AmountFormat)
                        eDataRow(Resources2.StringTable.GetString2(45156)) = Format(Resources2.StringTable.GetString2(45160), AppState.AmountFormat)
                    End If

                    eDataRow(Resources2.StringTable.GetString2(45164)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45168)))
                    eDataRow(Resources2.StringTable.GetString2(45172)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45176)))


                    eDataRow(Resources2.StringTable.GetString2(45180)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45184)))
                    eDataRow(Resources2.StringTable.GetString2(45188)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45192)))

                    eDataRow(Resources2.StringTable.GetString2(45196)) = tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45200))
                    eDataRow(Resources2.StringTable.GetString2(45204)) = (tempeventtable.Rows(i)(Resources2.StringTable.GetString2(45208)))
                    _historyTable.Rows.Add(eDataRow)
                Next
            End If

        Catch eer As SqlException
            ' The query text, crow and cColumnIndex go into the context so a failing load can be
            ' identified; rows added before the failure remain, and the day walk still runs.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(45212), eer.ToString, cff & Resources2.StringTable.GetString2(45216) & crow & Resources2.StringTable.GetString2(45220) & cColumnIndex)
        Catch crep As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(45224), crep.ToString, cff & Resources2.StringTable.GetString2(45228) & crow & Resources2.StringTable.GetString2(45232) & cColumnIndex)
        Finally
            If cda IsNot Nothing Then
                cda.Dispose()
                cda = Nothing
            End If
        End Try

        Dim startDate As Date
        Dim finishDate As Date
        ' With no rows, both dates keep Date's default value, so the loop below still runs once
        ' for that single day.
        If _historyTable.Rows.Count > 0 Then
            startDate = CDate(_historyTable.Rows(0)(Resources2.StringTable.GetString2(45236)))
            finishDate = CDate(_historyTable.Rows(_historyTable.Rows.Count - 1)(Resources2.StringTable.GetString2(45240)))
        End If

        Dim tgm As Date
        Dim tgmPower As Date
        Dim tgmOil As Date
        Dim cCost As Double = 0
        Dim qPower As Double = 0
        Dim cOil As Double = 0

        ' All three per-day stores are recreated before filling, because Collection.Add and
        ' Dictionary.Add throw on a key that is already present.
        _codeLookup = New Microsoft.VisualBasic.Collection
        _rateValues = New Dictionary(Of Integer, Double)
        _amountValues = New Dictionary(Of Integer, Double)

        Try
            _rateValues.Clear()
            _amountValues.Clear()
            tgm = startDate
            tgmPower = startDate
            tgmOil = startDate

            ' The cost, power and adjustment lookups each keep their own fallback day, so a hit
            ' in one does not move the fallback day for the others.
            While startDate <= finishDate

                ' Worked example: over days 1 to 4 with a cost entry only on day 2, day 1 finds
                ' nothing (its fallback is day 1 too) and queries the database. Day 2 uses its own
                ' entry and becomes the fallback, and days 3 and 4 reuse day 2's value.
                If _codeLabels.ContainsKey(DateFormatting.FormatDate(startDate, False, True, True)) Then

                    ' Val reads the leading number of the text and gives 0 when there is none, so
                    ' a malformed entry becomes zero rather than failing.
                    cCost = Val(_codeLabels(DateFormatting.FormatDate(startDate, False, True, True)))

                    tgm = startDate
                Else

                    If _codeLabels.ContainsKey(DateFormatting.FormatDate(tgm, False, True, True)) Then

                        cCost = Val(_codeLabels(DateFormatting.FormatDate(tgm, False, True, True)))
                    Else

                        ' The query is keyed on AppState.ReferenceDate, not on the day being
                        ' walked, so every day without an entry or an earlier hit gets the same
                        ' value, at the cost of one query per such day.
                        cCost = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(45244) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(45248)))

                    End If
                End If

                ' Power uses the same fallback scheme as cost, with its own remembered day in
                ' tgmPower.
                If _nameLabels.ContainsKey(DateFormatting.FormatDate(startDate, False, True, True)) Then
                    qPower = Val(_nameLabels(DateFormatting.FormatDate(startDate, False, True, True)))
                    tgmPower = startDate
                Else

                    If _nameLabels.ContainsKey(DateFormatting.FormatDate(tgmPower, False, True, True)) Then
                        qPower = Val(_nameLabels(DateFormatting.FormatDate(tgmPower, False, True, True)))
                    Else

                        qPower = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(45252) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(45256)))
                    End If
                End If

                ' Adjustments use the same fallback scheme, remembering their last hit in tgmOil.
                If _adjustmentRates.ContainsKey(DateFormatting.FormatDate(startDate, False, True, True)) Then

                    cOil = Val(_adjustmentRates(DateFormatting.FormatDate(startDate, False, True, True)))
                    tgmOil = startDate
                Else

                    If _adjustmentRates.ContainsKey(DateFormatting.FormatDate(tgmOil, False, True, True)) Then

                        cOil = Val(_adjustmentRates(DateFormatting.FormatDate(tgmOil, False, True, True)))
                    Else
                        cOil = Val(DatabaseModule.QueryString(Resources2.StringTable.GetString2(45260) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(45264)))
                    End If
                End If

                ' Adjustments apply only up to tim1. With tim1 on day 5 and a walk from day 3 to
                ' day 7, days 3 to 5 keep their value and days 6 and 7 store 0. The comparison
                ' includes the time of day carried from the first row's date.
                If startDate > tim1 Then
                    cOil = 0
                End If

                ' Collection.Add takes the item first and the key second, so the cost is stored
                ' under the formatted day.
                _codeLookup.Add(cCost, DateFormatting.FormatDate(startDate, False, True, True))
                _rateValues.Add(DateFormatting.FormatDate(startDate, False, True, True), qPower)
                _amountValues.Add(DateFormatting.FormatDate(startDate, False, True, True), cOil)
                startDate = startDate.AddDays(1)
            End While
            ' Reached only when the whole walk succeeds; an exception during the walk skips the
            ' grid fill.
            FillRows(cGrid, False)
        Catch csqle As SqlException
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(45268), csqle.ToString, cff & Resources2.StringTable.GetString2(45272) & crow & Resources2.StringTable.GetString2(45276) & cColumnIndex)
        Catch crp As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(45280), crp.ToString, cff & Resources2.StringTable.GetString2(45284) & crow & Resources2.StringTable.GetString2(45288) & cColumnIndex)
        Finally
            ' Only clears the reference; the adapter was already disposed by the first block.
            If cda IsNot Nothing Then
                cda = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds a twelve-column _historyTable for cfl, then walks from the first row's date to the
    ''' last row's, filling only _codeLookup from _codeLabels with the same last-hit fallback. It
    ''' then calls FillRows(cGrid, True). Unlike LoadRateHistory, the query and the walk share one
    ''' Try, so a failed query skips both the walk and the grid fill.
    ''' </summary>
    Public Sub LoadDailyHistory(ByVal cfl As String, ByVal cGrid As KryptonDataGridView, ByVal fmrtd As Boolean)

        Dim cda As SqlDataAdapter = Nothing
        Dim cfe As String = ""
        Dim fdt As DataTable
        Dim i As Integer
        _operatorName = cfl
        _historyTable = New DataTable
        Dim cna As Double
        Dim cpts As Double
        Dim ive As Double
        Dim c1 As Date
        Dim c2 As Date
        Dim os As Date
        Dim cDataRow As DataRow

        With _historyTable.Columns
            .Add(Resources2.StringTable.GetString2(45292))
            .Add(Resources2.StringTable.GetString2(45296))
            .Add(Resources2.StringTable.GetString2(45300))
            .Add(Resources2.StringTable.GetString2(45304))
            .Add(Resources2.StringTable.GetString2(45308))
            .Add(Resources2.StringTable.GetString2(45312))
            .Add(Resources2.StringTable.GetString2(45316))
            .Add(Resources2.StringTable.GetString2(45320))
            .Add(Resources2.StringTable.GetString2(45324))
            .Add(Resources2.StringTable.GetString2(45328))
            .Add(Resources2.StringTable.GetString2(45332))
            .Add(Resources2.StringTable.GetString2(45336))
        End With

        fdt = New DataTable

        Try
            ' Single quotes are doubled here, as in LoadRateHistory, so the text fits inside a
            ' quoted literal.
            cfe = Resources2.StringTable.GetString2(45340) & Replace(cfl, "'", "''") & Resources2.StringTable.GetString2(45344)
            cda = New SqlDataAdapter(cfe, AppState.DbConnection)
            cda.Fill(fdt)
            cda.Dispose()

            If fdt.Rows.Count > 0 Then
                For i = 0 To fdt.Rows.Count - 1
                    cDataRow = _historyTable.NewRow
                    cDataRow(Resources2.StringTable.GetString2(45348)) = 1
                    cDataRow(Resources2.StringTable.GetString2(45352)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45356))
                    cDataRow(Resources2.StringTable.GetString2(45360)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45364))
                    cDataRow(Resources2.StringTable.GetString2(45368)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45372))
                    cDataRow(Resources2.StringTable.GetString2(45376)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45380))
                    ' fmrtd chooses between copying three query columns and writing formatted
                    ' resource text with AppState.AmountFormat, as fajr does in LoadRateHistory.
                    If fmrtd Then
                        cDataRow(Resources2.StringTable.GetString2(45384)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45388))
                        cDataRow(Resources2.StringTable.GetString2(45392)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45396))
                        cDataRow(Resources2.StringTable.GetString2(45400)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45404))
                    Else
                        cDataRow(Resources2.StringTable.GetString2(45408)) = Format(Resources2.StringTable.GetString2(45412), AppState.AmountFormat)
                        cDataRow(Resources2.StringTable.GetString2(45416)) = Format(Resources2.StringTable.GetString2(45420), AppState.AmountFormat)
                        cDataRow(Resources2.StringTable.GetString2(45424)) = Format(Resources2.StringTable.GetString2(45428), AppState.AmountFormat)

                    End If
                    cDataRow(Resources2.StringTable.GetString2(45432)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45436))
                    cDataRow(Resources2.StringTable.GetString2(45440)) = (fdt.Rows(i)(Resources2.StringTable.GetString2(45444)))
                    cDataRow(Resources2.StringTable.GetString2(45448)) = fdt.Rows(i)(Resources2.StringTable.GetString2(45452))

                    cDataRow(Resources2.StringTable.GetString2(45456)) = (fdt.Rows(i)(Resources2.StringTable.GetString2(45460)))
                    _historyTable.Rows.Add(cDataRow)
                Next
            End If
            ' Without rows, c1 and c2 keep Date's default value, so the loop runs once for that
            ' day.
            If _historyTable.Rows.Count > 0 Then c1 = CDate(_historyTable.Rows(0)(Resources2.StringTable.GetString2(45464)))
            If _historyTable.Rows.Count > 0 Then c2 = CDate(_historyTable.Rows(_historyTable.Rows.Count - 1)(Resources2.StringTable.GetString2(45468)))

            ive = 0
            cna = 0
            cpts = 0

            _codeLookup = New Microsoft.VisualBasic.Collection

            ' os is the fallback day; because it starts at the first day, days before the first
            ' hit fall through to the database query.
            os = c1
            While c1 <= c2
                If _codeLabels.ContainsKey(DateFormatting.FormatDate(c1, False, True, True)) Then
                    ' The string entry is converted to Double implicitly, without Val, so
                    ' non-numeric text raises an exception that the general handler reports
                    ' instead of becoming 0.
                    ive = _codeLabels(DateFormatting.FormatDate(c1, False, True, True))
                    os = c1
                Else
                    If _codeLabels.ContainsKey(DateFormatting.FormatDate(os, False, True, True)) Then
                        ive = _codeLabels(DateFormatting.FormatDate(os, False, True, True))
                    Else

                        ' Uses the same ReferenceDate-keyed query; its text result is converted to
                        ' Double on assignment.
                        ive = DatabaseModule.QueryString(Resources2.StringTable.GetString2(45472) & DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) & Resources2.StringTable.GetString2(45476))
                    End If
                End If

                _codeLookup.Add(ive, DateFormatting.FormatDate(c1, False, True, True))

                c1 = c1.AddDays(1)
            End While
            ' Reached only when both the query and the walk succeed.
            FillRows(cGrid, True)
        Catch sqlc As SqlException
            ' Only the exception message is reported, with an empty context, unlike
            ' LoadRateHistory.
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(45480), sqlc.Message, "")
        Catch err As Exception
            AppState.HandleError(_errorPrefix & Resources2.StringTable.GetString2(45484), err.Message, "")
        Finally
            ' Covers a failure that happens before the Dispose call that follows Fill.
            If cda IsNot Nothing Then
                cda.Dispose()
                cda = Nothing
            End If
        End Try
    End Sub

End Class
