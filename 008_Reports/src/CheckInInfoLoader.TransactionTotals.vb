' Reads and writes check-in transaction data through AppState.DbConnection and DatabaseModule. The
' work covers event logging, amount totals, per-item metric amounts, saving a record through a
' stored procedure, assignment checks and copying item lines. All SQL is taken from
' ResourceStrings.StringTable by number. Some values are concatenated into that text after their
' single quotes are doubled, and others are bound as parameters. Several methods branch on the
' class's AdultCount, and shared AppState settings such as ColumnWidths, AmountFormat and
' ReferenceDate shape their results. Each method catches its own exceptions and reports them
' through AppState.HandleError with _logPrefix, returning False, 0 or nothing rather than
' rethrowing.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

    '---------------------------------------------------------------------
    ' Class variables
    '---------------------------------------------------------------------

    Public Sub LogEvent(ByVal reference As String, ByVal recordId As Integer, ByVal recordType As Integer)
        ' LogEvent runs one statement chosen by recordType. Types 0, 1 and 4 share a text, and
        ' types 2 and 3 each have their own. Any other type leaves sql as the empty string it
        ' starts with here.
        Dim sql As String = ""

        Try
            ' Doubling single quotes lets the reference sit inside a quoted SQL literal without
            ' ending it early, since it is concatenated rather than bound.
            reference = Replace(reference, "'", "''")
            If recordType = 1 Or recordType = 0 Or recordType = 4 Then
                sql = ResourceStrings.StringTable.GetString(91556) & reference & _
                    ResourceStrings.StringTable.GetString(91560) & recordId & _
                    ResourceStrings.StringTable.GetString(91564) & AppState.PreviewLength & _
                    ResourceStrings.StringTable.GetString(91568)

            ElseIf recordType = 2 Then
                sql = ResourceStrings.StringTable.GetString(91572) & reference & _
                     ResourceStrings.StringTable.GetString(91576) & recordId & _
                     ResourceStrings.StringTable.GetString(91580) & AppState.PreviewLength & _
                     ResourceStrings.StringTable.GetString(91584)

            ElseIf recordType = 3 Then
                sql = ResourceStrings.StringTable.GetString(91588) & reference & _
                     ResourceStrings.StringTable.GetString(91592) & recordId & _
                     ResourceStrings.StringTable.GetString(91596) & AppState.PreviewLength & _
                     ResourceStrings.StringTable.GetString(91600)
            End If
            DatabaseModule.ExecuteCommand(sql)

            ' Only types 0, 1 and 4 get this second statement, and it runs after the first. If the
            ' first statement throws, control jumps to the Catch and this one never runs.
            If recordType = 1 Or recordType = 0 Or recordType = 4 Then
                sql = ResourceStrings.StringTable.GetString(91604) & recordId & _
                      ResourceStrings.StringTable.GetString(91608) & reference & _
                      ResourceStrings.StringTable.GetString(91612)
                DatabaseModule.ExecuteCommand(sql)
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91616), ex.ToString, "")
        End Try

    End Sub

    Public Sub RunStatement(ByVal value As String)

        Dim sql As String = ""

        Try
            ' ParameterBetween joins the two resource fragments around the @Value placeholder
            ' name, which must match the dictionary key passed on the next line.
            sql = DatabaseModule.ParameterBetween(ResourceStrings.StringTable.GetString(91620), "@Value", ResourceStrings.StringTable.GetString(91624))
            DatabaseModule.ExecuteNonQueryWithParameters(sql, New Dictionary(Of String, String) From {{"@Value", value}})

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91628), ex.ToString, "")
        End Try

    End Sub

    ''' <summary>
    ''' LoadMetrics reads one row of a base value and five values, optionally passes them to
    ''' SalesHelpers.ApplyRateAdjustments, then returns the base as is and scales each of the five
    ''' values by its AppState.ColumnWidths entry. The choice of query, parameters and id column all
    ''' follow AdultCount: the value -1 uses ownerId, and anything else uses AdultCount itself.
    ''' </summary>
    Public Sub LoadMetrics(ByVal itemId As Integer, _
                    ByRef resultId As Integer, _
                    ByRef baseAmount As Double, _
                    ByRef amount1 As Double, _
                    ByRef amount2 As Double, _
                    ByRef amount3 As Double, _
                    ByRef amount4 As Double, _
                    ByRef amount5 As Double, _
                    ByVal periodDate As Date, _
                    ByVal sourceId As Integer, _
                    ByVal ownerId As Integer, _
                    Optional ByVal filterId As Integer = 0)

        Dim command As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim baseValue As Double
        Dim value1 As Double
        Dim value2 As Double
        Dim value3 As Double
        Dim value4 As Double
        Dim value5 As Double

        Try
            '----- Clear variables
            baseAmount = 0
            ' The amounts are zeroed first so they read 0 when no row is found, when the column
            ' width is not positive, or when the query fails. resultId is not reset and keeps the
            ' caller's value in those cases.
            amount1 = 0
            amount2 = 0
            amount3 = 0
            amount4 = 0
            amount5 = 0

            Dim fieldList As String = ResourceStrings.StringTable.GetString(91632)
            Dim dateText As String
            Dim sql As String

            ' The date is bound as formatted text, so the database compares it in the form that
            ' DateFormatting.FormatDate produces.
            dateText = DateFormatting.FormatDate(CStr(periodDate), False, True, True)

            If AdultCount = -1 Then
                sql = ResourceStrings.StringTable.GetString(91636) & fieldList & ResourceStrings.StringTable.GetString(91640)
                ' A positive filterId selects the text that filters by that id. Zero or a negative
                ' value falls back to the text bound with AppState.AlertTitle further down.
                If filterId > 0 Then
                    sql = sql & ResourceStrings.StringTable.GetString(91644)
                Else
                    sql = sql & ResourceStrings.StringTable.GetString(91648)
                End If
            Else
                sql = ResourceStrings.StringTable.GetString(91652) & fieldList & ResourceStrings.StringTable.GetString(91656)
                If filterId > 0 Then
                    sql = sql & ResourceStrings.StringTable.GetString(91660)
                Else
                    sql = sql & ResourceStrings.StringTable.GetString(91664)
                End If
            End If

            command = New SqlCommand
            With command
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Parameter choice mirrors the query choice above: each branch must add exactly
                ' the names its SQL text expects, or execution fails.
                If AdultCount = -1 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91668), ownerId)
                Else
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91672), AdultCount)
                End If
                If filterId > 0 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91676), filterId)
                Else
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91680), AppState.AlertTitle)
                End If
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91684), dateText)

                reader = .ExecuteReader
                ' Only the first row is read. With no rows, the locals keep their default 0, so
                ' all outputs end up 0.
                If reader.HasRows Then
                    reader.Read()
                    If AdultCount = -1 Then
                        resultId = CInt(reader.Item(ResourceStrings.StringTable.GetString(91688)))
                    Else
                        resultId = CInt(reader.Item(ResourceStrings.StringTable.GetString(91692)))
                    End If
                    baseValue = CDbl(reader.Item(ResourceStrings.StringTable.GetString(91696)))
                    value1 = CDbl(reader.Item(ResourceStrings.StringTable.GetString(91700)))
                    value2 = CDbl(reader.Item(ResourceStrings.StringTable.GetString(91704)))
                    value3 = CDbl(reader.Item(ResourceStrings.StringTable.GetString(91708)))
                    value4 = CDbl(reader.Item(ResourceStrings.StringTable.GetString(91712)))
                    value5 = CDbl(reader.Item(ResourceStrings.StringTable.GetString(91716)))
                End If
                ' The reader is closed here and again in Finally. Closing an already-closed
                ' SqlDataReader is allowed, so the second call does no harm.
                reader.Close()

                ' Rate adjustments apply only when both _isActive and IsMemberRate are true. They
                ' receive the raw values, before column-width scaling.
                If _isActive And IsMemberRate Then
                    SalesHelpers.ApplyRateAdjustments(StayLength, periodDate, _rateTable, _countTable, baseValue, value1, value2, value3, value4, value5)
                End If

                baseAmount = baseValue
                ' Each amount is its value times the matching column width, and only for a
                ' positive width. For example, value1 = 12.5 with ColumnWidths(0) = 3 gives
                ' amount1 = 37.5, while a width of 0 leaves amount1 at 0.
                If AppState.ColumnWidths(0) > 0 Then amount1 = (value1 * AppState.ColumnWidths(0))
                If AppState.ColumnWidths(1) > 0 Then amount2 = (value2 * AppState.ColumnWidths(1))
                If AppState.ColumnWidths(2) > 0 Then amount3 = (value3 * AppState.ColumnWidths(2))
                If AppState.ColumnWidths(3) > 0 Then amount4 = (value4 * AppState.ColumnWidths(3))
                If AppState.ColumnWidths(4) > 0 Then amount5 = (value5 * AppState.ColumnWidths(4))
            End With

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91720), ex.ToString, "")
        Finally
            ' Finally releases the reader and clears the parameters whether the method returned
            ' normally or through the Catch.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' HasRecordAbove returns True only when the query's single result, read through Val, is
    ''' greater than 1. For example, "2" gives True, while "1", an empty result or non-numeric text
    ''' gives 0 or 1 and therefore False.
    ''' </summary>
    Public Function HasRecordAbove(ByVal key As String, ByVal recordType As Integer) As Boolean
        Dim sql As String = ""

        Try
            key = Replace(key, "'", "''")
            ' Zero and negative AdultCount share one query text, and positive values use the
            ' other. The key is concatenated into either one after its quotes are doubled.
            If AdultCount <= 0 Then
                sql = ResourceStrings.StringTable.GetString(91724) & key & ResourceStrings.StringTable.GetString(91728)
            Else
                sql = ResourceStrings.StringTable.GetString(91732) & key & ResourceStrings.StringTable.GetString(91736)
            End If

            Return (Val(DatabaseModule.QueryString(sql)) > 1)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91740), ex.ToString, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' GetTotal sums one column over every row the filtered query returns, with alternate choosing
    ''' between two query texts. The filter string is concatenated into the SQL as given. Any
    ''' failure returns 0, the same as an empty result.
    ''' </summary>
    Public Function GetTotal(ByVal filter As String, Optional ByVal alternate As Boolean = False) As Double

        Dim adapter As SqlDataAdapter = Nothing
        Dim table As New DataTable
        Dim sql As String = ""
        Dim rowIndex As Integer
        Dim total As Double = 0

        Try
            If alternate = False Then
                sql = ResourceStrings.StringTable.GetString(91744) & filter & ResourceStrings.StringTable.GetString(91748)
            Else
                sql = ResourceStrings.StringTable.GetString(91752) & filter & ResourceStrings.StringTable.GetString(91756)
            End If
            adapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(table)

            For rowIndex = 0 To table.Rows.Count - 1
                ' Each row is formatted with AppState.AmountFormat and parsed back with Val before
                ' it is added. Rounding therefore happens per row, not on the sum: with a
                ' two-decimal format, rows of 1.004 and 1.004 add to 2.00, not 2.01.
                total = total + Val(Format(Convert.ToDouble(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(91760))), AppState.AmountFormat))
            Next rowIndex

            Return Val(total)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91764), ex.ToString, "")
            Return 0
        Finally
            If adapter IsNot Nothing Then
                adapter.Dispose()
                adapter = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' GetTotalForPeriod works like GetTotal, but when period equals the resource string being
    ''' tested, extra conditions built from CompanyId and periodNumber are appended. The default
    ''' period of "" adds nothing unless that resource string is itself empty.
    ''' </summary>
    Public Function GetTotalForPeriod(ByVal filter As String, Optional ByVal alternate As Boolean = False, _
                         Optional ByVal period As String = "", _
                         Optional ByVal periodNumber As Integer = -1) As Double

        Dim adapter As SqlDataAdapter = Nothing
        Dim table As New DataTable
        Dim sql As String = ""
        Dim rowIndex As Integer
        Dim lastCycle As Integer
        Dim total As Double = 0

        Try
            If alternate = False Then
                sql = ResourceStrings.StringTable.GetString(91768) & filter & ResourceStrings.StringTable.GetString(91772)
                ' In the standard branch, the period condition uses CompanyId and periodNumber
                ' directly. The default periodNumber is -1.
                If period = ResourceStrings.StringTable.GetString(91776) Then
                    sql = sql & ResourceStrings.StringTable.GetString(91780) & CompanyId & _
                        ResourceStrings.StringTable.GetString(91784) & periodNumber & _
                        ResourceStrings.StringTable.GetString(91788)
                End If
            Else
                sql = ResourceStrings.StringTable.GetString(91792) & filter & ResourceStrings.StringTable.GetString(91796)
                If period = ResourceStrings.StringTable.GetString(91800) Then
                    ' The alternate branch first looks up a cycle number from CompanyId,
                    ' periodNumber and the filter, then appends it with periodNumber. Val turns an
                    ' empty or non-numeric answer into 0, so lastCycle becomes 0 rather than
                    ' failing.
                    lastCycle = CInt(Val(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(91804) & CompanyId & _
                         ResourceStrings.StringTable.GetString(91808) & periodNumber & _
                         ResourceStrings.StringTable.GetString(91812) & filter & ResourceStrings.StringTable.GetString(91816))))
                    sql = sql & ResourceStrings.StringTable.GetString(91820) & lastCycle & _
                       ResourceStrings.StringTable.GetString(91824) & periodNumber & _
                       ResourceStrings.StringTable.GetString(91828)
                End If
            End If
            adapter = New SqlClient.SqlDataAdapter(sql, AppState.DbConnection)
            adapter.Fill(table)

            For rowIndex = 0 To table.Rows.Count - 1
                ' As in GetTotal, each row is rounded through AppState.AmountFormat before it is
                ' added.
                total = total + Val(Format(Convert.ToDouble(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(91832))), AppState.AmountFormat))
            Next rowIndex

            Return total

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91836), ex.ToString, "")
            Return 0
        Finally
            If adapter IsNot Nothing Then adapter.Dispose()
            ' Unlike GetTotal, this method also disposes the DataTable in Finally.
            table.Dispose()
            adapter = Nothing
            table = Nothing
        End Try

    End Function

    ''' <summary>
    ''' IsRegistered returns whether the parameterised query finds any row for recordId. An error
    ''' also yields False, so callers cannot tell a failure from "not registered".
    ''' </summary>
    Public Function IsRegistered(ByVal recordId As Integer) As Boolean

        Dim parameters As Dictionary(Of String, String)
        parameters = Nothing

        Dim sql As String = ""
        Dim hasRecords As Boolean

        Try
            sql = ResourceStrings.StringTable.GetString(91840)

            '----- Post parameters
            parameters = New Dictionary(Of String, String)
            With parameters
                .Clear()
                ' The dictionary carries string values, so recordId is converted with CStr before
                ' it is bound.
                .Add(ResourceStrings.StringTable.GetString(91844), CStr(recordId))
            End With

            '----- Method call
            hasRecords = DatabaseModule.QueryHasRowsWithParameters(sql, parameters)
            If hasRecords Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91848), ex.ToString, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' SaveRecord writes one transaction through a stored procedure and returns True only when the
    ''' procedure's output code is 0 and no exception occurs. When AppState.IsCrsLicensed is set, it
    ''' looks up period information beforehand and requests inventory for that period afterwards.
    ''' </summary>
    Public Function SaveRecord(ByVal transactionDate As Date, ByVal transactionType As Integer, ByVal userId As Integer, ByVal description As String, ByVal reference As String, ByVal moduleNumber As Integer, ByVal documentId As Integer, ByVal quantity As Integer, ByVal note As String) As Boolean
        Dim command As SqlCommand = Nothing
        Dim cycleNumber As Integer

        ' Quantities of zero or less are forced to 1. For example, 0 or -3 are both saved as 1.
        If quantity <= 0 Then
            quantity = 1
        End If

        Try
            Dim programName As String
            Dim periodStart As Date
            Dim periodEnd As Date
            If AppState.IsCrsLicensed = True Then
                programName = ""
                ' The program name passed to LoadPeriodInfo is a resource prefix followed by the
                ' module number. The periodStart, periodEnd and cycleNumber given here are the
                ' values later checked and sent to RequestInventory.
                programName = ResourceStrings.StringTable.GetString(91852) & moduleNumber & ""
                Call SalesHelpers.LoadPeriodInfo(programName, moduleNumber, periodStart, periodEnd, cycleNumber)
            End If

            command = New SqlCommand
            With command
                .CommandType = CommandType.StoredProcedure
                .Connection = AppState.DbConnection
                .CommandText = ResourceStrings.StringTable.GetString(91856)
                With .Parameters
                    .Clear()
                    .AddWithValue(ResourceStrings.StringTable.GetString(91860), AppSettings.ShowParameters)
                    ' The current time is rebuilt from its formatted date and short-time parts, so
                    ' only the precision those formats keep survives. AppState.ApplyTimeOffset
                    ' then shifts it before it is formatted again for the parameter.
                    Dim timestamp As Date = CDate(Format(Now, AppState.dateFormat) & ResourceStrings.StringTable.GetString(91864) & Format(Now, AppState.ShortTimePattern))
                    timestamp = AppState.ApplyTimeOffset(timestamp)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91868), DateFormatting.FormatDate(CStr(timestamp), False, True, True) & ResourceStrings.StringTable.GetString(91872) & Format(timestamp, AppState.TimeDisplayFormat))
                    .AddWithValue(ResourceStrings.StringTable.GetString(91876), DateFormatting.FormatDate(CStr(transactionDate), False, True, True))
                    .AddWithValue(ResourceStrings.StringTable.GetString(91880), transactionType)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91884), AdultCount)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91888), description)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91892), moduleNumber)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91896), documentId)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91900), AppState.ClientModuleId)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91904), userId)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91908), reference)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91912), AppState.ShiftId)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91916), quantity)
                    .AddWithValue(ResourceStrings.StringTable.GetString(91920), note)

                    ' The output parameter starts at 0 and is read back by name after
                    ' ExecuteNonQuery. The procedure must set it, and any nonzero value is treated
                    ' as failure.
                    .AddWithValue(ResourceStrings.StringTable.GetString(91924), 0).Direction = ParameterDirection.Output

                End With
                .ExecuteNonQuery()

                Dim resultCode As Integer = CInt(.Parameters(ResourceStrings.StringTable.GetString(91928)).Value)

                If resultCode <> 0 Then
                    ' Codes 100, 200, 300, 400, 500, 1400 and 2000 are logged under one message,
                    ' and every other nonzero code under another. Both paths return False and skip
                    ' the inventory request.
                    Select Case resultCode
                        Case 100, 200, 300, 400, 500, 1400, 2000
                            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91932), ResourceStrings.StringTable.GetString(91936) & CStr(resultCode), "")

                        Case Else
                            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91940), ResourceStrings.StringTable.GetString(91944) & CStr(resultCode), "")

                    End Select
                    Return False
                End If

            End With

            If AppState.IsCrsLicensed = True Then
                ' The request is sent only when both period dates differ from the default Date.
                ' The end date is pulled back one day, so a periodEnd of the 10th is sent as the
                ' 9th.
                If (periodStart <> Nothing) And (periodEnd <> Nothing) Then
                    Dim requestService As New CrsRequestService()
                    ' This runs after the procedure has already saved the record. An exception
                    ' here is caught below and returns False even though the save succeeded.
                    Call requestService.RequestInventory(periodStart, DateAdd(DateInterval.Day, -1, periodEnd), cycleNumber, "")
                    requestService = Nothing
                End If
            End If

            Return True

        Catch sqlex As SqlClient.SqlException
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91948), sqlex.ToString, "")
            Return False
        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(91952), ex.ToString, "")
            Return False
        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' CanAssign passes three checks in order: every matched row of the item must have a non-null
    ''' assigned id, an optional conflict check for the target must find no rows, and a final check
    ''' on the assigned id must return a nonzero value. Each check returns False as soon as it
    ''' fails.
    ''' </summary>
    Public Function CanAssign(ByVal itemId As Integer, Optional ByVal targetId As Integer = -1) As Boolean

        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim sql As String
        Dim assignedId As Integer

        Try
            ' A targetId of -1 selects the item-only query. Any other value selects the query text
            ' that also involves the target.
            If targetId = -1 Then
                sql = ResourceStrings.StringTable.GetString(91956)
            Else
                sql = ResourceStrings.StringTable.GetString(91960)
            End If
            command = New SqlCommand
            With command
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91964), itemId)
                If targetId > 0 Then
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91968), targetId)
                End If
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91972), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

                reader = .ExecuteReader
                If reader.HasRows Then
                    ' Any row with a null id returns False at once. Otherwise assignedId ends up
                    ' holding the id from the last row read.
                    While reader.Read()
                        assignedId = CInt(IIf(IsDBNull(reader(ResourceStrings.StringTable.GetString(91976))), -1, reader(ResourceStrings.StringTable.GetString(91980))))
                        If assignedId = -1 Then
                            Return False
                        End If
                    End While
                Else
                    Return False
                End If
                reader.Close()

                ' The conflict check runs only when both ids are positive. If it returns any row,
                ' assignment is refused.
                If assignedId > 0 And targetId > 0 Then
                    sql = ResourceStrings.StringTable.GetString(91984)
                    ' The same command object is reused for each query. Its parameters are cleared
                    ' first so names from the previous query do not collide, and the earlier
                    ' reader is closed first because the connection runs one open reader at a
                    ' time.
                    .Parameters.Clear()
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91988), assignedId)
                    .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(91992), itemId)
                    reader = .ExecuteReader
                    If reader.HasRows Then
                        reader.Close()
                        Return False
                    End If
                    reader.Close()
                    .Parameters.Clear()
                End If

                sql = ResourceStrings.StringTable.GetString(91996)
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(92000), assignedId)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(92004), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                reader = .ExecuteReader
                If reader.HasRows Then
                    reader.Read()
                    ' A zero in the checked column refuses assignment, and so does an empty
                    ' result. The early returns leave the reader open, and Finally closes it.
                    If reader(ResourceStrings.StringTable.GetString(92008)) = 0 Then
                        Return False
                    End If
                Else
                    Return False
                End If
                reader.Close()
                .Parameters.Clear()
            End With

            Return True

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(92012), ex.ToString, "")
            Return False
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' ExistsFor returns True when the query finds any row for the item as of
    ''' AppState.ReferenceDate. The reader is not read, and Finally closes it even on the early
    ''' return.
    ''' </summary>
    Public Function ExistsFor(ByVal itemId As Integer) As Boolean
        Dim command As SqlClient.SqlCommand = Nothing
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim sql As String = ""

        Try
            sql = ResourceStrings.StringTable.GetString(92016)
            command = New SqlClient.SqlCommand
            command.Parameters.Clear()
            command.Connection = AppState.DbConnection
            command.CommandType = CommandType.Text
            command.CommandText = sql
            command.Parameters.AddWithValue(ResourceStrings.StringTable.GetString(92020), itemId)
            command.Parameters.AddWithValue(ResourceStrings.StringTable.GetString(92024), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))

            reader = command.ExecuteReader
            If reader.HasRows Then
                Return True
            End If

            Return False

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(92028), ex.ToString, "")
            Return False
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' SyncItems lists the source's line ids with a query chosen by recordType (0 and 1 share one).
    ''' For each line it then runs three steps in order: a statement built from AppState.TempFolder,
    ''' targetName, sourceId and lineId, a lookup of the new id for that line, and a statement
    ''' linking the new id, targetName and lineId.
    ''' </summary>
    Public Sub SyncItems(ByVal sourceId As Integer, ByVal targetName As String, ByVal recordType As Integer)
        Dim command As SqlCommand
        Dim reader As SqlDataReader
        Dim lineId As Integer
        Dim newId As Integer
        Dim sql As String = ""
        command = Nothing
        reader = Nothing

        Try
            ' targetName is concatenated into three statements per line, so its quotes are doubled
            ' once up front.
            targetName = Replace(targetName, "'", "''")
            '----- Make sure there is a source value
            If sourceId > 0 Then
                command = New SqlCommand
                With command
                    If recordType = 0 Or recordType = 1 Then
                        sql = ResourceStrings.StringTable.GetString(92032) & sourceId & ResourceStrings.StringTable.GetString(92036)
                    ElseIf recordType = 2 Then
                        sql = ResourceStrings.StringTable.GetString(92040) & sourceId & ResourceStrings.StringTable.GetString(92044)
                    ElseIf recordType = 3 Then
                        sql = ResourceStrings.StringTable.GetString(92048) & sourceId & ResourceStrings.StringTable.GetString(92052)
                    End If
                    .CommandType = CommandType.Text
                    .Connection = AppState.DbConnection
                    .CommandText = sql
                    .Parameters.Clear()
                    reader = .ExecuteReader
                    If reader.HasRows Then
                        While reader.Read
                            lineId = CInt(reader(ResourceStrings.StringTable.GetString(92056)))

                            If recordType = 0 Or recordType = 1 Then
                                sql = ResourceStrings.StringTable.GetString(92060) & AppState.TempFolder & _
                                    ResourceStrings.StringTable.GetString(92064) & AppState.TempFolder & _
                                    ResourceStrings.StringTable.GetString(92068) & targetName & _
                                    ResourceStrings.StringTable.GetString(92072) & sourceId & _
                                    ResourceStrings.StringTable.GetString(92076) & lineId & _
                                    ResourceStrings.StringTable.GetString(92080)
                            ElseIf recordType = 2 Then
                                sql = ResourceStrings.StringTable.GetString(92084) & AppState.TempFolder & _
                                    ResourceStrings.StringTable.GetString(92088) & AppState.TempFolder & _
                                    ResourceStrings.StringTable.GetString(92092) & targetName & _
                                    ResourceStrings.StringTable.GetString(92096) & sourceId & _
                                    ResourceStrings.StringTable.GetString(92100) & lineId & _
                                    ResourceStrings.StringTable.GetString(92104)
                            ElseIf recordType = 3 Then
                                sql = ResourceStrings.StringTable.GetString(92108) & AppState.TempFolder & _
                                    ResourceStrings.StringTable.GetString(92112) & AppState.TempFolder & _
                                    ResourceStrings.StringTable.GetString(92116) & targetName & _
                                    ResourceStrings.StringTable.GetString(92120) & sourceId & _
                                    ResourceStrings.StringTable.GetString(92124) & lineId & _
                                    ResourceStrings.StringTable.GetString(92128)
                            End If
                            DatabaseModule.ExecuteCommand(sql)

                            ' CInt throws when the lookup answer is not numeric. The exception
                            ' ends the loop and skips every remaining line, including the linking
                            ' statement for this one.
                            newId = CInt(DatabaseModule.QueryString(ResourceStrings.StringTable.GetString(92132) & lineId & ResourceStrings.StringTable.GetString(92136)))

                            sql = ResourceStrings.StringTable.GetString(92140) & newId & _
                                ResourceStrings.StringTable.GetString(92144) & targetName & _
                                ResourceStrings.StringTable.GetString(92148) & lineId & _
                                ResourceStrings.StringTable.GetString(92152)
                            DatabaseModule.ExecuteCommand(sql)

                        End While

                    End If

                End With

            End If

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(92156), ex.ToString, "")

        Finally
            ' The sourceId test mirrors the one in Try: the command exists only when sourceId > 0,
            ' so the cleanup is guarded the same way.
            If sourceId > 0 Then
                If reader IsNot Nothing Then
                    reader.Close()
                End If
                command.Parameters.Clear()
                command = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' SendNotice runs two parameterised statements in order with the same single-entry dictionary.
    ''' If the first throws, the second is skipped and the error is only logged.
    ''' </summary>
    Public Sub SendNotice(ByVal value As String)

        Dim parameters As Dictionary(Of String, String)
        Dim sql As String = ""
        parameters = New Dictionary(Of String, String)

        Try
            '----- Post parameters
            With parameters
                .Clear()
                ' Both statements must use this one parameter name, because the same dictionary is
                ' passed to each.
                .Add(ResourceStrings.StringTable.GetString(92160), value)
            End With

            '----- Method call
            sql = ResourceStrings.StringTable.GetString(92164)
            DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)
            sql = ResourceStrings.StringTable.GetString(92168)
            DatabaseModule.ExecuteNonQueryWithParameters(sql, parameters)

        Catch ex As Exception
            AppState.HandleError(_logPrefix & ResourceStrings.StringTable.GetString(92172), ex.ToString, "")
        Finally
            parameters = Nothing
        End Try

    End Sub

End Class
