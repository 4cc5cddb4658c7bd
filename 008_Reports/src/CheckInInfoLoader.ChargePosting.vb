' Writes log rows, saves and removes records, reads rate and charge figures, and posts charge rows
' for a check-in. Every statement runs over AppState.DbConnection, with its text taken from
' Resources2.StringTable by index. The log writers, LoadRoomRate and the read in PostChargeSummary
' splice values into the command text; the other methods bind values as parameters. LoadRoomRate
' returns its results through ByRef arguments, while LoadChargeTotals and LoadGuestName fill class
' fields that other members read. PostChargeRecords and PostChargeSummary read a set of rows, call
' SalesEntry.BuildSchedule for each one and write one row per row read. Each method catches
' exceptions from its body and reports them to AppState.HandleError with _logPrefix.
Imports System.Data.SqlClient

Partial Public Class CheckInInfoLoader

    ''' <summary>
    ''' Builds one command string from string-table pieces around Narration and Duration and runs it
    ''' through DatabaseModule.ExecuteCommand. TypeId 1 and 4 share the same pieces, and 2 and 3
    ''' each have their own. TypeId 0 uses a two-piece form without Duration. Any other TypeId
    ''' leaves Message empty, so nothing is executed.
    ''' </summary>
    Public Sub WriteLogEntry(ByVal TypeId As Integer, ByVal Duration As Integer, ByVal Narration As String)
        Dim Message As String = ""
        Try
            ' Single quotes are doubled because Narration is spliced straight into the command
            ' text; for example it's becomes it''s, so the quote does not end a string literal
            ' early.
            Narration = Replace(Narration, "'", "''")
            If TypeId = 1 Or TypeId = 4 Then
                Message = Resources2.StringTable.GetString2(92176) & Narration & Resources2.StringTable.GetString2(92180) & Duration & Resources2.StringTable.GetString2(92184)
            ElseIf TypeId = 2 Then
                Message = Resources2.StringTable.GetString2(92188) & Narration & Resources2.StringTable.GetString2(92192) & Duration & Resources2.StringTable.GetString2(92196)
            ElseIf TypeId = 3 Then
                Message = Resources2.StringTable.GetString2(92200) & Narration & Resources2.StringTable.GetString2(92204) & Duration & Resources2.StringTable.GetString2(92208)
            ElseIf TypeId = 0 Then
                Message = Resources2.StringTable.GetString2(92212) & Narration & Resources2.StringTable.GetString2(92216)
            End If

            ' Catches the unmatched TypeId case, where Message is still the empty string it
            ' started as.
            If Message <> "" Then
                DatabaseModule.ExecuteCommand(Message)
            End If
        Catch ex As Exception
            ' The failure is reported and swallowed, so the caller gets no sign that the row was
            ' not written.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92220), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as WriteLogEntry with a different set of string-table pieces.
    ''' TypeId 0 has no branch here, so only 1, 2, 3 and 4 produce a command.
    ''' </summary>
    Public Sub WriteStatusLog(ByVal TypeId As Integer, ByVal Duration As Integer, ByVal Narration As String)
        Dim Message As String = ""
        Try
            ' The same quote doubling as in WriteLogEntry, needed because Narration is
            ' concatenated into the command text.
            Narration = Replace(Narration, "'", "''")
            If TypeId = 1 Or TypeId = 4 Then
                Message = Resources2.StringTable.GetString2(92224) & Narration & Resources2.StringTable.GetString2(92228) & Duration & Resources2.StringTable.GetString2(92232)
            ElseIf TypeId = 2 Then
                Message = Resources2.StringTable.GetString2(92236) & Narration & Resources2.StringTable.GetString2(92240) & Duration & Resources2.StringTable.GetString2(92244)
            ElseIf TypeId = 3 Then
                Message = Resources2.StringTable.GetString2(92248) & Narration & Resources2.StringTable.GetString2(92252) & Duration & Resources2.StringTable.GetString2(92256)
            End If

            If Message <> "" Then
                DatabaseModule.ExecuteCommand(Message)
            End If
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92260), ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one string-table statement with recordId bound as a parameter, so the id is not spliced
    ''' into the text and needs no quote escaping.
    ''' </summary>
    Public Sub SaveRecord(ByVal recordId As String)
        Dim Message As String = ""
        Dim query As SqlCommand = Nothing
        Try
            Message = Resources2.StringTable.GetString2(92264)
            query = New SqlCommand
            With query
                .CommandText = Message
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92268), recordId)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            ' Errors are only reported, so callers cannot tell whether the statement ran.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92272), ex.Message, "")
        Finally
            ' The command is created inside the Try, so it may still be Nothing here if an earlier
            ' step failed.
            If query IsNot Nothing Then
                query.Parameters.Clear()
                query = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Has the same shape as SaveRecord, with a different statement and parameter name from the
    ''' string table and the same reporting-only error handling.
    ''' </summary>
    Public Sub RemoveRecord(ByVal recordId As String)
        Dim Message As String = ""
        Dim query As SqlCommand = Nothing
        Try
            Message = Resources2.StringTable.GetString2(92276)
            query = New SqlCommand
            With query
                .CommandText = Message
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92280), recordId)
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92284), ex.Message, "")
        Finally
            If query IsNot Nothing Then
                query.Parameters.Clear()
                query = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the rate rows for roomNumber and returns the chosen rate through the ByRef rateCode,
    ''' rateAmount and rateId, plus isRateChanged. AdultCount picks between two query texts and two
    ''' sets of column names, with -1 selecting the first set. If the caller passes an empty
    ''' rateCode, the first row seeds the outputs; a non-empty value is kept unless a later branch
    ''' overwrites it.
    ''' </summary>
    Public Sub LoadRoomRate(ByRef isRateChanged As Boolean, ByRef rateCode As String, ByRef rateAmount As Double, ByVal typeId As Integer, ByRef rateId As Integer, ByVal roomNumber As String)
        Dim businessDate As Date = AppState.LastBusinessDate
        Dim rateTable As New DataTable
        Dim adapter As SqlDataAdapter = Nothing
        Try
            Dim Message As String
            ' Quotes are doubled because roomNumber is concatenated into the query text.
            roomNumber = Replace(roomNumber, "'", "''")
            If AdultCount = -1 Then
                Message = Resources2.StringTable.GetString2(92288) & roomNumber & Resources2.StringTable.GetString2(92292)
            Else
                Message = Resources2.StringTable.GetString2(92296) & roomNumber & Resources2.StringTable.GetString2(92300)
            End If

            adapter = New SqlDataAdapter(Message, AppState.DbConnection)
            ' Fill loads every row at once, so the adapter can be disposed before the rows are
            ' walked. The Finally disposes it again in case the Try exits early.
            adapter.Fill(rateTable)
            adapter.Dispose()

            Dim firstId As Integer
            Dim compareId As Integer
            ' Row 0 must exist. On an empty result, Rows(0) throws and the Catch reports it, and
            ' every ByRef output keeps the value the caller passed in.
            If AdultCount = -1 Then
                firstId = CInt(rateTable.Rows(0)(Resources2.StringTable.GetString2(92304)))
                compareId = CInt(rateTable.Rows(0)(Resources2.StringTable.GetString2(92308)))
            Else
                firstId = CInt(rateTable.Rows(0)(Resources2.StringTable.GetString2(92312)))
                compareId = CInt(rateTable.Rows(0)(Resources2.StringTable.GetString2(92316)))
            End If

            ' Rows are walked in order, and a later match overwrites an earlier one, so in the
            ' date-range branch the last row whose range covers businessDate wins. For example,
            ' with rows covering days 1-10, 5-15 and 20-30 and businessDate on day 7, the second
            ' row's values are returned.
            For count As Integer = 0 To rateTable.Rows.Count - 1
                ' Only typeId 0 to 4 select a rate; any other value skips selection but still runs
                ' the change check below.
                If typeId = 0 Or typeId = 1 Or typeId = 4 Or typeId = 2 Or typeId = 3 Then
                    ' Seeding from the first row happens only when the caller passed an empty
                    ' rateCode.
                    If count = 0 AndAlso rateCode = "" Then
                        rateCode = CStr(rateTable.Rows(count)(Resources2.StringTable.GetString2(92320)))
                        rateAmount = CDbl(rateTable.Rows(count)(Resources2.StringTable.GetString2(92324)))
                        rateId = CInt(rateTable.Rows(count)(Resources2.StringTable.GetString2(92328)))
                    End If

                    ' When this is not a network site and the form's out date is on or before
                    ' LastBusinessDate, the last row's values are taken on every pass. The next
                    ' branch can therefore only be reached on a network site. There each row
                    ' overwrites the previous one, which again leaves the last row's values.
                    If Not AppState.IsNetworkSite And My.Forms.ReservationForm.dtpOutDate.Value <= AppState.LastBusinessDate Then
                        rateCode = CStr(rateTable.Rows(rateTable.Rows.Count - 1)(Resources2.StringTable.GetString2(92332)))
                        rateAmount = CDbl(rateTable.Rows(rateTable.Rows.Count - 1)(Resources2.StringTable.GetString2(92336)))
                        rateId = CInt(rateTable.Rows(rateTable.Rows.Count - 1)(Resources2.StringTable.GetString2(92340)))
                    ElseIf My.Forms.ReservationForm.dtpOutDate.Value < AppState.LastBusinessDate Then
                        rateCode = CStr(rateTable.Rows(count)(Resources2.StringTable.GetString2(92344)))
                        rateAmount = CDbl(rateTable.Rows(count)(Resources2.StringTable.GetString2(92348)))
                        rateId = CInt(rateTable.Rows(count)(Resources2.StringTable.GetString2(92352)))
                    ElseIf businessDate >= rateTable.Rows(count)(Resources2.StringTable.GetString2(92356)) And businessDate <= rateTable.Rows(count)(Resources2.StringTable.GetString2(92360)) Then
                        rateCode = CStr(rateTable.Rows(count)(Resources2.StringTable.GetString2(92364)))
                        rateAmount = CDbl(rateTable.Rows(count)(Resources2.StringTable.GetString2(92368)))
                        rateId = CInt(rateTable.Rows(count)(Resources2.StringTable.GetString2(92372)))
                    End If
                End If

                ' compareId comes from row 0, so any row holding a different value in this column
                ' sets isRateChanged to True. Nothing here sets it back to False, so the caller's
                ' starting value carries through.
                If compareId <> rateTable.Rows(count)(Resources2.StringTable.GetString2(92376)) Then
                    isRateChanged = True
                End If
            Next
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92380), ex.Message, "")
        Finally
            If adapter IsNot Nothing Then
                adapter.Dispose()
                adapter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first row for recordId into _baseAmount and _balance, then sets _latitude to their
    ''' sum. With no row, both fields keep their earlier values, but _latitude is still recomputed
    ''' from them; for example, 1500 and 250 left over from a previous call give 1750.
    ''' </summary>
    Public Sub LoadChargeTotals(ByVal recordId As String)
        Dim Message As String = ""
        Dim query As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Try
            Message = Resources2.StringTable.GetString2(92384)
            query = New SqlCommand
            With query
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = Message
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92388), recordId)
                reader = .ExecuteReader
                If reader.HasRows Then
                    reader.Read()
                    ' Val reads the column value as numeric text and stops at the first character
                    ' it cannot parse, so 12abc becomes 12 rather than raising an error.
                    _baseAmount = Val(reader(Resources2.StringTable.GetString2(92392)))
                    _balance = Val(reader(Resources2.StringTable.GetString2(92396)))
                End If
            End With
            _latitude = _baseAmount + _balance
        Catch ex As SqlException
            ' Only SQL errors pass the command text to HandleError as the third argument; other
            ' errors pass an empty string.
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92400), ex.Message, Message)
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92404), ex.Message, "")
        Finally
            ' The reader stays Nothing if ExecuteReader never ran, and it is closed only if it is
            ' still open.
            If reader IsNot Nothing Then
                If Not reader.IsClosed Then
                    reader.Close()
                End If
                reader = Nothing
            End If
            If query IsNot Nothing Then
                query.Parameters.Clear()
                query = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads rows from a statement that has no parameters. For each row, it calls BuildSchedule on
    ''' one shared SalesEntry and inserts one row. The schedule is built for AppState.ReferenceDate,
    ''' while postingDate only supplies the stored date value. amount and note are passed to
    ''' BuildSchedule and then used in the insert as they stand after that call.
    ''' </summary>
    Public Sub PostChargeRecords(ByVal recordId As String, ByVal typeId As Integer, ByVal postingDate As Date)
        Dim readCommand As SqlCommand = Nothing
        Dim insertCommand As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Dim amount As Double
        Dim entry As SalesEntry
        Dim Message As String
        Dim note As String = ""
        Try
            Message = Resources2.StringTable.GetString2(92408)
            readCommand = New SqlCommand
            With readCommand
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = Message
                reader = .ExecuteReader
            End With

            ' The SalesEntry and the insert command are created once and reused for every row;
            ' only the parameter list is rebuilt on each pass.
            If reader.HasRows Then
                entry = New SalesEntry
                insertCommand = New SqlCommand
                While reader.Read
                    ' typeId 3 is the only value that makes the seventh BuildSchedule argument
                    ' True. The fifth argument is True when the row's flag column equals 1.
                    entry.BuildSchedule(recordId, CInt(Val(reader(Resources2.StringTable.GetString2(92412)))), 1, AppState.ReferenceDate,
                                        CBool(IIf(reader(Resources2.StringTable.GetString2(92416)) = 1, True, False)), AppState.OutputAmount01,
                                        CBool(IIf(typeId = 3, True, False)), False, amount, 0, False, Nothing, note)

                    Message = Resources2.StringTable.GetString2(92420)
                    With insertCommand
                        .CommandType = CommandType.Text
                        .Connection = AppState.DbConnection
                        .CommandText = Message
                        With .Parameters
                            ' Clearing is needed because the command is reused; without it, the
                            ' previous row's parameters would still be in the collection when this
                            ' row's are added.
                            .Clear()
                            .AddWithValue(Resources2.StringTable.GetString2(92424), DBNull.Value)
                            .AddWithValue(Resources2.StringTable.GetString2(92428), DBNull.Value)
                            .AddWithValue(Resources2.StringTable.GetString2(92432), AppState.ClientModuleId)
                            .AddWithValue(Resources2.StringTable.GetString2(92436), 1)
                            .AddWithValue(Resources2.StringTable.GetString2(92440), amount)
                            .AddWithValue(Resources2.StringTable.GetString2(92444), amount)
                            .AddWithValue(Resources2.StringTable.GetString2(92448), AppState.OutputAmount01)
                            ' OutputAmount01 * amount / 100 is formatted with a string-table
                            ' pattern and then read back with Val. For example, 5 and 200 give 10
                            ' before formatting.
                            .AddWithValue(Resources2.StringTable.GetString2(92452), Val(Format(AppState.OutputAmount01 * amount / 100, Resources2.StringTable.GetString2(92456))))
                            .AddWithValue(Resources2.StringTable.GetString2(92460), DateFormatting.FormatDate(CStr(postingDate), False, True, True))
                            .AddWithValue(Resources2.StringTable.GetString2(92464), "")
                            .AddWithValue(Resources2.StringTable.GetString2(92468), 0)
                            ' The stored flag inverts the read column: True becomes 0 and anything
                            ' else becomes 1.
                            .AddWithValue(Resources2.StringTable.GetString2(92472), IIf(reader(Resources2.StringTable.GetString2(92476)) = True, 0, 1))
                            .AddWithValue(Resources2.StringTable.GetString2(92480), note)
                            ' Records whether BuildSchedule left a non-empty note: 1 if it did,
                            ' otherwise 0.
                            .AddWithValue(Resources2.StringTable.GetString2(92484), IIf(note <> "", 1, 0))
                            .AddWithValue(Resources2.StringTable.GetString2(92488), -1)
                            .AddWithValue(Resources2.StringTable.GetString2(92492), 1)
                            .AddWithValue(Resources2.StringTable.GetString2(92496), Resources2.StringTable.GetString2(92500))
                            .AddWithValue(Resources2.StringTable.GetString2(92504), recordId)
                            .AddWithValue(Resources2.StringTable.GetString2(92508), AppState.ShiftId)
                            .AddWithValue(Resources2.StringTable.GetString2(92512), AppState.ShiftId)
                            .AddWithValue(Resources2.StringTable.GetString2(92516), Val(reader(Resources2.StringTable.GetString2(92520))))
                        End With
                        .ExecuteNonQuery()
                    End With
                End While
            End If
        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92524), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92528), ex.Message, "")
        Finally
            ' Closes the reader and releases both commands, each only if it was created before the
            ' Try exited.
            entry = Nothing
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If readCommand IsNot Nothing Then
                readCommand.Parameters.Clear()
                readCommand = Nothing
            End If
            If insertCommand IsNot Nothing Then
                insertCommand.Parameters.Clear()
                insertCommand = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same per-row flow as PostChargeRecords, with three differences. The read filters
    ''' on roomId spliced into the text, and the schedule is built for postingDate. Each row is
    ''' written through DatabaseModule.ExecuteNonQueryWithParameters, with every value converted to
    ''' a string in a dictionary.
    ''' </summary>
    Public Sub PostChargeSummary(ByVal recordId As String, ByVal typeId As Integer, ByVal roomId As Integer, ByVal postingDate As Date)
        Dim parameters As Dictionary(Of String, String)
        Dim entry As SalesEntry
        Dim Message As String = ""
        Dim note As String = ""
        Dim amount As Double = 0
        Dim query As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Try
            parameters = New Dictionary(Of String, String)
            Message = Resources2.StringTable.GetString2(92532) & CStr(roomId) & Resources2.StringTable.GetString2(92536)
            query = New SqlCommand
            With query
                .Parameters.Clear()
                .Connection = AppState.DbConnection
                .CommandType = CommandType.Text
                .CommandText = Message
                reader = .ExecuteReader
            End With

            entry = New SalesEntry
            If reader.HasRows Then
                While reader.Read
                    entry.BuildSchedule(recordId, CInt(Val(reader(Resources2.StringTable.GetString2(92540)))), 1, postingDate,
                                        CBool(IIf(reader(Resources2.StringTable.GetString2(92544)) = 1, True, False)), AppState.OutputAmount01,
                                        CBool(IIf(typeId = 3, True, False)), False, amount, 0, False, Nothing, note)

                    Message = Resources2.StringTable.GetString2(92548)
                    ' The dictionary is reused across rows, so it must be cleared first:
                    ' Dictionary.Add throws on a key already present, which would fail the second
                    ' row.
                    parameters.Clear()
                    parameters.Add(Resources2.StringTable.GetString2(92552), CStr(AppState.ClientModuleId))
                    parameters.Add(Resources2.StringTable.GetString2(92556), CStr(amount))
                    parameters.Add(Resources2.StringTable.GetString2(92560), CStr(amount))
                    parameters.Add(Resources2.StringTable.GetString2(92564), CStr(AppState.OutputAmount01))
                    parameters.Add(Resources2.StringTable.GetString2(92568), DateFormatting.FormatDate(CStr(postingDate), False, True, True))
                    parameters.Add(Resources2.StringTable.GetString2(92572), note)
                    parameters.Add(Resources2.StringTable.GetString2(92576), CStr(IIf(note <> "", 1, 0)))
                    parameters.Add(Resources2.StringTable.GetString2(92580), recordId)
                    ' CBool is applied to the column before inverting it, so True maps to "1"'s
                    ' opposite "0", and False maps to "1".
                    parameters.Add(Resources2.StringTable.GetString2(92584), CStr(IIf(CBool(reader(Resources2.StringTable.GetString2(92588))), 0, 1)))
                    ' Unlike PostChargeRecords, the formatted product is passed as the formatted
                    ' text itself, without Val converting it back.
                    parameters.Add(Resources2.StringTable.GetString2(92592), Format(AppState.OutputAmount01 * amount / 100, Resources2.StringTable.GetString2(92596)))
                    parameters.Add(Resources2.StringTable.GetString2(92600), CStr(Val(reader(Resources2.StringTable.GetString2(92604)))))
                    DatabaseModule.ExecuteNonQueryWithParameters(Message, parameters)
                End While
            End If
        Catch ex As SqlException
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92608), ex.Message, "")
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92612), ex.Message, "")
        Finally
            entry = Nothing
            If reader IsNot Nothing Then
                reader.Close()
            End If
            query.Parameters.Clear()
            parameters = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the rows for _branchId and copies two columns into _defaultNote and _displayName. Each
    ''' row overwrites the previous one, so the last row read wins. With no rows, both fields keep
    ''' their earlier values.
    ''' </summary>
    Public Sub LoadGuestName()
        Dim Message As String = ""
        Dim query As SqlCommand = Nothing
        Dim reader As SqlDataReader = Nothing
        Try
            Message = Resources2.StringTable.GetString2(92616)
            query = New SqlCommand
            With query
                .CommandText = Message
                .CommandType = CommandType.Text
                .Connection = AppState.DbConnection
                .Parameters.Clear()
                .Parameters.AddWithValue(Resources2.StringTable.GetString2(92620), _branchId)
                reader = .ExecuteReader
                If reader.HasRows Then
                    While reader.Read
                        ' CStr on a DBNull column value throws, and the Catch reports it; any
                        ' field already assigned from an earlier row or column keeps that value.
                        _defaultNote = CStr(reader(Resources2.StringTable.GetString2(92624)))
                        _displayName = CStr(reader(Resources2.StringTable.GetString2(92628)))
                    End While
                End If
            End With
        Catch ex As Exception
            AppState.HandleError(_logPrefix & Resources2.StringTable.GetString2(92632), ex.Message, "")
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If query IsNot Nothing Then
                query.Parameters.Clear()
                query = Nothing
            End If
        End Try
    End Sub
End Class
