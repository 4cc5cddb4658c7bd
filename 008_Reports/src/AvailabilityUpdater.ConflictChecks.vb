' Runs availability and record checks against the shared connection in AppState.DbConnection,
' taking all SQL text and parameter names from ResourceStrings.StringTable by numeric key.
' FindConflictMessage loads two row sets for an item and runs count queries per row, returning the
' first catalog message whose count is positive. ConfirmProceed turns the status from
' CountConflicts into either a blocking dialog or a Yes/No prompt. The remaining methods read
' records, check for duplicates, and write two daily statements through ExecuteUpdate. Errors are
' mostly passed to AppState.HandleError and turned into a neutral return value instead of being
' rethrown.
Imports System.Data.SqlClient

Partial Public Class AvailabilityUpdater

    ''' <summary>
    ''' Returns "" when every count is zero, message 2424 with a check-specific fragment on the
    ''' first positive count, and "" again after any exception, so the return value alone does not
    ''' separate a failure from no conflict.
    ''' </summary>
    Public Function FindConflictMessage(ByVal itemId As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime) As String
        Dim table As DataTable = Nothing
        Dim adapter As SqlDataAdapter
        Dim parameters As Dictionary(Of String, String)
        Dim conflictCount As Integer
        Dim message As String = ""
        Dim sql As String = ""
        adapter = Nothing
        conflictCount = 0
        parameters = Nothing
        Try
            table = New DataTable()
            ' The item id is concatenated between two stored fragments; the rows of this first
            ' result set drive the first loop.
            sql = ResourceStrings.StringTable.GetString(29628) & CStr(itemId) & ResourceStrings.StringTable.GetString(29632)
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            ' Fill appends to whatever the table holds, so clearing first keeps only this query's
            ' rows.
            table.Clear()
            adapter.Fill(table)
            ' The adapter is dropped right after the fill so the Finally block finds it already
            ' Nothing on the normal path.
            adapter = Nothing
            ' Each row gets two count queries in a fixed order, and the method returns at the
            ' first positive count; an empty result set skips straight to the second row set.
            For rowIndex As Integer = 0 To table.Rows.Count - 1
                sql = ResourceStrings.StringTable.GetString(29636)
                parameters = New Dictionary(Of String, String)()
                ' All values travel as strings: plain dates go through FormatDate with the same
                ' three flags used across this file, and the row's own date and id columns come
                ' from the loaded row.
                parameters.Add(ResourceStrings.StringTable.GetString(29640), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29644), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29648))), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29652), DateFormatting.FormatDate(CStr(endDate), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29656), CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29660))))
                ' Ranges pair the row's date with startDate, and endDate with itself, so each
                ' check compares the row against the requested window.
                parameters.Add(ResourceStrings.StringTable.GetString(29664), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29668))), startDate))
                parameters.Add(ResourceStrings.StringTable.GetString(29672), DateFormatting.FormatDateRange(endDate, endDate))
                ' CInt on the returned text throws if it is empty or non-numeric; that lands in
                ' the Catch and yields "", unlike CountConflicts, which uses Val and gets 0.
                conflictCount = CInt(DatabaseModule.QueryStringWithParameters(sql, parameters))
                If conflictCount > 0 Then
                    message = MessageCatalog.GetMessage(2424, ResourceStrings.StringTable.GetString(29676))
                    Return message
                End If
                ' The second check for the same row reuses the same kinds of values in a different
                ' order for a different stored statement.
                sql = ResourceStrings.StringTable.GetString(29680)
                parameters = New Dictionary(Of String, String)()
                parameters.Add(ResourceStrings.StringTable.GetString(29684), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29688))), startDate))
                parameters.Add(ResourceStrings.StringTable.GetString(29692), DateFormatting.FormatDateRange(endDate, endDate))
                parameters.Add(ResourceStrings.StringTable.GetString(29696), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29700))), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29704), DateFormatting.FormatDate(CStr(endDate), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29708), CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29712))))
                conflictCount = CInt(DatabaseModule.QueryStringWithParameters(sql, parameters))
                If conflictCount > 0 Then
                    message = MessageCatalog.GetMessage(2424, ResourceStrings.StringTable.GetString(29716))
                    Return message
                End If
            Next
            ' A fresh table holds the second row set; the first set is no longer needed once its
            ' loop finishes without a conflict.
            table = New DataTable()
            sql = ResourceStrings.StringTable.GetString(29720) & CStr(itemId) & ResourceStrings.StringTable.GetString(29724)
            adapter = New SqlDataAdapter(sql, AppState.DbConnection)
            table.Clear()
            adapter.Fill(table)
            adapter = Nothing
            ' Same two-check pattern as the first loop, each check with its own message fragment
            ' so the caller can tell which one matched.
            For rowIndex As Integer = 0 To table.Rows.Count - 1
                sql = ResourceStrings.StringTable.GetString(29728)
                parameters = New Dictionary(Of String, String)()
                parameters.Add(ResourceStrings.StringTable.GetString(29732), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29736))), startDate))
                parameters.Add(ResourceStrings.StringTable.GetString(29740), DateFormatting.FormatDateRange(endDate, endDate))
                parameters.Add(ResourceStrings.StringTable.GetString(29744), CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29748))))
                parameters.Add(ResourceStrings.StringTable.GetString(29752), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29756))), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29760), DateFormatting.FormatDate(CStr(endDate), False, True, True))
                conflictCount = CInt(DatabaseModule.QueryStringWithParameters(sql, parameters))
                If conflictCount > 0 Then
                    message = MessageCatalog.GetMessage(2424, ResourceStrings.StringTable.GetString(29764))
                    Return message
                End If
                sql = ResourceStrings.StringTable.GetString(29768)
                parameters = New Dictionary(Of String, String)()
                parameters.Add(ResourceStrings.StringTable.GetString(29772), DateFormatting.FormatDate(CStr(AppState.ReferenceDate), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29776), CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29780))))
                parameters.Add(ResourceStrings.StringTable.GetString(29784), DateFormatting.FormatDate(CStr(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29788))), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29792), DateFormatting.FormatDate(CStr(endDate), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29796), DateFormatting.FormatDateRange(CDate(table.Rows(rowIndex)(ResourceStrings.StringTable.GetString(29800))), startDate))
                parameters.Add(ResourceStrings.StringTable.GetString(29804), DateFormatting.FormatDateRange(endDate, endDate))
                conflictCount = CInt(DatabaseModule.QueryStringWithParameters(sql, parameters))
                If conflictCount > 0 Then
                    message = MessageCatalog.GetMessage(2424, ResourceStrings.StringTable.GetString(29808))
                    Return message
                End If
            Next
            ' Reached only when no count was positive or both row sets were empty, so message is
            ' still "".
            Return message
        Catch ex As Exception
            ' Reported, then treated the same as no conflict.
            AppState.HandleError(ResourceStrings.StringTable.GetString(29812), ex.Message, "")
            Return ""
        Finally
            If adapter IsNot Nothing Then
                adapter = Nothing
            End If
            If table IsNot Nothing Then
                table = Nothing
            End If
            If parameters IsNot Nothing Then
                parameters = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Calls CountConflicts with otherId -1, so only the item-level query runs. Status 2 or 3 shows
    ''' a blocking dialog and returns False; 4 or 5 asks Yes/No with No preselected; any other
    ''' status returns True with no dialog. For example, status 3 shows the label from
    ''' LabelMap(itemId) and returns False, while status 5 followed by Yes returns True.
    ''' </summary>
    Public Function ConfirmProceed(ByVal itemId As Integer, ByVal checkDate As DateTime) As Boolean
        Dim isBlocked As Boolean
        Dim status As Integer
        Dim blockedLabel, message As String
        Dim warningLabel As String = ""
        blockedLabel = ""
        message = ""
        isBlocked = False
        Try
            ' CountConflicts returns 0 on its own errors, and 0 matches neither status pair, so a
            ' failed lookup lets the caller proceed.
            status = CountConflicts(itemId, -1, checkDate)
            If status = 4 Or status = 5 Then
                warningLabel = AppState.LabelMap(itemId)
            End If
            If status = 2 Or status = 3 Then
                isBlocked = True
                blockedLabel = AppState.LabelMap(itemId)
            End If
            ' The block test runs before the warning; the two status pairs do not overlap, so at
            ' most one dialog appears.
            If isBlocked Then
                message = String.Concat(ResourceStrings.StringTable.GetString(29816), blockedLabel, "")
                ' A stored marker inside the text is replaced by the application name.
                message = Replace(message, ResourceStrings.StringTable.GetString(29820), AppState.AppName)
                zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxIcon.Exclamation)
                Return False
            End If
            If warningLabel <> "" Then
                ' The warning text is built from stored fragments around the label and the
                ' AppState contact details.
                message = ResourceStrings.StringTable.GetString(29824) & warningLabel & ResourceStrings.StringTable.GetString(29828) & AppState.ContactAddress & ResourceStrings.StringTable.GetString(29832) & AppState.ContactPhone & ResourceStrings.StringTable.GetString(29836)
                message = Replace(message, ResourceStrings.StringTable.GetString(29840), AppState.AppName)
                ' Button2 makes No the default, and only an explicit No stops the caller; any
                ' other result falls through to True.
                If zaldetiaMsgBox.Show(message, AppState.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29844), ex.Message, "")
            ' An exception counts as not confirmed.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A positive otherId selects the three-parameter query that also binds otherId; zero or
    ''' negative selects the item-only query. checkDate.Date drops the time of day before
    ''' formatting. Val reads leading digits leniently, so "3abc" gives 3 and "" gives 0. Errors
    ''' also return 0.
    ''' </summary>
    Private Function CountConflicts(ByVal itemId As Integer, ByVal otherId As Integer, ByVal checkDate As DateTime) As Integer
        Dim parameters As Dictionary(Of String, String)
        Dim sql As String = ""
        Try
            parameters = New Dictionary(Of String, String)()
            If otherId > 0 Then
                sql = ResourceStrings.StringTable.GetString(29848)
                parameters.Add(ResourceStrings.StringTable.GetString(29852), DateFormatting.FormatDate(CStr(checkDate.Date), False, True, True))
                parameters.Add(ResourceStrings.StringTable.GetString(29856), CStr(itemId))
                parameters.Add(ResourceStrings.StringTable.GetString(29860), CStr(otherId))
                Return CInt(Val(DatabaseModule.ExecuteScalarString(sql, parameters)))
            End If
            sql = ResourceStrings.StringTable.GetString(29864)
            parameters.Add(ResourceStrings.StringTable.GetString(29868), DateFormatting.FormatDate(CStr(checkDate.Date), False, True, True))
            parameters.Add(ResourceStrings.StringTable.GetString(29872), CStr(itemId))
            Return CInt(Val(DatabaseModule.ExecuteScalarString(sql, parameters)))
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29876), ex.Message, "")
            Return 0
        Finally
            parameters = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks that a record exists and, when loadDetails is True, copies its first row into the
    ''' ByRef outputs. Both statements take their single parameter from the RecordId member.
    ''' Exceptions return False without being reported to HandleError, so they look the same as a
    ''' missing record.
    ''' </summary>
    Public Function TryLoadRecord(ByRef id As Integer, ByRef name As String, ByVal code As String, ByRef status As Integer, Optional ByVal loadDetails As Boolean = True) As Boolean
        Dim exists As Boolean
        Dim command As SqlCommand
        Dim reader As SqlDataReader
        Dim detailSql As String
        Dim existsSql As String = ""
        detailSql = ""
        command = Nothing
        reader = Nothing
        Try
            ' Set first so status reads 1 whenever details are skipped, the record is missing, or
            ' no row comes back.
            status = 1
            existsSql = ResourceStrings.StringTable.GetString(29880)
            ' The existence query and the detail query share the fragment from key 29880 and
            ' differ only in their surrounding prefix and suffix.
            detailSql = ResourceStrings.StringTable.GetString(29884) & existsSql & ResourceStrings.StringTable.GetString(29888)
            existsSql = ResourceStrings.StringTable.GetString(29892) & existsSql & ResourceStrings.StringTable.GetString(29896)
            command = New SqlCommand()
            With command
                .Parameters.Clear()
                .CommandText = existsSql
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(29900), RecordId)
                ' exists is True only when the scalar equals exactly 1; any other value, such as 2
                ' or 0, gives False.
                If .ExecuteScalar() = 1 Then
                    exists = True
                Else
                    exists = False
                End If
            End With
            ' With loadDetails False, only the existence result is returned, and id and name keep
            ' the values the caller passed in.
            If loadDetails Then
                If exists Then
                    With command
                        .Parameters.Clear()
                        .CommandText = detailSql
                        .Connection = AppState.DbConnection
                        .CommandType = CommandType.Text
                        .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(29904), RecordId)
                        reader = .ExecuteReader()
                    End With
                    ' Only the first row is read, even if several come back.
                    If reader.HasRows Then
                        reader.Read()
                        id = CInt(Val(reader(ResourceStrings.StringTable.GetString(29908))))
                        name = CStr(reader(ResourceStrings.StringTable.GetString(29912)))
                        code = CStr(reader(ResourceStrings.StringTable.GetString(29916)))
                        status = CInt(reader(ResourceStrings.StringTable.GetString(29920)))
                    End If
                    ' Closed here on the normal path so the shared connection is free for the next
                    ' command; the Finally block closes it if an exception came first.
                    reader.Close()
                End If
            End If
            Return exists
        Catch ex As Exception
            Return False
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' The item id is concatenated into the SQL. Val then CInt round the text to a whole number
    ''' before it is widened to Double, with halves going to the even neighbour: "12.5" gives 12 and
    ''' "13.5" gives 14. An empty result and an error both return 0.
    ''' </summary>
    Public Function ReadAmount(ByVal itemId As Integer) As Double
        Dim amount As Integer = 0
        Try
            Dim sql As String = ResourceStrings.StringTable.GetString(29924) & CStr(itemId) & ResourceStrings.StringTable.GetString(29928)
            amount = CInt(Val(DatabaseModule.QueryString(sql)))
            Return amount
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29932), ex.Message, "")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing without querying when itemId is zero or negative, and also returns Nothing
    ''' after an error, so callers must check for Nothing in both cases. The statement is built from
    ''' five stored fragments, with itemId bound as a parameter.
    ''' </summary>
    Public Function LoadRecordRows(ByVal itemId As Integer) As DataTable
        Dim adapter As SqlDataAdapter
        Dim table As DataTable
        Dim sql As String = ""
        adapter = Nothing
        table = Nothing
        Try
            If itemId <= 0 Then
                Return Nothing
            End If
            sql = ResourceStrings.StringTable.GetString(29936)
            sql &= ResourceStrings.StringTable.GetString(29940)
            sql &= ResourceStrings.StringTable.GetString(29944)
            sql &= ResourceStrings.StringTable.GetString(29948)
            sql &= ResourceStrings.StringTable.GetString(29952)
            adapter = New SqlDataAdapter()
            adapter.SelectCommand = New SqlCommand(sql, AppState.DbConnection)
            With adapter.SelectCommand
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(29956), itemId)
            End With
            table = New DataTable()
            table.Rows.Clear()
            adapter.Fill(table)
            ' The adapter is disposed once the table is filled; the returned table does not need
            ' it afterwards.
            adapter.Dispose()
            Return table
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29960), ex.Message, "")
            Return Nothing
        Finally
            ' Clearing table here does not affect the caller, because the Return value was already
            ' taken before Finally runs.
            adapter = Nothing
            table = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs two stored statements in order, both with the same code and formatted date.
    ''' ExecuteUpdate catches its own errors and returns False, and that result is not checked here,
    ''' so the second statement runs even if the first one failed. The catches here only see
    ''' exceptions raised outside ExecuteUpdate, such as during formatting or string lookup.
    ''' </summary>
    Private Sub SaveDailyEntries(ByVal code As String, ByVal entryDate As DateTime)
        Dim sql As String = ""
        Try
            sql = ResourceStrings.StringTable.GetString(29964)
            ExecuteUpdate(sql, DateFormatting.FormatDate(CStr(entryDate), False, True, True), code)
            sql = ResourceStrings.StringTable.GetString(29968)
            ExecuteUpdate(sql, DateFormatting.FormatDate(CStr(entryDate), False, True, True), code)
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29972), ex.Message, sql)
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29976), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds code first and then the date string under stored parameter names. It returns True
    ''' after ExecuteNonQuery whatever the number of affected rows. A SqlException is reported
    ''' together with the SQL text; any other exception is reported without it.
    ''' </summary>
    Private Function ExecuteUpdate(ByVal sql As String, ByVal dateValue As String, ByVal code As String) As Boolean
        Dim command As SqlCommand = Nothing
        Try
            command = New SqlCommand()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(29980), code)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(29984), dateValue)
                .ExecuteNonQuery()
            End With
            Return True
        Catch ex As SqlException
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29988), ex.Message, sql)
            Return False
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(29992), ex.Message, "")
            Return False
        Finally
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads the rows matching code and itemId, and returns False after showing message 359 as soon
    ''' as a row matches both itemId and name. An empty result returns True, and an exception also
    ''' returns False, the same as a duplicate.
    ''' </summary>
    Public Function CheckDuplicate(ByVal code As String, ByVal itemId As Integer, ByVal name As String, Optional ByVal excludeId As Integer = 0) As Boolean
        Dim command As SqlCommand
        Dim reader As SqlDataReader
        Dim sql As String = ""
        command = Nothing
        reader = Nothing
        Try
            sql = ResourceStrings.StringTable.GetString(29996)
            command = New SqlCommand()
            With command
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = sql
                .Parameters.Clear()
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(30000), code)
                .Parameters.AddWithValue(ResourceStrings.StringTable.GetString(30004), itemId)
                reader = .ExecuteReader()
                If reader.HasRows Then
                    While reader.Read()
                        ' Both columns must match in the same row; a row that matches only itemId
                        ' or only name is passed over.
                        If itemId = reader(ResourceStrings.StringTable.GetString(30008)) AndAlso name = reader(ResourceStrings.StringTable.GetString(30012)) Then
                            ' The dialog offers OK and Cancel, but False is returned whichever
                            ' button is pressed.
                            zaldetiaMsgBox.Show(MessageCatalog.GetMessage(359, ResourceStrings.StringTable.GetString(30016)), AppState.AppTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
                            Return False
                        End If
                    End While
                End If
            End With
            Return True
        Catch ex As Exception
            AppState.HandleError(_errorPrefix & ResourceStrings.StringTable.GetString(30020), ex.Message, sql)
            Return False
        Finally
            ' Closing the reader releases the shared connection for later commands, whether the
            ' method returned early or failed.
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If command IsNot Nothing Then
                command.Parameters.Clear()
                command = Nothing
            End If
        End Try
    End Function

End Class
