' Builds a figures report on a Crystal Reports document for a picked date. It shows day, month and
' year values for that date and for the same date one year earlier, then displays the report in a
' viewer, prints it or exports it. ShowReport stores the caller's options and opens the form
' modally. Load prepares the date picker and calls btnShow_Click, which reloads the report file
' and runs FillCurrentFigures, FillPreviousYearFigures and ApplyAppName before it writes the
' header fields. All of these share the reportDoc and reportHelper fields, so reportHelper must
' exist and a document must be loaded before any fill runs; FormClosed releases both.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO
Imports Resources2
Public Class ReportForm4
    ''' <summary>
    ''' Prefix for every message this form passes to AppState.HandleError. Each handler appends its
    ''' own table string after it, so a reported error can be traced back to the method that raised
    ''' it.
    ''' </summary>
    Private formName As String = StringTable.GetString2(357460)
    ''' <summary>
    ''' The document currently loaded from the report file. btnShow_Click replaces it on every run,
    ''' the fill methods write into its text objects, and FormClosed closes and disposes it. Any
    ''' method that uses it assumes btnShow_Click has already loaded it.
    ''' </summary>
    Private reportDoc As ReportDocument
    ''' <summary>
    ''' Created together with the form but added to Controls only at the end of Load, on the path
    ''' that does not auto-close. A print-only run therefore never shows the viewer, although
    ''' btnShow_Click still assigns the document to it.
    ''' </summary>
    Private crViewer As CrystalReportViewer = New CrystalReportViewer
    ''' <summary>
    ''' Set by ShowReport before the dialog opens. When True, Load prints the freshly built report
    ''' once and closes the form, and btnShow_Click leaves the form open so that Load can do this
    ''' itself.
    ''' </summary>
    Private mAutoClose As Boolean = False
    ''' <summary>
    ''' Finds report text objects by name and handles report dates, footer, export and toolbar
    ''' buttons. Load creates it before it calls btnShow_Click, and FormClosed clears it, so every
    ''' fill method depends on Load having run first.
    ''' </summary>
    Private reportHelper As ReportController
    ''' <summary>
    ''' When True, btnShow_Click exports the filled report to disk after building it, and it also
    ''' closes the form there unless auto-close is set.
    ''' </summary>
    Private mPrintReport As Boolean
    Private tempText As String = ""
    ''' <summary>
    ''' The date the caller asks for. Load never uses it directly as the report date: it first caps
    ''' it at AppState.ReferenceDate and then loads it into the date picker, and the picker's value
    ''' is what btnShow_Click reads.
    ''' </summary>
    Private mShipDate As Date

    ''' <summary>
    ''' Entry point for callers. The three option fields must be stored before ShowDialog, because
    ''' the Load handler runs inside ShowDialog and reads them. ShowDialog blocks until the form
    ''' closes, so this call returns only after the report has been shown, printed or exported. An
    ''' exception raised by the dialog is reported through HandleError and is not passed on to the
    ''' caller.
    ''' </summary>
    Public Sub ShowReport(ByVal auto_close As Boolean, _
                                  ByVal shipdate As Date, Optional ByVal PrintReport As Boolean = False)
        Try
            mAutoClose = auto_close
            mPrintReport = PrintReport
            mShipDate = shipdate
            Me.ShowDialog()
        Catch ex As Exception
            AppState.HandleError(formName & StringTable.GetString2(357464), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a long series of scalar and reader queries for one date and writes the results, plus
    ''' ratios derived from them, into reportDoc. Each figure comes in three periods: day binds
    ''' dayKey, while month and year bind their period key together with dayKey. Many figures also
    ''' have an F twin, made by rerunning the same SQL with sqlFilter appended. Numeric locals start
    ''' at zero, so a query that returns nothing leaves its figure at 0. An exception stops the
    ''' method, and every text object not yet written keeps its previous text.
    ''' </summary>
    Private Sub FillCurrentFigures(ByVal reportDate As Date)
        Dim valueMonth, valueMonthF, amountMonth, amountMonthF, sales2Month, salesMonth As Double
        Dim valueDay, valueDayF, amountDay, amountDayF, sales2Day, salesDay As Double
        Dim valueYear, valueYearF, amountYear, amountYearF, sales2Year, salesYear As Double
        ' Name and value pairs for DatabaseModule.ExecuteScalarString. The dictionary is cleared
        ' and refilled before each query, so a binding from one query is never carried into the
        ' next. Adding the same key twice without a Clear would throw.
        Dim params As Dictionary(Of String, String)
        Dim qtyAMonth, itemsMonth, status6Month, items3Month, countMonth, countMonthF, qtyBMonth, openMonth As Integer
        Dim status9Month, status9MonthF, items2Month As Integer
        Dim qtyADay, itemsDay, status6Day, items3Day, countDay, countDayF, qtyBDay, openDay, rowsDay, rowsDayF, status9Day, status9DayF, items2Day As Integer
        Dim qtyAYear, itemsYear, status6Year, items3Year, countYear, countYearF, qtyBYear, status9Year, status9YearF, items2Year As Integer
        ' These five are Long because they are read with CLng, while the other counts are Integer.
        ' Sums such as countMonth + rowsMonth therefore widen to Long, and the day versions stay
        ' Integer.
        Dim rowsMonth, rowsMonthF, openYear, rowsYear, rowsYearF As Long
        Dim dayKey, monthKey, yearKey, sql, sqlFilter As String
        Dim reader As SqlDataReader = Nothing
        ' A single SqlCommand serves every reader query in this method. Before each ExecuteReader
        ' its parameters are cleared and its connection, command type and text are all set again,
        ' so no setting from the previous query remains.
        Dim cmd As SqlCommand = New SqlCommand
        Dim sales3Day As Double = 0
        Dim sales3Month As Double = 0
        Dim sales3Year As Double = 0
        Dim extraDay As Double = 0
        Dim extraMonth As Double = 0
        Dim extraYear As Double = 0
        Try
            params = New Dictionary(Of String, String)
            ' The text appended to a query to produce its F variant. The same filter is used for
            ' every filtered query in this method.
            sqlFilter = StringTable.GetString2(357468)
            ' The report date goes through CStr and is then reformatted by
            ' DateFormatting.FormatDate. monthKey takes the first six characters of the result and
            ' yearKey the first four, and each adds its own table string. For a key such as
            ' 12345678, monthKey starts with 123456 and yearKey with 1234. Both period keys
            ' therefore depend on the layout of the day key.
            dayKey = DateFormatting.FormatDate(CStr(reportDate), False, True, True)
            monthKey = Mid(dayKey, 1, 6) & StringTable.GetString2(357472)
            yearKey = Mid(dayKey, 1, 4) & StringTable.GetString2(357476)

            ' The SQL is built by placing an integer literal between two table strings. The
            ' filtered twin adds a table string and sqlFilter to the end of that same text and
            ' runs it with the same params, so the two results differ only by the appended text.
            sql = StringTable.GetString2(357480) & 9 & StringTable.GetString2(357484)
            params.Clear()
            params.Add(StringTable.GetString2(357488), dayKey)
            ' ExecuteScalarString returns text. Val reads its leading number and gives 0 when
            ' there is none. CInt then rounds to the nearest integer, sending halves to the even
            ' neighbour (2.5 gives 2 and 3.5 gives 4), and it throws past the Integer range, which
            ' jumps to the Catch.
            status9Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(357492) & sqlFilter
            status9DayF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' The month count binds two named values, monthKey and dayKey, and the year block
            ' below binds yearKey and dayKey in the same way. Both are added after Clear, so the
            ' dictionary holds exactly these two entries when the query runs.
            sql = StringTable.GetString2(357496) & 9 & StringTable.GetString2(357500)
            params.Clear()
            params.Add(StringTable.GetString2(357504), monthKey)
            params.Add(StringTable.GetString2(357508), dayKey)
            status9Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(357512) & sqlFilter
            status9MonthF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(357516) & 9 & StringTable.GetString2(357520)
            params.Clear()
            params.Add(StringTable.GetString2(357524), yearKey)
            params.Add(StringTable.GetString2(357528), dayKey)
            status9Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(357532) & sqlFilter
            status9YearF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' The status 6 counts get the filter appended before their only run, so no unfiltered
            ' status6 value exists. The figures below subtract this filtered status6 from the
            ' unfiltered status9 for the displayed difference, and from the filtered status9 for
            ' the percentage divisor.
            sql = StringTable.GetString2(357536) & 6 & StringTable.GetString2(357540)
            sql = sql & StringTable.GetString2(357544) & sqlFilter
            params.Clear()
            params.Add(StringTable.GetString2(357548), dayKey)
            status6Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(357552) & 6 & StringTable.GetString2(357556)
            sql = sql & StringTable.GetString2(357560) & sqlFilter
            params.Clear()
            params.Add(StringTable.GetString2(357564), monthKey)
            params.Add(StringTable.GetString2(357568), dayKey)
            status6Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(357572) & 6 & StringTable.GetString2(357576)
            sql = sql & StringTable.GetString2(357580) & sqlFilter
            params.Clear()
            params.Add(StringTable.GetString2(357584), yearKey)
            params.Add(StringTable.GetString2(357588), dayKey)
            status6Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' Count in plain and filtered form. The plain value goes into the displayed count and
            ' total cells, and the F value feeds only the percentage and per-item average
            ' calculations further down.
            sql = StringTable.GetString2(357592)
            params.Clear()
            params.Add(StringTable.GetString2(357596), dayKey)
            countDay = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(357600) & sqlFilter
            countDayF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(357604)
            params.Clear()
            params.Add(StringTable.GetString2(357608), monthKey)
            params.Add(StringTable.GetString2(357612), dayKey)
            countMonth = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(357616) & sqlFilter
            countMonthF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' Unlike the neighbouring blocks, this year count writes yearKey and dayKey into the
            ' SQL text itself and also binds them as parameters. The filtered twin then appends to
            ' the text that already contains both keys.
            sql = StringTable.GetString2(357620) & yearKey & StringTable.GetString2(357624) & dayKey & StringTable.GetString2(357628)
            params.Clear()
            params.Add(StringTable.GetString2(357632), yearKey)
            params.Add(StringTable.GetString2(357636), dayKey)
            countYear = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(357640) & sqlFilter
            countYearF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' This query is read through a data reader because it returns two named columns, a row
            ' count and an amount. Only the first row is read. An empty result leaves both values
            ' at 0, and a database null in either column makes CInt or CDbl throw, which ends the
            ' method in the Catch.
            sql = StringTable.GetString2(357644)
            With cmd
                .Parameters.Clear()
                ' The connection comes from AppState, and ExecuteReader needs it to be open
                ' already. This method neither opens nor closes it; it only borrows it for each
                ' query.
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357648), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsDay = CInt(reader(StringTable.GetString2(357652)))
                amountDay = CDbl(reader(StringTable.GetString2(357656)))
            End If
            ' The reader is closed before the next query because ADO.NET allows only one open
            ' reader per connection unless multiple active result sets are enabled. Without this
            ' Close, the next ExecuteReader on the shared connection would fail.
            reader.Close()

            ' The filtered reader query is the unfiltered reader SQL with a table string and
            ' sqlFilter appended. Because Parameters was cleared, dayKey is bound again under its
            ' name.
            sql = sql & StringTable.GetString2(357660) & sqlFilter
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357664), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsDayF = CInt(reader(StringTable.GetString2(357668)))
                amountDayF = CDbl(reader(StringTable.GetString2(357672)))
            End If
            reader.Close()

            sql = StringTable.GetString2(357676)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357680), monthKey)
                .Parameters.AddWithValue(StringTable.GetString2(357684), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                ' The month and year row counts use CLng into Long variables, so they may go
                ' beyond the Integer range that CInt allows for the day count.
                rowsMonth = CLng(reader(StringTable.GetString2(357688)))
                amountMonth = CDbl(reader(StringTable.GetString2(357692)))
            End If
            reader.Close()

            sql = sql & StringTable.GetString2(357696) & sqlFilter
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357700), monthKey)
                .Parameters.AddWithValue(StringTable.GetString2(357704), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsMonthF = CLng(reader(StringTable.GetString2(357708)))
                amountMonthF = CDbl(reader(StringTable.GetString2(357712)))
            End If
            reader.Close()

            sql = StringTable.GetString2(357716)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357720), yearKey)
                .Parameters.AddWithValue(StringTable.GetString2(357724), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsYear = CLng(reader(StringTable.GetString2(357728)))
                amountYear = CDbl(reader(StringTable.GetString2(357732)))
            End If
            reader.Close()

            sql = sql & StringTable.GetString2(357736) & sqlFilter
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357740), yearKey)
                .Parameters.AddWithValue(StringTable.GetString2(357744), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsYearF = CLng(reader(StringTable.GetString2(357748)))
                amountYearF = CDbl(reader(StringTable.GetString2(357752)))
            End If
            reader.Close()

            ' Value totals, plain and filtered. These stay as Doubles read with Val, so fractional
            ' amounts are kept, and text with no leading number becomes 0. Later, valueDayF and
            ' its month and year twins are divided by filtered count plus filtered rows.
            sql = StringTable.GetString2(357756)
            params.Clear()
            params.Add(StringTable.GetString2(357760), dayKey)
            valueDay = Val(DatabaseModule.ExecuteScalarString(sql, params))
            sql = sql & StringTable.GetString2(357764) & sqlFilter
            valueDayF = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357768)
            params.Clear()
            params.Add(StringTable.GetString2(357772), monthKey)
            params.Add(StringTable.GetString2(357776), dayKey)
            valueMonth = Val(DatabaseModule.ExecuteScalarString(sql, params))
            sql = sql & StringTable.GetString2(357780) & sqlFilter
            valueMonthF = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357784)
            params.Clear()
            params.Add(StringTable.GetString2(357788), yearKey)
            params.Add(StringTable.GetString2(357792), dayKey)
            valueYear = Val(DatabaseModule.ExecuteScalarString(sql, params))
            sql = sql & StringTable.GetString2(357796) & sqlFilter
            valueYearF = Val(DatabaseModule.ExecuteScalarString(sql, params))

            ' The first of three sales families: one plain scalar for each period, with no
            ' filtered twin. The report shows each family on its own and also as running sums,
            ' first and second together, then all three.
            sql = StringTable.GetString2(357800)
            params.Clear()
            params.Add(StringTable.GetString2(357804), dayKey)
            salesDay = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357808)
            params.Clear()
            params.Add(StringTable.GetString2(357812), monthKey)
            params.Add(StringTable.GetString2(357816), dayKey)
            salesMonth = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357820)
            params.Clear()
            params.Add(StringTable.GetString2(357824), yearKey)
            params.Add(StringTable.GetString2(357828), dayKey)
            salesYear = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357832)
            params.Clear()
            params.Add(StringTable.GetString2(357836), dayKey)
            sales2Day = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357840)
            params.Clear()
            params.Add(StringTable.GetString2(357844), monthKey)
            params.Add(StringTable.GetString2(357848), dayKey)
            sales2Month = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357852)
            params.Clear()
            params.Add(StringTable.GetString2(357856), yearKey)
            params.Add(StringTable.GetString2(357860), dayKey)
            sales2Year = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357864)
            params.Clear()
            params.Add(StringTable.GetString2(357868), dayKey)
            sales3Day = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357872)
            params.Clear()
            params.Add(StringTable.GetString2(357876), monthKey)
            params.Add(StringTable.GetString2(357880), dayKey)
            sales3Month = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357884)
            params.Clear()
            params.Add(StringTable.GetString2(357888), yearKey)
            params.Add(StringTable.GetString2(357892), dayKey)
            sales3Year = Val(DatabaseModule.ExecuteScalarString(sql, params))

            ' These three use CDbl instead of Val, so a scalar that is not numeric text throws
            ' instead of becoming 0. The Catch then reports it, and every text object written
            ' after this point keeps its old text. The month and year queries add dayKey before
            ' the period key.
            sql = StringTable.GetString2(357896)
            params.Clear()
            params.Add(StringTable.GetString2(357900), dayKey)
            extraDay = CDbl(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357904)
            params.Clear()
            params.Add(StringTable.GetString2(357908), dayKey)
            params.Add(StringTable.GetString2(357912), monthKey)
            extraMonth = CDbl(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(357916)
            params.Clear()
            params.Add(StringTable.GetString2(357920), dayKey)
            params.Add(StringTable.GetString2(357924), yearKey)
            extraYear = CDbl(DatabaseModule.ExecuteScalarString(sql, params))

            ' The SQL is assembled from five table strings with the literals 2 and 3 placed
            ' between them twice. Every returned row is read and two columns are added to running
            ' totals, so qtyADay and qtyBDay are sums over all rows rather than values from the
            ' first row. For example, rows (2, 1) and (3, 4) give 5 and 5.
            sql = StringTable.GetString2(357928) & 2 & StringTable.GetString2(357932) & 3 & StringTable.GetString2(357936) & 2 & StringTable.GetString2(357940) & 3 & StringTable.GetString2(357944)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357948), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                While reader.Read()
                    ' Each cell is turned into a Double by Val, added to the total so far, and
                    ' rounded back to Integer by CInt on every row, so fractions are rounded away
                    ' one row at a time. Two rows of 0.5 each give CInt(0.5) = 0 and then CInt(0 +
                    ' 0.5) = 0, so the total is 0 and not 1.
                    qtyADay = CInt(qtyADay + Val(reader(StringTable.GetString2(357952))))
                    qtyBDay = CInt(qtyBDay + Val(reader(StringTable.GetString2(357956))))
                End While
            End If
            reader.Close()

            sql = StringTable.GetString2(357960) & 2 & StringTable.GetString2(357964) & 3 & StringTable.GetString2(357968) & 2 & StringTable.GetString2(357972) & 3 & StringTable.GetString2(357976)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(357980), monthKey)
                .Parameters.AddWithValue(StringTable.GetString2(357984), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                While reader.Read()
                    qtyAMonth = CInt(qtyAMonth + Val(reader(StringTable.GetString2(357988))))
                    qtyBMonth = CInt(qtyBMonth + Val(reader(StringTable.GetString2(357992))))
                End While
            End If
            reader.Close()

            sql = StringTable.GetString2(357996) & 2 & StringTable.GetString2(358000) & 3 & StringTable.GetString2(358004) & 2 & StringTable.GetString2(358008) & 3 & StringTable.GetString2(358012)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358016), yearKey)
                .Parameters.AddWithValue(StringTable.GetString2(358020), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                While reader.Read()
                    qtyAYear = CInt(qtyAYear + Val(reader(StringTable.GetString2(358024))))
                    qtyBYear = CInt(qtyBYear + Val(reader(StringTable.GetString2(358028))))
                End While
            End If
            reader.Close()

            ' Three item counts, each queried for day, month and year with plain scalar queries
            ' and written out later without any derived values.
            sql = StringTable.GetString2(358032)
            params.Clear()
            params.Add(StringTable.GetString2(358036), dayKey)
            itemsDay = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358040)
            params.Clear()
            params.Add(StringTable.GetString2(358044), monthKey)
            params.Add(StringTable.GetString2(358048), dayKey)
            itemsMonth = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358052)
            params.Clear()
            params.Add(StringTable.GetString2(358056), yearKey)
            params.Add(StringTable.GetString2(358060), dayKey)
            itemsYear = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358064)
            params.Clear()
            params.Add(StringTable.GetString2(358068), dayKey)
            items2Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358072)
            params.Clear()
            params.Add(StringTable.GetString2(358076), monthKey)
            params.Add(StringTable.GetString2(358080), dayKey)
            items2Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358084)
            params.Clear()
            params.Add(StringTable.GetString2(358088), yearKey)
            params.Add(StringTable.GetString2(358092), dayKey)
            items2Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' These counts bind AppState.ReferenceDate, formatted the same way as dayKey, in
            ' addition to the report's own keys. Their result therefore depends on the
            ' application's reference date as well as on the picked date. The year version is read
            ' as Long.
            sql = StringTable.GetString2(358096)
            params.Clear()
            params.Add(StringTable.GetString2(358100), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(StringTable.GetString2(358104), dayKey)
            openDay = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358108)
            params.Clear()
            params.Add(StringTable.GetString2(358112), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(StringTable.GetString2(358116), monthKey)
            params.Add(StringTable.GetString2(358120), dayKey)
            openMonth = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358124)
            params.Clear()
            params.Add(StringTable.GetString2(358128), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(StringTable.GetString2(358132), yearKey)
            params.Add(StringTable.GetString2(358136), dayKey)
            openYear = CLng(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358140)
            params.Clear()
            params.Add(StringTable.GetString2(358144), dayKey)
            items3Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358148)
            params.Clear()
            params.Add(StringTable.GetString2(358152), monthKey)
            params.Add(StringTable.GetString2(358156), dayKey)
            items3Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358160)
            params.Clear()
            params.Add(StringTable.GetString2(358164), yearKey)
            params.Add(StringTable.GetString2(358168), dayKey)
            items3Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' From here the collected figures are written into reportDoc. Each assignment looks up
            ' one text object by a StringTable name and replaces its text, and derived cells such
            ' as status9 minus status6 or count plus rows are computed here, not queried. For
            ' example, countDay 12 and rowsDay 3 put 12, 3 and 15 into three objects.
            With reportHelper
                ' Integer counts are written with CStr, so they appear as plain digits and do not
                ' follow AppState.AmountFormat.
                .FindTextObject(StringTable.GetString2(358172), reportDoc).Text = CStr(status9Day)
                .FindTextObject(StringTable.GetString2(358176), reportDoc).Text = CStr(status9Month)
                .FindTextObject(StringTable.GetString2(358180), reportDoc).Text = CStr(status9Year)
                .FindTextObject(StringTable.GetString2(358184), reportDoc).Text = CStr(status6Day)
                .FindTextObject(StringTable.GetString2(358188), reportDoc).Text = CStr(status6Month)
                .FindTextObject(StringTable.GetString2(358192), reportDoc).Text = CStr(status6Year)
                ' The difference uses the unfiltered status9 count and the filtered status6 count.
                ' For example, 40 and 10 show 30.
                .FindTextObject(StringTable.GetString2(358196), reportDoc).Text = CStr(status9Day - status6Day)
                .FindTextObject(StringTable.GetString2(358200), reportDoc).Text = CStr(status9Month - status6Month)
                .FindTextObject(StringTable.GetString2(358204), reportDoc).Text = CStr(status9Year - status6Year)
                .FindTextObject(StringTable.GetString2(358208), reportDoc).Text = CStr(countDay)
                .FindTextObject(StringTable.GetString2(358212), reportDoc).Text = CStr(countMonth)
                .FindTextObject(StringTable.GetString2(358216), reportDoc).Text = CStr(countYear)
                .FindTextObject(StringTable.GetString2(358220), reportDoc).Text = CStr(rowsDay)
                .FindTextObject(StringTable.GetString2(358224), reportDoc).Text = CStr(rowsMonth)
                .FindTextObject(StringTable.GetString2(358228), reportDoc).Text = CStr(rowsYear)
                ' For month and year, count plus rows mixes Integer and Long, and VB widens the
                ' sum to Long, so it cannot overflow at the Integer limit there. The day sum stays
                ' Integer.
                .FindTextObject(StringTable.GetString2(358232), reportDoc).Text = CStr(countDay + rowsDay)
                .FindTextObject(StringTable.GetString2(358236), reportDoc).Text = CStr(countMonth + rowsMonth)
                .FindTextObject(StringTable.GetString2(358240), reportDoc).Text = CStr(countYear + rowsYear)

                ' Percentage of filtered count plus filtered rows over filtered status9 minus
                ' status6, formatted with AmountFormat and followed by a table string. VB's /
                ' divides in floating point: countDayF 12, rowsDayF 3, status9DayF 40 and
                ' status6Day 10 give 15 * 100 / 30 = 50, and 7 * 100 / 30 gives 23.33 before
                ' formatting. A zero divisor writes a formatted 0 without the suffix.
                If status9DayF - status6Day <> 0 Then
                    .FindTextObject(StringTable.GetString2(358244), reportDoc).Text = Format((countDayF + rowsDayF) * 100 / (status9DayF - status6Day), AppState.AmountFormat) & StringTable.GetString2(358248)
                Else
                    .FindTextObject(StringTable.GetString2(358252), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9MonthF - status6Month <> 0 Then
                    .FindTextObject(StringTable.GetString2(358256), reportDoc).Text = Format((countMonthF + rowsMonthF) * 100 / (status9MonthF - status6Month), AppState.AmountFormat) & StringTable.GetString2(358260)
                Else
                    .FindTextObject(StringTable.GetString2(358264), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9YearF - status6Year <> 0 Then
                    .FindTextObject(StringTable.GetString2(358268), reportDoc).Text = Format((countYearF + rowsYearF) * 100 / (status9YearF - status6Year), AppState.AmountFormat) & StringTable.GetString2(358272)
                Else
                    .FindTextObject(StringTable.GetString2(358276), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                ' This second trio computes the same three quotients again and writes them into
                ' three different text objects, so each percentage appears in two places on the
                ' report. Here too, a zero divisor writes a formatted 0 without the suffix.
                If status9DayF - status6Day <> 0 Then
                    .FindTextObject(StringTable.GetString2(358280), reportDoc).Text = Format((countDayF + rowsDayF) * 100 / (status9DayF - status6Day), AppState.AmountFormat) & StringTable.GetString2(358284)
                Else
                    .FindTextObject(StringTable.GetString2(358288), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9MonthF - status6Month <> 0 Then
                    .FindTextObject(StringTable.GetString2(358292), reportDoc).Text = Format((countMonthF + rowsMonthF) * 100 / (status9MonthF - status6Month), AppState.AmountFormat) & StringTable.GetString2(358296)
                Else
                    .FindTextObject(StringTable.GetString2(358300), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9YearF - status6Year <> 0 Then
                    .FindTextObject(StringTable.GetString2(358304), reportDoc).Text = Format((countYearF + rowsYearF) * 100 / (status9YearF - status6Year), AppState.AmountFormat) & StringTable.GetString2(358308)
                Else
                    .FindTextObject(StringTable.GetString2(358312), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                ' Average amount per row. Example: 1500 over 60 rows gives 25. Day, month and
                ' year all use the filtered pair.
                If rowsDayF <> 0 Then
                    .FindTextObject(StringTable.GetString2(358316), reportDoc).Text = Format(amountDayF / rowsDayF, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358320), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If rowsMonthF <> 0 Then
                    .FindTextObject(StringTable.GetString2(358324), reportDoc).Text = Format(amountMonthF / rowsMonthF, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358328), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If rowsYearF <> 0 Then
                    .FindTextObject(StringTable.GetString2(358332), reportDoc).Text = Format(amountYearF / rowsYearF, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358336), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                ' Average filtered value per counted item, where the divisor is filtered count
                ' plus filtered rows. For example, valueDayF 900 over 12 + 3 gives 60. The guard
                ' tests the same sum that is used as the divisor.
                If countDayF + rowsDayF <> 0 Then
                    .FindTextObject(StringTable.GetString2(358340), reportDoc).Text = Format(valueDayF / (countDayF + rowsDayF), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358344), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If countMonthF + rowsMonthF <> 0 Then
                    .FindTextObject(StringTable.GetString2(358348), reportDoc).Text = Format(valueMonthF / (countMonthF + rowsMonthF), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358352), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If countYearF + rowsYearF <> 0 Then
                    .FindTextObject(StringTable.GetString2(358356), reportDoc).Text = Format(valueYearF / (countYearF + rowsYearF), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358360), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                ' Numeric results are formatted with the pattern held in AppState.AmountFormat. The
                ' same pattern decides what the Val read-backs below can parse.
                .FindTextObject(StringTable.GetString2(358364), reportDoc).Text = Format(salesDay, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358368), reportDoc).Text = Format(salesMonth, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358372), reportDoc).Text = Format(salesYear, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358376), reportDoc).Text = Format(sales2Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358380), reportDoc).Text = Format(sales2Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358384), reportDoc).Text = Format(sales2Year, AppState.AmountFormat)
                ' Running sales sums are added as Doubles before formatting, so each cell is
                ' rounded once by AmountFormat and not built from values that were already
                ' rounded.
                .FindTextObject(StringTable.GetString2(358388), reportDoc).Text = Format(salesDay + sales2Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358392), reportDoc).Text = Format(salesMonth + sales2Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358396), reportDoc).Text = Format(salesYear + sales2Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358400), reportDoc).Text = Format(sales3Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358404), reportDoc).Text = Format(sales3Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358408), reportDoc).Text = Format(sales3Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358412), reportDoc).Text = Format(salesDay + sales2Day + sales3Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358416), reportDoc).Text = Format(salesMonth + sales2Month + sales3Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358420), reportDoc).Text = Format(salesYear + sales2Year + sales3Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358424), reportDoc).Text = Format(extraDay, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358428), reportDoc).Text = Format(extraMonth, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(358432), reportDoc).Text = Format(extraYear, AppState.AmountFormat)

                ' Ratio built from text already on the report: Val reads both operands back from
                ' text objects and the quotient goes into a third object. Val stops at the first
                ' character that cannot belong to a number, so with a thousands separator 1,234.50
                ' is read as 1. The zero test and the divisor are separate lookups, so these lines
                ' must stay after the writes they read.
                If Val(.FindTextObject(StringTable.GetString2(358436), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(358440), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358444), reportDoc).Text) / Val(.FindTextObject(StringTable.GetString2(358448), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358452), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(358456), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(358460), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358464), reportDoc).Text) / Val(.FindTextObject(StringTable.GetString2(358468), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358472), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(358476), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(358480), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358484), reportDoc).Text) / Val(.FindTextObject(StringTable.GetString2(358488), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358492), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                .FindTextObject(StringTable.GetString2(358496), reportDoc).Text = CStr(qtyADay)
                .FindTextObject(StringTable.GetString2(358500), reportDoc).Text = CStr(qtyAMonth)
                .FindTextObject(StringTable.GetString2(358504), reportDoc).Text = CStr(qtyAYear)
                .FindTextObject(StringTable.GetString2(358508), reportDoc).Text = CStr(qtyBDay)
                .FindTextObject(StringTable.GetString2(358512), reportDoc).Text = CStr(qtyBMonth)
                .FindTextObject(StringTable.GetString2(358516), reportDoc).Text = CStr(qtyBYear)
                ' Integer plus Integer is checked for overflow in VB, so a combined quantity past
                ' the Integer range would throw OverflowException here and end the rendering in
                ' the Catch.
                .FindTextObject(StringTable.GetString2(358520), reportDoc).Text = CStr(qtyADay + qtyBDay)
                .FindTextObject(StringTable.GetString2(358524), reportDoc).Text = CStr(qtyAMonth + qtyBMonth)
                .FindTextObject(StringTable.GetString2(358528), reportDoc).Text = CStr(qtyAYear + qtyBYear)

                ' Quantity A is divided by a divisor read back from a text object written earlier.
                ' Each block uses the quantity of its own period as the numerator.
                If Val(.FindTextObject(StringTable.GetString2(358532), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(358536), reportDoc).Text = Format(qtyADay / Val(.FindTextObject(StringTable.GetString2(358540), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358544), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(358548), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(358552), reportDoc).Text = Format(qtyAMonth / Val(.FindTextObject(StringTable.GetString2(358556), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358560), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(358564), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(358568), reportDoc).Text = Format(qtyAYear / Val(.FindTextObject(StringTable.GetString2(358572), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358576), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                ' Two per-unit values for each period: each reads an amount back from a text
                ' object and divides it by that period's qtyA. When qtyA is 0, both cells show a
                ' formatted 0. For example, a read-back of 300 with qtyADay 5 shows 60.
                If qtyADay <> 0 Then
                    .FindTextObject(StringTable.GetString2(358580), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358584), reportDoc).Text) / qtyADay, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(358588), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358592), reportDoc).Text) / qtyADay, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358596), reportDoc).Text = Format(0, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(358600), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If qtyAMonth <> 0 Then
                    .FindTextObject(StringTable.GetString2(358604), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358608), reportDoc).Text) / qtyAMonth, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(358612), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358616), reportDoc).Text) / qtyAMonth, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358620), reportDoc).Text = Format(0, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(358624), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If qtyAYear <> 0 Then
                    .FindTextObject(StringTable.GetString2(358628), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358632), reportDoc).Text) / qtyAYear, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(358636), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(358640), reportDoc).Text) / qtyAYear, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(358644), reportDoc).Text = Format(0, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(358648), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                ' The remaining item and open counts are written last as whole numbers, so any
                ' exception in an earlier line leaves these cells with the text they had before.
                .FindTextObject(StringTable.GetString2(358652), reportDoc).Text = CStr(itemsDay)
                .FindTextObject(StringTable.GetString2(358656), reportDoc).Text = CStr(itemsMonth)
                .FindTextObject(StringTable.GetString2(358660), reportDoc).Text = CStr(itemsYear)
                .FindTextObject(StringTable.GetString2(358664), reportDoc).Text = CStr(items2Day)
                .FindTextObject(StringTable.GetString2(358668), reportDoc).Text = CStr(items2Month)
                .FindTextObject(StringTable.GetString2(358672), reportDoc).Text = CStr(items2Year)
                .FindTextObject(StringTable.GetString2(358676), reportDoc).Text = CStr(openDay)
                .FindTextObject(StringTable.GetString2(358680), reportDoc).Text = CStr(openMonth)
                .FindTextObject(StringTable.GetString2(358684), reportDoc).Text = CStr(openYear)
                .FindTextObject(StringTable.GetString2(358688), reportDoc).Text = CStr(items3Day)
                .FindTextObject(StringTable.GetString2(358692), reportDoc).Text = CStr(items3Month)
                .FindTextObject(StringTable.GetString2(358696), reportDoc).Text = CStr(items3Year)
            End With
        Catch ex As Exception
            ' Every failure in the queries or the rendering lands here. The message carries this
            ' method's table string after formName, and the exception is not thrown again, so
            ' btnShow_Click still goes on to FillPreviousYearFigures.
            AppState.HandleError(formName & StringTable.GetString2(358700), ex.Message, "")
        Finally
            ' Closes a reader left open when an exception struck between ExecuteReader and Close,
            ' so the shared connection can serve the queries that run next from btnShow_Click.
            If reader IsNot Nothing Then reader.Close()
            reader = Nothing
            cmd = Nothing
            params = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Has the same shape as FillCurrentFigures, but every SQL text, key suffix, filter, column
    ''' name and target object name comes from this method's own StringTable entries. The two years
    ''' therefore fill separate text objects, and their queries may differ in text even though the
    ''' code matches line for line. No value from the current-year run is reused here.
    ''' </summary>
    Private Sub FillPreviousYearFigures(ByVal reportDate As Date)
        Dim valueMonth, valueMonthF, amountMonth, amountMonthF, sales2Month, salesMonth As Double
        Dim valueDay, valueDayF, amountDay, amountDayF, sales2Day, salesDay As Double
        Dim valueYear, valueYearF, amountYear, amountYearF, sales2Year, salesYear As Double
        Dim params As Dictionary(Of String, String)
        Dim qtyAMonth, itemsMonth, status6Month, items3Month, countMonth, countMonthF, qtyBMonth, openMonth As Integer
        Dim status9Month, status9MonthF, items2Month As Integer
        Dim qtyADay, itemsDay, status6Day, items3Day, countDay, countDayF, qtyBDay, openDay, rowsDay, rowsDayF, status9Day, status9DayF, items2Day As Integer
        Dim qtyAYear, itemsYear, status6Year, items3Year, countYear, countYearF, qtyBYear, status9Year, status9YearF, items2Year As Integer
        Dim rowsMonth, rowsMonthF, openYear, rowsYear, rowsYearF As Long
        Dim dayKey, monthKey, yearKey, sql, sqlFilter As String
        Dim reader As SqlDataReader = Nothing
        Dim cmd As SqlCommand = New SqlCommand
        Dim sales3Day As Double = 0
        Dim sales3Month As Double = 0
        Dim sales3Year As Double = 0
        Dim extraDay As Double = 0
        Dim extraMonth As Double = 0
        Dim extraYear As Double = 0
        Try
            params = New Dictionary(Of String, String)
            sqlFilter = StringTable.GetString2(358704)
            ' The caller has already moved reportDate back one year, so dayKey, monthKey and
            ' yearKey all describe the earlier year. Within this method, no key is derived from
            ' the picked date itself.
            dayKey = DateFormatting.FormatDate(CStr(reportDate), False, True, True)
            monthKey = Mid(dayKey, 1, 6) & StringTable.GetString2(358708)
            yearKey = Mid(dayKey, 1, 4) & StringTable.GetString2(358712)

            sql = StringTable.GetString2(358716) & 9 & StringTable.GetString2(358720)
            params.Clear()
            params.Add(StringTable.GetString2(358724), dayKey)
            status9Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(358728) & sqlFilter
            status9DayF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358732) & 9 & StringTable.GetString2(358736)
            params.Clear()
            params.Add(StringTable.GetString2(358740), monthKey)
            params.Add(StringTable.GetString2(358744), dayKey)
            status9Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(358748) & sqlFilter
            status9MonthF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358752) & 9 & StringTable.GetString2(358756)
            params.Clear()
            params.Add(StringTable.GetString2(358760), yearKey)
            params.Add(StringTable.GetString2(358764), dayKey)
            status9Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(358768) & sqlFilter
            status9YearF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358772) & 6 & StringTable.GetString2(358776)
            sql = sql & StringTable.GetString2(358780) & sqlFilter
            params.Clear()
            params.Add(StringTable.GetString2(358784), dayKey)
            status6Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358788) & 6 & StringTable.GetString2(358792)
            sql = sql & StringTable.GetString2(358796) & sqlFilter
            params.Clear()
            params.Add(StringTable.GetString2(358800), monthKey)
            params.Add(StringTable.GetString2(358804), dayKey)
            status6Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358808) & 6 & StringTable.GetString2(358812)
            sql = sql & StringTable.GetString2(358816) & sqlFilter
            params.Clear()
            params.Add(StringTable.GetString2(358820), yearKey)
            params.Add(StringTable.GetString2(358824), dayKey)
            status6Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358828)
            params.Clear()
            params.Add(StringTable.GetString2(358832), dayKey)
            countDay = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(358836) & sqlFilter
            countDayF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358840)
            params.Clear()
            params.Add(StringTable.GetString2(358844), monthKey)
            params.Add(StringTable.GetString2(358848), dayKey)
            countMonth = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(358852) & sqlFilter
            countMonthF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' In this method the year count gets its keys only as bound parameters; neither
            ' yearKey nor dayKey is written into the SQL text.
            sql = StringTable.GetString2(358856)
            params.Clear()
            params.Add(StringTable.GetString2(358860), yearKey)
            params.Add(StringTable.GetString2(358864), dayKey)
            countYear = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))
            sql = sql & StringTable.GetString2(358868) & sqlFilter
            countYearF = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(358872)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358876), dayKey)
                reader = .ExecuteReader()
            End With
            ' HasRows is checked before Read so that an empty result leaves rowsDay and amountDay
            ' at 0. Reading a column from a reader with no current row would throw.
            If reader.HasRows Then
                reader.Read()
                rowsDay = CInt(reader(StringTable.GetString2(358880)))
                amountDay = CDbl(reader(StringTable.GetString2(358884)))
            End If
            reader.Close()

            sql = sql & StringTable.GetString2(358888) & sqlFilter
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358892), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsDayF = CInt(reader(StringTable.GetString2(358896)))
                amountDayF = CDbl(reader(StringTable.GetString2(358900)))
            End If
            reader.Close()

            sql = StringTable.GetString2(358904)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358908), monthKey)
                .Parameters.AddWithValue(StringTable.GetString2(358912), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsMonth = CLng(reader(StringTable.GetString2(358916)))
                amountMonth = CDbl(reader(StringTable.GetString2(358920)))
            End If
            reader.Close()

            sql = sql & StringTable.GetString2(358924) & sqlFilter
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358928), monthKey)
                .Parameters.AddWithValue(StringTable.GetString2(358932), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsMonthF = CLng(reader(StringTable.GetString2(358936)))
                amountMonthF = CDbl(reader(StringTable.GetString2(358940)))
            End If
            reader.Close()

            sql = StringTable.GetString2(358944)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358948), yearKey)
                .Parameters.AddWithValue(StringTable.GetString2(358952), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsYear = CLng(reader(StringTable.GetString2(358956)))
                amountYear = CDbl(reader(StringTable.GetString2(358960)))
            End If
            reader.Close()

            sql = sql & StringTable.GetString2(358964) & sqlFilter
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(358968), yearKey)
                .Parameters.AddWithValue(StringTable.GetString2(358972), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rowsYearF = CLng(reader(StringTable.GetString2(358976)))
                amountYearF = CDbl(reader(StringTable.GetString2(358980)))
            End If
            reader.Close()

            sql = StringTable.GetString2(358984)
            params.Clear()
            params.Add(StringTable.GetString2(358988), dayKey)
            ' Val keeps these value totals tolerant: a scalar with no leading number becomes 0.
            ' The extra totals further down use CDbl and throw instead.
            valueDay = Val(DatabaseModule.ExecuteScalarString(sql, params))
            sql = sql & StringTable.GetString2(358992) & sqlFilter
            valueDayF = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(358996)
            params.Clear()
            params.Add(StringTable.GetString2(359000), monthKey)
            params.Add(StringTable.GetString2(359004), dayKey)
            valueMonth = Val(DatabaseModule.ExecuteScalarString(sql, params))
            sql = sql & StringTable.GetString2(359008) & sqlFilter
            valueMonthF = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359012)
            params.Clear()
            params.Add(StringTable.GetString2(359016), yearKey)
            params.Add(StringTable.GetString2(359020), dayKey)
            valueYear = Val(DatabaseModule.ExecuteScalarString(sql, params))
            sql = sql & StringTable.GetString2(359024) & sqlFilter
            valueYearF = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359028)
            params.Clear()
            params.Add(StringTable.GetString2(359032), dayKey)
            salesDay = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359036)
            params.Clear()
            params.Add(StringTable.GetString2(359040), monthKey)
            params.Add(StringTable.GetString2(359044), dayKey)
            salesMonth = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359048)
            params.Clear()
            params.Add(StringTable.GetString2(359052), yearKey)
            params.Add(StringTable.GetString2(359056), dayKey)
            salesYear = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359060)
            params.Clear()
            params.Add(StringTable.GetString2(359064), dayKey)
            sales2Day = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359068)
            params.Clear()
            params.Add(StringTable.GetString2(359072), monthKey)
            params.Add(StringTable.GetString2(359076), dayKey)
            sales2Month = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359080)
            params.Clear()
            params.Add(StringTable.GetString2(359084), yearKey)
            params.Add(StringTable.GetString2(359088), dayKey)
            sales2Year = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359092)
            params.Clear()
            params.Add(StringTable.GetString2(359096), dayKey)
            sales3Day = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359100)
            params.Clear()
            params.Add(StringTable.GetString2(359104), monthKey)
            params.Add(StringTable.GetString2(359108), dayKey)
            sales3Month = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359112)
            params.Clear()
            params.Add(StringTable.GetString2(359116), yearKey)
            params.Add(StringTable.GetString2(359120), dayKey)
            sales3Year = Val(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359124)
            params.Clear()
            params.Add(StringTable.GetString2(359128), dayKey)
            ' If CDbl fails here, the method stops before the quantity, item and open counts are
            ' queried, and no previous-year text object is written at all, because all rendering
            ' comes after the queries.
            extraDay = CDbl(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359132)
            params.Clear()
            params.Add(StringTable.GetString2(359136), dayKey)
            params.Add(StringTable.GetString2(359140), monthKey)
            extraMonth = CDbl(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359144)
            params.Clear()
            params.Add(StringTable.GetString2(359148), dayKey)
            params.Add(StringTable.GetString2(359152), yearKey)
            extraYear = CDbl(DatabaseModule.ExecuteScalarString(sql, params))

            sql = StringTable.GetString2(359156) & 2 & StringTable.GetString2(359160) & 3 & StringTable.GetString2(359164) & 2 & StringTable.GetString2(359168) & 3 & StringTable.GetString2(359172)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(359176), dayKey)
                reader = .ExecuteReader()
            End With
            ' While reader.Read() alone would already stop on an empty result; the HasRows test
            ' only skips the loop, and both totals stay 0 in that case.
            If reader.HasRows Then
                While reader.Read()
                    qtyADay = CInt(qtyADay + Val(reader(StringTable.GetString2(359180))))
                    qtyBDay = CInt(qtyBDay + Val(reader(StringTable.GetString2(359184))))
                End While
            End If
            reader.Close()

            sql = StringTable.GetString2(359188) & 2 & StringTable.GetString2(359192) & 3 & StringTable.GetString2(359196) & 2 & StringTable.GetString2(359200) & 3 & StringTable.GetString2(359204)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(359208), monthKey)
                .Parameters.AddWithValue(StringTable.GetString2(359212), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                While reader.Read()
                    qtyAMonth = CInt(qtyAMonth + Val(reader(StringTable.GetString2(359216))))
                    qtyBMonth = CInt(qtyBMonth + Val(reader(StringTable.GetString2(359220))))
                End While
            End If
            reader.Close()

            sql = StringTable.GetString2(359224) & 2 & StringTable.GetString2(359228) & 3 & StringTable.GetString2(359232) & 2 & StringTable.GetString2(359236) & 3 & StringTable.GetString2(359240)
            With cmd
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(StringTable.GetString2(359244), yearKey)
                .Parameters.AddWithValue(StringTable.GetString2(359248), dayKey)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                While reader.Read()
                    qtyAYear = CInt(qtyAYear + Val(reader(StringTable.GetString2(359252))))
                    qtyBYear = CInt(qtyBYear + Val(reader(StringTable.GetString2(359256))))
                End While
            End If
            reader.Close()

            sql = StringTable.GetString2(359260)
            params.Clear()
            params.Add(StringTable.GetString2(359264), dayKey)
            itemsDay = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359268)
            params.Clear()
            params.Add(StringTable.GetString2(359272), monthKey)
            params.Add(StringTable.GetString2(359276), dayKey)
            itemsMonth = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359280)
            params.Clear()
            params.Add(StringTable.GetString2(359284), yearKey)
            params.Add(StringTable.GetString2(359288), dayKey)
            itemsYear = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359292)
            params.Clear()
            params.Add(StringTable.GetString2(359296), dayKey)
            items2Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359300)
            params.Clear()
            params.Add(StringTable.GetString2(359304), monthKey)
            params.Add(StringTable.GetString2(359308), dayKey)
            items2Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359312)
            params.Clear()
            params.Add(StringTable.GetString2(359316), yearKey)
            params.Add(StringTable.GetString2(359320), dayKey)
            items2Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359324)
            params.Clear()
            ' ReferenceDate is formatted again for each of the three open counts, so all three
            ' bind the same text as long as AppState.ReferenceDate does not change during the run.
            params.Add(StringTable.GetString2(359328), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(StringTable.GetString2(359332), dayKey)
            openDay = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359336)
            params.Clear()
            params.Add(StringTable.GetString2(359340), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(StringTable.GetString2(359344), monthKey)
            params.Add(StringTable.GetString2(359348), dayKey)
            openMonth = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359352)
            params.Clear()
            params.Add(StringTable.GetString2(359356), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
            params.Add(StringTable.GetString2(359360), yearKey)
            params.Add(StringTable.GetString2(359364), dayKey)
            openYear = CLng(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359368)
            params.Clear()
            params.Add(StringTable.GetString2(359372), dayKey)
            items3Day = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359376)
            params.Clear()
            params.Add(StringTable.GetString2(359380), monthKey)
            params.Add(StringTable.GetString2(359384), dayKey)
            items3Month = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            sql = StringTable.GetString2(359388)
            params.Clear()
            params.Add(StringTable.GetString2(359392), yearKey)
            params.Add(StringTable.GetString2(359396), dayKey)
            items3Year = CInt(Val(DatabaseModule.ExecuteScalarString(sql, params)))

            ' Writes the previous-year figures into their own text objects. Every number below
            ' comes from this method's locals or from text read back from the report, never from
            ' the current-year locals.
            With reportHelper
                .FindTextObject(StringTable.GetString2(359400), reportDoc).Text = CStr(status9Day)
                .FindTextObject(StringTable.GetString2(359404), reportDoc).Text = CStr(status9Month)
                .FindTextObject(StringTable.GetString2(359408), reportDoc).Text = CStr(status9Year)
                .FindTextObject(StringTable.GetString2(359412), reportDoc).Text = CStr(status6Day)
                .FindTextObject(StringTable.GetString2(359416), reportDoc).Text = CStr(status6Month)
                .FindTextObject(StringTable.GetString2(359420), reportDoc).Text = CStr(status6Year)
                .FindTextObject(StringTable.GetString2(359424), reportDoc).Text = CStr(status9Day - status6Day)
                .FindTextObject(StringTable.GetString2(359428), reportDoc).Text = CStr(status9Month - status6Month)
                .FindTextObject(StringTable.GetString2(359432), reportDoc).Text = CStr(status9Year - status6Year)
                .FindTextObject(StringTable.GetString2(359436), reportDoc).Text = CStr(countDay)
                .FindTextObject(StringTable.GetString2(359440), reportDoc).Text = CStr(countMonth)
                .FindTextObject(StringTable.GetString2(359444), reportDoc).Text = CStr(countYear)
                .FindTextObject(StringTable.GetString2(359448), reportDoc).Text = CStr(rowsDay)
                .FindTextObject(StringTable.GetString2(359452), reportDoc).Text = CStr(rowsMonth)
                .FindTextObject(StringTable.GetString2(359456), reportDoc).Text = CStr(rowsYear)
                .FindTextObject(StringTable.GetString2(359460), reportDoc).Text = CStr(countDay + rowsDay)
                .FindTextObject(StringTable.GetString2(359464), reportDoc).Text = CStr(countMonth + rowsMonth)
                .FindTextObject(StringTable.GetString2(359468), reportDoc).Text = CStr(countYear + rowsYear)

                ' Same zero guard as in the current year. Even an exact quotient such as 15 * 100
                ' / 30 passes through AmountFormat, so the number of decimals shown depends on
                ' that pattern, not on the figures.
                If status9DayF - status6Day <> 0 Then
                    .FindTextObject(StringTable.GetString2(359472), reportDoc).Text = Format((countDayF + rowsDayF) * 100 / (status9DayF - status6Day), AppState.AmountFormat) & StringTable.GetString2(359476)
                Else
                    .FindTextObject(StringTable.GetString2(359480), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9MonthF - status6Month <> 0 Then
                    .FindTextObject(StringTable.GetString2(359484), reportDoc).Text = Format((countMonthF + rowsMonthF) * 100 / (status9MonthF - status6Month), AppState.AmountFormat) & StringTable.GetString2(359488)
                Else
                    .FindTextObject(StringTable.GetString2(359492), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9YearF - status6Year <> 0 Then
                    .FindTextObject(StringTable.GetString2(359496), reportDoc).Text = Format((countYearF + rowsYearF) * 100 / (status9YearF - status6Year), AppState.AmountFormat) & StringTable.GetString2(359500)
                Else
                    .FindTextObject(StringTable.GetString2(359504), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9DayF - status6Day <> 0 Then
                    .FindTextObject(StringTable.GetString2(359508), reportDoc).Text = Format((countDayF + rowsDayF) * 100 / (status9DayF - status6Day), AppState.AmountFormat) & StringTable.GetString2(359512)
                Else
                    .FindTextObject(StringTable.GetString2(359516), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9MonthF - status6Month <> 0 Then
                    .FindTextObject(StringTable.GetString2(359520), reportDoc).Text = Format((countMonthF + rowsMonthF) * 100 / (status9MonthF - status6Month), AppState.AmountFormat) & StringTable.GetString2(359524)
                Else
                    .FindTextObject(StringTable.GetString2(359528), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If status9YearF - status6Year <> 0 Then
                    .FindTextObject(StringTable.GetString2(359532), reportDoc).Text = Format((countYearF + rowsYearF) * 100 / (status9YearF - status6Year), AppState.AmountFormat) & StringTable.GetString2(359536)
                Else
                    .FindTextObject(StringTable.GetString2(359540), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                If rowsDayF <> 0 Then
                    .FindTextObject(StringTable.GetString2(359544), reportDoc).Text = Format(amountDayF / rowsDayF, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359548), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If rowsMonthF <> 0 Then
                    .FindTextObject(StringTable.GetString2(359552), reportDoc).Text = Format(amountMonthF / rowsMonthF, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359556), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If rowsYearF <> 0 Then
                    .FindTextObject(StringTable.GetString2(359560), reportDoc).Text = Format(amountYearF / rowsYearF, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359564), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                If countDayF + rowsDayF <> 0 Then
                    .FindTextObject(StringTable.GetString2(359568), reportDoc).Text = Format(valueDayF / (countDayF + rowsDayF), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359572), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If countMonthF + rowsMonthF <> 0 Then
                    .FindTextObject(StringTable.GetString2(359576), reportDoc).Text = Format(valueMonthF / (countMonthF + rowsMonthF), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359580), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If countYearF + rowsYearF <> 0 Then
                    .FindTextObject(StringTable.GetString2(359584), reportDoc).Text = Format(valueYearF / (countYearF + rowsYearF), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359588), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                .FindTextObject(StringTable.GetString2(359592), reportDoc).Text = Format(salesDay, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359596), reportDoc).Text = Format(salesMonth, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359600), reportDoc).Text = Format(salesYear, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359604), reportDoc).Text = Format(sales2Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359608), reportDoc).Text = Format(sales2Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359612), reportDoc).Text = Format(sales2Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359616), reportDoc).Text = Format(salesDay + sales2Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359620), reportDoc).Text = Format(salesMonth + sales2Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359624), reportDoc).Text = Format(salesYear + sales2Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359628), reportDoc).Text = Format(sales3Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359632), reportDoc).Text = Format(sales3Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359636), reportDoc).Text = Format(sales3Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359640), reportDoc).Text = Format(salesDay + sales2Day + sales3Day, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359644), reportDoc).Text = Format(salesMonth + sales2Month + sales3Month, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359648), reportDoc).Text = Format(salesYear + sales2Year + sales3Year, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359652), reportDoc).Text = Format(extraDay, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359656), reportDoc).Text = Format(extraMonth, AppState.AmountFormat)
                .FindTextObject(StringTable.GetString2(359660), reportDoc).Text = Format(extraYear, AppState.AmountFormat)

                ' The first read-back is the numerator and the second the divisor, and only the
                ' separately fetched test object guards the division. If the divisor object read 0
                ' while the test object did not, the Double division would give Infinity instead
                ' of throwing.
                If Val(.FindTextObject(StringTable.GetString2(359664), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(359668), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359672), reportDoc).Text) / Val(.FindTextObject(StringTable.GetString2(359676), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359680), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(359684), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(359688), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359692), reportDoc).Text) / Val(.FindTextObject(StringTable.GetString2(359696), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359700), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(359704), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(359708), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359712), reportDoc).Text) / Val(.FindTextObject(StringTable.GetString2(359716), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359720), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                .FindTextObject(StringTable.GetString2(359724), reportDoc).Text = CStr(qtyADay)
                .FindTextObject(StringTable.GetString2(359728), reportDoc).Text = CStr(qtyAMonth)
                .FindTextObject(StringTable.GetString2(359732), reportDoc).Text = CStr(qtyAYear)
                .FindTextObject(StringTable.GetString2(359736), reportDoc).Text = CStr(qtyBDay)
                .FindTextObject(StringTable.GetString2(359740), reportDoc).Text = CStr(qtyBMonth)
                .FindTextObject(StringTable.GetString2(359744), reportDoc).Text = CStr(qtyBYear)
                .FindTextObject(StringTable.GetString2(359748), reportDoc).Text = CStr(qtyADay + qtyBDay)
                .FindTextObject(StringTable.GetString2(359752), reportDoc).Text = CStr(qtyAMonth + qtyBMonth)
                .FindTextObject(StringTable.GetString2(359756), reportDoc).Text = CStr(qtyAYear + qtyBYear)

                If Val(.FindTextObject(StringTable.GetString2(359760), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(359764), reportDoc).Text = Format(qtyADay / Val(.FindTextObject(StringTable.GetString2(359768), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359772), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(359776), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(359780), reportDoc).Text = Format(qtyAMonth / Val(.FindTextObject(StringTable.GetString2(359784), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359788), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If Val(.FindTextObject(StringTable.GetString2(359792), reportDoc).Text) <> 0 Then
                    .FindTextObject(StringTable.GetString2(359796), reportDoc).Text = Format(qtyAYear / Val(.FindTextObject(StringTable.GetString2(359800), reportDoc).Text), AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359804), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                ' Each per-unit value divides a Double read-back by an Integer qtyA, so the
                ' fraction is kept until formatting. For example, 250 over 4 gives 62.5.
                If qtyADay <> 0 Then
                    .FindTextObject(StringTable.GetString2(359808), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359812), reportDoc).Text) / qtyADay, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(359816), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359820), reportDoc).Text) / qtyADay, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359824), reportDoc).Text = Format(0, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(359828), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If qtyAMonth <> 0 Then
                    .FindTextObject(StringTable.GetString2(359832), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359836), reportDoc).Text) / qtyAMonth, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(359840), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359844), reportDoc).Text) / qtyAMonth, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359848), reportDoc).Text = Format(0, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(359852), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If
                If qtyAYear <> 0 Then
                    .FindTextObject(StringTable.GetString2(359856), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359860), reportDoc).Text) / qtyAYear, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(359864), reportDoc).Text = Format(Val(.FindTextObject(StringTable.GetString2(359868), reportDoc).Text) / qtyAYear, AppState.AmountFormat)
                Else
                    .FindTextObject(StringTable.GetString2(359872), reportDoc).Text = Format(0, AppState.AmountFormat)
                    .FindTextObject(StringTable.GetString2(359876), reportDoc).Text = Format(0, AppState.AmountFormat)
                End If

                .FindTextObject(StringTable.GetString2(359880), reportDoc).Text = CStr(itemsDay)
                .FindTextObject(StringTable.GetString2(359884), reportDoc).Text = CStr(itemsMonth)
                .FindTextObject(StringTable.GetString2(359888), reportDoc).Text = CStr(itemsYear)
                .FindTextObject(StringTable.GetString2(359892), reportDoc).Text = CStr(items2Day)
                .FindTextObject(StringTable.GetString2(359896), reportDoc).Text = CStr(items2Month)
                .FindTextObject(StringTable.GetString2(359900), reportDoc).Text = CStr(items2Year)
                .FindTextObject(StringTable.GetString2(359904), reportDoc).Text = CStr(openDay)
                .FindTextObject(StringTable.GetString2(359908), reportDoc).Text = CStr(openMonth)
                .FindTextObject(StringTable.GetString2(359912), reportDoc).Text = CStr(openYear)
                .FindTextObject(StringTable.GetString2(359916), reportDoc).Text = CStr(items3Day)
                .FindTextObject(StringTable.GetString2(359920), reportDoc).Text = CStr(items3Month)
                .FindTextObject(StringTable.GetString2(359924), reportDoc).Text = CStr(items3Year)
            End With
        Catch ex As Exception
            ' The error is reported with this method's own table string and is not thrown again,
            ' so btnShow_Click continues with ApplyAppName and the header fields even when the
            ' previous-year figures are incomplete.
            AppState.HandleError(formName & StringTable.GetString2(359928), ex.Message, "")
        Finally
            If reader IsNot Nothing Then reader.Close()
            reader = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Puts AppState.AppName in place of a token string in fourteen text objects. Each line reads
    ''' one object's text, replaces every occurrence of its token with Replace, which compares
    ''' case-sensitively by default, and assigns the result to an object found by a separate lookup.
    ''' Text without the token passes through unchanged. btnShow_Click calls this after both fill
    ''' methods, on the freshly loaded document.
    ''' </summary>
    Private Sub ApplyAppName()
        Try
            With reportHelper
                .FindTextObject(StringTable.GetString2(359932), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(359936), reportDoc).Text, StringTable.GetString2(359940), AppState.AppName)
                .FindTextObject(StringTable.GetString2(359944), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(359948), reportDoc).Text, StringTable.GetString2(359952), AppState.AppName)
                .FindTextObject(StringTable.GetString2(359956), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(359960), reportDoc).Text, StringTable.GetString2(359964), AppState.AppName)
                .FindTextObject(StringTable.GetString2(359968), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(359972), reportDoc).Text, StringTable.GetString2(359976), AppState.AppName)
                .FindTextObject(StringTable.GetString2(359980), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(359984), reportDoc).Text, StringTable.GetString2(359988), AppState.AppName)
                .FindTextObject(StringTable.GetString2(359992), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(359996), reportDoc).Text, StringTable.GetString2(360000), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360004), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360008), reportDoc).Text, StringTable.GetString2(360012), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360016), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360020), reportDoc).Text, StringTable.GetString2(360024), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360028), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360032), reportDoc).Text, StringTable.GetString2(360036), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360040), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360044), reportDoc).Text, StringTable.GetString2(360048), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360052), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360056), reportDoc).Text, StringTable.GetString2(360060), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360064), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360068), reportDoc).Text, StringTable.GetString2(360072), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360076), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360080), reportDoc).Text, StringTable.GetString2(360084), AppState.AppName)
                .FindTextObject(StringTable.GetString2(360088), reportDoc).Text = Replace(.FindTextObject(StringTable.GetString2(360092), reportDoc).Text, StringTable.GetString2(360096), AppState.AppName)
            End With
        Catch ex As Exception
            ' A failure here stops the remaining replacements, so later objects keep their token
            ' text. The error is reported, and btnShow_Click carries on with the header fields.
            AppState.HandleError(formName & StringTable.GetString2(360100), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the document from the viewer before closing and disposing it, so the viewer never
    ''' holds a disposed document. The null check covers a form that closes before any report was
    ''' loaded, for example when Load fails early.
    ''' </summary>
    Private Sub ReportForm4_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        crViewer.ReportSource = Nothing
        If reportDoc IsNot Nothing Then
            reportDoc.Close()
            reportDoc.Dispose()
        End If
        reportDoc = Nothing
        ' Clearing both fields means a reopened instance starts again from Load, which creates a
        ' new reportHelper, and from btnShow_Click, which finds no old document to release.
        reportHelper = Nothing
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog after ShowReport has set the option fields. It creates reportHelper
    ''' before anything that needs it, sets the date picker's format, value and range, and then
    ''' builds the report at once through btnShow_Click, so the first view appears without a click.
    ''' </summary>
    Private Sub ReportForm4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' Takes its icon from the TapeChartForm default instance in My.Forms, so this window
            ' shows the same icon.
            Me.Icon = My.Forms.TapeChartForm.Icon
            AllowFormChrome = AppState.allowFormChrome
            reportHelper = New ReportController
            With dtpDate
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = AppState.dateFormat
                ' A ship date later than AppState.ReferenceDate is replaced by the reference date,
                ' and an earlier one is kept. Only the date part is compared, so a time of day on
                ' either value does not affect the choice. For example, if mShipDate is two days
                ' after ReferenceDate, the picker starts at ReferenceDate.
                If mShipDate.Date > AppState.ReferenceDate.Date Then
                    .Value = AppState.ReferenceDate.Date
                Else
                    .Value = mShipDate.Date
                End If
                ' The user can pick dates only from AppState.LastClosedDate to
                ' AppState.ReferenceDate. Any later rebuild through the button stays within that
                ' range.
                .MaxDate = AppState.ReferenceDate
                .MinDate = AppState.LastClosedDate
            End With
            ' Calls the button handler directly so the report is built for the starting picker
            ' date. The same handler rebuilds it each time the user chooses another date and
            ' clicks the button.
            btnShow_Click(sender, e)
            If mAutoClose Then
                ' Prints one copy, collated, with start and end pages both 0, which Crystal
                ' Reports treats as all pages. The form then closes, and Exit Sub skips the viewer
                ' setup entirely.
                reportDoc.PrintToPrinter(1, True, 0, 0)
                Me.Close()
                Exit Sub
            End If
            With crViewer
                ' The viewer fills the form and hides its group tree. It offers its own export
                ' button only when AppSettings.ShowParameters is off; when it is on, btnShow_Click
                ' has already replaced the toolbar buttons through reportHelper.
                .Dock = DockStyle.Fill
                .DisplayGroupTree = False
                .ShowExportButton = Not AppSettings.ShowParameters
            End With
            Me.Controls.Add(crViewer)
        Catch ex As System.ComponentModel.Win32Exception
            ' A Win32Exception with native code 1223 just closes the form with no message. Any
            ' other native code, and any other exception type in the next Catch, is reported
            ' through HandleError.
            If ex.NativeErrorCode = 1223 Then
                Me.Close()
            Else
                AppState.HandleError(formName & StringTable.GetString2(360104), ex.Message, "")
            End If
        Catch ex As Exception
            AppState.HandleError(formName & StringTable.GetString2(360108), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report for the picked date. It releases the previous document, loads the
    ''' report file again, fills both years, puts in the application name, sets the header, dates
    ''' and footer, optionally exports, and gives the result to the viewer. Because a fresh document
    ''' is loaded on every run, no text from an earlier date is carried into the new report.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.Click
        Dim reportPath As String
        ' The report file path is AppState.LicenseKey followed by a table string. It is built
        ' before the Try, so this handler's Catch does not cover building the path.
        reportPath = AppState.LicenseKey & StringTable.GetString2(360112)
        Try
            If reportDoc IsNot Nothing Then
                ' The same release order as FormClosed: the viewer lets go of the document first,
                ' and then the document is closed and disposed.
                crViewer.ReportSource = Nothing
                reportDoc.Close()
                reportDoc.Dispose()
            End If
            reportDoc = New ReportDocument
            reportDoc.Load(reportPath)
            ' The current-year figures run first and the previous-year figures second, on the same
            ' document. Each fill method catches its own errors, so a failure in one still lets
            ' the other run.
            FillCurrentFigures(dtpDate.Value.Date)
            ' The previous-year figures use the picked date minus one year. AddYears moves a leap
            ' day to the last day of February in the earlier year, and every other date keeps its
            ' day and month.
            FillPreviousYearFigures(dtpDate.Value.Date.AddYears(-1))
            ApplyAppName()
            With reportHelper
                .FindTextObject(StringTable.GetString2(360116), reportDoc).Text = AppState.headerText1
                .FindTextObject(StringTable.GetString2(360120), reportDoc).Text = AppState.CurrentUser
                .FindTextObject(StringTable.GetString2(360124), reportDoc).Text = AppState.ContactInfo
                .FindTextObject(StringTable.GetString2(360128), reportDoc).Text = AppState.CurrentModule
                ' The date cell uses CStr on a Date whose time is midnight, so it shows the
                ' current culture's short date without a time. This does not follow
                ' AppState.dateFormat, which only the picker uses.
                .FindTextObject(StringTable.GetString2(360132), reportDoc).Text = CStr(dtpDate.Value.Date)
                .FindTextObject(StringTable.GetString2(360136), reportDoc).Text = AppState.DisabledMessage
                .SetReportDates(reportDoc, StringTable.GetString2(360140), StringTable.GetString2(360144))
            End With
            reportHelper.SetReportFooter(reportDoc, StringTable.GetString2(360148))
            ' Export path: the AppState.ServerHost folder is created first if it is missing, and
            ' Directory.CreateDirectory also creates any missing parent folders. reportHelper then
            ' exports the filled document. Without auto-close the form is asked to close after the
            ' export; with auto-close it stays open so Load can print it and then close it.
            If mPrintReport Then
                If Not Directory.Exists(AppState.ServerHost) Then
                    Directory.CreateDirectory(AppState.ServerHost)
                End If
                reportHelper.ExportReportToDisk(reportDoc, StringTable.GetString2(360152), "", "")
                If Not mAutoClose Then
                    ' Close is requested while this method keeps running, so the viewer still
                    ' receives the document and the toolbar setup below still takes place.
                    Me.Close()
                End If
            End If
            ' The viewer gets the new document on every run. The previous document was closed and
            ' disposed before the new one was loaded.
            crViewer.ReportSource = reportDoc
            ' With ShowParameters on, reportHelper gets a display name, a label made of the full
            ' month name in the current culture, a separator string and the year, a report kind of
            ' 2 and the document itself. It then replaces the viewer's toolbar buttons.
            If AppSettings.ShowParameters Then
                With reportHelper
                    .ReportName = StringTable.GetString2(360156)
                    .ReportDate = MonthName(dtpDate.Value.Month, False) & StringTable.GetString2(360160) & CStr(dtpDate.Value.Year)
                    .ReportKind = 2
                    .ReportDocument = reportDoc
                    .ReplaceToolbarButtons(crViewer)
                End With
            End If
        Catch ex As Exception
            ' Any failure while loading, filling or exporting is reported with this handler's own
            ' table string. Because the old document was detached at the start, the viewer may be
            ' left with no report.
            AppState.HandleError(formName & StringTable.GetString2(360164), ex.Message, "")
        End Try
    End Sub
End Class
