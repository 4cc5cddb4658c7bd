' Writes one record per flagged ResultTable row, then reports a chosen location back to the caller
' through locationId. A single statement first runs with ItemCode. Each flagged row then gets its
' ids, its rates from CalculateRates and its grid values, and one insert command is reused for
' every row. The grid is read at the same index as ResultTable, so both must list rows in the same
' order. The current time and the out time are built as formatted text and compared as text to
' decide which row's column 3 value becomes locationId.
Partial Public Class BillingCalculator
#Region "Methods"
  Public Sub SaveInvoiceRates(ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView, ByRef locationId As Double, ByVal mode As Integer, ByVal useRowLocation As Boolean)

    Dim completed As Boolean
    Dim cmd As SqlClient.SqlCommand
    Dim rate2, rate1, rate4, rate5, rowValue, rate6, rate3 As Double
    Dim params As Dictionary(Of String, String)
    Dim localTime, businessDate, localDateTime As DateTime
    Dim row, rateId, periodId As Integer
    Dim currentStamp As String
    Dim sql As String = ""

    ' Taken once, so every row is priced with the same business date even if AppState changes
    ' during the loop.
    businessDate = AppState.LastBusinessDate
    completed = False
    cmd = Nothing

    Try

      Dim fromDate, outDate, outTime, toDate As DateTime
      Dim fromStamp, outStamp, toStamp As String
      Dim clockTime As DateTime

      Try
        params = New Dictionary(Of String, String)

        ' Local time
        If AppSettings.ShowParameters Then
          ' With ShowParameters set, the clock is the reference date plus the current time, moved
          ' by ApplyTimeOffset, instead of the plain system time.
          clockTime = CDate(AppState.ReferenceDate & Resources2.StringTable.GetString2(34560) & Format(Now, AppState.ShortTimePattern))
          clockTime = AppState.ApplyTimeOffset(clockTime)
          ' Only hour and minute are kept, so seconds never affect the comparisons at 79 to 83 and
          ' 134.
          localTime = CDate(clockTime.Hour & Resources2.StringTable.GetString2(34564) & clockTime.Minute & Resources2.StringTable.GetString2(34568))
        Else
          localTime = CDate(Now.Hour & Resources2.StringTable.GetString2(34572) & Now.Minute & Resources2.StringTable.GetString2(34576))
        End If

        localDateTime = CDate(AppState.LastBusinessDate & Resources2.StringTable.GetString2(34580) & localTime)

        ' Current time in string format
        currentStamp = DateFormatting.FormatDate(CStr(AppState.LastBusinessDate), False, True, True) & Format(localTime.Hour, Resources2.StringTable.GetString2(34584)) & Format(localTime.Minute, Resources2.StringTable.GetString2(34588)) & Resources2.StringTable.GetString2(34592)

        ' Out-time in string format
        outDate = My.Forms.GuestFolioForm2.dtpOutDate.Value
        outTime = My.Forms.GuestFolioForm2.dtpOutTime.Value
        ' outStamp and currentStamp are compared as text, so their order depends on the character
        ' order of the formatted strings, not on date arithmetic.
        outStamp = DateFormatting.FormatDate(CStr(outDate), False, True, True) & Format(outTime.Hour, Resources2.StringTable.GetString2(34596)) & Format(outTime.Minute, Resources2.StringTable.GetString2(34600)) & Resources2.StringTable.GetString2(34604)

        ' Runs once for ItemCode before any row is written. If it throws, the catch at 141 is
        ' reached and no rows are inserted.
        sql = Resources2.StringTable.GetString2(34608)
        cmd = New SqlClient.SqlCommand
        With cmd
          .CommandText = sql
          .Connection = AppState.DbConnection
          .CommandType = CommandType.Text
          .Parameters.Clear()
          .Parameters.AddWithValue(Resources2.StringTable.GetString2(34612), ItemCode)
          .ExecuteNonQuery()
        End With

        ' Scan through the rows
        For row = 0 To ResultTable.Rows.Count - 1

          ' Unflagged rows are skipped entirely: no rates, no insert and no location change.
          If ResultTable.Rows(row)(Resources2.StringTable.GetString2(34616)) = True Then

            ' Row limits
            fromDate = CDate(ResultTable.Rows(row)(Resources2.StringTable.GetString2(34620)))
            toDate = CDate(ResultTable.Rows(row)(Resources2.StringTable.GetString2(34624)))
            ' The grid's column 2 value is joined into the query text, not passed as a parameter.
            sql = Resources2.StringTable.GetString2(34628) & grid(2, row).Value & Resources2.StringTable.GetString2(34632)
            rateId = CInt(DatabaseModule.QueryString(sql))
            ' This periodId is written only when mode is neither 1 nor 2. Those modes replace it
            ' at 96 or 101.
            periodId = CInt(DatabaseModule.QueryString(Resources2.StringTable.GetString2(34636) & ResultTable.Rows(row)(Resources2.StringTable.GetString2(34640)) & Resources2.StringTable.GetString2(34644)))

            ' Row limits in string format
            fromStamp = DateFormatting.FormatDate(CStr(fromDate), False, True, True) & Format(fromDate.Hour, Resources2.StringTable.GetString2(34648)) & Format(fromDate.Minute, Resources2.StringTable.GetString2(34652)) & Resources2.StringTable.GetString2(34656)
            toStamp = DateFormatting.FormatDate(CStr(toDate), False, True, True) & Format(toDate.Hour, Resources2.StringTable.GetString2(34660)) & Format(toDate.Minute, Resources2.StringTable.GetString2(34664)) & Resources2.StringTable.GetString2(34668)

            ' Set location
            If useRowLocation Then
              ' When useRowLocation is set, each flagged row overwrites locationId, so the last
              ' flagged row's column 3 value is what the caller gets back.
              locationId = grid(3, row).Value
            Else
              If row = 0 Then locationId = grid(3, row).Value
              ' Example: not a network site and out time not later than now gives the last
              ' ResultTable row's grid value, whether or not that row is flagged. On a network
              ' site with a later out time, the row whose from to range contains now wins. If no
              ' test matches, the previous value stays.
              If Not AppState.IsNetworkSite And outStamp <= currentStamp Then
                locationId = grid(3, ResultTable.Rows.Count - 1).Value
              ElseIf outStamp < currentStamp Then
                locationId = grid(3, row).Value
              ElseIf currentStamp >= fromStamp And currentStamp <= toStamp Then
                locationId = grid(3, row).Value
              End If
            End If

            rowValue = grid(9, row).Value

            DatabaseModule.CalculateRates(mode, grid(3, row).Value, rateId, rate1, rate2, rate3, rate4, rate5, rate6, businessDate, MinValue, LastIndex, [Step], IsEnabled, Flagged, Rates, Counts, 0)

            ' Modes 1 and 2 look up the period by the row's formatted date through a parameterised
            ' scalar query. Other modes keep the value from 68.
            If mode = 1 Then
              sql = Resources2.StringTable.GetString2(34672) & ResultTable.Rows(row)(Resources2.StringTable.GetString2(34676)) & Resources2.StringTable.GetString2(34680) & Resources2.StringTable.GetString2(34684) & Resources2.StringTable.GetString2(34688)
              params.Clear()
              params.Add(Resources2.StringTable.GetString2(34692), DateFormatting.FormatDate(ResultTable.Rows(row)(Resources2.StringTable.GetString2(34696)), False, True, True))
              periodId = DatabaseModule.ExecuteScalarString(sql, params)
            ElseIf mode = 2 Then
              sql = Resources2.StringTable.GetString2(34700) & ResultTable.Rows(row)(Resources2.StringTable.GetString2(34704)) & Resources2.StringTable.GetString2(34708) & Resources2.StringTable.GetString2(34712) & Resources2.StringTable.GetString2(34716)
              params.Clear()
              params.Add(Resources2.StringTable.GetString2(34720), DateFormatting.FormatDate(ResultTable.Rows(row)(Resources2.StringTable.GetString2(34724)), False, True, True))
              periodId = DatabaseModule.ExecuteScalarString(sql, params)
            End If

            ' The same command object is reused for every row. Clearing the parameters first stops
            ' the previous row's values from being sent again.
            sql = Resources2.StringTable.GetString2(34728)
            With cmd
              .Parameters.Clear()
              .CommandType = CommandType.Text
              .CommandText = sql
              .Connection = AppState.DbConnection
              With .Parameters
                .Clear()
                .AddWithValue(Resources2.StringTable.GetString2(34732), periodId)
                .AddWithValue(Resources2.StringTable.GetString2(34736), DateFormatting.FormatDateRange(ResultTable.Rows(row)(Resources2.StringTable.GetString2(34740)), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34744))))
                .AddWithValue(Resources2.StringTable.GetString2(34748), DateFormatting.FormatDateRange(ResultTable.Rows(row)(Resources2.StringTable.GetString2(34752)), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34756))))
                .AddWithValue(Resources2.StringTable.GetString2(34760), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34764)))
                .AddWithValue(Resources2.StringTable.GetString2(34768), grid(3, row).Value)
                .AddWithValue(Resources2.StringTable.GetString2(34772), rate1)
                .AddWithValue(Resources2.StringTable.GetString2(34776), rate2)
                .AddWithValue(Resources2.StringTable.GetString2(34780), rate3)
                .AddWithValue(Resources2.StringTable.GetString2(34784), rate4)
                .AddWithValue(Resources2.StringTable.GetString2(34788), rate5)
                .AddWithValue(Resources2.StringTable.GetString2(34792), rate6)
                .AddWithValue(Resources2.StringTable.GetString2(34796), rowValue)
                .AddWithValue(Resources2.StringTable.GetString2(34800), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34804)))
                .AddWithValue(Resources2.StringTable.GetString2(34808), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34812)))
                .AddWithValue(Resources2.StringTable.GetString2(34816), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34820)))
                .AddWithValue(Resources2.StringTable.GetString2(34824), ItemCode)
                ' A True check in grid column 10 is stored as 1 and anything else as 0.
                .AddWithValue(Resources2.StringTable.GetString2(34828), IIf(grid(10, row).Value = True, 1, 0))
                .AddWithValue(Resources2.StringTable.GetString2(34832), ResultTable.Rows(row)(Resources2.StringTable.GetString2(34836)))
              End With
              .ExecuteNonQuery()
            End With

            ' In mode 1, once the out time is not later than now, each flagged row overrides the
            ' choice made above, so the last flagged row decides.
            If mode = 1 And outStamp <= currentStamp Then locationId = grid(3, row).Value

          End If

        Next

      Catch ex As Exception
        ' Errors are reported and not rethrown. Rows already inserted stay in the database, and
        ' locationId keeps whatever it held when the error happened.
        Call AppState.HandleError(Caption & Resources2.StringTable.GetString2(34840), ex.Message, sql)
      End Try

    Finally
      ' The command is disposed on every exit path, including after an error.
      If cmd IsNot Nothing Then cmd.Dispose()
    End Try

  End Sub

#End Region

#Region "Properties"

#End Region

End Class
