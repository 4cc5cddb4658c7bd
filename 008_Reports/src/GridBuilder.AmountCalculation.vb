' Computes amounts and stores them against database records, using SQL text kept in StringTable
' and run on the shared AppState.DbConnection. SaveRecord runs a fixed sequence of statements for
' one record, and can also work on a linked record. It then reads two amounts and writes them back
' before DatabaseModule.LoadAndCalculateRecord recalculates the record. CalculateAmount returns a
' rate id and an amount for one item on one date through its ByRef arguments. It either looks up a
' stored amount directly or adds a base rate to up to five quantity tiers. Both methods log
' exceptions through AppState.HandleError without rethrowing, so callers only see the values left
' behind.
Imports System.Data.SqlClient
Imports Resources2

Partial Public Class GridBuilder

    ''' <summary>
    ''' useLinked adds steps that resolve a previous id and a linked id from recordId. Without it,
    ''' only the recordId statements run and the two amounts are read for recordId itself.
    ''' </summary>
    Public Sub SaveRecord(ByVal recordId As Integer, ByVal useLinked As Boolean)
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim firstValue, secondValue As Double
        Dim linkedId, previousId As Integer
        Dim sql As String = ""
        previousId = 0
        linkedId = 0
        cmd = Nothing
        firstValue = 0
        secondValue = 0
        reader = Nothing
        Try
            If useLinked Then
                ' previousId is looked up before the first write, so it reflects the data as it
                ' stood before this save.
                previousId = CInt(DatabaseModule.QueryString(StringTable.GetString2(48444) & recordId))
            End If
            cmd = New SqlCommand()
            sql = StringTable.GetString2(48448)
            With cmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                ' One command object is reused for every statement, so each block clears its
                ' parameters before adding new ones. Otherwise values from the previous statement
                ' would be sent with the next text.
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(48452), recordId)
                .ExecuteNonQuery()
            End With
            If useLinked Then
                sql = StringTable.GetString2(48456)
                With cmd
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(48460), previousId)
                    .ExecuteNonQuery()
                End With
            End If
            sql = StringTable.GetString2(48464)
            With cmd
                .CommandText = sql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(48468), recordId)
                .Parameters.AddWithValue(StringTable.GetString2(48472), _operatorName)
                .ExecuteNonQuery()
            End With
            If useLinked Then
                ' linkedId is read only after the earlier writes. It is concatenated into the SQL
                ' text, while the operator name goes in as a parameter.
                linkedId = CInt(DatabaseModule.QueryString(StringTable.GetString2(48476) & recordId))
                sql = StringTable.GetString2(48480) & linkedId & StringTable.GetString2(48484)
                With cmd
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .CommandType = CommandType.Text
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(48488), _operatorName)
                    .ExecuteNonQuery()
                End With
            End If
            If useLinked Then
                sql = StringTable.GetString2(48492)
                With cmd
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(48496), linkedId)
                    reader = .ExecuteReader()
                End With
                ' With no row, both amounts stay 0, and 0 is what gets written below.
                If reader.HasRows Then
                    reader.Read()
                    firstValue = CDbl(reader(StringTable.GetString2(48500)))
                    secondValue = CDbl(reader(StringTable.GetString2(48504)))
                End If
                ' The reader is closed before the command is reused, because SqlClient does not
                ' run another command on a connection with an open reader unless multiple active
                ' result sets are enabled.
                reader.Close()
            Else
                sql = StringTable.GetString2(48508)
                With cmd
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .Parameters.Clear()
                    .Parameters.AddWithValue(StringTable.GetString2(48512), recordId)
                    reader = .ExecuteReader()
                End With
                If reader.HasRows Then
                    reader.Read()
                    firstValue = CDbl(reader(StringTable.GetString2(48516)))
                    secondValue = CDbl(reader(StringTable.GetString2(48520)))
                End If
                reader.Close()
            End If
            sql = StringTable.GetString2(48524)
            With cmd
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                ' Both amounts are sent as text formatted with AppState.AmountFormat, not as
                ' numbers.
                .Parameters.AddWithValue(StringTable.GetString2(48528), Format(firstValue, AppState.AmountFormat))
                .Parameters.AddWithValue(StringTable.GetString2(48532), Format(secondValue, AppState.AmountFormat))
                .Parameters.AddWithValue(StringTable.GetString2(48536), recordId)
                .ExecuteNonQuery()
            End With
            ' Recalculation runs last, after every write for this record has been issued.
            DatabaseModule.LoadAndCalculateRecord(recordId, -1, -1)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(48540), ex.Message, "")
        Finally
            ' Finally also runs after an exception, so it clears the shared command's parameters
            ' and closes any reader left open by a failed read.
            If Not IsNothing(cmd) Then
                cmd.Parameters.Clear()
                cmd = Nothing
            End If
            If reader IsNot Nothing Then
                reader.Close()
                reader = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' rateId and amount are outputs. Standard pricing for a date before AppState.ReferenceDate
    ''' returns a stored amount directly. Otherwise the amount is a base rate plus tier amounts.
    ''' When no rate row is found, rateId stays -1.
    ''' </summary>
    Private Sub CalculateAmount(ByRef rateId As Integer, ByRef amount As Double, ByVal itemId As Integer, ByVal serviceDate As DateTime, ByVal level As Integer)
        Dim cmd As SqlCommand = Nothing
        Dim tierAmount1, baseAmount, tierAmount3, rate1, baseRate, rate3, rate4, rate5, rate2, tierAmount4, tierAmount5, tierAmount2 As Double
        Dim reader As SqlDataReader = Nothing
        Dim threshold1, threshold3, threshold4, threshold5, threshold2, graceId, scheduleId As Integer
        Dim dateText As String
        Dim sql As String = ""
        scheduleId = 0
        Try
            baseAmount = 0
            tierAmount1 = 0
            tierAmount2 = 0
            tierAmount3 = 0
            tierAmount4 = 0
            tierAmount5 = 0
            Dim rateColumn As String = StringTable.GetString2(48544)
            ' Preset so a caller can tell that no rate row was found.
            rateId = -1
            dateText = DateFormatting.FormatDate(CStr(serviceDate), False, True, True)
            amount = 0
            Dim checkDate As Date
            If _groupId <= 0 Then
                ' Schedule and grace lookups happen only when there is no group. The operator name
                ' has its single quotes doubled because it is pasted into the SQL text.
                sql = StringTable.GetString2(48548) & dateText & StringTable.GetString2(48552) & _operatorName.Replace("'", "''") & StringTable.GetString2(48556)
                scheduleId = CInt(DatabaseModule.QueryString(sql))
                If _graceEnabled > 0 Then
                    checkDate = CDate(DateFormatting.FormatDate(dateText, True, True, True))
                    ' The grace query changes only when the date is before AppState.ReferenceDate
                    ' and _pageFrom is positive. If _pageTo is neither 1 nor 2, no extra condition
                    ' is appended.
                    If Date.Compare(checkDate.Date, AppState.ReferenceDate.Date) < 0 And _pageFrom > 0 Then
                        sql = StringTable.GetString2(48560) & dateText & StringTable.GetString2(48564)
                        If _pageTo = 1 Then
                            sql = sql & StringTable.GetString2(48568) & _pageFrom
                        ElseIf _pageTo = 2 Then
                            sql = sql & StringTable.GetString2(48572) & _pageFrom
                        End If
                    Else
                        sql = StringTable.GetString2(48576) & dateText & StringTable.GetString2(48580) & _operatorName.Replace("'", "''") & StringTable.GetString2(48584)
                    End If
                    ' Val turns a non-numeric result into 0, which sends the threshold lookup
                    ' below to the schedule instead of the grace record.
                    graceId = CInt(Val(DatabaseModule.QueryString(sql)))
                Else
                    graceId = 0
                End If
                If graceId > 0 Then
                    sql = StringTable.GetString2(48588) & graceId & StringTable.GetString2(48592)
                Else
                    sql = StringTable.GetString2(48596) & scheduleId & StringTable.GetString2(48600)
                End If
                cmd = New SqlCommand()
                With cmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    reader = .ExecuteReader()
                End With
                If reader.HasRows Then
                    ' If several rows come back, the last row's thresholds are kept. With no rows
                    ' they stay 0.
                    While reader.Read()
                        threshold1 = CInt(reader(StringTable.GetString2(48604)))
                        threshold3 = CInt(reader(StringTable.GetString2(48608)))
                        threshold4 = CInt(reader(StringTable.GetString2(48612)))
                        threshold2 = CInt(reader(StringTable.GetString2(48616)))
                        threshold5 = CInt(reader(StringTable.GetString2(48620)))
                    End While
                End If
                reader.Close()
            End If
            Dim isStandard As Boolean = AppState.PricingMode = 0
            ' checkDate is parsed again here because the earlier parse only happens inside the
            ' grace branch.
            checkDate = CDate(DateFormatting.FormatDate(dateText, True, True, True))
            ' Standard pricing with _pageTo 1 or 4 for an earlier date takes the stored amount as
            ' it is. Exit Sub skips the tier sum, and Finally still runs.
            If isStandard And Date.Compare(checkDate.Date, AppState.ReferenceDate.Date) < 0 And _pageFrom > 0 And (_pageTo = 1 Or _pageTo = 4) Then
                If _groupId > 0 Then
                    sql = StringTable.GetString2(48624) & _pageFrom & StringTable.GetString2(48628) & _groupId & StringTable.GetString2(48632) & itemId & StringTable.GetString2(48636)
                Else
                    sql = StringTable.GetString2(48640) & _pageFrom & StringTable.GetString2(48644) & scheduleId & StringTable.GetString2(48648) & itemId & StringTable.GetString2(48652)
                End If
                cmd = New SqlCommand()
                With cmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    .CommandText = sql
                    .Connection = AppState.DbConnection
                    .Parameters.AddWithValue(StringTable.GetString2(48656), dateText)
                    reader = .ExecuteReader()
                End With
                If reader.HasRows Then
                    reader.Read()
                    rateId = CInt(reader(StringTable.GetString2(48660)))
                    amount = CDbl(reader(StringTable.GetString2(48664)))
                End If
                reader.Close()
                Exit Sub
            End If
            If _groupId > 0 Then
                sql = StringTable.GetString2(48668) & rateColumn & StringTable.GetString2(48672) & _groupId & StringTable.GetString2(48676) & itemId & StringTable.GetString2(48680)
            Else
                sql = StringTable.GetString2(48684) & rateColumn & StringTable.GetString2(48688) & scheduleId & StringTable.GetString2(48692) & itemId & StringTable.GetString2(48696)
            End If
            cmd = New SqlCommand()
            With cmd
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sql
                .Connection = AppState.DbConnection
                .Parameters.AddWithValue(StringTable.GetString2(48700), dateText)
                reader = .ExecuteReader()
            End With
            If reader.HasRows Then
                reader.Read()
                rateId = CInt(reader(StringTable.GetString2(48704)))
                baseRate = CDbl(reader(StringTable.GetString2(48708)))
                rate1 = CDbl(reader(StringTable.GetString2(48712)))
                rate2 = CDbl(reader(StringTable.GetString2(48716)))
                rate3 = CDbl(reader(StringTable.GetString2(48720)))
                rate4 = CDbl(reader(StringTable.GetString2(48724)))
                rate5 = CDbl(reader(StringTable.GetString2(48728)))
            End If
            reader.Close()
            ' The rates read above are passed to SalesHelpers.ApplyRateAdjustments only when both
            ' _hasTiers and _enabled are set.
            If _hasTiers And _enabled Then
                SalesHelpers.ApplyRateAdjustments(_offset, serviceDate, _amountTotals, _countsByKey, baseRate, rate1, rate2, rate3, rate4, rate5)
            End If
            baseAmount = baseRate
            ' Tiers apply only when there is no group, which is also the only case where
            ' thresholds are loaded.
            If _groupId <= 0 Then
                ' Tier 1 has no zero check. Tiers 2 to 5 apply from one below their threshold. For
                ' example, with threshold2 = 3 and ColumnWidths(1) = 2, both 2 >= 2 and 2 > 0
                ' hold, so tierAmount2 = rate2 * 2, which is 20 when rate2 is 10.
                If AppState.ColumnWidths(0) >= threshold1 Then
                    tierAmount1 = rate1 * AppState.ColumnWidths(0)
                End If
                If AppState.ColumnWidths(1) >= threshold2 - 1 And AppState.ColumnWidths(1) > 0 Then
                    tierAmount2 = rate2 * AppState.ColumnWidths(1)
                End If
                If AppState.ColumnWidths(2) >= threshold3 - 1 And AppState.ColumnWidths(2) > 0 Then
                    tierAmount3 = rate3 * AppState.ColumnWidths(2)
                End If
                If AppState.ColumnWidths(3) >= threshold4 - 1 And AppState.ColumnWidths(3) > 0 Then
                    tierAmount4 = rate4 * AppState.ColumnWidths(3)
                End If
                If AppState.ColumnWidths(4) >= threshold5 - 1 And AppState.ColumnWidths(4) > 0 Then
                    tierAmount5 = rate5 * AppState.ColumnWidths(4)
                End If
            End If
            ' For example, a base rate of 100 plus that tier of 20 gives an amount of 120. Tiers
            ' whose condition failed add 0.
            amount = baseAmount + tierAmount1 + tierAmount2 + tierAmount3 + tierAmount4 + tierAmount5
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & StringTable.GetString2(48732), ex.Message, "")
        Finally
            ' The reader is closed only if it is still open, since the normal paths close it
            ' themselves.
            If Not IsNothing(reader) Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd.Parameters.Clear()
            End If
            cmd = Nothing
        End Try
    End Sub

End Class
