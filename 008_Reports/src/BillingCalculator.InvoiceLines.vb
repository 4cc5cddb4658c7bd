' Writes invoice lines for the current item to the database and loads per-day rate labels for a
' date range, both working from state held on the class instance. SaveInvoiceLines first runs one
' command keyed by ItemCode. It then walks ResultTable and the passed grid in step, with row i of
' one matching row i of the other, adding each row's amounts into running sums and writing one
' insert per group before resetting those sums. Along the way it picks the rate name, value and id
' that it returns through its ByRef arguments. LoadDailyRates rebuilds the DayCodes, DayLabels and
' DayNotes dictionaries from one of two queries, chosen by comparing the start date with
' AppState.ReferenceDate, and both methods report failures through AppState.HandleError instead of
' throwing.
Partial Public Class BillingCalculator

    ''' <summary>
    ''' Requires ResultTable to have at least one row and the grid to have at least as many rows as
    ''' ResultTable, because both are indexed by the same i. Grid column 3 is read as the rate
    ''' value, column 2 as the rate name, and columns 9 and 10 as further per-row values. saved
    ''' becomes True only when every command in the loop completes; any exception sets it False and
    ''' stops the loop, and rows inserted before the failure are not removed here.
    ''' </summary>
    Public Sub SaveInvoiceLines(ByVal lineGroupId As Long, ByVal grid As ComponentFactory.Krypton.Toolkit.KryptonDataGridView,
                                   ByRef saved As Boolean, ByRef rateName As String,
                                   ByRef rateValue As Double, ByVal searchMode As Integer,
                                   ByRef rateId As Integer, ByVal note As String,
                                   ByVal itemId As Integer)
        Dim sqlText As String = ""
        Dim businessDate As Date = AppState.LastBusinessDate
        Dim AddCmd As New SqlClient.SqlCommand
        Dim total_salary_pay, total_pay, ayta_saho, Khotajes As Double
        Dim total_sat As Double
        Dim total_pika_hasura As Double
        Dim i As Integer
        ' Running totals for the current group. Each is zeroed right after a group is inserted, so
        ' every insert carries only the rows added since the previous insert.
        Dim sumSalary As Double
        Dim sumHasura As Double
        Dim sumKhotajes As Double
        Dim sumAyta As Double
        Dim sumSat As Double
        Dim sumTap As Double
        Dim sumBon As Double
        Dim sumAllPays As Double
        Dim sumSalPay As Double
        Dim latenses As Double
        Dim total_amt_latenss As Double
        Dim gain As Integer
        Dim total_pika As Double

        Try
            ' Runs once before the loop with ItemCode as its only parameter; if it fails, the loop
            ' is skipped entirely and saved ends False.
            With AddCmd
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = Resources2.StringTable.GetString2(34844)
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(34848), Me.ItemCode)
                .ExecuteNonQuery()
            End With
            ' Reading row 0 throws when ResultTable is empty, which lands in the Catch and reports
            ' saved = False.
            gain = Me.ResultTable.Rows(0).Item(Resources2.StringTable.GetString2(34852))
            For i = 0 To Me.ResultTable.Rows.Count - 1
                ' An earlier group is written before this row is counted only when all of these
                ' hold: this is not the first row, the carried lineGroupId is nonzero and differs
                ' from this row's group column, and the flag columns on this row and on the
                ' previous row are both True. The sums come from earlier rows only, while the
                ' dates, rate value and other fields come from row i.
                If i > 0 AndAlso (lineGroupId <> Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34856)) And lineGroupId <> 0) AndAlso (Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34860)) = True And Me.ResultTable.Rows(i - 1).Item(Resources2.StringTable.GetString2(34864)) = True) Then
                    sqlText = Resources2.StringTable.GetString2(34868)
                    With AddCmd
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sqlText
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34872), -1)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34876), lineGroupId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34880), DateFormatting.FormatDate(CStr(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34884))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34888), DateFormatting.FormatDate(CStr(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34892))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34896), Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34900)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34904), Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34908)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34912), Val(grid.Item(3, i).Value))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34916), sumHasura)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34920), sumSalary)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34924), total_amt_latenss)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34928), sumKhotajes)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34932), sumAyta)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34936), sumSat)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34940), latenses)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34944), total_pika)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34948), sumTap)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34952), sumBon)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34956), sumAllPays)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34960), IIf(Me.IsEnabled = False, 0, 1))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34964), IIf(IsDBNull(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34968))) = True, DBNull.Value, Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34972))))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34976), IIf(IsDBNull(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34980))) = True, DBNull.Value, CType(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34984)), Integer)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34988), IIf(grid.Item(10, i).Value = True, 1, 0))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(34992), note)
                        .ExecuteNonQuery()
                    End With
                    ' Zeroing here makes row i start a new group; otherwise its amounts would be
                    ' added onto the group just written.
                    sumSalary = 0
                    sumHasura = 0
                    sumKhotajes = 0
                    sumAyta = 0
                    sumSat = 0
                    sumTap = 0
                    sumBon = 0
                    total_pika = 0
                    sumAllPays = 0
                    sumSalPay = 0

                    lineGroupId = Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(34996))
                End If
                ' lineGroupId is overwritten from the current row on every pass, so on later rows
                ' the comparison above is against a value taken from the previous row, not the
                ' caller's argument.
                lineGroupId = Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35000))
                gain = Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35004))
                If searchMode = 0 Or searchMode = 1 Or searchMode = 4 Or searchMode = 2 Or searchMode = 3 Then
                    ' On the first row, an empty rateName is filled from the grid and the table,
                    ' so the caller gets a rate even when none of the branches below match.
                    If i = 0 AndAlso rateName = "" Then
                        rateName = CType(grid.Item(2, i).Value, String)
                        rateValue = CType(grid.Item(3, i).Value, Double)
                        rateId = CType(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35008)), Integer)
                    End If
                    ' Branches are tried in order. A non-network site whose out date is on or
                    ' before the last business date takes the last row. Otherwise, an out date
                    ' strictly before that date takes the current row, and only a network site can
                    ' reach this branch. Otherwise, the current row is used when the business date
                    ' falls within its two date columns. Because this runs on every row, a later
                    ' match replaces an earlier one. Example: a network site, an out date after
                    ' the business date, and three rows where only row 1's range contains the
                    ' business date returns row 1's values.
                    If Not AppState.IsNetworkSite And My.Forms.GuestFolioForm2.dtpOutDate.Value <= AppState.LastBusinessDate Then
                        rateName = CType(grid.Item(2, Me.ResultTable.Rows.Count - 1).Value, String)
                        rateValue = CType(grid.Item(3, Me.ResultTable.Rows.Count - 1).Value, Double)
                        rateId = CType(Me.ResultTable.Rows(Me.ResultTable.Rows.Count - 1).Item(Resources2.StringTable.GetString2(35012)), Integer)
                    ElseIf My.Forms.GuestFolioForm2.dtpOutDate.Value < AppState.LastBusinessDate Then
                        rateName = CType(grid.Item(2, i).Value, String)
                        rateValue = CType(grid.Item(3, i).Value, Double)
                        rateId = CType(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35016)), Integer)
                    ElseIf businessDate >= Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35020)) And businessDate <= Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35024)) Then
                        rateName = CType(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35028)), String)
                        rateValue = CType(grid.Item(3, i).Value, Double)
                        rateId = CType(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35032)), Integer)
                    End If
                End If
                ' latenses is replaced rather than summed, so each insert carries the value last
                ' read from the grid.
                latenses = CType(grid.Item(9, i).Value, Double)
                ' Looks up itemId by the grid's rate name, with single quotes doubled so the name
                ' can sit inside a quoted SQL literal. CInt throws if the lookup returns
                ' non-numeric text, which ends the save as failed.
                sqlText = Resources2.StringTable.GetString2(35036) & Replace(Convert.ToString(grid.Item(2, i).Value), "'", "''") & Resources2.StringTable.GetString2(35040)
                itemId = CInt(DatabaseModule.QueryString(sqlText))

                ' The per-row amounts CalculateRates works out from the mode, the row's rate
                ' value, itemId and the instance settings are added into the group sums straight
                ' after this call.
                DatabaseModule.CalculateRates(searchMode, CType(grid.Item(3, i).Value, Double), itemId, total_pika_hasura, total_salary_pay, total_pay, Khotajes, ayta_saho, total_sat, businessDate, Me.MinValue, Me.LastIndex, Me.Step, Me.IsEnabled, Me.Flagged, Me.Rates, Me.Counts, 0)
                sumSalary = sumSalary + total_salary_pay
                sumHasura = sumHasura + total_pika_hasura
                sumKhotajes = sumKhotajes + Khotajes
                sumAyta = sumAyta + ayta_saho
                sumSat = sumSat + total_sat
                sumTap = sumTap + Val(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35044)))
                sumBon = sumBon + Val(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35048)))
                total_pika = total_pika + Val(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35052)))
                sumAllPays = sumAllPays + Val(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35056)))
                sumSalPay = sumSalPay + Val(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35060)))
                ' For mode 1, the returned rate value follows the current row whenever the out
                ' date, formatted as text, sorts at or before CurrentDateText. After the loop it
                ' therefore holds the last such row's grid value. The comparison is between
                ' strings, so it relies on both using the same sortable format.
                If searchMode = 1 And DateFormatting.FormatDate(CStr(My.Forms.GuestFolioForm2.dtpOutDate.Value), False, True, True) <= AppState.CurrentDateText Then
                    rateValue = CType(grid.Item(3, i).Value, Double)
                End If

                ' A group closes on the last row or on any row whose flag column is False.
                ' Example: flags True, True, False, True over four rows give two inserts, with
                ' rows 0 to 2 summed together and row 3 alone. Since the last row always closes a
                ' group, no summed amounts are left unwritten when the loop ends.
                If i = Me.ResultTable.Rows.Count - 1 Or Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35064)) = False Then
                    sqlText = Resources2.StringTable.GetString2(35068)
                    With AddCmd
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .CommandText = sqlText
                        .Parameters.Clear()
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35072), -1)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35076), lineGroupId)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35080), DateFormatting.FormatDate(CStr(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35084))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35088), DateFormatting.FormatDate(CStr(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35092))), False, True, True))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35096), Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35100)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35104), Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35108)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35112), Val(grid.Item(3, i).Value))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35116), sumHasura)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35120), sumSalary)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35124), total_amt_latenss)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35128), sumKhotajes)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35132), sumAyta)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35136), sumSat)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35140), latenses)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35144), total_pika)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35148), sumTap)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35152), sumBon)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35156), sumAllPays)
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35160), IIf(Me.IsEnabled = False, 0, 1))
                        ' Unlike the insert above, this one formats the optional date column when
                        ' it has a value and sends DBNull when it is null.
                        If Not IsDBNull(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35164))) Then
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(35168), DateFormatting.FormatDate(CStr(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35172))), False, True, True))
                        Else
                            .Parameters.AddWithValue(Resources2.StringTable.GetString2(35176), DBNull.Value)
                        End If
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35180), IIf(IsDBNull(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35184))) = True, DBNull.Value, CType(Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35188)), Integer)))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35192), IIf(grid.Item(10, i).Value = True, 1, 0))
                        .Parameters.AddWithValue(Resources2.StringTable.GetString2(35196), note)
                        .ExecuteNonQuery()
                    End With
                    sumSalary = 0
                    sumHasura = 0
                    sumKhotajes = 0
                    sumAyta = 0
                    sumSat = 0
                    sumTap = 0
                    sumBon = 0
                    total_pika = 0
                    sumAllPays = 0
                    sumSalPay = 0
                    ' After the flush, the group id for the next comparison is taken from the row
                    ' that closed the group.
                    lineGroupId = Me.ResultTable.Rows(i).Item(Resources2.StringTable.GetString2(35200))

                End If
            Next
            ' Reached only when every row has been processed without an exception.
            saved = True
        Catch myerror As Exception
            saved = False
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(35204), myerror.Message, "")
        Finally
            ' Runs on success and failure alike. Only this command's parameters are cleared; the
            ' shared AppState connection is left as it was.
            AddCmd.Parameters.Clear()
            AddCmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills three dictionaries, each keyed by an integer column of the query result, for callers
    ''' to read after this returns. On an error they keep whatever entries were added before it, and
    ''' the error is reported instead of thrown.
    ''' </summary>
    Public Sub LoadDailyRates(ByVal fromDate As Date,
                   ByVal toDate As Date, ByVal mode As Integer)
        Dim sqlText As String = ""
        Dim reader As SqlClient.SqlDataReader = Nothing
        Dim cmd As SqlClient.SqlCommand = Nothing
        Try
            ' Fresh instances replace any earlier contents, so entries never carry over from a
            ' previous call; the Clear calls on the new dictionaries have nothing to remove.
            Me.DayCodes = New Dictionary(Of Integer, String)
            Me.DayCodes.Clear()
            Me.DayLabels = New Dictionary(Of Integer, String)
            Me.DayLabels.Clear()
            Me.DayNotes = New Dictionary(Of Integer, String)
            Me.DayNotes.Clear()
            If DateFormatting.FormatDate(fromDate, False, True, True) = DateFormatting.FormatDate(toDate, False, True, True) Then
                toDate = DateAdd(DateInterval.Day, 1, toDate)
            End If
            ' Dates are compared as FormatDate text: a start on or before the reference date uses
            ' one query, and a later start uses the other. Both queries receive the reference
            ' date, the start date and the day after the reference date, in that order.
            If DateFormatting.FormatDate(fromDate, False, True, True) <= DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True) Then
                sqlText = Resources2.StringTable.GetString2(35208)
            Else
                sqlText = Resources2.StringTable.GetString2(35212)
            End If
            cmd = New SqlClient.SqlCommand
            With cmd
                .CommandText = sqlText
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(35216), DateFormatting.FormatDate(AppState.ReferenceDate, False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(35220), DateFormatting.FormatDate(fromDate, False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(35224), DateFormatting.FormatDate(AppState.ReferenceDate.AddDays(1), False, True, True))
                reader = .ExecuteReader
                If reader.HasRows = True Then
                    Do While reader.Read
                        ' Dictionary.Add throws on a repeated key, so a query that returns the
                        ' same key twice stops the load in the Catch with the earlier rows kept.
                        Me.DayCodes.Add(CType(reader.Item(Resources2.StringTable.GetString2(35228)), Integer), CType(reader.Item(Resources2.StringTable.GetString2(35232)), String))
                        Me.DayLabels.Add(CType(reader.Item(Resources2.StringTable.GetString2(35236)), Integer), CType(reader.Item(Resources2.StringTable.GetString2(35240)), String))
                        Me.DayNotes.Add(CType(reader.Item(Resources2.StringTable.GetString2(35244)), Integer), CType(reader.Item(Resources2.StringTable.GetString2(35248)), String))

                    Loop
                End If
            End With
        Catch myerror As Exception
            ' The SQL text is passed along so the report shows which of the two queries failed.
            AppState.HandleError(Me.Caption & Resources2.StringTable.GetString2(35252), myerror.Message, sqlText)
        Finally
            ' Closing the reader frees AppState.DbConnection for the next command run on it,
            ' whether or not the read succeeded.
            If reader IsNot Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If cmd IsNot Nothing Then
                cmd = Nothing
            End If
        End Try
    End Sub

End Class
