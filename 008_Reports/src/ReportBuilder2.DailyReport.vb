' Builds a day-by-day transaction table for a date range and reshapes a source table into a fixed
' report layout. BuildDailyReport runs one parameterized query through the shared AppState adapter
' and connection. It then walks the range one day at a time, filtering that single result and
' copying matching rows into a nineteen-column table. It can add a second, negated row per source
' row and looks up gateway data through ASIPG for rows with a positive gateway value, while
' running totals accumulate in the studentBalances field. FormatReportRows maps each source row
' into eleven columns chosen by a numeric type code. Both methods log failures through
' AppState.HandleError and return Nothing.
Imports System.Data.SqlClient
Imports ZALDETIAPaymentGateway

Partial Public Class ReportBuilder2

    ''' <summary>
    ''' Running totals keyed by the account label from AppState.GetObjectLabel, plus suffixed keys
    ''' for a second total per account. Each stored value passes through Format with
    ''' AppState.AmountFormat and is converted back to Double on assignment. A new dictionary
    ''' replaces it on every BuildDailyReport call, so totals never carry over between runs, but a
    ''' failed run leaves its partial totals here.
    ''' </summary>
    Private studentBalances As Dictionary(Of String, Double)

    ''' <summary>
    ''' Returns the filled transaction table, or Nothing after logging if anything inside the Try
    ''' throws. The ASIPG object is constructed before the Try, so an exception from its constructor
    ''' reaches the caller instead of HandleError.
    ''' </summary>
    Public Function BuildDailyReport(startDate As DateTime, endDate As DateTime) As DataTable
        Dim eError As Exception
        ' Starts as Nothing, and the same variable is passed to every GetPaymentID call in the
        ' run.
        Dim anPaymentID As Integer?
        Dim gobjSqlCommand As SqlCommand
        Dim gobjSqlDataReader As SqlDataReader
        Dim objPGPaymentID As ASIPG.PaymentIDResponse
        Dim objPG As ASIPG
        Dim objDataView As DataView
        Dim odtTemp, odtTransactions As DataTable
        Dim LastStudentID As String
        Dim odrNewRow As DataRow
        Dim dt As DateTime
        Dim sSQL As String = ""

        ' Instantiate payment gateway utility class.
        objPG = New ASIPG(AppState.PaymentsMerchantAccount, AppState.ServerName,
                      AppState.InstanceName,
                      AppState.DatabaseNameAsipg,
                      AppState.DatabaseUser,
                      AppState.DatabasePassword, AppSettings.ShowParameters,
                      AppState.InitStep)
        ' Reassigned for every filtered row before any use, so this empty value is only the
        ' starting state.
        LastStudentID = ""
        Try
            ' Get the SQL string required to build the report.
            sSQL = Resources2.StringTable.GetString2(265308)
            sSQL = sSQL + Resources2.StringTable.GetString2(265312)
            sSQL = sSQL + Resources2.StringTable.GetString2(265316)
            sSQL = sSQL + Resources2.StringTable.GetString2(265320)
            sSQL = sSQL + Resources2.StringTable.GetString2(265324)
            sSQL = sSQL + Resources2.StringTable.GetString2(265328)
            sSQL = sSQL + Resources2.StringTable.GetString2(265332)
            sSQL = sSQL + Resources2.StringTable.GetString2(265336)
            sSQL = sSQL + Resources2.StringTable.GetString2(265340)
            sSQL = sSQL + Resources2.StringTable.GetString2(265344)
            sSQL = sSQL + Resources2.StringTable.GetString2(265348)
            sSQL = sSQL + Resources2.StringTable.GetString2(265352)
            ' Columns.Add with only a name creates String columns. Every name assigned to a row
            ' below must match one of these nineteen, or DataRow.Item throws and the method
            ' returns Nothing.
            odtTransactions = New DataTable
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265356))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265360))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265364))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265368))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265372))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265376))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265380))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265384))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265388))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265392))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265396))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265400))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265404))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265408))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265412))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265416))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265420))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265424))
            odtTransactions.Columns.Add(Resources2.StringTable.GetString2(265428))
            ' Receives every row for the whole range in one fill; the day loop below only filters
            ' this table and never queries again.
            odtTemp = New DataTable
            ' Prepare the query for the date range.
            AppState.SqlAdapter = New SqlDataAdapter(sSQL, AppState.DbConnection)
            With AppState.SqlAdapter.SelectCommand
                .Parameters.Clear()
                .CommandType = CommandType.Text
                .CommandText = sSQL
                ' Both bounds are sent as the strings FormatDate returns, not as DateTime values.
                ' CStr first renders each DateTime in the current culture's format before
                ' FormatDate reformats it.
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(265432), DateFormatting.FormatDate(CStr(startDate), False, True, True))
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(265436), DateFormatting.FormatDate(CStr(endDate), False, True, True))
            End With
            ' Fill the data table.
            AppState.SqlAdapter.Fill(odtTemp)
            ' Instantiate the dictionary to hold the amount of each student.
            studentBalances = New Dictionary(Of String, Double)
            studentBalances.Clear()
            ' Loop from the start date to the end date to build the information for each transaction.
            dt = startDate.Date
            ' Compares dates only, so times on startDate and endDate are ignored and both end days
            ' are included. For example, a start on the 3rd at 18:00 and an end on the 5th at
            ' 01:00 make three passes. If endDate falls before startDate, no pass runs and a table
            ' with columns but no rows is returned.
            Do While (dt.Date <= endDate.Date)
                ' Filter the rows for each day.
                objDataView = odtTemp.DefaultView
                ' DefaultView is the same view object on every pass, so this assignment replaces
                ' the previous day's filter. The filter embeds two formatted copies of the current
                ' day between resource fragments.
                objDataView.RowFilter = Resources2.StringTable.GetString2(265440) & DateFormatting.FormatDate(CStr(dt), False, True, True) & Resources2.StringTable.GetString2(265444) & DateFormatting.FormatDate(CStr(dt), False, True, True) & Resources2.StringTable.GetString2(265448)

                For iCntr As Integer = 0 To objDataView.Count - 1
                    ' The account key is the string form of the label for the row's integer id.
                    ' CType throws on a DBNull id, which ends the whole report in the Catch.
                    LastStudentID = CStr(AppState.GetObjectLabel(CType(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265452)), Integer)))

                    ' An account's balance starts at 0 the first time it is seen. The suffixed
                    ' key is created if that first row has the pgSchoolIn category, or else
                    ' at 0 by the first suffixed branch below that needs it.
                    If Not studentBalances.ContainsKey(LastStudentID) Then
                        studentBalances.Add(LastStudentID, 0)
                        ' Add check-in data.
                        If objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265456)) = ELTETIX.Libraries.Enumerations.gEnumPaymentCategorys.pgSchoolIn Then studentBalances.Add(LastStudentID & Resources2.StringTable.GetString2(265460), 0)
                    End If
                    ' A primary row is emitted only when this date column falls on the current
                    ' day. A row the filter keeps for another reason adds nothing here, but can
                    ' still add the negated row in the second block.
                    If CType(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265464)), Date).Date = dt.Date Then
                        ' Instantiate new row to add to the table.
                        odrNewRow = odtTransactions.NewRow
                        ' Build rows for each transaction.
                        odrNewRow.Item(Resources2.StringTable.GetString2(265468)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265472))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265476)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265480))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265484)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265488))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265492)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265496))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265500)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265504))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265508)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265512))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265516)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265520))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265524)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265528))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265532)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265536))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265540)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265544))
                        ' Get the payment ID.
                        If Val(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265548))) > 0 Then
                            ' CInt on the Val result rounds halves to even, so 12.5 becomes 12 and
                            ' 13.5 becomes 14. The gateway is called once per qualifying row, so
                            ' busy days make many calls.
                            objPGPaymentID = objPG.GetPaymentID(CInt(Val(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265552)))), anPaymentID)
                            odrNewRow.Item(Resources2.StringTable.GetString2(265556)) = objPGPaymentID.AuthenticationCode
                            ' IIf evaluates both arguments, which is harmless here because neither
                            ' has side effects; a missing card number is stored as an empty
                            ' string.
                            odrNewRow.Item(Resources2.StringTable.GetString2(265560)) = IIf(IsNothing(objPGPaymentID.CardNumber), "", objPGPaymentID.CardNumber)
                        Else
                            odrNewRow.Item(Resources2.StringTable.GetString2(265564)) = ""
                        End If
                        ' Calculate the debit/credit amount.
                        odrNewRow.Item(Resources2.StringTable.GetString2(265568)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265572))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265576)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265580))
                        odrNewRow.Item(Resources2.StringTable.GetString2(265584)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265588))
                        ' This is a late-bound comparison against the String column, so a stored
                        ' "1" equals 1. Rows flagged 1 add to the suffixed total, and all other
                        ' rows add to the account's plain total.
                        If odrNewRow.Item(Resources2.StringTable.GetString2(265592)) = 1 Then
                            ' Creates the suffixed total at 0 when the account's first row did not
                            ' already create it.
                            If Not studentBalances.ContainsKey(LastStudentID & Resources2.StringTable.GetString2(265600)) Then studentBalances.Add(LastStudentID & Resources2.StringTable.GetString2(265600), 0)
                            ' The sum goes through Format, which returns a string that is
                            ' converted back to Double on assignment, so each step rounds to
                            ' AppState.AmountFormat. With a two-decimal format, 0 plus 1.234 is
                            ' stored as 1.23.
                            studentBalances(LastStudentID & Resources2.StringTable.GetString2(265596)) = Format(studentBalances(LastStudentID & Resources2.StringTable.GetString2(265600)) _
                                                                  + Val(odrNewRow.Item(Resources2.StringTable.GetString2(265604))), AppState.AmountFormat)
                        Else
                            ' The plain key always exists at this point because it was added for
                            ' this account when the account was first seen.
                            studentBalances(LastStudentID) = Format(studentBalances(LastStudentID) + Val(odrNewRow.Item(Resources2.StringTable.GetString2(265608))), AppState.AmountFormat)
                        End If
                        odtTransactions.Rows.Add(odrNewRow)
                    End If
                    ' The second block runs only when this column holds a value; a DBNull there
                    ' skips the negated row entirely.
                    If Not IsDBNull(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265612))) Then
                        ' Because this uses And rather than AndAlso, the date CType runs even when
                        ' the flag is False, and a DBNull date then throws into the Catch.
                        If objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265616)) = True _
                            And CType(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265620)), Date).Date = dt.Date Then
                            odrNewRow = odtTransactions.NewRow
                            ' Build rows for each transaction.
                            odrNewRow.Item(Resources2.StringTable.GetString2(265624)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265628))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265632)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265636))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265640)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265644))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265648)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265652))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265656)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265660))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265664)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265668))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265672)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265676))
                            ' The amount is negated on copy. A source value of 25 is stored as -25
                            ' in this row.
                            odrNewRow.Item(Resources2.StringTable.GetString2(265680)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265684)) * -1
                            odrNewRow.Item(Resources2.StringTable.GetString2(265688)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265692))
                            ' Get the payment ID.
                            If Val(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265696))) > 0 Then
                                objPGPaymentID = objPG.GetPaymentID(CInt(Val(objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265700)))), anPaymentID)
                                odrNewRow.Item(Resources2.StringTable.GetString2(265704)) = objPGPaymentID.AuthenticationCode
                                odrNewRow.Item(Resources2.StringTable.GetString2(265708)) = IIf(IsNothing(objPGPaymentID.CardNumber), "", objPGPaymentID.CardNumber)
                            Else
                                odrNewRow.Item(Resources2.StringTable.GetString2(265712)) = ""
                            End If
                            ' Calculate the debit/credit amount.
                            odrNewRow.Item(Resources2.StringTable.GetString2(265716)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265720))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265724)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265728))
                            odrNewRow.Item(Resources2.StringTable.GetString2(265732)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265736))
                            ' Appends a resource suffix to the copied text, so this second row's
                            ' text differs from the primary row's.
                            odrNewRow.Item(Resources2.StringTable.GetString2(265740)) = objDataView.Item(iCntr).Item(Resources2.StringTable.GetString2(265744)) & Resources2.StringTable.GetString2(265748)
                            ' Splits between the suffixed total and the plain total by the same
                            ' rule as the primary row.
                            If odrNewRow.Item(Resources2.StringTable.GetString2(265752)) = 1 Then
                                If Not studentBalances.ContainsKey(LastStudentID & Resources2.StringTable.GetString2(265760)) Then studentBalances.Add(LastStudentID & Resources2.StringTable.GetString2(265760), 0)
                                studentBalances(LastStudentID & Resources2.StringTable.GetString2(265756)) = Format(studentBalances(LastStudentID & Resources2.StringTable.GetString2(265760)) _
                                                                      + Val(odrNewRow.Item(Resources2.StringTable.GetString2(265764))), AppState.AmountFormat)
                            Else
                                studentBalances(LastStudentID) = Format(studentBalances(LastStudentID) + Val(odrNewRow.Item(Resources2.StringTable.GetString2(265768))), AppState.AmountFormat)
                            End If
                            odtTransactions.Rows.Add(odrNewRow)
                        End If
                    End If
                Next
                ' Moves to the next calendar day; the loop ends after the day equal to
                ' endDate.Date has been processed.
                dt = dt.AddDays(1)
            Loop

            ' Return the data table.
            BuildDailyReport = odtTransactions
        Catch eError
            ' Record the error.
            AppState.HandleError(Resources2.StringTable.GetString2(265772), eError.Message, "")
            ' Callers must check for Nothing, since no exception escapes from inside the Try.
            Return Nothing
        Finally
            ' Clear object variables.
            objPGPaymentID = Nothing
            gobjSqlDataReader = Nothing
            gobjSqlCommand = Nothing
            odrNewRow = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies every source row into an eleven-column report table, leaving the source unchanged.
    ''' The labels dictionary is passed ByRef, but this method only reads it. A source value missing
    ''' from labels throws KeyNotFoundException, which the Catch turns into a logged error and a
    ''' Nothing return.
    ''' </summary>
    Public Function FormatReportRows(sourceTable As DataTable, ByRef labels As Dictionary(Of String, String)) As DataTable
        Dim odtNewReport As DataTable
        Dim i As Integer
        Dim eError As Exception
        Dim odrNewRow As DataRow
        Dim iType As Double

        Try
            ' Add the report columns.
            odtNewReport = New DataTable
            ' Columns added by name default to String, so numeric values assigned below, such as
            ' Val results and the 0/1 flags, are stored as their string forms.
            With odtNewReport.Columns
                .Add(Resources2.StringTable.GetString2(265776))
                .Add(Resources2.StringTable.GetString2(265780))
                .Add(Resources2.StringTable.GetString2(265784))
                .Add(Resources2.StringTable.GetString2(265788))
                .Add(Resources2.StringTable.GetString2(265792))
                .Add(Resources2.StringTable.GetString2(265796))
                .Add(Resources2.StringTable.GetString2(265800))
                .Add(Resources2.StringTable.GetString2(265804))
                .Add(Resources2.StringTable.GetString2(265808))
                .Add(Resources2.StringTable.GetString2(265812))
                .Add(Resources2.StringTable.GetString2(265816))
            End With
            ' Loop through the source table to add each row into the report table.
            For i = 0 To sourceTable.Rows.Count - 1
                ' Add a new row to the report table.
                odrNewRow = odtNewReport.NewRow
                ' These five columns are copied as they are, with no conversion.
                odrNewRow.Item(Resources2.StringTable.GetString2(265820)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265824))
                odrNewRow.Item(Resources2.StringTable.GetString2(265828)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265832))
                odrNewRow.Item(Resources2.StringTable.GetString2(265836)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265840))
                odrNewRow.Item(Resources2.StringTable.GetString2(265844)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265848))
                odrNewRow.Item(Resources2.StringTable.GetString2(265852)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265856))
                ' A DBNull date is carried over unchanged. Any other value is turned into a
                ' culture-formatted string and then reformatted by FormatDate.
                If IsDBNull(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265860))) Then
                    odrNewRow.Item(Resources2.StringTable.GetString2(265864)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265868))
                Else
                    odrNewRow.Item(Resources2.StringTable.GetString2(265872)) = DateFormatting.FormatDate(CType(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265876)), String), True, False, True)
                End If
                If IsDBNull(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265880))) Then
                    odrNewRow.Item(Resources2.StringTable.GetString2(265884)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265888))
                Else
                    odrNewRow.Item(Resources2.StringTable.GetString2(265892)) = DateFormatting.FormatDate(CType(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265896)), String), True, False, True)
                End If
                odrNewRow.Item(Resources2.StringTable.GetString2(265900)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265904))
                odrNewRow.Item(Resources2.StringTable.GetString2(265908)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265912))
                ' Every row starts with this column at 0 before the type checks below.
                odrNewRow.Item(Resources2.StringTable.GetString2(265916)) = 0
                ' Val turns empty or non-numeric type text into 0, which takes this branch but
                ' matches no Case, so only the columns already set are filled. For example, a type
                ' of 12 goes to the Else branch, while 1.5 matches no Case because iType is a
                ' Double.
                If Val(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265920))) <= 9 Then
                    iType = Val(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265924)))
                    Select Case iType
                        Case 1
                            odrNewRow.Item(Resources2.StringTable.GetString2(265928)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265932))
                        Case 2
                            odrNewRow.Item(Resources2.StringTable.GetString2(265936)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265940))
                        Case 3
                            ' Or evaluates both comparisons. A value of 0 or 2 uses the label
                            ' alone, while 1 uses the label plus a suffix, the amount and a flag;
                            ' any other value sets neither, and only the masked suffix below may
                            ' be appended.
                            If sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265944)) = 0 _
                            Or sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265948)) = 2 Then
                                odrNewRow.Item(Resources2.StringTable.GetString2(265952)) = labels.Item(CType(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265956)), String))
                            ElseIf sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265960)) = 1 Then
                                ' The label lookup uses the source value as a string key, and the
                                ' resource suffix is appended to the label text.
                                odrNewRow.Item(Resources2.StringTable.GetString2(265964)) = labels.Item(CType(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265968)), String)) + Resources2.StringTable.GetString2(265972)
                                odrNewRow.Item(Resources2.StringTable.GetString2(265976)) = Val(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265980)))
                                odrNewRow.Item(Resources2.StringTable.GetString2(265984)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(265988)) & Resources2.StringTable.GetString2(265992)
                                odrNewRow.Item(Resources2.StringTable.GetString2(265996)) = 1
                            End If
                            ' Appends a prefix and the MaskText result when the source text is
                            ' non-empty. IIf evaluates both arguments, so MaskText runs even for
                            ' empty text and its result is discarded.
                            odrNewRow.Item(Resources2.StringTable.GetString2(266000)) = odrNewRow.Item(Resources2.StringTable.GetString2(266004)) _
                                & IIf(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266008)) <> "", Resources2.StringTable.GetString2(266012) + SalesHelpers.MaskText(CType(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266016)), String), True, False), "")
                        Case 5
                            odrNewRow.Item(Resources2.StringTable.GetString2(266020)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266024))
                            ' Val converts the amount, so non-numeric text is stored as 0.
                            odrNewRow.Item(Resources2.StringTable.GetString2(266028)) = Val(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266032)))
                        Case 4
                            odrNewRow.Item(Resources2.StringTable.GetString2(266036)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266040))
                            ' Negates the amount for this type, so "40" is stored as -40.
                            odrNewRow.Item(Resources2.StringTable.GetString2(266044)) = Val(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266048))) * -1
                        Case 6
                            odrNewRow.Item(Resources2.StringTable.GetString2(266052)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266056))
                            odrNewRow.Item(Resources2.StringTable.GetString2(266060)) = Val(sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266064)))
                    End Select
                Else
                    ' For types above 9, a flag of 1 appends suffixes to two columns and sets a
                    ' column to 1. Any other flag copies a single column.
                    If sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266068)) = 1 Then
                        odrNewRow.Item(Resources2.StringTable.GetString2(266072)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266076)) & Resources2.StringTable.GetString2(266080)
                        odrNewRow.Item(Resources2.StringTable.GetString2(266084)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266088)) & Resources2.StringTable.GetString2(266092)
                        odrNewRow.Item(Resources2.StringTable.GetString2(266096)) = 1
                    Else
                        odrNewRow.Item(Resources2.StringTable.GetString2(266100)) = sourceTable.Rows(i).Item(Resources2.StringTable.GetString2(266104))
                    End If
                End If
                ' Each source row yields exactly one report row, in source order.
                odtNewReport.Rows.Add(odrNewRow)
            Next
            ' Return the table.
            Return odtNewReport

        Catch eError
            ' Logs the failure message; the partly built table is discarded and Nothing is
            ' returned.
            Call AppState.HandleError(Resources2.StringTable.GetString2(266108), eError.Message, "")
            Return Nothing
        End Try
    End Function

End Class
