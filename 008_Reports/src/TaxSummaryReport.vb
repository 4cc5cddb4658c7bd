' Builds a tax summary report as a DataTable for a period, reading every input through
' SqlDataAdapter queries whose text and parameter names come from the string table. GetReport
' formats the dates into shared fields and then calls the loaders in order. The base transactions
' must load before BuildTemplate, because each of their rows adds a column. Resolutions, bank
' transactions, GL rows and final GL rows follow, and a fill routine then turns each final GL row
' into a report row. All state lives in class fields, and errors go to HandleError instead of
' being rethrown.
Imports System.Data.SqlClient
Imports Reports.DateFormatting
Imports Reports.AppState
Imports Resources2
Imports ELTETIX.Libraries
Public Class TaxSummaryReport
#Region "Class"
#Region "MEMBERS"
    ''' <summary>
    ''' Prefixes every HandleError message so logged errors identify this class; each catch block
    ''' appends its own string-table suffix.
    ''' </summary>
    Private moduleName As String = StringTable.GetString2(258996)
    ''' <summary>
    ''' The three date fields hold text produced by FormatDate in GetReport and are passed as
    ''' parameter values to the queries.
    ''' </summary>
    Private periodStart As String = ""
    Private periodEnd As String = ""
    Private refDate As String = ""
    ''' <summary>
    ''' Chooses the leading column in BuildTemplate and the fill routine in GetReport; only values 2
    ''' and 3 change the column layout.
    ''' </summary>
    Private reportType As Integer
    ''' <summary>
    ''' Both flags are only ever set to True by the loaders, never back to False.
    ''' </summary>
    Private hasResolutions As Boolean = False
    Private hasTransactions As Boolean = False
    Private reportTable As DataTable = Nothing
    ''' <summary>
    ''' Each row supplies one dynamic column name in BuildTemplate and one field id in
    ''' FillFieldAddOns, so row order sets column order.
    ''' </summary>
    Private transactions As DataTable        'TRANSACTIONS
    Private glRows As DataTable = Nothing        'GL ROWS
    ''' <summary>
    ''' Drives FillByType, which adds one report row per row here; FillBalances also filters it
    ''' through its DefaultView.
    ''' </summary>
    Private finalGlRows As DataTable = Nothing        'GL ROWS
    ''' <summary>
    ''' Amounts here are summed per field id into the dynamic columns by FillFieldAddOns.
    ''' </summary>
    Private bankTransactions As DataTable = Nothing        'PBANK TRANSACTIONS
    ''' <summary>
    ''' Keys present here make FillByType skip the field add-on amounts for that row.
    ''' </summary>
    Private resolutions As Dictionary(Of String, String)
#End Region
#Region "FUNCTIONS - LOADING"
    ''' <summary>
    ''' fetches resolved transactions, depending on the date
    ''' </summary>
    Public Sub LoadBaseRates()
        Dim str As String = ""
        Dim cmd As SqlDataAdapter = Nothing
        Try
            ' The command text is kept in str so the SqlException handler can log it alongside the
            ' message.
            str = StringTable.GetString2(259000)

            cmd = New SqlDataAdapter
            cmd.SelectCommand = New SqlCommand
            With cmd.SelectCommand
                ' Fill opens the shared DbConnection itself when it is closed and closes it again
                ' afterwards.
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = str
                .Parameters.Clear()
                ' Passes the tax type plus period start, period end and reference date; GL rows
                ' and resolutions use the same four values.
                .Parameters.AddWithValue(StringTable.GetString2(259004), ELTETIX.Libraries.Enumerations.gEnumTaxType.aftt_RPT)

                .Parameters.AddWithValue(StringTable.GetString2(259008), periodStart)
                .Parameters.AddWithValue(StringTable.GetString2(259012), periodEnd)
                .Parameters.AddWithValue(StringTable.GetString2(259016), refDate)
            End With

            ' A new table on each call means a repeated GetReport does not stack rows onto the
            ' previous result.
            transactions = New DataTable
            transactions.Rows.Clear()
            cmd.Fill(transactions)

            ' This flag decides in GetReport whether resolutions and bank transactions are loaded
            ' at all.
            If transactions.Rows.Count > 0 Then
                hasTransactions = True
            End If
        Catch sqlEx As SqlException
            ' Errors are not rethrown, so GetReport carries on with whatever this table holds; SQL
            ' errors also log the command text.
            HandleError(moduleName & StringTable.GetString2(259020), sqlEx.Message, str)
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259024), ex.Message, "")
        Finally
            If (Not (cmd Is Nothing)) Then cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' fetches the resolution bits - field ID and Resolved Value
    ''' </summary>
    Private Sub LoadResolutions()
        Dim str As String = ""
        Dim row As DataRow = Nothing
        Dim cmd As SqlDataAdapter = Nothing
        Dim dt As DataTable = Nothing
        Dim ctr As Integer
        Try
            str = StringTable.GetString2(259028)
            ' Recreated on each load so keys from an earlier report do not persist.
            resolutions = New Dictionary(Of String, String)

            resolutions.Clear()

            cmd = New SqlDataAdapter
            cmd.SelectCommand = New SqlCommand
            With cmd.SelectCommand
                .CommandType = CommandType.Text
                .CommandText = str
                .Connection = DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(259032), ELTETIX.Libraries.Enumerations.gEnumTaxType.aftt_RPT)
                .Parameters.AddWithValue(StringTable.GetString2(259036), periodStart)
                .Parameters.AddWithValue(StringTable.GetString2(259040), periodEnd)
                .Parameters.AddWithValue(StringTable.GetString2(259044), refDate)
            End With
            dt = New DataTable
            dt.Rows.Clear()
            cmd.Fill(dt)

            If (dt.Rows.Count > 0) Then

                For ctr = 0 To dt.Rows.Count - 1
                    row = dt.Rows(ctr)

                    ' Dictionary.Add raises on a duplicate key; the general catch then ends the
                    ' loop, keeping only the entries added before the duplicate.
                    resolutions.Add(row.Item(StringTable.GetString2(259048)), row.Item(StringTable.GetString2(259052)))
                    hasResolutions = True
                Next
            End If
        Catch sqlEx As SqlException
            HandleError(moduleName & StringTable.GetString2(259056), sqlEx.Message, str)
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259060), ex.Message, "")
        Finally
            If (Not (dt Is Nothing)) Then dt = Nothing
            If (Not (row Is Nothing)) Then row = Nothing
            If (Not (cmd Is Nothing)) Then cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads the rows that FillFieldAddOns filters by key, flag and field id to find each field's
    ''' frequency.
    ''' </summary>
    Private Sub LoadGlRows()
        Dim tr As String = ""
        Dim row As DataRow = Nothing
        Dim cmd As SqlDataAdapter = Nothing

        Try
            tr = StringTable.GetString2(259064)

            cmd = New SqlDataAdapter
            cmd.SelectCommand = New SqlCommand
            With cmd.SelectCommand
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = tr
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(259068), ELTETIX.Libraries.Enumerations.gEnumTaxType.aftt_RPT)
                .Parameters.AddWithValue(StringTable.GetString2(259072), periodStart)
                .Parameters.AddWithValue(StringTable.GetString2(259076), periodEnd)
                .Parameters.AddWithValue(StringTable.GetString2(259080), refDate)
            End With
            glRows = New DataTable
            glRows.Rows.Clear()
            cmd.Fill(glRows)
        Catch sqlEx As SqlException
            HandleError(moduleName & StringTable.GetString2(259084), sqlEx.Message, tr)
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259088), ex.Message, "")
        Finally
            If (Not (row Is Nothing)) Then row = Nothing
            If (Not (cmd Is Nothing)) Then cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Uses only the period bounds, without the tax type or reference date that the other queries
    ''' take.
    ''' </summary>
    Private Sub LoadFinalGlRows()      'FINAL GL ROWS
        Dim ss As String = ""
        Dim cmd As SqlDataAdapter = Nothing
        Try
            ss = StringTable.GetString2(259092)

            cmd = New SqlDataAdapter
            cmd.SelectCommand = New SqlCommand
            With cmd.SelectCommand
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = ss
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(259096), periodStart)
                .Parameters.AddWithValue(StringTable.GetString2(259100), periodEnd)
            End With
            finalGlRows = New DataTable
            finalGlRows.Rows.Clear()
            cmd.Fill(finalGlRows)
        Catch sqlEx As SqlException
            HandleError(moduleName & StringTable.GetString2(259104), sqlEx.Message, ss)
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259108), ex.Message, "")
        Finally
            If (Not (cmd Is Nothing)) Then cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Takes the period bounds and reference date but no tax type; the result is filtered per field
    ''' id in FillFieldAddOns.
    ''' </summary>
    Private Sub LoadBankTransactions()      'fetch the previous day's closing balance
        Dim tr As String = ""
        Dim row As DataRow = Nothing
        Dim cmd As SqlDataAdapter = Nothing

        Try
            tr = StringTable.GetString2(259112)

            cmd = New SqlDataAdapter
            cmd.SelectCommand = New SqlCommand
            With cmd.SelectCommand
                .Connection = DbConnection
                .CommandType = CommandType.Text
                .CommandText = tr
                .Parameters.Clear()
                .Parameters.AddWithValue(StringTable.GetString2(259116), periodStart)
                .Parameters.AddWithValue(StringTable.GetString2(259120), periodEnd)
                .Parameters.AddWithValue(StringTable.GetString2(259124), refDate)
            End With
            bankTransactions = New DataTable
            bankTransactions.Rows.Clear()
            cmd.Fill(bankTransactions)
        Catch sqlEx As SqlException
            HandleError(moduleName & StringTable.GetString2(259128), sqlEx.Message, tr)
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259132), ex.Message, "")
        Finally
            If (Not (row Is Nothing)) Then row = Nothing
            If (Not (cmd Is Nothing)) Then cmd = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Example: reportType 2 with three transaction rows gives 1 leading column, 3 fixed ones, 3
    ''' dynamic ones and 5 typed totals, 12 in all; type 1 gets no leading column, so 11.
    ''' </summary>
    Private Sub BuildTemplate()
        Dim AddOns As Integer = 0
        Try
            reportTable = New DataTable
            With reportTable.Columns
                .Clear()
                ' Column 0 is therefore the type or account column only for types 2 and 3, and
                ' ZeroRow leaves column 0 untouched.
                Select Case reportType
                    Case 2      '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> BY TYPE
                        .Add(StringTable.GetString2(259136))
                    Case 3      '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> BY ACCOUNT
                        .Add(StringTable.GetString2(259140))
                End Select
                .Add(StringTable.GetString2(259144))
                .Add(StringTable.GetString2(259148))
                ' Type.GetType resolves a type name read from the string table, so this column is
                ' typed rather than the default string.
                .Add(StringTable.GetString2(259152), Type.GetType(StringTable.GetString2(259156)))

                '--------------------- FIELD ADD ONS
                For AddOns = 0 To transactions.Rows.Count - 1
                    ' Names must match the text form of each field id, since FillFieldAddOns
                    ' writes to row.Item(fieldId); a duplicate name raises and the catch stops
                    ' adding the remaining columns.
                    .Add(transactions.Rows(AddOns).Item(StringTable.GetString2(259164)))
                Next
                ' These five typed totals always come after the dynamic field columns.
                .Add(StringTable.GetString2(259168), Type.GetType(StringTable.GetString2(259172)))   '>>>format: DEBIT
                .Add(StringTable.GetString2(259176), Type.GetType(StringTable.GetString2(259180)))   '>>>format: CREDIT
                .Add(StringTable.GetString2(259184), Type.GetType(StringTable.GetString2(259188)))   '>>>format: DEBIT >>>BALFWD
                .Add(StringTable.GetString2(259192), Type.GetType(StringTable.GetString2(259196)))   '>>>format: CREDIT >>> BALFWD
                .Add(StringTable.GetString2(259200), Type.GetType(StringTable.GetString2(259204)))   '>>>format: BALANCE EOD
            End With
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259208), ex.Message, "")
        End Try
    End Sub
#End Region
#Region "FUNCTIONS - MAIN"
    Public Function GetReport(ByVal cstart As String, ByVal cend As String, ByVal [ctype] As Integer) As DataTable
        Try
            periodStart = FormatDate(cstart, False, True, True)
            reportType = [ctype]
            periodEnd = FormatDate(cend, False, True, True)
            ' ReferenceDate is converted to text and formatted the same way as the period bounds
            ' so that all date parameters share one format.
            refDate = FormatDate(CStr(ReferenceDate), False, True, True)
            '>step 1:   fetch resolved base transactions
            LoadBaseRates()
            '>step 1.2: define template
            BuildTemplate()
            ' Resolutions and bank transactions are only needed by FillFieldAddOns, which
            ' FillByType calls only when transactions exist.
            If (hasTransactions) Then
                '>step 1.3: handle positive pay
                LoadResolutions()
                LoadBankTransactions()
            Else
                ' Without transactions the dictionary is still replaced with an empty one, so no
                ' keys from an earlier call remain.
                resolutions = New Dictionary(Of String, String)
                resolutions.Clear()
            End If
            '>step 1.5: fetch & fill base balances for the period
            LoadGlRows()
            '>step 2:   fetch final gl data -> rows/balances/lines
            LoadFinalGlRows()
            '>STEP 3:   populate template with daily folios
            Select Case reportType
                ' Only type 2 fills rows here; the template built above is returned in every case.
                Case 1      '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> TOTAL
                Case 2      '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> BY TYPE
                    FillByType()
                Case 3      '>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>> BY ACCOUNT
            End Select

            '>STEP 6:   eod. return
            Return reportTable
        Catch ex As Exception
            ' Only exceptions escaping the steps reach this point; failures inside the loaders are
            ' handled there, and a partly filled table is still returned.
            HandleError(moduleName & StringTable.GetString2(259212), ex.Message, "")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Walks finalGlRows.Rows directly rather than its DefaultView, so the filters FillBalances
    ''' sets on that view do not change this iteration.
    ''' </summary>
    Private Sub FillByType()
        Dim row As DataRow = Nothing
        Dim row2 As DataRow = Nothing
        Dim dttxday As Date

        Dim ctx As String = periodStart
        Dim cty As String = periodEnd

        Dim dt As DataTable = Nothing
        Dim dv As DataView = Nothing

        Dim ctr As Integer
        Try
            For ctr = 0 To finalGlRows.Rows.Count - 1
                row2 = finalGlRows.Rows(ctr)
                ' The value is normalized through FormatDate, converted with CDate, and .Date
                ' drops any time part before it is written back as text.
                dttxday = CDate(FormatDate(row2.Item(StringTable.GetString2(259216)), True, True, True)).Date
                '>step 1:   initialize
                row = reportTable.NewRow

                ' The key read here is used for the balance filter, the field add-on filters and
                ' the resolutions check.
                ctx = row2.Item(StringTable.GetString2(259220))
                '>step 2.1:  fill the base numbers
                ZeroRow(row)
                '>step 2.2:  determine balance bf
                '____________preset the previous balance
                '____________zero the current balances
                FillBalances(ctx, row, row2.Item(StringTable.GetString2(259224)))
                row.Item(StringTable.GetString2(259228)) = Format(dttxday, dateFormat)

                '>step 2.3:  fill the transaction day
                If (hasTransactions) Then
                    ' Rows whose key has a resolution keep the zero amounts ZeroRow set for the
                    ' field and frequency columns.
                    If (Not resolutions.ContainsKey(ctx)) Then
                        FillFieldAddOns(ctx, row, row2.Item(StringTable.GetString2(259232)))   'fill the field add on values
                    End If
                End If

                '>step 3:   add it to the table
                reportTable.Rows.Add(row)
            Next

        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259236), ex.Message, "")
        End Try
    End Sub
    ''' <summary>
    ''' Starts at index 1, leaving column 0 as DBNull; a column that rejects 0 raises, and the catch
    ''' stops the loop there.
    ''' </summary>
    Private Sub ZeroRow(ByRef row As DataRow)
        Dim ctr As Integer

        Try
            For ctr = 1 To reportTable.Columns.Count - 1
                row.Item(ctr) = 0
            Next

        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259240), ex.ToString, "")
        End Try
    End Sub
    ''' <summary>
    ''' Example: tn = 5 filters on the key and 5, while the default -1 or 0 filters on the key
    ''' alone; the filter stays set on finalGlRows' DefaultView after return.
    ''' </summary>
    Private Sub FillBalances(ByVal ctx As String, ByRef row As DataRow, Optional ByVal tn As Integer = -1)
        Dim dt As DataTable = Nothing
        Dim dv As DataView = Nothing
        Try
            dv = finalGlRows.DefaultView
            If (tn > 0) Then
                dv.RowFilter = StringTable.GetString2(259244) & ctx & StringTable.GetString2(259248) & tn & ""
            Else
                dv.RowFilter = StringTable.GetString2(259252) & ctx & StringTable.GetString2(259256)
            End If
            ' ToTable copies the filtered rows; the first row supplies three plain values and
            ' Compute aggregates across all matching rows.
            dt = dv.ToTable
            If (dt.Rows.Count > 0) Then
                row.Item(StringTable.GetString2(259260)) = dt.Rows(0).Item(StringTable.GetString2(259264))
                row.Item(StringTable.GetString2(259268)) = dt.Rows(0).Item(StringTable.GetString2(259272))
                row.Item(StringTable.GetString2(259276)) = dt.Rows(0).Item(StringTable.GetString2(259280))

                ' Each aggregate passes through Val and is stored as text in AmountFormat.
                row.Item(StringTable.GetString2(259284)) = Format(Val(dt.Compute(StringTable.GetString2(259288), "")), AmountFormat)  '>COUNTED neg_TOT
                row.Item(StringTable.GetString2(259292)) = Format(Val(dt.Compute(StringTable.GetString2(259296), "")), AmountFormat)  '>COUNTED neg_ERR
                row.Item(StringTable.GetString2(259300)) = Format(Val(dt.Compute(StringTable.GetString2(259304), "")), AmountFormat)  '>COUNTED pos_TOT
                row.Item(StringTable.GetString2(259308)) = Format(Val(dt.Compute(StringTable.GetString2(259312), "")), AmountFormat)  '>COUNTED pos_ERR

                ' Copies values already written to this row into two other columns, so it must
                ' stay after the assignments above.
                row.Item(StringTable.GetString2(259316)) = row.Item(StringTable.GetString2(259320))
                row.Item(StringTable.GetString2(259324)) = row.Item(StringTable.GetString2(259328))
            End If
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259332), ex.Message, "")
        Finally
            If Not dt Is Nothing Then dt = Nothing
            If Not dv Is Nothing Then dv = Nothing
        End Try
    End Sub
    Private Sub FillFieldAddOns(ByVal ctx As String, ByRef row As DataRow, Optional ByVal tn As Integer = -1)
        Dim bt As String = ""
        Dim fieldId As Integer = 0
        Dim ctr As Integer
        Dim dt As DataTable = Nothing
        Dim dv2 As DataView = Nothing
        Dim dv3 As DataView = Nothing


        Try
            dv2 = New DataView
            If (tn > 0) Then
                ' bt is a partial filter for bankTransactions, with or without tn, that the loop
                ' below completes with each field id.
                bt = StringTable.GetString2(259336) & ctx & StringTable.GetString2(259340) & tn & ""
            Else
                bt = StringTable.GetString2(259344) & ctx & StringTable.GetString2(259348)
            End If
            ' Both views are the tables' shared DefaultView, so each filter is cleared after use
            ' to leave later readers seeing every row.
            dv2 = glRows.DefaultView
            dv3 = bankTransactions.DefaultView
            '--do the no-fields
            dv2.RowFilter = StringTable.GetString2(259352) & 0 & StringTable.GetString2(259356) & ctx & StringTable.GetString2(259360)
            If (dv2.Count > 0) Then
                row.Item(StringTable.GetString2(259364)) = 0
                row.Item(StringTable.GetString2(259368)) = 0
            End If
            dv2.RowFilter = ""
            dv2.RowFilter = StringTable.GetString2(259372) & 1 & StringTable.GetString2(259376) & ctx & StringTable.GetString2(259380)
            If (dv2.Count > 0) Then
                row.Item(StringTable.GetString2(259384)) = 0
                row.Item(StringTable.GetString2(259388)) = 0
            End If
            dv2.RowFilter = ""

            For ctr = 0 To transactions.Rows.Count - 1
                ' Field ids come from the same transactions rows that named the dynamic columns,
                ' so each id has a matching column.
                fieldId = transactions.Rows(ctr).Item(StringTable.GetString2(259392))
                dv3.RowFilter = bt & StringTable.GetString2(259396) & fieldId
                dv2.RowFilter = StringTable.GetString2(259400) & ctx & StringTable.GetString2(259404) & fieldId
                dt = dv3.ToTable
                If (dt.Rows.Count > 0) Then
                    ' Sums the bank amounts for this field; with no matching rows the column keeps
                    ' ZeroRow's 0, which then adds nothing to the totals below.
                    row.Item("" & fieldId & "") = Format(Val(dt.Compute(StringTable.GetString2(259408), "")), AmountFormat) '$POS, $NEG
                End If
                If (dv2.Count > 0) Then
                    ' Only the first matching GL row's frequency counts: weekly Monday adds to one
                    ' running total and weekly Friday to another. Example: a total of 100.00 plus
                    ' a field value of 25.50 gives 125.5, formatted with AmountFormat.
                    If dv2.Item(0).Item(StringTable.GetString2(259412)) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.aftf_WEEKLY_MONDAY Then
                        row.Item(StringTable.GetString2(259416)) = Format(Val(row.Item(StringTable.GetString2(259420))) + Val(row.Item("" & fieldId & "")), AmountFormat)
                    ElseIf dv2.Item(0).Item(StringTable.GetString2(259424)) = ELTETIX.Libraries.Enumerations.gEnumTaxFrequency.aftf_WEEKLY_FRIDAY Then
                        row.Item(StringTable.GetString2(259428)) = Format(Val(row.Item(StringTable.GetString2(259432))) + Val(row.Item("" & fieldId & "")), AmountFormat)
                    End If
                End If
                ' Filters are cleared on each pass so the next field id starts from the full
                ' tables.
                dv2.RowFilter = ""
                dv3.RowFilter = ""
            Next
        Catch ex As Exception
            HandleError(moduleName & StringTable.GetString2(259436), ex.ToString, "")
        Finally
            If (Not (dv2 Is Nothing)) Then dv2 = Nothing
            If (Not (dv3 Is Nothing)) Then dv3 = Nothing
        End Try
    End Sub
#End Region

#End Region
End Class
